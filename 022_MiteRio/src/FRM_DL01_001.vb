' Runs a quotation list screen: the filter fields feed m_Joken, a search loads matching quotations
' into m_dtDenpyo and shows them in spdBody, and the selected rows are copied into m_dtPrintOn for
' printing (F10) or for PDF upload to the WebReport electronic ledger (F7). Both output paths
' fetch line data with GetData_Meisai and draw each quotation through PrintDenpyo and MakeNewPage
' into the Excel template named by m_ExcelTemplateNm, with m_nowDocNm choosing the sheet and the
' report name. PrintDenpyo also fills m_TotalByZeirit and the m_WRUpload fields, which
' Upload_WR_Denpyo reads after each quotation is drawn to build the PDF name and the upload
' record. When started with the 見積即伝 parameter, the form stays hidden, searches, optionally
' uploads and prints, and then closes itself; m_PriSkipFl carries the user's choice to skip
' printing. Window bounds, the preview choice and the sort and quick-issue preview flags are kept
' in the program INI file.
Imports FarPoint.Win.Spread
Imports Microsoft.Win32
Imports System.Nullable
Imports FK01
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports MiteRio.MDL_FK30_WebReport

Public Class FRM_DL01_001

    '------------------------------------------------------------------------------------------------------------
    '　機　能：メニュー（見積書)
    '　説　明：
    '　備　考：
    '------------------------------------------------------------------------------------------------------------

#Region "   定数　宣言　　（　Ｃ＿\＊＊＊＊＊　）"

    ''' <summary>
    ''' Named cell styles that SetSpdDefine registers on spdBody and ShowData applies to cells;
    ''' these names are the only link between the two places, so both must change together.
    ''' </summary>
    Private Const C_STYLENAME_TEXT = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT = "styTextRight"
    Private Const C_STYLENAME_TEXT_CENTER = "styTextCenter"
    Private Const C_STYLENAME_CURRENCY = "styCurrencyTextCnter"

    'Excel出力用
    Private Const C_XLS_SHEET_NM_COMMON As String = "見積書"
    ''' <summary>
    ''' Passed to Page.Repeat in MakeNewPage as the row count of one page of the template sheet.
    ''' </summary>
    Private Const C_DSN_PAGEROW As Integer = 60     'XLSデザインの1ページの行数
    Private Const C_DSN_MEISAI_CNT As Integer = 12  'XLSデザインの明細行数

    ''' <summary>
    ''' Subfolder of gstrMyTmpDirNm that collects upload PDFs. SubF7Syori empties it or creates it
    ''' before each upload, and Upload_WR_Denpyo deletes it with its contents when the loop ends.
    ''' </summary>
    Private Const C_WR_FOLDERNAME_TEMP As String = "WRUploadTemp"   'アップロードデータ一時保管フォルダ名

#End Region

#Region "    列挙体　　（　Ｅｎｍ＿\＊＊＊＊＊　）"

    ''' <summary>
    ''' Screen states applied by SubChangeMode. InitErr hides the condition panel and disables every
    ''' function button. Init shows the conditions with no output buttons. Hyoji enables F10, and F7
    ''' when the WebReport option is on, once a list is shown.
    ''' </summary>
    Private Enum MyMode
        InitErr
        Init
        Hyoji
    End Enum

    ''' <summary>
    ''' Column indexes of spdBody in the order ShowData writes them. ListEnd is one past the last
    ''' column and sets the selection width used in btnSearch_Click and btnAllChoose_Click.
    ''' </summary>
    Private Enum enmCol
        DenYmd = 0                          '見積日
        MitNo
        TokskNm1                            '得意先名１
        NounyuNm1                           '納入先名１
        TanNm                               '担当者名
        InpmanRm                            '入力担当者
        ListEnd
    End Enum

#End Region

#Region "    変数　　　　（ m_＊＊＊＊＊　）"
    ''' <summary>
    ''' Last mode passed to SubChangeMode. It is set even when that mode falls into the method's
    ''' Case Else.
    ''' </summary>
    Private m_mode As MyMode 'メニュー画面モード

    ''' <summary>
    ''' True only during the hidden quick-issue run started from the Load handler. It stops
    ''' FK01_FncToTopGamen from being called, gives SubF7Syori its prompt-driven path, and skips the
    ''' customer pre-check in Upload_WR_Denpyo.
    ''' </summary>
    Private m_sokuden As Boolean = False  '即伝発行フラグ

    Private m_zenkaiDir As String            '前回プリンタ設定等格納INIファイル
    ''' <summary>
    ''' DataSet from the last search. ReadData disposes it and replaces it, and SubF7Syori and
    ''' SubF10Syori pass it to GetData_Meisai, so line data can only be fetched after a search has
    ''' run.
    ''' </summary>
    Private m_ds As DataSet

    ''' <summary>
    ''' Name of the document being drawn, either 見積書 控 or 見積書. MakeNewPage picks the sheet and title
    ''' colour from it, PrintData and Upload_WR_Denpyo use it as the report name, and SubF10Syori
    ''' fetches the finished document by it.
    ''' </summary>
    Private m_nowDocNm As String

    ''' <summary>
    ''' Template file name built in the constructor. Both output paths check that the file exists in
    ''' gstrXlsDirNm before drawing anything.
    ''' </summary>
    Public m_ExcelTemplateNm As String

    '税率単位のデータ格納
    Private Structure typTotalByZeirit
        Dim ZEIRIT As Decimal               '①税率
        Dim KAZEI_CD As String              '②課税コード
        Dim KAZEI_RM As String              '②課税略名
        Dim KIN As Decimal                  '①金額
        Dim ZEIOFF As Decimal               '①税抜金額
        Dim ZEI As Decimal                  '①消費税額
        Dim IKKATUZEI As Decimal            '①一括消費税額

        ''' <summary>
        ''' Resets every field to zero or empty. AddToTotalByZeirit calls it before filling a new
        ''' entry.
        ''' </summary>
        Sub Initialize()
            ZEIRIT = 0                      '①税率
            KAZEI_CD = ""                   '②課税コード
            KAZEI_RM = ""                   '②課税略名
            KIN = 0                         '①金額
            ZEIOFF = 0                      '①税抜金額
            ZEI = 0                         '①消費税額
            IKKATUZEI = 0                   '①一括消費税額
        End Sub
    End Structure
    ''' <summary>
    ''' Holds one typTotalByZeirit accumulator per distinct pair of tax rate and tax code, and feeds
    ''' the per-rate tax lines at the end of each quotation. PrintDenpyo clears it at the start of
    ''' each call, so totals never carry over between quotations. Because the items are structures,
    ''' an item must be read out, changed and written back.
    ''' </summary>
    Private m_TotalByZeirit As New List(Of typTotalByZeirit)

    'WR連携 アップロード処理用パラメータ
    Private m_WRUploadKin As Decimal = 0        ''御見積金額（税込）
    Private m_WRUploadKaiNm As String = ""      '自社名
    ''得意先が複数の場合各得意先のうち特定の１納入先情報を保持（ファイル命名規則に使用）     
    Private m_WRUploadTorihikiskCd As String = ""           'WR連携用得意先コード
    Private m_WRUploadTorihikiskNm1 As String = ""            'WR連携用得意先名称1
    Private m_WRUploadTorihikiskNm2 As String = ""            'WR連携用得意先名称2

    ''Ver_161.001_WR_20130521:即伝発行のみの処理でアップロードや印刷処理を選択的にスキップするための変数
    Private m_PriSkipFl As Integer

#End Region

    ''' <summary>
    ''' Restores the saved window layout and preview choice, builds the template name, loads the INI
    ''' flags, and sets up the grid and the filter controls. Whatever text strLinkId holds when the
    ''' Try ends is shown as a warning, and DialogResult is then set to Abort.
    ''' </summary>
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        '--- 初期化処理
        Dim strLinkId As String = ""
        ' Reused as the read buffer for every INI value in this constructor.
        Dim strWinState As String = ""

        Try
            ' このコードを InitializeComponent() 呼び出しの後に追加してください。

            Me.Text = lblFrmTitle.Text

            pnl1.Visible = False
            pnl1.Dock = DockStyle.Fill

            '-- 画面座標の取得　INIファイル＞画面設定
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strWinState) = 0 And
               strWinState <> "" Then
                ' A saved Maximized state restores only the state. A saved Minimized state applies
                ' nothing, so the form keeps its designer size. Any other state applies the four
                ' saved bounds, each one only when its key reads back non-empty.
                If strWinState = CStr(FormWindowState.Maximized) Then           '最大表示       （WindowState=2）
                    Me.WindowState = Windows.Forms.FormWindowState.Maximized
                ElseIf strWinState = CStr(FormWindowState.Minimized) Then    '最小表示       （WindowState=1）
                Else    '最大表示でも最小表示でもなければ
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strWinState) = 0 And
                       strWinState <> "" Then       '-- 画面の幅を取得
                        Me.Width = CInt(strWinState)
                    End If
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strWinState) = 0 And
                       strWinState <> "" Then       '-- 画面の高さを取得
                        Me.Height = CInt(strWinState)
                    End If
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strWinState) = 0 And
                       strWinState <> "" Then       '-- 画面のTop位置を取得
                        Me.Top = CInt(strWinState)
                    End If
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strWinState) = 0 And
                       strWinState <> "" Then       '-- 画面のLeft位置を取得
                        Me.Left = CInt(strWinState)
                    End If
                End If
            End If

            'プレビュー設定の取得
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Preview", strWinState) = 0 And
               strWinState = "0" Then
                ' Preview stays on unless the key reads exactly 0, so a missing key means preview
                ' on.
                chkPreview.Checked = False
            Else
                chkPreview.Checked = True
            End If

            ' Example: with gstrPgID P and gstrPgNm N, the template name becomes
            ' FkHb_ListFmtP_N.xlsx.
            m_ExcelTemplateNm = "FkHb_ListFmt" & gstrPgID & "_" & gstrPgNm & ".xlsx"

            '-- データの入力条件のクリア
            m_Joken.Initialize()

            ''INIファイルより設定を読み込む
            ReadIni()

            ' strLinkId is passed here and later to FK04_SetCombo_Jigyou. A nonzero result leaves
            ' the constructor early, and the Finally block then shows whatever strLinkId holds.
            If GetC12Program("DL01", strLinkId) <> 0 Then Exit Sub

            ' Each SendToBack puts a panel behind the earlier ones. WinForms docks controls
            ' starting from the back of the z-order, so pnlTitle and pnlFoot take their space
            ' before the fill-docked pnl1 takes the rest.
            pnl1.SendToBack()

            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            ' The grid stays hidden until a search has rows to show.
            spdBody.Visible = False
            spdBody.Dock = DockStyle.Fill

            'スプレッド定義
            If SetSpdDefine() <> 0 Then
                Exit Sub
            End If

            '-- コントロールの初期化
            rdoHakkoYet.Checked = True

            txtChgYmdFr.Text = ""
            txtChgYmdTo.Text = ""
            txtMitNoFr.Text = ""
            txtMitNoTo.Text = ""
            txtTokskCd.Text = ""
            lblTokskNm.Text = ""

            ' Fills the business-unit combo and selects the entry that matches m_Joken.JigyouCd.
            ' ReadData later reads the code back from the selected item's Tag.
            FK04_SetCombo_Jigyou(True, strLinkId, cboJigyou)
            FK04_GetComboSelectIndex(cboJigyou, m_Joken.JigyouCd, True)

            ' The F7 upload and the WebReport-only filter exist only when the WebReport option is
            ' on. Otherwise the F7 caption is blanked and the button disabled.
            If gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari Then
                chkWRRenkei.Visible = True          'WebReport連携得意先のみ        2011/01/05
                chkWRRenkei.Enabled = True
                chkWRRenkei.Checked = False

                btnF7.Text = "ｱｯﾌﾟﾛｰﾄﾞ"
                btnF7.Enabled = True
            Else
                chkWRRenkei.Visible = False          'WebReport連携得意先のみ        2011/01/05
                chkWRRenkei.Enabled = False
                chkWRRenkei.Checked = False

                btnF7.Text = ""
                btnF7.Enabled = False
            End If

        Catch ex As Exception
            Dim stTrace As New StackTrace(0)
            ' The error text joins the exception message with the type and method of stack frame
            ' 0. Every handler in this form builds its message the same way.
            strLinkId = ex.Message & vbCrLf & vbCrLf & stTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & stTrace.GetFrame(0).GetMethod.Name

        Finally

            If strLinkId <> "" Then        'エラーメッセージ表示
                MessageBox.Show(strLinkId, C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Registers the form as the active program and sets the shortcuts, then enters Init mode. When
    ''' GstrAddParam carries the 見積即伝 marker at index 2 and a data number at index 3, it instead
    ''' runs the whole quick-issue sequence hidden and closes the form.
    ''' </summary>
    Private Sub FRM_DL01_001_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        '--- 初期化処理
        Dim strLinkId As String = ""

        Try
            '-- メニューのアクティブ更新
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, strLinkId) < 0 Then
                Exit Sub
            End If

            '-- ショートカットキーの初期化
            Call SetShortcuts(Me, GcShortcut1, Nothing, True)      '印刷プレビューはF11 が割り当てられる

            'Ver_161_002 2015/02/06 即伝処理
            If GstrAddParam.Length > 3 Then
                If GstrAddParam(2) = "見積即伝" Then
                    '即伝発行する見積データリストNoが設定されていない場合
                    If GstrAddParam(3).Trim = "" Then
                        strLinkId = "即伝発行する見積データNoが指定されていません"
                        Exit Sub
                    End If

                    ' InitErr disables every function button while the hidden run is in progress.
                    Call SubChangeMode(MyMode.InitErr)
                    m_sokuden = True
                    Me.Visible = False
                    ' MDataNo narrows the search to this one data number. The other filters keep
                    ' the values cleared by the constructor, and the 全て option lets the record be
                    ' found whether or not it was issued before.
                    m_Joken.MDataNo = GstrAddParam(3)

                    'データ抽出(発行区分以外の入力項目は初期値を使用)
                    'Ver_164.001_即伝情報の拡張
                    rdoHakkoAll.Checked = True          '全てを条件とする(必要な情報のみ抽出される)
                    ' The user's preview choice is set aside because the quick run overrides it
                    ' from SokudenPreviewOn. Without restoring it, FormClosing would save the
                    ' temporary value to the INI file.
                    Dim PreviewFlg As Boolean = chkPreview.Checked

                    If m_Joken.SokudenPreviewOn = True Then
                        chkPreview.Checked = True
                    Else
                        chkPreview.Checked = False
                    End If

                    ''データ抽出
                    btnSearch_Click(Nothing, Nothing)

                    'Ver_164.001_WebReport対応
                    If gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari Then
                        ' A failed connection only warns and falls through to m_8, so printing
                        ' still runs with m_PriSkipFl at its current value. Upload is offered only
                        ' when the first row's WR_USER_NAME gives GetWRUser a result of 0; any
                        ' other result also goes straight to printing.
                        If ConnectToWebReportDB(strLinkId) <> 0 Then
                            MessageBox.Show("WebReportデータベースに接続できません。" & vbCrLf & "アップロード処理はスキップします。", C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        ElseIf GetWRUser(CStr(m_dtDenpyo.Rows(0)("WR_USER_NAME")).Trim, strLinkId) = 0 Then
                            ' With quotation upload enabled, Yes falls through to SubF7Syori. No
                            ' asks whether to print, and a second No sets m_PriSkipFl to 1 so
                            ' printing is skipped.
                            If m_Joken.WrOn_Mitumori_Sd = True Then
                                ''確認メッセージ表示
                                If MessageBox.Show("電子帳簿「見積書（正）」をアップロードしますか？", C_XLS_SHEET_NM_COMMON, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                                Else
                                    If MessageBox.Show("続けて印刷処理を行いますか？？", C_XLS_SHEET_NM_COMMON, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                                        'Ver_161.001_WR_20130521:印刷処理スキップフラグON
                                        m_PriSkipFl = 1
                                        GoTo m_8
                                    Else
                                        m_PriSkipFl = 0
                                        GoTo m_8
                                    End If
                                End If
                            Else        'アップロード対象設定なし
                                ' Upload is not enabled for quick issue, so printing follows
                                ' without asking.
                                m_PriSkipFl = 0
                                GoTo m_8
                            End If

                            '電子帳簿ファイルアップロード処理
                            SubF7Syori()
                        End If
                    End If
' Every quick-issue path ends here. SubF7Syori resets m_PriSkipFl to 0 on entry and sets it to 1
' only when the user declines to print.
m_8:
                    'Ver_161.001_WR_20130521:即伝の印刷処理スキップ可能に修正
                    If m_PriSkipFl = 0 Then SubF10Syori()

                    '保存条件を戻す
                    chkPreview.Checked = PreviewFlg

                    ' Close runs FormClosing, which saves the window bounds, the restored preview
                    ' choice and the WriteIni flags.
                    Me.Close()
                    Exit Sub
                End If
            End If
            ' Normal start: the filter panel is shown and the output buttons stay disabled.
            Call SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim stTrace As New StackTrace(0)
            strLinkId = ex.Message & vbCrLf & vbCrLf & stTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & stTrace.GetFrame(0).GetMethod.Name
        Finally

            If strLinkId <> "" Then        'エラーメッセージ表示
                MessageBox.Show(strLinkId, C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Call SubChangeMode(MyMode.InitErr)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Logs the close and saves the window state, bounds and preview choice under this form's
    ''' section; WriteIni then saves the sort and quick-issue preview flags. Bounds are saved even
    ''' when the form is maximized, and the constructor does not apply them in that case.
    ''' </summary>
    Private Sub FRM_DL01_001_FormClosing( _
            ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        FK01_WriteOpeLog("終了")
        '-- 画面座標の書き込み　INIファイル＞画面設定
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(CInt(Me.WindowState)))        '画面状態
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))                  '画面幅
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))                '画面高さ
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))                      '画面トップ位置
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))                    '画面左端位置

        'プレビューチェックを書き込み
        If chkPreview.Checked Then
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If

        ''INIファイルに設定を書く
        WriteIni()

    End Sub

