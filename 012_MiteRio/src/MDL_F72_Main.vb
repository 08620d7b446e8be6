Imports FK01   '環境設定・各種汎用処理

''' <summary>
''' マスタ単価・原価単価一括変更 (F72) の起動モジュール。Sub Main から画面 FRM_F72_001 を開く。
''' </summary>
Module MDL_F72_Main
    Public Const C_MSGBOX_TITLE As String = "マスタ単価・原価単価一括変更"
    Public Const C_PG_ID As String = "F72"

    Private m_mutex As System.Threading.Mutex

    <STAThread()> _
    Public Sub Main()
        Dim strMsg As String = ""
        Dim strMutexName As String
        Dim bStart As Boolean = False
        Try
            '多重起動のチェック
            strMutexName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            ' The name joins the folder and the assembly name without backslashes, so only a
            ' second start from the same folder is refused.
            m_mutex = New System.Threading.Mutex(False, strMutexName)
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If
            ' From here on the Finally releases the mutex. Earlier exits skip the release because
            ' the mutex was never acquired.
            bStart = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            gstrPgID = C_PG_ID
            ' gstrPgID is set first so that it is in place during initialization. A nonzero result
            ' ends startup, and any text in strMsg is shown by the Finally.
            If FK01.FK01_Initialize(True, strMsg) <> 0 Then Exit Try

            FK01_WriteOpeLog("起動", "")

            Using frm As New FRM_F72_001()
                If frm.DialogResult <> DialogResult.Abort Then
                    Application.Run(frm)
                End If
            End Using

            ' Reached only on the normal path, so an exception or Exit Try skips it.
            FK01.FK01_Finalize()

        Catch ex As Exception
            ' Frame 0 is Main itself, so the message names Main, not the method that threw.
            strMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If bStart Then m_mutex.ReleaseMutex()
        End Try
    End Sub

End Module
