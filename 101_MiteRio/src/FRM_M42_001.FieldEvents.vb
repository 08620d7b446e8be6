' Handles the events of the supplier registration form FRM_M42_001: Enter-key navigation,
' validation of the code box, and the background save. Validating txtCd is the main path. It
' checks the code with m_clsSirsk, then either switches to add mode or loads m_clsSirsk.myData
' into every field and switches to edit mode. While lblMode reads "修正", edits to the listed
' controls move the form to MyMode.KobetuEditChanged through SubChangeMode. The save runs on
' bgWorkerKousin. DoWork calls KousinSirsk, and RunWorkerCompleted reacts to its result or error,
' re-enables the form and ends the progress animation.
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields

Partial Public Class FRM_M42_001
    Inherits FRM_COM01_001

    '******************************************************************************
    '　機能：個別項目を初期化
    '　引数：I/Pコントロール
    '　備考：
    '******************************************************************************
    Private Sub InitContainer(ByRef PI_Container As Control)
        Dim strErrInfo As String = ""

        Try

            For Each Ctrl As Control In PI_Container.Controls

                Select Case True

                    Case TypeOf Ctrl Is GcTextBox
                        'テキストボックス
                        CType(Ctrl, GcTextBox).Text = ""
                        CType(Ctrl, GcTextBox).ReadOnly = False
                        CType(Ctrl, GcTextBox).TabStop = True
                    Case TypeOf Ctrl Is GcNumber
                        '数値項目
                        CType(Ctrl, GcNumber).Value = 0
                        CType(Ctrl, GcNumber).ReadOnly = False
                        CType(Ctrl, GcNumber).TabStop = True
                    Case TypeOf Ctrl Is GcDateTime
                        CType(Ctrl, GcDateTime).Text = ""
                        CType(Ctrl, GcDateTime).ReadOnly = False
                        CType(Ctrl, GcDateTime).TabStop = True
                    Case TypeOf Ctrl Is GcComboBox
                        If CType(Ctrl, GcComboBox).Items.Count > 0 Then
                            CType(Ctrl, GcComboBox).SelectedIndex = 0
                        Else
                            CType(Ctrl, GcComboBox).SelectedIndex = -1
                        End If
                        CType(Ctrl, GcComboBox).ReadOnly = False
                        CType(Ctrl, GcComboBox).TabStop = True
                    Case TypeOf Ctrl Is Panel, TypeOf Ctrl Is GroupBox
                        InitContainer(Ctrl)
                End Select
            Next


        Catch ex As Exception

            ' Frame 0 of a new StackTrace is the method that creates it, so the message names this
            ' class and method after the exception text.
            With New StackTrace().GetFrame(0)
                strErrInfo = ex.Message & vbCrLf & vbCrLf _
                    & .GetMethod().ReflectedType.ToString & vbCrLf _
                    & .GetMethod().Name
            End With


        Finally
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    '******************************************************************************
    '　機能：Enterキーが押された
    '　概要:
    '　備考：
    '******************************************************************************
    Private Sub txtEigTntCd_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtEigTntCd.KeyDown, txtSihskCd.KeyDown

        If e.KeyCode = Keys.Enter Then
            'Enterキー

            If CType(sender, Control).Text <> "" Then
                SelectNextControl(sender, True, True, True, True)
            Else
                CType(sender, Ctl_GcCdBox).ShowSansyo(New KeyEventArgs(Keys.F4))
            End If

        End If

    End Sub

    '******************************************************************************
    '　機能：Enterキーが押された
    '　概要:
    '　備考：
    '******************************************************************************
    Private Sub txtKaisyuCd_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtKaisyuCd1.KeyDown, txtKaisyuCd2.KeyDown, txtKaisyuCd3.KeyDown, txtKaisyuCdTudo.KeyDown
        ' Decides between ShowSansyo (true) and moving focus on (false) for the four Kaisyu code
        ' boxes.
        Dim blnShSansyo As Boolean = False
        If e.KeyCode = Keys.Enter Then
            'Enterキー
            Select Case True
                ' Select Case True takes the first case that holds. A non-empty txtKaisyuCdTudo
                ' matches none of the cases, because the later ones test for the other three
                ' senders, so it falls through to moving focus.
                Case CType(sender, Control).Text = "" And sender Is txtKaisyuCdTudo
                    '随時のCDが空なら参照表示
                    blnShSansyo = True
                Case sender Is txtKaisyuCd1
                    '締めのCDが空なら
                    If CType(sender, Control).Text = "" And cboSimeYmd1.ReadOnly = False Then
                        blnShSansyo = True
                    End If
                Case sender Is txtKaisyuCd2
                    ' Example: txtKaisyuCd2 is empty, cboSimeYmd2 is writable and has index 2
                    ' selected, so ShowSansyo runs. With index 0 selected, focus moves on instead.
                    ' VB And evaluates every operand, with no short-circuiting.
                    If CType(sender, Control).Text = "" And cboSimeYmd2.ReadOnly = False And cboSimeYmd2.SelectedIndex <> 0 Then
                        blnShSansyo = True
                    End If
                Case sender Is txtKaisyuCd3
                    If CType(sender, Control).Text = "" And cboSimeYmd3.ReadOnly = False And cboSimeYmd3.SelectedIndex <> 0 Then
                        blnShSansyo = True
                    End If
            End Select
            If blnShSansyo = True Then
                CType(sender, Ctl_GcCdBox).ShowSansyo(New KeyEventArgs(Keys.F4))
            Else
                SelectNextControl(sender, True, True, True, True)
            End If

        End If

    End Sub

    '******************************************************************************
    '　機能：Enterキーが押された
    '　概要:
    '　備考：
    '******************************************************************************
    Private Sub txtCd_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtCd.KeyDown

        If e.KeyCode = Keys.Enter Then
            'Enterキー

            If txtCd.Text <> "" Then
                SelectNextControl(txtCd, True, True, True, True)
            Else
                txtCd.ShowSansyo(New KeyEventArgs(Keys.F4))
            End If

        End If

    End Sub
    '******************************************************************************
    '　機能：フォーカスを失った
    '　概要:
    '　備考：
    '******************************************************************************
    Private Sub txtCd_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCd.Validated
        Dim strErrInfo As String = ""

        Try
            If (txtCd.Text = "") Then
                Exit Sub
            End If
            ' A read-only code box means a record is already open, so focus just goes to the first
            ' name field and no lookup is repeated.
            If txtCd.ReadOnly = True Then
                Me.ActiveControl = txtNm1
                Exit Sub
            End If
            ' Blocks input and shows a wait cursor during the database calls. The Finally block
            ' undoes both on every path.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            If txtCd.ReadOnly = True Then
                Exit Sub
            End If

            'コードの大文字小文字違いの同じコードがある場合はエラー
            Dim result As Integer = Nothing
            result = m_clsSirsk.CheckCd_Lower(Me.txtCd.Text, strErrInfo)
            ' A result of -100 means the same code already exists with different letter case. The
            ' box is cleared and refocused. Any other negative result leaves silently, and the
            ' Finally block shows strErrInfo if it is non-empty.
            If result < 0 Then
                If result = -100 Then
                    MessageBox.Show("大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません", "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtCd.Text = ""
                    Me.ActiveControl = txtCd
                End If
                Exit Sub
            End If

            '仕入先マスタから初期値取得
            result = m_clsSirsk.GetOneSirsk(txtCd.Text, strErrInfo, MstDef.defFindSiyoKbn.All)

            ' A negative result aborts. A result of 15 means no supplier was found, which starts
            ' add mode. Any other result is treated as found and loads the record.
            If result < 0 Then
                Exit Sub
            ElseIf result = 15 Then
                '見つからない場合

                If Not m_kengenAdd Then
                    '追加権限がない場合表示しない
                    MessageBox.Show("追加権限がないので新しい仕入先は登録できません", "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                ' This literal code is refused for new entries before add mode is entered.
                If Me.txtCd.Text = "99999999999999" Then
                    MessageBox.Show("99999999999999 はシステムで使用するため登録できません", "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                '新規モード
                lblMode.Visible = True
                ' Locking the code box keeps later Validated events on the early read-only path.
                ' The code is also copied to the payee code as the default for a new supplier.
                txtCd.ReadOnly = True
                pnlKobetuBody.Enabled = True
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                pnlKobetuBody.Visible = True
                Me.ActiveControl = txtNm1
                '個別 追加 表示
                '初期データの流し込み
                txtSihskCd.Text = txtCd.Text
                SubChangeMode(MyMode.KobetuAdd)
            Else
                '見つかった場合
                If Not m_kengenHyj And Not m_kengenEdt And Not m_kengenDel Then
                    '　参照権限もない場合見せない
                    MessageBox.Show("権限が無いので表示できません", "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtCd.Text = ""
                    Me.ActiveControl = txtCd
                    Exit Sub
                End If

                If Not m_kengenEdt Then
                    '修正権限がない場合修正後の登録はできない
                    MessageBox.Show("修正権限がないので修正後の登録はできません", "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                pnlKobetuBody.Visible = True
                ' The label is set to "修正" before the fields are filled, and txtCd_ModifiedChanged
                ' and radSime_CheckedChanged use this text to decide whether to react.
                lblMode.Text = "修正"
                lblMode.BackColor = FK01.gcolorModeEdt
                lblMode.Visible = True

                Dim udtSirsk As CLS_M42_Sirsk.gtypSirsk
                udtSirsk = m_clsSirsk.myData

                ' Most string fields are trimmed before display. YAYOI_HJO, the Kaisyu codes and
                ' names, and the closing-day texts are assigned without Trim.
                txtCd.ReadOnly = True
                txtNm1.Text = Trim(udtSirsk.NM1)
                txtNm2.Text = Trim(udtSirsk.NM2)
                txtKeisyoNm.Text = Trim(udtSirsk.KEISYO_NM)
                cboKeisyoNm.Text = Trim(udtSirsk.KEISYO_NM)
                txtRm.Text = Trim(udtSirsk.RM)
                txtKm.Text = Trim(udtSirsk.KM)
                txtPostNo.Text = Trim(udtSirsk.POST_NO)
                txtAdr1.Text = Trim(udtSirsk.ADR1)
                txtAdr2.Text = Trim(udtSirsk.ADR2)
                txtTelno.Text = Trim(udtSirsk.TELNO)
                txtFaxno.Text = Trim(udtSirsk.FAXNO)
                txtMail.Text = Trim(udtSirsk.MAIL)
                txtUrl.Text = Trim(udtSirsk.URL)
                txtBikou.Text = Trim(udtSirsk.BIKOU)
                txtBikou2.Text = Trim(udtSirsk.BIKOU2)
                txtBikou3.Text = Trim(udtSirsk.BIKOU3)
                Call FK04_GetComboSelectIndex(cboSiyoKbn, udtSirsk.SIYO_KBN, True, 0, 0)
                txtSirskKbn1.Text = Trim(udtSirsk.SIRSK_KBN1)
                txtSirskKbn2.Text = Trim(udtSirsk.SIRSK_KBN2)
                txtSirskKbn3.Text = Trim(udtSirsk.SIRSK_KBN3)
                txtSirskKbn4.Text = Trim(udtSirsk.SIRSK_KBN4)
                txtSirskKbn5.Text = Trim(udtSirsk.SIRSK_KBN5)
                Call FK04_GetComboSelectIndex(cboJigyou, udtSirsk.JIGYOU_CD, True, 0, 0)
                txtSirskBnrCd.Text = Trim(udtSirsk.SIRSK_BNR_CD)
                lblSirskBnrNm.Text = Trim(udtSirsk.SIRSK_BNR_NM)
                txtEigTntCd.Text = Trim(udtSirsk.EIG_TNT_CD)
                lblTanRm.Text = Trim(udtSirsk.EIG_TNT_RM)
                ' The stored value is used directly as the list index, so it must fall within the
                ' item count of cboSirskSyubetu.
                cboSirskSyubetu.SelectedIndex = udtSirsk.SIRSK_SYUBETU
                cboKakouPrnFl.SelectedIndex = udtSirsk.KAKOU_PRN_FL

                'チーム選択
                txtTikuCd.Text = Trim(udtSirsk.TIKU_CD)
                lblTikuRm.Text = Trim(udtSirsk.TIKU_NM)
                '親フラグ
                If udtSirsk.OYA_FL = FKDef.genmOyaFl.Oya Then
                    chkOyaFl.Checked = True
                Else
                    chkOyaFl.Checked = False
                End If
                '支払先
                txtSihskCd.Text = Trim(udtSirsk.SIHSK_CD)
                lblSihskRm.Text = Trim(udtSirsk.SIHSK_RM)

                '締日関連
                If udtSirsk.SIME_TYPE = FKDef.genmSimeType.Tuki Then
                    radSimeTuki.Checked = True
                ElseIf udtSirsk.SIME_TYPE = FKDef.genmSimeType.Syu Then
                    radSimeSyu.Checked = True
                Else
                    radSimeTudo.Checked = True
                End If
                txtKaisyuCdTudo.Text = udtSirsk.KAISYU_CD_TUDO
                txtKaisyuCdTudo.m_Rm = udtSirsk.KAISYU_NM_TUDO
                cboSimeYmd1.Text = udtSirsk.SIME_YMD1
                txtKaisyuCd1.Text = udtSirsk.KAISYU_CD1
                txtKaisyuCd1.m_Rm = udtSirsk.KAISYU_NM1
                cboSimeYmd2.Text = udtSirsk.SIME_YMD2
                txtKaisyuCd2.Text = udtSirsk.KAISYU_CD2
                txtKaisyuCd2.m_Rm = udtSirsk.KAISYU_NM2
                cboSimeYmd3.Text = udtSirsk.SIME_YMD3
                txtKaisyuCd3.Text = udtSirsk.KAISYU_CD3
                txtKaisyuCd3.m_Rm = udtSirsk.KAISYU_NM3
                lblShaSim.Text = CreateSeiqSimString(udtSirsk.SHA_SIM_YMD, udtSirsk.SHA_FL)

                Call FK04_GetComboSelectIndex(cboTaxProcFl, udtSirsk.TAX_PROC_FL, True, 0, 0)

                Call FK04_GetComboSelectIndex(cboGenkakeFl, udtSirsk.GENKAKE_FL, True, 0, 0)

                Call FK04_GetComboSelectIndex(cboTaxHsuFl, udtSirsk.TAX_HSU_FL, True, 0, 0)

                Call FK04_GetComboSelectIndex(cboKngHsuFl, udtSirsk.KNG_HSU_FL, True, 0, 0)

                Call FK04_GetComboSelectIndex(cboTkaSyurui, udtSirsk.TKA_SYURUI, True, 0, 0)
                txtTkaKakeRate.Value = udtSirsk.TKA_KAKE_RATE

                Call FK04_GetComboSelectIndex(cboKakouPrnFl, udtSirsk.KAKOU_PRN_FL, True, 0, 0)

                Call FK04_GetComboSelectIndex(cboChuPrnFl, udtSirsk.CHU_PRN_FL, True, 0, 0)

                Call FK04_GetComboSelectIndex(cboSokudenFl, udtSirsk.SOKUDEN_FL, True, 0, 0)

                Call FK04_GetComboSelectIndex(cboTesuuryoFl, udtSirsk.TESUURYO_FL, True, 0, 0)

                txtTegataSite.Value = udtSirsk.TEGATA_SITE

                txtKozaCd.Text = Trim(udtSirsk.KOZA_CD)
                lblKozaNm.Text = Trim(udtSirsk.KOZA_NM)
                txtSousaiTokskCd.Text = Trim(udtSirsk.SOUSAI_TOKSK_CD)
                lblSousaiTokskRm.Text = Trim(udtSirsk.SOUSAI_TOKSK_RM)
                txtYayoiHjo.Text = udtSirsk.YAYOI_HJO
                txtBugyoTorisk.Text = Trim(udtSirsk.BUGYO_TORISK)
                txtDaijinHjo.Text = Trim(udtSirsk.DAIJIN_HJO)

                If udtSirsk.FB_FL = FKDef.genmFbFl.Suru Then
                    chkFbFl.Checked = True
                Else
                    chkFbFl.Checked = False
                End If
                txtFbBankCd.Text = Trim(udtSirsk.FB_BANK_CD)
                txtFbBankNm.Text = Trim(udtSirsk.FB_BANK_NM)
                txtFbBankkn.Text = Trim(udtSirsk.FB_BANK_KN)
                txtFbSitenCd.Text = Trim(udtSirsk.FB_SITEN_CD)
                txtFbSitenNm.Text = Trim(udtSirsk.FB_SITEN_NM)
                txtFbSitenKn.Text = Trim(udtSirsk.FB_SITEN_KN)
                txtFbKozaNo.Text = Trim(udtSirsk.FB_KOZA_NO)
                Call FK04_GetComboSelectIndex(cboFbKozaSyu, udtSirsk.FB_KOZA_SYU, True, 0, 0)
                txtFbKozaKn.Text = Trim(udtSirsk.FB_KOZA_KN)
                Call FK04_GetComboSelectIndex(cboFbTakoFl, udtSirsk.FB_TAKO_FL, True, 0, 0)
                Call FK04_GetComboSelectIndex(cboFbTesuryoFl, udtSirsk.FB_TESURYO_FL, True, 0, 0)
                txtFbTesuryo.Value = udtSirsk.FB_TESURYO
                Call FK04_GetComboSelectIndex(cboFbFuriHouFl, udtSirsk.FB_FURI_HOU_FL, True, 0, 0)

                '管理項目
                lblMntYmd.Text = udtSirsk.MNT_YMD
                lblInpman.Text = udtSirsk.INPMAN
                lblCnter.Text = udtSirsk.CNTER & "回"

                '解放
                udtSirsk = Nothing

                FK01_WriteOpeLog("個別表示", "仕入先コード: " & txtCd.Text)

                ' Called after every field assignment and before the mode change.
                ' SubChangeMode(MyMode.KobetuEdit) comes last, so it sets the final mode even if a
                ' change event fired during the loading above.
                InitKobetuModified()

                Me.Enabled = True
                Me.Cursor = Cursors.Default
                pnlKobetuBody.Visible = True
                Me.ActiveControl = txtNm1

                '個別 変更なし 表示
                SubChangeMode(MyMode.KobetuEdit)

            End If

        Catch ex As Exception

            With New StackTrace().GetFrame(0)
                strErrInfo = ex.Message & vbCrLf & vbCrLf _
                    & .GetMethod().ReflectedType.ToString & vbCrLf _
                    & .GetMethod().Name
            End With
        Finally
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Me.Enabled = True
            Me.Cursor = Cursors.Default

        End Try

    End Sub

    '******************************************************************************
    '　機能：フォーカスを失った
    '　概要:
    '　備考：
    '******************************************************************************
    Private Sub txtNm1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNm1.Validated
        If Trim(txtRm.Text) = "" Then
            txtRm.Text = txtNm1.Text
        End If

        If m_mode = MyMode.KobetuAdd Then
            txtYayoiHjo.Text = txtNm1.Text
        End If

    End Sub

    '******************************************************************************
    '　機能：参照選択されたら次コントロールへ
    '　概要:
    '　備考：
    '******************************************************************************
    Private Sub txtCd_SansyoSelected(ByRef sender As Object, ByVal Cd As String) Handles txtCd.SansyoSelected

        SelectNextControl(sender, True, True, True, True)

    End Sub

    '******************************************************************************
    '　機能：ラジオボタンCheckedChanged
    '　概要:
    '　備考：
    '******************************************************************************
    Private Sub radSearchCd_CheckedChanged(sender As Object, e As EventArgs) Handles radSearchCd.CheckedChanged

        If radSearchCd.Checked Then
            txtJoken.Text = ""
            txtJoken.ImeMode = txtCd.ImeMode
            txtJoken.Format = txtCd.Format
        End If
    End Sub
    '******************************************************************************
    '　機能：ラジオボタンCheckedChanged
    '　概要:
    '　備考：
    '******************************************************************************
    Private Sub radSearchNm_CheckedChanged(sender As Object, e As EventArgs) Handles radSearchNm.CheckedChanged

        If radSearchNm.Checked Then
            txtJoken.Text = ""
            txtJoken.ImeMode = txtNm1.ImeMode
            txtJoken.Format = txtNm1.Format
        End If
    End Sub
    '******************************************************************************
    '　機能：ラジオボタンCheckedChanged
    '　概要:
    '　備考：
    '******************************************************************************
    Private Sub radSearchKm_CheckedChanged(sender As Object, e As EventArgs) Handles radSearchKm.CheckedChanged

        If radSearchKm.Checked Then
            txtJoken.Text = ""
            txtJoken.ImeMode = txtKm.ImeMode
            txtJoken.Format = txtKm.Format
        End If
    End Sub


    '******************************************************************************
    '　機能：URLボタンの処理
    '　概要:
    '　備考：
    '******************************************************************************
    Private Sub btnUrl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUrl.Click
        Try

            If Trim(txtUrl.Text) <> "" Then
                System.Diagnostics.Process.Start(txtUrl.Text)
            End If
        Catch ex As Exception
            '失敗時、何もしない
        End Try
    End Sub

    '******************************************************************************
    '　機能：メールボタンの処理
    '　概要:
    '　備考：
    '******************************************************************************
    Private Sub btnMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMail.Click
        ' Prefixes the address with the mailto: scheme so the shell opens the default mail client.
        ' Errors are ignored as in btnUrl_Click.
        Try
            If Trim(txtMail.Text) <> "" Then
                System.Diagnostics.Process.Start("mailto:" & txtMail.Text)
            End If
        Catch ex As Exception
            '失敗時、何もしない
        End Try
    End Sub

    '******************************************************************************
    '　機能：支払予定照会　ボタンがクリックされた時の処理
    '　概要:
    '　備考：
    '******************************************************************************
    Private Sub btnYoteiKakunin_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnYoteiKakunin.Click
        Dim frm As FRM_FK17

        If txtSihskCd.Text = "" Then
            MessageBox.Show("支払先コードを指定してください", "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        frm = New FRM_FK17(False, txtSihskCd.Text, True)
        frm.ShowDialog(Me)
        frm.Dispose()
        frm = Nothing

    End Sub

    '******************************************************************************
    '　機能：値変更イベント
    '　概要:
    '　備考：
    '******************************************************************************
    Private Sub txtCd_ModifiedChanged(ByVal sender As Object, ByVal e As EventArgs) _
      Handles txtNm1.ModifiedChanged, txtNm2.ModifiedChanged, cboKeisyoNm.ModifiedChanged, txtRm.ModifiedChanged, txtKm.ModifiedChanged, txtPostNo.ModifiedChanged, txtAdr1.ModifiedChanged, txtAdr2.ModifiedChanged,
         txtTelno.ModifiedChanged, txtFaxno.ModifiedChanged, txtMail.ModifiedChanged, txtUrl.ModifiedChanged, txtBikou.ModifiedChanged, txtBikou2.ModifiedChanged, txtBikou3.ModifiedChanged, cboSiyoKbn.ModifiedChanged, txtSirskKbn1.ModifiedChanged, txtSirskKbn2.ModifiedChanged,
         txtSirskKbn3.ModifiedChanged, txtSirskKbn4.ModifiedChanged, txtSirskKbn5.ModifiedChanged, cboJigyou.ModifiedChanged, txtSirskBnrCd.ModifiedChanged,
         txtEigTntCd.ModifiedChanged, cboKakouPrnFl.ModifiedChanged, txtTikuCd.ModifiedChanged,
         txtSihskCd.ModifiedChanged, txtKaisyuCdTudo.ModifiedChanged, txtKaisyuCd1.ModifiedChanged, txtKaisyuCd2.ModifiedChanged, txtKaisyuCd3.ModifiedChanged, cboSimeYmd1.ModifiedChanged, cboSimeYmd2.ModifiedChanged, cboSimeYmd3.ModifiedChanged, cboTaxProcFl.ModifiedChanged,
         cboGenkakeFl.ModifiedChanged, cboTaxHsuFl.ModifiedChanged, cboKngHsuFl.ModifiedChanged, cboTkaSyurui.ModifiedChanged, txtTkaKakeRate.ModifiedChanged, cboChuPrnFl.ModifiedChanged, cboSokudenFl.ModifiedChanged,
         cboTesuuryoFl.ModifiedChanged, txtTegataSite.ModifiedChanged, txtKozaCd.ModifiedChanged, txtSousaiTokskCd.ModifiedChanged, txtYayoiHjo.ModifiedChanged, txtBugyoTorisk.ModifiedChanged, txtDaijinHjo.ModifiedChanged,
         txtFbBankCd.ModifiedChanged, txtFbBankNm.ModifiedChanged, txtFbBankkn.ModifiedChanged, txtFbSitenCd.ModifiedChanged, txtFbSitenNm.ModifiedChanged, txtFbSitenKn.ModifiedChanged, txtFbKozaNo.ModifiedChanged, cboFbKozaSyu.ModifiedChanged,
         txtFbKozaKn.ModifiedChanged, cboFbTakoFl.ModifiedChanged, cboFbFuriHouFl.ModifiedChanged, txtFbTesuryo.ModifiedChanged, cboFbTesuryoFl.ModifiedChanged

        ' The handler compares against the literal label text, so changing the text assigned to
        ' lblMode in txtCd_Validated must be matched here and in radSime_CheckedChanged.
        If lblMode.Text = "修正" Then
            Select Case True
                Case TypeOf sender Is GcTextBox
                    If CType(sender, GcTextBox).Modified Then
                        SubChangeMode(MyMode.KobetuEditChanged)
                    End If
                Case TypeOf sender Is GcNumber
                    If CType(sender, GcNumber).Modified Then
                        SubChangeMode(MyMode.KobetuEditChanged)
                    End If
                Case TypeOf sender Is GcDateTime
                    If CType(sender, GcDateTime).Modified Then
                        SubChangeMode(MyMode.KobetuEditChanged)
                    End If
                Case TypeOf sender Is GcComboBox
                    If CType(sender, GcComboBox).Modified Then
                        SubChangeMode(MyMode.KobetuEditChanged)
                    End If
                Case TypeOf sender Is CheckBox
                    SubChangeMode(MyMode.KobetuEditChanged)

            End Select
        End If

    End Sub

    '******************************************************************************
    '　機能：値変更イベント
    '　概要:
    '　備考：
    '******************************************************************************
    Private Sub radSime_CheckedChanged(sender As Object, e As EventArgs) _
      Handles radSimeTudo.CheckedChanged, radSimeTuki.CheckedChanged, radSimeSyu.CheckedChanged

        If lblMode.Text = "修正" Then
            SubChangeMode(MyMode.KobetuEditChanged)
        End If
    End Sub

#Region "更新処理"

    ''' <summary>
    ''' Runs on the BackgroundWorker thread and stores the return value of KousinSirsk as e.Result
    ''' for RunWorkerCompleted.
    ''' </summary>
    Private Sub bgWorkerKousin_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerKousin.DoWork
        Try

            ' -255 is preset as the failure result. An exception from KousinSirsk is passed on
            ' to RunWorkerCompleted through e.Error.
            e.Result = -255

            Dim intRsltKousin As Integer = -255

            intRsltKousin = KousinSirsk()


            e.Result = intRsltKousin

        Catch ex As Exception
            Throw
        End Try
    End Sub


    Private Sub bgWorkerKousin_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerKousin.ProgressChanged

    End Sub

    ''' <summary>
    ''' Runs after the save. An exception from DoWork shows its message and then calls
    ''' FK01_FncToTopGamenEx. A result of -255 calls FK01_FncToTopGamenEx without a message. Any
    ''' other result reopens the list panel or the individual panel, depending on m_curTaisyo.
    ''' </summary>
    Private Sub bgWorkerKousin_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerKousin.RunWorkerCompleted

        Dim strErrInfo As String = ""

        Try

            If e.Error IsNot Nothing Then
                MessageBox.Show(e.Error.Message, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                FK01_FncToTopGamenEx(Me.Handle, strErrInfo)
            ElseIf CInt(e.Result) = -255 Then
                FK01_FncToTopGamenEx(Me.Handle, strErrInfo)

            Else
                ' m_curTaisyo decides which view is rebuilt after a successful save.
                If m_curTaisyo = enmTaisyo.Itiran Then
                    ShowItiranPanel()
                Else
                    ShowKobetuPanel("")
                End If
            End If


        Catch ex As Exception

            With New StackTrace().GetFrame(0)
                strErrInfo = ex.Message & vbCrLf & vbCrLf _
                    & .GetMethod().ReflectedType.ToString & vbCrLf _
                    & .GetMethod().Name
            End With

        Finally
            ' Re-enables the form, restores the cursor and ends the progress animation on every
            ' outcome. Only errors raised inside this handler are shown here, because DoWork
            ' errors were already shown above.
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            Ani_ProgressRev1.EndDsp()
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try


    End Sub

#End Region


End Class
