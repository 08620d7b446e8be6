/*
 * Commits what the user typed or picked in the grid's floating editor controls into the main
 * spread sheet, and keeps Tab moving out of those editors. CellUpdateFromEditor first forces the
 * editor to lose focus so its input is committed. It then reads the value according to the control
 * type and uses the editor's numeric Tag to choose the field cells in the current row block. When
 * a write changes a cell, it fills dependent cells, runs the SpdInput_On_* handler for that field
 * and enables the update button. It relies on form state set elsewhere (m_curEditor, m_curRow,
 * m_SpdInfo, the m_MeisaiInput_* records and FK02 lookup results), and every problem ends in one
 * warning shown from finally. ProcessDialogKey catches Tab in editor controls and moves focus
 * outside the spread.
 */
#pragma warning disable 1591

using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using GrapeCity.Win.Editors;

namespace MiteRio
{
    public partial class FRM_D21_001 : MiteRio.FRM_COM01_001
    {
        

/*******************************************************************
 '*・プロシージャ名  : CellUpdateFromEditor
 '*                  (ｽﾌﾟﾚｯﾄﾞのｴﾃﾞｨﾀｰの内容をセルへ反映)
 '*	                              
 '*・Arguments
 '*                  PI_NewFocusCtl(フォーカス先のコントロール ※省略可)
 '*                  フォーカス抜けのときは移動先を指定します。
 '*                  移動先が不明（省略時）の場合は、
 '*                  直前のエディタに戻します。
 '*	                              
 '*・Return_Value   なし
 '*******************************************************************/

private void CellUpdateFromEditor(System.Windows.Forms.Control PI_NewFocusCtl = null)
{
	// Editor values land in these locals first, and which ones get set depends on the editor type;
	// a field case that reads a local its editor did not fill gets the default 0 or empty string.
	int lngStartRow = 0;
	string gstrMsg = "";
	int lngCtlIdx = -1;
	bool blnModifiedFlag = false;
	string strLabelText = "";
	decimal curNumber = 0;
	int lngSelectedIndex = 0;
	string strSelectedValue = "";
	string strSelectedLabel = "";
	string strDenkuCD = "";
	bool blnUpdateFlag = false;	//セル内容更新フラグ
    try
    {
    	//--------------------
    	//カレントセルのエディタ情報を取得
    	//--------------------
    	if(m_curEditor is null)
    	{
    		//カレントエディタがない場合は、何もしない
    		return;
    	}
    	//フォーカス抜けさせて入力を確定する
		ActiveControl = btnF12;
		// Focus has just been moved to btnF12 so the editor loses focus and commits its input; it
		// is then sent back to the editor, or on to PI_NewFocusCtl when the caller is leaving for
		// another control.
		if(PI_NewFocusCtl == null)
		{
			//フォーカス移動先指定なしの場合は、
			//直前のエディタにフォーカスを戻します。
			ActiveControl = m_curEditor;
		}
		else
		{
			//フォーカス移動先指定ありの場合
			ActiveControl = PI_NewFocusCtl;
		}
		//２列目を１列目の値に合わせます。
		lngStartRow = m_curRow - (m_curRow % m_SpdInfo.DanSuu);
		//アクティブエディタのIdx情報を取得
		if (Information.IsNumeric(m_curEditor.Tag))
		{
			// Tag holds the m_SpdInfo.Fld index the editor edits; a missing or non-numeric Tag
			// yields -1 and is reported below.
			lngCtlIdx = Conversions.ToInteger(m_curEditor.Tag);
		}
		else
		{
			lngCtlIdx = -1;
		}
		if(lngCtlIdx == -1)
		{
			// Setting gstrMsg and returning lets finally show the warning without writing any
			// cell.
			gstrMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)"
				+ "\r\n" + "m_curEditor.Tag = " + Conversions.ToString(m_curEditor.Tag);
			return;
		}
		//カレントエディタの値を一時変数に退避しておく
		switch (Information.TypeName(m_curEditor))
		{
			// Each case copies Modified and the value in the form the field cases use: text is
			// trimmed, numbers go to curNumber, and a date is taken as text only when Value is
			// set, so a cleared date stays an empty string.
			case "Ctl_GcColorText":
				Ctl_GcColorText ctlTXT;
				ctlTXT = (Ctl_GcColorText) m_curEditor;
				blnModifiedFlag = ((EditBase) ctlTXT).Modified;
				strLabelText = Strings.Trim(ctlTXT.Text);
				break;
			case "Ctl_GcColorNum":
				Ctl_GcColorNum ctlNUM;
				ctlNUM = (Ctl_GcColorNum) m_curEditor;
				blnModifiedFlag = ((EditBase) ctlNUM).Modified;
				curNumber = ctlNUM.Value.Value;
				break;
			case "Ctl_GcColorDate":
				Ctl_GcColorDate ctlDAT;
				ctlDAT = (Ctl_GcColorDate) m_curEditor;
				blnModifiedFlag = ((EditBase) ctlDAT).Modified;
				if (ctlDAT.Value != null)
				{
					strLabelText = Strings.Trim(ctlDAT.Text);
				}
				break;
			case "Ctl_GcColorCombo":
				Ctl_GcColorCombo ctlCBO;
				ctlCBO = (Ctl_GcColorCombo) m_curEditor;
				blnModifiedFlag = ((EditBase) ctlCBO).Modified;
				// In DropDownList style the selection is used (index, Tag as code, Text as label);
				// other styles keep the typed text. An editor type with no case leaves
				// blnModifiedFlag false, so the method returns below.
				if (ctlCBO.DropDownStyle == System.Windows.Forms.ComboBoxStyle.DropDownList)
				{
					//コンボボックスの選択値
					lngSelectedIndex = ctlCBO.SelectedIndex;
					// With no selection SelectedItem is null and this line throws; the catch turns
					// that into the warning message.
					strSelectedValue = Conversions.ToString(ctlCBO.SelectedItem.Tag);
					strSelectedLabel = ctlCBO.SelectedItem.Text;
				}
				else
				{
					//コンボボックスの入力値
					strLabelText = Strings.Trim(ctlCBO.Text);
				}
				break;
		}
		// Unmodified editors stop here with no message, so focus changes alone never rewrite cells
		// or enable the update button.
		if(blnModifiedFlag == false)
		{
			//画面編集中でなければ更新もしないので
			//何もする必要がありません。
			return;
		}
		// argblnSetFlg takes the change flag of secondary writes and is not read afterwards, so
		// only the primary write decides whether follow-up handlers run.
		bool argblnSetFlg = false;
		var withBlock = m_SpdInfo.Fld[38];
		//納品区分の取得
		FarPoint.Win.Spread.SheetView sheet = spd1_Main;
		// Every cell address is lngStartRow + Dan, where lngStartRow is m_curRow rounded down to
		// the first row of its block of DanSuu rows: m_curRow 7 with DanSuu 3 gives 7 - 1 = 6, and
		// a field with Dan 1 lands on row 7. Setters take the sheet by ref, so spd1_Main is copied
		// to a local and written back after each call.
		strDenkuCD = SpdComm.GetCellValue_String(ref sheet, (lngStartRow + withBlock.Dan), withBlock.Retu);
		spd1_Main = sheet;
		//納品区分のIdx取得のため。
		FK07.FK07_GetDenkuIdx(ref m_DenkuHtu, strDenkuCD);
		// Each case writes its value into the field cell and, only when the setter reports a
		// change through blnUpdateFlag, fills dependent cells and calls the matching SpdInput_On_*
		// handler for the row block.
		switch (lngCtlIdx)
		{
			// The selected Tag goes to the code cell Fld[38] and the text to the label cell
			// Fld[1]; the label write and SpdInput_On_Denku run only if the code changed.
			case 1:
				{
					var withBlock1 = m_SpdInfo.Fld[38];
					sheet = spd1_Main;
					SpdComm.SetCellValue_String(ref sheet, (lngStartRow + withBlock1.Dan), withBlock1.Retu, strSelectedValue, ref blnUpdateFlag);
					spd1_Main = sheet;
					if(blnUpdateFlag)
					{
						var withBlock2 = m_SpdInfo.Fld[1];
						sheet = spd1_Main;
						SpdComm.SetCellValue_String(ref sheet, (lngStartRow + withBlock2.Dan), withBlock2.Retu, strSelectedLabel, ref argblnSetFlg);
						spd1_Main = sheet;
						//納品区分から各項目の初期化も行います。
						SpdInput_On_Denku(lngStartRow, true);
					}
					break;
				}
			case 2:
				{
					var withBlock3 = m_SpdInfo.Fld[45];
					sheet = spd1_Main;
					// The selected Tag is stored as an integer; a non-numeric Tag makes
					// Conversions.ToInteger throw, which ends in the warning message.
					SpdComm.SetCellValue_Integer(ref sheet, (lngStartRow + withBlock3.Dan), withBlock3.Retu, Conversions.ToInteger(strSelectedValue), ref blnUpdateFlag);
					spd1_Main = sheet;
					if(blnUpdateFlag)
					{
						var withBlock4 = m_SpdInfo.Fld[2];
						sheet = spd1_Main;
						SpdComm.SetCellValue_String(ref sheet, (lngStartRow + withBlock4.Dan), withBlock4.Retu, strSelectedLabel, ref argblnSetFlg);
						spd1_Main = sheet;
					}
					break;
				}
			// A blank code clears m_MeisaiInput_Hin, a code equal to the held HIN_CD skips the
			// lookup, and any other code is searched with FK02_Search_Hin.
			case 3:
				if (strLabelText == "")
				{
					m_MeisaiInput_Hin.Initialize();
				}
				else
				{
					//ボックスで入力した内容を品番Masterから再検索する
					if (strLabelText != m_MeisaiInput_Hin.HIN_CD)
					{
						// On 0 the found record is copied from FK02.gusrFK02_Hin; on any other
						// result the editor is emptied with Modified reset, the held record is
						// cleared and the cell is written empty.
						if (FK02.FK02_Search_Hin(strLabelText, false, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, 0, 0, 0, 0, 0, 0) == 0)
						{
							m_MeisaiInput_Hin = FK02.gusrFK02_Hin;
						}
						else
						{
							((Ctl_GcColorText) m_curEditor).Text = "";
							((EditBase) ((Ctl_GcColorText) m_curEditor)).Modified = false;
							m_MeisaiInput_Hin.Initialize();
							strLabelText = "";
						}
					}
				}
				var withBlock5 = m_SpdInfo.Fld[3];
				sheet = spd1_Main;
				SpdComm.SetCellValue_String(ref sheet, (lngStartRow + withBlock5.Dan), withBlock5.Retu, strLabelText, ref blnUpdateFlag);
				spd1_Main = sheet;
				if(blnUpdateFlag)
				{
					//品番のテキストボックスが更新された場合、
					//品番の編集に応じて制御項目を更新します。
					switch (strLabelText ?? "")
					{
						case "":
							SpdInput_On_HinCd_Clear(lngStartRow, true);
							break;
						default:
							SpdInput_On_HinCd_Input(lngStartRow, m_MeisaiInput_Hin, true);
							break;
					}
					// DoEvents processes pending window messages raised by those handlers before
					// the method continues.
					System.Windows.Forms.Application.DoEvents();
				}
				break;
			case 21:
				// When no warehouse is held, the text of txtEditorStr_Nm is searched and whatever
				// FK02.gusrFK02_Souko then holds is copied into the held record.
				if (m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD.Trim() == "")
				{
					FK02.FK02_Search_Souko(txtEditorStr_Nm.Text.Trim(), false, FK02.FK02Siyokbn.SiyoAll, "");
					m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD = FK02.gusrFK02_Souko.SOUKO_CD;
					m_MeisaiInput_Souko.Soukoinfo.SOUKO_RM = FK02.gusrFK02_Souko.SOUKO_RM;
				}

				// The cell gets the held warehouse code, not the editor text; the name cell
				// Fld[22] is written only when the code changed.
				var withBlock6 = m_SpdInfo.Fld[21];
				sheet = spd1_Main;
				SpdComm.SetCellValue_String(ref sheet, (lngStartRow + withBlock6.Dan), withBlock6.Retu, m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD, ref blnUpdateFlag);
				spd1_Main = sheet;
				if(blnUpdateFlag)
				{
					var withBlock7 = m_SpdInfo.Fld[22];
					sheet = spd1_Main;
					SpdComm.SetCellValue_String(ref sheet, (lngStartRow + withBlock7.Dan), withBlock7.Retu, m_MeisaiInput_Souko.Soukoinfo.SOUKO_RM, ref argblnSetFlg);
					spd1_Main = sheet;
				}
				break;
			case 23:
				var withBlock8 = m_SpdInfo.Fld[23];
				sheet = spd1_Main;
				// strLabelText is empty when the date editor had no value, so clearing the date
				// passes an empty string to SetCellValue_Date.
				SpdComm.SetCellValue_Date(ref sheet, (lngStartRow + withBlock8.Dan), withBlock8.Retu, strLabelText, ref blnUpdateFlag);
				spd1_Main = sheet;
				if(blnUpdateFlag)
				{
					SpdInput_On_MeiNoukiYmd(lngStartRow, true);
				}
				break;
			case 19:
				var withBlock9 = m_SpdInfo.Fld[19];
				sheet = spd1_Main;
				SpdComm.SetCellValue_Decimal(ref sheet, (lngStartRow + withBlock9.Dan), withBlock9.Retu, curNumber, ref blnUpdateFlag);
				spd1_Main = sheet;
				if(blnUpdateFlag)
				{
					SpdInput_On_Insu(lngStartRow, true);
				}
				break;
			case 25:
				// The trimmed result of Com06_StrCut is stored, and this field has no follow-up
				// handler.
				strLabelText = Com06.Com06_StrCut(strLabelText, 4, "L", false).Trim(); //工場は4桁固定
				var withBlock10 = m_SpdInfo.Fld[25];
				sheet = spd1_Main;
				SpdComm.SetCellValue_String(ref sheet, (lngStartRow + withBlock10.Dan), withBlock10.Retu, strLabelText, ref blnUpdateFlag);
				spd1_Main = sheet;
				break;
			case 20:
				var withBlock11 = m_SpdInfo.Fld[20];
				sheet = spd1_Main;
				SpdComm.SetCellValue_Decimal(ref sheet, (lngStartRow + withBlock11.Dan), withBlock11.Retu, curNumber, ref blnUpdateFlag);
				spd1_Main = sheet;
				if(blnUpdateFlag)
				{
					SpdInput_On_Jur(lngStartRow, true);
				}
				break;
			// Field 47, like 7, 8, 10, 11, 13, 14, 16 and 17 below, only stores the number and
			// runs no handler.
			case 47:
				var withBlock12 = m_SpdInfo.Fld[47];
				sheet = spd1_Main;
				SpdComm.SetCellValue_Decimal(ref sheet, (lngStartRow + withBlock12.Dan), withBlock12.Retu, curNumber, ref blnUpdateFlag);
				spd1_Main = sheet;
				break;
			case 24:
				var withBlock13 = m_SpdInfo.Fld[24];
				sheet = spd1_Main;
				SpdComm.SetCellValue_String(ref sheet, (lngStartRow + withBlock13.Dan), withBlock13.Retu, strLabelText, ref blnUpdateFlag);
				spd1_Main = sheet;
				if(blnUpdateFlag)
				{
					SpdInput_On_GTankaKbn(lngStartRow, true, true);
				}
				break;
			case 27:
				var withBlock14 = m_SpdInfo.Fld[27];
				sheet = spd1_Main;
				SpdComm.SetCellValue_Decimal(ref sheet, (lngStartRow + withBlock14.Dan), withBlock14.Retu, curNumber, ref blnUpdateFlag);
				spd1_Main = sheet;
				if(blnUpdateFlag)
				{
					SpdInput_On_Tanka(lngStartRow, true);
				}
				break;
			case 28:
				var withBlock15 = m_SpdInfo.Fld[28];
				sheet = spd1_Main;
				SpdComm.SetCellValue_Decimal(ref sheet, (lngStartRow + withBlock15.Dan), withBlock15.Retu, curNumber, ref blnUpdateFlag);
				spd1_Main = sheet;
				if(blnUpdateFlag)
				{
					SpdInput_On_Kin(lngStartRow, true);
				}
				break;
			// Writes four cells from m_MeisaiInput_JLineNo rather than from the editor, ignores
			// their change flags and forces blnUpdateFlag so the update button is enabled after
			// every commit of this field.
			case 30:
				var withBlock16 = m_SpdInfo.Fld[36];
				sheet = spd1_Main;
				SpdComm.SetCellValue_Integer(ref sheet, (lngStartRow + withBlock16.Dan), withBlock16.Retu, m_MeisaiInput_JLineNo.JDATA_NO, ref argblnSetFlg);
				spd1_Main = sheet;
				var withBlock17 = m_SpdInfo.Fld[30];
				sheet = spd1_Main;
				SpdComm.SetCellValue_String(ref sheet, (lngStartRow + withBlock17.Dan), withBlock17.Retu, m_MeisaiInput_JLineNo.JYU_NO, ref argblnSetFlg);
				spd1_Main = sheet;
				var withBlock18 = m_SpdInfo.Fld[37];
				sheet = spd1_Main;
				SpdComm.SetCellValue_Integer(ref sheet, (lngStartRow + withBlock18.Dan), withBlock18.Retu, m_MeisaiInput_JLineNo.JMEI_SEQ, ref argblnSetFlg);
				spd1_Main = sheet;
				var withBlock19 = m_SpdInfo.Fld[31];
				sheet = spd1_Main;
				SpdComm.SetCellValue_Integer(ref sheet, (lngStartRow + withBlock19.Dan), withBlock19.Retu, m_MeisaiInput_JLineNo.LINE_NO, ref argblnSetFlg);
				spd1_Main = sheet;
				blnUpdateFlag = true;
				break;
			case 33:
				// SelectedIndex indexes m_Hinsyu, so the combo list must keep the order of
				// m_Hinsyu. The code goes to Fld[43], and on change the name goes to Fld[33] and
				// HIN_SYU_BNR, cast to int, goes to Fld[44].
				var withBlock20 = m_SpdInfo.Fld[43];
				sheet = spd1_Main;
				SpdComm.SetCellValue_String(ref sheet, (lngStartRow + withBlock20.Dan), withBlock20.Retu, m_Hinsyu[lngSelectedIndex].HIN_SYU_CD, ref blnUpdateFlag);
				spd1_Main = sheet;
				if(blnUpdateFlag)
				{
					var withBlock21 = m_SpdInfo.Fld[33];
					sheet = spd1_Main;
					SpdComm.SetCellValue_String(ref sheet, (lngStartRow + withBlock21.Dan), withBlock21.Retu, m_Hinsyu[lngSelectedIndex].HIN_SYU_RM, ref argblnSetFlg);
					spd1_Main = sheet;
					var withBlock22 = m_SpdInfo.Fld[44];
					sheet = spd1_Main;
					SpdComm.SetCellValue_Integer(ref sheet, (lngStartRow + withBlock22.Dan), withBlock22.Retu, (int) m_Hinsyu[lngSelectedIndex].HIN_SYU_BNR, ref argblnSetFlg);
					spd1_Main = sheet;
				}
				break;
			case 6:
				var withBlock23 = m_SpdInfo.Fld[6];
				sheet = spd1_Main;
				SpdComm.SetCellValue_Decimal(ref sheet, (lngStartRow + withBlock23.Dan), withBlock23.Retu, curNumber, ref blnUpdateFlag);
				spd1_Main = sheet;
				if(blnUpdateFlag)
				{
					SpdInput_On_Sunpou(lngStartRow, true, false);
				}
				break;
			case 9:
				var withBlock24 = m_SpdInfo.Fld[9];
				sheet = spd1_Main;
				SpdComm.SetCellValue_Decimal(ref sheet, (lngStartRow + withBlock24.Dan), withBlock24.Retu, curNumber, ref blnUpdateFlag);
				spd1_Main = sheet;
				if(blnUpdateFlag)
				{
					SpdInput_On_Sunpou(lngStartRow, true, false);
				}
				break;
			case 12:
				var withBlock25 = m_SpdInfo.Fld[12];
				sheet = spd1_Main;
				SpdComm.SetCellValue_Decimal(ref sheet, (lngStartRow + withBlock25.Dan), withBlock25.Retu, curNumber, ref blnUpdateFlag);
				spd1_Main = sheet;
				if(blnUpdateFlag)
				{
					SpdInput_On_Sunpou(lngStartRow, true, false);
				}
				break;
			// Same as fields 6, 9 and 12 except that SpdInput_On_Sunpou gets true as its third
			// argument.
			case 15:
				var withBlock26 = m_SpdInfo.Fld[15];
				sheet = spd1_Main;
				SpdComm.SetCellValue_Decimal(ref sheet, (lngStartRow + withBlock26.Dan), withBlock26.Retu, curNumber, ref blnUpdateFlag);
				spd1_Main = sheet;
				if(blnUpdateFlag)
				{
					SpdInput_On_Sunpou(lngStartRow, true, true);
				}
				break;
			case 7:
				var withBlock27 = m_SpdInfo.Fld[7];
				sheet = spd1_Main;
				SpdComm.SetCellValue_Decimal(ref sheet, (lngStartRow + withBlock27.Dan), withBlock27.Retu, curNumber, ref blnUpdateFlag);
				spd1_Main = sheet;
				break;
			case 8:
				var withBlock28 = m_SpdInfo.Fld[8];
				sheet = spd1_Main;
				SpdComm.SetCellValue_Decimal(ref sheet, (lngStartRow + withBlock28.Dan), withBlock28.Retu, curNumber, ref blnUpdateFlag);
				spd1_Main = sheet;
				break;
			case 10:
				var withBlock29 = m_SpdInfo.Fld[10];
				sheet = spd1_Main;
				SpdComm.SetCellValue_Decimal(ref sheet, (lngStartRow + withBlock29.Dan), withBlock29.Retu, curNumber, ref blnUpdateFlag);
				spd1_Main = sheet;
				break;
			case 11:
				var withBlock30 = m_SpdInfo.Fld[11];
				sheet = spd1_Main;
				SpdComm.SetCellValue_Decimal(ref sheet, (lngStartRow + withBlock30.Dan), withBlock30.Retu, curNumber, ref blnUpdateFlag);
				spd1_Main = sheet;
				break;
			case 13:
				var withBlock31 = m_SpdInfo.Fld[13];
				sheet = spd1_Main;
				SpdComm.SetCellValue_Decimal(ref sheet, (lngStartRow + withBlock31.Dan), withBlock31.Retu, curNumber, ref blnUpdateFlag);
				spd1_Main = sheet;
				break;
			case 14:
				var withBlock32 = m_SpdInfo.Fld[14];
				sheet = spd1_Main;
				SpdComm.SetCellValue_Decimal(ref sheet, (lngStartRow + withBlock32.Dan), withBlock32.Retu, curNumber, ref blnUpdateFlag);
				spd1_Main = sheet;
				break;
			case 16:
				var withBlock33 = m_SpdInfo.Fld[16];
				sheet = spd1_Main;
				SpdComm.SetCellValue_Decimal(ref sheet, (lngStartRow + withBlock33.Dan), withBlock33.Retu, curNumber, ref blnUpdateFlag);
				spd1_Main = sheet;
				break;
			case 17:
				var withBlock34 = m_SpdInfo.Fld[17];
				sheet = spd1_Main;
				SpdComm.SetCellValue_Decimal(ref sheet, (lngStartRow + withBlock34.Dan), withBlock34.Retu, curNumber, ref blnUpdateFlag);
				spd1_Main = sheet;
				break;
			case 18:
				var withBlock35 = m_SpdInfo.Fld[18];
				sheet = spd1_Main;
				SpdComm.SetCellValue_Decimal(ref sheet, (lngStartRow + withBlock35.Dan), withBlock35.Retu, curNumber, ref blnUpdateFlag);
				spd1_Main = sheet;
				if(blnUpdateFlag)
				{
					SpdInput_On_TaniJur(lngStartRow, true);
				}
				break;
			// These text fields use the Tag itself as the Fld index, because the editor index and
			// the cell field are the same.
			case 4:
			case 5:
			case 29:
				var withBlock36 = m_SpdInfo.Fld[lngCtlIdx];
				sheet = spd1_Main;
				SpdComm.SetCellValue_String(ref sheet, (lngStartRow + withBlock36.Dan), withBlock36.Retu, strLabelText, ref blnUpdateFlag);
				spd1_Main = sheet;
				break;
			case 34:
				// The selected Tag goes to the code cell Fld[39]; on change the text goes to
				// Fld[34] and SpdInput_On_Kazei runs.
				var withBlock37 = m_SpdInfo.Fld[39];
				sheet = spd1_Main;
				SpdComm.SetCellValue_String(ref sheet, (lngStartRow + withBlock37.Dan), withBlock37.Retu, strSelectedValue, ref blnUpdateFlag);
				spd1_Main = sheet;
				if(blnUpdateFlag)
				{
					var withBlock38 = m_SpdInfo.Fld[34];
					sheet = spd1_Main;
					SpdComm.SetCellValue_String(ref sheet, (lngStartRow + withBlock38.Dan), withBlock38.Retu, strSelectedLabel, ref argblnSetFlg);
					spd1_Main = sheet;
					SpdInput_On_Kazei(lngStartRow, true);
				}
				break;
			default:
				// A numeric Tag with no case gets the same message as a non-numeric one.
				gstrMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)"
					+ "\r\n" + "m_curEditor.Tag = " + Conversions.ToString(m_curEditor.Tag);
				return;
		}

