Option Explicit On

Imports System.Threading

''' <summary>
''' Entry point: allows one copy to run, initializes through FK01, creates the year-data class and
''' runs the company form.
''' </summary>
Module MDL_M02_Main

    '==========================================================================================
    '   定数定義
    '==========================================================================================
    Public Const C_MSGBOX_TITLE As String = "会社登録"
    ''' <summary>
    ''' Copied into gstrPgID before initialization, which FRM_M02_001_Load later passes to
    ''' FK01_UpdateActivePG.
    ''' </summary>
    Public Const C_PG_ID As String = "M02"

    '==========================================================================================
    '   変数定義
    '==========================================================================================
    Private m_mutex As Mutex
    '販売年度クラス
    Public m_clsHanbNdo As CLS_C02_HanbNdo
    '追加する販売年度（FRM_M02_002 → FRM_M02_004 → FncInsert）
    Public m_usrHanb As CLS_C02_HanbNdo.gtypHanbNdo
    '販売年度情報画面 表示中フラグ
    Public m_frm002disp As Boolean = False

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
            ' Backslashes are removed because in a mutex name a backslash marks a namespace
            ' prefix. Because the name includes the directory, copies run from different folders
            ' do not block each other.
            Flag = Replace(My.Application.Info.DirectoryPath + My.Application.Info.AssemblyName + ".exe", "\", "")
            m_mutex = New Mutex(False, Flag)      '2重起動禁止 Mutex名はEXE名と同名
            ' WaitOne(0) returns at once; False means another process already owns the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                ' bMutex stays False here, so Finally does not release a mutex this process never
                ' owned.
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
                ' SbMsgErr, if FK01_Initialize filled it, is shown by Finally; the form is never
                ' opened.
                Exit Try
            End If

            FK01_WriteOpeLog("起動", "")

            ' Created after initialization because it takes gcnnMain, the same connection the
            ' forms use directly.
            m_clsHanbNdo = New CLS_C02_HanbNdo(gcnnMain)

            Using cform As New FRM_M02_001
                If cform.DialogResult <> DialogResult.Abort Then
                    Call Application.Run(cform)
                End If
            End Using

            ' Runs only when no exception was thrown, because it sits inside Try.
            FK01_Finalize()
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is Main itself, so the message ends with this method's
            ' signature.
            SbMsgErr = ex.Message + Chr(13) + Chr(10) + Chr(13) + Chr(10) _
                          + New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            If SbMsgErr <> "" Then
                MessageBox.Show(SbMsgErr, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' ReleaseMutex may only be called by the owning thread, so it is called only after
            ' WaitOne succeeded.
            If bMutex Then
                m_mutex.ReleaseMutex()
            End If
        End Try

    End Sub

End Module
