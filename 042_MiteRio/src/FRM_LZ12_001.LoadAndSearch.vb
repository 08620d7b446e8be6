' Builds a search-and-list screen whose results appear in the spreadsheet spdMain. The constructor
' restores the window layout and the preview flag from the program's INI file, defines the
' spreadsheet, looks up permissions and executable paths for six input programs, and fills in
' default conditions. FormClosing writes the same INI keys back, so the key names in both places
' must match. Load either waits for the user or, when started with thirteen launch parameters,
' fills the conditions from them and searches at once. A search runs FncErrCheck, clears the
' sheets, copies the on-screen conditions into m_Joken, fills m_ds and m_dsZan through
' MDL_LZ12_001, marks group boundaries in m_ds and hands over to ShowData, while m_frmSyori shows
' progress and offers cancel between steps.
Option Strict Off
Option Explicit On

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports GrapeCity.Win.Editors

Partial Public Class FRM_LZ12_001
    Inherits FRM_COM01_001

#Region "コンストラクタ"
    '****************************************************************************************** 
    '処 理 名：フォーム生成（画面位置・サイズとプレビュー有無の復元、スプレッド定義、
    '          明細から開く入力画面の権限とパス、抽出条件の初期化と画面の条件のクリア）
    '****************************************************************************************** 
    Public Sub New()

        InitializeComponent()

        ' Shared by every step of the constructor: if a step leaves text here, the Finally block
        ' shows it and sets DialogResult to Abort. SetSpdDefine reports its own errors and leaves
        ' this empty, so its failure ends the constructor without Abort.
        Dim strErrMsg As String = ""
        Dim strValue As String = ""

        Try
            Me.Text = lblFrmTitle.Text
            pnl1.Visible = False
            pnl1.Dock = DockStyle.Fill

            '自画面のINIから画面位置・サイズを復元する
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strValue) = 0 And strValue <> "" Then
                ' The stored state is the numeric text of the enum (Normal 0, Minimized 1,
                ' Maximized 2), which matches what FormClosing writes with CType. Size and
                ' position are restored only for Normal, and a stored Minimized restores nothing,
                ' so the form opens at its designer layout rather than minimized.
                If strValue = CStr(FormWindowState.Maximized) Then
                    WindowState = FormWindowState.Maximized
                ElseIf strValue <> CStr(FormWindowState.Minimized) Then
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strValue) = 0 And strValue <> "" Then
                        ' CInt throws on non-numeric INI text, and the Catch turns that into a
                        ' message and an aborted form.
                        Me.Width = CInt(strValue)
                    End If
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strValue) = 0 And strValue <> "" Then
                        Me.Height = CInt(strValue)
                    End If
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strValue) = 0 And strValue <> "" Then
                        Me.Top = CInt(strValue)
                    End If
                    If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strValue) = 0 And strValue <> "" Then
                        Me.Left = CInt(strValue)
                    End If
                End If
            End If

            'プレビュー有無
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", strValue) = 0 And strValue = "0" Then
                ' Only an explicit "0" turns preview off; a missing key, a failed read or any
                ' other value leaves it on.
                chkPreview.Checked = False
            Else
                chkPreview.Checked = True
            End If

            ' The control furthest back is docked first, so pnlTitle takes its edge before
            ' pnlFoot, and pnl1, docked Fill, gets the space that remains.
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            ' Kept hidden until data is shown; btnSearch_Click also hides it before refilling.
            spdMain.Visible = False
            spdMain.Dock = DockStyle.Fill

            'スプレッド定義
            If SetSpdDefine() <> 0 Then Exit Sub

            '明細から開く入力画面の権限とパス
            If FK01.FK01_GetKengen(C_URIINP_PGID, FK01.gstrInpMan, m_nKyokaKbn_UriInp, strErrMsg) <> 0 Then Exit Sub
            ' Each of these six pairs fetches the permission level of one input program into its
            ' m_nKyokaKbn_ field and builds that program's executable path under
            ' FK01.gstrExeDirNm. A failed permission lookup stops the remaining pairs, so the
            ' later fields keep their defaults.
            Com05_PathBuild(FK01.gstrExeDirNm, C_URIINP_EXENAME, m_exePath_UriInp)
            If FK01.FK01_GetKengen(C_SIRINP_PGID, FK01.gstrInpMan, m_nKyokaKbn_SirInp, strErrMsg) <> 0 Then Exit Sub
            Com05_PathBuild(FK01.gstrExeDirNm, C_SIRINP_EXENAME, m_exePath_SirInp)
            If FK01.FK01_GetKengen(C_NSKINP_PGID, FK01.gstrInpMan, m_nKyokaKbn_NskInp, strErrMsg) <> 0 Then Exit Sub
            Com05_PathBuild(FK01.gstrExeDirNm, C_NSKINP_EXENAME, m_exePath_NskInp)
            If FK01.FK01_GetKengen(C_CUTINP_PGID, FK01.gstrInpMan, m_nKyokaKbn_CutInp, strErrMsg) <> 0 Then Exit Sub
            Com05_PathBuild(FK01.gstrExeDirNm, C_CUTINP_EXENAME, m_exePath_CutInp)
            If FK01.FK01_GetKengen(C_PRDINP_PGID, FK01.gstrInpMan, m_nKyokaKbn_PrdInp, strErrMsg) <> 0 Then Exit Sub
            Com05_PathBuild(FK01.gstrExeDirNm, C_PRDINP_EXENAME, m_exePath_PrdInp)
            If FK01.FK01_GetKengen(C_MACINP_PGID, FK01.gstrInpMan, m_nKyokaKbn_MacInp, strErrMsg) <> 0 Then Exit Sub
            Com05_PathBuild(FK01.gstrExeDirNm, C_MACINP_EXENAME, m_exePath_MacInp)

            '印刷条件とテンプレート名
            m_prtJoken = New System.Text.StringBuilder
            ' Example: with FK01.gstrPgID "LZ12" and FK01.gstrPgNm "List", the template name
            ' becomes "FkHb_ListFmtLZ12_List.xlsx".
            m_ExcelTemplateNm = "FkHb_ListFmt" & FK01.gstrPgID & "_" & FK01.gstrPgNm & ".xlsx"

            '条件の初期化（前回の詳細設定を読む）
            MDL_LZ12_Main.m_Joken.Initialize()
            ' Must come after Initialize: ReadIni lays the previously saved detail conditions over
            ' the freshly reset m_Joken, and reversing the two calls would discard them.
            ReadIni()

            SetMaxMinValueKeta()

            '期間は今月、他の条件は空
            txtKikanFr.Text = Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "01"
            ' InvariantInfo keeps the Gregorian calendar and ASCII digits whatever the user
            ' culture, so both boxes get yyyyMMdd-style text. The start is day 01 of the current
            ' month; for the end, the text yyyyMM99 is passed to Com06_99toDD and its result is
            ' used.
            txtKikanTo.Text = Com06_99toDD(Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "99")
            ' The sort order defaults to HinNarabi.Cd, and every other condition box and its name
            ' label is emptied.
            cboHinNarabi.SelectedIndex = HinNarabi.Cd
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
            txtSunpou1.Text = ""
            txtSunpou2.Text = ""
            txtSunpou3.Text = ""
            txtSunpou4.Text = ""
            txtLotNo.Text = ""

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names the class
            ' and method where the exception was caught.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                ' C_XLS_SHEET_NM is the message box title here and in every other handler of this
                ' form.
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort tells the caller that construction failed; the form object itself is still
                ' created.
                DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub
