/*
 * Prepares the payment-slip input form for four entry paths: editing or deleting a loaded slip,
 * opening a slip by data number, copying an old slip as a new one, and a pre-filled offset entry
 * opened with a deposit data number and supplier code. Each path disables the form and clears
 * input caches, then fills the header controls from m_ShaNew and the supplier fields from m_Sirsk.
 * It then loads the detail rows into the grid, computes this month's and scheduled payment
 * amounts, refreshes the totals and calls SubChangeMode last. Every step returns a code compared
 * with zero and leaves any message in PO_WarningMessage. The first nonzero code ends the try block
 * early. The finally block then re-enables the form, sets focus and shows the message.
 * m_GamenKyoka holds the edit permissions and is set before the check routine, which applies the
 * locks from these values.
 */
namespace MiteRio
{
    using Microsoft.VisualBasic.CompilerServices;
    using System;
    using System.Windows.Forms;

    public partial class FRM_D81_001 : FRM_COM01_001
    {
        /// <summary>
        /// Shows the slip in PI_Mode. Only Edit_2 and Delete_2 are tested here, and with any other
        /// value the permission flags are left as they were. The header, grid and totals are filled
        /// before SubChangeMode(PI_Mode) switches the screen, so a failed step leaves the previous
        /// mode in place.
        /// </summary>
        private void SubModeEdit_2(MyMode PI_Mode)
        {
            // Accumulates the text for the final message box; if it is still empty at the end, no
            // box is shown.
            string PO_WarningMessage = "";
            // The check routine can set a control here, and the finally block focuses it when it
            // is enabled.
            System.Windows.Forms.Control PO_TargetCtl = null;
            // Zero is the success code that every step's result is compared against.
            sbyte pALLZERO = 0;
            try
            {
                // Blocks user input while the controls are rewritten; the finally block turns it
                // back on even after an early return or an exception.
                Enabled = false;
                //■■========================================================================
                //■■ 入力キャッシュをクリア
                //■■========================================================================
                HensuuClear_On_DataInput();
                // m_ShaOld is reset before the check routine runs, so nothing from an earlier slip
                // is carried into this one.
                m_ShaOld.Initialize();

                //■■========================================================================
                //■■ 編集権限のない編集モードか削除モードならば、値編集・行操作は禁止
                //■■========================================================================
                if ((PI_Mode == MyMode.Edit_2 && !m_Kengen.Edit) ||
                     PI_Mode == MyMode.Delete_2)
                {
                    // Edit mode without edit rights, or delete mode, forbids value edits and row
                    // add, delete and move. Edit mode with rights leaves these flags unchanged.
                    // DbKousin is not touched here, unlike in SubModeQuickEdit_2.
                    m_GamenKyoka.EditValue = false;
                    m_GamenKyoka.RowAdd    = false;
                    m_GamenKyoka.RowDel    = false;
                    m_GamenKyoka.RowMov    = false;
                }

                //■■========================================================================
                //■■ チェック標準ルーチン
                //■■ ・上記セットした編集許可値に応じてロック制御
                //■■========================================================================
                if (ErrCheck_Edit_1(ref PO_TargetCtl, ref PO_WarningMessage, false)
                    != pALLZERO)
                {
                    // The check failed: the finally block shows whatever message it returned and
                    // focuses the control it nominated, and the rest of the display is skipped.
                    return;
                }
                //■■========================================================================
                //■■ 伝票日付～明細とデータを表示
                //■■========================================================================
                txtDenYmd.Text = m_ShaNew.DEN_YMD;
                // Each loaded value is marked as not modified by the user, so it is not taken as a
                // fresh edit.
                txtDenYmd.Modified = false;
                // The stored closing date is passed through Com06_99toDD before display, instead
                // of being shown raw.
                txtSimeYmd.Text = Com06.Com06_99toDD(m_ShaNew.SIME_YMD);
                txtSimeYmd.Modified = false;
                // m_Tanto is overwritten from the slip header so the cached person-in-charge
                // fields match the code and names shown below.
                m_Tanto.TAN_CD    = m_ShaNew.TAN_CD;
                m_Tanto.TAN_RM    = m_ShaNew.TAN_RM;
                m_Tanto.BUKA_CD   = m_ShaNew.BUKA_CD;
                m_Tanto.JIGYOU_CD = m_ShaNew.JIGYOU_CD;
                m_Tanto.JIGYOU_RM = m_ShaNew.JIGYOU_RM;
                txtTanCd.Text = m_Tanto.TAN_CD.Trim();
                txtTanCd.Modified = false;
                lblTanRm.Text = m_Tanto.TAN_RM.Trim();
                lblJigyouRm.Text = m_Tanto.JIGYOU_RM;
                // Bill terms are shown as a day count with "日" appended, e.g. TEGATA_SITE 90
                // becomes "90日".
                lblTegataSite.Text = Conversions.ToString(m_Sirsk.TEGATA_SITE) + "日";
                // Only the Senpou value shows "先方負担" (borne by the other party); every other value
                // shows "当方負担" (borne by us).
                lblTesuuryoFl.Text = (m_Sirsk.TESUURYO_FL == FKDef.genmTesuuryoFl.Senpou) ?
                                     "先方負担" : "当方負担";
                // Remark code and names come from the slip only when the remark feature flag is
                // on. Otherwise they are blanked, so no text from a previous slip stays visible.
                if (FK01.gkinoSHA_USE_TEKIYOU)
                {
                    txtTekiCd.Text = m_ShaNew.TEKI_CD;
                    txtTekiCd.Modified = false;
                    txtTekiNm1.Text = m_ShaNew.TEKI_NM1;
                    txtTekiNm2.Text = m_ShaNew.TEKI_NM2;
                }
                else
                {
                    txtTekiCd.Text = "";
                    txtTekiCd.Modified = false;
                    txtTekiNm1.Text = "";
                    txtTekiNm2.Text = "";
                }
                // Any nonzero FB_FL checks the box; zero leaves it unchecked.
                chkFbFl.Checked = (m_ShaNew.FB_FL != 0);

                // This default label text and Tag may be replaced below when the web report option
                // finds a stored attachment.
                lblFilePath.Text = m_ShaNew.FILE_PATH;
                lblFilePath.Tag = m_ShaNew.FILE_PATH;

                // With the web report option, the upload checkbox is visible but always unchecked
                // and disabled here, and the attachment is looked up in the web report store.
                if (FK01.gunyWEB_REPORT_OPTION == FKDef.genmWebReportOption.Ari)
                {
                    chkDenchoUpload.Visible = true;
                    chkDenchoUpload.Checked = false;
                    chkDenchoUpload.Enabled = false;

                    // shaHd is just another name for m_ShaNew, used for the data number and the
                    // fallback file path.
                    var shaHd = m_ShaNew;

                    //■■========================================================================
                    //■■ WEB帳票DB接続
                    //■■========================================================================
                    if (MDL_FK30_WebReport.ConnectToWebReportDB(ref PO_WarningMessage)
                        != 0)
                    {
                        // A connection failure returns with the module's message. The denku list,
                        // grid, amounts and mode change are then all skipped, and the screen stays
                        // in the mode set before.
                        return;
                    }
                    //■■========================================================================
                    //■■ WEB帳票AZUREストレージ情報取得
                    //■■========================================================================
                    if (MDL_FK30_WebReport.GetWRAzureInfo(ref PO_WarningMessage)
                        != 0)
                    {
                        // The storage account information read here feeds m_WRAzureInfo.ST_USER,
                        // which is used when building the attachment path below.
                        return;
                    }
                    //■■========================================================================
                    //■■ WEB帳票TBL_CHOBOから添付情報一件取得
                    //■■========================================================================
                    var dsResult = new System.Data.DataSet();
                    // Asks for a single record ("1") in direction "in" for this program id and
                    // this slip's data number, which is converted to a string.
                    if (MDL_FK30_WebReport.GetWRChoboInfo("in", "", MDL_FK30_WebReport.m_PgTableInfo.PG_ID, Conversions.ToString(shaHd.DATA_NO), MDL_FK30_WebReport.m_PgTableInfo.PG_NM,
                        ref dsResult, ref PO_WarningMessage, "1", "") != 0)
                    {
                        return;
                    }

                    // A row counts as an attachment only when it exists and its CHOBO_ID is not
                    // blank after trimming. The path is then built from the account name, the
                    // contract id, "in", the program id and the trimmed UP_FILE_NM, joined by
                    // slashes on the Azure Files host.
                    if (dsResult.Tables[0].Rows.Count != 0 &&
                        Conversions.ToString(dsResult.Tables[0].Rows[0]["CHOBO_ID"]).Trim() != "")
                    {
                        // 表示用ファイルパス：表示用のファイル名等はここに保持しておく

                        string hyojiyoSavePath = ""
                           + "https://"
                           + MDL_FK30_WebReport.m_WRAzureInfo.ST_USER
                           + ".file.core.windows.net/"
                           + FK01.gunyWR_KEIYAKU_ID
                           + "/"
                           + "in" + "/"
                           + MDL_FK30_WebReport.m_PgTableInfo.PG_ID
                           + "/"
                           + Conversions.ToString(dsResult.Tables[0].Rows[0]["UP_FILE_NM"]).Trim();

                        // Text and Tag differ here: Text shows the trimmed DW_FILE_NM, while Tag
                        // carries the full storage path built above.
                        lblFilePath.Text = Conversions.ToString(dsResult.Tables[0].Rows[0]["DW_FILE_NM"]).Trim();
                        lblFilePath.Tag = hyojiyoSavePath;
                    }
                    else
                    {
                        // If no row is found or CHOBO_ID is blank, the label falls back to the
                        // slip's own FILE_PATH for both Text and Tag.
                        lblFilePath.Text = shaHd.FILE_PATH;
                        lblFilePath.Tag = shaHd.FILE_PATH;
                    }

                    // WEB帳票オプションがない場合
                }
                else
                {
                    // Without the option, the upload checkbox is hidden and kept unchecked and
                    // disabled.
                    chkDenchoUpload.Visible = false;
                    chkDenchoUpload.Checked = false;
                    chkDenchoUpload.Enabled = false;
                }

                // The denku combo list is built before the grid is filled from the slip's detail
                // list.
                if (SetDenkuCboLst_and_InitDenkuIdx(ref PO_WarningMessage)
                    != pALLZERO)
                {
                    return;
                }
                // Fills the grid from the slip's detail list m_ShaNew.Bd. A failure returns before
                // the amounts are computed.
                if (SetSpdFromList(m_ShaNew.Bd, ref PO_WarningMessage)
                    != pALLZERO)
                {
                    return;
                }
                //■■========================================================================
                //■■ 当月支払額・支払予定額算出
                //■■========================================================================
                if (GetTougetuSiharaiGak(m_Sirsk.CD, txtDenYmd.Text, ref m_nTougetuSiharai, ref PO_WarningMessage, m_Target.DATA_NO)
                    != pALLZERO)
                {
                    // The edit paths pass m_Target.DATA_NO as an extra argument; the copy and
                    // offset paths call without it. On failure, a heading saying this month's
                    // payment could not be computed is placed before the callee's message.
                    PO_WarningMessage = "当月支払額の算出に失敗しました。\r\n\r\n" + PO_WarningMessage;
                    return;
                }

                // The scheduled amount is looked up by SIHSK_CD, while this month's amount uses
                // the supplier's CD; both use the date text as it is now shown in txtDenYmd.
                if (GetSiharaiYoteiGak(m_Sirsk.SIHSK_CD, txtDenYmd.Text, ref m_nSiharaiYotei, ref PO_WarningMessage)
                    != pALLZERO)
                {
                    PO_WarningMessage = "支払予定額の算出に失敗しました。\r\n\r\n" + PO_WarningMessage;
                    return;
                }

                // Only the scheduled amount is written to a label; m_nTougetuSiharai is just
                // stored in the field. RefreshTotal then recomputes the footer from the loaded
                // rows, and SubChangeMode(PI_Mode) runs only if every earlier step succeeded.
                SetNumericLabelText(lblSiharaiYotei, m_nSiharaiYotei);

                //■■========================================================================
                //■■ 明細行Footer集計再表示：尻でやってしまう。
                //■■========================================================================
                RefreshTotal();
                //■■========================================================================
                //■■ 編集画面へ切り替え
                //■■========================================================================
                SubChangeMode(PI_Mode);
            }
            catch (Exception myException)
            {
                // The exception becomes a warning made of its message, the declaring type name and
                // the method name. Frame 0 of a new StackTrace is this method itself. The finally
                // block then shows it like any other step failure.
                ProjectData.SetProjectError(myException);
                Exception ex4 = myException;
                System.Diagnostics.StackFrame stackFrame = new System.Diagnostics.StackTrace().GetFrame(0);
                PO_WarningMessage = ex4.Message + "\r\n\r\n" +
                                                  System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.ToString()
                                                  + "\r\n" + stackFrame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                // This runs on success, on early return and after an exception, so the form is
                // never left disabled.
                Enabled = true;

                // Focus goes to the control named by the check routine when it is enabled.
                // Otherwise Com09.SetFocusToNextControl chooses one starting from pnlHd.
                try
                {
                    //===========================================================
                    // GotFocus 設定されている場合はそれを有効にする
                    //===========================================================
                    if (PO_TargetCtl != null && PO_TargetCtl.Enabled)
                    {
                        PO_TargetCtl.Focus();
                    }
                    else
                    {
                        //----------------------------------
                        // 共通ロジック
                        //----------------------------------
                        Com09.SetFocusToNextControl(this, pnlHd, true, true, true);
                    }

                    PO_TargetCtl = null;
                }
                catch (Exception myException)
                {
                    // A focus failure is swallowed, so the warning message below is still shown.
                    ProjectData.SetProjectError(myException);
                    Exception ex8 = myException;
                    ProjectData.ClearProjectError();
                }

                // Any step that failed with a message reaches this box; a failure that leaves the
                // message empty shows nothing.
                if (PO_WarningMessage != "")
                {
                    System.Windows.Forms.MessageBox.Show(PO_WarningMessage, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        // ■■ =======================================
        // ■■  Sub:: Sub_ModeCopyAdd_2 .. 複写登録初期入力
        // ■■ ---------------------------------------
        // ■■  内容  旧伝票を新規伝票として複写し、登録モードにする
        // ■■ ---------------------------------------
        // ■■  引数  なし
        // ■■ ---------------------------------------
        // ■■  戻値  なし
        // ■■ =======================================
        private void SubModeCopyAdd_2()
        {
            // Holds each step's return code; any nonzero value ends the try block.
            int lngRtn;
            string PO_WarningMessage = "";
            System.Windows.Forms.Control PO_TargetCtl = null;
            // Stays empty when the numbering method is manual entry, so the slip number box starts
            // blank for the user to type.
            string strTargetNo = "";
            // Set true only as the very last step of the try block. While false, the finally block
            // switches to InitErr and adds the message asking the user to close and reopen the
            // screen.
            bool initializeFlag = false;
            sbyte pALLZERO = 0;
            try
            {
                Enabled = false;
                //■■========================================================================
                //■■ 入力キャッシュをクリア
                //■■========================================================================
                HensuuClear_On_DataInput();
                // m_ShaOld must still hold the source slip here, because its date is passed to
                // FK01_GetSaiban. Unlike the other paths, it is not reset at the start. The
                // results fill m_Saiban.
                lngRtn = FK01.FK01_GetSaiban(false, "3", m_ShaOld.DEN_YMD, ref m_Saiban.SAIBANHOU, ref m_Saiban.DATA_NO, ref m_Saiban.DEN_NO, ref PO_WarningMessage, ref m_Saiban.MIN_NO, ref m_Saiban.MAX_NO);
                if (lngRtn != pALLZERO)
                {
                    return;
                }
                // With any numbering method other than manual entry, the number from m_Saiban is
                // proposed, e.g. DEN_NO 1234 gives "1234".
                if (m_Saiban.SAIBANHOU != FKDef.genmSaibanHou.Nyuryoku)
                {
                    strTargetNo = Conversions.ToString(m_Saiban.DEN_NO);
                }

                //■■========================================================================
                //■■ 旧データを画面に表示。
                //■■========================================================================
                txtDenNo.Text = strTargetNo;
                this.txtDenNo.Modified = false;

                // The copy target supplier comes from MDL_Main.g_CopySetting. Its name is the
                // trimmed NM1 and NM2 joined by one space.
                txtSirskCd.Text = MDL_Main.g_CopySetting.New_SIRSK_CD.Trim();
                this.txtSirskCd.Modified = false;
                lblSirskNm.Text = MDL_Main.g_CopySetting.New_SIRSK_NM1.Trim()
                                + " " + MDL_Main.g_CopySetting.New_SIRSK_NM2.Trim();

                // 仕入先コードから必要な情報を取得(仕入入力で必要なデータを残す）
                lngRtn = GetSirskStruct(MDL_Main.g_CopySetting.New_SIRSK_CD,
                                        MstDef.defFindSiyoKbn.SiyoOnTeisi);

                // GetSirskStruct does not receive PO_WarningMessage. Return code 15 gets its own
                // message; any other nonzero code leaves the message empty, so only the generic
                // InitErr notice appears.
                if (lngRtn != pALLZERO)
                {
                    if (lngRtn == 15)
                    {
                        PO_WarningMessage = "新伝票に指定された仕入先コードは、他端末もしくは自端末で" +
                                                     "\r\n" + "割り込み削除されたか、もしくは使用区分をOFFにされました。";
                    }
                    return;
                }

                // Add_1 is set before the copied data is prepared, and Add_2 is set only after the
                // grid and totals are loaded.
                SubChangeMode(MyMode.Add_1);

                // The clone must be taken before m_ShaOld is reset, because m_ShaOld is the
                // source. After the reset, the new slip has no original record behind it.
                m_ShaNew   = m_ShaOld.Clone();
                m_ShaOld.Initialize();
                // Identity and status fields are cleared so the copy is saved as a new slip: data
                // and slip numbers and check flags are zero, the transfer and payment flags are
                // Mi, and the dates and input user are empty.
                m_ShaNew.DATA_NO    = 0;
                m_ShaNew.DEN_NO     = 0;
                m_ShaNew.CHECK_FL   = 0;
                m_ShaNew.DENH_FL    = 0;
                m_ShaNew.TENSO_FL   = FKDef.genmTensoFl.Mi;
                m_ShaNew.SIH_FL     = FKDef.genmShaFl.Mi;
                m_ShaNew.TRK_YMD    = "";
                m_ShaNew.MNT_YMD    = "";
                m_ShaNew.CHG_YMD    = "";
                m_ShaNew.INPMAN     = "";
                // CNTER is set to -1, and CNTER_Sir takes the counter of the supplier record that
                // was just loaded.
                m_ShaNew.CNTER      = -1;
                m_ShaNew.CNTER_Sir  = m_Sirsk.CNTER;

                // m_Target.DATA_NO is zeroed so no existing slip is targeted.
                m_Target.DATA_NO = 0;

                // The header fields that depend on the supplier are replaced only when the old and
                // new supplier codes differ after trimming.
                if (MDL_Main.g_CopySetting.Old_SIRSK_CD.Trim() != MDL_Main.g_CopySetting.New_SIRSK_CD.Trim())
                {
                    lngRtn = ReplaceHdFields_ForSirskChanging(ref PO_WarningMessage);
                    if (lngRtn != pALLZERO)
                    {
                        return;
                    }
                }

                // The detail sequence numbers are cleared in every case, and the changed-supplier
                // flag is passed in as a boolean.
                lngRtn = ClearMeiSeqInBdList_ForCopyAdd((MDL_Main.g_CopySetting.Old_SIRSK_CD.Trim() != MDL_Main.g_CopySetting.New_SIRSK_CD.Trim()), ref PO_WarningMessage);
                if (lngRtn != pALLZERO)
                {
                    return;
                }

                txtDenYmd.Text = m_ShaNew.DEN_YMD;
                this.txtDenYmd.Modified = false;
                this.txtSimeYmd.Text = Com06.Com06_99toDD(m_ShaNew.SIME_YMD);
                this.txtSimeYmd.Modified = false;
                m_Tanto.TAN_CD    = m_ShaNew.TAN_CD;
                m_Tanto.TAN_RM    = m_ShaNew.TAN_RM;
                m_Tanto.BUKA_CD   = m_ShaNew.BUKA_CD;
                m_Tanto.JIGYOU_CD = m_ShaNew.JIGYOU_CD;
                m_Tanto.JIGYOU_RM = m_ShaNew.JIGYOU_RM;
                txtTanCd.Text = m_Tanto.TAN_CD.Trim();
                txtTanCd.Modified = false;
                lblTanRm.Text = m_Tanto.TAN_RM.Trim();
                lblJigyouRm.Text = m_Tanto.JIGYOU_RM;

                lblTegataSite.Text = Conversions.ToString(m_Sirsk.TEGATA_SITE) + "日";
                lblTesuuryoFl.Text = (m_Sirsk.TESUURYO_FL == FKDef.genmTesuuryoFl.Senpou) ?
                                     "先方負担" : "当方負担";
                if (FK01.gkinoSHA_USE_TEKIYOU)
                {
                    txtTekiCd.Text = m_ShaNew.TEKI_CD;
                    txtTekiCd.Modified = false;
                    txtTekiNm1.Text = m_ShaNew.TEKI_NM1;
                    txtTekiNm2.Text = m_ShaNew.TEKI_NM2;
                }
                else
                {
                    txtTekiCd.Text = "";
                    txtTekiCd.Modified = false;
                    txtTekiNm1.Text = "";
                    txtTekiNm2.Text = "";
                }
                chkFbFl.Checked = (m_ShaNew.FB_FL != 0);

                // A stored path is kept only if it contains a backslash; a bare file name without
                // one is cleared from both Text and Tag.
                if (m_ShaNew.FILE_PATH.Contains("\\"))
                {
                    lblFilePath.Text = m_ShaNew.FILE_PATH;
                    lblFilePath.Tag = m_ShaNew.FILE_PATH;
                }
                else
                {
                    lblFilePath.Text = "";
                    lblFilePath.Tag = "";
                }

                // No web report lookup is done here, because the copied slip has data number zero;
                // the checkbox is only shown or hidden.
                if (FK01.gunyWEB_REPORT_OPTION == FKDef.genmWebReportOption.Ari)
                {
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

                // The denku combo list is not rebuilt on this path, unlike the other three; the
                // grid is filled directly from the copied details.
                lngRtn = SetSpdFromList(m_ShaNew.Bd, ref PO_WarningMessage);
                if (lngRtn != pALLZERO)
                {
                    return;
                }

                // No data number is passed, since m_Target.DATA_NO is now zero.
                lngRtn = GetTougetuSiharaiGak(m_Sirsk.CD, txtDenYmd.Text, ref m_nTougetuSiharai, ref PO_WarningMessage);
                if (lngRtn != pALLZERO)
                {
                    PO_WarningMessage = "当月支払額の算出に失敗しました。\r\n\r\n" + PO_WarningMessage;
                    return;
                }

                lngRtn = GetSiharaiYoteiGak(m_Sirsk.SIHSK_CD, txtDenYmd.Text, ref m_nSiharaiYotei, ref PO_WarningMessage);
                if (lngRtn != pALLZERO)
                {
                    PO_WarningMessage = "支払予定額の算出に失敗しました。\r\n\r\n" + PO_WarningMessage;
                    return;
                }

                SetNumericLabelText(lblSiharaiYotei, m_nSiharaiYotei);

                //■■========================================================================
                //■■ 明細行Footer集計再表示：尻でやってしまう。
                //■■========================================================================
                RefreshTotal();

                // The switch to Add_2 comes after the totals, so a failure in any earlier step
                // never leaves the screen in add-input mode.
                SubChangeMode(MyMode.Add_2);

                //■■========================================================================
                //■■ 仕入先が変更になった場合は、複写拡張モードにする
                //■■========================================================================
                if (MDL_Main.g_CopySetting.Old_SIRSK_CD.Trim() != MDL_Main.g_CopySetting.New_SIRSK_CD.Trim())
                {
                    // Extended copy mode is turned on only when the supplier changed. Nothing in
                    // this method sets it back to false.
                    m_bCopyAddExMode = true;
                }

                initializeFlag = true;
            }
            catch (Exception myException)
            {
                // An exception skips the setting of initializeFlag, so the finally block also
                // treats it as an initialisation failure.
                ProjectData.SetProjectError(myException);
                Exception ex16 = myException;
                System.Diagnostics.StackFrame stackFrame = new System.Diagnostics.StackTrace().GetFrame(0);
                PO_WarningMessage = ex16.Message + "\r\n\r\n" +
                                                    System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.ToString()
                                                    + "\r\n" + stackFrame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                Enabled = true;

                // On any failure, InitErr is set before the focus and message handling, so the
                // screen is locked first.
                if (!initializeFlag)
                {
                    SubChangeMode(MyMode.InitErr);
                }

                try
                {
                    //===========================================================
                    // GotFocus 設定されている場合はそれを有効にする
                    //===========================================================
                    if (PO_TargetCtl != null && PO_TargetCtl.Enabled)
                    {
                        PO_TargetCtl.Focus();
                    }
                    else
                    {
                        //----------------------------------
                        // 共通ロジック
                        //----------------------------------
                        Com09.SetFocusToNextControl(this, pnlHd, true, true, true);
                    }

                    PO_TargetCtl = null;
                }
                catch (Exception myException)
                {
                    ProjectData.SetProjectError(myException);
                    Exception ex20 = myException;
                    ProjectData.ClearProjectError();
                }

                if (PO_WarningMessage != "")
                {
                    System.Windows.Forms.MessageBox.Show(PO_WarningMessage, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }

                // On failure, this second box always follows the step's own message, if there was
                // one.
                if (!initializeFlag)
                {
                    System.Windows.Forms.MessageBox.Show("この画面での処理を継続できない状態となりましたので、一旦終了ボタンを押して、"
                                    + "\r\n" + "メニューから再度この画面を呼び出して下さい。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        // ■■ =======================================
        // ■■  Sub:: SubModeQuickEdit_2
        // ■■ ---------------------------------------
        // ■■  内容  指定されたデータNoの伝票を編集／削除モードで開く
        // ■■  引数  PI_DataNo(型:Integer, In), PI_Mode(型:MyMode, In)
        // ■■  戻値  なし
        // ■■ =======================================
        private void SubModeQuickEdit_2(int PI_DataNo, MyMode PI_Mode)
        {
            // Warning text and the control to focus are handled the same way as in SubModeEdit_2.
            string PO_WarningMessage = "";
            System.Windows.Forms.Control PO_TargetCtl = null;
            sbyte pALLZERO = 0;
            try
            {
                // The finally block both re-enables the form and calls Show, so the form becomes
                // visible even when loading fails.
                Enabled = false;
                //■■========================================================================
                //■■ 入力キャッシュをクリア
                //■■========================================================================
                HensuuClear_On_DataInput();

                // The old slip record is cleared before the mode switch and the check routine.
                m_ShaOld.Initialize();

                // Edit_2 first switches to Edit_1, and any other value to Delete_1. The requested
                // mode itself is applied only at the end, after loading succeeds.
                if (PI_Mode == MyMode.Edit_2)
                {
                    SubChangeMode(MyMode.Edit_1);
                }
                else
                {
                    SubChangeMode(MyMode.Delete_1);
                }

                //■■========================================================================
                //■■ 引数を、検索パネルTargetに反映
                //■■========================================================================
                m_Target.DATA_NO = PI_DataNo;

                // m_Target.DATA_NO now holds PI_DataNo and is passed again to GetTougetuSiharaiGak
                // below. Edit mode without rights locks all five flags, including DbKousin; edit
                // mode with rights leaves them unchanged.
                switch (PI_Mode)
                {
                    case MyMode.Edit_2:
                        //■■========================================================================
                        //■■ 編集モードは、ヘッダ更新・明細行編集が可能（権限チェック付）
                        //■■========================================================================
                        if (!m_Kengen.Edit)
                        {
                            m_GamenKyoka.EditValue = false;
                            m_GamenKyoka.RowAdd    = false;
                            m_GamenKyoka.RowDel    = false;
                            m_GamenKyoka.RowMov    = false;
                            m_GamenKyoka.DbKousin  = false;
                        }

                        break;

                    // Any mode other than Edit_2 takes this branch. Editing and row operations are
                    // locked, and database updates follow the delete right alone.
                    default:
                        //■■========================================================================
                        //■■ 削除モードは、行編集は禁止。但し、DB更新操作は可能（権限チェック付）
                        //■■========================================================================
                        m_GamenKyoka.EditValue = false;
                        m_GamenKyoka.RowAdd    = false;
                        m_GamenKyoka.RowDel    = false;
                        m_GamenKyoka.RowMov    = false;
                        m_GamenKyoka.DbKousin  = m_Kengen.Delete;
                        break;
                }
                //■■========================================================================
                //■■ チェック標準ルーチン
                //■■ ・上記セットした編集許可値に応じてロック制御
                //■■========================================================================
                if (ErrCheck_Edit_1(ref PO_TargetCtl, ref PO_WarningMessage, true)
                    != pALLZERO)
                {
                    // The third argument is true here but false in SubModeEdit_2. A failure
                    // returns with the check's message and target control for the finally block.
                    return;
                }

                //■■========================================================================
                //■■ 伝票日付～明細とデータを表示
                //■■========================================================================
                txtDenYmd.Text = m_ShaNew.DEN_YMD;
                // The header display matches SubModeEdit_2, with the loaded values marked as not
                // user-modified.
                txtDenYmd.Modified = false;
                txtSimeYmd.Text = Com06.Com06_99toDD(m_ShaNew.SIME_YMD);
                txtSimeYmd.Modified = false;
                m_Tanto.TAN_CD    = m_ShaNew.TAN_CD;
                m_Tanto.TAN_RM    = m_ShaNew.TAN_RM;
                m_Tanto.BUKA_CD   = m_ShaNew.BUKA_CD;
                m_Tanto.JIGYOU_CD = m_ShaNew.JIGYOU_CD;
                m_Tanto.JIGYOU_RM = m_ShaNew.JIGYOU_RM;
                txtTanCd.Text = m_Tanto.TAN_CD.Trim();
                txtTanCd.Modified = false;
                lblTanRm.Text = m_Tanto.TAN_RM.Trim();
                lblJigyouRm.Text = m_Tanto.JIGYOU_RM;

                // Bill terms are shown as a day count, and only the Senpou fee value shows "先方負担".
                lblTegataSite.Text = Conversions.ToString(m_Sirsk.TEGATA_SITE) + "日";
                lblTesuuryoFl.Text = (m_Sirsk.TESUURYO_FL == FKDef.genmTesuuryoFl.Senpou) ?
                                     "先方負担" : "当方負担";

                if (FK01.gkinoSHA_USE_TEKIYOU)
                {
                    txtTekiCd.Text      = m_ShaNew.TEKI_CD;
                    txtTekiCd.Modified  = false;
                    txtTekiNm1.Text     = m_ShaNew.TEKI_NM1;
                    txtTekiNm2.Text     = m_ShaNew.TEKI_NM2;
                }
                else
                {
                    txtTekiCd.Text      = "";
                    txtTekiCd.Modified  = false;
                    txtTekiNm1.Text     = "";
                    txtTekiNm2.Text     = "";
                }
                // Any nonzero FB_FL checks the box.
                chkFbFl.Checked = (m_ShaNew.FB_FL != 0);

                lblFilePath.Text = m_ShaNew.FILE_PATH;
                lblFilePath.Tag = m_ShaNew.FILE_PATH;

                // The attachment lookup matches SubModeEdit_2: a matching record with a non-blank
                // CHOBO_ID replaces the label text and Tag, and otherwise the slip's FILE_PATH is
                // used.
                if (FK01.gunyWEB_REPORT_OPTION == FKDef.genmWebReportOption.Ari)
                {
                    chkDenchoUpload.Visible = true;
                    chkDenchoUpload.Checked = false;
                    chkDenchoUpload.Enabled = false;

                    var shaHd = m_ShaNew;

                    //■■========================================================================
                    //■■ WEB帳票DB接続
                    //■■========================================================================
                    if (MDL_FK30_WebReport.ConnectToWebReportDB(ref PO_WarningMessage)
                        != 0)
                    {
                        // Any failure in the web report steps returns before the grid is loaded,
                        // and the screen stays in Edit_1 or Delete_1.
                        return;
                    }
                    //■■========================================================================
                    //■■ WEB帳票AZUREストレージ情報取得
                    //■■========================================================================
                    if (MDL_FK30_WebReport.GetWRAzureInfo(ref PO_WarningMessage)
                        != 0)
                    {
                        return;
                    }
                    //■■========================================================================
                    //■■ WEB帳票TBL_CHOBOから添付情報一件取得
                    //■■========================================================================
                    var dsResult = new System.Data.DataSet();
                    if (MDL_FK30_WebReport.GetWRChoboInfo("in", "", MDL_FK30_WebReport.m_PgTableInfo.PG_ID, Conversions.ToString(shaHd.DATA_NO), MDL_FK30_WebReport.m_PgTableInfo.PG_NM,
                        ref dsResult, ref PO_WarningMessage, "1", "") != 0)
                    {
                        return;
                    }

                    if (dsResult.Tables[0].Rows.Count != 0 &&
                        Conversions.ToString(dsResult.Tables[0].Rows[0]["CHOBO_ID"]).Trim() != "")
                    {
                        // 表示用ファイルパス：表示用のファイル名等はここに保持しておく

                        string hyojiyoSavePath = ""
                           + "https://"
                           + MDL_FK30_WebReport.m_WRAzureInfo.ST_USER
                           + ".file.core.windows.net/"
                           + FK01.gunyWR_KEIYAKU_ID
                           + "/"
                           + "in" + "/"
                           + MDL_FK30_WebReport.m_PgTableInfo.PG_ID
                           + "/"
                           + Conversions.ToString(dsResult.Tables[0].Rows[0]["UP_FILE_NM"]).Trim();

                        // Text shows the trimmed download file name, while Tag holds the built
                        // storage path.
                        lblFilePath.Text = Conversions.ToString(dsResult.Tables[0].Rows[0]["DW_FILE_NM"]).Trim();
                        lblFilePath.Tag = hyojiyoSavePath;
                    }
                    else
                    {
                        lblFilePath.Text = shaHd.FILE_PATH;
                        lblFilePath.Tag = shaHd.FILE_PATH;
                    }

                    // WEB帳票オプションがない場合
                }
                else
                {
                    chkDenchoUpload.Visible = false;
                    chkDenchoUpload.Checked = false;
                    chkDenchoUpload.Enabled = false;
                }

                //■■========================================================================
                //■■ 伝区のコンボボックスを設定
                //■■========================================================================
                if (SetDenkuCboLst_and_InitDenkuIdx(ref PO_WarningMessage)
                    != pALLZERO)
                {
                    return;
                }
                // Fills the grid from m_ShaNew.Bd after the denku list is built.
                if (SetSpdFromList(m_ShaNew.Bd, ref PO_WarningMessage)
                    != pALLZERO)
                {
                    return;
                }
                //■■========================================================================
                //■■ 当月支払額・支払予定額算出
                //■■========================================================================
                if (GetTougetuSiharaiGak(m_Sirsk.CD, txtDenYmd.Text, ref m_nTougetuSiharai, ref PO_WarningMessage, m_Target.DATA_NO)
                    != pALLZERO)
                {
                    // This call passes the requested data number, the same way as the edit path.
                    PO_WarningMessage = "当月支払額の算出に失敗しました。\r\n\r\n" + PO_WarningMessage;
                    return;
                }

                if (GetSiharaiYoteiGak(m_Sirsk.SIHSK_CD, txtDenYmd.Text, ref m_nSiharaiYotei, ref PO_WarningMessage)
                    != pALLZERO)
                {
                    PO_WarningMessage = "支払予定額の算出に失敗しました。\r\n\r\n" + PO_WarningMessage;
                    return;
                }

                // Only the scheduled amount is shown; RefreshTotal and the final mode switch
                // follow only on success.
                SetNumericLabelText(lblSiharaiYotei, m_nSiharaiYotei);

                //■■========================================================================
                //■■ 明細行Footer集計再表示：尻でやってしまう。
                //■■========================================================================
                RefreshTotal();

                //■■========================================================================
                //■■ 編集画面へ切り替え
                //■■========================================================================
                SubChangeMode(PI_Mode);
            }
            catch (Exception myException)
            {
                // The exception text, type name and method name form the warning shown in the
                // finally block.
                ProjectData.SetProjectError(myException);
                Exception ex10 = myException;
                System.Diagnostics.StackFrame stackFrame = new System.Diagnostics.StackTrace().GetFrame(0);
                PO_WarningMessage = ex10.Message + "\r\n\r\n" + System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.ToString() + "\r\n" + stackFrame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                Enabled = true;
                // Show is called in every outcome, so the form becomes visible even when loading
                // fails.
                Show();

                try
                {
                    //===========================================================
                    // GotFocus 設定されている場合はそれを有効にする
                    //===========================================================
                    if (PO_TargetCtl != null && PO_TargetCtl.Enabled)
                    {
                        PO_TargetCtl.Focus();
                    }
                    else
                    {
                        //----------------------------------
                        // 共通ロジック
                        //----------------------------------
                        Com09.SetFocusToNextControl(this, pnlHd, true, true, true);
                    }

                    // The focus target is cleared after use; a failure while focusing is swallowed
                    // so the message can still appear.
                    PO_TargetCtl = null;
                }
                catch (Exception myException)
                {
                    ProjectData.SetProjectError(myException);
                    Exception ex14 = myException;
                    ProjectData.ClearProjectError();
                }

                // The box appears only when some step left a message.
                if (PO_WarningMessage != "")
                {
                    System.Windows.Forms.MessageBox.Show(PO_WarningMessage, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        // ■■ ---------------------------------------
        // ■■  内容  入金入力画面の同時相殺から開かれた場合の初期表示
        // ■■  引数  PI_NykDataNo(型:Integer, In), PI_SirskCd(型:String, In)
        // ■■  戻値  なし
        // ■■ =======================================
        private void SubModeDoujiSousai(int PI_NykDataNo, string PI_SirskCd)
        {
            // Holds each step's return code.
            int lngRtn;
            string PO_WarningMessage = "";
            string strData = "";
            // Set true only at the end of the try block. The finally block chooses between the
            // normal display and the failure notice by this flag alone.
            bool initializeFlag = false;
            // Turned false only by return code 15 from the check routine, which drops the advice
            // paragraph from the failure notice.
            bool showFormFlag = true;
            sbyte pALLZERO = 0;
            try
            {
                // The title is set first, so it is already in place even if a later step fails.
                lblFrmTitle.Text = "入金同時支払相殺入力";
                Enabled = false;
                //■■========================================================================
                //■■ 入力キャッシュをクリア
                //■■========================================================================
                HensuuClear_On_DataInput();
                m_ShaOld.Initialize();

                // Row add, delete and move are forbidden, but EditValue is not touched here, so
                // whatever value-edit setting it already holds stays in effect.
                m_GamenKyoka.RowAdd = false;
                m_GamenKyoka.RowDel = false;
                m_GamenKyoka.RowMov = false;

                // The deposit data number and supplier code are checked first. The display below
                // then reads m_ShaNew and m_Sirsk as they stand after this check succeeds.
                lngRtn = ErrCheck_DoujiSousai_1(PI_NykDataNo, PI_SirskCd, ref PO_WarningMessage);
                if (lngRtn != pALLZERO)
                {
                    if (lngRtn == 15)
                    {
                        showFormFlag = false;
                    }
                    return;
                }

                txtDenYmd.Text = m_ShaNew.DEN_YMD;
                this.txtDenYmd.Modified = false;

                // Unlike the other paths, the closing date is computed from the slip date and the
                // supplier's SIME_TYPE. The call fills m_SimeYmdChkArgs and returns the display
                // text in strData. Its return code is not tested before lngRtn is reused.
                lngRtn = FK01.FK01_CalcSimeYmd(txtDenYmd.Text, ref m_Sirsk.SIME_TYPE, ref m_SimeYmdChkArgs.SIME_YMD, ref m_SimeYmdChkArgs.KET_MD, ref strData);
                txtSimeYmd.Text = strData;
                this.txtSimeYmd.Modified = false;

                m_Tanto.TAN_CD    = m_ShaNew.TAN_CD;
                m_Tanto.TAN_RM    = m_ShaNew.TAN_RM;
                m_Tanto.BUKA_CD   = m_ShaNew.BUKA_CD;
                m_Tanto.JIGYOU_CD = m_ShaNew.JIGYOU_CD;
                m_Tanto.JIGYOU_RM = m_ShaNew.JIGYOU_RM;
                txtTanCd.Text = m_Tanto.TAN_CD.Trim();
                txtTanCd.Modified = false;
                lblTanRm.Text = m_Tanto.TAN_RM.Trim();
                lblJigyouRm.Text = m_Tanto.JIGYOU_RM;

                lblTegataSite.Text = Conversions.ToString(m_Sirsk.TEGATA_SITE) + "日";
                lblTesuuryoFl.Text = (m_Sirsk.TESUURYO_FL == FKDef.genmTesuuryoFl.Senpou) ? "先方負担" : "当方負担";

                // The remarks are always blank on this path, whatever the remark feature flag
                // says.
                txtTekiCd.Text = "";
                this.txtTekiCd.Modified = false;
                txtTekiNm1.Text = "";
                txtTekiNm2.Text = "";

                // The transfer flag comes from the supplier master record, not from the slip
                // header as in the other paths.
                chkFbFl.Checked = (m_Sirsk.FB_FL != 0);

                // No attachment exists yet, so both the label and its Tag are cleared, and no web
                // report lookup is made.
                lblFilePath.Text = "";
                lblFilePath.Tag = "";

                if (FK01.gunyWEB_REPORT_OPTION == FKDef.genmWebReportOption.Ari)
                {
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

                lngRtn = SetDenkuCboLst_and_InitDenkuIdx(ref PO_WarningMessage);
                if (lngRtn != pALLZERO)
                {
                    return;
                }

                // validDataFlag is set true only on this path when the grid is filled.
                lngRtn = SetSpdFromList(m_ShaNew.Bd, ref PO_WarningMessage, validDataFlag: true);
                if (lngRtn != pALLZERO)
                {
                    return;
                }

                // No data number is passed, as on the copy path.
                lngRtn = GetTougetuSiharaiGak(m_Sirsk.CD, txtDenYmd.Text, ref m_nTougetuSiharai, ref PO_WarningMessage);
                if (lngRtn != pALLZERO)
                {
                    PO_WarningMessage = "当月支払額の算出に失敗しました。\r\n\r\n" + PO_WarningMessage;
                    return;
                }

                lngRtn = GetSiharaiYoteiGak(m_Sirsk.SIHSK_CD, txtDenYmd.Text, ref m_nSiharaiYotei, ref PO_WarningMessage);
                if (lngRtn != pALLZERO)
                {
                    PO_WarningMessage = "支払予定額の算出に失敗しました。\r\n\r\n" + PO_WarningMessage;
                    return;
                }

                SetNumericLabelText(lblSiharaiYotei, m_nSiharaiYotei);

                //■■========================================================================
                //■■ 明細行Footer集計再表示：尻でやってしまう。
                //■■========================================================================
                RefreshTotal();

                // Switches to DoujiSousai only after the grid, amounts and totals are loaded.
                SubChangeMode(MyMode.DoujiSousai);

                initializeFlag = true;
            }
            catch (Exception myException)
            {
                ProjectData.SetProjectError(myException);
                Exception ex18 = myException;
                System.Diagnostics.StackFrame stackFrame = new System.Diagnostics.StackTrace().GetFrame(0);
                PO_WarningMessage = ex18.Message + "\r\n\r\n" + System.Reflection.MethodBase.GetCurrentMethod().ReflectedType.ToString() + "\r\n" + stackFrame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                // On success the form is enabled and shown, and focus goes to btnF5, with any
                // focus exception swallowed.
                if (initializeFlag)
                {
                    Enabled = true;

                    Show();

                    try
                    {
                        btnF5.Focus();
                    }
                    catch (Exception myException)
                    {
                        ProjectData.SetProjectError(myException);
                        Exception ex22 = myException;
                        ProjectData.ClearProjectError();
                    }
                }
                else
                {
                    // On failure the screen is set to InitErr and a notice is built that names the
                    // supplier code. The advice to enter the slip from the menu is added only when
                    // showFormFlag is still true. The step's own message, if any, is added under a
                    // details heading.
                    string strMessage = "";

                    SubChangeMode(MyMode.InitErr);

                    //■■========================================================================
                    //■■ 画面を開けなかった表示をする。
                    //■■========================================================================
                    strMessage = "入金同時支払相殺入力を開始できませんでした。" +
                                            "\r\n" + "（仕入先コード＝ " + PI_SirskCd + "）";
                    if (showFormFlag)
                    {
                        strMessage = strMessage + "\r\n\r\nこの仕入先に対する支払入力を行うには、" +
                                             "\r\n" + "入金入力画面の終了後に、メニューから支払入力を開き、" +
                                             "\r\n" + "支払入力の新規登録で、仕入先コードを入力して下さい。";
                    }
                    if (PO_WarningMessage != "")
                    {
                        strMessage = strMessage +
                                             "\r\n" + "\r\n" +
                                             "\r\n" + "【 -------- エラーの詳細 -------- 】" +
                                             "\r\n" + "\r\n" + PO_WarningMessage;
                    }

                    // The form is enabled and shown even after a failure, with focus on btnF12.
                    Enabled = true;
                    Show();

                    try
                    {
                        btnF12.Focus();
                    }
                    catch (Exception myException)
                    {
                        ProjectData.SetProjectError(myException);
                        Exception ex24 = myException;
                        ProjectData.ClearProjectError();
                    }

                    // Makes sure the form is visible before the notice box is shown; the notice is
                    // shown on every failure.
                    if (!Visible)
                    {
                        Show();
                    }
                    System.Windows.Forms.MessageBox.Show(strMessage, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }
    }
}
