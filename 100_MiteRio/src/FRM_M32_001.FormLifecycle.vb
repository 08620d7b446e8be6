' Partial form class that handles the startup, shutdown and top-level key handling of the customer
' (得意先) entry screen. The constructor lays out the panels, reads permissions and the
' accounting-software setting, creates the data classes, and fills the combos and menu, but it
' leaves both the list panel and the individual panel hidden. Load then brings the window forward,
' restores the saved window geometry from the ini file, and opens one panel based on the stored
' "SyokiGamen" value. FormClosing asks for confirmation while btnF5 is enabled, and on exit it
' writes that panel choice and the geometry back to the same ini section, so the next start
' reopens the same view. Each method collects errors into strMSG and shows them in a message box
' from its Finally block.
Partial Public Class FRM_M32_001
    Inherits MiteRio.FRM_COM01_001

    Private m_SpdMouseDownFlg As Boolean = False

    ''' <summary>
    ''' New
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Dim strMSG As String = ""

        ' The steps below depend on their order: the spread must be defined before the data
        ' classes exist, and the combos are filled only after MakeSentakuList has built their
        ' lists. Any Exit Sub inside the Try still runs the Finally block. Because of that, an
        ' early exit where strMSG stays empty (such as SetSpdDefine returning non-zero) returns
        ' without a message and without aborting.
        Try
            '画面の始めの表示(コントロル以外)
            Me.Text = lblFrmTitle.Text '画面タイトルに得意先項目の区分を表示

            lblSetumei.Text = ""
            m_curEditor = Nothing

            'ｽﾌﾟﾚｯﾄﾞパネル非表示・個別パネル非表示
            pnl1.Visible = False
            ' Both panels stay hidden here; Load decides which one to show.
            pnlKobetu.Visible = False

            '権限チェック
            m_kengenHyj = FK01_Kengen_CanSyokai(-1)     '表示系
            m_kengenAdd = FK01_Kengen_CanAdd(-1)        '追加系
            m_kengenEdt = FK01_Kengen_CanEdit(-1)       '変更系
            m_kengenDel = FK01_Kengen_CanDelete(-1)     '削除系
            m_kengenPrn = FK01_Kengen_CanPrint(-1)      '印刷系
            ' At most one of these three flags becomes True, matching gunyKAIKEI_SOFT. They later
            ' drive the visibility of the matching sub-code label and textbox.
            m_canUseYayoi = False
            m_canUseBugyo_i = False
            m_canUseDaijin = False
            If gunyKAIKEI_SOFT = genmKaikeiSoft.Yayoi Then
                m_canUseYayoi = True
            ElseIf gunyKAIKEI_SOFT = genmKaikeiSoft.Bugyo_i Then
                m_canUseBugyo_i = True
            ElseIf gunyKAIKEI_SOFT = genmKaikeiSoft.Daijin Then
                m_canUseDaijin = True
            End If

            '最前面にするコントロロール・最後ろにするコントロールの設定
            pnlKobetu.SendToBack()      'KOBETUをスプレッドよりさらに後ろに
            ' Each SendToBack moves that panel behind all the others, so pnlTitle, sent last, ends
            ' up rearmost. WinForms docks the rearmost controls first, which gives the title and
            ' footer their edges before the spread and the individual panel fill what remains.
            pnl1.SendToBack()           'スプレッドをFOOTよりさらに後ろに
            pnlSetumei.SendToBack()     'スプレッドをFOOTよりさらに後ろに
            pnlFoot.SendToBack()        'FOOTをTITLEよりさらに後ろに
            pnlTitle.SendToBack()       'TITLEをいちばん後ろに
            'いちばん手前・いちばん後のコントロール以外は特にコントロールのZ-orderを指定する必要はない
            pnlItiran.Dock = DockStyle.Fill '一覧パネルを親に合うよう設定（TABCONTROLの子なので）

            'スプレッドコントロールを最大化するため
            spdMaster.Dock = DockStyle.Fill

            'スプレッドの定義
            If Me.SetSpdDefine() <> 0 Then Exit Sub

            'クラス生成
            m_clsToksk = New CLS_M32_Toksk(gcnnMain)
            m_clsTokskBnr = New CLS_M31_TokskBnr(gcnnMain)
            m_clsKaisyu = New CLS_M23_Kaisyu(gcnnMain)

            'データテーブル　相手先コード存在チェックに使う
            m_tokskData = New List(Of CLS_M32_Toksk.gtypToksk)

            '選択リストの中身設定
            MakeSentakuList()

            '専用エディタのコードは，必ず一覧選択状態でないとテキストボックスに表示されないので，一覧選択状態でないコードは起動時に隠す
            cboItiranCombo.Visible = False
            cboItiranKeisyoNm.Visible = False
            cboItiranNyukinGrpKbn.Visible = False
            txtItiranMstCd.Visible = False
            txtItiranNum.Visible = False
            txtItiranCd.Visible = False
            txtItiranStr.Visible = False
            txtItiranDate.Visible = False
            txtItiranKm.Visible = False
            txtItiranYayoiHjo.Visible = False
            txtItiranBugyoHjo.Visible = False
            txtItiranBugyoTorisk.Visible = False
            txtItiranDaijinHjo.Visible = False

            '文字数最大値とか
            txtNm1.MaxLength = 100
            txtNm2.MaxLength = 100
            txtRm.MaxLength = 20
            txtKm.MaxLength = 100
            txtKeisyoNm.MaxLength = 4
            txtPostNo.MaxLength = 8
            txtAdr1.MaxLength = 100
            txtAdr2.MaxLength = 100
            txtTelno.MaxLength = 15
            txtFaxno.MaxLength = 15
            txtMail.MaxLength = 50
            txtUrl.MaxLength = 50
            txtBikou.MaxLength = 40
            txtBikou2.MaxLength = 40
            txtBikou3.MaxLength = 40
            cboNyukinGrpKbn.MaxLength = 10
            txtIraininNm.MaxLength = 48         '依頼人名
            txtJidoBankCd.MaxLength = 4         '自動振込用銀行コード
            txtJidoBankNm.MaxLength = 15        '自動振込用銀行名
            txtJidoSitenCd.MaxLength = 3        '自動振込用支店コード
            txtJidoSitenNm.MaxLength = 15       '自動振込用支店名
            txtJidoKozaNo.MaxLength = 7         '自動振込用口座番号
            txtJidoMeigi.MaxLength = 30         '自動振込用名義カナ

            ' The list-side and individual-side editors for each accounting code get the same
            ' MaxLength, so values typed in either view pass the same length limit.
            txtYayoiHjo.MaxLength = 24          '弥生プラス補助科目　個別用
            txtItiranYayoiHjo.MaxLength = 24    '弥生プラス補助科目　一覧用
            txtItiranBugyoHjo.MaxLength = 4     '奉行補助コード　一覧用
            txtBugyoTorisk.MaxLength = 13       '奉行取引先コード　個別用
            txtItiranBugyoTorisk.MaxLength = 13 '奉行取引先コード　一覧用
            txtDaijinHjo.MaxLength = 4          '大臣補助コード　個別用
            txtItiranDaijinHjo.MaxLength = 4    '大臣補助コード　一覧用
            txtYayoiHjo.Format = "Ｍ"           '弥生プラス補助科目　全角
            txtItiranYayoiHjo.Format = "Ｍ"     '弥生プラス補助科目　全角

            '事業セット
            FK04_SetCombo_Jigyou(True, strMSG, cboItiranJigyou)         '一覧用
            FK04_SetCombo_Jigyou(False, strMSG, cboJigyou)              '個別用

            '敬称
            FK04_SetCombo_Keisyo(True, strMSG, cboItiranKeisyoNm, cboKeisyoNm)

            '得意先種別
            SetComboItem(m_listTokskSyubetu, cboTokskSyubetu)

            SetComboItem(m_listTaxProcFl, cboTaxProcFl)

            SetComboItem(m_listGenkakeFl, cboGenkakeFl)

            SetComboItem(m_listTaxHsuFl, cboTaxHsuFl)

            SetComboItem(m_listKngHsuFl, cboKngHsuFl)

            SetComboItem(m_listTkaSyurui, cboTkaSyurui)

            SetComboItem(m_listNhnPrnFl, cboNhnPrnFl)

            SetComboItem(m_listSokudenFl, cboSokudenFl)

            SetComboItem(m_listSekPrnFl, cboSekPrnFl)

            SetComboItem(m_listTesuuryoFl, cboTesuuryoFl)

            '使用区分設定
            SetComboItem(m_listSiyoKbn, cboSiyoKbn)

            pnlKobetuBody.Dock = DockStyle.Fill

            ' The list's code editor copies length, IME mode and format from txtCd, so both views
            ' accept codes in the same shape.
            txtItiranCd.MaxLength = txtCd.MaxLength
            txtItiranCd.ImeMode = txtCd.ImeMode
            txtItiranCd.Format = txtCd.Format

            '得意先ラベル設定
            lblTokskKbn1.Text = gstrTOKSK_KBN1
            lblTokskKbn2.Text = gstrTOKSK_KBN2
            lblTokskKbn3.Text = gstrTOKSK_KBN3
            lblTokskKbn4.Text = gstrTOKSK_KBN4
            lblTokskKbn5.Text = gstrTOKSK_KBN5
            ' Any category label whose configured name is blank or whitespace shows the
            ' placeholder text instead.
            If Trim(lblTokskKbn1.Text) = "" Then lblTokskKbn1.Text = "名称未設定"
            If Trim(lblTokskKbn2.Text) = "" Then lblTokskKbn2.Text = "名称未設定"
            If Trim(lblTokskKbn3.Text) = "" Then lblTokskKbn3.Text = "名称未設定"
            If Trim(lblTokskKbn4.Text) = "" Then lblTokskKbn4.Text = "名称未設定"
            If Trim(lblTokskKbn5.Text) = "" Then lblTokskKbn5.Text = "名称未設定"

            '運送団体の権限考慮
            Dim intKengen As Integer = 0
            m_canUseUnsou = False
            ' Unsou access is granted only when the returned permission level is positive. The
            ' return value of the call is not checked, so the decision rests on intKengen alone.
            Dim intRtn As Integer = FK01_GetKengen("M35", "9999", intKengen, strMSG)
            If intKengen > 0 Then
                m_canUseUnsou = True
            Else
                '権限なしなら画面コントロールを非表示化
                lblUnsou.Visible = False
                txtUnsouCd.Visible = False
                lblUnsouRm.Visible = False
            End If

            '送付団体　の権限考慮
            m_canUseSoufu = False
            intRtn = FK01_GetKengen("M36", "9999", intKengen, strMSG)
            If intKengen > 0 Then
                m_canUseSoufu = True
            Else
                '権限なしなら画面コントロールを非表示化
                lblSoufu.Visible = False
                txtSoufuCd.Visible = False
                lblSoufuRm.Visible = False
            End If

            '条件設定に事業コードがあればセットしておく。
            If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                ' When the setting says to start from the login business, the list's business
                ' combo is preselected to gstrInpJigyou.
                FK04_GetComboSelectIndex(cboItiranJigyou, gstrInpJigyou, True, 0, 0)
            End If


            '既定の請求種別を取得
            Dim listBnr As New List(Of gtypBnr)
            ' The default billing category stays empty unless the lookup returns 0.
            m_DefaultTokskBnrCd = ""
            intRtn = m_clsTokskBnr.GetTokskBnr(listBnr, strMSG)
            ' Return 0 takes the first row as the default. A negative return aborts the rest of
            ' construction, and any message already in strMSG is shown with DialogResult Abort. A
            ' positive return leaves the default empty and continues.
            If intRtn = 0 Then
                'データが1件取れた。このデータ以外にもあるかもしれないが
                '初期表示条件でとれた最初のデータをデフォルト種別とする。
                m_DefaultTokskBnrCd = listBnr(0).CD
            ElseIf intRtn < 0 Then
                'エラーが発生しているため終了
                Exit Sub
            End If

            '請求先は請求モードでSQL発行させる
            txtSousaiSirskCd.m_SeqSansyoGamen = True


            '弥生プラス補助科目(使ってない時は非表示)
            lblYayoiHjo.Visible = m_canUseYayoi
            ' Only the fields for the configured accounting software remain visible. For example,
            ' with Daijin selected, the Yayoi and Bugyo label/textbox pairs are hidden.
            txtYayoiHjo.Visible = m_canUseYayoi
            '奉行Ｉ補助科目(使ってない時は非表示)
            lblBugyoTorisk.Visible = m_canUseBugyo_i
            txtBugyoTorisk.Visible = m_canUseBugyo_i
            '大臣
            lblDaijinHjo.Visible = m_canUseDaijin
            txtDaijinHjo.Visible = m_canUseDaijin

            '説明欄をはみ出して表示させる
            lblSetumei.Dock = DockStyle.Fill

            'タイトルメニューの表示のためVisibleをTrue
            titleMenu.Visible = True    'タイトルメニュー表示

            'その他メニューを作る
            Call SetMyTitleMenu()

        Catch ex As Exception
            ' StackFrame(0) is the current frame, so the message names this class and method after
            ' the exception text.
            strMSG = ex.Message & vbCrLf & vbCrLf & New StackFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New StackFrame(0).GetMethod.Name
        Finally
            ' Any non-empty message, whether from an exception or from a helper that filled
            ' strMSG, is shown and marks the form's result as Abort.
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds the title menu. FK01_SetTitleMenu adds the shared items first, and this method then
    ''' appends "その他" with the "初期値設定" child.
    ''' </summary>
    Private Sub SetMyTitleMenu()

        Dim strMSG As String = ""

        Try
            FK01_SetTitleMenu(titleMenu)

            Dim m_mnuToksk, m_mnuSyoki As ToolStripMenuItem

            '他機能メニュー
            m_mnuToksk = New ToolStripMenuItem
            m_mnuToksk.Text = "その他(&O)"
            titleMenu.Items.Add(m_mnuToksk)

            '初期値設定
            m_mnuSyoki = New ToolStripMenuItem
            m_mnuSyoki.Text = "初期値設定(&D)"
            m_mnuToksk.DropDownItems.Add(m_mnuSyoki)

            ' The loop wires TitleMenuItem_Click to every top-level ToolStripMenuItem and to each
            ' direct drop-down child. Deeper submenus get no handler. The parent "その他" item is
            ' wired too, but it has no Tag and no matching Text, so clicking it does nothing.
            For i As Integer = 0 To titleMenu.Items.Count - 1
                If TypeOf (titleMenu.Items(i)) Is ToolStripMenuItem Then
                    AddHandler CType(titleMenu.Items(i), ToolStripMenuItem).Click, New EventHandler(AddressOf TitleMenuItem_Click)

                    With CType(titleMenu.Items(i), ToolStripMenuItem)
                        For j As Integer = 0 To .DropDownItems.Count - 1
                            AddHandler .DropDownItems(j).Click, New EventHandler(AddressOf TitleMenuItem_Click)
                        Next
                    End With
                End If
            Next
        Catch ex As Exception
            strMSG = ex.Message & vbCrLf & vbCrLf & New StackFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New StackFrame(0).GetMethod.Name
        Finally
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Routes menu clicks. An item with a Tag is treated as a program to open. An item without a
    ''' Tag is matched by its exact caption.
    ''' </summary>
    Private Sub TitleMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)

        Dim strMSG As String = ""

        Try
            Dim m_mnudata As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            If m_mnudata.Tag IsNot Nothing Then
                Me.Cursor = Cursors.WaitCursor
                ' The Tag string is passed to FK01_OpenPg as the program identifier.
                FK01_OpenPg(CStr(m_mnudata.Tag))
                ' The wait cursor is held for one second after the launch call before it is reset.
                Threading.Thread.Sleep(1000)
                Me.Cursor = Cursors.Default
            Else
                ' The caption must match the string set in SetMyTitleMenu exactly, including
                ' "(&D)". If either string changes, the dialog no longer opens.
                Select Case m_mnudata.Text
                    Case "初期値設定(&D)"
                        Using frmchild As New FRM_M32_005
                            frmchild.ShowDialog(Me)
                        End Using
                    Case Else
                End Select
            End If

        Catch ex As Exception
            strMSG = ex.Message & vbCrLf & vbCrLf & New StackFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New StackFrame(0).GetMethod.Name
        Finally
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Form Load
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_M32_001_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strMSG As String = ""
        Dim strValue As String = ""

        Try

            '起動中の画面のアクティブ化--------------------------------------------------------------
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, strMSG) < 0 Then
                ' A negative result stops Load before any panel is shown. Any strMSG that
                ' FK01_UpdateActivePG set is still displayed by the Finally block.
                Exit Sub
            End If


            ' ショートカットキーの設定
            CtlDef.SetShortcuts(Me, GcShortcut1,
                          New String() {txtItiranBugyoHjo.Name, txtItiranBugyoTorisk.Name, txtItiranDaijinHjo.Name, txtItiranCd.Name, txtItiranDate.Name, txtItiranKm.Name, txtItiranKm.Name,
                          txtItiranMstCd.Name, txtItiranNum.Name, txtItiranStr.Name, txtItiranYayoiHjo.Name, cboItiranCombo.Name,
                          cboItiranNyukinGrpKbn.Name, cboItiranKeisyoNm.Name,
                          txtCd.Name, txtEigTntCd.Name, txtSeqskCd.Name, txtKaisyuCdTudo.Name, txtKaisyuCd1.Name, txtKaisyuCd2.Name, txtKaisyuCd3.Name, txtChuketKaisyuCd.Name, txtHonketKaisyuCd.Name, txtTikuCd.Name}, True)

            'ウィンドウサイズの取得
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strValue) = 0 And strValue <> "" Then

                ' WindowState is saved as CStr of the enum, so the numeric text is compared
                ' against CStr of each member. A saved Maximized skips the size keys. A saved
                ' Minimized restores neither the state nor the size, so the form opens at its
                ' designed bounds. Any other saved state restores width, height, top and left from
                ' their own keys, and each key is skipped if it is missing or empty.
                If strValue = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strValue <> CStr(FormWindowState.Minimized) Then
                    'ウィンドウサイズの取得
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strValue) = 0 And strValue <> "" Then Me.Width = strValue
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strValue) = 0 And strValue <> "" Then Me.Height = strValue
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strValue) = 0 And strValue <> "" Then Me.Top = strValue
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strValue) = 0 And strValue <> "" Then Me.Left = strValue
                End If
            End If

            'iniファイル確認
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "SyokiGamen", strValue) = 0 And strValue <> "" AndAlso strValue = CStr(0) Then
                ' The list panel opens only when SyokiGamen was stored as "0". If ShowItiranPanel
                ' returns a negative value, Load stops.
                If ShowItiranPanel() < 0 Then
                    Exit Sub
                End If

            Else
                ' A missing key, a failed read, or any other stored value opens the individual
                ' panel instead.
                ShowKobetuPanel("")

            End If

        Catch ex As Exception
            strMSG = ex.Message & vbCrLf & vbCrLf & New StackFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New StackFrame(0).GetMethod.Name
        Finally
            If strMSG <> "" Then
                MessageBox.Show(strMSG, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_M32_001_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        'F5が押下不可の場合はキャンセル処理は行わない
        If btnF5.Enabled = True AndAlso MessageBox.Show("終了してよろしいですか？", "得意先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then

            ' Answering No cancels the close and puts focus back in the current view.
            e.Cancel = True

            Select Case m_curTaisyo
                Case enmTaisyo.Itiran
                    ' In list mode with no current row, the editor reopens at row 0, column 2.
                    ' Otherwise it reopens at the last row and column.
                    If m_curRow < 0 Then
                        ShowEditor(0, 2)
                    Else
                        ShowEditor(m_curRow, m_curCol)
                    End If
                Case enmTaisyo.Kobetu
                    Me.ActiveControl = txtNm1
            End Select


        Else
            ' On a confirmed close, or when btnF5 is disabled, the log entry is written and the
            ' current panel type is stored as SyokiGamen for Load to read next time.
            FK01_WriteOpeLog("終了", "")

            'パネルを閉じる前に、現在開いているパネルの種類を記録しておく
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "SyokiGamen", CStr(m_curTaisyo))

            'ウィンドウサイズの記録
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
            ' Size and position are saved even when the form is maximized. They are ignored on the
            ' next start because the saved Maximized state takes priority.
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
            Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))

        End If
    End Sub

    ''' <summary>
    ''' F1押下時に表示処理/Enter押下時はフォーカス移動
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_M32_001_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Keys are ignored while a custom drop-down is open or the form is disabled, so Enter and
        ' F1 reach the drop-down instead.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) Then Exit Sub
        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode
            Case Keys.Enter
                Select Case Me.ActiveControl.Name
                    Case "txtTikuCd"
                        '最終項目のEnterは先頭項目へ
                        Me.ActiveControl = txtNm1
                        ' Enter on txtTikuCd, the last field, wraps focus back to txtNm1 and is
                        ' marked handled. Enter on any other control is left to the default
                        ' behaviour.
                        e.Handled = True
                    Case Else
                        ' 何もしない
                End Select

            Case Keys.F1

                '表示処理
                If m_curTaisyo = 0 Then
                    ' F1 triggers the display button only when m_curTaisyo is 0, the same value
                    ' that Load uses to open the list panel.
                    e.Handled = True
                    btnHyoji_Click(Nothing, Nothing)
                End If
        End Select


    End Sub

End Class
