' Event handlers of the product registration form. Validating a typed product code either loads
' the existing product into the individual panel for editing or opens the panel for a new product,
' depending on what m_clsHin finds and on the m_kengen* permission flags. Once lblMode reads "修正",
' edits to the fields and the lot radio buttons switch the form to the changed-edit mode through
' SubChangeMode. The lot/normal radio buttons also limit which cost and inventory methods can be
' chosen. A BackgroundWorker runs KousinHin off the UI thread, and its completion handler either
' returns to the top screen or redisplays the list or individual panel.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType

Imports System.Runtime.InteropServices
Imports System.Drawing.Printing

Imports GrapeCity.Win
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.MultiRow


Imports GrapeCity.Win.CalendarGrid
Imports System.ComponentModel
Imports VBReport.Document
Imports VBReport.CellReport


Partial Public Class FRM_M52_001
    Inherits FRM_COM01_001

#Region "イベント(コントロール)"

    '-------------------------------------------------------------------------------
    '　商品コード
    '-------------------------------------------------------------------------------
    Private Sub txtCd_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCd.Validated

        ' Collects the message to show, whether it comes from the m_clsHin calls or from the Catch
        ' block; Finally shows it once, whichever way the Try block is left.
        Dim strMsg As String = ""

        Try
            '空 コード未入力時処理無し
            If txtCd.Text = "" Then Exit Try

            '　読み取り専用　（これは起こり得ないはず!!）
            If txtCd.ReadOnly = True Then
                ' A read-only code means the product is already loaded or being added, so the
                ' lookup is skipped and focus just moves to the name field.
                Me.ActiveControl = txtNm1
                Exit Try
            End If

            ' The form is disabled during the lookup. Finally re-enables it and resets the cursor
            ' on every exit path, including each Exit Try below.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '　入力されたコードが登録済みのコードの中にあるかチェック（大文字・小文字違いも含む）
            Dim intSts As Integer = 0
            ' A negative status stops the lookup. Only -100, a code that is already registered
            ' with a different letter case, clears the field; any other negative status keeps the
            ' text and relies on strMsg for its message.
            intSts = m_clsHin.CheckCd_Lower(txtCd.Text, strMsg)
            If intSts < 0 Then
                If intSts = -100 Then
                    MessageBox.Show("大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません", _
                                    "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtCd.Text = ""
                    Me.ActiveControl = txtCd
                End If
                Exit Try
            End If

            '　該当する商品があるか検索する
            m_clsHin.m_Joken.Initialize()
            ' Both Cd1 and Cd2 get the typed code, so the search condition covers only that one
            ' code.
            m_clsHin.m_Joken.Cd1 = txtCd.Text
            m_clsHin.m_Joken.Cd2 = txtCd.Text
            ' GetHin fills m_hinData. A negative status is an error, 15 means no product was
            ' found, and any other status means the product is read from m_hinData(0).
            intSts = m_clsHin.GetHin(m_hinData, strMsg)
            If intSts < 0 Then   '　エラー時
                Exit Try
            End If

            ' No matching product: the panel opens in add mode if the user may add; otherwise the
            ' code is rejected.
            If intSts = 15 Then                 '　該当なし
                '　権限あり -> 新規追加　
                If m_kengenAdd = True Then

                    lblMode.Visible = True
                    ' The code is locked so it cannot change while the new product is entered; the
                    ' ReadOnly check above relies on this.
                    txtCd.ReadOnly = True
                    pnlKobetuBody.Enabled = True
                    ' The form is re-enabled before focus moves to txtNm1, because a control on a
                    ' disabled form cannot take focus.
                    Me.Enabled = True
                    Me.Cursor = Cursors.Default

                    pnlKobetuBody.Visible = True
                    Me.ActiveControl = txtNm1

                    ' A new product has no record yet, so the lot setting is editable here, unlike
                    ' the edit path, where DEN_CNT decides.
                    With pnlLotFl
                        .Enabled = True
                        .BackColor = Color.Transparent
                    End With

                    ' The stock combo is editable only for non-lot products, which matches what
                    ' radSiyoOn_CheckedChanged does when the lot radio changes.
                    If radLotFl_Lot.Checked = True Then
                        '2015.04.01 在庫の有り・無しの位置付表示・非表示対応　START
                        cboZaikoYouhi.Enabled = False
                        '2015.04.01 在庫の有り・無しの位置付表示・非表示対応　END
                    Else
                        '2015.04.01 在庫の有り・無しの位置付表示・非表示対応　START
                        cboZaikoYouhi.Enabled = True
                        '2015.04.01 在庫の有り・無しの位置付表示・非表示対応　END
                    End If
                    Call SubChangeMode(MyMode.KobetuAdd, False)

                Else
                    ' Without add permission the code is cleared and focus returns to it, so a
                    ' different code can be typed.
                    MessageBox.Show("追加権限がないので新しい商品は登録できません", _
                                    "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtCd.Text = ""
                    Me.ActiveControl = txtCd
                End If
                ' Leaving through Exit Try still runs Finally, which re-enables the form and
                ' restores the cursor.
                Exit Try

            Else                                          '　該当あり
                '　権限がない場合は修正もできない
                If m_kengenHyj = False And m_kengenEdt = False And m_kengenDel = False Then
                    ' The record is refused only when the user has none of the display, edit and
                    ' delete permissions. Any one of them is enough to view it.
                    MessageBox.Show("権限が無いので表示できません", _
                                    "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtCd.Text = ""
                    Me.ActiveControl = txtCd
                    Exit Try
                End If

                '　権限がない場合、警告して変更はできないようにする
                If m_kengenEdt = False Then
                    ' A user with only display or delete permission sees this warning, but the
                    ' record is still loaded and shown.
                    MessageBox.Show("修正権限がないので修正後の登録はできません", _
                                    "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

                pnlKobetuBody.Visible = True
                ' Other handlers treat "修正" as the edit-mode marker. It is set before the fields
                ' are filled, so the change events raised by the fill below already run in edit
                ' mode.
                lblMode.Text = "修正"
                lblMode.BackColor = FK01.gcolorModeEdt
                lblMode.Visible = True

                ' Only the first element of m_hinData is used. GetHin returned a status other than
                ' 15 and not negative.
                With m_hinData(0)
                    txtCd.ReadOnly = True
                    txtNm1.Text = Trim(.NM1)
                    txtNm2.Text = Trim(.NM2)

                    ' The stored flag becomes a checkbox state: any value other than InjiOn leaves
                    ' the box unchecked.
                    If .SUNPOU_INJI_FL = genmSunpouInjiFl.InjiOn Then
                        chkSunpouInjiFL.Checked = True
                    Else
                        chkSunpouInjiFL.Checked = False
                    End If

                    If .KANSEIHIN_FL = genmKanseihinFl.Kanseihin Then
                        chkKanseihinFl.Checked = True
                    Else
                        chkKanseihinFl.Checked = False
                    End If
                    txtKm.Text = Trim(.KM)
                    txtRm.Text = Trim(.RM)

                    txtSunpou1.Value = .SUNPOU_1
                    txtSunpou2.Value = .SUNPOU_2
                    txtSunpou3.Value = .SUNPOU_3
                    txtSunpou4.Value = .SUNPOU_4

                    '2015.04.01 在庫の有り・無しの位置付表示・非表示対応　START

                    If .LOT_FL = genmLotFl.LOT Then
                        ' Checking the lot radio, if it changes state, raises
                        ' radSiyoOn_CheckedChanged. That handler leaves only the Lot items in
                        ' cboGenkaHou and cboTanaHou and sets cboZaikoYouhi to index 1; the later
                        ' calls for these combos then set them from the stored record.
                        radLotFl_Lot.Checked = True
                        cboZaikoYouhi.Enabled = False
                    Else
                        radLotFl_Normal.Checked = True
                    End If

                    ' Once slips exist (DEN_CNT not zero) the lot panel is locked. With no slips
                    ' it is unlocked, and the stock combo is also enabled here, even for lot
                    ' products.
                    If .DEN_CNT <> 0 Then
                        With pnlLotFl
                            .Enabled = False
                            .BackColor = CtlDef.lockedBackColor
                        End With
                    Else
                        With pnlLotFl
                            .Enabled = True
                            .BackColor = Color.Transparent
                            cboZaikoYouhi.Enabled = True
                        End With
                    End If


                    ' A nonzero KANSEIHIN_CNT locks the finished-goods checkbox. The same lock
                    ' color as the lot panel marks it as fixed.
                    If .KANSEIHIN_CNT <> 0 Then
                        With chkKanseihinFl
                            .Enabled = False
                            .BackColor = CtlDef.lockedBackColor
                        End With
                    Else
                        With chkKanseihinFl
                            .Enabled = True
                            .BackColor = Color.Transparent
                            chkKanseihinFl.Enabled = True
                        End With
                    End If

                    cboSurTaniNm.Text = Trim(.SUR_TANI_NM)

                    If .SIYO_KBN = genmSiyoKbn.SiyoOn Then
                        radSiyoOn.Checked = True
                    Else
                        radSiyoOff.Checked = True
                    End If

                    '●在庫の管理に於いてロットで管理している場合、2008/09 変更
                    If .LOT_FL = genmLotFl.LOT Then
                        cboZaikoYouhi.Enabled = False
                    End If

                    FK04.FK04_GetComboSelectIndex(cboJigyou, .JIGYOU_CD, True, 0, 0)

                    txtKousyuCd.Text = .KOUSYU_CD
                    lblKousyuNm.Text = .KOUSYU_NM
                    txtKeijouCd.Text = .KEIJOU_CD
                    lblKeijouNm.Text = .KEIJOU_NM
                    txtHyoumenCd.Text = .HYOMEN_CD
                    lblHyoumen.Text = .HYOMEN_NM
                    lblMetuke.Text = .METUKE

                    txtHinBnrCd1.Text = .HIN_BNR_CD1
                    lblHinBnrNm1.Text = .HIN_BNR_NM1
                    txtHinBnrCd2.Text = .HIN_BNR_CD2
                    lblHinBnrNm2.Text = .HIN_BNR_NM2
                    txtHinBnrCd3.Text = .HIN_BNR_CD3
                    lblHinBnrNm3.Text = .HIN_BNR_NM3
                    txtHinBnrCd4.Text = .HIN_BNR_CD4
                    lblHinBnrNm4.Text = .HIN_BNR_NM4
                    txtHinBnrCd5.Text = .HIN_BNR_CD5
                    lblHinBnrNm5.Text = .HIN_BNR_NM5
                    txtHinBnrCd6.Text = .HIN_BNR_CD6
                    lblHinBnrNm6.Text = .HIN_BNR_NM6

                    '支払明細オプションがありの場合
                    If gunyMIHARAI_OPTION = genmMiharaiOption.Ari Then
                        ' A stored value of exactly 1 checks the box; any other value leaves it
                        ' unchecked.
                        If .SYOKEIHI_FL = 1 Then
                            chkSyokeihiFl.Checked = True
                        Else
                            chkSyokeihiFl.Checked = False
                        End If
                        ' The handler is called directly because CheckedChanged fires only when
                        ' Checked actually changes. Calling it here applies its effect even when
                        ' the box was already in the loaded state.
                        chkSyokeihiFl_CheckedChanged(Nothing, Nothing)
                        txtBugyoKariKmk.Text = .BUGYO_KARI_KMK
                        txtDaijinKariKmk.Text = .DAIJIN_KARI_KMK
                        txtYayoiKariKmk.Text = .YAYOI_KARI_KMK
                        If .BUGYO_KARI_HJO_FL = 1 Then
                            chkKariHjoFl.Checked = True
                        Else
                            chkKariHjoFl.Checked = False
                        End If
                        ' The handler is called directly for the same reason as chkSyokeihiFl
                        ' above: the loaded state must take effect even if the checkbox did not
                        ' change.
                        chkKariHjoFl_CheckedChanged(Nothing, Nothing)
                        txtBugyoKariHjo.Text = .BUGYO_KARI_HJO
                        txtDaijinKariHjo.Text = .DAIJIN_KARI_HJO
                        txtYayoiKariHjo.Text = .YAYOI_KARI_HJO
                        '　伝票が存在する（ゼロでない）場合、消費税管理は変更できないようにする
                        If .DEN_CNT > intcZERO Then
                            chkSyokeihiFl.Enabled = False
                            chkSyokeihiFl.BackColor = CtlDef.lockedBackColor
                        End If
                    End If

                    FK04.FK04_GetComboSelectIndex(cboKazeiUricd, .KAZEI_URICD, True, 0, 0)
                    FK04.FK04_GetComboSelectIndex(cboKazeiSircd, .KAZEI_SIRCD, True, 0, 0)
                    FK04.FK04_GetComboSelectIndex(cboHinSyuCdHtu, .HIN_SYU_CD_HTU, True, 0, 0)  '2019/01/28 期初品区分追加
                    FK04.FK04_GetComboSelectIndex(cboHinSyuCdSir, .HIN_SYU_CD_SIR, True, 0, 0)  '2019/01/28 期初品区分追加
                    FK04.FK04_GetComboSelectIndex(cboHinSyuCdJyu, .HIN_SYU_CD_JYU, True, 0, 0)  '2019/01/28 期初品区分追加
                    FK04.FK04_GetComboSelectIndex(cboHinSyuCdUri, .HIN_SYU_CD_URI, True, 0, 0)  '2019/01/28 期初品区分追加
                    FK04.FK04_GetComboSelectIndex(cboHinSyuCdNsk, .HIN_SYU_CD_NSK, True, 0, 0)  '2019/01/28 期初品区分追加
                    FK04.FK04_GetComboSelectIndex(cboHinSyuCdPrd, .HIN_SYU_CD_PRD, True, 0, 0)  '2019/01/28 期初品区分追加

                    txtHinKbn1.Text = .HIN_KBN1                               '2019/01/30 品区分
                    txtHinKbn2.Text = .HIN_KBN2                               '2019/01/30 品区分
                    txtHinKbn3.Text = .HIN_KBN3                               '2019/01/30 品区分
                    txtHinKbn4.Text = .HIN_KBN4                               '2019/01/30 品区分
                    txtHinKbn5.Text = .HIN_KBN5                               '2019/01/30 品区分

                    txtTaniJur.Value = .TANI_JUR
                    ' LEAD_TIME is converted to Decimal before it is assigned to the numeric
                    ' editor's Value.
                    txtLeadTime.Value = CType(.LEAD_TIME, Decimal)  '2015.09.09 ＬＴを追加

                    ' The numeric division code is converted to a String before the combo lookup,
                    ' like the other coded combos below.
                    FK04.FK04_GetComboSelectIndex(cboSurKanriKbn, CType(.SUR_KANRI_KBN, String), True, 0, 0)

                    ' The Text assignment is then overridden by SelectedIndex. Exactly "P" selects
                    ' index 0, and any other value, including blank, selects index 1.
                    cboTankaKbn.Text = Trim(.TANKA_KBN)
                    cboGTankaKbn.Text = Trim(.G_TANKA_KBN)
                    If .TANKA_KBN = "P" Then
                        cboTankaKbn.SelectedIndex = 0
                    Else
                        cboTankaKbn.SelectedIndex = 1
                    End If
                    ' Same rule for the G price class: "P" gives index 0, anything else gives
                    ' index 1.
                    If .G_TANKA_KBN = "P" Then
                        cboGTankaKbn.SelectedIndex = 0
                    Else
                        cboGTankaKbn.SelectedIndex = 1
                    End If

                    ' CStr(CInt(...)) turns the stored flag into the string key passed to
                    ' FK04_GetComboSelectIndex; for example, 2 becomes "2".
                    FK04.FK04_GetComboSelectIndex(cboKngHsuFl, CStr(CInt(.KNG_HSU_FL)), True, 0, 0)
                    FK04.FK04_GetComboSelectIndex(cboJurHsuFl, CStr(CInt(.JUR_HSU_FL)), True, 0, 0)
                    FK04.FK04_GetComboSelectIndex(cboKakerituYouhi, CStr(CInt(.KAKERITU_YOUHI)), True, 0, 0)

                    '2015.04.01 在庫の有り・無しの位置付表示・非表示対応　START
                    FK04.FK04_GetComboSelectIndex(cboZaikoYouhi, CStr(CInt(.ZAIKO_YOUHI)), True, 0, 0)
                    '2015.04.01 在庫の有り・無しの位置付表示・非表示対応　END

                    FK04.FK04_GetComboSelectIndex(cboTanaHou, CStr(CInt(.TANA_HOU)), True, 0, 0)
                    ' Runs after the lot radio has been set, so the stored method wins over the
                    ' default the radio handler chose.
                    FK04.FK04_GetComboSelectIndex(cboGenkaHou, CStr(CInt(.GENKA_HOU)), True, 0, 0)

                    FK04.FK04_GetComboSelectIndex(cboYoteiSurYouhi, CStr(CInt(.YOTEI_SUR_YOUHI)), True, 0, 0)
                    ' The planned quantity is loaded no matter which option cboYoteiSurYouhi
                    ' shows.
                    txtYoteiSur.Value = .YOTEI_SUR

                    txtBikou.Text = .BIKOU
                    txtBikou2.Text = .BIKOU2
                    txtBikou3.Text = .BIKOU3

                    txtSunpou_1_Tani.Text = .SUNPOU_1_TANI
                    txtSunpou_2_Tani.Text = .SUNPOU_2_TANI
                    txtSunpou_3_Tani.Text = .SUNPOU_3_TANI
                    txtSunpou_4_Tani.Text = .SUNPOU_4_TANI

                    txtTokskCd.Text = .TOKSK_CD
                    lblTokskRm.Text = .TOKSK_RM
                    txtSirskCd.Text = .SIRSK_CD
                    lblSirskRm.Text = .SIRSK_RM

                    txtSurHgenTnkNuki.Value = .SUR_HGEN_TNK_NUKI

                    txtJurHgenTnkNuki.Value = .JUR_HGEN_TNK_NUKI

                    txtSurHuriTnkNuki.Value = .SUR_HURI_TNK_NUKI

                    txtJurHuriTnkNuki.Value = .JUR_HURI_TNK_NUKI

                    ' Trimmed before display, so padding from the stored field does not reach the
                    ' date box.
                    txtChgTnkYmd.Text = .CHG_TNK_YMD.Trim

                    '　売上単価１～４(抜き)
                    txtSurUriTnk1_Nuki.Value = .SUR_URI_TNK1_NUKI
                    ' The four selling prices (excluding tax) are copied one per box.
                    txtSurUriTnk2_Nuki.Value = .SUR_URI_TNK2_NUKI
                    txtSurUriTnk3_Nuki.Value = .SUR_URI_TNK3_NUKI
                    txtSurUriTnk4_Nuki.Value = .SUR_URI_TNK4_NUKI

                    '　受託売上単価１～４(抜き)
                    txtJurUriTnk1_Nuki.Value = .JUR_URI_TNK1_NUKI
                    ' Same mapping for the four contract selling prices.
                    txtJurUriTnk2_Nuki.Value = .JUR_URI_TNK2_NUKI
                    txtJurUriTnk3_Nuki.Value = .JUR_URI_TNK3_NUKI
                    txtJurUriTnk4_Nuki.Value = .JUR_URI_TNK4_NUKI

                    txtSurZaiTnk.Value = .SUR_ZAI_TNK
                    txtJurZaiTnk.Value = .JUR_ZAI_TNK

                    '　以下変更前（抜き）のデータがあればセット
                    txtSurHuriTnkNuki_Bf.Value = .SUR_HURI_TNK_NUKI_BF

                    ' The _BF values are the values from before the price change, shown beside the
                    ' current ones.
                    txtJurHuriTnkNuki_Bf.Value = .JUR_HURI_TNK_NUKI_BF

                    '　売上単価１～４(抜き)
                    txtSurUriTnk1_Nuki_Bf.Value = .SUR_URI_TNK1_NUKI_BF
                    txtSurUriTnk2_Nuki_Bf.Value = .SUR_URI_TNK2_NUKI_BF
                    txtSurUriTnk3_Nuki_Bf.Value = .SUR_URI_TNK3_NUKI_BF
                    txtSurUriTnk4_Nuki_Bf.Value = .SUR_URI_TNK4_NUKI_BF

                    '　受託売上単価１～４(抜き)
                    txtJurUriTnk1_Nuki_Bf.Value = .JUR_URI_TNK1_NUKI_BF
                    txtJurUriTnk2_Nuki_Bf.Value = .JUR_URI_TNK2_NUKI_BF
                    txtJurUriTnk3_Nuki_Bf.Value = .JUR_URI_TNK3_NUKI_BF
                    txtJurUriTnk4_Nuki_Bf.Value = .JUR_URI_TNK4_NUKI_BF

                    txtSurZaiTnk.Value = .SUR_ZAI_TNK
                    txtJurZaiTnk.Value = .JUR_ZAI_TNK


                    txtSurHsirTnkNuki.Value = .SUR_HSIR_TNK_NUKI

                    txtJurHsirTnkNuki.Value = .JUR_HSIR_TNK_NUKI
                    ' The last-day date is shown through Com06_DayFmt, and the price next to it
                    ' through the display format for price decimals.
                    lblEnduDay.Text = Com06.Com06_DayFmt(.SUR_ENDU_DAY)

                    ' gstrFmtTankaSyosuDisp sets how many decimals the label shows. Labels are
                    ' used because these values are display only.
                    lblSurEnduTnkNuki.Text = Format(.SUR_ENDU_TNK_NUKI, gstrFmtTankaSyosuDisp)

                    lblJurEnduDay.Text = Com06.Com06_DayFmt(.JUR_ENDU_DAY)

                    lblJurEnduTnkNuki.Text = Format(.JUR_ENDU_TNK_NUKI, gstrFmtTankaSyosuDisp)

                    lblEndsDay.Text = Com06.Com06_DayFmt(.SUR_ENDS_DAY)

                    lblSurEndsTnkNuki.Text = Format(.SUR_ENDS_TNK_NUKI, gstrFmtTankaSyosuDisp)

                    lblJurEndsDay.Text = Com06.Com06_DayFmt(.JUR_ENDS_DAY)

                    lblJurEndsTnkNuki.Text = Format(.JUR_ENDS_TNK_NUKI, gstrFmtTankaSyosuDisp)

                    lblMntYmd.Text = .MNT_YMD
                    lblInpman.Text = .INPMAN
                    ' The counter is shown with the 回 suffix; for example, CNTER = 3 is shown as
                    ' "3回".
                    lblCnter.Text = CType(.CNTER, String) & "回"
                End With

                ' Writes an operation-log entry recording that this product code was shown
                ' individually.
                FK01.FK01_WriteOpeLog("個別表示", "商品コード: " & txtCd.Text)

                ' Called after every field is filled, so that InitKobetuModified sees the loaded
                ' values as the starting state.
                InitKobetuModified()

                Me.Enabled = True
                Me.Cursor = Cursors.Default
                ' Focus goes to the name, because the code is now read-only.
                Me.ActiveControl = txtNm1

                ' Setting a checkbox during the fill calls SubChangeMode(KobetuEditChanged)
                ' through txtCd_ModifiedChanged. This call comes last so the form ends in plain
                ' edit mode.
                Call SubChangeMode(MyMode.KobetuEdit, False)

            End If

        Catch ex As Exception
            ' A new StackTrace taken here has this method at frame 0, so the message names this
            ' class and method after the exception text.
            Dim r As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message _
                            & vbCrLf _
                            & vbCrLf _
                            & r.GetMethod.ReflectedType.ToString _
                            & vbCrLf _
                            & r.GetMethod.Name
        Finally

            ' Finally shows the collected message and then restores the form and cursor on every
            ' path.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' The abbreviated name is filled from the first name only while it is blank, so text the user
    ''' typed there is never overwritten.
    ''' </summary>
    Private Sub txtNm1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNm1.Validated

        If Trim(txtRm.Text) = "" Then

            txtRm.Text = txtNm1.Text

        End If

    End Sub
    ''' <summary>
    ''' Moving focus away after a choice from the reference list lets txtCd validate, which runs the
    ''' lookup in txtCd_Validated.
    ''' </summary>
    Private Sub txtCd_SansyoSelected(ByRef sender As Object, ByVal Cd As String) Handles txtCd.SansyoSelected

        SelectNextControl(CType(sender, Control), True, True, True, True)

    End Sub
    ''' <summary>
    ''' The search box takes the IME mode and input format of the code field, and its old text is
    ''' cleared so text typed for another field does not remain.
    ''' </summary>
    Private Sub radSearchCd_CheckedChanged(sender As Object, e As EventArgs) Handles radSearchCd.CheckedChanged

        If radSearchCd.Checked = True Then

            txtJoken.Text = ""
            txtJoken.ImeMode = txtCd.ImeMode
            txtJoken.Format = txtCd.Format

        End If

    End Sub
    ''' <summary>
    ''' Same as for the code: the search box now follows the name field's IME mode and input format.
    ''' </summary>
    Private Sub radSearchNm_CheckedChanged(sender As Object, e As EventArgs) Handles radSearchNm.CheckedChanged

        If radSearchNm.Checked = True Then

            txtJoken.Text = ""
            txtJoken.ImeMode = txtNm1.ImeMode
            txtJoken.Format = txtNm1.Format

        End If

    End Sub
    ''' <summary>
    ''' Same as for the code: the search box now follows the kana field's IME mode and input format.
    ''' </summary>
    Private Sub radSearchKm_CheckedChanged(sender As Object, e As EventArgs) Handles radSearchKm.CheckedChanged

        If radSearchKm.Checked = True Then

            txtJoken.Text = ""
            txtJoken.ImeMode = txtKm.ImeMode
            txtJoken.Format = txtKm.Format

        End If

    End Sub
    '変更内容を確認
    Private Sub txtCd_ModifiedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles txtSurZaiTnk.ModifiedChanged, txtBikou.ModifiedChanged, _
                        txtJurZaiTnk.ModifiedChanged, txtHyoumenCd.ModifiedChanged, _
                        cboHinSyuCdPrd.ModifiedChanged, txtBikou2.ModifiedChanged, _
                        txtBikou3.ModifiedChanged, txtSunpou_1_Tani.ModifiedChanged, _
                        txtSunpou_2_Tani.ModifiedChanged, txtSunpou_3_Tani.ModifiedChanged, _
                        txtSunpou_4_Tani.ModifiedChanged, chkKanseihinFl.CheckedChanged, _
                        txtNm1.ModifiedChanged, txtNm2.ModifiedChanged, txtKm.ModifiedChanged, txtRm.ModifiedChanged, _
                        txtSunpou1.ModifiedChanged, txtSunpou2.ModifiedChanged, txtSunpou3.ModifiedChanged, txtSunpou4.ModifiedChanged, _
                        cboSurTaniNm.ModifiedChanged, cboJigyou.ModifiedChanged, txtKousyuCd.ModifiedChanged, txtKeijouCd.ModifiedChanged, _
                        txtHinBnrCd1.ModifiedChanged, txtHinBnrCd2.ModifiedChanged, txtHinBnrCd3.ModifiedChanged, _
                        txtHinBnrCd4.ModifiedChanged, txtHinBnrCd5.ModifiedChanged, txtHinBnrCd6.ModifiedChanged, _
                        cboKazeiUricd.ModifiedChanged, cboKazeiSircd.ModifiedChanged, cboHinSyuCdHtu.ModifiedChanged, _
                        cboHinSyuCdSir.ModifiedChanged, cboHinSyuCdJyu.ModifiedChanged, cboHinSyuCdUri.ModifiedChanged, _
                        cboHinSyuCdNsk.ModifiedChanged, txtHinKbn1.ModifiedChanged, txtHinKbn2.ModifiedChanged, _
                        txtHinKbn3.ModifiedChanged, txtHinKbn4.ModifiedChanged, txtHinKbn5.ModifiedChanged, _
                        txtTaniJur.ModifiedChanged, txtLeadTime.ModifiedChanged, cboSurKanriKbn.ModifiedChanged, _
                        cboTankaKbn.ModifiedChanged, cboGTankaKbn.ModifiedChanged, cboKngHsuFl.ModifiedChanged, _
                        cboJurHsuFl.ModifiedChanged, cboKakerituYouhi.ModifiedChanged, cboZaikoYouhi.ModifiedChanged, _
                        cboTanaHou.ModifiedChanged, cboGenkaHou.ModifiedChanged, cboYoteiSurYouhi.ModifiedChanged, _
                        txtYoteiSur.ModifiedChanged, txtTokskCd.ModifiedChanged, txtSirskCd.ModifiedChanged, _
                        chkSunpouInjiFL.CheckedChanged, chkSyokeihiFl.CheckedChanged, chkKariHjoFl.CheckedChanged, _
                        txtBugyoKariKmk.ModifiedChanged, txtDaijinKariKmk.ModifiedChanged, txtYayoiKariKmk.ModifiedChanged, _
                        txtBugyoKariHjo.ModifiedChanged, txtDaijinKariHjo.ModifiedChanged, txtYayoiKariHjo.ModifiedChanged, _
                        txtSurHgenTnkNuki.ModifiedChanged, txtJurHgenTnkNuki.ModifiedChanged, _
                        txtSurHuriTnkNuki.ModifiedChanged, txtJurHuriTnkNuki.ModifiedChanged, txtChgTnkYmd.ModifiedChanged, _
                        txtSurUriTnk1_Nuki.ModifiedChanged, txtSurUriTnk2_Nuki.ModifiedChanged, _
                        txtSurUriTnk3_Nuki.ModifiedChanged, txtSurUriTnk4_Nuki.ModifiedChanged, _
                        txtJurUriTnk1_Nuki.ModifiedChanged, txtJurUriTnk2_Nuki.ModifiedChanged, _
                        txtJurUriTnk3_Nuki.ModifiedChanged, txtJurUriTnk4_Nuki.ModifiedChanged, _
                        txtSurHuriTnkNuki_Bf.ModifiedChanged, txtJurHuriTnkNuki_Bf.ModifiedChanged, _
                        txtSurUriTnk1_Nuki_Bf.ModifiedChanged, txtSurUriTnk2_Nuki_Bf.ModifiedChanged, _
                        txtSurUriTnk3_Nuki_Bf.ModifiedChanged, txtSurUriTnk4_Nuki_Bf.ModifiedChanged, _
                        txtJurUriTnk1_Nuki_Bf.ModifiedChanged, txtJurUriTnk2_Nuki_Bf.ModifiedChanged, _
                        txtJurUriTnk3_Nuki_Bf.ModifiedChanged, txtJurUriTnk4_Nuki_Bf.ModifiedChanged, _
                        txtSurHsirTnkNuki.ModifiedChanged, txtJurHsirTnkNuki.ModifiedChanged


        ' Changes count only while lblMode reads "修正". In add mode these events do not change the
        ' mode.
        If lblMode.Text = "修正" Then
            '比較の前にデータ型をチェックする
            Select Case True
                ' Select Case True runs the first Case whose type test is true. The editor cases
                ' react only when the control's Modified flag is set.
                Case TypeOf sender Is GrapeCity.Win.Editors.GcTextBox
                    If CType(sender, GrapeCity.Win.Editors.GcTextBox).Modified Then
                        Call SubChangeMode(MyMode.KobetuEditChanged, False)
                    End If
                Case TypeOf sender Is GrapeCity.Win.Editors.GcNumber
                    If CType(sender, GrapeCity.Win.Editors.GcNumber).Modified Then
                        Call SubChangeMode(MyMode.KobetuEditChanged, False)
                    End If
                Case TypeOf sender Is GrapeCity.Win.Editors.GcDateTime
                    If CType(sender, GrapeCity.Win.Editors.GcDateTime).Modified Then
                        Call SubChangeMode(MyMode.KobetuEditChanged, False)
                    End If
                Case TypeOf sender Is GrapeCity.Win.Editors.GcComboBox
                    If CType(sender, GrapeCity.Win.Editors.GcComboBox).Modified Then
                        Call SubChangeMode(MyMode.KobetuEditChanged, False)
                    End If
                ' CheckBox has no Modified flag, so any CheckedChanged counts as an edit.
                Case TypeOf sender Is CheckBox
                    Call SubChangeMode(MyMode.KobetuEditChanged, False)

            End Select
        End If

    End Sub

    '2011.07.01 要望により以下追加
    '　変更伝票作成有り　と　ロット管理あり　をくっつけるため
    Private Sub radSiyoOn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSiyoOn.CheckedChanged, radLotFl_Lot.CheckedChanged, radLotFl_Normal.CheckedChanged

        ' In edit mode, any change of these radio buttons marks the record as changed.
        If lblMode.Text = "修正" Then               '('２００９．０４．１６)
            Call SubChangeMode(MyMode.KobetuEditChanged, False)
        End If

        ' Both buttons of a group raise CheckedChanged when the choice moves, one unchecking and
        ' one checking. Testing the sender and its Checked state means only the newly checked
        ' button runs the combo logic.
        If CType(sender, Control) Is radLotFl_Lot And radLotFl_Lot.Checked = True Then

            '　原価計算方法
            With cboGenkaHou
                Dim i As Integer
                For i = 0 To .Items.Count - 1
                    ' Each item's Tag holds the integer method code compared with the genmGenkaHou
                    ' values. For lot control only the Lot item stays visible, and it is selected.
                    If CType(.Items(i).Tag, Integer) = genmGenkaHou.Lot Then
                        .SelectedIndex = i
                        .Items(i).Visible = True
                    Else
                        .Items(i).Visible = False
                    End If
                Next
            End With
            '　棚卸単価計算方法
            With cboTanaHou
                Dim i As Integer
                For i = 0 To .Items.Count - 1
                    ' Same rule for the inventory valuation method: only the Lot item stays
                    ' visible and selected.
                    If CType(.Items(i).Tag, Integer) = genmTanaHou.Lot Then
                        .SelectedIndex = i
                        .Items(i).Visible = True
                    Else
                        .Items(i).Visible = False
                    End If
                Next
            End With
            With cboZaikoYouhi
                ' For lot products the stock combo is fixed at index 1 and disabled.
                .SelectedIndex = 1
                .Enabled = False
            End With

        ElseIf CType(sender, Control) Is radLotFl_Normal And radLotFl_Normal.Checked = True Then

            With cboGenkaHou
                Dim i As Integer
                For i = 0 To .Items.Count - 1
                    ' For normal products the Lot item is hidden, and the item whose code equals
                    ' gunyGENKA_HOU is selected.
                    If CType(.Items(i).Tag, Integer) = genmGenkaHou.Lot Then
                        .Items(i).Visible = False
                    Else
                        If CType(.Items(i).Tag, Integer) = gunyGENKA_HOU Then
                            .SelectedIndex = i
                        End If
                        .Items(i).Visible = True
                    End If
                Next
                ' If no item matched and nothing is selected, the first item is taken, so the
                ' combo never stays empty.
                If .SelectedIndex = -1 Then .SelectedIndex = 0
            End With
            '　棚卸単価計算方法
            With cboTanaHou
                Dim i As Integer
                For i = 0 To .Items.Count - 1
                    If CType(.Items(i).Tag, Integer) = genmTanaHou.Lot Then
                        .Items(i).Visible = False
                    Else
                        ' The item matching gunyTANA_HOU is selected, and any item other than Lot
                        ' is shown.
                        If CType(.Items(i).Tag, Integer) = gunyTANA_HOU Then
                            .SelectedIndex = i
                        End If
                        .Items(i).Visible = True
                    End If
                Next
                ' Same fallback as the cost method: index 0 when nothing is selected.
                If .SelectedIndex = -1 Then .SelectedIndex = 0
            End With
            '　在庫表記の有無
            cboZaikoYouhi.Enabled = True

        End If

    End Sub
#End Region

#Region "イベント定義（System.ComponentModel.BackgroundWorker）"
    ''' <summary>
    ''' Runs on the worker thread. e.Result is preset to -255, so if KousinHin throws, the
    ''' completion handler sees -255.
    ''' </summary>
    Private Sub bgWorkerKousin_DoWork(ByVal sender As Object, _
                                      ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerKousin.DoWork
        Try

            '戻り値を初期化(UPDATEビルド機能（1）)
            e.Result = -255

            Dim intSts As Integer = -255
            ' KousinHin's status becomes e.Result. If KousinHin itself returns -255, this is
            ' handled the same way as an exception.
            intSts = KousinHin()

            '戻り値をセット(UPDATEビルド機能（1）)
            e.Result = intSts

        Catch ex As Exception
            MessageBox.Show(ex.Message, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub
    ''' <summary>
    ''' No progress is reported; the handler is empty.
    ''' </summary>
    Private Sub bgWorkerKousin_ProgressChanged(ByVal sender As Object, _
                                               ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerKousin.ProgressChanged

    End Sub
    '追加(UPDATEビルド機能（1）)
    Private Sub bgWorkerKousin_RunWorkerCompleted(ByVal sender As Object, _
                                            ByVal e As RunWorkerCompletedEventArgs) Handles bgWorkerKousin.RunWorkerCompleted
        ' Collects an exception message from the completion handling; Finally shows it.
        Dim strMsg As String = ""

        Try

            ' -255 (an exception, or that status from KousinHin) leads to FK01_FncToTopGamenEx
            ' with this form's handle. Any other status redisplays a panel.
            If CInt(e.Result) = -255 Then
                '接続閉塞チェック
                FK01.FK01_FncToTopGamenEx(Me.Handle, strMsg)
            Else
                ' m_curTaisyo decides which panel comes back: 0 shows the list, and any other
                ' value shows the individual panel.
                If m_curTaisyo = 0 Then
                    '一覧画面表示
                    Call ShowItiranPanel()
                Else
                    '個別画面表示
                    Call ShowKobetuPanel("")
                End If
            End If

        Catch ex As Exception
            Dim r As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message _
                            & vbCrLf _
                            & vbCrLf _
                            & r.GetMethod.ReflectedType.ToString _
                            & vbCrLf _
                            & r.GetMethod.Name
        Finally
            ' The form, cursor and progress display are restored on every path, including when an
            ' exception was caught.
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            ' Stops the Ani_ProgressRev1 progress display, so it does not remain after the update
            ' ends.
            Ani_ProgressRev1.EndDsp()

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

End Class
