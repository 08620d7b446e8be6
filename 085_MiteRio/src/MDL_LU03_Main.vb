' Holds the constants, shared state and startup routine for the estimate detail report program
' (LU03). Main lets only one copy run per executable path by using a named mutex. It then
' initializes the shared FK01 layer and logs the start. Next it runs the menu form FRM_LU03_001
' until that form closes, and then finalizes FK01. Any message from initialization or from an
' exception is shown once in the Finally block, and the mutex is released only if this run
' acquired it.
Option Explicit On
Imports FarPoint.CalcEngine
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread.Model
Imports System.Threading
Imports VBReport.Shared.Utility
Imports VBReport.Viewer

Module MDL_LU03_Main


    Public Const C_MSGBOX_TITLE As String = "見積明細表"
    Public Const C_PG_ID As String = "LU03"

    '----------------------------------------------------------------------------------------------------
    '   ●実績内容保存用
    Public Structure typKinouInfo
        ''' <summary>
        ''' UNYO_VAL and UNYO_VAL_New are both seeded with the same value by SetItem and CopyItem,
        ''' so any later difference between them shows the value was edited; neither method assigns
        ''' CAPTION.
        ''' </summary>
        Public PGID As String                       '処理ID
        Public TAN_CD As String                     '担当者CD
        Public UNYO_KEY As String                   '運用キー
        Public KEY_NM As String                     '項目名
        Public CAPTION As String                    'キャプション
        Public UNYO_VAL As String                   '運用値（Ｄｌｇ表示時）
        Public HENKO_OK As Boolean                  '変更可能
        Public HYOJI_OK As Boolean                  '表示可能
        Public UNYO_VAL_New As String               '運用値（Ｄｌｇ終了時）
        Public BIKOU_1 As String                    '備考１
        Public BIKOU_2 As String                    '備考２
        Public BIKOU_3 As String                    '備考３

        ''' <summary>
        ''' Fills every field except CAPTION from plain arguments, turning the integer flags into
        ''' Booleans.
        ''' </summary>
        Public Sub SetItem(PI_TanCd As String,
                           PI_PGID As String,
                           PI_Key As String,
                           PI_KeyNm As String,
                           PI_Val As String,
                           PI_HenkoOk As Integer,
                           PI_HyojiOk As Integer,
                           Optional PI_Bikou1 As String = "",
                           Optional PI_Bikou2 As String = "",
                           Optional PI_Bikou3 As String = "")
            TAN_CD = PI_TanCd
            PGID = PI_PGID
            KEY_NM = PI_KeyNm
            UNYO_KEY = PI_Key
            UNYO_VAL = PI_Val
            UNYO_VAL_New = PI_Val
            ' Only exactly 1 counts as allowed: 0, 2 or -1 all give False.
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
        ''' Copies an FK01 operational record field by field; ByRef passes the record without
        ''' copying it, and the source is only read here.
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
    '----------------------------------------------------------------------------------------------------


    'デフォルト条件名
    Public Const C_DEFAULT_JOKEN_TOK_1 As String = "得意先別見積明細表"
    Public Const C_DEFAULT_JOKEN_HIN_1 As String = "商品別見積明細表"
    Public Const C_DEFAULT_JOKEN_TAN_1 As String = "担当者別見積明細表"
    Public Const C_DEFAULT_JOKEN_TOK_2 As String = "得意先別見積明細表(２行形式)"
    Public Const C_DEFAULT_JOKEN_HIN_2 As String = "商品別見積明細表　(２行形式)"
    Public Const C_DEFAULT_JOKEN_TAN_2 As String = "担当者別見積明細表(２行形式)"
    Public Const C_DEFAULT_JOKEN_GOKEI As String = "見積合計表"

    'スプレッドシート名
    Public Const C_XLS_SHEET_NM_TOK_1 As String = "得意先別見積明細表１"
    Public Const C_XLS_SHEET_NM_HIN_1 As String = "商品別見積明細表１"
    Public Const C_XLS_SHEET_NM_TAN_1 As String = "担当者別見積明細表１"
    Public Const C_XLS_SHEET_NM_TOK_2 As String = "得意先別見積明細表２"
    Public Const C_XLS_SHEET_NM_HIN_2 As String = "商品別見積明細表２"
    Public Const C_XLS_SHEET_NM_TAN_2 As String = "担当者別見積明細表２"
    Public Const C_XLS_SHEET_NM_GOKEI As String = "見積合計表"

    '共用----------------------------------------------------------------------
    '帳票プレビュー用 テンポラリフォルダにコピーする変換マクロのファイル名
    Public Const C_XLS_CONVERT_FILENM As String = "\FkHb_HenkanMacro.xlsm"
    'テンポラリフォルダにコピーしたブック内の変換マクロ名
    Public Const C_XLS_CONVERT_MACRONM As String = "gSubConvert_FromVBReport"



    '縦見積明細の開始行、ページの行数
    Public Const MC_DSN_HYO_START_ROW = 8
    Public Const MC_DSN_HYO_PAGEROW = 60

    '縦見積合計の開始行、ページの行数
    Public Const MC_DSN_GOU_START_ROW = 8
    Public Const MC_DSN_GOU_PAGEROW = 58

    ''' <summary>
    ''' Held for the whole lifetime of Main so that a second launch finds it already owned.
    ''' </summary>
    Private m_mutex As Mutex                        'ミューテックス
    Public m_frmSyori As FRM_COM09_001 = Nothing    '処理中フォーム

    Public m_curJoken As EstimateDetailReport.Joken     '今開いている条件情報

    Public m_defaultJoken As New List(Of String)        'デフォルト条件の項目名
    Public m_DefaultJokenCount As Integer               'デフォルト条件の項目数

    Public m_ExcelTemplateNm As String              '処理に使用するテンプレートファイル

    ''' <summary>
    ''' Upper limit on the number of user-defined conditions.
    ''' </summary>
    Public Const C_USER_JOKEN_MAX As Integer = 20       'ユーザー指定条件の最大数

    '---------------------------------------------------------------------------
    'メイン処理
    '---------------------------------------------------------------------------
    Public Sub Main()
        Dim strMsg As String = ""
        Dim strMutexName As String
        Dim LockFlg As Boolean = False

        Try
            LockFlg = False

            'Mutexの作成
            '実行ファイルのパスから「\」を除いた名前でMutexを作成
            strMutexName = Replace(My.Application.Info.DirectoryPath + My.Application.Info.AssemblyName + ".exe", "\", "")
            ' Created without initial ownership; ownership is taken only through WaitOne below.
            m_mutex = New System.Threading.Mutex(False, strMutexName)

            '処理本体の起動
            If m_mutex.WaitOne(0, False) = False Then  '／すでに起動していたら終了
                ' Kept False so that Finally does not call ReleaseMutex on a mutex this process
                ' never owned, which would throw.
                LockFlg = False
                MessageBox.Show("このアプリケーションを複数起動することはできません",
                                C_MSGBOX_TITLE,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
                'アプリケーションの終了
                Application.Exit()
                Exit Sub

            Else

                LockFlg = True

                ' Must run before any form is created, or it has no effect.
                Application.EnableVisualStyles()
                Application.SetCompatibleTextRenderingDefault(False)

                '初期処理
                FK01.gstrPgID = C_PG_ID

                ' A nonzero result aborts startup; any text put in strMsg is shown by Finally, and
                ' FK01_Finalize is skipped.
                If FK01.FK01_Initialize(True, strMsg) <> 0 Then
                    Exit Sub
                End If

                '操作ログ
                FK01.FK01_WriteOpeLog("起動", "")

                'メニュー起動
                Using frmMenu = New FRM_LU03_001()
                    ' The form can set DialogResult to Abort while it is being constructed; in
                    ' that case the message loop is skipped and the form is still disposed.
                    If frmMenu.DialogResult <> System.Windows.Forms.DialogResult.Abort Then
                        Application.Run(frmMenu)
                    End If
                End Using

                '終了処理
                FK01.FK01_Finalize()

            End If

        Catch ex As Exception

            Dim st As New StackTrace(0)

            ' A StackTrace built with 0 skipped frames has Main itself as frame 0, so the message
            ' ends with Main's signature, not the location of the throw.
            strMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + st.GetFrame(0).GetMethod.ToString

        Finally

            ' Non-empty only when initialization reported a message or an exception was caught.
            If strMsg <> "" Then
                'メッセージボックスの表示
                MessageBox.Show(strMsg,
                                C_MSGBOX_TITLE,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation)
            End If

            ' Released on the same thread that acquired it, and only when WaitOne succeeded.
            If LockFlg = True Then
                m_mutex.ReleaseMutex()
            End If

        End Try
    End Sub

End Module
