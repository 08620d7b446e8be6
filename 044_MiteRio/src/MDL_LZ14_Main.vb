' Starts the lot ledger program: it allows one running instance per executable path, sets the
' program id and runs the shared initialization. It then logs the start, shows LotLedgerForm as
' the main window and finalizes when the window closes. In the Finally, any collected error
' message is shown and the mutex is released if this instance holds it.
Option Explicit On

Imports System.Threading

Module MDL_LZ14_Main

    '==========================================================================================
    '   定数定義
    '==========================================================================================
    Public Const C_MSGBOX_TITLE As String = "LOT台帳"
    Public Const C_PG_ID As String = "LZ14"

    '==========================================================================================
    '   変数定義
    '==========================================================================================
    '   自プログラム内共通変数
    '------------------------------------------------------------------------------------------
    Private m_mutex As Mutex
    ''' <summary>
    ''' Shared with LotQueries.GetData, which reads SoukoCd and LotRenban from it when building its
    ''' query.
    ''' </summary>
    Public m_Joken As New Joken

    Public m_frmSyori As FRM_COM09_001 = Nothing

    '==========================================================================================
    '''   <summary>
    '''   メイン
    '''   </summary>
    '==========================================================================================
    <STAThread()>
    Sub Main()
        Dim SbMsgErr As String = ""
        Dim strMutexName As String

        Dim bMutex As Boolean = False

        Try

            bMutex = False

            ' The mutex name is the executable's full path with backslashes removed, because a
            ' backslash in a mutex name is reserved for namespace prefixes. Copies of the program
            ' in different folders therefore get different names.
            strMutexName = Replace(My.Application.Info.DirectoryPath + My.Application.Info.AssemblyName + ".exe", "\", "")
            m_mutex = New Mutex(False, strMutexName)      '2重起動禁止 Mutex名はEXE名と同名

            ' A zero timeout makes WaitOne return at once; False means another process holds the
            ' mutex.
            If m_mutex.WaitOne(0, False) = False Then
                bMutex = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                Exit Try
            End If
            ' bMutex ensures ReleaseMutex in the Finally runs only after a successful WaitOne,
            ' because releasing an unowned mutex throws.
            bMutex = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            gstrPgID = C_PG_ID

            '**************************************************
            '    初期処理
            '**************************************************
            If FK01_Initialize(True, SbMsgErr) <> 0 Then
                Exit Try
            End If

            FK01_WriteOpeLog("起動", "")

            Using cform As New LotLedgerForm
                ' Application.Run is skipped when the form's DialogResult is already Abort right
                ' after construction.
                If cform.DialogResult <> DialogResult.Abort Then
                    Call Application.Run(cform)
                End If
            End Using

            ' Reached only after a normal run; a failed initialization or an exception skips it.
            FK01_Finalize()
        Catch ex As Exception
            SbMsgErr = ex.Message + Chr(13) + Chr(10) + Chr(13) + Chr(10) _
                          + New StackTrace().GetFrame(0).GetMethod.ToString

        Finally
            If SbMsgErr <> "" Then
                MessageBox.Show(SbMsgErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If bMutex Then
                m_mutex.ReleaseMutex()
            End If

        End Try

    End Sub

End Module
