' Event handlers for the FRM_D31_001 form: the memo button, the chkDenchoUpload checkbox, the tax
' total box txtZeiSum, and the editor controls that sit over the spd1_Main grid. The editor
' handlers find the current grid row from m_curRow and m_SpdInfo, and open a lookup form on Space
' or F4. A chosen record is kept in an m_MeisaiInput_* field; its key is then written into the
' editor and CellUpdateFromEditor pushes it into the grid. Keys that a handler does not mark as
' handled go on to FncItiranKeyDown. Memo, checkbox and tax-total changes call
' ChangeKosinBtnStateToCanUse, and every handler with a Try block reports errors in a message box
' titled C_GAMEN_NAME.
Imports GrapeCity.Win.Editors  'GcTextBox名前空間
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

#Region "定数"
#End Region

    '##########################################################################
    '###-----メンバー変数定義
    '##########################################################################

    ''' <summary>メモボタン押下</summary>
    Private Sub btnMemo_Click(sender As Object, e As EventArgs) Handles btnMemo.Click
        ' An empty sErrMsg means no error; the Finally block shows a message only when this has
        ' been filled.
        Dim sErrMsg As String = ""
        Dim sForm As FRM_D31_002 = Nothing
        Try
            'メモ入力画面の表示－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－
            g_sMemo = m_Target.MEMO
            ' The memo is passed through the shared g_sMemo in both directions: it is loaded
            ' before FRM_D31_002 opens and read back after it closes.
            sForm = New FRM_D31_002
            sForm.ShowDialog(Me)
            If sForm.DialogResult = System.Windows.Forms.DialogResult.OK Then
                ' Nothing changes unless the user pressed OK and the text actually differs, so
                ' cancelling or saving an unchanged memo leaves the button state alone.
                If g_sMemo <> m_Target.MEMO Then
                    m_Target.MEMO = g_sMemo
                    ' A memo made only of spaces counts as empty, so the button shows the "無" text
                    ' and the off colour.
                    If m_Target.MEMO.Trim = "" Then                             'メモボタン表示の色設定
                        btnMemo.Text = "メモ 無"
                        btnMemo.BackColor = CtlDef.btnColorMemoOff
                    Else
                        btnMemo.Text = "メモ 有"
                        btnMemo.BackColor = CtlDef.btnColorMemoOn
                    End If
                    ' Both CR and LF become spaces so the label stays on one line; a CRLF pair
                    ' therefore turns into two spaces.
                    lblMemo.Text = m_Target.MEMO.Trim.Replace(vbCr, " ").Replace(vbLf, " ")
                    ChangeKosinBtnStateToCanUse()
                End If
            End If
            ' Disposing and clearing sForm here means the Finally block disposes the dialog only
            ' when an exception came before this point.
            sForm.Dispose()
            sForm = Nothing

            ' Focus moves on from the memo button after the dialog closes, whatever result it
            ' returned.
            Com09.SetFocusToNextControl(Me, btnMemo, True, True, True)
        Catch ex As Exception
            Dim s As StackFrame
            ' Frame 0 is this handler, so the message ends with the declaring type and the method
            ' name.
            s = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & s.GetMethod().ReflectedType.ToString & vbCrLf & s.GetMethod().Name
        Finally
            If (sForm IsNot Nothing) Then
                Try
                    ' Errors during cleanup are swallowed so they cannot replace the original
                    ' error message.
                    sForm.Dispose()
                    sForm = Nothing
                Catch ex As Exception
                    'ignore
                End Try
            End If
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Any toggle of the checkbox counts as an edit for ChangeKosinBtnStateToCanUse.
    ''' </summary>
    Private Sub chkDenchoUpload_CheckedChanged(sender As Object, e As EventArgs) Handles chkDenchoUpload.CheckedChanged

        ChangeKosinBtnStateToCanUse()

    End Sub

    ''' <summary>
    ''' A disabled checkbox gets CtlDef.lockedBackColor, matching other locked controls; when
    ''' enabled again it goes back to transparent.
    ''' </summary>
    Private Sub chkDenchoUpload_EnabledChanged(sender As Object, e As EventArgs) Handles chkDenchoUpload.EnabledChanged
        With chkDenchoUpload
            If .Enabled = True Then
                .BackColor = Color.Transparent
            Else
                .BackColor = CtlDef.lockedBackColor
            End If
        End With
    End Sub

    ''' <summary>
    ''' Enter moves focus on, and Space/F4 opens FRM_D31_005 to rebuild the tax total from the
    ''' per-rate totals.
    ''' </summary>
    Private Sub txtZeiSum_KeyDown(sender As Object, e As KeyEventArgs) Handles txtZeiSum.KeyDown
        Dim sErrMsg As String = ""

        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    e.Handled = True
                    ' e.Handled stops the box from handling Enter itself. Passing Not e.Shift
                    ' makes Shift+Enter flip that argument, and the sender's TabStop is passed
                    ' through unchanged.
                    Com09.SetFocusToNextControl(Me, DirectCast(sender, Control), Not e.Shift, DirectCast(sender, Control).TabStop, True)

                Case Keys.Space, Keys.F4
                    '選択ボタンが非表示の時は処理を終了する
                    If txtZeiSum.SideButtons(0).Visible = ButtonVisibility.NotShown Then
                        ' When the side button is hidden, the key is left unhandled and gets its
                        ' default behaviour.
                        Exit Select
                    End If

                    'ボタン表示フォームを開いた時は、表示フォームで処理を行う
                    e.Handled = True

                    Dim sBtnForm As FRM_D31_005
                    ' The dialog receives the document's tax-processing and GENKAKE flags and
                    ' leaves its results in g_TotalByZeirit, which is summed below.
                    sBtnForm = New FRM_D31_005(m_Target.TAX_PROC_FL, m_Target.GENKAKE_FL)
                    If sBtnForm.ShowDialog(Me) = DialogResult.OK Then
                        '一括消費税の合計を求める
                        txtZeiSum.Value = 0
                        ' Sums IKKATUZEI over every entry, for example 800 + 1,000 = 1,800. An
                        ' empty collection leaves the total at 0.
                        For i As Integer = 0 To g_TotalByZeirit.Count - 1
                            txtZeiSum.Value += g_TotalByZeirit(i).IKKATUZEI
                        Next i

                        ' Modified is set by hand because Validating skips its work when the box
                        ' is unmodified; the handler is then called directly with Nothing
                        ' arguments to refresh the total label at once.
                        txtZeiSum.Modified = True
                        txtZeiSum_Validating(Nothing, Nothing)
                        ChangeKosinBtnStateToCanUse()
                    Else
                    End If
            End Select
        Catch ex As Exception
            Dim s As StackFrame
            s = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & s.GetMethod().ReflectedType.ToString & vbCrLf & s.GetMethod().Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes the grand total label when the user edits the tax total; OverflowException gets
    ''' its own alert instead of the generic error.
    ''' </summary>
    Private Sub txtZeiSum_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtZeiSum.Validating
        Dim sErrMsg As String = ""
        Dim sAlertMsg As String = ""

        Try
            ' An unmodified box means the label is already current, so nothing is recomputed.
            If txtZeiSum.Modified = False Then
                'ignore
            Else
                ' Only the DenSoto and DenMeisaiSoto processing modes add the typed tax to the
                ' body amount; in other modes the label is left as it is.
                Select Case m_Target.TAX_PROC_FL
                    Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                        ' Grand total = body amount + typed tax, for example 10,000 + 1,000 shows
                        ' 11,000.
                        Call SetNumericLabelText(lblGokeiKin, m_BdTotal.KIN + txtZeiSum.Value.Value, "")
                    Case Else
                        'ignore
                End Select
                ' Clearing Modified stops the next validation from repeating the calculation for
                ' the same value.
                txtZeiSum.Modified = False
            End If
        Catch ex As OverflowException
            sAlertMsg = "入力した外税計が大きすぎます。"
            ' Resetting the tax to 0 makes the label show the body amount alone.
            txtZeiSum.Value = 0                                                 '０に設定後、金額を再設定。
            Call SetNumericLabelText(lblGokeiKin, m_BdTotal.KIN + txtZeiSum.Value.Value, "")
            ' e is Nothing when txtZeiSum_KeyDown calls this handler directly, so Cancel is set
            ' only during real focus validation, where it keeps focus in the box.
            If e IsNot Nothing Then
                e.Cancel = True
            End If
        Catch ex As Exception
            Dim s As StackFrame
            s = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & s.GetMethod().ReflectedType.ToString & vbCrLf & s.GetMethod().Name
        Finally
            ' The generic error message takes priority; the overflow alert is shown only when no
            ' other error was recorded.
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ElseIf sAlertMsg <> "" Then
                MessageBox.Show(sAlertMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Cancels the editor's own drop-down and runs that editor's KeyDown handler with a made-up F4,
    ''' so clicking the drop-down opens the same lookup form as pressing F4.
    ''' </summary>
    Private Sub txtEditor_DropDownOpen(sender As Object, e As DropDownOpeningEventArgs) _
        Handles txtEditorStr_Cd.DropDownOpening, _
                txtEditorStr_Nm.DropDownOpening, _
                txtEditorNum.DropDownOpening

        '編集コントロールのOpeningイベントをキャンセル
        e.Cancel = True

        Dim objKeyEvent As KeyEventArgs
        ' The sender is matched by control Name, so a sender whose name is not one of the three
        ' editors is ignored after the cancel.
        Select Case DirectCast(sender, Control).Name
            Case txtEditorStr_Cd.Name
                objKeyEvent = New KeyEventArgs(Keys.F4)
                txtEditorStr_Cd_KeyDown(sender, objKeyEvent)
            Case txtEditorStr_Nm.Name
                objKeyEvent = New KeyEventArgs(Keys.F4)
                txtEditorStr_Nm_KeyDown(sender, objKeyEvent)
            Case txtEditorNum.Name
                objKeyEvent = New KeyEventArgs(Keys.F4)
                txtEditorNum_KeyDown(sender, objKeyEvent)
            Case Else
                'ignore
        End Select
    End Sub

    ''' <summary>
    ''' 汎用エディタ・Enter
    ''' </summary>
    Private Sub txtEditor_GotFocus(sender As Object, e As EventArgs) Handles txtEditorStr_Cd.GotFocus, _
                                                                             txtEditorStr_Nm.GotFocus, _
                                                                             txtEditorNum.GotFocus, _
                                                                             txtEditorYmd.GotFocus, _
                                                                             cboEditor_Hinsyu.GotFocus, _
                                                                             cboEditor_Tani.GotFocus, _
                                                                             cboEditor_Denku.GotFocus, _
                                                                             cboEditor_Kazei.GotFocus, _
                                                                             cboEditor_Nyuuka.GotFocus
        'ステータスバーに説明を表示
        ShowSetumei("", m_curRow, m_curCol)
        ' Controls are matched by type name as a string, so only Ctl_GcColorDate instances get the
        ' selection below.
        If TypeName(sender) = "Ctl_GcColorDate" Then
            Dim sDateCtl As Ctl_GcColorDate = DirectCast(sender, Ctl_GcColorDate)
            If Not IsNothing(sDateCtl.Value) Then
                ' When the date has a value, focusing it selects the two characters starting at
                ' index 4; when it has no value, the selection is left alone.
                sDateCtl.SelectionStart = 4
                sDateCtl.SelectionLength = 2
            End If
            sDateCtl = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Shared KeyDown handler for the date editor and the combo editors, which have no lookup logic
    ''' of their own.
    ''' </summary>
    Private Sub txtEditor_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorYmd.KeyDown, _
                                                                               cboEditor_Hinsyu.KeyDown, _
                                                                               cboEditor_Tani.KeyDown, _
                                                                               cboEditor_Denku.KeyDown, _
                                                                               cboEditor_Kazei.KeyDown, _
                                                                               cboEditor_Nyuuka.KeyDown

        ' While a custom control's list is dropped down, its keys are left to the list and not
        ' sent to the grid-wide key handling.
        If CtlDef.GetCustomControlIsDroppedDown(sender) = False Then
            'キー制御：一覧における汎用キー制御
            If e.Handled = False Then
                FncItiranKeyDown(sender, e)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the lookup or clear action for whichever grid field the code editor is hosting, chosen
    ''' by its Tag, then passes unhandled keys to FncItiranKeyDown.
    ''' </summary>
    Private Sub txtEditorStr_Cd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorStr_Cd.KeyDown
        Dim sErrMsg As String = ""
        Dim nRtn As Integer
        Dim siri As FK03HtuMei.gtypFK03HtuMei
        Dim jyu As FK03JyuMei.gtypFK03JyuMei
        Dim bShowLotsunpou As Boolean
        Dim stDefItem As typHinKnskInitJoken
        Dim nSpdRow As Integer

        ' stDefItem is reset here and again before each search, so conditions from an earlier
        ' search do not carry over.
        stDefItem = Nothing
        Dim strEditor As String = txtEditorStr_Cd.Text
        siri = Nothing
        jyu = Nothing
        bShowLotsunpou = False
        Dim sHinKbn As String = Nothing
        Try
            ' Rounds m_curRow down to the first grid row of its record, for example DanSuu = 3 and
            ' m_curRow = 7 gives 7 - 1 = 6. Each field's Dan is then added to reach that field's
            ' row.
            nSpdRow = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)                '表示の１行目のスプレッドの行位置

            '品区分、単価管理区分、単位重量、重量計算区分、ロット指定区分などを取得しておく
            Dim sTANKAKANRI_KBN As String
            Dim nBAI As Decimal
            Dim nSU As Decimal
            Dim nTANI_JUR As Decimal
            Dim nJURKEI_FL As FKDef.genmJurKeiFl
            Dim nLOT_FL As FKDef.genmLotFl
            ' Tag holds the index of the m_SpdInfo field being edited. Whether that cell is
            ' editable becomes the default for bShowLotsunpou, which the lot case below may
            ' override.
            With m_SpdInfo.Fld(CInt(txtEditorStr_Cd.Tag))
                bShowLotsunpou = SpdComm.GetCellState_Editable(spd1_Main, nSpdRow + .Dan, .Retu)
            End With
            ' All these row values are read before the key is checked, so they describe the row as
            ' it was before any lookup changes it.
            With m_SpdInfo.Fld(48)
                sHinKbn = SpdComm.GetCellValue_String(spd1_Main, nSpdRow + .Dan, .Retu)
            End With
            With m_SpdInfo.Fld(26)
                sTANKAKANRI_KBN = SpdComm.GetCellValue_String(spd1_Main, nSpdRow + .Dan, .Retu)
            End With
            With m_SpdInfo.Fld(76)
                nBAI = SpdComm.GetCellValue_Decimal(spd1_Main, nSpdRow + .Dan, .Retu)
            End With
            With m_SpdInfo.Fld(77)
                nSU = SpdComm.GetCellValue_Decimal(spd1_Main, nSpdRow + .Dan, .Retu)
            End With
            With m_SpdInfo.Fld(19)
                nTANI_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, nSpdRow + .Dan, .Retu)
            End With
            With m_SpdInfo.Fld(78)
                ' The flag cells hold decimals and are converted to Int32 to become enum values.
                nJURKEI_FL = Convert.ToInt32(SpdComm.GetCellValue_Decimal(spd1_Main, nSpdRow + .Dan, .Retu))
            End With
            With m_SpdInfo.Fld(69)
                nLOT_FL = Convert.ToInt32(SpdComm.GetCellValue_Decimal(spd1_Main, nSpdRow + .Dan, .Retu))
            End With

            Select Case e.KeyCode
                Case Keys.Space, Keys.F4
                    'ボタン表示フォームを開いた時は、表示フォームで処理を行う
                    Select Case CInt(txtEditorStr_Cd.Tag)
                        Case 1
                            e.Handled = True
                            Dim eKakou As FK03HtuMei.genmFK03HtuMei_KakouFlBit
                            ' The KAKOU_FL of the document picks which bit is passed as the
                            ' Kakou/Sir filter argument to the reference form.
                            If m_Target.KAKOU_FL = FKDef.genmKakouFl.Kakou Then
                                eKakou = FK03HtuMei.genmFK03HtuMei_KakouFlBit.Kakou
                            Else
                                eKakou = FK03HtuMei.genmFK03HtuMei_KakouFlBit.Sir
                            End If
                            ' The editor's text (strEditor) is passed as the form's starting
                            ' value. The last permission argument is True only when
                            ' m_nKyokaKbn_HtuDsp allows both use and inquiry.
                            nRtn = FK03HtuMei.ShowSansyo(Me, m_Sirsk.CD, True, FK03HtuMei.genmFK03HtuMei_HtuStateBit.Htu Or FK03HtuMei.genmFK03HtuMei_HtuStateBit.Mit, _
                                                     FK03HtuMei.genmFK03HtuMei_NyuukaFlBit.Mi, eKakou, siri, _
                                                     FK01.FK01_Kengen_CanUse(m_nKyokaKbn_HtuDsp) And FK01.FK01_Kengen_CanSyokai(m_nKyokaKbn_HtuDsp), strEditor, 0)
                            ' FK01_FncToTopGamen runs right after the reference form closes,
                            ' whatever its result.
                            FK01.FK01_FncToTopGamen(Me.Handle, "")
                            If nRtn = 0 Then
                                '選択された発注明細が他の行で入力済みでないかを確認する
                                nRtn = SearchHMeiSeq_In_SpdRows(siri.HDATA_NO, siri.HMEI_SEQ, nSpdRow)
                                If nRtn = 15 Then
                                    ' The line is re-read because it may have changed since the
                                    ' search; on success m_MeisaiInput_HLineNo holds the data used
                                    ' for this row.
                                    nRtn = Read_D22_HTU_BD_Minyuuka(siri.HDATA_NO, siri.HMEI_SEQ, m_MeisaiInput_HLineNo, sErrMsg)
                                    If nRtn = 0 Then
                                        '選択された発注明細の行Noを仮セット
                                        With txtEditorStr_Cd
                                            ' Text is set and Modified is raised so that
                                            ' CellUpdateFromEditor writes the value into the grid;
                                            ' Modified is cleared afterwards so the same value is
                                            ' not written again.
                                            .Text = m_MeisaiInput_HLineNo.Hd_HTU_NO
                                            .Modified = True
                                        End With
                                        CellUpdateFromEditor(Nothing)
                                        txtEditorStr_Cd.Modified = False
                                    Else
                                        ' On a failed re-read the stored line is cleared. Code 15
                                        ' replaces whatever message the read returned, and sErrMsg
                                        ' is emptied after display so the Finally block does not
                                        ' show it a second time.
                                        m_MeisaiInput_HLineNo.Initialize()
                                        If nRtn = 15 Then
                                            sErrMsg = "選択した発注明細は、他端末もしくは自端末により割り込み更新されたため、入荷対象ではなくなりました。" & vbCrLf & _
                                                      "再度、発注明細検索画面で検索し、選択し直してください。"
                                        End If
                                        MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                        sErrMsg = ""
                                    End If
                                Else
                                    ' Return codes other than 0 and 15 clear the selection without
                                    ' any message.
                                    m_MeisaiInput_HLineNo.Initialize()
                                    If nRtn = 0 Then
                                        MessageBox.Show("選択された発注行Noは既に他の行で入力済みのため、指定できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    End If
                                End If
                            End If

                        Case 4
                            ' A read-only product-code cell leaves the key unhandled, so it goes
                            ' on to the generic grid key handling.
                            If txtEditorStr_Cd.ReadOnly = False Then


                                e.Handled = True

                                stDefItem.Initialize()

                                '仕入先コードと事業所コードを設定することで、品名検索画面を表示する
                                If FK01.gunyKNSK_INIT_SIR_HIN = FKDef.genmKnskInitSirHin.TanJigyou Then
                                    stDefItem.JigyouCd = m_Tanto.JIGYOU_CD
                                ElseIf FK01.gunyKNSK_INIT_SIR_HIN = FKDef.genmKnskInitSirHin.Sirsk Then
                                    stDefItem.SirskCd = txtSirskCd.Text
                                End If

                                '品名テーブルクリア処理を行うため、値保存
                                FK02.gusrFK02_HinCdTop = strEditor
                                ' Product class "114" passes 2 instead of 1 as one of the search
                                ' arguments; the rest of the call is the same.
                                If sHinKbn = "114" Then
                                    '商品コード指定
                                    nRtn = FK02.FK02_Search_Hin(txtEditorStr_Cd.Text, True, FK02.FK02Siyokbn.SiyoOn, "", stDefItem.SirskCd, stDefItem.JigyouCd, 0, 2, 3, 0, 0, 0, 0)
                                Else
                                    nRtn = FK02.FK02_Search_Hin(txtEditorStr_Cd.Text, True, FK02.FK02Siyokbn.SiyoOn, "", stDefItem.SirskCd, stDefItem.JigyouCd, 0, 1, 3, 0, 0, 0, 0)
                                End If

                                If nRtn = 0 Then
                                    ' The chosen product is copied from the global
                                    ' FK02.gusrFK02_Hin into m_MeisaiInput_Hin before the code is
                                    ' written into the cell.
                                    m_MeisaiInput_Hin = FK02.gusrFK02_Hin

                                    '選択された品名情報を仮セット
                                    With Me.txtEditorStr_Cd
                                        .Text = FK02.gusrFK02_Hin.HIN_CD
                                        .Modified = True
                                    End With
                                    Me.CellUpdateFromEditor(Nothing)
                                    Me.txtEditorStr_Cd.Modified = False


                                End If
                            End If
                        Case 35
                            e.Handled = True
                            ' The order-entry reference form opens with an empty code argument and
                            ' the editor text as its starting value. Permission again requires
                            ' both use and inquiry rights on m_nKyokaKbn_JyuDsp.
                            nRtn = FK03JyuMei.ShowSansyo(Me, "", False, FK03JyuMei.genmFK03JyuMei_JyuStateBit.KnskOhpak, _
                                                         FK03JyuMei.genmFK03JyuMei_SyukkaFlBit.Any, jyu, _
                                                         FK01.FK01_Kengen_CanUse(m_nKyokaKbn_JyuDsp) And FK01.FK01_Kengen_CanSyokai(m_nKyokaKbn_JyuDsp), strEditor, 0, "", False)
                            FK01.FK01_FncToTopGamen(Me.Handle, "")
                            If nRtn = 0 Then
                                'キー情報にセット
                                m_MeisaiInput_JLineNo = jyu

                                'フォーカスはグリッドにある
                                '選択された受注NOを仮セット
                                With txtEditorStr_Cd
                                    .Text = jyu.JYU_NO
                                    .Modified = True
                                End With
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Cd.Modified = False
                            End If

                        Case 24
                            ' Only F4 opens the lot box; Space is left unhandled and goes on to
                            ' the generic key handling.
                            If e.KeyCode <> Keys.Space Then
                                e.Handled = True
                                ' Product classes "111" and "121" always open the lot box in the
                                ' mode given by True and force the result to be applied; other
                                ' classes apply it only if the hosted cell was editable.
                                If sHinKbn = "111" OrElse sHinKbn = "121" Then
                                    bShowLotsunpou = True
                                    nRtn = ShowLotZaikoBox(nSpdRow, True, m_MeisaiInput_LotNo)
                                Else
                                    nRtn = ShowLotZaikoBox(nSpdRow, False, m_MeisaiInput_LotNo)
                                End If

                                ' Lot data is copied into the row only when a lot was chosen (nRtn
                                ' = 0) and bShowLotsunpou is True.
                                If bShowLotsunpou AndAlso nRtn = 0 Then
                                    txtEditorStr_Cd.Text = m_MeisaiInput_LotNo.LOT_NO
                                    txtEditorStr_Cd.Modified = True

                                    '寸法１～４に値を設定する
                                    With m_SpdInfo.Fld(7)
                                        ' The four dimensions are written with a False final
                                        ' argument, and one recalculation through
                                        ' SpdInput_On_Sunpou follows once all four are in place.
                                        SpdComm.SetCellValue_Decimal(spd1_Main, nSpdRow + .Dan, .Retu, m_MeisaiInput_LotNo.SUNPOU_1, False)
                                    End With
                                    With m_SpdInfo.Fld(10)
                                        SpdComm.SetCellValue_Decimal(spd1_Main, nSpdRow + .Dan, .Retu, m_MeisaiInput_LotNo.SUNPOU_2, False)
                                    End With
                                    With m_SpdInfo.Fld(13)
                                        SpdComm.SetCellValue_Decimal(spd1_Main, nSpdRow + .Dan, .Retu, m_MeisaiInput_LotNo.SUNPOU_3, False)
                                    End With
                                    With m_SpdInfo.Fld(16)
                                        SpdComm.SetCellValue_Decimal(spd1_Main, nSpdRow + .Dan, .Retu, m_MeisaiInput_LotNo.SUNPOU_4, False)
                                    End With

                                    '寸法変更時の処理（数量等の計算も含む）
                                    Call SpdInput_On_Sunpou(nSpdRow, True, True)

                                    'ロット枝番に値を設定する
                                    With m_SpdInfo.Fld(25)
                                        SpdComm.SetCellValue_Integer(spd1_Main, nSpdRow + .Dan, .Retu, m_MeisaiInput_LotNo.LOT_RENBAN, True)
                                    End With

                                    '単位重量を計算する
                                    Call AutoCalc_TaniJur(m_MeisaiInput_LotNo.SUNPOU_1, _
                                                            m_MeisaiInput_LotNo.SUNPOU_2, _
                                                            m_MeisaiInput_LotNo.SUNPOU_3, _
                                                            m_MeisaiInput_LotNo.SUNPOU_4, _
                                                            nBAI, nSU, m_MeisaiInput_LotNo.LOT_RENBAN, nJURKEI_FL, nLOT_FL, nTANI_JUR)

                                    '単位重量に値を設定する
                                    With m_SpdInfo.Fld(19)
                                        SpdComm.SetCellValue_Decimal(spd1_Main, nSpdRow + .Dan, .Retu, nTANI_JUR, True)
                                    End With

                                    '単位重量変更時の処理(加工賃再計算なし)
                                    Call SpdInput_On_TaniJur(nSpdRow, True)

                                    'ロットの原単価を設定する
                                    If sTANKAKANRI_KBN = "K" Then
                                        With m_SpdInfo.Fld(31)
                                            SpdComm.SetCellValue_Decimal(spd1_Main, nSpdRow + .Dan, .Retu, m_MeisaiInput_LotNo.LOT_JUR_GENTANKA, True)
                                        End With
                                    Else
                                        With m_SpdInfo.Fld(31)
                                            SpdComm.SetCellValue_Decimal(spd1_Main, nSpdRow + .Dan, .Retu, m_MeisaiInput_LotNo.LOT_SUR_GENTANKA, True)
                                        End With
                                    End If

                                    '単価変更時の処理
                                    Call SpdInput_On_Tanka(nSpdRow, True)

                                    Call CellUpdateFromEditor(Nothing)

                                    txtEditorStr_Cd.Modified = False
                                End If
                            End If

                        Case Else
                            'ignore
                    End Select

                ' Delete or Backspace clears an order or order-entry reference together with its
                ' stored selection. With an empty editor, or with any other field, the key is left
                ' to the generic handling.
                Case Keys.Delete, Keys.Back
                    Select Case CInt(txtEditorStr_Cd.Tag)
                        Case 1
                            If txtEditorStr_Cd.Text <> "" Then
                                e.Handled = True
                                m_MeisaiInput_HLineNo.Initialize()

                                '選択された発注NOをクリア
                                With txtEditorStr_Cd
                                    .Text = ""
                                    .Modified = True
                                End With
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Cd.Modified = False
                            End If

                        Case 35
                            If txtEditorStr_Cd.Text <> "" Then
                                e.Handled = True
                                m_MeisaiInput_JLineNo.Initialize()

                                '選択された受注NOをクリア
                                With txtEditorStr_Cd
                                    .Text = ""
                                    .Modified = True
                                End With
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Cd.Modified = False
                            End If

                        Case Else
                            'ignore
                    End Select

                Case Keys.Enter
                    ' Enter on the product-code field first tries a direct lookup of the typed
                    ' code and opens the search form only when no code remains.
                    If txtEditorStr_Cd.ReadOnly = False Then

                        Select Case CInt(txtEditorStr_Cd.Tag)
                            Case 4
                                ' Only a changed, non-empty code is looked up directly, so
                                ' pressing Enter on a code that has not changed does not search
                                ' again.
                                If txtEditorStr_Cd.Modified AndAlso txtEditorStr_Cd.Text <> "" Then
                                    '入力された品名コードで検索する
                                    If sHinKbn = "114" Then
                                        '商品コード指定の場合
                                        nRtn = FK02.FK02_Search_Hin(txtEditorStr_Cd.Text, False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, -1, 2, 0, 0, 0, 0)
                                    Else
                                        ' On failure the text and m_MeisaiInput_Hin are both
                                        ' cleared, so the empty-text branch below opens the search
                                        ' form straight away.
                                        nRtn = FK02.FK02_Search_Hin(txtEditorStr_Cd.Text, False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, -1, 1, 0, 0, 0, 0)
                                    End If

                                    If nRtn = 0 Then
                                        m_MeisaiInput_Hin = FK02.gusrFK02_Hin

                                        '選択された品名情報を仮セット
                                        With Me.txtEditorStr_Cd
                                            .Text = FK02.gusrFK02_Hin.HIN_CD
                                            .Modified = True
                                        End With
                                        Me.CellUpdateFromEditor(Nothing)
                                        Me.txtEditorStr_Cd.Modified = False

                                    Else
                                        Me.txtEditorStr_Cd.Text = ""
                                        m_MeisaiInput_Hin.Initialize()
                                    End If
                                End If

                                ' This branch runs when the editor was empty from the start or the
                                ' direct lookup failed. After a successful direct lookup e.Handled
                                ' stays False, so Enter goes on to FncItiranKeyDown.
                                If txtEditorStr_Cd.Text = "" Then
                                    'Enter押下で品名検索を表示する
                                    e.Handled = True
                                    stDefItem.Initialize()
                                    If FK01.gunyKNSK_INIT_SIR_HIN = FKDef.genmKnskInitSirHin.TanJigyou Then
                                        stDefItem.JigyouCd = m_Tanto.JIGYOU_CD
                                    ElseIf FK01.gunyKNSK_INIT_SIR_HIN = FKDef.genmKnskInitSirHin.Sirsk Then
                                        stDefItem.SirskCd = txtSirskCd.Text
                                    End If

                                    '品名テーブルクリア処理を行うため、値保存
                                    FK02.gusrFK02_HinCdTop = strEditor
                                    If sHinKbn = "114" Then
                                        '商品コード指定
                                        nRtn = FK02.FK02_Search_Hin(txtEditorStr_Cd.Text, True, FK02.FK02Siyokbn.SiyoOn, "", stDefItem.SirskCd, stDefItem.JigyouCd, 0, 2, 3, 0, 0, 0, 0)
                                    Else
                                        nRtn = FK02.FK02_Search_Hin(txtEditorStr_Cd.Text, True, FK02.FK02Siyokbn.SiyoOn, "", stDefItem.SirskCd, stDefItem.JigyouCd, 0, 1, 3, 0, 0, 0, 0)
                                    End If
                                    If nRtn = 0 Then
                                        m_MeisaiInput_Hin = FK02.gusrFK02_Hin

                                        '選択された品名情報を仮セット
                                        With Me.txtEditorStr_Cd
                                            .Text = FK02.gusrFK02_Hin.HIN_CD
                                            .Modified = True
                                        End With
                                        Me.CellUpdateFromEditor(Nothing)
                                        Me.txtEditorStr_Cd.Modified = False

                                    End If
                                End If

                            Case Else
                                'ignore
                        End Select
                    End If
                Case Else
                    'ignore
            End Select

            'キー制御：一覧における汎用キー制御
            If e.Handled = False Then
                ' Every key a case above did not mark as handled, including Enter after a
                ' successful lookup, reaches the grid-wide key handling.
                FncItiranKeyDown(sender, e)
            Else
                'ignore
            End If
        Catch ex As Exception
            Dim s As StackFrame
            s = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & s.GetMethod().ReflectedType.ToString & vbCrLf & s.GetMethod().Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub txtEditorStr_Cd_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtEditorStr_Cd.KeyPress
        ' A full-width space is treated like a Space key press. e.Handled stops the character from
        ' being typed into the editor.
        If e.KeyChar = "　" Then
            e.Handled = True
            Dim e2 As New KeyEventArgs(Keys.Space)
            txtEditorStr_Cd_KeyDown(sender, e2)
        End If
    End Sub

End Class
