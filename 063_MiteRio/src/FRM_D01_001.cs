/*
 * Configures and drives part of a data-entry form built on FRM_COM01_001. It covers the F11 toggle
 * of the header group, the input limits on the header controls, the named cell styles registered
 * on _spd1, the field layout table m_SpdInfo for that spread, and the form's shortcut keys. The
 * int-returning methods follow one pattern: they preset -255, set 0 only when every step succeeds,
 * and hand any error text back through PO_ErrMsg for the caller to show. Every style name that
 * SetSpdInfo puts into CellStyleNm is one that SpdMakeNamedStyle registers on _spd1.
 */
using FarPoint.Win;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;
using GrapeCity.Win.Editors;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using static MiteRio.FRM_D01_001;

namespace MiteRio
{
	public partial class FRM_D01_001 : FRM_COM01_001
	{
		/// <summary>
		/// F11 handler: toggles the header group. When the header becomes visible in one of the
		/// second-stage modes, it shrinks the header panel and then runs the spread's Enter
		/// handler. All errors, whether thrown or returned through strErrMsg, end in one warning
		/// dialog in the finally block.
		/// </summary>
		protected override void SubF11Syori()
		{
			string strErrMsg = "";
			try
			{
				// Flips the current visibility, so pressing F11 twice returns the header to its
				// earlier state. The steps below run only on the hide-to-show transition.
				grpHd.Visible = !grpHd.Visible;
				if (grpHd.Visible == true)
				{
					// Only Add_2, Delete_2 and Edit_2 shrink the panel; every other mode shows the
					// header at its existing size.
					if (m_Mode == MyMode.Add_2 || m_Mode == MyMode.Delete_2 || m_Mode == MyMode.Edit_2)
					{
						// ShrinkHeaderPanel may write an error into strErrMsg without throwing.
						// The spread Enter call below still runs, and the finally block then shows
						// that message.
						ShrinkHeaderPanel(ref strErrMsg);
					}

					// Calls the spread's Enter handler directly with null sender and event args.
					// It is not reached when F11 hides the header.
					spd1_Enter(null, null);
				}
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception objE = ex;
				// Frame 0 of a trace built inside the catch is the current method, so the message
				// names this class and SubF11Syori.
				StackFrame sf = new StackTrace().GetFrame(0);
				// The message layout is the exception text, a blank line, the reflected type, then
				// the method name. The other catch blocks in this class use the same layout.
				strErrMsg = objE.Message + "\r\n" + "\r\n" + sf.GetMethod().ReflectedType + "\r\n" + sf.GetMethod().Name;
				ProjectData.ClearProjectError();
			}
			finally
			{
				// A binary (case-sensitive) comparison against the empty string. Any non-empty
				// text, whether from the catch or from ShrinkHeaderPanel, produces the dialog, and
				// an empty string shows nothing.
				if (Operators.CompareString(strErrMsg, "", false) != 0)
				{
					MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				}
			}
		}

		/// <summary>
		/// Applies format, IME mode, maximum length and value range settings to the header and key
		/// controls. It then calls InitChildCtrlAllowDrop for the key group and for the header
		/// group.
		/// </summary>
		private void SetNrmCtlProperty()
		{
			Ctl_GcColorText argCtrl = txtMitNo;
			// Number-type fields take Format and ImeMode from the shared
			// FK01.gusrEditerCharSet_DenNo settings, and code fields from gusrEditerCharSet_MstCd.
			// A change in FK01 therefore changes all controls of that kind at once.
			argCtrl.Format = FK01.gusrEditerCharSet_DenNo.Format;
			argCtrl.ImeMode = FK01.gusrEditerCharSet_DenNo.ImeMode;
			argCtrl.MaxLength = 9;
			Ctl_GcColorText argCtrl1 = txtTokskCd;
			argCtrl1.Format = FK01.gusrEditerCharSet_MstCd.Format;
			argCtrl1.ImeMode = FK01.gusrEditerCharSet_MstCd.ImeMode;
			argCtrl1.MaxLength = 14;
			txtTokskNm1.MaxLength = 100;
			txtTokskNm2.MaxLength = 100;
			Ctl_GcColorText argctrl4 = txtMitNo;
			argctrl4.Format = FK01.gusrEditerCharSet_DenNo.Format;
			argctrl4.ImeMode = FK01.gusrEditerCharSet_DenNo.ImeMode;
			txtMitNo.MaxLength = 9;
			Ctl_GcColorDate argCtrl2 = txtDenYmd;
			// Date controls accept 1901/01/01 through 2999/12/31. txtEditorYmd below uses the same
			// bounds.
			argCtrl2.orgMinValue = "1901/01/01";
			argCtrl2.orgMaxValue = "2999/12/31";
			txtJyuKakudo.MaxLength = 4;
			txtTanCd.MaxLength = 4;
			txtGotantou.MaxLength = 20;
			Ctl_GcColorText argCtrl3 = txtNounyuCd;
			argCtrl3.Format = FK01.gusrEditerCharSet_MstCd.Format;
			argCtrl3.ImeMode = FK01.gusrEditerCharSet_MstCd.ImeMode;
			argCtrl3.MaxLength = 14;
			txtNounyuNm1.MaxLength = 100;
			txtNounyuNm2.MaxLength = 100;
			txtPostNo.MaxLength = 8;
			txtAdr1.MaxLength = 100;
			txtAdr2.MaxLength = 100;
			txtTelNo.MaxLength = 15;
			txtTikuCd.MaxLength = 4;
			txtKenmei.MaxLength = 40;
			txtTekiCd.MaxLength = 7;
			txtTekiNm1.MaxLength = 20;
			txtTekiNm2.MaxLength = 20;
			txtShihaHouCd.MaxLength = 3;
			txtShihaHouNm.MaxLength = 40;
			txtNounyuKigenCd.MaxLength = 3;
			txtNounyuKigenNm.MaxLength = 40;
			txtYukoKigenCd.MaxLength = 3;
			txtYukoKigenNm.MaxLength = 40;
			Ctl_GcColorNum argCtrl4 = txtZeiSum;
			// The tax total accepts -999999999 to 9999999999. The upper bound has ten digits,
			// matching the 10 passed as the first argument of SetInputFields.
			argCtrl4.orgMinValue = -999999999m;
			argCtrl4.orgMaxValue = 9999999999m;
			argCtrl4.SetInputFields(10, 0, "");
			argCtrl4.SetDisplayFields(0, ",");
			Ctl_GcColorDate argCtrl5 = txtEditorYmd;
			argCtrl5.orgMinValue = "1901/01/01";
			argCtrl5.orgMaxValue = "2999/12/31";

			// Each group is passed in its own single-element array, one call per group.
			InitChildCtrlAllowDrop(new Control[] { grpKey });
			InitChildCtrlAllowDrop(new Control[] { grpHd });
		}

