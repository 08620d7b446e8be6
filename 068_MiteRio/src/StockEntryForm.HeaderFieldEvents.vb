' Handles the header fields of the stock entry form: slip number, processing category, receiving
' and shipping warehouse, slip date, staff and summary code, plus the grid's inline editors. In
' edit and delete modes, typing a slip number loads the slip header and fills the header fields,
' or clears them if the lookup fails. In add mode, the category index decides which warehouse
' fields are used, and Enter or F4 on the last needed field calls EnterAddMode. The code fields
' resolve through the FK02_Search_* functions; on success the result is read from the matching
' gusrFK02_* variable and copied into m_NyuSouko, m_SyuSouko or m_Tanto, which the handlers share.
' KeyDown handlers call the Validating handlers directly with Nothing as the event argument, and
' Space re-enters its own handler as F4.
Option Explicit On

Imports System.ComponentModel
Imports GrapeCity.Win.Editors

Partial Public Class StockEntryForm
    Inherits FRM_COM01_001

    '****************************************************************************
    '機能      :入出庫入力_入力
    '
    '引数      :なし
    '****************************************************************************

    '----------------------------------------------------------------------
    '  定数定義
    '----------------------------------------------------------------------

    '----------------------------------------------------------------------
    '  変数定義
    '----------------------------------------------------------------------

    '****************************************************************************
    '機能      :Validatingイベント(txtDenNo)
    '
    '引数      :sender 発生源
    '          :e      イベント
    '
    '****************************************************************************
    Private Sub txtDenNo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtDenNo.Validating
        ' sMsg and lngRtn receive the error text and return code from GetDenpyoLst, which fills
        ' alHeadRec with the matching header records.
        Dim sMsg As String = ""
        Dim lngRtn As Integer
        Dim alHeadRec As New List(Of CLS_D41_Nsk.gtypNskHd)

        ' The lookup runs only after the user has edited the box; Modified is reset at the end so
        ' leaving the field again does not repeat the search.
        If txtDenNo.Modified Then

            ' Only edit and delete modes load an existing slip; every other mode just trims the
            ' typed number.
            Select Case m_Mode
                Case MyMode.Edit_1, MyMode.Delete_1
                    If txtDenNo.Text <> "" Then

                        '検索キーセット
                        With _nskData.m_Joken
                            ' Initialize clears any earlier search conditions, and the same number
                            ' is then set as both bounds, so only that slip number matches.
                            .Initialize()
                            .DenNo_Fr = txtDenNo.Text
                            .DenNo_To = txtDenNo.Text
                            ' Rows come newest slip date first, then highest DATA_NO, so index 0
                            ' is the most recent record carrying this number.
                            .OrderBy = "NSH.DEN_YMD DESC, NSH.DATA_NO DESC"
                        End With

                        lngRtn = _nskData.GetDenpyoLst(alHeadRec, sMsg, True)
                        If lngRtn = 0 Then
                            ' iHeadRec starts at 0, so a single hit is shown directly; with two or
                            ' more, ShowSansyoForDenNo receives iHeadRec and its value then picks
                            ' the record to display.
                            Dim iHeadRec As Integer = 0
                            If alHeadRec.Count > 1 Then
                                '2件以上ある場合は、再参照画面へ
                                ShowSansyoForDenNo(alHeadRec, iHeadRec)
                            End If

                            '画面表示
                            With alHeadRec(iHeadRec)
                                txtDenNo.Text = .DEN_NO

                                ' The category code from the record sets the combo index through
                                ' GetSyoriKbnIdx, and ChangeSoukoVisible shows the warehouse
                                ' fields that code uses.
                                cboSyoriKbn.SelectedIndex = GetSyoriKbnIdx(.DENKU_CD)
                                ChangeSoukoVisible(.DENKU_CD)

                                txtNyuSoukoCd.Text = .NYUSOUKO_CD
                                ' Clearing Modified after the programmatic assignment keeps the
                                ' warehouse Validating handlers from searching this code again
                                ' when focus passes through.
                                txtNyuSoukoCd.Modified = False
                                lblNyuSoukoRm.Text = .NYUSOUKO_RM

                                txtSyuSoukoCd.Text = .SYUSOUKO_CD
                                txtSyuSoukoCd.Modified = False
                                lblSyuSoukoRm.Text = .SYUSOUKO_RM

                            End With

                            ' m_Target keeps the DATA_NO of the loaded record; the failure and
                            ' empty branches call Initialize on it instead.
                            m_Target.DATA_NO = alHeadRec(iHeadRec).DATA_NO

                        Else

                            ' On any nonzero return, all header fields, the warehouse visibility
                            ' and m_Target are reset, so no stale slip stays on screen.
                            txtDenNo.Text = ""
                            cboSyoriKbn.SelectedIndex = 0

                            ChangeSoukoVisible("")
                            txtNyuSoukoCd.Text = ""
                            txtNyuSoukoCd.Modified = False
                            lblNyuSoukoRm.Text = ""

                            txtSyuSoukoCd.Text = ""
                            txtSyuSoukoCd.Modified = False
                            lblSyuSoukoRm.Text = ""

                            m_Target.Initialize()

                            ' Return code 15 clears the fields silently; any other nonzero code
                            ' shows sMsg in a warning box.
                            If lngRtn <> 15 Then
                                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End If

                    Else
                        ' An emptied slip number performs the same reset as a failed lookup, but
                        ' shows no message.
                        txtDenNo.Text = ""
                        cboSyoriKbn.SelectedIndex = 0

                        '伝票Noを空にした場合
                        ChangeSoukoVisible("")
                        txtNyuSoukoCd.Text = ""
                        txtNyuSoukoCd.Modified = False
                        lblNyuSoukoRm.Text = ""

                        txtSyuSoukoCd.Text = ""
                        txtSyuSoukoCd.Modified = False
                        lblSyuSoukoRm.Text = ""

                        m_Target.Initialize()
                    End If
                Case Else
                    txtDenNo.Text = txtDenNo.Text.Trim
            End Select

            ' Reset in every mode, including the trim-only branch, so the next Validating does
            ' nothing unless the text is edited again.
            txtDenNo.Modified = False

        End If

    End Sub

    ''' <summary>
    ''' Only add mode changes warehouse visibility here; the selected item's Tag is passed as the
    ''' category code. In other modes the slip lookup drives visibility instead.
    ''' </summary>
    Private Sub cboSyoriKbn_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSyoriKbn.SelectedIndexChanged
        If m_Mode = MyMode.Add_1 Then
            ChangeSoukoVisible(cboSyoriKbn.SelectedItem.Tag)
        End If
    End Sub

    Private Sub cboSyoriKbn_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboSyoriKbn.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                '新規モードで出庫のときにENTERを押した場合
                If m_Mode = MyMode.Add_1 AndAlso cboSyoriKbn.SelectedIndex = 4 Then
                    e.Handled = True
                    Call EnterAddMode()
                End If
                ' Any other case moves focus like Tab, and Shift+Enter moves backward.
                If Not e.Handled Then
                    e.Handled = True
                    SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
                End If
        End Select
    End Sub

    Private Sub txtNyuSoukoCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNyuSoukoCd.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                If m_Mode = MyMode.Add_1 Then
                    ' Indices 1 and 3 use the receiving warehouse; other categories fall through
                    ' to a plain focus move.
                    If cboSyoriKbn.SelectedIndex = 1 OrElse cboSyoriKbn.SelectedIndex = 3 Then
                        ' The typed code is validated first, with Nothing as e since the
                        ' Validating handler never reads it; an unknown code is cleared by that
                        ' call.
                        txtNyuSoukoCd_Validating(sender, Nothing)
                        ' If the field is still empty, the search dialog opens and focus stays
                        ' put. A cancelled dialog leaves the field empty and focus unmoved.
                        If Trim(txtNyuSoukoCd.Text) = "" Then
                            'フォーカスは移さず、倉庫検索画面を呼び出す
                            e.Handled = True
                            ' A return of 0 means a warehouse was chosen; its data in
                            ' gusrFK02_Souko is copied into m_NyuSouko before being shown.
                            If FK02_Search_Souko(txtNyuSoukoCd.Text, True, FK02Siyokbn.SiyoOn, m_sKnskInitJigyouCd) = 0 Then
                                '取得した情報を表示
                                Call SetSoukoStruct(gusrFK02_Souko, m_NyuSouko)
                                With m_NyuSouko
                                    txtNyuSoukoCd.Text = .SOUKO_CD
                                    txtNyuSoukoCd.Modified = False
                                    lblNyuSoukoRm.Text = .SOUKO_RM
                                End With
                            End If
                        End If

                        '入庫倉庫が空でなく、処理区分が売上の場合
                        If Trim(txtNyuSoukoCd.Text) <> "" AndAlso cboSyoriKbn.SelectedIndex = 1 Then
                            e.Handled = True
                            Call EnterAddMode()
                        End If
                    End If
                End If

                'フォーカスを移動
                If e.Handled = False Then
                    e.Handled = True
                    SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
                End If

            Case Windows.Forms.Keys.Space
                ' Space is treated as F4 by calling this handler again with new F4 arguments;
                ' Handled is set on those arguments, not on the original e.
                Me.txtNyuSoukoCd_KeyDown(sender, New System.Windows.Forms.KeyEventArgs(Windows.Forms.Keys.F4))

            Case Windows.Forms.Keys.F4
                If m_Mode = MyMode.Add_1 Then
                    If cboSyoriKbn.SelectedIndex = 1 OrElse cboSyoriKbn.SelectedIndex = 3 Then
                        ' For the same two indices, F4 always opens the search dialog, whatever
                        ' the field holds.
                        e.Handled = True
                        If FK02_Search_Souko(txtNyuSoukoCd.Text, True, FK02Siyokbn.SiyoOn, m_sKnskInitJigyouCd) = 0 Then
                            '取得した情報を表示
                            Call SetSoukoStruct(gusrFK02_Souko, m_NyuSouko)
                            With m_NyuSouko
                                txtNyuSoukoCd.Text = .SOUKO_CD
                                txtNyuSoukoCd.Modified = False
                                lblNyuSoukoRm.Text = .SOUKO_RM
                            End With
                        End If

                        ' Index 1 calls EnterAddMode whether or not a warehouse was picked in the
                        ' dialog.
                        If cboSyoriKbn.SelectedIndex = 1 Then
                            Call EnterAddMode()
                        End If
                    End If
                End If
        End Select
    End Sub

    Private Sub txtNyuSoukoCd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtNyuSoukoCd.Validating
        If txtNyuSoukoCd.Modified Then
            If txtNyuSoukoCd.Text <> "" Then
                ' A direct code lookup without the dialog; the last argument is empty here, while
                ' the dialog calls pass m_sKnskInitJigyouCd.
                If FK02_Search_Souko(txtNyuSoukoCd.Text, False, FK02Siyokbn.SiyoOn, "") = 0 Then
                    Call SetSoukoStruct(gusrFK02_Souko, m_NyuSouko)
                    With m_NyuSouko
                        txtNyuSoukoCd.Text = .SOUKO_CD
                        txtNyuSoukoCd.Modified = False
                        lblNyuSoukoRm.Text = .SOUKO_RM
                    End With
                Else
                    ' An unknown code clears both the shared structure and the screen, so
                    ' m_NyuSouko never keeps a code the field no longer shows.
                    m_NyuSouko.Initialize()
                    txtNyuSoukoCd.Text = ""
                    lblNyuSoukoRm.Text = ""
                End If
            Else
                m_NyuSouko.Initialize()
                txtNyuSoukoCd.Text = ""
                lblNyuSoukoRm.Text = ""
            End If
            ' This runs after either branch and finishes the edit, even though the success branch
            ' already cleared Modified.
            txtNyuSoukoCd.Modified = False
        End If
    End Sub

    Private Sub txtSyuSoukoCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSyuSoukoCd.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                If m_Mode = MyMode.Add_1 Then
                    ' Indices 2 and 3 use the shipping warehouse, so this field is the last header
                    ' input for both.
                    If cboSyoriKbn.SelectedIndex = 2 OrElse cboSyoriKbn.SelectedIndex = 3 Then
                        Call txtSyuSoukoCd_Validating(sender, Nothing)
                        If Trim(txtSyuSoukoCd.Text) = "" Then
                            'フォーカスは移さず、倉庫検索画面を呼び出す
                            e.Handled = True
                            If FK02_Search_Souko(txtSyuSoukoCd.Text, True, FK02Siyokbn.SiyoOn, m_sKnskInitJigyouCd) = 0 Then
                                '取得した情報を表示
                                Call SetSoukoStruct(gusrFK02_Souko, m_SyuSouko)
                                With m_SyuSouko
                                    txtSyuSoukoCd.Text = .SOUKO_CD
                                    txtSyuSoukoCd.Modified = False
                                    lblSyuSoukoRm.Text = .SOUKO_RM
                                End With
                            End If
                        End If

                        '出庫倉庫が入力されている場合
                        If Trim(txtSyuSoukoCd.Text) <> "" Then
                            e.Handled = True
                            Call EnterAddMode()
                        End If
                    End If
                End If

                'フォーカスを移動
                If e.Handled = False Then
                    e.Handled = True
                    SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)
                End If

            Case Windows.Forms.Keys.Space
                Me.txtSyuSoukoCd_KeyDown(sender, New System.Windows.Forms.KeyEventArgs(Windows.Forms.Keys.F4))

            Case Windows.Forms.Keys.F4
                If m_Mode = MyMode.Add_1 Then
                    If cboSyoriKbn.SelectedIndex = 2 OrElse cboSyoriKbn.SelectedIndex = 3 Then
                        e.Handled = True
                        If FK02_Search_Souko(txtSyuSoukoCd.Text, True, FK02Siyokbn.SiyoOn, m_sKnskInitJigyouCd) = 0 Then
                            '取得した情報を表示
                            Call SetSoukoStruct(gusrFK02_Souko, m_SyuSouko)
                            With m_SyuSouko
                                txtSyuSoukoCd.Text = .SOUKO_CD
                                txtSyuSoukoCd.Modified = False
                                lblSyuSoukoRm.Text = .SOUKO_RM
                            End With
                        End If
                        '出庫、それ以外に遷移
                        Call EnterAddMode()
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Same flow as the receiving warehouse check, but fills m_SyuSouko and the shipping labels.
    ''' </summary>
    Private Sub txtSyuSoukoCd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSyuSoukoCd.Validating
        If txtSyuSoukoCd.Modified Then
            If txtSyuSoukoCd.Text <> "" Then
                If FK02_Search_Souko(txtSyuSoukoCd.Text, False, FK02Siyokbn.SiyoOn, "") = 0 Then
                    Call SetSoukoStruct(gusrFK02_Souko, m_SyuSouko)
                    With m_SyuSouko
                        txtSyuSoukoCd.Text = .SOUKO_CD
                        txtSyuSoukoCd.Modified = False
                        lblSyuSoukoRm.Text = .SOUKO_RM
                    End With
                Else
                    m_SyuSouko.Initialize()
                    txtSyuSoukoCd.Text = ""
                    lblSyuSoukoRm.Text = ""
                End If
            Else
                m_SyuSouko.Initialize()
                txtSyuSoukoCd.Text = ""
                lblSyuSoukoRm.Text = ""
            End If
            txtSyuSoukoCd.Modified = False
        End If
    End Sub

    ''' <summary>
    ''' Runs only after validation succeeds and only for a changed date; ResetKjnDate receives the
    ''' new text, and the editors are then refreshed from the grid cell.
    ''' </summary>
    Private Sub txtDenYmd_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDenYmd.Validated
        If txtDenYmd.Modified Then
            ResetKjnDate(txtDenYmd.Text, True)

            'セル連動
            EditorUpdateFromCell()

            txtDenYmd.Modified = False

        End If
    End Sub


    Private Sub txtTanCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTanCd.KeyDown

        ' A read-only staff field ignores every key here, so neither Enter navigation nor the
        ' search dialog applies.
        If txtTanCd.ReadOnly Then Exit Sub

        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                e.Handled = True
                SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)

            Case Windows.Forms.Keys.Space
                Me.txtTanCd_KeyDown(sender, New System.Windows.Forms.KeyEventArgs(Windows.Forms.Keys.F4))

            Case Windows.Forms.Keys.F4

                e.Handled = True
                ' Space and F4 open the staff search; a return of 0 means a person was chosen.
                If FK02_Search_Tanto(txtTanCd.Text, True, FK02Siyokbn.SiyoOn, "", m_sKnskInitJigyouCd) = 0 Then
                    ' The code is compared before being overwritten, so the update button is
                    ' enabled only when a different staff member was picked.
                    If txtTanCd.Text <> gusrFK02_Tanto.TAN_CD Then
                        Call ChangeKosinBtnStateToCanUse()
                    End If
                    ' m_Tanto takes the whole search result, which also supplies the office name
                    ' shown in JigyouRemarkLabel.
                    m_Tanto = gusrFK02_Tanto
                    With m_Tanto
                        txtTanCd.Text = .TAN_CD
                        txtTanCd.Modified = False
                        lblTanRm.Text = .TAN_RM
                        JigyouRemarkLabel.Text = .JIGYOU_RM
                    End With
                    Call txtTanCd_Validating(txtTanCd, Nothing)
                End If
        End Select

    End Sub


    Private Sub txtTanCd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTanCd.Validating
        If txtTanCd.Modified Then

            If txtTanCd.Text <> "" Then
                ' A hit fills the staff name and office labels; a miss or an empty field resets
                ' m_Tanto and clears all three controls.
                If FK02_Search_Tanto(txtTanCd.Text, False, FK02Siyokbn.SiyoOn, "", "") = 0 Then
                    m_Tanto = gusrFK02_Tanto
                    With m_Tanto
                        txtTanCd.Text = .TAN_CD
                        lblTanRm.Text = .TAN_RM
                        JigyouRemarkLabel.Text = .JIGYOU_RM
                    End With
                Else
                    m_Tanto.Initialize()
                    txtTanCd.Text = ""
                    lblTanRm.Text = ""
                    JigyouRemarkLabel.Text = ""
                End If
            Else
                m_Tanto.Initialize()
                txtTanCd.Text = ""
                lblTanRm.Text = ""
                JigyouRemarkLabel.Text = ""
            End If
            txtTanCd.Modified = False
        End If
    End Sub


    Private Sub txtTekiCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTekiCd.KeyDown

        ' The summary field uses the same key scheme as the staff field: Enter moves focus, and
        ' Space or F4 opens the search.
        If txtTekiCd.ReadOnly Then Exit Sub

        Select Case e.KeyCode
            Case Windows.Forms.Keys.Enter
                e.Handled = True
                SetFocusToNextControl(Me, CType(sender, Control), Not e.Shift, CType(sender, Control).TabStop, True)

            Case Windows.Forms.Keys.Space
                Me.txtTekiCd_KeyDown(sender, New System.Windows.Forms.KeyEventArgs(Windows.Forms.Keys.F4))

            Case Windows.Forms.Keys.F4

                e.Handled = True
                If FK02_Search_Tekiyou(txtTekiCd.Text, True) = 0 Then
                    ' The update button is enabled only when the chosen summary code differs from
                    ' the text being replaced.
                    If txtTekiCd.Text <> gusrFK02_Tekiyou.TEKI_CD Then
                        Call ChangeKosinBtnStateToCanUse()
                    End If
                    With gusrFK02_Tekiyou
                        txtTekiCd.Text = .TEKI_CD
                        txtTekiCd.Modified = False
                        txtTekiNm1.Text = .TEKI_NM1
                        txtTekiNm2.Text = .TEKI_NM2
                    End With
                End If
        End Select

    End Sub


    Private Sub txtTekiCd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTekiCd.Validating
        If txtTekiCd.Modified Then

            ' When the code is emptied, the two summary name boxes keep their text; only an
            ' unknown code clears them.
            If txtTekiCd.Text <> "" Then
                If FK02_Search_Tekiyou(txtTekiCd.Text, False) = 0 Then
                    With gusrFK02_Tekiyou
                        txtTekiCd.Text = .TEKI_CD
                        txtTekiNm1.Text = .TEKI_NM1
                        txtTekiNm2.Text = .TEKI_NM2
                    End With
                Else
                    txtTekiCd.Text = ""
                    txtTekiNm1.Text = ""
                    txtTekiNm2.Text = ""
                End If
            End If
            txtTekiCd.Modified = False
        End If

    End Sub


    Private Sub txtEditor_DropDownOpening(ByVal sender As Object, ByVal e As DropDownOpeningEventArgs) Handles txtEditorStr_Cd.DropDownOpening, txtEditorNum.DropDownOpening, txtEditorStr_Nm.DropDownOpening
        ' The editors' own drop-down is cancelled and replaced by the matching KeyDown handler
        ' called with a synthetic F4, so clicking the button acts like pressing F4.
        e.Cancel = True
        Dim ex As New System.Windows.Forms.KeyEventArgs(Windows.Forms.Keys.F4)

        Select Case CType(sender, Control).Name
            Case txtEditorStr_Cd.Name
                Call txtEditorStr_Cd_KeyDown(sender, ex)
            Case txtEditorStr_Nm.Name
                Call txtEditorStr_Nm_KeyDown(sender, ex)
            Case txtEditorNum.Name
                Call txtEditorNum_KeyDown(sender, ex)
        End Select

    End Sub

    Private Sub txtEditor_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEditorStr_Cd.GotFocus, cboEditor_Tani.GotFocus, cboEditor_Hinsyu.GotFocus, cboEditor_Denku.GotFocus, txtEditorYmd.GotFocus, txtEditorNum.GotFocus, txtEditorStr_Nm.GotFocus
        ' The description area is refreshed for the grid cell at m_curRow and m_curCol whenever
        ' one of the inline editors gains focus.
        Call ShowSetumei("", m_curRow, m_curCol)

        If TypeName(sender) = "Ctl_GcColorDate" Then
            With CType(sender, Ctl_GcColorDate)
                If IsNothing(.Value) = False Then
                    ' For the date editor with a value, two characters starting at offset 4 are
                    ' pre-selected so typing replaces just that part.
                    .SelectionStart = 4
                    .SelectionLength = 2
                End If
            End With
        End If
    End Sub
    Private Sub txtEditor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboEditor_Tani.KeyDown, cboEditor_Hinsyu.KeyDown, cboEditor_Denku.KeyDown, txtEditorYmd.KeyDown
        ' While a drop-down list is open, its keys are left to the list; otherwise unhandled keys
        ' go to the grid-wide handler FncItiranKeyDown.
        If GetCustomControlIsDroppedDown(sender) = True Then Exit Sub
        If e.Handled = True Then Exit Sub

        FncItiranKeyDown(sender, e)

    End Sub

End Class
