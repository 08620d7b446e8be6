/*
 * Decides which cells of one record in the spd1_Main spread the user may edit. The record starts
 * at row PI_FirstRow, and each of its fields sits at that row plus the field's Dan offset, in the
 * field's Retu column, as laid out in m_SpdInfo.Fld. SpdSetCellState_OneLine first reads the
 * record's type code, its Fld[5] value and an inventory setting. It then always opens three common
 * fields, and enables or disables the rest by whether Fld[5] is blank, by the type code, and by
 * FK01.gunyUSE_SOUKO. An exception is turned into a message box shown from the finally block
 * instead of reaching the caller.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using static MiteRio.SpdComm;

namespace MiteRio
{
	public partial class FRM_D01_001 : FRM_COM01_001
	{

		#region "ローカル関数"
		/// <summary>
		/// ｽﾌﾟﾚｯﾄﾞの状態制御
		/// </summary>
		/// <param name="PI_FirstRow"></param>
		private void SpdSetCellState_OneLine(int PI_FirstRow)
		{
			// gl_Count is read only by the Fld[35] choice in the non-blank branch: zero opens that
			// cell, any other value closes it.
			int gl_Count = 0;
			// ErrMsg keeps this initial value unless the catch block fills it, and the finally
			// block compares against it to decide whether to show a message.
			string ErrMsg = "";

			try
			{
				string M_TYPE = null;
				// spd and spd1_Main start out as the same SheetView, so the SpdComm helpers (which
				// take the sheet by ref) and the direct Cells[...].Locked writes below act on one
				// sheet.
				FarPoint.Win.Spread.SheetView spd = spd1_Main;

				// **********************************
				// ->明細や部品の状態で、列の編集可不可を決める
				// **********************************
				bool M_PARTSFLG = SpdComm.GetCellValue_Boolean(ref spd, PI_FirstRow + m_SpdInfo.Fld[1].Dan, m_SpdInfo.Fld[1].Retu);
				// Each field's cell is at row PI_FirstRow + Fld[n].Dan and column Fld[n].Retu. For
				// example, with PI_FirstRow 10 and Fld[40].Dan 1, the type code is read from row
				// 11. M_TYPE drives the C10, C12 and C13 choices below.
				M_TYPE = SpdComm.GetCellValue_String(ref spd, PI_FirstRow + m_SpdInfo.Fld[40].Dan, m_SpdInfo.Fld[40].Retu);
				// The Fld[5] value picks the main branch below: blank after trimming, or holding
				// any text.
				string M_BUHINBKN = SpdComm.GetCellValue_String(ref spd, PI_FirstRow + m_SpdInfo.Fld[5].Dan, m_SpdInfo.Fld[5].Retu);
				// The integer read from Fld[51] is cast straight to genmZaikoYouhi. Only the Need
				// value is compared, and only for Fld[23] in the non-blank C10 case.
				FKDef.genmZaikoYouhi m_ZAIKO = (FKDef.genmZaikoYouhi)SpdComm.GetCellValue_Integer(ref spd, PI_FirstRow + m_SpdInfo.Fld[51].Dan, m_SpdInfo.Fld[51].Retu);
				int M_BUHINATRI = SpdComm.GetCellValue_Integer(ref spd, PI_FirstRow + m_SpdInfo.Fld[59].Dan, m_SpdInfo.Fld[59].Retu);

				// ***************************************************
				// ->共通列
				// ***************************************************
				SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[3].Dan, m_SpdInfo.Fld[3].Retu, true, Color.Empty);
				// Fld[3], Fld[34] and Fld[36] are opened for every record, whatever its type or
				// Fld[5] value. For Fld[36] the Locked property is also cleared on the cell
				// directly before the helper call.
				SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[34].Dan, m_SpdInfo.Fld[34].Retu, true, Color.Empty);
				spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[36].Dan, m_SpdInfo.Fld[36].Retu].Locked = false;
				SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[36].Dan, m_SpdInfo.Fld[36].Retu, true, Color.Empty);
				// *************************
				// 状態制御
				// *************************
				if (Strings.Trim(M_BUHINBKN) == "")
				{
					// This branch runs when Fld[5] is blank after trimming; Strings.Trim also
					// turns a null value into an empty string. C10, C12 and C13 records open
					// Fld[1], Fld[4] and Fld[5] and close Fld[6] and Fld[7]. Every other type,
					// including a null type code, gets the reverse.
					if (M_TYPE == "C10" || M_TYPE == "C12" || M_TYPE == "C13")
					{
						// For Fld[1] and Fld[4], the cell's Locked property is written directly
						// just before SetCellState_Editable is called for the same cell, with the
						// matching value.
						spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[1].Dan, m_SpdInfo.Fld[1].Retu].Locked = false;
						SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[1].Dan, m_SpdInfo.Fld[1].Retu, true, Color.Empty);
						spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[4].Dan, m_SpdInfo.Fld[4].Retu].Locked = false;
						SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[4].Dan, m_SpdInfo.Fld[4].Retu, true, Color.Empty);
						SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[5].Dan, m_SpdInfo.Fld[5].Retu, true, Color.Empty);
						// In this branch Fld[6] and Fld[7] always take the opposite state to
						// Fld[5]: when one side opens, the other closes.
						SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[6].Dan, m_SpdInfo.Fld[6].Retu, false, Color.Empty);
						SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[7].Dan, m_SpdInfo.Fld[7].Retu, false, Color.Empty);
					}
					else
					{
						// Same pair of writes as in the type branch above, but closing the cells:
						// Locked is set to true and editable to false.
						spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[1].Dan, m_SpdInfo.Fld[1].Retu].Locked = true;
						SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[1].Dan, m_SpdInfo.Fld[1].Retu, false, Color.Empty);
						spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[4].Dan, m_SpdInfo.Fld[4].Retu].Locked = true;
						SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[4].Dan, m_SpdInfo.Fld[4].Retu, false, Color.Empty);
						SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[5].Dan, m_SpdInfo.Fld[5].Retu, false, Color.Empty);
						SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[6].Dan, m_SpdInfo.Fld[6].Retu, true, Color.Empty);
						SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[7].Dan, m_SpdInfo.Fld[7].Retu, true, Color.Empty);
					}

					// Fld[23] is touched only when FK01.gunyUSE_SOUKO equals Ari. With any other
					// setting, in either branch, the cell keeps whatever state it had before this
					// call.
					if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
					{
						SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[23].Dan, m_SpdInfo.Fld[23].Retu, false, Color.Empty);
					}
					// With Fld[5] blank, every remaining detail field from here to the end of the
					// branch is closed, whatever the type code.
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[21].Dan, m_SpdInfo.Fld[21].Retu, false, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[27].Dan, m_SpdInfo.Fld[27].Retu, false, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[22].Dan, m_SpdInfo.Fld[22].Retu, false, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[28].Dan, m_SpdInfo.Fld[28].Retu, false, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[25].Dan, m_SpdInfo.Fld[25].Retu, false, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[30].Dan, m_SpdInfo.Fld[30].Retu, false, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[31].Dan, m_SpdInfo.Fld[31].Retu, false, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[26].Dan, m_SpdInfo.Fld[26].Retu, false, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[32].Dan, m_SpdInfo.Fld[32].Retu, false, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[33].Dan, m_SpdInfo.Fld[33].Retu, false, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[35].Dan, m_SpdInfo.Fld[35].Retu, false, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[37].Dan, m_SpdInfo.Fld[37].Retu, false, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[2].Dan, m_SpdInfo.Fld[2].Retu, false, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[20].Dan, m_SpdInfo.Fld[20].Retu, false, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[8].Dan, m_SpdInfo.Fld[8].Retu, false, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[11].Dan, m_SpdInfo.Fld[11].Retu, false, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[14].Dan, m_SpdInfo.Fld[14].Retu, false, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[17].Dan, m_SpdInfo.Fld[17].Retu, false, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[38].Dan, m_SpdInfo.Fld[38].Retu, false, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[9].Dan, m_SpdInfo.Fld[9].Retu, false, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[10].Dan, m_SpdInfo.Fld[10].Retu, false, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[12].Dan, m_SpdInfo.Fld[12].Retu, false, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[13].Dan, m_SpdInfo.Fld[13].Retu, false, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[15].Dan, m_SpdInfo.Fld[15].Retu, false, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[16].Dan, m_SpdInfo.Fld[16].Retu, false, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[18].Dan, m_SpdInfo.Fld[18].Retu, false, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[19].Dan, m_SpdInfo.Fld[19].Retu, false, Color.Empty);
				}
				else
				{
					// Fld[5] holds a value here, so it stays editable, and so do Fld[6] and Fld[7]
					// whatever the type. The detail fields closed in the blank branch are
					// reopened, except Fld[1], Fld[4], Fld[23], Fld[30] and Fld[31]. Those five
					// are left to the type checks at the end of this branch.
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[5].Dan, m_SpdInfo.Fld[5].Retu, true, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[6].Dan, m_SpdInfo.Fld[6].Retu, true, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[7].Dan, m_SpdInfo.Fld[7].Retu, true, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[21].Dan, m_SpdInfo.Fld[21].Retu, true, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[27].Dan, m_SpdInfo.Fld[27].Retu, true, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[22].Dan, m_SpdInfo.Fld[22].Retu, true, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[28].Dan, m_SpdInfo.Fld[28].Retu, true, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[25].Dan, m_SpdInfo.Fld[25].Retu, true, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[26].Dan, m_SpdInfo.Fld[26].Retu, true, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[32].Dan, m_SpdInfo.Fld[32].Retu, true, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[33].Dan, m_SpdInfo.Fld[33].Retu, true, Color.Empty);

					// Fld[35] is the only field in this branch whose state depends on gl_Count. It
					// opens when the count is zero and closes for any other count.
					if (gl_Count == 0)
					{
						SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[35].Dan, m_SpdInfo.Fld[35].Retu, true, Color.Empty);
					}
					else
					{
						SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[35].Dan, m_SpdInfo.Fld[35].Retu, false, Color.Empty);
					}
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[37].Dan, m_SpdInfo.Fld[37].Retu, true, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[2].Dan, m_SpdInfo.Fld[2].Retu, true, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[20].Dan, m_SpdInfo.Fld[20].Retu, true, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[8].Dan, m_SpdInfo.Fld[8].Retu, true, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[11].Dan, m_SpdInfo.Fld[11].Retu, true, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[14].Dan, m_SpdInfo.Fld[14].Retu, true, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[17].Dan, m_SpdInfo.Fld[17].Retu, true, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[9].Dan, m_SpdInfo.Fld[9].Retu, true, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[10].Dan, m_SpdInfo.Fld[10].Retu, true, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[12].Dan, m_SpdInfo.Fld[12].Retu, true, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[13].Dan, m_SpdInfo.Fld[13].Retu, true, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[15].Dan, m_SpdInfo.Fld[15].Retu, true, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[16].Dan, m_SpdInfo.Fld[16].Retu, true, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[18].Dan, m_SpdInfo.Fld[18].Retu, true, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[19].Dan, m_SpdInfo.Fld[19].Retu, true, Color.Empty);
					SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[38].Dan, m_SpdInfo.Fld[38].Retu, true, Color.Empty);
					// Appending "" turns a null M_TYPE into an empty string before the comparison,
					// so a missing type code matches none of the three checks. For any type other
					// than C10, C12 or C13, this branch does not write Fld[1], Fld[4], Fld[23],
					// Fld[30] or Fld[31]. Those cells keep the state set by earlier calls.
					if (M_TYPE + "" == "C10")
					{
						spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[1].Dan, m_SpdInfo.Fld[1].Retu].Locked = false;
						SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[1].Dan, m_SpdInfo.Fld[1].Retu, true, Color.Empty);
						spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[4].Dan, m_SpdInfo.Fld[4].Retu].Locked = false;
						SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[4].Dan, m_SpdInfo.Fld[4].Retu, true, Color.Empty);
						if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
						{
							// For C10, Fld[23] opens only when the Fld[51] value cast to
							// genmZaikoYouhi equals Need. Any other value closes it.
							SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[23].Dan, m_SpdInfo.Fld[23].Retu, m_ZAIKO == FKDef.genmZaikoYouhi.Need, Color.Empty);
						}
						// C10 is the only type whose Fld[30] and Fld[31] are opened; C12 and C13
						// close them.
						SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[30].Dan, m_SpdInfo.Fld[30].Retu, true, Color.Empty);
						SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[31].Dan, m_SpdInfo.Fld[31].Retu, true, Color.Empty);
					}
					else if (M_TYPE + "" == "C12")
					{
						// C12 opens Fld[1] and Fld[4] the same way as C10, but keeps Fld[23],
						// Fld[30] and Fld[31] closed regardless of m_ZAIKO.
						spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[1].Dan, m_SpdInfo.Fld[1].Retu].Locked = false;
						SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[1].Dan, m_SpdInfo.Fld[1].Retu, true, Color.Empty);
						spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[4].Dan, m_SpdInfo.Fld[4].Retu].Locked = false;
						SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[4].Dan, m_SpdInfo.Fld[4].Retu, true, Color.Empty);
						if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
						{
							SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[23].Dan, m_SpdInfo.Fld[23].Retu, false, Color.Empty);
						}
						SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[30].Dan, m_SpdInfo.Fld[30].Retu, false, Color.Empty);
						SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[31].Dan, m_SpdInfo.Fld[31].Retu, false, Color.Empty);
					}
					else if (M_TYPE + "" == "C13")
					{
						// C13 is handled exactly like C12, so a change to one of these two blocks
						// must be copied to the other to keep them alike.
						spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[1].Dan, m_SpdInfo.Fld[1].Retu].Locked = false;
						SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[1].Dan, m_SpdInfo.Fld[1].Retu, true, Color.Empty);
						spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[4].Dan, m_SpdInfo.Fld[4].Retu].Locked = false;
						SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[4].Dan, m_SpdInfo.Fld[4].Retu, true, Color.Empty);
						if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
						{
							SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[23].Dan, m_SpdInfo.Fld[23].Retu, false, Color.Empty);
						}
						SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[30].Dan, m_SpdInfo.Fld[30].Retu, false, Color.Empty);
						SpdComm.SetCellState_Editable(ref spd, PI_FirstRow + m_SpdInfo.Fld[31].Dan, m_SpdInfo.Fld[31].Retu, false, Color.Empty);
					}

				}
			}
			catch (Exception ex)
			{
				// GetFrame(0) of a new StackTrace is this method's own frame, so the text is the
				// exception message, a blank line, the form's type name, a line break, then the
				// method name. The exception is not rethrown. Cells handled before the failure
				// keep their new state, and later ones keep their old state.
				ErrMsg = ex.Message + "\r\n\r\n" + new StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + new StackTrace().GetFrame(0).GetMethod().Name;
			}
			finally
			{
				// The finally block runs on both paths. The message box appears only when the
				// catch block has filled ErrMsg, and it is titled with C_GAMEN_NAME and shows an
				// exclamation icon.
				if (ErrMsg != "")
				{
					MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}

		}
		#endregion
	}

}
