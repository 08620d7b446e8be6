Option Explicit On

Imports System.Threading

''' <summary>
''' Single-instance launcher for FRM_DR01_001. The mutex is owned for the whole run, SbMsgErr
''' collects any startup or exception message for Finally to show, and bMutex records whether
''' ReleaseMutex is allowed.
''' </summary>
Module MDL_DR01_Main

    '==========================================================================================
    '   定数定義
    '==========================================================================================
    Public Const C_MSGBOX_TITLE As String = "見積更新履歴照会"
    Public Const C_PG_ID As String = "DR01"

    '==========================================================================================
    '   変数定義
    '==========================================================================================
    Private m_mutex As Mutex

    ''' <summary>
    ''' FRM_DR01_002 reads this on Load, so set it before showing that dialog.
    ''' </summary>
    Public g_sMemo As String = ""

    '==========================================================================================
    '''   <summary>
    '''   メイン
    '''   </summary>
    '==========================================================================================
    <STAThread()>
    Sub Main()
        Dim SbMsgErr As String = ""
        Dim bMutex As Boolean = False

        Try
            ' The name is the install folder path joined to the exe name with every backslash
            ' removed. A second copy started from the same folder finds the name taken, while a
            ' copy from another folder gets a different name and can run.
            m_mutex = New Mutex(False, Replace(My.Application.Info.DirectoryPath + My.Application.Info.AssemblyName + ".exe", "\", ""))      '2重起動禁止 Mutex名はEXE名と同名
            ' A timeout of 0 tests ownership without blocking; False means another process holds
            ' the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                ' Exit Try leaves bMutex False, so Finally does not call ReleaseMutex on a mutex
                ' this process never acquired, which would throw.
                Exit Try
            End If
            bMutex = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            FK01.gstrPgID = C_PG_ID

            '**************************************************
            '    初期処理
            '**************************************************
            If FK01.FK01_Initialize(True, SbMsgErr) <> 0 Then
                ' Finally still shows SbMsgErr if the initialize call left it non-empty;
                ' FK01_Finalize is skipped on this path.
                Exit Try
            End If

            FK01.FK01_WriteOpeLog("起動", "")

            Using cform As New FRM_DR01_001
                ' A form already in the Abort state after construction is disposed without running
                ' its message loop.
                If cform.DialogResult <> DialogResult.Abort Then
                    Call Application.Run(cform)
                End If
            End Using

            FK01.FK01_Finalize()
        Catch ex As Exception
            ' GetFrame(0) is Main's own frame, so the text names Main rather than the method that
            ' threw.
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
