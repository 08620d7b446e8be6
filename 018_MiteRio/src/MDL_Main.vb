' Starts the Windows Forms application. Main refuses a second running instance by taking a named
' mutex, then initializes the FK01 library, writes a startup log entry and runs
' PurchaseHistoryForm. Any error text is gathered into stMessage and shown once in the Finally
' block. The mutex is released only when this instance acquired it. The module also holds one
' shared structure of twelve remark lines and a header note, whose GetLength sets bInputData when
' any of them contains text.
Option Explicit On

Imports System.Threading

Module MDL_Main

    '==================================
    'プログラムID
    '==================================
    Public Const ProgramId As String = "DR65"
    Public Const C_MSGBOX_TITLE As String = "仕入更新履歴照会"
    '==================================
    'Mutexオブジェクト
    '==================================
    Private m_mutex As Mutex

    Sub Main()
        '******************************************************************
        '   機能： 仕入更新履歴照会 メイン処理
        '   戻値： なし
        '   備考：
        '******************************************************************
        Dim stMessage As String = ""
        Dim stMutexId As String
        Dim blnMutexFlg As Boolean = False

        Try
            blnMutexFlg = False

            '***************************************************
            '二重起動の禁止
            '***************************************************
            stMutexId = Replace(My.Application.Info.DirectoryPath & _
                                My.Application.Info.AssemblyName & ".exe", "\", "")
            ' The mutex is created without initial ownership, so ownership is decided only by the
            ' WaitOne call below.
            m_mutex = New System.Threading.Mutex(False, stMutexId)

            ' A zero timeout makes WaitOne return immediately. It returns False when another
            ' process already holds the mutex.
            If m_mutex.WaitOne(0, False) = False Then
                blnMutexFlg = False
                MessageBox.Show("このアプリケーションを複数起動することはできません", MDL_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Application.Exit()
                ' Exiting here still runs Finally. Because blnMutexFlg is False, the mutex this
                ' instance never owned is not released.
                Exit Sub
            End If

            ' The flag is set only after ownership is confirmed. This matters because ReleaseMutex
            ' throws when the calling thread does not own the mutex.
            blnMutexFlg = True

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            'プログラムID設定
            FK01.gstrPgID = ProgramId

            '---- AppConfig利用時は必ず呼んでください。
            If FK01.FK01_Initialize(True, stMessage) <> 0 Then
                '---- 終了処理(不要)
                Exit Try
            End If

            FK01.FK01_WriteOpeLog("起動", "")

            '画面起動
            Dim frmMain As New PurchaseHistoryForm()

            ' The form is checked before being shown. If its construction left DialogResult at
            ' Abort, it is disposed and never displayed.
            If frmMain.DialogResult = DialogResult.Abort Then
                frmMain.Dispose()
            Else
                Application.Run(frmMain)
            End If

            ' This line is reached only when initialization succeeded and no exception occurred.
            ' The Exit Try on initialization failure skips it, leaving any message from
            ' FK01_Initialize in stMessage for Finally to display.
            FK01.FK01_Finalize()
        Catch exp As System.Exception '文法/実行時エラーのトラップ
            stMessage = exp.Message & vbCrLf & vbCrLf _
                      & (New StackTrace).GetFrame(0).GetMethod().ToString
        Finally
            '-------エラーがあればメッセージ出力------
            If stMessage <> "" Then
                MessageBox.Show(stMessage, MDL_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            '-------mutex_clear------

            If blnMutexFlg = True Then
                ' The release happens on the same thread that called WaitOne, which a mutex
                ' requires.
                m_mutex.ReleaseMutex()
            End If
        End Try

    End Sub
#Region "小票行の構造体"
    ''' <summary>
    ''' 小票行の構造体
    ''' </summary>
    ''' <remarks></remarks>
    Structure gtypSyosaiKoumoku

        ''' <summary>
        ''' 小票行
        ''' </summary>
        ''' <remarks></remarks>
        Dim KakouSyosai_Remarks_1 As String
        ''' <summary>
        ''' 小票行
        ''' </summary>
        ''' <remarks></remarks>
        Dim KakouSyosai_Remarks_2 As String
        ''' <summary>
        ''' 小票行
        ''' </summary>
        ''' <remarks></remarks>
        Dim KakouSyosai_Remarks_3 As String
        ''' <summary>
        ''' 小票行
        ''' </summary>
        ''' <remarks></remarks>
        Dim KakouSyosai_Remarks_4 As String
        ''' <summary>
        ''' 小票行
        ''' </summary>
        ''' <remarks></remarks>
        Dim KakouSyosai_Remarks_5 As String
        ''' <summary>
        ''' 小票行
        ''' </summary>
        ''' <remarks></remarks>
        Dim KakouSyosai_Remarks_6 As String
        ''' <summary>
        ''' 小票行
        ''' </summary>
        ''' <remarks></remarks>
        Dim KakouSyosai_Remarks_7 As String
        ''' <summary>
        ''' 小票行
        ''' </summary>
        ''' <remarks></remarks>
        Dim KakouSyosai_Remarks_8 As String
        ''' <summary>
        ''' 小票行
        ''' </summary>
        ''' <remarks></remarks>
        Dim KakouSyosai_Remarks_9 As String
        ''' <summary>
        ''' 小票行
        ''' </summary>
        ''' <remarks></remarks>
        Dim KakouSyosai_Remarks_10 As String
        ''' <summary>
        ''' 小票行
        ''' </summary>
        ''' <remarks></remarks>
        Dim KakouSyosai_Remarks_11 As String
        ''' <summary>
        ''' 小票行
        ''' </summary>
        ''' <remarks></remarks>
        Dim KakouSyosai_Remarks_12 As String
        ''' <summary>
        ''' HeaderNote counts toward bInputData just like the twelve remark lines.
        ''' </summary>
        Dim HeaderNote As String
        ''' <summary>
        ''' 入力データ有り ⇒ True, 入力データ無し ⇒ False
        ''' </summary>
        Dim bInputData As Boolean

        '******************************************************************
        '　名称：初期化
        '           
        '　機能：変数に初期値をセットする
        '
        '　備考：
        '******************************************************************
        Public Sub Initialize()
            ' Initialize must run before GetLength. String fields of a new structure are Nothing,
            ' and reading .Length on Nothing throws NullReferenceException.
            KakouSyosai_Remarks_1 = ""
            KakouSyosai_Remarks_2 = ""
            KakouSyosai_Remarks_3 = ""
            KakouSyosai_Remarks_4 = ""
            KakouSyosai_Remarks_5 = ""
            KakouSyosai_Remarks_6 = ""
            KakouSyosai_Remarks_7 = ""
            KakouSyosai_Remarks_8 = ""
            KakouSyosai_Remarks_9 = ""
            KakouSyosai_Remarks_10 = ""
            KakouSyosai_Remarks_11 = ""
            KakouSyosai_Remarks_12 = ""
            HeaderNote = ""
            bInputData = False
        End Sub

        '******************************************************************
        '　名称：文字数チェック
        '           
        '　機能：小票行の文字数をチェックする
        '
        '　備考：
        '******************************************************************
        Public Sub GetLength()
            ' GetLength sums the lengths of all thirteen strings, and only a total of zero clears
            ' bInputData. For example, twelve empty remark lines plus HeaderNote "A" total 1,
            ' which sets it True.
            Dim nLength As Integer = 0

            nLength += KakouSyosai_Remarks_1.Length
            nLength += KakouSyosai_Remarks_2.Length
            nLength += KakouSyosai_Remarks_3.Length
            nLength += KakouSyosai_Remarks_4.Length
            nLength += KakouSyosai_Remarks_5.Length
            nLength += KakouSyosai_Remarks_6.Length
            nLength += KakouSyosai_Remarks_7.Length
            nLength += KakouSyosai_Remarks_8.Length
            nLength += KakouSyosai_Remarks_9.Length
            nLength += KakouSyosai_Remarks_10.Length
            nLength += KakouSyosai_Remarks_11.Length
            nLength += KakouSyosai_Remarks_12.Length
            nLength += HeaderNote.Length

            If nLength <> 0 Then
                bInputData = True
            Else
                bInputData = False
            End If

        End Sub


    End Structure
#End Region

    ''' <summary>
    ''' This single module-level instance is shared by the whole program. Because it is a structure,
    ''' assigning it to another variable copies it, so changes must be made to g_SyosaiKoumoku
    ''' itself.
    ''' </summary>
    Public g_SyosaiKoumoku As gtypSyosaiKoumoku

End Module
