' Routes keyboard focus movement for this form's entry controls through one shared KeyDown
' handler. While no dropdown is open, Enter moves focus forward on every wired control, or
' backward with Shift. The five-row grid of material fields in StockPanel also gets Left/Right
' stepping and Up/Down moves between rows. Row moves find their target by TabIndex arithmetic on
' C_ZAIFIELD_COLS, so the grid's tab order has to run row by row with that many indexes per row.
' Every move goes through Com09.SetFocusToNextControl and marks the key handled; any key left
' unhandled reaches the control as usual.
Imports System.Data.SqlClient
Imports FarPoint.Win.Spread


Partial Public Class ProcessingInputForm

    Inherits FRM_COM01_001
    '------------------------------------------------------------------------------------------
    'KeyDown共通処理
    '------------------------------------------------------------------------------------------
    ''' <summary>
    ''' KeyDown共通処理
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    ''' <remarks></remarks>
    Private Sub NrmCtl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
    txtDenYmd.KeyDown, _
    DeliveryDateBox.KeyDown, _
    txtFinYmd.KeyDown, _
    radKakouFl_Jisseki.KeyDown, _
    radKakouFl_Irai.KeyDown, _
    radZaiSyuFl_Chin.KeyDown, _
    InventoryTypeOwnRadio.KeyDown, _
    txtZai_Gno_1.KeyDown, _
    txtZai_Gno_2.KeyDown, _
    txtZai_Gno_3.KeyDown, _
    txtZai_Gno_4.KeyDown, _
    txtZai_Gno_5.KeyDown, _
    txtZai_GtankaKbn_1.KeyDown, _
    txtZai_GtankaKbn_2.KeyDown, _
    txtZai_GtankaKbn_3.KeyDown, _
    txtZai_GtankaKbn_4.KeyDown, _
    txtZai_GtankaKbn_5.KeyDown, _
    txtZai_HinNm_1.KeyDown, _
    txtZai_HinNm_2.KeyDown, _
    txtZai_HinNm_3.KeyDown, _
    txtZai_HinNm_4.KeyDown, _
    txtZai_HinNm_5.KeyDown, _
    txtZai_Insu_1.KeyDown, _
    txtZai_Insu_2.KeyDown, _
    txtZai_Insu_3.KeyDown, _
    txtZai_Insu_4.KeyDown, _
    txtZai_Insu_5.KeyDown, _
    txtZai_Jur_1.KeyDown, _
    txtZai_Jur_2.KeyDown, _
    txtZai_Jur_3.KeyDown, _
    txtZai_Jur_4.KeyDown, _
    txtZai_Jur_5.KeyDown, _
    txtZai_Kikaku_1.KeyDown, _
    SpecificationSecond.KeyDown, _
    SpecificationThird.KeyDown, _
    txtZai_Kikaku_4.KeyDown, _
    SpecificationBox.KeyDown, _
    txtZai_Sunpou1_1.KeyDown, _
    txtZai_Sunpou1_2.KeyDown, _
    txtZai_Sunpou1_3.KeyDown, _
    txtZai_Sunpou1_4.KeyDown, _
    txtZai_Sunpou1_5.KeyDown, _
    txtZai_Sunpou2_1.KeyDown, _
    txtZai_Sunpou2_2.KeyDown, _
    txtZai_Sunpou2_3.KeyDown, _
    txtZai_Sunpou2_4.KeyDown, _
    txtZai_Sunpou2_5.KeyDown, _
    txtZai_Sunpou4_1.KeyDown, _
    txtZai_Sunpou4_2.KeyDown, _
    txtZai_Sunpou4_3.KeyDown, _
    txtZai_Sunpou4_4.KeyDown, _
    txtZai_Sunpou4_5.KeyDown, _
    txtZai_Bikou_1.KeyDown, _
    txtZai_Bikou_2.KeyDown, _
    txtZai_Bikou_3.KeyDown, _
    txtZai_Bikou_4.KeyDown, _
    txtZai_Bikou_5.KeyDown, _
    txtZai_Genka_1.KeyDown, _
    txtZai_Genka_2.KeyDown, _
    txtZai_Genka_3.KeyDown, _
    txtZai_Genka_4.KeyDown, _
    txtZai_Genka_5.KeyDown, _
    txtZai_Gentanka_1.KeyDown, _
    txtZai_Gentanka_2.KeyDown, _
    txtZai_Gentanka_3.KeyDown, _
    txtZai_Gentanka_4.KeyDown, _
    txtZai_Gentanka_5.KeyDown, _
    txtScrapGenka.KeyDown, _
    txtScrapGentanka.KeyDown, _
    chkScrapJurGenkaPlus.KeyDown, _
    chkScrapKinGenkaMinus.KeyDown, _
    txtSirskNm1.KeyDown, _
    txtSirskNm2.KeyDown, _
    txtGotantou.KeyDown, _
    txtKakouSyuCd.KeyDown, _
    txtNounyuNm1.KeyDown, _
    txtNounyuNm2.KeyDown

        'COMBOBOXがドロップされていない場合
        If CtlDef.GetCustomControlIsDroppedDown(sender) = False Then
            ' When the list is open, e.Handled stays False, so the open list keeps the arrows and
            ' Enter. Every wired sender is a form control, and the cast gives access to its Name
            ' and TabIndex for the navigation below.
            Dim targetControl As New Control
            targetControl = CType(sender, Control)

            ' Matching uses the control's runtime Name property, not the field named in the
            ' Handles list. A grid control whose Name is not in this list falls to the Enter-only
            ' branch.
            Select Case targetControl.Name
                Case "txtZai_Bikou_1", "txtZai_Bikou_2", "txtZai_Bikou_3", "txtZai_Bikou_4", "txtZai_Bikou_5", _
                        "txtZai_Genka_1", "txtZai_Genka_2", "txtZai_Genka_3", "txtZai_Genka_4", "txtZai_Genka_5", _
                        "txtZai_Gentanka_1", "txtZai_Gentanka_2", "txtZai_Gentanka_3", "txtZai_Gentanka_4", "txtZai_Gentanka_5", _
                        "txtZai_Gno_1", "txtZai_Gno_2", "txtZai_Gno_3", "txtZai_Gno_4", "txtZai_Gno_5", _
                        "txtZai_GtankaKbn_1", "txtZai_GtankaKbn_2", "txtZai_GtankaKbn_3", "txtZai_GtankaKbn_4", "txtZai_GtankaKbn_5", _
                        "txtZai_HinNm_1", "txtZai_HinNm_2", "txtZai_HinNm_3", "txtZai_HinNm_4", "txtZai_HinNm_5", _
                        "txtZai_Insu_1", "txtZai_Insu_2", "txtZai_Insu_3", "txtZai_Insu_4", "txtZai_Insu_5", _
                        "txtZai_Jur_1", "txtZai_Jur_2", "txtZai_Jur_3", "txtZai_Jur_4", "txtZai_Jur_5", _
                        "txtZai_Kikaku_1", "txtZai_Kikaku_2", "txtZai_Kikaku_3", "txtZai_Kikaku_4", "txtZai_Kikaku_5", _
                        "txtZai_Sunpou1_1", "txtZai_Sunpou1_2", "txtZai_Sunpou1_3", "txtZai_Sunpou1_4", "txtZai_Sunpou1_5", _
                        "txtZai_Sunpou2_1", "txtZai_Sunpou2_2", "txtZai_Sunpou2_3", "txtZai_Sunpou2_4", "txtZai_Sunpou2_5", _
                        "txtZai_Sunpou4_1", "txtZai_Sunpou4_2", "txtZai_Sunpou4_3", "txtZai_Sunpou4_4", "txtZai_Sunpou4_5"

                    ' The sender's TabIndex is the base for row moves. The cell directly above or
                    ' below is expected to sit C_ZAIFIELD_COLS indexes away, and the searches
                    ' below start one index to either side of it.
                    Dim sInitNum As Integer = targetControl.TabIndex

                    Select Case e.KeyCode
                        Case Keys.Up

                            '一つ上のコントロールを取得し設定
                            Select Case targetControl.Name
                                ' Only rows 2 to 5 are listed, so Up in row 1 leaves e.Handled
                                ' False and the key behaves normally.
                                Case "txtZai_Bikou_2", "txtZai_Bikou_3", "txtZai_Bikou_4", "txtZai_Bikou_5", _
                                    "txtZai_Genka_2", "txtZai_Genka_3", "txtZai_Genka_4", "txtZai_Genka_5", _
                                    "txtZai_Gentanka_2", "txtZai_Gentanka_3", "txtZai_Gentanka_4", "txtZai_Gentanka_5", _
                                    "txtZai_Gno_2", "txtZai_Gno_3", "txtZai_Gno_4", "txtZai_Gno_5", _
                                    "txtZai_GtankaKbn_2", "txtZai_GtankaKbn_3", "txtZai_GtankaKbn_4", "txtZai_GtankaKbn_5", _
                                    "txtZai_HinNm_2", "txtZai_HinNm_3", "txtZai_HinNm_4", "txtZai_HinNm_5", _
                                    "txtZai_Insu_2", "txtZai_Insu_3", "txtZai_Insu_4", "txtZai_Insu_5", _
                                    "txtZai_Jur_2", "txtZai_Jur_3", "txtZai_Jur_4", "txtZai_Jur_5", _
                                    "txtZai_Kikaku_2", "txtZai_Kikaku_3", "txtZai_Kikaku_4", "txtZai_Kikaku_5", _
                                    "txtZai_Sunpou1_2", "txtZai_Sunpou1_3", "txtZai_Sunpou1_4", "txtZai_Sunpou1_5", _
                                    "txtZai_Sunpou2_2", "txtZai_Sunpou2_3", "txtZai_Sunpou2_4", "txtZai_Sunpou2_5", _
                                    "txtZai_Sunpou4_2", "txtZai_Sunpou4_3", "txtZai_Sunpou4_4", "txtZai_Sunpou4_5"
                                    ' Each control in StockPanel is compared by TabIndex. The loop
                                    ' does not stop at a match, so every control that shares the
                                    ' computed index gets a focus call.
                                    For Each cTarget As Control In Me.StockPanel.Controls
                                        Dim targetIdx As Integer = cTarget.TabIndex
                                        ' Gno cells start from one index past the cell above and
                                        ' pass e.Shift as the direction. Other cells start from
                                        ' one index before it and pass Not e.Shift. The two cases
                                        ' therefore begin on opposite sides of the cell above and
                                        ' step in opposite directions.
                                        If targetControl.Name = "txtZai_Gno_1" Or targetControl.Name = "txtZai_Gno_2" Or _
                                            targetControl.Name = "txtZai_Gno_3" Or targetControl.Name = "txtZai_Gno_4" Or _
                                            targetControl.Name = "txtZai_Gno_5" Then
                                            ' Holding Shift flips the direction that is passed,
                                            ' the same way it does for Left and Right.
                                            If (sInitNum - C_ZAIFIELD_COLS + 1) = targetIdx Then
                                                e.Handled = True
                                                Com09.SetFocusToNextControl(Me, cTarget, e.Shift, cTarget.TabStop, True)
                                            End If
                                        Else
                                            ' For example, with a column count of 12, a non-Gno
                                            ' cell at TabIndex 40 starts from TabIndex 27, while a
                                            ' Gno cell at 40 starts from 29.
                                            If (sInitNum - C_ZAIFIELD_COLS - 1) = targetIdx Then
                                                e.Handled = True
                                                Com09.SetFocusToNextControl(Me, cTarget, Not e.Shift, cTarget.TabStop, True)
                                            End If
                                        End If
                                    Next
                            End Select

                        Case Keys.Down

                            '一つ下のコントロールを取得し設定
                            Select Case targetControl.Name
                                ' Only rows 1 to 4 are listed, so Down in row 5 leaves the key
                                ' unhandled.
                                Case "txtZai_Bikou_1", "txtZai_Bikou_2", "txtZai_Bikou_3", "txtZai_Bikou_4", _
                                        "txtZai_Genka_1", "txtZai_Genka_2", "txtZai_Genka_3", "txtZai_Genka_4", _
                                        "txtZai_Gentanka_1", "txtZai_Gentanka_2", "txtZai_Gentanka_3", "txtZai_Gentanka_4", _
                                        "txtZai_Gno_1", "txtZai_Gno_2", "txtZai_Gno_3", "txtZai_Gno_4", _
                                        "txtZai_GtankaKbn_1", "txtZai_GtankaKbn_2", "txtZai_GtankaKbn_3", "txtZai_GtankaKbn_4", _
                                        "txtZai_HinNm_1", "txtZai_HinNm_2", "txtZai_HinNm_3", "txtZai_HinNm_4", _
                                        "txtZai_Insu_1", "txtZai_Insu_2", "txtZai_Insu_3", "txtZai_Insu_4", _
                                        "txtZai_Jur_1", "txtZai_Jur_2", "txtZai_Jur_3", "txtZai_Jur_4", _
                                        "txtZai_Kikaku_1", "txtZai_Kikaku_2", "txtZai_Kikaku_3", "txtZai_Kikaku_4", _
                                        "txtZai_Sunpou1_1", "txtZai_Sunpou1_2", "txtZai_Sunpou1_3", "txtZai_Sunpou1_4", _
                                        "txtZai_Sunpou2_1", "txtZai_Sunpou2_2", "txtZai_Sunpou2_3", "txtZai_Sunpou2_4", _
                                        "txtZai_Sunpou4_1", "txtZai_Sunpou4_2", "txtZai_Sunpou4_3", "txtZai_Sunpou4_4"
                                    ' The scan again covers every StockPanel control without
                                    ' stopping at the first match.
                                    For Each cTarget As Control In Me.StockPanel.Controls
                                        Dim targetIdx As Integer = cTarget.TabIndex
                                        ' Down always starts one index before the cell below and
                                        ' passes Not e.Shift, the same pattern non-Gno cells use
                                        ' going up. For example, TabIndex 40 with a column count
                                        ' of 12 starts from TabIndex 51.
                                        If (sInitNum + C_ZAIFIELD_COLS - 1) = targetIdx Then
                                            ' A Gno sender moves down without further checks.
                                            ' Otherwise the start control decides: a HinCd cell of
                                            ' rows 2 to 5 must hold text, and any other control
                                            ' must be enabled. If a check fails, e.Handled stays
                                            ' False and focus stays where it is.
                                            If targetControl.Name = "txtZai_Gno_1" Or targetControl.Name = "txtZai_Gno_2" Or _
                                                 targetControl.Name = "txtZai_Gno_3" Or targetControl.Name = "txtZai_Gno_4" Or _
                                                 targetControl.Name = "txtZai_Gno_5" Then
                                                e.Handled = True
                                                Com09.SetFocusToNextControl(Me, cTarget, Not e.Shift, cTarget.TabStop, True)
                                            ElseIf cTarget.Name = "txtZai_HinCd_2" Or cTarget.Name = "txtZai_HinCd_3" Or _
                                            cTarget.Name = "txtZai_HinCd_4" Or cTarget.Name = "txtZai_HinCd_5" Then
                                                ' An empty HinCd in the next row keeps focus from
                                                ' moving down into that row.
                                                If cTarget.Text <> "" Then
                                                    e.Handled = True
                                                    Com09.SetFocusToNextControl(Me, cTarget, Not e.Shift, cTarget.TabStop, True)
                                                End If
                                            Else
                                                ' A disabled start control blocks the move instead
                                                ' of having focus land next to it.
                                                If cTarget.Enabled <> False Then
                                                    e.Handled = True
                                                    Com09.SetFocusToNextControl(Me, cTarget, Not e.Shift, cTarget.TabStop, True)
                                                End If
                                            End If
                                        End If
                                    Next
                            End Select

                        ' Right steps from the sender itself, not from a searched control, so it
                        ' follows the plain tab order across row ends.
                        Case Keys.Right
                            e.Handled = True
                            Com09.SetFocusToNextControl(Me, sender, Not e.Shift, DirectCast(sender, Control).TabStop, True)

                        ' Left passes e.Shift where Right passes Not e.Shift, so it steps the
                        ' opposite way, and Shift+Left reverses that.
                        Case Keys.Left
                            e.Handled = True
                            Com09.SetFocusToNextControl(Me, sender, e.Shift, DirectCast(sender, Control).TabStop, True)

                        ' Enter in a grid cell behaves like Right, and Shift+Enter steps backward.
                        Case Keys.Return
                            e.Handled = True
                            Com09.SetFocusToNextControl(Me, sender, Not e.Shift, DirectCast(sender, Control).TabStop, True)
                    End Select
                ' Controls outside the grid react only to Enter. Arrows and all other keys stay
                ' unhandled, so those controls keep their own arrow-key behavior.
                Case Else
                    ' Shift+Enter flips the direction here as well, because the flag is built from
                    ' e.Shift.
                    Select Case e.KeyCode
                        Case Keys.Return
                            e.Handled = True
                            Com09.SetFocusToNextControl(Me, sender, Not e.Shift, DirectCast(sender, Control).TabStop, True)
                    End Select
            End Select


        End If

    End Sub

End Class
