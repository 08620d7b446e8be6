' Searches for records matching the screen's conditions, lists them in spdBody, and prints the
' selected ones as an Excel-template report through XlsxReport1, either through a preview dialog
' or straight to a printer. btnSearch_Click validates the inputs, and ReadData copies them into
' m_Joken and loads m_dtDenpyo through GetData_Denpyo. ShowData then writes one sheet row per
' DataRow. SubF10Syori copies the selected sheet rows into m_dtPrintOn, reloads the detail and
' material tables, and drives PrintData, which calls PrintDenpyo for each DATA_NO and MakeNewPage
' for each page. SubChangeMode sets F10 to CanUse only in Hyoji mode, and a launch with the 加工即伝
' parameter searches and prints while the form stays hidden, then closes it. Window bounds, the
' preview choice and two m_Joken flags are kept in this form's INI section between runs.
Imports GrapeCity.Win.Editors
Imports AdvanceSoftware.VBReport

Public Class ProcessOrderForm

#Region "定数宣言"

    ''' <summary>
    ''' Screen states handled by SubChangeMode: InitErr hides pnl1 and blocks F5 to F11 after a
    ''' failed start or during the hidden sokuden run, Init shows the search panel with every key
    ''' blocked, and Hyoji enables F10 once rows are shown.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0                     '初期状態失敗
        Init
        Hyoji
    End Enum

    ''' <summary>
    ''' Column indexes of spdBody_Sheet1 as ShowData writes them, so the order must match the
    ''' sheet's columns. ListEnd equals the number of data columns (9). The selection code uses a
    ''' literal width of 8 columns, which covers DenYmd through TanNm.
    ''' </summary>
    Private Enum enmCol
        DenYmd = 0
        DenNo
        KakouFl
        ZaiSyuFl
        KakouSyuNm
        SirskNm1
        NounyuNm1
        TanNm
        InpmanRm
        ListEnd
    End Enum


    ''' <summary>
    ''' Named styles registered on spdBody by SetSpdDefine and applied by name in ShowData, so each
    ''' name must be identical in both places.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"
    Private Const C_STYLENAME_CURRENCY As String = "styCurrencyTextCnter"
    'Exl関連
    Private Const C_XLS_SHEET_NM_IRAI As String = "加工依頼書"

    'データ部の１枚目印刷完了行数
    Private Const C_DSN_PAGEROW As Integer = 37
    'データ部の明細の印刷部数
    Private Const C_DSN_MEISAI_CNT As Integer = 8

#End Region

#Region "メンバー変数"
    ''' <summary>
    ''' Last mode passed to SubChangeMode. It is assigned even when the value fell into the Case
    ''' Else error branch.
    ''' </summary>
    Private m_mode As MyMode
    ''' <summary>
    ''' Set in Load for the sokuden launch. It stops ReadData from taking m_Tyohyou and
    ''' m_Joken.KakouFl from the screen, and it skips the FK01_FncToTopGamen calls while the form is
    ''' hidden.
    ''' </summary>
    Private m_sokuden As Boolean = False        '即伝から起動のとき true
    '画面間でのデータ受け渡し変数
    Private m_zenkaiDir As String
    ''' <summary>
    ''' Owned by this form. ReadData disposes the previous DataSet and creates a new one for each
    ''' search, and SubF10Syori passes that same instance to GetData_Meisai and GetData_Zai.
    ''' </summary>
    Private m_ds As DataSet             'Dataset

    ''' <summary>
    ''' Name of the report document being built. PrintData passes it to Report.Start, and
    ''' SubF10Syori uses it to fetch the document from XlsxReport1, caption the preview form and
    ''' build the temp file path.
    ''' </summary>
    Private m_nowDocNm As String

    ''' <summary>
    ''' Template file name, built in the constructor from gstrPgID and gstrPgNm. SubF10Syori's
    ''' existence check and PrintData's FileName both look for it under gstrXlsDirNm.
    ''' </summary>
    Public m_ExcelTemplateNm As String

    ''' <summary>
    ''' ReadData sets it to the sheet name only outside sokuden. SubF10Syori reads it in the
    ''' condition of its print loop.
    ''' </summary>
    Public m_Tyohyou As String

#End Region

