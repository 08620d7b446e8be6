Option Strict On
Option Explicit On

Imports System.Threading

Module MDL_LS03_Main

    Public Const C_MSGBOX_TITLE = "仕入明細表"
    Public Const C_PG_ID = "LS03"

    Private m_mutex As Mutex
    Public m_defaultJoken As New List(Of String)
    Public m_frmSyori As FRM_COM09_001 = Nothing
    Public m_curJoken As MDL_LS03_001.Joken
    Public m_ExcelTemplateNm As String
    ''' -----------------------------------------------------------------------
    ''' <summary>
    '''     Main処理</summary>
    ''' -----------------------------------------------------------------------
    <STAThread>
    Public Sub Main()
        Dim strErrMsg As String = ""
        Dim w_AppTitle As String
        Dim isMainPrcOK As Boolean = False

        Try
            '二重起動のチェック
            isMainPrcOK = False
            ' Backslashes are removed from the mutex name because Windows reserves them in kernel
            ' object names for a namespace prefix. Folder C:\Apps with assembly LS03 gives
            ' "C:AppsLS03.exe", so copies in different folders do not block each other.
            w_AppTitle = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")

            m_mutex = New Mutex(False, w_AppTitle)

            ' A timeout of zero tests the mutex without waiting, and False means another process
            ' already owns it.
            If m_mutex.WaitOne(0, False) = False Then
                isMainPrcOK = False
                '二重起動の場合
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
            Else
                ' This flag is True only once this process owns the mutex, so Finally releases it
                ' only then; ReleaseMutex throws when the thread does not own the mutex.
                isMainPrcOK = True

                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)

                '共通用パラメータのセット
                gstrPgID = C_PG_ID

                '初期処理
                If FK01_Initialize(True, strErrMsg) <> 0 Then
                    ' Exit Sub inside Try still runs Finally, so the mutex is released and any
                    ' message that FK01_Initialize put in strErrMsg is shown.
                    Exit Sub
                End If

                '起動ログ
                FK01_WriteOpeLog("起動", "")

                'メイン画面の表示
                Using fMain As New FRM_LS03_001
                    If fMain.DialogResult <> DialogResult.Abort Then
                        Application.Run(fMain)
                    End If
                End Using

                '終了処理
                FK01_Finalize()
            End If
        Catch ex As Exception
            ' Frame 0 of a StackTrace built here is Main, so the message names Main and not the
            ' method that threw.
            Dim st As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ToString
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If isMainPrcOK = True Then
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub

End Module
