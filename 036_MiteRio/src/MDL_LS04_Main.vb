Option Explicit On

Imports System.Threading

Module MDL_LS04_Main

    '==========================================================================================
    '   定数定義
    '==========================================================================================
    Public Const C_MSGBOX_TITLE As String = "支払明細表"
    Public Const C_PG_ID As String = "LS04"
    Public Const KOZA_SYU_FUTUU As Integer = 1      '口座種別 普通
    Public Const KOZA_SYU_TOUZA As Integer = 2      '口座種別 当座
    Public Const True_DB As Integer = 1             'DBのフラグ値 True
    Public Const False_DB As Integer = 0            'DBのフラグ値 False

    '==========================================================================================
    '   変数定義
    '==========================================================================================
    Private m_mutex As Mutex
    ''' <summary>
    ''' Main initializes this condition before the form opens, so it holds its initial state from
    ''' the first screen onward.
    ''' </summary>
    Public m_curJoken As New MDL_LS04_001.Joken     '現在の条件
    Public m_frmSyori As FRM_COM09_001 = Nothing    '進行状況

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
            ' The mutex name is the full executable path with every backslash removed. A backslash
            ' in a mutex name is read as a namespace separator, so removing them keeps the whole
            ' path as one plain name.
            Flag = Replace(My.Application.Info.DirectoryPath + My.Application.Info.AssemblyName + ".exe", "\", "")
            m_mutex = New Mutex(False, Flag)      '2重起動禁止 Mutex名はEXE名と同名
            ' A zero timeout tests ownership without waiting. False means another running instance
            ' already holds the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                ' Exit Try goes straight to Finally. bMutex is still False there, so a mutex this
                ' process never acquired is not released.
                Exit Try
            End If
            ' This is set only after WaitOne succeeds, so Finally releases only a mutex this
            ' process owns.
            bMutex = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            gstrPgID = C_PG_ID

            '初期処理
            If FK01_Initialize(True, SbMsgErr) <> 0 Then
                ' A non-zero result leaves its message in SbMsgErr for Finally to show, and
                ' FK01_Finalize is skipped.
                Exit Try
            End If

            FK01_WriteOpeLog("起動", "")

            m_curJoken.Initialize()
            Using cform As New FRM_LS04_001
                ' Application.Run blocks until the form closes. The Using block then disposes the
                ' form before finalization.
                Call Application.Run(cform)
            End Using

            FK01_Finalize()
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is Main itself, so the message ends with Main's
            ' signature.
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
