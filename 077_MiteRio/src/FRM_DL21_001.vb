' Lists order slips that match the search conditions in a spread grid and prints the selected ones
' as one of three Excel-template forms, either through a preview dialog or straight to a printer.
' A search runs FncErrCheck, then ReadData, which copies the screen inputs into
' MDL_DL21_Main.m_Joken and queries through OrderSlipQuery, then ShowData, which fills spdBody
' from MDL_DL21_Main.m_dtDenpyo; after that SubChangeMode enables F10. F10 (SubF10Syori) copies
' the selected grid rows into MDL_DL21_Main.m_dtPrintOn and loads the detail rows. For the chosen
' form it calls PrintData, which drives XlsxReport1 through PrintDenpyo and MakeNewPage for each
' slip, and then the slips are marked issued. When started with the sokuden parameters, Load runs
' the search and the print without showing the form and then closes it; window geometry, the
' preview choice and two options are kept in the program's ini file between runs.
Option Explicit On

Public Class FRM_DL21_001

#Region "メンバー定数宣言"
    ''' <summary>
    ''' Named cell styles that SetSpdDefine registers on spdBody and ShowData applies by name; the
    ''' strings only need to match between those two places.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"                    ''書式名  '
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"         ''書式名  '
    Private Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"       ''書式名  '
    Private Const C_STYLENAME_CURRENCY As String = "styCurrencyTextCnter"   ''書式名  '
    ''' <summary>
    ''' Sheet names inside the template workbook. They are passed to Report.Start and Page.Start,
    ''' and they are also the values m_Tyohyou and m_nowDocNm hold to say which form is being
    ''' produced. C_XLS_SHEET_NM_HTU is also the caption of every message box on this form.
    ''' </summary>
    Private Const C_XLS_SHEET_NM_IRAI As String = "見積依頼書"
    Private Const C_XLS_SHEET_NM_HTU As String = "注文書"
    Private Const C_XLS_SHEET_NM_KAKO As String = "加工依頼書"

    ''' <summary>
    ''' Passed to Page.Repeat in MakeNewPage as the height of one printed page, in template rows.
    ''' </summary>
    Private Const C_DSN_PAGEROW As Integer = 62         ''1ページあたりの行数   '
    ''' <summary>
    ''' Detail lines per printed page: PrintDenpyo starts a new page each time its running line
    ''' counter reaches a multiple of this value plus one.
    ''' </summary>
    Private Const C_DSN_MEISAI_CNT As Integer = 13      ''明細行数'
#End Region

#Region "メンバー列挙体"
    ''' <summary>
    ''' Column indexes of spdBody in display order. ListEnd is one past the last real column and is
    ''' used only to size row selections.
    ''' </summary>
    Private Enum enmCol
        DenYmd = 0          '' 発注日
        HtuNo               '' 発注No
        SirskNm1            '' 仕入先名１
        ChokusoNm1          '' 直送先名１
        TanNm               '' 営業担当者名
        InpmanRm            '' 入力担当者名

        ListEnd
    End Enum

    ''' <summary>モード</summary>
    Private Enum MyMode
        ''' <summary>
        ''' Screen states applied by SubChangeMode; only Hyoji enables the F10 print button.
        ''' </summary>
        InitErr = 0            '' 初期化不正
        Init                   '' 初期状態
        Hyoji                  '' データ表示
    End Enum
#End Region

#Region "メンバー変数宣言"
    ''' <summary>
    ''' Holds the last mode passed to SubChangeMode; it is stored after the controls have been
    ''' switched.
    ''' </summary>
    Private m_mode As MyMode            '' モード
    ''' <summary>
    ''' True only while Load runs the unattended sokuden path. It stops the progress-dialog handling
    ''' from calling FK01_FncToTopGamen, and it stops ReadData from overwriting the report choice
    ''' Load made from its parameters.
    ''' </summary>
    Private m_sokuden As Boolean = False     ''発注即伝の場合True
    Private m_zenkaiDir As String
    ''' <summary>
    ''' Recreated on every search by ReadData, which disposes the old set first. It is handed to
    ''' OrderSlipQuery both for the slip list and, in F10, for the detail rows.
    ''' </summary>
    Private m_ds As DataSet             '' 集計データを飲み込むデータセット      
    ''' <summary>
    ''' Set by SubF10Syori before each PrintData call. PrintData uses it as the report sheet, the
    ''' progress caption and the preview document name, and MakeNewPage picks the page sheet from
    ''' it.
    ''' </summary>
    Private m_nowDocNm As String        '' 現在出力中のシート名

#Region "帳票選択のためのメンバー変数"
    ''' <summary>
    ''' Template workbook file name, built in the constructor from the program ID and name. F10 and
    ''' PrintData look for it under FK01.gstrXlsDirNm.
    ''' </summary>
    Public m_ExcelTemplateNm As String
    ''' <summary>
    ''' Selects which of the three forms F10 prints and which layout rules PrintDenpyo applies.
    ''' ReadData sets it from the radio buttons, or Load sets it on the sokuden path. If it matches
    ''' none of the three sheet names, the F10 loop prints every slot that has a printer.
    ''' </summary>
    Public m_Tyohyou As String              '' 出力帳票名 ""以外のときシート指定
#End Region

#End Region


    ''' <summary>
    ''' Runs the designer setup, restores the saved window geometry and preview choice, reads
    ''' options with ReadIni, prepares the grid and clears the search fields. Any exception becomes
    ''' a message and sets DialogResult to Abort. A failing SetSpdDefine returns early, so the radio
    ''' buttons and text fields stay as the designer left them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        Dim strMsg As String = ""
        Dim strWK As String = ""

        Try
            ''タイトルバー
            Me.Text = lblFrmTitle.Text

            ''上枠
            Me.pnl1.Visible = False

            ''下枠
            Me.pnl1.Dock = DockStyle.Fill

            ''画面サイズと位置の復元
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strWK) = 0 And _
                strWK <> "" Then
                ' FormClosing saves WindowState with CType(..., String), so both sides of this
                ' comparison use the numeric text of the enum. A saved Maximized state is restored
                ' as it is. A saved Minimized state restores nothing, so the form opens with its
                ' designer size and position. Any other state restores width, height, top and
                ' left, each only when its key was read and is non-empty.
                If strWK = CStr(System.Windows.Forms.FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strWK <> CStr(System.Windows.Forms.FormWindowState.Minimized) Then
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strWK) = 0 And _
                        strWK <> "" Then
                        ' strWK is a string that is converted implicitly to the integer size. A
                        ' non-numeric value throws, and the Catch then skips the rest of the
                        ' constructor and sets Abort.
                        Me.Width = strWK
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strWK) = 0 And _
                        strWK <> "" Then
                        Me.Height = strWK
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strWK) = 0 And _
                        strWK <> "" Then
                        Me.Top = strWK
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strWK) = 0 And _
                        strWK <> "" Then
                        Me.Left = strWK
                    End If
                End If
            End If

            ''プレビューONOFF
            If (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", strWK) = 0 And strWK = "0") Then
                ' Preview is turned off only when the Preview key was read successfully and holds
                ' exactly "0". A missing key or any other value leaves preview on.
                Me.chkPreview.Checked = False
            Else
                Me.chkPreview.Checked = True
            End If
            ' For example, program ID X and name Y give FkHb_ListFmtX_Y.xlsx; SubF10Syori checks
            ' that this file exists before printing.
            m_ExcelTemplateNm = "FkHb_ListFmt" + FK01.gstrPgID + "_" + FK01.gstrPgNm + ".xlsx"

            ''パラメータクラスの初期化
            MDL_DL21_Main.m_Joken.Initialize()

            ''iniファイルから前回までの処理で保存しておいた内容を復元
            ReadIni()

            ''背面に隠したコントロール
            ''両方可視にしないとデザイナがエラーを出す
            Me.pnl1.SendToBack()
            Me.pnlFoot.SendToBack()
            Me.pnlTitle.SendToBack()

            '' スプレッドのフォントスタイルを設定
            Me.spdBody.Visible = False
            Me.spdBody.Dock = DockStyle.Fill
            ' SetSpdDefine must run before any ShowData, because ShowData assigns the named styles
            ' it registers. A non-zero result means a style could not be added, and the error has
            ' already been shown.
            If SetSpdDefine() <> 0 Then
                Exit Sub
            End If
            ' The default filter is unissued slips. With this filter a later search selects every
            ' result row, because btnSearch_Click then calls btnAllChoose_Click.
            Me.rdoHakkoYet.Checked = True
            ''更新日(From),更新日(To)
            Me.txtChgYmdFr.Text = ""
            Me.txtChgYmdTo.Text = ""
            ''発注No(From),発注No(To)
            Me.txtHtuNoFr.Text = ""
            Me.txtHtuNoTo.Text = ""
            ''仕入先ｺｰﾄﾞ,仕入先名
            Me.txtSirskCd.Text = ""
            ' This is the same CdCheck that FncErrCheck runs before each search, here applied to
            ' the just-cleared code.
            Me.txtSirskCd.CdCheck()


            ''事業所コンボセット
            FK04.FK04_SetCombo_Jigyou(True, strMsg, cboJigyou)
            FK04.FK04_GetComboSelectIndex(cboJigyou, MDL_DL21_Main.m_Joken.JigyouCd, True, -1, 0)

        Catch ex As Exception
            ' Error pattern used throughout this form: the exception message plus the type and
            ' method of the current stack frame go into strMsg, and the Finally shows that text in
            ' a message box.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                    + st.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                    + st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_HTU, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort lets a caller that uses ShowDialog see that construction failed.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Registers the program as active and sets up shortcuts. It then either enters Init mode for
    ''' interactive use or, when FK01.gstrAddParam carries the sokuden marker, searches and prints
    ''' one order without showing the form and closes it. Any message left in strMsg is shown and
    ''' switches the form to InitErr, which disables every function key.
    ''' </summary>
    Private Sub FRM_DL21_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strMsg As String = ""

        Try
            '作業中のプログラム一覧に登録
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strMsg) < 0 Then
                Exit Sub
            End If
            ''ショートカット
            CtlDef.SetShortcuts(Me, Me.GcShortcut1, Nothing, True)

            ''発注即伝から呼ばれたとき
            If FK01.gstrAddParam.Length > 3 Then
                If FK01.gstrAddParam(2) = "発注即伝" Then
                    If FK01.gstrAddParam(3).Trim = "" Then
                        strMsg = "即伝発行する発注データNoが指定されていません"
                        Exit Sub
                    End If
                    ' InitErr comes first so no function key is usable while the hidden form
                    ' prints. m_sokuden makes ReadData keep the report settings chosen here
                    ' instead of reading the radio buttons.
                    SubChangeMode(MyMode.InitErr)
                    m_sokuden = True
                    Me.Visible = False

                    ''データセット
                    MDL_DL21_Main.m_Joken.HDataNo = FK01.gstrAddParam(3)
                    ' All issue states are included, so the order is found whether or not it was
                    ' issued before. Because rdoHakkoYet is then unchecked, btnSearch_Click
                    ' selects only the first result row, and that row is the one F10 prints.
                    Me.rdoHakkoAll.Checked = True
                    Dim previewFlag As Boolean
                    ' Only Mit stays Mit; every other state value, including 2, is treated as Htu
                    ' below.
                    Dim ss As FKDef.genmHtuState = CInt(FK01.gstrAddParam(5))  '0=見積中,1=注文中,2=入荷済
                    If ss = FKDef.genmHtuState.Mit Then
                        MDL_DL21_Main.m_Joken.HtuState = FKDef.genmHtuState.Mit
                    Else
                        MDL_DL21_Main.m_Joken.HtuState = FKDef.genmHtuState.Htu
                    End If
                    ' Report choice: state Mit gives the KakouAll flag and C_XLS_SHEET_NM_IRAI;
                    ' otherwise parameter 4 equal to 1 gives Kako and C_XLS_SHEET_NM_KAKO;
                    ' anything else gives Sir and C_XLS_SHEET_NM_HTU. These pairs match what
                    ' ReadData sets from the radio buttons and what F10's printer-slot check
                    ' expects.
                    If MDL_DL21_Main.m_Joken.HtuState = FKDef.genmHtuState.Mit Then
                        MDL_DL21_Main.m_Joken.KakouFl = OrderSlipQuery.ProcessingFlag.KakouAll
                        Me.m_Tyohyou = C_XLS_SHEET_NM_IRAI
                    ElseIf CInt(FK01.gstrAddParam(4)) = 1 Then
                        MDL_DL21_Main.m_Joken.KakouFl = OrderSlipQuery.ProcessingFlag.Kako
                        Me.m_Tyohyou = C_XLS_SHEET_NM_KAKO
                    Else
                        MDL_DL21_Main.m_Joken.KakouFl = OrderSlipQuery.ProcessingFlag.Sir
                        Me.m_Tyohyou = C_XLS_SHEET_NM_HTU
                    End If
                    ' The user's preview choice is saved, and the sokuden option read by ReadIni
                    ' is applied for this run only. It is put back afterwards so that FormClosing,
                    ' triggered by Me.Close, writes the user's own setting to the ini file rather
                    ' than the sokuden one.
                    previewFlag = Me.chkPreview.Checked
                    If MDL_DL21_Main.m_Joken.SokudenPreviewOn = True Then
                        Me.chkPreview.Checked = True
                    Else
                        Me.chkPreview.Checked = False
                    End If
                    ' Search and print run in that order, each showing its own messages. The Exit
                    ' Sub after Close skips the Init switch below, because the form is already
                    ' closing.
                    btnSearch_Click(Nothing, Nothing)
                    SubF10Syori()
                    Me.chkPreview.Checked = previewFlag
                    Me.Close()
                    Exit Sub
                End If
            End If
            SubChangeMode(MyMode.Init)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                    + st.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                    + st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_HTU, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SubChangeMode(MyMode.InitErr)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Logs the end of the program, then writes window state, size, position, the preview choice
    ''' and, through WriteIni, the two options to this form's ini section. Size and position are
    ''' saved even when the form is maximized or minimized; the constructor applies them only when
    ''' the saved state is neither of those.
    ''' </summary>
    Private Sub FRM_DL21_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        FK01.FK01_WriteOpeLog("終了", "")

        '画面サイズと位置を保存
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CType(Me.WindowState, String))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CType(Me.Width, String))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CType(Me.Height, String))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CType(Me.Top, String))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CType(Me.Left, String))

        ''プレビューONOFF
        If Me.chkPreview.Checked = False Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        End If

        WriteIni()
    End Sub

#Region "キー制御"
    ''' <summary>
    ''' F1 runs the search like the search button, but only when the form is enabled and the active
    ''' custom control is not showing a drop-down. The form is disabled during search and print, so
    ''' F1 does nothing then, and it does not fire while a list is open.
    ''' </summary>
    Private Sub FRM_DL21_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim blnDropDown As Boolean = CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl)
        If Not blnDropDown Then
            If Me.Enabled = True Then
                Select Case e.KeyCode
                    Case Keys.F1
                        e.Handled = True
                        btnSearch_Click(Nothing, Nothing)
                End Select
            End If
        End If
    End Sub

