/*
 * Finishes saving an order document and then optionally launches an external program for it.
 * UpdateBdList rebuilds the detail list in m_HtuNew.Bd: it folds per-rate tax remainders into
 * goods lines, numbers new lines, and adds, reuses or strikes out per-rate tax lines. The
 * bgwKousin worker sends m_HtuNew (or m_HtuOld for deletes) to the insert, update or delete call
 * and records the outcome in m_BgKousin. When the result is Ok it may also push an upload through
 * MDL_FK30_WebReport. After the worker completes, Sokuden_Chu may register the target program and
 * start bgwKick, which runs that program and waits for it; m_BgKick carries the flags and error
 * text between these steps, and SubAfterKousinBtn runs once at the end of the chain.
 */
using System;
using System.Linq;

using System.ComponentModel;
using System.Diagnostics;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using GrapeCity.Win.Editors;

namespace MiteRio {
    public partial class FRM_D21_001 : FRM_COM01_001 {

        /// <summary>
        /// Changes m_HtuNew.Bd in place and returns 0. If anything throws, it returns -255 and puts
        /// the exception message, class and method name in PO_ErrMsg. The tax-line part only runs
        /// for the DenSoto and DenMeisaiSoto tax modes; other modes only strike out old tax lines.
        /// </summary>
        private int UpdateBdList(ref string PO_ErrMsg) {

            // Stays -255 unless the try block reaches its last statement.
            int functionReturnValue = -255;

            int maxHmeiSeq;
            CLS_D21_Htu.gtypHtuBd bdsyo;
            bdsyo = default(CLS_D21_Htu.gtypHtuBd);
            string denpyoCd = "";
            int LINE_NO = FK01.gunyTAX_LAST_LINE_NO;

            try {

                PO_ErrMsg = "";

                // For the three new-entry modes, sequence numbering starts at 0. Other modes
                // continue after the stored maximum, so new lines never reuse an existing
                // HMEI_SEQ.
                if (m_Mode == MyMode.Add_2 | m_Mode == MyMode.JyuDouji | m_Mode == MyMode.PrdDouji) {
                    // 新規登録の場合
                    maxHmeiSeq = 0;
                }
                else {
                    maxHmeiSeq = m_HtuOld.Max_HMEI_SEQ;
                }

                // The steps below rely on MDL_Main.g_TotalByZeirit holding one total per tax code
                // and rate for the current lines, including HasuuZei and IKKATUZEI.
                CalcDenpyoZei(true);

                // 残留の里明細の金額を修正する。
                if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenSoto | 
                    m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti | 
                    m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenMeisaiSoto) {
                    
                    // For each code-and-rate group, only the first non-deleted line with the same
                    // KAZEI_CD and ZEIRIT takes the remainder; the break stops the scan. Example:
                    // with HasuuZei 1 and two matching lines, only the first gains 1 in ZEI. A
                    // group with no matching line changes nothing.
                    if (MDL_Main.g_TotalByZeirit.Count > 0) {

                        for (int i = 0, loopTo = MDL_Main.g_TotalByZeirit.Count - 1; i <= loopTo; i++) {
                            for (int j = 0, loopTo1 = m_HtuNew.Bd.Count - 1; j <= loopTo1; j++) {
                                if ((m_HtuNew.Bd[j].DelChk == false)) {
                                    bdsyo = m_HtuNew.Bd[j];
                                    if (Operators.CompareString(MDL_Main.g_TotalByZeirit[i].KAZEI_CD, bdsyo.KAZEI_CD, false) == 0 && decimal.Compare(MDL_Main.g_TotalByZeirit[i].ZEIRIT, bdsyo.ZEIRIT) == 0) {
                                        // In DenUti the remainder moves from ZEIOFF into ZEI, so
                                        // their sum is unchanged. Example: ZEIOFF 1000, ZEI 90 and
                                        // HasuuZei 1 give 999 and 91, which still total 1090. The
                                        // other two modes only raise ZEI.
                                        if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti) {
                                            bdsyo.ZEIOFF -= MDL_Main.g_TotalByZeirit[i].HasuuZei;
                                            bdsyo.ZEI += MDL_Main.g_TotalByZeirit[i].HasuuZei;
                                            bdsyo.IKKATUZEI = MDL_Main.g_TotalByZeirit[i].IKKATUZEI;
                                        }
                                        else {
                                            bdsyo.ZEI += MDL_Main.g_TotalByZeirit[i].HasuuZei;
                                        }
                                        // The changed copy is written back into the list before
                                        // moving on to the next group.
                                        m_HtuNew.Bd[j] = bdsyo;
                                        break;
                                    }
                                }
                            }
                        }
                    }
                }

