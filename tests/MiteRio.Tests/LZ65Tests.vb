Imports Xunit

''' <summary>
''' LZ65 加工明細表: 条件(MDL_LZ65_Main.m_curJoken)に合う加工伝票の材料(D66_KAKOU_ZI)と加工品(D67_KAKOU_BD)を、
''' 指定キー順に読む(ProcessingReportData.GetData、ProcessingDetailForm.GetSirData と同じ呼び方)
''' </summary>
Public Class LZ65Tests
    Implements IDisposable

    ''' <summary>
    ''' Unlike the plain RunSql calls in Cleanup, each seed insert must return Ok. Otherwise the
    ''' test stops here with the connection's error text.
    ''' </summary>
    Private Shared Sub Seed(ByVal PI_Sql As String)
        Assert.True(FK01.gcnnMain.RunSql(PI_Sql) = Com01Def.Com01Err.Ok, FK01.gcnnMain.ErrorMessage)
    End Sub

    ''' <summary>
    ''' Seeds one processing destination and one slip kind. Two February slips for that destination
    ''' get opposite KAKOU_FL and ZAI_SYU_FL values. The first slip gets one material line and two
    ''' product lines; the second gets one product line. GetData should therefore return four rows.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        Seed("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_RM) VALUES ('0001', 'TLZ65S', N'テスト加工先')")
        Seed("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM) VALUES ('0001', 'Z65', N'テスト加工')")
        Seed("INSERT INTO D65_KAKOU_HD (KAISYA_CD, DATA_NO, DEN_NO, SIRSK_CD, KAKOU_FL, ZAI_SYU_FL, DEN_YMD) VALUES " &
             "('0001', 990651, 990651, 'TLZ65S', 1, 0, '20260201'), " &
             "('0001', 990652, 990652, 'TLZ65S', 0, 1, '20260202')")
        Seed("INSERT INTO D66_KAKOU_ZI (KAISYA_CD, DATA_NO, MEI_SEQ, HIN_CD, HIN_NM1, INSU, JUR, GENKA) VALUES " &
             "('0001', 990651, 1, 'TLZ65Z', N'材料', 1, 100, 5000)")
        Seed("INSERT INTO D67_KAKOU_BD (KAISYA_CD, DATA_NO, MEI_SEQ, DENKU_CD, HIN_CD, HIN_NM1, INSU, JUR, GENKA) VALUES " &
             "('0001', 990651, 1, 'Z65', 'TLZ65A', N'加工品Ａ', 2, 60, 3000), " &
             "('0001', 990651, 2, 'Z65', 'TLZ65B', N'加工品Ｂ', 1, 30, 1500), " &
             "('0001', 990652, 1, 'Z65', 'TLZ65A', N'加工品Ａ', 4, 80, 4000)")
    End Sub

    ''' <summary>
    ''' Results are ignored because on the first run, or after a clean Dispose, there is nothing to
    ''' delete.
    ''' </summary>
    Private Sub Cleanup()
        For Each t As String In New String() {"D65_KAKOU_HD", "D66_KAKOU_ZI", "D67_KAKOU_BD"}
            FK01.gcnnMain.RunSql("DELETE FROM " & t & " WHERE KAISYA_CD = '0001' AND DATA_NO IN (990651, 990652)")
        Next
        FK01.gcnnMain.RunSql("DELETE FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD = 'Z65'")
        FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'TLZ65S'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>
    ''' Each call resets the shared condition before filling it. Key 1 (destination) and key 2 (slip
    ''' number) are set by caption, and GetData turns them into column names.
    ''' </summary>
    Private Shared Sub SetJoken(ByVal PI_Fr As String, ByVal PI_To As String)
        MDL_LZ65_Main.m_curJoken.Initialize()
        MDL_LZ65_Main.m_curJoken.DenYmdFr = PI_Fr
        MDL_LZ65_Main.m_curJoken.DenYmdTo = PI_To
        MDL_LZ65_Main.m_curJoken.SirskCd = "TLZ65S"
        MDL_LZ65_Main.m_curJoken.Key(1) = "加工先"
        MDL_LZ65_Main.m_curJoken.Key(2) = "伝票No"
    End Sub

    ''' <summary>
    ''' Checks key-column resolution and per-row content. Flag columns come back as text labels, and
    ''' the material row carries kind K12 and its own cost.
    ''' </summary>
    <Fact>
    Public Sub Detail_lists_materials_and_products_of_the_processing_slips_in_key_order()
        SetJoken("20260201", "20260228")
        Dim ds As New DataSet, msg As String = ""
        Assert.True(ProcessingReportData.GetData(MDL_LZ65_Main.m_curJoken, ds, msg) = 0, msg)
        ' GetData fills ColNm_Key and ColNm_KeyRm from the caption in Key(1): the destination
        ' caption maps to SIRSK_CD and SIRSK_RM.
        Assert.Equal("SIRSK_CD", MDL_LZ65_Main.m_curJoken.ColNm_Key(1))
        Assert.Equal("SIRSK_RM", MDL_LZ65_Main.m_curJoken.ColNm_KeyRm(1))
        Dim t As DataTable = ds.Tables(0)
        Assert.Equal(4, t.Rows.Count)
        '伝票順、伝票の中は材料(K12)が先、加工品は明細順
        Assert.Equal(990651, CInt(t.Rows(0)("DEN_NO")))
        Assert.Equal("K12", CStr(t.Rows(0)("DENKU_CD")))
        Assert.Equal("TLZ65Z", CStr(t.Rows(0)("HIN_CD")))
        Assert.Equal(5000D, CDec(t.Rows(0)("GENKA")))
        Assert.Equal("TLZ65A", CStr(t.Rows(1)("HIN_CD")))
        Assert.Equal("テスト加工", CStr(t.Rows(1)("DENKU_RM")))
        ' Slip 990651 has KAKOU_FL 1 and ZAI_SYU_FL 0, which must read as these labels. Rows 3 and
        ' onward check the labels for the opposite values.
        Assert.Equal("実績", CStr(t.Rows(1)("KAKOU_FL")))
        Assert.Equal("自社", CStr(t.Rows(1)("ZAI_SYU_FL")))
        Assert.Equal("テスト加工先", CStr(t.Rows(1)("SIRSK_RM")))
        Assert.Equal("TLZ65B", CStr(t.Rows(2)("HIN_CD")))
        Assert.Equal(990652, CInt(t.Rows(3)("DEN_NO")))
        Assert.Equal("依頼", CStr(t.Rows(3)("KAKOU_FL")))
        Assert.Equal("賃加工", CStr(t.Rows(3)("ZAI_SYU_FL")))
    End Sub

    <Fact>
    Public Sub Trailing_display_items_without_caption_are_dropped_and_the_read_goes_on()
        '商品分類の名称が運用設定で空なら、その表示項目も見出しが空
        Dim strSave As String = FK01.gstrHIN_BNR1
        Try
            FK01.gstrHIN_BNR1 = ""
            SetJoken("20260201", "20260228")
            ' One display line holds three items. Both category items get empty captions because
            ' HIN_BNR1 is blank.
            MDL_LZ65_Main.m_curJoken.LineCount = 1
            MDL_LZ65_Main.m_curJoken.Hyoji_1.Add(ProcessingReportData.MakeCellDef("伝票No"))
            MDL_LZ65_Main.m_curJoken.Hyoji_1.Add(ProcessingReportData.MakeCellDef("商品分類１名"))
            ' Adding the item twice means two empty-caption items at the end must both be removed,
            ' not just the last one.
            MDL_LZ65_Main.m_curJoken.Hyoji_1.Add(ProcessingReportData.MakeCellDef("商品分類１名"))
            Dim ds As New DataSet, msg As String = ""
            Assert.True(ProcessingReportData.GetData(MDL_LZ65_Main.m_curJoken, ds, msg) = 0, msg)
            Assert.Equal(4, ds.Tables(0).Rows.Count)
            ' After GetData only the slip-number item is left, yet all four rows were still read.
            Assert.Equal(New String() {"伝票No"}, MDL_LZ65_Main.m_curJoken.Hyoji_1.Select(Function(c) c.JpnNm).ToArray())
        Finally
            FK01.gstrHIN_BNR1 = strSave
        End Try
    End Sub

    <Fact>
    Public Sub A_period_without_slips_gives_no_rows()
        ' A range with no seeded slips must still return success with an empty table, not an
        ' error.
        SetJoken("20250101", "20250131")
        Dim ds As New DataSet, msg As String = ""
        Assert.True(ProcessingReportData.GetData(MDL_LZ65_Main.m_curJoken, ds, msg) = 0, msg)
        Assert.Equal(0, ds.Tables(0).Rows.Count)
    End Sub
    <Fact>
    Public Sub The_slip_kind_filter_offers_the_processing_kinds()
        '伝区の絞り込みは加工(伝票分類 K)の使用中の伝区: 材料(K12)・製品(K13)・戻り(K14)
        Using f As New ProcessingDetailForm
            f.Show()
            ' Z65 is seeded as a slip kind but must not appear; the list must be exactly these
            ' three kinds, in this order.
            Assert.Equal(New String() {"材料", "製品", "戻り"}, f.chkLstDenku.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub Print_and_Excel_output_write_the_processing_lines_and_totals()
        ' The printed workbook under the temp folder is deleted first, so the cells read after F10
        ' come only from this run.
        Dim fileNm As String = IO.Path.Combine(IO.Path.GetTempPath(), "VBReport", "加工明細表.xlsx")
        If IO.File.Exists(fileNm) Then IO.File.Delete(fileNm)
        Using closer As Timer = ReportOutput.CloseMessageBoxes(), layout As New ProgramLayout("LZ65", "加工明細表"), frm As New ProcessingDetailForm
            frm.Show()
            frm.txtDenYmdFr.Text = "20260201"
            frm.txtDenYmdTo.Text = "20260228"
            frm.txtSirskCd.Text = "TLZ65S"
            frm.btnSearch.PerformClick()
            frm.chkPreview.Checked = False
            ' The job count taken before F10 is the baseline given to WaitPrintJob.
            Dim jobs As Integer = ReportOutput.PrintJobCount()
            frm.btnF10.PerformClick()
            Assert.True(ReportOutput.WaitPrintJob(jobs))
            Dim cells As List(Of String) = ReportOutput.CellTexts(fileNm)
            Assert.Contains("990651", cells)
            Assert.Contains("テスト加工先", cells)
            ' The printed sheet must show the slip number, the destination name and the totals
            ' caption.
            Assert.Contains("見手理尾 計", cells)
            frm.btnF11.PerformClick()
            Dim xls As List(Of String) = ReportOutput.CellTexts(ReportOutput.NewestXlsx(FK01.gstrMyTmpDirNm, frm.cboJoken.Text))
            Assert.Contains("990651", xls)
        End Using
    End Sub

End Class