		// blnUpdateFlag holds the primary write's result, or true from case 30.
		if(blnUpdateFlag)
		{
			//セル内容の更新か入ったので更新ボタンを活性化
			ChangeKosinBtnStateToCanUse();
		}
		return;
    }
	catch(Exception ex)
	{
		// Frame 0 of a trace taken here is this method, so the message names its class and
		// CellUpdateFromEditor after the exception text.
		var st = new System.Diagnostics.StackTrace();
		var sf = st.GetFrame(0);
		gstrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
			
	}
	finally
	{
		// All warnings are shown here: bad or unknown Tag, or a caught exception. An empty gstrMsg
		// means the commit finished or there was nothing to do.
		if (gstrMsg != "")
		{
			System.Windows.Forms.MessageBox.Show(gstrMsg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
		}
	}
}
        

/*******************************************************************
 '*・プロシージャ名  : ProcessDialogKey
 '*                  (ダイアログキー入力のイベント)
 '*	                              
 '*・Arguments
 '*                  keyData：キーパンチデータ
 '*	                              
 '*・Return_Value   : False： 本メソッド未実行
 '*　                   True：本メソッド実行済み
 '*                         フォーカスが移動しているときは
 '*                         True で問題ありません。
 '*******************************************************************/
protected override bool ProcessDialogKey(System.Windows.Forms.Keys keyData)
{
	// Strings.Mid is 1-based, so the check below compares characters 4 to 9 of the control name:
	// "txtEditorStr_Nm" gives "Editor". A short name such as "btnF12" gives "F12", because Mid
	// returns a shorter string rather than throwing.
	bool functionReturnValue = false;
	//スプレッド配下のエディタ(Ctl)のTabキー移動が途中で止まってしまうのを回避

	//フォームキー押し下げイベント[Tab]が発生してもSpreadの移動になってしまい
	//フォームの移動ができないため。
	if (Strings.Mid(ActiveControl.Name, 4, 6) == "Editor")
	{
		//4桁目から6文字分を取得し、txtEditor～など
		//エディタ全般ならば・・・
		if (keyData == System.Windows.Forms.Keys.Tab)
		{
			//Spread外へ移動して移動先にフォーカスセットする
			Com09.SetFocusToNextControl(this, spd1, true, true, true);
			// Returning true marks Tab as handled, so the base class does not move focus a second
			// time.
			functionReturnValue = true;
		}
		else
		{
			// Keys other than Tab in an editor keep the normal dialog-key handling.
			functionReturnValue = base.ProcessDialogKey(keyData);
		}
	}
	else
	{
		functionReturnValue = base.ProcessDialogKey(keyData);
	}

	return functionReturnValue;
}
#pragma warning restore 1591

    }
}
