' Event handlers of the output-item form cover four areas: saving and deleting named search
' conditions, lookup and range fixing for the voucher and order number boxes, keeping numeric
' From/To range pairs in order, and editing the grid of output columns. Saving reads the stored
' names and checks the new one. It then rebuilds the condition combo, copies the screen into
' m_curJoken through SetSyosaiJoken, and writes it in a transaction through UpdateJokenDB. Grid
' edits then call ClearIniWidth, which clears a width entry whose key is built from m_curJoken's
' name. Most handlers collect an error text and show it in a single message box from their Finally
' block.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread

Partial Public Class OutputItemForm
    Inherits Form

#Region "<登録種類>"

    '''=========================================================================
    ''' <summary>登録種類</summary>
    '''=========================================================================
    Private Sub btnHozonNamae_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHozonNamae.Click

        ' Saves the current screen conditions under a new name the user types. Each failed check
        ' leaves through Exit Try, so the Finally block is the one place that restores the combo,
        ' re-enables the form and shows strErrMsg. A check that shows its own message box leaves
        ' strErrMsg empty, so nothing is shown twice.
        Dim strErrMsg As String = ""
        Dim intErrFl As Integer
        Dim lstJokenNm As List(Of String)
        Dim strNowJokenNm As String
        Dim intJokenNo As Integer
        ' strPrevNm stays Nothing until the combo is actually rebuilt. Finally uses this to decide
        ' whether anything needs undoing, so a failure before the rebuild leaves the combo
        ' untouched.
        Dim strPrevNm As String = Nothing
        Dim blnPrevUwagaki As Boolean = False
        Dim blnPrevSakujo As Boolean = False
        Dim blnSaved As Boolean = False

        Try
            '条件名一覧（登録済み）の取得
            lstJokenNm = New List(Of String)
            ' A negative return ends the save, and whatever text the call left in strErrMsg is
            ' shown in Finally.
            intErrFl = FK12_Joken.ReadJokenNm(lstJokenNm, strErrMsg)
            If intErrFl < 0 Then
                Exit Try
            End If
            ' The limit is checked against the stored names just read: with exactly 20 entries the
            ' save is refused before the name prompt appears.
            If lstJokenNm.Count = 20 Then
                MessageBox.Show("ユーザが登録できる条件は" & 20 & "個までです", "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If

            '登録する条件名の入力
            strNowJokenNm = InputBox("条件名を入力してください（２０文字まで）", "条件保存", cboJoken.SelectedItem.Text)
            ' InputBox returns an empty string when cancelled, and it offers the selected name as
            ' the default. The entry is trimmed and then cut to 20 characters, so a longer name is
            ' saved truncated rather than rejected; a 25-character entry keeps only its first 20.
            ' An empty or all-blank entry ends the save with no message.
            strNowJokenNm = Microsoft.VisualBasic.Left(Trim(strNowJokenNm), 20)
            If strNowJokenNm = "" Then
                Exit Try
            End If
            intErrFl = FK12_Joken.GetJokenNo(strNowJokenNm, intJokenNo, strErrMsg)
            If intErrFl < 0 Then
                Exit Try
            End If
            ' The save continues only when GetJokenNo returns 15. Any other non-negative value is
            ' reported as an already registered name; negative values have already exited above.
            If intErrFl <> 15 Then
                MessageBox.Show("同じ条件名が既に登録されています", "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If

            '既定の条件名と重複していないか
            For i As Integer = 0 To m_defaultJoken.Count - 1
                ' The trimmed and truncated name is compared, so a built-in name typed with
                ' surrounding spaces is still caught.
                If strNowJokenNm = m_defaultJoken(i) Then
                    MessageBox.Show("同じ条件名で登録はできません", "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            Next

            'エラーチェック
            intErrFl = ErrCheck(strErrMsg)
            ' ErrCheck validates the screen. It runs only after the name checks, so an invalid
            ' screen is reported only once an acceptable name has been chosen.
            If intErrFl < 0 Then
                Exit Try
            End If

            ' The form is disabled only from here on, after every dialog that needs user input has
            ' closed. UpdateJokenDB re-enables it in its own Finally, and this method's Finally
            ' does so again on every path.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '条件名に反映
            strPrevNm = cboJoken.SelectedItem.Text
            ' The previous name and both button states are captured before the combo is replaced,
            ' so Finally can put them back if the save does not complete.
            blnPrevUwagaki = btnHozonUwagaki.Enabled
            blnPrevSakujo = btnHozonSakujo.Enabled
            ' The combo is reduced to one item holding the new name, selected at index 0, and the
            ' overwrite and delete buttons are enabled for it.
            cboJoken.Items.Clear()
            cboJoken.AddList(strNowJokenNm, "")
            cboJoken.SelectedIndex = 0

            btnHozonUwagaki.Enabled = True
            btnHozonSakujo.Enabled = True

            '画面(現在の条件)をm_curJokenに設定
            intErrFl = SetSyosaiJoken(strErrMsg)
            If intErrFl < 0 Then
                Exit Try
            End If

            'DB書き込み
            intErrFl = UpdateJokenDB(strNowJokenNm, m_curJoken, strErrMsg)
            ' blnSaved is true only when UpdateJokenDB returns a non-negative value. A failure in
            ' SetSyosaiJoken or in the write leaves it False, so Finally restores the previous
            ' name and buttons.
            blnSaved = (intErrFl >= 0)

        Catch ex As Exception
            ' Frame 0 of a new stack trace is the current method, so the message adds the class
            ' and method name after the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name
        Finally
            ' Nothing is restored when the combo was never changed (strPrevNm is Nothing) or when
            ' the write succeeded.
            If strPrevNm IsNot Nothing AndAlso blnSaved = False Then
                cboJoken.Items.Clear()
                cboJoken.AddList(strPrevNm, "")
                cboJoken.SelectedIndex = 0
                btnHozonUwagaki.Enabled = blnPrevUwagaki
                btnHozonSakujo.Enabled = blnPrevSakujo
            End If

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '''=========================================================================
    ''' <summary>登録種類削除</summary>
    '''=========================================================================
    Private Sub btnHozonSakujo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHozonSakujo.Click

        ' Deletes the user condition shown in the combo after a Yes/No confirmation. Answering No
        ' leaves with no message and no change.
        Dim strErrMsg As String = ""

        Try
            If MessageBox.Show("選択中の帳票種類を削除してもよろしいですか", "生産明細表", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                Exit Try
            End If

            ' The form is disabled only after the question box has been answered.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            'DBから削除
            If FK12_Joken.DeleteJokenFromDB(cboJoken.SelectedItem.Text, strErrMsg) < 0 Then
                Exit Try
            End If

            ' After a successful delete, the screen switches to the first built-in condition,
            ' m_defaultJoken(0). When the delete fails, this switch is skipped and strErrMsg is
            ' shown instead.
            Call JokenSelectChanged(m_defaultJoken(0))

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '''=========================================================================
    '''<summary>DBに条件の書き込み</summary>
    '''<param name="PI_JokenNm">   (INP)条件名</param>
    '''<param name="PI_Joken">      (INP)書き込み対象</param>
    '''<returns>  0:正常　それ以外：異常</returns>
    '''=========================================================================
    Private Function UpdateJokenDB(ByVal PI_JokenNm As String, ByRef PI_Joken As CellDefinitions.Joken _
                                    , ByRef PO_ErrMsg As String) As Integer
        ' Writes one condition in a transaction on the shared connection FK01.gcnnMain. Returns 0
        ' after a commit and keeps -255 on every failure path; the caller only tests for a
        ' negative value. Error text is collected in the local strErrMsg and shown here.
        Dim strErrMsg As String = ""
        Dim intRtn As Integer = -255
        Dim blnBeginTran As Boolean

        Try
            ' BeginTrans signals failure with a non-zero result. blnBeginTran is set only after it
            ' succeeds, so Finally rolls back only a transaction that was opened.
            If FK01.gcnnMain.BeginTrans <> 0 Then
                strErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            blnBeginTran = True

            'DBに登録
            If CellDefinitions.SaveUserJoken(PI_JokenNm, PI_Joken, strErrMsg) < 0 Then
                Exit Try
            End If
            ' blnBeginTran is cleared right after Commit, so the rollback in Finally cannot run
            ' against a committed transaction.
            Call FK01.gcnnMain.Commit()
            blnBeginTran = False

            intRtn = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name

        Finally
            ' Rollback runs when intRtn is still -255 and a transaction is open. This covers both
            ' a failed SaveUserJoken and an exception thrown after BeginTrans.
            If intRtn <> 0 And blnBeginTran Then
                Call FK01.gcnnMain.RollBack()
                blnBeginTran = False
            End If

            ' This re-enables the form and resets the cursor that the caller set. The caller's
            ' Finally sets them again afterwards.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn
    End Function

#End Region

#Region "<伝票番号>"

    ''' <summary>
    ''' Handles both voucher-number boxes. Opening the drop-down is cancelled and replaced by the
    ''' same lookup as pressing F4, so the drop-down button and the keyboard share one code path.
    ''' </summary>
    Private Sub txtDenNo_DropDownOpen(ByVal sender As Object, ByVal e As DropDownOpeningEventArgs) _
                                                                Handles txtDenNoFr.DropDownOpening _
                                                                , txtDenNoTo.DropDownOpening
        e.Cancel = True
        txtDenNo_KeyDown(sender, New KeyEventArgs(Keys.F4))
    End Sub

    Private Sub txtDenNo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) _
                                                            Handles txtDenNoFr.KeyDown _
                                                            , txtDenNoTo.KeyDown
        ' Opens the voucher lookup for F4 or Space on either voucher-number box. The sender is
        ' used as a Ctl_GcColorText, so the handler serves the From and To boxes alike and writes
        ' into whichever box raised the event.
        Dim strErrMsg As String = ""
        Dim intSansyoCnt As Integer
        Dim objText As Ctl_GcColorText
        Dim lstSansyo As List(Of FK03Uri.gtypFK03Uri)

        Try
            objText = sender
            ' A read-only box ignores these keys entirely, including the lookup.
            If objText.ReadOnly Then
                Exit Try
            End If

            lstSansyo = New List(Of FK03Uri.gtypFK03Uri)

            '照会
            Select Case e.KeyCode
                Case Keys.F4, Keys.Space
                    ' Marking the key handled stops the box from processing it further, so Space
                    ' opens the lookup instead of typing a blank.
                    e.Handled = True

                    intSansyoCnt = FK03Uri.ShowSansyo(Me, lstSansyo _
                                        , FK03Uri.genmFK03InitialCond_KeijoFl.Any, False, False _
                                        , FK03Uri.genmFK03UriInitialCond_LogData.OutOfUse)

                    ' A number is copied back only when the lookup returns 0, taking DEN_NO from
                    ' the first record in lstSansyo. Any other return leaves the box text as it
                    ' was.
                    If intSansyoCnt = 0 Then
                        objText.Text = lstSansyo(0).DEN_NO
                    End If
            End Select


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '''=========================================================================
    '''<summary>伝票番号(Fr)入力後フォーカスを離れる時のイベント</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    '''=========================================================================
    Private Sub txtDenNoFr_Validated(sender As Object, e As EventArgs) _
                                                            Handles txtDenNoFr.Validated
        ' Empty boxes count as 0. When To is smaller than From, To is overwritten with From's
        ' text. For example, From 500 and To 100 gives To 500. From 500 with an empty To also
        ' gives To 500, because the empty To is read as 0.
        Dim intSiFr As Integer = 0
        Dim intSiTo As Integer = 0
        If txtDenNoFr.Text <> "" Then
            intSiFr = CInt(txtDenNoFr.Text)
        End If
        If txtDenNoTo.Text <> "" Then
            intSiTo = CInt(txtDenNoTo.Text)
        End If

        If intSiTo < intSiFr Then
            txtDenNoTo.Text = txtDenNoFr.Text
        End If

    End Sub

#End Region

#Region "<受注データ>"

    ''' <summary>
    ''' Same routing as the voucher boxes: opening the drop-down on either order-number box is
    ''' cancelled and turned into the F4 lookup below.
    ''' </summary>
    Private Sub txtJyuNo_DropDownOpen(ByVal sender As Object, ByVal e As DropDownOpeningEventArgs) _
                                                            Handles OrderNoFromBox.DropDownOpening _
                                                            , OrderNoToBox.DropDownOpening
        e.Cancel = True
        txtJyuNo_KeyDown(sender, New KeyEventArgs(Keys.F4))
    End Sub

    Private Sub txtJyuNo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) _
                                                            Handles OrderNoFromBox.KeyDown _
                                                            , OrderNoToBox.KeyDown
        ' Opens the order lookup for F4 or Space on either order-number box. The handling matches
        ' the voucher lookup: read-only boxes are skipped and the key is marked handled.
        Dim strErrMsg As String = ""
        Dim intSansyoCnt As Integer
        Dim objText As Ctl_GcColorText
        Dim lstSansyo As List(Of OrderLookup.OrderRecord)

        Try
            objText = sender
            If objText.ReadOnly Then
                Exit Try
            End If

            lstSansyo = New List(Of OrderLookup.OrderRecord)

            '照会
            Select Case e.KeyCode
                Case Keys.F4, Keys.Space
                    e.Handled = True

                    intSansyoCnt = OrderLookup.ShowSansyo(Me, lstSansyo _
                                        , OrderLookup.genmFK03InitialCond_SyukkaFl.Any, False, False _
                                        , OrderLookup.genmFK03JyuInitialCond_LogData.OutOfUse _
                                        , False)

                    ' As with the voucher lookup, the box text changes only when the lookup
                    ' returns 0, taking JYU_NO from the first record.
                    If intSansyoCnt = 0 Then
                        objText.Text = lstSansyo(0).JYU_NO
                    End If
            End Select


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '''=========================================================================
    '''<summary>受注番号(Fr)入力後フォーカスを離れる時のイベント</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    '''=========================================================================
    Private Sub txtJyuNoFr_Validated(sender As Object, e As EventArgs) _
                                                            Handles OrderNoFromBox.Validated

        ' From is trimmed first, so stray spaces do not affect the comparison below.
        OrderNoFromBox.Text = Trim(OrderNoFromBox.Text)

        ' Both texts are left-padded to 9 characters before the string comparison, so digit
        ' strings of different lengths compare by length. For example, To "99" and From "100"
        ' become "       99" and "      100"; the space sorts before "1", so To is lower and
        ' becomes "100". An empty To pads to nine spaces and is replaced whenever From is not
        ' empty.
        If OrderNoToBox.Text.PadLeft(9) < OrderNoFromBox.Text.PadLeft(9) Then
            OrderNoToBox.Text = OrderNoFromBox.Text
        End If
    End Sub

    '''=========================================================================
    '''<summary>受注番号(To)入力後フォーカスを離れる時のイベント</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    '''=========================================================================
    Private Sub txtJyuNoTo_Validated(sender As Object, e As EventArgs) _
                                                            Handles OrderNoToBox.Validated

        ' The To box is only trimmed here; the ordering check runs when the From box loses focus.
        OrderNoToBox.Text = Trim(OrderNoToBox.Text)

    End Sub

#End Region

#Region "<保険、塗料>"

    '''=========================================================================
    '''<summary>保険(Fr)入力後フォーカスを離れる時のイベント</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    '''=========================================================================
    Private Sub txtHd_InsuFr_Validated(sender As Object, e As EventArgs) _
                                                            Handles txtHd_InsuFr.Validated

        ' When From holds a number, To is set to From if To is empty or smaller; when From is
        ' empty, To is left alone. For example, From 300 and To 120 gives To 300, while From 300
        ' and To 450 stays unchanged.
        If txtHd_InsuFr.Value.HasValue Then
            '数値が入力されている

            If txtHd_InsuTo.Value.HasValue Then
                ' The Values are compared as numbers, but the Text is copied, so To shows exactly
                ' what From displays.
                If txtHd_InsuTo.Value < txtHd_InsuFr.Value Then
                    txtHd_InsuTo.Text = txtHd_InsuFr.Text
                End If
            Else
                txtHd_InsuTo.Text = txtHd_InsuFr.Text
            End If


        End If

    End Sub

    '''=========================================================================
    '''<summary>塗料(Fr)入力後フォーカスを離れる時のイベント</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    '''=========================================================================
    Private Sub txtHd_JurFr_Validated(sender As Object, e As EventArgs) _
                                                            Handles txtHd_JurFr.Validated

        ' This pair follows the same rule as the pair above: an empty or smaller To takes From's
        ' text, and an empty From changes nothing.
        If txtHd_JurFr.Value.HasValue Then
            '数値が入力されている

            If txtHd_JurTo.Value.HasValue Then
                If txtHd_JurTo.Value < txtHd_JurFr.Value Then
                    txtHd_JurTo.Text = txtHd_JurFr.Text
                End If
            Else
                txtHd_JurTo.Text = txtHd_JurFr.Text
            End If

        End If

    End Sub

    '''=========================================================================
    '''<summary>保険単価(Fr)入力後フォーカスを離れる時のイベント</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    '''=========================================================================
    Private Sub txtHd_InsuTankaFr_Validated(sender As Object, e As EventArgs) _
                                                            Handles txtHd_InsuTankaFr.Validated

        ' Same From/To rule for this unit-price pair; only this handler's own To box is written.
        If txtHd_InsuTankaFr.Value.HasValue Then
            '数値が入力されている

            If txtHd_InsuTankaTo.Value.HasValue Then
                If txtHd_InsuTankaTo.Value < txtHd_InsuTankaFr.Value Then
                    txtHd_InsuTankaTo.Text = txtHd_InsuTankaFr.Text
                End If
            Else
                txtHd_InsuTankaTo.Text = txtHd_InsuTankaFr.Text
            End If

        End If
    End Sub

    '''=========================================================================
    '''<summary>塗料単価(Fr)入力後フォーカスを離れる時のイベント</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    '''=========================================================================
    Private Sub txtHd_JurTankaFr_Validated(sender As Object, e As EventArgs) _
                                          Handles txtHd_JurTankaFr.Validated

        ' Same From/To rule again; an equal To is kept, because only a strictly smaller value is
        ' replaced.
        If txtHd_JurTankaFr.Value.HasValue Then
            '数値が入力されている

            If txtHd_JurTankaTo.Value.HasValue Then
                If txtHd_JurTankaTo.Value < txtHd_JurTankaFr.Value Then
                    txtHd_JurTankaTo.Text = txtHd_JurTankaFr.Text
                End If
            Else
                txtHd_JurTankaTo.Text = txtHd_JurTankaFr.Text
            End If

        End If
    End Sub

    '''=========================================================================
    '''<summary>金額(Fr)入力後フォーカスを離れる時のイベント</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    '''=========================================================================
    Private Sub txtHd_KinFr_Validated(sender As Object, e As EventArgs) _
                                                            Handles txtHd_KinFr.Validated

        ' Same rule for the amount pair of this group.
        If txtHd_KinFr.Value.HasValue Then
            '数値が入力されている

            If txtHd_KinTo.Value.HasValue Then
                If txtHd_KinTo.Value < txtHd_KinFr.Value Then
                    txtHd_KinTo.Text = txtHd_KinFr.Text
                End If
            Else
                txtHd_KinTo.Text = txtHd_KinFr.Text
            End If

        End If

    End Sub

