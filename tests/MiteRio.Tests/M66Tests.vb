Imports Xunit

''' <summary>
''' M66 構成品登録: 構成品マスタの登録・更新・削除(CLS_M66_Kousei、プログラムと同じ呼び方)
''' </summary>
Public Class M66Tests
    Implements IDisposable

    ''' <summary>
    ''' A fresh instance per test, on the shared connection.
    ''' </summary>
    Private ReadOnly m_cls As CLS_M66_Kousei

    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        ' TK66A is the finished product and TK66B and TK66C its components. All three must exist
        ' in the item master first.
        For Each cd As String In New String() {"TK66A", "TK66B", "TK66C"}
            FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM) VALUES ('0001', '" & cd & "', N'テスト" & cd & "')")
        Next
        m_cls = New CLS_M66_Kousei(FK01.gcnnMain)
    End Sub

    Private Sub Cleanup()
        ' The LIKE pattern covers every code these tests create. Body rows are removed before
        ' header rows, and items last.
        FK01.gcnnMain.RunSql("DELETE FROM M66_KOUSEI_BD WHERE KAISYA_CD = '0001' AND KANSEIHIN_CD LIKE 'TK66%'")
        FK01.gcnnMain.RunSql("DELETE FROM M66_KOUSEI_HD WHERE KAISYA_CD = '0001' AND KANSEIHIN_CD LIKE 'TK66%'")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD LIKE 'TK66%'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>
    ''' Header TK66A with two body lines, TK66B and TK66C, each with INSU 2. LINE_NO is Count + 1 at
    ''' the time of adding, giving 1 and 2.
    ''' </summary>
    Private Function NewKousei() As CLS_M66_Kousei.gtypKouseiHd
        Dim hd As New CLS_M66_Kousei.gtypKouseiHd
        hd.Initialize()
        hd.KANSEIHIN_CD = "TK66A"
        For Each cd As String In New String() {"TK66B", "TK66C"}
            Dim bd As New CLS_M66_Kousei.gtypKouseiBd
            bd.Initialize()
            bd.KANSEIHIN_CD = "TK66A"
            bd.LINE_NO = hd.bd.Count + 1
            bd.HIN_CD = cd
            bd.INSU = 2
            hd.bd.Add(bd)
        Next
        Return hd
    End Function

    <Fact>
    Public Sub Kousei_is_saved_read_back_and_deleted()
        Dim msg As String = ""
        Dim hd As CLS_M66_Kousei.gtypKouseiHd = NewKousei()
        Assert.Equal(0, m_cls.FncInsert(hd, True, msg))
        Dim rd As New CLS_M66_Kousei.gtypKouseiHd
        Assert.Equal(0, m_cls.GetOneKousei("TK66A", rd, msg))
        Assert.Equal("TK66A", rd.KANSEIHIN_CD.Trim)
        Dim ds As DataSet = Nothing
        ' The body table is read directly with SQL to count the lines actually stored.
        Assert.Equal(Com01Def.Com01Err.Ok, FK01.gcnnMain.ExecuteAdapter("SELECT HIN_CD FROM M66_KOUSEI_BD WHERE KAISYA_CD = '0001' AND KANSEIHIN_CD = 'TK66A'", ds, ""))
        Assert.Equal(2, ds.Tables(0).Rows.Count)
        Assert.Equal(0, m_cls.FncDelete("TK66A", True, msg))
        ' After the delete the same read returns 15 instead of 0.
        Assert.Equal(15, m_cls.GetOneKousei("TK66A", rd, msg))
    End Sub

    <Fact>
    Public Sub A_product_is_read_once_with_its_numbered_lines_even_when_a_component_left_the_item_master()
        Dim msg As String = ""
        Assert.Equal(0, m_cls.FncInsert(NewKousei(), True, msg))
        ' The component is removed from the item master after the product was saved.
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TK66C'")
        '画面(FRM_M66_001)と同じ読み方
        Dim lst As New List(Of CLS_M66_Kousei.gtypKouseiHd)
        Assert.True(m_cls.GetKouseiHin("TK66A", lst, msg) = 0, msg)
        ' One header, not one per line. Both lines are kept in order, and the line whose item is
        ' gone has an empty HIN_NM.
        Assert.Equal(1, lst.Count)
        Assert.Equal(New Integer() {1, 2}, lst(0).bd.Select(Function(bd) bd.LINE_NO).ToArray())
        Assert.Equal("", lst(0).bd(1).HIN_NM)
    End Sub

    <Fact>
    Public Sub A_component_ticked_for_deletion_and_entered_again_passes_the_save_check()
        Using closer As Timer = ReportOutput.CloseMessageBoxes(), layout As New ProgramLayout("M66", "構成品登録"), f As New FRM_M66_001
            f.Show()
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
            f.txtKanseiHinCd.Text = "TK66A"
            ' Sets the finished-product code the form keeps once it is confirmed.
            f.GetType().GetField("m_kanseiHinCd", flags).SetValue(f, "TK66A")
            '1 行目の TK66B を削除に、2 行目に同じ TK66B を入れ直した(3 行目は入力用の空行)
            With f.spdMeisai.ActiveSheet
                ' The sheet is emptied and rebuilt with SpdAddRow, so each row gets the form's own
                ' setup.
                .RowCount = 0
                For i As Integer = 1 To 3
                    Assert.Equal(0, CInt(f.GetType().GetMethod("SpdAddRow", flags).Invoke(f, Nothing)))
                Next
                .Cells(0, FRM_M66_001.enmCol.HinCd).Text = "TK66B"
                .Cells(0, FRM_M66_001.enmCol.DelBtn).Value = True
                .Cells(1, FRM_M66_001.enmCol.HinCd).Text = "TK66B"
            End With
            ' The entry check passes even though TK66B appears twice, because row 0 is ticked for
            ' deletion.
            Assert.Equal(0, CInt(f.GetType().GetMethod("FncErrCheck_Kousin", flags).Invoke(f, Nothing)))
        End Using
    End Sub

    <Fact>
    Public Sub Update_with_a_counter_changed_by_another_terminal_is_refused()
        Dim msg As String = ""
        Dim hd As CLS_M66_Kousei.gtypKouseiHd = NewKousei()
        Assert.Equal(0, m_cls.FncInsert(hd, True, msg))
        Dim rd As New CLS_M66_Kousei.gtypKouseiHd
        ' rd.CNTER holds the counter as read before the other terminal's change.
        m_cls.GetOneKousei("TK66A", rd, msg)
        '他の端末が先に更新した
        FK01.gcnnMain.RunSql("UPDATE M66_KOUSEI_HD SET CNTER = CNTER + 1 WHERE KAISYA_CD = '0001' AND KANSEIHIN_CD = 'TK66A'")
        Dim upd As CLS_M66_Kousei.gtypKouseiHd = NewKousei()
        upd.CNTER = rd.CNTER
        ' upd carries the counter read before the increment, so FncUpdate returns -100 instead of
        ' saving.
        Assert.Equal(-100, m_cls.FncUpdate(upd, True, msg))
    End Sub

End Class
