Imports Xunit

''' <summary>
''' F33 LOT情報変更: LOT検索、変更と変更履歴(MDL_F33_001、画面と同じ呼び方)
''' </summary>
Public Class F33Tests
    Implements IDisposable

    ''' <summary>
    ''' With TF33B01 held in two warehouses, a search on TF33 matches three stock rows, while TF33A
    ''' matches only one.
    ''' </summary>
    Public Sub New()
        ProgramRunner.InitFK01()
        Cleanup()
        FK01.gcnnMain.RunSql("INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_RM, SUNPOU_1_TANI, SUNPOU_2_TANI) VALUES ('0001', 'TF33HIN', N'テスト鋼板', 't', 'mm')")
        'TF33A は在庫1行、TF33B は在庫2行(倉庫違い)
        FK01.gcnnMain.RunSql("INSERT INTO R33_LOT (KAISYA_CD, LOT_RENBAN, DEN_BNR_CD, DATA_NO, MEI_SEQ, LOT_NO, LOT_IN_YMD, KIKAKU, BIKOU, MILL_NO, LOT_SUR_GENTANKA, LOT_JUR_GENTANKA) VALUES " &
                             "('0001', 993301, '1', 993301, 1, 'TF33A01', '20980101', N'SS400', N'旧備考', 'M-1', 100, 50), " &
                             "('0001', 993302, '1', 993302, 1, 'TF33B01', '20980102', N'', N'', '', 200, 0)")
        ' The sizes 1.6 and 914, joined with the product units t and mm, give the size text "1.6t
        ' x 914mm" that is checked later.
        FK01.gcnnMain.RunSql("INSERT INTO R31_SOUKO_HIN (KAISYA_CD, SOUKO_CD, HIN_CD, SUNPOU_1, SUNPOU_2, LOT_RENBAN, LOT_NO, INOUT_YMD, DEN_BNR_CD, DATA_NO, DEN_NO, MEI_SEQ) VALUES " &
                             "('0001', 'T331', 'TF33HIN', 1.6, 914, 993301, 'TF33A01', '20980101', '1', 993301, 993301, 1), " &
                             "('0001', 'T331', 'TF33HIN', 2.3, 1219, 993302, 'TF33B01', '20980102', '1', 993302, 993302, 1), " &
                             "('0001', 'T332', 'TF33HIN', 2.3, 1219, 993302, 'TF33B01', '20980103', '1', 993302, 993302, 1)")
    End Sub

    ''' <summary>
    ''' History and stock rows are deleted before the lots they refer to by LOT_RENBAN, and the
    ''' product is deleted last.
    ''' </summary>
    Private Sub Cleanup()
        FK01.gcnnMain.RunSql("DELETE FROM R33_LOT_RIREKI WHERE KAISYA_CD = '0001' AND LOT_RENBAN IN (993301, 993302)")
        FK01.gcnnMain.RunSql("DELETE FROM R31_SOUKO_HIN WHERE KAISYA_CD = '0001' AND LOT_RENBAN IN (993301, 993302)")
        FK01.gcnnMain.RunSql("DELETE FROM R33_LOT WHERE KAISYA_CD = '0001' AND LOT_RENBAN IN (993301, 993302)")
        FK01.gcnnMain.RunSql("DELETE FROM M52_HIN WHERE KAISYA_CD = '0001' AND HIN_CD = 'TF33HIN'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cleanup()
    End Sub

    ''' <summary>
    ''' The search condition is shared module state that persists between tests, so Initialize runs
    ''' before the fields are set. A non-zero code from SeekLotRenban turns the result into Nothing,
    ''' and the reason is left in PO_Msg.
    ''' </summary>
    Private Function Search(ByVal PI_LotNo As String, ByVal PI_SoukoCd As String, ByRef PO_Type As MDL_F33_001.F33_DataType, ByRef PO_Msg As String) As List(Of MDL_F33_001.R33_LotInfo)
        Dim lst As New List(Of MDL_F33_001.R33_LotInfo)
        With MDL_F33_001.m_F33_SearchJoken
            .Initialize()
            .LotNoAimai = PI_LotNo
            .SoukoCd = PI_SoukoCd
            .HinCd = ""
        End With
        Dim rtn As Integer = MDL_F33_001.SeekLotRenban(lst, PO_Type, PO_Msg)
        If rtn <> 0 Then lst = Nothing
        Return lst
    End Function

    <Fact>
    Public Sub One_match_gives_the_full_lot_and_several_give_a_list()
        Dim typ As MDL_F33_001.F33_DataType, msg As String = ""
        ' LotNoAimai matches by prefix here: TF33A finds only TF33A01. This gives OneData with the
        ' lot's own columns and the size text built from the stock row and the product units.
        Dim one As List(Of MDL_F33_001.R33_LotInfo) = Search("TF33A", "", typ, msg)
        Assert.True(one IsNot Nothing, msg)
        Assert.Equal(MDL_F33_001.F33_DataType.OneData, typ)
        Assert.Equal("TF33A01", one(0).LOT_NO)
        Assert.Equal("SS400", one(0).KIKAKU)
        Assert.Equal(100D, one(0).LOT_SUR_GENTANKA)
        Assert.Equal("1.6t x 914mm", one(0).SUNPOU)

        ' The TF33 prefix matches both lots, and the three stock rows give DupData with TF33A01
        ' listed first.
        Dim lst As List(Of MDL_F33_001.R33_LotInfo) = Search("TF33", "", typ, msg)
        Assert.True(lst IsNot Nothing, msg)
        Assert.Equal(MDL_F33_001.F33_DataType.DupData, typ)
        Assert.Equal(3, lst.Count)
        Assert.Equal("TF33A01", lst(0).LOT_NO)
        ' The seeded DEN_BNR_CD '1' is expected to come back with its name, and the product's
        ' HIN_RM is joined in from M52_HIN.
        Assert.Equal("仕入", lst(0).DEN_BNR_NM)
        Assert.Equal("テスト鋼板", lst(0).HIN_RM)

        '倉庫で絞ると TF33B01 の1件だけ
        Dim b As List(Of MDL_F33_001.R33_LotInfo) = Search("TF33", "T332", typ, msg)
        ' Only one stock row of TF33B01 is in warehouse T332, so the filter reduces three matches
        ' to OneData.
        Assert.Equal(MDL_F33_001.F33_DataType.OneData, typ)
        Assert.Equal(993302, b(0).LOT_RENBAN)
    End Sub

    <Fact>
    Public Sub Unknown_lot_number_is_refused()
        Dim typ As MDL_F33_001.F33_DataType, msg As String = ""
        Dim lst As New List(Of MDL_F33_001.R33_LotInfo)
        MDL_F33_001.m_F33_SearchJoken.Initialize()
        MDL_F33_001.m_F33_SearchJoken.LotNoAimai = "TF33ZZ"
        ' A prefix that matches no lot gives return code 15 together with the fixed message.
        Assert.Equal(15, MDL_F33_001.SeekLotRenban(lst, typ, msg))
        Assert.Equal("検索条件に一致するLOTありません", msg)
    End Sub

    <Fact>
    Public Sub Change_updates_the_lot_and_writes_its_history()
        Dim typ As MDL_F33_001.F33_DataType, msg As String = ""
        ' This is the lot before the change. InsertR33_LOT_RIREKI takes it as the before image,
        ' and the _BF columns are later compared with these values.
        Dim old As MDL_F33_001.R33_LotInfo = Search("TF33A", "", typ, msg)(0)
        Dim chg As New MDL_F33_001.R33_LotInfo
        ' LOT_RENBAN selects which lot UpdateR33_LOT changes; the remaining fields hold the new
        ' values.
        chg.LOT_RENBAN = 993301
        chg.LOT_IN_YMD = "20980105"
        chg.LOT_SUR_GENTANKA = 120.5D
        chg.LOT_JUR_GENTANKA = 55
        chg.KIKAKU = "SS400-2"
        chg.BIKOU = "新備考"
        chg.MILL_NO = "M-2"
        '画面(SubF5Syori)と同じく1つのトランザクションで更新と履歴
        FK01.gcnnMain.BeginTrans()
        Assert.True(MDL_F33_001.UpdateR33_LOT(chg, msg) = 0, msg)
        Assert.True(MDL_F33_001.InsertR33_LOT_RIREKI(chg, old, msg) = 0, msg)
        FK01.gcnnMain.Commit()

        Dim now As MDL_F33_001.R33_LotInfo = Search("TF33A", "", typ, msg)(0)
        Assert.Equal("20980105", now.LOT_IN_YMD)
        Assert.Equal(120.5D, now.LOT_SUR_GENTANKA)
        Assert.Equal("新備考", now.BIKOU)
        '他のLOTは変わらない
        Assert.Equal(200D, Search("TF33B", "T332", typ, msg)(0).LOT_SUR_GENTANKA)

        Dim ds As DataSet = Nothing
        ' The one history row holds the new values in the plain columns and the old values in the
        ' _BF columns.
        Assert.True(MDL_F33_001.GetLotRireki(993301, ds, msg) = 0, msg)
        Assert.Equal(1, ds.Tables(0).Rows.Count)
        With ds.Tables(0).Rows(0)
            Assert.Equal("SS400-2", CStr(.Item("KIKAKU")))
            Assert.Equal("SS400", CStr(.Item("KIKAKU_BF")))
            Assert.Equal("20980101", CStr(.Item("LOT_IN_YMD_BF")))
            Assert.Equal(100D, CDec(.Item("LOT_SUR_GENTANKA_BF")))
            ' INPMAN is compared after Trim, so padding in the column does not affect the check.
            Assert.Equal("9999", CStr(.Item("INPMAN")).Trim)
        End With
        '他のLOTには履歴なし
        ds = Nothing
        ' A lot with no history returns 15, the same code as a search with no match.
        Assert.Equal(15, MDL_F33_001.GetLotRireki(993302, ds, msg))
    End Sub

    <Fact>
    Public Sub A_found_lot_shows_its_unit_prices_whole_beside_the_drop_down_buttons()
        Using frm As New FRM_F33_001
            frm.Show()
            frm.txtSearch_LotNo.Text = "TF33A"
            frm.btnSearch.PerformClick()
            ' DoEvents lets the messages queued by the search click run before the layout is
            ' measured.
            Application.DoEvents()
            For Each box As Ctl_GcColorNum In {frm.txtInsuTanka, frm.txtJurTanka}
                '値の欄（クライアント領域）とその右端のドロップダウンボタンは重ならない
                Dim edge As Rectangle = box.Parent.RectangleToScreen(box.Bounds)
                ' The button is searched among the box's own children and its siblings. Exactly
                ' one other visible control must overlap the box, otherwise Single throws.
                Dim btn As Control = box.Controls.Cast(Of Control).Concat(box.Parent.Controls.Cast(Of Control)) _
                    .Single(Function(c) c IsNot box AndAlso c.Visible AndAlso c.Parent.RectangleToScreen(c.Bounds).IntersectsWith(edge))
                ' The value area is the client rectangle in screen coordinates and must not
                ' overlap that button. box.Name identifies which box failed.
                Assert.False(btn.Parent.RectangleToScreen(btn.Bounds).IntersectsWith(box.RectangleToScreen(box.ClientRectangle)), box.Name)
            Next
            ' The seeded prices 100 and 50 must appear as whole numbers, with no decimals.
            Assert.Equal("100", frm.txtInsuTanka.Text)
            Assert.Equal("50", frm.txtJurTanka.Text)
        End Using
    End Sub

End Class
