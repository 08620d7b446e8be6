Imports FK01   '環境設定・各種汎用処理

''' <summary>
''' 鋼種形状寸法別単価登録 (M59) の起動モジュール。Sub Main と、画面 FRM_M59_001 / FRM_M59_002 が共有する
''' 処理クラスと権限を持つ。
''' </summary>
Module MDL_M59_Main
    Public Const C_MSGBOX_TITLE As String = "鋼種形状寸法別単価登録"
    Public Const C_PG_ID As String = "M59"

    ''' <summary>
    ''' Kept at module level so the mutex stays referenced until Main's Finally releases it.
    ''' </summary>
    Private m_mutex As System.Threading.Mutex

    '処理関連クラス（FRM_M59_001 の New で作成）
    Public m_clsKousyuTnk As CLS_M59_KousyuTnk
    Public m_clsJigyou As CLS_M20_Jigyou
    Public m_clsKousyu As CLS_M11_KOUSYU
    Public m_clsKeijou As CLS_M12_KEIJOU

    '権限関連変数
    Public m_kengenUpd As Boolean '更新権限
    Public m_kengenHyj As Boolean '表示権限
    Public m_kengenPrn As Boolean '印刷権限

    <STAThread()> _
    Public Sub Main()
        Dim strMsg As String = ""
        Dim strMutexName As String
        Dim bStart As Boolean = False
        Try
            '多重起動のチェック
            strMutexName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            ' Backslashes are stripped from the folder-plus-executable path, so only a repeat
            ' start from the same location is refused.
            m_mutex = New System.Threading.Mutex(False, strMutexName)
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If
            ' Ownership flag; ReleaseMutex in Finally runs only when this is True.
            bStart = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            gstrPgID = C_PG_ID
            ' On a non-zero return the form is never opened and FK01_Finalize is skipped; text
            ' placed in strMsg is shown in Finally.
            If FK01.FK01_Initialize(True, strMsg) <> 0 Then Exit Try

            FK01_WriteOpeLog("起動", "")

            Using frm As New FRM_M59_001()
                ' A form that set DialogResult to Abort while being built is disposed without
                ' entering the message loop.
                If frm.DialogResult <> DialogResult.Abort Then
                    Application.Run(frm)
                End If
            End Using

            FK01.FK01_Finalize()

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is Main, so the appended text names this method;
            ' FK01_Finalize has been skipped.
            strMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If bStart Then m_mutex.ReleaseMutex()
        End Try
    End Sub

End Module
