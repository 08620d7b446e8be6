' Starts the stock entry program as a single instance. A named mutex built from the executable's
' path is tried without waiting: a second copy warns and exits, while the owner sets up visual
' styles, the program id and the database connection, then runs the main form. The database is
' finalized after the form's message loop ends, and Finally releases the mutex only when this
' process owns it. Errors from any step are gathered into one message shown at the end.
Option Strict On
Option Explicit On

Imports System.Threading
Imports MiteRio.FKDef

Module MDL_Main

#Region " 定数/変数/構造体 "

    '===== 共通 ===================================================================
    '--- [画面・帳票固有] ---------------------------------------------------------
    Public Const C_MSGBOX_TITLE As String = "入出庫入力"
    ''' <summary>
    ''' Copied into gstrPgID in Main before FK01_Initialize runs.
    ''' </summary>
    Public Const C_PG_ID As String = "D41"

    '--- [排他制御] ---------------------------------------------------------------
    Private m_mutex As Mutex

    '--- [Form制御] ---------------------------------------------------------------
    ''' <summary>設定保持用</summary>
    Public g_Settei As typSettei

    '--------------------------------------------------------------------
    '//　  処理： 設定保持用
    '//
    '//    引数： なし
    '//    戻値： なし
    '--------------------------------------------------------------------
    Public Structure typSettei
        '--- [表示項目名]
        Dim Hyoji_ItemName As List(Of String)
        Dim Hyoji_ItemValue As List(Of Boolean)
        '--- [機能名]
        Dim Kinou_ItemName As List(Of String)
        Dim Kinou_ItemValue As List(Of Boolean)
        '--- [Form元ﾌｫﾝﾄｻｲｽﾞ
        Dim FromFontSize As Single

        ''' <summary>
        ''' 初期化
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Initialize()
            ' Each list is Nothing in a new structure value, so Initialize must run before
            ' anything is added; FromFontSize is reset to 9.75.
            Me.Hyoji_ItemName = New List(Of String)
            Me.Hyoji_ItemValue = New List(Of Boolean)
            Me.Kinou_ItemName = New List(Of String)
            Me.Kinou_ItemValue = New List(Of Boolean)
            Me.FromFontSize = 9.75
        End Sub
    End Structure

#End Region

#Region " 関数/Sub "

    <STAThread()> _
    Public Sub Main()
        Dim strEM As String = ""
        Dim strExeNa As String
        Dim bExeMutex As Boolean = False
        Try
            bExeMutex = False '最初のMainが実行されればTrue
            ' Backslashes are removed from the full exe path because in a mutex name a backslash
            ' separates a namespace prefix. The name is tied to the install folder, so copies run
            ' from other folders are not blocked.
            strExeNa = Replace(My.Application.Info.DirectoryPath _
                               & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New Mutex(False, strExeNa)
            ' A timeout of 0 tests the mutex without blocking. bExeMutex records ownership so
            ' Finally calls ReleaseMutex only after a successful wait, since releasing an unowned
            ' mutex throws.
            If m_mutex.WaitOne(0, False) = False Then
                bExeMutex = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE _
                                      , MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Application.Exit()
            Else
                bExeMutex = True
                ' アプリケーションを標準で設定します。
                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)

                gstrPgID = C_PG_ID


                ' ＤＢコネクションを確立する
                If Not FK01_Initialize(True, strEM) = 0 Then
                    Exit Sub
                End If

                FK01_WriteOpeLog("起動", "")

                ' メインフォームを実行します。
                Dim frmMain As New StockEntryForm
                ' A form whose DialogResult is already Abort right after construction is disposed
                ' without entering the message loop.
                If frmMain.DialogResult = System.Windows.Forms.DialogResult.Abort Then
                    frmMain.Dispose()
                Else
                    Application.Run(frmMain)
                End If

                FK01_Finalize()
            End If
        Catch ex As Exception
            Dim stkTrace As New System.Diagnostics.StackTrace()
            Dim stkFrame As System.Diagnostics.StackFrame = stkTrace.GetFrame(0)
            strEM = ex.Message & vbCrLf & vbCrLf & stkFrame.GetMethod().ToString
        Finally
            If strEM <> "" Then
                MessageBox.Show(strEM, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            If bExeMutex Then m_mutex.ReleaseMutex()
        End Try
    End Sub

#End Region

End Module
