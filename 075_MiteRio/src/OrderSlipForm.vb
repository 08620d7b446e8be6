' Lists order slips in a grid and prints up to three report documents for the rows the user
' selects: the order confirmation copy, the order confirmation and the shipping slip. A search
' copies the filter controls into the shared MDL_DL02_Main.m_Joken, reads header rows through
' OrderSlipReport.GetData_Denpyo and shows them through ShowData. F10 copies the selected rows
' into m_dtPrintOn and loads their detail lines. Then, for each document that has a printer,
' PrintData sorts the slips and calls PrintDenpyo for each one; PrintDenpyo opens pages through
' MakeNewPage and collects per-tax-rate totals with AddToTotalByZeirit, and the issue flag is
' updated after each document is printed. When started with a direct-issue parameter, the form
' stays hidden, searches, prints one slip and closes, while window placement, the preview choice
' and two printing options go to and from the ini file at FK01.gstrMyPgIniFullPath.
Option Explicit On

Imports System.IO

Partial Public Class OrderSlipForm
    Inherits FRM_COM01_001

    '======================================================================
    '定数定義
    '======================================================================
    Const C_STYLENAME_TEXT As String = "styText"
    ''' <summary>
    ''' Named cell styles that SetSpdDefine registers on spdBody and that ShowData then applies to
    ''' cell ranges by name. A name used in ShowData has to match one registered here exactly.
    ''' SetSpdDefine stops at the first style that fails to register, so later names in this list
    ''' would then be missing.
    ''' </summary>
    Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"
    Const C_STYLENAME_CURRENCY As String = "styCurrencyTextCnter"

    ''' <summary>
    ''' Document names that also serve as template sheet names. m_nowDocNm is compared with
    ''' C_XLS_SHEET_NM_SYUKKO in PrintData, PrintDenpyo and MakeNewPage to switch on the
    ''' shipping-slip rules: fewer lines per page, two-row line spacing, and skipping of cut,
    ''' direct-ship and 412/422 lines.
    ''' </summary>
    Const C_XLS_SHEET_NM_COMMON As String = "注文請書"
    Const C_XLS_SHEET_NM_SYUKKO As String = "出庫伝票"

    ''' <summary>
    ''' Height of one page block, passed to Page.Repeat in MakeNewPage for every document except the
    ''' shipping slip.
    ''' </summary>
    Const C_DSN_PAGEROW As Integer = 60             '注文請書の１ページの最大行数
    ''' <summary>
    ''' Detail lines per page for those documents. PrintDenpyo writes each line three rows below the
    ''' previous one, so twelve lines fill offsets 0, 3 and so on up to 33, and the thirteenth line
    ''' opens page 2.
    ''' </summary>
    Const C_DSN_MEISAI_CNT As Integer = 12          '明細行の１ページの最大行数

    '出庫伝票対応
    Const C_DSN_PAGEROW_SYUKKO As Integer = 42      '出庫伝票の１ページの最大行数
    ''' <summary>
    ''' Shipping-slip lines per page. These lines sit two rows apart, so the offsets run 0, 2, 4, 6
    ''' and 8, and the sixth printed line starts page 2.
    ''' </summary>
    Const C_DSN_MEISAI_CNT_SYUKKO As Integer = 5   '明細行の１ページの最大行数（出庫伝票の最大明細行数）

    '======================================================================
    'メンバー変数宣言
    '======================================================================

    Private m_mode As MyMode
    ''' <summary>
    ''' Set to True only in the direct-issue path of OrderSlipForm_Load. While it is True,
    ''' btnSearch_Click, SubF10Syori and PrintData skip FK01.FK01_FncToTopGamen, and PrintData uses
    ''' the single-slip wording when no shipping lines qualify.
    ''' </summary>
    Private m_sokuden As Boolean = False

    Private m_zenkaiDir As String                   'XLSファイルのあるフォルダ名
    ''' <summary>
    ''' Receives the tables read by OrderSlipReport.GetData_Denpyo and GetData_Meisai. ReadData
    ''' disposes the previous instance and creates a new, empty one for every search.
    ''' </summary>
    Private m_ds As DataSet

    ''' <summary>
    ''' Document currently being built. SubF10Syori sets it from its sheet-name array before each
    ''' PrintData call, and it then selects the template sheet, the page constants, the line filters
    ''' and the preview caption.
    ''' </summary>
    Private m_nowDocNm As String                    '今処理中のシート名称
    ''' <summary>
    ''' Template workbook file name. The constructor builds it from gstrPgID and gstrPgNm, and
    ''' SubF10Syori and PrintData look it up under FK01.gstrXlsDirNm.
    ''' </summary>
    Public m_ExcelTemplateNm As String

    ''' <summary>
    ''' Per-slip totals grouped by tax rate and tax code, kept in order of first appearance.
    ''' PrintDenpyo clears the list at the start of every slip, and AddToTotalByZeirit fills it
    ''' while detail lines are written.
    ''' </summary>
    Private m_TotalByZeirit As List(Of typTotalByZeirit) =
                                            New List(Of typTotalByZeirit)

    '======================================================================
    'enum定義
    '======================================================================
    Private Enum enmCol
        ''' <summary>
        ''' Grid column indexes shared by ShowData, btnSearch_Click and the selection helpers.
        ''' ListEnd is one past the last data column and is used for selection widths.
        ''' </summary>
        DenYmd = 0
        JyuNo = 1
        TokskNm1 = 2
        NounyuNm1 = 3
        TanNm = 4
        InpmanRm = 5
        ListEnd = 6
    End Enum

    Private Enum MyMode
        ''' <summary>
        ''' Screen states applied by SubChangeMode. The direct-issue path also uses InitErr, so the
        ''' hidden form offers no usable function keys while it prints.
        ''' </summary>
        InitErr = 0
        Init = 1        '初期状態
        Hyoji = 2       'データ表示中
    End Enum

    ''' <summary>
    ''' One accumulated total for each pair of ZEIRIT and KAZEI_CD. These totals are printed as
    ''' amount and tax lines after the details of a non-shipping slip.
    ''' </summary>
    Private Structure typTotalByZeirit
        Dim ZEIRIT As Decimal
        Dim KAZEI_CD As String
        Dim KAZEI_RM As String
        ''' <summary>
        ''' KIN, ZEIOFF, ZEI and IKKATUZEI are sums over the slip lines that share this key.
        ''' KAZEI_RM is the label taken from the line that created the entry.
        ''' </summary>
        Dim KIN As Decimal
        Dim ZEIOFF As Decimal
        Dim ZEI As Decimal
        Dim IKKATUZEI As Decimal

        ''' <summary>
        ''' Resets every field. The string fields become empty strings rather than the Nothing that
        ''' a new structure holds by default.
        ''' </summary>
        Public Sub Initialize()
            ZEIRIT = 0
            KAZEI_CD = ""
            KAZEI_RM = ""
            KIN = 0
            ZEIOFF = 0
            ZEI = 0
            IKKATUZEI = 0
        End Sub
    End Structure


    '######################################################################
    'Formイベント
    '######################################################################
    Sub New()
        ' Runs setup in order: window geometry from the ini file, the preview check box, the
        ' template name, the shared search conditions, the grid styles and then the default filter
        ' values. If SetSpdDefine returns non-zero, the constructor returns early and that method
        ' reports its own message. Any exception becomes a message in Finally, and DialogResult is
        ' set to Abort.
        Dim strMsg As String = ""
        Dim strWINDOW_STATE As String = ""

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Try
            ' The caption takes the text of the title label.
            Me.Text = lblFrmTitle.Text

            ' pnl1 stays hidden until SubChangeMode switches to Init, and OrderSlipForm_Load
            ' decides whether that happens.
            pnl1.Visible = False
            pnl1.Dock = DockStyle.Fill

            '前回の画面位置/サイズを復元
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", strWINDOW_STATE) = 0 And
                strWINDOW_STATE <> "" Then

                '前回の起動時ウインドウ状態が最大化の場合
                If strWINDOW_STATE = CStr(FormWindowState.Maximized) Then
                    ' The saved state is compared with FormWindowState converted to text. A saved
                    ' Maximized state is reapplied alone. A saved Minimized state restores
                    ' nothing, and any other saved state restores the size and position below.
                    Me.WindowState = FormWindowState.Maximized
                    '前回の起動時ウインドウ状態が標準の場合
                ElseIf strWINDOW_STATE <> CStr(FormWindowState.Minimized) Then
                    '位置 (幅＆高さ）を復元
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strWINDOW_STATE) = 0 And
                        strWINDOW_STATE <> "" Then
                        ' The ini text is assigned to an Integer property through implicit
                        ' conversion. Each value is applied only when the read returns 0 and the
                        ' text is not empty, so a missing key keeps the designer value.
                        Me.Width = strWINDOW_STATE
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strWINDOW_STATE) = 0 And
                        strWINDOW_STATE <> "" Then
                        Me.Height = strWINDOW_STATE
                    End If

                    'サイズを復元
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strWINDOW_STATE) = 0 And
                        strWINDOW_STATE <> "" Then
                        ' Top and Left are restored after Width and Height, using the same
                        ' read-and-check rule.
                        Me.Top = strWINDOW_STATE
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strWINDOW_STATE) = 0 And
                        strWINDOW_STATE <> "" Then
                        Me.Left = strWINDOW_STATE
                    End If
                End If
            End If

            ' The check box is cleared only when the key is read successfully and holds exactly 0.
            ' A missing key or any other value leaves preview on.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", strWINDOW_STATE) = 0 And
                strWINDOW_STATE = "0" Then
                chkPreview.Checked = False
            Else
                chkPreview.Checked = True
            End If

            ' Example: with gstrPgID P and gstrPgNm N, the template name is FkHb_ListFmtP_N.xlsx.
            m_ExcelTemplateNm = "FkHb_ListFmt" & FK01.gstrPgID & "_" & FK01.gstrPgNm & ".xlsx"

            ' The shared conditions are reset before ReadIni runs, so the ini values for
            ' SortTokskCd and SokudenPreviewOn replace the reset defaults.
            MDL_DL02_Main.m_Joken.Initialize()
            Call ReadIni()

            ' Sending the three docked panels to the back in this order sets their z-order, and
            ' WinForms uses that z-order to decide how docked controls share the client area.
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            ' The grid stays hidden until a search returns rows, and Dock Fill makes it take the
            ' remaining space.
            spdBody.Visible = False
            spdBody.Dock = DockStyle.Fill
            ' A failure here leaves the filter defaults below unset.
            If SetSpdDefine() <> 0 Then Exit Sub

            ' The default filter is not-yet-issued slips with every range empty, a combination
            ' that FncErrCheck always accepts.
            rdoHakkoYet.Checked = True
            txtNoukiYmdFr.Text = ""
            txtNoukiYmdTo.Text = ""
            txtJyuNoFr.Text = ""
            txtJyuNoTo.Text = ""
            txtChgYmdFr.Text = ""
            txtChgYmdTo.Text = ""
            txtTokskCd.Text = ""
            lblTokskNm.Text = ""

            ' Fills the business-unit combo box, then calls FK04_GetComboSelectIndex with the
            ' shared JigyouCd. ReadData later reads cboJigyou.SelectedItem.Tag, so a search needs
            ' an item to be selected.
            FK04.FK04_SetCombo_Jigyou(True, strMsg, cboJigyou)

            FK04.FK04_GetComboSelectIndex(cboJigyou,
                                          MDL_DL02_Main.m_Joken.JigyouCd,
                                          True,
                                          -1,
                                          0)
        Catch ex As Exception
            ' The message adds the reflected type and method name from frame 0 of a new stack
            ' trace. Every handler in this form builds its error text the same way.
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "注文請書・出庫伝票", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Setting DialogResult to Abort is how the constructor signals a failed start. The
                ' form object itself still exists.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' フォームLoadイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    '''
    Private Sub OrderSlipForm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        ' Chooses between a normal start and direct issue. In direct issue the form never becomes
        ' usable: it searches with the slip number passed in, prints through SubF10Syori and then
        ' closes itself.
        Dim strMsg As String = ""

        Try
            'このフォームをアクティブページとしてマーク
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, strMsg) < 0 Then
                ' A negative return ends loading without setting a mode. Finally still shows any
                ' text placed in strMsg and, in that case, sets InitErr.
                Exit Sub
            End If

            'ショートカット設定
            CtlDef.SetShortcuts(Me, GcShortcut1, Nothing, True)

            '即伝発行の場合
            If FK01.gstrAddParam.Length > 3 AndAlso
                FK01.gstrAddParam(2) = "受注即伝" Then

                '受注即伝発行
                If FK01.gstrAddParam(3).Trim = "" Then
                    ' Direct issue needs gstrAddParam to have more than three items, item 2 to be
                    ' the direct-issue keyword and item 3 to be a non-blank slip data number. A
                    ' blank number stops here with this message.
                    strMsg = "即伝発行する受注データNoが指定されていません"
                    Exit Sub
                End If

                ' InitErr puts every function key out of use while the hidden form runs the search
                ' and the print.
                Call SubChangeMode(MyMode.InitErr)
                m_sokuden = True

                ' The form is hidden before the search so that no window appears during direct
                ' issue.
                Me.Visible = False

                ' The slip number goes into the shared conditions read by OrderSlipReport. All is
                ' selected so the issue status is not used as a filter, which lets an
                ' already-issued slip be printed again.
                MDL_DL02_Main.m_Joken.JDataNo = FK01.gstrAddParam(3)
                rdoHakkoAll.Checked = True

                '即伝の場合、印刷プレビュー画面表示チェックを更新
                Dim bolPreview As Boolean = chkPreview.Checked
                ' The user's preview choice is kept in bolPreview and replaced by SokudenPreviewOn
                ' only for this print. It is restored before closing, so FormClosing stores the
                ' user's own preference and not the direct-issue setting.
                If MDL_DL02_Main.m_Joken.SokudenPreviewOn Then
                    chkPreview.Checked = True
                Else
                    chkPreview.Checked = False
                End If

                ' The search and the print run one after the other on the same thread before the
                ' form closes.
                Call btnSearch_Click(Nothing, Nothing)
                Call SubF10Syori()

                chkPreview.Checked = bolPreview

                ' Closing runs OrderSlipForm_FormClosing, which writes the window settings and
                ' calls WriteIni even in direct issue.
                Me.Close()

            Else
                ' A normal start shows the filter panel, and no function key is usable until a
                ' search succeeds.
                Call SubChangeMode(MyMode.Init)
            End If

        Catch ex As Exception
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "注文請書・出庫伝票", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Any failure during loading, including one in the direct-issue path, leaves the
                ' form in InitErr with the filter panel hidden.
                Call SubChangeMode(MyMode.InitErr)
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Logs the exit and saves window state, size, position and the preview check, then WriteIni
    ''' stores the two shared printing options. The constructor and ReadIni read these same keys
    ''' back on the next start.
    ''' </summary>
    Private Sub OrderSlipForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        FK01.FK01_WriteOpeLog("終了", "")
        '現在の画面位置/サイズを保持
        'ウインドウ状態を保存
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", WindowState)

        ' Width and height are saved whatever the window state is. The constructor applies them
        ' only when the saved state was neither maximized nor minimized.
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        'サイズを保存
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)

        'Preview
        If chkPreview.Checked = True Then
            ' Stored as 1 or 0. The constructor turns preview off only when it reads 0.
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "1")
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Preview", "0")
        End If

        'SokudenPreviewOn、SortTokskCd
        Call WriteIni()

    End Sub

    Private Sub OrderSlipForm_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' F1 is handled only while the form is enabled and the active custom control has no open
        ' dropdown. Marking the key handled stops it from being processed further.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = False And Me.Enabled Then
            Select Case e.KeyCode
                Case Keys.F1
                    e.Handled = True
                    btnSearch_Click(Nothing, Nothing)

            End Select
        End If

    End Sub

    ''' <summary>
    ''' スプレッド初期設定
    ''' </summary>
    ''' <returns></returns>
    Private Function SetSpdDefine() As Integer
        ' Configures spdBody and registers the four named styles. It returns 0 only when every
        ' registration returns 0 and nothing throws; otherwise it returns -255, and the
        ' constructor stops on any non-zero value.
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255

        Try
            'タブの表示(スプレッドシートが１件の時でも表示する)
            spdBody.TabStripPlacement = FarPoint.Win.Spread.TabStripPlacement.Top

            'フォーカスインジケータ表示設定
            SpdComm.SetFocusIndicator(spdBody)
            'タブキーでのセル移動は行い、カーソル右・左キーでのセル移動は行わない 
            SpdComm.ChangeInputmap(spdBody)

            'スプレッドをユーザーがリサイズ可能にする
            spdBody_Sheet1.Columns.Default.Resizable = True
            ' Columns can be resized by the user, while row heights stay fixed.
            spdBody_Sheet1.Rows.Default.Resizable = False

            ' ExtendedSelect lets the user pick several separate row ranges, and SubF10Syori
            ' prints every row in every range.
            spdBody_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.ExtendedSelect

            '固定列数の設定/行ヘッダーを見せない
            spdBody_Sheet1.FrozenColumnCount = 1
            ' The first column stays frozen while scrolling, and the row header is hidden.
            spdBody_Sheet1.RowHeader.Visible = False
            'Bnrスプレッド
            'スタイル定義
            'Text
            If SpdComm.AddNamedStyle_Text(spdBody,
                                          C_STYLENAME_TEXT,
                                          strMsg,
                                          255, True,
                                         FarPoint.Win.Spread.CellHorizontalAlignment.Left,
                                         FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then

                ' Each failed registration jumps to ExitPoint with intRtn still at -255. Finally
                ' runs on the way out and shows the text the style helper put in strMsg.
                GoTo ExitPoint
            End If
            'Text Right
            If SpdComm.AddNamedStyle_Text(spdBody,
                                          C_STYLENAME_TEXT_RIGHT,
                                          strMsg,
                                          255,
                                          True,
                                          FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                          FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then

                GoTo ExitPoint
            End If
            If SpdComm.AddNamedStyle_Text(spdBody,
                              C_STYLENAME_TEXT_CENTER,
                              strMsg,
                              255,
                              True,
                              FarPoint.Win.Spread.CellHorizontalAlignment.Center,
                              FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then

                GoTo ExitPoint
            End If
            'Currency(金額)
            If SpdComm.AddNamedStyle_Currency(spdBody,
                                              C_STYLENAME_CURRENCY,
                                              0,
                                              -99999999999999.0R,
                                              99999999999999.0R,
                                              True,
                                              strMsg,
                                              True,
                                              True,
                                              True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                              FarPoint.Win.Spread.CellType.LeadingZero.No) <> 0 Then
                GoTo ExitPoint
            End If

            ' Reached only when all four styles were registered.
            intRtn = 0

        Catch ex As Exception
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "注文請書・出庫伝票", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

ExitPoint:
        Return intRtn

    End Function


    ''' <summary>
    ''' Opens OrderSlipSettingsForm modally and searches again only when it closes with OK, so
    ''' changed settings show in the list at once. The dialog is disposed in Finally on every path,
    ''' including cancel.
    ''' </summary>
    Private Sub btnSyosai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSyosai.Click
        Dim strMsg As String = ""
        Dim frmJyoken As OrderSlipSettingsForm = Nothing

        Try
            frmJyoken = New OrderSlipSettingsForm()
            If frmJyoken.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If

            '検索
            Call btnSearch_Click(Nothing, Nothing)

        Catch ex As Exception
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.Name
            Me.Enabled = True
            Me.Cursor = Cursors.Default

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "注文請書・出庫伝票", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            If frmJyoken IsNot Nothing Then
                frmJyoken.Dispose()
                frmJyoken = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs a search: it validates the filters, logs them, reads the slips, fills the grid and
    ''' selects rows. The form is disabled with a wait cursor throughout. Finally re-enables it,
    ''' closes any open progress dialog and shows any message on every path, including the
    ''' zero-result path.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Dim strMsg As String = ""
        Try
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Panel2.Visible = False

            ' FncErrCheck shows its own message for a reversed range, so returning here adds
            ' nothing.
            If FncErrCheck() < 0 Then Exit Sub

            spdBody.Visible = False

            Dim strHakkoKbn As String

            ' Select Case True takes the first checked radio button; when neither of the first two
            ' is checked, the label is not yet issued. The label is used only in the operation
            ' log.
            Select Case True
                Case rdoHakkoAlready.Checked
                    strHakkoKbn = "発行済"
                Case rdoHakkoAll.Checked
                    strHakkoKbn = "全て"
                Case Else
                    strHakkoKbn = "未発行"
            End Select

            ' The log records the issue label and the change-date range exactly as typed,
            ' including blanks.
            FK01.FK01_WriteOpeLog("検索", "発行区分: " & strHakkoKbn & ", 更新日: " & txtChgYmdFr.Text & " ～ " & txtChgYmdTo.Text)

            ' The progress dialog has two steps, reading and display, and is created only if none
            ' is open. It is closed further down on success or in Finally.
            If m_frmSyori Is Nothing Then
                m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中", "データ表示中"})
                m_frmSyori.SetBarValue(1, 0, 0)
            End If

            ' ReadData shows its own message on failure.
            If ReadData() < 0 Then Exit Sub

            ' m_dtDenpyo holds the rows this search read. With zero rows a message is shown, focus
            ' returns to the checked issue-status button, and the grid stays hidden.
            If m_dtDenpyo.Rows.Count < 1 Then
                strMsg = "集計結果は０件でした。"
                Select Case True
                    Case rdoHakkoAlready.Checked
                        Me.ActiveControl = rdoHakkoAlready
                    Case rdoHakkoAll.Checked
                        Me.ActiveControl = rdoHakkoAll
                    Case Else
                        Me.ActiveControl = rdoHakkoYet
                End Select
                Exit Sub
            Else
                If m_dtDenpyo.Rows.Count > 0 Then
                    ' The count label and the display step's bar range both use the row count,
                    ' because ShowData advances the bar once per row.
                    lblDataCnt.Text = m_dtDenpyo.Rows.Count.ToString("#,##0 件")
                    If m_frmSyori IsNot Nothing Then
                        m_frmSyori.SetBarValue(m_dtDenpyo.Rows.Count, 0, 0)
                    End If

                    If ShowData() < 0 Then Exit Sub

                    spdBody.Visible = True
                    ' The active cell is first shown at the JyuNo column and then set to row 0,
                    ' column 0, so the first row ends up active.
                    spdBody.ActiveSheet.SetActiveCell(0, enmCol.JyuNo)
                    spdBody.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest,
                                           FarPoint.Win.Spread.HorizontalPosition.Nearest)

                    spdBody.ActiveSheet.SetActiveCell(0, 0)
                    spdBody.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Bottom,
                                           FarPoint.Win.Spread.HorizontalPosition.Right)
                End If

            End If

            '明細スプレッドの表示はShowData中に行ってしまう ... ため
            '戻り地点の関係 ... で、ここに処理を追加
            If m_frmSyori IsNot Nothing Then
                ' Outside direct issue the window is brought to the front before the dialog
                ' closes. The reference is cleared so that Finally does not close the dialog
                ' again.
                If m_sokuden = False Then
                    FK01.FK01_FncToTopGamen(Me.Handle, strMsg)
                End If
                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If

            ' Results for not-yet-issued slips start with every row selected, ready for F10. Other
            ' filters start with only the first row selected.
            If rdoHakkoYet.Checked = True Then
                btnAllChoose_Click(Nothing, Nothing)
            Else
                spdBody.ActiveSheet.AddSelection(0, enmCol.DenYmd, 1, enmCol.ListEnd - 1)
            End If

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            ' Hyoji makes F10 the only usable function key.
            Call SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.Name

        Finally
            ' Closing the dialog is wrapped so that a failure here cannot hide the original
            ' message shown below.
            Try
                If m_frmSyori IsNot Nothing Then
                    If m_sokuden = False Then
                        FK01.FK01_FncToTopGamen(Me.Handle, "")
                    End If
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex2 As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "注文請書・出庫伝票", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' 入力チェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncErrCheck() As Integer
        ' Checks the three From/To ranges in order and stops at the first reversed one, moving
        ' focus to its To field and showing a message. Returns 0 when all pass and -255 otherwise.
        ' A range with either side blank is not checked.
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255

        Try
            txtTokskCd.CdCheck()

            If Trim(txtNoukiYmdFr.Text) <> "" And Trim(txtNoukiYmdTo.Text) <> "" Then
                ' Dates are compared as text. This gives the right order as long as both sides
                ' have the same fixed-width digit form, such as yyyyMMdd.
                If txtNoukiYmdFr.Text > txtNoukiYmdTo.Text Then
                    Me.ActiveControl = txtNoukiYmdTo
                    MessageBox.Show("納期の範囲指定が不正です", "注文請書・出庫伝票", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    GoTo ExitPoint
                End If
            End If

            If Trim(txtJyuNoFr.Text) <> "" And Trim(txtJyuNoTo.Text) <> "" Then
                ' Padding to nine characters makes the text comparison follow numeric order. For
                ' example, 99 becomes seven spaces plus 99 and 100 becomes six spaces plus 100;
                ' since a space sorts before 1, 99 is lower. Without padding, 99 would compare
                ' higher than 100.
                If txtJyuNoFr.Text.PadLeft(9) > txtJyuNoTo.Text.PadLeft(9) Then
                    Me.ActiveControl = txtJyuNoTo
                    MessageBox.Show("受注Noの範囲指定が不正です", "注文請書・出庫伝票", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    GoTo ExitPoint
                End If
            End If

            If Trim(txtChgYmdFr.Text) <> "" And Trim(txtChgYmdTo.Text) <> "" Then
                If txtChgYmdFr.Text > txtChgYmdTo.Text Then
                    Me.ActiveControl = txtChgYmdTo
                    MessageBox.Show("更新日の範囲指定が不正です", "注文請書・出庫伝票", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    GoTo ExitPoint
                End If
            End If

            ' Reached only when no range is reversed.
            intRtn = 0

        Catch ex As Exception
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "注文請書・出庫伝票", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

ExitPoint:
        Return intRtn

    End Function

    ''' <summary>
    ''' Copies the filters into the shared MDL_DL02_Main.m_Joken, recreates m_ds and has
    ''' OrderSlipReport.GetData_Denpyo fill it. Returns 0 on success, or -255 on failure or cancel
    ''' after showing the message itself.
    ''' </summary>
    Private Function ReadData() As Integer
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255

        Try


            '---- 検索条件を確定して保持
            If rdoHakkoAll.Checked = True Then
                ' If none of the three buttons is checked, HakkoKbn keeps its previous value.
                MDL_DL02_Main.m_Joken.HakkoKbn = OrderSlipReport.IssueFilter.All
            ElseIf rdoHakkoYet.Checked = True Then
                MDL_DL02_Main.m_Joken.HakkoKbn = OrderSlipReport.IssueFilter.Yet
            ElseIf rdoHakkoAlready.Checked = True Then
                MDL_DL02_Main.m_Joken.HakkoKbn = OrderSlipReport.IssueFilter.Already
            End If
            ' Date bounds are stored trimmed, so a blank field becomes an empty string.
            MDL_DL02_Main.m_Joken.NoukiYmdFr = txtNoukiYmdFr.Text.Trim
            MDL_DL02_Main.m_Joken.NoukiYmdTo = txtNoukiYmdTo.Text.Trim
            ' Order numbers are stored right-aligned in nine characters, matching the comparison
            ' in FncErrCheck. A blank field is stored as nine spaces, not as an empty string.
            MDL_DL02_Main.m_Joken.JyuNoFr = txtJyuNoFr.Text.Trim.PadLeft(9)
            MDL_DL02_Main.m_Joken.JyuNoTo = txtJyuNoTo.Text.Trim.PadLeft(9)
            MDL_DL02_Main.m_Joken.ChgYmdFr = txtChgYmdFr.Text.Trim
            MDL_DL02_Main.m_Joken.ChgYmdTo = txtChgYmdTo.Text.Trim()
            MDL_DL02_Main.m_Joken.TokskCd = txtTokskCd.Text.Trim

            ' Reading Tag requires a selected combo item, and the code is trimmed before it is
            ' stored.
            MDL_DL02_Main.m_Joken.JigyouCd = CType(cboJigyou.SelectedItem.Tag, String).Trim()

            If m_frmSyori IsNot Nothing Then
                m_frmSyori.SetBarValue(1, 0, 0)
            End If

            ' The previous DataSet is disposed before the new read, so each search starts with a
            ' fresh DataSet.
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If

            m_ds = New DataSet

            If OrderSlipReport.GetData_Denpyo(m_ds, strMsg) < 0 Then GoTo ExitPoint

            ' CountUp(0) advances the first step of the dialog, and DoEvents lets its cancel
            ' button respond. A cancel returns -255 with a message.
            If m_frmSyori IsNot Nothing Then
                m_frmSyori.CountUp(0)
                Application.DoEvents()
                If m_frmSyori.CancelClicked Then
                    strMsg = "処理を中止しました。"
                    GoTo ExitPoint
                End If
            End If

            intRtn = 0

        Catch ex As Exception
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "注文請書・出庫伝票", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

ExitPoint:
        Return intRtn
    End Function

    ''' <summary>
    ''' Sizes the grid to m_dtDenpyo and copies six columns for each row, so grid row i always shows
    ''' m_dtDenpyo row i. SubF10Syori relies on this when it maps selections back to data rows. The
    ''' progress bar advances, and cancel is checked, after every row.
    ''' </summary>
    Private Function ShowData() As Integer

        Dim strMsg As String = ""
        Dim intRtn As Integer = -255

        Try

            With spdBody_Sheet1
                Dim rowBase As Integer

                .RowCount = m_dtDenpyo.Rows.Count

                ' Every cell first gets the plain text style, then the order-number column is
                ' given the right-aligned style. btnSearch_Click calls this only when rows exist,
                ' so RowCount - 1 is at least 0.
                .Cells(0, enmCol.DenYmd, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                .Cells(0, enmCol.JyuNo, .RowCount - 1, enmCol.JyuNo).StyleName = C_STYLENAME_TEXT_RIGHT

                For rowBase = 0 To m_dtDenpyo.Rows.Count - 1
                    Dim drDenpyo As DataRow = m_dtDenpyo.Rows(rowBase)

                    ' DEN_YMD is reformatted through Com06_DayFmt; the other columns are shown as
                    ' stored.
                    .Cells(rowBase, enmCol.DenYmd).Text = Com06.Com06_DayFmt(drDenpyo.Item("DEN_YMD").ToString())
                    .Cells(rowBase, enmCol.JyuNo).Text = drDenpyo.Item("JYU_NO").ToString()
                    .Cells(rowBase, enmCol.TokskNm1).Text = drDenpyo.Item("TOKSK_NM1").ToString
                    .Cells(rowBase, enmCol.NounyuNm1).Text = drDenpyo.Item("NOUNYU_NM1").ToString
                    ' The person column shows TAN_RM.
                    .Cells(rowBase, enmCol.TanNm).Text = drDenpyo.Item("TAN_RM").ToString()
                    .Cells(rowBase, enmCol.InpmanRm).Text = drDenpyo.Item("INPMAN_RM").ToString()

                    ' Each row advances the second step of the dialog. A cancel leaves the rows
                    ' filled so far in the grid and returns -255.
                    If m_frmSyori IsNot Nothing Then
                        m_frmSyori.CountUp(1)
                        Application.DoEvents()
                        If m_frmSyori.CancelClicked Then
                            strMsg = "処理を中止しました。"
                            GoTo ExitPoint
                        End If
                    End If

                Next rowBase


            End With

            ' Switching to Hyoji here shows the grid and Panel2. btnSearch_Click sets the same
            ' mode again after it has chosen the selection.
            Call SubChangeMode(MyMode.Hyoji)

            'アクティブにするのはMain ... FUNC_Kensakuでの処理

            intRtn = 0

        Catch ex As Exception
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "注文請書・出庫伝票", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

ExitPoint:
        Return intRtn
    End Function


    '######################################################################
    'メソッド
    '######################################################################
    ''' <summary>
    ''' 画面モード設定
    ''' </summary>
    ''' <param name="PI_Mode"></param>
    ''' <remarks></remarks>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        ' Sets panel visibility, function-key states and focus for one of three modes, and records
        ' the mode in m_mode. F10 is usable only in Hyoji, and every other key listed here is out
        ' of use in all modes. An unknown value produces a message but is still stored in m_mode.
        Dim strMsg As String = ""

        Try
            Select Case PI_Mode
                Case MyMode.InitErr
                    ' InitErr also hides the filter panel, so a failed start leaves nothing on
                    ' screen to act on.
                    pnl1.Visible = False

                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)


                Case MyMode.Init
                    pnl1.Visible = True

                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)

                    Panel2.Visible = False

                    ' Focus starts on the not-yet-issued button.
                    Me.ActiveControl = rdoHakkoYet

                Case MyMode.Hyoji
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F5, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F7, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F8, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F9, FRM_COM01_001.SyoriBtnState.OutOfUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F10, FRM_COM01_001.SyoriBtnState.CanUse)
                    SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F11, FRM_COM01_001.SyoriBtnState.OutOfUse)

                    Panel2.Visible = True
                    spdBody.Visible = True

                    ' Focus moves to the grid so the user can go straight on to selecting rows.
                    Me.ActiveControl = spdBody

                Case Else
                    strMsg = "入力パラメータが不正です。" & vbCrLf &
                             "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"
            End Select

            'モード設定
            m_mode = PI_Mode

        Catch ex As Exception
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "注文請書・出庫伝票", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '各ボタンのクリックイベントを上書きする
    Protected Overrides Sub SubF5Syori()

    End Sub
    ''' <summary>
    ''' F6, F8, F9 and F11, like F5 above, are overridden with empty bodies, so calling them on this
    ''' form does nothing.
    ''' </summary>
    Protected Overrides Sub SubF6Syori()
    End Sub
    Protected Overrides Sub SubF8Syori()
    End Sub
    Protected Overrides Sub SubF9Syori()
    End Sub
    ''' <summary>
    ''' Prints the selected slips. It checks the selection, the template file and the printers,
    ''' copies the selected rows into m_dtPrintOn and loads their detail lines. Then, for each of
    ''' the three documents that has a printer, it switches the default printer, builds the report
    ''' with PrintData, previews or prints it and updates the issue flag. Finally restores
    ''' FK01.gstrDefaultPrinterNm, re-enables the form and shows any message.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()
        Dim strMsg As String = ""
        Dim strPrinterNm As String() = {"", "", ""}
        ' The index order matches strPrinterNm and the ini keys read in CheckZenkaiPrinter.
        Dim arrSheetNm As String() = {"注文請書 控", C_XLS_SHEET_NM_COMMON, C_XLS_SHEET_NM_SYUKKO}

        Try
            Dim rangeSelect As FarPoint.Win.Spread.Model.CellRange()
            rangeSelect = spdBody_Sheet1.GetSelections

            ' An empty selection stops here, before the form is disabled.
            If rangeSelect.Length = 0 Then
                strMsg = "出力対象データが選択されていません　一覧から出力したいデータを選択してください"
                Exit Sub
            End If

            ' From here the form is disabled until Finally.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '印刷に使うExcelのデザインシート
            If Com05.Com05_CheckFileExist(FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                ' The template has to exist under FK01.gstrXlsDirNm, and the message shows the
                ' full path that was checked.
                strMsg = "デザインファイルがありません" & vbCrLf &
                         "(" & FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Sub
            End If

            ' CheckZenkaiPrinter fills one printer name per document, and an empty name means that
            ' document is skipped.
            If CheckZenkaiPrinter(strPrinterNm, strMsg) < 0 Then
                Exit Sub
            End If

            ' If all three names are empty nothing would be printed, so the user is sent to the
            ' settings screen.
            If strPrinterNm(0) = "" _
                And strPrinterNm(1) = "" _
                And strPrinterNm(2) = "" Then
                strMsg = "印刷設定が１つも指定されていません。詳細設定画面で出力する帳票の印刷設定をチェックONにしてください"
                Exit Sub
            End If

            'プレビュー or 印刷対象データを抽出 >> m_dtPrintOn
            m_dtPrintOn = m_dtDenpyo.Clone

            Dim rowLoop As Integer
            Dim iRow As Integer
            Dim selectionIndex As Integer
            Dim lstImported As New List(Of Integer)

            ' Selected ranges are copied into m_dtPrintOn row by row, and Clone supplies the
            ' columns with no rows. A row covered by two ranges is imported only once.
            For rowLoop = 0 To rangeSelect.Length - 1

                For iRow = 0 To rangeSelect(rowLoop).RowCount - 1
                    ' Example: a range starting at row 2 with three rows and a range starting at
                    ' row 4 with two rows import rows 2, 3, 4 and 5. The grid row index is used
                    ' directly as the m_dtDenpyo row index.
                    selectionIndex = rangeSelect(rowLoop).Row + iRow
                    If Not lstImported.Contains(selectionIndex) Then
                        lstImported.Add(selectionIndex)
                        m_dtPrintOn.ImportRow(m_dtDenpyo.Rows(selectionIndex))
                    End If
                Next

            Next

            ' Detail lines are read only after m_dtPrintOn has been built. The log line below
            ' reads the first row of m_dtMeisai.
            If OrderSlipReport.GetData_Meisai(m_ds, strMsg) < 0 Then
                Exit Sub
            End If

            ' The log records the first detail row's order number and the number of selected
            ' slips.
            FK01.FK01_WriteOpeLog("発行", "1行目の受注No: " & CType(m_dtMeisai.Rows(0).Item("JYU_NO"), String).Trim &
                                        ", 指定伝票件数: " & m_dtPrintOn.Rows.Count)

            Dim intLoop As Integer
            ' Index 0 is the confirmation copy, 1 the confirmation and 2 the shipping slip. Each
            ' document runs separately, and a failure stops the remaining ones while those already
            ' printed stay printed.
            For intLoop = 0 To 2

                If strPrinterNm(intLoop) <> "" Then

                    ' m_nowDocNm is set before PrintData, because PrintData, PrintDenpyo and
                    ' MakeNewPage all read it.
                    m_nowDocNm = arrSheetNm(intLoop)
                    ' The chosen printer is passed to FK01_SetDefaultPrinter before the report is
                    ' built, and Finally switches back to the saved default.
                    FK01.FK01_SetDefaultPrinter(strPrinterNm(intLoop))

                    ' PrintData reports its failure through strMsg, which Finally shows.
                    If PrintData(strMsg) < 0 Then
                        Exit Sub
                    End If
                    Dim frmPreview As FRM_COM01_Preview
                    ' The preview form receives the document name, a path under
                    ' FK01.gstrMyTmpDirNm built from that name, and the printer.
                    frmPreview = New FRM_COM01_Preview(m_nowDocNm, FK01.gstrMyTmpDirNm & "\" & m_nowDocNm,
                                                       strPrinterNm(intLoop))

                    '--- 生成したレポート文書をプレビューに渡す
                    frmPreview.SetDocument(XlsxReport1.GetDocument(m_nowDocNm))


                    '印刷ダイアログがチェックON
                    If chkPreview.Checked = True Then
                        '印刷プレビューを表示する時
                        Call frmPreview.ShowDialog(Me)
                    Else
                        ' Without preview the document goes straight to PrintDirect.
                        Call frmPreview.PrintDirect()
                    End If

                    ' The preview is disposed before OrderSlipReport.Update_DENHA_FL runs. That
                    ' update runs once for each document printed, and a failure in it stops the
                    ' remaining documents.
                    frmPreview.Dispose()
                    frmPreview = Nothing

                    '発行フラグをUPDATE
                    If OrderSlipReport.Update_DENHA_FL(strMsg) < 0 Then
                        Exit Sub
                    End If
                End If
            Next

        Catch ex As Exception
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.Name
        Finally
            ' Runs on every exit from the method, so the default printer does not stay switched
            ' after an error or early return.
            FK01.FK01_SetDefaultPrinter(FK01.gstrDefaultPrinterNm)

            Try
                If m_frmSyori IsNot Nothing Then
                    If m_sokuden = False Then
                        FK01.FK01_FncToTopGamen(Me.Handle, "")
                    End If
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex2 As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "注文請書・出庫伝票", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Protected Overrides Sub SubF11Syori()
    End Sub

    ''' <summary>
    ''' 帳票ごとの印刷ON/OFFと使用するプリンタを取得する
    ''' </summary>
    ''' <param name="PO_PrinterNm"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckZenkaiPrinter(ByRef PO_PrinterNm() As String, ByRef PO_ErrMsg As String) As Integer
        ' Decides for each of the three documents whether it is printed and on which printer. The
        ' on/off key is read from the section named after this form with 002 replaced by 001,
        ' while the printer key comes from this form's own section; both key names are taken from
        ' m_iniKeyInsatuOn and m_iniKeyPrinterNm at the same index. Returns 0 when done, or -255
        ' when a document that must print directly has no usable printer.
        Dim intRtn As Integer = -255
        Dim strOnOff As String = ""

        Try
            Dim intloop As Integer

            For intloop = 0 To 2
                PO_PrinterNm(intloop) = ""

                Dim strMsg As String = ""
                Dim strDefaultPrinterNm As String = ""
                Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Replace(Name, "002", "001"), m_iniKeyInsatuOn(intloop), strOnOff)
                ' Any value other than 0, including an empty or missing one, counts as on.
                If strOnOff.Trim <> "0" Then

                    Dim bnoDefaultPrinter As Boolean = False
                    Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, m_iniKeyPrinterNm(intloop), strDefaultPrinterNm)
                    Dim strPrinterNm As String = ""
                    ' The saved name goes through Com02_CheckWanPrinter. When that returns empty,
                    ' the text it placed in strMsg is taken as the printer name.
                    strPrinterNm = Com02.Com02_CheckWanPrinter(strDefaultPrinterNm, strMsg, bnoDefaultPrinter)

                    If strPrinterNm = "" Then
                        strPrinterNm = strMsg

                        ' Without preview an empty name stops everything with a message. With
                        ' preview on, the document keeps an empty name and SubF10Syori skips it.
                        If Me.chkPreview.Checked = False And strPrinterNm = "" Then
                            MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf &
                                            "プリンタを設定してください", "注文請書・出庫伝票", MessageBoxButtons.OK)
                            ' Returns -255 with PO_ErrMsg untouched, so the caller shows no second
                            ' message.
                            Return intRtn
                        End If
                    End If
                    ' Documents switched off keep the empty name set at the top of the loop.
                    PO_PrinterNm(intloop) = strPrinterNm
                End If
            Next

            intRtn = 0

        Catch ex As Exception
            ' An exception leaves -255 as the result and the text in PO_ErrMsg for the caller to
            ' show.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.Name
        Finally

        End Try

        Return intRtn

    End Function


    ''' <summary>
    ''' XLSテンプレートの帳票データ吐き出し仕事
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns></returns>
    Protected Function PrintData(ByRef PO_ErrMsg As String) As Integer
        ' Builds the report for m_nowDocNm from every slip in m_dtPrintOn: it opens the template,
        ' sorts the slips, calls PrintDenpyo once per slip and ends the report. A progress dialog
        ' named after the document counts the slips and offers cancel. Returns 0 on success; on
        ' failure or cancel it returns -255 with the reason in PO_ErrMsg, and Finally tries to end
        ' the page and the report whatever happened.
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""
            ' A new dialog is created for each document. SubF10Syori's Finally closes one that is
            ' left open.
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ出力中　　" & m_nowDocNm})
            ' The bar range is the number of selected slips, because the loop below advances once
            ' per slip.
            m_frmSyori.SetBarValue(m_dtPrintOn.Rows.Count, 0, 0)

            With XlsxReport1

                .FileName = FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm
                ' The report is started in normal mode under the document name, and PrintDenpyo
                ' then opens pages inside it.
                .Report.Start(AdvanceSoftware.VBReport.ReportMode.Normal, m_nowDocNm)
                .Report.File()

                Dim arrDrTarget As DataRow()


                ' With SortTokskCd the slips are grouped by ascending customer code and, within a
                ' customer, printed newest date first and then highest order number first. Without
                ' it the customer grouping is dropped.
                If MDL_DL02_Main.m_Joken.SortTokskCd = True Then
                    arrDrTarget = m_dtPrintOn.Select("",
                                                     "TOKSK_CD ASC, DEN_YMD DESC, JYU_NO DESC ")
                Else
                    arrDrTarget = m_dtPrintOn.Select("",
                                                     "DEN_YMD DESC, JYU_NO DESC ")
                End If


                Dim intLoop As Integer
                'Page.Start("0")でpage終了時に強制改ページが入る
                'begin上指定の名前で既に開かれているシートがあれば、そこに書き出す
                For intLoop = 0 To arrDrTarget.Length - 1

                    If m_nowDocNm = C_XLS_SHEET_NM_SYUKKO Then
                        Dim arrDrMeisai As DataRow() = m_dtMeisai.Select
                        Dim intSyukkoTargetCnt As Integer = 0

                        For intLoopMeisai As Integer = 0 To arrDrMeisai.Length - 1
                            Dim datarowMeisai As DataRow = arrDrMeisai(intLoopMeisai)
                            'i410 方向性シール・消費税行・直送は対象外
                            If Not (CType(datarowMeisai.Item("DENKU_CD"), String) = "412" Or CType(datarowMeisai.Item("DENKU_CD"), String) = "422") _
                                AndAlso (Not (CType(datarowMeisai.Item("LINE_NO"), Integer) = 256) And CType(datarowMeisai.Item("CHOKUSO_FL"), Integer) = 0) Then
                                intSyukkoTargetCnt = intSyukkoTargetCnt + 1
                            End If
                        Next

                        ' If no loaded line qualifies, the whole document stops with a message,
                        ' using the single-slip wording for direct issue and the all-selected
                        ' wording otherwise. A slip with no qualifying lines while others do
                        ' qualify is skipped inside PrintDenpyo instead.
                        If intSyukkoTargetCnt = 0 Then
                            If m_sokuden Then
                                PO_ErrMsg = "切断のみ、もしくは直送のみの明細のため、出庫票の出力対象外です"
                            Else
                                PO_ErrMsg = "選択した伝票は全て、切断のみ、もしくは直送のみの明細のため、出庫伝票の出力対象外です"
                            End If
                            GoTo ExitPoint
                        End If
                    End If

                    ' JDATA_NO is passed to an Integer parameter through implicit conversion.
                    If PrintDenpyo(arrDrTarget(intLoop).Item("JDATA_NO")) < 0 Then
                        GoTo ExitPoint
                    End If

                    ' The bar advances once per slip, and DoEvents lets a cancel click stop the
                    ' document before the next slip.
                    If m_frmSyori IsNot Nothing Then
                        m_frmSyori.CountUp(0)
                        Application.DoEvents()

                        If m_frmSyori.CancelClicked Then
                            PO_ErrMsg = "処理を中止しました。"
                            GoTo ExitPoint
                        End If
                    End If

                Next


                ' Ends the report after the last slip; PrintDenpyo has already ended each slip's
                ' last page.
                .Report.End()

            End With

            ' On success the dialog is closed here. On failure it stays open for SubF10Syori's
            ' Finally to close.
            If m_frmSyori IsNot Nothing Then
                If m_sokuden = False Then
                    FK01.FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)
                End If
                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If

            intRtn = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.Name
        Finally
            ' Both End calls are wrapped so that an error from them does not replace the return
            ' value or the message.
            Try
                XlsxReport1.Page.End()
            Catch ex2 As Exception
            End Try
            Try
                XlsxReport1.Report.End()
            Catch ex3 As Exception
            End Try
        End Try

ExitPoint:
        Return intRtn

    End Function


    ''' <summary>
    ''' Writes one slip. It selects the slip's lines by JDATA_NO ordered by LINE_NO, sums the slip
    ''' totals, opens page 1, writes each printable line with page breaks, adds the per-rate total
    ''' lines for non-shipping documents, writes the footer totals and ends the last page. Returns 0
    ''' on success or when a shipping slip has no qualifying lines, and otherwise -255 after showing
    ''' the message. The slip needs at least one line, since several steps read arrDrMeisai(0).
    ''' </summary>
    Private Function PrintDenpyo(ByVal PI_JdataNo As Integer) As Integer
        Dim intLineCnt As Integer = 0
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255

        Dim decSumKin As Decimal = 0
        Dim decSumZeiOff As Decimal = 0
        Dim decSumIkkatuZei As Decimal = 0
        Dim decSumInsu As Decimal = 0
        Dim decSumJur As Decimal = 0

        ' intTargetCnt is the position of the next printed line, counted across pages from 1;
        ' intPageCnt is the current page; intLineCnt is the row offset on the current page.
        Dim intTargetCnt As Integer = 0
        Dim intPageCnt As Integer = 0
        Dim intPageRows As Integer

        Dim intSyukkoTargetCnt As Integer = 0

        Try

            ' Cleared for each slip so that one slip's per-rate totals never carry into the next.
            m_TotalByZeirit.Clear()


            With XlsxReport1
                ' The filter and sort are DataTable.Select expressions, so the lines arrive in
                ' ascending LINE_NO order.
                Dim arrDrMeisai As DataRow() = m_dtMeisai.Select("JDATA_NO =" & PI_JdataNo,
                                                                 "LINE_NO ASC")

                Dim datarowMeisai As DataRow
                Dim intLoopMeisai As Integer

                ' This is the same qualifying test PrintData applies, here limited to this slip's
                ' lines.
                If m_nowDocNm = C_XLS_SHEET_NM_SYUKKO Then
                    For intLoopMeisai = 0 To arrDrMeisai.Length - 1
                        datarowMeisai = arrDrMeisai(intLoopMeisai)

                        'i410 方向性シール・消費税行・直送は対象外
                        If Not (CType(datarowMeisai.Item("DENKU_CD"), String) = "412" Or CType(datarowMeisai.Item("DENKU_CD"), String) = "422") _
                            AndAlso (Not (CType(datarowMeisai.Item("LINE_NO"), Integer) = 256) And CType(datarowMeisai.Item("CHOKUSO_FL"), Integer) = 0) Then
                            intSyukkoTargetCnt = intSyukkoTargetCnt + 1
                        End If
                    Next

                    ' Returns 0 so PrintData goes on to the next slip. No page is opened for this
                    ' slip.
                    If intSyukkoTargetCnt = 0 Then
                        '戻り値０で終了したいだけ
                        intRtn = 0
                        GoTo ExitPoint
                    End If
                End If

                ' intPageRows is 5 for the shipping slip and 12 for the other documents.
                Select Case m_nowDocNm
                    Case C_XLS_SHEET_NM_SYUKKO
                        intPageRows = C_DSN_MEISAI_CNT_SYUKKO
                    Case Else
                        intPageRows = C_DSN_MEISAI_CNT
                End Select

                '金額・員数・重量の合計計算
                decSumKin = 0
                ' intTargetCnt starts at 1, so the first printed line is written without moving
                ' the offset.
                intTargetCnt = 1
                'ページ内の明細行数が5行を超えている場合、行が被ってしまう点を修正
                For intLoopMeisai = 0 To arrDrMeisai.Length - 1
                    datarowMeisai = arrDrMeisai(intLoopMeisai)

                    ' The tax mode is read from the first line and applied to every line. Example:
                    ' KIN 1000 and IKKATUZEI 100 add 1000 when that mode is 2 and 1100 otherwise.
                    If CType(arrDrMeisai(0).Item("TAX_PROC_FL"), Integer) = 2 Then       '内税
                        decSumKin = decSumKin + CType(datarowMeisai.Item("KIN"), Decimal)
                    Else
                        decSumKin = decSumKin + (CType(datarowMeisai.Item("KIN"), Decimal) + CType(datarowMeisai.Item("IKKATUZEI"), Decimal))
                    End If
                    decSumZeiOff = decSumZeiOff + CType(datarowMeisai.Item("ZEIOFF"), Decimal)
                    decSumIkkatuZei = decSumIkkatuZei + CType(datarowMeisai.Item("IKKATUZEI"), Decimal)
                    Select Case CType(datarowMeisai.Item("DENKU_CD"), String).Trim
                        Case "412", "422"       'i410 方向性シール
                        Case Else
                            '切断品の場合は員数計・重量計に含めない
                            If CType(datarowMeisai.Item("CUT_KBN"), Integer) <> 2 Then
                                decSumInsu = decSumInsu + CType(datarowMeisai.Item("INSU"), Decimal)
                                decSumJur = decSumJur + CType(datarowMeisai.Item("JUR"), Decimal)
                            End If
                    End Select
                Next

                'ページ数初期設定
                intPageCnt = 1

                'ページ表紙
                Call MakeNewPage(intPageCnt, arrDrMeisai(0))

                '明細書き始め
                For intLoopMeisai = 0 To arrDrMeisai.Length - 1
                    ' A line is printed when its LINE_NO is below FK01.gunyTAX_LAST_LINE_NO and,
                    ' for the shipping slip only, it is not cut, not direct-ship and not 412 or
                    ' 422. The two empty Case branches skip those shipping lines without advancing
                    ' the counter.
                    datarowMeisai = arrDrMeisai(intLoopMeisai)

                    If CType(datarowMeisai.Item("LINE_NO"), Integer) < FK01.gunyTAX_LAST_LINE_NO Then
                        If m_nowDocNm <> C_XLS_SHEET_NM_SYUKKO OrElse
                            CType(datarowMeisai.Item("CUT_KBN"), Integer) <> 2 Then
                            Select Case True
                                Case m_nowDocNm = C_XLS_SHEET_NM_SYUKKO _
                                    AndAlso CType(datarowMeisai.Item("CHOKUSO_FL"), Integer) = 1
                                Case m_nowDocNm = C_XLS_SHEET_NM_SYUKKO _
                                    AndAlso (CType(datarowMeisai.Item("DENKU_CD"), String) = "412" Or CType(datarowMeisai.Item("DENKU_CD"), String) = "422")       'i410 方向性シール
                                Case Else
                                    ' The offset only advances from the second printed line of
                                    ' the slip onward. The first printed line writes at offset 0
                                    ' of the page that MakeNewPage just opened.
                                    If intTargetCnt > 1 Then
                                        If intTargetCnt = intPageRows * intPageCnt + 1 Then '次を加えたときこれからトータルがページ数越えですね、の場合
                                            'ページを増やす
                                            intPageCnt = intPageCnt + 1
                                            Call MakeNewPage(intPageCnt, datarowMeisai)

                                            intLineCnt = 0
                                        Else
                                            If m_nowDocNm = C_XLS_SHEET_NM_SYUKKO Then
                                                intLineCnt = intLineCnt + 2
                                            Else
                                                intLineCnt = intLineCnt + 3
                                            End If
                                        End If
                                    End If
                                    ' Each field is a named template cell moved down by intLineCnt
                                    ' rows.
                                    .Cell("**商品ｺｰﾄﾞ", 0, intLineCnt).Value = CType(datarowMeisai.Item("HIN_CD"), String)
                                    '型注事業部システム対応
                                    If CType(datarowMeisai.Item("SUNPOU_INJI_FL"), Integer) = 0 Then
                                        ' With SUNPOU_INJI_FL 0 the name is the two output name
                                        ' lines when OUTHIN_NM1 is not blank, and HIN_NM1 plus
                                        ' KIKAKU otherwise. With any other flag value, KIKAKU is
                                        ' left out of the name and goes into the dimension cell
                                        ' instead.
                                        If CType(datarowMeisai.Item("OUTHIN_NM1"), String).Trim = "" Then
                                            .Cell("**品名", 0, intLineCnt).Value =
                                                CType(datarowMeisai.Item("HIN_NM1"), String) &
                                    CType(datarowMeisai.Item("KIKAKU"), String)
                                        Else
                                            .Cell("**品名", 0, intLineCnt).Value =
                                                CType(datarowMeisai.Item("OUTHIN_NM1"), String) &
                                    CType(datarowMeisai.Item("OUTHIN_NM2"), String)
                                        End If
                                    Else
                                        If CType(datarowMeisai.Item("OUTHIN_NM1"), String).Trim = "" Then
                                            .Cell("**品名", 0, intLineCnt).Value =
                                                CType(datarowMeisai.Item("HIN_NM1"), String)
                                        Else
                                            .Cell("**品名", 0, intLineCnt).Value =
                                                CType(datarowMeisai.Item("OUTHIN_NM1"), String) &
                                    CType(datarowMeisai.Item("OUTHIN_NM2"), String)
                                        End If
                                    End If
                                    ' Lines with DENKU_CD 490 print only the code, name, remark
                                    ' and tax label. Their quantities, prices and amount are not
                                    ' written, and they add nothing to the per-rate totals.
                                    If CType(datarowMeisai.Item("DENKU_CD"), String) <> "490" Then
                                        '0929UP寸法の処理

                                        Dim strSunpo As String = ""
                                        '型注事業部システム対応
                                        If CType(datarowMeisai.Item("SUNPOU_INJI_FL"), Integer) = 0 Then
                                            ' Builds the dimension text from up to four sizes,
                                            ' each formatted and followed by its unit. Zero sizes
                                            ' are skipped, and ' x ' goes only between printed
                                            ' sizes. Example: sizes 12.5, 0, 3.25 and 0 with unit
                                            ' mm give 12.5mm x 3.25mm.
                                            Dim decSunpo(3) As Decimal
                                            decSunpo(0) = CType(datarowMeisai.Item("SUNPOU_1"), Decimal)
                                            decSunpo(1) = CType(datarowMeisai.Item("SUNPOU_2"), Decimal)
                                            decSunpo(2) = CType(datarowMeisai.Item("SUNPOU_3"), Decimal)
                                            decSunpo(3) = CType(datarowMeisai.Item("SUNPOU_4"), Decimal)
                                            If decSunpo(0) <> 0 Then
                                                ' Trailing zeros and then a trailing point are
                                                ' trimmed from the formatted number, so a text such
                                                ' as 12.50 prints as 12.5.
                                                strSunpo = strSunpo &
                                                    Com06.ToCurrency(
                                                        Com06.ToEffectiveDigit_Zero(Str(decSunpo(0)), 2)
                                                        ).TrimEnd("0").TrimEnd(".")
                                                strSunpo = strSunpo & CType(datarowMeisai.Item("SUNPOU_1_TANI"), String)
                                            End If
                                            ' The ElseIf branch handles a text that is still
                                            ' empty, so the next non-zero size starts the text
                                            ' without a separator.
                                            If strSunpo <> "" Then
                                                If decSunpo(1) <> 0 Then
                                                    strSunpo = strSunpo & " x " &
                                                        Com06.ToCurrency(
                                                            Com06.ToEffectiveDigit_Zero(Str(decSunpo(1)), 2)
                                                            ).TrimEnd("0").TrimEnd(".")
                                                    strSunpo = strSunpo & CType(datarowMeisai.Item("SUNPOU_2_TANI"), String)
                                                End If
                                            ElseIf decSunpo(1) <> 0 Then
                                                strSunpo = strSunpo &
                                                    Com06.ToCurrency(
                                                        Com06.ToEffectiveDigit_Zero(Str(decSunpo(1)), 2)
                                                        ).TrimEnd("0").TrimEnd(".")
                                                strSunpo = strSunpo & CType(datarowMeisai.Item("SUNPOU_2_TANI"), String)
                                            End If
                                            If strSunpo <> "" Then
                                                If decSunpo(2) <> 0 Then
                                                    strSunpo = strSunpo & " x " &
                                                        Com06.ToCurrency(
                                                            Com06.ToEffectiveDigit_Zero(Str(decSunpo(2)), 2)
                                                        ).TrimEnd("0").TrimEnd(".")
                                                    strSunpo = strSunpo & CType(datarowMeisai.Item("SUNPOU_3_TANI"), String)
                                                End If
                                            ElseIf decSunpo(2) <> 0 Then
                                                strSunpo = strSunpo &
                                                    Com06.ToCurrency(
                                                        Com06.ToEffectiveDigit_Zero(Str(decSunpo(2)), 2)
                                                        ).TrimEnd("0").TrimEnd(".")
                                                strSunpo = strSunpo & CType(datarowMeisai.Item("SUNPOU_3_TANI"), String)
                                            End If
                                            If strSunpo <> "" Then
                                                If decSunpo(3) <> 0 Then
                                                    strSunpo = strSunpo & " x " &
                                                        Com06.ToCurrency(
                                                            Com06.ToEffectiveDigit_Zero(Str(decSunpo(3)), 2)
                                                        ).TrimEnd("0").TrimEnd(".")
                                                    strSunpo = strSunpo & CType(datarowMeisai.Item("SUNPOU_4_TANI"), String)
                                                End If
                                            ElseIf decSunpo(3) <> 0 Then
                                                strSunpo = strSunpo &
                                                    Com06.ToCurrency(
                                                        Com06.ToEffectiveDigit_Zero(Str(decSunpo(3)), 2)
                                                        ).TrimEnd("0").TrimEnd(".")
                                                strSunpo = strSunpo & CType(datarowMeisai.Item("SUNPOU_4_TANI"), String)
                                            End If

                                            .Cell("**寸法", 0, intLineCnt).Value = strSunpo
                                        Else
                                            ' When the flag is set, the dimension cell shows
                                            ' KIKAKU and then SUNPOU_4 with its unit, joined by '
                                            ' x ' only when both are present.
                                            If CType(datarowMeisai.Item("KIKAKU"), String).Trim <> "" Then
                                                strSunpo = strSunpo & CType(datarowMeisai.Item("KIKAKU"), String).Trim
                                            End If
                                            If CType(datarowMeisai.Item("SUNPOU_4"), Decimal) <> 0 Then
                                                If strSunpo <> "" Then
                                                    strSunpo = strSunpo & " x "
                                                End If
                                                strSunpo = strSunpo & Com06.ToCurrency(
                                                            Com06.ToEffectiveDigit_Zero(
                                                                Str(
                                                                    CType(datarowMeisai.Item("SUNPOU_4"), String)
                                                                ),
                                                                2
                                                            )
                                                        ).TrimEnd("0").TrimEnd(".")
                                                strSunpo = strSunpo & CType(datarowMeisai.Item("SUNPOU_4_TANI"), String)
                                            End If

                                            .Cell("**寸法", 0, intLineCnt).Value = strSunpo
                                        End If
                                        ' Unit name and price category are written for every
                                        ' printed line that is not a 490 line, even when the
                                        ' quantities are zero.
                                        .Cell("**単位", 0, intLineCnt).Value = CType(datarowMeisai.Item("SUR_TANI_NM"), String)
                                        .Cell("**単価区分", 0, intLineCnt).Value = CType(datarowMeisai.Item("TANKA_KBN"), String)

                                        ' Pieces are printed only when non-zero, and the setting
                                        ' picks the format. Zero uses ToEffectiveDigit_Zero, Space
                                        ' uses ToEffectiveDigit, and any other value uses
                                        ' ToEffectiveDigit_Zero with trailing zeros and the point
                                        ' trimmed, unless the display digit count is 0. Weight and
                                        ' unit price below follow the same rule with their own
                                        ' settings and digit counts.
                                        If CType(datarowMeisai.Item("INSU"), Decimal) <> 0 Then
                                            Select Case m_Joken.SurInjiDecZero
                                                Case OrderSlipReport.enmInjiDecimalZero.Zero
                                                    .Cell("**員数", 0, intLineCnt).Value = Com06.ToCurrency(
                                                                                        Com06.ToEffectiveDigit_Zero(
                                                                                        datarowMeisai.Item("INSU").ToString(),
                                                                                        gKetaSUR_SYOSU_DISP))
                                                Case OrderSlipReport.enmInjiDecimalZero.Space
                                                    .Cell("**員数", 0, intLineCnt).Value = Com06.ToCurrency(
                                                                                        Com06.ToEffectiveDigit(
                                                                                        datarowMeisai.Item("INSU").ToString(),
                                                                                        gKetaSUR_SYOSU_DISP))
                                                Case Else
                                                    If gKetaSUR_SYOSU_DISP = 0 Then
                                                        .Cell("**員数", 0, intLineCnt).Value = Com06.ToCurrency(
                                                                                        Com06.ToEffectiveDigit_Zero(
                                                                                        datarowMeisai.Item("INSU").ToString(),
                                                                                        gKetaSUR_SYOSU_DISP))
                                                    Else
                                                        .Cell("**員数", 0, intLineCnt).Value = Com06.ToCurrency(
                                                                                        Com06.ToEffectiveDigit_Zero(
                                                                                        datarowMeisai.Item("INSU").ToString(),
                                                                                        gKetaSUR_SYOSU_DISP)).TrimEnd("0").TrimEnd(".")
                                                    End If

                                            End Select
                                        End If

                                        If CType(datarowMeisai.Item("JUR"), Decimal) <> 0 Then
                                            Select Case m_Joken.JurInjiDecZero
                                                Case OrderSlipReport.enmInjiDecimalZero.Zero
                                                    .Cell("**重量", 0, intLineCnt).Value = Com06.ToCurrency(
                                                                                        Com06.ToEffectiveDigit_Zero(
                                                                                        datarowMeisai.Item("JUR").ToString(),
                                                                                        gKetaJUR_SYOSU_DISP))
                                                Case OrderSlipReport.enmInjiDecimalZero.Space
                                                    .Cell("**重量", 0, intLineCnt).Value = Com06.ToCurrency(
                                                                                        Com06.ToEffectiveDigit(
                                                                                        datarowMeisai.Item("JUR").ToString(),
                                                                                        gKetaJUR_SYOSU_DISP))

                                                Case Else
                                                    If gKetaJUR_SYOSU_DISP = 0 Then
                                                        .Cell("**重量", 0, intLineCnt).Value = Com06.ToCurrency(
                                                                                        Com06.ToEffectiveDigit_Zero(
                                                                                        datarowMeisai.Item("JUR").ToString(),
                                                                                        gKetaJUR_SYOSU_DISP))
                                                    Else
                                                        .Cell("**重量", 0, intLineCnt).Value = Com06.ToCurrency(
                                                                                        Com06.ToEffectiveDigit_Zero(
                                                                                        datarowMeisai.Item("JUR").ToString(),
                                                                                        gKetaJUR_SYOSU_DISP)).TrimEnd("0").TrimEnd(".")
                                                    End If

                                            End Select
                                        End If
                                        If CType(datarowMeisai.Item("TANKA"), Decimal) <> 0 Then

                                            Select Case m_Joken.TankaInjiDecZero
                                                Case OrderSlipReport.enmInjiDecimalZero.Zero
                                                    .Cell("**単価", 0, intLineCnt).Value = Com06.ToCurrency(
                                                                                        Com06.ToEffectiveDigit_Zero(
                                                                                        datarowMeisai.Item("TANKA").ToString(),
                                                                                        gKetaTANKA_SYOSU_DISP))
                                                Case OrderSlipReport.enmInjiDecimalZero.Space
                                                    .Cell("**単価", 0, intLineCnt).Value = Com06.ToCurrency(
                                                                                        Com06.ToEffectiveDigit(
                                                                                        datarowMeisai.Item("TANKA").ToString(),
                                                                                        gKetaTANKA_SYOSU_DISP))

                                                Case Else
                                                    If gKetaTANKA_SYOSU_DISP = 0 Then
                                                        .Cell("**単価", 0, intLineCnt).Value = Com06.ToCurrency(
                                                                                        Com06.ToEffectiveDigit_Zero(
                                                                                        datarowMeisai.Item("TANKA").ToString(),
                                                                                        gKetaTANKA_SYOSU_DISP))
                                                    Else
                                                        .Cell("**単価", 0, intLineCnt).Value = Com06.ToCurrency(
                                                                                        Com06.ToEffectiveDigit_Zero(
                                                                                        datarowMeisai.Item("TANKA").ToString(),
                                                                                        gKetaTANKA_SYOSU_DISP)).TrimEnd("0").TrimEnd(".")
                                                    End If

                                            End Select
                                        End If

                                        ' The amount gets a #,##0 format and the raw value, and
                                        ' the cell is left blank when the amount is zero.
                                        If CType(datarowMeisai.Item("KIN"), Decimal) <> 0 Then
                                            .Cell("**金額", 0, intLineCnt).Attr.Format = "#,##0"
                                            .Cell("**金額", 0, intLineCnt).Value = datarowMeisai.Item("KIN")
                                        End If

                                        ' Lines with a non-blank KAZEI_CD add to the per-rate
                                        ' totals, and ZEIRIT is converted to Integer on the way.
                                        If Trim(CType(datarowMeisai.Item("KAZEI_CD"), String)) <> "" Then
                                            AddToTotalByZeirit(CType(datarowMeisai.Item("KAZEI_CD"), String),
                                                               CType(datarowMeisai.Item("KAZEI_RM"), String),
                                                               CType(datarowMeisai.Item("ZEIRIT"), Integer),
                                                               CType(datarowMeisai.Item("KIN"), Decimal),
                                                               CType(datarowMeisai.Item("ZEIOFF"), Decimal),
                                                               CType(datarowMeisai.Item("ZEI"), Decimal),
                                                               CType(datarowMeisai.Item("IKKATUZEI"), Decimal))
                                        End If
                                    End If

                                    ' The remark and the tax label are written for every printed
                                    ' line, 490 lines included.
                                    .Cell("**備考", 0, intLineCnt).Value = datarowMeisai.Item("BIKOU")

                                    ' Example: KAZEI_RM R with ZEIRIT 10 prints (R 10%); with
                                    ' ZEIRIT 0 it prints only (R).
                                    If CType(datarowMeisai.Item("ZEIRIT"), Integer) <> 0 Then
                                        .Cell("**明細_課税+税率", 0, intLineCnt).Value = "(" &
                                            CType(datarowMeisai.Item("KAZEI_RM"), String) & " " &
                                            CType(datarowMeisai.Item("ZEIRIT"), Integer) & "%" & ")"
                                    Else
                                        .Cell("**明細_課税+税率", 0, intLineCnt).Value = "(" &
                                            CType(datarowMeisai.Item("KAZEI_RM"), String) & ")"
                                    End If

                                    ' The counter advances only for lines that were actually
                                    ' written, so skipped lines take up no space on the page.
                                    intTargetCnt = intTargetCnt + 1
                            End Select
                        End If
                    End If
                Next


                ' Per-rate total lines are added only to non-shipping documents, and only when
                ' injiKubunKisai is set.
                If m_nowDocNm <> C_XLS_SHEET_NM_SYUKKO Then

                    If m_Joken.injiKubunKisai = True Then           '内外税区分（行）
                        Dim intTaxProcFl As Integer = 0
                        Select Case CType(arrDrMeisai(0).Item("TAX_PROC_FL"), genmTaxProcFl)
                            Case genmTaxProcFl.DenSoto,
                                 genmTaxProcFl.DenUti,
                                 genmTaxProcFl.DenMeisaiSoto
                                ' intTaxProcFl 1 adds a tax line after each amount line for the
                                ' three slip-level modes. With 0 only the amount line is printed.
                                intTaxProcFl = 1
                            Case Else
                                intTaxProcFl = 0
                        End Select

                        ' With no line carrying a tax code, no total lines are added and the page
                        ' layout ends at the last detail line.
                        If m_TotalByZeirit.Count > 0 Then           '明細内に税率マスタがあるとき

                            ' The totals normally start one slot after the last line, leaving that
                            ' slot empty. Example: after 4 lines the offset is 9 and the counter
                            ' 5; the empty slot moves them to 12 and 6, and the first total lands
                            ' at 15. When the page is already full, a new page starts with the
                            ' offset at -3, so the first total's +3 lands at 0.
                            If intTargetCnt = intPageRows * intPageCnt + 1 Then
                                '次を加えたときこれからトータルがページ数越えですね、の場合
                                'ページを増やす
                                intPageCnt = intPageCnt + 1
                                Call MakeNewPage(intPageCnt, arrDrMeisai(0))

                                intLineCnt = -3
                            Else
                                intLineCnt = intLineCnt + 3
                                intTargetCnt = intTargetCnt + 1
                            End If


                            For intLoop As Integer = 0 To m_TotalByZeirit.Count - 1        '課税区分分ループ

                                For intLoopMeisai = 0 To intTaxProcFl

                                    ' The second pass is skipped for a rate of zero, so a
                                    ' zero-rate code prints only its amount line.
                                    If intLoopMeisai <> 1 OrElse m_TotalByZeirit(intLoop).ZEIRIT <> 0 Then
                                        If intTargetCnt = intPageRows * intPageCnt + 1 Then
                                            '次を加えたときこれからトータルがページ数越えですね、の場合
                                            'ページを増やす
                                            intPageCnt = intPageCnt + 1
                                            Call MakeNewPage(intPageCnt, arrDrMeisai(0))
                                            intLineCnt = 0
                                        Else
                                            intLineCnt = intLineCnt + 3
                                        End If

                                        .Cell("**金額", 0, intLineCnt).Attr.Format = "#,##0"

                                        Dim strKazeiZeirit As String = ""
                                        If m_TotalByZeirit(intLoop).ZEIRIT <> 0 Then
                                            strKazeiZeirit = m_TotalByZeirit(intLoop).KAZEI_RM & " " & _
                                                m_TotalByZeirit(intLoop).ZEIRIT & "%"
                                        Else
                                            strKazeiZeirit = m_TotalByZeirit(intLoop).KAZEI_RM
                                        End If


                                        ' Amount lines are labelled tax-included for DenUti and
                                        ' tax-excluded otherwise. Tax lines are labelled as added
                                        ' tax for DenSoto and DenMeisaiSoto and as included tax
                                        ' for DenUti, each followed by the code label and rate.
                                        If intLoopMeisai = 0 Then
                                            Select Case CType(arrDrMeisai(0).Item("TAX_PROC_FL"), genmTaxProcFl)
                                                Case genmTaxProcFl.DenUti
                                                    .Cell("**品名", 0, intLineCnt).Value =
                                                    "税込金額 (" & strKazeiZeirit & ")"
                                                    .Cell("**金額", 0, intLineCnt).Value = m_TotalByZeirit(intLoop).KIN

                                                Case Else
                                                    .Cell("**品名", 0, intLineCnt).Value =
                                                        "税抜金額 (" & strKazeiZeirit & ")"
                                                    .Cell("**金額", 0, intLineCnt).Value = m_TotalByZeirit(intLoop).KIN

                                            End Select

                                        Else
                                            '消費税
                                            Select Case CType(arrDrMeisai(0).Item("TAX_PROC_FL"), genmTaxProcFl)
                                                Case genmTaxProcFl.DenSoto,
                                                     genmTaxProcFl.DenMeisaiSoto
                                                    .Cell("**品名", 0, intLineCnt).Value =
                                                        "消費税   (" & strKazeiZeirit & ")"
                                                    .Cell("**金額", 0, intLineCnt).Value = m_TotalByZeirit(intLoop).ZEI

                                                Case genmTaxProcFl.DenUti
                                                    .Cell("**品名", 0, intLineCnt).Value =
                                                        "内消費税 (" & strKazeiZeirit & ")"
                                                    .Cell("**金額", 0, intLineCnt).Value = m_TotalByZeirit(intLoop).ZEI
                                            End Select
                                        End If
                                        intTargetCnt = intTargetCnt + 1
                                    End If


                                Next
                            Next
                        End If

                    End If
                End If

                ' Footer totals use offset 0 on the current page, which after the loops is the
                ' slip's last page.
                .Cell("**税抜金額", 0, 0).Attr.Format = "#,##0"
                .Cell("**税抜金額", 0, 0).Value = decSumZeiOff
                ' The lump-sum tax is printed only when non-zero. For mode 2 it is shown as text
                ' in parentheses and is not part of the total. Example: amounts of 1,000 with 100
                ' tax show a total of 1,000 and (100).
                If decSumIkkatuZei <> 0 Then

                    If CType(arrDrMeisai(0).Item("TAX_PROC_FL"), Integer) = 2 Then       '内税
                        '内消費税額を差し込む ... さりとて消費税は内税なので内数括弧がけに
                        'KINへの加算・減算は行わず一覧プレビュー時と計上の整合を取り一覧に表示された消費税額で括弧がけ
                        .Cell("**消費税", 0, 0).Value =
                            "(" & decSumIkkatuZei.ToString("#,##0") & ")"
                    Else
                        .Cell("**消費税", 0, 0).Attr.Format = "#,##0"
                        .Cell("**消費税", 0, 0).Value = decSumIkkatuZei
                    End If

                End If
                ' The total is decSumKin as summed above, so it includes lump-sum tax except in
                ' mode 2.
                .Cell("**合計金額", 0, 0).Attr.Format = "#,##0"
                .Cell("**合計金額", 0, 0).Value = decSumKin
                ' Piece and weight totals use the same three-way format choice as the line values,
                ' but unlike the line values they are written even when zero.
                Select Case m_Joken.SurInjiDecZero
                    Case OrderSlipReport.enmInjiDecimalZero.Zero
                        .Cell("**員数計", 0, 0).Value = Com06.ToCurrency(
                                            Com06.ToEffectiveDigit_Zero(
                                                decSumInsu.ToString(),
                                                gKetaSUR_SYOSU_DISP)
                                            )
                    Case OrderSlipReport.enmInjiDecimalZero.Space
                        .Cell("**員数計", 0, 0).Value = Com06.ToCurrency(
                                            Com06.ToEffectiveDigit(
                                                decSumInsu.ToString(),
                                                gKetaSUR_SYOSU_DISP)
                                            )

                    Case Else
                        If gKetaSUR_SYOSU_DISP = 0 Then
                            .Cell("**員数計", 0, 0).Value = Com06.ToCurrency(
                                            Com06.ToEffectiveDigit_Zero(
                                                decSumInsu.ToString(),
                                                gKetaSUR_SYOSU_DISP)
                                            )
                        Else
                            .Cell("**員数計", 0, 0).Value = Com06.ToCurrency(
                                            Com06.ToEffectiveDigit_Zero(
                                                decSumInsu.ToString(),
                                                gKetaSUR_SYOSU_DISP)
                                            ).TrimEnd("0").TrimEnd(".")
                        End If
                End Select

                Select Case m_Joken.JurInjiDecZero
                    Case OrderSlipReport.enmInjiDecimalZero.Zero
                        .Cell("**重量計", 0, 0).Value = Com06.ToCurrency(
                                            Com06.ToEffectiveDigit_Zero(
                                                decSumJur.ToString(),
                                                gKetaJUR_SYOSU_DISP)
                                            )
                    Case OrderSlipReport.enmInjiDecimalZero.Space
                        .Cell("**重量計", 0, 0).Value = Com06.ToCurrency(
                                            Com06.ToEffectiveDigit(
                                                decSumJur.ToString(),
                                                gKetaJUR_SYOSU_DISP)
                                            )

                    Case Else
                        If gKetaJUR_SYOSU_DISP = 0 Then
                            .Cell("**重量計", 0, 0).Value = Com06.ToCurrency(
                                            Com06.ToEffectiveDigit_Zero(
                                                decSumJur.ToString(),
                                                gKetaJUR_SYOSU_DISP)
                                            )
                        Else
                            .Cell("**重量計", 0, 0).Value = Com06.ToCurrency(
                                            Com06.ToEffectiveDigit_Zero(
                                                decSumJur.ToString(),
                                                gKetaJUR_SYOSU_DISP)
                                            ).TrimEnd("0").TrimEnd(".")
                        End If

                End Select

                ' Ends the slip's last page. The next slip's MakeNewPage starts at page 1 and so
                ' does not end a page itself.
                .Page.End()
            End With

            intRtn = 0

        Catch ex As Exception
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "注文請書・出庫伝票", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

ExitPoint:
        Return intRtn

    End Function


    ''' <summary>
    ''' Opens one page for a slip. It ends the previous page unless this is page 1, starts a page on
    ''' the sheet matching m_nowDocNm, repeats the page block and fills every header cell from
    ''' PI_dr. Both the plain and the _S header cells are filled on every document, and callers
    ''' ignore the return value.
    ''' </summary>
    Private Function MakeNewPage(ByVal PI_PageNo As Integer, PI_dr As DataRow) As Boolean

        Dim bolRtn As Boolean = False

        With XlsxReport1
            If PI_PageNo <> 1 Then
                .Page.End()
            End If
            Dim strSheetNm As String = ""

            ' The copy document's name contains a space, while its sheet name uses an underscore.
            ' The other two documents use their own names as sheet names.
            If m_nowDocNm = "注文請書 控" Then
                strSheetNm = "注文請書_控"
            ElseIf m_nowDocNm = C_XLS_SHEET_NM_SYUKKO Then
                strSheetNm = C_XLS_SHEET_NM_SYUKKO
            Else
                strSheetNm = C_XLS_SHEET_NM_COMMON
            End If
            .Page.Start(strSheetNm, "1")

            '---- ページ上部情報
            If m_nowDocNm = C_XLS_SHEET_NM_SYUKKO Then
                ' The repeated block is 42 rows for the shipping slip and 60 for the others.
                .Page.Repeat(1, C_DSN_PAGEROW_SYUKKO)
            Else
                .Page.Repeat(1, C_DSN_PAGEROW)
            End If
            ' Every header value is written again on each page, so continuation pages repeat the
            ' slip header with their own page number.
            .Cell("**Page", 0, 0).Value = PI_PageNo & "ﾍﾟｰｼﾞ"

            .Cell("**受注No", 0, 0).Value = "受注No：" & CType(PI_dr.Item("JYU_NO"), String).Trim

            .Cell("**受注日", 0, 0).Value = "受注日： " & Com06.ToYMDFormat(PI_dr.Item("DEN_YMD"), Com06.FORMAT_DATE_TYPE.JP_YMD)

            .Cell("**得意先郵便番号", 0, 0).Value = CType(PI_dr.Item("TOKSK_POST_NO"), String)
            .Cell("**得意先住所１", 0, 0).Value = CType(PI_dr.Item("TOKSK_ADR1"), String)
            .Cell("**得意先住所２", 0, 0).Value = CType(PI_dr.Item("TOKSK_ADR2"), String)

            .Cell("**得意先TEL", 0, 0).Value = "TEL：" & CType(PI_dr.Item("TOKSK_TELNO"), String)
            .Cell("**得意先FAX", 0, 0).Value = "FAX：" & CType(PI_dr.Item("TOKSK_FAXNO"), String)

            '納期
            .Cell("**納期", 0, 0).Value = Com06.ToYMDFormat(PI_dr.Item("NOUKI_YMD"), Com06.FORMAT_DATE_TYPE.JP_YMD)

            '得意先情報
            If CType(PI_dr.Item("TOKSK_NM2"), String).Trim = "" Then
                ' The honorific follows the last name line: after NM1 when NM2 is blank, and after
                ' NM2 otherwise.
                .Cell("**得意先名１", 0, 0).Value = CType(PI_dr.Item("TOKSK_NM1"), String) & " " &
                                                        CType(PI_dr.Item("TOKSK_KEISYO_NM"), String)
            Else
                .Cell("**得意先名１", 0, 0).Value = CType(PI_dr.Item("TOKSK_NM1"), String)
                .Cell("**得意先名２", 0, 0).Value = CType(PI_dr.Item("TOKSK_NM2"), String) & " " &
                                                        CType(PI_dr.Item("TOKSK_KEISYO_NM"), String)
            End If

            ' The combined name cell joins both trimmed name lines without a space and adds the
            ' honorific after one space.
            .Cell("**得意先名１＋２＋敬称", 0, 0).Value = CType(PI_dr.Item("TOKSK_NM1"), String).Trim() &
                CType(PI_dr.Item("TOKSK_NM2"), String).Trim() & " " &
                CType(PI_dr.Item("TOKSK_KEISYO_NM"), String).Trim()

            '納入先情報 ... この時点では納入先敬称は納入先名に移されている
            '納入先情報があるか？
            If CType(PI_dr.Item("NOUNYU_NM1"), String).Trim <> "" Or
                CType(PI_dr.Item("NOUNYU_NM2"), String).Trim <> "" Then

                ' Delivery title cells are coloured and filled, and 御中 is added to the last
                ' non-blank delivery name line, only when a delivery name exists. Otherwise those
                ' cells keep the template contents.
                If CType(PI_dr.Item("NOUNYU_NM2"), String).Trim = "" Then
                    .Cell("**納入先タイトル_注文請書", 0, 0).Attr.BackColor = Color.FromArgb(22, 54, 92)
                    .Cell("**納入先タイトル_注文請書控", 0, 0).Attr.BackColor = Color.FromArgb(49, 134, 155)
                    .Cell("**納入先タイトル_注文請書", 0, 0).Attr.FontColor = Color.White
                    .Cell("**納入先タイトル_注文請書控", 0, 0).Attr.FontColor = Color.White

                    .Cell("**納入先タイトル_注文請書", 0, 0).Value = "お届け先"
                    .Cell("**納入先タイトル_注文請書控", 0, 0).Value = "お届け先"

                    .Cell("**納入先名１", 0, 0).Value = CType(PI_dr.Item("NOUNYU_NM1"), String) & " 御中"
                Else
                    .Cell("**納入先タイトル_注文請書", 0, 0).Attr.BackColor = Color.FromArgb(22, 54, 92)
                    .Cell("**納入先タイトル_注文請書控", 0, 0).Attr.BackColor = Color.FromArgb(49, 134, 155)
                    .Cell("**納入先タイトル_注文請書", 0, 0).Attr.FontColor = Color.White
                    .Cell("**納入先タイトル_注文請書控", 0, 0).Attr.FontColor = Color.White

                    .Cell("**納入先タイトル_注文請書", 0, 0).Value = "お届け先"
                    .Cell("**納入先タイトル_注文請書控", 0, 0).Value = "お届け先"

                    .Cell("**納入先名１", 0, 0).Value = CType(PI_dr.Item("NOUNYU_NM1"), String)
                    .Cell("**納入先名２", 0, 0).Value = CType(PI_dr.Item("NOUNYU_NM2"), String) & " 御中"
                End If
            End If

            '自社
            .Cell("**自社名", 0, 0).Value = CType(PI_dr.Item("JISYA_KAISYA_NM"), String)
            ' Own-company fields get fixed prefixes for postal code, phone and fax.
            .Cell("**自社郵便番号", 0, 0).Value = "〒" & CType(PI_dr.Item("JISYA_POST_NO"), String)
            .Cell("**自社住所１", 0, 0).Value = CType(PI_dr.Item("JISYA_ADR1"), String)
            .Cell("**自社住所２", 0, 0).Value = CType(PI_dr.Item("JISYA_ADR2"), String)
            .Cell("**自社電話番号", 0, 0).Value = "TEL: " & CType(PI_dr.Item("JISYA_TELNO"), String)
            .Cell("**自社ＦＡＸ", 0, 0).Value = "FAX: " & CType(PI_dr.Item("JISYA_FAXNO"), String)

            .Cell("**担当者名", 0, 0).Value = "担当：" & CType(PI_dr.Item("TAN_NM"), String)

            ' The _S cells repeat order number, dates and person without the prefixes used in the
            ' plain cells.
            .Cell("**受注No_S", 0, 0).Value = CType(PI_dr.Item("JYU_NO"), String)
            '受注日付変換要
            .Cell("**受注日_S", 0, 0).Value = Com06.ToYMDFormat(PI_dr.Item("DEN_YMD"), Com06.FORMAT_DATE_TYPE.JP_YMD)
            '納期変換要
            .Cell("**納期_S", 0, 0).Value = Com06.ToYMDFormat(PI_dr.Item("NOUKI_YMD"), Com06.FORMAT_DATE_TYPE.JP_YMD)
            .Cell("**担当者名_S", 0, 0).Value = CType(PI_dr.Item("TAN_NM"), String)
            .Cell("**先方注文No_S", 0, 0).Value = CType(PI_dr.Item("TOKSK_TNO"), String)
            .Cell("**ご担当者_S", 0, 0).Value = CType(PI_dr.Item("GOTANTOU"), String)
            .Cell("**件名_S", 0, 0).Value = CType(PI_dr.Item("KENMEI"), String)

            '連結
            .Cell("**得意先名_S", 0, 0).Value = CType(PI_dr.Item("TOKSK_NM1"), String).Trim() &
                    CType(PI_dr.Item("TOKSK_NM2"), String).Trim() & " " &
                    CType(PI_dr.Item("TOKSK_KEISYO_NM"), String).Trim()
            '連結（郵便番号 住所１ ２）

            .Cell("**得意先住所_S", 0, 0).Value = CType(PI_dr.Item("TOKSK_POST_NO"), String).Trim() &
                    " " & CType(PI_dr.Item("TOKSK_ADR1"), String).Trim() & " " &
                    CType(PI_dr.Item("TOKSK_ADR2"), String).Trim()
            '納入先住所連結

            .Cell("**納入先住所_S", 0, 0).Value = CType(PI_dr.Item("NOUNYU_POST_NO"), String).Trim() &
                    " " & CType(PI_dr.Item("NOUNYU_ADR1"), String).Trim() & " " &
                    CType(PI_dr.Item("NOUNYU_ADR2"), String).Trim()

            '納入先名連結

            .Cell("**納入先名_S", 0, 0).Value = CType(PI_dr.Item("NOUNYU_NM1"), String) & " " &
                                                  CType(PI_dr.Item("NOUNYU_NM2"), String)

            ' The summary cell joins both trimmed summary lines without a separator.
            .Cell("**摘要", 0, 0).Value = CType(PI_dr.Item("TEKI_NM1"), String).Trim() &
                    CType(PI_dr.Item("TEKI_NM2"), String).Trim()

            ' The customer's order number gets its label only when it is not empty, so a blank
            ' number leaves the cell empty.
            If CType(PI_dr.Item("TOKSK_TNO"), String) <> "" Then
                .Cell("**先方注文Ｎｏ", 0, 0).Value = "ご注文No: " &
                    CType(PI_dr.Item("TOKSK_TNO"), String)
            End If
            .Cell("**メモ_S", 0, 0).Value = CType(PI_dr.Item("MEMO"), String)


            ' The registration number is written only when injiTaxInvoiceNo is set, and this call
            ' names the cell without offsets.
            If m_Joken.injiTaxInvoiceNo = True Then
                .Cell("**自社_登録番号").Value = "登録番号：" & CType(PI_dr.Item("TAXINVOICE_NO"), String)
            End If

        End With

        Return bolRtn
    End Function

    ''' <summary>
    ''' Adds one line's amounts to the entry with the same rate and tax code, creating a new entry
    ''' at the end of the list when none exists, so totals print in order of first appearance.
    ''' Example: lines with code A at 10% for 1000, code B at 8% for 500 and code A at 10% for 200
    ''' give two entries, A 10% with 1200 and B 8% with 500.
    ''' </summary>
    Private Sub AddToTotalByZeirit(ByVal PI_KazeiUriCd As String,
                                    ByVal PI_KazeiUriRm As String,
                                    ByVal PI_Zeirit As Integer,
                                    ByVal PI_Kin As Decimal,
                                    ByVal PI_Zeioff As Decimal,
                                    ByVal PI_LineZei As Decimal,
                                    ByVal PI_IkkatuZei As Decimal)
        Dim strMsg As String = ""
        Dim intPostMeisaiIdx As Integer = -1

        Try
            If m_TotalByZeirit.Count > 0 Then
                For acounter As Integer = 0 To m_TotalByZeirit.Count - 1
                    ' Both the rate and the code must match, so the same code at two different
                    ' rates makes two entries.
                    If m_TotalByZeirit(acounter).ZEIRIT = PI_Zeirit _
                    AndAlso m_TotalByZeirit(acounter).KAZEI_CD = PI_KazeiUriCd Then
                        '該当
                        intPostMeisaiIdx = acounter
                        Exit For
                    End If
                Next
            End If

            Dim typTotal As typTotalByZeirit = New typTotalByZeirit

            If intPostMeisaiIdx = -1 Then
                ' A new entry is zeroed first and then given this line's key, label and amounts.
                typTotal.Initialize()

                typTotal.ZEIRIT = PI_Zeirit
                typTotal.KAZEI_CD = PI_KazeiUriCd
                typTotal.KAZEI_RM = PI_KazeiUriRm

                typTotal.KIN = PI_Kin
                typTotal.ZEIOFF = PI_Zeioff
                typTotal.ZEI = PI_LineZei
                typTotal.IKKATUZEI = PI_IkkatuZei

                m_TotalByZeirit.Add(typTotal)

            Else
                ' Reading a structure item from a List returns a copy, so the changed copy has to
                ' be stored back by index or the sums would be lost.
                typTotal = m_TotalByZeirit(intPostMeisaiIdx)

                typTotal.KIN = typTotal.KIN + PI_Kin
                typTotal.ZEIOFF = typTotal.ZEIOFF + PI_Zeioff
                typTotal.ZEI = typTotal.ZEI + PI_LineZei
                typTotal.IKKATUZEI = typTotal.IKKATUZEI + PI_IkkatuZei

                m_TotalByZeirit(intPostMeisaiIdx) = typTotal
            End If

        Catch ex As Exception
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "注文請書・出庫伝票", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' VBReport設定
    ''' </summary>
    Private Sub XlsxReport1_Error(ByVal sender As Object, ByVal e As AdvanceSoftware.VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error
        ' Errors raised by XlsxReport1 are passed to Com02_JudgeVBReportError together with the
        ' report object.
        Com02.Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub

    ''' <summary>
    ''' Loads two shared printing options from this form's ini section. SortTokskCd is on only for
    ''' 1, and SokudenPreviewOn is off only for 0, so a missing key leaves sorting off and
    ''' direct-issue preview on.
    ''' </summary>
    Private Function ReadIni() As Integer
        Dim strMsg As String = ""
        Dim strData As String = ""
        Dim intRtn As Integer = -255

        Try
            strData = ""
            Call Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "SortTokskCd", strData)
            If strData = "1" Then
                MDL_DL02_Main.m_Joken.SortTokskCd = True
            Else
                MDL_DL02_Main.m_Joken.SortTokskCd = False
            End If

            strData = ""
            Call Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "SokudenPreviewOn", strData)
            If strData = "0" Then
                MDL_DL02_Main.m_Joken.SokudenPreviewOn = False
            Else
                MDL_DL02_Main.m_Joken.SokudenPreviewOn = True
            End If

            intRtn = 0

        Catch ex As Exception
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "注文請書・出庫伝票", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

ExitPoint:
        Return intRtn

    End Function

    ''' <summary>
    ''' Writes the two options back as 1 or 0, the values ReadIni expects. It is called from
    ''' FormClosing.
    ''' </summary>
    Private Function WriteIni() As Integer
        Dim strMsg As String = ""
        Dim intRtn As Integer = -255

        Try

            If MDL_DL02_Main.m_Joken.SortTokskCd Then
                Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SortTokskCd", "1")
            Else
                Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SortTokskCd", "0")
            End If

            If MDL_DL02_Main.m_Joken.SokudenPreviewOn Then
                Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SokudenPreviewOn", "1")
            Else
                Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SokudenPreviewOn", "0")
            End If

            intRtn = 0

        Catch ex As Exception
            strMsg = ex.Message & vbCrLf & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf &
                     (New StackTrace).GetFrame(0).GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "注文請書・出庫伝票", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

ExitPoint:
        Return intRtn

    End Function

    Private Sub btnAllChoose_Click(sender As Object, e As EventArgs) Handles btnAllChoose.Click
        ' Selects every grid row from row 0. SubF10Syori reads only the row start and row count of
        ' each range, so the column span does not change what is printed.
        spdBody.ActiveSheet.AddSelection(0, 0, spdBody_Sheet1.Rows.Count, enmCol.ListEnd - 1)
    End Sub

    Private Sub btnAllCancel_Click(sender As Object, e As EventArgs) Handles btnAllCancel.Click
        ' With the selection cleared, SubF10Syori stops with the no-selection message.
        spdBody.ActiveSheet.Models.Selection.ClearSelection()
    End Sub

    Private Sub rdoHakkoAlready_CheckedChanged(sender As Object, e As EventArgs) Handles rdoHakkoAlready.CheckedChanged
        ' Choosing already-issued while the change-date start is empty fills it with the date one
        ' month back, in yyyyMMdd form with invariant culture, which keeps the text comparisons in
        ' FncErrCheck consistent.
        If rdoHakkoAlready.Checked = True AndAlso txtChgYmdFr.Text.Trim = "" Then
            txtChgYmdFr.Text = Now.AddMonths(-1).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        End If
    End Sub

    Private Sub txtYmdFr_Validated(sender As Object, e As EventArgs) Handles txtNoukiYmdFr.Validated, txtChgYmdFr.Validated
        Dim txtTarget1 As Ctl_GcColorDate
        Dim txtTarget2 As Ctl_GcColorDate

        ' Shared by the delivery-date and change-date From fields. The reference test on sender
        ' picks the matching pair, and any other sender is treated as the delivery-date field.
        If sender Is txtChgYmdFr = True Then
            txtTarget1 = txtChgYmdFr
            txtTarget2 = txtChgYmdTo
        Else
            txtTarget1 = txtNoukiYmdFr
            txtTarget2 = txtNoukiYmdTo
        End If

        If txtTarget2.Text.Trim <> "" Then
            ' A non-blank To that is earlier than the trimmed From is replaced by the From text,
            ' so the range can no longer be reversed.
            If txtTarget2.Text < Trim(txtTarget1.Text) Then
                txtTarget2.Text = txtTarget1.Text
            End If
        End If

    End Sub

    Private Sub txtJyuNoFr_Validated(sender As Object, e As EventArgs) Handles txtJyuNoFr.Validated
        ' Keeps the order-number range in order using the same nine-character padding as
        ' FncErrCheck. Example: From 120 and To 95 pad to six spaces plus 120 and seven spaces
        ' plus 95, so To becomes 120.
        If Trim(txtJyuNoFr.Text) <> "" And Trim(txtJyuNoTo.Text) <> "" Then           '両方ある
            If txtJyuNoTo.Text.PadLeft(9) < txtJyuNoFr.Text.PadLeft(9) Then                '逆転してる
                txtJyuNoTo.Text = txtJyuNoFr.Text
            End If

        Else
            ' A From with an empty To is copied into To, making a range of a single order number.
            If Trim(txtJyuNoFr.Text) <> "" And Trim(txtJyuNoTo.Text) = "" Then      'まともに入れてるが　Toだけない
                txtJyuNoTo.Text = txtJyuNoFr.Text
            End If
        End If
    End Sub

End Class