#End Region

#Region "スプレッドの定義"

    ''' <summary>
    ''' Configures spdBody's appearance and registers the four named styles. Returns 0 on success
    ''' and -255 otherwise. A failing AddNamedStyle call exits early with its message in strMsg, and
    ''' the Finally shows it.
    ''' </summary>
    Private Function SetSpdDefine() As Integer
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255
        Try
            Me.spdBody.TabStripPlacement = FarPoint.Win.Spread.TabStripPlacement.Bottom

            ''フォーカス行の色設定
            SpdComm.SetFocusIndicator(spdBody)

            ''IMEコントロールの設定
            SpdComm.ChangeInputmap(spdBody)

            ''定型設定
            ''**列の幅は可変可
            Me.spdBody_Sheet1.Columns.Default.Resizable = True

            ''**行の高さは可変不可
            Me.spdBody_Sheet1.Rows.Default.Resizable = False

            ''操作モード
            Me.spdBody_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.ExtendedSelect

            '' 列固定位置設定
            Me.spdBody_Sheet1.FrozenColumnCount = enmCol.DenYmd + 1
            Me.spdBody_Sheet1.RowHeader.Visible = False

            Dim CELL_HOR_ALIGN_LEFT As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
            Dim CELL_HOR_ALIGN_RIGHT As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
            Dim CELL_HOR_ALIGN_CENTER As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
            Dim CELL_VER_ALIGN_CENTER As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
            ''** 文字列
            If SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT, strMsg, 255, True, CELL_HOR_ALIGN_LEFT, CELL_VER_ALIGN_CENTER) <> 0 Then
                Exit Function
            End If

            ''** 文字列右詰め
            If SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT_RIGHT, strMsg, 255, True, CELL_HOR_ALIGN_RIGHT, CELL_VER_ALIGN_CENTER) <> 0 Then
                Exit Function
            End If
            ''** 文字列中央寄せ
            If SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT_CENTER, strMsg, 255, True, CELL_HOR_ALIGN_CENTER, CELL_VER_ALIGN_CENTER) <> 0 Then
                Exit Function
            End If

            ''**通貨フォーマット
            If SpdComm.AddNamedStyle_Currency(spdBody, C_STYLENAME_CURRENCY, 0, -99999999999999, 99999999999999, True, strMsg, _
                    True, True, True, CELL_HOR_ALIGN_RIGHT, CELL_VER_ALIGN_CENTER, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                Exit Function
            End If
            ' Reached only when all four styles were added; any earlier Exit Function leaves the
            ' result at -255.
            intRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                    + st.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                    + st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_HTU, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn
    End Function

#End Region


#Region "詳細設定ボタン押下処理"
    ''' <summary>
    ''' Opens the detail-settings dialog modally. Only an OK result triggers a new search through
    ''' btnSearch_Click, so the list is refreshed right away. The dialog is disposed in the Finally
    ''' whether or not it returned OK.
    ''' </summary>
    Private Sub btnSyosai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSyosai.Click
        Dim strMsg As String = ""
        Dim frmSyosai As FRM_DL21_002 = Nothing
        Try
            frmSyosai = New FRM_DL21_002
            If frmSyosai.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If

            '再検索
            btnSearch_Click(Nothing, Nothing)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                    + st.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                    + st.GetMethod().Name
            Me.Enabled = True
            Me.Cursor = Cursors.Default

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_HTU, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If Not frmSyosai Is Nothing Then
                frmSyosai.Dispose()
                frmSyosai = Nothing
            End If
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Validates the input, logs the conditions, shows the progress dialog, runs ReadData and
    ''' ShowData, then sets the row selection and switches to Hyoji. The form is disabled with a
    ''' wait cursor throughout. The Finally always re-enables it, closes any progress dialog still
    ''' open and shows strMsg if it is set. Load and btnSyosai_Click call this directly with Nothing
    ''' arguments.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim strMsg As String = ""

        Try
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ''エラーチェック
            Me.Panel2.Visible = False
            ' For range errors FncErrCheck shows its own message and leaves strMsg empty, so the
            ' Finally here only restores the form.
            If FncErrCheck() < 0 Then
                Exit Sub
            End If

            ''検索条件書込み
            Dim youshiStr As String
            youshiStr = ""
            ' These strings are used only for the operation log; ReadData maps the same radio
            ' buttons onto the query conditions.
            Select Case True
                Case Me.radTyohyo_Mit.Checked
                    youshiStr = C_XLS_SHEET_NM_IRAI
                Case Me.radTyohyo_Chu.Checked
                    youshiStr = C_XLS_SHEET_NM_HTU
                Case Me.radTyohyo_Kakou.Checked
                    youshiStr = C_XLS_SHEET_NM_KAKO
            End Select
            Dim strKbn As String
            strKbn = ""
            Select Case True
                Case Me.rdoHakkoAlready.Checked
                    strKbn = "発行済"
                Case Me.rdoHakkoAll.Checked
                    strKbn = "全て"
                Case Else
                    strKbn = "未発行"
            End Select
            FK01.FK01_WriteOpeLog("検索", youshiStr + ", 発行区分: " + strKbn + ", 更新日: " + Me.txtChgYmdFr.Text + " ～ " + Me.txtChgYmdTo.Text)

            ''読込中は一覧を不可視にする
            Me.spdBody.Visible = False

            ''処理中ダイアログの可視化
            If MDL_DL21_Main.m_frmSyori Is Nothing Then
                ' The dialog is created only if none is open. It has two steps, matching
                ' ReadData's count-up on step 0 and ShowData's per-row count-up on step 1.
                MDL_DL21_Main.m_frmSyori = New FRM_COM09_001(Me, True, _
                    New String() {"データ取得中", "データ表示中"})
                MDL_DL21_Main.m_frmSyori.SetBarValue(1, 0, 0)
            End If

            ''DB検索
            If ReadData() < 0 Then
                Exit Sub
            End If

            ''データなし
            If MDL_DL21_Main.m_dtDenpyo.Rows.Count < 1 Then
                ' With no rows, the Finally shows this message and focus moves to the checked
                ' issue-status radio button. The grid stays hidden and SubChangeMode is not
                ' called.
                strMsg = "集計結果は０件でした。"
                Select Case True
                    Case Me.rdoHakkoAlready.Checked
                        Me.ActiveControl = Me.rdoHakkoAlready
                    Case Me.rdoHakkoAll.Checked
                        Me.ActiveControl = Me.rdoHakkoAll
                    Case Else
                        Me.ActiveControl = Me.rdoHakkoYet
                End Select
                Exit Sub
            End If

            ' Always true here, because the zero-row case has already exited above.
            If MDL_DL21_Main.m_dtDenpyo.Rows.Count <> 0 Then
                ''データ件数の設定
                Me.lblDataCnt.Text = MDL_DL21_Main.m_dtDenpyo.Rows.Count.ToString("#,##0 件")

                ''処理中ダイアログのバーアップ
                If MDL_DL21_Main.m_frmSyori Is Nothing = False Then
                    ' Step 1's total is set to the row count, so ShowData's CountUp(1) for each
                    ' row fills it.
                    MDL_DL21_Main.m_frmSyori.SetBarValue(MDL_DL21_Main.m_dtDenpyo.Rows.Count, 0, 0)
                End If

                ''一覧を可視にする
                If ShowData() < 0 Then
                    Exit Sub
                End If
                Me.spdBody.Visible = True
                Me.spdBody.ActiveSheet.SetActiveCell(0, enmCol.HtuNo) ''発注No列　フィルタバーで選択中のセルを移動させないよう
                Me.spdBody.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
                ' After the HtuNo step, the active cell is moved back to row 0, column DenYmd.
                Me.spdBody.ActiveSheet.SetActiveCell(0, enmCol.DenYmd)
                Me.spdBody.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Bottom, FarPoint.Win.Spread.HorizontalPosition.Right)
            End If

            ''処理中ダイアログを不可視にする
            If Not MDL_DL21_Main.m_frmSyori Is Nothing Then
                ' FK01_FncToTopGamen is skipped on the sokuden path, where the form is hidden.
                If m_sokuden = False Then
                    FK01.FK01_FncToTopGamen(Me.Handle, strMsg)
                End If
                MDL_DL21_Main.m_frmSyori.Close()
                MDL_DL21_Main.m_frmSyori = Nothing
            End If

            ' With the unissued filter every row is selected, so F10 prints all unissued slips at
            ' once; otherwise only row 0 is selected. SubF10Syori reads only the row span of each
            ' selection, so the column extent here does not affect what is printed.
            If Me.rdoHakkoYet.Checked Then
                btnAllChoose_Click(Nothing, Nothing)
            Else
                ''行の選択
                ''一行目行全体をアクティブに
                Me.spdBody.ActiveSheet.AddSelection(0, _
                                             enmCol.DenYmd, _
                                             1, _
                                             enmCol.ListEnd - 1)
            End If
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            '画面モード設定
            SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                    + st.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                    + st.GetMethod().Name
        Finally
            ' Closing the dialog here covers the early exits above. Errors while closing are
            ' ignored, so the form is still re-enabled and the message still shown.
            Try
                If Not MDL_DL21_Main.m_frmSyori Is Nothing Then
                    If m_sokuden = False Then
                        FK01.FK01_FncToTopGamen(Me.Handle, "")
                    End If
                    MDL_DL21_Main.m_frmSyori.Close()
                    MDL_DL21_Main.m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_HTU, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#Region "エラーチェック"
    ''' <summary>
    ''' エラーチェック処理
    ''' </summary>
    '''
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncErrCheck() As Integer

        ' Returns 0 when both ranges are valid and -255 otherwise. Range errors are reported here
        ' directly, and only exceptions go through strMsg.
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255

        Try
            ' 仕入先コードの有効チェック
            Me.txtSirskCd.CdCheck()
            ''更新日
            If Trim(Me.txtChgYmdFr.Text) <> "" And Trim(Me.txtChgYmdTo.Text) <> "" Then
                ' Both dates are compared as text, and only when both are filled; a single bound
                ' is accepted as it is. On error, focus moves to the To field and the function
                ' returns -255 with strMsg empty, so the message is not shown twice.
                If Me.txtChgYmdFr.Text > Me.txtChgYmdTo.Text Then
                    Me.ActiveControl = Me.txtChgYmdTo
                    MessageBox.Show("更新日の範囲指定が不正です", C_XLS_SHEET_NM_HTU, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            End If

            ''発注No
            If Trim(Me.txtHtuNoFr.Text) <> "" And Trim(Me.txtHtuNoTo.Text) <> "" Then
                ' Numbers are right-aligned to nine characters before the text comparison so that
                ' shorter numbers sort first. For example, From "9" and To "12" compare "
                ' 9" with "       12" and are accepted, whereas a raw text comparison would put
                ' "12" before "9".
                If Me.txtHtuNoFr.Text.Trim.PadLeft(9) > Me.txtHtuNoTo.Text.Trim.PadLeft(9) Then
                    Me.ActiveControl = Me.txtHtuNoTo
                    MessageBox.Show("発注Noの範囲指定が不正です", C_XLS_SHEET_NM_HTU, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            End If

            intRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                    + st.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                    + st.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_HTU, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        FncErrCheck = intRtn
    End Function
#End Region

#Region "読込データを抽出"
    ''' <summary>
    ''' Copies the search inputs into MDL_DL21_Main.m_Joken, rebuilds m_ds and calls
    ''' OrderSlipQuery.GetData_Denpyo. btnSearch_Click then takes the results from
    ''' MDL_DL21_Main.m_dtDenpyo. Returns 0 on success and -255 on failure or cancel, after showing
    ''' any message itself.
    ''' </summary>
    Private Function ReadData() As Integer
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255

        Try
            ' If no issue radio button is checked, HakkoKbn keeps its previous value.
            Select Case True
                Case Me.rdoHakkoAll.Checked
                    MDL_DL21_Main.m_Joken.HakkoKbn = OrderSlipQuery.IssueStatus.All
                Case Me.rdoHakkoYet.Checked
                    MDL_DL21_Main.m_Joken.HakkoKbn = OrderSlipQuery.IssueStatus.Yet
                Case Me.rdoHakkoAlready.Checked
                    MDL_DL21_Main.m_Joken.HakkoKbn = OrderSlipQuery.IssueStatus.Already
            End Select
            ' On the sokuden path, Load has already chosen KakouFl, HtuState and m_Tyohyou from
            ' its parameters, so the radio buttons are ignored. Each choice sets all three
            ' together, and F10 relies on KakouFl matching m_Tyohyou when it checks the printer
            ' slot.
            If m_sokuden = False Then
                Select Case True
                    Case Me.radTyohyo_Mit.Checked
                        MDL_DL21_Main.m_Joken.KakouFl = OrderSlipQuery.ProcessingFlag.KakouAll
                        MDL_DL21_Main.m_Joken.HtuState = FKDef.genmHtuState.Mit
                        m_Tyohyou = C_XLS_SHEET_NM_IRAI
                    Case Me.radTyohyo_Chu.Checked
                        MDL_DL21_Main.m_Joken.KakouFl = OrderSlipQuery.ProcessingFlag.Sir
                        MDL_DL21_Main.m_Joken.HtuState = FKDef.genmHtuState.Htu
                        m_Tyohyou = C_XLS_SHEET_NM_HTU
                    Case Me.radTyohyo_Kakou.Checked
                        MDL_DL21_Main.m_Joken.KakouFl = OrderSlipQuery.ProcessingFlag.Kako
                        MDL_DL21_Main.m_Joken.HtuState = FKDef.genmHtuState.Htu
                        m_Tyohyou = C_XLS_SHEET_NM_KAKO
                End Select
            End If
            ''検索条件
            ''更新日
            MDL_DL21_Main.m_Joken.ChgYmdFr = Me.txtChgYmdFr.Text.Trim
            MDL_DL21_Main.m_Joken.ChgYmdTo = Me.txtChgYmdTo.Text.Trim
            ''発注No
            MDL_DL21_Main.m_Joken.HtuNoFr = Me.txtHtuNoFr.Text.Trim.PadLeft(9)
            ' Both bounds are padded to nine characters, as in FncErrCheck, so an empty bound
            ' becomes nine spaces rather than an empty string.
            MDL_DL21_Main.m_Joken.HtuNoTo = Me.txtHtuNoTo.Text.Trim.PadLeft(9)
            ''仕入先
            MDL_DL21_Main.m_Joken.SirskCd = Me.txtSirskCd.Text.Trim
            ''事業所
            MDL_DL21_Main.m_Joken.JigyouCd = CType(Me.cboJigyou.SelectedItem.Tag, String).Trim()

            ''プログレスバーのカウントアップ
            If MDL_DL21_Main.m_frmSyori Is Nothing = False Then
                MDL_DL21_Main.m_frmSyori.SetBarValue(1, 0, 0)
            End If

            ''ＤＢ読込
            If Not m_ds Is Nothing Then
                ' The previous search's set is disposed so that each search starts from an empty
                ' DataSet; F10 later reuses this same set for the detail query.
                m_ds.Dispose()
                m_ds = Nothing
            End If
            m_ds = New DataSet

            ' Exit Try leaves the result at -255 and falls through to the Finally, which shows the
            ' message GetData_Denpyo put in strMsg.
            If OrderSlipQuery.GetData_Denpyo(m_ds, strMsg) < 0 Then
                Exit Try
            End If

            ''プログレスバーのカウントアップ
            If MDL_DL21_Main.m_frmSyori Is Nothing = False Then
                MDL_DL21_Main.m_frmSyori.CountUp(0)
                ' DoEvents lets the progress dialog repaint and register a cancel click before
                ' CancelClicked is checked.
                Application.DoEvents()
                If MDL_DL21_Main.m_frmSyori.CancelClicked = True Then
                    strMsg = "処理を中止しました。"
                    Exit Try
                End If
            End If

            intRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                    + st.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                    + st.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_HTU, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn
    End Function

#End Region

#Region "読込んだデータを一覧に表示"

    ''' <summary>
    ''' Sizes spdBody_Sheet1 to the row count of MDL_DL21_Main.m_dtDenpyo and writes six columns for
    ''' each row, applying the text styles first. Each row counts up progress step 1. If the user
    ''' cancels, it stops with a message and returns -255; on success it also switches to Hyoji
    ''' mode.
    ''' </summary>
    Private Function ShowData() As Integer
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255

        Try

            ''検索結果一覧表示
            With spdBody_Sheet1
                .RowCount = MDL_DL21_Main.m_dtDenpyo.Rows.Count
                ' Every cell gets the left-aligned text style, and then the HtuNo column is
                ' overridden with the right-aligned style. btnSearch_Click calls this only with a
                ' non-empty table, so the range always ends at a real row.
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                .Cells(0, enmCol.HtuNo, .RowCount - 1, enmCol.HtuNo).StyleName = C_STYLENAME_TEXT_RIGHT

                For ii As Integer = 0 To MDL_DL21_Main.m_dtDenpyo.Rows.Count - 1
                    Dim dr As DataRow = MDL_DL21_Main.m_dtDenpyo.Rows(ii)
                    ''発注日
                    .Cells(ii, enmCol.DenYmd).Text = Com06.Com06_DayFmt(dr("DEN_YMD").ToString)
                    ''発注No
                    .Cells(ii, enmCol.HtuNo).Text = dr("HTU_NO").ToString
                    ''仕入先名１
                    .Cells(ii, enmCol.SirskNm1).Text = dr("SIRSK_NM1").ToString
                    ''直送先名１
                    .Cells(ii, enmCol.ChokusoNm1).Text = dr("CHOKUSO_NM1").ToString
                    ''営業担当者名
                    .Cells(ii, enmCol.TanNm).Text = dr("TAN_RM").ToString
                    ''入力担当者名
                    .Cells(ii, enmCol.InpmanRm).Text = dr("INPMAN_RM").ToString

                    ''プログレスバーのカウントアップ
                    If MDL_DL21_Main.m_frmSyori Is Nothing = False Then
                        MDL_DL21_Main.m_frmSyori.CountUp(1)
                        Application.DoEvents()
                        ' A cancel leaves the rows filled so far and the rest blank, because
                        ' RowCount was already set.
                        If MDL_DL21_Main.m_frmSyori.CancelClicked = True Then
                            strMsg = "処理を中止しました。"
                            Exit Try
                        End If
                    End If
                Next
            End With

            SubChangeMode(MyMode.Hyoji)
            intRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                    + st.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                    + st.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_HTU, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn
    End Function
#End Region

#Region "モードごとのコントロール制御"
    ''' <summary>
    ''' Applies one of the three screen states. InitErr hides pnl1; Init shows pnl1, hides Panel2
    ''' and focuses rdoHakkoYet; Hyoji shows Panel2 and the grid and focuses spdBody. In every state
    ''' F5 to F9 and F11 are disabled, and only Hyoji enables F10. An unknown value produces a
    ''' message but is still stored in m_mode.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim strMsg As String = ""

        Try
            Select Case PI_Mode
                Case MyMode.InitErr
                    Me.pnl1.Visible = False
                    ''ファンクションボタン
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                Case MyMode.Init
                    Me.pnl1.Visible = True
                    ''ファンクションボタン
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    Me.Panel2.Visible = False
                    Me.ActiveControl = Me.rdoHakkoYet
                Case MyMode.Hyoji
                    ''ファンクションボタン
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)

                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    Me.Panel2.Visible = True
                    Me.spdBody.Visible = True
                    Me.ActiveControl = Me.spdBody
                Case Else
                    strMsg = "入力パラメータが不正です。" + vbCrLf _
                            + "PI_Mode = " + CStr(PI_Mode) _
                            + "  SubChangeModeプロシージャ"
            End Select
            m_mode = PI_Mode

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                    + st.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                    + st.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_HTU, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' F5, F6, F8, F9 and F11 are overridden with empty bodies, and SubChangeMode keeps their
    ''' buttons disabled in every mode.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
    End Sub

    Protected Overrides Sub SubF6Syori()
    End Sub

    Protected Overrides Sub SubF8Syori()
    End Sub

    Protected Overrides Sub SubF9Syori()
    End Sub

    ''' <summary>
    ''' Prints the rows selected in spdBody. It checks the selection, the template file and the
    ''' printer settings, copies the selected rows into MDL_DL21_Main.m_dtPrintOn and loads the
    ''' detail rows. Then, for the form named by m_Tyohyou, it makes that form's printer the
    ''' default, renders it with PrintData, previews or prints it, and marks the slips issued. The
    ''' Finally restores FK01.gstrDefaultPrinterNm as the default printer in every case.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()
        Dim strMsg As String = ""
        Dim strPrinterNm() As String = {"", "", ""} '' 印刷先プリンタ 0:見積依頼書 1:注文書 2:加工依頼書
        Dim strXlsName() As String = {C_XLS_SHEET_NM_IRAI, C_XLS_SHEET_NM_HTU, C_XLS_SHEET_NM_KAKO} ''見出し用

        Try

            ''選択範囲取得 ''
            ''範囲が複数の場合列選択はすべて対称
            Dim rngClm() As FarPoint.Win.Spread.Model.CellRange = Me.spdBody_Sheet1.GetSelections()
            ' GetSelections returns one range for each selected block, so an empty array means
            ' nothing is selected.
            If rngClm.Length = 0 Then
                strMsg = "出力対象データが選択されていません　一覧から出力したいデータを選択してください"
                Exit Sub
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' The template must exist under FK01.gstrXlsDirNm before anything is built, because
            ' PrintData opens the same path.
            If Com05.Com05_CheckFileExist(FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                strMsg = "デザインファイルがありません" + ControlChars.CrLf + "(" _
                        + FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm + ")"
                Exit Sub
            End If

            ''プレビュー時の印刷先プリンタ
            If CheckZenkaiPrinter(strPrinterNm, strMsg) < 0 Then
                ' CheckZenkaiPrinter has filled all three slots by now. A negative result either
                ' has already shown its message or put it in strMsg.
                Exit Sub
            End If

            ' For the KakouAll flag, slot 0 needs a printer. For the Sir flag, slot 1 does. For
            ' any other flag, slot 2 does.
            If MDL_DL21_Main.m_Joken.KakouFl = OrderSlipQuery.ProcessingFlag.KakouAll Then
                If strPrinterNm(0) = "" Then
                    strMsg = "見積依頼書の印刷設定が指定されていません。詳細設定画面で見積依頼書の印刷設定をチェックONにしてください"
                    Exit Sub
                End If
            ElseIf MDL_DL21_Main.m_Joken.KakouFl = OrderSlipQuery.ProcessingFlag.Sir Then
                If strPrinterNm(1) = "" Then
                    strMsg = "注文書の印刷設定が指定されていません。詳細設定画面で注文書の印刷設定をチェックONにしてください"
                    Exit Sub
                End If
            Else
                If strPrinterNm(2) = "" Then
                    strMsg = "加工依頼書の印刷設定が指定されていません。詳細設定画面で加工依頼書の印刷設定をチェックONにしてください"
                    Exit Sub
                End If
            End If

            ''印刷用テーブル作る
            MDL_DL21_Main.m_dtPrintOn = MDL_DL21_Main.m_dtDenpyo.Clone
            ' m_dtPrintOn was created just above with Clone, which copies the schema of m_dtDenpyo
            ' without any rows, so ImportRow can add copies of the chosen rows. Grid row indexes
            ' equal table row indexes, because ShowData wrote grid row ii from table row ii.
            Dim lstImported As New List(Of Integer)
            For ii As Integer = 0 To rngClm.Length - 1
                For jj As Integer = 0 To rngClm(ii).RowCount - 1
                    ' Example: ranges covering rows 0 to 2 and rows 2 to 4 import rows 0, 1, 2, 3
                    ' and 4 once each, giving five print rows.
                    Dim hnum As Integer = rngClm(ii).Row + jj
                    ' A row covered by two ranges is imported only once.
                    If Not lstImported.Contains(hnum) Then
                        lstImported.Add(hnum)
                        MDL_DL21_Main.m_dtPrintOn.ImportRow(MDL_DL21_Main.m_dtDenpyo.Rows(hnum))
                    End If
                Next
            Next

            ''データ取得
            If OrderSlipQuery.GetData_Meisai(m_ds, strMsg) < 0 Then
                Exit Sub
            End If
            ' The log reads the first detail row, so GetData_Meisai has to leave at least one row
            ' in MDL_DL21_Main.m_dtMeisai; otherwise the index throws and the Catch reports it.
            FK01.FK01_WriteOpeLog("発行", "1行目の発注No: " + CStr(MDL_DL21_Main.m_dtMeisai.Rows(0).Item("HTU_NO")).Trim + ", 指定伝票件数: " + CStr(MDL_DL21_Main.m_dtPrintOn.Rows.Count))

            '帳票出力
            For jj As Integer = 0 To 2
                ' Only the slot matching m_Tyohyou passes: IRAI is slot 0, HTU is slot 1 and KAKO
                ' is slot 2, the same order as strPrinterNm and strXlsName. A slot with an empty
                ' printer name is also skipped.
                Select Case Me.m_Tyohyou
                    Case C_XLS_SHEET_NM_IRAI
                        If jj <> 0 Then
                            Continue For
                        End If
                    Case C_XLS_SHEET_NM_HTU
                        If jj <> 1 Then
                            Continue For
                        End If
                    Case C_XLS_SHEET_NM_KAKO
                        If jj <> 2 Then
                            Continue For
                        End If
                End Select
                If strPrinterNm(jj) = "" Then
                    Continue For
                End If

                ' m_nowDocNm must be set before PrintData, which reads it for the sheet, and
                ' before the preview form is built from it.
                Me.m_nowDocNm = strXlsName(jj)

                ''印刷対象プリンタをデフォルトプリンタに
                FK01.FK01_SetDefaultPrinter(strPrinterNm(jj))

                ''データ出力  grouping含む
                If PrintData(strMsg) < 0 Then
                    Exit Sub
                End If

                ' The preview form takes the rendered document from XlsxReport1 by sheet name.
                ' With preview off, it prints straight to strPrinterNm(jj), which was also made
                ' the default printer above.
                Dim frmPreview As New FRM_COM01_Preview(Me.m_nowDocNm, _
                    FK01.gstrMyTmpDirNm & "\" & Me.m_nowDocNm, strPrinterNm(jj))
                frmPreview.SetDocument(Me.XlsxReport1.GetDocument(Me.m_nowDocNm))
                If Me.chkPreview.Checked = True Then
                    frmPreview.ShowDialog(Me)
                Else
                    frmPreview.PrintDirect()
                End If
                ' After the preview or direct print, Update_DENHA_FL records the slips as issued.
                ' A failure there exits with its message, and the default printer is still
                ' restored in the Finally.
                frmPreview.Dispose()
                frmPreview = Nothing
                ''発行済更新
                If OrderSlipQuery.Update_DENHA_FL(strMsg) < 0 Then
                    Exit Sub
                End If
            Next

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                    + st.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                    + st.GetMethod().Name
        Finally
            ''印刷対象プリンタをデフォルトプリンタに戻す
            FK01.FK01_SetDefaultPrinter(FK01.gstrDefaultPrinterNm)

            ' Closes any progress dialog left open by PrintData's early exits. Errors here are
            ' ignored so the form is still re-enabled.
            Try
                If Not MDL_DL21_Main.m_frmSyori Is Nothing Then
                    If m_sokuden = False Then
                        FK01.FK01_FncToTopGamen(Me.Handle, "")
                    End If
                    MDL_DL21_Main.m_frmSyori.Close()
                    MDL_DL21_Main.m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_HTU, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Protected Overrides Sub SubF11Syori()
    End Sub

#Region "プレビュー用　印刷先プリンター取得"
    ''' <summary>プレビュー用　印刷先プリンター取得</summary>
    ''' <param name="PO_PrinterNm">前回印刷していたプリンタ(b0:見積依頼書 b1:注文書 b2:加工依頼書)</param>
    ''' <returns>0以上 = 成功　　0未満 = エラー</returns>
    ''' <remarks></remarks>
    Private Function CheckZenkaiPrinter(ByRef PO_PrinterNm() As String, ByRef PO_ErrMsg As String) As Integer
        ' For each of the three slots (0 IRAI, 1 HTU, 2 KAKO), it clears the entry and skips the
        ' slot when the print-on key from MDL_DL21_Main.m_iniKeyInsatuOn holds "0". Otherwise it
        ' resolves the saved printer name from MDL_DL21_Main.m_iniKeyPrinterNm through
        ' Com02_CheckWanPrinter, falling back to the name it returns in strAutoNm. Returns 0 after
        ' all slots, and -255 on an exception or when no printer is found with preview off.
        Dim intRtn As Integer = -255
        Dim strWk As String = ""

        Try
            For ii As Integer = 0 To 2
                PO_PrinterNm(ii) = ""
                Dim strAutoNm As String = ""
                Dim strPreviewNm As String = ""

                ' Replace(Me.Name, "002", "001") reads the print-on key from the 001 section even
                ' when the name contains 002, while the printer name below is read from Me.Name
                ' itself. Any value other than "0", including an empty one, counts as on.
                Com05.Com05_IniGet( _
                    FK01.gstrMyPgIniFullPath, _
                    Replace(Me.Name, "002", "001"), MDL_DL21_Main.m_iniKeyInsatuOn(ii), strWk)
                If strWk.Trim = "0" Then
                    Continue For
                End If

                Dim printerOffFlg As Boolean = False
                Com05.Com05_IniGet( _
                        FK01.gstrMyPgIniFullPath, _
                        Me.Name, MDL_DL21_Main.m_iniKeyPrinterNm(ii), strPreviewNm)

                Dim strRc As String = ""
                strRc = Com02.Com02_CheckWanPrinter( _
                            strPreviewNm, _
                            strAutoNm, _
                            printerOffFlg)
                ' An empty result falls back to strAutoNm. If that is empty too and preview is
                ' off, a message box is shown and Exit Try returns -255 with PO_ErrMsg empty, so
                ' F10 exits without a second message. With preview on, the slot is simply left
                ' empty, and F10's slot check then reports the missing print setting.
                If strRc = "" Then
                    strRc = strAutoNm
                    If Me.chkPreview.Checked = False And _
                        strRc = "" Then
                        MessageBox.Show( _
                            "使えるプリンタがありませんでした。印刷を中止します" + vbCrLf + _
                            "プリンタを設定してください", _
                            C_XLS_SHEET_NM_HTU, _
                            MessageBoxButtons.OK)
                        Exit Try
                    End If
                End If
                PO_PrinterNm(ii) = strRc
            Next
            intRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                    + st.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                    + st.GetMethod().Name
        End Try

        Return intRtn
    End Function

#End Region

#Region "データ出力"
    ''' <summary>
    ''' Renders m_dtPrintOn into the template sheet named by m_nowDocNm, one slip at a time in a
    ''' fixed order, with its own progress dialog. Returns 0 on success and -255 on an exception, a
    ''' failing slip or a cancel. PO_ErrMsg carries the message back to SubF10Syori, which shows it.
    ''' </summary>
    Protected Function PrintData(ByRef PO_ErrMsg As String) As Integer
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            ''処理中ダイアログの可視化

            MDL_DL21_Main.m_frmSyori = _
                New FRM_COM09_001(Me, True, _
                    New String() {"データ出力中　　" + m_nowDocNm})
            ' The new dialog replaces the reference in MDL_DL21_Main.m_frmSyori. Its bar total is
            ' the number of slips, and it counts up once after each PrintDenpyo call.
            MDL_DL21_Main.m_frmSyori.SetBarValue(MDL_DL21_Main.m_dtPrintOn.Rows.Count, 0, 0)

            With Me.XlsxReport1
                .FileName = FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm
                ' Print mode on the sheet m_nowDocNm. After this, pages are started and ended for
                ' each slip by MakeNewPage and PrintDenpyo.
                .Report.Start(AdvanceSoftware.VBReport.ReportMode.Print, m_nowDocNm)
                .Report.File() 'The command generates the work file.

                Dim drArr() As DataRow
                ' With SortSirskCd on, slips are sorted by supplier code, then newest date, then
                ' highest order number; otherwise by date and number only. For example, with
                ' SortSirskCd on, all slips for one supplier code come before those of a higher
                ' code, whatever their dates.
                If MDL_DL21_Main.m_Joken.SortSirskCd Then
                    drArr = MDL_DL21_Main.m_dtPrintOn.Select("", "SIRSK_CD ASC, DEN_YMD DESC, HTU_NO DESC ")
                Else
                    drArr = MDL_DL21_Main.m_dtPrintOn.Select("", "DEN_YMD DESC, HTU_NO DESC ")
                End If
                ' Each slip is passed by its HDATA_NO, and PrintDenpyo looks up its detail rows in
                ' m_dtMeisai. A failing slip stops the remaining ones, with the result still -255.
                For ii As Integer = 0 To drArr.Length - 1
                    '各伝票
                    If PrintDenpyo(drArr(ii).Item("HDATA_NO")) < 0 Then
                        Exit Try
                    End If

                    ''プログレスバーのカウントアップ
                    If MDL_DL21_Main.m_frmSyori Is Nothing = False Then
                        MDL_DL21_Main.m_frmSyori.CountUp(0)
                        Application.DoEvents()
                        If MDL_DL21_Main.m_frmSyori.CancelClicked = True Then
                            PO_ErrMsg = "処理を中止しました。"
                            Exit Try
                        End If
                    End If
                Next

                .Report.End()
            End With

            ' On success the progress dialog is closed here; after an early exit, SubF10Syori's
            ' Finally closes it.
            If Not MDL_DL21_Main.m_frmSyori Is Nothing Then
                If m_sokuden = False Then
                    FK01.FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)
                End If
                MDL_DL21_Main.m_frmSyori.Close()
                MDL_DL21_Main.m_frmSyori = Nothing
            End If

            intRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                    + st.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                    + st.GetMethod().Name
        Finally
            ' Page.End and Report.End are called again whatever happened, each with its own empty
            ' Catch, so ending a page or report that was already ended or never started raises no
            ' error past this point.
            Try
                Me.XlsxReport1.Page.End()
            Catch ex As Exception
            End Try
            Try
                Me.XlsxReport1.Report.End()
            Catch ex As Exception
            End Try

        End Try
        PrintData = intRtn
    End Function

#End Region

#Region "各伝票"
    ''' <summary>
    ''' Writes one slip. It totals amounts, tax, count and weight over all of the slip's detail
    ''' rows, starts page 1 with the header and fills the total titles. Then it writes each
    ''' printable detail line, starting a new page every C_DSN_MEISAI_CNT lines, and finally writes
    ''' the footer totals and ends the last page. drArr(0) is read for the tax mode and the header,
    ''' so the slip needs at least one detail row; with none, the exception is reported and -255
    ''' returned.
    ''' </summary>
    Private Function PrintDenpyo(ByVal PI_HtuNo As Integer) As Integer
        Dim intRow As Integer           '' 明細の出力行
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255

        Dim DecKin As Decimal = 0       '' 金額
        Dim DecZeiOff As Decimal = 0    '' 税抜金額
        Dim DecIkkatuZei As Decimal = 0      ''　一括税額の合計
        Dim intInsu As Decimal = 0      ''　員数
        Dim decJur As Decimal = 0       ''　重量
        Dim intLineCnt As Integer = 0
        Dim pageNo As Integer = 0
        ' Remains 0 throughout this method, so the cells that print DecKin + dec2819 show DecKin.
        Dim dec2819 As Decimal = 0

        Try
            With Me.XlsxReport1
                '' 対象伝票データ複数行を該当伝票用に切り出し
                Dim drArr() As DataRow _
                    = MDL_DL21_Main.m_dtMeisai.Select( _
                        "HDATA_NO =" & PI_HtuNo, _
                        "LINE_NO ASC")
                ''１ページ目作る
                intLineCnt = 1

                ' First pass over all rows, printed or not, including tax rows. The tax mode comes
                ' from the first row: with TAX_PROC_FL 2 only KIN is added, otherwise KIN plus
                ' IKKATUZEI. Example: rows with KIN 1000/IKKATUZEI 0 and KIN 0/IKKATUZEI 100 give
                ' DecKin 1000 in mode 2 and 1100 otherwise, with DecIkkatuZei 100 in both cases.
                For ii As Integer = 0 To drArr.Length - 1
                    ''金額,税額積み上げ
                    Dim dr As DataRow = drArr(ii)

                    If CInt(drArr(0).Item("TAX_PROC_FL")) = 2 Then

                        DecKin = DecKin + CDec(dr.Item("KIN"))
                    Else
                        DecKin = DecKin + (CDec(dr.Item("KIN")) + CDec(dr.Item("IKKATUZEI")))
                    End If
                    DecZeiOff = DecZeiOff + CDec(dr.Item("ZEIOFF"))
                    DecIkkatuZei = DecIkkatuZei + CDec(dr.Item("IKKATUZEI"))

                    ' Rows with DENKU_CD 012 or 022 still count toward the amounts, but not toward
                    ' the INSU and JUR totals.
                    Select Case CStr(dr.Item("DENKU_CD")).Trim
                        Case "012", "022"
                            '運賃の当日員数はカウントしない
                        Case Else
                            intInsu = intInsu + CDec(dr.Item("INSU"))
                            decJur = decJur + CDec(dr.Item("JUR"))
                    End Select
                Next

                ''改ページ
                pageNo = 1
                ' Page 1 takes its header data from the first detail row; later pages use the row
                ' that starts them.
                MakeNewPage(pageNo, drArr(0))

                ' pageNo was just set to 1, so this block runs for every slip. The heading depends
                ' on whether any one-time tax was found: a DecIkkatuZei of 0 gives the
                ' tax-excluded heading, and any other value gives the tax-included one.
                If pageNo = 1 Then
                    ''**合計金額鑑
                    .Cell("**合計金額鑑", 0, 0).Attr.Format = "#,##0"
                    .Cell("**合計金額鑑", 0, 0).Value = DecKin
                    If DecIkkatuZei = 0 Then
                        .Cell("**鑑タイトル", 0, 0).Value = "御見積合計金額　（税抜）"
                    Else
                        .Cell("**鑑タイトル", 0, 0).Value = "御見積合計金額　（税込）"
                    End If
                End If

                ' The IRAI form only sets a title here. The other two forms also fill **税抜合計金額
                ' with DecKin; for DenSoto and DenMeisaiSoto, dec2819 is added, which is 0 here.
                If m_Tyohyou = C_XLS_SHEET_NM_IRAI Then
                    Select Case CType(drArr(0).Item("TAX_PROC_FL"), FKDef.genmTaxProcFl)
                        Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                            .Cell("**合計金額タイトル", 0, 0).Value = "税込合計金額"
                        Case FKDef.genmTaxProcFl.DenUti
                            .Cell("**合計金額タイトル", 0, 0).Value = "税込合計金額"
                        Case Else
                            .Cell("**合計金額タイトル", 0, 0).Value = "税抜合計金額"
                    End Select
                Else
                    Select Case CType(drArr(0).Item("TAX_PROC_FL"), FKDef.genmTaxProcFl)
                        Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                            '外税
                            .Cell("**合計金額タイトル", 0, 0).Value = "税込合計金額"
                            .Cell("**税抜合計金額", 0, 0).Attr.Format = "\\#,##0-"
                            .Cell("**税抜合計金額", 0, 0).Value = DecKin + dec2819
                        Case FKDef.genmTaxProcFl.DenUti
                            '内税
                            .Cell("**合計金額タイトル", 0, 0).Value = "税込合計金額"
                            .Cell("**税抜合計金額", 0, 0).Attr.Format = "\\#,##0-"
                            .Cell("**税抜合計金額", 0, 0).Value = DecKin
                        Case Else
                            '非課税
                            .Cell("**合計金額タイトル", 0, 0).Value = "税抜合計金額"
                            .Cell("**税抜合計金額", 0, 0).Attr.Format = "\\#,##0-"
                            .Cell("**税抜合計金額", 0, 0).Value = DecKin
                    End Select

                End If

                '' 各明細行
                For ii As Integer = 0 To drArr.Length - 1
                    ' Second pass writes the lines. The IRAI form skips rows whose LINE_NO is at
                    ' or above FK01.gunyTAX_LAST_LINE_NO, and skipped rows advance neither intRow
                    ' nor intLineCnt.
                    Dim dr As DataRow = drArr(ii)
                    '' 注文書、加工依頼書は全明細
                    '' 見積依頼書は消費税行を除く
                    If m_Tyohyou <> C_XLS_SHEET_NM_IRAI OrElse CInt(dr.Item("LINE_NO")) < FK01.gunyTAX_LAST_LINE_NO Then

                        ' Each detail uses three template rows, so intRow steps by 3 within a
                        ' page. intLineCnt starts at 1 and counts printed lines. With 13 lines per
                        ' page, the 14th line sees intLineCnt = 14 = 13 × 1 + 1 and starts page 2
                        ' at intRow 0, and the 27th line starts page 3. The first array row always
                        ' writes at intRow 0.
                        If ii <> 0 Then
                            If intLineCnt = C_DSN_MEISAI_CNT * pageNo + 1 Then
                                pageNo = pageNo + 1
                                MakeNewPage(pageNo, dr)
                                intRow = 0
                            Else
                                intRow = intRow + 3
                            End If
                        End If


                        ' With SUNPOU_INJI_FL 0, the name is joined with KIKAKU (or the two output
                        ' names are joined), and the dimensions are written to their own cell.
                        ' With any other value only the first name is printed, and KIKAKU goes
                        ' into the dimension cell instead.
                        If CInt(dr.Item("SUNPOU_INJI_FL")) = 0 Then
                            '品名
                            If CStr(dr.Item("OUTHIN_NM1")).Trim = "" Then
                                .Cell("**品名", 0, intRow).Value = CStr(dr.Item("HIN_NM1")) & CStr(dr.Item("KIKAKU"))
                            Else
                                .Cell("**品名", 0, intRow).Value = CStr(dr.Item("OUTHIN_NM1")) & CStr(dr.Item("OUTHIN_NM2"))
                            End If
                        Else
                            If CStr(dr.Item("OUTHIN_NM1")).Trim = "" Then
                                .Cell("**品名", 0, intRow).Value = CStr(dr.Item("HIN_NM1"))
                            Else
                                .Cell("**品名", 0, intRow).Value = CStr(dr.Item("OUTHIN_NM1"))
                            End If
                        End If

                        '伝区(412,422のときだけ)
                        If CStr(dr.Item("DENKU_CD")) = "412" Or CStr(dr.Item("DENKU_CD")) = "422" Then
                            .Cell("**伝区", 0, intRow).Value = CStr(dr.Item("DENKU_RM"))
                        End If

                        ''消費税の行だったら
                        If CInt(dr.Item("LINE_NO")) >= FK01.gunyTAX_LAST_LINE_NO Then
                            '品名+課税
                            Dim strWk_TAX As String = ""
                            ' Tax rows print the name followed by a tax label. For example,
                            ' KAZEI_RM with ZEIRIT 10 gives "(" + KAZEI_RM + "10%)", and a rate of
                            ' 0 shows the label alone. The amount cell holds IKKATUZEI, not KIN.
                            If CInt(dr.Item("ZEIRIT")) <> 0 Then
                                strWk_TAX = "(" & CStr(dr.Item("KAZEI_RM")) & CStr(dr.Item("ZEIRIT")) & "%)"
                            Else
                                strWk_TAX = "(" & CStr(dr.Item("KAZEI_RM")) & ")"
                            End If
                            If CStr(dr.Item("OUTHIN_NM1")).Trim = "" Then
                                .Cell("**品名", 0, intRow).Value = CStr(dr.Item("HIN_NM1")) & strWk_TAX
                            Else
                                .Cell("**品名", 0, intRow).Value = CStr(dr.Item("OUTHIN_NM1")) & strWk_TAX
                            End If

                            ''一括税額
                            .Cell("**金額", 0, intRow).Attr.Format = "#,##0"
                            .Cell("**金額", 0, intRow).Value = CDec(dr.Item("IKKATUZEI"))
                        ElseIf CStr(dr.Item("DENKU_CD")) <> "490" Then
                            ' Rows with DENKU_CD 490 get no dimension, unit, count, weight, price,
                            ' amount or tax cells; only the name and the note are written.
                            Dim strKakou As String = ""
                            ''寸法
                            If CInt(dr.Item("SUNPOU_INJI_FL")) = 0 Then
                                ' Each non-zero dimension is formatted to two decimals, then
                                ' trailing zeros and then the point are trimmed, and its unit is
                                ' appended. " x " goes between entries only after the first
                                ' non-empty one. If the formatted text is "12.50" the trims give
                                ' "12.5", and "100.00" gives "100", because the point stops the
                                ' zero trim. Zero dimensions are left out entirely.
                                Dim counterArr(3) As Decimal
                                counterArr(0) = CDec(dr.Item("SUNPOU_1"))
                                counterArr(1) = CDec(dr.Item("SUNPOU_2"))
                                counterArr(2) = CDec(dr.Item("SUNPOU_3"))
                                counterArr(3) = CDec(dr.Item("SUNPOU_4"))

                                ''1段目
                                If counterArr(0) <> 0 Then
                                    strKakou = strKakou & Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str$(counterArr(0)), 2)).TrimEnd("0"c).TrimEnd("."c)
                                    strKakou = strKakou & CStr(dr.Item("SUNPOU_1_TANI"))
                                End If
                                ''2段目
                                If strKakou <> "" Then
                                    If counterArr(1) <> 0 Then
                                        strKakou = strKakou & " x " & Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str$(counterArr(1)), 2)).TrimEnd("0"c).TrimEnd("."c)
                                        strKakou = strKakou & CStr(dr.Item("SUNPOU_2_TANI"))
                                    End If
                                Else
                                    If counterArr(1) <> 0 Then
                                        strKakou = strKakou & Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str$(counterArr(1)), 2)).TrimEnd("0"c).TrimEnd("."c)
                                        strKakou = strKakou & CStr(dr.Item("SUNPOU_2_TANI"))
                                    End If
                                End If
                                ''３段目
                                If strKakou <> "" Then
                                    If counterArr(2) <> 0 Then
                                        strKakou = strKakou & " x " & Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str$(counterArr(2)), 2)).TrimEnd("0"c).TrimEnd("."c)
                                        strKakou = strKakou & CStr(dr.Item("SUNPOU_3_TANI"))
                                    End If
                                Else
                                    If counterArr(2) <> 0 Then
                                        strKakou = strKakou & Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str$(counterArr(2)), 2)).TrimEnd("0"c).TrimEnd("."c)
                                        strKakou = strKakou & CStr(dr.Item("SUNPOU_3_TANI"))
                                    End If
                                End If
                                ''４段目
                                If strKakou <> "" Then
                                    If counterArr(3) <> 0 Then
                                        strKakou = strKakou & " x " & Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str$(counterArr(3)), 2)).TrimEnd("0"c).TrimEnd("."c)
                                        strKakou = strKakou & CStr(dr.Item("SUNPOU_4_TANI"))
                                    End If
                                Else
                                    If counterArr(3) <> 0 Then
                                        strKakou = strKakou & Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str$(counterArr(3)), 2)).TrimEnd("0"c).TrimEnd("."c)
                                        strKakou = strKakou & CStr(dr.Item("SUNPOU_4_TANI"))
                                    End If
                                End If

                                .Cell("**寸法", 0, intRow).Value = strKakou
                            Else
                                '' 個別印刷でない場合
                                '' 規格:寸法
                                If CStr(dr.Item("KIKAKU")).Trim <> "" Then
                                    strKakou = strKakou & CStr(dr.Item("KIKAKU")).Trim
                                End If
                                If CDec(dr.Item("SUNPOU_4")) <> 0 Then
                                    If strKakou <> "" Then
                                        strKakou = strKakou & " x "
                                    End If
                                    strKakou = strKakou _
                                     & Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(CStr(dr.Item("SUNPOU_4"))), 2)).TrimEnd("0"c).TrimEnd("."c)
                                    '印字寸法4の単位
                                    strKakou = strKakou & CStr(dr.Item("SUNPOU_4_TANI"))
                                End If
                                .Cell("**寸法", 0, intRow).Value = strKakou
                            End If

                            .Cell("**原単価区分", 0, intRow).Value = CStr(dr.Item("G_TANKA_KBN"))
                            '単位
                            .Cell("**単位", 0, intRow).Value = CStr(dr.Item("SUR_TANI_NM"))
                            '員数
                            If CDec(dr.Item("INSU")) <> 0 Then
                                ' m_Joken.SurInjiDecZero selects one of three display modes. Zero
                                ' and Space pick the two Com06 formatters; any other value uses
                                ' the Zero formatter and trims trailing zeros. The trim is skipped
                                ' when FK01.gKetaSUR_SYOSU_DISP is 0, because the text then has no
                                ' decimal point and trimming "100" would leave "1". A zero INSU
                                ' leaves the cell blank.
                                Select Case MDL_DL21_Main.m_Joken.SurInjiDecZero
                                    Case OrderSlipQuery.enmInjiDecimalZero.Zero
                                        .Cell("**員数", 0, intRow).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(dr.Item("INSU").ToString, FK01.gKetaSUR_SYOSU_DISP))
                                    Case OrderSlipQuery.enmInjiDecimalZero.Space
                                        .Cell("**員数", 0, intRow).Value = Com06.ToCurrency(Com06.ToEffectiveDigit(dr.Item("INSU").ToString, FK01.gKetaSUR_SYOSU_DISP))
                                    Case Else
                                        If FK01.gKetaSUR_SYOSU_DISP = 0 Then
                                            .Cell("**員数", 0, intRow).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(dr.Item("INSU").ToString, FK01.gKetaSUR_SYOSU_DISP))
                                        Else
                                            .Cell("**員数", 0, intRow).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(dr.Item("INSU").ToString, FK01.gKetaSUR_SYOSU_DISP)).TrimEnd("0"c).TrimEnd("."c)
                                        End If
                                End Select
                            End If

                            ''重量
                            If CDec(dr.Item("JUR")) <> 0 Then
                                ' Same three-way rule as for the count, driven by JurInjiDecZero
                                ' and FK01.gKetaJUR_SYOSU_DISP; a zero weight stays blank.
                                Select Case MDL_DL21_Main.m_Joken.JurInjiDecZero
                                    Case OrderSlipQuery.enmInjiDecimalZero.Zero
                                        .Cell("**重量", 0, intRow).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(dr.Item("JUR").ToString, FK01.gKetaJUR_SYOSU_DISP))
                                    Case OrderSlipQuery.enmInjiDecimalZero.Space
                                        .Cell("**重量", 0, intRow).Value = Com06.ToCurrency(Com06.ToEffectiveDigit(dr.Item("JUR").ToString, FK01.gKetaJUR_SYOSU_DISP))
                                    Case Else
                                        If FK01.gKetaJUR_SYOSU_DISP = 0 Then
                                            .Cell("**重量", 0, intRow).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(dr.Item("JUR").ToString, FK01.gKetaJUR_SYOSU_DISP))
                                        Else
                                            .Cell("**重量", 0, intRow).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(dr.Item("JUR").ToString, FK01.gKetaJUR_SYOSU_DISP)).TrimEnd("0"c).TrimEnd("."c)
                                        End If
                                End Select
                            End If

                            ''単価
                            If CDec(dr.Item("TANKA")) <> 0 Then
                                ' Same rule again for the unit price, using TankaInjiDecZero and
                                ' FK01.gKetaTANKA_SYOSU_DISP.
                                Select Case MDL_DL21_Main.m_Joken.TankaInjiDecZero
                                    Case OrderSlipQuery.enmInjiDecimalZero.Zero
                                        .Cell("**単価", 0, intRow).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(dr.Item("TANKA").ToString, FK01.gKetaTANKA_SYOSU_DISP))
                                    Case OrderSlipQuery.enmInjiDecimalZero.Space
                                        .Cell("**単価", 0, intRow).Value = Com06.ToCurrency(Com06.ToEffectiveDigit(dr.Item("TANKA").ToString, FK01.gKetaTANKA_SYOSU_DISP))
                                    Case Else
                                        If FK01.gKetaTANKA_SYOSU_DISP = 0 Then
                                            .Cell("**単価", 0, intRow).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(dr.Item("TANKA").ToString, FK01.gKetaTANKA_SYOSU_DISP))
                                        Else
                                            .Cell("**単価", 0, intRow).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(dr.Item("TANKA").ToString, FK01.gKetaTANKA_SYOSU_DISP)).TrimEnd("0"c).TrimEnd("."c)
                                        End If
                                End Select
                            End If

                            ' Zero amounts are left blank; non-zero amounts are written as the raw
                            ' value with a thousands format.
                            If CDec(dr.Item("KIN")) <> 0 Then
                                .Cell("**金額", 0, intRow).Attr.Format = "#,##0"
                                .Cell("**金額", 0, intRow).Value = dr.Item("KIN")
                            End If

                            '' 課税+税率
                            If CInt(dr.Item("ZEIRIT")) <> 0 Then
                                .Cell("**明細_課税+税率", 0, intRow).Value = "(" & CStr(dr.Item("KAZEI_RM")) & CStr(dr.Item("ZEIRIT")) & "%)"
                            Else
                                .Cell("**明細_課税+税率", 0, intRow).Value = "(" & CStr(dr.Item("KAZEI_RM")) & ")"
                            End If

                        End If
                        ' BIKOU is written for every printed line, including tax rows and 490
                        ' rows.
                        .Cell("**備考", 0, intRow).Value = dr.Item("BIKOU")

                        intLineCnt = intLineCnt + 1
                    End If
                Next
                ' Footer cells are written after the last line, so they land on the final page of
                ' the slip.
                .Cell("**税抜金額", 0, 0).Attr.Format = "#,##0"
                .Cell("**税抜金額", 0, 0).Value = DecZeiOff
                ' Tax is printed only when it is non-zero. In mode 2 it is text in parentheses,
                ' for example 1234 becomes "(1,234)"; otherwise it is a formatted number.
                If DecIkkatuZei <> 0 Then
                    ''**消費税(一括税額の合計)
                    If CInt(drArr(0).Item("TAX_PROC_FL")) = 2 Then
                        .Cell("**消費税", 0, 0).Value = "(" & DecIkkatuZei.ToString("#,##0") & ")"
                    Else
                        .Cell("**消費税", 0, 0).Attr.Format = "#,##0"
                        .Cell("**消費税", 0, 0).Value = DecIkkatuZei
                    End If
                End If
                ' No grand total is written for the IRAI form.
                If m_Tyohyou <> C_XLS_SHEET_NM_IRAI Then
                    If CInt(drArr(0).Item("TAX_PROC_FL")) <> 2 Then
                        '**合計金額
                        .Cell("**合計金額", 0, 0).Attr.Format = "#,##0"
                        .Cell("**合計金額", 0, 0).Value = DecKin + dec2819
                    Else
                        .Cell("**合計金額", 0, 0).Attr.Format = "#,##0"
                        .Cell("**合計金額", 0, 0).Value = DecKin
                    End If
                End If

                ' The totals use the same formatting modes as the lines, but unlike the lines they
                ' are written even when they are 0.
                Select Case MDL_DL21_Main.m_Joken.SurInjiDecZero
                    Case OrderSlipQuery.enmInjiDecimalZero.Zero
                        .Cell("**員数計", 0, 0).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(intInsu.ToString, FK01.gKetaSUR_SYOSU_DISP))
                    Case OrderSlipQuery.enmInjiDecimalZero.Space
                        .Cell("**員数計", 0, 0).Value = Com06.ToCurrency(Com06.ToEffectiveDigit(intInsu.ToString, FK01.gKetaSUR_SYOSU_DISP))
                    Case Else
                        If FK01.gKetaSUR_SYOSU_DISP = 0 Then
                            .Cell("**員数計", 0, 0).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(intInsu.ToString, FK01.gKetaSUR_SYOSU_DISP))
                        Else
                            .Cell("**員数計", 0, 0).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(intInsu.ToString, FK01.gKetaSUR_SYOSU_DISP)).TrimEnd("0"c).TrimEnd("."c)
                        End If
                End Select

                Select Case MDL_DL21_Main.m_Joken.JurInjiDecZero
                    Case OrderSlipQuery.enmInjiDecimalZero.Zero
                        .Cell("**重量計", 0, 0).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(decJur.ToString, FK01.gKetaJUR_SYOSU_DISP))
                    Case OrderSlipQuery.enmInjiDecimalZero.Space
                        .Cell("**重量計", 0, 0).Value = Com06.ToCurrency(Com06.ToEffectiveDigit(decJur.ToString, FK01.gKetaJUR_SYOSU_DISP))
                    Case Else
                        If FK01.gKetaJUR_SYOSU_DISP = 0 Then
                            .Cell("**重量計", 0, 0).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(decJur.ToString, FK01.gKetaJUR_SYOSU_DISP))
                        Else
                            .Cell("**重量計", 0, 0).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(decJur.ToString, FK01.gKetaJUR_SYOSU_DISP)).TrimEnd("0"c).TrimEnd("."c)
                        End If
                End Select

                ' Ends the slip's last page; MakeNewPage ended the earlier pages.
                .Page.End()
            End With

            intRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                    + st.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                    + st.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_HTU, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


        Return intRtn

    End Function
    ''' <summary>
    ''' Starts a page for the current form. It ends the previous page unless this is page 1, starts
    ''' the sheet that matches m_nowDocNm, repeats the first C_DSN_PAGEROW rows and fills the header
    ''' from PI_dr. Any m_nowDocNm other than the IRAI and HTU names selects the KAKO sheet.
    ''' </summary>
    Private Function MakeNewPage(ByVal PI_PageNo As Integer, ByVal PI_dr As DataRow) As Boolean
        Dim flag As Boolean = False

        With Me.XlsxReport1
            If PI_PageNo <> 1 Then
                .Page.End()
            End If
            Dim SheetNm As String = ""
            If Me.m_nowDocNm = C_XLS_SHEET_NM_IRAI Then
                SheetNm = C_XLS_SHEET_NM_IRAI
            ElseIf Me.m_nowDocNm = C_XLS_SHEET_NM_HTU Then
                SheetNm = C_XLS_SHEET_NM_HTU
            Else
                SheetNm = C_XLS_SHEET_NM_KAKO
            End If
            ' The order number below is shown zero-padded to nine digits, for example HDATA_NO 123
            ' becomes 000000123.
            .Page.Start(SheetNm, "1") ''ブック、シート名
            .Page.Repeat(1, C_DSN_PAGEROW)
            ''ページ番号
            .Cell("**Page", 0, 0).Value = PI_PageNo & "ﾍﾟｰｼﾞ"
            ''伝票No
            .Cell("**伝票No", 0, 0).Value = "発注No：" _
                & CInt(PI_dr.Item("HDATA_NO")).ToString("000000000")
            ''発注日
            .Cell("**発注日", 0, 0).Value = _
                "発注日： " + _
                Com06.ToYMDFormat(CStr(PI_dr.Item("DEN_YMD")), Com06.FORMAT_DATE_TYPE.JP_YMD)
            ''仕入先郵便番号
            .Cell("**仕入先郵便番号", 0, 0).Value = CStr(PI_dr.Item("SIRSK_POST_NO"))
            ''仕入先住所１
            .Cell("**仕入先住所１", 0, 0).Value = CStr(PI_dr.Item("SIRSK_ADR1"))
            ''仕入先住所２
            .Cell("**仕入先住所２", 0, 0).Value = CStr(PI_dr.Item("SIRSK_ADR2"))

            ''仕入先TEL
            .Cell("**仕入先TEL", 0, 0).Value = "TEL：" + CStr(PI_dr.Item("SIRSK_TELNO"))

            ''仕入先FAX
            .Cell("**仕入先FAX", 0, 0).Value = "FAX：" + CStr(PI_dr.Item("SIRSK_FAXNO"))

            ''納期
            .Cell("**納期", 0, 0).Value = Com06.ToYMDFormat(CStr(PI_dr.Item("NOUKI_YMD")), Com06.FORMAT_DATE_TYPE.JP_YMD)

            ''仕入先名１
            If CStr(PI_dr.Item("SIRSK_NM2")).Trim = "" Then
                ' The honorific goes after the last non-empty supplier name. With SIRSK_NM2 blank
                ' it follows SIRSK_NM1 on the first line; otherwise it follows SIRSK_NM2 on the
                ' second. The combined cell always gets both names trimmed, plus the honorific.
                .Cell("**仕入先名１", 0, 0).Value = CStr(PI_dr.Item("SIRSK_NM1")) + " " + CStr(PI_dr.Item("SIRSK_KEISYO_NM"))
            Else
                .Cell("**仕入先名１", 0, 0).Value = CStr(PI_dr.Item("SIRSK_NM1"))
                .Cell("**仕入先名２", 0, 0).Value = CStr(PI_dr.Item("SIRSK_NM2")) + " " & CStr(PI_dr.Item("SIRSK_KEISYO_NM"))
            End If
            .Cell("**仕入先名１＋２＋敬称", 0, 0).Value = CStr(PI_dr.Item("SIRSK_NM1")).Trim + CStr(PI_dr.Item("SIRSK_NM2")).Trim + " " & CStr(PI_dr.Item("SIRSK_KEISYO_NM")).Trim

            ''直送先名１
            If CStr(PI_dr.Item("CHOKUSO_NM1")).Trim = "" And CStr(PI_dr.Item("CHOKUSO_NM2")).Trim = "" Then
                '書かない
            Else
                ' When both names are blank, no delivery block is written at all. Otherwise the
                ' title cells of all three form variants get the same colours and text. A single
                ' name gets the suffix on line one; with two names the suffix goes on line two.
                If CStr(PI_dr.Item("CHOKUSO_NM2")).Trim = "" Then
                    .Cell("**直送先タイトル_注文書", 0, 0).Attr.BackColor = Color.FromArgb(&H16, &H36, &H5C)
                    .Cell("**直送先タイトル_見積依頼書", 0, 0).Attr.BackColor = Color.FromArgb(&H31, &H86, &H9B)
                    .Cell("**直送先タイトル_加工依頼書", 0, 0).Attr.BackColor = Color.FromArgb(&H71, &H4B, &H25)
                    .Cell("**直送先タイトル_注文書", 0, 0).Attr.FontColor = Color.White
                    .Cell("**直送先タイトル_見積依頼書", 0, 0).Attr.FontColor = Color.White
                    .Cell("**直送先タイトル_加工依頼書", 0, 0).Attr.FontColor = Color.White
                    .Cell("**直送先タイトル_注文書", 0, 0).Value = "届け先"
                    .Cell("**直送先タイトル_見積依頼書", 0, 0).Value = "届け先"
                    .Cell("**直送先タイトル_加工依頼書", 0, 0).Value = "届け先"
                    .Cell("**直送先名１", 0, 0).Value = CStr(PI_dr.Item("CHOKUSO_NM1")) & " 御中"
                Else
                    .Cell("**直送先タイトル_注文書", 0, 0).Attr.BackColor = Color.FromArgb(&H16, &H36, &H5C)
                    .Cell("**直送先タイトル_見積依頼書", 0, 0).Attr.BackColor = Color.FromArgb(&H31, &H86, &H9B)
                    .Cell("**直送先タイトル_加工依頼書", 0, 0).Attr.BackColor = Color.FromArgb(&H71, &H4B, &H25)
                    .Cell("**直送先タイトル_注文書", 0, 0).Attr.FontColor = Color.White
                    .Cell("**直送先タイトル_見積依頼書", 0, 0).Attr.FontColor = Color.White
                    .Cell("**直送先タイトル_加工依頼書", 0, 0).Attr.FontColor = Color.White
                    .Cell("**直送先タイトル_注文書", 0, 0).Value = "届け先"
                    .Cell("**直送先タイトル_見積依頼書", 0, 0).Value = "届け先"
                    .Cell("**直送先タイトル_加工依頼書", 0, 0).Value = "届け先"
                    .Cell("**直送先名１", 0, 0).Value = CStr(PI_dr.Item("CHOKUSO_NM1"))
                    '**直送先名２
                    .Cell("**直送先名２", 0, 0).Value = CStr(PI_dr.Item("CHOKUSO_NM2")) & " 御中"
                End If
            End If


            ''件名
            If CStr(PI_dr.Item("KENMEI")).Trim <> "" Then
                ' The subject block, with title cells and underlines for all three variants, is
                ' filled only when KENMEI is non-blank.
                .Cell("**件名タイトル_注文書", 0, 0).Attr.BackColor = Color.FromArgb(&H16, &H36, &H5C)
                .Cell("**件名タイトル_注文書", 0, 0).Attr.FontColor = Color.White
                .Cell("**件名タイトル_注文書", 0, 0).Value = "件名"
                .Cell("**件名タイトル_見積依頼書", 0, 0).Attr.BackColor = Color.FromArgb(&H31, &H86, &H9B)
                .Cell("**件名タイトル_見積依頼書", 0, 0).Attr.FontColor = Color.White
                .Cell("**件名タイトル_見積依頼書", 0, 0).Value = "件名"
                .Cell("**件名タイトル_加工依頼書", 0, 0).Attr.BackColor = Color.FromArgb(&H71, &H4B, &H25)
                .Cell("**件名タイトル_加工依頼書", 0, 0).Attr.FontColor = Color.White
                .Cell("**件名タイトル_加工依頼書", 0, 0).Value = "件名"

                .Cell("**件名タイトル_注文書", 0, 0).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin, Color.FromArgb(&H16, &H36, &H5C))
                .Cell("**件名タイトル_見積依頼書", 0, 0).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin, Color.FromArgb(&H31, &H86, &H9B))
                .Cell("**件名タイトル_加工依頼書", 0, 0).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin, Color.FromArgb(&H71, &H4B, &H25))

                .Cell("**件名_注文書", 0, 0).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin, Color.FromArgb(&H16, &H36, &H5C))
                .Cell("**件名_見積依頼書", 0, 0).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin, Color.FromArgb(&H31, &H86, &H9B))
                .Cell("**件名_加工依頼書", 0, 0).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin, Color.FromArgb(&H71, &H4B, &H25))

                .Cell("**件名_注文書", 0, 0).Value = CStr(PI_dr.Item("KENMEI"))
                .Cell("**件名_見積依頼書", 0, 0).Value = CStr(PI_dr.Item("KENMEI"))
                .Cell("**件名_加工依頼書", 0, 0).Value = CStr(PI_dr.Item("KENMEI"))
            End If

            ''自社名
            .Cell("**自社名", 0, 0).Value = CStr(PI_dr.Item("JISYA_KAISYA_NM"))
            ''会社郵便番号
            .Cell("**自社郵便番号", 0, 0).Value = "〒" + CStr(PI_dr.Item("JISYA_POST_NO"))
            ''会社住所１
            .Cell("**自社住所１", 0, 0).Value = CStr(PI_dr.Item("JISYA_ADR1"))
            ''会社住所２
            .Cell("**自社住所２", 0, 0).Value = CStr(PI_dr.Item("JISYA_ADR2"))

            ''会社電話番号
            If CStr(PI_dr.Item("JISYA_TELNO")).Trim <> "" Then
                ' The company phone and fax lines are omitted when blank, unlike the supplier's,
                ' which always get their prefix.
                .Cell("**自社電話番号", 0, 0).Value = "TEL: " + CStr(PI_dr.Item("JISYA_TELNO"))
            End If
            ''会社ＦＡＸ
            If CStr(PI_dr.Item("JISYA_FAXNO")).Trim <> "" Then
                .Cell("**自社ＦＡＸ", 0, 0).Value = "FAX: " + CStr(PI_dr.Item("JISYA_FAXNO"))
            End If

            ''担当者
            .Cell("**担当者名", 0, 0).Value = "担当：" + CStr(PI_dr.Item("TAN_NM"))

            ''摘要
            .Cell("**摘要", 0, 0).Value = CStr(PI_dr.Item("TEKI_NM1")).Trim + CStr(PI_dr.Item("TEKI_NM2")).Trim
        End With
        ' flag is never changed, so the result is always False; both callers ignore it.
        Return flag
    End Function
