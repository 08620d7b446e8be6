' Fills the processing form's detail grid from a list of records, where each record takes a block
' of DanSuu sheet rows and each field is placed by the Dan (row offset in the block) and Retu
' (column) held in m_SpdInfo.Fld. SetSpdFromList clears the sheet and calls SpdAddNewRow once per
' record to append and preset a block. It then overwrites that block's cells with the record's
' values and decides whether the record's Fld(0) check cell can be edited. If adding rows is
' permitted, an empty entry block is appended that carries the last group number. If editing
' values is not permitted, every displayed cell is locked, and finally the first editable cell is
' activated and its editor opened.
Imports FarPoint.Win.Spread
Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

    '================================================================================
    '   共通変数
    '================================================================================

    '列情報

    '更新行,列

    '画面情報


    '分類テーブル（メモリ常駐）

#Region " Edit "
#Region " スプレッド設定・書込 "

    '------------------------------------------------------------------------------------------
    '   スプレッド設定処理
    '------------------------------------------------------------------------------------------
    Private Function SetSpdFromList(PI_Bd As List(Of CLS_D65_Mac.gtypMacBd), ByRef PO_ErrMsg As String) As Integer
        '   ワーク
        Dim nRtn As Integer = -255
        ' Returns 0 when the grid is filled, or -255 with PO_ErrMsg set when an exception is
        ' caught; nRtn stays -255 until the last step of the Try succeeds. nRow stays 0
        ' throughout, so record i starts at row i * DanSuu.
        Dim nRow As Integer     ' 明細用行P
        Dim nDetRow As Integer  ' 明細用行
        Dim nCol As Integer     ' 列位置
        Dim nDataRow As Integer

        Dim nGroup As Integer
        Dim nLineNo As Integer
        Dim o_nPreGroupNo As Integer


        ' nGroup starts at 1 so an empty list still gives the entry block group 1; inside the loop
        ' it follows each record's GROUP_NO and ends holding the last one.
        nGroup = 1

        Try
            PO_ErrMsg = ""

            With spd1_Main
                ' Clearing to zero rows first means SpdAddNewRow(spd1_Main.RowCount) always
                ' appends at the end, so record blocks lie one after another from row 0.
                .RowCount = 0
            End With

            With m_SpdInfo
                nRow = 0

                For nDataRow = 0 To PI_Bd.Count - 1

                    ' SpdAddNewRow presets the new block's department code and name from the
                    ' default entry and locks its Fld(0) cell; the assignments below replace those
                    ' values with the record's own and decide the lock again.
                    SpdAddNewRow(spd1_Main.RowCount)

                    '   表示行設定
                    nDetRow = nRow + nDataRow * .DanSuu
                    ' Example: with DanSuu = 2, the third record (nDataRow = 2) starts at row 4,
                    ' so a field with Dan = 1 goes to row 5; the row header of the block's first
                    ' row shows LINE_NO.
                    spd1_Main.RowHeader.Cells(nDetRow, 0).Value = PI_Bd(nDataRow).LINE_NO

                    With .Fld(0)
                        ' The check cell always starts unchecked; whether it can be ticked is
                        ' decided after all values are written.
                        SpdComm.SetCellValue_Boolean(spd1_Main, nDetRow + .Dan, .Retu, (False))
                    End With

                    With .Fld(30)
                        SpdComm.SetCellValue_String(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).DENKU_CD)
                    End With

                    With .Fld(1)
                        SpdComm.SetCellValue_String(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).DENKU_RM)
                    End With

                    With .Fld(5)
                        SpdComm.SetCellValue_Integer(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).GROUP_NO)
                    End With

                    nGroup = PI_Bd(nDataRow).GROUP_NO

                    With .Fld(4)
                        SpdComm.SetCellValue_String(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).HIN_CD)
                    End With

                    With .Fld(2)
                        SpdComm.SetCellValue_String(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).LOT_NO)
                    End With

                    With .Fld(3)
                        Dim wRenban As String = ""
                        ' A LOT_RENBAN of 0 is shown as a blank cell; any other value is shown as
                        ' its number in text form.
                        If PI_Bd(nDataRow).LOT_RENBAN <> 0 Then wRenban = CStr(PI_Bd(nDataRow).LOT_RENBAN)
                        SpdComm.SetCellValue_String(spd1_Main, nDetRow + .Dan, .Retu, wRenban)
                    End With

                    With .Fld(6)
                        SpdComm.SetCellValue_String(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).HIN_NM1)
                    End With

                    With .Fld(7)
                        SpdComm.SetCellValue_String(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).KIKAKU)
                    End With

                    With .Fld(8)
                        SpdComm.SetCellValue_Decimal(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).SUNPOU_1)
                    End With

                    With .Fld(11)
                        SpdComm.SetCellValue_Decimal(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).SUNPOU_2)
                    End With

                    With .Fld(14)
                        SpdComm.SetCellValue_Decimal(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).SUNPOU_4)
                    End With

                    With .Fld(9)
                        SpdComm.SetCellValue_Decimal(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).KOUSA_1_P)
                    End With

                    With .Fld(10)
                        SpdComm.SetCellValue_Decimal(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).KOUSA_1_N)
                    End With


                    With .Fld(12)
                        SpdComm.SetCellValue_Decimal(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).KOUSA_2_P)
                    End With

                    With .Fld(13)
                        SpdComm.SetCellValue_Decimal(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).KOUSA_2_N)
                    End With


                    With .Fld(15)
                        SpdComm.SetCellValue_Decimal(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).KOUSA_4_P)
                    End With

                    With .Fld(16)
                        SpdComm.SetCellValue_Decimal(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).KOUSA_4_N)
                    End With

                    With .Fld(C_ZAIFIELD_COLS)
                        SpdComm.SetCellValue_Decimal(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).TANI_JUR)
                    End With

                    ' Warehouse code and name are written only when FK01.gunyUSE_SOUKO equals
                    ' genmKyokaKbn.Ari; otherwise those cells keep whatever SpdAddNewRow left in
                    ' them.
                    If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                        With .Fld(18)
                            SpdComm.SetCellValue_String(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).SOUKO_CD)
                        End With
                        With .Fld(19)
                            SpdComm.SetCellValue_String(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).SOUKO_RM)
                        End With
                    End If

                    With .Fld(20)
                        SpdComm.SetCellValue_Decimal(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).INSU)
                    End With

                    With .Fld(21)
                        SpdComm.SetCellValue_Decimal(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).JUR)
                    End With

                    With .Fld(23)
                        SpdComm.SetCellValue_String(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).SUR_TANI_NM)
                    End With

                    With .Fld(22)
                        SpdComm.SetCellValue_String(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).G_TANKA_KBN)
                    End With

                    With .Fld(24)
                        SpdComm.SetCellValue_Decimal(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).GENTANKA)
                    End With

                    With .Fld(25)
                        SpdComm.SetCellValue_Decimal(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).GENKA)
                    End With

                    With .Fld(26)
                        SpdComm.SetCellValue_String(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).BIKOU)
                    End With

                    With .Fld(49)
                        SpdComm.SetCellValue_Integer(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).JDATA_NO)
                    End With

                    With .Fld(27)
                        SpdComm.SetCellValue_String(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).JYU_NO)
                    End With

                    With .Fld(50)
                        SpdComm.SetCellValue_Integer(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).JMEI_SEQ)
                    End With

                    With .Fld(28)
                        SpdComm.SetCellValue_Integer(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).JLINE_NO)
                    End With

                    With .Fld(29)
                        SpdComm.SetCellValue_Integer(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).MEI_SEQ)
                    End With

                    With .Fld(35)
                        SpdComm.SetCellValue_Decimal(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).Kou_HIJYU)
                    End With

                    With .Fld(36)
                        SpdComm.SetCellValue_Decimal(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).Hyo_METUKE)
                    End With

                    With .Fld(37)
                        SpdComm.SetCellValue_Integer(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).Kei_JUR_KEI_FL)
                    End With
                    With .Fld(33)
                        SpdComm.SetCellValue_Integer(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).Hin_LOT_FL)
                    End With
                    With .Fld(31)
                        SpdComm.SetCellValue_String(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).Hin_JIGYOU_CD)
                    End With
                    With .Fld(34)
                        SpdComm.SetCellValue_Integer(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).Hin_JUR_HSU_FL)
                    End With
                    With .Fld(33)
                        SpdComm.SetCellValue_Integer(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).Hin_LOT_FL)
                    End With
                    With .Fld(32)
                        SpdComm.SetCellValue_Integer(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).Hin_ZAIKO_YOUHI)
                    End With
                    With .Fld(38)
                        SpdComm.SetCellValue_Integer(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).Hin_GENKA_HOU)
                    End With

                    ' LotUriCnt, LotNskCnt, LotCutCnt and LotMacCnt are also summed below to
                    ' decide whether the check cell can be edited.
                    With .Fld(45)
                        SpdComm.SetCellValue_Integer(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).LotUriCnt)
                    End With

                    With .Fld(47)
                        SpdComm.SetCellValue_Integer(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).LotNskCnt)
                    End With

                    With .Fld(44)
                        SpdComm.SetCellValue_Integer(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).LotCutCnt)
                    End With

                    With .Fld(46)
                        SpdComm.SetCellValue_Integer(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).LotPrdCnt)
                    End With
                    With .Fld(48)
                        SpdComm.SetCellValue_Integer(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).LotMacCnt)
                    End With


                    With .Fld(40)
                        SpdComm.SetCellValue_Decimal(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).Hin_SUR_HGEN_TNK_NUKI)
                    End With

                    With .Fld(41)
                        SpdComm.SetCellValue_Decimal(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).Hin_JUR_HGEN_TNK_NUKI)
                    End With

                    With .Fld(42)
                        SpdComm.SetCellValue_Decimal(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).Hin_SUR_ZAI_TNK)
                    End With

                    With .Fld(43)
                        SpdComm.SetCellValue_Decimal(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).Hin_JUR_ZAI_TNK)
                    End With
                    With .Fld(39)
                        SpdComm.SetCellValue_Integer(spd1_Main, nDetRow + .Dan, .Retu, PI_Bd(nDataRow).Hin_KNG_HSU_FL)
                    End With


                    ' The check cell is made editable only when row deletion is permitted and
                    ' those four lot counts sum to zero; for example LotUriCnt = 0 and LotNskCnt =
                    ' 1 give a sum of 1, so the cell is locked. Locked and SetCellState_Editable
                    ' are set together in every branch.
                    If m_GamenKyoka.RowDel Then
                        If PI_Bd(nDataRow).LotUriCnt + PI_Bd(nDataRow).LotNskCnt + PI_Bd(nDataRow).LotCutCnt + PI_Bd(nDataRow).LotMacCnt = 0 Then
                            With .Fld(0)
                                spd1_Main.Cells(nDetRow + .Dan, .Retu).Locked = False
                                SpdComm.SetCellState_Editable(spd1_Main, nDetRow + .Dan, .Retu, True)
                            End With
                        Else
                            'デフォルト段変更不可
                            With .Fld(0)
                                spd1_Main.Cells(nDetRow + .Dan, .Retu).Locked = True
                                SpdComm.SetCellState_Editable(spd1_Main, nDetRow + .Dan, .Retu, False)
                            End With
                        End If
                    Else
                        'デフォルト段変更不可
                        With .Fld(0)
                            spd1_Main.Cells(nDetRow + .Dan, .Retu).Locked = True
                            SpdComm.SetCellState_Editable(spd1_Main, nDetRow + .Dan, .Retu, False)
                        End With
                    End If

                    ' Runs once per record block, after all its values and the check-cell lock are
                    ' in place.
                    SpdSetCellState_OneLine(nDetRow)
                Next
                '表示行
                If m_GamenKyoka.RowAdd Then
                    ' The entry block is appended after the data, and its group cell sits at
                    ' RowCount - DanSuu + Fld(5).Dan, the group field of that last block.
                    SpdAddNewRow(spd1_Main.RowCount)
                    ' nDetRow is the start row of the last record, or 0 when the list is empty or
                    ' has one record. With DanSuu = 2 and three records it is 4, so the group
                    ' number is read back from the last record's cell. Otherwise nGroup is used,
                    ' which is 1 for an empty list or the single record's GROUP_NO.
                    If nDetRow >= m_SpdInfo.DanSuu Then
                        With m_SpdInfo.Fld(5)

                            o_nPreGroupNo = SpdComm.GetCellValue_Integer(spd1_Main, nDetRow + m_SpdInfo.Fld(5).Dan, .Retu)
                            SpdComm.SetCellValue_Integer(spd1_Main, spd1_Main.RowCount - m_SpdInfo.DanSuu + .Dan, .Retu, o_nPreGroupNo)
                        End With
                    Else
                        With m_SpdInfo.Fld(5)
                            SpdComm.SetCellValue_Integer(spd1_Main, spd1_Main.RowCount - m_SpdInfo.DanSuu + .Dan, .Retu, nGroup)
                        End With
                    End If

                End If

            End With

            ' Without value-edit permission, every cell in columns 0 to ColCnt_Dsp - 1 of every
            ' row, including the entry block, is locked and marked UnEditable_Skip. This overrides
            ' the check-cell states set above.
            If Not m_GamenKyoka.EditValue Then
                With spd1_Main
                    If .RowCount > 0 Then
                        .Cells(0, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1).Locked = True
                        SpdComm.SetCellState(spd1_Main, 0, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1, SpdComm.genmCellState.UnEditable_Skip)
                    End If
                End With
            End If

            ' Skipped for an empty grid, so m_curRow and m_curCol keep their previous values and
            ' no editor is shown.
            If spd1_Main.RowCount > 0 Then
                '###229 SearchNextCellで行列位置を取得する前にセルポジションを合わせないと行列位置が合わない
                With DetailSpread
                    Dim nRowWork As Integer = 0
                    Dim nColWork As Integer = 0
                    With .ActiveSheet
                        ' The first cell outside the frozen rows and columns is activated and
                        ' scrolled to the top-left; with 1 frozen row and 2 frozen columns that is
                        ' cell (1, 2).
                        If .FrozenRowCount > 0 Then nRowWork = .FrozenRowCount
                        If .FrozenColumnCount > 0 Then nColWork = .FrozenColumnCount
                        .SetActiveCell(nRowWork, nColWork)
                    End With
                    .ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                End With
                With DetailSpread
                    ' SearchNextCell scans from (0, 0) for the next editable cell and stores it in
                    ' m_curRow and m_curCol. That cell is then activated, scrolled into view and
                    ' opened with ShowEditor.
                    SpdComm2.SearchNextCell(m_SpdInfo, .ActiveSheet, 0, 0, SpdComm2.SearchDirection.NextEditableNoSkip, m_curRow, m_curCol)
                    .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    .ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                End With

                ShowEditor(m_curRow, m_curCol, False, False)
            End If

            nRtn = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message carries the exception
            ' text, the declaring class and the method name, while nRtn stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        End Try

        Return nRtn

    End Function

