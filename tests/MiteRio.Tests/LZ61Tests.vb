Imports Xunit

''' <summary>
''' LZ61 生産明細表: 既定条件(伝票No別明細表４行形式)での生産データ読み込み(LZ61 の CellDefinitions、画面と同じ呼び方)
''' </summary>
Public Class LZ61Tests
    Implements IDisposable

    ''' <summary>
    ''' Seeds four production slips in 2098 with PRD_STATE 0, 1, 2 and 1. Slip 996151 has two lines
    ''' and each of the others has one.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM) VALUES ('0001', 'TLZ61HIN', N'テスト完成品61')")
        '151 未着手, 152 生産中, 153 完了 は期間内、154 は期間外
        FK01.gcnnMain.RunSql("INSERT INTO D61_PRD_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, KANSEIHIN_CD, PRD_STATE) VALUES " &
                             "('0001', 996151, 996151, '20980201', 'TLZ61HIN', 0), " &
                             "('0001', 996152, 996152, '20980210', 'TLZ61HIN', 1), " &
                             "('0001', 996153, 996153, '20980228', 'TLZ61HIN', 2), " &
                             "('0001', 996154, 996154, '20980301', 'TLZ61HIN', 1)")
        FK01.gcnnMain.RunSql("INSERT INTO D62_PRD_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, HIN_CD) VALUES " &
                             "('0001', 996151, 1, 1, 'TLZ61HIN'), ('0001', 996151, 2, 2, 'TLZ61HIN'), " &
                             "('0001', 996152, 1, 1, 'TLZ61HIN'), ('0001', 996153, 1, 1, 'TLZ61HIN'), " &
                             "('0001', 996154, 1, 1, 'TLZ61HIN')")
    End Sub

    ''' <summary>
    ''' Production bodies are removed before their headers. The warehouse rows added by the material
    ''' test are removed too.
    ''' </summary>
    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM D62_PRD_BD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 996151 AND 996154")
        FK01.gcnnMain.RunSql("DELETE FROM D61_PRD_HD WHERE KAISYA_CD = '0001' AND DATA_NO BETWEEN 996151 AND 996154")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TLZ61HIN'")
        FK01.gcnnMain.RunSql("DELETE FROM M50_SOUKO WHERE KAISYA_CD = '0001' AND SOUKO_CD IN ('T61K', 'T61Z', 'T61N')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>LZ61 の CellDefinitions を呼ぶ(同じ名前のモジュールが LU01 にもあるので名前で引く)。ByRef の引数は PI_Args に返る</summary>
    Private Shared Function Cell(ByVal PI_Name As String, ByVal PI_Args() As Object) As Integer
        ' The type is loaded by its assembly-qualified name and fails loudly if missing. The
        ' static method is invoked with no target, and ByRef results are written back into
        ' PI_Args.
        Return CInt(Type.GetType("MiteRio.CellDefinitions, FkHb_LZ61", True).GetMethod(PI_Name).Invoke(Nothing, PI_Args))
    End Function

    Private Shared Function NewJoken() As Object
        ' The + in the type name selects the nested Joken type, created with its parameterless
        ' constructor.
        Return Activator.CreateInstance(Type.GetType("MiteRio.CellDefinitions+Joken, FkHb_LZ61", True))
    End Function

    ''' <summary>既定条件(伝票No別明細表４行形式)に伝票日付の範囲を入れた条件</summary>
    Private Shared Function DenJoken() As Object
        ' The arguments are the condition, the default report constant and a message. On failure
        ' the assertion shows the message written back into a(2).
        Dim a() As Object = {NewJoken(), MDL_LZ61_Main.C_DEFAULT_JOKEN_DEN_4, ""}
        Assert.True(Cell("SetDefaultJoken", a) = 0, CStr(a(2)))
        ' The condition is read back from a(0), so any ByRef replacement by SetDefaultJoken is
        ' picked up.
        Dim j As Object = a(0)
        ' Properties are set by late binding on Object. The February 2098 range takes in 996151 to
        ' 996153 and leaves out 996154, dated March 1.
        j.JigyouCd = ""
        j.DenYmdFr = "20980201"
        j.DenYmdTo = "20980228"
        Return j
    End Function

    Private Shared Function Rows(ByVal PI_Joken As Object) As DataRow()
        Dim b() As Object = {PI_Joken, New DataSet, ""}
        ' GetData fills the DataSet in b(1), and only its first table is returned.
        Assert.True(Cell("GetData", b) = 0, CStr(b(2)))
        Return CType(b(1), DataSet).Tables(0).Rows.Cast(Of DataRow).ToArray()
    End Function

    Private Function Load(ByVal PI_Mi As Boolean, ByVal PI_Start As Boolean, ByVal PI_Finish As Boolean) As String()
        Dim j As Object = DenJoken()
        ' The three flags map to the states shown as 未着手, 生産中 and 完了 in the expected lists.
        j.PrdState_Mi = PI_Mi
        j.PrdState_Start = PI_Start
        j.PrdState_Finish = PI_Finish
        Dim b() As Object = {j, New DataSet, ""}
        Assert.True(Cell("GetData", b) = 0, CStr(b(2)))
        ' After the read, the first sort key name is checked to be DEN_NO, which is the
        ' slip-number order of the default report.
        j = b(0)
        Dim ds As DataSet = CType(b(1), DataSet)
        Assert.Equal("DEN_NO", j.ColNm_Key(1))
        ' Each row is turned into "DATA_NO-LINE_NO:state name", for example 996151-2:未着手.
        Return ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("DATA_NO")) & "-" & CInt(r("LINE_NO")) & ":" & CStr(r("PRD_STATE_NM"))).ToArray()
    End Function

    <Fact>
    Public Sub Slips_in_the_date_range_are_listed_by_slip_number_with_their_lines()
        Assert.Equal(New String() {"996151-1:未着手", "996151-2:未着手", "996152-1:生産中", "996153-1:完了"},
                     Load(True, True, True))
    End Sub

    <Fact>
    Public Sub The_state_filter_narrows_the_list()
        '既定は生産中と完了だけ
        Assert.Equal(New String() {"996152-1:生産中", "996153-1:完了"}, Load(False, True, True))
        ' Only the not-started flag is set, so only the two lines of slip 996151 remain.
        Assert.Equal(New String() {"996151-1:未着手", "996151-2:未着手"}, Load(True, False, False))
    End Sub

    <Fact>
    Public Sub Without_sort_keys_the_lines_are_listed_by_data_number()
        Dim j As Object = DenJoken()
        j.PrdState_Mi = True
        ' Clears key slots 1 to 3 of the condition's Key array and leaves slot 0. The expected
        ' order is by data number, then line.
        Dim keys() As String = CType(j.Key, String())
        keys(1) = ""
        keys(2) = ""
        keys(3) = ""
        Assert.Equal(New String() {"996151-1", "996151-2", "996152-1", "996153-1"},
                     Rows(j).Select(Function(r) CInt(r("DATA_NO")) & "-" & CInt(r("LINE_NO"))).ToArray())
    End Sub

    <Fact>
    Public Sub Each_line_shows_its_own_material_and_stock_in_warehouse()
        FK01.gcnnMain.RunSql("INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_RM) VALUES " &
                             "('0001', 'T61K', N'構成倉庫'), ('0001', 'T61Z', N'材料倉庫'), ('0001', 'T61N', N'入庫倉庫')")
        ' Only slip 996152 gets warehouse codes, so only its row is read.
        FK01.gcnnMain.RunSql("UPDATE D62_PRD_BD SET K_SOUKO_CD = 'T61K', Z_SOUKO_CD = 'T61Z', N_SOUKO_CD = 'T61N' " &
                             "WHERE KAISYA_CD = '0001' AND DATA_NO = 996152")
        ' Single requires exactly one row for 996152, which has just one line.
        Dim r As DataRow = Rows(DenJoken()).Single(Function(x) CInt(x("DATA_NO")) = 996152)
        Assert.Equal("構成倉庫", CStr(r("K_SOUKO_RM")))
        Assert.Equal("材料倉庫", CStr(r("Z_SOUKO_RM")))
        Assert.Equal("入庫倉庫", CStr(r("N_SOUKO_RM")))
    End Sub

    <Fact>
    Public Sub A_date_range_holding_a_quote_is_read_as_text_and_does_not_break_the_query()
        '日付でない文字(引用符を含む)が入った伝票日付FROM: 文字列として比べ、SQL は壊れない
        Dim j As Object = DenJoken()
        ' The not-started flag is turned on, so all three in-range states are listed.
        j.PrdState_Mi = True
        j.DenYmdFr = "2098'02"
        ' The same four lines come back as with a plain date, so the quote neither drops rows nor
        ' breaks the query.
        Assert.Equal(New String() {"996151-1", "996151-2", "996152-1", "996153-1"},
                     Rows(j).Select(Function(r) CInt(r("DATA_NO")) & "-" & CInt(r("LINE_NO"))).ToArray())
    End Sub

    <Fact>
    Public Sub An_unknown_report_name_is_refused()
        Dim j As Object = NewJoken()
        Dim msg As String = ""
        ' The message sits inside the inline array, so any text written back never reaches msg.
        ' Only the -255 result is checked.
        Assert.Equal(-255, Cell("SetDefaultJoken", {j, "存在しない帳票", msg}))
    End Sub

End Class