		/// <summary>
		/// Registers every named cell style used by the _spd1 field layout. It stops at the first
		/// SpdComm call that returns non-zero, keeping -255 and that call's message in PO_ErrMsg.
		/// Styles registered before the failure stay on the spread. Returns 0 only after all styles
		/// are added.
		/// </summary>
		private int SpdMakeNamedStyle(ref string PO_ErrMsg)
		{
			int functionReturnValue = 0;

			// Preset to failure, so each early return and the catch path report -255 without
			// setting it again.
			functionReturnValue = -255;
			try
			{
				// Cleared first so that a successful run leaves PO_ErrMsg empty for the caller's
				// check.
				PO_ErrMsg = "";

				// C01 チェックボックス
				if (SpdComm.AddNamedStyle_CheckBox(ref _spd1, C_STYLENAME_CHK, ref PO_ErrMsg) != 0)
				{
					return functionReturnValue;
				}
				// C02 テキスト
				if (SpdComm.AddNamedStyle_Text(ref _spd1, C_STYLENAME_TEXT, ref PO_ErrMsg) != 0)
				{
					return functionReturnValue;
				}

				// TEXT_MID and TEXT_RIGHT differ from TEXT only in horizontal alignment (centre
				// and right).
				if (SpdComm.AddNamedStyle_Text(ref _spd1, C_STYLENAME_TEXT_MID, ref PO_ErrMsg, iHalign: CellHorizontalAlignment.Center) != 0)
				{
					return functionReturnValue;
				}

				if (SpdComm.AddNamedStyle_Text(ref _spd1, C_STYLENAME_TEXT_RIGHT, ref PO_ErrMsg, iHalign: CellHorizontalAlignment.Right) != 0)
				{
					return functionReturnValue;
				}
				// C03 日付・時刻型
				if (SpdComm.AddNamedStyle_DateTime(ref _spd1, C_STYLENAME_YMD, ref PO_ErrMsg, DateFmt: DateTimeFormat.ShortDate) != 0)
				{
					return functionReturnValue;
				}
				// C04 通貨型
				if (SpdComm.AddNamedStyle_Currency(ref _spd1, C_STYLENAME_KIN, 0, -999999999.0, 9999999999.0, true, ref PO_ErrMsg, iHalign: FarPoint.Win.Spread.CellHorizontalAlignment.Right) != 0)
				{
					return functionReturnValue;
				}

				// INTEGER differs from KIN in its upper bound (999999999) and its boolean argument
				// (false). INTEGER_MID is the same as INTEGER but centred.
				if (SpdComm.AddNamedStyle_Currency(ref _spd1, C_STYLENAME_INTEGER, 0, -999999999.0, 999999999.0, false, ref PO_ErrMsg, iHalign: FarPoint.Win.Spread.CellHorizontalAlignment.Right) != 0)
				{
					return functionReturnValue;
				}

				if (SpdComm.AddNamedStyle_Currency(ref _spd1, C_STYLENAME_INTEGER_MID, 0, -999999999.0, 999999999.0, false, ref PO_ErrMsg, iHalign: CellHorizontalAlignment.Center) != 0)
				{
					return functionReturnValue;
				}

				// The SUR, JUR and NAGASA decimal places come from the FK01 display-digit settings
				// and are read when this method runs. All three use a ±9999999 range.
				if (SpdComm.AddNamedStyle_Currency(ref _spd1, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, -9999999.0, 9999999.0, true, ref PO_ErrMsg, iHalign: FarPoint.Win.Spread.CellHorizontalAlignment.Right) != 0)
				{
					return functionReturnValue;
				}

				if (SpdComm.AddNamedStyle_Currency(ref _spd1, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP, -9999999.0, 9999999.0, true, ref PO_ErrMsg, iHalign: FarPoint.Win.Spread.CellHorizontalAlignment.Right) != 0)
				{
					return functionReturnValue;
				}

				if (SpdComm.AddNamedStyle_Currency(ref _spd1, C_STYLENAME_NAGASA, FK01.gKetaNAGASA_SYOSU_DISP, -9999999.0, 9999999.0, true, ref PO_ErrMsg, iHalign: FarPoint.Win.Spread.CellHorizontalAlignment.Right) != 0)
				{
					return functionReturnValue;
				}

				// 数量と重量のketa表示値
				int ketamax;
				// ketamax is the larger of the SUR and JUR display digits. For example, SUR=2 and
				// JUR=3 gives 3, and SUR=3 and JUR=1 gives 3. The JYU_SUR style can then show
				// values at either precision without dropping digits.
				ketamax = FK01.gKetaSUR_SYOSU_DISP;
				if (FK01.gKetaJUR_SYOSU_DISP > FK01.gKetaSUR_SYOSU_DISP)
				{
					ketamax = FK01.gKetaJUR_SYOSU_DISP;
				}
				decimal min_value;
				decimal max_value;
				// Held as decimal and converted to double for the call. The values equal the
				// ±9999999 bounds used by SUR and JUR.
				min_value = -9999999;
				max_value = 9999999;
				if (SpdComm.AddNamedStyle_Currency(ref _spd1, C_STYLENAME_JYU_SUR, ketamax, Convert.ToDouble(min_value), Convert.ToDouble(max_value), true, ref PO_ErrMsg, iHalign: FarPoint.Win.Spread.CellHorizontalAlignment.Right) != 0)
				{
					return functionReturnValue;
				}

				if (SpdComm.AddNamedStyle_Currency(ref _spd1, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, -999999999.0, 999999999.0, true, ref PO_ErrMsg, iHalign: FarPoint.Win.Spread.CellHorizontalAlignment.Right) != 0)
				{
					return functionReturnValue;
				}

				// SUNPOU allows 2 decimals from 0 to 999999.99. It and the styles below reject
				// negative values because their minimum is 0.
				if (SpdComm.AddNamedStyle_Currency(ref _spd1, C_STYLENAME_SUNPOU, 2, 0.0, 999999.99, true, ref PO_ErrMsg, iHalign: FarPoint.Win.Spread.CellHorizontalAlignment.Right) != 0)
				{
					return functionReturnValue;
				}

				// HIJYU allows 6 decimals with a maximum of 9999.999999.
				if (SpdComm.AddNamedStyle_Currency(ref _spd1, C_STYLENAME_HIJYU, 6, 0.0, 9999.999999, true, ref PO_ErrMsg, iHalign: FarPoint.Win.Spread.CellHorizontalAlignment.Right) != 0)
				{
					return functionReturnValue;
				}

				// METUKE and KOUSA (below) share the same settings: 3 decimals from 0 to 9.999.
				if (SpdComm.AddNamedStyle_Currency(ref _spd1, C_STYLENAME_METUKE, 3, 0.0, 9.999, true, ref PO_ErrMsg, iHalign: FarPoint.Win.Spread.CellHorizontalAlignment.Right) != 0)
				{
					return functionReturnValue;
				}

				// TANIJUR allows 6 decimals up to 999999.999999.
				if (SpdComm.AddNamedStyle_Currency(ref _spd1, C_STYLENAME_TANIJUR, 6, 0.0, 999999.999999, true, ref PO_ErrMsg, iHalign: FarPoint.Win.Spread.CellHorizontalAlignment.Right) != 0)
				{
					return functionReturnValue;
				}

				if (SpdComm.AddNamedStyle_Currency(ref _spd1, C_STYLENAME_KOUSA, 3, 0.0, 9.999, true, ref PO_ErrMsg, iHalign: FarPoint.Win.Spread.CellHorizontalAlignment.Right) != 0)
				{
					return functionReturnValue;
				}

				// Reached only after every registration returned 0.
				functionReturnValue = 0;
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception objE = ex;
				StackFrame sf = new StackTrace().GetFrame(0);
				PO_ErrMsg = objE.Message + "\r\n" + "\r\n" + sf.GetMethod().ReflectedType + "\r\n" + sf.GetMethod().Name;
				ProjectData.ClearProjectError();
			}
			return functionReturnValue;
		}

