// Part 066 (D21 発注入力): small helpers of FRM_D21_001 that its other files call and that the first
// commit lacks, written from their callers and from the same helpers of the purchase entry (D31):
// the radio groups, enabling and resetting the header controls, the tax-kind label, and the events
// raised when the background update / start-up tasks end.
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace MiteRio
{
    public partial class FRM_D21_001
    {
        /// <summary>
        /// The delegates take sender by ref; the raise methods pass a local variable holding this,
        /// so a handler that reassigns sender changes only that local.
        /// </summary>
        public delegate void AfterBgwKousinEventHandler(ref object sender);
        public delegate void AfterBgwKickEventHandler(ref object sender);
        public event AfterBgwKousinEventHandler AfterBgwKousin;
        public event AfterBgwKickEventHandler AfterBgwKick;

        public void RaiseEvent_AfterBgwKousin()
        {
            object sender = this;
            // With no subscriber the null-conditional call does nothing.
            AfterBgwKousin?.Invoke(ref sender);
        }

        public void RaiseEvent_AfterBgwKick()
        {
            object sender = this;
            AfterBgwKick?.Invoke(ref sender);
        }

        // 仕入区分
        private void SetRadKakouFl(FKDef.genmKakouFl PI_KakouFl)
        {
            // Only Kakou checks the Kakou button; any other value, Sir included, checks Sir.
            switch (PI_KakouFl)
            {
                case FKDef.genmKakouFl.Kakou:
                    radKakouFl_Kakou.Checked = true;
                    break;
                default:
                    radKakouFl_Sir.Checked = true;
                    break;
            }
        }

        // 現金／掛
        private void SetRadGenkakeFl(FKDef.genmGenKakeFl PI_GenkakeFl)
        {
            // Cash checks the cash button; every other value checks Kake.
            switch (PI_GenkakeFl)
            {
                case FKDef.genmGenKakeFl.Cash:
                    radGenkakeFl_Cash.Checked = true;
                    break;
                default:
                    radGenkakeFl_Kake.Checked = true;
                    break;
            }
        }

        // 発注状態
        private void SetRadHtuState(FKDef.genmHtuState PI_HtuState)
        {
            // Sit and Htu have their own buttons; any other state checks Mit.
            switch (PI_HtuState)
            {
                case FKDef.genmHtuState.Sit:
                    radHtuState_Sit.Checked = true;
                    break;
                case FKDef.genmHtuState.Htu:
                    radHtuState_Htu.Checked = true;
                    break;
                default:
                    radHtuState_Mit.Checked = true;
                    break;
            }
        }

        /// <summary>
        /// A disabled panel is also given CtlDef.lockedBackColor, and re-enabling restores a
        /// transparent background.
        /// </summary>
        private void ChangeEnabled_Panel(ref Panel PI_Panel, bool PI_Enabled)
        {
            if (PI_Enabled)
            {
                PI_Panel.Enabled = true;
                PI_Panel.BackColor = Color.Transparent;
            }
            else
            {
                PI_Panel.Enabled = false;
                PI_Panel.BackColor = CtlDef.lockedBackColor;
            }
        }

        private void SetChildCtrlEnabled(ref Control PI_Container, bool PI_ChildEnabled)
        {
            foreach (Control objCtrl in PI_Container.Controls)
            {
                // Controls are matched by their exact type name string, so only these listed types
                // change; labels and any other types keep their state.
                switch (Information.TypeName(objCtrl))
                {
                    case "Ctl_GcColorText":
                    case "Ctl_GcColorNum":
                    case "Ctl_GcColorDate":
                    case "Ctl_GcColorCombo":
                    case "Ctl_GcCdBox":
                    case "Ctl_ColorCheck":
                    case "Ctl_ColorRadio":
                    case "Button":
                        objCtrl.Enabled = PI_ChildEnabled;
                        break;
                    case "Panel":
                    case "GroupBox":
                        // The three radio panels are switched as a whole through
                        // ChangeEnabled_Panel, which also recolors them, and are not recursed
                        // into; other containers with children are recursed into.
                        if (objCtrl.Name == pnlGenkakeFl.Name || objCtrl.Name == pnlKakouFl.Name || objCtrl.Name == pnlHtuState.Name)
                        {
                            Panel pnl = (Panel)objCtrl;
                            ChangeEnabled_Panel(ref pnl, PI_ChildEnabled);
                        }
                        else if (objCtrl.HasChildren)
                        {
                            // A copy is needed because a foreach iteration variable cannot be
                            // passed by ref.
                            Control child = objCtrl;
                            SetChildCtrlEnabled(ref child, PI_ChildEnabled);
                        }
                        break;
                }
            }
        }

        private void InitChildCtrlModified(params Control[] PI_Container)
        {
            foreach (Control container in PI_Container)
            {
                foreach (Control objCtrl in container.Controls)
                {
                    // Type patterns also match subclasses, unlike the type-name switch in
                    // SetChildCtrlEnabled. Check boxes, radio buttons and buttons are left
                    // untouched.
                    switch (objCtrl)
                    {
                        case Ctl_GcColorText t: t.Modified = false; break;
                        case Ctl_GcColorNum n: n.Modified = false; break;
                        case Ctl_GcColorDate d: d.Modified = false; break;
                        case Ctl_GcColorCombo c: c.Modified = false; break;
                        case Ctl_GcCdBox b: b.Modified = false; break;
                        case Panel _:
                        case GroupBox _:
                            if (objCtrl.HasChildren) InitChildCtrlModified(objCtrl);
                            break;
                    }
                }
            }
        }

        // 税区分の表示
        private void SetZeiKbnText(FKDef.genmGenKakeFl PI_GenkakeFl, FKDef.genmTaxProcFl PI_TaxProcFl)
        {
            string strZeiKbn;
            // The label joins the cash/credit part and the tax part with "－". For example, Kake
            // with DenUti gives "掛仕入－伝票毎－内税"; an unlisted cash/credit value gives six spaces
            // instead, and any unlisted tax mode gives 不課税.
            switch (PI_GenkakeFl)
            {
                case FKDef.genmGenKakeFl.Kake: strZeiKbn = "掛仕入"; break;
                case FKDef.genmGenKakeFl.Cash: strZeiKbn = "現金仕"; break;
                default: strZeiKbn = "      "; break;
            }
            strZeiKbn += "－";
            switch (PI_TaxProcFl)
            {
                case FKDef.genmTaxProcFl.SeiqSoto: strZeiKbn += "支払時－外税"; break;
                case FKDef.genmTaxProcFl.DenSoto: strZeiKbn += "伝票毎－外税"; break;
                case FKDef.genmTaxProcFl.DenUti: strZeiKbn += "伝票毎－内税"; break;
                case FKDef.genmTaxProcFl.DenMeisaiSoto: strZeiKbn += "明細毎－外税"; break;
                default: strZeiKbn += "不課税"; break;
            }
            lblZeiKbn.Text = strZeiKbn;
        }
            // 仕入先・支払先レコードの取得 (0=正常, 15=該当なし)
        private int GetSirskStruct(string PI_SirskCd, string PI_SihskCd, MstDef.defFindSiyoKbn PI_FindSiyoKbn = MstDef.defFindSiyoKbn.SiyoOn)
        {
            // strErrMsg is declared outside the try so the finally block can show whatever message
            // was set. A message box appears only when it is non-empty, so a 15 from the supplier
            // lookup is silent unless GetOneSirsk put text into it.
            string strErrMsg = "";
            try
            {
                // Both records are reset before the lookup, so an early return does not leave a
                // previous supplier's data in them.
                m_Sirsk.Initialize(false);
                m_Sihsk.Initialize(false);
                // The master class is created on first use and reused on later calls.
                if (m_clsSirsk == null)
                {
                    m_clsSirsk = new CLS_M42_Sirsk(ref FK01.gcnnMain);
                }

                int intRet = m_clsSirsk.GetOneSirsk(PI_SirskCd, ref strErrMsg, ref PI_FindSiyoKbn);
                switch (intRet)
                {
                    case 0:
                        m_Sirsk = m_clsSirsk.myData;
                        break;
                    case 15:
                        return 15;
                    default:
                        return -255;
                }

                // For example, take supplier A whose SIHSK_CD is B. A blank payee or "B" uses
                // OyaData, "A" uses A itself, and any other code such as "C" is looked up
                // separately.
                if (PI_SihskCd.Trim() == "")
                {
                    m_Sihsk = m_clsSirsk.OyaData;
                }
                else if (PI_SihskCd.Trim() == PI_SirskCd.Trim())
                {
                    m_Sihsk = m_Sirsk;
                }
                else if (PI_SihskCd.Trim() == m_Sirsk.SIHSK_CD.Trim())
                {
                    m_Sihsk = m_clsSirsk.OyaData;
                }
                else
                {
                    // The payee search uses All, not the caller's setting, and needs a local
                    // variable because the argument is passed by ref.
                    MstDef.defFindSiyoKbn findAll = MstDef.defFindSiyoKbn.All;
                    intRet = m_clsSirsk.GetOneSirsk(PI_SihskCd, ref strErrMsg, ref findAll);
                    switch (intRet)
                    {
                        case 0:
                            m_Sihsk = m_clsSirsk.myData;
                            break;
                        // A missing payee returns -255 with a message, unlike a missing supplier,
                        // which returns 15.
                        case 15:
                            strErrMsg = "システムエラーです。" + "\r\n" + "処理対象の発注データの支払先のマスタのデータが削除されています。";
                            return -255;
                        default:
                            return -255;
                    }
                }
                return 0;
            }
            catch (System.Exception ex)
            {
                // Frame 0 of a new StackTrace is this method, so the message names GetSirskStruct
                // and its class after the exception text.
                var sf = new System.Diagnostics.StackTrace().GetFrame(0);
                strErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
                return -255;
            }
            finally
            {
                if (strErrMsg != "")
                {
                    MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }
}
}
