' Loads a list of stock-entry detail records into the grid sheet spd1_Main and then prepares the
' grid for input. Each record takes DanSuu sheet rows, and each field is written at the record's
' first row plus Fld(i).Dan, in column Fld(i).Retu. SetSpdFromList clears the sheet and calls
' SpdAddNewRow once per record. It then sets each row's delete-check state from m_GamenKyoka and
' the lot usage counts, and adds one trailing row when row adding is allowed. Afterwards it locks
' the grid if editing is not permitted and moves the caret to the first editable cell, storing it
' in m_curRow and m_curCol. SetSpdFromList reports failure to its caller through -255 and
' PO_ErrMsg, while SpdAddNewRow shows its own warning box.
Option Strict On
Option Explicit On

Partial Public Class StockEntryForm
    Inherits FRM_COM01_001

#Region "一覧表データ設定"
    ''' <summary>
    ''' 一覧表にデータを設定
    ''' </summary>
    ''' <param name="PI_Bd">設定するデータ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常 -255:異常</returns>
    ''' <remarks></remarks>
    Private Function SetSpdFromList(ByVal PI_Bd As List(Of CLS_D41_Nsk.gtypNskBd),
                                     ByRef PO_ErrMsg As String) As Integer
        ' Starts as the failure code; it only becomes 0 when every step in the Try block finishes
        ' without throwing.
        Dim nRtn As Integer = -255                                    '関数戻り値
        Dim nRow As Integer                                             'データの行
        Dim nDsp As Integer                                             '一覧の行

        Try
            PO_ErrMsg = ""
            ' Empties the sheet first, so the rows added below always start at sheet row 0 and any
            ' previous content is discarded.
            spd1_Main.RowCount = 0
            ' When PI_Bd is empty the loop does nothing, and only the optional trailing row and
            ' caret placement below still run.
            For nRow = 0 To PI_Bd.Count - 1
                ' Appends the new record at the current end of the sheet, which also puts the
                ' default slip kind into it; the fields written below then overwrite it with the
                ' record's own values.
                Call SpdAddNewRow(spd1_Main.RowCount)
                ' Takes the record's first sheet row as DanSuu times its list index, which assumes
                ' every earlier record used exactly DanSuu rows; e.g. DanSuu 2 and nRow 3 give row
                ' 6, so a field with Dan 1 lands on row 7.
                nDsp = m_SpdInfo.DanSuu * nRow

                spd1_Main.RowHeader.Cells(nDsp, 0).Value = PI_Bd(nRow).LINE_NO
                ' The delete check always starts unticked; whether the user may tick it is decided
                ' further down.
                SpdComm.SetCellValue_Boolean(spd1_Main, nDsp + m_SpdInfo.Fld(0).Dan, m_SpdInfo.Fld(0).Retu, False, False)

                SpdComm.SetCellValue_String(spd1_Main, nDsp + m_SpdInfo.Fld(31).Dan, m_SpdInfo.Fld(31).Retu, PI_Bd(nRow).DENKU_CD, False)
                SpdComm.SetCellValue_String(spd1_Main, nDsp + m_SpdInfo.Fld(1).Dan, m_SpdInfo.Fld(1).Retu, PI_Bd(nRow).DENKU_RM, False)
                SpdComm.SetCellValue_String(spd1_Main, nDsp + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu, PI_Bd(nRow).HIN_CD, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, nDsp + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu, PI_Bd(nRow).SUNPOU_1, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, nDsp + m_SpdInfo.Fld(8).Dan, m_SpdInfo.Fld(8).Retu, PI_Bd(nRow).SUNPOU_2, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, nDsp + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu, PI_Bd(nRow).SUNPOU_3, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, nDsp + m_SpdInfo.Fld(10).Dan, m_SpdInfo.Fld(10).Retu, PI_Bd(nRow).SUNPOU_4, False)
                SpdComm.SetCellValue_String(spd1_Main, nDsp + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu, PI_Bd(nRow).HIN_NM1, False)
                SpdComm.SetCellValue_String(spd1_Main, nDsp + m_SpdInfo.Fld(6).Dan, m_SpdInfo.Fld(6).Retu, PI_Bd(nRow).KIKAKU, False)
                SpdComm.SetCellValue_String(spd1_Main, nDsp + m_SpdInfo.Fld(12).Dan, m_SpdInfo.Fld(12).Retu, PI_Bd(nRow).SOUKO_CD, False)
                SpdComm.SetCellValue_String(spd1_Main, nDsp + m_SpdInfo.Fld(13).Dan, m_SpdInfo.Fld(13).Retu, PI_Bd(nRow).SOUKO_RM, False)
                SpdComm.SetCellValue_String(spd1_Main, nDsp + m_SpdInfo.Fld(2).Dan, m_SpdInfo.Fld(2).Retu, PI_Bd(nRow).LOT_NO, False)
                Dim strLOT_RENBAN As String = ""
                ' A lot serial of 0 is shown as a blank cell instead of "0"; e.g. 5 becomes "5",
                ' while 0 stays "".
                If Not PI_Bd(nRow).LOT_RENBAN = 0 Then strLOT_RENBAN = CStr(PI_Bd(nRow).LOT_RENBAN)
                SpdComm.SetCellValue_String(spd1_Main, nDsp + m_SpdInfo.Fld(3).Dan, m_SpdInfo.Fld(3).Retu, strLOT_RENBAN, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, nDsp + m_SpdInfo.Fld(15).Dan, m_SpdInfo.Fld(15).Retu, PI_Bd(nRow).INSU, False)
                SpdComm.SetCellValue_String(spd1_Main, nDsp + m_SpdInfo.Fld(16).Dan, m_SpdInfo.Fld(16).Retu, PI_Bd(nRow).SUR_TANI_NM, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, nDsp + m_SpdInfo.Fld(17).Dan, m_SpdInfo.Fld(17).Retu, PI_Bd(nRow).JUR, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, nDsp + m_SpdInfo.Fld(18).Dan, m_SpdInfo.Fld(18).Retu, PI_Bd(nRow).NAGASA, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, nDsp + m_SpdInfo.Fld(19).Dan, m_SpdInfo.Fld(19).Retu, PI_Bd(nRow).SUR, False)
                SpdComm.SetCellValue_String(spd1_Main, nDsp + m_SpdInfo.Fld(14).Dan, m_SpdInfo.Fld(14).Retu, PI_Bd(nRow).G_TANKA_KBN, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, nDsp + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu, PI_Bd(nRow).TANKA, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, nDsp + m_SpdInfo.Fld(21).Dan, m_SpdInfo.Fld(21).Retu, PI_Bd(nRow).KIN, False)
                SpdComm.SetCellValue_String(spd1_Main, nDsp + m_SpdInfo.Fld(22).Dan, m_SpdInfo.Fld(22).Retu, PI_Bd(nRow).BIKOU, False)
                SpdComm.SetCellValue_String(spd1_Main, nDsp + m_SpdInfo.Fld(23).Dan, m_SpdInfo.Fld(23).Retu, PI_Bd(nRow).MILL_NO, False)
                ' The order-detail link fields are filled only when the kino flag is on and
                ' processing-kind index 2 or 4 is selected; in every other case these cells are
                ' not written here.
                If gkinoNYUSYUKO_USE_JYUNOMEISAI AndAlso (cboSyoriKbn.SelectedIndex = 2 Or cboSyoriKbn.SelectedIndex = 4) Then
                    SpdComm.SetCellValue_Integer(spd1_Main, nDsp + m_SpdInfo.Fld(29).Dan, m_SpdInfo.Fld(29).Retu, PI_Bd(nRow).JDATA_NO, False)
                    SpdComm.SetCellValue_String(spd1_Main, nDsp + m_SpdInfo.Fld(24).Dan, m_SpdInfo.Fld(24).Retu, PI_Bd(nRow).JYU_NO, False)
                    SpdComm.SetCellValue_Integer(spd1_Main, nDsp + m_SpdInfo.Fld(30).Dan, m_SpdInfo.Fld(30).Retu, PI_Bd(nRow).JMEI_SEQ, False)
                    SpdComm.SetCellValue_Integer(spd1_Main, nDsp + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu, PI_Bd(nRow).JLINE_NO, False)
                End If
                ' CHECK_MK is stored as a number; any value other than zero shows as ticked.
                SpdComm.SetCellValue_Boolean(spd1_Main, nDsp + m_SpdInfo.Fld(26).Dan, m_SpdInfo.Fld(26).Retu, PI_Bd(nRow).CHECK_MK <> 0, False)
                SpdComm.SetCellValue_String(spd1_Main, nDsp + m_SpdInfo.Fld(32).Dan, m_SpdInfo.Fld(32).Retu, PI_Bd(nRow).HIN_SYU_CD, False)
                SpdComm.SetCellValue_String(spd1_Main, nDsp + m_SpdInfo.Fld(27).Dan, m_SpdInfo.Fld(27).Retu, PI_Bd(nRow).HIN_SYU_RM, False)
                SpdComm.SetCellValue_Integer(spd1_Main, nDsp + m_SpdInfo.Fld(33).Dan, m_SpdInfo.Fld(33).Retu, PI_Bd(nRow).HIN_SYU_BNR, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, nDsp + m_SpdInfo.Fld(11).Dan, m_SpdInfo.Fld(11).Retu, PI_Bd(nRow).TANI_JUR, False)
                SpdComm.SetCellValue_Integer(spd1_Main, nDsp + m_SpdInfo.Fld(28).Dan, m_SpdInfo.Fld(28).Retu, PI_Bd(nRow).MEI_SEQ, False)
                '国交対応
                SpdComm.SetCellValue_String(spd1_Main, nDsp + m_SpdInfo.Fld(34).Dan, m_SpdInfo.Fld(34).Retu, PI_Bd(nRow).Hin_JIGYOU_CD, False)                     '事業所コード
                SpdComm.SetCellValue_Integer(spd1_Main, nDsp + m_SpdInfo.Fld(49).Dan, m_SpdInfo.Fld(49).Retu, PI_Bd(nRow).Hin_JUR_HSU_FL, False)                    '重量表示フラグ
                SpdComm.SetCellValue_Integer(spd1_Main, nDsp + m_SpdInfo.Fld(48).Dan, m_SpdInfo.Fld(48).Retu, PI_Bd(nRow).Hin_LOT_FL, False)                        'ロットフラグ
                SpdComm.SetCellValue_Integer(spd1_Main, nDsp + m_SpdInfo.Fld(35).Dan, m_SpdInfo.Fld(35).Retu, PI_Bd(nRow).Hin_ZAIKO_YOUHI, False)                  '在庫要否
                SpdComm.SetCellValue_Integer(spd1_Main, nDsp + m_SpdInfo.Fld(36).Dan, m_SpdInfo.Fld(36).Retu, PI_Bd(nRow).Hin_GENKA_HOU, False)                    '原価方法
                SpdComm.SetCellValue_Integer(spd1_Main, nDsp + m_SpdInfo.Fld(37).Dan, m_SpdInfo.Fld(37).Retu, PI_Bd(nRow).Hin_SUR_KANRI_KBN, False)                '数量管理区分
                SpdComm.SetCellValue_Integer(spd1_Main, nDsp + m_SpdInfo.Fld(38).Dan, m_SpdInfo.Fld(38).Retu, PI_Bd(nRow).Hin_KNG_HSU_FL, False)                    '金額表示フラグ
                SpdComm.SetCellValue_Decimal(spd1_Main, nDsp + m_SpdInfo.Fld(50).Dan, m_SpdInfo.Fld(50).Retu, PI_Bd(nRow).Kou_HIJYU, False)                         '（工）比重
                SpdComm.SetCellValue_Decimal(spd1_Main, nDsp + m_SpdInfo.Fld(51).Dan, m_SpdInfo.Fld(51).Retu, PI_Bd(nRow).Hyo_METUKE, False)                        '（表）目付
                SpdComm.SetCellValue_Integer(spd1_Main, nDsp + m_SpdInfo.Fld(52).Dan, m_SpdInfo.Fld(52).Retu, PI_Bd(nRow).Kei_JUR_KEI_FL, False)                    '計算書重量計フラグ（変更）
                SpdComm.SetCellValue_Decimal(spd1_Main, nDsp + m_SpdInfo.Fld(39).Dan, m_SpdInfo.Fld(39).Retu, PI_Bd(nRow).SurGenTnk_Standard, False)                '数量原価（標準単価）
                SpdComm.SetCellValue_Decimal(spd1_Main, nDsp + m_SpdInfo.Fld(40).Dan, m_SpdInfo.Fld(40).Retu, PI_Bd(nRow).JurGenTnk_Standard, False)                '重量原価（標準単価）
                SpdComm.SetCellValue_Decimal(spd1_Main, nDsp + m_SpdInfo.Fld(41).Dan, m_SpdInfo.Fld(41).Retu, PI_Bd(nRow).SurZaikoTnk, False)                      '数量在庫単価
                SpdComm.SetCellValue_Decimal(spd1_Main, nDsp + m_SpdInfo.Fld(42).Dan, m_SpdInfo.Fld(42).Retu, PI_Bd(nRow).JurZaikoTnk, False)                      '重量在庫単価
                SpdComm.SetCellValue_Integer(spd1_Main, nDsp + m_SpdInfo.Fld(43).Dan, m_SpdInfo.Fld(43).Retu, PI_Bd(nRow).LotUriCnt, False)                        'ロット：売上数
                SpdComm.SetCellValue_Integer(spd1_Main, nDsp + m_SpdInfo.Fld(44).Dan, m_SpdInfo.Fld(44).Retu, PI_Bd(nRow).LotNskCnt, False)                        'ロット：入出庫数
                SpdComm.SetCellValue_Integer(spd1_Main, nDsp + m_SpdInfo.Fld(45).Dan, m_SpdInfo.Fld(45).Retu, PI_Bd(nRow).LotCutCnt, False)
                SpdComm.SetCellValue_Integer(spd1_Main, nDsp + m_SpdInfo.Fld(46).Dan, m_SpdInfo.Fld(46).Retu, PI_Bd(nRow).LotPrdCnt, False)                        'ロット：生産数
                SpdComm.SetCellValue_Integer(spd1_Main, nDsp + m_SpdInfo.Fld(47).Dan, m_SpdInfo.Fld(47).Retu, PI_Bd(nRow).LotMacCnt, False)

                ' A record may only be marked for deletion when row deletion is permitted and its
                ' lot has no recorded use; e.g. LotUriCnt 1 with the other four counts at 0 adds
                ' up to 1, so the check stays locked.
                If m_GamenKyoka.RowDel AndAlso PI_Bd(nRow).LotUriCnt + PI_Bd(nRow).LotNskCnt + PI_Bd(nRow).LotCutCnt + PI_Bd(nRow).LotPrdCnt + PI_Bd(nRow).LotMacCnt = 0 Then
                    ' Both the cell's Locked property and its SpdComm editable state are set, and
                    ' they always agree. This must happen after SpdAddNewRow, because each record
                    ' was the last row when it was added and therefore got a locked check there.
                    spd1_Main.Cells(nDsp + m_SpdInfo.Fld(0).Dan, m_SpdInfo.Fld(0).Retu).Locked = False
                    SpdComm.SetCellState_Editable(spd1_Main, nDsp + m_SpdInfo.Fld(0).Dan, m_SpdInfo.Fld(0).Retu, True, Nothing)
                Else
                    spd1_Main.Cells(nDsp + m_SpdInfo.Fld(0).Dan, m_SpdInfo.Fld(0).Retu).Locked = True
                    SpdComm.SetCellState_Editable(spd1_Main, nDsp + m_SpdInfo.Fld(0).Dan, m_SpdInfo.Fld(0).Retu, False, Nothing)
                End If
                ' Runs once per record after all its values and its delete-check state are in
                ' place, passing the record's first sheet row.
                Call SpdSetCellState_OneLine(nDsp)
            Next

            '248 ・「すべて」タブにてDeleteキーで行削除し、行削除したタブ以外の選択タブで入出庫入力を表示すると、一行追加される
            If m_GamenKyoka.RowAdd Then
                ' Adds the trailing row after the data rows. SpdAddNewRow locks the delete check
                ' of this last row.
                Call SpdAddNewRow(spd1_Main.RowCount)
            End If

            ' In read-only mode every displayed column of every row, the trailing row included, is
            ' locked and set to UnEditable_Skip.
            If Not m_GamenKyoka.EditValue Then
                With spd1_Main
                    ' The guard prevents the range ending at RowCount - 1 from becoming -1 when
                    ' the sheet has no rows.
                    If .RowCount > 0 Then
                        .Cells(0, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1).Locked = True
                        SpdComm.SetCellState(spd1_Main, 0, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1, SpdComm.genmCellState.UnEditable_Skip)
                    End If
                End With
            End If

            ' The caret is placed only when the sheet has at least one row, whether from data or
            ' from the trailing row.
            If spd1_Main.RowCount > 0 Then
                Dim nStartRow As Integer = 0
                Dim nCOL As Integer = 0
                With ItemSpread
                    With .ActiveSheet
                        ' Puts the active cell on the first row and column outside the frozen
                        ' area, then scrolls it into view.
                        If .FrozenRowCount > 0 Then
                            nStartRow = .FrozenRowCount
                        End If
                        If .FrozenColumnCount > 0 Then
                            nCOL = .FrozenColumnCount
                        End If
                        .SetActiveCell(nStartRow, nCOL)
                    End With
                    .ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
                End With
                With ItemSpread
                    ' Searches from cell (0,0) for the next editable cell and writes the result
                    ' into m_curRow and m_curCol, which ShowEditor and the rest of the form then
                    ' use as the current position.
                    SpdComm2.SearchNextCell(m_SpdInfo, .ActiveSheet, 0, 0, SpdComm2.SearchDirection.NextEditableNoSkip, m_curRow, m_curCol)
                    .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    .ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
                End With
                ' Opens the editor on the cell found; in read-only mode this is wherever the
                ' search ended, since every cell was locked above.
                Call ShowEditor(m_curRow, m_curCol, False, False)
            End If
            nRtn = 0
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the method that created it, so the message names this
            ' class and this method.
            Dim objStack As New StackTrace()            ' スタックトレースオブジェクトの作成
            Dim objStFrame As StackFrame = objStack.GetFrame(0)
            ' Gives the exception text, a blank line, then the type name and method name; nRtn
            ' keeps -255.
            PO_ErrMsg = ex.Message() & vbNewLine & vbNewLine _
                & objStFrame.GetMethod.ReflectedType.ToString & vbNewLine & objStFrame.GetMethod.Name
        End Try

        Return nRtn

    End Function

    ''' <summary>
    ''' 行追加
    ''' </summary>
    ''' <param name="PI_RowPos">追加位置</param>
    ''' <remarks></remarks>
    Private Sub SpdAddNewRow(ByVal PI_RowPos As Integer)
        Dim strSyoriNM As String = ""                                           '処理名
        Try

            ' Inserts a new record at PI_RowPos with a top detail border and "*", using the layout
            ' in m_SpdInfo.
            Call SpdComm2.AddNewRow(m_SpdInfo, spd1_Main, PI_RowPos, SpdComm2.cellBorderType.Meisai_Top, "*")
            '電区セット
            SpdComm.SetCellValue_String(spd1_Main, PI_RowPos + m_SpdInfo.Fld(31).Dan, m_SpdInfo.Fld(31).Retu, m_Denku(m_nInitDenkuIdx).DENKU_CD, False)              '電区
            SpdComm.SetCellValue_String(spd1_Main, PI_RowPos + m_SpdInfo.Fld(1).Dan, m_SpdInfo.Fld(1).Retu, m_Denku(m_nInitDenkuIdx).DENKU_RM, False)                 '電区略名
            ' After the insert, a row at PI_RowPos equal to RowCount minus DanSuu is the last
            ' record, so its delete check stays locked; only rows inserted before the last record
            ' get an unlocked check, and only with row-delete permission.
            If m_GamenKyoka.RowDel AndAlso PI_RowPos < spd1_Main.RowCount - m_SpdInfo.DanSuu Then  '最後の行には削除チェックを追加しない
                spd1_Main.Cells(PI_RowPos + m_SpdInfo.Fld(0).Dan, m_SpdInfo.Fld(0).Retu).Locked = False
                SpdComm.SetCellState_Editable(spd1_Main, PI_RowPos + m_SpdInfo.Fld(0).Dan, m_SpdInfo.Fld(0).Retu, True, Nothing)
            Else
                spd1_Main.Cells(PI_RowPos + m_SpdInfo.Fld(0).Dan, m_SpdInfo.Fld(0).Retu).Locked = True
                SpdComm.SetCellState_Editable(spd1_Main, PI_RowPos + m_SpdInfo.Fld(0).Dan, m_SpdInfo.Fld(0).Retu, False, Nothing)
            End If

        Catch ex As Exception
            Dim objStack As New StackTrace()            ' スタックトレースオブジェクトの作成
            Dim objStFrame As StackFrame = objStack.GetFrame(0)
            ' An empty strSyoriNM means success, so only a caught exception causes a message.
            strSyoriNM = ex.Message() & vbNewLine & vbNewLine _
                             & objStFrame.GetMethod.ReflectedType.ToString & vbNewLine & objStFrame.GetMethod.Name
        Finally
            ' Errors are shown to the user here instead of being returned, so callers such as
            ' SetSpdFromList carry on after a failed insert.
            If strSyoriNM <> "" Then
                MessageBox.Show(strSyoriNM, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
#End Region
End Class
