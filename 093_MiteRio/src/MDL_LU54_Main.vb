Option Explicit On

Imports System.Threading

Module MDL_LU54_Main

    '==========================================================================================
    '   定数定義
    '==========================================================================================
    Public Const C_MSGBOX_TITLE As String = "伝票リレー一覧表"
    ''' <summary>
    ''' Copied into gstrPgID at startup, before FK01_Initialize runs.
    ''' </summary>
    Public Const C_PG_ID As String = "LU54"

    '==========================================================================================
    '   変数定義
    '==========================================================================================
    '   自プログラム内共通変数
    '------------------------------------------------------------------------------------------
    Private m_mutex As Mutex
    ''' <summary>抽出条件（画面→MDL_LU54_001 の各 GetData_ が読む）</summary>
    Public m_Joken As New Joken

    ''' <summary>処理中フォーム</summary>
    Public m_frmSyori As FRM_COM09_001 = Nothing

    '==========================================================================================
    '''   <summary>
    '''   メイン
    '''   </summary>
    '==========================================================================================
    <STAThread()>
    Sub Main()
        Dim SbMsgErr As String = ""
        Dim Flag As String

        ' Becomes True only once the mutex is acquired, so the Finally block releases only a mutex
        ' this process owns.
        Dim bMutex As Boolean = False

        Try

            bMutex = False

            ' Backslashes are removed because Mutex names treat them as namespace separators. The
            ' name includes the install directory, so a copy in another directory gets its own
            ' mutex.
            Flag = Replace(My.Application.Info.DirectoryPath + My.Application.Info.AssemblyName + ".exe", "\", "")
            m_mutex = New Mutex(False, Flag)      '2重起動禁止 Mutex名はEXE名と同名

            ' A zero timeout returns at once, and False means another running instance already
            ' holds the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                bMutex = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                ' Exit Try still runs the Finally block, but SbMsgErr is empty here, so only the
                ' warning above is shown.
                Exit Try
            End If
            bMutex = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            gstrPgID = C_PG_ID

            '**************************************************
            '    初期処理
            '**************************************************
            If FK01_Initialize(True, SbMsgErr) <> 0 Then
                ' Initialization failed, so the form is never opened. Any text left in SbMsgErr is
                ' shown by the Finally block.
                Exit Try
            End If

            FK01_WriteOpeLog("起動", "")

            Using cform As New FRM_LU54_001
                ' The form can set DialogResult to Abort while it is being built, and then
                ' Application.Run is skipped.
                If cform.DialogResult <> DialogResult.Abort Then
                    Call Application.Run(cform)
                End If
            End Using

            FK01_Finalize()
        Catch ex As Exception
            ' The appended text is the signature of Main itself, the method where the exception
            ' was caught.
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
