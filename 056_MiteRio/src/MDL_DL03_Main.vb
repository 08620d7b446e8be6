' Starts the program: a named mutex built from the executable's path stops a second copy from
' running, then the FK01 framework is set up, the main form runs, and the framework is shut down.
' Any error message is shown once at the end, and the mutex is released only if this process took
' it. The module also holds the shared state, such as m_Joken and m_dtDenpyo, used by the query
' module.
Option Strict On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win
Imports System.Threading
Module MDL_DL03_Main
    Public Const C_MSGBOX_TITLE As String = "出荷ラベル"
    Public Const C_PG_ID As String = "DL03"

    ''' <summary>
    ''' Kept in a module field so the mutex stays alive for the whole run.
    ''' </summary>
    Private m_mutex As Mutex '多重起動防止用

    Public m_dtDenpyo As DataTable
    Public m_dtPrintOn As DataTable
    Public m_dtMeisai As DataTable

    Public m_Joken As New Joken

    '画面メンバー宣言
    Public m_frmSyori As FRM_COM09_001

    Public m_iniKeyPrinterNm As String = "ZenkaiPrinterName"


    '===================================================================================================
    'メイン処理
    '===================================================================================================
    Public Sub Main()
        Dim strErrMsg As String = ""            'エラーメッセージ

        ' Backslashes are removed from the path because Windows reads a backslash in an object
        ' name as a namespace separator.
        Dim mtxNm As String

        '多重起動チェック
        Dim MutexCreated As Boolean = False
        Try
            '多重起動防止
            MutexCreated = False

            'アプリケーションのパスをMutex名とする
            mtxNm = _
                Replace(My.Application.Info.DirectoryPath + My.Application.Info.AssemblyName + ".exe", "\", "")

            '新しいMutexオブジェクトを作成
            m_mutex = New Mutex(False, mtxNm)

            'ミューテックスの所有権を要求する
            If Not (m_mutex.WaitOne(0, False)) Then
                'すでに起動していると判断する
                MutexCreated = False
                ' WaitOne(0) does not wait; False means another process already holds the mutex.
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                'すでに起動していると判断する
                Application.Exit()
            Else
                '起動していないと判断する
                'このプロセスが最初の場合は処理を続行する
                MutexCreated = True

                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)

                FK01.gstrPgID = C_PG_ID

                'ログ見出し出力に使用する
                '------------------------
                If FK01_Initialize(True, strErrMsg) <> 0 Then
                    'エラーメッセージを表示して終了
                    Exit Try

                End If

                '画面起動
                Using frm As New FRM_DL03_001()
                    ' Checked before Application.Run, so the form's constructor can set Abort to
                    ' cancel the start without showing anything.
                    If frm.DialogResult = System.Windows.Forms.DialogResult.Abort Then
                    Else
                        Application.Run(frm)
                    End If

                End Using

                '終了処理
                FK01_Finalize()
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                & st.GetMethod.ToString
        Finally
            'エラー時処理
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Releases only when WaitOne succeeded; releasing a mutex this thread does not own
            ' throws.
            If MutexCreated Then m_mutex.ReleaseMutex()
        End Try

    End Sub


End Module
