' Starts the program as a single instance: a named mutex built from the executable's path blocks a
' second launch, then FK01 is initialized with the program ID, a start log is written, and
' FRM_C30_001 runs as the main form. Any error is collected in sErrMSG and shown once in the
' Finally block, and the mutex is released only when this instance acquired it.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module MDL_Main

    '********************************************************************************
    '*　　アプリケーション名：AR管理システム
    '*　　クラス名　　　　　：MDL_Main
    '*　　処理名　　　　　　：起動処理
    '*
    '*
    '*　作成日時　：2008/09/16
    '********************************************************************************

    Public Const C_MSGBOX_TITLE As String = "データ削除処理"
    Public Const ProgramId As String = "C30"
    Public Const C_DENPYO_NM_MIT As String = "見積"
    Public Const C_DENPYO_NM_JYU As String = "受注"
    Public Const C_DENPYO_NM_URI As String = "売上"
    Public Const C_DENPYO_NM_NYK As String = "入金"
    Public Const C_DENPYO_NM_HTU As String = "発注"
    Public Const C_DENPYO_NM_SIR As String = "仕入"
    Public Const C_DENPYO_NM_SHA As String = "支払"
    Public Const C_DENPYO_NM_NSK As String = "入出庫"
    Public Const C_DENPYO_NM_PRD As String = "生産"
    Public Const C_DENPYO_NM_CUT As String = "切断"


    Private m_mutex As Threading.Mutex          '二重起動防止用ﾐｭｰﾃｯｸｽﾞ
    Public m_frmSyori As FRM_COM09_001 = Nothing        '処理画面

    Public m_DelSetlYmd As String
    Public m_DelSetlYmdWeek As String
    Public m_sTextFolderPath As String = ""

    <STAThread()>
    Public Sub Main()
        Dim sErrMSG As String = ""                  'エラーメッセージ
        Dim sMutexName As String                    'ミューテックス名
        Dim sStartUpPath As String                  'スタートアッププログラムフルパス
        Dim bFlag As Boolean = False                '終了処理判定フラグ

        Try
            bFlag = False

            'アセンブリのコンパイル場所を取得しミューテックス名とする
            sStartUpPath = My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName() & ".exe"
            ' Backslashes are stripped because the system reads a backslash in a mutex name as a
            ' namespace separator, so a full path could not be used as is.
            sMutexName = Replace(sStartUpPath, "\", "")
            m_mutex = New Threading.Mutex(False, sMutexName)
            ' A zero timeout only tests ownership without waiting; bFlag stays False so Finally
            ' never calls ReleaseMutex on a mutex this process does not own, which would throw.
            If m_mutex.WaitOne(0, False) = False Then
                bFlag = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                Exit Try
            Else
                bFlag = True
            End If

            'XPスタイル設定
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            FK01.gstrPgID = ProgramId

            ' A nonzero result ends startup; whatever text is left in sErrMSG is then shown by the
            ' Finally block.
            If FK01.FK01_Initialize(True, sErrMSG) <> 0 Then
                Exit Try
            End If

            'プログラム起動ログ書き込み
            FK01.FK01_WriteOpeLog("起動", "")

            '表示前処理を実行
            Dim frmT1010 = New FRM_C30_001

            '【前処理】
            If (frmT1010.DialogResult <> System.Windows.Forms.DialogResult.Abort) Then
                ' The form's constructor can set DialogResult to Abort to cancel startup, in which
                ' case it is disposed without ever being shown.
                System.Windows.Forms.Application.Run(frmT1010)
            Else
                frmT1010.Dispose()
            End If

            ' Skipped when initialization fails or an exception is thrown.
            FK01.FK01_Finalize()

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is Main itself, so the message names Main rather than
            ' the method where the exception arose.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            sErrMSG = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ToString


        Finally

            If sErrMSG <> "" Then
                MessageBox.Show(sErrMSG, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If bFlag = True Then
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub

End Module
