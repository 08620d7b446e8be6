' Builds the stocktaking list form. The user sets a stocktaking date, a warehouse, a product code
' range, LOT or normal mode and a report kind; the search button or F1 then runs FncErrCheck,
' GetData and ShowData in that order. GetData copies the inputs into the shared m_Joken conditions
' and fills m_ds through per-report loaders. ShowData clones the hidden template sheet 0 once for
' each non-empty table and adds a totals row to each clone. F10 and F11 become usable only after a
' successful search, because both read m_Joken, m_ds or the grid: F10 goes through PrintCommon,
' which picks a template design sheet, and then PrintData, which writes rows using KaiPage for
' page breaks and PrintKeisen for borders, while F11 exports the grid directly. Window bounds, the
' preview choice and two exclusion flags persist in the program's INI file between sessions.
#Region "インポート"
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports AdvanceSoftware.VBReport
Imports GrapeCity.Win.Editors
#End Region

''' <summary>
''' Overrides the base form's SubF*Syori hooks; of these, only the F10 print and F11 Excel actions
''' do work, and SubChangeMode enables them only after a search succeeds.
''' </summary>
Public Class FRM_LZ31_001
    Inherits FRM_COM01_001

#Region "定数宣言"
    ' セル書式名称
    Private Const C_STYLENAME_TEXT As String = "styText"
    ''' <summary>
    ''' Style names are registered on spdMain by SetSpdDefine and assigned cell by cell in ShowData,
    ''' so a new style must be added in both places, and registration must happen before any sheet
    ''' is cloned from sheet 0.
    ''' </summary>
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_NAGASA As String = "styNagasa"
    Private Const C_STYLENAME_INTEGER As String = "styInteger"
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"

    ''' <summary>エクセルテンプレートファイル名</summary>
    Private Const C_XLS_FMT_FILENM As String = "\FkHb_ListFmtLZ31_棚卸リスト.xlsx"
    ''' <summary>
    ''' Design sheet names inside the template workbook. PrintCommon picks one of the eight by
    ''' report kind, by LOT or normal mode and by whether Sunpou 3 is in use.
    ''' </summary>
    Private Const C_XLS_SHEET_NM_MAE_NOMAL As String = "棚卸前リスト_通常"
    Private Const C_XLS_SHEET_NM_MAE_LOT As String = "棚卸前リスト_LOT"
    Private Const C_XLS_SHEET_NM_ATO_NOMAL As String = "棚卸リスト_通常"
    Private Const C_XLS_SHEET_NM_ATO_LOT As String = "棚卸リスト_LOT"

    Private Const C_XLS_SHEET_NM_MAE_NOMAL_SUNPOU_3 As String = "棚卸前リスト_通常寸法３あり"
    Private Const C_XLS_SHEET_NM_MAE_LOT_SUNPOU_3 As String = "棚卸前リスト_LOT寸法３あり"
    Private Const C_XLS_SHEET_NM_ATO_NOMAL_SUNPOU_3 As String = "棚卸リスト_通常寸法３あり"
    Private Const C_XLS_SHEET_NM_ATO_LOT_SUNPOU_3 As String = "棚卸リスト_LOT寸法３あり"

    ''' <summary>
    ''' The start row is the template row that the first detail record sits on, and C_DSN_ROWS is
    ''' the number of rows each record takes; PrintCommon writes these same values, 9 and 1, into
    ''' m_Design_StartRow and m_Design_Rows.
    ''' </summary>
    Private Const C_DSN_START_ROW As Integer = 9
    Private Const C_DSN_ROWS As Integer = 1

    ''' <summary>
    ''' Number of template columns that PrintKeisen borders for each layout. The LOT layouts are two
    ''' columns wider because of LotNo and LotRenban, and the Sunpou 3 variants are one column wider
    ''' again, so 11 becomes 12 and 13 becomes 14.
    ''' </summary>
    Private Const C_DSN_COLS_MAE_NOMAL As Integer = 11
    Private Const C_DSN_COLS_MAE_LOT As Integer = 13

    Private Const C_DSN_COLS_ATO_NOMAL As Integer = 13
    Private Const C_DSN_COLS_ATO_LOT As Integer = 15

    Private Const C_DSN_COLS_MAE_NOMAL_SUNPOU_3 As Integer = 12
    Private Const C_DSN_COLS_MAE_LOT_SUNPOU_3 As Integer = 14

    Private Const C_DSN_COLS_ATO_NOMAL_SUNPOU_3 As Integer = 14
    Private Const C_DSN_COLS_ATO_LOT_SUNPOU_3 As Integer = 16

    ''' <summary>
    ''' Last usable template row of a page, which KaiPage compares against. The pre-list layout uses
    ''' 42 and the list layout uses 65, giving 33 and 56 records per page when detail rows start at
    ''' row 9.
    ''' </summary>
    Private Const C_DSN_PAGEROW As Integer = 65
    Private Const C_DSN_PAGEROW_MAE As Integer = 42

#End Region

#Region "列挙体"
    'モード列挙体
    Private Enum MyMode
        ''' <summary>
        ''' SubChangeMode stores the chosen value in m_mode. Init and InitErr both leave F5 to F11
        ''' out of use and differ only in whether pnl1 is shown; Hyoji enables F10 and F11.
        ''' </summary>
        InitErr = 0     '初期処理エラー
        Init = 1        '初期処理
        Hyoji = 2       '表示中
    End Enum

    'スプレッドのカラムのインデックスを列挙
    Private Enum enmCol
        ''' <summary>
        ''' Must follow the column order set in the designer. ShowData also uses the raw indexes 3
        ''' and 4 in its cell styles.
        ''' </summary>
        HinCd = 0
        HinNm1 = 1
        HinNm2 = 2
        LotNo = 3
        LotRenban = 4
        Sunpou_1 = 5
        Sunpou_2 = 6
        Sunpou_3 = 7
        Sunpou_4 = 8
        Cho_Sur = 9
        Cho_Jur = 10
        Sai_Sur = 11
        Sai_Jur = 12
        Jit_Sur = 13
        Jit_Jur = 14
        Bikou = 15
    End Enum

#End Region

#Region "変数宣言"
    ''' <summary>処理モード</summary>
    Private m_mode As MyMode
    ''' <summary>表示用データセット</summary>
    Private m_ds As DataSet
    ''' <summary>
    ''' Criteria text shown on reports. PrintCommon rebuilds it as one space-separated line for the
    ''' printed "**条件" cell, and SubF11Syori rebuilds it with line breaks for the Excel export, so
    ''' each caller must clear it first.
    ''' </summary>
    Private m_prtJoken As New System.Text.StringBuilder
    ''' <summary>
    ''' Zero means PrintData has not yet written a page header for the current report. PrintData
    ''' sets it to 1 on the first non-empty table, and KaiPage increments it on every page break.
    ''' </summary>
    Private m_outPageCount As Integer

    ''' <summary>
    ''' Row offset of the next record within the current page, relative to the template start row.
    ''' PrintData advances it by m_Design_Rows after each record, and KaiPage resets it to 0 when it
    ''' starts a new page.
    ''' </summary>
    Private m_xlsOutRowCount As Integer

    '■■■_Begin	2017.02.18	01-1613対応
    Public m_ExcelTemplateNm As String
    '■■■_End

#End Region


#Region "定数_エクセル作成：変換プログラム"
    ''' <summary>エクセルテンプレートファイル名</summary>
    Public Const C_XLS_CONVERT_FILENM As String = "\FkHb_HenkanMacro.xlsm"
    Public Const C_XLS_CONVERT_MACRONM As String = "gSubConvert_FromVBReport"
