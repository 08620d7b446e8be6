Imports Xunit

''' <summary>
''' D71 入金入力: 入金伝票の登録・検索・修正・削除（CLS_D71_Nyk、画面・伝票インポート・C30と同じ呼び方）
''' </summary>
Public Class D71Tests
    Implements IDisposable

    Private ReadOnly m_cls As CLS_D71_Nyk

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        m_cls = New CLS_D71_Nyk(FK01.gcnnMain)
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D72_NYUKN_BD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 997101 AND 997109")
        FK01.gcnnMain.RunSql("DELETE FROM D71_NYUKN_HD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 997101 AND 997109")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    Private Function NewSlip(ByVal PI_DataNo As Integer, ByVal PI_FuriOya As Integer, ParamArray PI_Kin() As Decimal) As CLS_D71_Nyk.gtypNykHd
        Dim hd As New CLS_D71_Nyk.gtypNykHd
        hd.Initialize()
        hd.KAISYA_CD = "0001"
        hd.DATA_NO = PI_DataNo
        hd.DEN_NO = PI_DataNo
        hd.DEN_YMD = "20261201"
        hd.SETL_YMD = "20261201"
        hd.TOKSK_CD = "T71TEST"
        hd.TAN_CD = ProgramRunner.C_TAN_CD
        hd.FURI_OYA_DATA_NO = PI_FuriOya
        hd.KousinSiji = CLS_D71_Nyk.enmKouSiji.Add
        For i As Integer = 0 To PI_Kin.Length - 1
            Dim bd As New CLS_D71_Nyk.gtypNykBd
            bd.Initialize()
            bd.DENKU_CD = "610"
            bd.KIN = PI_Kin(i)
            bd.ZEIOFF = PI_Kin(i)
            bd.BIKOU = "D71TEST"
            bd.KousinSiji = CLS_D71_Nyk.enmKouSiji.Add
            hd.Bd.Add(bd)
        Next
        Return hd
    End Function

    <Fact>
    Public Sub Receipt_is_registered_found_changed_and_deleted_and_a_stale_change_is_refused()
        Dim msg As String = "", wrn As String = ""
        Dim svr As String = FK01.gcnnMain.GetSvrTime(False)
        Dim hd As CLS_D71_Nyk.gtypNykHd = NewSlip(997101, 0, 10000D, 2500D)
        Assert.True(m_cls.InsertOneDenpyo(hd, svr, True, msg, wrn) = 0, msg)
        Dim hd2 As CLS_D71_Nyk.gtypNykHd = NewSlip(997102, 997101, 700D)
        Assert.True(m_cls.InsertOneDenpyo(hd2, svr, True, msg, wrn) = 0, msg)

        '伝票Noで検索（入金入力の伝票No重複チェックと同じ呼び方）
        Dim lst As New List(Of CLS_D71_Nyk.gtypNykHd)
        m_cls.m_Joken.Initialize()
        m_cls.m_Joken.DenNo_Fr = "997101"
        m_cls.m_Joken.DenNo_To = "997102"
        Assert.True(m_cls.GetDenpyoLst(lst, msg, False) = 0, msg)
        Assert.Equal(2, lst.Count)
        Assert.Equal(2, lst(0).Bd.Count)
        Assert.Equal(12500D, lst(0).TOTAL_KIN)
        Assert.Equal(2, lst(0).Max_MEI_SEQ)
        Assert.Equal(2500D, lst(0).Bd(1).KIN)

        '修正：1行削除、1行追加
        Dim ed As CLS_D71_Nyk.gtypNykHd = lst(0).Clone()
        Dim stale As CLS_D71_Nyk.gtypNykHd = lst(0).Clone()
        Dim b0 As CLS_D71_Nyk.gtypNykBd = ed.Bd(0) : b0.DelChk = True : ed.Bd(0) = b0
        Dim b2 As New CLS_D71_Nyk.gtypNykBd : b2.Initialize() : b2.DENKU_CD = "611" : b2.KIN = 300D : b2.MEI_SEQ = ed.Max_MEI_SEQ + 1
        ed.Bd.Add(b2)
        Assert.True(m_cls.UpdateOneDenpyo(ed, svr, True, msg) = 0, msg)
        m_cls.m_Joken.Initialize()
        m_cls.m_Joken.DenNo_Fr = "997101"
        m_cls.m_Joken.DenNo_To = "997101"
        Assert.True(m_cls.GetDenpyoLst(lst, msg, False) = 0, msg)
        Assert.Equal(2800D, lst(0).TOTAL_KIN)
        Assert.Equal(2, lst(0).Bd.Count)
        Assert.Equal(3, lst(0).Bd(1).MEI_SEQ)
        '読んだ後に他の端末が更新した伝票は更新・削除できない
        Assert.Equal(-150, m_cls.UpdateOneDenpyo(stale, svr, True, msg))
        Assert.Equal(-150, m_cls.DeleteOneDenpyo(stale, svr, True, msg))

        '振替親データNoで検索して削除（C30 と同じ呼び方）
        m_cls.m_Joken.Initialize()
        m_cls.m_Joken.FuriOyaDataNo = 997101
        Assert.True(m_cls.GetDenpyoLst(lst, msg, True) = 0, msg)
        Assert.Equal(1, lst.Count)
        Assert.Equal(997102, lst(0).DATA_NO)
        Assert.True(m_cls.DeleteOneDenpyo(lst(0), "", False, msg) = 0, msg)
        m_cls.m_Joken.Initialize()
        m_cls.m_Joken.DenNo_Fr = "997101"
        m_cls.m_Joken.DenNo_To = "997101"
        Assert.True(m_cls.GetDenpyoLst(lst, msg, True) = 0, msg)
        Assert.True(m_cls.DeleteOneDenpyo(lst(0), svr, True, msg) = 0, msg)
        '削除済みの伝票：検索は該当なし(15)、削除は -100
        Assert.Equal(15, m_cls.GetDenpyoLst(lst, msg, True))
        Assert.Equal(-100, m_cls.DeleteOneDenpyo(ed, svr, True, msg))
    End Sub

End Class
