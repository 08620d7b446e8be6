' Lets the user edit the slip search conditions and the decimal print settings held in m_Joken,
' then writes them back and saves the shared settings. The constructor copies m_Joken into the
' controls through InitControl, records the designer height of grpJoken1 and starts with that
' group collapsed through DispJoken1. The OK path (button or F5) runs these steps in order:
' normalise the slip number range, ErrCheck, write the operation log, SetJoken, WriteUnyo_Kyoyu,
' then close with DialogResult.OK. Helpers return 0 on success and -255 on failure, and put any
' exception text in a ByRef message that the caller shows in its Finally block.
Option Explicit On

Public Class FRM_DL31_002
  ''' <summary>
  ''' Full designer height of grpJoken1, captured once in the constructor, which DispJoken1 uses to
  ''' expand the group and to work out how far the controls below it shift.
  ''' </summary>
  Private m_Height_Joken1 As Integer  'Jyoken1の高さ

  '表示状態
  Private m_IsDispJoken1 As Boolean = False

  '印刷ON/OFF選択値
  Private m_chkInsatuOn As Ctl_ColorCheck

  '選択プリンター
  Private m_cboPrinter As Ctl_GcColorCombo

  '************************************************************* 
  '       機能：起動時に行う各種初期化処理                     * 
  '***************************************************************
  Public Sub New()
    '
    ' この呼び出しは、Windows フォーム デザイナで必要です。
    InitializeComponent()

    '
    ' InitializeComponent() 呼び出しの後で初期化を追加します。
    Dim strMsg As String = ""

    ' A Return inside this Try still runs the Finally block, so a failed InitControl with a
    ' message both shows it and aborts the form.
    Try
      ' デフォルトボタン
      CtlDef.SetShortcuts(Me, Me.GcShortcut1, Nothing, True)

      ' InitControl must run before the layout code below, because it fills the controls from
      ' m_Joken and a failure here skips the rest of the setup.
      If Me.InitControl(strMsg) < 0 Then Return


      '次の設定は絶対必要
      '================================================================================

      m_Height_Joken1 = Me.grpJoken1.Height

      ' m_Height_Joken1 must be read first, because DispJoken1 derives its shift from it. With
      ' m_IsDispJoken1 False, a designer height of 120 gives a shift of 100: the group shrinks to
      ' 20 and the form, grpJoken2, grpJoken3 and Panel1 all move up by 100.
      Me.DispJoken1(m_IsDispJoken1)

      ' Starting focus goes to the first slip number box, so the user can type the range at once.
      Me.ActiveControl = Me.txtDenNoFr

      '================================================================================


    Catch ex As Exception
      ' Frame 0 of a new StackTrace is the method that builds it, so the message names this class
      ' and method.
      Dim st As StackFrame = New StackTrace().GetFrame(0)
      strMsg = ex.Message & vbCrLf & vbCrLf &
          st.GetMethod().ReflectedType.ToString & vbCrLf &
          st.GetMethod().Name
    Finally
      ' An empty message means no error to report. Otherwise the form shows the text and marks
      ' itself Abort so it closes without doing anything.
      If strMsg = "" Then
      Else
        MessageBox.Show(strMsg, "入荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ' Set from the constructor, so the caller gets Abort instead of OK when the initial load
        ' fails.
        Me.DialogResult = Windows.Forms.DialogResult.Abort  '処理を行わずに画面を閉じる
      End If
    End Try

  End Sub

  '************************************************************* 
  '       機能：特殊なキーを押した際の動作を設定する        * 
  '               ・エスケープキーでフォームを閉じる          * 
  '                                                            * 
  '       引数：【INPUT】e.KeyCode : 押されたキー情報 * 
  '                                                            * 
  '       戻値：なし                                           * 
  '***************************************************************
  Private Sub FRM_DL31_002_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
    ' While a custom control's drop-down is open, keys are left to that control, so Escape or F5
    ' does not close or save the form.
    If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then
      Exit Sub
    End If

    ' A disabled form ignores the shortcut keys.
    If Me.Enabled = False Then Exit Sub

    Select Case e.KeyCode
      Case Keys.Escape
        '処理を行わずに閉じる
        e.Handled = True
        ' Escape follows the same path as the Cancel button and closes without touching m_Joken.
        btnCancel_Click(Nothing, Nothing)
      Case Keys.F5
        '保存して閉じる
        e.Handled = True
        ' F5 runs the full OK path. The handlers do not use sender or e, so Nothing is passed.
        btnOk_Click(Nothing, Nothing)
      Case Else
    End Select
  End Sub


  '************************************************************* 
  '       機能：ＯＫボタン押下時の処理 * 
  '                                                            * 
  '       引数：【INPUT】sender : イベント発生元 * 
  '                      e      : データ集合 * 
  '                                                            * 
  '       戻値：なし                                           * 
  '***************************************************************
  Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
    ' Stays empty unless a step reports an exception, so the Finally block shows a message only
    ' for real failures.
    Dim strMsg As String = ""

    Try

      ' Called directly because pressing F5 may not leave txtDenNoFr, so Validated might never
      ' have fired. This fills or raises txtDenNoTo before ErrCheck looks at the range.
      Call Me.txtDenNoFr_Validated(Nothing, Nothing)

      'エラーチェック
      If ErrCheck(strMsg) < 0 Then Return

      ' The log is written before SetJoken, so it is recorded even if copying the conditions later
      ' fails.
      FK01.FK01_WriteOpeLog("設定", "詳細設定の保存")

      '条件をセットする
      If Me.SetJoken(strMsg) < 0 Then Return

      '共有設定を書き込む
      Call SlipQueryModule.WriteUnyo_Kyoyu()

      ' DialogResult is set before Close so the caller can tell a save from a cancel.
      Me.DialogResult = DialogResult.OK

      'フォーム画面を閉じる
      Me.Close()
      ' Returning here still runs Finally, which shows nothing because strMsg is still empty.
      Return

    Catch ex As Exception
      Dim st As StackFrame = New StackTrace().GetFrame(0)
      strMsg = ex.Message & vbCrLf & vbCrLf &
          st.GetMethod().ReflectedType.ToString & vbCrLf &
          st.GetMethod().Name
    Finally
      If strMsg = "" Then
      Else
        MessageBox.Show(strMsg, "入荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      End If
    End Try

  End Sub


  '************************************************************* 
  '       機能：キャンセルボタン押下時の処理 * 
  '                                                            * 
  '       引数：【INPUT】sender : イベント発生元 * 
  '                      e      : データ集合 * 
  '                                                            * 
  '       戻値：なし                                           * 
  '***************************************************************
  Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
    '処理を行わずに閉じる
    Me.Close()
  End Sub


  '************************************************************* 
  '       機能：画面更新時のエラーチェック * 
  '                                                            * 
  '       引数：【OUTPUT】PO_ErrMsg : エラーメッセージ         * 
  '                                                            * 
  '       戻値：0=正常終了、0以外＝異常終了                    * 
  '***************************************************************
  Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer
    ' Defaults to failure, so an early Exit Function or an exception returns -255. Only a full
    ' pass reaches 0.
    ErrCheck = -255
    Try
      PO_ErrMsg = ""

      '値をトリムする
      txtSirskNm.Text = Trim(txtSirskNm.Text)             '仕入先名
      ' The free-text fields are trimmed back into their controls, so the screen shows exactly
      ' what SetJoken will store.
      txtChokusoNm.Text = Trim(txtChokusoNm.Text)          '直送先名
      txtTekiyo.Text = Trim(txtTekiyo.Text)           '摘要
      txtHinNm.Text = Trim(txtHinNm.Text)            '品名
      txtKenmei.Text = Trim(txtKenmei.Text)            '件名
      txtBikou.Text = Trim(txtBikou.Text)             '備考

      '伝票Noの範囲指定チェック
      If Trim(txtDenNoFr.Text) <> "" And Trim(txtDenNoTo.Text) <> "" Then
        ' CInt throws on text that is not numeric, and the Catch turns that into the error
        ' message. For example, From 50 and To 30 moves focus to To, shows the range message and
        ' returns -255 with PO_ErrMsg empty, so the caller adds no second message.
        If CInt(txtDenNoFr.Text) > CInt(txtDenNoTo.Text) Then
          Me.ActiveControl = txtDenNoTo
          MessageBox.Show("伝票Noの範囲指定が不正です", "入荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
          Exit Function
        End If
      End If

      ErrCheck = 0

    Catch ex As Exception
      Dim st As StackFrame = New StackTrace().GetFrame(0)
      PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
          st.GetMethod().ReflectedType.ToString & vbCrLf &
          st.GetMethod().Name
    End Try
  End Function

  '************************************************************* 
  '       機能：画面情報の初期化 * 
  '                                                            * 
  '       引数：【OUTPUT】PO_ErrMsg : エラーメッセージ         * 
  '                                                            * 
  '       戻値：0=正常終了、0以外＝異常終了                    * 
  '***************************************************************
  Private Function InitControl(ByRef PO_ErrMsg As String) As Integer
    ' Starts as failure until every control has been filled.
    InitControl = -255

    Try

      '各画面の初期表示
      With m_Joken
        '共有データ　小数点印字
        Select Case .SurInjiDecZero
          ' The decimal print setting picks its radio button. Zero and Space have their own
          ' buttons, and any other value selects the Nasi button. The two blocks below follow the
          ' same mapping.
          Case enmInjiDecimalZero.Zero
            Me.radSurDecInjiZero.Checked = True
          Case enmInjiDecimalZero.Space
            Me.radSurDecInjiSpace.Checked = True
          Case Else
            Me.radSurDecInjiNasi.Checked = True
        End Select
        Select Case .JurInjiDecZero
          Case enmInjiDecimalZero.Zero
            Me.radJurDecInjiZero.Checked = True
          Case enmInjiDecimalZero.Space
            Me.radJurDecInjiSpace.Checked = True
          Case Else
            Me.radJurDecInjiNasi.Checked = True
        End Select
        Select Case .SunpouInjiDecZero
          Case enmInjiDecimalZero.Zero
            Me.radSunpouDecInjiZero.Checked = True
          Case enmInjiDecimalZero.Space
            Me.radSunpouDecInjiSpace.Checked = True
          Case Else
            Me.radSunpouDecInjiNasi.Checked = True
        End Select

        Me.txtDenNoFr.Text = .DenNoFr        '伝票No（自）
        Me.txtDenNoTo.Text = .DenNoTo        '伝票No（至）
        Me.txtSirskNm.Text = .SirskNm_Like        '仕入先名
        Me.txtChokusoCd.Text = .ChokusoCd        '直送先コード
        ' CdCheck runs right after each code is set, so the code box is processed with the loaded
        ' value rather than an empty one.
        Me.txtChokusoCd.CdCheck()
        Me.txtChokusoNm.Text = .ChokusoNm_Like        '直送先名

        Me.txtBukaCd.Text = .BukaCd             '部課
        Me.txtBukaCd.CdCheck()
        Me.txtTantoCd.Text = .TanCd           '担当者
        Me.txtTantoCd.CdCheck()

        Me.txtTekiyo.Text = .Tekiyou_Like        '摘要
        Me.txtHinNm.Text = .HinNm_Like       '品名
        Me.txtKenmei.Text = .Kenmei_Like        '件名
        Me.txtBikou.Text = .Bikou_Like         '備考

        ' Only MarkOn and MarkOff have their own buttons. Any other stored value selects the All
        ' button.
        Select Case .Mark
          Case enmMark.MarkOn
            Me.radMarkOn.Checked = True
          Case enmMark.MarkOff
            Me.radoMarkOff.Checked = True
          Case Else
            Me.radMarkAll.Checked = True
        End Select
        Me.txtInpman.Text = .Inpman        '入力者
        Me.txtInpman.CdCheck()
      End With

      InitControl = 0

    Catch ex As Exception
      Dim st As StackFrame = New StackTrace().GetFrame(0)
      PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
          st.GetMethod().ReflectedType.ToString & vbCrLf &
          st.GetMethod().Name
    End Try
  End Function

  '************************************************************* 
  '       機能：条件をセットする * 
  '                                                            * 
  '       引数：【OUTPUT】PO_ErrMsg : エラーメッセージ         * 
  '                                                            * 
  '       戻値：0=正常終了、0以外＝異常終了                    * 
  '***************************************************************
  Private Function SetJoken(ByRef PO_ErrMsg As String) As Integer
    ' Defaults to failure, so m_Joken may be partly updated if an exception stops the copy
    ' partway.
    SetJoken = -255

    Try
      With m_Joken
        ' Select Case True takes the first checked radio button, the reverse of the mapping in
        ' InitControl. If no Zero or Space button is checked, the setting is Nasi.
        Select Case True
          Case Me.radSurDecInjiZero.Checked
            .SurInjiDecZero = enmInjiDecimalZero.Zero
          Case Me.radSurDecInjiSpace.Checked
            .SurInjiDecZero = enmInjiDecimalZero.Space
          Case Else
            .SurInjiDecZero = enmInjiDecimalZero.Nasi
        End Select
        Select Case True
          Case Me.radJurDecInjiZero.Checked
            .JurInjiDecZero = enmInjiDecimalZero.Zero
          Case Me.radJurDecInjiSpace.Checked
            .JurInjiDecZero = enmInjiDecimalZero.Space
          Case Else
            .JurInjiDecZero = enmInjiDecimalZero.Nasi
        End Select
        Select Case True
          Case Me.radSunpouDecInjiZero.Checked
            .SunpouInjiDecZero = enmInjiDecimalZero.Zero
          Case Me.radSunpouDecInjiSpace.Checked
            .SunpouInjiDecZero = enmInjiDecimalZero.Space
          Case Else
            .SunpouInjiDecZero = enmInjiDecimalZero.Nasi
        End Select

        ' The slip numbers are stored as trimmed text, not converted to numbers.
        .DenNoFr = txtDenNoFr.Text.Trim        '伝票No（自）
        .DenNoTo = txtDenNoTo.Text.Trim        '伝票No（至）
        .SirskNm_Like = txtSirskNm.Text.Trim        '仕入先名
        .ChokusoCd = txtChokusoCd.Text.Trim        '直送先コード
        .ChokusoNm_Like = txtChokusoNm.Text.Trim    '直送先名

        .BukaCd = txtBukaCd.Text.Trim    '部課コード
        .TanCd = txtTantoCd.Text.Trim        '担当者コード

        .Tekiyou_Like = txtTekiyo.Text.Trim        '摘要
        .HinNm_Like = txtHinNm.Text.Trim        '品名
        .Kenmei_Like = txtKenmei.Text.Trim        '件名
        .Bikou_Like = txtBikou.Text.Trim        '備考


        ' If neither the On nor the Off button is checked, the mark filter is stored as All.
        Select Case True
          Case Me.radMarkOn.Checked
            .Mark = enmMark.MarkOn
          Case Me.radoMarkOff.Checked
            .Mark = enmMark.MarkOff
          Case Else
            .Mark = enmMark.All
        End Select
        .Inpman = txtInpman.Text.Trim
      End With

      SetJoken = 0

    Catch ex As Exception
      Dim st As StackFrame = New StackTrace().GetFrame(0)
      PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
          st.GetMethod().ReflectedType.ToString & vbCrLf &
          st.GetMethod().Name
    End Try
  End Function

  '************************************************************* 
  '       機能：伝票を範囲指定されていた場合の移動動作 * 
  '                                                            * 
  '       戻値：なし                                           * 
  '***************************************************************
  Private Sub txtDenNoFr_Validated(sender As Object, e As EventArgs) Handles txtDenNoFr.Validated

    ' Keeps the range in order. From 100 and To 50 sets To to 100. From 100 and To empty also sets
    ' To to 100, so a single From value searches one slip. If From is empty, nothing changes.
    If Trim(txtDenNoFr.Text) <> "" And Trim(txtDenNoTo.Text) <> "" Then
      If CInt(txtDenNoTo.Text) < CInt(txtDenNoFr.Text) Then
        txtDenNoTo.Text = txtDenNoFr.Text
      End If
    ElseIf Trim(txtDenNoFr.Text) <> "" And Trim(txtDenNoTo.Text) = "" Then
      txtDenNoTo.Text = txtDenNoFr.Text
    End If

  End Sub

  '************************************************************* 
  '       機能：共有設定エリアの表示非表示をきりかえる * 
  '                                                            * 
  '       戻値：なし                                           * 
  '***************************************************************
  Private Sub btnKyouyu_Click(sender As Object, e As EventArgs) Handles btnKyouyu.Click
    ' Toggles the shared settings area. DispJoken1 updates m_IsDispJoken1, so each click reverses
    ' the previous state.
    Call Me.DispJoken1(Not m_IsDispJoken1)
  End Sub

  '************************************************************* 
  '       機能：共有設定エリアの表示非表示を行う * 
  '                                                            * 
  '       戻値：なし                                           * 
  '***************************************************************
  Private Sub DispJoken1(ByVal PI_IsDisp As Boolean)
    ' The shift is the difference between the full height and the collapsed height of 20.
    ' Expanding and collapsing use the same amount, so alternating calls bring the layout back to
    ' where it started.
    Dim intChg As Integer = m_Height_Joken1 - 20
    Dim x As Integer
    Dim y As Integer

    ' Calling this with the current state again would shift the controls twice. Only the
    ' constructor's single call and the toggle button use it.
    If PI_IsDisp = True Then
      '表示する
      Me.grpJoken1.Height = m_Height_Joken1
      ' The button caption shows the action available next: the hide label while the group is
      ' shown, and the show label after it is collapsed.
      Me.btnKyouyu.Text = "非表示"
      ' The form grows or shrinks by the same amount the group does, so the controls below keep
      ' their spacing from the bottom edge.
      Me.Height = Me.Height + intChg
      '座標移動
      x = Me.grpJoken2.Location.X : y = Me.grpJoken2.Location.Y + intChg
      Me.grpJoken2.Location = New System.Drawing.Point(x, y)
      x = Me.grpJoken3.Location.X : y = Me.grpJoken3.Location.Y + intChg
      Me.grpJoken3.Location = New System.Drawing.Point(x, y)
      x = Me.Panel1.Location.X : y = Me.Panel1.Location.Y + intChg
      Me.Panel1.Location = New System.Drawing.Point(x, y)

      m_IsDispJoken1 = True
    Else
      '非表示にする
      Me.grpJoken1.Height = 20
      Me.btnKyouyu.Text = "表示"
      Me.Height = Me.Height - intChg
      '座標移動
      x = Me.grpJoken2.Location.X : y = Me.grpJoken2.Location.Y - intChg
      Me.grpJoken2.Location = New System.Drawing.Point(x, y)
      x = Me.grpJoken3.Location.X : y = Me.grpJoken3.Location.Y - intChg
      Me.grpJoken3.Location = New System.Drawing.Point(x, y)
      x = Me.Panel1.Location.X : y = Me.Panel1.Location.Y - intChg
      Me.Panel1.Location = New System.Drawing.Point(x, y)

      m_IsDispJoken1 = False
    End If
  End Sub
End Class
