''' <summary>
''' 概況書 起動モジュール
''' </summary>
Module MDL_LU61_Main

    Public Const C_MSGBOX_TITLE As String = "概況書"
    Public Const C_PG_ID As String = "LU61"

    ''' <summary>画面の検索条件(MDL_LU61_001.Joken)</summary>
    Public m_Joken As MDL_LU61_001.Joken

    Private m_mutex As System.Threading.Mutex

    <STAThread()> _
    Sub Main()
        Dim msg As String = ""
        Dim owns As Boolean = False

        Try
            ' The mutex is named after the exe's full path with the backslashes removed, because a
            ' backslash marks a namespace in kernel object names. A copy started from another
            ' folder gets a different name and is not blocked.
            m_mutex = New System.Threading.Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' WaitOne with a zero timeout returns at once, so a second start shows the message and
            ' leaves without waiting.
            If Not m_mutex.WaitOne(0, False) Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If
            owns = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            FK01.gstrPgID = C_PG_ID
            If FK01.FK01_Initialize(True, msg) <> 0 Then Exit Try
            FK01.FK01_WriteOpeLog("起動", "")

            Using f As New FRM_LU61_001
                If f.DialogResult <> DialogResult.Abort Then Application.Run(f)
            End Using

            FK01.FK01_Finalize()

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & _
                  sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                  sf.GetMethod.Name
        Finally
            If msg <> "" Then MessageBox.Show(msg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' owns is set only after the wait succeeds, so a refused start never calls
            ' ReleaseMutex on a mutex it does not hold.
            If owns Then m_mutex.ReleaseMutex()
        End Try

    End Sub

End Module
