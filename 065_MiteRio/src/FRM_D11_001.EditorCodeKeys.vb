' Handles input for a slip-entry form: the memo button, the tax-total box, and the shared editor
' controls used for cells of the detail spread grid. The editor key handlers decide what to do
' from the key pressed and from the editor's Tag number. They open a lookup dialog (order lines,
' items, suppliers or lots), keep the chosen record in an m_MeisaiInput_* field and put its code
' in the editor. They then call CellUpdateFromEditor, with Modified raised, to write it to the
' grid. Dialog results come back through shared variables such as g_sMemo, g_TotalByZeirit,
' gusrFK02_Hin and gusrFK02_Sirsk. Keys left unhandled are passed to FncItiranKeyDown.
Imports FarPoint.Win.Spread
Imports FKCom.ClsOracle
Imports FKCom.CMN_ARG
Imports GrapeCity.Win.Editors

Imports FKDef.FKDefSQLDEF

Partial Public Class FRM_D11_001
    Inherits MiteRio.FRM_COM01_001

    ''' <summary>
    ''' Edits the slip memo through FRM_D11_002, which reads and writes the shared g_sMemo rather
    ''' than taking arguments. The memo is copied into g_sMemo before the dialog opens and read back
    ''' afterwards.
    ''' </summary>
    Private Sub btnMemo_Click(sender As Object, e As EventArgs) Handles btnMemo.Click
        Dim AlRetMsg As String = ""

        Dim fmW As FRM_D11_002 = Nothing

        Try
            g_sMemo = m_Target.MEMO
            fmW = New FRM_D11_002
            fmW.ShowDialog(Me)
            ' Nothing changes unless the dialog returns OK and the text actually differs, so the
            ' update button is not enabled for an unchanged memo.
            If fmW.DialogResult = DialogResult.OK AndAlso g_sMemo <> m_Target.MEMO Then
                m_Target.MEMO = g_sMemo

                If m_Target.MEMO.Trim = "" Then
                    btnMemo.Text = "メモ 無"
                    btnMemo.BackColor = btnColorMemoOff
                Else
                    btnMemo.Text = "メモ 有"
                    btnMemo.BackColor = btnColorMemoOn
                End If
                ' The label shows the memo on one line: it is trimmed first, then CR and LF are
                ' each replaced by a space, so "a" CR LF "b" becomes "a  b" with two spaces.
                lblMemo.Text = m_Target.MEMO.Trim().Replace(Chr(13), " ").Replace(Chr(10), " ")

                ChangeKosinBtnStateToCanUse()
            End If
            fmW.Dispose()
            fmW = Nothing

            ' Focus moves on whether the memo changed or not.
            SetFocusToNextControl(Me, btnMemo, True, True, True)

        Catch ex As Exception
            ' Frame 0 is this method, so the message names the class and method that failed; the
            ' Finally block shows it.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            AlRetMsg = ex.Message + vbNewLine + vbNewLine + st.GetMethod().ReflectedType.ToString() + vbNewLine + st.GetMethod().Name
            Exit Try
        Finally
            ' Disposal is repeated here so the dialog is also released when an exception skipped
            ' the normal Dispose above.
            If fmW Is Nothing = False Then
                Try
                    fmW.Dispose()
                    fmW = Nothing
                Catch ex As Exception
                End Try
            End If
            If AlRetMsg <> "" Then MessageBox.Show(AlRetMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Key handling for the tax-total box: Enter moves focus, and Space or F4 recomputes the total
    ''' from the per-rate dialog.
    ''' </summary>
    Private Sub txtZeiSum_KeyDown(sender As Object, e As KeyEventArgs) Handles txtZeiSum.KeyDown
        Dim AlRetMsg As String = ""

        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    e.Handled = True

                    ' Shift+Enter moves focus backwards, because the direction argument is e.Shift
                    ' = False.
                    SetFocusToNextControl(Me, sender, e.Shift = False, CType(sender, Control).TabStop, True)
                Case Keys.Space, Keys.F4
                    ' When the side button is hidden, Space and F4 are not consumed and jump
                    ' straight past the dialog code.
                    If txtZeiSum.SideButtons(0).Visible = ButtonVisibility.NotShown Then GoTo NextHandleCheck

                    e.Handled = True

                    ' The tax processing flag is passed to FRM_D11_005, which fills the shared
                    ' g_TotalByZeirit list that is summed below.
                    Dim fmZeiSum = New FRM_D11_005(m_Target.TAX_PROC_FL)
                    If fmZeiSum.ShowDialog(Me) <> DialogResult.OK Then
                        Exit Try
                    End If

                    ' The box is rebuilt as the sum of IKKATUZEI over every rate entry; for
                    ' example, entries of 800 and 30 give 830. An empty list leaves it at 0.
                    txtZeiSum.Value = 0
                    For intLoop As Integer = 0 To g_TotalByZeirit.Count - 1 Step 1
                        txtZeiSum.Value += g_TotalByZeirit(intLoop).IKKATUZEI
                    Next intLoop

                    ' Modified is raised so that the Validating call below actually recomputes the
                    ' grand total.
                    txtZeiSum.Modified = True

                    ' The call passes Nothing for the event args, which is why Validating checks e
                    ' before setting Cancel.
                    txtZeiSum_Validating(Nothing, Nothing)

                    ChangeKosinBtnStateToCanUse()
            End Select

NextHandleCheck:
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            AlRetMsg = ex.Message + vbNewLine + vbNewLine + st.GetMethod().ReflectedType.ToString() + vbNewLine + st.GetMethod().Name
            Exit Try
        Finally
            If AlRetMsg <> "" Then MessageBox.Show(AlRetMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Recalculates the grand-total label from the detail total plus the entered tax, but only when
    ''' the box was edited.
    ''' </summary>
    Private Sub txtZeiSum_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtZeiSum.Validating
        Dim AlRetMsg As String = ""

        Try
            If txtZeiSum.Modified = True Then
                ' Only the two external-tax flags add the tax to the total. For any other flag the
                ' label is left as it was, but Modified is still cleared.
                Select Case m_Target.TAX_PROC_FL
                    Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                        SetNumericLabelText(lblGokeiKin, m_BdTotal.KIN + txtZeiSum.Value.Value, "")
                End Select

                txtZeiSum.Modified = False
            End If

            'チェックが通らなかった場合の処理
        Catch ex As OverflowException
            AlRetMsg = "入力した外税計が大きすぎます。"
            txtZeiSum.Value = 0
            SetNumericLabelText(lblGokeiKin, m_BdTotal.KIN + txtZeiSum.Value.Value, "")

            If e IsNot Nothing Then e.Cancel = True
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            AlRetMsg = ex.Message + vbNewLine + vbNewLine + st.GetMethod().ReflectedType.ToString() + vbNewLine + st.GetMethod().Name
            Exit Try
        Finally
            If AlRetMsg <> "" Then MessageBox.Show(AlRetMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Cancels the editor's own drop-down and instead sends a synthetic F4 to the matching KeyDown
    ''' handler, so opening the list runs the same lookup as pressing F4.
    ''' </summary>
    Private Sub txtEditor_DropDownOpen(sender As Object, e As DropDownOpeningEventArgs) Handles txtEditorStr_Cd.DropDownOpening,
                                                                                               txtEditorStr_Nm.DropDownOpening,
                                                                                               txtEditorNum.DropDownOpening
        e.Cancel = True

        Dim KeyArgs As New KeyEventArgs(Keys.F4)

        ' The handler is chosen by comparing control names, so every editor wired to this event
        ' needs a case here or the click does nothing.
        Select Case CType(sender, Control).Name
            Case txtEditorStr_Cd.Name
                txtEditorStr_Cd_KeyDown(sender, KeyArgs)
            Case txtEditorStr_Nm.Name
                txtEditorStr_Nm_KeyDown(sender, KeyArgs)
            Case txtEditorNum.Name
                txtEditorNum_KeyDown(sender, KeyArgs)
        End Select

    End Sub

    ''' <summary>
    ''' Runs ShowSetumei with empty text for the current grid cell whenever any editor gains focus.
    ''' </summary>
    Private Sub txtEditor_GotFocus(sender As Object, e As System.EventArgs _
     ) Handles txtEditorNum.GotFocus, txtEditorStr_Cd.GotFocus, txtEditorStr_Nm.GotFocus,
               txtEditorYmd.GotFocus,
               cboEditor_Hinsyu.GotFocus, cboEditor_Denku.GotFocus, cboEditor_Tani.GotFocus,
               cboEditor_Syukka.GotFocus, cboEditor_Kazei.GotFocus

        ShowSetumei("", m_curRow, m_curCol)

        ' For the date editor with a value, two characters from offset 4 are selected, as the
        ' original comment notes, putting the cursor on the month.
        If TypeName(sender) = "Ctl_GcColorDate" Then
            Dim fmW As Ctl_GcColorDate = sender

            'カーソルを月に移動
            If IsNothing(fmW.Value) = False Then
                fmW.SelectionStart = 4
                fmW.SelectionLength = 2
            End If

            fmW = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Keys are passed to FncItiranKeyDown only while the control's drop-down is closed and no
    ''' earlier handler consumed them. Keys used inside an open list are therefore not acted on
    ''' twice.
    ''' </summary>
    Private Sub txtEditor_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorYmd.KeyDown,
                                                                               cboEditor_Hinsyu.KeyDown, cboEditor_Denku.KeyDown, cboEditor_Tani.KeyDown,
                                                                               cboEditor_Syukka.KeyDown, cboEditor_Kazei.KeyDown
        If CtlDef.GetCustomControlIsDroppedDown(sender) = False Then
            If e.Handled = False Then
                FncItiranKeyDown(sender, e)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Key handler for the code editor. Its Tag number tells which grid field it is editing, and
    ''' that decides which lookup runs for F3, Space/F4, Delete/Back and Enter.
    ''' </summary>
    Private Sub txtEditorStr_Cd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorStr_Cd.KeyDown
        Dim AlRetMsg As String = ""

        Dim nRet As Integer

        Dim nMeiRow As Integer
        Dim typHinKnskInitJoken As New typHinKnskInitJoken()

        ' The text as it was on entry is kept here. After a failed Enter lookup clears the box,
        ' the item search still receives the code the user typed.
        Dim CopyJyuNo As String = txtEditorStr_Cd.Text

        Dim typJyuMeiOneRec As New FK03JyuMei.gtypFK03JyuMei

        Dim blModCell As Boolean = False

        Try
            ' Rounds the current spread row down to the first row of its detail record. For
            ' example, with 3 rows per record, row 7 gives 7 - 1 = 6. The field's Dan offset is
            ' then added to reach its own row.
            nMeiRow = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            With m_SpdInfo.Fld(txtEditorStr_Cd.Tag)
                ' Lot lookups take this editable flag, and their result is committed only when the
                ' cell is editable.
                blModCell = SpdComm.GetCellState_Editable(spd1_Main, nMeiRow + .Dan, .Retu)
            End With

            Select Case e.KeyCode
                Case Keys.F3
                    Select Case CInt(txtEditorStr_Cd.Tag)
                        Case 5
                            Dim typLot As New FK13Lot.gtypFK13SelLot

                            e.Handled = True

                            ' F3 differs from the Space/F4 lot lookup below only in the fourth
                            ' argument, True here. F3 also clears the name editor's Modified flag.
                            nRet = ShowLotZaikoBox(nMeiRow, blModCell, typLot, True, "", False)
                            If blModCell = True AndAlso nRet = Com01Def.C_OK Then
                                m_MeisaiInput_LotNo = typLot

                                txtEditorStr_Cd.Text = m_MeisaiInput_LotNo.LOT_NO
                                txtEditorStr_Cd.Modified = True
                                txtEditorStr_Nm.Modified = False

                                Dim TEMP_STR As String
                                With m_SpdInfo.Fld(46)
                                    TEMP_STR = SpdComm.GetCellValue_String(spd1_Main, nMeiRow + .Dan, .Retu)
                                End With

                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Cd.Modified = False
                            End If
                    End Select

                Case Keys.Space, Keys.F4
                    Select Case CInt(txtEditorStr_Cd.Tag)
                        Case 2
                            e.Handled = True

                            ' Opens the order-line search for the current customer, limited by the
                            ' state and shipping bit masks. Whether the user may open order
                            ' details is both CanUse and CanSyokai for m_nKyokaKbn_JyuDsp.
                            nRet = FK03JyuMei.ShowSansyo(Me, m_Toksk.CD, True,
                                      FK03JyuMei.genmFK03JyuMei_JyuStateBit.Kansei Or FK03JyuMei.genmFK03JyuMei_JyuStateBit.JutyuOutTyuu Or FK03JyuMei.genmFK03JyuMei_JyuStateBit.HenpinzumiTyuu,
                                      FK03JyuMei.genmFK03JyuMei_SyukkaFlBit.Sumi Or FK03JyuMei.genmFK03JyuMei_SyukkaFlBit.Mi,
                                      typJyuMeiOneRec, FK01.FK01_Kengen_CanUse(m_nKyokaKbn_JyuDsp) And FK01.FK01_Kengen_CanSyokai(m_nKyokaKbn_JyuDsp),
                                      txtJyuNo.Text, m_Target.JDATA_NO, "", False)
                            ' Brings this form back to the front after the search dialog closes.
                            FK01.FK01_FncToTopGamen(Me.Handle, "")
                            If nRet <> Com01Def.C_OK Then
                                Exit Try
                            End If

                            '選択した受注明細の行番号は既に他の行番号で入力済みか
                            nRet = SearchJMeiSeq_In_SpdRows(typJyuMeiOneRec.JDATA_NO, typJyuMeiOneRec.JMEI_SEQ, nMeiRow)
                            ' Return code 15 from the duplicate check is allowed through along
                            ' with C_OK; any other result leaves the order-line record reset.
                            If nRet = 15 Or nRet = Com01Def.C_OK Then
                                '受注黒伝票の読込
                                nRet = Read_D07_JYU_BD_Misyukka(typJyuMeiOneRec.JDATA_NO, typJyuMeiOneRec.JMEI_SEQ, m_MeisaiInput_JLineNo, AlRetMsg)
                                If nRet <> Com01Def.C_OK Then
                                    m_MeisaiInput_JLineNo.Initialize()
                                    ' Return code 15 from the read is reported with its own
                                    ' message telling the user to search and select again. Other
                                    ' failures show the message from the read.
                                    If nRet = 15 Then
                                        AlRetMsg = "選択した受注明細は、他端末もしくは自端末により割り込み更新されたため、出荷対象ではなくなりました。" & vbNewLine &
                                                   "再度、受注明細検索画面で検索し、選択し直してください。"
                                    End If
                                    MessageBox.Show(AlRetMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    Exit Try
                                End If

                                txtEditorStr_Cd.Text = m_MeisaiInput_JLineNo.Hd_JYU_NO
                                txtEditorStr_Cd.Modified = True

                                ' The cut information is cleared before GetOneDenpyo fills it, so
                                ' data from a previous line cannot remain. Codes C_OK and 15 both
                                ' count as success here.
                                m_MeisaiInput_CutInfo.Clear()
                                nRet = m_clsCut.GetOneDenpyo(0, m_MeisaiInput_JLineNo.Hd_JDATA_NO, m_MeisaiInput_JLineNo.JMEI_SEQ,
                                                             m_MeisaiInput_CutInfo, AlRetMsg, Nothing)
                                Select Case nRet
                                    Case Com01Def.C_OK, 15
                                        CellUpdateFromEditor(Nothing)
                                        txtEditorStr_Cd.Modified = False
                                    Case Else
                                        ' Any other result sets this message and leaves the
                                        ' handler; the Finally block shows it, and the grid is not
                                        ' updated.
                                        AlRetMsg = "切断ﾃﾞｰﾀの読み込みに失敗しました"
                                        Exit Try
                                End Select
                            Else
                                'RTN_SEQ_EXIST又はRTN_SEQ_EXIST_M
                                m_MeisaiInput_JLineNo.Initialize()
                                If nRet = Com01Def.C_OK Then
                                    MessageBox.Show("選択された受注行Noは既に他の行で入力済みのため、指定できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                End If
                            End If

                        Case 7
                            e.Handled = True

                            '品名検索

                            'Pass用に品名検索開始、終了をセット
                            typHinKnskInitJoken.Initialize()
                            ' The item search starts from the user's business unit or from the
                            ' customer, as gunyKNSK_INIT_URI_HIN selects. Otherwise both limits
                            ' stay at their initialized values.
                            If gunyKNSK_INIT_URI_HIN = FKDef.genmKnskInitUriHin.TanJigyou Then
                                typHinKnskInitJoken.JigyouCd = m_Tanto.JIGYOU_CD
                            ElseIf gunyKNSK_INIT_URI_HIN = FKDef.genmKnskInitUriHin.Toksk Then
                                typHinKnskInitJoken.TokskCd = txtTokskCd.Text
                            End If

                            ' gusrFK02_HinCdTop is set before the search so that the dialog
                            ' receives the code that was in the editor on entry.
                            FK02.gusrFK02_HinCdTop = CopyJyuNo
                            nRet = FK02.FK02_Search_Hin(txtEditorStr_Cd.Text, True, FK02.FK02Siyokbn.SiyoOn, typHinKnskInitJoken.TokskCd, "", typHinKnskInitJoken.JigyouCd, 0, 0, 0, 0, 0, 0, 0)
                            If nRet = Com01Def.C_OK Then
                                m_MeisaiInput_Hin = gusrFK02_Hin
                                txtEditorStr_Cd.Text = FK02.gusrFK02_Hin.HIN_CD

                                '個々の伝票のここの項目をコピー値として保持する項目は無い(納品先CD)
                                '個々の伝票のここの項目は単価マスター値反映値として保持する項目は無い

                                txtEditorStr_Cd.Modified = True
                                'データの格納とグリッドの表示内容更新
                                CellUpdateFromEditor(Nothing)
                                ' As with every commit in this handler, Modified is raised for
                                ' CellUpdateFromEditor and lowered right after it.
                                txtEditorStr_Cd.Modified = False
                            Else
                                'キャンセル
                            End If

                        Case 38
                            ' The supplier lookup runs only when the editor is writable. A
                            ' read-only editor leaves the key unhandled, so it goes on to
                            ' FncItiranKeyDown.
                            If txtEditorStr_Cd.ReadOnly = False Then
                                e.Handled = True

                                nRet = FK02.FK02_Search_Sirsk(txtEditorStr_Cd.Text, True, FK02.FK02Siyokbn.SiyoOn,
                                                              m_sKnskInitJigyouCd)

                                If nRet = Com01Def.C_OK Then
                                    m_MeisaiInput_Sirsk = gusrFK02_Sirsk

                                    txtEditorStr_Cd.Text = m_MeisaiInput_Sirsk.SIRSK_CD

                                    txtEditorStr_Cd.Modified = True
                                    CellUpdateFromEditor(Nothing)
                                    txtEditorStr_Cd.Modified = False
                                Else
                                    'キャンセル
                                End If
                            End If

                        Case 5
                            Dim typLot As New FK13Lot.gtypFK13SelLot

                            e.Handled = True

                            nRet = ShowLotZaikoBox(nMeiRow, blModCell, typLot, False, "", False)
                            If blModCell = True AndAlso nRet = Com01Def.C_OK Then
                                m_MeisaiInput_LotNo = typLot

                                txtEditorStr_Cd.Text = m_MeisaiInput_LotNo.LOT_NO
                                txtEditorStr_Cd.Modified = True


                                Dim TEMP_STR As String
                                With m_SpdInfo.Fld(46)
                                    TEMP_STR = SpdComm.GetCellValue_String(spd1_Main, nMeiRow + .Dan, .Retu)
                                End With

                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Cd.Modified = False
                            End If

                    End Select

                ' Delete and Back clear the field only for the order-line and lot tags. For other
                ' tags the key is passed on as normal.
                Case Keys.Delete, Keys.Back
                    Select Case CInt(txtEditorStr_Cd.Tag)
                        Case 2
                            '黒伝票欄を空で更新する場合のみ
                            If txtEditorStr_Cd.Text <> "" Then
                                e.Handled = True

                                ' The reset order-line record's JMEI_SEQ is written into grid
                                ' field 43 before the cell update, so the row no longer points at
                                ' the old order line.
                                m_MeisaiInput_JLineNo.Initialize()
                                txtEditorStr_Cd.Text = ""
                                txtEditorStr_Cd.Modified = True

                                SpdComm.SetCellValue_Integer(spd1_Main,
                                                            nMeiRow + m_SpdInfo.Fld(43).Dan,
                                                            m_SpdInfo.Fld(43).Retu,
                                                            m_MeisaiInput_JLineNo.JMEI_SEQ,
                                                            False)

                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Cd.Modified = False
                            End If
                        Case 5
                            e.Handled = True

                            m_MeisaiInput_LotNo.Initialize()
                            txtEditorStr_Cd.Text = ""
                            txtEditorStr_Cd.Modified = True
                            CellUpdateFromEditor(Nothing)
                            txtEditorStr_Cd.Modified = False
                    End Select

                Case Keys.Enter
                    Select Case CInt(txtEditorStr_Cd.Tag)
                        Case 7
                            ' Enter first tries a direct item lookup (dialog flag False) on
                            ' edited, non-empty text. On a miss the box and the stored item are
                            ' cleared.
                            If txtEditorStr_Cd.Modified = True AndAlso txtEditorStr_Cd.Text <> "" Then
                                nRet = FK02.FK02_Search_Hin(txtEditorStr_Cd.Text, False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, 0, 0, 0, 0, 0, 0)
                                If nRet = Com01Def.C_OK Then
                                    m_MeisaiInput_Hin = gusrFK02_Hin
                                    txtEditorStr_Cd.Text = FK02.gusrFK02_Hin.HIN_CD

                                    txtEditorStr_Cd.Modified = True
                                    CellUpdateFromEditor(Nothing)
                                    txtEditorStr_Cd.Modified = False
                                Else
                                    txtEditorStr_Cd.Text = ""
                                    m_MeisaiInput_Hin.Initialize()
                                End If
                            End If

                            ' An empty box, whether it was empty already or cleared by a failed
                            ' lookup, opens the full item search dialog instead.
                            If txtEditorStr_Cd.Text = "" Then
                                e.Handled = True

                                'Pass用に品名検索開始、終了をセット
                                typHinKnskInitJoken.Initialize()
                                If gunyKNSK_INIT_URI_HIN = FKDef.genmKnskInitUriHin.TanJigyou Then
                                    typHinKnskInitJoken.JigyouCd = m_Tanto.JIGYOU_CD
                                ElseIf gunyKNSK_INIT_URI_HIN = FKDef.genmKnskInitUriHin.Toksk Then
                                    typHinKnskInitJoken.TokskCd = txtTokskCd.Text
                                End If

                                FK02.gusrFK02_HinCdTop = CopyJyuNo
                                nRet = FK02.FK02_Search_Hin(txtEditorStr_Cd.Text, True, FK02.FK02Siyokbn.SiyoOn, typHinKnskInitJoken.TokskCd, "", typHinKnskInitJoken.JigyouCd, 0, 0, 0, 0, 0, 0, 0)
                                If nRet = Com01Def.C_OK Then
                                    m_MeisaiInput_Hin = gusrFK02_Hin
                                    txtEditorStr_Cd.Text = FK02.gusrFK02_Hin.HIN_CD

                                    '個々の伝票のここの項目をコピー値として保持する項目は無い(納品先CD)
                                    '個々の伝票のここの項目は単価マスター値反映値として保持する項目は無い

                                    txtEditorStr_Cd.Modified = True
                                    'データの格納とグリッドの表示内容更新
                                    CellUpdateFromEditor(Nothing)
                                    txtEditorStr_Cd.Modified = False
                                Else
                                    'キャンセル
                                End If
                            End If
                    End Select
            End Select

' Only keys left unhandled reach FncItiranKeyDown. Paths that leave with Exit Try, such as a
' cancelled order search, skip this step.
NextHandleCheck:
            If e.Handled = False Then
                FncItiranKeyDown(sender, e)
            End If
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            AlRetMsg = ex.Message + vbNewLine + vbNewLine + st.GetMethod().ReflectedType.ToString() + vbNewLine + st.GetMethod().Name
            Exit Try
        Finally
            If AlRetMsg <> "" Then MessageBox.Show(AlRetMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' A full-width space character has no key-down of its own. It is turned into a synthetic Space
    ''' key-down so it opens the same lookups as an ordinary space.
    ''' </summary>
    Private Sub txtEditorStr_Cd_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtEditorStr_Cd.KeyPress
        If CStr(e.KeyChar) = "　" Then
            e.Handled = True

            Dim KeyArgs As KeyEventArgs
            KeyArgs = New KeyEventArgs(Keys.Space)
            txtEditorStr_Cd_KeyDown(sender, KeyArgs)
        End If
    End Sub
End Class
