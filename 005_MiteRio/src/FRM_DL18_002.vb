' Edits the detailed print settings for the invoice. The constructor copies the condition object
' m_Joken into check boxes and radio buttons. It also loads two printer choices and their print
' on/off flags from the ini file, and OK writes all of it back. Two parallel arrays pair each
' printer combo with its on/off check box, index 0 for the Sei controls and index 1 for the Hikae
' controls, so the load and save loops handle both alike. The first condition group folds open and
' shut by moving the controls below it and resizing the form.
Option Explicit On

Imports GrapeCity.Win.Editors
Imports MiteRio.Com05
Imports MiteRio.Com02
Imports MiteRio.FK04
Imports MiteRio.FK01
Imports MiteRio.CtlDef

Public Class FRM_DL18_002

    ''' <summary>
    ''' Full designer height of grpJoken1, read once in the constructor before the first fold;
    ''' DispJoken1 uses it as the expanded height and derives the fold distance from it.
    ''' </summary>
    Private m_Height_Joken1 As Integer
    ''' <summary>
    ''' Current fold state of grpJoken1; starting at False means the constructor opens the form
    ''' folded.
    ''' </summary>
    Private m_IsDispJoken1 As Boolean = False
    ''' <summary>
    ''' Upper bound 1 gives two elements; index i here always pairs with index i of m_chkInsatuOn
    ''' and of the ini key arrays m_iniKeyPrinterNm and m_iniKeyInsatuOn.
    ''' </summary>
    Private m_cboPrinter(1) As Ctl_GcColorCombo
    Private m_chkInsatuOn(1) As Ctl_ColorCheck
    ''' <summary>
    ''' The order matters: the arrays are filled before InitPrinter loops over them, and grpJoken1's
    ''' height is read only after both init steps succeed and before DispJoken1 folds the group.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'コントロールの初期化
        Dim strErr As String = ""
        Try
            '_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_
            ' 共通設定
            '_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_/_
            'ショートカット設定
            Call SetShortcuts(Me, GcShortcut1, Nothing, True)

            '印刷ON/OFF
            m_chkInsatuOn(0) = chkInsatuOn_Sei
            m_chkInsatuOn(1) = chkInsatuOn_Hikae

            'コンボボックス
            m_cboPrinter(0) = cboPrinter_Sei
            m_cboPrinter(1) = cboPrinter_Hikae

            '***************************************************
            '* データバインド
            '***************************************************
            If InitControl(strErr) < 0 Then Exit Sub
            ' Each init function returns 0 on success and -255 with a message in strErr on an
            ' exception. Exit Sub still runs Finally, which shows the message and sets
            ' DialogResult to Abort, and the height capture and fold are skipped.
            If InitPrinter(strErr) < 0 Then Exit Sub

            'アコーディオンの高さを取得
            m_Height_Joken1 = grpJoken1.Height

            ' Folds from the designer layout. For example, a designer height of 150 gives a fold
            ' distance of 130, so the form shrinks by 130 and the controls below move up by 130.
            DispJoken1(m_IsDispJoken1)
            Me.ActiveControl = txtTanCd

        Catch ex As Exception
            ' Frame 0 of a stack trace built here is the current method, so the message is the
            ' exception text, a blank line, then the declaring type and the method name.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strErr = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString _
                   + vbCrLf + sf.GetMethod().Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, "請求書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' While the active custom control has its dropdown open, the key is left to that control, and
    ''' a disabled form ignores keys. Otherwise Esc and F5 run the Cancel and OK handlers directly
    ''' and mark the key handled.
    ''' </summary>
    Private Sub FRM_DL18_002_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        If GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then
            Return
        End If

        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode
            Case Keys.Escape
                ''キャンセル
                e.Handled = True
                btnCancel_Click(Nothing, Nothing)

            Case Keys.F5
                ''F5:OK
                e.Handled = True
                btnOk_Click(Nothing, Nothing)

        End Select

    End Sub

    ''' <summary>
    ''' Saves in a fixed order: conditions into m_Joken, an operation log entry, the two printers
    ''' and flags into the ini file, then the shared settings. The form closes with OK only if every
    ''' step finishes.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click

        '***************************************************
        '* メイン処理
        '***************************************************
        Dim strErr As String = ""

        Try
            'コードチェックを通らなくても条件セット可能とする
            txtTanCd.CdCheck()

            '***************************************************
            '* 指定条件セット
            '***************************************************
            If SetJoken(strErr) < 0 Then Exit Sub

            ' Reached only when SetJoken returned 0; a negative result exits before any ini write,
            ' and Finally shows SetJoken's message.
            FK01.FK01_WriteOpeLog("設定", "詳細設定の保存")
            '***************************************************
            '* プリンター
            '* 印刷ON/OFF
            '***************************************************
            Dim i As Integer = 0
            ' Values go under the section named from Me.Name with 002 replaced by 001, so
            ' FRM_DL18_002 writes to FRM_DL18_001, the same section InitPrinter reads.
            For i = 0 To 1
                'プリンタ
                Com05_IniSet(FK01.gstrMyPgIniFullPath,
                             Replace(Me.Name, "002", "001"), m_iniKeyPrinterNm(i), m_cboPrinter(i).SelectedItem.Text)

                '印刷ON/OFF
                If m_chkInsatuOn(i).Checked Then
                    ' The flag is stored as the text 1 or 0; InitPrinter turns printing off only
                    ' for a value of exactly 0.
                    Com05_IniSet(FK01.gstrMyPgIniFullPath,
                                 Replace(Me.Name, "002", "001"), m_iniKeyInsatuOn(i), "1")
                Else
                    Com05_IniSet(FK01.gstrMyPgIniFullPath,
                                 Replace(Me.Name, "002", "001"), m_iniKeyInsatuOn(i), "0")
                End If
            Next

            '共有設定の保存
            MiteRio.MDL_DL18_001.WriteUnyo_Kyoyu()

            ' An exception in any earlier step skips these two lines, so the form stays open with
            ' the message shown and no Abort result.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            '終了
            Me.Close()

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strErr = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString _
                    + vbCrLf + sf.GetMethod().Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, "請求書", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Closes without calling SetJoken or writing the ini file, so m_Joken and the stored printers
    ''' keep their previous values.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        '***************************************************
        '* キャンセル処理
        '***************************************************
        Me.Close()
    End Sub


    ''' <summary>
    ''' Only clears the message and returns 0; it returns -255 only if that assignment throws.
    ''' </summary>
    Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer

        '***************************************************
        '* 入力チェック
        '***************************************************
        Dim RtnValue As Integer = -255

        Try
            PO_ErrMsg = ""

            RtnValue = 0

        Catch ex As Exception

            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString _
                      + vbCrLf + sf.GetMethod().Name
        End Try

        Return RtnValue

    End Function

    ''' <summary>
    ''' Fills both printer combos from FK04_GetPrinter, selects the stored printer or the first
    ''' entry, and sets each on/off check box from the ini file. Returns 0 on success, -255 on an
    ''' exception.
    ''' </summary>
    Private Function InitPrinter(ByRef PO_ErrMsg As String) As Integer

        '***************************************************
        '* プリンタ関連の初期表示
        '***************************************************
        Dim RtnValue As Integer = -255
        Dim iniVariant As String = ""

        Try

            Dim i As Integer = 0
            For i = 0 To 1
                Dim IniPrinterName As String = ""
                Dim PrinterNm As String = ""

                '出力するプリンタ名
                If Com05_IniGet(FK01.gstrMyPgIniFullPath,
                                Replace(Me.Name, "002", "001"), m_iniKeyPrinterNm(i), iniVariant) = 0 And iniVariant <> "" Then
                    ' The stored name is used only when the read returns 0 and the value is not
                    ' empty; otherwise IniPrinterName stays empty and is passed on as such.
                    IniPrinterName = Trim(iniVariant)
                End If

                Dim IniVariantIns As String = IniPrinterName

                Dim strWanPrinter As String
                Dim arrPrinterNm() As String
                Dim strWanBanchi As String = "" 'ワン番地
                Dim bolWanTeiban As Boolean = False 'ワン定番
                strWanPrinter = Com02_CheckWanPrinter(IniVariantIns, strWanBanchi, bolWanTeiban)

                arrPrinterNm = FK04.FK04_GetPrinter(PrinterNm)
                Dim j As Integer
                For j = 0 To arrPrinterNm.Length - 1
                    ' Each combo gets its own copy of the list, with the printer name used as both
                    ' display text and value.
                    m_cboPrinter(i).AddList(arrPrinterNm(j), arrPrinterNm(j))
                Next
                ' The stored printer name only takes effect through the name Com02_CheckWanPrinter
                ' returns. When that is empty, PrinterNm is matched instead. Both branches fall
                ' back to the first printer when nothing matches.
                If strWanPrinter <> "" Then
                    '＊プリンタ名をワンの遷移と合わせる
                    FK04_GetComboSelectIndex(m_cboPrinter(i), strWanPrinter, True, 0, 1)
                    If m_cboPrinter(i).SelectedIndex = -1 And m_cboPrinter(i).Items.Count > 0 Then
                        m_cboPrinter(i).SelectedIndex = 0
                    End If
                Else
                    FK04_GetComboSelectIndex(m_cboPrinter(i), PrinterNm, True, 0, 1)
                    If m_cboPrinter(i).SelectedIndex = -1 And m_cboPrinter(i).Items.Count > 0 Then
                        m_cboPrinter(i).SelectedIndex = 0
                    End If
                End If

                '印刷ON/OFF
                Com05_IniGet(FK01.gstrMyPgIniFullPath,
                             Replace(Me.Name, "002", "001"), m_iniKeyInsatuOn(i), iniVariant)
                ' Only a trimmed value of exactly 0 clears the check box; any other text,
                ' including an empty value, leaves printing on.
                If iniVariant.Trim = "0" Then
                    m_chkInsatuOn(i).Checked = False
                Else
                    m_chkInsatuOn(i).Checked = True
                End If
            Next


            RtnValue = 0
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString _
                   + vbCrLf + sf.GetMethod().Name
        End Try

        Return RtnValue

    End Function

    ''' <summary>
    ''' Copies m_Joken into the controls, the reverse of SetJoken, and returns 0 on success or -255
    ''' on an exception.
    ''' </summary>
    Private Function InitControl(ByRef PO_ErrMsg As String) As Integer

        '***************************************************
        '* データバインド
        '***************************************************
        Dim RtnValue As Integer = -255

        Try

            With m_Joken
                chkInjiKubunKisai.Checked = .injiKubunKisai

                chkInjiTaxInvoiceNo.Checked = .injiTaxInvoiceNo
                '共有設定
                chkInjiNyukinMeisai.Checked = .injiNykMei   '入金明細印字
                chkInjiTekiyo.Checked = .injiTekiyo '摘要行印字
                chkInjiUriGokei.Checked = .injiUriGokei '売上合計印字
                chkInjiHakkoDate.Checked = .injiHakkoYmd    '発行日印字
                chkInjiSeqskAdd.Checked = .injiSeqskAdr '請求先住所印字

                '出力順
                If .koSort = 0 Then
                    ' koSort 0 selects customer-then-date order; any other value selects the other
                    ' radio, which through radYmdToksk_CheckedChanged disables chkTokuisakiBetu.
                    radTokskYmd.Checked = True
                Else
                    radYmdToksk.Checked = True
                End If
                chkTokuisakiBetu.Checked = .tokuisakiBetu '得意先を別ページで出力する

                '合計
                chkGokeiUriOnly.Checked = .gokeiUriOnly '今回請求額は売上のみ合算する

                '不要項目印字
                chkFuyoFukumu.Checked = .FuyoFukumu

                chkFuyoFukumu.Checked = .FuyoFukumu

                ' A Jogai value that matches none of the four cases checks radJogai_None, the same
                ' value SetJoken writes back when that radio is chosen.
                Select Case .Jogai
                    Case MDL_FK26_SEIQ.enmFk26Jogai.Uri_Nyk_Seq_Zero
                        radJogai_Uri_Nyu_Sei_Zero.Checked = True
                    Case MDL_FK26_SEIQ.enmFk26Jogai.Uri_Seq_Zero
                        radJogai_Uri_Sei_Zero.Checked = True
                    Case MDL_FK26_SEIQ.enmFk26Jogai.Uri_Zero
                        radJogai_Uri_Zero.Checked = True
                    Case MDL_FK26_SEIQ.enmFk26Jogai.Seq_Zero
                        radJogai_Sei_Zero.Checked = True
                    Case Else
                        radJogai_None.Checked = True
                End Select

                ' The three decimal settings map the same way: Zero and Space pick their radios,
                ' and any other value falls to the Nasi radio, which SetJoken saves as Nasi.
                Select Case .SurInjiDecZero
                    Case enmInjiDecimalZero.Zero
                        radSurDecInjiZero.Checked = True
                    Case enmInjiDecimalZero.Space
                        radSurDecInjiSpace.Checked = True
                    Case Else
                        radSurDecInjiNasi.Checked = True
                End Select
                Select Case .JurInjiDecZero
                    Case enmInjiDecimalZero.Zero
                        radJurDecInjiZero.Checked = True
                    Case enmInjiDecimalZero.Space
                        radJurDecInjiSpace.Checked = True
                    Case Else
                        radJurDecInjiNasi.Checked = True
                End Select
                Select Case .TankaInjiDecZero
                    Case enmInjiDecimalZero.Zero
                        radTankaDecInjiZero.Checked = True
                    Case enmInjiDecimalZero.Space
                        radTankaDecInjiSpace.Checked = True
                    Case Else
                        radTankaDecInjiNasi.Checked = True
                End Select

                ' CdCheck runs after the stored code is placed in the box, so the loaded code is
                ' checked just as a typed one would be.
                txtTanCd.Text = .TanCd
                txtTanCd.CdCheck()


            End With

            RtnValue = 0
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString _
                    + vbCrLf + sf.GetMethod().Name
        End Try

        Return RtnValue

    End Function

    ''' <summary>
    ''' Writes the controls back into m_Joken field by field. Nothing here rejects input, so it
    ''' fails only on an exception, returning -255.
    ''' </summary>
    Private Function SetJoken(ByRef PO_ErrMsg As String) As Integer
        '***************************************************
        '* 指定条件セット
        '***************************************************
        Dim RtnValue As Integer = -255

        Try

            With m_Joken

                .injiKubunKisai = chkInjiKubunKisai.Checked
                '印刷対象
                .injiTaxInvoiceNo = chkInjiTaxInvoiceNo.Checked

                '共有設定
                .injiNykMei = chkInjiNyukinMeisai.Checked   '入金明細印字
                .injiTekiyo = chkInjiTekiyo.Checked '摘要行印字
                .injiUriGokei = chkInjiUriGokei.Checked '売上合計印字
                .injiHakkoYmd = chkInjiHakkoDate.Checked    '発行日印字
                .injiSeqskAdr = chkInjiSeqskAdd.Checked   '請求先住所印字

                If radTokskYmd.Checked Then
                    .koSort = enmKoSort.TokskYmd
                Else
                    .koSort = enmKoSort.YmdToksk
                End If
                .tokuisakiBetu = chkTokuisakiBetu.Checked '得意先を別ページで出力する

                .gokeiUriOnly = chkGokeiUriOnly.Checked  '今回請求額は売上のみ合算する

                .FuyoFukumu = chkFuyoFukumu.Checked

                ' Select Case True takes the first checked radio in the listed order; if none is
                ' checked, Jogai becomes None.
                Select Case True
                    Case radJogai_Uri_Nyu_Sei_Zero.Checked
                        .Jogai = MDL_FK26_SEIQ.enmFk26Jogai.Uri_Nyk_Seq_Zero
                    Case radJogai_Uri_Sei_Zero.Checked
                        .Jogai = MDL_FK26_SEIQ.enmFk26Jogai.Uri_Seq_Zero
                    Case radJogai_Uri_Zero.Checked
                        .Jogai = MDL_FK26_SEIQ.enmFk26Jogai.Uri_Zero
                    Case radJogai_Sei_Zero.Checked
                        .Jogai = MDL_FK26_SEIQ.enmFk26Jogai.Seq_Zero
                    Case Else
                        .Jogai = MDL_FK26_SEIQ.enmFk26Jogai.None
                End Select

                '小数点以下処理
                Select Case True
                    Case radSurDecInjiZero.Checked
                        .SurInjiDecZero = enmInjiDecimalZero.Zero
                    Case radSurDecInjiSpace.Checked
                        .SurInjiDecZero = enmInjiDecimalZero.Space
                    Case Else
                        .SurInjiDecZero = enmInjiDecimalZero.Nasi
                End Select

                Select Case True
                    Case radJurDecInjiZero.Checked
                        .JurInjiDecZero = enmInjiDecimalZero.Zero
                    Case radJurDecInjiSpace.Checked
                        .JurInjiDecZero = enmInjiDecimalZero.Space
                    Case Else
                        .JurInjiDecZero = enmInjiDecimalZero.Nasi
                End Select

                Select Case True
                    Case radTankaDecInjiZero.Checked
                        .TankaInjiDecZero = enmInjiDecimalZero.Zero
                    Case radTankaDecInjiSpace.Checked
                        .TankaInjiDecZero = enmInjiDecimalZero.Space
                    Case Else
                        .TankaInjiDecZero = enmInjiDecimalZero.Nasi
                End Select

                ' Trimmed, so a code typed with surrounding spaces is stored without them.
                .TanCd = txtTanCd.Text.Trim

            End With

            RtnValue = 0
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString _
                   + vbCrLf + sf.GetMethod().Name
        End Try
        Return RtnValue

    End Function
    ''' <summary>
    ''' Each click flips the fold state, and the button caption changes to match.
    ''' </summary>
    Private Sub btnKyouyu_Click(sender As Object, e As EventArgs) Handles btnKyouyu.Click

        DispJoken1(Not m_IsDispJoken1)

    End Sub
    ''' <summary>
    ''' Expands or folds grpJoken1 by moving the form height, grpJoken2 to grpJoken4 and Panel1 by
    ''' the same distance. It shifts relative to the current positions without checking the current
    ''' state, so calls must alternate between True and False, which btnKyouyu_Click does through
    ''' m_IsDispJoken1.
    ''' </summary>
    Private Sub DispJoken1(ByVal PI_IsDisp As Boolean)

        '出力条件の詳細を表示する
        Dim myDif As Integer = m_Height_Joken1 - 20

        If PI_IsDisp Then
            grpJoken1.Height = m_Height_Joken1
            btnKyouyu.Text = "非表示"
            Me.Height = Me.Height + myDif
            ''都度指定
            grpJoken2.Location = New Point(grpJoken2.Location.X, grpJoken2.Location.Y + myDif)
            grpJoken3.Location = New Point(grpJoken3.Location.X, grpJoken3.Location.Y + myDif)
            grpJoken4.Location = New Point(grpJoken4.Location.X, grpJoken4.Location.Y + myDif)
            Panel1.Location = New Point(Panel1.Location.X, Panel1.Location.Y + myDif)
            m_IsDispJoken1 = True

        Else
            ' The folded height of 20 is the same 20 subtracted in myDif, so fold and expand move
            ' the controls by equal amounts and return the layout to where it started.
            grpJoken1.Height = 20 ' 高さを20に設定し折りたたむ
            btnKyouyu.Text = "表示"

            Me.Height = Me.Height - myDif 'グループの拡張分を減らす
            ''都度指定
            grpJoken2.Location = New Point(grpJoken2.Location.X, grpJoken2.Location.Y - myDif)
            grpJoken3.Location = New Point(grpJoken3.Location.X, grpJoken3.Location.Y - myDif)
            grpJoken4.Location = New Point(grpJoken4.Location.X, grpJoken4.Location.Y - myDif)
            Panel1.Location = New Point(Panel1.Location.X, Panel1.Location.Y - myDif)
            m_IsDispJoken1 = False
        End If

    End Sub

    ''' <summary>
    ''' Date-then-customer order forces the separate-page-per-customer option off and locks it with
    ''' the locked colour. Switching back unlocks it but leaves it unchecked.
    ''' </summary>
    Private Sub radYmdToksk_CheckedChanged(sender As Object, e As EventArgs) Handles radYmdToksk.CheckedChanged
        If radYmdToksk.Checked Then
            chkTokuisakiBetu.Enabled = False
            chkTokuisakiBetu.Checked = False
            chkTokuisakiBetu.BackColor = CtlDef.lockedBackColor
        Else
            chkTokuisakiBetu.Enabled = True
            chkTokuisakiBetu.BackColor = System.Drawing.Color.Transparent
        End If
    End Sub

End Class