#Region "フォームイベント"

    ''' <summary>
    ''' Builds the screen: it restores window bounds and the preview choice from the INI file,
    ''' resets m_Joken, loads its saved flags, configures the spread and clears the search inputs.
    ''' m_Joken.Initialize runs before ReadIni so the flags ReadIni loads are not reset afterwards.
    ''' Any exception text ends up in strKey, which the Finally shows before setting DialogResult to
    ''' Abort.
    ''' </summary>
    Public Sub New()

        ' この呼び出しはデザイナに必要です。
        InitializeComponent()

        Dim strKey As String = ""
        Dim iniVal As String = ""

        Try
            Me.Text = lblFrmTitle.Text

            '初期処理  終了処理関連
            '各パネルの表示
            pnl1.Visible = False
            ' pnl1 fills the client area but stays hidden until SubChangeMode(Init) shows it.
            pnl1.Dock = DockStyle.Fill

            '***********************************
            'INIファイルから画面最終位置等を読み込み
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", iniVal) = 0 And iniVal <> "" Then
                If iniVal = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf iniVal = CStr(FormWindowState.Minimized) Then
                    '最小化状態での起動は通常の大きさで表示
                Else
                    ' Each dimension is applied on its own, so a key that fails to read or is
                    ' empty leaves that property unchanged. The text is converted to Integer on
                    ' assignment, so a non-numeric value throws into the Catch below.
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", iniVal) = 0 And iniVal <> "" Then Me.Width = iniVal
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", iniVal) = 0 And iniVal <> "" Then Me.Height = iniVal
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", iniVal) = 0 And iniVal <> "" Then Me.Top = iniVal
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", iniVal) = 0 And iniVal <> "" Then Me.Left = iniVal
                End If
            End If

            ' Preview is on unless the stored value is exactly "0", so a missing key or a failed
            ' read defaults to showing the preview dialog.
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Preview", iniVal) = 0 And iniVal = "0" Then
                Me.chkPreview.Checked = False
            Else
                Me.chkPreview.Checked = True
            End If

            ' Built as "FkHb_ListFmt" followed by gstrPgID, "_", gstrPgNm and ".xlsx". SubF10Syori
            ' stops with a message if this file is not in gstrXlsDirNm.
            m_ExcelTemplateNm = "FkHb_ListFmt" & gstrPgID & "_" & gstrPgNm & ".xlsx"

            '検索用変数の初期化
            m_Joken.Initialize()

            'ユーザー情報の読込と表示
            ReadIni()

            'フォーム表示項目の初期化
            pnl1.SendToBack()
            ' In WinForms the control lowest in z-order is docked first. After these calls
            ' pnlTitle docks first, then pnlFoot, and pnl1, with Dock Fill, takes the remaining
            ' space; changing the order of the calls changes the layout.
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            ' The spread stays hidden until btnSearch_Click has filled it.
            spdBody.Visible = False
            '拡張スプレッド設定
            spdBody.Dock = DockStyle.Fill

            ' If the styles cannot be registered, the constructor returns here and leaves the
            ' search inputs and cboJigyou unset. SetSpdDefine has already shown its own message,
            ' so strKey is still empty and DialogResult is not changed.
            If SetSpdDefine() <> 0 Then
                Exit Sub
            End If

            ' Default conditions are rdoHakkoYet, radKakouFl_Irai and empty date and DenNo ranges.
            ' With rdoHakkoYet checked, btnSearch_Click selects every row after a search.
            rdoHakkoYet.Checked = True
            radKakouFl_Irai.Checked = True
            txtChgYmdFr.Text = ""
            txtChgYmdTo.Text = ""
            txtDenNoFr.Text = ""
            txtDenNoTo.Text = ""
            txtSirskCd.Text = ""
            txtSirskCd.CdCheck()

            ' ReadData reads SelectedItem.Tag of cboJigyou, so the combo needs a selected item
            ' before any search runs.
            FK04_SetCombo_Jigyou(True, strKey, cboJigyou)
            FK04_GetComboSelectIndex(cboJigyou, m_Joken.JigyouCd, True, -1, 0)

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message ends with this
            ' type and method name. Every Catch in this form builds its text the same way.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strKey = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strKey <> "" Then
                MessageBox.Show(strKey, C_XLS_SHEET_NM_IRAI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Registers this program as active and binds the shortcuts. It then either enters Init mode or
    ''' runs the hidden sokuden flow: search, print and close. If any text is left in strKey, it is
    ''' shown and the screen drops to InitErr, which disables every function key.
    ''' </summary>
    Private Sub ProcessOrderForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strKey As String
        strKey = ""

        Try

            ' A negative result skips the rest of Load. The Finally switches to InitErr only when
            ' strKey holds text.
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, strKey) < 0 Then
                Exit Try
            End If

            Call SetShortcuts(Me, Me.GcShortcut1, Nothing, True)

            ' Length > 3 guarantees that indexes 2 and 3 exist. Element 2 selects the sokuden
            ' flow, and element 3 becomes m_Joken.DataNo for the search.
            If gstrAddParam.Length > 3 AndAlso gstrAddParam(2) = "加工即伝" Then
                '即伝起動なら
                If gstrAddParam(3).Trim = "" Then
                    strKey = "即伝発行する伝票データNoが指定されていません"
                    Exit Try
                End If

                '初期処理中は全てのボタンをブロック
                SubChangeMode(MyMode.InitErr)

                ' The buttons were blocked with InitErr just before this flag is set. From here
                ' on, ReadData leaves m_Joken.KakouFl and m_Tyohyou as they are instead of reading
                ' the option buttons.
                m_sokuden = True

                '非表示
                Me.Visible = False
                m_Joken.DataNo = gstrAddParam(3)

                ' Because rdoHakkoYet is not checked, btnSearch_Click selects only the first sheet
                ' row. SubF10Syori then prints that row.
                Me.rdoHakkoAll.Checked = True
                ' The user's own preview choice is saved here and restored before Close.
                ' FormClosing therefore writes that choice to the INI file, not the one forced for
                ' sokuden.
                Dim sokudenPreview As Boolean = Me.chkPreview.Checked
                ' During sokuden the checkbox follows m_Joken.SokudenPreviewOn, which ReadIni
                ' loaded from the SokudenPreviewOn key.
                If m_Joken.SokudenPreviewOn = True Then
                    Me.chkPreview.Checked = True
                Else
                    Me.chkPreview.Checked = False
                End If
                ' The search and the print run synchronously while the form is hidden. Both
                ' methods show their own errors and return normally, so Close runs afterwards in
                ' either case.
                btnSearch_Click(Nothing, Nothing)

                Call SubF10Syori()

                Me.chkPreview.Checked = sokudenPreview

                Me.Close()

            Else

                ' Normal start shows the search panel with every function key blocked until a
                ' search displays data.
                Call SubChangeMode(MyMode.Init)

            End If


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strKey = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If strKey <> "" Then
                MessageBox.Show(strKey, C_XLS_SHEET_NM_IRAI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SubChangeMode(MyMode.InitErr)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Logs the close, then saves the window state, bounds, preview checkbox and m_Joken flags to
    ''' the INI section named after the form. The constructor and ReadIni read the same keys back.
    ''' Bounds are saved even when maximized, and the constructor ignores them in that case.
    ''' </summary>
    Private Sub ProcessOrderForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim key As String

        FK01_WriteOpeLog("終了", "")

        '画面位置等の保存をiniファイルに書きこみ
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", Me.WindowState)
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)
        '印刷プレビューありかなしか
        key = "Preview"
        ' Stored as "1" or "0". The constructor treats any value other than "0" as preview on.
        If Me.chkPreview.Checked Then
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, key, "1")
        Else
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, key, "0")
        End If

        'ユーザー情報の保存
        WriteIni()

    End Sub

    ''' <summary>
    ''' F1 runs the search. It is ignored while the active custom control's drop-down is open, and
    ''' while the form is disabled, which btnSearch_Click and SubF10Syori do while they work.
    ''' </summary>
    Private Sub ProcessOrderForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        If GetCustomControlIsDroppedDown(Me.ActiveControl) Then Exit Sub

        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode
            Case Keys.F1
                e.Handled = True
                btnSearch_Click(Nothing, Nothing)
                Exit Sub
            Case Else

        End Select

    End Sub

#End Region

#Region "クラスメソッド"

    'スプレッドの初期設定
    Private Function SetSpdDefine() As Integer

        ' Configures spdBody and registers the four named styles. Returns 0 on success, or -255 if
        ' a registration fails or throws, in which case the Finally shows any error text. The
        ' constructor stops setting up the form unless this returns 0.
        Dim strErrMsg As String = ""
        Dim rtn As Integer = -255 '戻り値

        Try

            spdBody.TabStripPlacement = FarPoint.Win.Spread.TabStripPlacement.Top

            'SPREADのスタイル設定

            'フォーカスインジケータの設定()
            SetFocusIndicator(spdBody)
            'SPREDのタブAとBを中身Bに
            ChangeInputmap(spdBody)
            '列サイズ変更可
            spdBody_Sheet1.Columns.Default.Resizable = True
            '行サイズ変更不可
            spdBody_Sheet1.Rows.Default.Resizable = False

            'セル選択単位
            spdBody_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.ExtendedSelect

            '列固定
            spdBody_Sheet1.FrozenColumnCount = 1

            '行ヘッダ不可視
            spdBody_Sheet1.RowHeader.Visible = False


            'NamedStyle(文字)
            If AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT, strErrMsg, 255, True, _
                                FarPoint.Win.Spread.CellHorizontalAlignment.Left, _
                                FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                ' Leaving here keeps rtn at -255, so the constructor returns without setting the
                ' search defaults.
                Exit Try
            End If

            '文字(右寄せ)
            If AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT_RIGHT, strErrMsg, 255, True, _
                                FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                                FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If

            '文字(中央)
            If AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT_CENTER, strErrMsg, 255, True, _
                                FarPoint.Win.Spread.CellHorizontalAlignment.Center, _
                                FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                Exit Try
            End If

            '通貨（変更可の場合は隠蔽）
            If AddNamedStyle_Currency(spdBody, C_STYLENAME_CURRENCY, 0, -99999999999999.0, 99999999999999.0, True, strErrMsg, _
                                      True, True, True, _
                                      FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                                      FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                      FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Try
            End If

            ' Reached only when all four style registrations returned 0.
            rtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString + vbCrLf + st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_IRAI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtn

    End Function

    '詳細設定ボタン
    Private Sub btnSyosai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSyosai.Click

        ' Opens the FRM_DL65_002 settings dialog and reruns the search only if it closes with OK.
        ' The dialog is disposed in the Finally on every path.
        Dim strErrMsg As String = ""
        Dim form As FRM_DL65_002 = Nothing

        Try

            form = New FRM_DL65_002()

            If form.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                Exit Try
            End If

            btnSearch_Click(Nothing, Nothing)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString + vbCrLf + st.GetMethod().Name
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_IRAI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If form IsNot Nothing Then
                form.Dispose()
                form = Nothing
            End If
        End Try

    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click

        ' Validates the inputs, logs the search, loads m_dtDenpyo through ReadData, fills spdBody
        ' through ShowData and switches to Hyoji. The form is disabled while this runs and
        ' re-enabled in the Finally on every path. strKey carries the zero-row notice or exception
        ' text that is shown at the end.
        Dim strKey As String = ""
        Dim hakkoKbnNm As String

        Try

            'まず初めに自身の画面をdisable状態にして操作を禁止する
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' Panel2 is hidden first. After a failed or empty search the list area therefore stays
            ' hidden, because only the Hyoji branch of SubChangeMode shows it again.
            Panel2.Visible = False

            ' FncErrCheck shows its own message and moves the focus, so strKey stays empty here.
            If FncErrCheck() < 0 Then
                Exit Try
            End If

            '発行区分
            hakkoKbnNm = ""
            ' This label is used only in the operation log; ReadData maps the same options to
            ' m_Joken.HakkoKbn separately. Any state other than rdoHakkoAlready or rdoHakkoAll is
            ' logged under the Else label.
            Select Case True
                Case Me.rdoHakkoAlready.Checked : hakkoKbnNm = "発行済"
                Case Me.rdoHakkoAll.Checked : hakkoKbnNm = "全て"
                Case Else : hakkoKbnNm = "未発行"
            End Select

            '操作ログ書き込み
            FK01_WriteOpeLog("検索", "加工依頼書, 発行区分: " & hakkoKbnNm & ", 更新日: " & Me.txtChgYmdFr.Text & " ～ " & Me.txtChgYmdTo.Text)

            '表示部分初期化
            Me.spdBody.Visible = False

            '処理中ダイアログ生成
            If m_frmSyori IsNot Nothing Then
                m_frmSyori = New FRM_COM09_001(Me, True, {"データ取得中", "データ表示中"})
                m_frmSyori.SetBarValue(1, 0, 0)
            End If

            'データの読込
            If ReadData() < 0 Then
                Exit Try
            End If

            '取得件数なしの場合
            If m_dtDenpyo.Rows.Count < 1 Then
                strKey = "集計結果は０件でした。"
                Select Case True
                    Case Me.rdoHakkoAlready.Checked : Me.ActiveControl = Me.rdoHakkoAlready
                    Case Me.rdoHakkoAll.Checked : Me.ActiveControl = Me.rdoHakkoAll
                    Case Else : Me.ActiveControl = Me.rdoHakkoYet
                End Select
                Exit Try
            End If

            'データ出力
            If m_dtDenpyo.Rows.Count <> 0 Then

                ' For example, 1234 rows are shown as "1,234 件".
                Me.lblDataCnt.Text = m_dtDenpyo.Rows.Count.ToString("#,##0 件")

                If m_frmSyori IsNot Nothing Then
                    ' Sets the progress bar length to the row count; ShowData advances it one step
                    ' per row.
                    m_frmSyori.SetBarValue(m_dtDenpyo.Rows.Count, 0, 0)
                End If

                ' ShowData reports its own errors, and the sheet stays hidden when it fails.
                If ShowData() < 0 Then
                    Exit Try
                End If

                Me.spdBody.Visible = True

                ' The first activation scrolls the view so that row 0 is at the top left. The
                ' second moves the active cell to DenYmd with Nearest positioning, which leaves
                ' the view at the start of the list.
                Me.spdBody.ActiveSheet.SetActiveCell(0, enmCol.DenNo)
                Me.spdBody.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)

                Me.spdBody.ActiveSheet.SetActiveCell(0, enmCol.DenYmd)
                Me.spdBody.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

            End If


            ' Closes the progress dialog on success. The same code in the Finally covers early
            ' exits, and setting m_frmSyori to Nothing stops the second block from closing it
            ' again.
            If Not (m_frmSyori Is Nothing) Then
                If m_sokuden = False Then
                    FK01_FncToTopGamen(Me.Handle, strKey)
                End If
                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If

            ' With rdoHakkoYet checked, the list starts with every row selected for F10. Otherwise
            ' only row 0, columns 0 to 7, is selected, which F10 treats as one selected row.
            If rdoHakkoYet.Checked Then
                '全て選択
                btnAllChoose_Click(Nothing, Nothing)
            Else
                Me.spdBody.ActiveSheet.AddSelection(0, 0, 1, 8)
            End If
            '初期処理終わり

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            ' ShowData already switched to Hyoji. Calling it again after the selection is set
            ' makes spdBody the active control last.
            SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strKey = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString + vbCrLf + st.GetMethod().Name
        Finally

            ' Errors while closing the progress dialog are ignored, so the form is still
            ' re-enabled and strKey still shown below.
            Try
                If Not (m_frmSyori Is Nothing) Then
                    If m_sokuden = False Then
                        FK01_FncToTopGamen(Me.Handle, "")
                    End If
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strKey <> "" Then
                MessageBox.Show(strKey, C_XLS_SHEET_NM_IRAI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    'エラーチェック
    Private Function FncErrCheck() As Integer

        ' Returns 0 when both ranges are valid and -255 otherwise. An invalid range shows a
        ' message and moves the focus to that range's To box. A box that is blank after Trim skips
        ' the check for its range.
        Dim strErrMsg As String = ""
        Dim rtn As Integer = -255

        Try
            txtSirskCd.CdCheck()

            '更新日の範囲チェック
            If Trim(txtChgYmdFr.Text) <> "" And Trim(txtChgYmdTo.Text) <> "" Then
                ' Dates are compared as text. Equal-length yyyyMMdd values sort in date order, so
                ' text order and date order agree. The untrimmed text is compared, while the blank
                ' test above uses Trim.
                If txtChgYmdFr.Text > txtChgYmdTo.Text Then
                    Me.ActiveControl = Me.txtChgYmdTo
                    MessageBox.Show("更新日の範囲指定が不正です", C_XLS_SHEET_NM_IRAI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If
            '伝票No
            If Trim(txtDenNoFr.Text) <> "" And Trim(txtDenNoTo.Text) <> "" Then
                ' DenNo values are also compared as text. The Validated handlers right-align both
                ' boxes to 9 characters, so this matches numeric order: "      123" is less than "
                ' 1000", whereas unpadded "123" would sort after "1000".
                If txtDenNoFr.Text > txtDenNoTo.Text Then
                    Me.ActiveControl = Me.txtDenNoTo
                    MessageBox.Show("伝票Noの範囲指定が不正です", C_XLS_SHEET_NM_IRAI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If
            rtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString + vbCrLf + st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_IRAI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtn

    End Function


#End Region

#Region "クラスメソッド"

    'データの読込
    Private Function ReadData() As Integer

        ' Copies the screen's conditions into m_Joken, replaces m_ds and calls GetData_Denpyo with
        ' it. Returns 0 on success, and -255 on failure or when the progress dialog's cancel was
        ' clicked. In both failure cases the reason is shown here.
        Dim strErrMsg As String = ""
        Dim rtn As Integer = -255

        Try

#Region "検索用変数にデータをセット"

            '発行区分
            Select Case True
                ' If none of the three options is checked, m_Joken.HakkoKbn keeps its previous
                ' value.
                Case Me.rdoHakkoAll.Checked : m_Joken.HakkoKbn = enmHakkoKbn.All
                Case Me.rdoHakkoYet.Checked : m_Joken.HakkoKbn = enmHakkoKbn.Yet
                Case Me.rdoHakkoAlready.Checked : m_Joken.HakkoKbn = enmHakkoKbn.Already
            End Select

            ' Outside sokuden, m_Tyohyou is reset to the sheet name; in sokuden it is left
            ' unchanged.
            If m_sokuden = False Then
                m_Tyohyou = C_XLS_SHEET_NM_IRAI
            End If

            ' In sokuden, m_Joken.KakouFl is left unchanged. Otherwise, if neither KakouFl option
            ' is checked, enmKakouFl.All is used.
            If m_sokuden = False Then
                Select Case True
                    Case Me.radKakouFl_Irai.Checked : m_Joken.KakouFl = enmKakouFl.Irai
                    Case Me.radKakouFl_Jiseki.Checked : m_Joken.KakouFl = enmKakouFl.Jisseki
                    Case Else : m_Joken.KakouFl = enmKakouFl.All
                End Select
            End If

            '更新日
            m_Joken.ChgYmdFr = Me.txtChgYmdFr.Text.Trim
            m_Joken.ChgYmdTo = Me.txtChgYmdTo.Text.Trim
            '伝票no
            m_Joken.DenNoFr = Me.txtDenNoFr.Text.Trim
            ' Both values are trimmed, so the 9-character padding added by the Validated handlers
            ' does not reach m_Joken.
            m_Joken.DenNoTo = Me.txtDenNoTo.Text.Trim

            m_Joken.SirskCd = Me.txtSirskCd.Text.Trim

            ' Needs a selected item in cboJigyou. The item's Tag, not its display text, becomes
            ' m_Joken.JigyouCd.
            m_Joken.JigyouCd = CStr(cboJigyou.SelectedItem.Tag).Trim

#End Region

            '処理中ダイアログ
            If Not (m_frmSyori Is Nothing) Then
                ' Progress step for the data fetch.
                m_frmSyori.SetBarValue(1, 0, 0)
            End If

            ' Disposes the previous search's DataSet before replacing it. GetData_Meisai and
            ' GetData_Zai in SubF10Syori then work on the current one.
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
            m_ds = New DataSet

            'データの読込
            If GetData_Denpyo(m_ds, strErrMsg) < 0 Then
                Exit Try
            End If

            '処理中ダイアログ
            If Not (m_frmSyori Is Nothing) Then
                ' DoEvents lets the progress dialog repaint and register a click on its cancel
                ' button, which CancelClicked then reports.
                m_frmSyori.CountUp(0)
                System.Windows.Forms.Application.DoEvents()
                If m_frmSyori.CancelClicked() Then
                    strErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            End If
            rtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString + vbCrLf + st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_IRAI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtn

    End Function

#End Region

#Region "データ出力"

    'データ出力
    Private Function ShowData() As Integer

        ' Writes m_dtDenpyo into spdBody_Sheet1, placing DataRow i on sheet row i; SubF10Syori
        ' relies on this when it maps selected rows back. On success it enters Hyoji mode and
        ' returns 0. On an exception or cancel it returns -255 and keeps the rows already written.
        Dim strErrMsg As String = ""
        Dim rtn As Integer = -255

        Try

            With spdBody_Sheet1

                '表示数をセット
                .RowCount = m_dtDenpyo.Rows.Count

                ' Every cell first gets the left-aligned text style. DenNo is then right-aligned,
                ' and KakouFl through ZaiSyuFl are centered. With zero rows, RowCount - 1 would be
                ' -1, but btnSearch_Click calls this only when rows exist.
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                .Cells(0, enmCol.DenNo, .RowCount - 1, enmCol.DenNo).StyleName = C_STYLENAME_TEXT_RIGHT 'スタイルの設定2
                .Cells(0, enmCol.KakouFl, .RowCount - 1, enmCol.ZaiSyuFl).StyleName = C_STYLENAME_TEXT_CENTER

                '１行ずつセット
                For i As Integer = 0 To m_dtDenpyo.Rows.Count - 1
                    Dim dr As DataRow = m_dtDenpyo.Rows(i)

                    ' DEN_YMD is shown through Com06_DayFmt. The other fields are copied with
                    ' ToString, which turns DBNull into an empty string.
                    .Cells(i, enmCol.DenYmd).Text = Com06_DayFmt(dr("DEN_YMD").ToString)
                    .Cells(i, enmCol.DenNo).Text = dr("DEN_NO").ToString
                    .Cells(i, enmCol.KakouFl).Text = dr("KAKOU_FL").ToString
                    .Cells(i, enmCol.ZaiSyuFl).Text = dr("ZAI_SYU_FL").ToString
                    .Cells(i, enmCol.KakouSyuNm).Text = dr("KAKOUSYU_NM").ToString
                    .Cells(i, enmCol.SirskNm1).Text = dr("SIRSK_NM1").ToString
                    .Cells(i, enmCol.NounyuNm1).Text = dr("NOUNYU_NM1").ToString
                    ' The TanNm column shows TAN_RM from the data row.
                    .Cells(i, enmCol.TanNm).Text = dr("TAN_RM").ToString
                    .Cells(i, enmCol.InpmanRm).Text = dr("INPMAN_RM").ToString

                    '処理中ダイアログ
                    If Not (m_frmSyori Is Nothing) Then
                        ' Progress advances one step per row. A cancel stops the filling and
                        ' returns -255.
                        m_frmSyori.CountUp(1)
                        Application.DoEvents()
                        If m_frmSyori.CancelClicked() Then
                            strErrMsg = "処理を中止しました。"
                            Exit Try
                        End If
                    End If

                Next

            End With
            SubChangeMode(MyMode.Hyoji)

            rtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString + vbCrLf + st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_IRAI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtn

    End Function

    'モード（状態）切替
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        ' Sets pnl1, Panel2 and spread visibility and each function-key button state for the given
        ' mode. InitErr and Init set F5 to F11 to OutOfUse, while Hyoji sets only F10 to CanUse.
        ' An unknown value only produces a message.
        Dim strErrMsg As String = ""

        Try
            Select Case PI_Mode
                Case MyMode.InitErr
                    pnl1.Visible = False
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    '発行
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init
                    pnl1.Visible = True
                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    'データが無いのなら一覧部のパネルを隠す
                    Panel2.Visible = False
                    Me.ActiveControl = Me.rdoHakkoYet

                Case MyMode.Hyoji


                    Call SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    ' F10 is enabled only in this mode, so printing needs a list that has been
                    ' displayed.
                    Call SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    Call SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    'パネル可視
                    Panel2.Visible = True
                    spdBody.Visible = True
                    Me.ActiveControl = spdBody

                Case Else
                    strErrMsg = "入力パラメータが不正です。" & vbCrLf & _
                                "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"
            End Select

            'モード更新
            m_mode = PI_Mode

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString + vbCrLf + st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_IRAI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


#End Region

#Region "オーバーライドプロシージャ"

    ''' <summary>
    ''' F5 has no action on this screen, and SubChangeMode keeps its button OutOfUse in every mode.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

    End Sub

    ''' <summary>
    ''' F6 has no action on this screen; its button stays OutOfUse.
    ''' </summary>
    Protected Overrides Sub SubF6Syori()
    End Sub

    ''' <summary>
    ''' F8 has no action on this screen; its button stays OutOfUse.
    ''' </summary>
    Protected Overrides Sub SubF8Syori()
    End Sub

    ''' <summary>
    ''' F9 has no action on this screen; its button stays OutOfUse.
    ''' </summary>
    Protected Overrides Sub SubF9Syori()
    End Sub

    ''' <summary>
    ''' Prints the selected list rows. It checks the selection, the template file and the printer,
    ''' then copies the selected rows of m_dtDenpyo into m_dtPrintOn and reloads the detail and
    ''' material data. Next it builds the report with PrintData, shows it or prints it, and calls
    ''' Update_SHIJISYO_FL. Messages are shown once at the end from strKey. The form is disabled
    ''' while this runs, and the Finally restores the default printer on every path.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()

        Dim strKey As String = ""

        ' One printer slot and one document name; CheckZenkaiPrinter fills slot 0.
        Dim strPrinterNm() As String = {""}
        Dim docsName() As String = {C_XLS_SHEET_NM_IRAI}
        Dim iCnt As Integer

        Try
            Dim selections As FarPoint.Win.Spread.Model.CellRange() = Me.spdBody_Sheet1.GetSelections()


            ' Checked before the form is disabled, so an empty selection only shows the message.
            If selections.Length = 0 Then
                strKey = "出力対象データが選択されていません　一覧から出力したいデータを選択してください"
                Exit Try
            End If

            '処理中はブロック
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '① Excelデザインファイル存在チェック
            If Com05_CheckFileExist(gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                strKey = "デザインファイルがありません" & vbCrLf & _
                         "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Try
            End If


            '② プリンタの設定チェック
            '印刷するプリンタが無いなら中止する。
            If CheckZenkaiPrinter(strPrinterNm, strKey) < 0 Then
                Exit Try
            End If
            '依頼書のみの印刷チェック
            If strPrinterNm(0) = "" Then
                strKey = "加工依頼書の印刷設定が指定されていません。" & _
                      "詳細設定画面で加工依頼書の印刷設定をチェックONにしてください"
                Exit Try
            End If


            '印刷処理                                                
            m_dtPrintOn = m_dtDenpyo.Clone()

            ' Sheet row numbers index m_dtDenpyo by position. This works because ShowData writes
            ' sheet row i from Rows(i), so reordering or inserting sheet rows would break the
            ' mapping. A row covered by two selection ranges is imported and printed only once.
            Dim lstImported As New List(Of Integer)
            ' m_dtPrintOn was made with Clone, which copies only the structure of m_dtDenpyo. It
            ' therefore holds just the rows imported here, in the order the ranges list them.
            For i As Integer = 0 To selections.Length - 1

                ' A range covers Row through Row + RowCount - 1. For example, Row 2 with RowCount
                ' 3 imports rows 2, 3 and 4.
                For iSel As Integer = 0 To selections(i).RowCount - 1
                    Dim row As Integer = selections(i).Row + iSel
                    If Not lstImported.Contains(row) Then
                        lstImported.Add(row)
                        m_dtPrintOn.ImportRow(m_dtDenpyo.Rows(row))
                    End If
                Next
            Next

            '材料,明細ﾃﾞｰﾀの再取得
            If GetData_Meisai(m_ds, strKey) < 0 Then
                Exit Try
            End If
            If GetData_Zai(m_ds, strKey) < 0 Then
                Exit Try
            End If

            'ログ書き込み
            FK01_WriteOpeLog("発行", "1行目の伝票No: " & CStr(m_dtMeisai.Rows(0).Item("DEN_NO")).Trim() & ", " & _
                                     "指定伝票件数: " & m_dtPrintOn.Rows.Count)


            ' strPrinterNm and docsName hold one entry each, matching the 0 To 0 loops here and in
            ' CheckZenkaiPrinter. All of them must grow together.
            For iCnt = 0 To 0
                Dim tyohyouNm As String = m_Tyohyou
                ' With iCnt fixed at 0, this OrElse test is true for every value of m_Tyohyou.
                If tyohyouNm <> C_XLS_SHEET_NM_IRAI OrElse iCnt = 0 Then

                    ' An empty name skips the document, but the check above has already stopped
                    ' that case with a message.
                    If strPrinterNm(iCnt) <> "" Then
                        'すべての条件を満たしていたら印刷実行
                        m_nowDocNm = docsName(iCnt)

                        ' The default printer is switched to the chosen one before the report is
                        ' built; the Finally sets it back to gstrDefaultPrinterNm.
                        FK01_SetDefaultPrinter(strPrinterNm(iCnt))


                        ' PrintData builds the whole document in XlsxReport1 under m_nowDocNm. If
                        ' it fails, its reason comes back in strKey.
                        If PrintData(strKey) < 0 Then
                            Exit Try
                        End If


                        '印刷プレビューに渡す
                        Dim form As New FRM_COM01_Preview(m_nowDocNm, (gstrMyTmpDirNm & "\" & m_nowDocNm), strPrinterNm(iCnt))

                        ' The document is fetched under the same name that PrintData passed to
                        ' Report.Start.
                        Call form.SetDocument(Me.XlsxReport1.GetDocument(m_nowDocNm))

                        ' The checkbox decides between the interactive preview and printing at
                        ' once. In sokuden, Load set it from m_Joken.SokudenPreviewOn.
                        If chkPreview.Checked Then
                            form.ShowDialog(Me)
                        Else
                            form.PrintDirect()  '直接印刷
                        End If

                        form.Dispose()
                        form = Nothing


                        ' Runs after the preview dialog closes or direct printing returns. A
                        ' failure leaves its text in strKey for the final message.
                        If Update_SHIJISYO_FL(strKey) < 0 Then
                            Exit Try
                        End If

                    End If
                End If
            Next

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strKey = ex.Message + vbCrLf + vbCrLf + st.GetMethod().ReflectedType.ToString + vbCrLf + st.GetMethod().Name
        Finally

            ' Runs on every path, including early exits before the printer was switched.
            FK01_SetDefaultPrinter(gstrDefaultPrinterNm)

            '処理中ダイアログ廃棄

            Try
                ' PrintData closes its own progress dialog when it succeeds. This block closes the
                ' dialog when PrintData left early.
                If Not (m_frmSyori Is Nothing) Then

                    If m_sokuden = False Then
                        FK01_FncToTopGamen(Me.Handle, "")
                    End If
                    m_frmSyori.Close()
                    m_frmSyori = Nothing

                End If
            Catch ex As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strKey <> "" Then
                MessageBox.Show(strKey, C_XLS_SHEET_NM_IRAI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


    Protected Overrides Sub SubF11Syori()
    End Sub

#End Region

#Region "発行"

    ''' <summary>
    ''' Fills PO_PrinterNm(0) from the printer name stored under the INI key m_iniKeyPrinterNm(0),
    ''' after checking it with Com02_CheckWanPrinter. Returns 0 when the slot was filled or preview
    ''' is on. It returns -255 after a message when no name results and preview is off, or after an
    ''' exception, whose text goes to PO_ErrMsg.
    ''' </summary>
    Private Function CheckZenkaiPrinter(ByRef PO_PrinterNm() As String, ByRef PO_ErrMsg As String) As Integer

        Dim rtn As Integer = -255 '戻り値

        Try

            ' The loop bound matches the one-element arrays in SubF10Syori, so they must change
            ' together.
            For i As Integer = 0 To 0
                ' The slot is cleared first, so an exit below leaves an empty name rather than an
                ' earlier one.
                PO_PrinterNm(i) = ""

                Dim strErr As String = ""
                Dim strPrinterNm As String = ""
                Dim blnWan As Boolean = False
                Dim key As String = ""

                Com05_IniGet(gstrMyPgIniFullPath, Me.Name, m_iniKeyPrinterNm(i), strPrinterNm)

                ' A non-empty result is used directly. When the result is empty, strErr takes its
                ' place, and only when both are empty is the check treated as failed.
                key = Com02.Com02_CheckWanPrinter(strPrinterNm, strErr, blnWan)
                If key = "" Then
                    key = strErr
                    'プレビューを見るときは、問答無用で印刷しない。
                    If chkPreview.Checked = False And key = "" Then
                        MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf & _
                                    "プリンタを設定してください", C_XLS_SHEET_NM_IRAI, MessageBoxButtons.OK)
                        Exit Try
                    End If
                End If
                PO_PrinterNm(i) = key
            Next
            rtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        End Try

        Return rtn

    End Function

#Region "印刷処理　データセット"

    ''' <summary>
    ''' Builds the report document m_nowDocNm from the template. It starts the report in Preview
    ''' mode, writes one slip per row of m_dtPrintOn in the chosen sort order through PrintDenpyo,
    ''' then ends the report. Returns 0 on success, or -255 on failure or cancel with the reason in
    ''' PO_ErrMsg. It creates and, on success, closes its own progress dialog.
    ''' </summary>
    Protected Function PrintData(ByRef PO_ErrMsg As String) As Integer

        Dim rtn As Integer = -255
        '戻り値

        Try
            PO_ErrMsg = ""

            Dim newForm As Form
            newForm = Me
            '処理中ダイアログ生成
            m_frmSyori = New FRM_COM09_001(newForm, True, {"データ出力中　　" & m_nowDocNm})
            m_frmSyori.SetBarValue(m_dtPrintOn.Rows.Count, 0, 0)


            With XlsxReport1
                'Excelデザインファイルフルパス
                .FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm

                '印刷開始
                .Report.Start(ReportMode.Preview, m_nowDocNm)
                '出力開始
                .Report.File()

                '印刷処理                                                
                Dim drs As DataRow()

                '仕入先コード順
                If m_Joken.SortSirskCd Then
                    ' Sorts by SIRSK_CD, then by the latest DEN_YMD, then by the highest DEN_NO.
                    ' Within one SIRSK_CD, a later DEN_YMD prints first, and on the same date the
                    ' higher DEN_NO prints first.
                    drs = m_dtPrintOn.Select("", "SIRSK_CD ASC, DEN_YMD DESC, DEN_NO DESC ")
                Else
                    ' Without SortSirskCd, rows are ordered by the latest DEN_YMD across all
                    ' suppliers, then by DEN_NO descending.
                    drs = m_dtPrintOn.Select("", "DEN_YMD DESC, DEN_NO DESC ")
                End If

                For j As Integer = 0 To drs.Length - 1

                    '明細
                    If PrintDenpyo(drs(j).Item("DATA_NO")) < 0 Then
                        Exit Try
                    End If

                    '処理中ダイアログ
                    If Not (m_frmSyori Is Nothing) Then
                        m_frmSyori.CountUp(0)
                        Application.DoEvents()
                        If m_frmSyori.CancelClicked() Then
                            PO_ErrMsg = "処理を中止しました。"
                            Exit Try
                        End If
                    End If
                Next

                '印刷終了
                .Report.End()

            End With

            '処理中ダイアログ廃棄
            If Not (m_frmSyori Is Nothing) Then
                If m_sokuden = False Then
                    FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)
                End If

                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If

            rtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            ' Both closing calls are wrapped so that any exception they raise on the error or
            ' cancel path is ignored, which keeps the original PO_ErrMsg. They also run after a
            ' successful build.
            Try
                XlsxReport1.Page.End()
            Catch ex As Exception
            End Try

            Try
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try
        End Try

        Return rtn

    End Function

#End Region

#Region "依頼データセット"

    '依頼データセット
    Private Function PrintDenpyo(ByVal PI_DataNo As Integer) As Integer

        ' Writes one slip into the report: the m_dtMeisai rows for PI_DataNo in LINE_NO order,
        ' C_DSN_MEISAI_CNT per page. MakeNewPage writes the header and materials at the start of
        ' each page. Returns 0 on success and -255 after showing an exception.
        Dim strErrMsg As String = ""
        Dim rtn As Integer = -255          '戻り値

        '加工入力用
        Dim totalcount As Integer = 0
        Dim pagecount As Integer = 0
        ' Row offset within the current page's detail block. As an unassigned local it starts at
        ' 0.
        Dim lineCnt As Integer '行カウント

        Try

            With XlsxReport1

                'xlsデータセット
                '明細
                Dim drs As DataRow()
                ' The filter text is built from the integer DATA_NO. At least one row must match,
                ' because drs(0) is read next for the first page's header.
                drs = m_dtMeisai.Select("DATA_NO =" & PI_DataNo, "LINE_NO ASC")

                '初期化
                '総件数
                totalcount = 1
                ' totalcount is the 1-based number of the detail row about to be written;
                ' pagecount numbers this slip's pages from 1.
                pagecount = 1

                'ページの先頭は帳票と移動票と納品書のテンプレートを処理する
                MakeNewPage(pagecount, drs(0))

                For j As Integer = 0 To drs.Length - 1
                    Dim dr As DataRow = drs(j)

                    If j <> 0 Then
                        ' The 9th row (j = 8) arrives with totalcount = 9 = 8 × 1 + 1, so page 2
                        ' starts and lineCnt resets to 0. The next break comes at totalcount 17 (j
                        ' = 16). Rows j = 1 to 7 move lineCnt to 1 through 7.
                        If totalcount = (C_DSN_MEISAI_CNT * pagecount + 1) Then
                            'ページをまたぐ場合
                            pagecount += 1
                            ' Each new page repeats the header and material block, using values
                            ' from the row that opens the page.
                            MakeNewPage(pagecount, dr)
                            lineCnt = 0
                        Else
                            lineCnt += 1
                        End If
                    End If

                    '明細データセット
                    'Ｎｏ
                    .Cell("**明細_No", 0, lineCnt).Value = CStr(dr("LINE_NO"))

                    ' With SUNPOU_INJI_FL = 0, the name has KIKAKU or OUTHIN_NM2 appended and the
                    ' dimension uses all four SUNPOU values. With any other value, the bare name
                    ' and a KIKAKU x SUNPOU_4 string are printed. A non-blank OUTHIN_NM1 replaces
                    ' HIN_NM1 in both cases.
                    If CInt(dr("SUNPOU_INJI_FL")) = 0 Then
                        '品名
                        If CStr(dr("OUTHIN_NM1")).Trim = "" Then
                            '1行目
                            .Cell("**明細_品名", 0, lineCnt).Value = CStr(dr("HIN_NM1")) & CStr(dr("KIKAKU"))
                        Else
                            '1行目
                            .Cell("**明細_品名", 0, lineCnt).Value = CStr(dr("OUTHIN_NM1")) & CStr(dr("OUTHIN_NM2"))
                        End If
                    Else
                        '非表示なら品名だけ
                        If CStr(dr("OUTHIN_NM1")).Trim = "" Then
                            .Cell("**明細_品名", 0, lineCnt).Value = CStr(dr("HIN_NM1"))
                        Else
                            .Cell("**明細_品名", 0, lineCnt).Value = CStr(dr("OUTHIN_NM1"))
                        End If
                    End If
                    '寸法
                    Dim sunpou As String = ""
                    '
                    If CInt(dr("SUNPOU_INJI_FL")) = 0 Then
                        ' Each non-zero SUNPOU_n goes through ToEffectiveDigit_Zero with 2 and
                        ' then ToCurrency, loses its trailing zeros and point, and is followed by
                        ' its unit. Zero values are skipped. For example, SUNPOU_1 = 0 with
                        ' SUNPOU_2 and SUNPOU_3 formatted as "12.50" and "300.00" gives "12.5" &
                        ' SUNPOU_2_TANI & " x 300" & SUNPOU_3_TANI.
                        Dim aryStr(4 - 1) As Decimal
                        'sunpou変数をまず初期化
                        aryStr(0) = CDec(dr("SUNPOU_1"))
                        aryStr(1) = CDec(dr("SUNPOU_2"))
                        aryStr(2) = CDec(dr("SUNPOU_3"))
                        aryStr(3) = CDec(dr("SUNPOU_4"))
                        'タイトル1 の寸法1はnull不可
                        If aryStr(0) <> 0 Then
                            ' TrimEnd("0") and then TrimEnd(".") turn "12.50" into "12.5" and
                            ' "300.00" into "300".
                            sunpou = sunpou & ToCurrency(ToEffectiveDigit_Zero(Str(aryStr(0)), 2)).TrimEnd("0").TrimEnd(".")

                            sunpou = sunpou & CStr(dr("SUNPOU_1_TANI"))
                        End If
                        'タイトル間の寸法がnullなら
                        If sunpou = "" Then
                            If aryStr(1) <> 0 Then
                                sunpou = sunpou & ToCurrency(ToEffectiveDigit_Zero(Str(aryStr(1)), 2)).TrimEnd("0").TrimEnd(".")

                                sunpou = sunpou & CStr(dr("SUNPOU_2_TANI"))
                            End If
                        Else
                            If aryStr(1) <> 0 Then
                                sunpou = sunpou & " x " & ToCurrency(ToEffectiveDigit_Zero(Str(aryStr(1)), 2)).TrimEnd("0").TrimEnd(".")

                                sunpou = sunpou & CStr(dr("SUNPOU_2_TANI"))
                            End If
                        End If

                        If sunpou = "" Then
                            If aryStr(2) <> 0 Then
                                sunpou = sunpou & ToCurrency(ToEffectiveDigit_Zero(Str(aryStr(2)), 2)).TrimEnd("0").TrimEnd(".")

                                sunpou = sunpou & CStr(dr("SUNPOU_3_TANI"))
                            End If
                        Else
                            If aryStr(2) <> 0 Then
                                sunpou = sunpou & " x " & ToCurrency(ToEffectiveDigit_Zero(Str(aryStr(2)), 2)).TrimEnd("0").TrimEnd(".")

                                sunpou = sunpou & CStr(dr("SUNPOU_3_TANI"))
                            End If
                        End If

                        If sunpou = "" Then
                            If aryStr(3) <> 0 Then
                                sunpou = sunpou & ToCurrency(ToEffectiveDigit_Zero(Str(aryStr(3)), 2)).TrimEnd("0").TrimEnd(".")

                                sunpou = sunpou & CStr(dr("SUNPOU_4_TANI"))
                            End If
                        Else
                            If aryStr(3) <> 0 Then
                                sunpou = sunpou & " x " & ToCurrency(ToEffectiveDigit_Zero(Str(aryStr(3)), 2)).TrimEnd("0").TrimEnd(".")

                                sunpou = sunpou & CStr(dr("SUNPOU_4_TANI"))
                            End If
                        End If

                        .Cell("**明細_寸法", 0, lineCnt).Value = sunpou
                    Else
                        'タイトル1 の寸法1はnull不可
                        '規格も追加

                        If CStr(dr("KIKAKU")).Trim <> "" Then
                            sunpou = sunpou & CStr(dr("KIKAKU")).Trim
                        End If

                        If CDec(dr("SUNPOU_4")) <> 0 Then
                            If sunpou <> "" Then
                                sunpou = sunpou & " x "
                            End If
                            sunpou = sunpou & ToCurrency(ToEffectiveDigit_Zero(Str(CStr(dr("SUNPOU_4"))), 2)).TrimEnd("0").TrimEnd(".")

                            sunpou = sunpou & CStr(dr("SUNPOU_4_TANI"))

                        End If


                        .Cell("**明細_寸法", 0, lineCnt).Value = sunpou

                    End If
                    ' 20190328 追加の設定項目
                    '原単価区分
                    .Cell("**原単価区分", 0, lineCnt).Value = CStr(dr("G_TANKA_KBN"))

                    '員数新規追加をしていない場合は員数量に値なしを返して空白を表示する
                    If CDec(dr("INSU")) <> 0 Then
                        Select Case m_Joken.SurInjiDecZero
                            Case enmInjiDecimalZero.Zero
                                .Cell("**明細_員数", 0, lineCnt).Value = ToCurrency(ToEffectiveDigit_Zero(dr("INSU").ToString, gKetaSUR_SYOSU_DISP))
                            Case enmInjiDecimalZero.Space
                                .Cell("**明細_員数", 0, lineCnt).Value = ToCurrency(ToEffectiveDigit(dr("INSU").ToString, gKetaSUR_SYOSU_DISP))
                            Case Else
                                If FK01.gKetaSUR_SYOSU_DISP = 0 Then
                                    .Cell("**明細_員数", 0, lineCnt).Value = ToCurrency(ToEffectiveDigit_Zero(dr("INSU").ToString, gKetaSUR_SYOSU_DISP))
                                Else
                                    .Cell("**明細_員数", 0, lineCnt).Value = ToCurrency(ToEffectiveDigit_Zero(dr("INSU").ToString, gKetaSUR_SYOSU_DISP)).TrimEnd("0").TrimEnd(".")
                                End If
                        End Select
                    End If

                    ' TANI_JUR here and JUR below are both written only when JUR is non-zero. Both
                    ' use JurInjiDecZero and gKetaJUR_SYOSU_DISP in the same three ways as INSU.
                    If CDec(dr("JUR")) <> 0 Then
                        Select Case m_Joken.JurInjiDecZero
                            Case enmInjiDecimalZero.Zero
                                .Cell("**明細_単位重量", 0, lineCnt).Value = ToCurrency(ToEffectiveDigit_Zero(dr("TANI_JUR").ToString, gKetaJUR_SYOSU_DISP))
                            Case enmInjiDecimalZero.Space
                                .Cell("**明細_単位重量", 0, lineCnt).Value = ToCurrency(ToEffectiveDigit(dr("TANI_JUR").ToString, gKetaJUR_SYOSU_DISP))
                            Case Else
                                If gKetaJUR_SYOSU_DISP = 0 Then
                                    .Cell("**明細_単位重量", 0, lineCnt).Value = ToCurrency(ToEffectiveDigit_Zero(dr("TANI_JUR").ToString, gKetaJUR_SYOSU_DISP))
                                Else
                                    .Cell("**明細_単位重量", 0, lineCnt).Value = ToCurrency(ToEffectiveDigit_Zero(dr("TANI_JUR").ToString, gKetaJUR_SYOSU_DISP)).TrimEnd("0").TrimEnd(".")
                                End If
                        End Select
                    End If

                    If CDec(dr("JUR")) <> 0 Then
                        Select Case m_Joken.JurInjiDecZero
                            Case enmInjiDecimalZero.Zero
                                .Cell("**明細_重量", 0, lineCnt).Value = ToCurrency(ToEffectiveDigit_Zero(dr("JUR").ToString, gKetaJUR_SYOSU_DISP))
                            Case enmInjiDecimalZero.Space
                                .Cell("**明細_重量", 0, lineCnt).Value = ToCurrency(ToEffectiveDigit(dr("JUR").ToString, gKetaJUR_SYOSU_DISP))
                            Case Else
                                If gKetaJUR_SYOSU_DISP = 0 Then
                                    .Cell("**明細_重量", 0, lineCnt).Value = ToCurrency(ToEffectiveDigit_Zero(dr("JUR").ToString, gKetaJUR_SYOSU_DISP))
                                Else
                                    .Cell("**明細_重量", 0, lineCnt).Value = ToCurrency(ToEffectiveDigit_Zero(dr("JUR").ToString, gKetaJUR_SYOSU_DISP)).TrimEnd("0").TrimEnd(".")
                                End If
                        End Select
                    End If

                    ' GENTANKA follows TankaInjiDecZero and gKetaTANKA_SYOSU_DISP with the same
                    ' three-way formatting.
                    If CDec(dr("GENTANKA")) <> 0 Then
                        Select Case m_Joken.TankaInjiDecZero
                            Case enmInjiDecimalZero.Zero
                                .Cell("**明細_原単価", 0, lineCnt).Value = ToCurrency(ToEffectiveDigit_Zero(dr("GENTANKA").ToString, gKetaTANKA_SYOSU_DISP))
                            Case enmInjiDecimalZero.Space
                                .Cell("**明細_原単価", 0, lineCnt).Value = ToCurrency(ToEffectiveDigit(dr("GENTANKA").ToString, gKetaTANKA_SYOSU_DISP))
                            Case Else
                                If gKetaTANKA_SYOSU_DISP = 0 Then
                                    .Cell("**明細_原単価", 0, lineCnt).Value = ToCurrency(ToEffectiveDigit_Zero(dr("GENTANKA").ToString, gKetaTANKA_SYOSU_DISP))
                                Else
                                    .Cell("**明細_原単価", 0, lineCnt).Value = ToCurrency(ToEffectiveDigit_Zero(dr("GENTANKA").ToString, gKetaTANKA_SYOSU_DISP)).TrimEnd("0").TrimEnd(".")
                                End If
                        End Select
                    End If

                    ' GENKA is written as the raw value with a "#,##0" cell format, so 1234567
                    ' shows as 1,234,567 with no decimals.
                    If CDec(dr("GENKA")) <> 0 Then
                        .Cell("**明細_原価", 0, lineCnt).Attr.Format = "#,##0"
                        .Cell("**明細_原価", 0, lineCnt).Value = dr("GENKA")
                    End If

                    .Cell("**明細_備考", 0, lineCnt).Value = dr("BIKOU")

                    ' Advanced after each row so that the page-break test sees the number of the
                    ' next row.
                    totalcount += 1
                Next

                'ページ終わり
                .Page.End()

            End With

            rtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_NM_IRAI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtn

    End Function

    'ページを生成する
    Private Function MakeNewPage(ByVal PI_PageNo As Integer, ByVal PI_dr As DataRow) As Boolean

        ' Ends the previous page unless PI_PageNo is 1, then starts a page on the sheet named by
        ' C_XLS_SHEET_NM_IRAI. It writes the page number and the header fields from PI_dr, the
        ' twelve title globals and the REMARKS columns. It also writes up to five m_dtZai rows for
        ' PI_dr's DATA_NO.
        Dim rtn As Boolean = False


        ' Material row offset on this page. As an unassigned local it starts at 0 on each call.
        Dim zaiRow As Integer
        Dim pos As Integer
        With XlsxReport1
            ''ページ終わり
            If PI_PageNo <> 1 Then
                .Page.End()
            End If

            'いったんシートをコピー
            '2ページ目以降
            Dim sheetNm As String = ""
            sheetNm = C_XLS_SHEET_NM_IRAI


            'ページ名,セル範囲 ※ Startメソッドの前に設定が必要です.
            .Page.Start(sheetNm, "1")

            .Page.Repeat(1, C_DSN_PAGEROW)

            'ヘッダ
            'ページ
            .Cell("**Page", 0, 0).Value = PI_PageNo & "ﾍﾟｰｼﾞ"
            '伝票No
            .Cell("**伝票No", 0, 0).Value = CStr(PI_dr.Item("DEN_NO")).Trim
            '伝票日付
            .Cell("**伝票日付", 0, 0).Value = ToYMDFormat(CStr(PI_dr.Item("DEN_YMD")), FORMAT_DATE_TYPE.SLASH_YMD)
            '加工納期（あまり使わない項目。空の場合空白を表示する）
            If CStr(PI_dr.Item("NOUKI_YMD")).Trim <> "" Then
                ' NOUKI_YMD is written only when it is not blank; otherwise this cell is not
                ' written.
                .Cell("**加工納期", 0, 0).Value = ToYMDFormat(CStr(PI_dr.Item("NOUKI_YMD")), FORMAT_DATE_TYPE.SLASH_YMD)
            End If
            '仕入先名
            .Cell("**仕入先名", 0, 0).Value = CStr(PI_dr.Item("SIRSK_NM1")) + " " + CStr(PI_dr.Item("SIRSK_NM2")).Trim()
            '仕入先敬称
            .Cell("**仕入先敬称", 0, 0).Value = CStr(PI_dr.Item("SIRSK_KEISYO_NM"))
            'ご担当者(あまり使わない項目 空の場合空白を表示する)
            If CStr(PI_dr.Item("GOTANTOU")).Trim <> "" Then
                ' " 様" is appended to GOTANTOU, and the cell is written only when GOTANTOU is not
                ' blank.
                .Cell("**ご担当者", 0, 0).Value = CStr(PI_dr.Item("GOTANTOU")) + " 様"
            End If
            '自社
            '自社名
            .Cell("**自社名", 0, 0).Value = CStr(PI_dr.Item("JISYA_KAISYA_NM"))
            '自社郵便番号
            .Cell("**自社郵便番号", 0, 0).Value = "〒" + CStr(PI_dr.Item("JISYA_POST_NO"))
            '自社住所１
            If CStr(PI_dr.Item("JISYA_POST_NO")).Trim <> "" Then
                .Cell("**自社住所１", 0, 0).Value = "〒" + CStr(PI_dr.Item("JISYA_POST_NO")) + " " + CStr(PI_dr.Item("JISYA_ADR1"))
            Else
                .Cell("**自社住所１", 0, 0).Value = CStr(PI_dr.Item("JISYA_ADR1"))
            End If
            '自社住所２
            .Cell("**自社住所２", 0, 0).Value = CStr(PI_dr.Item("JISYA_ADR2"))
            ' The TEL and FAX labels are written only for non-blank numbers.
            If CStr(PI_dr.Item("JISYA_TELNO")).Trim <> "" Then
                .Cell("**自社TEL", 0, 0).Value = "TEL: " + CStr(PI_dr.Item("JISYA_TELNO"))
            End If
            If CStr(PI_dr.Item("JISYA_FAXNO")).Trim <> "" Then
                .Cell("**自社FAX", 0, 0).Value = "FAX: " + CStr(PI_dr.Item("JISYA_FAXNO"))
            End If
            '入力担当者
            .Cell("**入力担当者", 0, 0).Value = CStr(PI_dr.Item("INPMAN"))

            '加工仕様タイトル
            .Cell("**加工仕様タイトル１", 0, 0).Value = gstrKAKOU_REMARKS_1_TITLE
            ' Titles come from the gstrKAKOU_REMARKS_n_TITLE globals, not from the row, so every
            ' slip and page shows the same twelve titles. The REMARKS values below come from
            ' PI_dr.
            .Cell("**加工仕様タイトル２", 0, 0).Value = gstrKAKOU_REMARKS_2_TITLE
            .Cell("**加工仕様タイトル３", 0, 0).Value = gstrKAKOU_REMARKS_3_TITLE
            .Cell("**加工仕様タイトル４", 0, 0).Value = gstrKAKOU_REMARKS_4_TITLE
            .Cell("**加工仕様タイトル５", 0, 0).Value = gstrKAKOU_REMARKS_5_TITLE
            .Cell("**加工仕様タイトル６", 0, 0).Value = gstrKAKOU_REMARKS_6_TITLE
            .Cell("**加工仕様タイトル７", 0, 0).Value = gstrKAKOU_REMARKS_7_TITLE
            .Cell("**加工仕様タイトル８", 0, 0).Value = gstrKAKOU_REMARKS_8_TITLE
            .Cell("**加工仕様タイトル９", 0, 0).Value = gstrKAKOU_REMARKS_9_TITLE
            .Cell("**加工仕様タイトル１０", 0, 0).Value = gstrKAKOU_REMARKS_10_TITLE
            .Cell("**加工仕様タイトル１１", 0, 0).Value = gstrKAKOU_REMARKS_11_TITLE
            .Cell("**加工仕様タイトル１２", 0, 0).Value = gstrKAKOU_REMARKS_12_TITLE

            '加工仕様リマークス
            .Cell("**リマークス１", 0, 0).Value = CStr(PI_dr.Item("REMARKS_1"))
            .Cell("**リマークス２", 0, 0).Value = CStr(PI_dr.Item("REMARKS_2"))
            .Cell("**リマークス３", 0, 0).Value = CStr(PI_dr.Item("REMARKS_3"))
            .Cell("**リマークス４", 0, 0).Value = CStr(PI_dr.Item("REMARKS_4"))
            .Cell("**リマークス５", 0, 0).Value = CStr(PI_dr.Item("REMARKS_5"))
            .Cell("**リマークス６", 0, 0).Value = CStr(PI_dr.Item("REMARKS_6"))
            .Cell("**リマークス７", 0, 0).Value = CStr(PI_dr.Item("REMARKS_7"))
            .Cell("**リマークス８", 0, 0).Value = CStr(PI_dr.Item("REMARKS_8"))
            .Cell("**リマークス９", 0, 0).Value = CStr(PI_dr.Item("REMARKS_9"))
            .Cell("**リマークス１０", 0, 0).Value = CStr(PI_dr.Item("REMARKS_10"))
            .Cell("**リマークス１１", 0, 0).Value = CStr(PI_dr.Item("REMARKS_11"))
            .Cell("**リマークス１２", 0, 0).Value = CStr(PI_dr.Item("REMARKS_12"))


            '備考
            .Cell("**ヘッダ備考", 0, 0).Value = CStr(PI_dr("HD_BIKOU"))

            '材料データセット
            '対象の材料データを取得
            Dim drsZai As DataRow()
            ' Material rows for this DATA_NO in MEI_SEQ order. The same five slots are written
            ' again on every page of the slip.
            drsZai = m_dtZai.Select("DATA_NO =" & CInt(PI_dr.Item("DATA_NO")), "MEI_SEQ ASC")

            Dim zaiCount As Integer = 0
            ' A slot is filled only when the next unplaced material has MEI_SEQ equal to the slot
            ' number, for example MEI_SEQ 1 and 3 fill rows 0 and 2 and leave row 1 empty. When
            ' the next material's MEI_SEQ fails to match the current slot, it and every material
            ' after it are skipped. This happens for 0, above 5 or repeated values.
            For pos = 1 To 5

                ' Stops early once every material has been placed.
                If zaiCount = drsZai.Length Then
                    Exit For
                End If

                Dim dr As DataRow = drsZai(zaiCount)
                If pos = CInt(dr("MEI_SEQ")) Then

                    'DATA_NO   LINE_NO   MEI_SEQ   HIN_NM1   HIN_NM2   HIN_NM3   KIKAKU   OUTHIN_NM1   OUTHIN_NM2   OUTHIN_NM3   SUNPOU_1   SUNPOU_1_TANI    SUNPOU_2   SUNPOU_2_TANI   SUNPOU_3   SUNPOU_3_TANI   SUNPOU_4   SUNPOU_4_TANI   SUNPOU_INJI_FL   SUNPOU_KYOYO   INSU   INSU_TANI INSU_SYOSUTEN   JUR   JUR_TANI   JUR_SYOSUTEN   SIYOU_KEKA_PER   SIYOU_KEKA_JUR   SIYOU_KEKA_SURYO   SIYOU_OUTHINSURYO   DAISU   DAISU_TANI    IRISU   IRISU_TANI  TANI_JUR BIKOU   G_TANKA_KBN
                    If CInt(dr("SUNPOU_INJI_FL")) = 0 Then
                        '品名
                        If CStr(dr("OUTHIN_NM1")).Trim = "" Then
                            .Cell("**材料_品名", 0, zaiRow).Value = CStr(dr("HIN_NM1")) & CStr(dr("KIKAKU"))
                        Else
                            .Cell("**材料_品名", 0, zaiRow).Value = CStr(dr("OUTHIN_NM1")) & CStr(dr("OUTHIN_NM2"))

                        End If
                    Else
                        If CStr(dr("OUTHIN_NM1")).Trim = "" Then
                            .Cell("**材料_品名", 0, zaiRow).Value = CStr(dr("HIN_NM1"))
                        Else
                            .Cell("**材料_品名", 0, zaiRow).Value = CStr(dr("OUTHIN_NM1"))
                        End If
                    End If
                    '寸法
                    Dim outbuf As String = ""

                    ' Material names and dimension strings are built exactly like the detail rows
                    ' in PrintDenpyo, with the same SUNPOU_INJI_FL branches, separators and zero
                    ' trimming. Keep both in step when changing the format.
                    If CInt(dr("SUNPOU_INJI_FL")) = 0 Then
                        Dim sunpou(4 - 1) As Decimal
                        'sunpou変数をまず初期化
                        sunpou(0) = CDec(dr("SUNPOU_1"))
                        sunpou(1) = CDec(dr("SUNPOU_2"))
                        sunpou(2) = CDec(dr("SUNPOU_3"))
                        sunpou(3) = CDec(dr("SUNPOU_4"))
                        'タイトル1 の寸法1はnull不可
                        If sunpou(0) <> 0 Then
                            outbuf = outbuf & ToCurrency(ToEffectiveDigit_Zero(Str(sunpou(0)), 2)).TrimEnd("0").TrimEnd(".")

                            outbuf = outbuf & CStr(dr("SUNPOU_1_TANI"))
                        End If
                        'タイトル間の寸法がnullなら
                        If outbuf = "" Then
                            If sunpou(1) <> 0 Then
                                outbuf = outbuf & ToCurrency(ToEffectiveDigit_Zero(Str(sunpou(1)), 2)).TrimEnd("0").TrimEnd(".")

                                outbuf = outbuf & CStr(dr("SUNPOU_2_TANI"))
                            End If
                        Else
                            If sunpou(1) <> 0 Then
                                outbuf = outbuf & " x " & ToCurrency(ToEffectiveDigit_Zero(Str(sunpou(1)), 2)).TrimEnd("0").TrimEnd(".")

                                outbuf = outbuf & CStr(dr("SUNPOU_2_TANI"))
                            End If
                        End If

                        If outbuf = "" Then
                            If sunpou(2) <> 0 Then
                                outbuf = outbuf & ToCurrency(ToEffectiveDigit_Zero(Str(sunpou(2)), 2)).TrimEnd("0").TrimEnd(".")

                                outbuf = outbuf & CStr(dr("SUNPOU_3_TANI"))
                            End If
                        Else
                            If sunpou(2) <> 0 Then
                                outbuf = outbuf & " x " & ToCurrency(ToEffectiveDigit_Zero(Str(sunpou(2)), 2)).TrimEnd("0").TrimEnd(".")

                                outbuf = outbuf & CStr(dr("SUNPOU_3_TANI"))
                            End If
                        End If

                        If outbuf = "" Then
                            If sunpou(3) <> 0 Then
                                outbuf = outbuf & ToCurrency(ToEffectiveDigit_Zero(Str(sunpou(3)), 2)).TrimEnd("0").TrimEnd(".")

                                outbuf = outbuf & CStr(dr("SUNPOU_4_TANI"))
                            End If
                        Else
                            If sunpou(3) <> 0 Then
                                outbuf = outbuf & " x " & ToCurrency(ToEffectiveDigit_Zero(Str(sunpou(3)), 2)).TrimEnd("0").TrimEnd(".")

                                outbuf = outbuf & CStr(dr("SUNPOU_4_TANI"))
                            End If
                        End If

                        .Cell("**材料_寸法", 0, zaiRow).Value = outbuf
                    Else
                        'タイトル1 の寸法1はnull不可
                        '規格も追加

                        If CStr(dr("KIKAKU")).Trim <> "" Then
                            outbuf = outbuf & CStr(dr("KIKAKU")).Trim
                        End If

                        If CDec(dr("SUNPOU_4")) <> 0 Then
                            If outbuf <> "" Then
                                outbuf = outbuf & " x "
                            End If
                            outbuf = outbuf & ToCurrency(ToEffectiveDigit_Zero(Str(CStr(dr("SUNPOU_4"))), 2)).TrimEnd("0").TrimEnd(".")

                            outbuf = outbuf & CStr(dr("SUNPOU_4_TANI"))

                        End If


                        .Cell("**材料_寸法", 0, zaiRow).Value = outbuf

                    End If

                    '単位重量(加工入力)(追加) 20190328
                    If CDec(dr("TANI_JUR")) <> 0 Then
                        Select Case m_Joken.JurInjiDecZero
                            Case enmInjiDecimalZero.Zero
                                .Cell("**材料_単位重量", 0, zaiRow).Value = ToCurrency(ToEffectiveDigit_Zero(dr("TANI_JUR").ToString, gKetaJUR_SYOSU_DISP))
                            Case enmInjiDecimalZero.Space
                                .Cell("**材料_単位重量", 0, zaiRow).Value = ToCurrency(ToEffectiveDigit(dr("TANI_JUR").ToString, gKetaJUR_SYOSU_DISP))
                            Case Else
                                If gKetaJUR_SYOSU_DISP = 0 Then
                                    .Cell("**材料_単位重量", 0, zaiRow).Value = ToCurrency(ToEffectiveDigit_Zero(dr("TANI_JUR").ToString, gKetaJUR_SYOSU_DISP))
                                Else
                                    .Cell("**材料_単位重量", 0, zaiRow).Value = ToCurrency(ToEffectiveDigit_Zero(dr("TANI_JUR").ToString, gKetaJUR_SYOSU_DISP)).TrimEnd("0").TrimEnd(".")
                                End If
                        End Select
                    End If

                    '員数
                    If CDec(dr("INSU")) <> 0 Then
                        Select Case m_Joken.SurInjiDecZero
                            Case enmInjiDecimalZero.Zero
                                .Cell("**材料_員数", 0, zaiRow).Value = ToCurrency(ToEffectiveDigit_Zero(dr("INSU").ToString, gKetaSUR_SYOSU_DISP))
                            Case enmInjiDecimalZero.Space
                                .Cell("**材料_員数", 0, zaiRow).Value = ToCurrency(ToEffectiveDigit(dr("INSU").ToString, gKetaSUR_SYOSU_DISP))
                            Case Else
                                If gKetaSUR_SYOSU_DISP = 0 Then
                                    .Cell("**材料_員数", 0, zaiRow).Value = ToCurrency(ToEffectiveDigit_Zero(dr("INSU").ToString, gKetaSUR_SYOSU_DISP))
                                Else
                                    .Cell("**材料_員数", 0, zaiRow).Value = ToCurrency(ToEffectiveDigit_Zero(dr("INSU").ToString, gKetaSUR_SYOSU_DISP)).TrimEnd("0").TrimEnd(".")
                                End If
                        End Select
                    End If

                    '重量
                    If CDec(dr("JUR")) <> 0 Then
                        Select Case m_Joken.JurInjiDecZero
                            Case enmInjiDecimalZero.Zero
                                .Cell("**材料_重量", 0, zaiRow).Value = ToCurrency(ToEffectiveDigit_Zero(dr("JUR").ToString, gKetaJUR_SYOSU_DISP))
                            Case enmInjiDecimalZero.Space
                                .Cell("**材料_重量", 0, zaiRow).Value = ToCurrency(ToEffectiveDigit(dr("JUR").ToString, gKetaJUR_SYOSU_DISP))
                            Case Else
                                If gKetaJUR_SYOSU_DISP = 0 Then
                                    .Cell("**材料_重量", 0, zaiRow).Value = ToCurrency(ToEffectiveDigit_Zero(dr("JUR").ToString, gKetaJUR_SYOSU_DISP))
                                Else
                                    .Cell("**材料_重量", 0, zaiRow).Value = ToCurrency(ToEffectiveDigit_Zero(dr("JUR").ToString, gKetaJUR_SYOSU_DISP)).TrimEnd("0").TrimEnd(".")
                                End If
                        End Select
                    End If


                    '備考
                    .Cell("**材料_備考", 0, zaiRow).Value = CStr(dr("BIKOU"))


                    ' Only a filled slot consumes a material.
                    zaiCount += 1
                End If
                ' Advances for every slot, so each material lands on row MEI_SEQ - 1 of the block.
                zaiRow += 1
            Next

        End With

        Return rtn

    End Function


#End Region

#Region "エラーチェック"
    '帳票エラー
    Private Sub XlsxReport1_Error(sender As Object, e As ReportErrorEventArgs) Handles XlsxReport1.Error
        ' Hands errors raised by XlsxReport1 to Com02_JudgeVBReportError together with the report
        ' object.
        Call Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub
#End Region

#End Region

#Region "ユーザー情報"

    ''' <summary>
    ''' Loads two flags from this form's INI section. m_Joken.SortSirskCd is on only for "1", so it
    ''' is off by default. m_Joken.SokudenPreviewOn is off only for "0", so it is on by default.
    ''' Returns 0, or -255 after showing an exception.
    ''' </summary>
    Private Function ReadIni() As Integer

        Dim strKey As String = ""

        Dim iniVal As String = ""
        Dim rtn As Integer = -255 '戻り値

        Try
            '仕入先コード順に出力するかどうか
            iniVal = ""
            ' iniVal is reset before each read, so a failed read falls to the default branch
            ' instead of reusing an earlier value.
            Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "SortSirskCd", iniVal)
            If iniVal = "1" Then
                m_Joken.SortSirskCd = True
            Else
                m_Joken.SortSirskCd = False
            End If

            '即伝中の印刷確認
            iniVal = ""
            Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "SokudenPreviewOn", iniVal)
            If iniVal = "0" Then
                m_Joken.SokudenPreviewOn = False
            Else
                m_Joken.SokudenPreviewOn = True
            End If
            rtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strKey = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If strKey <> "" Then
                MessageBox.Show(strKey, C_XLS_SHEET_NM_IRAI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtn

    End Function

    '　終了時　保存
    Private Function WriteIni() As Integer

        ' Saves both flags back as "1" or "0" in the form ReadIni expects. FormClosing calls this
        ' last.
        Dim strKey As String = ""

        Dim rtn As Integer = -255 '戻り値

        Try
            '仕入先コード順に出力するかどうか
            If m_Joken.SortSirskCd Then
                Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SortSirskCd", "1")
            Else
                Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SortSirskCd", "0")
            End If
            '即伝中の印刷確認
            If m_Joken.SokudenPreviewOn Then
                Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SokudenPreviewOn", "1")
            Else
                Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SokudenPreviewOn", "0")
            End If


            rtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strKey = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If strKey <> "" Then
                MessageBox.Show(strKey, C_XLS_SHEET_NM_IRAI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtn

    End Function

#End Region

#Region "ボタンイベント"

    '全て選択
    Private Sub btnAllChoose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllChoose.Click
        ' Selects row 0 through the last row, 8 columns wide (DenYmd to TanNm); SubF10Syori takes
        ' its print rows from this selection.
        spdBody.ActiveSheet.AddSelection(0, 0, spdBody_Sheet1.Rows.Count, 8)
    End Sub

    '全て解除
    Private Sub btnAllCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllCancel.Click
        ' After clearing, F10 stops with its no-selection message until rows are selected again.
        spdBody.ActiveSheet.Models.Selection.ClearSelection()
    End Sub

    '発行済みチェック
    Private Sub rdoHakkoAlready_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoHakkoAlready.CheckedChanged
        ' When rdoHakkoAlready is checked and the start date is blank, the start date is filled
        ' with the date one month back. It is written as yyyyMMdd with invariant culture, keeping
        ' the fixed-width text the range checks compare.
        If Me.rdoHakkoAlready.Checked AndAlso Me.txtChgYmdFr.Text.Trim = "" Then
            Me.txtChgYmdFr.Text = Now.AddMonths(-1).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        End If
    End Sub

    Private Sub txtChgYmdFr_Validated(sender As Object, e As EventArgs) Handles txtChgYmdFr.Validated

        With txtChgYmdFr
            With txtChgYmdTo
                ' If the end date is set and sorts before the start date as text, it is raised to
                ' the start date so FncErrCheck's check passes. An empty end date is left empty.
                If .Text.Trim <> "" AndAlso .Text < Trim(txtChgYmdFr.Text) Then
                    .Text = txtChgYmdFr.Text
                End If
            End With
        End With

    End Sub

    Private Sub txtDenNoFr_Validated(sender As Object, e As EventArgs) Handles txtDenNoFr.Validated

        ' Right-aligns the value in 9 characters; "123" becomes six spaces followed by "123", so
        ' text comparison matches numeric order. Longer values are left as they are. An empty box
        ' becomes nine spaces, which the Trim-based checks in FncErrCheck and ReadData still treat
        ' as empty.
        txtDenNoFr.Text = Trim(txtDenNoFr.Text)
        txtDenNoFr.Text = String.Format("{0, " & 9 & "}", txtDenNoFr.Text)

        ' The end number is raised to the start when it sorts lower as text. An empty end box also
        ' sorts lower, so it takes the start value.
        If txtDenNoTo.Text < txtDenNoFr.Text Then
            txtDenNoTo.Text = txtDenNoFr.Text
        End If

    End Sub

    Private Sub txtDenNoTo_Validated(sender As Object, e As EventArgs) Handles txtDenNoTo.Validated

        ' The end box gets the same 9-character padding, so both sides of the range comparison
        ' have equal width.
        txtDenNoTo.Text = Trim(txtDenNoTo.Text)
        txtDenNoTo.Text = String.Format("{0, " & 9 & "}", txtDenNoTo.Text)

    End Sub

#End Region

End Class
