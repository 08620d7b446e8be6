Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' DL18 請求書: 画面の検索ボタン(FK26_GetData_Seqsk)、請求書の出力(GetData_Seiqsyo, PrintData)、発行済みの記録(UpdateFl_SEIQ_FL)、
''' 詳細設定の保存(FRM_DL18_002 → WriteUnyo_Kyoyu / ReadUnyo_Kyoyu)
''' </summary>
Public Class DL18Tests
    Implements IDisposable

    ''' <summary>
    ''' The globals are captured before the constructor changes them, and Dispose restores them.
    ''' gstrInpJigyou is restored even if it was Nothing.
    ''' </summary>
    Private ReadOnly m_old As String() = {FK01.gstrPgID, FK01.gstrPgNm, FK01.gstrXlsDirNm, FK01.gstrMyPgIniFullPath}
    Private ReadOnly m_taxLastLine As Integer = FK01.gunyTAX_LAST_LINE_NO
    Private ReadOnly m_inpJigyou As String = FK01.gstrInpJigyou
    Private ReadOnly m_tmpDir As String = Path.Combine(ProgramRunner.RootDir, "Temp", "DL18Test")
    ''' <summary>
    ''' C_SIME is the closing date shared by the current sales, the payment and the search. 990183
    ''' uses the earlier closing date 20981130.
    ''' </summary>
    Private Const C_SIME As String = "20981231"

    Public Sub New()
        ProgramRunner.InitFK01()
        FK01.gstrPgID = "DL18"
        FK01.gstrPgNm = "請求書"
        FK01.gstrXlsDirNm = Path.Combine(ProgramRunner.RootDir, "Xls")
        FK01.gstrMyPgIniFullPath = Path.Combine(ProgramRunner.RootDir, "Temp", "DL18Test.ini")
        FK01.gunyTAX_LAST_LINE_NO = 99          '運用設定: 消費税行の行番号(これより前の行が明細)
        If FK01.gstrInpJigyou Is Nothing Then FK01.gstrInpJigyou = ""  '担当者の事業所(FK01_Initialize が入れる)
        Cleanup()
        ' Each test customer bills itself, because SEQSK_CD equals TOKSK_CD.
        Seed("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, SEQSK_CD) VALUES " &
             "('0001', 'TDL18A', N'テスト請求先A', 'TDL18A'), ('0001', 'TDL18B', N'テスト請求先B', 'TDL18B')")
        ' 990181: A 今回売上、990182: B 今回売上、990183: A 前回の売上(前回請求額)
        Seed("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIME_YMD, SEQSK_CD, TOKSK_CD, TOKSK_NM1, SEIQ_FL) VALUES " &
             "('0001', 990181, 990181, '20981215', '" & C_SIME & "', 'TDL18A', 'TDL18A', N'テスト請求先A', 0), " &
             "('0001', 990182, 990182, '20981216', '" & C_SIME & "', 'TDL18B', 'TDL18B', N'テスト請求先B', 0), " &
             "('0001', 990183, 990183, '20981115', '20981130', 'TDL18A', 'TDL18A', N'テスト請求先A', 1)")
        ' 990181 gives A sales of 2000 + 500 = 2500 and tax of 200 + 50 = 250. 990182 gives B 300
        ' plus 30 tax. 990183 holds A's earlier 1000 plus 100 tax.
        Seed("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, HIN_NM1, INSU, TANKA, KIN, ZEIOFF, IKKATUZEI) VALUES " &
             "('0001', 990181, 1, 1, N'テスト丸棒A', 2, 1000, 2000, 2000, 200), ('0001', 990181, 2, 2, N'テスト丸棒B', 1, 500, 500, 500, 50), " &
             "('0001', 990182, 1, 1, N'テスト角材', 3, 100, 300, 300, 30), ('0001', 990183, 1, 1, N'テスト角材', 10, 100, 1000, 1000, 100)")
        ' A payment of 600 for TDL18A falls in the current period and reduces A's carried-over
        ' balance.
        Seed("INSERT INTO D71_NYUKN_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIME_YMD, SEQSK_CD, TOKSK_CD, SEIQ_FL) VALUES " &
             "('0001', 990184, 990184, '20981220', '" & C_SIME & "', 'TDL18A', 'TDL18A', 0)")
        Seed("INSERT INTO D72_NYUKN_BD (KAISYA_CD, DATA_NO, LINE_NO, KIN, BIKOU) VALUES ('0001', 990184, 1, 600, N'テスト入金')")
        ' The shared conditions are reset before every test.
        MDL_DL18_Main.m_Joken.Initialize()
    End Sub

    Private Shared Sub Seed(ByVal PI_Sql As String)
        Assert.True(FK01.gcnnMain.RunSql(PI_Sql) = Com01Def.Com01Err.Ok, FK01.gcnnMain.ErrorMessage)
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 990181 AND 990183")
        FK01.gcnnMain.RunSql("DELETE FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 990181 AND 990183")
        FK01.gcnnMain.RunSql("DELETE FROM D72_NYUKN_BD WHERE KAISYA_CD = '0001' AND DATA_NO = 990184")
        FK01.gcnnMain.RunSql("DELETE FROM D71_NYUKN_HD WHERE KAISYA_CD = '0001' AND DATA_NO = 990184")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD IN ('TDL18A', 'TDL18B')")
        FK01.gcnnMain.RunSql("DELETE FROM C15_UNYO WHERE KAISYA_CD = '0001' AND PG_ID = 'DL18'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        FK01.gstrPgID = m_old(0) : FK01.gstrPgNm = m_old(1) : FK01.gstrXlsDirNm = m_old(2) : FK01.gstrMyPgIniFullPath = m_old(3)
        FK01.gunyTAX_LAST_LINE_NO = m_taxLastLine
        FK01.gstrInpJigyou = m_inpJigyou
        Cleanup()
        ' Appending "" keeps a Nothing path from reaching File.Exists. AndAlso makes EndsWith run
        ' only once the file is known to exist.
        If File.Exists(FK01.gstrMyPgIniFullPath & "") AndAlso FK01.gstrMyPgIniFullPath.EndsWith("DL18Test.ini") Then File.Delete(FK01.gstrMyPgIniFullPath)
        If Directory.Exists(m_tmpDir) Then Directory.Delete(m_tmpDir, True)
    End Sub

    ''' <summary>画面の検索ボタン(締切日と請求先範囲はテスト用)</summary>
    Private Shared Function Search(ByVal frm As FRM_DL18_001, ByVal PI_Kbn As RadioButton) As String()
        If Not frm.Visible Then frm.Show()
        PI_Kbn.Checked = True
        frm.txtSimeDate.Text = C_SIME
        frm.txtSeqskCdFr.Text = "TDL18A"
        frm.txtSeqskCdTo.Text = "TDL18B"
        frm.btnSearch.PerformClick()
        ' The search fills the shared table MDL_FK26_SEIQ.gdtFK26_Seqsk, and the billing customer
        ' codes are read from it.
        Return MDL_FK26_SEIQ.gdtFK26_Seqsk.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("SEQSK_CD"))).ToArray()
    End Function

    Private Shared Function Row(ByVal PI_Cd As String) As DataRow
        ' Row throws if no row matches, because (0) indexes an empty array.
        Return MDL_FK26_SEIQ.gdtFK26_Seqsk.Select("SEQSK_CD = '" & PI_Cd & "'")(0)
    End Function

    Private Shared Function SeiqFl(ByVal PI_DataNo As Integer) As Integer
        Dim ds As DataSet = Nothing
        FK01.gcnnMain.ExecuteAdapter("SELECT SEIQ_FL FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND DATA_NO = " & PI_DataNo, ds, "")
        Return CInt(ds.Tables(0).Rows(0)("SEIQ_FL"))
    End Function

    ''' <summary>画面は検索結果から選んだ請求先を m_dtPrintOn に写して明細を読む</summary>
    Private Shared Sub SelectForPrint(ParamArray PI_Cd As String())
        MDL_DL18_Main.m_dtPrintOn = MDL_FK26_SEIQ.gdtFK26_Seqsk.Clone
        For Each dr As DataRow In MDL_FK26_SEIQ.gdtFK26_Seqsk.Rows
            If PI_Cd.Contains(CStr(dr("SEQSK_CD"))) Then MDL_DL18_Main.m_dtPrintOn.ImportRow(dr)
        Next
        ' The copy needs a Sumi column set to 0 on every row. Columns.Add would throw if the
        ' search table already had that column.
        MDL_DL18_Main.m_dtPrintOn.Columns.Add("Sumi", GetType(Integer))
        For Each dr As DataRow In MDL_DL18_Main.m_dtPrintOn.Rows
            dr("Sumi") = 0
        Next
        Dim msg As String = ""
        ' GetData_Seiqsyo runs only after m_dtPrintOn holds the chosen customers and their Sumi
        ' values.
        Assert.True(MDL_DL18_001.GetData_Seiqsyo(msg) = 0, msg)
    End Sub

    <Fact>
    Public Sub Search_lists_billing_customers_with_balances()
        Using frm As New FRM_DL18_001
            Assert.NotEqual(DialogResult.Abort, frm.DialogResult)
            Assert.Equal(New String() {"TDL18A", "TDL18B"}, Search(frm, frm.rdoHakkoAll))
            Assert.Equal(2, frm.spdBody_Sheet1.RowCount)
        End Using
        Dim a As DataRow = Row("TDL18A")
        Assert.Equal(1100D, CDec(a("ZENZAN")))          '前回売上 1000 + 税 100
        Assert.Equal(600D, CDec(a("NYU_KIN")))
        ' The carried-over balance is 1100 − 600 = 500.
        Assert.Equal(500D, CDec(a("KURIKOSI")))
        Assert.Equal(2500D, CDec(a("URI_KIN")))
        Assert.Equal(250D, CDec(a("IKKATUZEI")))
        ' The current balance is 500 + 2500 + 250 = 3250.
        Assert.Equal(3250D, CDec(a("KONZAN")))
        ' B has no earlier balance, so its current balance is 0 + 300 + 30 = 330.
        Assert.Equal(330D, CDec(Row("TDL18B")("KONZAN")))
    End Sub

    <Fact>
    Public Sub Print_writes_the_invoice_with_its_lines_and_totals()
        MDL_DL18_Main.m_Joken.SimeYmd = C_SIME
        MDL_DL18_Main.m_Joken.HakkoKbn = MDL_FK26_SEIQ.enmFk26HakkoKbn.All
        Using frm As New FRM_DL18_001
            Search(frm, frm.rdoHakkoAll)
            SelectForPrint("TDL18A")
            Directory.CreateDirectory(m_tmpDir)
            frm.XlsxReport1.TemporaryPath = m_tmpDir
            GetType(FRM_DL18_001).GetField("m_nowDocNm", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(frm, "請求書")
            ' PrintData takes two ByRef string arguments. Invoke writes their results back into
            ' args, and args(0) must be empty.
            Dim args As Object() = {"", ""}
            Assert.Equal(0, CInt(GetType(FRM_DL18_001).GetMethod("PrintData", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, args)))
            Assert.Equal("", CStr(args(0)))
        End Using
        Using pkg As New OfficeOpenXml.ExcelPackage(New FileInfo(Path.Combine(m_tmpDir, "請求書.xlsx")))
            Dim cells = pkg.Workbook.Worksheets.SelectMany(Function(ws) ws.Cells.Where(Function(c) c.Value IsNot Nothing).Select(Function(c) c.Text)).ToList()
            Assert.Contains("テスト丸棒A", cells)
            Assert.Contains("テスト丸棒B", cells)
            Assert.Contains("TDL18A", cells)
            ' テスト角材 is both B's item and A's previous-period item. Its absence shows only A's
            ' current lines are printed.
            Assert.DoesNotContain("テスト角材", cells)
        End Using
    End Sub

    <Fact>
    Public Sub Taxable_total_is_printed_once_without_the_tax_rate_breakdown()
        MDL_DL18_Main.m_Joken.SimeYmd = C_SIME
        MDL_DL18_Main.m_Joken.HakkoKbn = MDL_FK26_SEIQ.enmFk26HakkoKbn.All
        Using frm As New FRM_DL18_001
            Search(frm, frm.rdoHakkoAll)
            MDL_DL18_Main.m_Joken.injiUriGokei = True          '課税対象額を印字、消費税区分記載なし
            SelectForPrint("TDL18A")
            Directory.CreateDirectory(m_tmpDir)
            frm.XlsxReport1.TemporaryPath = m_tmpDir
            GetType(FRM_DL18_001).GetField("m_nowDocNm", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(frm, "請求書")
            Dim args As Object() = {"", ""}
            Assert.Equal(0, CInt(GetType(FRM_DL18_001).GetMethod("PrintData", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, args)))
        End Using
        Using pkg As New OfficeOpenXml.ExcelPackage(New FileInfo(Path.Combine(m_tmpDir, "請求書.xlsx")))
            Dim cells = pkg.Workbook.Worksheets.SelectMany(Function(ws) ws.Cells.Where(Function(c) c.Value IsNot Nothing).Select(Function(c) c.Text)).ToList()
            ' With injiUriGokei on, the label 税抜売上額 must appear exactly once.
            Assert.Equal(1, cells.Where(Function(c) c = "税抜売上額").Count())
        End Using
    End Sub

    <Fact>
    Public Sub Printing_marks_only_the_printed_customer_issued_and_unissued_search_drops_it()
        MDL_DL18_Main.m_Joken.SimeYmd = C_SIME
        Using frm As New FRM_DL18_001
            Search(frm, frm.rdoHakkoAll)
            SelectForPrint("TDL18A")
            Dim msg As String = ""
            ' Only TDL18A is in m_dtPrintOn, so 990181 becomes 1 and 990182 stays 0.
            Assert.True(MDL_DL18_001.UpdateFl_SEIQ_FL(msg) = 0, msg)
            Assert.Equal(1, SeiqFl(990181))
            Assert.Equal(0, SeiqFl(990182))
            ' After the update, the unissued search drops A and the issued search shows only A.
            Assert.Equal(New String() {"TDL18B"}, Search(frm, frm.rdoHakkoYet))
            Assert.Equal(New String() {"TDL18A"}, Search(frm, frm.rdoHakkoAlready))
        End Using
    End Sub

    <Fact>
    Public Sub Detail_settings_are_saved_and_read_back()
        MDL_DL18_Main.m_Joken.injiUriGokei = True
        MDL_DL18_Main.m_Joken.koSort = MDL_DL18_001.enmKoSort.YmdToksk
        MDL_DL18_Main.m_Joken.Jogai = MDL_FK26_SEIQ.enmFk26Jogai.Uri_Zero
        ' Cleanup deletes the C15_UNYO rows for DL18, and Dispose deletes DL18Test.ini.
        MDL_DL18_001.WriteUnyo_Kyoyu()
        ' Initialize returning injiUriGokei to False shows the value read back comes from the
        ' write, not from memory.
        MDL_DL18_Main.m_Joken.Initialize()
        Assert.False(MDL_DL18_Main.m_Joken.injiUriGokei)
        ' All three settings must come back from ReadUnyo_Kyoyu with the values written.
        MDL_DL18_001.ReadUnyo_Kyoyu()
        Assert.True(MDL_DL18_Main.m_Joken.injiUriGokei)
        Assert.Equal(MDL_DL18_001.enmKoSort.YmdToksk, MDL_DL18_Main.m_Joken.koSort)
        Assert.Equal(MDL_FK26_SEIQ.enmFk26Jogai.Uri_Zero, MDL_DL18_Main.m_Joken.Jogai)
    End Sub

End Class
