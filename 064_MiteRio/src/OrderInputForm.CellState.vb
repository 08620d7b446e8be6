' Decides which cells of one record in the main spread sheet can be edited, where a record may
' span several grid rows starting at PI_FirstRow. Each field is addressed through
' m_SpdInfo.Fld(n): its Dan is a row offset from the record's first row and its Retu is the
' column. The routine first reads the record's flag and classification cells. It then applies one
' of three layouts: a record with a blank product code, a record with a product code, or a record
' whose WW_Delete, WW_KoubanFlg or WW_Main value is non-zero. Any exception is caught and reported
' in a message box rather than passed to the caller.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

#Region "Spd設定（新行）処理"

    ''' <summary>
    ''' SPD初期設定処理１項目（グリッド表示内容）
    ''' </summary>
    ''' <param name="PI_FirstRow">開始行</param>
    ''' <remarks></remarks>
    Private Sub SpdSetCellState_OneLine(ByVal PI_FirstRow As Integer)
        ' Stays empty unless the Catch block fills it, and the Finally block treats a non-empty
        ' value as the signal to show an error.
        Dim ERR_Name As String = ""
        Try

            'シート取得
            With m_SpdInfo
                ' All flag and classification values are read before any cell state changes, so
                ' the choice of layout depends on the record as it stood on entry.
                Dim WW_KoubanFlg As Integer
                Dim WW_GoodsKbn1 As String
                Dim WW_GoodsKbn2 As String
                Dim WW_Sabun As Integer
                Dim WW_KeihiBunruiID As Integer
                Dim WW_ZaikoKeri As FKDef.genmZaikoYouhi
                Dim WW_Delete As Integer
                Dim WW_Main As Integer
                Dim WW_NYUURYOKUTEISEI As Boolean
                ' Each read adds the field's Dan to PI_FirstRow. For example, with PI_FirstRow 10
                ' and a field whose Dan is 1, the value comes from row 11 in that field's Retu
                ' column.
                WW_KoubanFlg = SpdComm.GetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(45).Dan), .Fld(45).Retu)
                WW_Main = SpdComm.GetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(46).Dan), .Fld(46).Retu)
                WW_Delete = SpdComm.GetCellValue_Integer(spd1_Main, (PI_FirstRow + .Fld(59).Dan), .Fld(59).Retu)
                WW_GoodsKbn1 = SpdComm.GetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(47).Dan), .Fld(47).Retu)
                ' WW_GoodsKbn2 is read from field 4, the same cell whose editability every layout
                ' below sets. Whether it is blank after trimming chooses between the no-code
                ' layout and the has-code layout.
                WW_GoodsKbn2 = SpdComm.GetCellValue_String(spd1_Main, (PI_FirstRow + .Fld(4).Dan), .Fld(4).Retu)
                ' CType from Integer to an enum does no range check, so any stored number is
                ' accepted. The value is used only in the comparison with genmZaikoYouhi.Need in
                ' the 410/420 path.
                WW_ZaikoKeri = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(61).Dan, .Fld(61).Retu), FKDef.genmZaikoYouhi)
                WW_KeihiBunruiID = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(57).Dan, .Fld(57).Retu)
                WW_Sabun = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(69).Dan, .Fld(69).Retu)
                ' The Boolean in field 29 feeds the warehouse rule in the 410/420 path. The
                ' layouts below also lock or unlock field 29 itself.
                WW_NYUURYOKUTEISEI = SpdComm.GetCellValue_Boolean(spd1_Main, PI_FirstRow + .Fld(29).Dan, .Fld(29).Retu)

                ' Only a record whose three flags are all zero gets the editable layouts. A
                ' non-zero value in any one of them, e.g. WW_Main = 1 with the other two 0, sends
                ' the record to the restricted layout in the Else branch. And is applied to
                ' Boolean operands here, so all three comparisons are evaluated.
                If WW_Delete = 0 And WW_KoubanFlg = 0 And WW_Main = 0 Then
                    '------------------------------------------------------------------------------------------------
                    ' 通常項目
                    '------------------------------------------------------------------------------------------------
                    '[在庫請求No]
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(2).Dan, .Fld(2).Retu, True)
                    '[仮受払No]
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, False)
                    '[処理]
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(36).Dan, .Fld(36).Retu, True)
                    '[仮受払日]
                    spd1_Main.Cells(PI_FirstRow + .Fld(38).Dan, .Fld(38).Retu).Locked = False
                    ' Field 38 is unlocked directly on the grid cell as well as being passed to
                    ' the helper, so it stays enterable in this layout whatever Locked value it
                    ' had before.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(38).Dan, .Fld(38).Retu, True)

                    ' A blank field 4 selects the layout for a record without a product code; Trim
                    ' makes a value of only spaces count as blank. Anything else selects the
                    ' fuller layout in the Else branch.
                    If Trim(WW_GoodsKbn2) = "" Then
                        ' For classification codes 410, 420, 412, 422, 413 and 423, only the code
                        ' cell (field 4) is opened and the name cells (fields 5 and 6) are closed.
                        ' Any other code, e.g. "100", does the reverse. The comparison is exact,
                        ' so a value with surrounding spaces takes the Else branch.
                        If WW_GoodsKbn1 = "410" OrElse
                            WW_GoodsKbn1 = "420" OrElse
                            WW_GoodsKbn1 = "412" OrElse
                            WW_GoodsKbn1 = "422" OrElse
                            WW_GoodsKbn1 = "413" OrElse
                            WW_GoodsKbn1 = "423" Then

                            'グループ品用商品コード

                            '[商品コード]
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu, True)
                            '[商品名]
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, False)
                            '[商品略名]
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, False)
                        Else
                            '[商品コード]
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu, False)
                            '[商品名]
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, True)
                            '[商品略名]
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, True)
                        End If


                        '倉庫コード
                        If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                            ' Field 22 is changed only when the global gunyUSE_SOUKO setting is
                            ' Ari. Otherwise it keeps whatever state it already had.
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, False)
                        End If
                        '納期明細
                        If gkinoJYU_USE_NOUKIMEISAI = True Then
                            ' Likewise, field 24 is changed only when gkinoJYU_USE_NOUKIMEISAI is
                            ' True and is left untouched otherwise.
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, False)
                        End If
                        '仮受払日
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, False)
                        '発生元名
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(28).Dan, .Fld(28).Retu, False)
                        '仮発生元No
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, False)
                        '仮発生元日
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(30).Dan, .Fld(30).Retu, False)
                        '仮相手NO
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(26).Dan, .Fld(26).Retu, False)
                        '納入日
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, False)
                        '納品書出力日
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(33).Dan, .Fld(33).Retu, False)
                        '仮相手日
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(27).Dan, .Fld(27).Retu, False)
                        '取引先略名
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(34).Dan, .Fld(34).Retu, False)
                        '内部予定
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu, False)
                        '税込単価
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(37).Dan, .Fld(37).Retu, False)
                        'BG処理日
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(39).Dan, .Fld(39).Retu, False)
                        '発生NO
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(1).Dan, .Fld(1).Retu, False)
                        'キャンセル日
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, False)
                        '追加行
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, False)


                        ' Fields 10, 13 and 16 are closed until the record has a product code. The
                        ' has-code layout labels them quantity, unit price and amount excluding
                        ' tax.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu, False)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu, False)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, False)

                        ' The remaining fields in the 8 to 18 range are closed by the same rule.
                        ' This is the same set the has-code layout opens.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, False)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, False)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, False)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu, False)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu, False)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, False)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, False)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, False)
                        ' EV_発生No
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(40).Dan, .Fld(40).Retu, False)

                        'ロック変更
                        spd1_Main.Cells(PI_FirstRow + .Fld(29).Dan, .Fld(29).Retu).Locked = True
                        ' Field 29 is both locked on the sheet and marked non-editable, so its
                        ' Boolean cannot be changed while the record has no product code.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(29).Dan, .Fld(29).Retu, False)

                    Else
                        '------------------------------------------------------------------------------------------------
                        'グループ品以外用    
                        '------------------------------------------------------------------------------------------------
                        '[商品コード]
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu, True)
                        '[商品名]
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, True)
                        '[商品略名]
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, True)
                        '仮相手NO
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, True)
                        '発生元名
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(28).Dan, .Fld(28).Retu, True)
                        '仮発生元No
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, True)
                        '仮発生元日
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(30).Dan, .Fld(30).Retu, True)
                        '仮相手NO
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(26).Dan, .Fld(26).Retu, True)
                        '仮相手日
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(27).Dan, .Fld(27).Retu, True)
                        '税込単価
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(34).Dan, .Fld(34).Retu, True)

                        ' Field 35 is opened unconditionally here, unlike field 37 on the next
                        ' line.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu, True)
                        ' Field 37 is editable only while m_Mode is AddNew or Add2. In any other
                        ' mode it stays closed, even though the rest of this layout is open.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(37).Dan, .Fld(37).Retu, (Me.m_Mode = MyMode.AddNew Or Me.m_Mode = MyMode.Add2))
                        'BG処理日
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(39).Dan, .Fld(39).Retu, True)
                        '発生NO
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(1).Dan, .Fld(1).Retu, True)
                        'キャンセル日
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, True)
                        '追加行
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, True)
                        '数量
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu, True)
                        '単価
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu, True)
                        '税抜額
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, True)

                        ' Fields 8, 9, 11, 12, 14, 15, 17 and 18 are opened together with fields
                        ' 10, 13 and 16. This mirrors the block that closes them in the no-code
                        ' layout.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, True)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, True)
                        ' EV_発生No
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(40).Dan, .Fld(40).Retu, True)

                        'ロック変更
                        spd1_Main.Cells(PI_FirstRow + .Fld(29).Dan, .Fld(29).Retu).Locked = False
                        ' Unlocking and enabling field 29 here reverses the lock set in the
                        ' no-code layout. That lock therefore does not persist once a code is
                        ' present, provided this routine is run again for the record.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(29).Dan, .Fld(29).Retu, True)

                        ' Fields 22, 24, 32 and 33 depend on the classification. Codes 410 and 420
                        ' go to the Else branch; 412/422 and 413/423 close these fields. Any other
                        ' code leaves them in whatever state they already had.
                        If WW_GoodsKbn1 <> "410" AndAlso _
                           WW_GoodsKbn1 <> "420" Then

                            ' The 412/422 branch and the 413/423 branch apply identical settings
                            ' to fields 22, 24, 32 and 33.
                            If WW_GoodsKbn1 = "412" OrElse _
                                WW_GoodsKbn1 = "422" Then
                                '倉庫名
                                If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                    ' As elsewhere, field 22 is touched only when gunyUSE_SOUKO is
                                    ' Ari.
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, False)
                                End If
                                '納期明細
                                If gkinoJYU_USE_NOUKIMEISAI = True Then
                                    ' Field 24 is closed only when the delivery-detail setting is
                                    ' on; otherwise it is left as it was.
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, False)
                                End If
                                '納入日
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, False)
                                '納品書出力日
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(33).Dan, .Fld(33).Retu, False)

                            ElseIf WW_GoodsKbn1 = "413" OrElse _
                                    WW_GoodsKbn1 = "423" Then
                                '倉庫名
                                If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                    ' This repeats the 412/422 handling of field 22 for codes 413
                                    ' and 423.
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, False)
                                End If
                                '納期明細
                                If gkinoJYU_USE_NOUKIMEISAI = True Then
                                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, False)
                                End If
                                '納入日
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, False)
                                '納品書出力日
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(33).Dan, .Fld(33).Retu, False)

                            End If

                        Else
                            '倉庫名
                            If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                ' For 410 and 420, field 22 opens only when WW_ZaikoKeri equals
                                ' Need and field 29 read False on entry. If field 29 is True, or
                                ' WW_ZaikoKeri holds any other value, field 22 is closed. And
                                ' evaluates both comparisons.
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, (WW_ZaikoKeri = FKDef.genmZaikoYouhi.Need And WW_NYUURYOKUTEISEI = False))
                            End If
                            '納期明細
                            If gkinoJYU_USE_NOUKIMEISAI = True Then
                                ' For 410 and 420, the delivery-detail field and fields 32 and 33
                                ' are opened rather than closed.
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, True)
                            End If

                            '納入日
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, True)
                            '納品書出力日
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(33).Dan, .Fld(33).Retu, True)
                        End If
                    End If

                Else

                    '[在庫請求No]
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(2).Dan, .Fld(2).Retu, False)
                    '[仮受払No]
                    If WW_Delete <> 0 Then
                        ' In the restricted layout, field 3 is the only field tied to WW_Delete.
                        ' It opens when the delete flag is non-zero and stays closed when only
                        ' WW_KoubanFlg or WW_Main caused this branch.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, True)
                    Else
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, False)
                    End If

                    '処理
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu, False)
                    '処理
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, True)
                    '処理
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, True)

                    ' Field 4 is closed and fields 5 and 6 are opened here whatever the
                    ' WW_GoodsKbn values are. This is the same pattern the no-code layout uses for
                    ' an ordinary classification. Field 22 is closed only under the warehouse
                    ' setting.
                    If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, False)
                    End If
                    '納期明細
                    If gkinoJYU_USE_NOUKIMEISAI = True Then
                        ' Field 24 is closed only under the delivery-detail setting, as in the
                        ' other layouts.
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, False)
                    End If
                    '納品書出力日
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, False)
                    '仮相手日
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(28).Dan, .Fld(28).Retu, False)
                    '仮相手No()
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, False)
                    '取引先略名
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(30).Dan, .Fld(30).Retu, False)
                    '内部予定
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(26).Dan, .Fld(26).Retu, False)
                    '税抜単価
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, False)
                    '商品略名
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(33).Dan, .Fld(33).Retu, False)
                    ' Fields 27, 34 and 35 are closed without labels. Together with the lines
                    ' above, this closes the fields 20 to 35 that the has-code layout opens.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(27).Dan, .Fld(27).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(34).Dan, .Fld(34).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu, False)

                    ' 単価
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(36).Dan, .Fld(36).Retu, True)
                    '数量
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(37).Dan, .Fld(37).Retu, False)
                    'BG処理日
                    spd1_Main.Cells(PI_FirstRow + .Fld(38).Dan, .Fld(38).Retu).Locked = False
                    ' Field 38 is unlocked and opened here as in the normal layout, and field 36
                    ' above is also kept open. These two stay enterable for flagged records while
                    ' field 37 is closed.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(38).Dan, .Fld(38).Retu, True)
                    '仮相手No.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(39).Dan, .Fld(39).Retu, False)
                    '発生NO
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(1).Dan, .Fld(1).Retu, False)
                    'キャンセル日
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, False)
                    '追加行
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, False)

                    ' Fields 10, 13 and 16 are closed, followed by the rest of the 8 to 18 range
                    ' and field 40. This matches the closed set of the no-code layout.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, False)

                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, False)
                    ' The order of the calls in this block does not matter; each one touches a
                    ' different cell.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, False)

                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, False)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, False)
                    ' EV_発生No
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(40).Dan, .Fld(40).Retu, False)
                End If

            End With

        Catch ex As Exception
            ' GetFrame(0) of a StackTrace created here is this method's own frame. The message
            ' therefore names this class and SpdSetCellState_OneLine, even when the exception came
            ' from a helper call.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            ERR_Name = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            ' The message is shown from Finally and the exception is not rethrown, so the caller
            ' continues normally. Cells changed before the failure keep their new state.
            If ERR_Name <> "" Then
                ' C_GAMEN_NAME supplies the dialog title, and the dialog offers only an OK button.
                MessageBox.Show(ERR_Name, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


#End Region


End Class