                // 明細SEQ割り振り（仮）
                for (int i = 0, loopTo2 = m_HtuNew.Bd.Count - 1; i <= loopTo2; i++) {
                    if ((m_HtuNew.Bd[i].DelChk == false)) {
                        bdsyo = m_HtuNew.Bd[i];
                        // A HMEI_SEQ of 0 marks a line with no number yet. Such lines get max+1,
                        // max+2 and so on, in list order. Example: a stored max of 5 and two new
                        // lines give 6 and 7. Lines with DelChk set are left unnumbered.
                        if ((bdsyo.HMEI_SEQ == 0)) {
                            maxHmeiSeq += 1;
                            bdsyo.HMEI_SEQ = maxHmeiSeq;
                        }
                        m_HtuNew.Bd[i] = bdsyo;
                    }

                }

                // 伝票コードは、同じか否かの判定だけなので造語でよい。
                var loopTo3 = m_Target.GENKAKE_FL;
                // Only Cash gets the first code; every other GENKAKE_FL value gets the second.
                if (loopTo3 == FKDef.genmGenKakeFl.Cash) {
                    denpyoCd = "975";    // 注文書(発注先用)(現金)
                }
                else {
                    denpyoCd = "965";    // 注文書(発注先用)(掛)
                }

                // 消費税の明細の発生
                if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenSoto | 
                    m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenMeisaiSoto) {

                    // 里明細の追加
                    if (MDL_Main.g_TotalByZeirit.Count > 0) {
                        // Sorting by tax code and then rate fixes the order, and so the LINE_NO
                        // sequence, of the tax lines appended below.
                        var sortedTotals = MDL_Main.g_TotalByZeirit.OrderBy(n => n.KAZEI_CD).ThenBy(n => n.ZEIRIT).ToArray();
                        var loopTo4 = sortedTotals.Length - 1;
                        for (int i = 0; i <= loopTo4; i++) {

                            bool findFl = false;

                            // A zero-rate group produces no tax line, and it is also not counted
                            // as found, so any old tax line for it is struck out further down.
                            if (decimal.Compare(sortedTotals[i].ZEIRIT, decimal.Zero) != 0) {

                                // When a match is found, bdsyo keeps that old tax line, including
                                // its HMEI_SEQ, for the update branch to overwrite field by field.
                                for (int j = 0; j <= m_TaxLineOldData.Count - 1; j++) {
                                    bdsyo = m_TaxLineOldData[j];
                                    if (Operators.CompareString(bdsyo.KAZEI_CD, sortedTotals[i].KAZEI_CD, false) == 0 && decimal.Compare(bdsyo.ZEIRIT, sortedTotals[i].ZEIRIT) == 0) {
                                        findFl = true;
                                        break;
                                    }
                                }

                                FK07.FK07_GetKazeiIdx(ref m_KazeiSir, sortedTotals[i].KAZEI_CD);

                                // The old line is reused only when the document already exists and
                                // a tax line with this code and rate was stored before. It keeps
                                // its HMEI_SEQ, so the stored row is rewritten, or deleted in
                                // Delete_2, rather than duplicated.
                                if ((((m_Mode == MyMode.Add_2 || m_Mode == MyMode.JyuDouji || m_Mode == MyMode.PrdDouji)) == false) & findFl == true) {
                                    if (i != 0) {
                                        LINE_NO += 1;
                                    }
                                    bdsyo.LINE_NO = LINE_NO;
                                    bdsyo.DENKU_CD = denpyoCd;
                                    bdsyo.HIN_CD = FK01.gunyZEI_CD;
                                    bdsyo.HIN_NM1 = C_SIR_DENPYOUZEI_HINMEI;
                                    bdsyo.HIN_SYU_CD = m_sHinSyuCd_Zei;
                                    bdsyo.KAZEI_CD = sortedTotals[i].KAZEI_CD;
                                    // Convert.ToInt32 on a decimal rounds to the nearest integer,
                                    // with halves going to the even neighbour, so a rate of 8.5
                                    // would be stored as 8.
                                    bdsyo.ZEIRIT = Convert.ToInt32(sortedTotals[i].ZEIRIT);
                                    bdsyo.IKKATUZEI = sortedTotals[i].IKKATUZEI;
                                    bdsyo.INPMAN = FK01.gstrInpMan;

                                    if (m_Mode == MyMode.Delete_2) {
                                        bdsyo.KousinSiji = CLS_D21_Htu.enmKouSiji.Del;
                                    }
                                    else {
                                        bdsyo.KousinSiji = CLS_D21_Htu.enmKouSiji.Upd;
                                    }
                                }
                                else {
                                    // This branch covers new documents and rates with no old tax
                                    // line. The line is cleared and given the next number after
                                    // maxHmeiSeq, which continues the numbering from the loop
                                    // above.
                                    bdsyo.Initialize();

                                    maxHmeiSeq += 1;
                                    if ((i != 0)) {
                                        LINE_NO += 1;
                                    }

                                    bdsyo.HMEI_SEQ = maxHmeiSeq;
                                    bdsyo.LINE_NO = LINE_NO;
                                    bdsyo.DENKU_CD = denpyoCd;
                                    bdsyo.HIN_CD = FK01.gunyZEI_CD;
                                    bdsyo.HIN_NM1 = C_SIR_DENPYOUZEI_HINMEI;
                                    bdsyo.HIN_SYU_CD = m_sHinSyuCd_Zei;
                                    bdsyo.KAZEI_CD = sortedTotals[i].KAZEI_CD;
                                    bdsyo.ZEIRIT = Convert.ToInt32(sortedTotals[i].ZEIRIT);
                                    bdsyo.IKKATUZEI = sortedTotals[i].IKKATUZEI;
                                    bdsyo.INPMAN = FK01.gstrInpMan;

                                    if (m_Mode == MyMode.Delete_2) {
                                        // Under Delete_2 a newly made tax line has no stored row
                                        // to remove, so it is marked Skip instead of Add.
                                        bdsyo.KousinSiji = CLS_D21_Htu.enmKouSiji.Skip;
                                    }
                                    else {
                                        bdsyo.KousinSiji = CLS_D21_Htu.enmKouSiji.Add;
                                    }
                                }

                                // Tax lines are appended after all goods lines already in Bd.
                                m_HtuNew.Bd.Add(bdsyo);
                            }
                        }
                    }

                    // 不要な里明細行を削除する
                    for (int i = 0, loopTo5 = m_TaxLineOldData.Count - 1; i <= loopTo5; i++) {
                        bool HitFl = true;

                        bdsyo = m_TaxLineOldData[i];
                        for (int j = 0, loopTo6 = m_HtuNew.Bd.Count - 1; j <= loopTo6; j++) {
                            if (bdsyo.HMEI_SEQ == m_HtuNew.Bd[j].HMEI_SEQ) {
                                HitFl = false;
                                break;
                            }
                        }

                        if (HitFl) {
                            // 取消線を引く
                            bdsyo.KousinSiji = CLS_D21_Htu.enmKouSiji.Del;
                            m_HtuNew.Bd.Add(bdsyo);
                        }
                    }
                }
                else if ((m_Mode == MyMode.Add_2 || m_Mode == MyMode.JyuDouji || m_Mode == MyMode.PrdDouji) == false && m_TaxLineOldData.Count > 0) {
                    // ヘッダ非合計の場合はすべて取消線(消費税の削除)
                    for (int i = 0, loopTo7 = m_TaxLineOldData.Count - 1; i <= loopTo7; i++) {
                        bdsyo = m_TaxLineOldData[i];
                        bdsyo.KousinSiji = CLS_D21_Htu.enmKouSiji.Del;
                        m_HtuNew.Bd.Add(bdsyo);
                    }
                }

