' Sets up, restores and closes the 商品登録 form. The constructor sets permission flags, panel layout,
' the spread grid, input limits, combo lists, labels and the title-bar menu. Load reads window
' geometry and the last view (list or detail) from the program's ini file, and FormClosing writes
' the same keys back, so the two must use matching key names and value formats. Each method
' catches exceptions into strDevMsg and shows it from Finally as one message box, so errors do not
' propagate. All title-menu clicks go to one handler, which opens a program named by the item's
' Tag or else matches the item's exact Text.
Imports FarPoint.Win.Spread
Imports FarPoint.Excel
Imports FarPoint.CalcEngine
Imports FarPoint.Win.Spread.CellType
Imports System.Drawing.Printing
Imports VBReport

Partial Public Class FRM_M52_001
    Inherits FRM_COM01_001

    '---　プロパティ用変数　----------------------------------------------------------------
    Private m_SpdMouseDownFlg As Boolean = False

    '詳細絞り込みグループの高さ

    #Region "コンストラクタ"
    '************************************************************************************************
    ' コンストラクタ
    '************************************************************************************************
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。


        Dim strDevMsg As String = ""        '開発者向けメッセージ

        ' Any exception below is turned into a developer message and shown by Finally. The form's
        ' DialogResult is then set to Abort, so a caller checking it can tell that setup failed.
        Try

            '画面タイトルの再表示
            Me.Text = lblFrmTitle.Text
            ' Clears the explanation label. Later it is docked Fill inside its own panel.
            lblSetumei.Text = ""

            '各種初期設定を行う
            m_curEditor = Nothing
            '詳細パネルの後ろにスプレッドを隠す
            Me.pnl1.Visible = False
            ' Both detail panels start hidden, so only the list area is visible until Load chooses
            ' the first view.
            Me.pnlKobetu.Visible = False

            '操作できる権限があるかどうかを調べて変数に設定する
            m_kengenHyj = FK01_Kengen_CanSyokai(-1)
            ' Each permission flag is read once here with -1 as the argument and cached in a form
            ' field for later checks.
            m_kengenAdd = FK01_Kengen_CanAdd(-1)
            m_kengenEdt = FK01_Kengen_CanEdit(-1)
            m_kengenDel = FK01_Kengen_CanDelete(-1)
            m_kengenPrn = FK01_Kengen_CanPrint(-1)

            '詳細パネルを後ろに隠す
            pnlKobetu.SendToBack()
            ' In WinForms, docked controls are laid out from the back of the z-order forward.
            ' pnlTitle is sent back last, so it claims its edge first, then pnlFoot, pnlSetumei,
            ' pnl1 and pnlKobetu. The Fill-docked list area gets whatever space remains.
            pnl1.SendToBack()
            pnlSetumei.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            pnlItiran.Dock = DockStyle.Fill
            ' The grid fills the list panel, which in turn fills the space left by the edge
            ' panels.
            spdMaster.Dock = DockStyle.Fill

            'スプレッドの初期設定を行う
            If SetSpdDefine() <> 0 Then Exit Sub

            'クラスモジュールのインスタンスをつくる
            m_clsHin = New CLS_M52_Hin(gcnnMain)                        '商品クラス
            ' The data-class objects share the global connection gcnnMain, so they must be created
            ' after that connection exists.
            m_clsKazei = New CLS_M01_Kazei(gcnnMain)                    '課税区分
            m_clsSouko = New CLS_M50_Souko(gcnnMain)                    '倉庫
            m_clsHinBnr = New CLS_M51_HinBnr(gcnnMain)                  '商品分類
            ' m_hinData starts empty and is used to detect changes in product data.
            m_hinData = New List(Of CLS_M52_Hin.gtypHin)                '商品データの変化チェック用
            MakeSentakuList()

            '規格タイトルの作成
            Me.lblKikakuTitle.Text = gstrKIKAKU_TITLE
            ' Column 6 of the grid header shows the same configurable title as the detail label
            ' and the print checkbox text.
            Me.spdMaster.ActiveSheet.ColumnHeader.Cells(0, 6).Text = gstrKIKAKU_TITLE
            chkSunpouInjiFL.Text = gstrKIKAKU_TITLE & "を帳票寸法欄へ印字する"

            '一覧の表示
            cboItiranCombo.Visible = False
            ' The in-grid editor controls are created hidden. They become visible only when a cell
            ' is being edited.
            cboItiranSurTaniNm.Visible = False
            cboItiranTankaKbnNm.Visible = False
            cboItiranGTankaKbnNm.Visible = False

            '詳細の表示

            '詳細を表示
            txtItiranMstCd.Visible = False
            ' Like the combo editors, these text editors are hidden until a cell is edited.
            txtItiranNum.Visible = False
            txtItiranCd.Visible = False
            txtItiranStr.Visible = False
            txtItiranDate.Visible = False
            txtItiranKm.Visible = False
            txtItiranBugyoKmk.Visible = False
            txtItiranBugyoHjo.Visible = False
            txtItiranDaijinKmk.Visible = False
            txtItiranDaijinHjo.Visible = False
            txtItiranYayoiHjo.Visible = False

            ' Character limits for the detail text boxes.
            txtNm1.MaxLength = 40
            txtNm2.MaxLength = 20
            txtRm.MaxLength = 20
            txtKm.MaxLength = 40
            txtSurTaniNm.MaxLength = 4
            txtBikou.MaxLength = 40
            txtBikou2.MaxLength = 40
            txtBikou3.MaxLength = 40
            txtSunpou_1_Tani.MaxLength = 6
            txtSunpou_2_Tani.MaxLength = 6
            txtSunpou_3_Tani.MaxLength = 6
            txtSunpou_4_Tani.MaxLength = 6
            txtYayoiKariKmk.Format = "Ｍ"
            txtYayoiKariHjo.Format = "Ｍ"


            'Lot付きありかどうかでタイトルロット絞り込みの表示/非表示を決める
            If gunyLOT_YOUHI = genmLotYouhi.NotNeed Then
                lblTitolLotFl.Visible = False
                pnlLotFl.Visible = False
                ' Hides column 31 of the grid when lot handling is configured as not needed.
                Me.spdMaster.ActiveSheet.ColumnHeader.Columns(31).Visible = False
            End If

            ' Fills each pair of combos: the in-grid list editor and its matching detail combo get
            ' the same items.
            FK04_SetCombo_Jigyou(True, strDevMsg, Me.cboItiranJigyou, Me.cboJigyou)
            FK04_SetCombo_Tani(True, strDevMsg, Me.cboItiranSurTaniNm, Me.cboSurTaniNm)

            ' The sort option starts on the code radio button.
            radSort_Cd.Checked = True

            With cboTankaKbn
                .Items.Clear()
                ' Both price-basis combos (and their in-grid versions below) hold two entries with
                ' values 0 and 1. Selecting index 0 makes 員数×単価 the default.
                .AddList("P:員数×単価", 0)
                .AddList("K:重量×単価", 1)
                .SelectedIndex = 0
            End With
            With cboGTankaKbn
                .Items.Clear()
                .AddList("P:員数×単価", 0)
                .AddList("K:重量×単価", 1)
                .SelectedIndex = 0
            End With
            With cboItiranTankaKbnNm
                .Items.Clear()
                .AddList("P:員数×単価", 0)
                .AddList("K:重量×単価", 1)
                .SelectedIndex = 0
            End With
            With cboItiranGTankaKbnNm
                .Items.Clear()
                .AddList("P:員数×単価", 0)
                .AddList("K:重量×単価", 1)
                .SelectedIndex = 0
            End With

            ' Each SetComboItem call copies a prepared list into its detail combo. The lists come
            ' from MakeSentakuList, so that call must run first.
            SetComboItem(m_listSurKanriKbn, cboSurKanriKbn)
            SetComboItem(m_listJurHsuFl, cboJurHsuFl)
            SetComboItem(m_listKngHsuFl, cboKngHsuFl)
            SetComboItem(m_listKakerituYouhi, cboKakerituYouhi)
            SetComboItem(m_listZaikoYouhi, cboZaikoYouhi)
            SetComboItem(m_listTanaHou, cboTanaHou)
            SetComboItem(m_listGenkaHou, cboGenkaHou)
            SetComboItem(m_listYoteiSurYouhi, cboYoteiSurYouhi)
            SetComboItem(m_listKazeiUri, cboKazeiUricd)
            SetComboItem(m_listKazeiSir, cboKazeiSircd)
            SetComboItem(m_listHinSyuHtu, cboHinSyuCdHtu)
            SetComboItem(m_listHinSyuSir, cboHinSyuCdSir)
            SetComboItem(m_listHinSyuJyu, cboHinSyuCdJyu)
            SetComboItem(m_listHinSyuUri, cboHinSyuCdUri)
            SetComboItem(m_listHinSyuNsk, cboHinSyuCdNsk)
            SetComboItem(m_listHinSyuPrd, cboHinSyuCdPrd)

            'パネルの最大化
            pnlKobetuBody.Dock = DockStyle.Fill

            '一覧コード入力の設定
            txtItiranCd.MaxLength = txtCd.MaxLength
            ' The in-grid code editor copies MaxLength, ImeMode and Format from txtCd, so codes
            ' typed in the grid follow the same limits as the detail field.
            txtItiranCd.ImeMode = txtCd.ImeMode
            txtItiranCd.Format = txtCd.Format

            '初期設定は詳細絞り込みを閉じる
            m_grpSyosaiHeight = grpJokenSyosai.Height
            ' The group's full height is saved before the toggle handler runs. The handler is then
            ' called directly with Nothing arguments, so the detail filter starts closed.
            btnJokenSyosai_Click(Nothing, Nothing)

            '検索部の初期化
            Me.txtFindKousyuCd.Text = ""
            Me.txtFindKeijouCd.Text = ""
            Me.txtHyoumenCd.Text = ""
            Me.txtFindSunpou1.Text = ""
            ' Both options of each filter pair are checked at start, so the search initially
            ' excludes nothing on lot, stock or in-use status.
            Me.chkFindLotFl_Normal.Checked = True
            Me.chkFindLotFl_Lot.Checked = True
            Me.chkFindZaikoYou.Checked = True
            Me.chkFindZaikoHi.Checked = True
            Me.chkFindSiyoOn.Checked = True
            Me.chkFindSiyoOff.Checked = True

            '謳い文句に設定名称を反映
            Me.lblHinKbn1.Text = gstrHIN_KBN1
            Me.lblHinKbn2.Text = gstrHIN_KBN2
            Me.lblHinKbn3.Text = gstrHIN_KBN3
            Me.lblHinKbn4.Text = gstrHIN_KBN4
            Me.lblHinKbn5.Text = gstrHIN_KBN5

            ' Any configured class name that is blank or only spaces gets the placeholder 名称未設定,
            ' so the label is never empty.
            If Trim(Me.lblHinKbn1.Text) = "" Then Me.lblHinKbn1.Text = "名称未設定"
            If Trim(Me.lblHinKbn2.Text) = "" Then Me.lblHinKbn2.Text = "名称未設定"
            If Trim(Me.lblHinKbn3.Text) = "" Then Me.lblHinKbn3.Text = "名称未設定"
            If Trim(Me.lblHinKbn4.Text) = "" Then Me.lblHinKbn4.Text = "名称未設定"
            If Trim(Me.lblHinKbn5.Text) = "" Then Me.lblHinKbn5.Text = "名称未設定"

            Me.lblHinBnr1.Text = gstrHIN_BNR1
            Me.lblHinBnr2.Text = gstrHIN_BNR2
            Me.lblHinBnr3.Text = gstrHIN_BNR3
            Me.lblHinBnr4.Text = gstrHIN_BNR4
            Me.lblHinBnr5.Text = gstrHIN_BNR5
            Me.lblHinBnr6.Text = gstrHIN_BNR6

            ' Blank product-class names fall back to numbered default captions, one per label.
            If Trim(Me.lblHinBnr1.Text) = "" Then Me.lblHinBnr1.Text = "商品分類１"
            If Trim(Me.lblHinBnr2.Text) = "" Then Me.lblHinBnr2.Text = "商品分類２"
            If Trim(Me.lblHinBnr3.Text) = "" Then Me.lblHinBnr3.Text = "商品分類３"
            If Trim(Me.lblHinBnr4.Text) = "" Then Me.lblHinBnr4.Text = "商品分類４"
            If Trim(Me.lblHinBnr5.Text) = "" Then Me.lblHinBnr5.Text = "商品分類５"
            If Trim(Me.lblHinBnr6.Text) = "" Then Me.lblHinBnr6.Text = "商品分類６"

            '桁数の定義を設定する
            SetMaxMinValueKeta()

            'KNSKの設定にあわせて事業所を選択する
            If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                ' When the settings ask for the login office, the list's office combo is set to
                ' gstrInpJigyou.
                FK04_GetComboSelectIndex(Me.cboItiranJigyou, gstrInpJigyou, True, 0, 0)
            End If

            'Lot付きありかどうかで隠し項目表示を決める
            If gunyLOT_YOUHI = genmLotYouhi.NotNeed Then
                Me.lblTitolLotFl.Visible = False
                Me.pnlLotFl.Visible = False
            Else
                ' The Else branch sets visibility explicitly, so the lot filter shows whenever lot
                ' handling is needed, whatever the designer set.
                Me.lblTitolLotFl.Visible = True
                Me.pnlLotFl.Visible = True
            End If

            Me.lblSetumei.Dock = DockStyle.Fill


            '一覧詳細のメニューをタイトルバーへ表示する
            Me.titleMenu.Visible = True    'コンポーネントに追加したものを見せる場合
            ' Must run after titleMenu is made visible. It builds the menu and wires the click
            ' handlers.
            SetMyTitleMenu()

            Exit Sub
        Catch ex As Exception
            Dim stFrame As StackFrame = (New StackTrace).GetFrame(0)
            strDevMsg = ex.Message & vbNewLine & vbNewLine & stFrame.GetMethod.ReflectedType.ToString & vbNewLine & stFrame.GetMethod.Name
            Exit Sub
        Finally
            If strDevMsg <> "" Then
                MessageBox.Show(strDevMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds the title-bar menu: shared items first, then an extra その他 menu with two sub-items. It
    ''' then attaches TitleMenuItem_Click to every top-level item and its direct sub-items; items
    ''' nested deeper get no handler.
    ''' </summary>
    Private Sub SetMyTitleMenu()
        Dim strDevMsg As String = ""            '開発者向けメッセージ

        Dim mnuTsl1 As ToolStripMenuItem        '一段目メニュー
        Dim mnuTsl2 As ToolStripMenuItem        '二段目メニュー

        Try

            '全ての一段目メニューアイテムについて
            FK01_SetTitleMenu(titleMenu)

            'オリジナルのメニューを追加する
            mnuTsl1 = New ToolStripMenuItem
            ' The texts set here are the keys TitleMenuItem_Click matches on, including the
            ' &-accelerator. Changing a text here without changing the Case there leaves the item
            ' doing nothing.
            mnuTsl1.Text = "その他(&O)"
            titleMenu.Items.Add(mnuTsl1)                'メニューに追加

            mnuTsl2 = New ToolStripMenuItem
            mnuTsl2.Text = "初期値設定(&D)"
            mnuTsl1.DropDownItems.Add(mnuTsl2)

            mnuTsl2 = New ToolStripMenuItem
            mnuTsl2.Text = "一覧表示項目設定(&I)"
            mnuTsl1.DropDownItems.Add(mnuTsl2)


            'デリゲートを登録する
            '各クリックイベントはメニューの構成に依存するため変更すると動かなくなる
            For lngcnt1 As Integer = 0 To titleMenu.Items.Count - 1
                If TypeOf titleMenu.Items(lngcnt1) Is ToolStripMenuItem Then
                    ' Top-level items are wired too. A top-level item with no Tag and no matching
                    ' Text, such as その他(&O) itself, runs the handler but matches no Case, so
                    ' nothing happens.
                    AddHandler DirectCast(titleMenu.Items(lngcnt1), ToolStripMenuItem).Click, AddressOf TitleMenuItem_Click

                    Dim mnuPar As ToolStripMenuItem = DirectCast(titleMenu.Items(lngcnt1), ToolStripMenuItem)
                    For lngcnt2 As Integer = 0 To mnuPar.DropDownItems.Count - 1
                        AddHandler mnuPar.DropDownItems(lngcnt2).Click, AddressOf TitleMenuItem_Click
                    Next lngcnt2
                End If
            Next lngcnt1
            Exit Sub
        Catch ex As Exception
            Dim stFrame As StackFrame = (New StackTrace).GetFrame(0)
            strDevMsg = ex.Message & vbNewLine & vbNewLine & stFrame.GetMethod.ReflectedType.ToString & vbNewLine & stFrame.GetMethod.Name
            Exit Sub
        Finally
            If strDevMsg <> "" Then
                MessageBox.Show(strDevMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Shared handler for every wired title-menu item. A non-null Tag is a program name to open;
    ''' otherwise the item's Text selects a local dialog.
    ''' </summary>
    Private Sub TitleMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim strDevMsg As String = ""
        Dim objMenu As ToolStripMenuItem

        Try
            ' If the sender is not a ToolStripMenuItem, the cast throws and the error goes to the
            ' message box.
            objMenu = CType(sender, ToolStripMenuItem)

            If objMenu.Tag IsNot Nothing Then                       'メニューアイテムのタグにメニュー名称があるか？
                Me.Cursor = Cursors.WaitCursor
                FK01_OpenPg(CStr(objMenu.Tag))                      'メニュー名称を使用してメニューを開く
                ' The UI thread sleeps for one second with the wait cursor showing before the
                ' cursor is reset.
                System.Threading.Thread.Sleep(1000)                 '1秒間処理を中断
                Me.Cursor = Cursors.Default
            Else
                Select Case objMenu.Text
                    Case "初期値設定(&D)"
                        ' The defaults dialog is modal and disposed by Using. Whether OK or not,
                        ' this handler does nothing more.
                        Using mdgIni As New FRM_M52_005
                            If mdgIni.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
                        End Using

                    Case "一覧表示項目設定(&I)"
                        Using frmIni As New FRM_M52_ItiranCol
                            ' Column settings are loaded from file before the dialog opens, but
                            ' only if they are not loaded yet. After OK they are saved back and
                            ' the grid columns are redrawn. Cancel exits, and the Using block
                            ' still disposes the dialog.
                            If m_itiranColSelect Is Nothing Then ReadSetteiFile()
                            If frmIni.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
                            WriteSetteiFile()
                            SetColumnHyoji_Itiran()
                        End Using

                End Select
            End If
            Exit Sub
        Catch ex As Exception
            Dim stFrame As StackFrame = (New StackTrace).GetFrame(0)
            strDevMsg = ex.Message & vbNewLine & vbNewLine & stFrame.GetMethod.ReflectedType.ToString & vbNewLine & stFrame.GetMethod.Name
            Exit Sub
        Finally
            If strDevMsg <> "" Then
                MessageBox.Show(strDevMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Registers the form as the active program and sets keyboard shortcuts. It then restores
    ''' window geometry and the starting view from the ini file that FormClosing writes.
    ''' </summary>
    Private Sub FRM_M52_001_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim strDevMsg As String = ""            '開発者向けメッセージ
        Dim strValue As String = ""
        Dim lngRetCode As Long

        Try
            'アクティブページ更新
            lngRetCode = FK01_UpdateActivePG(gstrPgID, Me.Handle, strDevMsg)
            ' A negative return stops loading before any geometry or view is restored.
            If lngRetCode < 0 Then Exit Sub

            ' Lists, by name, the grid-editor controls and fields passed to SetShortcuts.
            SetShortcuts(Me, GcShortcut1, New String() {"txtItiranCd", "txtItiranDate", "txtItiranKm",
                        "txtItiranMstCd", "txtItiranNum", "txtItiranStr",
                        "cboItiranCombo", "cboItiranSurTaniNm", "cboItiranTankaKbnNm", "cboItiranGTankaKbnNm", "txtCd",
                        "txtJurHsirTnkKomi", "txtItiranBugyoKmk", "txtItiranBugyoHjo",
                        "txtItiranDaijinKmk", "txtItiranDaijinHjo", "txtItiranYayoiHjo"}, True)

            'ウインドーサイズ取得
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strValue) = 0 And strValue <> "" Then
                ' WindowState is saved as CStr of the enum, i.e. its number: Normal "0", Minimized
                ' "1", Maximized "2". "2" maximizes and skips the saved size. "1" matches neither
                ' branch, so none of the four values is applied and a minimized window's
                ' off-screen position is not reused. "0" restores width, height, top and left one
                ' by one.
                If strValue = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strValue <> CStr(FormWindowState.Minimized) Then
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strValue) = 0 And strValue <> "" Then
                        ' A value that is not numeric makes CInt throw, and the error goes to the
                        ' message box.
                        Me.Width = CInt(strValue)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strValue) = 0 And strValue <> "" Then
                        Me.Height = CInt(strValue)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strValue) = 0 And strValue <> "" Then
                        Me.Top = CInt(strValue)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strValue) = 0 And strValue <> "" Then
                        Me.Left = CInt(strValue)
                    End If
                End If
            End If

            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "SyokiGamen", strValue) = 0 And strValue <> "" Then
                ' Only the saved number of enmTaisyo.Itiran opens the list view. Any other value,
                ' or a missing key, opens the detail view with an empty code.
                If strValue = CStr(enmTaisyo.Itiran) Then
                    If ShowItiranPanel() < 0 Then Exit Sub  '一覧の表示パネルを表示
                Else
                    ShowKobetuPanel("")
                End If
            Else
                ShowKobetuPanel("")
            End If

            Exit Sub
        Catch ex As Exception
            Dim stFrame As StackFrame = (New StackTrace).GetFrame(0)
            strDevMsg = ex.Message & vbNewLine & vbNewLine & stFrame.GetMethod.ReflectedType.ToString & vbNewLine & stFrame.GetMethod.Name
            Exit Sub
        Finally
            If strDevMsg <> "" Then
                MessageBox.Show(strDevMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation only while btnF5 is enabled. On No, closing is cancelled and focus
    ''' goes back to where editing was. Otherwise it logs the exit and saves the view, window state,
    ''' bounds and column settings for the next Load.
    ''' </summary>
    Private Sub FRM_M52_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        '---- 処理を中止しメニューに戻る ---- 
        If btnF5.Enabled = True Then
            If MessageBox.Show("終了してよろしいですか？", "商品登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
                Select Case m_curTaisyo
                    Case enmTaisyo.Itiran
                        If m_curRow < 0 Then
                            ' With no current grid row, the editor opens at row 0, column 4.
                            ' Otherwise it reopens the cell last edited.
                            ShowEditor(0, 4)
                        Else
                            ShowEditor(m_curRow, m_curCol)
                        End If
                    Case enmTaisyo.Kobetu
                        Me.ActiveControl = txtNm1

                End Select
                Exit Sub
            End If
        End If

        '操作ログを書き込む
        FK01.FK01_WriteOpeLog("終了", "")

        '初期表示画面を保存する
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SyokiGamen", CStr(m_curTaisyo))
        'ウインドーサイズ設定
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        ' Saved as plain integers. When the form is minimized these are off-screen values, which
        ' Load ignores because the saved state is "1".
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))

        ' Saves the column settings on every completed close, even if the column dialog was never
        ' opened.
        WriteSetteiFile()
    End Sub

    Private Sub FRM_M52_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' While a custom control's drop-down is open, keys are left to that control, and nothing
        ' runs while the form is disabled.
        If GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then Exit Sub
        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode
            Case Keys.Enter
                Select Case Me.ActiveControl.Name
                    Case "radSearchCd", "radSearchNm", "radSearchKm",
                         "radSiyoOn", "radSiyoOff"
                        ' Enter on these radio buttons moves focus forward, wrapping, and marks
                        ' the key handled so nothing else acts on it.
                        Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
                        e.Handled = True
                        Exit Sub
                    Case "txtJurHsirTnkNuki"
                        ' Enter on this last price field sends focus back to txtNm1, the first
                        ' detail field. The key is not marked handled here.
                        Me.ActiveControl = txtNm1
                        Exit Sub
                    Case Else
                End Select
            Case Keys.F1
                If m_curTaisyo = enmTaisyo.Itiran Then
                    e.Handled = True
                    ' F1 runs the display button's handler, but only in the list view. In the
                    ' detail view F1 gets no special action.
                    btnHyoji_Click(Nothing, Nothing)
                    Exit Sub
                End If

        End Select
    End Sub

#End Region


End Class
