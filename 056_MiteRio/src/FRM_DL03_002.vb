Option Explicit On

''' <summary>
''' 出荷ラベル 詳細設定: the shared print settings (decimal zeros of quantity, weight and size) and the
''' search conditions that the main form has no boxes for. OK writes them into m_Joken and saves the
''' shared settings; the main form then searches again.
''' </summary>
Public Class FRM_DL03_002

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

    ' Any failure here ends in the Finally below, which shows the message and marks the form Abort
    ' before it is ever displayed.
    Try
      ' デフォルトボタン
      CtlDef.SetShortcuts(Me, Me.GcShortcut1, Nothing, True)

      ' InitControl returns -255 with a filled message on failure, and Return still runs Finally,
      ' so the message box and the Abort result follow.
      If Me.InitControl(strMsg) < 0 Then Return

      ' Focus is set only when InitControl succeeded.
      Me.ActiveControl = Me.txtJyuNoFr

    Catch ex As Exception
      Dim st As StackFrame = New StackTrace().GetFrame(0)
      strMsg = ex.Message & vbCrLf & vbCrLf &
          st.GetMethod().ReflectedType.ToString & vbCrLf &
          st.GetMethod().Name
    Finally
      If strMsg = "" Then
      Else
        MessageBox.Show(strMsg, "出荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ' An Abort result set in the constructor is what lets a caller skip showing the form; the
        ' code checks no other value here.
        Me.DialogResult = Windows.Forms.DialogResult.Abort  '処理を行わずに画面を閉じる
      End If
    End Try

  End Sub

  '************************************************************* 
  '       機能：特殊なキーを押した際の動作を設定する        * 
  '               ・エスケープキーでフォームを閉じる          * 
  '               ・F5キーで保存して閉じる                    * 
  '***************************************************************
  Private Sub FRM_DL03_002_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
    ' While CtlDef reports the active control as dropped down, keys are left to that control, so
    ' Escape or F5 do not close or save the dialog.
    If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then
      Exit Sub
    End If

    ' A disabled form ignores the shortcut keys.
    If Me.Enabled = False Then Exit Sub

    Select Case e.KeyCode
      Case Keys.Escape
        '処理を行わずに閉じる
        e.Handled = True
        btnCancel_Click(Nothing, Nothing)
      Case Keys.F5
        '保存して閉じる
        e.Handled = True
        btnOk_Click(Nothing, Nothing)
      Case Else
    End Select
  End Sub

  '************************************************************* 
  '       機能：ＯＫボタン押下時の処理 * 
  '***************************************************************
  Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
    ' strMsg stays empty on every path that shows its own message or succeeds, so the Finally box
    ' appears only for messages returned by ErrCheck or SetJoken, or caught here.
    Dim strMsg As String = ""

    ' txtJyuNoFr_Validated uses CLng, so a non-numeric order number throws here and is reported
    ' through the Catch below.
    Try
      ' F5 may come while the focus is still in txtJyuNoFr, before its Validated has run.
      Call Me.txtJyuNoFr_Validated(Nothing, Nothing)

      'エラーチェック
      If ErrCheck(strMsg) < 0 Then Return

      ' The log is written before SetJoken, so it records the attempt even when SetJoken or the
      ' shared-settings write then fails.
      FK01.FK01_WriteOpeLog("設定", "詳細設定の保存")

      '条件をセットする
      If Me.SetJoken(strMsg) < 0 Then Return

      '共有設定を書き込む
      Call MDL_DL03_001.WriteUnyo_Kyoyu()

      ' The result is set only after m_Joken and the shared settings are written; an exception
      ' from either leaves the form open with its message shown.
      Me.DialogResult = DialogResult.OK

      'フォーム画面を閉じる
      Me.Close()
      ' Return inside Try still runs Finally, where strMsg is empty, so nothing is shown.
      Return

    Catch ex As Exception
      Dim st As StackFrame = New StackTrace().GetFrame(0)
      strMsg = ex.Message & vbCrLf & vbCrLf &
          st.GetMethod().ReflectedType.ToString & vbCrLf &
          st.GetMethod().Name
    Finally
      If strMsg = "" Then
      Else
        MessageBox.Show(strMsg, "出荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      End If
    End Try

  End Sub

  '************************************************************* 
  '       機能：キャンセルボタン押下時の処理 * 
  '***************************************************************
  Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
    '処理を行わずに閉じる
    Me.Close()
  End Sub

  '************************************************************* 
  '       機能：画面更新時のエラーチェック * 
  '       戻値：0=正常終了、0以外＝異常終了                    * 
  '***************************************************************
  Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer
    ' The function starts at -255 and reaches 0 only at the end, so both Exit Function and an
    ' exception return -255.
    ErrCheck = -255
    Try
      ' PO_ErrMsg stays empty when the range check fails, because that case shows its own message
      ' box and focuses txtJyuNoTo.
      PO_ErrMsg = ""

      '値をトリムする
      txtTokskNm.Text = Trim(txtTokskNm.Text)             '得意先名
      txtNounyuNm.Text = Trim(txtNounyuNm.Text)           '納入先名
      txtTekiyo.Text = Trim(txtTekiyo.Text)               '摘要
      txtHinNm.Text = Trim(txtHinNm.Text)                 '品名
      txtKenmei.Text = Trim(txtKenmei.Text)               '件名
      txtBikou.Text = Trim(txtBikou.Text)                 '備考

      '受注Noの範囲指定チェック
      If Trim(txtJyuNoFr.Text) <> "" And Trim(txtJyuNoTo.Text) <> "" Then
        ' Example: From 120 and To 100 fails. When either box is blank the check is skipped, and a
        ' non-numeric entry throws from CLng, which the Catch turns into PO_ErrMsg.
        If CLng(txtJyuNoFr.Text) > CLng(txtJyuNoTo.Text) Then
          Me.ActiveControl = txtJyuNoTo
          MessageBox.Show("受注Noの範囲指定が不正です", "出荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
          Exit Function
        End If
      End If

      ' Success is reached only after every text box is trimmed and the range is either valid or
      ' partly blank.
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
  '       戻値：0=正常終了、0以外＝異常終了                    * 
  '***************************************************************
  Private Function InitControl(ByRef PO_ErrMsg As String) As Integer
    ' Same convention as ErrCheck: -255 unless the end is reached.
    InitControl = -255

    Try

      '各画面の初期表示
      With m_Joken
        '共有データ　小数点印字
        Select Case .SurInjiDecZero
          ' Any value other than Zero or Space, including Nasi, selects the Nasi button; SetJoken
          ' maps the same way back, so each of the three decimal settings reaches the form and
          ' returns unchanged unless edited.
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

        ' Order numbers and names are loaded as text; codes are followed by CdCheck once their
        ' Text has been assigned from m_Joken.
        Me.txtJyuNoFr.Text = .JyuNoFr           '受注No（自）
        Me.txtJyuNoTo.Text = .JyuNoTo           '受注No（至）
        Me.txtTokskNm.Text = .TokskNm_Like      '得意先名
        Me.txtNounyuCd.Text = .NounyuCd         '納入先コード
        Me.txtNounyuCd.CdCheck()
        Me.txtNounyuNm.Text = .NounyuNm_Like    '納入先名

        Me.txtJigyouCd.Text = .JigyouCd         '事業所
        Me.txtJigyouCd.CdCheck()
        Me.txtBukaCd.Text = .BukaCd             '部課
        Me.txtBukaCd.CdCheck()
        Me.txtTantoCd.Text = .TanCd             '担当者
        Me.txtTantoCd.CdCheck()

        Me.txtTekiyo.Text = .Tekiyou_Like       '摘要
        Me.txtHinNm.Text = .HinNm_Like          '品名
        Me.txtKenmei.Text = .Kenmei_Like        '件名
        Me.txtBikou.Text = .Bikou_Like          '備考

        ' Any Mark other than MarkOn or MarkOff, including All, selects the All button, and
        ' SetJoken saves that button as All.
        Select Case .Mark
          Case enmMark.MarkOn
            Me.radMarkOn.Checked = True
          Case enmMark.MarkOff
            Me.radMarkOff.Checked = True
          Case Else
            Me.radMarkAll.Checked = True
        End Select
        Me.txtInpman.Text = .Inpman             '入力者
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
  '       戻値：0=正常終了、0以外＝異常終了                    * 
  '***************************************************************
  Private Function SetJoken(ByRef PO_ErrMsg As String) As Integer
    ' An exception partway through leaves the fields already assigned changed in m_Joken, because
    ' they are written one by one.
    SetJoken = -255

    Try
      With m_Joken
        ' Select Case True takes the first checked button; when neither the Zero nor the Space
        ' button is checked, the value saved is Nasi.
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

        ' Each value is trimmed again here, because ErrCheck trims only the name, description and
        ' remark boxes, not the codes or order numbers.
        .JyuNoFr = txtJyuNoFr.Text.Trim             '受注No（自）
        .JyuNoTo = txtJyuNoTo.Text.Trim             '受注No（至）
        .TokskNm_Like = txtTokskNm.Text.Trim        '得意先名
        .NounyuCd = txtNounyuCd.Text.Trim           '納入先コード
        .NounyuNm_Like = txtNounyuNm.Text.Trim      '納入先名

        .JigyouCd = txtJigyouCd.Text.Trim           '事業所コード
        .BukaCd = txtBukaCd.Text.Trim               '部課コード
        .TanCd = txtTantoCd.Text.Trim               '担当者コード

        .Tekiyou_Like = txtTekiyo.Text.Trim         '摘要
        .HinNm_Like = txtHinNm.Text.Trim            '品名
        .Kenmei_Like = txtKenmei.Text.Trim          '件名
        .Bikou_Like = txtBikou.Text.Trim            '備考

        Select Case True
          Case Me.radMarkOn.Checked
            .Mark = enmMark.MarkOn
          Case Me.radMarkOff.Checked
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
  '       機能：受注Noを範囲指定されていた場合の移動動作 * 
  '***************************************************************
  Private Sub txtJyuNoFr_Validated(sender As Object, e As EventArgs) Handles txtJyuNoFr.Validated

    ' Example: From 120 and To 100 sets To to 120; From 120 with To blank also sets To to 120; a
    ' blank From leaves To alone. CLng on a non-numeric entry throws from this handler.
    If Trim(txtJyuNoFr.Text) <> "" And Trim(txtJyuNoTo.Text) <> "" Then
      If CLng(txtJyuNoTo.Text) < CLng(txtJyuNoFr.Text) Then
        txtJyuNoTo.Text = txtJyuNoFr.Text
      End If
    ElseIf Trim(txtJyuNoFr.Text) <> "" And Trim(txtJyuNoTo.Text) = "" Then
      txtJyuNoTo.Text = txtJyuNoFr.Text
    End If

  End Sub

End Class
