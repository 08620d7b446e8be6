' Loads a saved report condition into this form's controls, checks the user's entries, and writes
' the controls back into the shared condition object m_curJoken, which all three functions read or
' write. GetSyosaiJoken fills the controls from m_curJoken. ErrCheck validates sort keys, ranges
' and printer choice against the controls. SetSyosaiJoken rebuilds m_curJoken from the controls,
' and the save button calls it before passing the result to UpdateJokenDB. Some state round-trips
' through the screen: the summary-type and line-count labels, the output-item sheet cell tags, and
' the page row count, which is shown one lower than stored and saved one higher, so 50 shows as 49
' and saves back as 50.
Option Explicit On
Imports FarPoint.Win.Spread


Partial Public Class CostSummaryForm
    Inherits System.Windows.Forms.Form

    ''************************************************************************************************
    ''* 機能　　　       : 詳細条件を画面へ表示
    ''************************************************************************************************
    Private Function GetSyosaiJoken(ByRef PO_ErrMsg As String) As Integer
        '********************************
        '変数宣言
        '********************************

        Dim wkSheetV As SheetView   '作業用シートビュー

        ' Local copies of the condition's enum fields; each is switched on below to choose which
        ' label text or radio button to show.
        Dim enmSyukei_wk As ProcessingReportData.SubtotalType
        Dim enmKakouFl_wk As ProcessingReportData.enmJoken_KakouFl
        Dim enmZaiSyuFl_wk As ProcessingReportData.enmJoken_ZaiSyuFl
        Dim enmScrapFl_wk As ProcessingReportData.enmJoken_ScrapFl
        '********************************
        '処理開始
        '********************************
        GetSyosaiJoken = -255
        ' Every step runs inside the Try, so a failure such as an unmatched combo key, a missing
        ' second-row entry or a non-numeric stored amount leaves the return value at -255 and puts
        ' a message in PO_ErrMsg.
        Try

            '並び順変更状況==================================================================
            With m_curJoken

                '並び順をセット
                FK04.FK04_GetComboSelectIndex(cboKey1, .Key(1), True, 0, 0)
                FK04.FK04_GetComboSelectIndex(cboKey2, .Key(2), True, 0, 0)
                FK04.FK04_GetComboSelectIndex(cboKey3, .Key(3), True, 0, 0)

                '　小計のON/OFF
                chkGokeiOn1.Checked = .GokeiOn(1)
                chkGokeiOn2.Checked = .GokeiOn(2)
                chkGokeiOn3.Checked = .GokeiOn(3)

                '集計合計フラグ
                enmSyukei_wk = .SyukeiGokei
                ' The summary type is carried only as label text, and SetSyosaiJoken maps these
                ' exact strings back to the enum, so the literals here and there must match; any
                ' value other than gokei or Scrap, for example meisai, gets the detail-list text.
                Select Case enmSyukei_wk
                    Case ProcessingReportData.SubtotalType.gokei
                        lblSyukeiType.Text = "合計表"
                    Case ProcessingReportData.SubtotalType.Scrap
                        lblSyukeiType.Text = "ｽｸﾗｯﾌﾟ一覧"
                    Case Else
                        lblSyukeiType.Text = "明細表"
                End Select

                '行数
                If .LineCount = 1 Then
                    ' Only LineCount 1 gives the one-line label and any other value shows the
                    ' two-line text; SetSyosaiJoken reads the label back, turning the two-line
                    ' text into 2 and everything else into 1.
                    lblLineCount.Text = "１行形式"
                Else
                    lblLineCount.Text = "２行形式"
                End If

                '合計gokeiON 状態を戻す
                chkSouGokeiOn.Checked = .GokeiOn(0)

                '行選択
                spdOutputItem.ActiveSheetIndex = .LineCount - 1
                ' The sheet index was just set from LineCount, so one-line layouts use sheet 0 and
                ' two-line layouts sheet 1; SetSyosaiJoken later reads whichever sheet is active,
                ' so this choice decides which sheet is saved.
                wkSheetV = spdOutputItem.ActiveSheet

                '表示内容
                wkSheetV.Columns.Clear()
                ' Columns are rebuilt from scratch, one per Hyoji_1 entry; Add is skipped for an
                ' empty list, and the loop below then runs zero times, leaving a sheet with no
                ' columns.
                If .Hyoji_1.Count > 0 Then
                    wkSheetV.Columns.Add(0, .Hyoji_1.Count)
                End If
                For ii As Integer = 0 To .Hyoji_1.Count - 1
                    ' The Tag holds the item ID and the Text its display name; SetSyosaiJoken
                    ' rebuilds each item from the Tag alone, so a cell that loses its Tag cannot
                    ' be saved.
                    wkSheetV.Cells(0, ii).Tag = .Hyoji_1(ii).ID
                    wkSheetV.Cells(0, ii).Text = .Hyoji_1(ii).JpnNm
                    If .LineCount = 2 Then
                        ' Row 1 uses the same index ii as Hyoji_1, so in two-line mode Hyoji_2
                        ' must have at least as many entries as Hyoji_1; a shorter list throws and
                        ' the Catch reports it.
                        wkSheetV.Cells(1, ii).Tag = .Hyoji_2(ii).ID
                        wkSheetV.Cells(1, ii).Text = .Hyoji_2(ii).JpnNm
                    End If
                Next

                'スプレッドの項目幅を調整
                For ii As Integer = 0 To wkSheetV.ColumnCount - 1
                    ' Widths are fitted only after every name is written, so each column becomes
                    ' as wide as its text needs.
                    wkSheetV.Columns(ii).Width = wkSheetV.Columns(ii).GetPreferredWidth()
                Next
                '詳細条件===============================================================
                '「伝票NO」
                txtDenNoFr.Text = .DenNoFr
                txtDenNoTo.Text = .DenNoTo

                '「事業」
                FK04.FK04_GetComboSelectIndex(BusinessCombo, .JigyouCd, True, 0, 0)
                '「部課コード」「担当コード」「加工種コード」
                txtBukaCd.Text = .BukaCd
                ' Each code box gets CdCheck right after its Text is set, so the check runs on the
                ' loaded code rather than the previous contents.
                txtBukaCd.CdCheck()
                txtTanCd.Text = .TanCd
                txtTanCd.CdCheck()
                txtKakouSyuCd.Text = .KakousyuCd
                txtKakouSyuCd.CdCheck()

                '「受注NO」「加工納期」「加工完成日」
                OrderNoFromBox.Text = .JyuNoFr
                OrderNoToBox.Text = .JyuNoTo
                txtSirskCd.Text = .SirskCd
                txtSirskCd.CdCheck()
                txtNounyuCd.Text = .NounyuCd
                txtNounyuCd.CdCheck()
                txtGotantou.Text = .Gotantou_Like

                ' Dates are copied as plain text; ErrCheck compares them as strings, so range
                ' checks rely on a single fixed-width format.
                txtNoukiYmdFr.Text = .NoukiYmdFr
                txtNoukiYmdTo.Text = .NoukiYmdTo
                txtFinYmdFr.Text = .FinYmdFr
                txtFinYmdTo.Text = .FinYmdTo

                txtInpman.Text = .InpmanCd
                txtInpman.CdCheck()
                '「加工指示区分」
                enmKakouFl_wk = .KakouFl
                ' Any KakouFl other than Irai or Jisseki selects the All radio; SetSyosaiJoken
                ' maps back the same way, storing All when neither specific button is checked.
                Select Case enmKakouFl_wk
                    Case ProcessingReportData.enmJoken_KakouFl.Irai
                        radKakouFl_Irai.Checked = True
                    Case ProcessingReportData.enmJoken_KakouFl.Jisseki
                        radKakouFl_Jisseki.Checked = True
                    Case Else
                        radKakouFl_All.Checked = True
                End Select
                '「材料支給区分」
                enmZaiSyuFl_wk = .ZaiSyuFl
                ' Values other than Jisya or Chin fall back to the All radio.
                Select Case enmZaiSyuFl_wk
                    Case ProcessingReportData.enmJoken_ZaiSyuFl.Jisya
                        radZaiSyuFl_Jisya.Checked = True
                    Case ProcessingReportData.enmJoken_ZaiSyuFl.Chin
                        radZaiSyuFl_Chin.Checked = True
                    Case Else
                        radZaiSyuFl_All.Checked = True
                End Select

                '「スクラップ区分」初期化
                enmScrapFl_wk = .ScrapFl
                ' Values other than Scrap_OFF or Scrap_ON fall back to the All radio.
                Select Case enmScrapFl_wk
                    Case ProcessingReportData.enmJoken_ScrapFl.Scrap_OFF
                        radScrapFl_OFF.Checked = True
                    Case ProcessingReportData.enmJoken_ScrapFl.Scrap_ON
                        radScrapFl_ON.Checked = True
                    Case Else
                        radScrapFl_All.Checked = True
                End Select

                '「倉庫CD」
                txtSoukoCd.Text = .SoukoCd
                txtSoukoCd.CdCheck()


                '「品番」
                txtHinCdFr.Text = .HinCdFr
                ' Only the lower product-code bound is shown and saved on this form.
                txtHinCdFr.CdCheck()
                '「品名」
                txtHinmei.Text = .Hinmei_Like
                '「企画」
                SpecBox.Text = .HinNm2_Like

                ''************　数量項目　********************************


                If Trim(.JurFr) = "" Then txtJurFr.Text = "" Else txtJurFr.Value = CDec(.JurFr)
                If Trim(.JurTo) = "" Then txtJurTo.Text = "" Else txtJurTo.Value = CDec(.JurTo)


                If Trim(.InsuFr) = "" Then txtInsuFr.Text = "" Else txtInsuFr.Value = CDec(.InsuFr)
                If Trim(.InsuTo) = "" Then txtInsuTo.Text = "" Else txtInsuTo.Value = CDec(.InsuTo)


                If Trim(.TankaFr) = "" Then txtGenTankaFr.Text = "" Else txtGenTankaFr.Value = CDec(.TankaFr)
                If Trim(.TankaTo) = "" Then txtGenTankaTo.Text = "" Else txtGenTankaTo.Value = CDec(.TankaTo)

                ' Both dimension values follow the same blank-or-decimal rule.
                If Trim(.SunPou1) = "" Then txtSunpou1.Text = "" Else txtSunpou1.Value = CDec(.SunPou1)
                If Trim(.SunPou2) = "" Then txtSunpou2.Text = "" Else txtSunpou2.Value = CDec(.SunPou2)

                If Trim(.KinFr) = "" Then txtGenkaFr.Text = "" Else txtGenkaFr.Value = CDec(.KinFr)
                If Trim(.KinTo) = "" Then txtGenkaTo.Text = "" Else txtGenkaTo.Value = CDec(.KinTo)



                '「仕入先」
                txtSirskCd.Text = .SirskCd
                txtSirskCd.CdCheck()

                '「備考」
                txtBikou.Text = .Bikou_Like


                '「品区分」initialize
                txtHinKbn1.Text = .HinKbn1
                ' Goods-class fields are plain text with no code check, unlike the classification
                ' codes that follow.
                txtHinKbn2.Text = .HinKbn2
                txtHinKbn3.Text = .HinKbn3
                txtHinKbn4.Text = .HinKbn4
                txtHinKbn5.Text = .HinKbn5

                '「品分類」initialize
                txtHinBnrCd1.Text = .HinBnrCd1
                txtHinBnrCd1.CdCheck()
                txtHinBnrCd2.Text = .HinBnrCd2
                txtHinBnrCd2.CdCheck()
                txtHinBnrCd3.Text = .HinBnrCd3
                txtHinBnrCd3.CdCheck()
                txtHinBnrCd4.Text = .HinBnrCd4
                txtHinBnrCd4.CdCheck()
                txtHinBnrCd5.Text = .HinBnrCd5
                txtHinBnrCd5.CdCheck()
                txtHinBnrCd6.Text = .HinBnrCd6
                txtHinBnrCd6.CdCheck()

                txtKousyuCd.Text = .KousyuCd
                txtKousyuCd.CdCheck()
                txtKeijouCd.Text = .KeijouCd
                txtKeijouCd.CdCheck()

                '製品一覧用　見出しの改ページを行う
                chkKaiPage.Checked = .KaiPage

                'デザインシート名
                txtDesignSheetNm.Text = .DesignSheetNm

                '１ページの行数
                txtPageRowCount.Value = .PageRowCount - 1

                'データ出力開開始行
                txtDataStartLine.Value = .DataStartLine

                '集計・合計フラグによって適切な表示をする
                Select Case .SyukeiGokei
                    ' This second switch on SyukeiGokei must come after the page-break checkbox is
                    ' loaded, because for total and scrap layouts it overrides the stored value,
                    ' forcing the box off, disabled and in the locked colour.
                    Case ProcessingReportData.SubtotalType.gokei
                        ' Fill docking is set with visibility so the panel shown, and its label,
                        ' take up the available space.
                        pnlKoumokuGoukei.Dock = System.Windows.Forms.DockStyle.Fill
                        lblKoumokuGoukei.Dock = System.Windows.Forms.DockStyle.Fill
                        pnlKoumokuGoukei.Visible = True
                        pnlKoumokuScrap.Visible = False
                        pnlMeisaiScrap.Visible = False
                        pnlSonotaScrap.Visible = False

                        chkKaiPage.BackColor = CtlDef.lockedBackColor
                        chkKaiPage.Enabled = False
                        chkKaiPage.Checked = False

                    Case ProcessingReportData.SubtotalType.Scrap
                        ' The scrap layout shows all three scrap panels and hides the total panel.
                        pnlKoumokuScrap.Dock = System.Windows.Forms.DockStyle.Fill
                        pnlMeisaiScrap.Dock = System.Windows.Forms.DockStyle.Fill
                        pnlSonotaScrap.Dock = System.Windows.Forms.DockStyle.Fill
                        lblKoumokuScrap.Dock = System.Windows.Forms.DockStyle.Fill
                        lblMeisaiScrap.Dock = System.Windows.Forms.DockStyle.Fill
                        lblSonotaScrap.Dock = System.Windows.Forms.DockStyle.Fill
                        pnlKoumokuGoukei.Visible = False
                        pnlKoumokuScrap.Visible = True
                        pnlMeisaiScrap.Visible = True
                        pnlSonotaScrap.Visible = True

                        chkKaiPage.BackColor = CtlDef.lockedBackColor
                        chkKaiPage.Enabled = False
                        chkKaiPage.Checked = False

                    Case Else
                        ' The detail layout hides every special panel, re-enables the page-break
                        ' box, clears the locked colour set by the other branches, and keeps the
                        ' Checked value loaded above.
                        pnlKoumokuGoukei.Visible = False
                        pnlKoumokuScrap.Visible = False
                        pnlMeisaiScrap.Visible = False
                        pnlSonotaScrap.Visible = False

                        chkKaiPage.BackColor = Color.Transparent
                        chkKaiPage.Enabled = True

                End Select
            End With


            '********************************
            '関数戻り値セット
            '********************************
            GetSyosaiJoken = 0

        Catch ex As Exception
            ' A StackTrace created here has the current method as frame 0, so the message holds
            ' the exception text followed by the declaring class and method name; the return value
            ' stays -255.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString() + vbCrLf + sf.GetMethod().Name
        End Try

    End Function
    ''************************************************************************************************
    ''* 機能　　　       : 　詳細条件エラーチェック
    ''************************************************************************************************
    Private Function ErrCheck(ByRef PO_ErrMsg As String) As Integer

        '********************************
        '処理開始
        '********************************
        ErrCheck = -255
        ' Each failed check focuses the offending control, shows its own warning and exits with
        ' the result still -255 and PO_ErrMsg empty; only an exception fills PO_ErrMsg.
        Try
            'エラーメッセージ初期化
            PO_ErrMsg = ""

            '並び順　重複チェック　項目１
            If cboKey1.SelectedIndex = cboKey2.SelectedIndex - 1 Then
                ' The comparisons offset cboKey1 by one, treating item n of cboKey1 as the same
                ' key as item n+1 of cboKey2 and cboKey3, whose index 0 means no key; cboKey1 at 2
                ' with cboKey2 at 3 is a duplicate.
                Me.ActiveControl = cboKey2
                MessageBox.Show("並べ替えの選択が重複しています。", "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Function

            End If

            '並び順　重複チェック　項目１＆２
            If (cboKey1.SelectedIndex = cboKey3.SelectedIndex - 1) Or ((cboKey2.SelectedIndex <> 0) And (cboKey2.SelectedIndex = cboKey3.SelectedIndex)) Then
                ' Key 3 clashes with key 1 by the same offset, or with key 2 when both select the
                ' same item and key 2 is not 0; two blank keys, both 0, are not a clash.
                Me.ActiveControl = cboKey3
                MessageBox.Show("並べ替えの選択が重複しています。", "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Function
            End If
            If cboKey2.SelectedIndex = 0 And cboKey3.SelectedIndex <> 0 Then
                ' A third key without a second is rejected, so sort keys fill from the left with
                ' no gaps.
                Me.ActiveControl = cboKey2
                MessageBox.Show("並べ替え３を指定する場合は並べ替え２を指定してください", "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Function
            End If

            '伝票NO
            If txtDenNoFr.Text <> "" And txtDenNoTo.Text <> "" Then
                ' Slip numbers compare as Integers, so text that is non-numeric or beyond the
                ' Integer range makes CInt throw and the Catch reports that instead of a range
                ' warning; tab 0 is selected so the focused box is visible.
                If CInt(txtDenNoFr.Text) > CInt(txtDenNoTo.Text) Then
                    MainTabs.SelectTab(0)
                    Me.ActiveControl = txtDenNoTo
                    MessageBox.Show("伝票Noの範囲指定が不正です", "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Function
                End If
            End If

            '受注NO
            If Trim(OrderNoFromBox.Text) <> "" And Trim(OrderNoToBox.Text) <> "" Then
                ' Order numbers compare as text after left-padding to 9 characters, which orders
                ' digit strings of unequal length numerically: "99" becomes "       99" and sorts
                ' before "      100" because a space sorts before any digit.
                If OrderNoFromBox.Text.PadLeft(9) > OrderNoToBox.Text.PadLeft(9) Then
                    MainTabs.SelectTab(0)
                    Me.ActiveControl = OrderNoToBox
                    MessageBox.Show("受注Noの範囲指定が不正です", "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Function
                End If
            End If

            '加工納期
            If Trim(txtNoukiYmdFr.Text) <> "" And Trim(txtNoukiYmdTo.Text) <> "" Then
                ' Dates compare as strings, so the order is right only when both share one
                ' fixed-width, year-first format; unlike the number ranges, no tab is selected
                ' first.
                If txtNoukiYmdFr.Text > txtNoukiYmdTo.Text Then
                    Me.ActiveControl = txtNoukiYmdTo
                    MessageBox.Show("加工納期の範囲指定が不正です", "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Function
                End If
            End If

            '加工完成日
            If Trim(txtFinYmdFr.Text) <> "" And Trim(txtFinYmdTo.Text) <> "" Then
                If txtFinYmdFr.Text > txtFinYmdTo.Text Then
                    Me.ActiveControl = txtFinYmdTo
                    MessageBox.Show("加工完成日の範囲指定が不正です", "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Function
                End If
            End If

            '重量（項目　範囲指定）
            If txtJurFr.Text <> "" And txtJurTo.Text <> "" Then
                ' Amount ranges are checked only when both boxes have text, comparing each
                ' control's Value after CDec; tab 1 is brought forward because these boxes sit
                ' there.
                If CDec(txtJurFr.Value) > CDec(txtJurTo.Value) Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = txtJurTo
                    MessageBox.Show("重量の範囲指定が不正です", "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Function
                End If
            End If


            '員数（項目　範囲指定）
            If txtInsuFr.Text <> "" And txtInsuTo.Text <> "" Then
                If CDec(txtInsuFr.Value) > CDec(txtInsuTo.Value) Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = txtInsuTo
                    MessageBox.Show("員数の範囲指定が不正です", "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Function
                End If
            End If


            '原単価（項目　範囲指定）
            If txtGenTankaFr.Text <> "" And txtGenTankaTo.Text <> "" Then
                If CDec(txtGenTankaFr.Value) > CDec(txtGenTankaTo.Value) Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = txtGenTankaTo
                    MessageBox.Show("原単価の範囲指定が不正です", "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Function
                End If
            End If

            '金額（項目　範囲指定）
            If txtGenkaFr.Text <> "" And txtGenkaTo.Text <> "" Then
                If CDec(txtGenkaFr.Value) > CDec(txtGenkaTo.Value) Then
                    MainTabs.SelectTab(1)
                    Me.ActiveControl = txtGenkaTo
                    MessageBox.Show("金額の範囲指定が不正です", "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Function
                End If
            End If

            '「プリンタ」
            If Trim(cboPrinter.Text) = "" Then
                ' A printer must be chosen; blank or space-only text fails.
                Me.ActiveControl = cboPrinter
                MessageBox.Show("プリンタを選択してください", "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Function
            End If

            '********************************
            '関数戻り値セット
            '********************************
            ErrCheck = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString() + vbCrLf + sf.GetMethod().Name
        End Try

    End Function


    ''************************************************************************************************
    ''* 機能　　　       : m_curJokenの更新（詳細条件の変更をcurJokenに反映）
    ''************************************************************************************************
    Private Function SetSyosaiJoken(ByRef PO_ErrMsg As String) As Integer

        '********************************
        '変数宣言
        '********************************

        Dim wkSheetV As SheetView   '処理対象シート

        '********************************
        '処理開始
        '********************************
        SetSyosaiJoken = -255

        ' DenkuCd is captured before Initialize and written back later because no control on this
        ' form supplies it; without this the field would keep whatever Initialize leaves in it.
        Dim denkuCd As String = m_curJoken.DenkuCd

        Try
            '詳細条件変数初期化
            m_curJoken.Initialize()

            ' Initialize runs first, so any field not assigned below keeps its Initialize value;
            ' several combos are read through SelectedItem, and one with nothing selected throws,
            ' which the Catch reports.
            With m_curJoken
                .JokenNm = cboJoken.SelectedItem.Text
                '並び順
                .Key(1) = cboKey1.SelectedItem.Text
                .Key(2) = cboKey2.SelectedItem.Text
                .Key(3) = cboKey3.SelectedItem.Text

                '   小計のON/OFF
                .GokeiOn(1) = chkGokeiOn1.Checked
                .GokeiOn(2) = chkGokeiOn2.Checked
                .GokeiOn(3) = chkGokeiOn3.Checked

                '集計・合計を取得
                Select Case lblSyukeiType.Text
                    ' This reads back the label text GetSyosaiJoken wrote; any text other than the
                    ' two special strings becomes meisai.
                    Case "合計表"
                        .SyukeiGokei = ProcessingReportData.SubtotalType.gokei
                    Case "ｽｸﾗｯﾌﾟ一覧"
                        .SyukeiGokei = ProcessingReportData.SubtotalType.Scrap
                    Case Else
                        .SyukeiGokei = ProcessingReportData.SubtotalType.meisai
                End Select


                '行数
                If lblLineCount.Text = "２行形式" Then
                    .LineCount = 2
                Else
                    .LineCount = 1
                End If

                'スプレッドシートから複写
                ''合計gokeiON状態読み込み
                .GokeiOn(0) = chkSouGokeiOn.Checked

                ' This reads the active sheet, which GetSyosaiJoken chose from LineCount, so the
                ' saved items come from the layout last shown.
                wkSheetV = spdOutputItem.ActiveSheet
                For jj As Integer = 0 To wkSheetV.ColumnCount - 1 Step 1

                    ' Each column's Tag goes to MakeCellDef in left-to-right order for row 0, and
                    ' for row 1 only when LineCount is 2; a column whose Tag is Nothing throws on
                    ' ToString.
                    .AddHyoji(1, ProcessingReportData.MakeCellDef(wkSheetV.Cells(0, jj).Tag.ToString()))
                    If .LineCount = 2 Then

                        .AddHyoji(2, ProcessingReportData.MakeCellDef(wkSheetV.Cells(1, jj).Tag.ToString()))
                    End If
                Next


                '「伝票No」
                .DenNoFr = txtDenNoFr.Text
                .DenNoTo = txtDenNoTo.Text


                '「事業」
                .JigyouCd = BusinessCombo.SelectedItem.Tag

                '「部課」「担当」
                .BukaCd = txtBukaCd.Text
                .TanCd = txtTanCd.Text

                '「受注No」
                .JyuNoFr = OrderNoFromBox.Text
                .JyuNoTo = OrderNoToBox.Text

                '「加工納期」
                .NoukiYmdFr = txtNoukiYmdFr.Text
                .NoukiYmdTo = txtNoukiYmdTo.Text

                '「加工完成日」
                .FinYmdFr = txtFinYmdFr.Text
                .FinYmdTo = txtFinYmdTo.Text

                '「加工種CD」
                .KakousyuCd = txtKakouSyuCd.Text

                '「仕入」
                .SirskCd = txtSirskCd.Text

                '「納入先」
                .NounyuCd = txtNounyuCd.Text


                '「加工担当者」
                .Gotantou_Like = Trim(txtGotantou.Text)

                '「入力者」
                .InpmanCd = txtInpman.Text
                txtInpman.CdCheck()


                '「加工指示区分」
                If radKakouFl_Irai.Checked = True Then
                    ' Radio groups map back to enums by testing the specific buttons first and
                    ' storing All when neither is checked, mirroring the fallback in
                    ' GetSyosaiJoken.
                    .KakouFl = ProcessingReportData.enmJoken_KakouFl.Irai
                ElseIf radKakouFl_Jisseki.Checked = True Then
                    .KakouFl = ProcessingReportData.enmJoken_KakouFl.Jisseki
                Else
                    .KakouFl = ProcessingReportData.enmJoken_KakouFl.All
                End If

                '「材料支給区分」
                If radZaiSyuFl_Jisya.Checked = True Then
                    .ZaiSyuFl = ProcessingReportData.enmJoken_ZaiSyuFl.Jisya
                ElseIf radZaiSyuFl_Chin.Checked = True Then
                    .ZaiSyuFl = ProcessingReportData.enmJoken_ZaiSyuFl.Chin
                Else
                    .ZaiSyuFl = ProcessingReportData.enmJoken_ZaiSyuFl.All
                End If

                '「スクラップ区分」
                If radScrapFl_ON.Checked = True Then
                    .ScrapFl = ProcessingReportData.enmJoken_ScrapFl.Scrap_ON
                ElseIf radScrapFl_OFF.Checked = True Then
                    .ScrapFl = ProcessingReportData.enmJoken_ScrapFl.Scrap_OFF
                Else
                    .ScrapFl = ProcessingReportData.enmJoken_ScrapFl.All
                End If

                '「伝区CD」
                .DenkuCd = denkuCd

                '「倉庫CD」
                .SoukoCd = txtSoukoCd.Text

                '「品名」
                .Hinmei_Like = txtHinmei.Text

                '「企画」
                .HinNm2_Like = SpecBox.Text


                '員数
                .InsuFr = txtInsuFr.Text
                ' Numeric bounds are saved from Text, not Value, so an empty box stores an empty
                ' string, which GetSyosaiJoken later treats as no bound.
                .InsuTo = txtInsuTo.Text


                '重量
                .JurFr = txtJurFr.Text
                .JurTo = txtJurTo.Text


                '原単価
                .TankaFr = txtGenTankaFr.Text
                .TankaTo = txtGenTankaTo.Text


                '金額
                .KinFr = txtGenkaFr.Text
                .KinTo = txtGenkaTo.Text


                '寸法１
                .SunPou1 = txtSunpou1.Text
                '寸法２
                .SunPou2 = txtSunpou2.Text

                '「品番」
                .HinCdFr = txtHinCdFr.Text

                '「備考」
                .Bikou_Like = txtBikou.Text

                '「品区分」initialize
                .HinKbn1 = txtHinKbn1.Text
                .HinKbn2 = txtHinKbn2.Text
                .HinKbn3 = txtHinKbn3.Text
                .HinKbn4 = txtHinKbn4.Text
                .HinKbn5 = txtHinKbn5.Text

                '「品分類」
                .HinBnrCd1 = txtHinBnrCd1.Text
                .HinBnrCd2 = txtHinBnrCd2.Text
                .HinBnrCd3 = txtHinBnrCd3.Text
                .HinBnrCd4 = txtHinBnrCd4.Text
                .HinBnrCd5 = txtHinBnrCd5.Text
                .HinBnrCd6 = txtHinBnrCd6.Text

                .KousyuCd = txtKousyuCd.Text
                .KeijouCd = txtKeijouCd.Text

                '製品一覧用　見出しの改ページを行う
                .KaiPage = chkKaiPage.Checked

                'デザインシート名
                .DesignSheetNm = txtDesignSheetNm.Text.Trim

                '１ページの行数
                .PageRowCount = CInt(txtPageRowCount.Value) + 1

                'データ出力開開始行
                .DataStartLine = CInt(txtDataStartLine.Value)
            End With

            '********************************
            '関数戻り値セット
            '********************************
            SetSyosaiJoken = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString() + vbCrLf + sf.GetMethod().Name
        End Try

    End Function


    ''************************************************************************************************
    ''* 機能　　　       : 上書き保存ボタンがクリックされた時の処理
    ''************************************************************************************************
    Private Sub btnHozonUwagaki_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHozonUwagaki.Click
        '********************************
        '変数宣言
        '********************************
        Dim strErrMsg As String = ""     'エラーメッセージ

        '********************************
        '処理開始
        '********************************
        Try

            ' The whole form is disabled and shows a wait cursor during the save; Finally restores
            ' both on every path, including the early exit.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '-- 詳細条件（画面の情報）をメモリに設定する --
            If SetSyosaiJoken(strErrMsg) < 0 Then
                ' Exit Sub still runs Finally, which shows any message SetSyosaiJoken left in
                ' strErrMsg; nothing is written to the database in that case.
                Exit Sub
            End If

            '-- 詳細条件上書き保存 --
            UpdateJokenDB(Me.cboJoken.SelectedItem.Text, m_curJoken, strErrMsg)

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString() + vbCrLf + sf.GetMethod().Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            ' Any text left in strErrMsg, from SetSyosaiJoken, the save call or the Catch, is
            ' shown once, after the form is enabled again, and only when it is not empty.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
End Class
