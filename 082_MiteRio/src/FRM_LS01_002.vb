Option Explicit On

Imports FarPoint.Win.Spread
Imports MiteRio.MDL_LS01_Main
Imports MiteRio.MDL_LS01_001

''' <summary>
''' 発注明細表 詳細設定。画面(FRM_LS01_001)が開き、MDL_LS01_Main.m_curJoken を各タブに展開して
''' 編集させる。OK で m_curJoken に戻して DialogResult.OK（画面は再検索する）、条件の保存・削除は
''' MDL_LS01_001.SaveUserJoken / FK12_Joken で行う。
''' </summary>
Partial Public Class FRM_LS01_002

    ''' <summary>タブ（tab1 の並び順）</summary>
    Private Enum enmTab
        ''' <summary>
        ''' Each value is a tab index in tab1, and ShowErr passes it to tab1.SelectTab. If the tabs
        ''' are reordered in the designer, these members must be reordered to match, or errors will
        ''' open the wrong tab.
        ''' </summary>
        General = 0
        Koumoku
        Kihon
        Meisai
        Sonota
        Insatu
    End Enum

    ''' <summary>
    ''' btnHozonNamae_Click refuses a new name once ReadJokenNm returns this many names or more.
    ''' With 20 names already saved, the 21st is refused before the name prompt appears.
    ''' </summary>
    Private Const C_USER_JOKEN_MAX As Integer = 20

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="PI_JokenNm">画面で選択中の条件名</param>
    Public Sub New(ByVal PI_JokenNm As String)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' Any text left here when the constructor ends is shown by Finally, and the form's
        ' DialogResult is set to Abort.
        Dim wkerrmsg As String = ""

        ' Every setup step below runs inside this Try, so one exception skips the remaining steps,
        ' including loading m_curJoken into the controls.
        Try
            'FpSpread設定
            Me.spdOutputItem.TabStripPolicy = TabStripPolicy.Never
            ' The same menu's items are wired to the column move handlers in the 出力項目 region, so
            ' the grid's right-click and the buttons share one code path.
            Me.spdOutputItem.ContextMenuStrip = Me.ContextMenuStrip1

            '規格タイトル
            If FK01.gstrKIKAKU_TITLE <> "" Then Me.lblHinNm2Title.Text = FK01.gstrKIKAKU_TITLE

            '事業所
            Call FK04.FK04_SetCombo_Jigyou(True, wkerrmsg, Me.cboJigyou, Me.cboSirJigyou)
            '伝区（発注）
            Call FK04.FK04_SetCombo_Denku_2(True, "0", "ON", wkerrmsg, Me.cboDenkuRm)
            '品種
            Call FK04.FK04_SetCombo_HinSyu(True, wkerrmsg, Me.cboHinSyuRm)
            ' マスタ未登録でコンボが空のときも画面は開く
            wkerrmsg = ""

            '仕入先区分・品区分の名称
            Me.lblSirskKbnNm1.Text = FK01.gstrSIRSK_KBN1
            Me.lblSirskKbnNm2.Text = FK01.gstrSIRSK_KBN2
            Me.lblSirskKbnNm3.Text = FK01.gstrSIRSK_KBN3
            Me.lblSirskKbnNm4.Text = FK01.gstrSIRSK_KBN4
            Me.lblSirskKbnNm5.Text = FK01.gstrSIRSK_KBN5
            Me.lblHinKbnNm1.Text = FK01.gstrHIN_KBN1
            Me.lblHinKbnNm2.Text = FK01.gstrHIN_KBN2
            Me.lblHinKbnNm3.Text = FK01.gstrHIN_KBN3
            Me.lblHinKbnNm4.Text = FK01.gstrHIN_KBN4
            Me.lblHinKbnNm5.Text = FK01.gstrHIN_KBN5

            '並び順
            Call MDL_LS01_001.SetSortCombo(Me.cboKey1, Me.cboKey2, Me.cboKey3)

            'プリンタ
            Dim wkprinterEx As String = ""
            ' The list fills the printer combo. wkprinterEx is then used to preselect an entry.
            Dim wPrinterLst() As String = FK04.FK04_GetPrinter(wkprinterEx)
            For i As Integer = 0 To wPrinterLst.Length - 1
                Me.cboPrinter.AddList(wPrinterLst(i), wPrinterLst(i))
            Next i
            FK04.FK04_GetComboSelectIndex(Me.cboPrinter, wkprinterEx, True, 0, 1)
            ' When the preselect finds no match, the first printer is chosen. If the list is empty
            ' the combo stays at -1.
            If Me.cboPrinter.SelectedIndex = -1 And Me.cboPrinter.Items.Count > 0 Then
                Me.cboPrinter.SelectedIndex = 0
            End If

            '条件名をセット
            Me.cboJoken.Items.Clear()
            ' The combo only ever holds this one item. Its drop-down is cancelled in
            ' cboJoken_DropDownOpening, so it works as a name display that opens the condition
            ' list dialog.
            Me.cboJoken.AddList(PI_JokenNm, "")
            ' SetHozonButtons reads SelectedItem.Text, so the item must be selected before that
            ' call or it would throw.
            Me.cboJoken.SelectedIndex = 0

            '初期条件は、上書きNG,名前を付けて保存OK,削除NG
            SetHozonButtons()

            '条件を画面に展開
            Call GetSyosaiJoken(wkerrmsg)

            ' Focus is set last, after all controls have been filled.
            Me.ActiveControl = Me.cboJoken

        Catch ex As Exception
            ' Frame 0 is this constructor, so the message names where the failure happened.
            Dim ST As New System.Diagnostics.StackTrace()
            Dim SF As System.Diagnostics.StackFrame = ST.GetFrame(0)
            wkerrmsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & SF.GetMethod.Name
        Finally
            If wkerrmsg <> "" Then
                MessageBox.Show(wkerrmsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort is set even though the form is not closed here. The message has already
                ' been shown at this point.
                Me.DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>条件の値を数値入力欄へ（空は空欄）</summary>
    Private Sub SetNumCtrl(ByVal PO_Num As Ctl_GcColorNum, ByVal PI_Value As String)
        ' Blank or all-space text leaves the field empty rather than showing 0.
        If Trim(PI_Value) = "" Then
            PO_Num.Value = Nothing
        Else
            ' Val reads only the leading number, so "12.5" gives 12.5 and text with no leading
            ' digits gives 0.
            PO_Num.Value = CDec(Val(PI_Value))
        End If
    End Sub

    ''' <summary>数値入力欄の値を条件の文字列へ（SQL にそのまま入るので書式なし）</summary>
    Private Function NumToJoken(ByVal PI_Num As Ctl_GcColorNum) As String
        ' An empty field becomes "", the same value SetNumCtrl turns back into an empty field, so
        ' a round trip keeps "no limit".
        If PI_Num.Value Is Nothing Then Return ""
        ' The invariant culture always writes "." as the decimal point with no grouping, whatever
        ' the user's locale. For example, 1234.5 is written as "1234.5".
        Return PI_Num.Value.Value.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Returns the Tag (the code) of the selected item, or "" when nothing is selected, which
    ''' stores the condition as blank.
    ''' </summary>
    Private Function ComboTag(ByVal PI_Combo As Ctl_GcColorCombo) As String
        If PI_Combo.SelectedItem Is Nothing Then Return ""
        Return CStr(PI_Combo.SelectedItem.Tag)
    End Function

    ''' <summary>初期条件は上書き・削除できない</summary>
    Private Sub SetHozonButtons()
        ' Needs cboJoken to have a selected item. Callers select index 0 before calling this.
        Dim blnDefault As Boolean = FK12_Joken.CheckIsDefaultJoken(Me.cboJoken.SelectedItem.Text, MDL_LS01_Main.m_defaultJoken)
        ' A default condition can't be overwritten or deleted, but it can always be saved under a
        ' new name.
        Me.btnHozonUwagaki.Enabled = Not blnDefault
        Me.btnHozonNamae.Enabled = True
        Me.btnHozonSakujo.Enabled = Not blnDefault
    End Sub

    ''' <summary>フォームキー押下処理（ESC=キャンセル、F5=OK）</summary>
    Private Sub FRM_LS01_002_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' While the form is disabled, Esc and F5 do nothing.
        If Me.Enabled = False Then Exit Sub
        Select Case e.KeyCode
            Case Keys.Escape
                ' Handled stops the key from being processed further once it has been acted on
                ' here.
                e.Handled = True
                ' The click handlers don't use sender or e, so Nothing is passed for both.
                btnCancel_Click(Nothing, Nothing)
            Case Keys.F5
                e.Handled = True
                btnOk_Click(Nothing, Nothing)
        End Select
    End Sub

    ''' <summary>OKボタン押下処理：チェックして条件を m_curJoken に戻して閉じる</summary>
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim wkerrmsg As String = ""
        Try
            ' ErrCheck shows its own validation message and leaves wkerrmsg empty. Only an
            ' exception inside it adds text for the Finally block.
            If Me.ErrCheck(wkerrmsg) < 0 Then Exit Sub
            ' m_curJoken is replaced only when SetSyosaiJoken succeeds, so a failure keeps the
            ' previous condition.
            If Me.SetSyosaiJoken(wkerrmsg) < 0 Then Exit Sub

            ' DialogResult is set before Close so the caller sees OK.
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

    ''' <summary>Cancelボタン押下処理</summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Nothing is written back to m_curJoken, so edits made in the dialog are dropped.
        Me.DialogResult = DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>m_curJoken を画面に展開する</summary>
    Friend Function GetSyosaiJoken(ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 only when an exception occurs, and the message then goes to PO_ErrMsg.
        GetSyosaiJoken = -255

        Try
            ' m_curJoken is the shared module field, also read by the print code, and it is only
            ' read here.
            With m_curJoken
                '--- 一般
                FK04.FK04_GetComboSelectIndex(cboKey1, .Key(1), True, 0, 0)
                FK04.FK04_GetComboSelectIndex(cboKey2, .Key(2), True, 0, 0)
                FK04.FK04_GetComboSelectIndex(cboKey3, .Key(3), True, 0, 0)
                chkSouGokeiOn.Checked = .GokeiOn(0)
                chkGokeiOn1.Checked = .GokeiOn(1)
                chkGokeiOn2.Checked = .GokeiOn(2)
                chkGokeiOn3.Checked = .GokeiOn(3)

                ' Report type and line layout are shown as labels only. SetSyosaiJoken copies both
                ' from m_curJoken, so they can't change in this dialog.
                lblSyukeiType.Text = If(.SyukeiGokei, "合計表", "明細表")
                lblLineCount.Text = If(.LineCount = 1, "１行形式", "２行形式")

                chkZeiKomi.Checked = .ZeiKomi
                ' Combo index 1 stands for Gyou and any other value shows index 0. On OK, index 1
                ' maps back to Gyou and anything else to Denpyo.
                cboZeiSyutuHou.SelectedIndex = If(.ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou, 1, 0)

                '--- 出力項目（シート1=１行形式、シート2=２行形式）
                spdOutputItem.ActiveSheetIndex = If(.LineCount = 1, 0, 1)
                Dim spdSheet As FarPoint.Win.Spread.SheetView = spdOutputItem.ActiveSheet
                ' The sheet width follows Hyoji_1 only. Hyoji_2 items beyond that count are not
                ' shown and are not written back on OK.
                spdSheet.ColumnCount = .Hyoji_1.Count
                For i As Integer = 0 To .Hyoji_1.Count - 1
                    ' Tag keeps the item ID, which SetSyosaiJoken passes to MakeCellDef. Text is
                    ' the display name only.
                    spdSheet.Cells(0, i).Tag = .Hyoji_1(i).ID
                    spdSheet.Cells(0, i).Text = .Hyoji_1(i).JpnNm
                    If .LineCount = 2 Then
                        ' When Hyoji_2 is shorter, the extra second-row cells are blanked. For
                        ' example, with 5 first-line items and 3 second-line items, columns 3 and
                        ' 4 of row 1 get an empty Tag.
                        If i < .Hyoji_2.Count Then
                            spdSheet.Cells(1, i).Tag = .Hyoji_2(i).ID
                            spdSheet.Cells(1, i).Text = .Hyoji_2(i).JpnNm
                        Else
                            spdSheet.Cells(1, i).Tag = ""
                            spdSheet.Cells(1, i).Text = ""
                        End If
                    End If
                Next

                '--- 抜粋条件(基本情報)
                Select Case .NouhinState
                    ' Any value other than Zan or Sumi selects the All button.
                    Case enmJokenNouhin.Zan : radNouhinZan.Checked = True
                    Case enmJokenNouhin.Sumi : radNouhinSumi.Checked = True
                    Case Else : radNouhinAll.Checked = True
                End Select
                ' Order numbers are trimmed on load and again on save.
                txtHtuNoFr.Text = Trim(.HtuNoFr)
                txtHtuNoTo.Text = Trim(.HtuNoTo)
                txtJyuNoFr.Text = Trim(.JyuNoFr)
                txtJyuNoTo.Text = Trim(.JyuNoTo)
                FK04.FK04_GetComboSelectIndex(cboJigyou, .JigyouCd, True, 0, 0)
                ' Each code field gets its Text before CdCheck is called, so the check runs on the
                ' loaded code.
                txtBukaCd.Text = .BukaCd : txtBukaCd.CdCheck()
                txtTanCd.Text = .TanCd : txtTanCd.CdCheck()
                txtNoukiYmdFr.Text = .NoukiYmdFr
                txtNoukiYmdTo.Text = .NoukiYmdTo
                txtSirskCd.Text = .SirskCd : txtSirskCd.CdCheck()
                txtChokusoCd.Text = .ChokusoCd : txtChokusoCd.CdCheck()
                txtGotantou.Text = .Gotantou_Like
                txtTikuCd.Text = .TikuCd : txtTikuCd.CdCheck()
                txtKenmei.Text = .Kenmei_Like
                txtTekiyou.Text = .Tekiyou_Like
                txtMemo.Text = .Memo_Like
                txtInpman.Text = .InpmanCd : txtInpman.CdCheck()
                chkTorihiki_Kake.Checked = .Torihiki_Kake
                chkTorihiki_Miha.Checked = .Torihiki_Miha
                chkTorihiki_Gen.Checked = .Torihiki_Gen
                Select Case .KakouKbn
                    Case enmJokenKakouKbn.Tsuu : radKakouKbnTsuu.Checked = True
                    Case enmJokenKakouKbn.Kakou : radKakouKbnKakou.Checked = True
                    Case Else : radKakouKbnAll.Checked = True
                End Select
                chkHtuState_Mit.Checked = .HtuState_Mit
                chkHtuState_Htu.Checked = .HtuState_Htu
                chkHtuState_Sit.Checked = .HtuState_Sit

                '--- 抜粋条件(明細情報)
                FK04.FK04_GetComboSelectIndex(cboDenkuRm, .DenkuCd, True, 0, 0)
                txtSoukoCd.Text = .SoukoCd : txtSoukoCd.CdCheck()
                txtHinCdFr.Text = .HinCdFr : txtHinCdFr.CdCheck()
                txtHinCdTo.Text = .HinCdTo : txtHinCdTo.CdCheck()
                txtHinmei.Text = .Hinmei_Like
                txtKikaku.Text = .HinNm2_Like
                FK04.FK04_GetComboSelectIndex(cboHinSyuRm, .HinSyuCd, True, 0, 0)
                ' Numeric limits are stored as strings in the condition. SetNumCtrl turns blank
                ' into an empty field.
                SetNumCtrl(txtInsuFr, .InsuFr)
                SetNumCtrl(txtInsuTo, .InsuTo)
                SetNumCtrl(txtJurFr, .JurFr)
                SetNumCtrl(txtJurTo, .JurTo)
                SetNumCtrl(txtTankaFr, .TankaFr)
                SetNumCtrl(txtTankaTo, .TankaTo)
                SetNumCtrl(txtKinFr, .KinFr)
                SetNumCtrl(txtKinTo, .KinTo)
                txtMeiNoukiFr.Text = .MeiNoukiFr
                txtMeiNoukiTo.Text = .MeiNoukiTo
                txtBikou.Text = .Bikou_Like
                Select Case .Mark
                    ' "1" and "0" select with and without, and any other value, including "",
                    ' selects All. SetSyosaiJoken writes "" for All.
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
                txtSirskKbn1.Text = .SirskKbn1
                txtSirskKbn2.Text = .SirskKbn2
                txtSIrskKbn3.Text = .SirskKbn3
                txtSirskKbn4.Text = .SirskKbn4
                txtSirskKbn5.Text = .SirskKbn5
                txtSirBnrCd.Text = .SirskBnrCd : txtSirBnrCd.CdCheck()
                txtSirSime.Text = .SirskSime
                FK04.FK04_GetComboSelectIndex(cboSirJigyou, .SirJigyouCd, True, 0, 0)
                txtSirBukaCd.Text = .SirBukaCd : txtSirBukaCd.CdCheck()
                txtSirTanCd.Text = .SirTanCd : txtSirTanCd.CdCheck()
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
                ' The numeric controls take Decimal. SetSyosaiJoken converts the values back with
                ' Convert.ToInt32.
                txtPageRowCount.Value = CType(.PageRowCount, Decimal)
                txtDataStartLine.Value = CType(.DataStartLine, Decimal)

                '合計表は出力項目を選べない
                pnlKoumokuGoukei.Visible = .SyukeiGokei
                ' BringToFront places the panel above its sibling controls in z-order, so it
                ' covers the output-item editor.
                If pnlKoumokuGoukei.Visible Then pnlKoumokuGoukei.BringToFront()
            End With

            GetSyosaiJoken = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' 入力チェック。エラーは項目にフォーカスしてメッセージを出し -255 を返す
    ''' </summary>
    Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer

        ErrCheck = -255

        Try
            ' Cleared so a validation failure returns -255 with no message, which keeps callers
            ' from showing a second box.
            PO_ErrMsg = ""

            'ソートキーをチェックする（キー２・３の先頭は空欄）
            If cboKey1.SelectedIndex = cboKey2.SelectedIndex - 1 _
            Or cboKey1.SelectedIndex = cboKey3.SelectedIndex - 1 _
            Or (cboKey2.SelectedIndex > 0 And cboKey2.SelectedIndex = cboKey3.SelectedIndex) Then
                ' The key 2 and key 3 combos start with a blank item, so their index n is the same
                ' field as index n-1 in key 1. For example, key 1 at index 2 and key 2 at index 3
                ' is a duplicate. Keys 2 and 3 are compared directly, with index 0 (blank) left
                ' out.
                Return ShowErr(enmTab.General, cboKey2, "並べ替えの選択が重複しています。")
            ElseIf cboKey2.SelectedIndex = 0 And cboKey3.SelectedIndex > 0 Then
                ' Key 3 may only be set when key 2 is set. A blank key 2 with a non-blank key 3 is
                ' refused.
                Return ShowErr(enmTab.General, cboKey2, "並べ替え３を指定する場合は並べ替え２を指定してください")
            End If

            '出力項目（明細表のみ）
            If m_curJoken.SyukeiGokei = False And spdOutputItem.ActiveSheet.ColumnCount = 0 Then
                ' Only the detail report needs at least one output column. The totals report has
                ' no selectable items.
                Return ShowErr(enmTab.Koumoku, spdOutputItem, "出力項目を選択してください")
            End If

            '発注No・受注No・納期
            If Not CheckTextRange(txtHtuNoFr, txtHtuNoTo) Then Return ShowErr(enmTab.Kihon, txtHtuNoTo, "発注Noの範囲指定が不正です")
            If Not CheckTextRange(txtJyuNoFr, txtJyuNoTo) Then Return ShowErr(enmTab.Kihon, txtJyuNoTo, "受注Noの範囲指定が不正です")
            ' Dates are compared as trimmed text, so the order is right only when both ends use
            ' the same fixed-width format.
            If Trim(txtNoukiYmdFr.Text) <> "" And Trim(txtNoukiYmdTo.Text) <> "" Then
                If Trim(txtNoukiYmdFr.Text) > Trim(txtNoukiYmdTo.Text) Then
                    Return ShowErr(enmTab.Kihon, txtNoukiYmdTo, "納期の範囲指定が不正です")
                End If
            End If
            '発注書状態
            If Not chkHtuState_Mit.Checked And Not chkHtuState_Htu.Checked And Not chkHtuState_Sit.Checked Then
                Return ShowErr(enmTab.Kihon, chkHtuState_Mit, "発注書状態を選択してください")
            End If
            '取引区分
            If Not chkTorihiki_Kake.Checked And Not chkTorihiki_Miha.Checked And Not chkTorihiki_Gen.Checked Then
                Return ShowErr(enmTab.Kihon, chkTorihiki_Kake, "取引区分を選択してください")
            End If

            '商品コード
            If txtHinCdFr.Text <> "" And txtHinCdTo.Text <> "" Then
                ' Product codes are compared as plain text with no padding, unlike order numbers.
                ' For example, "9" sorts after "10".
                If txtHinCdFr.Text > txtHinCdTo.Text Then
                    Return ShowErr(enmTab.Meisai, txtHinCdTo, "商品の範囲指定が不正です")
                End If
            End If
            '員数・重量・単価・金額
            If Not CheckNumRange(txtInsuFr, txtInsuTo) Then Return ShowErr(enmTab.Meisai, txtInsuTo, "員数の範囲指定が不正です")
            If Not CheckNumRange(txtJurFr, txtJurTo) Then Return ShowErr(enmTab.Meisai, txtJurTo, "重量の範囲指定が不正です")
            If Not CheckNumRange(txtTankaFr, txtTankaTo) Then Return ShowErr(enmTab.Meisai, txtTankaTo, "単価の範囲指定が不正です")
            If Not CheckNumRange(txtKinFr, txtKinTo) Then Return ShowErr(enmTab.Meisai, txtKinTo, "金額の範囲指定が不正です")
            '明細納期
            If Trim(txtMeiNoukiFr.Text) <> "" And Trim(txtMeiNoukiTo.Text) <> "" Then
                If Trim(txtMeiNoukiFr.Text) > Trim(txtMeiNoukiTo.Text) Then
                    Return ShowErr(enmTab.Meisai, txtMeiNoukiTo, "明細納期の範囲指定が不正です")
                End If
            End If

            '１頁の行数・データ開始行
            If txtPageRowCount.Value Is Nothing Then Return ShowErr(enmTab.Insatu, txtPageRowCount, "１頁の行数を入力してください")
            If txtDataStartLine.Value Is Nothing Then Return ShowErr(enmTab.Insatu, txtDataStartLine, "データ開始行を入力してください")

            ' 0 is returned only when every check has passed.
            ErrCheck = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' Opens the tab holding the faulty control, focuses the control, shows the message and returns
    ''' -255, so checks can end with Return ShowErr(...).
    ''' </summary>
    Private Function ShowErr(ByVal PI_Tab As enmTab, ByVal PI_Ctrl As Control, ByVal PI_Msg As String) As Integer
        ' The enum value is passed as the tab index.
        tab1.SelectTab(PI_Tab)
        Me.ActiveControl = PI_Ctrl
        MessageBox.Show(PI_Msg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Return -255
    End Function

    ''' <summary>
    ''' A blank end means an open range and is valid.
    ''' </summary>
    Private Function CheckTextRange(ByVal PI_Fr As Ctl_GcColorText, ByVal PI_To As Ctl_GcColorText) As Boolean
        If Trim(PI_Fr.Text) = "" Or Trim(PI_To.Text) = "" Then Return True
        ' Left-padding to 9 places makes shorter numbers sort first. For example, "99" becomes "
        ' 99", which is less than "      100" because a space sorts before "1". Text longer than 9
        ' characters is compared as is.
        Return Trim(PI_Fr.Text).PadLeft(9) <= Trim(PI_To.Text).PadLeft(9)
    End Function

    Private Function CheckNumRange(ByVal PI_Fr As Ctl_GcColorNum, ByVal PI_To As Ctl_GcColorNum) As Boolean
        ' A blank end is treated as an open range and passes.
        If PI_Fr.Value Is Nothing Or PI_To.Value Is Nothing Then Return True
        Return PI_Fr.Value.Value <= PI_To.Value.Value
    End Function

    ''' <summary>
    ''' 画面の内容を m_curJoken に戻す。画面(FRM_LS01_001)が持つ日付・集計キーはそのまま残す
    ''' </summary>
    Friend Function SetSyosaiJoken(ByRef PO_ErrMsg As String) As Integer

        SetSyosaiJoken = -255

        Try
            ' A fresh Joken is filled and only assigned to m_curJoken at the end, so an exception
            ' midway leaves the current condition untouched.
            Dim newJoken As New Joken
            ' Initialize runs first, so any field not set below keeps its initial value.
            newJoken.Initialize()

            With newJoken
                '画面（呼び出し元）の抜粋条件と、この画面に項目のない条件
                .DenYmdFr = m_curJoken.DenYmdFr
                .DenYmdTo = m_curJoken.DenYmdTo
                .ChgYmdFr = m_curJoken.ChgYmdFr
                .ChgYmdTo = m_curJoken.ChgYmdTo
                .ColNm_Key = m_curJoken.ColNm_Key
                .ColNm_KeyRm = m_curJoken.ColNm_KeyRm
                .ColNm_KeyIsDate = m_curJoken.ColNm_KeyIsDate
                .NeedZanSyukei = m_curJoken.NeedZanSyukei
                .SyukeiGokei = m_curJoken.SyukeiGokei
                .LineCount = m_curJoken.LineCount
                .SunPou1 = m_curJoken.SunPou1
                .SunPou2 = m_curJoken.SunPou2
                .SunPou3 = m_curJoken.SunPou3
                .Sunpou4 = m_curJoken.Sunpou4
                .HiJyu = m_curJoken.HiJyu
                .Teijyaku = m_curJoken.Teijyaku
                .LotKubun = m_curJoken.LotKubun

                ' The name comes from the single combo item, which holds the current or newly
                ' entered name.
                .JokenNm = cboJoken.SelectedItem.Text
                ' The item text is stored, not its Tag. A missing selection stores "".
                .Key(1) = If(cboKey1.SelectedItem Is Nothing, "", cboKey1.SelectedItem.Text)
                .Key(2) = If(cboKey2.SelectedItem Is Nothing, "", cboKey2.SelectedItem.Text)
                .Key(3) = If(cboKey3.SelectedItem Is Nothing, "", cboKey3.SelectedItem.Text)
                .GokeiOn(0) = chkSouGokeiOn.Checked
                .GokeiOn(1) = chkGokeiOn1.Checked
                .GokeiOn(2) = chkGokeiOn2.Checked
                .GokeiOn(3) = chkGokeiOn3.Checked

                .ZeiKomi = chkZeiKomi.Checked
                ' Index 1 means Gyou, and every other index means Denpyo.
                .ZeiSyutuHou = If(cboZeiSyutuHou.SelectedIndex = 1, FKDef.genmZeiSansyutu.Gyou, FKDef.genmZeiSansyutu.Denpyo)

                '帳票項目設定（合計表は項目を持たない）
                If .SyukeiGokei = False Then
                    ' Columns are read in their on-screen order, so moving columns in the grid
                    ' changes the print order.
                    Dim spdSheet As FarPoint.Win.Spread.SheetView = spdOutputItem.ActiveSheet
                    For i As Integer = 0 To spdSheet.ColumnCount - 1
                        .AddHyoji(1, MDL_LS01_001.MakeCellDef(CStr(spdSheet.Cells(0, i).Tag)))
                        If .LineCount = 2 Then
                            ' The second-line item is added only for the two-line layout, so both
                            ' lists stay the same length.
                            .AddHyoji(2, MDL_LS01_001.MakeCellDef(CStr(spdSheet.Cells(1, i).Tag)))
                        End If
                    Next
                Else
                    ' The totals report keeps the existing item lists unchanged.
                    .Hyoji_1 = m_curJoken.Hyoji_1
                    .Hyoji_2 = m_curJoken.Hyoji_2
                End If

                '抜粋条件(基本情報)
                If radNouhinZan.Checked Then
                    .NouhinState = enmJokenNouhin.Zan
                ElseIf radNouhinSumi.Checked Then
                    .NouhinState = enmJokenNouhin.Sumi
                Else
                    .NouhinState = enmJokenNouhin.NoCheck
                End If
                ' Free-text and number fields are trimmed, while code fields are stored exactly as
                ' typed.
                .HtuNoFr = Trim(txtHtuNoFr.Text)
                .HtuNoTo = Trim(txtHtuNoTo.Text)
                .JyuNoFr = Trim(txtJyuNoFr.Text)
                .JyuNoTo = Trim(txtJyuNoTo.Text)
                ' Combos store the selected item's Tag through ComboTag, "" when nothing is
                ' selected.
                .JigyouCd = ComboTag(cboJigyou)
                .BukaCd = txtBukaCd.Text
                .TanCd = txtTanCd.Text
                .NoukiYmdFr = Trim(txtNoukiYmdFr.Text)
                .NoukiYmdTo = Trim(txtNoukiYmdTo.Text)
                .SirskCd = txtSirskCd.Text
                .ChokusoCd = txtChokusoCd.Text
                .Gotantou_Like = Trim(txtGotantou.Text)
                .TikuCd = txtTikuCd.Text
                .Kenmei_Like = Trim(txtKenmei.Text)
                .Tekiyou_Like = Trim(txtTekiyou.Text)
                .Memo_Like = Trim(txtMemo.Text)
                .InpmanCd = txtInpman.Text
                .Torihiki_Kake = chkTorihiki_Kake.Checked
                .Torihiki_Miha = chkTorihiki_Miha.Checked
                .Torihiki_Gen = chkTorihiki_Gen.Checked
                If radKakouKbnTsuu.Checked Then
                    .KakouKbn = enmJokenKakouKbn.Tsuu
                ElseIf radKakouKbnKakou.Checked Then
                    .KakouKbn = enmJokenKakouKbn.Kakou
                Else
                    .KakouKbn = enmJokenKakouKbn.All
                End If
                .HtuState_Mit = chkHtuState_Mit.Checked
                .HtuState_Htu = chkHtuState_Htu.Checked
                .HtuState_Sit = chkHtuState_Sit.Checked

                '抜粋条件(明細情報)
                .DenkuCd = ComboTag(cboDenkuRm)
                .SoukoCd = txtSoukoCd.Text
                .HinCdFr = txtHinCdFr.Text
                .HinCdTo = txtHinCdTo.Text
                .Hinmei_Like = Trim(txtHinmei.Text)
                .HinNm2_Like = Trim(txtKikaku.Text)
                .HinSyuCd = ComboTag(cboHinSyuRm)
                ' Numeric limits go back to strings, with blank fields written as "".
                .InsuFr = NumToJoken(txtInsuFr)
                .InsuTo = NumToJoken(txtInsuTo)
                .JurFr = NumToJoken(txtJurFr)
                .JurTo = NumToJoken(txtJurTo)
                .TankaFr = NumToJoken(txtTankaFr)
                .TankaTo = NumToJoken(txtTankaTo)
                .KinFr = NumToJoken(txtKinFr)
                .KinTo = NumToJoken(txtKinTo)
                .MeiNoukiFr = Trim(txtMeiNoukiFr.Text)
                .MeiNoukiTo = Trim(txtMeiNoukiTo.Text)
                .Bikou_Like = Trim(txtBikou.Text)
                ' "" stands for All, matching the Case Else used when loading.
                .Mark = If(radMarkAri.Checked, "1", If(radMarkNasi.Checked, "0", ""))
                .Chokuso = If(radChokusoAri.Checked, "1", If(radChokusoNasi.Checked, "0", ""))
                .Tekiyou = chkTekiyou.Checked

                '抜粋条件(その他)
                .SirskKbn1 = Trim(txtSirskKbn1.Text)
                .SirskKbn2 = Trim(txtSirskKbn2.Text)
                .SirskKbn3 = Trim(txtSIrskKbn3.Text)
                .SirskKbn4 = Trim(txtSirskKbn4.Text)
                .SirskKbn5 = Trim(txtSirskKbn5.Text)
                .SirskBnrCd = txtSirBnrCd.Text
                .SirskSime = Trim(txtSirSime.Text)
                .SirJigyouCd = ComboTag(cboSirJigyou)
                .SirBukaCd = txtSirBukaCd.Text
                .SirTanCd = txtSirTanCd.Text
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

                '帳票設定
                .KaiPage = chkKaiPage.Checked
                .DesignSheetNm = txtDesignSheetNm.Text.Trim
                ' ErrCheck has already made sure both values are present, so Value.Value does not
                ' fail here.
                .PageRowCount = Convert.ToInt32(txtPageRowCount.Value.Value)
                .DataStartLine = Convert.ToInt32(txtDataStartLine.Value.Value)
            End With

            ' The shared condition is replaced in one assignment, after every field has been
            ' filled.
            m_curJoken = newJoken

            Return 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

    ''' <summary>上書保存</summary>
    Private Sub btnHozonUwagaki_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHozonUwagaki.Click
        Dim strErrMsg As String = ""
        Try
            ' The order is validate, then write m_curJoken, then save, so m_curJoken already holds
            ' the edits even if the database save fails.
            If ErrCheck(strErrMsg) < 0 Then Exit Sub
            If SetSyosaiJoken(strErrMsg) < 0 Then Exit Sub
            ' The return value is not checked. A failure is reported through strErrMsg in Finally.
            UpdateJokenDB(cboJoken.SelectedItem.Text, m_curJoken, strErrMsg)
        Catch ex As Exception
            ' Only the exception text is shown here, with no method name, unlike the constructor.
            strErrMsg = ex.Message
        Finally
            If strErrMsg <> "" Then MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>名前を付けて保存</summary>
    Private Sub btnHozonNamae_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHozonNamae.Click
        Dim strErrMsg As String = ""
        Try
            Dim lngRet As Integer
            Dim lngNo As Integer
            Dim objJoken As New List(Of String)

            ' A failed read ends the click, and the message is shown in Finally.
            lngRet = FK12_Joken.ReadJokenNm(objJoken, strErrMsg)
            If lngRet < 0 Then Exit Sub
            If objJoken.Count >= C_USER_JOKEN_MAX Then
                MessageBox.Show("ユーザが登録できる条件は" & C_USER_JOKEN_MAX & "個までです", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' The current name is offered as the default. Cancel returns "", which ends the click
            ' at the blank check below.
            Dim strins As String = InputBox("条件名を入力してください（２０文字まで）", "条件保存", cboJoken.SelectedItem.Text)
            ' Input is trimmed and then cut to 20 characters. For example, a 25-character name
            ' keeps its first 20.
            strins = Strings.Left(Trim(strins), 20)
            If strins = "" Then Exit Sub

            '同じ名前がないかチェックする
            lngRet = FK12_Joken.GetJokenNo(strins, lngNo, strErrMsg)
            If lngRet < 0 Then Exit Sub
            ' Names of default conditions are also refused, even when they are not stored in the
            ' database.
            If lngRet <> Com01Def.Com01Err.Inv Or m_defaultJoken.Contains(strins) Then
                MessageBox.Show("同じ条件名が既に登録されています", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' Validation runs before the combo changes, so a failed check leaves the displayed
            ' name as it was.
            If ErrCheck(strErrMsg) < 0 Then Exit Sub

            ' The combo shows the new name before saving. SetHozonButtons then enables overwrite
            ' and delete, since the new name is not a default.
            cboJoken.Items.Clear()
            cboJoken.AddList(strins, "")
            cboJoken.SelectedIndex = 0
            SetHozonButtons()

            If SetSyosaiJoken(strErrMsg) < 0 Then Exit Sub
            ' Saved under the new name inside a transaction. The result is reported through
            ' strErrMsg.
            UpdateJokenDB(strins, m_curJoken, strErrMsg)

        Catch ex As Exception
            strErrMsg = ex.Message
        Finally
            If strErrMsg <> "" Then MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>保存条件の削除（削除後は初期条件の先頭を表示）</summary>
    Private Sub btnHozonSakujo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHozonSakujo.Click
        Dim strErrMsg As String = ""
        Try
            ' Anything other than Yes leaves the condition unchanged.
            If MessageBox.Show("選択中の帳票種類を削除してもよろしいですか", C_MSGBOX_TITLE, MessageBoxButtons.YesNo,
                    MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub

            ' Deletes by the displayed name. On failure the click ends and the message appears in
            ' Finally.
            If FK12_Joken.DeleteJokenFromDB(cboJoken.SelectedItem.Text, strErrMsg) < 0 Then Exit Sub
            ' Needs at least one default condition. It rebuilds m_curJoken from the first default
            ' and reloads the screen.
            JokenSelectChanged(m_defaultJoken(0))
        Catch ex As Exception
            strErrMsg = ex.Message
        Finally
            If strErrMsg <> "" Then MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' 条件を１件、トランザクションの中で保存する。0=コミット、-255=失敗
    ''' </summary>
    Friend Function UpdateJokenDB(ByVal PI_JokenNm As String, ByRef PI_Joken As Joken, ByRef PO_ErrMsg As String) As Integer

        ' True only between a successful BeginTrans and Commit. Finally uses it to decide on a
        ' rollback.
        Dim blnTrans As Boolean

        UpdateJokenDB = -255

        Try
            ' A nonzero result means the transaction did not start, so nothing needs to be rolled
            ' back.
            If FK01.gcnnMain.BeginTrans() <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            blnTrans = True

            ' On failure blnTrans is still True, so Finally rolls back.
            If MDL_LS01_001.SaveUserJoken(PI_JokenNm, PI_Joken, PO_ErrMsg) < 0 Then Exit Function

            If FK01.gcnnMain.Commit() <> 0 Then
                PO_ErrMsg = "コミットに失敗しました。"
                Exit Function
            End If
            ' Cleared after the commit so Finally does not roll back committed work.
            blnTrans = False

            UpdateJokenDB = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message
        Finally
            ' The return value stays -255 on every failure path, including exceptions, so this
            ' test covers them all.
            If UpdateJokenDB <> 0 And blnTrans = True Then
                FK01.gcnnMain.RollBack()
            End If
        End Try

    End Function

    ''' <summary>
    ''' 条件を切り替える：初期条件は SetDefaultJoken、保存条件は SetUserJoken で m_curJoken を作り直す
    ''' </summary>
    Private Sub JokenSelectChanged(ByVal PI_JokenNm As String)

        Dim strErrMsg As String = ""

        Try
            ' The combo is reset first so the new name is shown even if loading fails.
            cboJoken.Items.Clear()
            cboJoken.AddList(PI_JokenNm, "")
            cboJoken.SelectedIndex = 0

            '画面の日付は引き継ぐ
            Dim strDenYmdFr As String = m_curJoken.DenYmdFr
            Dim strDenYmdTo As String = m_curJoken.DenYmdTo
            Dim strChgYmdFr As String = m_curJoken.ChgYmdFr
            Dim strChgYmdTo As String = m_curJoken.ChgYmdTo

            If FK12_Joken.CheckIsDefaultJoken(PI_JokenNm, m_defaultJoken) Then
                ' A default condition is built in code by name, and a failure ends the switch with
                ' its message shown.
                If MDL_LS01_001.SetDefaultJoken(PI_JokenNm, strErrMsg) < 0 Then Exit Sub
            Else
                ' If a saved condition can't be loaded, the first default is loaded instead. That
                ' call does not recurse further, and this call's message is still shown in Finally
                ' afterwards.
                If MDL_LS01_001.SetUserJoken(PI_JokenNm, strErrMsg) < 0 Then
                    JokenSelectChanged(m_defaultJoken(0))
                    Exit Sub
                End If
            End If

            ' The kept dates are written back after the rebuild.
            m_curJoken.DenYmdFr = strDenYmdFr
            m_curJoken.DenYmdTo = strDenYmdTo
            m_curJoken.ChgYmdFr = strChgYmdFr
            m_curJoken.ChgYmdTo = strChgYmdTo

            SetHozonButtons()
            ' The return value is ignored. An exception inside it fills strErrMsg, which Finally
            ' shows.
            Call GetSyosaiJoken(strErrMsg)

        Catch ex As System.Exception
            strErrMsg = ex.Message
        Finally
            If strErrMsg <> "" Then MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Opening the drop-down is cancelled, and the condition list dialog opens instead.
    ''' </summary>
    Private Sub cboJoken_DropDownOpening(ByVal sender As Object, ByVal e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles cboJoken.DropDownOpening
        'コンボを開かず条件一覧を表示する
        e.Cancel = True
        ' Using disposes the dialog after it closes, and m_SelectedNm is read before that.
        Using frmJoken As New FRM_FK12_002(cboJoken.Text, m_defaultJoken)
            If frmJoken.ShowDialog(Me) = DialogResult.OK Then
                ' Only OK switches the condition. Cancel leaves the current one.
                JokenSelectChanged(frmJoken.m_SelectedNm)
            End If
        End Using
    End Sub

#Region "出力項目"

    ''' <summary>
    ''' Handles both the button and the context-menu item.
    ''' </summary>
    Private Sub btnMoveLeft_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnMoveLeft.Click, menuItemToLeft.Click
        With spdOutputItem.ActiveSheet
            Dim intActiveCol As Integer = .ActiveColumnIndex
            ' Column 0, or no active column (-1), can't move left.
            If intActiveCol <= 0 Then Exit Sub
            ' The whole column moves, so the first-line and second-line items stay paired.
            .MoveColumn(intActiveCol, intActiveCol - 1, True)
            ' The moved column stays active, so repeated clicks keep moving it.
            .SetActiveCell(.ActiveRowIndex, intActiveCol - 1)
        End With
    End Sub

    Private Sub btnMoveRight_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnMoveRight.Click, menuItemToRight.Click
        With spdOutputItem.ActiveSheet
            Dim intActiveCol As Integer = .ActiveColumnIndex
            ' No active column, or the last column, can't move right.
            If intActiveCol < 0 Or intActiveCol >= .ColumnCount - 1 Then Exit Sub
            .MoveColumn(intActiveCol, intActiveCol + 1, True)
            .SetActiveCell(.ActiveRowIndex, intActiveCol + 1)
        End With
    End Sub

    Private Sub btnAddColumn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddColumn.Click
        With spdOutputItem.ActiveSheet
            ' 列がないときは先頭に追加、あればアクティブ列の右に追加
            Dim intAddCol As Integer = If(.ColumnCount = 0, 0, .ActiveColumnIndex + 1)
            ' With columns present but no active column (index -1), the new column goes to
            ' position 0.
            If intAddCol < 0 Then Exit Sub
            .AddColumns(intAddCol, 1)
            ' New cells get an empty Text and Tag in every row, so on OK an unchosen item passes
            ' "" to MakeCellDef.
            For i As Integer = 0 To .RowCount - 1
                .Cells(i, intAddCol).Text = ""
                .Cells(i, intAddCol).Tag = ""
            Next
            ' The new column is made active so the item can be chosen straight away.
            .SetActiveCell(0, intAddCol)
        End With
    End Sub

    Private Sub btnDelColumn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelColumn.Click
        ' Anything other than Yes leaves the columns unchanged.
        If MessageBox.Show("選択中の列を削除してもよろしいですか", C_MSGBOX_TITLE,
                MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        With spdOutputItem.ActiveSheet
            ' The index is checked so a missing active column removes nothing.
            If .ActiveColumnIndex >= 0 And .ActiveColumnIndex < .ColumnCount Then
                .RemoveColumns(.ActiveColumnIndex, 1)
            End If
        End With
    End Sub

#End Region

End Class
