using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Diagnostics;
using System.Windows.Forms;
using System.Runtime.CompilerServices;

namespace MiteRio
{
	public partial class FRM_D01_001 : FRM_COM01_001
	{
		private void SubModeCopyAdd_2()
        {
            int ret;
            string msg = "";
            Control Ctl_Return = null;
            bool bIkkatuTaxRead = false;
            bool bSuccess = false;
            CLS_D01_Mit.gtypMitBd w_MitBd;

            try
            {
                this.Enabled = false;

                HensuuClear_On_DataInput();

                //採番取得
                ret = FK01.FK01_GetSaiban(false, "C", m_MitOld.DEN_YMD, ref m_Saiban.SAIBANHOU, ref m_Saiban.DATA_NO, ref m_Saiban.DEN_NO, ref msg, ref m_Saiban.MIN_NO, ref m_Saiban.MAX_NO);
                if ((ret != 0))
                {
                    return;
                }

                //---------------------------------------------------------------
                //■■■ 得意先別設定情報反映
                //---------------------------------------------------------------
                // 伝票番号
                txtMitNo.Text = "";
                txtMitNo.Modified = false;

                // 受託記号
                lblJyuRelayFl.Visible = false;

                // 得意先コード
                txtTokskCd.Text = MDL_Main.g_CopySetting.New_TOKSK_CD.Trim();
                txtTokskCd.Modified = false;
                // 得意先名１，２
                txtTokskNm1.Text = MDL_Main.g_CopySetting.New_TOKSK_NM1.Trim();
                txtTokskNm2.Text = MDL_Main.g_CopySetting.New_TOKSK_NM2.Trim();
                // 伝票区分
                SetZeiKbnText(MDL_Main.g_CopySetting.New_TAX_PROC_FL);
                m_Target.TAX_PROC_FL = MDL_Main.g_CopySetting.New_TAX_PROC_FL;

                //得意先構造体取得
                ret = GetTokskStruct(MDL_Main.g_CopySetting.New_TOKSK_CD, "", MstDef.defFindSiyoKbn.SiyoOn);
                if (ret != 0)
                {
                    if (ret == 15)
                    {
                        msg = "新伝票に指定された得意先ｺｰﾄﾞは、他端末もしくは自端末で\r\n割り込み削除されたか、もしくは使用区分をOFFにされました。";
                    }
                    return;
                }
                //■■■ 新しい得意先をもとに画面モード変更
                SubChangeMode(MyMode.Add_1);

                //---------------------------------------------------------------
                //■ 画面描画のもとになる構造体を複写する
                //---------------------------------------------------------------
                m_MitNew = m_MitOld.Clone();

                m_MitOld.Initialize();

                m_MitNew.MDATA_NO = 0;
                m_MitNew.MIT_NO = "";
                m_MitNew.CHECK_FL = 0;
                m_MitNew.DENHA_FL = 0;
                m_MitNew.TRK_YMD = "";
                m_MitNew.MNT_YMD = "";
                m_MitNew.CHG_YMD = "";

                m_MitNew.INPMAN = "";

                //コントローラ情報を抹消しておく
                m_MitNew.CNTER = -1;
                m_MitNew.CNTER_Tok = m_Toksk.CNTER;

                for (int idx = 0; idx <= m_MitNew.Bd.Count - 1; idx++)
                {
                    w_MitBd = m_MitNew.Bd[idx];

                    //損失区分取得
                    switch (w_MitBd.DENKU_CD)
                    {
                        case "C10":
                        case "C12":
                        case "C13":
                            w_MitBd.LOSS_FL = FKDef.genmMitLossFl.NotSittyu;
                            break;
                        default:
                            w_MitBd.LOSS_FL = FKDef.genmMitLossFl.Taisyogai;
                            break;
                    }

                    switch (w_MitBd.DENKU_CD)
                    {
                        case "C10":
                        case "C12":
                        case "C13":
                            w_MitBd.JYU_SUMI_FL = FKDef.genmJyuSumiFl.MitumoriZan;
                            break;
                        default:
                            w_MitBd.JYU_SUMI_FL = FKDef.genmJyuSumiFl.Taisyogai;
                            break;
                    }

                    m_MitNew.Bd[idx] = w_MitBd;
                }

                m_Target.MDATA_NO = 0;
                m_Target.MIT_STATE = m_MitNew.MIT_STATE;
                m_Target.MEMO = m_MitNew.MEMO;


                //得意先構造体、画面定義が確定したのでここで以下の生成要素を設定します
                ResetKjnDate(m_MitNew.DEN_YMD, false);

                m_FK08UriTnkArg.TOKSK_CD = m_Toksk.CD;
                m_FK08UriTnkArg.TOKSK_JIGYOU_CD = m_Toksk.JIGYOU_CD;
                m_FK08UriTnkArg.TOKSK_RANK_CD = m_Toksk.TOKSK_RANK_CD;
                m_FK08UriTnkArg.TKA_SYURUI = m_Toksk.TKA_SYURUI;
                m_FK08UriTnkArg.TKA_KAKE_RATE = m_Toksk.TKA_KAKE_RATE;

                if ((m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti))
                {
                    //明細内税が取れていたとき　⇒　明細内税
                    m_FK08UriTnkArg.ZeiType = FK08.FK08ZeiType.Komi;
                }
                else
                {
                    //明細内税が取れなかったとき　⇒　明細外税
                    m_FK08UriTnkArg.ZeiType = FK08.FK08ZeiType.Nuki;
                }

                m_FK08UriTnkArg.TAX_HSU_FL = m_Toksk.TAX_HSU_FL;
                m_FK08UriTnkArg.KNG_HSU_FL = m_Toksk.KNG_HSU_FL;

                m_FK08UriTnkArg.TOKHIN_TANKA_KBN = FK01.gunyTOKHIN_TANKA_KBN;
                m_FK08UriTnkArg.USE_LASTTANKA = FK01.gkinoJYU_USE_LASTTANKA;

                //■■■ 得意先依存項目の再取得
                if ((MDL_Main.g_CopySetting.Old_TOKSK_CD.Trim() != MDL_Main.g_CopySetting.New_TOKSK_CD.Trim()))
                {
                    ret = ReplaceHdFields_ForTokskChanging(ref msg);
                    if ((ret != 0))
                    {
                        return;
                    }
                }
                if ((MDL_Main.g_CopySetting.Old_TOKSK_CD.Trim() != MDL_Main.g_CopySetting.New_TOKSK_CD.Trim()) || (MDL_Main.g_CopySetting.Old_TAX_PROC_FL != MDL_Main.g_CopySetting.New_TAX_PROC_FL))
                {
                    m_MitNew.TAX_PROC_FL = MDL_Main.g_CopySetting.New_TAX_PROC_FL;
                    ret = ReCalcKinFields_ForTaxProcFlChanging(ref msg);
                    if ((ret != 0))
                    {
                        return;
                    }
                }
                else
                {
                    // 税区分・得意先未変更のとき、コピー元の明細から
                    // 外税情報を一括税率ごとに分析したものを退避格納します
                    ret = PullOutTaxInfoFromBdList_ForCopyAdd(ref bIkkatuTaxRead, ref msg);
                    if ((ret != 0))
                    {
                        return;
                    }
                }

                // 伝票日付
                txtDenYmd.Text = m_MitNew.DEN_YMD;
                txtDenYmd.Modified = false;

                // 受注確度
                txtJyuKakudo.Text = m_MitNew.JYU_KAKUDO;
                txtJyuKakudo.Modified = false;

                //■ 担当者
                m_Tanto.TAN_CD = m_MitNew.TAN_CD;
                m_Tanto.TAN_RM = m_MitNew.TAN_RM;
                m_Tanto.BUKA_CD = m_MitNew.BUKA_CD;
                m_Tanto.JIGYOU_CD = m_MitNew.JIGYOU_CD;
                m_Tanto.JIGYOU_RM = m_MitNew.JIGYOU_RM;

                txtTanCd.Text = m_Tanto.TAN_CD.Trim();
                txtTanCd.Modified = false;
                lblTanRm.Text = m_Tanto.TAN_RM.Trim();
                lblJigyouRm.Text = m_Tanto.JIGYOU_RM;
                ret = FK02.FK02_Search_Tanto(txtTanCd.Text, false, FK02.FK02Siyokbn.SiyoAll, "", "");
                if ((ret < 0))
                {
                    return;
                }
                m_Tanto = FK02.gusrFK02_Tanto;

                //[[左右担当者]]
                if (FK01.gkinoJYU_USE_GOTANTOU == true)
                {
                    txtGotantou.Text = m_MitNew.GOTANTOU;
                }
                else
                {
                    txtGotantou.Text = "";
                }

                //[[納入先]]
                txtNounyuCd.Text = "";
                txtNounyuCd.Modified = false;
                txtNounyuNm1.Text = "";
                txtNounyuNm2.Text = "";
                txtPostNo.Text = "";
                txtAdr1.Text = "";
                txtAdr2.Text = "";
                txtTelNo.Text = "";

                if (FK01.gkinoJYU_USE_NOUNYUSAKI == true)
                {
                    txtNounyuCd.Text = m_MitNew.NOUNYU_CD;
                    txtNounyuCd.Modified = false;
                    txtNounyuNm1.Text = m_MitNew.NOUNYU_NM1;
                    txtNounyuNm2.Text = m_MitNew.NOUNYU_NM2;

                    if (FK01.gkinoJYU_USE_NOUNYUSAKIADR == true)
                    {
                        txtPostNo.Text = m_MitNew.POST_NO;
                        txtAdr1.Text = m_MitNew.ADR1;
                        txtAdr2.Text = m_MitNew.ADR2;
                        txtTelNo.Text = m_MitNew.TELNO;
                    }
                }

                //[[地区]]
                if (FK01.gkinoMIT_USE_TIKU == true)
                {
                    txtTikuCd.Text = m_MitNew.TIKU_CD;
                    lblTikuNm.Text = m_MitNew.TIKU_NM;
                }
                else
                {
                    txtTikuCd.Text = "";
                    lblTikuNm.Text = "";
                }

                //[[件名]]
                if (FK01.gunyUSE_KENMEI == FKDef.genmKyokaKbn.Ari)
                {
                    txtKenmei.Text = m_MitNew.KENMEI;
                }
                else
                {
                    txtKenmei.Text = "";
                }

                //[[摘要]]
                if (FK01.gkinoJYU_USE_TEKIYOU == true)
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

                //[[支払方法]]
                txtShihaHouCd.Text = "";
                txtShihaHouNm.Text = m_MitNew.SHIHA_HOU;

                //[[納入期限]]
                txtNounyuKigenCd.Text = "";
                txtNounyuKigenNm.Text = m_MitNew.NOUNYU_KIGEN;

                //[[有効期限]]
                txtYukoKigenCd.Text = "";
                txtYukoKigenNm.Text = m_MitNew.YUKO_KIGEN;


                //[[覚書あり/なし]]
                if (FK01.gkinoJYU_USE_MEMO == true)
                {
                    m_Target.MEMO = m_MitNew.MEMO;
                }
                else
                {
                    m_Target.MEMO = "";
                }
                if (m_Target.MEMO.Trim() == "")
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

                ret = SetSpdFromList(m_MitNew.Bd, ref msg);
                if ((ret != 0))
                {
                    return;
                }

                txtZeiSum.Value = 0;
                txtZeiSum.Modified = false;
                switch (m_Target.TAX_PROC_FL)
                {
                    case FKDef.genmTaxProcFl.DenSoto:
                    case FKDef.genmTaxProcFl.DenMeisaiSoto:
                        lblZeiSum_Title.Text = "外税計";
                        lblZeiSum_Title.Visible = true;
                        txtZeiSum.ReadOnly = true;
                        txtZeiSum.SideButtons[0].Enabled = true;
                        txtZeiSum.Visible = true;
                        break;
                    case FKDef.genmTaxProcFl.DenUti:
                        lblZeiSum_Title.Text = "内税計";
                        lblZeiSum_Title.Visible = true;
                        txtZeiSum.ReadOnly = true;
                        txtZeiSum.SideButtons[0].Enabled = true;
                        txtZeiSum.Visible = true;
                        break;
                    default:
                        //すべて外す
                        lblZeiSum_Title.Text = "";
                        lblZeiSum_Title.Visible = false;
                        txtZeiSum.ReadOnly = true;
                        txtZeiSum.Visible = false;
                        break;
                }

                RefreshTotal(-1);
                if (bIkkatuTaxRead)
                {
                    // 一括税を読み取っていたら、画面一括税を強制上書（合計ぶん）
                    txtZeiSum.Value = 0;
                    for (int i = 0; i <= m_TaxLineOldData.Count - 1; i++)
                    {
                        txtZeiSum.Value = txtZeiSum.Value + m_TaxLineOldData[i].IKKATUZEI;

                        Uwagaki_TotalByZeirit(i);
                    }

                    txtZeiSum.Modified = true;
                    txtZeiSum_Validating(txtZeiSum, null);
                }

                //---------------------------------------------------------------
                //■ モード切替え
                //---------------------------------------------------------------
                SubChangeMode(MyMode.Add_2);

                //メモ推奨
                if ((MDL_Main.g_CopySetting.Old_TOKSK_CD.Trim() != MDL_Main.g_CopySetting.New_TOKSK_CD.Trim()) || (MDL_Main.g_CopySetting.Old_TAX_PROC_FL != MDL_Main.g_CopySetting.New_TAX_PROC_FL) || (MDL_Main.g_CopySetting.Old_SEQSK_CD.Trim() != m_Seqsk.CD.Trim()))
                {
                    m_bCopyAddExMode = true;
                }

                bSuccess = true;
            }

            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception exc = ex;
                StackFrame st_mine = new StackTrace().GetFrame(0);
                msg = exc.Message + "\r\n" + "\r\n" + st_mine.GetMethod().ReflectedType.ToString() + "\r\n" + st_mine.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                this.Enabled = true;
                if (!bSuccess)
                {
                    SubChangeMode(MyMode.InitErr);
                }
                try
                {
                    if (Ctl_Return != null && Ctl_Return.Enabled)
                    {
                        Ctl_Return.Focus();
                    }
                    else
                    {
                        Com09.SetFocusToNextControl(this, pnlHd, true, true, true);
                    }
                    Ctl_Return = null;
                }
                catch (Exception ex)
                {
                    ProjectData.SetProjectError(ex);
                    Exception exc = ex;
                    ProjectData.ClearProjectError();
                }
                if ((msg != ""))
                {
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
                if (!bSuccess)
                {
                    MessageBox.Show("この画面での処理を継続できない状態となりましたので、一旦終了ボタンを押して、\r\nメニューから再度この画面を呼び出して下さい。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }

        }


        private void SubModeQuickEdit_2(int PI_JDataNo, MyMode PI_Mode)
		{
            int ret;
            string msg = "";
            Control Ctl_Return = null;

			try
			{
				this.Enabled = false;

				HensuuClear_On_DataInput();
				m_MitOld.Initialize();
				//---------------------------------------------------------------
				//■ モード切替え
				//---------------------------------------------------------------
				if (PI_Mode == MyMode.Edit_2)
				{
					SubChangeMode(MyMode.Edit_1);
				}
				else
				{
					SubChangeMode(MyMode.Delete_1);
				}
                m_Target.MDATA_NO = PI_JDataNo;
                //---------------------------------------------------------------
                //■ 権限による画面許可の制御
                switch (PI_Mode)
                {
                    case MyMode.Edit_2:
                        if ((m_Kengen.Edit == false))
                        {
                            m_GamenKyoka.EditValue = false;
                            m_GamenKyoka.RowAdd = false;
                            m_GamenKyoka.RowDel = false;
                            m_GamenKyoka.RowMov = false;
                            m_GamenKyoka.DbKousin = false;
                        }
                        break;
                    default:      //MyMode.Delete_2
                        m_GamenKyoka.EditValue = false;
                        m_GamenKyoka.RowAdd = false;
                        m_GamenKyoka.RowDel = false;
                        m_GamenKyoka.RowMov = false;
                        m_GamenKyoka.DbKousin = m_Kengen.Delete;
                        break;
                }
                //■ 見積伝票Read
                ret = ErrCheck_Edit_1(ref Ctl_Return, ref msg, true);
                if ((ret != 0))
                {
                    return;
                }

                m_Target.MIT_STATE = m_MitNew.MIT_STATE;
                txtMitNo.Text = m_MitNew.MIT_NO;
                txtMitNo.Modified = false;

                //[[見積状況]]
                m_Target.MIT_STATE = m_MitNew.MIT_STATE;
                SetRadMitState(m_Target.MIT_STATE);
                if ((m_MitNew.JYU_RELAY_FL == FKDef.genmJyuRelayFl.Ari))
                {
                    Panel wkPanel = this.pnlMitState;
                    ChangeEnabled_Panel(ref wkPanel, false);
                    this.pnlMitState = wkPanel;
                }

                //[[伝票日付]]
                txtDenYmd.Text = m_MitNew.DEN_YMD;
                txtDenYmd.Modified = false;
                
                //[[受注確度]]
                txtJyuKakudo.Text = m_MitNew.JYU_KAKUDO;
                txtJyuKakudo.Modified = false;

                m_Tanto.TAN_CD = m_MitNew.TAN_CD;
                m_Tanto.TAN_RM = m_MitNew.TAN_RM;
                m_Tanto.BUKA_CD = m_MitNew.BUKA_CD;
                m_Tanto.JIGYOU_CD = m_MitNew.JIGYOU_CD;
                m_Tanto.JIGYOU_RM = m_MitNew.JIGYOU_RM;
                
                //[[担当/事業]]
                txtTanCd.Text = m_Tanto.TAN_CD.Trim();
                txtTanCd.Modified = false;
                lblTanRm.Text = m_Tanto.TAN_RM.Trim();
                lblJigyouRm.Text = m_Tanto.JIGYOU_RM;
                ret = FK02.FK02_Search_Tanto(txtTanCd.Text, false, FK02.FK02Siyokbn.SiyoAll, "", "");
                if ((ret < 0))
                {
                    return;
                }
                m_Tanto = FK02.gusrFK02_Tanto;
                
                //[[左右担当者]]
                if (FK01.gkinoJYU_USE_GOTANTOU == true)
                {
                    txtGotantou.Text = m_MitNew.GOTANTOU;
                }
                else
                {
                    txtGotantou.Text = "";
                }
                
                //[[納入先]]
                txtNounyuCd.Text = "";
                txtNounyuCd.Modified = false;
                txtNounyuNm1.Text = "";
                txtNounyuNm2.Text = "";
                txtPostNo.Text = "";
                txtAdr1.Text = "";
                txtAdr2.Text = "";
                txtTelNo.Text = "";
                if (FK01.gkinoJYU_USE_NOUNYUSAKI == true)
                {
                    txtNounyuCd.Text = m_MitNew.NOUNYU_CD;
                    txtNounyuCd.Modified = false;
                    txtNounyuNm1.Text = m_MitNew.NOUNYU_NM1;
                    txtNounyuNm2.Text = m_MitNew.NOUNYU_NM2;

                    if (FK01.gkinoJYU_USE_NOUNYUSAKIADR == true)
                    {
                        txtPostNo.Text = m_MitNew.POST_NO;
                        txtAdr1.Text = m_MitNew.ADR1;
                        txtAdr2.Text = m_MitNew.ADR2;
                        txtTelNo.Text = m_MitNew.TELNO;
                    }
                }

                //[[地区]]
                if (FK01.gkinoMIT_USE_TIKU == true)
                {
                    txtTikuCd.Text = m_MitNew.TIKU_CD;
                    lblTikuNm.Text = m_MitNew.TIKU_NM;
                }
                else
                {
                    txtTikuCd.Text = "";
                    lblTikuNm.Text = "";
                }

                //[[件名]]
                if (FK01.gunyUSE_KENMEI == FKDef.genmKyokaKbn.Ari)
                {
                    txtKenmei.Text = m_MitNew.KENMEI;
                }
                else
                {
                    txtKenmei.Text = "";
                }

                //[[摘要]]
                if (FK01.gkinoJYU_USE_TEKIYOU == true)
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

                //[[支払方法]]
                txtShihaHouCd.Text = "";
                txtShihaHouNm.Text = m_MitNew.SHIHA_HOU;

                //[[納入期限]]
                txtNounyuKigenCd.Text = "";
                txtNounyuKigenNm.Text = m_MitNew.NOUNYU_KIGEN;

                //[[有効期限]]
                txtYukoKigenCd.Text = "";
                txtYukoKigenNm.Text = m_MitNew.YUKO_KIGEN;


                //[[覚書あり/なし]]
                if (FK01.gkinoJYU_USE_MEMO == true)
                {
                    m_Target.MEMO = m_MitNew.MEMO;
                }
                else
                {
                    m_Target.MEMO = "";
                }
                if (m_Target.MEMO.Trim() == "")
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


                ret = SetSpdFromList(m_MitNew.Bd, ref msg);
                if ((ret != 0))
                {
                    return;
                }

                //---------------------------------------------------------------
                txtZeiSum.Value = 0;
                txtZeiSum.Modified = false;
                switch (m_Target.TAX_PROC_FL)
                {
                    case FKDef.genmTaxProcFl.DenSoto:
                    case FKDef.genmTaxProcFl.DenMeisaiSoto:
                        lblZeiSum_Title.Text = "外税計";
                        lblZeiSum_Title.Visible = true;
                        txtZeiSum.ReadOnly = true;
                        txtZeiSum.SideButtons[0].Enabled = true;
                        txtZeiSum.Visible = true;
                        break;
                    case FKDef.genmTaxProcFl.DenUti:
                        lblZeiSum_Title.Text = "内税計";
                        lblZeiSum_Title.Visible = true;
                        txtZeiSum.ReadOnly = true;
                        txtZeiSum.SideButtons[0].Enabled = true;
                        txtZeiSum.Visible = true;
                        break;
                    default:
                        //すべて外す
                        lblZeiSum_Title.Text = "";
                        lblZeiSum_Title.Visible = false;
                        txtZeiSum.ReadOnly = true;
                        txtZeiSum.Visible = false;
                        break;
                }
                //---------------------------------------------------------------
                RefreshTotal(-1);


                //---------------------------------------------------------------
                if ((m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenSoto) || (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenMeisaiSoto))
                {
                    if ((m_TaxLineOldData.Count > 0))
                    {
                        //一括税を読み取っていたら、画面一括税を強制上書（合計ぶん）
                        txtZeiSum.Value = 0;
                        for (int i = 0; i <= m_TaxLineOldData.Count - 1; i++)
                        {
                            txtZeiSum.Value = txtZeiSum.Value + m_TaxLineOldData[i].IKKATUZEI;
                            Uwagaki_TotalByZeirit(i);
                        }
                        txtZeiSum.Modified = true;
                        txtZeiSum_Validating(txtZeiSum, null);
                    }
                }
                //---------------------------------------------------------------
                //■ モード切替え
                //---------------------------------------------------------------
                SubChangeMode(PI_Mode);
                //---------------------------------------------------------------

			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception exc = ex;
                StackFrame st_mine = new StackTrace().GetFrame(0);
                msg = exc.Message + "\r\n" + "\r\n" + st_mine.GetMethod().ReflectedType.ToString() + "\r\n" + st_mine.GetMethod().Name;
				ProjectData.ClearProjectError();
			}
			finally
			{
                this.Enabled = true;

                base.Show();
                try
                {
                    if (Ctl_Return != null && Ctl_Return.Enabled)
                    {
                        Ctl_Return.Focus();
                    }
                    else
                    {
                        Com09.SetFocusToNextControl(this, pnlHd, true, true, true);
                    }
                    Ctl_Return = null;
                }
                catch (Exception ex)
                {
                    ProjectData.SetProjectError(ex);
                    Exception exc = ex;
                    ProjectData.ClearProjectError();
                }

				if ((msg != ""))
				{
					MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}

			}
		}
        
		private void Uwagaki_TotalByZeirit(int PI_idx)
		{
			MDL_Main.typTotalByZeirit wkTotalByZeirit = new MDL_Main.typTotalByZeirit();

			if (MDL_Main.g_TotalByZeirit.Count > 0 )
			{
				for ( int i = 0; i <= MDL_Main.g_TotalByZeirit.Count-1; i++)
				{
                    wkTotalByZeirit = (MDL_Main.typTotalByZeirit)MDL_Main.g_TotalByZeirit[i];

					if (wkTotalByZeirit.KAZEI_CD == m_TaxLineOldData[PI_idx].KAZEI_CD)
					{
						if (decimal.Compare(wkTotalByZeirit.ZEIRIT, new decimal(m_TaxLineOldData[PI_idx].ZEIRIT))==0)
						{
							wkTotalByZeirit.IKKATUZEI = m_TaxLineOldData[PI_idx].IKKATUZEI;
                            MDL_Main.g_TotalByZeirit[i] = wkTotalByZeirit;
							break;
						}
					}
				}
			}
		}
        
        private void SubModeInit()
        {
            string msg = "";
            Control Ctl_Return = null;

            try
            {
                switch (m_Mode)
                {
                    case MyMode.Add_2:
                        if (btnF5.Enabled == true && MessageBox.Show("入力内容を破棄し、得意先指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
                        {
                            return;
                        }
                        SubChangeMode(MyMode.Add_1);
                        Ctl_Return = txtTokskCd;
                        break;
                    case MyMode.Edit_2:
                        if (btnF5.Enabled == true && MessageBox.Show("入力内容を破棄し、伝票指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
                        {
                            return;
                        }
                        SubChangeMode(MyMode.Edit_1);
                        Ctl_Return = txtMitNo;
                        if (m_bAutoDenpyoBox)
                        {
                            txtMitNo_KeyDown(txtMitNo, new KeyEventArgs(Keys.F4));
                        }
                        break;
                    case MyMode.Delete_2:
                        SubChangeMode(MyMode.Delete_1);
                        Ctl_Return = txtMitNo;
                        if (m_bAutoDenpyoBox)
                        {
                            txtMitNo_KeyDown(txtMitNo, new KeyEventArgs(Keys.F4));
                        }
                        break;
                }

            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception exc = ex;
                StackFrame st_mine = new StackTrace().GetFrame(0);
                msg = exc.Message + "\r\n" + "\r\n" + st_mine.GetMethod().ReflectedType.ToString() + "\r\n" + st_mine.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                try
                {
                    if (Ctl_Return != null && Ctl_Return.Enabled)
                    {
                        Ctl_Return.Focus();
                    }
                    else
                    {
                        Com09.SetFocusToNextControl(this, pnlHd, true, true, true);
                    }
                    Ctl_Return = null;
                }
                catch (Exception ex)
                {
                    ProjectData.SetProjectError(ex);
                    Exception exc = ex;
                    ProjectData.ClearProjectError();
                }
                if ((msg != ""))
                {
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }
	}
}