#Region "スプレッド定義処理"
    Private Sub FRM_DL01_001_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' F1 starts a search only when the active control has no open dropdown and the form is
        ' enabled. The search and output routines disable the form while they run, so F1 cannot
        ' start a second run.
        If Not GetCustomControlIsDroppedDown(Me.ActiveControl) Then
            If Me.Enabled = True Then
                ''-- 特別な動作が必要なキー
                Select Case e.KeyCode

                    Case Keys.F1            'F1
                        e.Handled = True
                        btnSearch_Click(Nothing, Nothing)

                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets up spdBody's sheet and registers the four named styles. Returns 0 only when every style
    ''' was added; otherwise it returns C_ERR_UNKNOWN and shows any message left in strErrMsg.
    ''' </summary>
    Private Function SetSpdDefine() As Integer
        Dim strErrMsg As String = ""
        Dim iRet As Integer = C_ERR_UNKNOWN

        Try

            'タブの位置を変更
            spdBody.TabStripPlacement = 1

            Call SetFocusIndicator(spdBody)
            Call ChangeInputmap(spdBody)

            '*** 展開時最終行が見えるようにする処理追加 2011/02/16
            'ユーザーが列のサイズを変更できるようにする
            spdBody_Sheet1.Columns.Default.Resizable = True
            ' Users may resize columns, but row heights are fixed.
            spdBody_Sheet1.Rows.Default.Resizable = False
            '*** 展開時最終行が見えるようにする処理追加 ここまで
            spdBody_Sheet1.OperationMode = OperationMode.ExtendedSelect
            ' ExtendedSelect allows several separate row ranges, which is why SubF7Syori and
            ' SubF10Syori walk every selection range and skip rows already taken. The first
            ' column, the quotation date, stays frozen while scrolling.
            spdBody_Sheet1.FrozenColumnCount = 1
            spdBody_Sheet1.RowHeader.Visible = False

            '文字列
            If AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT, strErrMsg,
                                  255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then Exit Try
            '文字列(右寄せ)
            If AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT_RIGHT, strErrMsg,
                                  255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center) <> 0 Then Exit Try
            '文字列(中央寄せ)
            If AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT_CENTER, strErrMsg,
                                  255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then Exit Try

            '数値
            If AddNamedStyle_Currency(spdBody, C_STYLENAME_CURRENCY, 0, -99999999999999, 99999999999999,
                                      True, strErrMsg, True, True, True,
                                      CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.Yes) <> 0 Then Exit Try

            ' Reached only when all four style registrations returned 0.
            iRet = 0
        Catch ex As Exception
            Dim stTrace As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & stTrace.GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then        'エラーメッセージ表示
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return iRet

    End Function
#End Region

#Region "  -- 各処理（F5,F6～）"

    ''' <summary>
    ''' Opens FRM_DL01_002 modally and reruns the search only on an OK result. The dialog is
    ''' disposed in Finally whether it returned OK, was cancelled or threw.
    ''' </summary>
    Private Sub btnSyosai_Click(sender As System.Object, e As System.EventArgs) Handles btnSyosai.Click
        'ShowDialogで表示
        Dim strErrMsg As String = ""        'Debug用

        'フォームの作成
        Dim KensakuSubF As FRM_DL01_002 = Nothing

        Try
            KensakuSubF = New FRM_DL01_002()

            Dim dgRet As DialogResult = KensakuSubF.ShowDialog(Me)
            If dgRet <> Windows.Forms.DialogResult.OK Then
                '何もしない
                Exit Sub
            End If
            '再検索
            btnSearch_Click(Nothing, Nothing)

        Catch ex As Exception
            Dim stTrace As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & stTrace.GetFrame(0).GetMethod.Name
            Me.Enabled = True   'フォームを使用可能にする
            Me.Cursor = Cursors.Default
        Finally
            If strErrMsg <> "" Then        'エラーメッセージ表示
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            If Not KensakuSubF Is Nothing Then
                KensakuSubF.Dispose()
                KensakuSubF = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Validates the filters, logs them, loads quotations with ReadData, optionally drops customers
    ''' not linked to WebReport, shows the rows with ShowData and preselects rows. Every early Exit
    ''' Sub still runs Finally, which closes the progress form, enables the form again and shows
    ''' strErrMsg; an empty result is reported that way with 集計結果は０件でした。
    ''' </summary>
    Private Sub btnSearch_Click(sender As System.Object, e As System.EventArgs) Handles btnSearch.Click
        Dim strErrMsg As String = ""

        Try
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' Hides the output option area until a list is shown; SubChangeMode(Hyoji) shows it
            ' again.
            Panel2.Visible = False

            ' FncErrCheck shows its own warning, so a failure ends the search with no further
            ' message.
            Dim iRet As Integer = FncErrCheck()
            If iRet < 0 Then Exit Sub

            Dim strHakkoKbn As String = ""

            ' This text goes only into the operation log. ReadData maps the same radio buttons to
            ' m_Joken.HakkoKbn.
            Select Case True
                Case rdoHakkoAlready.Checked
                    strHakkoKbn = "発行済"
                Case rdoHakkoAll.Checked
                    strHakkoKbn = "全て"
                Case Else
                    strHakkoKbn = "未発行"
            End Select

            '更新日、得意先コード
            FK01_WriteOpeLog("検索", "発行区分: " & strHakkoKbn & ", 更新日: " & txtChgYmdFr.Text & " ～ " & txtChgYmdTo.Text & ", 得意先コード: " & txtTokskCd.Text)

            spdBody.Visible = False

            ' The progress form has two counters: ReadData advances index 0 while data is fetched,
            ' and ShowData advances index 1 for each row it writes.
            If m_frmSyori Is Nothing Then
                m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中", "データ表示中"})
                m_frmSyori.SetBarValue(1, 0, 0)
            End If

            ''データ取得
            iRet = ReadData()
            If iRet < 0 Then Exit Sub

            If gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari Then
                ' With the WebReport-only filter, the table is rebuilt from a copy. A row whose
                ' WR_USER_NAME gives GetWRUser a result of 15 is dropped without error, a negative
                ' result stops the search, and any other result keeps the row.
                If chkWRRenkei.Checked = True Then
                    Dim dtSave As DataTable = m_dtDenpyo.Copy
                    m_dtDenpyo.Clear()
                    ' A connection failure leaves its text in strErrMsg, which the Finally block
                    ' shows.
                    iRet = ConnectToWebReportDB(strErrMsg)
                    If iRet <> 0 Then Exit Sub

                    For ii As Integer = 0 To dtSave.Rows.Count - 1
                        iRet = GetWRUser(CStr(dtSave.Rows(ii)("WR_USER_NAME")), strErrMsg)
                        If iRet <> 15 Then
                            If iRet < 0 Then Exit Sub
                            m_dtDenpyo.ImportRow(dtSave.Rows(ii))
                        End If
                    Next
                End If
            End If

            ' Focus goes back to whichever issue-status option is checked, so the user can change
            ' the filter and search again.
            If m_dtDenpyo.Rows.Count < 1 Then
                strErrMsg = "集計結果は０件でした。"

                Select Case True
                    Case rdoHakkoAlready.Checked
                        Me.ActiveControl = rdoHakkoAlready
                    Case rdoHakkoAll.Checked
                        Me.ActiveControl = rdoHakkoAll
                    Case Else
                        Me.ActiveControl = rdoHakkoYet
                End Select

                Exit Sub
            End If

            If m_dtDenpyo.Rows.Count <> 0 Then

                ' Example: 1234 rows show as 1,234 件.
                lblDataCnt.Text = (m_dtDenpyo.Rows.Count).ToString("#,##0 件")

                If m_frmSyori IsNot Nothing Then
                    m_frmSyori.SetBarValue(m_dtDenpyo.Rows.Count, 0, 0)
                End If

                '取得したデータを画面に表示
                iRet = ShowData()
                If iRet < 0 Then Exit Sub

                spdBody.Visible = True
                ' The cell at column 1 is made active and scrolled to the top-left, then column 0
                ' is made active with nearest scrolling. This leaves the grid at its first row and
                ' column with the date cell active.
                spdBody.ActiveSheet.SetActiveCell(0, 1)
                spdBody.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                spdBody.ActiveSheet.SetActiveCell(0, 0)
                spdBody.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            End If

            ' The progress form is closed here on success as well as in Finally. Setting the field
            ' to Nothing makes the Finally block skip it.
            If m_frmSyori IsNot Nothing Then
                ' Skipped in quick-issue mode, where the form is hidden.
                If m_sokuden = False Then
                    Call FK01_FncToTopGamen(Me.Handle, strErrMsg)
                End If

                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If

            ' With the 未発行 filter every row is preselected, so all unissued quotations can be
            ' output at once. Otherwise only the first row is selected.
            If rdoHakkoYet.Checked Then
                '初めから「未発行」を押されているし登録時間短縮のため全選択デフォルトとする
                btnAllChoose_Click(Nothing, Nothing)

            Else
                '最初からカーソルをあてておく
                spdBody.ActiveSheet.AddSelection(0, 0, 1, enmCol.ListEnd - 1)
            End If

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Call SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception
            Dim stTrace As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & stTrace.GetFrame(0).GetMethod.Name
        Finally

            ' The inner Try keeps a failure while closing the progress form from hiding the main
            ' message shown after it.
            Try
                If m_frmSyori IsNot Nothing Then
                    If m_sokuden = False Then
                        Call FK01_FncToTopGamen(Me.Handle, "")
                    End If

                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strErrMsg <> "" Then        'エラーメッセージ表示
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try
    End Sub
