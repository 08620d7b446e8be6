Option Strict Off
Option Explicit On

'----------------------------------------------------------------------
'　モジュール名      ：MDL_MR42_Main
'　モジュール概要    ：仕入先履歴照会 起動モジュール(Sub Main)
'----------------------------------------------------------------------
Module MDL_MR42_Main

    Public Const C_MSGBOX_TITLE As String = "仕入先履歴照会"
    Public Const C_PG_ID As String = "MR42"
    ''' <summary>
    ''' The mutex is kept in a module field, so it stays referenced for the whole run of Main.
    ''' </summary>
    Private m_mutex As System.Threading.Mutex

    <STAThread()> Sub Main()
        Dim wErrMsg As String = ""
        Dim wMutexLock As Boolean = False
        Try
            '同一プログラムの２重起動の防止
            m_mutex = New System.Threading.Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' A wait of 0 returns at once; False means another process already owns the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If
            ' Finally releases the mutex only when this flag is set, because releasing a mutex
            ' this thread does not own throws.
            wMutexLock = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)
            FK01.gstrPgID = C_PG_ID

            '共通部初期処理
            If FK01.FK01_Initialize(True, wErrMsg) <> 0 Then
                Exit Try
            End If

            'オペレーションログ書き込み　起動
            FK01.FK01_WriteOpeLog("起動", "")

            Using frm As New FRM_MR42_001
                ' If the form's construction left DialogResult at Abort, the message loop is never
                ' started.
                If frm.DialogResult <> DialogResult.Abort Then
                    Application.Run(frm)
                End If
            End Using

            ' Finalize runs only on the normal path, not after an early exit or exception.
            FK01.FK01_Finalize()

        Catch ex As Exception
            wErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            ' Every error message, from initialization or from an exception, is shown here once.
            If wErrMsg <> "" Then
                MessageBox.Show(wErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If wMutexLock Then
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub

End Module
