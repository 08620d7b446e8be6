' Sets up and closes a search dialog that serves several lookup modes, chosen through
' FK02.genmFK02_Mode. The constructor first restores the user's last search options from this
' form's section of an INI file: match field, sort order, lot flags, match position and a per-mode
' flag value. It then defines the spread, shows, hides and fills the input controls for the
' current mode, and pre-fills the search text from any starting code the caller supplied.
' FormClosing releases the form's DataSet and writes the same options back under the same keys and
' value codes, so the last choices reappear on the next open. Any exception in the constructor is
' shown in a message box and marks the dialog as aborted.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_FK02_001
    Inherits System.Windows.Forms.Form

    ''' <summary>Dataset</summary>
    Private m_ds As DataSet = New DataSet

    ''' <summary>
    ''' All setup runs here rather than in Load, so the restored options and the mode-specific
    ''' layout are in place before the form is first shown. The order matters: the mode block
    ''' further down deliberately overrides some of the options restored from the INI file.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        Dim msg As String = ""
        ' A single buffer is reused for every INI read below. Each block reads it only right after
        ' its own Com05_IniGet call, so a value left over from an earlier key is never used on
        ' purpose.
        Dim strPara2 As String = ""

        Try

            ' The radio caption is built from the first item classification name, so it reads the
            ' same as the first entry of cboSortBnrSunpou.
            radHinSortBnrSunpou.Text = FK01.gstrHIN_BNR1 & " 寸法順"

            '○パラメータ設定
            m_iniFK02Mode = FK02.genmFK02_Mode      'パラメータセット
            ' The mode and SQL are copied before anything else. The mode copy is also part of the
            ' per-mode INI key read below and written again in FormClosing, and both copies are
            ' written back to the FK02 globals just before the mode switch.
            m_iniSql = FK02.gstrFK02_Sql
            '-----------------------------------------------------------------------
            '(1) 前回表示結果をINIファイルから取得
            '-----------------------------------------------------------------------

            'radBassui(1)_Index Start
            radBassuiNm.Checked = True
            ' Each restore has the same shape: set the default first, then override it only when
            ' Com05_IniGet returns 0 and left a non-empty value, so a missing file or key keeps
            ' the default. For Bassui, "0" selects radBassuiCd and "1" selects radBassuiKm.
            ' Anything else selects radBassuiNm, including the "2" that FormClosing writes for
            ' that option.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Bassui", strPara2) = 0 And
                strPara2 <> "" Then
                Select Case strPara2
                    Case CStr(0)
                        radBassuiCd.Checked = True
                    Case CStr(1)
                        radBassuiKm.Checked = True
                    Case Else
                        radBassuiNm.Checked = True
                End Select
            End If
            'radBassui(1)_Index End

            'radSort Index Start
            radSortCd.Checked = True
            ' A stored "1" selects radSortKm. Any other value, including the "0" that FormClosing
            ' writes, keeps the code order.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Sort", strPara2) = 0 And
                strPara2 <> "" Then
                Select Case strPara2
                    Case CStr(1)
                        radSortKm.Checked = True
                    Case Else
                        radSortCd.Checked = True
                End Select
            End If
            'radSort Index End

            'radHinSort Index Start
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "HinSort", strPara2) = 0 And
                strPara2 <> "" Then
                ' No default is set before this read, so when nothing is stored the designer's
                ' checked state stands. "2" selects the classification-size order, "1" selects
                ' radHinSortKm and anything else selects radHinSortCd, matching the codes
                ' FormClosing writes.
                Select Case strPara2
                    Case CStr(2)
                        radHinSortBnrSunpou.Checked = True

                    Case CStr(1)
                        radHinSortKm.Checked = True
                    Case Else
                        radHinSortCd.Checked = True
                End Select
            End If
            'radHinSort Index End

            With cboSortBnrSunpou
                ' The six entries are added in classification order, so index 0 to 5 corresponds
                ' to classification 1 to 6. Every entry is added with the same second argument, 0.
                .Items.Clear()
                .AddList(FK01.gstrHIN_BNR1 & "寸法順", 0)
                .AddList(FK01.gstrHIN_BNR2 & "寸法順", 0)
                .AddList(FK01.gstrHIN_BNR3 & "寸法順", 0)
                .AddList(FK01.gstrHIN_BNR4 & "寸法順", 0)
                .AddList(FK01.gstrHIN_BNR5 & "寸法順", 0)
                .AddList(FK01.gstrHIN_BNR6 & "寸法順", 0)
                .SelectedIndex = 0

                'radSortBnrSunpou Index Start
                If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "SortBnrSunpou", strPara2) = 0 And
                    strPara2 <> "" Then
                    ' The stored index is applied as it is. Text that CInt cannot convert throws,
                    ' which lands in the Catch below and aborts the dialog.
                    .SelectedIndex = CInt(strPara2)
                End If
                'radSortBnrSunpou Index End
            End With

            'chkLotFl_Normal,  chkLotFl_Lot(1)_Check Start
            chkLotFl_Normal.Checked = True
            ' Both lot boxes default to checked. A stored "1" keeps a box checked and any other
            ' stored value clears it.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "LotFl_Normal", strPara2) = 0 And
                strPara2 <> "" Then
                If strPara2 = "1" Then
                    chkLotFl_Normal.Checked = True
                Else
                    chkLotFl_Normal.Checked = False
                End If
            End If
            chkLotFl_Lot.Checked = True
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "LotFl_Lot", strPara2) = 0 And
                strPara2 <> "" Then
                If strPara2 = "1" Then
                    chkLotFl_Lot.Checked = True
                Else
                    chkLotFl_Lot.Checked = False
                End If
            End If

            ' When FK01.gunyLOT_YOUHI is 0, the normal box is forced on after the INI restore,
            ' which overrides a stored "0".
            If FK01.gunyLOT_YOUHI = 0 Then
                chkLotFl_Normal.Checked = True
            End If
            'chkLotFl_Normal,  chkLotFl_Lot(1)_Check End

            'radBasyo(1)_Index Start
            radBasyoFukumu.Checked = True
            ' A stored "1" selects radBasyoHajimaru. Anything else, including the "0" that
            ' FormClosing writes, selects radBasyoFukumu.
            If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Basyo", strPara2) = 0 And
                strPara2 <> "" Then
                Select Case strPara2
                    Case CStr(1)
                        radBasyoHajimaru.Checked = True
                    Case Else
                        radBasyoFukumu.Checked = True
                End Select
            End If
            'radBasyo(1)_Index End

            chkSiborikomi.Visible = False
            chkSiborikomi.Checked = False
            Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Siborikomi", strPara2)

            ' Both flag panels start hidden. Only the Hin branch touches them again: it hides them
            ' once more and then calls InitSyokeihiChk and InitKanseihinChk.
            lblSyokeihiTitle.Visible = False
            pnlSyokeihi.Visible = False
            lblKanseihinTitle.Visible = False
            pnlKanseihin.Visible = False

            '-----------------------------------------------------------------------
            '(2) 管理データから取得
            '-----------------------------------------------------------------------
            m_init_SYOKEIHI_FL_CheckOn = 0
            ' Only the value saved for the current mode is read. FormClosing writes "0" both when
            ' both boxes were checked and when neither was, so both of those states restore to 0
            ' here. For example, a stored "2" (only chkSyokeihiOn checked at the last close) sets
            ' m_init_SYOKEIHI_FL_CheckOn to 2.
            Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "SyokeihiParam_" & m_iniFK02Mode, strPara2)
            ' The Trim check keeps a blank or whitespace-only value away from CInt. Non-numeric
            ' text would still throw and land in the Catch.
            If strPara2.Trim <> "" AndAlso strPara2 <> "0" Then
                m_init_SYOKEIHI_FL_CheckOn = CInt(strPara2)
            End If

            'lblSrsrchTop(1)_Text Start
            lblSrsrchTop.Text = ""
            'lblSrsrchTop(1)_Text End

            '-----------------------------------------------------------------------
            '(3) スプレッドの定義
            '-----------------------------------------------------------------------
            If SetSpdDefine() <> 0 Then Exit Sub

            '-----------------------------------------------------------------------
            '(4) 画面項目初期化
            '-----------------------------------------------------------------------
            cboJigyou.Items.Clear()
            ' The business combo is cleared and seeded with a blank entry. Unsou and Soufu never
            ' fill it further, and Tekiyou and Koza hide it.
            cboJigyou.Items.Add("")

            lblBassui1.Text = ""
            txtBassui1_Cd.orgNeedKeyDownSansyo = False
            txtBassui1_Cd.Text = ""
            lblBassui1_Rm.Text = ""
            ' The code box starts with no side buttons and is switched off from the key-driven
            ' lookup, whatever the designer set.
            txtBassui1_Cd.SideButtons.Clear()

            ' The six classification labels take the names held in FK01, so they match the entries
            ' of cboSortBnrSunpou.
            lblHinBnr1.Text = FK01.gstrHIN_BNR1
            lblHinBnr2.Text = FK01.gstrHIN_BNR2
            lblHinBnr3.Text = FK01.gstrHIN_BNR3
            lblHinBnr4.Text = FK01.gstrHIN_BNR4
            lblHinBnr5.Text = FK01.gstrHIN_BNR5
            lblHinBnr6.Text = FK01.gstrHIN_BNR6

            ' Every Hin-only control is hidden and cleared here, so every other mode starts
            ' without them. Only the Hin branch turns them back on.
            lblKousyu.Visible = False
            txtKousyuCd.Visible = False
            lblKousyuNm.Visible = False
            txtKousyuCd.Text = ""
            lblKousyuNm.Text = ""
            lblKeijou.Visible = False
            txtKeijouCd.Visible = False
            lblKeijouNm.Visible = False
            txtKeijouCd.Text = ""
            lblKeijouNm.Text = ""
            lblHinBnr1.Visible = False
            lblHinBnr2.Visible = False
            lblHinBnr3.Visible = False
            lblHinBnr4.Visible = False
            lblHinBnr5.Visible = False
            lblHinBnr6.Visible = False
            txtHinBnrCd1.Visible = False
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
            txtHinBnrCd4.Visible = False
            lblHinBnrNm4.Visible = False
            txtHinBnrCd4.Text = ""
            lblHinBnrNm4.Text = ""
            txtHinBnrCd5.Visible = False
            lblHinBnrNm5.Visible = False
            txtHinBnrCd5.Text = ""
            lblHinBnrNm5.Text = ""
            txtHinBnrCd6.Visible = False
            lblHinBnrNm6.Visible = False
            txtHinBnrCd6.Text = ""
            lblHinBnrNm6.Text = ""
            lblHinTaisyo.Visible = False
            pnlHinTaisyo.Visible = False
            lblZaikoYou.Visible = False
            ' The copies taken at the top are written back to the FK02 globals before the switch,
            ' so the switch and FormClosing both use the same mode value.
            FK02.genmFK02_Mode = m_iniFK02Mode
            FK02.gstrFK02_Sql = m_iniSql
            Select Case FK02.genmFK02_Mode
                Case FK02.FK02Mode.Toksk                                   '得意先参照
                    Me.Text = "得意先参照"
                    FK04.FK04_SetCombo_Jigyou(True, msg, cboJigyou)
                    ' When the caller passed a business code, the matching combo entry is
                    ' selected. Otherwise the blank first entry is selected.
                    If FK02.gusrFK02_Toksk.JIGYOU_CD <> "" Then
                        FK04.FK04_GetComboSelectIndex(cboJigyou, FK02.gusrFK02_Toksk.JIGYOU_CD, True, -1, 0)
                    Else
                        cboJigyou.SelectedIndex = 0
                    End If

                    lblBassui1.Visible = False
                    txtBassui1_Cd.Visible = False
                    lblBassui1_Rm.Visible = False

                    '○デフォルト　Start
                    If FK02.gusrFK02_TokskCdTop <> "" Then
                        ' This runs after the INI restore, so a starting code from the caller
                        ' overrides the saved options. The search switches to code matching at the
                        ' start of the value, with that code as the search text. The same pattern
                        ' is repeated in every mode that has a starting code.
                        radBassuiCd.Checked = True
                        radBasyoHajimaru.Checked = True
                        txtAimai.Text = FK02.gusrFK02_TokskCdTop
                    End If
                    '○デフォルト　End

                    GroupBox4.Visible = False
                    ' With GroupBox4 hidden, GroupBox2 moves up to (11, 454) to take its place.
                    ' Every mode except Hin does the same; Hin keeps GroupBox4 and hides GroupBox2
                    ' instead.
                    GroupBox2.Location = New System.Drawing.Point(11, 454)

                    SetColToksk()

                ' This mode reads the same caller data as Toksk (gusrFK02_Toksk and
                ' gusrFK02_TokskCdTop). Only the caption and the column setup differ.
                Case FK02.FK02Mode.Seqsk                                   '請求先参照
                    Me.Text = "請求先参照"
                    FK04.FK04_SetCombo_Jigyou(True, msg, cboJigyou)
                    If FK02.gusrFK02_Toksk.JIGYOU_CD <> "" Then
                        FK04.FK04_GetComboSelectIndex(cboJigyou, FK02.gusrFK02_Toksk.JIGYOU_CD, True, -1, 0)
                    Else
                        cboJigyou.SelectedIndex = 0
                    End If

                    lblBassui1.Visible = False
                    txtBassui1_Cd.Visible = False
                    lblBassui1_Rm.Visible = False

                    '○デフォルト　Start
                    If FK02.gusrFK02_TokskCdTop <> "" Then
                        radBassuiCd.Checked = True
                        radBasyoHajimaru.Checked = True
                        txtAimai.Text = FK02.gusrFK02_TokskCdTop
                    End If
                    '○デフォルト　End

                    GroupBox4.Visible = False
                    GroupBox2.Location = New System.Drawing.Point(11, 454)

                    SetColSeqsk()

                Case FK02.FK02Mode.Sirsk                                   '仕入先参照
                    Me.Text = "仕入先参照"
                    FK04.FK04_SetCombo_Jigyou(True, msg, cboJigyou)
                    ' There is no Else here, so with an empty JIGYOU_CD the combo keeps whatever
                    ' selection FK04_SetCombo_Jigyou left it with. Sihsk below behaves the same
                    ' way.
                    If FK02.gusrFK02_Sirsk.JIGYOU_CD <> "" Then
                        FK04.FK04_GetComboSelectIndex(cboJigyou, FK02.gusrFK02_Sirsk.JIGYOU_CD, True, -1, 0)
                    End If

                    lblBassui1.Visible = False
                    txtBassui1_Cd.Visible = False
                    lblBassui1_Rm.Visible = False

                    '○デフォルト　Start
                    If FK02.gusrFK02_SirskCdTop <> "" Then
                        radBassuiCd.Checked = True
                        radBasyoHajimaru.Checked = True
                        txtAimai.Text = FK02.gusrFK02_SirskCdTop
                    End If
                    '○デフォルト　End

                    GroupBox4.Visible = False
                    GroupBox2.Location = New System.Drawing.Point(11, 454)

                    SetColSirsk()

                Case FK02.FK02Mode.Sihsk                                   '支払先参照
                    Me.Text = "支払先参照"
                    FK04.FK04_SetCombo_Jigyou(True, msg, cboJigyou)
                    ' This mode reads the same caller data as Sirsk; only the caption and columns
                    ' differ.
                    If FK02.gusrFK02_Sirsk.JIGYOU_CD <> "" Then
                        FK04.FK04_GetComboSelectIndex(cboJigyou, FK02.gusrFK02_Sirsk.JIGYOU_CD, True, -1, 0)
                    End If

                    lblBassui1.Visible = False
                    txtBassui1_Cd.Visible = False
                    lblBassui1_Rm.Visible = False

                    '○デフォルト　Start
                    If FK02.gusrFK02_SirskCdTop <> "" Then
                        radBassuiCd.Checked = True
                        radBasyoHajimaru.Checked = True
                        txtAimai.Text = FK02.gusrFK02_SirskCdTop
                    End If
                    '○デフォルト　End

                    GroupBox4.Visible = False
                    GroupBox2.Location = New System.Drawing.Point(11, 454)

                    SetColSihsk()

                Case FK02.FK02Mode.Nounyu                                  '納入先参照
                    Me.Text = "納入先参照"
                    FK04.FK04_SetCombo_Jigyou(True, msg, cboJigyou)
                    If FK02.gusrFK02_Nounyu.JIGYOU_CD <> "" Then
                        FK04.FK04_GetComboSelectIndex(cboJigyou, FK02.gusrFK02_Nounyu.JIGYOU_CD, True, -1, 0)
                    Else
                        cboJigyou.SelectedIndex = 0
                    End If

                    lblBassui1.Visible = True
                    txtBassui1_Cd.Visible = True
                    lblBassui1_Rm.Visible = True
                    lblBassui1.Text = "得意先"
                    ' The extra code box filters by customer. orgTargetMaster is set before the
                    ' text and before CdCheck, so the check runs against that master. CdCheck is
                    ' called only when the caller supplied a code.
                    txtBassui1_Cd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk

                    If FK02.gusrFK02_Nounyu.TOKSK_CD <> "" Then
                        txtBassui1_Cd.Text = FK02.gusrFK02_Nounyu.TOKSK_CD
                        txtBassui1_Cd.CdCheck()
                    End If

                    '○デフォルト　Start
                    If FK02.gusrFK02_NounyuCdTop <> "" Then
                        radBassuiCd.Checked = True
                        radBasyoHajimaru.Checked = True
                        txtAimai.Text = FK02.gusrFK02_NounyuCdTop
                    End If
                    '○デフォルト　End

                    GroupBox4.Visible = False
                    GroupBox2.Location = New System.Drawing.Point(11, 454)

                    SetColNounyu()

                Case FK02.FK02Mode.Chokuso
                    Me.Text = "直送先参照"
                    FK04.FK04_SetCombo_Jigyou(True, msg, cboJigyou)
                    If FK02.gusrFK02_Chokuso.JIGYOU_CD <> "" Then
                        FK04.FK04_GetComboSelectIndex(cboJigyou, FK02.gusrFK02_Chokuso.JIGYOU_CD, True, -1, 0)
                    Else
                        cboJigyou.SelectedIndex = 0
                    End If

                    lblBassui1.Visible = True
                    txtBassui1_Cd.Visible = True
                    lblBassui1_Rm.Visible = True
                    lblBassui1.Text = "仕入先"
                    ' Same arrangement as Nounyu, but the extra code box targets the supplier
                    ' master and takes SIRSK_CD.
                    txtBassui1_Cd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk

                    If FK02.gusrFK02_Chokuso.SIRSK_CD <> "" Then
                        txtBassui1_Cd.Text = FK02.gusrFK02_Chokuso.SIRSK_CD
                        txtBassui1_Cd.CdCheck()
                    End If

                    '○デフォルト　Start
                    If FK02.gusrFK02_ChokusoCdTop <> "" Then
                        radBassuiCd.Checked = True
                        radBasyoHajimaru.Checked = True
                        txtAimai.Text = FK02.gusrFK02_ChokusoCdTop
                    End If
                    '○デフォルト　End

                    GroupBox4.Visible = False
                    GroupBox2.Location = New System.Drawing.Point(11, 454)

                    SetColChokuso()

                Case FK02.FK02Mode.Unsou                              '運送会社参照
                    Me.Text = "運送会社参照"

                    ' This mode never fills the business combo, so the combo keeps only the blank
                    ' entry added above.
                    lblBassui1.Visible = False
                    txtBassui1_Cd.Visible = False
                    lblBassui1_Rm.Visible = False

                    GroupBox4.Visible = False
                    GroupBox2.Location = New System.Drawing.Point(11, 454)

                    SetColUnsou()

                Case FK02.FK02Mode.Soufu                              '送付元参照
                    Me.Text = "送付元参照"

                    lblBassui1.Visible = False
                    txtBassui1_Cd.Visible = False
                    lblBassui1_Rm.Visible = False

                    GroupBox4.Visible = False
                    GroupBox2.Location = New System.Drawing.Point(11, 454)

                    SetColSoufu()

                Case FK02.FK02Mode.Hin                                       '商品参照
                    Me.Text = "商品参照"

                    FK04.FK04_SetCombo_Jigyou(True, msg, cboJigyou)
                    If FK02.gusrFK02_Hin.JIGYOU_CD <> "" Then
                        FK04.FK04_GetComboSelectIndex(cboJigyou, FK02.gusrFK02_Hin.JIGYOU_CD, True, -1, 0)
                    Else
                        cboJigyou.SelectedIndex = 0
                    End If

                    ' TOKSK_CD takes precedence over SIRSK_CD. If both are set, the box shows the
                    ' customer caption and code, and SIRSK_CD is ignored. If neither is set, the
                    ' extra code box stays hidden.
                    If FK02.gusrFK02_Hin.TOKSK_CD <> "" Then
                        txtBassui1_Cd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
                        lblBassui1.Visible = True
                        txtBassui1_Cd.Visible = True
                        lblBassui1_Rm.Visible = True
                        lblBassui1.Text = "得意先"
                        txtBassui1_Cd.Text = FK02.gusrFK02_Hin.TOKSK_CD
                        txtBassui1_Cd.CdCheck()
                    ElseIf FK02.gusrFK02_Hin.SIRSK_CD <> "" Then
                        txtBassui1_Cd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk
                        lblBassui1.Visible = True
                        txtBassui1_Cd.Visible = True
                        lblBassui1_Rm.Visible = True
                        lblBassui1.Text = "仕入先"
                        txtBassui1_Cd.Text = FK02.gusrFK02_Hin.SIRSK_CD
                        txtBassui1_Cd.CdCheck()
                    Else
                        lblBassui1.Visible = False
                        txtBassui1_Cd.Visible = False
                        lblBassui1_Rm.Visible = False
                    End If

                    ' The lot target panel appears only when FK01.gunyLOT_YOUHI equals
                    ' genmLotYouhi.Need.
                    If FK01.gunyLOT_YOUHI = FKDef.genmLotYouhi.Need Then
                        lblHinTaisyo.Visible = True
                        pnlHinTaisyo.Visible = True
                    Else
                        lblHinTaisyo.Visible = False
                        pnlHinTaisyo.Visible = False
                    End If

                    ' Hin is the only mode that shows these controls; all of them were hidden and
                    ' cleared above.
                    lblKousyu.Visible = True
                    txtKousyuCd.Visible = True
                    lblKousyuNm.Visible = True
                    lblKeijou.Visible = True
                    txtKeijouCd.Visible = True
                    lblKeijouNm.Visible = True
                    lblHinBnr1.Visible = True
                    lblHinBnr2.Visible = True
                    lblHinBnr3.Visible = True
                    lblHinBnr4.Visible = True
                    lblHinBnr5.Visible = True
                    lblHinBnr6.Visible = True
                    txtHinBnrCd1.Visible = True
                    lblHinBnrNm1.Visible = True
                    txtHinBnrCd2.Visible = True
                    lblHinBnrNm2.Visible = True
                    txtHinBnrCd3.Visible = True
                    lblHinBnrNm3.Visible = True
                    txtHinBnrCd4.Visible = True
                    lblHinBnrNm4.Visible = True
                    txtHinBnrCd5.Visible = True
                    lblHinBnrNm5.Visible = True
                    txtHinBnrCd6.Visible = True
                    lblHinBnrNm6.Visible = True

                    If FK02.gusrFK02_Hin.ZAIKO_YOUHI = 1 Then    '在庫を持つ商品しか検索しない場合
                        lblZaikoYou.Visible = True
                    End If

                    '○デフォルト　Start
                    lblSyokeihiTitle.Visible = False
                    pnlSyokeihi.Visible = False

                    lblKanseihinTitle.Visible = False
                    pnlKanseihin.Visible = False

                    ' The panels were hidden again just above, so anything these two calls do
                    ' starts from hidden panels. They use the CheckOn and LockOn values the caller
                    ' put in gusrFK02_Hin.
                    InitSyokeihiChk(FK02.gusrFK02_Hin.SYOKEIHI_FL_CheckOn, FK02.gusrFK02_Hin.SYOKEIHI_FL_LockOn)

                    InitKanseihinChk(FK02.gusrFK02_Hin.KANSEIHIN_FL_CheckOn, FK02.gusrFK02_Hin.KANSEIHIN_FL_LockOn)


                    '呼び出し元から商品コードが設定された時
                    If FK02.gusrFK02_HinCdTop <> "" Then
                        radBassuiCd.Checked = True
                        radBasyoHajimaru.Checked = True
                        txtAimai.Text = FK02.gusrFK02_HinCdTop
                    End If
                    '○デフォルト　End

                    GroupBox2.Visible = False

                    ' The Hin columns are set up last, after every Hin control's visibility has
                    ' been settled.
                    SetColHin()

                Case FK02.FK02Mode.Tekiyou                                   '摘要検索
                    Me.Text = "摘要参照"

                    ' The business label and combo are hidden because this mode, like Koza, does
                    ' not filter by business.
                    lblJigyou.Visible = False
                    cboJigyou.Visible = False

                    lblBassui1.Visible = False
                    txtBassui1_Cd.Visible = False
                    lblBassui1_Rm.Visible = False

                    GroupBox4.Visible = False
                    GroupBox2.Location = New System.Drawing.Point(11, 454)

                    SetColTekiyou()

                Case FK02.FK02Mode.Koza                                   '口座検索
                    Me.Text = "口座参照"

                    lblJigyou.Visible = False
                    cboJigyou.Visible = False

                    lblBassui1.Visible = False
                    txtBassui1_Cd.Visible = False
                    lblBassui1_Rm.Visible = False

                    GroupBox4.Visible = False
                    GroupBox2.Location = New System.Drawing.Point(11, 454)

                    SetColKoza()

            End Select

            'デフォルトの場所
            Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Right, Com09.Com09_PosV.Top)
            ' Focus goes to whichever Bassui radio ends up checked. This is after any caller
            ' starting code has switched it to code.
            If radBassuiCd.Checked = True Then
                Me.ActiveControl = radBassuiCd
            ElseIf radBassuiKm.Checked = True Then
                Me.ActiveControl = radBassuiKm
            Else
                Me.ActiveControl = radBassuiNm
            End If


            ' The OK button starts disabled.
            btnOk.Enabled = False

        Catch oExcept As Exception
            ' The StackTrace is built inside the Catch, so frame 0 is this constructor rather than
            ' the method that threw. The message therefore names the form class and ".ctor" after
            ' the exception text.
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            msg = oExcept.Message & vbCrLf & vbCrLf &
                 sf.GetMethod.ReflectedType.ToString() & vbCrLf &
                 sf.GetMethod.Name
        Finally
            '----------------------------
            'エラーあり
            '----------------------------
            If msg <> "" Then
                ' Any non-empty msg at the end, whatever set it, produces a message box and sets
                ' DialogResult to Abort. The early Exit Sub taken when SetSpdDefine fails leaves
                ' msg empty, so that path shows nothing and does not abort.
                MessageBox.Show(msg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Intentionally empty; all setup happens in the constructor.
    ''' </summary>
    Private Sub FRM_FK02_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Runs on every close, whether the user confirmed or not, so the options below are saved in
    ''' either case.
    ''' </summary>
    Private Sub FRM_FK02_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Any error while disposing the DataSet is caught and ignored, so the settings below
            ' are still written.
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
            End If
        Catch oExcept As Exception
            '----------------
            '   終了補助
            '----------------


        End Try

        '終了処理
        If radBassuiCd.Checked = True Then
            ' The codes 0, 1 and 2 mirror what the constructor reads back. Anything other than 0
            ' or 1 restores as radBassuiNm.
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Bassui", CStr(0))
        ElseIf radBassuiKm.Checked = True Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Bassui", CStr(1))
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Bassui", CStr(2))
        End If
        If radSortKm.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Sort", CStr(1))
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Sort", CStr(0))
        End If
        ' radHinSortBnrSunpou is checked first, then radHinSortKm, writing 2, 1 or 0, which the
        ' constructor maps back to the same radio.
        If radHinSortBnrSunpou.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "HinSort", CStr(2))
        Else
            If radHinSortKm.Checked Then
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "HinSort", CStr(1))
            Else
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "HinSort", CStr(0))
            End If
        End If
        ' The raw SelectedIndex is stored. A -1 (nothing selected) is written as "-1" and applied
        ' unchanged on the next open.
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SortBnrSunpou", CStr(cboSortBnrSunpou.SelectedIndex))
        ' "1" and "0" are the only values written, and they match the constructor's check for "1".
        If chkLotFl_Normal.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "LotFl_Normal", "1")
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "LotFl_Normal", "0")
        End If
        If chkLotFl_Lot.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "LotFl_Lot", "1")
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "LotFl_Lot", "0")
        End If
        If radBasyoHajimaru.Checked Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Basyo", CStr(1))
        Else
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Basyo", CStr(0))
        End If

        ' The value is the sum of 1 for the off box and 2 for the on box, except that both checked
        ' is written as "0". So only off gives "1", only on gives "2", and neither also gives "0".
        ' The key includes the mode, so each mode keeps its own value.
        If chkSyokeihiOff.Checked = True And chkSyokeihiOn.Checked = True Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SyokeihiParam_" & m_iniFK02Mode, "0")
        Else
            Dim No As Integer = 0
            If chkSyokeihiOff.Checked = True Then
                No = No + 1
            End If
            If chkSyokeihiOn.Checked = True Then
                No = No + 2
            End If
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "SyokeihiParam_" & m_iniFK02Mode, CStr(No))

        End If

        ' The same encoding as the Syokeihi value, stored under its own per-mode key. For example,
        ' only chkKanseihinON checked writes "2".
        If chkKanseihinOFF.Checked = True And chkKanseihinON.Checked = True Then
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "KanseihinParam_" & m_iniFK02Mode, "0")
        Else
            Dim No As Integer = 0
            If chkKanseihinOFF.Checked = True Then
                No = No + 1
            End If
            If chkKanseihinON.Checked = True Then
                No = No + 2
            End If
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "KanseihinParam_" & m_iniFK02Mode, CStr(No))
        End If

    End Sub

End Class
