' Saves, deletes and switches named sets of extraction conditions on the cost summary form, checks
' the from/to range fields, and edits the spreadsheet that lists output columns. Saving goes
' through FK12_Joken checks and then UpdateJokenDB, which wraps SaveUserJoken in a transaction on
' gcnnMain. Selecting a set goes through JokenSelectChanged, which loads m_curJoken and sets which
' save buttons are enabled. cboJoken holds only the chosen name, replaced by Clear and AddList
' each time. Column edits that go ahead end with ClearIniWidth, keyed by the current condition
' name, and most handlers collect an error text in strMsg and show it once in Finally.
Option Explicit On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Partial Public Class CostSummaryForm
    Inherits System.Windows.Forms.Form

    '----- Ver2016.02.23 -----↓
    Private Enum enmTab
        ''' <summary>
        ''' Members count up from 0, so Koumoku is 1 and Insatu is 5.
        ''' </summary>
        General = 0
        Koumoku
        Kihon
        Meisai
        Sonota
        Insatu
    End Enum
    '----- Ver2016.02.23 -----↑

#Region " 条件保存・削除処理 "

    ''' <summary>
    ''' Saves the form's current conditions under a new name; any early Exit Try leaves the screen
    ''' as it was, and a failure after the combo is changed is undone in Finally.
    ''' </summary>
    Private Sub btnHozonNamae_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHozonNamae.Click

        ' Errors from the called routines and from Catch are collected here and shown in one
        ' message box in Finally.
        Dim strMsg As String = ""
        ' Stays Nothing until the combo is about to be replaced, so Finally can tell whether there
        ' is anything to restore.
        Dim sPrevNm As String = Nothing
        Dim bPrevUwagaki As Boolean = False
        Dim bPrevSakujo As Boolean = False
        Dim bSaved As Boolean = False
        Try

            Dim s As New List(Of String)
            ' Fills s with the names already saved; a negative return means the read failed.
            Dim r As Integer = FK12_Joken.ReadJokenNm(s, strMsg)
            If r < 0 Then Exit Try

            '20個以上入らない仕様を追加
            If s.Count = 20 Then
                ' The check is for exactly 20 names, so the 21st save is refused here.
                MessageBox.Show("ユーザが登録できる条件は" & 20 & "個までです", _
                                "加工明細表", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If

            '入力画面表示
            Dim sJokenNm As String = InputBox("条件名を入力してください（２０文字まで）", _
                                                "条件保存", _
                                                cboJoken.SelectedItem.Text)
            ' The default text is the current name; the input is trimmed and cut to 20 characters,
            ' e.g. "  Cost A  " becomes "Cost A". A cancelled dialog returns an empty string and
            ' ends the save.
            sJokenNm = Microsoft.VisualBasic.Left(Trim(sJokenNm), 20)
            If sJokenNm = "" Then Exit Try

            '条件NOの取得
            Dim JokenNo As Integer = 0
            ' Only a return of 15 lets the save continue; a negative value is a failure and any
            ' other value is taken as a name that already exists.
            r = FK12_Joken.GetJokenNo(sJokenNm, JokenNo, strMsg)
            If r < 0 Then Exit Try

            '指定した条件名が既に存在する場合はエラー
            If r <> 15 Then
                MessageBox.Show("同じ条件名が既に登録されています", _
                                "加工明細表", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If

            '初期条件と同名は登録しない
            For i As Integer = 0 To m_defaultJoken.Count - 1
                ' Built-in condition names in m_defaultJoken are reserved and cannot be reused for
                ' a user set.
                If sJokenNm = m_defaultJoken(i) Then
                    MessageBox.Show("同じ条件名で登録はできません", _
                                    "加工明細表", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            Next

            'コントロールの値チェック
            r = ErrCheck(strMsg)
            If r < 0 Then Exit Try

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            'コンボに動的追加する
            sPrevNm = cboJoken.SelectedItem.Text
            bPrevUwagaki = btnHozonUwagaki.Enabled
            bPrevSakujo = btnHozonSakujo.Enabled
            cboJoken.Items.Clear()
            ' The combo holds only the selected name, so the new name becomes item 0 and the
            ' selection.
            cboJoken.AddList(sJokenNm, "")
            cboJoken.SelectedIndex = 0

            ' A user-saved set can be overwritten and deleted, so both buttons are enabled as they
            ' are in JokenSelectChanged.
            btnHozonUwagaki.Enabled = True
            btnHozonSakujo.Enabled = True

            '抽出明細の選択条件設定
            r = SetSyosaiJoken(strMsg)
            If r < 0 Then Exit Try

            'DB更新処理
            r = UpdateJokenDB(sJokenNm, m_curJoken, strMsg)
            bSaved = (r >= 0)

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names the handler that
            ' caught the error, not where it was thrown.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                     sf.GetMethod.Name
        Finally
            ' Restores only when the combo was replaced (sPrevNm set) and the save did not finish,
            ' so an early refusal leaves the controls untouched.
            If sPrevNm IsNot Nothing AndAlso bSaved = False Then
                cboJoken.Items.Clear()
                cboJoken.AddList(sPrevNm, "")
                cboJoken.SelectedIndex = 0
                btnHozonUwagaki.Enabled = bPrevUwagaki
                btnHozonSakujo.Enabled = bPrevSakujo
            End If

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strMsg <> "" Then
                MessageBox.Show(strMsg, _
                                "加工明細表", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the saved set whose name is in the combo, then falls back to the first built-in set.
    ''' </summary>
    Private Sub btnHozonSakujo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHozonSakujo.Click

        Dim strMsg As String = ""
        Try

            ' Anything other than Yes cancels without touching the database.
            If MessageBox.Show("選択中の帳票種類を削除してもよろしいですか", _
                                "加工明細表", _
                                MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                Exit Try
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' The combo holds only the selected name, so SelectedItem.Text is the set to delete;
            ' the button is disabled for built-in sets by JokenSelectChanged.
            Dim r As Integer = FK12_Joken.DeleteJokenFromDB(cboJoken.SelectedItem.Text, strMsg)
            If r < 0 Then Exit Try

            '帳票種類の取消しが発生した場合は初期値に戻す
            JokenSelectChanged(m_defaultJoken(0))

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                    sf.GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strMsg <> "" Then
                MessageBox.Show(strMsg, _
                                "加工明細表", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#Region "DB更新処理"

    '************************************************************************************************
    '機能      :上書き/新規時のDB更新処理
    '
    '返り値    :0=正常終了、-255=異常終了
    '
    '機能説明  :
    '
    '備考      :
    '************************************************************************************************
    Private Function UpdateJokenDB(ByVal PI_JokenNm As String, _
                                   ByRef PI_Joken As Joken, _
                                   ByRef PO_ErrMsg As String) As Integer

        Dim bTrn As Boolean = False
        Dim strMsg As String = ""
        ' Starts as the failure value and becomes 0 only after Commit, so Finally can decide on
        ' rollback from the return value alone.
        UpdateJokenDB = -255

        Try

            ' A non-zero return from BeginTrans is treated as failure, and no transaction is
            ' marked open.
            If gcnnMain.BeginTrans <> 0 Then
                strMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            ' Set only after BeginTrans succeeds, so Finally never rolls back a transaction that
            ' was never started.
            bTrn = True

            Dim r As Integer = SaveUserJoken(PI_JokenNm, PI_Joken, strMsg)
            If r < 0 Then Exit Try

            gcnnMain.Commit()
            ' Cleared right after Commit so the rollback check in Finally does not fire on the
            ' success path.
            bTrn = False

            UpdateJokenDB = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod.Name
        Finally
            ' Rolls back when the function did not reach its success value while a transaction is
            ' still open, including when SaveUserJoken threw.
            If UpdateJokenDB <> 0 And bTrn = True Then
                gcnnMain.RollBack()
                bTrn = False
            End If

            ' Re-enables the form here as well, because callers such as btnHozonNamae_Click
            ' disable it before calling.
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strMsg <> "" Then
                MessageBox.Show(strMsg, _
                                "加工明細表", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

#End Region

#Region "数値指定条件等情報"

    '
    '伝票NO
    '
    Private Sub txtDenNo_DropDownOpen(ByVal sender As Object, ByVal e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) _
        Handles txtDenNoFr.DropDownOpening, txtDenNoTo.DropDownOpening

        ' The editor's own drop-down is cancelled and the lookup is opened as if F4 were pressed,
        ' so the button and the keyboard share one path.
        e.Cancel = True
        txtDenNo_KeyDown(sender, New KeyEventArgs(Keys.F4))

    End Sub

    Private Sub txtDenNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles txtDenNoFr.KeyDown, txtDenNoTo.KeyDown

        Dim strMsg As String = ""
        Try

            Dim ct As Ctl_GcColorText = CType(sender, Ctl_GcColorText)

            ' Read-only fields ignore both the keys and the drop-down button.
            If ct.ReadOnly = True Then Exit Try

            Dim l_Denno As New List(Of FK03Mac.gtypFK03Mac)

            Select Case e.KeyCode
                Case Keys.Space, Keys.F4
                    'スペースかF4ボタン

                    e.Handled = True

                    ' A return of 0 means a record was chosen; only the first record in l_Denno is
                    ' used.
                    Dim r As Integer = FK03Mac.ShowSansyo(Me, l_Denno, FK03Mac.genmFK03InitialCond_KakouFl.Any, False, False, FK03Mac.genmFK03MacInitialCond_LogData.OutOfUse)
                    If r = 0 Then
                        '伝票番号のコントロールに値をセット
                        ct.Text = l_Denno(0).DEN_NO
                    End If

            End Select

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                     sf.GetMethod.Name
        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, _
                                "加工明細表", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '伝票NO-FROM
    Private Sub txtDenNoFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDenNoFr.Validated

        Dim fr As Integer = 0
        Dim [to] As Integer = 0

        ' Empty fields count as 0, e.g. From "50" with To empty gives to = 0 < 50, so To is filled
        ' with "50".
        If txtDenNoFr.Text <> "" Then fr = CType(txtDenNoFr.Text, Integer)
        If txtDenNoTo.Text <> "" Then [to] = CType(txtDenNoTo.Text, Integer)

        ' Keeps the range in order by raising To to From, e.g. From 120 and To 100 turns To into
        ' 120; From is never changed.
        If [to] < fr Then txtDenNoTo.Text = txtDenNoFr.Text

    End Sub

    '受注NO
    Private Sub txtJyuNo_DropDownOpen(ByVal sender As Object, ByVal e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) _
        Handles OrderNoFromBox.DropDownOpening, OrderNoToBox.DropDownOpening

        ' Same routing as the slip number field: the native drop-down is cancelled and the lookup
        ' runs through the F4 key path.
        e.Cancel = True
        txtJyuNo_KeyDown(sender, New KeyEventArgs(Keys.F4))

    End Sub

    Private Sub txtJyuNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles OrderNoFromBox.KeyDown, OrderNoToBox.KeyDown

        Dim strMsg As String = ""
        Try

            Dim ct As Ctl_GcColorText = CType(sender, Ctl_GcColorText)

            If ct.ReadOnly = True Then Exit Try

            Dim l_Jyuno As New List(Of OrderLookup.OrderRecord)

            Select Case e.KeyCode
                Case Keys.Space, Keys.F4
                    'スペースかF4ボタン

                    e.Handled = True

                    ' Opens the order lookup; on a return of 0 the first selected order's number
                    ' is written into whichever box raised the event.
                    Dim r As Integer = OrderLookup.ShowSansyo(Me, l_Jyuno, OrderLookup.genmFK03InitialCond_SyukkaFl.Any, False, False, OrderLookup.genmFK03JyuInitialCond_LogData.OutOfUse, False)
                    If r = 0 Then
                        '受注番号のコントロールに値をセット
                        ct.Text = l_Jyuno(0).JYU_NO
                    End If
            End Select

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                     sf.GetMethod.Name
        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, _
                                "加工明細表", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '受注NO-FROM
    Private Sub OrderNoFromBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles OrderNoFromBox.Validated

        ' Trimming first keeps the padded comparison below from being thrown off by stray spaces.
        OrderNoFromBox.Text = Trim(OrderNoFromBox.Text)
        ' Both values are right-aligned to width 9 before comparing as strings, so "99" sorts
        ' before "100" instead of after it. An empty To pads to all spaces, sorts lowest and is
        ' replaced by From.
        If OrderNoToBox.Text.PadLeft(9) < OrderNoFromBox.Text.PadLeft(9) Then OrderNoToBox.Text = OrderNoFromBox.Text

    End Sub

    '受注NO-TO
    Private Sub OrderNoToBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles OrderNoToBox.Validated

        ' Only trims; the order check between the two order numbers runs when From is validated.
        OrderNoToBox.Text = Trim(OrderNoToBox.Text)

    End Sub

    Private Sub txtJurFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtJurFr.Validated

        ' Nothing happens when From is empty. When To is empty or smaller, From's text is copied
        ' to To, e.g. From 10 and To 5 leaves both at 10.
        If txtJurFr.Value.HasValue = True Then
            If txtJurTo.Value.HasValue = True Then
                If txtJurTo.Value.Value < txtJurFr.Value.Value Then txtJurTo.Text = txtJurFr.Text
            Else
                txtJurTo.Text = txtJurFr.Text
            End If
        End If

    End Sub

    Private Sub txtInsuFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInsuFr.Validated

        ' Same rule as txtJurFr_Validated: From empty does nothing, and To empty or below From
        ' takes From's text.
        If txtInsuFr.Value.HasValue = True Then
            If txtInsuTo.Value.HasValue = True Then
                If txtInsuTo.Value.Value < txtInsuFr.Value.Value Then txtInsuTo.Text = txtInsuFr.Text
            Else
                txtInsuTo.Text = txtInsuFr.Text
            End If
        End If

    End Sub

    '単価
    Private Sub txtGenTankaFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGenTankaFr.Validated

        ' Unit price range: when From has a value, an empty or smaller To is set to From.
        If txtGenTankaFr.Value.HasValue = True Then
            If txtGenTankaTo.Value.HasValue = True Then
                If txtGenTankaTo.Value.Value < txtGenTankaFr.Value.Value Then txtGenTankaTo.Text = txtGenTankaFr.Text
            Else
                txtGenTankaTo.Text = txtGenTankaFr.Text
            End If
        End If

    End Sub

    '金額
    Private Sub txtGenkaFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGenkaFr.Validated

        ' Amount range: when From has a value, an empty or smaller To is set to From.
        If txtGenkaFr.Value.HasValue = True Then
            If txtGenkaTo.Value.HasValue = True Then
                If txtGenkaTo.Value.Value < txtGenkaFr.Value.Value Then txtGenkaTo.Text = txtGenkaFr.Text
            Else
                txtGenkaTo.Text = txtGenkaFr.Text
            End If
        End If

    End Sub

#End Region

#Region "表示する項目選択"

    ''' <summary>
    ''' Puts an output item chosen in FRM_LZ65_003 into the active cell; nothing changes unless the
    ''' dialog returns OK.
    ''' </summary>
    Private Sub btnSelectOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectOutput.Click

        Using D_frm As FRM_LZ65_003 = New FRM_LZ65_003
        If D_frm.ShowDialog() = DialogResult.OK Then
            With spdOutputItem.ActiveSheet
                ' The item ID goes in the Tag and the display name in the Text; an empty ID blanks
                ' the text, which clears the column's item.
                .ActiveCell.Tag = D_frm.m_koumokuID
                If D_frm.m_koumokuID <> "" Then
                    .ActiveCell.Text = D_frm.m_koumokuNm
                Else
                    .ActiveCell.Text = ""
                End If

                ' The column is sized to fit its new text, and the width entry for the current
                ' condition is then reset.
                .Columns(.ActiveColumnIndex).Width = .Columns(.ActiveColumnIndex).GetPreferredWidth
                ClearIniWidth()
            End With
        End If
        End Using

    End Sub

    Private Sub btnMoveLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveLeft.Click

        Dim strMsg As String = ""
        Try

            With spdOutputItem.ActiveSheet
                Dim actColNo As Integer = .ActiveColumnIndex

                ' Column 0 cannot move further left, so the click is ignored and no width entry is
                ' reset.
                If actColNo = 0 Then Exit Try

                ' The active cell follows the moved column, so repeated clicks keep moving the
                ' same column one step.
                .MoveColumn(actColNo, actColNo - 1, True)
                .SetActiveCell(.ActiveRowIndex, actColNo - 1)

                ClearIniWidth()

            End With

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                    sf.GetMethod.Name
        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, _
                                "加工明細表", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    Private Sub btnMoveRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveRight.Click

        Dim strMsg As String = ""
        Try

            With spdOutputItem.ActiveSheet
                Dim actColNo As Integer = .ActiveColumnIndex

                ' The last column cannot move further right, so the click is ignored.
                If actColNo = .ColumnCount - 1 Then Exit Try

                .MoveColumn(actColNo, actColNo + 1, True)
                .SetActiveCell(.ActiveRowIndex, actColNo + 1)

                ClearIniWidth()

            End With

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                    sf.GetMethod.Name
        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, _
                                "加工明細表", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    Private Sub btnAddColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddColumn.Click

        Dim strMsg As String = ""
        Try

            With spdOutputItem.ActiveSheet
                ' The new column is inserted just after the active one, e.g. active column 2 gives
                ' a new column at index 3.
                Dim targetColNo As Integer = .ActiveColumnIndex + 1

                ' With no active column (index -1) nothing is inserted, though the width entry is
                ' still reset below.
                If .ActiveColumnIndex >= 0 And .ActiveColumnIndex <= .ColumnCount - 1 Then
                    .AddColumns(targetColNo, 1)

                    For i As Integer = 0 To .RowCount - 1
                        ' Every row of the new column is given empty Text and Tag, the same values
                        ' btnSelectOutput_Click writes for "no item".
                        .Cells(i, targetColNo).Text = ""
                        .Cells(i, targetColNo).Tag = ""
                    Next

                    ' Deleting is allowed only while more than two columns exist, e.g. going from
                    ' 2 to 3 columns enables the delete button.
                    If .ColumnCount <= 2 Then
                        btnDelColumn.Enabled = False
                    Else
                        btnDelColumn.Enabled = True
                    End If
                End If

                ClearIniWidth()
            End With

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                     sf.GetMethod.Name
        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, _
                                "加工明細表", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    Private Sub btnDelColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelColumn.Click

        Dim strMsg As String = ""
        Try

            ' Anything other than Yes keeps the column.
            If MessageBox.Show("選択中の列を削除してもよろしいですか", _
                               "加工明細表", _
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                Exit Try
            End If

            With spdOutputItem.ActiveSheet
                If .ActiveColumnIndex >= 0 Then
                    .RemoveColumns(.ActiveColumnIndex, 1)
                End If

                ' Once two or fewer columns remain the delete button is disabled, which keeps this
                ' button from removing more.
                If .ColumnCount <= 2 Then
                    btnDelColumn.Enabled = False
                Else
                    btnDelColumn.Enabled = True
                End If

                ClearIniWidth()
            End With

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                     sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, _
                                "加工明細表", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '================================
    '項目のダブルクリックや
    'コンテキストメニューのイベント
    '================================

    Private Sub spdOutputItem_CellDoubleClick(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdOutputItem.CellDoubleClick

        ' Double-clicking a header does nothing; only data cells open the item selection dialog.
        If e.ColumnHeader = False And e.RowHeader = False Then
            btnSelectOutput_Click(Nothing, Nothing)
        End If

    End Sub
    Private Sub menuItemChange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuItemChange.Click

        ' The context menu entries reuse the button handlers; those handlers read neither sender
        ' nor e, so Nothing is passed.
        btnSelectOutput_Click(Nothing, Nothing)

    End Sub

    Private Sub menuItemToLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuItemToLeft.Click

        btnMoveLeft_Click(Nothing, Nothing)

    End Sub

    Private Sub menuItemToRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuItemToRight.Click

        btnMoveRight_Click(Nothing, Nothing)

    End Sub
    ''' <summary>
    ''' Runs after each column change so the width entry named after the current condition,
    ''' "加工明細表_&lt;name&gt;_幅", is written with Nothing and an empty string in the program's ini
    ''' file.
    ''' </summary>
    Private Sub ClearIniWidth()

        Dim strMsg As String = ""

        Try
            ' The key depends on m_curJoken.JokenNm at the moment of the call, so it follows
            ' whichever condition is current when the edit is made.
            Com05.Com05_IniSet(gstrMyPgIniFullPath, _
                               "加工明細表_" & m_curJoken.JokenNm & "_幅", _
                               Nothing, "")
        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                     sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, _
                                "加工明細表", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#Region "帳票デザイン"

    Private Sub btnShowDesignXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowDesignXls.Click

        Dim strMsg As String = ""
        Try

            'デザインシート名がない場合は何もしない
            If Trim(txtDesignSheetNm.Text) = "" Then Exit Try

            ' Process.Start opens the file with the program Windows associates with it; a missing
            ' file raises an error that is shown in Finally.
            Process.Start(gstrXlsDirNm & "\" & m_ExcelTemplateNm)

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                    sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, _
                                "加工明細表", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#Region "条件選択"

    Private Sub cboJoken_DropDownOpening(ByVal sender As Object, ByVal e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles cboJoken.DropDownOpening

        Dim strMsg As String = ""
        Dim f As FRM_FK12_002 = Nothing
        Try

            ' The combo's own list is cancelled; the choice is made in FRM_FK12_002, given the
            ' current name and the built-in names.
            e.Cancel = True

            '条件選択画面表示
            f = New FRM_FK12_002(cboJoken.Text, m_defaultJoken)
            If f.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' Loads the chosen set only when the dialog returns OK.
                JokenSelectChanged(f.m_SelectedNm)
            End If

            ' The sort key combos are refreshed whether or not a new set was chosen.
            Call SetSortCombo(cboKey1, cboKey2, cboKey3)

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                     sf.GetMethod.Name
        Finally
            ' The dialog is disposed in Finally so it is released even if loading the chosen set
            ' throws.
            If f IsNot Nothing Then
                f.Dispose()
                f = Nothing
            End If

            If strMsg <> "" Then
                MessageBox.Show(strMsg, _
                                "加工明細表", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Makes PI_JokenNm the only item in the combo, loads that set into m_curJoken, sets the save
    ''' buttons by its kind and refreshes the detail controls.
    ''' </summary>
    Private Sub JokenSelectChanged(ByVal PI_JokenNm As String)

        Dim strMsg As String = ""
        Try

            '条件名コントロールをセットする
            cboJoken.Items.Clear()
            cboJoken.AddList(PI_JokenNm, "")
            cboJoken.SelectedIndex = 0

            ' Built-in sets can only be saved under a new name, so overwrite and delete are
            ' disabled; user sets enable all three buttons.
            If FK12_Joken.CheckIsDefaultJoken(cboJoken.SelectedItem.Text, m_defaultJoken) = True Then
                '初期条件を選択した

                If SetDefaultJoken(m_curJoken, cboJoken.SelectedItem.Text, strMsg) < 0 Then Exit Try

                btnHozonUwagaki.Enabled = False
                btnHozonNamae.Enabled = True
                btnHozonSakujo.Enabled = False
            Else
                'ユーザーが追加した条件を選択した

                If SetUserJoken(m_curJoken, cboJoken.SelectedItem.Text, strMsg) < 0 Then
                    ' A user set that fails to load falls back to the first built-in set; that
                    ' inner call shows its own messages first, then this call's Finally shows the
                    ' load error.
                    JokenSelectChanged(m_defaultJoken(0))
                    Exit Try
                End If

                btnHozonUwagaki.Enabled = True
                btnHozonNamae.Enabled = True
                btnHozonSakujo.Enabled = True

            End If

            '選択した条件名から必要な情報を取得する
            GetSyosaiJoken(strMsg)

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                     sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                     sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, _
                                "加工明細表", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#Region "使っていない処理"

    ''' <summary>
    ''' Walks the given containers and, for each Ctl_GcColorText whose first side button is shown,
    ''' sets AllowDrop on its drop-down.
    ''' </summary>
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As System.Windows.Forms.Control)

        ' Each argument is scanned only through its direct Controls; deeper levels are reached by
        ' the recursive call below.
        For i As Integer = 0 To PI_Container.Length - 1

            For Each ctl As System.Windows.Forms.Control In PI_Container(i).Controls
                Select Case True

                    Case TypeOf ctl Is Ctl_GcColorText
                        With CType(ctl, Ctl_GcColorText)
                            If .SideButtons.Count > 0 AndAlso .SideButtons(0).Visible <> ButtonVisibility.NotShown Then
                                .DropDown.AllowDrop = True
                            End If
                        End With

                    ' Only Panel and GroupBox are searched further; children of any other
                    ' container type are not visited.
                    Case TypeOf ctl Is Panel, _
                         TypeOf ctl Is GroupBox

                        If ctl.HasChildren = True Then
                            ' A single control passed to the ParamArray becomes a one-element
                            ' array, so the same loop handles the nested level.
                            Call InitChildCtrlAllowDrop(ctl)
                        End If

                End Select
            Next
        Next

    End Sub

#End Region

End Class
