Imports Xunit

''' <summary>
''' D01 見積入力: 見積伝票の登録・検索・読込・削除（CLS_D01_Mit、画面・伝票インポート(C22)と同じ呼び方）
''' </summary>
Public Class D01Tests
    Implements IDisposable

    Private Const C_TOKSK As String = "T01TEST"
    Private ReadOnly m_cls As CLS_D01_Mit

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        m_cls = New CLS_D01_Mit(FK01.gcnnMain)
    End Sub

    Private Sub Cleanup()
        Dim w As String = " WHERE KAISYA_CD = '0001' AND MDATA_NO IN (SELECT MDATA_NO FROM D01_MIT_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOKSK & "')"
        FK01.gcnnMain.RunSql("DELETE FROM DR02_MIT_BD_LOG" & w)
        FK01.gcnnMain.RunSql("DELETE FROM DR01_MIT_HD_LOG" & w)
        FK01.gcnnMain.RunSql("DELETE FROM D02_MIT_BD" & w)
        FK01.gcnnMain.RunSql("DELETE FROM D01_MIT_HD WHERE KAISYA_CD = '0001' AND TOKSK_CD = '" & C_TOKSK & "'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    Private Function NewSlip(ByVal PI_MitNo As String, ParamArray PI_Kin() As Decimal) As CLS_D01_Mit.gtypMitHd
        Dim hd As New CLS_D01_Mit.gtypMitHd
        hd.Initialize()
        hd.KAISYA_CD = "0001"
        hd.MIT_NO = PI_MitNo
        hd.DEN_YMD = "20261201"
        hd.TOKSK_CD = C_TOKSK
        hd.TAN_CD = ProgramRunner.C_TAN_CD
        hd.MIT_STATE = FKDef.genmMitState.Mitumori
        hd.KousinSiji = CLS_D01_Mit.enmKouSiji.Add
        For i As Integer = 0 To PI_Kin.Length - 1
            Dim bd As New CLS_D01_Mit.gtypMitBd
            bd.Initialize()
            bd.MMEI_SEQ = i + 1
            bd.LINE_NO = i + 1
            bd.HIN_NM1 = "D01TEST"
            bd.SUR = 1
            bd.TANKA = PI_Kin(i)
            bd.KIN = PI_Kin(i)
            bd.KousinSiji = CLS_D01_Mit.enmKouSiji.Add
            hd.Bd.Add(bd)
        Next
        Return hd
    End Function

    <Fact>
    Public Sub Quotation_is_registered_found_read_and_deleted()
        Dim msg As String = "", wrn As String = ""
        Dim svr As String = FK01.gcnnMain.GetSvrTime(False)
        Dim hd1 As CLS_D01_Mit.gtypMitHd = NewSlip("T01A", 10000D, 2500D)
        Assert.True(m_cls.InsertOneDenpyo(hd1, svr, True, msg, wrn) = 0, msg)
        Dim hd2 As CLS_D01_Mit.gtypMitHd = NewSlip("T01B", 700D)
        Assert.True(m_cls.InsertOneDenpyo(hd2, svr, True, msg, wrn) = 0, msg)
        Assert.True(hd1.MDATA_NO > 0 AndAlso hd2.MDATA_NO > hd1.MDATA_NO)

        '得意先で検索（ヘッダーのみ）
        Dim lst As New List(Of CLS_D01_Mit.gtypMitHd)
        m_cls.m_Joken.Initialize()
        m_cls.m_Joken.TokskCd = C_TOKSK
        Assert.True(m_cls.GetDenpyoLst(lst, msg, True) = 0, msg)
        Assert.Equal(2, lst.Count)

        'データNoで読込（画面と同じ呼び方：ヘッダー＋ボディ）
        Dim one As New CLS_D01_Mit.gtypMitHd
        one.Initialize()
        Assert.True(m_cls.GetOneDenpyo(hd1.MDATA_NO, one, msg, False) = 0, msg)
        Assert.Equal(C_TOKSK, one.TOKSK_CD.Trim())
        Assert.Equal(2, one.Bd.Count)
        Assert.Equal(2500D, one.Bd(1).KIN)

        '削除（C22 と同じ呼び方）
        Assert.True(m_cls.DeleteOneDenpyo(one, svr, True, msg) = 0, msg)
        m_cls.m_Joken.Initialize()
        m_cls.m_Joken.TokskCd = C_TOKSK
        Assert.True(m_cls.GetDenpyoLst(lst, msg, True) = 0, msg)
        Assert.Equal(1, lst.Count)
        Assert.Equal(hd2.MDATA_NO, lst(0).MDATA_NO)
        '削除済みの伝票は読めない(15)
        Assert.Equal(15, m_cls.GetOneDenpyo(hd1.MDATA_NO, one, msg, False))
    End Sub

End Class
