' Reacts to a change of the 電区分 code on one logical line of spd1_Main, where each Fld(n) of
' m_SpdInfo gives a row offset (Dan) from PI_FirstRow and a column (Retu). All needed cells are
' read first, then quantities and unit price are given the sign set for the code in m_DenkuSir,
' and cells are cleared according to the code, the product code and the W_ROW_FL value. Only after
' these writes are the amount, the per-line amount handling, the cell states, a possible new
' trailing line and the footer refreshed, so each of those steps sees the final values. Any
' exception is turned into a message box instead of being passed to the caller.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType


Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' 電区分変更時
    ''' </summary>
    ''' <param name="PI_FirstRow">処理開始行</param>
    ''' <param name="PI_RefreshTotal">フッタ更新を行う場合はTrue</param>
    ''' <remarks></remarks>
    Private Sub SpdInput_On_Denku(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)

        ' Receives the amount from AutoCalc_Kin below; this variable is what gets written into
        ' Fld(32).
        Dim W_TI_KIN As Decimal
        ' Doubles as the error flag: it stays empty on success, and the Finally block shows a
        ' message only when the Catch has filled it.
        Dim W_ErrMsg As String = ""
        '電区分（番号）
        Dim W_DENKU_KBN As Integer
        '電区分（文字列）
        Dim W_DENKU_CD As String
        '品コード
        Dim W_HIN_CD As String
        ' These defaults are overwritten by the cell reads below; the variables matter later
        ' because the Case Else branch resets them and AutoCalc_Kin consumes the quantity, unit
        ' price and 備考 values held here.
        Dim W_URIAGE As Decimal = 0
        Dim W_SIIRE As Decimal = 0
        Dim W_ZAIKONYURYOKU As Decimal = 0
        Dim W_BIKO As String = ""
        Dim W_TANKA As Decimal = 0
        Dim W_JURKEIKBN_FL As FKDef.genmJurKeiFl = FKDef.genmJurKeiFl.NotNeed
        Dim W_TGGIMEKBN_FL As Decimal = 0

        Try
            Dim W_LOT_FL As FKDef.genmLotFl
            Dim W_ZAI_YOU_FL As FKDef.genmZaikoYouhi
            Dim W_JURHSU_FL As FKDef.genmJurHsuFl
            ' A value of 0 from Fld(43) selects the full switching branch below; any other value
            ' limits the clearing to the four codes in the ElseIf.
            Dim W_ROW_FL As Integer
            Dim W_ZENKAI As Decimal

            ' All reads happen before any write, so W_HIN_CD still holds the product code even
            ' though the Case Else branch later blanks Fld(4).
            With m_SpdInfo
                With .Fld(43)
                    W_ROW_FL = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '電区分を取得
                With .Fld(48)
                    ' The code is kept as a string for the Select Case and the "190" test, and is
                    ' also converted to an index into m_DenkuSir. An index outside that collection
                    ' makes the sign steps throw, which ends in the Catch block.
                    W_DENKU_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With
                '電区分（文字列を番号に変換）
                W_DENKU_KBN = FK07.FK07_GetDenkuIdx(m_DenkuSir, W_DENKU_CD)

                '品コード
                With .Fld(4)
                    W_HIN_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '数量
                With .Fld(20)
                    ' Quantity and quantity 2 are read here so that their signs can be normalised
                    ' and they can be fed into the amount calculation.
                    W_URIAGE = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '数量２
                With .Fld(21)
                    W_SIIRE = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                With .Fld(16)
                    W_ZENKAI = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                With .Fld(30)
                    W_ZAIKONYURYOKU = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '備考
                With .Fld(26)
                    W_BIKO = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '単価
                With .Fld(31)
                    W_TANKA = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                'Lot管理区分を取得
                With .Fld(69)
                    ' The flag cells read here and below are the values that the Case Else branch
                    ' overwrites with fixed defaults.
                    W_LOT_FL = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                With .Fld(78)
                    W_JURKEIKBN_FL = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                With .Fld(19)
                    W_TGGIMEKBN_FL = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '在庫要不要区分を取得
                With .Fld(67)
                    W_ZAI_YOU_FL = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                With .Fld(75)
                    W_JURHSU_FL = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                '数量の符号を電区分に合わせる
                W_URIAGE = Math.Abs(W_URIAGE) * m_DenkuSir(W_DENKU_KBN).SUR_FUGO
                ' Multiplying the absolute value by SUR_FUGO makes the step repeatable: with a
                ' sign of -1, both 5 and -5 become -5, and with 1 both become 5, so running it
                ' twice gives the same result.
                With .Fld(20)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, W_URIAGE, False)
                End With

                '数量２の符号を電区分に合わせる
                W_SIIRE = Math.Abs(W_SIIRE) * m_DenkuSir(W_DENKU_KBN).SUR_FUGO
                With .Fld(21)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, W_SIIRE, False)
                End With

                ' The inventory input value follows the quantity sign SUR_FUGO, not the unit price
                ' sign.
                W_ZAIKONYURYOKU = Math.Abs(W_ZAIKONYURYOKU) * m_DenkuSir(W_DENKU_KBN).SUR_FUGO
                With .Fld(30)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, W_ZAIKONYURYOKU, False)
                End With

                '単価の符号を電区分に合わせる
                W_TANKA = Math.Abs(W_TANKA) * m_DenkuSir(W_DENKU_KBN).TANKA_FUGO
                ' The unit price uses its own sign, TANKA_FUGO, so for a given code it can have a
                ' different sign from the quantities.
                With .Fld(31)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, W_TANKA, False)
                End With

                '***********
                '電区分の切り替え
                '***********
                If W_ROW_FL = 0 Then
                    ' The match is on the raw string, so a code with extra spaces or an empty code
                    ' falls into Case Else and the whole line is wiped.
                    Select Case W_DENKU_CD
                        ' For "110" and "120", cells are cleared only when no product code is
                        ' entered: Fld(5) and Fld(6) are blanked, and a line that has a product
                        ' keeps everything.
                        Case "110", "120"
                            If W_HIN_CD = "" Then
                                With .Fld(5)
                                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                                End With
                                With .Fld(6)
                                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                                End With
                            End If

                        ' For these four codes, a line without a product loses Fld(5) and Fld(6);
                        ' a line with a product keeps them and loses Fld(24) and Fld(25) instead.
                        Case "111", "121", "112", "122"
                            If W_HIN_CD = "" Then
                                With .Fld(5)
                                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                                End With
                                With .Fld(6)
                                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                                End With
                            Else
                                With .Fld(24)
                                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                                End With
                                With .Fld(25)
                                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                                End With
                            End If

                        ' Same as the previous group, except that a line with a product also loses
                        ' Fld(22) and Fld(23) when FK01.gunyUSE_SOUKO equals genmKyokaKbn.Ari.
                        Case "113", "123", "114"
                            If W_HIN_CD = "" Then
                                With .Fld(5)
                                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                                End With
                                With .Fld(6)
                                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                                End With
                            Else
                                ' Fld(22) and Fld(23) are only touched when this setting equals
                                ' Ari, both here and in Case Else.
                                If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                    With .Fld(22)
                                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                                    End With
                                    With .Fld(23)
                                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                                    End With
                                End If
                                With .Fld(24)
                                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                                End With
                                With .Fld(25)
                                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                                End With
                            End If

                        ' Any other code resets the whole line: the product code, text cells,
                        ' numeric cells set to 0, and flag cells set to fixed enum defaults. The
                        ' local variables are reset too, because the amount calculation after the
                        ' Select reads them instead of rereading the cells.
                        Case Else
                            '以下をクリアする
                            '品名コード
                            With .Fld(4)
                                ' Blanking Fld(4) here does not affect W_HIN_CD, which was read
                                ' earlier; nothing after this point reads W_HIN_CD.
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                            End With
                            With .Fld(7)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                            End With
                            With .Fld(10)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                            End With
                            With .Fld(13)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                            End With
                            With .Fld(16)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                            End With
                            With .Fld(8)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                            End With
                            With .Fld(9)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                            End With
                            With .Fld(11)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                            End With
                            With .Fld(12)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                            End With
                            With .Fld(14)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                            End With
                            With .Fld(15)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                            End With
                            With .Fld(17)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                            End With
                            With .Fld(18)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                            End With
                            With .Fld(5)
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                            End With
                            With .Fld(6)
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                            End With

                            If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                With .Fld(22)
                                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                                End With
                                With .Fld(23)
                                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                                End With
                            End If

                            With .Fld(24)
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                            End With
                            With .Fld(25)
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                            End With

                            '数量
                            W_URIAGE = 0
                            ' W_URIAGE was already set to 0, so the value written here and the
                            ' value later passed to AutoCalc_Kin agree. The same pattern holds for
                            ' quantity 2, inventory input, 備考 and unit price.
                            With .Fld(20)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, W_URIAGE, False)
                            End With
                            With .Fld(27)
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                            End With
                            '数量２
                            W_SIIRE = 0
                            With .Fld(21)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, W_SIIRE, False)
                            End With
                            With .Fld(29)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                            End With
                            W_ZAIKONYURYOKU = 0
                            With .Fld(30)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, W_ZAIKONYURYOKU, False)
                            End With
                            '備考
                            W_BIKO = ""
                            With .Fld(26)
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, W_BIKO, False)
                            End With
                            '単価
                            W_TANKA = 0
                            With .Fld(31)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, W_TANKA, False)
                            End With
                            With .Fld(32)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                            End With
                            With .Fld(34)
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                            End With
                            With .Fld(46)
                                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, False)
                            End With
                            With .Fld(35)
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                            End With
                            With .Fld(47)
                                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, False)
                            End With
                            With .Fld(36)
                                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, False)
                            End With
                            With .Fld(53)
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                            End With
                            With .Fld(38)
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                            End With
                            With .Fld(54)
                                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, False)
                            End With
                            ' W_JURKEIKBN_FL is reset to its declared default NotNeed, the same
                            ' value it had before the Fld(78) read.
                            W_JURKEIKBN_FL = FKDef.genmJurKeiFl.NotNeed
                            With .Fld(78)
                                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, W_JURKEIKBN_FL, False)
                            End With
                            W_TGGIMEKBN_FL = 0
                            With .Fld(19)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, W_TGGIMEKBN_FL, False)
                            End With
                            With .Fld(49)
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                            End With
                            With .Fld(39)
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                            End With
                            With .Fld(50)
                                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, False)
                            End With
                            With .Fld(51)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                            End With
                            With .Fld(52)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, 0D, False)
                            End With
                            With .Fld(65)
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                            End With
                            With .Fld(66)
                                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, False)
                            End With
                            ' Unlike most reset cells, this flag is set to the enum value
                            ' MarumeJis rather than 0.
                            W_JURHSU_FL = FKDef.genmJurHsuFl.MarumeJis
                            With .Fld(75)
                                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, W_JURHSU_FL, False)
                            End With
                            'Lot管理区分
                            W_LOT_FL = FKDef.genmLotFl.Normal
                            ' The Lot flag goes back to Normal and the stock need flag to NotNeed,
                            ' so the cell-state step sees a line with no Lot or stock handling.
                            With .Fld(69)
                                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, W_LOT_FL, False)
                            End With
                            '在庫要不要区分
                            W_ZAI_YOU_FL = FKDef.genmZaikoYouhi.NotNeed
                            With .Fld(67)
                                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, W_ZAI_YOU_FL, False)
                            End With
                            With .Fld(68)
                                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu, 0, False)
                            End With
                    End Select

                ElseIf W_DENKU_CD = "111" OrElse W_DENKU_CD = "121" OrElse W_DENKU_CD = "112" OrElse W_DENKU_CD = "122" Then
                    ' With a non-zero W_ROW_FL, only these four codes change anything further:
                    ' Fld(24) and Fld(25) are blanked whatever the product code. Every other code
                    ' keeps the line as it is apart from the sign changes above.
                    With .Fld(24)
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                    End With
                    With .Fld(25)
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", False)
                    End With
                End If
            End With

            ' The amount is recomputed from the signed, and possibly zeroed, local values together
            ' with m_Sirsk.KNG_HSU_FL. This must come after the sign steps, or it would use the
            ' unsigned cell values.
            With m_SpdInfo
                '金額修正
                AutoCalc_Kin(W_BIKO, W_URIAGE, W_SIIRE, W_TANKA, m_Sirsk.KNG_HSU_FL, W_TI_KIN)
                '金額をセット
                With .Fld(32)
                    ' The value written to Fld(32) here overwrites the 0 that the Case Else branch
                    ' wrote to the same cell.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, W_TI_KIN, False)
                End With
            End With

            ' Runs after Fld(32) holds the new amount, so any follow-up work on the amount starts
            ' from the recomputed value.
            SpdInput_On_Kin(PI_FirstRow, False)

            ' Cell states are reapplied only after all values change, so locked or editable cells
            ' match the new code and the cleared flags.
            SpdSetCellState_OneLine(PI_FirstRow)

            ' A new line is added only when row addition is allowed, this line is the last one and
            ' the code is "190". For example, with DanSuu 2 and RowCount 10, only PI_FirstRow 8
            ' counts as the last line.
            If m_GamenKyoka.RowAdd = True Then
                If PI_FirstRow = (spd1_Main.RowCount - m_SpdInfo.DanSuu) Then     '最終行がactiveなら
                    If W_DENKU_CD = "190" Then
                        If m_GamenKyoka.RowDel Then
                            'Lock解除して、削除ボタンを押せるようにする
                            With m_SpdInfo.Fld(0)
                                ' When deleting is allowed, the Fld(0) cell of this line is
                                ' unlocked and made editable, so the line can still be removed
                                ' after a new line is added below it.
                                spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = False
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True, Nothing)
                            End With
                        End If
                        '行追加可 → １行追加
                        SpdAddNewRow(spd1_Main.RowCount)
                        ' The new line is appended at index RowCount, past the current end, and
                        ' then SpdReNumber runs so the numbering includes it.
                        SpdReNumber()
                    End If
                End If
            End If

            ' Callers that process several lines in a row can pass False and refresh the footer
            ' once at the end; the default True refreshes it per call.
            If PI_RefreshTotal Then
                RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message names this class
            ' and SpdInput_On_Denku, not the caller.
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            W_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() & vbCrLf & sf.GetMethod.Name
        Finally
            ' The exception is not rethrown: after the message the caller goes on, and any cells
            ' already written before the failure keep their new values.
            If W_ErrMsg <> "" Then
                MessageBox.Show(W_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

End Class