#End Region

#Region "  -- 共通関数（J_＊＊＊＊＊、Fnc＊＊＊＊＊関数）"

    ''' <summary>
    ''' Checks the customer-code control and both range pairs. Returns 0 when they are valid;
    ''' otherwise it focuses the upper bound, warns, and returns C_ERR_UNKNOWN. A range with either
    ''' end empty is not compared.
    ''' </summary>
    Private Function FncErrCheck() As Integer
        Dim strErrMsg As String = ""
        Dim iRet As Integer = C_ERR_UNKNOWN

        Try

            Call txtTokskCd.CdCheck()

            If Trim(txtChgYmdFr.Text) <> "" And Trim(txtChgYmdTo.Text) <> "" Then
                ' The dates are compared as text, which gives the right order only while both
                ' boxes use the same fixed-width date format.
                If txtChgYmdFr.Text > txtChgYmdTo.Text Then
                    Me.ActiveControl = txtChgYmdTo
                    MessageBox.Show("更新日の範囲指定が不正です", C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Try
                End If
            End If
            If Trim(txtMitNoFr.Text) <> "" And Trim(txtMitNoTo.Text) <> "" Then
                ' Numbers are left-padded to 9 characters so that text order matches numeric
                ' order. Example: 99 and 100 compare as '       99' < '      100', whereas
                ' unpadded '99' sorts after '100'.
                If txtMitNoFr.Text.PadLeft(9) > txtMitNoTo.Text.PadLeft(9) Then
                    Me.ActiveControl = txtMitNoTo
                    MessageBox.Show("見積Noの範囲指定が不正です", C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Try
                End If
            End If

            iRet = 0
        Catch ex As Exception
            Dim stTrace As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & stTrace.GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then        'エラーメッセージ表示
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return iRet

    End Function

    ''' <summary>
    ''' Copies the screen filters into m_Joken, replaces m_ds and calls GetData_Denpyo;
    ''' btnSearch_Click then reads the results from m_dtDenpyo. Returns 0 on success. A cancel on
    ''' the progress form returns C_ERR_UNKNOWN with the message 処理を中止しました。
    ''' </summary>
    Private Function ReadData() As Integer
        Dim strErrMsg As String = ""
        Dim iRet As Integer = C_ERR_UNKNOWN

        Try
            ' If no radio button is checked, HakkoKbn keeps its previous value.
            Select Case True
                Case rdoHakkoAll.Checked
                    m_Joken.HakkoKbn = enmHakkoKbn.All

                Case rdoHakkoYet.Checked
                    m_Joken.HakkoKbn = enmHakkoKbn.Yet

                Case rdoHakkoAlready.Checked
                    m_Joken.HakkoKbn = enmHakkoKbn.Already
            End Select

            m_Joken.ChgYmdFr = txtChgYmdFr.Text.Trim
            m_Joken.ChgYmdTo = txtChgYmdTo.Text.Trim
            ' Padded as in FncErrCheck so the stored bounds compare as fixed-width text. An empty
            ' box becomes nine spaces, not an empty string.
            m_Joken.MitNoFr = txtMitNoFr.Text.Trim.PadLeft(9)
            m_Joken.MitNoTo = txtMitNoTo.Text.Trim.PadLeft(9)
            m_Joken.TokskCd = txtTokskCd.Text.Trim
            m_Joken.JigyouCd = CStr(cboJigyou.SelectedItem.Tag).Trim
            m_Joken.WRRenkeiOnly = chkWRRenkei.Checked

            If m_frmSyori IsNot Nothing Then
                m_frmSyori.SetBarValue(1, 0, 0)
            End If

            ''データ取得
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
            m_ds = New DataSet

            If GetData_Denpyo(m_ds, strErrMsg) < 0 Then Exit Try

            If m_frmSyori IsNot Nothing Then
                m_frmSyori.CountUp(0)
                ' DoEvents lets the progress form handle a click on its cancel button before
                ' CancelClicked is read.
                Application.DoEvents()
                If m_frmSyori.CancelClicked Then
                    'キャンセルボタンを押された場合
                    strErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            End If

            iRet = 0
        Catch ex As Exception
            Dim stTrace As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & stTrace.GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then        'エラーメッセージ表示
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return iRet

    End Function

    ''' <summary>
    ''' Sizes the sheet to m_dtDenpyo and writes one sheet row per table row, in table order. All
    ''' cells get the left-aligned text style, and the quotation-number column gets the
    ''' right-aligned one.
    ''' </summary>
    Private Function ShowData() As Integer
        Dim strErrMsg As String = ""
        Dim iRet As Integer = C_ERR_UNKNOWN

        Try
            With spdBody_Sheet1

                '行数設定数
                .RowCount = m_dtDenpyo.Rows.Count

                ' With zero rows this range would start past its end; btnSearch_Click calls
                ' ShowData only when rows exist.
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                .Cells(0, enmCol.MitNo, .RowCount - 1, enmCol.MitNo).StyleName = C_STYLENAME_TEXT_RIGHT

                For ii As Integer = 0 To m_dtDenpyo.Rows.Count - 1
                    Dim dr As DataRow = m_dtDenpyo.Rows(ii)

                    '日付YYMMDD->YYYY/MM/DD
                    .Cells(ii, enmCol.DenYmd).Text = Com06_DayFmt(dr!DEN_YMD.ToString())
                    .Cells(ii, enmCol.MitNo).Text = dr!MIT_NO.ToString
                    .Cells(ii, enmCol.TokskNm1).Text = dr!TOKSK_NM1.ToString
                    .Cells(ii, enmCol.NounyuNm1).Text = dr!NOUNYU_NM1.ToString
                    .Cells(ii, enmCol.TanNm).Text = dr!TAN_RM.ToString
                    .Cells(ii, enmCol.InpmanRm).Text = dr!INPMAN_RM.ToString

                    If m_frmSyori IsNot Nothing Then
                        m_frmSyori.CountUp(1)
                        Application.DoEvents()
                        If m_frmSyori.CancelClicked Then
                            'キャンセルボタンを押された場合
                            strErrMsg = "処理を中止しました。"
                            ' After a cancel, ShowData returns C_ERR_UNKNOWN and btnSearch_Click
                            ' stops without making the grid visible, even though some rows have
                            ' already been written.
                            Exit Try
                        End If
                    End If

                Next
            End With

            Call SubChangeMode(MyMode.Hyoji)

            iRet = 0
        Catch ex As Exception
            Dim stTrace As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & stTrace.GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then        'エラーメッセージ表示
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return iRet

    End Function
#End Region

#Region "-- 共通プロシージャ（Sub＊＊＊＊＊）"

    ''' <summary>
    ''' Applies one MyMode to the panels and the F5 to F11 buttons, and records it in m_mode.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim strErrMsg As String = ""


        Try

            '--------------------------------------------------
            'ボタン、　コントロールの制御
            '--------------------------------------------------
            Select Case PI_Mode
                ' InitErr and Init disable the same buttons. They differ only in whether the
                ' filter panel is shown and where focus goes.
                Case MyMode.InitErr
                    pnl1.Visible = False
                    'コントロールを使用不可に設定

                    '-- Ｆボタン

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)

                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)

                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)


                Case MyMode.Init
                    pnl1.Visible = True

                    '-- Ｆボタン
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)

                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)

                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    Panel2.Visible = False

                    'フォーカスをセット
                    Me.ActiveControl = rdoHakkoYet

                ' Only F10 is always enabled in this mode; F7 follows the WebReport option.
                Case MyMode.Hyoji
                    '-- Ｆボタン
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)

                    If gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Ari Then
                        SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.CanUse)    'Ver=154.002_WebReport連携
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)  'Ver=154.002_WebReport連携
                    End If

                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)

                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)

                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    Panel2.Visible = True

                    'フォーカスをセット
                    spdBody.Visible = True
                    Me.ActiveControl = spdBody

                Case Else
                    ' An unknown mode is only reported; m_mode is still set to it afterward.
                    strErrMsg = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"
            End Select
            m_mode = PI_Mode

            '------------------------------------------------------------
        Catch ex As Exception
            Dim stTrace As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & stTrace.GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then        'エラーメッセージ表示
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' F5, F6, F8, F9 and F11 have no action on this screen, and SubChangeMode keeps their buttons
    ''' disabled in every mode.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

    End Sub

    Protected Overrides Sub SubF6Syori()

    End Sub

    ''' <summary>
    ''' Uploads the selected quotations as PDFs. It resets m_PriSkipFl, checks the selection,
    ''' prepares an empty temporary folder, copies the selected rows into m_dtPrintOn, fetches their
    ''' lines and hands off to Upload_WR_Denpyo. In quick-issue mode it also records in m_PriSkipFl
    ''' whether the user wants printing to follow.
    ''' </summary>
    Protected Overrides Sub SubF7Syori()
        Dim strErrMsg As String = ""
        Dim strDocNm() As String = New String() {C_XLS_SHEET_NM_COMMON}
        Dim iUploadFl As Integer = 0

        Try
            '①-------------------------------------------------------------------------------------- ''Ver_161.001_WR_20130521
            m_PriSkipFl = 0     'Ver_161.001_WR_20130521
            Dim sel() As Model.CellRange = spdBody_Sheet1.GetSelections()
            ' Exit Sub here still runs Finally, which shows strErrMsg and enables the form again.
            If sel.Length = 0 Then
                '一覧から選択されていない場合
                strErrMsg = "アップロード対象データが選択されていません　一覧からアップロードしたいデータを選択してください"
                Exit Sub

                'Ver_161.001_WR_20130521:即伝でWebReport連携処理がチェックされていなかったらメッセージ表示の上、次処理に移行する
            ElseIf m_sokuden = True Then
                If m_Joken.WrOn_Mitumori_Sd = False Then
                    If MessageBox.Show("見積書メニューにある詳細設定の「WebReport即伝」チェックがすべてオフとなっているためアップロードはスキップします" & vbCrLf & "続けて印刷処理を行いますか？", _
                                                           C_XLS_SHEET_NM_COMMON,
                                                           MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                        m_PriSkipFl = 1
                        Exit Sub
                    End If
                    m_PriSkipFl = 0
                    Exit Sub
                End If
            End If
            '①------------------------------------------------------------------------------------

            'ボタン使用不可
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor          'Ver_161.001_WR_20121219

            'テンプレートの存在チェック
            If Com05.Com05_CheckFileExist(gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                strErrMsg = "デザインファイルがありません" & vbCrLf & "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Sub
            End If

            'PDF一時保存フォルダの存在チェック
            Dim strPdfTmp As String = gstrMyTmpDirNm & "\" & C_WR_FOLDERNAME_TEMP
            ' Files left from an earlier run are deleted, so the folder holds only PDFs from this
            ' run.
            If System.IO.Directory.Exists(strPdfTmp) Then
                '既に存在する場合は、中身を消去
                Dim aryPdf As String() = System.IO.Directory.GetFiles(strPdfTmp)
                For Each PdfFl In aryPdf
                    System.IO.File.Delete(PdfFl)
                Next
            Else
                '存在しない場合には作成する
                System.IO.Directory.CreateDirectory(strPdfTmp)
            End If


            'm_dtDenpyo ＜ 既に取得している伝票DataTableから指定された伝票分だけ抜き出す
            m_dtPrintOn = m_dtDenpyo.Clone
            ' Sheet row i is m_dtDenpyo row i because ShowData writes rows in table order.
            ' Anything that reorders the sheet would make these indexes pick other quotations.
            ' Overlapping selections import the same row only once.
            Dim lstImported As New List(Of Integer)
            For ii As Integer = 0 To sel.Length - 1
                For jj As Integer = 0 To sel(ii).RowCount - 1
                    Dim iTarRow As Integer
                    ' Example: a selection starting at sheet row 3 with RowCount 2 takes table
                    ' rows 3 and 4.
                    iTarRow = sel(ii).Row + jj
                    If Not lstImported.Contains(iTarRow) Then
                        lstImported.Add(iTarRow)
                        m_dtPrintOn.ImportRow(m_dtDenpyo.Rows(iTarRow))
                    End If
                Next
            Next


            ''明細データの取得
            Dim errCd As Integer = GetData_Meisai(m_ds, strErrMsg)
            ' The log line that follows reads row 0 of m_dtMeisai, and PrintDenpyo selects lines
            ' from m_dtMeisai by MDATA_NO.
            If errCd < 0 Then
                Exit Sub
            End If
            FK01_WriteOpeLog("ｱｯﾌﾟﾛｰﾄﾞ", "1行目の見積No: " & CStr(m_dtMeisai.Rows(0)("MIT_NO")).Trim & ", 指定伝票件数: " & m_dtPrintOn.Rows.Count)

            'アップロード処理(発行ボタン処理でも同様の出力帳票名対応が必要)
            m_nowDocNm = strDocNm(0)
            ' Uploads always draw the 見積書 sheet, never the 控 copy. A nonzero return exits, and
            ' Finally shows strErrMsg.
            If Upload_WR_Denpyo(strPdfTmp, iUploadFl, strErrMsg) <> 0 Then Exit Sub

            ' iUploadFl is 1 only when at least one quotation was committed, so no success message
            ' appears if every quotation was skipped.
            If iUploadFl = 1 Then
                ''終了メッセージ表示
                If m_sokuden = True Then
                    ' In quick-issue mode the success message also asks whether to print;
                    ' declining sets m_PriSkipFl to 1.
                    If MessageBox.Show("電子帳簿「見積書（正）」をアップロードしました。" & vbCrLf & "続けて印刷処理を行いますか？", C_XLS_SHEET_NM_COMMON,
                                                                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                        m_PriSkipFl = 1
                    End If
                Else
                    MessageBox.Show("電子帳簿「見積書（正）」をアップロードしました", C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

        Catch ex As Exception
            Dim stTrace As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & stTrace.GetFrame(0).GetMethod.Name
        Finally

            Try
                If m_frmSyori IsNot Nothing Then
                    If m_sokuden = False Then
                        Call FK01_FncToTopGamen(Me.Handle, "")
                    End If

                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

            'ボタン使用可
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strErrMsg <> "" Then        'エラーメッセージ表示
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    Protected Overrides Sub SubF8Syori()

    End Sub

    Protected Overrides Sub SubF9Syori()

    End Sub

    ''' <summary>
    ''' Prints the selected quotations in up to two copies, the 控 file copy and the 見積書 customer
    ''' copy, each to the printer CheckZenkaiPrinter chose for it. Each copy is drawn by PrintData,
    ''' then previewed or sent straight to the printer. Sending the customer copy marks the
    ''' quotations as issued. The system default printer is changed for each copy and restored in
    ''' Finally.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()
        Dim strErrMsg As String = ""
        Dim strPrinterNm() As String = New String() {"", ""}
        ' Index 0 is the file copy and index 1 the customer copy. Each pairs with the printer name
        ' at the same index from CheckZenkaiPrinter.
        Dim strDocNm() As String = New String() {"見積書 控", C_XLS_SHEET_NM_COMMON}

        Try
            Dim sel() As Model.CellRange = spdBody_Sheet1.GetSelections()
            If sel.Length = 0 Then
                '一覧から選択されていない場合
                strErrMsg = "出力対象データが選択されていません　一覧から出力したいデータを選択してください"
                Exit Sub
            End If

            'ボタン使用不可
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor          'Ver_161.001_WR_20121219

            'テンプレートの存在チェック
            If Com05.Com05_CheckFileExist(gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                strErrMsg = "デザインファイルがありません" & vbCrLf & "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Sub
            End If


            '出力プリンタチェック。「前回出力プリンタ」の場合には存在チェック等済みの実プリンタ名にプリンタ名を置き換える。
            If CheckZenkaiPrinter(strPrinterNm, strErrMsg) < 0 Then
                ' CheckZenkaiPrinter returns a printer per copy. A copy is left empty when it is
                ' switched off in the INI file, or when no usable printer exists while preview is
                ' on.
                Exit Sub
            End If
            ' Both copies empty means there is nothing to print, so the user is sent to the detail
            ' settings screen.
            If strPrinterNm(0) = "" And strPrinterNm(1) = "" Then
                strErrMsg = "印刷設定が１つも指定されていません。詳細設定画面で出力する帳票の印刷設定をチェックONにしてください"
                Exit Sub
            End If

            'm_dtDenpyo ＜ 既に取得している伝票DataTableから指定された伝票分だけ抜き出す
            '同じ伝票行を複数回選択された場合でも１行だけ取り込む。
            m_dtPrintOn = m_dtDenpyo.Clone
            Dim lstImported As New List(Of Integer)
            For ii As Integer = 0 To sel.Length - 1
                For jj As Integer = 0 To sel(ii).RowCount - 1
                    Dim iTarRow As Integer
                    iTarRow = sel(ii).Row + jj
                    If Not lstImported.Contains(iTarRow) Then
                        lstImported.Add(iTarRow)
                        m_dtPrintOn.ImportRow(m_dtDenpyo.Rows(iTarRow))
                    End If
                Next
            Next


            ''明細データの取得
            Dim errCd As Integer = GetData_Meisai(m_ds, strErrMsg)
            If errCd < 0 Then
                Exit Sub
            End If
            FK01_WriteOpeLog("発行", "1行目の見積No: " & CStr(m_dtMeisai.Rows(0)("MIT_NO")).Trim & ", 指定伝票件数: " & m_dtPrintOn.Rows.Count)


            '出力プリンタの決定
            For ii As Integer = 0 To 1
                If strPrinterNm(ii) <> "" Then
                    m_nowDocNm = strDocNm(ii)
                    ' The chosen printer becomes the system default for PrintData and the preview
                    ' form. Finally restores gstrDefaultPrinterNm even after a failure.
                    Call FK01_SetDefaultPrinter(strPrinterNm(ii))
                    If PrintData(strErrMsg) < 0 Then
                        Exit Sub
                    End If
                    ''--------------------------------------
                    Dim fp As FRM_COM01_Preview
                    ' The preview form receives the drawn document under the same name that
                    ' PrintData passed to Report.Start.
                    fp = New FRM_COM01_Preview(m_nowDocNm, gstrMyTmpDirNm & "\" & m_nowDocNm, strPrinterNm(ii))
                    fp.SetDocument(XlsxReport1.GetDocument(m_nowDocNm))

                    If chkPreview.Checked Then
                        'プレビュー表示
                        fp.ShowDialog(Me)
                    Else
                        fp.PrintDirect()
                    End If

                    fp.Dispose()
                    fp = Nothing

                    ' Only outputting the customer copy marks quotations as issued; printing only
                    ' the 控 copy leaves them unissued. In preview mode the flag is set after the
                    ' preview closes, whether or not the user printed from it.
                    If ii = 1 Then
                        '発行済みフラグを更新
                        If Update_DENHA_FL(strErrMsg) < 0 Then Exit Sub
                    End If

                End If
            Next

        Catch ex As Exception
            Dim stTrace As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & stTrace.GetFrame(0).GetMethod.Name
        Finally

            Call FK01_SetDefaultPrinter(gstrDefaultPrinterNm)

            Try
                If m_frmSyori IsNot Nothing Then
                    If m_sokuden = False Then
                        Call FK01_FncToTopGamen(Me.Handle, "")
                    End If

                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

            'ボタン使用可
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strErrMsg <> "" Then        'エラーメッセージ表示
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    Protected Overrides Sub SubF11Syori()

    End Sub

    ''' <summary>
    ''' Finds a printer name for each copy index and stores it in PO_PrinterNm. Returns 0 when both
    ''' indexes are settled. It returns C_ERR_UNKNOWN after showing its own message when no printer
    ''' can be used and preview is off, and also on an exception, with PO_ErrMsg set.
    ''' </summary>
    Private Function CheckZenkaiPrinter(ByRef PO_PrinterNm() As String, ByRef PO_ErrMsg As String) As Integer
        CheckZenkaiPrinter = C_ERR_UNKNOWN
        Dim sVal As String = ""

        Try
            For ii As Integer = 0 To 1
                PO_PrinterNm(ii) = ""

                Dim strResult As String = ""
                Dim sPrinterName As String = ""

                'Ver_142.003_プリンター印刷のチェックOFF
                'プリンター印刷がONかチェックする。Offなら未印刷
                Call Com05.Com05_IniGet(gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), m_iniKeyInsatuOn(ii), sVal)
                ' The on/off flag is read from the section whose name is this form's name with 002
                ' replaced by 001. Only an exact 0 switches the copy off, so a missing key prints
                ' it.
                If sVal.Trim = "0" Then
                    Continue For
                End If

                Dim bOKFl As Boolean = False

                'INIファイルに保存されているプリンタ名を取得
                Call Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, m_iniKeyPrinterNm(ii), sPrinterName)
                Dim strPrinter As String = ""
                ' Com02_CheckWanPrinter returns the usable printer, or an empty string with a
                ' fallback in strResult. The fallback is used; if it is also empty, the copy stays
                ' empty in preview mode and printing stops otherwise.
                strPrinter = Com02.Com02_CheckWanPrinter(sPrinterName, strResult, bOKFl)
                If strPrinter = "" Then
                    strPrinter = strResult

                    If chkPreview.Checked = False And strPrinter = "" Then

                        MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf & "プリンタを設定してください", C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK)
                        Exit Function
                    End If
                End If
                PO_PrinterNm(ii) = strPrinter

            Next

            CheckZenkaiPrinter = 0
        Catch ex As Exception
            Dim stTrace As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & stTrace.GetFrame(0).GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' Draws every quotation in m_dtPrintOn into one report named m_nowDocNm, built from the
    ''' template, with one PrintDenpyo call per row in sorted order. Returns 0 only after the whole
    ''' loop and Report.End; a failed quotation or a cancel leaves C_ERR_UNKNOWN. Finally ends any
    ''' open page and the report and ignores errors, so the report is closed even after a failure
    ''' partway through a page.
    ''' </summary>
    Protected Function PrintData(ByRef PO_ErrMsg As String) As Integer

        Dim iRet As Integer = C_ERR_UNKNOWN

        Try

            PO_ErrMsg = ""

            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ出力中　　" & m_nowDocNm})
            m_frmSyori.SetBarValue(m_dtPrintOn.Rows.Count, 0, 0)

            With XlsxReport1
                .FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm
                .Report.Start(0, m_nowDocNm)
                .Report.File()
            End With

            Dim drs() As DataRow
            ' With SortTokskCd on, quotations are grouped by customer code and then ordered newest
            ' date first and highest data number first. Otherwise only date and data number decide
            ' the order.
            If m_Joken.SortTokskCd Then
                'Ver_165.001_並べ替えの仕様変更
                drs = m_dtPrintOn.Select("", "TOKSK_CD ASC, DEN_YMD DESC, MDATA_NO DESC ")
            Else
                drs = m_dtPrintOn.Select("", "DEN_YMD DESC, MDATA_NO DESC ")
            End If

            For jj As Integer = 0 To drs.Length - 1
                ' PrintDenpyo uses MDATA_NO, not MIT_NO, to select lines from m_dtMeisai.
                Dim iMitNo As Integer = CInt(drs(jj)("MDATA_NO"))
                If Me.PrintDenpyo(iMitNo) < 0 Then
                    Exit Try
                End If

                If m_frmSyori IsNot Nothing Then
                    m_frmSyori.CountUp(0)
                    Application.DoEvents()
                    If m_frmSyori.CancelClicked Then
                        'キャンセルボタンを押された場合
                        PO_ErrMsg = "処理を中止しました。"
                        Exit Try
                    End If
                End If
            Next

            With XlsxReport1
                .Report.End()
            End With

            ' Closed here as well, because the caller's Finally closes the progress form only if
            ' the field still refers to it.
            If m_frmSyori IsNot Nothing Then
                If m_sokuden = False Then
                    Call FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)
                End If
                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If

            iRet = 0

        Catch ex As Exception
            Dim stTrace As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & stTrace.GetFrame(0).GetMethod.Name
        Finally
            Try
                XlsxReport1.Page.End()
            Catch ex As Exception
            End Try
            Try
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try
        End Try

        Return iRet
    End Function

    ''' <summary>
    ''' Draws one quotation. A first pass over its lines sums the tax-excluded amount and tax, and
    ''' for lines that are not manual entries also quantity and weight. The first page is then made
    ''' and the headline total written. A second pass prints the lines with page breaks, followed by
    ''' optional per-rate tax lines and the footer totals. It also sets m_WRUploadKin and
    ''' m_WRUploadKaiNm for Upload_WR_Denpyo.
    ''' </summary>
    Private Function PrintDenpyo(ByVal PI_MitNo As Integer) As Integer
        Dim strErrMsg As String = ""
        Dim iRet As Integer = C_ERR_UNKNOWN

        '合計用
        Dim decGkZei As Decimal = 0             '御見積金額（消費税額抜き）
        Dim decTaxAmt As Decimal = 0            '消費税額
        Dim decSurTtl As Decimal = 0            '員数計( = 数量合計（手入力データの場合には計算不可能_Ver170_001）)
        Dim decJurTtl As Decimal = 0            '重量計

        Dim intLineNo As Integer = 0            '印字済みの明細行数
        Dim intPgCnt As Integer = 0             'ページ番号
        Dim intRow As Integer                   'シート上の印字行位置

        Try

            ' Per-rate totals start again for each quotation.
            m_TotalByZeirit.Clear()

            With XlsxReport1

                ''見積明細データを取得
                Dim drM() As DataRow = m_dtMeisai.Select("MDATA_NO =" & PI_MitNo, "LINE_NO ASC")
                ' intLineNo counts printed lines from 1, so the test intLineNo = 12 * page + 1 is
                ' true exactly when the current page is full.
                intLineNo = 1

                m_WRUploadKin = 0                   'WR連携アップロード用「御見積金額（税込）」をクリア  
                m_WRUploadKaiNm = ""                'WR連携アップロード用「自社名」をクリア     

                Dim dataDr As DataRow = Nothing

                For jj As Integer = 0 To drM.Length - 1
                    dataDr = drM(jj)
                    Dim denkuCd As String = CStr(dataDr.Item("DENKU_CD")).Trim

                    ' Rows with DENKU_CD CA1 to CA4 add nothing to the totals. In the print loop,
                    ' a CA2 or CA4 row also forces a page break before the next line.
                    If denkuCd <> "CA1" AndAlso denkuCd <> "CA2" AndAlso denkuCd <> "CA3" AndAlso denkuCd <> "CA4" Then

                        'Ver_170.001_会社設定による見積金額計算処理の変更
                        If denkuCd = "C12" Then
                            '消費税データならば今までどおり集計
                            decGkZei += CDec(dataDr!ZEIOFF)
                            decTaxAmt += CDec(dataDr!IKKATUZEI)
                        Else
                            '一般明細データ
                            decGkZei += CDec(dataDr!ZEIOFF)
                            decTaxAmt += CDec(dataDr!IKKATUZEI)

                            '手入力データ以外は員数・重量を集計
                            If CInt(dataDr!CUT_KBN) <> 2 Then
                                ' Lines with CUT_KBN 2 add to the money totals but not to the
                                ' quantity and weight totals.
                                decSurTtl += CDec(dataDr!INSU)          '員数計（手入力では無し）
                                decJurTtl += CDec(dataDr!JUR)
                            End If
                        End If

                    End If
                Next
                ' MakeNewPage reads the header fields, such as customer, dates and company, from
                ' the line row it is given; the first page uses the first line.
                intPgCnt = 1
                '初回改頁
                Call Me.MakeNewPage(intPgCnt, drM(0))

                'Ver_170.001_手入力データでの見積金額の計算処理を変更する
                Select Case CInt(drM(0)!TAX_PROC_FL)
                    ' Example for the three tax-including modes: a tax-excluded 10,000 plus tax
                    ' 1,000 shows 11,000 under 御見積金額（税込）. Any other mode shows 10,000 under the 税抜
                    ' title.
                    Case FKDef.genmTaxProcFl.DenUti, FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                        .Cell("**鑑タイトル", 0, 0).Value = "御見積金額（税込）"
                        .Cell("**合計金額鑑", 0, 0).Attr.Format = "#,##0"
                        .Cell("**合計金額鑑", 0, 0).Value = decGkZei + decTaxAmt      '見積金額計 = 税抜金額 + 消費税額
                    Case Else
                        .Cell("**鑑タイトル", 0, 0).Value = "御見積金額（税抜）"
                        .Cell("**合計金額鑑", 0, 0).Attr.Format = "#,##0"
                        .Cell("**合計金額鑑", 0, 0).Value = decGkZei             '見積金額計 = 税抜金額
                End Select

                'WR連携アップロード用「御見積金額（税込）」を取得
                'Ver_170.001_会社設定による見積金額計算処理の変更
                m_WRUploadKin = decGkZei + decTaxAmt                            'WR連携アップロード用「御見積金額（税込）」を取得  
                ' The upload amount set just before is always the tax-excluded sum plus tax,
                ' whatever the headline shows.
                m_WRUploadKaiNm = CStr(drM(0)("JISYA_KAISYA_NM")).Trim                'WR連携アップロード用「自社名」を取得     


                ''明細ループ
                For jj As Integer = 0 To drM.Length - 1
                    dataDr = drM(jj)
                    ' Only lines numbered below FK01.gunyTAX_LAST_LINE_NO are printed; later lines
                    ' still count in the totals from the first pass.
                    If CInt(dataDr!LINE_NO) < FK01.gunyTAX_LAST_LINE_NO Then
                        ' A new page starts before this line when the current page is full or the
                        ' previous line is CA2 or CA4. Example: the 13th printed line sees
                        ' intLineNo 13 = 12 * 1 + 1, opens page 2 and prints at intRow 0.
                        ' Otherwise the line goes 3 sheet rows below the previous one, so a full
                        ' page uses intRow 0, 3, ..., 33. The first line needs no break because
                        ' the first page already exists.
                        If jj <> 0 Then
                            ''明細行が０行目（先頭行）の場合には改頁をする必要がない
                            If intLineNo = (C_DSN_MEISAI_CNT * intPgCnt + 1) _
                            OrElse CStr(drM(jj - 1)("DENKU_CD")) = "CA2" OrElse CStr(drM(jj - 1)("DENKU_CD")) = "CA4" Then

                                intPgCnt += 1
                                Call Me.MakeNewPage(intPgCnt, dataDr)

                                intRow = 0
                            Else
                                intRow += 3                                  'Ver_162_001_行数６行の場合には空白行を１行に詰める
                            End If
                        End If

                        '*************************************************************************
                        '   品名等の編集
                        '*************************************************************************
                        If CInt(dataDr!SUNPOU_INJI_FL) = 0 Then
                            '汎用と規格の組み合わせ
                            If CStr(dataDr!OUTHIN_NM1).Trim = "" Then
                                ' When OUTHIN_NM1 is blank, the item name comes from HIN_NM1, with
                                ' KIKAKU added when SUNPOU_INJI_FL is 0. When it is not blank,
                                ' OUTHIN_NM1 and OUTHIN_NM2 are printed under either flag value.
                                .Cell("**品名", 0, intRow).Value = CStr(dataDr!HIN_NM1) & CStr(dataDr!KIKAKU)
                            Else
                                .Cell("**品名", 0, intRow).Value = CStr(dataDr!OUTHIN_NM1) & CStr(dataDr!OUTHIN_NM2)
                            End If
                        Else
                            If CStr(dataDr!OUTHIN_NM1).Trim = "" Then
                                .Cell("**品名", 0, intRow).Value = CStr(dataDr!HIN_NM1)
                            Else
                                .Cell("**品名", 0, intRow).Value = CStr(dataDr!OUTHIN_NM1) & CStr(dataDr!OUTHIN_NM2)
                            End If
                        End If

                        ' Name and remarks print on every line. The block that follows is skipped
                        ' for DENKU_CD C90 lines, so they show no size, unit, quantity, price or
                        ' amount and add nothing to the per-rate tax totals.
                        .Cell("**備考", 0, intRow).Value = dataDr!BIKOU

                        '寸法や員数は集計用の行には印字しない
                        If CStr(dataDr!DENKU_CD) <> "C90" Then
                            '***寸法編集
                            Dim w_str寸法 As String = ""
                            ' With flag 0, up to four nonzero sizes are printed with their units,
                            ' joined by ' x ' only between printed parts, so a zero size leaves no
                            ' gap. Example: sizes 100, 0, 50.5, 0 in mm print as '100mm x 50.5mm'
                            ' when the formatter gives two decimals, because trailing zeros and
                            ' then a bare point are trimmed.
                            If CInt(dataDr!SUNPOU_INJI_FL) = 0 Then
                                '汎用の場合は1～4の欄を印字
                                Dim w_Sun(3) As Decimal
                                w_Sun(0) = CDec(dataDr!SUNPOU_1)
                                w_Sun(1) = CDec(dataDr!SUNPOU_2)
                                w_Sun(2) = CDec(dataDr!SUNPOU_3)
                                w_Sun(3) = CDec(dataDr!SUNPOU_4)
                                '寸法の１～２
                                If w_Sun(0) <> 0 Then
                                    w_str寸法 = w_str寸法 & Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(w_Sun(0)), 2)).TrimEnd("0"c).TrimEnd("."c)
                                    w_str寸法 = w_str寸法 & CStr(dataDr!SUNPOU_1_TANI)
                                End If
                                If w_str寸法 <> "" Then
                                    If w_Sun(1) <> 0 Then
                                        w_str寸法 = w_str寸法 & " x " & Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(w_Sun(1)), 2)).TrimEnd("0"c).TrimEnd("."c)
                                        w_str寸法 = w_str寸法 & CStr(dataDr!SUNPOU_2_TANI)
                                    End If
                                Else
                                    If w_Sun(1) <> 0 Then
                                        w_str寸法 = w_str寸法 & Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(w_Sun(1)), 2)).TrimEnd("0"c).TrimEnd("."c)
                                        w_str寸法 = w_str寸法 & CStr(dataDr!SUNPOU_2_TANI)
                                    End If
                                End If
                                '寸法の２～３
                                If w_str寸法 <> "" Then
                                    If w_Sun(2) <> 0 Then
                                        w_str寸法 = w_str寸法 & " x " & Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(w_Sun(2)), 2)).TrimEnd("0"c).TrimEnd("."c)
                                        w_str寸法 = w_str寸法 & CStr(dataDr!SUNPOU_3_TANI)
                                    End If
                                Else
                                    If w_Sun(2) <> 0 Then
                                        w_str寸法 = w_str寸法 & Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(w_Sun(2)), 2)).TrimEnd("0"c).TrimEnd("."c)
                                        w_str寸法 = w_str寸法 & CStr(dataDr!SUNPOU_3_TANI)
                                    End If
                                End If
                                '寸法の３～４
                                If w_str寸法 <> "" Then
                                    If w_Sun(3) <> 0 Then
                                        w_str寸法 = w_str寸法 & " x " & Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(w_Sun(3)), 2)).TrimEnd("0"c).TrimEnd("."c)
                                        w_str寸法 = w_str寸法 & CStr(dataDr!SUNPOU_4_TANI)
                                    End If
                                Else
                                    If w_Sun(3) <> 0 Then
                                        w_str寸法 = w_str寸法 & Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(w_Sun(3)), 2)).TrimEnd("0"c).TrimEnd("."c)
                                        w_str寸法 = w_str寸法 & CStr(dataDr!SUNPOU_4_TANI)
                                    End If
                                End If
                                .Cell("**寸法", 0, intRow).Value = w_str寸法
                            Else
                                '規格と寸法４を印字
                                If CStr(dataDr!KIKAKU).Trim <> "" Then
                                    ' Other flag values print KIKAKU and SUNPOU_4 only, joined by
                                    ' ' x ' when both are present.
                                    w_str寸法 = w_str寸法 & CStr(dataDr!KIKAKU).Trim
                                End If
                                If CDec(dataDr!SUNPOU_4) <> 0 Then
                                    If w_str寸法 <> "" Then w_str寸法 = w_str寸法 & " x "
                                    w_str寸法 = w_str寸法 & Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(CStr(dataDr!SUNPOU_4)), 2)).TrimEnd("0"c).TrimEnd("."c)
                                    w_str寸法 = w_str寸法 & CStr(dataDr!SUNPOU_4_TANI)
                                End If
                                .Cell("**寸法", 0, intRow).Value = w_str寸法
                            End If

                            .Cell("**単位", 0, intRow).Value = CStr(dataDr!SUR_TANI_NM)
                            .Cell("**単価区分", 0, intRow).Value = CStr(dataDr!TANKA_KBN)

                            '***員数***
                            If CDec(dataDr!INSU) <> 0 Then
                                ' Case Else trims trailing zeros only when gKetaSUR_SYOSU_DISP is
                                ' nonzero. With no decimal places, trimming would strip zeros from
                                ' the integer part, so 100 would print as 1.
                                Select Case m_Joken.SurInjiDecZero
                                    Case enmInjiDecimalZero.Zero
                                        .Cell("**員数", 0, intRow).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(dataDr!INSU.ToString, gKetaSUR_SYOSU_DISP))
                                    Case enmInjiDecimalZero.Space
                                        .Cell("**員数", 0, intRow).Value = Com06.ToCurrency(Com06.ToEffectiveDigit(dataDr!INSU.ToString, gKetaSUR_SYOSU_DISP))
                                    Case Else
                                        If gKetaSUR_SYOSU_DISP = 0 Then
                                            .Cell("**員数", 0, intRow).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(dataDr!INSU.ToString, gKetaSUR_SYOSU_DISP))
                                        Else
                                            .Cell("**員数", 0, intRow).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(dataDr!INSU.ToString, gKetaSUR_SYOSU_DISP)).TrimEnd("0"c).TrimEnd("."c)
                                        End If
                                End Select
                            End If

                            '***重量***
                            If CDec(dataDr!JUR) <> 0 Then
                                ' Weight follows the same three-way rule as quantity, using
                                ' gKetaJUR_SYOSU_DISP.
                                Select Case m_Joken.JurInjiDecZero
                                    Case enmInjiDecimalZero.Zero
                                        .Cell("**重量", 0, intRow).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(dataDr!JUR.ToString, gKetaJUR_SYOSU_DISP))
                                    Case enmInjiDecimalZero.Space
                                        .Cell("**重量", 0, intRow).Value = Com06.ToCurrency(Com06.ToEffectiveDigit(dataDr!JUR.ToString, gKetaJUR_SYOSU_DISP))
                                    Case Else
                                        If gKetaJUR_SYOSU_DISP = 0 Then
                                            .Cell("**重量", 0, intRow).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(dataDr!JUR.ToString, gKetaJUR_SYOSU_DISP))
                                        Else
                                            .Cell("**重量", 0, intRow).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(dataDr!JUR.ToString, gKetaJUR_SYOSU_DISP)).TrimEnd("0"c).TrimEnd("."c)
                                        End If
                                End Select
                            End If

                            '***単価***
                            If CDec(dataDr!TANKA) <> 0 Then
                                ' Unit price follows the same three-way rule, using
                                ' gKetaTANKA_SYOSU_DISP.
                                Select Case m_Joken.TankaInjiDecZero
                                    Case enmInjiDecimalZero.Zero
                                        .Cell("**単価", 0, intRow).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(dataDr!TANKA.ToString, gKetaTANKA_SYOSU_DISP))
                                    Case enmInjiDecimalZero.Space
                                        .Cell("**単価", 0, intRow).Value = Com06.ToCurrency(Com06.ToEffectiveDigit(dataDr!TANKA.ToString, gKetaTANKA_SYOSU_DISP))
                                    Case Else
                                        If gKetaTANKA_SYOSU_DISP = 0 Then
                                            .Cell("**単価", 0, intRow).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(dataDr!TANKA.ToString, gKetaTANKA_SYOSU_DISP))
                                        Else
                                            .Cell("**単価", 0, intRow).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(dataDr!TANKA.ToString, gKetaTANKA_SYOSU_DISP)).TrimEnd("0"c).TrimEnd("."c)
                                        End If
                                End Select
                            End If

                            '***金額***
                            If CDec(dataDr!KIN) <> 0 Then
                                ' A zero amount leaves the cell blank instead of printing 0.
                                .Cell("**金額", 0, intRow).Attr.Format = "#,##0"
                                .Cell("**金額", 0, intRow).Value = dataDr!KIN
                            End If

                            '課税行の場合には、課税集計情報を更新
                            If Trim(CStr(dataDr!KAZEI_CD)) <> "" Then       ' 非課税行は先頭が空白なので
                                ' The rate is converted with CInt before grouping, so a fractional
                                ' rate is rounded to a whole number. Lines with a blank KAZEI_CD
                                ' are not grouped at all.
                                Call AddToTotalByZeirit(CStr(dataDr!KAZEI_CD), CStr(dataDr!KAZEI_RM), CInt(dataDr!ZEIRIT), CDec(dataDr!KIN),
                                                        CDec(dataDr!ZEIOFF), CDec(dataDr!ZEI), CDec(dataDr!IKKATUZEI))
                            End If

                        End If
                        '*************************************************************************
                        '   金額の編集   End
                        '*************************************************************************

                        If CStr(dataDr!KAZEI_RM).Trim = "" Then
                            .Cell("**明細_課税+税率", 0, intRow).Value = ""
                        Else            '　Ver_170.001_内税・外税区分により非課税無しの可能性あり
                            ' Example: KAZEI_RM X with rate 10 prints '(X 10%)', rate 0 prints
                            ' '(X)', and a blank KAZEI_RM prints nothing.
                            If CInt(dataDr!ZEIRIT) <> 0 Then
                                .Cell("**明細_課税+税率", 0, intRow).Value = "(" & CStr(dataDr!KAZEI_RM) & " " & CStr(CInt(dataDr!ZEIRIT)) & "%)"
                            Else
                                .Cell("**明細_課税+税率", 0, intRow).Value = "(" & CStr(dataDr!KAZEI_RM) & ")"
                            End If
                        End If
                        intLineNo += 1
                    End If
                Next

                '*******************************************************
                ''Ver_170.001_税率別消費税計印字　（消費税の表示に課税区分名も表示)
                If m_Joken.injiKubunKisai AndAlso m_TotalByZeirit.Count > 0 Then
                    ' The tax summary starts with a spacer. If the page is full, a new page
                    ' starts; otherwise one line slot is left blank and counted in intLineNo.
                    ' Pages made from here on take their header from the last line row.
                    If intLineNo = (C_DSN_MEISAI_CNT * intPgCnt + 1) Then
                        intPgCnt += 1
                        Call MakeNewPage(intPgCnt, drM(drM.Length - 1))
                        intRow = 0
                    Else
                        intRow += 3                              'Ver_162_001_行数６行の場合には空白行を１行に詰める
                        intLineNo += 1
                    End If
                    ''Ver_170.001_内消費税の場合は内消費税を追加印字
                    If CInt(drM(0)!TAX_PROC_FL) = 2 Then
                        '内消費税の場合の表示
                        For ii As Integer = 0 To m_TotalByZeirit.Count - 1
                            '税率に該当する課税区分があれば、該当する税率データ合計を印字
                            If m_TotalByZeirit(ii).ZEIRIT <> 0 Then
                                ' With TAX_PROC_FL 2, one tax line in parentheses is printed for
                                ' each nonzero rate, e.g. 内消費税(X 10%) with (1,000); zero-rate
                                ' groups print nothing.
                                If intLineNo = (C_DSN_MEISAI_CNT * intPgCnt + 1) Then
                                    intPgCnt += 1
                                    Call MakeNewPage(intPgCnt, drM(drM.Length - 1))
                                    intRow = 0
                                Else
                                    intRow += 3                              'Ver_162_001_行数６行の場合には空白行を１行に詰める
                                End If
                                .Cell("**品名", 0, intRow).Value = "内消費税(" & m_TotalByZeirit(ii).KAZEI_RM & " " & CStr(m_TotalByZeirit(ii).ZEIRIT) & "%)"
                                .Cell("**金額", 0, intRow).Value = "(" & m_TotalByZeirit(ii).IKKATUZEI.ToString("#,##0") & ")"
                                intLineNo += 1
                            End If
                        Next
                    ElseIf (CInt(drM(0)!TAX_PROC_FL) = 1) Or (CInt(drM(0)!TAX_PROC_FL) = 3) Then
                        '外消費税の場合の表示
                        For ii As Integer = 0 To m_TotalByZeirit.Count - 1
                            ' With TAX_PROC_FL 1 or 3, each group prints its tax-excluded
                            ' subtotal, then its tax only when the rate is nonzero. Every printed
                            ' line uses the same page-full test.
                            If intLineNo = (C_DSN_MEISAI_CNT * intPgCnt + 1) Then
                                intPgCnt += 1
                                Call MakeNewPage(intPgCnt, drM(drM.Length - 1))
                                intRow = 0
                            Else
                                intRow += 3                              'Ver_162_001_行数６行の場合には空白行を１行に詰める
                            End If
                            .Cell("**品名", 0, intRow).Value = "＊＊　税抜金額(" & m_TotalByZeirit(ii).KAZEI_RM & " " & CStr(m_TotalByZeirit(ii).ZEIRIT) & "%)　＊＊"
                            .Cell("**金額", 0, intRow).Value = m_TotalByZeirit(ii).ZEIOFF.ToString("#,##0")
                            intLineNo += 1
                            '税率に該当する課税区分があれば、該当する税率データ合計を印字
                            If m_TotalByZeirit(ii).ZEIRIT <> 0 Then
                                If intLineNo = (C_DSN_MEISAI_CNT * intPgCnt + 1) Then
                                    intPgCnt += 1
                                    Call MakeNewPage(intPgCnt, drM(drM.Length - 1))
                                    intRow = 0
                                Else
                                    intRow += 3                              'Ver_162_001_行数６行の場合には空白行を１行に詰める
                                End If
                                .Cell("**品名", 0, intRow).Value = "＊＊　消費税(" & m_TotalByZeirit(ii).KAZEI_RM & " " & CStr(m_TotalByZeirit(ii).ZEIRIT) & "%)　＊＊"
                                .Cell("**金額", 0, intRow).Value = m_TotalByZeirit(ii).ZEI.ToString("#,##0")
                                intLineNo += 1
                            End If
                        Next
                    End If
                End If
                '*******************************************************

                '***合計***
                '***見積書***
                .Cell("**税抜金額", 0, 0).Attr.Format = "#,##0"
                ' Footer totals are written after all lines, so they go on the page that is
                ' current at the end.
                .Cell("**税抜金額", 0, 0).Value = decGkZei              '税抜金額計

                'Ver_170.001_手入力データでの見積金額の計算処理を変更する
                Select Case CInt(drM(0)!TAX_PROC_FL)
                    ' DenUti shows the tax in parentheses as already included. The two exclusive
                    ' modes show it as a plain figure. Other modes show no tax, and the total
                    ' equals the tax-excluded sum.
                    Case FKDef.genmTaxProcFl.DenUti
                        .Cell("**消費税", 0, 0).Value = "(" & decTaxAmt.ToString("#,##0") & ")"
                        .Cell("**合計金額", 0, 0).Attr.Format = "#,##0"
                        .Cell("**合計金額", 0, 0).Value = decGkZei + decTaxAmt        ''合計金額（内税）
                    Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                        .Cell("**消費税", 0, 0).Attr.Format = "#,##0"
                        .Cell("**消費税", 0, 0).Value = decTaxAmt
                        .Cell("**合計金額", 0, 0).Attr.Format = "#,##0"
                        .Cell("**合計金額", 0, 0).Value = decGkZei + decTaxAmt        ''合計金額（外税、税込）
                    Case Else
                        .Cell("**合計金額", 0, 0).Attr.Format = "#,##0"
                        .Cell("**合計金額", 0, 0).Value = decGkZei                    ''合計金額（税なし）
                End Select

                '*印字オプション毎の員数、重量の表示＊
                '員数計は表示単位でそのまま表示
                Select Case m_Joken.SurInjiDecZero
                    ' The quantity and weight totals use the same decimal rules as the line
                    ' values.
                    Case enmInjiDecimalZero.Zero
                        .Cell("**員数計", 0, 0).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(decSurTtl.ToString, gKetaSUR_SYOSU_DISP))
                    Case enmInjiDecimalZero.Space
                        .Cell("**員数計", 0, 0).Value = Com06.ToCurrency(Com06.ToEffectiveDigit(decSurTtl.ToString, gKetaSUR_SYOSU_DISP))
                    Case Else
                        If gKetaSUR_SYOSU_DISP = 0 Then
                            .Cell("**員数計", 0, 0).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(decSurTtl.ToString, gKetaSUR_SYOSU_DISP))
                        Else
                            .Cell("**員数計", 0, 0).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(decSurTtl.ToString, gKetaSUR_SYOSU_DISP)).TrimEnd("0"c).TrimEnd("."c)
                        End If
                End Select
                '重量計は表示単位でそのまま表示
                Select Case m_Joken.JurInjiDecZero
                    Case enmInjiDecimalZero.Zero
                        .Cell("**重量計", 0, 0).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(decJurTtl.ToString, gKetaJUR_SYOSU_DISP))
                    Case enmInjiDecimalZero.Space
                        .Cell("**重量計", 0, 0).Value = Com06.ToCurrency(Com06.ToEffectiveDigit(decJurTtl.ToString, gKetaJUR_SYOSU_DISP))
                    Case Else
                        If gKetaJUR_SYOSU_DISP = 0 Then
                            .Cell("**重量計", 0, 0).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(decJurTtl.ToString, gKetaJUR_SYOSU_DISP))
                        Else
                            .Cell("**重量計", 0, 0).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(decJurTtl.ToString, gKetaJUR_SYOSU_DISP)).TrimEnd("0"c).TrimEnd("."c)
                        End If
                End Select

                ' Closes the quotation's last page; MakeNewPage closes each earlier page when it
                ' starts the next one.
                .Page.End()
            End With
            iRet = 0


        Catch ex As Exception
            Dim stTrace As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & stTrace.GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then        'エラーメッセージ表示
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return iRet
    End Function

    ''' <summary>
    ''' Ends the previous page (except for page 1), starts a page on the sheet for m_nowDocNm and
    ''' fills the header from PI_dr. It always returns False, and its callers ignore the result.
    ''' </summary>
    Private Function MakeNewPage(ByVal PI_PageNo As Integer, ByVal PI_dr As DataRow) As Boolean
        Dim BlnPrint As Boolean = False
        Dim sheetNm As String
        Dim BackColor As Color

        With XlsxReport1
            If PI_PageNo <> 1 Then .Page.End()
            sheetNm = ""
            ' The file copy 見積書 控 uses the 見積書_控 sheet and its own title colour; any other name
            ' uses the 見積書 sheet.
            If m_nowDocNm = "見積書 控" Then
                sheetNm = "見積書_控"
            Else
                sheetNm = C_XLS_SHEET_NM_COMMON
            End If
            If m_nowDocNm = "見積書 控" Then
                BackColor = Color.FromArgb(CType(CType(49, Byte), Integer), CType(CType(134, Byte), Integer), CType(CType(155, Byte), Integer))
            Else
                BackColor = Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(54, Byte), Integer), CType(CType(92, Byte), Integer))
            End If

            .Page.Start(sheetNm, "1")                                                  '改頁（改ページ）
            .Page.Repeat(1, C_DSN_PAGEROW)

            .Cell("**Page", 0, 0).Value = PI_PageNo & "ﾍﾟｰｼﾞ"
            ' Example: MIT_NO 123 prints as 見積No：000000123.
            .Cell("**見積No", 0, 0).Value = "見積No：" & CInt(PI_dr("MIT_NO")).ToString("000000000")
            .Cell("**見積日", 0, 0).Value = "見積日： " & Com06.ToYMDFormat(CStr(PI_dr("DEN_YMD")), Com06.FORMAT_DATE_TYPE.JP_YMD)
            .Cell("**得意先郵便番号", 0, 0).Value = CStr(PI_dr("TOKSK_POST_NO"))
            .Cell("**得意先住所１", 0, 0).Value = CStr(PI_dr("TOKSK_ADR1"))
            .Cell("**得意先住所２", 0, 0).Value = CStr(PI_dr("TOKSK_ADR2"))
            .Cell("**得意先TEL", 0, 0).Value = "TEL：" & CStr(PI_dr("TOKSK_TELNO"))
            .Cell("**得意先FAX", 0, 0).Value = "FAX：" & CStr(PI_dr("TOKSK_FAXNO"))
            .Cell("**納期", 0, 0).Value = Com06.ToYMDFormat(CStr(PI_dr("NOUKI_YMD")), Com06.FORMAT_DATE_TYPE.JP_YMD)

            ' With no second customer name, the honorific follows name 1; otherwise it follows
            ' name 2. The combined cell always gets both names and the honorific.
            If CStr(PI_dr("TOKSK_NM2")).Trim = "" Then
                .Cell("**得意先名１", 0, 0).Value = CStr(PI_dr("TOKSK_NM1")) & " " & CStr(PI_dr("TOKSK_KEISYO_NM"))
            Else
                .Cell("**得意先名１", 0, 0).Value = CStr(PI_dr("TOKSK_NM1"))
                .Cell("**得意先名２", 0, 0).Value = CStr(PI_dr("TOKSK_NM2")) & " " & CStr(PI_dr("TOKSK_KEISYO_NM"))
            End If
            .Cell("**得意先名１＋２＋敬称", 0, 0).Value = CStr(PI_dr("TOKSK_NM1")).Trim & CStr(PI_dr("TOKSK_NM2")).Trim & " " & CStr(PI_dr("TOKSK_KEISYO_NM")).Trim

            ''複数の得意先が１帳票に印字される場合には最初に印字される得意先のコードがWR連携アップロード時の得意先コードとなる
            If m_WRUploadTorihikiskCd = "" Then
                ' MakeNewPage runs for every page, but only the first page after a reset sets the
                ' upload customer, so a multi-page quotation keeps the customer of its first page.
                m_WRUploadTorihikiskCd = CStr(PI_dr("TOKSK_CD")).Trim                    'WR連携アップロード用「得意先コード」を取得     
                m_WRUploadTorihikiskNm1 = CStr(PI_dr("TOKSK_NM1")).Trim                    'WR連携アップロード用「得意先名1」を取得     
                m_WRUploadTorihikiskNm2 = CStr(PI_dr("TOKSK_NM2")).Trim                    'WR連携アップロード用「得意先名2」を取得     
            End If

            .Cell("**自社名", 0, 0).Value = CStr(PI_dr("JISYA_KAISYA_NM"))
            ''Ver_162_003_自社郵便、住所追加
            .Cell("**自社郵便番号", 0, 0).Value = "〒" & CStr(PI_dr("JISYA_POST_NO"))
            .Cell("**自社住所１", 0, 0).Value = CStr(PI_dr("JISYA_ADR1"))
            .Cell("**自社住所２", 0, 0).Value = CStr(PI_dr("JISYA_ADR2"))
            ''Ver_162_002_電話番号追加
            If CStr(PI_dr("JISYA_TELNO")).Trim <> "" Then .Cell("**自社電話番号", 0, 0).Value = "TEL: " & CStr(PI_dr("JISYA_TELNO"))
            If CStr(PI_dr("JISYA_FAXNO")).Trim <> "" Then .Cell("**自社ＦＡＸ", 0, 0).Value = "FAX: " & CStr(PI_dr("JISYA_FAXNO"))

            ''Ver_170.001_インボイス登録番号の印字
            If m_Joken.injiTaxInvoiceNo = True Then
                .Cell("**自社_登録番号").Value = "登録番号：" & CStr(PI_dr("TAXINVOICE_NO"))
            End If

            .Cell("**担当者名", 0, 0).Value = "担当：" & CStr(PI_dr("TAN_NM"))
            ' The delivery title gets the copy's colour and white text only when a delivery name
            ' exists; otherwise both cells stay as the template has them.
            If (CStr(PI_dr("NOUNYU_NM1")) & CStr(PI_dr("NOUNYU_NM2"))).Trim <> "" Then
                .Cell("**納入先タイトル", 0, 0).Attr.BackColor = BackColor
                .Cell("**納入先タイトル", 0, 0).Attr.FontColor = Color.White
                .Cell("**納入先タイトル", 0, 0).Value = "納入先"
                .Cell("**納入先名", 0, 0).Value = " " & CStr(PI_dr("NOUNYU_NM1")) & CStr(PI_dr("NOUNYU_NM2"))
            End If

            ''件名・支払条件・納期限・有効期限を見やすいように１行に詰める  2015/01/05
            Dim Memo(4) As String
            Memo(0) = ""
            Memo(1) = ""
            Memo(2) = ""
            Memo(3) = ""
            Memo(4) = ""
            ' Non-empty memo items are packed upward so blank items leave no gap. Example: with
            ' only 支払条件 and 有効期限 set, they land in rows 0 and 1 of **印字文字. At most four of the
            ' five slots are ever filled.
            Dim ii = 0

            If CStr(PI_dr("KENMEI")).Trim <> "" Then
                Memo(ii) = "【件名】　　 " & CStr(PI_dr("KENMEI"))
                ii = ii + 1
            End If
            If CStr(PI_dr("SHIHA_HOU")).Trim <> "" Then
                Memo(ii) = "【支払条件】 " & CStr(PI_dr("SHIHA_HOU"))
                ii = ii + 1
            End If
            If CStr(PI_dr("NOUNYU_KIGEN")).Trim <> "" Then
                Memo(ii) = "【納入期限】 " & CStr(PI_dr("NOUNYU_KIGEN"))
                ii = ii + 1
            End If
            If CStr(PI_dr("YUKO_KIGEN")).Trim <> "" Then
                Memo(ii) = "【有効期限】 " & CStr(PI_dr("YUKO_KIGEN"))
                ii = ii + 1
            End If

            Dim Moji = 0
            For i = 0 To Memo.Length - 1
                If Memo(i) <> "" Then
                    .Cell("**印字文字", 0, Moji).Value = Memo(i)
                    Moji = Moji + 1
                End If
            Next

            '摘要
            .Cell("**摘要", 0, 0).Value = CStr(PI_dr("TEKI_NM1")).Trim & CStr(PI_dr("TEKI_NM2")).Trim

        End With
        Return BlnPrint
    End Function

    ''Ver_170.001_伝票で印字される課税の集計方法の変更
    Private Sub AddToTotalByZeirit(ByVal PI_KazeiUriCd As String, ByVal PI_KazeiUriRm As String, ByVal PI_Zeirit As Integer,
                                   ByVal PI_Kin As Decimal,
                                   ByVal PI_Zeioff As Decimal, ByVal PI_LineZei As Decimal, ByVal PI_IkkatuZei As Decimal)
        ' Finds the entry with the same rate and tax code, or adds a new one, then adds the line's
        ' amount, tax-excluded amount, line tax and lump-sum tax. Example: two 10% lines with the
        ' same code and tax-excluded amounts 1,000 and 2,000 leave one entry holding 3,000.
        Dim strErrMsg As String = ""
        Dim iRet As Integer = -1                    '対象のm_TotalByZeiritのindex

        Try
            ''明細行に課税区分と税率が設定されている場合に合計を積算
            If m_TotalByZeirit.Count > 0 Then
                For ii As Integer = 0 To m_TotalByZeirit.Count - 1
                    If m_TotalByZeirit.Item(ii).ZEIRIT = PI_Zeirit AndAlso
                       m_TotalByZeirit.Item(ii).KAZEI_CD = PI_KazeiUriCd Then

                        iRet = ii
                        Exit For
                    End If
                Next
            End If


            Dim typData As New typTotalByZeirit
            If iRet = -1 Then
                '新しい課税区分・税率の場合には、行を追加する
                typData.Initialize()

                typData.ZEIRIT = PI_Zeirit                  '①税率
                typData.KAZEI_CD = PI_KazeiUriCd            '②課税区分
                typData.KAZEI_RM = PI_KazeiUriRm            '②課税区分名
                typData.KIN = PI_Kin                        '①金額
                typData.ZEIOFF = PI_Zeioff                  '①税抜金額
                typData.ZEI = PI_LineZei                    '①行消費税
                typData.IKKATUZEI = PI_IkkatuZei            '①一括消費税額
                m_TotalByZeirit.Add(typData)
            Else
                '既にデータが有れば各パラメータ値を集計
                typData = m_TotalByZeirit(iRet)
                typData.KIN += PI_Kin
                typData.ZEIOFF += PI_Zeioff
                typData.ZEI += PI_LineZei
                typData.IKKATUZEI += PI_IkkatuZei
                m_TotalByZeirit(iRet) = typData
            End If

        Catch ex As Exception
            Dim stTrace As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & stTrace.GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then        'エラーメッセージ表示
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Passes report-engine errors to Com02_JudgeVBReportError.
    ''' </summary>
    Private Sub XlsxReport1_Error(sender As Object, e As AdvanceSoftware.VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error
        Call Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub

#End Region

#Region "   -- INIファイル引き出し、書き込み関係（ ReadIni, WriteIni)"

    '----------------------------------------------------------------------
    'メニュー画面の様々な設定をINIファイルから読み込む
    '【引数】
    '
    '【戻り値】
    '----------------------------------------------------------------------
    Private Function ReadIni() As Integer
        ' Reads the sort flag and the quick-issue preview flag into m_Joken. SortTokskCd is on
        ' only for exactly 1, and SokudenPreviewOn is off only for exactly 0, so missing keys give
        ' sort off and quick-issue preview on.
        Dim strErrMsg As String = ""          '自由に使用可能な、エラーメッセージ。
        Dim ws As String = ""                   '-- 文字列作業用
        Dim iRet As Integer = C_ERR_UNKNOWN     '-- 戻り値

        Try
            'Ver170_003_印刷画面用に設定できる内容のINI化
            ws = ""
            Call Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "SortTokskCd", ws)
            If ws = "1" Then
                m_Joken.SortTokskCd = True
            Else
                m_Joken.SortTokskCd = False
            End If

            'プレビュー設定
            ws = ""
            Call Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "SokudenPreviewOn", ws)
            If ws = "0" Then
                m_Joken.SokudenPreviewOn = False
            Else
                m_Joken.SokudenPreviewOn = True
            End If

            iRet = 0
        Catch ex As Exception
            Dim stTrace As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & stTrace.GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then        'エラーメッセージ表示
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try


        Return iRet
    End Function

    ''' <summary>
    ''' Writes both m_Joken flags back as 1 or 0. FormClosing calls it, so values changed during the
    ''' session are kept.
    ''' </summary>
    Private Function WriteIni() As Integer
        Dim strErrMsg As String = ""          '自由に使用可能な、エラーメッセージ。
        Dim iRet As Integer = C_ERR_UNKNOWN               '-- 戻り値

        Try

            'Ver170_003_印刷画面用に設定できる内容のINI化
            If m_Joken.SortTokskCd = True Then
                Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SortTokskCd", "1")
            Else
                Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SortTokskCd", "0")
            End If

            If m_Joken.SokudenPreviewOn = True Then
                Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SokudenPreviewOn", "1")
            Else
                Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SokudenPreviewOn", "0")
            End If

            iRet = 0

        Catch ex As Exception
            Dim stTrace As New StackTrace(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & stTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & stTrace.GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then        'エラーメッセージ表示
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return iRet
    End Function

#End Region

#Region "   ボタンイベント"
    ''' <summary>
    ''' Adds a selection of every row, from row 0 for Rows.Count rows, across enmCol.ListEnd - 1
    ''' columns. Existing selections are kept, and any overlap is dropped when the output rows are
    ''' collected.
    ''' </summary>
    Private Sub btnAllChoose_Click(sender As System.Object, e As System.EventArgs) Handles btnAllChoose.Click
        spdBody.ActiveSheet.AddSelection(0, 0, spdBody_Sheet1.Rows.Count, enmCol.ListEnd - 1)
    End Sub

    ''' <summary>
    ''' Clears all selections, so F7 and F10 then report that nothing is selected.
    ''' </summary>
    Private Sub btnAllCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnAllCancel.Click
        spdBody.ActiveSheet.Models.Selection.ClearSelection()
    End Sub

    ''' <summary>
    ''' Choosing 発行済 with an empty from-date fills that date with the date one month before today,
    ''' in yyyyMMdd form, to limit the search of issued quotations by default.
    ''' </summary>
    Private Sub rdoHakkoAlready_CheckedChanged(sender As Object, e As EventArgs) Handles rdoHakkoAlready.CheckedChanged
        If rdoHakkoAlready.Checked AndAlso txtChgYmdFr.Text.Trim = "" Then
            txtChgYmdFr.Text = Now.AddMonths(-1).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        End If
    End Sub

    ''' <summary>
    ''' If the to-date is earlier than the new from-date, it is raised to match; an empty to-date is
    ''' left empty.
    ''' </summary>
    Private Sub txtChgYmdFr_Validated(sender As Object, e As System.EventArgs) Handles txtChgYmdFr.Validated
        Dim ctl1 As Ctl_GcColorDate
        Dim ctl2 As Ctl_GcColorDate

        ctl1 = txtChgYmdFr
        ctl2 = txtChgYmdTo

        If ctl2.Text.Trim <> "" Then
            If ctl2.Text < Trim(ctl1.Text) Then
                ctl2.Text = ctl1.Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the quotation-number range in order. A to-number that is smaller, compared with the
    ''' same 9-character padding as FncErrCheck, or one that is empty is replaced by the
    ''' from-number.
    ''' </summary>
    Private Sub txtMitNoFr_Validated(sender As Object, e As EventArgs) Handles txtMitNoFr.Validated

        If Trim(txtMitNoFr.Text) <> "" And Trim(txtMitNoTo.Text) <> "" Then
            If txtMitNoTo.Text.PadLeft(9) < txtMitNoFr.Text.PadLeft(9) Then
                txtMitNoTo.Text = txtMitNoFr.Text
            End If
        ElseIf Trim(txtMitNoFr.Text) <> "" And Trim(txtMitNoTo.Text) = "" Then
            txtMitNoTo.Text = txtMitNoFr.Text
        End If

    End Sub

#End Region

#Region " - - - - - - - - - - WebReport関連 ver161_001_WR_20121219 - - - - - - - - - - "

    ''' <summary>
    ''' Uploads each quotation in m_dtPrintOn to WebReport as a PDF, with one transaction per data
    ''' number. Returns 0 even when setup fails (PO_UploadFl is then 0), so only exceptions reach
    ''' the caller as errors. PO_UploadFl becomes 1 once any quotation is committed.
    ''' </summary>
    Public Function Upload_WR_Denpyo(ByVal PI_WRTempDirectory As String, ByRef PO_UploadFl As Integer,
                                     ByRef PO_ErrMsg As String) As Integer
        Dim iRet As Integer
        Dim iResult As Integer = C_ERR_UNKNOWN
        Dim tokskCd As String = ""
        Dim FileNm As String = ""
        Dim sPdfUrl As String = ""
        Dim IsError As Integer = 0
        Dim IsEnded As Integer = 0

        Try
            PO_ErrMsg = ""
            iRet = ConnectToWebReportDB(PO_ErrMsg)
            If iRet <> 0 Then
                MessageBox.Show("WebReportデータベースに接続できません。" & vbCrLf & "アップロード処理を終了します。", C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                PO_UploadFl = 0             'アップロード処理フラグは必ず戻す
                ' IsEnded 1 tells Finally that no report was started, so there is no page or
                ' report to end.
                IsEnded = 1
                Return 0
            End If
            iRet = GetWRKeiyakuInfo(PO_ErrMsg)
            If iRet <> 0 Then
                MessageBox.Show("WebReport契約者情報を取得できません。" & vbCrLf & "アップロード処理を終了します。", C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                PO_UploadFl = 0             'アップロード処理フラグは必ず戻す
                IsEnded = 1
                Return 0
            End If
            iRet = GetWRAzureInfo(PO_ErrMsg)
            If iRet <> 0 Then
                MessageBox.Show("WebReportストレージ情報を取得できません。" & vbCrLf & "アップロード処理を終了します。", C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                PO_UploadFl = 0             'アップロード処理フラグは必ず戻す
                IsEnded = 1
                Return 0
            End If

            ' Sorting by customer, date and data number keeps the rows of one data number next to
            ' each other, which the group tests in the loop rely on.
            Dim drs() As DataRow
            'Ver165.001_アップロード処理は得意先順にソートする
            drs = m_dtPrintOn.Select("", "TOKSK_CD ASC, DEN_YMD DESC, MDATA_NO DESC ")

            ' From the menu, the run stops unless at least one row's WR_USER_NAME gives GetWRUser
            ' a result that is neither 15 nor negative. Quick-issue mode skips this check because
            ' Load has already tested the row.
            If m_sokuden = False Then
                'メニュー画面からのアップロード
                Dim iD As Integer = 0
                For ii As Integer = 0 To drs.Length - 1
                    iRet = GetWRUser(CStr(drs(ii)("WR_USER_NAME")), PO_ErrMsg)
                    If iRet <> 15 Then
                        If iRet >= 0 Then
                            'アップロード対象の得意先あり
                            iD = 1
                            Exit For
                        End If
                    End If
                Next
                If iD = 0 Then
                    MessageBox.Show("電子帳簿アップロードの対象となる得意先が選択されていません。" & vbCrLf & "アップロード処理を終了します。", C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    PO_UploadFl = 0             'アップロード処理フラグは必ず戻す
                    IsEnded = 1
                    Return 0
                End If
            End If

            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"アップロード中　　" & m_nowDocNm})
            m_frmSyori.SetBarValue(m_dtPrintOn.Rows.Count, 0, 0)


            With XlsxReport1
                .FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm
                ' The tick count, joined with the document name and data number, makes each report
                ' name distinct within the run.
                FileNm = Str(Date.Now.Ticks)
                .Pdf.EmbedFonts = New String() {"メイリオ", "ＭＳ Ｐ明朝", "ＭＳ 明朝", "ＭＳ Ｐゴシック", "ＭＳ ゴシック"}
                .OverFit = True     ''Ver_161.002_WR_20121227
                ' blnbegin tracks whether a transaction is open, so SkipRow rolls back only when
                ' one was started.
                Dim blnbegin As Boolean = False
                For ii As Integer = 0 To drs.Length - 1
                    'Ver_161.002_WR_20121227:データNoが前レコードのデータNoと異なる場合
                    If ii = 0 OrElse (ii <> 0 AndAlso CStr(drs(ii - 1)("MDATA_NO")).Trim <> CStr(drs(ii)("MDATA_NO")).Trim) Then
                        ''WebReportトランザクション開始
                        If gcnnWReport.BeginTrans() <> 0 Then
                            'トランザクションエラー
                            MessageBox.Show("トランザクションの開始に失敗しました。登録スキップして処理を継続します。", C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            ' When the transaction cannot start, the row is skipped with no
                            ' rollback.
                            IsError = 1
                            GoTo SkipRow
                        End If
                        blnbegin = True

                        '伝票の得意先コードを電子帳簿の得意先コードへ変換
                        m_WRUploadTorihikiskCd = ""
                        ' Cleared so that MakeNewPage takes this quotation's customer when
                        ' PrintDenpyo makes its first page.
                        m_WRUploadTorihikiskNm1 = ""
                        m_WRUploadTorihikiskNm2 = ""
                        tokskCd = ""
                        ' The FK customer code is mapped to a WebReport user name in tokskCd. That
                        ' name must then give GetWRUser a result of 0 and pass ChoboRecordCheck;
                        ' any failure rolls back at SkipRow.
                        iRet = GetWRNmFromFKToksk(CStr(drs(ii)("TOKSK_CD")), tokskCd, PO_ErrMsg)
                        If iRet <> 0 Then
                            If PO_ErrMsg <> "" Then MessageBox.Show(PO_ErrMsg, C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            IsError = 1
                            GoTo SkipRow
                        End If

                        iRet = GetWRUser(tokskCd, PO_ErrMsg)
                        If iRet <> 0 Then
                            If PO_ErrMsg <> "" Then MessageBox.Show(PO_ErrMsg, C_XLS_SHEET_NM_COMMON, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            IsError = 1
                            GoTo SkipRow
                        End If
                        iRet = ChoboRecordCheck("tk", tokskCd,
                                                m_PgTableInfo.PG_ID, CStr(drs(ii)("MDATA_NO")), m_PgTableInfo.PG_NM,
                                                gstrInpMan, PO_ErrMsg, 0)
                        If iRet <> 0 Then
                            IsError = 1
                            GoTo SkipRow
                        End If

                    End If


                    ' Each row is drawn as its own report. A failed draw sets IsError, and the
                    ' group's transaction is rolled back at SkipRow.
                    .Report.Start(0, m_nowDocNm & CStr(drs(ii)("MDATA_NO")) & FileNm)
                    .Report.File()

                    iRet = PrintDenpyo(CInt(drs(ii)("MDATA_NO")))
                    If iRet < 0 Then
                        IsError = 1
                    Else
                        .Report.End()

                        ''データNoの最終行でPDFを作成してアップロードする
                        If ii = drs.Length - 1 OrElse (
                            ii <> drs.Length - 1 AndAlso CStr(drs(ii)("MDATA_NO")).Trim <> CStr(drs(ii + 1)("MDATA_NO")).Trim) Then
                            ' On the last row of a data-number group, the PDF is saved and
                            ' uploaded. Example: customer C001 with amount 11000 gives
                            ' <temp>\C001__<PG_NM>__<DEN_YMD>__11000__<company>.pdf, with the
                            ' customer taken from MakeNewPage and the amount and company from
                            ' PrintDenpyo.
                            sPdfUrl = ""
                            sPdfUrl = PI_WRTempDirectory & "\" _
                                        & m_WRUploadTorihikiskCd.Trim & "__" _
                                        & m_PgTableInfo.PG_NM & "__" _
                                        & CStr(drs(ii)("DEN_YMD")).Trim & "__" _
                                        & CStr(m_WRUploadKin) & "__" _
                                        & m_WRUploadKaiNm & ".pdf"

                            .Report.SavePdf(sPdfUrl)

                            Dim wrData As gtypWRUploadData = Nothing

                            ' The record carries the same customer, amount and file path as the
                            ' file name, plus the program ID and name and the entering user.
                            wrData.initialize()

                            '取引区分
                            'Ver_165_WR連携対応
                            wrData.TKbn = "tk"
                            'データNo
                            wrData.DataNo = CStr(drs(ii)("MDATA_NO"))

                            '伝票No・伝票日付
                            wrData.DenNo = CStr(drs(ii)("MIT_NO")).Trim
                            wrData.DenYmd = CStr(drs(ii)("DEN_YMD"))

                            '得意先コード
                            wrData.TorihikiskCd = m_WRUploadTorihikiskCd.Trim            'Ver_161.002_WR_20121227
                            wrData.TorihikiskNm1 = m_WRUploadTorihikiskNm1.Trim            'Ver_161.002_WR_20121227 
                            wrData.TorihikiskNm2 = m_WRUploadTorihikiskNm2.Trim            'Ver_161.002_WR_20121227 
                            '作成データのパス等を格納
                            wrData.FilePath = sPdfUrl
                            wrData.PgId = m_PgTableInfo.PG_ID
                            wrData.PgNm = m_PgTableInfo.PG_NM
                            wrData.GokeiKin = m_WRUploadKin
                            wrData.Inpman = gstrInpMan

                            'Ver_161.002_WR_20121227:Webレポートのアップロード処理
                            'Ver164.001_WebReport_アップロード処理の変更
                            iRet = WRUploadProcess(wrData, 0, tokskCd, PO_ErrMsg, 0)
                            ' The transaction is committed only after WRUploadProcess succeeds.
                            ' The customer fields are then cleared for the next group, and
                            ' Update_DENHA_FL_WRUpload updates the row's issued flag.
                            If iRet <> 0 Then
                                IsError = 1
                            Else
                                'コミット
                                gcnnWReport.Commit()
                                blnbegin = False
                                PO_UploadFl = 1
                                m_WRUploadTorihikiskCd = ""
                                m_WRUploadTorihikiskNm1 = ""
                                m_WRUploadTorihikiskNm2 = ""
                                iRet = Update_DENHA_FL_WRUpload(drs(ii), PO_ErrMsg)
                            End If
                        End If
                    End If

' Every row passes through here. An error with an open transaction rolls it back and resets
' IsError and the customer fields; then the progress form advances. A cancel ends the loop with
' PO_ErrMsg set.
SkipRow:
                    'トランザクション失敗時、ロールバック
                    If blnbegin And IsError = 1 Then
                        gcnnWReport.RollBack()
                        blnbegin = False
                        IsError = 0
                        m_WRUploadTorihikiskCd = ""
                        m_WRUploadTorihikiskNm1 = ""
                        m_WRUploadTorihikiskNm2 = ""
                    End If

                    m_frmSyori.CountUp(0)
                    Application.DoEvents()
                    If m_frmSyori.CancelClicked Then
                        'キャンセルボタンを押された場合
                        PO_ErrMsg = "処理を中止しました。"
                        Exit Try
                    End If
                Next

                ' Ends the page and the report on the normal path, ignoring errors in case either
                ' is already closed.
                If IsEnded = 0 Then
                    Try
                        XlsxReport1.Page.End()
                    Catch ex As Exception

                    End Try
                    Try
                        XlsxReport1.Report.End()
                    Catch ex As Exception

                    End Try
                End If
                If m_frmSyori IsNot Nothing Then
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            End With

            '******************************************
            ''作成した一時ファイルを消去する。
            If System.IO.Directory.Exists(PI_WRTempDirectory) Then
                System.IO.Directory.Delete( _
                PI_WRTempDirectory, _
                True)                       '最後のTrueは、ディレクトリが空でないときも削除する
            End If
            '******************************************

            iResult = 0
        Catch ex As Exception
            Dim stTrace As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stTrace.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & stTrace.GetFrame(0).GetMethod.Name
        Finally
            ' Finally repeats the page and report ending for exits through Exit Try or an
            ' exception. It then closes and disposes the WebReport connection, also on the early
            ' Return 0 paths.
            If IsEnded = 0 Then
                Try
                    XlsxReport1.Page.End()
                Catch ex As Exception

                End Try
                Try
                    XlsxReport1.Report.End()
                Catch ex As Exception

                End Try
            End If

            Try
                gcnnWReport.Close()
            Catch ex As Exception

            End Try
            Try
                gcnnWReport.Dispose()
            Catch ex As Exception

            End Try
        End Try

        Return iResult
    End Function


#End Region
End Class
