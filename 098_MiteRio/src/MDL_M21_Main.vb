Imports FK01   '環境設定・各種汎用処理

''' <summary>
''' 補助分類登録 (M21) の起動モジュール。Sub Main と、画面 FRM_M21_001 が使う権限と選択リストを持つ。
''' </summary>
Module MDL_M21_Main
    ''' <summary>
    ''' Shown as the title of every message box this module raises, from the duplicate-start warning
    ''' to the error shown in Finally.
    ''' </summary>
    Public Const C_MSGBOX_TITLE As String = "補助分類登録"
    Public Const C_PG_ID As String = "M21"

    ''' <summary>
    ''' Held for the whole run, so a second copy started from the same folder finds it already owned
    ''' and stops.
    ''' </summary>
    Private m_mutex As System.Threading.Mutex

    '権限関連変数（FRM_M21_001 の初期処理で設定）
    Public m_kengenHyj As Boolean '表示権限
    Public m_kengenAdd As Boolean '追加権限
    Public m_kengenEdt As Boolean '編集権限
    Public m_kengenDel As Boolean '削除権限

    '選択リスト（FRM_M21_001.MakeSentakuList で作成）
    Public m_listDefSet As New List(Of MstDef.gtypValList)    '発注書用フラグ
    Public m_listJurKeiFl As New List(Of MstDef.gtypValList)  '寸法計算法

    <STAThread()> _
    Public Sub Main()
        Dim strMsg As String = ""
        Dim strMutexName As String
        Dim bStart As Boolean = False
        Try
            '多重起動のチェック
            strMutexName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New System.Threading.Mutex(False, strMutexName)
            ' A zero timeout makes WaitOne return at once; False means another process owns the
            ' mutex.
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If
            ' Set only after ownership is gained, because ReleaseMutex in Finally throws if this
            ' thread does not own the mutex.
            bStart = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            gstrPgID = C_PG_ID
            If FK01.FK01_Initialize(True, strMsg) <> 0 Then Exit Try

            FK01_WriteOpeLog("起動", "")

            Using frm As New FRM_M21_001()
                ' A form that sets DialogResult to Abort during construction is disposed without
                ' being run.
                If frm.DialogResult <> DialogResult.Abort Then
                    Application.Run(frm)
                End If
            End Using

            FK01.FK01_Finalize()

        Catch ex As Exception
            ' Frame 0 is Main itself, so the message names Main rather than the method that threw.
            strMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If bStart Then m_mutex.ReleaseMutex()
        End Try
    End Sub

End Module
