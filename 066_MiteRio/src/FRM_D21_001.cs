/*
 * Handles the keyboard, mouse and context-menu events for the editor controls shown over a spread
 * sheet in which each record takes up DanSuu sheet rows. Most handlers find the record's first
 * sheet row (baseRow) from m_curRow. They then reach a field's cell through m_SpdInfo.Fld, adding
 * that field's Dan to baseRow and using its Retu as the column. Values from the FK lookups are put
 * into the editor and pushed to the sheet with CellUpdateFromEditor, with Modified raised just
 * before that call and lowered just after. Keys the editor handlers leave unhandled go on to
 * FncItiranKeyDown. The spread's mouse, enter and cell events share m_SpdMouseDownFlg, which
 * decides whether focus is handed back to the floating editor.
 */
using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic.FileIO;
using System.Diagnostics;
using System.Windows.Forms;
using System.Runtime.CompilerServices;
using FarPoint.Win.Spread.CellType;
using GrapeCity.Spreadsheet;
using GrapeCity.Win.Editors;
using GrapeCity.Win;

namespace MiteRio;

public partial class FRM_D21_001 : FRM_COM01_001
{
    /// <summary>
    /// Key handler for the string editor. The field index stored in the editor's Tag picks the
    /// behaviour: F1 on field 21, F4 on fields 4 and 21, Space and Back/Delete on field 21, and
    /// Ctrl+F on fields 4 and 29. Any key left unhandled is forwarded to FncItiranKeyDown, and any
    /// error text is shown in a message box by the finally block.
    /// </summary>
    private void txtEditorStr_Nm_KeyDown(object sender, KeyEventArgs e)
    {
        // Filled by SearchNextCell when plain F4 moves to the next editable cell.
        int nextRow = 0, nextCol = 0;
        string errMsg = "";
        bool editable = false;
        string prevText = "";
        string prevTnkKbn = "";
        try
        {
            // Rounds the current row down to the record's first row. For example, with DanSuu 2
            // and m_curRow 5, 5 - 5 % 2 = 4, so the record occupies rows 4 and 5.
            int baseRow = m_curRow - m_curRow % m_SpdInfo.DanSuu;
            // The Tag holds this field's index into m_SpdInfo.Fld. A Tag that cannot be converted
            // throws, and the catch below reports it.
            int fldIdx = Conversions.ToInteger(txtEditorStr_Nm.Tag);
            SpdComm2.gtypSpdFldInfo curFld = m_SpdInfo.Fld[fldIdx];
            // SpdComm helpers take the sheet by ref, so spd1_Main goes through a local and is
            // assigned back after the call. The same pattern surrounds every SpdComm call in this
            // file.
            FarPoint.Win.Spread.SheetView sheet = spd1_Main;
            // Editability of the cell under the editor. Only the F1 and Back/Delete branches use
            // it.
            editable = SpdComm.GetCellState_Editable(ref sheet, baseRow + curFld.Dan, curFld.Retu);
            spd1_Main = sheet;

            switch (e.KeyCode)
            {
                case Keys.F1:
                    // F1 acts only on field 21, and only when the record's field 38 holds "010" or
                    // "020". Otherwise the key stays unhandled and goes to FncItiranKeyDown.
                    if (fldIdx == 21)
                    {
                        SpdComm2.gtypSpdFldInfo denkuFld = m_SpdInfo.Fld[38];
                        sheet = spd1_Main;
                        string denku = SpdComm.GetCellValue_String(ref sheet, baseRow + denkuFld.Dan, denkuFld.Retu);
                        spd1_Main = sheet;
                        if (denku == "010" || denku == "020")
                        {
                            // The key is marked handled before the window is shown, so a failed
                            // display is not forwarded either. A nonzero result only sets errMsg,
                            // which finally displays.
                            e.Handled = true;
                            if (ShowZaikoItiran(baseRow, editable) != 0)
                            {
                                errMsg = "在庫一覧画面の表示に失敗しました";
                            }
                        }
                    }
                    break;

                case Keys.F4:
                    switch (fldIdx)
                    {
                        // F4 on field 4 acts only when field 38 holds "090". For other values
                        // nothing happens here and the key is forwarded.
                        case 4:
                            {
                                SpdComm2.gtypSpdFldInfo denkuFld = m_SpdInfo.Fld[38];
                                sheet = spd1_Main;
                                string denku = SpdComm.GetCellValue_String(ref sheet, baseRow + denkuFld.Dan, denkuFld.Retu);
                                spd1_Main = sheet;
                                if (denku == "090")
                                {
                                    // A result of 0 means the lookup succeeded. The update button
                                    // is enabled only if the returned TEKI_CD differs from
                                    // txtTekiCd's text, but the cell is written either way.
                                    if (FK02.FK02_Search_Tekiyou(txtTekiCd.Text, true) == 0)
                                    {
                                        if (txtTekiCd.Text != FK02.gusrFK02_Tekiyou.TEKI_CD)
                                        {
                                            ChangeKosinBtnStateToCanUse();
                                        }
                                        // The editor is refreshed from the cell after the remark
                                        // name is written, so the name written is not
                                        // overwritten by stale editor text.
                                        SpdComm2.gtypSpdFldInfo tekiFld = m_SpdInfo.Fld[4];
                                        // TEKI_NM1 and TEKI_NM2 are joined with no separator and
                                        // written straight into the field 4 cell.
                                        bool setFlg = true;
                                        sheet = spd1_Main;
                                        SpdComm.SetCellValue_String(ref sheet, baseRow + tekiFld.Dan, tekiFld.Retu, FK02.gusrFK02_Tekiyou.TEKI_NM1 + FK02.gusrFK02_Tekiyou.TEKI_NM2, ref setFlg);
                                        spd1_Main = sheet;
                                        EditorUpdateFromCell();
                                    }
                                    // Only a bare F4, with no Ctrl, Alt or Shift, commits the
                                    // editor and moves on. With a modifier held, the key stays
                                    // unhandled and is forwarded.
                                    if (!e.Control && !e.Alt && !e.Shift)
                                    {
                                        CellUpdateFromEditor(null);
                                        sheet = spd1_Main;
                                        SpdComm2.SearchNextCell(ref m_SpdInfo, ref sheet, m_curRow, m_curCol, SpdComm2.SearchDirection.NextEditableNoSkip, ref nextRow, ref nextCol);
                                        spd1_Main = sheet;
                                        // When the search finds no other cell, it returns the
                                        // current position. The method then returns with the key
                                        // unhandled, and FncItiranKeyDown is not reached.
                                        if (nextRow == m_curRow && nextCol == m_curCol)
                                        {
                                            return;
                                        }
                                        e.Handled = true;
                                        // The editor is hidden before the active cell changes and
                                        // shown again at the new cell afterwards.
                                        HideEditor(true);
                                        spd1_Main.SetActiveCell(nextRow, nextCol);
                                        ShowEditor(nextRow, nextCol, true, true);
                                    }
                                }
                                break;
                            }
                        // F4 on field 21 is always marked handled, even when the lookup fails. On
                        // success, m_MeisaiInput_Souko is reset and gets the trimmed code and RM,
                        // while the editor gets the code untrimmed.
                        case 21:
                            e.Handled = true;
                            if (FK02.FK02_Search_Souko(txtEditorStr_Nm.Text, true, FK02.FK02Siyokbn.SiyoOn, m_Tanto.JIGYOU_CD) == 0)
                            {
                                m_MeisaiInput_Souko.Initialize();
                                m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD = FK02.gusrFK02_Souko.SOUKO_CD.Trim();
                                m_MeisaiInput_Souko.Soukoinfo.SOUKO_RM = FK02.gusrFK02_Souko.SOUKO_RM.Trim();
                                txtEditorStr_Nm.Text = FK02.gusrFK02_Souko.SOUKO_CD;
                                // Modified is set true for the CellUpdateFromEditor call and
                                // cleared right after it. Every programmatic editor write in this
                                // file uses the same bracketing.
                                txtEditorStr_Nm.Modified = true;
                                CellUpdateFromEditor(null);
                                txtEditorStr_Nm.Modified = false;
                            }
                            break;
                    }
                    break;

                case Keys.Space:
                    // Space on field 21 runs the same lookup and write as F4 on that field.
                    if (fldIdx == 21)
                    {
                        e.Handled = true;
                        if (FK02.FK02_Search_Souko(txtEditorStr_Nm.Text, true, FK02.FK02Siyokbn.SiyoOn, m_Tanto.JIGYOU_CD) == 0)
                        {
                            m_MeisaiInput_Souko.Initialize();
                            m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD = FK02.gusrFK02_Souko.SOUKO_CD.Trim();
                            m_MeisaiInput_Souko.Soukoinfo.SOUKO_RM = FK02.gusrFK02_Souko.SOUKO_RM.Trim();
                            txtEditorStr_Nm.Text = FK02.gusrFK02_Souko.SOUKO_CD;
                            txtEditorStr_Nm.Modified = true;
                            CellUpdateFromEditor(null);
                            txtEditorStr_Nm.Modified = false;
                        }
                    }
                    break;

                case Keys.Back:
                case Keys.Delete:
                    // Clearing takes place only when the cell is editable and the editor is not
                    // already empty. In any other case Back/Delete stays unhandled and is
                    // forwarded.
                    if (fldIdx == 21)
                    {
                        if (editable && !string.IsNullOrEmpty(txtEditorStr_Nm.Text))
                        {
                            e.Handled = true;
                            // The stored info is reset, and an empty string is pushed to the cell
                            // through the editor.
                            m_MeisaiInput_Souko.Initialize();
                            txtEditorStr_Nm.Text = "";
                            txtEditorStr_Nm.Modified = true;
                            CellUpdateFromEditor(null);
                            txtEditorStr_Nm.Modified = false;
                        }
                    }
                    break;

                case Keys.F:
                    // Ctrl+F, with no Alt or Shift, copies the same field from the previous
                    // record. The first record has no previous one, so baseRow >= DanSuu excludes
                    // it. For example, with DanSuu 2 and baseRow 4, the value is read from row 4 -
                    // 2 + Dan.
                    if (e.Control && !e.Alt && !e.Shift && baseRow >= m_SpdInfo.DanSuu)
                    {
                        switch (fldIdx)
                        {
                            case 4:
                                {
                                    e.Handled = true;
                                    SpdComm2.gtypSpdFldInfo tekiFld = m_SpdInfo.Fld[4];
                                    sheet = spd1_Main;
                                    // The previous record's text goes through the editor, so the
                                    // current cell is updated in the same way as typed input.
                                    prevText = SpdComm.GetCellValue_String(ref sheet, baseRow - m_SpdInfo.DanSuu + tekiFld.Dan, tekiFld.Retu);
                                    spd1_Main = sheet;
                                    txtEditorStr_Nm.Text = prevText;
                                    txtEditorStr_Nm.Modified = true;
                                    CellUpdateFromEditor(null);
                                    txtEditorStr_Nm.Modified = false;
                                    break;
                                }
                            // Field 29 is copied from the previous record in the same way as field
                            // 4.
                            case 29:
                                {
                                    e.Handled = true;
                                    SpdComm2.gtypSpdFldInfo copyFld = m_SpdInfo.Fld[29];
                                    sheet = spd1_Main;
                                    prevTnkKbn = SpdComm.GetCellValue_String(ref sheet, baseRow - m_SpdInfo.DanSuu + copyFld.Dan, copyFld.Retu);
                                    spd1_Main = sheet;
                                    txtEditorStr_Nm.Text = prevTnkKbn;
                                    txtEditorStr_Nm.Modified = true;
                                    CellUpdateFromEditor(null);
                                    txtEditorStr_Nm.Modified = false;
                                    break;
                                }
                        }
                    }
                    break;
            }

            // Only keys no branch above claimed reach the shared handler.
            if (!e.Handled)
            {
                FncItiranKeyDown(sender, e);
            }
        }
        catch (Exception ex)
        {
            // Frame 0 is this method, so the message names the class and method in which the
            // exception was caught.
            StackFrame frame = new StackTrace().GetFrame(0);
            errMsg = ex.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
        }
        finally
        {
            if (!string.IsNullOrEmpty(errMsg))
            {
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }
    }

    /// <summary>
    /// Applies only to field 24. Any edit whose resulting text is not exactly "P" or "K" is
    /// cancelled, including one that would leave the field empty.
    /// </summary>
    private void txtEditorStr_Nm_TextChanging(object sender, TextChangingEventArgs e)
    {
        string errMsg = "";
        try
        {
            if (Conversions.ToInteger(txtEditorStr_Nm.Tag) == 24)
            {
                string result = e.Result;
                if (result != "P" && result != "K")
                {
                    e.Cancel = true;
                }
            }
        }
        catch (Exception ex)
        {
            StackFrame frame = new StackTrace().GetFrame(0);
            errMsg = ex.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
        }
        finally
        {
            if (!string.IsNullOrEmpty(errMsg))
            {
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }
    }

    /// <summary>
    /// Key handler for the numeric editor. On fields 19, 20, 27, 28 and 47, Back/Delete over the
    /// whole text, or a plus key, resets ValueSign. On field 27, Space/F4 and F3 open two different
    /// price lookups. The price returned keeps its magnitude and takes its sign from the m_DenkuHtu
    /// entry.
    /// </summary>
    private void txtEditorNum_KeyDown(object sender, KeyEventArgs e)
    {
        string errMsg = "";
        string denku = "";
        int denkuIdx = 0;
        string shohinCd = "";
        // The default "P" is always replaced by field 24's value before it is used.
        string tankaKbn = "P";
        decimal tanka = 0m;
        decimal fldValue6 = 0m;
        decimal fldValue9 = 0m;
        decimal fldValue12 = 0m;
        decimal fldValue15 = 0m;
        try
        {
            int baseRow = m_curRow - m_curRow % m_SpdInfo.DanSuu;
            FarPoint.Win.Spread.SheetView sheet;
            Form owner;

            switch (e.KeyCode)
            {
                case Keys.Back:
                case Keys.Delete:
                    // Applies only when the whole text is selected, so the entire value is being
                    // removed. An empty editor also matches, because "" equals "".
                    if (txtEditorNum.SelectedText == txtEditorNum.Text)
                    {
                        switch (Conversions.ToInteger(txtEditorNum.Tag))
                        {
                            case 19:
                            case 20:
                            case 27:
                            case 28:
                            case 47:
                                // ValueSign is put back to its default value only if it currently
                                // differs.
                                if (txtEditorNum.ValueSign != default(ValueSignControl))
                                {
                                    txtEditorNum.ValueSign = default(ValueSignControl);
                                }
                                break;
                        }
                    }
                    break;

                case Keys.Add:
                case Keys.Oemplus:
                    switch (Conversions.ToInteger(txtEditorNum.Tag))
                    {
                        case 19:
                        case 20:
                        case 27:
                        case 28:
                        case 47:
                            if (txtEditorNum.ValueSign != default(ValueSignControl))
                            {
                                txtEditorNum.ValueSign = default(ValueSignControl);
                            }
                            break;
                    }
                    break;

                case Keys.Space:
                case Keys.F4:
                    // Space and F4 behave the same, and only on field 27.
                    if (Conversions.ToInteger(txtEditorNum.Tag) == 27)
                    {
                        e.Handled = true;
                        SpdComm2.gtypSpdFldInfo denkuFld = m_SpdInfo.Fld[38];
                        sheet = spd1_Main;
                        denku = SpdComm.GetCellValue_String(ref sheet, baseRow + denkuFld.Dan, denkuFld.Retu);
                        spd1_Main = sheet;
                        // The index into m_DenkuHtu is taken from field 38's value. Its TANKA_FUGO
                        // later sets the price's sign.
                        denkuIdx = FK07.FK07_GetDenkuIdx(ref m_DenkuHtu, denku);
                        SpdComm2.gtypSpdFldInfo shohinFld = m_SpdInfo.Fld[3];
                        sheet = spd1_Main;
                        shohinCd = SpdComm.GetCellValue_String(ref sheet, baseRow + shohinFld.Dan, shohinFld.Retu);
                        spd1_Main = sheet;
                        SpdComm2.gtypSpdFldInfo kbnFld = m_SpdInfo.Fld[24];
                        sheet = spd1_Main;
                        tankaKbn = SpdComm.GetCellValue_String(ref sheet, baseRow + kbnFld.Dan, kbnFld.Retu);
                        spd1_Main = sheet;
                        SpdComm2.gtypSpdFldInfo baseFld = m_SpdInfo.Fld[40];
                        sheet = spd1_Main;
                        decimal fldValue40 = SpdComm.GetCellValue_Decimal(ref sheet, baseRow + baseFld.Dan, baseFld.Retu);
                        spd1_Main = sheet;
                        owner = this;
                        // A result of 0 means a price came back through the ref parameter. For any
                        // other result the editor stays unchanged.
                        if (FK08.ShowSirTnkBox(ref owner, m_FK08SirTnkArg, shohinCd, tankaKbn, fldValue40, ref tanka) == 0)
                        {
                            // The magnitude is kept and the sign comes from TANKA_FUGO. For
                            // example, a returned -1200 with TANKA_FUGO 1 gives 1200, and with
                            // TANKA_FUGO -1 gives -1200.
                            tanka = Math.Abs(tanka) * new decimal(m_DenkuHtu[denkuIdx].TANKA_FUGO);
                            // An unchanged price leaves both the cell and Modified untouched.
                            if (txtEditorNum.Value != tanka)
                            {
                                txtEditorNum.Value = tanka;
                                txtEditorNum.Modified = true;
                                CellUpdateFromEditor(null);
                                txtEditorNum.Modified = false;
                            }
                        }
                    }
                    break;

                case Keys.F3:
                    // F3 on field 27 also gathers fields 6, 9, 12 and 15 and the trimmed
                    // m_Sirsk.CD. The lookup can return both a price and a new tankaKbn.
                    if (Conversions.ToInteger(txtEditorNum.Tag) == 27)
                    {
                        e.Handled = true;
                        SpdComm2.gtypSpdFldInfo denkuFld = m_SpdInfo.Fld[38];
                        sheet = spd1_Main;
                        denku = SpdComm.GetCellValue_String(ref sheet, baseRow + denkuFld.Dan, denkuFld.Retu);
                        spd1_Main = sheet;
                        denkuIdx = FK07.FK07_GetDenkuIdx(ref m_DenkuHtu, denku);
                        SpdComm2.gtypSpdFldInfo shohinFld = m_SpdInfo.Fld[3];
                        sheet = spd1_Main;
                        shohinCd = SpdComm.GetCellValue_String(ref sheet, baseRow + shohinFld.Dan, shohinFld.Retu);
                        spd1_Main = sheet;
                        SpdComm2.gtypSpdFldInfo kbnFld = m_SpdInfo.Fld[24];
                        sheet = spd1_Main;
                        tankaKbn = SpdComm.GetCellValue_String(ref sheet, baseRow + kbnFld.Dan, kbnFld.Retu);
                        spd1_Main = sheet;
                        SpdComm2.gtypSpdFldInfo fld6 = m_SpdInfo.Fld[6];
                        sheet = spd1_Main;
                        fldValue6 = SpdComm.GetCellValue_Decimal(ref sheet, baseRow + fld6.Dan, fld6.Retu);
                        spd1_Main = sheet;
                        SpdComm2.gtypSpdFldInfo fld9 = m_SpdInfo.Fld[9];
                        sheet = spd1_Main;
                        fldValue9 = SpdComm.GetCellValue_Decimal(ref sheet, baseRow + fld9.Dan, fld9.Retu);
                        spd1_Main = sheet;
                        SpdComm2.gtypSpdFldInfo fld12 = m_SpdInfo.Fld[12];
                        sheet = spd1_Main;
                        fldValue12 = SpdComm.GetCellValue_Decimal(ref sheet, baseRow + fld12.Dan, fld12.Retu);
                        spd1_Main = sheet;
                        SpdComm2.gtypSpdFldInfo fld15 = m_SpdInfo.Fld[15];
                        sheet = spd1_Main;
                        fldValue15 = SpdComm.GetCellValue_Decimal(ref sheet, baseRow + fld15.Dan, fld15.Retu);
                        spd1_Main = sheet;
                        owner = this;
                        // tankaKbn is passed twice. The by-value argument carries field 24's value
                        // at call time, and the ref argument may come back replaced.
                        if (FK18Sir.ShowSansyo(ref owner, m_Sirsk.CD.Trim(), shohinCd, tankaKbn, fldValue6, fldValue9, fldValue12, fldValue15, ref tanka, ref tankaKbn) == 0)
                        {
                            tanka = Math.Abs(tanka) * new decimal(m_DenkuHtu[denkuIdx].TANKA_FUGO);
                            // The price and tankaKbn are written only when the price changed. A
                            // new tankaKbn returned together with the same price is not stored.
                            if (txtEditorNum.Value != tanka)
                            {
                                txtEditorNum.Value = tanka;
                                txtEditorNum.Modified = true;
                                CellUpdateFromEditor(null);
                                txtEditorNum.Modified = false;
                                SpdComm2.gtypSpdFldInfo setKbnFld = m_SpdInfo.Fld[24];
                                bool setFlg = false;
                                sheet = spd1_Main;
                                // tankaKbn goes straight into the field 24 cell rather than
                                // through the editor. SpdInput_On_GTankaKbn is then run for the
                                // record.
                                SpdComm.SetCellValue_String(ref sheet, baseRow + setKbnFld.Dan, setKbnFld.Retu, tankaKbn, ref setFlg);
                                spd1_Main = sheet;
                                SpdInput_On_GTankaKbn(baseRow, false, true);
                            }
                        }
                    }
                    break;
            }

            if (!e.Handled)
            {
                FncItiranKeyDown(sender, e);
            }
        }
        catch (Exception ex)
        {
            StackFrame frame = new StackTrace().GetFrame(0);
            errMsg = ex.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
        }
        finally
        {
            if (!string.IsNullOrEmpty(errMsg))
            {
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }
    }

    /// <summary>
    /// Pressing the ideographic (full-width) space U+3000 toggles the combo's drop-down, and the
    /// character is not entered. The cast assumes the sender is a Ctl_GcColorCombo.
    /// </summary>
    private void cboEditableType_KeyPress(object sender, KeyPressEventArgs e)
    {
        if (e.KeyChar == '\u3000')
        {
            e.Handled = true;
            Ctl_GcColorCombo combo = (Ctl_GcColorCombo)sender;
            combo.DroppedDown = !combo.DroppedDown;
        }
    }

    /// <summary>
    /// GetSpdFldIdx turns the clicked sheet cell into a field index and that record's first row.
    /// Button fields 0 and 26 run their record handlers before the update button is enabled. Field
    /// 32 only enables the button, and other fields do nothing.
    /// </summary>
    private void spd1_ButtonClicked(object sender, FarPoint.Win.Spread.EditorNotifyEventArgs e)
    {
        int fldIdx = 0, baseRow = 0;
        SpdComm2.GetSpdFldIdx(ref m_SpdInfo, e.Row, e.Column, ref fldIdx, ref baseRow);
        switch (fldIdx)
        {
            case 0:
                SpdInput_On_DelChk(baseRow);
                ChangeKosinBtnStateToCanUse();
                break;
            case 32:
                ChangeKosinBtnStateToCanUse();
                break;
            case 26:
                SpdInput_On_ChokusoChk(baseRow);
                ChangeKosinBtnStateToCanUse();
                break;
        }
    }

    private void spd1_CellClick(object sender, FarPoint.Win.Spread.CellClickEventArgs e)
    {
        string errMsg = "";
        try
        {
            // The row menu opens only for a right click on a row header, and only when
            // m_GamenKyoka.EditValue permits editing.
            if (e.RowHeader && e.Button == MouseButtons.Right && m_GamenKyoka.EditValue)
            {
                // A nonzero result stops before the menu is shown. Whatever ChangeMenuEnabled put
                // in errMsg is still shown, because finally runs on return.
                if (ChangeMenuEnabled(e.Row, ref errMsg) != 0)
                {
                    return;
                }
                mnuSpd.Show(spd1, e.X, e.Y);
            }
        }
        catch (Exception ex)
        {
            StackFrame frame = new StackTrace().GetFrame(0);
            errMsg = ex.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
        }
        finally
        {
            if (!string.IsNullOrEmpty(errMsg))
            {
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }
    }

    private void spd1_EnabledChanged(object sender, EventArgs e)
    {
    }

    /// <summary>
    /// Focus returns to the visible, enabled editor only when the spread was entered without a
    /// mouse press. The flag is cleared afterwards, so it applies to one entry only.
    /// </summary>
    private void spd1_Enter(object sender, EventArgs e)
    {
        if (!m_SpdMouseDownFlg && m_curEditor != null && m_curEditor.Visible && m_curEditor.Enabled)
        {
            m_curEditor.Focus();
        }
        m_SpdMouseDownFlg = false;
    }

    /// <summary>
    /// Entering a cell clears the mouse flag and shows the editor for that cell.
    /// </summary>
    private void spd1_EnterCell(object sender, FarPoint.Win.Spread.EnterCellEventArgs e)
    {
        m_SpdMouseDownFlg = false;
        ShowEditor(e.Row, e.Column, true, false);
    }

    /// <summary>
    /// Keys pressed while the sheet itself has focus go to the same shared handler as unhandled
    /// editor keys.
    /// </summary>
    private void spd1_KeyDown(object sender, KeyEventArgs e)
    {
        FncItiranKeyDown(sender, e);
    }

    /// <summary>
    /// Leaving a cell hides the editor and clears the mouse flag.
    /// </summary>
    private void spd1_LeaveCell(object sender, FarPoint.Win.Spread.LeaveCellEventArgs e)
    {
        m_SpdMouseDownFlg = false;
        HideEditor(true);
    }

    /// <summary>
    /// Frozen columns do not scroll horizontally, so the editor is resized only when the current
    /// column lies beyond them.
    /// </summary>
    private void spd1_LeftChange(object sender, FarPoint.Win.Spread.LeftChangeEventArgs e)
    {
        if (m_curEditor != null && m_curCol >= spd1_Main.FrozenColumnCount)
        {
            ResizeEditor();
        }
    }

    /// <summary>
    /// Recorded here so that spd1_Enter does not pull focus away from the mouse-selected cell.
    /// </summary>
    private void spd1_MouseDown(object sender, MouseEventArgs e)
    {
        m_SpdMouseDownFlg = true;
    }

    /// <summary>
    /// Same as the horizontal case, but for frozen rows on vertical scroll.
    /// </summary>
    private void spd1_TopChange(object sender, FarPoint.Win.Spread.TopChangeEventArgs e)
    {
        if (m_curEditor != null && m_curRow >= spd1_Main.FrozenRowCount)
        {
            ResizeEditor();
        }
    }

    /// <summary>
    /// Leaving the sheet panel commits pending editor input, passing the control that is becoming
    /// active.
    /// </summary>
    private void pnlBd_Spd_Leave(object sender, EventArgs e)
    {
        CellUpdateFromEditor(this.ActiveControl);
    }

    /// <summary>
    /// Inserts a new record at the current record's position and fills it with a copy of the record
    /// above. It refuses on the first record, and refuses when the previous record's field 45 is
    /// nonzero.
    /// </summary>
    private void mnuRowCopy_Click(object sender, EventArgs e)
    {
        string errMsg = "";
        try
        {
            int baseRow = m_curRow - m_curRow % m_SpdInfo.DanSuu;
            // baseRow 0 is the first record, which has no record above it to copy.
            if (baseRow == 0)
            {
                return;
            }
            SpdComm2.gtypSpdFldInfo nyukaFld = m_SpdInfo.Fld[45];
            FarPoint.Win.Spread.SheetView sheet = spd1_Main;
            int nyukaKbn = SpdComm.GetCellValue_Integer(ref sheet, baseRow - m_SpdInfo.DanSuu + nyukaFld.Dan, nyukaFld.Retu);
            spd1_Main = sheet;
            if (nyukaKbn != 0)
            {
                MessageBox.Show("入荷区分が未納以外は複写できません", C_GAMEN_NAME);
                return;
            }
            // For example, with DanSuu 2 and the cursor on row 5, baseRow is 4. A record is
            // inserted at row 4, and the Copy call takes rows 2 and 3 into rows 4 and 5, passing
            // -1 for the column arguments.
            SpdAddNewRow(baseRow);
            SpdReNumber();
            ((FarPoint.Win.Spread.Model.DefaultSheetDataModel)spd1.ActiveSheet.Models.Data).Copy(baseRow - m_SpdInfo.DanSuu, -1, baseRow, -1, m_SpdInfo.DanSuu, -1);
            // After the copy, field 35 in the new record is set back to 0, and SpdInput_On_Denku
            // is run for it.
            SpdComm2.gtypSpdFldInfo resetFld = m_SpdInfo.Fld[35];
            bool setFlg = false;
            sheet = spd1_Main;
            SpdComm.SetCellValue_Integer(ref sheet, baseRow + resetFld.Dan, resetFld.Retu, 0, ref setFlg);
            spd1_Main = sheet;
            SpdInput_On_Denku(baseRow, true);
            // The editor moves to field 3 of the new record. The totals are refreshed with -1, and
            // the update button is enabled.
            HideEditor(true);
            SpdComm2.gtypSpdFldInfo focusFld = m_SpdInfo.Fld[3];
            ShowEditor(baseRow + focusFld.Dan, focusFld.Retu, true, false);
            RefreshTotal(-1);
            ChangeKosinBtnStateToCanUse();
        }
        catch (Exception ex)
        {
            StackFrame frame = new StackTrace().GetFrame(0);
            errMsg = ex.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
        }
        finally
        {
            if (!string.IsNullOrEmpty(errMsg))
            {
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }
    }

    /// <summary>
    /// Inserts an empty record at the current record's position, with the same focus, total and
    /// button steps as the copy. Unlike the copy, it also works on the first record.
    /// </summary>
    private void mnuRowIns_Click(object sender, EventArgs e)
    {
        string errMsg = "";
        try
        {
            int baseRow = m_curRow - m_curRow % m_SpdInfo.DanSuu;
            SpdAddNewRow(baseRow);
            SpdReNumber();
            HideEditor(true);
            SpdComm2.gtypSpdFldInfo focusFld = m_SpdInfo.Fld[3];
            ShowEditor(baseRow + focusFld.Dan, focusFld.Retu, true, false);
            RefreshTotal(-1);
            ChangeKosinBtnStateToCanUse();
        }
        catch (Exception ex)
        {
            StackFrame frame = new StackTrace().GetFrame(0);
            errMsg = ex.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
        }
        finally
        {
            if (!string.IsNullOrEmpty(errMsg))
            {
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }
    }
}
