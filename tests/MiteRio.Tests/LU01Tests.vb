Imports System.Reflection
Imports System.Windows.Forms.DataVisualization.Charting
Imports Xunit

''' <summary>
''' LU01 売上明細表: 初期条件(LU01 の CellDefinitions.SetDefaultJoken)で売上明細と合計を集め、条件を保存・読込・削除し、
''' 出力ダイアログの列で書き出す(画面と同じく MDL_LU01_Main.m_curJoken を渡す)
''' </summary>
Public Class LU01Tests
    Implements IDisposable

    Private Const C_USER_JOKEN As String = "LU01テスト条件"

    Public Sub New()
        ProgramRunner.InitFK01()
        FK01.gstrPgID = "LU01"
        ' Cleanup runs before the inserts so that rows left by an interrupted run cannot collide
        ' with, or add to, the fixed keys inserted below.
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM) VALUES ('0001', 'LU01TOK', 'LU01得意先', 'LU01得意')")
        FK01.gcnnMain.RunSql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_NM, DENKU_RM) VALUES ('0001', 'Z01', 'LU01売上', 'LU01')")
        FK01.gcnnMain.RunSql("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, TOKSK_CD, TAX_PROC_FL, KEIJO_FL) VALUES " &
                             "('0001', 99011, 99011, '20240510', 'LU01TOK', 0, 1), ('0001', 99012, 99012, '20240511', 'LU01TOK', 0, 1)")
        FK01.gcnnMain.RunSql("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, SUR, KIN, ZEIOFF, IKKATUZEI, GEN_ZEIOFF) VALUES " &
                             "('0001', 99011, 1, 1, 'Z01', 'LU01HIN', 'LU01品1', 2, 1100, 1000, 100, 600), " &
                             "('0001', 99011, 2, 2, 'Z01', 'LU01HIN', 'LU01品2', 1, 550, 500, 50, 200), " &
                             "('0001', 99012, 1, 1, 'Z01', 'LU01HIN', 'LU01品3', 3, 330, 300, 30, 100)")
    End Sub

    ''' <summary>
    ''' Deletes only rows that carry the test keys, this terminal's rows in the WLU01_URI_MIKESI
    ''' work table, and LU01 condition rows with an empty TAN_CD whose key starts with Joken. Other
    ''' company 0001 data is not matched by these WHERE clauses.
    ''' </summary>
    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (99011, 99012)")
        FK01.gcnnMain.RunSql("DELETE FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND DATA_NO IN (99011, 99012)")
        FK01.gcnnMain.RunSql("DELETE FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD = 'Z01'")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'LU01TOK'")
        FK01.gcnnMain.RunSql("DELETE FROM WLU01_URI_MIKESI WHERE KAISYA_CD = '0001' AND TANID = '" & ProgramRunner.C_TANMATU & "'")
        FK01.gcnnMain.RunSql("DELETE FROM C15_UNYO WHERE KAISYA_CD = '0001' AND PG_ID = 'LU01' AND TAN_CD = '' AND UNYO_KEY LIKE 'Joken%'")
    End Sub

    ''' <summary>
    ''' Besides removing data, this closes and clears the shared m_frmSyori that the totals test
    ''' places there, so a stale form does not carry over into later tests.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        If MDL_LU01_Main.m_frmSyori IsNot Nothing Then
            MDL_LU01_Main.m_frmSyori.Close()
            MDL_LU01_Main.m_frmSyori.Dispose()
            MDL_LU01_Main.m_frmSyori = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Fills m_curJoken with the named report's defaults through the reflected SetDefaultJoken,
    ''' then narrows it to the inserted customer with both Keijo flags on. A non-zero return fails
    ''' the test with the message returned in a(2).
    ''' </summary>
    Private Sub SetJoken(ByVal PI_JokenNm As String)
        Dim msg As String = ""
        ' The array is also the ByRef channel: Invoke writes the updated condition and message
        ' back into a(0) and a(2), which is why they are read from the array afterwards and not
        ' from the original variables.
        Dim a() As Object = {MDL_LU01_Main.m_curJoken, PI_JokenNm, msg}
        Assert.True(Cell("SetDefaultJoken", a) = 0, CStr(a(2)))
        MDL_LU01_Main.m_curJoken = a(0)
        MDL_LU01_Main.m_curJoken.JigyouCd = ""
        MDL_LU01_Main.m_curJoken.TokskCd = "LU01TOK"
        MDL_LU01_Main.m_curJoken.KeijoOn = True
        MDL_LU01_Main.m_curJoken.KeijoOff = True
    End Sub

    ''' <summary>LU01 の CellDefinitions を呼ぶ(同じ名前のモジュールが LU43 にもあるので名前で引く)。ByRef の引数は PI_Args に返る</summary>
    Private Shared Function Cell(ByVal PI_Name As String, ByVal PI_Args() As Object) As Integer
        ' The assembly-qualified name pins the lookup to the LU01 assembly. throwOnError True
        ' makes a missing type raise an exception instead of returning Nothing, and the Nothing
        ' target requires the method to be Shared or module level.
        Return CInt(Type.GetType("MiteRio.CellDefinitions, FkHb_LU01", True).GetMethod(PI_Name).Invoke(Nothing, PI_Args))
    End Function

    <Fact>
    Public Sub GetData_lists_sales_lines_of_the_customer_in_key_order()
        SetJoken("得意先別売上明細表")
        Dim ds As New DataSet, msg As String = ""
        Dim a() As Object = {MDL_LU01_Main.m_curJoken, ds, msg}
        Assert.True(Cell("GetData", a) = 0, CStr(a(2)))
        Dim dt As DataTable = CType(a(1), DataSet).Tables(0)
        Assert.Equal(3, dt.Rows.Count)
        Assert.Equal("LU01品1", CStr(dt.Rows(0)("HIN_NM1")).Trim)
        Assert.Equal("LU01品2", CStr(dt.Rows(1)("HIN_NM1")).Trim)
        Assert.Equal("LU01品3", CStr(dt.Rows(2)("HIN_NM1")).Trim)
    End Sub

    <Fact>
    Public Sub GetGokeiData_totals_per_customer()
        SetJoken("売上合計表")
        ' A processing form is placed in the shared m_frmSyori before the totals call; Dispose
        ' closes it afterwards.
        MDL_LU01_Main.m_frmSyori = New FRM_COM09_001(Nothing, True, New String() {"データ取得中", "データ表示中"})
        Dim ds As New DataSet, msg As String = ""
        Dim a() As Object = {MDL_LU01_Main.m_curJoken, ds, msg}
        Assert.True(Cell("GetGokeiData", a) = 0, CStr(a(2)))
        Dim dt As DataTable = CType(a(1), DataSet).Tables(0)
        ' Using >= 1 leaves room for any rows after the customer row; only the first row is
        ' checked.
        Assert.True(dt.Rows.Count >= 1)
        Assert.Equal("LU01TOK", CStr(dt.Rows(0)("KEY1_CD")).Trim)
        ' 売上合計表は税抜(ZeiKomi False): 税抜額の合計
        Assert.Equal(1800D, CDec(dt.Rows(0)("TARGET_KIN")))
    End Sub

    <Fact>
    Public Sub SaveUserJoken_then_SetUserJoken_reads_it_back_and_delete_removes_it()
        SetJoken("商品別売上明細表")
        ' DenNoFr is changed from its default so the read-back proves that the saved value came
        ' back, not a default.
        MDL_LU01_Main.m_curJoken.DenNoFr = "99011"
        ' 詳細設定(OrderSearchForm)と同じく、保存名を条件に入れてから保存する
        MDL_LU01_Main.m_curJoken.JokenNm = C_USER_JOKEN
        Dim msg As String = ""
        Dim nm As String = C_USER_JOKEN
        Assert.True(Cell("SaveUserJoken", {nm, MDL_LU01_Main.m_curJoken, msg}) = 0, msg)

        ' The condition is read into a new blank instance of the same runtime type, so the
        ' asserted values can only come from storage. j is typed Object, so its members are
        ' reached by late binding.
        Dim a() As Object = {Activator.CreateInstance(MDL_LU01_Main.m_curJoken.GetType()), C_USER_JOKEN, msg}
        Assert.True(Cell("SetUserJoken", a) = 0, CStr(a(2)))
        Dim j As Object = a(0)
        Assert.Equal("99011", j.DenNoFr.Trim)
        Assert.Equal("LU01TOK", j.TokskCd)
        ' Equal Hyoji_1 counts show the display-item list survives the save and load.
        Assert.Equal(MDL_LU01_Main.m_curJoken.Hyoji_1.Count, j.Hyoji_1.Count)

        ' Deletion goes through FK12_Joken directly, and any return of zero or more counts as
        ' success. ReadJokenNm then lists the saved names to confirm this one is gone.
        Assert.True(FK12_Joken.DeleteJokenFromDB(C_USER_JOKEN, msg) >= 0, msg)
        Dim names As New List(Of String)
        Assert.True(FK12_Joken.ReadJokenNm(names, msg) >= 0, msg)
        Assert.DoesNotContain(C_USER_JOKEN, names)
    End Sub

    <Fact>
    Public Sub GetExportData_returns_the_chosen_columns_of_each_line()
        SetJoken("得意先別売上明細表")
        ' 出力ダイアログ(FRM_FK12_001)が選んだ列と並べ替えを置く
        FK12.gusrFK12_ColSelect = {New FK12.gtypExpCol With {.JpnColNm = "得意先略名", .SqlColNm = "TK.TOKSK_RM ", .SaveColNm = "TOKSK_RM"},
                                   New FK12.gtypExpCol With {.JpnColNm = "品名", .SqlColNm = "UB.HIN_NM1 ", .SaveColNm = "HIN_NM1"}}
        ' All three sort slots are empty, meaning no sort column is chosen.
        FK12.gintFK12_SortCol = {"", "", ""}
        FK12.gstrFK12_SortType = {"", "", ""}
        Dim ds As New DataSet, msg As String = ""
        Dim a() As Object = {MDL_LU01_Main.m_curJoken, ds, msg}
        Assert.True(Cell("GetExportData", a) = 0, CStr(a(2)))
        Dim dt As DataTable = CType(a(1), DataSet).Tables(0)
        ' One row per line. The first row carries the customer short name from M32_TOKSK and the
        ' first item name.
        Assert.Equal(3, dt.Rows.Count)
        Assert.Equal("LU01得意", CStr(dt.Rows(0)("TOKSK_RM")).Trim)
        Assert.Equal("LU01品1", CStr(dt.Rows(0)("HIN_NM1")).Trim)
    End Sub

    <Fact>
    Public Sub SetDefaultJoken_rejects_an_unknown_report_name()
        ' A fresh condition instance with a report name that is not one of the defaults must give
        ' a negative result.
        Assert.True(Cell("SetDefaultJoken", {Activator.CreateInstance(MDL_LU01_Main.m_curJoken.GetType()), "存在しない条件", ""}) < 0)
    End Sub

    <Fact>
    Public Sub Graph_F8_charts_the_customers_sales_and_gross_profit_as_bars()
        FK01.gstrPgID = "LU01"
        ' The real form is shown so its controls exist. The date range covers both test slips.
        Using frm As New SalesDetailForm
            frm.Show()
            frm.txtDenYmdFr.Text = "20240501"
            frm.txtDenYmdTo.Text = "20240531"
            frm.txtTokskCd.Text = "LU01TOK"
            ' The private search handler is invoked by reflection with no sender, to fill the form
            ' before the graph step.
            frm.GetType().GetMethod("btnSearch_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {Nothing, EventArgs.Empty})
            ' 並び順・順位のダイアログは OK で閉じ、表示されたグラフを描いてから閉じる
            Dim chart As Chart = Nothing, bmp As Bitmap = Nothing
            ' SubF8Syori does not return until its forms close, so this timer drives them. Every
            ' 200 ms it clicks OK on FRM_LU01_004. Once the chart form appears, the timer stops
            ' itself, renders the chart into a bitmap and closes the form.
            Dim tm As New Timer With {.Interval = 200}
            AddHandler tm.Tick, Sub()
                                    For Each fm As Form In Application.OpenForms
                                        If TypeOf fm Is FRM_LU01_004 Then
                                            ' Exit For right after acting avoids walking OpenForms
                                            ' after it may have changed.
                                            CType(fm, FRM_LU01_004).btnOk.PerformClick()
                                            Exit For
                                        ElseIf TypeOf fm Is FRM_COM01_chart Then
                                            ' Stopping the timer first ensures the chart is
                                            ' captured only once, even if closing takes longer
                                            ' than one tick.
                                            tm.Stop()
                                            chart = CType(fm, FRM_COM01_chart).chrtMain
                                            bmp = New Bitmap(chart.Width, chart.Height)
                                            ' The bitmap is taken before Close so the pixel check
                                            ' below can still see the drawn bars.
                                            chart.DrawToBitmap(bmp, New Rectangle(0, 0, chart.Width, chart.Height))
                                            fm.Close()
                                            Exit For
                                        End If
                                    Next
                                End Sub
            tm.Start()
            ' This call returns only after the timer has closed the chart form, so chart and bmp
            ' are set by the time the asserts run.
            frm.GetType().GetMethod("SubF8Syori", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, Nothing)
            Assert.NotNull(chart)
            ' StartsWith allows the title to carry more text after the report name.
            Assert.StartsWith("得意先金額順位表", chart.Titles(0).Text)
            Assert.Equal({"売上金額", "粗利金額"}, chart.Series.Select(Function(sr) sr.Name).ToArray())
            Dim dt As DataTable = CType(chart.DataSource, DataTable)
            ' There is one row because all three lines belong to the single test customer.
            Assert.Equal(1, dt.Rows.Count)
            Assert.Equal("LU01得意", CStr(dt.Rows(0)(chart.Series(0).XValueMember)).Trim)
            ' 1980 is 1100 + 550 + 330, the KIN of the three lines. It also equals the
            ' tax-exclusive 1800 plus 100 + 50 + 30 of IKKATUZEI.
            Assert.Equal(1980D, CDec(dt.Rows(0)("TARGET_KIN")))
            ' 売上金額の棒(Crimson)と粗利金額の棒(DodgerBlue)が描かれている
            Dim colors As New HashSet(Of Integer)
            ' Every second pixel in both directions is sampled, which still hits bars wider than
            ' two pixels while reading a quarter of the image. Colours are compared as exact ARGB
            ' values.
            For x As Integer = 0 To bmp.Width - 1 Step 2
                For y As Integer = 0 To bmp.Height - 1 Step 2
                    colors.Add(bmp.GetPixel(x, y).ToArgb())
                Next
            Next
            Assert.Contains(Color.Crimson.ToArgb(), colors)
            Assert.Contains(Color.DodgerBlue.ToArgb(), colors)
        End Using
    End Sub

End Class
