''' <summary>
''' Dialog for editing twelve titled remark fields and one longer header note, all held in the
''' shared g_SyosaiKoumoku object. On load, titles come from global strings and text comes from
''' g_SyosaiKoumoku. OK checks the note's Shift-JIS byte size, then writes every field back and
''' closes with an OK result. Cancel closes without writing, so the shared values stay as they were.
''' Escape and F5 on the form run the same Cancel and OK handlers.
''' </summary>
Public Class FRM_D65_002

    '------------------------------------------------------------------------------------------------------
    ' FRM_D65_002　画面ロード時処理
    '------------------------------------------------------------------------------------------------------
    Private Sub FRM_D65_002_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'ショートカットキー制御
        CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)
        ' The note box is aligned top-left so multi-line text begins in the upper corner.
        txtHd_Bikou.ContentAlignment = ContentAlignment.TopLeft

        ' MaxLength counts characters, not bytes, so each remark box accepts up to 40 characters
        ' whether they are single- or double-byte.
        txtRemarks_1.MaxLength = 40                '文字数制限 追加 2020/12/28
        txtRemarks_2.MaxLength = 40                '文字数制限 追加 2020/12/28
        txtRemarks_3.MaxLength = 40                '文字数制限 追加 2020/12/28
        txtRemarks_4.MaxLength = 40                '文字数制限 追加 2020/12/28
        txtRemarks_5.MaxLength = 40                '文字数制限 追加 2020/12/28
        txtRemarks_6.MaxLength = 40                '文字数制限 追加 2020/12/28
        txtRemarks_7.MaxLength = 40                '文字数制限 追加 2020/12/28
        txtRemarks_8.MaxLength = 40                '文字数制限 追加 2020/12/28
        txtRemarks_9.MaxLength = 40                '文字数制限 追加 2020/12/28
        txtRemarks_10.MaxLength = 40               '文字数制限 追加 2020/12/28
        txtRemarks_11.MaxLength = 40               '文字数制限 追加 2020/12/28
        txtRemarks_12.MaxLength = 40               '文字数制限 追加 2020/12/28

        ' Counts characters, so the box can hold 600 full-width characters; the byte limit in
        ' btnOk_Click is the tighter check.
        txtHd_Bikou.MaxLength = 600               '文字数制限 追加 2020/12/29

        ' Each label's caption comes from a global string, so the dialog's field titles can change
        ' without touching this form.
        lblRemarks_1_Title.Text = gstrKAKOU_REMARKS_1_TITLE
        lblRemarks_2_Title.Text = gstrKAKOU_REMARKS_2_TITLE
        lblRemarks_3_Title.Text = gstrKAKOU_REMARKS_3_TITLE
        lblRemarks_4_Title.Text = gstrKAKOU_REMARKS_4_TITLE
        lblRemarks_5_Title.Text = gstrKAKOU_REMARKS_5_TITLE
        lblRemarks_6_Title.Text = gstrKAKOU_REMARKS_6_TITLE
        lblRemarks_7_Title.Text = gstrKAKOU_REMARKS_7_TITLE
        lblRemarks_8_Title.Text = gstrKAKOU_REMARKS_8_TITLE
        lblRemarks_9_Title.Text = gstrKAKOU_REMARKS_9_TITLE
        lblRemarks_10_Title.Text = gstrKAKOU_REMARKS_10_TITLE
        lblRemarks_11_Title.Text = gstrKAKOU_REMARKS_11_TITLE
        lblRemarks_12_Title.Text = gstrKAKOU_REMARKS_12_TITLE

        ' Filling the boxes from g_SyosaiKoumoku means reopening the dialog shows the last values
        ' that OK accepted.
        txtRemarks_1.Text = g_SyosaiKoumoku.KakouSyosai_Remarks_1
        txtRemarks_2.Text = g_SyosaiKoumoku.KakouSyosai_Remarks_2
        txtRemarks_3.Text = g_SyosaiKoumoku.KakouSyosai_Remarks_3
        txtRemarks_4.Text = g_SyosaiKoumoku.KakouSyosai_Remarks_4
        txtRemarks_5.Text = g_SyosaiKoumoku.KakouSyosai_Remarks_5
        txtRemarks_6.Text = g_SyosaiKoumoku.KakouSyosai_Remarks_6
        txtRemarks_7.Text = g_SyosaiKoumoku.KakouSyosai_Remarks_7
        txtRemarks_8.Text = g_SyosaiKoumoku.KakouSyosai_Remarks_8
        txtRemarks_9.Text = g_SyosaiKoumoku.KakouSyosai_Remarks_9
        txtRemarks_10.Text = g_SyosaiKoumoku.KakouSyosai_Remarks_10
        txtRemarks_11.Text = g_SyosaiKoumoku.KakouSyosai_Remarks_11
        txtRemarks_12.Text = g_SyosaiKoumoku.KakouSyosai_Remarks_12
        txtHd_Bikou.Text = g_SyosaiKoumoku.KakouSyosai_Hd_Bikou

    End Sub

    '------------------------------------------------------------------------------------------------------
    ' btnOk_Click　ＯＫボタンクリック時処理
    '------------------------------------------------------------------------------------------------------
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        '国内フォントはShift-JISの２バイト
        If System.Text.Encoding.GetEncoding(932).GetByteCount(txtHd_Bikou.Text) > 600 Then
            ' Code page 932 counts each full-width character as two bytes, so 300 full-width
            ' characters make 600 bytes and pass, while 301 make 602 and are rejected. Exit Sub
            ' keeps the dialog open and leaves g_SyosaiKoumoku unchanged.
            MessageBox.Show("備考の文字数がオーバーしています。", "加工入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Fields are written only after the byte check passes, so a rejected note never leaves a
        ' partial update in the shared object.
        g_SyosaiKoumoku.KakouSyosai_Remarks_1 = txtRemarks_1.Text
        g_SyosaiKoumoku.KakouSyosai_Remarks_2 = txtRemarks_2.Text
        g_SyosaiKoumoku.KakouSyosai_Remarks_3 = txtRemarks_3.Text
        g_SyosaiKoumoku.KakouSyosai_Remarks_4 = txtRemarks_4.Text
        g_SyosaiKoumoku.KakouSyosai_Remarks_5 = txtRemarks_5.Text
        g_SyosaiKoumoku.KakouSyosai_Remarks_6 = txtRemarks_6.Text
        g_SyosaiKoumoku.KakouSyosai_Remarks_7 = txtRemarks_7.Text
        g_SyosaiKoumoku.KakouSyosai_Remarks_8 = txtRemarks_8.Text
        g_SyosaiKoumoku.KakouSyosai_Remarks_9 = txtRemarks_9.Text
        g_SyosaiKoumoku.KakouSyosai_Remarks_10 = txtRemarks_10.Text
        g_SyosaiKoumoku.KakouSyosai_Remarks_11 = txtRemarks_11.Text
        g_SyosaiKoumoku.KakouSyosai_Remarks_12 = txtRemarks_12.Text
        g_SyosaiKoumoku.KakouSyosai_Hd_Bikou = txtHd_Bikou.Text

        ' Setting DialogResult tells a caller using ShowDialog that the values were accepted.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    '------------------------------------------------------------------------------------------------------
    ' btnCancel_Click　キャンセルボタンクリック時処理
    '------------------------------------------------------------------------------------------------------
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Nothing is copied back, so edits made in the boxes are discarded.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub


    '**************************************************
    ' フォームのキーイベント(KeyDown)
    '**************************************************
    Private Sub FRM_D65_002_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        '入力可、かつ非警告状態の場合
        If Not CtlDef.GetCustomControlIsDroppedDown(ActiveControl) AndAlso _
            Me.Enabled Then

            ' Keys are handled only when no custom control's drop-down is open and the form is
            ' enabled. The open drop-down can keep Escape for itself, and a disabled form ignores
            ' input.
            Select Case e.KeyCode
                Case Keys.Escape
                    e.Handled = True
                    ' The handlers ignore their arguments, so passing Nothing is enough. Setting
                    ' Handled first keeps the key from being processed further.
                    btnCancel_Click(Nothing, Nothing)
                Case Keys.F5
                    e.Handled = True
                    ' F5 goes through the same byte check as clicking OK, so an oversized note is
                    ' still rejected.
                    btnOk_Click(Nothing, Nothing)
            End Select
        End If
    End Sub

End Class
