Imports Xunit

''' <summary>
''' LS01 発注明細表: 発注データの明細・合計の取得(MDL_LS01_001、画面と同じ呼び方)
''' </summary>
Public Class LS01Tests
    Implements IDisposable

    ''' <summary>
    ''' Two order headers in January 1999, each with one line using kind L1X: 10 pieces at 100 and 5
    ''' pieces at 200. The pieces add up to 15.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_NM1, SIRSK_RM) VALUES ('0001', 'LS01SIR', N'発注テスト仕入先', N'発注テスト')")
        FK01.gcnnMain.RunSql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_NM, DENKU_RM, DEN_BNR_CD) VALUES ('0001', 'L1X', N'発注テスト', N'発注テスト', '3')")
        FK01.gcnnMain.RunSql("INSERT INTO D21_HTU_HD (KAISYA_CD, HDATA_NO, HTU_NO, DEN_YMD, SIRSK_CD, SIRSK_NM1) VALUES " &
                             "('0001', 98201, '98201', '19990105', 'LS01SIR', N'発注テスト仕入先'), ('0001', 98202, '98202', '19990106', 'LS01SIR', N'発注テスト仕入先')")
        FK01.gcnnMain.RunSql("INSERT INTO D22_HTU_BD (KAISYA_CD, HDATA_NO, HTU_NO, HMEI_SEQ, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, SUR, INSU, TANKA, KIN) VALUES " &
                             "('0001', 98201, '98201', 1, 1, 'L1X', 'LS01HIN', N'テスト品', 10, 10, 100, 1000), " &
                             "('0001', 98202, '98202', 1, 1, 'L1X', 'LS01HIN', N'テスト品', 5, 5, 200, 1000)")
    End Sub

    ''' <summary>
    ''' Order lines are deleted before their headers.
    ''' </summary>
    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D22_HTU_BD WHERE KAISYA_CD = '0001' AND HDATA_NO IN (98201, 98202)")
        FK01.gcnnMain.RunSql("DELETE FROM D21_HTU_HD WHERE KAISYA_CD = '0001' AND HDATA_NO IN (98201, 98202)")
        FK01.gcnnMain.RunSql("DELETE FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD = 'L1X'")
        FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'LS01SIR'")
        FK01.gcnnMain.RunSql("DELETE FROM WLS01_HATTYU_NYUUKA WHERE KAISYA_CD = '0001' AND TANID = '" & ProgramRunner.C_TANMATU & "'")
        FK01.gcnnMain.RunSql("DELETE FROM C15_UNYO WHERE KAISYA_CD = '0001' AND PG_ID = 'LS01' AND TAN_CD = '' AND UNYO_KEY LIKE 'Joken%'")
    End Sub

    ''' <summary>
    ''' Owner window for the progress form and the dialogs; Dispose releases it.
    ''' </summary>
    Private ReadOnly m_owner As New Form

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The progress form is shared module state, so it is closed and cleared here so that no
        ' later test finds the one left by this test.
        If MDL_LS01_Main.m_frmSyori IsNot Nothing Then
            MDL_LS01_Main.m_frmSyori.Close()
            MDL_LS01_Main.m_frmSyori = Nothing
        End If
        m_owner.Dispose()
        Cleanup()
    End Sub

    ''' <summary>画面の条件選択と同じく既定条件を組み、発注日で今回のデータに絞る</summary>
    Private Sub SetJoken(ByVal PI_JokenNm As String)
        Dim msg As String = ""
        Assert.True(MDL_LS01_001.SetDefaultJoken(PI_JokenNm, msg) = 0, msg)
        MDL_LS01_Main.m_curJoken.DenYmdFr = "19990101"
        MDL_LS01_Main.m_curJoken.DenYmdTo = "19990131"
        '処理中フォーム(画面の検索と同じく、集計中の進捗表示に使う)
        MDL_LS01_Main.m_frmSyori = New FRM_COM09_001(m_owner, True, {"データ取得中", "データ表示中"})
    End Sub

    <Fact>
    Public Sub GetData_lists_the_order_lines_of_the_period()
        SetJoken("仕入先別発注明細表(１行形式)")
        Dim ds As New DataSet, msg As String = ""
        ' One line for each of the two seeded orders.
        Assert.True(MDL_LS01_001.GetData(MDL_LS01_Main.m_curJoken, ds, msg) = 0, msg)
        Assert.Equal(2, ds.Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub GetGokeiData_totals_the_order_lines()
        SetJoken("発注合計表")
        Dim ds As New DataSet, msg As String = ""
        Assert.True(MDL_LS01_001.GetGokeiData(MDL_LS01_Main.m_curJoken, ds, msg) = 0, msg)
        '仕入先1件の行と、その計・総合計の行
        Assert.Equal(3, ds.Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub GetData_with_no_order_state_ticked_finds_no_lines()
        SetJoken("仕入先別発注明細表(１行形式)")
        '詳細設定で状態(未発注・発注済・一部入荷)をすべて外す
        MDL_LS01_Main.m_curJoken.HtuState_Mit = False
        MDL_LS01_Main.m_curJoken.HtuState_Htu = False
        MDL_LS01_Main.m_curJoken.HtuState_Sit = False
        Dim ds As New DataSet, msg As String = ""
        Assert.True(MDL_LS01_001.GetData(MDL_LS01_Main.m_curJoken, ds, msg) = 0, msg)
        Assert.Equal(0, ds.Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub SaveUserJoken_then_SetUserJoken_reads_the_fifth_item_class_back()
        ' The program ID is set to LS01 so the saved condition is stored under the same PG_ID that
        ' Cleanup removes.
        FK01.gstrPgID = "LS01"
        SetJoken("仕入先別発注明細表(１行形式)")
        Const C_USER_JOKEN As String = "LS01テスト条件"
        MDL_LS01_Main.m_curJoken.JokenNm = C_USER_JOKEN
        MDL_LS01_Main.m_curJoken.HinBnrCd5 = "B5"
        Dim msg As String = ""
        ' The condition is saved with B5, cleared locally, and read back by name. Trim allows for
        ' a padded value.
        Assert.True(MDL_LS01_001.SaveUserJoken(C_USER_JOKEN, MDL_LS01_Main.m_curJoken, msg) = 0, msg)
        MDL_LS01_Main.m_curJoken.HinBnrCd5 = ""
        Assert.True(MDL_LS01_001.SetUserJoken(C_USER_JOKEN, msg) = 0, msg)
        Assert.Equal("B5", MDL_LS01_Main.m_curJoken.HinBnrCd5.Trim)
    End Sub

    <Fact>
    Public Sub SetDefaultJoken_refuses_an_unknown_name()
        Dim msg As String = ""
        ' An unknown condition name gives a negative return code.
        Assert.True(MDL_LS01_001.SetDefaultJoken("LS01存在しない条件", msg) < 0)
    End Sub

    <Fact>
    Public Sub Syosai_dialog_OK_writes_the_changed_condition_back()
        Dim msg As String = ""
        Const C_JOKEN As String = "仕入先別発注明細表(１行形式)"
        ' The default list is reduced to the one name that the dialog is then opened with.
        MDL_LS01_Main.m_defaultJoken.Clear()
        MDL_LS01_Main.m_defaultJoken.Add(C_JOKEN)
        Assert.True(MDL_LS01_001.SetDefaultJoken(C_JOKEN, msg) = 0, msg)
        Using frm As New FRM_LS01_002(C_JOKEN)
            ' Right after construction the dialog must not already be set to Abort.
            Assert.NotEqual(DialogResult.Abort, frm.DialogResult)
            '詳細設定で発注No範囲と納品状態を変えて OK
            frm.txtHtuNoFr.Text = "98201"
            frm.txtHtuNoTo.Text = "98202"
            frm.radNouhinZan.Checked = True
            ' PerformClick raises Click only on a button that can be selected, which needs the
            ' form to be shown. The same holds for the other PerformClick calls here.
            frm.Show(m_owner)
            frm.btnOk.PerformClick()
            Assert.Equal(DialogResult.OK, frm.DialogResult)
        End Using
        Assert.Equal(C_JOKEN, MDL_LS01_Main.m_curJoken.JokenNm)
        Assert.Equal("98201", MDL_LS01_Main.m_curJoken.HtuNoFr)
        Assert.Equal("98202", MDL_LS01_Main.m_curJoken.HtuNoTo)
        Assert.Equal(MDL_LS01_001.enmJokenNouhin.Zan, MDL_LS01_Main.m_curJoken.NouhinState)
        Assert.True(MDL_LS01_Main.m_curJoken.Hyoji_1.Count > 0)
    End Sub

    ''' <summary>LS01 の画面(決算年月日と運用マスタの名称は起動時の FK01_Initialize と同じ求め方で)</summary>
    Private Shared Function NewForm() As FRM_LS01_001
        Dim msg As String = ""
        ' The settlement date is computed only when it is not set yet. The invariant format keeps
        ' the yyyyMMdd text Gregorian whatever the current culture is.
        If FK01.gstrSetlYmd Is Nothing Then FK01.FK01_CalcKessanYmd(Today.ToString("yyyyMMdd", Globalization.DateTimeFormatInfo.InvariantInfo), FK01.gstrSetlYmd)
        Assert.True(FK01.FK01_GetUnyoInfoComm(msg) = 0, msg)
        Return New FRM_LS01_001
    End Function

    <Fact>
    Public Sub The_grand_total_row_is_drawn_under_lines_that_do_not_fill_the_grid()
        Using frm As FRM_LS01_001 = NewForm()
            frm.Show()
            frm.txtDenYmdFr.Text = "19990101"
            frm.txtDenYmdTo.Text = "19990131"
            frm.btnSearch.PerformClick()
            Application.DoEvents()
            Dim spd As FarPoint.Win.Spread.FpSpread = frm.spdMain
            Dim sht As FarPoint.Win.Spread.SheetView = spd.ActiveSheet
            '2明細・仕入先計・総合計(最下行に固定)
            Assert.Equal(1, sht.FrozenTrailingRowCount)
            Dim total As Integer = sht.RowCount - 1
            ' The last row is the grand total, whose column 1 text ends in " 計".
            Assert.EndsWith(" 計", CStr(sht.Cells(total, 1).Value))
            ' below lies two row heights under the total row's bottom edge, so it is inside the
            ' grid only if the lines leave empty space.
            Dim rc As Rectangle = spd.GetCellRectangle(0, 0, total, 1)
            Dim below As Integer = rc.Bottom + 2 * rc.Height
            Assert.True(below < spd.Height, "明細が表を埋めている")
            Using bmp As New Bitmap(spd.Width, spd.Height)
                spd.DrawToBitmap(bmp, New Rectangle(0, 0, spd.Width, spd.Height))
                '総合計の行は描かれ、その下の何もない所とは色が違う
                Assert.NotEqual(bmp.GetPixel(rc.Right - 3, rc.Top + rc.Height \ 2).ToArgb(), bmp.GetPixel(rc.Right - 3, below).ToArgb())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Export_reads_the_lines_of_both_halves_in_slip_order()
        SetJoken("仕入先別発注明細表(１行形式)")
        FK01.gcnnMain.RunSql("INSERT INTO D22_HTU_BD (KAISYA_CD, HDATA_NO, HTU_NO, HMEI_SEQ, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, KIN) VALUES " &
                             "('0001', 98201, '98201', 2, 2, 'L1X', 'ZEIKIN', N'消費税', 100)")
        Using frm As FRM_LS01_001 = NewForm()
            'F9: 出力項目の定義、出力項目・並び順の指定(FRM_FK12_001 の既定: 全項目)の後でデータを読む
            Dim t As Type = frm.GetType()
            ' The private column setup methods are called through reflection, in the same order as
            ' F9, before the column dialog opens. Its OK keeps the default of all columns.
            t.GetMethod("SubSetExportCol_Edit", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm, Nothing)
            t.GetMethod("SubSetExportCol_Pivt", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm, Nothing)
            Using dlg As New FRM_FK12_001("LS01", "発注明細表")
                dlg.Show(m_owner)
                dlg.btnOK.PerformClick()
                Assert.Equal(DialogResult.OK, dlg.DialogResult)
            End Using
        End Using
        Dim ds As New DataSet, msg As String = ""
        Assert.True(MDL_LS01_001.GetExportData(MDL_LS01_Main.m_curJoken, ds, msg) = 0, msg)
        '通常の明細と消費税の明細(UNION)を発注データNo、行Noの順に
        Dim rows As DataRow() = ds.Tables(0).Rows.Cast(Of DataRow).ToArray()
        ' The first two columns are read as order data number and line number, and must come out
        ' in slip order with the tax line in place.
        Assert.Equal(New String() {"98201:1", "98201:2", "98202:1"}, rows.Select(Function(r) CInt(r(0)) & ":" & CInt(r(1))).ToArray())
    End Sub

    <Fact>
    Public Sub Print_and_Excel_output_write_the_order_lines_with_the_company_total()
        'FK01_Initialize が会社マスタから会社略名を読む(見出しと総合計の行)
        Dim msg As String = ""
        Assert.True(FK01.FK01_SetKaisyaNm(msg) = 0, msg)
        Dim fileNm As String = IO.Path.Combine(IO.Path.GetTempPath(), "VBReport", "発注明細表.xlsx")
        ' Any old output file is deleted first, so CellTexts reads what this run wrote.
        If IO.File.Exists(fileNm) Then IO.File.Delete(fileNm)
        Using closer As Timer = ReportOutput.CloseMessageBoxes(), layout As New ProgramLayout("LS01", "発注明細表"), frm As New FRM_LS01_001
            frm.Show()
            frm.txtDenYmdFr.Text = "19990101"
            frm.txtDenYmdTo.Text = "19990131"
            frm.txtSirskCd.Text = "LS01SIR"
            frm.btnSearch.PerformClick()
            ' With preview off, F10 sends a print job. The job count taken just before is the
            ' baseline passed to WaitPrintJob.
            frm.chkPreview.Checked = False
            Dim jobs As Integer = ReportOutput.PrintJobCount()
            frm.btnF10.PerformClick()
            Assert.True(ReportOutput.WaitPrintJob(jobs))
            Dim cells As List(Of String) = ReportOutput.CellTexts(fileNm)
            Assert.Contains("98201", cells)
            Assert.Contains("98202", cells)
            Assert.Contains("見手理尾", cells)
            Assert.Contains("見手理尾 計", cells)
            Assert.Contains("15", cells)       '員数の合計
            'エクセル(F11): 帳票を作ってから一覧をブックに書く
            frm.btnF11.PerformClick()
            ' The Excel output is found as the newest xlsx in the user's temp folder that matches
            ' the name of the selected condition.
            Dim xls As List(Of String) = ReportOutput.CellTexts(ReportOutput.NewestXlsx(FK01.gstrMyTmpDirNm, frm.cboJoken.Text))
            Assert.Contains("98201", xls)
            Assert.Contains("98202", xls)
        End Using
    End Sub

End Class
