Imports System.Reflection
Imports Xunit

''' <summary>
''' LZ21 商品損益一覧表: 期首・期末在庫(R31)と期間の売上・仕入を商品ごとに集計する(MDL_LZ21_001.GetSonekiData / GetBunrui、
''' FRM_LZ21_001.btnSearch_Click と同じく MDL_LZ21_Main.m_Joken に条件を入れて呼ぶ)、一覧表示、印刷(F10)の帳票、詳細条件画面
''' </summary>
Public Class LZ21Tests
    Implements IDisposable

    ''' <summary>
    ''' Fails the test immediately with the connection's error message when a seed statement does
    ''' not return Com01Err.Ok.
    ''' </summary>
    Private Shared Sub Seed(ByVal PI_Sql As String)
        Assert.True(FK01.gcnnMain.RunSql(PI_Sql) = Com01Def.Com01Err.Ok, FK01.gcnnMain.ErrorMessage)
    End Sub

    ''' <summary>
    ''' Three FK01 globals are fixed before seeding: an empty stock start date, stock dated by slip
    ''' date (DenYmd), and TAX_LAST_LINE_NO 99. The expected sums below assume these settings.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        FK01.gunyTAX_LAST_LINE_NO = 99
        FK01.gunyZAIKO_KAISI_YMD = ""
        FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.DenYmd
        Cleanup()
        Seed("INSERT INTO M11_KOUSYU (KAISYA_CD, KOUSYU_CD, KOUSYU_NM) VALUES ('0001', 'TLZ21K', N'テスト鋼種')")
        '標準原価(TANA_HOU 0)・数量管理・在庫品・通常品: 在庫金額 = 数量 × SUR_HGEN_TNK_NUKI
        Seed("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_RM, KOUSYU_CD, TANA_HOU, SUR_KANRI_KBN, ZAIKO_YOUHI, LOT_FL, SUR_HGEN_TNK_NUKI) VALUES " &
             "('0001', 'TLZ21A', N'テスト品A', 'TLZ21K', 0, 0, 1, 0, 100), ('0001', 'TLZ21B', N'テスト品B', 'TLZ21K', 0, 0, 1, 0, 50)")
        'A: 1月に10入庫(期首)、2月に5入庫。B: 2月に20入庫
        Seed("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, DEN_YMD, INOUT_YMD, DEN_BNR_CD, DATA_NO, MEI_SEQ, DENKU_CD, SUR) VALUES " &
             "('0001', 'Z21', 'TLZ21A', '20250110', '20250110', '3', 992101, 1, '110', 10), " &
             "('0001', 'Z21', 'TLZ21A', '20250210', '20250210', '3', 992102, 1, '110', 5), " &
             "('0001', 'Z21', 'TLZ21B', '20250205', '20250205', '3', 992103, 1, '110', 20)")
        '2月の仕入 A 5個 600円、2月の売上 B 4個 800円(計上済)。未計上の売上は入らない
        Seed("INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, KEIJO_FL) VALUES ('0001', 992102, 992102, '20250210', 1)")
        Seed("INSERT INTO D32_SIR_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, HIN_CD, INSU, ZEIOFF) VALUES ('0001', 992102, 1, 1, 'TLZ21A', 5, 600)")
        ' Slip 992105 has KEIJO_FL 0. Its 9 units for 9999 must not appear in B's sales total.
        Seed("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, KEIJO_FL) VALUES " &
             "('0001', 992104, 992104, '20250215', 1), ('0001', 992105, 992105, '20250216', 0)")
        Seed("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, HIN_CD, INSU, ZEIOFF) VALUES " &
             "('0001', 992104, 1, 1, 'TLZ21B', 4, 800), ('0001', 992105, 1, 1, 'TLZ21B', 9, 9999)")
    End Sub

    ''' <summary>
    ''' Slip bodies are removed before their headers, and movements before the product and
    ''' steel-grade masters they refer to.
    ''' </summary>
    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (992104, 992105)")
        FK01.gcnnMain.RunSql("DELETE FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND DATA_NO IN (992104, 992105)")
        FK01.gcnnMain.RunSql("DELETE FROM D32_SIR_BD WHERE KAISYA_CD = '0001' AND DATA_NO = 992102")
        FK01.gcnnMain.RunSql("DELETE FROM D31_SIR_HD WHERE KAISYA_CD = '0001' AND DATA_NO = 992102")
        FK01.gcnnMain.RunSql("DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TLZ21A', 'TLZ21B')")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TLZ21A', 'TLZ21B')")
        FK01.gcnnMain.RunSql("DELETE FROM M11_KOUSYU WHERE KAISYA_CD = '0001' AND KOUSYU_CD = 'TLZ21K'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>
    ''' The period is 2025-02-01 to 2025-02-28, and the product range TLZ21A to TLZ21B covers both
    ''' seeded products.
    ''' </summary>
    Private Shared Sub SetJoken()
        MDL_LZ21_Main.m_Joken.Initialize()
        MDL_LZ21_Main.m_Joken.KijunYmdFr = "20250201"
        MDL_LZ21_Main.m_Joken.KijunYmdTo = "20250228"
        MDL_LZ21_Main.m_Joken.HinCdFr = "TLZ21A"
        MDL_LZ21_Main.m_Joken.HinCdTo = "TLZ21B"
    End Sub

    Private Shared Function Row(ByVal t As DataTable, ByVal PI_HinCd As String) As DataRow
        ' Single fails the test when the product code is missing or appears twice in the result.
        Return t.Select("HIN_CD = '" & PI_HinCd & "'").Single()
    End Function

    <Fact>
    Public Sub Search_sums_opening_and_closing_stock_sales_and_purchases_per_product()
        SetJoken()
        Dim ds As New DataSet, sortSql As String = "", msg As String = ""
        ' sortSql is returned as well as the data, and GetBunrui reuses it later.
        Assert.True(MDL_LZ21_001.GetSonekiData(ds, sortSql, msg) = 0, msg)
        Dim t As DataTable = ds.Tables(0)
        Assert.Equal(2, t.Rows.Count)
        Dim a As DataRow = Row(t, "TLZ21A"), b As DataRow = Row(t, "TLZ21B")
        ' A TANA_HOU of 0 is returned as its display name.
        Assert.Equal("標準原価", CStr(a("TANA_HOU")))
        ' Product A has 10 units before Feb 1, valued at 100 each, so its opening value is 1000.
        Assert.Equal(10D, CDec(a("FR_SUR")))
        Assert.Equal(1000D, CDec(a("FR_ZEIOFF")))
        ' The closing figure is 10 + 5 = 15 units, and 15 × 100 = 1500.
        Assert.Equal(15D, CDec(a("TO_SUR")))
        Assert.Equal(1500D, CDec(a("TO_ZEIOFF")))
        Assert.Equal(5D, CDec(a("SIR_SUR")))
        Assert.Equal(600D, CDec(a("SIR_ZEIOFF")))
        Assert.Equal(0D, CDec(a("URI_ZEIOFF")))
        ' Product B has no stock before its Feb 5 receipt, so it opens at 0. It closes at 20 units
        ' × 50 = 1000, because no outgoing movement was seeded for the sale.
        Assert.Equal(0D, CDec(b("FR_SUR")))
        Assert.Equal(20D, CDec(b("TO_SUR")))
        Assert.Equal(1000D, CDec(b("TO_ZEIOFF")))
        ' Only posted slip 992104 counts, giving 4 units and 800.
        Assert.Equal(4D, CDec(b("URI_SUR")))
        Assert.Equal(800D, CDec(b("URI_ZEIOFF")))
    End Sub

    <Fact>
    Public Sub Page_break_by_kousyu_groups_the_products()
        SetJoken()
        ' The page break by steel grade makes GetBunrui group products by KOUSYU_CD, using the
        ' sortSql that GetSonekiData produced. GetSonekiData must therefore run first.
        MDL_LZ21_Main.m_Joken.KaiPage_Kousyu = True
        Dim ds As New DataSet, sortSql As String = "", msg As String = ""
        Assert.True(MDL_LZ21_001.GetSonekiData(ds, sortSql, msg) = 0, msg)
        Dim grp As New DataSet
        Assert.True(MDL_LZ21_001.GetBunrui(sortSql, grp, msg) = 0, msg)
        ' Both products share grade TLZ21K, so there is exactly one group.
        Assert.Equal(1, grp.Tables(0).Rows.Count)
        Assert.Equal("TLZ21K", CStr(grp.Tables(0).Rows(0)("KOUSYU_CD")).Trim())
    End Sub

    <Fact>
    Public Sub Without_a_start_date_the_search_fails()
        SetJoken()
        MDL_LZ21_Main.m_Joken.KijunYmdFr = ""
        Dim ds As New DataSet, sortSql As String = "", msg As String = ""
        ' Without a start date the call returns a negative result and puts an explanation in msg.
        Assert.True(MDL_LZ21_001.GetSonekiData(ds, sortSql, msg) < 0)
        Assert.NotEqual("", msg)
    End Sub

    <Fact>
    Public Sub Detail_dialog_stores_its_conditions_in_m_Joken()
        ' Initialize runs first, so the asserted values can only have come from the dialog. They
        ' stay in the shared module after the dialog is disposed.
        MDL_LZ21_Main.m_Joken.Initialize()
        Using frm As New FRM_LZ21_002
            frm.txtHinKbn1.Text = "K1"
            frm.txtHinBnrCd6.Text = "B6"
            frm.chkKaiPage_Keijou.Checked = True
            frm.chkHyojo_Jur.Checked = False
            frm.SetJoken()
        End Using
        Assert.Equal("K1", MDL_LZ21_Main.m_Joken.HinKbn1)
        Assert.Equal("B6", MDL_LZ21_Main.m_Joken.HinBnrCd6)
        Assert.True(MDL_LZ21_Main.m_Joken.KaiPage_Keijou)
        Assert.False(MDL_LZ21_Main.m_Joken.Hyojo_Jur)
    End Sub

    Private Shared Function Invoke(ByVal frm As Object, ByVal PI_Name As String, ParamArray PI_Args As Object()) As Integer
        ' Calls a private instance method by name and converts its return value to Integer.
        ' PI_Args is passed through as the argument array.
        Return CInt(frm.GetType().GetMethod(PI_Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, PI_Args))
    End Function

    <Fact>
    Public Sub Search_shows_the_list_and_print_writes_the_report_with_the_company_total()
        ' Points the report template folder at Xls under the test root before printing.
        FK01.gstrXlsDirNm = IO.Path.Combine(ProgramRunner.RootDir, "Xls")
        'FK01_Initialize が会社マスタから会社名と会社略名を読む(総計行の見出しは会社略名)
        Dim msg As String = ""
        Assert.True(FK01.FK01_SetKaisyaNm(msg) = 0, msg)
        ' The company short name becomes the heading of the total row, with 計 appended, as the
        ' final assertion checks.
        Assert.Equal("見手理尾", FK01.gstrKaiRyk)
        MDL_LZ21_Main.m_Joken.Initialize()
        Using frm As New FRM_LZ21_001
            'btnSearch_Click と同じ手順: 画面の条件 → GetZanItiranData → ShowData
            frm.txtKijunYmdFr.Text = "20250201"
            frm.txtKijunYmdTo.Text = "20250228"
            frm.txtHinCdFr.Text = "TLZ21A"
            frm.txtHinCdTo.Text = "TLZ21B"
            ' A progress form with three stages, owned by the list form, is needed while loading
            ' and showing. It is closed and cleared right after ShowData.
            MDL_LZ21_Main.m_frmSyori = New FRM_COM09_001(frm, True, New String() {"ワーク１作成中", "データ取得中", "データ表示中"})
            Assert.Equal(0, Invoke(frm, "GetZanItiranData"))
            Assert.Equal(0, Invoke(frm, "ShowData"))
            MDL_LZ21_Main.m_frmSyori.Close()
            MDL_LZ21_Main.m_frmSyori = Nothing
            ' The product list is read from sheet 1, with the product code in column 0.
            Dim sh = frm.spdMain.Sheets(1)
            Dim codes As New List(Of String)
            For r As Integer = 0 To sh.RowCount - 1
                codes.Add(CStr(sh.Cells(r, 0).Value))
            Next
            Assert.Contains("TLZ21A", codes)
            Assert.Contains("TLZ21B", codes)

            '印刷(F10): プレビューなしでプリンタへ
            Dim fileNm As String = IO.Path.Combine(IO.Path.GetTempPath(), "VBReport", "商品損益一覧表.xlsx")
            ' The old report is deleted, so the cell read can only see this print's output.
            If IO.File.Exists(fileNm) Then IO.File.Delete(fileNm)
            frm.chkPreview.Checked = False
            Dim jobs As Integer = ReportOutput.PrintJobCount()
            ' Message boxes raised during SubF10Syori are closed automatically until this block
            ' ends.
            Using ReportOutput.CloseMessageBoxes()
                frm.GetType().GetMethod("SubF10Syori", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, Nothing)
            End Using
            Assert.True(ReportOutput.WaitPrintJob(jobs))
            Dim vals As List(Of String) = ReportOutput.CellTexts(fileNm)
            Assert.Contains("TLZ21A", vals)
            Assert.Contains("テスト品B", vals)
            ' 800 is product B's posted sales amount from the search above.
            Assert.Contains("800", vals)
            Assert.Contains("見手理尾計", vals)
        End Using
    End Sub

End Class
