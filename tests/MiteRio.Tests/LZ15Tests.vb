Imports Xunit

''' <summary>
''' LZ15 トレーサビリティ: LOTの前方追跡(仕入→売上)、後方追跡(売上→仕入)、LOT番号からのLOT情報検索
''' (FRM_LZ15_001 の GetTraceF / GetTraceB / txtLotNo_Validated と同じく MDL_LZ15_Main.m_Joken に条件を入れて MDL_LZ15_001 を呼ぶ)
''' </summary>
Public Class LZ15Tests
    Implements IDisposable

    ''' <summary>
    ''' Unlike the plain RunSql calls in Cleanup, Seed fails the test at once, with the connection's
    ''' error message, when a statement does not return Com01Err.Ok.
    ''' </summary>
    Private Shared Sub Seed(ByVal PI_Sql As String)
        Assert.True(FK01.gcnnMain.RunSql(PI_Sql) = Com01Def.Com01Err.Ok, FK01.gcnnMain.ErrorMessage)
    End Sub

    ''' <summary>
    ''' Seeds the masters, then purchase slip 99151 and sale slip 99152. The purchase has two lines
    ''' that create lots 991501 (TLZ15A, 10 units) and 991502 (TLZ15B, 5 units). The sale sells 4
    ''' units of lot 991501 to customer TLZ15T.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        Seed("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_RM) VALUES ('0001', 'TLZ15HIN', N'テスト品', N'テスト品')")
        Seed("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_NM, SOUKO_RM) VALUES ('0001', 'Z15', N'テスト倉庫', N'テスト倉庫')")
        Seed("INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_RM) VALUES ('0001', 'TLZ15S', N'テスト仕入')")
        Seed("INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_RM) VALUES ('0001', 'TLZ15T', N'テスト得意')")
        ' Slip category Z51 adds to stock (ZAIK_FUGO 1) and is used by the purchase. Z52 subtracts
        ' (ZAIK_FUGO -1) and is used by the sale.
        Seed("INSERT INTO C06_DENKU (KAISYA_CD, DENKU_CD, DENKU_RM, ZAIK_FUGO) VALUES ('0001', 'Z51', N'テスト仕入', 1), ('0001', 'Z52', N'テスト売上', -1)")
        Seed("INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, HAIT_YMD, SIRSK_CD) VALUES ('0001', 99151, 99151, '20260115', '20260115', 'TLZ15S')")
        Seed("INSERT INTO D32_SIR_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, SOUKO_CD, HIN_CD, DENKU_CD, INSU, JUR, TANKA, LOT_RENBAN) VALUES " &
             "('0001', 99151, 1, 1, 'Z15', 'TLZ15HIN', 'Z51', 10, 10, 100, 991501), ('0001', 99151, 2, 2, 'Z15', 'TLZ15HIN', 'Z51', 5, 5, 120, 991502)")
        Seed("INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, HAIT_YMD, TOKSK_CD) VALUES ('0001', 99152, 99152, '20260120', '20260120', 'TLZ15T')")
        ' The sale line takes its units from lot 991501, which is what links the backward trace to
        ' this customer.
        Seed("INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, SOUKO_CD, HIN_CD, DENKU_CD, INSU, JUR, TANKA, LOT_RENBAN) VALUES " &
             "('0001', 99152, 1, 1, 'Z15', 'TLZ15HIN', 'Z52', 4, 4, 150, 991501)")
        ' The movements mirror the slips. They are +10 and +5 with DEN_BNR_CD 1 for the purchase,
        ' and -4 with DEN_BNR_CD 5 for the sale.
        Seed("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, LOT_RENBAN, LOT_NO, DEN_YMD, INOUT_YMD, DEN_BNR_CD, DATA_NO, DEN_NO, MEI_SEQ, DENKU_CD, SUR, JUR) VALUES " &
             "('0001', 'Z15', 'TLZ15HIN', 991501, 'TLZ15A', '20260115', '20260115', '1', 99151, 99151, 1, 'Z51', 10, 10), " &
             "('0001', 'Z15', 'TLZ15HIN', 991502, 'TLZ15B', '20260115', '20260115', '1', 99151, 99151, 2, 'Z51', 5, 5), " &
             "('0001', 'Z15', 'TLZ15HIN', 991501, 'TLZ15A', '20260120', '20260120', '5', 99152, 99152, 1, 'Z52', -4, -4)")
        ' Lot 991501 has an empty source. The tree test expects GetOrgLot to resolve lot 991502's
        ' ORG_LOT_RENBAN to serial 991501.
        Seed("INSERT INTO R33_LOT (KAISYA_CD, LOT_RENBAN, DEN_BNR_CD, DATA_NO, MEI_SEQ, LOT_NO, LOT_IN_YMD, MILL_NO, ORG_LOT_RENBAN) VALUES " &
             "('0001', 991501, '1', 99151, 1, 'TLZ15A', '20260115', 'M-A', ''), ('0001', 991502, '1', 99151, 2, 'TLZ15B', '20260115', 'M-B', 'S991501E')")
        ' The LZ15 queries report their progress through the shared m_frmSyori. It is created here
        ' without an owner and disposed in Dispose.
        MDL_LZ15_Main.m_frmSyori = New FRM_COM09_001(Nothing, True, New String() {"データ取得中", "データ表示中"})
    End Sub

    ''' <summary>
    ''' Lot and movement rows are removed first, then slip bodies before their headers, then the
    ''' masters.
    ''' </summary>
    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM R33_LOT WHERE KAISYA_CD = '0001' AND LOT_RENBAN IN (991501, 991502)")
        FK01.gcnnMain.RunSql("DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND LOT_RENBAN IN (991501, 991502)")
        FK01.gcnnMain.RunSql("DELETE FROM D32_SIR_BD WHERE KAISYA_CD = '0001' AND DATA_NO = 99151")
        FK01.gcnnMain.RunSql("DELETE FROM D31_SIR_HD WHERE KAISYA_CD = '0001' AND DATA_NO = 99151")
        FK01.gcnnMain.RunSql("DELETE FROM D12_URI_BD WHERE KAISYA_CD = '0001' AND DATA_NO = 99152")
        FK01.gcnnMain.RunSql("DELETE FROM D11_URI_HD WHERE KAISYA_CD = '0001' AND DATA_NO = 99152")
        FK01.gcnnMain.RunSql("DELETE FROM C06_DENKU WHERE KAISYA_CD = '0001' AND DENKU_CD IN ('Z51', 'Z52')")
        FK01.gcnnMain.RunSql("DELETE FROM M32_TOKSK WHERE KAISYA_CD = '0001' AND TOKSK_CD = 'TLZ15T'")
        FK01.gcnnMain.RunSql("DELETE FROM M42_SIRSK WHERE KAISYA_CD = '0001' AND SIRSK_CD = 'TLZ15S'")
        FK01.gcnnMain.RunSql("DELETE FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD = 'Z15'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TLZ15HIN'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposes the shared progress form and clears the reference, so no later test finds a
        ' disposed form.
        If MDL_LZ15_Main.m_frmSyori IsNot Nothing Then MDL_LZ15_Main.m_frmSyori.Dispose()
        MDL_LZ15_Main.m_frmSyori = Nothing
        Cleanup()
    End Sub

    ''' <summary>FRM_LZ15_001.FncSetJoken と同じ条件(品名・倉庫・LotNo・取引先、伝票は全て)</summary>
    Private Shared Sub SetJoken(ByVal PI_Tuiseki As MDL_LZ15_Main.enmTuiseki, ByVal PI_TorihikiCd As String, ByVal PI_LotNo As String)
        ' Initialize clears what an earlier test left in the shared condition. After that, only
        ' product, warehouse, lot number and trading partner are set, and slips are left
        ' unrestricted.
        MDL_LZ15_Main.m_Joken.Initialize()
        MDL_LZ15_Main.m_Joken.Tuiseki = PI_Tuiseki
        MDL_LZ15_Main.m_Joken.HinCd = "TLZ15HIN"
        MDL_LZ15_Main.m_Joken.SoukoCd = "Z15"
        MDL_LZ15_Main.m_Joken.LotNo = PI_LotNo
        MDL_LZ15_Main.m_Joken.TorihikiCd = PI_TorihikiCd
    End Sub

    <Fact>
    Public Sub Trace_forward_lists_the_movements_of_lots_bought_from_the_supplier()
        ' The lot number TLZ15 is only part of both seeded lot numbers, and both lots come back,
        ' so the forward search matches partial lot numbers.
        SetJoken(MDL_LZ15_Main.enmTuiseki.Trace_F, "TLZ15S", "TLZ15")
        Dim ds As New DataSet, msg As String = ""
        Assert.True(MDL_LZ15_001.FncGetSqlTraceF(ds, msg) = 0, msg)
        Dim t As DataTable = ds.Tables(0)
        ' The result has one row per purchase line, ordered TLZ15A then TLZ15B. NM is the
        ' supplier's name and MILL_NO comes from R33_LOT.
        Assert.Equal(2, t.Rows.Count)
        Assert.Equal("TLZ15A", CStr(t.Rows(0)("LOT_NO")).Trim)
        Assert.Equal("仕入", CStr(t.Rows(0)("DEN_BNR_NM")))
        Assert.Equal("テスト仕入", CStr(t.Rows(0)("NM")))
        Assert.Equal("M-A", CStr(t.Rows(0)("MILL_NO")))
        Assert.Equal("TLZ15B", CStr(t.Rows(1)("LOT_NO")).Trim)
    End Sub

    <Fact>
    Public Sub Trace_back_lists_the_lots_sold_to_the_customer()
        ' No lot number is given, so only product, warehouse and customer narrow the backward
        ' trace.
        SetJoken(MDL_LZ15_Main.enmTuiseki.Trace_B, "TLZ15T", "")
        Dim ds As New DataSet, msg As String = ""
        Assert.True(MDL_LZ15_001.FncGetSqlTraceB(0, ds, msg) = 0, msg)
        Dim t As DataTable = ds.Tables(0)
        ' Only lot 991501 was sold to TLZ15T, so the trace yields a single sale row.
        Assert.Equal(1, t.Rows.Count)
        Assert.Equal(991501, CInt(t.Rows(0)("LOT_RENBAN")))
        Assert.Equal("売上", CStr(t.Rows(0)("DEN_BNR_NM")))
        Assert.Equal("テスト得意", CStr(t.Rows(0)("NM")))
    End Sub

    <Fact>
    Public Sub Lot_number_finds_its_lot_info()
        Dim lst As New List(Of MDL_LZ15_Main.LotInfo), msg As String = ""
        ' The LZ15 SeekLotRenban fills MDL_LZ15_Main.LotInfo, which carries the slip category name
        ' and the mill number as well as the serial.
        Assert.True(MDL_LZ15_001.SeekLotRenban("TLZ15B", lst, msg) = 0, msg)
        Assert.Equal(1, lst.Count)
        Assert.Equal(991502, lst(0).LOT_RENBAN)
        Assert.Equal("仕入", lst(0).DEN_BNR_NM)
        Assert.Equal("M-B", lst(0).MILL_NO)
    End Sub

    <Fact>
    Public Sub An_unknown_lot_number_gives_no_data()
        Dim lst As New List(Of MDL_LZ15_Main.LotInfo), msg As String = ""
        ' A lot number with no rows returns 15, not 0, and leaves the list empty.
        Assert.Equal(15, MDL_LZ15_001.SeekLotRenban("TLZ15X", lst, msg))
        Assert.Empty(lst)
    End Sub

    <Fact>
    Public Sub Trace_forward_of_a_lot_lists_its_movements_to_the_last_sale()
        Dim dt As DataTable = Nothing, msg As String = ""
        ' FncGetSqlTraceFE follows one serial forward and returns a DataTable directly instead of
        ' a DataSet. For 991501 only sale slip 99152 is returned.
        Assert.True(MDL_LZ15_001.FncGetSqlTraceFE(991501, dt, msg) = 0, msg)
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal(99152, CInt(dt.Rows(0)("DATA_NO")))
        Assert.Equal("TLZ15T", CStr(dt.Rows(0)("TOKSK_CD")))
        ' The call also sets m_Joken.Tuiseki to Trace_FE, so it changes the shared condition.
        Assert.Equal(MDL_LZ15_Main.enmTuiseki.Trace_FE, MDL_LZ15_Main.m_Joken.Tuiseki)
    End Sub

    <Fact>
    Public Sub Tree_of_a_lot_reads_its_movements_and_its_source_lot()
        Dim ds As New DataSet, msg As String = ""
        ' The tree read is only checked for returning at least one row. The source-lot lookup is
        ' checked separately below.
        Assert.True(MDL_LZ15_001.FncGetSqlTraceTree(991501, ds, msg) = 0, msg)
        Assert.True(ds.Tables(0).Rows.Count >= 1)
        Dim orgNo As New List(Of String), orgRenban As New List(Of Integer)
        ' GetOrgLot fills two parallel lists, lot numbers and serials, with the lots that the
        ' given serial came from.
        Assert.True(MDL_LZ15_001.GetOrgLot(991502, orgNo, orgRenban, msg) = 0, msg)
        Assert.Equal(New Integer() {991501}, orgRenban.ToArray)
        Assert.Equal("TLZ15A", orgNo(0).Trim)
    End Sub

    <Fact>
    Public Sub Tree_text_of_a_product_printed_by_its_spec_gives_the_fourth_dimension_its_unit()
        '寸法印字フラグ 1 の品: 規格(品名2)と寸法4を単位付きで
        Seed("UPDATE M52_HIN SET SUNPOU_INJI_FL = 1, HIN_NM2 = N'SUS304', SUNPOU_4_TANI = 'mm' WHERE KAISYA_CD = '0001' AND HIN_CD = 'TLZ15HIN'")
        ' Sets dimension 4 to 100 on every movement row of the product, so whichever row comes
        ' first in the tree carries it.
        Seed("UPDATE R31_SOUKO_HIN SET SUNPOU_4 = 100 WHERE KAISYA_CD = '0001' AND HIN_CD = 'TLZ15HIN'")
        Dim ds As New DataSet, msg As String = ""
        Assert.True(MDL_LZ15_001.FncGetSqlTraceTree(991501, ds, msg) = 0, msg)
        Using frm As New FRM_LZ15_001
            ' MakeSunpouMoji is a private instance method of the form, so it is reached by
            ' reflection. It takes a single DataRow from the tree table.
            Dim mi As Reflection.MethodInfo = GetType(FRM_LZ15_001).GetMethod("MakeSunpouMoji", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' The expected text joins the spec SUS304, " x ", the dimension 100 and the unit mm.
            Assert.Equal("SUS304 x 100mm", CStr(mi.Invoke(frm, New Object() {ds.Tables(0).Rows(0)})))
        End Using
    End Sub
End Class
