/*
 * Validates the purchase-order entry screen before a slip is opened for a new entry, for edit or
 * delete, or for an order placed together with a sales order, and loads the supplier, sales-order
 * and slip data that later steps need. Each check returns 0 on success and -255 otherwise, and
 * reports problems through a focus control and a message passed by reference. A result of 15 from
 * the data classes is the case the messages treat as "no matching record". Along the way the
 * checks fill the shared fields m_Sirsk, m_Target, m_FK08SirTnkArg, m_HtuOld and m_HtuNew, which
 * the screen then works from. In edit and delete modes some failures do not stop the method; they
 * switch off permissions in m_GamenKyoka and show a warning.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Forms;

namespace MiteRio
{
    public partial class FRM_D21_001 : FRM_COM01_001
    {
        /// <summary>
        /// Runs the checks for a new slip. If numbering is manual, the order number must be
        /// entered, and an existing number needs the user's consent. The supplier must exist and be
        /// in use, and its tax and pricing settings are copied into m_Target and m_FK08SirTnkArg.
        /// If a sales order is linked (m_Target.JDATA_NO not 0), m_HtuNew is built from that order.
        /// Each early return leaves -255, with PO_FocusCtl set to the field the user should fix.
        /// </summary>
        private int ErrCheck_Add_1(ref Control PO_FocusCtl, ref string PO_ErrMsg)
        {
            // Starts as -255 and is set to 0 only at the end of the try block, so any early return
            // or exception reports failure.
            int functionReturnValue = -255;

            //エラー

            int iRet;

            // Receives any existing slips that share the entered number. Only the return code is
            // used; the list contents are not read.
            var exHtuInfoList = new System.Collections.Generic.List<CLS_D21_Htu.gtypHtuHd>();
            CLS_D06_Jyu.gtypJyuHd gtyp_JyuHd = default(CLS_D06_Jyu.gtypJyuHd);

            try
            {
                // The out values are cleared first, so a caller that gets 0 always sees a null
                // focus control and an empty message.
                PO_FocusCtl = null;
                PO_ErrMsg = "";

                //採番が入力の場合のみチェックする

                if (m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku)
                {
                    // An empty order number is only an error under manual numbering; with
                    // automatic numbering the number is assigned elsewhere.
                    if (Operators.CompareString(txtHtuNo.Text, "", false) == 0)
                    {
                        PO_FocusCtl = txtHtuNo;
                        PO_ErrMsg = "発注Noを入力して下さい。";
                        return functionReturnValue;
                    }

                    //既存伝票をチェック

                    m_clsHtu.m_Joken.Initialize();
                    // Setting the same value as both the lower and upper bound limits the search
                    // to exactly the entered order number.
                    m_clsHtu.m_Joken.HtuNo_Fr = txtHtuNo.Text;
                    m_clsHtu.m_Joken.HtuNo_To = txtHtuNo.Text;

                    iRet = m_clsHtu.GetDenpyoLst(ref exHtuInfoList, ref PO_ErrMsg, true);

                    // 15 means no slip uses this number, so the check passes. 0 means a duplicate
                    // exists and the user is asked. Any other code returns at once with whatever
                    // message GetDenpyoLst put in PO_ErrMsg.
                    if (iRet != 15)
                    {
                        if (iRet != 0)
                        {
                            return functionReturnValue;
                        }

                        // The second button (No) is the default, so pressing Enter by accident
                        // does not create a duplicate-numbered slip.
                        if (MessageBox.Show("入力された発注Noは既に存在していますが、\r" + "\n" + "この発注Noで新規伝票の作成を続行しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) != DialogResult.Yes)
                        {
                            PO_FocusCtl = txtHtuNo;
                            return functionReturnValue;
                        }
                    }
                }

                if (Operators.CompareString(txtSirskCd.Text, "", false) == 0)
                {
                    PO_FocusCtl = txtSirskCd;
                    PO_ErrMsg = "仕入先コードを入力して下さい。";
                    return functionReturnValue;
                }

                // The lookup uses the All filter so that a supplier that exists but is not in use
                // is still found. It then gets the specific not-in-use message below instead of
                // the generic not-found message. For codes other than 15, PO_ErrMsg is left as the
                // lookup set it.
                iRet = GetSirskStruct(txtSirskCd.Text, "", MstDef.defFindSiyoKbn.All);
                if (iRet != 0)
                {
                    PO_FocusCtl = txtSirskCd;

                    if (iRet == 15)
                    {
                        PO_ErrMsg = "入力された仕入先コードは存在しません。";
                    }

                    return functionReturnValue;
                }

                ref var argHtuNew = ref m_Sirsk;
                // Writes back the trimmed master code and clears Modified, so the field is not
                // treated as a new user edit.
                txtSirskCd.Text = Strings.Trim(argHtuNew.CD);
                txtSirskCd.Modified = false;

                SetZeiKbnText(m_Sirsk.GENKAKE_FL, m_Sirsk.TAX_PROC_FL);

                // The check runs after SetZeiKbnText, so the tax label already reflects this
                // supplier when the error shows. No focus control is set here, only the message.
                if (m_Sirsk.SIYO_KBN != FKDef.genmSiyoKbn.SiyoOn)
                {
                    PO_ErrMsg = "指定されたデータは、仕入先の使用区分が「使用する」に設定されていないため、新規伝票を作成できません。\r\n仕入先登録で使用区分の設定を変更して下さい。";
                    return functionReturnValue;
                }

                // The ref local is an alias of the field itself, so these writes change m_Target
                // directly rather than a copy of it.
                ref var argHtuNew1 = ref m_Target;
                argHtuNew1.GENKAKE_FL = m_Sirsk.GENKAKE_FL;
                argHtuNew1.TAX_PROC_FL = m_Sirsk.TAX_PROC_FL;

                // Any print setting other than Common maps to Sir; only Common maps to Kakou.
                if (m_Sirsk.KAKOU_PRN_FL != FKDef.genmKakouPrnFl.Common)
                {
                    m_Target.KAKOU_FL = FKDef.genmKakouFl.Sir;
                }
                else
                {
                    m_Target.KAKOU_FL = FKDef.genmKakouFl.Kakou;
                }

                // Fills the arguments for the FK08 unit-price lookup: supplier code, price type
                // and markup rate, and below the tax type, rounding flags and global price
                // settings. All three ref locals point to the same m_FK08SirTnkArg field.
                ref var argHtuNew2 = ref m_FK08SirTnkArg;
                argHtuNew2.SIRSK_CD = m_Sirsk.CD;
                argHtuNew2.TKA_SYURUI = m_Sirsk.TKA_SYURUI;
                argHtuNew2.TKA_KAKE_RATE = m_Sirsk.TKA_KAKE_RATE;

                // Only the per-slip tax-inclusive setting (DenUti) makes prices tax-inclusive
                // (Komi). Every other tax process value, including non-taxable, uses tax-exclusive
                // (Nuki).
                if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti)
                {
                    argHtuNew2.ZeiType = FK08.FK08ZeiType.Komi;
                }
                else
                {
                    argHtuNew2.ZeiType = FK08.FK08ZeiType.Nuki;
                }

                ref var argHtuNew3 = ref m_FK08SirTnkArg;
                argHtuNew3.TAX_HSU_FL = m_Sirsk.TAX_HSU_FL;
                argHtuNew3.KNG_HSU_FL = m_Sirsk.KNG_HSU_FL;

                ref var argHtuNew4 = ref m_FK08SirTnkArg;
                // These two values come from the global FK01 settings, not from the supplier.
                argHtuNew4.SIRHIN_TANKA_KBN = FK01.gunySIRHIN_TANKA_KBN;
                argHtuNew4.USE_LASTTANKA = FK01.gkinoHTU_USE_LASTTANKA;

                // A JDATA_NO of 0 means no sales order is linked. In that case the slip can go
                // ahead only if the setting requiring a sales-order number is off.
                if (m_Target.JDATA_NO == 0)
                {
                    if (FK01.gkinoHTU_HISSU_JYUNO == true)
                    {
                        PO_FocusCtl = txtJyuNo;
                        PO_ErrMsg = "受注Noを入力して下さい。";
                        return functionReturnValue;
                    }

                    // With no sales order, both reference dates fall back to the default slip
                    // date.
                    ResetKjnDate(m_KjnDate.DefaultDenYmd, m_KjnDate.DefaultDenYmd);
                }
                else
                {
                    List<CLS_D06_Jyu.gtypSyukkaInfo> syukkaInfoList = null;
                    // Loads the linked sales-order header. The shipment list it returns is not
                    // used here.
                    iRet = m_clsJyu.GetOneDenpyo(m_Target.JDATA_NO, ref gtyp_JyuHd, ref PO_ErrMsg, false, ref syukkaInfoList);

                    if (iRet != 0)
                    {
                        PO_FocusCtl = txtJyuNo;

                        if (iRet == 15)
                        {
                            PO_ErrMsg = "入力された受注Noは存在しません。";
                        }

                        return functionReturnValue;
                    }

                    // The slip date stays at the default, while the due date is taken from the
                    // sales order's delivery date.
                    ResetKjnDate(m_KjnDate.DefaultDenYmd, gtyp_JyuHd.NOUKI_YMD);

                    //受注伝票データから発注伝票データ生成

                    iRet = MakeHtuData_From_JyuData(ref gtyp_JyuHd, ref m_HtuNew, ref PO_ErrMsg);
                    // Builds m_HtuNew from the sales order. A result of 15 means every order line
                    // is already covered by a simultaneous order or a relay purchase, so there is
                    // nothing left to order.
                    if (iRet != 0)
                    {
                        PO_FocusCtl = txtJyuNo;

                        if (iRet == 15)
                        {
                            PO_ErrMsg = "指定された受注伝票には、発注対象となる明細がありません。\r\n（全ての受注明細が、同時発注済みかもしくはリレー仕入済みです。）";
                        }

                        return functionReturnValue;
                    }
                }

                // Reached only when every check passed; the supplier and order data are now loaded
                // into the shared fields.
                functionReturnValue = 0;
            }
            catch (Exception e)
            {
                // Clears the Visual Basic Err state so the exception does not linger there after
                // being turned into a message.
                Information.Err().Clear();

                var exExcp = e;
                var stTrace = new StackTrace();
                var stFrame = stTrace.GetFrame(0);

                // Frame 0 of a StackTrace created here is this method, so the message ends with
                // this class and method name after the exception text.
                PO_ErrMsg = exExcp.Message + "\r\n" + "\r\n" + stFrame.GetMethod().ReflectedType.ToString() + "\r\n" + stFrame.GetMethod().Name;
            }

            return functionReturnValue;
        }

        /// <summary>
        /// Loads an existing slip by m_Target.HDATA_NO for edit or delete, copies it into m_HtuNew,
        /// and fills the screen fields from it. It reloads the supplier, notes any tax-setting
        /// change, adds order lines in simultaneous-order edit, and computes received quantities.
        /// It then applies the mode's permission checks. Date-range, numbering-range,
        /// received-stock and supplier-status problems do not fail the method; they disable actions
        /// in m_GamenKyoka and warn, and the method still returns 0.
        /// </summary>
        private int ErrCheck_Edit_1(ref Control PO_FocusCtl, ref string PO_ErrMsg, ref int PO_AddRowCnt_on_DoujiHtuEdit, bool PI_IsQuickEdit = false, bool PI_IsDoujiHtuEdit = false)
        {
            int functionReturnValue = -255;

            int iRet;

            try
            {
                PO_FocusCtl = null;
                PO_ErrMsg = "";

                // Cleared up front so the caller reads 0 whenever no rows were added, including on
                // early return.
                PO_AddRowCnt_on_DoujiHtuEdit = 0;

                // Quick edit arrives with HDATA_NO already known, so the order-number text is not
                // required. It is filled in from the loaded slip further down.
                if (!PI_IsQuickEdit)
                {
                    if (Operators.CompareString(txtHtuNo.Text, "", false) == 0)
                    {
                        PO_FocusCtl = txtHtuNo;
                        PO_ErrMsg = "発注Noを入力して下さい。";
                        return functionReturnValue;
                    }
                }

                List<CLS_D21_Htu.gtypNyuukaInfo> nyuukaInfoList = null;
                // m_HtuOld keeps the slip as it was read. The received-goods list it returns is
                // not used here.
                iRet = m_clsHtu.GetOneDenpyo(m_Target.HDATA_NO, ref m_HtuOld, ref PO_ErrMsg, false, ref nyuukaInfoList);

                if (iRet != 0)
                {
                    PO_FocusCtl = txtHtuNo;

                    if (iRet == 15)
                    {
                        if (PI_IsQuickEdit)
                        {
                            // In quick edit the slip was chosen by data number, so a missing
                            // record means it was deleted, and the message includes that data
                            // number. Otherwise the user typed a number that does not exist.
                            PO_ErrMsg = "指定された発注伝票は既に削除されています。\r" + "\n" + "（発注データヘッダ　データNo[" + Conversions.ToString(m_Target.HDATA_NO) + "]）";
                        }
                        else
                        {
                            PO_ErrMsg = "入力された発注Noは存在しません。";
                        }
                    }

                    return functionReturnValue;
                }

                // Shows the loaded slip's number in the field and clears Modified, so the change
                // does not count as a user edit.
                if (PI_IsQuickEdit)
                {
                    txtHtuNo.Text = m_HtuOld.HTU_NO;
                    txtHtuNo.Modified = false;
                }

                // m_HtuNew becomes the working copy that the screen edits, while m_HtuOld stays as
                // read.
                iRet = m_clsHtu.CopyHdStruct(ref m_HtuOld, ref m_HtuNew, ref PO_ErrMsg);
                if (iRet != 0)
                {
                    PO_ErrMsg = "発注データ構造体のコピーに失敗しました。\r" + "\n" + PO_ErrMsg;
                    return functionReturnValue;
                }

                // In edit mode m_Target takes its tax, processing and memo settings from the
                // stored slip, not from the current supplier master.
                m_Target.JDATA_NO = m_HtuNew.JDATA_NO;
                m_Target.GENKAKE_FL = m_HtuNew.GENKAKE_FL;
                m_Target.TAX_PROC_FL = m_HtuNew.TAX_PROC_FL;
                m_Target.KAKOU_FL = m_HtuNew.KAKOU_FL;
                m_Target.MEMO = m_HtuNew.MEMO;

                // Each ref local aliases m_HtuNew, so the text boxes show the stored slip's
                // sales-order number, supplier code and names.
                ref var argHtuOld = ref m_HtuNew;
                txtJyuNo.Text = argHtuOld.JYU_NO;
                txtJyuNo.Modified = false;

                ref var argHtuOld1 = ref m_HtuNew;
                txtSirskCd.Text = argHtuOld1.SIRSK_CD;
                txtSirskCd.Modified = false;

                ref var argHtuOld2 = ref m_HtuNew;
                txtSirskNm1.Text = argHtuOld2.SIRSK_NM1;

                ref var argHtuOld3 = ref m_HtuNew;
                txtSirskNm2.Text = argHtuOld3.SIRSK_NM2;

                SetZeiKbnText(m_HtuNew.GENKAKE_FL, m_HtuNew.TAX_PROC_FL);

                // Reloads the supplier using both the supplier and payee codes stored on the slip.
                // A missing supplier is reported as a system error, because the slip still refers
                // to it.
                iRet = GetSirskStruct(m_HtuNew.SIRSK_CD, m_HtuNew.SIHSK_CD, MstDef.defFindSiyoKbn.All);
                if (iRet != 0)
                {
                    PO_FocusCtl = txtHtuNo;
                    if (iRet == 15)
                    {
                        PO_ErrMsg = "システムエラーです。" + "\r" + "\n" + "\r" + "\n" + "指定伝票の仕入先コード（" + m_HtuNew.SIRSK_CD + "）が仕入先マスタから削除されているため、" + "\r" + "\n" + "処理を続行できません";
                    }

                    return functionReturnValue;
                }

                string strHtuNew;
                string strHtuNew1;

                // Compares the supplier's current tax process with the one stored on the slip.
                // strHtuNew holds the supplier's label and strHtuNew1 the slip's. A value that
                // matches none of the four listed kinds is labelled non-taxable.
                if (m_Sirsk.TAX_PROC_FL != m_Target.TAX_PROC_FL)
                {
                    if (m_Sirsk.TAX_PROC_FL == FKDef.genmTaxProcFl.SeiqSoto)
                    {
                        strHtuNew = "支払時外税";
                    }
                    else if (m_Sirsk.TAX_PROC_FL == FKDef.genmTaxProcFl.DenSoto)
                    {
                        strHtuNew = "伝票毎外税";
                    }
                    else if (m_Sirsk.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti)
                    {
                        strHtuNew = "伝票毎内税";
                    }
                    else if (m_Sirsk.TAX_PROC_FL == FKDef.genmTaxProcFl.DenMeisaiSoto)
                    {
                        strHtuNew = "明細毎外税";
                    }
                    else
                    {
                        strHtuNew = "不課税";
                    }

                    if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.SeiqSoto)
                    {
                        strHtuNew1 = "支払時外税";
                    }
                    else if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenSoto)
                    {
                        strHtuNew1 = "伝票毎外税";
                    }
                    else if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti)
                    {
                        strHtuNew1 = "伝票毎内税";
                    }
                    else if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenMeisaiSoto)
                    {
                        strHtuNew1 = "明細毎外税";
                    }
                    else
                    {
                        strHtuNew1 = "不課税";
                    }

                    // This notice is informational only. The slip keeps its own tax process, and
                    // the tax type below is derived from m_Target, not from the supplier.
                    MessageBox.Show("【注意】\r" + "\n" + "この伝票の税処理区分は " + strHtuNew1 + " ですが、" + "\r" + "\n" + "仕入先の税処理区分は " + strHtuNew + " に変更されています。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Information);
                }

                ref var argHtuOld4 = ref m_FK08SirTnkArg;
                argHtuOld4.SIRSK_CD = m_Sirsk.CD;
                argHtuOld4.TKA_SYURUI = m_Sirsk.TKA_SYURUI;
                argHtuOld4.TKA_KAKE_RATE = m_Sirsk.TKA_KAKE_RATE;

                // As in the new-slip check, only DenUti gives Komi. Here the value is based on the
                // slip's stored setting.
                if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti)
                {
                    argHtuOld4.ZeiType = FK08.FK08ZeiType.Komi;
                }
                else
                {
                    argHtuOld4.ZeiType = FK08.FK08ZeiType.Nuki;
                }

                ref var argHtuOld5 = ref m_FK08SirTnkArg;
                argHtuOld5.TAX_HSU_FL = m_Sirsk.TAX_HSU_FL;
                argHtuOld5.KNG_HSU_FL = m_Sirsk.KNG_HSU_FL;

                ref var argHtuOld6 = ref m_FK08SirTnkArg;
                argHtuOld6.SIRHIN_TANKA_KBN = FK01.gunySIRHIN_TANKA_KBN;
                argHtuOld6.USE_LASTTANKA = FK01.gkinoHTU_USE_LASTTANKA;

                //日付サポート用日付再セット
                ResetKjnDate(m_HtuNew.DEN_YMD, m_HtuNew.NOUKI_YMD);

                // Runs after the reference dates are reset to the slip's own date and due date. A
                // failure here stops the load, with focus on the order number.
                iRet = PullOutTaxInfoFromBdList(ref PO_ErrMsg);
                if (iRet != 0)
                {
                    PO_FocusCtl = txtHtuNo;
                    return functionReturnValue;
                }

                // Writes a display entry to the operation log with the order number, supplier code
                // and slip date.
                FK01.FK01_WriteOpeLog("表示", "発注No: " + txtHtuNo.Text + ", 仕入先コード: " + txtSirskCd.Text + ", 伝票日付: " + m_HtuNew.DEN_YMD);

                //■発注明細配列に受注明細から発注対象となる明細行を追加

                if (PI_IsDoujiHtuEdit == true)
                {
                    // In simultaneous-order edit, sales-order lines that still need ordering are
                    // appended to the slip's lines, and the count of added rows goes back through
                    // PO_AddRowCnt_on_DoujiHtuEdit.
                    iRet = AddHtuBdLst_from_JyuBd(ref PO_AddRowCnt_on_DoujiHtuEdit, ref PO_ErrMsg);

                    if (iRet != 0)
                    {
                        return functionReturnValue;
                    }
                }

                //明細番号に対応した入荷数を求める

                iRet = CalcNyuukaSurByHMeiSeq(ref PO_ErrMsg);

                // Fills NyuukaCnt on each slip line from its line sequence number; the scan below
                // depends on these counts.
                if (iRet != 0)
                {
                    PO_FocusCtl = txtHtuNo;
                    return functionReturnValue;
                }

                // Scans the lines and stops at the first one with a received quantity above 0. For
                // example, counts of 0, 0, 3 set the flag at the third row. The flag later blocks
                // deletion.
                for (int lastIndex = m_HtuNew.Bd.Count - 1, R = 0; R <= lastIndex; R++)
                {
                    if (m_HtuNew.Bd[R].NyuukaCnt > 0)
                    {
                        m_KanrenExist.HtuNyuuka = true;
                        break;
                    }
                }

                //権限とボタンの状況を判定

                switch (m_Mode)
                {
                    // Both edit modes share the update checks. Any other mode takes the delete
                    // checks in the default branch.
                    case MyMode.Edit_1:
                    case MyMode.Edit_2:

                        // The update checks run only for users with edit rights. Without them, no
                        // check here changes m_GamenKyoka.
                        if (m_Kengen.Edit == true)
                        {
                            //対象がUPDATE

                            //入力可能年月日：自

                            if (Operators.CompareString(Strings.Trim(FK01.gunyINP_MIN_YMD_JYUHTU), "", false) != 0)
                            {
                                // The two dates are compared as strings with binary comparison,
                                // which matches date order only while both are same-length digit
                                // strings. A minimum later than the slip date locks every edit
                                // action and database update.
                                if (Operators.CompareString(FK01.gunyINP_MIN_YMD_JYUHTU, m_HtuNew.DEN_YMD, false) > 0)
                                {
                                    m_GamenKyoka.EditValue = false;
                                    m_GamenKyoka.RowAdd = false;
                                    m_GamenKyoka.RowDel = false;
                                    m_GamenKyoka.RowMov = false;
                                    m_GamenKyoka.DbKousin = false;
                                    if (PI_IsQuickEdit)
                                    {
                                        // In quick edit the form is shown first, so the warning
                                        // appears over a visible form.
                                        base.Show();
                                    }
                                    MessageBox.Show("指定されたデータは、受発注入力可能年月日自(" + Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")未満のため、修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                                }
                            }

                            //入力可能年月日：至

                            if (Operators.CompareString(Strings.Trim(FK01.gunyINP_MAX_YMD_JYUHTU), "", false) != 0)
                            {
                                // The upper-limit check is independent of the lower one, so a slip
                                // outside both limits produces two warnings in a row.
                                if (Operators.CompareString(m_HtuNew.DEN_YMD, FK01.gunyINP_MAX_YMD_JYUHTU, false) > 0)
                                {
                                    m_GamenKyoka.EditValue = false;
                                    m_GamenKyoka.RowAdd = false;
                                    m_GamenKyoka.RowDel = false;
                                    m_GamenKyoka.RowMov = false;
                                    m_GamenKyoka.DbKousin = false;
                                    if (PI_IsQuickEdit)
                                    {
                                        base.Show();
                                    }
                                    MessageBox.Show("指定されたデータは、受発注入力可能年月日至(" + Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")超のため、修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                                }
                            }

                            //採番範囲外をチェック

                            bool blnErr = false;

                            // A MAX_NO of 0 means there is no upper limit, and only the lower
                            // bound is checked. For example, with MIN_NO 1000 and MAX_NO 1999,
                            // HDATA_NO 2500 is out of range. With MAX_NO 0, only a value below
                            // 1000 is out of range.
                            if (m_Saiban.MAX_NO != 0)
                            {
                                if (m_Saiban.MIN_NO > m_HtuNew.HDATA_NO || m_Saiban.MAX_NO < m_HtuNew.HDATA_NO)
                                {
                                    blnErr = true;
                                }
                            }
                            else
                            {
                                if (m_Saiban.MIN_NO > m_HtuNew.HDATA_NO)
                                {
                                    blnErr = true;
                                }
                            }

                            // An out-of-range data number makes the slip read-only; the load
                            // itself still succeeds.
                            if (blnErr == true)
                            {
                                m_GamenKyoka.EditValue = false;
                                m_GamenKyoka.RowAdd = false;
                                m_GamenKyoka.RowDel = false;
                                m_GamenKyoka.RowMov = false;
                                m_GamenKyoka.DbKousin = false;
                                if (PI_IsQuickEdit)
                                {
                                    base.Show();
                                }
                                MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、修正できません。" + "\r" + "\n" + "" + "\r" + "\n" + "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" + "\r" + "\n" + "　拠点間で採番範囲が重複しないように設定されています。）", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            }

                            //使用区分チェック

                            if (m_Sirsk.SIYO_KBN != FKDef.genmSiyoKbn.SiyoOn)
                            {
                                // A supplier not in use also makes the slip read-only, though the
                                // supplier lookup above accepted it through the All filter.
                                m_GamenKyoka.EditValue = false;
                                m_GamenKyoka.RowAdd = false;
                                m_GamenKyoka.RowDel = false;
                                m_GamenKyoka.RowMov = false;
                                m_GamenKyoka.DbKousin = false;
                                if (PI_IsQuickEdit)
                                {
                                    base.Show();
                                }
                                MessageBox.Show("指定されたデータは、仕入先の使用区分が「使用する」に設定されていないため、修正できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            }
                        }

                        break;

                    // Delete mode runs every check regardless of edit rights. Each failure only
                    // turns off DbKousin, since values are not edited when deleting.
                    default:
                        {
                            //対象がDELETE
                            //  入力可能年月日：自
                            if (Operators.CompareString(Strings.Trim(FK01.gunyINP_MIN_YMD_JYUHTU), "", false) != 0)
                            {
                                // Uses the same string date comparison as the update branch, but
                                // the warning says the slip cannot be deleted.
                                if (Operators.CompareString(FK01.gunyINP_MIN_YMD_JYUHTU, m_HtuNew.DEN_YMD, false) > 0)
                                {
                                    m_GamenKyoka.DbKousin = false;
                                    MessageBox.Show("指定されたデータは、受発注入力可能年月日自(" + Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")未満のため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                                }
                            }

                            //入力可能年月日：至

                            if (Operators.CompareString(Strings.Trim(FK01.gunyINP_MAX_YMD_JYUHTU), "", false) != 0)
                            {
                                if (Operators.CompareString(m_HtuNew.DEN_YMD, FK01.gunyINP_MAX_YMD_JYUHTU, false) > 0)
                                {
                                    m_GamenKyoka.DbKousin = false;
                                    MessageBox.Show("指定されたデータは、受発注入力可能年月日至(" + Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")超のため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                                }
                            }

                            //採番範囲外をチェック
                            bool blnErr = false;

                            if (m_Saiban.MAX_NO != 0)
                            {
                                if (m_Saiban.MIN_NO > m_HtuNew.HDATA_NO || m_Saiban.MAX_NO < m_HtuNew.HDATA_NO)
                                {
                                    blnErr = true;
                                }
                            }
                            else
                            {
                                if (m_Saiban.MIN_NO > m_HtuNew.HDATA_NO)
                                {
                                    blnErr = true;
                                }
                            }

                            if (blnErr == true)
                            {
                                m_GamenKyoka.DbKousin = false;
                                MessageBox.Show("指定されたデータは、採番管理マスタの番号範囲外のため、削除できません。" + "\r" + "\n" + "" + "\r" + "\n" + "（複数の拠点(事業所)で運用しているユーザーの場合、システム導入時に" + "\r" + "\n" + "　拠点間で採番範囲が重複しないように設定されています。）", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            }

                            //入荷数合計チェック
                            if (m_KanrenExist.HtuNyuuka == true)
                            {
                                // Any received stock on the slip, as found by the line scan above,
                                // blocks deletion.
                                m_GamenKyoka.DbKousin = false;
                                MessageBox.Show("発注入荷履歴が発生しているため、このデータを削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            }

                            //使用区分チェック

                            if (m_Sirsk.SIYO_KBN != FKDef.genmSiyoKbn.SiyoOn)
                            {
                                // Unlike the other delete checks, this one also shows the form
                                // first in quick edit before warning.
                                m_GamenKyoka.DbKousin = false;
                                if (PI_IsQuickEdit)
                                {
                                    base.Show();
                                }
                                MessageBox.Show("指定されたデータは、仕入先の使用区分が「使用する」に設定されていないため、削除できません。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            }
                            break;
                        }
                }

                // Permission warnings above do not change the result, so the caller must read
                // m_GamenKyoka to know what is still allowed.
                functionReturnValue = 0;
            }
            catch (Exception e)
            {
                Information.Err().Clear();

                var exExcp = e;
                var stTrace = new StackTrace();
                var stFrame = stTrace.GetFrame(0);

                PO_ErrMsg = exExcp.Message + "\r\n" + "\r\n" + stFrame.GetMethod().ReflectedType.ToString() + "\r\n" + stFrame.GetMethod().Name;
            }

            return functionReturnValue;
        }

        /// <summary>
        /// Prepares a new slip for an order placed together with a sales order, for one supplier
        /// given by code. It loads the supplier, copying its names and tax settings to the screen
        /// and to m_Target and m_FK08SirTnkArg. It then reloads the sales order and builds m_HtuNew
        /// from only that supplier's lines. For the two cases where data disappeared after the
        /// sales order was saved, it returns 15 rather than -255, with a message explaining which
        /// data is gone.
        /// </summary>
        private int ErrCheck_JyuDouji_1(int PI_JDataNo, string PI_SirskCd, ref string PO_ErrMsg)
        {
            int functionReturnValue = -255;

            int iRet;
            CLS_D06_Jyu.gtypJyuHd gtyp_JyuHd = default(CLS_D06_Jyu.gtypJyuHd);

            try
            {
                PO_ErrMsg = "";

                // Stored first because the sales-order lookup below reads it from m_Target.
                m_Target.JDATA_NO = PI_JDataNo;

                // Under any numbering method other than manual, the slip number shown is the next
                // number from the numbering settings.
                if (m_Saiban.SAIBANHOU != FKDef.genmSaibanHou.Nyuryoku)
                {
                    txtHtuNo.Text = Conversions.ToString(m_Saiban.DEN_NO);
                    txtHtuNo.Modified = false;
                }

                // Unlike the new-slip check, the lookup is limited to suppliers in use (SiyoOn),
                // so a supplier not in use counts as not found.
                iRet = GetSirskStruct(PI_SirskCd, "", MstDef.defFindSiyoKbn.SiyoOn);
                if (iRet != 0)
                {
                    if (iRet == 15)
                    {
                        // 15 is passed back to the caller here, not replaced by -255. Other
                        // failure codes still return -255.
                        functionReturnValue = 15;
                        PO_ErrMsg = "システムエラーです。" + "\r" + "\n" + "この仕入先のマスタデータが削除されています。";
                    }

                    return functionReturnValue;
                }

                ref var argHtuNew = ref m_Sirsk;
                txtSirskCd.Text = Strings.Trim(argHtuNew.CD);
                txtSirskCd.Modified = false;

                ref var argHtuNew1 = ref m_Sirsk;
                txtSirskNm1.Text = argHtuNew1.NM1.Trim();

                ref var argHtuNew2 = ref m_Sirsk;
                txtSirskNm2.Text = argHtuNew2.NM2.Trim();

                SetZeiKbnText(m_Sirsk.GENKAKE_FL, m_Sirsk.TAX_PROC_FL);

                ref var argHtuNew3 = ref m_Target;
                argHtuNew3.GENKAKE_FL = m_Sirsk.GENKAKE_FL;
                ref var argHtuNew4 = ref m_Target;
                argHtuNew4.TAX_PROC_FL = m_Sirsk.TAX_PROC_FL;

                if (m_Sirsk.KAKOU_PRN_FL != FKDef.genmKakouPrnFl.Common)
                {
                    m_Target.KAKOU_FL = FKDef.genmKakouFl.Sir;
                }
                else
                {
                    m_Target.KAKOU_FL = FKDef.genmKakouFl.Kakou;
                }

                ref var argHtuNew5 = ref m_FK08SirTnkArg;
                argHtuNew5.SIRSK_CD = m_Sirsk.CD;
                argHtuNew5.TKA_SYURUI = m_Sirsk.TKA_SYURUI;
                argHtuNew5.TKA_KAKE_RATE = m_Sirsk.TKA_KAKE_RATE;

                if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti)
                {
                    argHtuNew5.ZeiType = FK08.FK08ZeiType.Komi;
                }
                else
                {
                    argHtuNew5.ZeiType = FK08.FK08ZeiType.Nuki;
                }

                ref var argHtuNew6 = ref m_FK08SirTnkArg;
                argHtuNew6.TAX_HSU_FL = m_Sirsk.TAX_HSU_FL;
                argHtuNew6.KNG_HSU_FL = m_Sirsk.KNG_HSU_FL;

                ref var argHtuNew7 = ref m_FK08SirTnkArg;
                argHtuNew7.SIRHIN_TANKA_KBN = FK01.gunySIRHIN_TANKA_KBN;
                argHtuNew7.USE_LASTTANKA = FK01.gkinoHTU_USE_LASTTANKA;

                //受注伝票構造体取得
                List<CLS_D06_Jyu.gtypSyukkaInfo> syukkaInfoList = null;
                // Loads the sales order again by data number, to confirm it still exists before
                // the slip is built.
                iRet = m_clsJyu.GetOneDenpyo(m_Target.JDATA_NO, ref gtyp_JyuHd, ref PO_ErrMsg, false, ref syukkaInfoList);

                if (iRet != 0)
                {
                    if (iRet == 15)
                    {
                        functionReturnValue = 15;
                        PO_ErrMsg = "受注データ登録後に同時発注処理をするまでの間に、他端末もしくは自端末で" + "\r" + "\n" + "当該の受注データが削除されました。";
                    }

                    return functionReturnValue;
                }

                ref var argHtuNew8 = ref gtyp_JyuHd;
                txtJyuNo.Text = argHtuNew8.JYU_NO;
                txtJyuNo.Modified = false;

                // Both reference dates come from the sales order: its slip date and its delivery
                // date.
                ResetKjnDate(gtyp_JyuHd.DEN_YMD, gtyp_JyuHd.NOUKI_YMD);

                //受注伝票データから発注伝票データ生成
                iRet = MakeHtuData_From_JyuData(ref gtyp_JyuHd, ref m_HtuNew, ref PO_ErrMsg, PI_SirskCd);
                // Passing PI_SirskCd limits the built slip to this supplier's sales-order lines. A
                // result of 15 means none of them remain.
                if (iRet != 0)
                {
                    if (iRet == 15)
                    {
                        functionReturnValue = 15;
                        PO_ErrMsg = "受注データ登録後に同時発注処理をするまでの間に、他端末もしくは自端末で" + "\r" + "\n" + "仕入先コード＝ " + PI_SirskCd + " の受注明細が全て削除されました。";
                    }

                    return functionReturnValue;
                }

                // Success leaves the screen fields, m_Target, m_FK08SirTnkArg and m_HtuNew all
                // filled for this supplier.
                functionReturnValue = 0;
            }
            catch (Exception e)
            {
                Information.Err().Clear();

                var exExcp = e;
                var stTrace = new StackTrace();
                var stFrame = stTrace.GetFrame(0);

                PO_ErrMsg = exExcp.Message + "\r\n" + "\r\n" + stFrame.GetMethod().ReflectedType.ToString() + "\r\n" + stFrame.GetMethod().Name;
            }

            return functionReturnValue;
        }
    }
}
