' Starts the sales detail program as a single instance, sets up shared state through FK01, runs
' the main form, and then releases everything in a fixed order. A named mutex is taken before any
' setup and released in Finally only when it was acquired. Any error text collected along the way
' is shown once at the end. The module also holds settings shared with other code, notably
' m_curJoken, which the subtotal structure reads. typKinouInfo carries one stored setting entry,
' filled either from raw values or from an FK01.gtypUnyoInfo.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.CalcEngine
Imports FarPoint.Win
Imports FarPoint.Win.Spread.CellType
Imports VB = Microsoft.VisualBasic
Imports VBReport.Viewer.v10
Imports VBReport.CellReport.v10
Imports VBReport.Document.v10
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields

Module MDL_LU01_Main
    Public Const C_MSGBOX_TITLE As String = "売上明細表"   'MSGBOXのタイトル
    Public Const C_PG_ID As String = "LU01"
    Public Const C_DEFAULT_JOKEN_TOK_1 As String = "得意先別売上明細表"
    Public Const C_DEFAULT_JOKEN_HIN_1 As String = "商品別売上明細表"
    Public Const C_DEFAULT_JOKEN_TAN_1 As String = "担当者別売上明細表"
    Public Const C_DEFAULT_JOKEN_TOK_2 As String = "得意先別売上明細表　(２行形式)"
    Public Const C_DEFAULT_JOKEN_HIN_2 As String = "商品別売上明細表　(２行形式)"
    Public Const C_DEFAULT_JOKEN_TAN_2 As String = "担当者別売上明細表(２行形式)"
    Public Const C_DEFAULT_JOKEN_GOKEI As String = "売上合計表"
    Public Const C_DEFAULT_JOKEN_GOKEI_ZEI As String = "売上合計表(消費税集計)"
    Public Const C_XLS_SHEET_NM_TOK_1 As String = "得意先別売上明細表１"
    Public Const C_XLS_SHEET_NM_HIN_1 As String = "商品別売上明細表１"
    Public Const C_XLS_SHEET_NM_TAN_1 As String = "担当者別売上明細表１"
    Public Const C_XLS_SHEET_NM_TOK_2 As String = "得意先別売上明細表２"
    Public Const C_XLS_SHEET_NM_HIN_2 As String = "商品別売上明細表２"
    Public Const C_XLS_SHEET_NM_TAN_2 As String = "担当者別売上明細表２"
    Public Const C_XLS_SHEET_NM_GOKEI As String = "売上合計表"
    Public Const C_XLS_SHEET_NM_GOKEI_NUKI As String = "売上合計表(消費税集計)"

    Public Const C_USER_JOKEN_MAX As Integer = 20
    Public Const C_XLS_CONVERT_FILENM As String = "\FkHb_HenkanMacro.xlsm"
    Public Const C_XLS_CONVERT_MACRONM As String = "gSubConvert_FromVBReport"
    ''' <summary>
    ''' Held for the whole run of Main so that a second launch finds the name already owned.
    ''' </summary>
    Private m_mutex As Threading.Mutex
    Public m_frmSyori As FRM_COM09_001 = Nothing
    ''' <summary>
    ''' Read by GoukeiStruct.SetValueFromDataRow and SetDataRow to decide whether tax amounts are
    ''' accumulated and written.
    ''' </summary>
    Public m_curJoken As CellDefinitions.Joken
    Public m_ExcelTemplateNm As String
    Public m_defaultJoken As New List(Of String)
    Public Enum ChartSort
        Kin = 0
        Ara
    End Enum
    ''' <summary>
    ''' Chart defaults are sorting by the Kin member and a rank count of 10.
    ''' </summary>
    Public m_Chart_Sort As ChartSort = ChartSort.Kin
    Public m_Chart_Rank As Integer = 10

    '==============================================================
    '機能：起動メソッド
    '引数：なし
    '戻値：なし
    '備考：
    '==============================================================
    Public Sub Main()
        Dim strMsg As String = ""
        Dim My_AssyName As String
        Dim bolMutex As Boolean = False
        Try
            bolMutex = False
            ' The mutex name is the directory path, the assembly name and ".exe" with every
            ' backslash removed. In named mutexes a backslash only separates a namespace prefix,
            ' so the full path could not be used unchanged.
            My_AssyName = VB.Replace(My.Application.Info.DirectoryPath & My.Application.Info.AssemblyName & ".exe", Chr(CharCode:=92), "")
            m_mutex = New Threading.Mutex(False, My_AssyName)

            ' A zero timeout tests ownership without blocking; False means another process already
            ' holds the name.
            If m_mutex.WaitOne(0, False) = False Then
                bolMutex = False
                System.Windows.Forms.MessageBox.Show("このアプリケーションを複数起動することはできません", _
                                                     C_MSGBOX_TITLE, _
                                                     System.Windows.Forms.MessageBoxButtons.OK, _
                                                     System.Windows.Forms.MessageBoxIcon.Warning)
                Application.Exit()
            Else
                bolMutex = True

                'ビジュアルスタイル適用
                Application.EnableVisualStyles()

                'テキスト描画方法設定
                Application.SetCompatibleTextRenderingDefault(False)

                'プログラムID設定
                FK01.gstrPgID = C_PG_ID

                '共通変数モジュール初期処理
                If FK01.FK01_Initialize(True, strMsg) <> 0 Then
                    ' Exit Sub inside Try still runs Finally, so the mutex is released and any
                    ' text left in strMsg is shown.
                    Exit Sub
                End If

                '起動ログ出力
                FK01.FK01_WriteOpeLog("起動", "")

                ' If the form's DialogResult is already Abort right after creation,
                ' Application.Run is skipped and Using disposes the form without showing it.
                Using frmFK08_001 As New SalesDetailForm()
                    'ダイアログがキャンセルされていなければ、実行する
                    If frmFK08_001.DialogResult <> DialogResult.Abort Then
                        Application.Run(frmFK08_001)
                    End If
                End Using

                'フォームを閉じるときに共通変数を解放する
                FK01.FK01_Finalize()
            End If

        Catch ex As Exception
            ' エラー内容を表示する
            Dim st As New System.Diagnostics.StackTrace()
            ' The message is kept rather than shown here so that Finally can display it once,
            ' alongside the mutex release.
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                         st.GetFrame(0).GetMethod.ToString

        Finally
            '共通変数の解放処理でエラーが発生した場合にエラー表示
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' The release happens only when WaitOne succeeded, because releasing a mutex this
            ' thread does not own throws.
            If bolMutex Then
                m_mutex.ReleaseMutex()
            End If
        End Try
    End Sub

    '***************************************************************************                '2013/12/9　追加
    '*   機能： 機能情報Entry
    '*   引数： なし
    '*   戻値： なし
    Public Structure typKinouInfo
        '基本データ　登録済みのデータ
        Dim PGID As String      'プログラムID
        ''' <summary>
        ''' Identifying fields loaded from stored data; the fields after CAPTION are for display and
        ''' editing.
        ''' </summary>
        Dim TAN_CD As String    '担当者
        Dim UNYO_KEY As String  '機能条項キー
        Dim KEY_NM As String    '機能条項キー名
        '表示用データ
        Dim CAPTION As String   '機能ラベル(見出し)
        Dim UNYO_VAL As String  '機能条項値
        Dim HENKO_OK As Boolean '変更可能フラグ
        Dim HYOJI_OK As Boolean '表示対象フラグ
        Dim UNYO_VAL_New As String  '新機能条項値(ユーザが入力した値) 初期値＝機能条項初期値
        Dim BIKOU_1 As String   '機能条項上限値 at HenkoKBN=3 (プログラムID+KEY_NM）用
        Dim BIKOU_2 As String   '機能条項下限値 at HenkoKBN=3 (プログラムID+KEY_NM）用
        Dim BIKOU_3 As String

        ''' <summary>
        ''' Only the integer 1 turns a flag on; any other value, including 0 or negatives, turns it
        ''' off. UNYO_VAL_New starts equal to UNYO_VAL.
        ''' </summary>
        Public Sub SetItem(ByVal PI_TanCd As String _
                         , ByVal PI_PGID As String _
                         , ByVal PI_Key As String _
                         , ByVal PI_KeyNm As String _
                         , ByVal PI_Val As String _
                         , ByVal PI_HenkoOk As Integer _
                         , ByVal PI_HyojiOk As Integer _
                         , Optional PI_Bikou1 As String = "" _
                          , Optional PI_Bikou2 As String = "" _
                          , Optional PI_Bikou3 As String = "")
            Me.TAN_CD = PI_TanCd
            Me.PGID = PI_PGID
            Me.KEY_NM = PI_KeyNm             '機能条項キー名
            Me.UNYO_KEY = PI_Key           '機能条項キー
            Me.UNYO_VAL = PI_Val           '機能条項値
            Me.UNYO_VAL_New = PI_Val       '新機能条項値(ユーザが入力した値) 初期値＝機能条項初期値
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
        ''' Copies field by field from the shared setting record. UNYO_VAL_New is reseeded from
        ''' UNYO_VAL, so any earlier edit held in this entry is discarded.
        ''' </summary>
        Public Sub CopyItem(ByRef PI_Unyo As FK01.gtypUnyoInfo)
            Me.TAN_CD = PI_Unyo.TAN_CD
            Me.PGID = PI_Unyo.PGID
            Me.KEY_NM = PI_Unyo.KEY_NM             '機能条項キー名
            Me.UNYO_KEY = PI_Unyo.UNYO_KEY          '機能条項キー
            Me.UNYO_VAL = PI_Unyo.UNYO_VAL          '機能条項値
            Me.UNYO_VAL_New = PI_Unyo.UNYO_VAL     '新機能条項値(ユーザが入力した値) 初期値＝機能条項初期値
            Me.HENKO_OK = PI_Unyo.HENKO_OK
            Me.HYOJI_OK = PI_Unyo.HYOJI_OK
            Me.BIKOU_1 = PI_Unyo.BIKOU_1
            Me.BIKOU_2 = PI_Unyo.BIKOU_2
            Me.BIKOU_3 = PI_Unyo.BIKOU_3
        End Sub
    End Structure
End Module