#End Region


    '------------------------------------------------------------------------------------------
    '   Function    : スプレッド行追加処理
    '   Param       : I PI_RowPos   : 行挿入位置
    '   Return      : なし
    '------------------------------------------------------------------------------------------
    Private Sub SpdAddNewRow(ByVal PI_RowPos As Integer)
        '   ワーク変数
        Dim wMsg As String = ""

        ' Adds a block at PI_RowPos through SpdComm2.AddNewRow with the Meisai_Top border, then
        ' presets the department code and short name from m_DenkuMac(m_nInitDenkuIdx). Exceptions
        ' are not rethrown but shown in a message box, so a caller such as SetSpdFromList goes on
        ' with its next step and still returns 0.
        Try
            '   行追加
            SpdComm2.AddNewRow(m_SpdInfo, spd1_Main, PI_RowPos, SpdComm2.cellBorderType.Meisai_Top, "*")

            '   部門設定
            With m_SpdInfo
                'コード
                With .Fld(30)
                    SpdComm.SetCellValue_String(spd1_Main, PI_RowPos + .Dan, .Retu, m_DenkuMac(m_nInitDenkuIdx).DENKU_CD)
                End With

                '略名
                With .Fld(1)
                    SpdComm.SetCellValue_String(spd1_Main, PI_RowPos + .Dan, .Retu, m_DenkuMac(m_nInitDenkuIdx).DENKU_RM)
                End With

                ' The block counts as an existing data row when it starts before RowCount -
                ' DanSuu, measured after the add, i.e. before the last block. For example, with
                ' DanSuu = 2 and 6 rows, position 2 qualifies and position 4 does not. Only such
                ' blocks get an editable check cell, and only with row-deletion permission; a
                ' block appended at the end is always locked here.
                If m_GamenKyoka.RowDel AndAlso PI_RowPos < (spd1_Main.RowCount - m_SpdInfo.DanSuu) Then      '追加行でない行
                    '      デフォルト段変更可
                    With .Fld(0)
                        spd1_Main.Cells(PI_RowPos + .Dan, .Retu).Locked = False
                        SpdComm.SetCellState_Editable(spd1_Main, PI_RowPos + .Dan, .Retu, True)
                    End With
                Else     '追加行
                    With .Fld(0)
                        '   デフォルト段変更不可
                        spd1_Main.Cells(PI_RowPos + .Dan, .Retu).Locked = True
                        SpdComm.SetCellState_Editable(spd1_Main, PI_RowPos + .Dan, .Retu, False)
                    End With
                End If
            End With

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            ' The message box is shown from Finally only when the Catch filled wMsg, so a call
            ' that succeeds shows nothing.
            If wMsg <> "" Then
                'メッセージを表示する
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
#End Region

End Class
