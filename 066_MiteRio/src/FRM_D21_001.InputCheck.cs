/*
 * Validates the purchase-order entry screen before a slip is registered. It checks the header
 * fields first, then each non-deleted detail row, then the total line count. At the first failing
 * check it jumps to ERREXIT with the out parameters naming a focus control or a spreadsheet cell
 * and a message, and it returns -255. Some checks ask a Yes/No question and carry on past the
 * problem when the user answers Yes. The return is 0 only when every check passes; an exception is
 * caught and reported through PO_ErrMsg with -255.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio
{
    public partial class FRM_D21_001 : MiteRio.FRM_COM01_001
    {
        //---------------------------------------------------------------------------
        // ' 内容　　 :   伝票登録チェック
        // '
        // ' 引き数　 :   POiFocusCtl     - （OUT）エラー時セットされるべきフォーカスコントロール
        // '              POiErrRow      - （OUT）エラーの場合セットされるべきスプレッドの行
        // '              POiErrCol      - （OUT）エラーの場合セットされるべきスプレッドの列
        // '              POiErrMsg      - （OUT）エラーの場合表示すべきメッセージ
        // '　
        // ' 戻り値     :  0=ＯＫ / -255=ＮＧ
        // ' 
        private int ErrCheck_2(ref Control PO_FocusCtl, ref int PO_ErrRow, ref int PO_ErrCol, ref string PO_ErrMsg)
        {
            // Starts as the failure code and is set to 0 only at the end, after every check has
            // passed, so any goto ERREXIT or caught exception returns -255.
            int functionReturnValue = -255;

            int scRet;
            // These five flags record whether the sign-checked cells of the current row (quantity,
            // weight, length, unit price, amount) are editable; the sign checks further down
            // ignore a read-only cell.
            bool strta;
            bool strka;
            bool strks;
            bool strtk;
            bool strnn;
            bool strza;
            // Each holds "+", "-" or "0", the sign expected for its group of values, and is
            // inserted into the sign-mismatch question.
            string allowhk = "";
            string allowtk = "";
            string allownn = "";
            int BdIdx;
            int Spd1LngRow;
            int KazeiIdx;
            int DenkuIdx;

            // Receives the slip list from the number lookup below; only the lookup's return code
            // is used here.
            List<CLS_D21_Htu.gtypHtuHd> iHtuLst = new List<CLS_D21_Htu.gtypHtuHd>();

            try
            {
                // The out parameters are cleared first, so a caller sees null, -1 and "" for
                // anything the failing check did not set; spreadsheet errors set row and column
                // and leave the focus control null.
                PO_FocusCtl = null;
                PO_ErrRow = -1;
                PO_ErrCol = -1;
                PO_ErrMsg = "";

                // A new one-element array replaces m_ZaikoChecked on every call, so nothing from
                // an earlier call is left in it.
                m_ZaikoChecked = new typZaikoChecked[1];

                // Strings.Trim makes a name of only spaces count as empty.
                if (Strings.Trim(txtSirskNm1.Text) == "")
                {
                    PO_FocusCtl = txtSirskNm1;
                    PO_ErrMsg = "仕入先名を入力して下さい。";
                    goto ERREXIT;
                }

                // The slip number is checked only in these three modes and only when the numbering
                // method is manual input; the non-short-circuit | evaluates all three mode
                // comparisons.
                if ((m_Mode == MyMode.Add_2 | m_Mode == MyMode.JyuDouji | m_Mode == MyMode.PrdDouji) && m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku)
                {
                    if (txtHtuNo.Text == "")
                    {
                        PO_FocusCtl = txtHtuNo;
                        PO_ErrMsg = "発注Noを入力して下さい。";
                        goto ERREXIT;
                    }

                    // The criteria are initialised before the range is set so no earlier
                    // conditions remain, and an equal from and to value makes the lookup match
                    // this one number.
                    m_clsHtu.m_Joken.Initialize();
                    m_clsHtu.m_Joken.HtuNo_Fr = txtHtuNo.Text;
                    m_clsHtu.m_Joken.HtuNo_To = txtHtuNo.Text;
                    scRet = m_clsHtu.GetDenpyoLst(ref iHtuLst, ref PO_ErrMsg, true);
                    // Any result other than 15 stops here. A result of 0 asks whether to reuse an
                    // existing number, and Yes jumps to NoErr. Any other result exits with
                    // whatever message GetDenpyoLst wrote.
                    if (scRet != 15)
                    {
                        if (scRet == 0)
                        {
                            if (MessageBox.Show("入力された発注Noは既に存在していますが、" + Constants.vbCrLf + "この発注Noで新規伝票の登録を続行しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.Yes)
                                goto NoErr;
                            // On a No answer the slip-number box gets the focus, and the message
                            // is left as the lookup set it.
                            PO_FocusCtl = txtHtuNo;
                        }
                        goto ERREXIT;
                    }
                }
            // Target of the Yes answer above; the modes and settings that skip the number check
            // also fall through to here.
            NoErr:
                ;
                if (txtDenYmd.Value == null)
                {
                    PO_FocusCtl = txtDenYmd;
                    PO_ErrMsg = "発注日を入力して下さい。";
                    goto ERREXIT;
                }

                // The lower bound is skipped when the setting is blank. CompareString with false
                // is a binary, character-by-character comparison, so the order is correct only
                // when both texts use the same fixed-width digit layout; a minimum that sorts
                // after the entered text is an error.
                if (Strings.Trim(FK01.gunyINP_MIN_YMD_JYUHTU) != "" && Operators.CompareString(FK01.gunyINP_MIN_YMD_JYUHTU, txtDenYmd.Text, false) > 0)
                {
                    PO_FocusCtl = txtDenYmd;
                    PO_ErrMsg = "発注日には、受発注入力可能年月日自(" + Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")以降の日付のみ入力可能です。";
                    goto ERREXIT;
                }

                // Mirrors the lower bound: the entered date may equal the maximum but may not sort
                // after it; a blank setting skips the check.
                if (Strings.Trim(FK01.gunyINP_MAX_YMD_JYUHTU) != "" && Operators.CompareString(txtDenYmd.Text, FK01.gunyINP_MAX_YMD_JYUHTU, false) > 0)
                {
                    PO_FocusCtl = txtDenYmd;
                    PO_ErrMsg = "発注日には、受発注入力可能年月日至(" + Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")以下の日付のみ入力可能です。";
                    goto ERREXIT;
                }

                if (txtNoukiYmd.Value == null)
                {
                    PO_FocusCtl = txtNoukiYmd;
                    PO_ErrMsg = "納入期日を入力して下さい。";
                    goto ERREXIT;
                }

                // A delivery date equal to the order date passes; only one that sorts earlier
                // fails, using the same binary text comparison as above.
                if (Operators.CompareString(txtNoukiYmd.Text, txtDenYmd.Text, false) < 0)
                {
                    PO_FocusCtl = txtNoukiYmd;
                    PO_ErrMsg = "納入期日には発注日以降の日付を入力して下さい。";
                    goto ERREXIT;
                }

                if (Strings.Trim(txtTanCd.Text) == "")
                {
                    PO_FocusCtl = txtTanCd;
                    PO_ErrMsg = "担当者を入力して下さい。";
                    goto ERREXIT;
                }

                // アップロードファイル存在チェック
                if (FK01.gunyWEB_REPORT_OPTION == FKDef.genmWebReportOption.Ari && chkDenchoUpload.Checked == true && Operators.CompareString(lblFilePath.Text, "", false) != 0)
                {
                    // Runs only when the web report option is on, the upload box is ticked and a
                    // path is shown. If the file is missing, FileInfo.Length throws, and the catch
                    // block turns that into the returned message.
                    System.IO.FileInfo file = new System.IO.FileInfo(lblFilePath.Text);
                    // Bytes are converted to megabytes in decimal: 20,971,520 bytes gives exactly
                    // 20 and passes, and one byte more fails. No focus control or cell is set for
                    // this error.
                    if ((decimal)file.Length / 1024m / 1024m > 20m)
                    {
                        PO_ErrMsg = "アップロードできるファイルサイズは２０ＭＢまでです。処理を終了します";
                        goto ERREXIT;
                    }
                }

                // 明細チェック
                foreach (int BdIdx_loopVariable in Enumerable.Range(0, m_HtuNew.Bd.Count))
                {
                    // The range is taken over every entry in Bd, deleted ones included, so each
                    // row keeps its own index for the spreadsheet offset below.
                    BdIdx = BdIdx_loopVariable;

                    // Each detail takes DanSuu spreadsheet rows. For example, DanSuu 2 and BdIdx 3
                    // give base row 6, and a field's Dan is added to reach its row inside the
                    // block, with Retu as its column.
                    Spd1LngRow = BdIdx * m_SpdInfo.DanSuu;

                    // Rows marked DelChk skip every per-row check below.
                    if (!m_HtuNew.Bd[BdIdx].DelChk)
                    {
                        // Index of the row's slip category in m_DenkuHtu; the sign checks further
                        // down run only when it is zero or more.
                        DenkuIdx = FK07.FK07_GetDenkuIdx(ref m_DenkuHtu, m_HtuNew.Bd[BdIdx].DENKU_CD);

                        // The sheet is passed by ref to the helper, so a local copy is used and
                        // written back afterwards.
                        FarPoint.Win.Spread.SheetView sheet = spd1_Main;
                        strta = SpdComm.GetCellState_Editable(ref sheet, Spd1LngRow + m_SpdInfo.Fld[19].Dan, m_SpdInfo.Fld[19].Retu);
                        strka = SpdComm.GetCellState_Editable(ref sheet, Spd1LngRow + m_SpdInfo.Fld[20].Dan, m_SpdInfo.Fld[20].Retu);
                        strnn = SpdComm.GetCellState_Editable(ref sheet, Spd1LngRow + m_SpdInfo.Fld[47].Dan, m_SpdInfo.Fld[47].Retu);
                        strks = SpdComm.GetCellState_Editable(ref sheet, Spd1LngRow + m_SpdInfo.Fld[27].Dan, m_SpdInfo.Fld[27].Retu);
                        strtk = SpdComm.GetCellState_Editable(ref sheet, Spd1LngRow + m_SpdInfo.Fld[28].Dan, m_SpdInfo.Fld[28].Retu);
                        spd1_Main = sheet;

                        //現掛チェック
                        if (m_DenkuHtu[DenkuIdx].GENKAKE_FL != FKDef.genmGenKakeFl.None && m_DenkuHtu[DenkuIdx].GENKAKE_FL != m_Target.GENKAKE_FL)
                        {
                            // A row's category is rejected when it sets a cash/credit flag other
                            // than None that differs from m_Target.GENKAKE_FL; a category with
                            // None accepts either. The error points at the Fld[1] cell of the row.
                            PO_ErrRow = Spd1LngRow + m_SpdInfo.Fld[1].Dan;
                            PO_ErrCol = m_SpdInfo.Fld[1].Retu;
                            PO_ErrMsg = "この伝票の現掛区分では、伝区に「" + m_DenkuHtu[DenkuIdx].DENKU_RM + "」を指定することはできません。";
                            goto ERREXIT;
                        }

                        //商品コードチェック
                        switch (Strings.Trim(m_HtuNew.Bd[BdIdx].DENKU_CD))
                        {
                            // A product code is required only for these listed category codes;
                            // other codes may leave it empty.
                            case "010":
                            case "020":
                            case "012":
                            case "022":
                            case "013":
                            case "023":
                            case "014":
                                {
                                    if (Operators.CompareString(Strings.Trim(m_HtuNew.Bd[BdIdx].HIN_CD), "", false) == 0)
                                    {
                                        PO_ErrRow = Spd1LngRow + m_SpdInfo.Fld[3].Dan;
                                        PO_ErrCol = m_SpdInfo.Fld[3].Retu;
                                        PO_ErrMsg = "商品コードを入力して下さい。";
                                        goto ERREXIT;
                                    }

                                    break;
                                }
                        }

                        // 商品/伝区整合
                        if (Strings.Trim(m_HtuNew.Bd[BdIdx].HIN_CD) != "")
                        {
                            // Runs only for rows with a product code. Category "014" requires
                            // Hin_SYOKEIHI_FL equal to 1, and every other category rejects a
                            // product whose flag is 1.
                            if (Strings.Trim(m_HtuNew.Bd[BdIdx].DENKU_CD) == "014")
                            {
                                if (m_HtuNew.Bd[BdIdx].Hin_SYOKEIHI_FL != 1)
                                {
                                    PO_ErrRow = Spd1LngRow + m_SpdInfo.Fld[3].Dan;
                                    PO_ErrCol = m_SpdInfo.Fld[3].Retu;
                                    PO_ErrMsg = "諸経費伝区の場合、商品コードには仕入経費用商品を入力して下さい。";
                                    goto ERREXIT;
                                }
                            }
                            else
                            {
                                if (m_HtuNew.Bd[BdIdx].Hin_SYOKEIHI_FL == 1)
                                {
                                    PO_ErrRow = Spd1LngRow + m_SpdInfo.Fld[3].Dan;
                                    PO_ErrCol = m_SpdInfo.Fld[3].Retu;
                                    PO_ErrMsg = "この商品コードは仕入経費用商品のため、諸経費伝区以外では入力できません。";
                                    goto ERREXIT;
                                }
                            }
                        }

                        //納入明細を利用する請求の場合の納期入力チェック
                        if (FK01.gkinoHTU_USE_NOUKIMEISAI == true)
                        {
                            // Only when this option is on do codes 010 and 020 need a row delivery
                            // date, and it must not sort before the order date.
                            switch (Strings.Trim(m_HtuNew.Bd[BdIdx].DENKU_CD))
                            {
                                case "010":
                                case "020":
                                    {
                                        if (Operators.CompareString(Strings.Trim(m_HtuNew.Bd[BdIdx].NOUKI_YMD), "", false) == 0)
                                        {
                                            PO_ErrRow = Spd1LngRow + m_SpdInfo.Fld[23].Dan;
                                            PO_ErrCol = m_SpdInfo.Fld[23].Retu;
                                            PO_ErrMsg = "明細納期を入力して下さい。";
                                            goto ERREXIT;
                                        }

                                        if (Operators.CompareString(m_HtuNew.Bd[BdIdx].NOUKI_YMD, txtDenYmd.Text, false) < 0)
                                        {
                                            PO_ErrRow = Spd1LngRow + m_SpdInfo.Fld[23].Dan;
                                            PO_ErrCol = m_SpdInfo.Fld[23].Retu;
                                            PO_ErrMsg = "明細納期には発注日以降の日付を入力して下さい。";
                                            goto ERREXIT;
                                        }

                                        break;
                                    }
                            }
                        }

                        // 課税区分関連
                        if (Operators.CompareString(m_HtuNew.Bd[BdIdx].KAZEI_CD, "", false) != 0)
                        {
                            // ZeiKbn stays false unless the matching tax entry has SIYO_KBN
                            // SiyoOn, so a code with no matching entry also counts as unusable and
                            // leaves allowZei as "".
                            var ZeiKbn = default(bool);
                            string allowZei = "";

                            // The start date is the row's delivery date, falling back to the
                            // header delivery date when the row has none.
                            string ZeiKbnStart = m_HtuNew.Bd[BdIdx].NOUKI_YMD.Trim();
                            if (Operators.CompareString(ZeiKbnStart, "", false) == 0)
                            {
                                ZeiKbnStart = txtNoukiYmd.Text.Trim();
                            }
                            var loopTo = (m_KazeiSir.Length - 1);
                            // The first entry whose KAZEI equals the row's code decides the
                            // result; the break stops the search there.
                            for (KazeiIdx = 0; KazeiIdx <= loopTo; KazeiIdx++)
                            {
                                if (Operators.CompareString(m_HtuNew.Bd[BdIdx].KAZEI_CD, m_KazeiSir[KazeiIdx].KAZEI, false) == 0)
                                {
                                    allowZei = m_KazeiSir[KazeiIdx].MinSEKOU;

                                    if (m_KazeiSir[KazeiIdx].SIYO_KBN == FKDef.genmSiyoKbn.SiyoOn)
                                    {
                                        ZeiKbn = true;
                                    }

                                    break;
                                }
                            }

                            // チェック内容

                            if (ZeiKbn == false)
                            {
                                // 選択した課税区分が使えない
                                PO_ErrRow = Spd1LngRow + m_SpdInfo.Fld[3].Dan;
                                // An unusable tax code raises a question, not a hard error. The
                                // form is enabled and the editor opened on the row's Fld[3] cell
                                // while the question shows, then disabled again. No exits with an
                                // empty message; Yes resets row and column and continues.
                                PO_ErrCol = m_SpdInfo.Fld[3].Retu;
                                Enabled = true;
                                HideEditor(false);
                                spd1.Focus();
                                ShowEditor(PO_ErrRow, PO_ErrCol, true, false);
                                scRet = (int)MessageBox.Show("指定されている税区分が「使用しない」に設定されています。" + Constants.vbCrLf + Constants.vbCrLf + "このまま続行してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2);
                                Enabled = false;
                                PO_ErrMsg = "";
                                if (scRet != (int)DialogResult.Yes)
                                {
                                    goto ERREXIT;
                                }
                                else
                                {
                                    PO_ErrRow = -1;
                                    PO_ErrCol = -1;
                                }
                            }

                            // A start date that sorts before the entry's MinSEKOU is a hard error.
                            // When no entry matched, allowZei is "", and no string compares below
                            // "", so this check cannot fail then.
                            if (Operators.CompareString(ZeiKbnStart, allowZei, false) < 0)
                            {
                                // 伝票登録の明細にある、納期(ない場合は発注日)よりも、伝区所属日が大きい場合
                                PO_ErrRow = Spd1LngRow + m_SpdInfo.Fld[34].Dan;
                                PO_ErrCol = m_SpdInfo.Fld[34].Retu;
                                PO_ErrMsg = "指定した税区分の施工日(" + Com06.Com06_DayFmt(allowZei) + ")より開始日が古い日付になっているため、登録できません。";
                                goto ERREXIT;
                            }

                            // When the header's tax processing is Nasi, any row with a nonzero
                            // ZEIRIT is rejected.
                            if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.Nasi && m_HtuNew.Bd[BdIdx].ZEIRIT != 0)
                            {
                                // 課税区分に紐づく税率が設定されているのに、税処理区分が「なし」になっている場合
                                PO_ErrRow = Spd1LngRow + m_SpdInfo.Fld[34].Dan;
                                PO_ErrCol = m_SpdInfo.Fld[34].Retu;
                                PO_ErrMsg = "税処理区分が「税計算なし」の場合は課税対象の税区分を登録できません。";
                                goto ERREXIT;
                            }
                        }

                        // 在庫チェック
                        if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari && m_HtuNew.Bd[BdIdx].Hin_ZAIKO_YOUHI == FKDef.genmZaikoYouhi.Need && Operators.CompareString(m_HtuNew.Bd[BdIdx].SOUKO_CD.Trim(), "", false) == 0)
                        {
                            // A warehouse is demanded only when warehouses are in use, the product
                            // is stock-managed, the row's warehouse is blank, and the category is
                            // one of these four codes.
                            switch (Strings.Trim(m_HtuNew.Bd[BdIdx].DENKU_CD))
                            {
                                case "010":
                                case "020":
                                case "012":
                                case "022":
                                    {
                                        // With KAKOU_FL Sir, every row that is not direct-shipped
                                        // needs a warehouse; otherwise only rows that are not
                                        // direct-shipped and whose lot flag is Normal need one.
                                        if (m_Target.KAKOU_FL == FKDef.genmKakouFl.Sir)
                                        {
                                            // 加工なし
                                            if (m_HtuNew.Bd[BdIdx].CHOKUSO_FL == 0)
                                            {
                                                PO_ErrRow = Spd1LngRow + m_SpdInfo.Fld[21].Dan;
                                                PO_ErrCol = m_SpdInfo.Fld[21].Retu;
                                                PO_ErrMsg = "この明細の商品は在庫管理要否＝要、直送区分＝OFFのため、倉庫を入力して下さい。";
                                                goto ERREXIT;
                                            }
                                        }
                                        else
                                        {
                                            // 加工あり
                                            if (m_HtuNew.Bd[BdIdx].Hin_LOT_FL == FKDef.genmLotFl.Normal && m_HtuNew.Bd[BdIdx].CHOKUSO_FL == 0)
                                            {
                                                PO_ErrRow = Spd1LngRow + m_SpdInfo.Fld[21].Dan;
                                                PO_ErrCol = m_SpdInfo.Fld[21].Retu;
                                                PO_ErrMsg = "この明細の商品は在庫管理要否＝要、直送区分＝OFFのため、倉庫を入力して下さい。";
                                                goto ERREXIT;
                                            }
                                        }

                                        break;
                                    }
                            }
                        }

                        // The stock check needs warehouses in use, a warehouse filled in and a
                        // check setting other than Nasi, and it covers only codes 010 and 020.
                        if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari && Operators.CompareString(Strings.Trim(m_HtuNew.Bd[BdIdx].SOUKO_CD), "", false) != 0 && FK01.gunyCHECK_ZAIKO != FKDef.genmCheck3Type.Nasi)
                        {
                            switch (Strings.Trim(m_HtuNew.Bd[BdIdx].DENKU_CD))
                            {
                                case "010":
                                case "020":
                                    {
                                        CLS_D21_Htu.gtypHtuBd bd = m_HtuNew.Bd[BdIdx];
                                        // ZaikoCheck writes its message into PO_ErrMsg. Returns
                                        // 100 and 200 are handled by the check setting below, any
                                        // other nonzero return is a hard error, and 0 passes.
                                        scRet = ZaikoCheck(bd.SOUKO_CD, bd.SOUKO_RM, bd.HIN_CD, bd.SUNPOU_1, bd.SUNPOU_2, bd.SUNPOU_3, bd.SUNPOU_4, ref PO_ErrMsg);

                                        if (scRet == 100 || scRet == 200)
                                        {
                                            // With the Warning setting the user may continue. Any
                                            // other setting reaching here (Nasi was excluded
                                            // above) exits with ZaikoCheck's message, pointing at
                                            // the product cell.
                                            if (FK01.gunyCHECK_ZAIKO == FKDef.genmCheck3Type.Warning)
                                            {
                                                PO_ErrRow = Spd1LngRow + m_SpdInfo.Fld[3].Dan;
                                                PO_ErrCol = m_SpdInfo.Fld[3].Retu;
                                                Enabled = true;
                                                HideEditor(false);
                                                spd1.Focus();
                                                ShowEditor(PO_ErrRow, PO_ErrCol, true, false);
                                                scRet = (int)MessageBox.Show(PO_ErrMsg + Constants.vbCrLf + Constants.vbCrLf + "このまま続行してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2);
                                                Enabled = false;
                                                // The message is cleared after the dialog has shown
                                                // it, so a No answer exits with an empty message,
                                                // and a Yes answer does not leave it set for later
                                                // checks.
                                                PO_ErrMsg = "";
                                                if (scRet != (int)DialogResult.Yes)
                                                {
                                                    goto ERREXIT;
                                                }
                                                else
                                                {
                                                    PO_ErrRow = -1;
                                                    PO_ErrCol = -1;
                                                }
                                            }
                                            else
                                            {
                                                PO_ErrRow = Spd1LngRow + m_SpdInfo.Fld[3].Dan;
                                                PO_ErrCol = m_SpdInfo.Fld[3].Retu;
                                                goto ERREXIT;
                                            }
                                        }
                                        else if (scRet != 0)
                                        {
                                            PO_ErrRow = Spd1LngRow + m_SpdInfo.Fld[3].Dan;
                                            PO_ErrCol = m_SpdInfo.Fld[3].Retu;
                                            goto ERREXIT;
                                        }

                                        break;
                                    }
                            }
                        }

                        // 員数・単価との整合性チェック

                        if (DenkuIdx >= 0)
                        {
                            // The flags and expected-sign texts are reset for each row so a
                            // previous row's result cannot carry over.
                            strza = false;
                            allowhk = "";
                            allowtk = "";
                            allownn = "";

                            // SUR_FUGO -1 means quantity, weight and length must not be positive,
                            // 1 means they must not be negative, and any other value means they
                            // must be zero. Only editable cells are tested.
                            switch (m_DenkuHtu[DenkuIdx].SUR_FUGO)
                            {
                                case -1:
                                    {
                                        allowhk = "-";
                                        if (strta == true && m_HtuNew.Bd[BdIdx].INSU > 0)
                                        {
                                            strza = true;
                                        }

                                        if (strka == true && m_HtuNew.Bd[BdIdx].JUR > 0)
                                        {
                                            strza = true;
                                        }

                                        if (strnn == true && m_HtuNew.Bd[BdIdx].HTU_NAGASA > 0)
                                        {
                                            strza = true;
                                        }

                                        break;
                                    }

                                case 1:
                                    {
                                        allowhk = "+";
                                        if (strta == true && m_HtuNew.Bd[BdIdx].INSU < 0)
                                        {
                                            strza = true;
                                        }

                                        if (strka == true && m_HtuNew.Bd[BdIdx].JUR < 0)
                                        {
                                            strza = true;
                                        }

                                        if (strnn == true && m_HtuNew.Bd[BdIdx].HTU_NAGASA < 0)
                                        {
                                            strza = true;
                                        }

                                        break;
                                    }

                                default:
                                    {
                                        allowhk = "0";
                                        if (strta == true && m_HtuNew.Bd[BdIdx].INSU != 0)
                                        {
                                            strza = true;
                                        }

                                        if (strka == true && m_HtuNew.Bd[BdIdx].JUR != 0)
                                        {
                                            strza = true;
                                        }

                                        if (strnn == true && m_HtuNew.Bd[BdIdx].HTU_NAGASA != 0)
                                        {
                                            strza = true;
                                        }

                                        break;
                                    }
                            }

                            // The unit price follows the same rule using TANKA_FUGO and the
                            // editable flag strks.
                            switch (m_DenkuHtu[DenkuIdx].TANKA_FUGO)
                            {
                                case -1:
                                    {
                                        allowtk = "-";
                                        if (strks == true && m_HtuNew.Bd[BdIdx].TANKA > 0)
                                        {
                                            strza = true;
                                        }

                                        break;
                                    }

                                case 1:
                                    {
                                        allowtk = "+";
                                        if (strks == true && m_HtuNew.Bd[BdIdx].TANKA < 0)
                                        {
                                            strza = true;
                                        }

                                        break;
                                    }

                                default:
                                    {
                                        allowtk = "0";
                                        if (strks == true && m_HtuNew.Bd[BdIdx].TANKA != 0)
                                        {
                                            strza = true;
                                        }

                                        break;
                                    }
                            }

                            // If either the quantity sign or the price sign is zero, the amount's
                            // expected sign comes straight from KNG_FUGO.
                            if (m_DenkuHtu[DenkuIdx].SUR_FUGO == 0 | m_DenkuHtu[DenkuIdx].TANKA_FUGO == 0)
                            {
                                switch (m_DenkuHtu[DenkuIdx].KNG_FUGO)
                                {
                                    case -1:
                                        {
                                            allownn = "-";
                                            if (strtk == true && m_HtuNew.Bd[BdIdx].KIN > 0)
                                            {
                                                strza = true;
                                            }

                                            break;
                                        }

                                    case 1:
                                        {
                                            allownn = "+";
                                            if (strtk == true && m_HtuNew.Bd[BdIdx].KIN < 0)
                                            {
                                                strza = true;
                                            }

                                            break;
                                        }

                                    default:
                                        {
                                            allownn = "0";
                                            if (strtk == true && m_HtuNew.Bd[BdIdx].KIN != 0)
                                            {
                                                strza = true;
                                            }

                                            break;
                                        }
                                }
                            }
                            else
                            {
                                // When both signs are nonzero and KNG_FUGO is -1 or 1, the
                                // expected amount sign is their product rather than KNG_FUGO
                                // itself. For example, SUR -1 and TANKA 1 give -1, so "-" is
                                // expected and a positive KIN is flagged; -1 and -1 give "+". A
                                // KNG_FUGO of 0 expects zero.
                                switch (m_DenkuHtu[DenkuIdx].KNG_FUGO)
                                {
                                    case -1:
                                    case 1:
                                        {
                                            if ((m_DenkuHtu[DenkuIdx].SUR_FUGO * m_DenkuHtu[DenkuIdx].TANKA_FUGO) == 1)
                                            {
                                                allownn = "+";
                                                if (strtk == true && m_HtuNew.Bd[BdIdx].KIN < 0)
                                                {
                                                    strza = true;
                                                }
                                            }
                                            else
                                            {
                                                allownn = "-";
                                                if (strtk == true && m_HtuNew.Bd[BdIdx].KIN > 0)
                                                {
                                                    strza = true;
                                                }
                                            }

                                            break;
                                        }

                                    default:
                                        {
                                            allownn = "0";
                                            if (strtk == true && m_HtuNew.Bd[BdIdx].KIN != 0)
                                            {
                                                strza = true;
                                            }

                                            break;
                                        }
                                }
                            }

                            // Any mismatch in the row raises one question showing the three
                            // expected signs and the row's LINE_NO. No exits with an empty
                            // message, while Yes clears row, column and message and moves on to
                            // the next row.
                            if (strza == true)
                            {
                                PO_ErrRow = Spd1LngRow + m_SpdInfo.Fld[1].Dan;
                                PO_ErrCol = m_SpdInfo.Fld[1].Retu;
                                Enabled = true;
                                HideEditor(false);
                                spd1.Focus();
                                ShowEditor(PO_ErrRow, PO_ErrCol, true, false);
                                scRet = (int)MessageBox.Show("伝区が " + m_DenkuHtu[DenkuIdx].DENKU_RM + " の場合、通常は" + Constants.vbCrLf + Constants.vbCrLf + "   員数･重量･延べ長さ＝ " + allowhk + " 、単価＝ " + allowtk + " 、金額＝ " + allownn + Constants.vbCrLf + Constants.vbCrLf + "で入力しておく必要があります。（行No＝" + Conversions.ToString(m_HtuNew.Bd[BdIdx].LINE_NO) + "）" + Constants.vbCrLf + "このまま続行してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2);
                                Enabled = false;
                                if (scRet != (int)DialogResult.Yes)
                                {
                                    PO_ErrMsg = "";
                                    goto ERREXIT;
                                }
                                else
                                {
                                    PO_ErrRow = -1;
                                    PO_ErrCol = -1;
                                    PO_ErrMsg = "";
                                }
                            }
                        }
                    }
                }


                // 合計行数チェック
                if (m_BdTotal.LineCnt == 0)
                {
                    // LineCnt comes from m_BdTotal and is not counted here. With no lines, the
                    // error points at the product cell of the first block, and modes other than
                    // Add_2 add instructions for deleting the slip instead.
                    PO_ErrRow = 0 + m_SpdInfo.Fld[3].Dan;
                    PO_ErrCol = m_SpdInfo.Fld[3].Retu;
                    PO_ErrMsg = "明細を1行以上入力して下さい。";
                    if (m_Mode != MyMode.Add_2)
                    {
                        PO_ErrMsg = PO_ErrMsg + "\r\n\r\n伝票を削除したい場合は「取消」ボタンクリック→「削除」ボタンクリックして削除モードで伝票を表示後、「更新」ボタンをクリックしてください";
                    }
                    goto ERREXIT;
                }

                // Exactly 255 lines are allowed. Above that, the error points at the Fld[1] cell
                // of the last detail block, found as (Count - 1) * DanSuu plus the field's Dan.
                if (m_BdTotal.LineCnt > 255)
                {
                    PO_ErrRow = (m_HtuNew.Bd.Count - 1) * m_SpdInfo.DanSuu + m_SpdInfo.Fld[1].Dan;
                    PO_ErrCol = m_SpdInfo.Fld[1].Retu;
                    PO_ErrMsg = "明細が" + Conversions.ToString(255) + "行を超えています。";
                    goto ERREXIT;
                }

                // Reached only after every row and both line-count checks have passed; this is the
                // only place the result becomes 0.
                functionReturnValue = 0;
            }

            catch (Exception ex)
            {
                // SetProjectError and ClearProjectError keep the Visual Basic Err object in step.
                // The message joins the exception text with the declaring type and name taken from
                // frame 0 of a trace built here, which is this method. Focus, row and column keep
                // whatever was set before the throw.
                ProjectData.SetProjectError(ex);
                var ex2 = ex;
                var st = new StackTrace();
                var sf = st.GetFrame(0);
                PO_ErrMsg = ex2.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
                ProjectData.ClearProjectError();
            }

        ERREXIT:
            ;
            return functionReturnValue;
        }
    }
}
