Imports Xunit

''' <summary>
''' C11 項目スキップ設定: 項目スキップテーブルの読み込みと更新(SkipInfoService、画面と同じ呼び方)。
''' 会社ごとに全行を読むので、他のデータと混ざらない試験用の会社コードで行う。
''' </summary>
Public Class C11Tests
    Implements IDisposable

    ''' <summary>
    ''' GetSkipInfo reads all rows of the current company, so the tests switch FK01.gstrKaiCd to
    ''' this code, which holds only the rows inserted below.
    ''' </summary>
    Private Const C_KAISYA As String = "T911"
    Private ReadOnly m_kaisyaSave As String

    Public Sub New()
        ProgramRunner.InitFK01()
        ' The previous company code is kept and put back in Dispose so later tests run under it
        ' again.
        m_kaisyaSave = FK01.gstrKaiCd
        FK01.gstrKaiCd = C_KAISYA
        Cleanup()
        ' Kind 4 gets three rows ordered by EDABAN as BIKOU, TANKA, KENMEI, with KENMEI unused
        ' (SIYO_KBN 0); kind D gets one row; kind Z should land in no list.
        FK01.gcnnMain.RunSql("INSERT INTO C11_KOUMOKU (KAISYA_CD, DEN_BNR_CD, KOUMOKU, EDABAN, CHECK_FL, HYOUJI_MEI, SIYO_KBN) VALUES " &
                             "('" & C_KAISYA & "', '4', 'TANKA', '2', 0, N'単価', 1), " &
                             "('" & C_KAISYA & "', '4', 'BIKOU', '1', 1, N'備考', 1), " &
                             "('" & C_KAISYA & "', '4', 'KENMEI', '3', 0, N'件名', 0), " &
                             "('" & C_KAISYA & "', 'D', 'LOT_NO', '1', 0, N'LOT№', 1), " &
                             "('" & C_KAISYA & "', 'Z', 'SONOTA', '1', 0, N'その他', 1)")
    End Sub

    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM C11_KOUMOKU WHERE KAISYA_CD = '" & C_KAISYA & "'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
        FK01.gstrKaiCd = m_kaisyaSave
    End Sub

    ''' <summary>
    ''' Rows(0) is read without a check, so this throws if the row is gone.
    ''' </summary>
    Private Function CheckFl(ByVal PI_DenBnr As String, ByVal PI_Koumoku As String) As Integer
        Dim ds As DataSet = Nothing
        FK01.gcnnMain.ExecuteAdapter("SELECT CHECK_FL FROM C11_KOUMOKU WHERE KAISYA_CD = '" & C_KAISYA & "' AND DEN_BNR_CD = '" & PI_DenBnr & "' AND KOUMOKU = '" & PI_Koumoku & "'", ds, "")
        Return CInt(ds.Tables(0).Rows(0)("CHECK_FL"))
    End Function

    ''' <summary>
    ''' FindIndex gives -1 when nothing matches, and PI_List(-1) then throws; the changed element is
    ''' written back because reading it yields a copy when typSkip is a value type.
    ''' </summary>
    Private Sub SetNew(ByVal PI_List As List(Of MDL_C11_Main.typSkip), ByVal PI_Koumoku As String, ByVal PI_Value As String)
        Dim idx As Integer = PI_List.FindIndex(Function(s) s.KOUMOKU = PI_Koumoku)
        Dim s2 As MDL_C11_Main.typSkip = PI_List(idx)
        s2.CHECK_FL_New = PI_Value
        PI_List(idx) = s2
    End Sub

    <Fact>
    Public Sub GetSkipInfo_lists_the_used_items_by_slip_kind_and_KousinSkip_saves_the_changed_ones()
        Dim msg As String = ""
        Assert.True(SkipInfoService.GetSkipInfo(msg) = 0, msg)
        '受注(4)は使用する2行だけ、枝番順。切断(D)は1行。知らない区分(Z)はどこにも入らない
        Assert.Equal(New String() {"BIKOU", "TANKA"}, MDL_C11_Main.JyuSkipList.Select(Function(s) s.KOUMOKU).ToArray())
        ' From the rows above, KENMEI is dropped as unused and the rest follow EDABAN, so BIKOU
        ' comes first with its stored flag 1.
        Assert.Equal("1", MDL_C11_Main.JyuSkipList(0).CHECK_FL)
        Assert.Equal(1, MDL_C11_Main.m_SkipCut.Count)
        Assert.Equal(0, MDL_C11_Main.m_SkipHtu.Count + MDL_C11_Main.m_SkipSir.Count + MDL_C11_Main.m_SkipMac.Count)

        ' The two order flags are swapped, TANKA from 0 to 1 and BIKOU from 1 to 0, while LOT_NO
        ' is left alone and must stay 0.
        SetNew(MDL_C11_Main.JyuSkipList, "TANKA", "1")
        SetNew(MDL_C11_Main.JyuSkipList, "BIKOU", "0")
        Assert.True(SkipInfoService.KousinSkip(msg) = 0, msg)
        Assert.Equal(1, CheckFl("4", "TANKA"))
        Assert.Equal(0, CheckFl("4", "BIKOU"))
        Assert.Equal(0, CheckFl("D", "LOT_NO"))
    End Sub

    <Fact>
    Public Sub KousinSkip_rolls_back_every_change_when_a_row_is_gone()
        Dim msg As String = ""
        Assert.True(SkipInfoService.GetSkipInfo(msg) = 0, msg)
        SetNew(MDL_C11_Main.JyuSkipList, "TANKA", "1")
        SetNew(MDL_C11_Main.m_SkipCut, "LOT_NO", "1")
        '読んだ後に切断の行が消された: 受注の行の更新も取り消される
        FK01.gcnnMain.RunSql("DELETE FROM C11_KOUMOKU WHERE KAISYA_CD = '" & C_KAISYA & "' AND KOUMOKU = 'LOT_NO'")
        Assert.Equal(-255, SkipInfoService.KousinSkip(msg))
        Assert.Equal("項目スキップテーブルの更新に失敗しました", msg)
        ' TANKA still at 0 shows the order-row change was undone along with the failing one.
        Assert.Equal(0, CheckFl("4", "TANKA"))
    End Sub

End Class
