/*
 * Looks up a slip by number, shows a memo dialog, and prepares the layout of the spread grid for
 * this screen. On the slip-number box, Space or F4 opens the slip picker, and Return runs
 * validation and falls back to the picker when the box is still empty. Both paths copy one
 * FK03Sir.gtypFK03Sir record into the header labels and m_nDataNo. For the grid, SpdMakeNamedStyle
 * registers named cell styles on spd1, SetSpdInfo fills m_SpdInfo with each field's column, row
 * and style name, and DispSetting_By_Unyou then hides two fields depending on the lot setting.
 * DispSetting_By_Unyou reads m_SpdInfo.Fld, so it has to run after SetSpdInfo has allocated and
 * filled that array.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Windows.Forms;
using GrapeCity.Win.Editors;
using FarPoint.Win.Spread.CellType;
using FarPoint.Win.Spread;

namespace MiteRio
{
    public partial class FRM_DR31_001 : FRM_COM01_001
    {
        // 登録、修正、削除、他 取消
        private void txtDenNo_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
            {
                //伝票参照の具体的なロジックは、FK03Sir関数群の返値部分で定義している。そちらを参照してください。
                // | ロジックの流れ               |
                // | 伝票番号を指定して、該当伝票があるかどうかを見に行く |

                // 参照に使用する構造体
                List<FK03Sir.gtypFK03Sir> typFK03Sir = new List<FK03Sir.gtypFK03Sir>();
                // The first switch only handles Space and F4, which open the slip picker; Return
                // is handled by the second switch.
                switch (e.KeyCode)
                {
                    case System.Windows.Forms.Keys.Space:
                    case System.Windows.Forms.Keys.F4:
                        {
                            // When the box is read-only, the key is left unhandled and nothing is
                            // looked up.
                            if (txtDenNo.ReadOnly)
                            {
                                return;
                            }
                            // Marking the key as handled stops the space or F4 from reaching the
                            // text box itself.
                            e.Handled = true;
                            // ShowSansyo takes the owner form by ref, so this form is first copied
                            // into a local variable.
                            Form frmSv = this;
                            // 伝票参照(該当なしはメッセージBOXにて通知)
                            int Ret = FK03Sir.ShowSansyo(ref frmSv, ref typFK03Sir, FK03Sir.genmFK03InitialCond_KeijoFl.Any, false, false, FK03Sir.genmFK03SirInitialCond_LogData.Include);
                            // After the picker closes, FK01_FncToTopGamen is given this form's
                            // handle so the screen is brought back to the front; the handle and
                            // the empty string are copied into locals because the call takes them
                            // by ref.
                            IntPtr tmpHandle = Handle;
                            string wp0 = "";
                            FK01.FK01_FncToTopGamen(ref tmpHandle, ref wp0);
                            // A return of 0 means a slip was chosen; only the first element of the
                            // result list is used.
                            if (Ret == 0)
                            {
                                txtDenNo.Text = Conversions.ToString(typFK03Sir[0].DEN_NO);
                                // Clearing Modified means the next Validating event will not look
                                // up the number that was just set by code.
                                txtDenNo.Modified = false;
                                m_nDataNo = typFK03Sir[0].DATA_NO;
                                var saveTypFK03Sir = typFK03Sir[0];
                                lblHtuNo.Text = saveTypFK03Sir.HTU_NO;
                                lblJyuNo.Text = saveTypFK03Sir.JYU_NO;
                                lblSirskCd.Text = saveTypFK03Sir.SIRSK_CD;
                                lblSirskNm1.Text = saveTypFK03Sir.SIRSK_NM1;
                                lblSirskNm2.Text = saveTypFK03Sir.SIRSK_NM2;
                                SetZeiKbnText(saveTypFK03Sir.GENKAKE_FL, saveTypFK03Sir.TAX_PROC_FL);

                                // m_bAutoDenpyoBox records whether the slip was filled in from the
                                // picker; it is set back to false when the picker returns nonzero.
                                m_bAutoDenpyoBox = true;
                                // The history display is only refreshed when a slip was actually
                                // chosen.
                                SubModeRirekiDsp();
                            }
                            else
                            {
                                m_bAutoDenpyoBox = false;
                            }

                            break;
                        }
                }

                // The second switch handles Return: validate what was typed, and open the picker
                // only if that left the box empty.
                switch (e.KeyCode)
                {
                    case System.Windows.Forms.Keys.Return:
                        {
                            e.Handled = true;
                            // Validation is called directly with a null CancelEventArgs;
                            // txtDenNo_Validating never reads its second argument, so null is
                            // accepted.
                            txtDenNo_Validating(RuntimeHelpers.GetObjectValue(sender), null);
                            // The box is empty here either because nothing was typed or because
                            // validation found no slip and cleared it; in both cases the picker is
                            // offered.
                            if (Operators.CompareString(Strings.Trim(txtDenNo.Text), "", false) == 0)
                            {
                                // 伝票参照(該当なしはメッセージBOXにて通知)
                                Form frmSv = this;
                                // Same picker call as the Space/F4 path, with the same initial
                                // conditions.
                                int ret2 = FK03Sir.ShowSansyo(ref frmSv, ref typFK03Sir, FK03Sir.genmFK03InitialCond_KeijoFl.Any, false, false, FK03Sir.genmFK03SirInitialCond_LogData.Include);
                                IntPtr tmpDispHandle = Handle;
                                string wp02 = "";
                                // As in the Space/F4 path, this screen is brought back to the
                                // front after the picker closes.
                                FK01.FK01_FncToTopGamen(ref tmpDispHandle, ref wp02);

                                // A result of 0 means a slip was chosen, and its first record
                                // fills the header in the same way as the Space/F4 path.
                                if (ret2 == 0)
                                {
                                    var saveTypFK03Sir = typFK03Sir[0];
                                    txtDenNo.Text = Conversions.ToString(saveTypFK03Sir.DEN_NO);
                                    // Modified is reset so this value set by code does not trigger
                                    // another lookup on validation.
                                    txtDenNo.Modified = false;
                                    m_nDataNo = saveTypFK03Sir.DATA_NO;
                                    lblHtuNo.Text = saveTypFK03Sir.HTU_NO;
                                    lblJyuNo.Text = saveTypFK03Sir.JYU_NO;
                                    lblSirskCd.Text = saveTypFK03Sir.SIRSK_CD;
                                    lblSirskNm1.Text = saveTypFK03Sir.SIRSK_NM1;
                                    lblSirskNm2.Text = saveTypFK03Sir.SIRSK_NM2;
                                    SetZeiKbnText(saveTypFK03Sir.GENKAKE_FL, saveTypFK03Sir.TAX_PROC_FL);

                                    // The slip came from the picker, so the flag is set; the else
                                    // branch clears it when nothing was chosen.
                                    m_bAutoDenpyoBox = true;
                                }
                                else
                                {
                                    m_bAutoDenpyoBox = false;
                                }
                            }

                            // The history display runs whenever the box now holds a number. For
                            // example, if 1234 is typed and Return pressed, validation finds the
                            // slip, the box is not empty, the picker is skipped, and
                            // SubModeRirekiDsp runs once.
                            if (Operators.CompareString(Strings.Trim(txtDenNo.Text), "", false) != 0)
                            {
                                SubModeRirekiDsp();
                            }

                            break;
                        }
                }
            }

        // 伝票番号
        private void txtDenNo_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // ErrMsg is filled by GetDenpyoLstWithLog and shown only on failure.
            string ErrMsg = "";
            int ret;

            // The lookup only runs when the user has edited the text; every path that sets the
            // text in code clears Modified, so changes made by code are not looked up again.
            if (txtDenNo.Modified == true)
            {
                //伝票参照の具体的なロジックは、FK03Sir関数群の返値部分で定義している。そちらを参照してください。
                // | ロジックの流れ               | 
                // | 伝票番号を指定して、該当伝票があるかどうかを見に行く |
                {
                    // A new list is built for each validation, so results from an earlier lookup
                    // cannot leak into this one.
                    List<FK03Sir.gtypFK03Sir> typFK03Sir = new List<FK03Sir.gtypFK03Sir>();
                    // An empty box skips the lookup and clears the header, through the else branch
                    // below.
                    if (Operators.CompareString(txtDenNo.Text, "", false) != 0)
                    {
                        // The typed text is converted with Conversions.ToInteger before the
                        // lookup, so the box is expected to hold an integer slip number.
                        ret = FK03Sir.GetDenpyoLstWithLog(Conversions.ToInteger(txtDenNo.Text), ref typFK03Sir, ref ErrMsg);
                        // A return of 0 means at least one matching record was found.
                        if (ret == 0)
                        {
                            // More than one record can share a slip number; ShowSansyoForDenNo
                            // then lets the user choose one and writes its position back through
                            // sansyo_index. With a single match, index 0 is used directly.
                            int sansyo_index = 0;
                            if (typFK03Sir.Count > 1)
                            {
                                ShowSansyoForDenNo(typFK03Sir, ref sansyo_index);
                            }

                            // The chosen record is copied once, and each header label is filled
                            // from that copy.
                            var saveTypFK03Sir = typFK03Sir[sansyo_index];
                            // The text is rewritten from the record's DEN_NO, so it shows the
                            // stored number, for example without extra spaces.
                            txtDenNo.Text = Conversions.ToString(saveTypFK03Sir.DEN_NO);
                            m_nDataNo = saveTypFK03Sir.DATA_NO;
                            lblHtuNo.Text = saveTypFK03Sir.HTU_NO;
                            lblJyuNo.Text = saveTypFK03Sir.JYU_NO;
                            lblSirskCd.Text = saveTypFK03Sir.SIRSK_CD;
                            lblSirskNm1.Text = saveTypFK03Sir.SIRSK_NM1;
                            lblSirskNm2.Text = saveTypFK03Sir.SIRSK_NM2;
                            // SetZeiKbnText builds the tax label from the record's two flags.
                            SetZeiKbnText(saveTypFK03Sir.GENKAKE_FL, saveTypFK03Sir.TAX_PROC_FL);
                        }
                        else
                        {
                            // On a failed lookup, the box, m_nDataNo and every header label are
                            // cleared, so no data from an earlier slip stays on screen.
                            txtDenNo.Text = "";
                            m_nDataNo = 0;
                            lblHtuNo.Text = "";
                            lblJyuNo.Text = "";
                            lblSirskCd.Text = "";
                            lblSirskNm1.Text = "";
                            lblSirskNm2.Text = "";
                            lblZeiKbn.Text = "";
                            // A return code of 15 clears the fields without a message box; any
                            // other nonzero code shows ErrMsg.
                            if (ret != 15)
                            {
                                MessageBox.Show(ErrMsg, "仕入参照", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                            }
                        }
                    }
                    else
                    {
                        // An empty box clears the same set of fields as a failed lookup, but
                        // without a message.
                        txtDenNo.Text = "";
                        m_nDataNo = 0;
                        lblHtuNo.Text = "";
                        lblJyuNo.Text = "";
                        lblSirskCd.Text = "";
                        lblSirskNm1.Text = "";
                        lblSirskNm2.Text = "";
                        lblZeiKbn.Text = "";
                    }
                }

                // Modified is cleared once the lookup is done, so leaving the box again without
                // editing does not repeat it.
                txtDenNo.Modified = false;
            }
        }

        // 名前空間を使わないとClassが二重定義されていると怒られる
        private void btnMemo_Click(object sender, EventArgs e)
        {
            // ErrMsg stays empty unless an exception is caught, and the finally block only shows
            // it when it is not empty.
            string ErrMsg = "";

            // The dialog variable is declared outside the try so the finally block can still
            // dispose it if an exception is thrown.
            MiteRio.FRM_DR31_002 frm = null;

            try
            {
                frm = new MiteRio.FRM_DR31_002();
                // The dialog is shown modally with this form as its owner, so this screen waits
                // until it closes.
                frm.ShowDialog(this);
                frm.Dispose();
                // Setting frm to null after disposing tells the finally block there is nothing
                // left to clean up.
                frm = null;
                // After the dialog, focus moves forward to the next tab-stop control after
                // btnMemo, wrapping around at the end.
                SelectNextControl(btnMemo, true, true, true, true);
            }
            catch (Exception ex)
            {
                // Exceptions are turned into a message that holds the exception text plus the
                // class and method name from stack frame 0, which is this method.
                ProjectData.SetProjectError(ex);
                var exception = ex;
                var stFrame = new StackTrace().GetFrame(0);
                ErrMsg = exception.Message + "\r\n\r\n" + stFrame.GetMethod().ReflectedType.ToString() + "\r\n" + stFrame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                // frm is only non-null here if an exception happened before the normal dispose;
                // any error thrown while disposing is caught and dropped.
                if (frm != null)
                {
                    {
                        try
                        {
                            frm.Dispose();
                            frm = null;
                        }
                        catch (Exception ex2)
                        {
                            ProjectData.SetProjectError(ex2);
                            var exception2 = ex2;
                            ProjectData.ClearProjectError();
                        }
                    }
                }

                // The error message is shown only after the dialog has been cleaned up.
                if (Operators.CompareString(ErrMsg, "", false) != 0)
                {
                    MessageBox.Show(ErrMsg, "仕入参照", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        private void spd1_EnabledChanged(object sender, EventArgs e)
            {

            }

        // スプレッド用説明表示
        private void spd1_GotFocus(object sender, EventArgs e)
        {
            // Passes the focused spread control's Name with -1 for the two remaining arguments, so
            // ShowSetumei shows the help text for the spread as a whole.
            ShowSetumei(((Control)sender).Name, -1, -1);
        }

        // ボタン押下時、共通なので、汎用メソッドで共通化
        // スタートボタン、終了ボタン、前回、他
        private void btnMove_Click(object sender, EventArgs e)
        {
            // All move buttons share this handler; the sender is cast to Button, so it should only
            // be wired to Button controls.
            SubMoveBtnSyori((Button)sender);
        }

        // F5キー押下動作
        protected override void SubF5Syori()
        {
        }

        // F6キー押下動作
        protected override void SubF6Syori()
        {
            // 初期化
            SubModeInit();
        }

        // F7キー押下動作
        protected override void SubF7Syori()
        {
        }

        // F8キー押下動作
        protected override void SubF8Syori()
        {
        }

        // F9キー押下動作
        protected override void SubF9Syori()
        {
        }

        // F10キー押下動作
        protected override void SubF10Syori()
        {
        }

        // F11キー押下動作
        protected override void SubF11Syori()
        {
        }

        // 画面固有プロパティの初期化
        private void SetNrmCtlProperty()
        {
            // Only controls under grpKey, including those in nested panels and group boxes, get
            // drop setup.
            InitChildCtrlAllowDrop(grpKey);
        }

        // 引数の親Controls内のコントロールにAllowDropの設定をする
        // グループボックスやパネルの中にコントロールが配置されているときは、そのコントロールにも作用する. 
        private void InitChildCtrlAllowDrop(params Control[] PI_Container)
        {
            int i;
            // Each container passed in is handled in turn; only its direct child controls are
            // checked here, and deeper levels are reached through recursion.
            for (i = 0; i <= PI_Container.Length - 1; i++)
            {
                foreach (Control cnt in PI_Container[i].Controls)
                {
                    // Comparing true with each type test works like a Select Case True: the first
                    // type that matches picks the branch, and controls of any other type are
                    // skipped.
                    bool switchExpr = true;
                    // For Ctl_GcColorText, drop is turned on only when it has at least one side
                    // button and the first one is visible; in every other case AllowDrop is left
                    // as it is.
                    if (switchExpr == cnt is Ctl_GcColorText)
                    {
                        // サイドボタン
                        if (((Ctl_GcColorText)cnt).SideButtons.Count > 0 && ((Ctl_GcColorText)cnt).SideButtons[0].Visible != 0)
                        {
                            // ドロップダウンボタンを使っているときだけ可
                            ((Ctl_GcColorText)cnt).DropDown.AllowDrop = true;
                        }
                    }
                    else if (switchExpr == cnt is Panel || switchExpr == cnt is GroupBox)
                    {
                        // 子ｺﾝﾄﾛｰﾙがあったら、再帰処理
                        if (cnt.HasChildren == true)
                        {
                            // Recursion passes the single child as the params array, so controls
                            // inside panels and group boxes at any depth are visited. Controls
                            // inside other container types are not entered.
                            InitChildCtrlAllowDrop(cnt);
                        }
                    }

                }
            }
        }

        // スプレッド関係
        // -------------------------------

        // スタイル登録
        // 引数    :PO_ErrMsg      O エラーメッセージ
        // 戻り値  :0  = 正常
        // 　       <0 = エラー
        private int SpdMakeNamedStyle(ref string PO_ErrMsg)
        {
            // The result starts at -255 and becomes 0 only when every style has been added; on the
            // first failure the method returns at once, and PO_ErrMsg holds the message set by
            // SpdComm.
            int ret = -255;

            try
            {
                PO_ErrMsg = "";
                // Styles are added in order, so a failure here leaves all later styles
                // unregistered on spd1.
                if (SpdComm.AddNamedStyle_CheckBox(ref spd1, C_STYLENAME_CHK, ref PO_ErrMsg, true) != 0)
                    return ret;
                // リターンキー、スペースキー押下時に編集ボックスへ移行できるか
                if (SpdComm.AddNamedStyle_Text(ref spd1, C_STYLENAME_TEXT, ref PO_ErrMsg, 255, true) != 0)
                    return ret;
                // Same text style as C_STYLENAME_TEXT (up to 255 characters), but centred; the
                // next call adds a right-aligned version.
                if (SpdComm.AddNamedStyle_Text(ref spd1, C_STYLENAME_TEXT_MID, ref PO_ErrMsg, 255, true, CellHorizontalAlignment.Center) != 0)
                    return ret;
                if (SpdComm.AddNamedStyle_Text(ref spd1, C_STYLENAME_TEXT_RIGHT, ref PO_ErrMsg, 255, true, CellHorizontalAlignment.Right) != 0)
                    return ret;
                // Dates use the short date format and are centred.
                if (SpdComm.AddNamedStyle_DateTime(ref spd1, C_STYLENAME_YMD, ref PO_ErrMsg, DateTimeFormat.ShortDate, true, CellHorizontalAlignment.Center) != 0)
                    return ret;
                // Amount style, with no decimal places.
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_KIN, 0, -999999999, 9999999999d, true, ref PO_ErrMsg) != 0)
                    return ret;
                // The plain integer style and the hide-zero variant below share the same range of
                // plus or minus 999999999; the variant passes its display options explicitly.
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_INTEGER, 0, -999999999, 999999999, false, ref PO_ErrMsg) != 0)
                    return ret;
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_INTEGER_HIDE_ZERO, 0, -999999999, 999999999, false, ref PO_ErrMsg, false, true, true, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.Yes) != 0)
                    return ret;

                // The decimal places for quantity, weight and length come from FK01 globals, so
                // their display precision follows those settings rather than being fixed here.
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, -9999999, 9999999, true, ref PO_ErrMsg) != 0)
                    return ret;
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP, -9999999, 9999999, true, ref PO_ErrMsg) != 0)
                    return ret;
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_NAGASA, FK01.gKetaNAGASA_SYOSU_DISP, -9999999, 9999999, true, ref PO_ErrMsg) != 0)
                    return ret;

                // 受入数量
                int keta = FK01.gKetaSUR_SYOSU_DISP;

                // The receiving quantity style uses whichever of the quantity and weight decimal
                // counts is larger. For example, with 2 for quantity and 3 for weight, keta
                // becomes 3, so a value of either kind fits the column.
                if (FK01.gKetaJUR_SYOSU_DISP > FK01.gKetaSUR_SYOSU_DISP)
                {
                    keta = FK01.gKetaJUR_SYOSU_DISP;
                }

                decimal w_MaxSur = 9999999;
                // The range is made symmetric, giving -9999999 to 9999999, and converted to double
                // because that is the type the style call takes.
                decimal w_MinSur = -1 * (w_MaxSur);
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_SIR_SUR, keta, Convert.ToDouble(w_MinSur), Convert.ToDouble(w_MaxSur), true, ref PO_ErrMsg) != 0)
                    return ret;

                // Unit price uses the FK01 decimal count with a range of plus or minus 999999999.
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, -999999999, 999999999, true, ref PO_ErrMsg) != 0)
                    return ret;
                // 単位重量は、万単位でリレーション計算しているのでちょっと大きくとらないと計算でオーバーフローします。
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_TANIJUR, 6, 0d, 999999.999999d, true, ref PO_ErrMsg) != 0)
                    return ret;
                // Dimensions allow 2 decimals and values from 0 to 999999.99, so negative
                // dimensions are not accepted.
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_SUNPOU, 2, 0d, 999999.99d, true, ref PO_ErrMsg) != 0)
                    return ret;
                // Tolerance allows 3 decimals and values from 0 to 9.999.
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_KOUSA, 3, 0, 9.999d, true, ref PO_ErrMsg) != 0)
                    return ret;

                // Reached only when every style above was added successfully.
                ret = 0;
            }
            catch (Exception ex)
            {
                // ワーニング(ex)が発生した場合もここを通る
                ProjectData.SetProjectError(ex);
                var exception = ex;
                var stFrame = new StackTrace().GetFrame(0);
                // The error text names this class and method, taken from the current stack frame,
                // so the failing method can be identified.
                PO_ErrMsg = exception.Message + "\r\n\r\n" + stFrame.GetMethod().ReflectedType.ToString() + "\r\n" + stFrame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }

            return ret;
        }


        // スプレッド項目の情報を設定
        // 引数    :PO_ErrMsg    O エラーメッセージ
        // 戻り値  :0  = 正常
        // 　       <0 = エラー
        private int SetSpdInfo(ref string PO_ErrMsg)
        {
            // Returns 0 on success; -255 is kept when a field index has no matching case or an
            // exception is caught.
            int ret = -255;

            try
            {
                // typSI is a ref alias, so every change below is written straight into the
                // m_SpdInfo field.
                ref var typSI = ref m_SpdInfo;

                PO_ErrMsg = "";

                int iLoop;
                // --------------------------

                // 段数、列数、項目数
                typSI.DanSuu = 3;
                // Both column counts start at 0 and grow as each field's column and span are read.
                typSI.ColCnt_Dsp = 0;
                typSI.ColCnt_All = 0;
                // 36 visible fields plus 1 hidden one make 37; the array size FldCnt_All - 1 + 1
                // therefore gives indices 0 to 36.
                typSI.FldCnt_Dsp = 36;
                typSI.FldCnt_All = 37;
                // The array is rebuilt here, so any earlier field settings in m_SpdInfo are
                // discarded.
                typSI.Fld = new SpdComm2.gtypSpdFldInfo[typSI.FldCnt_All - 1 + 1];

                typSI.BlankCellStyleNm = C_STYLENAME_TEXT;
                // BlankCellStyleNm uses the plain text style, and BlankCellValue is an empty
                // string.
                typSI.BlankCellValue = "";

                // スプレッド項目情報 追加の時はここ
                for (iLoop = 0; iLoop <= 35; iLoop++)
                {
                    // A ref to the array element is used so that Initialize and the assignments
                    // below change the stored entry and not a copy.
                    ref var saveTypSI = ref typSI.Fld[iLoop];
                    // 初期化
                    saveTypSI.Initialize();

                    // スプレッド項目名
                    saveTypSI.Nm = ((fldId)iLoop).ToString();
                    // 表示／非表示
                    saveTypSI.IsDisp = true;
                    // スキップ項目
                    saveTypSI.IsSkip = true;

                    // 列の設定
                    saveTypSI.CanEditAsNewRow = false;

                    // Each visible field gets its place in the grid: Retu is the column and Dan is
                    // the row within the three-row block of one record. The type of ValueAsNewRow
                    // (string, int, decimal or bool) matches the cell style it uses.
                    switch (((fldId)iLoop))
                    {
                        // Any value from 0 to 35 without a case here ends up in default, which
                        // stops setup with an error. So this switch and the fldId enum have to be
                        // kept in step.
                        case fldId.fldJgyoKbn:
                            {
                                saveTypSI.Retu = 0;
                                saveTypSI.Dan = 0;
                                saveTypSI.CellStyleNm = C_STYLENAME_TEXT_RIGHT;
                                saveTypSI.ValueAsNewRow = "";
                                break;
                            }

                        case fldId.fldNyuKbn:
                            {
                                saveTypSI.Retu = 0;
                                saveTypSI.Dan = 1;
                                saveTypSI.CellStyleNm = C_STYLENAME_TEXT_RIGHT;
                                saveTypSI.ValueAsNewRow = "";
                                break;
                            }

                        case fldId.fldHinmku:
                            {
                                saveTypSI.Retu = 1;
                                saveTypSI.Dan = 0;
                                saveTypSI.CellStyleNm = C_STYLENAME_TEXT;
                                saveTypSI.ValueAsNewRow = "";
                                break;
                            }

                        case fldId.fldPno:
                            {
                                saveTypSI.Retu = 2;
                                saveTypSI.Dan = 0;
                                saveTypSI.CellStyleNm = C_STYLENAME_TEXT;
                                saveTypSI.ValueAsNewRow = "";
                                break;
                            }

                        case fldId.fldPkey:
                            {
                                saveTypSI.Retu = 2;
                                saveTypSI.Dan = 1;
                                saveTypSI.CellStyleNm = C_STYLENAME_TEXT;
                                saveTypSI.ValueAsNewRow = "";
                                break;
                            }

                        case fldId.fldSpel2:
                            {
                                saveTypSI.Retu = 3;
                                saveTypSI.Dan = 0;
                                // Example: with Retu 3 and ColSpan 6, this field covers columns 3
                                // to 8 of row 0, so ColCnt_Dsp becomes at least 9.
                                saveTypSI.ColSpan = 6; // スペルが長いので２列以上結合する
                                saveTypSI.CellStyleNm = C_STYLENAME_TEXT;
                                saveTypSI.ValueAsNewRow = "";
                                break;
                            }

                        case fldId.fldSunpou1:
                            {
                                saveTypSI.Retu = 3;
                                saveTypSI.Dan = 1;
                                // The dimension spans two columns in row 1. Its two tolerances sit
                                // beneath it in row 2, at columns 3 and 4.
                                saveTypSI.ColSpan = 2;
                                saveTypSI.CellStyleNm = C_STYLENAME_SUNPOU;
                                saveTypSI.ValueAsNewRow = 0;
                                break;
                            }

                        case fldId.fldKouSa1:
                            {
                                saveTypSI.Retu = 3;
                                saveTypSI.Dan = 2;
                                saveTypSI.CellStyleNm = C_STYLENAME_KOUSA;
                                saveTypSI.ValueAsNewRow = 0;
                                break;
                            }

                        // Second tolerance of the first dimension, one column to the right of
                        // fldKouSa1.
                        case fldId.fldKouSa1_2:
                            {
                                saveTypSI.Retu = 4;
                                saveTypSI.Dan = 2;
                                saveTypSI.CellStyleNm = C_STYLENAME_KOUSA;
                                saveTypSI.ValueAsNewRow = 0;
                                break;
                            }

                        // The second to fourth dimensions follow the same pattern, at columns 5, 7
                        // and 9, each with two tolerances underneath.
                        case fldId.fldSunpou2:
                            {
                                saveTypSI.Retu = 5;
                                saveTypSI.Dan = 1;
                                saveTypSI.ColSpan = 2;
                                saveTypSI.CellStyleNm = C_STYLENAME_SUNPOU;
                                saveTypSI.ValueAsNewRow = 0;
                                break;
                            }

                        case fldId.fldKouSa2:
                            {
                                saveTypSI.Retu = 5;
                                saveTypSI.Dan = 2;
                                saveTypSI.CellStyleNm = C_STYLENAME_KOUSA;
                                saveTypSI.ValueAsNewRow = 0;
                                break;
                            }

                        case fldId.fldKouSa2_2:
                            {
                                saveTypSI.Retu = 6;
                                saveTypSI.Dan = 2;
                                saveTypSI.CellStyleNm = C_STYLENAME_KOUSA;
                                saveTypSI.ValueAsNewRow = 0;
                                break;
                            }

                        case fldId.fldSunpou3:
                            {
                                saveTypSI.Retu = 7;
                                saveTypSI.Dan = 1;
                                saveTypSI.ColSpan = 2;
                                saveTypSI.CellStyleNm = C_STYLENAME_SUNPOU;
                                saveTypSI.ValueAsNewRow = 0;
                                break;
                            }

                        case fldId.fldKouSa3:
                            {
                                saveTypSI.Retu = 7;
                                saveTypSI.Dan = 2;
                                saveTypSI.CellStyleNm = C_STYLENAME_KOUSA;
                                saveTypSI.ValueAsNewRow = 0;
                                break;
                            }

                        case fldId.fldKouSa3_2:
                            {
                                saveTypSI.Retu = 8;
                                saveTypSI.Dan = 2;
                                saveTypSI.CellStyleNm = C_STYLENAME_KOUSA;
                                saveTypSI.ValueAsNewRow = 0;
                                break;
                            }

                        case fldId.fldSunpou4:
                            {
                                saveTypSI.Retu = 9;
                                saveTypSI.Dan = 1;
                                saveTypSI.ColSpan = 2;
                                saveTypSI.CellStyleNm = C_STYLENAME_SUNPOU;
                                saveTypSI.ValueAsNewRow = 0;
                                break;
                            }

                        case fldId.fldKouSa4:
                            {
                                saveTypSI.Retu = 9;
                                saveTypSI.Dan = 2;
                                saveTypSI.CellStyleNm = C_STYLENAME_KOUSA;
                                saveTypSI.ValueAsNewRow = 0;
                                break;
                            }

                        case fldId.fldKouSa4_2:
                            {
                                saveTypSI.Retu = 10;
                                saveTypSI.Dan = 2;
                                saveTypSI.CellStyleNm = C_STYLENAME_KOUSA;
                                saveTypSI.ValueAsNewRow = 0;
                                break;
                            }

                        // fldTaniJyu shares column 9 with fldSunpou4, but in row 0 and over the
                        // same two columns.
                        case fldId.fldTaniJyu:
                            {
                                saveTypSI.Retu = 9;
                                saveTypSI.Dan = 0;
                                saveTypSI.ColSpan = 2;
                                saveTypSI.CellStyleNm = C_STYLENAME_TANIJUR;
                                saveTypSI.ValueAsNewRow = decimal.Zero;
                                break;
                            }

                        // Quantity and weight are stacked in column 11, with quantity in row 0 and
                        // weight in row 1.
                        case fldId.fldSir_Sur:
                            {
                                saveTypSI.Retu = 11;
                                saveTypSI.Dan = 0;
                                saveTypSI.CellStyleNm = C_STYLENAME_SUR;
                                saveTypSI.ValueAsNewRow = decimal.Zero;
                                break;
                            }

                        case fldId.fldSir_Jyu:
                            {
                                saveTypSI.Retu = 11;
                                saveTypSI.Dan = 1;
                                saveTypSI.CellStyleNm = C_STYLENAME_JUR;
                                saveTypSI.ValueAsNewRow = decimal.Zero;
                                break;
                            }

                        case fldId.fldJskHinNm:
                            {
                                saveTypSI.Retu = 12;
                                saveTypSI.Dan = 0;
                                saveTypSI.CellStyleNm = C_STYLENAME_TEXT;
                                saveTypSI.ValueAsNewRow = "";
                                break;
                            }

                        // fldSuAlert and fldSuKbn share column 13 (rows 0 and 1);
                        // DispSetting_By_Unyou can later hide both.
                        case fldId.fldSuAlert:
                            {
                                saveTypSI.Retu = 13;
                                saveTypSI.Dan = 0;
                                saveTypSI.CellStyleNm = C_STYLENAME_TEXT;
                                saveTypSI.ValueAsNewRow = "";
                                break;
                            }

                        case fldId.fldSuKbn:
                            {
                                saveTypSI.Retu = 13;
                                saveTypSI.Dan = 1;
                                saveTypSI.CellStyleNm = C_STYLENAME_TEXT_RIGHT;
                                saveTypSI.ValueAsNewRow = "";
                                break;
                            }

                        case fldId.fldTaniNm:
                            {
                                saveTypSI.Retu = 14;
                                saveTypSI.Dan = 1;
                                saveTypSI.CellStyleNm = C_STYLENAME_TEXT_MID;
                                saveTypSI.ValueAsNewRow = "";
                                break;
                            }

                        case fldId.fldSirHinTx1:
                            {
                                saveTypSI.Retu = 15;
                                saveTypSI.Dan = 0;
                                saveTypSI.CellStyleNm = C_STYLENAME_TEXT;
                                saveTypSI.ValueAsNewRow = "";
                                break;
                            }

                        // This field uses the checkbox style, so its value for a new row is the
                        // bool false.
                        case fldId.fldE_Youbi:
                            {
                                saveTypSI.Retu = 15;
                                saveTypSI.Dan = 1;
                                saveTypSI.CellStyleNm = C_STYLENAME_CHK;
                                saveTypSI.ValueAsNewRow = false;
                                break;
                            }

                        case fldId.fldJyuTan:
                            {
                                saveTypSI.Retu = 16;
                                saveTypSI.Dan = 1;
                                saveTypSI.CellStyleNm = C_STYLENAME_TANKA;
                                saveTypSI.ValueAsNewRow = decimal.Zero;
                                break;
                            }

                        case fldId.fldSirKin:
                            {
                                saveTypSI.Retu = 17;
                                saveTypSI.Dan = 1;
                                saveTypSI.CellStyleNm = C_STYLENAME_KIN;
                                saveTypSI.ValueAsNewRow = decimal.Zero;
                                break;
                            }

                        case fldId.fldSirHinTx2:
                            {
                                saveTypSI.Retu = 18;
                                saveTypSI.Dan = 0;
                                saveTypSI.CellStyleNm = C_STYLENAME_TEXT;
                                saveTypSI.ValueAsNewRow = "";
                                break;
                            }

                        case fldId.fldSirHinTx3:
                            {
                                saveTypSI.Retu = 18;
                                saveTypSI.Dan = 1;
                                saveTypSI.CellStyleNm = C_STYLENAME_TEXT;
                                saveTypSI.ValueAsNewRow = "";
                                break;
                            }

                        case fldId.fldDenpNo:
                            {
                                saveTypSI.Retu = 19;
                                saveTypSI.Dan = 0;
                                saveTypSI.CellStyleNm = C_STYLENAME_TEXT_RIGHT;
                                saveTypSI.ValueAsNewRow = "";
                                break;
                            }

                        case fldId.fldGyoNo:
                            {
                                saveTypSI.Retu = 19;
                                saveTypSI.Dan = 1;
                                // The row number uses the integer style that hides zero, with 0 as
                                // its value for a new row.
                                saveTypSI.CellStyleNm = C_STYLENAME_INTEGER_HIDE_ZERO;
                                saveTypSI.ValueAsNewRow = 0;
                                break;
                            }

                        case fldId.fldTaniKbn:
                            {
                                saveTypSI.Retu = 20;
                                saveTypSI.Dan = 0;
                                saveTypSI.CellStyleNm = C_STYLENAME_CHK;
                                saveTypSI.ValueAsNewRow = false;
                                break;
                            }

                        case fldId.fldRsNo:
                            {
                                saveTypSI.Retu = 20;
                                saveTypSI.Dan = 1;
                                saveTypSI.CellStyleNm = C_STYLENAME_TEXT;
                                saveTypSI.ValueAsNewRow = "";
                                break;
                            }

                        case fldId.fldIpKbn:
                            {
                                saveTypSI.Retu = 21;
                                saveTypSI.Dan = 1;
                                saveTypSI.CellStyleNm = C_STYLENAME_TEXT;
                                saveTypSI.ValueAsNewRow = "";
                                break;
                            }

                        // An unhandled fldId value stops setup, returns -255 and leaves m_SpdInfo
                        // only partly filled.
                        default:
                            {
                                PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" + '\r' + '\n' + "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。";
                                return ret;
                            }
                    }

                    // 表示欄の列数（固定部分も含めて算出）
                    if (typSI.Fld[iLoop].Retu + typSI.Fld[iLoop].ColSpan > typSI.ColCnt_Dsp)
                    {
                        // Until the hidden fields are added, the total column count is kept equal
                        // to the display column count.
                        typSI.ColCnt_Dsp = typSI.Fld[iLoop].Retu + typSI.Fld[iLoop].ColSpan;

                        // 非表示項目分も含めた列数
                        typSI.ColCnt_All = typSI.Fld[iLoop].Retu + typSI.Fld[iLoop].ColSpan;
                    }
                }


                // スプレッド項目情報（設定されているが、非表示項目）

                int col = typSI.ColCnt_Dsp;
                // dan starts at -1 so that the first hidden field goes into row 0.
                int dan = -1;
                // 3段進んだら次の列に移行させる
                for (iLoop = 36; iLoop <= 36; iLoop++)
                {
                    dan += 1;
                    // Example: hidden fields 36, 37 and 38 would take rows 0, 1 and 2 of the first
                    // hidden column, and a field 39 would move on to the next column at row 0.
                    if (dan >= 3)
                    {
                        dan = 0;
                        col += 1;
                    }
                    ref var saveTypSI = ref typSI.Fld[iLoop];
                    // 初期化
                    saveTypSI.Initialize();

                    // スプレッド項目名
                    saveTypSI.Nm = ((fldId)iLoop).ToString();
                    // 表示／非表示
                    saveTypSI.Retu = col;
                    saveTypSI.Dan = dan;
                    // Hidden fields are marked as not shown and as skipped during cursor movement.
                    saveTypSI.IsDisp = false;
                    saveTypSI.IsSkip = true;

                    // 列の設定
                    saveTypSI.CanEditAsNewRow = false;

                    // 列にセルスタイルを割り当て
                    switch (((fldId)iLoop))
                    {
                        // fldTokuBunrui is the only hidden field; it uses the plain integer style
                        // and starts at 0 in a new row.
                        case fldId.fldTokuBunrui:
                            {
                                saveTypSI.CellStyleNm = C_STYLENAME_INTEGER;
                                saveTypSI.ValueAsNewRow = 0;
                                break;
                            }

                        // Any hidden index without a case here stops setup with the same error
                        // message as the visible loop.
                        default:
                            {
                                PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" + '\r' + '\n' + "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。";
                                return ret;
                            }
                    }

                    // The total column count is widened to include the hidden column: with
                    // ColCnt_Dsp 22, for example, the hidden field sits in column 22 and
                    // ColCnt_All becomes 23.
                    if (typSI.Fld[iLoop].Retu + 1 > typSI.ColCnt_All)
                    {
                        typSI.ColCnt_All = typSI.Fld[iLoop].Retu + 1;
                    }
                }

                // Reached only after every visible and hidden field has been set up.
                ret = 0;
            }
            catch (Exception ex)
            {
                // たまにワーニング(ex)が発生した場合もここを通る
                ProjectData.SetProjectError(ex);
                var exception = ex;
                var stFrame = new StackTrace().GetFrame(0);
                PO_ErrMsg = exception.Message + "\r\n\r\n" + stFrame.GetMethod().ReflectedType.ToString() + "\r\n" + stFrame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }

            return ret;
        }

        // ショートカットキーを設置する
        private int SetShortcutsAll(ref string PO_ErrMsg)
        {
            // 戻り値
            // = 0  : 正常
            // <> 0 : 異常

            int ret = -255;

            // The list of control names passed to SetShortcuts is cleared just before the call, so
            // the array passed is always empty.
            List<string> ctlNmListToEvenNoKeyUpDown = new List<string>();

            try
            {
                PO_ErrMsg = "";

                ctlNmListToEvenNoKeyUpDown.Clear();

                Form frmSv = this;
                // SetShortcuts takes this form and GcShortcut1 by ref and sets up the shortcut
                // keys on GcShortcut1.
                CtlDef.SetShortcuts(ref frmSv, ref GcShortcut1, ctlNmListToEvenNoKeyUpDown.ToArray(), false);

                // 0 is returned only when SetShortcuts returns without throwing; an exception
                // leaves -255 and fills PO_ErrMsg.
                ret = 0;
            }
            catch (Exception ex)
            {
                // ワーニング(ex)が発生した場合もここを通る
                ProjectData.SetProjectError(ex);
                var exception = ex;
                var stFrame = new StackTrace().GetFrame(0);
                PO_ErrMsg = exception.Message + "\r\n\r\n" + stFrame.GetMethod().ReflectedType.ToString() + "\r\n" + stFrame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }

            return ret;
        }

        // 物流HB用画面構成を整える
        // 引数    :PO_ErrMsg      O エラーメッセージ
        // 戻り値  :0  = 正常
        // 　       <0 = エラー
        private int DispSetting_By_Unyou(ref string PO_ErrMsg)
        {
            int ret = -255;
            try
            {
                PO_ErrMsg = "";

                // When the lot setting is anything other than Need, the quantity alert and
                // quantity class fields are turned off; when it is Need, nothing changes.
                if (FK01.gunyLOT_YOUHI != FKDef.genmLotYouhi.Need)
                {
                    {
                        // A ref to the m_SpdInfo entry is used, so the changes stick. The Fld
                        // array must already have been filled by SetSpdInfo, or this indexing
                        // fails.
                        ref var withBlock = ref m_SpdInfo.Fld[(int)fldId.fldSuAlert];
                        withBlock.IsYuko = false;
                        withBlock.IsDisp = false;
                        // Besides being hidden, the field is marked as not valid (IsYuko false)
                        // and skipped by cursor movement.
                        withBlock.IsSkip = true;

                        // The header cell is addressed as [Dan, Retu], so the header row follows
                        // the field's row in the block. For fldSuAlert (row 0, column 13) this
                        // blanks header cell [0,13].
                        spd1_Main.ColumnHeader.Cells[withBlock.Dan, withBlock.Retu].Value = "";
                    }

                    {
                        ref var withBlock1 = ref m_SpdInfo.Fld[(int)fldId.fldSuKbn];
                        withBlock1.IsYuko = false;
                        withBlock1.IsDisp = false;
                        withBlock1.IsSkip = true;

                        // For fldSuKbn (row 1, column 13) this blanks header cell [1,13].
                        spd1_Main.ColumnHeader.Cells[withBlock1.Dan, withBlock1.Retu].Value = "";
                    }
                }

                // 0 is returned both when the fields are hidden and when nothing needed changing.
                ret = 0;

            }
            catch (Exception ex)
            {
                // ワーニング(ex)が発生した場合もここを通る
                ProjectData.SetProjectError(ex);
                var exception = ex;
                var stFrame = new StackTrace().GetFrame(0);
                // The exception is turned into an error message naming this class and method, and
                // -255 is returned.
                PO_ErrMsg = exception.Message + "\r\n\r\n" + stFrame.GetMethod().ReflectedType.ToString() + "\r\n" + stFrame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }

            return ret;
        }
    }
}
