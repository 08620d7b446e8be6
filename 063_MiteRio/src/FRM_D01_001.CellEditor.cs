/*
 * Chooses, configures, fills, places and hides one in-place editor control over the active cell of
 * the spread sheet spd1_Main. SetEditor maps the active cell to an item number and picks one of
 * several shared editor controls (code text, name text, numeric, or one of four combos), storing
 * it in m_curEditor. EditorUpdateFromCell then loads the cell's current value into that editor,
 * ResizeEditor fits it inside the cell's rectangle, and HideEditor writes the value back, hides
 * the editor and clears m_curEditor. All four methods share m_curRow, m_curCol, m_SpdInfo and
 * m_curEditor, and the last three do nothing while m_curEditor is null, so SetEditor must run
 * first.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace MiteRio
{
	public partial class FRM_D01_001 : FRM_COM01_001
	{
		/// <summary>
		/// Sets m_curEditor to a configured editor for the active cell, or leaves it null when no
		/// cell is active, the cell is not editable, or the item number has no case below. Because
		/// the same text and numeric controls are shared by many items, each case resets every
		/// property it relies on; a property a case left out would keep the value set for the
		/// previously edited item.
		/// </summary>
		private void SetEditor()
		{
			// Stays empty unless the catch block fills it, and the finally block shows a message
			// only when it is non-empty.
			string strMsg = "";
			int intItem = default;
			int intItemRetu = 0;
			int intRow;
			string strDenkuCd;
			bool bEdit = default;
			try
			{
				// Cleared first so that any early return or unmatched item leaves no editor from
				// the previous cell selected.
				m_curEditor = null;
				// A negative row or column means there is no active cell; both tests use the
				// non-short-circuit operator, which is harmless here.
				if (m_curRow < 0 | m_curCol < 0)
				{
					return;
				}

				// 選択されているセルの項目番号を取得
				SpdComm2.GetSpdFldIdx(ref m_SpdInfo, m_curRow, m_curCol, ref intItem, ref intItemRetu);

				// セルが編集可能か調べる
				FarPoint.Win.Spread.SheetView argsheet = spd1_Main;
				// The helper takes the sheet by ref, so a local copy is passed and then written
				// back to the field in case the helper replaced it; the same pattern recurs for
				// every SpdComm call in this file.
				bEdit = SpdComm.GetCellState_Editable(ref argsheet, m_curRow, m_curCol);
				spd1_Main = argsheet;

				// アクティブセルの電区コードを取得
				intRow = (m_curRow - (m_curRow % m_SpdInfo.DanSuu));
				strDenkuCd = "";
				{
					// Field entry 40 gives the Dan offset within the block and the Retu column
					// where this row's code is read; that code is only used later to decide the
					// side button for item 6.
					ref var withBlock = ref m_SpdInfo.Fld[40];
					FarPoint.Win.Spread.SheetView argsheet1 = spd1_Main;
					strDenkuCd = SpdComm.GetCellValue_String(ref argsheet1, intRow + withBlock.Dan, withBlock.Retu);
					spd1_Main = argsheet1;
				}

				// Every case assigns an editor only when bEdit is true, so a read-only cell gets
				// no editor even for a listed item.
				switch (intItem)
				{
					case 3: // 電区
						{
							if (bEdit)
							{
								m_curEditor = cboEditor_Denku;
							}

							break;
						}

					case 5: // 担当者
						{
							if (bEdit)
							{
								{
									var withBlock1 = txtEditorStr_Cd;
									// Twenty characters, left-aligned, with no spaces; the
									// character format and IME mode come from the shared settings
									// in FK01.
									withBlock1.MaxLength = 20;
									withBlock1.ContentAlignment = ContentAlignment.MiddleLeft;
									withBlock1.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;

									// 入力許可文字の設定（担当者は英大数）
									withBlock1.Format = FK01.gusrEditerCharSet_MstCd.Format;
									withBlock1.ImeMode = FK01.gusrEditerCharSet_MstCd.ImeMode;
									// ユーザー補助の設定（担当者）
									withBlock1.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways;
									withBlock1.ReadOnly = false;

									// オートコンプリートの設定（リストありの場合に白背景になっているため）
									if (withBlock1.AutoCompleteCustomSource.Count > 0)
									{
										withBlock1.AutoCompleteMode = AutoCompleteMode.Suggest;
										withBlock1.AutoCompleteSource = AutoCompleteSource.CustomSource;
									}
								}

								m_curEditor = txtEditorStr_Cd;
							}

							break;
						}

					case 6: // 品名
						{
							if (bEdit)
							{
								{
									var withBlock2 = txtEditorStr_Nm;
									withBlock2.MaxLength = 40;
									withBlock2.ContentAlignment = ContentAlignment.MiddleLeft;
									withBlock2.Format = "";
									withBlock2.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both;
									withBlock2.ImeMode = ImeMode.Hiragana;

									// ユーザー補助の設定（備考１の時だけリストを使用可能にする）
									if (Operators.CompareString(strDenkuCd, "C90", false) == 0)
									{
										withBlock2.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways;
									}
									else
									{
										withBlock2.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
									}

									withBlock2.ReadOnly = false;
								}

								m_curEditor = txtEditorStr_Nm;
							}

							break;
						}

					case 7: // 色
						{
							if (bEdit)
							{
								{
									var withBlock3 = txtEditorStr_Nm;
									withBlock3.MaxLength = 20;
									withBlock3.ContentAlignment = ContentAlignment.MiddleLeft;
									withBlock3.Format = "";
									withBlock3.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both;
									withBlock3.ImeMode = ImeMode.Hiragana;

									// ユーザー補助の設定（リストへの参照不要）
									withBlock3.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
									withBlock3.ReadOnly = false;
								}

								m_curEditor = txtEditorStr_Nm;
							}

							break;
						}

					case 23: // ﾊﾟﾀｰﾝ番号
						{
							// ﾊﾟﾀｰﾝ番号
							if (bEdit & m_SpdInfo.Fld[23].IsYuko & m_SpdInfo.Fld[23].IsDisp)
							{
								{
									var withBlock4 = txtEditorStr_Nm;
									withBlock4.MaxLength = 4;
									withBlock4.ContentAlignment = ContentAlignment.MiddleLeft;
									withBlock4.Format = "";
									withBlock4.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
									withBlock4.ImeMode = ImeMode.Disable;

									// ユーザー補助の設定（リスト参照可能にする）
									withBlock4.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways;
									withBlock4.ReadOnly = false;
									// Unlike the other text cases, item 23 also explicitly enables
									// the side button.
									withBlock4.SideButtons[0].Enabled = true;
								}

								m_curEditor = txtEditorStr_Nm;
							}

							break;
						}

					case 21: // 有効数量
						{
							if (bEdit)
							{
								{
									var withBlock5 = txtEditorNum;
									// Bounds of plus or minus 9999999 have seven digits, the same
									// count passed first to SetInputFields; the decimal places
									// come from FK01's setting for this quantity.
									withBlock5.orgMinValue = -9999999L;
									withBlock5.orgMaxValue = 9999999L;
									withBlock5.SetInputFields(7, FK01.gKetaSUR_SYOSU_DISP, "");
									withBlock5.SetDisplayFields(FK01.gKetaSUR_SYOSU_DISP, ",");
									// ユーザー補助の設定（リスト参照不要）
									withBlock5.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
									withBlock5.ReadOnly = false;
								}

								m_curEditor = txtEditorNum;
							}

							break;
						}

					case 27: // 単位
						{
							if (bEdit)
							{
								// Combo editors are assigned as they are; their item lists are not
								// changed here.
								m_curEditor = cboEditor_Tani;
							}

							break;
						}

					case 22: // 重量
						{
							if (bEdit)
							{
								{
									var withBlock6 = txtEditorNum;
									withBlock6.orgMinValue = -9999999L;
									withBlock6.orgMaxValue = 9999999L;
									withBlock6.SetInputFields(7, FK01.gKetaJUR_SYOSU_DISP, "");
									withBlock6.SetDisplayFields(FK01.gKetaJUR_SYOSU_DISP, ",");

									// ユーザー補助の設定（リスト参照不要）
									withBlock6.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
									withBlock6.ReadOnly = false;
								}

								m_curEditor = txtEditorNum;
							}

							break;
						}

					case 28: // 長さ
						{
							if (bEdit)
							{
								{
									var withBlock7 = txtEditorNum;
									withBlock7.orgMinValue = -9999999L;
									withBlock7.orgMaxValue = 9999999L;
									withBlock7.SetInputFields(7, FK01.gKetaNAGASA_SYOSU_DISP, "");
									withBlock7.SetDisplayFields(FK01.gKetaNAGASA_SYOSU_DISP, ",");

									// ユーザー補助の設定（リスト参照不要）
									withBlock7.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
									withBlock7.ReadOnly = false;
								}

								m_curEditor = txtEditorNum;
							}

							break;
						}

					case 25: // 再印刷フラグ
						{
							if (bEdit)
							{
								{
									var withBlock8 = txtEditorStr_Nm;
									withBlock8.MaxLength = 1;
									withBlock8.ContentAlignment = ContentAlignment.MiddleCenter;
									// A one-character field, centered, with Format "A" and the IME
									// disabled; items 25 and 26 share this exact setup.
									withBlock8.Format = "A";
									withBlock8.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
									withBlock8.ImeMode = ImeMode.Disable;

									// ユーザー補助の設定（リスト不要）
									withBlock8.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
									withBlock8.ReadOnly = false;
								}

								m_curEditor = txtEditorStr_Nm;
							}

							break;
						}

					case 30: // 有効納価
						{
							if (bEdit)
							{
								{
									var withBlock9 = txtEditorNum;
									withBlock9.orgMinValue = -999999999L;
									withBlock9.orgMaxValue = 999999999L;
									withBlock9.SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "");
									withBlock9.SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",");

									// ユーザー補助の設定（リスト参照不要）
									withBlock9.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
									withBlock9.ReadOnly = false;
								}

								m_curEditor = txtEditorNum;
							}

							break;
						}

					case 31: // 有効金額
						{
							if (bEdit)
							{
								{
									var withBlock10 = txtEditorNum;
									withBlock10.orgMinValue = -999999999L;
									// The lower bound has nine digits and the upper bound ten,
									// matching the ten passed to SetInputFields with zero
									// decimals; items 31 and 33 use the same range.
									withBlock10.orgMaxValue = 9999999999M;
									withBlock10.SetInputFields(10, 0, "");
									withBlock10.SetDisplayFields(0, ",");

									// ユーザー補助の設定（リスト参照不要）
									withBlock10.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
									withBlock10.ReadOnly = false;
								}

								m_curEditor = txtEditorNum;
							}

							break;
						}

					case 26: // 再印刷フラグ（ｱﾙﾐ）
						{
							if (bEdit)
							{
								{
									var withBlock11 = txtEditorStr_Nm;
									withBlock11.MaxLength = 1;
									withBlock11.ContentAlignment = ContentAlignment.MiddleCenter;
									withBlock11.Format = "A";
									withBlock11.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
									withBlock11.ImeMode = ImeMode.Disable;

									// ユーザー補助の設定（リスト不要）
									withBlock11.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
									withBlock11.ReadOnly = false;
								}

								m_curEditor = txtEditorStr_Nm;
							}

							break;
						}

					case 32: // 有効納価（ｱﾙﾐ）
						{
							if (bEdit)
							{
								{
									var withBlock12 = txtEditorNum;
									withBlock12.orgMinValue = -999999999L;
									withBlock12.orgMaxValue = 999999999L;
									withBlock12.SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "");
									withBlock12.SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",");

									// Item 32 shows the side button, whereas item 30 with the same
									// numeric range hides it.
									withBlock12.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways;
									withBlock12.ReadOnly = false;
								}

								m_curEditor = txtEditorNum;
							}

							break;
						}

					case 33: // 有効金額（ｱﾙﾐ）
						{
							if (bEdit)
							{
								{
									var withBlock13 = txtEditorNum;
									withBlock13.orgMinValue = -999999999L;
									withBlock13.orgMaxValue = 9999999999M;
									withBlock13.SetInputFields(10, 0, "");
									withBlock13.SetDisplayFields(0, ",");

									// ユーザー補助の設定（リスト参照不要）
									withBlock13.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
									withBlock13.ReadOnly = false;
								}

								m_curEditor = txtEditorNum;
							}

							break;
						}

					case 34: // お薦め納入先
						{
							if (bEdit)
							{
								{
									var withBlock14 = txtEditorStr_Nm;
									withBlock14.MaxLength = 40;
									withBlock14.ContentAlignment = ContentAlignment.MiddleLeft;
									withBlock14.Format = "";
									withBlock14.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both;
									withBlock14.ImeMode = ImeMode.Hiragana;

									// ユーザー補助の設定（リスト参照不要）
									withBlock14.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
									withBlock14.ReadOnly = false;
								}

								m_curEditor = txtEditorStr_Nm;
							}

							break;
						}

					case 35: // 型式
						{
							if (bEdit)
							{
								{
									var withBlock15 = txtEditorStr_Cd;
									withBlock15.MaxLength = 14;
									withBlock15.ContentAlignment = ContentAlignment.MiddleLeft;
									withBlock15.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
									// 入力許可文字の設定（英大数）
									withBlock15.Format = FK01.gusrEditerCharSet_MstCd.Format;
									withBlock15.ImeMode = FK01.gusrEditerCharSet_MstCd.ImeMode;
									// ユーザー補助の設定（型式）
									if (bEdit)
									{
										withBlock15.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways;
										withBlock15.ReadOnly = false;
									}
									else
									{
										withBlock15.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
										withBlock15.ReadOnly = true;
									}
									// Item 35 forces AutoComplete off on the code editor, whereas
									// item 5 may turn it on, so switching between these items
									// never carries the suggestion mode over.
									withBlock15.AutoCompleteMode = AutoCompleteMode.None;
								}

								m_curEditor = txtEditorStr_Cd;
							}

							break;
						}

					case 37: // 製品名
						{
							if (bEdit)
							{
								m_curEditor = cboEditor_Hinsyu;
							}

							break;
						}

					case 2: // 掛率
						{
							if (bEdit)
							{
								{
									var withBlock16 = txtEditorStr_Nm;
									withBlock16.MaxLength = 1;
									withBlock16.ContentAlignment = ContentAlignment.MiddleCenter;
									// A single-character field with Format "9" and the IME
									// disabled.
									withBlock16.Format = "9";
									withBlock16.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
									withBlock16.ImeMode = ImeMode.Disable;

									// ユーザー補助の設定（リスト参照不要）
									withBlock16.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
									withBlock16.ReadOnly = false;
								}

								m_curEditor = txtEditorStr_Nm;
							}

							break;
						}

					case 20: // 面
						{
							if (bEdit)
							{
								{
									var withBlock17 = txtEditorNum;
									withBlock17.orgMinValue = 0M;
									// Non-negative with six integer and six decimal digits,
									// matching the arguments 6 and 6 passed to SetInputFields.
									withBlock17.orgMaxValue = 999999.999999M;
									withBlock17.SetInputFields(6, 6, "");
									withBlock17.SetDisplayFields(6, ",");

									// ユーザー補助の設定（リスト参照不要）
									withBlock17.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
									withBlock17.ReadOnly = false;
								}

								m_curEditor = txtEditorNum;
							}

							break;
						}

					case 8: // 長辺 
					case 11: // 短辺 
					case 14: // 厚 
					case 17: // ﾊﾟﾈﾙ高さ
						{
							if (bEdit)
							{
								{
									var withBlock18 = txtEditorNum;
									// Items 8, 11, 14 and 17 share a range of 0 to 999999.99, with
									// six integer digits and two decimal places.
									withBlock18.orgMinValue = 0M;
									withBlock18.orgMaxValue = 999999.99M;
									withBlock18.SetInputFields(6, 2, "");
									withBlock18.SetDisplayFields(2, ",");

									// ユーザー補助の設定（リスト参照不要）
									withBlock18.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
									withBlock18.ReadOnly = false;
								}

								m_curEditor = txtEditorNum;
							}

							break;
						}

					case 9: // 上 
					case 10: // 下 
					case 12: // 中 
					case 13: // 上 
					case 15: // 中 
					case 16: // 下 
					case 18: // 特長
					case 19: // 空白
						{
							if (bEdit)
							{
								{
									var withBlock19 = txtEditorNum;
									// The eight items listed above share a range of 0 to 9.999,
									// with one integer digit and three decimal places.
									withBlock19.orgMinValue = 0M;
									withBlock19.orgMaxValue = 9.999M;
									withBlock19.SetInputFields(1, 3, "");
									withBlock19.SetDisplayFields(3, ",");

									// ユーザー補助の設定（リスト参照不要）
									withBlock19.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
									withBlock19.ReadOnly = false;
								}

								m_curEditor = txtEditorNum;
							}

							break;
						}

					case 38: // 課税区分
						{
							if (bEdit)
							{
								m_curEditor = cboEditor_Kazei;
							}

							break;
						}
				}

				// Applies only to the two text editors, which are cast to Ctl_GcColorText; when
				// the side button is visible, the drop-down is allowed to drop. This check sets
				// the flag only to true.
				if (ReferenceEquals(m_curEditor, txtEditorStr_Cd) | ReferenceEquals(m_curEditor, txtEditorStr_Nm))
				{
					{
						var withBlock20 = (Ctl_GcColorText)m_curEditor;
						// ユーザー補助の設定（選択可能であり、かつサイドボタンが表示中）
						if (withBlock20.SideButtons.Count > 0 && withBlock20.SideButtons[0].Visible != GrapeCity.Win.Editors.ButtonVisibility.NotShown)
						{
							withBlock20.DropDown.AllowDrop = true;
						}
					}
				}

				if (m_curEditor != null)
				{
					// The item number travels on the editor's Tag, so the editor carries the field
					// it was configured for.
					m_curEditor.Tag = intItem;
				}

				return;
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception objErr = ex;
				var objStackTrace = new StackTrace();
				// 呼び出し元のStackFrameを取得
				var objStackFrame = objStackTrace.GetFrame(0);
				// Builds the message from the exception text plus the type and method name of
				// stack frame 0, which is the method that created the StackTrace.
				strMsg = objErr.Message + "\r\n" + "\r\n" + objStackFrame.GetMethod().ReflectedType.ToString() + "\r\n" + objStackFrame.GetMethod().Name;
				ProjectData.ClearProjectError();
			}
			finally
			{
				if (Operators.CompareString(strMsg, "", false) != 0)
				{
					// Runs after both the normal return and the catch block, but shows the message
					// only when an exception filled strMsg.
					MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		}

		/// <summary>
		/// Loads the active cell's value into m_curEditor, choosing how by the editor's runtime
		/// type name and then by item number. It then resets the three m_MeisaiInput objects.
		/// </summary>
		private void EditorUpdateFromCell()
		{
			int intItem = default, intItemRetu = default;
			string strMsg = "";
			int intNo = 0;
			string strDenku;
			int curDenkuIdx;
			string strHinsyu;
			string strUriKazei;
			decimal decValue;
			GrapeCity.Win.Editors.ValueSignControl ValueSign = default;
			try
			{
				if (m_curEditor is null)
				{
					return;
				}

				// 選択されているセルの項目番号を取得
				SpdComm2.GetSpdFldIdx(ref m_SpdInfo, m_curRow, m_curCol, ref intItem, ref intItemRetu);

				// アクティブセルの出納区分を取得
				{
					ref var withBlock = ref m_SpdInfo.Fld[40];
					FarPoint.Win.Spread.SheetView argsheet = spd1_Main;
					// The code row is computed from intItemRetu plus Dan, not from the block start
					// used in SetEditor; curDenkuIdx then indexes m_DenkuMit for the sign rules
					// and the combo for item 3.
					strDenku = SpdComm.GetCellValue_String(ref argsheet, intItemRetu + withBlock.Dan, withBlock.Retu);
					spd1_Main = argsheet;
				}
				curDenkuIdx = FK07.FK07_GetDenkuIdx(ref m_DenkuMit, strDenku);

				// Matching is by the bare type name string, so an editor whose type has another
				// name matches no case and gets no value loaded.
				switch (Microsoft.VisualBasic.CompilerServices.Versioned.TypeName(m_curEditor))
				{
					case "Ctl_GcColorText":
						{
							{
								var withBlock1 = (Ctl_GcColorText)m_curEditor;
								// Item 35 takes its text from the cell of field entry 49 in the
								// same record instead of from the active cell.
								if (intItem == 35)
								{
									{
										ref var withBlock2 = ref m_SpdInfo.Fld[49];
										FarPoint.Win.Spread.SheetView argsheet1 = spd1_Main;
										withBlock1.Text = SpdComm.GetCellValue_String(ref argsheet1, intItemRetu + withBlock2.Dan, withBlock2.Retu);
										spd1_Main = argsheet1;
									}
								}
								else
								{
									FarPoint.Win.Spread.SheetView argsheet2 = spd1_Main;
									withBlock1.Text = SpdComm.GetCellValue_String(ref argsheet2, m_curRow, m_curCol);
									spd1_Main = argsheet2;
								}
								// Clearing Modified after assigning Text makes the freshly loaded
								// value read as unchanged; every branch below does the same.
								withBlock1.Modified = false;
							}

							break;
						}

					case "Ctl_GcColorNum":
						{
							{
								var withBlock3 = (Ctl_GcColorNum)m_curEditor;
								FarPoint.Win.Spread.SheetView argsheet3 = spd1_Main;
								decValue = SpdComm.GetCellValue_Decimal(ref argsheet3, m_curRow, m_curCol);
								spd1_Main = argsheet3;

								switch (intItem)
								{
									case 8:
									case 9:
									case 10:
									case 11:
									case 12:
									case 13:
									case 14:
									case 15:
									case 16:
									case 17:
									case 18:
									case 19:
									case 20:
										{
											// 面積／長さ
											if (decValue >= 0M)
											{
												ValueSign = GrapeCity.Win.Editors.ValueSignControl.Positive;
											}

											break;
										}

									case 21:
									case 22:
									case 28:
										{
											// 有効数量／重量／長さ
											if (m_DenkuMit[curDenkuIdx].SUR_FUGO == -1 && decValue <= 0M)
											{
												ValueSign = GrapeCity.Win.Editors.ValueSignControl.Negative;
											}
											else
											{
												ValueSign = GrapeCity.Win.Editors.ValueSignControl.Both;
											}

											break;
										}

									case 30:
									case 32:
										{
											// 有効納価
											if (m_DenkuMit[curDenkuIdx].TANKA_FUGO == -1 && decValue <= 0M)
											{
												ValueSign = GrapeCity.Win.Editors.ValueSignControl.Negative;
											}
											else
											{
												ValueSign = GrapeCity.Win.Editors.ValueSignControl.Both;
											}

											break;
										}

									case 31:
									case 33:
										{
											// 有効印字金額
											int intFug;
											// The amount sign is the product of the quantity and
											// price signs; for example, -1 times 1 gives -1. When
											// either sign is 0, KNG_FUGO is used instead. The
											// checked multiplication throws on overflow, which the
											// catch block reports.
											intFug = checked(m_DenkuMit[curDenkuIdx].SUR_FUGO * m_DenkuMit[curDenkuIdx].TANKA_FUGO);
											if (intFug == 0)
											{
												intFug = m_DenkuMit[curDenkuIdx].KNG_FUGO;
											}

											if (intFug == -1 && decValue <= 0M)
											{
												ValueSign = GrapeCity.Win.Editors.ValueSignControl.Negative;
											}
											else
											{
												ValueSign = GrapeCity.Win.Editors.ValueSignControl.Both;
											}

											break;
										}
								}

								// The sign mode is assigned before the value.
								withBlock3.ValueSign = ValueSign;
								withBlock3.Value = decValue;
								withBlock3.Modified = false;
							}

							break;
						}

					case "Ctl_GcColorDate":
						{
							var withBlock4 = (Ctl_GcColorDate)m_curEditor;
							FarPoint.Win.Spread.SheetView argsheet4 = spd1_Main;
							withBlock4.Text = SpdComm.GetCellValue_Date(ref argsheet4, m_curRow, m_curCol);
							spd1_Main = argsheet4;
							withBlock4.Modified = false;
							break;
						}

					case "Ctl_GcColorCombo":
						{
							switch (intItem)
							{
								case 3:
									{
										// 電区
										intNo = curDenkuIdx;
										var withBlock5 = (Ctl_GcColorCombo)m_curEditor;
										// The index found in m_DenkuMit is used directly as the
										// combo position, so the combo list must be in the same
										// order as m_DenkuMit.
										withBlock5.SelectedIndex = intNo;
										withBlock5.Modified = false;
										break;
									}

								case 27:
									{
										// 単位
										var withBlock6 = (Ctl_GcColorCombo)m_curEditor;
										FarPoint.Win.Spread.SheetView argsheet6 = spd1_Main;
										withBlock6.Text = SpdComm.GetCellValue_String(ref argsheet6, m_curRow, m_curCol);
										spd1_Main = argsheet6;
										withBlock6.Modified = false;
										break;
									}

								case 37:
									{
										// 製品名
										{
											ref var withBlock7 = ref m_SpdInfo.Fld[47];
											FarPoint.Win.Spread.SheetView argsheet7 = spd1_Main;
											strHinsyu = SpdComm.GetCellValue_String(ref argsheet7, intItemRetu + withBlock7.Dan, withBlock7.Retu);
											spd1_Main = argsheet7;
										}
										// The index of the product code read from field entry 47
										// selects the combo item, under the same same-order rule
										// applied to m_Hinsyu.
										intNo = FK07.FK07_GetHinsyuIdx(ref m_Hinsyu, strHinsyu);
										var withBlock8 = (Ctl_GcColorCombo)m_curEditor;
										withBlock8.SelectedIndex = intNo;
										withBlock8.Modified = false;
										break;
									}

								case 38:
									{
										// 課税区分
										{
											ref var withBlock9 = ref m_SpdInfo.Fld[41];
											FarPoint.Win.Spread.SheetView argsheet8 = spd1_Main;
											strUriKazei = SpdComm.GetCellValue_String(ref argsheet8, intItemRetu + withBlock9.Dan, withBlock9.Retu);
											spd1_Main = argsheet8;
										}
										// The tax code read from field entry 41 is looked up in
										// m_KazeiUri, and that index selects the combo item.
										intNo = FK07.FK07_GetKazeiIdx(ref m_KazeiUri, strUriKazei);
										var withBlock10 = (Ctl_GcColorCombo)m_curEditor;
										withBlock10.SelectedIndex = intNo;
										withBlock10.Modified = false;
										break;
									}
							}

							break;
						}
				}

				// These three resets run after every successful load, including when the type or
				// item matched no case; an exception skips them.
				m_MeisaiInput_Hin.Initialize();
				m_MeisaiInput_Souko.Initialize();
				m_MeisaiInput_Sirsk.Initialize();
				return;
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception objErr = ex;
				var objStackTrace = new StackTrace();
				// 呼び出し元のStackFrameを取得
				var objStackFrame = objStackTrace.GetFrame(0);
				strMsg = objErr.Message + "\r\n" + "\r\n" + objStackFrame.GetMethod().ReflectedType.ToString() + "\r\n" + objStackFrame.GetMethod().Name;
				ProjectData.ClearProjectError();
			}
			finally
			{
				if (Operators.CompareString(strMsg, "", false) != 0)
				{
					MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		}

		/// <summary>
		/// Places m_curEditor over the active cell with a 2-pixel margin on every side. For
		/// example, a cell at (100, 50) sized 80 by 20 gives the editor position (102, 52) and size
		/// 76 by 16. This method has no exception handling of its own.
		/// </summary>
		private void ResizeEditor()
		{
			Rectangle objRect = new Rectangle();
			if (m_curEditor != null)
			{
				FarPoint.Win.Spread.FpSpread argspread = spd1;
				FarPoint.Win.Spread.SheetView argsheet = spd1_Main;
				objRect = SpdComm.GetCellRectangle(ref argspread, ref argsheet, m_curRow, m_curCol);
				spd1_Main = argsheet;
				spd1 = argspread;

				{
					var withBlock = m_curEditor;
					// A cell narrower or shorter than 4 pixels yields a negative width or height
					// here.
					withBlock.Width = objRect.Width - 4;
					withBlock.Height = objRect.Height - 4;
					withBlock.Left = objRect.Left + 2;
					withBlock.Top = objRect.Top + 2;
				}
			}
		}

		/// <summary>
		/// Writes the editor's value back to the cell, hides the editor and, by default, returns
		/// focus to the grid. It then clears m_curEditor, so later calls return early until
		/// SetEditor runs again.
		/// </summary>
		private void HideEditor(bool PI_SpdFocus = true)
		{
			string strMsg = "";
			try
			{
				if (m_curEditor is null)
				{
					return;
				}

				// The write-back runs while m_curEditor is still set. If it throws, the editor is
				// neither hidden nor cleared, and the error is shown instead.
				CellUpdateFromEditor(null);
				m_curEditor.Hide();

				// Passing false leaves focus where it is, for callers that move focus elsewhere
				// themselves.
				if (PI_SpdFocus)
				{
					spd1.Focus();
				}

				m_curEditor = null;
				return;
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception objErr = ex;
				var objStackTrace = new StackTrace();
				// 呼び出し元のStackFrameを取得
				var objStackFrame = objStackTrace.GetFrame(0);
				strMsg = objErr.Message + "\r\n" + "\r\n" + objStackFrame.GetMethod().ReflectedType.ToString() + "\r\n" + objStackFrame.GetMethod().Name;
				ProjectData.ClearProjectError();
			}
			finally
			{
				if (Operators.CompareString(strMsg, "", false) != 0)
				{
					MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		}
	}
}
