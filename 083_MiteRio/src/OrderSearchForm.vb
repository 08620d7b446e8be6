Option Explicit On

Imports FarPoint.Win.Spread
Imports MiteRio.MDL_LU01_Main
Imports MiteRio.CellDefinitions

''' <summary>
''' 売上明細表 詳細設定。画面(SalesDetailForm)が開き、MDL_LU01_Main.m_curJoken を各タブに展開して
''' 編集させる。OK で m_curJoken に戻して DialogResult.OK（画面は再検索する）、条件の保存・削除は
''' CellDefinitions.SaveUserJoken / FK12_Joken で C15_UNYO に行う。
''' </summary>
Partial Public Class OrderSearchForm
    Inherits System.Windows.Forms.Form

    ''' <summary>タブ（tab1 の並び順）</summary>
    Private Enum enmTab
        ''' <summary>
        ''' These values are passed to tab1.SelectTab as page indexes, so their order must match the
        ''' order of the pages in tab1: General is page 0 and Insatu is page 5.
        ''' </summary>
        General = 0
        Koumoku
        Kihon
        Meisai
        Sonota
        Insatu
    End Enum

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="PI_JokenNm">画面で選択中の条件名</param>
    Public Sub New(ByVal PI_JokenNm As String)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' wkerrmsg collects any error from the setup below. The Finally block shows it and sets
        ' DialogResult to Abort, so the caller can tell a failed setup from a normal close.
        Dim wkerrmsg As String = ""
        Dim w_Ret As Integer
        Dim wPrinterName As String = ""

        Try

            'Shiftキーを押しながらTabキーでコントロールをﾌｫｰｶｽする
            CtlDef.SetShortcuts(Me, Me.GcShortcut1, {"cboJoken", "chkSouGokeiOn", "spdOutputItem", "radTorihikiAll", "radTorihikiKake", "radTorihikiCash", "chkTekiyou", "txtHinBnrCd6", "txtDesignSheetNm", "cboPrinter"}, True)

            'ドラッグアンドドロップ可設定
            Me.InitChildCtrlAllowDrop(Me.pnlTab1)
            ' Only these two panels are scanned; InitChildCtrlAllowDrop recurses into any Panel or
            ' GroupBox nested inside them.
            Me.InitChildCtrlAllowDrop(Me.pnlTab2)

            'FpSpread設定
            Me.spdOutputItem.TabStripPolicy = TabStripPolicy.Never
            ' The context menu items call btnSelectOutput_Click, btnMoveLeft_Click and
            ' btnMoveRight_Click, so the menu and the buttons act the same way.
            Me.spdOutputItem.ContextMenuStrip = Me.ContextMenuStrip1
            SpdComm.SetFocusIndicator(Me.spdOutputItem)

            '規格タイトル
            If FK01.gstrKIKAKU_TITLE <> "" Then Me.lblHinNm2Title.Text = FK01.gstrKIKAKU_TITLE

            '事業所
            Call FK04.FK04_SetCombo_Jigyou(True, wkerrmsg, Me.cboJigyou, Me.cboTokJigyou)
            '伝区（売上）
            Call FK04.FK04_SetCombo_Denku_2(True, "4", "ON", wkerrmsg, Me.cboDenkuRm)
            '品種
            Call FK04.FK04_SetCombo_HinSyu(True, wkerrmsg, Me.cboHinSyuRm)
            '入金グループ区分
            Call FK04.FK04_SetCombo_NyukinGrp(True, wkerrmsg, Me.cboNyukinGrpKbn)

            ' マスタ未登録でコンボが空のときも画面は開く
            wkerrmsg = ""

            '入力項目の初期設定
            Me.txtHinmei.MaxLength = 40
            Me.txtKikaku.MaxLength = 20
            Me.txtBikou.MaxLength = 40

            '得意先区分・品区分・商品分類の名称（商品分類は未設定ならデザイナの文言のまま）
            Me.lblTokskKbnNm1.Text = FK01.gstrTOKSK_KBN1
            Me.lblTokskKbnNm2.Text = FK01.gstrTOKSK_KBN2
            Me.lblTokskKbnNm3.Text = FK01.gstrTOKSK_KBN3
            Me.lblTokskKbnNm4.Text = FK01.gstrTOKSK_KBN4
            Me.lblTokskKbnNm5.Text = FK01.gstrTOKSK_KBN5
            Me.lblHinKbnNm1.Text = FK01.gstrHIN_KBN1
            Me.lblHinKbnNm2.Text = FK01.gstrHIN_KBN2
            Me.lblHinKbnNm3.Text = FK01.gstrHIN_KBN3
            Me.lblHinKbnNm4.Text = FK01.gstrHIN_KBN4
            Me.lblHinKbnNm5.Text = FK01.gstrHIN_KBN5
            ' SetKoumokuNm keeps the designer text when the company setting is blank. The direct
            ' Text assignments above overwrite the label even with an empty string.
            SetKoumokuNm(Me.lblHinBnr1, FK01.gstrHIN_BNR1)
            SetKoumokuNm(Me.lblHinBnr2, FK01.gstrHIN_BNR2)
            SetKoumokuNm(Me.lblHinBnr3, FK01.gstrHIN_BNR3)
            SetKoumokuNm(Me.lblHinBnr4, FK01.gstrHIN_BNR4)
            SetKoumokuNm(Me.lblHinBnr5, FK01.gstrHIN_BNR5)
            SetKoumokuNm(Me.lblHinBnr6, FK01.gstrHIN_BNR6)

            '納入先
            Me.lblNounyuTitle.Visible = FK01.gkinoJYU_USE_NOUNYUSAKI
            ' Hiding the field does not clear it: GetSyosaiJoken still fills txtNounyuCd and
            ' SetSyosaiJoken still reads it back.
            Me.txtNounyuCd.Visible = FK01.gkinoJYU_USE_NOUNYUSAKI
            Me.lblNounyuRm.Visible = FK01.gkinoJYU_USE_NOUNYUSAKI

            '並び順
            Call CellDefinitions.SetSortCombo(Me.cboKey1, Me.cboKey2, Me.cboKey3)

            '重量
            SetNumFields(Me.txtJurFr, 7, FK01.gKetaJUR_SYOSU_DISP, 9999999D, -9999999D)
            ' The arguments are integer digits, decimal digits, maximum and minimum. For 重量 that
            ' means up to 7 integer digits with the company's display decimals, within ±9999999.
            SetNumFields(Me.txtJurTo, 7, FK01.gKetaJUR_SYOSU_DISP, 9999999D, -9999999D)
            '員数
            SetNumFields(Me.txtInsuFr, 7, FK01.gKetaSUR_SYOSU_DISP, 9999999D, -9999999D)
            SetNumFields(Me.txtInsuTo, 7, FK01.gKetaSUR_SYOSU_DISP, 9999999D, -9999999D)
            '単価
            SetNumFields(Me.txtTankaFr, 9, FK01.gKetaTANKA_SYOSU_DISP, 999999999D, -999999999D)
            SetNumFields(Me.txtTankaTo, 9, FK01.gKetaTANKA_SYOSU_DISP, 999999999D, -999999999D)
            '金額
            SetNumFields(Me.txtKinFr, 10, 0, 9999999999D, -999999999D)
            SetNumFields(Me.txtKinTo, 10, 0, 9999999999D, -999999999D)
            '寸法
            SetNumFields(Me.txtSunpou1, 6, 2, 999999.99D, 0D)
            ' Dimensions take two decimals and cannot be negative, because the minimum is 0.
            SetNumFields(Me.txtSunpou2, 6, 2, 999999.99D, 0D)

            Dim wkprinterEx As String = ""
            Dim wWanPrn As String = ""
            Dim wWanPrn_Ret As String
            Dim wPrinterLst() As String

            '全画面印刷プリンタ(ＩＮＩより取得)。画面(SalesDetailForm)の印刷が同じキーを読む
            w_Ret = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName", wPrinterName)
            ' Only a zero return with a non-blank value sets wWanPrn; otherwise it stays empty
            ' when passed to Com02_CheckWanPrinter.
            If w_Ret = 0 And wPrinterName <> "" Then
                wWanPrn = Trim(wPrinterName)
            End If

            'プリンタ名(ワンタッチかも)
            wWanPrn_Ret = Com02.Com02_CheckWanPrinter(wWanPrn, "", False)

            'インストール済みのプリンタを取得する
            wPrinterLst = FK04.FK04_GetPrinter(wkprinterEx)
            ' Each printer name is used as both the item text and its value.
            For i As Integer = 0 To wPrinterLst.Length - 1
                Me.cboPrinter.AddList(wPrinterLst(i), wPrinterLst(i))
            Next i
            ' A non-empty result from Com02_CheckWanPrinter takes priority. Otherwise the
            ' selection uses the name FK04_GetPrinter left in wkprinterEx, and falls back to the
            ' first printer when that name is not found.
            If wWanPrn_Ret <> "" Then
                FK04.FK04_GetComboSelectIndex(Me.cboPrinter, wWanPrn_Ret, True, 0, 1)
            Else
                FK04.FK04_GetComboSelectIndex(Me.cboPrinter, wkprinterEx, True, 0, 1)
                If Me.cboPrinter.SelectedIndex = -1 And Me.cboPrinter.Items.Count > 0 Then
                    Me.cboPrinter.SelectedIndex = 0
                End If
            End If

            '条件名をセット
            Me.cboJoken.Items.Clear()
            ' cboJoken only ever holds the one current name. Choosing another condition goes
            ' through cboJoken_DropDownOpening and JokenSelectChanged, which rebuild it the same
            ' way.
            Me.cboJoken.AddList(PI_JokenNm, "")
            ' SetHozonButtons and GetSyosaiJoken both read cboJoken.SelectedItem, so the name must
            ' be selected before they run.
            Me.cboJoken.SelectedIndex = 0

            '初期条件は、上書きNG,名前を付けて保存OK,削除NG
            SetHozonButtons()

            '前回の印字条件を取得
            Call GetSyosaiJoken(wkerrmsg)

            '初期フォーカス設定
            Me.ActiveControl = Me.cboJoken

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is the current method, so the message names this
            ' class and method rather than the place the exception was thrown.
            Dim ST As New System.Diagnostics.StackTrace()
            Dim SF As System.Diagnostics.StackFrame = ST.GetFrame(0)
            wkerrmsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & SF.GetMethod.Name
        Finally
            ' An empty wkerrmsg means setup succeeded and DialogResult is left untouched.
            If wkerrmsg <> "" Then
                MessageBox.Show(wkerrmsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>会社設定の項目名をラベルへ（空のときはそのまま）</summary>
    Private Sub SetKoumokuNm(ByVal PO_Label As Label, ByVal PI_Nm As String)
        ' Trim is used only for the test; a non-blank name is set with its spaces kept.
        If Trim(PI_Nm) <> "" Then PO_Label.Text = PI_Nm
    End Sub

    ''' <summary>数値入力欄の桁と範囲</summary>
    Private Sub SetNumFields(ByVal PO_Num As Ctl_GcColorNum, ByVal PI_IntKeta As Integer, ByVal PI_SyosuKeta As Integer, ByVal PI_Max As Decimal, ByVal PI_Min As Decimal)
        With PO_Num
            .orgMaxValue = PI_Max
            .orgMinValue = PI_Min
            .SetDisplayFields(PI_SyosuKeta, ",")
            ' An emptied field has Value Nothing. NumToJoken stores that as "", and SetNumCtrl
            ' shows "" as a blank field again, so an open range survives a save and reload.
            .AllowDeleteToNull = True
            .SetInputFields(PI_IntKeta, PI_SyosuKeta, "")
        End With
    End Sub

    ''' <summary>条件の値を数値入力欄へ（空は空欄）</summary>
    Private Sub SetNumCtrl(ByVal PO_Num As Ctl_GcColorNum, ByVal PI_Value As String)
        ' Val reads the leading number, so "12.50" gives 12.5 and text with no leading digits
        ' gives 0 rather than an error.
        If Trim(PI_Value) = "" Then
            PO_Num.Value = Nothing
        Else
            PO_Num.Value = CDec(Val(PI_Value))
        End If
    End Sub

    ''' <summary>数値入力欄の値を条件の文字列へ（SQL にそのまま入るので書式なし）</summary>
    Private Function NumToJoken(ByVal PI_Num As Ctl_GcColorNum) As String
        If PI_Num.Value Is Nothing Then Return ""
        ' The invariant culture keeps "." as the decimal separator with no grouping, so 1234.5
        ' gives "1234.5" whatever the Windows locale is.
        Return PI_Num.Value.Value.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>初期条件は上書き・削除できない</summary>
    Private Sub SetHozonButtons()
        ' Save-as stays enabled in both branches. Only overwrite and delete depend on whether the
        ' selected name is one of m_defaultJoken.
        If FK12_Joken.CheckIsDefaultJoken(Me.cboJoken.SelectedItem.Text, MDL_LU01_Main.m_defaultJoken) Then
            Me.btnHozonUwagaki.Enabled = False
            Me.btnHozonNamae.Enabled = True
            Me.btnHozonSakujo.Enabled = False
        Else
            Me.btnHozonUwagaki.Enabled = True
            Me.btnHozonNamae.Enabled = True
            Me.btnHozonSakujo.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' フォームキー押下処理（ESC=キャンセル、F5=OK、Enter はタブの最後の項目から次のタブへ）
    ''' </summary>
    Private Sub OrderSearchForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' While a custom control's drop-down is open the keys belong to it, so Esc closes the list
        ' instead of the form.
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then
            '編集中は ESC ENTER TAB 無効
            Exit Sub
        End If

        ' A disabled form, as during saving, ignores all of these keys.
        If Me.Enabled = True Then
            Select Case e.KeyCode
                Case System.Windows.Forms.Keys.Escape
                    e.Handled = True
                    btnCancel_Click(Nothing, Nothing)
                    Exit Sub

                ' Enter falls out of this Select to the control-name switch below; any key not
                ' listed exits here.
                Case System.Windows.Forms.Keys.Enter

                Case System.Windows.Forms.Keys.F5
                    e.Handled = True
                    btnOk_Click(Nothing, Nothing)
                    Exit Sub

                Case Else
                    Exit Sub
            End Select

            'Enterキー押下
            If Me.ActiveControl Is Nothing Then Exit Sub
            ' Each case is the last control on a tab, matching the SetShortcuts list in the
            ' constructor. Enter there opens the next tab and focuses its first field; for
            ' example, Enter on chkSouGokeiOn moves to the output-item spreadsheet. Controls not
            ' listed keep their normal Enter behaviour.
            Select Case Me.ActiveControl.Name
                Case "cboJoken"
                    e.Handled = True
                    Me.tab1.SelectTab(enmTab.General)
                    Me.ActiveControl = Me.cboKey1
                Case "chkSouGokeiOn"
                    e.Handled = True
                    Me.tab1.SelectTab(enmTab.Koumoku)
                    Me.ActiveControl = Me.spdOutputItem
                Case "spdOutputItem"
                    e.Handled = True
                    Me.tab1.SelectTab(enmTab.Kihon)
                    Me.ActiveControl = Me.txtJyuNoFr
                Case "radTorihikiAll", "radTorihikiKake", "radTorihikiCash"
                    e.Handled = True
                    Me.tab1.SelectTab(enmTab.Meisai)
                    Me.ActiveControl = Me.cboDenkuRm
                Case "chkTekiyou"
                    e.Handled = True
                    Me.tab1.SelectTab(enmTab.Sonota)
                    Me.ActiveControl = Me.txtTokskKbn1
                Case "txtHinBnrCd6"
                    e.Handled = True
                    Me.tab1.SelectTab(enmTab.Insatu)
                    Me.ActiveControl = Me.chkKaiPage
                ' These two cases stay on the print tab, moving from the start-line field to the
                ' printer and then to OK.
                Case "txtDataStartLine"
                    e.Handled = True
                    Me.ActiveControl = Me.cboPrinter
                Case "cboPrinter"
                    e.Handled = True
                    Me.ActiveControl = Me.btnOk
            End Select
        End If
    End Sub

    ''' <summary>
    ''' OKボタン押下処理：チェックして条件を m_curJoken に戻し、プリンタを記録して閉じる
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim wkerrmsg As String = ""
        ' ErrCheck shows its own message for input errors and returns -255 with wkerrmsg empty, so
        ' only an exception fills wkerrmsg for the Finally block. SetSyosaiJoken runs only after
        ' validation because it copies the values as they stand.
        Try
            'チェック処理（エラー時は処理終了）
            If Me.ErrCheck(wkerrmsg) < 0 Then
                Exit Sub
            End If

            'エラーチェックOKなら各条件をセットして終了
            If Me.SetSyosaiJoken(wkerrmsg) < 0 Then
                Exit Sub
            End If

            '全画面印刷プリンタを記録する
            If Me.cboPrinter.SelectedItem IsNot Nothing Then
                ' The printer is written only on OK, under the same section and key the
                ' constructor reads, so the next opening preselects it.
                Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName", Me.cboPrinter.SelectedItem.Text)
            End If

            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
            Dim ST As New System.Diagnostics.StackTrace()
            Dim SF As System.Diagnostics.StackFrame = ST.GetFrame(0)
            wkerrmsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & SF.GetMethod.Name
        Finally
            If wkerrmsg <> "" Then
                MessageBox.Show(wkerrmsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Cancelボタン押下処理
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' m_curJoken を画面に展開する
    ''' </summary>
    Private Function GetSyosaiJoken(ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 if any exception occurs; 0 is set only after every field has been
        ' filled.
        GetSyosaiJoken = -255

        Try
            With m_curJoken
                '--- 全般
                FK04.FK04_GetComboSelectIndex(cboKey1, .Key(1), True, 0, 0)
                FK04.FK04_GetComboSelectIndex(cboKey2, .Key(2), True, 0, 0)
                FK04.FK04_GetComboSelectIndex(cboKey3, .Key(3), True, 0, 0)

                ' GokeiOn(1) to GokeiOn(3) follow the three sort keys; GokeiOn(0) goes to
                ' chkSouGokeiOn.
                chkGokeiOn1.Checked = .GokeiOn(1)
                chkGokeiOn2.Checked = .GokeiOn(2)
                chkGokeiOn3.Checked = .GokeiOn(3)
                chkSouGokeiOn.Checked = .GokeiOn(0)

                ' The form shows SyukeiGokei and LineCount only as label text, and SetSyosaiJoken
                ' reads them back from these exact strings. Changing the wording here therefore
                ' changes what gets saved.
                If .SyukeiGokei Then
                    lblSyukeiType.Text = "合計表"
                Else
                    lblSyukeiType.Text = "明細表"
                End If
                If .LineCount = 1 Then
                    lblLineCount.Text = "１行形式"
                Else
                    lblLineCount.Text = "２行形式"
                End If

                chkZeiKomi.Checked = .ZeiKomi
                ' The enum value is used as the combo index. On save, index 1 becomes Gyou and any
                ' other index becomes Denpyo.
                cboZeiSyutuHou.SelectedIndex = CInt(.ZeiSyutuHou)

                '--- 出力項目（シート1=１行形式、シート2=２行形式）
                spdOutputItem.ActiveSheetIndex = If(.LineCount = 1, 0, 1)
                Dim spdSheet As FarPoint.Win.Spread.SheetView = spdOutputItem.ActiveSheet

                ' Columns are cleared and re-added so the sheet has exactly Hyoji_1.Count columns;
                ' with an empty Hyoji_1 the sheet has none.
                spdSheet.Columns.Clear()
                If .Hyoji_1.Count > 0 Then
                    spdSheet.Columns.Add(0, .Hyoji_1.Count)
                End If
                For i As Integer = 0 To .Hyoji_1.Count - 1
                    ' The item ID goes in Tag and the heading in Text. SetSyosaiJoken rebuilds
                    ' every item from the Tag, so Text is for display only.
                    spdSheet.Cells(0, i).Tag = .Hyoji_1(i).ID
                    spdSheet.Cells(0, i).Text = .Hyoji_1(i).JpnNm

                    If .LineCount = 2 Then
                        ' Hyoji_2 may be shorter than Hyoji_1. For example, with 5 first-row items
                        ' and 3 second-row items, columns 3 and 4 get a blank second row with Tag
                        ' "".
                        If i < .Hyoji_2.Count Then
                            spdSheet.Cells(1, i).Tag = .Hyoji_2(i).ID
                            spdSheet.Cells(1, i).Text = .Hyoji_2(i).JpnNm
                        Else
                            spdSheet.Cells(1, i).Tag = ""
                            spdSheet.Cells(1, i).Text = ""
                        End If
                    End If
                Next
                '列幅の再計算
                For i As Integer = 0 To spdSheet.ColumnCount - 1
                    ' Each column is sized to its content after loading.
                    spdSheet.Columns(i).Width = spdSheet.Columns(i).GetPreferredWidth()
                Next
                ' The delete button is enabled only while more than two columns exist. With 3
                ' columns it is on; after one delete, 2 remain and it turns off.
                btnDelColumn.Enabled = (spdSheet.ColumnCount > 2)

                '--- 抜粋条件(基本情報)
                chkKesiAll.Checked = .KesiAll
                chkKesiZan.Checked = .KesiZan
                txtDenNoFr.Text = Trim(.DenNoFr)
                txtDenNoTo.Text = Trim(.DenNoTo)
                chkKeijoOn.Checked = .KeijoOn
                chkKeijoOff.Checked = .KeijoOff
                txtJyuNoFr.Text = Trim(.JyuNoFr)
                txtJyuNoTo.Text = Trim(.JyuNoTo)
                FK04.FK04_GetComboSelectIndex(cboJigyou, .JigyouCd, True, 0, 0)
                txtBukaCd.Text = .BukaCd : txtBukaCd.CdCheck()
                txtTanCd.Text = .TanCd : txtTanCd.CdCheck()
                txtSimeYmd.Text = .SimeYmd
                txtTokskCd.Text = .TokskCd : txtTokskCd.CdCheck()
                txtNounyuCd.Text = .NounyuCd : txtNounyuCd.CdCheck()
                txtGotantou.Text = .Gotantou_Like
                txtTikuCd.Text = .TikuCd : txtTikuCd.CdCheck()
                txtKenmei.Text = .Kenmei_Like
                txtTekiyou.Text = .Tekiyou_Like
                txtMemo.Text = .Memo_Like
                txtInpman.Text = .InpmanCd : txtInpman.CdCheck()
                ' Any value other than Kake or Cash, including an unset one, selects
                ' radTorihikiAll.
                Select Case .Torihiki
                    Case enmJokenTorihiki.Kake : radTorihikiKake.Checked = True
                    Case enmJokenTorihiki.Cash : radTorihikiCash.Checked = True
                    Case Else : radTorihikiAll.Checked = True
                End Select

                '--- 抜粋条件(明細情報)
                FK04.FK04_GetComboSelectIndex(cboDenkuRm, .DenkuCd, True, 0, 0)
                txtSoukoCd.Text = .SoukoCd : txtSoukoCd.CdCheck()
                txtHinCdFr.Text = .HinCdFr : txtHinCdFr.CdCheck()
                SetNumCtrl(txtSunpou1, .SunPou1)
                SetNumCtrl(txtSunpou2, .SunPou2)
                txtHinmei.Text = .Hinmei_Like
                txtKikaku.Text = .HinNm2_Like
                FK04.FK04_GetComboSelectIndex(cboHinSyuRm, .HinSyuCd, True, 0, 0)
                SetNumCtrl(txtInsuFr, .InsuFr)
                SetNumCtrl(txtInsuTo, .InsuTo)
                SetNumCtrl(txtJurFr, .JurFr)
                SetNumCtrl(txtJurTo, .JurTo)
                SetNumCtrl(txtTankaFr, .TankaFr)
                SetNumCtrl(txtTankaTo, .TankaTo)
                SetNumCtrl(txtKinFr, .KinFr)
                SetNumCtrl(txtKinTo, .KinTo)
                txtKousyuCd.Text = .KousyuCd : txtKousyuCd.CdCheck()
                txtKeijouCd.Text = .KeijouCd : txtKeijouCd.CdCheck()
                txtSirskCd.Text = .SirskCd : txtSirskCd.CdCheck()
                txtBikou.Text = .Bikou_Like
                ' Mark and Chokuso use the strings "1" and "0"; anything else, including "",
                ' selects the 全て option. SetSyosaiJoken writes back "1", "0" or "".
                Select Case .Mark
                    Case "1" : radMarkAri.Checked = True
                    Case "0" : radMarkNasi.Checked = True
                    Case Else : radMarkAll.Checked = True
                End Select
                Select Case .Chokuso
                    Case "1" : radChokusoAri.Checked = True
                    Case "0" : radChokusoNasi.Checked = True
                    Case Else : radChokusoAll.Checked = True
                End Select
                chkTekiyou.Checked = .Tekiyou

                '--- 抜粋条件(その他)
                txtTokskKbn1.Text = .TokskKbn1
                txtTokskKbn2.Text = .TokskKbn2
                txtTokskKbn3.Text = .TokskKbn3
                txtTokskKbn4.Text = .TokskKbn4
                txtTokskKbn5.Text = .TokskKbn5
                txtTokBnrCd.Text = .TokskBnrCd : txtTokBnrCd.CdCheck()
                txtTokSime.Text = .TokskSime
                FK04.FK04_GetComboSelectIndex(cboNyukinGrpKbn, .NyukinGrpKbn, True, 0, 0)
                FK04.FK04_GetComboSelectIndex(cboTokJigyou, .TokJigyouCd, True, 0, 0)
                txtTokBukaCd.Text = .TokBukaCd : txtTokBukaCd.CdCheck()
                txtTokTanCd.Text = .TokTanCd : txtTokTanCd.CdCheck()
                txtHinKbn1.Text = .HinKbn1
                txtHinKbn2.Text = .HinKbn2
                txtHinKbn3.Text = .HinKbn3
                txtHinKbn4.Text = .HinKbn4
                txtHinKbn5.Text = .HinKbn5
                txtHinBnrCd1.Text = .HinBnrCd1 : txtHinBnrCd1.CdCheck()
                txtHinBnrCd2.Text = .HinBnrCd2 : txtHinBnrCd2.CdCheck()
                txtHinBnrCd3.Text = .HinBnrCd3 : txtHinBnrCd3.CdCheck()
                txtHinBnrCd4.Text = .HinBnrCd4 : txtHinBnrCd4.CdCheck()
                txtHinBnrCd5.Text = .HinBnrCd5 : txtHinBnrCd5.CdCheck()
                txtHinBnrCd6.Text = .HinBnrCd6 : txtHinBnrCd6.CdCheck()

                '--- 帳票設定
                chkKaiPage.Checked = .KaiPage
                txtDesignSheetNm.Text = .DesignSheetNm

                '合計表は出力項目を選べず、改ページもしない
                If .SyukeiGokei Then
                    pnlKoumokuGoukei.Dock = DockStyle.Fill
                    lblKoumokuGoukei.Dock = DockStyle.Fill
                    pnlKoumokuGoukei.Visible = True
                    pnlKoumokuGoukei.BringToFront()
                    chkKaiPage.BackColor = CtlDef.lockedBackColor
                    chkKaiPage.Enabled = False
                    chkKaiPage.Checked = False
                Else
                    ' The Else branch hides the panel and re-enables page break. It is needed
                    ' because JokenSelectChanged can load a 明細表 condition after a 合計表 on the same
                    ' open form.
                    pnlKoumokuGoukei.Visible = False
                    chkKaiPage.BackColor = Color.Transparent
                    chkKaiPage.Enabled = True
                End If
            End With

            GetSyosaiJoken = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' 入力チェック。エラーは項目にフォーカスしてメッセージを出し -255 を返す
    ''' </summary>
    Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer

        ' The result stays -255 unless every check passes. Each failed check selects its tab,
        ' focuses the field, shows a message and leaves PO_ErrMsg empty, so callers do not show a
        ' second message.
        ErrCheck = -255

        Try
            PO_ErrMsg = ""

            ' The free-text fields are trimmed in place before the checks, so SetSyosaiJoken
            ' stores the trimmed values.
            txtHinmei.Text = Trim(txtHinmei.Text)
            txtKikaku.Text = Trim(txtKikaku.Text)
            txtBikou.Text = Trim(txtBikou.Text)
            txtGotantou.Text = Trim(txtGotantou.Text)
            txtKenmei.Text = Trim(txtKenmei.Text)
            txtTekiyou.Text = Trim(txtTekiyou.Text)
            txtMemo.Text = Trim(txtMemo.Text)

            'ソートキーをチェックする（キー２・３の先頭は空欄）
            If cboKey1.SelectedIndex = cboKey2.SelectedIndex - 1 Then
                ' cboKey2 and cboKey3 have a blank first item that cboKey1 lacks, so the same key
                ' sits one index higher in them. Key1 index 2 and key2 index 3 name the same item,
                ' and that pair lands here.
                tab1.SelectTab(enmTab.General)
                Me.ActiveControl = cboKey2
                MessageBox.Show("並べ替えの選択が重複しています。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Function
            ElseIf cboKey1.SelectedIndex = cboKey3.SelectedIndex - 1 _
            Or (cboKey2.SelectedIndex <> 0 And cboKey2.SelectedIndex = cboKey3.SelectedIndex) Then
                ' Key2 and key3 share the same list, so they are compared index to index, skipping
                ' index 0 where both are blank.
                tab1.SelectTab(enmTab.General)
                Me.ActiveControl = cboKey3
                MessageBox.Show("並べ替えの選択が重複しています。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Function
            ElseIf cboKey2.SelectedIndex = 0 And cboKey3.SelectedIndex <> 0 Then
                ' Key3 may only be set when key2 is, so a gap in the middle is rejected.
                tab1.SelectTab(enmTab.General)
                Me.ActiveControl = cboKey2
                MessageBox.Show("並べ替え３を指定する場合は並べ替え２を指定してください", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Function
            End If

            '出力項目（明細表のみ）
            If Not m_curJoken.SyukeiGokei And spdOutputItem.ActiveSheet.ColumnCount = 0 Then
                tab1.SelectTab(enmTab.Koumoku)
                Me.ActiveControl = spdOutputItem
                MessageBox.Show("出力項目を選択してください", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Function
            End If

            '伝票No
            If Trim(txtDenNoFr.Text) <> "" And Trim(txtDenNoTo.Text) <> "" Then
                ' Right-aligning to 9 characters makes the string comparison order digit-only
                ' numbers by value. "99" against "100" becomes "       99" against "      100",
                ' and because a space sorts before a digit, 99 is lower.
                If Trim(txtDenNoFr.Text).PadLeft(9) > Trim(txtDenNoTo.Text).PadLeft(9) Then
                    tab1.SelectTab(enmTab.Kihon)
                    Me.ActiveControl = txtDenNoTo
                    MessageBox.Show("伝票Noの範囲指定が不正です", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            End If
            '受注No
            If Trim(txtJyuNoFr.Text) <> "" And Trim(txtJyuNoTo.Text) <> "" Then
                If Trim(txtJyuNoFr.Text).PadLeft(9) > Trim(txtJyuNoTo.Text).PadLeft(9) Then
                    tab1.SelectTab(enmTab.Kihon)
                    Me.ActiveControl = txtJyuNoTo
                    MessageBox.Show("受注Noの範囲指定が不正です", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Function
                End If
            End If
            '員数・重量・単価・金額
            If Not CheckNumRange(txtInsuFr, txtInsuTo, "員数") Then Exit Function
            If Not CheckNumRange(txtJurFr, txtJurTo, "重量") Then Exit Function
            If Not CheckNumRange(txtTankaFr, txtTankaTo, "単価") Then Exit Function
            If Not CheckNumRange(txtKinFr, txtKinTo, "金額") Then Exit Function

            ErrCheck = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        End Try

    End Function

    ''' <summary>From &gt; To ならメッセージを出して False</summary>
    Private Function CheckNumRange(ByVal PI_Fr As Ctl_GcColorNum, ByVal PI_To As Ctl_GcColorNum, ByVal PI_Nm As String) As Boolean
        ' If either end is empty the range is open and passes.
        If PI_Fr.Value IsNot Nothing And PI_To.Value IsNot Nothing Then
            If PI_Fr.Value.Value > PI_To.Value.Value Then
                ' The message jumps to the Meisai tab for every one of the four ranges.
                tab1.SelectTab(enmTab.Meisai)
                Me.ActiveControl = PI_To
                MessageBox.Show(PI_Nm & "の範囲指定が不正です", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' 画面の内容を m_curJoken に戻す。画面(SalesDetailForm)が持つ日付・更新日はそのまま残す
    ''' </summary>
    Private Function SetSyosaiJoken(ByRef PO_ErrMsg As String) As Integer

        SetSyosaiJoken = -255

        Try
            ' SyukeiGokei and LineCount come from the label text set in GetSyosaiJoken, because
            ' the form has no control to change them.
            Dim blnSyukeiGokei As Boolean = (lblSyukeiType.Text = "合計表")
            Dim intLineCount As Integer = If(lblLineCount.Text = "２行形式", 2, 1)

            ' A new Joken is filled and assigned to m_curJoken only at the end, so an exception
            ' part way through leaves m_curJoken as it was.
            Dim newJoken As New Joken
            newJoken.Initialize()

            With newJoken
                '画面（呼び出し元）の抜粋条件
                .DenYmdFr = m_curJoken.DenYmdFr
                .DenYmdTo = m_curJoken.DenYmdTo
                .ChgYmdFr = m_curJoken.ChgYmdFr
                .ChgYmdTo = m_curJoken.ChgYmdTo

                ' JokenNm is whatever name cboJoken holds, so saving under a new name must put
                ' that name in the combo before calling this.
                .JokenNm = cboJoken.SelectedItem.Text
                .Key(1) = cboKey1.SelectedItem.Text
                .Key(2) = cboKey2.SelectedItem.Text
                .Key(3) = cboKey3.SelectedItem.Text

                .GokeiOn(0) = chkSouGokeiOn.Checked
                .GokeiOn(1) = chkGokeiOn1.Checked
                .GokeiOn(2) = chkGokeiOn2.Checked
                .GokeiOn(3) = chkGokeiOn3.Checked

                .SyukeiGokei = blnSyukeiGokei
                .LineCount = intLineCount

                .ZeiKomi = chkZeiKomi.Checked
                ' Index 1 maps to Gyou; any other index, including -1, maps to Denpyo.
                If cboZeiSyutuHou.SelectedIndex = 1 Then
                    .ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou
                Else
                    .ZeiSyutuHou = FKDef.genmZeiSansyutu.Denpyo
                End If

                '帳票項目設定（合計表は項目を持たない）
                If Not blnSyukeiGokei Then
                    ' Items are rebuilt from the Tag IDs in column order, so moving columns with
                    ' the arrow buttons sets the output order. In two-row mode each column adds
                    ' one item to each row, keeping Hyoji_1 and Hyoji_2 the same length.
                    Dim spdSheet As FarPoint.Win.Spread.SheetView = spdOutputItem.ActiveSheet
                    For i As Integer = 0 To spdSheet.ColumnCount - 1
                        .AddHyoji(1, CellDefinitions.MakeCellDef(CStr(spdSheet.Cells(0, i).Tag)))
                        If .LineCount = 2 Then
                            .AddHyoji(2, CellDefinitions.MakeCellDef(CStr(spdSheet.Cells(1, i).Tag)))
                        End If
                    Next
                End If

                '抜粋条件(基本情報)
                .KesiAll = chkKesiAll.Checked
                .KesiZan = chkKesiZan.Checked
                ' Numbers are padded to 9 characters, the same way ErrCheck compared them; a blank
                ' box stays "" rather than nine spaces.
                .DenNoFr = If(Trim(txtDenNoFr.Text) = "", "", Trim(txtDenNoFr.Text).PadLeft(9))
                .DenNoTo = If(Trim(txtDenNoTo.Text) = "", "", Trim(txtDenNoTo.Text).PadLeft(9))
                .KeijoOn = chkKeijoOn.Checked
                .KeijoOff = chkKeijoOff.Checked
                .JyuNoFr = If(Trim(txtJyuNoFr.Text) = "", "", Trim(txtJyuNoFr.Text).PadLeft(9))
                .JyuNoTo = If(Trim(txtJyuNoTo.Text) = "", "", Trim(txtJyuNoTo.Text).PadLeft(9))
                ' The combos carry their code in the item Tag; with nothing selected the condition
                ' gets "".
                .JigyouCd = If(cboJigyou.SelectedItem Is Nothing, "", CStr(cboJigyou.SelectedItem.Tag))
                .BukaCd = txtBukaCd.Text
                .TanCd = txtTanCd.Text
                .SimeYmd = Trim(txtSimeYmd.Text)
                .TokskCd = txtTokskCd.Text
                .NounyuCd = txtNounyuCd.Text
                .Gotantou_Like = txtGotantou.Text
                ' Fields with no control on this form are copied from m_curJoken so they survive
                ' the round trip unchanged. Besides TokskTno_Like these are SunPou3, Sunpou4,
                ' LotNo, LotRenban, HiJyu, Teijyaku and LotKubun below.
                .TokskTno_Like = m_curJoken.TokskTno_Like
                .TikuCd = txtTikuCd.Text
                .Kenmei_Like = txtKenmei.Text
                .Tekiyou_Like = txtTekiyou.Text
                .Memo_Like = txtMemo.Text
                .InpmanCd = txtInpman.Text
                If radTorihikiKake.Checked Then
                    .Torihiki = enmJokenTorihiki.Kake
                ElseIf radTorihikiCash.Checked Then
                    .Torihiki = enmJokenTorihiki.Cash
                Else
                    .Torihiki = enmJokenTorihiki.All
                End If

                '抜粋条件(明細情報)
                .DenkuCd = If(cboDenkuRm.SelectedItem Is Nothing, "", CStr(cboDenkuRm.SelectedItem.Tag))
                .SoukoCd = txtSoukoCd.Text
                .HinCdFr = txtHinCdFr.Text
                .Hinmei_Like = txtHinmei.Text
                .HinNm2_Like = txtKikaku.Text
                .HinSyuCd = If(cboHinSyuRm.SelectedItem Is Nothing, "", CStr(cboHinSyuRm.SelectedItem.Tag))
                ' NumToJoken gives "" for an empty field and an invariant-culture number
                ' otherwise.
                .SunPou1 = NumToJoken(txtSunpou1)
                .SunPou2 = NumToJoken(txtSunpou2)
                .SunPou3 = m_curJoken.SunPou3
                .Sunpou4 = m_curJoken.Sunpou4
                .InsuFr = NumToJoken(txtInsuFr)
                .InsuTo = NumToJoken(txtInsuTo)
                .JurFr = NumToJoken(txtJurFr)
                .JurTo = NumToJoken(txtJurTo)
                .TankaFr = NumToJoken(txtTankaFr)
                .TankaTo = NumToJoken(txtTankaTo)
                .KinFr = NumToJoken(txtKinFr)
                .KinTo = NumToJoken(txtKinTo)
                .KousyuCd = txtKousyuCd.Text
                .KeijouCd = txtKeijouCd.Text
                .LotNo = m_curJoken.LotNo
                .LotRenban = m_curJoken.LotRenban
                .SirskCd = txtSirskCd.Text
                .Bikou_Like = txtBikou.Text
                If radMarkAri.Checked Then
                    .Mark = "1"
                ElseIf radMarkNasi.Checked Then
                    .Mark = "0"
                Else
                    .Mark = ""
                End If
                If radChokusoAri.Checked Then
                    .Chokuso = "1"
                ElseIf radChokusoNasi.Checked Then
                    .Chokuso = "0"
                Else
                    .Chokuso = ""
                End If
                .Tekiyou = chkTekiyou.Checked

                '抜粋条件(その他)
                .TokskKbn1 = Trim(txtTokskKbn1.Text)
                .TokskKbn2 = Trim(txtTokskKbn2.Text)
                .TokskKbn3 = Trim(txtTokskKbn3.Text)
                .TokskKbn4 = Trim(txtTokskKbn4.Text)
                .TokskKbn5 = Trim(txtTokskKbn5.Text)
                .TokskBnrCd = txtTokBnrCd.Text
                .TokskSime = Trim(txtTokSime.Text)
                .TokJigyouCd = If(cboTokJigyou.SelectedItem Is Nothing, "", CStr(cboTokJigyou.SelectedItem.Tag))
                .TokBukaCd = txtTokBukaCd.Text
                .TokTanCd = txtTokTanCd.Text
                .NyukinGrpKbn = If(cboNyukinGrpKbn.SelectedItem Is Nothing, "", CStr(cboNyukinGrpKbn.SelectedItem.Tag))
                .HinKbn1 = Trim(txtHinKbn1.Text)
                .HinKbn2 = Trim(txtHinKbn2.Text)
                .HinKbn3 = Trim(txtHinKbn3.Text)
                .HinKbn4 = Trim(txtHinKbn4.Text)
                .HinKbn5 = Trim(txtHinKbn5.Text)
                .HinBnrCd1 = txtHinBnrCd1.Text
                .HinBnrCd2 = txtHinBnrCd2.Text
                .HinBnrCd3 = txtHinBnrCd3.Text
                .HinBnrCd4 = txtHinBnrCd4.Text
                .HinBnrCd5 = txtHinBnrCd5.Text
                .HinBnrCd6 = txtHinBnrCd6.Text
                .HiJyu = m_curJoken.HiJyu
                .Teijyaku = m_curJoken.Teijyaku
                .LotKubun = m_curJoken.LotKubun

                '帳票設定
                .KaiPage = chkKaiPage.Checked
                .DesignSheetNm = txtDesignSheetNm.Text.Trim
            End With

            ' From here on, callers and the calling screen see the edited condition.
            m_curJoken = newJoken

            Return 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        End Try

    End Function

    ''' <summary>上書保存</summary>
    Private Sub btnHozonUwagaki_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHozonUwagaki.Click

        Dim strErrMsg As String = ""

        Try
            '保存するなら、入力チェック
            If ErrCheck(strErrMsg) < 0 Then Exit Sub

            ' ErrCheck has already run while the form is still enabled, so its message and focus
            ' change work. Any Exit Sub from here on still passes through Finally, which
            ' re-enables the form.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            If SetSyosaiJoken(strErrMsg) < 0 Then Exit Sub

            'DBの上書き保存
            UpdateJokenDB(cboJoken.SelectedItem.Text, m_curJoken, strErrMsg)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            ' UpdateJokenDB shows its own errors and never fills strErrMsg, so the same message is
            ' not shown twice here.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>名前を付けて保存</summary>
    Private Sub btnHozonNamae_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHozonNamae.Click

        Dim strErrMsg As String = ""

        Try
            Dim lngRet As Integer
            Dim strins As String
            Dim lngNo As Integer

            Dim objJoken As New List(Of String)
            ' The existing saved names are counted against C_USER_JOKEN_MAX before the user is
            ' asked for a name.
            lngRet = FK12_Joken.ReadJokenNm(objJoken, strErrMsg)
            If lngRet < 0 Then Exit Sub
            If objJoken.Count >= C_USER_JOKEN_MAX Then
                MessageBox.Show("ユーザが登録できる条件は" & C_USER_JOKEN_MAX & "個までです", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' Cancelling InputBox returns "", which ends at the empty-name check just like a blank
            ' entry. Names longer than 20 characters are cut, not rejected.
            strins = InputBox("条件名を入力してください（２０文字まで）", "条件保存", cboJoken.SelectedItem.Text)
            strins = Strings.Left(Trim(strins), 20)

            If strins = "" Then Exit Sub

            '同じ名前がないかチェックする
            lngRet = FK12_Joken.GetJokenNo(strins, lngNo, strErrMsg)
            ' A negative return ends here and Finally shows strErrMsg. Only a return of 15 lets
            ' the save go on; any other non-negative return is reported as a name already
            ' registered.
            If lngRet < 0 Then Exit Sub
            If lngRet <> 15 Then
                MessageBox.Show("同じ条件名が既に登録されています", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            '初期設定の条件と同じ名前では登録できないようにする。
            For i As Integer = 0 To m_defaultJoken.Count - 1
                ' Built-in condition names are refused as well, since SetHozonButtons would treat
                ' such a name as a default and lock overwrite and delete.
                If strins = m_defaultJoken(i) Then
                    MessageBox.Show("同じ条件名で登録はできません", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            Next

            '保存するなら、入力チェック
            lngRet = ErrCheck(strErrMsg)
            If lngRet < 0 Then Exit Sub

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' The combo switches to the new name before SetSyosaiJoken, which copies cboJoken's
            ' text into JokenNm. Overwrite and delete are enabled directly because the new name is
            ' a user condition.
            cboJoken.Items.Clear()
            cboJoken.AddList(strins, "")
            cboJoken.SelectedIndex = 0

            btnHozonUwagaki.Enabled = True
            btnHozonSakujo.Enabled = True

            lngRet = SetSyosaiJoken(strErrMsg)
            If lngRet < 0 Then Exit Sub

            'DBに保存する
            lngRet = UpdateJokenDB(strins, m_curJoken, strErrMsg)

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>保存条件の削除（削除後は初期条件の先頭を表示）</summary>
    Private Sub btnHozonSakujo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHozonSakujo.Click

        Dim strErrMsg As String = ""

        Try
            '確認のメッセージ
            If MessageBox.Show("選択中の帳票種類を削除してもよろしいですか", C_MSGBOX_TITLE, MessageBoxButtons.YesNo,
                    MessageBoxIcon.Question) <> DialogResult.Yes Then
                Exit Sub
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' The condition is deleted by the name shown in cboJoken. On success the form switches
            ' to m_defaultJoken(0) and reloads every tab from it.
            If FK12_Joken.DeleteJokenFromDB(cboJoken.SelectedItem.Text, strErrMsg) < 0 Then Exit Sub
            JokenSelectChanged(m_defaultJoken(0))

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 条件を１件、トランザクションの中で保存する。0=コミット、-255=失敗（メッセージは表示済み）
    ''' </summary>
    Private Function UpdateJokenDB(ByVal PI_JokenNm As String, ByRef PI_Joken As Joken, ByRef PO_ErrMsg As String) As Integer

        Dim blnTrans As Boolean
        Dim strErrMsg As String = ""

        ' The result stays -255 until the commit succeeds.
        UpdateJokenDB = -255

        Try
            If FK01.gcnnMain.BeginTrans() <> 0 Then
                strErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            ' blnTrans is set only after BeginTrans succeeds, so a failed start is never rolled
            ' back.
            blnTrans = True

            If CellDefinitions.SaveUserJoken(PI_JokenNm, PI_Joken, strErrMsg) < 0 Then Exit Function

            If FK01.gcnnMain.Commit() <> 0 Then
                strErrMsg = "コミットに失敗しました。"
                Exit Function
            End If
            ' Clearing the flag after the commit keeps Finally from rolling back committed work.
            blnTrans = False

            UpdateJokenDB = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        Finally
            ' The rollback covers a failed SaveUserJoken, a failed Commit and any exception,
            ' whenever a transaction was begun.
            If UpdateJokenDB <> 0 And blnTrans = True Then
                FK01.gcnnMain.RollBack()
                blnTrans = False
            End If

            ' Messages go to the local strErrMsg and are shown here; PO_ErrMsg is never set.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    Private Sub txtJyuNo_DropDownOpen(ByVal sender As Object, ByVal e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles txtJyuNoFr.DropDownOpening, txtJyuNoTo.DropDownOpening
        '受注検索を開く（F4 と同じ）
        e.Cancel = True
        ' The built-in drop-down is cancelled and the order lookup opens through the same path as
        ' F4.
        txtJyuNo_KeyDown(sender, New KeyEventArgs(Keys.F4))
    End Sub

    Private Sub txtJyuNo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtJyuNoFr.KeyDown, txtJyuNoTo.KeyDown

        Dim strErrMsg As String = ""

        Try
            Dim cmpMe As Ctl_GcColorText = CType(sender, Ctl_GcColorText)
            ' Read-only boxes get no lookup on Space or F4.
            If cmpMe.ReadOnly Then Exit Sub

            Dim lstFK03Jyu As New List(Of OrderLookup.OrderRecord)

            Select Case e.KeyCode
                Case Keys.Space, Keys.F4
                    e.Handled = True
                    If OrderLookup.ShowSansyo(Me,
                                          lstFK03Jyu,
                                          OrderLookup.genmFK03InitialCond_SyukkaFl.Any,
                                          False,
                                          False,
                                          OrderLookup.genmFK03JyuInitialCond_LogData.OutOfUse,
                                          False) = 0 Then
                        ' On a 0 return, the JYU_NO of the first order in the list replaces the
                        ' box text.
                        cmpMe.Text = lstFK03Jyu(0).JYU_NO
                    End If
            End Select

        Catch ex As System.Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString() & vbCrLf &
                        sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Private Sub txtJyuNoFr_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtJyuNoFr.Validated
        Me.txtJyuNoFr.Text = Trim(Me.txtJyuNoFr.Text)
        ' An empty To pads to nine spaces, which sorts below any number, so entering a From also
        ' fills an empty To. For example, From "120" with To "95" compares "      120" above "
        ' 95", so To becomes "120".
        If Me.txtJyuNoTo.Text.PadLeft(9) < Me.txtJyuNoFr.Text.PadLeft(9) Then
            Me.txtJyuNoTo.Text = Me.txtJyuNoFr.Text
        End If
    End Sub

    Private Sub txtJyuNoTo_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtJyuNoTo.Validated
        Me.txtJyuNoTo.Text = Trim(Me.txtJyuNoTo.Text)
    End Sub


    ''' <summary>From を入れたとき To が空か小さければ From と同じにする</summary>
    Private Sub txtNumFr_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtInsuFr.Validated, txtJurFr.Validated, txtTankaFr.Validated, txtKinFr.Validated
        Dim numFr As Ctl_GcColorNum = CType(sender, Ctl_GcColorNum)
        Dim numTo As Ctl_GcColorNum
        ' Select Case True matches the sender to its To field; Case Else covers txtKinFr.
        Select Case True
            Case sender Is txtInsuFr : numTo = txtInsuTo
            Case sender Is txtJurFr : numTo = txtJurTo
            Case sender Is txtTankaFr : numTo = txtTankaTo
            Case Else : numTo = txtKinTo
        End Select

        ' An empty From leaves To alone. From 100 with To 50 sets To to 100; From 100 with To 200
        ' keeps 200.
        If numFr.Value Is Nothing Then Return
        If numTo.Value Is Nothing OrElse numTo.Value.Value < numFr.Value.Value Then
            numTo.Value = numFr.Value
        End If
    End Sub

#Region "出力項目"

    Private Sub btnSelectOutput_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelectOutput.Click

        With spdOutputItem.ActiveSheet
            ' An active cell and at least one column are required.
            If .ActiveColumnIndex < 0 Or .ActiveRowIndex < 0 Or .ColumnCount = 0 Then Exit Sub
        End With

        ' Using disposes the dialog after it closes.
        Using frm As New FRM_LU01_003()
            If frm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub

            With spdOutputItem.ActiveSheet
                ' The chosen ID goes in Tag, which SetSyosaiJoken reads. Choosing the blank row
                ' sets both Tag and Text to "".
                .ActiveCell.Tag = frm.m_koumokuID
                If frm.m_koumokuID <> "" Then .ActiveCell.Text = frm.m_koumokuNm Else .ActiveCell.Text = ""
                .Columns(.ActiveColumnIndex).Width = .Columns(.ActiveColumnIndex).GetPreferredWidth

                'ユーザー定義設定
                ClearIniWidth()
            End With
        End Using

    End Sub

    Private Sub btnMoveLeft_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnMoveLeft.Click
        With spdOutputItem.ActiveSheet
            Dim intActiveCol As Integer = .ActiveColumnIndex
            ' Column 0 cannot move left, and with no active column nothing moves.
            If intActiveCol <= 0 Then Exit Sub

            .MoveColumn(intActiveCol, intActiveCol - 1, True)
            ' The active cell follows the moved column, so repeated clicks keep moving the same
            ' item.
            .SetActiveCell(.ActiveRowIndex, intActiveCol - 1)

            'ユーザー定義設定
            ClearIniWidth()
        End With
    End Sub

    Private Sub btnMoveRight_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnMoveRight.Click
        With spdOutputItem.ActiveSheet
            Dim intActiveCol As Integer = .ActiveColumnIndex
            ' The last column cannot move right, and with no active column nothing moves.
            If intActiveCol < 0 Or intActiveCol >= .ColumnCount - 1 Then Exit Sub

            .MoveColumn(intActiveCol, intActiveCol + 1, True)
            .SetActiveCell(.ActiveRowIndex, intActiveCol + 1)

            'ユーザー定義設定
            ClearIniWidth()
        End With
    End Sub

    Private Sub btnAddColumn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddColumn.Click
        With spdOutputItem.ActiveSheet
            ' 列がないときは先頭に追加、あればアクティブ列の右に追加
            Dim intAddCol As Integer = If(.ColumnCount = 0, 0, .ActiveColumnIndex + 1)
            ' With 4 columns and column 1 active, the new column is inserted as column 2.
            If intAddCol < 0 Then Exit Sub
            .AddColumns(intAddCol, 1)

            ' The new cells get "" text and tag in every row, so both rows of a two-row sheet
            ' start blank.
            For i As Integer = 0 To .RowCount - 1
                .Cells(i, intAddCol).Text = ""
                .Cells(i, intAddCol).Tag = ""
            Next
            .SetActiveCell(0, intAddCol)

            btnDelColumn.Enabled = (.ColumnCount > 2)

            'ユーザー定義設定
            ClearIniWidth()
        End With
    End Sub

    Private Sub btnDelColumn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelColumn.Click

        If MessageBox.Show("選択中の列を削除してもよろしいですか", C_MSGBOX_TITLE,
                MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub

        With spdOutputItem.ActiveSheet
            ' The index check guards against there being no active column.
            If .ActiveColumnIndex >= 0 And .ActiveColumnIndex < .ColumnCount Then
                .RemoveColumns(.ActiveColumnIndex, 1)
            End If
            btnDelColumn.Enabled = (.ColumnCount > 2)

            'ユーザー定義設定
            ClearIniWidth()
        End With

    End Sub

    Private Sub spdOutputItem_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdOutputItem.CellDoubleClick
        ' Double-clicks on the row or column headers are ignored.
        If e.ColumnHeader = False And e.RowHeader = False Then
            btnSelectOutput_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub menuItemChange_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuItemChange.Click
        btnSelectOutput_Click(Nothing, Nothing)
    End Sub

    Private Sub menuItemToLeft_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuItemToLeft.Click
        btnMoveLeft_Click(Nothing, Nothing)
    End Sub

    Private Sub menuItemToRight_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuItemToRight.Click
        btnMoveRight_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' 出力項目を変えたら画面で記録した列幅（OrderDetailForm.SaveColumnWidth のセクション）を消す
    ''' </summary>
    Private Sub ClearIniWidth()
        ' The section name includes m_curJoken.JokenNm, so only the current condition's widths are
        ' cleared.
        Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, "売上明細表_" & m_curJoken.JokenNm & "_幅", Nothing, "")
    End Sub

#End Region

    Private Sub btnShowDesignXls_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShowDesignXls.Click

        Dim strErrMsg As String = ""

        Try
            ' Nothing happens when the design sheet box is blank. The file opened is
            ' m_ExcelTemplateNm in the Excel directory, not the name typed in the box.
            If Trim(txtDesignSheetNm.Text) <> "" Then
                Dim strPath As String = FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm
                If Com05.Com05_CheckFileExist(strPath, False) <> 0 Then
                    strErrMsg = "デザインファイルがありません" & vbCrLf & "(" & strPath & ")"
                    Exit Sub
                End If
                ' Process.Start with a file path opens the file in the program registered for its
                ' type.
                System.Diagnostics.Process.Start(strPath)
            End If

        Catch ex As System.Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString() & vbCrLf &
                        sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Private Sub cboJoken_DropDownOpening(ByVal sender As Object, ByVal e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles cboJoken.DropDownOpening

        Dim strErrMsg As String = ""
        Dim frmJoken As FRM_FK12_002 = Nothing

        Try
            'コンボを開かず条件一覧を表示する
            e.Cancel = True

            frmJoken = New FRM_FK12_002(cboJoken.Text, m_defaultJoken)
            ' The list dialog gets the current name and the default names. Only OK changes the
            ' condition, using the name the dialog returns.
            If frmJoken.ShowDialog(Me) = DialogResult.OK Then
                JokenSelectChanged(frmJoken.m_SelectedNm)
            End If

        Catch ex As System.Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString() & vbCrLf &
                        sf.GetMethod().Name
        Finally
            ' The dialog is disposed in Finally, including when an error occurs.
            If Not frmJoken Is Nothing Then
                frmJoken.Dispose()
                frmJoken = Nothing
            End If
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 条件を切り替える：初期条件は SetDefaultJoken、保存条件は SetUserJoken で m_curJoken を作り直す
    ''' </summary>
    Private Sub JokenSelectChanged(ByVal PI_JokenNm As String)

        Dim strErrMsg As String = ""

        Try
            cboJoken.Items.Clear()
            cboJoken.AddList(PI_JokenNm, "")
            cboJoken.SelectedIndex = 0

            '画面の日付は引き継ぐ
            Dim strDenYmdFr As String = m_curJoken.DenYmdFr
            Dim strDenYmdTo As String = m_curJoken.DenYmdTo
            Dim strChgYmdFr As String = m_curJoken.ChgYmdFr
            Dim strChgYmdTo As String = m_curJoken.ChgYmdTo

            If FK12_Joken.CheckIsDefaultJoken(cboJoken.SelectedItem.Text, m_defaultJoken) Then
                If CellDefinitions.SetDefaultJoken(m_curJoken, cboJoken.SelectedItem.Text, strErrMsg) < 0 Then
                    Exit Sub
                End If
            Else
                If CellDefinitions.SetUserJoken(m_curJoken, cboJoken.SelectedItem.Text, strErrMsg) < 0 Then
                    ' If a saved condition cannot be read, the form falls back to the first
                    ' default by calling itself. The error in strErrMsg is still shown by this
                    ' call's Finally.
                    JokenSelectChanged(m_defaultJoken(0))
                    Exit Sub
                End If
            End If

            ' SetDefaultJoken and SetUserJoken rebuild m_curJoken, so the calling screen's dates,
            ' saved before the reload, are put back here.
            m_curJoken.DenYmdFr = strDenYmdFr
            m_curJoken.DenYmdTo = strDenYmdTo
            m_curJoken.ChgYmdFr = strChgYmdFr
            m_curJoken.ChgYmdTo = strChgYmdTo

            ' The buttons are reset for the new name before the tabs are refilled.
            SetHozonButtons()

            ' GetSyosaiJoken refills every tab from the new m_curJoken, including the 合計表 or 明細表
            ' layout.
            Call GetSyosaiJoken(strErrMsg)

        Catch ex As System.Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString() & vbCrLf &
                        sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 参照ボタンを持つテキストのドロップダウンにドロップを許可する（Panel/GroupBox の中も）
    ''' </summary>
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As System.Windows.Forms.Control)

        For i As Integer = 0 To PI_Container.Length - 1
            For Each c As Control In PI_Container(i).Controls
                Select Case True
                    Case TypeOf c Is Ctl_GcColorText
                        ' Only text boxes whose first side button is shown get drop enabled on
                        ' their drop-down.
                        If CType(c, Ctl_GcColorText).SideButtons.Count() > 0 Then
                            If Not CType(c, Ctl_GcColorText).SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                                CType(c, Ctl_GcColorText).DropDown.AllowDrop = True
                            End If
                        End If

                    Case TypeOf c Is Panel, TypeOf c Is GroupBox
                        If c.HasChildren Then
                            ' The recursion covers nested panels and group boxes at any depth.
                            Call InitChildCtrlAllowDrop(c)
                        End If
                End Select
            Next
        Next

    End Sub

End Class
