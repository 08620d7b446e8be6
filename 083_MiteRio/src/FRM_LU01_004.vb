''' <summary>
''' A dialog for choosing a chart's sort order (Kin or Ara) and rank count. The constructor loads
''' both from shared fields of MDL_LU01_Main, and OK writes them back, so the module fields carry
''' the settings between this form and its caller. F5 triggers OK and Escape triggers Cancel.
''' Failures are shown in a message box with the current type and method name.
''' </summary>
Public Class FRM_LU01_004

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim errMessage As String = ""
        Try
            If MDL_LU01_Main.m_Chart_Sort = MDL_LU01_Main.ChartSort.Kin Then
                Me.radSort_Kin.Checked = True
            Else
                Me.radSort_Ara.Checked = True
            End If
            Me.txtRank.Value = MDL_LU01_Main.m_Chart_Rank

            Me.ActiveControl = Me.btnOk
        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()  'StackTraceオブジェクトの作成
            ' GetFrame(0) is the frame of the current method, so the message names this
            ' constructor, not the deeper method that threw.
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)  'StackFrameオブジェクトの取得
            errMessage = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name  'エラーメッセージ生成
        Finally
            If errMessage <> "" Then
                MessageBox.Show(errMessage, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort lets a ShowDialog caller tell a failed initialisation from a user cancel.
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    'キーイベント
    Private Sub FRM_LU01_004_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' While a custom control's drop-down is open, the keys go to that control and do not close
        ' the dialog.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) Then Return
        If Me.Enabled Then
            Select Case e.KeyCode
                Case Keys.F5
                    e.Handled = True
                    btnOk_Click(Nothing, Nothing)
                    Return
                ' Enter is matched but not handled, so it reaches the focused control unchanged.
                Case Keys.Enter
                Case Keys.Escape
                    e.Handled = True
                    btnCancel_Click(Nothing, Nothing)
            End Select
        End If
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim errMessage As String = ""
        Try
            If Me.radSort_Kin.Checked Then
                MDL_LU01_Main.m_Chart_Sort = MDL_LU01_Main.ChartSort.Kin
            Else
                MDL_LU01_Main.m_Chart_Sort = MDL_LU01_Main.ChartSort.Ara
            End If

            ' The sort order is already written above, so if converting the rank fails, the new
            ' sort choice stays saved and the form stays open.
            MDL_LU01_Main.m_Chart_Rank = CInt(Me.txtRank.Value.Value)

            Me.DialogResult = DialogResult.OK
            Me.Close()


        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()  'StackTraceオブジェクトの作成
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)  'StackFrameオブジェクトの取得
            errMessage = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name  'エラーメッセージ生成
        Finally
            If errMessage <> "" Then
                MessageBox.Show(errMessage, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' DialogResult stays unset here, so a modal ShowDialog call returns Cancel.
        Me.Close()
    End Sub
End Class
