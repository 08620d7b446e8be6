Option Explicit On
Imports System.Threading

Module MDL_LS01_Main

    Public Const C_MSGBOX_TITLE As String = "発注明細表"
    Public Const C_PG_ID As String = "LS01"

    Private m_mutex As Mutex                        'ミューテックス
    Public m_frmSyori As FRM_COM09_001 = Nothing    '処理中フォーム

    Public m_curJoken As MDL_LS01_001.Joken         '今開いている条件情報

    Public m_defaultJoken As New List(Of String)    'デフォルト条件の項目名

    Public m_ExcelTemplateNm As String              '処理に使用するテンプレートファイル

    '---------------------------------------------------------------------------
    'メイン処理
    '---------------------------------------------------------------------------
    <STAThread()>
    Public Sub Main()
        Dim strMsg As String = ""
        Dim strMutexName As String
        Dim LockFlg As Boolean = False

        Try
            'Mutexの作成（実行ファイルのパスから「\」を除いた名前）
            strMutexName = Replace(My.Application.Info.DirectoryPath + My.Application.Info.AssemblyName + ".exe", "\", "")
            ' The mutex name is the executable's full path with backslashes removed, so only
            ' copies started from the same folder share it. A copy started from another folder is
            ' not blocked.
            m_mutex = New System.Threading.Mutex(False, strMutexName)

            ' WaitOne with a timeout of 0 tests ownership without blocking. False means another
            ' process already holds the mutex.
            If m_mutex.WaitOne(0, False) = False Then  'すでに起動していたら終了
                MessageBox.Show("このアプリケーションを複数起動することはできません",
                                C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                Exit Sub
            End If
            ' LockFlg makes the Finally block release the mutex only when this process acquired
            ' it, because ReleaseMutex on an unowned mutex throws.
            LockFlg = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            '初期処理
            FK01.gstrPgID = C_PG_ID
            ' A nonzero result ends the run, and any text left in strMsg is shown by the Finally
            ' block.
            If FK01.FK01_Initialize(True, strMsg) <> 0 Then
                Exit Sub
            End If

            '操作ログ
            FK01.FK01_WriteOpeLog("起動", "")

            Using frmMain = New FRM_LS01_001()
                ' If DialogResult is already Abort after construction, the message loop is
                ' skipped, but FK01_Finalize still runs.
                If frmMain.DialogResult <> System.Windows.Forms.DialogResult.Abort Then
                    Application.Run(frmMain)
                End If
            End Using

            '終了処理
            FK01.FK01_Finalize()

        Catch ex As Exception
            ' An exception skips FK01_Finalize. Its message and stack trace are shown in the
            ' Finally block.
            strMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + ex.StackTrace
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If LockFlg = True Then
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub

End Module
