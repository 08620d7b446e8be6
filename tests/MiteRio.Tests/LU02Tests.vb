Imports Xunit

''' <summary>
''' LU02 入金明細表: 明細・合計・消込残の取得, Excel出力, 条件の登録と呼出, 並べ替え未指定のチェック
''' (MDL_LU02_001 と FRM_LU02_001 を画面と同じ呼び方で)
''' </summary>
Public Class LU02Tests
    Implements IDisposable

    ''' <summary>
    ''' Per-test setup: one billing customer, one slip type, and two receipt headers (99021 with
    ''' lines of 1000 and 500, 99022 with one line of 2000). It also adds one clearing row in
    ''' D16_URI_KESI that applies 1500 against receipt 99021.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        FK01.gstrPgID = "LU02"
        ' Points the program's own ini path at a test file under the Temp folder.
        FK01.gstrMyPgIniFullPath = System.IO.Path.Combine(ProgramRunner.RootDir, "Temp", "LU02Test.ini")
        ' Leftovers from an interrupted run are removed before the fixed keys are inserted again.
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM) VALUES ('0001', 'TLU02T', N'請求先T')", 0)
        FK01.gcnnMain.RunSql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM) VALUES ('0001', 'Z02', N'現金T')", 0)
        FK01.gcnnMain.RunSql("INSERT INTO D71_NYUKN_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, TOKSK_CD, SEQSK_CD) VALUES " &
                             "('0001', 99021, 92001, '20240510', 'TLU02T', 'TLU02T'), ('0001', 99022, 92002, '20240520', 'TLU02T', 'TLU02T')", 0)
        FK01.gcnnMain.RunSql("INSERT INTO D72_NYUKN_BD (KAISYA_CD, DATA_NO, LINE_NO, DENKU_CD, KIN) VALUES " &
                             "('0001', 99021, 1, 'Z02', 1000), ('0001', 99021, 2, 'Z02', 500), ('0001', 99022, 1, 'Z02', 2000)", 0)
        FK01.gcnnMain.RunSql("INSERT INTO D16_URI_KESI (KAISYA_CD, DATA_NO, MEI_SEQ, KESI_KIN, NYUKN_DATA_NO) VALUES ('0001', 99029, 1, 1500, 99021)", 0)
    End Sub

    ''' <summary>
    ''' Removes only the test keys, this terminal's rows in the WLU02_NYUKN_KESI work table, and the
    ''' saved condition TLU02条件. The delete's return value is ignored, so this runs the same whether
    ''' or not that condition exists.
    ''' </summary>
    Private Sub Cleanup()
        Dim msg As String = ""
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TLU02T'", 0)
        FK01.gcnnMain.RunSql("DELETE FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD = 'Z02'", 0)
        FK01.gcnnMain.RunSql("DELETE FROM D71_NYUKN_HD WHERE KAISYA_CD = '0001' AND DATA_NO IN (99021, 99022)", 0)
        FK01.gcnnMain.RunSql("DELETE FROM D72_NYUKN_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (99021, 99022)", 0)
        FK01.gcnnMain.RunSql("DELETE FROM D16_URI_KESI WHERE KAISYA_CD = '0001' AND DATA_NO = 99029", 0)
        FK01.gcnnMain.RunSql("DELETE FROM WLU02_NYUKN_KESI WHERE KAISYA_CD = '0001' AND TANID = '" & FK01.gstrTanmatu & "'", 0)
        FK12_Joken.DeleteJokenFromDB("TLU02条件", msg)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>
    ''' Loads the named report's defaults into the shared m_curJoken, blanks JigyouCd and limits
    ''' SeqskCd to the test customer. It returns that same object, though callers mostly read
    ''' m_curJoken directly.
    ''' </summary>
    Private Function Joken(ByVal PI_Nm As String) As MDL_LU02_001.Joken
        Dim msg As String = ""
        Assert.Equal(0, MDL_LU02_001.SetDefaultJoken(MDL_LU02_Main.m_curJoken, PI_Nm, msg))
        MDL_LU02_Main.m_curJoken.JigyouCd = ""
        MDL_LU02_Main.m_curJoken.SeqskCd = "TLU02T"
        Return MDL_LU02_Main.m_curJoken
    End Function

    <Fact>
    Public Sub GetData_lists_the_receipt_lines_of_a_customer_by_date()
        Dim ds As New DataSet
        Dim msg As String = ""
        Joken("請求先別入金明細表")
        Assert.Equal(0, MDL_LU02_001.GetData(MDL_LU02_Main.m_curJoken, ds, msg))
        Dim t As DataTable = ds.Tables(0)
        ' Three rows, one per receipt line. Row 0 is slip 92001 and row 2 is 92002, and KIN sums
        ' to 1000 + 500 + 2000 = 3500.
        Assert.Equal(3, t.Rows.Count)
        Assert.Equal(92001, CInt(t.Rows(0)("DEN_NO")))
        Assert.Equal(92002, CInt(t.Rows(2)("DEN_NO")))
        Assert.Equal("現金T", CStr(t.Rows(0)("DENKU_RM")).Trim)
        Assert.Equal(3500D, CDec(t.Compute("SUM(KIN)", "")))
    End Sub

    <Fact>
    Public Sub GetGokeiData_totals_by_customer_and_date_and_kesi_zan_keeps_only_open_receipts()
        Dim ds As New DataSet
        Dim msg As String = ""
        ' A processing form is placed in the shared m_frmSyori before the totals calls. Finally
        ' closes and clears it even when an assertion fails.
        MDL_LU02_Main.m_frmSyori = New FRM_COM09_001(Nothing, True, New String() {""})
        Try
            Joken("入金合計表")
            Assert.Equal(0, MDL_LU02_001.GetGokeiData(MDL_LU02_Main.m_curJoken, ds, msg))
            Dim t As DataTable = ds.Tables(0)
            Assert.Equal(4, t.Rows.Count)   '2日分 + 請求先計 + 総計
            ' The first date row is 1000 + 500 for receipt 99021. The grand total in row 3 is 1500
            ' + 2000.
            Assert.Equal(1500D, CDec(t.Rows(0)("TARGET_KIN")))
            Assert.Equal("計", CStr(t.Rows(2)("KEY1_NM")))
            Assert.Equal(3500D, CDec(t.Rows(3)("TARGET_KIN")))

            ds = New DataSet
            Joken("消込残合計表")
            ' For the open-balance report, the D16_URI_KESI row clears all 1500 of receipt 99021.
            ' The last row therefore holds only the 2000 of 99022.
            Assert.Equal(0, MDL_LU02_001.GetGokeiData(MDL_LU02_Main.m_curJoken, ds, msg))
            t = ds.Tables(0)
            Assert.Equal(2000D, CDec(t.Rows(t.Rows.Count - 1)("TARGET_KIN")))
        Finally
            MDL_LU02_Main.m_frmSyori.Close()
            MDL_LU02_Main.m_frmSyori = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub FncExport_writes_the_selected_columns_to_an_xlsx()
        Dim msg As String = ""
        Dim file As String = System.IO.Path.Combine(ProgramRunner.RootDir, "Temp", "LU02Test.xlsx")
        Joken("請求先別入金明細表")
        Using frm As New FRM_LU02_001
            ' Mirrors the screen's preparation: fill the three sort combos, copy the condition
            ' onto the controls, build the editable export column list, take every column as
            ' selected, then empty all three sort slots.
            MDL_LU02_001.SetSortCombo(frm.cboSort1, frm.cboSort2, frm.cboSort3)
            frm.SetCtrlFromJoken()
            frm.SubSetExportCol_Edit()
            FK12.gusrFK12_ColSelect = FK12.gusrFK12_ColEdit.ToArray()
            For i As Integer = 0 To 2
                FK12.gintFK12_SortCol(i) = ""
                FK12.gstrFK12_SortType(i) = ""
            Next
            ' The expected 3 equals the number of receipt lines set up in the constructor.
            Assert.Equal(3, frm.FncExport(file, msg))
        End Using
        ' The written workbook is reopened with EPPlus. Row 1 holds column headings and row 2 the
        ' first receipt, with its slip number in column 1 and its customer code in column 3.
        Using pkg As New OfficeOpenXml.ExcelPackage(New System.IO.FileInfo(file))
            Dim ws = pkg.Workbook.Worksheets(1)
            Assert.Equal("伝票No", CStr(ws.Cells(1, 1).Value))
            Assert.Equal("92001", CStr(ws.Cells(2, 1).Value))
            Assert.Equal("TLU02T", CStr(ws.Cells(2, 3).Value))
        End Using
        System.IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub SaveUserJoken_then_SetUserJoken_reads_the_same_conditions()
        Dim msg As String = ""
        Joken("請求先別入金明細表")
        MDL_LU02_Main.m_curJoken.JokenNm = "TLU02条件"
        MDL_LU02_Main.m_curJoken.DenNoFr = "92001"
        ' The condition is saved under the same name placed in JokenNm, then loaded into a
        ' brand-new Joken. This shows the customer, the changed slip-number start, the first sort
        ' key and the display-item count all come back from storage.
        Assert.Equal(0, MDL_LU02_001.SaveUserJoken("TLU02条件", MDL_LU02_Main.m_curJoken, msg))
        Dim j As New MDL_LU02_001.Joken
        Assert.Equal(0, MDL_LU02_001.SetUserJoken(j, "TLU02条件", msg))
        Assert.Equal("TLU02T", j.SeqskCd)
        Assert.Equal("92001", j.DenNoFr)
        Assert.Equal("請求先", j.Key(1))
        Assert.Equal(MDL_LU02_Main.m_curJoken.Hyoji_1.Count, j.Hyoji_1.Count)
    End Sub

    <Fact>
    Public Sub FncSearch_refuses_an_empty_first_sort_key()
        Dim msg As String = ""
        Dim ds As DataSet = Nothing
        ' Initialize leaves the first sort key empty, which FncSearch must reject with -1 and the
        ' message checked below.
        MDL_LU02_Main.m_curJoken.Initialize()
        Using frm As New FRM_LU02_001
            Assert.Equal(-1, frm.FncSearch(ds, msg))
        End Using
        Assert.Equal("並べ替え順を指定してください", msg)
    End Sub

    <Fact>
    Public Sub F5_heads_the_lines_with_their_display_items_and_the_totals_with_their_sort_keys()
        ' Drives the shown form through its F5 button as a user would. The first search runs with
        ' the form's initial report selection.
        Using frm As New FRM_LU02_001
            frm.Show()
            frm.txtSeqskCd.Text = "TLU02T"
            frm.btnF5.PerformClick()
            Assert.Equal("伝票No", frm.grdMain.Columns("DEN_NO").HeaderText)
            Assert.Equal("入金額", frm.grdMain.Columns("KIN").HeaderText)
            ' DATA_NO is present in the grid's data but hidden from the user.
            Assert.False(frm.grdMain.Columns("DATA_NO").Visible)
            '入金合計表: 並べ替えキー(請求先・入金日)と金額
            frm.cboJoken.SelectedIndex = 3
            frm.txtSeqskCd.Text = "TLU02T"
            frm.btnF5.PerformClick()
            Assert.Equal("請求先", frm.grdMain.Columns("KEY1_CD").HeaderText)
            Assert.Equal("入金日", frm.grdMain.Columns("KEY2_CD").HeaderText)
            Assert.Equal("入金額", frm.grdMain.Columns("TARGET_KIN").HeaderText)
            ' On the totals grid, the subtotal flag column and the third key column are hidden,
            ' since this report uses two keys.
            Assert.False(frm.grdMain.Columns("KEY_KEI_FL").Visible)
            Assert.False(frm.grdMain.Columns("KEY3_CD").Visible)
        End Using
    End Sub

End Class
