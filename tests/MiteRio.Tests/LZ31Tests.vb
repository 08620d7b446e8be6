Imports Xunit

''' <summary>
''' LZ31 棚卸リスト: 棚卸前・棚卸後(通常商品)の集計(MDL_LZ31_001、画面と同じく m_Joken を設定して呼ぶ)
''' </summary>
Public Class LZ31Tests
    Implements IDisposable

    ''' <summary>
    ''' Holds the stock start date found at construction, so Dispose can restore the global.
    ''' </summary>
    Private ReadOnly m_oldKaisiYmd As String

    Public Sub New()
        ProgramRunner.InitFK01()
        m_oldKaisiYmd = FK01.gunyZAIKO_KAISI_YMD
        ' A start date of 2000-01-01 puts every seeded movement after the start of stock tracking.
        FK01.gunyZAIKO_KAISI_YMD = "20000101"
        Cleanup()
        ' Both products are seeded with LOT_FL 0 and ZAIKO_YOUHI 1, the kind of product the
        ' _Normal queries read.
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, LOT_FL, ZAIKO_YOUHI) VALUES " &
                             "('0001', 'LZ31HINA', 'LZ31商品A', 0, 1), ('0001', 'LZ31HINB', 'LZ31商品B', 0, 1)")
        ' A: 入庫10、棚卸日に調整-3(713)  B: 入庫4のみ
        FK01.gcnnMain.RunSql("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, DEN_YMD, INOUT_YMD, DEN_BNR_CD, DATA_NO, MEI_SEQ, DENKU_CD, SUR, JUR) VALUES " &
                             "('0001', 'TZ31', 'LZ31HINA', '20240501', '20240501', '1', 99311, 1, '110', 10, 20), " &
                             "('0001', 'TZ31', 'LZ31HINA', '20240531', '20240531', '1', 99312, 1, '713', -3, -6), " &
                             "('0001', 'TZ31', 'LZ31HINB', '20240502', '20240502', '1', 99313, 1, '110', 4, 8), " &
                             "('0001', 'TZ31', 'LZ31HINB', '20240601', '20240601', '1', 99314, 1, '110', 100, 100)")
        ' The count date is 2024-05-31. B's June 1 receipt of 100 falls after it and must stay out
        ' of every total.
        MDL_LZ31_Main.m_Joken.Initialize()
        MDL_LZ31_Main.m_Joken.TanaYmd = "20240531"
        MDL_LZ31_Main.m_Joken.SoukoCd = "TZ31"
        MDL_LZ31_Main.m_Joken.HinCdFr = "LZ31HINA"
        MDL_LZ31_Main.m_Joken.HinCdTo = "LZ31HINB"
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'TZ31' AND HIN_CD IN ('LZ31HINA', 'LZ31HINB')")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('LZ31HINA', 'LZ31HINB')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        ' Restores the global and resets m_Joken, so later tests neither inherit the start date
        ' nor the TZ31 conditions.
        FK01.gunyZAIKO_KAISI_YMD = m_oldKaisiYmd
        MDL_LZ31_Main.m_Joken.Initialize()
    End Sub

    <Fact>
    Public Sub GetTanaMae_sums_stock_up_to_the_count_date_without_the_count_adjustment()
        Dim ds As New DataSet, msg As String = ""
        ' Book stock up to the count date leaves out the 713 adjustment. A sums to 10, not 7, and
        ' B to 4, with June excluded.
        Assert.True(MDL_LZ31_001.GetTanaMae_LotFl_Normal(ds, msg) = 0, msg)
        Dim dt As DataTable = ds.Tables(0)
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal("LZ31HINA", CStr(dt.Rows(0)("HIN_CD")))
        Assert.Equal(10D, CDec(dt.Rows(0)("CYO_SUR")))
        Assert.Equal("LZ31商品A", CStr(dt.Rows(0)("HIN_NM")))
        Assert.Equal("LZ31HINB", CStr(dt.Rows(1)("HIN_CD")))
        Assert.Equal(4D, CDec(dt.Rows(1)("CYO_SUR")))
    End Sub

    <Fact>
    Public Sub GetTanaAto_shows_counted_stock_and_difference()
        Dim ds As New DataSet, msg As String = ""
        ' After the count, A's actual quantity is 10 - 3 = 7, with a difference of -3 against a
        ' book quantity of 10. B has no adjustment, so its difference is 0 against a book quantity
        ' of 4.
        Assert.True(MDL_LZ31_001.GetTanaAto_LotFl_Normal(ds, msg) = 0, msg)
        Dim dt As DataTable = ds.Tables(0)
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal("LZ31HINA", CStr(dt.Rows(0)("HIN_CD")))
        Assert.Equal(7D, CDec(dt.Rows(0)("JIT_SUR")))
        Assert.Equal(-3D, CDec(dt.Rows(0)("SAI_SUR")))
        Assert.Equal(10D, CDec(dt.Rows(0)("CYO_SUR")))
        Assert.Equal(0D, CDec(dt.Rows(1)("SAI_SUR")))
        Assert.Equal(4D, CDec(dt.Rows(1)("CYO_SUR")))
    End Sub

    <Fact>
    Public Sub GetTanaAto_with_Jogai_Sur0_keeps_only_rows_with_a_difference()
        ' Jogai_Sur0 removes rows whose difference is zero, which drops B and keeps A's -3.
        MDL_LZ31_Main.m_Joken.Jogai_Sur0 = True
        Dim ds As New DataSet, msg As String = ""
        Assert.True(MDL_LZ31_001.GetTanaAto_LotFl_Normal(ds, msg) = 0, msg)
        Dim dt As DataTable = ds.Tables(0)
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("LZ31HINA", CStr(dt.Rows(0)("HIN_CD")))
    End Sub

    <Fact>
    Public Sub Print_and_Excel_output_write_the_count_list_with_the_warehouse_total()
        Dim fileNm As String = IO.Path.Combine(IO.Path.GetTempPath(), "VBReport", "棚卸リスト.xlsx")
        If IO.File.Exists(fileNm) Then IO.File.Delete(fileNm)
        ' The warehouse master row supplies the name in the warehouse total line. The Finally
        ' block removes it even when an assertion fails.
        FK01.gcnnMain.RunSql("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_NM, SOUKO_RM, JIGYOU_CD) VALUES ('0001', 'TZ31', N'テスト倉庫', N'テスト倉庫', '')")
        Try
            Using closer As Timer = ReportOutput.CloseMessageBoxes(), layout As New ProgramLayout("LZ31", "棚卸リスト"), frm As New FRM_LZ31_001
                FK01.gunyZAIKO_KAISI_YMD = "20000101"
                frm.Show()
                frm.txtTanaYmd.Text = "20240531"
                '倉庫コードを入れて次の項目へ(検証で倉庫名を引く)
                frm.txtSoukoCd.Focus()
                frm.txtSoukoCd.Text = "TZ31"
                ' Moving focus from the warehouse box to the product box makes the warehouse code
                ' validate.
                frm.txtHinCdFr.Focus()
                frm.txtHinCdFr.Text = "LZ31HINA"
                frm.txtHinCdTo.Text = "LZ31HINB"
                ' Selects normal products, matching the _Normal queries the list uses.
                frm.radLotFl_Nomal.Checked = True
                frm.btnSearch.PerformClick()
                frm.chkPreview.Checked = False
                Dim jobs As Integer = ReportOutput.PrintJobCount()
                frm.btnF10.PerformClick()
                Assert.True(ReportOutput.WaitPrintJob(jobs))
                Dim cells As List(Of String) = ReportOutput.CellTexts(fileNm)
                Assert.Contains("LZ31HINA", cells)
                Assert.Contains("LZ31HINB", cells)
                ' The printed header shows the company code and name separated by " : ".
                Assert.Contains("0001 : 見手理尾", cells)
                Assert.Contains("＊ テスト倉庫 計 ＊", cells)
                ' F11 writes an Excel file into the user temp folder. NewestXlsx picks the latest
                ' workbook there that matches 棚卸.
                frm.btnF11.PerformClick()
                Dim xls As List(Of String) = ReportOutput.CellTexts(ReportOutput.NewestXlsx(FK01.gstrMyTmpDirNm, "棚卸"))
                Assert.Contains("LZ31HINA", xls)
                Assert.Contains("LZ31HINB", xls)
            End Using
        Finally
            FK01.gcnnMain.RunSql("DELETE FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'TZ31'")
        End Try
    End Sub

End Class