#End Region

    ''' <summary>
    ''' Report errors raised by XlsxReport1 are passed, with their event data, to
    ''' Com02_JudgeVBReportError.
    ''' </summary>
    Private Sub XlsxReport1_Error(ByVal sender As Object, ByVal e As AdvanceSoftware.VBReport.ReportErrorEventArgs) _
    Handles XlsxReport1.Error
        Com02.Com02_JudgeVBReportError(Me.XlsxReport1, e)
    End Sub


    ''' <summary>
    ''' Loads the two saved options into m_Joken. SortSirskCd is on only for "1", and
    ''' SokudenPreviewOn is off only for "0", so a missing key means no supplier sort and preview
    ''' on. The constructor calls this before the grid is set up, and WriteIni saves the options
    ''' back on close.
    ''' </summary>
    Private Function ReadIni() As Integer
        Dim strMsg As String = ""
        Dim strWk As String = ""
        Dim intRtn As Integer = -255

        Try
            ''仕入先コード順ソート有無
            strWk = ""
            Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "SortSirskCd", strWk)
            If strWk = "1" Then
                MDL_DL21_Main.m_Joken.SortSirskCd = True
            Else
                MDL_DL21_Main.m_Joken.SortSirskCd = False
            End If

            ''プレビューONOFF
            strWk = ""
            Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "SokudenPreviewOn", strWk)
            If strWk = "0" Then
                MDL_DL21_Main.m_Joken.SokudenPreviewOn = False
            Else
                MDL_DL21_Main.m_Joken.SokudenPreviewOn = True

            End If


            intRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                    + st.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                    + st.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_HTU, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


        Return intRtn

    End Function

    ''' <summary>
    ''' Writes the two options as "1" or "0", the exact values ReadIni tests for. FormClosing calls
    ''' this last, after the window settings.
    ''' </summary>
    Private Function WriteIni() As Integer
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255

        Try
            ''仕入先コード順ソート
            If MDL_DL21_Main.m_Joken.SortSirskCd Then
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SortSirskCd", "1")
            Else
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SortSirskCd", "0")
            End If

            ''プレビューONOFF
            If MDL_DL21_Main.m_Joken.SokudenPreviewOn Then
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SokudenPreviewOn", "1")
            Else
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SokudenPreviewOn", "0")

            End If

            intRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                    + st.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                    + st.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_HTU, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRtn

    End Function