		/// <summary>
		/// Builds m_SpdInfo, the table that places each field of a detail record on the spread.
		/// Each record occupies DanSuu (3) sheet rows, indexed by Dan 0–2, and each field has a
		/// logical column Retu. Fields 0–38 are visible and have hand-set positions. Fields 39–65
		/// are hidden and are packed three per column to the right of the visible ones. Any index
		/// without a matching case sets an error and returns -255.
		/// </summary>
		private int SetSpdInfo(ref string PO_ErrMsg)
		{
			int functionReturnValue = 0;

			int iCol;
			int iRow;
			int iRetu;

			functionReturnValue = -255;
			try
			{
				PO_ErrMsg = "";

				// スプレッドの情報を格納する変数をクリア
				m_SpdInfo.DanSuu = 3;     // 列あたりの明細行数
				m_SpdInfo.ColCnt_Dsp = 0;     // 画面表示上の列数
				m_SpdInfo.ColCnt_All = 0;     // 生成する列数
				m_SpdInfo.FldCnt_Dsp = 39;     // 表示項目数
				m_SpdInfo.FldCnt_All = 66;     // 全項目数
				// Allocates FldCnt_All - 1 + 1 = 66 entries, indexed by fldId value from 0 to 65.
				m_SpdInfo.Fld = new SpdComm2.gtypSpdFldInfo[m_SpdInfo.FldCnt_All - 1 + 1];
				// スプレッド項目情報を格納する配列を初期化
				m_SpdInfo.BlankCellStyleNm = C_STYLENAME_TEXT;
				m_SpdInfo.BlankCellValue = "";

				// Indexes 0–38 give 39 entries, matching FldCnt_Dsp.
				for (iCol = 0; iCol <= 38; iCol++)
				{
					// A ref local, so each assignment below writes directly into the array
					// element.
					ref SpdComm2.gtypSpdFldInfo With_1 = ref m_SpdInfo.Fld[iCol];
					With_1.Initialize();
					// The name comes from the enum member whose value equals the index. The switch
					// below therefore depends on fldId values 0–38 being exactly the visible
					// fields listed.
					With_1.Nm = Enum.GetName(typeof(FRM_D01_001.fldId), iCol);
					With_1.IsDisp = true;
					With_1.IsSkip = false;
					With_1.CanEditAsNewRow = false;
					switch (iCol)
					{
						// del, chk and gyoNo use RowSpan 3 to cover all three rows of a record in
						// columns 0–2. The checkbox fields are marked IsSkip.
						case (int)FRM_D01_001.fldId.del:  // 削除
							With_1.Retu = 0;
							With_1.Dan = 0;
							With_1.RowSpan = 3;
							With_1.IsSkip = true;
							With_1.CellStyleNm = C_STYLENAME_CHK;
							With_1.ValueAsNewRow = false;
							break;

						case (int)FRM_D01_001.fldId.chk:  // 選択行
							With_1.Retu = 1;
							With_1.Dan = 0;
							With_1.RowSpan = 3;
							With_1.IsSkip = true;
							With_1.CellStyleNm = C_STYLENAME_CHK;
							With_1.ValueAsNewRow = false;
							With_1.CanEditAsNewRow = true;
							break;

						case (int)FRM_D01_001.fldId.gyoNo:  // No.
							With_1.Retu = 2;
							With_1.Dan = 0;
							With_1.RowSpan = 3;
							With_1.CellStyleNm = C_STYLENAME_INTEGER_MID;
							With_1.ValueAsNewRow = 0;
							With_1.CanEditAsNewRow = true;
							break;

						case (int)FRM_D01_001.fldId.nounyuCd:  // 納品先ＣＤ
							With_1.Retu = 3;
							With_1.Dan = 0;
							With_1.CellStyleNm = C_STYLENAME_TEXT;
							With_1.ValueAsNewRow = "";
							With_1.CanEditAsNewRow = true;
							break;

						case (int)FRM_D01_001.fldId.jyuSumiFl:
							With_1.Retu = 3;
							With_1.Dan = 1;
							With_1.IsSkip = true;
							With_1.CellStyleNm = C_STYLENAME_CHK;
							With_1.ValueAsNewRow = false;
							With_1.CanEditAsNewRow = true;
							break;

						case (int)FRM_D01_001.fldId.tokuisakiCd:  // 得意先ＣＤ
							With_1.Retu = 4;
							With_1.Dan = 0;
							With_1.CellStyleNm = C_STYLENAME_TEXT;
							With_1.ValueAsNewRow = "";
							With_1.CanEditAsNewRow = true;
							break;

						case (int)FRM_D01_001.fldId.tokuisakiNm1:  // 得意先名1
							With_1.Retu = 4;
							With_1.Dan = 1;
							With_1.CellStyleNm = C_STYLENAME_TEXT;
							With_1.ValueAsNewRow = "";
							break;

						case (int)FRM_D01_001.fldId.itemCd:  // 品ＣＤ
							With_1.Retu = 5;
							With_1.Dan = 0;
							// The item code's merged width depends on FK01.gunyUSE_SUNPOU_3: 4
							// columns when it is Ari, otherwise 6. This changes the span computed
							// at the end of the loop for this field, from Retu 5 + 4 = 9 to 5 + 6
							// = 11.
							if (FK01.gunyUSE_SUNPOU_3 == FKDef.genmKyokaKbn.Ari)
							{
								With_1.ColSpan = 4;
							}
							else
							{
								With_1.ColSpan = 6;
							}    // 結合セル表示
							With_1.CellStyleNm = C_STYLENAME_TEXT;
							With_1.ValueAsNewRow = "";
							break;

						case (int)FRM_D01_001.fldId.itemNm:  // 品名
							With_1.Retu = 5;
							With_1.Dan = 1;
							With_1.ColSpan = 2;  // 結合セル
							With_1.CellStyleNm = C_STYLENAME_SUNPOU;
							With_1.ValueAsNewRow = 0m;
							break;

						case (int)FRM_D01_001.fldId.makerCd:
							With_1.Retu = 5;
							With_1.Dan = 2;
							With_1.CellStyleNm = C_STYLENAME_KOUSA;
							With_1.ValueAsNewRow = 0;
							break;

						case (int)FRM_D01_001.fldId.shijiNo:  // 指示番号
							With_1.Retu = 6;
							With_1.Dan = 2;
							With_1.CellStyleNm = C_STYLENAME_KOUSA;
							With_1.ValueAsNewRow = 0;
							break;

						case (int)FRM_D01_001.fldId.genryouCd:  // 原料品ＣＤ
							With_1.Retu = 7;
							With_1.Dan = 1;
							With_1.ColSpan = 2;
							With_1.CellStyleNm = C_STYLENAME_SUNPOU;
							With_1.ValueAsNewRow = 0m;
							break;

						case (int)FRM_D01_001.fldId.moveToKyoten:  // 受払拠点
							With_1.Retu = 7;
							With_1.Dan = 2;
							With_1.CellStyleNm = C_STYLENAME_KOUSA;
							With_1.ValueAsNewRow = 0;
							break;

						case (int)FRM_D01_001.fldId.moveToOkite:  // 受払棚
							With_1.Retu = 8;
							With_1.Dan = 2;
							With_1.CellStyleNm = C_STYLENAME_KOUSA;
							With_1.ValueAsNewRow = 0;
							break;

						case (int)FRM_D01_001.fldId.srTankaLow:  // 原単価下限
							With_1.Retu = 9;
							With_1.Dan = 1;
							With_1.ColSpan = 2;
							With_1.CellStyleNm = C_STYLENAME_SUNPOU;
							With_1.ValueAsNewRow = 0m;
							break;

						case (int)FRM_D01_001.fldId.slDenKbn:  // G-借方区分
							With_1.Retu = 9;
							With_1.Dan = 2;
							With_1.CellStyleNm = C_STYLENAME_KOUSA;
							With_1.ValueAsNewRow = 0;
							break;

						case (int)FRM_D01_001.fldId.G_loss:  // G-LOSS
							With_1.Retu = 10;
							With_1.Dan = 2;
							With_1.CellStyleNm = C_STYLENAME_KOUSA;
							With_1.ValueAsNewRow = 0;
							break;

						case (int)FRM_D01_001.fldId.tanCd:  // 担当者ＣＤ
							With_1.Retu = 11;
							With_1.Dan = 0;
							With_1.ColSpan = 2;
							With_1.CellStyleNm = C_STYLENAME_TANIJUR;
							With_1.ValueAsNewRow = 0m;
							break;

						case (int)FRM_D01_001.fldId.gotantou:  // 御担当
							With_1.Retu = 11;
							With_1.Dan = 1;
							With_1.ColSpan = 2;
							With_1.CellStyleNm = C_STYLENAME_SUNPOU;
							With_1.ValueAsNewRow = 0m;
							break;

						case (int)FRM_D01_001.fldId.arariKehi:  // 粗利計算区分
							With_1.Retu = 11;
							With_1.Dan = 2;
							With_1.CellStyleNm = C_STYLENAME_KOUSA;
							With_1.ValueAsNewRow = 0;
							break;

						case (int)FRM_D01_001.fldId.zeiKbnNukeF:  // 税フラグ
							With_1.Retu = 12;
							With_1.Dan = 2;
							With_1.CellStyleNm = C_STYLENAME_KOUSA;
							With_1.ValueAsNewRow = 0;
							break;

						case (int)FRM_D01_001.fldId.shokiJu:  // 初期重量
							With_1.Retu = 13;
							With_1.Dan = 0;
							With_1.CellStyleNm = C_STYLENAME_SUR;
							With_1.ValueAsNewRow = 0m;
							break;

						case (int)FRM_D01_001.fldId.jyuJisseki:  // 受注実績数
							With_1.Retu = 13;
							With_1.Dan = 1;
							With_1.CellStyleNm = C_STYLENAME_JUR;
							With_1.ValueAsNewRow = 0m;
							break;

						case (int)FRM_D01_001.fldId.denKanriNo:  // 伝票管理番号
							With_1.Retu = 14;
							With_1.Dan = 0;
							With_1.CellStyleNm = C_STYLENAME_TEXT;
							With_1.ValueAsNewRow = "";
							break;

						case (int)FRM_D01_001.fldId.denKbnNm:  // 伝票区分名
							With_1.Retu = 14;
							With_1.Dan = 1;
							With_1.CellStyleNm = C_STYLENAME_TEXT;
							With_1.ValueAsNewRow = "";
							break;

						case (int)FRM_D01_001.fldId.nyukaYoteiYmd:  // 入荷予定日
							With_1.Retu = 15;
							With_1.Dan = 0;
							With_1.CellStyleNm = C_STYLENAME_TEXT_MID;
							With_1.ValueAsNewRow = "";
							break;

						case (int)FRM_D01_001.fldId.kanriYmd:
							With_1.Retu = 15;
							With_1.Dan = 1;
							With_1.CellStyleNm = C_STYLENAME_TEXT_MID;
							With_1.ValueAsNewRow = "";
							break;

						case (int)FRM_D01_001.fldId.eigyouMemo:  // 営業メモ
							With_1.Retu = 16;
							With_1.Dan = 0;
							With_1.CellStyleNm = C_STYLENAME_TEXT;
							With_1.ValueAsNewRow = "";
							break;

						case (int)FRM_D01_001.fldId.shayousuu:
							With_1.Retu = 17;
							With_1.Dan = 0;
							With_1.CellStyleNm = C_STYLENAME_NAGASA;
							With_1.ValueAsNewRow = 0m;
							break;

						case (int)FRM_D01_001.fldId.jyuSuuryou:  // 受注数量
							With_1.Retu = 17;
							With_1.Dan = 1;
							With_1.CellStyleNm = C_STYLENAME_JYU_SUR;
							With_1.ValueAsNewRow = 0m;
							break;

						case (int)FRM_D01_001.fldId.jyuTanka:  // 重量単価
							With_1.Retu = 18;
							With_1.Dan = 0;
							With_1.CellStyleNm = C_STYLENAME_TANKA;
							With_1.ValueAsNewRow = 0m;
							break;

						case (int)FRM_D01_001.fldId.jyuKingaku1:  // 見積単価
							With_1.Retu = 18;
							With_1.Dan = 1;
							With_1.CellStyleNm = C_STYLENAME_TANKA;
							With_1.ValueAsNewRow = 0m;
							break;

						case (int)FRM_D01_001.fldId.saibaiTanka:  // 見積原価
							With_1.Retu = 19;
							With_1.Dan = 0;
							With_1.CellStyleNm = C_STYLENAME_KIN;
							With_1.ValueAsNewRow = 0m;
							break;

						case (int)FRM_D01_001.fldId.arariKingaku1:  // 粗利額
							With_1.Retu = 19;
							With_1.Dan = 1;
							With_1.CellStyleNm = C_STYLENAME_KIN;
							With_1.ValueAsNewRow = 0m;
							break;

						case (int)FRM_D01_001.fldId.bikou1:  // 備考１
							With_1.Retu = 20;
							With_1.Dan = 0;
							With_1.CellStyleNm = C_STYLENAME_TEXT;
							With_1.ValueAsNewRow = "";
							With_1.CanEditAsNewRow = true;
							break;

						case (int)FRM_D01_001.fldId.bikou2:  // 備考２
							With_1.Retu = 20;
							With_1.Dan = 1;
							With_1.CellStyleNm = C_STYLENAME_TEXT;
							With_1.ValueAsNewRow = "";
							break;

						case (int)FRM_D01_001.fldId.nounyuShubetu:  // 納入種別
							With_1.Retu = 21;
							With_1.Dan = 0;
							With_1.CellStyleNm = C_STYLENAME_CHK;
							With_1.ValueAsNewRow = false;
							With_1.CanEditAsNewRow = true;
							break;

						case (int)FRM_D01_001.fldId.kanrikbn:  // 管理区分
							With_1.Retu = 21;
							With_1.Dan = 1;
							With_1.CellStyleNm = C_STYLENAME_TEXT;
							With_1.ValueAsNewRow = "";
							break;

						case (int)FRM_D01_001.fldId.bUsedZaiko:  // 在庫引当F
							With_1.Retu = 22;
							With_1.Dan = 1;
							With_1.CellStyleNm = C_STYLENAME_TEXT;
							With_1.ValueAsNewRow = "";
							break;

						default:
							// Hit when an index in 0–38 has no case here, for example after fldId
							// members are reordered. Later fields are then left unset and the
							// method returns -255.
							PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。" + "（→ SetSpdFldInfo）" + "\r\n" + "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。";
							return functionReturnValue;
					}

					// Keeps the widest right edge (Retu + ColSpan) seen so far. For example, tanCd
					// at Retu 11 with ColSpan 2 raises the count to 13 if nothing wider came
					// before it. ColCnt_All is set to match here and is only extended by the
					// hidden fields.
					if (With_1.Retu + With_1.ColSpan > m_SpdInfo.ColCnt_Dsp)
					{
						m_SpdInfo.ColCnt_Dsp = With_1.Retu + With_1.ColSpan;
						m_SpdInfo.ColCnt_All = With_1.Retu + With_1.ColSpan;
					}
				}

				// Hidden fields start in the first column after the visible area.
				iRetu = m_SpdInfo.ColCnt_Dsp;
				// Starts at -1 so that the first increment puts field 39 in row 0.
				iRow = -1;
				for (iCol = 39; iCol <= 65; iCol++)
				{
					iRow += 1;
					// After row 2, the next field wraps to row 0 of the next column. Fields 39, 40
					// and 41 fill one column, and 42 starts the next. The 27 hidden fields
					// therefore use 9 columns.
					if (iRow > 2)
					{
						iRow = 0;
						iRetu += 1;
					}

					ref SpdComm2.gtypSpdFldInfo With_2 = ref m_SpdInfo.Fld[iCol];
					With_2.Initialize();
					With_2.Nm = Enum.GetName(typeof(FRM_D01_001.fldId), iCol);
					With_2.Retu = iRetu;
					With_2.Dan = iRow;
					// Hidden fields are not displayed and are skipped during input. They take
					// their positions from the packing counters above instead of hand-set values.
					With_2.IsDisp = false;
					With_2.IsSkip = true;
					With_2.CanEditAsNewRow = false;
					switch (iCol)
					{
						case (int)FRM_D01_001.fldId.numCnt:  // 表示欄数
															// --- 隠しフィールド ---
							With_2.CellStyleNm = C_STYLENAME_INTEGER;
							With_2.ValueAsNewRow = 0;
							break;

						case (int)FRM_D01_001.fldId.S_uritaiNm:
							With_2.CellStyleNm = C_STYLENAME_TEXT;
							With_2.ValueAsNewRow = "";
							break;

						case (int)FRM_D01_001.fldId.S_btiNkg:
							With_2.CellStyleNm = C_STYLENAME_TEXT;
							With_2.ValueAsNewRow = "";
							break;

						case (int)FRM_D01_001.fldId.zeiKbn:  // 消費税区分
															// --- 隠しフィールド ---
							With_2.CellStyleNm = C_STYLENAME_INTEGER;
							With_2.ValueAsNewRow = 0;
							break;

						case (int)FRM_D01_001.fldId.keiJur:
															// --- 隠しフィールド ---
							With_2.CellStyleNm = C_STYLENAME_KIN;
							With_2.ValueAsNewRow = 0m;
							break;

						case (int)FRM_D01_001.fldId.keiSuuHin:
															   // --- 隠しフィールド ---
							With_2.CellStyleNm = C_STYLENAME_KIN;
							With_2.ValueAsNewRow = 0m;
							break;

						case (int)FRM_D01_001.fldId.keiSagaku:
															   // --- 隠しフィールド ---
							With_2.CellStyleNm = C_STYLENAME_KIN;
							With_2.ValueAsNewRow = 0m;
							break;

						case (int)FRM_D01_001.fldId.keiSuuryou:
																// --- 隠しフィールド ---
							With_2.CellStyleNm = C_STYLENAME_KIN;
							With_2.ValueAsNewRow = 0m;
							break;

						case (int)FRM_D01_001.fldId.denShuRyaku:  // 伝区略称
															 // --- 隠しフィールド ---
							With_2.CellStyleNm = C_STYLENAME_TEXT;
							With_2.ValueAsNewRow = "";
							break;

						case (int)FRM_D01_001.fldId.juShuRyaku:
																// --- 隠しフィールド ---
							With_2.CellStyleNm = C_STYLENAME_TEXT;
							With_2.ValueAsNewRow = "";
							break;

						case (int)FRM_D01_001.fldId.nykShuRyaku:
																 // --- 隠しフィールド ---
							With_2.CellStyleNm = C_STYLENAME_TEXT;
							With_2.ValueAsNewRow = "";
							break;

						case (int)FRM_D01_001.fldId.tkskShuRyaku:
																 // --- 隠しフィールド ---
							With_2.CellStyleNm = C_STYLENAME_TEXT;
							With_2.ValueAsNewRow = "";
							break;

						case (int)FRM_D01_001.fldId.shkTanka_ZairyouYouhi:
																		   // --- 隠しフィールド ---
							With_2.CellStyleNm = C_STYLENAME_INTEGER;
							// Some hidden fields default new rows to FKDef enum members rather
							// than to 0 or an empty string.
							With_2.ValueAsNewRow = FKDef.genmZaikoYouhi.NotNeed;
							break;

						case (int)FRM_D01_001.fldId.genka_Houshiki:  // 原価計算方法
																	// --- 隠しフィールド ---
							With_2.CellStyleNm = C_STYLENAME_INTEGER;
							With_2.ValueAsNewRow = FKDef.genmGenkaHou.StandardCost;
							break;

						case (int)FRM_D01_001.fldId.kanriqty:
															  // --- 隠しフィールド ---
							With_2.CellStyleNm = C_STYLENAME_INTEGER;
							With_2.ValueAsNewRow = FKDef.genmSurKanriKbn.KanriSur;
							break;

						case (int)FRM_D01_001.fldId.kngHsuFl:  // 金額端数処理
															  // --- 隠しフィールド ---
							With_2.CellStyleNm = C_STYLENAME_INTEGER;
							With_2.ValueAsNewRow = FKDef.genmKngHsuFl.Down;
							break;

						case (int)FRM_D01_001.fldId.shkTanka1:
															   // --- 隠しフィールド ---
							With_2.CellStyleNm = C_STYLENAME_TANKA;
							With_2.ValueAsNewRow = 0m;
							break;

						case (int)FRM_D01_001.fldId.hiyouTanka:  // 費用単価
																// --- 隠しフィールド ---
							With_2.CellStyleNm = C_STYLENAME_TANKA;
							With_2.ValueAsNewRow = 0m;
							break;

						case (int)FRM_D01_001.fldId.shkTanka2:
															   // --- 隠しフィールド ---
							With_2.CellStyleNm = C_STYLENAME_TANKA;
							With_2.ValueAsNewRow = 0m;
							break;

						case (int)FRM_D01_001.fldId.shkTanka_SK:
																 // --- 隠しフィールド ---
							With_2.CellStyleNm = C_STYLENAME_TANKA;
							With_2.ValueAsNewRow = 0m;
							break;

						case (int)FRM_D01_001.fldId.syokairi_LotFlg:  // ロットFlg
															 // --- 隠しフィールド ---
							With_2.CellStyleNm = C_STYLENAME_INTEGER;
							With_2.ValueAsNewRow = FKDef.genmLotFl.Normal;
							break;

						case (int)FRM_D01_001.fldId.kngMarumeKeta:
																   // --- 隠しフィールド ---
							With_2.CellStyleNm = C_STYLENAME_INTEGER;
							With_2.ValueAsNewRow = FKDef.genmJurHsuFl.MarumeJis;
							break;

						case (int)FRM_D01_001.fldId.tocode:  // (TO)コード
															// --- 隠しフィールド ---
							With_2.CellStyleNm = C_STYLENAME_TEXT;
							With_2.ValueAsNewRow = "";
							break;

						case (int)FRM_D01_001.fldId.apcode:  // (AP)コード
															// --- 隠しフィールド ---
							With_2.CellStyleNm = C_STYLENAME_TEXT;
							With_2.ValueAsNewRow = "";
							break;

						case (int)FRM_D01_001.fldId.kyGyosu:  // 兄弟行数
															 // --- 隠しフィールド ---
							With_2.CellStyleNm = C_STYLENAME_INTEGER_MID;
							With_2.ValueAsNewRow = 0;
							break;

						case (int)FRM_D01_001.fldId.currentHanBairitu:
							With_2.CellStyleNm = C_STYLENAME_HIJYU;
							With_2.ValueAsNewRow = 0m;
							break;

						case (int)FRM_D01_001.fldId.currentMekeRt:
							With_2.CellStyleNm = C_STYLENAME_METUKE;
							With_2.ValueAsNewRow = 0m;
							break;

						default:
							// The same fallback as in the visible loop, for indexes 39–65 with no
							// case.
							PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。" + "（→ SetSpdFldInfo）" + "\r\n" + "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。";
							return functionReturnValue;
					}

					// Each hidden field spans one column, so Retu + 1 extends the total. After the
					// loop, ColCnt_All equals ColCnt_Dsp + 9.
					if (With_2.Retu + 1 > m_SpdInfo.ColCnt_All)
					{
						m_SpdInfo.ColCnt_All = With_2.Retu + 1;
					}
				}

				// Success is reported only when both loops complete for all 66 entries.
				functionReturnValue = 0;
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception objE = ex;
				StackFrame sf = new StackTrace().GetFrame(0);
				PO_ErrMsg = objE.Message + "\r\n" + "\r\n" + sf.GetMethod().ReflectedType + "\r\n" + sf.GetMethod().Name;
				ProjectData.ClearProjectError();
			}
			return functionReturnValue;
		}

