' Sets up the spdMaster grid of FRM_M52_001: single-cell selection, a set of named cell styles,
' and a fixed 145-column layout with header labels, widths, header spans and hidden columns. It
' also stores the key column indexes in the m_ fields. Several labels and visibilities depend on
' FK01 settings (lot use, payable option, accounting software, the KIKAKU and HIN_BNR captions)
' and on gunyUSE_SUNPOU_3, so those must hold their values before the call. Once the layout is
' set, the columns outside a fixed excluded set are sorted into m_itiranColList or
' m_itiranColHyojiOff by their visibility at that moment. Any visibility change meant to affect
' those lists must therefore come before that loop. The function returns 0 only when every step
' finishes, otherwise -255, and any message collected in pErrMsg is shown in a message box.
Partial Public Class FRM_M52_001
    Inherits MiteRio.FRM_COM01_001

    Private Function SetSpdDefine() As Integer

        Dim pErrMsg As String = ""
        ' The result stays -255 whenever a style helper returns a nonzero code (Exit Try) or an
        ' exception is caught, so callers can treat any nonzero value as a failed or partial
        ' setup.
        SetSpdDefine = -255

        Try
            Me.spdMaster.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always

            SpdComm.SetFocusIndicator(Me.spdMaster)
            SpdComm.ChangeInputmap(Me.spdMaster)
            ' With block options set to None and the selection model below set to Single and Cell,
            ' the user can select only one cell at a time, never a row, column or range.
            Me.spdMaster.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None

            With Me.spdMaster.ActiveSheet
                ' R1C1 makes cell references on this sheet use row and column numbers instead of
                ' letters.
                .ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1

                Dim OpSelect As FarPoint.Win.Spread.Model.ISheetSelectionModel = .Models.Selection
                OpSelect.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                OpSelect.SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
                .OperationMode = FarPoint.Win.Spread.OperationMode.Normal

            End With


            ' Each style helper returns 0 on success. On any other value, Exit Try skips all
            ' remaining setup, so no columns are defined and the Finally block shows pErrMsg if it
            ' is not empty.
            If SpdComm.AddNamedStyle_CheckBox(Me.spdMaster, MiteRio.FRM_M52_001.C_STYLENAME_DELCHK, pErrMsg, False, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If

            ' The two text styles differ only in horizontal alignment, left here and right for
            ' C_STYLENAME_TEXT_RIGHT.
            If SpdComm.AddNamedStyle_Text(Me.spdMaster, MiteRio.FRM_M52_001.C_STYLENAME_TEXT, pErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If

            If SpdComm.AddNamedStyle_Text(Me.spdMaster, MiteRio.FRM_M52_001.C_STYLENAME_TEXT_RIGHT, pErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If

            If SpdComm.AddNamedStyle_DateTime(Me.spdMaster, MiteRio.FRM_M52_001.C_STYLENAME_YMD, pErrMsg, FarPoint.Win.Spread.CellType.DateTimeFormat.ShortDate, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If

            ' In the Currency styles, the third argument agrees with the digits after the point in
            ' the maximum: 0 with 999999999 here, 2 with 999999.99 for SUNPOU, 6 with 9999.999999
            ' for HIJYU, and 3 with 9.999 for METUKE. The minimum is 0 in every one.
            If SpdComm.AddNamedStyle_Currency(Me.spdMaster, MiteRio.FRM_M52_001.C_STYLENAME_INTEGER, 0, 0, 999999999, True, pErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
                Exit Try
            End If
            ' SUR, JUR and TANKA take their decimal count from FK01 values read at this call, so
            ' the styles reflect those settings as they are when SetSpdDefine runs.
            If SpdComm.AddNamedStyle_Currency(Me.spdMaster, MiteRio.FRM_M52_001.C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, 0, 9999999, True, pErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Currency(Me.spdMaster, MiteRio.FRM_M52_001.C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP, 0, 9999999, True, pErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Currency(Me.spdMaster, MiteRio.FRM_M52_001.C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, 0, 999999999, True, pErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Currency(Me.spdMaster, MiteRio.FRM_M52_001.C_STYLENAME_SUNPOU, 2, 0, 999999.99, True, pErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Currency(Me.spdMaster, MiteRio.FRM_M52_001.C_STYLENAME_HIJYU, 6, 0, 9999.999999, True, pErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Currency(Me.spdMaster, MiteRio.FRM_M52_001.C_STYLENAME_TANIJUR, 6, 0, 999999.999999, True, pErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
                Exit Try
            End If
            If SpdComm.AddNamedStyle_Currency(Me.spdMaster, MiteRio.FRM_M52_001.C_STYLENAME_METUKE, 3, 0, 9.999, True, pErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then
                Exit Try
            End If

            With Me.spdMaster.ActiveSheet

                ' 145 columns give indexes 0 to 144, which the m_ indexes and the loop over
                ' .ColumnCount below rely on. RowCount 0 leaves the grid with no rows.
                .ColumnCount = 145
                .RowCount = 0

                ' Columns 0 to 2 are hidden, and index 0 is later stored as m_chgCol. Column 3
                ' (m_delCol) stays visible and gets no label here.
                .Columns.Item(0).Visible = False
                .Columns.Item(1).Visible = False
                .Columns.Item(2).Visible = False

                ' Label and width statements are not in index order (26 sits between 7 and 8, and
                ' 10 comes after 18). Only the index decides which column is changed.
                .Columns.Item(4).Label = "ｺｰﾄﾞ"
                .Columns.Item(4).Width = 160
                .Columns.Item(5).Label = "品名"
                .Columns.Item(5).Width = 300
                .Columns.Item(6).Label = "型番･規格"
                .Columns.Item(6).Width = 150
                ' The label is built from FK01.gstrKIKAKU_TITLE, so the header shows that value as
                ' it is at this call.
                .Columns.Item(7).Label = FK01.gstrKIKAKU_TITLE & "を帳票寸法欄へ印字する"
                .Columns.Item(7).Width = 150
                .Columns.Item(26).Label = "完成品区分"
                .Columns.Item(26).Width = 80
                .Columns.Item(8).Label = "カナ"
                .Columns.Item(8).Width = 300
                .Columns.Item(9).Label = "略名"
                .Columns.Item(9).Width = 150
                .Columns.Item(11).Label = "寸法１"
                .Columns.Item(11).Width = 80
                .Columns.Item(12).Label = "寸法１単位"
                .Columns.Item(12).Width = 80
                .Columns.Item(13).Label = "寸法２"
                .Columns.Item(13).Width = 80
                .Columns.Item(14).Label = "寸法２単位"
                .Columns.Item(14).Width = 80
                .Columns.Item(15).Label = "寸法３"
                .Columns.Item(15).Width = 80
                .Columns.Item(16).Label = "寸法３単位"
                .Columns.Item(16).Width = 80
                .Columns.Item(17).Label = "長さ"
                .Columns.Item(17).Width = 80
                .Columns.Item(18).Label = "長さ単位"
                .Columns.Item(18).Width = 80
                .Columns.Item(10).Label = "単位"
                .Columns.Item(10).Width = 60
                .Columns.Item(32).Visible = False
                .Columns.Item(33).Label = "事業所"
                .Columns.Item(33).Width = 100

                ' ColumnSpan 2 on header cell (0,19) merges the headers of 19 and 20 into one,
                ' which shows the first label across both. The label set on the covered column is
                ' still stored and is what the item-list loop below reads for it.
                .ColumnHeader.Cells.Get(0, 19).ColumnSpan = 2

                .Columns.Item(19).Label = "鋼種"
                .Columns.Item(19).Width = 140
                .Columns.Item(20).Label = "名称"
                .Columns.Item(20).Width = 140

                .ColumnHeader.Cells.Get(0, 21).ColumnSpan = 2

                .Columns.Item(21).Label = "形状"
                .Columns.Item(21).Width = 55
                .Columns.Item(22).Label = "名称"
                .Columns.Item(22).Width = 100

                .ColumnHeader.Cells.Get(0, 23).ColumnSpan = 2

                .Columns.Item(23).Label = "表面処理"
                .Columns.Item(23).Width = 55
                .Columns.Item(24).Label = "名称"
                .Columns.Item(24).Width = 145

                .Columns.Item(25).Label = "目付"
                .Columns.Item(25).Width = 70

                ' Column 30 is hidden in both branches, so only column 31 depends on
                ' gunyLOT_YOUHI. It is hidden when the value is 0, which later puts it into
                ' m_itiranColHyojiOff instead of m_itiranColList.
                If FK01.gunyLOT_YOUHI = 0 Then
                    .Columns.Item(30).Visible = False
                    .Columns.Item(31).Visible = False
                Else
                    .Columns.Item(30).Visible = False
                    .Columns.Item(31).Label = "LOT区分"
                    .Columns.Item(31).Width = 130
                End If

                .Columns.Item(28).Visible = False

                .Columns.Item(29).Label = "重量丸め区分"
                .Columns.Item(29).Width = 180

                .ColumnHeader.Cells.Get(0, 34).ColumnSpan = 2

                ' Labels of 34 to 45 come from FK01.gstrHIN_BNR1 to 6. For example, with
                ' gstrHIN_BNR1 = "X", the spanned header shows "X" over 34 and 35, while 35 keeps
                ' "X名称" as the name used in the lists.
                .Columns.Item(34).Label = FK01.gstrHIN_BNR1
                .Columns.Item(34).Width = 60
                .Columns.Item(35).Label = FK01.gstrHIN_BNR1 & "名称"
                .Columns.Item(35).Width = 100

                .ColumnHeader.Cells.Get(0, 36).ColumnSpan = 2

                .Columns.Item(36).Label = FK01.gstrHIN_BNR2
                .Columns.Item(36).Width = 60
                .Columns.Item(37).Label = FK01.gstrHIN_BNR2 & "名称"
                .Columns.Item(37).Width = 100

                .ColumnHeader.Cells.Get(0, 38).ColumnSpan = 2

                .Columns.Item(38).Label = FK01.gstrHIN_BNR3
                .Columns.Item(38).Width = 60
                .Columns.Item(39).Label = FK01.gstrHIN_BNR3 & "名称"
                .Columns.Item(39).Width = 100

                .ColumnHeader.Cells.Get(0, 40).ColumnSpan = 2

                .Columns.Item(40).Label = FK01.gstrHIN_BNR4
                .Columns.Item(40).Width = 60
                .Columns.Item(41).Label = FK01.gstrHIN_BNR4 & "名称"
                .Columns.Item(41).Width = 100

                .ColumnHeader.Cells.Get(0, 42).ColumnSpan = 2

                .Columns.Item(42).Label = FK01.gstrHIN_BNR5
                .Columns.Item(42).Width = 60
                .Columns.Item(43).Label = FK01.gstrHIN_BNR5 & "名称"
                .Columns.Item(43).Width = 100

                .ColumnHeader.Cells.Get(0, 44).ColumnSpan = 2

                .Columns.Item(44).Label = FK01.gstrHIN_BNR6
                .Columns.Item(44).Width = 60
                .Columns.Item(45).Label = FK01.gstrHIN_BNR6 & "名称"
                .Columns.Item(45).Width = 100

                ' From here to column 84, a hidden column is mostly paired with a labeled visible
                ' neighbor. The hidden ones get no label here, so their entries in
                ' m_itiranColHyojiOff carry whatever label the sheet already has.
                .Columns.Item(46).Visible = False
                ' vbCrLf puts the header on two lines. The loop later removes it, so the list name
                ' reads "課税区分(売上)".
                .Columns.Item(47).Label = "課税区分" & vbCrLf & "(売上)"
                .Columns.Item(47).Width = 70

                .Columns.Item(48).Visible = False
                .Columns.Item(49).Label = "課税区分" & vbCrLf & "(仕入)"
                .Columns.Item(49).Width = 70

                .Columns.Item(50).Visible = False
                .Columns.Item(51).Label = "商品種別" & vbCrLf & "(発注)"
                .Columns.Item(51).Width = 70

                .Columns.Item(52).Visible = False
                .Columns.Item(53).Label = "商品種別" & vbCrLf & "(仕入)"
                .Columns.Item(53).Width = 70

                .Columns.Item(54).Visible = False
                .Columns.Item(55).Label = "商品種別" & vbCrLf & "(受注)"
                .Columns.Item(55).Width = 70

                .Columns.Item(56).Visible = False
                .Columns.Item(57).Label = "商品種別" & vbCrLf & "(売上)"
                .Columns.Item(57).Width = 70

                .Columns.Item(58).Visible = False
                .Columns.Item(59).Label = "商品種別" & vbCrLf & "(入出庫)"
                .Columns.Item(59).Width = 70

                .Columns.Item(60).Visible = False
                .Columns.Item(61).Label = "商品種別" & vbCrLf & "(生産)"
                .Columns.Item(61).Width = 70

                ' Header cell 62 spans five columns (62 to 66) under one label, each 25 wide.
                ' Columns 63 to 66 get no labels and are skipped by the item-list loop.
                .ColumnHeader.Cells.Get(0, 62).ColumnSpan = 5

                .Columns.Item(62).Label = "商品区分1～5"
                .Columns.Item(62).Width = 25

                .Columns.Item(63).Width = 25
                .Columns.Item(64).Width = 25
                .Columns.Item(65).Width = 25
                .Columns.Item(66).Width = 25

                .Columns.Item(67).Visible = False
                .Columns.Item(68).Label = "在庫単価区分"
                .Columns.Item(68).Width = 95

                .Columns.Item(69).Visible = False
                .Columns.Item(70).Label = "単価区分"
                .Columns.Item(70).Width = 130

                .Columns.Item(71).Visible = False
                .Columns.Item(72).Label = "原価単価区分"
                .Columns.Item(72).Width = 130

                ' Columns 75, 76 and 73 are hidden without labels, and only 74 is shown.
                .Columns.Item(75).Visible = False
                .Columns.Item(76).Visible = False
                .Columns.Item(73).Visible = False
                .Columns.Item(74).Label = "金額端数区分"
                .Columns.Item(74).Width = 95

                .Columns.Item(77).Visible = False
                .Columns.Item(78).Label = "掛率使用要否"
                .Columns.Item(78).Width = 95

                .Columns.Item(79).Visible = False
                .Columns.Item(80).Label = "在庫管理要否"
                .Columns.Item(80).Width = 95

                .Columns.Item(81).Visible = False
                .Columns.Item(82).Label = "棚卸評価法"
                .Columns.Item(82).Width = 130

                .Columns.Item(83).Visible = False
                .Columns.Item(84).Label = "売上原価計算法"
                .Columns.Item(84).Width = 130

                ' Columns 86 and 87 are hidden and then labeled. Their labels never appear in the
                ' header but become their item names in m_itiranColHyojiOff.
                .Columns.Item(85).Visible = False
                .Columns.Item(86).Visible = False
                .Columns.Item(87).Visible = False
                .Columns.Item(86).Label = "予定数量管理要否"
                .Columns.Item(86).Width = 80

                .Columns.Item(87).Label = "償却予定数量"
                .Columns.Item(87).Width = 100

                .ColumnHeader.Cells.Get(0, 88).ColumnSpan = 2

                .Columns.Item(88).Label = "得意先"
                .Columns.Item(88).Width = 125
                .Columns.Item(89).Label = "得意先略名"
                .Columns.Item(89).Width = 160

                .ColumnHeader.Cells.Get(0, 90).ColumnSpan = 2

                .Columns.Item(90).Label = "仕入先"
                .Columns.Item(90).Width = 125
                .Columns.Item(91).Label = "仕入先略名"
                .Columns.Item(91).Width = 160



                ''隠し列にしていたが表示している
                .Columns.Item(27).Label = "単位重量"
                .Columns.Item(27).Width = 110

                .Columns.Item(92).Label = "ﾘｰﾄﾞﾀｲﾑ"
                .Columns.Item(92).Width = 70

                ''諸経費区分は新規列である
                .Columns.Item(93).Label = "諸経費区分"
                .Columns.Item(93).Width = 50

                .Columns.Item(94).Label = "借方科目"
                .Columns.Item(94).Width = 60

                .Columns.Item(95).Label = "借方科目"
                .Columns.Item(95).Width = 60

                .Columns.Item(96).Label = "借方科目"
                .Columns.Item(96).Width = 160

                .Columns.Item(97).Label = "借方補助使用"
                .Columns.Item(97).Width = 60

                .Columns.Item(98).Label = "借方補助"
                .Columns.Item(98).Width = 60

                .Columns.Item(99).Label = "借方補助"
                .Columns.Item(99).Width = 60

                .Columns.Item(100).Label = "借方補助"
                .Columns.Item(100).Width = 160

                ' Columns 93 to 100 are kept only when gunyMIHARAI_OPTION is Ari and the
                ' accounting software is Daijin, Yayoi or Bugyo_i. Otherwise the Else branch hides
                ' the whole range.
                If FK01.gunyMIHARAI_OPTION = FKDef.genmMiharaiOption.Ari AndAlso _
                   (FK01.gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Daijin OrElse _
                    FK01.gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Yayoi OrElse _
                        FK01.gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Bugyo_i) Then

                    ' Only 93 is made visible explicitly. Each case hides two of 94 to 96 and two
                    ' of 98 to 100, so one of 94/95/96, one of 98/99/100, and 97 remain with their
                    ' current visibility.
                    .Columns.Item(93).Visible = True

                    Select Case FK01.gunyKAIKEI_SOFT

                        ' Bugyo_i hides 95, 96, 99 and 100, leaving 94, 97 and 98.
                        Case FKDef.genmKaikeiSoft.Bugyo_i

                            .Columns.Item(96).Visible = False
                            .Columns.Item(100).Visible = False

                            .Columns.Item(95).Visible = False
                            .Columns.Item(99).Visible = False

                        ' Daijin hides 94, 96, 98 and 100, leaving 95, 97 and 99.
                        Case FKDef.genmKaikeiSoft.Daijin

                            .Columns.Item(96).Visible = False
                            .Columns.Item(100).Visible = False

                            .Columns.Item(94).Visible = False
                            .Columns.Item(98).Visible = False


                        ' Yayoi hides 94, 95, 98 and 99, leaving 96, 97 and 100.
                        Case FKDef.genmKaikeiSoft.Yayoi

                            .Columns.Item(94).Visible = False
                            .Columns.Item(98).Visible = False

                            .Columns.Item(95).Visible = False
                            .Columns.Item(99).Visible = False

                    End Select
                Else
                    ' Item(93, 100) addresses the column range 93 through 100, so all eight are
                    ' hidden at once. The loop below then places them in m_itiranColHyojiOff.
                    .Columns.Item(93, 100).Visible = False

                End If


                ' The three-line price headers for 101 to 127 and 133 to 140 lose their line
                ' breaks when copied into the lists. For example, this one becomes "員数標準原価単価(税抜)".
                .Columns.Item(101).Label = "員数" & vbCrLf & "標準原価単価" & vbCrLf & "(税抜)"
                .Columns.Item(101).Width = 100

                .Columns.Item(102).Label = "重量" & vbCrLf & "標準原価単価" & vbCrLf & "(税抜)"
                .Columns.Item(102).Width = 100
                .Columns.Item(103).Label = "員数" & vbCrLf & "標準売上単価" & vbCrLf & "(税抜)"
                .Columns.Item(103).Width = 100

                .Columns.Item(104).Label = "重量" & vbCrLf & "標準売上単価" & vbCrLf & "(税抜)"
                .Columns.Item(104).Width = 100
                .Columns.Item(105).Label = "員数" & vbCrLf & "売上単価１" & vbCrLf & "(税抜)"
                .Columns.Item(105).Width = 100
                .Columns.Item(106).Label = "員数" & vbCrLf & "売上単価２" & vbCrLf & "(税抜)"
                .Columns.Item(106).Width = 100
                .Columns.Item(107).Label = "員数" & vbCrLf & "売上単価３" & vbCrLf & "(税抜)"
                .Columns.Item(107).Width = 100
                .Columns.Item(108).Label = "員数" & vbCrLf & "売上単価４" & vbCrLf & "(税抜)"
                .Columns.Item(108).Width = 100

                .Columns.Item(109).Label = "重量" & vbCrLf & "売上単価１" & vbCrLf & "(税抜)"
                .Columns.Item(109).Width = 100
                .Columns.Item(110).Label = "重量" & vbCrLf & "売上単価２" & vbCrLf & "(税抜)"
                .Columns.Item(110).Width = 100
                .Columns.Item(111).Label = "重量" & vbCrLf & "売上単価３" & vbCrLf & "(税抜)"
                .Columns.Item(111).Width = 100
                .Columns.Item(112).Label = "重量" & vbCrLf & "売上単価４" & vbCrLf & "(税抜)"
                .Columns.Item(112).Width = 100

                .Columns.Item(113).Label = "売上単価変更日"
                .Columns.Item(113).Width = 110

                .Columns.Item(114).Label = "旧員数" & vbCrLf & "標準売上単価" & vbCrLf & "(税抜)"
                .Columns.Item(114).Width = 100
                .Columns.Item(115).Label = "旧重量" & vbCrLf & "標準売上単価" & vbCrLf & "(税抜)"
                .Columns.Item(115).Width = 100

                .Columns.Item(116).Label = "旧員数" & vbCrLf & "売上単価１" & vbCrLf & "(税抜)"
                .Columns.Item(116).Width = 100
                .Columns.Item(117).Label = "旧員数" & vbCrLf & "売上単価２" & vbCrLf & "(税抜)"
                .Columns.Item(117).Width = 100
                .Columns.Item(118).Label = "旧員数" & vbCrLf & "売上単価３" & vbCrLf & "(税抜)"
                .Columns.Item(118).Width = 100
                .Columns.Item(119).Label = "旧員数" & vbCrLf & "売上単価４" & vbCrLf & "(税抜)"
                .Columns.Item(119).Width = 100

                .Columns.Item(120).Label = "旧重量" & vbCrLf & "売上単価１" & vbCrLf & "(税抜)"
                .Columns.Item(120).Width = 100
                .Columns.Item(121).Label = "旧重量" & vbCrLf & "売上単価２" & vbCrLf & "(税抜)"
                .Columns.Item(121).Width = 100
                .Columns.Item(122).Label = "旧重量" & vbCrLf & "売上単価３" & vbCrLf & "(税抜)"
                .Columns.Item(122).Width = 100
                .Columns.Item(123).Label = "旧重量" & vbCrLf & "売上単価４" & vbCrLf & "(税抜)"
                .Columns.Item(123).Width = 100

                .Columns.Item(124).Label = "員数" & vbCrLf & "標準仕入単価" & vbCrLf & "(税抜)"
                .Columns.Item(124).Width = 100

                .Columns.Item(125).Label = "重量" & vbCrLf & "標準仕入単価" & vbCrLf & "(税抜)"
                .Columns.Item(125).Width = 100

                .Columns.Item(126).Label = "員数在庫単価"
                .Columns.Item(126).Width = 100

                .Columns.Item(127).Label = "重量在庫単価"
                .Columns.Item(127).Width = 100

                .Columns.Item(133).Label = "員数最終売上日"
                .Columns.Item(133).Width = 120
                .Columns.Item(134).Label = "員数" & vbCrLf & "最終売上単価" & vbCrLf & "(税抜)"
                .Columns.Item(134).Width = 100
                .Columns.Item(135).Label = "重量最終売上日"
                .Columns.Item(135).Width = 120
                .Columns.Item(136).Label = "重量" & vbCrLf & "最終売上単価" & vbCrLf & "(税抜)"
                .Columns.Item(136).Width = 100

                .Columns.Item(137).Label = "員数最終仕入日"
                .Columns.Item(137).Width = 120
                .Columns.Item(138).Label = "員数" & vbCrLf & "最終仕入単価" & vbCrLf & "(税抜)"
                .Columns.Item(138).Width = 100
                .Columns.Item(139).Label = "重量最終仕入日"
                .Columns.Item(139).Width = 120
                .Columns.Item(140).Label = "重量" & vbCrLf & "最終仕入単価" & vbCrLf & "(税抜)"
                .Columns.Item(140).Width = 100

                ' Columns 128 to 130 are labeled after 133 to 140. Statement order does not affect
                ' the layout.
                .Columns.Item(128).Label = "備考"
                .Columns.Item(128).Width = 290

                .Columns.Item(129).Label = "備考2"
                .Columns.Item(129).Width = 290
                .Columns.Item(130).Label = "備考3"
                .Columns.Item(130).Width = 290

                ' Column 131 is hidden without a label, and 132 is shown.
                .Columns.Item(131).Visible = False
                .Columns.Item(132).Label = "使用区分"
                .Columns.Item(132).Width = 100

                ' Column 141 is later stored as m_trkCol. Columns 141 to 144 close the 145-column
                ' range.
                .Columns.Item(141).Label = "登録日時"
                .Columns.Item(141).Width = 140
                .Columns.Item(142).Label = "更新日時"
                .Columns.Item(142).Width = 140
                .Columns.Item(143).Label = "入力担当者"
                .Columns.Item(143).Width = 95
                .Columns.Item(144).Label = "更新回数"
                .Columns.Item(144).Width = 70

            End With

            ' These indexes must match the layout above. Moving a column means changing both the
            ' layout and the matching field.
            m_chgCol = 0
            m_delCol = 3     '2013/11/12 対応するレイアウト改造による（0->3）
            m_cdCol = 4
            m_nmCol = 5
            m_rmCol = 9
            m_trkCol = 141

            '2015/1/13 一覧項目選択対応
            m_itiranColList = New List(Of typItiranItem)
            m_itiranColHyojiOff = New List(Of typItiranItem)
            With spdMaster.ActiveSheet
                ' Columns are visited in ascending index order, so each list is ordered by column
                ' index.
                For i As Integer = 0 To .ColumnCount - 1
                    Select Case i
                        ' 3 to 5 are the m_delCol, m_cdCol and m_nmCol columns, and 63 to 66 are
                        ' the unlabeled columns under the five-wide header span. None of these
                        ' goes into either list.
                        Case 3 To 5, 63 To 66
                            '一覧項目選択の対象外

                        Case Else

                            '寸法3を使用しない設定では対象外
                            If (i = 15 OrElse i = 16) AndAlso gunyUSE_SUNPOU_3 = 0 Then
                                Continue For
                            End If

                            Dim pItem As New MDL_M52_Main.typItiranItem
                            ' Initialize receives the column index and its label with line breaks
                            ' removed. For example, "課税区分" & vbCrLf & "(仕入)" becomes "課税区分(仕入)".
                            pItem.Initialize(i, .Columns.Item(i).Label.Replace(vbCrLf, ""))
                            ' Membership follows the Visible flag set above: hidden columns go to
                            ' m_itiranColHyojiOff and visible ones to m_itiranColList. No column
                            ' is added to both.
                            If .Columns.Item(i).Visible = False Then
                                m_itiranColHyojiOff.Add(pItem)
                            Else
                                m_itiranColList.Add(pItem)
                            End If
                    End Select
                Next
            End With

            ' With gunyUSE_SUNPOU_3 = 0, the two grid columns and the matching labels and text
            ' boxes on the form are hidden together.
            If gunyUSE_SUNPOU_3 = 0 Then
                spdMaster.ActiveSheet.Columns(15).Visible = False          '寸法3非表示
                spdMaster.ActiveSheet.Columns(16).Visible = False          '寸法3単位非表示
                lblSunpou3_Tani_Title.Visible = False          '寸法3単位非表示
                lblSunpou3_Title.Visible = False               '寸法3非表示
                txtSunpou3.Visible = False                     '寸法3非表示
                txtSunpou_3_Tani.Visible = False               '寸法3単位非表示
            End If

            ' This is reached only if every style helper returned 0 and no exception was thrown.
            SetSpdDefine = 0

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is the frame of the running method, so the message
            ' adds the reflected type and the method name after the exception text.
            Dim eStackFrame As StackFrame = New StackTrace().GetFrame(0)
            pErrMsg = ex.Message & vbCrLf & vbCrLf & eStackFrame.GetMethod.ReflectedType.ToString & vbCrLf & eStackFrame.GetMethod.Name
        Finally
            ' This runs on every exit path. A non-empty pErrMsg, filled by the Catch block or by a
            ' style helper call that received it, is shown with the caption "商品登録".
            If pErrMsg <> "" Then
                MessageBox.Show(pErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function


End Class
