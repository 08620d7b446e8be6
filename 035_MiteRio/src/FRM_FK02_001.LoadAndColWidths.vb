Partial Public Class FRM_FK02_001
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the whole lookup screen in the constructor. Saved ini preferences are applied first,
    ''' then the caller's mode and the shared FK02 parameters reshape the form, so caller-supplied
    ''' values override saved ones. Any exception becomes a warning dialog and an Abort dialog
    ''' result instead of propagating.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()

        ' Collects error text from the catch block and from the FK04_SetCombo_Jigyou calls it is
        ' passed to; the Finally block shows it and aborts the dialog only when it is non-empty.
        Dim errMessage As String = ""
        ' Reused as the output buffer for every ini read below; each block tests it only when its
        ' own read returns 0.
        Dim iniDefaultVal As String = ""
        Try
            '------------------------------
            '品物一覧関連
            '------------------------------
            radHinSortBnrSunpou.Text = gstrHIN_BNR1 & " 寸法順"

            '画面呼び出しパラメータコンディション
            m_iniFK02Mode = genmFK02_Mode
            ' Captured into instance fields before any other setup, then written back to FK02 just
            ' before the mode switch, so the switch runs on the values this instance was opened
            ' with.
            m_iniSql = gstrFK02_Sql

            '--------------------------------
            '条件指定の選択値を取得
            '--------------------------------
            '抽出文字デフォルト値
            radBassuiNm.Checked = True

            ' Every saved preference follows the same pattern: set the default control first, then
            ' override it only when the read returns 0 and the value is non-empty, so a missing
            ' file or key leaves the default.
            Select Case Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Bassui", iniDefaultVal)
                Case 0
                    If Not iniDefaultVal = "" Then
                        ' The string is compared numerically with the case values: "0" checks
                        ' radBassuiCd, "1" checks radBassuiKm, and any other number falls back to
                        ' radBassuiNm.
                        Select Case iniDefaultVal
                            Case 0 : radBassuiCd.Checked = True
                            Case 1 : radBassuiKm.Checked = True
                            Case Else : radBassuiNm.Checked = True
                        End Select
                    End If
            End Select

            '並び
            radSortCd.Checked = True

            Select Case Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Sort", iniDefaultVal)
                Case 0
                    If Not iniDefaultVal = "" Then
                        ' Only the exact text "1" selects radSortKm; any other non-empty value,
                        ' including "01", resets to radSortCd.
                        If iniDefaultVal = "1" Then
                            radSortKm.Checked = True
                        Else
                            radSortCd.Checked = True
                        End If
                    End If
            End Select

            'デフォルト
            radHinSortCd.Checked = True
            Select Case Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "HinSort", iniDefaultVal)
                Case 0
                    If Not iniDefaultVal = "" Then
                        ' The mapping differs from the extraction setting: "2" checks
                        ' radHinSortBnrSunpou, "1" checks radHinSortKm, and any other number keeps
                        ' radHinSortCd.
                        Select Case iniDefaultVal
                            Case 2 : radHinSortBnrSunpou.Checked = True
                            Case 1 : radHinSortKm.Checked = True
                            Case Else : radHinSortCd.Checked = True
                        End Select
                    End If
            End Select

            ''寸法順（デフォルト）
            With Me.cboSortBnrSunpou
                ' Rebuilt on every construction so the six entries, one per FK01 category caption,
                ' always occupy indices 0 to 5, which is the range the saved SortBnrSunpou value
                ' is used as.
                .Items.Clear()
                .AddList(FK01.gstrHIN_BNR1 & "寸法順", 0)
                .AddList(FK01.gstrHIN_BNR2 & "寸法順", 0)
                .AddList(FK01.gstrHIN_BNR3 & "寸法順", 0)
                .AddList(FK01.gstrHIN_BNR4 & "寸法順", 0)
                .AddList(FK01.gstrHIN_BNR5 & "寸法順", 0)
                .AddList(FK01.gstrHIN_BNR6 & "寸法順", 0)
                .SelectedIndex = 0
                Select Case Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "SortBnrSunpou", iniDefaultVal)
                    Case 0
                        If Not iniDefaultVal = "" Then
                            ' The saved text is used directly as the index; for example, a stored
                            ' "2" selects the third entry, gstrHIN_BNR3 followed by the suffix.
                            .SelectedIndex = iniDefaultVal
                        End If
                End Select
            End With

            'ロット
            chkLotFl_Normal.Checked = True
            ' Both lot checkboxes default to checked; a stored "1" keeps a box checked and any
            ' other non-empty text unchecks it, so the ini alone can leave both unchecked.
            Select Case Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "LotFl_Normal", iniDefaultVal)
                Case 0
                    If Not iniDefaultVal = "" Then
                        If iniDefaultVal = "1" Then
                            chkLotFl_Normal.Checked = True
                        Else
                            chkLotFl_Normal.Checked = False
                        End If
                    End If
            End Select

            chkLotFl_Lot.Checked = True
            Select Case Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "LotFl_Lot", iniDefaultVal)
                Case 0
                    If Not iniDefaultVal = "" Then
                        If iniDefaultVal = "1" Then
                            chkLotFl_Lot.Checked = True
                        Else
                            chkLotFl_Lot.Checked = False
                        End If
                    End If
            End Select

            '#-- ﾛｯﾄ処理無しの場合はノーマルだけチェックON
            If gunyLOT_YOUHI = FKDef.genmLotYouhi.NotNeed Then
                ' Applied after the ini reads, so when lot handling is not needed the normal box
                ' is checked even if "0" was saved; the lot box keeps whatever the ini gave it.
                chkLotFl_Normal.Checked = True
            End If

            '位置
            radBasyoFukumu.Checked = True
            ' Only "1" checks radBasyoHajimaru; any other non-empty value keeps radBasyoFukumu.
            Select Case Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Basyo", iniDefaultVal)
                Case 0
                    If Not iniDefaultVal = "" Then
                        If iniDefaultVal = "1" Then
                            radBasyoHajimaru.Checked = True
                        Else
                            radBasyoFukumu.Checked = True
                        End If
                    End If
            End Select

            '絞込み
            chkSiborikomi.Visible = False
            chkSiborikomi.Checked = False
            Select Case Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "Siborikomi", iniDefaultVal)
                Case 0
            End Select

            '非表示
            lblSyokeihiTitle.Visible = False
            ' Both flag panels start hidden for every mode; the Hin branch hides them again before
            ' passing the caller's flags to InitSyokeihiChk and InitKanseihinChk.
            pnlSyokeihi.Visible = False
            lblKanseihinTitle.Visible = False
            pnlKanseihin.Visible = False

            ' Stays 0 unless the ini holds a non-blank value other than "0" under the key for the
            ' current mode.
            m_init_SYOKEIHI_FL_CheckOn = 0 '消費税FL(初期値)

            ' The key embeds the mode's numeric value, so each mode keeps its own setting; a mode
            ' whose underlying value is 8 reads "SyokeihiParam_8".
            Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "SyokeihiParam_" & CInt(m_iniFK02Mode), iniDefaultVal)
            ' Blank text and "0" both keep the default of 0; any other text is converted with
            ' CInt, so "3" gives 3.
            If Not iniDefaultVal.Trim = "" AndAlso Not iniDefaultVal = "0" Then
                m_init_SYOKEIHI_FL_CheckOn = CInt(iniDefaultVal)
            End If
            '---------------------------------------------------

            '絞込み条件前方一致表示
            lblSrsrchTop.Text = ""

            '----------------------------------------------
            '画面項目マスタの取得、項目への反映
            '----------------------------------------------
            If Me.SetSpdDefine <> 0 Then
                ' Reached when SetSpdDefine returns non-zero, which skips all mode setup. The
                ' Finally block still runs, but because errMessage is empty, no dialog is shown
                ' and DialogResult is not set to Abort.
                Exit Sub
            End If

            '----------------------------------------------

            '事業コンボの初期化
            Me.cboJigyou.Items.Clear()
            ' The blank first entry makes index 0 mean no business selected; branches without a
            ' preset business code select it explicitly.
            Me.cboJigyou.Items.Add("")

            '----------------------------------------------

            '抽出文字基点項目初期化
            Me.lblBassui1.Text = ""
            ' The extra code box starts hidden-ready and cleared with its side buttons removed;
            ' only the Nounyu, Chokuso and Hin branches show it and bind it to a master type.
            Me.txtBassui1_Cd.orgNeedKeyDownSansyo = False
            Me.txtBassui1_Cd.Text = ""
            Me.lblBassui1_Rm.Text = ""

            'サイドボタンを削除
            Me.txtBassui1_Cd.SideButtons.Clear()



            '-- 品物区分表示
            lblHinBnr1.Text = gstrHIN_BNR1
            lblHinBnr2.Text = gstrHIN_BNR2
            lblHinBnr3.Text = gstrHIN_BNR3
            lblHinBnr4.Text = gstrHIN_BNR4
            lblHinBnr5.Text = gstrHIN_BNR5
            lblHinBnr6.Text = gstrHIN_BNR6

            '-- [EXCEL時]項目非表示
            Me.lblKousyu.Visible = False
            ' The Kousyu, Keijou, category and target controls are hidden and blanked here for
            ' every mode; only the Hin branch shows them again, so other modes open with these
            ' codes empty.
            Me.txtKousyuCd.Visible = False
            Me.lblKousyuNm.Visible = False

            Me.txtKousyuCd.Text = ""
            Me.lblKousyuNm.Text = ""

            Me.lblKeijou.Visible = False
            Me.txtKeijouCd.Visible = False
            Me.lblKeijouNm.Visible = False

            Me.txtKeijouCd.Text = ""
            Me.lblKeijouNm.Text = ""

            'EXCEL時]品物区分非表示
            Me.lblHinBnr1.Visible = False
            ' The six category labels received their captions above and are only hidden here, so
            ' the Hin branch can show them with captions already set.
            Me.lblHinBnr2.Visible = False
            Me.lblHinBnr3.Visible = False
            Me.lblHinBnr4.Visible = False
            Me.lblHinBnr5.Visible = False
            Me.lblHinBnr6.Visible = False

            Me.txtHinBnrCd1.Visible = False
            Me.lblHinBnrNm1.Visible = False
            Me.txtHinBnrCd1.Text = ""
            Me.lblHinBnrNm1.Text = ""

            Me.txtHinBnrCd2.Visible = False
            Me.lblHinBnrNm2.Visible = False
            Me.txtHinBnrCd2.Text = ""
            Me.lblHinBnrNm2.Text = ""

            Me.txtHinBnrCd3.Visible = False
            Me.lblHinBnrNm3.Visible = False
            Me.txtHinBnrCd3.Text = ""
            Me.lblHinBnrNm3.Text = ""

            Me.txtHinBnrCd4.Visible = False
            Me.lblHinBnrNm4.Visible = False
            Me.txtHinBnrCd4.Text = ""
            Me.lblHinBnrNm4.Text = ""

            Me.txtHinBnrCd5.Visible = False
            Me.lblHinBnrNm5.Visible = False
            Me.txtHinBnrCd5.Text = ""
            Me.lblHinBnrNm5.Text = ""

            Me.txtHinBnrCd6.Visible = False
            Me.lblHinBnrNm6.Visible = False
            Me.txtHinBnrCd6.Text = ""
            Me.lblHinBnrNm6.Text = ""

            'EXCEL時]対象非表示
            Me.lblHinTaisyo.Visible = False
            Me.pnlHinTaisyo.Visible = False

            '-- 発注時用在庫有無
            Me.lblZaikoYou.Visible = False

            ' Writes the captured mode and SQL back to FK02's shared fields so the Select Case
            ' below and later code read the values this instance was opened with.
            FK02.genmFK02_Mode = m_iniFK02Mode

            FK02.gstrFK02_Sql = m_iniSql


            'ここから開始
            Select Case FK02.genmFK02_Mode
                ' Branches differ in which shared FK02 record supplies preset codes: Toksk and
                ' Seqsk both read gusrFK02_Toksk and gusrFK02_TokskCdTop.
                Case FK02.FK02Mode.Toksk
                    Me.Text = "得意先参照"

                    '事業CD設定
                    FK04.FK04_SetCombo_Jigyou(True, errMessage, Me.cboJigyou)
                    ' With a preset business code, FK04_GetComboSelectIndex picks the matching
                    ' entry; otherwise index 0, the no-business entry, is selected.
                    If Not FK02.gusrFK02_Toksk.JIGYOU_CD = "" Then
                        FK04.FK04_GetComboSelectIndex(Me.cboJigyou, FK02.gusrFK02_Toksk.JIGYOU_CD, True, -1, 0)
                    Else
                        Me.cboJigyou.SelectedIndex = 0
                    End If

                    'コントロールの非表示
                    Me.lblBassui1.Visible = False
                    Me.txtBassui1_Cd.Visible = False
                    Me.lblBassui1_Rm.Visible = False

                    '前方一致の文字列が指定されている場合
                    If Not FK02.gusrFK02_TokskCdTop = "" Then
                        ' A caller-supplied code prefix overrides the ini preferences read above:
                        ' extraction switches to code, matching to radBasyoHajimaru, and the
                        ' prefix becomes the search text.
                        Me.radBassuiCd.Checked = True
                        Me.radBasyoHajimaru.Checked = True
                        Me.txtAimai.Text = FK02.gusrFK02_TokskCdTop
                    End If

                    Me.GroupBox4.Visible = False

                    ' With GroupBox4 hidden, GroupBox2 is moved to a fixed position; every branch
                    ' except Hin does the same.
                    Me.GroupBox2.Location = New System.Drawing.Point(11, 454)

                    ' Each branch sets its mode-specific column layout last, after its filter
                    ' controls are configured.
                    Me.SetColToksk()


                Case FK02.FK02Mode.Seqsk
                    Me.Text = "請求先参照"

                    '事業CD設定
                    FK04.FK04_SetCombo_Jigyou(True, errMessage, Me.cboJigyou)
                    If Not FK02.gusrFK02_Toksk.JIGYOU_CD = "" Then
                        FK04.FK04_GetComboSelectIndex(Me.cboJigyou, FK02.gusrFK02_Toksk.JIGYOU_CD, True, -1, 0)
                    Else
                        Me.cboJigyou.SelectedIndex = 0
                    End If

                    'コントロールの非表示
                    Me.lblBassui1.Visible = False
                    Me.txtBassui1_Cd.Visible = False
                    Me.lblBassui1_Rm.Visible = False

                    '前方一致の文字列が指定されている場合
                    If Not FK02.gusrFK02_TokskCdTop = "" Then
                        Me.radBassuiCd.Checked = True
                        Me.radBasyoHajimaru.Checked = True
                        Me.txtAimai.Text = FK02.gusrFK02_TokskCdTop
                    End If

                    Me.GroupBox4.Visible = False

                    Me.GroupBox2.Location = New System.Drawing.Point(11, 454)

                    Me.SetColSeqsk()

                Case FK02.FK02Mode.Sirsk
                    Me.Text = "仕入先参照"

                    '事業CD設定
                    FK04.FK04_SetCombo_Jigyou(True, errMessage, Me.cboJigyou)
                    ' Unlike the Toksk branch, there is no Else here, so without a preset code the
                    ' combo keeps whatever selection FK04_SetCombo_Jigyou left.
                    If Not FK02.gusrFK02_Sirsk.JIGYOU_CD = "" Then
                        FK04.FK04_GetComboSelectIndex(Me.cboJigyou, FK02.gusrFK02_Sirsk.JIGYOU_CD, True, -1, 0)
                    End If

                    Me.lblBassui1.Visible = False
                    Me.txtBassui1_Cd.Visible = False
                    Me.lblBassui1_Rm.Visible = False

                    '前方一致の文字列が指定されている場合
                    If Not FK02.gusrFK02_SirskCdTop = "" Then
                        Me.radBassuiCd.Checked = True
                        Me.radBasyoHajimaru.Checked = True
                        Me.txtAimai.Text = FK02.gusrFK02_SirskCdTop
                    End If

                    Me.GroupBox4.Visible = False

                    Me.GroupBox2.Location = New System.Drawing.Point(11, 454)

                    SetColSirsk()

                Case FK02.FK02Mode.Sihsk
                    Me.Text = "支払先参照"

                    '事業CD設定
                    FK04.FK04_SetCombo_Jigyou(True, errMessage, Me.cboJigyou)
                    ' Sihsk takes its preset business code and prefix from the same gusrFK02_Sirsk
                    ' record and gusrFK02_SirskCdTop as Sirsk; only the title and column layout
                    ' differ.
                    If Not FK02.gusrFK02_Sirsk.JIGYOU_CD = "" Then
                        FK04.FK04_GetComboSelectIndex(Me.cboJigyou, FK02.gusrFK02_Sirsk.JIGYOU_CD, True, -1, 0)
                    End If

                    Me.lblBassui1.Visible = False
                    Me.txtBassui1_Cd.Visible = False
                    Me.lblBassui1_Rm.Visible = False

                    '前方一致の文字列が指定されている場合
                    If Not FK02.gusrFK02_SirskCdTop = "" Then
                        Me.radBassuiCd.Checked = True
                        Me.radBasyoHajimaru.Checked = True
                        Me.txtAimai.Text = FK02.gusrFK02_SirskCdTop
                    End If

                    Me.GroupBox4.Visible = False

                    Me.GroupBox2.Location = New System.Drawing.Point(11, 454)

                    Me.SetColSihsk()

                Case FK02.FK02Mode.Nounyu
                    Me.Text = "納入先参照"

                    '事業CD設定
                    FK04.FK04_SetCombo_Jigyou(True, errMessage, Me.cboJigyou)
                    If Not FK02.gusrFK02_Nounyu.JIGYOU_CD = "" Then
                        FK04.FK04_GetComboSelectIndex(Me.cboJigyou, FK02.gusrFK02_Nounyu.JIGYOU_CD, True, -1, 0)
                    Else
                        Me.cboJigyou.SelectedIndex = 0
                    End If

                    '得意先
                    Me.lblBassui1.Visible = True
                    Me.txtBassui1_Cd.Visible = True
                    Me.lblBassui1_Rm.Visible = True
                    Me.lblBassui1.Text = "得意先"
                    Me.txtBassui1_Cd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk

                    '呼び出し時得意先CD設定
                    If Not FK02.gusrFK02_Nounyu.TOKSK_CD = "" Then
                        ' A preset customer code from gusrFK02_Nounyu is placed in the box, and
                        ' CdCheck runs on it immediately.
                        Me.txtBassui1_Cd.Text = FK02.gusrFK02_Nounyu.TOKSK_CD
                        Me.txtBassui1_Cd.CdCheck()
                    End If

                    '前方一致の文字列が指定されている場合
                    If Not FK02.gusrFK02_NounyuCdTop = "" Then
                        Me.radBassuiCd.Checked = True
                        Me.radBasyoHajimaru.Checked = True
                        Me.txtAimai.Text = FK02.gusrFK02_NounyuCdTop
                    End If

                    Me.GroupBox4.Visible = False

                    Me.GroupBox2.Location = New System.Drawing.Point(11, 454)

                    Me.SetColNounyu()

                Case FK02.FK02Mode.Chokuso
                    Me.Text = "直送先参照"

                    '事業CD設定
                    FK04.FK04_SetCombo_Jigyou(True, errMessage, Me.cboJigyou)
                    If Not FK02.gusrFK02_Chokuso.JIGYOU_CD = "" Then
                        FK04.FK04_GetComboSelectIndex(Me.cboJigyou, FK02.gusrFK02_Chokuso.JIGYOU_CD, True, -1, 0)
                    Else
                        Me.cboJigyou.SelectedIndex = 0
                    End If

                    '仕入先
                    Me.lblBassui1.Visible = True
                    Me.txtBassui1_Cd.Visible = True
                    Me.lblBassui1_Rm.Visible = True
                    Me.lblBassui1.Text = "仕入先"
                    Me.txtBassui1_Cd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk

                    '呼び出し時仕入先CD設定
                    If Not FK02.gusrFK02_Chokuso.SIRSK_CD = "" Then
                        Me.txtBassui1_Cd.Text = FK02.gusrFK02_Chokuso.SIRSK_CD
                        Me.txtBassui1_Cd.CdCheck()
                    End If

                    '前方一致の文字列が指定されている場合
                    If Not FK02.gusrFK02_ChokusoCdTop = "" Then
                        Me.radBassuiCd.Checked = True
                        Me.radBasyoHajimaru.Checked = True
                        Me.txtAimai.Text = FK02.gusrFK02_ChokusoCdTop
                    End If

                    Me.GroupBox4.Visible = False

                    Me.GroupBox2.Location = New System.Drawing.Point(11, 454)

                    Me.SetColChokuso()


                Case FK02.FK02Mode.Unsou
                    Me.Text = "運送会社参照"
                    ' Unsou and Soufu never fill cboJigyou through FK04, so it holds only the
                    ' blank entry added earlier, and no code prefix is applied.
                    Me.lblBassui1.Visible = False
                    Me.txtBassui1_Cd.Visible = False
                    Me.lblBassui1_Rm.Visible = False

                    Me.GroupBox4.Visible = False

                    Me.GroupBox2.Location = New System.Drawing.Point(11, 454)

                    Me.SetColUnsou()

                Case FK02.FK02Mode.Soufu
                    Me.Text = "送付元参照"

                    Me.lblBassui1.Visible = False
                    Me.txtBassui1_Cd.Visible = False
                    Me.lblBassui1_Rm.Visible = False

                    Me.GroupBox4.Visible = False

                    Me.GroupBox2.Location = New System.Drawing.Point(11, 454)

                    Me.SetColSoufu()


                Case FK02.FK02Mode.Hin
                    Me.Text = "商品参照"


                    FK04.FK04_SetCombo_Jigyou(True, errMessage, Me.cboJigyou)
                    If Not FK02.gusrFK02_Hin.JIGYOU_CD = "" Then
                        FK04.FK04_GetComboSelectIndex(Me.cboJigyou, FK02.gusrFK02_Hin.JIGYOU_CD, True, -1, 0)
                    Else
                        Me.cboJigyou.SelectedIndex = 0
                    End If
                    ' A preset customer code takes precedence over a supplier code. For example,
                    ' an empty TOKSK_CD with a non-empty SIRSK_CD binds the box to the Sirsk
                    ' master. With neither code, the box stays hidden.
                    If Not FK02.gusrFK02_Hin.TOKSK_CD = "" Then
                        '行単位対応
                        Me.txtBassui1_Cd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
                        Me.lblBassui1.Visible = True
                        Me.txtBassui1_Cd.Visible = True
                        Me.lblBassui1_Rm.Visible = True
                        Me.lblBassui1.Text = "得意先"
                        Me.txtBassui1_Cd.Text = FK02.gusrFK02_Hin.TOKSK_CD
                        Me.txtBassui1_Cd.CdCheck()

                    ElseIf Not FK02.gusrFK02_Hin.SIRSK_CD = "" Then
                        '行単位対応
                        Me.txtBassui1_Cd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk
                        Me.lblBassui1.Visible = True
                        Me.txtBassui1_Cd.Visible = True
                        Me.lblBassui1_Rm.Visible = True
                        Me.lblBassui1.Text = "仕入先"
                        Me.txtBassui1_Cd.Text = FK02.gusrFK02_Hin.SIRSK_CD
                        Me.txtBassui1_Cd.CdCheck()
                    Else
                        Me.lblBassui1.Visible = False
                        Me.txtBassui1_Cd.Visible = False
                        Me.lblBassui1_Rm.Visible = False
                    End If

                    ' The target panel appears only when gunyLOT_YOUHI equals Need; any other
                    ' value keeps it hidden.
                    If gunyLOT_YOUHI = FKDef.genmLotYouhi.Need Then
                        Me.lblHinTaisyo.Visible = True
                        Me.pnlHinTaisyo.Visible = True
                    Else
                        Me.lblHinTaisyo.Visible = False
                        Me.pnlHinTaisyo.Visible = False
                    End If

                    '-- [EXCEL時]項目表示
                    Me.lblKousyu.Visible = True
                    Me.txtKousyuCd.Visible = True
                    Me.lblKousyuNm.Visible = True

                    Me.lblKeijou.Visible = True
                    Me.txtKeijouCd.Visible = True
                    Me.lblKeijouNm.Visible = True

                    '-- [EXCEL時]品物区分表示
                    Me.lblHinBnr1.Visible = True
                    Me.lblHinBnr2.Visible = True
                    Me.lblHinBnr3.Visible = True
                    Me.lblHinBnr4.Visible = True
                    Me.lblHinBnr5.Visible = True
                    Me.lblHinBnr6.Visible = True

                    Me.txtHinBnrCd1.Visible = True
                    Me.lblHinBnrNm1.Visible = True

                    Me.txtHinBnrCd2.Visible = True
                    Me.lblHinBnrNm2.Visible = True

                    Me.txtHinBnrCd3.Visible = True
                    Me.lblHinBnrNm3.Visible = True

                    Me.txtHinBnrCd4.Visible = True
                    Me.lblHinBnrNm4.Visible = True

                    Me.txtHinBnrCd5.Visible = True
                    Me.lblHinBnrNm5.Visible = True

                    Me.txtHinBnrCd6.Visible = True
                    Me.lblHinBnrNm6.Visible = True

                    '-- 発注時用表示
                    If FK02.gusrFK02_Hin.ZAIKO_YOUHI = 1 Then
                        ' Shown only when ZAIKO_YOUHI equals 1; it was hidden for all modes
                        ' earlier.
                        Me.lblZaikoYou.Visible = True
                    End If

                    'チェックマークの表示設定
                    Me.lblSyokeihiTitle.Visible = False
                    ' The panels are hidden again here; InitSyokeihiChk, InitKanseihinChk and
                    ' InitLotFlChk then receive the caller's check and lock flags from
                    ' gusrFK02_Hin.
                    Me.pnlSyokeihi.Visible = False

                    Me.lblKanseihinTitle.Visible = False
                    Me.pnlKanseihin.Visible = False

                    Me.InitSyokeihiChk(FK02.gusrFK02_Hin.SYOKEIHI_FL_CheckOn, FK02.gusrFK02_Hin.SYOKEIHI_FL_LockOn)
                    Me.InitKanseihinChk(FK02.gusrFK02_Hin.KANSEIHIN_FL_CheckOn, FK02.gusrFK02_Hin.KANSEIHIN_FL_LockOn)
                    Me.InitLotFlChk(FK02.gusrFK02_Hin.LOT_FL_CheckOn, FK02.gusrFK02_Hin.LOT_FL_LockOn)

                    '前方一致の文字列が指定されている場合
                    If Not FK02.gusrFK02_HinCdTop = "" Then
                        Me.radBassuiCd.Checked = True
                        Me.radBasyoHajimaru.Checked = True
                        Me.txtAimai.Text = FK02.gusrFK02_HinCdTop
                    End If

                    '選択エリア用D&Dコントロール
                    Me.GroupBox2.Visible = False
                    ' In Hin mode, GroupBox2 is hidden instead of moved, and GroupBox4 stays
                    ' visible.
                    Me.SetColHin()

                Case FK02.FK02Mode.Tekiyou
                    Me.Text = "摘要参照"

                    ' Tekiyou and Koza hide the business label and combo, and never fill the
                    ' combo.
                    Me.lblJigyou.Visible = False
                    Me.cboJigyou.Visible = False
                    Me.lblBassui1.Visible = False
                    Me.txtBassui1_Cd.Visible = False
                    Me.lblBassui1_Rm.Visible = False

                    Me.GroupBox4.Visible = False
                    Me.GroupBox2.Location = New System.Drawing.Point(11, 454)

                    Me.SetColTekiyou()

                Case FK02.FK02Mode.Koza
                    Me.Text = "口座参照"

                    Me.lblJigyou.Visible = False
                    Me.cboJigyou.Visible = False
                    Me.lblBassui1.Visible = False
                    Me.txtBassui1_Cd.Visible = False
                    Me.lblBassui1_Rm.Visible = False

                    Me.GroupBox4.Visible = False
                    Me.GroupBox2.Location = New System.Drawing.Point(11, 454)

                    Me.SetColKoza()

            End Select


            ' Places the form at the right-top position for every mode; FRM_FK02_001_Load may
            ' replace this with saved geometry.
            Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Right, Com09.Com09_PosV.Top)

            '以下初期値はここで

            'ラジオボタン初期化
            If Me.radBassuiCd.Checked Then
                ' Focus goes to whichever extraction radio ended up checked after ini defaults and
                ' caller prefixes were applied.
                Me.ActiveControl = radBassuiCd
            ElseIf Me.radBassuiKm.Checked Then
                Me.ActiveControl = radBassuiKm
            Else
                Me.ActiveControl = radBassuiNm
            End If

            Me.btnOk.Enabled = False

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the method that creates it, so the message names this
            ' constructor and its declaring class.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            errMessage = ex.Message & vbCrLf & vbCrLf & _
                         sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                         sf.GetMethod().Name
        Finally
            ' Runs whenever errMessage holds text, whether from the catch block or from an
            ' FK04_SetCombo_Jigyou call; in either case the dialog result becomes Abort.
            If Not errMessage = "" Then
                MessageBox.Show(errMessage, Me.C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub


    ''' <summary>
    ''' フォームロード処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FRM_FK02_001_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        '■ウィンドウステート復元
        '***********************
        Dim strWindowState As String = ""
        ' Enum ToString gives the member name, so geometry is stored per mode; in Toksk mode, the
        ' section is Me.Name followed by "_Toksk".
        Dim strFK02ModeFullName As String = m_iniFK02Mode.ToString    'iniセクション名独自に追加 "Tokui"等

        ' The saved window state decides whether the size keys are read at all. Minimized falls
        ' back to the default position, Maximized maximizes, and both return without reading size.
        Select Case Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name & "_" & strFK02ModeFullName, "WindowState", strWindowState)
            Case 0
                ' Only numeric states other than Minimized and Maximized fall through to the size
                ' restore below; a non-numeric value or a failed read keeps the default placement
                ' and returns.
                If IsNumeric(strWindowState) = True Then
                    Select Case CInt(strWindowState)
                        Case FormWindowState.Minimized
                            Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Right, Com09.Com09_PosV.Top)
                            Return
                        Case FormWindowState.Maximized
                            Me.WindowState = FormWindowState.Maximized
                            Return
                    End Select
                Else
                    Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Right, Com09.Com09_PosV.Top)
                    Return
                End If
            Case Else
                Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Right, Com09.Com09_PosV.Top)
                Return
        End Select

        '■ウィンドウサイズ復元
        '***********************
        Dim strWinSize As String = ""
        ' Left, Top, Width and Height are restored independently; a missing or non-numeric key
        ' leaves that property as the constructor's placement set it.
        Dim saveSize As Integer

        'Left
        Select Case Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name & "_" & strFK02ModeFullName, "GamenLeft", strWinSize)
            Case 0
                If IsNumeric(strWinSize) = True Then
                    saveSize = CInt(strWinSize)
                    Me.Left = saveSize
                End If
        End Select

        'Top
        Select Case Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name & "_" & strFK02ModeFullName, "GamenTop", strWinSize)
            Case 0
                If IsNumeric(strWinSize) = True Then
                    saveSize = CInt(strWinSize)
                    Me.Top = saveSize
                End If
        End Select

        'Width
        Select Case Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name & "_" & strFK02ModeFullName, "GamenWidth", strWinSize)
            Case 0
                If IsNumeric(strWinSize) = True Then
                    saveSize = CInt(strWinSize)
                    Me.Width = saveSize
                End If
        End Select

        'Height
        Select Case Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name & "_" & strFK02ModeFullName, "GamenHeight", strWinSize)
            Case 0
                If IsNumeric(strWinSize) = True Then
                    saveSize = CInt(strWinSize)
                    Me.Height = saveSize
                End If
        End Select
    End Sub


#Region "iniFileの取得"
    Private m_ds As New DataSet    'データセット
    ''' <summary>
    ''' Set by RestoreColWidth: True when a column's width is applied from the ini, False when a
    ''' column has no key (-50). After the loop, it reflects the last column that hit either case.
    ''' Saved widths for columns 0 and 1 but none for column 2 leave it False.
    ''' </summary>
    Dim m_existIni_ColWidth As Boolean = False 'iniカラム幅存在フラグ

    ''' <summary>
    ''' iniFile最終出力項目幅を復元
    ''' </summary>
    ''' <param name="PI_sectionNm"></param>
    ''' <remarks></remarks>
    Private Sub RestoreColWidth(ByVal PI_sectionNm As String)
        Dim intColCnt As Integer = -1
        Dim errMessage As String = ""
        Dim IniStr As String = ""

        ' Removing "_Multi" lets the multi and single variants of a section share one set of
        ' widths. SaveColWidth normalizes the same way, so both use the same keys; for example,
        ' "Hin_Multi" becomes "Hin".
        Try
            '不要な文字列を削除
            PI_sectionNm = PI_sectionNm.Replace("_Multi", "")

            '----- 全カラムの幅を復元
            For intColCnt = 0 To Me.spdMain.ActiveSheet.ColumnCount - 1
                Select Case Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name & "_" & PI_sectionNm, "ColWidth_" & intColCnt.ToString, IniStr)
                    Case -50
                        '（設定が無ければ見出し幅をセット）
                        m_existIni_ColWidth = False
                    Case 0
                        ' Non-numeric text and widths below 5 are ignored, so a column saved as
                        ' "3" keeps its current width. CInt rounds fractional text, so "80.6"
                        ' becomes 81.
                        If IsNumeric(IniStr) = True AndAlso CInt(IniStr) >= 5 Then
                            m_existIni_ColWidth = True
                            Me.spdMain.ActiveSheet.Columns(intColCnt).Width = CInt(IniStr)
                        End If
                End Select
            Next
        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            errMessage = ex.Message & vbCrLf & vbCrLf & _
                         sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                         sf.GetMethod().Name
        Finally
            ' Errors here are only displayed; unlike the constructor, this does not change the
            ' dialog result.
            If Not errMessage = "" Then
                MessageBox.Show(errMessage, Me.C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' IniFileにカラム幅を書き込む
    ''' </summary>
    ''' <param name="PI_sectionNm">iniセクション名称</param>
    ''' <remarks></remarks>
    Private Sub SaveColWidth(ByVal PI_sectionNm As String)
        ' Writes every active-sheet column's width under keys ColWidth_0, ColWidth_1 and so on,
        ' the same keys RestoreColWidth reads. There is no error handling here, so failures reach
        ' the caller.
        Dim intColCnt As Integer = -1

        '不要な文字列を削除
        PI_sectionNm = PI_sectionNm.Replace("_Multi", "")

        '----- 全カラムの幅を保存
        For intColCnt = 0 To Me.spdMain.ActiveSheet.ColumnCount - 1
            ' Writes every column, including ones narrower than 5, which RestoreColWidth later
            ' skips.
            Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name & "_" & PI_sectionNm, "ColWidth_" & intColCnt.ToString, Me.spdMain.ActiveSheet.Columns(intColCnt).Width)
        Next
    End Sub

#End Region

End Class
