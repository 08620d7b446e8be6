Imports System.Threading

''' <summary>
''' 入金明細表 (LU02): start-up module. Written for the build (the first commit has none), in the shape of the other
''' programs' MDL_*_Main; holds the module fields that MDL_LU02_001 reads.
''' </summary>
Module MDL_LU02_Main

    Public Const C_MSGBOX_TITLE As String = "入金明細表"
    Public Const C_PG_ID As String = "LU02"

    Private m_mutex As Mutex
    Public m_frmSyori As FRM_COM09_001 = Nothing
    Public m_curJoken As Joken

    <STAThread>
    Public Sub Main()
        Dim strErrMsg As String = ""
        Dim isMainPrcOK As Boolean = False

        Try
            '二重起動のチェック
            m_mutex = New Mutex(False, Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", ""))
            ' WaitOne with a zero timeout returns at once; False means another instance already
            ' holds this named mutex, whose name joins the folder path and assembly name with
            ' every backslash removed.
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If
            ' Set only once the mutex is owned, so Finally releases it only then; releasing a
            ' mutex this thread does not own throws.
            isMainPrcOK = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            '共通用パラメータのセット
            gstrPgID = C_PG_ID

            '初期処理
            If FK01_Initialize(True, strErrMsg) <> 0 Then
                ' A non-zero result skips the start-up log, the form and FK01_Finalize, but
                ' Finally still runs.
                Exit Try
            End If

            '起動ログ
            FK01_WriteOpeLog("起動", "")

            'メイン画面の表示
            Using fMain As New FRM_LU02_001
                ' An Abort result set while the form is being built skips the message loop; Using
                ' still disposes the form.
                If fMain.DialogResult <> DialogResult.Abort Then
                    Application.Run(fMain)
                End If
            End Using

            '終了処理
            FK01_Finalize()
        Catch ex As Exception
            Dim st As New StackTrace(0)
            ' Frame 0 of a trace taken here is Main itself, so the message names Main, not the
            ' method that threw.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ToString
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If isMainPrcOK Then
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub
End Module
