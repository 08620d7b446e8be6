' Checks a product code typed into this dialog before the OK button may confirm it. Pressing Enter
' runs three checks in turn: the code must exist in the product master, must not already have a
' composition header, and must carry a non-zero finished-product flag. Any failure disables OK and
' either shows a reason in lblSetumei or queues a message box through strMsg. Only a code that
' passes all three enables OK and moves focus to it. The lookups use the module-level m_clsKousei
' and m_clsHin, which must already exist when Enter is handled.
Imports FK02     'コントロール
Imports FK04     '検索フォーム


Public Class FRM_M66_004
    Private Sub FRM_M66_004_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblSetumei.Text = ""
        btnOk.Enabled = False

    End Sub

    Private Sub txtNewHinCd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtNewHinCd.KeyDown
        Dim strMsg As String = ""
        Dim uflgInfo As New List(Of CLS_M66_Kousei.gtypKouseiHd)()
        Dim returnCd As Integer

        Dim uinfKousei As New CLS_M66_Kousei.gtypKouseiHd
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    e.Handled = True 'ピピッを消す

                    '登録がなければEXIT
                    FK02_Search_Hin(txtNewHinCd.Text, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0)
                    ' FK02_Search_Hin fills the shared FK02.gusrFK02_Hin, and an empty HIN_CD
                    ' means no product matched, so the input is cleared.
                    If FK02.gusrFK02_Hin.HIN_CD = "" Then
                        txtNewHinCd.Text = ""
                        lblSetumei.Text = "この商品コードは商品マスタに登録されていません"
                        btnOk.Enabled = False

                        Exit Sub
                    End If

                    returnCd = m_clsKousei.GetOneKousei(txtNewHinCd.Text, uinfKousei, strMsg)
                    ' Only return code 15 lets validation continue. A 0 means a header was found
                    ' for this code. Any other value is a lookup failure that is reported by the
                    ' Finally block.
                    Select Case returnCd
                        Case 15

                        Case 0
                            lblSetumei.Text = "この商品は既に完成品として使用しています"
                            btnOk.Enabled = False

                            Exit Sub
                        Case Else
                            strMsg = "登録済完成品ｺｰﾄﾞの取得に失敗しました"
                            btnOk.Enabled = False

                            Exit Sub
                    End Select
                    Dim uinfHin As New CLS_M52_Hin.gtypHin
                    returnCd = m_clsHin.GetOneHin(txtNewHinCd.Text, uinfHin, strMsg, MstDef.defFindSiyoKbn.All)
                    If (returnCd = 0) Then
                        ' A zero KANSEIHIN_FL rejects the code, and any non-zero value passes.
                        If uinfHin.KANSEIHIN_FL <> 0 Then
                        Else
                            lblSetumei.Text = "この商品は完成品ではありません"
                            btnOk.Enabled = False

                            Exit Sub
                        End If
                    Else
                        '漏れの場合
                        strMsg = "商品ｺｰﾄﾞの取得に失敗しました"
                        btnOk.Enabled = False
                        Exit Sub
                    End If

                    lblSetumei.Text = ""
                    btnOk.Enabled = True
                    ' With focus on OK, the next Enter, or F5, confirms the checked code.
                    Me.ActiveControl = btnOk
                Case Else
            End Select

        Catch ex As Exception
            ' Both this message and the strMsg values set in the failure branches are shown by
            ' Finally, while lblSetumei texts never reach a message box.
            strMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod.Name

        Finally
            If (strMsg <> "") Then
                MessageBox.Show(strMsg, "構成品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
        End Try

    End Sub

    Private Sub FRM_M66_004_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                e.Handled = True 'ピピッを消す

                Me.Close()
            Case Keys.F5
                e.Handled = True 'ピピッを消す

                ' F5 reuses the button handler, but only after a successful Enter check has
                ' enabled it.
                If btnOk.Enabled Then btnOk_Click(Nothing, Nothing)
        End Select
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' The caller can tell a confirmed code from Escape or Cancel, which close without setting
        ' OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub


End Class
