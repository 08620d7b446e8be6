''' <summary>
''' Start of 買掛残高一覧表 (LS30): Sub Main, and the conditions and progress dialog that the list form
''' and MDL_LS30_001 share.
''' </summary>
Module MDL_LS30_Main
    Public Const C_MSGBOX_TITLE As String = "買掛残高一覧表"
    Public Const C_PG_ID As String = "LS30"

    '関数の戻り値（HAJIME は処理が最後まで済まなかったとき）
    Public Const OK As Integer = Com01Def.Com01Err.Ok
    Public Const HAJIME As Integer = Com01Def.Com01Err.Err

    ''' <summary>帳票出力条件</summary>
    Public m_Joken As MDL_LS30_001.Joken
    ''' <summary>処理中ダイアログ</summary>
    Public m_frmSyori As FRM_COM09_001

    ''' <summary>
    ''' The mutex is held for the whole run, and only the instance that acquired it releases it in
    ''' Main's Finally.
    ''' </summary>
    Private m_mutex As System.Threading.Mutex

    <STAThread()> Sub Main()
        Dim msg As String = ""
        Dim owns As Boolean = False
        Try
            ' The mutex name is the exe path with backslashes removed, since these mark a
            ' namespace in kernel object names, so one copy runs per install folder.
            m_mutex = New System.Threading.Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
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
            Using f As New FRM_LS30_001
                ' A form that set DialogResult to Abort while being constructed is disposed
                ' without being run.
                If f.DialogResult <> DialogResult.Abort Then Application.Run(f)
            End Using
            FK01.FK01_Finalize()
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is Main itself, so the text ends with Main's signature
            ' rather than the place that threw.
            msg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            If msg <> "" Then MessageBox.Show(msg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If owns Then m_mutex.ReleaseMutex()
        End Try
    End Sub
End Module
