Imports GrapeCity.Win.Editors

'************************************************************************************************
' 商品登録：最初のコミットに無いフォームのメンバー（呼出し元から起こしたもの）
'   一覧列番号（spdMaster_*）、選択リスト作成、個別初期化、更新、一覧表示項目の保存と反映
'************************************************************************************************
Partial Public Class FRM_M52_001

    Private Const intcZERO As Integer = 0

    ''' <summary>
    ''' Must be assigned before MakeSentakuList runs, because that method calls GetMstLst on it
    ''' directly.
    ''' </summary>
    Private m_clsKazei As CLS_M01_Kazei                 '課税区分
    Private m_clsSouko As CLS_M50_Souko                 '倉庫
    Private m_clsHinBnr As CLS_M51_HinBnr               '商品分類
    ''' <summary>
    ''' Starts True, so the detailed filter begins open and the first click on btnJokenSyosai closes
    ''' it.
    ''' </summary>
    Private m_syosaiOpen As Boolean = True              '詳細絞り込みを開いているか

    '一覧の列番号（enmCol の並び）
    Private ReadOnly spdMaster_kbnItiranshokiti As Integer = enmCol.DelBtn
    ''' <summary>
    ''' These read-only fields only rename enmCol members, so changing the order of enmCol moves
    ''' them all. Some pairs share one column: spdMaster_type and spdMaster_tkurkbn1 both use
    ''' KanseihinFl, and spdMaster_bikokbn and spdMaster_zyaiko both use JigyouRm.
    ''' </summary>
    Private ReadOnly spdMaster_datalmtchk As Integer = enmCol.SunpouInjiFl
    Private ReadOnly spdMaster_type As Integer = enmCol.KanseihinFl
    Private ReadOnly spdMaster_tkurkbn1 As Integer = enmCol.KanseihinFl
    Private ReadOnly spdMaster_swkari As Integer = enmCol.SyokeihiFl
    Private ReadOnly spdMaster_swksyuzeiu As Integer = enmCol.KariHjoFl
    Private ReadOnly spdMaster_kari_kmk As Integer = enmCol.BugyoKariKmk
    Private ReadOnly spdMaster_dainin_kmk As Integer = enmCol.DaijinKariKmk
    Private ReadOnly spdMaster_yayoi_kmk As Integer = enmCol.YayoiKariKmk
    Private ReadOnly spdMaster_kari_hjo As Integer = enmCol.BugyoKariHjo
    Private ReadOnly spdMaster_dainin_hjo As Integer = enmCol.DaijinKariHjo
    Private ReadOnly spdMaster_yayoi_hjo As Integer = enmCol.YayoiKariHjo
    Private ReadOnly spdMaster_cd As Integer = enmCol.Cd
    Private ReadOnly spdMaster_logicdelekbn As Integer = enmCol.TrkYmd
    Private ReadOnly spdMaster_nm1 As Integer = enmCol.Nm1
    Private ReadOnly spdMaster_nm2 As Integer = enmCol.Nm2
    Private ReadOnly spdMaster_km As Integer = enmCol.Km
    Private ReadOnly spdMaster_rnk As Integer = enmCol.Rm
    Private ReadOnly spdMaster_sirtani As Integer = enmCol.SurTaniNm
    Private ReadOnly spdMaster_bikokbn As Integer = enmCol.JigyouRm
    Private ReadOnly spdMaster_kousyukbn As Integer = enmCol.KousyuCd
    Private ReadOnly spdMaster_keijoukbn As Integer = enmCol.KeijouCd
    Private ReadOnly spdMaster_hyoumenkbn As Integer = enmCol.HyoumenCd
    Private ReadOnly spdMaster_daibnrkbn1 As Integer = enmCol.KazeiUriRm
    Private ReadOnly spdMaster_daibnrkbn3 As Integer = enmCol.KazeiSirRm
    Private ReadOnly spdMaster_shonhn1 As Integer = enmCol.HinBnrCd1
    Private ReadOnly spdMaster_shonhn2 As Integer = enmCol.HinBnrCd2
    Private ReadOnly spdMaster_shonhn3 As Integer = enmCol.HinBnrCd3
    Private ReadOnly spdMaster_shonhn4 As Integer = enmCol.HinBnrCd4
    Private ReadOnly spdMaster_shonhn5 As Integer = enmCol.HinBnrCd5
    Private ReadOnly spdMaster_shonhn6 As Integer = enmCol.HinBnrCd6
    Private ReadOnly spdMaster_shohinkbn1 As Integer = enmCol.HinSyuCdHtuNm
    Private ReadOnly spdMaster_shohinkbn2 As Integer = enmCol.HinSyuCdSirNm
    Private ReadOnly spdMaster_shohinkbn3 As Integer = enmCol.HinSyuCdJyuNm
    Private ReadOnly spdMaster_shohinkbn4 As Integer = enmCol.HinSyuCdUriNm
    Private ReadOnly spdMaster_shohinkbn5 As Integer = enmCol.HinSyuCdNskNm
    Private ReadOnly spdMaster_shohinkbn6 As Integer = enmCol.HinSyuCdPrdNm
    Private ReadOnly spdMaster_hinkbn1 As Integer = enmCol.HinKbn1
    Private ReadOnly spdMaster_hinkbn2 As Integer = enmCol.HinKbn2
    Private ReadOnly spdMaster_hinkbn3 As Integer = enmCol.HinKbn3
    Private ReadOnly spdMaster_hinkbn4 As Integer = enmCol.HinKbn4
    Private ReadOnly spdMaster_hinkbn5 As Integer = enmCol.HinKbn5
    Private ReadOnly spdMaster_taniju As Integer = enmCol.TaniJur
    Private ReadOnly spdMaster_suryoku1 As Integer = enmCol.Sunpou1
    Private ReadOnly spdMaster_suryoku2 As Integer = enmCol.Sunpou2
    Private ReadOnly spdMaster_suryoku3 As Integer = enmCol.Sunpou3
    Private ReadOnly spdMaster_suryoku4 As Integer = enmCol.Sunpou4
    Private ReadOnly spdMaster_tani1 As Integer = enmCol.Sunpou1Tani
    Private ReadOnly spdMaster_tani2 As Integer = enmCol.Sunpou2Tani
    Private ReadOnly spdMaster_tani3 As Integer = enmCol.Sunpou3Tani
    Private ReadOnly spdMaster_tani4 As Integer = enmCol.Sunpou4Tani
    Private ReadOnly spdMaster_tnkkbn As Integer = enmCol.TankaKbnNm
    Private ReadOnly spdMaster_gentnkkbn As Integer = enmCol.GTankaKbnNm
    Private ReadOnly spdMaster_leadtime As Integer = enmCol.LeadTime
    Private ReadOnly spdMaster_onkdo As Integer = enmCol.SurKanriKbnNm
    Private ReadOnly spdMaster_enkdo As Integer = enmCol.KngHsuFlNm
    Private ReadOnly spdMaster_tanahosaku As Integer = enmCol.TanaHouNm
    Private ReadOnly spdMaster_nousaku As Integer = enmCol.GenkaHouNm
    Private ReadOnly spdMaster_hyoenkansan1 As Integer = enmCol.JurHsuFlNm
    Private ReadOnly spdMaster_hyoenkansan2 As Integer = enmCol.KakerituYouhiNm
    Private ReadOnly spdMaster_hyoenkansan3 As Integer = enmCol.ZaikoYouhiNm
    Private ReadOnly spdMaster_hyoenkansan4 As Integer = enmCol.LotFlNm
    Private ReadOnly spdMaster_hyoenkansan5 As Integer = enmCol.YoteiSurYouhiNm
    Private ReadOnly spdMaster_hyoenkansan6 As Integer = enmCol.SiyoKbnNm
    Private ReadOnly spdMaster_zyaiko As Integer = enmCol.JigyouRm
    Private ReadOnly spdMaster_yoteisur As Integer = enmCol.YoteiSur
    Private ReadOnly spdMaster_staresaki As Integer = enmCol.TokskCd
    Private ReadOnly spdMaster_sirsaki As Integer = enmCol.SirskCd
    Private ReadOnly spdMaster_tourokubi As Integer = enmCol.ChgTnkYmd
    Private ReadOnly spdMaster_SNohanbaitka As Integer = enmCol.SurHgenTnkNuki
    Private ReadOnly spdMaster_SNsiirehmntni As Integer = enmCol.JurHgenTnkNuki
    Private ReadOnly spdMaster_SZhenkinbolsi As Integer = enmCol.SurHuriTnkNuki
    Private ReadOnly spdMaster_SZyutsukobls As Integer = enmCol.JurHuriTnkNuki
    Private ReadOnly spdMaster_SZuriagecost As Integer = enmCol.SurUriTnk1_Nuki
    Private ReadOnly spdMaster_SLhanbaikin As Integer = enmCol.SurUriTnk2_Nuki
    Private ReadOnly spdMaster_SLushiri As Integer = enmCol.SurUriTnk3_Nuki
    Private ReadOnly spdMaster_SLjitsushr As Integer = enmCol.SurUriTnk4_Nuki
    Private ReadOnly spdMaster_RNhanbaitka As Integer = enmCol.JurUriTnk1_Nuki
    Private ReadOnly spdMaster_RNsiirehmntni As Integer = enmCol.JurUriTnk2_Nuki
    Private ReadOnly spdMaster_RZhenkinbolsi As Integer = enmCol.JurUriTnk3_Nuki
    Private ReadOnly spdMaster_RZyutsukobls As Integer = enmCol.JurUriTnk4_Nuki
    ''' <summary>
    ''' From this field on, the assignments use the _Bf columns, then the HsirTnk and ZaiTnk
    ''' columns, in enmCol order.
    ''' </summary>
    Private ReadOnly spdMaster_RZuriagecost As Integer = enmCol.SurHuriTnkNuki_Bf
    Private ReadOnly spdMaster_RLhanbaikin As Integer = enmCol.JurHuriTnkNuki_Bf
    Private ReadOnly spdMaster_RLushiri As Integer = enmCol.SurUriTnk1_Nuki_Bf
    Private ReadOnly spdMaster_RLjitsushr As Integer = enmCol.SurUriTnk2_Nuki_Bf
    Private ReadOnly spdMaster_NNhanbaitka As Integer = enmCol.SurUriTnk3_Nuki_Bf
    Private ReadOnly spdMaster_NNsiirehmntni As Integer = enmCol.SurUriTnk4_Nuki_Bf
    Private ReadOnly spdMaster_NZhenkinbolsi As Integer = enmCol.JurUriTnk1_Nuki_Bf
    Private ReadOnly spdMaster_NZyutsukobls As Integer = enmCol.JurUriTnk2_Nuki_Bf
    Private ReadOnly spdMaster_NZuriagecost As Integer = enmCol.JurUriTnk3_Nuki_Bf
    Private ReadOnly spdMaster_NLhanbaikin As Integer = enmCol.JurUriTnk4_Nuki_Bf
    Private ReadOnly spdMaster_NLushiri As Integer = enmCol.SurHsirTnkNuki
    Private ReadOnly spdMaster_NLjitsushr As Integer = enmCol.JurHsirTnkNuki
    Private ReadOnly spdMaster_kakaku1 As Integer = enmCol.SurZaiTnk
    Private ReadOnly spdMaster_kakaku2 As Integer = enmCol.JurZaiTnk
    Private ReadOnly spdMaster_bikou As Integer = enmCol.Bikou
    Private ReadOnly spdMaster_bikou2 As Integer = enmCol.Bikou2
    Private ReadOnly spdMaster_bikou3 As Integer = enmCol.Bikou3

    ''' <summary>選択リストの作成</summary>
    Private Sub MakeSentakuList()
        ' The variable is filled field by field without New, so it is a structure. Each Add stores
        ' the values it holds at that moment, which lets one variable be reused for every entry in
        ' every list.
        Dim type As MstDef.gtypValList
        ' Collects the error text from both master reads. If the tax read fails, the two tax lists
        ' are left empty, and no message is shown from this method.
        Dim strErr As String = ""

        ' The order of the entries matters. SetComboItem adds entry i as combo item i, and index
        ' lookups such as GetValListIdx return positions in the same order.
        With m_listSurKanriKbn
            .Clear()
            type.value = CStr(FKDef.genmSurKanriKbn.KanriSur) : type.nm = "数量管理" : .Add(type)
            type.value = CStr(FKDef.genmSurKanriKbn.KanriJur) : type.nm = "重量管理" : .Add(type)
        End With
        With m_listJurHsuFl
            .Clear()
            type.value = CStr(FKDef.genmJurHsuFl.MarumeJis) : type.nm = "丸めなし" : .Add(type)
            type.value = CStr(FKDef.genmJurHsuFl.MarumeUpDown) : type.nm = "四捨五入" : .Add(type)
            type.value = CStr(FKDef.genmJurHsuFl.UnyouJis) : type.nm = "運用なし" : .Add(type)
            type.value = CStr(FKDef.genmJurHsuFl.UnyouDown) : type.nm = "切捨て" : .Add(type)
        End With
        With m_listKngHsuFl
            .Clear()
            type.value = CStr(FKDef.genmKngHsuFl.Down) : type.nm = "切捨て" : .Add(type)
            type.value = CStr(FKDef.genmKngHsuFl.Up) : type.nm = "切上げ" : .Add(type)
            type.value = CStr(FKDef.genmKngHsuFl.UpDown) : type.nm = "四捨五入" : .Add(type)
        End With
        ' The three yes/no lists get the same literal codes. KobetuInitControl looks up "1" in
        ' m_listZaikoYouhi, so those literals must stay as they are.
        For Each lst As List(Of MstDef.gtypValList) In {m_listKakerituYouhi, m_listZaikoYouhi, m_listYoteiSurYouhi}
            lst.Clear()
            type.value = "0" : type.nm = "不要" : lst.Add(type)
            type.value = "1" : type.nm = "要" : lst.Add(type)
        Next
        With m_listTanaHou
            .Clear()
            type.value = CStr(FKDef.genmTanaHou.StandardCost) : type.nm = "標準原価" : .Add(type)
            type.value = CStr(FKDef.genmTanaHou.LastSir) : type.nm = "最終仕入" : .Add(type)
            type.value = CStr(FKDef.genmTanaHou.SoukoMovingAvg) : type.nm = "倉庫移動平均" : .Add(type)
            type.value = CStr(FKDef.genmTanaHou.Lot) : type.nm = "ロット" : .Add(type)
        End With
        With m_listGenkaHou
            .Clear()
            type.value = CStr(FKDef.genmGenkaHou.StandardCost) : type.nm = "標準原価" : .Add(type)
            type.value = CStr(FKDef.genmGenkaHou.LastSir) : type.nm = "最終仕入" : .Add(type)
            type.value = CStr(FKDef.genmGenkaHou.SoukoMovingAvg) : type.nm = "倉庫移動平均" : .Add(type)
            type.value = CStr(FKDef.genmGenkaHou.Lot) : type.nm = "ロット" : .Add(type)
        End With
        With m_listLotFl
            .Clear()
            type.value = CStr(FKDef.genmLotFl.Normal) : type.nm = "通常" : .Add(type)
            type.value = CStr(FKDef.genmLotFl.LOT) : type.nm = "ロット" : .Add(type)
        End With
        With m_listSiyoKbn
            .Clear()
            type.value = CStr(FKDef.genmSiyoKbn.SiyoOn) : type.nm = "使用する" : .Add(type)
            type.value = CStr(FKDef.genmSiyoKbn.SiyoOff) : type.nm = "使用しない" : .Add(type)
        End With

        '課税区分（売上・仕入）
        m_listKazeiUri.Clear()
        m_listKazeiSir.Clear()
        Dim listKazei As New List(Of CLS_M01_Kazei.gtypKazeiHd)
        ' A result of 0 counts as success. Rows with ZEIBUN 1 go to the sales list and rows with
        ' ZEIBUN 2 go to the purchase list. Any other ZEIBUN is dropped, so a row with ZEIBUN 3
        ' appears in neither combo.
        If m_clsKazei.GetMstLst(listKazei, False, strErr, True) = 0 Then
            For Each k As CLS_M01_Kazei.gtypKazeiHd In listKazei
                type.value = k.KAZEI : type.nm = k.KAZEI_RM
                If k.ZEIBUN = 1 Then
                    m_listKazeiUri.Add(type)
                ElseIf k.ZEIBUN = 2 Then
                    m_listKazeiSir.Add(type)
                End If
            Next
        End If

        '商品種別（発注・仕入・受注・売上・入出庫・生産）
        Dim listHinSyu As New List(Of CLS_M62_HinSyu.gtypHinSyu)
        Dim clsHinSyu As New CLS_M62_HinSyu(gcnnMain)
        ' The return value is not checked. If the read fails, each of the six lists below holds
        ' only the blank entry plus whatever listHinSyu contains.
        clsHinSyu.GetHinSyu(listHinSyu, strErr)
        For Each lst As List(Of MstDef.gtypValList) In {m_listHinSyuHtu, m_listHinSyuSir, m_listHinSyuJyu, m_listHinSyuUri, m_listHinSyuNsk, m_listHinSyuPrd}
            lst.Clear()
            ' Each list starts with a blank entry, so the combo can show "no product type".
            ' SetComboItem selects index 0, so a freshly loaded combo shows that blank entry.
            type.value = "" : type.nm = "" : lst.Add(type)
            For Each h As CLS_M62_HinSyu.gtypHinSyu In listHinSyu
                type.value = h.CD : type.nm = h.RM
                lst.Add(type)
            Next
        Next
    End Sub

    ''' <summary>選択リストをコンボにセット（項目 i はリストの i 番目）</summary>
    Private Sub SetComboItem(ByRef PI_List As List(Of MstDef.gtypValList), ByRef PO_Cbo As Ctl_GcColorCombo)
        ' Existing items are replaced, not appended. With an empty list the combo is left with no
        ' items, and SelectedIndex is not touched.
        PO_Cbo.Items.Clear()
        For i As Integer = 0 To PI_List.Count - 1
            PO_Cbo.AddList(PI_List(i).nm, PI_List(i).value)
        Next
        If PO_Cbo.Items.Count > 0 Then PO_Cbo.SelectedIndex = 0
    End Sub

    ''' <summary>桁数の定義</summary>
    Private Sub SetMaxMinValueKeta()
        For Each txt As Ctl_GcColorNum In {txtSunpou1, txtSunpou2, txtSunpou3, txtSunpou4}
            ' 999999.99 is the largest value that fits the input layout of 6 integer digits and 2
            ' decimals. The minimum of 0 rules out negative dimensions.
            txt.orgMaxValue = 999999.99D
            txt.orgMinValue = 0D
            txt.SetDisplayFields(2, ",")
            txt.SetInputFields(6, 2, "")
        Next
    End Sub

    ''' <summary>一覧の現在行のコードと名称を表示</summary>
    Private Sub SetCurrentName(PI_Row As Integer)
        ' PI_Row must be a valid row of the active sheet. The three parts are joined with single
        ' spaces, so an empty name still leaves its separating space.
        lblCurrentName.Text = spdMaster.ActiveSheet.Cells(PI_Row, enmCol.Cd).Text + " " +
                              spdMaster.ActiveSheet.Cells(PI_Row, enmCol.Nm1).Text + " " +
                              spdMaster.ActiveSheet.Cells(PI_Row, enmCol.Nm2).Text
    End Sub

    ''' <summary>詳細絞り込みの開閉</summary>
    Private Sub btnJokenSyosai_Click(sender As Object, e As EventArgs) Handles btnJokenSyosai.Click
        ' 閉じたときはボタンの下端までの高さにする
        m_syosaiOpen = Not m_syosaiOpen
        grpJokenSyosai.Visible = m_syosaiOpen
        If m_syosaiOpen Then
            ' When open, the panel is tall enough for the button plus the stored height of the
            ' group box. When closed, only 2 pixels stay below the button.
            pnlItiranJoken.Height = btnJokenSyosai.Bottom + m_grpSyosaiHeight
        Else
            pnlItiranJoken.Height = btnJokenSyosai.Bottom + 2
        End If
    End Sub

    ''' <summary>消費税管理（仕訳科目の入力可否）</summary>
    Private Sub chkSyokeihiFl_CheckedChanged(sender As Object, e As EventArgs) Handles chkSyokeihiFl.CheckedChanged
        Dim blnOn As Boolean = chkSyokeihiFl.Checked
        For Each txt As Ctl_GcColorText In {txtBugyoKariKmk, txtDaijinKariKmk, txtYayoiKariKmk}
            ' Turning the flag off clears the account texts before disabling them, so stale codes
            ' are not kept in disabled fields.
            If Not blnOn Then txt.Text = ""
            txt.Enabled = blnOn
        Next
        ' Unchecking the sub-account flag also disables its fields. The handler is called directly
        ' because setting Checked to a value it already has raises no CheckedChanged, and without
        ' this call the sub-account fields could keep an old Enabled state.
        If Not blnOn Then chkKariHjoFl.Checked = False
        chkKariHjoFl.Enabled = blnOn
        chkKariHjoFl_CheckedChanged(Nothing, Nothing)
    End Sub

    ''' <summary>補助科目の入力可否</summary>
    Private Sub chkKariHjoFl_CheckedChanged(sender As Object, e As EventArgs) Handles chkKariHjoFl.CheckedChanged
        Dim blnOn As Boolean = chkKariHjoFl.Checked
        ' Uses the same rule as the account fields above: when the flag is off, the field is
        ' emptied and then disabled.
        For Each txt As Ctl_GcColorText In {txtBugyoKariHjo, txtDaijinKariHjo, txtYayoiKariHjo}
            If Not blnOn Then txt.Text = ""
            txt.Enabled = blnOn
        Next
    End Sub

    ''' <summary>在庫単価で Enter を押したら次の項目へ</summary>
    Private Sub txtZaiTnk_KeyDown(sender As Object, e As KeyEventArgs) Handles txtJurZaiTnk.KeyDown, txtSurZaiTnk.KeyDown
        ' Enter with Shift moves backward and plain Enter moves forward. Ctrl+Enter and Alt+Enter
        ' are left alone. Setting Handled stops the control from also processing the key.
        If e.KeyCode = Keys.Enter AndAlso Not e.Control AndAlso Not e.Alt Then
            e.Handled = True
            Me.SelectNextControl(CType(sender, Control), Not e.Shift, True, True, True)
        End If
    End Sub

    ''' <summary>商品コードで Enter：入力があれば次の項目へ（検証で読込み）、空なら参照画面（M32・M42 の txtCd_KeyDown と同じ）</summary>
    Private Sub txtCd_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtCd.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' A non-empty code only moves focus, so the code is read in txtCd's validation. An
            ' empty code opens the reference screen through a synthesised F4 key.
            If txtCd.Text <> "" Then
                SelectNextControl(txtCd, True, True, True, True)
            Else
                txtCd.ShowSansyo(New KeyEventArgs(Keys.F4))
            End If
        End If
    End Sub

    ''' <summary>個別を新規入力の状態にする</summary>
    Private Sub KobetuInitControl()
        ' Clearing runs first, then the defaults are set, and InitKobetuModified runs last. In
        ' that order the default values are not counted as user changes.
        lblMode.Text = "新規"
        lblMode.BackColor = FK01.gcolorModeNew

        InitContainer(pnlKobetuBody)

        txtCd.Text = ""
        txtCd.ReadOnly = False
        txtCd.TabStop = True

        ' InitContainer only clears Gc input controls. Name and info labels would keep the
        ' previous product's text unless they are cleared here.
        For Each lbl As Label In {lblKousyuNm, lblKeijouNm, lblHinBnrNm1, lblHinBnrNm2, lblHinBnrNm3, lblHinBnrNm4, lblHinBnrNm5, lblHinBnrNm6,
                                  lblTokskRm, lblSirskRm, lblMntYmd, lblInpman, lblEnduDay, lblEndsDay, lblJurEnduDay, lblJurEndsDay,
                                  lblSurEnduTnkNuki, lblSurEndsTnkNuki, lblJurEnduTnkNuki, lblJurEndsTnkNuki}
            lbl.Text = ""
        Next
        lblCnter.Text = "0回"

        ' The business-unit combo is set only under the login-unit setting. Otherwise this step
        ' leaves it unchanged.
        If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
            FK04.FK04_GetComboSelectIndex(cboJigyou, FK01.gstrInpJigyou, True, 0, 0)
        End If
        '課税区分は運用設定の区分（設定が無い・リストに無いときは先頭）
        FK04.FK04_GetComboSelectIndex(cboKazeiUricd, FK01.gunyKAZEI_URI_CD, True, 0, 0)
        FK04.FK04_GetComboSelectIndex(cboKazeiSircd, FK01.gunyKAZEI_SIR_CD, True, 0, 0)
        ' These defaults rely on the combos holding the list entries in the same order, as
        ' SetComboItem loads them. That is why a list index can be used directly as SelectedIndex.
        cboTanaHou.SelectedIndex = MstDef.GetValListIdx(m_listTanaHou, CStr(FK01.gunyTANA_HOU))
        cboGenkaHou.SelectedIndex = MstDef.GetValListIdx(m_listGenkaHou, CStr(FK01.gunyGENKA_HOU))
        cboZaikoYouhi.SelectedIndex = MstDef.GetValListIdx(m_listZaikoYouhi, "1")

        chkSunpouInjiFL.Checked = False
        chkKanseihinFl.Checked = False
        chkKanseihinFl.Enabled = True
        chkSyokeihiFl.Checked = False
        chkSyokeihiFl.Enabled = True
        ' Called directly because setting Checked to False raises no event when it is already
        ' False. The call makes sure the account and sub-account fields end up cleared and
        ' disabled.
        chkSyokeihiFl_CheckedChanged(Nothing, Nothing)
        radLotFl_Normal.Checked = True
        pnlLotFl.Enabled = True
        radSiyoOn.Checked = True

        InitKobetuModified()
    End Sub

    ''' <summary>コンテナ内の入力項目を空にする</summary>
    Private Sub InitContainer(ByRef PI_Container As Control)
        For Each ctl As Control In PI_Container.Controls
            ' Select Case True runs the first Case whose test is true. Containers are entered only
            ' when they are Panel or GroupBox, so inputs inside other container types are not
            ' cleared.
            Select Case True
                Case TypeOf ctl Is GcTextBox
                    CType(ctl, GcTextBox).Text = ""
                Case TypeOf ctl Is GcNumber
                    ' Number inputs are reset to 0, not left empty. Combos go to their first item,
                    ' which is the blank entry for lists built with one.
                    CType(ctl, GcNumber).Value = 0
                Case TypeOf ctl Is GcDateTime
                    CType(ctl, GcDateTime).Text = ""
                Case TypeOf ctl Is GcComboBox
                    If CType(ctl, GcComboBox).Items.Count > 0 Then CType(ctl, GcComboBox).SelectedIndex = 0
                Case TypeOf ctl Is Panel, TypeOf ctl Is GroupBox
                    InitContainer(ctl)
            End Select
        Next
    End Sub

    ''' <summary>個別の変更フラグを解除</summary>
    Private Sub InitKobetuModified()
        InitContainerModified(pnlKobetuBody)
    End Sub

    ''' <summary>
    ''' Walks the tree the same way InitContainer does. A control type added to one method needs to
    ''' be added to the other, or it will be cleared without having its Modified flag reset.
    ''' </summary>
    Private Sub InitContainerModified(ByRef PI_Container As Control)
        For Each ctl As Control In PI_Container.Controls
            Select Case True
                Case TypeOf ctl Is GcTextBox
                    CType(ctl, GcTextBox).Modified = False
                Case TypeOf ctl Is GcNumber
                    CType(ctl, GcNumber).Modified = False
                Case TypeOf ctl Is GcDateTime
                    CType(ctl, GcDateTime).Modified = False
                Case TypeOf ctl Is GcComboBox
                    CType(ctl, GcComboBox).Modified = False
                Case TypeOf ctl Is Panel OrElse TypeOf ctl Is GroupBox
                    InitContainerModified(ctl)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' 商品データの更新（一つのトランザクションで追加・修正・削除）
    ''' 戻り値：0 = 正常、-255 = エラー
    ''' </summary>
    Private Function HinWriteList(ByRef PI_WriteData As List(Of CLS_M52_Hin.gtypHin), ByRef PO_ErrMsg As String) As Integer
        ' True only between a successful BeginTrans and Commit. This lets Finally roll back on
        ' every exit in between, including an exception.
        Dim blnTran As Boolean = False
        Dim typ As CLS_M52_Hin.gtypHin

        ' Every Exit Function before the commit therefore returns -255, while PO_ErrMsg carries
        ' the reason set by the failing call.
        HinWriteList = -255
        Try
            PO_ErrMsg = ""
            ' Nothing or an empty list counts as success and returns without opening a
            ' transaction.
            If PI_WriteData Is Nothing OrElse PI_WriteData.Count = 0 Then
                HinWriteList = 0
                Exit Function
            End If

            If m_clsHin.m_Com01.BeginTrans() <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            blnTran = True

            ' Items are written in list order and stop at the first nonzero result. For example,
            ' with [Del A, Add B, Upd C], if Add B fails, the delete of A is rolled back, C is
            ' never written, and -255 is returned. Items with any other KousinSiji value are
            ' skipped.
            For i As Integer = 0 To PI_WriteData.Count - 1
                typ = PI_WriteData(i)
                Select Case typ.KousinSiji
                    Case MstDef.defKousin.Del
                        If m_clsHin.FncDelete(typ.CD, False, PO_ErrMsg) <> 0 Then Exit Function
                    Case MstDef.defKousin.Add
                        If m_clsHin.FncInsert(typ, False, PO_ErrMsg) <> 0 Then Exit Function
                    Case MstDef.defKousin.Upd
                        If m_clsHin.FncUpdate(typ, False, PO_ErrMsg) <> 0 Then Exit Function
                End Select
            Next

            m_clsHin.m_Com01.Commit()
            ' Cleared right after Commit so that Finally does not roll back committed work. If
            ' Commit itself throws, the flag is still True and a rollback is attempted.
            blnTran = False
            HinWriteList = 0

        Catch ex As Exception
            ' The StackTrace is created in this handler, so the message names HinWriteList rather
            ' than the method that threw.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If blnTran Then m_clsHin.m_Com01.RollBack()
        End Try
    End Function

    ''' <summary>一覧表示項目の設定を読む（プログラムの INI：非表示にする列番号）</summary>
    Private Sub ReadSetteiFile()
        ' The list is replaced on each read. Tokens that are not numeric are skipped, so "3,12,x"
        ' gives [3, 12]. An empty or missing value gives an empty list, which means every column
        ' is visible.
        m_itiranColSelect = New List(Of Integer)
        Dim strVal As String = ""
        Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "ItiranColOff", strVal)
        For Each s As String In strVal.Split(","c)
            If IsNumeric(s) Then m_itiranColSelect.Add(CInt(s))
        Next
    End Sub

    ''' <summary>一覧表示項目の設定を書く</summary>
    Private Sub WriteSetteiFile()
        ' Nothing is written until ReadSetteiFile has created the list. The numbers are joined
        ' with commas, so [3, 12] is stored as "3,12", the same format ReadSetteiFile parses.
        If m_itiranColSelect Is Nothing Then Exit Sub
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "ItiranColOff", String.Join(",", m_itiranColSelect))
    End Sub

    ''' <summary>一覧表示項目の設定を一覧に反映</summary>
    Private Sub SetColumnHyoji_Itiran()
        ' Only the columns listed in m_itiranColList are changed; all other columns keep their
        ' current visibility. A listed column is hidden exactly when its number appears in the off
        ' list.
        If m_itiranColSelect Is Nothing OrElse m_itiranColList Is Nothing Then Exit Sub
        For Each item As typItiranItem In m_itiranColList
            spdMaster.ActiveSheet.Columns(item.Col).Visible = Not m_itiranColSelect.Contains(item.Col)
        Next
    End Sub

End Class
