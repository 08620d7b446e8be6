' Recalculates and resets the material and quantity cells of one record in the spd1_Main sheet;
' each record starts at PI_FirstRow and each field sits at that row plus m_SpdInfo.Fld(n).Dan, in
' column Fld(n).Retu. SpdInput_On_HinCd_Clear empties a record and then refreshes cell state, the
' scrap figures and, optionally, the total. The other two routines form a chain:
' SpdInput_On_Sunpou calls SpdInput_On_TaniJur, which can call SpdInput_On_Jur, and each passes
' PI_RefreshTotal down the chain. Each routine catches its own exceptions and shows them in a
' message box, so a failure further down the chain does not stop the routine that called it.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread.CellType
Imports LornefenUtility

Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

    'スプレッド情報

    '材料情報

    Private Sub SpdInput_On_HinCd_Clear(PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)
        ' wkMsg stays empty unless the Catch fills it, and the Finally block shows a box only when
        ' it is not empty, so errors are shown to the user instead of being passed to the caller.
        Dim wkMsg As String
        wkMsg = ""

        Try


            With m_SpdInfo

                ' Cells that are read back as Integer or Decimal are reset to 0, and text cells to
                ' an empty string; for example, SpdInput_On_Sunpou reads Fld(5) as an Integer, so
                ' it is cleared with 0 here.
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu, 0)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu, "")
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, 0)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu, 0)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu, 0)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, "")
                ' Fld(18) and Fld(19) are cleared only when FK01.gunyUSE_SOUKO equals Ari;
                ' otherwise they keep their contents.
                If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu, "")
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, "")
                End If
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(2).Dan, .Fld(2).Retu, "")
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu, "")
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, 0)

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(23).Dan, .Fld(23).Retu, "")
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, 0)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu, "")

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(25).Dan, .Fld(25).Retu, 0)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(49).Dan, .Fld(49).Retu, 0)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(27).Dan, .Fld(27).Retu, "")

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(50).Dan, .Fld(50).Retu, 0)

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(28).Dan, .Fld(28).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, 0)

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(31).Dan, .Fld(31).Retu, "")
                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(32).Dan, .Fld(32).Retu, 0)

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu, 0)

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(36).Dan, .Fld(36).Retu, 0)

                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(37).Dan, .Fld(37).Retu, 0)

            End With

            ' Cell state is refreshed only after every value is cleared, so it is based on the
            ' emptied record; passing False for PI_RefreshTotal skips only RefreshTotal, not the
            ' scrap refresh.
            SpdSetCellState_OneLine(PI_FirstRow)

            Call RefreshScrapJur_Genka()

            If PI_RefreshTotal Then
                RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception
            ' GetFrame(0) of a StackTrace created here is this method, so the message gives the
            ' exception text followed by this class and method name.
            Dim currentMethod As Diagnostics.StackFrame = (New Diagnostics.StackTrace()).GetFrame(0)
            wkMsg = ex.Message + vbCrLf + vbCrLf + currentMethod.GetMethod().ReflectedType.ToString() + vbCrLf + currentMethod.GetMethod().Name
        Finally
            If wkMsg <> "" Then
                MessageBox.Show(wkMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 数量入力時
    ''' </summary>
    Private Sub SpdInput_On_Sunpou(PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)
        Dim wkMsg As String
        wkMsg = ""

        Try

            With m_SpdInfo

                '品番
                Dim wkHinban As Integer = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu)

                '掛率(計算用)
                Dim wkKakuritu As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu)
                Dim wkTaniSu As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(11).Dan, .Fld(11).Retu)
                Dim wkChoutatuAllSu As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu)

                Dim wkZaiChokuZai As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu)

                Dim wkJurTani As FKDef.genmJurKeiFl = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(37).Dan, .Fld(37).Retu)

                Dim wkSKanKaisuTani As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(35).Dan, .Fld(35).Retu)
                Dim wkSKanKaisuAll As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(36).Dan, .Fld(36).Retu)

                Dim wkScrapHikiKg As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu)
                Dim wkTanBaseSu As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu)

                Dim wkZai_Cd As String = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(2).Dan, .Fld(2).Retu)
                Dim wkZai_Renban As Integer = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu)

                '材料
                Dim wkLotFl As FKDef.genmLotFl = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(33).Dan, .Fld(33).Retu)

                '材料情報参照（Lot・Coil時）
                Dim wkSrhZai_Cd As String = ""
                Dim wkSrhZai_Renban As Integer = 0

                ' Example: with Fld(33) set to LOT, Fld(37) set to Coil, a blank Fld(2) and Fld(5)
                ' = 3, the first m_ZaiInfoLst entry whose GROUP_NO is 3 supplies LOT_NO and
                ' LOT_RENBAN; if no entry matches, the search keys stay "" and 0.
                If (wkLotFl = FKDef.genmLotFl.LOT) AndAlso
                    (wkJurTani = FKDef.genmJurKeiFl.Coil) _
                    AndAlso (Trim(wkZai_Cd) = "") Then
                    ' Exit For makes the first match win, so later entries with the same GROUP_NO
                    ' are ignored.
                    For wkI = 0 To m_ZaiInfoLst.Count - 1
                        If m_ZaiInfoLst(wkI).GROUP_NO = wkHinban Then
                            wkSrhZai_Cd = m_ZaiInfoLst(wkI).LOT_NO
                            wkSrhZai_Renban = m_ZaiInfoLst(wkI).LOT_RENBAN
                            Exit For
                        End If
                    Next wkI
                Else
                    ' In every other case the record's own Fld(2) and Fld(3) values are used, even
                    ' when they are blank.
                    wkSrhZai_Cd = wkZai_Cd
                    wkSrhZai_Renban = wkZai_Renban
                End If

                ' Nothing assigned to a Decimal gives 0.
                Dim wkKanKaisuSu As Decimal = Nothing
                ' Records whose Fld(37) is NotNeed skip both the calculation and the write-back,
                ' so this routine then changes no cells and starts no chain.
                If wkJurTani <> FKDef.genmJurKeiFl.NotNeed Then
                    Call AutoCalc_TaniJur(
                            wkKakuritu, wkTaniSu, wkKanKaisuSu, wkChoutatuAllSu, wkSKanKaisuTani, wkSKanKaisuAll,
                                wkSrhZai_Cd, wkSrhZai_Renban, wkJurTani, wkLotFl, wkZaiChokuZai)
                End If

                '材料直材セット(No.1953　「C,E」工程　ケース①）
                If wkJurTani <> FKDef.genmJurKeiFl.NotNeed Then
                    ' The value of wkZaiChokuZai after AutoCalc_TaniJur is written to Fld(17)
                    ' before SpdInput_On_TaniJur runs, because that routine reads Fld(17) again
                    ' from the sheet.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu, wkZaiChokuZai, True)
                    ' SpdInput_On_TaniJur handles its own exceptions, so an error there shows its
                    ' own message and does not reach the Catch below.
                    SpdInput_On_TaniJur(PI_FirstRow, PI_RefreshTotal)
                End If

            End With

        Catch ex As Exception
            Dim currentMethod As Diagnostics.StackFrame = (New Diagnostics.StackTrace()).GetFrame(0)
            wkMsg = ex.Message + vbCrLf + vbCrLf + currentMethod.GetMethod().ReflectedType.ToString() + vbCrLf + currentMethod.GetMethod().Name
        Finally
            If wkMsg <> "" Then
                MessageBox.Show(wkMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 単位あたり数量変更時
    ''' </summary>
    Private Sub SpdInput_On_TaniJur(PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)
        Dim wkMsg As String = ""

        Try

            ' wkChkFl starts False and is passed to the setter below; SpdInput_On_Jur runs only if
            ' it is True after that setter returns.
            Dim wkChkFl As Boolean = False

            With m_SpdInfo

                ' In this routine wkKakuritu comes from Fld(20) and wkSKanKaisuTani from Fld(14),
                ' while SpdInput_On_Sunpou fills variables with the same names from Fld(8) and
                ' Fld(35); go by the field numbers when editing.
                Dim wkKakuritu As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu)
                Dim wkTaniJur As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu)
                ' Option Strict Off allows the Integer cell value to convert to the enum without a
                ' cast, as with Fld(34) below.
                Dim wkJurTani As FKDef.genmJurKeiFl = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(37).Dan, .Fld(37).Retu)
                Dim wkSKanKaisuTani As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(14).Dan, .Fld(14).Retu)

                '材料直材
                Dim wkZaiChokuZai As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(17).Dan, .Fld(17).Retu)

                Dim wkJurHsuFL As FKDef.genmJurHsuFl = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(34).Dan, .Fld(34).Retu)

                If wkJurTani <> FKDef.genmJurKeiFl.NotNeed Then
                    ' wkTaniJur carries the current Fld(21) value into AutoCalc_Jur, together with
                    ' Fld(37), Fld(17), Fld(14), Fld(20) and the Fld(34) flag.
                    Call AutoCalc_Jur(wkJurTani, wkZaiChokuZai, wkSKanKaisuTani, wkKakuritu, wkJurHsuFL, wkTaniJur)
                End If

                If wkJurTani <> FKDef.genmJurKeiFl.NotNeed Then
                    ' Whatever wkTaniJur holds after the calculation is written back to the same
                    ' Fld(21) cell it was read from.
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu, wkTaniJur, wkChkFl)
                    If wkChkFl Then
                        ' This continues the chain from SpdInput_On_Sunpou and passes
                        ' PI_RefreshTotal on unchanged, so a caller that passed False also
                        ' suppresses the total refresh at this step.
                        SpdInput_On_Jur(PI_FirstRow, PI_RefreshTotal)
                    End If
                End If
            End With

        Catch ex As Exception
            Dim currentMethod As Diagnostics.StackFrame = (New Diagnostics.StackTrace()).GetFrame(0)
            wkMsg = ex.Message + vbCrLf + vbCrLf + currentMethod.GetMethod().ReflectedType.ToString() + vbCrLf + currentMethod.GetMethod().Name
        Finally
            If wkMsg <> "" Then
                MessageBox.Show(wkMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class 'プロジェクトクラスの末尾
