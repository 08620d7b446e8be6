' Holds the event handlers of a record-entry form: resetting editor controls, moving focus on
' Enter or opening a lookup with a synthetic F4 key when a code box is empty, and loading an
' existing record by code or switching to add mode for a new code. txtCd_Validated is the entry
' point: it loads the record into pnlKobetuBody, sets lblMode to "修正", makes txtCd read-only and
' calls SubChangeMode. The other handlers depend on that state. The ModifiedChanged and
' CheckedChanged handlers flag the record as changed only while lblMode.Text is "修正". The Enter
' handlers decide whether a lookup applies from the related closing-day and month controls.
Option Explicit On

Imports GrapeCity.Win.Editors
Partial Public Class FRM_M32_001
    Inherits FRM_COM01_001

#Region "Forms イベント"
    ''' <summary>
    ''' Walks a container's controls recursively and clears every GrapeCity editor, making each one
    ''' editable and a tab stop again. It only descends into Panel and GroupBox children. Controls
    ''' of any other type are left as they are.
    ''' </summary>
    Private Sub InitContainer(ByRef PI_Container As Control)
        Dim ctl As Control
        Dim strErrMsg As String
        strErrMsg = ""
        Try
            For Each ctl In PI_Container.Controls
                ' Select Case True runs the first branch whose TypeOf test holds, so each control
                ' is handled by exactly one branch.
                Select Case True
                    Case TypeOf ctl Is GrapeCity.Win.Editors.GcTextBox
                        DirectCast(ctl, GrapeCity.Win.Editors.GcTextBox).Text = ""
                        DirectCast(ctl, GrapeCity.Win.Editors.GcTextBox).ReadOnly = False
                        DirectCast(ctl, GrapeCity.Win.Editors.GcTextBox).TabStop = True
                    Case TypeOf ctl Is GrapeCity.Win.Editors.GcNumber
                        ' Numeric editors are reset to 0 rather than blank, unlike the text and
                        ' date editors.
                        DirectCast(ctl, GrapeCity.Win.Editors.GcNumber).Value = 0
                        DirectCast(ctl, GrapeCity.Win.Editors.GcNumber).ReadOnly = False
                        DirectCast(ctl, GrapeCity.Win.Editors.GcNumber).TabStop = True
                    Case TypeOf ctl Is GrapeCity.Win.Editors.GcDateTime
                        DirectCast(ctl, GrapeCity.Win.Editors.GcDateTime).Text = ""
                        DirectCast(ctl, GrapeCity.Win.Editors.GcDateTime).ReadOnly = False
                        DirectCast(ctl, GrapeCity.Win.Editors.GcDateTime).TabStop = True
                    Case TypeOf ctl Is GrapeCity.Win.Editors.GcComboBox
                        ' A list with items starts on its first entry. An empty list gets -1,
                        ' because index 0 does not exist there.
                        If DirectCast(ctl, GrapeCity.Win.Editors.GcComboBox).Items.Count > 0 Then
                            DirectCast(ctl, GrapeCity.Win.Editors.GcComboBox).SelectedIndex = 0
                        Else
                            DirectCast(ctl, GrapeCity.Win.Editors.GcComboBox).SelectedIndex = -1
                        End If
                        DirectCast(ctl, GrapeCity.Win.Editors.GcComboBox).ReadOnly = False
                        DirectCast(ctl, GrapeCity.Win.Editors.GcComboBox).TabStop = True
                    Case TypeOf ctl Is Panel, TypeOf ctl Is GroupBox
                        ' Recursion reaches editors nested in panels or group boxes at any depth.
                        InitContainer(ctl)
                End Select
            Next
        Catch ex As Exception
            ' Frame 0 of a stack trace built here is this method, so the message ends with this
            ' class and method name.
            With New System.Diagnostics.StackTrace().GetFrame(0)
                strErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod().ReflectedType.ToString() & vbCrLf + .GetMethod().Name
            End With
        Finally
            ' The message box appears only when the Catch block filled strErrMsg. Otherwise
            ' nothing is shown.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "KeyDown"
    ''' <summary>
    ''' Shared Enter handler for txtEigTntCd and txtSeqskCd. With text present, focus moves forward
    ''' in tab order (tab stops only, nested controls included, wrapping at the end). With an empty
    ''' box, the lookup opens through an F4 key event. The cast requires both senders to be
    ''' Ctl_GcCdBox.
    ''' </summary>
    Private Sub txtEigTntCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEigTntCd.KeyDown, txtSeqskCd.KeyDown
        If e.KeyCode = Keys.Enter Then
            If DirectCast(sender, Control).Text <> "" Then
                SelectNextControl(DirectCast(sender, Control), True, True, True, True)
            Else
                DirectCast(sender, Ctl_GcCdBox).ShowSansyo(New System.Windows.Forms.KeyEventArgs(Keys.F4))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter handler for the six collection-code boxes. It opens the lookup only when the box is
    ''' empty and its related closing setting makes a code applicable; otherwise focus moves on.
    ''' Example: txtKaisyuCd2 empty, cboSimeYmd2 editable with SelectedIndex 2 gives the lookup,
    ''' while SelectedIndex 0 gives the next control.
    ''' </summary>
    Private Sub txtKaisyuCd_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtHonketKaisyuCd.KeyDown, txtKaisyuCd1.KeyDown, txtKaisyuCd2.KeyDown, txtKaisyuCd3.KeyDown, txtChuketKaisyuCd.KeyDown, txtKaisyuCdTudo.KeyDown
        Dim bolSansyo_Enabled As Boolean
        bolSansyo_Enabled = False
        If e.KeyCode = Keys.Enter Then
            Select Case True
                ' If txtKaisyuCdTudo has text, this case fails and none of the later cases match
                ' it, so the flag stays False and focus moves on.
                Case DirectCast(sender, Control).Text = "" And sender Is txtKaisyuCdTudo
                    bolSansyo_Enabled = True
                Case sender Is txtKaisyuCd1
                    ' The first closing slot only needs its day combo to be editable.
                    If (DirectCast(sender, Control).Text = "" And cboSimeYmd1.ReadOnly = False) Then
                        bolSansyo_Enabled = True
                    End If
                Case sender Is txtKaisyuCd2
                    ' The second and third slots also need their day combo off index 0. With index
                    ' 0 an empty code box just passes focus on.
                    If (DirectCast(sender, Control).Text = "" And cboSimeYmd2.ReadOnly = False And cboSimeYmd2.SelectedIndex <> 0) Then
                        bolSansyo_Enabled = True
                    End If
                Case sender Is txtKaisyuCd3
                    If (DirectCast(sender, Control).Text = "" And cboSimeYmd3.ReadOnly = False And cboSimeYmd3.SelectedIndex <> 0) Then
                        bolSansyo_Enabled = True
                    End If
                Case sender Is txtChuketKaisyuCd
                    ' The mid-term and final settlement codes get a lookup only once their month
                    ' combo has text.
                    If DirectCast(sender, Control).Text = "" And cboChuketM.Text <> "" Then
                        bolSansyo_Enabled = True
                    End If
                Case sender Is txtHonketKaisyuCd
                    If DirectCast(sender, Control).Text = "" And cboHonketM.Text <> "" Then
                        bolSansyo_Enabled = True
                    End If
            End Select
            If bolSansyo_Enabled Then
                DirectCast(sender, Ctl_GcCdBox).ShowSansyo(New System.Windows.Forms.KeyEventArgs(Keys.F4))
            Else
                SelectNextControl(DirectCast(sender, Control), True, True, True, True)
            End If
        End If
    End Sub



    ''' <summary>
    ''' Same Enter rule as the shared handler above, applied to txtCd alone: move on if filled, open
    ''' the lookup if empty.
    ''' </summary>
    Private Sub txtCd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCd.KeyDown
        If e.KeyCode = Keys.Enter Then
            If txtCd.Text <> "" Then
                SelectNextControl(txtCd, True, True, True, True)
            Else
                txtCd.ShowSansyo(New System.Windows.Forms.KeyEventArgs(Keys.F4))
            End If
        End If
    End Sub
#End Region

#Region "SansyoSelected"

    ''' <summary>
    ''' Runs after txtCd validates. It checks the code against case variants and reads the record.
    ''' If the record exists, it fills the detail panel in edit mode; if not, it prepares add mode.
    ''' The Finally block re-enables the form and restores the cursor on every exit path, including
    ''' each early Exit Sub.
    ''' </summary>
    Private Sub txtCd_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCd.Validated
        Dim strErrMsg As String
        strErrMsg = ""
        Try
            ' An empty code does nothing, so the user can leave txtCd blank without any lookup.
            If txtCd.Text = "" Then
                Exit Sub
            End If
            ' A read-only txtCd means a record is already loaded or add mode has begun, so only
            ' focus moves to the name field.
            If txtCd.ReadOnly = True Then
                '個別モードでread only = trueの時にvalidatedが来ると2度通るための処置 19/7/12
                ActiveControl = txtNm1
                Exit Sub
            End If
            ' The whole form is disabled with a wait cursor during the database calls. Finally
            ' undoes this even when an exception occurs.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Dim I4_rtn As Integer
            Dim bolToksk_Find As Boolean

            If txtCd.ReadOnly = True Then
                Exit Sub
            End If

            '-----------------------------------------------------
            '大文字小文字違いの存在チェック
            '-----------------------------------------------------
            I4_rtn = m_clsToksk.CheckCd_Lower(txtCd.Text, strErrMsg)
            ' Any negative result stops here. Only -100 gets its own message, and it clears txtCd
            ' so another code can be entered. Other negatives rely on Finally, which shows
            ' strErrMsg only if it is non-empty at that point.
            If I4_rtn < 0 Then
                If I4_rtn = -100 Then
                    MessageBox.Show("大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません", "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtCd.Text = ""
                    ActiveControl = txtCd
                End If
                Exit Sub
            End If

            '-----------------------------------------------------
            '対象データ読み込み
            '-----------------------------------------------------
            I4_rtn = m_clsToksk.GetOneToksk(txtCd.Text, strErrMsg, MstDef.defFindSiyoKbn.All)
            ' A negative read result exits, leaving the panel hidden and txtCd editable.
            If I4_rtn < 0 Then
                Exit Sub
            End If

            ' The code treats a result of 15 as no matching record; any other non-negative result
            ' counts as found.
            If I4_rtn = 15 Then
                bolToksk_Find = False
            Else
                bolToksk_Find = True
            End If

            If bolToksk_Find = True Then
                ''''対象あり（登録 or 修正もしくは、権限がない）
                If m_kengenHyj = False And m_kengenEdt = False And m_kengenDel = False Then
                    MessageBox.Show("権限が無いので表示できません", "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtCd.Text = ""
                    ActiveControl = txtCd
                    Exit Sub
                End If

                If m_kengenEdt = False Then
                    MessageBox.Show("修正権限がないので修正後の登録はできません", "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                '表示
                pnlKobetuBody.Visible = True

                ' The text "修正" is the value the change-tracking handlers below compare against,
                ' so it must be set for edits to be flagged.
                lblMode.Text = "修正"
                lblMode.BackColor = gcolorModeEdt
                lblMode.Visible = True
                Dim myData As CLS_M32_Toksk.gtypToksk
                myData = m_clsToksk.myData
                '画面にデータ編成
                '請求データの表示

                txtCd.ReadOnly = True
                txtCd.TabStop = False

                txtNm1.Text = Trim(myData.NM1)
                txtNm2.Text = Trim(myData.NM2)
                txtKeisyoNm.Text = Trim(myData.KEISYO_NM)
                cboKeisyoNm.Text = Trim(myData.KEISYO_NM)

                'CHG 2008.10.17 START
                'txtPostNo(郵便便号)を値にセットしていたものを、Textにセットに変更
                txtRm.Text = Trim(myData.RM)
                txtKm.Text = Trim(myData.KM)
                txtPostNo.Text = Trim(myData.POST_NO)
                'CHG 2008.10.17 END

                txtAdr1.Text = Trim(myData.ADR1)
                txtAdr2.Text = Trim(myData.ADR2)
                txtTelno.Text = Trim(myData.TELNO)
                txtFaxno.Text = Trim(myData.FAXNO)
                txtMail.Text = Trim(myData.MAIL)
                txtUrl.Text = Trim(myData.URL)
                txtBikou.Text = Trim(myData.BIKOU)
                txtBikou2.Text = Trim(myData.BIKOU2)
                txtBikou3.Text = Trim(myData.BIKOU3)
                '有効
                FK04_GetComboSelectIndex(cboSiyoKbn, myData.SIYO_KBN, True, 0, 0)
                '自由項目(得意先得意先)
                txtTokskKbn1.Text = Trim(myData.TOKSK_KBN1)
                txtTokskKbn2.Text = Trim(myData.TOKSK_KBN2)
                txtTokskKbn3.Text = Trim(myData.TOKSK_KBN3)
                txtTokskKbn4.Text = Trim(myData.TOKSK_KBN4)
                txtTokskKbn5.Text = Trim(myData.TOKSK_KBN5)


                '事業所
                FK04_GetComboSelectIndex(cboJigyou, myData.JIGYOU_CD, True, 0, 0)

                txtTokskBnrCd.Text = Trim(myData.TOKSK_BNR_CD)
                lblTokskBnrNm.Text = Trim(myData.TOKSK_BNR_NM)

                txtEigTntCd.Text = Trim(myData.EIG_TNT_CD)
                lblTanRm.Text = Trim(myData.EIG_TNT_RM)

                ' The stored number is used directly as a list index, so it must lie within
                ' cboTokskSyubetu's items.
                cboTokskSyubetu.SelectedIndex = myData.TOKSK_SYUBETU

                txtTikuCd.Text = Trim(myData.TIKU_CD)
                lblTikuRm.Text = Trim(myData.TIKU_NM)

                If myData.OYA_FL = FKDef.genmOyaFl.Oya Then
                    chkOyaFl.Checked = True
                Else
                    chkOyaFl.Checked = False
                End If

                txtSeqskCd.Text = Trim(myData.SEQSK_CD)
                lblSeqskRm.Text = Trim(myData.SEQSK_RM)

                '入金グループ区分 2008.11.28
                cboNyukinGrpKbn.Text = Trim(myData.NYUKIN_GRP_KBN)

                '締めタイプをセット
                If myData.SIME_TYPE = FKDef.genmSimeType.Tuki Then
                    radSimeTuki.Checked = True
                ElseIf myData.SIME_TYPE = FKDef.genmSimeType.Syu Then
                    radSimeSyu.Checked = True
                Else
                    radSimeTudo.Checked = True
                End If

                '締め1
                txtKaisyuCdTudo.Text = myData.KAISYU_CD_TUDO
                txtKaisyuCdTudo.m_Rm = myData.KAISYU_NM_TUDO
                ' The numeric closing days become combo text via CStr, so they must match the
                ' combo's entries in text form.
                cboSimeYmd1.Text = CStr(myData.SIME_YMD1)
                txtKaisyuCd1.Text = myData.KAISYU_CD1
                txtKaisyuCd1.m_Rm = myData.KAISYU_NM1
                '締め2
                cboSimeYmd2.Text = CStr(myData.SIME_YMD2)
                txtKaisyuCd2.Text = myData.KAISYU_CD2
                txtKaisyuCd2.m_Rm = myData.KAISYU_NM2
                '締め3
                cboSimeYmd3.Text = CStr(myData.SIME_YMD3)
                txtKaisyuCd3.Text = myData.KAISYU_CD3
                txtKaisyuCd3.m_Rm = myData.KAISYU_NM3
                '中決
                cboChuketM.Text = ""
                cboChuketD.Text = ""
                cboChuketM.Text = Strings.Left(myData.CHUKET_MD, 2)
                cboChuketD.Text = Strings.Right(myData.CHUKET_MD, 2)
                txtChuketKaisyuCd.Text = myData.CHUKET_KAISYU_CD
                txtChuketKaisyuCd.m_Rm = myData.CHUKET_KAISYU_NM
                '本決
                cboHonketM.Text = ""
                cboHonketD.Text = ""
                cboHonketM.Text = Strings.Left(myData.HONKET_MD, 2)
                cboHonketD.Text = Strings.Right(myData.HONKET_MD, 2)
                txtHonketKaisyuCd.Text = myData.HONKET_KAISYU_CD
                txtHonketKaisyuCd.m_Rm = myData.HONKET_KAISYU_NM
                txtYsn_t_day.Text = Trim(myData.YSN_T_DAY)
                txtYsn_t_gak.Value = myData.YSN_T_GAK
                txtYsn_r_day.Text = Trim(myData.YSN_R_DAY)
                txtYsn_r_gak.Value = myData.YSN_R_GAK

                '請求締日計算
                lblSeiqSim.Text = CreateSeiqSimString(myData.SEIQ_SIM_YMD, myData.SEIQ_FL)
                lblSeiqKakutei.Text = CreateSeiqKakuteiString(myData.SEIQ_KAKUTEI_YMD)

                FK04_GetComboSelectIndex(cboTaxProcFl, myData.TAX_PROC_FL, True, 0, 0)

                FK04_GetComboSelectIndex(cboGenkakeFl, myData.GENKAKE_FL, True, 0, 0)

                '無条件で端数処理を可能にした為、常に値を表示する 2018.7.27
                FK04_GetComboSelectIndex(cboTaxHsuFl, myData.TAX_HSU_FL, True, 0, 0)
                FK04_GetComboSelectIndex(cboKngHsuFl, myData.KNG_HSU_FL, True, 0, 0)

                '最新の金額計算機能に変更した為、原価掛け機能は使用不可とするが対象テーブルはデータとして残しておく
                FK04_GetComboSelectIndex(cboTkaSyurui, myData.TKA_SYURUI, True, 0, 0)
                txtTkaKakeRate.Value = myData.TKA_KAKE_RATE

                '納品書同梱可否　0:はい/1:いいえ
                FK04_GetComboSelectIndex(cboNhnPrnFl, myData.NHN_PRN_FL, True, 0, 0)

                FK04_GetComboSelectIndex(cboSokudenFl, myData.SOKUDEN_FL, True, 0, 0)

                '請求同梱可否　0:はい/1:いいえ
                FK04_GetComboSelectIndex(cboSekPrnFl, myData.SEK_PRN_FL, True, 0, 0)

                txtUnsouCd.Text = Trim(myData.UNSOU_CD)
                lblUnsouRm.Text = Trim(myData.UNSOU_NM)

                '送付指定コード　漢字の略称名とFAX区分(添付/別送 内部的な数値で保持）
                txtSoufuCd.Text = Trim(myData.SOUFU_CD)
                lblSoufuRm.Text = Trim(myData.SOUFU_RM)

                '手数料負担コード
                FK04_GetComboSelectIndex(cboTesuuryoFl, myData.TESUURYO_FL, True, 0, 0)

                '手形サイト　'18.11.7
                txtTegataSite.Value = myData.TEGATA_SITE

                '講座コード及び取引先名
                txtKozaCd.Text = Trim(myData.KOZA_CD)
                lblKozaNm.Text = Trim(myData.KOZA_NM)

                '得意先ランク
                txtTokskRankCd.Text = Trim(myData.TOKSK_RANK_CD)
                lblTokskRank.Text = Trim(myData.TOKSK_RANK_NM)

                '相殺仕切先コード及び名称
                txtSousaiSirskCd.Text = Trim(myData.SOUSAI_SIRSK_CD)
                lblSousaiSirskRm.Text = Trim(myData.SOUSAI_SIRSK_RM)

                '弥生補助科目
                txtYayoiHjo.Text = myData.YAYOI_HJO

                txtBugyoTorisk.Text = Trim(myData.BUGYO_TORISK)
                txtDaijinHjo.Text = Trim(myData.DAIJIN_HJO)
                txtIraininNm.Text = Trim(myData.IRAININ_NM)

                '自動引落用口座情報

                chkJidoHikiYouhi.Checked = myData.JIDO_HIKI_YOUHI = 1
                ' Checking radJidoHikiKozaFl_KozaCd raises radSiyoOn_CheckedChanged, which locks
                ' and clears the six bank fields. Those fields are filled only after this, so the
                ' loaded bank details are not wiped.
                If myData.JIDO_HIKI_KOZA_FL = 0 Then
                    radJidoHikiKozaFl_KozaCd.Checked = True
                Else
                    radJidoHikiKozaFl_Toksk.Checked = True
                End If

                txtJidoBankCd.Text = Trim(myData.JIDO_BANK_CD)
                txtJidoBankNm.Text = Trim(myData.JIDO_BANK_NM)
                txtJidoSitenCd.Text = Trim(myData.JIDO_SITEN_CD)
                txtJidoSitenNm.Text = Trim(myData.JIDO_SITEN_NM)
                ' Any account type other than Futu selects the other radio, radJidoKozaSyu_Toza.
                If myData.JIDO_KOZA_SYU = FKDef.genmKozaSyu.Futu Then
                    radJidoKozaSyu_Futu.Checked = True
                Else
                    radJidoKozaSyu_Toza.Checked = True
                End If
                txtJidoKozaNo.Text = Trim(myData.JIDO_KOZA_NO)
                txtJidoMeigi.Text = Trim(myData.JIDO_MEIGI)

                '作成日付　作成者　回数
                lblMntYmd.Text = myData.MNT_YMD
                lblInpman.Text = myData.INPMAN
                ' The update count is shown with the suffix "回", for example 3 becomes "3回".
                lblCnter.Text = CStr(myData.CNTER) & "回"


                'クリア
                myData = Nothing

                '操作ログ出力
                FK01_WriteOpeLog("個別表示", "得意先コード: " & txtCd.Text)

                ' The radio and check box assignments above have already raised the changed
                ' handler while lblMode read "修正". Resetting here and switching to KobetuEdit
                ' afterwards leaves the form in the unchanged edit mode.
                InitKobetuModified()

                Me.Enabled = True
                Me.Cursor = Cursors.Default

                pnlKobetuBody.Visible = True
                ActiveControl = txtNm1

                SubChangeMode(MyMode.KobetuEdit)

                Exit Sub
            End If


            '登録モード
            If m_kengenAdd = False Then
                MessageBox.Show("追加権限がないので新しい得意先は登録できません", "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtCd.Text = ""
                ActiveControl = txtCd
                Exit Sub
            End If

            ' The reserved code is rejected, but txtCd is left as typed and still editable, so the
            ' user can correct it.
            If txtCd.Text = "99999999999999" Then
                MessageBox.Show("99999999999999 はシステムで使用するため登録できません", "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            lblMode.Visible = True
            ' Locking txtCd commits the new code, and the read-only check at the top keeps later
            ' validations from repeating these checks.
            txtCd.ReadOnly = True
            txtCd.TabStop = False

            'チェックが終わったら、ボックス部を表示(ロック)し、次の入力へ
            pnlKobetuBody.Enabled = True
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            pnlKobetuBody.Visible = True
            ActiveControl = txtNm1
            '請求先コードは "ユーザー入力" > "new入力項目"
            txtSeqskCd.Text = txtCd.Text
            SubChangeMode(MyMode.KobetuAdd)

        Catch ex As Exception
            With New System.Diagnostics.StackTrace().GetFrame(0)
                strErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod().ReflectedType.ToString() & vbCrLf + .GetMethod().Name
            End With
        Finally
            ' Finally runs for every exit, so the form is enabled and the cursor reset even after
            ' the early returns above.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            Me.Enabled = True
            Me.Cursor = Cursors.Default

        End Try
    End Sub

    ''' <summary>
    ''' When leaving the name field, the short name is copied from the name only when blank, so a
    ''' short name the user typed is kept. In add mode, txtYayoiHjo is overwritten with the name on
    ''' every validation.
    ''' </summary>
    Private Sub txtNm1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNm1.Validated
        '自動取得項目設定処理
        '
        '【名称】⇒【略称】

        '名称1
        If Trim(txtRm.Text) = "" Then
            txtRm.Text = txtNm1.Text
        End If
        '得意先追加時  弥生補助科目を初期設定
        If m_mode = MyMode.KobetuAdd Then
            txtYayoiHjo.Text = txtNm1.Text
        End If

    End Sub
    ''' <summary>
    ''' After a lookup choice, focus leaves txtCd. That focus change lets its validation run, so the
    ''' record load in txtCd_Validated starts.
    ''' </summary>
    Private Sub txtCd_SansyoSelected(ByRef sender As Object, ByVal Cd As String) Handles txtCd.SansyoSelected
        Me.SelectNextControl(DirectCast(sender, Control), True, True, True, True)
    End Sub
#End Region

#Region "Radio SearchChanged"
    ''' <summary>
    ''' Switching the search target clears the condition box and copies the IME mode and format of
    ''' the searched field. Text typed for one field therefore never carries over to another.
    ''' </summary>
    Private Sub radSearchCd_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radSearchCd.CheckedChanged
        If radSearchCd.Checked Then
            txtJoken.Text = ""
            txtJoken.ImeMode = txtCd.ImeMode
            txtJoken.Format = txtCd.Format
        End If
    End Sub


    ''' <summary>
    ''' Same pattern for searching by name: the condition box takes txtNm1's IME mode and format.
    ''' </summary>
    Private Sub radSearchNm_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radSearchNm.CheckedChanged
        If radSearchNm.Checked Then
            txtJoken.Text = ""
            txtJoken.ImeMode = txtNm1.ImeMode
            txtJoken.Format = txtNm1.Format
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for searching by kana: the condition box takes txtKm's settings.
    ''' </summary>
    Private Sub radSearchKm_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radSearchKm.CheckedChanged
        If radSearchKm.Checked Then
            txtJoken.Text = ""
            txtJoken.ImeMode = txtKm.ImeMode
            txtJoken.Format = txtKm.Format
        End If
    End Sub

#End Region

#Region "URL、メール用Button"
    ''' <summary>
    ''' Process.Start hands the text to the shell, which opens it with the default handler. Only
    ''' blank text is skipped.
    ''' </summary>
    Private Sub btnUrl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUrl.Click
        If Trim(txtUrl.Text) <> "" Then
            Process.Start(txtUrl.Text)
        End If
    End Sub

    Private Sub btnMail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMail.Click
        ' The "mailto:" prefix makes the shell open the default mail client with the address
        ' filled in.
        If Trim(txtMail.Text) <> "" Then
            Process.Start("mailto:" & txtMail.Text)
        End If
    End Sub
#End Region

#Region "予定額確認"
    '予定額確認を押すと売上管理請求月計集約問合せ　画面へ 2018.05.11
    Private Sub btnYoteiKakunin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYoteiKakunin.Click
        ' The billing code is required because it is passed to the confirmation dialog.
        If txtSeqskCd.Text = "" Then
            MessageBox.Show("請求先コードを指定してください", "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' The dialog is modal and is disposed explicitly once ShowDialog returns, since ShowDialog
        ' does not dispose the form.
        Dim frmFK17 As New FRM_FK17(True, txtSeqskCd.Text, True)
        frmFK17.ShowDialog(Me)
        frmFK17.Dispose()
    End Sub
#End Region

#Region "項目が書き換えられたらModeを書き換える"

    ''' <summary>
    ''' Flags the edit as changed when any listed field is modified. It only acts while the form is
    ''' editing a loaded record.
    ''' </summary>
    Private Sub txtCd_ModifiedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
            txtRm.ModifiedChanged, txtNm1.ModifiedChanged, txtNm2.ModifiedChanged, _
            txtKm.ModifiedChanged, txtPostNo.ModifiedChanged, txtAdr1.ModifiedChanged, _
            txtAdr2.ModifiedChanged, txtTelno.ModifiedChanged, txtFaxno.ModifiedChanged, _
            txtMail.ModifiedChanged, txtUrl.ModifiedChanged, txtEigTntCd.ModifiedChanged, _
            txtTikuCd.ModifiedChanged, txtBikou.ModifiedChanged, txtTokskBnrCd.ModifiedChanged, _
            cboTokskSyubetu.ModifiedChanged, txtTokskKbn1.ModifiedChanged, txtTokskKbn2.ModifiedChanged, _
            txtTokskKbn3.ModifiedChanged, txtTokskKbn4.ModifiedChanged, txtTokskKbn5.ModifiedChanged, _
            txtSeqskCd.ModifiedChanged, cboTaxProcFl.ModifiedChanged, cboGenkakeFl.ModifiedChanged, _
            cboTaxHsuFl.ModifiedChanged, cboKngHsuFl.ModifiedChanged, _
            cboTkaSyurui.ModifiedChanged, txtSoufuCd.ModifiedChanged, txtTkaKakeRate.ModifiedChanged, txtTegataSite.ModifiedChanged, cboSokudenFl.ModifiedChanged, txtYayoiHjo.ModifiedChanged, _
            cboNhnPrnFl.ModifiedChanged, _
            cboSekPrnFl.ModifiedChanged, cboTesuuryoFl.ModifiedChanged, cboSimeYmd3.ModifiedChanged, _
            cboSimeYmd2.ModifiedChanged, cboSimeYmd1.ModifiedChanged, cboJigyou.ModifiedChanged, _
            txtKozaCd.ModifiedChanged, _
            cboKeisyoNm.ModifiedChanged, cboChuketM.ModifiedChanged, cboChuketD.ModifiedChanged, _
            cboHonketD.ModifiedChanged, cboHonketM.ModifiedChanged, txtBugyoTorisk.ModifiedChanged, _
            txtKaisyuCd1.ModifiedChanged, txtSousaiSirskCd.ModifiedChanged, txtKaisyuCd3.ModifiedChanged, _
            txtKaisyuCd2.ModifiedChanged, txtHonketKaisyuCd.ModifiedChanged, txtChuketKaisyuCd.ModifiedChanged, _
            txtYsn_t_gak.ModifiedChanged, txtYsn_r_gak.ModifiedChanged, txtYsn_r_day.ModifiedChanged, _
            txtYsn_t_day.ModifiedChanged, txtKaisyuCdTudo.ModifiedChanged, cboSiyoKbn.ModifiedChanged, cboNyukinGrpKbn.ModifiedChanged, _
            txtDaijinHjo.ModifiedChanged, txtTokskRankCd.ModifiedChanged, txtBikou3.ModifiedChanged, txtBikou2.ModifiedChanged, _
            txtJidoMeigi.ModifiedChanged, txtJidoKozaNo.ModifiedChanged, txtJidoSitenNm.ModifiedChanged, _
            txtJidoSitenCd.ModifiedChanged, txtJidoBankNm.ModifiedChanged, txtJidoBankCd.ModifiedChanged, _
            txtIraininNm.ModifiedChanged

        ' In add mode or before a record loads, the label is not "修正", so changes are not tracked
        ' here.
        If lblMode.Text = "修正" Then
            '個別修正モードだったら、変更フラグを有効にする
            Select Case True
                ' GrapeCity editors flag the change only while their Modified property is true. A
                ' ModifiedChanged event that sets Modified back to False leaves the mode alone.
                Case TypeOf sender Is GcTextBox
                    If DirectCast(sender, GcTextBox).Modified Then
                        SubChangeMode(MyMode.KobetuEditChanged)
                    End If

                Case TypeOf sender Is GcNumber
                    If DirectCast(sender, GcNumber).Modified Then
                        SubChangeMode(MyMode.KobetuEditChanged)
                    End If

                Case TypeOf sender Is GcDateTime
                    If DirectCast(sender, GcDateTime).Modified Then
                        SubChangeMode(MyMode.KobetuEditChanged)
                    End If

                Case TypeOf sender Is GcComboBox
                    If DirectCast(sender, GcComboBox).Modified Then
                        SubChangeMode(MyMode.KobetuEditChanged)
                    End If

                ' A check box flags a change on any event, with no Modified test.
                Case TypeOf sender Is CheckBox
                    SubChangeMode(MyMode.KobetuEditChanged)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Handles the closing-type radios and the auto-debit controls. When the account-code option is
    ''' chosen, the six bank fields are locked and cleared. Any of these senders marks a loaded
    ''' record as changed.
    ''' </summary>
    Private Sub radSiyoOn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        radSimeTuki.CheckedChanged, radSimeTudo.CheckedChanged, chkJidoHikiYouhi.CheckedChanged, radJidoHikiKozaFl_KozaCd.CheckedChanged, _
            radJidoHikiKozaFl_Toksk.CheckedChanged, radJidoKozaSyu_Toza.CheckedChanged, radJidoKozaSyu_Futu.CheckedChanged
        '自動引落区分　指定の入力可不可
        If TypeOf sender Is Ctl_ColorRadio Then
            ' Only this radio drives the lock. Choosing radJidoHikiKozaFl_Toksk unchecks this one,
            ' which raises its event with Checked False and unlocks the fields.
            If DirectCast(sender, Ctl_ColorRadio) Is radJidoHikiKozaFl_KozaCd Then
                Dim bolLocked As Boolean
                If DirectCast(sender, Ctl_ColorRadio).Checked = True Then
                    bolLocked = True
                Else
                    bolLocked = False
                End If
                ' Example: when the radio becomes checked, bolLocked is True, so all six fields
                ' become read-only, leave the tab order and are emptied. When it is unchecked they
                ' become editable again and keep their text.
                Dim ac() As Ctl_GcColorText = {txtJidoBankCd, txtJidoBankNm, txtJidoSitenCd, txtJidoSitenNm, txtJidoKozaNo, txtJidoMeigi}

                Dim itr As Integer
                For itr = 0 To ac.Count - 1
                    With ac(itr)
                        .ReadOnly = bolLocked
                        .TabStop = Not bolLocked
                        If bolLocked = True Then
                            .Text = ""
                        End If
                    End With
                Next
            End If
        End If

        ' A radio pair swap raises two events here, and each one requests the changed mode.
        If lblMode.Text = "修正" Then
            SubChangeMode(MyMode.KobetuEditChanged)
        End If
    End Sub

#End Region

End Class