#End Region

#Region "<保険、塗料、金額>"

    '''=========================================================================
    '''<summary>保険(Fr)入力後フォーカスを離れる時のイベント</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    '''=========================================================================
    Private Sub txtK_InsuFr_Validated(sender As Object, e As EventArgs) _
                                                            Handles txtK_InsuFr.Validated

        ' The K group repeats the rule for its own four pairs. Each handler reads only its own
        ' From box and writes only its matching To box.
        If txtK_InsuFr.Value.HasValue Then
            '数値が入力されている

            If txtK_InsuTo.Value.HasValue Then
                If txtK_InsuTo.Value < txtK_InsuFr.Value Then
                    txtK_InsuTo.Text = txtK_InsuFr.Text
                End If
            Else
                txtK_InsuTo.Text = txtK_InsuFr.Text
            End If


        End If
    End Sub

    '''=========================================================================
    '''<summary>塗料(Fr)入力後フォーカスを離れる時のイベント</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    '''=========================================================================
    Private Sub txtK_JurFr_Validated(sender As Object, e As EventArgs) _
                                                            Handles txtK_JurFr.Validated

        ' Same rule for the next K pair: To becomes From when To is empty or lower.
        If txtK_JurFr.Value.HasValue Then
            '数値が入力されている

            If txtK_JurTo.Value.HasValue Then
                If txtK_JurTo.Value < txtK_JurFr.Value Then
                    txtK_JurTo.Text = txtK_JurFr.Text
                End If
            Else
                txtK_JurTo.Text = txtK_JurFr.Text
            End If


        End If
    End Sub

    '''=========================================================================
    '''<summary>単価(Fr)入力後フォーカスを離れる時のイベント</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    '''=========================================================================
    Private Sub txtK_TankaFr_Validated(sender As Object, e As EventArgs) _
                                                            Handles txtK_TankaFr.Validated

        ' Same rule for the K unit-price pair.
        If txtK_TankaFr.Value.HasValue Then
            '数値が入力されている

            If txtK_TankaTo.Value.HasValue Then
                If txtK_TankaTo.Value < txtK_TankaFr.Value Then
                    txtK_TankaTo.Text = txtK_TankaFr.Text
                End If
            Else
                txtK_TankaTo.Text = txtK_TankaFr.Text
            End If

        End If
    End Sub

    '''=========================================================================
    '''<summary>金額(Fr)入力後フォーカスを離れる時のイベント</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    '''=========================================================================
    Private Sub txtK_KinFr_Validated(sender As Object, e As EventArgs) _
                                                            Handles txtK_KinFr.Validated

        ' Same rule for the K amount pair.
        If txtK_KinFr.Value.HasValue Then
            '数値が入力されている

            If txtK_KinTo.Value.HasValue Then
                If txtK_KinTo.Value < txtK_KinFr.Value Then
                    txtK_KinTo.Text = txtK_KinFr.Text
                End If
            Else
                txtK_KinTo.Text = txtK_KinFr.Text
            End If

        End If

    End Sub

    '''=========================================================================
    '''<summary>保険(Fr)入力後フォーカスを離れる時のイベント</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    '''=========================================================================
    Private Sub txtZ_InsuFr_Validated(sender As Object, e As EventArgs) _
                                                            Handles txtZ_InsuFr.Validated

        ' The Z group applies the identical rule to its four pairs.
        If txtZ_InsuFr.Value.HasValue Then
            '数値が入力されている

            If txtZ_InsuTo.Value.HasValue Then
                If txtZ_InsuTo.Value < txtZ_InsuFr.Value Then
                    txtZ_InsuTo.Text = txtZ_InsuFr.Text
                End If
            Else
                txtZ_InsuTo.Text = txtZ_InsuFr.Text
            End If

        End If

    End Sub

    '''=========================================================================
    '''<summary>塗料(Fr)入力後フォーカスを離れる時のイベント</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    '''=========================================================================
    Private Sub txtZ_JurFr_Validated(sender As Object, e As EventArgs) _
                                                            Handles txtZ_JurFr.Validated

        If txtZ_JurFr.Value.HasValue Then
            '数値が入力されている

            If txtZ_JurTo.Value.HasValue Then
                If txtZ_JurTo.Value < txtZ_JurFr.Value Then
                    txtZ_JurTo.Text = txtZ_JurFr.Text
                End If
            Else
                txtZ_JurTo.Text = txtZ_JurFr.Text
            End If

        End If
    End Sub

    '''=========================================================================
    '''<summary>単価(Fr)入力後フォーカスを離れる時のイベント</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    '''=========================================================================
    Private Sub txtZ_TankaFr_Validated(sender As Object, e As EventArgs) _
                                                            Handles txtZ_TankaFr.Validated

        If txtZ_TankaFr.Value.HasValue Then
            '数値が入力されている

            If txtZ_TankaTo.Value.HasValue Then
                If txtZ_TankaTo.Value < txtZ_TankaFr.Value Then
                    txtZ_TankaTo.Text = txtZ_TankaFr.Text
                End If
            Else
                txtZ_TankaTo.Text = txtZ_TankaFr.Text
            End If

        End If
    End Sub

    '''=========================================================================
    '''<summary>金額(Fr)入力後フォーカスを離れる時のイベント</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    '''=========================================================================
    Private Sub txtZ_KinFr_Validated(sender As Object, e As EventArgs) _
                                                            Handles txtZ_KinFr.Validated

        If txtZ_KinFr.Value.HasValue Then
            '数値が入力されている

            If txtZ_KinTo.Value.HasValue Then
                If txtZ_KinTo.Value < txtZ_KinFr.Value Then
                    txtZ_KinTo.Text = txtZ_KinFr.Text
                End If
            Else
                txtZ_KinTo.Text = txtZ_KinFr.Text
            End If

        End If

    End Sub

    '''=========================================================================
    '''<summary>保険(Fr)入力後フォーカスを離れる時のイベント</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    '''=========================================================================
    Private Sub txtN_InsuFr_Validated(sender As Object, e As EventArgs) _
                                                            Handles txtN_InsuFr.Validated

        ' The N group applies the identical rule to its four pairs.
        If txtN_InsuFr.Value.HasValue Then
            '数値が入力されている

            If txtN_InsuTo.Value.HasValue Then
                If txtN_InsuTo.Value < txtN_InsuFr.Value Then
                    txtN_InsuTo.Text = txtN_InsuFr.Text
                End If
            Else
                txtN_InsuTo.Text = txtN_InsuFr.Text
            End If

        End If
    End Sub

    '''=========================================================================
    '''<summary>塗料(Fr)入力後フォーカスを離れる時のイベント</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    '''=========================================================================
    Private Sub txtN_JurFr_Validated(sender As Object, e As EventArgs) _
                                                            Handles txtN_JurFr.Validated

        If txtN_JurFr.Value.HasValue Then
            '数値が入力されている

            If txtN_JurTo.Value.HasValue Then
                If txtN_JurTo.Value < txtN_JurFr.Value Then
                    txtN_JurTo.Text = txtN_JurFr.Text
                End If
            Else
                txtN_JurTo.Text = txtN_JurFr.Text
            End If

        End If
    End Sub

    '''=========================================================================
    '''<summary>単価(Fr)入力後フォーカスを離れる時のイベント</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    '''=========================================================================
    Private Sub txtN_TankaFr_Validated(sender As Object, e As EventArgs) _
                                                            Handles txtN_TankaFr.Validated

        If txtN_TankaFr.Value.HasValue Then
            '数値が入力されている

            If txtN_TankaTo.Value.HasValue Then
                If txtN_TankaTo.Value < txtN_TankaFr.Value Then
                    txtN_TankaTo.Text = txtN_TankaFr.Text
                End If
            Else
                txtN_TankaTo.Text = txtN_TankaFr.Text
            End If

        End If
    End Sub

    '''=========================================================================
    '''<summary>金額(Fr)入力後フォーカスを離れる時のイベント</summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    '''=========================================================================
    Private Sub txtN_KinFr_Validated(sender As Object, e As EventArgs) _
                                                            Handles txtN_KinFr.Validated

        If txtN_KinFr.Value.HasValue Then
            '数値が入力されている

            If txtN_KinTo.Value.HasValue Then
                If txtN_KinTo.Value < txtN_KinFr.Value Then
                    txtN_KinTo.Text = txtN_KinFr.Text
                End If
            Else
                txtN_KinTo.Text = txtN_KinFr.Text
            End If

        End If

    End Sub

