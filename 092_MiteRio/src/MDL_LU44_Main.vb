' Runs the transaction daily summary program as a single instance. Main derives a mutex name from
' the executable's path and stops if another process holds that mutex. Otherwise it sets the
' program ID, initializes the shared FK01 environment, runs the summary form and finalizes. Error
' text from a failed initialization or an exception is shown once in Finally. The mutex is
' released only when this process acquired it.
Option Strict On
Option Explicit On

Imports System
Imports System.Threading

Module MDL_LU44_Main

    ''' <summary>
    ''' プロジェクト名
    ''' </summary>
    ''' <remarks></remarks>
    Public Const C_MSGBOX_TITLE As String = "取引日計表"

    ''' <summary>
    ''' アプリケーション二重起動防止用ミューテックス
    ''' </summary>
    ''' <remarks></remarks>
    Private m_mutex As Mutex


    ''' <summary>
    ''' プログラムＩＤ
    ''' </summary>
    Public Const C_PG_ID As String = "LU44"

    ''' <summary>
    ''' ユーザー条件 情報数の最大数
    ''' </summary>
    ''' <remarks></remarks>
    Public Const C_USER_JOKEN_MAX As Integer = 20

    ''' <summary>
    ''' 情報を格納する変数定義
    ''' </summary>
    ''' <remarks></remarks>
    Public m_Joken As Joken

    ''' <summary>
    ''' スプレッドシートにおいて、小計（中計）行の背景色を取得。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SpreadGokeiBkColor() As Drawing.Color
        Get
            Return FK01.gcolorGokeiBack
        End Get
    End Property

    ''' <summary>
    ''' スプレッドシートにおいて、小計（中計）行の文字色を取得。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SpreadGokeiFontColor() As Drawing.Color
        Get
            Return FK01.gcolorGokeiFore
        End Get
    End Property


    ''' <summary>
    ''' メイン関数
    ''' </summary>
    <STAThread()>
    Public Sub Main()
        Dim strExceptionString As String = ""
        Dim mutexName As String
        Dim bGetMutex As Boolean = False

        Try

            bGetMutex = False
            ' Backslash is reserved in mutex names, so it is stripped; for example "C:\Tools" plus
            ' "LU44" gives "C:ToolsLU44.exe".
            mutexName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")

            'Mutexの生成
            'Mutex名をアプリケーションのパスにして複数起動を禁止する
            m_mutex = New Mutex(False, mutexName)
            ' A zero timeout tests ownership without blocking; False means another process already
            ' owns the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                '既に起動していると判断する
                bGetMutex = False

                'すでに起動していると、メッセージボックスを表示する
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)

                'アプリケーションを終了する
                Application.Exit()
                ' Finally still runs here, but bGetMutex is False and the message string is empty,
                ' so nothing is released or shown again.
                Exit Sub
            End If


            '二重起動をしていないと判断する
            bGetMutex = True
            Windows.Forms.Application.EnableVisualStyles()
            Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)

            ' 初期処理(取引データ使用)
            FK01.gstrPgID = C_PG_ID
            ' On a non-Ok result this exits, and Finally shows whatever text the initializer left
            ' in strExceptionString.
            If FK01.FK01_Initialize(True, strExceptionString) <> Com01Def.Com01Err.Ok Then
                ' エラーメッセージがある場合、メッセージを表示する（暫定）
                Exit Sub
            End If
            ' フォームオブジェクト
            Using frmDialog As New TorihikiDailySummaryForm
                ' フォームオブジェクト取得エラーでなければ、フォームオブジェクトを実行
                If frmDialog.DialogResult <> DialogResult.Abort Then
                    ' The form runs only if its construction did not mark it Abort.
                    Application.Run(frmDialog)
                End If

            End Using

            FK01.FK01_Finalize()

        Catch ex As Exception
            ' Frame 0 of a new trace is Main itself, not where the exception was thrown.
            Dim trace As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)

            strExceptionString = ex.Message & vbNewLine & _
                                vbNewLine & _
                                trace.GetMethod.ToString()
            Exit Sub

        Finally
            If strExceptionString <> "" Then
                ' エラーメッセージがある場合、メッセージを表示する（暫定）
                MessageBox.Show(strExceptionString, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            ' Releasing a mutex this thread does not own throws, so release is tied to a
            ' successful WaitOne.
            If bGetMutex Then
                'Mutexの解放
                m_mutex.ReleaseMutex()
            End If
        End Try

    End Sub
End Module
