Imports Xunit

''' <summary>
''' D61 生産入力: 生産伝票の登録・読込・削除(CLS_D61_Prd、画面の更新処理 bgwKousin_DoWork と同じ呼び方)
''' </summary>
Public Class D61Tests
    Implements IDisposable

    Private Const C_KANSEI As String = "TD61KAN"
    Private Const C_BUHIN As String = "TD61BUH"
    Private Const C_SOUKO As String = "Z961"
    Private Const C_SIRSK As String = "TD61SIR"
    Private Const C_DEN_YMD As String = "20980301"

    Public Sub New()
        ProgramRunner.InitFK01()
        FK01.gstrPgID = "D61"
        Dim msg As String = ""
        Assert.True(FK01.FK01_GetUnyoInfoComm(msg) = 0, msg)
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, ZAIKO_YOUHI) VALUES " &
                             "('0001', '" & C_KANSEI & "', N'テスト完成品', 1), ('0001', '" & C_BUHIN & "', N'テスト部品', 1)", 0)
        '伝票の読込は倉庫・仕入先マスタが空だと失敗する
        FK01.gcnnMain.RunSql("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_NM, SOUKO_RM) VALUES ('0001', '" & C_SOUKO & "', N'テスト倉庫', N'テスト倉庫')", 0)
        FK01.gcnnMain.RunSql("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_NM1, SIRSK_RM) VALUES ('0001', '" & C_SIRSK & "', N'テスト仕入先', N'テスト仕入先')", 0)
    End Sub

    Private Sub Cleanup()
        Dim sub_ As String = "(SELECT DATA_NO FROM D61_PRD_HD WHERE KAISYA_CD = '0001' AND KANSEIHIN_CD = '" & C_KANSEI & "')"
        For Each t As String In New String() {"R31_SOUKO_HIN", "R32_YUKO_SOUKO_HIN", "R33_LOT"}
            FK01.gcnnMain.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = '0001' AND DEN_BNR_CD = 'A' AND DATA_NO IN " & sub_, 0)
        Next
        FK01.gcnnMain.RunSql("DELETE FROM DR62_PRD_BD_LOG WHERE KAISYA_CD = '0001' AND HIN_CD = '" & C_BUHIN & "'", 0)
        FK01.gcnnMain.RunSql("DELETE FROM DR61_PRD_HD_LOG WHERE KAISYA_CD = '0001' AND KANSEIHIN_CD = '" & C_KANSEI & "'", 0)
        FK01.gcnnMain.RunSql("DELETE FROM D62_PRD_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN " & sub_, 0)
        FK01.gcnnMain.RunSql("DELETE FROM D61_PRD_HD WHERE KAISYA_CD = '0001' AND KANSEIHIN_CD = '" & C_KANSEI & "'", 0)
        FK01.gcnnMain.RunSql("DELETE FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD = '" & C_SOUKO & "'", 0)
        FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD = '" & C_SIRSK & "'", 0)
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('" & C_KANSEI & "', '" & C_BUHIN & "')", 0)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>画面の ReadHdControlsToStruct / ReadSpdToStruct が組み立てる、追加モードの伝票</summary>
    Private Function NewSlip(ByVal PI_DenNo As Integer) As CLS_D61_Prd.gtypPrdHd
        Dim hd As New CLS_D61_Prd.gtypPrdHd
        hd.Initialize()
        hd.KAISYA_CD = FK01.gstrKaiCd
        hd.DEN_YMD = C_DEN_YMD
        hd.DEN_NO = PI_DenNo
        hd.KANSEIHIN_CD = C_KANSEI
        hd.TAN_CD = FK01.gstrInpMan
        hd.SOUKO_CD = C_SOUKO
        hd.INSU = 2
        hd.PRD_STATE = FKDef.genmPrdState.Mi
        hd.YOTEI_YMD = C_DEN_YMD
        hd.INPMAN = FK01.gstrInpMan
        hd.KousinSiji = CLS_D61_Prd.enmKouSiji.Add
        For i As Integer = 1 To 2
            Dim bd As New CLS_D61_Prd.gtypPrdBd
            bd.Initialize()
            bd.MEI_SEQ = i
            bd.LINE_NO = i
            bd.HIN_CD = C_BUHIN
            bd.HIN_NM1 = "テスト部品"
            bd.K_KOUSEI_INSU = i
            bd.K_INSU = 2 * i
            bd.Z_SOUKO_CD = C_SOUKO
            bd.Z_INSU = 2 * i
            bd.INPMAN = FK01.gstrInpMan
            bd.KousinSiji = CLS_D61_Prd.enmKouSiji.Add
            hd.Bd.Add(bd)
        Next
        Return hd
    End Function

    Private Function Count(ByVal PI_Table As String, ByVal PI_DataNo As Integer) As Integer
        Dim ds As DataSet = Nothing
        FK01.gcnnMain.ExecuteAdapter("SELECT COUNT(*) AS N FROM " & PI_Table & " WHERE KAISYA_CD = '0001' AND DATA_NO = " & PI_DataNo, ds, "")
        Return CInt(ds.Tables(0).Rows(0)("N"))
    End Function

    <Fact>
    Public Sub A_slip_is_registered_read_back_and_deleted()
        Dim cls As New CLS_D61_Prd(FK01.gcnnMain)
        Dim msg As String = "", wrn As String = ""
        Dim mntYmd As String = FK01.gcnnMain.GetSvrTime()

        Dim slip As CLS_D61_Prd.gtypPrdHd = NewSlip(0)
        Assert.True(cls.InsertOneDenpyo(slip, mntYmd, True, msg, wrn, True) = 0, msg)
        Assert.True(slip.DATA_NO > 0)

        Dim got As New CLS_D61_Prd.gtypPrdHd
        got.Initialize()
        Assert.True(cls.GetOneDenpyo(slip.DATA_NO, got, msg) = 0, msg)
        Assert.Equal(C_KANSEI, got.KANSEIHIN_CD.Trim())
        Assert.Equal(C_DEN_YMD, got.DEN_YMD.Trim())
        Assert.Equal(2D, got.INSU)
        Assert.Equal(2, got.Bd.Count)
        Assert.Equal(New Decimal() {2D, 4D}, got.Bd.Select(Function(b) b.K_INSU).ToArray())

        '一覧(伝票No参照)でも見える
        cls.m_Joken.Initialize()
        cls.m_Joken.DataNo_Fr = slip.DATA_NO
        cls.m_Joken.DataNo_To = slip.DATA_NO
        Dim lst As New List(Of CLS_D61_Prd.gtypPrdHd)
        Assert.True(cls.GetDenpyoLst(lst, msg, True) = 0, msg)
        Assert.Single(lst)
        '未着手の伝票は、使用部品2行を有効在庫から引き、完成品1行を有効在庫に足す
        Assert.Equal(3, Count("R32_YUKO_SOUKO_HIN", slip.DATA_NO))

        '削除は読み込んだ伝票(m_PrdOld)を渡す
        got.KousinSiji = CLS_D61_Prd.enmKouSiji.Del
        Assert.True(cls.DeleteOneDenpyo(got, mntYmd, True, msg, True) = 0, msg)
        Assert.Equal(0, Count("D61_PRD_HD", slip.DATA_NO))
        Assert.Equal(0, Count("D62_PRD_BD", slip.DATA_NO))
        Assert.Equal(0, Count("R32_YUKO_SOUKO_HIN", slip.DATA_NO))
        Assert.NotEqual(0, cls.GetOneDenpyo(slip.DATA_NO, got, msg))
    End Sub

    <Fact>
    Public Sub A_slip_dated_before_the_input_limit_is_refused()
        Dim cls As New CLS_D61_Prd(FK01.gcnnMain)
        Dim msg As String = "", wrn As String = ""
        Dim keep As String = FK01.gunyINP_MIN_YMD
        Try
            FK01.gunyINP_MIN_YMD = "20990101"
            Dim slip As CLS_D61_Prd.gtypPrdHd = NewSlip(0)
            Assert.NotEqual(0, cls.InsertOneDenpyo(slip, FK01.gcnnMain.GetSvrTime(), True, msg, wrn, True))
            Assert.Contains("入力可能年月日自", msg)
        Finally
            FK01.gunyINP_MIN_YMD = keep
        End Try
    End Sub
End Class
