' Handles the button and input events of a slip import/delete screen. A browse button picks a file
' path into txtFilePath_Sha, and seven setting buttons each store a target kind in m_taisyo before
' opening FRM_C22_002 modally. The radio buttons set m_DeleteFl and the caption of lblDenNo_Title.
' When the user presses F4, Space or a full-width space in txtDenNo, or opens its dropdown,
' txtDenNo_KeyDown uses the current m_DeleteFl to pick which slip lookup to open, then writes the
' chosen slip number back into txtDenNo. Most handlers catch exceptions into strMsg and show them
' in one exclamation box from their Finally block.
Imports MiteRio.MDL_C22_Main
Imports GrapeCity.Win.Editors

Partial Public Class FRM_C22_001
    Inherits FRM_COM01_001

    '''''''''''''''''''''''''''''''''''''''''''''''
    '　変数宣言
    '''''''''''''''''''''''''''''''''''''''''''''''

    '削除対象区分

    '''''''''''''''''''''''''''''''''''''''''''''''
    '　参照ボタン
    '''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub btnSansyo_Sha_Click(sender As System.Object, e As System.EventArgs) Handles btnSansyo_Sha.Click

        'エラーメッセージ
        Dim strMsg As String = ""

        ' Any failure while preparing or showing the dialog is turned into strMsg here and shown
        ' once from Finally, so the click never raises to the caller.
        Try
            'ファイルオープンダイアログクラスを宣言
            Dim pobjOpenFileDialog As New OpenFileDialog

            ' The dialog is seeded from the current text so that reopening it starts where the
            ' last chosen file was; blank text falls through to the desktop default.
            If Trim(txtFilePath_Sha.Text) <> "" Then
                Try
                    ' Example: trimmed text C:\data\in.txt gives FileName in.txt and
                    ' InitialDirectory C:\data.
                    pobjOpenFileDialog.FileName = FileIO.FileSystem.GetName(Trim(txtFilePath_Sha.Text))
                    pobjOpenFileDialog.InitialDirectory = FileIO.FileSystem.GetParentPath(Trim(txtFilePath_Sha.Text))
                Catch ex As Exception
                    ' GetName or GetParentPath can throw on text that is not a valid path; the
                    ' dialog then opens on the desktop with no preset name instead of failing the
                    ' whole click.
                    pobjOpenFileDialog.FileName = ""
                    pobjOpenFileDialog.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
                End Try
            Else
                pobjOpenFileDialog.FileName = ""
                pobjOpenFileDialog.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
            End If
            ' Filter entries come in description|pattern pairs, so this string defines two
            ' choices: text files, then all files.
            pobjOpenFileDialog.Filter = "テキストファイル(*.txt)|*.txt|すべてのファイル(*.*)|*.*"
            ' FilterIndex is one-based, so 1 preselects the text file entry.
            pobjOpenFileDialog.FilterIndex = 1
            pobjOpenFileDialog.Title = "インポートするファイルを指定してください"

            ' Only an OK result changes the box; cancelling leaves the previous path untouched.
            If pobjOpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                txtFilePath_Sha.Text = pobjOpenFileDialog.FileName
                ' Focus is returned to the path box so the user can continue from the field just
                ' filled.
                txtFilePath_Sha.Focus()
            End If

        Catch ex As Exception
            ' A StackTrace built inside the catch has this handler itself at frame 0, so the
            ' message names the handler, not the method that threw.
            Dim currentStackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & currentStackFrame.GetMethod().ReflectedType.ToString & vbNewLine & currentStackFrame.GetMethod().Name
        Finally
            ' An empty strMsg means no exception was caught, so no box is shown on success.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''
    '　各設定ボタン押下時の処理
    '''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub btnSettei_Mit_Click(sender As System.Object, e As System.EventArgs) Handles btnSettei_Mit.Click

        'エラーメッセージ
        Dim strMsg As String = ""
        ' Declared outside Try so that Finally can still dispose the form when construction or
        ' ShowDialog throws.
        Dim objForm As FRM_C22_002 = Nothing

        ' The target kind is stored in m_taisyo, not passed to FRM_C22_002; setting it before the
        ' form is created is the only link this handler gives the setting form.
        Try
            '対象のセット
            m_taisyo = enmTaisyo.Mit
            'インポート設定画面遷移
            objForm = New FRM_C22_002
            ' ShowDialog blocks here until the setting form closes; passing Me makes this form its
            ' owner.
            objForm.ShowDialog(Me)

            ' These two lines run only after the setting form has closed, and Finally resets both
            ' immediately afterwards.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

        Catch ex As Exception
            Dim currentStackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & currentStackFrame.GetMethod().ReflectedType.ToString & vbNewLine & currentStackFrame.GetMethod().Name
        Finally
            ' Finally runs on both success and failure, so the form is always left enabled with
            ' the default cursor when the handler ends.
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
            ' explicitly; the Nothing check covers a failure before New completed.
            If objForm IsNot Nothing Then
                objForm.Dispose()
                objForm = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the Mit setting button; only the value stored in m_taisyo (enmTaisyo.Jyu)
    ''' differs.
    ''' </summary>
    Private Sub btnSettei_Jyu_Click(sender As System.Object, e As System.EventArgs) Handles btnSettei_Jyu.Click

        'エラーメッセージ
        Dim strMsg As String = ""
        Dim objForm As FRM_C22_002 = Nothing

        Try
            '対象のセット
            m_taisyo = enmTaisyo.Jyu
            'インポート設定画面遷移
            objForm = New FRM_C22_002
            objForm.ShowDialog(Me)

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

        Catch ex As Exception
            Dim currentStackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & currentStackFrame.GetMethod().ReflectedType.ToString & vbNewLine & currentStackFrame.GetMethod().Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If objForm IsNot Nothing Then
                objForm.Dispose()
                objForm = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the other setting buttons, storing enmTaisyo.Uri before the setting form opens.
    ''' </summary>
    Private Sub btnSettei_Uri_Click(sender As System.Object, e As System.EventArgs) Handles btnSettei_Uri.Click

        'エラーメッセージ
        Dim strMsg As String = ""
        Dim objForm As FRM_C22_002 = Nothing

        Try
            '対象のセット
            m_taisyo = enmTaisyo.Uri
            'インポート設定画面遷移
            objForm = New FRM_C22_002
            objForm.ShowDialog(Me)

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

        Catch ex As Exception
            Dim currentStackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & currentStackFrame.GetMethod().ReflectedType.ToString & vbNewLine & currentStackFrame.GetMethod().Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If objForm IsNot Nothing Then
                objForm.Dispose()
                objForm = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the other setting buttons, storing enmTaisyo.Htu before the setting form opens.
    ''' </summary>
    Private Sub btnSettei_Htu_Click(sender As System.Object, e As System.EventArgs) Handles btnSettei_Htu.Click

        'エラーメッセージ
        Dim strMsg As String = ""
        Dim objForm As FRM_C22_002 = Nothing

        Try
            '対象のセット
            m_taisyo = enmTaisyo.Htu
            'インポート設定画面遷移
            objForm = New FRM_C22_002
            objForm.ShowDialog(Me)

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

        Catch ex As Exception
            Dim currentStackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & currentStackFrame.GetMethod().ReflectedType.ToString & vbNewLine & currentStackFrame.GetMethod().Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If objForm IsNot Nothing Then
                objForm.Dispose()
                objForm = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the other setting buttons, storing enmTaisyo.Sir before the setting form opens.
    ''' </summary>
    Private Sub btnSettei_Sir_Click(sender As System.Object, e As System.EventArgs) Handles btnSettei_Sir.Click

        'エラーメッセージ
        Dim strMsg As String = ""
        Dim objForm As FRM_C22_002 = Nothing

        Try
            '対象のセット
            m_taisyo = enmTaisyo.Sir
            'インポート設定画面遷移
            objForm = New FRM_C22_002
            objForm.ShowDialog(Me)

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

        Catch ex As Exception
            Dim currentStackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & currentStackFrame.GetMethod().ReflectedType.ToString & vbNewLine & currentStackFrame.GetMethod().Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If objForm IsNot Nothing Then
                objForm.Dispose()
                objForm = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the other setting buttons, storing enmTaisyo.Nyk before the setting form opens.
    ''' </summary>
    Private Sub btnSettei_Nyk_Click(sender As System.Object, e As System.EventArgs) Handles btnSettei_Nyk.Click

        'エラーメッセージ
        Dim strMsg As String = ""
        Dim objForm As FRM_C22_002 = Nothing

        Try
            '対象のセット
            m_taisyo = enmTaisyo.Nyk
            'インポート設定画面遷移
            objForm = New FRM_C22_002
            objForm.ShowDialog(Me)

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

        Catch ex As Exception
            Dim currentStackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & currentStackFrame.GetMethod().ReflectedType.ToString & vbNewLine & currentStackFrame.GetMethod().Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If objForm IsNot Nothing Then
                objForm.Dispose()
                objForm = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the other setting buttons, storing enmTaisyo.Sha before the setting form opens.
    ''' </summary>
    Private Sub btnSettei_Sha_Click(sender As System.Object, e As System.EventArgs) Handles btnSettei_Sha.Click

        'エラーメッセージ
        Dim strMsg As String = ""
        Dim objForm As FRM_C22_002 = Nothing

        Try
            '対象のセット
            m_taisyo = enmTaisyo.Sha
            'インポート設定画面遷移
            objForm = New FRM_C22_002
            objForm.ShowDialog(Me)

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

        Catch ex As Exception
            Dim currentStackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & currentStackFrame.GetMethod().ReflectedType.ToString & vbNewLine & currentStackFrame.GetMethod().Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If objForm IsNot Nothing Then
                objForm.Dispose()
                objForm = Nothing
            End If
        End Try

    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''
    '　共通イベント
    '''''''''''''''''''''''''''''''''''''''''''''''

    '-------------------------------------------------------------------------------
    '　処理概要：コントロールのプルダウンを開く瞬間の処理
    '-------------------------------------------------------------------------------
    Private Sub NrmCtrl_DropDownOpening(ByVal sender As System.Object, ByVal e As DropDownOpeningEventArgs) Handles txtDenNo.DropDownOpening

        '既定のイベントをキャンセル
        e.Cancel = True

        ' A synthetic F4 key event lets the dropdown button reuse the lookup path in
        ' txtDenNo_KeyDown instead of showing the control's own dropdown.
        Dim myEventArgs As New System.Windows.Forms.KeyEventArgs(Keys.F4)
        ' Dispatch is by control name, so one handler can serve more controls if more are added to
        ' its Handles clause.
        Select Case CType(sender, Control).Name
            Case txtDenNo.Name
                Call txtDenNo_KeyDown(sender, myEventArgs)
            Case Else
                ' Senders with no matching case do nothing, but the default dropdown has already
                ' been cancelled above.
                Exit Sub
        End Select

    End Sub

    '-------------------------------------------------------------------------------
    '　処理概要：コントロールのKEYPRESS処理
    '　　　　　　「全角スペースを半角スペースに変換する」旨を記述。
    '-------------------------------------------------------------------------------
    Private Sub txtNrmCtrl_KeyPress(ByVal sender As System.Object, ByVal e As KeyPressEventArgs) Handles txtDenNo.KeyPress

        ' Only the full-width space character is intercepted; every other key press reaches the
        ' text box unchanged.
        If e.KeyChar = "　" Then
            ' Handled stops the full-width space from being inserted into the text.
            e.Handled = True
            '全角スペース⇒空白に修正するロジック
            Dim myEventArgs As New System.Windows.Forms.KeyEventArgs(Keys.Space)
            ' The suppressed character is forwarded as Keys.Space, which txtDenNo_KeyDown treats
            ' the same as F4 and which therefore opens the lookup.
            Select Case CType(sender, Control).Name
                Case txtDenNo.Name
                    Call txtDenNo_KeyDown(sender, myEventArgs)
                Case Else
                    Exit Sub
            End Select
        End If

    End Sub

    '-------------------------------------------------------------------------------
    '　処理概要：F4キ－で呼ばれる参照画面
    '-------------------------------------------------------------------------------
    Private Sub txtDenNo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDenNo.KeyDown

        ' Space and F4, whether real or synthesized by the two handlers above, open the lookup;
        ' every other key is left to normal editing.
        Select Case e.KeyCode
            Case Keys.Space, Keys.F4
                ' Handled is set before the kind check, so Space never types a character into
                ' txtDenNo even when no lookup branch matches.
                e.Handled = True
                ' m_DeleteFl is set by radDelete_Click; whatever value it holds when the key
                ' arrives decides which lookup opens.
                Select Case m_DeleteFl
                    Case enmDeleteFl.Mit
                        ' Any lookup form left in OrderLookup.m_SansyoForm is disposed and cleared
                        ' before ShowSansyo is called again. Only this branch and the Jyu branch
                        ' do this.
                        If OrderLookup.m_SansyoForm IsNot Nothing Then
                            OrderLookup.m_SansyoForm.Dispose()
                            OrderLookup.m_SansyoForm = Nothing
                        End If
                        ' A fresh list is passed in each time, so on success index 0 holds a
                        ' record from this lookup only.
                        Dim pObjFK03Est As New List(Of OrderLookup.OrderRecord)

                        ' A nonzero return leaves txtDenNo unchanged and ends the handler.
                        If (OrderLookup.ShowSansyo(Me, pObjFK03Est, OrderLookup.genmFK03InitialCond_SyukkaFl.Any, False, False, OrderLookup.genmFK03JyuInitialCond_LogData.OutOfUse, False) <> 0) Then
                            ' FK01_FncToTopGamen is called with this form's handle on both the
                            ' nonzero and zero paths, so it always runs before the handler
                            ' continues or exits.
                            Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                            Exit Sub
                        End If
                        Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                        ' On a zero return the first record is read without a count check, so this
                        ' relies on ShowSansyo having added at least one entry; JDATA_NO is
                        ' written here and again in the With block below.
                        Me.txtDenNo.Text = pObjFK03Est(0).JDATA_NO
                        ' Resetting Modified marks the lookup-filled number as not user-edited.
                        txtDenNo.Modified = False
                        With pObjFK03Est(0)
                            Me.txtDenNo.Text = .JDATA_NO
                        End With

                    Case enmDeleteFl.Jyu
                        If OrderLookup.m_SansyoForm IsNot Nothing Then
                            OrderLookup.m_SansyoForm.Dispose()
                            OrderLookup.m_SansyoForm = Nothing
                        End If
                        Dim pObjFK03Jyu As New List(Of OrderLookup.OrderRecord)

                        ' Takes the same arguments as the Mit branch; only the field copied back
                        ' differs (JYU_NO instead of JDATA_NO).
                        If (OrderLookup.ShowSansyo(Me, pObjFK03Jyu, OrderLookup.genmFK03InitialCond_SyukkaFl.Any, False, False, OrderLookup.genmFK03JyuInitialCond_LogData.OutOfUse, False) <> 0) Then
                            Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                            Exit Sub
                        End If
                        Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                        Me.txtDenNo.Text = pObjFK03Jyu(0).JYU_NO
                        txtDenNo.Modified = False
                        With pObjFK03Jyu(0)
                            Me.txtDenNo.Text = .JYU_NO
                        End With

                    Case enmDeleteFl.Uri
                        ' Unlike the Mit and Jyu branches, this one has no shared lookup form to
                        ' dispose first.
                        Dim pObjFK03Uri As New List(Of FK03Uri.gtypFK03Uri)

                        If (FK03Uri.ShowSansyo(Me, pObjFK03Uri, FK03Uri.genmFK03InitialCond_KeijoFl.Any, False, False, FK03Uri.genmFK03UriInitialCond_LogData.OutOfUse) <> 0) Then
                            Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                            Exit Sub
                        End If
                        Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                        Me.txtDenNo.Text = pObjFK03Uri(0).DEN_NO
                        txtDenNo.Modified = False
                        With pObjFK03Uri(0)
                            Me.txtDenNo.Text = .DEN_NO
                        End With

                    Case enmDeleteFl.Htu
                        Dim pObjFK03Htu As New List(Of FK03Htu.gtypFK03Htu)

                        ' The integer 14 is an extra positional argument that only this lookup
                        ' takes; it is passed unchanged.
                        If (FK03Htu.ShowSansyo(Me, pObjFK03Htu, FK03Htu.genmFK03InitialCond_NyuukaFl.Any, 14, False, False, FK03Htu.genmFK03HtuInitialCond_LogData.OutOfUse) <> 0) Then
                            Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                            Exit Sub
                        End If
                        Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                        Me.txtDenNo.Text = pObjFK03Htu(0).HTU_NO
                        txtDenNo.Modified = False
                        With pObjFK03Htu(0)
                            Me.txtDenNo.Text = .HTU_NO
                        End With

                    Case enmDeleteFl.Sir
                        Dim pObjFK03Sir As New List(Of FK03Sir.gtypFK03Sir)

                        If (FK03Sir.ShowSansyo(Me, pObjFK03Sir, FK03Sir.genmFK03InitialCond_KeijoFl.Any, False, False, FK03Sir.genmFK03SirInitialCond_LogData.OutOfUse) <> 0) Then
                            Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                            Exit Sub
                        End If
                        Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                        Me.txtDenNo.Text = pObjFK03Sir(0).DEN_NO
                        txtDenNo.Modified = False
                        With pObjFK03Sir(0)
                            Me.txtDenNo.Text = .DEN_NO
                        End With

                    Case enmDeleteFl.Nyk
                        Dim pObjFK03Nyk As New List(Of FK03Nyk.gtypFK03Nyk)

                        ' This lookup's call has no initial-condition flag argument, unlike the
                        ' Uri, Htu and Sir lookups.
                        If (FK03Nyk.ShowSansyo(Me, pObjFK03Nyk, False, False, FK03Nyk.genmFK03NykInitialCond_LogData.OutOfUse) <> 0) Then
                            Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                            Exit Sub
                        End If
                        Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                        Me.txtDenNo.Text = pObjFK03Nyk(0).DEN_NO
                        txtDenNo.Modified = False
                        With pObjFK03Nyk(0)
                            Me.txtDenNo.Text = .DEN_NO
                        End With

                    Case enmDeleteFl.Sha
                        Dim pObjFK03Sha As New List(Of FK03Sha.gtypFK03Sha)

                        ' Same shape as the Nyk call: list, two False flags, then the log-data
                        ' condition.
                        If (FK03Sha.ShowSansyo(Me, pObjFK03Sha, False, False, FK03Sha.genmFK03ShaInitialCond_LogData.OutOfUse) <> 0) Then
                            Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                            Exit Sub
                        End If
                        Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                        Me.txtDenNo.Text = pObjFK03Sha(0).DEN_NO
                        txtDenNo.Modified = False
                        With pObjFK03Sha(0)
                            Me.txtDenNo.Text = .DEN_NO
                        End With

                End Select
            ' Other keys return without setting Handled, so normal typing in txtDenNo proceeds.
            Case Else
                Exit Sub
        End Select
    End Sub

    Private Sub txtDenNo_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtDenNo.Validating

        ' Validation only clears the Modified flag and never sets e.Cancel, so focus can always
        ' leave txtDenNo.
        If txtDenNo.Modified Then
            txtDenNo.Modified = False
        End If

    End Sub

    '----------------------------------------------
    ' ラジオ変更時
    '----------------------------------------------
    Private Sub radDelete_Click(sender As System.Object, e As System.EventArgs) Handles radEst.Click, radJyu.Click, radUri.Click, radHatyu.Click, radSir.Click, radNyk.Click, radSha.Click

        'エラーメッセージ
        Dim strMsg As String = ""

        Try
            ' DirectCast requires the sender to be a Control; any other sender throws and is
            ' reported through strMsg.
            Select Case DirectCast(sender, Control).Name
                Case radEst.Name
                    ' The caption names the slip kind whose number txtDenNo expects, and
                    ' m_DeleteFl selects the matching lookup for F4 or Space.
                    lblDenNo_Title.Text = "見積伝票No"
                    m_DeleteFl = enmDeleteFl.Mit

                Case radJyu.Name
                    lblDenNo_Title.Text = "受注伝票No"
                    m_DeleteFl = enmDeleteFl.Jyu

                Case radUri.Name
                    lblDenNo_Title.Text = "売上伝票No"
                    m_DeleteFl = enmDeleteFl.Uri

                Case radHatyu.Name
                    lblDenNo_Title.Text = "発注伝票No"
                    m_DeleteFl = enmDeleteFl.Htu

                Case radSir.Name
                    lblDenNo_Title.Text = "仕入伝票No"
                    m_DeleteFl = enmDeleteFl.Sir

                Case radNyk.Name
                    lblDenNo_Title.Text = "入金伝票No"
                    m_DeleteFl = enmDeleteFl.Nyk

                ' Case Else handles radSha and also any sender whose name matches none of the
                ' cases above, so those also select the Sha kind.
                Case Else
                    lblDenNo_Title.Text = "支払伝票No"
                    m_DeleteFl = enmDeleteFl.Sha

            End Select

        Catch ex As Exception
            ' Frame 0 again names this radio handler in the reported message.
            Dim currentStackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & currentStackFrame.GetMethod().ReflectedType.ToString & vbNewLine & currentStackFrame.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "伝票データインポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

End Class
