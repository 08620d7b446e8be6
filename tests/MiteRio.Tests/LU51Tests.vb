Imports Xunit

''' <summary>
''' LU51 受注No別原価表: 集計ボタン(受注No別合計表・明細表)と帳票出力(PrintCommon)を、画面と同じ条件の渡し方で
''' </summary>
Public Class LU51Tests
    Implements IDisposable

    ''' <summary>
    ''' This global and the three in m_old are captured before the constructor changes them. Dispose
    ''' puts them back.
    ''' </summary>
    Private ReadOnly m_initJigyou As FKDef.genmKnskInitJigyou = FK01.gunyKNSK_INIT_JIGYOU
    Private ReadOnly m_old As String() = {FK01.gstrPgID, FK01.gstrPgNm, FK01.gstrXlsDirNm}

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        ' Every test runs with FK01.gunyKNSK_INIT_JIGYOU set to Nasi.
        FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.Nasi
        '帳票デザインは Xls\FkHb_ListFmtLU51_受注No別原価表.xlsx
        FK01.gstrPgID = "LU51"
        FK01.gstrPgNm = "受注No別原価表"
        FK01.gstrXlsDirNm = IO.Path.Combine(ProgramRunner.RootDir, "Xls")
        FK01.gcnnMain.RunSql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, ZEIDEN_FL) VALUES ('0001', 'Z51', 0)")
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM) VALUES ('0001', 'LU51TOK', N'LU51得意先')")
        FK01.gcnnMain.RunSql("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_RM) VALUES ('0001', 'LU51SIR', N'LU51仕入先')")
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD) VALUES ('0001', 'LU51HIN')")
        ' JYU_NO is stored as 9 characters: three spaces, then six digits. The form inputs in
        ' Search use the bare digits.
        FK01.gcnnMain.RunSql("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, DEN_YMD, TOKSK_CD, JIGYOU_CD) VALUES " &
                             "('0001', 951001, '   951001', '20980610', 'LU51TOK', ''), ('0001', 951002, '   951002', '20980611', 'LU51TOK', '')")
        ' Order amounts are 10 × 100 = 1000 for 951001 and 20 × 100 = 2000 for 951002.
        FK01.gcnnMain.RunSql("INSERT INTO D07_JYU_BD (KAISYA_CD, JDATA_NO, JYU_NO, JMEI_SEQ, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, INSU, TANKA, ZEIOFF) VALUES " &
                             "('0001', 951001, '   951001', 1, 1, 'Z51', 'LU51HIN', N'受注品A', 10, 100, 1000), " &
                             "('0001', 951002, '   951002', 1, 1, 'Z51', 'LU51HIN', N'受注品B', 20, 100, 2000)")
        '受注 951001 の1行目に仕入 600 が付く
        FK01.gcnnMain.RunSql("INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIRSK_CD, KEIJO_FL) VALUES ('0001', 951101, 951101, '20980612', 'LU51SIR', 1)")
        FK01.gcnnMain.RunSql("INSERT INTO D32_SIR_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, DENKU_CD, HIN_NM1, INSU, TANKA, ZEIOFF, JDATA_NO, JMEI_SEQ, JYU_NO) VALUES " &
                             "('0001', 951101, 1, 1, 'Z51', N'仕入品A', 10, 60, 600, 951001, 1, '   951001')")
    End Sub

    Private Sub Cleanup()
        ' The D08 row and sale 951201 are inserted by one test only, but they are deleted every
        ' time so no run leaves them behind.
        FK01.gcnnMain.RunSql("DELETE FROM D08_JYU_SYUKKA WHERE KAISYA_CD = '0001' AND JDATA_NO = 951001")
        FK01.gcnnMain.RunSql("DELETE FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND DATA_NO = 951201")
        FK01.gcnnMain.RunSql("DELETE FROM D32_SIR_BD WHERE KAISYA_CD = '0001' AND DATA_NO = 951101")
        FK01.gcnnMain.RunSql("DELETE FROM D31_SIR_HD WHERE KAISYA_CD = '0001' AND DATA_NO = 951101")
        FK01.gcnnMain.RunSql("DELETE FROM D07_JYU_BD WHERE KAISYA_CD = '0001' AND JDATA_NO IN (951001, 951002)")
        FK01.gcnnMain.RunSql("DELETE FROM D06_JYU_HD WHERE KAISYA_CD = '0001' AND JDATA_NO IN (951001, 951002)")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'LU51HIN'")
        FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'LU51SIR'")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'LU51TOK'")
        FK01.gcnnMain.RunSql("DELETE FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD = 'Z51'")
        ' The work table is keyed by terminal, so only this terminal's rows go.
        FK01.gcnnMain.RunSql("DELETE FROM WLU51_GENKA_1 WHERE KAISYA_CD = '0001' AND TANID = '" & FK01.gstrTanmatu & "'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        FK01.gunyKNSK_INIT_JIGYOU = m_initJigyou
        FK01.gstrPgID = m_old(0) : FK01.gstrPgNm = m_old(1) : FK01.gstrXlsDirNm = m_old(2)
        ' Globals are restored before the rows are deleted.
        Cleanup()
    End Sub

    ''' <summary>帳票出力(PrintCommon は Protected)を呼ぶための画面</summary>
    Private Class LU51Form
        Inherits FRM_LU51_001
        ''' <summary>
        ''' PrintCommon is Protected, so this subclass exposes it. False is passed as its first
        ''' argument.
        ''' </summary>
        Public Function Print(ByRef PO_ErrMsg As String) As Integer
            Return PrintCommon(False, PO_ErrMsg)
        End Function
    End Class

    ''' <summary>画面の集計ボタン(受注No 951001～951002、受注日 2098/06)</summary>
    Private Shared Function Search(ByVal frm As FRM_LU51_001, ByVal PI_Kind As RadioButton) As FarPoint.Win.Spread.SheetView
        ' PerformClick raises Click only when the button can be selected, which needs a visible
        ' form. A form that is already shown is not shown twice.
        If Not frm.Visible Then frm.Show()
        ' The radio button picks totals or details before the ranges are typed and the search
        ' runs.
        PI_Kind.Checked = True
        frm.txtJyuNoFr.Text = "951001"
        frm.txtJyuNoTo.Text = "951002"
        frm.txtJyuYmdFr.Text = "20980601"
        frm.txtJyuYmdTo.Text = "20980630"
        frm.btnSearch.PerformClick()
        ' The sheet is returned after the click has filled it.
        Return frm.spdMain.ActiveSheet
    End Function

    <Fact>
    Public Sub Totals_list_each_order_with_its_purchase_cost_and_a_grand_total()
        Using frm As New FRM_LU51_001
            Dim sht = Search(frm, frm.radJyuNoGokei)
            ' Two order rows plus one grand total row are expected.
            Assert.Equal(3, sht.RowCount)
            Assert.Equal("951001", sht.Cells(0, 1).Text.Trim)
            Assert.Equal(1000D, CDec(sht.Cells(0, 6).Value))
            Assert.Equal(600D, CDec(sht.Cells(0, 7).Value))
            ' Column 6 holds the order amount, column 7 the purchase cost and column 13 the
            ' difference: 1000 - 600 = 400.
            Assert.Equal(400D, CDec(sht.Cells(0, 13).Value))
            Assert.Equal("951002", sht.Cells(1, 1).Text.Trim)
            Assert.Equal(2000D, CDec(sht.Cells(1, 6).Value))
            Assert.Equal("総合計", sht.Cells(2, 1).Text)
            Assert.Equal(3000D, CDec(sht.Cells(2, 6).Value))
            ' The grand total difference is 3000 - 600 = 2400.
            Assert.Equal(2400D, CDec(sht.Cells(2, 13).Value))
        End Using
    End Sub

    <Fact>
    Public Sub Details_show_the_purchase_line_under_its_order()
        Using frm As New FRM_LU51_001
            Dim sht = Search(frm, frm.radJyuNoMeisai)
            Dim texts As New List(Of String)
            ' Every cell is collected as trimmed text, so the checks don't depend on which column
            ' a value lands in.
            For r As Integer = 0 To sht.RowCount - 1
                For c As Integer = 0 To sht.ColumnCount - 1
                    texts.Add(sht.Cells(r, c).Text.Trim)
                Next
            Next
            Assert.Contains("LU51仕入先", texts)
            Assert.Contains("仕入品A", texts)
            Assert.Contains("受注品B", texts)
        End Using
    End Sub

    <Fact>
    Public Sub A_completion_date_up_to_leaves_out_orders_not_yet_completed()
        '受注 951001 の1行目は 2098/06/20 の売上で完納、951002 は未完納
        FK01.gcnnMain.RunSql("UPDATE D07_JYU_BD SET SYUKKA_FL = 1 WHERE KAISYA_CD = '0001' AND JDATA_NO = 951001")
        FK01.gcnnMain.RunSql("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, TOKSK_CD) VALUES ('0001', 951201, 951201, '20980620', 'LU51TOK')")
        FK01.gcnnMain.RunSql("INSERT INTO D08_JYU_SYUKKA (KAISYA_CD, JDATA_NO, JYU_NO, JMEI_SEQ, URI_DATA_NO, MEI_SEQ, INOUT_YMD) VALUES " &
                             "('0001', 951001, '   951001', 1, 951201, 1, '20980620')")
        Using frm As New FRM_LU51_001
            frm.Show()
            '詳細条件の完納日は終了だけ
            MDL_LU51_Main.m_Joken.SumiYmdFr = ""
            MDL_LU51_Main.m_Joken.SumiYmdTo = "20981231"
            Dim sht = Search(frm, frm.radJyuNoGokei)
            ' Only 951001 and the grand total remain. 951002 has no completion and drops out.
            Assert.Equal(2, sht.RowCount)
            Assert.Equal("951001", sht.Cells(0, 1).Text.Trim)
            Assert.Equal("総合計", sht.Cells(1, 1).Text)
        End Using
    End Sub

    <Fact>
    Public Sub Printing_the_totals_fills_the_report_sheet()
        Using frm As New LU51Form
            Search(frm, frm.radJyuNoGokei)
            Dim msg As String = ""
            Assert.True(frm.Print(msg) = 0, msg)
            ' The report document must be retrievable by its name after printing.
            Dim doc = frm.XlsxReport1.GetDocument("受注No別原価表")
            Assert.NotNull(doc)
            Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "VBReport", "受注No別原価表.xlsx")
            Dim found As New List(Of String)
            Using pkg As New OfficeOpenXml.ExcelPackage(New IO.FileInfo(path))
                For Each ws In pkg.Workbook.Worksheets
                    ' A sheet with no used cells has no Dimension and is skipped.
                    If ws.Dimension Is Nothing Then Continue For
                    For Each cell In ws.Cells(ws.Dimension.Address)
                        If cell.Value IsNot Nothing Then found.Add(CStr(cell.Value).Trim)
                    Next
                Next
            End Using
            Assert.Contains("受注No別原価表（合計表）", found)
            Assert.Contains("951001", found)
            Assert.Contains("951002", found)
            Assert.Contains("LU51得意先", found)
        End Using
    End Sub

    <Fact>
    Public Sub F10_with_the_preview_box_cleared_prints_the_report()
        Using frm As New FRM_LU51_001
            Search(frm, frm.radJyuNoGokei)
            frm.chkPreview.Checked = False
            ' The print job count taken before F10 is handed to WaitPrintJob, which must return
            ' True.
            Dim jobs As Integer = ReportOutput.PrintJobCount()
            ' SubF10Syori is private and takes no arguments. With chkPreview cleared, it is
            ' expected to send the report to the printer.
            GetType(FRM_LU51_001).GetMethod("SubF10Syori", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm, Nothing)
            Assert.True(ReportOutput.WaitPrintJob(jobs))
        End Using
    End Sub

End Class
