/*
 * Prepares and checks the header of a quote on the entry form, through state shared by the
 * methods: m_Toksk, m_Target, m_MitNew, m_GamenKyoka, m_FK08UriTnkArg and the base dates.
 * HensuuClear_On_DataInput returns controls, grid and work data to a blank state. ErrCheck_Add_1
 * checks a customer code for a new quote. ErrCheck_Edit_1 loads a stored quote, redisplays it and
 * limits what may be edited or deleted. Both fill m_Toksk through GetTokskStruct before copying
 * pricing settings. ResetKjnDate moves the base dates to a quote date, and when the tax date
 * changes it has ResetZeirit_AllLine re-rate the lines before the totals refresh.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace MiteRio
{
    public partial class FRM_D01_001 : MiteRio.FRM_COM01_001
    {
        /// <summary>
        /// Filled by SetZeiKbnText, which both check methods call with the tax flag they are using.
        /// </summary>
        internal virtual System.Windows.Forms.Label lblZeiKbn { get; set; }

        /// <summary>
        /// Header panel. HensuuClear_On_DataInput enables all its child controls and resets their
        /// change tracking.
        /// </summary>
        internal virtual System.Windows.Forms.Panel pnlHd { get; set; }

        /// <summary>
        /// Customer code entry. Both check methods overwrite its text from master or quote data and
        /// then clear Modified, so after loading the field reads as unchanged.
        /// </summary>
        internal virtual Ctl_GcColorText txtTokskCd { get; set; }

        /// <summary>
        /// Totals panel. Its change tracking is reset together with pnlHd in
        /// HensuuClear_On_DataInput.
        /// </summary>
        internal virtual System.Windows.Forms.Panel pnlBd_Total { get; set; }

        /// <summary>
        /// SetNumericLabelText picks this label out by its Name and shows its value as a
        /// whole-number percentage instead of a grouped number.
        /// </summary>
        internal virtual System.Windows.Forms.Label lblArariRitu { get; set; }

        /// <summary>
        /// Enabled again on every reset, separately from the header panel's children.
        /// </summary>
        internal virtual Ctl_GcColorNum txtZeiSum { get; set; }

        /// <summary>
        /// Detail grid. Each record spans m_SpdInfo.DanSuu sheet rows, and ResetZeirit_AllLine
        /// steps through the grid one record at a time.
        /// </summary>
        internal virtual FarPoint.Win.Spread.SheetView spd1_Main { get; set; }

        /// <summary>
        /// ErrCheck_Edit_1 sends focus here for every one of its failures that names a focus
        /// control.
        /// </summary>
        internal virtual Ctl_GcColorText txtMitNo { get; set; }

        /// <summary>
        /// Customer name fields. ErrCheck_Edit_1 fills them from the stored quote, not from the
        /// customer master.
        /// </summary>
        internal virtual Ctl_GcColorText txtTokskNm2 { get; set; }

        internal virtual Ctl_GcColorText txtTokskNm1 { get; set; }

        /// <summary>
        /// One of the three state radios set by SetRadMitState. All three lose their tab stops
        /// together when m_IsSkip_MitState is on.
        /// </summary>
        internal virtual Ctl_ColorRadio radMitState_Kari { get; set; }

        internal virtual Ctl_ColorRadio radMitState_Sit { get; set; }

        internal virtual Ctl_ColorRadio radMitState_Mit { get; set; }

        /// <summary>
        /// Shown only when the loaded quote's JYU_RELAY_FL is Ari. ErrCheck_Edit_1 sets its Visible
        /// on every load that gets past the quote lookup.
        /// </summary>
        internal virtual System.Windows.Forms.Label lblJyuRelayFl { get; set; }

        /// <summary>
        /// HensuuClear_On_DataInput makes this box visible and enabled. SetSokudenCheck hides,
        /// disables and unchecks it unless all of its conditions hold.
        /// </summary>
        internal virtual Ctl_ColorCheck chkSokuden_Mit { get; set; }


        /// <summary>
        /// Resets the form for new input. Header controls are enabled, change tracking is cleared,
        /// there is no current cell or open editor, the grid is emptied, and work structures and
        /// lists are reset. Exceptions are caught and shown in a message box, so the caller learns
        /// nothing of a failure, and the steps after the failing one are skipped.
        /// </summary>
        private void HensuuClear_On_DataInput()
        {
            string strMsg = "";

            try
            {
                //----------------------------
                // メインパネル
                //----------------------------
                {
                    // SetChildCtrlEnabled takes its parent by ref, so the panel goes through a
                    // local variable, and the braces keep that local to this one call.
                    Control argctlParent = this.pnlHd;
                    this.SetChildCtrlEnabled(ref argctlParent, true);
                }
                this.txtZeiSum.Enabled = true;
                // The box is enabled and shown on every reset. SetSokudenCheck then decides
                // whether it stays.
                this.chkSokuden_Mit.Enabled = true;
                this.chkSokuden_Mit.Visible = true;
                this.InitChildCtrlModified(new Control[] { this.pnlHd, this.pnlBd_Total });
                this.m_curRow = -1;
                this.m_curCol = -1;
                // The open cell editor, if any, is hidden and released before RowCount drops to
                // zero, so no editor is left over a removed row.
                if (this.m_curEditor != null)
                {
                    this.m_curEditor.Hide();
                    this.m_curEditor = null;
                }
                // With no rows left, a later ResetZeirit_AllLine call finds nothing to update and
                // returns 0.
                this.spd1_Main.RowCount = 0;

                //----------------------------
                // ワーク変数等クリア
                //----------------------------
                this.m_GamenKyoka.Initialize();
                // m_GamenKyoka is reset just above, so the permission flags that ErrCheck_Edit_1
                // switches off start again from their reset values for every record. m_MitNew is
                // reset here as well, and ErrCheck_Edit_1 replaces it with a clone of the loaded
                // quote.
                this.m_MitNew.Initialize();
                this.m_TaxLineOldData.Clear();
                this.m_BdTotal.Initialize();
                MDL_Main.g_TotalByZeirit.Clear();      // 登録日を変更してもクリアされるようにOnDataInputでもクリアする
                // These lists are emptied so entries from the previous record do not carry over
                // into the next one.
                this.m_SyukkaByJMeiSeq.Clear();
                this.m_bCopyAddExMode = false;
            }
            catch (Exception ex)
            {
                // The message names the type and method from frame 0 of a trace built here, which
                // is this method. The finally block shows it.
                ProjectData.SetProjectError(ex);
                Exception excep = ex;
                StackTrace traceobj = new StackTrace();
                StackFrame stackfrm = traceobj.GetFrame(0);
                strMsg = excep.Message + "\r\n\r\n" + stackfrm.GetMethod().ReflectedType.ToString() + "\r\n" + stackfrm.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                // A binary comparison: any non-empty text means the catch block ran.
                if (Operators.CompareString(strMsg, "", false) != 0)
                {
                    //エラーハンドルをここで処理
                    MessageBox.Show(strMsg, FRM_D01_001.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        /// Checks the customer code for a new quote. On success it copies the master's tax flag
        /// into m_Target and the master's pricing settings into m_FK08UriTnkArg.
        /// </summary>
        private int ErrCheck_Add_1(ref Control PO_FocusCtl, ref string PO_ErrMsg)
        {
            // Returns 0 on success and -255 on any failure, including an exception. The caller
            // reads PO_FocusCtl and PO_ErrMsg only when the result is not 0.
            int functionReturnValue = -255;

            try
            {
                //------------------------------------------------------------
                // 【見積伝票】得意先コードチェック
                //------------------------------------------------------------
                PO_FocusCtl = null;
                // Both outputs are cleared first, so an early return reports only what this call
                // set.
                PO_ErrMsg = "";
                // The empty test is exact, so a code made only of spaces is not caught here and
                // goes on to the master lookup.
                if (Operators.CompareString(this.txtTokskCd.Text, "", false) == 0)
                {
                    PO_FocusCtl = this.txtTokskCd;
                    PO_ErrMsg = "得意先ｺｰﾄﾞを入力して下さい。";
                    return functionReturnValue;
                }
                // This fills m_Toksk, which the rest of the method reads. A result of 15 gets the
                // "not found" message. Any other nonzero result returns with PO_ErrMsg left empty
                // here.
                int lngWk = this.GetTokskStruct(this.txtTokskCd.Text, "", MstDef.defFindSiyoKbn.All);
                if (lngWk != 0)
                {
                    PO_FocusCtl = this.txtTokskCd;
                    if (lngWk == 15)
                    {
                        PO_ErrMsg = "入力された得意先ｺｰﾄﾞは存在しません。";
                    }
                    // Focus goes to the code field for every lookup failure, whether or not a
                    // message was set.
                    return functionReturnValue;
                }

                // The field is overwritten with the trimmed code from the master record, so the
                // screen shows the stored form of the code rather than what was typed.
                this.txtTokskCd.Text = Strings.Trim(this.m_Toksk.CD);
                // Clearing Modified after the rewrite leaves the field marked unchanged, even
                // though its text was just replaced.
                this.txtTokskCd.Modified = false;

                // 税処理区分
                this.SetZeiKbnText(this.m_Toksk.TAX_PROC_FL);

                // 使用区分
                if (this.m_Toksk.SIYO_KBN != FKDef.genmSiyoKbn.SiyoOn)
                {
                    // On this failure PO_FocusCtl stays null. The code field and the tax label
                    // already show the customer's values, while m_Target and the pricing arguments
                    // keep their earlier contents.
                    PO_ErrMsg = "指定されたデータは、得意先の使用区分が「使用する」に設定されていないため、新規伝票を作成できません。\r\n得意先登録で使用区分の設定を変更して下さい。";
                    return functionReturnValue;
                }

                // For a new quote, the tax handling comes from the customer master. For an
                // existing quote, it comes from the quote itself.
                this.m_Target.TAX_PROC_FL = this.m_Toksk.TAX_PROC_FL;
                // 単価計算に必要な得意先マスタの情報を設定
                this.m_FK08UriTnkArg.TOKSK_CD = this.m_Toksk.CD;
                this.m_FK08UriTnkArg.TOKSK_JIGYOU_CD = this.m_Toksk.JIGYOU_CD;
                this.m_FK08UriTnkArg.TOKSK_RANK_CD = this.m_Toksk.TOKSK_RANK_CD;
                this.m_FK08UriTnkArg.TKA_SYURUI = this.m_Toksk.TKA_SYURUI;
                this.m_FK08UriTnkArg.TKA_KAKE_RATE = this.m_Toksk.TKA_KAKE_RATE;
                // Only DenUti prices tax-inclusive. Every other flag, including non-taxable and
                // billing-time external tax, prices tax-exclusive.
                if (this.m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti)
                {
                    this.m_FK08UriTnkArg.ZeiType = FK08.FK08ZeiType.Komi;
                }
                else
                {
                    this.m_FK08UriTnkArg.ZeiType = FK08.FK08ZeiType.Nuki;
                }
                this.m_FK08UriTnkArg.TAX_HSU_FL = this.m_Toksk.TAX_HSU_FL;
                this.m_FK08UriTnkArg.KNG_HSU_FL = this.m_Toksk.KNG_HSU_FL;
                // These two come from system-wide settings, not from the customer.
                this.m_FK08UriTnkArg.TOKHIN_TANKA_KBN = FK01.gunyTOKHIN_TANKA_KBN;           // 特販単価基準区分
                this.m_FK08UriTnkArg.USE_LASTTANKA = FK01.gkinoJYU_USE_LASTTANKA;                                          // LAST単価利用機能フラグ

                //------------------------------------------------------------
                // 正常終了
                //------------------------------------------------------------
                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception excep = ex;
                StackTrace traceobj = new StackTrace();
                StackFrame stackfrm = traceobj.GetFrame(0);
                // PO_FocusCtl keeps whatever was assigned before the exception, which may be null
                // or txtTokskCd.
                PO_ErrMsg = excep.Message + "\r\n\r\n" + stackfrm.GetMethod().ReflectedType.ToString() + "\r\n" + stackfrm.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            return functionReturnValue;
        }

        /// <summary>
        /// Loads the quote numbered by m_Target.MDATA_NO, shows its header, refreshes the customer
        /// and pricing data, moves the base dates to the quote's date and sets the edit or delete
        /// permissions. It returns 0 or -255 in the same way as ErrCheck_Add_1. Any mode other than
        /// Edit_1 or Edit_2 is handled as deletion.
        /// </summary>
        private int ErrCheck_Edit_1(ref Control PO_FocusCtl, ref string PO_ErrMsg, bool PI_IsQuickEdit = false)
        {
            int functionReturnValue = -255;
            int lngWk;

            try
            {
                //------------------------------------------------------------
                // 【見積伝票】見積Noチェック
                //------------------------------------------------------------
                PO_FocusCtl = null;
                PO_ErrMsg = "";
                // Quick edit skips the empty check because the record is found by
                // m_Target.MDATA_NO, not by the text in txtMitNo.
                if (!PI_IsQuickEdit && Operators.CompareString(this.txtMitNo.Text, "", false) == 0)
                {
                    PO_FocusCtl = this.txtMitNo;
                    PO_ErrMsg = "見積Noを入力して下さい。";
                    return functionReturnValue;
                }
                // PO_ErrMsg is passed straight through, so for a nonzero result other than 15 the
                // message is whatever GetOneDenpyo left in it.
                lngWk = this.m_clsMit.GetOneDenpyo(this.m_Target.MDATA_NO, ref this.m_MitOld, ref PO_ErrMsg, false);
                if (lngWk != 0)
                {
                    PO_FocusCtl = this.txtMitNo;
                    // A result of 15 means the header row is gone. In quick edit the record was
                    // picked from elsewhere, so the message reports it as already deleted.
                    if (lngWk == 15)
                    {
                        if (PI_IsQuickEdit)
                        {
                            // The message shows the data number from m_Target, because in quick
                            // edit no quote number was typed.
                            PO_ErrMsg = "指定された見積伝票は既に削除されています。\r\n（見積データヘッダ　データNo[" + Conversions.ToString(this.m_Target.MDATA_NO) + "]）";
                        }
                        else
                        {
                            PO_ErrMsg = "入力された見積Noは存在しません。";
                        }
                    }
                    return functionReturnValue;
                }
                if (PI_IsQuickEdit)
                {
                    // In quick edit, the number field is filled from the loaded record, because
                    // the user never typed it.
                    this.txtMitNo.Text = this.m_MitOld.MIT_NO;
                    this.txtMitNo.Modified = false;
                }

                //----------------------------
                // 見積データアレイ
                //----------------------------
                this.m_MitNew = this.m_MitOld.Clone();

                //----------------------------
                // 対象伝票を示す構造体
                //----------------------------
                this.m_Target.TAX_PROC_FL = this.m_MitNew.TAX_PROC_FL;
                // These replace any tax flag that an earlier ErrCheck_Add_1 call left in m_Target.
                // MIT_STATE set here is what SetSokudenCheck tests to recognise a lost quote.
                this.m_Target.MIT_STATE = this.m_MitNew.MIT_STATE;
                this.m_Target.MEMO = this.m_MitNew.MEMO;

                //----------------------------
                // ヘッダ
                //----------------------------
                CLS_D01_Mit.gtypMitHd argmitnew2 = this.m_MitNew;

                // 受注リレー
                this.lblJyuRelayFl.Visible = (argmitnew2.JYU_RELAY_FL == FKDef.genmJyuRelayFl.Ari);

                // 得意先コード
                this.txtTokskCd.Text = argmitnew2.TOKSK_CD;
                // Modified is cleared as in ErrCheck_Add_1, but here the text comes from the
                // stored quote.
                this.txtTokskCd.Modified = false;

                // 得意先名
                this.txtTokskNm1.Text = argmitnew2.TOKSK_NM1;
                this.txtTokskNm2.Text = argmitnew2.TOKSK_NM2;

                // 税処理区分
                this.SetZeiKbnText(argmitnew2.TAX_PROC_FL);

                // 得意先マスタの情報を取得
                lngWk = this.GetTokskStruct(this.m_MitNew.TOKSK_CD, "", MstDef.defFindSiyoKbn.All);
                // Focus goes to txtMitNo because the customer code was read from the stored quote,
                // not typed. For results other than 15 the message is not replaced.
                if (lngWk != 0)
                {
                    PO_FocusCtl = this.txtMitNo;
                    if (lngWk == 15)
                    {
                        PO_ErrMsg = "システムエラーです。\r\n\r\n指定伝票の得意先ｺｰﾄﾞ（" + this.m_MitNew.TOKSK_CD + "）が得意先マスタから削除されているため、\r\n処理を続行できません";
                    }
                    return functionReturnValue;
                }

                // 得意先マスタの税処理区分の変更チェック
                if (this.m_Toksk.TAX_PROC_FL != this.m_Target.TAX_PROC_FL)
                {
                    // strTaxProcFlOld is taken from the customer master and strTaxProcFlNew from
                    // the quote. Both switches use the same labels, and any flag not listed shows
                    // as 不課税.
                    string strTaxProcFlOld;
                    switch (this.m_Toksk.TAX_PROC_FL)
                    {
                        case FKDef.genmTaxProcFl.SeiqSoto:
                            {
                                strTaxProcFlOld = "請求時外税";
                                break;
                            }

                        case FKDef.genmTaxProcFl.DenSoto:
                            {
                                strTaxProcFlOld = "伝票毎外税";
                                break;
                            }

                        case FKDef.genmTaxProcFl.DenUti:
                            {
                                strTaxProcFlOld = "伝票毎内税";
                                break;
                            }

                        case FKDef.genmTaxProcFl.DenMeisaiSoto:
                            {
                                strTaxProcFlOld = "明細毎外税";
                                break;
                            }

                        default:
                            {
                                strTaxProcFlOld = "不課税";
                                break;
                            }
                    }
                    string strTaxProcFlNew;
                    switch (this.m_Target.TAX_PROC_FL)
                    {
                        case FKDef.genmTaxProcFl.SeiqSoto:
                            {
                                strTaxProcFlNew = "請求時外税";
                                break;
                            }

                        case FKDef.genmTaxProcFl.DenSoto:
                            {
                                strTaxProcFlNew = "伝票毎外税";
                                break;
                            }

                        case FKDef.genmTaxProcFl.DenUti:
                            {
                                strTaxProcFlNew = "伝票毎内税";
                                break;
                            }

                        case FKDef.genmTaxProcFl.DenMeisaiSoto:
                            {
                                strTaxProcFlNew = "明細毎外税";
                                break;
                            }

                        default:
                            {
                                strTaxProcFlNew = "不課税";
                                break;
                            }
                    }
                    // The notice does not stop loading. For example, a quote stored as DenUti
                    // whose customer is now DenSoto shows the quote as 伝票毎内税 and the customer as
                    // 伝票毎外税, and pricing below stays Komi.
                    MessageBox.Show("【注意】\r\nこの伝票の税処理区分は " + strTaxProcFlNew + " ですが、\r\n得意先の税処理区分は " + strTaxProcFlOld + " に変更されています。", FRM_D01_001.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
                // 単価計算に必要な得意先マスタの情報を設定
                this.m_FK08UriTnkArg.TOKSK_CD = this.m_Toksk.CD;
                this.m_FK08UriTnkArg.TOKSK_JIGYOU_CD = this.m_Toksk.JIGYOU_CD;
                this.m_FK08UriTnkArg.TOKSK_RANK_CD = this.m_Toksk.TOKSK_RANK_CD;
                this.m_FK08UriTnkArg.TKA_SYURUI = this.m_Toksk.TKA_SYURUI;
                this.m_FK08UriTnkArg.TKA_KAKE_RATE = this.m_Toksk.TKA_KAKE_RATE;
                // ZeiType follows the quote's stored tax flag, so lines priced after the master
                // changes still match the document.
                if (this.m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti)
                {
                    this.m_FK08UriTnkArg.ZeiType = FK08.FK08ZeiType.Komi;
                }
                else
                {
                    this.m_FK08UriTnkArg.ZeiType = FK08.FK08ZeiType.Nuki;
                }
                this.m_FK08UriTnkArg.TAX_HSU_FL = this.m_Toksk.TAX_HSU_FL;
                this.m_FK08UriTnkArg.KNG_HSU_FL = this.m_Toksk.KNG_HSU_FL;
                // These two system-wide settings are copied in the same way as in ErrCheck_Add_1.
                this.m_FK08UriTnkArg.TOKHIN_TANKA_KBN = FK01.gunyTOKHIN_TANKA_KBN;           // 特販単価基準区分
                this.m_FK08UriTnkArg.USE_LASTTANKA = FK01.gkinoJYU_USE_LASTTANKA;                                          // LAST単価利用機能フラグ

                // 消費税率の取得
                this.ResetKjnDate(this.m_MitNew.DEN_YMD, false);
                // ResetKjnDate above runs with false, so the base dates move to the quote date
                // without re-rating lines, but m_PreVal.TaxKjnYmd is still updated. A nonzero
                // result here returns with whatever message PullOutTaxInfoFromBdList wrote through
                // ref.
                lngWk = this.PullOutTaxInfoFromBdList(ref PO_ErrMsg);
                if (lngWk != 0)
                {
                    PO_FocusCtl = this.txtMitNo;
                    return functionReturnValue;
                }

                // 操作ログ
                FK01.FK01_WriteOpeLog("表示", "見積No: " + this.txtMitNo.Text + ", 得意先コード: " + this.txtTokskCd.Text + ", 伝票日付: " + this.m_MitNew.DEN_YMD);

                //---------------------------
                // 画面権限等チェック
                //---------------------------
                MyMode argmode = this.m_Mode;
                // The checks below never reject the record. They leave the quote displayed but
                // switch off editing and saving through m_GamenKyoka, and the method still returns
                // 0. Several messages can appear one after another.
                if (argmode == MyMode.Edit_1 || argmode == MyMode.Edit_2)
                {
                    // 修正
                    if (this.m_Kengen.Edit == true)
                    {
                        // 受発注入力可能年月日自未満チェック
                        if (Operators.CompareString(Strings.Trim(FK01.gunyINP_MIN_YMD_JYUHTU), "", false) != 0)
                        {
                            // The four checks in this block run only when m_Kengen.Edit is true.
                            // Without that right none of them runs, and m_GamenKyoka keeps its
                            // values. Dates are compared in ordinal string order, which matches
                            // date order only when both values share one fixed-width form.
                            if (Operators.CompareString(FK01.gunyINP_MIN_YMD_JYUHTU, this.m_MitNew.DEN_YMD, false) > 0)
                            {
                                this.m_GamenKyoka.EditValue = false;
                                this.m_GamenKyoka.RowAdd = false;
                                this.m_GamenKyoka.RowDel = false;
                                this.m_GamenKyoka.RowMov = false;
                                this.m_GamenKyoka.DbKousin = false;
                                // Each failing check calls Show again in quick edit. Showing a
                                // form that is already visible just keeps it visible.
                                if (PI_IsQuickEdit)
                                {
                                    // In quick edit the form may not be showing yet, so it is
                                    // shown before the message appears.
                                    this.Show();
                                }
                                MessageBox.Show("指定されたデータは、受発注入力可能年月日自(" + Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")未満" + "のため、修正できません。", FRM_D01_001.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                            }
                        }

                        // 受発注入力可能年月日至超チェック
                        if (Operators.CompareString(Strings.Trim(FK01.gunyINP_MAX_YMD_JYUHTU), "", false) != 0)
                        {
                            // A blank setting skips this check. A quote date that sorts after the
                            // maximum fails it.
                            if (Operators.CompareString(this.m_MitNew.DEN_YMD, FK01.gunyINP_MAX_YMD_JYUHTU, false) > 0)
                            {
                                this.m_GamenKyoka.EditValue = false;
                                this.m_GamenKyoka.RowAdd = false;
                                this.m_GamenKyoka.RowDel = false;
                                this.m_GamenKyoka.RowMov = false;
                                this.m_GamenKyoka.DbKousin = false;
                                if (PI_IsQuickEdit)
                                {
                                    this.Show();
                                }
                                MessageBox.Show("指定されたデータは、受発注入力可能年月日至(" + Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")超" + "のため、修正できません。", FRM_D01_001.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                            }
                        }

                        // 採番範囲外チェック
                        bool blnChkSaiban;
                        blnChkSaiban = false;
                        // A MAX_NO of 0 means there is no upper limit. For example, with MIN_NO
                        // 1000 and MAX_NO 1999, data number 2000 is out of range. With MIN_NO 1000
                        // and MAX_NO 0, only numbers below 1000 are out of range.
                        if (this.m_Saiban.MAX_NO != 0)
                        {
                            // Both bounds are inclusive, so an MDATA_NO equal to MIN_NO or to
                            // MAX_NO passes.
                            if ((this.m_Saiban.MIN_NO > this.m_MitNew.MDATA_NO) || (this.m_MitNew.MDATA_NO > this.m_Saiban.MAX_NO))
                            {
                                blnChkSaiban = true;
                            }
                        }
                        else
                        {
                            if (this.m_Saiban.MIN_NO > this.m_MitNew.MDATA_NO)
                            {
                                blnChkSaiban = true;
                            }
                        }
                        if (blnChkSaiban == true)
                        {
                            this.m_GamenKyoka.EditValue = false;
                            this.m_GamenKyoka.RowAdd = false;
                            this.m_GamenKyoka.RowDel = false;
                            this.m_GamenKyoka.RowMov = false;
                            this.m_GamenKyoka.DbKousin = false;
                            if (PI_IsQuickEdit)
                            {
                                this.Show();
                            }
                            MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、修正できません。\r\n\r\n（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に\r\n　拠点間で採番範囲が重複しないように設定されています。）", FRM_D01_001.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        }

                        // 使用区分チェック
                        if (this.m_Toksk.SIYO_KBN != FKDef.genmSiyoKbn.SiyoOn)
                        {
                            // Unlike ErrCheck_Add_1, an unused customer does not stop the load. In
                            // either mode it only clears the permission flags and shows a notice.
                            this.m_GamenKyoka.EditValue = false;
                            this.m_GamenKyoka.RowAdd = false;
                            this.m_GamenKyoka.RowDel = false;
                            this.m_GamenKyoka.RowMov = false;
                            this.m_GamenKyoka.DbKousin = false;
                            if (PI_IsQuickEdit)
                            {
                                this.Show();
                            }
                            MessageBox.Show("指定されたデータは、得意先の使用区分が「使用する」に設定されていないため、修正できません。", FRM_D01_001.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        }
                    }
                }
                else
                {
                    // 削除
                    // 受発注入力可能年月日自未満チェック
                    if (Operators.CompareString(Strings.Trim(FK01.gunyINP_MIN_YMD_JYUHTU), "", false) != 0)
                    {
                        if (Operators.CompareString(FK01.gunyINP_MIN_YMD_JYUHTU, this.m_MitNew.DEN_YMD, false) > 0)
                        {
                            // For deletion, a date or numbering range failure only blocks the
                            // database update. The usage check further down also blocks value and
                            // row edits.
                            this.m_GamenKyoka.DbKousin = false;
                            MessageBox.Show("指定されたデータは、受発注入力可能年月日自(" + Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")未満" + "のため、削除できません。", FRM_D01_001.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        }
                    }

                    // 受発注入力可能年月日至超チェック
                    if (Operators.CompareString(Strings.Trim(FK01.gunyINP_MAX_YMD_JYUHTU), "", false) != 0)
                    {
                        if (Operators.CompareString(this.m_MitNew.DEN_YMD, FK01.gunyINP_MAX_YMD_JYUHTU, false) > 0)
                        {
                            this.m_GamenKyoka.DbKousin = false;
                            MessageBox.Show("指定されたデータは、受発注入力可能年月日至(" + Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")超" + "のため、削除できません。", FRM_D01_001.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        }
                    }

                    // 採番範囲外チェック
                    bool blnChkSaiban;
                    blnChkSaiban = false;
                    // Same range rule as for editing: a MAX_NO of 0 leaves only the lower bound.
                    if (this.m_Saiban.MAX_NO != 0)
                    {
                        if ((this.m_Saiban.MIN_NO > this.m_MitNew.MDATA_NO) || (this.m_MitNew.MDATA_NO > this.m_Saiban.MAX_NO))
                        {
                            blnChkSaiban = true;
                        }
                    }
                    else
                    {
                        if (this.m_Saiban.MIN_NO > this.m_MitNew.MDATA_NO)
                        {
                            blnChkSaiban = true;
                        }
                    }
                    if (blnChkSaiban == true)
                    {
                        this.m_GamenKyoka.DbKousin = false;
                        MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、削除できません。\r\n\r\n（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に\r\n　拠点間で採番範囲が重複しないように設定されています。）", FRM_D01_001.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    }

                    // 使用区分チェック
                    if (this.m_Toksk.SIYO_KBN != FKDef.genmSiyoKbn.SiyoOn)
                    {
                        // Unlike the date and range checks in this branch, this check also shows
                        // the form first in quick edit.
                        this.m_GamenKyoka.EditValue = false;
                        this.m_GamenKyoka.RowAdd = false;
                        this.m_GamenKyoka.RowDel = false;
                        this.m_GamenKyoka.RowMov = false;
                        this.m_GamenKyoka.DbKousin = false;
                        if (PI_IsQuickEdit)
                        {
                            this.Show();
                        }
                        MessageBox.Show("指定されたデータは、得意先の使用区分が「使用する」に設定されていないため、削除できません。", FRM_D01_001.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    }
                }

                //------------------------------------------------------------
                // 正常終了
                //------------------------------------------------------------
                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception excep = ex;
                StackTrace traceobj = new StackTrace();
                StackFrame stackfrm = traceobj.GetFrame(0);
                // Header fields and work data that were already filled keep the values they had
                // when the exception was thrown.
                PO_ErrMsg = excep.Message + "\r\n\r\n" + stackfrm.GetMethod().ReflectedType.ToString() + "\r\n" + stackfrm.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            return functionReturnValue;
        }

        /// <summary>
        ///  即納チェックボックスを表示するかの制御(モード変更時)
        /// </summary>
        /// <param name="PI_Mode"></param>
        private void SetSokudenCheck(MyMode PI_Mode)
        {
            string strMsg = "";

            try
            {
                // いったん非表示
                this.chkSokuden_Mit.Enabled = false;
                // Everything is reset first, so if any condition below fails, the box stays
                // hidden, disabled and unchecked.
                this.chkSokuden_Mit.Visible = false;
                this.chkSokuden_Mit.Checked = false;

                // The box is offered only when all five tests pass: mode Add_2 or Edit_2, value
                // edits allowed, customer set to Sokuden or the system option on, quote not lost,
                // and m_nKyokaKbn_MitLst usable. It reads m_GamenKyoka, m_Toksk and m_Target, so
                // the result reflects whatever the check methods last set.
                if ((PI_Mode == MyMode.Add_2) || (PI_Mode == MyMode.Edit_2))
                {
                    // 値の編集が許可されていないなら表示しない
                    if (this.m_GamenKyoka.EditValue == true)
                    {

                        // 得意先の即納設定が即納または、機能設定で見積即納利用可能
                        if ((m_Toksk.SOKUDEN_FL == FKDef.genmSokudenFl.Sokuden) || (FK01.gkinoMIT_USE_SOKUDEN == true))
                        {
                            // The box is never offered once the quote is lost (失注).
                            if (m_Target.MIT_STATE != FKDef.genmMitState.Sittyu)
                            {
                                // 見積または仮見積
                                if (FK01.FK01_Kengen_CanUse(this.m_nKyokaKbn_MitLst) == true)
                                {
                                    chkSokuden_Mit.Enabled = true;
                                    chkSokuden_Mit.Visible = true;
                                    this.chkSokuden_Mit.Checked = false;
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception excep = ex;
                StackTrace traceobj = new StackTrace();
                StackFrame stackfrm = traceobj.GetFrame(0);
                strMsg = excep.Message + "\r\n\r\n" + stackfrm.GetMethod().ReflectedType.ToString() + "\r\n" + stackfrm.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                if (Operators.CompareString(strMsg, "", false) != 0)
                {
                    //エラーハンドルをここで処理
                    MessageBox.Show(strMsg, FRM_D01_001.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        ///  即納チェックボックスのオプション処理用
        /// </summary>
        private void chkSokuden_Mit_CheckedChanged(object sender, EventArgs e)
        {
            // Unchecking does not return the update button to its earlier state.
            if (chkSokuden_Mit.Checked)
            {
                // 更新ボタンを押せる状態とする
                this.ChangeKosinBtnStateToCanUse();
            }
        }

        /// <summary>
        /// 見積ﾗｼﾞｵﾎﾞﾀﾝにデータを反映させる
        /// </summary>
        /// <param name="PI_MitState"></param>
        private void SetRadMitState(FKDef.genmMitState PI_MitState)
        {
            // Any state other than lost or provisional is shown as a normal quote.
            switch (PI_MitState)
            {
                case FKDef.genmMitState.Sittyu:
                    {
                        // 失注
                        this.radMitState_Sit.Checked = true;
                        break;
                    }

                case FKDef.genmMitState.KariMitumori:
                    {
                        // 仮見積
                        this.radMitState_Kari.Checked = true;
                        break;
                    }

                default:
                    {
                        // 見積
                        this.radMitState_Mit.Checked = true;
                        break;
                    }
            }
            // When the state is skipped, the radios are taken out of the tab order. TabStop is not
            // restored here when the flag is off.
            if (this.m_IsSkip_MitState)
            {
                this.radMitState_Kari.TabStop = false;
                this.radMitState_Mit.TabStop = false;
                this.radMitState_Sit.TabStop = false;
            }
        }

        /// <summary>
        ///  ラベルに数値を表示（書式 #,##0）
        ///  (Spreadの#,##0ｾﾙﾀｲﾌﾟはｺﾝﾈｸﾄｺﾝﾄﾛｰﾙが使用できないため手動)
        /// </summary>
        /// <param name="PI_Label"></param>
        /// <param name="PI_Value"></param>
        /// <param name="PI_Format"></param>
        private void SetNumericLabelText(System.Windows.Forms.Label PI_Label, Object PI_Value, String PI_Format = "")
        {
            // A null label leaves everything unchanged.
            if (default(Object) != PI_Label)
            {
                System.Windows.Forms.Label argctl = PI_Label;
                // A negative number turns the text red. A non-numeric value gives black, blank
                // text.
                if (Information.IsNumeric(RuntimeHelpers.GetObjectValue(PI_Value)) && Conversions.ToDecimal(PI_Value) < 0M)
                {
                    argctl.ForeColor = System.Drawing.Color.Red;
                }
                else
                {
                    argctl.ForeColor = System.Drawing.Color.Black;
                }

                argctl.Text = "";
                if (Information.IsNumeric(RuntimeHelpers.GetObjectValue(PI_Value)))
                {
                    // The gross-margin label is recognised by control name. Conversions.ToInteger
                    // rounds half to even, so 12.5 shows as "12%" and 13.5 as "14%".
                    if (Operators.CompareString(PI_Label.Name, this.lblArariRitu.Name, false) == 0)
                    {
                        argctl.Text = Conversions.ToString(Conversions.ToInteger(PI_Value)) + "%";
                    }
                    else
                    {
                        // For example, 1234567 shows as "1,234,567" and -500 shows as "-500" in
                        // red.
                        argctl.Text = Strings.Format(Conversions.ToDecimal(PI_Value), "#,##0");
                    }
                }
            }
        }

        /// <summary>
        /// 税処理区分テキストにデータを反映させる
        /// </summary>
        /// <param name="PI_TaxProcFl"></param>
        private void SetZeiKbnText(FKDef.genmTaxProcFl PI_TaxProcFl)
        {
            // Building from an empty string means every call replaces the label text completely.
            string strZeiKbn = "";

            // Any flag not listed, including an undefined value, shows as non-taxable.
            switch (PI_TaxProcFl)
            {
                // 請求時外税
                case FKDef.genmTaxProcFl.SeiqSoto:
                    {
                        strZeiKbn = strZeiKbn + "請求時－外税";
                        break;
                    }
                // 伝票毎外税
                case FKDef.genmTaxProcFl.DenSoto:
                    {
                        strZeiKbn = strZeiKbn + "伝票毎－外税";
                        break;
                    }
                // 伝票毎内税
                case FKDef.genmTaxProcFl.DenUti:
                    {
                        strZeiKbn = strZeiKbn + "伝票毎－内税";
                        break;
                    }
                // 明細毎外税
                case FKDef.genmTaxProcFl.DenMeisaiSoto:
                    {
                        strZeiKbn = strZeiKbn + "明細毎－外税";
                        break;
                    }
                default:
                    {
                        // 不課税
                        strZeiKbn = strZeiKbn + "不課税";
                        break;
                    }
            }
            this.lblZeiKbn.Text = strZeiKbn;
        }
        /// <summary>
        ///  各基準日付を見積伝票日付に基づいて再設定する。
        /// </summary>
        ///  <param name="PI_DenYmd">見積伝票日付</param>
        ///  <param name="PI_ResetZeirit_AllLine">True:明細の税率を基準日付を基に見直し。</param>
        private void ResetKjnDate(string PI_DenYmd, bool PI_ResetZeirit_AllLine = true)
        {
            string strMsg = "";
            // Set only when ResetZeirit_AllLine reports at least one counted line with a new rate.
            bool blnZeiritRewrite = false;

            try
            {
                //---------------------
                // 各基準日付
                //---------------------
                PI_DenYmd = PI_DenYmd.Trim();
                // 消費税日付
                if (Operators.CompareString(PI_DenYmd, "", false) != 0)
                {
                    // PI_DenYmd is trimmed first, so a date made only of spaces counts as blank,
                    // and all three base dates fall back to StartUpSysYmd. A null date makes Trim
                    // throw, and the catch block shows the message.
                    this.m_KjnDate.TaxKjnYmd = PI_DenYmd;
                }
                else
                {
                    this.m_KjnDate.TaxKjnYmd = this.m_KjnDate.StartUpSysYmd;
                }
                // 原価日付
                if (Operators.CompareString(PI_DenYmd, "", false) != 0)
                {
                    this.m_KjnDate.GenkaKjnYmd = PI_DenYmd;
                }
                else
                {
                    this.m_KjnDate.GenkaKjnYmd = this.m_KjnDate.StartUpSysYmd;
                }
                // 在庫日付
                if (Operators.CompareString(PI_DenYmd, "", false) != 0)
                {
                    this.m_KjnDate.ZaikoKjnYmd = PI_DenYmd;
                }
                else
                {
                    this.m_KjnDate.ZaikoKjnYmd = this.m_KjnDate.StartUpSysYmd;
                }

                // Line tax rates are looked up again only when the tax base date actually differs
                // from the last date seen. Calling this again with the same date does nothing to
                // the lines.
                if (Operators.CompareString(this.m_PreVal.TaxKjnYmd, this.m_KjnDate.TaxKjnYmd, false) != 0)
                {
                    // 税基準日付が変わったら明細行の消費税も再取得
                    this.m_PreVal.TaxKjnYmd = this.m_KjnDate.TaxKjnYmd;
                    // With false, the new date is still recorded, so a later call with the same
                    // date and true leaves the lines alone. Example: the previous date is A and a
                    // call comes with B and true. The lines are re-rated, and if 3 counted lines
                    // change, the totals are refreshed.
                    if (PI_ResetZeirit_AllLine == true)
                    {
                        // A return of 0 means no counted line changed, even if some packing rows
                        // were rewritten.
                        if (this.ResetZeirit_AllLine(this.m_KjnDate.TaxKjnYmd) > 0)
                        {
                            blnZeiritRewrite = true;
                        }
                    }
                }

                // A change of ZaikoKjnYmd is only recorded here, and nothing else in this method
                // reacts to it.
                if (Operators.CompareString(this.m_PreVal.ZaikoKjnYmd, this.m_KjnDate.ZaikoKjnYmd, false) != 0)
                {
                    this.m_PreVal.ZaikoKjnYmd = this.m_KjnDate.ZaikoKjnYmd;
                }
                // 税率が変更された明細がある場合は合計を再計算
                if (blnZeiritRewrite)
                {
                    // Totals are recalculated only when at least one counted line changed rate.
                    // Packing rows are not counted, so a change only on those rows does not
                    // trigger this.
                    this.RefreshTotal(-1);
                }

            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception excep = ex;
                StackTrace traceobj = new StackTrace();
                StackFrame stackfrm = traceobj.GetFrame(0);
                strMsg = excep.Message + "\r\n\r\n" + stackfrm.GetMethod().ReflectedType.ToString() + "\r\n" + stackfrm.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                if (Operators.CompareString(strMsg, "", false) != 0)
                {
                    //エラーハンドルをここで処理
                    MessageBox.Show(strMsg, FRM_D01_001.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }
        /// <summary>
        ///  明細行の消費税率を再取得する。
        /// </summary>
        ///  <param name="PI_TaxKjnYmd">消費税基準日付</param>
        ///  <param name="PI_NoukiYmd">納期</param>
        /// <returns>変更されたレコード数</returns>
        private int ResetZeirit_AllLine(string PI_TaxKjnYmd, string PI_NoukiYmd = null)
        {
            // Filled through ref by each SetCellValue_Integer call and read straight afterwards
            // for that row.
            bool blnZeiritRewrite = default;
            string strMsg = "";
            // Counts only non-packing rows whose rate changed, and becomes the return value.
            int lngCnt = 0;

            int i;
            int lngLastRow;
            bool blnKonpo;
            string strTmpZeiritSryWork = "";
            int lngZeirit;

            try
            {
                //-----------------------------------------
                // （１）表示されている全行の消費税情報の更新
                //-----------------------------------------
                lngLastRow = this.spd1_Main.RowCount - 1;
                // Example: 10 sheet rows and a DanSuu of 2 give lngLastRow 9, which is reduced to
                // 7, so the final two-row record is skipped.
                if (this.m_GamenKyoka.RowAdd)
                {
                    // 行追加可能な場合は、最後の行は外す
                    lngLastRow = lngLastRow - this.m_SpdInfo.DanSuu;
                }
                SpdComm2.gtypSpdInfo argtypSpdI = this.m_SpdInfo;
                // The step is DanSuu and the bound is lngLastRow - DanSuu + 1, so i is always the
                // first row of a record. Continuing the example, a bound of 6 gives i = 0, 2, 4,
                // 6, which is four records. The sign test on the step follows the way a VB For
                // loop counts.
                int arg1i = argtypSpdI.DanSuu;
                // With zero rows on the sheet, the bound is negative and the loop does not run, so
                // the result is 0.
                for (i = 0; arg1i >= 0 ? i <= lngLastRow - argtypSpdI.DanSuu + 1 : i >= lngLastRow - argtypSpdI.DanSuu + 1; i += arg1i)
                {
                    FarPoint.Win.Spread.SheetView spdWork;

                    // Each field's Dan is a row offset within the record and Retu is its column,
                    // so i + Dan picks the field's row.
                    SpdComm2.gtypSpdFldInfo arg1typSpdF = argtypSpdI.Fld[0];
                    // Passing by ref needs a variable, so the sheet is copied out and assigned
                    // back around each call.
                    spdWork = this.spd1_Main;
                    // Field 0 is the packing flag, field 41 is the rate-kind value passed to FK14,
                    // and field 42 is the tax rate cell.
                    blnKonpo = SpdComm.GetCellValue_Boolean(ref spdWork, i + arg1typSpdF.Dan, arg1typSpdF.Retu);
                    this.spd1_Main = spdWork;

                    SpdComm2.gtypSpdFldInfo arg3typSpdF = argtypSpdI.Fld[41];
                    spdWork = this.spd1_Main;
                    // The rate-kind value is read as a string and passed to FK14 together with the
                    // base date.
                    strTmpZeiritSryWork = SpdComm.GetCellValue_String(ref spdWork, i + arg3typSpdF.Dan, arg3typSpdF.Retu);
                    this.spd1_Main = spdWork;

                    // FK14:消費税率取得
                    lngZeirit = MDL_FK14.FK14_GetZeirit(ref this.m_KazeiAll, strTmpZeiritSryWork, PI_TaxKjnYmd);

                    // 現在セットされているセルの消費税率と取得した消費税率に
                    // 差異が生じているか？
                    SpdComm2.gtypSpdFldInfo arg4typSpdF = argtypSpdI.Fld[42];
                    spdWork = this.spd1_Main;
                    // The last argument is read as the flag saying the cell value changed. Only
                    // changed rows are recalculated.
                    SpdComm.SetCellValue_Integer(ref spdWork, i + arg4typSpdF.Dan, arg4typSpdF.Retu, lngZeirit, ref blnZeiritRewrite);
                    this.spd1_Main = spdWork;
                    if (blnZeiritRewrite == true)
                    {
                        // 税率が変更された行は原価・金額を再計算
                        this.SpdInput_On_Genka(i, false);
                        // Cost is recalculated before the amount for the row whose rate changed.
                        this.SpdInput_On_Kin(i, false);
                        // Packing rows are recalculated but not included in the returned count.
                        if (blnKonpo != true)
                        {
                            lngCnt += 1;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception excep = ex;
                StackTrace traceobj = new StackTrace();
                StackFrame stackfrm = traceobj.GetFrame(0);
                strMsg = excep.Message + "\r\n\r\n" + stackfrm.GetMethod().ReflectedType.ToString() + "\r\n" + stackfrm.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                if (Operators.CompareString(strMsg, "", false) != 0)
                {
                    //エラーハンドルをここで処理
                    MessageBox.Show(strMsg, FRM_D01_001.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
            // If an exception occurs partway through, the count covers only the rows processed
            // before it, and rows already rewritten stay rewritten.
            return lngCnt;
        }
    }
}
