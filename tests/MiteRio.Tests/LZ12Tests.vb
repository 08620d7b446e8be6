Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' LZ12 商品台帳: 期間の入出庫(仕入・売上・入出庫・切断・製造・加工)を倉庫・品名ごとに読む(MDL_LZ12_001.GetData、
''' FRM_LZ12_001.GetDaityoData と同じく MDL_LZ12_Main.m_Joken に条件を入れて呼ぶ)。画面(FRM_LZ12_001)では
''' 開いたときの条件、集計(二商品の全明細)、F11 エクセル、F10 印刷を画面のボタンで確かめる。
''' </summary>
Public Class LZ12Tests
    Implements IDisposable

    ''' <summary>
    ''' Stops the test at once, with the connection's error text, when an insert doesn't return Ok.
    ''' A broken seed then shows up as such instead of as a wrong row count later.
    ''' </summary>
    Private Shared Sub Seed(ByVal PI_Sql As String)
        Assert.True(FK01.gcnnMain.RunSql(PI_Sql) = Com01Def.Com01Err.Ok, FK01.gcnnMain.ErrorMessage)
    End Sub

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        Seed("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_KM) VALUES ('0001', 'TLZ12HIN', N'テスト品', N'テストヒン')")
        Seed("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_NM) VALUES ('0001', 'Z12', N'テスト倉庫')")
        Seed("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_RM) VALUES ('0001', 'TLZ12S', N'テスト仕入')")
        Seed("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM) VALUES ('0001', 'TLZ12T', N'テスト得意')")
        ' Code Z91 adds to stock (1), Z92 takes from it (-1) and Z93 doesn't touch it (0).
        ' Purchase 99121 has a 10-piece Z91 line and a 99-piece Z93 line. Sale 99122 sells 4 in
        ' January 2026 and sale 99123 sells 3 in January 2027.
        Seed("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM, ZAIK_FUGO) VALUES " &
                             "('0001', 'Z91', N'テスト仕入', 1), ('0001', 'Z92', N'テスト売上', -1), ('0001', 'Z93', N'在庫外', 0)")
        Seed("INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, HAIT_YMD, SIRSK_CD) VALUES " &
                             "('0001', 99121, 99121, '20260115', '20260115', 'TLZ12S')")
        Seed("INSERT INTO D32_SIR_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, SOUKO_CD, HIN_CD, DENKU_CD, INSU, JUR, TANKA) VALUES " &
                             "('0001', 99121, 1, 1, 'Z12', 'TLZ12HIN', 'Z91', 10, 10, 100), " &
                             "('0001', 99121, 2, 2, 'Z12', 'TLZ12HIN', 'Z93', 99, 99, 100)")
        Seed("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, HAIT_YMD, TOKSK_CD) VALUES " &
                             "('0001', 99122, 99122, '20260120', '20260120', 'TLZ12T'), " &
                             "('0001', 99123, 99123, '20270120', '20270120', 'TLZ12T')")
        Seed("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, SOUKO_CD, HIN_CD, DENKU_CD, INSU, JUR, TANKA) VALUES " &
                             "('0001', 99122, 1, 1, 'Z12', 'TLZ12HIN', 'Z92', 4, 4, 150), " &
                             "('0001', 99123, 1, 1, 'Z12', 'TLZ12HIN', 'Z92', 3, 3, 150)")
    End Sub

    ''' <summary>
    ''' Also removes what the screen test adds: slip 99124, item TLZ12HN2 and the R31 rows of
    ''' warehouse Z12. A failure there therefore leaves nothing behind. Bodies go before headers and
    ''' transactions before masters.
    ''' </summary>
    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'Z12'")
        FK01.gcnnMain.RunSql("DELETE FROM D32_SIR_BD WHERE KAISYA_CD = '0001' AND DATA_NO = 99124")
        FK01.gcnnMain.RunSql("DELETE FROM D31_SIR_HD WHERE KAISYA_CD = '0001' AND DATA_NO = 99124")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TLZ12HN2'")
        FK01.gcnnMain.RunSql("DELETE FROM D32_SIR_BD WHERE KAISYA_CD = '0001' AND DATA_NO = 99121")
        FK01.gcnnMain.RunSql("DELETE FROM D31_SIR_HD WHERE KAISYA_CD = '0001' AND DATA_NO = 99121")
        FK01.gcnnMain.RunSql("DELETE FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO IN (99122, 99123)")
        FK01.gcnnMain.RunSql("DELETE FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND DATA_NO IN (99122, 99123)")
        FK01.gcnnMain.RunSql("DELETE FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD IN ('Z91', 'Z92', 'Z93')")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TLZ12T'")
        FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'TLZ12S'")
        FK01.gcnnMain.RunSql("DELETE FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'Z12'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TLZ12HIN'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    Private Shared Sub SetJoken(ByVal PI_Fr As String, ByVal PI_To As String)
        ' Resets the shared m_Joken, then narrows it to warehouse Z12 and item TLZ12HIN for the
        ' given period.
        MDL_LZ12_Main.m_Joken.Initialize()
        MDL_LZ12_Main.m_Joken.KikanFr = PI_Fr
        MDL_LZ12_Main.m_Joken.KikanTo = PI_To
        MDL_LZ12_Main.m_Joken.SoukoCd = "Z12"
        MDL_LZ12_Main.m_Joken.HinCdFr = "TLZ12HIN"
        MDL_LZ12_Main.m_Joken.HinCdTo = "TLZ12HIN"
    End Sub

    <Fact>
    Public Sub Ledger_lists_purchases_and_sales_of_the_period_in_date_order()
        ' Over 2026, the Z93 line and the 2027 sale drop out. That leaves purchase 99121 (type 1,
        ' 10 in SIR_SUR, URI_SUR null) on 01/15, then sale 99122 (type 5, 4 in URI_SUR) on 01/20.
        SetJoken("20260101", "20261231")
        Dim ds As New DataSet, msg As String = ""
        Assert.True(MDL_LZ12_001.GetData(ds, msg) = 0, msg)
        Dim t As DataTable = ds.Tables(0)
        '在庫に関係しない伝区(ZAIK_FUGO 0)の明細と、期間外の売上は入らない
        Assert.Equal(2, t.Rows.Count)
        Assert.Equal("1", CStr(t.Rows(0)("DATA_TYPE")))
        Assert.Equal(99121, CInt(t.Rows(0)("DATA_NO")))
        Assert.Equal("テスト仕入", CStr(t.Rows(0)("SAKI_NM")))
        Assert.Equal(10D, CDec(t.Rows(0)("SIR_SUR")))
        Assert.True(IsDBNull(t.Rows(0)("URI_SUR")))
        Assert.Equal("5", CStr(t.Rows(1)("DATA_TYPE")))
        Assert.Equal(99122, CInt(t.Rows(1)("DATA_NO")))
        Assert.Equal("テスト得意", CStr(t.Rows(1)("SAKI_NM")))
        Assert.Equal(4D, CDec(t.Rows(1)("URI_SUR")))
        Assert.Equal("20260120", CStr(t.Rows(1)("YMD")))
    End Sub

    <Fact>
    Public Sub A_period_without_movements_gives_no_rows()
        ' 2025 comes before every seeded slip, so the call succeeds with an empty table.
        SetJoken("20250101", "20251231")
        Dim ds As New DataSet, msg As String = ""
        Assert.True(MDL_LZ12_001.GetData(ds, msg) = 0, msg)
        Assert.Equal(0, ds.Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub Screen_opens_with_this_month_lists_every_line_of_both_items_and_F11_and_F10_write_them()
        '二つ目の商品(カナが同じ)の仕入が一つ目の仕入と売上の間の日付にある。倉庫・商品の残高(R31)
        Seed("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_KM) VALUES ('0001', 'TLZ12HN2', N'テスト品２', N'テストヒン')")
        ' The second item's purchase of 5 on 01/17 lies between the first item's purchase on 01/15
        ' and its sale on 01/20. The R31 rows carry +10 and -4 for TLZ12HIN and +5 for TLZ12HN2.
        Seed("INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, HAIT_YMD, SIRSK_CD) VALUES ('0001', 99124, 99124, '20260117', '20260117', 'TLZ12S')")
        Seed("INSERT INTO D32_SIR_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, SOUKO_CD, HIN_CD, DENKU_CD, INSU, JUR, TANKA) VALUES ('0001', 99124, 1, 1, 'Z12', 'TLZ12HN2', 'Z91', 5, 5, 100)")
        Seed("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, DEN_YMD, INOUT_YMD, DATA_NO, SUR, JUR) VALUES " &
             "('0001', 'Z12', 'TLZ12HIN', '20260115', '20260115', 99121, 10, 10), ('0001', 'Z12', 'TLZ12HN2', '20260117', '20260117', 99124, 5, 5), " &
             "('0001', 'Z12', 'TLZ12HIN', '20260120', '20260120', 99122, -4, -4)")
        Dim msg As String = ""
        ' Loads the common settings, and fails the test with the returned message if that doesn't
        ' return 0.
        Assert.True(FK01.FK01_GetUnyoInfoComm(msg) = 0, msg)
        ' The program globals changed below are saved here and restored in Finally, so later tests
        ' run with the old values.
        Dim old As String() = {FK01.gstrPgID, FK01.gstrPgNm, FK01.gstrXlsDirNm, FK01.gstrMyPgIniFullPath, FK01.gstrMyTmpDirNm}
        Dim oldAddParam As String() = FK01.gstrAddParam
        FK01.gstrAddParam = New String() {}   'メニューからの起動と同じく追加パラメータなし
        FK01.gstrPgID = "LZ12"
        FK01.gstrPgNm = "商品台帳"
        FK01.gstrXlsDirNm = IO.Path.Combine(ProgramRunner.RootDir, "Xls")
        FK01.gstrMyPgIniFullPath = IO.Path.Combine(ProgramRunner.RootDir, "Temp", "LZ12Test.ini")
        FK01.gstrMyTmpDirNm = IO.Path.Combine(ProgramRunner.RootDir, "Temp", "LZ12Test")
        ' The temp folder is emptied so that Assert.Single after F11 counts only the file this run
        ' writes.
        IO.Directory.CreateDirectory(FK01.gstrMyTmpDirNm)
        For Each fl As String In IO.Directory.GetFiles(FK01.gstrMyTmpDirNm)
            IO.File.Delete(fl)
        Next
        Dim rpt As String = IO.Path.Combine(IO.Path.GetTempPath(), "VBReport", "商品台帳.xlsx")
        ' The old report workbook is deleted so the F10 check reads only this run's output.
        If IO.File.Exists(rpt) Then IO.File.Delete(rpt)
        '開いたファイルを知らせるメッセージが出れば閉じる
        Dim tm As New Timer With {.Interval = 100}
        ' Every 100 ms the handler closes the first open form whose type name contains MessageBox
        ' by setting its DialogResult to OK. The timer is started only just before F11.
        AddHandler tm.Tick, Sub()
                                For Each fm As Form In Application.OpenForms
                                    If fm.GetType().Name.Contains("MessageBox") Then
                                        fm.DialogResult = DialogResult.OK
                                        Exit For
                                    End If
                                Next
                            End Sub
        Try
            Using f As New FRM_LZ12_001
                f.Show()
                Application.DoEvents()
                ' On opening, the period runs from the 1st of the current month to the day
                ' Com06_99toDD gives for the month's 99 form, and the five other condition boxes
                ' are empty.
                Assert.Equal(Now.ToString("yyyyMM", Globalization.DateTimeFormatInfo.InvariantInfo) & "01", f.txtKikanFr.Text)
                Assert.Equal(Com06.Com06_99toDD(Now.ToString("yyyyMM", Globalization.DateTimeFormatInfo.InvariantInfo) & "99"), f.txtKikanTo.Text)
                Assert.Equal({"", "", "", "", ""}, {f.txtSoukoCd.Text, f.txtHinCdFr.Text, f.txtHinCdTo.Text, f.txtKousyuCd.Text, f.txtLotNo.Text})

                '集計: 商品ごとのシートに、繰越・仕入・売上の全明細
                f.txtKikanFr.Text = "20260101"
                f.txtKikanTo.Text = "20261231"
                f.txtSoukoCd.Text = "Z12"
                f.btnSearch.PerformClick()
                ' The loop reads sheets 1 and 2, which hold the two items in code order. Column 1
                ' carries slip numbers and blank cells are skipped. 99121 appears once because
                ' only its Z91 line counts, and 99123 of 2027 is outside the period.
                Assert.Equal(3, f.spdMain.Sheets.Count)
                Dim denNo As New List(Of String)      'シートごとの伝票No(商品コード順)
                For i As Integer = 1 To 2
                    Dim sh = f.spdMain.Sheets(i)
                    Dim nos As New List(Of String)
                    For r As Integer = 0 To sh.RowCount - 1
                        If sh.Cells(r, 1).Text <> "" Then nos.Add(sh.Cells(r, 1).Text)
                    Next
                    denNo.Add(String.Join(",", nos))
                Next
                Assert.Equal({"99121,99122", "99124"}, denNo.ToArray)

                'F11: 一覧を Excel ファイルに
                tm.Start()
                f.btnF11.PerformClick()
                ' The Excel export is named 商品台帳_ plus a suffix, and exactly one such file must be
                ' in the emptied folder.
                Dim xls As String() = IO.Directory.GetFiles(FK01.gstrMyTmpDirNm, "商品台帳_*.xlsx")
                Assert.Single(xls)

                'F10: テンプレートから帳票を作って印刷
                f.chkPreview.Checked = False
                f.btnF10.PerformClick()
                ' Reads cells A1 to T20 of every sheet in the printed workbook with EPPlus. Both
                ' item codes and the sale date in yyyy/MM/dd form must be there.
                Using pkg As New OfficeOpenXml.ExcelPackage(New IO.FileInfo(rpt))
                    Dim vals As New List(Of String)
                    For Each ws In pkg.Workbook.Worksheets
                        For Each c In ws.Cells(1, 1, 20, 20)
                            If c.Value IsNot Nothing Then vals.Add(CStr(c.Value))
                        Next
                    Next
                    Assert.Contains("TLZ12HIN", vals)
                    Assert.Contains("TLZ12HN2", vals)
                    Assert.Contains("2026/01/20", vals)
                End Using
            End Using
        Finally
            ' Stops the timer and restores the globals even when an assertion fails.
            tm.Stop()
            FK01.gstrPgID = old(0) : FK01.gstrPgNm = old(1) : FK01.gstrXlsDirNm = old(2) : FK01.gstrMyPgIniFullPath = old(3) : FK01.gstrMyTmpDirNm = old(4)
            FK01.gstrAddParam = oldAddParam
        End Try
    End Sub
End Class