		/// <summary>
		/// Applies the default shortcut keys to every control on this form through
		/// CtlDef.SetShortcuts, then stores the shortcut component it hands back. Returns 0 on
		/// success and -255 with a message on an exception.
		/// </summary>
		private int SetShortcutsAll(ref string PO_ErrMsg)
		{
			int functionReturnValue = 0;

			var deletedKeysList = new List<string>();

			functionReturnValue = -255;

			try
			{
				PO_ErrMsg = "";

				// The list is still empty when converted to an array below, so an empty array is
				// passed.
				deletedKeysList.Clear();

				// メインフォームのすべてのコントロールにデフォルトのショートカットキーを設定
				Form frmTarget = this;
				GcShortcut shortcut = GcShortcut1;
				CtlDef.SetShortcuts(ref frmTarget, ref shortcut, deletedKeysList.ToArray(), false);
				// Writes back the component from the ref argument, in case SetShortcuts replaced
				// it, so that GcShortcut1 refers to the object that was configured.
				GcShortcut1 = shortcut;

				functionReturnValue = 0;
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception objE = ex;
				StackFrame sf = new StackTrace().GetFrame(0);
				PO_ErrMsg = objE.Message + "\r\n" + "\r\n" + sf.GetMethod().ReflectedType + "\r\n" + sf.GetMethod().Name;
				ProjectData.ClearProjectError();
			}

			return functionReturnValue;

		}
	}
}
