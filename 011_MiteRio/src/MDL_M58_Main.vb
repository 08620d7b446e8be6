Imports FK01   '環境設定・各種汎用処理

''' <summary>
''' エキストラ単価登録 (M58) の起動モジュール。Sub Main と、画面 FRM_M58_001 / FRM_M58_002 が共有する
''' 処理クラスと権限を持つ。
''' </summary>
Module MDL_M58_Main
    Public Const C_MSGBOX_TITLE As String = "エキストラ単価登録"
    Public Const C_PG_ID As String = "M58"

    ''' <summary>
    ''' Held for the whole run so that a second start finds it taken. It is released in the Finally
    ''' only when this process acquired it.
    ''' </summary>
    Private m_mutex As System.Threading.Mutex

    '処理関連クラス（FRM_M58_001 の New で作成）
    Public m_clsExtraTnk As CLS_M58_ExtraTnk
    Public m_clsHinBnrTnk As CLS_M57_HinBnrTanka

    '権限関連変数
    Public m_kengenUpd As Boolean '更新権限
    Public m_kengenHyj As Boolean '表示権限
    Public m_kengenPrn As Boolean '印刷権限
    Public m_kengenDel As Boolean '削除権限

    <STAThread()> _
    Public Sub Main()
        Dim strMsg As String = ""
        Dim strMutexName As String
        Dim bStart As Boolean = False
        Try
            '多重起動のチェック
            strMutexName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            ' Backslashes are removed because Windows reads a backslash in a mutex name as a
            ' namespace separator. The name includes the folder, so copies in different folders do
            ' not block each other.
            m_mutex = New System.Threading.Mutex(False, strMutexName)
            ' A zero timeout makes WaitOne return at once, and False means another process owns
            ' the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If
            ' Set only after the mutex is owned, because ReleaseMutex on a mutex this thread does
            ' not own throws.
            bStart = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            gstrPgID = C_PG_ID
            If FK01.FK01_Initialize(True, strMsg) <> 0 Then Exit Try

            FK01_WriteOpeLog("起動", "")

            Using frm As New FRM_M58_001()
                ' A form whose construction set DialogResult to Abort is disposed without being
                ' run.
                If frm.DialogResult <> DialogResult.Abort Then
                    Application.Run(frm)
                End If
            End Using

            FK01.FK01_Finalize()

        Catch ex As Exception
            strMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If bStart Then m_mutex.ReleaseMutex()
        End Try
    End Sub

End Module
