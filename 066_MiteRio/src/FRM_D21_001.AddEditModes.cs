/*
 * Prepares the order-entry form for new entry (SubModeAdd_2) or for edit, reference or delete
 * (SubModeEdit_2), then switches its mode. Add mode fills the header from defaults, m_Sirsk and,
 * when m_Target.JDATA_NO is set, from m_HtuNew; edit mode fills it from the loaded m_HtuNew. Both
 * clear the post-update variables and m_HtuOld, run an entry check, fill the spread from
 * m_HtuNew.Bd, set up the tax total box, call RefreshTotal and only then call SubChangeMode. The
 * form is disabled during this work; a shared finally re-enables it, restores focus and shows any
 * message left in wErrMsg.
 */
#pragma warning disable CA1416
using System;
using System.Data;
using System.Diagnostics;
using System.Windows.Forms;
using GrapeCity.Win.Editors;
using FarPoint.Win.Spread;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio
{
    public partial class FRM_D21_001 : FRM_COM01_001
    {
        private void SubModeAdd_2()
        {
            bool wSira_Flg = false;

            string wErrMsg = "";
            Control wNextControl = null;
            FK02.gtypChokuso_Rec wChokuso = default;
            try
            {
                // Disabled first so input can't reach half-filled controls; the finally block
                // re-enables the form on every path, including the early returns below.
                Enabled = false;

                // DB更新後に使用する変数のクリア
                HensuuClear_On_DataInput();

                // 旧伝票用変数のクリア
                m_HtuOld.Initialize();

                // ノーマルモード遷移の可能性チェック
                if (ErrCheck_Add_1(ref wNextControl, ref wErrMsg) != 0)
                    return;

                // 画面構成
                SetRadKakouFl(m_Target.KAKOU_FL);

                // Each programmatic fill is followed by Modified = false so later checks treat the
                // value as not typed by the user.
                txtDenYmd.Text = m_KjnDate.DefaultDenYmd;
                txtDenYmd.Modified = false;

                txtNoukiYmd.Text = "";
                txtNoukiYmd.Modified = false;

                Ctl_GcColorText wTxt;

                // The code defaults to the login user when FK01.gunyINP_TAN_KBN is Login,
                // otherwise to the trimmed m_Sirsk.EIG_TNT_CD.
                wTxt = txtTanCd;
                if (FK01.gunyINP_TAN_KBN == FKDef.genmInpTanKbn.Login)
                    wTxt.Text = FK01.gstrInpMan;
                else
                    wTxt.Text = Strings.Trim(m_Sirsk.EIG_TNT_CD);
                wTxt.Modified = false;
                wTxt = null;

                // A negative result ends the method; wErrMsg isn't passed in, so nothing from this
                // lookup reaches the message shown in the finally block.
                if (FK02.FK02_Search_Tanto(txtTanCd.Text, false, FK02.FK02Siyokbn.SiyoAll, "", "") < 0)
                    return;

                // On success the lookup result in FK02.gusrFK02_Tanto becomes m_Tanto, and the
                // person name and office labels are shown from it.
                m_Tanto = FK02.gusrFK02_Tanto;

                var With_1 = m_Tanto;
                lblTanRm.Text = With_1.TAN_RM.Trim();
                lblJigyouRm.Text = With_1.JIGYOU_RM;

                txtGotantou.Text = "";

                txtChokusoCd.Text = "";
                txtChokusoCd.Modified = false;
                txtChokusoNm1.Text = "";
                txtChokusoNm2.Text = "";

                txtPostNo.Text = "";
                txtAdr1.Text = "";
                txtAdr2.Text = "";
                txtTelNo.Text = "";

                if (FK01.gkinoHTU_USE_CHOKUSOSAKI & wSira_Flg)
                {
                    // 納入先現場が最も多かった納入先を取得
                    if (GetChokusosaki_HindoMax(m_Sirsk.CD, ref wChokuso, ref wErrMsg) < 0)
                        return;

                    // Fields are filled only when a non-empty code came back; address, postcode
                    // and phone are copied only when the address option is also on.
                    if (Strings.StrComp(wChokuso.CHOKUSO_CD, "", CompareMethod.Binary) != 0)
                    {
                        txtChokusoCd.Text = wChokuso.CHOKUSO_CD;
                        txtChokusoCd.Modified = false;
                        txtChokusoNm1.Text = wChokuso.CHOKUSO_NM1;
                        txtChokusoNm2.Text = wChokuso.CHOKUSO_NM2;
                        if (FK01.gkinoHTU_USE_CHOKUSOSAKIADR)
                        {
                            txtPostNo.Text = wChokuso.POST_NO;
                            txtAdr1.Text = wChokuso.ADR1;
                            txtAdr2.Text = wChokuso.ADR2;
                            txtTelNo.Text = wChokuso.TELNO;
                        }
                    }
                }

                // The area code and name come from m_Sirsk only when the area option is on;
                // otherwise both are blanked.
                if (FK01.gkinoHTU_USE_TIKU)
                {
                    txtTikuCd.Text = Strings.Trim(m_Sirsk.TIKU_CD);
                    lblTikuNm.Text = Strings.Trim(m_Sirsk.TIKU_NM);
                }
                else
                {
                    txtTikuCd.Text = "";
                    lblTikuNm.Text = "";
                }

                txtKenmei.Text = "";

                txtTekiCd.Text = "";
                txtTekiCd.Modified = false;
                txtTekiNm1.Text = "";
                txtTekiNm2.Text = "";

                SetRadGenkakeFl(m_Target.GENKAKE_FL);

                // A new entry always starts in the Htu state, whatever state a previous entry
                // left.
                SetRadHtuState(FKDef.genmHtuState.Htu);

                m_Target.MEMO = "";

                // The button reads "メモ 無" with the off color for a blank or whitespace-only memo,
                // otherwise "メモ 有" with the on color.
                if (Strings.StrComp(m_Target.MEMO.Trim(), "", CompareMethod.Binary) == 0)
                {
                    btnMemo.Text = "メモ 無";
                    btnMemo.BackColor = CtlDef.btnColorMemoOff;
                }
                else
                {
                    btnMemo.Text = "メモ 有";
                    btnMemo.BackColor = CtlDef.btnColorMemoOn;
                }

                // The label shows the memo on one line: "a\r\nb" trims and becomes "a  b", one
                // space for each of CR and LF.
                lblMemo.Text = m_Target.MEMO.Trim().Replace("\r", " ").Replace("\n", " ");

                lblFilePath.Text = "";
                lblFilePath.Tag = "";

                // A non-zero JDATA_NO means the entry is built from an order, so date, delivery
                // fields and subject come from m_HtuNew instead of staying blank.
                if (m_Target.JDATA_NO != 0)
                {
                    // 受注から

                    var With_2 = m_HtuNew;

                    // 納期
                    txtNoukiYmd.Text = With_2.NOUKI_YMD;
                    txtNoukiYmd.Modified = false;

                    // 直送先
                    if (FK01.gkinoHTU_USE_CHOKUSOSAKI && FK01.gkinoHTU_COPY_JYUNOUNYUSAKI)
                    {
                        // The destination code is cleared while names and address are copied, so
                        // only the free-text destination carries over, with no master code.
                        txtChokusoCd.Text = "";
                        txtChokusoCd.Modified = false;
                        txtChokusoNm1.Text = With_2.CHOKUSO_NM1;
                        txtChokusoNm2.Text = With_2.CHOKUSO_NM2;
                        if (FK01.gkinoHTU_USE_CHOKUSOSAKIADR)
                        {
                            txtPostNo.Text = With_2.POST_NO;
                            txtAdr1.Text = With_2.ADR1;
                            txtAdr2.Text = With_2.ADR2;
                            txtTelNo.Text = With_2.TELNO;
                        }
                    }

                    // 件名
                    txtKenmei.Text = With_2.KENMEI;
                }

                // 電帳手動登録チェック
                if (FK01.gunyWEB_REPORT_OPTION == FKDef.genmWebReportOption.Ari)
                {
                    // The upload checkbox is always unchecked and disabled here; only its
                    // visibility follows the web report option.
                    chkDenchoUpload.Visible = true;
                    chkDenchoUpload.Checked = false;
                    chkDenchoUpload.Enabled = false;
                }
                else
                {
                    chkDenchoUpload.Visible = false;
                    chkDenchoUpload.Checked = false;
                    chkDenchoUpload.Enabled = false;
                }

                // 現金/掛に合わせて、伝区コンボボックスの表示切り替え
                ChangeVisible_cboDenkuList(m_Target.GENKAKE_FL);

                // デフォルト伝区選択
                {
                    // Cash entries get the index of code "020" in m_DenkuHtu as the initial
                    // selection; every other flag gets "010".
                    switch (m_Target.GENKAKE_FL)
                    {
                        case FKDef.genmGenKakeFl.Cash:
                            // 現納品
                            m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(ref m_DenkuHtu, "020");
                            break;

                        default:
                            // 一括納品
                            m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(ref m_DenkuHtu, "010");
                            break;
                    }
                }

                // スプレッド
                if (SetSpdFromList(m_HtuNew.Bd, ref wErrMsg) != 0)
                    return;

                // 税合計
                txtZeiSum.Value = decimal.Zero;
                txtZeiSum.Modified = false;

                // The tax box starts at zero and stays read-only in every case; it and its side
                // button are shown and enabled only for the outside-tax modes (title "外税計") and
                // DenUti (title "内税計"), and hidden otherwise.
                switch (m_Target.TAX_PROC_FL)
                {
                    case FKDef.genmTaxProcFl.DenSoto:       // 伝票計算-外税
                    case FKDef.genmTaxProcFl.DenMeisaiSoto: // 伝票明細計算-外税
                        lblZeiSum_Title.Text = "外税計";
                        lblZeiSum_Title.Visible = true;

                        txtZeiSum.ReadOnly = true;
                        txtZeiSum.SideButtons[0].Enabled = true;
                        txtZeiSum.Visible = true;
                        break;

                    case FKDef.genmTaxProcFl.DenUti:   // 伝票計算-内税
                        lblZeiSum_Title.Text = "内税計";
                        lblZeiSum_Title.Visible = true;

                        txtZeiSum.ReadOnly = true;
                        txtZeiSum.SideButtons[0].Enabled = true;
                        txtZeiSum.Visible = true;
                        break;

                    default:
                        lblZeiSum_Title.Text = "";
                        lblZeiSum_Title.Visible = false;

                        txtZeiSum.ReadOnly = true;
                        txtZeiSum.Visible = false;
                        break;
                }

                // Called only after the spread is filled and the tax box is reset, so it works
                // from the loaded rows.
                RefreshTotal(-1);

                // ノーマルモード(新規)
                SubChangeMode(MyMode.Add_2);
                return;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                var e = ex;
                var sf = new StackTrace().GetFrame(0);
                // Frame 0 of a fresh StackTrace is this method, so the message carries the
                // exception text followed by this class and method name.
                wErrMsg = e.Message + "\r\n" + "\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                // Re-enabled before focusing, since a control on a disabled form can't take focus.
                Enabled = true;

                try
                {
                    // wNextControl is set only by the entry check; when it is null or disabled,
                    // focus moves to the next control in pnlHd. Focus errors are swallowed so they
                    // can't hide the message below.
                    if (wNextControl is object && wNextControl.Enabled)
                        wNextControl.Focus();
                    else
                        Com09.SetFocusToNextControl(this, pnlHd, true, true, true);
                    wNextControl = null;
                }
                catch (Exception ex)
                {
                    ProjectData.SetProjectError(ex);
                    var err = ex;
                    ProjectData.ClearProjectError();
                }

                // Any non-empty wErrMsg, from a failed check, a failed call or a caught exception,
                // is shown once here with the screen name as caption.
                if (Strings.StrComp(wErrMsg, "", CompareMethod.Binary) != 0)
                    MessageBox.Show(wErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        /// <summary>
        /// PI_Mode picks the target mode: Edit_2 for editing or reference and Delete_2 for
        /// deletion. The header is filled from m_HtuNew, the web report file link is resolved when
        /// that option is on, and stored lump-sum tax lines are applied after the totals are
        /// refreshed.
        /// </summary>
        private void SubModeEdit_2(MyMode PI_Mode)
        {
            string wErrMsg = "";
            Control wNextControl = null;
            try
            {
                Enabled = false;

                // DB更新後に使用する変数のクリア
                HensuuClear_On_DataInput();

                // 旧伝票用変数のクリア
                m_HtuOld.Initialize();

                // ノーマルモード遷移の可能性チェック
                if (PI_Mode == MyMode.Edit_2 & !m_Kengen.Edit | PI_Mode == MyMode.Delete_2)
                {
                    // 参照権限 or 削除の場合、値変更・行追加・行削除・行移動を不可に強制
                    ref var With_3 = ref m_GamenKyoka;
                    // With_3 is a ref local, so these writes change m_GamenKyoka itself before the
                    // entry check runs.
                    With_3.EditValue = false;
                    With_3.RowAdd = false;
                    With_3.RowDel = false;
                    With_3.RowMov = false;
                }

                int I = 0;
                if (ErrCheck_Edit_1(ref wNextControl, ref wErrMsg, ref I, false, false) != 0)
                    return;

                var With_4 = m_HtuNew;

                // 画面構成
                SetRadKakouFl(m_Target.KAKOU_FL);
                Panel wPanel;
                // 関連する入荷が存在する場合、画面変更不可
                if (m_KanrenExist.HtuNyuuka)
                {
                    // The panel goes through a local because the helper takes it by ref, then is
                    // written back. It is disabled after SetRadKakouFl so the stored value is
                    // shown but locked when related receipts exist.
                    wPanel = pnlKakouFl;
                    ChangeEnabled_Panel(ref wPanel, false);
                    pnlKakouFl = wPanel;
                }

                // 伝票日付
                txtDenYmd.Text = With_4.DEN_YMD;
                txtDenYmd.Modified = false;

                // 納期
                txtNoukiYmd.Text = With_4.NOUKI_YMD;
                txtNoukiYmd.Modified = false;

                // 担当者
                ref var With_5 = ref m_Tanto;
                // With_5 is a ref local, so the stored header's person, department and office go
                // into m_Tanto and drive the code and labels shown below.
                With_5.TAN_CD = m_HtuNew.TAN_CD;
                With_5.TAN_RM = m_HtuNew.TAN_RM;
                With_5.BUKA_CD = m_HtuNew.BUKA_CD;
                With_5.JIGYOU_CD = m_HtuNew.JIGYOU_CD;
                With_5.JIGYOU_RM = m_HtuNew.JIGYOU_RM;

                var With_6 = m_Tanto;
                txtTanCd.Text = With_6.TAN_CD.Trim();
                txtTanCd.Modified = false;
                lblTanRm.Text = With_6.TAN_RM.Trim();
                lblJigyouRm.Text = With_6.JIGYOU_RM;

                if (FK02.FK02_Search_Tanto(txtTanCd.Text, false, FK02.FK02Siyokbn.SiyoAll, "", "") < 0)
                    return;

                // The lookup result then replaces m_Tanto entirely; the labels already set keep
                // the values stored on the entry.
                m_Tanto = FK02.gusrFK02_Tanto;

                // 御担当
                if (FK01.gkinoHTU_USE_GOTANTOU)
                    txtGotantou.Text = With_4.GOTANTOU;
                else
                    txtGotantou.Text = "";

                // 直送先
                txtChokusoCd.Text = "";
                txtChokusoCd.Modified = false;
                txtChokusoNm1.Text = "";
                txtChokusoNm2.Text = "";

                txtPostNo.Text = "";
                txtAdr1.Text = "";
                txtAdr2.Text = "";
                txtTelNo.Text = "";

                // Destination fields are cleared first and refilled from the stored entry only
                // when the destination option is on, with the address only under the address
                // option.
                if (FK01.gkinoHTU_USE_CHOKUSOSAKI)
                {
                    txtChokusoCd.Text = With_4.CHOKUSO_CD;
                    txtChokusoCd.Modified = false;
                    txtChokusoNm1.Text = With_4.CHOKUSO_NM1;
                    txtChokusoNm2.Text = With_4.CHOKUSO_NM2;

                    if (FK01.gkinoHTU_USE_CHOKUSOSAKIADR)
                    {
                        txtPostNo.Text = With_4.POST_NO;
                        txtAdr1.Text = With_4.ADR1;
                        txtAdr2.Text = With_4.ADR2;
                        txtTelNo.Text = With_4.TELNO;
                    }
                }

                if (FK01.gkinoHTU_USE_TIKU)
                {
                    txtTikuCd.Text = With_4.TIKU_CD;
                    lblTikuNm.Text = With_4.TIKU_NM;
                }
                else
                {
                    txtTikuCd.Text = "";
                    lblTikuNm.Text = "";
                }

                // Subject, summary, customer contact and memo are each shown only when their
                // option is on; otherwise the field is blanked.
                if (FK01.gunyUSE_KENMEI == FKDef.genmKyokaKbn.Ari)
                    txtKenmei.Text = With_4.KENMEI;
                else
                    txtKenmei.Text = "";

                if (FK01.gkinoHTU_USE_TEKIYOU)
                {
                    txtTekiCd.Text = With_4.TEKI_CD;
                    txtTekiCd.Modified = false;
                    txtTekiNm1.Text = With_4.TEKI_NM1;
                    txtTekiNm2.Text = With_4.TEKI_NM2;
                }
                else
                {
                    txtTekiCd.Text = "";
                    txtTekiCd.Modified = false;
                    txtTekiNm1.Text = "";
                    txtTekiNm2.Text = "";
                }

                SetRadGenkakeFl(m_Target.GENKAKE_FL);
                SetRadHtuState(With_4.HTU_STATE);
                // 関連する入荷が存在する場合、画面変更不可
                if (m_KanrenExist.HtuNyuuka)
                {
                    // Like the process-type panel, the state panel is locked only after
                    // SetRadHtuState has shown the stored state.
                    wPanel = pnlHtuState;
                    ChangeEnabled_Panel(ref wPanel, false);
                    pnlHtuState = wPanel;
                }

                if (FK01.gkinoHTU_USE_MEMO)
                    m_Target.MEMO = With_4.MEMO;
                else
                    m_Target.MEMO = "";

                if (Strings.StrComp(m_Target.MEMO.Trim(), "", CompareMethod.Binary) == 0)
                {
                    btnMemo.Text = "メモ 無";
                    btnMemo.BackColor = CtlDef.btnColorMemoOff;
                }
                else
                {
                    btnMemo.Text = "メモ 有";
                    btnMemo.BackColor = CtlDef.btnColorMemoOn;
                }

                lblMemo.Text = m_Target.MEMO.Trim().Replace("\r", " ").Replace("\n", " ");

                // The stored file path fills both text and Tag first; with the web report option
                // on, both are set again below.
                lblFilePath.Text = With_4.FILE_PATH;
                lblFilePath.Tag = With_4.FILE_PATH;

                DataSet wDSet;
                string wFileUrl;
                if (FK01.gunyWEB_REPORT_OPTION == FKDef.genmWebReportOption.Ari)
                {
                    chkDenchoUpload.Visible = true;
                    chkDenchoUpload.Checked = false;
                    chkDenchoUpload.Enabled = false;

                    var With_7 = m_HtuNew;

                    // WEB-REPORT接続
                    if (MDL_FK30_WebReport.ConnectToWebReportDB(ref wErrMsg) != 0)
                        return;

                    // Azure情報
                    if (MDL_FK30_WebReport.GetWRAzureInfo(ref wErrMsg) != 0)
                        return;

                    wDSet = new DataSet();
                    // Register info is looked up for direction "in", this screen's PG_ID and the
                    // entry's HDATA_NO as text.
                    if (MDL_FK30_WebReport.GetWRChoboInfo("in", "", MDL_FK30_WebReport.m_PgTableInfo.PG_ID, Conversions.ToString(With_7.HDATA_NO), MDL_FK30_WebReport.m_PgTableInfo.PG_NM, ref wDSet, ref wErrMsg, "1", "") != 0)
                        return;

                    // A first row with a non-blank CHOBO_ID means the file was uploaded: Tag gets
                    // an https Azure Files address built from ST_USER, the contract ID, "in",
                    // PG_ID and UP_FILE_NM, while the label shows DW_FILE_NM. Otherwise the stored
                    // FILE_PATH is used for both.
                    if (wDSet.Tables[0].Rows.Count != 0 && Strings.StrComp(Conversions.ToString(wDSet.Tables[0].Rows[0]["CHOBO_ID"]).Trim(), "", CompareMethod.Binary) != 0)
                    {
                        wFileUrl = "https://" + MDL_FK30_WebReport.m_WRAzureInfo.ST_USER + ".file.core.windows.net/" + FK01.gunyWR_KEIYAKU_ID + "/in/" + MDL_FK30_WebReport.m_PgTableInfo.PG_ID + "/" + Conversions.ToString(wDSet.Tables[0].Rows[0]["UP_FILE_NM"]).Trim();
                        lblFilePath.Text = Conversions.ToString(wDSet.Tables[0].Rows[0]["DW_FILE_NM"]).Trim();
                        lblFilePath.Tag = wFileUrl;
                    }
                    else
                    {
                        lblFilePath.Text = With_7.FILE_PATH;
                        lblFilePath.Tag = With_7.FILE_PATH;
                    }
                }
                else
                {
                    chkDenchoUpload.Visible = false;
                    chkDenchoUpload.Checked = false;
                    chkDenchoUpload.Enabled = false;
                }

                // 現金/掛に合わせて、伝区コンボボックスの表示切り替え
                ChangeVisible_cboDenkuList(m_Target.GENKAKE_FL);

                // デフォルト伝区選択
                {
                    // Same initial selection rule as in add mode: "020" for cash, "010" otherwise.
                    switch (m_Target.GENKAKE_FL)
                    {
                        case FKDef.genmGenKakeFl.Cash:
                            // 現納品
                            m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(ref m_DenkuHtu, "020");
                            break;

                        default:
                            // 一括納品
                            m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(ref m_DenkuHtu, "010");
                            break;
                    }
                }

                // スプレッド
                if (SetSpdFromList(m_HtuNew.Bd, ref wErrMsg) != 0)
                    return;

                // 税合計
                txtZeiSum.Value = decimal.Zero;
                txtZeiSum.Modified = false;

                // Same tax box layout as in add mode, chosen from m_Target.TAX_PROC_FL.
                switch (m_Target.TAX_PROC_FL)
                {
                    case FKDef.genmTaxProcFl.DenSoto:       // 伝票計算-外税
                    case FKDef.genmTaxProcFl.DenMeisaiSoto: // 伝票明細計算-外税
                        lblZeiSum_Title.Text = "外税計";
                        lblZeiSum_Title.Visible = true;

                        txtZeiSum.ReadOnly = true;
                        txtZeiSum.SideButtons[0].Enabled = true;
                        txtZeiSum.Visible = true;
                        break;

                    case FKDef.genmTaxProcFl.DenUti:   // 伝票計算-内税
                        lblZeiSum_Title.Text = "内税計";
                        lblZeiSum_Title.Visible = true;

                        txtZeiSum.ReadOnly = true;
                        txtZeiSum.SideButtons[0].Enabled = true;
                        txtZeiSum.Visible = true;
                        break;

                    default:
                        lblZeiSum_Title.Text = "";
                        lblZeiSum_Title.Visible = false;

                        txtZeiSum.ReadOnly = true;
                        txtZeiSum.Visible = false;
                        break;
                }

                RefreshTotal(-1);

                // 外税の場合、旧データの一括税額を税合計に反映
                if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenSoto || m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenMeisaiSoto)
                {
                    if (m_TaxLineOldData.Count > 0)
                    {
                        txtZeiSum.Value = decimal.Zero;
                        var loopTo = m_TaxLineOldData.Count - 1;
                        for (I = 0; I <= loopTo; I++)
                        {
                            txtZeiSum.Value = txtZeiSum.Value + m_TaxLineOldData[I].IKKATUZEI;
                            Uwagaki_TotalByZeirit(I);
                        }

                        // Marked modified and passed straight to the Validating handler with null
                        // event args, so the restored total goes through the same handling as a
                        // typed value.
                        txtZeiSum.Modified = true;
                        txtZeiSum_Validating(txtZeiSum, null);
                    }
                }

                // ノーマルモード
                SubChangeMode(PI_Mode);
                return;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                var e = ex;
                var sf = new StackTrace().GetFrame(0);
                wErrMsg = e.Message + "\r\n" + "\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                Enabled = true;

                try
                {
                    if (wNextControl is object && wNextControl.Enabled)
                        wNextControl.Focus();
                    else
                        Com09.SetFocusToNextControl(this, pnlHd, true, true, true);
                    wNextControl = null;
                }
                catch (Exception ex)
                {
                    ProjectData.SetProjectError(ex);
                    var err = ex;
                    ProjectData.ClearProjectError();
                }

                if (Strings.StrComp(wErrMsg, "", CompareMethod.Binary) != 0)
                    MessageBox.Show(wErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }
    }
}
