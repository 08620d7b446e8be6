' Handles keyboard, focus and validation events for the staff and delivery-destination code boxes
' and for the floating editors that sit over the spd1_Main sheet. Most handlers follow the same
' path: a key or dropdown opens a search dialog, or a typed code is looked up directly. The result
' arrives in a global gusrFK02_* or FK13/FK03 structure, is copied into form state (m_Tanto,
' m_MeisaiInput_*), and is written to the editor with Modified raised. CellUpdateFromEditor is
' then called and Modified is cleared. m_Tanto, filled by the staff handlers, supplies JIGYOU_CD
' to later item and warehouse searches. Each floating editor's Tag selects which m_SpdInfo field
' it edits, and keys left unhandled fall through to FncItiranKeyDown.
Imports FarPoint.Win.Spread
Imports FarPoint.Win
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports System.ComponentModel

Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

#Region "定数宣言"
    '*************************************************************************************
    '　機能：定数宣言
    '*************************************************************************************
#End Region

#Region "変数宣言"
    '*************************************************************************************
    '　機能：変数宣言
    '*************************************************************************************

    ' 行挿入時の初期YUZU_KNSK_JIGYOU_CD（仮）

#End Region

#Region "コントロール"
#End Region

#Region "イベント"
    '*************************************************************************************
    '　機能：担当者コードボックス値チェック時イベント
    '　引数：(I)操作オブジェクト
    '*************************************************************************************
    Private Sub txtTanCd_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTanCd.KeyDown

        '-------------------
        '   検索画面表示
        '-------------------

        Select Case e.KeyCode
            Case Keys.F4, Keys.Space

                ' A read-only box ignores F4 and Space entirely, leaving e.Handled False so the
                ' key is processed normally.
                If txtTanCd.ReadOnly = True Then Exit Sub

                ' Marks the key consumed before the dialog opens so the Space is not also typed
                ' into the box.
                e.Handled = True

                '担当者検索画面表示
                If FK02_Search_Tanto(txtTanCd.Text, _
                                True, FK02.FK02Siyokbn.SiyoOn, "", m_sKnskInitJigyouCd) = Com01Def.C_OK Then

                    '固有処理（選択した検索値を項目に反映する）
                    '担当者に変更があれば、再検索モードチェンジ可能
                    If txtTanCd.Text <> gusrFK02_Tanto.TAN_CD Then
                        ' The comparison runs before the box is overwritten, so
                        ' ChangeKosinBtnStateToCanUse is called only when the picked staff code
                        ' differs from the one already shown; re-picking the same staff leaves the
                        ' button state alone.
                        ChangeKosinBtnStateToCanUse()
                    End If
                    ' m_Tanto keeps the chosen staff record; the item and warehouse searches below
                    ' read its JIGYOU_CD as their initial business filter, so they depend on this
                    ' being set first.
                    Me.m_Tanto = gusrFK02_Tanto

                    With Me.m_Tanto
                        txtTanCd.Text = .TAN_CD
                        ' Clearing Modified after setting Text makes the Validating handler treat
                        ' the dialog result as already resolved rather than as user typing that
                        ' needs another lookup.
                        txtTanCd.Modified = False
                        lblTanRm.Text = .TAN_RM                                             '名称
                        lblJigyouRm.Text = .JIGYOU_RM                                       '事業名
                    End With

                    txtTanCd_Validating(txtTanCd, Nothing)
                End If


            Case Keys.Return
                ' Enter is consumed and focus movement is delegated to SetFocusToNextControl, with
                ' the Shift state inverted in the third argument.
                e.Handled = True
                SetFocusToNextControl(Me, DirectCast(sender, Control), Not e.Shift, DirectCast(sender, Control).TabStop, True)

        End Select

    End Sub

    '*************************************************************************************
    '　機能：担当者コードボックス検証処理
    '　引数：(I)操作オブジェクト
    '*************************************************************************************
    Private Sub txtTanCd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTanCd.Validating

        ' コードボックス値検証イベント
        ' 検索実行処理
        ' コードから名称を求める
        If Me.txtTanCd.Modified = True Then       ' 訂正されているか？
            ' Validation does nothing unless the text was edited; an emptied box clears the code,
            ' both name labels and m_Tanto.
            If Me.txtTanCd.Text <> "" Then
                ' Direct lookup without a dialog (second argument False); on success the code is
                ' replaced by the canonical TAN_CD returned in gusrFK02_Tanto.
                If FK02_Search_Tanto(Me.txtTanCd.Text, _
                                    False, FK02.FK02Siyokbn.SiyoOn, "", "") = Com01Def.C_OK Then

                    Me.m_Tanto = gusrFK02_Tanto

                    With Me.m_Tanto
                        Me.txtTanCd.Text = .TAN_CD
                        Me.lblTanRm.Text = .TAN_RM                  ' 名称
                        Me.lblJigyouRm.Text = .JIGYOU_RM            ' 事業名
                    End With
                Else
                    ' An unknown code is not kept: m_Tanto is reset and the box and labels are
                    ' blanked, so the form never shows a code without a matching name.
                    m_Tanto.Initialize()
                    Me.txtTanCd.Text = ""
                    Me.lblTanRm.Text = ""
                    Me.lblJigyouRm.Text = ""
                End If
            Else
                m_Tanto.Initialize()
                Me.txtTanCd.Text = ""
                Me.lblTanRm.Text = ""
                Me.lblJigyouRm.Text = ""
            End If

            ' Resetting Modified prevents a second Validating event from repeating the lookup for
            ' the same text.
            Me.txtTanCd.Modified = False
        End If
    End Sub

    '*************************************************************************************
    '　機能：納入先コードボックス値チェック時イベント
    '　引数：(I)操作オブジェクト
    '*************************************************************************************
    Private Sub txtNounyuCd_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNounyuCd.KeyDown
        ' The typed text is captured before any search can overwrite the box, so it can seed the
        ' dialog.
        Dim sEditText As String = txtNounyuCd.Text  '入力されている値
        Dim sJigyouCd As String = ""

        '-------------------
        '   検索画面表示
        '-------------------

        Select Case e.KeyCode
            Case Keys.F4, Keys.Space

                If txtNounyuCd.ReadOnly = True Then Exit Sub

                e.Handled = True

                '納入店検索画面表示

                If gunyKNSK_INIT_URI_NOUNYU = FKDef.genmKnskInitUriNounyu.TanJigyou Then
                    ' With the TanJigyou setting, the search is filtered by the current staff's
                    ' business code, which is empty until a staff member has been chosen.
                    sJigyouCd = m_Tanto.JIGYOU_CD
                Else
                    'グローバル変数に納入先の検索値を入れる
                    '*************************************
                    gusrFK02_ChokusoCdTop = sEditText
                End If

                ' sJigyouCd is empty unless the TanJigyou setting applies; in the other case the
                ' typed text is passed through gusrFK02_ChokusoCdTop instead.
                If FK02_Search_Nounyusaki("", txtNounyuCd.Text, _
                                            True, FK02.FK02Siyokbn.SiyoOn, sJigyouCd) = Com01Def.C_OK Then

                    '固有処理（選択した検索値を項目に反映する）
                    '納入先に変更があれば、再検索モードチェンジ可能
                    If txtNounyuCd.Text <> gusrFK02_Nounyu.NOUNYU_CD Then
                        ' As with the staff box, the update button is enabled only when the
                        ' selected destination code differs from the current one.
                        ChangeKosinBtnStateToCanUse()
                    End If

                    ' The code and both name lines are taken together from gusrFK02_Nounyu;
                    ' Modified is cleared so the following Validating does not search again.
                    With gusrFK02_Nounyu
                        txtNounyuCd.Text = .NOUNYU_CD
                        txtNounyuCd.Modified = False
                        txtNounyuNm1.Text = .NOUNYU_NM1
                        txtNounyuNm2.Text = .NOUNYU_NM2
                    End With

                End If


            Case Keys.Return
                ' Same Enter handling as the staff box.
                e.Handled = True
                SetFocusToNextControl(Me, DirectCast(sender, Control), Not e.Shift, DirectCast(sender, Control).TabStop, True)

        End Select

    End Sub

    '*************************************************************************************
    '　機能：納入先コードボックス検証処理
    '　引数：(I)操作オブジェクト
    '*************************************************************************************
    Private Sub txtNounyuCd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtNounyuCd.Validating

        ' コードボックス値検証イベント
        ' 検索実行処理
        ' コードから名称を求める
        If Me.txtNounyuCd.Modified = True Then       ' 訂正されているか？
            ' A non-empty edited code is looked up directly; a miss clears the code and both name
            ' lines together.
            If Me.txtNounyuCd.Text <> "" Then
                ' On a hit the box receives the canonical NOUNYU_CD, replacing whatever form the
                ' user typed.
                If FK02_Search_Nounyusaki("", Me.txtNounyuCd.Text, _
                                            False, FK02.FK02Siyokbn.SiyoOn, "") = Com01Def.C_OK Then
                    With gusrFK02_Nounyu
                        Me.txtNounyuCd.Text = .NOUNYU_CD
                        Me.txtNounyuNm1.Text = .NOUNYU_NM1
                        Me.txtNounyuNm2.Text = .NOUNYU_NM2
                    End With
                Else
                    Me.txtNounyuCd.Text = ""
                    Me.txtNounyuNm1.Text = ""
                    Me.txtNounyuNm2.Text = ""
                End If

            ElseIf MessageBox.Show("コード以外の納入先情報も表示クリアしますか？", C_GAMEN_NAME, _
                                    MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                ' When the code is erased the name lines are kept unless the user answers Yes, so
                ' names can stay without a code; e.Cancel is never set, so focus always leaves.
                Me.txtNounyuNm1.Text = ""
                Me.txtNounyuNm2.Text = ""
            End If


            ' Reset so later Validating events skip the lookup until the user edits the box again.
            Me.txtNounyuCd.Modified = False
        End If
    End Sub

    '*************************************************************************************
    '　機能：入力項目ドロップダウン表示時イベント
    '　引数：(I)操作オブジェクト
    '*************************************************************************************
    Private Sub txtEditor_DropDownOpen(ByVal sender As Object, ByVal e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles txtEditorStr_Cd.DropDownOpening, _
                                                                                                           txtEditorNum.DropDownOpening, _
                                                                                                           txtEditorStr_Nm.DropDownOpening
        ' Routes the editor's dropdown button to the same code path as pressing F4 inside it.
        Dim pevent As KeyEventArgs = Nothing

        ' Cancelling the built-in dropdown keeps the editor's own list from opening; the synthetic
        ' F4 opens the search dialog in its place.
        e.Cancel = True
        pevent = New KeyEventArgs(Keys.F4)
        '--------------------------------------------------
        ' SPD入力項目コントロールへのデータセット処理
        ' ComboBoxのみ押下イベントを発生させコンボを表示
        '--------------------------------------------------
        Select Case DirectCast(sender, Control).Name
            ' Dispatch is by control name, so each of the three editors reaches its own KeyDown
            ' handler with the fabricated F4 event.
            Case Me.txtEditorStr_Cd.Name
                txtEditorStr_Cd_KeyDown(sender, pevent)
            Case Me.txtEditorStr_Nm.Name
                txtEditorStr_Nm_KeyDown(sender, pevent)
            Case Me.txtEditorNum.Name
                txtEditorNum_KeyDown(sender, pevent)
        End Select

    End Sub

    ''' <summary>
    ''' 文字列(ｺｰﾄﾞのみ)入力項目フォーカス取得時、品名の１件表示処理
    ''' </summary>
    ''' <param name="sender">操作オブジェクト</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtEditor_GotFocus(sender As Object, e As EventArgs) Handles txtEditorStr_Cd.GotFocus, _
                                                                             txtEditorStr_Nm.GotFocus, _
                                                                             txtEditorNum.GotFocus, _
                                                                             cboEditor_Tani.GotFocus, _
                                                                             cboEditor_Hinsyu.GotFocus, _
                                                                             cboEditor_Denku.GotFocus, _
                                                                             txtEditorYmd.GotFocus

        ' Runs on every focus change into any of the seven editors, with empty text and the
        ' current sheet position.
        ShowSetumei("", m_curRow, m_curCol)

        Select Case TypeName(sender)
            ' Only the date editor gets special handling; the other editors keep the selection the
            ' control gives them.
            Case "Ctl_GcColorDate"

                With DirectCast(sender, Ctl_GcColorDate)
                    If Not IsNothing(.Value) Then
                        ' When a date is present, characters 4 and 5 of the edit text are
                        ' selected, so typing immediately replaces that two-character part.
                        .SelectionStart = 4
                        .SelectionLength = 2
                    End If
                End With

        End Select

    End Sub

    ''' <summary>
    ''' 文字列(ｺｰﾄﾞのみ)入力項目、コンボボックス入力項目、日付時入力項目キー押下処理（入力項目全体）
    ''' </summary>
    ''' <param name="sender">操作オブジェクト</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtEditor_KeyDown(ByVal sender As Object, _
                                  ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEditorYmd.KeyDown, _
                                                                                        cboEditor_Hinsyu.KeyDown, _
                                                                                        cboEditor_Tani.KeyDown, _
                                                                                        cboEditor_Denku.KeyDown
        '****************************************************
        '　機能：該当項目キー押下処理(入力項目全体)
        '　引数：(I)操作オブジェクト
        '　　　：(I)キー押下イベントパラメータ
        '****************************************************
        '検索ボタンによる品名検索がキャンセルされた場合の処理
        If CtlDef.GetCustomControlIsDroppedDown(sender) = True Then
            ' While a custom dropdown is open, keys belong to it and are not forwarded to the
            ' sheet's key handling.
            Exit Sub
        End If

        ' A key already consumed by an earlier handler is not processed a second time.
        If e.Handled = True Then
            Exit Sub
        End If
        ' All remaining keys go to the shared list key handler.
        FncItiranKeyDown(sender, e)


    End Sub

    ''' <summary>
    ''' 文字列(ｺｰﾄﾞのみ)入力項目コードボックスキー押下処理
    ''' </summary>
    ''' <param name="sender">操作オブジェクト</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtEditorStr_Cd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEditorStr_Cd.KeyDown
        '****************************************************
        '　機能：コードボックスキー押下処理
        '　引数：(I)操作オブジェクト
        '　　　：(I)キー押下イベントパラメータ
        '****************************************************
        Dim pErrMsg As String = ""
        ' lRet receives Com01Def.C_OK or another code from each search call; only C_OK leads to
        ' writing a value.
        Dim lRet As Integer
        Dim lCurRow As Integer
        Dim bEditable As Boolean = False

        ' 初期検索条件
        Dim initJoken As typHinKnskInitJoken
        ' A fresh typHinKnskInitJoken is created and then Initialize is called before use, so both
        ' filter fields start cleared on every search.
        initJoken = New typHinKnskInitJoken
        Dim sEditText As String = txtEditorStr_Cd.Text

        ' Reused for each field lookup below; every read resolves a field number to its Dan (row
        ' offset within the record) and Retu (column).
        Dim spdFld As SpdComm2.gtypSpdFldInfo
        Dim sHinCd As String
        Dim sRyuu As String
        Dim dFld35Value As Decimal
        Dim dFld36Value As Decimal
        Dim dZaiValue As Decimal
        Dim lFld37Value As Integer
        Dim lFld33Value As Integer
        Try

            '---------------------------
            '   編集可不可取得
            '---------------------------
            lCurRow = m_curRow - m_curRow Mod m_SpdInfo.DanSuu '開始行設定

            ' lCurRow is the first sheet row of the current record: each record spans DanSuu rows,
            ' so with DanSuu 3 and m_curRow 7 it is 7 - 1 = 6, and a field with Dan 2 sits on row
            ' 8. The editor's Tag gives the field number used to ask whether that cell is
            ' editable.
            spdFld = m_SpdInfo.Fld(CInt(Me.txtEditorStr_Cd.Tag))
            bEditable = SpdComm.GetCellState_Editable(Me.spd1_Main, lCurRow + spdFld.Dan, spdFld.Retu)

            '---------------------------
            '   明細値取得
            '---------------------------
            spdFld = m_SpdInfo.Fld(30)
            ' The record's values are read from the sheet before the key is examined, so every key
            ' press pays for these reads.
            sHinCd = SpdComm.GetCellValue_String(Me.spd1_Main, lCurRow + spdFld.Dan, spdFld.Retu)
            spdFld = m_SpdInfo.Fld(22)
            sRyuu = SpdComm.GetCellValue_String(Me.spd1_Main, lCurRow + spdFld.Dan, spdFld.Retu)
            spdFld = m_SpdInfo.Fld(35)
            dFld35Value = SpdComm.GetCellValue_Decimal(Me.spd1_Main, lCurRow + spdFld.Dan, spdFld.Retu)
            spdFld = m_SpdInfo.Fld(36)
            dFld36Value = SpdComm.GetCellValue_Decimal(Me.spd1_Main, lCurRow + spdFld.Dan, spdFld.Retu)
            spdFld = m_SpdInfo.Fld(C_ZAIFIELD_COLS)
            dZaiValue = SpdComm.GetCellValue_Decimal(Me.spd1_Main, lCurRow + spdFld.Dan, spdFld.Retu)
            spdFld = m_SpdInfo.Fld(37)
            ' CInt rounds the decimal cell value; a value outside Integer range raises an
            ' exception that the Catch below turns into a warning message.
            lFld37Value = CInt(SpdComm.GetCellValue_Decimal(Me.spd1_Main, lCurRow + spdFld.Dan, spdFld.Retu))
            spdFld = m_SpdInfo.Fld(33)
            lFld33Value = CInt(SpdComm.GetCellValue_Decimal(Me.spd1_Main, lCurRow + spdFld.Dan, spdFld.Retu))


            '---------------------------
            '   検索画面表示
            '---------------------------
            Select Case e.KeyCode
                ' Space and F4 both open the lookup for the field this editor is currently bound
                ' to.
                Case Keys.Space, Keys.F4
                    Select Case CInt(Me.txtEditorStr_Cd.Tag)

                        '品コードの場合
                        Case 4
                            ' 編集可でないなら、終了する

                            If Me.txtEditorStr_Cd.ReadOnly = True Then Exit Select

                            ' Consuming the key here also stops it reaching FncItiranKeyDown after
                            ' the Select.
                            e.Handled = True

                            '20251105 取り込む 加工検品実績入力.xlsmの如く、仕入先＝自社に設定
                            initJoken.Initialize()
                            ' The initial filter follows a global setting: the staff business code
                            ' from m_Tanto, the supplier code typed in txtSirskCd, or neither
                            ' (both stay blank after Initialize).
                            If gunyKNSK_INIT_SIR_HIN = FKDef.genmKnskInitSirHin.TanJigyou Then
                                initJoken.JigyouCd = m_Tanto.JIGYOU_CD
                            ElseIf gunyKNSK_INIT_SIR_HIN = FKDef.genmKnskInitSirHin.Sirsk Then
                                initJoken.SirskCd = txtSirskCd.Text
                            End If

                            '品検索画面表示
                            'グローバル変数に品の検索値を入れる
                            '*************************************
                            gusrFK02_HinCdTop = sEditText
                            ' Second argument True shows the dialog; on C_OK the picked item is
                            ' available in gusrFK02_Hin.
                            lRet = FK02.FK02_Search_Hin(txtEditorStr_Cd.Text, _
                                            True, _
                                            FK02.FK02Siyokbn.SiyoOn, _
                                            "", _
                                            initJoken.SirskCd, _
                                            initJoken.JigyouCd, _
                                            0, _
                                            1, _
                                            3, _
                                            0, _
                                            0, _
                                            0, _
                                            0)
                            ' Exit Sub on cancel skips the FncItiranKeyDown fallback; the Finally
                            ' block still runs but shows nothing because pErrMsg is empty.
                            If lRet <> Com01Def.C_OK Then
                                Exit Sub        '検索画面でキャンセル押下の場合終了
                            Else
                                ' The picked item is kept in m_MeisaiInput_Hin before the cell is
                                ' updated, so that copy must be current when CellUpdateFromEditor
                                ' runs.
                                m_MeisaiInput_Hin = gusrFK02_Hin

                                ' Modified is raised only around CellUpdateFromEditor and cleared
                                ' afterwards, so the text counts as changed during that call and
                                ' as already committed for later Enter presses.
                                With txtEditorStr_Cd
                                    .Text = gusrFK02_Hin.HIN_CD
                                    .Modified = True
                                End With

                                Call CellUpdateFromEditor(Nothing)

                                txtEditorStr_Cd.Modified = False

                            End If

                        'ロットの場合
                        Case 2
                            ' Receives the lot chosen in the stock-lot dialog.
                            Dim ZaikoLot As New FK13Lot.gtypFK13SelLot

                            ' Consumed even when the cell is not editable, so Space never types
                            ' into a locked lot cell.
                            e.Handled = True

                            '在庫ロット検索画面表示
                            lRet = ShowLotZaikoBox(lCurRow, False, bEditable, ZaikoLot, "")
                            ' The dialog also opens for a non-editable record, but then its result
                            ' is discarded; only an editable record with C_OK gets a new lot.
                            If bEditable = False OrElse lRet <> Com01Def.C_OK Then
                                Exit Sub        '検索画面でキャンセル押下の場合終了

                            Else
                                ' The whole lot record is kept in m_MeisaiInput_LotNo; only LOT_NO
                                ' is shown in the editor.
                                m_MeisaiInput_LotNo = ZaikoLot
                                With txtEditorStr_Cd
                                    .Text = m_MeisaiInput_LotNo.LOT_NO
                                    .Modified = True
                                End With
                                Call CellUpdateFromEditor(Nothing)

                                txtEditorStr_Cd.Modified = False

                            End If

                        '受注№
                        Case 27
                            ' Receives the order line picked in the reference dialog.
                            Dim pJyutyuIn As New FK03JyuMei.gtypFK03JyuMei

                            e.Handled = True

                            ' The status bits are OR'ed into one filter value, and the permission
                            ' argument is True only when both FK01 checks on m_nKyokaKbn_JyuDsp
                            ' pass; the typed text is passed as the starting value.
                            lRet = FK03JyuMei.ShowSansyo(Me, _
                                                        "", _
                                                        False, _
                                                        FK03JyuMei.genmFK03JyuMei_JyuStateBit.KeikakuJyoTo _
                                                        Or FK03JyuMei.genmFK03JyuMei_JyuStateBit.SyukaZumi _
                                                        Or FK03JyuMei.genmFK03JyuMei_JyuStateBit.Syukko, _
                                                        FK03JyuMei.genmFK03JyuMei_SyukkaFlBit.Any, _
                                                        pJyutyuIn, _
                                                        FK01.FK01_Kengen_CanUse(Me.m_nKyokaKbn_JyuDsp) And FK01_Kengen_CanSyokai(Me.m_nKyokaKbn_JyuDsp), _
                                                        sEditText, 0, "", False)

                            ' Runs whatever the dialog returned, before the result is checked.
                            FK01.FK01_FncToTopGamen(Me.Handle, "")


                            ' On cancel nothing changes, and because e.Handled is already True the
                            ' key is not forwarded either.
                            If lRet = Com01Def.C_OK Then
                                m_MeisaiInput_JLineNo = pJyutyuIn

                                With txtEditorStr_Cd
                                    .Text = pJyutyuIn.JYU_NO
                                    .Modified = True
                                End With

                                Call CellUpdateFromEditor(Nothing)

                                txtEditorStr_Cd.Modified = False

                            End If
                    End Select


                ' Delete and Backspace clear the order number as a whole rather than editing it
                ' character by character.
                Case Keys.Delete, Keys.Back
                    Select Case CInt(Me.txtEditorStr_Cd.Tag)

                        '受注№
                        Case 27
                            ' With the box already empty the key is left unhandled and falls
                            ' through to FncItiranKeyDown.
                            If txtEditorStr_Cd.Text = "" Then Exit Select

                            e.Handled = True

                            ' The stored order line is reset together with the text, so the cell
                            ' update sees no order.
                            m_MeisaiInput_JLineNo.Initialize()

                            With txtEditorStr_Cd
                                .Text = ""
                                .Modified = True
                            End With

                            Call CellUpdateFromEditor(Nothing)

                            txtEditorStr_Cd.Modified = False

                    End Select


                Case Keys.Return    'コードがある場合品情報を表示

                    ' For a read-only editor Enter is left unhandled and passed on to
                    ' FncItiranKeyDown.
                    If Me.txtEditorStr_Cd.ReadOnly = True Then Exit Select

                    Select Case CInt(Me.txtEditorStr_Cd.Tag)                             '入力項目によって分岐

                        '品コード
                        Case 4
                            ' A typed item code is resolved without a dialog only when it was
                            ' edited and is not empty; an unedited code goes straight to the empty
                            ' check below.
                            If Me.txtEditorStr_Cd.Modified = True AndAlso Me.txtEditorStr_Cd.Text <> "" Then      ' 訂正されているか？
                                ' Second argument False means no dialog: the code must match
                                ' directly.
                                lRet = FK02.FK02_Search_Hin(Me.txtEditorStr_Cd.Text, _
                                            False, _
                                            FK02.FK02Siyokbn.SiyoOn, _
                                            "", _
                                            "", _
                                            "", _
                                            0, _
                                            -1, _
                                            1, _
                                            0, _
                                            0, _
                                            0, _
                                            0)
                                ' On a match the canonical HIN_CD replaces the typed text and the
                                ' cell is updated.
                                If lRet = Com01Def.C_OK Then
                                    m_MeisaiInput_Hin = gusrFK02_Hin

                                    With txtEditorStr_Cd
                                        .Text = gusrFK02_Hin.HIN_CD
                                        .Modified = True
                                    End With

                                    Call CellUpdateFromEditor(Nothing)

                                    txtEditorStr_Cd.Modified = False

                                Else
                                    ' On a miss the text is blanked, which makes the empty check
                                    ' below open the search dialog. For example, typing an unknown
                                    ' code and pressing Enter clears the box, then opens the
                                    ' dialog seeded with that code, because sEditText was captured
                                    ' before the clear.
                                    txtEditorStr_Cd.Text = ""
                                    m_MeisaiInput_Hin.Initialize()
                                End If

                            End If

                            '-----------------------------
                            ' Enterキー押下されてる場合
                            '-----------------------------

                            If Me.txtEditorStr_Cd.Text = "" Then            ' 空欄の場合は、検索画面表示

                                '----------------
                                '   品検索
                                '----------------

                                e.Handled = True
                                '20251105 取り込む 加工検品実績入力.xlsmの如く、仕入先＝自社に設定
                                initJoken.Initialize()
                                ' Same initial-filter rule as the Space/F4 branch; the two blocks
                                ' must be changed together.
                                If gunyKNSK_INIT_SIR_HIN = FKDef.genmKnskInitSirHin.TanJigyou Then
                                    initJoken.JigyouCd = m_Tanto.JIGYOU_CD
                                ElseIf gunyKNSK_INIT_SIR_HIN = FKDef.genmKnskInitSirHin.Sirsk Then
                                    initJoken.SirskCd = txtSirskCd.Text
                                End If

                                '品検索画面表示
                                'グローバル変数に品の検索値を入れる
                                '*************************************
                                gusrFK02_HinCdTop = sEditText
                                ' Same dialog call as the Space/F4 path, so an empty code plus
                                ' Enter behaves like F4.
                                lRet = FK02.FK02_Search_Hin(txtEditorStr_Cd.Text, _
                                                True, _
                                                FK02.FK02Siyokbn.SiyoOn, _
                                                "", _
                                                initJoken.SirskCd, _
                                                initJoken.JigyouCd, _
                                                0, _
                                                1, _
                                                3, _
                                                0, _
                                                0, _
                                                0, _
                                                0)
                                ' Cancel leaves the editor empty and skips the FncItiranKeyDown
                                ' fallback.
                                If lRet <> Com01Def.C_OK Then
                                    Exit Sub        '検索画面でキャンセル押下の場合終了
                                Else
                                    ' Same commit sequence as the other item branches: store the
                                    ' item, set the text, update the cell, then clear Modified.
                                    m_MeisaiInput_Hin = gusrFK02_Hin

                                    With txtEditorStr_Cd
                                        .Text = gusrFK02_Hin.HIN_CD
                                        .Modified = True
                                    End With

                                    Call CellUpdateFromEditor(Nothing)

                                    txtEditorStr_Cd.Modified = False

                                End If

                            End If

                    End Select

            End Select

            '002/2023/06/05 Upd Sta 
            If e.Handled = False Then FncItiranKeyDown(sender, e)

            '002/2023/06/05 Upd End 

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names the class and
            ' method where the exception was caught; errors are shown and not rethrown.
            Dim pStackFrame = New StackTrace().GetFrame(0)
            pErrMsg = ex.Message & vbCrLf & vbCrLf & pStackFrame.GetMethod.ReflectedType.ToString & vbCrLf & pStackFrame.GetMethod.Name
        Finally
            If pErrMsg <> "" Then
                ' The warning is shown from Finally only when an error text was produced, so
                ' normal exits, including the early Exit Sub, show nothing.
                MessageBox.Show(pErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 文字列(ｺｰﾄﾞのみ)入力項目コードボックスキー押下処理
    ''' </summary>
    ''' <param name="sender">操作オブジェクト</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtEditorStr_Cd_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtEditorStr_Cd.KeyPress
        '****************************************************
        '　機能：コードボックス文字入力処理
        '　引数：(I)操作オブジェクト
        '　　　：(I)キー押下イベントパラメータ
        '****************************************************
        If CStr(e.KeyChar) = "　" Then

            ' A full-width space from Japanese input is swallowed so it is not inserted as text.
            e.Handled = True
            ' A Space KeyDown is fabricated so a full-width space opens the same search as a
            ' normal Space.
            Dim pEvent As System.Windows.Forms.KeyEventArgs = New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Space)
            txtEditorStr_Cd_KeyDown(sender, pEvent)

        End If
    End Sub

    ''' <summary>
    ''' 文字列(ｺｰﾄﾞのみ)入力項目位置コードボックスキー押下処理
    ''' </summary>
    ''' <param name="sender">操作オブジェクト</param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtEditorStr_Nm_KeyDown(ByVal sender As Object,
                                        ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEditorStr_Nm.KeyDown
        ' Error text collected for the Finally block; F1 failures also use it, not only
        ' exceptions.
        Dim pErrMsg As String = ""
        Dim lCurRow As Integer
        Dim bEditable As Boolean = False
        Dim sEditText As String = ""
        Dim spdFld As SpdComm2.gtypSpdFldInfo

        Try
            '---------------------------
            '   編集可不可取得
            '---------------------------
            lCurRow = m_curRow - m_curRow Mod m_SpdInfo.DanSuu '開始行設定
            ' Same record-start and editable lookup as the code editor, using this editor's Tag as
            ' the field number.
            spdFld = m_SpdInfo.Fld(CInt(Me.txtEditorStr_Nm.Tag))
            bEditable = SpdComm.GetCellState_Editable(Me.spd1_Main, lCurRow + spdFld.Dan, spdFld.Retu)

            Select Case e.KeyCode
                '在庫一覧画面表示処理
                Case Keys.F1
                    Select Case CInt(txtEditorStr_Nm.Tag)
                        '倉庫CD
                        Case 18
                            spdFld = m_SpdInfo.Fld(30)

                            sEditText = SpdComm.GetCellValue_String(Me.spd1_Main, lCurRow + spdFld.Dan, spdFld.Retu)

                            ' F1 on the tag-18 field opens the stock list for this record; a
                            ' non-OK return is reported as a warning. e.Handled stays False, so F1
                            ' also reaches FncItiranKeyDown.
                            If ShowZaikoItiran(lCurRow, bEditable) <> Com01Def.C_OK Then
                                pErrMsg = "在庫一覧画面の表示に失敗しました"
                            End If
                    End Select


                '検索画面表示処理
                Case Keys.F4
                    Select Case CInt(txtEditorStr_Nm.Tag)
                        '品名
                        Case 6
                            ' For tag 6 F4 only reads the tag-30 field of the record and leaves
                            ' the key unhandled, so F4 continues to FncItiranKeyDown.
                            spdFld = m_SpdInfo.Fld(30)

                            sEditText = SpdComm.GetCellValue_String(Me.spd1_Main, lCurRow + spdFld.Dan, spdFld.Retu)

                        '倉庫CD
                        Case 18
                            ' The warehouse search is filtered by the staff's business code from
                            ' m_Tanto.
                            e.Handled = True
                            '20251105  加工検品の如く参照を呼ぶ（Coming Home　21 20140408）
                            If FK02_Search_Souko(txtEditorStr_Nm.Text, True, FK02.FK02Siyokbn.SiyoOn, m_Tanto.JIGYOU_CD) = Com01Def.C_OK Then
                                ' The warehouse record is reset and then given trimmed code and
                                ' name, while the editor receives the code as returned by the
                                ' search.
                                With m_MeisaiInput_Souko
                                    .Initialize()
                                    .Soukoinfo.SOUKO_CD = gusrFK02_Souko.SOUKO_CD.Trim
                                    .Soukoinfo.SOUKO_RM = gusrFK02_Souko.SOUKO_RM.Trim
                                    txtEditorStr_Nm.Text = gusrFK02_Souko.SOUKO_CD
                                    txtEditorStr_Nm.Modified = True
                                End With

                                ' Same commit order as elsewhere: raise Modified, update the cell,
                                ' clear Modified.
                                Call CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                            End If

                    End Select

                ' Space repeats the tag-18 F4 logic line for line; a change to one branch must be
                ' copied to the other.
                Case Keys.Space
                    Select Case CInt(txtEditorStr_Nm.Tag)

                        '倉庫CD
                        Case 18
                            e.Handled = True
                            ' Same warehouse dialog and filter as the F4 branch.
                            If FK02_Search_Souko(txtEditorStr_Nm.Text, True, FK02.FK02Siyokbn.SiyoOn, m_Tanto.JIGYOU_CD) = Com01Def.C_OK Then
                                With m_MeisaiInput_Souko
                                    .Initialize()
                                    .Soukoinfo.SOUKO_CD = gusrFK02_Souko.SOUKO_CD.Trim
                                    .Soukoinfo.SOUKO_RM = gusrFK02_Souko.SOUKO_RM.Trim
                                    txtEditorStr_Nm.Text = gusrFK02_Souko.SOUKO_CD
                                    txtEditorStr_Nm.Modified = True
                                End With

                                Call CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                            End If
                    End Select

                Case Keys.Delete, Keys.Back
                    Select Case CInt(txtEditorStr_Nm.Tag)
                        '倉庫CD
                        Case 18
                            ' Clearing works only for an editable cell that still holds a value;
                            ' otherwise the key is left to normal handling.
                            If bEditable = True AndAlso txtEditorStr_Nm.Text <> "" Then
                                e.Handled = True
                                ' The stored warehouse is reset along with the text so the cell
                                ' update writes no warehouse.
                                With m_MeisaiInput_Souko
                                    .Initialize()
                                    txtEditorStr_Nm.Text = ""
                                    txtEditorStr_Nm.Modified = True
                                End With
                                Call CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                            End If
                    End Select

                '前行の値を複写
                Case Keys.F
                    ' Ctrl+F, with no Alt or Shift, copies from the previous record; lCurRow >=
                    ' DanSuu guarantees one exists. With DanSuu 2, lCurRow 4 and Dan 1, the value
                    ' is read from row 4 - 2 + 1 = 3.
                    If e.Control = True AndAlso e.Alt = False AndAlso e.Shift = False AndAlso lCurRow >= m_SpdInfo.DanSuu Then
                        Select Case CInt(txtEditorStr_Nm.Tag)
                            '品名
                            Case 6
                                e.Handled = True
                                spdFld = m_SpdInfo.Fld(6)
                                ' Reads the same field in the previous record, so the copy lands
                                ' on the matching field.
                                sEditText = SpdComm.GetCellValue_String(spd1_Main, lCurRow - m_SpdInfo.DanSuu + spdFld.Dan, spdFld.Retu)

                                txtEditorStr_Nm.Text = sEditText
                                txtEditorStr_Nm.Modified = True

                                Call CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False

                            '備考
                            Case 26
                                e.Handled = True
                                spdFld = m_SpdInfo.Fld(26)
                                ' Same previous-record read for the tag-26 field.
                                sEditText = SpdComm.GetCellValue_String(spd1_Main, lCurRow - m_SpdInfo.DanSuu + spdFld.Dan, spdFld.Retu)

                                txtEditorStr_Nm.Text = sEditText
                                txtEditorStr_Nm.Modified = True

                                Call CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                        End Select
                    End If

            End Select

            ' Keys that none of the branches consumed go to the shared list key handler.
            If e.Handled = False Then FncItiranKeyDown(sender, e)

        Catch ex As Exception
            Dim pStackFrame = New StackTrace().GetFrame(0)
            pErrMsg = ex.Message & vbCrLf & vbCrLf & pStackFrame.GetMethod.ReflectedType.ToString & vbCrLf & pStackFrame.GetMethod.Name
        Finally
            If pErrMsg <> "" Then
                MessageBox.Show(pErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    '*************************************************************************************
    '　機能：ラベル入力時イベント(英字のみ入力可)
    '　引数：(I)操作オブジェクト
    '　　　：(I)変更後後文字列
    '*************************************************************************************
    Private Sub txtEditorStr_Nm_TextChanging(sender As Object, e As GrapeCity.Win.Editors.TextChangingEventArgs) Handles txtEditorStr_Nm.TextChanging
        ' Filters edits as they happen by cancelling a change before it reaches the box.
        Dim pErrMsg As String = ""

        Try
            Select Case CInt(txtEditorStr_Nm.Tag)
                ' Only the tag-22 field is restricted; other fields accept any text.
                Case 22
                    ' e.Result is the whole text after the change, so the box can only ever hold
                    ' exactly "P" or "K". Any longer string is rejected, and so is an empty one,
                    ' so deleting the last character is cancelled too.
                    Select Case e.Result
                        Case "P", "K"
                        Case Else
                            e.Cancel = True
                    End Select
            End Select

        Catch ex As Exception
            ' Same message format as the KeyDown handlers.
            Dim pStackFrame = New StackTrace().GetFrame(0)
            pErrMsg = ex.Message & vbCrLf & vbCrLf & pStackFrame.GetMethod.ReflectedType.ToString & vbCrLf & pStackFrame.GetMethod.Name
        Finally
            If pErrMsg <> "" Then
                ' Shown only when an exception occurred.
                MessageBox.Show(pErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
#End Region

End Class
