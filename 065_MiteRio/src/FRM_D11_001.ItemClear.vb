' Resets the input cells of one multi-row record in the spread grid spd1_Main, then reapplies that
' record's cell state and, unless told not to, recomputes totals. Each cell is located through
' m_SpdInfo.Fld: the row is PI_FirstRow plus the field's Dan offset and the column is its Retu.
' Each field is reset by the setter that matches it, to Decimal.Zero, an empty string, 0 or False.
' Any exception is turned into a message that the Finally block shows in a box titled with the
' screen name, so callers never see the exception.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001



    ' //========================================================================================
    ' //　機　能：SPD入力項目クリア
    ' //　引　数：PI_FirstRow　：　SPDの行位置
    ' //　　　　：PI_RefreshTotal　：　合計再計算有無
    ' //　返り値：なし
    ' //========================================================================================
    Private Sub SpdInput_On_HinCd_Clear(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)


        ' Stays empty on the normal path, so the Finally block shows a box only when the Catch
        ' block has filled this in.
        Dim strMsg As String = ""           'メッセージ
        Try


            ' Worked example: with PI_FirstRow = 10 and Fld(12).Dan = 1, the first write below
            ' goes to row 11, column Fld(12).Retu. Every write passes False as its last argument.
            With m_SpdInfo

                ' The numeric fields 12 to 23 come first, all set to Decimal.Zero.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(23).Dan, .Fld(23).Retu, Decimal.Zero, False)
                ' Text fields 11 and 8 are blanked with an empty string.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, "", False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, "", False)


                ' -----------------------------------------------------
                ' 倉庫マスター使用時
                ' -----------------------------------------------------
                If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                    ' Fields 9 and 10 are cleared only when FK01.gunyUSE_SOUKO equals Ari.
                    ' Otherwise they keep whatever they held before this call.
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, "", False)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu, "", False)
                End If


                ' From here on every write runs whatever the setting, so fields 5 and 6 and those
                ' below are always reset.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, "", False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, "", False)
                ' Fields 25, 26 and 31 to 36 are reset to Decimal.Zero. Text fields 29, 27 and 28
                ' are interleaved among them.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(25).Dan, .Fld(25).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(29).Dan, .Fld(29).Retu, "", False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(26).Dan, .Fld(26).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(27).Dan, .Fld(27).Retu, "", False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(33).Dan, .Fld(33).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(34).Dan, .Fld(34).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(28).Dan, .Fld(28).Retu, "", False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(36).Dan, .Fld(36).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(55).Dan, .Fld(55).Retu, "", False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(38).Dan, .Fld(38).Retu, "", False)
                ' Field 30 is the only field reset through the Boolean setter. It becomes False.
                SpdComm.SetCellValue_Boolean(spd1_Main, PI_FirstRow + .Fld(30).Dan, .Fld(30).Retu, False, False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(53).Dan, .Fld(53).Retu, "", False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(40).Dan, .Fld(40).Retu, "", False)
                ' Fields 54 and 1 are reset through the Integer setter to 0, not Decimal.Zero, so
                ' they follow that setter's type.
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(54).Dan, .Fld(54).Retu, 0, False)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(1).Dan, .Fld(1).Retu, 0, False)
                ' Fields 24 and 49 to 52 are zeroed as decimals. Fields 47 and 41 become empty,
                ' and field 48 becomes integer 0.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(47).Dan, .Fld(47).Retu, "", False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(41).Dan, .Fld(41).Retu, "", False)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(48).Dan, .Fld(48).Retu, 0, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(49).Dan, .Fld(49).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(50).Dan, .Fld(50).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(51).Dan, .Fld(51).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(52).Dan, .Fld(52).Retu, Decimal.Zero, False)
                ' Field 66 is blanked. Fields 77, 78 and 67 to 71 are integers set to 0.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(66).Dan, .Fld(66).Retu, "", False)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(78).Dan, .Fld(78).Retu, 0, False)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(77).Dan, .Fld(77).Retu, 0, False)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(67).Dan, .Fld(67).Retu, 0, False)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(68).Dan, .Fld(68).Retu, 0, False)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(69).Dan, .Fld(69).Retu, 0, False)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(70).Dan, .Fld(70).Retu, 0, False)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(71).Dan, .Fld(71).Retu, 0, False)
                ' Field 72 is reset as a decimal even though its neighbours 67 to 71 use the
                ' Integer setter.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(72).Dan, .Fld(72).Retu, Decimal.Zero, False)
                ' Text fields 79 and 80 are blanked, and field 83 is set to integer 0.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(79).Dan, .Fld(79).Retu, "", False)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(80).Dan, .Fld(80).Retu, "", False)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(83).Dan, .Fld(83).Retu, 0, False)
                ' The decimal fields 73 to 76 close the reset. Fields that are never written here
                ' keep their values.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(73).Dan, .Fld(73).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(74).Dan, .Fld(74).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(75).Dan, .Fld(75).Retu, Decimal.Zero, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(76).Dan, .Fld(76).Retu, Decimal.Zero, False)


            End With

            ' -----------------
            ' Spread行色設定
            ' -----------------
            Call SpdSetCellState_OneLine(PI_FirstRow)

            ' -----------------
            ' Spread合計計算
            ' -----------------
            If PI_RefreshTotal = True Then
                ' Totals are recomputed only after every cell has been reset and the row state
                ' reapplied, so the total sees the zeros. A caller that clears several records can
                ' pass False and run RefreshTotal once at the end.
                Call RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception

            ' Frame 0 of a new StackTrace is this method itself, so the message names this
            ' method's class and name rather than the deeper call that threw. If a setter throws
            ' partway through, the cells already written stay cleared, and the row state and total
            ' steps are skipped.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' 例外が発生したメソッドを設定
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally

            ' Messageの表示
            If strMsg <> "" Then
                ' The box is shown from the Finally block and the exception is not rethrown, so
                ' the caller carries on without knowing the clear failed.
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

End Class
