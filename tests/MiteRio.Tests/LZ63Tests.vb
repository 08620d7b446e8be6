Imports Xunit

''' <summary>
''' LZ63 切断明細表: 切断データの抽出(CutDetailReport.GetData、画面と同じ呼び方: m_curJoken を渡す)
''' </summary>
Public Class LZ63Tests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of this class for each test, so this constructor runs before
    ''' every test. It connects FK01, clears leftovers, seeds one slip kind and three cut lines, and
    ''' resets the shared search condition.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        ' Cleanup runs before seeding so that rows left by a run that stopped before Dispose
        ' cannot be counted again in this run's results.
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM) VALUES ('0001', 'Z63', N'テスト切断')")
        ' Only 996311 and 996312 fall inside the date range the tests use, and 996313 lies after
        ' it. Their order numbers run against their DATA_NO: TLZ63A sorts before TLZ63B. Sorting
        ' by order number therefore gives 996312, then 996311.
        FK01.gcnnMain.RunSql("INSERT INTO D63_CUT (KAISYA_CD, DATA_NO, MEI_SEQ, DEN_NO, DEN_YMD, JYU_NO, DENKU_CD, INSU, GENKA) VALUES " &
                             "('0001', 996311, 1, 996311, '20980102', 'TLZ63B', 'Z63', 1, 100), " &
                             "('0001', 996312, 1, 996312, '20980103', 'TLZ63A', 'Z63', 2, 200), " &
                             "('0001', 996313, 1, 996313, '20980105', 'TLZ63A', 'Z63', 4, 400)")
        ' m_curJoken is module-level state shared by every test and by the screen. Resetting it
        ' here keeps dates and keys set by one test from reaching the next.
        MDL_LZ63_Main.m_curJoken.Initialize()
    End Sub

    ''' <summary>
    ''' Deletes only the key ranges that the tests in this class insert, in every table they write
    ''' to, so other company 0001 data is untouched. RunSql results are ignored because the rows
    ''' often do not exist yet.
    ''' </summary>
    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D63_CUT WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 996311 AND 996313")
        FK01.gcnnMain.RunSql("DELETE FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD = 'Z63'")
        FK01.gcnnMain.RunSql("DELETE FROM D41_NYUSYU_HD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 996321 AND 996323")
        FK01.gcnnMain.RunSql("DELETE FROM D42_NYUSYU_BD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 996321 AND 996323")
        FK01.gcnnMain.RunSql("DELETE FROM D06_JYU_HD WHERE KAISYA_CD = '0001' AND JDATA_NO BETWEEN 996331 AND 996333")
        FK01.gcnnMain.RunSql("DELETE FROM DR06_JYU_HD_LOG WHERE KAISYA_CD = '0001' AND JDATA_NO BETWEEN 996331 AND 996333")
    End Sub

    ''' <summary>
    ''' Runs after every test, pass or fail, so no seeded row outlives its test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>
    ''' Calls GetData with the shared condition, as the screen does. The range stops before 996313,
    ''' and key 1 is set by its caption, so the rows must come in order-number order.
    ''' </summary>
    <Fact>
    Public Sub Cut_lines_of_the_date_range_come_sorted_and_keyed_by_order_number()
        MDL_LZ63_Main.m_curJoken.DenYmdFr = "20980101"
        MDL_LZ63_Main.m_curJoken.DenYmdTo = "20980104"
        MDL_LZ63_Main.m_curJoken.Key(1) = "受注No"
        Dim ds As New DataSet
        Dim msg As String = ""
        ' Zero is the success result. msg holds GetData's error text and is passed as the
        ' assertion message so that a failure shows why.
        Assert.True(CutDetailReport.GetData(MDL_LZ63_Main.m_curJoken, ds, msg) = 0, msg)
        Assert.Equal(New Integer() {996312, 996311}, ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("DATA_NO"))).ToArray())
        '小計は受注№ごとに切る
        Assert.Equal("JYU_NO", MDL_LZ63_Main.m_curJoken.ColNm_Key(1))
        ' DENKU_RM is the name seeded in C06_DENKU for kind Z63, so this checks that the slip-kind
        ' name is joined onto each cut line. The value is trimmed before comparing.
        Assert.Equal("テスト切断", CStr(ds.Tables(0).Rows(0)("DENKU_RM")).Trim)
    End Sub

    ''' <summary>
    ''' Drives the whole form: search, print with preview turned off (F10), then Excel export (F11).
    ''' Each output is checked by reading back its cell texts.
    ''' </summary>
    <Fact>
    Public Sub Print_and_Excel_output_write_the_cut_lines_and_totals()
        ' This test expects the print path to write its workbook here. Deleting any old copy first
        ' means the cells read below can only come from this run.
        Dim fileNm As String = IO.Path.Combine(IO.Path.GetTempPath(), "VBReport", "切断明細表.xlsx")
        If IO.File.Exists(fileNm) Then IO.File.Delete(fileNm)
        ' The timer from ReportOutput.CloseMessageBoxes keeps any message box from blocking the
        ' button clicks. Using disposes the form, the layout and the timer at the end, even when
        ' an assertion fails.
        Using closer As Timer = ReportOutput.CloseMessageBoxes(), layout As New ProgramLayout("LZ63", "切断明細表"), frm As New CutDetailReportForm
            frm.Show()
            frm.txtDenYmdFr.Text = "20980101"
            frm.txtDenYmdTo.Text = "20980104"
            frm.btnSearch.PerformClick()
            ' With preview off, F10 prints directly instead of opening the preview window that the
            ' next test captures.
            frm.chkPreview.Checked = False
            ' The job count taken before F10 is the baseline that WaitPrintJob is given; the test
            ' fails if it reports no new job.
            Dim jobs As Integer = ReportOutput.PrintJobCount()
            frm.btnF10.PerformClick()
            Assert.True(ReportOutput.WaitPrintJob(jobs))
            Dim cells As List(Of String) = ReportOutput.CellTexts(fileNm)
            Assert.Contains("996311", cells)
            Assert.Contains("996312", cells)
            ' Besides the two detail DATA_NO values, the printed sheet must contain the totals
            ' caption.
            Assert.Contains("見手理尾 計", cells)
            frm.btnF11.PerformClick()
            ' The export file is located by ReportOutput.NewestXlsx, which is given the user temp
            ' folder and the condition name currently shown in cboJoken.
            Dim xls As List(Of String) = ReportOutput.CellTexts(ReportOutput.NewestXlsx(FK01.gstrMyTmpDirNm, frm.cboJoken.Text))
            Assert.Contains("996311", xls)
            Assert.Contains("996312", xls)
        End Using
    End Sub

    ''' <summary>
    ''' Uses the default preview path. F10 opens the preview window and would not return until it is
    ''' closed, so a timer captures the page and closes the window from inside that wait.
    ''' </summary>
    <Fact>
    Public Sub Preview_shows_the_report_text_on_its_page()
        Using layout As New ProgramLayout("LZ63", "切断明細表"), frm As New CutDetailReportForm
            frm.Show()
            frm.txtDenYmdFr.Text = "20980101"
            frm.txtDenYmdTo.Text = "20980104"
            frm.btnSearch.PerformClick()
            '既定のプレビュー: ビューアの頁(プレビュー画面 > ビューア > スクロール枠 > 頁)を絵に描いて閉じる
            Dim bmp As Bitmap = Nothing
            ' A Windows Forms timer ticks on the UI thread, so it keeps firing while the preview
            ' window holds the thread. It checks every 200 ms for a visible preview form.
            Dim tm As New Timer With {.Interval = 200}
            AddHandler tm.Tick, Sub()
                                    ' OpenForms is copied to an array before the loop because
                                    ' closing a form inside the loop changes the live collection.
                                    For Each fm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                        If TypeOf fm Is FRM_COM01_Preview AndAlso fm.Visible Then
                                            ' Stopping first keeps a later tick from capturing
                                            ' again or touching a form that is already closed.
                                            tm.Stop()
                                            ' Takes the first child at each of three levels to
                                            ' reach the page control. Any change to the preview
                                            ' form's control nesting breaks this line.
                                            Dim page As Control = fm.Controls(0).Controls(0).Controls(0)
                                            bmp = New Bitmap(page.Width, page.Height)
                                            page.DrawToBitmap(bmp, New Rectangle(0, 0, page.Width, page.Height))
                                            fm.Close()
                                            Exit For
                                        End If
                                    Next
                                End Sub
            tm.Start()
            ' The test relies on this click returning only after the timer has closed the preview,
            ' so bmp is already filled when the assertion runs.
            frm.btnF10.PerformClick()
            ' Also stops the timer when no preview ever appeared; in that case bmp stays Nothing
            ' and the next assertion fails.
            tm.Stop()
            Assert.NotNull(bmp)
            '表題・会社名の行(罫線の表の最初の線より上)に字がある
            Dim ink As Func(Of Integer, Integer) = Function(y) Enumerable.Range(0, bmp.Width).Count(Function(x) bmp.GetPixel(x, y).GetBrightness() < 0.5F)
            ' ink(y) counts the pixels in row y whose brightness is below one half. firstRule is
            ' the first row that is more than a quarter dark, taken as the top ruled line: on an
            ' 800-pixel-wide page that needs over 200 dark pixels. First throws if no row
            ' qualifies. The sum then requires over 20 dark pixels in all the rows above that
            ' line.
            Dim firstRule As Integer = Enumerable.Range(0, bmp.Height).First(Function(y) ink(y) > bmp.Width \ 4)
            Assert.True(Enumerable.Range(0, firstRule).Sum(ink) > 20)
        End Using
    End Sub

    ''' <summary>
    ''' Two selection ranges that share a row must still yield each slip exactly once in
    ''' SelectedRecords.
    ''' </summary>
    <Fact>
    Public Sub Slip_search_returns_each_slip_once_when_two_selections_overlap()
        '入出庫データ参照(部品 037): 複数選択で、行 0-1 と行 1-2 を選んで「選択」
        FK01.gcnnMain.RunSql("INSERT INTO D41_NYUSYU_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD) VALUES " &
                             "('0001', 996321, 996321, '20980111'), ('0001', 996322, 996322, '20980112'), ('0001', 996323, 996323, '20980113')")
        ' SelectedRecords in this shared structure receives the chosen slips. Resetting it first
        ' keeps records from another test out of the comparison.
        SlipLookup.m_SansyoInfo.Initialize()
        Using closer As Timer = ReportOutput.CloseMessageBoxes(), layout As New ProgramLayout("LZ63", "切断明細表"),
              owner As New Form With {.Name = "LZ63Test"}, f As New SlipSearchForm(New SlipLookup.gtypFK03NskInitialCond With {.CanMultiSelect = True})
            owner.Show()
            f.Show(owner)
            f.txtNshYmd_Fr.Text = "20980111"
            f.txtNshYmd_To.Text = "20980113"
            f.btnSearch.PerformClick()
            ' The search runs in the background. The loop pumps messages until btnSelect becomes
            ' enabled, which the test takes as the sign that results arrived. After 30 seconds it
            ' gives up, so the assertions fail instead of hanging.
            Dim limit As DateTime = Now.AddSeconds(30)
            Do While Not f.btnSelect.Enabled AndAlso Now < limit
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop
            Assert.Equal(3, f.spd1_Main.RowCount)
            f.spd1_Main.ClearSelection()
            ' The arguments are start row, start column, row count and column count. The first
            ' range covers rows 0 and 1, the second rows 1 and 2, so row 1 is selected twice.
            f.spd1_Main.AddSelection(0, 0, 2, 1)
            f.spd1_Main.AddSelection(1, 0, 2, 1)
            f.btnSelect.PerformClick()
            ' The expected list runs from newest slip to oldest, and 996322 appears once even
            ' though it was in both ranges.
            Assert.Equal(New Integer() {996323, 996322, 996321}, SlipLookup.m_SansyoInfo.SelectedRecords.Select(Function(r) r.DATA_NO).ToArray())
        End Using
    End Sub

    ''' <summary>
    ''' Two words separated by a full-width space must each be matched on their own, so only slips
    ''' whose line contains both words are returned.
    ''' </summary>
    <Fact>
    Public Sub Slip_search_by_item_name_words_split_by_a_full_width_space()
        '入出庫データ参照(部品 037、DR41 と同じくログデータを含めて開く): 品名に全角スペースで区切った二語を入れて検索
        FK01.gcnnMain.RunSql("INSERT INTO D41_NYUSYU_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD) VALUES " &
                             "('0001', 996321, 996321, '20980111'), ('0001', 996322, 996322, '20980112')")
        ' Only the first slip's item name contains both words; the second shares just SS400. The
        ' search text below reverses the word order, so a match on the whole phrase would find
        ' nothing.
        FK01.gcnnMain.RunSql("INSERT INTO D42_NYUSYU_BD (KAISYA_CD, DATA_NO, MEI_SEQ, HIN_CD, HIN_NM1) VALUES " &
                             "('0001', 996321, 1, 'TLZ63H', N'丸鋼 SS400'), ('0001', 996322, 1, 'TLZ63H', N'角鋼 SS400')")
        Dim texts As New List(Of String)
        Using layout As New ProgramLayout("LZ63", "切断明細表"), owner As New Form With {.Name = "LZ63Test"},
              f As New SlipSearchForm(New SlipLookup.gtypFK03NskInitialCond With {.Default_LogData = SlipLookup.genmFK03NskInitialCond_LogData.Include}),
              tm As Timer = CloseMessageBoxes(texts)
            owner.Show()
            f.Show(owner)
            ' Waits for any search started when the form opens before changing the inputs, so that
            ' the two searches do not overlap.
            WaitSearch(f)
            ' Default_LogData Include in the initial condition must appear as the include-log
            ' radio button being checked.
            Assert.True(f.radLogData_Include.Checked)
            f.txtNshYmd_Fr.Text = "20980111"
            f.txtNshYmd_To.Text = "20980112"
            f.txtHinNm_Like.Text = "SS400" & ChrW(&H3000) & "丸鋼"
            f.btnSearch.PerformClick()
            WaitSearch(f)
            ' The texts list collects every message box; it must stay empty, so the search raised
            ' no error dialog.
            Assert.Empty(texts)
            '両方の語を含む明細の伝票だけが出る
            Dim ds As DataSet = CType(f.spd1_Main.DataSource, DataSet)
            Assert.Equal(New Integer() {996321}, ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("DATA_NO"))).ToArray())
        End Using
    End Sub

    ''' <summary>
    ''' Replaces the shared connection after the form is open, so only the search itself fails. That
    ''' failure must surface as the read-failure message box.
    ''' </summary>
    <Fact>
    Public Sub Slip_search_that_cannot_read_the_database_says_so()
        '入出庫データ参照(部品 037): 開いたあとでデータベースに届かなくなり(サーバ停止)、検索(F1)を押す
        Dim keepCnn As Com01 = FK01.gcnnMain
        Dim texts As New List(Of String)
        Try
            Using layout As New ProgramLayout("LZ63", "切断明細表"), owner As New Form With {.Name = "LZ63Test"},
                  f As New SlipSearchForm(New SlipLookup.gtypFK03NskInitialCond), tm As Timer = CloseMessageBoxes(texts)
                owner.Show()
                f.Show(owner)
                WaitSearch(f)
                Assert.Empty(texts)
                Dim down As New Com01
                ' Points at port 1 on the loopback address. Setting the connection string must
                ' still return 0; the failure is expected only when the search tries to read.
                Assert.Equal(0, down.SetConnectionString("127.0.0.1,1", IO.Path.Combine(ProgramRunner.RootDir, "Reg", "MainDB.udl")))
                ' The test relies on the form using FK01.gcnnMain when it searches, so swapping it
                ' here makes the next search fail.
                FK01.gcnnMain = down
                f.btnSearch.PerformClick()
                WaitSearch(f)
                Assert.Contains("データの読み込みに失敗しました。", texts)
            End Using
        Finally
            FK01.gcnnMain = keepCnn
        End Try
    End Sub

    ''' <summary>背景の検索が終わって画面が戻るまで、画面のメッセージを回す</summary>
    Private Shared Sub WaitSearch(ByVal f As SlipSearchForm)
        ' Loops while the background worker is busy or the form is still disabled, with a
        ' 60-second limit. Both conditions are checked because the form can stay disabled for a
        ' moment after the worker finishes.
        Dim limit As DateTime = Now.AddSeconds(60)
        Do While (f.bgwKnsk.IsBusy OrElse Not f.Enabled) AndAlso Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        ' One more message pump after the loop lets work queued at the end of the search, such as
        ' a message-box tick, run before the caller asserts.
        Application.DoEvents()
    End Sub

    ''' <summary>画面が開く MessageBox を閉じ、その文を残す（閉じなければテストが止まる）</summary>
    Private Shared Function CloseMessageBoxes(ByVal PO_Texts As List(Of String)) As Timer
        ' Every 100 ms the timer looks for a visible form whose type name contains MessageBox and
        ' whose DialogResult is still None, so a box already closing is skipped. It records the
        ' private msgbox_text field, or the caption if there is no such field, and closes the box
        ' by setting DialogResult. Only one box is handled per tick. The caller owns the returned
        ' timer and disposes it.
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                For Each fm As Form In Application.OpenForms
                                    If fm.Visible AndAlso fm.GetType().Name.Contains("MessageBox") AndAlso fm.DialogResult = DialogResult.None Then
                                        Dim fi As Reflection.FieldInfo = fm.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                                        PO_Texts.Add(If(fi Is Nothing, fm.Text, CStr(fi.GetValue(fm))))
                                        fm.DialogResult = DialogResult.OK
                                        Exit For
                                    End If
                                Next
                            End Sub
        tm.Start()
        Return tm
    End Function

    ''' <summary>
    ''' With a row cap of 2 and log data included, only the two newest orders must appear. 996331 is
    ''' the oldest header, and its log row has an even earlier date, so it falls past the cap either
    ''' way.
    ''' </summary>
    <Fact>
    Public Sub Order_search_with_log_data_and_a_row_cap_lists_the_newest_orders()
        '受注参照(部品 037): 表示件数の上限 2、ログデータを含めて検索(既定の並びは受注日の降順)
        FK01.gcnnMain.RunSql("INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, DEN_YMD) VALUES " &
                             "('0001', 996331, '  9963310', '20980201'), ('0001', 996332, '  9963320', '20980202'), ('0001', 996333, '  9963330', '20980203')")
        FK01.gcnnMain.RunSql("INSERT INTO DR06_JYU_HD_LOG (KAISYA_CD, JDATA_NO, JYU_NO, DEN_YMD, MNT_YMD, LOG_FL) VALUES " &
                             "('0001', 996331, '  9963310', '20980131', '20980131', 4)")
        '受注参照の画面は部品 083 にも同じ名前の画面があるため、共通ライブラリの型を名前で作る
        Dim frmType As Type = GetType(OrderLookup).Assembly.GetType("MiteRio.OrderSearchForm", True)
        ' The initial condition sets both the shipping flag and the log option. CreateInstance
        ' passes it to the form's constructor that takes this type.
        Dim cond As New OrderLookup.gtypFK03JyuInitialCond With {.Default_SyukkaFl = OrderLookup.genmFK03InitialCond_SyukkaFl.Any,
                                                                     .Default_LogData = OrderLookup.genmFK03JyuInitialCond_LogData.Include}
        Using closer As Timer = ReportOutput.CloseMessageBoxes(), layout As New ProgramLayout("LZ63", "切断明細表"),
              owner As New Form With {.Name = "LZ63Test"}, f As Form = CType(Activator.CreateInstance(frmType, cond), Form)
            ' gunyDEN_SEARCH_TOP is global. It is set inside the Using and reset to 0 in Finally
            ' so that later tests are not capped.
            FK01.gunyDEN_SEARCH_TOP = 2
            Try
                ' f is typed only as Form, so controls are found by name, searching nested
                ' containers too. Index 0 throws if the name is missing.
                Dim ctl As Func(Of String, Control) = Function(nm) f.Controls.Find(nm, True)(0)
                owner.Show()
                f.Show(owner)
                ctl("txtJyuYmd_Fr").Text = "20980101"
                ctl("txtJyuYmd_To").Text = "20980228"
                CType(ctl("btnSearch"), Button).PerformClick()
                Dim limit As DateTime = Now.AddSeconds(30)
                Do While Not ctl("btnSelect").Enabled AndAlso Now < limit
                    Application.DoEvents()
                    Threading.Thread.Sleep(50)
                Loop
                ' The results are read from the grid's active-sheet DataSource, not from the
                ' cells, so the row order checked is the order of the query.
                Dim ds As DataSet = CType(CType(ctl("spd1"), FarPoint.Win.Spread.FpSpread).ActiveSheet.DataSource, DataSet)
                Assert.Equal(New Integer() {996333, 996332}, ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("JDATA_NO"))).ToArray())
            Finally
                FK01.gunyDEN_SEARCH_TOP = 0
            End Try
        End Using
    End Sub

End Class
