' Start-up module of LU31 (得意先元帳): Sub Main in the common shape of the suite's programs
' (programs.md §1d), with the module fields the forms read (m_Joken, m_frmSyori).
Module MDL_LU31_Main

    Public Const C_MSGBOX_TITLE As String = "得意先元帳"
    Public Const C_PG_ID As String = "LU31"

    ''' <summary>抽出条件（FRM_LU31_001 と詳細設定 FRM_LU31_002 が共有）</summary>
    Public m_Joken As MDL_LU31_001.Joken
    ''' <summary>処理中ダイアログ</summary>
    Public m_frmSyori As FRM_COM09_001

    Private m_mutex As System.Threading.Mutex

    <STAThread()> Sub Main()
        Dim msg As String = ""
        Dim owns As Boolean = False
        Try
            ' The mutex name is the full exe path with the backslashes removed, so a second start
            ' of the same exe is refused, while copies in other folders get other names;
            ' WaitOne(0, False) tests without waiting.
            m_mutex = New System.Threading.Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            If Not m_mutex.WaitOne(0, False) Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If
            ' owns turns true only after the mutex is acquired, so Finally releases only a mutex
            ' this thread holds.
            owns = True
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)
            FK01.gstrPgID = C_PG_ID
            If FK01.FK01_Initialize(True, msg) <> 0 Then Exit Try
            FK01.FK01_WriteOpeLog("起動", "")
            Using f As New FRM_LU31_001
                ' A form whose constructor set DialogResult to Abort is disposed without being
                ' run.
                If f.DialogResult <> DialogResult.Abort Then Application.Run(f)
            End Using
            FK01.FK01_Finalize()
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is Main itself, so the message names Main, not the
            ' method that threw.
            msg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            If msg <> "" Then MessageBox.Show(msg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If owns Then m_mutex.ReleaseMutex()
        End Try
    End Sub

End Module
