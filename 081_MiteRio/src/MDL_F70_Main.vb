Imports FK01   '環境設定・各種汎用処理

''' <summary>
''' コード変更 (F70) の起動モジュール。Sub Main から画面 FRM_F70_001 を開く。
''' MDL_F70_001 の Change* が読む変更リスト・変更日時・処理中画面もここに置く。
''' </summary>
Module MDL_F70_Main
    Public Const C_MSGBOX_TITLE As String = "コード変更"
    Public Const C_PG_ID As String = "F70"

    ''' <summary>旧コード・新コードの組(ReadFile または画面入力で追加)</summary>
    Public m_ChgList As New List(Of MDL_F70_001.ChgInfo)
    ''' <summary>変更日時(履歴の BIKOU_1 の先頭)</summary>
    Public m_chgTime As String = ""
    ''' <summary>処理中画面(Change* が CountUp と CancelClicked を使う)</summary>
    Public m_frmSyori As FRM_COM09_001

    ''' <summary>
    ''' Held for the whole run; the name is the exe's folder plus assembly name with backslashes
    ''' removed, so copies installed in different folders do not block each other.
    ''' </summary>
    Private m_mutex As System.Threading.Mutex

    <STAThread()> _
    Public Sub Main()
        Dim strMsg As String = ""
        Dim strMutexName As String
        Dim bStart As Boolean = False
        Try
            '多重起動のチェック
            strMutexName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New System.Threading.Mutex(False, strMutexName)
            ' WaitOne(0) returns at once; False means another running instance already owns this
            ' mutex.
            If m_mutex.WaitOne(0, False) = False Then
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If
            ' Set only once the mutex is owned, so Finally never releases a mutex this process
            ' does not hold.
            bStart = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            gstrPgID = C_PG_ID
            ' On a nonzero result the form is never opened, and any text left in strMsg is shown
            ' by Finally.
            If FK01.FK01_Initialize(True, strMsg) <> 0 Then Exit Try

            FK01_WriteOpeLog("起動", "")

            Using frm As New FRM_F70_001()
                ' Run is skipped when the form's DialogResult is already Abort right after
                ' construction.
                If frm.DialogResult <> DialogResult.Abort Then
                    Application.Run(frm)
                End If
            End Using

            FK01.FK01_Finalize()

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace names Main itself.
            strMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ToString
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If bStart Then m_mutex.ReleaseMutex()
        End Try
    End Sub

End Module
