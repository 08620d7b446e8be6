/*
 * Opens the stock selection dialog for one record of the main spread and, when stock is picked,
 * writes the chosen warehouse and four dimensions back into that record. It first fills the shared
 * FK13_ZAIKO.m_ZaikoInfo with the record's item code, warehouse, dimensions and a base date. It
 * then walks every record of the spread to build a list of per-record stock figures, which
 * FRM_FK13_ZAIKO receives in its constructor. The dialog's result is read back from the same
 * m_ZaikoInfo, so it must be set up before the dialog opens and read only after it closes.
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
    public partial class FRM_D21_001 : FRM_COM01_001
    {
        /// <summary>在庫一覧表示</summary>
        /// <param name="PI_FirstRow"></param>
        /// <param name="PI_CanSelect"></param>
        /// <returns></returns>
        private int ShowZaikoItiran(int PI_FirstRow, bool PI_CanSelect)
        {
            // Declared outside the row loop and set only when a matching HMEI_SEQ is found in
            // m_HtuOld. It is reset for each row, so a row with no match gets the default value.
            FKDef.genmNyuukaFl typNyuukaFlOld = default;
            FKDef.genmNyuukaFl typNyuukaFl;
            // Stays -255 unless the whole try block completes, when it becomes 0; exceptions are
            // caught here, so callers see only this code.
            int ShowZaikoItiran = -255;
            string strMsg = "";
            string strKashiFl;
            int lngWrkDan;
            int lngDan;
            FRM_FK13_ZAIKO frmZaiko = null;
            List<FK13_ZAIKO.typZaikoCalcInfo> TypZaikoJogai = new List<FK13_ZAIKO.typZaikoCalcInfo>();
            FK13_ZAIKO.typZaikoCalcInfo typZaikoWrk = default;
            int lngHMEI_SEQ_Wrk = default;
            string strKIJUN_YMD = "";
            string strKIJUN_YMD_Wrk = "";
            string strSysDate = "";
            string strNOUKI_YMD_Wrk = "";
            try
            {
                FarPoint.Win.Spread.SheetView spdMain = spd1_Main;
                // Server time is the lowest-priority base date, both for the dialog and for each
                // record's date window check.
                strSysDate = FK01.gcnnMain.GetSvrTime(true);
                // Initialize runs before any field is set, because m_ZaikoInfo is static state
                // shared with the dialog and reused across calls.
                FK13_ZAIKO.m_ZaikoInfo.Initialize();
                FK13_ZAIKO.m_ZaikoInfo.KIJUN_YMD = m_KjnDate.ZaikoKjnYmd;
                // Each Fld entry gives a row offset (Dan), added to the record's first row, and a
                // column (Retu); fields 3, 21, 22 and 6/9/12/15 supply item code, warehouse code,
                // warehouse name and the four dimensions.
                FK13_ZAIKO.m_ZaikoInfo.HIN_CD = SpdComm.GetCellValue_String(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[3].Dan, m_SpdInfo.Fld[3].Retu);
                FK13_ZAIKO.m_ZaikoInfo.Soukoinfo.SOUKO_CD = SpdComm.GetCellValue_String(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[21].Dan, m_SpdInfo.Fld[21].Retu);
                FK13_ZAIKO.m_ZaikoInfo.Soukoinfo.SOUKO_RM = SpdComm.GetCellValue_String(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[22].Dan, m_SpdInfo.Fld[22].Retu);
                FK13_ZAIKO.m_ZaikoInfo.SUNPOU_1 = SpdComm.GetCellValue_Decimal(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[6].Dan, m_SpdInfo.Fld[6].Retu);
                FK13_ZAIKO.m_ZaikoInfo.SUNPOU_2 = SpdComm.GetCellValue_Decimal(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[9].Dan, m_SpdInfo.Fld[9].Retu);
                FK13_ZAIKO.m_ZaikoInfo.SUNPOU_3 = SpdComm.GetCellValue_Decimal(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[12].Dan, m_SpdInfo.Fld[12].Retu);
                FK13_ZAIKO.m_ZaikoInfo.SUNPOU_4 = SpdComm.GetCellValue_Decimal(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[15].Dan, m_SpdInfo.Fld[15].Retu);
                // Base date precedence, lowest to highest: server time, the trimmed txtNoukiYmd
                // text, then the record's Fld[23] date when gkinoHTU_USE_NOUKIMEISAI is on and
                // that cell is not empty.
                strKIJUN_YMD_Wrk = strSysDate;
                if (Strings.Trim(txtNoukiYmd.Text) != "")
                {
                    strKIJUN_YMD_Wrk = Strings.Trim(txtNoukiYmd.Text);
                }

                if (FK01.gkinoHTU_USE_NOUKIMEISAI == true)
                {
                    // 特注納期明細使用
                    // 特注納期明細.納期 <> ""
                    strNOUKI_YMD_Wrk = "";
                    strNOUKI_YMD_Wrk = SpdComm.GetCellValue_Date(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[23].Dan, m_SpdInfo.Fld[23].Retu);
                    // The ?? makes a null result behave like an empty one, so both keep the
                    // earlier date.
                    if ((strNOUKI_YMD_Wrk ?? "") != "")
                    {
                        // 特注納期明細.納期
                        strKIJUN_YMD_Wrk = strNOUKI_YMD_Wrk;
                    }
                }

                FK13_ZAIKO.m_ZaikoInfo.KIJUN_YMD = strKIJUN_YMD_Wrk;
                FK13_ZAIKO.m_ZaikoInfo.ZaikoUnderZeroDisp = false;
                // CanSelect is read back after the dialog to decide whether its selection is
                // applied to the row.
                FK13_ZAIKO.m_ZaikoInfo.CanSelect = PI_CanSelect;
                // 未処理(表示)特注オーダー対象の場合はその削除データとの在庫数流用分を在庫有効数に考慮する
                if (m_Target.HDATA_NO != 0)
                {
                    // Set only when m_Target.HDATA_NO is non-zero; with 0 the exclusion fields
                    // keep what Initialize left.
                    FK13_ZAIKO.m_ZaikoInfo.JOGAI_DEN_BNR_CD = "0";  // 削除データ
                    FK13_ZAIKO.m_ZaikoInfo.JOGAI_HTU_DATA_NO = m_Target.HDATA_NO;
                }

                // lngWrkDan is the last spread row included in the scan.
                lngWrkDan = spd1_Main.RowCount - 1;
                // 行追加・削除対応
                // -> 行追加の時、最終行は行追加の新規データの行なのでFor処理対象から除外する
                if (m_GamenKyoka.RowAdd)
                {
                    lngWrkDan += -m_SpdInfo.DanSuu;
                }

                TypZaikoJogai.Clear();
                var withBlock = m_SpdInfo;
                // Each record spans DanSuu rows, so records start at 0, DanSuu, 2*DanSuu and so
                // on, and loopTo is the last start whose full record fits. Example: RowCount 9 and
                // DanSuu 3 give lngWrkDan 8, loopTo 6 and starts 0, 3, 6; with row adding,
                // lngWrkDan is 5, loopTo 3 and starts 0, 3.
                int loopTo = lngWrkDan - withBlock.DanSuu + 1;
                for (lngDan = 0; lngDan <= loopTo; lngDan += withBlock.DanSuu)
                {
                    // Called per record before any field is set, so YUKO_INSU and YUKO_JUR keep
                    // whatever Initialize leaves when the date window check below fails.
                    typZaikoWrk.Initialize();   // 理出分集計用ワーク

                    // Same precedence as the dialog's base date, but this uses the current
                    // record's Fld[23] cell instead of the first record's.
                    strKIJUN_YMD = strSysDate;
                    if (Strings.Trim(txtNoukiYmd.Text) != "")
                    {
                        strKIJUN_YMD = Strings.Trim(txtNoukiYmd.Text);
                    }
                    if (FK01.gkinoHTU_USE_NOUKIMEISAI == true)
                    {
                        // 特注納期明細使用
                        // 特注納期明細.納期 <> ""
                        strNOUKI_YMD_Wrk = "";
                        strNOUKI_YMD_Wrk = SpdComm.GetCellValue_Date(ref spdMain, lngDan + withBlock.Fld[23].Dan, withBlock.Fld[23].Retu);
                        if ((strNOUKI_YMD_Wrk ?? "") != "")
                        {
                            // 特注納期明細.納期
                            strKIJUN_YMD = strNOUKI_YMD_Wrk;
                        }
                    }

                    // HMEI_SEQ is the key that links this record to m_HtuOld and m_NyuukaByHMeiSeq
                    // below.
                    lngHMEI_SEQ_Wrk = SpdComm.GetCellValue_Integer(ref spdMain, lngDan + withBlock.Fld[35].Dan, withBlock.Fld[35].Retu);
                    // HMEI_SEQ
                    bool argFLG = SpdComm.GetCellValue_Boolean(ref spdMain, lngDan + withBlock.Fld[0].Dan, withBlock.Fld[0].Retu);
                    strKashiFl = SpdComm.GetCellValue_String(ref spdMain, lngDan + withBlock.Fld[38].Dan, withBlock.Fld[38].Retu);
                    // 貸出フラグ
                    typZaikoWrk.HIN_CD = SpdComm.GetCellValue_String(ref spdMain, lngDan + withBlock.Fld[3].Dan, withBlock.Fld[3].Retu);
                    typZaikoWrk.Soukoinfo.SOUKO_CD = SpdComm.GetCellValue_String(ref spdMain, lngDan + withBlock.Fld[21].Dan, withBlock.Fld[21].Retu);
                    typZaikoWrk.Soukoinfo.SOUKO_RM = SpdComm.GetCellValue_String(ref spdMain, lngDan + withBlock.Fld[22].Dan, withBlock.Fld[22].Retu);
                    typZaikoWrk.SUNPOU_1 = SpdComm.GetCellValue_Decimal(ref spdMain, lngDan + withBlock.Fld[6].Dan, withBlock.Fld[6].Retu);
                    typZaikoWrk.SUNPOU_2 = SpdComm.GetCellValue_Decimal(ref spdMain, lngDan + withBlock.Fld[9].Dan, withBlock.Fld[9].Retu);
                    typZaikoWrk.SUNPOU_3 = SpdComm.GetCellValue_Decimal(ref spdMain, lngDan + withBlock.Fld[12].Dan, withBlock.Fld[12].Retu);
                    typZaikoWrk.SUNPOU_4 = SpdComm.GetCellValue_Decimal(ref spdMain, lngDan + withBlock.Fld[15].Dan, withBlock.Fld[15].Retu);
                    // The cell's integer is cast straight to the enum without a range check.
                    typNyuukaFl = (FKDef.genmNyuukaFl)SpdComm.GetCellValue_Integer(ref spdMain, lngDan + withBlock.Fld[45].Dan, withBlock.Fld[45].Retu);
                    typNyuukaFlOld = default;
                    // Takes the first m_HtuOld entry with the same HMEI_SEQ; when nothing matches,
                    // typNyuukaFlOld stays default.
                    for (int i = 0; i <= m_HtuOld.Bd.Count - 1; i++)
                    {
                        if (lngHMEI_SEQ_Wrk == m_HtuOld.Bd[i].HMEI_SEQ)
                        {
                            typNyuukaFlOld = m_HtuOld.Bd[i].NYUUKA_FL;
                            break;
                        }
                    }

                    // 同じ明細SEQの入荷数量・重量を集計する
                    typNyuukaByHMeiSeq typNyuukaByHMeiSeqBuf = new typNyuukaByHMeiSeq();
                    typNyuukaBySirYmd typNyuukaBySirYmdBuf = default;
                    decimal decNetByHMeiSeqInsuBef = 0, decNetByHMeiSeqJurBef = 0;
                    var loopTo1 = m_NyuukaByHMeiSeq.Count - 1;
                    // Unlike the lookup above, this does not stop at the first match: it sums
                    // SIR_SUR and SIR_JUR over every Nyuuka item of every entry with this
                    // HMEI_SEQ. Example: matching items with SIR_SUR 5 and 3 give
                    // decNetByHMeiSeqInsuBef 8.
                    for (int i = 0; i <= loopTo1; i++)
                    {
                        typNyuukaByHMeiSeqBuf = m_NyuukaByHMeiSeq[i];
                        if (lngHMEI_SEQ_Wrk == typNyuukaByHMeiSeqBuf.HMEI_SEQ)
                        {
                            var loopTo2 = typNyuukaByHMeiSeqBuf.Nyuuka.Count - 1;
                            for (int n = 0; n <= loopTo2; n++)
                            {
                                typNyuukaBySirYmdBuf = typNyuukaByHMeiSeqBuf.Nyuuka[n];

                                decNetByHMeiSeqInsuBef = decNetByHMeiSeqInsuBef + typNyuukaBySirYmdBuf.SIR_SUR;
                                decNetByHMeiSeqJurBef = decNetByHMeiSeqJurBef + typNyuukaBySirYmdBuf.SIR_JUR;
                            }
                        }
                    }

                    // Valid stock is read only when this record's base date lies between server
                    // time and the dialog's base date, both ends inclusive; StrComp with Binary
                    // compares the date strings ordinally, character by character.
                    if (Microsoft.VisualBasic.Strings.StrComp(strKIJUN_YMD, strSysDate, Microsoft.VisualBasic.CompareMethod.Binary) >= 0
                        && Microsoft.VisualBasic.Strings.StrComp(strKIJUN_YMD, strKIJUN_YMD_Wrk, Microsoft.VisualBasic.CompareMethod.Binary) <= 0)
                    {
                        typZaikoWrk.YUKO_INSU = SpdComm.GetCellValue_Decimal(ref spdMain, lngDan + withBlock.Fld[19].Dan, withBlock.Fld[19].Retu);
                        typZaikoWrk.YUKO_JUR = SpdComm.GetCellValue_Decimal(ref spdMain, lngDan + withBlock.Fld[20].Dan, withBlock.Fld[20].Retu);
                        // -> 在庫有効数、在庫有効重量

                        if (typNyuukaFlOld == FKDef.genmNyuukaFl.Itibu && typNyuukaFl == FKDef.genmNyuukaFl.All)
                        {
                            // 以前の一部入庫で、以降は都度入庫の場合
                            typZaikoWrk.YUKO_INSU = decNetByHMeiSeqInsuBef;
                            typZaikoWrk.YUKO_JUR = decNetByHMeiSeqJurBef;
                        }
                        else if (typNyuukaFlOld == FKDef.genmNyuukaFl.All && typNyuukaFl == FKDef.genmNyuukaFl.Itibu)
                        {
                            // 以前の都度入庫で、以降は一部入庫の場合
                            typZaikoWrk.YUKO_INSU = typZaikoWrk.YUKO_INSU - decNetByHMeiSeqInsuBef;
                            // Both figures drop by the summed arrivals; for example, YUKO_INSU 10
                            // with 4 already arrived becomes 6, and nothing here holds the result
                            // at zero.
                            typZaikoWrk.YUKO_JUR = typZaikoWrk.YUKO_JUR - decNetByHMeiSeqJurBef;
                        }
                    }

                    // Only records whose Fld[0] flag is false are considered for the exclusion
                    // list.
                    if (!argFLG)
                    {
                        // Requires the dialog record's item code, and at least one of the new and
                        // old arrival flags must differ from All.
                        if (FK13_ZAIKO.m_ZaikoInfo.HIN_CD == typZaikoWrk.HIN_CD & (typNyuukaFl != FKDef.genmNyuukaFl.All || typNyuukaFlOld != FKDef.genmNyuukaFl.All))
                        {
                            // Only lending flag values "010" and "020" qualify, and they must
                            // match exactly.
                            if (Microsoft.VisualBasic.Strings.StrComp(strKashiFl, "010", Microsoft.VisualBasic.CompareMethod.Binary) == 0 || Microsoft.VisualBasic.Strings.StrComp(strKashiFl, "020", Microsoft.VisualBasic.CompareMethod.Binary) == 0)
                            {
                                // With gunyYUKOUZAIKO_KBN 0, the record's valid figures are zeroed
                                // before it is listed; any other value keeps the computed ones.
                                if ((int)FK01.gunyYUKOUZAIKO_KBN == 0)
                                {
                                    // 在庫有効数・在庫有効重量を0とする
                                    typZaikoWrk.YUKO_INSU = 0;
                                    typZaikoWrk.YUKO_JUR = 0;
                                }

                                if (radKakouFl_Sir.Checked == true)
                                {
                                    // Records are listed only while radKakouFl_Sir is checked;
                                    // otherwise the list stays empty and the dialog receives no
                                    // entries.
                                    TypZaikoJogai.Add(typZaikoWrk);
                                }
                            }
                        }
                    }
                }

                // 在庫選択
                frmZaiko = new FRM_FK13_ZAIKO(TypZaikoJogai);
                // The dialog is modal, so the code below runs only after it closes, when
                // m_ZaikoInfo holds its result.
                frmZaiko.ShowDialog(this);
                frmZaiko.Dispose();
                // Setting it to null keeps the finally block from disposing it a second time.
                frmZaiko = null;
                // 在庫が選択された場合
                if (FK13_ZAIKO.m_ZaikoInfo.IsSelected & FK13_ZAIKO.m_ZaikoInfo.CanSelect)
                {
                    // Runs only when the dialog reports a selection and PI_CanSelect allowed one.
                    m_MeisaiInput_Souko.Soukoinfo = FK13_ZAIKO.m_ZaikoInfo.Soukoinfo;
                    //自身のテキストボックスに直接値を設定
                    var txtEditor = txtEditorStr_Nm;
                    txtEditor.Text = m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD;
                    txtEditor.Modified = true;
                    // CellUpdateFromEditor(null) runs while the editor holds the selected
                    // warehouse code and is marked modified; the flag is reset right after the
                    // call.
                    CellUpdateFromEditor(null);
                    txtEditorStr_Nm.Modified = false;
                    bool blnWrk;
                    spdMain = spd1_Main;
                    blnWrk = false;
                    // The dialog's four dimensions go back into the same cells they were read
                    // from; blnWrk is reset to false before each call because it is passed by ref.
                    SpdComm.SetCellValue_Decimal(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[6].Dan, m_SpdInfo.Fld[6].Retu, FK13_ZAIKO.m_ZaikoInfo.SUNPOU_1, ref blnWrk);
                    blnWrk = false;
                    SpdComm.SetCellValue_Decimal(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[9].Dan, m_SpdInfo.Fld[9].Retu, FK13_ZAIKO.m_ZaikoInfo.SUNPOU_2, ref blnWrk);
                    blnWrk = false;
                    SpdComm.SetCellValue_Decimal(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[12].Dan, m_SpdInfo.Fld[12].Retu, FK13_ZAIKO.m_ZaikoInfo.SUNPOU_3, ref blnWrk);
                    blnWrk = false;
                    SpdComm.SetCellValue_Decimal(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[15].Dan, m_SpdInfo.Fld[15].Retu, FK13_ZAIKO.m_ZaikoInfo.SUNPOU_4, ref blnWrk);

                    // Called only after all four dimensions are in place.
                    SpdInput_On_Sunpou(PI_FirstRow, true, true);
                }
                ShowZaikoItiran = 0;
            }
            catch (Exception exc)
            {
                ProjectData.SetProjectError(exc);
                Exception ex = exc;
                StackFrame stackFrame = new StackTrace().GetFrame(0);
                // GetFrame(0) of a new StackTrace is this method's own frame, so the message names
                // this class and method.
                strMsg = ex.Message + "\r\n\r\n" + stackFrame.GetMethod().ReflectedType.ToString() + "\r\n" + stackFrame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                // A dialog is still set here only when an exception came after it was built but
                // before its explicit Dispose.
                if (frmZaiko != null)
                {
                    try
                    {
                        frmZaiko.Dispose();
                        frmZaiko = null;
                    }
                    catch (Exception exc)
                    {
                        // Errors from disposal are swallowed, so they cannot hide the original
                        // message.
                        ProjectData.SetProjectError(exc);
                        ProjectData.ClearProjectError();
                    }
                }
                // A message box appears only when the catch block set strMsg; on success strMsg
                // stays empty.
                if (Microsoft.VisualBasic.Strings.StrComp(strMsg, "", Microsoft.VisualBasic.CompareMethod.Binary) != 0)
                {
                    MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
            return ShowZaikoItiran;
        }
    }
}
