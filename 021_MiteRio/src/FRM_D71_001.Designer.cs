using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio
{
	public partial class FRM_D71_001 : FRM_COM01_001
	{
		private void SubModeCopyAdd_2()
		{
			int RtnCode;
			string ErrMsg = "";

			System.Windows.Forms.Control TargetCtrl = null;

			string pNyukinDenNo = "";
			bool blnChanged = false;

			try
			{
				this.Enabled = false;

				this.HensuuClear_On_DataInput();


				RtnCode = FK01.FK01_GetSaiban(false, "6", this.m_NykOld.DEN_YMD, ref this.m_Saiban.SAIBANHOU, ref this.m_Saiban.DATA_NO, ref this.m_Saiban.DEN_NO, ref ErrMsg, ref this.m_Saiban.MIN_NO, ref this.m_Saiban.MAX_NO);

				if (RtnCode != 0)
				{
					return;
				}

				if (this.m_Saiban.SAIBANHOU != FKDef.genmSaibanHou.Nyuryoku)
				{
					pNyukinDenNo = Conversions.ToString(this.m_Saiban.DEN_NO);
				}


				var withBlock = MDL_Main.g_CopySetting;


				this.txtDenNo.Text = pNyukinDenNo;
				this.txtDenNo.Modified = false;

				this.txtTokskCd.Text = withBlock.New_TOKSK_CD.Trim();
				this.txtTokskCd.Modified = false;

				this.lblTokskNm.Text = withBlock.New_TOKSK_NM1.Trim() + " " + withBlock.New_TOKSK_NM2.Trim();

				//<=== 標準得意先の読み込み（使用区分のチェックあり。）

				RtnCode = this.GetTokskStruct(MDL_Main.g_CopySetting.New_TOKSK_CD, MstDef.defFindSiyoKbn.SiyoOnTeisi);

				if (RtnCode != 0)
				{

					if (RtnCode == 15)
					{
						ErrMsg = "新伝票に指定された得意先コードは、他端末もしくは自端末で" + Environment.NewLine + "割り込み削除されたか、もしくは使用区分をOFFにされました。";
					}


					return;
				}

				//===>


				this.SubChangeMode(MyMode.Add_1);

				this.m_NykNew = this.m_NykOld.Clone();

				this.m_NykOld.Initialize();


				ref CLS_D71_Nyk.gtypNykHd withBlock1 = ref this.m_NykNew;


				withBlock1.DATA_NO = 0;
				withBlock1.DEN_NO = 0;
				withBlock1.FURI_OYA_DATA_NO = 0;
				withBlock1.CHECK_FL = 0;
				withBlock1.DENH_FL = 0;
				withBlock1.TENSO_FL = FKDef.genmTensoFl.Mi;
				withBlock1.SEIQ_FL = FKDef.genmSeiqFl.Mi;
				withBlock1.TRK_YMD = "";
				withBlock1.MNT_YMD = "";
				withBlock1.CHG_YMD = "";
				withBlock1.INPMAN = "";
				withBlock1.CNTER = -1;
				withBlock1.CNTER_Tok = this.m_Toksk.CNTER;


				{
					ref typTarget withBlock2 = ref this.m_Target;
					//--------------------------------------------------
					//ターゲットレコードの情報を維持しておく

					// m_Target.DEN_YMD これはそのまま
					withBlock2.DATA_NO = 0;
					// m_Target.CNTER   これはそのまま
					//--------------------------------------------------
				}


				if (MDL_Main.g_CopySetting.Old_TOKSK_CD.Trim() != MDL_Main.g_CopySetting.New_TOKSK_CD.Trim())
				{

					//-------------------------------------------------------------------
					// ヘッダの得意先を紐付く情報を、新得意先に対応したものに変更する。
					//-------------------------------------------------------------------

					RtnCode = this.ReplaceHdFields_ForTokskChanging(ref ErrMsg);
					if (RtnCode != 0)
					{
						return;
					}
				}


				RtnCode = this.ClearMeiSeqInBdList_ForCopyAdd(MDL_Main.g_CopySetting.Old_TOKSK_CD.Trim() != MDL_Main.g_CopySetting.New_TOKSK_CD.Trim(), ref ErrMsg);

				if (RtnCode != 0)
				{
					return;
				}


				//-------------------------------
				//ヘッダ フィールドの情報を設定
				//-------------------------------

				var withBlock3 = this.m_NykNew;


				this.txtDenYmd.Text = withBlock3.DEN_YMD;
				this.txtDenYmd.Modified = false;

				this.txtSimeYmd.Text = Com06.Com06_99toDD(withBlock3.SIME_YMD);
				this.txtSimeYmd.Modified = false;

				//-------------------------

				{
					ref FK02.gtypTanto_Rec withBlock4 = ref this.m_Tanto;
					withBlock4.TAN_CD = this.m_NykNew.TAN_CD;
					withBlock4.TAN_RM = this.m_NykNew.TAN_RM;
					withBlock4.BUKA_CD = this.m_NykNew.BUKA_CD;
					withBlock4.JIGYOU_CD = this.m_NykNew.JIGYOU_CD;
					withBlock4.JIGYOU_RM = this.m_NykNew.JIGYOU_RM;
				}

				var withBlock5 = this.m_Tanto;


				this.txtTanCd.Text = withBlock5.TAN_CD.Trim();
				this.txtTanCd.Modified = false;
				this.lblTanRm.Text = withBlock5.TAN_RM.Trim();
				this.lblJigyouRm.Text = withBlock5.JIGYOU_RM;

				this.lblTegataSite.Text = Conversions.ToString(this.m_Toksk.TEGATA_SITE) + "日";

				var withBlock6 = this.lblTesuuryoFl;

				if (this.m_Toksk.TESUURYO_FL == FKDef.genmTesuuryoFl.Senpou)
				{
					withBlock6.Text = "先方負担";
				}
				else
				{
					withBlock6.Text = "当方負担";
				}

				if (FK01.gkinoNYUKN_USE_TEKIYOU)
				{

					{
						var withBlock7 = this.m_NykNew;


						this.txtTekiCd.Text = withBlock7.TEKI_CD;
						this.txtTekiCd.Modified = false;

						this.txtTekiNm1.Text = withBlock7.TEKI_NM1;
						this.txtTekiNm2.Text = withBlock7.TEKI_NM2;
					}
				}
				else
				{
					this.txtTekiCd.Text = "";
					this.txtTekiCd.Modified = false;
					this.txtTekiNm1.Text = "";
					this.txtTekiNm2.Text = "";
				}


				//------------------
				//スプレッドの情報
				//------------------

				RtnCode = this.SetSpdFromList(this.m_NykNew.Bd, ref ErrMsg);

				if (RtnCode != 0)
				{
					return;
				}


				//-------------------------------------------------------
				//前回締回収額、当月回収額、回収予定額の情報を再表示する
				//-------------------------------------------------------

				RtnCode = this.GetTougetuKaisyuGak(this.m_Toksk.CD, this.txtDenYmd.Text, ref this.m_nTougetuKaisyu, ref ErrMsg);

				if (RtnCode != 0)
				{
					ErrMsg = "当月回収額の算出に失敗しました。" + Environment.NewLine + Environment.NewLine + ErrMsg;
					return;
				}

				RtnCode = this.GetKaisyuYoteiGak(this.m_Toksk.SEQSK_CD, "", this.txtDenYmd.Text, ref this.m_nKaisyuYotei, ref ErrMsg);

				if (RtnCode != 0)
				{
					ErrMsg = "回収予定額の算出に失敗しました。" + Environment.NewLine + Environment.NewLine + ErrMsg;
					return;
				}

				this.SetNumericLabelText(this.lblKaisyuYotei, this.m_nKaisyuYotei);

				//<===
				// 入金グループ区分表示
				if (this.m_Toksk.NYUKIN_GRP_KBN.Trim() != "" && FK01.gkinoNYUKN_DISP_KAISYUYOTEI == true)
				{
					this.lblGrpKaisyuYotei.Visible = true;
					this.lblGrpKaisyuYotei_Title.Visible = true;
				}
				else
				{
					this.lblGrpKaisyuYotei.Visible = false;
					this.lblGrpKaisyuYotei_Title.Visible = false;
				}

				RtnCode = this.GetKaisyuYoteiGak("", this.m_Toksk.NYUKIN_GRP_KBN.Trim(), this.txtDenYmd.Text, ref this.m_nKaisyuYotei, ref ErrMsg);

				if (RtnCode != 0)
				{
					ErrMsg = "回収予定額の算出に失敗しました。（入金グループ）" + Environment.NewLine + Environment.NewLine + ErrMsg;
					return;
				}

				this.SetNumericLabelText(this.lblGrpKaisyuYotei, this.m_nKaisyuYotei);
				//===>


				this.RefreshTotal(-1);


				this.SubChangeMode(MyMode.Add_2);


				if ((MDL_Main.g_CopySetting.Old_TOKSK_CD.Trim() != MDL_Main.g_CopySetting.New_TOKSK_CD.Trim()))
				{
					this.m_bCopyAddExMode = true;
				}


				blnChanged = true;
			}
			catch (Exception ex)
			{
				Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex);

				var ex0 = ex;
				System.Diagnostics.StackFrame objCurMth = new System.Diagnostics.StackTrace().GetFrame(0);

				ErrMsg = ex0.Message + Environment.NewLine + Environment.NewLine + objCurMth.GetMethod().ReflectedType.ToString() + Constants.vbNewLine + objCurMth.GetMethod().Name;

				Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
			}
			finally
			{
				this.Enabled = true;

				if (blnChanged == false)
				{
					this.SubChangeMode(MyMode.InitErr);
				}


				try
				{
					if (TargetCtrl != null && TargetCtrl.Enabled)
					{
						TargetCtrl.Focus();
					}
					else
					{
						Com09.SetFocusToNextControl(this, this.pnlHd, true, true, true);
					}

					TargetCtrl = null;
				}
				catch (Exception ex)
				{
					Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex);

					var ex0 = ex;
					Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
				}

				if (ErrMsg != "")
				{
					System.Windows.Forms.MessageBox.Show(ErrMsg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
				}

				if (blnChanged == false)
				{
					System.Windows.Forms.MessageBox.Show("この画面での処理を継続できない状態となりましたので、一旦終了ボタンを押して、" + Environment.NewLine + "メニューから再度この画面を呼び出して下さい。", C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
				}
			}
		}

		private void SubModeQuickEdit_2(int PI_DataNo, MyMode PI_Mode)
		{
			string ErrMsg = "";

			System.Windows.Forms.Control TargetCtrl = null;

			try
			{
				this.Enabled = false;

				//---------------------------
				//ヘッダ/スプレッド項目の初期化
				//---------------------------

				this.HensuuClear_On_DataInput();

				//-------------------
				//変更前情報を初期化
				//-------------------

				this.m_NykOld.Initialize();

				//-----------------
				//モードを強制変更
				//-----------------

				if (PI_Mode == MyMode.Edit_2)
				{
					this.SubChangeMode(MyMode.Edit_1);
				}
				else
				{
					this.SubChangeMode(MyMode.Delete_1);
				}


				//------------------
				//ターゲット条件設定
				//------------------

				this.m_Target.DATA_NO = PI_DataNo;


				//-------------------------
				//画面アクセス許可情報設定
				//-------------------------

				switch (PI_Mode)
				{
					case MyMode.Edit_2:

						if (this.m_Kengen.Edit == false)
						{
							ref typGamenKyoka withBlock = ref this.m_GamenKyoka;
							withBlock.EditValue = false;
							withBlock.RowAdd = false;
							withBlock.RowDel = false;
							withBlock.RowMov = false;
							withBlock.DbKousin = false;
						}


						break;
					default:

						{
							ref typGamenKyoka withBlock1 = ref this.m_GamenKyoka;
							withBlock1.EditValue = false;
							withBlock1.RowAdd = false;
							withBlock1.RowDel = false;
							withBlock1.RowMov = false;
							withBlock1.DbKousin = this.m_Kengen.Delete;
						}

						break;
				}


				//----------------
				//ヘッダ部の項目
				//----------------

				if (this.ErrCheck_Edit_1(ref TargetCtrl, ref ErrMsg, true) != 0)
				{
					return;
				}

				var withBlock2 = this.m_NykNew;


				this.txtDenYmd.Text = withBlock2.DEN_YMD;
				this.txtDenYmd.Modified = false;

				this.txtSimeYmd.Text = Com06.Com06_99toDD(withBlock2.SIME_YMD);
				this.txtSimeYmd.Modified = false;

				//-------------------------

				{
					ref FK02.gtypTanto_Rec withBlock3 = ref this.m_Tanto;
					withBlock3.TAN_CD = this.m_NykNew.TAN_CD;
					withBlock3.TAN_RM = this.m_NykNew.TAN_RM;
					withBlock3.BUKA_CD = this.m_NykNew.BUKA_CD;
					withBlock3.JIGYOU_CD = this.m_NykNew.JIGYOU_CD;
					withBlock3.JIGYOU_RM = this.m_NykNew.JIGYOU_RM;
				}

				var withBlock4 = this.m_Tanto;


				this.txtTanCd.Text = withBlock4.TAN_CD.Trim();
				this.txtTanCd.Modified = false;
				this.lblTanRm.Text = withBlock4.TAN_RM.Trim();
				this.lblJigyouRm.Text = withBlock4.JIGYOU_RM;

				this.lblTegataSite.Text = Conversions.ToString(this.m_Toksk.TEGATA_SITE) + "日";

				var withBlock5 = this.lblTesuuryoFl;

				if (this.m_Toksk.TESUURYO_FL == FKDef.genmTesuuryoFl.Senpou)
				{
					withBlock5.Text = "先方負担";
				}
				else
				{
					withBlock5.Text = "当方負担";
				}



				if (FK01.gkinoNYUKN_USE_TEKIYOU)
				{

					{
						var withBlock6 = this.m_NykNew;


						this.txtTekiCd.Text = withBlock6.TEKI_CD;
						this.txtTekiCd.Modified = false;

						this.txtTekiNm1.Text = withBlock6.TEKI_NM1;
						this.txtTekiNm2.Text = withBlock6.TEKI_NM2;
					}
				}
				else
				{
					this.txtTekiCd.Text = "";
					this.txtTekiCd.Modified = false;
					this.txtTekiNm1.Text = "";
					this.txtTekiNm2.Text = "";
				}


				//--------------------------
				// 伝区コンボボックスの初期化
				//--------------------------

				if (this.SetDenkuCboLst_and_InitDenkuIdx(ref ErrMsg) != 0)
				{
					return;
				}


				//------------------
				//スプレッドの情報
				//------------------

				if (this.SetSpdFromList(this.m_NykNew.Bd, ref ErrMsg) != 0)
				{
					return;
				}


				//-------------------------------------------------------
				//前回締回収額、当月回収額、回収予定額の情報を再表示する
				//-------------------------------------------------------

				if (this.GetTougetuKaisyuGak(this.m_Toksk.CD, this.txtDenYmd.Text, ref this.m_nTougetuKaisyu, ref ErrMsg, this.m_Target.DATA_NO) != 0)
				{
					ErrMsg = "当月回収額の算出に失敗しました。" + Environment.NewLine + Environment.NewLine + ErrMsg;
					return;
				}

				if (this.GetKaisyuYoteiGak(this.m_Toksk.SEQSK_CD, "", this.txtDenYmd.Text, ref this.m_nKaisyuYotei, ref ErrMsg) != 0)
				{
					ErrMsg = "回収予定額の算出に失敗しました。" + Environment.NewLine + Environment.NewLine + ErrMsg;
					return;
				}

				this.SetNumericLabelText(this.lblKaisyuYotei, this.m_nKaisyuYotei);

				//<===
				// 入金グループ区分表示
				if (this.m_Toksk.NYUKIN_GRP_KBN.Trim() != "" && FK01.gkinoNYUKN_DISP_KAISYUYOTEI == true)
				{
					this.lblGrpKaisyuYotei.Visible = true;
					this.lblGrpKaisyuYotei_Title.Visible = true;
				}
				else
				{
					this.lblGrpKaisyuYotei.Visible = false;
					this.lblGrpKaisyuYotei_Title.Visible = false;
				}

				if (this.GetKaisyuYoteiGak("", this.m_Toksk.NYUKIN_GRP_KBN.Trim(), this.txtDenYmd.Text, ref this.m_nKaisyuYotei, ref ErrMsg) != 0)
				{
					ErrMsg = "回収予定額の算出に失敗しました。（入金グループ）" + Environment.NewLine + Environment.NewLine + ErrMsg;
					return;
				}

				this.SetNumericLabelText(this.lblGrpKaisyuYotei, this.m_nKaisyuYotei);
				//===>


				this.RefreshTotal(-1);


				this.SubChangeMode(PI_Mode);
			}
			catch (Exception ex)
			{
				Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex);

				var ex0 = ex;
				System.Diagnostics.StackFrame objCurMth = new System.Diagnostics.StackTrace().GetFrame(0);

				ErrMsg = ex0.Message + Environment.NewLine + Environment.NewLine + objCurMth.GetMethod().ReflectedType.ToString() + Constants.vbNewLine + objCurMth.GetMethod().Name;

				Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
			}
			finally
			{
				this.Enabled = true;

				this.Show();


				try
				{
					if (TargetCtrl != null && TargetCtrl.Enabled)
					{
						TargetCtrl.Focus();
					}
					else
					{
						Com09.SetFocusToNextControl(this, this.pnlHd, true, true, true);
					}

					TargetCtrl = null;
				}
				catch (Exception ex)
				{
					Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex);

					var ex0 = ex;
					Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
				}


				if (ErrMsg != "")
				{
					System.Windows.Forms.MessageBox.Show(ErrMsg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
				}
			}
		}

		private void SubModeDoujiSousai(int PI_ShaDataNo, string PI_TokskCd)
		{
			int RtnCode;
			string ErrMsg = "";
			string tmpErrMsg = "";

			bool blnChanged = false;
			bool bln支払データあり = true;

			try
			{
				this.lblFrmTitle.Text = "支払同時入金相殺入力";

				this.Enabled = false;


				//---------------------------
				//ヘッダ/スプレッド項目の初期化
				//---------------------------

				this.HensuuClear_On_DataInput();

				//-------------------
				//変更前情報を初期化
				//-------------------

				this.m_NykOld.Initialize();


				//-------------------------
				//画面アクセス許可情報設定
				//-------------------------

				{
					ref typGamenKyoka withBlock = ref this.m_GamenKyoka;
					withBlock.RowAdd = false;
					withBlock.RowDel = false;
					withBlock.RowMov = false;
				}


				//---------------------
				//エラーチェック処理１
				//---------------------

				RtnCode = this.ErrCheck_DoujiSousai_1(PI_ShaDataNo, PI_TokskCd, ref ErrMsg);

				if (RtnCode != 0)
				{
					if (RtnCode == 15)
					{
						bln支払データあり = false;
					}

					return;
				}


				//----------------
				//ヘッダ部の項目
				//----------------


				{
					var withBlock1 = this.txtDenYmd;


					withBlock1.Text = this.m_NykNew.DEN_YMD;

					withBlock1.Modified = false;
				}


				RtnCode = FK01.FK01_CalcSimeYmd(this.txtDenYmd.Text, ref this.m_Toksk.SIME_TYPE, ref this.m_SimeYmdChkArgs.SIME_YMD, ref this.m_SimeYmdChkArgs.KET_MD, ref tmpErrMsg);


				{
					var withBlock2 = this.txtSimeYmd;


					withBlock2.Text = tmpErrMsg;

					withBlock2.Modified = false;
				}


				//-------------------------

				{
					ref FK02.gtypTanto_Rec withBlock3 = ref this.m_Tanto;
					withBlock3.TAN_CD = this.m_NykNew.TAN_CD;
					withBlock3.TAN_RM = this.m_NykNew.TAN_RM;
					withBlock3.BUKA_CD = this.m_NykNew.BUKA_CD;
					withBlock3.JIGYOU_CD = this.m_NykNew.JIGYOU_CD;
					withBlock3.JIGYOU_RM = this.m_NykNew.JIGYOU_RM;
				}


				var withBlock4 = this.m_Tanto;


				this.txtTanCd.Text = withBlock4.TAN_CD.Trim();

				this.txtTanCd.Modified = false;

				this.lblTanRm.Text = withBlock4.TAN_RM.Trim();


				this.lblJigyouRm.Text = withBlock4.JIGYOU_RM;


				this.lblTegataSite.Text = Conversions.ToString(this.m_Toksk.TEGATA_SITE) + "日";


				var withBlock5 = this.lblTesuuryoFl;


				if (this.m_Toksk.TESUURYO_FL == FKDef.genmTesuuryoFl.Senpou)
				{
					withBlock5.Text = "先方負担";
				}
				else
				{
					withBlock5.Text = "当方負担";
				}


				{
					var withBlock6 = this.txtTekiCd;
					withBlock6.Text = "";
					withBlock6.Modified = false;
				}

				this.txtTekiNm1.Text = "";
				this.txtTekiNm2.Text = "";


				//--------------------------
				// 伝区コンボボックスの初期化
				//--------------------------

				RtnCode = this.SetDenkuCboLst_and_InitDenkuIdx(ref tmpErrMsg);

				if (RtnCode != 0)
				{
					ErrMsg = tmpErrMsg;
					return;
				}


				//------------------
				//スプレッドの情報
				//------------------

				RtnCode = this.SetSpdFromList(this.m_NykNew.Bd, ref tmpErrMsg, true);

				if (RtnCode != 0)
				{
					ErrMsg = tmpErrMsg;
					return;
				}


				//-------------------------------------------------------
				//前回締回収額、当月回収額、回収予定額の情報を再表示する
				//-------------------------------------------------------

				if (this.GetTougetuKaisyuGak(this.m_Toksk.CD, this.txtDenYmd.Text, ref this.m_nTougetuKaisyu, ref tmpErrMsg) != 0)
				{
					ErrMsg = "当月回収額の算出に失敗しました。" + Environment.NewLine + Environment.NewLine + tmpErrMsg;
					return;
				}

				if (this.GetKaisyuYoteiGak(this.m_Toksk.SEQSK_CD, "", this.txtDenYmd.Text, ref this.m_nKaisyuYotei, ref tmpErrMsg) != 0)
				{
					ErrMsg = "回収予定額の算出に失敗しました。" + Environment.NewLine + Environment.NewLine + tmpErrMsg;
					return;
				}

				this.SetNumericLabelText(this.lblKaisyuYotei, this.m_nKaisyuYotei);

				//<===
				// 入金グループ区分表示
				if (this.m_Toksk.NYUKIN_GRP_KBN.Trim() != "" && FK01.gkinoNYUKN_DISP_KAISYUYOTEI == true)
				{
					this.lblGrpKaisyuYotei.Visible = true;
					this.lblGrpKaisyuYotei_Title.Visible = true;
				}
				else
				{
					this.lblGrpKaisyuYotei.Visible = false;
					this.lblGrpKaisyuYotei_Title.Visible = false;
				}

				if (this.GetKaisyuYoteiGak("", this.m_Toksk.NYUKIN_GRP_KBN.Trim(), this.txtDenYmd.Text, ref this.m_nKaisyuYotei, ref tmpErrMsg) != 0)
				{
					ErrMsg = "回収予定額の算出に失敗しました。（入金グループ）" + Environment.NewLine + Environment.NewLine + tmpErrMsg;
					return;
				}

				this.SetNumericLabelText(this.lblGrpKaisyuYotei, this.m_nKaisyuYotei);
				//===>


				this.RefreshTotal(-1);


				this.SubChangeMode(MyMode.DoujiSousai);

				blnChanged = true;
			}
			catch (Exception ex)
			{
				Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex);

				var ex0 = ex;
				System.Diagnostics.StackFrame objCurMth = new System.Diagnostics.StackTrace().GetFrame(0);

				ErrMsg = ex0.Message + Environment.NewLine + Environment.NewLine + objCurMth.GetMethod().ReflectedType.ToString() + Constants.vbNewLine + objCurMth.GetMethod().Name;

				Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
			}
			finally
			{
				if (blnChanged == true)
				{

					this.Enabled = true;

					this.Show();


					try
					{
						this.btnF5.Focus();
					}
					catch (Exception ex)
					{
						Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex);

						var ex0 = ex;
						Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
					}
				}
				else
				{
					string EndMsg = "";

					this.SubChangeMode(MyMode.InitErr);

					EndMsg = "支払同時入金相殺入力を開始できませんでした。" + Strings.ChrW(13) + Strings.ChrW(10) + "（得意先コード＝ " + PI_TokskCd + "）";

					if (bln支払データあり == true)
					{
						EndMsg = EndMsg + Environment.NewLine + Environment.NewLine + "この得意先に対する入金入力を行うには、" + Environment.NewLine + "支払入力画面の終了後に、メニューから入金入力を開き、" + Environment.NewLine + "入金入力の新規登録で、得意先コードを入力して下さい。";
					}

					if (ErrMsg != "")
					{
						EndMsg = EndMsg + Environment.NewLine + Environment.NewLine + Environment.NewLine + ("【 -------- エラーの詳細 -------- 】" + Environment.NewLine + Environment.NewLine + ErrMsg);
					}


					this.Enabled = true;

					this.Show();


					//この画面の「キャンセル」ボタンは使用可能。

					try
					{
						this.btnF12.Focus();
					}
					catch (Exception ex)
					{
						Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex);

						var ex0 = ex;
						Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
					}

					if (this.Visible == false)
					{
						this.Show();
					}


					System.Windows.Forms.MessageBox.Show(EndMsg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);

				}
			}
		}

		private void SubModeInit()
		{
			string ErrMsg = "";

			System.Windows.Forms.Control TargetCtrl = null;


			try
			{

				switch (this.m_Mode)
				{
					case MyMode.Add_2:

						if (this.btnF5.Enabled == true && System.Windows.Forms.MessageBox.Show("入力内容を破棄し、得意先指定へ戻ります。よろしいですか？", C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) != System.Windows.Forms.DialogResult.Yes)
						{
							return;
						}

						this.SubChangeMode(MyMode.Add_1);

						if (this.m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku)
						{
							TargetCtrl = this.txtDenNo;
						}
						else
						{
							//採番方法が入力式の場合でも、
							//前回の採番が終わった時点で m_Saiban.SAIBANHOU は、0xAになっている。

							TargetCtrl = this.txtTokskCd;
						}
						break;

					case MyMode.Edit_2:

						if (this.btnF5.Enabled == true && System.Windows.Forms.MessageBox.Show("入力内容を破棄し、伝票指定へ戻ります。よろしいですか？", C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) != System.Windows.Forms.DialogResult.Yes)
						{
							return;
						}

						this.SubChangeMode(MyMode.Edit_1);

						TargetCtrl = this.txtDenNo;

						if (this.m_bAutoDenpyoBox == true)
						{
							this.txtDenNo_KeyDown(this.txtDenNo, new System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F4));
						}

						break;
					case MyMode.Delete_2:

						this.SubChangeMode(MyMode.Delete_1);

						TargetCtrl = this.txtDenNo;

						if (this.m_bAutoDenpyoBox == true)
						{
							this.txtDenNo_KeyDown(this.txtDenNo, new System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.F4));
						}

						break;
				}
			}
			catch (Exception ex)
			{
				Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex);

				var ex0 = ex;
				System.Diagnostics.StackFrame objCurMth = new System.Diagnostics.StackTrace().GetFrame(0);

				ErrMsg = ex0.Message + Environment.NewLine + Environment.NewLine + objCurMth.GetMethod().ReflectedType.ToString() + Constants.vbNewLine + objCurMth.GetMethod().Name;

				Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
			}
			finally
			{
				try
				{
					if (TargetCtrl != null && TargetCtrl.Enabled)
					{
						TargetCtrl.Focus();
					}
					else
					{
						Com09.SetFocusToNextControl(this, this.pnlHd, true, true, true);
					}

					TargetCtrl = null;
				}
				catch (Exception ex)
				{
					Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex);

					var ex0 = ex;
					Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
				}


				if (ErrMsg != "")
				{
					System.Windows.Forms.MessageBox.Show(ErrMsg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
				}
			}
		}

		private int SetDenkuCboLst_and_InitDenkuIdx(ref string PO_ErrMsg)
		{
			int functionReturnValue = -255;

			string pWhereClauseForC06 = "";


			try
			{

				PO_ErrMsg = "";


				//-----------------------------
				//入金入力 固有の伝区条件設定
				//-----------------------------

				pWhereClauseForC06 = "(C06.DENKU_CD IN ('610', '611', '612', '613', '614', '617', '618', '621', '622', '623', '61D', '61F', '61W', '61X', '61Y', '61Z'))";


				//---------------------------------
				//引数に指定された区分の伝区を取得
				//---------------------------------

				Ctl_GcColorCombo cboDenku = this.cboEditor_Denku;

				int arrRtnCode = FK07.FK07_SetDenkuLst("6", ref this.m_Denku, ref cboDenku, ref PO_ErrMsg, 1, pWhereClauseForC06, false);

				this.cboEditor_Denku = cboDenku;


				if (arrRtnCode < 0)
				{
					return functionReturnValue;
				}


				//-----------------------------------
				//初期表示用の伝区でのコンボＩＤＸを取得
				//-----------------------------------

				this.m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(ref this.m_Denku, "610");


				if (this.m_nInitDenkuIdx < 0)
				{
					PO_ErrMsg = "システムエラーです。" + Environment.NewLine + "（伝区マスタのデータが不足しています。）";
					return functionReturnValue;
				}

				functionReturnValue = 0;
			}
			catch (Exception ex)
			{
				Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex);

				var ex0 = ex;
				System.Diagnostics.StackFrame objCurMth = new System.Diagnostics.StackTrace().GetFrame(0);

				PO_ErrMsg = ex0.Message + Environment.NewLine + Environment.NewLine + objCurMth.GetMethod().ReflectedType.ToString() + Constants.vbNewLine + objCurMth.GetMethod().Name;

				Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
			}

			return functionReturnValue;
		}

		private void HensuuClear_On_DataInput()
		{
			string ErrMsg = "";



			try
			{

				//--------------------------
				//入力不可状態のコントロールを解除
				//主に、一文字編集後のキャンセルに対応
				//--------------------------

				{
					System.Windows.Forms.Control withBlock = this.pnlHd;
					this.SetChildCtrlEnabled(ref withBlock, true);
				}


				//------------
				//編集済み解除
				//------------

				this.InitChildCtrlModified(this.pnlHd, this.pnlBd_Total);


				//--------------------
				//スプレッド情報の初期化
				//--------------------

				this.m_curRow = -1;
				this.m_curCol = -1;

				if (this.m_curEditor != null)
				{
					this.m_curEditor.Hide();
					this.m_curEditor = null;
				}

				this.spd1_Main.RowCount = 0;


				//--------
				//初期化
				//--------

				this.m_GamenKyoka.Initialize();
				this.m_NykNew.Initialize();
				this.m_BdTotal.Initialize();
				this.m_DoujiSousai = new typDoujiSousai[1];


				//---------------------
				//各種モード特殊情報クリア
				//---------------------


				this.m_bCopyAddExMode = false;


				//-----------------------
				//ヘッダ部日付フォーマット
				//-----------------------

				this.SetHdDateDisplayFormat(this.m_Toksk.SIME_TYPE);
			}
			catch (Exception ex)
			{
				Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex);

				var ex0 = ex;
				System.Diagnostics.StackFrame objCurMth = new System.Diagnostics.StackTrace().GetFrame(0);

				ErrMsg = ex0.Message + Environment.NewLine + Environment.NewLine + objCurMth.GetMethod().ReflectedType.ToString() + Constants.vbNewLine + objCurMth.GetMethod().Name;

				Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
			}
			finally
			{
				if (ErrMsg != "")
				{
					System.Windows.Forms.MessageBox.Show(ErrMsg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
				}
			}
		}

		private void SetHdDateDisplayFormat(FKDef.genmSimeType PI_SimeType)
		{
			this.txtDenYmd.DisplayFields.Clear();
			this.txtSimeYmd.DisplayFields.Clear();

			if (PI_SimeType == FKDef.genmSimeType.Syu)
			{
				this.txtDenYmd.DisplayFields.AddRange( new string[] {"yyyy/MM/dd(ddd)"});
				this.txtSimeYmd.DisplayFields.AddRange( new string[] {"yyyy/MM/dd(ddd)"});
			}
			else
			{
				this.txtDenYmd.DisplayFields.AddRange( new string[] {"yyyy/MM/dd"});
				this.txtSimeYmd.DisplayFields.AddRange( new string[] {"yyyy/MM/dd"});
			}

		}
	}

}
