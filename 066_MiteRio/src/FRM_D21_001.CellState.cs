/*
 * Sets which cells of one multi-row record in the main spread sheet can be edited. The method
 * first reads fields 46, 38, 3, 51, 59 and 26 of the record. It then enables or disables other
 * field cells through local helpers that turn a field number into a row offset and column via
 * m_SpdInfo.Fld. The global switches in FK01 decide whether fields 21, 23 and 30 are touched at
 * all. An exception is caught and shown in a message box rather than reaching the caller.
 */
namespace MiteRio
{
    using FarPoint.Win.Spread;
    using GrapeCity.Win.Editors;
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    using System;
    using System.Diagnostics;
    using System.Drawing;
    using System.Resources;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;

    public partial class FRM_D21_001 : FRM_COM01_001
    {
        /// <summary>
        /// PI_FirstRow is the sheet row where the record starts. Each field's cell sits at
        /// PI_FirstRow plus the field's Dan offset, in column Retu. All reads happen before any
        /// cell state is written. A failed read therefore leaves the record's cells as they were.
        /// </summary>
        private void SpdSetCellState_OneLine(int PI_FirstRow)
        {
            // Stays empty unless the catch block fills it, and the finally block relies on that to
            // decide whether to show a message.
            string strRtnMsg = "";

            // The getters and SetEditable copy spd1_Main into a local because SpdComm takes the
            // sheet by ref, then store back whatever the call left in it. The checked addition
            // throws OverflowException if the row would pass int.MaxValue, and that lands in the
            // catch below.
            int GetCellInteger(int fldNo)
            {
                SheetView sheet = this.spd1_Main;
                int value = SpdComm.GetCellValue_Integer(ref sheet, checked(PI_FirstRow + this.m_SpdInfo.Fld[fldNo].Dan), this.m_SpdInfo.Fld[fldNo].Retu);
                this.spd1_Main = sheet;
                return value;
            }

            string GetCellString(int fldNo)
            {
                SheetView sheet = this.spd1_Main;
                string value = SpdComm.GetCellValue_String(ref sheet, checked(PI_FirstRow + this.m_SpdInfo.Fld[fldNo].Dan), this.m_SpdInfo.Fld[fldNo].Retu);
                this.spd1_Main = sheet;
                return value;
            }

            bool GetCellBoolean(int fldNo)
            {
                SheetView sheet = this.spd1_Main;
                bool value = SpdComm.GetCellValue_Boolean(ref sheet, checked(PI_FirstRow + this.m_SpdInfo.Fld[fldNo].Dan), this.m_SpdInfo.Fld[fldNo].Retu);
                this.spd1_Main = sheet;
                return value;
            }

            void SetEditable(int fldNo, bool editable)
            {
                SheetView sheet = this.spd1_Main;
                SpdComm.SetCellState_Editable(ref sheet, checked(PI_FirstRow + this.m_SpdInfo.Fld[fldNo].Dan), this.m_SpdInfo.Fld[fldNo].Retu, editable, default(Color));
                this.spd1_Main = sheet;
            }

            // Sets the cell's Locked flag to the inverse of editable before the SpdComm call. A
            // cell thus ends up either locked and non-editable, or unlocked and editable.
            void SetLockedEditable(int fldNo, bool editable)
            {
                this.spd1_Main.Cells[checked(PI_FirstRow + this.m_SpdInfo.Fld[fldNo].Dan), this.m_SpdInfo.Fld[fldNo].Retu].Locked = !editable;
                SetEditable(fldNo, editable);
            }

            try
            {
                int kaijo_kano_kbn_val = GetCellInteger(46);
                string strDtlKbn = GetCellString(38);
                string strJyun = GetCellString(3);
                // Field 51 is cast straight to the enum. Field 59 is read as text and converted,
                // so blank or non-numeric text makes Conversions.ToInteger throw before any cell
                // changes.
                FKDef.genmZaikoYouhi ZYfl_Enum = (FKDef.genmZaikoYouhi)GetCellInteger(51);
                FKDef.genmLotFl LOT_FL_Enum = (FKDef.genmLotFl)Conversions.ToInteger(GetCellString(59));
                bool blnHazard = GetCellBoolean(26);

                // A zero in field 46 opens the record, with the details depending on field 3. Any
                // other value takes the else branch, which closes fields 1 and 3 and opens fields
                // 2, 4, 5 and 29.
                if (kaijo_kano_kbn_val == 0)
                {
                    SetEditable(1, true);
                    SetEditable(29, true);
                    SetLockedEditable(32, true);
                    // Strings.Trim turns null into an empty string, and CompareString treats null
                    // as empty. A null, empty or whitespace-only field 3 all take this branch.
                    if (Operators.CompareString(Strings.Trim(strJyun), "", false) == 0)
                    {
                        SetEditable(30, false);
                        // Detail kinds 010, 020, 012, 022, 013, 023 and 014 make field 3 editable
                        // and close fields 4 and 5. Any other value, including an empty or null
                        // one, does the reverse.
                        switch (strDtlKbn)
                        {
                            case "010":
                            case "020":
                            case "012":
                            case "022":
                            case "013":
                            case "023":
                            case "014":
                                SetEditable(3, true);
                                SetEditable(4, false);
                                SetEditable(5, false);
                                break;
                            default:
                                SetEditable(3, false);
                                SetEditable(4, true);
                                SetEditable(5, true);
                                break;
                        }
                        SetEditable(6, false);
                        SetEditable(9, false);
                        SetEditable(12, false);
                        SetEditable(15, false);
                        SetEditable(7, false);
                        SetEditable(8, false);
                        SetEditable(10, false);
                        SetEditable(11, false);
                        SetEditable(13, false);
                        SetEditable(14, false);
                        SetEditable(16, false);
                        SetEditable(17, false);
                        // Field 21 is touched only when FK01.gunyUSE_SOUKO is Ari, and field 23
                        // only when FK01.gkinoHTU_USE_NOUKIMEISAI is true. With a switch off, the
                        // cell keeps whatever state it already had.
                        if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
                        {
                            SetEditable(21, false);
                        }
                        if (FK01.gkinoHTU_USE_NOUKIMEISAI)
                        {
                            SetEditable(23, false);
                        }
                        SetEditable(19, false);
                        SetEditable(25, false);
                        SetEditable(20, false);
                        SetEditable(47, false);
                        SetEditable(24, false);
                        SetEditable(27, false);
                        SetEditable(28, false);
                        SetEditable(33, false);
                        SetEditable(18, false);
                        SetEditable(34, false);
                        SetLockedEditable(26, false);
                    }
                    else
                    {
                        SetEditable(3, true);
                        SetEditable(6, true);
                        SetEditable(9, true);
                        SetEditable(12, true);
                        SetEditable(15, true);
                        SetEditable(7, true);
                        SetEditable(8, true);
                        SetEditable(10, true);
                        SetEditable(11, true);
                        SetEditable(13, true);
                        SetEditable(14, true);
                        SetEditable(16, true);
                        SetEditable(17, true);
                        SetEditable(4, true);
                        SetEditable(5, true);
                        SetEditable(19, true);
                        SetEditable(25, true);
                        SetEditable(20, true);
                        SetEditable(47, true);
                        SetEditable(24, true);
                        SetEditable(27, true);
                        SetEditable(28, true);
                        // Field 30 is opened only when FK01.gkinoHTU_USE_JYUNO is true and is
                        // otherwise left as it was. The blank-field-3 branch, by contrast, always
                        // closes it.
                        if (FK01.gkinoHTU_USE_JYUNO)
                        {
                            SetEditable(30, true);
                        }
                        SetEditable(33, true);
                        SetEditable(18, true);
                        SetEditable(34, true);
                        SetLockedEditable(26, true);
                        // Only fields 21 and 23 depend on the detail kind here. A kind outside the
                        // listed codes matches no case, so both keep their previous state.
                        switch (strDtlKbn)
                        {
                            case "010":
                            case "020":
                                if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
                                {
                                    // Field 21 opens only when field 51 is Need, field 26 is
                                    // unchecked, and either m_Target.KAKOU_FL is Sir or field 59
                                    // is Normal. For example, Need with KAKOU_FL not Sir, lot
                                    // Normal and the hazard box off gives true. The same row with
                                    // the hazard box checked gives false.
                                    SetEditable(21, ZYfl_Enum == FKDef.genmZaikoYouhi.Need && (this.m_Target.KAKOU_FL == FKDef.genmKakouFl.Sir || LOT_FL_Enum == FKDef.genmLotFl.Normal) && !blnHazard);
                                }
                                if (FK01.gkinoHTU_USE_NOUKIMEISAI)
                                {
                                    SetEditable(23, true);
                                }
                                break;
                            // Field 21 follows the same rule as 010 and 020, but field 23 is
                            // closed for these kinds.
                            case "012":
                            case "022":
                                if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
                                {
                                    SetEditable(21, ZYfl_Enum == FKDef.genmZaikoYouhi.Need && (this.m_Target.KAKOU_FL == FKDef.genmKakouFl.Sir || LOT_FL_Enum == FKDef.genmLotFl.Normal) && !blnHazard);
                                }
                                if (FK01.gkinoHTU_USE_NOUKIMEISAI)
                                {
                                    SetEditable(23, false);
                                }
                                break;
                            case "013":
                            case "023":
                            case "014":
                                // These kinds close both fields 21 and 23, whatever the stock, lot
                                // and hazard values are.
                                if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
                                {
                                    SetEditable(21, false);
                                }
                                if (FK01.gkinoHTU_USE_NOUKIMEISAI)
                                {
                                    SetEditable(23, false);
                                }
                                break;
                        }
                    }
                }
                else
                {
                    // Field 2 is opened only on this path, since the zero path never sets it.
                    SetEditable(1, false);
                    SetEditable(2, true);
                    SetEditable(3, false);
                    SetEditable(6, false);
                    SetEditable(9, false);
                    SetEditable(12, false);
                    SetEditable(15, false);
                    SetEditable(7, false);
                    SetEditable(8, false);
                    SetEditable(10, false);
                    SetEditable(11, false);
                    SetEditable(13, false);
                    SetEditable(14, false);
                    SetEditable(16, false);
                    SetEditable(17, false);
                    SetEditable(4, true);
                    SetEditable(5, true);
                    if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
                    {
                        SetEditable(21, false);
                    }
                    if (FK01.gkinoHTU_USE_NOUKIMEISAI)
                    {
                        SetEditable(23, false);
                    }
                    SetEditable(19, false);
                    SetEditable(25, false);
                    SetEditable(20, false);
                    SetEditable(47, false);
                    SetEditable(24, false);
                    SetEditable(27, false);
                    SetEditable(28, false);
                    SetEditable(29, true);
                    if (FK01.gkinoHTU_USE_JYUNO)
                    {
                        SetEditable(30, true);
                    }
                    // Field 32 ends up unlocked and editable on both paths of field 46.
                    SetLockedEditable(32, true);
                    SetEditable(33, false);
                    SetEditable(18, false);
                    SetEditable(34, false);
                    // Field 26 is locked and closed here, matching the blank-field-3 branch, while
                    // a filled field 3 with zero in field 46 unlocks it.
                    SetLockedEditable(26, false);
                }
            }
            catch (Exception exception1)
            {
                ProjectData.SetProjectError(exception1);
                Exception ex = exception1;
                // The stack trace is taken inside this method's catch, so frame 0 is this method.
                // The message names it and its declaring type.
                StackFrame frame = new StackTrace().GetFrame(0);
                strRtnMsg = ex.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                // Only a caught exception fills strRtnMsg, so the box appears only after a
                // failure. The exception is not rethrown, and cells changed before it stay
                // changed.
                if (Operators.CompareString(strRtnMsg, "", false) != 0)
                {
                    MessageBox.Show(strRtnMsg, this.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }
    }
}
