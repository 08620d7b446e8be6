Imports Xunit

''' <summary>
''' LZ14 LOT台帳: LOTNoからLOT連番を探す(LotQueries、画面と同じ呼び方)
''' </summary>
Public Class LZ14Tests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this constructor seeds lot TLZ14B with two
    ''' serials, 99101 and 99102, before every test, and Dispose removes them afterwards.
    ''' </summary>
    Public Sub New()
        ' FK01 must be initialised before the first RunSql, because every statement below goes
        ' through the shared FK01.gcnnMain connection.
        ProgramRunner.InitFK01()
        ' Cleanup also runs before seeding, so rows left by an earlier run that stopped part way
        ' cannot collide with this seed.
        Cleanup()
        ' Both movements share LOT_NO TLZ14B but carry different serials and dates (May 1 and May
        ' 2). The newest-first assertion depends on that difference.
        FK01.gcnnMain.RunSql("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, LOT_RENBAN, LOT_NO, DEN_YMD, INOUT_YMD, DEN_BNR_CD, DATA_NO, MEI_SEQ, DENKU_CD, SUR) VALUES " &
                             "('0001', 'L1', 'LZ14HIN', 99101, 'TLZ14B', '20240501', '20240501', '1', 99101, 1, '110', 5), " &
                             "('0001', 'L1', 'LZ14HIN', 99102, 'TLZ14B', '20240502', '20240502', '1', 99102, 1, '110', 6)")
        ' Each R33_LOT row links a serial back to its purchase line by DEN_BNR_CD, DATA_NO and
        ' MEI_SEQ, using the same values as the movement rows.
        FK01.gcnnMain.RunSql("INSERT INTO R33_LOT (KAISYA_CD, LOT_RENBAN, DEN_BNR_CD, DATA_NO, MEI_SEQ, LOT_IN_YMD) VALUES " &
                             "('0001', 99101, '1', 99101, 1, '20240501'), ('0001', 99102, '1', 99102, 1, '20240502')")
        ' Purchase headers give data numbers 99101 and 99102 the slip numbers 5101 and 5102.
        FK01.gcnnMain.RunSql("INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_NO) VALUES ('0001', 99101, 5101), ('0001', 99102, 5102)")
    End Sub

    Private Sub Cleanup()
        ' Deletes by lot number, so it covers both the seeded TLZ14B and the TLZ14C rows that the
        ' print test adds.
        FK01.gcnnMain.RunSql("DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND LOT_NO IN ('TLZ14B', 'TLZ14C')")
        ' Serial 99103 is listed here because the print test inserts it.
        FK01.gcnnMain.RunSql("DELETE FROM R33_LOT WHERE KAISYA_CD = '0001' AND LOT_RENBAN IN (99101, 99102, 99103)")
        FK01.gcnnMain.RunSql("DELETE FROM D31_SIR_HD WHERE KAISYA_CD = '0001' AND DATA_NO IN (99101, 99102, 99103)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    <Fact>
    Public Sub SeekLotRenban_lists_the_serials_of_a_lot_newest_first()
        Dim lst As New List(Of LotQueries.LotInfo)
        Dim msg As String = ""
        ' A result of 0 means success. msg holds the error text, and the assertion shows it if the
        ' call fails.
        Assert.True(LotQueries.SeekLotRenban("TLZ14B", lst, msg) = 0, msg)
        Assert.Equal(2, lst.Count)
        ' Serial 99102 is dated May 2 and comes before 99101, dated May 1, so the list is ordered
        ' newest first.
        Assert.Equal(99102, CInt(lst(0).LOT_RENBAN))
        Assert.Equal(99101, CInt(lst(1).LOT_RENBAN))
    End Sub

    <Fact>
    Public Sub Print_writes_the_ledger_of_the_lot()
        'LOT TLZ14C(連番 1 つ): 5 本仕入れて 2 本出庫
        FK01.gcnnMain.RunSql("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, LOT_RENBAN, LOT_NO, DEN_YMD, INOUT_YMD, DEN_BNR_CD, DATA_NO, MEI_SEQ, DENKU_CD, SUR) VALUES " &
                             "('0001', 'L1', 'LZ14HIN', 99103, 'TLZ14C', '20240503', '20240503', '1', 99103, 1, '110', 5), " &
                             "('0001', 'L1', 'LZ14HIN', 99103, 'TLZ14C', '20240510', '20240510', '7', 99104, 1, '710', -2)")
        FK01.gcnnMain.RunSql("INSERT INTO R33_LOT (KAISYA_CD, LOT_RENBAN, DEN_BNR_CD, DATA_NO, MEI_SEQ, LOT_IN_YMD) VALUES ('0001', 99103, '1', 99103, 1, '20240503')")
        FK01.gcnnMain.RunSql("INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_NO) VALUES ('0001', 99103, 5103)")
        ' The old report file is deleted first, so the cell read further down can only see the
        ' file this print writes.
        Dim fileNm As String = IO.Path.Combine(IO.Path.GetTempPath(), "VBReport", "LOT台帳.xlsx")
        If IO.File.Exists(fileNm) Then IO.File.Delete(fileNm)
        ' Disposing the timer, the layout and the form together stops the message-box closer once
        ' the form is gone.
        Using closer As Timer = ReportOutput.CloseMessageBoxes(), layout As New ProgramLayout("LZ14", "LOT台帳"), frm As New LotLedgerForm
            frm.Show()
            'LOTNo を入れて次の項目へ(Validating が連番と見出しを引く)
            frm.txtLotNo.Focus()
            frm.txtLotNo.Text = "TLZ14C"
            ' Setting Modified and then moving focus to btnSearch makes the lot text box validate.
            ' That validation fills lblLotRenban, and the next line checks it found the single
            ' serial 99103.
            frm.txtLotNo.Modified = True
            frm.btnSearch.Focus()
            Assert.Equal("99103", frm.lblLotRenban.Text.Trim)
            frm.btnSearch.PerformClick()
            ' With preview off, F10 sends the ledger straight to the printer.
            frm.chkPreview.Checked = False
            ' The job count is taken before F10, so WaitPrintJob can wait for a job beyond it.
            Dim jobs As Integer = ReportOutput.PrintJobCount()
            frm.btnF10.PerformClick()
            Assert.True(ReportOutput.WaitPrintJob(jobs))
            Dim cells As List(Of String) = ReportOutput.CellTexts(fileNm)
            ' The ledger heading joins the lot number and its serial in parentheses.
            Assert.Contains("TLZ14C(99103)", cells)
            ' Movement dates are printed as yyyy/MM/dd, for example 20240503 becomes 2024/05/03.
            Assert.Contains("2024/05/03", cells)
            Assert.Contains("2024/05/10", cells)
            Assert.Contains("-2", cells)     '出庫した員数
        End Using
    End Sub

End Class
