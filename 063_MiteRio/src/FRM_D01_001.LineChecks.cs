/*
 * Validates a quote slip before it is saved, and checks stock levels for a warehouse and product.
 * ErrCheck_2 checks the header fields first, then each detail line not marked deleted, then the
 * line count. It stops at the first hard error and reports it through its ref outputs, either as a
 * focus control or as a spreadsheet row and column, plus a message. Soft problems raise a Yes/No
 * prompt, and checking goes on only on Yes. ErrCheck_2 also resets m_ZaikoChecked, which
 * ZaikoCheck uses to check each warehouse, product and reference date combination only once. So
 * each ErrCheck_2 run clears the combinations remembered from earlier ZaikoCheck calls.
 */
using GrapeCity.Win.Editors;

using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

using static MiteRio.CLS_D01_Mit;

namespace MiteRio
{
    public partial class FRM_D01_001 : FRM_COM01_001
    {

        #region ----- 自クラスのメソッド -----

        /// <summary>
        /// Returns 0 when every check passes and -255 otherwise. Header failures set PO_FocusCtl
        /// and detail failures set PO_ErrRow and PO_ErrCol. PO_ErrMsg carries the text for the
        /// caller to show, and it is left empty when the user answers No to a prompt.
        /// </summary>
        private int ErrCheck_2(ref Control PO_FocusCtl, ref int PO_ErrRow, ref int PO_ErrCol, ref string PO_ErrMsg)
        {
            // Stays -255 until the very end of the checks, so every early return and the catch
            // path hand back this failure value.
            int returnResult = -255;
            int funRes;

            // Receives the slips found by the quote number lookup; only the lookup's return code
            // is used afterwards.
            List<gtypMitHd> arrMit = new List<gtypMitHd>();

            try
            {
                // Clears every output so a caller never sees a stale control, cell or text; -1
                // means no cell is pointed at.
                PO_FocusCtl = null;
                PO_ErrRow = -1;
                PO_ErrCol = -1;
                PO_ErrMsg = "";
                // Resets the stock check memory to a single slot. ZaikoCheck scans from index 1,
                // so slot 0 stays an unused empty entry and no combination is remembered after
                // this.
                m_ZaikoChecked = new typZaikoChecked[1];

                //＜得意先名＞

                if (Strings.Trim(txtTokskNm1.Text) == "")
                {
                    // A blank or space-only customer name is a hard error on the header field.
                    PO_FocusCtl = txtTokskNm1;
                    PO_ErrMsg = "得意先名を入力して下さい。";
                    return returnResult;
                }

                //＜見積No＞
                if (m_Mode == MyMode.Add_2)
                {
                    // The number checks run only in Add_2 mode with the Nyuryoku numbering method;
                    // every other mode and method skips them.
                    if (m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku)
                    {
                        if ((txtMitNo.Text == ""))
                        {
                            // An empty quote number is rejected here; spaces are not trimmed for
                            // this test.
                            PO_FocusCtl = txtMitNo;
                            PO_ErrMsg = "見積Noを入力して下さい。";
                            return returnResult;
                        }

                        // A ref local edits the search condition stored in m_clsMit in place. A
                        // plain local copy of the struct would leave the stored condition
                        // untouched, and the lookup would not see these settings.
                        ref CLS_D01_Mit.gtypSearch m_Joken_ref = ref m_clsMit.m_Joken;
                        m_Joken_ref.Initialize();
                        m_Joken_ref.MitNo_Fr = txtMitNo.Text;
                        // From and To are the same number, so the range covers just that one quote
                        // number.
                        m_Joken_ref.MitNo_To = m_Joken_ref.MitNo_Fr;
                        // Code 0 means a slip with this number exists and 15 is treated as no
                        // match. Any other code returns -255 with whatever message the lookup
                        // placed in PO_ErrMsg.
                        funRes = m_clsMit.GetDenpyoLst(ref arrMit, ref PO_ErrMsg, true);

                        if (funRes != 0 && funRes != 15)
                        {
                            return returnResult;
                        }

                        if (funRes == 0)
                        {
                            // The default button is No, so pressing Enter does not reuse an
                            // existing number. On No, focus goes back to the number box with an
                            // empty message.
                            if (MessageBox.Show("入力された見積Noは既に存在していますが、\r" + "\n" + "この見積Noで新規伝票の登録を続行しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) != System.Windows.Forms.DialogResult.Yes)
                            {
                                PO_FocusCtl = txtMitNo;
                                return returnResult;
                            }
                        }

                    }
                }

                //＜見積日＞

                if (txtDenYmd.Value is null)
                {
                    // A missing quote date is a hard error on the date box.
                    PO_FocusCtl = txtDenYmd;
                    PO_ErrMsg = "見積日を入力して下さい。";
                    return returnResult;
                }

                // A blank lower bound turns this range check off.
                if (Strings.Trim(FK01.gunyINP_MIN_YMD_JYUHTU) != "")
                {
                    // The check uses an ordinal string comparison. It orders dates correctly only
                    // when both strings share the same fixed-width year-month-day layout, and a
                    // date equal to the bound passes.
                    if (string.CompareOrdinal(FK01.gunyINP_MIN_YMD_JYUHTU, txtDenYmd.Text) > 0)
                    {
                        PO_FocusCtl = txtDenYmd;
                        PO_ErrMsg = "見積日には、入力可能年月日自(" + Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")以降の日付のみ入力可能です。";
                        return returnResult;
                    }
                }

                // Likewise, a blank upper bound turns the check off, and a date equal to the bound
                // passes.
                if (Strings.Trim(FK01.gunyINP_MAX_YMD_JYUHTU) != "")
                {
                    if (string.CompareOrdinal(txtDenYmd.Text, FK01.gunyINP_MAX_YMD_JYUHTU) > 0)
                    {
                        PO_FocusCtl = txtDenYmd;
                        PO_ErrMsg = "見積日には、入力可能年月日至(" + Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")以下の日付のみ入力可能です。";
                        return returnResult;
                    }
                }

                //＜担当者＞

                if (Strings.Trim(txtTanCd.Text) == "")
                {
                    // The staff code is only checked for being non-blank here.
                    PO_FocusCtl = txtTanCd;
                    PO_ErrMsg = "担当者を入力して下さい。";
                    return returnResult;
                }

                //＜明細＞

                for (int i = 0; i <= m_MitNew.Bd.Count - 1; i++)
                {
                    int dan;
                    dan = i * m_SpdInfo.DanSuu;
                    // Lines marked for deletion skip every detail check, but they still take part
                    // in the row arithmetic above.
                    if (!m_MitNew.Bd[i].DelChk)
                    {
                        // These flags record whether the quantity, price and amount cells of this
                        // line are editable. The sign rules below only look at editable cells, so
                        // a locked cell never triggers the sign prompt.
                        bool yesnoINSU;
                        bool yesnoJUR;
                        bool yesnoNAG;
                        bool yesnoGentanka;
                        bool yesnoTanka;
                        bool yesnoGenka;
                        bool yesnoKin;

                        {
                            int dan_ref = m_SpdInfo.Fld[21].Dan;
                            int retu_ref = m_SpdInfo.Fld[21].Retu;
                            var withBlock = spd1_Main;
                            // The call takes the spreadsheet by ref, so it goes through a local
                            // that is copied back afterwards.
                            yesnoINSU = SpdComm.GetCellState_Editable(ref withBlock, dan + dan_ref, retu_ref);
                            spd1_Main = withBlock;
                        }
                        {
                            int dan_ref = m_SpdInfo.Fld[22].Dan;
                            int retu_ref = m_SpdInfo.Fld[22].Retu;
                            var withBlock = spd1_Main;
                            yesnoJUR = SpdComm.GetCellState_Editable(ref withBlock, dan + dan_ref, retu_ref);
                            spd1_Main = withBlock;
                        }
                        {
                            int dan_ref = m_SpdInfo.Fld[28].Dan;
                            int retu_ref = m_SpdInfo.Fld[28].Retu;
                            var withBlock = spd1_Main;
                            yesnoNAG = SpdComm.GetCellState_Editable(ref withBlock, dan + dan_ref, retu_ref);
                            spd1_Main = withBlock;
                        }

                        {
                            int dan_ref = m_SpdInfo.Fld[30].Dan;
                            int retu_ref = m_SpdInfo.Fld[30].Retu;
                            var withBlock = spd1_Main;
                            yesnoGentanka = SpdComm.GetCellState_Editable(ref withBlock, dan + dan_ref, retu_ref);
                            spd1_Main = withBlock;
                        }
                        {
                            int dan_ref = m_SpdInfo.Fld[32].Dan;
                            int retu_ref = m_SpdInfo.Fld[32].Retu;
                            var withBlock = spd1_Main;
                            yesnoTanka = SpdComm.GetCellState_Editable(ref withBlock, dan + dan_ref, retu_ref);
                            spd1_Main = withBlock;
                        }

                        {
                            int dan_ref = m_SpdInfo.Fld[31].Dan;
                            int retu_ref = m_SpdInfo.Fld[31].Retu;
                            var withBlock = spd1_Main;
                            yesnoGenka = SpdComm.GetCellState_Editable(ref withBlock, dan + dan_ref, retu_ref);
                            spd1_Main = withBlock;
                        }
                        {
                            int dan_ref = m_SpdInfo.Fld[33].Dan;
                            int retu_ref = m_SpdInfo.Fld[33].Retu;
                            var withBlock = spd1_Main;
                            yesnoKin = SpdComm.GetCellState_Editable(ref withBlock, dan + dan_ref, retu_ref);
                            spd1_Main = withBlock;
                        }

                        // For slip types C10, C12 and C13 a product code is required; other types
                        // may leave it blank.
                        switch (Strings.Trim(m_MitNew.Bd[i].DENKU_CD) ?? "")
                        {
                            // 特定の伝区で商品ｺｰﾄﾞが入力されているかチェック
                            case "C10":
                            case "C12":
                            case "C13":
                                {
                                    if (Strings.Trim(m_MitNew.Bd[i].HIN_CD) == "")
                                    {
                                        // The error points at the product code cell of this line.
                                        PO_ErrRow = dan + m_SpdInfo.Fld[5].Dan;
                                        PO_ErrCol = m_SpdInfo.Fld[5].Retu;
                                        PO_ErrMsg = "商品ｺｰﾄﾞを入力して下さい。";
                                        return returnResult;
                                    }

                                    break;
                                }
                        }

                        // 「商品ｺｰﾄﾞ」
                        if (m_MitNew.Bd[i].HIN_CD.Trim() != "")
                        {
                            // Looks the product up with every usage setting allowed. On success
                            // the found record is left in FK02.gusrFK02_Hin, which the next check
                            // reads, so the two steps must stay in this order.
                            funRes = FK02.FK02_Search_Hin(m_MitNew.Bd[i].HIN_CD, false, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0);

                            // Any nonzero code stops on the product cell. Only code 15 gets its
                            // own text; other codes return without setting a message here.
                            if (funRes != 0)
                            {
                                PO_ErrRow = dan + m_SpdInfo.Fld[5].Dan;
                                PO_ErrCol = m_SpdInfo.Fld[5].Retu;
                                if (funRes == 15)
                                {
                                    PO_ErrMsg = "この商品ｺｰﾄﾞは他の端末により割り込み削除されました。";
                                }

                                return returnResult;
                            }

                            // A flag of 1 marks a product that quote, order and sales slips may
                            // not use.
                            if (FK02.gusrFK02_Hin.SYOKEIHI_FL == 1)
                            {
                                PO_ErrRow = dan + m_SpdInfo.Fld[5].Dan;
                                PO_ErrCol = m_SpdInfo.Fld[5].Retu;
                                PO_ErrMsg = "この商品ｺｰﾄﾞは仕入経費用商品のため、見積・受注・売上伝票では入力できません。";
                                return returnResult;
                            }
                        }

                        // 「課税区分」
                        if (!string.IsNullOrEmpty(m_MitNew.Bd[i].KAZEI_CD))
                        {
                            // flg_Kazei becomes true only when the tax code is found in m_KazeiUri
                            // and its usage setting is SiyoOn. minSEKOU takes the found entry's
                            // effective date even when that entry is not in use, and stays empty
                            // when the code is not listed.
                            bool flg_Kazei = false;
                            string minSEKOU = "";

                            for (int j = 0, loopTo = m_KazeiUri.Length - 1; j <= loopTo; j++)
                            {
                                if (m_MitNew.Bd[i].KAZEI_CD == m_KazeiUri[j].KAZEI)
                                {
                                    minSEKOU = m_KazeiUri[j].MinSEKOU;

                                    if (m_KazeiUri[j].SIYO_KBN != FKDef.genmSiyoKbn.SiyoOn)
                                    {
                                        break;
                                    }

                                    flg_Kazei = true;
                                    break;
                                }
                            }

                            // An unknown or disabled tax code is a soft error. The user is asked
                            // whether to continue instead of being stopped.
                            if (flg_Kazei == false)
                            {
                                PO_ErrRow = dan + m_SpdInfo.Fld[5].Dan;
                                PO_ErrCol = m_SpdInfo.Fld[5].Retu;
                                // The form is enabled and focus moved to the spreadsheet before
                                // ShowEditor, so the product cell is open while the prompt is up.
                                // Enabled is set back to false once the prompt is answered.
                                Enabled = true;
                                HideEditor(false);
                                spd1.Focus();
                                ShowEditor(PO_ErrRow, PO_ErrCol, true, false);

                                funRes = (int)MessageBox.Show("課税区分が「使用しない」に設定されています。\r" + "\n" + "\r" + "\n" + "このまま続行してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2);
                                Enabled = false;
                                PO_ErrMsg = "";
                                // 6 is the numeric value of DialogResult.Yes. On Yes the cell
                                // outputs go back to -1 and checking goes on; on No the method
                                // returns -255 with an empty message.
                                if (funRes == 6)
                                {
                                    PO_ErrRow = -1;
                                    PO_ErrCol = -1;
                                }
                                else
                                {
                                    return returnResult;
                                }
                            }

                            // A quote date earlier than the tax code's effective date is a hard
                            // error. With minSEKOU empty, an ordinal comparison of a non-empty
                            // date against it is never negative, so unlisted codes pass here.
                            if (string.CompareOrdinal(txtDenYmd.Text, minSEKOU) < 0)
                            {
                                PO_ErrRow = dan + m_SpdInfo.Fld[38].Dan;
                                PO_ErrCol = m_SpdInfo.Fld[38].Retu;
                                PO_ErrMsg = "指定した税区分の施工日(" + Com06.Com06_DayFmt(minSEKOU) + ")より見積日が古い日付になっているため、登録できません。";
                                return returnResult;
                            }

                            // When the customer's tax handling is Nasi, any line with a nonzero
                            // tax rate is rejected.
                            if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.Nasi && m_MitNew.Bd[i].ZEIRIT != 0)
                            {
                                PO_ErrRow = dan + m_SpdInfo.Fld[38].Dan;
                                PO_ErrCol = m_SpdInfo.Fld[38].Retu;
                                PO_ErrMsg = "税処理区分が「税計算なし」の場合は課税対象の税区分を登録できません。";
                                return returnResult;
                            }
                        }

                        // ..各種項目の入力内容が伝区に適正か
                        if (FK07.FK07_GetDenkuIdx(ref m_DenkuMit, m_MitNew.Bd[i].DENKU_CD) >= 0)
                        {
                            // flg_Chk collects any sign mismatch across quantity, price and
                            // amount. The three strings record the expected sign (+, - or 0) for
                            // the prompt text.
                            bool flg_Chk = false;
                            string flg_SuryoType, flg_TankaType, flg_KingakuType;

                            // SUR_FUGO -1 requires editable quantities to be zero or negative, 1
                            // requires zero or positive, and any other value requires exactly
                            // zero. For example, with -1 a weight of 5 sets flg_Chk.
                            switch (m_DenkuMit[FK07.FK07_GetDenkuIdx(ref m_DenkuMit, m_MitNew.Bd[i].DENKU_CD)].SUR_FUGO)
                            {
                                case -1:
                                    {
                                        flg_SuryoType = "-";
                                        if (yesnoINSU & m_MitNew.Bd[i].INSU > 0m)
                                        {
                                            flg_Chk = true;
                                        }

                                        if (yesnoJUR & m_MitNew.Bd[i].JUR > 0m)
                                        {
                                            flg_Chk = true;
                                        }

                                        if (yesnoNAG & m_MitNew.Bd[i].MIT_NAGASA > 0m)
                                        {
                                            flg_Chk = true;
                                        }

                                        break;
                                    }

                                case 1:
                                    {
                                        flg_SuryoType = "+";
                                        if (yesnoINSU & m_MitNew.Bd[i].INSU < 0m)
                                        {
                                            flg_Chk = true;
                                        }

                                        if (yesnoJUR & m_MitNew.Bd[i].JUR < 0m)
                                        {
                                            flg_Chk = true;
                                        }

                                        if (yesnoNAG & m_MitNew.Bd[i].MIT_NAGASA < 0m)
                                        {
                                            flg_Chk = true;
                                        }

                                        break;
                                    }

                                default:
                                    {
                                        flg_SuryoType = "0";
                                        if (yesnoINSU & m_MitNew.Bd[i].INSU != 0m)
                                        {
                                            flg_Chk = true;
                                        }

                                        if (yesnoJUR & m_MitNew.Bd[i].JUR != 0m)
                                        {
                                            flg_Chk = true;
                                        }

                                        if (yesnoNAG & m_MitNew.Bd[i].MIT_NAGASA != 0m)
                                        {
                                            flg_Chk = true;
                                        }

                                        break;
                                    }
                            }

                            // TANKA_FUGO applies the same three rules to the unit price and the
                            // cost unit price.
                            switch (m_DenkuMit[FK07.FK07_GetDenkuIdx(ref m_DenkuMit, m_MitNew.Bd[i].DENKU_CD)].TANKA_FUGO)
                            {
                                case -1:
                                    {
                                        flg_TankaType = "-";
                                        if (yesnoGentanka & m_MitNew.Bd[i].GENTANKA > 0m)
                                        {
                                            flg_Chk = true;
                                        }

                                        if (yesnoTanka & m_MitNew.Bd[i].TANKA > 0m)
                                        {
                                            flg_Chk = true;
                                        }

                                        break;
                                    }

                                case 1:
                                    {
                                        flg_TankaType = "+";
                                        if (yesnoGentanka & m_MitNew.Bd[i].GENTANKA < 0m)
                                        {
                                            flg_Chk = true;
                                        }

                                        if (yesnoTanka & m_MitNew.Bd[i].TANKA < 0m)
                                        {
                                            flg_Chk = true;
                                        }

                                        break;
                                    }

                                default:
                                    {
                                        flg_TankaType = "0";
                                        if (yesnoGentanka & m_MitNew.Bd[i].GENTANKA != 0m)
                                        {
                                            flg_Chk = true;
                                        }

                                        if (yesnoTanka & m_MitNew.Bd[i].TANKA != 0m)
                                        {
                                            flg_Chk = true;
                                        }

                                        break;
                                    }
                            }

                            // When either the quantity sign or the price sign is 0, KNG_FUGO alone
                            // sets the expected sign of amount and cost.
                            if (m_DenkuMit[FK07.FK07_GetDenkuIdx(ref m_DenkuMit, m_MitNew.Bd[i].DENKU_CD)].SUR_FUGO == 0 | m_DenkuMit[FK07.FK07_GetDenkuIdx(ref m_DenkuMit, m_MitNew.Bd[i].DENKU_CD)].TANKA_FUGO == 0)
                            {
                                switch (m_DenkuMit[FK07.FK07_GetDenkuIdx(ref m_DenkuMit, m_MitNew.Bd[i].DENKU_CD)].KNG_FUGO)
                                {
                                    case -1:
                                        {
                                            flg_KingakuType = "-";
                                            if (yesnoGenka & m_MitNew.Bd[i].GENKA > 0m)
                                            {
                                                flg_Chk = true;
                                            }

                                            if (yesnoKin & m_MitNew.Bd[i].KIN > 0m)
                                            {
                                                flg_Chk = true;
                                            }

                                            break;
                                        }

                                    case 1:
                                        {
                                            flg_KingakuType = "+";
                                            if (yesnoGenka & m_MitNew.Bd[i].GENKA < 0m)
                                            {
                                                flg_Chk = true;
                                            }

                                            if (yesnoKin & m_MitNew.Bd[i].KIN < 0m)
                                            {
                                                flg_Chk = true;
                                            }

                                            break;
                                        }

                                    default:
                                        {
                                            flg_KingakuType = "0";
                                            if (yesnoGenka & m_MitNew.Bd[i].GENKA != 0m)
                                            {
                                                flg_Chk = true;
                                            }

                                            if (yesnoKin & m_MitNew.Bd[i].KIN != 0m)
                                            {
                                                flg_Chk = true;
                                            }

                                            break;
                                        }
                                }
                            }
                            else
                            {
                                // When both the quantity sign and the price sign are nonzero, a
                                // KNG_FUGO of ±1 does not choose the sign itself. The expected
                                // sign is the product of the two: -1 × -1 = 1 expects positive
                                // amounts, and -1 × 1 = -1 expects negative ones. Any other
                                // KNG_FUGO still requires zero amounts.
                                switch (m_DenkuMit[FK07.FK07_GetDenkuIdx(ref m_DenkuMit, m_MitNew.Bd[i].DENKU_CD)].KNG_FUGO)
                                {

                                    case -1:
                                    case 1:
                                        {
                                            if (m_DenkuMit[FK07.FK07_GetDenkuIdx(ref m_DenkuMit, m_MitNew.Bd[i].DENKU_CD)].SUR_FUGO * m_DenkuMit[FK07.FK07_GetDenkuIdx(ref m_DenkuMit, m_MitNew.Bd[i].DENKU_CD)].TANKA_FUGO == 1)
                                            {
                                                flg_KingakuType = "+";
                                                if (yesnoGenka & m_MitNew.Bd[i].GENKA < 0m)
                                                {
                                                    flg_Chk = true;
                                                }

                                                if (yesnoKin & m_MitNew.Bd[i].KIN < 0m)
                                                {
                                                    flg_Chk = true;
                                                }
                                            }
                                            else
                                            {
                                                flg_KingakuType = "-";
                                                if (yesnoGenka & m_MitNew.Bd[i].GENKA > 0m)
                                                {
                                                    flg_Chk = true;
                                                }

                                                if (yesnoKin & m_MitNew.Bd[i].KIN > 0m)
                                                {
                                                    flg_Chk = true;
                                                }
                                            }

                                            break;
                                        }

                                    default:
                                        {
                                            flg_KingakuType = "0";
                                            if (yesnoGenka & m_MitNew.Bd[i].GENKA != 0m)
                                            {
                                                flg_Chk = true;
                                            }

                                            if (yesnoKin & m_MitNew.Bd[i].KIN != 0m)
                                            {
                                                flg_Chk = true;
                                            }

                                            break;
                                        }
                                }
                            }

                            // A sign mismatch is a soft error on the slip type cell. The prompt
                            // names the slip type, the three expected signs and the line number.
                            if (flg_Chk == true)
                            {
                                PO_ErrRow = dan + m_SpdInfo.Fld[3].Dan;
                                PO_ErrCol = m_SpdInfo.Fld[3].Retu;
                                Enabled = true;
                                HideEditor(false);
                                spd1.Focus();
                                ShowEditor(PO_ErrRow, PO_ErrCol, true, false);

                                // Same Yes/No handling as the tax prompt: 6 means Yes and clears
                                // the cell outputs, and anything else returns -255 with an empty
                                // message.
                                funRes = (int)MessageBox.Show("伝区が " + m_DenkuMit[FK07.FK07_GetDenkuIdx(ref m_DenkuMit, m_MitNew.Bd[i].DENKU_CD)].DENKU_RM + " の場合、通常は\r" + "\n" + "\r" + "\n" + "   員数･重量･延べ長さ＝ " + flg_SuryoType + " 、単価･原単価＝ " + flg_TankaType + " 、金額･原価＝ " + flg_KingakuType + "\r" + "\n" + "\r" + "\n" + "で入力しておく必要があります。（行No＝" + m_MitNew.Bd[i].LINE_NO + "）" + "\r" + "\n" + "このまま続行してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2);

                                Enabled = false;
                                if (funRes == 6)
                                {
                                    PO_ErrRow = -1;
                                    PO_ErrCol = -1;
                                    PO_ErrMsg = "";
                                }
                                else
                                {
                                    PO_ErrMsg = "";
                                    return returnResult;
                                }
                            }
                        }

                        // ..原価が金額を超えていないかチェック
                        switch (Strings.Trim(m_MitNew.Bd[i].DENKU_CD) ?? "")
                        {
                            case "C10":
                                {
                                    // Cost above amount is checked only for slip type C10. A
                                    // setting of 0 turns the check off, Warning asks Yes/No, and
                                    // any other nonzero setting rejects the line outright. Equal
                                    // cost and amount always pass.
                                    if ((int)FK01.gunyCHECK_GENKAWARE != 0 && m_MitNew.Bd[i].GENKA > m_MitNew.Bd[i].KIN)
                                    {
                                        if (FK01.gunyCHECK_GENKAWARE == FKDef.genmCheck3Type.Warning)
                                        {
                                            // The warning opens the editor on the cost cell before
                                            // prompting, in the same way as the other soft checks.
                                            PO_ErrRow = dan + m_SpdInfo.Fld[31].Dan;
                                            PO_ErrCol = m_SpdInfo.Fld[31].Retu;
                                            Enabled = true;
                                            HideEditor(false);
                                            spd1.Focus();
                                            ShowEditor(PO_ErrRow, PO_ErrCol, true, false);

                                            funRes = (int)MessageBox.Show("見積原価が見積金額を超えています。（行No＝" + m_MitNew.Bd[i].LINE_NO + "）" + "\r" + "\n" + "このまま続行してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2);
                                            Enabled = false;
                                            PO_ErrMsg = "";
                                            if (funRes == 6)
                                            {
                                                PO_ErrRow = -1;
                                                PO_ErrCol = -1;
                                            }
                                            else
                                            {
                                                return returnResult;
                                            }
                                        }
                                        else
                                        {
                                            // Hard-error setting: no prompt, the cost cell is
                                            // marked and -255 is returned.
                                            PO_ErrRow = dan + m_SpdInfo.Fld[31].Dan;
                                            PO_ErrCol = m_SpdInfo.Fld[31].Retu;
                                            PO_ErrMsg = "見積原価が見積金額を超えています。（行No＝" + m_MitNew.Bd[i].LINE_NO + "）";
                                            return returnResult;
                                        }
                                    }

                                    break;
                                }
                            default:
                                {

                                    break;
                                }
                        }



                    }
                }

                //＜明細行数（0件チェック.. 255件以下）＞
                if (m_BdTotal.LineCnt == 0)
                {
                    // With no lines at all, the error points at the product cell of the first
                    // line. LineCnt comes from m_BdTotal, not from the size of m_MitNew.Bd.
                    PO_ErrRow = 0 + m_SpdInfo.Fld[5].Dan;
                    PO_ErrCol = m_SpdInfo.Fld[5].Retu;
                    PO_ErrMsg = "明細を1行以上入力して下さい。";

                    if (m_Mode != MyMode.Add_2)
                    {
                        // Outside Add_2 mode the message also explains how to delete an existing
                        // slip instead.
                        PO_ErrMsg += "\r" + "\n" + "\r" + "\n" + "伝票を削除したい場合は「取消」ボタンクリック→「削除」ボタンクリックして削除モードで伝票を表示後、「更新」ボタンをクリックしてください";
                    }

                    return returnResult;
                }

                if (m_BdTotal.LineCnt > 255)
                {
                    // More than 255 lines points at the slip type cell of the last entry. For
                    // example, 300 entries with DanSuu 2 and Fld[3].Dan 0 give row 598.
                    PO_ErrRow = (m_MitNew.Bd.Count - 1) * m_SpdInfo.DanSuu + m_SpdInfo.Fld[3].Dan;
                    PO_ErrCol = m_SpdInfo.Fld[3].Retu;
                    PO_ErrMsg = "明細が" + 255 + "行を超えています。";
                    return returnResult;
                }

                // Reached only after every header and line check has passed or been confirmed by
                // the user.
                returnResult = 0;
                return returnResult;



            }
            catch (Exception ex)
            {
                // An exception leaves returnResult at -255 and becomes a message made of the
                // exception text, the declaring type and the method name. These are read from
                // stack frame 0, which is this method.
                ProjectData.SetProjectError(ex);
                var E = ex;
                var er = new StackTrace().GetFrame(0);
                PO_ErrMsg = E.Message + "\r" + "\n" + "\r" + "\n" + er.GetMethod().ReflectedType.ToString() + "\r" + "\n" + er.GetMethod().Name;
                ProjectData.ClearProjectError();

            }

            return returnResult;
        }

        // 在庫量チェックF
        // ---------------------------- 在庫量のチェック ------------------------- 
        private int ZaikoCheck(string PI_SoukoCd, string PI_SoukoRm, string PI_HinCd, decimal PI_Sunpou1, decimal PI_Sunpou2, decimal PI_Sunpou3, decimal PI_Sunpou4, FKDef.genmSurKanriKbn PI_SurKanriKbn, string PI_NoukiMeisai, ref string PO_ErrMsg)
        {
            // Computes the stock of one product in one warehouse at the line's reference date.
            // Returns 100 with a warning text when stock is below the limit, 0 when it is fine or
            // the combination was already checked, and -255 when the stock calculation fails or an
            // exception occurs.
            typGenZaiko NewZaiko = default;
            int returnResult = -255;
            try
            {
                PO_ErrMsg = "";
                // スペース削除
                PI_SoukoCd = Strings.Trim(PI_SoukoCd);
                PI_SoukoRm = Strings.Trim(PI_SoukoRm);
                PI_HinCd = Strings.Trim(PI_HinCd);
                PI_NoukiMeisai = Strings.Trim(PI_NoukiMeisai);
                int result;

                // ..チェック対象配列にある指定項目が同じか調べる
                for (int i = 1, loopTo = m_ZaikoChecked.Length - 1; i <= loopTo; i++)
                {
                    // Warehouse, product and reference date form the key; the warehouse name is
                    // not part of it. A repeat returns 0, so each combination is judged and warned
                    // about at most once until ErrCheck_2 resets the list.
                    if (m_ZaikoChecked[i].SOUKO_CD == PI_SoukoCd & m_ZaikoChecked[i].HIN_CD == PI_HinCd & m_ZaikoChecked[i].KJN_YMD == PI_NoukiMeisai)
                    {
                        returnResult = 0;
                        return returnResult;
                    }
                }

                // The combination is recorded before the stock is computed, so a later call with
                // the same key returns 0 even if this calculation fails.
                var withBlock = m_ZaikoChecked;
                int Length = withBlock.Length;
                Array.Resize(ref withBlock, Length + 1);
                // m_ZaikoChecked is pointed at the resized array before the new slot is filled, so
                // the writes at index Length land in the stored array.
                m_ZaikoChecked = withBlock;
                withBlock[Length].SOUKO_CD = PI_SoukoCd;
                withBlock[Length].SOUKO_RM = PI_SoukoRm;
                withBlock[Length].HIN_CD = PI_HinCd;
                withBlock[Length].KJN_YMD = PI_NoukiMeisai;

                // ..在庫を計算
                result = CalcGenZaiko(PI_SoukoCd, PI_HinCd, PI_Sunpou1, PI_Sunpou2, PI_Sunpou3, PI_Sunpou4, "", PI_NoukiMeisai, ref NewZaiko, ref PO_ErrMsg);

                // 当該行・当該在庫基準日で在庫量がＯＫか

                if (result == 0)
                {
                    // Only a zero calculation result is judged. KanriJur judges weight, and every
                    // other management type judges quantity.
                    switch (PI_SurKanriKbn)
                    {
                        case FKDef.genmSurKanriKbn.KanriJur:
                            {
                                // ..重量
                                string txtPI_Sunpou3 = Strings.Format(NewZaiko.JituJur, FK01.gstrFmtJurSyosuDisp);
                                // Both figures are formatted with the weight display format for
                                // the message.
                                string strYuko = Strings.Format(NewZaiko.YukoJur, FK01.gstrFmtJurSyosuDisp);
                                // With this setting on, effective stock is judged; otherwise
                                // actual stock is judged. When PI_Sunpou4 equals the standard size
                                // returned by the calculation, stock must reach the minimum stock;
                                // otherwise stock must stay above zero.
                                if (FK01.gkinoJYU_PRIORITY_YUKOZAIKO)
                                {
                                    if (PI_Sunpou4 == NewZaiko.Std_Sunpou)
                                    {
                                        // Reaching the minimum exactly passes: with a minimum of
                                        // 10, effective stock 10 returns 0 and 9 returns 100.
                                        if (NewZaiko.SaiteiZai_Jur <= NewZaiko.YukoJur)
                                        {
                                            return 0;
                                        }
                                        returnResult = 100;
                                        PO_ErrMsg = "倉庫＝ " + PI_SoukoRm + " 、商品ｺｰﾄﾞ＝ " + PI_HinCd + " の商品の有効在庫重量が、" + "\r" + "\n" + "最低在庫を割り込んでいます。" + "\r" + "\n" + "（最新実在庫重量＝ " + txtPI_Sunpou3 + " 、有効在庫重量＝ " + strYuko + " ）";
                                        // break leaves the switch, and the method returns 100 with
                                        // this message at the end.
                                        break;
                                    }

                                    // Zero itself fails here: effective weight 0 gives 100 with
                                    // the below-zero text.
                                    if (0m < NewZaiko.YukoJur)
                                    {
                                        return 0;
                                    }
                                    returnResult = 100;
                                    PO_ErrMsg = "倉庫＝ " + PI_SoukoRm + " 、商品ｺｰﾄﾞ＝ " + PI_HinCd + " の商品の有効在庫重量が、" + "\r" + "\n" + "0を割り込んでいます。" + "\r" + "\n" + "（最新実在庫重量＝ " + txtPI_Sunpou3 + " 、有効在庫重量＝ " + strYuko + " ）";
                                    break;
                                }

                                // Actual-stock path: both figures in the message are filled from
                                // the actual weight.
                                if (PI_Sunpou4 == NewZaiko.Std_Sunpou)
                                {
                                    if (NewZaiko.SaiteiZai_Jur <= NewZaiko.JituJur)
                                    {
                                        return 0;
                                    }
                                    returnResult = 100;
                                    PO_ErrMsg = "倉庫＝ " + PI_SoukoRm + " 、商品ｺｰﾄﾞ＝ " + PI_HinCd + " の商品の実在庫重量が、" + "\r" + "\n" + "最低在庫を割り込んでいます。" + "\r" + "\n" + "（最新実在庫重量＝ " + txtPI_Sunpou3 + " 、有効在庫重量＝ " + txtPI_Sunpou3 + " ）";
                                    break;
                                }

                                if (0m < NewZaiko.JituJur)
                                {
                                    return 0;
                                }
                                returnResult = 100;
                                PO_ErrMsg = "倉庫＝ " + PI_SoukoRm + " 、商品ｺｰﾄﾞ＝ " + PI_HinCd + " の商品の実在庫重量が、" + "\r" + "\n" + "0を割り込んでいます。" + "\r" + "\n" + "（最新実在庫重量＝ " + txtPI_Sunpou3 + " 、有効在庫重量＝ " + txtPI_Sunpou3 + " ）";
                                break;
                            }

                        default:
                            {
                                // ..数量
                                string txtPI_Sunpou1 = Strings.Format(NewZaiko.JituSur, FK01.gstrFmtSurSyosuDisp);
                                // The quantity path mirrors the weight path, using quantity
                                // figures and the quantity display format.
                                string strYuko = Strings.Format(NewZaiko.YukoSur, FK01.gstrFmtSurSyosuDisp);
                                if (FK01.gkinoJYU_PRIORITY_YUKOZAIKO)
                                {
                                    if (PI_Sunpou4 == NewZaiko.Std_Sunpou)
                                    {
                                        // As with weight, a quantity equal to the minimum passes.
                                        if (NewZaiko.SaiteiZai_Sur <= NewZaiko.YukoSur)
                                        {
                                            return 0;
                                        }
                                        returnResult = 100;
                                        PO_ErrMsg = "倉庫＝ " + PI_SoukoRm + " 、商品ｺｰﾄﾞ＝ " + PI_HinCd + " の商品の有効在庫数量が、" + "\r" + "\n" + "最低在庫を割り込んでいます。" + "\r" + "\n" + "（最新実在庫数量＝ " + txtPI_Sunpou1 + " 、有効在庫数量＝ " + strYuko + " ）";
                                        break;
                                    }

                                    if (0m < NewZaiko.YukoSur)
                                    {
                                        return 0;
                                    }
                                    returnResult = 100;
                                    PO_ErrMsg = "倉庫＝ " + PI_SoukoRm + " 、商品ｺｰﾄﾞ＝ " + PI_HinCd + " の商品の有効在庫数量が、" + "\r" + "\n" + "0を割り込んでいます。" + "\r" + "\n" + "（最新実在庫数量＝ " + txtPI_Sunpou1 + " 、有効在庫数量＝ " + strYuko + " ）";
                                    break;
                                }

                                // Actual-stock quantity path, again with the actual figure in both
                                // slots of the message.
                                if (PI_Sunpou4 == NewZaiko.Std_Sunpou)
                                {
                                    if (NewZaiko.SaiteiZai_Sur <= NewZaiko.JituSur)
                                    {
                                        return 0;
                                    }
                                    returnResult = 100;
                                    PO_ErrMsg = "倉庫＝ " + PI_SoukoRm + " 、商品ｺｰﾄﾞ＝ " + PI_HinCd + " の商品の実在庫数量が、" + "\r" + "\n" + "最低在庫を割り込んでいます。" + "\r" + "\n" + "（最新実在庫数量＝ " + txtPI_Sunpou1 + " 、有効在庫数量＝ " + txtPI_Sunpou1 + " ）";
                                    break;
                                }

                                // Stock must be strictly above zero, so an actual quantity of 0
                                // returns 100.
                                if (0m < NewZaiko.JituSur)
                                {
                                    return 0;
                                }
                                returnResult = 100;
                                PO_ErrMsg = "倉庫＝ " + PI_SoukoRm + " 、商品ｺｰﾄﾞ＝ " + PI_HinCd + " の商品の実在庫数量が、" + "\r" + "\n" + "0を割り込んでいます。" + "\r" + "\n" + "（最新実在庫数量＝ " + txtPI_Sunpou1 + " 、有効在庫数量＝ " + txtPI_Sunpou1 + " ）";
                                break;
                            }
                    }
                }
                else if (result != -255)
                {
                    // Any nonzero calculation code other than -255 is treated as nothing to warn
                    // about. -255 falls through and returns -255 with the calculation's message.
                    return 0;
                }
            }
            catch (Exception ex)
            {
                // As in ErrCheck_2, an exception becomes a message with its text, type and method
                // name, and -255 is returned.
                ProjectData.SetProjectError(ex);
                var E = ex;
                var er = new StackTrace().GetFrame(0);
                PO_ErrMsg = E.Message + "\r" + "\n" + "\r" + "\n" + er.GetMethod().ReflectedType.ToString() + "\r" + "\n" + er.GetMethod().Name;
                ProjectData.ClearProjectError();

            }

            // Reached with 100 after a warning break, or with -255 after a failed calculation or
            // an exception.
            return returnResult;
        }

        #endregion

    }
}