                functionReturnValue = 0;

            }
            catch (Exception ex) {
                ProjectData.SetProjectError(ex);
                var ex1 = ex;
                StackFrame sf = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex1.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
                ProjectData.ClearProjectError();
            }

            return functionReturnValue;
        }

        /// <summary>
        /// Runs on the worker thread and maps each call's return code to a result. 0 becomes Ok,
        /// -150 or -100 becomes Warikomi, and anything else becomes Err. m_bAutoUnload is set on Ok
        /// or Warikomi: always for the two simultaneous-insert tasks, only in DoujiEdit for
        /// updates, and only in QuickDeleteWithAutoUnload for deletes.
        /// </summary>
        private void bgwKousin_DoWork(object sender, DoWorkEventArgs e) {
            int ikkatsuFunctionReturnValue;

            switch (m_BgKousin.TaskType) {
                case bgKousinType.DataInsert: {
                        // ErrMsg and SaiWrnMsg are filled through ref and shown later by
                        // FRM_D21_001_AfterBgwKousin.
                        ikkatsuFunctionReturnValue = m_clsHtu.InsertOneDenpyo(ref m_HtuNew, m_BgKousin.MntYmd, true, ref m_BgKousin.ErrMsg, ref m_BgKousin.SaiWrnMsg);
                        if (ikkatsuFunctionReturnValue == -150 || ikkatsuFunctionReturnValue == -100) {
                            m_BgKousin.Result = bgKousinResult.Warikomi;
                        }
                        else if (ikkatsuFunctionReturnValue == 0) {
                            m_BgKousin.Result = bgKousinResult.Ok;
                        }
                        else {
                            m_BgKousin.Result = bgKousinResult.Err;
                        }

                        break;
                    }

                case bgKousinType.DataInsert_JyuDoujiHtu: {
                        // 受注入力から発注を登録するバッチ処理では、自動終了する
                        ikkatsuFunctionReturnValue = m_clsHtu.InsertOneDenpyo(ref m_HtuNew, m_BgKousin.MntYmd, true, ref m_BgKousin.ErrMsg, ref m_BgKousin.SaiWrnMsg);
                        if (ikkatsuFunctionReturnValue == -150 || ikkatsuFunctionReturnValue == -100) {
                            m_BgKousin.Result = bgKousinResult.Warikomi;
                            m_bAutoUnload = true;
                            // The guidance text is appended to whatever error message the insert
                            // returned.
                            m_BgKousin.ErrMsg += "\r\n\r\nこの仕入先に対する発注入力を行うには、\r\n受注入力画面の終了後に、メニューから発注入力を開き、\r\n発注入力の新規登録で、受注Noと仕入先コードを入力して下さい。";
                        }
                        else if (ikkatsuFunctionReturnValue == 0) {
                            m_BgKousin.Result = bgKousinResult.Ok;
                            m_bAutoUnload = true;
                        }
                        else {
                            m_BgKousin.Result = bgKousinResult.Err;
                        }

                        break;
                    }

                case bgKousinType.DataInsert_PrdDoujiHtu: {
                        // 生産入力から発注を登録するバッチ処理では、自動終了する
                        ikkatsuFunctionReturnValue = m_clsHtu.InsertOneDenpyo(ref m_HtuNew, m_BgKousin.MntYmd, true, ref m_BgKousin.ErrMsg, ref m_BgKousin.SaiWrnMsg);
                        if (ikkatsuFunctionReturnValue == -150 || ikkatsuFunctionReturnValue == -100) {
                            m_BgKousin.Result = bgKousinResult.Warikomi;
                            m_bAutoUnload = true;
                            m_BgKousin.ErrMsg += "\r\n\r\nこの仕入先に対する発注入力を行うには、\r\n生産入力画面の終了後に、メニューから発注入力を開き、\r\n発注入力の新規登録で、仕入先コードを入力して下さい。";
                        }
                        else if (ikkatsuFunctionReturnValue == 0) {
                            m_BgKousin.Result = bgKousinResult.Ok;
                            m_bAutoUnload = true;
                        }
                        else {
                            m_BgKousin.Result = bgKousinResult.Err;
                        }

                        break;
                    }

                case bgKousinType.DataUpdate: {
                        ikkatsuFunctionReturnValue = m_clsHtu.UpdateOneDenpyo(ref m_HtuNew, m_BgKousin.MntYmd, true, ref m_BgKousin.ErrMsg);
                        if (ikkatsuFunctionReturnValue == -150 || ikkatsuFunctionReturnValue == -100) {
                            m_BgKousin.Result = bgKousinResult.Warikomi;
                            if (m_Mode == MyMode.DoujiEdit) {
                                m_bAutoUnload = true;
                            }
                        }
                        else if (ikkatsuFunctionReturnValue == 0) {
                            m_BgKousin.Result = bgKousinResult.Ok;
                            if (m_Mode == MyMode.DoujiEdit) {
                                m_bAutoUnload = true;
                            }
                        }
                        else {
                            m_BgKousin.Result = bgKousinResult.Err;
                        }

                        break;
                    }

                case bgKousinType.DataDelete: {
                        // Deletion works from m_HtuOld, the document as it was loaded, not from
                        // the edited copy.
                        ikkatsuFunctionReturnValue = m_clsHtu.DeleteOneDenpyo(ref m_HtuOld, m_BgKousin.MntYmd, true, ref m_BgKousin.ErrMsg);
                        if (ikkatsuFunctionReturnValue == -150 || ikkatsuFunctionReturnValue == -100) {
                            m_BgKousin.Result = bgKousinResult.Warikomi;
                            if (m_Mode == MyMode.QuickDeleteWithAutoUnload) {
                                m_bAutoUnload = true;
                            }
                        }
                        else if (ikkatsuFunctionReturnValue == 0) {
                            m_BgKousin.Result = bgKousinResult.Ok;
                            if (m_Mode == MyMode.QuickDeleteWithAutoUnload) {
                                m_bAutoUnload = true;
                            }
                        }
                        else {
                            m_BgKousin.Result = bgKousinResult.Err;
                        }

                        break;
                    }
            }

            // 電子帳簿アップロード
            if (FK01.gunyWEB_REPORT_OPTION == FKDef.genmWebReportOption.Ari && m_BgKousin.Result == bgKousinResult.Ok) {
                int wrRet = 0;
                MDL_FK30_WebReport.gtypWRUploadData uploadData = new MDL_FK30_WebReport.gtypWRUploadData();
                uploadData.initialize();
                uploadData.TKbn = "in";
                uploadData.DataNo = m_HtuNew.HDATA_NO.ToString();
                uploadData.DenNo = m_HtuNew.HTU_NO;
                uploadData.DenYmd = m_HtuNew.DEN_YMD;
                uploadData.TorihikiskCd = m_HtuNew.SIRSK_CD;
                uploadData.TorihikiskNm1 = m_Sirsk.NM1;
                uploadData.TorihikiskNm2 = m_Sirsk.NM2;
                uploadData.FilePath = lblFilePath.Text.Trim();
                uploadData.PgId = MDL_FK30_WebReport.m_PgTableInfo.PG_ID;
                uploadData.PgNm = MDL_FK30_WebReport.m_PgTableInfo.PG_NM;
                uploadData.Inpman = FK01.gstrInpMan;
                switch (m_BgKousin.TaskType) {
                    case bgKousinType.DataInsert:
                    case bgKousinType.DataInsert_JyuDoujiHtu:
                    case bgKousinType.DataInsert_PrdDoujiHtu:
                        if (chkDenchoUpload.Checked) {
                            // GokeiKin adds ZEIOFF + IKKATUZEI over lines not marked Del and not
                            // DelChk. Example: lines of 1000+0 and 500+50 give 1550.
                            foreach (var item in m_HtuNew.Bd) {
                                if (item.KousinSiji != CLS_D21_Htu.enmKouSiji.Del && !item.DelChk) {
                                    uploadData.GokeiKin += item.ZEIOFF + item.IKKATUZEI;
                                }
                            }
                            MDL_FK30_WebReport.SubWRUpdateDencho(uploadData, true, ref wrRet);
                        }
                        break;

                    case bgKousinType.DataUpdate:
                        // For an update, changing the file with the box unchecked, or clearing the
                        // file, calls with false. Otherwise a checked box sends a fresh total with
                        // true. If neither holds, no call is made, wrRet stays 0 and no message
                        // appears.
                        if ((m_WRFileChangeFl && !chkDenchoUpload.Checked) || m_WRFileClearFl) {
                            MDL_FK30_WebReport.SubWRUpdateDencho(uploadData, false, ref wrRet);
                        }
                        else if (chkDenchoUpload.Checked) {
                            foreach (var item in m_HtuNew.Bd) {
                                if (item.KousinSiji != CLS_D21_Htu.enmKouSiji.Del && !item.DelChk) {
                                    uploadData.GokeiKin += item.ZEIOFF + item.IKKATUZEI;
                                }
                            }
                            MDL_FK30_WebReport.SubWRUpdateDencho(uploadData, true, ref wrRet);
                        }
                        break;

                    case bgKousinType.DataDelete:
                        MDL_FK30_WebReport.SubWRUpdateDencho(uploadData, false, ref wrRet);
                        break;
                }
                // Only return values 1, 2 and 3 show a message; 0 and any other value show
                // nothing.
                switch (wrRet) {
                    case 1:
                        MessageBox.Show("電子帳簿をアップロードしました", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        break;

                    case 2:
                        MessageBox.Show("公開済みの電子帳簿を無効にしました", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        break;

                    case 3:
                        MessageBox.Show("電子帳簿を削除しました", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                        break;
                }
            }
        }

        private void bgwKousin_ProgressChanged(object sender, ProgressChangedEventArgs e) {
        }


        private void bgwKousin_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e) {
            // The follow-up work is raised as an event from the completion handler.
            this.RaiseEvent_AfterBgwKousin();
        }
        /// <summary>
        /// SaiWrnMsg is shown first, even when the save failed. A non-Ok result only makes sure
        /// ErrMsg is not empty and returns. The finally block still calls SubAfterKousinBtn in that
        /// case, because KickFl is false. When Sokuden_Chu starts bgwKick, KickFl is true, and
        /// SubAfterKousinBtn is left to FRM_D21_001_AfterBgwKick instead.
        /// </summary>
        private void FRM_D21_001_AfterBgwKousin(ref object sender) {
            string errMsg = "";
            bool KickFl = false;

            try {
                if (!string.Equals(m_BgKousin.SaiWrnMsg, "")) {
                    MessageBox.Show(m_BgKousin.SaiWrnMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }

                if (m_BgKousin.Result != bgKousinResult.Ok) {
                    if (Operators.CompareString(m_BgKousin.ErrMsg, "", false) == 0) {
                        m_BgKousin.ErrMsg = "バックグラウンド処理でエラーが発生しました。";
                    }
                    return;
                }
                if (m_bLetSokudenChu) {
                    KickFl = Sokuden_Chu(ref errMsg);
                }
            }
            catch (Exception ex) {
                ProjectData.SetProjectError(ex);
                var ex1 = ex;
                StackFrame sf = new StackTrace().GetFrame(0);
                errMsg = ex1.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally {
                // Errors build up in m_BgKick.ErrMsg separated by a blank line. Example: an
                // existing "A" plus a new "B" becomes "A\r\n\r\nB".
                if (Operators.CompareString(errMsg, "", false) != 0) {
                    if (Operators.CompareString(m_BgKick.ErrMsg, "", false) != 0) {
                        m_BgKick.ErrMsg += "\r\n\r\n";
                    }
                    m_BgKick.ErrMsg += errMsg;
                }

                if (!KickFl) {
                    SubAfterKousinBtn();
                }
            }
        }

        /// <summary>
        /// Returns true only when bgwKick has been started. Every early return gives false and
        /// leaves no entry registered, because registration is the last step before the worker
        /// starts.
        /// </summary>
        private bool Sokuden_Chu(ref string PO_ErrMsg) {
            int iReturn;
            string tmpItemKey;
            string tmpSentKey;
            bool FunctionReturnValue = false;

            tmpItemKey = "";
            tmpSentKey = "";

            try {
                PO_ErrMsg = "";

                // m_BgKick is reset first, so flags and messages from an earlier run do not carry
                // over.
                m_BgKick.Initialize();
                m_BgKick.TaskType = bgKickType.KickChu;
                m_BgKick.TargetPgId = C_MITLST_PGID;

                IntPtr hWnd = this.Handle;
                string topErrMsg = "";
                // The error text from bringing the window to the top is not checked.
                FK01.FK01_FncToTopGamen(ref hWnd, ref topErrMsg);

                this.Show();

                // With this option selected, the method stops quietly with no error text, and the
                // caller goes straight on to SubAfterKousinBtn.
                if (this.radHtuState_Sit.Checked) {
                    return FunctionReturnValue;
                }

                Com05.Com05_PathBuild(FK01.gstrExeDirNm, C_MITLST_EXENAME, ref m_BgKick.ExeFullPath);

                // Arguments are positional and separated by single spaces. The two enum fields are
                // passed as their integer values.
                m_BgKick.ExeCmdLine = FK01.gstrKaiCd + " " + FK01.gstrInpMan + " " + FK01.gstrTanmatu + " " + FK01.gstrTanmatuName + " " + this.Handle.ToInt32() + " " + "発注即伝" + " " + m_HtuNew.HDATA_NO.ToString() + " " + ((int)m_HtuNew.KAKOU_FL).ToString() + " " + ((int)m_HtuNew.HTU_STATE).ToString();

                if (CheckHyojiPG(C_MITLST_PGID, "注文書", "注文書の即時発行", ref PO_ErrMsg) != 0) {
                    return FunctionReturnValue;
                }

                {
                    bool entryFl = false;
                    // A positive return replaces PO_ErrMsg with an in-use message naming
                    // tmpSentKey. A negative return keeps the message from the call. In both cases
                    // the advice to run it later from the menu is appended.
                    iReturn = FK01.FK01_FncEntry_PGID(m_BgKick.TargetPgId, ref tmpItemKey, ref tmpSentKey, ref PO_ErrMsg, ref entryFl);
                    if (iReturn != 0) {
                        if (iReturn > 0) {
                            // （使用中）システムからのエラーメッセージ
                            PO_ErrMsg = "他端末もしくは自端末で 『" + tmpSentKey + "』 が起動されているため、" + "\r\n" + "この端末で 『" + "注文書" + "』 を起動することはできません。";
                        }

                        PO_ErrMsg += "\r\n\r\n" + "即時発行できませんので、後で" + "[メニュー]" + "→" + "[" + "注文書" + "]" + "で処理して下さい。";
                        return FunctionReturnValue;
                    }

                    // IsEntryOk is set only after registration succeeds. FRM_D21_001_AfterBgwKick
                    // uses it to decide whether the registration must be cleared.
                    m_BgKick.IsEntryOk = true;
                    FK01.FK01_WriteOpeLog("発行", "注文書, 発注No: " + txtHtuNo.Text);
                }
                bgwKick.RunWorkerAsync();
                FunctionReturnValue = true;
            }
            catch (Exception ex) {
                ProjectData.SetProjectError(ex);
                var ex1 = ex;
                StackFrame sf = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex1.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            return FunctionReturnValue;
        }

        /// <summary>
        /// Returns 0 as soon as the check reports 0. Status 15 brings the shown window to the top
        /// and asks the user to close it. OK checks again and Cancel returns -255. Any other
        /// status, a failed bring-to-top, or an exception also returns -255.
        /// </summary>
        private int CheckHyojiPG(string PI_TargetPgId, string PI_TargetPgNm, string PI_SyoriNm, ref string PO_ErrMsg) {
            IntPtr hActWnd = default(IntPtr);
            int functionReturnValue = -255;

            try {
                PO_ErrMsg = "";

                while (true) {
                    int hyojiRet = FK01.FK01_FncCheckHyojiPG(PI_TargetPgId, ref hActWnd, ref PO_ErrMsg);
                    if (hyojiRet == 0) {
                        functionReturnValue = 0;
                        break;
                    }
                    if (hyojiRet != 15) {
                        break;
                    }
                    // 対象プロジェクトの表示画面を再度、最前面にもっていく
                    if ((FK01.FK01_FncToTopGamen(ref hActWnd, ref PO_ErrMsg) < 0)) {
                        break;
                    }
                    if (MessageBox.Show(PI_TargetPgNm + "画面は表示中です。" + PI_TargetPgNm + "画面を閉じてからOKボタンをクリックしてください。\r\n" + PI_SyoriNm + "をしない場合は「キャンセル」をクリックしてください", C_GAMEN_NAME, MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) == DialogResult.Cancel) {
                        break;
                    }
                }
            }
            catch (Exception ex) {
                ProjectData.SetProjectError(ex);
                var ex1 = ex;
                StackFrame sf = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex1.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            return functionReturnValue;
        }
        /// <summary>
        /// IsKickOk is true only while the started process runs. After a normal exit both flags are
        /// cleared, so FRM_D21_001_AfterBgwKick does nothing. If the start or the wait throws,
        /// IsEntryOk stays true, which leads the completion step to clear the registration.
        /// </summary>
        private void bgwKick_DoWork(object sender, DoWorkEventArgs e) {
            string errMsg = "";

            try {
                string cmd = m_BgKick.ExeCmdLine;
                Process process = Process.Start(m_BgKick.ExeFullPath, cmd);
                m_BgKick.IsKickOk = true;
                process.WaitForExit();
                m_BgKick.IsKickOk = false;
                m_BgKick.IsEntryOk = false;
            }
            catch (Exception ex) {
                ProjectData.SetProjectError(ex);
                var ex1 = ex;
                StackFrame sf = new StackTrace().GetFrame(0);
                errMsg = ex1.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally {
                if (Operators.CompareString(errMsg, "", false) != 0) {
                    if (Operators.CompareString(m_BgKick.ErrMsg, "", false) != 0) {
                        m_BgKick.ErrMsg += "\r\n\r\n";
                    }
                    m_BgKick.ErrMsg += errMsg;
                }
            }
        }

        private void bgwKick_ProgressChanged(object sender, ProgressChangedEventArgs e) {
        }


        private void bgwKick_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e) {
            this.RaiseEvent_AfterBgwKick();
        }

        /// <summary>
        /// KickFl is never set here, so SubAfterKousinBtn always runs once the external program has
        /// finished or failed.
        /// </summary>
        private void FRM_D21_001_AfterBgwKick(ref object sender) {
            string errMsg = "";
            bool KickFl = false;
            try {
                if (m_BgKick.IsEntryOk) {
                    if (!m_BgKick.IsKickOk)

                    // 登録をクリアする
                    {
                        // This block runs when an entry was registered but the process did not
                        // finish normally. Both flags are reset and the registration is cleared,
                        // with any error moved into m_BgKick.ErrMsg. errMsg is then emptied so the
                        // finally block does not add it a second time.
                        m_BgKick.IsKickOk = false;
                        m_BgKick.IsEntryOk = false;
                        FK01.FK01_FncClear_PGID(m_BgKick.TargetPgId, ref errMsg);
                        if (Operators.CompareString(errMsg, "", false) != 0) {
                            if (Operators.CompareString(m_BgKick.ErrMsg, "", false) != 0) {
                                m_BgKick.ErrMsg += "\r\n\r\n";
                            }
                            m_BgKick.ErrMsg += errMsg;
                            errMsg = "";

                        }
                    }

                }
            }
            catch (Exception ex) {
                ProjectData.SetProjectError(ex);
                var ex1 = ex;
                StackFrame sf = new StackTrace().GetFrame(0);
                errMsg = ex1.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally {
                // Only an exception from the clearing step reaches this point with text still in
                // errMsg.
                if (Operators.CompareString(errMsg, "", false) != 0) {
                    if (Operators.CompareString(m_BgKick.ErrMsg, "", false) != 0) {
                        m_BgKick.ErrMsg += "\r\n\r\n";
                    }
                    m_BgKick.ErrMsg += errMsg;
                }

                if (!KickFl) {
                    SubAfterKousinBtn();
                }
            }
        }
    }
}
