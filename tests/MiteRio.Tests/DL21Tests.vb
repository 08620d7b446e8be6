Imports Xunit

''' <summary>
''' DL21 注文書: 帳票の種類ごとの検索(画面の検索ボタン)と発行済みの記録(OrderSlipQuery、画面と同じ呼び方)
''' </summary>
Public Class DL21Tests
    Implements IDisposable

    ''' <summary>
    ''' Saves the global office-filter setting before the tests change it, so Dispose can put it
    ''' back. FK01 globals are shared by every test in the process.
    ''' </summary>
    Private ReadOnly m_initJigyou As FKDef.genmKnskInitJigyou = FK01.gunyKNSK_INIT_JIGYOU
    ''' <summary>
    ''' Saved because the login-office test sets the login office to 'Z9'.
    ''' </summary>
    Private ReadOnly m_inpJigyou As String = FK01.gstrInpJigyou
    ''' <summary>
    ''' Saved because the constructor replaces the launch parameters with a single empty string.
    ''' </summary>
    Private ReadOnly m_oldAddParam As String() = FK01.gstrAddParam

    ''' <summary>
    ''' xUnit creates a new instance for each test, so this setup runs before every test. It clears
    ''' leftovers from an aborted run, then seeds one supplier, one office and six order headers,
    ''' 992101 to 992106. The headers differ in state, issue flag, processing flag or office.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        ' Search types this supplier code into the screen, so only the seeded orders can match.
        FK01.gcnnMain.RunSql("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_NM1) VALUES ('0001', 'TDL21S', N'テスト仕入先')")
        FK01.gcnnMain.RunSql("INSERT INTO M20_JIGYOUSYO (KAISYA_CD, JIGYOU_CD, JIGYOU_NM, JIGYOU_RM) VALUES ('0001', 'Z9', N'テスト事業所', N'テスト')")
        'D21 が保存する発注状態: 0=見積 1=発注 2=取消。992101 と 992102 が未発行の発注、992103 は発行済み、992105 は加工依頼
        FK01.gcnnMain.RunSql("INSERT INTO D21_HTU_HD (KAISYA_CD, HDATA_NO, HTU_NO, DEN_YMD, SIRSK_CD, HTU_STATE, KAKOU_FL, DENHA_FL, JIGYOU_CD) VALUES " &
                             "('0001', 992101, '992101', '20980101', 'TDL21S', 1, 0, 0, 'Z9'), " &
                             "('0001', 992102, '992102', '20980102', 'TDL21S', 1, 0, 0, ''), " &
                             "('0001', 992103, '992103', '20980103', 'TDL21S', 1, 0, 1, ''), " &
                             "('0001', 992104, '992104', '20980104', 'TDL21S', 0, 0, 0, ''), " &
                             "('0001', 992105, '992105', '20980105', 'TDL21S', 1, 1, 0, ''), " &
                             "('0001', 992106, '992106', '20980106', 'TDL21S', 2, 0, 0, '')")
        ' 992101 gets two lines whose names both contain 丸棒. The item-name test uses them to show
        ' that a header is not repeated for each matching line.
        FK01.gcnnMain.RunSql("INSERT INTO D22_HTU_BD (KAISYA_CD, HDATA_NO, HMEI_SEQ, LINE_NO, HIN_NM1) VALUES " &
                             "('0001', 992101, 1, 1, N'テスト丸棒A'), ('0001', 992101, 2, 2, N'テスト丸棒B'), ('0001', 992102, 1, 1, N'テスト角材'), " &
                             "('0001', 992103, 1, 1, N'テスト角材'), ('0001', 992104, 1, 1, N'テスト角材'), ('0001', 992105, 1, 1, N'テスト角材'), " &
                             "('0001', 992106, 1, 1, N'テスト角材')")
        ' Nasi turns off the initial office filter, so most searches are not limited to an office.
        ' 992101 is the only order in office Z9.
        FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.Nasi
        FK01.gstrAddParam = New String() {""}   'メニューから追加パラメータなしで起動
    End Sub

    ''' <summary>
    ''' Deletes bodies before headers and the masters last. The key ranges cover exactly the seeded
    ''' rows, so other data is untouched.
    ''' </summary>
    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D22_HTU_BD WHERE KAISYA_CD = '0001' AND HDATA_NO BETWEEN 992101 AND 992106")
        FK01.gcnnMain.RunSql("DELETE FROM D21_HTU_HD WHERE KAISYA_CD = '0001' AND HDATA_NO BETWEEN 992101 AND 992106")
        FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'TDL21S'")
        FK01.gcnnMain.RunSql("DELETE FROM M20_JIGYOUSYO WHERE KAISYA_CD = '0001' AND JIGYOU_CD = 'Z9'")
    End Sub

    ''' <summary>
    ''' Restores the saved globals before deleting the data, so later tests see the original
    ''' settings.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        FK01.gunyKNSK_INIT_JIGYOU = m_initJigyou
        FK01.gstrInpJigyou = m_inpJigyou
        FK01.gstrAddParam = m_oldAddParam
        Cleanup()
    End Sub

    ''' <summary>
    ''' Reads the module-level table that the search fills, not a returned value. The numbers come
    ''' back in table order, and the tests compare that order exactly.
    ''' </summary>
    Private Shared Function Listed() As Integer()
        Return MDL_DL21_Main.m_dtDenpyo.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("HDATA_NO"))).ToArray()
    End Function

    ''' <summary>画面の検索ボタン(帳票の種類は画面のラジオボタン、仕入先はテスト用)</summary>
    Private Shared Function Search(ByVal frm As FRM_DL21_001, ByVal PI_Kind As RadioButton) As Integer()
        ' The form is shown only on the first call, so one form can be searched again with another
        ' report kind.
        If Not frm.Visible Then frm.Show()
        PI_Kind.Checked = True
        frm.txtSirskCd.Text = "TDL21S"
        ' The click runs the screen's own code for gathering the search conditions, as a user's
        ' click would.
        frm.btnSearch.PerformClick()
        Return Listed()
    End Function

    <Fact>
    Public Sub Each_report_kind_lists_its_own_unissued_orders_newest_first()
        Using frm As New FRM_DL21_001
            ' The order kind lists the two unissued, non-processing orders with state 1 in
            ' descending number. 992103 is left out as issued and 992106 as cancelled. The
            ' quotation kind gets 992104 (state 0), and the processing kind gets 992105 (KAKOU_FL
            ' 1).
            Assert.Equal(New Integer() {992102, 992101}, Search(frm, frm.radTyohyo_Chu))
            Assert.Equal(New Integer() {992104}, Search(frm, frm.radTyohyo_Mit))
            Assert.Equal(New Integer() {992105}, Search(frm, frm.radTyohyo_Kakou))
        End Using
    End Sub

    <Fact>
    Public Sub The_login_office_is_the_first_office_filter_when_the_setting_asks_for_it()
        ' With LoginJigyou and login office Z9, the first office filter is Z9. Of the two unissued
        ' orders, only 992101 remains.
        FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou
        FK01.gstrInpJigyou = "Z9"
        Using frm As New FRM_DL21_001
            Assert.Equal(New Integer() {992101}, Search(frm, frm.radTyohyo_Chu))
        End Using
    End Sub

    <Fact>
    Public Sub An_item_name_matching_several_lines_lists_the_order_once()
        ' m_Joken is shared, so Initialize clears conditions left by earlier tests before this
        ' test sets supplier and item name without a form.
        MDL_DL21_Main.m_Joken.Initialize()
        MDL_DL21_Main.m_Joken.SirskCd = "TDL21S"
        MDL_DL21_Main.m_Joken.HinNm_Like = "丸棒"
        Dim msg As String = ""
        Assert.True(OrderSlipQuery.GetData_Denpyo(New DataSet, msg) = 0, msg)
        ' 992101 matches 丸棒 on both of its lines, yet it appears only once.
        Assert.Equal(New Integer() {992101}, Listed())
    End Sub

    <Fact>
    Public Sub F10_prints_the_order_total_in_its_yen_and_dash_format()
        ' Gives 992102 a line amount of 8000, so the printed total is known.
        FK01.gcnnMain.RunSql("UPDATE D22_HTU_BD SET INSU = 2, TANKA = 200, KIN = 8000 WHERE KAISYA_CD = '0001' AND HDATA_NO = 992102")
        ' The timer from CloseMessageBoxes dismisses message boxes during printing so the click
        ' cannot block. The Using disposes it together with the layout and the form.
        Using closer As Timer = ReportOutput.CloseMessageBoxes(), layout As New ProgramLayout("DL21", "注文書"), frm As New FRM_DL21_001
            frm.chkPreview.Checked = False
            ' The from-to order number range of 992102 leaves a single row, so the printed total
            ' belongs to that order alone.
            frm.txtHtuNoFr.Text = "992102"
            frm.txtHtuNoTo.Text = "992102"
            Assert.Equal(New Integer() {992102}, Search(frm, frm.radTyohyo_Chu))
            ' The job count is taken before the click so that PrintedText reads only the job this
            ' print creates.
            Dim jobs As Integer = ReportOutput.PrintJobCount()
            frm.btnF10.PerformClick()
            '税抜合計金額の書式 "\\#,##0-": 円記号、桁区切りの金額、終わりのダッシュ
            Assert.Contains("\8,000-", ReportOutput.PrintedText(jobs))
        End Using
    End Sub

    <Fact>
    Public Sub F10_prints_order_sheets_with_only_their_printer_on_and_writes_the_total_heading()
        FK01.gcnnMain.RunSql("UPDATE D22_HTU_BD SET INSU = 2, TANKA = 200, KIN = 8000 WHERE KAISYA_CD = '0001' AND HDATA_NO = 992102")
        ' The test later reads the workbook at this path. A file left by an earlier run is deleted
        ' first so it cannot satisfy the assertions.
        Dim fileNm As String = IO.Path.Combine(IO.Path.GetTempPath(), "VBReport", "注文書.xlsx")
        If IO.File.Exists(fileNm) Then IO.File.Delete(fileNm)
        Using closer As Timer = ReportOutput.CloseMessageBoxes(), layout As New ProgramLayout("DL21", "注文書"), frm As New FRM_DL21_001
            '詳細設定で加工依頼書の印刷をオフ(注文書の印刷だけオン)
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, "FRM_DL21_001", MDL_DL21_Main.m_iniKeyInsatuOn(2), "0")
            frm.chkPreview.Checked = False
            frm.txtHtuNoFr.Text = "992102"
            frm.txtHtuNoTo.Text = "992102"
            Assert.Equal(New Integer() {992102}, Search(frm, frm.radTyohyo_Chu))
            Dim jobs As Integer = ReportOutput.PrintJobCount()
            frm.btnF10.PerformClick()
            ' The wait runs inside the Using, before the form and the message-box timer are
            ' disposed.
            Assert.True(ReportOutput.WaitPrintJob(jobs))
        End Using
        '1 ページ目の合計金額鑑とその見出し
        Dim cells As List(Of String) = ReportOutput.CellTexts(fileNm)
        ' The heading is checked in the cells of the saved workbook.
        Assert.Contains("御見積合計金額　（税抜）", cells)
        ' Printing with F10 also set the issue flag of 992102.
        Assert.Equal(1, DenhaFl(992102))
    End Sub

    ''' <summary>
    ''' Reads the issue flag straight from the header row. Rows(0) is indexed without a check, so a
    ''' missing row throws.
    ''' </summary>
    Private Function DenhaFl(ByVal PI_HDataNo As Integer) As Integer
        Dim ds As DataSet = Nothing
        FK01.gcnnMain.ExecuteAdapter("SELECT DENHA_FL FROM D21_HTU_HD WHERE KAISYA_CD = '0001' AND HDATA_NO = " & PI_HDataNo, ds, "")
        Return CInt(ds.Tables(0).Rows(0)("DENHA_FL"))
    End Function

    ''' <summary>画面は選んだ行を m_dtPrintOn に写してから印刷し、発行済みにする</summary>
    Private Shared Sub SelectForPrint(ParamArray PI_HDataNo As Integer())
        ' Starts from freshly initialized conditions with only the supplier set, so the seeded
        ' orders load no matter what earlier tests left in m_Joken.
        MDL_DL21_Main.m_Joken.Initialize()
        MDL_DL21_Main.m_Joken.SirskCd = "TDL21S"
        Dim msg As String = ""
        Assert.True(OrderSlipQuery.GetData_Denpyo(New DataSet, msg) = 0, msg)
        ' Clone copies the columns but no rows, so the print table starts empty and holds only the
        ' chosen orders. Update_DENHA_FL works from this table.
        MDL_DL21_Main.m_dtPrintOn = MDL_DL21_Main.m_dtDenpyo.Clone
        For Each dr As DataRow In MDL_DL21_Main.m_dtDenpyo.Rows
            ' A number that is not among the loaded rows is skipped without error.
            If PI_HDataNo.Contains(CInt(dr("HDATA_NO"))) Then MDL_DL21_Main.m_dtPrintOn.ImportRow(dr)
        Next
    End Sub

    <Fact>
    Public Sub Printing_marks_only_the_printed_orders_as_issued()
        ' Only 992101 is copied, so 992102 must keep flag 0.
        SelectForPrint(992101)
        Dim msg As String = ""
        Assert.True(OrderSlipQuery.Update_DENHA_FL(msg) = 0, msg)
        Assert.Equal(1, DenhaFl(992101))
        Assert.Equal(0, DenhaFl(992102))
    End Sub

    <Fact>
    Public Sub Printing_rolls_back_when_one_order_was_deleted_meanwhile()
        SelectForPrint(992101, 992102)
        ' Deleting 992101 after it was selected acts as if the order was removed between search
        ' and print.
        FK01.gcnnMain.RunSql("DELETE FROM D21_HTU_HD WHERE KAISYA_CD = '0001' AND HDATA_NO = 992101")
        Dim msg As String = ""
        ' -255 is the error result. 992102 was in the same call and still has flag 0, which shows
        ' that nothing in the batch was kept.
        Assert.Equal(-255, OrderSlipQuery.Update_DENHA_FL(msg))
        Assert.Contains("削除されています（発注データNo= 992101）", msg)
        Assert.Equal(0, DenhaFl(992102))
    End Sub

End Class
