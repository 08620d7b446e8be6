/*
 * Switches FRM_DR41_001 between its screen modes and loads the stock in/out history shown in them.
 * SubModeKeyInp clears the screen back to slip-number entry. SubModeRirekiDsp clears the history,
 * runs ErrCheck_1 to fill m_Rireki from the log and from Read_D41_NYUSYU_HD, then shows the newest
 * entry. SubModeQuickDsp shows a single record for a given data number, trying Read_D41_NYUSYU_HD
 * first and falling back to deleted log rows. The read methods append header entries, each with
 * its detail lines and totals, to the shared m_Rireki list; m_nRirekiPos and m_nDataNo select what
 * is read and shown. Each mode method collects errors in ERR_MSG, sets focus, and shows the
 * message at the end.
 */
using System;

namespace MiteRio
{
    partial class FRM_DR41_001
    {
        /// <summary>
        /// The label is blanked first, so any control name without a text case (btnF5, btnF7 to
        /// btnF11, or an unknown name) leaves it empty.
        /// </summary>
        private void ShowSetumei(string PI_CtrlName, int PI_Row = -1, int PI_Col = -1)
        {
            this.lblSetumei.Text = "";

            switch (PI_CtrlName)
            {
                case ("txtDenNo"):
                    this.lblSetumei.Text = "【伝票No】対象の伝票Noを入力します";
                    break;
                case ("spd1"):
                    this.lblSetumei.Text = "【明細情報】明細の内容を表示しています。表示しきれていない列や行がある場合は、矢印キー等でスクロールします";
                    break;
                case ("btnMoveFirst"):
                    this.lblSetumei.Text = "【先頭に移動】最初の履歴データに移動します。ショートカットキーは Ctrl＋↑ です";
                    break;
                case ("btnMovePrevious"):
                    this.lblSetumei.Text = "【前に移動】一つ前の履歴データに移動します。ショートカットキーは Ctrl＋← です";
                    break;
                case ("btnMoveNext"):
                    this.lblSetumei.Text = "【次に移動】一つ後の履歴データに移動します。ショートカットキーは Ctrl＋→ です";
                    break;
                case ("btnMoveLast"):
                    this.lblSetumei.Text = "【最終に移動】最後の履歴データに移動します。ショートカットキーは Ctrl＋↓ です";
                    break;
                case ("btnF5"):
                    break;
                case ("btnF6"):
                    this.lblSetumei.Text = "【取消】伝票指定に戻ります";
                    break;
                case ("btnF7"):
                    break;
                case ("btnF8"):
                    break;
                case ("btnF9"):
                    break;
                case ("btnF10"):
                    break;
                case ("btnF11"):
                    break;
                case ("btnF12"):
                    this.lblSetumei.Text = "【終了】この画面を終了します";
                    break;
            }
        }

