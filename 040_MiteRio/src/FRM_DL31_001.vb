' Lists slip rows that match a date, supplier, warehouse, item and update-date filter in a
' spreadsheet grid, and prints one label per selected row through a bpac document. The constructor
' restores the window geometry and fills the cboJigyou and printer combos. Load then either
' switches to input mode or, when launched with the 仕入即伝 parameter, runs search, select-all and
' F10 printing unattended and closes. A search copies the filter into m_Joken, ReadData runs the
' query, and ShowData fills the grid from m_dtDenpyo, while a progress form held in m_frmSyori
' tracks both steps and can cancel them. F10 copies the selected rows into m_dtPrintOn for
' PrintData, SubChangeMode decides which function keys are usable, and closing saves the geometry
' and printer for the next start.
Option Explicit On

Imports FarPoint.Win.Spread

''' <summary>
''' The SubF5Syori to SubF11Syori members override base-class members, and only SubF10Syori has a
''' body. SubChangeMode enables F10 only, and only in Hyoji mode.
''' </summary>
Public Class FRM_DL31_001
    Inherits FRM_COM01_001

    'スプレッドスタイル定義定数
    Const C_STYLENAME_TEXT As String = "styText"                         '文字列
    ''' <summary>
    ''' ShowData assigns these styles by name, so each one must first be registered in SetSpdDefine
    ''' under the same string.
    ''' </summary>
    Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"         '文字列（右詰）
    Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"         '文字列（中央）
    Const C_STYLENAME_CURRENCY As String = "styCurrencyTextCnter"   '通貨（中央）

    ''' <summary>
    ''' SubF10Syori's existence check and PrintData's Open both join this name to gstrXlsDirNm with
    ''' a backslash, so the two paths are the same file.
    ''' </summary>
    Const C_LABEL_TEMPLATE As String = "DL31_入荷ラベル.lbx"          'テンプレートファイル

    ''' <summary>
    ''' Holds the mode last passed to SubChangeMode; it is assigned after the Select even when the
    ''' value was not recognised.
    ''' </summary>
    Private m_mode As MyMode                                            '画面モード
    ''' <summary>
    ''' InitErr disables every function key and hides pnl1; Init shows pnl1 with no results; Hyoji
    ''' shows the results and enables only F10.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        Init = 1
        Hyoji = 2
    End Enum

    '見出し列インデックス
    Private Enum enmCol
        ''' <summary>
        ''' Column indices of spdBody in display order. ListEnd equals the column count (9), and
        ''' ListEnd - 1 is used as the column span when rows are selected; the first two columns are
        ''' the frozen ones set in SetSpdDefine.
        ''' </summary>
        DenYmd = 0          '仕入日
        DenNo               '仕入伝票No
        SirskRm             '仕入先略名
        HinCd               '商品コード
        HinNm               '品名
        Sunpou              '寸法
        Nagasa              '長さ
        LotNo               'ロットNo
        InpmnRm             '入力担当者略名
        ListEnd
    End Enum

    ''' <summary>
    ''' Set only in Load for the 仕入即伝 launch. While it is True, the cleanup code does not bring the
    ''' form to the front, because the form is hidden, and the printer-model error adds advice to
    ''' choose the printer from the main menu.
    ''' </summary>
    Private m_sokuden As Boolean = False        '即伝発行フラグ

    ''' <summary>
    ''' Result set of the latest ReadData call; ReadData disposes the previous set before creating
    ''' the next one.
    ''' </summary>
    Private m_ds As DataSet                             'データセット


    '============================================================================
    '   NAME        :FRM_DL31_001
    '   Description :コンストラクタ
    '============================================================================
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        Dim strMsg As String = ""
        Dim strWork As String = ""

        ' Any failure here puts text in strMsg; the Finally then shows it and sets DialogResult to
        ' Abort.
        Try
            ' InitializeComponent() 呼び出しの後で初期化を追加します。
            Me.Text = lblFrmTitle.Text
            ' pnl1 starts hidden. SubChangeMode(Init) makes it visible on a normal start, and the
            ' 仕入即伝 path keeps it hidden.
            pnl1.Visible = False
            pnl1.Dock = System.Windows.Forms.DockStyle.Fill

            'ウィンドウ状態を復元する 
            If (Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strWork) = 0) And (strWork <> "") Then
                ' WindowState is saved as CStr of the enum, which is its numeric text, so it is
                ' compared with CStr of each member. A saved Maximized state is restored, a saved
                ' Minimized state is left alone so the form opens at its default size, and any
                ' other value restores the saved size and position.
                If (strWork = CStr(System.Windows.Forms.FormWindowState.Maximized)) Then
                    Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
                ElseIf (strWork = CStr(System.Windows.Forms.FormWindowState.Minimized)) Then
                Else
                    '最後にフォームを閉じたときの状態に復元する 
                    If (Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strWork) = 0) And (strWork <> "") Then
                        ' CInt throws on non-numeric text; that lands in the Catch, which aborts
                        ' the form.
                        Me.Width = CInt(strWork)
                    End If
                    If (Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strWork) = 0) And (strWork <> "") Then
                        Me.Height = CInt(strWork)
                    End If
                    If (Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strWork) = 0) And (strWork <> "") Then
                        Me.Top = CInt(strWork)
                    End If
                    If (Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strWork) = 0) And (strWork <> "") Then
                        Me.Left = CInt(strWork)
                    End If
                End If
            End If

            'パラメータクラスを初期化
            m_Joken.Initialize()

            ' ReadIni reads no keys and returns 0; the saved printer setting is read in
            ' InitPrinter instead.
            ReadIni()

            ' The order of these SendToBack calls sets the z-order, which WinForms also uses as
            ' docking order: pnlTitle, sent to the back last, is docked first.
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()
            spdBody.Visible = False
            spdBody.Dock = System.Windows.Forms.DockStyle.Fill

            ' On failure SetSpdDefine has already shown its message. The rest of the setup is
            ' skipped, and the form is marked Abort so it is not shown.
            If SetSpdDefine() <> 0 Then
                Me.DialogResult = DialogResult.Abort
                Return
            End If

            '伝票日にシステム日付を初期値として設定
            txtDenYmdFr.Text = Now.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            txtDenYmdTo.Text = ""

            txtSoukoCd.Text = ""                        '倉庫ｺｰﾄﾞ
            txtSoukoCd.CdCheck()
            txtSirskCd.Text = ""                        '仕入先ｺｰﾄﾞ
            txtSirskCd.CdCheck()
            txtHinCd.Text = ""                          '商品ｺｰﾄﾞ
            txtHinCd.CdCheck()
            txtChgYmdFr.Text = ""
            txtChgYmdTo.Text = ""

            '事業所コンボボックス設定
            FK04_SetCombo_Jigyou(True, strMsg, cboJigyou)
            ' Selects the combo entry that matches m_Joken.JigyouCd as initialised above; ReadData
            ' later copies the selected item's Tag back into m_Joken.
            FK04_GetComboSelectIndex(cboJigyou, m_Joken.JigyouCd, True, -1, 0)

            'プリンタコンボ
            InitPrinter(strMsg)

        Catch ex As Exception
            Dim stackFrame As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stackFrame.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "入荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub

    '============================================================================
    '   NAME        :Load
    '   Description :フォームロード
    '============================================================================
    Private Sub FRM_DL31_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strMsg As String = ""

        Try
            ' Activeプログラムの更新
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, strMsg) < 0 Then
                Exit Sub
            End If

            'ShortCut キー設定 
            SetShortcuts(Me, GcShortcut1, Nothing, True)

            'パラメータ 
            If gstrAddParam.Length > 3 _
                    AndAlso gstrAddParam(2) = "仕入即伝" Then
                ' For the 仕入即伝 launch, index 2 carries the marker text and index 3 the slip data
                ' number; the Length > 3 test ensures index 3 exists. A blank number exits through
                ' the Finally, which shows the message and disables the keys.
                If gstrAddParam(3).Trim() = "" Then
                    strMsg = "即伝発行する仕入データNoが指定されていません"
                    Exit Sub
                Else
                    ' InitErr hides pnl1 before the hidden automatic run. btnSearch later switches
                    ' to Hyoji, and SubF10Syori is called directly rather than through the key.
                    SubChangeMode(MyMode.InitErr)

                    'パラメータを即伝と判断して自動処理
                    m_sokuden = True
                    Me.Visible = False

                    '印字対象伝票№に設定
                    m_Joken.DataNo = gstrAddParam(3)

                    '検索（一覧表示）処理
                    btnSearch_Click(Nothing, Nothing)

                    '全件選択クリック（発行対象）
                    btnAllChoose_Click(Nothing, Nothing)

                    'Ｆ１０印刷処理
                    Me.SubF10Syori()

                    '画面を閉じる
                    Me.Close()
                End If
            Else
                '通常処理
                SubChangeMode(MyMode.Init)
            End If

        Catch ex As Exception
            Dim stackFrame As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stackFrame.GetMethod().Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "入荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                '印字処理ボタン無効
                SubChangeMode(MyMode.InitErr)
            End If
        End Try

    End Sub

    '============================================================================
    '   NAME        :FRM_DL31_001_FormClosing
    '   Description :フォームがクローズ処理
    '============================================================================
    Private Sub FRM_DL31_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Runs on every close, including the automatic close after 仕入即伝 printing, so geometry and
        ' printer are saved then too.
        FK01_WriteOpeLog("終了", "")

        'ウィンドウ状態を保存する 
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))

        ' WriteIni saves the printer combo's current text, which InitPrinter reads back as the
        ' preferred printer on the next start.
        WriteIni()

    End Sub

    '============================================================================
    '   NAME        :FRM_DL31_001_KeyDown
    '   Description :フォームキー処理
    '     ※ボタンイベントから起動されるメッセージ表示中は実行しない
    '============================================================================
    Private Sub FRM_DL31_001_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' Returns early while the active control's drop-down is open, so F1 is not acted on at
        ' that moment.
        If GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then
            Exit Sub
        End If

        ' The form is disabled while a search or print runs, so this check keeps F1 from starting
        ' a second search during that time.
        If (Me.Enabled = True) Then
            Select Case e.KeyCode
                Case Keys.F1
                    e.Handled = True
                    btnSearch_Click(Nothing, Nothing)
            End Select
        End If

    End Sub

    '============================================================================
    '   NAME        :SetSpdDefine
    '   Description :スプレッドの初期化
    '============================================================================
    Private Function SetSpdDefine() As Integer
        Dim strWk As String = ""
        ' Starts at -255 and becomes 0 only when all four named styles register. Each
        ' AddNamedStyle call returns nonzero on failure and can leave its message in strWk, which
        ' the Finally shows.
        SetSpdDefine = -255

        Try
            spdBody.TabStripPlacement = FarPoint.Win.Spread.TabStripPlacement.Top

            SpdComm.SetFocusIndicator(spdBody)

            SpdComm.ChangeInputmap(spdBody)

            spdBody_Sheet1.Columns.Default.Resizable = True
            spdBody_Sheet1.Rows.Default.Resizable = False

            'オペレーションモード、先頭列固定
            spdBody_Sheet1.OperationMode = OperationMode.ExtendedSelect
            ' Keeps the DenYmd and DenNo columns in view while the grid scrolls sideways.
            spdBody_Sheet1.FrozenColumnCount = 2

            '行ヘッダー表示off
            spdBody_Sheet1.RowHeader.Visible = False

            If SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT, strWk, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center) <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT_RIGHT, strWk, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center) <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Text(spdBody, C_STYLENAME_TEXT_CENTER, strWk, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) <> 0 Then Exit Try
            If SpdComm.AddNamedStyle_Currency(spdBody, C_STYLENAME_CURRENCY, 0, -99999999999999, 99999999999999, True, strWk, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then Exit Try

            SetSpdDefine = 0
        Catch ex As Exception
            Dim stackFrame As StackFrame = (New StackTrace()).GetFrame(0)
            strWk = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stackFrame.GetMethod().Name
        Finally
            If strWk <> "" Then
                MessageBox.Show(strWk, "入荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    '============================================================================
    '   NAME        :btnSyosai_Click
    '   Description :詳細設定ボタン押下処理
    '============================================================================
    Private Sub btnSyosai_Click(sender As Object, e As EventArgs) Handles btnSyosai.Click
        Dim strMsg As String = ""
        Dim frmJoken As FRM_DL31_002 = Nothing

        Try

            ' Only an OK result from the modal FRM_DL31_002 reruns the search; the Finally
            ' disposes the dialog whether or not it was confirmed.
            frmJoken = New FRM_DL31_002()
            If frmJoken.ShowDialog(Me) <> DialogResult.OK Then
                Exit Try
            End If

            '画面再表示
            btnSearch_Click(Nothing, Nothing)

        Catch ex As Exception
            Dim stackFrame As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stackFrame.GetMethod().Name
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "入荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            If frmJoken IsNot Nothing Then
                frmJoken.Dispose()
                frmJoken = Nothing
            End If
        End Try
    End Sub

    '============================================================================
    '   NAME        :btnSearch_Click
    '   Description :検索ボタン押下処理
    '============================================================================
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Dim strMsg As String = ""

        Try
            ' The form stays disabled with a wait cursor until the Finally, which re-enables it on
            ' every exit, including the early Exit Sub returns inside the Try.
            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            spdBody.Visible = False
            Panel2.Visible = False

            'チェック処理        '警告処理あり
            If FncErrCheck() < 0 Then
                Exit Sub
            End If

            ' Logs the filters before the query runs, so a search that finds nothing is logged as
            ' well.
            FK01_WriteOpeLog("検索", "仕入日: " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text _
                             & ", 仕入先コード: " & txtSirskCd.Text _
                             & ", 倉庫コード: " & txtSoukoCd.Text _
                             )

            'メッセージ表示
            If m_frmSyori Is Nothing Then
                m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中", "データ表示中"})
                m_frmSyori.SetBarValue(1, 0, 0)
            End If
            'データ取得処理
            If ReadData() < 0 Then
                Exit Sub
            End If
            ' With no rows, the Finally shows the message and focus returns to the From date; the
            ' grid stays hidden because it was hidden at the start.
            If m_dtDenpyo.Rows.Count < 1 Then
                '０件
                strMsg = "集計結果は０件でした。"
                '伝票日へフォーカス
                Me.ActiveControl = txtDenYmdFr
                Exit Sub
            End If

            If m_dtDenpyo.Rows.Count <> 0 Then
                'データが配列に生成されたら、件数表示
                lblDataCnt.Text = m_dtDenpyo.Rows.Count.ToString("#,##0 件")

                If m_frmSyori IsNot Nothing Then
                    ' Passes the row count before ShowData runs, since ShowData calls CountUp(1)
                    ' once per row.
                    m_frmSyori.SetBarValue(m_dtDenpyo.Rows.Count, 0, 0)
                End If
                'データ表示処理
                If ShowData() < 0 Then
                    Exit Sub
                End If
                spdBody.Visible = True

                'フォーカスを先頭行の仕入日のセルへ設定
                spdBody.ActiveSheet.SetActiveCell(0, 1)
                spdBody.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
                spdBody.ActiveSheet.SetActiveCell(0, 0)
                spdBody.ShowActiveCell(VerticalPosition.Bottom, HorizontalPosition.Right)

            End If

            '実行中メッセージ非表示
            If (m_frmSyori Is Nothing) = False Then
                ' Bringing the form to the front is skipped in 仕入即伝 mode because the form is
                ' hidden there.
                If (m_sokuden = False) Then
                    ' 最前面に移動
                    FK01_FncToTopGamen(Me.Handle, strMsg)
                End If
                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If

            ' 先頭行選択状態にする
            spdBody.ActiveSheet.AddSelection(0, 0, 1, CInt(enmCol.ListEnd) - 1)

            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default

            ' ShowData already switched to Hyoji; this call runs after the progress form has
            ' closed and again sets focus to spdBody.
            SubChangeMode(MyMode.Hyoji)

        Catch ex As Exception
            Dim stackFrame As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stackFrame.GetMethod().Name
        Finally
            ' Cleanup for the paths that left early. Errors while closing the progress form are
            ' swallowed, so the form is still re-enabled and the message still shows.
            Try
                If (m_frmSyori Is Nothing) = False Then
                    If (m_sokuden = False) Then
                        ' 最前面に移動
                        FK01_FncToTopGamen(Me.Handle, "")
                    End If
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch

            End Try
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "入荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '============================================================================
    '   NAME        :FncErrCheck
    '   Description :検索ボタン押下処理時エラーチェック
    '============================================================================
    Private Function FncErrCheck() As Integer

        Dim strMsg As String = ""
        ' Returns 0 when the input is valid and -255 otherwise. Both range checks compare the
        ' yyyyMMdd text directly, which works because fixed-width digit strings sort in the same
        ' order as the dates they spell, and each check runs only when both ends are filled.
        FncErrCheck = -255

        Try
            '上記に問題なければフォーカスをコード入力可能な状態に戻す
            txtSirskCd.CdCheck()
            txtHinCd.CdCheck()

            '日からの指定がある時
            If Trim(txtDenYmdFr.Text) <> "" And Trim(txtDenYmdTo.Text) <> "" Then
                ' A reversed range moves focus to the To box and shows its message here, leaving
                ' strMsg empty, so the Finally adds nothing.
                If txtDenYmdFr.Text > txtDenYmdTo.Text Then
                    Me.ActiveControl = txtDenYmdTo
                    MessageBox.Show("仕入日の範囲指定が不正です", "入荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If

            '更新日の範囲指定がある時
            If Trim(txtChgYmdFr.Text) <> "" And Trim(txtChgYmdTo.Text) <> "" Then
                If txtChgYmdFr.Text > txtChgYmdTo.Text Then
                    Me.ActiveControl = txtChgYmdTo
                    MessageBox.Show("更新日の範囲指定が不正です", "入荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If

            FncErrCheck = 0
        Catch ex As Exception
            Dim stackFrame As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stackFrame.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "入荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    '============================================================================
    '   NAME        :ReadData
    '   Description :データ読み込み処理
    '============================================================================
    Private Function ReadData() As Integer
        Dim strMsg As String = ""
        ReadData = -255

        Try
            'パラメータセット
            m_Joken.DenYmdFr = txtDenYmdFr.Text.Trim()          '伝票期間Fr
            m_Joken.DenYmdTo = txtDenYmdTo.Text.Trim()      '伝票期間To
            m_Joken.SirskCd = txtSirskCd.Text.Trim()            '仕入先ｺｰﾄﾞ
            m_Joken.SoukoCd = txtSoukoCd.Text.Trim()            '倉庫コード

            m_Joken.HinCd = txtHinCd.Text.Trim()                '商品コード
            m_Joken.ChgYmdFr = txtChgYmdFr.Text.Trim()          '更新日Fr
            m_Joken.ChgYmdTo = txtChgYmdTo.Text.Trim()          '更新日To


            ' Needs a selected cboJigyou item; with none, SelectedItem is Nothing, and reading Tag
            ' throws an exception that the Catch reports.
            m_Joken.JigyouCd = CStr(cboJigyou.SelectedItem.Tag).Trim()      '事業所

            If m_frmSyori IsNot Nothing Then
                m_frmSyori.SetBarValue(1, 0, 0)
            End If

            ' The previous DataSet is disposed before a new one is made, so repeated searches do
            ' not keep old results alive.
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If

            m_ds = New DataSet

            '伝票データ取得クエリー実行
            If SlipQueryModule.GetData_Denpyo(m_ds, strMsg) < 0 Then
                Exit Try
            End If

            ' DoEvents lets the progress form repaint and receive a Cancel click. A cancel returns
            ' -255 with the stop message.
            If m_frmSyori IsNot Nothing Then
                m_frmSyori.CountUp(0)
                System.Windows.Forms.Application.DoEvents()
                If m_frmSyori.CancelClicked = True Then
                    strMsg = "処理を中止しました。"
                    Exit Try
                End If
            End If

            ReadData = 0
        Catch ex As Exception
            Dim stackFrame As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stackFrame.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "入荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    '============================================================================
    '   NAME        :ShowData
    '   Description :一覧表示処理
    '============================================================================
    Private Function ShowData() As Integer
        Dim strMsg As String = ""

        ShowData = -255

        Try
            With spdBody_Sheet1
                ' The grid gets exactly one row per data row, so a grid row index is also an
                ' m_dtDenpyo row index; SubF10Syori depends on this when it maps selected rows
                ' back to data.
                .RowCount = m_dtDenpyo.Rows.Count

                ' Every cell first gets left-aligned text; the DenNo and Nagasa columns are then
                ' right-aligned and the LotNo column centred.
                .Cells(0, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                .Cells(0, enmCol.DenNo, .RowCount - 1, enmCol.DenNo).StyleName = C_STYLENAME_TEXT_RIGHT
                .Cells(0, enmCol.Nagasa, .RowCount - 1, enmCol.Nagasa).StyleName = C_STYLENAME_TEXT_RIGHT
                .Cells(0, enmCol.LotNo, .RowCount - 1, enmCol.LotNo).StyleName = C_STYLENAME_TEXT_CENTER

                For intRow As Integer = 0 To m_dtDenpyo.Rows.Count - 1
                    Dim drRow As DataRow = m_dtDenpyo.Rows(intRow)

                    .Cells(intRow, enmCol.DenYmd).Text = Com06_DayFmt(drRow.Item("DEN_YMD").ToString())
                    .Cells(intRow, enmCol.DenNo).Text = drRow.Item("DEN_NO").ToString()
                    .Cells(intRow, enmCol.SirskRm).Text = drRow.Item("SIRSK_RM").ToString()
                    .Cells(intRow, enmCol.HinCd).Text = drRow.Item("HIN_CD").ToString()
                    .Cells(intRow, enmCol.HinNm).Text = drRow.Item("HIN_NM1").ToString()
                    ' Non-zero dimensions are joined in order with " x ", and zeros are skipped.
                    ' For example, 12, 0, 30 gives "12 x 30", 0, 5, 0 gives "5", and all zeros
                    ' give an empty cell. PrintData builds the label text the same way.
                    Dim decSunpou(2) As Decimal
                    Dim strSunpou As String = ""

                    decSunpou(0) = CDec(drRow.Item("SUNPOU_1"))
                    decSunpou(1) = CDec(drRow.Item("SUNPOU_2"))
                    decSunpou(2) = CDec(drRow.Item("SUNPOU_3"))

                    For idx As Integer = 0 To 2
                        If strSunpou <> "" Then
                            If decSunpou(idx) <> 0 Then
                                strSunpou &= " x " & decSunpou(idx)
                            End If
                        Else
                            If decSunpou(idx) <> 0 Then
                                strSunpou &= decSunpou(idx)
                            End If
                        End If
                    Next

                    .Cells(intRow, enmCol.Sunpou).Text = strSunpou

                    ' The grid formats NAGASA through Format_DecToString even when it is zero,
                    ' whereas PrintData leaves a zero NAGASA blank on the label.
                    .Cells(intRow, enmCol.Nagasa).Text = Format_DecToString(CDec(drRow.Item("NAGASA")), m_Joken.SunpouInjiDecZero, 2)
                    .Cells(intRow, enmCol.LotNo).Text = drRow.Item("LOT_NO").ToString()
                    .Cells(intRow, enmCol.InpmnRm).Text = drRow.Item("INPMAN_RM").ToString()

                    '進捗表示更新処理
                    If m_frmSyori IsNot Nothing Then
                        m_frmSyori.CountUp(1)
                        System.Windows.Forms.Application.DoEvents()
                        If m_frmSyori.CancelClicked = True Then
                            strMsg = "処理を中止しました。"
                            Exit Try
                        End If
                    End If
                Next
            End With

            SubChangeMode(MyMode.Hyoji)

            ShowData = 0
        Catch ex As Exception
            Dim stackFrame As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stackFrame.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "入荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    '============================================================================
    '   NAME        :SubChangeMode
    '   Description :モード切り替え処理
    '============================================================================
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim strMsg As String = ""

        Try
            ' Each mode sets all seven keys from F5 to F11, so a switch never leaves a key enabled
            ' from the previous mode.
            Select Case PI_Mode
                Case MyMode.InitErr
                    pnl1.Visible = False
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                ' Init also hides Panel2 and puts focus on the From date for a fresh search.
                Case MyMode.Init
                    pnl1.Visible = True
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    Panel2.Visible = False
                    Me.ActiveControl = txtDenYmdFr

                Case MyMode.Hyoji
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    Panel2.Visible = True
                    spdBody.Visible = True
                    Me.ActiveControl = spdBody

                ' An unknown value is reported, but m_mode is still set to it below.
                Case Else
                    strMsg = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"
            End Select

            m_mode = PI_Mode

        Catch ex As Exception
            Dim stackFrame As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stackFrame.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "入荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '============================================================================
    '   NAME        :SubF5Syori
    '   Description :F5：クリアボタン処理
    '============================================================================
    Protected Overrides Sub SubF5Syori()

    End Sub
    '============================================================================
    '   NAME        :SubF6Syori
    '   Description :F6：伝票ボタン処理
    '============================================================================
    Protected Overrides Sub SubF6Syori()
    End Sub
    '============================================================================
    '   NAME        :SubF8Syori
    '   Description :F8：削除ボタン処理
    '============================================================================
    Protected Overrides Sub SubF8Syori()

    End Sub

    '============================================================================
    '   NAME        :SubF9Syori
    '   Description :F9：行挿入ボタン処理
    '============================================================================
    Protected Overrides Sub SubF9Syori()

    End Sub

    '============================================================================
    '   NAME        :SubF10Syori
    '   Description :F10：発行ボタン処理
    '============================================================================
    Protected Overrides Sub SubF10Syori()

        Dim strMsg As String = ""

        Try

            Dim selections() As FarPoint.Win.Spread.Model.CellRange

            '選択された行を取得
            selections = spdBody_Sheet1.GetSelections()

            ' With nothing selected, the method leaves with a message; the Finally restores the
            ' form and shows the message.
            If selections.Length = 0 Then
                strMsg = "出力対象データが選択されていません　一覧から出力したいデータを選択してください"
                Exit Sub
            End If

            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' The template's presence is checked before the printer check and before any data is
            ' copied, so a missing file stops before PrintData starts a print job.
            If Com05_CheckFileExist(gstrXlsDirNm & "\" & C_LABEL_TEMPLATE, False) <> 0 Then
                strMsg = "テンプレートファイルがありません" & vbCrLf & "(" & gstrXlsDirNm & "\" & C_LABEL_TEMPLATE & ")"
                Exit Sub
            End If

            '機種チェック
            'プリンタ名称取得
            If Com03_GetPrinterInfo(cboPrinter.SelectedItem.Text).pDriverName.IndexOf("820NWB") = -1 Then
                strMsg = "機種が　820NWB　のプリンタを指定してください"
                If m_sokuden Then
                    strMsg &= vbCrLf & "メインメニューから「入荷ラベル」を表示し、あらかじめプリンタを選択してください"
                End If
                Exit Sub
            End If

            'スプレッドの選択行の行部分をテーブルにコンバート
            m_dtPrintOn = m_dtDenpyo.Clone()
            ' Each selection range contributes its rows in turn, so labels print in the order the
            ' ranges were selected, not in grid order. A row covered by two overlapping ranges is
            ' imported only once. Only Row and RowCount of a range are read, so its columns
            ' do not matter.
            Dim lstImported As New List(Of Integer)
            For i As Integer = 0 To selections.Length - 1
                For j As Integer = 0 To selections(i).RowCount - 1
                    Dim row As Integer = selections(i).Row + j
                    If Not lstImported.Contains(row) Then
                        lstImported.Add(row)
                        m_dtPrintOn.ImportRow(m_dtDenpyo.Rows(row))
                    End If
                Next
            Next

            ' Logs the DEN_NO of the first imported row, which is the first row of the first
            ' selection range, together with the number of labels.
            FK01_WriteOpeLog("発行", "1行目の仕入No: " & CInt(m_dtPrintOn.Rows(0).Item("DEN_NO")) & ", 指定件数: " & m_dtPrintOn.Rows.Count)

            '印字処理実行
            PrintData(strMsg)

        Catch ex As Exception
            Dim stackFrame As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stackFrame.GetMethod().Name
        Finally
            ' Closes any progress form still open before the form is re-enabled. Errors while
            ' closing are ignored so the message below still shows.
            Try
                '印刷メッセージ非表示
                If m_frmSyori Is Nothing = False Then
                    If m_sokuden = False Then
                        ' 最前面に移動
                        FK01_FncToTopGamen(Me.Handle, "")
                    End If
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch

            End Try
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "入荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '============================================================================
    '   NAME        :SubF11Syori
    '   Description :F11：戻るボタン処理
    '============================================================================
    Protected Overrides Sub SubF11Syori()

    End Sub

    '============================================================================
    '   NAME        :PrintData
    '   Description :使用データ印刷処理
    '============================================================================
    Protected Function PrintData(ByRef PO_ErrMsg As String) As Integer

        Dim lbl As bpac.DocumentClass = Nothing

        ' Returns 0 after the whole batch has printed and -255 otherwise, with the reason in
        ' PO_ErrMsg.
        PrintData = -255

        Try
            PO_ErrMsg = ""

            ' A new bpac document is created on each call. On success it is closed and set to
            ' Nothing, so the Finally does not close it again; on failure the Finally closes it.
            lbl = New bpac.DocumentClass()

            ' A one-stage progress form sized to the number of labels; the Finally closes it and
            ' clears m_frmSyori on every path.
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ出力中"})
            m_frmSyori.SetBarValue(m_dtPrintOn.Rows.Count, 0, 0)

            'ラベルテンプレート設定
            If lbl.Open(gstrXlsDirNm & "\" & C_LABEL_TEMPLATE) = False Then
                PO_ErrMsg = "テンプレートファイルのオ－プンに失敗しました" & vbCrLf & lbl.ErrorCode
                Exit Try
            End If

            'プリンタ設定
            lbl.SetPrinter(cboPrinter.SelectedItem.Text, True)
            lbl.SetMediaById(lbl.Printer.GetMediaId(), True)

            '印刷開始
            lbl.StartPrint("", bpac.PrintOptionConstants.bpoDefault)

            For dtRow As Integer = 0 To m_dtPrintOn.Rows.Count - 1
                'ラベル変数に値を設定
                With m_dtPrintOn.Rows(dtRow)

                    ' These object names must match the objects defined in the template file.
                    lbl.GetObject("objLotNo").Text = CStr(.Item("LOT_NO")).Trim()
                    lbl.GetObject("objHinCd").Text = CStr(.Item("HIN_CD")).Trim()
                    Dim decSunpou(2) As Decimal
                    Dim strSunpou As String = ""

                    decSunpou(0) = CDec(.Item("SUNPOU_1"))
                    decSunpou(1) = CDec(.Item("SUNPOU_2"))
                    decSunpou(2) = CDec(.Item("SUNPOU_3"))

                    For idx As Integer = 0 To 2
                        If strSunpou <> "" Then
                            If decSunpou(idx) <> 0 Then
                                strSunpou &= " x " & decSunpou(idx)
                            End If
                        Else
                            If decSunpou(idx) <> 0 Then
                                strSunpou &= decSunpou(idx)
                            End If
                        End If
                    Next
                    lbl.GetObject("objSunpou").Text = strSunpou

                    ' NAGASA, INSU and JUR print blank when zero instead of as a formatted zero.
                    ' Each uses its own print setting from m_Joken and its own digit count: 2 for
                    ' NAGASA and the gKeta values for the other two.
                    If CDec(.Item("NAGASA")) <> 0 Then
                        lbl.GetObject("objNagasa").Text = Format_DecToString(CDec(.Item("NAGASA")), m_Joken.SunpouInjiDecZero, 2)
                    Else
                        lbl.GetObject("objNagasa").Text = ""
                    End If

                    If CDec(.Item("INSU")) <> 0 Then
                        lbl.GetObject("objSur").Text = Format_DecToString(CDec(.Item("INSU")), m_Joken.SurInjiDecZero, gKetaSUR_SYOSU_DISP)
                    Else
                        lbl.GetObject("objSur").Text = ""
                    End If

                    If CDec(.Item("JUR")) <> 0 Then
                        lbl.GetObject("objJur").Text = Format_DecToString(CDec(.Item("JUR")), m_Joken.JurInjiDecZero, gKetaJUR_SYOSU_DISP)
                    Else
                        lbl.GetObject("objJur").Text = ""
                    End If

                    '印刷
                    lbl.PrintOut(1, bpac.PrintOptionConstants.bpoDefault)

                End With
            Next
            lbl.EndPrint()
            lbl.Close()
            lbl = Nothing

            PrintData = 0
        Catch ex As Exception
            Dim stackFrame As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stackFrame.GetMethod().Name
        Finally

            If m_frmSyori Is Nothing = False Then
                If m_sokuden = False Then
                    ' 最前面に移動
                    FK01_FncToTopGamen(Me.Handle, "")
                End If
                m_frmSyori.Close()
                m_frmSyori = Nothing
            End If

            If (lbl Is Nothing) = False Then
                lbl.Close()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Turns a decimal into display text according to the print setting. Zero uses
    ''' ToEffectiveDigit_Zero and Space uses ToEffectiveDigit, both with PI_unyoSettei digits,
    ''' followed by ToCurrency. Any other setting uses the Zero form, and when gKetaSUR_SYOSU_DISP
    ''' is non-zero it strips trailing '0' characters and then a trailing '.', so 12.50 becomes 12.5
    ''' and 12.00 becomes 12.
    ''' </summary>
    Private Function Format_DecToString(ByVal PI_DecValue As Decimal, ByVal PI_injiSettei As SlipQueryModule.enmInjiDecimalZero, ByVal PI_unyoSettei As Integer) As String

        Select Case PI_injiSettei
            Case SlipQueryModule.enmInjiDecimalZero.Zero
                Return ToCurrency(ToEffectiveDigit_Zero(PI_DecValue.ToString(), PI_unyoSettei))
            Case SlipQueryModule.enmInjiDecimalZero.Space
                Return ToCurrency(ToEffectiveDigit(PI_DecValue.ToString(), PI_unyoSettei))
            Case Else
                If gKetaSUR_SYOSU_DISP = 0 Then
                    Return ToCurrency(ToEffectiveDigit_Zero(PI_DecValue.ToString(), PI_unyoSettei))
                Else
                    Return ToCurrency(ToEffectiveDigit_Zero(PI_DecValue.ToString(), PI_unyoSettei)).TrimEnd("0"c).TrimEnd("."c)
                End If
        End Select
    End Function

    '============================================================================
    '   NAME        :ReadIni
    '   Description :iniファイルの読み込み処理
    '============================================================================
    Private Function ReadIni() As Integer

        Dim strMsg As String = ""
        ReadIni = -255

        Try
            ReadIni = 0
        Catch ex As Exception
            Dim stackFrame As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stackFrame.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "入荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Stores the printer combo's text under m_iniKeyPrinterNm in this form's section; InitPrinter
    ''' reads the same key at startup. FormClosing calls it and does not check the return value.
    ''' </summary>
    Private Function WriteIni() As Integer

        Dim strMsg As String = ""
        WriteIni = -255

        Try
            ' Needs a selected printer; with none, SelectedItem is Nothing, and the Catch shows
            ' the exception message during closing.
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, m_iniKeyPrinterNm, cboPrinter.SelectedItem.Text)

            WriteIni = 0

        Catch ex As Exception
            Dim stackFrame As StackFrame = (New StackTrace()).GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stackFrame.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "入荷ラベル", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    '============================================================================
    '   NAME        :btnAllChoose_Click
    '   Description :btnAllChoose押下処理
    '============================================================================
    Private Sub btnAllChoose_Click(sender As Object, e As EventArgs) Handles btnAllChoose.Click
        '全てスプレッドのデータを選択
        spdBody.ActiveSheet.AddSelection(
                            0,
                            0,
                            spdBody_Sheet1.Rows.Count,
                            CInt(enmCol.ListEnd) - 1)
    End Sub

    '============================================================================
    '   NAME        :btnAllCancel_Click
    '   Description :btnAllCancel押下処理
    '============================================================================
    Private Sub btnAllCancel_Click(sender As Object, e As EventArgs) Handles btnAllCancel.Click
        '選択を全て解除
        spdBody.ActiveSheet.Models.Selection.ClearSelection()
    End Sub

    '============================================================================
    '   NAME        :txtDenYmdFr_Validated
    '   Description :日付コントロールValidatedイベント
    '   Note        :範囲指定の整合性チェックを行う
    '============================================================================
    Private Sub txtDenYmdFr_Validated(sender As Object, e As EventArgs) Handles txtDenYmdFr.Validated, txtChgYmdFr.Validated

        ' One handler serves both From boxes, and the sender picks the matching To box. When To is
        ' filled and earlier than From, To is set equal to From, so moving From past To pulls To
        ' along with it.
        Dim fromCtrl As Ctl_GcColorDate
        Dim toCtrl As Ctl_GcColorDate

        If (sender Is txtDenYmdFr) Then
            fromCtrl = txtDenYmdFr
            toCtrl = txtDenYmdTo
        Else
            fromCtrl = txtChgYmdFr
            toCtrl = txtChgYmdTo
        End If

        'Fromに値を入れる時
        If toCtrl.Text.Trim <> "" AndAlso toCtrl.Text < Trim(fromCtrl.Text) Then
            'ToにFrom値を連動させ
            toCtrl.Text = fromCtrl.Text
        End If

    End Sub

    '============================================================================
    '   NAME        :InitPrinter
    '   Description :プリンタコンボ設定
    '============================================================================
    Private Function InitPrinter(ByRef PO_ErrMsg As String) As Integer
        ' Selection order is: the printer Com03_CheckWanPrinter returns for the saved name, else
        ' the default printer reported by FK04_GetPrinter, else the first list entry. Errors go to
        ' PO_ErrMsg, and the constructor's Finally shows them.
        InitPrinter = -255

        Dim iniData As String = ""

        Try
            Dim iniPrinter As String = ""       'PRINT.INI設定値
            Dim defPrinter As String = ""       'デフォルトプリンター

            With cboPrinter

                'iniからデータ読み込み
                If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, m_iniKeyPrinterNm, iniData) = 0 And iniData <> "" Then
                    iniPrinter = Trim(iniData)
                End If

                'ワンタッチプリンター名を取得
                Dim onePrinter As String = Com03_CheckWanPrinter(iniPrinter, "", False)

                '一般用プリンタ取得
                Dim printers As String() = FK04_GetPrinter(defPrinter)

                For idx As Integer = 0 To printers.Length - 1
                    .AddList(printers(idx), printers(idx))
                Next

                If onePrinter <> "" Then
                    FK04_GetComboSelectIndex(cboPrinter, onePrinter, True, 0, 1)
                Else
                    FK04_GetComboSelectIndex(cboPrinter, defPrinter, True, 0, 1)

                    'プリンター未指定なら先頭を選択
                    If cboPrinter.SelectedIndex = -1 And cboPrinter.Items.Count > 0 Then
                        cboPrinter.SelectedIndex = 0
                    End If
                End If

            End With

            InitPrinter = 0
        Catch ex As Exception
            Dim stackFrame As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & stackFrame.GetMethod().Name
        End Try

    End Function

End Class