#Region "コントロール制御"
    ''' <summary>
    ''' Selects every row across the list columns. The row count is the sheet's Rows.Count, so after
    ''' a search the selection covers all results.
    ''' </summary>
    Private Sub btnAllChoose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnAllChoose.Click

        Me.spdBody.ActiveSheet.AddSelection(0, _
                                             enmCol.DenYmd, _
                                             Me.spdBody_Sheet1.Rows.Count, _
                                             enmCol.ListEnd - 1)
    End Sub

    ''' <summary>
    ''' After the selection is cleared, F10 reports that nothing is selected.
    ''' </summary>
    Private Sub btnAllCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnAllCancel.Click
        Me.spdBody.ActiveSheet.Models.Selection.ClearSelection()
    End Sub

    ''' <summary>
    ''' Choosing already-issued slips while the from-date is empty fills it with the date one month
    ''' before now, in yyyyMMdd with the invariant culture, so a search of issued slips has a start
    ''' date by default.
    ''' </summary>
    Private Sub rdoHakkoAlready_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoHakkoAlready.CheckedChanged
        If Me.rdoHakkoAlready.Checked Then
            If Me.txtChgYmdFr.Text.Trim = "" Then
                Me.txtChgYmdFr.Text = Now.AddMonths(-1).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            End If
        End If
    End Sub
