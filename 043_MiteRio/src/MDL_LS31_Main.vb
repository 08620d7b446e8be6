''' <summary>
''' Starts the supplier-ledger program as a single instance, using a named mutex that is tried once
''' without waiting. After initializing the shared FK01 layer with this program's ID, it logs
''' startup and runs the main form modally. Any error text, from an exception or left in msg, is
''' shown once in Finally.
''' </summary>
Module MDL_LS31_Main

    Public m_dsPrint As New DataSet              'レポートデザイン用データセット
    Public m_tclsDesignHaki As FKClass.clsDesignHaki    'FrmDesignMOD　引き渡し用クラス
    ''' <summary>
    ''' Filter settings read by every query builder in this report.
    ''' </summary>
    Public m_Joken As Joken                             '条件
    Public m_CmnDataSelect As FKClass.clsCmnDataSelect  '共通データセレクト用クラス

    Public Const C_MSGBOX_TITLE As String = "仕入先元帳"
    Public Const C_PG_ID As String = "LS31"

    ''' <summary>処理中ダイアログ</summary>
    Public m_frmSyori As FRM_COM09_001

    Private m_mutex As System.Threading.Mutex

    <STAThread()> Sub Main()
        Dim msg As String = ""
        Dim owns As Boolean = False
        Try
            ' Backslashes are stripped from the path because the mutex name treats a backslash as
            ' a namespace separator.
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
            Using f As New FRM_LS31_001
                ' The form's constructor can set Abort to cancel startup before any message loop
                ' begins.
                If f.DialogResult <> DialogResult.Abort Then Application.Run(f)
            End Using
            FK01.FK01_Finalize()
        Catch ex As Exception
            msg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            If msg <> "" Then MessageBox.Show(msg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Releasing a mutex this thread never acquired would throw, hence the owns flag.
            If owns Then m_mutex.ReleaseMutex()
        End Try
    End Sub

End Module
