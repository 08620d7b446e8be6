Imports Xunit

''' <summary>
''' DL11 納品書発行: 未発行の売上伝票の一覧、発行済みフラグの更新(DeliveryNoteQueries、画面と同じ呼び方)
''' </summary>
Public Class DL11Tests
    Implements IDisposable

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        '納品書を印刷する得意先(TDL11TK1)と、印刷しない得意先(TDL11TK0)
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, NHN_PRN_FL) VALUES ('0001', 'TDL11TK1', 1)")
        FK01.gcnnMain.RunSql("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, NHN_PRN_FL) VALUES ('0001', 'TDL11TK0', 0)")
        '991100001: 未発行、991100002: 発行済み、991100003: 印刷しない得意先
        For Each s As String() In {New String() {"991100001", "TDL11TK1", "0"}, New String() {"991100002", "TDL11TK1", "1"}, New String() {"991100003", "TDL11TK0", "0"}}
            ' DATA_NO and DEN_NO are seeded with the same number, and the third array value
            ' becomes DEN_FL.
            FK01.gcnnMain.RunSql("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, TOKSK_CD, DEN_FL) VALUES ('0001', " & s(0) & ", " & s(0) & ", '20261201', '" & s(1) & "', " & s(2) & ")")
            FK01.gcnnMain.RunSql("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ) VALUES ('0001', " & s(0) & ", 1)")
        Next
        ' A new Joken replaces the shared one. The empty JigyouCd and the slip-number range
        ' 991100001 to 991100003 cover exactly the seeded slips.
        MDL_DL11_Main.m_Joken = New DeliveryNoteQueries.Joken
        MDL_DL11_Main.m_Joken.Initialize()
        MDL_DL11_Main.m_Joken.JigyouCd = ""
        MDL_DL11_Main.m_Joken.DenNoFr = "991100001"
        MDL_DL11_Main.m_Joken.DenNoTo = "991100003"
    End Sub

    Private Sub Cleanup()
        ' The BETWEEN range also removes the second detail line that the F10 test adds to
        ' 991100001.
        FK01.gcnnMain.RunSql("DELETE FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 991100001 AND 991100003")
        FK01.gcnnMain.RunSql("DELETE FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 991100001 AND 991100003")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD IN ('TDL11TK1', 'TDL11TK0')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    Private Shared Function DenFl(ByVal PI_DataNo As Integer) As Integer
        Dim ds As DataSet = Nothing
        Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.ExecuteAdapter("SELECT DEN_FL FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND DATA_NO = " & PI_DataNo, ds, ""))
        Return CInt(ds.Tables(0).Rows(0)(0))
    End Function

    <Fact>
    Public Sub Unissued_slips_of_printing_customers_are_listed_and_issuing_flags_them()
        Dim msg As String = ""
        Dim ds As New DataSet
        Assert.True(DeliveryNoteQueries.GetData_Denpyo(ds, msg) = 0, msg)
        Dim dt As DataTable = ds.Tables("Denpyo")
        ' Only 991100001 is listed. 991100002 is already issued, and 991100003 belongs to the
        ' customer with NHN_PRN_FL 0.
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal(991100001, CInt(dt.Rows(0)("DATA_NO")))
        '発行した伝票(画面は選択行を m_dtPrintOn に入れる)
        MDL_DL11_Main.m_dtPrintOn = dt
        ' The flag update works from m_dtPrintOn, here the search result itself.
        Assert.True(DeliveryNoteQueries.UpdateFl_DEN_FL(msg) = 0, msg)
        Assert.Equal(1, DenFl(991100001))
        ' 991100003 was never in m_dtPrintOn and must stay unflagged.
        Assert.Equal(0, DenFl(991100003))
    End Sub

    <Fact>
    Public Sub Issuing_stops_and_rolls_back_when_a_slip_was_deleted()
        Dim msg As String = ""
        Dim dt As New DataTable
        dt.Columns.Add("DATA_NO", GetType(Integer))
        dt.Rows.Add(991100001)
        ' 991100009 was never seeded, so it plays a slip deleted after selection.
        dt.Rows.Add(991100009)
        MDL_DL11_Main.m_dtPrintOn = dt
        ' Any non-zero result is accepted here. 991100001 must still be 0 afterwards, so its flag
        ' is not kept.
        Assert.NotEqual(0, DeliveryNoteQueries.UpdateFl_DEN_FL(msg))
        Assert.Contains("削除されています", msg)
        Assert.Equal(0, DenFl(991100001))
    End Sub

    <Fact>
    Public Sub F10_prints_the_delivery_note_of_the_selected_slip_with_its_lines_and_total()
        FK01.gcnnMain.RunSql("UPDATE D12_URI_BD SET LINE_NO = 1, HIN_NM1 = N'テスト丸鋼', INSU = 2, TANKA = 500, KIN = 1000, ZEIOFF = 1000 WHERE KAISYA_CD = '0001' AND DATA_NO = 991100001")
        FK01.gcnnMain.RunSql("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, HIN_NM1, INSU, TANKA, KIN, ZEIOFF) VALUES ('0001', 991100001, 2, 2, N'テスト角鋼', 1, 300, 300, 300)")
        ' The report is read from VBReport under the system temp folder. An old file is deleted
        ' first, so what is read afterwards comes from this run.
        Dim fileNm As String = IO.Path.Combine(IO.Path.GetTempPath(), "VBReport", "納品書.xlsx")
        If IO.File.Exists(fileNm) Then IO.File.Delete(fileNm)
        ' The Timer returned by ReportOutput.CloseMessageBoxes is held for the whole block. The
        ' three objects are disposed in reverse order: form, layout, then timer.
        Using closer As Timer = ReportOutput.CloseMessageBoxes(), layout As New ProgramLayout("DL11", "納品書"), frm As New DeliveryDocumentForm
            frm.Show()
            frm.rdoHakkoYet.Checked = True
            frm.radKeijoAll.Checked = True
            frm.txtDenNoFr.Text = "991100001"
            frm.txtDenNoTo.Text = "991100003"
            frm.btnSearch.PerformClick()
            ' Only the unissued slip of the printing customer appears in the grid.
            Assert.Equal(1, frm.spdBody_Sheet1.RowCount)
            frm.btnAllChoose.PerformClick()
            frm.chkPreview.Checked = False
            ' The print-job count is taken before F10, and WaitPrintJob is given it to compare
            ' against. The assertion requires WaitPrintJob to return True.
            Dim jobs As Integer = ReportOutput.PrintJobCount()
            frm.btnF10.PerformClick()
            Assert.True(ReportOutput.WaitPrintJob(jobs))
        End Using
        Dim cells As List(Of String) = ReportOutput.CellTexts(fileNm)
        Assert.Contains("伝票No：991100001", cells)
        Assert.Contains("テスト丸鋼", cells)
        Assert.Contains("テスト角鋼", cells)
        Assert.Contains("1,300", cells)     '税抜金額・合計金額
        ' F10 is expected to print and also set DEN_FL on the printed slip.
        Assert.Equal(1, DenFl(991100001))
    End Sub

End Class
