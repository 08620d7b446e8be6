' Runs a lookup screen whose behaviour depends on a reference mode and SQL held in shared FK02
' state. The constructor copies that mode and SQL into fields and fills the sort, order and match
' combos with fixed items. It then restores the last-used search mode, sort, order, match position
' and expense-check settings from an INI file, builds the spread definitions, and uses a Select
' Case on the mode to set the title, office combo, extract field, buttons and columns. Load hides
' the product detail area for non-product modes, and FormClosing disposes the dataset and writes
' the settings back. New and FormClosing must use the same INI key names, each built as a prefix
' plus the mode number, or restored settings will not match saved ones.
Partial Public Class FRM_FK02_001
    Inherits System.Windows.Forms.Form

    ' -------------------------------------------------------------------------------
    ' --  定数定義
    ' -------------------------------------------------------------------------------
#Region "定数定義"
    '属性値_ソート項目
    Private Enum enmSort
        ''' <summary>
        ''' The combo stores each enum value next to its label, but the INI stores SelectedIndex.
        ''' The member order here must therefore match the order the items are added in New.
        ''' </summary>
        Cd                  '0は初期値
        Km
    End Enum
    '属性値_昇順降順
    Private Enum enmSortType
        ''' <summary>
        ''' The order must match the AddList order for cboSortType, because the saved SelectedIndex
        ''' is reapplied directly.
        ''' </summary>
        Asc                 '0は初期値
        Desc
    End Enum
    '属性値_場所
    Private Enum enmBasyo
        ''' <summary>
        ''' Index 1 (Hajimaru, "starts with") is selected directly by number in New when a code
        ''' prefix is passed in, so this order must not change.
        ''' </summary>
        Fukumu              '0は初期値
        Hajimaru
    End Enum
#End Region

    ' -------------------------------------------------------------------------------
    ' --  変数定義
    ' -------------------------------------------------------------------------------
