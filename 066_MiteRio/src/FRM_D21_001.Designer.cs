using System;
using System.Reflection;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using FarPoint.Win.Spread;
using GrapeCity.Win.Editors;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
namespace MiteRio
{
	public partial class FRM_D21_001 : FRM_COM01_001
	{
		private int SetSpdInfo(ref string PO_ErrMsg)
		{
			int functionReturnValue = -255;
			try
			{
				PO_ErrMsg = "";
				m_SpdInfo.DanSuu = 3;
				m_SpdInfo.ColCnt_Dsp = 0;
				m_SpdInfo.ColCnt_All = 0;
				m_SpdInfo.FldCnt_Dsp = (int)fldId.Loss_Tyuusi + 1; // 最後に非表示項目を設定するので、実際に表示項目をセットしているのは途中までという点に注意
				m_SpdInfo.FldCnt_All = (int)fldId.KousaDenpyoNyuuryokuYN + 1;

				m_SpdInfo.Fld = new SpdComm2.gtypSpdFldInfo[checked(m_SpdInfo.FldCnt_All - 1 + 1)];

				// 空白セルのスタイル設定
				m_SpdInfo.BlankCellStyleNm = C_STYLENAME_TEXT;
				m_SpdInfo.BlankCellValue = "";

				// 表示項目
				var loopTo = Conversions.ToInteger(fldId.Loss_Tyuusi);
				for (byte I = 0; I <= loopTo; I = checked((byte)(I + 1)))
				{
					ref var argudt = ref m_SpdInfo.Fld[I];
					argudt.Initialize();

					argudt.Nm = ((fldId)I).ToString();
					argudt.IsDisp = true;
					argudt.IsSkip = false;
					argudt.CanEditAsNewRow = false;
					switch (I)
					{
						case (byte)(fldId.Chk):
							{
								argudt.Retu = 0;
								argudt.Dan = 0;
								argudt.RowSpan = m_SpdInfo.DanSuu;
								argudt.IsSkip = true;
								argudt.CellStyleNm = C_STYLENAME_CHK;
								argudt.ValueAsNewRow = false;

								break;
							}

						case (byte)(fldId.Bi):
							{
								argudt.Retu = 1;
								argudt.Dan = 0;
								argudt.CellStyleNm = C_STYLENAME_TEXT;
								argudt.ValueAsNewRow = "";
								argudt.CanEditAsNewRow = true;
								break;
							}

						case (byte)(fldId.Bi_Mino):
							{
								argudt.Retu = 1;
								argudt.Dan = 1;
								argudt.IsSkip = true;   // チャック不可
								argudt.CellStyleNm = C_STYLENAME_TEXT;
								argudt.ValueAsNewRow = "未納";
								break;
							}

						case (byte)(fldId.SejyutuCd):
							{
								argudt.Retu = 2;
								argudt.Dan = 0;
								argudt.CellStyleNm = C_STYLENAME_TEXT;
								argudt.ValueAsNewRow = "";
								argudt.CanEditAsNewRow = true;
								break;
							}

						case (byte)(fldId.SejyutuCd2):
							{
								argudt.Retu = 2;
								argudt.Dan = 1;
								argudt.CellStyleNm = C_STYLENAME_TEXT;
								argudt.ValueAsNewRow = "";
								break;
							}

						case (byte)(fldId.KikakuKata):
							{
								argudt.Retu = 3;
								argudt.Dan = 0;
								if (FK01.gunyUSE_SUNPOU_3 == 0)
								{
									argudt.ColSpan = 4;
								}
								else
								{
									argudt.ColSpan = 6;
								}

								argudt.CellStyleNm = C_STYLENAME_TEXT;
								argudt.ValueAsNewRow = "";
								break;
							}

						case (byte)(fldId.TateSunpou):
							{
								argudt.Retu = 3;
								argudt.Dan = 1;
								argudt.ColSpan = 2;
								argudt.CellStyleNm = C_STYLENAME_SUNPOU;
								argudt.ValueAsNewRow = 0;
								break;
							}

						case (byte)(fldId.TateSunpou_Kousa):
							{
								argudt.Retu = 3;
								argudt.Dan = 2;
								argudt.CellStyleNm = C_STYLENAME_KOUSA;
								argudt.ValueAsNewRow = 0;
								break;
							}

						case (byte)(fldId.TateSunpou_Kousa2):
							{
								argudt.Retu = 4;
								argudt.Dan = 2;
								argudt.CellStyleNm = C_STYLENAME_KOUSA;
								argudt.ValueAsNewRow = 0;
								break;
							}

						case (byte)(fldId.YokoSunpou):
							{
								argudt.Retu = 5;
								argudt.Dan = 1;
								argudt.ColSpan = 2;
								argudt.CellStyleNm = C_STYLENAME_SUNPOU;
								argudt.ValueAsNewRow = 0;
								break;
							}

						case (byte)(fldId.YokoSunpou_Kousa):
							{
								argudt.Retu = 5;
								argudt.Dan = 2;
								argudt.CellStyleNm = C_STYLENAME_KOUSA;
								argudt.ValueAsNewRow = 0;
								break;
							}

						case (byte)(fldId.YokoSunpou_Kousa2):
							{
								argudt.Retu = 6;
								argudt.Dan = 2;
								argudt.CellStyleNm = C_STYLENAME_KOUSA;
								argudt.ValueAsNewRow = 0;
								break;
							}

						case (byte)(fldId.KousaSunpou):
							{
								argudt.Retu = 7;
								argudt.Dan = 1;
								argudt.ColSpan = 2;
								argudt.CellStyleNm = C_STYLENAME_SUNPOU;
								argudt.ValueAsNewRow = 0;
								break;
							}

						case (byte)(fldId.KousaSunpou_Kousa):
							{
								argudt.Retu = 7;
								argudt.Dan = 2;
								argudt.CellStyleNm = C_STYLENAME_KOUSA;
								argudt.ValueAsNewRow = 0;
								break;
							}

						case (byte)(fldId.KousaSunpou_Kousa2):
							{
								argudt.Retu = 8;
								argudt.Dan = 2;
								argudt.CellStyleNm = C_STYLENAME_KOUSA;
								argudt.ValueAsNewRow = 0;
								break;
							}

						case (byte)(fldId.Tani):
							{
								argudt.Retu = 9;
								argudt.Dan = 0;
								argudt.ColSpan = 2;
								argudt.CellStyleNm = C_STYLENAME_TANIJUR;
								argudt.ValueAsNewRow = 0m;
								break;
							}

						case (byte)(fldId.FreeSunpou):
							{
								argudt.Retu = 9;
								argudt.Dan = 1;
								argudt.ColSpan = 2;
								argudt.CellStyleNm = C_STYLENAME_SUNPOU;
								argudt.ValueAsNewRow = 0;
								break;
							}

						case (byte)(fldId.FreeSunpou_Kousa):
							{
								argudt.Retu = 9;
								argudt.Dan = 2;
								argudt.CellStyleNm = C_STYLENAME_KOUSA;
								argudt.ValueAsNewRow = 0;
								break;
							}

						case (byte)(fldId.FreeSunpou_Kousa2):
							{
								argudt.Retu = 10;
								argudt.Dan = 2;
								argudt.CellStyleNm = C_STYLENAME_KOUSA;
								argudt.ValueAsNewRow = 0;
								break;
							}

						case (byte)(fldId.SuuRyou):
							{
								argudt.Retu = 11;
								argudt.Dan = 0;
								argudt.CellStyleNm = C_STYLENAME_SUR;
								argudt.ValueAsNewRow = 0m;
								break;
							}

						case (byte)(fldId.JuuRyou):
							{
								argudt.Retu = 11;
								argudt.Dan = 1;
								argudt.CellStyleNm = C_STYLENAME_JUR;
								argudt.ValueAsNewRow = 0m;

								break;
							}

						case (byte)(fldId.Nouki):
							{
								argudt.Retu = 12;
								argudt.Dan = 0;
								argudt.CellStyleNm = C_STYLENAME_TEXT;
								argudt.ValueAsNewRow = "";
								break;
							}

						case (byte)(fldId.JikaiNouki):
							{
								argudt.Retu = 12;
								argudt.Dan = 1;
								argudt.CellStyleNm = C_STYLENAME_TEXT;
								argudt.ValueAsNewRow = "";
								break;
							}

						case (byte)(fldId.NoukiYmd):
							{
								argudt.Retu = 13;
								argudt.Dan = 1;
								argudt.CellStyleNm = C_STYLENAME_YMD;
								argudt.ValueAsNewRow = "";
								break;
							}

						case (byte)(fldId.SiyouJyouken):
							{
								argudt.Retu = 14;
								argudt.Dan = 1;
								argudt.CellStyleNm = C_STYLENAME_TEXT_MID;
								argudt.ValueAsNewRow = "";
								break;
							}

						case (byte)(fldId.BikouKataban):
							{
								argudt.Retu = 15;
								argudt.Dan = 0;
								argudt.CellStyleNm = C_STYLENAME_TEXT;
								argudt.ValueAsNewRow = "";
								break;
							}

						case (byte)(fldId.KS_Kataban_Flg):
							{
								argudt.Retu = 15;
								argudt.Dan = 1;
								argudt.CellStyleNm = C_STYLENAME_CHK;
								argudt.ValueAsNewRow = false;
								argudt.CanEditAsNewRow = false; 
								break;
							}

						case (byte)(fldId.Tanka):
							{
								argudt.Retu = 16;
								argudt.Dan = 1;
								argudt.CellStyleNm = C_STYLENAME_TANKA;
								argudt.ValueAsNewRow = 0m;
								break;
							}

						case (byte)(fldId.Kin):
							{
								argudt.Retu = 17;
								argudt.Dan = 1;
								argudt.CellStyleNm = C_STYLENAME_KIN;
								argudt.ValueAsNewRow = 0m;
								break;
							}

						case (byte)(fldId.Tekiyou):
							{
								argudt.Retu = 18;
								argudt.Dan = 0;
								argudt.ColSpan = 2;
								argudt.CellStyleNm = C_STYLENAME_TEXT;
								argudt.ValueAsNewRow = "";
								argudt.CanEditAsNewRow = true;
								break;
							}

						case (byte)(fldId.Tekiyou2):
							{
								argudt.Retu = 18;
								argudt.Dan = 1;
								argudt.CellStyleNm = C_STYLENAME_TEXT_RIGHT;
								argudt.ValueAsNewRow = "";
								break;
							}

						case (byte)(fldId.Sikimei_No):        // 式名№ 非表示だが、現状手動で値をセットしているので、ここで初期値を設定しておく必要がある
							{
								argudt.Retu = 19;
								argudt.Dan = 1;
								argudt.CellStyleNm = C_STYLENAME_INTEGER_HIDE_ZERO;
								argudt.ValueAsNewRow = 0;
								break;
							}

						case (byte)(fldId.Genka_Flg):
							{
								argudt.Retu = 20;
								argudt.Dan = 0;
								argudt.CellStyleNm = C_STYLENAME_CHK;
								argudt.ValueAsNewRow = false;
								argudt.CanEditAsNewRow = true;
								break;
							}

						case (byte)(fldId.Loss_Hinmei):
							{
								argudt.Retu = 20;
								argudt.Dan = 1;
								argudt.CellStyleNm = C_STYLENAME_TEXT;
								argudt.ValueAsNewRow = "";
								break;
							}

						case (byte)(fldId.Loss_Tyuusi):
							{
								argudt.Retu = 21;
								argudt.Dan = 1;
								argudt.CellStyleNm = C_STYLENAME_TEXT;
								argudt.ValueAsNewRow = "";
								break;
							}

						default:
							{
								// 工作対応をしない得意先の不適切な数量項目位置設定を防止
								if (FK01.gunyUSE_KOUSA == 0)
								{
									switch (I)
									{
										case (byte)(fldId.TateSunpou_Kousa):
										case (byte)(fldId.TateSunpou_Kousa2):
										case (byte)(fldId.YokoSunpou_Kousa):
										case (byte)(fldId.YokoSunpou_Kousa2):
										case (byte)(fldId.KousaSunpou_Kousa):
										case (byte)(fldId.KousaSunpou_Kousa2):
										case (byte)(fldId.FreeSunpou_Kousa):
										case (byte)(fldId.FreeSunpou_Kousa2):
											{
												break;
											}

										default:
											{
												PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" + "\r\n" + "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。";
												return functionReturnValue;
											}
									}
								}
								else
								{
									PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" + "\r\n" + "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。";
									return functionReturnValue;
								}

								break;
							}
					}

					if (checked(argudt.Retu + argudt.ColSpan) > m_SpdInfo.ColCnt_Dsp)
					{
						m_SpdInfo.ColCnt_Dsp = checked(argudt.Retu + argudt.ColSpan);  // 表示項目に限った列数
						m_SpdInfo.ColCnt_All = checked(argudt.Retu + argudt.ColSpan);
					}
				}

				// 非表示項目
				short intRetu = (short)m_SpdInfo.ColCnt_Dsp; // 列位置
				short intDan = -1; // 非表示項目は３行なので
				var loopTo1 = (byte)fldId.KousaDenpyoNyuuryokuYN;
				for (byte I = (byte)fldId.Hst_SyouhinKikakuNo; I <= loopTo1; I = checked((byte)(I + 1)))
				{
					intDan = checked((short)(intDan + 1)); // 行位置
					if (intDan > (short)(m_SpdInfo.DanSuu - 1))
					{
						intDan = 0;
						intRetu = checked((short)(intRetu + 1));
					}

					ref var argudt1 = ref m_SpdInfo.Fld[I];
					argudt1.Initialize();

					argudt1.Nm = ((fldId)I).ToString();
					argudt1.Retu = intRetu;
					argudt1.Dan = intDan;
					argudt1.IsDisp = false; // 非表示項目
					argudt1.IsSkip = true; // カーソル移動スキップ
					argudt1.CanEditAsNewRow = false;
					switch (I)
					{
						case (byte)(fldId.Hst_SyouhinKikakuNo):            // ← これ以降は常に表示しない項目
							{
								argudt1.CellStyleNm = C_STYLENAME_INTEGER;
								argudt1.ValueAsNewRow = 0;
								break;
							}

						case (byte)(fldId.Hst_SyouhinEigyouCd):
							{
								argudt1.CellStyleNm = C_STYLENAME_INTEGER;
								argudt1.ValueAsNewRow = 0;
								break;
							}

						case (byte)(fldId.Mst_EigyouCd_tbl):
							{
								argudt1.CellStyleNm = C_STYLENAME_INTEGER;
								argudt1.ValueAsNewRow = 0;
								break;
							}

						case (byte)(fldId.Mst_Kishu_ShouhinKikakuZokusei1):
							{
								argudt1.CellStyleNm = C_STYLENAME_TEXT;
								argudt1.ValueAsNewRow = "";
								break;
							}

						case (byte)(fldId.Nagasa):
							{
								argudt1.CellStyleNm = C_STYLENAME_NAGASA;
								argudt1.ValueAsNewRow = 0m;
								break;
							}

						case (byte)(fldId.HtuInSuu):
							{
								argudt1.CellStyleNm = C_STYLENAME_HTU_SUR;
								argudt1.ValueAsNewRow = 0m;
								break;
							}

						case (byte)(fldId.Kataban):
							{
								argudt1.CellStyleNm = C_STYLENAME_TEXT;
								argudt1.ValueAsNewRow = "";
								break;
							}

						case (byte)(fldId.Taisyou_SyouhinCdRen):
							{
								argudt1.CellStyleNm = C_STYLENAME_INTEGER;
								argudt1.ValueAsNewRow = 0;
								break;
							}

						case (byte)(fldId.Moto_Tanka):
							{
								argudt1.CellStyleNm = C_STYLENAME_KIN;
								argudt1.ValueAsNewRow = 0m;
								break;
							}
						case (byte)(fldId.HyoujunTanka):
							{
								argudt1.CellStyleNm = C_STYLENAME_KIN;
								argudt1.ValueAsNewRow = 0m;
								break;
							}

						case (byte)(fldId.TantouSyariCd):
							{
								argudt1.CellStyleNm = C_STYLENAME_TEXT;
								argudt1.ValueAsNewRow = "";
								break;
							}

						case (byte)(fldId.TantouSyariNm):
							{
								argudt1.CellStyleNm = C_STYLENAME_TEXT;
								argudt1.ValueAsNewRow = "";
								break;
							}

						case (byte)(fldId.NyuukaFl):
							{
								argudt1.CellStyleNm = C_STYLENAME_INTEGER;
								argudt1.ValueAsNewRow = FKDef.genmNyuukaFl.Mi;
								break;
							}

						case (byte)(fldId.Hasu):
							{
								argudt1.CellStyleNm = C_STYLENAME_SUR;
								argudt1.ValueAsNewRow = 0;
								break;
							}

						case (byte)(fldId.HachuTani):
							{
								argudt1.CellStyleNm = C_STYLENAME_TEXT;
								argudt1.ValueAsNewRow = "";
								break;
							}

						case (byte)(fldId.ZaikoUmu):
							{
								argudt1.CellStyleNm = C_STYLENAME_INTEGER;
								argudt1.ValueAsNewRow = 0;
								break;
							}

						case (byte)(fldId.ZaikoYouhi):
							{
								argudt1.CellStyleNm = C_STYLENAME_INTEGER;
								argudt1.ValueAsNewRow = FKDef.genmZaikoYouhi.NotNeed;
								break;
							}

						case (byte)(fldId.SurKanriKbn):
							{
								argudt1.CellStyleNm = C_STYLENAME_INTEGER;
								argudt1.ValueAsNewRow = FKDef.genmSurKanriKbn.KanriSur;
								break;
							}

						case (byte)(fldId.NouhinTaniSuu):
							{
								argudt1.CellStyleNm = C_STYLENAME_INTEGER;
								argudt1.ValueAsNewRow = 0;
								break;
							}

						case (byte)(fldId.EigyouTanka):
							{
								argudt1.CellStyleNm = C_STYLENAME_INTEGER;
								argudt1.ValueAsNewRow = 0;
								break;
							}

						case (byte)(fldId.EigyouFl):
							{
								argudt1.CellStyleNm = C_STYLENAME_INTEGER;
								argudt1.ValueAsNewRow = 0;
								break;
							}

						case (byte)(fldId.SejyutuHi):
							{
								argudt1.CellStyleNm = C_STYLENAME_INTEGER;
								argudt1.ValueAsNewRow = 0;
								break;
							}

						case (byte)(fldId.HijyuKankeiFl):
							{
								argudt1.CellStyleNm = C_STYLENAME_HIJYU;
								argudt1.ValueAsNewRow = 0;
								break;
							}

						case (byte)(fldId.MetukeTanka):
							{
								argudt1.CellStyleNm = C_STYLENAME_METUKE;
								argudt1.ValueAsNewRow = 0m;
								break;
							}

						case (byte)(fldId.TaniJurKanriKbn):
							{
								argudt1.CellStyleNm = C_STYLENAME_INTEGER;
								argudt1.ValueAsNewRow = 0;
								break;
							}

						case (byte)(fldId.JurHasuKbn):
							{
								argudt1.CellStyleNm = C_STYLENAME_INTEGER;
								argudt1.ValueAsNewRow = FKDef.genmJurHsuFl.MarumeJis;
								break;
							}

						case (byte)(fldId.KousaDenpyoNyuuryokuYN):
							{
								argudt1.CellStyleNm = C_STYLENAME_INTEGER;
								argudt1.ValueAsNewRow = 0;
								break;
							}                            // これが最終項目

						default:
							{
								PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" + "\r\n" + "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。";
								return functionReturnValue;
							}
					}

					// ColCnt は１（始め）〜、 Retuは０（始め）〜で数えられている点に注意
					if (checked(argudt1.Retu + 1) > m_SpdInfo.ColCnt_All)
					{
						m_SpdInfo.ColCnt_All = checked(argudt1.Retu + 1);
					}
				}

				functionReturnValue = 0;
			}
			catch (Exception excep)
			{
				Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(excep);
				Exception ex = excep;
				var st = new StackTrace().GetFrame(0);
				PO_ErrMsg = ex.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
				Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
			}

			return functionReturnValue;
		}

