' Sets up and tears down the stock entry form, and routes its header-field keys and lookups. The
' constructor builds the spread styles, the permission flags and the `_nskData` data object. Load
' then restores saved spread widths and window layout from the program's ini file, loads the
' master lists and numbering info, and picks the starting mode from the launch parameters and
' permissions. FormClosing asks before discarding input, ends both lookup screens, writes the
' layout back to the ini file and brings a recorded caller window to the front. The shared
' handlers send F4, dropdown and full-width-space input to each code box's KeyDown handler, and
' `txtDenNo_KeyDown` fills the header from a picked slip and moves to the second step of edit or
' delete.
Imports MiteRio.FK01
Imports FK07
Imports GrapeCity.Framework.InputMan.v34
Imports OrderLookup
Imports SlipLookup
Imports System.ComponentModel
Imports FarPoint.Win.Spread
Imports FarPoint.Win
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports GrapeCity.Framework.Win
Imports MiteRio.FKDef

''' <summary>
''' 入出庫入力
''' </summary>
''' <remarks></remarks>
Partial Public Class StockEntryForm
    Inherits FRM_COM01_001

    '*********************************************
    '共通定数/共通変数の定義
    '*********************************************

    Private m_saveSpdWidth As Boolean = True

    ''' <summary>
    ''' -1 means no cell is held yet; the row/column pair starts at -1 before any spread cell has
    ''' been entered.
    ''' </summary>
    Private m_curRow As Integer = -1    'フォーカスを保持した行
    Private m_curCol As Integer = -1    'フォーカスを保持した列
    Private m_SpdMouseDownFlg As Boolean = False

    ''' <summary>
    ''' Set True after a slip is picked in the slip lookup opened from `txtDenNo`, and False when
    ''' that lookup returns nonzero.
    ''' </summary>
    Private m_bAutoDenpyoBox As Boolean = False

    ''' <summary>
    ''' 呼出し元画面のウィンドウハンドルを保持する
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Yobidasimoto_Handle As Integer = 0

    '受払台帳照会の権限区分

    '入庫倉庫
    '出庫倉庫

    Private m_sKnskInitJigyouCd As String = ""

    ''' <summary>
    ''' Starts at 1, is overwritten in Load only by a saved value of 2, 3 or 4, and is written back
    ''' to the ini file on close.
    ''' </summary>
    Private m_nInitSyoriKbnIdx As Integer = 1        '初期処理区分で表示している伝区の選択インデックス

    '*********************************************
    'Something to begin 
    '*********************************************
    Sub New()

        ' An empty string means success; the Finally block shows a message only when this is
        ' non-empty, so an early `Exit Sub` with no message stays silent.
        Dim sErrMsg As String = ""

        ' この呼び出しは、デザイナで必要です。
        InitializeComponent()

        ' An early `Exit Sub` still runs Finally, so whatever message the failing step left in
        ' `sErrMsg` is shown and the dialog result becomes Abort.
        Try

            ' The window caption is copied from the title label so the two always match.
            Me.Text = lblFrmTitle.Text
            lblSetumei.Text = "" '説明コメントクリア

            ' Plain control setup runs before the spread style and spread item setup, and either
            ' of those can stop the constructor early.
            SetNrmCtlProperty()
            ' スプレッド用スタイルセット
            If SpdMakeNamedStyle(sErrMsg) <> 0 Then Exit Sub

            ' スプレッド項目名称＆プロパティセット
            If SetSpdInfo(sErrMsg) <> 0 Then Exit Sub

            '操作権限 SetJyogaiParameter_Kengenより後にセット
            With m_Kengen
                ' All four flags come from FK01 calls that each take -1; Load reads them to choose
                ' the starting mode, and a False for all four stops the form with a no-permission
                ' message.
                .Syokai = FK01.FK01_Kengen_CanSyokai(-1) '-1（照会可）
                .Add = FK01.FK01_Kengen_CanAdd(-1) '-1（追加可）
                .Edit = FK01.FK01_Kengen_CanEdit(-1) '-1（変更可）
                .Delete = FK01.FK01_Kengen_CanDelete(-1) '-1（削除可）
            End With

            'サブコマンドレイヤクラスの生成
            _nskData = New CLS_D41_Nsk(FK01.gcnnMain)

            'タイトルメニューの表示
            Me.titleMenu.Visible = True

            'タイトルメニュー設定
            SetMyTitleMenu() '20130417

        Catch ex As Exception
            ' `GetFrame(0)` of a new StackTrace is the frame of this method, so the message names
            ' this type and method under the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf &
                sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort is the signal the constructor failed; the form object still exists after
                ' the message is shown.
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 画面ロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub StockEntryForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' `nRet` is overwritten by each step; most steps stop on nonzero, but the active-program
        ' update and the product-type and unit lists stop only on a negative value.
        Dim nRet As Integer
        Dim sErrMsg As String = ""
        Dim sLblDat As String = ""
        ' Becomes True only after every step and the mode choice succeed; while it is False,
        ' Finally switches the form to `MyMode.InitErr`.
        Dim flgSts As Boolean = False

        Try
            'アクティブPG更新
            nRet = FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, sErrMsg)

            ' Only a negative result stops the load here; any message the call put in `sErrMsg` is
            ' shown in Finally.
            If nRet < 0 Then Exit Sub

            nRet = SetShortcutsAll(sErrMsg)
            If nRet <> 0 Then Exit Sub

            'スプレッドの列幅を復元
            nRet = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "spdWidth", sLblDat)
            ' Widths are restored only when the ini key was read; a missing key leaves the
            ' designer widths in place.
            If nRet = 0 Then
                ' Close saves the widths with a trailing comma, so "80,120," splits into "80",
                ' "120" and "", and the empty last item fails `IsNumeric` and is skipped.
                Dim aSpdWidth() As String = sLblDat.Split(CChar(","))
                For i As Integer = 0 To ItemSpread.ActiveSheet.ColumnCount - 1
                    ' If fewer widths were saved than there are columns, the extra columns keep
                    ' their current width; non-numeric entries are skipped in the same way.
                    If i <= aSpdWidth.Count - 1 AndAlso IsNumeric(aSpdWidth(i)) Then
                        ItemSpread.ActiveSheet.Columns(i).Width = CType(aSpdWidth(i), Integer)
                    End If
                Next
            End If

            nRet = SetStaticCombo(sErrMsg)
            If nRet <> 0 Then Exit Sub

            '伝区マスタ「NSK」をセット
            nRet = FK07.FK07_SetDenkuLst(
                    "7", m_DenkuNskAll, Nothing, sErrMsg, 1, "", False
                    )
            If nRet <> 0 Then
                ' Only return code 15 gets a message here; for other nonzero codes the message is
                ' assumed to be shown already, so `sErrMsg` stays empty and nothing more is shown.
                If nRet = 15 Then
                    sErrMsg = "システムエラーです。" & vbCrLf &
                        "（伝区マスタのデータが不足しています。）"
                Else
                    ''処理なし（エラーメッセージは表示済）
                End If
                Exit Sub
            End If

            '品種マスタをセット
            nRet = FK07.FK07_SetHinsyuLst(
                "7", m_Hinsyu, Me.cboEditor_Hinsyu, sErrMsg, "", True
                )
            ' Only a negative result stops the load, so a positive return from the list load still
            ' lets startup go on.
            If nRet < 0 Then Exit Sub

            '単位マスタをセット
            nRet = FK07.FK07_SetTaniLst(m_Tani, Me.cboEditor_Tani, sErrMsg, "", True)
            If nRet < 0 Then Exit Sub

            ' Both the startup system date and the default slip date come from the server clock
            ' read by `GetSvrTime(True)`, so the default slip date equals the startup date.
            With m_KjnDate
                .Initialize()
                '起動時システム日付＆初期表示用デフォルト伝票日付取得（対象範囲：全画面）
                .StartUpSysYmd = FK01.gcnnMain.GetSvrTime(True)
                'クロス監視用：0056 伝票日付をデフォルト（起動時のシステム日付）にする改修
                .DefaultDenYmd = .StartUpSysYmd
            End With

            '変更ボタン押下時の比較用情報の初期化（対象範囲：全画面）
            m_PreVal.Initialize()

            'モード別項目制御情報の初期化：書式規定部分初期化（対象範囲：入力部）
            m_GamenKyoka.Initialize()


            ' The initial business unit code stays "" unless the FK01 setting selects the login
            ' business unit, in which case the input business unit is copied.
            If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                m_sKnskInitJigyouCd = FK01.gstrInpJigyou
            End If

            '管理用採番情報の取得
            With m_Saiban
                ' The numbering info is read for code "7" as of the server startup date, and fills
                ' the `m_Saiban` fields passed by reference.
                nRet = FK01.FK01_GetSaiban(
                    False,
                    "7",
                    m_KjnDate.StartUpSysYmd,
                    .SAIBANHOU,
                    .DATA_NO,
                    .DEN_NO,
                    sErrMsg,
                    .MIN_NO,
                    .MAX_NO
                    )
            End With
            If nRet <> 0 Then Exit Sub

            '伝票処理項目設定毎の表示設定（対象範囲：入力部）
            nRet = DispSetting_By_DenpyoKinou(sErrMsg)
            ' The display setup and the skip setup run in this order, and each can end the load
            ' with its message.
            If nRet <> 0 Then Exit Sub

            'スキップ設定（伝票処理項目設定）
            nRet = SkipSetting_By_C11_KOUMOKU(sErrMsg)
            If nRet <> 0 Then Exit Sub

            'リスト初期化（行セクション件数）
            spd1_Main.RowCount = 0

            '細目設定に関するグローバル変数、配列のクリア
            MDL_Main.g_Settei.Initialize()
            '細目設定の取得
            ReadUnyo_Settei()
            '細目設定テーブルの全明細のフォントサイズをFORMのタグフォントサイズに変換(20130628)
            ChangeFromSettei_FontSize(MDL_Main.g_Settei.FromFontSize)

            'ヘッダー部を縮小する（この部分はスプレッド初期化の前に実行する事）
            nRet = ShrinkHeaderPanel(sErrMsg)
            ' `ShrinkHeaderPanel` comes before `SpdInitialize` as its own comment requires, and
            ' either failing ends the load.
            If nRet <> 0 Then Exit Sub
            'スプレッドの初期化処理
            nRet = SpdInitialize(sErrMsg)
            If nRet <> 0 Then Exit Sub


            '前回起動時の状態を復元
            nRet = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", sLblDat)
            ' `CStr` of a `FormWindowState` saves its number: 0 Normal, 1 Minimized, 2 Maximized.
            ' A saved 1 does nothing, 2 maximizes, and anything else restores the position and
            ' size.
            If nRet = 0 AndAlso
            IsNumeric(sLblDat) Then
                Select Case CInt(sLblDat)
                    Case 1
                        ''処理なし
                    Case 2
                        '最小化は無効なので最大化のみ 20150414
                        Me.WindowState = FormWindowState.Maximized
                    Case Else
                        'ウィンドウの位置ｆｒｏｍ、ｔｏｐを復元
                        nRet = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", sLblDat)
                        ' Each of left, top, width and height is applied on its own, so a missing
                        ' or non-numeric key leaves only that value at its designer default.
                        If nRet = 0 AndAlso
                        IsNumeric(sLblDat) Then
                            Me.Left = CInt(sLblDat)
                        End If
                        nRet = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", sLblDat)
                        If nRet = 0 AndAlso
                        IsNumeric(sLblDat) Then
                            Me.Top = CInt(sLblDat)
                        End If
                        nRet = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", sLblDat)
                        If nRet = 0 AndAlso
                        IsNumeric(sLblDat) Then
                            Me.Width = CInt(sLblDat)
                        End If
                        nRet = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", sLblDat)
                        If nRet = 0 AndAlso
                        IsNumeric(sLblDat) Then
                            Me.Height = CInt(sLblDat)
                        End If
                End Select
            End If


            '前回起動時の「初期処理区分」選択状態を復元
            nRet = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "InitSyoriKbnIdx", sLblDat)
            ' A missing or non-numeric value keeps the default of 1, and a numeric value outside 2
            ' to 4 resets it to 1; for example a saved "7" gives 1.
            If nRet = 0 AndAlso
            IsNumeric(sLblDat) Then
                Select Case CInt(sLblDat)
                    Case 2
                        m_nInitSyoriKbnIdx = 2
                    Case 3
                        m_nInitSyoriKbnIdx = 3
                    Case 4
                        m_nInitSyoriKbnIdx = 4
                    Case Else
                        ''処理なし
                        m_nInitSyoriKbnIdx = 1
                End Select
            End If


            '受払台帳照会の権限区分を取得
            nRet = FK01.FK01_GetKengen(
                C_JYUDSP_PGID,
                FK01.gstrInpMan,
                _orderDisplayPermissionKind,
                sErrMsg
                )
            ' The permission kind for the order display is read into `_orderDisplayPermissionKind`
            ' before any mode is entered, and a failure stops the load.
            If nRet <> 0 Then Exit Sub

            '対象表示項目を初期化
            m_Target.Initialize()
            ' The slip number, the process type and both warehouse code/name pairs are cleared
            ' before the starting mode is applied.
            txtDenNo.Text = ""
            cboSyoriKbn.SelectedIndex = 0
            txtNyuSoukoCd.Text = ""
            m_NyuSouko.Initialize()
            lblNyuSoukoRm.Text = ""
            txtSyuSoukoCd.Text = ""
            m_SyuSouko.Initialize()
            lblSyuSoukoRm.Text = ""


            ' A launch with four parameters, numeric items 1 and 3, item 2 equal to "即時修正", and
            ' edit or view permission opens straight into quick edit on the caller's row number in
            ' item 3. Otherwise the first allowed mode wins, in the order add, edit, delete.
            If FK01.gstrAddParam.Length = 4 AndAlso
                IsNumeric(FK01.gstrAddParam(1)) AndAlso
                FK01.gstrAddParam(2) = "即時修正" AndAlso
                IsNumeric(FK01.gstrAddParam(3)) AndAlso
                (m_Kengen.Edit Or m_Kengen.Syokai) Then
                '即時修正からの起動

                '呼出元のウィンドウハンドル
                m_Yobidasimoto_Handle = CInt(FK01.gstrAddParam(1))

                '変更モード・入力チェックの実行(引数「呼び出し元の行番号」)
                SubModeQuickEdit_2(CInt(FK01.gstrAddParam(3)))

            ElseIf m_Kengen.Add Then

                '追加モードへ変更
                SubModeAdd_1()

            ElseIf (m_Kengen.Edit Or m_Kengen.Syokai) Then

                '変更モードへ変更
                SubModeEdit_1(MyMode.Edit_1)

            ElseIf m_Kengen.Delete Then

                '削除モードへ変更
                SubModeEdit_1(MyMode.Delete_1)

            Else
                'この時点では参照以外の権限はすべてNOなので、ここに入る
                sErrMsg = "この画面の操作権限がありません。"
                Exit Sub
            End If

            ' Reached only when every step above returned success and a mode was chosen.
            flgSts = True

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf &
                sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            ' `SubChangeMode(MyMode.InitErr)` runs for every failed or exceptional load, even when
            ' no message text was set.
            If flgSts = False Then
                'この段階でフォームロードは未完

                '初期化失敗の通知
                SubChangeMode(MyMode.InitErr)

            End If
            If sErrMsg <> "" Then
                ' The form is shown before the message box so the message appears with the form
                ' already on screen.
                MyBase.Show()

                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 画面表示完了
    ''' </summary>
    Private Sub StockEntryForm_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        Dim sErrMsg As String = ""

        Try
            ' `GetHinCd` runs after the form has appeared rather than in Load; any error message
            ' it returns, or an exception, is shown the same way as in Load.
            GetHinCd(sErrMsg)
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf &
                sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        Finally
            If sErrMsg <> "" Then
                MyBase.Show()
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Disabling the form shows the wait cursor and starts the progress animation; enabling it
    ''' again restores the default cursor and stops the animation.
    ''' </summary>
    Private Sub StockEntryForm_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.EnabledChanged
        'アニメーション表示のためのイベント
        If (Me.Enabled) Then
            Me.Cursor = Cursors.Default     'マウスポインタをデフォルトにする
            Ani_ProgressRev1.EndDsp()   '20121218
        Else
            Me.Cursor = Cursors.WaitCursor '砂時計を表示させる
            Ani_ProgressRev1.StartDsp()   '20121218
        End If
    End Sub

    Private Sub StockEntryForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The discard check applies only in `Add_2` or `Edit_2` while `btnF5` is enabled; in any
        ' other mode or button state the form closes without asking.
        If (m_Mode = MyMode.Add_2 OrElse m_Mode = MyMode.Edit_2) AndAlso btnF5.Enabled Then
            If MessageBox.Show("入力内容を破棄して、終了してもよろしいですか？",
                        C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> System.Windows.Forms.DialogResult.Yes Then
                ' Answering No cancels the close and skips everything below, so nothing is saved
                ' or logged.
                e.Cancel = True
                Exit Sub
            End If
        End If
        ' Every error from here on is caught and ignored, so the form always closes after a
        ' confirmed close; a failing step also skips the steps after it.
        Try
            ' Both the slip lookup and the order lookup are ended before the form goes away.
            SlipLookup.EndSansyo()
            OrderLookup.EndSansyo()

            FK01.FK01_WriteOpeLog("終了", "")

            'ウィンドウの状態を保持
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
            ' These saved position and size values are the ones Load restores when the saved
            ' window state is neither 1 nor 2.
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))

            'スプレッドの列幅を保存
            If m_saveSpdWidth Then
                ' Each width is written followed by a comma, so two columns of 80 and 120 give
                ' "80,120,". Load skips the trailing empty item.
                Dim sSpdWidth As String = ""
                For i As Integer = 0 To ItemSpread.ActiveSheet.ColumnCount - 1
                    sSpdWidth = sSpdWidth &
                    ItemSpread.ActiveSheet.Columns(i).Width & ","
                Next
                ' Widths are written only while `m_saveSpdWidth` is True.
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "spdWidth", sSpdWidth)
            End If

            '前回起動時の「初期処理区分」選択状態を保持
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "InitSyoriKbnIdx", CStr(m_nInitSyoriKbnIdx))


            ' The handle is nonzero only after a quick-edit launch, which set it from launch
            ' parameter 1.
            If (m_Yobidasimoto_Handle <> 0) Then
                '呼出元画面を前面に表示
                Dim nRet As Integer
                Dim sErrMsg As String = ""
                ' The caller's window is brought to the front; the return code and message are not
                ' checked.
                nRet = FK01.FK01_FncToTopGamenEx(New IntPtr(m_Yobidasimoto_Handle), sErrMsg)
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' 入力→表示　ここから-------------------------------------------------------------
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub NrmCtrl_DropDownOpening(
        sender As Object,
        e As DropDownOpeningEventArgs) _
        Handles _
            txtDenNo.DropDownOpening,
            txtTanCd.DropDownOpening,
            txtTekiCd.DropDownOpening,
            txtNyuSoukoCd.DropDownOpening,
            txtSyuSoukoCd.DropDownOpening

        'ドロップダウンが開きそうになったときは、それをキャンセル
        e.Cancel = True

        'コントロール名に応じていずれかのKeyDownイベントを呼び出す
        Dim key As New System.Windows.Forms.KeyEventArgs(Keys.F4)
        ' Instead of opening its dropdown, the sending box runs its own KeyDown handler as if F4
        ' were pressed. In `txtDenNo` that opens the slip lookup; a name not in the list does
        ' nothing.
        Select Case CType(sender, Control).Name
            Case txtDenNo.Name
                txtDenNo_KeyDown(sender, key)
            Case txtNyuSoukoCd.Name
                txtNyuSoukoCd_KeyDown(sender, key)
            Case txtSyuSoukoCd.Name
                txtSyuSoukoCd_KeyDown(sender, key)
            Case txtTanCd.Name
                txtTanCd_KeyDown(sender, key)
            Case txtTekiCd.Name
                txtTekiCd_KeyDown(sender, key)
            Case Else
                ''何もしない
        End Select
    End Sub

    ''' <summary>
    ''' コントロールのGotFocusイベントで説明コメントを表示する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub NrmCtl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles _
            txtDenNo.GotFocus,
            txtDenYmd.GotFocus,
            txtTanCd.GotFocus,
            txtTekiCd.GotFocus,
            txtTekiNm1.GotFocus,
            txtTekiNm2.GotFocus,
            cboSyoriKbn.GotFocus,
            txtNyuSoukoCd.GotFocus,
            txtSyuSoukoCd.GotFocus,
            btnF5.GotFocus,
            btnF6.GotFocus,
            btnF7.GotFocus,
            btnF8.GotFocus,
            btnF9.GotFocus,
            btnF10.GotFocus,
            btnF11.GotFocus,
            btnF12.GotFocus

        ' -1, -1 means the help text is for the control itself, not a spread cell.
        ShowSetumei(CType(sender, Control).Name, -1, -1)

        ' The type is matched by class name string; for a date box holding a value, two characters
        ' starting at position 4 are selected, and an empty date box is left alone.
        If TypeName(sender) = "Ctl_GcColorDate" Then
            Dim ctlObj As Ctl_GcColorDate = DirectCast(sender, Ctl_GcColorDate)
            If IsNothing(ctlObj.Value) Then
            Else
                ' 日付コントロールの場合、カーソルを日の位置に移動
                ctlObj.SelectionStart = 4
                ctlObj.SelectionLength = 2
            End If
            ctlObj = Nothing
        End If

    End Sub

    ''' <summary>
    ''' コントロールのModifiedChangedイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub NrmCtl_ModifiedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles _
            txtDenNo.ModifiedChanged,
            txtDenYmd.ModifiedChanged,
            txtTanCd.ModifiedChanged,
            txtTekiCd.ModifiedChanged,
            txtTekiNm1.ModifiedChanged,
            txtTekiNm2.ModifiedChanged,
            txtNyuSoukoCd.ModifiedChanged,
            txtSyuSoukoCd.ModifiedChanged

        ' Only the five listed custom control types are read; any other sender leaves `bModified`
        ' False and changes nothing.
        Dim bModified As Boolean = False

        Select Case TypeName(sender)
            Case "Ctl_GcColorText"
                bModified = DirectCast(sender, Ctl_GcColorText).Modified
            Case "Ctl_GcColorNum"
                bModified = DirectCast(sender, Ctl_GcColorNum).Modified
            Case "Ctl_GcColorDate"
                bModified = DirectCast(sender, Ctl_GcColorDate).Modified
            Case "Ctl_GcColorCombo"
                bModified = DirectCast(sender, Ctl_GcColorCombo).Modified
            Case "Ctl_GcCdBox"
                bModified = DirectCast(sender, Ctl_GcCdBox).Modified
        End Select

        ' The update buttons are only turned on here, never off, so clearing the modified flag
        ' later does not disable them again.
        If bModified Then
            ChangeKosinBtnStateToCanUse()
        End If
    End Sub

    ''' <summary>
    ''' コントロールのKeyDownイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub NrmCtl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles _
            txtDenYmd.KeyDown,
            txtTekiNm1.KeyDown,
            txtTekiNm2.KeyDown,
            cboSyoriKbn.KeyDown

        ' While a dropdown is open, Enter is left to the dropdown; otherwise Enter moves focus
        ' forward and Shift+Enter moves it back.
        If (CtlDef.GetCustomControlIsDroppedDown(sender) = False) Then
            Select Case e.KeyCode
                Case Keys.Enter
                    e.Handled = True
                    Com09.SetFocusToNextControl(Me, DirectCast(sender, Control), (Not e.Shift),
                        DirectCast(sender, Control).TabStop, True)
                Case Else
                    ''何もしない
            End Select
        End If
    End Sub

    ''' <summary>
    ''' テキストボックス類のKeyPressイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtNrmCtrl_KeyPress(
        ByVal sender As Object,
        ByVal e As System.Windows.Forms.KeyPressEventArgs) _
        Handles _
            txtDenNo.KeyPress,
            txtTanCd.KeyPress,
            txtTekiCd.KeyPress,
            txtNyuSoukoCd.KeyPress,
            txtSyuSoukoCd.KeyPress

        ' A full-width space is swallowed and sent on as a Space key to the box's KeyDown handler,
        ' so it acts like a half-width space; in `txtDenNo` that opens the slip lookup.
        If e.KeyChar = "　"c Then
            '全角スペースの入力を無視する
            e.Handled = True

            'コントロール名に応じていずれかのKeyDownイベントを呼び出す
            Dim key As System.Windows.Forms.KeyEventArgs =
                New System.Windows.Forms.KeyEventArgs(Keys.Space)
            Select Case CType(sender, Control).Name
                Case txtDenNo.Name
                    txtDenNo_KeyDown(sender, key)
                Case txtNyuSoukoCd.Name
                    txtNyuSoukoCd_KeyDown(sender, key)
                Case txtSyuSoukoCd.Name
                    txtSyuSoukoCd_KeyDown(sender, key)
                Case txtTanCd.Name
                    txtTanCd_KeyDown(sender, key)
                Case txtTekiCd.Name
                    txtTekiCd_KeyDown(sender, key)
                Case Else
                    ' 何もしない
            End Select
        End If
    End Sub

    ''' <summary>
    ''' GcTextBoxは半角マスクと文字列入力モードの相性が非常に悪いのでTRIMは手動で
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtNrmCtl_Validating(
        ByVal sender As Object,
        ByVal e As System.ComponentModel.CancelEventArgs) _
        Handles _
            txtTekiNm1.Validating,
            txtTekiNm2.Validating

        ' Trimming here removes spaces at both ends when the name box is left.
        Dim tb As GcTextBox = DirectCast(sender, GcTextBox)
        tb.Text = tb.Text.Trim

    End Sub

    ''' <summary>
    ''' 空白選択可(Backspace削除)コンボボックスのKeyDownイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboUnEditableFirstBlank_KeyDown(
        ByVal sender As Object,
        ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles cboEditor_Hinsyu.KeyDown

        ' Backspace and Delete are handled only when the list is closed, and the key is consumed
        ' even when the control is locked.
        If (CtlDef.GetCustomControlIsDroppedDown(sender) = False) Then

            Select Case e.KeyCode
                Case Keys.Back, Keys.Delete
                    e.Handled = True

                    Dim targetCtl As Ctl_GcColorCombo = CType(sender, Ctl_GcColorCombo)
                    With targetCtl
                        ' A disabled or read-only box is left as it is. Otherwise the blank first
                        ' row is selected, and Modified is set only if the selection actually
                        ' changed.
                        If .Enabled AndAlso .ReadOnly = False Then
                            'ロック中でなければ
                            If .SelectedIndex <> 0 Then
                                '空白行（先頭行）を選択状態にする
                                .SelectedIndex = 0
                                'Modifiedをオンにする
                                .Modified = True
                            End If
                        End If
                    End With
                Case Else
                    ''何もしない
            End Select
        End If
    End Sub

    ''' <summary>
    ''' 伝票ＮｏのKeyDownイベント（参照画面から伝票を検索する）
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtDenNo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles txtDenNo.KeyDown

        '帳票検索の戻り値を保持するクラスインスタンス
        Dim selDatas As New List(Of SlipLookup.SlipRecord)
        ' `ShowSansyo` fills `selDatas`, and only its first record is used; a return of 0 means a
        ' record was picked.
        Dim nRet As Integer

        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter triggers the lookup and mode change only in `Edit_1` or `Delete_1`; in any
                ' other mode Enter just moves focus.
                If m_Mode = MyMode.Edit_1 OrElse m_Mode = MyMode.Delete_1 Then
                    e.Handled = True
                    ' The text is validated first so the blank check below sees the final value.
                    txtDenNo_Validating(sender, Nothing)
                    ' A blank slip number on Enter opens the lookup; a number already typed skips
                    ' it and goes straight to the second step.
                    If Trim(txtDenNo.Text) = "" Then
                        nRet = SlipLookup.ShowSansyo(Me, selDatas, False, False, SlipLookup.genmFK03NskInitialCond_LogData.OutOfUse)

                        '呼び出し元画面のＴｏＰ移動として、活性を保っておかないと、参照画面が消えないうちに、
                        '親画面に移動してしまうので、利用者に違和感を与える。保険的な意味で残す
                        FK01.FK01_FncToTopGamen(Me.Handle, "")

                        ' A picked slip fills the slip number, the process type from its DENKU
                        ' code, both warehouse codes with their names, and `m_Target.DATA_NO`.
                        ' Modified is reset so these filled values are not treated as user edits.
                        If nRet = 0 Then
                            Dim sDat As SlipLookup.SlipRecord
                            sDat = selDatas(0)
                            txtDenNo.Text = CStr(sDat.SlipNo)
                            txtDenNo.Modified = False
                            cboSyoriKbn.SelectedIndex = GetSyoriKbnIdx(sDat.DENKU_CD)
                            ChangeSoukoVisible(sDat.DENKU_CD)
                            txtNyuSoukoCd.Text = sDat.InWarehouseCode
                            txtNyuSoukoCd.Modified = False
                            lblNyuSoukoRm.Text = sDat.InWarehouseName
                            txtSyuSoukoCd.Text = sDat.SYUSOUKO_CD
                            txtSyuSoukoCd.Modified = False
                            lblSyuSoukoRm.Text = sDat.SYUSOUKO_RM

                            sDat = Nothing

                            m_Target.DATA_NO = selDatas(0).DATA_NO
                            '自動検索へ
                            m_bAutoDenpyoBox = True
                        Else
                            m_bAutoDenpyoBox = False

                        End If

                    End If
                    ' If the lookup was cancelled the box is still blank, so the mode does not
                    ' change and the user stays in the first step.
                    If Trim(txtDenNo.Text) = "" Then
                        'ESCで抜けた場合はスルー

                    Else
                        If m_Mode = MyMode.Edit_1 Then
                            EnterEditMode(MyMode.Edit_2)
                        Else
                            EnterEditMode(MyMode.Delete_2)
                        End If
                        Exit Sub
                    End If

                Else
                    e.Handled = True
                    Com09.SetFocusToNextControl(Me, DirectCast(sender, Control), (Not e.Shift),
                        DirectCast(sender, Control).TabStop, True)
                End If

            Case Keys.Space, Keys.F4
                ' A read-only slip-number box ignores Space and F4, and the key is not marked
                ' handled.
                If txtDenNo.ReadOnly Then Exit Sub
                e.Handled = True
                nRet = SlipLookup.ShowSansyo(Me, selDatas, False, False, SlipLookup.genmFK03NskInitialCond_LogData.OutOfUse)

                '呼び出し元画面のＴｏＰ移動として、活性を保っておかないと、参照画面が消えないうちに、
                '親画面に移動してしまうので、利用者に違和感を与える。保険的な意味で残す
                FK01.FK01_FncToTopGamen(Me.Handle, "")

                ' Any successful pick fills the slip number. Outside `Add_2` the process type,
                ' warehouses and `m_Target.DATA_NO` are also taken from the record, so in `Add_2`
                ' only the number is copied.
                If nRet = 0 Then
                    txtDenNo.Text = CStr(selDatas(0).SlipNo)
                    txtDenNo.Modified = False

                    If m_Mode <> MyMode.Add_2 Then
                        Dim sDat As SlipLookup.SlipRecord
                        sDat = selDatas(0)
                        cboSyoriKbn.SelectedIndex = GetSyoriKbnIdx(sDat.DENKU_CD)
                        ChangeSoukoVisible(sDat.DENKU_CD)
                        txtNyuSoukoCd.Text = sDat.InWarehouseCode
                        txtNyuSoukoCd.Modified = False
                        lblNyuSoukoRm.Text = sDat.InWarehouseName
                        txtSyuSoukoCd.Text = sDat.SYUSOUKO_CD
                        txtSyuSoukoCd.Modified = False
                        lblSyuSoukoRm.Text = sDat.SYUSOUKO_RM


                        sDat = Nothing
                        m_Target.DATA_NO = selDatas(0).DATA_NO
                    End If

                    '自動検索へ
                    m_bAutoDenpyoBox = True
                    ' Only `Edit_1` and `Delete_1` move on to their second step after a pick; in
                    ' any other mode the filled values just stay in the header.
                    If m_Mode = MyMode.Edit_1 Then
                        EnterEditMode(MyMode.Edit_2)
                    ElseIf m_Mode = MyMode.Delete_1 Then
                        EnterEditMode(MyMode.Delete_2)
                    Else
                        ' 何もしない
                    End If
                Else
                    m_bAutoDenpyoBox = False
                End If

            Case Else
                ' 何もしない
        End Select
    End Sub

    ' END------------------------------------------------------------------------

End Class
