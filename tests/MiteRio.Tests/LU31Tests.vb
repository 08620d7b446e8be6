Imports Xunit

''' <summary>
''' LU31 得意先元帳: 期間内の売上明細と入金明細を得意先ごとに並べる(MDL_LU31_001.GetData_T、画面と同じ m_Joken の渡し方)
''' </summary>
Public Class LU31Tests
    Implements IDisposable

    ''' <summary>
    ''' Seeds test codes Z31 and Z32 with GENKAKE_FL '1', one M32_TOKSK row (TL31A), three sales
    ''' slips and one receipt. Cleanup runs first to clear rows left by an aborted run.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        '掛売上と入金の伝区(テスト専用コード)
        FK01.gcnnMain.RunSql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_NM, DENKU_RM, GENKAKE_FL) VALUES " &
                             "('0001', 'Z31', N'テスト売上', N'テスト売上', '1'), ('0001', 'Z32', N'テスト入金', N'テスト入金', '1')")
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, SEQSK_CD) VALUES ('0001', 'TL31A', N'テスト得意先', N'テスト得意先', 'TL31A')")
        '993101 と 993102 は期間内、993103 は期間後
        FK01.gcnnMain.RunSql("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_NO, TOKSK_CD, SEQSK_CD, DEN_YMD, KEIJO_FL, TAX_PROC_FL) VALUES " &
                             "('0001', 993101, 993101, 'TL31A', 'TL31A', '20980110', 1, 0), ('0001', 993102, 993102, 'TL31A', 'TL31A', '20980120', 1, 0), " &
                             "('0001', 993103, 993103, 'TL31A', 'TL31A', '20980210', 1, 0)")
        ' Figures: 993101 has 1000 + 100 and 500 + 50, and 993102 has 300 + 30. Slip 993103 (2/10)
        ' falls outside the January period, so its 9999 must not appear.
        FK01.gcnnMain.RunSql("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, DENKU_CD, HIN_CD, KIN, ZEI, ZEIOFF) VALUES " &
                             "('0001', 993101, 1, 1, 'Z31', 'TL31HIN', 1000, 100, 1000), ('0001', 993101, 2, 2, 'Z31', 'TL31HIN', 500, 50, 500), " &
                             "('0001', 993102, 1, 1, 'Z31', 'TL31HIN', 300, 30, 300), ('0001', 993103, 1, 1, 'Z31', 'TL31HIN', 9999, 0, 9999)")
        FK01.gcnnMain.RunSql("INSERT INTO D71_NYUKN_HD (KAISYA_CD, DATA_NO, DEN_NO, TOKSK_CD, SEQSK_CD, DEN_YMD) VALUES ('0001', 993111, 993111, 'TL31A', 'TL31A', '20980115')")
        ' The receipt 993111 on 1/15 for 1650 equals the 1100 + 550 of slip 993101.
        FK01.gcnnMain.RunSql("INSERT INTO D72_NYUKN_BD (KAISYA_CD, DATA_NO, LINE_NO, DENKU_CD, KIN) VALUES ('0001', 993111, 1, 'Z32', 1650)")
    End Sub

    ''' <summary>
    ''' Details are deleted before their headers, and codes Z31 and Z32 are deleted last.
    ''' </summary>
    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 993101 AND 993103")
        FK01.gcnnMain.RunSql("DELETE FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 993101 AND 993103")
        FK01.gcnnMain.RunSql("DELETE FROM D72_NYUKN_BD WHERE KAISYA_CD = '0001' AND DATA_NO = 993111")
        FK01.gcnnMain.RunSql("DELETE FROM D71_NYUKN_HD WHERE KAISYA_CD = '0001' AND DATA_NO = 993111")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TL31A'")
        FK01.gcnnMain.RunSql("DELETE FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD IN ('Z31', 'Z32')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>
    ''' Builds the conditions on the shared m_Joken, calls GetData_T and returns the first table.
    ''' PI_Urikake is the only condition that changes between tests.
    ''' </summary>
    Private Function Run(ByVal PI_Urikake As Boolean) As DataTable
        '画面の GetDaityoData と同じ: 得意先出力で、対象は売上＋入金
        MDL_LU31_Main.m_Joken.Initialize()
        MDL_LU31_Main.m_Joken.KikanFr = "20980101"
        MDL_LU31_Main.m_Joken.KikanTo = "20980131"
        MDL_LU31_Main.m_Joken.chkToksk_Out = True
        MDL_LU31_Main.m_Joken.TokskCdFr = "TL31A"
        MDL_LU31_Main.m_Joken.TokskCdTo = "TL31A"
        MDL_LU31_Main.m_Joken.TokJigyouCd = ""
        MDL_LU31_Main.m_Joken.Jisya = MDL_LU31_001.JisyaSyuturyoku.Ari
        MDL_LU31_Main.m_Joken.UrikakeUri = PI_Urikake
        MDL_LU31_Main.m_Joken.GenkinUri = True
        MDL_LU31_Main.m_Joken.Taisyo = MDL_LU31_001.Taisyo.All
        Dim ds As New DataSet
        Dim msg As String = ""
        Assert.True(MDL_LU31_001.GetData_T(ds, msg) = 0, msg)
        Return ds.Tables(0)
    End Function

    <Fact>
    Public Sub Sales_and_payments_of_the_period_come_in_date_order()
        Dim rows As DataRow() = Run(True).Rows.Cast(Of DataRow).ToArray()
        Assert.Equal(New String() {"5:993101:1", "5:993101:2", "6:993111:1", "5:993102:1"},
                     rows.Select(Function(r) CStr(r("DATA_TYPE")) & ":" & CInt(r("DATA_NO")) & ":" & CInt(r("LINE_NO"))).ToArray())
        '売上は税込の消込対象、入金は入金額
        Assert.Equal(1100D, CDec(rows(0)("KESI_TAISYO")))
        ' The receipt row carries NYK_KIN 1650 and URI_KIN 0.
        Assert.Equal(1650D, CDec(rows(2)("NYK_KIN")))
        Assert.Equal(0D, CDec(rows(2)("URI_KIN")))
    End Sub

    <Fact>
    Public Sub Cash_only_leaves_out_credit_sales_and_payments()
        ' With UrikakeUri False, only GenkinUri stays on. Every seeded line uses a code with
        ' GENKAKE_FL '1', so no rows come back.
        Assert.Equal(0, Run(False).Rows.Count)
    End Sub

    <Fact>
    Public Sub Print_and_Excel_output_write_the_ledger_of_the_customer()
        Dim fileNm As String = IO.Path.Combine(IO.Path.GetTempPath(), "VBReport", "得意先元帳.xlsx")
        ' The file is deleted first so that the asserts can only see the file this run prints.
        If IO.File.Exists(fileNm) Then IO.File.Delete(fileNm)
        ' The three resources are disposed in reverse order: first the form, then ProgramLayout,
        ' then the timer.
        Using closer As Timer = ReportOutput.CloseMessageBoxes(), layout As New ProgramLayout("LU31", "得意先元帳"), frm As New FRM_LU31_001
            frm.Show()
            frm.txtKikanFr.Text = "20980101"
            frm.txtKikanTo.Text = "20980131"
            frm.chkToksk_Out.Checked = True
            frm.chkUriKake.Checked = True
            frm.txtTokskCdFr.Text = "TL31A"
            frm.txtTokskCdTo.Text = "TL31A"
            frm.btnSearch.PerformClick()
            frm.chkPreview.Checked = False
            ' The count is read before F10 so that WaitPrintJob can wait for the job this click
            ' starts.
            Dim jobs As Integer = ReportOutput.PrintJobCount()
            frm.btnF10.PerformClick()
            Assert.True(ReportOutput.WaitPrintJob(jobs))
            Dim cells As List(Of String) = ReportOutput.CellTexts(fileNm)
            Assert.Contains("993101", cells)
            Assert.Contains("993111", cells)
            Assert.Contains("1,650", cells)      '入金額
            Assert.Contains("TL31A", cells)
            frm.btnF11.PerformClick()
            ' The Excel file is found as the newest .xlsx named 得意先元帳 in gstrMyTmpDirNm.
            Dim xls As List(Of String) = ReportOutput.CellTexts(ReportOutput.NewestXlsx(FK01.gstrMyTmpDirNm, "得意先元帳"))
            Assert.Contains("993101", xls)
            Assert.Contains("993111", xls)
        End Using
    End Sub

End Class
