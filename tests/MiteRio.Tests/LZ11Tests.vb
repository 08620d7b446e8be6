Imports Xunit

''' <summary>
''' LZ11 商品在庫一覧表: 基準日までの入出庫を品ごとに集計する(MDL_LZ11_001.GetData、画面と同じ m_Joken の渡し方)
''' </summary>
Public Class LZ11Tests
    Implements IDisposable

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        ' The item has stock management on (ZAIKO_YOUHI 1), no lots, and SUR_HGEN_TNK_NUKI 10, the
        ' unit value the amount is built from.
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_RM, ZAIKO_YOUHI, LOT_FL, TANA_HOU, SUR_KANRI_KBN, SUR_HGEN_TNK_NUKI) VALUES " &
                             "('0001', 'TLZ11HIN', N'テスト品', N'テスト品', 1, 0, 99, 0, 10)")
        '基準日 20980131 の前に 5 と 3、後に 100
        FK01.gcnnMain.RunSql("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, LOT_RENBAN, LOT_NO, DEN_YMD, INOUT_YMD, DEN_BNR_CD, DATA_NO, MEI_SEQ, DENKU_CD, SUR, JUR, ZEIOFF) VALUES " &
                             "('0001', 'L1', 'TLZ11HIN', 0, '', '20980110', '20980110', '1', 991101, 1, '110', 5, 0, 0), " &
                             "('0001', 'L1', 'TLZ11HIN', 0, '', '20980131', '20980131', '1', 991102, 1, '110', 3, 0, 0), " &
                             "('0001', 'L1', 'TLZ11HIN', 0, '', '20980201', '20980201', '1', 991103, 1, '110', 100, 0, 0)")
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TLZ11HIN'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TLZ11HIN'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    <Fact>
    Public Sub Only_rows_on_or_before_the_base_date_are_counted()
        ' m_Joken is shared module state, so Initialize clears anything another test left before
        ' this test's conditions are set.
        MDL_LZ11_Main.m_Joken.Initialize()
        MDL_LZ11_Main.m_Joken.KijunYmd = "20980131"
        MDL_LZ11_Main.m_Joken.Tyohyo = MDL_LZ11_001.TyohyoSyu.Hin
        MDL_LZ11_Main.m_Joken.HinCdFr = "TLZ11HIN"
        MDL_LZ11_Main.m_Joken.HinCdTo = "TLZ11HIN"
        Dim ds As New DataSet
        Dim sql As String = "", msg As String = ""
        ' The base date is inclusive. The 5 on 01/10 plus the 3 on 01/31 give 8, the 100 on 02/01
        ' is left out, and the amount is 8 × 10 = 80.
        Assert.True(MDL_LZ11_001.GetData(ds, sql, msg) = 0, msg)
        Assert.Equal(1, ds.Tables(0).Rows.Count)
        Dim r As DataRow = ds.Tables(0).Rows(0)
        Assert.Equal("TLZ11HIN", CStr(r("HIN_CD")).Trim)
        Assert.Equal(8D, CDec(r("SUR")))
        '標準原価 10 × 数量
        Assert.Equal(80D, CDec(r("ZEIOFF")))
    End Sub

    <Fact>
    Public Sub Print_and_Excel_output_write_the_stock_list_with_its_total()
        Dim fileNm As String = IO.Path.Combine(IO.Path.GetTempPath(), "VBReport", "商品在庫一覧表.xlsx")
        ' The old report file is deleted so the cell check below reads only what this run writes.
        If IO.File.Exists(fileNm) Then IO.File.Delete(fileNm)
        ' CloseMessageBoxes keeps dialogs from blocking the clicks. The timer, the layout and the
        ' form are all released at End Using.
        Using closer As Timer = ReportOutput.CloseMessageBoxes(), layout As New ProgramLayout("LZ11", "商品在庫一覧表"), frm As New FRM_LZ11_001
            frm.Show()
            frm.txtKijunYmd.Text = "20980131"
            frm.txtHinCdFr.Text = "TLZ11HIN"
            frm.txtHinCdTo.Text = "TLZ11HIN"
            frm.btnSearch.PerformClick()
            frm.chkPreview.Checked = False
            ' The print job count is taken before F10, so WaitPrintJob can wait for a job beyond
            ' it.
            Dim jobs As Integer = ReportOutput.PrintJobCount()
            frm.btnF10.PerformClick()
            Assert.True(ReportOutput.WaitPrintJob(jobs))
            Dim cells As List(Of String) = ReportOutput.CellTexts(fileNm)
            Assert.Contains("TLZ11HIN", cells)
            Assert.Contains("会社：見手理尾", cells)
            Assert.Equal(2, cells.Where(Function(c) c = "80").Count())     '品の金額と総合計
            frm.btnF11.PerformClick()
            ' The F11 check takes the newest in-stock list workbook in the temp folder, which is
            ' the one this click wrote.
            Dim xls As List(Of String) = ReportOutput.CellTexts(ReportOutput.NewestXlsx(FK01.gstrMyTmpDirNm, "在庫一覧表"))
            Assert.Contains("TLZ11HIN", xls)
        End Using
    End Sub

End Class
