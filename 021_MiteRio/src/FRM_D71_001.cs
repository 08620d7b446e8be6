/*
 * Controls which cells of one entry block in the spd1_Main sheet can be edited, numbers the blocks
 * in the row header, totals the NYUKN column and runs the insert command that checks the sheet and
 * starts the background update. Each entry spans m_SpdInfo.DanSuu sheet rows, and a field is found
 * by adding its Fld Dan offset to the block's first row and reading its Retu column. For that
 * reason every loop steps by DanSuu and leaves out the trailing add-row block when
 * m_GamenKyoka.RowAdd is set. SpdSetCellState_OneLine, SpdReNumber and RefreshTotal catch their
 * own exceptions and show them in a message box titled C_GAMEN_NAME instead of rethrowing.
 * SubDataInsert instead records its outcome in m_BgKousin and either starts bgwKousin or passes
 * that error record to SubAfterKousinBtn.
 */
using System;
using System.Diagnostics;
using System.Windows.Forms;
using System.Reflection;

using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;
using GrapeCity.Win.Editors;

namespace MiteRio {
    public partial class FRM_D71_001 : FRM_COM01_001
    {
        /// <summary>
        /// Sets the editable state of every field in the block that starts at sheet row
        /// PI_FirstRow, in two stages. The first stage depends on PI_IsDoujiSousai and the second
        /// on m_bOpenedByGenkinTorikomi, and both branch on the block's NYUKNKBN value. Some fields
        /// are set in both stages, so the later call wins: in simultaneous mode DENNO starts locked
        /// but is unlocked again by the second stage unless the screen was opened by the cash
        /// import.
        /// </summary>
        private void SpdSetCellState_OneLine(int PI_FirstRow, bool PI_IsDoujiSousai = false)
        {
            // Stays empty unless the catch fills it, and the finally block shows a message only
            // when it is non-empty.
            string stErrMsg = "";

            try
            {
                SheetView spdMain = spd1_Main;

                // Read once as a string before any state changes, and compared as text against the
                // P_NYKNKBN_ constants in all three switches below.
                string strNyuknKbn = SpdComm.GetCellValue_String(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBN].Retu);

                // 同時に入金更新も行うかの場合
                if (PI_IsDoujiSousai == true)
                {
                    // 入力可否制御
                    SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_DENNO].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_DENNO].Retu, false);
                    SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_DATANO].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_DATANO].Retu, false);
                    SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBN].Retu, false);
                    SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBNMEI].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBNMEI].Retu, false);
                    SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBT].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBT].Retu, false);
                    SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBTMEI].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBTMEI].Retu, false);
                    SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_FURIKBN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_FURIKBN].Retu, false);
                    SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_FURIKBNMEI].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_FURIKBNMEI].Retu, false);
                    SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNBI].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNBI].Retu, false);

                    // 親伝票の場合は変更を許可しない
                    if (m_NykOld.FURI_OYA_DATA_NO == 0)
                    {
                        SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKN].Retu, true);
                    }
                    else
                    {
                        SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKN].Retu, false);
                    }
                    // ZANKIN is always locked in simultaneous mode, whatever the NYUKNKBN value;
                    // in normal mode it depends on that value.
                    SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_ZANKIN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_ZANKIN].Retu, false);
                    // The MEISAI cell has its Locked flag cleared directly as well as being passed
                    // to the editable helper with true.
                    spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_MEISAI].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_MEISAI].Retu].Locked = false;
                    SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_MEISAI].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_MEISAI].Retu, true);

                    // MJKS is grouped with TEGATA and SSE here and locks the same fields, but in
                    // the normal-mode switch below MJKS falls to the default branch.
                    switch (strNyuknKbn)
                    {
                        case CLS_D71_VAL.P_NYKNKBN_MJKS:
                        case CLS_D71_VAL.P_NYKNKBN_TEGATA:
                        case CLS_D71_VAL.P_NYKNKBN_SSE:
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NKASIKIN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NKASIKIN].Retu, false);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NKESUERR].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NKESUERR].Retu, false);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_FKSN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_FKSN].Retu, false);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_ZKKNKZEI].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_ZKKNKZEI].Retu, false);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_BIKO1].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_BIKO1].Retu, false);
                            break;
                        default:
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NKASIKIN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NKASIKIN].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NKESUERR].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NKESUERR].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_FKSN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_FKSN].Retu, false);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_ZKKNKZEI].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_ZKKNKZEI].Retu, false);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_BIKO1].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_BIKO1].Retu, false);
                            break;
                    }

                    // Locked in simultaneous mode only; the normal-mode branch leaves this cell's
                    // state unchanged.
                    SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_KESHI_NKNO_2_SETF].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_KESHI_NKNO_2_SETF].Retu, false);
                }
                // 通常モード
                else
                {
                    // In normal mode FKSN and ZKKNKZEI are always editable, while in simultaneous
                    // mode both are always locked.
                    SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_FKSN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_FKSN].Retu, true);
                    SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_ZKKNKZEI].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_ZKKNKZEI].Retu, true);
                    spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_MEISAI].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_MEISAI].Retu].Locked = false;

                    SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_MEISAI].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_MEISAI].Retu, true);

                    // NKASIKIN and NKESUERR on one side and ZANKIN on the other swap states:
                    // TEGATA or SSE gives locked, locked, editable, and any other value gives
                    // editable, editable, locked.
                    switch (strNyuknKbn)
                    {
                        // F5画面、手形振出の場合
                        case CLS_D71_VAL.P_NYKNKBN_TEGATA:
                        case CLS_D71_VAL.P_NYKNKBN_SSE:
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NKASIKIN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NKASIKIN].Retu, false);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NKESUERR].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NKESUERR].Retu, false);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_ZANKIN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_ZANKIN].Retu, true);
                            // Both branches call boolSetCellState_Clear on the same block once the
                            // three states are set.
                            boolSetCellState_Clear(PI_FirstRow);
                            break;
                        // F5画面、手形以外の場合
                        default:
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NKASIKIN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NKASIKIN].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NKESUERR].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NKESUERR].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_ZANKIN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_ZANKIN].Retu, false);
                            boolSetCellState_Clear(PI_FirstRow);
                            break;
                    }
                }

                // 現金取込の場合
                if (m_bOpenedByGenkinTorikomi == true)
                {
                    // Cash import mode locks the identifying fields and GENKIN whatever NYUKNKBN
                    // holds, so these calls replace states set by the first stage for the same
                    // cells.
                    SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_DENNO].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_DENNO].Retu, false);
                    SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_DATANO].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_DATANO].Retu, false);
                    SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBN].Retu, false);
                    SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBNMEI].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBNMEI].Retu, false);
                    SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBT].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBT].Retu, false);
                    SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBTMEI].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBTMEI].Retu, false);
                    SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_GENKIN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_GENKIN].Retu, false);
                }
                else
                {
                    // GENKIN ends up locked in every branch of this switch, as in the cash import
                    // branch above; the branches differ in which identifying fields are opened.
                    switch (strNyuknKbn)
                    {
                        case CLS_D71_VAL.P_NYKNKBN_SYS:
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_DENNO].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_DENNO].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_DATANO].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_DATANO].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBN].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBNMEI].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBNMEI].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBT].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBT].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBTMEI].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBTMEI].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_GENKIN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_GENKIN].Retu, false);
                            break;
                        // システム計、代理店送金、本社送金の場合
                        case CLS_D71_VAL.P_NYKNKBN_SKE:
                        case CLS_D71_VAL.P_NYKNKBN_DRSKSN:
                        case CLS_D71_VAL.P_NYKNKBN_HNSKSN:
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_DENNO].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_DENNO].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_DATANO].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_DATANO].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBN].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBNMEI].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBNMEI].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBT].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBT].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBTMEI].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBTMEI].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_GENKIN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_GENKIN].Retu, false);
                            break;
                        // 手形振出の場合
                        case CLS_D71_VAL.P_NYKNKBN_TEGATA:
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_DENNO].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_DENNO].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_DATANO].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_DATANO].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBN].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBNMEI].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBNMEI].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBT].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBT].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBTMEI].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBTMEI].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_GENKIN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_GENKIN].Retu, false);
                            // Only TEGATA reopens FURIKBN, FURIKBNMEI and NYUKNBI, which overrides
                            // the lock the simultaneous-mode stage put on them.
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_FURIKBN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_FURIKBN].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_FURIKBNMEI].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_FURIKBNMEI].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNBI].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNBI].Retu, true);
                            break;
                        // 現金払いの場合
                        case CLS_D71_VAL.P_NYKNKBN_GENSSN:
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_DENNO].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_DENNO].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_DATANO].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_DATANO].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBN].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBNMEI].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBNMEI].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBT].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBT].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBTMEI].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBTMEI].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_GENKIN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_GENKIN].Retu, false);
                            break;
                        default:
                            // For an NYUKNKBN value matching no case, including an empty cell,
                            // only DENNO stays editable and all the other identifying fields are
                            // locked.
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_DENNO].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_DENNO].Retu, true);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_DATANO].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_DATANO].Retu, false);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBN].Retu, false);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBNMEI].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNKBNMEI].Retu, false);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBT].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBT].Retu, false);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBTMEI].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKNSBTMEI].Retu, false);
                            SpdComm.SetCellState_Editable(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_GENKIN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_GENKIN].Retu, false);
                            break;
                    }
                }
            }
            catch (Exception ex)
            {
                // Builds the message from the exception text plus the type and name of the current
                // method. StackTrace frame 0 is the method that created the trace, which is this
                // one.
                ProjectData.SetProjectError(ex);
                Exception exc = ex;
                StackFrame st = new StackTrace().GetFrame(0);
                stErrMsg = exc.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                // The exception is not rethrown, so the caller continues with the block only
                // partly updated.
                if ((stErrMsg ?? "") != "")
                {
                    MessageBox.Show(stErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        /// Writes a running number into the row header of each block's first row, skipping blocks
        /// whose DEL check cell is on, so the numbers stay consecutive across deletions.
        /// </summary>
        private void SpdReNumber()
        {
            string stErrMsg = "";
            int I = 0;
            int J = 0;
            int K = 0;

            try
            {
                SheetView spdMain = spd1_Main;

                // Starts from the last sheet row index; the loop bound below turns this into the
                // first row of the last block to number.
                I = spd1_Main.RowCount - 1;

                // 行追加可能な場合は追加行を除く
                if (m_GamenKyoka.RowAdd)
                {
                    I = I - m_SpdInfo.DanSuu;
                }

                // Continuing the example, the bound is 5 - 3 + 1 = 3, so J takes 0 and 3, which
                // are the first rows of the two real blocks.
                for (J = 0; J <= I - m_SpdInfo.DanSuu + 1; J = J + m_SpdInfo.DanSuu)
                {
                    if(SpdComm.GetCellValue_Boolean(ref spdMain, J + m_SpdInfo.Fld[CLS_D71_VAL.SEG_DEL].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_DEL].Retu) == true) 
                    {
                        // A deleted block gets an empty header and does not advance K, so the next
                        // live block takes the number this one would have had.
                        spd1_Main.RowHeader.Cells[J, 0].Value = "";
                    }
                    else
                    {
                        K = K + 1;
                        // Example: blocks live, deleted, live are numbered 1, empty, 2.
                        spd1_Main.RowHeader.Cells[J, 0].Value = K;
                    }
                }

            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception exc = ex;
                StackFrame st = new StackTrace().GetFrame(0);
                stErrMsg = exc.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                if ((stErrMsg ?? "") != "")
                {
                    MessageBox.Show(stErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        /// Recomputes the entry count and the NYUKN total over non-deleted blocks, updates the
        /// total labels and returns 0 when the total is in range. It returns -100 when the total is
        /// out of range or decimal addition overflows, and -255 on any other exception. When
        /// PI_FirstRow is a block row, an out-of-range result also zeroes that block's NYUKN and
        /// totals again.
        /// </summary>
        private int RefreshTotal(int PI_FirstRow = -1)
        {
            // Kept at -255 only when the general catch runs, because both the range check and the
            // overflow catch overwrite it.
            int nRet = -255;

            string stErrMsg = "";

            int I = 0;
            int J = 0;
            bool L = false;

            decimal P_KIN = 0;

            try
            {
                SheetView spdMain = spd1_Main;

                // Resets the count and sum first, so each call totals from scratch and no earlier
                // result is carried over.
                m_BdTotal.Initialize();

                I = spd1_Main.RowCount - 1;

                // 行追加可能な場合は追加行を除く
                if (m_GamenKyoka.RowAdd)
                {
                    I = I - m_SpdInfo.DanSuu;
                }

                for (J = 0; J <= I - m_SpdInfo.DanSuu + 1; J = J + m_SpdInfo.DanSuu)
                {
                    // Uses the same block stepping and add-row exclusion as SpdReNumber, so the
                    // count and the header numbering cover the same blocks.
                    if (SpdComm.GetCellValue_Boolean(ref spdMain, J + m_SpdInfo.Fld[CLS_D71_VAL.SEG_DEL].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_DEL].Retu) == false)
                    {
                        P_KIN = SpdComm.GetCellValue_Decimal(ref spdMain, J + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKN].Retu);
                        m_BdTotal.LineCnt = m_BdTotal.LineCnt + 1;
                        m_BdTotal.KIN = decimal.Add(m_BdTotal.KIN, P_KIN);
                    }
                }

                // The labels are updated before the range check, so an out-of-range total is still
                // shown until the recount in the finally block replaces it.
                SetNumericLabelText(lblGokeiKin, m_BdTotal.KIN);
                SetTougetuKaisyuLabelText(m_nTougetuKaisyu, m_BdTotal.KIN);

                L = true;
                // The allowed range is -999,999,999 to 9,999,999,999 inclusive and is not
                // symmetric. A sum of 10,000,000,000 sets L and yields -100, while -999,999,999
                // passes.
                if (-999999999M <= m_BdTotal.KIN && m_BdTotal.KIN <= 9999999999M)
                {
                    L = false;
                }

                if (L == true)
                {
                    nRet = -100;
                }
                else
                {
                    nRet = 0;
                }
            }

            catch (OverflowException ex)
            {
                // Raised only if decimal.Add goes past the decimal type's own limit; it is handled
                // like an out-of-range total, without a stack message.
                ProjectData.SetProjectError(ex);
                nRet = -100;
                ProjectData.ClearProjectError();
            }

            catch (Exception ex)
            {
                // Leaves nRet at -255, so the finally block shows this technical message and not
                // the too-large text.
                ProjectData.SetProjectError(ex);
                Exception exc = ex;
                StackFrame st = new StackTrace().GetFrame(0);
                stErrMsg = exc.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
                ProjectData.ClearProjectError();
            }

            finally
            {
                // The too-large text replaces stErrMsg, which is always empty on the paths that
                // set -100.
                if (nRet == -100)
                {
                    stErrMsg = "入力した数値が大きすぎます。";
                    // The default -1 means no row to clear, so the inner call below never clears
                    // or recurses again, which ends the recursion after one level.
                    if (PI_FirstRow > -1)
                    {
                        ZeroClearWhenOverFlow(PI_FirstRow);
                        // The inner call recounts with the zeroed cell and refreshes the labels.
                        // If the total is still out of range it shows its own message before this
                        // call's message; its return value is discarded, so this call still
                        // returns -100.
                        RefreshTotal(-1);
                    }
                }

                if ((stErrMsg ?? "") != "")
                { 
                    MessageBox.Show(stErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }

            // Callers receive -100 even after the row was zeroed and the total recomputed.
            return nRet;
        }

        /// <summary>
        /// Sets the NYUKN cell of the block starting at PI_FirstRow to 0. It has no handler of its
        /// own, so exceptions go to the caller, which here is the finally block of RefreshTotal.
        /// </summary>
        private void ZeroClearWhenOverFlow(int PI_FirstRow)
        {
            SheetView spdMain = spd1_Main;
            bool bDummy = false;
            // The flag returned through bDummy is ignored.
            SpdComm.SetCellValue_Decimal(ref spdMain, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_NYUKN].Retu, 0, ref bDummy);
        }

        /// <summary>
        /// Runs the insert command: it copies the editor value into the sheet, disables the form,
        /// checks and gathers the data, asks for confirmation when the billing date is already
        /// closed, and then starts bgwKousin. Each failing step returns early. Because bFinallyUse
        /// is still false then, the finally block records an error result in m_BgKousin and calls
        /// SubAfterKousinBtn, so all exits except a started worker go through that one path.
        /// </summary>
        private void SubDataInsert(bool PI_IsDoujiSousai = false)
        {
            string stErrMsg = "";
            string stMsg = "";
            Control objFocusCtl = null;

            int nFocusRow = -1;
            int nFocusCol = -1;
            bool bFinallyUse = false;

            try
            {
                // Both flags are cleared before any check, so an early exit leaves neither set
                // from an earlier run.
                m_bLetDoujiKsi = false;
                m_bLetDoujiSousai = false;

                // エディターからデータを吸出し
                CellUpdateFromEditor(btnF5);

                // The form stays disabled on success; on failure the finally block hands control
                // to SubAfterKousinBtn.
                Enabled = false;

                // 確認メッセージは不必要
                FK01.FK01_WriteOpeLog("追加", "請求先コード: " + txtTokskCd.Text + ", " + "伝票日付: " + txtDenYmd.Text.Trim());

                // The automatic deletion check of the rows below the add row runs only in normal
                // mode and is skipped for the simultaneous insert.
                if (PI_IsDoujiSousai == false)
                {
                    // SPDにて追加行以下の自動削除チェック
                    if (SpdAutoDelChk(ref stErrMsg) != 0)
                    {
                        // A nonzero result from any of these steps returns with whatever text the
                        // step put in stErrMsg, and the finally block passes that text on.
                        return;
                    }
                }

                // SPDデータ抽出
                if (ReadSpdToList(ref stErrMsg) != 0)
                {
                    return;
                }

                // エラーチェック
                if (ErrCheck_2(ref objFocusCtl, ref nFocusRow, ref nFocusCol, ref stErrMsg) != 0)
                {
                    return;
                }

                // HDコントロール値の読出
                if (ReadHdControlsToStruct(ref stErrMsg) != 0)
                {
                    return;
                }

                // 起動引数構造体にデータセット（DB更新用）
                if (UpdateBdList(ref stErrMsg) != 0)
                {
                    return;
                }

                // An empty confirmed date after trimming means nothing is confirmed, and the block
                // is skipped.
                if (Strings.Trim(m_Toksk.SEIQ_KAKUTEI_YMD) != "")
                {
                    string wkYms = Com06.Com06_99toDD(m_Toksk.SEIQ_KAKUTEI_YMD);
                    string gamenYmd = txtSimeYmd.Text;
                    string gamenYmd_0 = Com06.ToYMDFormat(txtSimeYmd.Text, Com06.FORMAT_DATE_TYPE.SLASH_YMD);
                    // CompareOrdinal compares character codes, so this follows date order only
                    // while both strings use the same fixed-width digit layout. A confirmed date
                    // equal to or later than the screen's cutoff date blocks the insert.
                    if (string.CompareOrdinal(wkYms, gamenYmd) >= 0)
                    {
                        stErrMsg = stErrMsg + gamenYmd_0 + "の請求確定済みのため、登録できません。";
                        return;
                    }
                }

                // Unlike the confirmed-date check, a closed billing date only builds a warning.
                // The user may still go ahead, and the warning text tells them to rerun the
                // closing and, in some branches, invoice printing.
                if (Strings.Trim(m_Toksk.SEIQ_SIM_YMD) != "")
                {
                    string wkYms_1 = Com06.Com06_99toDD(m_Toksk.SEIQ_SIM_YMD);
                    string gamenYmd_1 = txtSimeYmd.Text;
                    string gamenYmd_2 = txtSimeYmd.DisplayText;

                    // Only a closing date equal to or later than the screen's cutoff date adds a
                    // warning; an earlier one leaves stMsg empty.
                    if (0 <= string.CompareOrdinal(wkYms_1, gamenYmd_1))
                    {
                        // On an exact match the wording depends on SEIQ_FL and SEK_PRN_FL. When
                        // the closing date is later, only SEK_PRN_FL decides whether invoice
                        // printing is mentioned.
                        if (string.CompareOrdinal(wkYms_1, gamenYmd_1) == 0)
                        {
                            if (m_Toksk.SEIQ_FL == 1)
                            {
                                if (m_Toksk.SEK_PRN_FL == 0)
                                {
                                    stMsg = stMsg + gamenYmd_2 + "の請求締切済みです。\r\n（" + @"[はい]を押下した場合は、再度" + gamenYmd_2 + "の請求締切処理を行って下さい。）\r\n\r\n";
                                }
                                else
                                {
                                    stMsg = stMsg + gamenYmd_2 + "の請求締切済み、請求書発行済みです。\r\n（" + @"[はい]を押下した場合は、再度" + gamenYmd_2 + "の請求締切処理及び請求書発行を行って下さい。）\r\n\r\n";
                                }
                            }
                            else
                            {
                                if (m_Toksk.SEK_PRN_FL == 0)
                                {
                                    stMsg = stMsg + gamenYmd_2 + "の請求締切済みです。\r\n（" + @"[はい]を押下した場合は、再度" + gamenYmd_2 + "の請求締切処理を行って下さい。）\r\n\r\n";
                                }
                                else
                                {
                                    stMsg = stMsg + gamenYmd_2 + "の請求締切済み、請求書未発行です。\r\n（" + @"[はい]を押下した場合は、再度" + gamenYmd_2 + "の請求締切処理を行って下さい。）\r\n\r\n";
                                }
                            }
                        }
                        else
                        {
                            if (m_Toksk.SEK_PRN_FL == 0)
                            {
                                stMsg = stMsg + gamenYmd_2 + "の請求締切済みです。\r\n（" + @"[はい]を押下した場合は、再度" + gamenYmd_2 + "の請求締切処理を行って下さい。）\r\n\r\n";
                            }
                            else
                            {
                                stMsg = stMsg + gamenYmd_2 + "の請求締切済みです。\r\n（" + @"[はい]を押下した場合は、再度" + gamenYmd_2 + "の請求締切処理及び請求書発行を行って下さい。）\r\n\r\n";
                            }
                        }
                    }
                }

                // Without a warning the insert goes ahead with no prompt.
                if ((stMsg ?? "") != "")
                {
                    // No is the default button, so pressing Enter cancels. A cancel exits with an
                    // empty stErrMsg but still goes through the error path in finally.
                    if (MessageBox.Show(stMsg + "この内容で登録しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) != DialogResult.Yes)
                    {
                        return;
                    }
                }

                // 入金消込機能を使用するかどうか
                if (FK01.gunyUSE_NYUKN_KESI == FKDef.genmKyokaKbn.Ari && FK01.FK01_Kengen_CanUse(m_nKyokaKbn_NykKsi) == true)
                {
                    // Set only when the feature flag is Ari and the user may use the function for
                    // m_nKyokaKbn_NykKsi; otherwise it stays false from the reset above.
                    m_bLetDoujiKsi = true;
                }

                // 同時入金を使用するかどうか
                m_bLetDoujiSousai = false;

                // A simultaneous insert never starts another one. In normal mode the flag also
                // needs the feature switch, add permission and more than one element in
                // m_DoujiSousai.
                if (PI_IsDoujiSousai == false)
                {
                    if (FK01.gkinoNYUKN_USE_DOJISOUSAI == true && FK01.FK01_Kengen_CanAdd(m_nKyokaKbn_ShaInp))
                    {
                        if (m_DoujiSousai.Length > 1)
                        {
                            m_bLetDoujiSousai = true;
                        }
                    }
                }

                // バックグラウンド更新用（情報を取っておく）
                this.m_BgKousin.Initialize();
                // The task type records which mode started the run, and the finally block sets it
                // the same way on failure.
                if (PI_IsDoujiSousai == true)
                {
                    this.m_BgKousin.TaskType = bgKousinType.DataInsert_DoujiSousai;
                }
                else
                {
                    this.m_BgKousin.TaskType = bgKousinType.DataInsert;
                }
                // Takes the maintenance timestamp from the server connection and not the local
                // clock.
                this.m_BgKousin.MntYmd = FK01.gcnnMain.GetSvrTime();

                // 更新ボタン以外はdisableのまま解除しない（二重クリック防止）
                this.m_BgKick.Initialize();
                // RunWorkerAsync throws if the worker is already busy; the catch below then
                // records the failure and the finally block takes the error path.
                this.bgwKousin.RunWorkerAsync();
                // Set only after the worker has started, so any exit before this point counts as a
                // failure.
                bFinallyUse = true;
            }

            catch (Exception ex)
            {
                // Keeps the method and type name with the exception text so the error path can
                // show where it failed.
                ProjectData.SetProjectError(ex);
                Exception exc = ex;
                StackFrame st = new StackTrace().GetFrame(0);
                stErrMsg = exc.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                // Skipped once the worker is running, so this method never reports a result while
                // the worker is still at work.
                if (bFinallyUse == false)
                {
                    // Initialize clears the fields set before the failure; MntYmd is not set again
                    // here.
                    this.m_BgKousin.Initialize();
                    if (PI_IsDoujiSousai == true)
                    {
                        this.m_BgKousin.TaskType = bgKousinType.DataInsert_DoujiSousai;
                    }
                    else
                    {
                        this.m_BgKousin.TaskType = bgKousinType.DataInsert;
                    }
                    // The focus control and cell from ErrCheck_2 are passed along, and stay null
                    // or -1 when a different step failed.
                    this.m_BgKousin.Result = bgKousinResult.Err;
                    this.m_BgKousin.ErrMsg = stErrMsg;
                    this.m_BgKousin.FocusRow = nFocusRow;
                    this.m_BgKousin.FocusCol = nFocusCol;
                    this.m_BgKousin.FocusCtl = objFocusCtl;
                    // Called for every failed or cancelled exit, including a No answer to the
                    // confirmation, with ErrMsg empty in that case.
                    this.SubAfterKousinBtn();
                }
            }
        }

    }
}
