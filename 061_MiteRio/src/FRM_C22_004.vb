''' <summary>
''' A notice dialog whose constructor attaches it to the caller's form as owner and fixes its
''' border. On load it restores its Top and Left from the ini file at FK01.gstrMyPgIniFullPath,
''' under a section named after the form's Name. On closing it writes the current position back
''' under the same keys, so the position carries over to the next time the form is opened.
''' Exceptions in the constructor and in Load are caught and shown in a message box titled with
''' C_GAMEN_NAME instead of being raised to the caller.
''' </summary>
Public Class FRM_C22_004
    '================================================================================
    '内部定数
    '================================================================================
    Private Const C_GAMEN_NAME As String = "注意事項"            '画面名称

    ''' <summary>
    ''' The owner is only read, never reassigned, so passing it ByRef has no effect on the caller's
    ''' variable.
    ''' </summary>
    Public Sub New(ByRef PI_OwnerForm As System.Windows.Forms.Form)

        Dim WW_ERR_MSG As String                        'メッセージ

        '================================================================================
        'コンポーネントの初期化
        '================================================================================
        InitializeComponent()

        '================================================================================
        '内部変数の初期化
        '================================================================================
        WW_ERR_MSG = ""
        Try

            '================================================================================
            'オーナーフォーム設定
            '================================================================================
            Me.Owner = PI_OwnerForm

            '================================================================================
            'フォームの初期化（例外が発生する可能性のある処理を記述）
            '================================================================================
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle

        Catch ex As Exception
            '例外が発生した場合
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            ' Frame 0 of a fresh stack trace is the running method, so the message ends with this
            ' class name and the constructor's name.
            WW_ERR_MSG = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally

            '================================================================================
            '例外エラーメッセージ表示
            '================================================================================
            If WW_ERR_MSG <> "" Then
                MessageBox.Show(WW_ERR_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If

        End Try

    End Sub

    Private Sub FRM_C22_004_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim WW_ERR_MSG As String = "" '例外用エラーメッセージ
        ' The same buffer receives both ini values; the second read overwrites the first.
        Dim WW_TEXT As String = ""   '汎用

        Try

            '================================================================================
            '初期値設定
            '================================================================================

            '------------------------------------------------
            'ウィンドウの設定を復元
            '------------------------------------------------
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop_M", WW_TEXT) = 0 _
            And WW_TEXT <> "" Then
                ' A value is applied only when the read returns 0 and the text is non-empty; for
                ' example "120" puts the form 120 pixels down. Non-numeric text makes CInt throw,
                ' which skips the Left restore and shows the message.
                Me.Top = CInt(WW_TEXT)
            End If
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft_M", WW_TEXT) = 0 _
            And WW_TEXT <> "" Then
                Me.Left = CInt(WW_TEXT)
            End If

        Catch ex As Exception
            '例外が発生した場合
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            WW_ERR_MSG = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally

            '================================================================================
            '例外エラーメッセージ表示
            '================================================================================
            If WW_ERR_MSG <> "" Then
                MessageBox.Show(WW_ERR_MSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' This handler runs on every close, including after a failed Load, so whatever position the
    ''' form has at that moment is saved.
    ''' </summary>
    Private Sub FRM_C22_004_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        'ウィンドウの設定を保存
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop_M", CStr(Me.Top))
        ' These keys match the ones read in Load, so the saved values are restored on the next
        ' open.
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft_M", CStr(Me.Left))
    End Sub

End Class
