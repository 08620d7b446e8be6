' Handles edits to a logical row of spd1_Main that starts at PI_FirstRow, where each field sits at
' the row offset and column given by m_SpdInfo.Fld(n). SpdInput_On_LotNo reacts to a lot number
' entry. Depending on the Fld(31) value, it either only normalises the serial cell or looks the
' lot up. After a lookup it loads the product through FK02, copies the lot's dimensions, location
' and cost into the row, and chains into the other SpdInput_On_* handlers. SpdInput_On_TaniJur is
' one link in that chain: it recomputes Fld(17) from Fld(11) and passes on to SpdInput_On_Jur.
' Both handlers share the form fields m_MeisaiInput_LotNo and m_MeisaiInput_Hin, which the lookups
' overwrite, and both report failures in a warning box instead of throwing.
Partial Public Class StockEntryForm
    Inherits FRM_COM01_001

#Region "定数宣言"

#End Region

#Region "変数宣言"

#End Region

#Region "SpdInput_On"
    ''' <summary>
    ''' ロットＮｏ設定
    ''' </summary>
    Private Sub SpdInput_On_LotNo(ByVal PI_FirstRow As Integer, ByRef PO_bIsUpdCell As Boolean)
        Dim WW_ERR_MES As String
        Dim WW_SYORI_KBN As String
        Dim WW_LOT_NO As String
        Dim WW_RENBAN As String
        Dim WW_MATERIAL_FLG As String
        Dim WW_JUR_GENTANKA As Decimal
        Dim WW_SUNPOU_1 As Decimal
        Dim WW_SUNPOU_2 As Decimal
        Dim WW_SUNPOU_3 As Decimal
        Dim WW_SUNPOU_4 As Decimal
        Dim WW_JUR_KEI_FL As FKDef.genmJurKeiFl
        Dim WW_LOT_FL As FKDef.genmLotFl
        Dim WW_RtCode As Integer
        Dim WW_TANI_JUR As Decimal
        Dim WW_KEISU_JUR As Decimal

        ' WW_ERR_MES is the only error channel, and an empty string means no warning, so it must
        ' start empty before GetLotRenban or the catch block can fill it.
        WW_ERR_MES = ""

        Try
            '処理区分取得
            WW_SYORI_KBN = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(31).Dan, m_SpdInfo.Fld(31).Retu)

            ' The typed lot number and serial are read as text, and the serial is compared as text
            ' with LOT_RENBAN further down.
            WW_LOT_NO = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(2).Dan, m_SpdInfo.Fld(2).Retu)
            WW_RENBAN = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(3).Dan, m_SpdInfo.Fld(3).Retu)

            '材料フラグ取得
            WW_MATERIAL_FLG = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(14).Dan, m_SpdInfo.Fld(14).Retu)

            ' These values reflect the row as it stands. After a product is found, the lookup
            ' branches read Fld(14), 50, 51, 11, 52 and 48 again, so these first reads are used
            ' only where the product lookup fails. The four dimension values are used only as the
            ' lookup key when no lot record is held.
            WW_KEISU_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(50).Dan, m_SpdInfo.Fld(50).Retu)
            WW_JUR_GENTANKA = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(51).Dan, m_SpdInfo.Fld(51).Retu)
            WW_TANI_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(11).Dan, m_SpdInfo.Fld(11).Retu)
            WW_JUR_KEI_FL = CType(SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(52).Dan, m_SpdInfo.Fld(52).Retu), FKDef.genmJurKeiFl)
            WW_LOT_FL = CType(SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(48).Dan, m_SpdInfo.Fld(48).Retu), FKDef.genmLotFl)
            WW_SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu)
            WW_SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(8).Dan, m_SpdInfo.Fld(8).Retu)
            WW_SUNPOU_3 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu)
            WW_SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(10).Dan, m_SpdInfo.Fld(10).Retu)
            ' When Fld(31) holds "711" no lookup is made and only the serial cell is normalised.
            ' This is the only branch that reports a change to the caller through PO_bIsUpdCell.
            If WW_SYORI_KBN = "711" Then

                ' Example: a lot cell of "  " gives an empty serial. Lot "A1" with serial "" or
                ' "x" gets the placeholder text. Lot "A1" with serial "3" keeps "3" as typed.
                If WW_LOT_NO.Trim = "" Then
                    WW_RENBAN = ""
                ElseIf Not IsNumeric(WW_RENBAN) Then
                    WW_RENBAN = "(自動採番)"     '自動採番
                End If
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(3).Dan, m_SpdInfo.Fld(3).Retu, WW_RENBAN, PO_bIsUpdCell)

            Else
                ' Unlike the "711" test, this one does not trim, so a lot cell holding only spaces
                ' still goes on to the lookup.
                If WW_LOT_NO <> "" Then

                    ' Work is done only when the serial shown in Fld(3) differs from the serial of
                    ' the lot held in m_MeisaiInput_LotNo. If LOT_RENBAN is 0, a cell showing "0"
                    ' counts as unchanged.
                    If CStr(m_MeisaiInput_LotNo.LOT_RENBAN) <> WW_RENBAN Then

                        '連番があれば連番でキーの取得を行う
                        If m_MeisaiInput_LotNo.LOT_RENBAN <> 0 Then
                            ' A nonzero LOT_RENBAN means a lot record is already held, so that
                            ' record's own dimensions are sent as the key. Otherwise the
                            ' dimensions typed in Fld(7) to Fld(10) are used. Results are read
                            ' afterwards from m_MeisaiInput_LotNo.
                            WW_RtCode = GetLotRenban(PI_FirstRow, WW_LOT_NO, m_MeisaiInput_LotNo.SUNPOU_1, m_MeisaiInput_LotNo.SUNPOU_2, m_MeisaiInput_LotNo.SUNPOU_3, m_MeisaiInput_LotNo.SUNPOU_4, m_MeisaiInput_LotNo, WW_ERR_MES)
                        Else
                            WW_RtCode = GetLotRenban(PI_FirstRow, WW_LOT_NO, WW_SUNPOU_1, WW_SUNPOU_2, WW_SUNPOU_3, WW_SUNPOU_4, m_MeisaiInput_LotNo, WW_ERR_MES)
                        End If

                        ' Return codes: 0 is a direct hit, 100 opens ShowLotZaikoBox, and any
                        ' other value blanks the lot, serial and product cells.
                        If WW_RtCode = 0 Then

                            '品名の取得
                            WW_RtCode = FK02.FK02_Search_Hin(m_MeisaiInput_LotNo.HIN_CD, False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, -1, 1, 0, 0, 0, 0)
                            ' On a product hit, the product cell is written without raising the
                            ' update flag, and SpdInput_On_HinCd_Input fills the dependent cells.
                            ' The flag, coefficient, cost and Fld(11) values are then re-read
                            ' because that call may have replaced them.
                            If WW_RtCode = 0 Then
                                m_MeisaiInput_Hin = FK02.gusrFK02_Hin
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu, m_MeisaiInput_Hin.HIN_CD, False)
                                Call SpdInput_On_HinCd_Input(PI_FirstRow, m_MeisaiInput_Hin, True)
                                WW_MATERIAL_FLG = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(14).Dan, m_SpdInfo.Fld(14).Retu)
                                WW_KEISU_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(50).Dan, m_SpdInfo.Fld(50).Retu)
                                WW_JUR_GENTANKA = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(51).Dan, m_SpdInfo.Fld(51).Retu)
                                WW_TANI_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(11).Dan, m_SpdInfo.Fld(11).Retu)
                                WW_JUR_KEI_FL = CType(SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(52).Dan, m_SpdInfo.Fld(52).Retu), FKDef.genmJurKeiFl)
                                WW_LOT_FL = CType(SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(48).Dan, m_SpdInfo.Fld(48).Retu), FKDef.genmLotFl)
                            Else
                                ' With no product found, the product record and cell are cleared
                                ' so the calculations below do not run on the previously held
                                ' product.
                                m_MeisaiInput_Hin.Initialize()
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu, "", False)
                                Call SpdInput_On_HinCd_Clear(PI_FirstRow, True)
                            End If

                            ' The lot's dimensions overwrite whatever was typed.
                            ' SpdInput_On_Sunpou is called once, after all four are set, so it
                            ' sees the complete set.
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu, m_MeisaiInput_LotNo.SUNPOU_1, False)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(8).Dan, m_SpdInfo.Fld(8).Retu, m_MeisaiInput_LotNo.SUNPOU_2, False)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu, m_MeisaiInput_LotNo.SUNPOU_3, False)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(10).Dan, m_SpdInfo.Fld(10).Retu, m_MeisaiInput_LotNo.SUNPOU_4, False)
                            Call SpdInput_On_Sunpou(PI_FirstRow, True, True)

                            ' Lot number and serial are written back from the record, replacing
                            ' the typed text with the stored values. Because the serial cell then
                            ' equals CStr(LOT_RENBAN), a repeated call with the same lot passes
                            ' the comparison above and does nothing.
                            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(2).Dan, m_SpdInfo.Fld(2).Retu, m_MeisaiInput_LotNo.LOT_NO, True)
                            SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(3).Dan, m_SpdInfo.Fld(3).Retu, m_MeisaiInput_LotNo.LOT_RENBAN, True)

                            '場所入力可能なとき
                            If cboSyoriKbn.SelectedIndex = 4 Then
                                ' Location code and name are copied only when cboSyoriKbn is at
                                ' index 4; otherwise those cells keep their current values.
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(12).Dan, m_SpdInfo.Fld(12).Retu, m_MeisaiInput_LotNo.SOUKO_CD, True)
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(13).Dan, m_SpdInfo.Fld(13).Retu, m_MeisaiInput_LotNo.SOUKO_RM, True)
                            End If

                            ' Whatever WW_TANI_JUR holds after AutoCalc_TaniJur is stored in
                            ' Fld(11). SpdInput_On_TaniJur then recomputes Fld(17) from that cell,
                            ' so Fld(11) must be written before that call.
                            AutoCalc_TaniJur(m_MeisaiInput_LotNo.SUNPOU_1, m_MeisaiInput_LotNo.SUNPOU_2, m_MeisaiInput_LotNo.SUNPOU_3, m_MeisaiInput_LotNo.SUNPOU_4, WW_KEISU_JUR, WW_JUR_GENTANKA, m_MeisaiInput_LotNo.LOT_RENBAN, WW_JUR_KEI_FL, WW_LOT_FL, WW_TANI_JUR)
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(11).Dan, m_SpdInfo.Fld(11).Retu, WW_TANI_JUR, True)
                            Call SpdInput_On_TaniJur(PI_FirstRow, True)


                            '原単価をセット
                            If WW_MATERIAL_FLG = "K" Then
                                ' Material flag "K" takes LOT_JUR_GENTANKA as the Fld(20) value,
                                ' and any other flag, including empty, takes LOT_SUR_GENTANKA.
                                ' SpdInput_On_Tanka then runs on the new value.
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu, m_MeisaiInput_LotNo.LOT_JUR_GENTANKA, True)
                            Else
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu, m_MeisaiInput_LotNo.LOT_SUR_GENTANKA, True)
                            End If

                            Call SpdInput_On_Tanka(PI_FirstRow, True)


                        ElseIf WW_RtCode = 100 Then
                            ' ShowLotZaikoBox receives the typed lot number. A return of 0 means
                            ' m_MeisaiInput_LotNo now holds the chosen lot; any other return
                            ' leaves the row as it is.
                            WW_RtCode = ShowLotZaikoBox(PI_FirstRow, True, m_MeisaiInput_LotNo, False, WW_LOT_NO)
                            If WW_RtCode = 0 Then

                                ' In this branch the lot number reaches the grid through the
                                ' editor. The text box is loaded and marked modified so that
                                ' CellUpdateFromEditor at the end commits it, instead of the
                                ' direct cell write used on a direct hit.
                                txtEditorStr_Cd.Text = m_MeisaiInput_LotNo.LOT_NO
                                txtEditorStr_Cd.Modified = True

                                WW_RtCode = FK02.FK02_Search_Hin(m_MeisaiInput_LotNo.HIN_CD, False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, -1, 1, 0, 0, 0, 0)
                                If WW_RtCode = 0 Then
                                    m_MeisaiInput_Hin = FK02.gusrFK02_Hin
                                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu, m_MeisaiInput_Hin.HIN_CD, False)
                                    Call SpdInput_On_HinCd_Input(PI_FirstRow, m_MeisaiInput_Hin, True)
                                    WW_MATERIAL_FLG = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(14).Dan, m_SpdInfo.Fld(14).Retu)
                                    WW_KEISU_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(50).Dan, m_SpdInfo.Fld(50).Retu)
                                    WW_JUR_GENTANKA = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(51).Dan, m_SpdInfo.Fld(51).Retu)
                                    WW_TANI_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(11).Dan, m_SpdInfo.Fld(11).Retu)
                                    WW_JUR_KEI_FL = CType(SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(52).Dan, m_SpdInfo.Fld(52).Retu), FKDef.genmJurKeiFl)
                                    WW_LOT_FL = CType(SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(48).Dan, m_SpdInfo.Fld(48).Retu), FKDef.genmLotFl)
                                Else
                                    m_MeisaiInput_Hin.Initialize()
                                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu, "", False)
                                    Call SpdInput_On_HinCd_Clear(PI_FirstRow, True)
                                End If

                                ' This follows the same sequence as the direct hit, except that
                                ' the lot cell is left to the editor commit and no location cells
                                ' are set.
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu, m_MeisaiInput_LotNo.SUNPOU_1, False)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(8).Dan, m_SpdInfo.Fld(8).Retu, m_MeisaiInput_LotNo.SUNPOU_2, False)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu, m_MeisaiInput_LotNo.SUNPOU_3, False)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(10).Dan, m_SpdInfo.Fld(10).Retu, m_MeisaiInput_LotNo.SUNPOU_4, False)
                                Call SpdInput_On_Sunpou(PI_FirstRow, True, True)

                                SpdComm.SetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(3).Dan, m_SpdInfo.Fld(3).Retu, m_MeisaiInput_LotNo.LOT_RENBAN, True)

                                ' As in the hit branch, Fld(11) is stored before
                                ' SpdInput_On_TaniJur reads it.
                                AutoCalc_TaniJur(m_MeisaiInput_LotNo.SUNPOU_1, m_MeisaiInput_LotNo.SUNPOU_2, m_MeisaiInput_LotNo.SUNPOU_3, m_MeisaiInput_LotNo.SUNPOU_4, WW_KEISU_JUR, WW_JUR_GENTANKA, m_MeisaiInput_LotNo.LOT_RENBAN, WW_JUR_KEI_FL, WW_LOT_FL, WW_TANI_JUR)
                                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(11).Dan, m_SpdInfo.Fld(11).Retu, WW_TANI_JUR, True)
                                Call SpdInput_On_TaniJur(PI_FirstRow, True)

                                '原単価をセット
                                If WW_MATERIAL_FLG = "K" Then
                                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu, m_MeisaiInput_LotNo.LOT_JUR_GENTANKA, True)
                                Else
                                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu, m_MeisaiInput_LotNo.LOT_SUR_GENTANKA, True)
                                End If

                                Call SpdInput_On_Tanka(PI_FirstRow, True)

                                ' Modified is reset after the commit, so the editor no longer
                                ' reports pending text for this row.
                                Call CellUpdateFromEditor(Nothing)
                                txtEditorStr_Cd.Modified = False
                            End If
                        Else
                            ' An unsuccessful lookup blanks lot, serial and product, then clears
                            ' the product-dependent cells.
                            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(2).Dan, m_SpdInfo.Fld(2).Retu, "", True)
                            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(3).Dan, m_SpdInfo.Fld(3).Retu, "", True)
                            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu, "", True)
                            Call SpdInput_On_HinCd_Clear(PI_FirstRow, True)
                        End If
                    End If
                Else
                    ' An empty lot cell leaves Fld(2) as it is and clears the serial, the product
                    ' and the cells that depend on it.
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(3).Dan, m_SpdInfo.Fld(3).Retu, "", True)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu, "", True)
                    Call SpdInput_On_HinCd_Clear(PI_FirstRow, True)
                End If
            End If

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names the class and
            ' method where the exception was caught.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            WW_ERR_MES = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            ' WW_ERR_MES is also passed to GetLotRenban. Whatever it holds at this point is
            ' shown, with or without an exception.
            If WW_ERR_MES <> "" Then
                MessageBox.Show(WW_ERR_MES, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Recomputes the row's Fld(17) value from Fld(11), Fld(10), Fld(15) and the Fld(49) flag when
    ''' the Fld(52) flag calls for it, then chains to SpdInput_On_Jur. PI_RefreshTotal is passed
    ''' through unchanged.
    ''' </summary>
    Private Sub SpdInput_On_TaniJur(ByVal PI_FirstRow As Integer, Optional ByVal PI_RefreshTotal As Boolean = True)
        Dim WW_ERR_MES As String
        Dim WW_HON_SU As Decimal
        Dim WW_JUR_SU As Decimal
        Dim WW_SUNPOU_4 As Decimal
        Dim WW_TANI_JUR As Decimal
        Dim WW_JUR_KEI_FL As FKDef.genmJurKeiFl
        Dim WW_JUR_HSU_FL As FKDef.genmJurHsuFl
        Dim WW_IsUpd As Boolean

        WW_ERR_MES = ""
        WW_IsUpd = False
        ' It starts at NotNeed so the row is left alone unless the Fld(52) cell holds another
        ' value.
        WW_JUR_KEI_FL = FKDef.genmJurKeiFl.NotNeed

        Try
            ' WW_JUR_SU starts as the current Fld(17) value, and that is the value written back if
            ' AutoCalc_Jur does not change it.
            WW_HON_SU = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(15).Dan, m_SpdInfo.Fld(15).Retu)
            WW_JUR_SU = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(17).Dan, m_SpdInfo.Fld(17).Retu)
            ' Both flags are read as integers and cast to their enums. A cell value outside either
            ' enum still casts without error and compares unequal to NotNeed.
            WW_JUR_KEI_FL = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(52).Dan, m_SpdInfo.Fld(52).Retu), FKDef.genmJurKeiFl)

            WW_TANI_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(11).Dan, m_SpdInfo.Fld(11).Retu)
            WW_SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(10).Dan, m_SpdInfo.Fld(10).Retu)
            WW_JUR_HSU_FL = CType(SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(49).Dan, m_SpdInfo.Fld(49).Retu), FKDef.genmJurHsuFl)

            ' The result is written back only under this same condition, so a NotNeed row never
            ' has Fld(17) touched.
            If WW_JUR_KEI_FL <> FKDef.genmJurKeiFl.NotNeed Then
                AutoCalc_Jur(WW_JUR_KEI_FL, WW_TANI_JUR, WW_SUNPOU_4, WW_HON_SU, WW_JUR_HSU_FL, WW_JUR_SU)
            End If

            If WW_JUR_KEI_FL <> FKDef.genmJurKeiFl.NotNeed Then
                ' WW_IsUpd starts False and is passed to the setter. SpdInput_On_Jur runs only
                ' when it is True after the call, so the chain continues only on a reported cell
                ' update.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(17).Dan, m_SpdInfo.Fld(17).Retu, WW_JUR_SU, WW_IsUpd)
                If WW_IsUpd Then
                    Call SpdInput_On_Jur(PI_FirstRow, PI_RefreshTotal)
                End If
            End If

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            WW_ERR_MES = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            If WW_ERR_MES <> "" Then
                MessageBox.Show(WW_ERR_MES, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

#End Region

End Class
