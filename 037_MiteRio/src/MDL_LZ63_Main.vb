' Holds the shared state and startup routine of the cutting detail report program. Main allows one
' running copy per executable path by holding a named mutex, runs the common FK01 initialization,
' shows the main form and then calls FK01_Finalize. Any error text is shown in a warning box
' before the mutex is released. The module also keeps the current condition object, the default
' condition names and the report's sheet and Excel macro names.
Option Explicit On

Imports System.Threading

Module MDL_LZ63_Main

    Public Const C_MSGBOX_TITLE As String = "切断明細表"
    Public Const C_PG_ID As String = "LZ63"

    Public Structure typKinouInfo
        Public PGID As String       '帳票ID
        Public TAN_CD As String     '担当者CD
        Public UNYO_KEY As String   '運用キー
        Public KEY_NM As String     '項目名称
        Public CAPTION As String    '見出し
        Public UNYO_VAL As String   '項目内容
        Public HENKO_OK As Boolean  '変更可能可否
        Public HYOJI_OK As Boolean  '表示可否
        Public UNYO_VAL_New As String
        Public BIKOU_1 As String   '備考１
        Public BIKOU_2 As String   '備考２
        Public BIKOU_3 As String   '備考３
        ''' <summary>
        ''' Any flag value other than 1 becomes False. UNYO_VAL_New starts equal to UNYO_VAL, so the
        ''' two differ only after UNYO_VAL_New is changed.
        ''' </summary>
        Sub SetItem(ByVal PI_TanCd As String, ByVal PI_PGID As String, ByVal PI_Key As String, ByVal PI_KeyNm As String,
                    ByVal PI_Val As String, ByVal PI_HenkoOk As Integer, ByVal PI_HyojiOk As Integer,
                    Optional ByVal PI_Bikou1 As String = "", Optional ByVal PI_Bikou2 As String = "", Optional ByVal PI_Bikou3 As String = "")

            Me.TAN_CD = PI_TanCd
            Me.PGID = PI_PGID
            Me.KEY_NM = PI_KeyNm
            Me.UNYO_KEY = PI_Key
            Me.UNYO_VAL = PI_Val
            Me.UNYO_VAL_New = PI_Val
            If PI_HenkoOk = 1 Then
                Me.HENKO_OK = True
            Else
                Me.HENKO_OK = False
            End If

            If PI_HyojiOk = 1 Then
                Me.HYOJI_OK = True
            Else
                Me.HYOJI_OK = False
            End If
            Me.BIKOU_1 = PI_Bikou1
            Me.BIKOU_2 = PI_Bikou2
            Me.BIKOU_3 = PI_Bikou3
        End Sub
        ''' <summary>
        ''' Copies every field of the FK01 record, and UNYO_VAL_New starts equal to UNYO_VAL as in
        ''' SetItem. The record is taken ByRef but is only read.
        ''' </summary>
        Sub CopyItem(ByRef PI_Unyo As FK01.gtypUnyoInfo)

            Me.TAN_CD = PI_Unyo.TAN_CD
            Me.PGID = PI_Unyo.PGID
            Me.KEY_NM = PI_Unyo.KEY_NM
            Me.UNYO_KEY = PI_Unyo.UNYO_KEY
            Me.UNYO_VAL = PI_Unyo.UNYO_VAL
            Me.UNYO_VAL_New = PI_Unyo.UNYO_VAL
            Me.HENKO_OK = PI_Unyo.HENKO_OK
            Me.HYOJI_OK = PI_Unyo.HYOJI_OK
            Me.BIKOU_1 = PI_Unyo.BIKOU_1
            Me.BIKOU_2 = PI_Unyo.BIKOU_2
            Me.BIKOU_3 = PI_Unyo.BIKOU_3
        End Sub
    End Structure

    Public m_frmSyori As FRM_COM09_001 = Nothing
    Public m_curJoken As CutDetailReport.Joken        '条件クラス
    Public m_DefaultJokenCount As Integer

    Public Const C_DEFAULT_JOKEN_JYU_2 As String = "受注No別切断明細表" '条件ファイル「受注№（２枚目）」
    Public Const C_DEFAULT_JOKEN_HIN_1 As String = "商品別切断明細表" '条件ファイル「品物（１枚目）」
    Public Const C_XLS_SHEET_NM_JYU_2 As String = "受注No別切断明細表" '「受注№（２枚目）」
    Public Const C_XLS_SHEET_NM_HIN_1 As String = "商品別切断明細表"     '「品物（１枚目）」
    Public Const C_USER_JOKEN_MAX As Integer = 20
    Public m_ExcelTemplateNm As String
    Public Const C_XLS_CONVERT_FILENM As String = "\FkHb_HenkanMacro.xlsm"
    Public Const C_XLS_CONVERT_MACRONM As String = "gSubConvert_FromVBReport"

    Public m_defaultJoken As New List(Of String)

    Private m_mutex As Mutex

    Public Const MC_DSN_HYO_PAGEROW As Integer = 60
    Public Const MC_DSN_HYO_START_ROW As Integer = 8


    <STAThread>
    Public Sub Main()

        Dim strMsg As String = ""
        Dim strMutexName As String
        Dim blnMutex As Boolean = False

        Try
            'メモ:プロセスジャック対応時はMain()の前までにすませる
            blnMutex = False
            ' Removing backslashes keeps the name from being read as a kernel namespace prefix.
            ' For example, folder "C:\Tools" and assembly "LZ63" give "C:ToolsLZ63.exe".
            strMutexName = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "") 'ex)c:\Fk........exe
            'ミューテックスオブジェクトを作成
            m_mutex = New Mutex(False, strMutexName)

            ' A zero timeout makes WaitOne return at once. False means another process owns the
            ' mutex, so this copy shows the warning and quits.
            If Not m_mutex.WaitOne(0, False) Then

                blnMutex = False
                MessageBox.Show(
                 "このアプリケーションを複数起動することはできません", _
                 C_MSGBOX_TITLE, _
                 MessageBoxButtons.OK, _
                 MessageBoxIcon.Warning)
                Application.Exit()
                Exit Sub
            Else
                blnMutex = True
            End If

            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            FK01.gstrPgID = C_PG_ID '共通関数のプログラムIDをセットＧデバック用
            ' A nonzero result ends Main early. The Finally block still shows any message
            ' FK01_Initialize put in strMsg and releases the mutex.
            If FK01.FK01_Initialize(True, strMsg) <> 0 Then Exit Sub '共通関数の初期処理を呼び出し
            FK01.FK01_WriteOpeLog("起動", "")

            Using MainForm As New CutDetailReportForm
                ' Application.Run is skipped if the form's DialogResult is already Abort once it
                ' has been constructed.
                If MainForm.DialogResult <> System.Windows.Forms.DialogResult.Abort Then
                    Application.Run(MainForm)
                End If
            End Using
            FK01.FK01_Finalize()

        Catch ex As Exception
            ' Frame 0 of a new stack trace is Main itself, so the message ends with Main's
            ' signature and not the method that threw.
            strMsg = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.ToString()
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, _
                                C_MSGBOX_TITLE, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning)
            End If
            ' Releases the mutex only when this process acquired it, because ReleaseMutex throws
            ' if the caller does not own it.
            If blnMutex Then m_mutex.ReleaseMutex()
        End Try

    End Sub

End Module