#End Region

#Region "<出力項目>"

    Private Sub btnSelectOutput_Click(ByVal sender As Object, ByVal e As EventArgs) _
                                                                    Handles btnSelectOutput.Click

        ' Opens the item picker for the active cell of the output grid. The Using block disposes
        ' the dialog whether or not OK is pressed.
        Dim frm As FRM_LZ61_003
        Dim shtSpd As SheetView

        frm = New FRM_LZ61_003

        Using frm
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            shtSpd = Me.spdOutputItem.ActiveSheet
            ' The picked item's ID goes into the cell's Tag and its display name into the cell's
            ' text. An empty ID also clears the text, which matches the empty Text and Tag that
            ' btnAddColumn_Click gives new columns.
            shtSpd.ActiveCell.Tag = frm.m_koumokuID
            If frm.m_koumokuID <> "" Then
                shtSpd.ActiveCell.Text = frm.m_koumokuNm
            Else
                shtSpd.ActiveCell.Text = ""
            End If
            ' The active column is resized to its preferred width for the new text, and then
            ' ClearIniWidth runs, as it does after every column edit.
            shtSpd.Columns(shtSpd.ActiveColumnIndex).Width = shtSpd.Columns(shtSpd.ActiveColumnIndex).GetPreferredWidth()

            Call ClearIniWidth()
        End If
        End Using

    End Sub

    Private Sub btnMoveLeft_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnMoveLeft.Click

        Dim strErrMsg As String = ""

        Try
            Dim shtSpd As SheetView
            Dim intNowColIdx As Integer

            ' Swaps the active column with its left neighbour and moves the active cell with it,
            ' so repeated clicks keep carrying the same column. Column 0 has no left neighbour and
            ' stays where it is.
            shtSpd = Me.spdOutputItem.ActiveSheet
            intNowColIdx = shtSpd.ActiveColumnIndex
            If intNowColIdx = 0 Then
                Exit Try
            End If
            shtSpd.MoveColumn(intNowColIdx, intNowColIdx - 1, True)
            shtSpd.SetActiveCell(shtSpd.ActiveRowIndex, intNowColIdx - 1)

            Call ClearIniWidth()
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub btnMoveRight_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnMoveRight.Click

        Dim strErrMsg As String = ""

        Try
            Dim shtSpd As SheetView
            Dim intNowColIdx As Integer

            ' Mirror of the left move. The last column, at index ColumnCount - 1, stays in place.
            shtSpd = Me.spdOutputItem.ActiveSheet
            intNowColIdx = shtSpd.ActiveColumnIndex
            If intNowColIdx = shtSpd.ColumnCount - 1 Then
                Exit Try
            End If
            shtSpd.MoveColumn(intNowColIdx, intNowColIdx + 1, True)
            shtSpd.SetActiveCell(shtSpd.ActiveRowIndex, intNowColIdx + 1)

            Call ClearIniWidth()
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub btnAddColumn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddColumn.Click

        Dim strErrMsg As String = ""

        Try
            Dim shtSpd As SheetView
            Dim intWorkColIdx As Integer

            shtSpd = Me.spdOutputItem.ActiveSheet
            ' The new column goes directly to the right of the active column. For example, with
            ' column 2 active, the new column is inserted at index 3 and the old column 3 and
            ' later shift one place right.
            intWorkColIdx = shtSpd.ActiveColumnIndex + 1

            ' A column is inserted only when a column is active. With no active column (index
            ' below 0) nothing is added, but the stored widths are still cleared.
            If shtSpd.ActiveColumnIndex >= 0 And shtSpd.ActiveColumnIndex <= shtSpd.ColumnCount - 1 Then
                shtSpd.AddColumns(intWorkColIdx, 1)
                ' Every row of the new column gets an empty Text and Tag explicitly, the same
                ' empty ID and name that btnSelectOutput_Click uses for an unassigned column.
                For intRow As Integer = 0 To shtSpd.RowCount - 1
                    shtSpd.Cells(intRow, intWorkColIdx).Text = ""
                    shtSpd.Cells(intRow, intWorkColIdx).Tag = ""
                Next
                ' The delete button is enabled only when more than two columns exist; going from 2
                ' to 3 columns enables it.
                If shtSpd.ColumnCount <= 2 Then
                    btnDelColumn.Enabled = False
                Else
                    btnDelColumn.Enabled = True
                End If
            End If

            Call ClearIniWidth()
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub btnDelColumn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelColumn.Click

        Dim strErrMsg As String = ""

        Try
            ' Removal needs a Yes answer. Answering No does nothing, not even clearing the stored
            ' widths.
            If MessageBox.Show("選択中の列を削除してもよろしいですか", "生産明細表", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                Dim shtSpd As SheetView

                shtSpd = Me.spdOutputItem.ActiveSheet
                If shtSpd.ActiveColumnIndex >= 0 Then
                    shtSpd.RemoveColumns(shtSpd.ActiveColumnIndex, 1)
                End If
                ' Same two-column threshold as when adding. Deleting from 3 columns down to 2
                ' disables the button, so another column must be added before the next delete.
                If shtSpd.ColumnCount <= 2 Then
                    btnDelColumn.Enabled = False
                Else
                    btnDelColumn.Enabled = True
                End If

                Call ClearIniWidth()
            End If
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub spdOutputItem_CellDoubleClick(ByVal sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdOutputItem.CellDoubleClick

        ' Double-clicks on column or row headers are ignored; only data cells open the picker.
        If e.ColumnHeader = False And e.RowHeader = False Then
            btnSelectOutput_Click(Nothing, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' The context menu entries reuse the button handlers with Nothing arguments; those handlers
    ''' never read sender or e.
    ''' </summary>
    Private Sub menuItemChange_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuItemChange.Click
        btnSelectOutput_Click(Nothing, Nothing)
    End Sub

    Private Sub menuItemToLeft_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuItemToLeft.Click
        btnMoveLeft_Click(Nothing, Nothing)
    End Sub

    Private Sub menuItemToRight_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuItemToRight.Click
        btnMoveRight_Click(Nothing, Nothing)
    End Sub

    Private Sub ClearIniWidth()

        ' Clears the saved print column widths for the current condition. The key is built from
        ' m_curJoken.JokenNm at call time, so each condition name has its own entry. Every column
        ' edit in this region calls this after changing the grid.
        Dim strErrMsg As String = ""

        Try
            '印刷列幅情報クリア
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, "生産明細表_" & m_curJoken.JokenNm & "_幅", Nothing, "")
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub btnShowDesignXls_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShowDesignXls.Click

        Dim strErrMsg As String = ""

        Try
            ' The template opens only when the design sheet name box holds non-blank text. The
            ' path opened is FK01.gstrXlsDirNm joined with m_ExcelTemplateNm, not the text in the
            ' box. Process.Start passes the file to the shell, which opens it with its associated
            ' application; any exception ends in the message box below.
            If Trim(Me.txtDesignSheetNm.Text) <> "" Then
                Call Process.Start(FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm)
            End If
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

End Class
