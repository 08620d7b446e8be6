Imports Xunit

''' <summary>
''' LZ13 在庫照会: ワークを作ってLOT順に読む(MDL_LZ13_001.FncMakeWk → GetDataLotNo、画面と同じ m_Joken の渡し方)
''' </summary>
Public Class LZ13Tests
    Implements IDisposable

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        ' The item is lot-managed (LOT_FL 1) with SUNPOU_4 1000 and blank classes, and it is
        ' stocked in warehouse TZ13.
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, ZAIKO_YOUHI, LOT_FL, SUNPOU_4, HIN_KBN1, HIN_KBN2, HIN_KBN3, HIN_KBN4, HIN_KBN5) VALUES " &
                             "('0001', 'TLZ13HIN', N'テストLOT品', 1, 1, 1000, '', '', '', '', '')")
        FK01.gcnnMain.RunSql("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_NM, SOUKO_RM, JIGYOU_CD) VALUES ('0001', 'TZ13', N'テスト倉庫', N'テスト倉庫', '')")
        'LOT TLZ13A は入って全部出た(0)、TLZ13B は 3 残る、TLZ13C は期間後の入荷
        FK01.gcnnMain.RunSql("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, LOT_RENBAN, LOT_NO, DEN_YMD, INOUT_YMD, DEN_BNR_CD, DATA_NO, MEI_SEQ, DENKU_CD, SUR, JUR) VALUES " &
                             "('0001', 'TZ13', 'TLZ13HIN', 991301, 'TLZ13A', '20980105', '20980105', '1', 991301, 1, '110', 5, 50), " &
                             "('0001', 'TZ13', 'TLZ13HIN', 991301, 'TLZ13A', '20980110', '20980110', '1', 991302, 1, '110', -5, -50), " &
                             "('0001', 'TZ13', 'TLZ13HIN', 991302, 'TLZ13B', '20980106', '20980106', '1', 991303, 1, '110', 3, 30), " &
                             "('0001', 'TZ13', 'TLZ13HIN', 991303, 'TLZ13C', '20980205', '20980205', '1', 991304, 1, '110', 7, 70)")
        ' There is one R33_LOT row for each lot serial, pointing at that lot's first receipt slip
        ' and its date.
        FK01.gcnnMain.RunSql("INSERT INTO R33_LOT (KAISYA_CD, LOT_RENBAN, DEN_BNR_CD, DATA_NO, MEI_SEQ, LOT_IN_YMD, BIKOU) VALUES " &
                             "('0001', 991301, '1', 991301, 1, '20980105', ''), ('0001', 991302, '1', 991303, 1, '20980106', ''), " &
                             "('0001', 991303, '1', 991304, 1, '20980205', '')")
    End Sub

    ''' <summary>
    ''' Also removes items TLZ13N and TLZ13T, which the print test adds, and this terminal's rows in
    ''' the work table WLZ13_ZAIKO that FncMakeWk fills.
    ''' </summary>
    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TLZ13HIN', 'TLZ13N', 'TLZ13T')")
        FK01.gcnnMain.RunSql("DELETE FROM R33_LOT WHERE KAISYA_CD = '0001' AND LOT_RENBAN BETWEEN 991301 AND 991303")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD IN ('TLZ13HIN', 'TLZ13N', 'TLZ13T')")
        FK01.gcnnMain.RunSql("DELETE FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'TZ13'")
        FK01.gcnnMain.RunSql("DELETE FROM WLZ13_ZAIKO WHERE KAISYA_CD = '0001' AND TANID = '" & FK01.gstrTanmatu & "'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    Private Function LotNos(ByVal PI_Jogai As Boolean) As String()
        ' The shared m_Joken is reset, then set to the lot-order list of TLZ13HIN in TZ13 as of
        ' 2098/01/31. Jogai_All0 decides whether lots with a zero balance are dropped.
        MDL_LZ13_Main.m_Joken.Initialize()
        MDL_LZ13_Main.m_Joken.Tyohyo = MDL_LZ13_001.TyohyoSyu.LotNoJun
        MDL_LZ13_Main.m_Joken.LotFl = "1"
        MDL_LZ13_Main.m_Joken.Kikan = "20980131"
        MDL_LZ13_Main.m_Joken.HinCdFr = "TLZ13HIN"
        MDL_LZ13_Main.m_Joken.HinCdTo = "TLZ13HIN"
        MDL_LZ13_Main.m_Joken.SoukoCd = "TZ13"
        MDL_LZ13_Main.m_Joken.Jogai_All0 = PI_Jogai
        Dim msg As String = ""
        ' FncMakeWk must build the work table before GetDataLotNo reads it. The connection's error
        ' text is appended so that a failed build reports the SQL error.
        Assert.True(MDL_LZ13_001.FncMakeWk(msg) = 0, msg & FK01.gcnnMain.ErrorMessage)
        Dim ds As New DataSet
        Assert.True(MDL_LZ13_001.GetDataLotNo(ds, msg) = 0, msg)
        Assert.Equal(1, ds.Tables.Count)
        ' Detail rows are GROUP_CD 0, and the GROUP_CD 2 row must carry their SUR sum: 0 + 3 = 3
        ' with lots A and B, and 3 again when A is dropped.
        Dim rows = ds.Tables(0).Rows.Cast(Of DataRow).Where(Function(r) CInt(r("GROUP_CD")) = 0).ToArray()
        '倉庫計と合計も付く
        Assert.Equal(rows.Sum(Function(r) CDec(r("SUR"))),
                     CDec(ds.Tables(0).Rows.Cast(Of DataRow).First(Function(r) CInt(r("GROUP_CD")) = 2)("SUR")))
        Return rows.Select(Function(r) CStr(r("LOT_NO")).Trim).ToArray()
    End Function

    <Fact>
    Public Sub Lots_up_to_the_date_are_listed_in_lot_order()
        ' Lot C's receipt on 02/05 is after the date, so it is absent. A stays, with balance 5 - 5
        ' = 0, when zeros aren't excluded.
        Assert.Equal(New String() {"TLZ13A", "TLZ13B"}, LotNos(False))
    End Sub

    <Fact>
    Public Sub Jogai_All0_drops_the_lot_with_nothing_left()
        ' Excluding zero balances drops A (5 - 5) and keeps B's 3.
        Assert.Equal(New String() {"TLZ13B"}, LotNos(True))
    End Sub

    <Fact>
    Public Sub Search_print_and_Excel_list_items_with_and_without_a_standard_length()
        '長さ指定なしの品(定尺長さ 0)と、定尺 4000 の品の定尺 2 本・端材 3 本
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, ZAIKO_YOUHI, LOT_FL, SUNPOU_4) VALUES " &
                             "('0001', 'TLZ13N', N'長さ指定なし品', 1, 0, 0), ('0001', 'TLZ13T', N'定尺品', 1, 0, 4000)")
        ' TLZ13N has 4 with no length. TLZ13T has 2 at the standard 4000 and 3 at 2500, so the
        ' warehouse and grand totals are 4 + 2 + 3 = 9.
        FK01.gcnnMain.RunSql("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, SUNPOU_4, DEN_YMD, INOUT_YMD, DEN_BNR_CD, DATA_NO, MEI_SEQ, DENKU_CD, SUR, JUR) VALUES " &
                             "('0001', 'TZ13', 'TLZ13N', 0, '20980105', '20980105', '1', 991311, 1, '110', 4, 40), " &
                             "('0001', 'TZ13', 'TLZ13T', 4000, '20980106', '20980106', '1', 991312, 1, '110', 2, 20), " &
                             "('0001', 'TZ13', 'TLZ13T', 2500, '20980107', '20980107', '1', 991313, 1, '110', 3, 30)")
        Dim fileNm As String = IO.Path.Combine(IO.Path.GetTempPath(), "VBReport", "在庫照会.xlsx")
        If IO.File.Exists(fileNm) Then IO.File.Delete(fileNm)
        Using closer As Timer = ReportOutput.CloseMessageBoxes(), layout As New ProgramLayout("LZ13", "在庫照会"), frm As New FRM_LZ13_001
            frm.Show()
            frm.txtKikan.Text = "20980131"
            frm.txtHinCdFr.Text = "TLZ13N"
            frm.txtHinCdTo.Text = "TLZ13T"
            frm.btnSearch.PerformClick()
            ' Column 0 holds the item code on detail rows and blank cells are skipped. That leaves
            ' TLZ13N once and TLZ13T twice, once for each length.
            Dim sh = frm.spdMain.ActiveSheet
            Assert.Equal(New String() {"TLZ13N", "TLZ13T", "TLZ13T"},
                         Enumerable.Range(0, sh.RowCount).Select(Function(r) CStr(sh.Cells(r, 0).Value)).Where(Function(c) c <> "").ToArray())
            frm.chkPreview.Checked = False
            ' The print job count is taken before F10 so WaitPrintJob can wait for the new job.
            Dim jobs As Integer = ReportOutput.PrintJobCount()
            frm.btnF10.PerformClick()
            Assert.True(ReportOutput.WaitPrintJob(jobs))
            Dim cells As List(Of String) = ReportOutput.CellTexts(fileNm)
            Assert.Contains("指定なし", cells)
            Assert.Contains("定尺", cells)
            Assert.Contains("端材", cells)
            Assert.Equal(4, cells.Where(Function(c) c = "9").Count())      '倉庫計と合計の員数・有効在庫員数
            frm.btnF11.PerformClick()
            ' The Excel export keeps the two TLZ13T rows apart, one for the standard length and
            ' one for the 2500 piece.
            Dim xls As List(Of String) = ReportOutput.CellTexts(ReportOutput.NewestXlsx(FK01.gstrMyTmpDirNm, "在庫照会"))
            Assert.Contains("TLZ13N", xls)
            Assert.Equal(2, xls.Where(Function(c) c = "TLZ13T").Count())
        End Using
    End Sub

End Class
