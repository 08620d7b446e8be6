/*
 * Puts one shared overlay editor on top of the active cell of spd1_Main, fills it from that cell,
 * and later writes it back. ShowEditor stores the target row and column in m_curRow and m_curCol,
 * makes that cell active and scrolls it into view, then runs SetEditor, EditorUpdateFromCell and
 * ResizeEditor in that order. SetEditor picks and sets up m_curEditor from the field index and the
 * cell's editable state, EditorUpdateFromCell loads the cell value with sign rules, and
 * ResizeEditor fits the editor to the cell. HideEditor calls CellUpdateFromEditor, hides the
 * editor and clears m_curEditor. Every step reads the shared m_curEditor, m_curRow, m_curCol and
 * m_SpdInfo fields, and each method that catches errors shows them as a warning box instead of
 * passing them on.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Windows.Forms;

namespace MiteRio
{
    public partial class FRM_D21_001 : FRM_COM01_001
    {

        // ---------------------------------------------------------------------
        // コントロール外観
        // ---------------------------------------------------------------------

        private void InitChildCtrlAllowDrop(params Control[] PI_Container)
        {
            // PI_Container is a params array, so a caller can pass several containers in one call.
            // The recursive call below passes a single control, which arrives as a one-element
            // array.
            int i;

            // The bounds run from 0 to Length - 1, so an empty argument list makes the loop do
            // nothing and the method returns without changes.
            for (i = 0; i <= PI_Container.Length - 1; i++)
            {
                // Only the direct children of each container are visited here. Deeper levels are
                // reached only through the Panel and GroupBox recursion below, so a text control
                // inside any other kind of container is never reached.
                foreach (Control ctl in PI_Container[i].Controls)
                {
                    // The is test also matches classes derived from Ctl_GcColorText, so they get
                    // the same drop setting.
                    if (ctl is Ctl_GcColorText)
                    {
                        // Drop is enabled only on controls whose first side button is visible.
                        // Controls without side buttons are skipped, so SideButtons[0] is never
                        // read on an empty collection.
                        if (((Ctl_GcColorText)ctl).SideButtons.Count > 0 && ((Ctl_GcColorText)ctl).SideButtons[0].Visible != GrapeCity.Win.Editors.ButtonVisibility.NotShown)
                        {
                            ((Ctl_GcColorText)ctl).DropDown.AllowDrop = true;
                        }
                    }
                    else if (ctl is Panel | ctl is GroupBox)
                    {
                        // The HasChildren check avoids a recursive call for an empty panel or
                        // group box. When it is true, the control is passed as the new container
                        // and its own Controls collection is searched.
                        if (ctl.HasChildren)
                        {
                            // Panels and group boxes are searched recursively, so text controls
                            // nested at any depth are included.
                            InitChildCtrlAllowDrop(ctl);
                        }
                    }
                }
            }
        }

        // ---------------------------------------------------------------------
        // 使用可能状態にする
        // ---------------------------------------------------------------------
        private void ChangeKosinBtnStateToCanUse()
        {
            // 追加の時はアクティブにしない
            if (m_Mode == MyMode.Edit | m_Mode == MyMode.DoujiEdit)
            {
                // The update button is enabled only when every check passes: edit mode, database
                // updates allowed for the screen, the button currently disabled, and edit rights.
                // Add mode never enables it.
                if (m_GamenKyoka.DbKousin)
                {
                    // The current Enabled state of btnF5 is checked, so SyoriBtnChg runs only when
                    // the button moves from disabled to usable. An already enabled button is left
                    // untouched.
                    if (!btnF5.Enabled)
                    {
                        if (m_Kengen.Edit)
                        {
                            // The change goes through SyoriBtnChg with the common F5 index and the
                            // CanUse state, not through a direct write to btnF5.Enabled.
                            SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse);
                        }
                    }
                }
            }
        }

        // ---------------------------------------------------------------------
        // エディター表示
        // ---------------------------------------------------------------------
        private void ShowEditor(int PI_Row, int PI_Col, bool PI_EditorFocus = true, bool PI_AutoSansyo = false)
        {
            // An empty strErrMsg means the steps ran without an exception. The finally block shows
            // a box only when the catch has filled it in.
            string strErrMsg = "";
            try
            {
                // 行 列
                m_curCol = PI_Col;
                // Row and column go into the m_curRow and m_curCol fields, not into parameters,
                // because SetEditor, EditorUpdateFromCell and ResizeEditor all read the target
                // cell from these fields. They must be set before any of those calls.
                m_curRow = PI_Row;

                // The previous editor reference is dropped before a new one is chosen. If
                // SetEditor finds no editable field, the method then exits with nothing shown.
                m_curEditor = null;

                // 説明文章
                if (PI_EditorFocus)
                {
                    // ShowSetumei gets an empty first argument and the target cell, and is called
                    // only when the editor is going to take focus. A call with PI_EditorFocus
                    // false skips it.
                    ShowSetumei("", PI_Row, PI_Col);
                }

                // アクティブセル変更
                if (m_curRow >= 0 & m_curCol >= 0)
                {
                    // This block runs only when both row and column are zero or more. With a row
                    // of -1, for example, the sheet's active cell is not changed or scrolled, and
                    // SetEditor then leaves m_curEditor null.
                    var withBlock = spd1;
                    // The active cell is set through spd1.ActiveSheet, while the field and value
                    // logic reads spd1_Main.
                    withBlock.ActiveSheet.SetActiveCell(m_curRow, m_curCol);
                    // The active cell is scrolled into view before the editor is sized, because
                    // ResizeEditor positions the editor from the cell's on-screen rectangle.
                    withBlock.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest);
                }

                // エディター取得
                SetEditor();

                // m_curEditor is still null here when the cell is locked, the field index has no
                // case in SetEditor, row or column is negative, NURI_CD is not both valid and
                // displayed, or SetEditor caught an exception. In each of these cases nothing is
                // loaded, sized or shown.
                if (m_curEditor == null)
                {
                    // The return passes through the finally block. strErrMsg is still empty, so no
                    // box appears, and m_curEditor stays null, which also makes a later HideEditor
                    // return at once.
                    return;
                }

                // セルから値取得
                EditorUpdateFromCell();

                // エディターサイズ変更
                ResizeEditor();

                // エディター表示
                m_curEditor.Show();
                // BringToFront places the editor above the spread in the z-order, so it covers the
                // cell it was sized to.
                m_curEditor.BringToFront();
                // Without PI_EditorFocus the editor is shown but focus stays where it was. The
                // automatic lookup below checks Focused, so in that case it runs only if the
                // editor already had focus.
                if (PI_EditorFocus)
                {
                    m_curEditor.Focus();
                }

                // 単価boxの自動参照
                if (FK01.gkinoHTU_AUTO_TANKABOX)
                {
                    // SetEditor stores the field index in Tag as an int. IsNumeric guards the
                    // conversion on the next line, so a Tag that is not numeric skips the lookup
                    // instead of throwing.
                    if (Versioned.IsNumeric(RuntimeHelpers.GetObjectValue(m_curEditor.Tag)))
                    {
                        // Only the TANKA field qualifies. SetEditor sets up txtEditorNum for
                        // TANKA, so at this point m_curEditor and txtEditorNum are the same
                        // control.
                        if (Conversions.ToInteger(m_curEditor.Tag) == (int)fldId.TANKA)
                        {
                            // The automatic F4 lookup fires only when the unit-price editor
                            // actually received focus and the caller asked for it. It does this by
                            // calling the numeric editor's F4 key handler directly.
                            if (m_curEditor.Focused)
                            {
                                if (PI_AutoSansyo)
                                {
                                    // F4呼び出し
                                    KeyEventArgs e = new KeyEventArgs(Keys.F4);
                                    // The numeric editor's KeyDown handler is called directly with
                                    // a new F4 key event and txtEditorNum as sender. Whatever the
                                    // handler does for F4 therefore runs as if the user had
                                    // pressed the key in the unit-price editor.
                                    txtEditorNum_KeyDown(txtEditorNum, e);
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // The Visual Basic project error is set here and cleared after the message text is
                // built, so the Err state does not keep this exception once the catch ends.
                ProjectData.SetProjectError(ex);
                var exThrown = ex;
                // The stack frame supplies the reflected type and the method name that are added
                // to the message below the exception text.
                var st = new StackTrace().GetFrame(0);
                // Any exception is turned into a message naming this class and method. It is shown
                // as a warning in finally instead of being passed to the caller.
                strErrMsg = exThrown.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
                // Clearing the project error does not affect strErrMsg, which keeps the text for
                // the finally block.
                ProjectData.ClearProjectError();
            }
            finally
            {
                // The message box is shown from finally, so it appears after the try has ended,
                // whether the exception came from SetEditor's caller side or from the show and
                // focus calls.
                if (strErrMsg != "")
                {
                    // The screen's C_GAMEN_NAME is used as the caption, and the warning icon marks
                    // the problem without stopping the form.
                    MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        // ---------------------------------------------------------------------
        // エディター取得
        // ---------------------------------------------------------------------
        private void SetEditor()
        {
            // strErrMsg follows the same pattern as ShowEditor: left empty on success and filled
            // only in the catch.
            string strErrMsg = "";

            // iFldIdx receives the field index of the active cell through the ref argument of
            // GetSpdFldIdx. It starts at 0 so it has a value before that call.
            int iFldIdx = 0;

            // iDanIdx is filled by GetSpdFldIdx together with iFldIdx, but the cell lookups in
            // this method use wkDan computed from m_curRow instead.
            int iDanIdx = 0;

            // Every exit from the try, including the early return, runs the finally block, which
            // shows a warning only when the catch has set strErrMsg.
            try
            {
                // 初期化
                m_curEditor = null;

                // A negative row or column means no cell is active, so no editor is selected.
                if (m_curRow < 0 | m_curCol < 0)
                {
                    // This return leaves m_curEditor null. ShowEditor then skips loading, sizing
                    // and showing, and no message appears.
                    return;
                }

                // アクティブセルのフィールドインデックス（m_SpdInfo.Fld）を取得
                SpdComm2.GetSpdFldIdx(ref m_SpdInfo, m_curRow, m_curCol, ref iFldIdx, ref iDanIdx);

                // セルロック状態切替
                bool wkCellLock;
                {
                    // A local copy of spd1_Main is passed because GetCellState_Editable takes the
                    // sheet by reference.
                    var withBlock = spd1_Main;
                    // The value is true when the cell can be edited. Every case below picks an
                    // editor only when it is true, so a locked cell leaves m_curEditor null and
                    // ShowEditor returns without showing anything.
                    wkCellLock = SpdComm.GetCellState_Editable(ref withBlock, m_curRow, m_curCol);
                }

                // wkDan holds the first grid row of the record that contains the active cell, and
                // each field's Dan offset is added to it to reach the same record's other cells.
                int wkDan;
                // wkDenkuCd is read once here and used only by the SYOHIN_NA case to decide
                // whether the lookup button shows.
                string wkDenkuCd;

                // The row index is rounded down to the first grid row of its record, which spans
                // DanSuu rows. With DanSuu = 3, row 7 gives 7 - 1 = 6, so field offsets (Dan) are
                // added to 6 to reach other cells of the same record.
                wkDan = m_curRow - m_curRow % m_SpdInfo.DanSuu;

                // The code starts empty and is then overwritten by the cell read. If that read
                // throws, the catch runs and no editor is picked.
                wkDenkuCd = "";
                {
                    // The DENKU_CD field's Dan and Retu give its row offset and column within a
                    // record. The record is the one of the active cell, whichever field the user
                    // is in.
                    var withBlock1 = m_SpdInfo.Fld[(int)fldId.DENKU_CD];
                    {
                        var withBlock2 = spd1_Main;
                        // With wkDan 6 and a DENKU_CD Dan of 1, for example, the code is read from
                        // row 7 in the DENKU_CD column.
                        wkDenkuCd = SpdComm.GetCellValue_String(ref withBlock2, wkDan + withBlock1.Dan, withBlock1.Retu);
                    }
                }

                // Each case sets up one of the shared overlay editors for its field. txtEditorNum,
                // txtEditorStr_Nm and txtEditorStr_Cd are reused by many fields, so every case
                // must reset every property it relies on (limits, digits, side button, ReadOnly).
                // Otherwise a value left by the previous field would carry over.
                switch (iFldIdx)
                {
                    // Combo editors get no per-field setup in this method. Their selected item is
                    // set later by EditorUpdateFromCell, which reads the matching code cell.
                    case (int)fldId.DENKU_NA:
                        {
                            if (wkCellLock)
                            {
                                m_curEditor = cboEditor_Denku;
                            }
                            break;
                        }

                    // 入荷場所区分
                    case (int)fldId.NYUSYO_KB_NA:
                        {
                            // For NYUSYO_KB_NA the combo is chosen only when the cell is editable.
                            // EditorUpdateFromCell then selects its item from the NYUSYO_KB code
                            // cell.
                            if (wkCellLock)
                            {
                                m_curEditor = cboEditor_Nyuuka;
                            }
                            break;
                        }

                    // 倉庫コード
                    case (int)fldId.NYUSYO_CD:
                        {
                            if (wkCellLock)
                            {
                                // 倉庫のキー操作・検索（txtEditorStr_Nm_KeyDown、CellUpdateFromEditor の 21）は txtEditorStr_Nm を読む
                                {
                                    // The warehouse code shares txtEditorStr_Nm with the name
                                    // fields. Every property the name cases also set is written
                                    // here, so nothing from a previous field carries into this
                                    // one.
                                    var withBlock3 = txtEditorStr_Nm;
                                    // The warehouse code takes up to 20 characters, and spaces are
                                    // not allowed.
                                    withBlock3.MaxLength = 20;
                                    withBlock3.ContentAlignment = ContentAlignment.MiddleLeft;
                                    withBlock3.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
                                    // Format and IME mode come from the shared master-code
                                    // character set in FK01, not from fixed values, so they follow
                                    // that setting.
                                    withBlock3.Format = FK01.gusrEditerCharSet_MstCd.Format;
                                    withBlock3.ImeMode = FK01.gusrEditerCharSet_MstCd.ImeMode;
                                    // The lookup button is always visible for the warehouse code.
                                    // Because it is visible, the block after the switch also turns
                                    // on AllowDrop for the editor's drop-down.
                                    withBlock3.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways;
                                    withBlock3.ReadOnly = false;

                                    // 入力候補
                                    if (withBlock3.AutoCompleteCustomSource.Count != 0)
                                    {
                                        // Suggest mode with the custom source is switched on only
                                        // when the candidate list has entries. With an empty list
                                        // the AutoComplete settings are not touched here. The
                                        // other txtEditorStr_Nm cases never touch AutoCompleteMode
                                        // either.
                                        withBlock3.AutoCompleteMode = AutoCompleteMode.Suggest;
                                        withBlock3.AutoCompleteSource = AutoCompleteSource.CustomSource;
                                    }
                                }

                                // m_curEditor is assigned only after all properties are set, so
                                // ShowEditor never sees a half-configured editor.
                                m_curEditor = txtEditorStr_Nm;
                            }
                            break;
                        }
                    // 品名
                    case (int)fldId.SYOHIN_NA:
                        {
                            if (wkCellLock)
                            {
                                {
                                    var withBlock4 = txtEditorStr_Nm;
                                    // The product name takes up to 40 characters with spaces
                                    // allowed and Hiragana input. The empty Format clears any
                                    // format left by an earlier field, such as the master-code
                                    // format or KIKAKU_CD's "A".
                                    withBlock4.MaxLength = 40;
                                    withBlock4.ContentAlignment = ContentAlignment.MiddleLeft;
                                    withBlock4.Format = "";
                                    withBlock4.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both;
                                    withBlock4.ImeMode = ImeMode.Hiragana;
                                    // The lookup button on the product name shows only when the
                                    // record's DENKU_CD cell equals "090". It is hidden for every
                                    // other code, including an empty cell.
                                    if (Operators.CompareString(wkDenkuCd, "090", false) == 0)
                                    {
                                        // With DENKU_CD "090" the button shows, and the block
                                        // after the switch then enables drop on the editor's
                                        // drop-down.
                                        withBlock4.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways;
                                    }
                                    else
                                    {
                                        // For any other code the button is hidden. The drop
                                        // setting after the switch is then not changed for this
                                        // field.
                                        withBlock4.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
                                    }

                                    withBlock4.ReadOnly = false;
                                }

                                m_curEditor = txtEditorStr_Nm;
                            }

                            break;
                        }
                    // 得意先名称
                    case (int)fldId.TOKUI_NA:
                        {
                            if (wkCellLock)
                            {

                                {
                                    var withBlock5 = txtEditorStr_Nm;
                                    // The customer name takes up to 20 characters, allows spaces
                                    // and uses Hiragana input. The lookup button is always hidden
                                    // here.
                                    withBlock5.MaxLength = 20;
                                    withBlock5.ContentAlignment = ContentAlignment.MiddleLeft;
                                    withBlock5.Format = "";
                                    withBlock5.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both;
                                    withBlock5.ImeMode = ImeMode.Hiragana;
                                    withBlock5.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
                                    withBlock5.ReadOnly = false;
                                }

                                m_curEditor = txtEditorStr_Nm;
                            }

                            break;
                        }


                    // 塗色
                    case (int)fldId.NURI_CD:
                        {
                            // A locked NURI_CD cell leaves the editor null before the valid and
                            // displayed flags are even checked.
                            if (wkCellLock)
                            {
                                // The paint code gets an editor only when the field is both valid
                                // and displayed. If either flag is false, the editor stays null
                                // even when the cell is editable.
                                if (m_SpdInfo.Fld[(int)fldId.NURI_CD].IsYuko && m_SpdInfo.Fld[(int)fldId.NURI_CD].IsDisp)
                                {

                                    {
                                        var withBlock6 = txtEditorStr_Nm;
                                        // The paint code takes up to 4 characters, no spaces, and
                                        // the IME is disabled so only direct input is used.
                                        withBlock6.MaxLength = 4;
                                        withBlock6.ContentAlignment = ContentAlignment.MiddleLeft;
                                        withBlock6.Format = "";
                                        withBlock6.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
                                        withBlock6.ImeMode = ImeMode.Disable;
                                        // The lookup button is visible, so the block after the
                                        // switch also enables drop on the drop-down for this
                                        // field.
                                        withBlock6.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways;
                                        withBlock6.ReadOnly = false;
                                        // Enabled is set here and in the DENPYO_CD case only.
                                        // Other cases that show the button leave Enabled as it was
                                        // before.
                                        withBlock6.SideButtons[0].Enabled = true;
                                    }

                                    m_curEditor = txtEditorStr_Nm;
                                }
                            }

                            break;
                        }

                    // スムーズ納期
                    case (int)fldId.SMO_NOU_DT:
                        {
                            if (wkCellLock)
                            {
                                // The date editor gets no setup here. EditorUpdateFromCell later
                                // fills its Text from GetCellValue_Date.
                                m_curEditor = txtEditorYmd;
                            }

                            break;
                        }
                    case (int)fldId.SUR_KETA:
                        {
                            if (wkCellLock)
                            {

                                {
                                    var withBlock7 = txtEditorNum;
                                    // SUR_KETA is limited to -9,999,999 to 9,999,999. The sign
                                    // actually allowed is set later by EditorUpdateFromCell from
                                    // the DENKU master's SUR_FUGO.
                                    withBlock7.orgMinValue = new decimal(-9999999L);
                                    withBlock7.orgMaxValue = new decimal(9999999L);
                                    // Seven integer digits and the decimal count from
                                    // FK01.gKetaSUR_SYOSU_DISP are allowed. The same decimal count
                                    // is passed to SetDisplayFields, so display matches input
                                    // precision.
                                    withBlock7.SetInputFields(7, FK01.gKetaSUR_SYOSU_DISP, "");
                                    withBlock7.SetDisplayFields(FK01.gKetaSUR_SYOSU_DISP, ",");
                                    // The lookup button is hidden. This matters because
                                    // txtEditorNum is shared and TANKA turns the button on.
                                    withBlock7.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
                                    withBlock7.ReadOnly = false;
                                }

                                m_curEditor = txtEditorNum;
                            }

                            break;
                        }
                    // 数量単位コード
                    case (int)fldId.URI_KETA:
                        {
                            if (wkCellLock)
                            {
                                // The unit combo is filled by Text, not by index:
                                // EditorUpdateFromCell copies the cell's string into it.
                                m_curEditor = cboEditor_Tani;
                            }

                            break;
                        }
                    case (int)fldId.NYUSU_KETA_V1:
                        {
                            if (wkCellLock)
                            {

                                {
                                    var withBlock8 = txtEditorNum;
                                    // NYUSU_KETA_V1 uses the same range and seven integer digits
                                    // as SUR_KETA, but its decimals come from
                                    // FK01.gKetaJUR_SYOSU_DISP.
                                    withBlock8.orgMinValue = new decimal(-9999999L);
                                    withBlock8.orgMaxValue = new decimal(9999999L);
                                    // Input and display both use gKetaJUR_SYOSU_DISP, so a change
                                    // to that setting changes this field's precision in both
                                    // places.
                                    withBlock8.SetInputFields(7, FK01.gKetaJUR_SYOSU_DISP, "");
                                    withBlock8.SetDisplayFields(FK01.gKetaJUR_SYOSU_DISP, ",");
                                    withBlock8.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
                                    withBlock8.ReadOnly = false;
                                }

                                m_curEditor = txtEditorNum;
                            }

                            break;
                        }
                    case (int)fldId.JUPPI_XPITCH_KETA:
                        {
                            if (wkCellLock)
                            {

                                {
                                    var withBlock9 = txtEditorNum;
                                    // JUPPI_XPITCH_KETA has the same limits as the other
                                    // quantity-digit fields, with decimals from
                                    // FK01.gKetaNAGASA_SYOSU_DISP.
                                    withBlock9.orgMinValue = new decimal(-9999999L);
                                    withBlock9.orgMaxValue = new decimal(9999999L);
                                    withBlock9.SetInputFields(7, FK01.gKetaNAGASA_SYOSU_DISP, "");
                                    withBlock9.SetDisplayFields(FK01.gKetaNAGASA_SYOSU_DISP, ",");
                                    withBlock9.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
                                    withBlock9.ReadOnly = false;
                                }

                                m_curEditor = txtEditorNum;
                            }

                            break;
                        }
                    // 規格詳細コード
                    case (int)fldId.KIKAKU_CD:
                        {
                            if (wkCellLock)
                            {

                                {
                                    var withBlock10 = txtEditorStr_Nm;
                                    // KIKAKU_CD takes a single centred character, no spaces and no
                                    // IME. The "A" format passed here is overwritten by the next
                                    // field that sets Format.
                                    withBlock10.MaxLength = 1;
                                    withBlock10.ContentAlignment = ContentAlignment.MiddleCenter;
                                    withBlock10.Format = "A";
                                    withBlock10.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
                                    withBlock10.ImeMode = ImeMode.Disable;
                                    // The lookup button is hidden, so the drop block after the
                                    // switch leaves this field's drop setting unchanged.
                                    withBlock10.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
                                    withBlock10.ReadOnly = false;
                                }

                                m_curEditor = txtEditorStr_Nm;
                            }

                            break;
                        }

                    // 単価
                    case (int)fldId.TANKA:
                        {
                            if (wkCellLock)
                            {

                                {
                                    var withBlock11 = txtEditorNum;
                                    // The unit price allows nine integer digits, from -999,999,999
                                    // to 999,999,999, with decimals from
                                    // FK01.gKetaTANKA_SYOSU_DISP.
                                    withBlock11.orgMinValue = new decimal(-999999999L);
                                    withBlock11.orgMaxValue = new decimal(999999999L);
                                    withBlock11.SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "");
                                    withBlock11.SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",");
                                    // TANKA is the only numeric case that shows the side button.
                                    // The drop block after the switch checks only the two text
                                    // editors, so this button does not enable drop.
                                    withBlock11.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways;
                                    withBlock11.ReadOnly = false;
                                }


                                // This is the editor the automatic F4 lookup in ShowEditor
                                // targets, since ShowEditor compares Tag with the TANKA index.
                                m_curEditor = txtEditorNum;
                            }

                            break;
                        }

                    // 金額
                    case (int)fldId.KINGAKU:
                        {
                            if (wkCellLock)
                            {

                                {
                                    var withBlock12 = txtEditorNum;
                                    withBlock12.orgMinValue = new decimal(-999999999L);
                                    // The upper limit has 10 digits (9999999999) and
                                    // SetInputFields(10, 0) allows 10 integer digits. The lower
                                    // limit stops at -999999999, which is 9 digits.
                                    withBlock12.orgMaxValue = new decimal(9999999999L);
                                    withBlock12.SetInputFields(10, 0, "");
                                    // Zero decimals in both input and display make the amount a
                                    // whole number. For example, 1234567 is shown as 1,234,567.
                                    withBlock12.SetDisplayFields(0, ",");
                                    withBlock12.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
                                    withBlock12.ReadOnly = false;
                                }


                                m_curEditor = txtEditorNum;
                            }

                            break;
                        }
                    // 予備欄
                    case (int)fldId.YOBI_NA_V1:
                        {
                            if (wkCellLock)
                            {

                                {
                                    // The spare column takes up to 40 characters with spaces
                                    // allowed and Hiragana input, the same setup as the product
                                    // name but with the lookup button always hidden.
                                    var withBlock13 = txtEditorStr_Nm;
                                    withBlock13.MaxLength = 40;
                                    withBlock13.ContentAlignment = ContentAlignment.MiddleLeft;
                                    withBlock13.Format = "";
                                    withBlock13.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both;
                                    withBlock13.ImeMode = ImeMode.Hiragana;
                                    withBlock13.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
                                    withBlock13.ReadOnly = false;
                                }

                                m_curEditor = txtEditorStr_Nm;
                            }

                            break;
                        }
                    // 伝票コード
                    case (int)fldId.DENPYO_CD:
                        {
                            if (wkCellLock)
                            {

                                {
                                    // DENPYO_CD is the only field that uses txtEditorStr_Cd. It
                                    // allows up to 9 characters, right-aligned, with no spaces.
                                    var withBlock14 = txtEditorStr_Cd;
                                    withBlock14.MaxLength = 9;
                                    withBlock14.ContentAlignment = ContentAlignment.MiddleRight;
                                    withBlock14.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
                                    // Format comes from the slip-number character set in FK01, and
                                    // the IME is disabled.
                                    withBlock14.Format = FK01.gusrEditerCharSet_DenNo.Format;
                                    withBlock14.ImeMode = ImeMode.Disable;
                                    withBlock14.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways;
                                    withBlock14.ReadOnly = false;
                                    // The button is made visible and enabled, so the block after
                                    // the switch also enables drop for this editor.
                                    withBlock14.SideButtons[0].Enabled = true;
                                }

                                m_curEditor = txtEditorStr_Cd;
                            }

                            break;
                        }
                    // 品種
                    case (int)fldId.HINSYU_NA:
                        {
                            if (wkCellLock)
                            {
                                // The product-type combo is chosen only for an editable cell. Its
                                // selection is later found from the HINSYU_CD cell.
                                m_curEditor = cboEditor_Hinsyu;
                            }
                            break;
                        }
                    // 原反注文数
                    case (int)fldId.GENTAN_CHU_SU:
                    // These four order-quantity fields share one setup, so a change to the limits
                    // below affects all of them.
                    case (int)fldId.GENPIN_CHU_SU:
                    case (int)fldId.GENPIN_CHU_SU_V1:
                    case (int)fldId.GENPIN_CHU_SU_V2:
                        {
                            if (wkCellLock)
                            {

                                {
                                    var withBlock15 = txtEditorNum;
                                    // The lower limit of 0 holds for these fields.
                                    // EditorUpdateFromCell still sets ValueSign to Both when the
                                    // stored value is negative.
                                    withBlock15.orgMinValue = 0m;
                                    // 6 integer and 2 decimal digits give a maximum of 999999.99,
                                    // which matches orgMaxValue. The minimum of 0 rules out
                                    // negative order quantities.
                                    withBlock15.orgMaxValue = 999999.99m;
                                    withBlock15.SetInputFields(6, 2, "");
                                    withBlock15.SetDisplayFields(2, ",");
                                    withBlock15.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
                                    withBlock15.ReadOnly = false;
                                }

                                m_curEditor = txtEditorNum;
                            }

                            break;
                        }
                    // 単品数
                    // 単品本数
                    // 片耳幅
                    // 片耳本数
                    // 片耳注文数
                    // 片耳重量
                    // 両耳幅
                    // 両耳本数
                    case (int)fldId.TANHIN_SU:
                    // These eight width and count fields share the setup below, so none of them
                    // can take a value above 9.999.
                    case (int)fldId.TANBOU_SU:
                    case (int)fldId.KAMIMI_W:
                    case (int)fldId.KAMIMI_SU:
                    case (int)fldId.KATAM_CHU_SU:
                    case (int)fldId.KATAM_JU:
                    case (int)fldId.RYOSMI_W:
                    case (int)fldId.RYOSMI_SU:
                        {
                            if (wkCellLock)
                            {

                                {
                                    var withBlock16 = txtEditorNum;
                                    // Zero is the lower limit. For example, 9.999 is the largest
                                    // value, and 10 does not fit the single integer digit.
                                    withBlock16.orgMinValue = 0m;
                                    // 1 integer and 3 decimal digits make 9.999 the largest value
                                    // that can be entered for these eight fields.
                                    withBlock16.orgMaxValue = 9.999m;
                                    withBlock16.SetInputFields(1, 3, "");
                                    withBlock16.SetDisplayFields(3, ",");
                                    withBlock16.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
                                    withBlock16.ReadOnly = false;
                                }

                                m_curEditor = txtEditorNum;
                            }

                            break;
                        }

                    // 重量
                    case (int)fldId.JYURYO:
                        {
                            if (wkCellLock)
                            {

                                {
                                    // Weight allows 6 integer and 6 decimal digits, up to
                                    // 999,999.999999, with zero as the lower limit.
                                    var withBlock17 = txtEditorNum;
                                    withBlock17.orgMinValue = 0m;
                                    withBlock17.orgMaxValue = 999999.999999m;
                                    withBlock17.SetInputFields(6, 6, "");
                                    // Six decimals are also shown on display, so a weight of 1.5
                                    // appears with all six decimal places.
                                    withBlock17.SetDisplayFields(6, ",");
                                    withBlock17.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
                                    withBlock17.ReadOnly = false;
                                }

                                m_curEditor = txtEditorNum;
                            }

                            break;
                        }

                    // The tax-class combo is chosen only for an editable cell. Its item is later
                    // found from the KAZEI_CD cell.
                    case (int)fldId.KAZEI_NA: // 課税区分
                        {
                            if (wkCellLock)
                            {
                                // When no case matches the field, or the cell is not editable,
                                // m_curEditor keeps the null set at the start of the try.
                                m_curEditor = cboEditor_Kazei;
                            }
                            break;
                        }
                }

                // When a text editor's lookup button is visible, drop is enabled on its drop-down.
                // InitChildCtrlAllowDrop applies the same rule to the controls on the form.
                if (ReferenceEquals(m_curEditor, txtEditorStr_Cd) | ReferenceEquals(m_curEditor, txtEditorStr_Nm))
                {
                    {
                        // The cast is safe because both text editors are Ctl_GcColorText controls
                        // and the condition above has matched one of them.
                        var withBlock18 = (Ctl_GcColorText)m_curEditor;
                        // Checking Count first means SideButtons[0] is never read when the editor
                        // has no side buttons.
                        if (withBlock18.SideButtons.Count > 0)
                        {
                            if (withBlock18.SideButtons[0].Visible != GrapeCity.Win.Editors.ButtonVisibility.NotShown)
                            {
                                withBlock18.DropDown.AllowDrop = true;
                            }

                        }
                    }
                }



                // Tag is written only when an editor was picked, so a null result leaves no stale
                // field index behind on any control.
                if (m_curEditor != null)
                {
                    // The field index is stored in Tag so that later code can tell which field the
                    // shared editor is serving. ShowEditor reads it to detect the unit-price
                    // field.
                    m_curEditor.Tag = iFldIdx;
                }
            }

            catch (Exception ex)
            {
                // The catch builds the same kind of message as ShowEditor and leaves m_curEditor
                // in whatever state it had when the exception happened.
                ProjectData.SetProjectError(ex);
                var exThrown = ex;
                var st = new StackTrace().GetFrame(0);
                // The message joins the exception text, a blank line, the reflected type and the
                // method name.
                strErrMsg = exThrown.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                // A box appears only on failure. ShowEditor then still runs its null check on
                // m_curEditor.
                if (strErrMsg != "")
                {
                    MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        // ---------------------------------------------------------------------
        // 値をエディターに転送
        // ---------------------------------------------------------------------
        private void EditorUpdateFromCell()
        {
            // Errors here are shown and not passed on, so ShowEditor goes on to size and show the
            // editor even if loading its value failed.
            string strErrMsg = "";

            int iFldIdx = 0;
            int iDanIdx = 0;
            // strValue holds the HINSYU_CD code read for the product-type combo.
            string strValue;
            // wkKazeiCd holds the KAZEI_CD code read for the tax-class combo.
            string wkKazeiCd;

            // iVal is the combo index worked out for each combo field before it is assigned to
            // SelectedIndex.
            int iVal;

            // i is the DENKU master index found from the record's DENKU_CD. It indexes m_DenkuHtu
            // for the sign rules below and is also the DENKU_NA combo index.
            int i;
            // wkFugo is used only for the amount field, where it holds the combined sign worked
            // out from the master's sign values.
            int wkFugo;

            string wkDenkuCd;

            // ValueSign defaults to Both. Any numeric field not listed in the inner switch keeps
            // that default.
            GrapeCity.Win.Editors.ValueSignControl wkValueSign = GrapeCity.Win.Editors.ValueSignControl.Both;
            try
            {

                // ---エディター取得
                if (m_curEditor == null)
                {
                    // Without an editor there is nothing to load. This also skips resetting the
                    // three per-line input states at the end.
                    return;
                }

                // アクティブセルのフィールドインデックス（FldInfo）を取得
                SpdComm2.GetSpdFldIdx(ref m_SpdInfo, m_curRow, m_curCol, ref iFldIdx, ref iDanIdx);

                wkDenkuCd = "";
                {
                    var withBlock = m_SpdInfo.Fld[(int)fldId.DENKU_CD];
                    {
                        // A local copy is passed because GetCellValue_String takes the sheet by
                        // reference.
                        var withBlock1 = spd1_Main;
                        // This uses iDanIdx, the record offset from GetSpdFldIdx. SetEditor
                        // instead computes the record's first row from m_curRow, so the two
                        // methods locate the DENKU_CD cell in different ways.
                        wkDenkuCd = SpdComm.GetCellValue_String(ref withBlock1, iDanIdx + withBlock.Dan, withBlock.Retu);
                    }
                }

                // 伝区コードから伝区マスターIndex
                i = FK07.FK07_GetDenkuIdx(ref m_DenkuHtu, wkDenkuCd);

                // The switch uses the runtime type name of the editor, so renaming or subclassing
                // an editor class changes which branch runs.
                switch (Versioned.TypeName(m_curEditor))
                {

                    // ---数値以外
                    case "Ctl_GcColorText":
                        {
                            {
                                // Text editors of every field take the cell's string as is, and
                                // Modified is cleared so the loaded text does not count as a user
                                // change.
                                var withBlock2 = (Ctl_GcColorText)m_curEditor;
                                {
                                    var withBlock3 = spd1_Main;
                                    withBlock2.Text = SpdComm.GetCellValue_String(ref withBlock3, m_curRow, m_curCol);
                                }
                                withBlock2.Modified = false;
                            }

                            break;
                        }
                    // ---数値
                    case "Ctl_GcColorNum":
                        {
                            // セルの値取得
                            decimal wkVal;
                            {
                                var withBlock4 = spd1_Main;
                                // The numeric cell is read as a decimal and used both for the sign
                                // decision and as the editor value.
                                wkVal = SpdComm.GetCellValue_Decimal(ref withBlock4, m_curRow, m_curCol);
                            }

                            // iFldIdx is already an int, so the conversion returns it unchanged.
                            switch (Conversions.ToInteger(iFldIdx))
                            {
                                // 数量
                                case (int)fldId.GENTAN_CHU_SU:
                                case (int)fldId.TANHIN_SU:
                                case (int)fldId.TANBOU_SU:
                                case (int)fldId.GENPIN_CHU_SU:
                                case (int)fldId.KAMIMI_W:
                                case (int)fldId.KAMIMI_SU:
                                case (int)fldId.GENPIN_CHU_SU_V1:
                                case (int)fldId.KATAM_CHU_SU:
                                case (int)fldId.KATAM_JU:
                                case (int)fldId.GENPIN_CHU_SU_V2:
                                case (int)fldId.RYOSMI_W:
                                case (int)fldId.RYOSMI_SU:
                                case (int)fldId.JYURYO:
                                    {
                                        // Quantity fields are forced to positive-only input when
                                        // the stored value is zero or more. A negative stored
                                        // value keeps the default Both, so the editor can still
                                        // show it.
                                        if (wkVal >= 0)
                                        {
                                            // For example, a stored quantity of 0 or 12.5 allows
                                            // only positive input, while -3 keeps Both.
                                            wkValueSign = GrapeCity.Win.Editors.ValueSignControl.Positive;
                                        }
                                        break;
                                    }

                                case (int)fldId.SUR_KETA:
                                case (int)fldId.NYUSU_KETA_V1:
                                case (int)fldId.JUPPI_XPITCH_KETA:
                                    {
                                        // When the record's quantity sign is -1, a value of zero
                                        // or less locks input to negative. Any positive value, or
                                        // any other sign setting, allows both signs.
                                        if (m_DenkuHtu[i].SUR_FUGO == -1 & wkVal <= 0)
                                        {
                                            // For example, with SUR_FUGO -1 a stored 0 or -5 gives
                                            // Negative, but a stored 5 gives Both.
                                            wkValueSign = GrapeCity.Win.Editors.ValueSignControl.Negative;
                                        }
                                        else
                                        {
                                            wkValueSign = GrapeCity.Win.Editors.ValueSignControl.Both;
                                        }

                                        break;
                                    }

                                // 単価
                                case (int)fldId.TANKA:
                                    {
                                        // The unit price follows the same rule with TANKA_FUGO.
                                        // For example, with -1 and a stored 0 input is Negative,
                                        // and with a stored 120 it is Both.
                                        if (m_DenkuHtu[i].TANKA_FUGO == -1 & wkVal <= 0)
                                        {
                                            wkValueSign = GrapeCity.Win.Editors.ValueSignControl.Negative;
                                        }
                                        else
                                        {
                                            wkValueSign = GrapeCity.Win.Editors.ValueSignControl.Both;
                                        }

                                        break;
                                    }

                                // 金額
                                case (int)fldId.KINGAKU:
                                    {
                                        // The amount sign is the product of the quantity and
                                        // unit-price signs. For example, -1 × 1 = -1 means
                                        // negative amounts. If either sign is 0, the product is 0
                                        // and KNG_FUGO is used in its place.
                                        wkFugo = m_DenkuHtu[i].SUR_FUGO * m_DenkuHtu[i].TANKA_FUGO;
                                        if (wkFugo == 0)
                                        {
                                            // For example, SUR_FUGO 0 and TANKA_FUGO 1 give 0, so
                                            // KNG_FUGO is used. If it is -1, an amount of 0 or
                                            // less is locked to negative.
                                            wkFugo = m_DenkuHtu[i].KNG_FUGO;
                                        }

                                        // Only -1 triggers the negative lock. A combined sign of
                                        // 1, or a positive stored value, leaves both signs
                                        // allowed.
                                        if (wkFugo == -1 & wkVal <= 0)
                                        {
                                            wkValueSign = GrapeCity.Win.Editors.ValueSignControl.Negative;
                                        }
                                        else
                                        {
                                            wkValueSign = GrapeCity.Win.Editors.ValueSignControl.Both;
                                        }

                                        break;
                                    }
                            }

                            {
                                var withBlock5 = (Ctl_GcColorNum)m_curEditor;
                                // ValueSign is set before Value, so the sign rule is already in
                                // force when the cell value is loaded.
                                withBlock5.ValueSign = wkValueSign;
                                // The cell value is assigned after the sign rule. With Negative
                                // and a stored 0, for example, the editor starts at 0 and accepts
                                // only negative input.
                                withBlock5.Value = wkVal;
                                // Modified is cleared after loading, so only edits made by the
                                // user count as changes when the editor closes.
                                withBlock5.Modified = false;
                            }


                            break;
                        }


                    // ---日付
                    case "Ctl_GcColorDate":
                        {
                            {
                                // Date editors take the value from GetCellValue_Date as Text, and
                                // Modified is then cleared, in the same way as the text editors.
                                var withBlock6 = (Ctl_GcColorDate)m_curEditor;
                                {
                                    var withBlock7 = spd1_Main;
                                    withBlock6.Text = SpdComm.GetCellValue_Date(ref withBlock7, m_curRow, m_curCol);
                                }
                                withBlock6.Modified = false;
                            }

                            break;
                        }

                    // --- プルダウン
                    case "Ctl_GcColorCombo":
                        {
                            switch (Conversions.ToInteger(iFldIdx))
                            {
                                // 伝区 - コードを ITEMSのINDEX#に変換
                                case (int)fldId.DENKU_NA:
                                    {
                                        // The DENKU master index i is used directly as the combo
                                        // index, so the combo's items must be in the same order as
                                        // m_DenkuHtu.
                                        iVal = i;
                                        {
                                            var withBlock8 = (Ctl_GcColorCombo)m_curEditor;
                                            // Setting SelectedIndex and then clearing Modified
                                            // keeps this programmatic selection from counting as
                                            // an edit.
                                            withBlock8.SelectedIndex = iVal;
                                            withBlock8.Modified = false;
                                        }

                                        break;
                                    }

                                // 入荷場所区分
                                case (int)fldId.NYUSYO_KB_NA:
                                    {
                                        {
                                            var withBlock9 = m_SpdInfo.Fld[(int)fldId.NYUSYO_KB];
                                            {
                                                var withBlock10 = spd1_Main;
                                                // The NYUSYO_KB code is read from its own cell in
                                                // the same record, located by iDanIdx plus that
                                                // field's Dan offset.
                                                iVal = SpdComm.GetCellValue_Integer(ref withBlock10, iDanIdx + withBlock9.Dan, withBlock9.Retu);
                                            }
                                        }

                                        // The stored NYUSYO_KB code is 1-based and the combo index
                                        // is 0-based, so code 1 selects item 0.
                                        iVal = iVal - 1;
                                        {
                                            var withBlock11 = (Ctl_GcColorCombo)m_curEditor;
                                            // A stored code of 0 gives an index of -1 here. What
                                            // the combo does with it depends on the
                                            // Ctl_GcColorCombo control.
                                            withBlock11.SelectedIndex = iVal;
                                            withBlock11.Modified = false;
                                        }

                                        break;
                                    }

                                // 数量単位コード
                                case (int)fldId.URI_KETA:
                                    {
                                        {
                                            var withBlock12 = (Ctl_GcColorCombo)m_curEditor;
                                            {
                                                var withBlock13 = spd1_Main;
                                                // The unit combo is set by Text from the URI_KETA
                                                // cell itself, not by index, so the cell text must
                                                // match an item's text.
                                                withBlock12.Text = SpdComm.GetCellValue_String(ref withBlock13, m_curRow, m_curCol);
                                            }
                                            withBlock12.Modified = false;
                                        }

                                        break;
                                    }

                                // 品種
                                case (int)fldId.HINSYU_NA:
                                    {
                                        {
                                            var withBlock14 = m_SpdInfo.Fld[(int)fldId.HINSYU_CD];
                                            {
                                                var withBlock15 = spd1_Main;
                                                // The product-type code comes from the HINSYU_CD
                                                // cell of the same record, and FK07_GetHinsyuIdx
                                                // turns it into the combo index.
                                                strValue = SpdComm.GetCellValue_String(ref withBlock15, iDanIdx + withBlock14.Dan, withBlock14.Retu);
                                            }
                                        }

                                        // コードを ITEMSのINDEX#に変換
                                        iVal = FK07.FK07_GetHinsyuIdx(ref m_Hinsyu, strValue);
                                        {
                                            var withBlock16 = (Ctl_GcColorCombo)m_curEditor;
                                            // The index from FK07_GetHinsyuIdx is assigned as is,
                                            // with no range check in this method.
                                            withBlock16.SelectedIndex = iVal;
                                            withBlock16.Modified = false;
                                        }

                                        break;
                                    }

                                // 課税区分
                                case (int)fldId.KAZEI_NA:
                                    {
                                        {
                                            var withBlock17 = m_SpdInfo.Fld[(int)fldId.KAZEI_CD];
                                            {
                                                var withBlock18 = spd1_Main;
                                                // The tax code comes from the KAZEI_CD cell of the
                                                // same record, and FK07_GetKazeiIdx looks it up in
                                                // m_KazeiSir.
                                                wkKazeiCd = SpdComm.GetCellValue_String(ref withBlock18, iDanIdx + withBlock17.Dan, withBlock17.Retu);
                                            }
                                        }

                                        // コードを ITEMSのINDEX#に変換
                                        iVal = FK07.FK07_GetKazeiIdx(ref m_KazeiSir, wkKazeiCd);
                                        {
                                            var withBlock19 = (Ctl_GcColorCombo)m_curEditor;
                                            // As with the other combos, Modified is cleared right
                                            // after the selection so only the user's choice counts
                                            // as a change.
                                            withBlock19.SelectedIndex = iVal;
                                            withBlock19.Modified = false;
                                        }

                                        break;
                                    }
                            }
                        }

                        // A type name with no case here, such as a control type not listed, loads
                        // no value but still goes on to reset the input states below.
                        break;
                }

                // The per-line input states for product, warehouse and line number are reset each
                // time an editor is filled from a cell.
                m_MeisaiInput_Hin.Initialize();
                // The three Initialize calls run for every editor type after loading, and are
                // skipped only when m_curEditor is null or an exception occurs first.
                m_MeisaiInput_Souko.Initialize();
                // The line-number state is reset last, after product and warehouse.
                m_MeisaiInput_JLineNo.Initialize();

            }

            catch (Exception ex)
            {
                // Errors while loading keep the editor chosen by SetEditor. ShowEditor goes on to
                // resize and show it after the warning.
                ProjectData.SetProjectError(ex);
                var eX = ex;
                var st = new StackTrace().GetFrame(0);
                // The text names this class and method so the warning shows which step failed.
                strErrMsg = eX.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                if (strErrMsg != "")
                {
                    // The warning is shown from finally, before control returns to ShowEditor.
                    MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        // ---------------------------------------------------------------------
        // エディターサイズ ’ 位置 変更
        // ---------------------------------------------------------------------
        private void ResizeEditor()
        {
            // セル領域
            System.Drawing.Rectangle rect = default;
            // With no editor the method does nothing. rect keeps its default and is never used.
            if (m_curEditor is object)
            {
                var wkSpd = spd1;
                var wkSheet = spd1_Main;
                // GetCellRectangle takes both the spread control and the sheet by reference and
                // returns the cell's rectangle. ShowEditor scrolls the cell into view first so
                // this rectangle is on screen.
                rect = SpdComm.GetCellRectangle(ref wkSpd, ref wkSheet, m_curRow, m_curCol);

                {
                    var withBlock = m_curEditor;
                    // The editor sits 2 px inside each edge of the cell. A 100×20 cell at (50,30)
                    // gives a 96×16 editor at (52,32), so the grid lines stay visible.
                    withBlock.Width = rect.Width - 4;
                    // A cell smaller than 4 px in width or height gives the editor a width or
                    // height of zero or less.
                    withBlock.Height = rect.Height - 4;
                    withBlock.Left = rect.Left + 2;
                    withBlock.Top = rect.Top + 2;
                }
            }
        }

        // ---------------------------------------------------------------------
        // エディター非表示
        // ---------------------------------------------------------------------
        private void HideEditor(bool PI_SpdFocus = true)
        {
            string strErrMsg = "";
            try
            {
                // A null editor means none is shown, so the method returns without writing to any
                // cell.
                if (m_curEditor is null)
                {
                    // エディター非アクティブ
                    return;
                }

                // エディターの値取得
                CellUpdateFromEditor(null);

                // エディター非表示
                m_curEditor.Hide();

                // Focus goes back to the spread only when asked. A caller moving focus elsewhere
                // can pass false.
                if (PI_SpdFocus)
                {
                    // CellUpdateFromEditor has already run by this point. If it throws, the catch
                    // is reached before Hide, and m_curEditor keeps its value, so the editor stays
                    // visible and set.
                    spd1.Focus();
                }

                // m_curEditor is cleared last, which makes a repeat call return early without
                // writing again.
                m_curEditor = null;
            }

            catch (Exception ex)
            {
                // As in the other methods, the exception becomes a warning box and is not passed
                // on to the caller of HideEditor.
                ProjectData.SetProjectError(ex);
                var exThrown = ex;
                var st = new StackTrace().GetFrame(0);
                // The text names this class and method so the warning shows which step failed.
                strErrMsg = exThrown.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                if (strErrMsg != "")
                {
                    // The same caption and warning icon as the other editor methods are used.
                    MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }
    }
}
