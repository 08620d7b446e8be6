Imports Xunit

''' <summary>
''' LU06 受注明細表: 初期条件(JokenPersistence.SetDefaultJoken)で受注明細と合計を集める(画面と同じく m_curJoken を渡す)
''' </summary>
Public Class LU06Tests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a fresh instance, so this constructor seeds the rows every test reads: one
    ''' M32_TOKSK row, code Z06, two D06_JYU_HD headers (T06A, T06B) and three D07_JYU_BD lines.
    ''' Cleanup runs first so that rows left by an aborted run do not collide with the inserts.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM) VALUES ('0001', 'LU06TOK', 'LU06得意先', 'LU06得意')")
        FK01.gcnnMain.RunSql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_NM, DENKU_RM) VALUES ('0001', 'Z06', 'LU06売上', 'LU06')")
        FK01.gcnnMain.RunSql("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, DEN_YMD, TOKSK_CD, TAX_PROC_FL) VALUES " &
                             "('0001', 99061, 'T06A', '20240510', 'LU06TOK', 0), ('0001', 99062, 'T06B', '20240511', 'LU06TOK', 0)")
        FK01.gcnnMain.RunSql("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JYU_NO, JMEI_SEQ, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, SUR, KIN, ZEIOFF, IKKATUZEI, GEN_ZEIOFF) VALUES " &
                             "('0001', 99061, 'T06A', 1, 1, 'Z06', 'LU06HIN', 'LU06品1', 2, 1100, 1000, 100, 600), " &
                             "('0001', 99061, 'T06A', 2, 2, 'Z06', 'LU06HIN', 'LU06品2', 1, 550, 500, 50, 200), " &
                             "('0001', 99062, 'T06B', 1, 1, 'Z06', 'LU06HIN', 'LU06品3', 3, 330, 300, 30, 100)")
    End Sub

    ''' <summary>
    ''' Deletes by the fixed test keys only, with detail rows before their headers, the reverse of
    ''' the insert order.
    ''' </summary>
    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D07_JYU_BD WHERE KAISYA_CD = '0001' AND JDATA_NO IN (99061, 99062)")
        FK01.gcnnMain.RunSql("DELETE FROM D06_JYU_HD WHERE KAISYA_CD = '0001' AND JDATA_NO IN (99061, 99062)")
        FK01.gcnnMain.RunSql("DELETE FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD = 'Z06'")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'LU06TOK'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        ' m_frmSyori is module-level and only the GetGokeiData test sets it, so it is closed and
        ' cleared here to keep it from reaching the next test.
        If MDL_LU06_Main.m_frmSyori IsNot Nothing Then
            MDL_LU06_Main.m_frmSyori.Close()
            MDL_LU06_Main.m_frmSyori.Dispose()
            MDL_LU06_Main.m_frmSyori = Nothing
        End If
    End Sub

    ''' <summary>
    ''' SetDefaultJoken fills the shared m_curJoken with the defaults of the named report and
    ''' returns 0 on success. JigyouCd is then blanked and TokskCd is pinned to LU06TOK so that only
    ''' the seeded rows are selected.
    ''' </summary>
    Private Sub SetJoken()
        Dim msg As String = ""
        Assert.True(JokenPersistence.SetDefaultJoken(MDL_LU06_Main.m_curJoken, "得意先別受注明細表", msg) = 0, msg)
        MDL_LU06_Main.m_curJoken.JigyouCd = ""
        MDL_LU06_Main.m_curJoken.TokskCd = "LU06TOK"
    End Sub

    <Fact>
    Public Sub GetData_lists_order_lines_of_the_customer_in_key_order()
        SetJoken()
        Dim ds As New DataSet, msg As String = ""
        Assert.True(JokenPersistence.GetData(MDL_LU06_Main.m_curJoken, ds, msg) = 0, msg)
        Dim dt As DataTable = ds.Tables(0)
        ' Rows come in JYU_NO then line order: the two T06A lines, then the T06B line.
        Assert.Equal(3, dt.Rows.Count)
        Assert.Equal("T06A", CStr(dt.Rows(0)("JYU_NO")).Trim)
        Assert.Equal("T06A", CStr(dt.Rows(1)("JYU_NO")).Trim)
        Assert.Equal("T06B", CStr(dt.Rows(2)("JYU_NO")).Trim)
        ' 税込み・伝票単位: 税抜 + 一括税
        Assert.Equal(1100D, CDec(dt.Rows(0)("TARGET_KIN")))
        ' ARARI is 1000 − 600 = 400 for the first line.
        Assert.Equal(400D, CDec(dt.Rows(0)("ARARI")))
        Assert.Equal(330D, CDec(dt.Rows(2)("TARGET_KIN")))
    End Sub

    <Fact>
    Public Sub GetData_with_sort_key_1_left_blank_still_lists_the_lines()
        SetJoken()
        ' 商品分類の名称が空の運用設定では、並べ替え１の一覧にも空の項目が並ぶ
        MDL_LU06_Main.m_curJoken.Key(1) = ""
        Dim ds As New DataSet, msg As String = ""
        Assert.True(JokenPersistence.GetData(MDL_LU06_Main.m_curJoken, ds, msg) = 0, msg)
        ' A blank Key(1) must not drop any rows; all three lines are still returned.
        Assert.Equal(3, ds.Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub GetGokeiData_totals_per_order_number()
        SetJoken()
        MDL_LU06_Main.m_curJoken.SyukeiGokei = True
        ' m_frmSyori is set before the call, as the screen has it when totals are gathered.
        MDL_LU06_Main.m_frmSyori = New FRM_COM09_001(Nothing, True, New String() {"データ取得中", "データ表示中"})
        Dim ds As New DataSet, msg As String = ""
        Assert.True(JokenPersistence.GetGokeiData(MDL_LU06_Main.m_curJoken, ds, msg) = 0, msg)
        Dim dt As DataTable = ds.Tables(0)
        ' The >= 2 check leaves room for total rows after the per-order rows; only the first two
        ' rows are checked.
        Assert.True(dt.Rows.Count >= 2)
        Assert.Equal("LU06TOK", CStr(dt.Rows(0)("KEY1_CD")).Trim)
        Assert.Equal("T06A", CStr(dt.Rows(0)("KEY2_CD")).Trim)
        ' T06A totals: 1100 + 550 = 1650, and ARARI 400 + 300 = 700.
        Assert.Equal(1650D, CDec(dt.Rows(0)("TARGET_KIN")))
        Assert.Equal(700D, CDec(dt.Rows(0)("ARARI")))
        Assert.Equal("T06B", CStr(dt.Rows(1)("KEY2_CD")).Trim)
        Assert.Equal(330D, CDec(dt.Rows(1)("TARGET_KIN")))
        Assert.Equal(200D, CDec(dt.Rows(1)("ARARI")))
    End Sub

    <Fact>
    Public Sub SetDefaultJoken_rejects_an_unknown_report_name()
        Dim j As New JokenPersistence.Joken, msg As String = ""
        ' A name with no saved defaults gives a negative result; msg is not checked.
        Assert.True(JokenPersistence.SetDefaultJoken(j, "存在しない条件", msg) < 0)
    End Sub

    <Fact>
    Public Sub Print_and_Excel_output_write_the_order_lines_and_totals()
        ' The print file is deleted first so that the asserts can only see the file written by
        ' this run.
        Dim fileNm As String = IO.Path.Combine(IO.Path.GetTempPath(), "VBReport", "受注明細表.xlsx")
        If IO.File.Exists(fileNm) Then IO.File.Delete(fileNm)
        ' Resources in one Using are disposed in reverse order: first the form, then
        ' ProgramLayout, then the timer from CloseMessageBoxes.
        Using closer As Timer = ReportOutput.CloseMessageBoxes(), layout As New ProgramLayout("LU06", "受注明細表"), frm As New OrderDetailForm
            frm.Show()
            frm.txtDenYmdFr.Text = "20240510"
            frm.txtDenYmdTo.Text = "20240511"
            ' The search takes only the date range from the text boxes; no customer code is
            ' entered here.
            frm.btnSearch.PerformClick()
            frm.chkPreview.Checked = False
            ' The job count is read before F10 so that WaitPrintJob can wait for the job this
            ' click starts.
            Dim jobs As Integer = ReportOutput.PrintJobCount()
            frm.btnF10.PerformClick()
            Assert.True(ReportOutput.WaitPrintJob(jobs))
            Dim cells As List(Of String) = ReportOutput.CellTexts(fileNm)
            Assert.Contains("LU06品1", cells)
            Assert.Contains("LU06品3", cells)
            Assert.Contains("見手理尾 計", cells)
            Assert.Contains("1,980", cells)     '受注金額の総合計(1,100 + 550 + 330)
            frm.btnF11.PerformClick()
            ' The Excel file is found as the newest .xlsx in gstrMyTmpDirNm named after the
            ' condition selected in cboJoken.
            Dim xls As List(Of String) = ReportOutput.CellTexts(ReportOutput.NewestXlsx(FK01.gstrMyTmpDirNm, frm.cboJoken.Text))
            Assert.Contains("LU06品1", xls)
            Assert.Contains("LU06品3", xls)
        End Using
    End Sub

End Class