#End Region

    ''' <summary>
    ''' These layout values are set by PrintCommon before PrintData runs and are read by KaiPage and
    ''' PrintKeisen, so printing is valid only when it goes through PrintCommon.
    ''' </summary>
    Private m_Design_SheetNm As String
    Private m_Design_StartRow As Integer
    Private m_Design_Rows As Integer
    Private m_Design_Cols As Integer
    Private m_Design_PageRow As Integer

    ''' <summary>
    ''' Restores saved window bounds and preferences, prepares the grid template and sets default
    ''' inputs. It does not switch mode; the Load handler does that once the form is shown.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で、初期化を追加します。
        Dim strErrMsg As String = ""
        Dim strWk As String = ""

        Try
            ' The window caption copies the designer title label, so changing the label text
            ' changes both.
            Me.Text = lblFrmTitle.Text

            '## C0.00 ""
            ' コントロール初期化
            pnl1.Visible = False
            ' pnl1 stays hidden until Load calls SubChangeMode(Init); if Load fails early it stays
            ' hidden.
            pnl1.Dock = DockStyle.Fill
            'C1.00 ユーザー設定値の引き継ぎ
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strWk) = 0 And strWk <> "" Then
                ' FormClosing writes WindowState as the enum's numeric text, so this comparison
                ' works on that number. A saved maximized state maximizes the form; a saved
                ' minimized state keeps the designer size and position; any other state restores
                ' the saved width, height, top and left individually.
                If strWk = Me.WindowState.Maximized Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strWk = Me.WindowState.Minimized Then
                Else
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strWk) = 0 And strWk <> "" Then Me.Width = CInt(strWk)
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strWk) = 0 And strWk <> "" Then Me.Height = CInt(strWk)
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strWk) = 0 And strWk <> "" Then Me.Top = CInt(strWk)
                    If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strWk) = 0 And strWk <> "" Then Me.Left = CInt(strWk)
                End If
            End If
            ' Preview defaults to checked, and only an explicit "0" in the INI file turns it off.
            If Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Preview", strWk) = 0 And strWk = "0" Then
                chkPreview.Checked = False
            Else
                chkPreview.Checked = True
            End If

            '■■■_Begin	2017.02.18	01-1613対応
            m_ExcelTemplateNm = "FkHb_ListFmt" & gstrPgID & "_" & gstrPgNm & ".xlsx"
            '■■■_End
            '## C1.00 bgnEnd

            '２．外部変数の初期化
            '## C2.00 bgnDaTPG
            m_Joken.Initialize()
            '固定表示項目（列タイトル）設定
            ReadIni()

            ' Docking lays out controls from the back of the z-order forward. These calls place
            ' pnlTitle and pnlFoot behind pnl1, so pnl1, docked Fill, gets only the space they
            ' leave.
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            'C3.00 紐付くスプレッドの表示
            spdMain.Visible = False
            ' The grid stays hidden until a search has produced its sheets.
            spdMain.Dock = DockStyle.Fill

            ' SetSpdDefine shows its own message on failure, so this exit leaves strErrMsg empty
            ' and the form is not marked Abort; the default inputs below are then simply left
            ' unset.
            If SetSpdDefine() <> 0 Then Exit Sub       'スプレッド定義

            cboTyohyo.SelectedIndex = 0
            ' The invariant format info formats with the Gregorian calendar, so the default date
            ' is always eight digits as yyyyMMdd whatever the user's culture.
            txtTanaYmd.Text = Today.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)

            radLotFl_Nomal.Checked = True

            txtSoukoCd.Text = ""
            lblSoukoNm.Text = ""
            txtHinCdFr.Text = ""
            lblHinRmFr.Text = ""
            txtHinCdTo.Text = ""
            lblHinRmTo.Text = ""
            txtKousyuCd.Text = ""
            lblKousyuNm.Text = ""
            txtKeijouCd.Text = ""
            lblKeijouNm.Text = ""


        Catch ex As Exception
            ' A new StackTrace's frame 0 is the current method, so the message names this class
            ' and method after the exception text; every handler in the form builds its message
            ' this way.
            strErrMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod.Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "棚卸リスト", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Marks the dialog result as Abort so a caller that shows this form modally can
                ' detect that construction failed.
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    Private Sub FRM_LZ31_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strErrMsg As String = ""

        Try
            ' When registering the active program fails, the handler leaves without switching
            ' mode, so pnl1 stays hidden; a message that the call placed in strErrMsg still
            ' reaches the Finally block and moves the form to InitErr.
            If FK01.FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg) < 0 Then Exit Sub

            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            '初期処理
            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            strErrMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "棚卸リスト", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SubChangeMode(MyMode.InitErr)       '初期時エラー
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Everything saved here is read back by the constructor and ReadIni the next time the form
    ''' opens. Width and height are saved even when maximized, but a maximized restore ignores them.
    ''' </summary>
    Private Sub FRM_LZ31_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        '終了ログ書き込み(ウインドウ消す時は必ずこのメソッド使用)
        FK01.FK01_WriteOpeLog("終了", "")

        '画面の状態をINIファイルに書き込む
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", Me.WindowState)
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))

        If chkPreview.Checked Then
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If

        WriteIni()

    End Sub

    Private Sub FRM_LZ31_001_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' F1 is ignored while a custom control's dropdown is open, so the key stays with that
        ' list. It is also ignored while the form is disabled, which blocks a second search while
        ' one is running.
        If GetCustomControlIsDroppedDown(Me.ActiveControl) Then Exit Sub
        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode
            Case Keys.F1
                e.Handled = True
                btnSearch_Click(Nothing, Nothing)
        End Select
    End Sub

    ''' <summary>
    ''' Returns 0 on success and -255 otherwise. Each AddNamedStyle call reports failure through
    ''' strErrMsg, which the Finally block shows.
    ''' </summary>
    Private Function SetSpdDefine() As Integer
        Dim strErrMsg As String = ""
        SetSpdDefine = -255

        Try
            ' 内部の変数初期設定
            'C1.00 スプレッド表示設定
            'スプレッドの表示設定
            spdMain.TabStripPlacement = FarPoint.Win.Spread.TabStripPlacement.Top
            SpdComm.SetFocusIndicator(spdMain)
            SpdComm.ChangeInputmap(spdMain)
            spdMain.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None
            spdMain.Sheets(0).ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
            With spdMain.Sheets(0).Models.Selection
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
            End With
            spdMain.Sheets(0).OperationMode = OperationMode.Normal
            '行ヘッダを消す
            spdMain.Sheets(0).RowHeader.Visible = False

            ' スタイル定義
            '■商品コード
            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT, strErrMsg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then Exit Function

            If SpdComm.AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_RIGHT, strErrMsg, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center) <> 0 Then Exit Function
            ' Number styles clamp input to plus or minus 9999999 and take their decimal places
            ' from the global gKeta display settings, so changing those globals changes grid
            ' precision.
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, -9999999.0, 9999999.0, True, strErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then Exit Function

            '■重量(バックグラウンドカラー設定)
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_JUR, gKetaJUR_SYOSU_DISP, -9999999.0, 9999999.0, True, strErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then Exit Function
            '■長さ(バックグラウンドカラー設定)
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_NAGASA, gKetaNAGASA_SYOSU_DISP, -9999999.0, 9999999.0, True, strErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then Exit Function

            ' The Sunpou style is fixed at two decimals from 0 to 999999.99, matching the
            ' "#,##0.00" format PrintData applies to the same four values.
            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_SUNPOU, 2, 0, 999999.99, True, strErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then Exit Function

            If SpdComm.AddNamedStyle_Currency(spdMain, C_STYLENAME_INTEGER, 0, -99999999999999.0, 99999999999999.0, True, strErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) <> 0 Then Exit Function

            '表示するシートのindexをセット
            With spdMain.Sheets(0)
                ' Sheet 0 is never filled. It stays hidden with no rows and acts as the template
                ' ShowData serialises and clones, so column and style changes made here carry into
                ' every result sheet.
                .Visible = False
                .RowCount = 0
            End With
            SetSpdDefine = 0
        Catch ex As Exception
            strErrMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "棚卸リスト", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Opens the detail-criteria dialog and reruns the search only when it returns OK.
    ''' </summary>
    Private Sub btnSyosai_Click(sender As Object, e As EventArgs) Handles btnSyosai.Click
        Dim strErrMsg As String = ""
        Dim frm As FRM_LZ31_002 = Nothing

        Try
            frm = New FRM_LZ31_002
            ' Index 0 is the pre-list, which has no difference columns. Both exclusion flags are
            ' therefore forced off in m_Joken and their checkboxes disabled, so a stale true value
            ' cannot reach the printed criteria.
            If cboTyohyo.SelectedIndex = 0 Then
                frm.chkJogai_Sur0.Enabled = False
                frm.chkJogai_Jur0.Enabled = False
                m_Joken.Jogai_Sur0 = False
                m_Joken.Jogai_Jur0 = False
            Else
                frm.chkJogai_Sur0.Enabled = True
                frm.chkJogai_Jur0.Enabled = True
            End If
            If frm.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
            btnSearch_Click(Nothing, Nothing)      '集計

        Catch ex As Exception
            strErrMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod.Name
            ' Re-enables the form in case an exception escaped after something had disabled it.
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "棚卸リスト", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If frm IsNot Nothing Then
                frm.Dispose()
                frm = Nothing
            End If
        End Try
    End Sub


    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Dim strErrMsg As String = ""
        Try
            ' The form stays disabled for the whole search; the Finally block re-enables it on
            ' every path, including early exits.
            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            'エラーチェック
            If FncErrCheck() < 0 Then Exit Sub

            '2.0 戻り値が0以外でエラーメッセージ出して抜ける
            If radLotFl_Lot.Checked Then
                FK01.FK01_WriteOpeLog("集計", cboTyohyo.Text & ", 倉庫コード: " & txtSoukoCd.Text & ", 棚卸日: " & txtTanaYmd.Text & ", LOT区分: " & radLotFl_Lot.Text)
            Else
                FK01.FK01_WriteOpeLog("集計", cboTyohyo.Text & ", 倉庫コード: " & txtSoukoCd.Text & ", 棚卸日: " & txtTanaYmd.Text & ", LOT区分: " & radLotFl_Nomal.Text)
            End If

            'C3.00スプレッドを非表示にする一番目のシートのみ表示する
            spdMain.Visible = False
            ' Removing index 1 repeatedly clears every result sheet from the last search. For
            ' example, with four sheets the loop runs three times and only template sheet 0
            ' remains, which ShowData relies on so its sheet index starts again at 1.
            For intCnt As Integer = 1 To spdMain.Sheets.Count - 1
                spdMain.Sheets.RemoveAt(1)
            Next

            ' 進捗フォームの作成(GO02, GO04)
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"ワーク１作成中", "データ取得中", "データ表示中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            'INパラメータ取得
            '1.0 データ取得処理（データはクラスのメンバに格納）
            If GetData() < 0 Then Exit Try

            '2.0 データ表示
            If ShowData() < 0 Then Exit Try

            ' With at least one result sheet, the first one is activated. Scrolling to column 1
            ' and then back to column 0 brings the view to the top left. With no non-empty table,
            ' the empty template sheet is shown so the grid is not blank.
            If spdMain.Sheets.Count > 1 Then
                spdMain.ActiveSheet = spdMain.Sheets(1)
                spdMain.ActiveSheet.SetActiveCell(0, 1)
                spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                spdMain.ActiveSheet.SetActiveCell(0, 0)
                spdMain.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
            Else
                spdMain.Sheets(0).Visible = True
                spdMain.ActiveSheet = spdMain.Sheets(0)
            End If
            spdMain.Visible = True
            '最後に入力されている行の最初のカラムにフォーカスをセットする
            FK01_FncToTopGamen(Me.Handle, strErrMsg)
            ' 進捗フォームクローズ
            m_frmSyori.Close()
            m_frmSyori = Nothing

            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default

            ' Only a completed search reaches Hyoji, which is what enables F10 and F11.
            SubChangeMode(MyMode.Hyoji)              'モード設定

        Catch ex As Exception
            strErrMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod.Name
        Finally
            Try
                ' On error or cancel the progress form is still open here, so it is closed.
                ' Exceptions from closing are swallowed so the form is always re-enabled.
                If m_frmSyori IsNot Nothing Then
                    FK01_FncToTopGamen(Me.Handle, "")
                    ' 進捗フォームクローズ
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "棚卸リスト", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Returns 0 when the inputs pass. On failure it focuses the offending control, shows the
    ''' message itself and returns -255.
    ''' </summary>
    Private Function FncErrCheck() As Integer
        Dim strErrMsg As String = ""
        FncErrCheck = -255
        Try
            If Trim(txtTanaYmd.Text) = "" Then
                Me.ActiveControl = txtTanaYmd
                strErrMsg = "棚卸日を指定してください"
            ElseIf Trim(txtSoukoCd.Text) = "" Then
                Me.ActiveControl = txtSoukoCd
                strErrMsg = "倉庫を指定してください"
            ElseIf Trim(txtHinCdFr.Text) <> "" And Trim(txtHinCdTo.Text) <> "" AndAlso txtHinCdFr.Text > txtHinCdTo.Text Then
                Me.ActiveControl = txtHinCdFr
                strErrMsg = "商品の範囲指定が不正です"
            Else
                Return 0
            End If

            '該当データなしorエラーの場合（上記以外）
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MessageBox.Show(strErrMsg, "棚卸リスト", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            strErrMsg = ""

        Catch ex As Exception
            strErrMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "棚卸リスト", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Returns 0 when m_ds has been refilled and -255 on error or cancel; on failure m_ds is left
    ''' as whatever the loaders produced.
    ''' </summary>
    Private Function GetData() As Integer
        Dim strErrMsg As String = ""
        Dim intRtn As Integer
        GetData = -255
        Try
            'パラメータのセット
            With m_Joken
                ' The combo's item order must match the TyohyoSyu enum order, because the selected
                ' index is cast straight to it.
                .Tyohyo = CType(cboTyohyo.SelectedIndex, MDL_LZ31_001.TyohyoSyu)
                .TanaYmd = Trim(txtTanaYmd.Text)
                .SoukoCd = Trim(txtSoukoCd.Text)
                .SoukoRm = lblSoukoNm.Text
                .HinCdFr = Trim(txtHinCdFr.Text)
                .HinCdTo = Trim(txtHinCdTo.Text)
                If radLotFl_Nomal.Checked Then
                    .LotFl = genmLotFl.Normal
                Else
                    .LotFl = genmLotFl.LOT
                End If
                .KousyuCd = Trim(txtKousyuCd.Text)
                .KeijouCd = Trim(txtKeijouCd.Text)
            End With
            m_frmSyori.SetBarValue(1, 0, 0)

            ' The previous search's DataSet is disposed before a new one is built, so ShowData and
            ' PrintData always read the latest result.
            If m_ds IsNot Nothing Then m_ds.Dispose() : m_ds = Nothing          '２．２．クラスの生成

            m_ds = New DataSet

            ' The pre-list loads directly. The list first needs GetTanaData to succeed and only
            ' then loads the after-count rows in the chosen LOT mode.
            If m_Joken.Tyohyo = MDL_LZ31_001.TyohyoSyu.TanaMaeList Then
                If m_Joken.LotFl = genmLotFl.Normal Then
                    intRtn = GetTanaMae_LotFl_Normal(m_ds, strErrMsg)    '■■■_t'６０．棚卸前リスト_通常
                    If intRtn < 0 Then Exit Try

                Else
                    intRtn = GetTanaMae_LotFl_Lot(m_ds, strErrMsg)      '■■■_t'６１．棚卸前リスト_LOT
                    If intRtn < 0 Then Exit Try
                End If
            Else
                intRtn = GetTanaData(strErrMsg)                     '８０．棚卸データ

                ' Only 0 continues. A return of 15 means no stocktaking data for that warehouse
                ' and date; any other value, positive or negative, stops with whatever message
                ' GetTanaData set.
                Select Case intRtn
                    Case 0 ' 正常終了

                    Case 15   '該当データなし
                        strErrMsg = "指定した倉庫、棚卸日の棚卸データはありませんでした"
                        Exit Try
                    Case Else
                        Exit Try
                End Select

                If m_Joken.LotFl = genmLotFl.Normal Then
                    intRtn = GetTanaAto_LotFl_Normal(m_ds, strErrMsg)    '■■■_t'６２．棚卸リスト_通常
                    If intRtn < 0 Then Exit Try
                Else
                    intRtn = GetTanaAto_LotFl_Lot(m_ds, strErrMsg)      '■■■_t'６３．棚卸リスト_LOT
                    If intRtn < 0 Then Exit Try
                End If
            End If

            ' One tick for the data step, then pending UI events are processed so a click on the
            ' progress form's cancel button is seen here.
            m_frmSyori.CountUp(1)

            'アプリケーションの取り込み開始（この文はアプリケーションの取り込みを行う場所へ）
            System.Windows.Forms.Application.DoEvents()

            'キャンセルがクリックされたかどうか
            If m_frmSyori.CancelClicked = True Then
                strErrMsg = "処理を中止しました。"
                Exit Try
            End If

            GetData = 0
        Catch ex As Exception
            strErrMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                ' The no-data message is recognised by its exact text to show it as information
                ' rather than a warning, so its wording must match where it is set above.
                If strErrMsg = "指定した倉庫、棚卸日の棚卸データはありませんでした" Then
                    MessageBox.Show(strErrMsg, "棚卸リスト", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show(strErrMsg, "棚卸リスト", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 once every table is shown and -255 on error or cancel. Sheets already added before
    ''' a failure remain in the grid.
    ''' </summary>
    Private Function ShowData() As Integer
        Dim strErrMsg As String = ""
        Dim intSheetIdx As Integer             '表示するシートのindex
        ShowData = -255

        Dim decSumChoSur As Decimal = 0
        Dim decSumChoJur As Decimal = 0
        Dim decSumSaiSur As Decimal = 0
        Dim decSumSaiJur As Decimal = 0
        Dim decSumJitSur As Decimal = 0
        Dim decSumJitJur As Decimal = 0
        Try
            ' Column visibility is set on the template before cloning, so every result sheet
            ' inherits the report kind, LOT mode and Sunpou 3 setting of this search.
            spdMain.Sheets(0).Visible = False
            With spdMain.Sheets(0)
                If m_Joken.Tyohyo = MDL_LZ31_001.TyohyoSyu.TanaMaeList Then
                    .Columns(enmCol.Jit_Sur).Visible = False
                    .Columns(enmCol.Jit_Jur).Visible = False
                    .Columns(enmCol.Sai_Sur).Visible = False
                    .Columns(enmCol.Sai_Jur).Visible = False
                    .Columns(enmCol.Bikou).Visible = False
                Else
                    .Columns(enmCol.Jit_Sur).Visible = True
                    .Columns(enmCol.Jit_Jur).Visible = True
                    .Columns(enmCol.Sai_Sur).Visible = True
                    .Columns(enmCol.Sai_Jur).Visible = True
                    .Columns(enmCol.Bikou).Visible = True
                End If
                If m_Joken.LotFl = genmLotFl.Normal Then
                    .Columns(enmCol.LotNo).Visible = False
                    .Columns(enmCol.LotRenban).Visible = False
                Else
                    .Columns(enmCol.LotNo).Visible = True
                    .Columns(enmCol.LotRenban).Visible = True
                End If

                If gunyUSE_SUNPOU_3 = 0 Then
                    .Columns(enmCol.Sunpou_3).Visible = False
                End If
            End With

            ' The progress range is the table count minus one, and the loop counts up once per
            ' table, including empty ones.
            m_frmSyori.SetBarValue(m_ds.Tables.Count - 1, 0, 0)

            intSheetIdx = 0
            For i As Integer = 0 To m_ds.Tables.Count - 1    ' データセット内テーブルレベルループ（ループ２）
                ' Empty tables get no sheet, so intSheetIdx counts only the sheets actually added.
                ' Because btnSearch_Click left sheet 0 alone in the grid, the nth added sheet sits
                ' at index n.
                If m_ds.Tables(i).Rows.Count <> 0 Then
                    intSheetIdx += 1

                    '1.03シートのコピー
                    Dim newSheet As FarPoint.Win.Spread.SheetView = Nothing
                    ' Round-tripping sheet 0 through its XML serialisation makes an independent
                    ' copy that keeps the template's columns, styles and header text; a null
                    ' result is reported as a copy failure.
                    newSheet = FarPoint.Win.Serializer.LoadObjectXml(GetType(FarPoint.Win.Spread.SheetView), _
                                                                     FarPoint.Win.Serializer.GetObjectXml(DirectCast(spdMain.Sheets(0), FarPoint.Win.ISerializeSupport), "CopySheet"), _
                                                                     "CopySheet")

                    If newSheet Is Nothing Then
                        strErrMsg = "シートのコピーに失敗しました"
                        Exit Try
                    End If

                    If m_Joken.Tyohyo = MDL_LZ31_001.TyohyoSyu.TanaMaeList Then
                        ' The base title depends on the report kind, and CheckSameSheetNm receives
                        ' spdMain so the name can be checked against sheets already present.
                        newSheet.SheetName = SpdComm.CheckSameSheetNm(spdMain, "棚卸前リスト", False, 0)
                    Else
                        newSheet.SheetName = SpdComm.CheckSameSheetNm(spdMain, "棚卸リスト", False, 0)
                    End If
                    newSheet.Visible = True
                    spdMain.Sheets.Add(newSheet)


                    With spdMain.Sheets(intSheetIdx)
                        ' Header row 0 of column 2, the HinNm2 column, takes the configured title
                        ' text; PrintData writes the same text to its report header.
                        .ColumnHeader.Cells.Get(0, 2).Value = gstrKIKAKU_TITLE
                        Dim dtTbl As DataTable = m_ds.Tables(i)
                        Dim intR As Integer = 0
                        For intRowIdx As Integer = 0 To dtTbl.Rows.Count - 1
                            ' Rows are appended one at a time, so intR is always the new last row
                            ' and each cell gets its style before its value.
                            .AddRows(.RowCount, 1)
                            intR = .RowCount - 1

                            .Cells(intR, 0, intR, 3).StyleName = C_STYLENAME_TEXT
                            .Cells(intR, 4).StyleName = C_STYLENAME_TEXT_RIGHT
                            .Cells(intR, enmCol.Bikou).StyleName = C_STYLENAME_TEXT

                            .Cells(intR, enmCol.Cho_Sur).StyleName = C_STYLENAME_SUR
                            .Cells(intR, enmCol.Jit_Sur).StyleName = C_STYLENAME_SUR
                            .Cells(intR, enmCol.Sai_Sur).StyleName = C_STYLENAME_SUR
                            .Cells(intR, enmCol.Cho_Jur).StyleName = C_STYLENAME_JUR
                            .Cells(intR, enmCol.Jit_Jur).StyleName = C_STYLENAME_JUR
                            .Cells(intR, enmCol.Sai_Jur).StyleName = C_STYLENAME_JUR
                            .Cells(intR, enmCol.Sunpou_1).StyleName = C_STYLENAME_SUNPOU
                            .Cells(intR, enmCol.Sunpou_2).StyleName = C_STYLENAME_SUNPOU
                            .Cells(intR, enmCol.Sunpou_3).StyleName = C_STYLENAME_SUNPOU
                            .Cells(intR, enmCol.Sunpou_4).StyleName = C_STYLENAME_SUNPOU

                            .Cells(intR, enmCol.HinCd).Text = dtTbl.Rows(intRowIdx)("HIN_CD").ToString
                            .Cells(intR, enmCol.HinNm1).Text = dtTbl.Rows(intRowIdx)("HIN_NM").ToString
                            .Cells(intR, enmCol.HinNm2).Text = dtTbl.Rows(intRowIdx)("HIN_NM2").ToString

                            .Cells(intR, enmCol.Sunpou_1).Value = dtTbl.Rows(intRowIdx)("SUNPOU_1")
                            .Cells(intR, enmCol.Sunpou_2).Value = dtTbl.Rows(intRowIdx)("SUNPOU_2")
                            .Cells(intR, enmCol.Sunpou_3).Value = dtTbl.Rows(intRowIdx)("SUNPOU_3")
                            .Cells(intR, enmCol.Sunpou_4).Value = dtTbl.Rows(intRowIdx)("SUNPOU_4")

                            .Cells(intR, enmCol.Cho_Sur).Value = dtTbl.Rows(intRowIdx)("CYO_SUR")
                            .Cells(intR, enmCol.Cho_Jur).Value = dtTbl.Rows(intRowIdx)("CYO_JUR")
                            ' Difference, actual-count and remark values exist only in list data;
                            ' for the pre-list those cells stay empty and their columns are
                            ' hidden.
                            If m_Joken.Tyohyo = MDL_LZ31_001.TyohyoSyu.TanaList Then
                                .Cells(intR, enmCol.Sai_Sur).Value = dtTbl.Rows(intRowIdx)("SAI_SUR")
                                .Cells(intR, enmCol.Sai_Jur).Value = dtTbl.Rows(intRowIdx)("SAI_JUR")
                                .Cells(intR, enmCol.Jit_Sur).Value = dtTbl.Rows(intRowIdx)("JIT_SUR")
                                .Cells(intR, enmCol.Jit_Jur).Value = dtTbl.Rows(intRowIdx)("JIT_JUR")
                                .Cells(intR, enmCol.Bikou).Value = dtTbl.Rows(intRowIdx)("BIKOU")
                            End If
                            ' The sums are declared once for the whole method and never reset
                            ' between tables, so each totals row holds the running sum over every
                            ' table shown so far. With one table this equals that table's own
                            ' total.
                            decSumChoSur += CDec(dtTbl.Rows(intRowIdx)("CYO_SUR"))
                            decSumChoJur += CDec(dtTbl.Rows(intRowIdx)("CYO_JUR"))
                            If m_Joken.Tyohyo = MDL_LZ31_001.TyohyoSyu.TanaList Then
                                decSumSaiSur += CDec(dtTbl.Rows(intRowIdx)("SAI_SUR"))
                                decSumSaiJur += CDec(dtTbl.Rows(intRowIdx)("SAI_JUR"))
                                decSumJitSur += CDec(dtTbl.Rows(intRowIdx)("JIT_SUR"))
                                decSumJitJur += CDec(dtTbl.Rows(intRowIdx)("JIT_JUR"))
                            End If

                            If m_Joken.LotFl = genmLotFl.LOT Then
                                .Cells(intR, enmCol.LotNo).Text = dtTbl.Rows(intRowIdx)("LOT_NO").ToString
                                .Cells(intR, enmCol.LotRenban).Text = dtTbl.Rows(intRowIdx)("LOT_RENBAN").ToString
                            End If
                        Next

                        '計行追加
                        .AddRows(.RowCount, 1)

                        .Cells(.RowCount - 1, 0, .RowCount - 1, 3).StyleName = C_STYLENAME_TEXT
                        .Cells(.RowCount - 1, 4).StyleName = C_STYLENAME_TEXT_RIGHT
                        .Cells(.RowCount - 1, enmCol.Bikou).StyleName = C_STYLENAME_TEXT

                        .Cells(.RowCount - 1, enmCol.Cho_Sur).StyleName = C_STYLENAME_SUR
                        .Cells(.RowCount - 1, enmCol.Jit_Sur).StyleName = C_STYLENAME_SUR
                        .Cells(.RowCount - 1, enmCol.Sai_Sur).StyleName = C_STYLENAME_SUR
                        .Cells(.RowCount - 1, enmCol.Cho_Jur).StyleName = C_STYLENAME_JUR
                        .Cells(.RowCount - 1, enmCol.Jit_Jur).StyleName = C_STYLENAME_JUR
                        .Cells(.RowCount - 1, enmCol.Sai_Jur).StyleName = C_STYLENAME_JUR


                        ' The totals row puts the warehouse name in the HinNm1 column as its
                        ' label, and only the count and weight columns get values.
                        .Cells(.RowCount - 1, enmCol.HinNm1).Text = "＊ " & m_Joken.SoukoRm & " 計 ＊"
                        .Cells(.RowCount - 1, enmCol.Cho_Sur).Value = decSumChoSur
                        .Cells(.RowCount - 1, enmCol.Cho_Jur).Value = decSumChoJur
                        If m_Joken.Tyohyo = MDL_LZ31_001.TyohyoSyu.TanaList Then
                            .Cells(.RowCount - 1, enmCol.Sai_Sur).Value = decSumSaiSur
                            .Cells(.RowCount - 1, enmCol.Sai_Jur).Value = decSumSaiJur
                            .Cells(.RowCount - 1, enmCol.Jit_Sur).Value = decSumJitSur
                            .Cells(.RowCount - 1, enmCol.Jit_Jur).Value = decSumJitJur
                        End If
                        ' Freezing one trailing row keeps the totals row visible at the bottom
                        ' while the user scrolls through the details.
                        .FrozenTrailingRowCount = 1
                        .Cells(.RowCount - 1, 0, .RowCount - 1, .ColumnCount - 1).BackColor = gcolorGokeiBack
                        .Cells(.RowCount - 1, 0, .RowCount - 1, .ColumnCount - 1).ForeColor = gcolorGokeiFore
                    End With
                End If
                ' Each table, empty or not, advances the progress bar and gives the user a chance
                ' to cancel before the next sheet is built.
                m_frmSyori.CountUp(2)

                'アプリケーションの取り込み開始（この文はアプリケーションの取り込みを行う場所へ）
                System.Windows.Forms.Application.DoEvents()

                'キャンセルがクリックされたかどうか
                If m_frmSyori.CancelClicked = True Then
                    strErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            Next
            ShowData = 0
        Catch ex As Exception
            strErrMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "棚卸リスト", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''	   モード設定
    ''' </summary>
    ''' <param name="PI_Mode">(INParm)モード</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim strErrMsg As String = ""

        Try
            ' Every mode disables F5 to F9. F10 and F11 are enabled only in Hyoji, so printing and
            ' export cannot run before a search has filled m_Joken and m_ds.
            Select Case PI_Mode
                Case MyMode.InitErr         ' モード：初期時エラー
                    pnl1.Visible = False
                    '処理ボタン制御
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                Case MyMode.Init            ' モード：初期時
                    pnl1.Visible = True
                    '処理ボタン制御
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    Me.ActiveControl = cboTyohyo
                Case MyMode.Hyoji          ' モード：集計後表示中
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)

                    spdMain.Visible = True
                    Me.ActiveControl = spdMain
                Case Else
                    ' An undefined mode only produces a message; m_mode is still overwritten with
                    ' it below.
                    strErrMsg = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"
            End Select

            m_mode = PI_Mode ' モード保存    

        Catch ex As Exception
            strErrMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod.Name

        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "棚卸リスト", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' These function keys are overridden with empty bodies, and SubChangeMode keeps them out of
    ''' use in every mode.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
    End Sub

    Protected Overrides Sub SubF6Syori()
    End Sub

    Protected Overrides Sub SubF8Syori()
    End Sub

    Protected Overrides Sub SubF9Syori()
        '未使用
    End Sub

    ''' <summary>
    ''' Prints the last search result. It picks a printer, logs the action, builds the report
    ''' through PrintCommon and then either previews it or prints directly.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()
        '印刷
        Dim strErrMsg As String = ""
        Dim strPrinterName As String
        Dim blnWanPrinterExist As Boolean
        Dim strWanPrinterName As String
        Dim strUsePrinterName As String

        Try
            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            strPrinterName = ""
            blnWanPrinterExist = False
            strWanPrinterName = ""

            '前回使用したプリンタが名称だけ印刷を使っていた時
            Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "ZenkaiPrinterName", strPrinterName)

            strUsePrinterName = ""
            ' Com02_CheckWanPrinter returns the usable name of the previously used printer, or an
            ' empty string. In that case its out parameter strWanPrinterName is the fallback.
            ' Printing stops only when no printer is found and preview is off; a preview may
            ' continue with no printer name.
            strUsePrinterName = Com02_CheckWanPrinter(strPrinterName, strWanPrinterName, blnWanPrinterExist)
            If strUsePrinterName = "" Then
                strUsePrinterName = strWanPrinterName
                If chkPreview.Checked = False And strUsePrinterName = "" Then
                    MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf & "プリンタを設定してください", "棚卸リスト", MessageBoxButtons.OK)
                    Exit Try
                End If
            End If
            ' The chosen printer becomes the default before the report is built, and the same name
            ' is passed to the preview form.
            FK01_SetDefaultPrinter(strUsePrinterName)

            ' The log line records the report kind, warehouse, date and LOT mode from m_Joken,
            ' which holds the searched values rather than the current screen inputs.
            If m_Joken.LotFl = genmLotFl.LOT Then
                Select Case m_Joken.Tyohyo
                    Case MDL_LZ31_001.TyohyoSyu.TanaMaeList
                        FK01.FK01_WriteOpeLog("印刷", "棚卸前リスト, 倉庫コード: " & m_Joken.SoukoCd & ", 棚卸日: " & m_Joken.TanaYmd & ", LOT区分: " & radLotFl_Lot.Text)
                    Case MDL_LZ31_001.TyohyoSyu.TanaList
                        '2.0 印刷コモンを呼ぶ（印刷条件をセット）
                        FK01.FK01_WriteOpeLog("印刷", "棚卸リスト, 倉庫コード: " & m_Joken.SoukoCd & ", 棚卸日: " & m_Joken.TanaYmd & ", LOT区分: " & radLotFl_Lot.Text)
                End Select

            Else
                Select Case m_Joken.Tyohyo
                    Case MDL_LZ31_001.TyohyoSyu.TanaMaeList
                        FK01.FK01_WriteOpeLog("印刷", "棚卸前リスト, 倉庫コード: " & m_Joken.SoukoCd & ", 棚卸日: " & m_Joken.TanaYmd & ", LOT区分: " & radLotFl_Nomal.Text)
                    Case MDL_LZ31_001.TyohyoSyu.TanaList
                        '2.0 印刷コモンを呼ぶ（印刷条件をセット）
                        FK01.FK01_WriteOpeLog("印刷", "棚卸リスト, 倉庫コード: " & m_Joken.SoukoCd & ", 棚卸日: " & m_Joken.TanaYmd & ", LOT区分: " & radLotFl_Nomal.Text)
                End Select

            End If


            'A1.00 印刷共通処理
            If PrintCommon(False, strErrMsg) < 0 Then Exit Try

            Dim frmPre As FRM_COM01_Preview = Nothing

            ' The preview form gets a base path in the program's temporary directory for its
            ' output.
            frmPre = New FRM_COM01_Preview("棚卸リスト", gstrMyTmpDirNm & "\棚卸リスト", strUsePrinterName)
            ' The document name must equal the name PrintData passes to Report.Start, or
            ' GetDocument will not find the report just built.
            frmPre.SetDocument(XlsxReport1.GetDocument("棚卸リスト"))
            If chkPreview.Checked Then
                frmPre.ShowDialog(Me)
            Else
                frmPre.PrintDirect()
            End If
            frmPre.Dispose()
            frmPre = Nothing

        Catch ex As Exception
            strErrMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod.Name
        Finally
            Try
                ' PrintCommon closes the progress form only on success, so after a failure it is
                ' closed here. Errors from closing are ignored.
                If m_frmSyori IsNot Nothing Then
                    FK01_FncToTopGamen(Me.Handle, "")
                    ' 進捗フォームクローズ
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "棚卸リスト", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Protected Overrides Sub SubF11Syori()
        'エクセル出力
        Dim strErrMsg As String = ""
        Dim strSheetNm As String

        Try
            ' After a search with no data the active sheet is the empty template, so this check
            ' stops export before anything is logged or the form is disabled.
            If spdMain.ActiveSheet.RowCount = 0 Then
                strErrMsg = "出力するデータがありません"
                Exit Try
            End If

            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            If m_Joken.LotFl = genmLotFl.LOT Then
                Select Case m_Joken.Tyohyo
                    Case MDL_LZ31_001.TyohyoSyu.TanaMaeList
                        FK01.FK01_WriteOpeLog("エクセル", "棚卸前リスト, 倉庫コード: " & m_Joken.SoukoCd & ", 棚卸日: " & m_Joken.TanaYmd & ", LOT区分: " & radLotFl_Lot.Text)
                    Case MDL_LZ31_001.TyohyoSyu.TanaList
                        FK01.FK01_WriteOpeLog("エクセル", "棚卸リスト, 倉庫コード: " & m_Joken.SoukoCd & ", 棚卸日: " & m_Joken.TanaYmd & ", LOT区分: " & radLotFl_Lot.Text)
                End Select

            Else
                Select Case m_Joken.Tyohyo
                    Case MDL_LZ31_001.TyohyoSyu.TanaMaeList
                        FK01.FK01_WriteOpeLog("エクセル", "棚卸前リスト, 倉庫コード: " & m_Joken.SoukoCd & ", 棚卸日: " & m_Joken.TanaYmd & ", LOT区分: " & radLotFl_Nomal.Text)
                    Case MDL_LZ31_001.TyohyoSyu.TanaList
                        FK01.FK01_WriteOpeLog("エクセル", "棚卸リスト, 倉庫コード: " & m_Joken.SoukoCd & ", 棚卸日: " & m_Joken.TanaYmd & ", LOT区分: " & radLotFl_Nomal.Text)
                End Select

            End If


            ' The criteria are rebuilt with line breaks for the export, which differs from the
            ' single-line form PrintCommon builds for printing.
            m_prtJoken.Length = 0
            m_prtJoken.AppendLine("商品:" & m_Joken.HinCdFr & "～" & m_Joken.HinCdTo & " ")
            m_prtJoken.AppendLine("鋼種:" & m_Joken.KousyuCd & " ")
            m_prtJoken.AppendLine("形状:" & m_Joken.KeijouCd & " ")
            m_prtJoken.AppendLine("区分1:" & m_Joken.HinKbn1 & " ")
            m_prtJoken.AppendLine("区分2:" & m_Joken.HinKbn2 & " ")
            m_prtJoken.AppendLine("区分3:" & m_Joken.HinKbn3 & " ")
            m_prtJoken.AppendLine("区分4:" & m_Joken.HinKbn4 & " ")
            m_prtJoken.AppendLine("区分5:" & m_Joken.HinKbn5 & " ")
            If m_Joken.Jogai_Sur0 = True Then
                m_prtJoken.AppendLine("員数差異除外:■ ")
            Else
                m_prtJoken.AppendLine("員数差異除外:□ ")
            End If
            If m_Joken.Jogai_Jur0 = True Then
                m_prtJoken.AppendLine("重量差異除外:■ ")
            Else
                m_prtJoken.AppendLine("重量差異除外:□ ")
            End If

            ' The sheet name comes from the combo's current index: index 0, the pre-list, gives
            ' the pre-list title, and any other index gives the list title.
            If cboTyohyo.SelectedIndex = 0 Then
                strSheetNm = "棚卸前リスト"
            Else
                strSheetNm = "棚卸リスト"
            End If

            ' SetExceDirectOut exports the grid itself, so the output reflects the visible sheets
            ' and columns rather than m_ds.
            SetExceDirectOut(Me, strSheetNm, spdMain, m_prtJoken, strErrMsg)


        Catch ex As Exception
            strErrMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod.Name
        Finally
            Try
                ' Any exception here, including when no progress form is open, is swallowed so the
                ' form is always re-enabled.
                FK01_FncToTopGamen(Me.Handle, "")
                ' 進捗フォームクローズ
                m_frmSyori.Close()
                m_frmSyori = Nothing
            Catch ex As Exception
            End Try
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "棚卸リスト", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#Region "Print"
    '----------------------------------------------------------------------
    '　印刷共通処理
    '----------------------------------------------------------------------
    Protected Function PrintCommon(ByVal PI_ForExcel As Boolean, _
                             ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 on success and -255 otherwise. Messages go back through PO_ErrMsg for the
        ' caller to show, except PrintData's own errors, which PrintData has already shown.
        PrintCommon = -255
        Try
            PO_ErrMsg = ""

            'A0.11 '1.1 デザインチェック
            If Com05_CheckFileExist(gstrXlsDirNm & C_XLS_FMT_FILENM, False) <> 0 Then
                ' The message spells out the expected template path so the user can see which file
                ' is missing.
                PO_ErrMsg = "デザインファイルがありません" & vbNewLine & "(" & gstrXlsDirNm & "\FkHb_ListFmtLZ31_棚卸リスト.xlsx" & ")"
                Exit Try
            End If

            ' 進捗フォームの作成
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ出力中"})
            ' A one-step progress form is opened here; PrintData counts up step 0 for each table.
            m_frmSyori.SetBarValue(1, 0, 0)

            '印刷条件(クライテリア）
            m_prtJoken.Length = 0
            ' Items are joined with spaces onto one line because the whole text goes into the
            ' single "**条件" header cell on every page.
            m_prtJoken.Append("商品:" & m_Joken.HinCdFr & "～" & m_Joken.HinCdTo & " ")
            m_prtJoken.Append("鋼種:" & m_Joken.KousyuCd & " ")
            m_prtJoken.Append("形状:" & m_Joken.KeijouCd & " ")
            m_prtJoken.Append("区分1:" & m_Joken.HinKbn1 & " ")
            m_prtJoken.Append("区分2:" & m_Joken.HinKbn2 & " ")
            m_prtJoken.Append("区分3:" & m_Joken.HinKbn3 & " ")
            m_prtJoken.Append("区分4:" & m_Joken.HinKbn4 & " ")
            m_prtJoken.Append("区分5:" & m_Joken.HinKbn5 & " ")
            If m_Joken.Jogai_Sur0 = True Then
                m_prtJoken.Append("員数差異除外:■ ")
            Else
                m_prtJoken.Append("員数差異除外:□ ")
            End If
            If m_Joken.Jogai_Jur0 = True Then
                m_prtJoken.Append("重量差異除外:■ ")
            Else
                m_prtJoken.Append("重量差異除外:□ ")
            End If

            'シートに出力するときに何ページ目を出力中かをあらわすカウンタ
            m_outPageCount = 0

            ' Detail rows start at template row 9, one row per record, for all eight layouts.
            m_Design_StartRow = 9
            m_Design_Rows = 1
            '■寸法３の使用有無
            If gunyUSE_SUNPOU_3 = 0 Then
                ' Example: a pre-list in normal mode without Sunpou 3 selects the normal pre-list
                ' sheet with 11 bordered columns and a page limit of row 42. A list in LOT mode
                ' with Sunpou 3 selects the LOT list sheet with 16 columns and row 65.
                If m_Joken.Tyohyo = MDL_LZ31_001.TyohyoSyu.TanaMaeList Then
                    If m_Joken.LotFl = genmLotFl.Normal Then
                        '棚卸前_通常
                        m_Design_Cols = C_DSN_COLS_MAE_NOMAL
                        m_Design_SheetNm = C_XLS_SHEET_NM_MAE_NOMAL

                    Else
                        '棚卸前_LOT
                        m_Design_Cols = C_DSN_COLS_MAE_LOT
                        m_Design_SheetNm = C_XLS_SHEET_NM_MAE_LOT
                    End If
                    m_Design_PageRow = C_DSN_PAGEROW_MAE
                Else
                    If m_Joken.LotFl = genmLotFl.Normal Then
                        '棚卸後_通常
                        m_Design_Cols = C_DSN_COLS_ATO_NOMAL
                        m_Design_SheetNm = C_XLS_SHEET_NM_ATO_NOMAL
                    Else
                        '棚卸後_LOT
                        m_Design_Cols = C_DSN_COLS_ATO_LOT
                        m_Design_SheetNm = C_XLS_SHEET_NM_ATO_LOT
                    End If
                    m_Design_PageRow = C_DSN_PAGEROW
                End If
            Else
                If m_Joken.Tyohyo = MDL_LZ31_001.TyohyoSyu.TanaMaeList Then
                    If m_Joken.LotFl = genmLotFl.Normal Then
                        '棚卸前_通常
                        m_Design_Cols = C_DSN_COLS_MAE_NOMAL_SUNPOU_3
                        m_Design_SheetNm = C_XLS_SHEET_NM_MAE_NOMAL_SUNPOU_3

                    Else
                        '棚卸前_LOT
                        m_Design_Cols = C_DSN_COLS_MAE_LOT_SUNPOU_3
                        m_Design_SheetNm = C_XLS_SHEET_NM_MAE_LOT_SUNPOU_3
                    End If
                    m_Design_PageRow = C_DSN_PAGEROW_MAE
                Else
                    If m_Joken.LotFl = genmLotFl.Normal Then
                        '棚卸後_通常
                        m_Design_Cols = C_DSN_COLS_ATO_NOMAL_SUNPOU_3
                        m_Design_SheetNm = C_XLS_SHEET_NM_ATO_NOMAL_SUNPOU_3
                    Else
                        '棚卸後_LOT
                        m_Design_Cols = C_DSN_COLS_ATO_LOT_SUNPOU_3
                        m_Design_SheetNm = C_XLS_SHEET_NM_ATO_LOT_SUNPOU_3
                    End If
                    m_Design_PageRow = C_DSN_PAGEROW
                End If
            End If
            ' 対象データを印刷する
            If PrintData(PI_ForExcel) < 0 Then Exit Try

            ' On success the progress form is closed here; on failure it stays open for the
            ' caller's Finally block to close.
            FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)
            ' 進捗フォームクローズ
            m_frmSyori.Close()
            m_frmSyori = Nothing

            PrintCommon = 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod.Name
        End Try
    End Function

    Private Function PrintData(ByVal PI_ForExcel As Boolean) As Integer
        ' Returns 0 after the whole report is written and -255 on error or cancel. In every case
        ' the Finally block tries to end the page and report so the report object is not left
        ' open.
        Dim strErrMsg As String = ""
        Dim dt As DataTable
        Dim intOutRowNo As Integer

        ' As in ShowData, the sums are not reset per table, so each totals row carries the running
        ' total of all tables printed so far.
        PrintData = -255
        Dim decSumChoSur As Decimal = 0
        Dim decSumChoJur As Decimal = 0
        Dim decSumSaiSur As Decimal = 0
        Dim decSumSaiJur As Decimal = 0
        Dim decSumJitSur As Decimal = 0
        Dim decSumJitJur As Decimal = 0

        Try
            With XlsxReport1

                m_frmSyori.SetBarValue(m_ds.Tables.Count - 1, 0, 0)

                '■■■_Begin	2017.02.18	01-1613対応
                .FileName = gstrXlsDirNm & C_XLS_FMT_FILENM
                '■■■_End

                .Report.Start(AdvanceSoftware.VBReport.ReportMode.Xlsx, "棚卸リスト")
                ' The report is opened on the template file set just above, under the name that
                ' SubF10Syori later uses to fetch the document.
                .Report.File()

                'デザインシートの指定
                .Page.Start(m_Design_SheetNm, "1")
                ' The first page repeats template rows 1 to m_Design_PageRow, the same range
                ' KaiPage repeats on every new page, so all pages share one layout.
                .Page.Repeat(1, m_Design_PageRow)
                '印刷処理
                m_xlsOutRowCount = 0
                ' Both counters start at zero so the first non-empty table writes the header and
                ' starts at the top of the first page.
                m_outPageCount = 0
                For Idx As Integer = 0 To m_ds.Tables.Count - 1
                    dt = m_ds.Tables(Idx)
                    ' Empty tables print nothing and start no page, but still advance the progress
                    ' bar and allow cancel below.
                    If dt.Rows.Count = 0 Then

                    Else
                        ' The first non-empty table writes its header onto the page Page.Start
                        ' opened. Each later table calls KaiPage(True), which forces a fresh page
                        ' that already carries the header.
                        If m_outPageCount = 0 Then
                            m_outPageCount = 1
                            .Cell("**会社", 0, 0).Value = gstrKaiCd & " : " & gstrKaiRyk
                            .Cell("**倉庫", 0, 0).Value = m_Joken.SoukoCd & " : " & m_Joken.SoukoRm
                            .Cell("**棚卸日", 0, 0).Value = Com06_DayFmt(m_Joken.TanaYmd).ToString
                            .Cell("**作成日", 0, 0).Value = Format(Now, "yyyy/MM/dd") & "作成"
                            If m_Joken.LotFl = genmLotFl.Normal Then
                                .Cell("**LOT区分", 0, 0).Value = "通常商品"
                            Else
                                .Cell("**LOT区分", 0, 0).Value = "LOT商品"
                            End If
                            ' Header fields are named placeholder cells addressed at offset 0,0.
                            ' KaiPage rewrites the same set on every new page, so a new header
                            ' field must be added in both places.
                            .Cell("**条件", 0, 0).Value = m_prtJoken
                            .Cell("**規格型番タイトル", 0, 0).Value = gstrKIKAKU_TITLE
                            ' The sheet-name field is filled only for Excel output; F10 passes
                            ' False.
                            If PI_ForExcel = True Then
                                .Cell("**エクセル出力時改シート名", 0, 0).Value = gstrKaiCd
                            End If
                        Else

                            'ヘッダ以下出力する前に改ページするかどうか判断
                            KaiPage(True)
                        End If

                        ' Each record first lets KaiPage break the page if the current offset has
                        ' reached the page limit, then writes at that offset and draws its
                        ' borders.
                        For i As Integer = 0 To dt.Rows.Count - 1
                            '改ページするかどうか判断
                            KaiPage(False)

                            ' The row argument of Cell is this offset, so each record lands that
                            ' many rows below its placeholder on the current page.
                            intOutRowNo = m_xlsOutRowCount

                            ' Formats are set for every row, including difference and actual
                            ' columns that stay empty on the pre-list, using the same global
                            ' display formats as the grid.
                            .Cell("**帳簿在庫員数", 0, intOutRowNo).Attr.Format = gstrFmtSurSyosuDisp
                            .Cell("**員数差異", 0, intOutRowNo).Attr.Format = gstrFmtSurSyosuDisp
                            .Cell("**実地棚卸員数", 0, intOutRowNo).Attr.Format = gstrFmtSurSyosuDisp
                            '重量フォーマット
                            .Cell("**帳簿在庫重量", 0, intOutRowNo).Attr.Format = gstrFmtJurSyosuDisp
                            .Cell("**重量差異", 0, intOutRowNo).Attr.Format = gstrFmtJurSyosuDisp
                            .Cell("**実地棚卸重量", 0, intOutRowNo).Attr.Format = gstrFmtJurSyosuDisp

                            .Cell("**寸法１", 0, intOutRowNo).Attr.Format = "#,##0." & New String("0"c, 2)
                            .Cell("**寸法２", 0, intOutRowNo).Attr.Format = "#,##0." & New String("0"c, 2)
                            .Cell("**寸法３", 0, intOutRowNo).Attr.Format = "#,##0." & New String("0"c, 2)
                            .Cell("**寸法４", 0, intOutRowNo).Attr.Format = "#,##0." & New String("0"c, 2)


                            .Cell("**商品コード", 0, intOutRowNo).Value = dt.Rows(i)("HIN_CD")
                            .Cell("**品名１", 0, intOutRowNo).Value = dt.Rows(i)("HIN_NM")
                            .Cell("**規格型番", 0, intOutRowNo).Value = dt.Rows(i)("HIN_NM2")
                            .Cell("**寸法１", 0, intOutRowNo).Value = dt.Rows(i)("SUNPOU_1")
                            .Cell("**寸法２", 0, intOutRowNo).Value = dt.Rows(i)("SUNPOU_2")
                            .Cell("**寸法３", 0, intOutRowNo).Value = dt.Rows(i)("SUNPOU_3")
                            .Cell("**寸法４", 0, intOutRowNo).Value = dt.Rows(i)("SUNPOU_4")
                            .Cell("**帳簿在庫員数", 0, intOutRowNo).Value = dt.Rows(i)("CYO_SUR")
                            .Cell("**帳簿在庫重量", 0, intOutRowNo).Value = dt.Rows(i)("CYO_JUR")
                            ' As in the grid, difference, actual and remark values are written
                            ' only for the list report.
                            If m_Joken.Tyohyo = MDL_LZ31_001.TyohyoSyu.TanaList Then

                                .Cell("**員数差異", 0, intOutRowNo).Value = dt.Rows(i)("SAI_SUR")
                                .Cell("**重量差異", 0, intOutRowNo).Value = dt.Rows(i)("SAI_JUR")
                                .Cell("**実地棚卸員数", 0, intOutRowNo).Value = dt.Rows(i)("JIT_SUR")
                                .Cell("**実地棚卸重量", 0, intOutRowNo).Value = dt.Rows(i)("JIT_JUR")
                                .Cell("**備考", 0, intOutRowNo).Value = dt.Rows(i)("BIKOU")
                            End If

                            decSumChoSur += CDec(dt.Rows(i)("CYO_SUR"))
                            decSumChoJur += CDec(dt.Rows(i)("CYO_JUR"))
                            If m_Joken.Tyohyo = MDL_LZ31_001.TyohyoSyu.TanaList Then
                                decSumSaiSur += CDec(dt.Rows(i)("SAI_SUR"))
                                decSumSaiJur += CDec(dt.Rows(i)("SAI_JUR"))
                                decSumJitSur += CDec(dt.Rows(i)("JIT_SUR"))
                                decSumJitJur += CDec(dt.Rows(i)("JIT_JUR"))
                            End If

                            If m_Joken.LotFl = genmLotFl.LOT Then
                                .Cell("**LOTNo", 0, intOutRowNo).Value = dt.Rows(i)("LOT_NO")
                                .Cell("**LOT連番", 0, intOutRowNo).Value = dt.Rows(i)("LOT_RENBAN")
                            End If

                            ' A border failure ends the report with -255; PrintKeisen has already
                            ' shown the message.
                            If PrintKeisen() < 0 Then Exit Try

                            ' The offset advances after writing and bordering, which is the value
                            ' KaiPage tests before the next record.
                            m_xlsOutRowCount += m_Design_Rows
                        Next

                        'ヘッダ以下出力する前に改ページするかどうか判断
                        KaiPage(False)

                        ' The totals row goes at the next free offset, on a new page if the
                        ' previous record filled the last usable row.
                        intOutRowNo = m_xlsOutRowCount

                        .Cell("**帳簿在庫員数", 0, intOutRowNo).Attr.Format = gstrFmtSurSyosuDisp
                        .Cell("**員数差異", 0, intOutRowNo).Attr.Format = gstrFmtSurSyosuDisp
                        .Cell("**実地棚卸員数", 0, intOutRowNo).Attr.Format = gstrFmtSurSyosuDisp
                        '重量フォーマット
                        .Cell("**帳簿在庫重量", 0, intOutRowNo).Attr.Format = gstrFmtJurSyosuDisp
                        .Cell("**重量差異", 0, intOutRowNo).Attr.Format = gstrFmtJurSyosuDisp
                        .Cell("**実地棚卸重量", 0, intOutRowNo).Attr.Format = gstrFmtJurSyosuDisp


                        ' The totals label, with the warehouse name in the name column, matches
                        ' the totals row ShowData builds.
                        .Cell("**品名１", 0, intOutRowNo).Value = "＊ " & m_Joken.SoukoRm & " 計 ＊"

                        .Cell("**帳簿在庫員数", 0, intOutRowNo).Value = decSumChoSur
                        .Cell("**帳簿在庫重量", 0, intOutRowNo).Value = decSumChoJur
                        If m_Joken.Tyohyo = MDL_LZ31_001.TyohyoSyu.TanaList Then
                            .Cell("**員数差異", 0, intOutRowNo).Value = decSumSaiSur
                            .Cell("**重量差異", 0, intOutRowNo).Value = decSumSaiJur
                            .Cell("**実地棚卸員数", 0, intOutRowNo).Value = decSumJitSur
                            .Cell("**実地棚卸重量", 0, intOutRowNo).Value = decSumJitJur
                        End If

                        ' The offset is not advanced after the totals row; the next non-empty
                        ' table forces a new page anyway.
                        If PrintKeisen() < 0 Then Exit Try

                    End If
                    m_frmSyori.CountUp(0)

                    'アプリケーションの取り込み開始（この文はアプリケーションの取り込みを行う場所へ）
                    System.Windows.Forms.Application.DoEvents()

                    'キャンセルがクリックされたかどうか
                    If m_frmSyori.CancelClicked = True Then
                        strErrMsg = "処理を中止しました。"
                        Exit Try
                    End If
                Next

                ' The page and report are ended only after all tables are written. The Finally
                ' block calls End again inside a Try that ignores errors, which also covers the
                ' paths that exit early.
                .Page.End()
                .Report.End()
            End With

            PrintData = 0
        Catch ex As Exception
            strErrMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod.Name
        Finally
            Try
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "棚卸リスト", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Starts a new page when forced or when the current offset has reached the page limit, and
    ''' returns True when it did.
    ''' </summary>
    Private Function KaiPage(ByVal PI_MustKaiPage As Boolean) As Boolean

        KaiPage = False
        'テンプレートの最終出力位置
        Dim intWkLastRow As Integer = m_xlsOutRowCount + m_Design_StartRow

        With XlsxReport1
            ' Example with start row 9 and page row 65: an offset of 55 gives 64, which is below
            ' 65, so the record fits; an offset of 56 gives 65 and breaks the page. With
            ' m_Design_Rows at 1, the third test adds nothing beyond the second and matters only
            ' for multi-row records.
            If PI_MustKaiPage Or (m_xlsOutRowCount + m_Design_StartRow) >= m_Design_PageRow Or intWkLastRow + (m_Design_Rows - 1) > m_Design_PageRow Then
                ' After moving to the next page, template rows 1 to m_Design_PageRow are repeated
                ' again so the new page starts from the same layout.
                .Page.Next(True)
                .Page.Repeat(1, m_Design_PageRow)
                .Cell("**会社", 0, 0).Value = gstrKaiCd & " : " & gstrKaiRyk
                .Cell("**倉庫", 0, 0).Value = m_Joken.SoukoCd & " : " & m_Joken.SoukoRm
                .Cell("**棚卸日", 0, 0).Value = Com06_DayFmt(m_Joken.TanaYmd).ToString
                .Cell("**作成日", 0, 0).Value = Format(Now, "yyyy/MM/dd") & "作成"
                If m_Joken.LotFl = genmLotFl.Normal Then
                    .Cell("**LOT区分", 0, 0).Value = "通常商品"
                Else
                    .Cell("**LOT区分", 0, 0).Value = "LOT商品"
                End If
                .Cell("**条件", 0, 0).Value = m_prtJoken
                .Cell("**規格型番タイトル", 0, 0).Value = gstrKIKAKU_TITLE

                '出力行位置を戻す
                m_xlsOutRowCount = 0
                ' m_xlsOutRowCount is reset just above, so the next record is written at the
                ' page's first detail row.
                m_outPageCount += 1

                KaiPage = True
            Else
            End If
        End With
    End Function

    ''' <summary>
    ''' Returns 0 after drawing and -255 if the report component throws. It shows its own message,
    ''' so callers only stop.
    ''' </summary>
    Private Function PrintKeisen() As Integer
        Dim strErrMsg As String = ""
        PrintKeisen = -255
        Try
            '2.2.1. 明細罫線出力制御
            With XlsxReport1
                '行の上・下・左・右罫線をつける
                .Pos(1, m_Design_StartRow + m_xlsOutRowCount - 1, m_Design_Cols, m_Design_StartRow + m_xlsOutRowCount - 1 + (m_Design_Rows - 1)).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                ' The rectangle runs from column 1 to m_Design_Cols on the current record's rows,
                ' at StartRow plus offset minus one; for offset 0 and start row 9 that is row 8 of
                ' the Pos grid. Top, bottom, left and right thin black lines outline the record.
                .Pos(1, m_Design_StartRow + m_xlsOutRowCount - 1, m_Design_Cols, m_Design_StartRow + m_xlsOutRowCount - 1).Attr.LineTop(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(1, m_Design_StartRow + m_xlsOutRowCount - 1 + (m_Design_Rows - 1), m_Design_Cols, m_Design_StartRow + m_xlsOutRowCount - 1 + (m_Design_Rows - 1)).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(1, m_Design_StartRow + m_xlsOutRowCount - 1, 1, m_Design_StartRow + m_xlsOutRowCount - 1 + (m_Design_Rows - 1)).Attr.LineLeft(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(m_Design_Cols, m_Design_StartRow + m_xlsOutRowCount - 1, m_Design_Cols, m_Design_StartRow + m_xlsOutRowCount - 1 + (m_Design_Rows - 1)).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
            End With

            PrintKeisen = 0
        Catch ex As Exception
            strErrMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "棚卸リスト", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    Private Sub XlsxReport1_Error(ByVal sender As Object, ByVal e As AdvanceSoftware.VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error
        ' Report component errors are passed to the shared handler so every report in the program
        ' handles them the same way.
        Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub

#End Region

    '開始商品コードより後の商品コードが設定された時（独自表示項目整備）
    Private Sub txtHinCdFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHinCdFr.Validated
        ' Strings are compared, so an empty end code is always less than a filled start code. For
        ' example, a start of "A100" with an empty end copies "A100" and its name into the end
        ' fields; an empty start changes nothing.
        If txtHinCdTo.Text < txtHinCdFr.Text Then
            txtHinCdTo.Text = txtHinCdFr.Text
            lblHinRmTo.Text = lblHinRmFr.Text
        End If
    End Sub

    Private Function ReadIni() As Integer
        Dim strErrMsg As String = ""
        Dim strVal As String = ""
        ' Returns 0 once both flags are read. A flag becomes True only when its key exists and
        ' holds exactly "1"; a missing key or any other value gives False.
        ReadIni = -255
        Try

            '## C1.00 bgnEnd
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Jogai_Sur0", strVal) = 0 And strVal = "1" Then
                m_Joken.Jogai_Sur0 = True
            Else
                m_Joken.Jogai_Sur0 = False
            End If
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Jogai_Jur0", strVal) = 0 And strVal = "1" Then
                m_Joken.Jogai_Jur0 = True
            Else
                m_Joken.Jogai_Jur0 = False
            End If
            ReadIni = 0
        Catch ex As Exception
            strErrMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "棚卸リスト", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function
    Private Function WriteIni() As Integer
        Dim strErrMsg As String = ""
        ' Writes both flags as "1" or "0", the values ReadIni accepts, so the detail dialog's
        ' choices survive to the next session.
        WriteIni = -255
        Try
            '## C1.00 bgnEnd
            If m_Joken.Jogai_Sur0 = True Then
                Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_Sur0", "1")
            Else
                Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_Sur0", "0")
            End If
            If m_Joken.Jogai_Jur0 = True Then
                Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_Jur0", "1")
            Else
                Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "Jogai_Jur0", "0")
            End If
            WriteIni = 0
        Catch ex As Exception
            strErrMsg = ex.Message & vbNewLine & vbNewLine & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbNewLine & New StackTrace().GetFrame(0).GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "棚卸リスト", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function
End Class
