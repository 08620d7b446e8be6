/*
 * Loads and saves this form's settings under a section named by the form's Name in the ini file at
 * FK01.gstrMyPgIniFullPath, keeping them in the shared MDL_LS34_Main.m_Joken. It also builds the
 * spread listing, where every entry takes a pair of rows. AddSpdRow appends and styles each pair.
 * AddRowMeisai fills a pair from one DataRow, AddRowKei fills it from the m_denKei or m_sirKei
 * totals, and AddRowKurikosi fills a carried-forward pair. Every method returns -255 unless it
 * reaches the end of its try block, where it returns 0.
 */
using GrapeCity.Win.Editors;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Data;
using System.Data.OleDb;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace MiteRio
{
    public partial class FRM_LS34_001 : FRM_COM01_001
    {
        /// <summary>iniファイルから取得しフィールドにセットする。
        /// ※Me.Nameが未定義(バッチ実行時)でも、空白でシート名が取得出来る。
        /// </summary>
        private int ReadIni()
        {
            // Stays empty unless the catch block fills it, and the finally block shows a message
            // only when it is non-empty, so ReadIni reports its own errors and callers see only
            // -255.
            string strMsg = "";

            // Set to 0 only after every key has been processed, so an exception partway through
            // returns -255 and leaves the fields set so far in place.
            int functionReturnValue = -255;

            try
            {
                // One buffer is reused by ref for every key, and each branch checks the
                // Com05_IniGet result before trusting it.
                string stIniStr = "";
                // 消費税転嫁方式
                if (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Name, "ZeiSyutuHou", ref stIniStr) == 0)
                {
                    // Unlike the other keys, ZeiSyutuHou has no fallback and keeps its current
                    // value when the read result is non-zero. Non-numeric text makes ToInteger
                    // throw, which lands in the catch block and returns -255. The enum cast does
                    // not range-check, so any integer is accepted.
                    MDL_LS34_Main.m_Joken.ZeiSyutuHou = (FKDef.genmZeiSansyutu)Conversions.ToInteger(stIniStr);
                }
                // 発生0除外フラグ
                if ((Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Name, "Jogai_Hassei0", ref stIniStr) == 0) & Operators.CompareString(stIniStr, "1", false) == 0)
                {
                    // True only when the read returns 0 and the text is exactly "1" in an ordinal
                    // comparison, so "0", "true" or a failed read all give false.
                    MDL_LS34_Main.m_Joken.Jogai_Hassei0 = true;
                }
                else
                {
                    MDL_LS34_Main.m_Joken.Jogai_Hassei0 = false;
                }
                // 開始残高0除外フラグ
                if ((Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Name, "Jogai_StartZan0", ref stIniStr) == 0) & Operators.CompareString(stIniStr, "1", false) == 0)
                {
                    // Same rule as Jogai_Hassei0: only an exact "1" sets the flag.
                    MDL_LS34_Main.m_Joken.Jogai_StartZan0 = true;
                }
                else
                {
                    MDL_LS34_Main.m_Joken.Jogai_StartZan0 = false;
                }
                // 終残0除外フラグ
                if ((Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Name, "Jogai_EndZan0", ref stIniStr) == 0) & Operators.CompareString(stIniStr, "1", false) == 0)
                {
                    // Same "1"-only rule.
                    MDL_LS34_Main.m_Joken.Jogai_EndZan0 = true;
                }
                else
                {
                    MDL_LS34_Main.m_Joken.Jogai_EndZan0 = false;
                }
                // 全件除外フラグ
                if ((Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Name, "Jogai_All0", ref stIniStr) == 0) & Operators.CompareString(stIniStr, "1", false) == 0)
                {
                    // Same "1"-only rule.
                    MDL_LS34_Main.m_Joken.Jogai_All0 = true;
                }
                else
                {
                    MDL_LS34_Main.m_Joken.Jogai_All0 = false;
                }
                // 伝票計
                if (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Name, "DenKei", ref stIniStr) == 0)
                {
                    // Falls back to DenpyoKei.Both when the read does not return 0.
                    MDL_LS34_Main.m_Joken.DenKei = (MDL_LS34_001.DenpyoKei)Conversions.ToInteger(stIniStr);
                }
                else
                {
                    MDL_LS34_Main.m_Joken.DenKei = MDL_LS34_001.DenpyoKei.Both;
                }
                // 自社出力
                if (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Name, "Jisya", ref stIniStr) == 0)
                {
                    // Falls back to JisyaSyuturyoku.Ari when the read does not return 0.
                    MDL_LS34_Main.m_Joken.Jisya = (MDL_LS34_001.JisyaSyuturyoku)Conversions.ToInteger(stIniStr);
                }
                else
                {
                    MDL_LS34_Main.m_Joken.Jisya = MDL_LS34_001.JisyaSyuturyoku.Ari;
                }
                // 備考
                if (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Name, "Bikou", ref stIniStr) == 0)
                {
                    // The ini key is "Bikou" but the value goes to Bikou_Up, falling back to
                    // Cyokusosaki.
                    MDL_LS34_Main.m_Joken.Bikou_Up = (MDL_LS34_001.Bikou_Up_Hyo)Conversions.ToInteger(stIniStr);
                }
                else
                {
                    MDL_LS34_Main.m_Joken.Bikou_Up = MDL_LS34_001.Bikou_Up_Hyo.Cyokusosaki;
                }

                // リターン値を設定
                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                // The handler builds the message text that the finally block shows.
                ProjectData.SetProjectError(ex);
                Exception ex2 = ex;
                // Frame 0 is ReadIni itself, so the message ends with this form's type name and
                // "ReadIni" after the exception text and a blank line.
                var st = new StackTrace(new StackFrame(0));
                strMsg = ex2.Message + "\r\n\r\n" + st.GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + st.GetFrame(0).GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                // Non-empty here means the catch block ran.
                if (Operators.CompareString(strMsg, "", false) != 0)
                {
                    // The caption is fixed, and the user only dismisses the message, so the -255
                    // result is the caller's only signal.
                    MessageBox.Show(strMsg, "未払金元帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }

            // エラーの場合はリターンコード[-255]を返す
            return functionReturnValue;
        }


        /// <summary>フィールドに入力されている値をiniファイルに書き込む。
        /// ※Me.Nameが未定義(バッチ実行時)でも、空白でシート名が取得出来る。
        /// </summary>
        private int WriteIni()
        {
            // Same reporting pattern as ReadIni: the text is filled only by the catch block and
            // shown in finally.
            string strMsg = "";

            // Becomes 0 only when no exception is thrown during the writes.
            int functionReturnValue = -255;

            // ZeiSyutuHou is written from cboZeiSyutuHou.SelectedIndex rather than from m_Joken,
            // so ReadIni's enum cast restores it only if the combo's item order matches the enum's
            // integer values. The DenKei, Jisya and Bikou enums are written as integer text for
            // ReadIni's ToInteger cast.
            try
            {
                // 消費税転嫁方式
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Name, "ZeiSyutuHou", Conversions.ToString(cboZeiSyutuHou.SelectedIndex));
                // 発生0除外
                if (MDL_LS34_Main.m_Joken.Jogai_Hassei0)
                {
                    // Flags are written as "1" or "0"; ReadIni treats only "1" as true.
                    Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Name, "Jogai_Hassei0", "1");
                }
                else
                {
                    Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Name, "Jogai_Hassei0", "0");
                }
                // 開始残高0除外
                if (MDL_LS34_Main.m_Joken.Jogai_StartZan0)
                {
                    // "1"/"0" pairing, as read back by ReadIni.
                    Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Name, "Jogai_StartZan0", "1");
                }
                else
                {
                    Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Name, "Jogai_StartZan0", "0");
                }
                // 終残0除外
                if (MDL_LS34_Main.m_Joken.Jogai_EndZan0)
                {
                    // "1"/"0" pairing, as read back by ReadIni.
                    Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Name, "Jogai_EndZan0", "1");
                }
                else
                {
                    Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Name, "Jogai_EndZan0", "0");
                }
                // 全件除外
                if (MDL_LS34_Main.m_Joken.Jogai_All0)
                {
                    // "1"/"0" pairing, as read back by ReadIni.
                    Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Name, "Jogai_All0", "1");
                }
                else
                {
                    Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Name, "Jogai_All0", "0");
                }
                // 伝票計
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Name, "DenKei", Conversions.ToString((int)MDL_LS34_Main.m_Joken.DenKei));
                // 自社出力
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Name, "Jisya", Conversions.ToString((int)MDL_LS34_Main.m_Joken.Jisya));
                // 備考
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Name, "Bikou", Conversions.ToString((int)MDL_LS34_Main.m_Joken.Bikou_Up));

                // リターン値を設定
                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                // Frame 0 is WriteIni, so the shown text ends with the type name and "WriteIni".
                ProjectData.SetProjectError(ex);
                Exception ex2 = ex;
                var st = new StackTrace(new StackFrame(0));
                strMsg = ex2.Message + "\r\n\r\n" + st.GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + st.GetFrame(0).GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                if (Operators.CompareString(strMsg, "", false) != 0)
                {
                    // Same fixed caption as ReadIni.
                    MessageBox.Show(strMsg, "未払金元帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }

            // エラーの場合はリターンコード[-255]を返す
            return functionReturnValue;
        }


        /// <summary>スプレッドに空行を追加する。</summary>
        /// <param name="PO_ErrMsg">エラーメッセージ</param>
        /// <returns>0=正常終了、-1=警告、-255=例外エラー</returns>
        private int AddSpdRow(ref string PO_ErrMsg)
        {
            // Both variables hold row indexes: lngFarPos is the first new row and lngColMax is the
            // upper row of the new pair.
            int lngFarPos = 0, lngColMax = 0;

            // Stays -255 on an exception or when SpdWriteKeisen returns a negative value.
            int functionReturnValue = -255;

            try
            {
                // Cleared up front so the caller sees an empty message on success.
                PO_ErrMsg = "";

                FarPoint.Win.Spread.SheetView objSheet = spdMain.ActiveSheet;

                // Taken before the row count grows. For example, with 6 rows, lngFarPos is 6 and
                // the pair becomes rows 6 and 7.
                lngFarPos = objSheet.RowCount;
                // Each entry needs two rows: callers write to the upper row (RowCount - 2) and the
                // lower row (RowCount - 1).
                objSheet.RowCount += 2;

                // The whole pair gets the base text style first, so the per-cell styles below
                // override only specific cells.
                objSheet.Cells[lngFarPos, 0, objSheet.RowCount - 1, objSheet.ColumnCount - 1].StyleName = C_STYLENAME_TEXT;
                objSheet.Cells[lngFarPos, 0, objSheet.RowCount - 1, objSheet.ColumnCount - 1].NoteStyle = FarPoint.Win.Spread.NoteStyle.PopupNote;

                // Equal to lngFarPos because the count just grew by 2 (8 - 2 = 6 in the example).
                lngColMax = objSheet.RowCount - 2;
                // Right-aligns upper-row column 1 (the line number written by AddRowMeisai) and
                // column 7, where tax text is written as a formatted string.
                objSheet.Cells[lngColMax, 1].StyleName = C_STYLENAME_TEXT_RIGHT;
                objSheet.Cells[lngColMax + 1, 0].StyleName = C_STYLENAME_TEXT_RIGHT;
                objSheet.Cells[lngColMax, 7].StyleName = C_STYLENAME_TEXT_RIGHT;
                // Lower-row numeric styles match the cells callers fill: column 4 for SUR, column
                // 6 for TANKA, and columns 7 to 10 for amounts and the running balance.
                objSheet.Cells[lngColMax + 1, 4].StyleName = C_STYLENAME_SUR;
                objSheet.Cells[lngColMax + 1, 6].StyleName = C_STYLENAME_TANKA;
                objSheet.Cells[lngColMax + 1, 7].StyleName = C_STYLENAME_CURRENCY;
                objSheet.Cells[lngColMax + 1, 8].StyleName = C_STYLENAME_CURRENCY;
                objSheet.Cells[lngColMax + 1, 9].StyleName = C_STYLENAME_CURRENCY;
                objSheet.Cells[lngColMax + 1, 10].StyleName = C_STYLENAME_CURRENCY;
                // Centres the column that receives the "○" mark for CHECK_MK = 1.
                objSheet.Cells[lngColMax + 1, C_DSN_COLS_KESINASI_ZANNASI].StyleName = C_STYLENAME_TEXT_CENTER;

                // Lower-row column 2 spans into column 3, so item names and total labels written
                // in column 2 can use both widths.
                objSheet.Cells[lngColMax + 1, 2].ColumnSpan = 2;

                // Alternates pair colours by reading column 1 of the previous pair's lower row.
                // For example, rows 0-1 are white, rows 2-3 light blue and rows 4-5 white. After a
                // grand-total pair recoloured by AddRowKei, the previous colour is not light blue,
                // so the next pair becomes light blue.
                if (lngFarPos == 0)
                {
                    objSheet.Cells[lngFarPos, 0, objSheet.RowCount - 1, objSheet.ColumnCount - 1].BackColor = Color.White;
                }
                else if (objSheet.Cells[lngFarPos - 1, 1].BackColor == FK01.gcolorLightBlue)
                {
                    objSheet.Cells[lngFarPos, 0, objSheet.RowCount - 1, objSheet.ColumnCount - 1].BackColor = Color.White;
                }
                else
                {
                    objSheet.Cells[lngFarPos, 0, objSheet.RowCount - 1, objSheet.ColumnCount - 1].BackColor = FK01.gcolorLightBlue;
                }

                // A negative result returns -255 before the success code is set, with the two rows
                // already added.
                if (SpdWriteKeisen(false, lngFarPos, 0, 2, objSheet.ColumnCount, true, false, false, false) < 0)
                    return functionReturnValue;

                //解放
                objSheet = null;

                // リターン値を設定
                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception ex2 = ex;
                var st = new StackTrace(new StackFrame(0));
                // The message goes to PO_ErrMsg instead of a message box, leaving the caller to
                // show it.
                PO_ErrMsg = ex2.Message + "\r\n\r\n" + st.GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + st.GetFrame(0).GetMethod().Name;
                ProjectData.ClearProjectError();
            }

            // エラーの場合はリターンコード[-255]を返す
            return functionReturnValue;
        }


        /// <summary>スプレッドに行を追加し、明細行として値を貼り付ける。</summary>
        /// <param name="PI_row">値を貼り付ける明細行の情報</param>
        /// <param name="PO_ErrMsg">エラーメッセージ</param>
        /// <returns>0=正常終了、-1=警告、-255=例外エラー</returns>
        private int AddRowMeisai(ref DataRow PI_row, ref string PO_ErrMsg)
        {
            int lngOptPos = 0;

            // -255 is returned when AddSpdRow fails, on any exception, or when an expected column
            // is missing from PI_row.
            int functionReturnValue = -255;

            try
            {
                PO_ErrMsg = "";

                FarPoint.Win.Spread.SheetView objSheet = spdMain.ActiveSheet;

                // Shares PO_ErrMsg by ref, so AddSpdRow's exception text reaches this method's
                // caller unchanged.
                if (AddSpdRow(ref PO_ErrMsg) < 0)
                    return functionReturnValue;

                // The upper row of the pair AddSpdRow just added.
                lngOptPos = objSheet.RowCount - 2;
                // This method only increments LineSu, and the date and slip number are written
                // only when it equals 1, so they appear on the first line of each slip.
                m_denKei.LineSu += 1;

                // DATA_TYPE "1" fills the quantity, price, tax, amount and remaining-amount
                // columns. Any other value fills only column 9 from SHA_KIN.
                if (Operators.CompareString(Conversions.ToString(PI_row["DATA_TYPE"]), "1", false) == 0)
                {
                    if (m_denKei.LineSu == 1)
                        objSheet.Cells[lngOptPos, 0].Text = Com06.Com06_DayFmt(Conversions.ToString(PI_row["DEN_YMD"]));
                    objSheet.Cells[lngOptPos, 1].Value = PI_row["LINE_NO"];
                    objSheet.Cells[lngOptPos, 2].Text = Conversions.ToString(PI_row["HIN_CD"]);
                    objSheet.Cells[lngOptPos, 3].Text = Conversions.ToString(PI_row["KIKAKU"]);

                    objSheet.Cells[lngOptPos, 5].Value = Conversions.ToString(PI_row["HIN_SYU_RM"]);
                    // Joins the label and rate with a space. For example, SIR_ZEIRIT 10 gives
                    // "label 10%", while 0 leaves the label followed by a trailing space.
                    objSheet.Cells[lngOptPos, 6].Value = Conversions.ToString(PI_row["SIR_KAZEI_RM"]) + " " + ((Conversions.ToInteger(PI_row["SIR_ZEIRIT"]) == 0) ? "" : Conversions.ToString(PI_row["SIR_ZEIRIT"]) + "%");
                    // Column 13 carries DATA_TYPE in the upper row and DATA_NO in the lower row.
                    objSheet.Cells[lngOptPos, 13].Value = PI_row["DATA_TYPE"];
                    if (m_denKei.LineSu == 1)
                        objSheet.Cells[lngOptPos + 1, 0].Text = Conversions.ToString(PI_row["DEN_NO"]);
                    objSheet.Cells[lngOptPos + 1, 1].Text = Conversions.ToString(PI_row["DENKU_RM"]);
                    objSheet.Cells[lngOptPos + 1, 2].Text = Conversions.ToString(PI_row["HIN_NM1"]);
                    objSheet.Cells[lngOptPos + 1, 4].Value = PI_row["SUR"];
                    objSheet.Cells[lngOptPos + 1, 5].Text = Conversions.ToString(PI_row["TANI_NM"]);
                    objSheet.Cells[lngOptPos + 1, 6].Value = PI_row["TANKA"];

                    // TAX_PROC_FL 2 or 9 puts only SIR_KIN in the lower row and writes no tax in
                    // the upper row.
                    if ((Conversions.ToInteger(PI_row["TAX_PROC_FL"]) == 2) | (Conversions.ToInteger(PI_row["TAX_PROC_FL"]) == 9))
                    {
                        objSheet.Cells[lngOptPos + 1, 7].Value = PI_row["SIR_KIN"];
                    }
                    else if (MDL_LS34_Main.m_Joken.ZeiSyutuHou == FKDef.genmZeiSansyutu.TujyoWari)
                    {
                        // Under TujyoWari, a row whose LINE_NO is at or above
                        // FK01.gunyTAX_LAST_LINE_NO shows only the lump tax, formatted (12345
                        // becomes "12,345"). Other rows show only their amount.
                        if (Conversions.ToDouble(PI_row["LINE_NO"]) >= FK01.gunyTAX_LAST_LINE_NO)
                        {
                            objSheet.Cells[lngOptPos, 7].Value = Strings.Format(PI_row["SIR_IKKATUZEI"], "#,##0");
                        }
                        else
                        {
                            objSheet.Cells[lngOptPos + 1, 7].Value = PI_row["SIR_KIN"];
                        }
                    }
                    else if (Conversions.ToDouble(PI_row["LINE_NO"]) >= FK01.gunyTAX_LAST_LINE_NO)
                    {
                        // Whatever the TAX_PROC_FL value, these rows show only SIR_ZEI in the
                        // upper row.
                        if (Conversions.ToInteger(PI_row["TAX_PROC_FL"]) == 0)
                        {
                            objSheet.Cells[lngOptPos, 7].Value = Strings.Format(PI_row["SIR_ZEI"], "#,##0");
                        }
                        else
                        {
                            objSheet.Cells[lngOptPos, 7].Value = Strings.Format(PI_row["SIR_ZEI"], "#,##0");
                        }
                    }
                    else
                    {
                        // Ordinary lines under other methods show the tax above and the amount
                        // below.
                        objSheet.Cells[lngOptPos, 7].Value = Strings.Format(PI_row["SIR_ZEI"], "#,##0");
                        objSheet.Cells[lngOptPos + 1, 7].Value = PI_row["SIR_KIN"];
                    }

                    // Writes KESI_TAISYO minus KESI_KIN only when m_denKei.Genkake_Fl is 1 and the
                    // difference is non-zero. For example, 10,000 - 4,000 writes 6,000, while an
                    // equal pair leaves the cell blank.
                    if ((m_denKei.Genkake_Fl == 1) && decimal.Compare(Conversions.ToDecimal(PI_row["KESI_TAISYO"]) - Conversions.ToDecimal(PI_row["KESI_KIN"]), 0m) != 0)
                        objSheet.Cells[lngOptPos + 1, 8].Value = Conversions.ToDecimal(PI_row["KESI_TAISYO"]) - Conversions.ToDecimal(PI_row["KESI_KIN"]);
                    objSheet.Cells[lngOptPos + 1, 11].Text = Conversions.ToString(PI_row["BIKOU"]);
                    // Any CHECK_MK value other than 1 leaves the mark column empty.
                    if (Conversions.ToInteger(PI_row["CHECK_MK"]) == 1)
                        objSheet.Cells[lngOptPos + 1, C_DSN_COLS_KESINASI_ZANNASI].Text = "○";
                    objSheet.Cells[lngOptPos + 1, 13].Value = PI_row["DATA_NO"];
                }
                else
                {
                    // Rows that are not type "1" carry no quantity, price or tax, and put SHA_KIN
                    // in column 9.
                    if (m_denKei.LineSu == 1)
                        objSheet.Cells[lngOptPos, 0].Text = Com06.Com06_DayFmt(Conversions.ToString(PI_row["DEN_YMD"]));
                    objSheet.Cells[lngOptPos, 1].Value = PI_row["LINE_NO"];
                    objSheet.Cells[lngOptPos, 2].Text = Conversions.ToString(PI_row["HIN_CD"]);
                    objSheet.Cells[lngOptPos, 3].Text = Conversions.ToString(PI_row["KIKAKU"]);
                    objSheet.Cells[lngOptPos, 13].Value = PI_row["DATA_TYPE"];
                    if (m_denKei.LineSu == 1)
                        objSheet.Cells[lngOptPos + 1, 0].Text = Conversions.ToString(PI_row["DEN_NO"]);
                    objSheet.Cells[lngOptPos + 1, 1].Text = Conversions.ToString(PI_row["DENKU_RM"]);
                    objSheet.Cells[lngOptPos + 1, 2].Text = Conversions.ToString(PI_row["HIN_NM1"]);
                    objSheet.Cells[lngOptPos + 1, 9].Value = PI_row["SHA_KIN"];
                    objSheet.Cells[lngOptPos + 1, 11].Text = Conversions.ToString(PI_row["BIKOU"]);
                    if (Conversions.ToInteger(PI_row["CHECK_MK"]) == 1)
                        objSheet.Cells[lngOptPos + 1, C_DSN_COLS_KESINASI_ZANNASI].Text = "○";
                    objSheet.Cells[lngOptPos + 1, 13].Value = PI_row["DATA_NO"];
                }

                // A running balance is written only in DenKei Meisai mode, on the row whose
                // LAST_LINE is "1", and only when chkSirsk_Out is false.
                if ((MDL_LS34_Main.m_Joken.DenKei == MDL_LS34_001.DenpyoKei.Meisai) && (Operators.CompareString(Conversions.ToString(PI_row["LAST_LINE"]), "1", false) == 0))
                {
                    decimal decZeiWk;

                    if (MDL_LS34_Main.m_Joken.ZeiSyutuHou == FKDef.genmZeiSansyutu.TujyoWari)
                    {
                        // Under TujyoWari the tax part is the lump tax, otherwise SIR_ZEI, and
                        // both are added to SIR_ZEIOFF.
                        decZeiWk = Conversions.ToDecimal(PI_row["SIR_ZEIOFF"]) + Conversions.ToDecimal(PI_row["SIR_IKKATUZEI"]);
                    }
                    else
                    {
                        decZeiWk = Conversions.ToDecimal(PI_row["SIR_ZEIOFF"]) + Conversions.ToDecimal(PI_row["SIR_ZEI"]);
                    }

                    if (!MDL_LS34_Main.m_Joken.chkSirsk_Out)
                    {
                        // KAIK_FUGO 1 adds the row's tax and SHA_KIN to the m_denKei total, -1
                        // subtracts them, and any other value shows MihaStartZan alone. For
                        // example, 100,000 + 50,000 + (-20,000) with a row tax of 11,000 and
                        // SHA_KIN 0 gives 141,000 for 1 and 119,000 for -1.
                        if (Conversions.ToInteger(PI_row["KAIK_FUGO"]) == 1)
                            objSheet.Cells[lngOptPos + 1, 10].Value = m_denKei.MihaStartZan + m_denKei.SirZeikomi + m_denKei.KaiShaKin + decZeiWk + Conversions.ToDecimal(PI_row["SHA_KIN"]);
                        else if (Conversions.ToInteger(PI_row["KAIK_FUGO"]) == -1)
                            objSheet.Cells[lngOptPos + 1, 10].Value = m_denKei.MihaStartZan + m_denKei.SirZeikomi + m_denKei.KaiShaKin - decZeiWk - Conversions.ToDecimal(PI_row["SHA_KIN"]);
                        else
                            objSheet.Cells[lngOptPos + 1, 10].Value = m_denKei.MihaStartZan;
                    }
                }

                //解放
                objSheet = null;

                // リターン値を設定
                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception ex2 = ex;
                var st = new StackTrace(new StackFrame(0));
                PO_ErrMsg = ex2.Message + "\r\n\r\n" + st.GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + st.GetFrame(0).GetMethod().Name;
                ProjectData.ClearProjectError();
            }

            // エラーの場合はリターンコード[-255]を返す
            return functionReturnValue;
        }


        /// <summary>スプレッドに行を追加し、計行として値を貼り付ける。</summary>
        /// <param name="PO_ErrMsg">エラーメッセージ</param>
        /// <returns>0=正常終了、-1=警告、-255=例外エラー</returns>
        private int AddRowKei(bool PI_AllKei, ref string PO_ErrMsg)
        {
            int lngOptPos = 0;
            // Filled from m_sirKei for a grand total or m_denKei for a slip total, so the rest of
            // the method reads a single source.
            KeiStruct objKei;

            int functionReturnValue = -255;

            try
            {
                PO_ErrMsg = "";

                FarPoint.Win.Spread.SheetView objSheet = spdMain.ActiveSheet;

                if (AddSpdRow(ref PO_ErrMsg) < 0)
                    return functionReturnValue;

                lngOptPos = objSheet.RowCount - 2;

                // A grand total recolours the whole pair with the FK01 total colours, overriding
                // AddSpdRow's banding.
                if (PI_AllKei)
                {
                    objSheet.Cells[lngOptPos, 0, objSheet.RowCount - 1, objSheet.ColumnCount - 1].BackColor = FK01.gcolorGokeiBack;
                    objSheet.Cells[lngOptPos, 0, objSheet.RowCount - 1, objSheet.ColumnCount - 1].ForeColor = FK01.gcolorGokeiFore;
                }

                if (PI_AllKei)
                {
                    objKei = m_sirKei;
                }
                else
                {
                    objKei = m_denKei;
                }

                // Slip totals keep the banding background but use blue text.
                if (!PI_AllKei)
                    objSheet.Cells[lngOptPos, 0, objSheet.RowCount - 1, objSheet.ColumnCount - 1].ForeColor = Color.Blue;

                objSheet.Cells[lngOptPos, 13].Value = objKei.DataType;
                // Tax and clearing date appear for a grand total or for a slip total of DataType
                // "1". Both branches use the same rule: TaxProcFl Nasi shows no tax, DenUti shows
                // it in parentheses (5000 becomes "(5,000)"), and other values show it plainly.
                if (PI_AllKei | (Operators.CompareString(objKei.DataType, "1", false) == 0))
                {
                    if (PI_AllKei)
                    {
                        if (objKei.TaxProcFl != FKDef.genmTaxProcFl.Nasi)
                        {
                            if (objKei.TaxProcFl == FKDef.genmTaxProcFl.DenUti)
                            {
                                objSheet.Cells[lngOptPos, 7].Value = "(" + Strings.Format(objKei.SirZei, "#,##0") + ")";
                            }
                            else
                            {
                                objSheet.Cells[lngOptPos, 7].Value = Strings.Format(objKei.SirZei, "#,##0");
                            }
                        }
                    }
                    else
                    {
                        if (objKei.TaxProcFl != FKDef.genmTaxProcFl.Nasi)
                        {
                            if (objKei.TaxProcFl == FKDef.genmTaxProcFl.DenUti)
                            {
                                objSheet.Cells[lngOptPos, 7].Value = "(" + Strings.Format(objKei.SirZei, "#,##0") + ")";
                            }
                            else
                            {
                                objSheet.Cells[lngOptPos, 7].Value = Strings.Format(objKei.SirZei, "#,##0");
                            }
                        }
                    }
                    // Appends "他" to the formatted KesiYmd when ExistOtherKesiYmd is set.
                    if (objKei.ExistOtherKesiYmd)
                    {
                        objSheet.Cells[lngOptPos, 8].Value = Com06.Com06_DayFmt(objKei.KesiYmd) + "他";
                    }
                    else
                    {
                        objSheet.Cells[lngOptPos, 8].Value = Com06.Com06_DayFmt(objKei.KesiYmd);
                    }
                }

                if (!PI_AllKei)
                {
                    objSheet.Cells[lngOptPos + 1, 2].Value = "＊\u3000" + objKei.KeiNm + " (" + Conversions.ToString(objKei.DenNo) + ")計\u3000＊";
                }
                else
                {
                    objSheet.Cells[lngOptPos + 1, 2].Value = "＊\u3000" + objKei.KeiNm + "計\u3000＊";
                }
                if (PI_AllKei | (Operators.CompareString(objKei.DataType, "1", false) == 0))
                {
                    // DenUti totals show the tax-inclusive amount and other totals the
                    // tax-exclusive amount. Column 8 is written only for a non-zero MiKesiKin.
                    if (objKei.TaxProcFl == FKDef.genmTaxProcFl.DenUti)
                    {
                        objSheet.Cells[lngOptPos + 1, 7].Value = objKei.SirZeikomi;
                    }
                    else
                    {
                        objSheet.Cells[lngOptPos + 1, 7].Value = objKei.SirZeiOff;
                    }
                    if (decimal.Compare(objKei.MiKesiKin, 0m) != 0)
                        objSheet.Cells[lngOptPos + 1, 8].Value = objKei.MiKesiKin;
                }
                // Shows KaiShaKin with its sign flipped, so -20,000 displays as 20,000. This
                // applies to grand totals and to slips of DataType "3".
                if (PI_AllKei | (Operators.CompareString(objKei.DataType, "3", false) == 0))
                {
                    objSheet.Cells[lngOptPos + 1, 9].Value = objKei.KaiShaKin * -1;
                }
                if (!MDL_LS34_Main.m_Joken.chkSirsk_Out)
                {
                    // Balance = MihaStartZan + SirZeikomi + KaiShaKin + MaeFuriShaKin. For
                    // example, 100,000 + 55,000 + (-20,000) + 0 = 135,000. It is skipped when
                    // chkSirsk_Out is set.
                    objSheet.Cells[lngOptPos + 1, 10].Value = objKei.MihaStartZan + objKei.SirZeikomi + objKei.KaiShaKin + objKei.MaeFuriShaKin;
                }
                objSheet.Cells[lngOptPos + 1, 13].Value = objKei.DataNo;

                //解放
                objSheet = null;

                // リターン値を設定
                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception ex2 = ex;
                var st = new StackTrace(new StackFrame(0));
                PO_ErrMsg = ex2.Message + "\r\n\r\n" + st.GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + st.GetFrame(0).GetMethod().Name;
                ProjectData.ClearProjectError();
            }

            // エラーの場合はリターンコード[-255]を返す
            return functionReturnValue;
        }


        /// <summary>スプレッドに行を追加し、繰越行として値を貼り付ける。</summary>
        /// <param name="PO_ErrMsg">エラーメッセージ</param>
        /// <returns>0=正常終了、-1=警告、-255=例外エラー</returns>
        private int AddRowKurikosi(ref string PO_ErrMsg)
        {
            int lngOptPos = 0;

            // Stays -255 when AddSpdRow fails or an exception occurs.
            int functionReturnValue = -255;

            try
            {
                PO_ErrMsg = "";

                FarPoint.Win.Spread.SheetView objSheet = spdMain.ActiveSheet;

                if (AddSpdRow(ref PO_ErrMsg) < 0)
                    return functionReturnValue;

                lngOptPos = objSheet.RowCount - 2;

                // Column 13 gets an empty string above and 0 below, whereas detail and total pairs
                // carry a data type and a data number there.
                objSheet.Cells[lngOptPos, 13].Value = "";
                // The label is padded with fourteen ideographic spaces before 【繰越】.
                objSheet.Cells[lngOptPos + 1, 2].Value = "\u3000\u3000\u3000\u3000\u3000\u3000\u3000\u3000\u3000\u3000\u3000\u3000\u3000\u3000【繰越】";
                // The carried balance comes from m_sirKei.MihaStartZan, the starting balance of
                // the grand-total accumulator.
                objSheet.Cells[lngOptPos + 1, 10].Value = m_sirKei.MihaStartZan;
                objSheet.Cells[lngOptPos + 1, 13].Value = 0;

                //解放
                objSheet = null;

                // リターン値を設定
                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception ex2 = ex;
                var st = new StackTrace(new StackFrame(0));
                // Frame 0 is AddRowKurikosi, so the message ends with the type name and this
                // method's name.
                PO_ErrMsg = ex2.Message + "\r\n\r\n" + st.GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + st.GetFrame(0).GetMethod().Name;
                ProjectData.ClearProjectError();
            }

            // エラーの場合はリターンコード[-255]を返す
            return functionReturnValue;
        }

    }
}
