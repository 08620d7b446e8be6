Option Strict On
Option Explicit On

Imports System.Threading

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread

Module MDL_LU06_Main

    Public Const C_MSGBOX_TITLE = "受注明細表"
    Public Const C_PG_ID = "LU06"
    Public Const C_DEFAULT_JOKEN_TOK_1 = "得意先別受注明細表"
    Public Const C_DEFAULT_JOKEN_HIN_1 = "商品別受注明細表"
    Public Const C_DEFAULT_JOKEN_TAN_1 = "担当者別受注明細表"
    Public Const C_DEFAULT_JOKEN_TOK_2 = "得意先別受注明細表(２行形式)"
    Public Const C_DEFAULT_JOKEN_HIN_2 = "商品別受注明細表　(２行形式)"
    Public Const C_DEFAULT_JOKEN_TAN_2 = "担当者別受注明細表(２行形式)"
    Public Const C_DEFAULT_JOKEN_ZAN = "受注残明細表"
    Public Const C_DEFAULT_JOKEN_GOKEI = "受注合計表"

    'Excel出力（明細）シート名
    Public Const C_XLS_SHEET_NM_TOK_1 = "得意先別受注明細表１"
    ''' <summary>
    ''' ZAN and GOKEI use the same text as their default names, while the other six add a full-width
    ''' １ or ２.
    ''' </summary>
    Public Const C_XLS_SHEET_NM_HIN_1 = "商品別受注明細表１"
    Public Const C_XLS_SHEET_NM_TAN_1 = "担当者別受注明細表１"
    Public Const C_XLS_SHEET_NM_TOK_2 = "得意先別受注明細表２"
    Public Const C_XLS_SHEET_NM_HIN_2 = "商品別受注明細表２"
    Public Const C_XLS_SHEET_NM_TAN_2 = "担当者別受注明細表２"
    '残数用
    Public Const C_XLS_SHEET_NM_ZAN = "受注残明細表"
    '合計表用
    Public Const C_XLS_SHEET_NM_GOKEI = "受注合計表"

    Public Const C_USER_JOKEN_MAX = 20

    ''' <summary>
    ''' The leading backslash lets this be appended directly to a folder path to form a full file
    ''' path.
    ''' </summary>
    Public Const C_XLS_CONVERT_FILENM As String = "\FkHb_HenkanMacro.xlsm"
    Public Const C_XLS_CONVERT_MACRONM As String = "gSubConvert_FromVBReport"

    'デザインシート（明細表・合計表）の開始行と１ページ行数
    Public Const MC_DSN_HYO_START_ROW As Integer = 8
    ''' <summary>
    ''' Both design sheets start at row 8, with 60 rows per page for detail sheets and 58 for total
    ''' sheets.
    ''' </summary>
    Public Const MC_DSN_HYO_PAGEROW As Integer = 60
    Public Const MC_DSN_GOU_START_ROW As Integer = 8
    Public Const MC_DSN_GOU_PAGEROW As Integer = 58

    ''' <summary>
    ''' Held for the whole run of Main and released in Finally only when this process acquired it.
    ''' </summary>
    Private m_mutex As Mutex
    Public m_defaultJoken As New List(Of String)
    Public m_DefaultJokenCount As Integer
    Public m_frmSyori As FRM_COM09_001 = Nothing
    Public m_curJoken As Joken
    Public m_ExcelTemplateNm As String
    ''' -----------------------------------------------------------------------
    ''' <summary>
    '''     Main処理</summary>
    ''' -----------------------------------------------------------------------
    <STAThread>
    Public Sub Main()
        Dim strErrMsg As String = ""
        Dim w_AppTitle As String
        Dim isMainPrcOK As Boolean = False

        Try
            '二重起動のチェック
            isMainPrcOK = False
            ' The mutex name is the install folder plus the assembly name and ".exe", with every
            ' backslash removed because the mutex API treats a backslash as a namespace separator;
            ' "C:\Apps" and "LU06" give "C:AppsLU06.exe". Copies installed in different folders
            ' therefore get different names and can run side by side.
            w_AppTitle = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")

            m_mutex = New Mutex(False, w_AppTitle)

            ' A zero timeout returns at once, and False means another process already owns the
            ' mutex.
            If m_mutex.WaitOne(0, False) = False Then
                isMainPrcOK = False
                '二重起動の場合
                MessageBox.Show("このアプリケーションを複数起動することはできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' No message loop is running yet, so the Sub then falls through to Finally, which
                ' skips the release because isMainPrcOK is False.
                Application.Exit()
            Else
                isMainPrcOK = True

                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)

                '共通用パラメータのセット
                gstrPgID = C_PG_ID

                '初期処理
                If FK01_Initialize(True, strErrMsg) <> 0 Then
                    ' Exit Sub still passes through Finally, which shows strErrMsg if it is
                    ' non-empty and releases the mutex, but FK01_Finalize is skipped.
                    Exit Sub
                End If

                '起動ログ
                FK01_WriteOpeLog("起動", "")

                'メイン画面の表示
                Using fMain As New OrderDetailForm
                    ' This is checked before the form is shown, so only a DialogResult set while
                    ' the form is being constructed can stop Application.Run.
                    If fMain.DialogResult <> DialogResult.Abort Then
                        Application.Run(fMain)
                    End If
                End Using

                '終了処理
                FK01_Finalize()
            End If
        Catch ex As Exception
            ' Frame 0 of a trace taken here is Main itself, so the message always names Main.
            Dim st As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ToString
        Finally
            ' One message box covers both a caught exception and any text left in strErrMsg by the
            ' initialisation step.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Only the process that acquired the mutex may release it, because ReleaseMutex throws
            ' when the calling thread does not own it.
            If isMainPrcOK = True Then
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub

    Public Structure typKinouInfo
        Dim PGID As String
        Dim TAN_CD As String
        Dim UNYO_KEY As String
        Dim KEY_NM As String
        Dim CAPTION As String
        Dim UNYO_VAL As String
        Dim HENKO_OK As Boolean
        Dim HYOJI_OK As Boolean
        Dim UNYO_VAL_New As String
        Dim BIKOU_1 As String
        Dim BIKOU_2 As String
        Dim BIKOU_3 As String
        ''' -----------------------------------------------------------------------
        ''' <summary>
        '''     typKinouInfo構造体項目のセット</summary>
        ''' -----------------------------------------------------------------------
        Public Sub SetItem(ByVal PI_TanCd As String, ByVal PI_PGID As String, ByVal PI_Key As String, ByVal PI_KeyNm As String, ByVal PI_Val As String, ByVal PI_HenkoOk As Integer, ByVal PI_HyojiOk As Integer, Optional PI_Bikou1 As String = "", Optional PI_Bikou2 As String = "", Optional PI_Bikou3 As String = "")
            TAN_CD = PI_TanCd
            PGID = PI_PGID
            KEY_NM = PI_KeyNm
            UNYO_KEY = PI_Key
            UNYO_VAL = PI_Val
            ' After SetItem, UNYO_VAL and UNYO_VAL_New hold the same value. CAPTION is not set
            ' here or in CopyItem, so it keeps its previous value.
            UNYO_VAL_New = PI_Val
            ' Only exactly 1 gives True, so 0, 2 or -1 all give False, and HYOJI_OK follows the
            ' same rule.
            If PI_HenkoOk = 1 Then
                HENKO_OK = True
            Else
                HENKO_OK = False
            End If
            If PI_HyojiOk = 1 Then
                HYOJI_OK = True
            Else
                HYOJI_OK = False
            End If
            BIKOU_1 = PI_Bikou1
            BIKOU_2 = PI_Bikou2
            BIKOU_3 = PI_Bikou3
        End Sub
        ''' -----------------------------------------------------------------------
        ''' <summary>
        '''     typKinouInfo構造体項目のコピー</summary>
        ''' -----------------------------------------------------------------------
        Public Sub CopyItem(ByRef PI_Unyo As gtypUnyoInfo)
            ' PI_Unyo is passed ByRef but only read, and unlike SetItem the flags are copied as
            ' Booleans.
            TAN_CD = PI_Unyo.TAN_CD
            PGID = PI_Unyo.PGID
            KEY_NM = PI_Unyo.KEY_NM
            UNYO_KEY = PI_Unyo.UNYO_KEY
            UNYO_VAL = PI_Unyo.UNYO_VAL
            ' As in SetItem, UNYO_VAL_New is reset to the source value, so any earlier edit to it
            ' is lost.
            UNYO_VAL_New = PI_Unyo.UNYO_VAL
            HENKO_OK = PI_Unyo.HENKO_OK
            HYOJI_OK = PI_Unyo.HYOJI_OK
            BIKOU_1 = PI_Unyo.BIKOU_1
            BIKOU_2 = PI_Unyo.BIKOU_2
            BIKOU_3 = PI_Unyo.BIKOU_3
        End Sub

    End Structure

End Module
