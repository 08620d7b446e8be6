/*
 * Calculates per-line tax and runs the insert, update and delete commands of the slip screen.
 * Insert and update commit the grid editor, read and validate the grid, copy the header controls
 * into m_MitNew through ReadHdControlsToStruct and refresh the body list. Delete works from the
 * already loaded m_MitOld after a confirmation. Each command first clears m_bLetSokudenMit and
 * disables the form. It then either fills m_BgKousin with its task type and a timestamp and starts
 * bgwKousin, or, on any early return or exception, marks m_BgKousin as Err with a message and
 * focus target and calls SubAfterKousinBtn; the local bExitTry flag decides which.
 */
namespace MiteRio
{
    using Microsoft.VisualBasic.CompilerServices;
    using System;
    using System.Windows.Forms;

    public partial class FRM_D01_001 : FRM_COM01_001
    {
        /// <summary>
        /// 見積行データの税額、税抜き額を計算
        /// </summary>
        /// <param name="PI_Kin">金額</param>
        /// <param name="PI_TaxProcFl">伝票税処理区分</param>
        /// <param name="PI_TaxHsuFl">税端数区分</param>
        /// <param name="PI_Zeirit">行別消費税率</param>
        /// <param name="PO_Zeioff">行別消費税額抜き</param>
        /// <param name="PO_Zei">行別消費税額</param>
        private void AutoCalc_LineZei(decimal PI_Kin, FKDef.genmTaxProcFl PI_TaxProcFl, FKDef.genmTaxHsuFl PI_TaxHsuFl,
                                      int PI_Zeirit, ref decimal PO_Zeioff, ref decimal PO_Zei)
        {
            // 自動計算
            string strErrMsg = "";
            // bOverFlow marks either an OverflowException or an out-of-range result; when set,
            // finally discards both results and replaces any other message.
            bool bOverFlow;
            decimal decZei;
            decimal decZeioff;

            bOverFlow = false;
            decZei = default(decimal);
            decZeioff = default(decimal);
            try
            {
                // The tax processing flag picks the method: DenUti treats PI_Kin as tax-included,
                // the three Soto flags add tax on top, and any other flag yields zero tax. The
                // rounding flag is cast to Com07_RoundKbn by its underlying value, so the two
                // enums have to stay numerically aligned.
                switch (PI_TaxProcFl)
                {
                    case FKDef.genmTaxProcFl.DenUti:
                        Com07.COM07_CalcZeiOff(PI_Kin, PI_Zeirit, Com07.Com07_Zeikbn.Uti, (Com07.Com07_RoundKbn)PI_TaxHsuFl,
                                               ref decZeioff, ref decZei);
                        break;

                    case FKDef.genmTaxProcFl.SeiqSoto:
                    case FKDef.genmTaxProcFl.DenSoto:     //--<v13.0>--//
                    case FKDef.genmTaxProcFl.DenMeisaiSoto:
                        Com07.COM07_CalcZeiOff(PI_Kin, PI_Zeirit, Com07.Com07_Zeikbn.Soto, (Com07.Com07_RoundKbn)PI_TaxHsuFl,
                                               ref decZeioff, ref decZei);
                        break;
                    default:
                        // Example: a flag outside the listed cases with PI_Kin 1000 gives Zeioff
                        // 1000 and Zei 0; rate and rounding flag are ignored.
                        decZeioff = PI_Kin;
                        decZei = default(decimal);
                        break;
                }

                //--<v12.0>--//
                if ((decimal.Compare(-999999999m, decZei) > 0 || decimal.Compare(decZei, 9999999999m) > 0) || 
                    (decimal.Compare(-999999999m, decZeioff) > 0 || decimal.Compare(decZeioff, 9999999999m) > 0)) 
                {
                    // Either value below -999999999 or above 9999999999 counts as overflow; for
                    // example a tax of 10000000000 sets the flag, and finally then zeroes both
                    // outputs.
                    bOverFlow = true;
                }
            }
            catch (OverflowException ex)
            {
                // An OverflowException raised inside the calculation joins the same overflow path
                // instead of being shown with its own text.
                ProjectData.SetProjectError(ex);
                //--<v12.6>--//
                bOverFlow = true;
                ProjectData.ClearProjectError();
            }
            catch (Exception ex2)
            {
                ProjectData.SetProjectError(ex2);
                System.Exception exception = ex2;
                // Frame 0 of a fresh StackTrace is this method, so the message ends with this
                // class name and AutoCalc_LineZei.
                System.Diagnostics.StackFrame frame = new System.Diagnostics.StackTrace().GetFrame(0);
                strErrMsg = exception.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                //--<v12.6>--//
                if(bOverFlow)
                {
                    // The overflow message replaces any other message, and both outputs are set to
                    // zero instead of an out-of-range figure.
                    decZei = default(decimal);
                    decZeioff = default(decimal);
                    strErrMsg = "行別消費税の自動計算でオーバーフローしました。\r\n" +
                                "員数、重量、単価、原単価を再入力して下さい。"; 
                }

                // The method returns no status, so this dialog, titled with the screen name, is
                // the only sign of a failure.
                if (strErrMsg != "")
                {
                    MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }

            // Outputs are assigned after finally. After a non-overflow exception they receive
            // whatever the locals held when it was thrown.
            PO_Zei = decZei;
            PO_Zeioff = decZeioff;
        }

        ///<summary>
        ///　伝票登録処理
        ///</summary>
        private void SubDataInsert()
        {
            // strMsg and the focus variables are filled by the check helpers and passed to
            // m_BgKousin if the method exits without starting the worker.
            string strMsg = "";
            Control ctlFocus = null;
            int iFocusRow = -1;
            int iFocusCol = -1;

            // bExitTry becomes true only after bgwKousin has been started. Every earlier return or
            // exception leaves it false and takes the error branch in finally.
            bool bExitTry = false;
            try
            {
                // Cleared first so that a failed attempt leaves the flag off; it is copied from
                // chkSokuden_Mit only after all checks pass.
                m_bLetSokudenMit = false;
                // Commits any value still in the grid cell editor before the grid is read.
                CellUpdateFromEditor(btnF5);
                // Disabled before any work starts, so the user cannot trigger another command
                // while this one runs.
                this.Enabled = false;
                // Each helper returns 0 on success; any other value returns at once with its
                // message left in strMsg.
                if (ReadSpdToList(ref strMsg) != 0) return;

                // 入力チェック
                if (ErrCheck_2(ref ctlFocus, ref iFocusRow, ref iFocusCol, ref strMsg) != 0) return;

                // 操作履歴の出力
                FK01.FK01_WriteOpeLog("追加", "得意先コード: " + txtTokskCd.Text + ", 伝票日付: " + txtDenYmd.Text.Trim());

                if (ReadHdControlsToStruct(ref strMsg) != 0) return;
                if (UpdateBdList(ref strMsg) != 0) return;

                m_bLetSokudenMit = chkSokuden_Mit.Checked;

                {
                    // A ref local, so Initialize and the assignments change m_BgKousin itself
                    // rather than a copy.
                    ref typBgKousinInfo withBlock = ref m_BgKousin;
                    withBlock.Initialize();
                    withBlock.TaskType = bgKousinType.DataInsert;
                    withBlock.MntYmd = FK01.gcnnMain.GetSvrTime(false); //--<v11.8>--//
                }

                {
                    ref typBgKickInfo withBlock1 = ref m_BgKick;
                    withBlock1.Initialize();
                }
                // The save itself runs on bgwKousin; this method returns as soon as the worker has
                // been started.
                bgwKousin.RunWorkerAsync();

                bExitTry = true;
                return;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception exception = ex;
                System.Diagnostics.StackFrame frame = new System.Diagnostics.StackTrace().GetFrame(0);
                strMsg = exception.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                // Error path: m_BgKousin is reset and marked Err with the message and the row,
                // column or control to focus, then SubAfterKousinBtn is called directly instead of
                // from the worker. A failed check that raised no exception also ends here.
                if (!bExitTry)
                {
                    ref typBgKousinInfo withBlock2 = ref m_BgKousin;
                    withBlock2.Initialize();
                    withBlock2.TaskType = bgKousinType.DataInsert;
                    withBlock2.Result = bgKousinResult.Err;
                    withBlock2.ErrMsg = strMsg;
                    withBlock2.FocusRow = iFocusRow;
                    withBlock2.FocusCol = iFocusCol;
                    withBlock2.FocusCtl = ctlFocus;
                    SubAfterKousinBtn();
                }
            }
        }

        /// <summary>
        /// 伝票更新処理
        /// </summary>
        private void SubDataUpdate()
        {
            // strMsg2 collects warnings that need the user's confirmation before saving.
            string strMsg = "";
            string strMsg2 = "";
            Control ctlFocus = null;
            int iFocusRow = -1;
            int iFocusCol = -1;

            bool bExitTry = false;
            try
            {
                m_bLetSokudenMit = false;
                CellUpdateFromEditor(btnF5);
                this.Enabled = false;
                if (ReadSpdToList(ref strMsg) != 0) return;

                // 入力チェック
                if (ErrCheck_2(ref ctlFocus, ref iFocusRow, ref iFocusCol, ref strMsg) != 0) return;

                if (ReadHdControlsToStruct(ref strMsg) != 0) return;
                if (UpdateBdList(ref strMsg) != 0) return;

                // 更新前チェック
                // 伝票発行済みのデータが失注に変更された
                if (m_MitOld.DENHA_FL == 1 && m_MitOld.MIT_STATE != FKDef.genmMitState.Sittyu &&
                    m_Target.MIT_STATE == FKDef.genmMitState.Sittyu)
                {
                    // Warns only when the loaded slip has DENHA_FL 1, was not already Sittyu, and
                    // is now being set to Sittyu. For example, Sittyu to Sittyu gives no warning.
                    strMsg2 += "伝票発行済みのデータを失注に変更しようとしています。\r\n";
                }

                if (strMsg2 != "")
                {
                    // A blank line separates the warnings from the question added below.
                    strMsg2 = strMsg2 + "\r\n";
                }

                // Asks only when a warning exists, with No as the default. Declining returns with
                // bExitTry false, so it is reported as an Err result carrying whatever strMsg then
                // holds.
                if (strMsg2 != "" &&
                    MessageBox.Show(strMsg2 + "この内容で更新してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) != DialogResult.Yes)
                {
                    return;
                }

                // 操作履歴の出力
                FK01.FK01_WriteOpeLog("修正", "見積No: " + txtMitNo.Text + ", 得意先コード: " + txtTokskCd.Text + ", 伝票日付: " + txtDenYmd.Text.Trim());

                // Reached only after validation and any confirmation, so a declined update is
                // neither logged above nor flagged here.
                m_bLetSokudenMit = chkSokuden_Mit.Checked;

                {
                    ref typBgKousinInfo withBlock = ref m_BgKousin;
                    withBlock.Initialize();
                    withBlock.TaskType = bgKousinType.DataUpdate;
                    withBlock.MntYmd = FK01.gcnnMain.GetSvrTime(false); //--<v11.8>--//
                }

                {
                    ref typBgKickInfo withBlock1 = ref m_BgKick;
                    withBlock1.Initialize();
                }

                bgwKousin.RunWorkerAsync();

                bExitTry = true;
                return;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception exception = ex;
                System.Diagnostics.StackFrame frame = new System.Diagnostics.StackTrace().GetFrame(0);
                strMsg = exception.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                if (!bExitTry)
                {
                    ref typBgKousinInfo withBlock2 = ref m_BgKousin;
                    withBlock2.Initialize();
                    withBlock2.TaskType = bgKousinType.DataUpdate;
                    withBlock2.Result = bgKousinResult.Err;
                    withBlock2.ErrMsg = strMsg;
                    withBlock2.FocusRow = iFocusRow;
                    withBlock2.FocusCol = iFocusCol;
                    withBlock2.FocusCtl = ctlFocus;
                    SubAfterKousinBtn();
                }
            }
        }


        /// <summary>
        /// 伝票削除
        /// </summary>
        private void SubDataDelete()
        {
            string strMsg = "";
            string strMsg2 = "";
            Control ctlFocus = null;
            int iFocusRow = -1;
            int iFocusCol = -1;

            bool bExitTry = false;
            try
            {
                m_bLetSokudenMit = false;
                this.Enabled = false;
                // The loaded record is marked for deletion before the question. There is no grid
                // read or header copy, so the delete works from m_MitOld as loaded.
                m_MitOld.KousinSiji = CLS_D01_Mit.enmKouSiji.Del;

                // 削除前チェック
                // 見積書発行済みのデータが削除される
                if (m_MitOld.DENHA_FL == 1 && m_MitOld.MIT_STATE != FKDef.genmMitState.Sittyu)
                {
                    // Warns when the loaded slip has DENHA_FL 1 and its state is not Sittyu.
                    // Unlike the update command, the confirmation below is always shown.
                    strMsg2 += "見積書発行済みですので、通常は削除すべきではありません。\r\n";
                }

                // No is the default; any answer but Yes returns through the error branch in
                // finally.
                if (MessageBox.Show(strMsg2 + "この伝票を削除してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) != DialogResult.Yes)
                {
                    return;
                }

                // 操作履歴の出力
                FK01.FK01_WriteOpeLog("削除", "見積No: " + txtMitNo.Text + ", 得意先コード: " + txtTokskCd.Text + ", 伝票日付: " + txtDenYmd.Text.Trim());

                {
                    ref typBgKousinInfo withBlock = ref m_BgKousin;
                    withBlock.Initialize();
                    withBlock.TaskType = bgKousinType.DataDelete;
                    withBlock.MntYmd = FK01.gcnnMain.GetSvrTime(false); //--<v11.8>--//
                }

                {
                    ref typBgKickInfo withBlock1 = ref m_BgKick;
                    withBlock1.Initialize();
                }
                // Same hand-off as insert and update, with TaskType DataDelete.
                bgwKousin.RunWorkerAsync();
                bExitTry = true;
                return;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception exception = ex;
                System.Diagnostics.StackFrame frame = new System.Diagnostics.StackTrace().GetFrame(0);
                strMsg = exception.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                if (!bExitTry)
                {
                    ref typBgKousinInfo withBlock2 = ref m_BgKousin;
                    withBlock2.Initialize();
                    withBlock2.TaskType = bgKousinType.DataDelete;
                    withBlock2.Result = bgKousinResult.Err;
                    withBlock2.ErrMsg = strMsg;
                    withBlock2.FocusRow = iFocusRow;
                    withBlock2.FocusCol = iFocusCol;
                    withBlock2.FocusCtl = ctlFocus;
                    SubAfterKousinBtn();
                }
            }
        }


        /// <summary>
        ///  画面コントロールのデータをヘッダ構造体に反映
        /// </summary>
        /// <param name="PO_ErrMsg"></param>
        /// <returns></returns>
        private int ReadHdControlsToStruct(ref string PO_ErrMsg)
        {
            // Starts at -255 and becomes 0 only after every assignment has run, so an exception
            // partway through returns -255 with m_MitNew partly filled.
            int functionReturnValue = -255;
            try
            {
                // Cleared so that a caller sees an empty message on success.
                PO_ErrMsg = "";
                {
                    // A ref local, so every assignment writes straight into m_MitNew.
                    ref CLS_D01_Mit.gtypMitHd withBlock = ref m_MitNew;
                    withBlock.KAISYA_CD = FK01.gstrKaiCd;
                    withBlock.MIT_NO = txtMitNo.Text;
                    withBlock.DEN_YMD = txtDenYmd.Text;
                    withBlock.TIKU_CD = txtTikuCd.Text;
                    // SEQSK_CD is the only value trimmed here; the text box values are copied as
                    // entered.
                    withBlock.SEQSK_CD = m_Seqsk.CD.Trim();
                    withBlock.TOKSK_CD = txtTokskCd.Text;
                    withBlock.TOKSK_NM1 = txtTokskNm1.Text;
                    withBlock.TOKSK_NM2 = txtTokskNm2.Text;
                    withBlock.GOTANTOU = txtGotantou.Text;
                    // TAX_PROC_FL, MIT_STATE and MEMO come from m_Target, not from controls, while
                    // the branch and business codes come from m_Tanto.
                    withBlock.TAX_PROC_FL = m_Target.TAX_PROC_FL;
                    withBlock.TAN_CD = txtTanCd.Text;
                    withBlock.BUKA_CD = m_Tanto.BUKA_CD;
                    withBlock.JIGYOU_CD = m_Tanto.JIGYOU_CD;
                    withBlock.KENMEI = txtKenmei.Text;
                    withBlock.NOUNYU_CD = txtNounyuCd.Text;
                    withBlock.NOUNYU_NM1 = txtNounyuNm1.Text;
                    withBlock.NOUNYU_NM2 = txtNounyuNm2.Text;
                    withBlock.POST_NO = txtPostNo.Text;
                    withBlock.ADR1 = txtAdr1.Text;
                    withBlock.ADR2 = txtAdr2.Text;
                    withBlock.TELNO = txtTelNo.Text;
                    withBlock.MIT_STATE = m_Target.MIT_STATE;
                    withBlock.JYU_KAKUDO = txtJyuKakudo.Text;
                    withBlock.TEKI_CD = txtTekiCd.Text;
                    withBlock.TEKI_NM1 = txtTekiNm1.Text;
                    withBlock.TEKI_NM2 = txtTekiNm2.Text;
                    withBlock.SHIHA_HOU = txtShihaHouNm.Text;
                    withBlock.NOUNYU_KIGEN = txtNounyuKigenNm.Text;
                    withBlock.YUKO_KIGEN = txtYukoKigenNm.Text;
                    withBlock.MEMO = m_Target.MEMO;
                    if (m_MitOld.DENHA_FL == 1)
                    {
                        // DENHA_FL is carried over from the loaded record: 1 stays 1, and any
                        // other value, including that of a new slip, becomes 0.
                        withBlock.DENHA_FL = 1;
                    }
                    else
                    {
                        withBlock.DENHA_FL = 0;
                    }
                    withBlock.INPMAN = FK01.gstrInpMan;
                    // Both rounding flags and the customer RM come from m_Toksk rather than from
                    // screen controls.
                    withBlock.KNG_HSU_FL = m_Toksk.KNG_HSU_FL;
                    withBlock.TAX_HSU_FL = m_Toksk.TAX_HSU_FL;
                    withBlock.TIKU_NM = lblTikuNm.Text;
                    withBlock.TOKSK_RM = m_Toksk.RM;
                    withBlock.TAN_RM = lblTanRm.Text;
                    withBlock.JIGYOU_RM = lblJigyouRm.Text;

                    // Add_2 sets MDATA_NO to 0 and KousinSiji to Add and keeps MIT_NO from the
                    // text box. Edit_2 overwrites MDATA_NO and MIT_NO with the loaded record's
                    // values, so the update keys on that record even if the text box differs. Any
                    // other mode leaves MDATA_NO and KousinSiji as they already were.
                    switch (m_Mode)
                    {
                        case MyMode.Add_2:
                            withBlock.MDATA_NO = 0;
                            withBlock.MIT_NO = txtMitNo.Text;
                            // 仕様変更対応1.1.1.13  2005/07/29
                            withBlock.CNTER_Tok = m_Toksk.CNTER;
                            withBlock.KousinSiji = CLS_D01_Mit.enmKouSiji.Add;
                            break;

                        case MyMode.Edit_2:
                            withBlock.MDATA_NO = m_MitOld.MDATA_NO;
                            withBlock.MIT_NO = m_MitOld.MIT_NO;
                            withBlock.KousinSiji = CLS_D01_Mit.enmKouSiji.Upd;
                            break;

                        default:
                            break;
                    }
                }
                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception exception = ex;
                System.Diagnostics.StackFrame frame = new System.Diagnostics.StackTrace().GetFrame(0);
                // Same message format as the save commands; the return value stays -255.
                PO_ErrMsg = exception.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            return functionReturnValue;
        }
    }
}
