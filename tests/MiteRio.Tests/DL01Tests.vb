Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' DL01 見積書: 画面の検索ボタン、詳細設定画面の条件、見積書の出力(PrintData)と発行済みの記録(MDL_DL01_001、画面と同じ呼び方)
''' </summary>
Public Class DL01Tests
    Implements IDisposable

    ''' <summary>
    ''' The FK01 globals are read by the field initializers before the constructor body overwrites
    ''' them. Dispose writes these values back, so the next test class sees them unchanged.
    ''' m_initJigyou, m_taxLastLine and m_oldAddParam follow the same pattern.
    ''' </summary>
    Private ReadOnly m_old As String() = {FK01.gstrPgID, FK01.gstrPgNm, FK01.gstrXlsDirNm, FK01.gstrMyPgIniFullPath}
    Private ReadOnly m_initJigyou As FKDef.genmKnskInitJigyou = FK01.gunyKNSK_INIT_JIGYOU
    Private ReadOnly m_taxLastLine As Integer = FK01.gunyTAX_LAST_LINE_NO
    Private ReadOnly m_oldAddParam As String() = FK01.gstrAddParam
    ''' <summary>
    ''' This per-class folder is where the print tests point the report's TemporaryPath. Dispose
    ''' deletes it with everything inside.
    ''' </summary>
    Private ReadOnly m_tmpDir As String = Path.Combine(ProgramRunner.RootDir, "Temp", "DL01Test")

    Public Sub New()
        ProgramRunner.InitFK01()
        FK01.gstrPgID = "DL01"
        FK01.gstrPgNm = "見積書"
        FK01.gstrXlsDirNm = Path.Combine(ProgramRunner.RootDir, "Xls")
        ' The ini path is specific to this test class, and Dispose deletes this file.
        FK01.gstrMyPgIniFullPath = Path.Combine(ProgramRunner.RootDir, "Temp", "DL01Test.ini")
        FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.Nasi
        FK01.gunyTAX_LAST_LINE_NO = 99          '運用設定: 消費税行の行番号(これより前の行が明細)
        FK01.gstrAddParam = New String() {""}   'メニューから追加パラメータなしで起動(即伝ではない)
        ' Leftovers from an interrupted earlier run are removed first, so the inserts below start
        ' from a known state.
        Cleanup()
        Seed("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, KEISYO_NM) VALUES ('0001', 'TDL01T', N'テスト得意先', N'御中')")
        '990101, 990102 は未発行、990103 は発行済み
        Seed("INSERT INTO D01_MIT_HD (KAISYA_CD, MDATA_NO, MIT_NO, DEN_YMD, TOKSK_CD, TOKSK_NM1, DENHA_FL, KENMEI) VALUES " &
                             "('0001', 990101, '   990101', '20980101', 'TDL01T', N'テスト得意先', 0, N'テスト件名A'), " &
                             "('0001', 990102, '   990102', '20980102', 'TDL01T', N'テスト得意先', 0, N'テスト件名B'), " &
                             "('0001', 990103, '   990103', '20980103', 'TDL01T', N'テスト得意先', 1, N'テスト件名C')")
        ' Quotation 990101 has two lines whose KIN is 2000 + 500 = 2500. The print test looks for
        ' this total as "2,500". Quotation 990102 has a single 300 line and quotation 990103 a
        ' single 100 line.
        Seed("INSERT INTO D02_MIT_BD (KAISYA_CD, MDATA_NO, MMEI_SEQ, LINE_NO, HIN_NM1, INSU, TANKA, KIN, ZEIOFF, IKKATUZEI) VALUES " &
                             "('0001', 990101, 1, 1, N'テスト丸棒A', 2, 1000, 2000, 2000, 200), ('0001', 990101, 2, 2, N'テスト丸棒B', 1, 500, 500, 500, 50), " &
                             "('0001', 990102, 1, 1, N'テスト角材', 3, 100, 300, 300, 30), ('0001', 990103, 1, 1, N'テスト角材', 1, 100, 100, 100, 10)")
        ' m_Joken is shared module state, and xUnit runs this constructor before every test.
        ' Resetting it here keeps values from one test out of the next. Examples are HinNm_Like
        ' set by the dialog test and injiKubunKisai set by the inner-tax test.
        MDL_DL01_Main.m_Joken.Initialize()
    End Sub

    Private Shared Sub Seed(ByVal PI_Sql As String)
        ' Unlike the deletes in Cleanup, a seed insert must succeed. A failure stops the test with
        ' the connection's ErrorMessage.
        Assert.True(FK01.gcnnMain.RunSql(PI_Sql) = Com01Def.Com01Err.Ok, FK01.gcnnMain.ErrorMessage)
    End Sub

    Private Sub Cleanup()
        ' Rows are deleted detail table first (D02), then headers (D01), then the test customer.
        ' The C15_UNYO rows for PG_ID DL01 are cleared as well. Results are not checked because on
        ' a first run none of these rows exist.
        FK01.gcnnMain.RunSql("DELETE FROM D02_MIT_BD WHERE KAISYA_CD = '0001' AND MDATA_NO BETWEEN 990101 AND 990103")
        FK01.gcnnMain.RunSql("DELETE FROM D01_MIT_HD WHERE KAISYA_CD = '0001' AND MDATA_NO BETWEEN 990101 AND 990103")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TDL01T'")
        FK01.gcnnMain.RunSql("DELETE FROM C15_UNYO WHERE KAISYA_CD = '0001' AND PG_ID = 'DL01'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Dispose puts back the globals captured by the field initializers, then removes the
        ' seeded rows and files.
        FK01.gstrPgID = m_old(0) : FK01.gstrPgNm = m_old(1) : FK01.gstrXlsDirNm = m_old(2) : FK01.gstrMyPgIniFullPath = m_old(3)
        FK01.gunyKNSK_INIT_JIGYOU = m_initJigyou
        FK01.gunyTAX_LAST_LINE_NO = m_taxLastLine
        FK01.gstrAddParam = m_oldAddParam
        Cleanup()
        If File.Exists(Path.Combine(ProgramRunner.RootDir, "Temp", "DL01Test.ini")) Then File.Delete(Path.Combine(ProgramRunner.RootDir, "Temp", "DL01Test.ini"))
        If Directory.Exists(m_tmpDir) Then Directory.Delete(m_tmpDir, True)
    End Sub

    Private Shared Function Listed() As Integer()
        ' Listed takes no input. It reads the module-level m_dtDenpyo, so it reflects whatever the
        ' last GetData_Denpyo call left there. That call can come from the search button or a
        ' direct call.
        Return MDL_DL01_Main.m_dtDenpyo.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("MDATA_NO"))).ToArray()
    End Function

    ''' <summary>画面の検索ボタン(発行区分は画面のラジオボタン、得意先はテスト用)</summary>
    Private Shared Function Search(ByVal frm As FRM_DL01_001, ByVal PI_Kbn As RadioButton) As Integer()
        ' Search is called several times on one form in a test, so Show runs only on the first
        ' call.
        If Not frm.Visible Then frm.Show()
        ' The issue-state radio button and customer code are set before the click, so the Click
        ' handler searches with them.
        PI_Kbn.Checked = True
        frm.txtTokskCd.Text = "TDL01T"
        frm.btnSearch.PerformClick()
        Return Listed()
    End Function

    Private Function DenhaFl(ByVal PI_MDataNo As Integer) As Integer
        Dim ds As DataSet = Nothing
        ' The flag is read straight from D01_MIT_HD, showing what was actually committed. Rows(0)
        ' throws if the quotation no longer exists.
        FK01.gcnnMain.ExecuteAdapter("SELECT DENHA_FL FROM D01_MIT_HD WHERE KAISYA_CD = '0001' AND MDATA_NO = " & PI_MDataNo, ds, "")
        Return CInt(ds.Tables(0).Rows(0)("DENHA_FL"))
    End Function

    ''' <summary>画面は選んだ行を m_dtPrintOn に写してから明細を読み、印刷し、発行済みにする</summary>
    Private Shared Sub SelectForPrint(ParamArray PI_MDataNo As Integer())
        ' The conditions are set in code rather than through the form. They select the test
        ' customer and all issue states, so every seeded quotation for TDL01T lands in m_dtDenpyo.
        MDL_DL01_Main.m_Joken.TokskCd = "TDL01T"
        MDL_DL01_Main.m_Joken.HakkoKbn = MDL_DL01_001.enmHakkoKbn.All
        Dim msg As String = ""
        Dim ds As New DataSet
        Assert.True(MDL_DL01_001.GetData_Denpyo(ds, msg) = 0, msg)
        ' Clone copies only the columns. ImportRow then adds just the requested quotations, so
        ' m_dtPrintOn has the search result's schema with a subset of its rows.
        MDL_DL01_Main.m_dtPrintOn = MDL_DL01_Main.m_dtDenpyo.Clone
        For Each dr As DataRow In MDL_DL01_Main.m_dtDenpyo.Rows
            If PI_MDataNo.Contains(CInt(dr("MDATA_NO"))) Then MDL_DL01_Main.m_dtPrintOn.ImportRow(dr)
        Next
        ' Details are read only after m_dtPrintOn holds the chosen rows.
        Assert.True(MDL_DL01_001.GetData_Meisai(ds, msg) = 0, msg)
    End Sub

    <Fact>
    Public Sub Search_lists_quotations_by_issue_state_newest_first()
        Using frm As New FRM_DL01_001
            ' This checks that construction did not leave the form's DialogResult at Abort before
            ' the searches run.
            Assert.NotEqual(DialogResult.Abort, frm.DialogResult)
            ' Dates and data numbers rise together in the seed, so newest first means descending
            ' numbers. Unissued gives 990102, 990101; issued gives 990103; all gives the three in
            ' descending order.
            Assert.Equal(New Integer() {990102, 990101}, Search(frm, frm.rdoHakkoYet))
            Assert.Equal(New Integer() {990103}, Search(frm, frm.rdoHakkoAlready))
            Assert.Equal(New Integer() {990103, 990102, 990101}, Search(frm, frm.rdoHakkoAll))
            ' The grid's row count matches the last (all) search.
            Assert.Equal(3, frm.spdBody_Sheet1.RowCount)
        End Using
    End Sub

    <Fact>
    Public Sub Detail_settings_dialog_narrows_the_search_by_item_name()
        Using dlg As New FRM_DL01_002
            dlg.Show()
            ' The only lines whose item name contains 丸棒 are テスト丸棒A and テスト丸棒B, both on 990101.
            ' The filtered list is therefore {990101}.
            dlg.txtHinNm.Text = "丸棒"
            dlg.btnOk.PerformClick()
            Assert.Equal(DialogResult.OK, dlg.DialogResult)
        End Using
        ' Pressing OK is expected to copy the text into m_Joken.HinNm_Like.
        Assert.Equal("丸棒", MDL_DL01_Main.m_Joken.HinNm_Like)
        ' The dialog supplies only the item name. The customer and issue kind are set here so the
        ' item filter alone decides which of the three quotations remain.
        MDL_DL01_Main.m_Joken.TokskCd = "TDL01T"
        MDL_DL01_Main.m_Joken.HakkoKbn = MDL_DL01_001.enmHakkoKbn.All
        Dim msg As String = ""
        Assert.True(MDL_DL01_001.GetData_Denpyo(New DataSet, msg) = 0, msg)
        Assert.Equal(New Integer() {990101}, Listed())
    End Sub

    <Fact>
    Public Sub Print_writes_one_quotation_with_its_lines_and_total()
        SelectForPrint(990101)
        Using frm As New FRM_DL01_001
            Directory.CreateDirectory(m_tmpDir)
            frm.XlsxReport1.TemporaryPath = m_tmpDir
            ' m_nowDocNm and PrintData are non-public members of the form, reached by reflection.
            ' Renaming either one breaks this test only at run time. The workbook read afterwards
            ' is named 見積書.xlsx, the same text written here.
            GetType(FRM_DL01_001).GetField("m_nowDocNm", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(frm, "見積書")
            Dim args As Object() = {""}
            ' args carries PrintData's single ByRef message argument. Invoke writes the returned
            ' value back into args(0), which must stay empty on success.
            Assert.Equal(0, CInt(GetType(FRM_DL01_001).GetMethod("PrintData", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, args)))
            Assert.Equal("", CStr(args(0)))
        End Using
        Using pkg As New OfficeOpenXml.ExcelPackage(New FileInfo(Path.Combine(m_tmpDir, "見積書.xlsx")))
            ' The text of every non-empty cell on every sheet is collected, so the assertions do
            ' not depend on cell positions.
            Dim cells = pkg.Workbook.Worksheets.SelectMany(Function(ws) ws.Cells.Where(Function(c) c.Value IsNot Nothing).Select(Function(c) c.Text)).ToList()
            Assert.Contains("テスト丸棒A", cells)
            Assert.Contains("テスト丸棒B", cells)
            ' The quotation number appears zero-padded to nine digits, so 990101 becomes
            ' 000990101.
            Assert.Contains("見積No：000990101", cells)
            ' 2,500 is 2000 + 500, the KIN of the two lines, formatted with a thousands separator.
            Assert.Contains("2,500", cells)
        End Using
    End Sub

    <Fact>
    Public Sub Inner_tax_lines_that_do_not_fit_the_page_go_to_the_next_page()
        '内税の見積: 明細10行と税率2種(8%/10%)。空き1行と内消費税2行のうち、2行目は1ページ(12行)に入らない
        Seed("INSERT INTO D01_MIT_HD (KAISYA_CD, MDATA_NO, MIT_NO, DEN_YMD, TOKSK_CD, TOKSK_NM1, DENHA_FL, KENMEI, TAX_PROC_FL) VALUES " &
             "('0001', 990104, '   990104', '20980104', 'TDL01T', N'テスト得意先', 0, N'テスト件名D', 2)")
        Dim lines As New List(Of String)
        For i As Integer = 1 To 10
            ' For i from 1 to 10, {0} fills MMEI_SEQ, LINE_NO and the name suffix. Odd i gets rate
            ' 8 and KAZEI_CD T8; even i gets rate 10 and KAZEI_CD T10. Each line has KIN 1000.
            lines.Add(String.Format("('0001', 990104, {0}, {0}, N'テスト丸棒{0}', 1, 1000, 1000, 1000, 80, 'T{1}', {1})", i, If(i Mod 2 = 0, 10, 8)))
        Next
        Seed("INSERT INTO D02_MIT_BD (KAISYA_CD, MDATA_NO, MMEI_SEQ, LINE_NO, HIN_NM1, INSU, TANKA, KIN, ZEIOFF, IKKATUZEI, KAZEI_CD, ZEIRIT) VALUES " & String.Join(", ", lines))
        ' The Finally block removes 990104 even when an assertion fails, because Cleanup only
        ' covers 990101 to 990103.
        Try
            MDL_DL01_Main.m_Joken.injiKubunKisai = True     '詳細設定: 税率別の消費税を記載
            SelectForPrint(990104)
            Using frm As New FRM_DL01_001
                Directory.CreateDirectory(m_tmpDir)
                frm.XlsxReport1.TemporaryPath = m_tmpDir
                GetType(FRM_DL01_001).GetField("m_nowDocNm", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(frm, "見積書")
                Dim args As Object() = {""}
                Assert.Equal(0, CInt(GetType(FRM_DL01_001).GetMethod("PrintData", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, args)))
            End Using
            Using pkg As New OfficeOpenXml.ExcelPackage(New FileInfo(Path.Combine(m_tmpDir, "見積書.xlsx")))
                Dim cells = pkg.Workbook.Worksheets.SelectMany(Function(ws) ws.Cells.Where(Function(c) c.Value IsNot Nothing).Select(Function(c) c.Text)).ToList()
                ' Both texts must appear: the 10% inner-tax line, and a second page marker.
                Assert.Contains("内消費税( 10%)", cells)
                Assert.Contains("2ﾍﾟｰｼﾞ", cells)
            End Using
        Finally
            ' The detail rows are deleted before the header, the same order Cleanup uses.
            FK01.gcnnMain.RunSql("DELETE FROM D02_MIT_BD WHERE KAISYA_CD = '0001' AND MDATA_NO = 990104")
            FK01.gcnnMain.RunSql("DELETE FROM D01_MIT_HD WHERE KAISYA_CD = '0001' AND MDATA_NO = 990104")
        End Try
    End Sub

    <Fact>
    Public Sub F10_prints_both_copies_of_the_selected_quotations_and_marks_them_issued()
        Using frm As New FRM_DL01_001
            Search(frm, frm.rdoHakkoYet)            '未発行の検索は全行を選ぶ
            frm.chkPreview.Checked = False
            ' This uses the shared Temp folder rather than m_tmpDir, so Dispose does not delete
            ' this output.
            frm.XlsxReport1.TemporaryPath = Path.Combine(ProgramRunner.RootDir, "Temp")
            ' SubF10Syori is reached by reflection, with preview turned off. Afterwards both
            ' unissued quotations are expected to have DENHA_FL 1.
            GetType(FRM_DL01_001).GetMethod("SubF10Syori", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, Nothing)
        End Using
        Assert.Equal(1, DenhaFl(990101))
        Assert.Equal(1, DenhaFl(990102))
    End Sub

    <Fact>
    Public Sub Printing_marks_only_the_printed_quotations_as_issued()
        ' m_dtDenpyo holds all three quotations, but only 990101 is copied into m_dtPrintOn.
        ' 990102 staying at 0 shows the update is driven by m_dtPrintOn.
        SelectForPrint(990101)
        Dim msg As String = ""
        Assert.True(MDL_DL01_001.Update_DENHA_FL(msg) = 0, msg)
        Assert.Equal(1, DenhaFl(990101))
        Assert.Equal(0, DenhaFl(990102))
    End Sub

    <Fact>
    Public Sub Printing_rolls_back_when_one_quotation_was_deleted_meanwhile()
        SelectForPrint(990101, 990102)
        ' 990101's header is deleted after it was selected, so the update meets a quotation that
        ' no longer exists.
        FK01.gcnnMain.RunSql("DELETE FROM D01_MIT_HD WHERE KAISYA_CD = '0001' AND MDATA_NO = 990101")
        Dim msg As String = ""
        ' The test expects -255 and a message naming the missing number. It also expects 990102 to
        ' remain 0, so the flag is not set for the quotation that still exists.
        Assert.Equal(-255, MDL_DL01_001.Update_DENHA_FL(msg))
        Assert.Contains("削除されています（見積データNo= 990101）", msg)
        Assert.Equal(0, DenhaFl(990102))
    End Sub

End Class
