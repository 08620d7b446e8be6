' Starts the program as a single instance, guarded by a named mutex built from the executable's
' folder and name. After the mutex check it runs the shared initialization, writes a startup log
' entry, runs the main form and then finalizes. Errors are gathered into strErrMsg and shown in
' Finally, which also releases the mutex only if this process took it.
Imports System.Threading

Module MDL_Main
    Public Const C_MSGBOX_TITLE As String = "売上参照"
    Public Const C_PG_ID As String = "D11S"    'プログラムID

    Private m_mutex As Mutex

    Public g_sMemo As String = ""              'メモ

    Sub Main()
        Dim strErrMsg As String = ""
        Dim strMutexNm As String
        Dim isMutex As Boolean = False

        Try
            isMutex = False

            '二重起動防止のチェック
            strMutexNm = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New Mutex(False, strMutexNm)
            ' A zero timeout tests ownership without blocking; False means another process holds
            ' the mutex.
            If Not m_mutex.WaitOne(0, False) Then
                'ミューテックスがすでに存在する場合メセージをだす
                isMutex = False
                Call MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Call Application.Exit()
                Exit Sub
            End If
            ' Only after this point does Finally release the mutex, because releasing one this
            ' process does not own throws.
            isMutex = True

            Call Application.EnableVisualStyles()
            Call Application.SetCompatibleTextRenderingDefault(False)

            'グローバル変数宣言
            gstrPgID = C_PG_ID

            '初期処理
            If FK01_Initialize(True, strErrMsg) <> 0 Then
                Exit Sub
            End If

            '操作ログ出力
            Call FK01_WriteOpeLog("起動", "")

            'その他の初期処理
            Dim dlg As ReceiptEntryForm = New ReceiptEntryForm()

            ' An Abort result right after construction means the form should not open, so it is
            ' disposed without starting a message loop.
            If dlg.DialogResult = DialogResult.Abort Then
                dlg.Dispose()
            Else
                Application.Run(dlg)
            End If

            '終了処理
            FK01_Finalize()

        Catch ex As Exception
            ' Frame 0 is Main itself, so the message names Main rather than where the exception
            ' arose.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + ControlChars.NewLine + ControlChars.NewLine + st.GetMethod.ToString()

        Finally
            'ユーザー未認識のエラー
            If strErrMsg <> "" Then
                Call MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            'ミューテックスの解放
            If isMutex Then
                m_mutex.ReleaseMutex()
            End If

        End Try

    End Sub

End Module