#Region "変数定義"

    ''' <summary>
    ''' Declaring the upper bound as -1 gives an array with zero elements rather than Nothing.
    ''' </summary>
    Dim m_kensakuKana(-1) As String         '検索モード　変換後のKANAデータ
    ''' <summary>
    ''' Created with the form and disposed in FormClosing, so it must not be used after the form
    ''' closes.
    ''' </summary>
    Dim m_ds As New DataSet                 '取り込み用データセット


#End Region

    '------------------------------------------------------------------------------------------------------------------------
    '   New 処理
    '       [INP]   
    '               
    '       [RET]   
    '------------------------------------------------------------------------------------------------------------------------
#Region "New 処理"
    ''' <summary>
    ''' InitializeComponent must run first, because every later step touches designer controls. An
    ''' exception is turned into a message, and the Finally block then shows it and sets
    ''' DialogResult to Abort. An Exit Sub also passes through Finally, but it only aborts if errMsg
    ''' holds text by then.
    ''' </summary>
    Public Sub New()

        'コンポーネント初期化
        InitializeComponent()

        ' Whatever text this holds when Finally runs decides whether the user sees an error and
        ' the dialog result becomes Abort. It is also passed to the helper calls below.
        Dim errMsg As String = ""
        ' Reused as the output of every INI read below. Each block checks for a 0 return and a
        ' non-empty value before using it.
        Dim strIniValue As String = ""

        ' The mode and SQL are copied from FK02 first, and written back to FK02 further down. FK02
        ' therefore leaves this constructor holding the values it had at entry, whatever the
        ' intervening calls did.
        Try

            '初期起動時の参照モード
            m_iniFK02Mode = FK02.genmFK02_Mode
            '初期起動時のsql
            m_iniSql = FK02.gstrFK02_Sql
            'フォームの幅（縦幅の調整用）
            m_formHeight = Me.Height
            '商品詳細パートの幅
            m_syosaiHeight = grpHinSyosai.Height


            ' Zero rows empties the main list until a search fills it.
            spdMain.ActiveSheet.RowCount = 0    '一覧の件数分クリア

            'ソートキー
            With cboSortKey
                .Items.Clear()
                ' Items are added in enum order, so index 0 is code order and index 1 is kana
                ' order. The INI value read below is applied as an index, so inserting or
                ' reordering items here shifts every restored setting.
                .AddList("コード順", enmSort.Cd)
                .AddList("カナ順", enmSort.Km)
                ' Index 0 is the default when the INI has no value for this mode.
                .SelectedIndex = 0
            End With

            'ソート昇順降順
            With cboSortType
                .Items.Clear()
                .AddList("昇順", enmSortType.Asc)
                .AddList("降順", enmSortType.Desc)
                ' Ascending is the default until the INI value is applied.
                .SelectedIndex = 0
            End With

            'ソート場所
            With cboBasyo
                .Items.Clear()
                .AddList("含む", enmBasyo.Fukumu)
                .AddList("始まる", enmBasyo.Hajimaru)
                ' "Contains" (index 0) is the default; the INI value or a passed code prefix can
                ' switch it to "starts with" (index 1).
                .SelectedIndex = 0
            End With

            'バッチモード(標準)
            ' Radio の状態を確実に「NM」に
            '   &   既定値をcontrolに染み込ませる
            radBassuiNm.Checked = 1


            ' -----------------------------------------------------------
            '   Defaultセット
            ' -----------------------------------------------------------

            'バッチモード
            '   ※保存ポイントは当Fromの終了時(FrmEnd)にあり
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Bassui_" & CInt(m_iniFK02Mode), strIniValue) = 0 And strIniValue <> "" Then
                ' The string is compared against integer enum values, so the stored text has to be
                ' numeric.
                Select Case strIniValue
                    Case CInt(FK02.enmBassuiMode.Cd)
                        radBassuiCd.Checked = True
                    Case CInt(FK02.enmBassuiMode.Km)
                        radBassuiKm.Checked = True
                    Case Else
                        radBassuiNm.Checked = True
                End Select
            End If
            'Sort
            '   ※保存ポイントは当Fromの終了時(FrmEnd)にあり
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Sort_" & CInt(m_iniFK02Mode), strIniValue) = 0 And strIniValue <> "" Then
                ' The stored value is the raw SelectedIndex written by FormClosing and is applied
                ' without a range check, so it must be 0 or 1 for the two items added above.
                cboSortKey.SelectedIndex = CInt(strIniValue)
            End If
            'SortType             
            '   ※保存ポイントは当Fromの終了時(FrmEnd)にあり
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "SortType_" & CInt(m_iniFK02Mode), strIniValue) = 0 And strIniValue <> "" Then
                ' Applied as an index, like the sort key; 0 is ascending and 1 is descending.
                cboSortType.SelectedIndex = CInt(strIniValue)
            End If
            'Basyo
            '   ※保存ポイントは当Fromの終了時(FrmEnd)にあり
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Basyo_" & CInt(m_iniFK02Mode), strIniValue) = 0 And strIniValue <> "" Then
                ' Applied as an index; 1 selects "starts with". A passed code prefix in the mode
                ' section below can still override this.
                cboBasyo.SelectedIndex = CInt(strIniValue)
            End If

            'showsyousai
            '   ※保存ポイントは当Fromの終了時(FrmEnd)にあり
            chkShowSyosai.Visible = False
            ' The checkbox starts hidden and unchecked, so every mode other than Hin keeps it that
            ' way.
            chkShowSyosai.Checked = False
            If FK02.genmFK02_Mode = FK02.FK02Mode.Hin Then
                'データステ―ジが多いので商品参照だった時だけ設ける
                chkShowSyosai.Visible = True
                ' Only the exact text "1" checks the box; "0", an empty value or any other text
                ' leaves it unchecked.
                If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ShowSyosai_" & CInt(m_iniFK02Mode), strIniValue) = 0 And strIniValue = "1" Then
                    chkShowSyosai.Checked = True
                End If
            ElseIf FK02.genmFK02_Mode = FK02.FK02Mode.Hin_Multi Then
                ' For multi-select product reference, the detail group and splitter are shown
                ' directly instead of through the checkbox. SetSyosai_Hin clears the detail, and a
                ' negative return ends the constructor early.
                grpHinSyosai.Visible = True
                Splitter1.Visible = True     '多分だめ
                If SetSyosai_Hin(errMsg) < 0 Then  ' 商品詳細ｸﾘｱ
                    Exit Sub
                End If

            End If  'If FK02.genmFK02_Mode = FK02.FK02Mode.Hin Then

            '絞り込み条件の検索対象文字列
            lblSrsrchTop.Text = ""

            '単品管理例外の説明文
            lblTaisyoTanpin.Visible = False

            ' Spdの項目定義
            If SetSpdDefine() <> 0 Then                 ' SpdMain
                ' A non-zero return skips all remaining setup, including the mode-specific columns
                ' and the form placement.
                Exit Sub
            End If
            If SetSpdDefine_Sub() <> 0 Then             ' SpdSub
                Exit Sub
            End If


            ' 初期化
            cboJigyou.Items.Clear()                 '事業所
            ' A blank first entry. Modes that never call FK04_SetCombo_Jigyou (Genba, Tekiyou,
            ' Koza, Toksk_2) keep only this item.
            cboJigyou.Items.Add("")                 '事業所
            lblBassui1.Text = ""                    '抜粋項目名１
            ' Turns off the code box's lookup feature.
            txtBassui1_Cd.orgNeedKeyDownSansyo = False '照会機能をＯＦＦにする
            txtBassui1_Cd.Text = ""                    '抜粋項目値１
            '起動条件クリア  沖縄独自仕様
            lblBassui1_Rm.Text = ""
            ' The side buttons are cleared so each mode starts from none before any are added.
            txtBassui1_Cd.SideButtons.Clear()       '←ふつうはサイドボタンつけないので初期化（４件目の検索ID取得のため）
            'グレードによって、サイドボタン数が変わるため、クリアする。


            lblHinBnr.Visible = False               'フィルタ表示（商品参照時のみ表示）
            ' Only the label text is set here; its visibility is turned on by the product modes.
            lblHinBnr.Text = FK01.gstrHIN_BNR1
            txtHinBnrCd1.Visible = False            '商品分類コード１～３（商品参照時のみ表示）
            lblHinBnrNm1.Visible = False
            txtHinBnrCd1.Text = ""
            lblHinBnrNm1.Text = ""
            txtHinBnrCd2.Visible = False
            lblHinBnrNm2.Visible = False
            txtHinBnrCd2.Text = ""
            lblHinBnrNm2.Text = ""
            txtHinBnrCd3.Visible = False
            lblHinBnrNm3.Visible = False
            txtHinBnrCd3.Text = ""
            lblHinBnrNm3.Text = ""
            lblHinTaisyo.Visible = False            '商品対象：通常商品／リピート品／取寄品
            pnlHinTaisyo.Visible = False            'チェックボックス
            lblSyokeihiTitle.Visible = False
            pnlSyokeihi.Visible = False
            ' Stays 0 unless the INI gives a non-empty value other than "0".
            m_init_SYOKEIHI_FL_CheckOn = 0       ' 初期値
            ' FormClosing stores 1 when only the Off box was checked and 2 when only On was
            ' checked. It stores "0" when both or neither were checked, so 3 is never written. For
            ' example, closing with only On checked saves "2", and the next open sets this field
            ' to 2.
            Call Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "SyokeihiParam_" & CInt(m_iniFK02Mode), strIniValue)
            If strIniValue.Trim <> "" AndAlso strIniValue <> "0" Then
                m_init_SYOKEIHI_FL_CheckOn = CInt(strIniValue)
            End If

            ' Shown later only by the product modes, and only when the stock condition is Need.
            lblZaikoYou.Visible = False     '在庫用(商品参照　複合条件検索で在庫ありが選択されていた場合のみ表示)
            lblTel.Visible = False          '電話番号（相手先のみ）
            txtTel.Visible = False
            txtTel.Text = ""

            btnKanaHenko.Visible = False
            ' All three button groups start hidden; the mode section turns the kana button back on
            ' where it applies.
            Call ChangeVisible_btnAa(False)       '相手先,現場,商品で 、「カナ入力(Aa)」を表示
            Call ChangeVisible_btnAlpha(False)    '商品で 、「カナ大文字(Aa)」を表示   FK03では対象(没)
            Call ChangeVisible_btnNum(False)      '商品で、「数値(123)」を表示         FK03では対象(没)

            '抜粋項目指定があれば保持
            FK02.genmFK02_Mode = m_iniFK02Mode
            FK02.gstrFK02_Sql = m_iniSql

            '参照モードにより下記を変動
            '対象項目下記
            '1.コード or SQL条件->後先
            '2.カナ変換ボタンの有無
            With Me
                ' Each case sets the title, the office combo, the extract field and the columns
                ' for its mode. Toksk_2 and any value not listed change nothing, leaving the
                ' hidden defaults set above.
                Select Case FK02.genmFK02_Mode
                    Case FK02.FK02Mode.Toksk
                        .Text = "得意先参照"
                        Call FK04.FK04_SetCombo_Jigyou(True, errMsg, cboJigyou)                                     ' 事業所をセット
                        ' A non-blank office code from the caller selects that office; otherwise
                        ' the first item is selected.
                        If FK02.gusrFK02_Toksk.JIGYOU_CD <> "" Then
                            FK04.FK04_GetComboSelectIndex(cboJigyou, FK02.gusrFK02_Toksk.JIGYOU_CD) ' 事業所選択
                        Else
                            cboJigyou.SelectedIndex = 0
                        End If
                        lblBassui1.Visible = False                          '抜粋項目名１
                        txtBassui1_Cd.Visible = False                       '抜粋項目値１
                        lblBassui1_Rm.Visible = False                       '各抜粋項目の検索情報

                        '抜粋項目を検索文字列初期値としてセット
                        If FK01.gunyKNSK_SIYO_HAJIMARU Then
                            ' This parses as (prefix = "") = False, so it means "the prefix is not
                            ' empty".
                            If FK02.gusrFK02_TokskCdTop = "" = False Then
                                radBassuiCd.Checked = 1
                                cboBasyo.SelectedIndex = 1
                                txtAimai.Text = FK02.gusrFK02_TokskCdTop
                            End If
                        End If
                        ' The phone field is shown for this mode, so the phone number can be used
                        ' as a search input here.
                        lblTel.Visible = True                           '相手先検索の場合、電話をもつため
                        txtTel.Visible = True
                        Call ChangeVisible_btnAa(True)                  '(得意先)
                        Call SetColToksk()                              ' 初期項目Set
                    Case FK02.FK02Mode.Seqsk
                        .Text = "請求先参照"
                        Call FK04.FK04_SetCombo_Jigyou(True, errMsg, cboJigyou)                                     ' 事業所をセット
                        If FK02.gusrFK02_Seqsk.JIGYOU_CD <> "" Then
                            FK04.FK04_GetComboSelectIndex(cboJigyou, FK02.gusrFK02_Seqsk.JIGYOU_CD) ' 事業所選択
                        Else
                            cboJigyou.SelectedIndex = 0
                        End If
                        lblBassui1.Visible = False                          '抜粋項目名１
                        txtBassui1_Cd.Visible = False                       '抜粋項目値１
                        lblBassui1_Rm.Visible = False                       '各抜粋項目の検索情報

                        If FK01.gunyKNSK_SIYO_HAJIMARU Then
                            ' This mode reads the same customer-code prefix as the customer mode.
                            If FK02.gusrFK02_TokskCdTop = "" = False Then
                                radBassuiCd.Checked = 1
                                cboBasyo.SelectedIndex = 1
                                txtAimai.Text = FK02.gusrFK02_TokskCdTop
                            End If
                        End If
                        lblTel.Visible = True                           '相手先検索の場合、電話をもつため
                        txtTel.Visible = True
                        Call ChangeVisible_btnAa(True)                  '(電話)
                        Call SetColSeqsk()                              '初期項目Set
                    Case FK02.FK02Mode.Genba
                        .Text = "現場参照"
                        lblJigyou.Visible = False                           '事業所
                        cboJigyou.Visible = False
                        lblBassui1.Visible = True                           '抜粋項目名１
                        txtBassui1_Cd.Visible = True                        '抜粋項目値１
                        lblBassui1_Rm.Visible = True                        '各抜粋項目の検索情報
                        ' The code box is pointed at the customer master and filled with the
                        ' caller's customer code. CdCheck then runs against that master.
                        txtBassui1_Cd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk     '（得意先マスタの名称を表示）
                        lblBassui1.Text = "得意先"
                        txtBassui1_Cd.Text = FK02.gusrFK02_Genba.TOKSK_CD
                        txtBassui1_Cd.CdCheck()
                        ' Read-only, so the customer that limits the site search cannot be changed
                        ' by the user.
                        txtBassui1_Cd.ReadOnly = True          '初期の得意先コードは操作させない
                        ' If the box is empty after CdCheck, the caller's code is written back.
                        If txtBassui1_Cd.Text = "" Then
                            txtBassui1_Cd.Text = FK02.gusrFK02_Genba.TOKSK_CD
                        End If

                        lblTel.Visible = True                           '相手先検索の場合、電話をもつため
                        txtTel.Visible = True
                        Call ChangeVisible_btnAa(True)                  '(電話)
                        Call SetColGenba()                              '初期項目Set

                    Case FK02.FK02Mode.Sirsk
                        .Text = "仕入先参照"
                        Call FK04.FK04_SetCombo_Jigyou(True, errMsg, cboJigyou)                                     ' 事業所をセット
                        ' With no Else branch, a blank office code leaves the combo as
                        ' FK04_SetCombo_Jigyou left it.
                        If FK02.gusrFK02_Sirsk.JIGYOU_CD <> "" Then
                            FK04.FK04_GetComboSelectIndex(cboJigyou, FK02.gusrFK02_Sirsk.JIGYOU_CD) ' 事業所選択
                        End If
                        lblBassui1.Visible = False                          '抜粋項目名１
                        txtBassui1_Cd.Visible = False                       '抜粋項目値１
                        lblBassui1_Rm.Visible = False                       '各抜粋項目の検索情報

                        If FK01.gunyKNSK_SIYO_HAJIMARU Then
                            If FK02.gusrFK02_SirskCdTop = "" = False Then
                                radBassuiCd.Checked = 1
                                cboBasyo.SelectedIndex = 1
                                txtAimai.Text = FK02.gusrFK02_SirskCdTop
                            End If
                        End If

                        Call ChangeVisible_btnAa(True)                  '(相手先)
                        Call SetColSirsk()                              '初期項目Set

                    Case FK02.FK02Mode.Sihsk
                        .Text = "支払先参照"
                        Call FK04.FK04_SetCombo_Jigyou(True, errMsg, cboJigyou)                                     ' 事業所をセット
                        ' This mode reads the office code from the supplier structure, not a
                        ' payment-specific one.
                        If FK02.gusrFK02_Sirsk.JIGYOU_CD <> "" Then
                            FK04.FK04_GetComboSelectIndex(cboJigyou, FK02.gusrFK02_Sirsk.JIGYOU_CD) ' 事業所選択
                        End If
                        lblBassui1.Visible = False                          '抜粋項目名１
                        txtBassui1_Cd.Visible = False                       '抜粋項目値１
                        lblBassui1_Rm.Visible = False                       '各抜粋項目の検索情報

                        If FK01.gunyKNSK_SIYO_HAJIMARU Then
                            If FK02.gusrFK02_SirskCdTop = "" = False Then
                                radBassuiCd.Checked = 1
                                cboBasyo.SelectedIndex = 1
                                txtAimai.Text = FK02.gusrFK02_SirskCdTop
                            End If
                        End If

                        Call ChangeVisible_btnAa(True)                  '(相手先)
                        Call SetColSihsk()                              '初期項目Set

                    Case FK02.FK02Mode.Nounyu
                        .Text = "納入先参照"                     ' 現場参照の列変えて
                        Call FK04.FK04_SetCombo_Jigyou(True, errMsg, cboJigyou)                                     ' 事業所をセット
                        If FK02.gusrFK02_Nounyu.JIGYOU_CD <> "" Then
                            FK04.FK04_GetComboSelectIndex(cboJigyou, FK02.gusrFK02_Nounyu.JIGYOU_CD) ' 事業所選択
                        Else
                            cboJigyou.SelectedIndex = 0
                        End If

                        lblBassui1.Visible = False                          '抜粋項目名１
                        txtBassui1_Cd.Visible = False                       '抜粋項目値１
                        lblBassui1_Rm.Visible = False                       '各抜粋項目の検索情報

                        If FK01.gunyKNSK_SIYO_HAJIMARU Then
                            ' Uses the delivery-destination prefix, in the same way as the other
                            ' partner modes.
                            If FK02.gusrFK02_NounyuCdTop = "" = False Then
                                radBassuiCd.Checked = 1
                                cboBasyo.SelectedIndex = 1
                                txtAimai.Text = FK02.gusrFK02_NounyuCdTop
                            End If
                        End If

                        Call ChangeVisible_btnAa(True)                  '(相手先)
                        Call SetColNounyu()                             '初期項目Set

                    Case FK02.FK02Mode.Hin
                        .Text = "商品参照"
                        ' Only btnKettei is hidden here; btnOk stays visible. Hin_Multi does the
                        ' reverse.
                        .btnKettei.Visible = False                      '確定ボタンはいらない

                        ' The sub spread is hidden because this mode has no extract items.
                        .spdSub.Visible = False                         '商品参照は抜粋項目なしなので、非表示とする

                        Call FK04.FK04_SetCombo_Jigyou(True, errMsg, cboJigyou)                                     ' 事業所をセット
                        If FK02.gusrFK02_SearchCondHin.JigyouCd <> "" Then
                            FK04.FK04_GetComboSelectIndex(Me.cboJigyou, FK02.gusrFK02_SearchCondHin.JigyouCd) ' 事業所選択
                        Else
                            cboJigyou.SelectedIndex = 0
                        End If
                        '処理対象の得意先指定の場合
                        If FK02.gusrFK02_SearchCondHin.TokskCd <> "" Then
                            txtBassui1_Cd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk   '（得意先マスタの名称を表示）
                            lblBassui1.Visible = True
                            txtBassui1_Cd.Visible = True
                            lblBassui1_Rm.Visible = True
                            lblBassui1.Text = "得意先"
                            txtBassui1_Cd.Text = FK02.gusrFK02_SearchCondHin.TokskCd
                            txtBassui1_Cd.CdCheck()

                            '処理対象の仕入先指定の場合
                        ElseIf FK02.gusrFK02_SearchCondHin.SirskCd <> "" Then
                            txtBassui1_Cd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk   '（仕入先マスタの名称を表示）
                            lblBassui1.Visible = True
                            txtBassui1_Cd.Visible = True
                            lblBassui1_Rm.Visible = True
                            lblBassui1.Text = "仕入先"
                            txtBassui1_Cd.Text = FK02.gusrFK02_SearchCondHin.SirskCd
                            txtBassui1_Cd.CdCheck()

                        Else
                            lblBassui1.Visible = False                          '抜粋項目名１
                            txtBassui1_Cd.Visible = False                       '抜粋項目値１
                            lblBassui1_Rm.Visible = False                       '各抜粋項目の検索情報
                        End If
                        lblHinBnr.Visible = True                            'フィルタ
                        txtHinBnrCd1.Visible = True                         '商品分類コード１～３
                        lblHinBnrNm1.Visible = True
                        txtHinBnrCd2.Visible = True
                        lblHinBnrNm2.Visible = True
                        txtHinBnrCd3.Visible = True
                        lblHinBnrNm3.Visible = True

                        If FK02.gusrFK02_SearchCondHin.ZaikoYou = FKDef.genmFindZaikoYouhi.Need Then
                            lblZaikoYou.Visible = True
                        End If

                        lblSyokeihiTitle.Visible = False
                        pnlSyokeihi.Visible = False
                        ' The panel is hidden first; the check and lock flags from the caller are
                        ' handed to InitSyokeihiChk.
                        Call InitSyokeihiChk(FK02.gusrFK02_SearchCondHin.SyokeihiCheckOn, FK02.gusrFK02_SearchCondHin.SyokeihiLockOn)

                        ' The label appears only for the two explicit values; any other value
                        ' keeps it hidden.
                        Select Case FK02.gusrFK02_SearchCondHin.TanpinFl
                            Case FKDef.genmFindTapinFl.NotNeed
                                lblTaisyoTanpin.Visible = True
                                lblTaisyoTanpin.Text = "単品管理外商品"
                            Case FKDef.genmFindTapinFl.Need
                                lblTaisyoTanpin.Visible = True
                                lblTaisyoTanpin.Text = "単品管理商品"
                            Case Else
                                lblTaisyoTanpin.Visible = False
                        End Select

                        '抜粋項目を検索文字列初期値としてセット
                        If FK01.gunyKNSK_SIYO_HAJIMARU Then
                            ' The product-code prefix overrides the restored search settings,
                            ' exactly as in the partner modes.
                            If FK02.gusrFK02_HinCdTop = "" = False Then
                                radBassuiCd.Checked = 1
                                cboBasyo.SelectedIndex = 1
                                txtAimai.Text = FK02.gusrFK02_HinCdTop
                            End If
                        End If

                        Call ChangeVisible_btnAa(True)                      ' 商品名
                        Call SetColHin()                                    '初期商品項目Set

                    Case FK02.FK02Mode.Tekiyou
                        .Text = "摘要参照"
                        lblJigyou.Visible = False                           '事業所
                        cboJigyou.Visible = False
                        lblBassui1.Visible = False                          '抜粋項目名１
                        txtBassui1_Cd.Visible = False                       '抜粋項目値１
                        lblBassui1_Rm.Visible = False                       '各抜粋項目の検索情報
                        Call SetColTekiyou()                       '初期項目Set

                    Case FK02.FK02Mode.Koza
                        .Text = "口座参照"
                        lblJigyou.Visible = False                           '事業所
                        cboJigyou.Visible = False
                        lblBassui1.Visible = False                          '抜粋項目名１
                        txtBassui1_Cd.Visible = False                       '抜粋項目値１
                        lblBassui1_Rm.Visible = False                       '各抜粋項目の検索情報
                        Call SetColKoza()                       '初期項目Set

                    ' Set up exactly like Hin, except that btnOk is hidden instead of btnKettei
                    ' and the sub spread stays visible.
                    Case FK02.FK02Mode.Hin_Multi
                        .Text = "商品参照(複数選択)"
                        .btnOk.Visible = False                      '確定ボタンはいらない

                        Call FK04.FK04_SetCombo_Jigyou(True, errMsg, cboJigyou)                                     ' 事業所をセット
                        If FK02.gusrFK02_SearchCondHin.JigyouCd <> "" Then
                            FK04.FK04_GetComboSelectIndex(Me.cboJigyou, FK02.gusrFK02_SearchCondHin.JigyouCd) ' 事業所選択
                        Else
                            cboJigyou.SelectedIndex = 0
                        End If
                        '処理対象の得意先指定の場合
                        If FK02.gusrFK02_SearchCondHin.TokskCd <> "" Then
                            txtBassui1_Cd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk   '（得意先マスタの名称を表示）
                            lblBassui1.Visible = True
                            txtBassui1_Cd.Visible = True
                            lblBassui1_Rm.Visible = True
                            lblBassui1.Text = "得意先"
                            txtBassui1_Cd.Text = FK02.gusrFK02_SearchCondHin.TokskCd
                            txtBassui1_Cd.CdCheck()

                            '処理対象の仕入先指定の場合
                        ElseIf FK02.gusrFK02_SearchCondHin.SirskCd <> "" Then
                            txtBassui1_Cd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk   '（仕入先マスタの名称を表示）
                            lblBassui1.Visible = True
                            txtBassui1_Cd.Visible = True
                            lblBassui1_Rm.Visible = True
                            lblBassui1.Text = "仕入先"
                            txtBassui1_Cd.Text = FK02.gusrFK02_SearchCondHin.SirskCd
                            txtBassui1_Cd.CdCheck()

                        Else
                            lblBassui1.Visible = False                          '抜粋項目名１
                            txtBassui1_Cd.Visible = False                       '抜粋項目値１
                            lblBassui1_Rm.Visible = False                       '各抜粋項目の検索情報
                        End If
                        lblHinBnr.Visible = True                            'フィルタ
                        txtHinBnrCd1.Visible = True                         '商品分類コード１～３
                        lblHinBnrNm1.Visible = True
                        txtHinBnrCd2.Visible = True
                        lblHinBnrNm2.Visible = True
                        txtHinBnrCd3.Visible = True
                        lblHinBnrNm3.Visible = True

                        If FK02.gusrFK02_SearchCondHin.ZaikoYou = FKDef.genmFindZaikoYouhi.Need Then
                            lblZaikoYou.Visible = True
                        End If

                        lblSyokeihiTitle.Visible = False
                        pnlSyokeihi.Visible = False
                        ' Takes the same caller flags as the single-select product mode.
                        Call InitSyokeihiChk(FK02.gusrFK02_SearchCondHin.SyokeihiCheckOn, FK02.gusrFK02_SearchCondHin.SyokeihiLockOn)

                        Select Case FK02.gusrFK02_SearchCondHin.TanpinFl
                            Case FKDef.genmFindTapinFl.NotNeed
                                lblTaisyoTanpin.Visible = True
                                lblTaisyoTanpin.Text = "単品管理外商品"
                            Case FKDef.genmFindTapinFl.Need
                                lblTaisyoTanpin.Visible = True
                                lblTaisyoTanpin.Text = "単品管理商品"
                            Case Else
                                lblTaisyoTanpin.Visible = False
                        End Select

                        '抜粋項目を検索文字列初期値としてセット
                        If FK01.gunyKNSK_SIYO_HAJIMARU Then
                            If FK02.gusrFK02_HinCdTop = "" = False Then
                                radBassuiCd.Checked = 1
                                cboBasyo.SelectedIndex = 1
                                txtAimai.Text = FK02.gusrFK02_HinCdTop
                            End If
                        End If

                        Call ChangeVisible_btnAa(True)                      ' 商品名
                        Call SetColHin()                                    '初期商品項目Set

                    Case FK02.FK02Mode.Toksk_2

                End Select
            End With

            ' Positions the form at the right and top of the screen, after all visibility changes
            ' are done.
            Call Com09.COM09_LocateForm(Me, Com09_PosH.Right, Com09_PosV.Top)   '位置指定あり
            ' Only single-select product mode starts in the first category code box; every other
            ' mode, including Hin_Multi, starts in the search box.
            If m_iniFK02Mode = FK02.FK02Mode.Hin Then
                ActiveControl = txtHinBnrCd1
            Else
                ActiveControl = txtAimai
            End If

            ' Both buttons start disabled in every mode.
            btnOk.Enabled = False
            btnKettei.Enabled = False

        Catch ex As Exception
            ' Frame 0 of a new stack trace is the method that creates it, so the message ends with
            ' this class's name and the constructor's name.
            Dim stFrm As StackFrame = New StackTrace().GetFrame(0)
            errMsg = ex.Message & vbCrLf & vbCrLf & stFrm.GetMethod.ReflectedType.ToString & vbCrLf & stFrm.GetMethod.Name

        Finally
            If errMsg <> "" Then
                MessageBox.Show(errMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' This is set while the form is still being built, so the caller can read Abort
                ' from DialogResult.
                DialogResult = System.Windows.Forms.DialogResult.Abort

            End If

        End Try

    End Sub
#End Region

    ''' <summary>
    ''' The product detail group and splitter are hidden for every mode except the two product
    ''' modes. In Hin they keep their designer visibility, and Hin_Multi has already shown them in
    ''' the constructor.
    ''' </summary>
    Private Sub FRM_FK02_001_Load(sender As Object, e As EventArgs) Handles Me.Load

        '商品参照以外詳細部は必要ないため非表示とする
        If Not (m_iniFK02Mode = FK02.FK02Mode.Hin) And Not (m_iniFK02Mode = FK02.FK02Mode.Hin_Multi) Then
            grpHinSyosai.Visible = False
            Splitter1.Visible = False     '多分だめ
        End If

    End Sub

    Private Sub FRM_FK02_001_Shown(sender As Object, e As EventArgs) Handles Me.Shown

    End Sub

    ''' <summary>
    ''' The dataset is disposed first, with any error ignored, and then every setting is saved. The
    ''' key names and value formats must match what New reads back.
    ''' </summary>
    Private Sub FRM_FK02_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Try
            '関連するメモリーをすべて破棄する
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
            End If
        Catch ex As Exception
            '動作に支障のないエラーは握りつぶす

        End Try
        ' Both boxes checked is saved as "0", the same as neither. New treats "0" as no initial
        ' check.
        If (chkSyokeihiOff.Checked And chkSyokeihiOn.Checked) Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SyokeihiParam_" & CInt(m_iniFK02Mode), "0")
        Else
            ' For example, only Off checked gives 1, and only On checked gives 2.
            Dim intWork As Integer = 0
            If chkSyokeihiOff.Checked Then
                intWork = intWork + 1
            End If
            If chkSyokeihiOn.Checked Then
                intWork = intWork + 2
            End If
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SyokeihiParam_" & CInt(m_iniFK02Mode), CStr(intWork))
        End If

        ' Nm is saved whenever neither the Cd nor the Km option is checked, which matches the
        ' fallback used in New.
        If radBassuiCd.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Bassui_" & CInt(m_iniFK02Mode), CStr(CInt(FK02.enmBassuiMode.Cd)))
        ElseIf radBassuiKm.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Bassui_" & CInt(m_iniFK02Mode), CStr(CInt(FK02.enmBassuiMode.Km)))
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Bassui_" & CInt(m_iniFK02Mode), CStr(CInt(FK02.enmBassuiMode.Nm)))
        End If
        ' The raw SelectedIndex values are saved, and New reapplies them as indexes.
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Sort_" & CInt(m_iniFK02Mode), CStr(cboSortKey.SelectedIndex))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SortType_" & CInt(m_iniFK02Mode), CStr(cboSortType.SelectedIndex))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Basyo_" & CInt(m_iniFK02Mode), CStr(cboBasyo.SelectedIndex))
        ' This is saved for both product modes, although New reads it back only in Hin mode.
        If m_iniFK02Mode = FK02.FK02Mode.Hin Or m_iniFK02Mode = FK02.FK02Mode.Hin_Multi Then
            If chkShowSyosai.Checked Then
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ShowSyosai_" & CInt(m_iniFK02Mode), "1")
            Else
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "ShowSyosai_" & CInt(m_iniFK02Mode), "0")
            End If

        End If

    End Sub

End Class
