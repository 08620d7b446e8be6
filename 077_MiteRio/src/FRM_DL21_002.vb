''' <summary>
''' Dialog that edits the order-slip search and print settings held in m_Joken, plus the printer
''' choice and print ON/OFF flag for each of three documents, kept in the program's ini file. The
''' constructor copies m_Joken into the controls with InitControl, fills the three printer combos
''' and check boxes from the ini file with InitPrinter, then collapses the 条件１ group. On 決定 (button
''' or F5) the date range is normalised and checked, SetJoken rewrites m_Joken from the controls,
''' the printer names and flags are written back to the ini file, and OrderSlipQuery.WriteUnyo_Kyoyu
''' runs before the dialog closes with OK. 取消 (button or Esc) closes without touching m_Joken or the
''' ini file.
''' </summary>
Public Class FRM_DL21_002

    '**********************************************************************
    '*                 初期処理（コンストラクタ）
    '*
    '* 【関　数　名】FRM_DL21_002
    '* 【戻Ｉ　　値】
    '* 【機能説明】  コンストラクタ
    '*
    '* 【備　　考】  
    '*
    '**********************************************************************
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' strErr doubles as the failure flag: any non-empty value reaching Finally shows the
        ' message and sets DialogResult to Abort, and an Exit Sub inside Try still runs Finally.
        Dim strErr As String = ""

        Try
            'ショートカットキー設定
            Call CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            '印刷ON/OFFとプリンタ名保持配列にセット
            m_chkInsatuOn(0) = chkInsatuOn_Irai     '見積依頼書印刷ＯＮ/ＯＦＦ
            m_chkInsatuOn(1) = chkInsatuOn_Htu      '発注書印刷ＯＮ/ＯＦＦ
            m_chkInsatuOn(2) = chkInsatuOn_Kako     '加工依頼書発行ＯＮ/ＯＦＦ
            ' The arrays must be filled before InitPrinter, which reaches the controls only
            ' through them; index n of the check-box array and index n of the combo array belong
            ' to the same document.
            m_cboPrinter(0) = cboPrinter_Irai       '見積依頼書発行プリンタ名
            m_cboPrinter(1) = cboPrinter_Htu        '発注書発行プリンタ名
            m_cboPrinter(2) = cboPrinter_Kako       '加工依頼書発行プリンタ名


            ' InitControl runs before InitPrinter; either one returning below zero (it can only
            ' return -255, after an exception) leaves its message in strErr and ends construction
            ' through Finally.
            If Me.InitControl(strErr) < 0 Then Exit Sub
            If Me.InitPrinter(strErr) < 0 Then Exit Sub

            ' The full height must be captured before DispJoken1, which derives its shift distance
            ' from it; since m_IsDispJoken1 starts False, the call below collapses the group and
            ' shrinks the form.
            Me.m_Height_Joken1 = Me.grpJoken1.Height    '「条件１」の高さを保持

            '「条件１」の表示初期化
            Me.DispJoken1(Me.m_IsDispJoken1)

            '初期フォーカス設定
            Me.ActiveControl = txtDenYmdFr

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is the current method, so the message ends with this
            ' class and method name; the same pattern is used in every Catch below.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErr = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, "注文書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                'エラーが発生した場合は終了
                Me.DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub

    '******************************************************************************
    '*                             フォーム関連処理
    '******************************************************************************
    ''' <summary>
    ''' キー押下時のイベント処理
    ''' </summary>
    ''' <param name="sender">イベント発生元のオブジェクト</param>
    ''' <param name="e">イベントNo</param>
    ''' <remarks>F5:決定　ESC:取消</remarks>
    Private Sub FRM_DL21_002_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        'ドロップダウンリストが表示されていないか
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) Then Exit Sub

        '画面がEnableでない場合は終了(表示専用モードだった場合)
        If Not Me.Enabled Then Exit Sub

        '押されたキーの判別(F5:決定、ESC:終了)
        Select Case e.KeyCode

            ' F5 and Esc are acted on only after the two checks above pass, so while CtlDef
            ' reports the active control as dropped down, or the form is disabled, these keys are
            ' left to the control.
            Case Keys.F5
                '「決定」ボタン実行   
                e.Handled = True  '他のコントロールでは、このキー操作を無効にする
                ' Passing Nothing works because btnOk_Click and btnCancel_Click never read sender
                ' or e.
                Call Me.btnOk_Click(Nothing, Nothing)

            Case Keys.Escape
                '「取消」ボタン実行
                e.Handled = True  '他のコントロールでは、このキー操作を無効にする
                Call Me.btnCancel_Click(Nothing, Nothing)

        End Select

    End Sub

    '******************************************************************************
    '*                          ボタンイベント処理
    '******************************************************************************
    ''' <summary>
    ''' 「決定」ボタンのイベント処理
    ''' </summary>
    ''' <param name="sender">イベント発生元のオブジェクト</param>
    ''' <param name="e">イベントの引数</param>
    ''' <remarks></remarks>
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click

        ' strErr stays empty when validation fails, because ErrCheck shows its own message box;
        ' Finally then shows nothing more.
        Dim strErr As String = ""
        Dim strTgtPrinterName As String         'プリンタ出力用のプリンタ名

        Try

            '入力チェック
            Call Me.txtDenYmdFr_Validated(Nothing, Nothing)

            ' txtDenYmdFr_Validated runs first so an end date that is empty or sorts before the
            ' start is replaced by the start date; ErrCheck returns -255 with an empty message
            ' when the range is still reversed, and the method exits without a second message.
            If Me.ErrCheck(strErr) < 0 Then
                Exit Sub
            End If

            '営業日誌保存(ログ)
            Call FK01.FK01_WriteOpeLog("設定", "詳細設定の保存")

            '条件設定
            If Me.SetJoken(strErr) < 0 Then
                ' SetJoken fails only through an exception, whose text is then in strErr and shown
                ' by Finally; m_Joken may already be partly updated at that point, and nothing is
                ' written to the ini file.
                Exit Sub
            End If

            '印刷プリンタ Ｉｎｉファイルに書き込み
            For intIdx As Integer = 0 To 2
                'プリンタ名
                strTgtPrinterName = Me.m_cboPrinter(intIdx).SelectedItem.Text
                ' Each setting goes to the section obtained by changing 002 to 001 in the form's
                ' Name, the same section InitPrinter reads, under the key from m_iniKeyPrinterNm
                ' or m_iniKeyInsatuOn at the same index.
                Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), m_iniKeyPrinterNm(intIdx), strTgtPrinterName)

                'プリンターON/OFF
                If m_chkInsatuOn(intIdx).Checked Then
                    ' The flag is stored as 1 or 0; InitPrinter treats only 0 as off.
                    Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), m_iniKeyInsatuOn(intIdx), "1")
                Else
                    Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), m_iniKeyInsatuOn(intIdx), "0")
                End If
            Next

            '常時立ち上げ条件書き込み-----------------------------------------------------------------
            Call OrderSlipQuery.WriteUnyo_Kyoyu()

            '決定として画面を閉じる
            Me.DialogResult = DialogResult.OK

            ' DialogResult is set to OK before Close so a ShowDialog caller can tell a confirmed
            ' close from one made by 取消 or Esc.
            Me.Close()


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErr = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally

            ' Exception text and SetJoken failures reach this box; validation failures do not,
            ' since ErrCheck already showed its own message.
            If strErr <> "" Then
                MessageBox.Show(strErr, "注文書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' 「取消」ボタンのイベント処理
    ''' </summary>
    ''' <param name="sender">イベント発生元のオブジェクト</param>
    ''' <param name="e">イベントの引数</param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' Nothing is saved here: m_Joken and the ini file change only in btnOk_Click. A form shown
        ' modally and closed this way reports DialogResult.Cancel unless DialogResult was already
        ' set.
        Me.Close()

    End Sub

    '******************************************************************************
    '*                       ユーザー定義関数
    '******************************************************************************
    ''' <summary>
    '''　入力チェック
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0: 正常、　-1: エラー（ユーザーの入力起因） -2: エラー（ロジック起因,etc)</returns>
    ''' <remarks></remarks>
    Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer

        ' -255 is the preset result and only the final Return 0 replaces it, so both an exception
        ' and a reversed date range return -255, the latter with PO_ErrMsg left empty.
        ErrCheck = -255

        Try
            ' The free-text search fields are trimmed in place so the screen shows the same values
            ' SetJoken will store.
            PO_ErrMsg = ""

            '前後の空白を除去--------------------------------
            Me.txtSirskNm.Text = Trim(Me.txtSirskNm.Text)           '取引先検索文字列
            Me.txtChokusoNm.Text = Trim(Me.txtChokusoNm.Text)       '直送先検索文字列
            Me.txtTekiyo.Text = Trim(Me.txtTekiyo.Text)             '摘要検索文字列
            Me.txtHinNm.Text = Trim(Me.txtHinNm.Text)               '品名検索文字列
            Me.txtKenmei.Text = Trim(Me.txtKenmei.Text)             '件名検索文字列
            Me.txtBikou.Text = Trim(Me.txtBikou.Text)               '備考検索文字列


            '両方入力ありで、開始・終了関係不正の場合
            If Trim(Me.txtDenYmdFr.Text) <> "" And Trim(Me.txtDenYmdTo.Text) <> "" _
                                        AndAlso Me.txtDenYmdFr.Text > Me.txtDenYmdTo.Text Then
                ' Range check runs only when both dates are non-empty and compares them as text,
                ' so for example a start of 20240110 sorts after an end of 20240105; focus moves
                ' to the end date so the user can correct it.
                Me.ActiveControl = Me.txtDenYmdTo
                MessageBox.Show("注文日の範囲指定が不正です", "注文書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Exit Function keeps the -255 preset, which btnOk_Click treats as failure.
                Exit Function
            End If

            Return 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' プリンタ初期化
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns> 0 = 正常
    '''          -1 = ユーザー起因のエラー
    '''          -2 = その他エラー
    ''' </returns>
    ''' <remarks></remarks>
    Private Function InitPrinter(ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 after all three document pairs are filled, or -255 with PO_ErrMsg set when an
        ' exception occurs.
        InitPrinter = -255

        ' strIniValue is reused by every ini read in the loop below, for printer names and ON/OFF
        ' flags alike.
        Dim strIniValue As String = ""          'Ｉｎｉファイルから取得した値

        Dim strWanPrinterName As String         '理ワン用のプリンタ名

        Try

            ' Each pass handles one document: index n pairs m_chkInsatuOn(n), m_cboPrinter(n) and
            ' the ini keys at n.
            For intIdx As Integer = 0 To 2

                Dim chkInsatuOn As Ctl_ColorCheck
                Dim cboPrinter As Ctl_GcColorCombo
                chkInsatuOn = m_chkInsatuOn(intIdx)
                cboPrinter = m_cboPrinter(intIdx)
                Dim strIniPrinterName As String = ""            'Ｉｎｉファイルから取得するプリンタ名
                Dim strDefPrinterName As String = ""            'デフォルトのプリンタ
                Dim strWanPrinterMsg As String = ""             '理ワン用のメッセージ


                '前回起動時使用プリンタ　又は　初期化ファイル記載のプリンタ名にて印刷----------------------
                'Ｉｎｉファイルから取得
                If Com05_IniGet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), m_iniKeyPrinterNm(intIdx), strIniValue) = 0 _
                                            And strIniValue <> "" Then
                    '取得した値を常にトリムして保持
                    strIniPrinterName = Trim(strIniValue)

                End If

                ' The ini printer name, trimmed, is used only when the read returns 0 with a
                ' non-empty value; otherwise an empty name is passed to Com02_CheckWanPrinter,
                ' whose result decides the selection below.
                strWanPrinterName = Com02_CheckWanPrinter(strIniPrinterName, strWanPrinterMsg, False)

                'プリンタの配列とデフォルトプリンタを取得
                Dim aryPrinters As String() = FK04_GetPrinter(strDefPrinterName)

                '使用できるプリンタを取得し、設定
                For i As Integer = 0 To aryPrinters.Length - 1
                    ' Each printer is added with the same string as text and value, appended after
                    ' whatever the combo already holds; btnOk_Click later saves SelectedItem.Text.
                    cboPrinter.AddList(aryPrinters(i), aryPrinters(i))

                Next

                'コンボボックスの選択
                If strWanPrinterName <> "" Then
                    ' A non-empty name from Com02_CheckWanPrinter is selected in preference to the
                    ' default printer that FK04_GetPrinter returned through strDefPrinterName.
                    FK04_GetComboSelectIndex(cboPrinter, strWanPrinterName, True, 0, 1)
                Else
                    FK04_GetComboSelectIndex(cboPrinter, strDefPrinterName, True, 0, 1)

                    '上で取得できない場合はコレクション1番目のデータを選択　通常発生しない
                    If cboPrinter.SelectedIndex = -1 And cboPrinter.Items.Count > 0 Then
                        ' Fallback on the default-printer path only: if nothing was selected and
                        ' the list is not empty, the first printer is chosen.
                        cboPrinter.SelectedIndex = 0
                    End If

                End If

                'プリンタON/OFF情報取得
                Com05_IniGet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), m_iniKeyInsatuOn(intIdx), strIniValue)
                ' The result code of this read is not checked; only a trimmed 0 unchecks the box,
                ' so 1, an empty value or any other text leaves printing on.
                If strIniValue.Trim = "0" Then
                    chkInsatuOn.Checked = False
                Else
                    chkInsatuOn.Checked = True
                End If

            Next


            Return 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' コントロール初期化
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0: 正常、　-1: エラー（ユーザーの入力起因） -2: エラー（ロジック起因,etc)</returns>
    ''' <remarks></remarks>
    Private Function InitControl(ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 after m_Joken has been copied into the controls, or -255 with PO_ErrMsg set on
        ' exception.
        InitControl = -255

        Try

            'Jokenオブジェクト
            With m_Joken

                '端数処理後の小数点以下の取り扱い
                Select Case .SurInjiDecZero
                    ' Each of the three decimal-format groups maps Zero and Space to their radio
                    ' buttons; any other value, including Nasi, checks the Nasi button, which
                    ' mirrors SetJoken's Case Else.
                    Case OrderSlipQuery.enmInjiDecimalZero.Zero
                        radSurDecInjiZero.Checked = True
                    Case OrderSlipQuery.enmInjiDecimalZero.Space
                        radSurDecInjiSpace.Checked = True
                    Case Else
                        radSurDecInjiNasi.Checked = True
                End Select

                '重量
                Select Case .JurInjiDecZero
                    Case OrderSlipQuery.enmInjiDecimalZero.Zero
                        radJurDecInjiZero.Checked = True
                    Case OrderSlipQuery.enmInjiDecimalZero.Space
                        radJurDecInjiSpace.Checked = True
                    Case Else
                        radJurDecInjiNasi.Checked = True
                End Select

                '単価
                Select Case .TankaInjiDecZero
                    Case OrderSlipQuery.enmInjiDecimalZero.Zero
                        radTankaDecInjiZero.Checked = True
                    Case OrderSlipQuery.enmInjiDecimalZero.Space
                        radTankaDecInjiSpace.Checked = True
                    Case Else
                        radTankaDecInjiNasi.Checked = True
                End Select

                '注文開始日
                Me.txtDenYmdFr.Text = .HtuYmdFr

                '注文終了日
                Me.txtDenYmdTo.Text = .HtuYmdTo

                '仕入先
                Me.txtSirskNm.Text = .SirskNm_Like

                '直送先
                Me.txtChokusoCd.Text = .ChokusoCd
                ' CdCheck is called on each code box right after its text is loaded from m_Joken,
                ' here and for 部課, 担当者, 商品 and 入力者.
                txtChokusoCd.CdCheck()

                '直送先名
                Me.txtChokusoNm.Text = .ChokusoNm_Like

                '部課
                Me.txtBukaCd.Text = .BukaCd
                txtBukaCd.CdCheck()

                '担当者
                Me.txtTantoCd.Text = .TanCd
                txtTantoCd.CdCheck()

                '摘要
                Me.txtTekiyo.Text = .Tekiyou_Like

                '商品
                Me.txtHinCd.Text = .HinCd
                txtHinCd.CdCheck()

                '品名
                Me.txtHinNm.Text = .HinNm_Like

                '件名
                Me.txtKenmei.Text = .Kenmei_Like

                '備考
                Me.txtBikou.Text = .Bikou_Like

                'マークON/OFF指定状態
                Select Case .Mark
                    ' Mark values other than MarkOn and MarkOff select radMarkAll, matching
                    ' SetJoken, which stores All when neither of the other two buttons is checked.
                    Case OrderSlipQuery.enmMark.MarkOn
                        radMarkOn.Checked = True
                    Case OrderSlipQuery.enmMark.MarkOff
                        radoMarkOff.Checked = True
                    Case Else
                        radMarkAll.Checked = True
                End Select

                '入力者
                Me.txtInpman.Text = .Inpman
                txtInpman.CdCheck()

                '仕入先コード順
                Me.chkSortSirskCd.Checked = .SortSirskCd
                ' Both check boxes take m_Joken's Boolean values directly, and SetJoken writes
                ' them back the same way.
                Me.chkSokudenPreviewOn.Checked = .SokudenPreviewOn

            End With

            Return 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' 条件設定
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0: 正常、　-1: エラー（ユーザーの入力起因） -2: エラー（ロジック起因,etc)</returns>
    ''' <remarks></remarks>
    Private Function SetJoken(ByRef PO_ErrMsg As String) As Integer

        ' Same return scheme as InitControl: 0 after every field of m_Joken is written, -255 with
        ' PO_ErrMsg on exception.
        SetJoken = -255

        Try

            'Jokenオブジェクト
            With m_Joken

                '「端数処理」「小数点以下が全て0の場合の印字方法」
                Select Case True
                    ' Select Case True takes the first checked radio button in order, and Nasi
                    ' when none is checked; for example, if only radSurDecInjiSpace is checked,
                    ' SurInjiDecZero becomes Space.
                    Case radSurDecInjiZero.Checked
                        .SurInjiDecZero = OrderSlipQuery.enmInjiDecimalZero.Zero

                    Case radSurDecInjiSpace.Checked
                        .SurInjiDecZero = OrderSlipQuery.enmInjiDecimalZero.Space

                    Case Else
                        .SurInjiDecZero = OrderSlipQuery.enmInjiDecimalZero.Nasi
                End Select

                '「重量」「小数点以下が全て0の場合の印字方法」
                Select Case True
                    Case radJurDecInjiZero.Checked
                        .JurInjiDecZero = OrderSlipQuery.enmInjiDecimalZero.Zero

                    Case radJurDecInjiSpace.Checked
                        .JurInjiDecZero = OrderSlipQuery.enmInjiDecimalZero.Space

                    Case Else
                        .JurInjiDecZero = OrderSlipQuery.enmInjiDecimalZero.Nasi
                End Select

                '「単価」「小数点以下が全て0の場合の印字方法」
                Select Case True
                    Case radTankaDecInjiZero.Checked
                        .TankaInjiDecZero = OrderSlipQuery.enmInjiDecimalZero.Zero

                    Case radTankaDecInjiSpace.Checked
                        .TankaInjiDecZero = OrderSlipQuery.enmInjiDecimalZero.Space

                    Case Else
                        .TankaInjiDecZero = OrderSlipQuery.enmInjiDecimalZero.Nasi
                End Select

                '発注日
                .HtuYmdFr = Me.txtDenYmdFr.Text.Trim
                ' Both date bounds, like the text fields below, are stored trimmed, so an empty
                ' box is saved as an empty string.
                .HtuYmdTo = Me.txtDenYmdTo.Text.Trim

                '仕入れ先
                .SirskNm_Like = Me.txtSirskNm.Text.Trim

                '直送先
                .ChokusoCd = Me.txtChokusoCd.Text.Trim

                '直送先名
                .ChokusoNm_Like = Me.txtChokusoNm.Text.Trim

                '部課
                .BukaCd = Me.txtBukaCd.Text.Trim

                '担当者
                .TanCd = Me.txtTantoCd.Text.Trim

                '摘要
                .Tekiyou_Like = Me.txtTekiyo.Text.Trim

                '商品
                .HinCd = Me.txtHinCd.Text.Trim

                '品名
                .HinNm_Like = Me.txtHinNm.Text.Trim

                '件名
                .Kenmei_Like = Me.txtKenmei.Text.Trim

                '備考
                .Bikou_Like = Me.txtBikou.Text.Trim

                'マークON/OFF指定状態
                Select Case True
                    ' Mark falls back to All when neither radMarkOn nor radoMarkOff is checked.
                    Case radMarkOn.Checked
                        .Mark = OrderSlipQuery.enmMark.MarkOn
                    Case radoMarkOff.Checked
                        .Mark = OrderSlipQuery.enmMark.MarkOff
                    Case Else
                        .Mark = OrderSlipQuery.enmMark.All
                End Select

                '入力者
                .Inpman = Me.txtInpman.Text.Trim

                '仕入れ先コード順
                .SortSirskCd = Me.chkSortSirskCd.Checked

                '即伝時(詳細データ保存時)にプレビューを表示
                .SokudenPreviewOn = Me.chkSokudenPreviewOn.Checked
            End With

            Return 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' 入力チェック（フォーカスを外したとき）
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub txtDenYmdFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDenYmdFr.Validated

        '開始・終了関係不正の場合は、終了に開始をコピー
        With Me.txtDenYmdTo
            ' Dates are compared as trimmed strings: an end of 20240105 against a start of
            ' 20240110 is replaced by the start, an empty end also sorts first and gets the start
            ' copied in, and two empty boxes stay unchanged. Because btnOk_Click calls this before
            ' ErrCheck, it also runs when focus never left the start box.
            If Trim(.Text) < Trim(txtDenYmdFr.Text) Then
                .Text = txtDenYmdFr.Text
            End If
        End With

    End Sub

    ''' <summary>
    ''' Starts False; DispJoken1 updates it, and btnKyouyu_Click toggles from it.
    ''' </summary>
    Private m_IsDispJoken1 As Boolean = False     '「条件１」の表示・非表示ステータス（True:表示）
    ''' <summary>
    ''' Full height of grpJoken1 as laid out by the designer, captured once in the constructor
    ''' before the first collapse.
    ''' </summary>
    Private m_Height_Joken1 As Integer            '「条件１」の高さを保持


    ''' <summary>
    ''' 「条件１」の表示・非表示切り替え
    ''' </summary>
    ''' <param name="sender">イベント発生元のオブジェクト</param>
    ''' <param name="e">イベントの引数</param>
    Private Sub btnKyouyu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKyouyu.Click

        ' Passes the opposite of the current state, so each click alternates between collapsing
        ' and expanding.
        Me.DispJoken1(Not Me.m_IsDispJoken1)

    End Sub

    ''' <summary>
    ''' 「条件１」の表示・非表示制御
    ''' </summary>
    ''' <param name="PI_IsDisp">(IN)True:表示　False:非表示</param>
    ''' <remarks></remarks>
    Private Sub DispJoken1(ByVal PI_IsDisp As Boolean)

        ' Shift distance is the full height minus the 20-pixel collapsed height; for example, a
        ' 120-pixel group gives 100, so hiding sets it to 20, shrinks the form by 100 and moves
        ' grpJoken2, grpJoken3, grpJoken4 and Panel1 up by 100, and showing reverses this.
        ' Positions are shifted without checking the current state, so callers pass the opposite
        ' of m_IsDispJoken1.
        Dim intHeightLabel As Integer = Me.m_Height_Joken1 - 20

        If PI_IsDisp Then
            '表示

            'グループの大きさを元に戻す
            Me.grpJoken1.Height = Me.m_Height_Joken1
            Me.btnKyouyu.Text = "非表示"

            'フォーム大きさ調整
            Me.Height = Me.Height + intHeightLabel

            '「条件２」から下を移動
            Me.grpJoken2.Location = New System.Drawing.Point(Me.grpJoken2.Location.X, Me.grpJoken2.Location.Y + intHeightLabel)
            Me.grpJoken3.Location = New System.Drawing.Point(Me.grpJoken3.Location.X, Me.grpJoken3.Location.Y + intHeightLabel)
            Me.grpJoken4.Location = New System.Drawing.Point(Me.grpJoken4.Location.X, Me.grpJoken4.Location.Y + intHeightLabel)
            Me.Panel1.Location = New System.Drawing.Point(Me.Panel1.Location.X, Me.Panel1.Location.Y + intHeightLabel)

            Me.m_IsDispJoken1 = True

        Else
            '非表示

            'グループの大きさを最小に
            Me.grpJoken1.Height = 20
            Me.btnKyouyu.Text = "表示"

            'フォーム大きさ調整
            Me.Height = Me.Height - intHeightLabel

            '「条件２」から下を移動
            Me.grpJoken2.Location = New System.Drawing.Point(Me.grpJoken2.Location.X, Me.grpJoken2.Location.Y - intHeightLabel)
            Me.grpJoken3.Location = New System.Drawing.Point(Me.grpJoken3.Location.X, Me.grpJoken3.Location.Y - intHeightLabel)
            Me.grpJoken4.Location = New System.Drawing.Point(Me.grpJoken4.Location.X, Me.grpJoken4.Location.Y - intHeightLabel)
            Me.Panel1.Location = New System.Drawing.Point(Me.Panel1.Location.X, Me.Panel1.Location.Y - intHeightLabel)

            Me.m_IsDispJoken1 = False

        End If

    End Sub

    ''' <summary>
    ''' 入力チェック（未使用）
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub txtMitNoFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

#Region "メンバ変数"

    ''' <summary>
    ''' Upper bound 2 gives three elements, indices 0 to 2, matching the loops in InitPrinter and
    ''' btnOk_Click; the constructor fills them before either runs.
    ''' </summary>
    Private m_chkInsatuOn(2) As Ctl_ColorCheck             '印刷ON/OFF配列
    ''' <summary>
    ''' The combo at index n holds the printer for the document whose print flag is
    ''' m_chkInsatuOn(n).
    ''' </summary>
    Private m_cboPrinter(2) As Ctl_GcColorCombo           'プリンター（所在）

#End Region
End Class
