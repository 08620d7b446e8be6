' Starts the sales report program and holds state that the rest of the program shares. Main lets
' only one copy run from a given install folder by using a named mutex, sets up visual styles,
' runs the shared initialization, logs the start, shows the main form and then finalizes. Any
' error, whether reported by initialization or thrown as an exception, is shown once in Finally.
' The module also holds the report conditions, subtotal, grand total and progress form reference,
' plus enums used as indexes.
Imports System.Data.SqlClient
Imports System.Threading

Module MDL_LU43_Main

    ''' <summary>メッセージボックスに使用するキャプション用文字列</summary>
    Public Const C_MSGBOX_TITLE As String = "売上実績表"

    ''' <summary>プログラムＩＤ</summary>
    Public Const C_PG_ID As String = "LU43"

    ''' <summary>推移実績期間の上限月数</summary>
    Public Const C_SUII_KIKAN_TUKISU_MAX As Integer = 24

    ''' <summary>推移実績 1行あたりのデータ行数</summary>
    Public Const C_SUII_ONE_ROWS As Integer = 5

    ''' <summary>二重起動判定用Mutex</summary>
    Private m_mutex As Mutex

    ''' <summary>条件</summary>
    Public m_Joken As ReportState.Joken = Nothing
    ''' <summary>計</summary>
    Public m_Kei As ReportState.Subtotal = Nothing
    ''' <summary>総計</summary>
    Public m_Total As ReportState.Total = Nothing

    '' 帳票印刷 処理状況表示用
    Public m_frmSyori As FRM_COM09_001 = Nothing

    ''' <summary>
    ''' アプリケーションのメイン エントリ ポイントです。
    ''' 二重起動防止のために、起動直後にMutexによるチェック処理を行っている
    ''' </summary>
    <STAThread()>
    Sub Main()
        ' Initialization writes its failure text here and Catch writes the exception text here;
        ' Finally shows the message only if it is non-empty.
        Dim strErrMsg As String = ""
        Dim strMutexName As String
        ' Keeps ReleaseMutex from running when this process never acquired the mutex, which would
        ' throw.
        Dim bMutexLocked As Boolean = False

        Try

            ' 二重起動チェック
            bMutexLocked = False
            'ミューテックス名を決定する
            strMutexName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")

            'ミューテックスオブジェクトを作成する
            m_mutex = New System.Threading.Mutex(False, strMutexName)

            'すでに起動していると
            If m_mutex.WaitOne(0, False) = False Then
                ' WaitOne(0) returns at once; False means another process already owns the mutex.
                bMutexLocked = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                ' Finally still runs here, but it neither releases the mutex nor shows a second
                ' message.
                Exit Sub
            Else
                bMutexLocked = True
            End If

            ' Win7 / VB2010用 - Start -
            Application.EnableVisualStyles()
            ' Must run before any window is created.
            Application.SetCompatibleTextRenderingDefault(False)
            ' Win7 / VB2010用 - End -

            gstrPgID = C_PG_ID

            ' 初期処理
            If FK01_Initialize(True, strErrMsg) <> 0 Then
                ' Skips the form and FK01_Finalize and goes straight to Finally, which shows
                ' strErrMsg.
                Exit Try
            End If

            Call FK01.FK01_WriteOpeLog("起動", "")

            '処理の実行
            Using frmMain As New SalesPerformanceForm()
                ' A form constructor that sets Abort stops Application.Run, but finalization still
                ' runs.
                If frmMain.DialogResult <> Windows.Forms.DialogResult.Abort Then
                    Application.Run(frmMain)
                End If
            End Using

            ' 終了処理
            Call FK01.FK01_Finalize()

        Catch oExcept As Exception
            'エラーでの終了 *********************************************************
            Dim oTrace As StackFrame = New StackTrace().GetFrame(0)
            ' Frame 0 of a new StackTrace is Main itself, not the method that threw.
            strErrMsg = oExcept.Message & vbCrLf & vbCrLf & oTrace.GetMethod().ToString()
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If bMutexLocked = True Then
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' ワーク格納位置名（Suii_Kei配列名）
    ''' </summary>
    Public Enum Suii_KoumokuType
        ''' <summary>
        ''' Five values, 0 to 4, the same count as C_SUII_ONE_ROWS.
        ''' </summary>
        ZenJisseki = 0          ' 前期実績
        KonJisseki = 1          ' 今期実績
        ZennenHi = 2            ' 前年比
        Mokuhyo = 3             ' 目標
        TasseiRitu = 4          ' 達成率
    End Enum

    Public Enum Suii_DataType
        KonUri = 0              ' 今年売上（改行なし）
        KonAra = 1              ' 今年粗利（改行なし）
        ZenUri = 2              ' 前年売上（改行なし）
        ZenAra = 3              ' 前年粗利（改行なし）
        YsnUri = 4              ' 予算売上
        YsnAra = 5              ' 予算粗利
    End Enum
End Module
