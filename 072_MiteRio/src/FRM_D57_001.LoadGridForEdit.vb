' Rebuilds the main spread grid from a list of body records for the update/delete case. Each
' record becomes one lead line plus optional follow-on lines, and each line is a block of DanSuu
' sheet rows. For every line the method calls SpdAddNewRow for a new block and reads the
' hidden-data index stored in that block's Fld(9) cell. It then fills the visible cells and the
' matching entry of m_SpdHideFldLst, and calls SpdSetCellState_OneLine. The grid rows and
' m_SpdHideFldLst are cleared together at the start so the two stay in step, and at the end the
' grid is locked when edit permission is off and the cursor is placed on the first data cell.
Imports FarPoint.Win.Spread
Partial Public Class FRM_D57_001
    Inherits FRM_COM01_001
    ''' <summary>
    ''' Names of Spread named styles assigned to cell ranges below: check-box cells, plain text, a
    ''' second text style used only for the date column of the lead line, and the style used for the
    ''' quantity and price columns.
    ''' </summary>
    Private Const C_STYLENAME_CHK As String = "styChk"
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_MID As String = "styTextMid"
    Private Const C_STYLENAME_SUR As String = "stySur"

    '品種マスタ区分

    Private Function SetSpdFromList_UpdDel(ByVal PI_Bd As List(Of CLS_D57_SeibiUri.gtypSeibiUriBd), ByRef PO_ErrMsg As String) As Integer
        ' -255 is what the caller gets when an exception is caught; it becomes 0 only after every
        ' step has finished. Errors are reported through PO_ErrMsg instead of being thrown, so
        ' callers must check the return value.
        Dim _rtn As Integer = -255
        Dim i As Integer
        Dim curRow As Integer
        Dim curSpdDataIndex As Integer
        ' Working entry for the line being filled: read from m_SpdHideFldLst at the index found in
        ' the grid, changed field by field, then stored back at that same index.
        Dim sHideFldForSpd As typSpdHideFld = Nothing

        Try
            ' Cleared first so that a successful call hands back an empty message.
            PO_ErrMsg = ""

            With m_SpdInfo
                ' Rows and the hidden-data list are cleared together. An empty PI_Bd leaves an
                ' empty grid, skips the locking and cursor code below, and still returns 0.
                spd1_Main.RowCount = 0
                ' Counts logical lines, not sheet rows, starting at 0. The first sheet row of a
                ' line is spdRowCnt * DanSuu, which assumes each SpdAddNewRow call appends one
                ' block of DanSuu rows at the end.
                Dim spdRowCnt As Integer = 0

                Call m_SpdHideFldLst.Clear()

                For i = 0 To PI_Bd.Count - 1
                    '初期行設定
                    Call SpdAddNewRow(spd1_Main.RowCount)
                    If i <> 0 Then
                        spdRowCnt += 1
                    End If
                    ' The new block's Fld(9) cell holds the position of its entry in
                    ' m_SpdHideFldLst. That list must already have an entry there once
                    ' SpdAddNewRow returns, or the lookup below fails and the catch block returns
                    ' -255.
                    curRow = spdRowCnt * .DanSuu
                    '当該行の非表示用データ設定位置を取得
                    curSpdDataIndex = SpdComm.GetCellValue_Integer(spd1_Main, curRow + Me.m_SpdInfo.Fld(9).Dan, Me.m_SpdInfo.Fld(9).Retu)
                    '当該行の非表示用データを取得
                    sHideFldForSpd = m_SpdHideFldLst(curSpdDataIndex)

                    ' Styles are set only on the first sheet row of the block (curRow), not on its
                    ' other DanSuu - 1 rows. The lead line uses text for columns 0-4, the date
                    ' style for 5, the quantity style for 6 and text for 7-8. Its first cell spans
                    ' three columns.
                    spd1_Main.Cells(curRow, 0, curRow, 4).StyleName = C_STYLENAME_TEXT
                    spd1_Main.Cells(curRow, 5, curRow, 5).StyleName = C_STYLENAME_TEXT_MID
                    spd1_Main.Cells(curRow, 6, curRow, 6).StyleName = C_STYLENAME_SUR
                    spd1_Main.Cells(curRow, 7, curRow, 8).StyleName = C_STYLENAME_TEXT
                    spd1_Main.Cells(curRow, 0).ColumnSpan = 3

                    '品 CD
                    Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(0).Dan, .Fld(0).Retu, PI_Bd(i).D54_HIN_CD, False)
                    '品名
                    Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(3).Dan, .Fld(3).Retu, PI_Bd(i).D54_HIN_NM1, False)
                    '規格
                    Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(4).Dan, .Fld(4).Retu, PI_Bd(i).D54_KIKAKU, False)
                    '納期
                    Call SpdComm.SetCellValue_Date(spd1_Main, curRow + .Fld(5).Dan, .Fld(5).Retu, Me.txtLeaseEndYmd.Text.Trim, False)
                    '数量
                    Call SpdComm.SetCellValue_Decimal(spd1_Main, curRow + .Fld(6).Dan, .Fld(6).Retu, PI_Bd(i).D54_SUR, False)
                    '備考
                    Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(7).Dan, .Fld(7).Retu, PI_Bd(i).D54_BIKOU, False)
                    '仕入先
                    Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(8).Dan, .Fld(8).Retu, PI_Bd(i).Sirsk_SIRSK_RM, False)

                    '非表示用データに値を設定
                    sHideFldForSpd.SEIBIURI_MEI_SEQ = PI_Bd(i).SEIBIURI_MEI_SEQ
                    sHideFldForSpd.KENSYU_MEI_SEQ = PI_Bd(i).KENSYU_MEI_SEQ
                    sHideFldForSpd.sHenkHinCd = PI_Bd(i).D54_HIN_CD
                    sHideFldForSpd.sHenkKanriNo = PI_Bd(i).D54_KIKAKU
                    sHideFldForSpd.sHenkSirskCd = PI_Bd(i).D54_SIRSK_CD
                    sHideFldForSpd.nHenkSur = PI_Bd(i).D54_SUR
                    sHideFldForSpd.D54_MESSON_SEIBIURI_DATA_NO = PI_Bd(i).D54_MESSON_SEIBIURI_DATA_NO
                    sHideFldForSpd.D54_ZENSON_SEIBIURI_DATA_NO = PI_Bd(i).D54_ZENSON_SEIBIURI_DATA_NO
                    sHideFldForSpd.D54_SEIBI_SEIBIURI_DATA_NO = PI_Bd(i).D54_SEIBI_SEIBIURI_DATA_NO
                    ' Lead line: kind Kensyu, SyoriFl and SeqFl always True. HIN_CD, SUR and
                    ' SIRSK_CD hold the same D54 values as the sHenk* fields.
                    sHideFldForSpd.MEISAI_KBN = enmMeisaiKbn.Kensyu
                    sHideFldForSpd.SeibiFirstRowFl = False
                    sHideFldForSpd.SyoriFl = True
                    sHideFldForSpd.SeqFl = True
                    sHideFldForSpd.HIN_CD = PI_Bd(i).D54_HIN_CD
                    sHideFldForSpd.SUR = PI_Bd(i).D54_SUR
                    sHideFldForSpd.SIRSK_CD = PI_Bd(i).D54_SIRSK_CD
                    sHideFldForSpd.SEIBI_BNR_CD = PI_Bd(i).Hin_SEIBI_BNR_CD
                    sHideFldForSpd.SEIBI_BNR_NM = PI_Bd(i).Hin_SEIBI_BNR_NM

                    ' Stores the changed entry back at the index read from the grid, so the grid
                    ' cells and this entry now describe the same line.
                    m_SpdHideFldLst(curSpdDataIndex) = sHideFldForSpd

                    ' Called once per line after its cells and hidden entry are filled. The same
                    ' order is kept for every line kind below.
                    Call SpdSetCellState_OneLine(curRow)

                    ' A Messon line is built only when the record has a non-empty Messon item
                    ' code. Otherwise no sheet rows are added for it and the counter is not
                    ' advanced.
                    If PI_Bd(i).MESSON_HIN_CD <> "" Then
                        '初期行設定
                        spdRowCnt += 1
                        Call SpdAddNewRow(spd1_Main.RowCount)
                        curRow = spdRowCnt * .DanSuu
                        '当該行の非表示用データ設定位置を取得
                        curSpdDataIndex = SpdComm.GetCellValue_Integer(spd1_Main, curRow + Me.m_SpdInfo.Fld(9).Dan, Me.m_SpdInfo.Fld(9).Retu)
                        '当該行の非表示用データを取得
                        sHideFldForSpd = m_SpdHideFldLst(curSpdDataIndex)

                        ' Follow-on lines use check-box style for columns 0-1, text for 2-3, the
                        ' quantity style for 4-6 (quantity, unit price, cost price) and text for
                        ' 7-8.
                        spd1_Main.Cells(curRow, 0, curRow, 1).StyleName = C_STYLENAME_CHK
                        spd1_Main.Cells(curRow, 2, curRow, 3).StyleName = C_STYLENAME_TEXT
                        spd1_Main.Cells(curRow, 4, curRow, 6).StyleName = C_STYLENAME_SUR
                        spd1_Main.Cells(curRow, 7, curRow, 8).StyleName = C_STYLENAME_TEXT

                        ' The first box is ticked when the record already has a non-zero Messon
                        ' data number, and the second when MESSON_SUR is non-zero. Both are
                        ' written as the strings "True" or "False".
                        If PI_Bd(i).D54_MESSON_SEIBIURI_DATA_NO <> 0 Then
                            Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(0).Dan, .Fld(0).Retu, "True", False)
                        Else
                            Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(0).Dan, .Fld(0).Retu, "False", False)
                        End If

                        If PI_Bd(i).MESSON_SUR <> 0 Then
                            Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(1).Dan, .Fld(1).Retu, "True", False)
                        Else
                            Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(1).Dan, .Fld(1).Retu, "False", False)
                        End If

                        '品種略称
                        Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(2).Dan, .Fld(2).Retu, m_typHinsyu_Messon.RM, False)
                        '品名
                        Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(3).Dan, .Fld(3).Retu, PI_Bd(i).MESSON_HIN_NM, False)
                        '数量
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, curRow + .Fld(4).Dan, .Fld(4).Retu, PI_Bd(i).MESSON_SUR, False)
                        '単価
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, curRow + .Fld(5).Dan, .Fld(5).Retu, PI_Bd(i).MESSON_TANKA, False)
                        '原単価
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, curRow + .Fld(6).Dan, .Fld(6).Retu, PI_Bd(i).MESSON_GENTANKA, False)
                        '備考
                        Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(7).Dan, .Fld(7).Retu, PI_Bd(i).MESSON_BIKOU, False)
                        '仕入先
                        Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(8).Dan, .Fld(8).Retu, PI_Bd(i).Sirsk_Messon_SIRSK_RM, False)

                        '非表示用データに値を設定
                        sHideFldForSpd.SEIBIURI_MEI_SEQ = PI_Bd(i).SEIBIURI_MEI_SEQ
                        sHideFldForSpd.KENSYU_MEI_SEQ = PI_Bd(i).KENSYU_MEI_SEQ
                        sHideFldForSpd.sHenkHinCd = PI_Bd(i).D54_HIN_CD
                        sHideFldForSpd.sHenkKanriNo = PI_Bd(i).D54_KIKAKU
                        sHideFldForSpd.sHenkSirskCd = PI_Bd(i).D54_SIRSK_CD
                        sHideFldForSpd.nHenkSur = PI_Bd(i).D54_SUR
                        sHideFldForSpd.D54_MESSON_SEIBIURI_DATA_NO = PI_Bd(i).D54_MESSON_SEIBIURI_DATA_NO
                        sHideFldForSpd.D54_ZENSON_SEIBIURI_DATA_NO = PI_Bd(i).D54_ZENSON_SEIBIURI_DATA_NO
                        sHideFldForSpd.D54_SEIBI_SEIBIURI_DATA_NO = PI_Bd(i).D54_SEIBI_SEIBIURI_DATA_NO
                        ' For this line, HIN_CD, SUR and SIRSK_CD hold the Messon values, while
                        ' the sHenk* fields still hold the lead record's D54 values.
                        sHideFldForSpd.MEISAI_KBN = enmMeisaiKbn.Messon
                        sHideFldForSpd.SeibiFirstRowFl = False
                        sHideFldForSpd.SyoriFl = True
                        ' SeqFl follows the Messon quantity. With MESSON_SUR = 0 the flag is False
                        ' and the line is coloured as a dead row further down.
                        If PI_Bd(i).MESSON_SUR <> 0 Then
                            sHideFldForSpd.SeqFl = True
                        Else
                            sHideFldForSpd.SeqFl = False
                        End If
                        sHideFldForSpd.HIN_CD = PI_Bd(i).MESSON_HIN_CD
                        sHideFldForSpd.SUR = PI_Bd(i).MESSON_SUR
                        sHideFldForSpd.SIRSK_CD = PI_Bd(i).MESSON_SIRSK_CD
                        sHideFldForSpd.SEIBI_BNR_CD = PI_Bd(i).Hin_SEIBI_BNR_CD
                        sHideFldForSpd.SEIBI_BNR_NM = PI_Bd(i).Hin_SEIBI_BNR_NM

                        m_SpdHideFldLst(curSpdDataIndex) = sHideFldForSpd

                        ' Cell state is applied before the dead-row colour, so the colour is the
                        ' last change made to these cells here.
                        Call SpdSetCellState_OneLine(curRow)

                        If sHideFldForSpd.SeqFl = False Then
                            ' The colour covers every sheet row of the block, from curRow to
                            ' curRow + DanSuu - 1, from the Fld(3) column through the last
                            ' displayed column. Columns before Fld(3) are left as they are.
                            ' Example: DanSuu = 2 and curRow = 4 colour rows 4-5.
                            spd1_Main.Cells(curRow, .Fld(3).Retu, curRow + .DanSuu - 1, .ColCnt_Dsp - 1).BackColor = SpdComm.spdDeathRowBackColor
                        End If
                    End If

                    ' The Zenson line repeats the Messon block field for field. It uses the
                    ' ZENSON_* values, m_typHinsyu_Zenson for the kind name and kind Zenson, and
                    ' is built only when ZENSON_HIN_CD is non-empty.
                    If PI_Bd(i).ZENSON_HIN_CD <> "" Then
                        '初期行設定
                        spdRowCnt += 1
                        Call SpdAddNewRow(spd1_Main.RowCount)
                        curRow = spdRowCnt * .DanSuu
                        '当該行の非表示用データ設定位置を取得
                        curSpdDataIndex = SpdComm.GetCellValue_Integer(spd1_Main, curRow + Me.m_SpdInfo.Fld(9).Dan, Me.m_SpdInfo.Fld(9).Retu)
                        '当該行の非表示用データを取得
                        sHideFldForSpd = m_SpdHideFldLst(curSpdDataIndex)

                        spd1_Main.Cells(curRow, 0, curRow, 1).StyleName = C_STYLENAME_CHK
                        spd1_Main.Cells(curRow, 2, curRow, 3).StyleName = C_STYLENAME_TEXT
                        spd1_Main.Cells(curRow, 4, curRow, 6).StyleName = C_STYLENAME_SUR
                        spd1_Main.Cells(curRow, 7, curRow, 8).StyleName = C_STYLENAME_TEXT

                        ' The first box reflects whether a Zenson data number exists, and the
                        ' second whether ZENSON_SUR is non-zero.
                        If PI_Bd(i).D54_ZENSON_SEIBIURI_DATA_NO <> 0 Then
                            Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(0).Dan, .Fld(0).Retu, "True", False)
                        Else
                            Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(0).Dan, .Fld(0).Retu, "False", False)
                        End If

                        If PI_Bd(i).ZENSON_SUR <> 0 Then
                            Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(1).Dan, .Fld(1).Retu, "True", False)
                        Else
                            Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(1).Dan, .Fld(1).Retu, "False", False)
                        End If

                        '品種略称
                        Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(2).Dan, .Fld(2).Retu, m_typHinsyu_Zenson.RM, False)
                        '品名
                        Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(3).Dan, .Fld(3).Retu, PI_Bd(i).ZENSON_HIN_NM, False)
                        '数量
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, curRow + .Fld(4).Dan, .Fld(4).Retu, PI_Bd(i).ZENSON_SUR, False)
                        '単価
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, curRow + .Fld(5).Dan, .Fld(5).Retu, PI_Bd(i).ZENSON_TANKA, False)
                        '原単価
                        Call SpdComm.SetCellValue_Decimal(spd1_Main, curRow + .Fld(6).Dan, .Fld(6).Retu, PI_Bd(i).ZENSON_GENTANKA, False)
                        '備考
                        Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(7).Dan, .Fld(7).Retu, PI_Bd(i).ZENSON_BIKOU, False)
                        '仕入先
                        Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(8).Dan, .Fld(8).Retu, PI_Bd(i).Sirsk_Zenson_SIRSK_RM, False)

                        '非表示用データに値を設定
                        sHideFldForSpd.SEIBIURI_MEI_SEQ = PI_Bd(i).SEIBIURI_MEI_SEQ
                        sHideFldForSpd.KENSYU_MEI_SEQ = PI_Bd(i).KENSYU_MEI_SEQ
                        sHideFldForSpd.sHenkHinCd = PI_Bd(i).D54_HIN_CD
                        sHideFldForSpd.sHenkKanriNo = PI_Bd(i).D54_KIKAKU
                        sHideFldForSpd.sHenkSirskCd = PI_Bd(i).D54_SIRSK_CD
                        sHideFldForSpd.nHenkSur = PI_Bd(i).D54_SUR
                        sHideFldForSpd.D54_MESSON_SEIBIURI_DATA_NO = PI_Bd(i).D54_MESSON_SEIBIURI_DATA_NO
                        sHideFldForSpd.D54_ZENSON_SEIBIURI_DATA_NO = PI_Bd(i).D54_ZENSON_SEIBIURI_DATA_NO
                        sHideFldForSpd.D54_SEIBI_SEIBIURI_DATA_NO = PI_Bd(i).D54_SEIBI_SEIBIURI_DATA_NO
                        sHideFldForSpd.MEISAI_KBN = enmMeisaiKbn.Zenson
                        sHideFldForSpd.SeibiFirstRowFl = False
                        sHideFldForSpd.SyoriFl = True
                        ' With ZENSON_SUR = 0 the line gets SeqFl False and the dead-row colour
                        ' below.
                        If PI_Bd(i).ZENSON_SUR <> 0 Then
                            sHideFldForSpd.SeqFl = True
                        Else
                            sHideFldForSpd.SeqFl = False
                        End If
                        sHideFldForSpd.HIN_CD = PI_Bd(i).ZENSON_HIN_CD
                        sHideFldForSpd.SUR = PI_Bd(i).ZENSON_SUR
                        sHideFldForSpd.SIRSK_CD = PI_Bd(i).ZENSON_SIRSK_CD
                        sHideFldForSpd.SEIBI_BNR_CD = PI_Bd(i).Hin_SEIBI_BNR_CD
                        sHideFldForSpd.SEIBI_BNR_NM = PI_Bd(i).Hin_SEIBI_BNR_NM

                        m_SpdHideFldLst(curSpdDataIndex) = sHideFldForSpd

                        Call SpdSetCellState_OneLine(curRow)

                        If sHideFldForSpd.SeqFl = False Then
                            spd1_Main.Cells(curRow, .Fld(3).Retu, curRow + .DanSuu - 1, .ColCnt_Dsp - 1).BackColor = SpdComm.spdDeathRowBackColor
                        End If
                    End If

                    If PI_Bd(i).Bd_Seibi.Count > 0 Then
                        ' One line per entry of Bd_Seibi, in list order, each advancing the
                        ' counter. Unlike the Messon and Zenson lines, there is no item-code
                        ' check.
                        For ii As Integer = 0 To PI_Bd(i).Bd_Seibi.Count - 1
                            '初期行設定
                            spdRowCnt += 1
                            Call SpdAddNewRow(spd1_Main.RowCount)
                            curRow = spdRowCnt * .DanSuu
                            '当該行の非表示用データ設定位置を取得
                            curSpdDataIndex = SpdComm.GetCellValue_Integer(spd1_Main, curRow + Me.m_SpdInfo.Fld(9).Dan, Me.m_SpdInfo.Fld(9).Retu)
                            '当該行の非表示用データを取得
                            sHideFldForSpd = m_SpdHideFldLst(curSpdDataIndex)

                            ' Only the first Seibi line gets check-box style. Later lines get text
                            ' style and empty strings in both box columns, so a record's Seibi
                            ' group shows a single pair of boxes.
                            If ii = 0 Then
                                spd1_Main.Cells(curRow, 0, curRow, 1).StyleName = C_STYLENAME_CHK
                            Else
                                spd1_Main.Cells(curRow, 0, curRow, 1).StyleName = C_STYLENAME_TEXT
                            End If
                            spd1_Main.Cells(curRow, 2, curRow, 3).StyleName = C_STYLENAME_TEXT
                            spd1_Main.Cells(curRow, 4, curRow, 6).StyleName = C_STYLENAME_SUR
                            spd1_Main.Cells(curRow, 7, curRow, 8).StyleName = C_STYLENAME_TEXT

                            ' The first box of the group is always written as "True", with no
                            ' data-number test, unlike the Messon and Zenson lines.
                            If ii = 0 Then
                                Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(0).Dan, .Fld(0).Retu, "True", False)
                            Else
                                Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(0).Dan, .Fld(0).Retu, "", False)
                            End If

                            If ii = 0 Then
                                ' The second box uses SumSeibiSur, the record-level total, not the
                                ' line's own SUR.
                                If PI_Bd(i).SumSeibiSur <> 0 Then
                                    Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(1).Dan, .Fld(1).Retu, "True", False)
                                Else
                                    Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(1).Dan, .Fld(1).Retu, "False", False)
                                End If
                            Else
                                Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(1).Dan, .Fld(1).Retu, "", False)
                            End If

                            '品種略称
                            Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(2).Dan, .Fld(2).Retu, m_typHinsyu_Seibi.RM, False)
                            '品名
                            Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(3).Dan, .Fld(3).Retu, PI_Bd(i).Bd_Seibi(ii).HIN_NM, False)
                            '数量
                            Call SpdComm.SetCellValue_Decimal(spd1_Main, curRow + .Fld(4).Dan, .Fld(4).Retu, PI_Bd(i).Bd_Seibi(ii).SUR, False)
                            '単価
                            Call SpdComm.SetCellValue_Decimal(spd1_Main, curRow + .Fld(5).Dan, .Fld(5).Retu, PI_Bd(i).Bd_Seibi(ii).TANKA, False)
                            '原単価
                            Call SpdComm.SetCellValue_Decimal(spd1_Main, curRow + .Fld(6).Dan, .Fld(6).Retu, PI_Bd(i).Bd_Seibi(ii).GENTANKA, False)
                            '備考
                            Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(7).Dan, .Fld(7).Retu, PI_Bd(i).Bd_Seibi(ii).BIKOU, False)
                            '仕入先
                            Call SpdComm.SetCellValue_String(spd1_Main, curRow + .Fld(8).Dan, .Fld(8).Retu, PI_Bd(i).Bd_Seibi(ii).Sirsk_SIRSK_RM, False)

                            '非表示用データに値を設定
                            sHideFldForSpd.SEIBIURI_MEI_SEQ = 0
                            ' Seibi lines store SEIBIURI_MEI_SEQ as 0 and, below, an empty HIN_CD.
                            ' SUR and SIRSK_CD come from the Seibi entry itself.
                            sHideFldForSpd.KENSYU_MEI_SEQ = PI_Bd(i).KENSYU_MEI_SEQ
                            sHideFldForSpd.sHenkHinCd = PI_Bd(i).D54_HIN_CD
                            sHideFldForSpd.sHenkKanriNo = PI_Bd(i).D54_KIKAKU
                            sHideFldForSpd.sHenkSirskCd = PI_Bd(i).D54_SIRSK_CD
                            sHideFldForSpd.nHenkSur = PI_Bd(i).D54_SUR
                            sHideFldForSpd.D54_MESSON_SEIBIURI_DATA_NO = PI_Bd(i).D54_MESSON_SEIBIURI_DATA_NO
                            sHideFldForSpd.D54_ZENSON_SEIBIURI_DATA_NO = PI_Bd(i).D54_ZENSON_SEIBIURI_DATA_NO
                            sHideFldForSpd.D54_SEIBI_SEIBIURI_DATA_NO = PI_Bd(i).D54_SEIBI_SEIBIURI_DATA_NO
                            sHideFldForSpd.MEISAI_KBN = enmMeisaiKbn.Seibi
                            ' Marks the first line of the group, the one that holds the check
                            ' boxes.
                            If ii = 0 Then
                                sHideFldForSpd.SeibiFirstRowFl = True
                            Else
                                sHideFldForSpd.SeibiFirstRowFl = False
                            End If
                            sHideFldForSpd.SyoriFl = True
                            ' SeqFl depends on SumSeibiSur for every line in the group. When the
                            ' total is 0, all Seibi lines of the record are coloured together,
                            ' even one whose own SUR is non-zero.
                            If PI_Bd(i).SumSeibiSur <> 0 Then
                                sHideFldForSpd.SeqFl = True
                            Else
                                sHideFldForSpd.SeqFl = False
                            End If
                            sHideFldForSpd.HIN_CD = ""
                            sHideFldForSpd.SUR = PI_Bd(i).Bd_Seibi(ii).SUR
                            sHideFldForSpd.SIRSK_CD = PI_Bd(i).Bd_Seibi(ii).SIRSK_CD
                            sHideFldForSpd.SEIBI_BNR_CD = PI_Bd(i).Hin_SEIBI_BNR_CD
                            sHideFldForSpd.SEIBI_BNR_NM = PI_Bd(i).Hin_SEIBI_BNR_NM

                            m_SpdHideFldLst(curSpdDataIndex) = sHideFldForSpd

                            Call SpdSetCellState_OneLine(curRow)

                            If sHideFldForSpd.SeqFl = False Then
                                spd1_Main.Cells(curRow, .Fld(3).Retu, curRow + .DanSuu - 1, .ColCnt_Dsp - 1).BackColor = SpdComm.spdDeathRowBackColor
                            End If

                        Next
                    End If
                Next

                'Spread に項目編集権を設定
                If m_GamenKyoka.EditValue = False Then
                    ' Without edit permission, every displayed cell of every row is locked and set
                    ' to UnEditable_Skip. The RowCount check keeps an empty grid from producing a
                    ' range that ends at row -1.
                    With spd1_Main
                        If .RowCount > 0 Then
                            .Cells(0, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1).Locked = True
                            Call SpdComm.SetCellState(spd1_Main, 0, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1, SpdComm.genmCellState.UnEditable_Skip)
                        End If
                    End With
                End If
                '表示行があればカーソル移動
                If spd1_Main.RowCount > 0 Then
                    '表示開始位置にセット
                    Dim curRowBackup As Integer = 0
                    ' The first active cell is the first one outside the frozen rows and columns.
                    ' For example, 1 frozen row and 2 frozen columns give cell (1, 2), which
                    ' ShowActiveCell then scrolls to the top-left.
                    Dim curColBackup As Integer = 0
                    With Me.spd1.ActiveSheet
                        If .FrozenRowCount > 0 Then
                            curRowBackup = .FrozenRowCount
                        End If
                        If .FrozenColumnCount > 0 Then
                            curColBackup = .FrozenColumnCount
                        End If
                        Call .SetActiveCell(curRowBackup, curColBackup)
                    End With
                    Call Me.spd1.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)

                    With Me.spd1
                        ' The cursor is then moved to the Fld(0) cell of the first line and its
                        ' editor is opened. Because this comes last, it is where the cursor ends
                        ' up, and m_curRow/m_curCol record it for the rest of the form.
                        m_curRow = 0 + Me.m_SpdInfo.Fld(0).Dan   'データ入力開始位置
                        m_curCol = Me.m_SpdInfo.Fld(0).Retu
                        .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                        Call .ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                        Call ShowEditor(m_curRow, m_curCol, False, False)
                    End With
                End If
            End With

            ' Reached only when no exception occurred in the steps above.
            _rtn = 0
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            ' The message adds the type and name of frame 0 of a new stack trace, which is this
            ' method, so the caller's text shows where the error arose.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod().Name
        End Try

        ' 0 on success, -255 after an exception.
        Return _rtn
    End Function

End Class
