' Startup module for the processing detail report program. Main blocks a second instance with a
' named mutex, initializes the FK01 layer under the program ID, logs start-up, and runs
' ProcessingDetailForm as the main form. It then finalizes FK01 and releases the mutex in Finally.
' The public constants supply report condition names, Excel sheet names, page-row layouts and the
' conversion macro workbook and entry name to other modules. typKinouInfo holds one operational
' setting, loaded from raw values or copied from FK01.gtypUnyoInfo, and keeps the stored value
' beside an editable copy.
Option Strict Off
Option Explicit On

Module MDL_LZ65_Main
    ' Ver2.01 2012/05/09 加工先別加工明細表(１行形式)を追加
    ' Ver.020904 TEL対応　パラメータ取得変更　2013.09.30

    Public m_curJoken As ProcessingReportData.Joken
    Public m_frmSyori As FRM_COM09_001 = Nothing
    Private m_mutex As System.Threading.Mutex

    Public m_defaultJoken As New List(Of String)

    Public m_DefaultJokenCount As Integer

    '2019/01/07 EXCEL表示用
    Public m_ExcelTemplateNm As String

    Public Const C_MSGBOX_TITLE As String = "加工明細表"

    Public Const C_PG_ID As String = "LZ65"
    Public Const C_DEFAULT_JOKEN_TOK_2 As String = "加工先別加工明細表(２行形式)"
    Public Const C_DEFAULT_JOKEN_HIN_2 As String = "商品別加工明細表　(２行形式)"
    Public Const C_DEFAULT_JOKEN_TAN_2 As String = "担当者別加工明細表(２行形式)"
    ' Ver2.01 2012/05/09 加工先別加工明細表(１行形式)を追加 -- BEGIN
    Public Const C_DEFAULT_JOKEN_TOK_1 As String = "加工先別加工明細表(１行形式)"
    Public Const C_DEFAULT_JOKEN_HIN_1 As String = "商品別加工明細表　(１行形式)"
    Public Const C_DEFAULT_JOKEN_TAN_1 As String = "担当者別加工明細表(１行形式)"

    Public Const C_DEFAULT_JOKEN_GOKEI As String = "加工合計表"
    Public Const C_DEFAULT_JOKEN_SCRAP As String = "スクラップ集計表"

    Public Const C_XLS_SHEET_NM_TOK_2 As String = "加工先別加工明細表２"
    Public Const C_XLS_SHEET_NM_HIN_2 As String = "商品別加工明細表２"
    Public Const C_XLS_SHEET_NM_TAN_2 As String = "担当者別加工明細表２"
    Public Const C_XLS_SHEET_NM_TOK_1 As String = "加工先別加工明細表１"
    Public Const C_XLS_SHEET_NM_HIN_1 As String = "商品別加工明細表１"
    Public Const C_XLS_SHEET_NM_TAN_1 As String = "担当者別加工明細表１"
    Public Const C_XLS_SHEET_NM_GOKEI As String = "加工合計表"
    Public Const C_XLS_SHEET_NM_SCRAP As String = "ｽｸﾗｯﾌﾟ集計表"

    ' --------------------------------------------------------------------------
    ' 定数宣言
    ' --------------------------------------------------------------------------
    Public Const C_USER_JOKEN_MAX As Integer = 20
    ''' <summary>
    ''' The leading backslash lets this be appended straight to a directory path that has no
    ''' trailing separator.
    ''' </summary>
    Public Const C_XLS_CONVERT_FILENM As String = "\FkHb_HenkanMacro.xlsm"
    Public Const C_XLS_CONVERT_MACRONM As String = "gSubConvert_FromVBReport"
    ' --------------------------------------------------------------------------
    ' DSN_HYO用定数
    ' --------------------------------------------------------------------------
    Public Const MC_DSN_HYO_START_ROW As Integer = 8            '開始行
    Public Const MC_DSN_HYO_PAGEROW As Integer = 60             '１ページの行数
    ' --------------------------------------------------------------------------
    ' DSN_GOU用定数
    ' --------------------------------------------------------------------------
    Public Const MC_DSN_GOU_START_ROW As Integer = 8            '開始行
    Public Const MC_DSN_GOU_PAGEROW As Integer = 56             '１ページの行数


    Sub Main()


        ' Ver.020904 TEL対応　パラメータ取得変更　2013.09.30 begin
        Dim strMSG As String = ""
        Dim strPGNM As String
        Dim blnGetMutex As Boolean = False


        Try

            blnGetMutex = False

            ' The mutex name is the executable's full path with every backslash stripped, since a
            ' backslash in a mutex name is read as a namespace separator. DirectoryPath has no
            ' trailing backslash, so C:\Tools plus LZ65 gives C:ToolsLZ65.exe. Copies in different
            ' folders therefore do not block each other.
            strPGNM = Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", "\", "")
            m_mutex = New System.Threading.Mutex(False, strPGNM)

            ' A timeout of 0 tests ownership without waiting. False means another process already
            ' holds the mutex.
            If Not m_mutex.WaitOne(0, False) Then

                '二重起動の場合...
                blnGetMutex = False

                MessageBox.Show("このアプリケーションを複数起動することはできません", "加工明細表", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)

                ' Exit is called before any message loop has started, so Main simply falls through
                ' to Finally. There blnGetMutex is still False, so no release is attempted.
                System.Windows.Forms.Application.Exit()

            Else

                ' Set only after ownership is gained, so Finally releases only a mutex this
                ' process owns. ReleaseMutex on an unowned mutex throws.
                blnGetMutex = True

                '通常の起動の場合...
                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)


                '初期処理実行
                FK01.gstrPgID = C_PG_ID

                ' A nonzero result leaves Main before FK01_Finalize. Finally still runs, showing
                ' any message the initializer put in strMSG and releasing the mutex.
                If (FK01.FK01_Initialize(True, strMSG) <> 0) Then
                    Exit Sub
                End If

                FK01.FK01_WriteOpeLog("起動", "")


                'メニュー画面（PC版）起動
                Using frmMenu As ProcessingDetailForm = New ProcessingDetailForm()
                    ' The result is read before the form is shown. An Abort set while the form was
                    ' being constructed skips Application.Run, but FK01_Finalize below still runs.
                    If frmMenu.DialogResult <> Windows.Forms.DialogResult.Abort Then
                        'アプリケーションを実行します。
                        Application.Run(frmMenu)

                    End If


                End Using

                '終了処理
                FK01.FK01_Finalize()


            End If


        Catch ex As Exception

            ' Frame 0 of a fresh StackTrace is Main itself, not the frame that threw. The message
            ' therefore always names Main.
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            strMSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ToString()

        Finally

            ' strMSG is non-empty after an initializer failure or a caught exception, and both
            ' paths report through this single dialog.
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "加工明細表", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            End If


            If blnGetMutex = True Then
                m_mutex.ReleaseMutex()
            End If


        End Try
        ' Ver.020904 TEL対応　パラメータ取得変更　2013.09.30 end

    End Sub

    ' --------------------------------------------------------------------------------------
    '　機能：条件式 構造体
    ' --------------------------------------------------------------------------------------
    Structure typKinouInfo
        Dim PGID As String          '集計表ID
        Dim TAN_CD As String        '担当コード
        Dim UNYO_KEY As String      '運用キー
        Dim KEY_NM As String        '運用キー名
        Dim CAPTION As String       'キャプション
        Dim UNYO_VAL As String      '運用値
        Dim HENKO_OK As Boolean     '運用変更可能フラグ
        Dim HYOJI_OK As Boolean     '表示項目を出力する
        Dim UNYO_VAL_New As String      '運用値
        Dim BIKOU_1 As String
        Dim BIKOU_2 As String
        Dim BIKOU_3 As String

        ''' <summary>
        ''' Only an exact 1 turns either flag on; 0, 2 or -1 give False. UNYO_VAL_New starts equal
        ''' to UNYO_VAL so an edit shows up as a difference between the two. CAPTION is not assigned
        ''' here and keeps its previous content.
        ''' </summary>
        Public Sub SetItem(PI_TanCd As String, PI_PGID As String, PI_Key As String, PI_KeyNm As String, PI_Val As String, PI_HenkoOk As Integer, PI_HyojiOk As Integer, Optional ByVal PI_Bikou1 As String = "", Optional ByVal PI_Bikou2 As String = "", Optional ByVal PI_Bikou3 As String = "")
            TAN_CD = PI_TanCd
            PGID = PI_PGID
            KEY_NM = PI_KeyNm
            UNYO_KEY = PI_Key
            UNYO_VAL = PI_Val
            UNYO_VAL_New = PI_Val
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

        ''' <summary>
        ''' The source is only read despite ByRef. As in SetItem, UNYO_VAL_New is reset to the
        ''' source value and CAPTION is left unchanged.
        ''' </summary>
        Public Sub CopyItem(ByRef PI_Unyo As FK01.gtypUnyoInfo)
            TAN_CD = PI_Unyo.TAN_CD
            PGID = PI_Unyo.PGID
            KEY_NM = PI_Unyo.KEY_NM
            UNYO_KEY = PI_Unyo.UNYO_KEY
            UNYO_VAL = PI_Unyo.UNYO_VAL
            UNYO_VAL_New = PI_Unyo.UNYO_VAL
            HENKO_OK = PI_Unyo.HENKO_OK
            HYOJI_OK = PI_Unyo.HYOJI_OK
            BIKOU_1 = PI_Unyo.BIKOU_1
            BIKOU_2 = PI_Unyo.BIKOU_2
            BIKOU_3 = PI_Unyo.BIKOU_3
        End Sub

    End Structure


End Module
