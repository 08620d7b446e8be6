Option Explicit On

Imports System.Threading

''' <summary>
''' Main lets only one copy of the program run at a time. It first tries to take a mutex named after
''' the executable's path. If it gets it, it sets the program ID, runs the shared initialization and
''' shows FRM_D51_001 as the main window. Any error is collected in one message that is shown in
''' Finally. The mutex is released only when this process acquired it.
''' </summary>
Module MDL_D51_Main

    '==========================================================================================
    '   定数定義
    '==========================================================================================
    Public Const C_MSGBOX_TITLE As String = "棚卸入力"
    Public Const C_PG_ID As String = "D51"

    '==========================================================================================
    '   変数定義
    '==========================================================================================
    '   自プログラム内共通変数
    '------------------------------------------------------------------------------------------
    Private m_mutex As Mutex

    ''' <summary>
    ''' 棚卸データの抽出条件。GetData 等（MDL_D51_001）が読むので、呼ぶ前に画面から設定する。
    ''' </summary>
    Public D15_m_Joken As MDL_D51_001.Joken

    '==========================================================================================
    '''   <summary>
    '''   メイン
    '''   </summary>
    '==========================================================================================
    <STAThread()>
    Sub Main()
        Dim SbMsgErr As String = ""
        Dim Flag As String

        Dim bMutex As Boolean = False

        Try

            bMutex = False

            ' Backslashes are removed because a mutex name treats a backslash as a namespace
            ' separator.
            Flag = Replace(My.Application.Info.DirectoryPath + My.Application.Info.AssemblyName + ".exe", "\", "")
            m_mutex = New Mutex(False, Flag)      '2重起動禁止 Mutex名はEXE名と同名

            ' A zero timeout tests the mutex without waiting, so False means another instance
            ' already holds it.
            If m_mutex.WaitOne(0, False) = False Then
                bMutex = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                Exit Try
            End If
            ' bMutex records ownership, because ReleaseMutex on a mutex this thread does not own
            ' throws.
            bMutex = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            gstrPgID = C_PG_ID

            '**************************************************
            '    初期処理
            '**************************************************
            If FK01_Initialize(True, SbMsgErr) <> 0 Then
                ' On a nonzero status, Finally shows whatever reason SbMsgErr holds, and
                ' FK01_Finalize is skipped.
                Exit Try
            End If

            FK01_WriteOpeLog("起動", "")

            Using cform As New FRM_D51_001
                ' A form that reports Abort right after construction is disposed without being
                ' run.
                If cform.DialogResult <> DialogResult.Abort Then
                    Call Application.Run(cform)
                End If
            End Using

            FK01_Finalize()
        Catch ex As Exception
            ' Frame 0 is Main itself, so the message names Main, not the method that threw.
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
