''' <summary>
''' 入出庫明細表　詳細設定: names the condition now in force (MDL_LZ01_Main.m_curJoken, taken from
''' the main form's controls before this opens) and saves it as a user condition through
''' MDL_LZ01_001.SaveUserJoken. OK closes with DialogResult.OK, after which the main form lists
''' the name and searches again; Cancel/Esc saves nothing.
''' </summary>
Public Class FRM_LZ01_002

    Public Sub New(ByVal PI_JokenNm As String)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strMsg As String = ""
        Try
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)
            txtJokenNm.Text = PI_JokenNm
            Me.ActiveControl = txtJokenNm
        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    Private Sub FRM_LZ01_002_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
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

    ''' <summary>
    ''' 条件保存: 0 = saved, 1 = name missing or one of the fixed names, -1 = error (PO_ErrMsg).
    ''' </summary>
    Friend Shared Function SaveJoken(ByVal PI_JokenNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim jokenNm As String = Trim(PI_JokenNm)

        If jokenNm = "" Then
            PO_ErrMsg = "条件名を入力してください"
            Return 1
        End If
        If FK12_Joken.CheckIsDefaultJoken(jokenNm, MDL_LZ01_Main.m_defaultJoken) = True Then
            PO_ErrMsg = "既定の条件名には保存できません"
            Return 1
        End If

        MDL_LZ01_Main.m_curJoken.JokenNm = jokenNm
        If MDL_LZ01_001.SaveUserJoken(jokenNm, MDL_LZ01_Main.m_curJoken, PO_ErrMsg) < 0 Then Return -1
        Return 0
    End Function

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        Dim strMsg As String = ""

        Try
            If SaveJoken(txtJokenNm.Text, strMsg) = 1 Then
                Me.ActiveControl = txtJokenNm
                Exit Try
            End If
            If strMsg <> "" Then Exit Try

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
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