#End Region

    '****************************************************************************************** 
    '処 理 名：初期表示
    '関 数 名：Form_Load
    '引    数：
    '戻 り 値：
    '機能説明：
    '備    考：
    '****************************************************************************************** 
    Private Sub FRM_LZ12_001_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        Dim strErrMsg As String = ""

        Try

            'マルチスレッド処理
            If FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strErrMsg) < 0 Then
                ' A negative result ends loading. If strErrMsg then holds text, the Finally shows
                ' it and switches to MyMode.InitErr.
                Exit Sub
            End If


            'ショートカットキー設定
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            '初期表示処理

            If FK01.gstrAddParam.Length = 13 Then
                ' A 13-element FK01.gstrAddParam means the screen was started with conditions.
                ' Element 12 selects the sort order, and only "0" or "1" is accepted, with
                ' anything else falling back to index 0. Elements 0, 1, 8 and 9 are not read here.
                If FK01.gstrAddParam(12) = CStr(0) Or FK01.gstrAddParam(12) = CStr(1) Then
                    cboHinNarabi.SelectedIndex = CInt(FK01.gstrAddParam(12))
                Else
                    cboHinNarabi.SelectedIndex = 0
                End If
                txtSoukoCd.Text = FK01.gstrAddParam(2)
                txtSoukoCd.CdCheck() '存在チェック
                ' Element 3 goes into both ends of the product range, so the search covers that
                ' single code.
                txtHinCdFr.Text = FK01.gstrAddParam(3)
                txtHinCdFr.CdCheck() '存在チェック
                txtHinCdTo.Text = FK01.gstrAddParam(3)
                txtHinCdTo.CdCheck() '存在チェック
                ' A "0" in elements 4 to 7 means that dimension is not given, so its box keeps the
                ' empty text set by the constructor. For example, element 4 "12" with elements 5
                ' to 7 "0" fills only txtSunpou1.
                If FK01.gstrAddParam(4) <> "0" OrElse FK01.gstrAddParam(5) <> "0" OrElse FK01.gstrAddParam(6) <> "0" OrElse FK01.gstrAddParam(7) <> "0" Then
                    If FK01.gstrAddParam(4) <> "0" Then
                        txtSunpou1.Text = FK01.gstrAddParam(4)
                    End If
                    If FK01.gstrAddParam(5) <> "0" Then
                        txtSunpou2.Text = FK01.gstrAddParam(5)
                    End If
                    If FK01.gstrAddParam(6) <> "0" Then
                        txtSunpou3.Text = FK01.gstrAddParam(6)
                    End If
                    If FK01.gstrAddParam(7) <> "0" Then
                        txtSunpou4.Text = FK01.gstrAddParam(7)
                    End If
                End If
                ' Elements 10 and 11 replace the current-month period set by the constructor; they
                ' are checked only when the search calls FncErrCheck.
                txtKikanFr.Text = FK01.gstrAddParam(10)
                txtKikanTo.Text = FK01.gstrAddParam(11)

                '画面モード（初期）
                SubChangeMode(MyMode.Init)
                'スプレッド初期処理(空行を出すために検索処理をコール)
                btnSearch_Click(Nothing, Nothing)
            Else
                '画面モード（初期）
                SubChangeMode(MyMode.Init)
            End If

            Exit Sub

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
            Exit Sub
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' The error mode is set only when a message exists; a negative FK01_UpdateActivePG
                ' result that leaves strErrMsg empty leaves the mode unset.
                SubChangeMode(MyMode.InitErr)
            End If
        End Try
    End Sub

    '****************************************************************************************** 
    '処 理 名：画面（FORM）クローズ処理
    '関 数 名：FRM_LZ12_001_FormClosing
    '引    数：
    '戻 り 値：
    '機能説明：
    '備    考：
    '****************************************************************************************** 
    Private Sub FRM_LZ12_001_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'フォームクローズ時に前回情報を出力
        FK01_WriteOpeLog("終了", "")
        '画面位置、サイズをINIファイルに保存する
        Dim intAns As Integer = Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CType(Me.WindowState, String)) 'ウィンドウ状態
        ' Size and position are saved even when the form is maximized, but the constructor applies
        ' them only when the saved state is Normal, so a maximized session's size is ignored at
        ' the next start.
        intAns = Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CType(Me.Width, String)) '幅
        intAns = Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CType(Me.Height, String)) '高さ
        intAns = Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CType(Me.Top, String)) '上位置
        intAns = Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CType(Me.Left, String)) '左位置
        ' Writes "1" or "0"; the constructor treats anything but "0" as preview on.
        If chkPreview.Checked = True Then
            intAns = Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            intAns = Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If

        WriteIni()
    End Sub
    '****************************************************************************************** 
    '処 理 名：画面（FORM）キーダウン処理
    '関 数 名：FRM_LZ12_001_KeyDown
    '引    数：
    '戻 り 値：
    '機能説明：
    '備    考：
    '****************************************************************************************** 
    Private Sub FRM_LZ12_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'Enterキーイベントの独自処理
        If CtlDef.GetCustomControlIsDroppedDown(ActiveControl) = True Then Exit Sub
        ' Keys are ignored while a custom control's dropdown is open, so Enter and F1 reach the
        ' dropdown instead. They are also ignored while the form is disabled, which
        ' btnSearch_Click does for the whole search, so F1 cannot start a second search.
        If Me.Enabled = False Then Exit Sub
        'キーイベントの独自処理
        Select Case e.KeyCode
            Case Keys.Enter
                Select Case ActiveControl.Name
                    Case "chkPreview"
                        ' Enter is marked handled, and focus moves forward among tab stops, nested
                        ' ones included, wrapping around to the first control.
                        e.Handled = True
                        'チェックボックスで最後なのでフォーカス移動　Enterと同じ処理
                        Me.SelectNextControl(chkPreview, True, True, True, True)
                End Select

            Case Keys.F1
                e.Handled = True
                ' F1 runs the same path as the search button, passing Nothing for sender and e,
                ' which btnSearch_Click never reads.
                btnSearch_Click(Nothing, Nothing)
        End Select
    End Sub
    '****************************************************************************************** 
    '処 理 名：スプレッドシートセットアップ
    '関 数 名：SetSpdDefine
    '引    数：*
    '戻 り 値：正常：0, 異常：-255
    '機能説明：
    '   
    '備    考：
    '(1)スタイルの設定
    '****************************************************************************************** 
    Private Function SetSpdDefine() As Integer

        Dim strErrMsg As String = ""

        Try
            ' Stays -255 unless every step completes. Any failing style call exits early with that
            ' value, and the constructor then stops.
            SetSpdDefine = -255

            'スプレッド定義体の設定
            spdMain.TabStripPlacement = TabStripPlacement.Top
            SetFocusIndicator(spdMain)
            ChangeInputmap(spdMain)

            'スプレッドの設定
            spdMain.SelectionBlockOptions = SelectionBlockOptions.None
            spdMain.Sheets(0).ReferenceStyle = ReferenceStyle.R1C1
            With spdMain.Sheets(0).Models.Selection
                .SelectionPolicy = SelectionPolicy.Single      '単一セル選択
                .SelectionUnit = SelectionUnit.Cell             'セル選択
            End With
            spdMain.Sheets(0).OperationMode = OperationMode.Normal
            spdMain.Sheets(0).RowHeader.Visible = False

            '列非表示
            spdMain.Sheets(0).Columns(10).Visible = False

            ' Column 10 is always hidden, while columns 8 and 9 are shown only when
            ' FK01.gunyLOT_YOUHI equals FKDef.genmLotYouhi.Need.
            If FK01.gunyLOT_YOUHI = FKDef.genmLotYouhi.Need Then
                spdMain.Sheets(0).Columns(8).Visible = True
                spdMain.Sheets(0).Columns(9).Visible = True
            Else
                spdMain.Sheets(0).Columns(8).Visible = False
                spdMain.Sheets(0).Columns(9).Visible = False
            End If

            'namedStyle
            If AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT, strErrMsg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then Exit Function '文字スタイル
            If AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_RIGHT, strErrMsg, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center) <> 0 Then Exit Function '文字スタイル（右寄せ）
            If AddNamedStyle_Text(spdMain, C_STYLENAME_TEXT_CENTER, strErrMsg, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then Exit Function '文字スタイル（中央寄せ）


            '数値スタイル
            If AddNamedStyle_Currency(spdMain, C_STYLENAME_CURRENCY, 0, -99999999999999, 99999999999999, True, strErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.UseRegional) <> 0 Then Exit Function
            If AddNamedStyle_Currency(spdMain, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, -99999999999999, 99999999999999, True, strErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.UseRegional) <> 0 Then Exit Function
            If AddNamedStyle_Currency(spdMain, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, -99999999999999, 99999999999999, True, strErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.UseRegional) <> 0 Then Exit Function
            If AddNamedStyle_Currency(spdMain, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP, -99999999999999, 99999999999999, True, strErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.UseRegional) <> 0 Then Exit Function
            If AddNamedStyle_Currency(spdMain, C_STYLENAME_NAGASA, FK01.gKetaNAGASA_SYOSU_DISP, -9999999, 9999999, True, strErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.UseRegional) <> 0 Then Exit Function
            ' The dimension style is fixed at 2 decimals and a range of 0 to 999999.99, so unlike
            ' the other numeric styles its range does not include negatives.
            If AddNamedStyle_Currency(spdMain, C_STYLENAME_SUNPOU, 2, 0, 999999.99, True, strErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CellType.LeadingZero.UseRegional) <> 0 Then Exit Function


            '非表示列
            spdMain.Sheets(0).Columns(33, 34).Visible = False

            SetSpdDefine = 0


        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
            Exit Function
        Finally
            ' Errors are shown here rather than by the caller, which only sees -255.
            If strErrMsg <> "" Then MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Function

    '****************************************************************************************** 
    '処 理 名：詳細ボタンクリック処理
    '関 数 名：btnSyosai_Click
    '引    数：
    '戻 り 値：
    '機能説明：
    '備    考：
    '****************************************************************************************** 
    Private Sub btnSyosai_Click(sender As Object, e As System.EventArgs) Handles btnSyosai.Click
        Dim strErrMsg As String = ""
        Dim frm As FRM_LZ12_002 = Nothing

        Try
            '詳細抽出条件指定画面を開く
            frm = New FRM_LZ12_002

            ' Only OK leads to a new search; cancelling or closing the dialog leaves the current
            ' results as they are.
            If frm.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If

            '検索ボタン押下
            btnSearch_Click(Nothing, Nothing)

        Catch ex As Exception
            ' エラー時
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Exit Sub
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            'フォームオブジェクト解放
            If Not frm Is Nothing Then
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here on every exit path, including cancel and errors.
                frm.Dispose()
                frm = Nothing
            End If
        End Try

    End Sub
    '****************************************************************************************** 
    '処 理 名：検索ボタンクリック処理
    '関 数 名：btnSearch_Click
    '引    数：
    '戻 り 値：
    '機能説明：
    '備    考：
    '****************************************************************************************** 
    Private Sub btnSearch_Click(sender As Object, e As System.EventArgs) Handles btnSearch.Click
        Dim strErrMsg As String = ""
        Dim i As Integer

        Try
            ' The form stays disabled for the whole search, which also makes KeyDown ignore F1;
            ' every exit path re-enables it in Finally.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '画面入力項目エラーチェック
            If FncErrCheck() < 0 Then
                ' FncErrCheck has already shown its message and re-enabled the form, and Exit Sub
                ' still passes through Finally.
                Exit Sub
            End If

            '操作ログ出力
            FK01_WriteOpeLog("集計", "期間: " & txtKikanFr.Text & " ～ " & txtKikanTo.Text & ", 商品コード: " & txtHinCdFr.Text & " ～ " & txtHinCdTo.Text)

            '検索前に既存データを削除(バックカラーも元に戻る)
            spdMain.Visible = False
            ' Setting RowCount to 0 drops every row of the first sheet, together with its cell
            ' colours.
            spdMain.Sheets(0).RowCount = 0

            ' Always removes index 1, because each removal shifts the later sheets down. With 4
            ' sheets the loop runs for i = 1 to 3 and leaves only sheet 0; with a single sheet it
            ' does not run.
            For i = 1 To spdMain.Sheets.Count - 1
                spdMain.Sheets.RemoveAt(1)
            Next

            ' m_frmSyori is shared with GetDaityoData, which updates its bar and count and reads
            ' its cancel flag between the two fetches.
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中", "データ表示中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            '台帳データを取得
            If GetDaityoData() < 0 Then
                ' On failure or cancel, GetDaityoData has already shown its message. The cleared
                ' spreadsheet stays hidden, and the mode does not change to MyMode.Hyoji.
                Exit Sub
            End If

            '画面にデータを表示
            If ShowData() < 0 Then
                Exit Sub
            End If

            'アクティブシート設定（画面非表示の為、ｾﾙのバックカラーとかみ合わない状態）
            If spdMain.ActiveSheetIndex > 0 AndAlso spdMain.ActiveSheet.RowCount > 0 Then
                ' When a sheet after the first is active and has rows, the view first scrolls to
                ' the top left by way of column 1; the active cell is then set to 0,0 without
                ' scrolling further.
                spdMain.ActiveSheet.SetActiveCell(0, 1)
                spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                spdMain.ActiveSheet.SetActiveCell(0, 0)
                spdMain.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)

            Else
                'データで存在するシートをアクティベートのために表示
                spdMain.Sheets(0).Visible = True
                ' Otherwise the first sheet is made visible and activated, so the spreadsheet has
                ' a sheet to show.
                spdMain.ActiveSheetIndex = 0
            End If

            Call FK01_FncToTopGamen(Me.Handle, strErrMsg)

            '進捗フォームを消す
            m_frmSyori.Close()
            ' Cleared to Nothing so that Finally does not close it a second time.
            m_frmSyori = Nothing

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            '画面モード（表示）
            SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception
            ' エラー時
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
            Exit Sub
        Finally
            ' Cleanup has its own Try, so a failure while closing the progress form cannot stop
            ' the form from being re-enabled or the error message from being shown.
            Try
                '進捗フォームを消す
                If Not m_frmSyori Is Nothing Then
                    ' Reached only when the search stopped before the normal close, such as after
                    ' a failed check or fetch, a cancel, or an exception.
                    Call FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    '****************************************************************************************** 
    '処 理 名：エラー処理
    '関 数 名：
    '引    数：
    '戻 り 値：
    '機能説明：
    '備    考：
    '****************************************************************************************** 
    Private Function FncErrCheck() As Integer
        Dim strErrMsg As String = ""

        Try
            ' Returns -255 for any failed check and 0 only when all checks pass. The checks run in
            ' order, only the first failure is reported, and focus moves to the box concerned.
            FncErrCheck = -255

            'エラー処理
            If Trim(txtKikanFr.Text) = "" Then
                ActiveControl = txtKikanFr
                strErrMsg = "期間を指定してください"
            ElseIf Trim(txtKikanTo.Text) = "" Then
                ActiveControl = txtKikanTo
                strErrMsg = "期間を指定してください"
            ElseIf Trim(txtKikanFr.Text) <> "" And Trim(txtKikanTo.Text) <> "" AndAlso txtKikanFr.Text > txtKikanTo.Text Then
                ' Both the period and the product range are compared as strings, not as dates or
                ' numbers. For same-length yyyyMMdd text this matches date order, while product
                ' codes are ordered character by character, so "A100" sorts after "A099".
                ActiveControl = txtKikanTo
                strErrMsg = "期間の範囲指定が不正です"
            ElseIf Trim(txtHinCdFr.Text) <> "" And Trim(txtHinCdTo.Text) <> "" AndAlso txtHinCdFr.Text > txtHinCdTo.Text Then
                ' The product range is checked only when both ends are filled, so an empty end on
                ' either side is accepted.
                ActiveControl = txtHinCdFr
                strErrMsg = "商品の範囲指定が不正です"
            Else
                FncErrCheck = 0
                Exit Function
            End If
            ' Re-enables the form that btnSearch_Click disabled, so the user can correct the box
            ' that has just been given focus.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Cleared after showing so that Finally does not show the same message again; the
            ' function still returns -255.
            strErrMsg = ""

        Catch ex As Exception
            ' エラー時
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
            Exit Function
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function
    '****************************************************************************************** 
    '処 理 名：台帳データ取得
    '関 数 名：GetDaityoData
    '引    数：
    '戻 り 値：
    '機能説明：
    '備    考：
    '****************************************************************************************** 
    Private Function GetDaityoData() As Integer
        Dim strErrMsg As String = ""

        Try

            GetDaityoData = -255

            '検索条件セット
            m_Joken.HinJun = cboHinNarabi.SelectedIndex
            ' HinJun takes the combo index, which Load limits to 0 or 1 when it is set from launch
            ' parameters.
            m_Joken.KikanFr = Trim(txtKikanFr.Text)
            m_Joken.KikanTo = Trim(txtKikanTo.Text)
            m_Joken.SoukoCd = Trim(txtSoukoCd.Text)
            m_Joken.HinCdFr = Trim(txtHinCdFr.Text)
            m_Joken.HinCdTo = Trim(txtHinCdTo.Text)
            m_Joken.KousyuCd = Trim(txtKousyuCd.Text)
            m_Joken.KeijouCd = Trim(txtKeijouCd.Text)
            ' Codes, the period and the lot number are trimmed, but the four dimension texts are
            ' copied as entered.
            m_Joken.Sunpou_1 = txtSunpou1.Text
            m_Joken.Sunpou_2 = txtSunpou2.Text
            m_Joken.Sunpou_3 = txtSunpou3.Text
            m_Joken.Sunpou_4 = txtSunpou4.Text
            m_Joken.LotNo_Aimai = Trim(txtLotNo.Text)

            '抽出進捗バーをセット
            m_frmSyori.SetBarValue(2, 0, 0)


            '前回台帳データ存在時の削除処理
            If Not m_ds Is Nothing Then
                ' The DataSet from the previous search is disposed before a new one is fetched, so
                ' m_ds holds only the latest results.
                m_ds.Dispose()
                m_ds = Nothing
            End If

            'データセット取得
            m_ds = New DataSet
            If MDL_LZ12_001.GetData(m_ds, strErrMsg) < 0 Then
                Exit Function
            End If

            '主キーの設定
            With m_ds.Tables(0)
                ' The five columns must identify each row uniquely. A duplicate combination makes
                ' setting PrimaryKey throw, which the Catch reports, and the search stops.
                .PrimaryKey = New DataColumn() {
                    .Columns("DATA_TYPE"),
                    .Columns("DATA_NO"),
                    .Columns("LINE_NO"),
                    .Columns("MEI_SEQ"),
                    .Columns("PRD_ROW_TYPE")
                }
            End With


            '進捗状況表示
            m_frmSyori.CountUp(0)
            ' DoEvents lets the progress form repaint and register a click on its cancel button
            ' before CancelClicked is read.
            System.Windows.Forms.Application.DoEvents()

            '中止ボタン押下時
            If m_frmSyori.CancelClicked = True Then
                ' A cancel is reported like an error, through the Finally message box, and the
                ' -255 result means no data is shown.
                strErrMsg = "処理を中止しました。"
                Exit Function
            End If

            '残高伝票データから取得したデータがある場合は削除
            If Not m_dsZan Is Nothing Then
                m_dsZan.Dispose()
                m_dsZan = Nothing
            End If
            ' Fetched only after the first fetch and its cancel check, so a cancel at that point
            ' skips this second query.
            m_dsZan = New DataSet
            If MDL_LZ12_001.GetZandaka(m_dsZan, strErrMsg) < 0 Then
                Exit Function
            End If
            '進捗状況表示
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            '中止ボタン押下時
            If m_frmSyori.CancelClicked = True Then
                strErrMsg = "処理を中止しました。"
                Exit Function
            End If

            Dim dt As DataTable = m_ds.Tables(0)
            ' The three flag columns are added only when there are rows, so code that reads them
            ' must not assume they exist on an empty result.
            If dt.Rows.Count > 0 Then

                '対象年月日の先頭/末尾行を設定　SmallDateTimeの最小値は1900/01/01
                dt.Columns.Add(New DataColumn("YMD_FIRST_LINE", System.Type.GetType("System.String")))
                dt.Rows(0)("YMD_FIRST_LINE") = "1"
                dt.Columns.Add(New DataColumn("YMD_LAST_LINE", System.Type.GetType("System.String")))
                ' The first row always starts a group and the last row always ends one, and the
                ' loop sets every other cell, so no flag is left unset.
                dt.Rows(dt.Rows.Count - 1)("YMD_LAST_LINE") = "1"
                '伝票の先頭行を設定
                dt.Columns.Add(New DataColumn("DEN_FIRST_LINE", System.Type.GetType("System.String")))
                dt.Rows(0)("DEN_FIRST_LINE") = "1"
                ' Each row is compared only with the one before it, so the flags rely on GetData
                ' returning rows with equal SOUKO_CD, HIN_CD and YMD next to each other. Example
                ' with one SOUKO_CD and HIN_CD and dates D1, D1, D2: YMD_FIRST_LINE becomes "1",
                ' "", "1" and YMD_LAST_LINE becomes "", "1", "1".
                For i As Integer = 1 To dt.Rows.Count - 1
                    'フラグを設定
                    '対象年月日の先頭/末尾
                    If CStr(dt.Rows(i - 1)("SOUKO_CD")) = CStr(dt.Rows(i)("SOUKO_CD")) And CStr(dt.Rows(i - 1)("HIN_CD")) = CStr(dt.Rows(i)("HIN_CD")) And CStr(dt.Rows(i - 1)("YMD")) = CStr(dt.Rows(i)("YMD")) Then
                        dt.Rows(i)("YMD_FIRST_LINE") = ""
                        dt.Rows(i - 1)("YMD_LAST_LINE") = ""
                    Else
                        dt.Rows(i)("YMD_FIRST_LINE") = "1"
                        dt.Rows(i - 1)("YMD_LAST_LINE") = "1"
                    End If

                    '伝票単位の先頭行
                    If CStr(dt.Rows(i - 1)("SOUKO_CD")) = CStr(dt.Rows(i)("SOUKO_CD")) And CStr(dt.Rows(i - 1)("HIN_CD")) = CStr(dt.Rows(i)("HIN_CD")) And CStr(dt.Rows(i - 1)("DATA_TYPE")) = CStr(dt.Rows(i)("DATA_TYPE")) And CStr(dt.Rows(i - 1)("DATA_NO")) = CStr(dt.Rows(i)("DATA_NO")) Then
                        ' A slip group continues while SOUKO_CD, HIN_CD, DATA_TYPE and DATA_NO all
                        ' match the previous row. YMD is not compared, so a slip whose rows span
                        ' several dates stays one group.
                        dt.Rows(i)("DEN_FIRST_LINE") = ""
                    Else
                        dt.Rows(i)("DEN_FIRST_LINE") = "1"
                    End If
                Next
            End If

            ' 0 only when both fetches succeed, no cancel occurs and the flags have been set.
            GetDaityoData = 0

        Catch ex As Exception
            ' エラー時
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
            Exit Function
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

End Class
