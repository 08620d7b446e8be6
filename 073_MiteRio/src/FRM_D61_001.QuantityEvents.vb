' Recalculates dependent values when the user leaves the count, weight, dimension and unit-weight
' boxes after editing them, and refreshes the receiving unit prices derived from m_BdTotal.KIN.
' The dimension and unit-weight handlers first compute the unit weight and weight. They then set
' txtJur.Modified and call txtJur_Validating directly, so the per-weight price is rederived. Each
' handler acts only while its box's Modified flag is set and clears it afterwards, which keeps one
' edit from being recalculated twice. The memo dialog exchanges its text through g_sMemo. Keys in
' the grid's in-cell editors open lot or item searches, write the result back through
' CellUpdateFromEditor and pass any other key to FncItiranKeyDown.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports MiteRio.FKDef

Partial Public Class FRM_D61_001
    Inherits MiteRio.FRM_COM01_001

    '現在セル位置保持用

#Region "端数調整関連"

    ''' <summary>
    ''' Does nothing unless the count box was edited since the last pass; clearing Modified at the
    ''' end means leaving the box again without a new edit triggers no recalculation.
    ''' </summary>
    Private Sub txtInsu_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) _
   Handles txtInsu.Validating

        If txtInsu.Modified Then

            '入数再計算処理（『添付資料　変更印刷』参照）
            If ResetInsu_AllLine(txtInsu.Value) Then
                ' The totals are refreshed only when ResetInsu_AllLine returns True; -1 is passed
                ' to RefreshTotal as it stands.
                Call RefreshTotal(-1)
            End If

            '単位重量更新判定
            If IsNumeric(lblLotRenban.Text) = False OrElse _
               CInt(lblLotRenban.Text) <= 0 Then
            End If

            ' Decimal despite the prefix; AutoCalc_Jur fills it from the weight flags in
            ' m_Kanseihin, the unit weight, the fourth dimension and the new count, and it is then
            ' written to txtJur.
            Dim sngTaniJur As Decimal

            '単位重量自動計算
            Call AutoCalc_Jur(m_Kanseihin.JUR_KEI_FL, txtTaniJur.Value, txtSunpou_4.Value, txtInsu.Value, m_Kanseihin.JUR_HSU_FL, sngTaniJur)
            txtJur.Value = sngTaniJur

            '受入単価の再計算処理  ####336 Upd
            Dim lblUkeireTanka_Insu_TankaRaw As Decimal
            Dim lblUkeireTanka_Jur_TankaRaw As Decimal

            ' A zero count would divide by zero, so the per-count price is forced to 0. Otherwise
            ' KIN 1000 with count 3 gives 333.333…, rounded to gKetaTANKA_SYOSU_CALC decimal
            ' places with the UpDown mode of COM07_RoundDecimal.
            If txtInsu.Value = 0 Then
                lblUkeireTanka_Insu_TankaRaw = 0
            Else
                lblUkeireTanka_Insu_TankaRaw = Com07.COM07_RoundDecimal(m_BdTotal.KIN / txtInsu.Value, gKetaTANKA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, False)
            End If
            If txtInsu.Value = 0 OrElse txtJur.Value = 0 Then
                lblUkeireTanka_Jur_TankaRaw = 0
            Else
                lblUkeireTanka_Jur_TankaRaw = Com07.COM07_RoundDecimal(m_BdTotal.KIN / txtJur.Value, gKetaTANKA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, False)    '###504
            End If

            ' Only the per-count label is written here; the per-weight label is set by
            ' txtJur_Validating.
            SetNumericLabelText(lblUkeireTanka_Insu, lblUkeireTanka_Insu_TankaRaw, "")
            ' Nothing is passed for sender and e because txtJur_Validating reads neither; it
            ' recalculates only while txtJur.Modified is set.
            Call txtJur_Validating(Nothing, Nothing)    '###894 Add

            '変更を消す
            txtInsu.Modified = False

        End If

    End Sub

    '===================================================================================================
    '    処理概要 : 重量フォーカス喪失イベント
    ' 
    '        名称 : txtJur_Validating
    '    @Param   : sender - 発生オブジェクト情報
    '    @param   : e      - イベントオブジェクト
    '    @Return  : なし  
    '
    '===================================================================================================
    Private Sub txtJur_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) _
    Handles txtJur.Validating

        ' Other handlers set txtJur.Modified = True before calling this directly, so a weight
        ' computed in code still refreshes the per-weight price.
        If txtJur.Modified Then

            '受入単価の再計算処理  ####336 Upd
            Dim lblUkeireTanka_Jur_TankaRaw As Decimal

            ' A zero weight gives a price of 0 instead of a division by zero; otherwise, for
            ' example, KIN 1200 with weight 2.5 gives 480 before rounding.
            If txtJur.Value = 0 Then
                lblUkeireTanka_Jur_TankaRaw = 0
            Else
                lblUkeireTanka_Jur_TankaRaw = Com07.COM07_RoundDecimal(m_BdTotal.KIN / txtJur.Value, gKetaTANKA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, False)    '###504
            End If

            '###894 両単価計算対応
            If txtJur.Value = 0 OrElse txtJur.Value = 0 Then
                lblUkeireTanka_Jur_TankaRaw = 0
            Else
                lblUkeireTanka_Jur_TankaRaw = Com07.COM07_RoundDecimal(m_BdTotal.KIN / txtJur.Value, gKetaTANKA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, False)    '###504
            End If
            ' The per-weight price is shown with an empty string as the third argument, the same
            ' as the per-count label.
            SetNumericLabelText(lblUkeireTanka_Jur, lblUkeireTanka_Jur_TankaRaw, "")

            '変更を消す
            txtJur.Modified = False

        End If

    End Sub
    '===================================================================================================
    '   処理概要 : 接頭フォーカス喪失イベント
    ' 
    '        名称 : txtSunpou_Validating
    '   @Param   : sender - 発生オブジェクト情報
    '   @param   : e      - イベントオブジェクト
    '   @Return  : なし  
    '
    '===================================================================================================
    Private Sub txtSunpou_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) _
        Handles txtSunpou_1.Validating, txtSunpou_2.Validating, _
                txtSunpou_3.Validating, txtSunpou_4.Validating

        ' Working Decimals that receive the unit weight and weight computed below.
        Dim sngTaniJur As Decimal = 0   '単位重量
        Dim sngJur As Decimal = 0     '重量

        Dim blnChanged As Boolean = False

        ' All four dimension boxes share this handler. The sender's Name selects whose Modified
        ' flag is tested and cleared, so only the box being left counts as changed.
        Select Case CType(sender, Control).Name
            Case txtSunpou_1.Name
                If txtSunpou_1.Modified Then
                    blnChanged = True
                    txtSunpou_1.Modified = False
                End If
            Case txtSunpou_2.Name
                If txtSunpou_2.Modified Then
                    blnChanged = True
                    txtSunpou_2.Modified = False
                End If
            Case txtSunpou_3.Name
                If txtSunpou_3.Modified Then
                    blnChanged = True
                    txtSunpou_3.Modified = False
                End If
            Case txtSunpou_4.Name
                If txtSunpou_4.Modified Then
                    blnChanged = True
                    txtSunpou_4.Modified = False
                End If
        End Select

        If blnChanged Then

            '単位重量表示処理
            Dim iLotRenban As Integer = 0
            ' Non-numeric lot serial text leaves iLotRenban at 0 for the unit-weight calculation.
            If IsNumeric(lblLotRenban.Text) Then
                iLotRenban = CInt(lblLotRenban.Text)
            End If

            ' Seeded with the current unit weight; whatever AutoCalc_TaniJur leaves in it is
            ' written back to txtTaniJur.
            sngTaniJur = txtTaniJur.Value

            ' These receive further outputs of AutoCalc_TaniJur that this handler does not use.
            Dim sngWork1 As Decimal = 0
            Dim sngWork2 As Decimal = 0
            Dim sngWork3 As Decimal = 0

            Call AutoCalc_TaniJur(txtSunpou_1.Value, _
                                  txtSunpou_2.Value, _
                                  txtSunpou_3.Value, _
                                  txtSunpou_4.Value, _
                                  m_Kanseihin.HIJYU, _
                                  m_Kanseihin.METUKE, _
                                  iLotRenban, _
                                  m_Kanseihin.JUR_KEI_FL, _
                                  m_Kanseihin.LOT_FL, _
                                  sngTaniJur, _
                                  sngWork1, _
                                  sngWork2, _
                                  sngWork3)
            txtTaniJur.Value = sngTaniJur
            ' Clearing the flag keeps txtTaniJur_Validating from recomputing the weight again when
            ' that box later loses focus.
            txtTaniJur.Modified = False


            '重量自動計算
            Call AutoCalc_Jur(m_Kanseihin.JUR_KEI_FL, txtTaniJur.Value, txtSunpou_4.Value, txtInsu.Value, m_Kanseihin.JUR_HSU_FL, sngJur)
            txtJur.Value = sngJur
            ' Setting Modified is what lets the direct call below pass txtJur_Validating's guard
            ' and update the per-weight price.
            txtJur.Modified = True   '重量に変更あり

            Call txtJur_Validating(Nothing, Nothing)

        End If

    End Sub

    '===================================================================================================
    '    処理概要 : 単位重量フォーカス喪失イベント
    ' 
    '       名称 : txtTaniJur_Validating
    '    @Param   : sender - 発生オブジェクト情報
    '    @param   : e      - イベントオブジェクト
    '    @Return  : なし  
    '
    '===================================================================================================
    Private Sub txtTaniJur_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) _
        Handles txtTaniJur.Validating
        Dim sngJur As Decimal = 0

        ' Same chain as the dimension handler, starting from a typed unit weight: weight, then
        ' per-weight price.
        If txtTaniJur.Modified Then
            '重量自動計算
            Call AutoCalc_Jur(m_Kanseihin.JUR_KEI_FL, txtTaniJur.Value, txtSunpou_4.Value, txtInsu.Value, m_Kanseihin.JUR_HSU_FL, sngJur)
            txtJur.Value = sngJur
            txtJur.Modified = False

            '変更を消す
            txtTaniJur.Modified = False

            ' Modified ends up True even though it was cleared above, so txtJur_Validating
            ' recalculates.
            txtJur.Modified = True   '重量に変更あり

            Call txtJur_Validating(Nothing, Nothing)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' The memo is passed through g_sMemo. It is seeded from m_Target.MEMO before the modal dialog
    ''' and read back after it closes. The button, label and update-button state change only when
    ''' the dialog returns OK and the text differs.
    ''' </summary>
    Private Sub btnMemo_Click(sender As Object, e As EventArgs) Handles btnMemo.Click
        Dim sErrMsg As String = ""

        Dim frm_D61_002 As FRM_D61_002 = Nothing

        Try
            'メモ編集画面を開き、フォーカスを設定
            g_sMemo = m_Target.MEMO
            frm_D61_002 = New FRM_D61_002
            frm_D61_002.ShowDialog(Me)

            If frm_D61_002.DialogResult = Windows.Forms.DialogResult.OK Then
                If g_sMemo <> m_Target.MEMO Then
                    m_Target.MEMO = g_sMemo
                    '生産現在庫のメモの状態を変更
                    If m_Target.MEMO.Trim = "" Then
                        btnMemo.Text = "メモ 無"
                        btnMemo.BackColor = CtlDef.btnColorMemoOff
                    Else
                        btnMemo.Text = "メモ 有"
                        btnMemo.BackColor = CtlDef.btnColorMemoOn
                    End If

                    ' Line breaks become spaces for the one-line label, so "a" CR LF "b" shows as
                    ' "a  b" with two spaces.
                    lblMemo.Text = m_Target.MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ")
                    ChangeKosinBtnStateToCanUse()
                End If
            End If
            ' Setting the variable to Nothing after disposal keeps the Finally block from
            ' disposing it again; Finally still disposes it when an exception skips these lines.
            frm_D61_002.Dispose()
            frm_D61_002 = Nothing

            Call Com09.SetFocusToNextControl(Me, btnMemo, True, True, True)

        Catch ex As Exception
            ' Frame 0 of a trace taken here is this method, so the warning shows the class and
            ' method name after the exception text.
            Dim stackTrace As New StackTrace
            Dim stackFrame As StackFrame = stackTrace.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod.ReflectedType.ToString & vbCrLf & stackFrame.GetMethod.Name
        Finally
            'モーダルダイアログ破棄
            If Not frm_D61_002 Is Nothing Then
                Try
                    frm_D61_002.Dispose()
                    frm_D61_002 = Nothing
                Catch ignore As Exception

                End Try
            End If
            ' The warning is shown only after the dialog has been disposed.
            If sErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    '===================================================================================================
    '   処理概要: ドロップダウン表示イベント
    ' 
    '       名称: txtEditor_DropDownOpen
    '   @Param   : sender - 発生オブジェクト情報
    '   @param   : e      - イベントオブジェクト
    '   @Return  : なし  
    '
    '===================================================================================================
    Private Sub txtEditor_DropDownOpen(sender As Object, e As DropDownOpeningEventArgs) _
        Handles txtEditorStr_Cd.DropDownOpening, txtEditorStr_Nm.DropDownOpening, txtEditorNum.DropDownOpening

        ' The built-in drop-down is cancelled, and a synthetic F4 goes to the matching KeyDown
        ' handler, so opening the drop-down shows the same search screen as pressing F4.
        e.Cancel = True

        Dim tmpEvent As New KeyEventArgs(Keys.F4)
        Select Case (CType(sender, Control).Name)
            Case txtEditorStr_Cd.Name
                Call txtEditorStr_Cd_KeyDown(sender, tmpEvent)
            Case txtEditorStr_Nm.Name
                Call txtEditorStr_Nm_KeyDown(sender, tmpEvent)
            Case txtEditorNum.Name
                Call txtEditorNum_KeyDown(sender, tmpEvent)
        End Select

    End Sub

    Private Sub txtEditor_GotFocus(sender As Object, e As EventArgs) _
       Handles txtEditorStr_Cd.GotFocus,
               cboEditor_Denku.GotFocus, cboEditor_Hinsyu.GotFocus, cboEditor_Tani.GotFocus,
               txtEditorNum.GotFocus,
               txtEditorStr_Nm.GotFocus
        ' The help text is cleared for the current grid cell whenever an editor gains focus.
        Call ShowSetumei("", m_curRow, m_curCol)

        ' For a Ctl_GcColorDate with a value, two characters starting at index 4 are selected.
        If TypeName(sender) = "Ctl_GcColorDate" Then
            Dim C As Ctl_GcColorDate = DirectCast(sender, Ctl_GcColorDate)
            If Not IsNothing(C.Value) Then
                C.SelectionStart = 4
                C.SelectionLength = 2
            End If
            C = Nothing
        End If

    End Sub

    Private Sub txtEditor_KeyDown(sender As Object, e As KeyEventArgs) _
    Handles cboEditor_Tani.KeyDown, cboEditor_Hinsyu.KeyDown, cboEditor_Denku.KeyDown

        ' Keys reach the grid key handling only while the combo list is closed and nothing has
        ' handled the key.
        If CtlDef.GetCustomControlIsDroppedDown(sender) = False _
            AndAlso e.Handled = False Then
            Call FncItiranKeyDown(sender, e)
        End If

    End Sub

    Private Sub txtEditorStr_Cd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorStr_Cd.KeyDown

        Dim sErrMsg As String = ""

        Dim strCdBfr As String
        Dim iRet As Integer
        Dim iSelLineIdx As Integer
        Dim blnIsEditable As Boolean = False

        strCdBfr = txtEditorStr_Cd.Text

        Try

            ' Rounds m_curRow down to the first row of its multi-row record; with DanSuu 2 and
            ' m_curRow 5, 5 − (5 Mod 2) = 4.
            iSelLineIdx = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)
            '前処理で行の編集不可の設定をしていたとき
            With m_SpdInfo.Fld(CInt(txtEditorStr_Cd.Tag))
                ' The editor's Tag indexes m_SpdInfo.Fld; the field's Dan offset and Retu column
                ' locate the grid cell whose editable state gates applying a selection.
                blnIsEditable = SpdComm.GetCellState_Editable(spd1_Main, iSelLineIdx + .Dan, .Retu)
            End With


            Select Case e.KeyCode

                Case Keys.F3

                    ' Tag 1 is the lot number and Tag 3 the item code; F3 only acts for the lot
                    ' number.
                    Select Case CInt(txtEditorStr_Cd.Tag)
                        Case 1  'ロット No 連番

                            Dim pLotNoInfo As New FK13Lot.gtypFK13SelLot
                            e.Handled = True

                            ' F3 passes True as the fourth argument, while F4/Space pass False.
                            ' The chosen lot is applied only when the cell is editable and the
                            ' call returns 0.
                            iRet = ShowLotZaikoBox(iSelLineIdx, blnIsEditable, pLotNoInfo, True, "")

                            If blnIsEditable AndAlso iRet = 0 Then

                                '在庫品に戻す
                                m_MeisaiInput_LotNo = pLotNoInfo

                                txtEditorStr_Cd.Text = m_MeisaiInput_LotNo.LOT_NO
                                ' Modified is set around CellUpdateFromEditor so the new text is
                                ' treated as an edit, then cleared so later validation does not
                                ' apply it again.
                                txtEditorStr_Cd.Modified = True
                                txtEditorStr_Nm.Modified = False


                                Call CellUpdateFromEditor(PI_NewFocusCtl:=Nothing)

                                txtEditorStr_Cd.Modified = False

                            End If

                    End Select

                Case Keys.F4, Keys.Space

                    Select Case CInt(txtEditorStr_Cd.Tag)
                        Case 1  'ロット No 連番

                            Dim pLotNoInfo As New FK13Lot.gtypFK13SelLot
                            e.Handled = True

                            iRet = ShowLotZaikoBox(iSelLineIdx, blnIsEditable, pLotNoInfo, False, "")

                            If blnIsEditable AndAlso iRet = 0 Then

                                '在庫品に戻す
                                m_MeisaiInput_LotNo = pLotNoInfo

                                txtEditorStr_Cd.Text = m_MeisaiInput_LotNo.LOT_NO
                                txtEditorStr_Cd.Modified = True
                                Call CellUpdateFromEditor(PI_NewFocusCtl:=Nothing)
                                txtEditorStr_Cd.Modified = False


                            End If

                        Case 3  '品目
                            e.Handled = True

                            ' The code typed before the key is given as the search's starting
                            ' code; on return 0 the chosen item is read from gusrFK02_Hin.
                            gusrFK02_HinCdTop = strCdBfr
                            iRet = FK02.FK02_Search_Hin(txtEditorStr_Cd.Text, True, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, 0, 0, 1, -1, 0, 0)    '###138,640 Upd
                            If iRet = 0 Then

                                '在庫品に戻す
                                m_MeisaiInput_Hin = gusrFK02_Hin

                                txtEditorStr_Cd.Text = gusrFK02_Hin.HIN_CD
                                txtEditorStr_Cd.Modified = True

                                Call CellUpdateFromEditor(PI_NewFocusCtl:=Nothing)

                                txtEditorStr_Cd.Modified = False

                            End If


                    End Select

                Case Keys.Delete, Keys.Back

                    Select Case CInt(txtEditorStr_Cd.Tag)

                        Case 1  'ロット No 連番
                            e.Handled = True

                            ' Delete or Backspace clears the stored lot selection and writes an
                            ' empty lot number into the cell.
                            m_MeisaiInput_LotNo.Initialize()

                            txtEditorStr_Cd.Text = ""

                            txtEditorStr_Cd.Modified = True

                            Call CellUpdateFromEditor(PI_NewFocusCtl:=Nothing)

                            txtEditorStr_Cd.Modified = False

                    End Select

                Case Keys.Enter

                    Select Case CInt(txtEditorStr_Cd.Tag)

                        Case 3 '品目
                            ' A modified, non-empty code is looked up with the second argument
                            ' False. On failure the text and m_MeisaiInput_Hin are cleared, which
                            ' sends control into the empty-text branch below.
                            If txtEditorStr_Cd.Modified AndAlso Not txtEditorStr_Cd.Text = "" Then

                                iRet = FK02.FK02_Search_Hin(txtEditorStr_Cd.Text, False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, 0, 0, 1, -1, 0, 0)
                                If iRet = 0 Then

                                    '在庫品に戻す
                                    m_MeisaiInput_Hin = gusrFK02_Hin
                                    txtEditorStr_Cd.Text = gusrFK02_Hin.HIN_CD
                                    txtEditorStr_Cd.Modified = True

                                    Call CellUpdateFromEditor(PI_NewFocusCtl:=Nothing)

                                    txtEditorStr_Cd.Modified = False

                                Else
                                    txtEditorStr_Cd.Text = ""
                                    m_MeisaiInput_Hin.Initialize()

                                End If

                            End If

                            ' Empty text, typed or left by a failed lookup, opens the item search
                            ' with the second argument True.
                            If txtEditorStr_Cd.Text = "" Then
                                e.Handled = True
                                gusrFK02_HinCdTop = strCdBfr
                                iRet = FK02.FK02_Search_Hin(txtEditorStr_Cd.Text, True, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, 0, 0, 1, -1, 0, 0)   '###835 Upd
                                If iRet = 0 Then

                                    '在庫品に戻す
                                    m_MeisaiInput_Hin = gusrFK02_Hin
                                    txtEditorStr_Cd.Text = gusrFK02_Hin.HIN_CD
                                    txtEditorStr_Cd.Modified = True

                                    Call CellUpdateFromEditor(PI_NewFocusCtl:=Nothing)

                                    txtEditorStr_Cd.Modified = False

                                End If
                            End If
                    End Select

            End Select

            ' Keys not consumed above, such as navigation keys, go to the grid key handling.
            If e.Handled = False Then
                Call FncItiranKeyDown(sender, e)
            End If

        Catch ex As Exception
            Dim stackTrace As New StackTrace
            Dim stackFrame As StackFrame = stackTrace.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod.ReflectedType.ToString & vbCrLf & stackFrame.GetMethod.Name
        Finally
            If sErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' A full-width space opens the search just as Space does; marking it handled keeps the
    ''' character out of the box.
    ''' </summary>
    Private Sub txtEditorStr_Cd_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtEditorStr_Cd.KeyPress

        '05/07 全角スペース ワンタッチで検索画面を表示
        If e.KeyChar = "　" Then
            e.Handled = True
            Dim tmpEvent As New KeyEventArgs(Keys.Space)
            Call txtEditorStr_Cd_KeyDown(sender, tmpEvent)
        End If

    End Sub

End Class
