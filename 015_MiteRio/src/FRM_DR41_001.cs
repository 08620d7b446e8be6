/*
 * Lays out a two-tier, read-only spreadsheet and adjusts the rest of the form for the 入出庫参照
 * screen. SetSpdInfo fills m_SpdInfo with each field's column (Retu), tier (Dan), cell style and
 * new-row default. SpdInitialize then sizes spd1_Main from those counts and hides columns that
 * hold no displayed field, so SetSpdInfo must succeed first. The DispSetting methods,
 * ChangeSoukoVisible and ShrinkHeaderPanel change header text, field flags, labels and panels
 * based on FK01 settings or a slip-type code, and SubChangeMode switches the visible groups and
 * the F6 button per mode and records it in m_Mode. The int-returning methods return -255 and put
 * the message in PO_ErrMsg on failure, and return 0 on success.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Forms;

namespace MiteRio
{
    public partial class FRM_DR41_001 : FRM_COM01_001
    {
        #region "スプレッド設定"
        /// <summary>
        /// スプレッド設定情報を定義するプロシージャ
        /// </summary>
        /// <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
        /// <returns></returns>
        private int SetSpdInfo(ref string PO_ErrMsg)
        {
            // Ret stays -255 unless every loop below completes, so the default-case early returns
            // and any exception both report failure with this value.
            int Ret = -255;

            try
            {
                // Cleared first so a caller sees an empty message on success.
                PO_ErrMsg = "";

                //----- スプレッドのシート全体の構成情報を設定 ------------------------------------
                m_SpdInfo.DanSuu = 2;
                // Both column counters start at 0 and only grow as fields are placed. ColCnt_Dsp
                // ends as the largest Retu + ColSpan among the displayed fields.
                m_SpdInfo.ColCnt_Dsp = 0;
                m_SpdInfo.ColCnt_All = 0;
                // Enum members below _CONST_COOL_DATA01 are the displayed fields. Members from
                // _CONST_COOL_DATA01 up to _MAX_CNT - 1 are hidden data fields laid out by the
                // second loop.
                m_SpdInfo.FldCnt_Dsp = (int)fldId._CONST_COOL_DATA01;
                m_SpdInfo.FldCnt_All = (int)fldId._MAX_CNT;
                // The array has _MAX_CNT slots, so every enum value below _MAX_CNT indexes its own
                // entry.
                m_SpdInfo.Fld = new SpdComm2.gtypSpdFldInfo[m_SpdInfo.FldCnt_All];

                m_SpdInfo.BlankCellStyleNm = C_STYLENAME_TEXT;
                m_SpdInfo.BlankCellValue = "";


                //----- スプレッドの項目ごとの構成情報を設定 --------------------------------------
                for (int I = (int)fldId._CONST_NYUSYU_RECDT; I <= (int)fldId._CONST_COOL_DATA01 - 1; I++)
                {
                    // A ref local, so every assignment below writes straight into the array slot
                    // and not into a copy.
                    ref SpdComm2.gtypSpdFldInfo fld = ref m_SpdInfo.Fld[I];
                    // Initialize runs before the switch, so any property the case leaves alone
                    // keeps its initial value. In particular ColSpan is set only for
                    // _CONST_RECKAKU.
                    fld.Initialize();
                    fld.Nm = ((fldId)I).ToString();
                    // Every displayed field is marked skip and not editable on a new row, which
                    // matches the ReadOnly operation mode that SpdInitialize gives the sheet.
                    fld.IsDisp = true;
                    fld.IsSkip = true;
                    fld.CanEditAsNewRow = false;

                    // Each case places the field at (Retu, Dan), where Dan 0 is the upper tier and
                    // Dan 1 the lower, because DanSuu is 2. Many columns hold a pair, for example
                    // column 1 has _CONST_RECKAKUSTR above _CONST_TANABAN.
                    switch ((fldId)I)
                    {
                        case fldId._CONST_NYUSYU_RECDT:
                            fld.Retu = 0;
                            fld.Dan = 0;
                            fld.CellStyleNm = C_STYLENAME_TEXT;
                            fld.ValueAsNewRow = "";
                            break;

                        case fldId._CONST_RECKAKUSTR:
                            fld.Retu = 1;
                            fld.Dan = 0;
                            fld.CellStyleNm = C_STYLENAME_TEXT;
                            fld.ValueAsNewRow = "";
                            break;

                        case fldId._CONST_TANABAN:
                            fld.Retu = 1;
                            fld.Dan = 1;
                            fld.CellStyleNm = C_STYLENAME_TEXT;
                            fld.ValueAsNewRow = "";
                            break;

                        case fldId._CONST_RECKAKU:
                            fld.Retu = 2;
                            fld.Dan = 0;
                            // _CONST_RECKAKU covers columns 2 to 4 on the upper tier, above
                            // _CONST_HAKOSU, _CONST_KETASUU and _CONST_NAISUU at columns 2, 3 and
                            // 4 on the lower tier.
                            fld.ColSpan = 3;
                            fld.CellStyleNm = C_STYLENAME_TEXT;
                            fld.ValueAsNewRow = "";
                            break;

                        case fldId._CONST_HAKOSU:
                            fld.Retu = 2;
                            fld.Dan = 1;
                            fld.CellStyleNm = C_STYLENAME_SUNPOU;
                            // The boxed new-row default differs by field: int 0 here, decimal.Zero
                            // for the quantity, weight, price and amount fields, false for the
                            // check cell and "" for text.
                            fld.ValueAsNewRow = 0;
                            break;

                        case fldId._CONST_KETASUU:
                            fld.Retu = 3;
                            fld.Dan = 1;
                            fld.CellStyleNm = C_STYLENAME_SUNPOU;
                            fld.ValueAsNewRow = 0;
                            break;

                        case fldId._CONST_NAISUU:
                            fld.Retu = 4;
                            fld.Dan = 1;
                            fld.CellStyleNm = C_STYLENAME_SUNPOU;
                            fld.ValueAsNewRow = 0;
                            break;

                        case fldId._CONST_MAEGARISUU:
                            fld.Retu = 5;
                            fld.Dan = 1;
                            fld.CellStyleNm = C_STYLENAME_SUNPOU;
                            fld.ValueAsNewRow = 0;
                            break;

                        case fldId._CONST_JU:
                            // _CONST_JU sits on the upper tier of column 5, above
                            // _CONST_MAEGARISUU.
                            fld.Retu = 5;
                            fld.Dan = 0;
                            fld.CellStyleNm = C_STYLENAME_TANIJUR;
                            fld.ValueAsNewRow = decimal.Zero;
                            break;

                        case fldId._CONST_LOT:
                            // No case puts a field on the upper tier of column 8, so that cell
                            // holds no field. The same holds for column 0 lower, column 10 lower
                            // and columns 11 and 12 upper.
                            fld.Retu = 8;
                            fld.Dan = 1;
                            fld.CellStyleNm = C_STYLENAME_TEXT_MID;
                            fld.ValueAsNewRow = "";
                            break;

                        case fldId._CONST_SURYOU:
                            fld.Retu = 9;
                            fld.Dan = 0;
                            fld.CellStyleNm = C_STYLENAME_SUR;
                            fld.ValueAsNewRow = decimal.Zero;
                            break;

                        case fldId._CONST_TANI:
                            fld.Retu = 10;
                            fld.Dan = 0;
                            fld.CellStyleNm = C_STYLENAME_TEXT;
                            fld.ValueAsNewRow = "";
                            break;

                        case fldId._CONST_SIIREBIN:
                            // _CONST_SIIREBIN shares column 6 with _CONST_DEN_BIN_NO.
                            // ChangeSoukoVisible shows or hides this whole column by its Retu, so
                            // the lower field goes with it.
                            fld.Retu = 6;
                            fld.Dan = 0;
                            fld.CellStyleNm = C_STYLENAME_TEXT;
                            fld.ValueAsNewRow = "";
                            break;

                        case fldId._CONST_DEN_BIN_NO:
                            fld.Retu = 6;
                            fld.Dan = 1;
                            fld.CellStyleNm = C_STYLENAME_TEXT;
                            fld.ValueAsNewRow = "";
                            break;

                        // _CONST_DENPYO_NO and _CONST_GYO_NO together fill column 7.
                        // DispSetting_By_Unyou may switch both off.
                        case fldId._CONST_DENPYO_NO:
                            fld.Retu = 7;
                            fld.Dan = 0;
                            fld.CellStyleNm = C_STYLENAME_TEXT;
                            fld.ValueAsNewRow = "";
                            break;

                        case fldId._CONST_GYO_NO:
                            fld.Retu = 7;
                            fld.Dan = 1;
                            fld.CellStyleNm = C_STYLENAME_TEXT_RIGHT;
                            fld.ValueAsNewRow = "";
                            break;

                        case fldId._CONST_JURYO:
                            fld.Retu = 9;
                            fld.Dan = 1;
                            fld.CellStyleNm = C_STYLENAME_JUR;
                            fld.ValueAsNewRow = decimal.Zero;
                            break;

                        case fldId._CONST_TANKA:
                            fld.Retu = 11;
                            fld.Dan = 1;
                            fld.CellStyleNm = C_STYLENAME_TANKA;
                            fld.ValueAsNewRow = decimal.Zero;
                            break;

                        case fldId._CONST_KINGAKU:
                            fld.Retu = 12;
                            fld.Dan = 1;
                            fld.CellStyleNm = C_STYLENAME_KIN;
                            fld.ValueAsNewRow = decimal.Zero;
                            break;

                        case fldId._CONST_SAGYO_KBN:
                            fld.Retu = 13;
                            fld.Dan = 0;
                            fld.CellStyleNm = C_STYLENAME_TEXT;
                            fld.ValueAsNewRow = "";
                            break;

                        case fldId._CONST_KENPIN_KBN:
                            fld.Retu = 13;
                            fld.Dan = 1;
                            fld.CellStyleNm = C_STYLENAME_TEXT;
                            fld.ValueAsNewRow = "";
                            break;

                        case fldId._CONST_NYUKO_SBT:
                            fld.Retu = 14;
                            fld.Dan = 0;
                            fld.CellStyleNm = C_STYLENAME_TEXT_RIGHT;
                            fld.ValueAsNewRow = "";
                            break;

                        case fldId._CONST_TAKA_CNT:
                            fld.Retu = 14;
                            fld.Dan = 1;
                            fld.CellStyleNm = C_STYLENAME_INTEGER_HIDE_ZERO;
                            fld.ValueAsNewRow = 0;
                            break;

                        case fldId._CONST_LOT_ZEN_USE:
                            // A check-style cell whose new-row default is false. The field below
                            // it in column 15 is plain text.
                            fld.Retu = 15;
                            fld.Dan = 0;
                            fld.CellStyleNm = C_STYLENAME_CHK;
                            fld.ValueAsNewRow = false;
                            break;

                        case fldId._CONST_LOT_KYO_USE:
                            fld.Retu = 15;
                            fld.Dan = 1;
                            fld.CellStyleNm = C_STYLENAME_TEXT;
                            fld.ValueAsNewRow = "";
                            break;

                        // This case is reached when a displayed-range enum value has no case
                        // above. The method returns -255 with m_SpdInfo only partly filled, so the
                        // caller must stop on that code.
                        default:
                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" + "\r\n" + "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。";
                            return Ret;
                    }


                    //----- 画面表示するCoolスプレッドの列数を更新 ----------
                    if ((fld.Retu + fld.ColSpan) > m_SpdInfo.ColCnt_Dsp)
                    {
                        // ColCnt_All follows ColCnt_Dsp here so the hidden columns start right
                        // after the last display column. For example, _CONST_RECKAKU with Retu 2
                        // and ColSpan 3 raises both counters to at least 5.
                        m_SpdInfo.ColCnt_Dsp = fld.Retu + fld.ColSpan;
                        m_SpdInfo.ColCnt_All = fld.Retu + fld.ColSpan;
                    }
                }


                //----- スプレッドの非表示項目情報を設定 -----------------------------------------
                int i_ColumnNo = m_SpdInfo.ColCnt_Dsp;
                // Hidden fields are packed two per column, upper then lower, starting at column
                // ColCnt_Dsp. j_Row starts at -1 so the first increment gives tier 0.
                int j_Row = -1;

                for (int I = (int)fldId._CONST_COOL_DATA01; I <= (int)fldId._MAX_CNT - 1; I++)
                {
                    // Trace: the first hidden field goes to (ColCnt_Dsp, 0) and a second to
                    // (ColCnt_Dsp, 1). A third pushes j_Row to 2, which resets it to 0 and moves
                    // to the next column.
                    j_Row = j_Row + 1;
                    if (j_Row > 1)
                    {
                        //----- 列インデックスの更新 ------
                        j_Row = 0;
                        i_ColumnNo = i_ColumnNo + 1;
                    }

                    ref SpdComm2.gtypSpdFldInfo fld = ref m_SpdInfo.Fld[I];
                    fld.Initialize();
                    fld.Nm = ((fldId)I).ToString();
                    fld.Retu = i_ColumnNo;
                    fld.Dan = j_Row;
                    // Hidden fields get IsDisp false. SpdInitialize hides every column from
                    // ColCnt_Dsp onward.
                    fld.IsDisp = false;
                    fld.IsSkip = true;
                    fld.CanEditAsNewRow = false;

                    //----- スプレッド項目の列挙子により、値を再設定 -----
                    switch ((fldId)I)
                    {
                        //--- スプレッド項目のデータ参照用 Col 設定 ---
                        case fldId._CONST_COOL_DATA01:
                            // Only _CONST_COOL_DATA01 has a case, so on success it is the only
                            // hidden field, with an integer style and a new-row default of 0.
                            fld.CellStyleNm = C_STYLENAME_INTEGER;
                            fld.ValueAsNewRow = 0;
                            break;

                        // Any other enum value between _CONST_COOL_DATA01 and _MAX_CNT - 1 ends
                        // the method here with -255.
                        default:
                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" + "\r\n" + "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。";
                            return Ret;
                    }

                    //----- スプレッドシート全体の列数を更新 -----
                    if ((fld.Retu + 1) > m_SpdInfo.ColCnt_All)
                    {
                        // Because the success path allows only _CONST_COOL_DATA01 at (ColCnt_Dsp,
                        // 0), ColCnt_All ends as ColCnt_Dsp + 1.
                        m_SpdInfo.ColCnt_All = fld.Retu + 1;
                    }
                }

                //----- 関数終了処理 --------------------------------------------------------------
                Ret = 0;
            }
            catch (Exception ex)
            {
                // GetFrame(0) of a fresh StackTrace is this method. The message therefore ends
                // with the declaring class name and the method name, and every catch in this file
                // builds it the same way.
                StackFrame StMsg = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" +
                            StMsg.GetMethod().ReflectedType.ToString() + "\r\n" + StMsg.GetMethod().Name;
            }

            return Ret;
        }
        #endregion

        #region "ショートカットキー設定（全画面処理）"
        /// <summary>
        /// ショートカットキー設定（全画面処理）
        /// </summary>
        /// <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
        /// <returns></returns>
        private int SetShortcutsAll(ref string PO_ErrMsg)
        {
            // Same return convention as SetSpdInfo: -255 until the call succeeds.
            int Ret = -255;
            // The list stays empty, so SetShortcuts receives an empty key array from this method.
            List<string> arrList = new List<string>();

            try
            {
                PO_ErrMsg = "";

                //----- 入力キー値をリストへ追加 ----------------------------------------------
                arrList.Clear();


                //----- ショートカットキーの生成 --------------------------------------------------
                Form frmTemp = this;
                // `this` cannot be passed by ref, so the form goes through a local. The shortcut
                // component is copied out and written back after the call, so a replacement made
                // inside SetShortcuts takes effect.
                GrapeCity.Win.Editors.GcShortcut shortcutTemp = this.GcShortcut1;
                CtlDef.SetShortcuts(ref frmTemp, ref shortcutTemp, arrList.ToArray(), false);
                this.GcShortcut1 = shortcutTemp;


                //----- 関数終了処理 --------------------------------------------------------------
                Ret = 0;
            }
            catch (Exception ex)
            {
                StackFrame StMsg = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" +
                            StMsg.GetMethod().ReflectedType.ToString() + "\r\n" + StMsg.GetMethod().Name;
            }

            return Ret;
        }
        #endregion

        #region "共通基盤処理設定による画面表示設定"
        /// <summary>
        /// 運用に応じて画面を設定する
        /// </summary>
        /// <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
        /// <returns></returns>
        private int DispSetting_By_Unyou(ref string PO_ErrMsg)
        {
            // -255 unless the block completes.
            int iRet = -255;

            try
            {
                PO_ErrMsg = "";

                //------------------------------------------
                //(1)ロット管理不要時の項目設定
                //------------------------------------------
                if (FK01.gunyLOT_YOUHI != FKDef.genmLotYouhi.Need)
                {
                    // When the lot setting is anything other than Need, the slip number and line
                    // number fields are switched off in m_SpdInfo and their header captions
                    // blanked. The header cell is addressed by the same (Dan, Retu) pair
                    // SetSpdInfo assigned.
                    ref SpdComm2.gtypSpdFldInfo fld1 = ref this.m_SpdInfo.Fld[(int)fldId._CONST_DENPYO_NO];
                    fld1.IsYuko = false;             //有効判定
                    fld1.IsDisp = false;             //表示判定
                    fld1.IsSkip = true;              //Skip判定
                    // Only the caption is cleared here. Column visibility comes from IsDisp in
                    // SpdInitialize, so column 7 is hidden only if SpdInitialize runs after this
                    // method.
                    this.spd1_Main.ColumnHeader.Cells[fld1.Dan, fld1.Retu].Value = "";

                    ref SpdComm2.gtypSpdFldInfo fld2 = ref this.m_SpdInfo.Fld[(int)fldId._CONST_GYO_NO];
                    fld2.IsYuko = false;             //有効判定
                    fld2.IsDisp = false;             //表示判定
                    fld2.IsSkip = true;              //Skip判定
                    // Same treatment for the line number field on the lower tier of column 7.
                    this.spd1_Main.ColumnHeader.Cells[fld2.Dan, fld2.Retu].Value = "";
                }


                //----- 関数終了処理 --------------------------------------------------------------
                iRet = 0;
            }
            catch (Exception ex)
            {
                StackFrame StMsg = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" +
                            StMsg.GetMethod().ReflectedType.ToString() + "\r\n" + StMsg.GetMethod().Name;
            }

            return iRet;
        }

        /// <summary>
        /// 共通基盤の入出庫関連ファイルを読み込んだ情報をもとに、伝票機能選択情報による画面表示設定
        /// </summary>
        /// <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
        /// <returns></returns>
        private int DispSetting_By_DenpyoKinou(ref string PO_ErrMsg)
        {
            // -255 unless the block completes.
            int iRet = -255;

            try
            {
                PO_ErrMsg = "";


                //------------------------------------------
                //(1)企画/預区分タイトルの設定
                //------------------------------------------
                ref SpdComm2.gtypSpdFldInfo fld = ref this.m_SpdInfo.Fld[(int)fldId._CONST_TANABAN];
                // The caption of the lower-tier header cell in column 1, above _CONST_TANABAN, is
                // replaced with FK01.gstrKIKAKU_TITLE.
                this.spd1_Main.ColumnHeader.Cells[fld.Dan, fld.Retu].Value = FK01.gstrKIKAKU_TITLE;


                //------------------------------------------
                //(2)摘要設定可否の判定
                //------------------------------------------
                this.lblTekiyou_Title.Visible = FK01.gkinoNYUSYUKO_USE_TEKIYOU;
                // One flag drives both Enabled and Visible of the three labels; the title label
                // gets Visible only. ShrinkHeaderPanel judges panels by child Visible, so these
                // must be set before it runs for hidden labels to collapse their panel.
                lblTekiCd.Enabled = FK01.gkinoNYUSYUKO_USE_TEKIYOU;
                lblTekiCd.Visible = FK01.gkinoNYUSYUKO_USE_TEKIYOU;
                lblTekiNm1.Enabled = FK01.gkinoNYUSYUKO_USE_TEKIYOU;
                lblTekiNm1.Visible = FK01.gkinoNYUSYUKO_USE_TEKIYOU;
                lblTekiNm2.Enabled = FK01.gkinoNYUSYUKO_USE_TEKIYOU;
                lblTekiNm2.Visible = FK01.gkinoNYUSYUKO_USE_TEKIYOU;


                //----- 関数終了処理 --------------------------------------------------------------
                iRet = 0;
            }
            catch (Exception ex)
            {
                StackFrame StMsg = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" +
                            StMsg.GetMethod().ReflectedType.ToString() + "\r\n" + StMsg.GetMethod().Name;
            }

            return iRet;
        }
        #endregion

        #region "画面表示設定"
        /// <summary>
        /// 上部panelの表示設定を変更
        /// </summary>
        /// <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
        /// <returns></returns>
        private int ShrinkHeaderPanel(ref string PO_ErrMsg)
        {
            // -255 unless the block completes.
            int iRet = -255;
            bool f_IsVisible;                        //Visible判定（True …表示　/　False …非表示）
            // Tracks the lowest bottom edge found among the panels, starting from 0.
            int i_PnlBottom = 0;                     //下の座標

            try
            {
                PO_ErrMsg = "";

                //----- 区分ごとのpanelの表示設定の判定 ------------------------------------------
                foreach (Control ctl in pnlHd.Controls)
                {
                    // The exact runtime type name must be "Panel". Subclasses, other containers
                    // and deeper nesting under pnlHd are not examined.
                    if (ctl.GetType().Name == "Panel")
                    {
                        //----- 子コンポーネントのVisibleを判定 ------
                        f_IsVisible = false;
                        // A panel counts as used if any direct child reports Visible. In WinForms
                        // Visible reads false while any ancestor is hidden, so the result depends
                        // on the form's visibility when this runs.
                        foreach (Control ctl2 in ctl.Controls)
                        {
                            if (ctl2.Visible)
                            {
                                f_IsVisible = true;
                                break;
                            }
                        }

                        //----- 非表示コンポーネントを非活性に -----
                        if (!f_IsVisible)
                        {
                            // An empty panel is disabled and collapsed to height 0 but not moved,
                            // so its Top still counts in the bottom calculation below.
                            ctl.Enabled = false;
                            ctl.Height = 0;
                        }
                    }
                }


                //----- 画面表示サイズの設定 ------------------------------------------------------
                //----  panelの末尾の座標を取得
                foreach (Control ctl in pnlHd.Controls)
                {
                    // Example: panels ending at 60 and 120 give i_PnlBottom 120, so grpHd becomes
                    // 157 high. With no Panel children it stays 0 and grpHd becomes 37.
                    if (ctl.GetType().Name == "Panel")
                    {
                        if ((ctl.Top + ctl.Height) > i_PnlBottom)
                        {
                            i_PnlBottom = ctl.Top + ctl.Height;
                        }
                    }
                }

                //----- panelの末尾の座標から画面サイズ（底辺）を決定
                this.grpHd.Height = (i_PnlBottom + 37);


                //----- 関数終了処理 --------------------------------------------------------------
                iRet = 0;
            }
            catch (Exception ex)
            {
                StackFrame StMsg = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" +
                            StMsg.GetMethod().ReflectedType.ToString() + "\r\n" + StMsg.GetMethod().Name;
            }

            return iRet;
        }


        /// <summary>
        /// スプレッド初期化処理
        /// </summary>
        /// <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
        /// <returns></returns>
        private int SpdInitialize(ref string PO_ErrMsg)
        {
            // -255 unless the block completes.
            int iRet = -255;

            try
            {
                PO_ErrMsg = "";


                //------------------------------------------
                //(1)スプレッド共通設定
                //------------------------------------------
                //----- タブストリップの表示設定 ----
                this.spd1.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always;

                //----- スプレッドを表示領域に埋め込む ----
                this.spd1.Dock = DockStyle.Fill;

                //----- スプレッド共通のフォーカス時の色変更イベント登録 ----
                FarPoint.Win.Spread.FpSpread spdTemp = this.spd1;
                // The spreadsheet passes through a local because the helper takes it by ref. It is
                // written back in case the helper replaced it, and the same pattern repeats for
                // the input map.
                SpdComm.SetFocusIndicator(ref spdTemp);
                this.spd1 = spdTemp;

                //----- 入力マップの変更 ----
                spdTemp = this.spd1;
                SpdComm.ChangeInputmap(ref spdTemp);
                this.spd1 = spdTemp;

                //----- 選択ブロック化オプションを使用禁止に ------
                this.spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None;


                //------------------------------------------
                //(2)スプレッド(メイン)初期化処理
                //------------------------------------------
                FarPoint.Win.Spread.SheetView sheet = this.spd1_Main;
                //----- シートの操作設定 ------
                sheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1;
                // Single-cell selection and ReadOnly mode make the main sheet a display-only grid.
                sheet.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single;
                sheet.SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell;
                sheet.OperationMode = FarPoint.Win.Spread.OperationMode.ReadOnly;

                sheet.Columns[-1].Resizable = false;           //ヘッダ行自体がずれるので、スプレッドは「行・列のサイズ変更不可」に
                sheet.RowHeader.Columns[-1].Resizable = false; //ヘッダ行自体がずれるので、スプレッドは「行・列のサイズ変更不可」に
                sheet.Rows.Default.Height = 20f;               //行高
                sheet.Rows[-1].Resizable = false;              //ヘッダ行自体がずれるので、スプレッドは「行・列のサイズ変更不可」に
                sheet.ColumnHeader.Rows[-1].Resizable = false; //ヘッダ行自体がずれるので、スプレッドは「行・列のサイズ変更不可」に

                //----- sheetに表示するColを設定 ----
                sheet.ColumnCount = m_SpdInfo.ColCnt_All;
                // Requires a successful SetSpdInfo. The columns from ColCnt_Dsp to ColCnt_All - 1
                // hold the hidden data field, which is one column on the success path.
                sheet.Columns[m_SpdInfo.ColCnt_Dsp, m_SpdInfo.ColCnt_All - 1].Visible = false;

                //----- sheetに表示するColを設定（表示判定） ----
                bool[] IsVisible = new bool[m_SpdInfo.ColCnt_Dsp];
                int i;
                int j;
                for (j = 0; j <= IsVisible.Length - 1; j++)
                {
                    IsVisible[j] = false;
                }

                //----- 項目ごとのループ ----
                for (i = 0; i <= (int)fldId._CONST_COOL_DATA01 - 1; i++)
                {
                    // Each displayed-range field with IsDisp set marks its columns Retu to Retu +
                    // ColSpan - 1 as used. For example _CONST_RECKAKU marks 2, 3 and 4.
                    ref SpdComm2.gtypSpdFldInfo fld = ref m_SpdInfo.Fld[i];
                    //----- 表示項目のみVisibleをTrueに ----
                    if (fld.IsDisp)
                    {
                        for (j = fld.Retu; j <= fld.Retu + fld.ColSpan - 1; j++)
                        {
                            IsVisible[j] = true;
                        }
                    }
                }

                //----- sheetに表示するColを設定（表示有無を「非表示」に変更） ----
                for (j = 0; j <= IsVisible.Length - 1; j++)
                {
                    // Columns that no displayed field occupies are hidden. This loop only hides;
                    // it never sets a column back to visible.
                    if (!IsVisible[j])
                    {
                        this.spd1_Main.Columns[j].Visible = false;
                    }
                }


                //----- 関数終了処理 --------------------------------------------------------------
                iRet = 0;
            }
            catch (Exception ex)
            {
                StackFrame StMsg = new StackTrace().GetFrame(0);

                PO_ErrMsg = ex.Message + "\r\n\r\n" +
                            StMsg.GetMethod().ReflectedType.ToString() + "\r\n" + StMsg.GetMethod().Name;
            }

            return iRet;
        }
        #endregion

        #region "共通処理"
        /// <summary>
        /// Maps a header slip-type code to a processing name. Any unlisted code, including null,
        /// yields "(不明)".
        /// </summary>
        private string GetSyoriKbnNm(string PI_HdDenkuCd)
        {
            switch (PI_HdDenkuCd)
            {
                case "711": return "入庫処理";
                case "712": return "出庫処理";
                case "710": return "倉庫間移動";
                case "713": return "棚卸処理";
                case "714": return "加工振替";
                default: return "(不明)";
            }
        }

        /// <summary>
        /// 倉庫番地の表示設定をダイナミックに変更するファンクション
        /// </summary>
        /// <param name="PI_HdDenkuCd">伝区</param>
        private void ChangeSoukoVisible(string PI_HdDenkuCd)
        {
            // 711 shows only the 入 labels, 712 and 713 only the 出 labels, and 710 shows both. Any
            // other code, 714 included, hides all six.
            switch (PI_HdDenkuCd)
            {
                case "711":
                    this.lblNyuSouko_Title.Visible = true;
                    this.lblNyuSoukoCd.Visible = true;
                    this.lblNyuSoukoRm.Visible = true;
                    this.lblSyuSouko_Title.Visible = false;
                    this.lblSyuSoukoCd.Visible = false;
                    this.lblSyuSoukoRm.Visible = false;
                    break;

                case "712":
                    this.lblNyuSouko_Title.Visible = false;
                    this.lblNyuSoukoCd.Visible = false;
                    this.lblNyuSoukoRm.Visible = false;
                    this.lblSyuSouko_Title.Visible = true;
                    this.lblSyuSoukoCd.Visible = true;
                    this.lblSyuSoukoRm.Visible = true;
                    break;

                case "710":
                    this.lblNyuSouko_Title.Visible = true;
                    this.lblNyuSoukoCd.Visible = true;
                    this.lblNyuSoukoRm.Visible = true;
                    this.lblSyuSouko_Title.Visible = true;
                    this.lblSyuSoukoCd.Visible = true;
                    this.lblSyuSoukoRm.Visible = true;
                    break;

                case "713":
                    this.lblNyuSouko_Title.Visible = false;
                    this.lblNyuSoukoCd.Visible = false;
                    this.lblNyuSoukoRm.Visible = false;
                    this.lblSyuSouko_Title.Visible = true;
                    this.lblSyuSoukoCd.Visible = true;
                    this.lblSyuSoukoRm.Visible = true;
                    break;

                default:
                    this.lblNyuSouko_Title.Visible = false;
                    this.lblNyuSoukoCd.Visible = false;
                    this.lblNyuSoukoRm.Visible = false;
                    this.lblSyuSouko_Title.Visible = false;
                    this.lblSyuSoukoCd.Visible = false;
                    this.lblSyuSoukoRm.Visible = false;
                    break;
            }


            //---加工振替の場合のみ、該当列を表示
            if (PI_HdDenkuCd == "714")
            {
                // Code 714 shows the _CONST_SIIREBIN column, overriding what SpdInitialize
                // decided. Its lower-tier neighbour _CONST_DEN_BIN_NO becomes visible with it.
                this.spd1_Main.Columns[this.m_SpdInfo.Fld[(int)fldId._CONST_SIIREBIN].Retu].Visible = true;
                return;
            }
            // Every other code hides that column, together with the field that shares it.
            this.spd1_Main.Columns[this.m_SpdInfo.Fld[(int)fldId._CONST_SIIREBIN].Retu].Visible = false;
        }
        #endregion

        #region "モード変更"
        /// <summary>
        /// 各ボタンの活・非活設定などの変更
        /// </summary>
        /// <param name="PI_Mode">モード</param>
        private void SubChangeMode(MyMode PI_Mode)
        {
            // Despite its name, f_Mode holds error text. A non-empty value is shown as a warning
            // in the finally block.
            string f_Mode = "";

            try
            {
                Control ctlTemp;
                switch (PI_Mode)
                {
                    //--- システムエラー画面 ---
                    case MyMode.InitErr:
                        // InitErr hides and disables every group and the history labels, leaving
                        // only the base form.
                        this.grpKey.Enabled = false;
                        this.grpKey.Visible = false;
                        this.grpHd.Enabled = false;
                        this.grpHd.Visible = false;
                        this.grpBd.Enabled = false;
                        this.grpBd.Visible = false;
                        this.pnlRireki.Enabled = false;
                        this.pnlRireki.Visible = false;
                        this.lblMntPgId.Visible = false;
                        this.lblMntPcNm.Visible = false;

                        //----- F6ボタン ----
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse);
                        break;


                    //--- 入力モード(初期状態) ---
                    case MyMode.KeyInp:
                        //----- [活性・表示] Key値表示パネル ----
                        this.grpKey.Enabled = true;
                        this.grpKey.Visible = true;
                        ctlTemp = this.pnlKey;
                        // Every listed input type and button under pnlKey is enabled, descending
                        // into nested panels and group boxes.
                        SetChildCtrlEnabled(ref ctlTemp, true);

                        //----- [非活性・非表示] ヘッダ部  ----
                        this.grpHd.Enabled = false;
                        this.grpHd.Visible = false;
                        //----- [非活性・非表示] 明細部  ----
                        this.grpBd.Enabled = false;
                        this.grpBd.Visible = false;
                        //----- [非活性・非表示] 履歴表示パネル ----
                        this.pnlRireki.Enabled = false;
                        this.pnlRireki.Visible = false;
                        this.lblMntPgId.Visible = false;
                        this.lblMntPcNm.Visible = false;

                        //----- F6ボタン ----
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse);
                        break;


                    case MyMode.RirekiDsp:
                        //----- [表示・子コントロール非活性] Key値表示パネル ----
                        this.grpKey.Enabled = true;
                        this.grpKey.Visible = true;
                        ctlTemp = this.pnlKey;
                        // The key panel stays visible, but its inputs are disabled so the key
                        // cannot be changed while details are shown.
                        SetChildCtrlEnabled(ref ctlTemp, false);

                        //----- [活性・表示] ヘッダ部  ----
                        this.grpHd.Enabled = true;
                        this.grpHd.Visible = true;
                        //----- [活性・表示] 明細部  ----
                        this.grpBd.Enabled = true;
                        this.grpBd.Visible = true;
                        //----- [活性・表示] 履歴表示パネル ----
                        this.pnlRireki.Enabled = true;
                        this.pnlRireki.Visible = true;
                        this.lblMntPgId.Visible = true;
                        this.lblMntPcNm.Visible = true;

                        //----- F6ボタン ----
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.CanUse);
                        break;


                    case MyMode.QuickDsp:
                        //----- [表示・子コントロール非活性] Key値表示パネル ----
                        this.grpKey.Enabled = true;
                        this.grpKey.Visible = true;
                        ctlTemp = this.pnlKey;
                        SetChildCtrlEnabled(ref ctlTemp, false);

                        //----- [活性・表示] ヘッダ部  ----
                        this.grpHd.Enabled = true;
                        this.grpHd.Visible = true;
                        //----- [活性・表示] 明細部  ----
                        this.grpBd.Enabled = true;
                        this.grpBd.Visible = true;
                        //----- [非活性・非表示] 履歴表示パネル ----
                        this.pnlRireki.Enabled = false;
                        this.pnlRireki.Visible = false;
                        // QuickDsp hides the history panel but still shows the two maintenance
                        // labels.
                        this.lblMntPgId.Visible = true;
                        this.lblMntPcNm.Visible = true;

                        //----- F6ボタン ----
                        SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, FRM_COM01_001.SyoriBtnState.OutOfUse);
                        break;


                    default:
                        // An unlisted mode changes no controls and only sets the warning text.
                        // m_Mode is still overwritten with it after the switch.
                        f_Mode = "入力パラメータが不正です。" + "\r\n" + "PI_Mode = " + ((int)PI_Mode).ToString() + "  SubChangeModeプロシージャ";
                        break;
                }


                //----- モード退避 --------------------------------------------------------------
                this.m_Mode = PI_Mode;
            }
            catch (Exception ex)
            {
                // If an exception occurs partway through, the controls may be left half-switched
                // and m_Mode keeps its previous value.
                StackFrame StMsg = new StackTrace().GetFrame(0);
                f_Mode = ex.Message + "\r\n\r\n" +
                         StMsg.GetMethod().ReflectedType.ToString() + "\r\n" + StMsg.GetMethod().Name;
            }
            finally
            {
                // Runs for both an unlisted mode and an exception, so either one produces a single
                // warning box.
                if (f_Mode != "")
                {
                    MessageBox.Show(f_Mode, "入出庫参照", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>
        /// 指定した親コントロール上のコントロールに対して活・非活設定を変更する
        /// </summary>
        /// <param name="PI_Container">親コントロール</param>
        /// <param name="PI_ChildEnabled">子コントロールの活・非活</param>
        private void SetChildCtrlEnabled(ref Control PI_Container, bool PI_ChildEnabled)
        {
            // Only direct children are visited at this level. Nested Panel and GroupBox containers
            // are handled by recursion.
            foreach (Control ctlItem in PI_Container.Controls)
            {
                // Copied to a local because a foreach iteration variable cannot be passed by ref
                // to the recursive call.
                Control ctl = ctlItem;
                // TypeName gives the exact runtime class name, so only these names match.
                // Subclasses with other names, labels and other controls are left unchanged.
                switch (Microsoft.VisualBasic.Information.TypeName(ctl))
                {
                    case "Ctl_GcColorText":
                    case "Ctl_GcColorNum":
                    case "Ctl_GcColorDate":
                    case "Ctl_GcColorCombo":
                    case "Ctl_GcCdBox":
                    case "Ctl_ColorCheck":
                    case "Ctl_ColorRadio":
                    case "Button":
                        ctl.Enabled = PI_ChildEnabled;
                        break;
                    case "Panel":
                    case "GroupBox":
                        // A container's own Enabled is never changed; only the matching controls
                        // inside it are. Containers with no children are skipped.
                        if (ctl.HasChildren)
                        {
                            SetChildCtrlEnabled(ref ctl, PI_ChildEnabled);
                        }
                        break;
                }
            }
        }
        #endregion
    }
}
