Imports Xunit

''' <summary>
''' M56 数量別売上単価登録: 得意先・納入先・商品ごとの数量別単価の追加・変更・削除(CLS_M56_SurTnk、画面と同じ呼び方)
''' </summary>
Public Class M56Tests
    Implements IDisposable

    Private ReadOnly m_cls As CLS_M56_SurTnk

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        m_cls = New CLS_M56_SurTnk(FK01.gcnnMain)
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM M56_T_N_HIN_SUR_TNK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TM56TOK'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    Private Function NewTier(ByVal PI_ToSur As Decimal, ByVal PI_Tnk As Decimal) As CLS_M56_SurTnk.gtypSurTnk
        Dim rec As New CLS_M56_SurTnk.gtypSurTnk
        rec.Initialize()
        rec.TOKSK_CD = "TM56TOK"
        rec.NOUNYU_CD = "TM56NOU"
        rec.HIN_CD = "TM56HIN"
        rec.TANKA_KBN = "P"
        rec.TO_SUR = PI_ToSur
        rec.URI_TNK_NUKI = PI_Tnk
        rec.INPMAN = ProgramRunner.C_TAN_CD     '画面(KousinTokskHinTnk)は入力者を渡す
        Return rec
    End Function

    Private Function InpMan(ByVal PI_ToSur As String) As String
        Dim ds As DataSet = Nothing
        Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.ExecuteAdapter("SELECT INPMAN FROM M56_T_N_HIN_SUR_TNK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TM56TOK' AND TO_SUR = " & PI_ToSur, ds, ""))
        Return CStr(ds.Tables(0).Rows(0)(0)).Trim
    End Function

    <Fact>
    Public Sub Quantity_tiers_are_added_changed_and_deleted_with_the_operator_kept()
        Dim msg As String = ""
        Assert.True(m_cls.FncInsert(NewTier(0D, 100D), True, msg) = 0, msg)
        Assert.True(m_cls.FncInsert(NewTier(10D, 90D), True, msg) = 0, msg)
        Assert.Equal(-100, m_cls.FncInsert(NewTier(10D, 80D), True, msg))
        Assert.Equal(ProgramRunner.C_TAN_CD, InpMan("10"))
        Dim rd As New CLS_M56_SurTnk.gtypSurTnk
        Assert.True(m_cls.GetOneTokskSurTnk("TM56TOK", "TM56HIN", "TM56NOU", "P", "10", rd, msg) = 0, msg)
        Assert.Equal(90D, rd.URI_TNK_NUKI)
        Dim stale As CLS_M56_SurTnk.gtypSurTnk = rd
        rd.URI_TNK_NUKI = 85D
        rd.INPMAN = "8888"
        Assert.True(m_cls.FncUpdate(rd, True, msg) = 0, msg)
        Assert.Equal("8888", InpMan("10"))
        Assert.Equal(0, m_cls.GetOneTokskSurTnk("TM56TOK", "TM56HIN", "TM56NOU", "P", "10", rd, msg))
        Assert.Equal(85D, rd.URI_TNK_NUKI)
        '読んだ後に他の端末が更新した単価は更新できない
        Assert.Equal(-100, m_cls.FncUpdate(stale, True, msg))
        '削除は指定した数量の段だけ
        Assert.True(m_cls.FncDelete(rd, True, msg) = 0, msg)
        Assert.Equal(15, m_cls.GetOneTokskSurTnk("TM56TOK", "TM56HIN", "TM56NOU", "P", "10", rd, msg))
        Assert.Equal(0, m_cls.GetOneTokskSurTnk("TM56TOK", "TM56HIN", "TM56NOU", "P", "0", rd, msg))
    End Sub

End Class