        /// <summary>
        /// Resets the slip number, type and warehouse labels, then switches to KeyInp mode with
        /// focus on txtDenNo.
        /// </summary>
        private void SubModeKeyInp()
        {
            string ERR_MSG = "";
            System.Windows.Forms.Control focusCtl = null;

            try
            {
                // 伝票No
                this.txtDenNo.Text = "";
                this.txtDenNo.Modified = false;
                // ErrCheck_1 later reads by m_nDataNo, so it stays 0 here until something else
                // sets it.
                m_nDataNo = 0;

                // 処理区分
                this.lblSyoriKbn.Text = "";

                // 倉庫コード
                ChangeSoukoVisible("");
                this.lblNyuSoukoCd.Text = "";
                this.lblNyuSoukoRm.Text = "";
                this.lblSyuSoukoCd.Text = "";
                this.lblSyuSoukoRm.Text = "";

                focusCtl = this.txtDenNo;

                SubChangeMode(MyMode.KeyInp);
            }
            catch (Exception ex)
            {
                System.Diagnostics.StackFrame sf = new System.Diagnostics.StackTrace().GetFrame(0);
                ERR_MSG = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                try
                {
                    // The form is shown before focusing, and focus failures are swallowed so that
                    // any ERR_MSG is still displayed below.
                    base.Show();
                    if (focusCtl != null && focusCtl.Enabled)
                    {
                        focusCtl.Focus();
                    }
                    else
                    {
                        // When txtDenNo cannot take focus, focus moves to the next tab stop from
                        // pnlKey instead.
                        this.SelectNextControl(this.pnlKey, true, true, true, true);
                        this.ActiveControl.Focus();
                    }
                    focusCtl = null;
                }
                catch (Exception exx)
                { }

                if (ERR_MSG != "")
                {
                    System.Windows.Forms.MessageBox.Show(ERR_MSG, "入出庫参照", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>
        /// Loads the full history for the entered slip and shows the entry at m_nRirekiPos, which
        /// ErrCheck_1 leaves on the newest one. The form is disabled while loading and re-enabled
        /// in finally.
        /// </summary>
        private void SubModeRirekiDsp()
        {
            string ERR_MSG = "";
            System.Windows.Forms.Control focusCtl = null;

            try
            {
                this.Enabled = false;
                // The type written to the log is whatever lblSyoriKbn holds at this moment, before
                // this method sets it below.
                FK01.FK01_WriteOpeLog("表示", "入出庫No: " + this.txtDenNo.Text + ",  処理区分: " + this.lblSyoriKbn.Text);

                // 画面のデータクリア
                HensuuClear_On_DataInput();

                // ﾃﾞｰﾀﾁｪｯｸ
                if (ErrCheck_1(ref focusCtl, ref ERR_MSG) != 0)
                {
                    // Returning here still runs finally, so ErrCheck_1's message is shown and its
                    // chosen control (txtDenNo) gets focus.
                    return;
                }

                // ヘッダ部情報設定
                typHd curHead = m_Rireki[m_nRirekiPos];

                // 処理区分
                this.lblSyoriKbn.Text = GetSyoriKbnNm(curHead.DENKU_CD);

                // 倉庫表示
                ChangeSoukoVisible(curHead.DENKU_CD);

                // Both warehouse pairs are always filled; ChangeSoukoVisible decides above, from
                // the document type, which of them are shown.
                this.lblNyuSoukoCd.Text = curHead.NYUSOUKO_CD;
                this.lblNyuSoukoRm.Text = curHead.NYUSOUKO_RM;
                this.lblSyuSoukoCd.Text = curHead.SYUSOUKO_CD;
                this.lblSyuSoukoRm.Text = curHead.SYUSOUKO_RM;


                // 明細部情報表示
                curHead = new typHd();

                // 受注専用表示の配慮をする
                if (FK01.gkinoNYUSYUKO_USE_JYUNOMEISAI && (m_Rireki[m_nRirekiPos].DENKU_CD == "712" || m_Rireki[m_nRirekiPos].DENKU_CD == "714"))
                {
                    // Grid header fields 20 and 21 get labels only when the order-detail option is
                    // on and the type is 712 or 714; otherwise they are blanked so an earlier
                    // record's labels do not remain.
                    this.spd1_Main.ColumnHeader.Cells[
                        m_SpdInfo.Fld[20].Dan, m_SpdInfo.Fld[20].Retu].Value = "受注No";
                    this.spd1_Main.ColumnHeader.Cells[
                        m_SpdInfo.Fld[21].Dan, m_SpdInfo.Fld[21].Retu].Value = "行No";
                }
                else
                {
                    this.spd1_Main.ColumnHeader.Cells[
                        m_SpdInfo.Fld[20].Dan, m_SpdInfo.Fld[20].Retu].Value = "";
                    this.spd1_Main.ColumnHeader.Cells[
                        m_SpdInfo.Fld[21].Dan, m_SpdInfo.Fld[21].Retu].Value = "";
                }

                // 履歴レコード数表示
                this.lblRirekiCnt.Text = m_Rireki.Count.ToString();

                // 取消表示
                this.lblNotice.Visible = false;

                // 履歴明細をリフレッシュする
                if (RefreshRireki(ref ERR_MSG) != 0)
                {
                    return;
                }

                // Reached only when ErrCheck_1 and RefreshRireki both returned 0; on failure the
                // mode is left as it was.
                SubChangeMode(MyMode.RirekiDsp);

                // The newest entry is shown first, so moving back is the first step that can go
                // anywhere.
                focusCtl = this.btnMovePrevious;
            }
            catch (Exception ex)
            {
                System.Diagnostics.StackFrame sf = new System.Diagnostics.StackTrace().GetFrame(0);
                ERR_MSG = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                // Re-enabled before focusing, because controls on a disabled form cannot take
                // focus.
                this.Enabled = true;

                try
                {
                    if (focusCtl != null && focusCtl.Enabled)
                    {
                        focusCtl.Focus();
                    }
                    else
                    {
                        this.SelectNextControl(this.pnlHd, true, true, true, true);
                        this.ActiveControl.Focus();
                    }
                    focusCtl = null;
                }
                catch (Exception exx)
                { }

                if (ERR_MSG != "")
                {
                    System.Windows.Forms.MessageBox.Show(ERR_MSG, "入出庫参照", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>
        /// Shows one record by data number without history browsing. Whenever isOk is not reached,
        /// including early returns and exceptions, finally switches to InitErr mode.
        /// </summary>
        private void SubModeQuickDsp(int PI_DataNo)
        {
            string ERR_MSG = "";
            System.Windows.Forms.Control focusCtl = null;
            bool isOk = false;

            try
            {
                this.Enabled = false;

                // 画面のデータクリア
                HensuuClear_On_DataInput();
                // Set after HensuuClear_On_DataInput, because ErrCheck_QuickDsp reads the record
                // using m_nDataNo.
                this.m_nDataNo = PI_DataNo;


                // ﾃﾞｰﾀﾁｪｯｸ
                if (ErrCheck_QuickDsp(ref ERR_MSG) != 0)
                {
                    return;
                }


                // ヘッダ部情報設定
                typHd curHead = m_Rireki[0];

                // 伝票No
                this.txtDenNo.Text = curHead.DEN_NO.ToString();

                // 処理区分
                this.lblSyoriKbn.Text = GetSyoriKbnNm(curHead.DENKU_CD);

                // 倉庫表示
                ChangeSoukoVisible(curHead.DENKU_CD);

                this.lblNyuSoukoCd.Text = curHead.NYUSOUKO_CD;
                this.lblNyuSoukoRm.Text = curHead.NYUSOUKO_RM;
                this.lblSyuSoukoCd.Text = curHead.SYUSOUKO_CD;
                this.lblSyuSoukoRm.Text = curHead.SYUSOUKO_RM;

                curHead = new typHd();


                // 受注専用表示の配慮をする
                if (FK01.gkinoNYUSYUKO_USE_JYUNOMEISAI && (m_Rireki[0].DENKU_CD == "712"))
                {
                    this.spd1_Main.ColumnHeader.Cells[
                        m_SpdInfo.Fld[20].Dan, m_SpdInfo.Fld[20].Retu].Value = "受注No";
                    this.spd1_Main.ColumnHeader.Cells[
                        m_SpdInfo.Fld[21].Dan, m_SpdInfo.Fld[21].Retu].Value = "行No";
                }
                else
                {
                    this.spd1_Main.ColumnHeader.Cells[
                        m_SpdInfo.Fld[20].Dan, m_SpdInfo.Fld[20].Retu].Value = "";
                    this.spd1_Main.ColumnHeader.Cells[
                        m_SpdInfo.Fld[21].Dan, m_SpdInfo.Fld[21].Retu].Value = "";
                }

                typHd curHd = m_Rireki[0];

                // 伝票日付
                this.lblDenYmd.Text = Com06.ToYMDFormat(curHd.DEN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD);

                // 担当者情報
                this.lblTanCd.Text = curHd.TAN_CD;
                this.lblTanRm.Text = curHd.TAN_RM;
                this.lblJigyouRm.Text = curHd.JIGYOU_RM;
                this.lblTekiCd.Text = curHd.TEKI_CD;
                this.lblTekiNm1.Text = curHd.TEKI_NM1;
                this.lblTekiNm2.Text = curHd.TEKI_NM2;
                curHd = new typHd();


                // 明細部情報表示
                if (SetSpdFromList(m_Rireki[0].Bd, ref ERR_MSG) != 0)
                {
                    return;
                }


                // 状態ステータス
                typHd setHd = m_Rireki[0];
                // The deletion notice is shown only when the entry's LOG_FL is Delete, which is
                // the case for every row read on the log fallback.
                this.lblNotice.Visible = ((setHd.LOG_FL == FKDef.genmLogKbn.Delete) ? true : false);
                // The totals are the sums that the readers add into GokeiSur and GokeiJur for each
                // detail line.
                SetNumericLabelText(this.lblSurSum, setHd.GokeiSur, FK01.gstrFmtSurSyosuDisp);
                SetNumericLabelText(this.lblJurSum, setHd.GokeiJur, FK01.gstrFmtJurSyosuDisp);
                setHd = new typHd();


                // モード変更
                SubChangeMode(MyMode.QuickDsp);

                // フォーカス設定
                focusCtl = this.btnF12;
                isOk = true;
            }
            catch (Exception ex)
            {
                System.Diagnostics.StackFrame sf = new System.Diagnostics.StackTrace().GetFrame(0);
                ERR_MSG = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                // Failure puts the screen into InitErr mode before it is re-enabled and shown.
                if (!isOk)
                {
                    SubChangeMode(MyMode.InitErr);
                }
                this.Enabled = true;
                base.Show();

                try
                {
                    if (focusCtl != null && focusCtl.Enabled)
                    {
                        focusCtl.Focus();
                    }
                    else
                    {
                        this.SelectNextControl(this.pnlHd, true, true, true, true);
                        this.ActiveControl.Focus();
                    }
                    focusCtl = null;
                }
                catch (Exception exx)
                { }

                if (ERR_MSG != "")
                {
                    System.Windows.Forms.MessageBox.Show(ERR_MSG, "入出庫参照", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>
        /// Acts only when the current mode is RirekiDsp; every other mode leaves the screen
        /// unchanged.
        /// </summary>
        private void SubModeInit()
        {
            string ERR_MSG = "";

            try
            {
                switch (m_Mode)
                {
                    case (MyMode.RirekiDsp):
                        // It calls SubChangeMode directly instead of SubModeKeyInp, so the field
                        // clearing done there is not run here.
                        SubChangeMode(MyMode.KeyInp);
                        this.txtDenNo.Focus();

                        if (m_bAutoDenpyoBox)
                        {
                            // The KeyDown handler is called directly with an F4 key event, as if
                            // the user had pressed F4 in txtDenNo.
                            this.txtDenNo_KeyDown(this.txtDenNo, new System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F4));
                        }

                        break;
                }
            }
            catch (Exception ex)
            {
                System.Diagnostics.StackFrame sf = new System.Diagnostics.StackTrace().GetFrame(0);
                ERR_MSG = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                if (ERR_MSG != "")
                {
                    System.Windows.Forms.MessageBox.Show(ERR_MSG, "入出庫参照", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>
        /// Empties the grid, the history list and its position, and the history labels. This must
        /// run before any reader, because the readers only append to m_Rireki.
        /// </summary>
        private void HensuuClear_On_DataInput()
        {
            string ERR_MSG = "";

            try
            {
                // 明細部クリア
                this.spd1_Main.RowCount = 0;

                // 履歴リスト＆位置クリア
                m_Rireki.Clear();
                m_nRirekiPos = 0;

                // 履歴件数クリア
                this.lblRirekiPos.Text = "";
                this.lblRirekiCnt.Text = "";

                // 入力者
                this.lblInpManRm.Text = "";

                // 最終更新日時
                this.lblMntYmd.Text = "";

                // 状態フラグ
                this.lblLogFl.Text = "";

                // 最終更新PG-ID
                this.lblMntPgId.Text = "";

                // 最終更新PC
                this.lblMntPcNm.Text = "";
            }
            catch (Exception ex)
            {
                System.Diagnostics.StackFrame sf = new System.Diagnostics.StackTrace().GetFrame(0);
                ERR_MSG = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                if (ERR_MSG != "")
                {
                    System.Windows.Forms.MessageBox.Show(ERR_MSG, "入出庫参照", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>
        /// Returns 0 on success, or -255 with PO_ErrMsg and the control to focus. The log rows (all
        /// LOG_FL values) are read first, then Read_D41_NYUSYU_HD.
        /// </summary>
        private int ErrCheck_1(ref System.Windows.Forms.Control PO_FocusCtl, ref string PO_ErrMsg)
        {
            int iRet = -255;
            int iSubRet;

            try
            {
                PO_FocusCtl = null;
                PO_ErrMsg = "";

                // Only an empty text is rejected here; the number itself is not checked.
                if (this.txtDenNo.Text == "")
                {
                    PO_FocusCtl = this.txtDenNo;
                    PO_ErrMsg = "伝票Noを入力して下さい。";
                    return iRet;
                }

                iSubRet = Read_DR41_NYUSYU_HD_LOG(m_nDataNo, ref PO_ErrMsg, false);
                // Only negative results stop the check. A reader returning 15 (the Inv result)
                // passes and adds nothing, so if both readers find nothing, the Count check below
                // gives the not-found message.
                if (iSubRet < 0)
                {
                    PO_FocusCtl = this.txtDenNo;

                    return iRet;
                }

                iSubRet = Read_D41_NYUSYU_HD(m_nDataNo, ref PO_ErrMsg);
                if (iSubRet < 0)
                {
                    PO_FocusCtl = this.txtDenNo;

                    return iRet;
                }

                if (m_Rireki.Count == 0)
                {
                    PO_FocusCtl = this.txtDenNo;
                    PO_ErrMsg = "入力された伝票Noは存在しません。";
                    return iRet;
                }

                // 最終要素が実トランから足した現在データ（LOG_FL = 0）の場合、直前の履歴と同じ内容なら
                // 足した現在データは結果から削除しなくてはならない
                if (m_Rireki.Count > 1 && (int)m_Rireki[m_Rireki.Count - 1].LOG_FL == 0)
                {
                    int lastIdx = m_Rireki.Count - 1;
                    int prevIdx = m_Rireki.Count - 2;
                    typHd lastHd = m_Rireki[lastIdx];
                    typHd prevHd = m_Rireki[prevIdx];
                    iSubRet = CompareDataList(ref lastHd, ref prevHd, ref PO_ErrMsg);
                    // Both entries were passed by reference and are written back, so any changes
                    // CompareDataList made to them are kept in the list.
                    m_Rireki[prevIdx] = prevHd;
                    m_Rireki[lastIdx] = lastHd;
                    switch (iSubRet)
                    {
                        case (50):
                            break;
                        case (00):
                            m_Rireki.RemoveAt(m_Rireki.Count - 1);
                            break;
                        default:
                            PO_FocusCtl = this.txtDenNo;
                            return iRet;
                    }
                }

                // Starts on the newest entry. The list is in MNT_YMD order from the log query,
                // followed by any entry appended by Read_D41_NYUSYU_HD.
                m_nRirekiPos = m_Rireki.Count - 1;


                iRet = 0;

            }
            catch (Exception ex)
            {
                System.Diagnostics.StackFrame sf = new System.Diagnostics.StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }

            return iRet;
        }

        /// <summary>
        /// Returns 0 with m_nRirekiPos at 0, or -255 with PO_ErrMsg. A result of 15 from
        /// Read_D41_NYUSYU_HD means it found nothing, and only that case falls back to the log
        /// restricted to LOG_FL Delete.
        /// </summary>
        private int ErrCheck_QuickDsp(ref string PO_ErrMsg)
        {
            int iRet = -255;
            int iSubRet;

            try
            {
                PO_ErrMsg = "";


                // 実トランからの読み込みを試みる
                iSubRet = Read_D41_NYUSYU_HD(m_nDataNo, ref PO_ErrMsg);
                if (iSubRet != 0)
                {
                    if (iSubRet == 15)
                    {
                        iSubRet = Read_DR41_NYUSYU_HD_LOG(m_nDataNo, ref PO_ErrMsg, true);
                        if (iSubRet != 0)
                        {
                            if (iSubRet == 15)
                            {
                                // Replaces the reader's message only when the log also returns 15;
                                // other log failures keep the log reader's own message.
                                PO_ErrMsg = "指定された入出庫伝票は存在しません。\r\n" +
                                    "（入出庫データヘッダ　データNo[" + this.m_nDataNo.ToString() + "]）";
                            }

                            return iRet;
                        }
                    }
                    else
                    {
                        // Any other non-zero result from Read_D41_NYUSYU_HD fails at once with
                        // that reader's message.
                        return iRet;
                    }
                }


                m_nRirekiPos = 0;


                iRet = 0;
            }
            catch (Exception ex)
            {
                System.Diagnostics.StackFrame sf = new System.Diagnostics.StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }

            return iRet;
        }

        /// <summary>
        /// Doubles single quotes so the value can sit inside a SQL string literal; null becomes an
        /// empty string. For example, O'Brien becomes O''Brien.
        /// </summary>
        private static string EscapeSqlText(string PI_Value)
        {
            return (PI_Value ?? "").Replace("'", "''");
        }

        /// <summary>
        /// Appends one typHd per log header row to m_Rireki, oldest first by MNT_YMD, each with its
        /// detail lines. Returns 0, 15 when ExecuteAdapter reports Inv, or -255 with a message.
        /// </summary>
        private int Read_DR41_NYUSYU_HD_LOG(int PI_DataNo, ref string PO_ErrMsg, bool PI_DelOnly = false)
        {
            int iRet = -255;
            Com01Def.Com01Err iComRet;

            System.Text.StringBuilder sb = new System.Text.StringBuilder();
            System.Data.DataSet ds = null;
            typHd oneHd = new typHd();

            try
            {
                PO_ErrMsg = "";
                sb.Length = 0;
                sb.AppendLine(" SELECT ");
                sb.AppendLine("  NSHL.* ");
                // Every joined name uses ISNULL, so a code with no matching master row reads as an
                // empty string instead of NULL.
                sb.AppendLine(" ,ISNULL(DK.DENKU_RM,'') AS DENKU_RM ");
                sb.AppendLine(" ,ISNULL(SK1.SOUKO_RM,'') AS NYUSOUKO_RM ");
                sb.AppendLine(" ,ISNULL(SK2.SOUKO_RM,'') AS SYUSOUKO_RM ");
                sb.AppendLine(" ,ISNULL(TN.TAN_RM,'') AS TAN_RM ");
                sb.AppendLine(" ,ISNULL(JG.JIGYOU_RM,'') AS JIGYOU_RM ");
                sb.AppendLine(" ,ISNULL(TN2.TAN_RM,'') AS INPMAN_RM ");
                sb.AppendLine(" FROM ");
                sb.AppendLine("  DR41_NYUSYU_HD_LOG AS NSHL ");
                sb.AppendLine("  LEFT JOIN C06_DENKU AS DK ON ");
                sb.AppendLine("    DK.DENKU_CD = NSHL.DENKU_CD AND ");
                sb.AppendLine("    DK.KAISYA_CD = '" + EscapeSqlText(FK01.gstrKaiCd) + "' ");
                sb.AppendLine("  LEFT JOIN M50_SOUKO AS SK1 ON ");
                sb.AppendLine("    SK1.SOUKO_CD = NSHL.NYUSOUKO_CD AND ");
                sb.AppendLine("    SK1.KAISYA_CD = '" + EscapeSqlText(FK01.gstrKaiCd) + "' ");
                sb.AppendLine("  LEFT JOIN M50_SOUKO AS SK2 ON ");
                sb.AppendLine("    SK2.SOUKO_CD = NSHL.SYUSOUKO_CD AND ");
                sb.AppendLine("    SK2.KAISYA_CD = '" + EscapeSqlText(FK01.gstrKaiCd) + "' ");
                sb.AppendLine("  LEFT JOIN M29_TANTO AS TN ON ");
                sb.AppendLine("    TN.TAN_CD = NSHL.TAN_CD AND ");
                sb.AppendLine("    TN.KAISYA_CD = '" + EscapeSqlText(FK01.gstrKaiCd) + "' ");
                sb.AppendLine("  LEFT JOIN M20_JIGYOUSYO AS JG ON ");
                sb.AppendLine("    JG.JIGYOU_CD = NSHL.JIGYOU_CD AND ");
                sb.AppendLine("    JG.KAISYA_CD = '" + EscapeSqlText(FK01.gstrKaiCd) + "' ");
                sb.AppendLine("  LEFT JOIN M29_TANTO AS TN2 ON ");
                sb.AppendLine("    TN2.TAN_CD = NSHL.INPMAN AND ");
                sb.AppendLine("    TN2.KAISYA_CD = '" + EscapeSqlText(FK01.gstrKaiCd) + "' ");
                sb.AppendLine(" WHERE ");
                sb.AppendLine("  NSHL.DATA_NO = " + PI_DataNo.ToString() + " AND ");
                // With PI_DelOnly, only rows whose LOG_FL is the Delete value are selected.
                if (PI_DelOnly)
                {
                    sb.AppendLine("  NSHL.LOG_FL = " + ((int)FKDef.genmLogKbn.Delete).ToString() + " AND ");
                }
                sb.AppendLine("  NSHL.KAISYA_CD = '" + EscapeSqlText(FK01.gstrKaiCd) + "' ");
                sb.AppendLine(" ORDER BY ");
                sb.AppendLine("  NSHL.MNT_YMD ");
                ds = new System.Data.DataSet();
                iComRet = FK01.gcnnMain.ExecuteAdapter(sb.ToString(), ref ds, "");
                if (iComRet != Com01Def.Com01Err.Ok)
                {
                    if (iComRet == Com01Def.Com01Err.Inv)
                    {
                        iRet = 15;
                        return iRet;
                    }
                    else
                    {
                        PO_ErrMsg = "入出庫履歴データヘッダの読み込みに失敗しました。";
                        return iRet;
                    }
                }

                // j is the last row index. With zero rows j is -1 and the loop adds nothing while
                // still returning 0.
                int j = ds.Tables[0].Rows.Count - 1;
                for (int i = 0; i <= j; i++)
                {
                    System.Data.DataRow dr = ds.Tables[0].Rows[i];
                    SetToStructHd(ref dr, ref oneHd);

                    // 明細部の読み込み
                    if (Read_DR42_NYUSYU_BD_LOG(ref oneHd, ref PO_ErrMsg) < 0)
                    {
                        return iRet;
                    }

                    m_Rireki.Add(oneHd);
                }

                iRet = 0;
            }
            catch (Exception ex)
            {
                System.Diagnostics.StackFrame sf = new System.Diagnostics.StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                // The DataSet is disposed whether the read succeeded or not, and a failure while
                // disposing is ignored.
                try
                {
                    if (ds != null)
                    {
                        ds.Dispose();
                        ds = null;
                    }
                }
                catch (Exception ex)
                { }
            }

            return iRet;
        }

        /// <summary>
        /// Reads the detail log lines that belong to one header version, in LINE_NO order. Each
        /// line is added to P_OneHd.Bd and its SUR and JUR are added to the header totals, which
        /// reach the caller through ref.
        /// </summary>
        private int Read_DR42_NYUSYU_BD_LOG(ref typHd P_OneHd, ref string PO_ErrMsg)
        {
            int iRet = -255;
            Com01Def.Com01Err iComRet;

            System.Text.StringBuilder sb = new System.Text.StringBuilder();
            System.Data.DataSet ds = null;
            typBd oneBd = new typBd();

            try
            {
                PO_ErrMsg = "";
                sb.Length = 0;
                sb.AppendLine(" SELECT ");
                sb.AppendLine("  NSBL.* ");
                // JLINE_NO comes from the matching D07_JYU_BD row and is 0 when no order line
                // matches.
                sb.AppendLine(" ,ISNULL(JB.LINE_NO,0) AS JLINE_NO ");
                sb.AppendLine(" ,ISNULL(DK.DENKU_RM,'') AS DENKU_RM ");
                sb.AppendLine(" ,ISNULL(SK.SOUKO_RM,'') AS SOUKO_RM ");
                sb.AppendLine(" ,ISNULL(HS.HIN_SYU_RM,'') AS HIN_SYU_RM ");
                sb.AppendLine(" FROM ");
                sb.AppendLine("  DR42_NYUSYU_BD_LOG AS NSBL ");
                sb.AppendLine("  LEFT JOIN D07_JYU_BD AS JB ON ");
                sb.AppendLine("    JB.JDATA_NO = NSBL.JDATA_NO AND ");
                sb.AppendLine("    JB.JMEI_SEQ = NSBL.JMEI_SEQ AND ");
                sb.AppendLine("    JB.KAISYA_CD = '" + EscapeSqlText(FK01.gstrKaiCd) + "' ");
                sb.AppendLine("  LEFT JOIN C06_DENKU AS DK ON ");
                sb.AppendLine("    DK.DENKU_CD = NSBL.DENKU_CD AND ");
                sb.AppendLine("    DK.KAISYA_CD = '" + EscapeSqlText(FK01.gstrKaiCd) + "' ");
                sb.AppendLine("  LEFT JOIN M50_SOUKO AS SK ON ");
                sb.AppendLine("    SK.SOUKO_CD = NSBL.SOUKO_CD AND ");
                sb.AppendLine("    SK.KAISYA_CD = '" + EscapeSqlText(FK01.gstrKaiCd) + "' ");
                sb.AppendLine("  LEFT JOIN M62_HIN_SYU AS HS ON ");
                sb.AppendLine("    HS.HIN_SYU_CD = NSBL.HIN_SYU_CD AND ");
                sb.AppendLine("    HS.KAISYA_CD = '" + EscapeSqlText(FK01.gstrKaiCd) + "' ");
                sb.AppendLine(" WHERE ");
                // A detail version is matched to its header by DATA_NO, the exact MNT_YMD text and
                // KAISYA_CD.
                sb.AppendLine("  NSBL.DATA_NO = " + P_OneHd.DATA_NO + " AND ");
                sb.AppendLine("  NSBL.MNT_YMD = '" + EscapeSqlText(P_OneHd.MNT_YMD) + "' AND ");
                sb.AppendLine("  NSBL.KAISYA_CD = '" + EscapeSqlText(P_OneHd.KAISYA_CD) + "' ");
                sb.AppendLine(" ORDER BY ");
                sb.AppendLine("   NSBL.LINE_NO ");

                ds = new System.Data.DataSet();
                iComRet = FK01.gcnnMain.ExecuteAdapter(sb.ToString(), ref ds, "");
                if (iComRet != Com01Def.Com01Err.Ok)
                {
                    if (iComRet == Com01Def.Com01Err.Inv)
                    {
                        iRet = 15;
                        return iRet;
                    }
                    else
                    {
                        PO_ErrMsg = "入出庫履歴データボディの読み込みに失敗しました。";
                        return iRet;
                    }
                }

                int j = ds.Tables[0].Rows.Count - 1;
                for (int i = 0; i <= j; i++)
                {
                    System.Data.DataRow dr = ds.Tables[0].Rows[i];
                    SetToStructBd(ref dr, ref oneBd);

                    // 合計値の積み増し
                    P_OneHd.GokeiSur += oneBd.SUR;
                    P_OneHd.GokeiJur += oneBd.JUR;
                    P_OneHd.Bd.Add(oneBd);
                }

                iRet = 0;
            }
            catch (Exception ex)
            {
                System.Diagnostics.StackFrame sf = new System.Diagnostics.StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                try
                {
                    if (ds != null)
                    {
                        ds.Dispose();
                        ds = null;
                    }
                }
                catch (Exception ex)
                { }
            }

            return iRet;
        }
    }
}
