' Builds and runs the supplier registration screen (message title 仕入先登録), which switches between a
' list panel and an individual-record panel. The constructor sets permission and
' accounting-software flags on the shared MDL_M42_Main module, lays out the panels, and creates
' the master classes, combo contents, input limits and title menu. Load then restores the window
' size and the last shown panel from the program's INI file, and FormClosing asks for confirmation
' before writing those same keys back. Each handler catches its own exceptions, turns them into a
' message string and shows it in Finally, so no error leaves a method.
Partial Public Class FRM_M42_001
    Inherits FRM_COM01_001

#Region "メンバー変数"

    Dim m_SpdMouseDownFlg As Boolean = False                    'スプレッドマウスダウンフラグ

#End Region

#Region "Windows フォーム デザイナーで生成されたコード "

#End Region

#Region "画面初期化処理"
    ''' <summary>
    ''' 画面初期化処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        Dim intRtn As Integer
        ' strMsg is handed to several helper calls and is also filled by the Catch block; if it is
        ' non-empty when Finally runs, the user sees it and the form's DialogResult becomes Abort.
        Dim strMsg As String = ""

        Try
            Me.Text = lblFrmTitle.Text
            lblSetumei.Text = ""
            m_curEditor = Nothing

            '権限設定
            MDL_M42_Main.m_kengenHyj = FK01.FK01_Kengen_CanSyokai(-1)
            ' The five permission results are stored on the shared module rather than on this
            ' form, so anything reading MDL_M42_Main sees the values set here.
            MDL_M42_Main.m_kengenAdd = FK01.FK01_Kengen_CanAdd(-1)
            MDL_M42_Main.m_kengenEdt = FK01.FK01_Kengen_CanEdit(-1)
            MDL_M42_Main.m_kengenDel = FK01.FK01_Kengen_CanDelete(-1)
            MDL_M42_Main.m_kengenPrn = FK01.FK01_Kengen_CanPrint(-1)

            '得意先登録で、会計ソフトによって、消費税区分・色の表示/非表示が変わるため
            MDL_M42_Main.m_canUseYayoi = False
            ' All three flags are reset before the If chain, so at most one ends up True; if the
            ' configured accounting software matches none of the three, all stay False and every
            ' extra code field is hidden further down.
            MDL_M42_Main.m_canUseBugyo_i = False
            MDL_M42_Main.m_canUseDaijin = False
            If FK01.gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Yayoi Then
                MDL_M42_Main.m_canUseYayoi = True
            ElseIf FK01.gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Bugyo_i Then
                MDL_M42_Main.m_canUseBugyo_i = True
            ElseIf FK01.gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Daijin Then
                MDL_M42_Main.m_canUseDaijin = True
            End If

            '個別パネル　一覧パネルを初期表示
            Me.pnlKobetu.SendToBack()
            ' Each SendToBack puts its panel behind the ones before it, so pnlTitle ends up
            ' rearmost; WinForms lays out docked controls from the back of the z-order forward, so
            ' whatever edges these panels are docked to are taken before pnlItiran fills the
            ' remaining area.
            Me.pnl1.SendToBack()
            Me.pnlSetumei.SendToBack()
            Me.pnlFoot.SendToBack()
            Me.pnlTitle.SendToBack()
            Me.pnlItiran.Dock = DockStyle.Fill
            Me.spdMaster.Dock = DockStyle.Fill

            'スプレッド初期設定
            intRtn = Me.SetSpdDefine()
            ' A non-zero result leaves the constructor here, before the master classes, data list,
            ' combos and menu are created; strMsg is still empty, so no message appears and
            ' DialogResult is not set to Abort.
            If intRtn <> 0 Then Exit Sub

            '仕入先マスタクラス＆区分名称マスタクラスインスタンス作成
            MDL_M42_Main.m_clsSirsk = New CLS_M42_Sirsk(FK01.gcnnMain)
            ' Both master classes share the main connection FK01.gcnnMain; the supplier-category
            ' instance is read back from the module further down to find the default category
            ' code.
            MDL_M42_Main.m_clsSirskBnr = New CLS_M41_SirskBnr(FK01.gcnnMain)

            ' Starts with an empty supplier list so later code never finds m_sirskData as Nothing.
            Me.m_sirskData = New List(Of CLS_M42_Sirsk.gtypSirsk)

            '選択肢リスト作成(人名マスタコンボボックス以外)
            Call MakeSentakuList()

            'その他、初期設定
            Me.cboItiranCombo.Visible = False
            Me.cboItiranKeisyoNm.Visible = False
            Me.txtItiranMstCd.Visible = False
            Me.txtItiranNum.Visible = False
            Me.txtItiranCd.Visible = False
            Me.txtItiranStr.Visible = False
            Me.txtItiranDate.Visible = False
            Me.txtItiranKm.Visible = False
            Me.txtItiranYayoiHjo.Visible = False
            Me.txtItiranBugyoHjo.Visible = False
            Me.txtItiranDaijinHjo.Visible = False
            Me.txtItiranBugyoTorisk.Visible = False

            '入力文字数設定
            Me.txtNm1.MaxLength = 100
            Me.txtNm2.MaxLength = 100
            Me.txtRm.MaxLength = 20
            Me.txtKm.MaxLength = 100
            Me.txtKeisyoNm.MaxLength = 4
            Me.txtPostNo.MaxLength = 8
            Me.txtAdr1.MaxLength = 100
            Me.txtAdr2.MaxLength = 100
            Me.txtTelno.MaxLength = 15
            Me.txtFaxno.MaxLength = 15
            Me.txtMail.MaxLength = 50
            Me.txtUrl.MaxLength = 50
            Me.txtBikou.MaxLength = 40
            Me.txtBikou2.MaxLength = 40
            Me.txtBikou3.MaxLength = 40
            Me.txtYayoiHjo.MaxLength = 24       '2010.1.19　10桁ならば 9(8).9(2) になるので24桁で
            Me.txtItiranYayoiHjo.MaxLength = 24
            Me.txtBugyoTorisk.MaxLength = 13
            Me.txtItiranBugyoTorisk.MaxLength = 13
            Me.txtDaijinHjo.MaxLength = 4       '2010.1.19　4桁(数字)になるため4　'2011.4.11 10から4へ修正 数字ではない為
            Me.txtItiranDaijinHjo.MaxLength = 4

            '個別－銀行口座情報
            Me.txtFbBankCd.MaxLength = 4
            Me.txtFbBankNm.MaxLength = 30
            Me.txtFbBankkn.MaxLength = 15
            Me.txtFbSitenCd.MaxLength = 3
            Me.txtFbSitenNm.MaxLength = 30
            Me.txtFbSitenKn.MaxLength = 15
            Me.txtFbKozaNo.MaxLength = 7
            Me.txtFbKozaKn.MaxLength = 30

            Me.txtYayoiHjo.Format = "Ｍ"
            Me.txtItiranYayoiHjo.Format = "Ｍ"

            '事業コンボボックス設定
            Call FK04.FK04_SetCombo_Jigyou(True, strMsg, Me.cboItiranJigyou)
            Call FK04.FK04_SetCombo_Jigyou(False, strMsg, Me.cboJigyou)
            '係所コンボボックス設定
            Call FK04.FK04_SetCombo_Keisyo(True, strMsg, Me.cboItiranKeisyoNm, Me.cboKeisyoNm)

            ''その他データコンボセット 20000901
            Call SetComboItem(MDL_M42_Main.m_listSirskSyubetu, Me.cboSirskSyubetu)     '仕入先種別
            ' These combos are filled from module lists that are read only after MakeSentakuList
            ' has run above; keep that call ahead of this block.
            Call SetComboItem(MDL_M42_Main.m_listTaxProcFl, Me.cboTaxProcFl)           '端数処理区分  '2006.03.08
            Call SetComboItem(MDL_M42_Main.m_listGenkakeFl, Me.cboGenkakeFl)           '軽減経理区分  '2023.05.16
            Call SetComboItem(MDL_M42_Main.m_listTaxHsuFl, Me.cboTaxHsuFl)
            Call SetComboItem(MDL_M42_Main.m_listKngHsuFL, Me.cboKngHsuFl)
            Call SetComboItem(MDL_M42_Main.m_listTkaSyurui, Me.cboTkaSyurui)
            Call SetComboItem(MDL_M42_Main.m_listKakouPrnFl, Me.cboKakouPrnFl)
            Call SetComboItem(MDL_M42_Main.m_listChuPrnFl, Me.cboChuPrnFl)
            Call SetComboItem(MDL_M42_Main.m_listSokudenFl, Me.cboSokudenFl)
            Call SetComboItem(MDL_M42_Main.m_listTesuuryoFl, Me.cboTesuuryoFl)
            Call SetComboItem(MDL_M42_Main.m_listSiyoKbn, Me.cboSiyoKbn)

            ''個別－銀行口座情報
            Call SetComboItem(MDL_M42_Main.m_listFbTakoFl, Me.cboFbTakoFl)              '他行扱い
            Call SetComboItem(MDL_M42_Main.m_listFbKozaSyu, Me.cboFbKozaSyu)            '預金種別
            Call SetComboItem(MDL_M42_Main.m_listFbTesuryoFl, Me.cboFbTesuryoFl)        '手数料負担
            Call SetComboItem(MDL_M42_Main.m_listFbFuriHouFl, Me.cboFbFuriHouFl)        '振込方法区分


            '個別－人名マスタ接続パネル　初期設定
            Me.pnlKobetuBody.Dock = DockStyle.Fill
            ' The list-cell code editor copies its length limit, IME mode and format from the
            ' individual panel's code box, so a code typed in either place follows the same rules.
            With Me.txtItiranCd
                .MaxLength = Me.txtCd.MaxLength
                .ImeMode = Me.txtCd.ImeMode

                .Format = Me.txtCd.Format
            End With

            '選択区分初期表示設定
            Me.lblSirskKbn1.Text = FK01.gstrSIRSK_KBN1
            Me.lblSirskKbn2.Text = FK01.gstrSIRSK_KBN2
            Me.lblSirskKbn3.Text = FK01.gstrSIRSK_KBN3
            Me.lblSirskKbn4.Text = FK01.gstrSIRSK_KBN4
            Me.lblSirskKbn5.Text = FK01.gstrSIRSK_KBN5

            '名称初期化
            If Trim(Me.lblSirskKbn1.Text) = "" Then
                ' Trim makes a label that is blank or only spaces count as unset; for example, a
                ' category name of "  " is shown as 名称未設定.
                Me.lblSirskKbn1.Text = "名称未設定"
            End If

            If Trim(Me.lblSirskKbn2.Text) = "" Then
                Me.lblSirskKbn2.Text = "名称未設定"
            End If

            If Trim(Me.lblSirskKbn3.Text) = "" Then
                Me.lblSirskKbn3.Text = "名称未設定"
            End If

            If Trim(Me.lblSirskKbn4.Text) = "" Then
                Me.lblSirskKbn4.Text = "名称未設定"
            End If

            If Trim(Me.lblSirskKbn5.Text) = "" Then
                Me.lblSirskKbn5.Text = "名称未設定"
            End If

            ' Only under the login-office setting is the list panel's office combo preselected to
            ' the user's input office; otherwise it keeps whatever FK04_SetCombo_Jigyou selected.
            If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                '初期値設定　ログイン事業所
                Call FK04.FK04_GetComboSelectIndex(Me.cboItiranJigyou, FK01.gstrInpJigyou, True, 0, 0)
            End If

            Dim listBnr As New List(Of MstDef.gtypBnr)
            Dim clsSirskBnr As CLS_M41_SirskBnr = MDL_M42_Main.m_clsSirskBnr
            Me.m_DefaultSirskBnrCd = ""
            ' Return 0 takes the first entry's CD as the default category and expects the list to
            ' be non-empty; a positive return leaves the default as ""; a negative return leaves
            ' the constructor before field visibility and the title menu are set.
            intRtn = clsSirskBnr.GetSirskBnr(listBnr, strMsg)
            If intRtn = 0 Then
                Me.m_DefaultSirskBnrCd = listBnr(0).CD
            ElseIf intRtn < 0 Then
                Exit Sub
            End If

            '検索用：請求書送付先を使用するようにする 2022/02/04
            Me.txtSousaiTokskCd.m_SeqSansyoGamen = True

            ' Each pair of label and input box is shown only for the accounting software flagged
            ' at the top of the constructor, so at most one pair is visible.
            Me.lblYayoiHjo.Visible = MDL_M42_Main.m_canUseYayoi
            Me.txtYayoiHjo.Visible = MDL_M42_Main.m_canUseYayoi

            Me.lblBugyoTorisk.Visible = MDL_M42_Main.m_canUseBugyo_i
            Me.txtBugyoTorisk.Visible = MDL_M42_Main.m_canUseBugyo_i

            Me.lblDaijinHjo.Visible = MDL_M42_Main.m_canUseDaijin
            Me.txtDaijinHjo.Visible = MDL_M42_Main.m_canUseDaijin

            Me.lblSetumei.Dock = DockStyle.Fill
            Me.titleMenu.Visible = True

            ' The title menu is built last, once every other control is ready.
            Call SetMyTitleMenu()

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the running method, so the message names this class
            ' and the constructor itself.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString() + vbCrLf + sf.GetMethod().Name
        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort is set only when a message was produced, letting the caller see that the
                ' screen failed to initialise.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Fills the title menu from the common routine, adds その他 &gt; 初期値設定, and then attaches
    ''' TitleMenuItem_Click to every top-level ToolStripMenuItem and each of its direct children.
    ''' Items nested deeper receive no handler, and calling this twice would attach each handler
    ''' twice.
    ''' </summary>
    Private Sub SetMyTitleMenu()
        Dim strMsg As String = ""
        Try

            FK01.FK01_SetTitleMenu(Me.titleMenu)
            Dim miOther As New ToolStripMenuItem
            miOther.Text = "その他(&O)"
            Me.titleMenu.Items.Add(miOther)

            Dim miDefault As New ToolStripMenuItem
            miDefault.Text = "初期値設定(&D)"
            miOther.DropDownItems.Add(miDefault)

            '各メニューの子メニューへイベント追加
            For i As Integer = 0 To Me.titleMenu.Items.Count - 1
                If TypeOf Me.titleMenu.Items(i) Is System.Windows.Forms.ToolStripMenuItem Then
                    ' Parent items get the handler too; clicking one with no Tag goes into the
                    ' Text dispatch and matches nothing.
                    AddHandler CType(titleMenu.Items(i), ToolStripMenuItem).Click, AddressOf TitleMenuItem_Click

                    Dim mi As ToolStripMenuItem = CType(titleMenu.Items(i), ToolStripMenuItem)
                    For j As Integer = 0 To mi.DropDownItems.Count - 1
                        AddHandler mi.DropDownItems(j).Click, AddressOf TitleMenuItem_Click
                    Next


                End If
            Next

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString() + vbCrLf + sf.GetMethod().Name
        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A menu item with a Tag is treated as a program ID and launched through FK01_OpenPg; an item
    ''' without a Tag is dispatched by its Text. Only 初期値設定(&amp;D) is handled, and it must match
    ''' the text set in SetMyTitleMenu exactly, including the accelerator.
    ''' </summary>
    Private Sub TitleMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim strMsg As String = ""

        Try

            Dim tsmi As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            If Not tsmi.Tag Is Nothing Then
                Me.Cursor = Cursors.WaitCursor

                FK01.FK01_OpenPg(CStr(tsmi.Tag))

                ' Blocks the UI thread for one second, so the wait cursor stays up at least that
                ' long after the launch call returns.
                System.Threading.Thread.Sleep(1000)    '2006.03.27 Add
                Me.Cursor = Cursors.Default
            Else
                Select Case tsmi.Text

                    Case "初期値設定(&D)"

                        With (New FRM_M42_005)
                            .ShowDialog(Me)
                            ' The settings dialog is shown modally and disposed here, because a
                            ' form shown with ShowDialog is not disposed when it closes.
                            .Dispose()
                        End With

                End Select
            End If


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString() + vbCrLf + sf.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 画面ロード処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_M42_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Registers this screen as the active program first; on a negative result Load stops
        ' before shortcuts and saved state are applied, and whatever the call left in R_strMsg is
        ' shown in Finally.
        Dim R_strMsg As String = ""
        Dim wkString As String = ""

        Try
            '有効なPGは自分自身
            If FK01.FK01_UpdateActivePG(FK01.gstrPgID, Me.Handle, R_strMsg) < 0 Then Exit Sub

            'フォームのShortcutキー設定を一時保管
            CtlDef.SetShortcuts(Me, Me.GcShortcut1, New String() {Me.txtItiranBugyoHjo.Name,
                                                    Me.txtItiranBugyoTorisk.Name,
                                                    Me.txtItiranCd.Name,
                                                    Me.txtItiranDate.Name,
                                                    Me.txtItiranKm.Name,
                                                    Me.txtItiranKm.Name,
                                                    Me.txtItiranMstCd.Name,
                                                    Me.txtItiranNum.Name,
                                                    Me.txtItiranStr.Name,
                                                    Me.txtItiranYayoiHjo.Name,
                                                    Me.cboItiranCombo.Name,
                                                    Me.cboItiranKeisyoNm.Name,
                                                    Me.txtCd.Name,
                                                    Me.txtEigTntCd.Name,
                                                    Me.txtSihskCd.Name,
                                                    Me.txtKaisyuCdTudo.Name,
                                                    Me.txtKaisyuCd1.Name,
                                                    Me.txtKaisyuCd2.Name,
                                                    Me.txtKaisyuCd3.Name,
                                                    Me.txtItiranDaijinHjo.Name,
                                                    Me.txtTikuCd.Name
                                                    }, True)

            '画面起動処理
            '-------------------------------------------------------------------------------------
            '前回終了時の画面状態を復元 

            'ウィンドウサイズ
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", wkString) = 0 And wkString <> "" Then
                ' WindowState is stored as the enum's integer text by FormClosing. Maximized
                ' restores only the state; Normal also applies each size and position key that is
                ' present and non-empty, e.g. GamenWidth "1024" sets Width to 1024; any other
                ' value restores nothing. Non-numeric text makes CInt throw, and the Catch reports
                ' it.
                If wkString = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf wkString = CStr(FormWindowState.Normal) Then

                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", wkString) = 0 And wkString <> "" Then
                        Me.Width = CInt(wkString)
                    End If

                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", wkString) = 0 And wkString <> "" Then
                        Me.Height = CInt(wkString)
                    End If

                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", wkString) = 0 And wkString <> "" Then
                        Me.Top = CInt(wkString)
                    End If

                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", wkString) = 0 And wkString <> "" Then
                        Me.Left = CInt(wkString)
                    End If

                End If
            End If

            '前回表示した画面一覧or個別査設定
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "SyokiGamen", wkString) = 0 And wkString <> "" Then
                ' Only a stored value equal to the list enum's text opens the list panel; any
                ' other non-empty value, or a missing key, opens the individual panel with an
                ' empty argument.
                If wkString = CStr(enmTaisyo.Itiran) Then
                    '一覧
                    If Me.ShowItiranPanel() < 0 Then Exit Sub
                Else
                    '個別
                    Me.ShowKobetuPanel("")
                End If
            Else
                '初期表示設定
                '個別
                Me.ShowKobetuPanel("")
            End If

            ' Leaving here still runs Finally, which shows nothing because R_strMsg is empty on
            ' this path.
            Exit Sub

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            R_strMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString() + vbCrLf + sf.GetMethod().Name
        Finally
            If R_strMsg <> "" Then
                MessageBox.Show(R_strMsg, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "フォームクローズ（×ボタン押下）後の、フォームクローズイベント"
    ''' <summary>
    ''' フォームクローズ（×ボタン押下）後の、フォームクローズイベント 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_M42_001_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Confirmation is asked only while btnF5 is enabled. Answering No cancels the close and
        ' returns focus: in the list panel to row 0's code column when there is no current row,
        ' otherwise to the current cell; in the individual panel to txtNm1.
        If Me.btnF5.Enabled = True Then
            If MessageBox.Show("終了してよろしいですか？", "仕入先登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                e.Cancel = True

                'キャンセルされたら、元に戻す
                Select Case m_curTaisyo
                    Case enmTaisyo.Itiran
                        If m_curRow < 0 Then
                            Call Me.ShowEditor(0, enmCol.Cd)
                        Else
                            Call Me.ShowEditor(m_curRow, m_curCol)
                        End If
                    Case enmTaisyo.Kobetu

                        Me.ActiveControl = Me.txtNm1
                End Select
                ' Leaving here skips the exit log and the state save, so a cancelled close writes
                ' nothing to the INI file.
                Exit Sub
            End If
        End If

        ' Reached when the user confirms or when btnF5 is disabled; the keys written below are the
        ' ones Load reads on the next start.
        FK01.FK01_WriteOpeLog("終了", "")

        '画面状態を保持

        '表示中の画面 一覧or個別
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SyokiGamen", CStr(Me.m_curTaisyo))

        'ウィンドウサイズ、位置
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "WindowState", CStr(Me.WindowState))
        ' Size and position are saved even when the form is maximized, but Load applies them only
        ' when the saved state is Normal.
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", CStr(Me.Width))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", CStr(Me.Height))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", CStr(Me.Top))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", CStr(Me.Left))
    End Sub
#End Region

#Region "フォームキーダウンイベント"
    ''' <summary>
    ''' フォームキーダウンイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_M42_001_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        ' Keys are ignored while a custom control's dropdown is open, so Enter or F1 act on the
        ' dropdown rather than the form, and are also ignored while the form is disabled.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then Exit Sub
        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode
            Case Keys.Enter
                Select Case Me.ActiveControl.Name
                    ' Enter is intercepted only for the district code box and moves focus to
                    ' txtNm1; Enter in any other control passes through untouched.
                    Case "txtTikuCd" '地区コード枝番で必ずEnter(キー、マウス)を押さず事業所枠をクリックすると、完了ボタンが有効にならない 2019/10/25
                        Me.ActiveControl = Me.txtNm1
                        e.Handled = True
                End Select

            ' F1 runs the display button's handler with Nothing for both arguments, and only on
            ' the list panel; on the individual panel F1 does nothing here.
            Case Keys.F1
                Select Case m_curTaisyo
                    Case enmTaisyo.Itiran
                        e.Handled = True
                        Call Me.btnHyoji_Click(Nothing, Nothing)
                        Exit Sub
                End Select


        End Select

    End Sub
#End Region

End Class