#End Region

#Region "自動セット"

    ''' <summary>
    ''' When the from-date field is left, an empty to-date stays empty. A to-date that compares
    ''' lower as text is replaced by the from-date, so the range never ends up reversed.
    ''' </summary>
    Private Sub txtChgYmdFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtChgYmdFr.Validated
        Dim txtFrom As Ctl_GcColorDate = txtChgYmdFr
        Dim txtTo As Ctl_GcColorDate = txtChgYmdTo

        Select Case True
            Case txtTo.Text.Trim = ""
            Case txtTo.Text < Trim(txtFrom.Text)
                txtTo.Text = txtFrom.Text
        End Select
    End Sub

    ''' <summary>
    ''' Unlike the date handler, this one also replaces an empty to-number: nine spaces compare
    ''' lower than a padded number, for example "         " &lt; "      123", so To becomes "123". A
    ''' larger To such as "500" is kept.
    ''' </summary>
    Private Sub txtHtuNoFr_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHtuNoFr.Validated
        Me.txtHtuNoFr.Text = Trim(Me.txtHtuNoFr.Text)
        Select Case True
            Case Me.txtHtuNoTo.Text.PadLeft(9) < Me.txtHtuNoFr.Text.PadLeft(9)
                Me.txtHtuNoTo.Text = Me.txtHtuNoFr.Text
        End Select
    End Sub

    ''' <summary>
    ''' Trimming here keeps the text in the form that FncErrCheck and ReadData then pad to nine
    ''' characters.
    ''' </summary>
    Private Sub txtHtuNoTo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHtuNoTo.Validated
        Me.txtHtuNoTo.Text = Trim(Me.txtHtuNoTo.Text)
    End Sub
#End Region

End Class
