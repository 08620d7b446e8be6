Imports Xunit

''' <summary>
''' LU03 見積明細表: 初期条件(EstimateDetailReport.SetDefaultJoken)で見積明細と合計を集め、条件を保存・読込・削除する
''' (画面と同じく MDL_LU03_Main.m_curJoken を渡す)
''' </summary>
Public Class LU03Tests
    Implements IDisposable

    ''' <summary>
    ''' The name under which the round-trip test saves its condition, then deletes it and checks it
    ''' is gone from the saved-name list.
    ''' </summary>
    Private Const C_USER_JOKEN As String = "LU03テスト条件"

    ''' <summary>
    ''' Per-test setup after cleanup: one customer, one slip type, and estimate headers T03A (two
    ''' lines) and T03B (one line). Each line carries the KIN, ZEIOFF, IKKATUZEI and GEN_ZEIOFF
    ''' values used in the worked totals below.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        FK01.gstrPgID = "LU03"
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM) VALUES ('0001', 'LU03TOK', 'LU03得意先', 'LU03得意')")
        FK01.gcnnMain.RunSql("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_NM, DENKU_RM) VALUES ('0001', 'Z03', 'LU03見積', 'LU03')")
        FK01.gcnnMain.RunSql("INSERT INTO D01_MIT_HD (KAISYA_CD, MDATA_NO, MIT_NO, DEN_YMD, TOKSK_CD, TAX_PROC_FL, MIT_STATE) VALUES " &
                             "('0001', 99031, 'T03A', '20240510', 'LU03TOK', 0, 1), ('0001', 99032, 'T03B', '20240511', 'LU03TOK', 0, 10)")
        FK01.gcnnMain.RunSql("INSERT INTO D02_MIT_BD (KAISYA_CD, MDATA_NO, MIT_NO, MMEI_SEQ, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, SUR, KIN, ZEIOFF, IKKATUZEI, GEN_ZEIOFF) VALUES " &
                             "('0001', 99031, 'T03A', 1, 1, 'Z03', 'LU03HIN', 'LU03品1', 2, 1100, 1000, 100, 600), " &
                             "('0001', 99031, 'T03A', 2, 2, 'Z03', 'LU03HIN', 'LU03品2', 1, 550, 500, 50, 200), " &
                             "('0001', 99032, 'T03B', 1, 1, 'Z03', 'LU03HIN', 'LU03品3', 3, 330, 300, 30, 100)")
    End Sub

    ''' <summary>
    ''' Besides the test keys, this removes LU03 condition rows with an empty TAN_CD whose key
    ''' starts with Joken. It also removes every LU03 setting whose key starts with Exp_, which
    ''' includes the last export file setting that the F9 test checks.
    ''' </summary>
    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D02_MIT_BD WHERE KAISYA_CD = '0001' AND MDATA_NO IN (99031, 99032)")
        FK01.gcnnMain.RunSql("DELETE FROM D01_MIT_HD WHERE KAISYA_CD = '0001' AND MDATA_NO IN (99031, 99032)")
        FK01.gcnnMain.RunSql("DELETE FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD = 'Z03'")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'LU03TOK'")
        FK01.gcnnMain.RunSql("DELETE FROM C15_UNYO WHERE KAISYA_CD = '0001' AND PG_ID = 'LU03' AND TAN_CD = '' AND UNYO_KEY LIKE 'Joken%'")
        FK01.gcnnMain.RunSql("DELETE FROM C15_UNYO WHERE KAISYA_CD = '0001' AND PG_ID = 'LU03' AND UNYO_KEY LIKE 'Exp_%'")
    End Sub

    ''' <summary>
    ''' Also closes and clears the shared processing form set by the totals test, so it does not
    ''' reach later tests.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        If MDL_LU03_Main.m_frmSyori IsNot Nothing Then
            MDL_LU03_Main.m_frmSyori.Close()
            MDL_LU03_Main.m_frmSyori.Dispose()
            MDL_LU03_Main.m_frmSyori = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Unlike LU01, the report module is called directly here, so the ByRef condition is updated in
    ''' place.
    ''' </summary>
    Private Sub SetJoken(ByVal PI_JokenNm As String)
        Dim msg As String = ""
        Assert.True(EstimateDetailReport.SetDefaultJoken(MDL_LU03_Main.m_curJoken, PI_JokenNm, msg) = 0, msg)
        MDL_LU03_Main.m_curJoken.JigyouCd = ""
        MDL_LU03_Main.m_curJoken.TokskCd = "LU03TOK"
    End Sub

    <Fact>
    Public Sub GetData_lists_estimate_lines_of_the_customer_in_key_order()
        SetJoken("得意先別見積明細表")
        Dim ds As New DataSet, msg As String = ""
        Assert.True(EstimateDetailReport.GetData(MDL_LU03_Main.m_curJoken, ds, msg) = 0, msg)
        Dim dt As DataTable = ds.Tables(0)
        ' One row per line, in slip order: both T03A lines first, then T03B.
        Assert.Equal(3, dt.Rows.Count)
        Assert.Equal("T03A", CStr(dt.Rows(0)("MIT_NO")).Trim)
        Assert.Equal("T03A", CStr(dt.Rows(1)("MIT_NO")).Trim)
        Assert.Equal("T03B", CStr(dt.Rows(2)("MIT_NO")).Trim)
        ' 税込み・伝票単位: 税抜 + 一括税
        Assert.Equal(1100D, CDec(dt.Rows(0)("TARGET_KIN")))
        ' 400 is ZEIOFF 1000 minus GEN_ZEIOFF 600.
        Assert.Equal(400D, CDec(dt.Rows(0)("ARARI")))
        ' 330 is 300 + 30 for T03B's single line.
        Assert.Equal(330D, CDec(dt.Rows(2)("TARGET_KIN")))
    End Sub

    <Fact>
    Public Sub GetGokeiData_totals_per_customer_and_item()
        SetJoken("見積合計表")
        ' The totals call runs with a processing form in m_frmSyori; Dispose closes it.
        MDL_LU03_Main.m_frmSyori = New FRM_COM09_001(Nothing, True, New String() {"データ取得中", "データ表示中"})
        Dim ds As New DataSet, msg As String = ""
        Assert.True(EstimateDetailReport.GetGokeiData(MDL_LU03_Main.m_curJoken, ds, msg) = 0, msg)
        Dim dt As DataTable = ds.Tables(0)
        Assert.True(dt.Rows.Count >= 1)
        Assert.Equal("LU03TOK", CStr(dt.Rows(0)("KEY1_CD")).Trim)
        ' All three lines share the item LU03HIN, so one customer-and-item row holds the whole
        ' total.
        Assert.Equal("LU03HIN", CStr(dt.Rows(0)("KEY2_CD")).Trim)
        ' 1980 is 1100 + 550 + 330. ARARI 900 is (1000 − 600) + (500 − 200) + (300 − 100).
        Assert.Equal(1980D, CDec(dt.Rows(0)("TARGET_KIN")))
        Assert.Equal(900D, CDec(dt.Rows(0)("ARARI")))
    End Sub

    <Fact>
    Public Sub SaveUserJoken_then_SetUserJoken_reads_it_back_and_delete_removes_it()
        SetJoken("商品別見積明細表")
        ' MitNoFr is changed from its default so the read-back proves that the saved value was
        ' restored.
        MDL_LU03_Main.m_curJoken.MitNoFr = "T03A"
        ' 画面(SetSyosaiJoken)と同じく、保存名を条件に入れてから保存する
        MDL_LU03_Main.m_curJoken.JokenNm = C_USER_JOKEN
        Dim msg As String = ""
        Dim nm As String = C_USER_JOKEN
        Assert.True(EstimateDetailReport.SaveUserJoken(nm, MDL_LU03_Main.m_curJoken, msg) = 0, msg)

        ' A brand-new Joken ensures the asserted values come only from the saved condition.
        Dim j As New EstimateDetailReport.Joken
        Assert.True(EstimateDetailReport.SetUserJoken(j, C_USER_JOKEN, msg) = 0, msg)
        Assert.Equal("T03A", j.MitNoFr.Trim)
        Assert.Equal("LU03TOK", j.TokskCd)
        Assert.Equal(MDL_LU03_Main.m_curJoken.FirstRowDisplayItems.Count, j.FirstRowDisplayItems.Count)

        ' Any return of zero or more counts as success. ReadJokenNm then lists the saved names to
        ' confirm this one is gone.
        Assert.True(FK12_Joken.DeleteJokenFromDB(C_USER_JOKEN, msg) >= 0, msg)
        Dim names As New List(Of String)
        Assert.True(FK12_Joken.ReadJokenNm(names, msg) >= 0, msg)
        Assert.DoesNotContain(C_USER_JOKEN, names)
    End Sub

    <Fact>
    Public Sub GetExportData_returns_the_chosen_columns_of_each_line()
        SetJoken("得意先別見積明細表")
        ' 出力ダイアログ(FRM_FK12_001)が選んだ列と並べ替えを置く
        FK12.gusrFK12_ColSelect = {New FK12.gtypExpCol With {.JpnColNm = "得意先略名", .SqlColNm = "TK.TOKSK_RM ", .SaveColNm = "TOKSK_RM"},
                                   New FK12.gtypExpCol With {.JpnColNm = "品名", .SqlColNm = "B.HIN_NM1 ", .SaveColNm = "HIN_NM1"}}
        ' All three sort slots are empty, meaning no sort column is chosen.
        FK12.gintFK12_SortCol = {"", "", ""}
        FK12.gstrFK12_SortType = {"", "", ""}
        Dim ds As New DataSet, msg As String = ""
        Assert.True(EstimateDetailReport.GetExportData(MDL_LU03_Main.m_curJoken, ds, msg) = 0, msg)
        Dim dt As DataTable = ds.Tables(0)
        Assert.Equal(3, dt.Rows.Count)
        Assert.Equal("LU03得意", CStr(dt.Rows(0)("TOKSK_RM")).Trim)
        Assert.Equal("LU03品1", CStr(dt.Rows(0)("HIN_NM1")).Trim)
        ' Row 2 is T03B, so the lines keep slip order, and MIT_NO is present although it is not
        ' among the chosen columns.
        Assert.Equal("T03B", CStr(dt.Rows(2)("MIT_NO")).Trim)
    End Sub

    <Fact>
    Public Sub SetDefaultJoken_rejects_an_unknown_report_name()
        Dim j As New EstimateDetailReport.Joken, msg As String = ""
        ' An unknown report name must give a negative result.
        Assert.True(EstimateDetailReport.SetDefaultJoken(j, "存在しない条件", msg) < 0)
    End Sub

    <Fact>
    Public Sub F9_exports_the_lines_up_to_the_macro_book_and_keeps_its_settings_apart_from_LU06()
        ' Saves the global temp and Excel folders so Finally can restore them after they are
        ' redirected under the test root.
        Dim keep As String() = {FK01.gstrMyTmpDirNm, FK01.gstrXlsDirNm}
        Dim outFile As String = IO.Path.Combine(ProgramRunner.RootDir, "Temp", "LU03Test.xlsx")
        Dim msgs As New List(Of String)
        '出力ダイアログは出力ファイルを指定して「出力」、最後のメッセージは読んで閉じる
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                ' ToArray copies OpenForms first, because closing a form inside
                                ' the loop would change the collection being walked.
                                For Each fm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                    If TypeOf fm Is FRM_FK12_001 AndAlso fm.Visible Then
                                        CType(fm, FRM_FK12_001).txtFileNm.Text = outFile
                                        CType(fm, FRM_FK12_001).btnOK.PerformClick()
                                    ElseIf fm.GetType().Name = "MessageBoxForm" AndAlso fm.Visible Then
                                        msgs.Add(CStr(fm.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(fm)))
                                        fm.Close()
                                    End If
                                Next
                            End Sub
        Dim msg As String = ""
        Assert.True(FK01.FK01_GetUnyoInfoComm(msg) = 0, msg)   '起動時と同じ運用設定(出力項目の名前に使う)
        Try
            ' With both folders redirected, the export work file lands in the test's Temp folder,
            ' where it is read back below.
            FK01.gstrMyTmpDirNm = IO.Path.Combine(ProgramRunner.RootDir, "Temp")
            FK01.gstrXlsDirNm = IO.Path.Combine(ProgramRunner.RootDir, "Xls")
            Using f As New FRM_LU03_001
                f.Show()
                f.txtDenYmdFr.Text = "20240510"
                f.txtDenYmdTo.Text = "20240511"
                ' The customer is set on the shared condition directly, not through a control.
                MDL_LU03_Main.m_curJoken.TokskCd = "LU03TOK"
                tm.Start()
                ' The private F9 handler is invoked by reflection. It returns after the timer has
                ' answered the export dialog and the final message.
                f.GetType().GetMethod("SubF9Syori", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, Nothing)
            End Using
        Finally
            ' The timer is stopped and the folders restored even when the run throws, so later
            ' tests see the original globals.
            tm.Stop()
            FK01.gstrMyTmpDirNm = keep(0) : FK01.gstrXlsDirNm = keep(1)
        End Try
        'データは書き出され、Excel のマクロブックが無いところでプログラム自身のメッセージで止まる
        Assert.Equal(1, msgs.Count)
        ' The single message names the macro book that could not be found in the redirected Xls
        ' folder.
        Assert.Contains("FkHb_ListFmtMeisai.xlsm", msgs(0))
        ' The export data is written to this text work file before the macro book step, so both
        ' estimates can be found in it.
        Dim data As String = IO.File.ReadAllText(IO.Path.Combine(ProgramRunner.RootDir, "Temp", "wk_見積明細表ExpData.txt"))
        Assert.Contains("T03A", data)
        Assert.Contains("T03B", data)
        '出力ファイルは見積明細表(LU03)の設定として残り、受注明細表(LU06)の設定にはならない
        Dim ds As DataSet = Nothing
        ' Finds every program whose Exp_Edit_ZenkaiFile setting holds this output path. Exactly
        ' one row, for LU03, must come back.
        FK01.gcnnMain.ExecuteAdapter("SELECT PG_ID FROM C15_UNYO WHERE KAISYA_CD = '0001' AND UNYO_KEY = 'Exp_Edit_ZenkaiFile' AND UNYO_VAL = '" & outFile & "'", ds, "")
        Assert.Equal(New String() {"LU03"}, ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)).Trim).ToArray())
    End Sub

End Class
