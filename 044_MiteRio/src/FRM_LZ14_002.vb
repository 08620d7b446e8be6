''' <summary>
''' LOT台帳　詳細設定: chooses the printer that F10 (SubF10Syori of FRM_LZ14_001) reads as
''' ZenkaiPrinterName from the section FRM_LZ14_001 of the program ini. OK saves it and closes with
''' DialogResult.OK, after which the main form searches again; Cancel/Esc leaves the ini untouched.
''' </summary>
Public Class FRM_LZ14_002

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strMsg As String = ""
        ' The value is filled only when the ini read succeeds. An empty read leaves no previous
        ' printer.
        Dim strZenkaiPrinterNm As String = ""

        Try
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            '=======================================================================================
            ' デフォルトプリンタ(前回終了時の設定)をセット
            '=======================================================================================
            Dim pPrinter As String = ""
            Dim pZenkaiPrinter As String = ""
            Dim pWanPrinter As String = ""

            ' 前回設定されていたプリンタをセット
            If Com05_IniGet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName", strZenkaiPrinterNm) = 0 And strZenkaiPrinterNm <> "" Then
                pZenkaiPrinter = Trim(strZenkaiPrinterNm)
            End If

            ' ワンタッチ印刷設定(ini)チェック
            pWanPrinter = Com02_CheckWanPrinter(pZenkaiPrinter, "", False)

            ' コンボボックス設定
            Dim tppPrinter() As String = FK04_GetPrinter(pPrinter)
            For i As Integer = 0 To tppPrinter.Length - 1
                cboPrinter.Items.Add(tppPrinter(i))
            Next

            ' Priority is one-touch printer, then the printer saved last time, then pPrinter.
            If pWanPrinter <> "" Then
                FK04_GetComboSelectIndex(cboPrinter, pWanPrinter, True, 0, 1)
            ElseIf pZenkaiPrinter <> "" Then
                FK04_GetComboSelectIndex(cboPrinter, pZenkaiPrinter, True, 0, 1)
            Else
                ' 既定のプリンタ設定
                FK04_GetComboSelectIndex(cboPrinter, pPrinter, True, 0, 1)
            End If
            'プリンタの指定がない場合、先頭のプリンタを選択状態にする
            If cboPrinter.SelectedIndex = -1 And cboPrinter.Items.Count > 0 Then
                cboPrinter.SelectedIndex = 0
            End If

            Me.ActiveControl = cboPrinter

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort tells the caller that construction failed.
                DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    Private Sub FRM_LZ14_002_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        ' While a dropdown is open, keys are left to the dropdown, so Esc closes the list instead
        ' of the dialog.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then Exit Sub
        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode
            Case Keys.Escape
                e.Handled = True
                btnCancel_Click(Nothing, Nothing)
            Case Keys.F5
                e.Handled = True
                btnOk_Click(Nothing, Nothing)
        End Select
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        Dim strMsg As String = ""

        Try
            ' An empty printer name is rejected before anything is written to the ini.
            If Trim(cboPrinter.Text) = "" Then
                Me.ActiveControl = cboPrinter
                MessageBox.Show("プリンタを選択してください", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' プリンターの使用履歴を保持
            Com05_IniSet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName", cboPrinter.SelectedItem.Text)

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        ' Cancel ends the dialog without touching the ini.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
