''' <summary>
''' Lets the user edit the production label print conditions held in MDL_DL62_Main.m_Joken. The
''' constructor copies those conditions into the controls through InitControl. OK runs ErrCheck,
''' writes the controls back through SetJoken, calls ProductionLabelModule.WriteUnyo_Kyoyu and
''' closes with DialogResult.OK. Cancel closes without touching m_Joken. The Validated handlers on
''' each "from" box fill in or raise the matching "to" box. DispJoken1 collapses or expands the
''' first group box and moves the second group box, the button panel and the form height by the same
''' amount, using the height stored in m_Height_Joken1 at construction.
''' </summary>
Public Class ProductionLabelDetailForm

    '----------------------------------------------------------------------'
    '   クラス内変数宣言                                                   '
    '----------------------------------------------------------------------'
    Private m_Height_Joken1 As Integer          '基本設定グループボックス高さ
    ''' <summary>
    ''' Starts False, so the constructor's DispJoken1(False) call opens the form with the first
    ''' group box collapsed; DispJoken1 updates this flag on every toggle so the next click reverses
    ''' the last move.
    ''' </summary>
    Private m_IsDispJoken1 As Boolean = False   '基本設定グループボックス表示フラグ

    Private m_chkInsatuOn As Ctl_ColorCheck
    Private m_cboPrinter As Ctl_GcColorCombo    'プリンター

    '----------------------------------------------------------------------'
    '   フォームロード処理                                                 '
    '----------------------------------------------------------------------'
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strMsg As String = ""

        ' Errors here end in the Finally block: a message from the combo setup, from InitControl
        ' or from a caught exception is shown, and DialogResult is set to Abort.
        Try
            'ショートカットキー
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)
            '------------------------------------------------'
            'コンボボックスの設定
            '------------------------------------------------'
            '事業所コンボのセット
            FK04.FK04_SetCombo_Jigyou(True, strMsg, cboJigyou)

            ' Exit Sub inside Try still runs Finally, so a failing InitControl shows its message
            ' and aborts the dialog, and the collapse below is skipped.
            If InitControl(strMsg) < 0 Then
                Exit Sub
            End If

            ' The full designer height must be captured before DispJoken1 runs, because the
            ' collapse computes its shift from it; captured afterwards it would already be 20.
            m_Height_Joken1 = Me.grpJoken1.Height
            DispJoken1(m_IsDispJoken1)

            'フォーカス設定
            Me.ActiveControl = txtDenNoFr
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the method now running, so the message ends with this
            ' class name and the method name; the other methods build their error text the same
            ' way.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "生産ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort tells the caller that setup failed, even though the form object was still
                ' created.
                Me.DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub

    '----------------------------------------------------------------------'
    '   キーイベント処理                                                   '
    '----------------------------------------------------------------------'
    Private Sub ProductionLabelDetailForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' When CtlDef reports the active control as dropped down, F5 and Escape are not handled
        ' here and reach that control instead.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = False Then
            ' A disabled form ignores the shortcut keys.
            If Me.Enabled = True Then
                Select Case e.KeyCode
                    Case Keys.F5    'OK
                        e.Handled = True
                        ' The click handlers are called directly with Nothing arguments; neither
                        ' handler reads sender or e.
                        btnOk_Click(Nothing, Nothing)
                    Case Keys.Escape    'キャンセル
                        e.Handled = True
                        btnCancel_Click(Nothing, Nothing)
                End Select

            End If
        End If
    End Sub

    '----------------------------------------------------------------------'
    '   OK処理                                                             '
    '----------------------------------------------------------------------'
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim strMsg As String = ""

        ' txtJyuNoFr_Validated runs first so the order-number "to" box is filled in or raised
        ' before ErrCheck compares it. This matters if F5 is pressed while focus is still in
        ' txtJyuNoFr and its Validated event has not fired. The other range pairs depend on their
        ' own Validated events.
        Try
            '受注No範囲入力チェック
            txtJyuNoFr_Validated(Nothing, Nothing)

            'エラーチェック
            If ErrCheck(strMsg) < 0 Then Exit Sub

            'パラメータセット
            If SetJoken(strMsg) < 0 Then Exit Sub

            '共有設定書き込み
            ProductionLabelModule.WriteUnyo_Kyoyu()

            ' Reached only when ErrCheck and SetJoken both return 0. ErrCheck shows its own
            ' message box for a reversed range and leaves strMsg empty, so Finally shows nothing
            ' more in that case.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "生産ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '----------------------------------------------------------------------'
    '   キャンセルボタン処理                                               '
    '----------------------------------------------------------------------'
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' DialogResult is not set and SetJoken is not called, so m_Joken keeps its previous
        ' values.
        Me.Close()
    End Sub

    '----------------------------------------------------------------------'
    '   [関 数 名]  エラーチェック
    '----------------------------------------------------------------------'
    Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer

        ' -255 stays the result for a reversed range and for a caught exception; only the full
        ' pass sets 0. The caller tells the two apart by whether PO_ErrMsg is empty.
        Dim RtnInt As Integer = -255

        Try
            PO_ErrMsg = ""

            '改行等空白を抹消
            txtKanseihinNm.Text = Trim(txtKanseihinNm.Text)
            ' The trimmed text is written back into the boxes, so SetJoken later copies these
            ' three search strings without surrounding spaces.
            txtHinNm.Text = Trim(txtHinNm.Text)
            txtBikou.Text = Trim(txtBikou.Text)

            '伝票Noチェック
            If Trim(txtDenNoFr.Text) <> "" And
                Trim(txtDenNoTo.Text) <> "" Then
                ' A pair is compared only when both boxes are filled, and CInt compares the values
                ' as numbers: "9" to "10" passes, while 150 to 120 fails. Non-numeric text makes
                ' CInt throw, and the exception message comes back in PO_ErrMsg.
                If CInt(txtDenNoFr.Text) > CInt(txtDenNoTo.Text) Then
                    Me.ActiveControl = txtDenNoTo
                    MessageBox.Show("伝票Noの範囲指定が不正です", "生産ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' On failure focus moves to the offending box and the method returns at once,
                    ' so later pairs are not checked.
                    Return RtnInt
                End If
            End If


            '受注Noチェック
            If Trim(txtJyuNoFr.Text) <> "" And
                Trim(txtJyuNoTo.Text) <> "" Then
                If CInt(txtJyuNoFr.Text) > CInt(txtJyuNoTo.Text) Then
                    Me.ActiveControl = txtJyuNoTo
                    MessageBox.Show("受注Noの範囲指定が不正です", "生産ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return RtnInt
                End If
            End If
            '完成予定日
            If Trim(txtYoteiYmdFr.Text) <> "" And
                Trim(txtYoteiYmdTo.Text) <> "" Then
                If CInt(txtYoteiYmdFr.Text) > CInt(txtYoteiYmdTo.Text) Then
                    Me.ActiveControl = txtYoteiYmdTo
                    MessageBox.Show("完成予定日の範囲指定が不正です", "生産ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return RtnInt
                End If
            End If
            '開始日
            If Trim(txtStartYmdFr.Text) <> "" And
                Trim(txtStartYmdTo.Text) <> "" Then
                If CInt(txtStartYmdFr.Text) > CInt(txtStartYmdTo.Text) Then
                    Me.ActiveControl = txtStartYmdFr
                    MessageBox.Show("開始日の範囲指定が不正です", "生産ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return RtnInt
                End If
            End If
            '完成日
            If Trim(txtFinishYmdFr.Text) <> "" And
                Trim(txtFinishYmdTo.Text) <> "" Then
                If CInt(txtFinishYmdFr.Text) > CInt(txtFinishYmdTo.Text) Then
                    Me.ActiveControl = txtFinishYmdTo
                    MessageBox.Show("完成日の範囲指定が不正です", "生産ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return RtnInt
                End If
            End If

            ' Reached only when no filled pair is reversed.
            RtnInt = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        End Try

        Return RtnInt

    End Function

    '----------------------------------------------------------------------'
    '   [関 数 名]  入力情報の初期化　関数
    '----------------------------------------------------------------------'
    Private Function InitControl(ByRef PO_ErrMsg As String) As Integer

        ' Same return convention as ErrCheck: 0 on success, -255 with PO_ErrMsg set when an
        ' exception occurs.
        Dim RtnInt As Integer = -255

        Try

            ' Reads the shared m_Joken record, so the form shows whatever was last stored,
            ' including values saved by an earlier OK through SetJoken.
            With MDL_DL62_Main.m_Joken
                '小数点以下が全て0の場合の印字方法
                Select Case .SurInjiDecZero
                    Case ProductionLabelModule.enmInjiDecimalZero.Zero
                        radSurDecInjiZero.Checked = True
                    Case ProductionLabelModule.enmInjiDecimalZero.Space
                        radSurDecInjiSpace.Checked = True
                    ' Case Else covers Nasi and any value outside the enumeration, so exactly one
                    ' of the three radio buttons ends up checked.
                    Case Else
                        radSurDecInjiNasi.Checked = True
                End Select
                Select Case .JurInjiDecZero
                    Case ProductionLabelModule.enmInjiDecimalZero.Zero
                        radJurDecInjiZero.Checked = True
                    Case ProductionLabelModule.enmInjiDecimalZero.Space
                        radJurDecInjiSpace.Checked = True
                    Case Else
                        radJurDecInjiNasi.Checked = True
                End Select
                Select Case .SunpouInjiDecZero
                    Case ProductionLabelModule.enmInjiDecimalZero.Zero
                        radSunpouDecInjiZero.Checked = True
                    Case ProductionLabelModule.enmInjiDecimalZero.Space
                        radSunpouDecInjiSpace.Checked = True
                    Case Else
                        radSunpouDecInjiNasi.Checked = True
                End Select

                '伝票No
                txtDenNoFr.Text = .DenNoFr
                txtDenNoTo.Text = .DenNoTo
                '受注No
                txtJyuNoFr.Text = .JyuNoFr
                txtJyuNoTo.Text = .JyuNoTo
                '完成予定日
                txtYoteiYmdFr.Text = .YoteiYmdFr
                txtYoteiYmdTo.Text = .YoteiYmdTo
                '開始日
                txtStartYmdFr.Text = .StartYmdFr
                txtStartYmdTo.Text = .StartYmdTo
                '完成日
                txtFinishYmdFr.Text = .FinishYmdFr
                txtFinishYmdTo.Text = .FinishYmdTo
                '事業所コンボ
                FK04.FK04_GetComboSelectIndex(cboJigyou, .JigyouCd, True, -1, 0)
                '部課
                txtBukaCd.Text = .BukaCd
                txtBukaCd.CdCheck()
                '担当者
                txtTantoCd.Text = .TanCd
                txtTantoCd.CdCheck()
                '完成品名
                txtKanseihinNm.Text = .KanseihinNm_Like
                '商品名
                txtHinNm.Text = .HinNm_Like
                '備考
                txtBikou.Text = .Bikou_Like
                'マーク
                Select Case .Mark
                    Case ProductionLabelModule.enmMark.MarkOn
                        radMarkOn.Checked = True
                    Case ProductionLabelModule.enmMark.MarkOff
                        radoMarkOff.Checked = True
                    Case Else
                        ' Any Mark value other than MarkOn or MarkOff selects the "all" button,
                        ' matching SetJoken, which writes All back when neither of the other two
                        ' is checked.
                        radMarkAll.Checked = True
                End Select
                '入力者
                txtInpman.Text = .Inpman
                txtInpman.CdCheck()
            End With

            ' Reached only if every assignment above succeeded.
            RtnInt = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        End Try

        Return RtnInt

    End Function


    '----------------------------------------------------------------------'
    '   [関 数 名]  パラメータセット処理
    '----------------------------------------------------------------------'
    Private Function SetJoken(ByRef PO_ErrMsg As String) As Integer

        Dim RtnInt As Integer = -255

        Try

            ' Mirror of InitControl: each control is written back to the m_Joken field it was
            ' loaded from, so reopening the form shows the same choices. The office code comes
            ' from the Tag of the selected combo item; with no item selected, that access throws
            ' and the exception message is returned.
            With MDL_DL62_Main.m_Joken
                '小数点以下が全て0の場合の印字方法
                Select Case True
                    ' Select Case True takes the first branch whose condition is True, so the
                    ' order decides the result when several buttons report Checked; none checked
                    ' gives Nasi.
                    Case radSurDecInjiZero.Checked
                        .SurInjiDecZero = ProductionLabelModule.enmInjiDecimalZero.Zero
                    Case radSurDecInjiSpace.Checked
                        .SurInjiDecZero = ProductionLabelModule.enmInjiDecimalZero.Space
                    Case Else
                        .SurInjiDecZero = ProductionLabelModule.enmInjiDecimalZero.Nasi
                End Select
                Select Case True
                    Case radJurDecInjiZero.Checked
                        .JurInjiDecZero = ProductionLabelModule.enmInjiDecimalZero.Zero
                    Case radJurDecInjiSpace.Checked
                        .JurInjiDecZero = ProductionLabelModule.enmInjiDecimalZero.Space
                    Case Else
                        .JurInjiDecZero = ProductionLabelModule.enmInjiDecimalZero.Nasi
                End Select
                Select Case True
                    Case radSunpouDecInjiZero.Checked
                        .SunpouInjiDecZero = ProductionLabelModule.enmInjiDecimalZero.Zero
                    Case radSunpouDecInjiSpace.Checked
                        .SunpouInjiDecZero = ProductionLabelModule.enmInjiDecimalZero.Space
                    Case Else
                        .SunpouInjiDecZero = ProductionLabelModule.enmInjiDecimalZero.Nasi
                End Select

                '伝票No
                .DenNoFr = txtDenNoFr.Text
                ' Range boxes are stored exactly as typed, while the office, department and staff
                ' codes below are trimmed.
                .DenNoTo = txtDenNoTo.Text
                '受注No
                .JyuNoFr = txtJyuNoFr.Text
                .JyuNoTo = txtJyuNoTo.Text
                '完成予定日
                .YoteiYmdFr = txtYoteiYmdFr.Text
                .YoteiYmdTo = txtYoteiYmdTo.Text
                '開始日
                .StartYmdFr = txtStartYmdFr.Text
                .StartYmdTo = txtStartYmdTo.Text
                '完成日
                .FinishYmdFr = txtFinishYmdFr.Text
                .FinishYmdTo = txtFinishYmdTo.Text
                '事業所コンボ
                .JigyouCd = CStr(cboJigyou.SelectedItem.Tag).Trim()
                '部課
                .BukaCd = txtBukaCd.Text.Trim()
                '担当者
                .TanCd = txtTantoCd.Text.Trim()
                '完成品名
                .KanseihinNm_Like = txtKanseihinNm.Text
                '商品名
                .HinNm_Like = txtHinNm.Text
                '備考
                .Bikou_Like = txtBikou.Text
                'マーク
                Select Case True
                    Case radMarkOn.Checked
                        .Mark = ProductionLabelModule.enmMark.MarkOn
                    Case radoMarkOff.Checked
                        .Mark = ProductionLabelModule.enmMark.MarkOff
                    Case Else
                        ' Neither MarkOn nor MarkOff checked is stored as All.
                        .Mark = ProductionLabelModule.enmMark.All
                End Select
                '入力者
                .Inpman = txtInpman.Text
            End With

            ' Reached only if every field was written without an exception.
            RtnInt = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        End Try

        Return RtnInt

    End Function

    ''' <summary>
    ''' When both boxes hold values and "to" is below "from", "to" is raised to "from": from 120 and
    ''' to 100 leaves both at 120. A filled "from" with an empty "to" copies "from" into "to". An
    ''' empty "from" leaves "to" unchanged.
    ''' </summary>
    Private Sub txtDenNoFr_Validated(sender As Object, e As EventArgs) Handles txtDenNoFr.Validated
        If Trim(txtDenNoFr.Text) <> "" And
            Trim(txtDenNoTo.Text) <> "" Then
            If CInt(txtDenNoTo.Text) < CInt(txtDenNoFr.Text) Then
                '開始伝票＞終了伝票ならば、終了伝票に開始伝票Noをコピー
                txtDenNoTo.Text = txtDenNoFr.Text
            End If
        ElseIf Trim(txtDenNoFr.Text) <> "" And
            Trim(txtDenNoTo.Text) = "" Then
            '終了伝票が未入力ならば、終了伝票に開始伝票Noをコピー
            txtDenNoTo.Text = txtDenNoFr.Text
        End If
    End Sub

    ''' <summary>
    ''' Same fill-in rule for order numbers; btnOk_Click also calls this handler directly before
    ''' validation.
    ''' </summary>
    Private Sub txtJyuNoFr_Validated(sender As Object, e As EventArgs) Handles txtJyuNoFr.Validated
        If Trim(txtJyuNoFr.Text) <> "" And
            Trim(txtJyuNoTo.Text) <> "" Then
            If CInt(txtJyuNoTo.Text) < CInt(txtJyuNoFr.Text) Then
                '開始伝票＞終了伝票ならば、終了伝票に開始伝票Noをコピー
                txtJyuNoTo.Text = txtJyuNoFr.Text
            End If
        ElseIf Trim(txtJyuNoFr.Text) <> "" And
            Trim(txtJyuNoTo.Text) = "" Then
            '終了伝票が未入力ならば、終了伝票に開始伝票Noをコピー
            txtJyuNoTo.Text = txtJyuNoFr.Text
        End If
    End Sub
    ''' <summary>
    ''' Same fill-in rule for the planned completion date range, compared as integers through CInt.
    ''' </summary>
    Private Sub txtYoteiYmdFr_Validated(sender As Object, e As EventArgs) Handles txtYoteiYmdFr.Validated
        If Trim(txtYoteiYmdFr.Text) <> "" And
            Trim(txtYoteiYmdTo.Text) <> "" Then
            If CInt(txtYoteiYmdTo.Text) < CInt(txtYoteiYmdFr.Text) Then
                '開始＞終了ならば、開始をコピー
                txtYoteiYmdTo.Text = txtYoteiYmdFr.Text
            End If
        ElseIf Trim(txtYoteiYmdFr.Text) <> "" And
            Trim(txtYoteiYmdTo.Text) = "" Then
            '終了が未入力ならば、開始をコピー
            txtYoteiYmdTo.Text = txtYoteiYmdFr.Text
        End If
    End Sub
    ''' <summary>
    ''' Same fill-in rule for the start date range.
    ''' </summary>
    Private Sub txtStartYmdFr_Validated(sender As Object, e As EventArgs) Handles txtStartYmdFr.Validated
        If Trim(txtStartYmdFr.Text) <> "" And
            Trim(txtStartYmdTo.Text) <> "" Then
            If CInt(txtStartYmdTo.Text) < CInt(txtStartYmdFr.Text) Then
                '開始＞終了ならば、開始をコピー
                txtStartYmdTo.Text = txtStartYmdFr.Text
            End If
        ElseIf Trim(txtStartYmdFr.Text) <> "" And
            Trim(txtStartYmdTo.Text) = "" Then
            '終了が未入力ならば、開始をコピー
            txtStartYmdTo.Text = txtStartYmdFr.Text
        End If
    End Sub
    ''' <summary>
    ''' Same fill-in rule for the completion date range.
    ''' </summary>
    Private Sub txtFinishYmdFr_Validated(sender As Object, e As EventArgs) Handles txtFinishYmdFr.Validated
        If Trim(txtFinishYmdFr.Text) <> "" And
            Trim(txtFinishYmdTo.Text) <> "" Then
            If CInt(txtFinishYmdTo.Text) < CInt(txtFinishYmdFr.Text) Then
                '開始＞終了ならば、開始をコピー
                txtFinishYmdTo.Text = txtFinishYmdFr.Text
            End If
        ElseIf Trim(txtFinishYmdFr.Text) <> "" And
            Trim(txtFinishYmdTo.Text) = "" Then
            '終了が未入力ならば、開始をコピー
            txtFinishYmdTo.Text = txtFinishYmdFr.Text
        End If
    End Sub

    ''' <summary>
    ''' Passes the opposite of the current state, so each click reverses the previous move.
    ''' </summary>
    Private Sub ToggleJoken1Button_Click(sender As Object, e As EventArgs) Handles ToggleJoken1Button.Click
        DispJoken1(Not m_IsDispJoken1)
    End Sub
    ''' <summary>
    ''' Not idempotent: each call moves the form and controls by intChg regardless of their current
    ''' position, so callers must pass the opposite of the current state. The constructor's
    ''' DispJoken1(False) works because the form starts at its full designer height.
    ''' </summary>
    Private Sub DispJoken1(ByVal PI_IsDisp As Boolean)
        ' Shift amount is the full height minus the 20 pixels kept when collapsed: a stored height
        ' of 200 gives 180, so the form grows or shrinks by 180 and grpJoken2 and Panel1 move down
        ' or up by the same 180.
        Dim intChg As Integer = m_Height_Joken1 - 20

        If PI_IsDisp = True Then
            '表示

            'グループボックス共有設定の表示
            grpJoken1.Height = m_Height_Joken1

            ' The button caption names the action the next click will perform.
            ToggleJoken1Button.Text = "非表示"

            'フォームの高さ設定
            Me.Height = Me.Height + intChg
            'グループボックス都度設定の表示
            grpJoken2.Location = New Point(grpJoken2.Location.X, grpJoken2.Location.Y + intChg)
            'パネルボタンの表示
            Panel1.Location = New Point(Panel1.Location.X, Panel1.Location.Y + intChg)

            ' Set only after the layout change so the flag matches what is on screen.
            m_IsDispJoken1 = True
        Else
            '非表示

            'グループボックス共有設定を隠す
            grpJoken1.Height = 20

            ToggleJoken1Button.Text = "表示"

            ' Shrinking the form by intChg while moving grpJoken2 and Panel1 up by intChg keeps
            ' the gaps below the collapsed box unchanged.
            Me.Height = Me.Height - intChg
            'グループボックス都度設定を隠す
            grpJoken2.Location = New Point(grpJoken2.Location.X, grpJoken2.Location.Y - intChg)
            'パネルボタンを隠す
            Panel1.Location = New Point(Panel1.Location.X, Panel1.Location.Y - intChg)

            ' The next toggle reads this flag and expands again by the same intChg.
            m_IsDispJoken1 = False
        End If


    End Sub
End Class
