using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows.Forms;

namespace MiteRio
{
    public partial class FRM_D01_001 : FRM_COM01_001
    {
        #region 登録

        private void SubModeAdd_2()
        {
            bool stTanCd_Enable = false;
            string ErrMsg = "";
            Control ErrItem = null;

            var usNounyu = default(FK02.gtypNounyu_Rec);
            try
            {
                this.Enabled = false;
                HensuuClear_On_DataInput();
                m_MitOld.Initialize();
                if (ErrCheck_Add_1(ref ErrItem, ref ErrMsg) != 0)
                {
                    return;
                }

                var argobj = txtDenYmd;
                argobj.Text = m_KjnDate.DefaultDenYmd;
                argobj.Modified = false;
                m_Target.MIT_STATE = FKDef.genmMitState.Mitumori;
                SetRadMitState(m_Target.MIT_STATE);
                var argobj1 = txtJyuKakudo;
                argobj1.Text = "";
                argobj1.Modified = false;
                var argobj2 = txtTanCd;
                if (FK01.gunyINP_TAN_KBN == FKDef.genmInpTanKbn.Login)
                {
                    argobj2.Text = FK01.gstrInpMan;
                }
                else
                {
                    argobj2.Text = Strings.Trim(m_Toksk.EIG_TNT_CD);
                }
                argobj2.Modified = false;
                if (FK02.FK02_Search_Tanto(txtTanCd.Text, false, FK02.FK02Siyokbn.SiyoAll, "", "") < 0)
                {
                    return;
                }

                m_Tanto = FK02.gusrFK02_Tanto;
                FK02.gtypTanto_Rec argstMaster = m_Tanto;
                lblTanRm.Text = argstMaster.TAN_RM.Trim();
                lblJigyouRm.Text = argstMaster.JIGYOU_RM;
                txtGotantou.Text = "";
                var argobj3 = txtNounyuCd;
                argobj3.Text = "";
                argobj3.Modified = false;
                txtNounyuNm1.Text = "";
                txtNounyuNm2.Text = "";
                txtPostNo.Text = "";
                txtAdr1.Text = "";
                txtAdr2.Text = "";
                txtTelNo.Text = "";
                if (FK01.gkinoJYU_USE_NOUNYUSAKI & stTanCd_Enable)
                {
                    if (GetNounyusaki_HindoMax(m_Toksk.CD, ref usNounyu, ref ErrMsg) < 0)
                    {
                        return;
                    }

                    if (Operators.CompareString(usNounyu.NOUNYU_CD, "", false) != 0)
                    {
                        txtNounyuCd.Text = usNounyu.NOUNYU_CD;
                        txtNounyuCd.Modified = false;
                        txtNounyuNm1.Text = usNounyu.NOUNYU_NM1;
                        txtNounyuNm2.Text = usNounyu.NOUNYU_NM2;
                        if (FK01.gkinoJYU_USE_NOUNYUSAKIADR)
                        {
                            txtPostNo.Text = usNounyu.POST_NO;
                            txtAdr1.Text = usNounyu.ADR1;
                            txtAdr2.Text = usNounyu.ADR2;
                            txtTelNo.Text = usNounyu.TELNO;
                        }
                    }
                }

                if (FK01.gkinoMIT_USE_TIKU)
                {
                    txtTikuCd.Text = Strings.Trim(m_Toksk.TIKU_CD);
                    lblTikuNm.Text = Strings.Trim(m_Toksk.TIKU_NM);
                }
                else
                {
                    txtTikuCd.Text = "";
                    lblTikuNm.Text = "";
                }

                txtKenmei.Text = "";
                var argobj4 = txtTekiCd;
                argobj4.Text = "";
                argobj4.Modified = false;
                txtTekiNm1.Text = "";
                txtTekiNm2.Text = "";
                txtShihaHouNm.Text = "";
                var argobj5 = txtShihaHouCd;
                argobj5.Text = m_Def_ShihaHouCd;
                argobj5.Modified = true;
                txtShihaHouCd_Validating(txtShihaHouCd, null);
                argobj5.Modified = false;
                txtNounyuKigenNm.Text = "";
                var argobj6 = txtNounyuKigenCd;
                argobj6.Text = m_Def_NounyuKigenCd;
                argobj6.Modified = true;
                txtNounyuKigenCd_Validating(txtNounyuKigenCd, null);
                argobj6.Modified = false;
                txtYukoKigenNm.Text = "";
                var argobj7 = txtYukoKigenCd;
                argobj7.Text = m_Def_YukoKigenCd;
                argobj7.Modified = true;
                txtYukoKigenCd_Validating(txtYukoKigenCd, null);
                argobj7.Modified = false;
                m_Target.MEMO = "";
                if (Operators.CompareString(m_Target.MEMO.Trim(), "", false) == 0)
                {
                    btnMemo.Text = "メモ 無";
                    btnMemo.BackColor = CtlDef.btnColorMemoOff;
                }
                else
                {
                    btnMemo.Text = "メモ 有";
                    btnMemo.BackColor = CtlDef.btnColorMemoOn;
                }

                lblMemo.Text = m_Target.MEMO.Trim().Replace("\r", " ").Replace("\n", " ");
                ResetKjnDate(txtDenYmd.Text, false);
                if (SetSpdFromList(m_MitNew.Bd, ref ErrMsg) != 0)
                {
                    return;
                }

                var argobj8 = txtZeiSum;
                argobj8.Value = new decimal?(decimal.Zero);
                argobj8.Modified = false;
                switch (m_Target.TAX_PROC_FL)
                {
                    case FKDef.genmTaxProcFl.DenSoto:
                    case FKDef.genmTaxProcFl.DenMeisaiSoto:
                        {
                            var argobj9 = lblZeiSum_Title;
                            argobj9.Text = "外税計";
                            argobj9.Visible = true;
                            var argobj10 = txtZeiSum;
                            argobj10.ReadOnly = true;
                            argobj10.SideButtons[0].Enabled = true;
                            argobj10.Visible = true;
                            break;
                        }

                    case FKDef.genmTaxProcFl.DenUti:
                        {
                            var argobj11 = lblZeiSum_Title;
                            argobj11.Text = "内税計";
                            argobj11.Visible = true;
                            var argobj12 = txtZeiSum;
                            argobj12.ReadOnly = true;
                            argobj12.SideButtons[0].Enabled = true;
                            argobj12.Visible = true;
                            break;
                        }

                    default:
                        {
                            var argobj13 = lblZeiSum_Title;
                            argobj13.Text = "";
                            argobj13.Visible = false;
                            var argobj14 = txtZeiSum;
                            argobj14.ReadOnly = true;
                            argobj14.Visible = false;
                            break;
                        }
                }

                RefreshTotal(-1);
                SubChangeMode(MyMode.Add_2);
                return;
            }
            catch (Exception ex)
            {
                Exception ex2 = ex;
                ProjectData.SetProjectError(ex);
                var argm = new StackTrace().GetFrame(0);
                ErrMsg = ex2.Message + Constants.vbCrLf + Constants.vbCrLf + argm.GetMethod().ReflectedType + Constants.vbCrLf + argm.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                this.Enabled = true;
                try
                {
                    if (ErrItem != null && ErrItem.Enabled)
                    {
                        ErrItem.Focus();
                    }
                    else
                    {
                        Com09.SetFocusToNextControl(this, pnlHd, true, true, true);
                    }

                    ErrItem = null;
                }
                catch (Exception ex3)
                {
                    ProjectData.SetProjectError(ex3);
                    Exception ex4 = ex3;
                    ProjectData.ClearProjectError();
                }

                if (Operators.CompareString(ErrMsg, "", false) != 0)
                {
                    _ = MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        #endregion

        #region 編集・削除

        private void SubModeEdit_2(MyMode PI_Mode)
        {
            string ErrMsg = "";
            Control ErrItem = null;
            try
            {
                this.Enabled = false;
                HensuuClear_On_DataInput();
                m_MitOld.Initialize();
                if (PI_Mode == MyMode.Edit_2 & !m_Kengen.Edit | PI_Mode == MyMode.Delete_2)
                {
                    ref var argobj = ref m_GamenKyoka;
                    argobj.EditValue = false;
                    argobj.RowAdd = false;
                    argobj.RowDel = false;
                    argobj.RowMov = false;
                }

                if (ErrCheck_Edit_1(ref ErrItem, ref ErrMsg, false) != 0)
                {
                    return;
                }

                ref var argobj1 = ref m_MitNew;
                txtMitNo.Text = argobj1.MIT_NO;
                txtMitNo.Modified = false;
                m_Target.MIT_STATE = argobj1.MIT_STATE;
                SetRadMitState(m_Target.MIT_STATE);
                if (argobj1.JYU_RELAY_FL == FKDef.genmJyuRelayFl.Ari)
                {
                    var argobj2 = pnlMitState;
                    ChangeEnabled_Panel(ref argobj2, false);
                    pnlMitState = argobj2;
                }

                txtJyuKakudo.Text = argobj1.JYU_KAKUDO;
                txtJyuKakudo.Modified = false;
                txtDenYmd.Text = argobj1.DEN_YMD;
                txtDenYmd.Modified = false;
                ref var argobj3 = ref m_Tanto;
                argobj3.TAN_CD = m_MitNew.TAN_CD;
                argobj3.TAN_RM = m_MitNew.TAN_RM;
                argobj3.BUKA_CD = m_MitNew.BUKA_CD;
                argobj3.JIGYOU_CD = m_MitNew.JIGYOU_CD;
                argobj3.JIGYOU_RM = m_MitNew.JIGYOU_RM;
                FK02.gtypTanto_Rec argstMaster = m_Tanto;
                txtTanCd.Text = argstMaster.TAN_CD.Trim();
                txtTanCd.Modified = false;
                lblTanRm.Text = argstMaster.TAN_RM.Trim();
                lblJigyouRm.Text = argstMaster.JIGYOU_RM;
                if (FK02.FK02_Search_Tanto(txtTanCd.Text, false, FK02.FK02Siyokbn.SiyoAll, "", "") < 0)
                {
                    return;
                }

                m_Tanto = FK02.gusrFK02_Tanto;
                if (FK01.gkinoJYU_USE_GOTANTOU)
                {
                    txtGotantou.Text = m_MitNew.GOTANTOU;
                }
                else
                {
                    txtGotantou.Text = "";
                }

                txtNounyuCd.Text = "";
                txtNounyuCd.Modified = false;
                txtNounyuNm1.Text = "";
                txtNounyuNm2.Text = "";
                txtPostNo.Text = "";
                txtAdr1.Text = "";
                txtAdr2.Text = "";
                txtTelNo.Text = "";
                if (FK01.gkinoJYU_USE_NOUNYUSAKI)
                {
                    txtNounyuCd.Text = m_MitNew.NOUNYU_CD;
                    txtNounyuCd.Modified = false;
                    txtNounyuNm1.Text = m_MitNew.NOUNYU_NM1;
                    txtNounyuNm2.Text = m_MitNew.NOUNYU_NM2;
                    if (FK01.gkinoJYU_USE_NOUNYUSAKIADR)
                    {
                        txtPostNo.Text = m_MitNew.POST_NO;
                        txtAdr1.Text = m_MitNew.ADR1;
                        txtAdr2.Text = m_MitNew.ADR2;
                        txtTelNo.Text = m_MitNew.TELNO;
                    }
                }

                if (FK01.gkinoMIT_USE_TIKU)
                {
                    txtTikuCd.Text = m_MitNew.TIKU_CD;
                    lblTikuNm.Text = m_MitNew.TIKU_NM;
                }
                else
                {
                    txtTikuCd.Text = "";
                    lblTikuNm.Text = "";
                }

                if (FK01.gunyUSE_KENMEI == FKDef.genmKyokaKbn.Ari)
                {
                    txtKenmei.Text = m_MitNew.KENMEI;
                }
                else
                {
                    txtKenmei.Text = "";
                }

                if (FK01.gkinoJYU_USE_TEKIYOU)
                {
                    txtTekiCd.Text = m_MitNew.TEKI_CD;
                    txtTekiCd.Modified = false;
                    txtTekiNm1.Text = m_MitNew.TEKI_NM1;
                    txtTekiNm2.Text = m_MitNew.TEKI_NM2;
                }
                else
                {
                    txtTekiCd.Text = "";
                    txtTekiCd.Modified = false;
                    txtTekiNm1.Text = "";
                    txtTekiNm2.Text = "";
                }

                txtShihaHouCd.Text = "";
                txtShihaHouNm.Text = m_MitNew.SHIHA_HOU;
                txtNounyuKigenCd.Text = "";
                txtNounyuKigenNm.Text = m_MitNew.NOUNYU_KIGEN;
                txtYukoKigenCd.Text = "";
                txtYukoKigenNm.Text = m_MitNew.YUKO_KIGEN;
                if (FK01.gkinoJYU_USE_MEMO)
                {
                    m_Target.MEMO = m_MitNew.MEMO;
                }
                else
                {
                    m_Target.MEMO = "";
                }

                if (Operators.CompareString(m_Target.MEMO.Trim(), "", false) == 0)
                {
                    btnMemo.Text = "メモ 無";
                    btnMemo.BackColor = CtlDef.btnColorMemoOff;
                }
                else
                {
                    btnMemo.Text = "メモ 有";
                    btnMemo.BackColor = CtlDef.btnColorMemoOn;
                }

                lblMemo.Text = m_Target.MEMO.Trim().Replace("\r", " ").Replace("\n", " ");
                if (SetSpdFromList(m_MitNew.Bd, ref ErrMsg) != 0)
                {
                    return;
                }

                var argobj4 = txtZeiSum;
                argobj4.Value = new decimal?(decimal.Zero);
                argobj4.Modified = false;
                switch (m_Target.TAX_PROC_FL)
                {
                    case FKDef.genmTaxProcFl.DenSoto:
                    case FKDef.genmTaxProcFl.DenMeisaiSoto:
                        {
                            var argobj5 = lblZeiSum_Title;
                            argobj5.Text = "外税計";
                            argobj5.Visible = true;
                            var argobj6 = txtZeiSum;
                            argobj6.ReadOnly = true;
                            argobj6.SideButtons[0].Enabled = true;
                            argobj6.Visible = true;
                            break;
                        }

                    case FKDef.genmTaxProcFl.DenUti:
                        {
                            var argobj7 = lblZeiSum_Title;
                            argobj7.Text = "内税計";
                            argobj7.Visible = true;
                            var argobj8 = txtZeiSum;
                            argobj8.ReadOnly = true;
                            argobj8.SideButtons[0].Enabled = true;
                            argobj8.Visible = true;
                            break;
                        }

                    default:
                        {
                            var argobj9 = lblZeiSum_Title;
                            argobj9.Text = "";
                            argobj9.Visible = false;
                            var argobj10 = txtZeiSum;
                            argobj10.ReadOnly = true;
                            argobj10.Visible = false;
                            break;
                        }
                }

                RefreshTotal(-1);
                if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenSoto || m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenMeisaiSoto)
                {
                    if (m_TaxLineOldData.Count > 0)
                    {
                        var argobj11 = txtZeiSum;
                        argobj11.Value = new decimal?(decimal.Zero);
                        int argToIndex = checked(m_TaxLineOldData.Count - 1);
                        for (int i = 0, loopTo = argToIndex; i <= loopTo; i = checked(i + 1))
                        {
                            var argobj12 = argobj11;
                            decimal? value = argobj12.Value;
                            decimal iKKATUZEI = m_TaxLineOldData[i].IKKATUZEI;
                            argobj12.Value = value.HasValue ? new decimal?(decimal.Add(value.GetValueOrDefault(), iKKATUZEI)) : default;
                            Uwagaki_TotalByZeirit(i);
                        }

                        argobj11.Modified = true;
                        txtZeiSum_Validating(txtZeiSum, null);
                    }
                }

                SubChangeMode(PI_Mode);
                return;
            }
            catch (Exception ex)
            {
                Exception ex2 = ex;
                ProjectData.SetProjectError(ex);
                var argm = new StackTrace().GetFrame(0);
                ErrMsg = ex2.Message + Constants.vbCrLf + Constants.vbCrLf + argm.GetMethod().ReflectedType + Constants.vbCrLf + argm.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                this.Enabled = true;
                try
                {
                    if (ErrItem != null && ErrItem.Enabled)
                    {
                        ErrItem.Focus();
                    }
                    else
                    {
                        Com09.SetFocusToNextControl(this, pnlHd, true, true, true);
                    }

                    ErrItem = null;
                }
                catch (Exception ex3)
                {
                    ProjectData.SetProjectError(ex3);
                    Exception ex4 = ex3;
                    ProjectData.ClearProjectError();
                }

                if (Operators.CompareString(ErrMsg, "", false) != 0)
                {
                    _ = MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        #endregion
    }
}
