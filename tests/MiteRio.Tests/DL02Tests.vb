Imports Xunit

''' <summary>
''' DL02 注文請書発行: 未発行の受注の一覧と発行済みフラグの更新(OrderSlipReport、画面と同じ呼び方)
''' </summary>
Public Class DL02Tests
    Implements IDisposable

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        ' The customer row carries only its keys, enough for the orders below to refer to TDL02TK.
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD) VALUES ('0001', 'TDL02TK')")
        '990200001は未発行、990200002は発行済み
        For Each o As String() In {New String() {"990200001", "0"}, New String() {"990200002", "1"}}
            ' JYU_NO is "T" plus the data number without its first digit, so "990200001" becomes
            ' "T90200001". SYUKKODEN_FL takes the second array value: 0 for the first order, 1 for
            ' the second.
            FK01.gcnnMain.RunSql("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, DEN_YMD, TOKSK_CD, SYUKKODEN_FL) VALUES ('0001', " & o(0) & ", 'T" & o(0).Substring(1) & "', '20261201', 'TDL02TK', " & o(1) & ")")
            FK01.gcnnMain.RunSql("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JMEI_SEQ, LINE_NO, HIN_CD) VALUES ('0001', " & o(0) & ", 1, 1, 'TDL02HIN')")
        Next
        ' A fresh Joken replaces whatever another test left in the shared field. The empty
        ' JigyouCd and the test customer keep the search to the two seeded orders.
        MDL_DL02_Main.m_Joken = New OrderSlipReport.Joken
        MDL_DL02_Main.m_Joken.Initialize()
        MDL_DL02_Main.m_Joken.JigyouCd = ""
        MDL_DL02_Main.m_Joken.TokskCd = "TDL02TK"
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D07_JYU_BD WHERE KAISYA_CD = '0001' AND JDATA_NO IN (990200001, 990200002)")
        FK01.gcnnMain.RunSql("DELETE FROM D06_JYU_HD WHERE KAISYA_CD = '0001' AND JDATA_NO IN (990200001, 990200002)")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TDL02TK'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    Private Shared Function Flag(ByVal PI_JDataNo As Integer) As Integer
        Dim ds As DataSet = Nothing
        ' The query itself must succeed. Rows(0) then throws if the order is gone.
        Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.ExecuteAdapter("SELECT SYUKKODEN_FL FROM D06_JYU_HD WHERE KAISYA_CD = '0001' AND JDATA_NO = " & PI_JDataNo, ds, ""))
        Return CInt(ds.Tables(0).Rows(0)(0))
    End Function

    ''' <summary>
    ''' PrintOn builds a table with only a JDATA_NO column, which is all the rollback test supplies
    ''' to Update_DENHA_FL.
    ''' </summary>
    Private Shared Function PrintOn(ParamArray PI_JDataNo As Integer()) As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("JDATA_NO", GetType(Integer))
        For Each no As Integer In PI_JDataNo
            dt.Rows.Add(no)
        Next
        Return dt
    End Function

    <Fact>
    Public Sub Unprinted_orders_are_listed_and_printing_flags_them()
        Dim msg As String = ""
        Dim ds As New DataSet
        ' Only 990200001 is expected, since 990200002 was seeded with SYUKKODEN_FL 1.
        Assert.True(OrderSlipReport.GetData_Denpyo(ds, msg) = 0, msg)
        Dim dt As DataTable = ds.Tables("Denpyo")
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal(990200001, CInt(dt.Rows(0)("JDATA_NO")))
        '印刷した伝票(画面は選択行を m_dtPrintOn に入れる)
        MDL_DL02_Main.m_dtPrintOn = dt
        Assert.True(OrderSlipReport.Update_DENHA_FL(msg) = 0, msg)
        Assert.Equal(1, Flag(990200001))
        Assert.True(OrderSlipReport.GetData_Denpyo(ds, msg) = 0, msg)
        ' After flagging, the unissued search may return no Denpyo table or an empty one; either
        ' is accepted.
        Assert.True(ds.Tables("Denpyo") Is Nothing OrElse ds.Tables("Denpyo").Rows.Count = 0)
    End Sub

    <Fact>
    Public Sub Flagging_stops_and_rolls_back_when_an_order_was_deleted()
        Dim msg As String = ""
        ' 990200003 is never seeded, so it stands for an order deleted after selection. The test
        ' expects -255, a message naming that number, and 990200001 left at 0.
        MDL_DL02_Main.m_dtPrintOn = PrintOn(990200001, 990200003)
        Assert.Equal(-255, OrderSlipReport.Update_DENHA_FL(msg))
        Assert.Contains("削除されています", msg)
        Assert.Contains("990200003", msg)
        Assert.Equal(0, Flag(990200001))
    End Sub

End Class
