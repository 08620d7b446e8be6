Imports Xunit

''' <summary>
''' M57 鋼種単価登録: 鋼種単価マスタの追加・変更・削除(CLS_M57_HinBnrTanka、画面と同じ呼び方)
''' </summary>
Public Class M57Tests
    Implements IDisposable

    Private ReadOnly m_cls As CLS_M57_HinBnrTanka

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        m_cls = New CLS_M57_HinBnrTanka(FK01.gcnnMain)
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM M57_HIN_BNR_TNK WHERE KAISYA_CD = '0001' AND KOUSYU_CD = 'TM57K'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    <Fact>
    Public Sub Grade_price_is_added_changed_and_deleted_and_a_duplicate_or_stale_change_is_refused()
        Dim msg As String = ""
        Dim rec As New CLS_M57_HinBnrTanka.gtypTanka
        rec.Initialize()
        rec.CD = "TM57K"
        rec.SUR_URI_TNK_NUKI = 12.5D
        rec.JUR_URI_TNK_NUKI = 300D
        rec.INPMAN = ProgramRunner.C_TAN_CD
        rec.CNTER = 0
        Assert.True(m_cls.FncInsert(rec, True, msg) = 0, msg)
        Assert.Equal(-100, m_cls.FncInsert(rec, True, msg))
        Dim rd As New CLS_M57_HinBnrTanka.gtypTanka
        Assert.True(m_cls.GetOneHinBnrTanka("TM57K", rd, msg) = 0, msg)
        Assert.Equal(12.5D, rd.SUR_URI_TNK_NUKI)
        Assert.Equal(300D, rd.JUR_URI_TNK_NUKI)
        Assert.Equal(ProgramRunner.C_TAN_CD, rd.INPMAN.Trim)
        Dim stale As CLS_M57_HinBnrTanka.gtypTanka = rd
        rd.JUR_URI_TNK_NUKI = 280D
        Assert.True(m_cls.FncUpdate(rd, True, msg) = 0, msg)
        Dim lst As New List(Of CLS_M57_HinBnrTanka.gtypTanka)
        Assert.True(m_cls.GetHinBnrTanka(lst, msg) = 0, msg)
        Dim found As CLS_M57_HinBnrTanka.gtypTanka = lst.Find(Function(t) t.CD.Trim = "TM57K")
        Assert.Equal(280D, found.JUR_URI_TNK_NUKI)
        '読んだ後に他の端末が更新した単価は更新できない
        Assert.Equal(-100, m_cls.FncUpdate(stale, True, msg))
        Assert.True(m_cls.FncDelete("TM57K", True, msg) = 0, msg)
        Assert.Equal(15, m_cls.GetOneHinBnrTanka("TM57K", rd, msg))
    End Sub

End Class
