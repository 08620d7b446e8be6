Imports Xunit

''' <summary>
''' LS03 仕入明細表: 初期条件(MDL_LS03_001.SetDefaultJoken)で仕入明細と合計を集める(画面と同じく m_curJoken を渡す)、
''' 詳細設定で条件を保存して読み戻す
''' </summary>
Public Class LS03Tests
    Implements IDisposable

    ''' <summary>
    ''' Condition name for the save-and-read-back test; Cleanup deletes it through
    ''' FK12_Joken.DeleteJokenFromDB, so a copy left by an interrupted run cannot clash with the
    ''' save.
    ''' </summary>
    Private Const C_JOKEN_NM As String = "LS03テスト条件"

    Public Sub New()
        ProgramRunner.InitFK01()
        FK01.gstrPgID = "LS03"
        ' Cleanup runs before the inserts, so rows left by an aborted run cannot cause duplicate
        ' keys or extra result rows.
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_NM1, SIRSK_RM) VALUES ('0001', 'LS03SIR', 'LS03仕入先', 'LS03仕入')")
        FK01.gcnnMain.RunSql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_NM, DENKU_RM) VALUES ('0001', 'Z03', 'LS03仕入', 'LS03')")
        ' Both slips are dated 10 and 11 May 2024, inside the May range that SetJoken sets, and
        ' both belong to the one seeded supplier.
        FK01.gcnnMain.RunSql("INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIRSK_CD, TAX_PROC_FL, KEIJO_FL) VALUES " &
                             "('0001', 99031, 99031, '20240510', 'LS03SIR', 0, 1), ('0001', 99032, 99032, '20240511', 'LS03SIR', 0, 1)")
        ' Slip 99031 has two lines and 99032 has one. KIN is ZEIOFF plus IKKATUZEI on every line
        ' (1000+100=1100), so the assertions can tell which of the two amounts a report sums.
        FK01.gcnnMain.RunSql("INSERT INTO D32_SIR_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, SUR, JUR, KIN, ZEIOFF, IKKATUZEI) VALUES " &
                             "('0001', 99031, 1, 1, 'Z03', 'LS03HIN', 'LS03品1', 2, 10, 1100, 1000, 100), " &
                             "('0001', 99031, 2, 2, 'Z03', 'LS03HIN', 'LS03品2', 1, 5, 550, 500, 50), " &
                             "('0001', 99032, 1, 1, 'Z03', 'LS03HIN', 'LS03品3', 3, 15, 330, 300, 30)")
    End Sub

    Private Sub Cleanup()
        Dim msg As String = ""
        ' Detail rows go before their headers, the reverse of the insert order.
        FK01.gcnnMain.RunSql("DELETE FROM D32_SIR_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (99031, 99032)")
        FK01.gcnnMain.RunSql("DELETE FROM D31_SIR_HD WHERE KAISYA_CD = '0001' AND DATA_NO IN (99031, 99032)")
        FK01.gcnnMain.RunSql("DELETE FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD = 'Z03'")
        FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'LS03SIR'")
        FK12_Joken.DeleteJokenFromDB(C_JOKEN_NM, msg)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        ' The totals test leaves a progress form in the shared MDL_LS03_Main.m_frmSyori; closing,
        ' disposing and clearing it keeps it out of the next test.
        If MDL_LS03_Main.m_frmSyori IsNot Nothing Then
            MDL_LS03_Main.m_frmSyori.Close()
            MDL_LS03_Main.m_frmSyori.Dispose()
            MDL_LS03_Main.m_frmSyori = Nothing
        End If
    End Sub

    Private Sub SetJoken(ByVal PI_JokenNm As String)
        Dim msg As String = ""
        ' Loads the named report's default condition into the shared m_curJoken, the object the
        ' screen passes to GetData, then narrows the period to May 2024 and the supplier to
        ' LS03SIR; a nonzero return fails the test with msg.
        Assert.True(MDL_LS03_001.SetDefaultJoken(MDL_LS03_Main.m_curJoken, PI_JokenNm, msg) = 0, msg)
        MDL_LS03_Main.m_curJoken.DenYmdFr = "20240501"
        MDL_LS03_Main.m_curJoken.DenYmdTo = "20240531"
        MDL_LS03_Main.m_curJoken.JigyouCd = ""
        MDL_LS03_Main.m_curJoken.SirskCd = "LS03SIR"
    End Sub

    <Fact>
    Public Sub GetData_lists_purchase_lines_of_the_supplier_in_slip_order()
        SetJoken("仕入先別仕入明細表(１行形式)")
        Dim ds As New DataSet, msg As String = ""
        Assert.True(MDL_LS03_001.GetData(MDL_LS03_Main.m_curJoken, ds, msg) = 0, msg)
        Dim dt As DataTable = ds.Tables(0)
        ' One row per seeded line; DATA_NO 99031, 99031, 99032 shows the rows come in slip order.
        Assert.Equal(3, dt.Rows.Count)
        Assert.Equal(99031, CInt(dt.Rows(0)("DATA_NO")))
        Assert.Equal(99031, CInt(dt.Rows(1)("DATA_NO")))
        Assert.Equal(99032, CInt(dt.Rows(2)("DATA_NO")))
        ' 1100 and 330 are the KIN values, not the ZEIOFF values 1000 and 300, so the one-line
        ' detail report's TARGET_KIN is the tax-included amount.
        Assert.Equal(1100D, CDec(dt.Rows(0)("TARGET_KIN")))
        Assert.Equal(330D, CDec(dt.Rows(2)("TARGET_KIN")))
    End Sub

    <Fact>
    Public Sub GetGokeiData_totals_the_supplier()
        SetJoken("仕入合計表")
        ' GetGokeiData is called with a progress form in m_frmSyori, as on the screen; the GetData
        ' test runs without one.
        MDL_LS03_Main.m_frmSyori = New FRM_COM09_001(Nothing, True, New String() {"データ取得中", "データ表示中"})
        Dim ds As New DataSet, msg As String = ""
        Assert.True(MDL_LS03_001.GetGokeiData(MDL_LS03_Main.m_curJoken, ds, msg) = 0, msg)
        Dim dt As DataTable = ds.Tables(0)
        Assert.True(dt.Rows.Count >= 1)
        ' The first total row is the seeded supplier. The expected 1800 is 1000+500+300 summed
        ' over its three lines.
        Assert.Equal("LS03SIR", CStr(dt.Rows(0)("KEY1_CD")).Trim)
        ' 初期条件の合計表は税抜(ZEIOFF)で集める
        Assert.Equal(1800D, CDec(dt.Rows(0)("TARGET_KIN")))
    End Sub

    <Fact>
    Public Sub Saved_condition_reads_back_with_its_settings()
        SetJoken("仕入先別仕入明細表(２行形式)")
        ' The name and the slip-number start are set after the defaults, so the round trip checks
        ' values the user entered and not only report defaults.
        MDL_LS03_Main.m_curJoken.JokenNm = C_JOKEN_NM
        MDL_LS03_Main.m_curJoken.DenNoFr = "99031"
        Dim msg As String = ""
        Assert.True(MDL_LS03_001.SaveUserJoken(C_JOKEN_NM, MDL_LS03_Main.m_curJoken, msg) = 0, msg)
        Dim j As New MDL_LS03_001.Joken
        ' SetUserJoken fills a fresh Joken, so every value checked can only come from the saved
        ' condition; LineCount 2 follows from the two-line report chosen above.
        Assert.True(MDL_LS03_001.SetUserJoken(j, C_JOKEN_NM, msg) = 0, msg)
        Assert.Equal(2, j.LineCount)
        Assert.Equal("99031", Trim(j.DenNoFr))
        Assert.Equal(MDL_LS03_Main.m_curJoken.Hyoji_1.Count, j.Hyoji_1.Count)
    End Sub

    <Fact>
    Public Sub SetDefaultJoken_rejects_an_unknown_report_name()
        Dim j As New MDL_LS03_001.Joken, msg As String = ""
        ' Any negative return counts as a rejection; the exact code is not checked.
        Assert.True(MDL_LS03_001.SetDefaultJoken(j, "存在しない条件", msg) < 0)
    End Sub

    <Fact>
    Public Sub Printing_shows_the_company_short_name_in_the_header_and_the_grand_total()
        'FK01_Initialize が会社マスタから会社略名を読む
        Dim msg As String = ""
        ' The expected cells '見手理尾' and '見手理尾 計' both depend on the company name that this call
        ' loads.
        Assert.True(FK01.FK01_SetKaisyaNm(msg) = 0, msg)
        ' Any older output file is deleted first so that a stale file cannot satisfy the cell
        ' checks.
        Dim fileNm As String = IO.Path.Combine(IO.Path.GetTempPath(), "VBReport", "仕入明細表.xlsx")
        If IO.File.Exists(fileNm) Then IO.File.Delete(fileNm)
        ' The Using block disposes the message-box timer, the layout and the form together after
        ' the print job is confirmed.
        Using closer As Timer = ReportOutput.CloseMessageBoxes(), layout As New ProgramLayout("LS03", "仕入明細表"), frm As New FRM_LS03_001
            frm.Show()
            frm.txtDenYmdFr.Text = "20240501"
            frm.txtDenYmdTo.Text = "20240531"
            frm.txtSirskCd.Text = "LS03SIR"
            ' The search fills the form before F10 prints, the same order a user follows.
            frm.btnSearch.PerformClick()
            ' With preview off, F10 sends the report to a print job that WaitPrintJob can detect.
            frm.chkPreview.Checked = False
            ' The job count taken before F10 lets WaitPrintJob wait for a new job rather than an
            ' older one.
            Dim jobs As Integer = ReportOutput.PrintJobCount()
            frm.btnF10.PerformClick()
            Assert.True(ReportOutput.WaitPrintJob(jobs))
        End Using
        ' 'LS03品3' comes from slip 99032, so finding it shows the last line reached the file.
        Dim cells As List(Of String) = ReportOutput.CellTexts(fileNm)
        Assert.Contains("LS03品3", cells)
        Assert.Contains("見手理尾", cells)
        Assert.Contains("見手理尾 計", cells)
    End Sub

End Class