		private int SetShortcutsAll(ref string PO_ErrMsg)
		{
			int functionReturnValue = -255;
			List<string> aryStr = new List<string>();
			try
			{
				PO_ErrMsg = "";
				aryStr.Clear();

				Form argPO_Form = this;
				var argPO_Shortcut = GcShortcut1;
				CtlDef.SetShortcuts(ref argPO_Form, ref argPO_Shortcut, aryStr.ToArray(), false);
				GcShortcut1 = argPO_Shortcut;
				functionReturnValue = 0;
			}
			catch (Exception excep)
			{
				Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(excep);
				Exception ex = excep;
				var st = new StackTrace().GetFrame(0);
				PO_ErrMsg = ex.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
				Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
			}

			return functionReturnValue;
		}

		private int DispSetting_By_Unyou(ref string PO_ErrMsg)
		{
			int functionReturnValue = -255; // 関数戻り値

			try
			{
				PO_ErrMsg = "";

				// スプレッド
				if (FK01.gunyUSE_SUNPOU_3 == 0)
				{
					ref var argudt = ref m_SpdInfo.Fld[(byte)fldId.KousaSunpou];
					argudt.IsYuko = false;
					argudt.IsDisp = false;
					argudt.IsSkip = true;
					spd1_Main.ColumnHeader.Cells[argudt.Dan, argudt.Retu].Value = "";

					ref var argudt1 = ref m_SpdInfo.Fld[(byte)fldId.KousaSunpou_Kousa];
					argudt1.IsYuko = false;
					argudt1.IsDisp = false;
					argudt1.IsSkip = true;
					spd1_Main.ColumnHeader.Cells[argudt1.Dan, argudt1.Retu].Value = "";

					ref var argudt2 = ref m_SpdInfo.Fld[(byte)fldId.KousaSunpou_Kousa2];
					argudt2.IsYuko = false;
					argudt2.IsDisp = false;
					argudt2.IsSkip = true;
					spd1_Main.ColumnHeader.Cells[argudt2.Dan, argudt2.Retu].Value = "";
				}

				functionReturnValue = 0;
			}
			catch (Exception excep)
			{
				Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(excep);
				Exception ex = excep;
				var st = new StackTrace().GetFrame(0);
				PO_ErrMsg = ex.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
				Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
			}

			return functionReturnValue;
		}

		private int DispSetting_By_DenpyoKinou(ref string PO_ErrMsg)
		{
			int functionReturnValue = -255; // 関数戻り値

			try
			{
				PO_ErrMsg = "";

				ref var argudt = ref m_SpdInfo.Fld[(byte)fldId.SejyutuCd2];
				spd1_Main.ColumnHeader.Cells[argudt.Dan, argudt.Retu].Value = FK01.gstrKIKAKU_TITLE;

				if (FK01.gunyUSE_SOUKO != FKDef.genmKyokaKbn.Ari)
				{
					ref var argudt1 = ref m_SpdInfo.Fld[(byte)fldId.Nouki];
					argudt1.IsYuko = false;
					argudt1.IsDisp = false;
					argudt1.IsSkip = true;
					spd1_Main.ColumnHeader.Cells[argudt1.Dan, argudt1.Retu].Value = "";
				}

				if (FK01.gunyUSE_KENMEI != FKDef.genmKyokaKbn.Ari)
				{
					lblKenmei_Title.Visible = false;
					txtKenmei.Enabled = false;
					txtKenmei.Visible = false;
				}


				lblJyuNo_Title.Visible = FK01.gkinoHTU_USE_JYUNO;
				txtJyuNo.Enabled = FK01.gkinoHTU_USE_JYUNO;
				txtJyuNo.Visible = FK01.gkinoHTU_USE_JYUNO;

				if (FK01.gkinoHTU_USE_JYUNO == false)
				{
					ref var argudt2 = ref m_SpdInfo.Fld[(byte)fldId.Tekiyou2];
					argudt2.IsDisp = false;
					argudt2.IsSkip = true;
					spd1_Main.ColumnHeader.Cells[argudt2.Dan, argudt2.Retu].Value = "";

					ref var argudt3 = ref m_SpdInfo.Fld[(byte)fldId.Sikimei_No];
					argudt3.IsDisp = false;
					argudt3.IsSkip = true;
					spd1_Main.ColumnHeader.Cells[argudt3.Dan, argudt3.Retu].Value = "";
				}

				lblGotantou_Title.Visible = FK01.gkinoHTU_USE_GOTANTOU;
				txtGotantou.Enabled = FK01.gkinoHTU_USE_GOTANTOU;
				txtGotantou.Visible = FK01.gkinoHTU_USE_GOTANTOU;
				lblGotantou_Sama.Visible = FK01.gkinoHTU_USE_GOTANTOU;

				lblChokuso_Title.Visible = FK01.gkinoHTU_USE_CHOKUSOSAKI;
				txtChokusoCd.Enabled = FK01.gkinoHTU_USE_CHOKUSOSAKI;
				txtChokusoCd.Visible = FK01.gkinoHTU_USE_CHOKUSOSAKI;
				txtChokusoNm1.Enabled = FK01.gkinoHTU_USE_CHOKUSOSAKI;
				txtChokusoNm1.Visible = FK01.gkinoHTU_USE_CHOKUSOSAKI;
				txtChokusoNm2.Enabled = FK01.gkinoHTU_USE_CHOKUSOSAKI;
				txtChokusoNm2.Visible = FK01.gkinoHTU_USE_CHOKUSOSAKI;

				lblAdr_Title.Visible = FK01.gkinoHTU_USE_CHOKUSOSAKIADR;
				txtPostNo.Enabled = FK01.gkinoHTU_USE_CHOKUSOSAKIADR;
				txtPostNo.Visible = FK01.gkinoHTU_USE_CHOKUSOSAKIADR;
				txtAdr1.Enabled = FK01.gkinoHTU_USE_CHOKUSOSAKIADR;
				txtAdr1.Visible = FK01.gkinoHTU_USE_CHOKUSOSAKIADR;
				txtAdr2.Enabled = FK01.gkinoHTU_USE_CHOKUSOSAKIADR;
				txtAdr2.Visible = FK01.gkinoHTU_USE_CHOKUSOSAKIADR;
				lblTelNo_Title.Visible = FK01.gkinoHTU_USE_CHOKUSOSAKIADR;
				txtTelNo.Enabled = FK01.gkinoHTU_USE_CHOKUSOSAKIADR;
				txtTelNo.Visible = FK01.gkinoHTU_USE_CHOKUSOSAKIADR;

				lblTiku_Title.Visible = FK01.gkinoHTU_USE_TIKU;
				txtTikuCd.Enabled = FK01.gkinoHTU_USE_TIKU;
				txtTikuCd.Visible = FK01.gkinoHTU_USE_TIKU;
				lblTikuNm.Visible = FK01.gkinoHTU_USE_TIKU;

				lblTekiyou_Title.Visible = FK01.gkinoHTU_USE_TEKIYOU;
				txtTekiCd.Enabled = FK01.gkinoHTU_USE_TEKIYOU;
				txtTekiCd.Visible = FK01.gkinoHTU_USE_TEKIYOU;
				txtTekiNm1.Enabled = FK01.gkinoHTU_USE_TEKIYOU;
				txtTekiNm1.Visible = FK01.gkinoHTU_USE_TEKIYOU;
				txtTekiNm2.Enabled = FK01.gkinoHTU_USE_TEKIYOU;
				txtTekiNm2.Visible = FK01.gkinoHTU_USE_TEKIYOU;

				btnMemo.Enabled = FK01.gkinoHTU_USE_MEMO;
				btnMemo.Visible = FK01.gkinoHTU_USE_MEMO;
				lblMemo.Visible = FK01.gkinoHTU_USE_MEMO;

				// スプレッド
				if (FK01.gkinoHTU_USE_NOUKIMEISAI == false)
				{
					ref var argudt4 = ref m_SpdInfo.Fld[(byte)fldId.NoukiYmd];
					argudt4.IsYuko = false;
					argudt4.IsDisp = false;
					argudt4.IsSkip = true;
					spd1_Main.ColumnHeader.Cells[argudt4.Dan, argudt4.Retu].Value = "";
				}

				functionReturnValue = 0;
			}
			catch (Exception excep)
			{
				Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(excep);
				Exception ex = excep;
				var st = new StackTrace().GetFrame(0);
				PO_ErrMsg = ex.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
				Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
			}

			return functionReturnValue;
		}
	}
}
