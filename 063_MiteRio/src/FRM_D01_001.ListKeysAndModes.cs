/*
 * Handles three jobs for the quote-entry form: keyboard navigation and shortcut keys inside the
 * detail spread's cell editors, the help text shown in lblSetumei for whichever control or spread
 * field is current, and the reset of header inputs when switching into the add or edit/delete
 * sub-modes. FncItiranKeyDown reads the shared editor state (m_curEditor, m_curRow, m_curCol,
 * m_SpdInfo). It asks SpdComm2.SearchNextCell for a destination cell, then hides the editor, moves
 * the active cell and shows the editor there, in that order. ShowSetumei matches control names
 * first and falls back to a spread field index from SpdComm2.GetSpdFldIdx. Both sub-mode methods
 * clear state before calling SubChangeMode, then show the form, set focus and report errors in
 * their finally blocks.
 */
using FarPoint.Win.Spread;
using GrapeCity.Win.Editors;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Diagnostics;
using System.Windows.Forms;
using System.Runtime.CompilerServices;

namespace MiteRio
{
    public partial class FRM_D01_001 : FRM_COM01_001
    {
        /// <summary>
        /// sender is the editor control that raised the key event. The method returns e.Handled:
        /// true when it moved the editor to another cell itself or consumed a Ctrl shortcut, and
        /// false when the key should go on to normal processing. Any message left in strMSG,
        /// whether from validation, ChangeMenuEnabled or a caught exception, is shown in a warning
        /// box by the finally block, even on the early returns.
        /// </summary>
        private bool FncItiranKeyDown(object sender, KeyEventArgs e)
        {
            // Both values are filled by SearchNextCell with the destination cell; comparing them
            // with m_curRow/m_curCol is how a "no move possible" result is detected.
            var row = 0;
            var col = 0;
            // Starts empty; anything put here is displayed once in the finally block, so every
            // early return inside try still reports it.
            string strMSG = "";
            // -1 is the sentinel for "the current editor's Tag is not a numeric field index".
            int idx = -1;
            // SearchNextCell takes the sheet by ref, so spd1_Main is passed through this local and
            // written back after each call.
            SheetView spdMain;

            // ItiranKeyDownで扱わないキーは後続の処理に任せる

            try
            {
                // スプレッドがDropDown状態の場合
                if (CtlDef.GetCustomControlIsDroppedDown(RuntimeHelpers.GetObjectValue(sender)))
                {
                    // The editor's Tag carries the spread field index when it is numeric; a
                    // non-numeric Tag leaves idx at -1.
                    if (Information.IsNumeric(m_curEditor.Tag))
                        idx = Conversions.ToInteger(m_curEditor.Tag);

                    if (idx == -1)
                    {
                        // No field index means the key cannot be interpreted, so the message is
                        // queued for the finally block and the key is returned unhandled
                        // (e.Handled is still false at this point).
                        strMSG = ("カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)\r\n" + ("m_curEditor.Tag = " + Conversions.ToString(m_curEditor.Tag)));
                        return e.Handled;
                    }
                    // 商品コード・品名の場合
                    if (idx == 5)
                    {
                        // For the field the comment labels as product code/name, Up and Down are
                        // returned unhandled while the dropdown is open, so the open list changes
                        // its selection instead of the spread moving to another row.
                        switch (e.KeyCode)
                        {
                            case Keys.Up:
                            case Keys.Down:
                                // 縦選入力時のリストボックス選択変更操作
                                return e.Handled;
                        }
                    }
                }
                // Plain Enter and arrow keys do cell-to-cell movement; every other key drops into
                // default, where only the Ctrl shortcuts are acted on. A modifier held with Enter
                // or an arrow breaks out with e.Handled left false.
                switch (e.KeyCode)
                {
                    case Keys.Enter:
                        {
                            // Enter
                            // 登録：エディタのValidating「後」にValueChangeの発生が保障されていないため、
                            // ここでValidating時のコードを実行させる。
                            // 言い換えると、Validating時のコードにはManagerValueChangeに
                            // よって解決するような処理内容は含まれていること、が想定されている。
                            if ((e.Control | e.Alt | e.Shift) == false)
                            {
                                // Commits the editor's value to the current cell before anything
                                // moves, so the value typed so far is not lost when the editor is
                                // hidden and reopened elsewhere.
                                CellUpdateFromEditor(null);
                                // FncCellUpdateから呼ばれるユーザーイベントに
                                // よってActiveCellの変更は可能だが...
                                spdMain = spd1_Main;
                                // NextEditableNoSkip looks for the next editable cell after the
                                // current one; the result lands in row/col.
                                SpdComm2.SearchNextCell(ref m_SpdInfo, ref spdMain, m_curRow, m_curCol, SpdComm2.SearchDirection.NextEditableNoSkip, ref row, ref col);
                                spd1_Main = spdMain;

                                // Same cell returned means there is nowhere to go; e.Handled stays
                                // false so the caller still sees the Enter key.
                                if (row == m_curRow && col == m_curCol)
                                    // 移動先が同じなら(カレントセルが移動できるセルではないなど)
                                    return e.Handled;
                                // Marked handled before the editor is hidden, so the caller does
                                // not process the same Enter again once focus has moved.
                                e.Handled = true;
                                // 先にエディタを隠すと、別のコントロールにフォーカス
                                // が飛び、GotFocusイベントが発生して状態が壊れる場合あり
                                HideEditor(true);

                                // The active cell is moved before ShowEditor so the new editor
                                // opens over the cell that is now current.
                                spd1_Main.SetActiveCell(row, col);
                                // Enter passes true as the fourth argument to ShowEditor, while
                                // the arrow-key branches pass false.
                                ShowEditor(row, col, true, true);
                                // ここに持ってきた
                                // スプレッドが余白で終わることを無くすため、
                                // 進んだ先にスクロールをあてる
                            }
                            break;
                        }

                    // Up stops at row 0 without searching; otherwise SearchNextCell picks the
                    // target, and a result equal to the current cell is left unhandled.
                    case Keys.Up:
                        {
                            // Up
                            if ((e.Control | e.Alt | e.Shift) == false)
                            {
                                // 先頭の行
                                if (m_curRow == 0)
                                    // 先頭の行なら
                                    return e.Handled;
                                // Same copy-in/copy-out of the sheet as for Enter, because the
                                // search takes it by ref.
                                spdMain = spd1_Main;
                                SpdComm2.SearchNextCell(ref m_SpdInfo, ref spdMain, m_curRow, m_curCol, SpdComm2.SearchDirection.Up, ref row, ref col);
                                spd1_Main = spdMain;

                                // A search that stays on the current cell, for example when no
                                // movable cell lies above, leaves the key unhandled.
                                if (row == m_curRow && col == m_curCol)
                                    // 移動先が同じなら(カレントセルが移動できるセルではないなど)
                                    return e.Handled;
                                // From here the sequence matches Enter: mark handled, hide the
                                // editor, set the active cell, then show the editor at the new
                                // cell.
                                e.Handled = true;
                                // 先にエディタを隠すと、別のコントロールにフォーカス
                                // が飛び、GotFocusイベントが発生して状態が壊れる場合あり
                                HideEditor(true);
                                // スプレッドが余白で終わることを無くすため、
                                // 進んだ先にスクロールをあてる
                                spd1_Main.SetActiveCell(row, col);
                                ShowEditor(row, col, true, false);
                                // ここに持ってきた
                            }
                            break;
                        }

                    // Down stops on the last row, judged by spd1_Main.RowCount: with 10 rows,
                    // m_curRow 9 returns unhandled and m_curRow 8 searches downward.
                    case Keys.Down:
                        {
                            // Down
                            if ((e.Control | e.Alt | e.Shift) == false)
                            {
                                // 最終行
                                if (m_curRow == spd1_Main.RowCount - 1)
                                    // 最終行なら
                                    return e.Handled;
                                // Sheet passed by ref through the local, as in the other branches.
                                spdMain = spd1_Main;
                                SpdComm2.SearchNextCell(ref m_SpdInfo, ref spdMain, m_curRow, m_curCol, SpdComm2.SearchDirection.Down, ref row, ref col);
                                spd1_Main = spdMain;

                                // No movable cell below leaves the key unhandled for the caller.
                                if (row == m_curRow && col == m_curCol)
                                    // 移動先が同じなら(カレントセルが移動できるセルではないなど)
                                    return e.Handled;
                                // Handled is set before the editor is hidden, as in the Up branch.
                                e.Handled = true;
                                // 先にエディタを隠すと、別のコントロールにフォーカス
                                // が飛び、GotFocusイベントが発生して状態が壊れる場合あり
                                HideEditor(true);
                                // スプレッドが余白で終わることを無くすため、
                                // 進んだ先にスクロールをあてる
                                spd1_Main.SetActiveCell(row, col);
                                ShowEditor(row, col, true, false);
                                // ここに持ってきた
                            }
                            break;
                        }

                    // Left stops at column 0. Before leaving the cell, it gives the editor a
                    // chance to move its own caret.
                    case Keys.Left:
                        {
                            // Left
                            if ((e.Control | e.Alt | e.Shift) == false)
                            {
                                // 先頭の列なら
                                if (m_curCol == 0)
                                    return e.Handled;
                                // エディタでカーソルを横移動できる場合
                                if (sender is GcTextBox)
                                {
                                    // A writable text editor keeps the Left key unless the caret
                                    // is at position 0 with nothing selected. For text "ABC" with
                                    // the caret at 2, the method returns false and the caret moves
                                    // inside the text; with the caret at 0 the cell changes.
                                    var txtEditor = (GcTextBox)sender;
                                    if (!(txtEditor.ReadOnly == true || (txtEditor.SelectionStart == 0 & txtEditor.SelectionLength == 0)))
                                        return e.Handled;
                                    // ok
                                }
                                else if (sender is GcNumber)
                                {
                                    // The numeric editor uses the same rule: if it is writable and
                                    // the caret is not at 0 or a selection exists, the key stays
                                    // with the editor.
                                    var nEditor = (GcNumber)sender;
                                    if (nEditor.ReadOnly == false && (nEditor.SelectionStart != 0 | nEditor.SelectionLength != 0))
                                        return e.Handled;
                                }

                                // Editors of other types skip the caret test and move to the next
                                // cell straight away.
                                spdMain = spd1_Main;
                                SpdComm2.SearchNextCell(ref m_SpdInfo, ref spdMain, m_curRow, m_curCol, SpdComm2.SearchDirection.Left, ref row, ref col);
                                spd1_Main = spdMain;

                                // A search that stays put leaves the key unhandled.
                                if (row == m_curRow && col == m_curCol)
                                    // 移動先が同じなら(カレントセルが移動できるセルではないなど)
                                    return e.Handled;
                                // The usual order follows: mark handled, hide the editor, activate
                                // the target cell, show the editor.
                                e.Handled = true;
                                // 先にエディタを隠すと、別のコントロールにフォーカス
                                // が飛び、GotFocusイベントが発生して状態が壊れる場合あり
                                HideEditor(true);
                                spd1_Main.SetActiveCell(row, col);
                                // スプレッドが余白で終わることを無くすため、
                                // 進んだ先にスクロールをあてる
                                ShowEditor(row, col, true, false);
                                // ここに持ってきた
                            }
                            break;
                        }

                    // Right mirrors Left, but the right edge comes from m_SpdInfo.ColCnt_Dsp
                    // rather than the sheet's column count. With ColCnt_Dsp 12, column 11 returns
                    // unhandled.
                    case Keys.Right:
                        {
                            // Right
                            if ((e.Control | e.Alt | e.Shift) == false)
                            {
                                // 最終列
                                if (m_curCol == m_SpdInfo.ColCnt_Dsp - 1)
                                    return e.Handled;
                                // エディタでカーソルを横移動できる場合
                                if (sender is GcTextBox)
                                {
                                    // A writable text editor keeps Right unless the caret is at
                                    // Text.Length with no selection. For "ABC" the caret must be
                                    // at 3 before the cell changes.
                                    var txtEditor = (GcTextBox)sender;
                                    if (!(txtEditor.ReadOnly == true || (txtEditor.SelectionStart == txtEditor.Text.Length & txtEditor.SelectionLength == 0)))
                                        return e.Handled;
                                    // ok
                                }
                                else if (sender is GcNumber)
                                {
                                    // The numeric editor gives up the key only when its caret sits
                                    // at the end of its Text with no selection, or when it is
                                    // read-only.
                                    var nEditor = (GcNumber)sender;
                                    if (nEditor.ReadOnly == false && (nEditor.SelectionStart != nEditor.Text.Length | nEditor.SelectionLength != 0))
                                        return e.Handled;
                                }

                                // The search is to the right of the current cell, through the same
                                // by-ref local.
                                spdMain = spd1_Main;
                                SpdComm2.SearchNextCell(ref m_SpdInfo, ref spdMain, m_curRow, m_curCol, SpdComm2.SearchDirection.Right, ref row, ref col);
                                spd1_Main = spdMain;

                                // No movable cell to the right leaves the key unhandled.
                                if (row == m_curRow && col == m_curCol)
                                    // 移動先が同じなら(カレントセルが移動できるセルではないなど)
                                    return e.Handled;
                                // Same hide, activate, show order as the other directions.
                                e.Handled = true;
                                // 先にエディタを隠すと、別のコントロールにフォーカス
                                // が飛び、GotFocusイベントが発生して状態が壊れる場合あり
                                HideEditor(true);
                                spd1_Main.SetActiveCell(row, col);
                                // スプレッドが余白で終わることを無くすため、
                                // 進んだ先にスクロールをあてる
                                ShowEditor(row, col, true, false);
                                // ここに持ってきた
                            }
                            break;
                        }

                    // Only Ctrl-without-Alt-or-Shift combinations of I, U, D and F are acted on
                    // here; any other key falls through with e.Handled false.
                    default:
                        {
                            switch (e.KeyCode)
                            {
                                case Keys.I:
                                    {
                                        // Ctrl+I
                                        // 行挿入
                                        if (e.Control & !e.Alt & !e.Shift)
                                        {
                                            e.Handled = true;
                                            // ChangeMenuEnabled refreshes the menu state for the
                                            // current row; a nonzero result aborts the shortcut,
                                            // and any message it wrote to strMSG is shown by the
                                            // finally block.
                                            if (ChangeMenuEnabled(m_curRow, ref strMSG) != 0)
                                                return e.Handled;
                                            // The click handler runs only if the refreshed menu
                                            // item is enabled, so the shortcut follows the same
                                            // rules as the menu; EventArgs is passed as null.
                                            if (mnuRowIns.Enabled)
                                                mnuRowIns_Click(mnuRowIns, null);
                                        }
                                        break;
                                    }

                                case Keys.U:
                                    {
                                        // Ctrl+U
                                        // 上に貼りつけ
                                        if (e.Control & !e.Alt & !e.Shift)
                                        {
                                            // Ctrl+U follows the same pattern: consume the key,
                                            // refresh menu state for m_curRow, then invoke the
                                            // row-up menu handler only if it is enabled.
                                            e.Handled = true;
                                            if (ChangeMenuEnabled(m_curRow, ref strMSG) != 0)
                                                return e.Handled;
                                            if (mnuRowUp.Enabled)
                                                mnuRowUp_Click(mnuRowUp, null);
                                        }
                                        break;
                                    }

                                case Keys.D:
                                    {
                                        // Ctrl+D
                                        // 下に貼りつけ
                                        if (e.Control & !e.Alt & !e.Shift)
                                        {
                                            // Ctrl+D follows the same pattern for the row-down
                                            // menu item.
                                            e.Handled = true;
                                            if (ChangeMenuEnabled(m_curRow, ref strMSG) != 0)
                                                return e.Handled;
                                            if (mnuRowDown.Enabled)
                                                mnuRowDown_Click(mnuRowDown, null);
                                        }
                                        break;
                                    }

                                case Keys.F:
                                    {
                                        // Ctrl+F
                                        // 行複写
                                        if (e.Control & !e.Alt & !e.Shift)
                                        {
                                            // Ctrl+F follows the same pattern for the row-copy
                                            // menu item.
                                            e.Handled = true;
                                            if (ChangeMenuEnabled(m_curRow, ref strMSG) != 0)
                                                return e.Handled;
                                            if (mnuRowCopy.Enabled)
                                                mnuRowCopy_Click(mnuRowCopy, null);
                                        }
                                        break;
                                    }
                            }

                            break;
                        }
                }
            }
            catch (Exception ex)
            {
                // The exception is turned into strMSG instead of propagating, so the key event
                // never throws. The finally block then shows it and the method returns whatever
                // e.Handled held at the point of failure.
                ProjectData.SetProjectError(ex);
                var err = ex;
                // Frame 0 of a new StackTrace is this method, so the message names the form's
                // class and this method.
                var stackFrame = new StackTrace().GetFrame(0);
                strMSG = err.Message + "\r\n\r\n" + stackFrame.GetMethod().ReflectedType.ToString() + "\r\n" + stackFrame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                // エラー表示
                if (Operators.CompareString(strMSG, "", false) != 0)
                    MessageBox.Show(strMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            // 独自のカーソル移動処理を行った時はTrue
            return e.Handled;
        }

        /// <summary>
        /// Sets lblSetumei to the help text for the control named PI_CtrlName. PI_Row and PI_Col
        /// are used only when the name matches no listed control, in which case the spread cell at
        /// those coordinates selects the text. Both default to -1.
        /// </summary>
        private void ShowSetumei(string PI_CtrlName, int PI_Row = -1, int PI_Col = -1)
        {
            int fldIdx = 0;

            // Cleared first, so any name or spread field without a matching case leaves the label
            // blank rather than showing stale help.
            lblSetumei.Text = "";

            // Each case compares the name with a control's Name through a when guard; the cases
            // are tested in order and the first match wins.
            switch (PI_CtrlName)
            {
                case object _ when PI_CtrlName == txtMitNo.Name:
                    {
                        // 見積No
                        lblSetumei.Text = "【見積No】修正・削除の伝票指定時のみ表示されます。対象の見積Noを入力します";
                        break;
                    }

                case object _ when PI_CtrlName == txtTokskCd.Name:
                    {
                        // 得意先ｺｰﾄﾞ
                        lblSetumei.Text = "【得意先ｺｰﾄﾞ】新規時のみ必須項目です。伝票登録後の変更はできません";
                        break;
                    }

                // Both customer-name boxes share one help text.
                case object _ when PI_CtrlName == txtTokskNm1.Name:
                case object _ when PI_CtrlName == txtTokskNm2.Name:
                    {
                        // 得意先名
                        lblSetumei.Text = "【得意先名１～２】得意先ｺｰﾄﾞ入力時にマスタの内容で自動設定されます。伝票削除時以外は訂正入力も可能です";
                        break;
                    }

                case object _ when PI_CtrlName == txtDenYmd.Name:
                    {
                        // 見積日
                        lblSetumei.Text = "【見積日】必須項目です";
                        break;
                    }

                // The match is on the panel's name, so this text appears when the panel itself is
                // the named control.
                case object _ when PI_CtrlName == pnlMitState.Name:
                    {
                        // 状況
                        lblSetumei.Text = "【状況】見積のみ受注リレーできます。仮見積は同一案件を複数見積した場合などにも利用できます。失注は見積書を発行できません";
                        break;
                    }

                case object _ when PI_CtrlName == txtJyuKakudo.Name:
                    {
                        // 受注確度
                        lblSetumei.Text = "【受注確度】任意項目です";
                        break;
                    }

                case object _ when PI_CtrlName == txtTanCd.Name:
                    {
                        // 担当者
                        lblSetumei.Text = "【担当者】新規時は運用設定により得意先の担当者か、ログオン担当者の何れかが初期設定されます。必須項目です";
                        break;
                    }

                case object _ when PI_CtrlName == txtGotantou.Name:
                    {
                        // ご担当者名
                        lblSetumei.Text = "【ご担当者名】先方(得意先)の担当者の名前を入力します";
                        break;
                    }

                case object _ when PI_CtrlName == txtNounyuCd.Name:
                    {
                        // 納入先ｺｰﾄﾞ
                        lblSetumei.Text = "【納入先ｺｰﾄﾞ】任意項目です";
                        break;
                    }

                case object _ when PI_CtrlName == txtNounyuNm1.Name:
                    {
                        // 納入先名１
                        lblSetumei.Text = "【納入先名１】納入先ｺｰﾄﾞ入力時にマスタの内容で自動設定されます";
                        break;
                    }

                case object _ when PI_CtrlName == txtNounyuNm2.Name:
                    {
                        // 納入先名２
                        lblSetumei.Text = "【納入先名２】納入先ｺｰﾄﾞ入力時にマスタの内容で自動設定されます";
                        break;
                    }

                case object _ when PI_CtrlName == txtPostNo.Name:
                    {
                        // 納入先郵便番号
                        lblSetumei.Text = "【納入先〒】納入先ｺｰﾄﾞ入力時にマスタの内容で自動設定されます";
                        break;
                    }

                case object _ when PI_CtrlName == txtAdr1.Name:
                    {
                        // 納入先住所１
                        lblSetumei.Text = "【納入先住所１】納入先ｺｰﾄﾞ入力時にマスタの内容で自動設定されます";
                        break;
                    }

                case object _ when PI_CtrlName == txtAdr2.Name:
                    {
                        // 納入先住所２
                        lblSetumei.Text = "【納入先住所２】納入先ｺｰﾄﾞ入力時にマスタの内容で自動設定されます";
                        break;
                    }

                case object _ when PI_CtrlName == txtTelNo.Name:
                    {
                        // 納入先ＴＥＬ番号
                        lblSetumei.Text = "【納入先TEL】納入先ｺｰﾄﾞ入力時にマスタの内容で自動設定されます";
                        break;
                    }

                case object _ when PI_CtrlName == txtTikuCd.Name:
                    {
                        // 地区
                        lblSetumei.Text = "【地区】新規時は運用設定により得意先の地区が初期設定されます";
                        break;
                    }

                case object _ when PI_CtrlName == txtKenmei.Name:
                    {
                        // 件名
                        lblSetumei.Text = "【件名】入力しておくことで伝票検索時の条件にして絞り込むことができます";
                        break;
                    }

                case object _ when PI_CtrlName == txtTekiCd.Name:
                    {
                        // 摘要ｺｰﾄﾞ
                        lblSetumei.Text = "【摘要ｺｰﾄﾞ】事前に摘要マスタで登録しておいたｺｰﾄﾞを入力することで摘要文の入力の手間を省きます";
                        break;
                    }

                case object _ when PI_CtrlName == txtTekiNm1.Name:
                    {
                        // 摘要１
                        lblSetumei.Text = "【摘要１】摘要ｺｰﾄﾞ入力時にマスタの内容で自動設定されます";
                        break;
                    }

                case object _ when PI_CtrlName == txtTekiNm2.Name:
                    {
                        // 摘要２
                        lblSetumei.Text = "【摘要２】摘要ｺｰﾄﾞ入力時にマスタの内容で自動設定されます";
                        break;
                    }

                case object _ when PI_CtrlName == txtYukoKigenCd.Name:
                // Code box and name box for the validity period share one text, as do the two
                // delivery-deadline boxes below.
                case object _ when PI_CtrlName == txtYukoKigenNm.Name:
                    {
                        // 有効期限
                        lblSetumei.Text = "【有効期限】見積摘要マスタからの参照入力、手入力のどちらでも入力できます";
                        break;
                    }

                case object _ when PI_CtrlName == txtNounyuKigenCd.Name:
                case object _ when PI_CtrlName == txtNounyuKigenNm.Name:
                    {
                        // 納入期限
                        lblSetumei.Text = "【納入期限】見積摘要マスタからの参照入力、手入力のどちらでも入力できます";
                        break;
                    }

                case object _ when PI_CtrlName == txtYukoKigenCd.Name:
                case object _ when PI_CtrlName == txtYukoKigenNm.Name:
                    {
                        // 有効期限
                        lblSetumei.Text = "【有効期限】見積摘要マスタからの参照入力、手入力のどちらでも入力できます";
                        break;
                    }

                case object _ when PI_CtrlName == btnMemo.Name:
                    {
                        // メモ
                        lblSetumei.Text = "【メモ】メモ入力用の小画面が表示されます";
                        break;
                    }

                case object _ when PI_CtrlName == chkSokuden_Mit.Name:
                    {
                        // 即時発行
                        lblSetumei.Text = "【即時発行チェック】チェックONで伝票登録後に各種帳票の即時発行を行います";
                        break;
                    }

                case object _ when PI_CtrlName == txtZeiSum.Name:
                    {
                        // 内/外税計
                        lblSetumei.Text = "【内/外税計】伝票毎消費税額が自動計算されます。伝票外税の場合のみ訂正入力可能です";
                        break;
                    }

                case object _ when PI_CtrlName == btnF5.Name:
                    {
                        // The function-key buttons get texts describing the action each one
                        // performs.
                        lblSetumei.Text = "【更新】伝票の新規登録 / 伝票の修正更新 / 伝票の削除 を行います。最終的にこのボタンを押さない限り、システムには反映されません";
                        break;
                    }

                case object _ when PI_CtrlName == btnF6.Name:
                    {
                        lblSetumei.Text = "【取消】入力/変更内容を破棄して伝票指定に戻ります";
                        break;
                    }

                case object _ when PI_CtrlName == btnF7.Name:
                    {
                        lblSetumei.Text = "【新規】新たな伝票を入力するためのモードに移行します";
                        break;
                    }

                case object _ when PI_CtrlName == btnF8.Name:
                    {
                        lblSetumei.Text = "【修正】既存の伝票を修正するためのモードに移行します";
                        break;
                    }

                case object _ when PI_CtrlName == btnF9.Name:
                    {
                        lblSetumei.Text = "【削除】既存の伝票を削除するためのモードに移行します";
                        break;
                    }

                case object _ when PI_CtrlName == btnF10.Name:
                    {
                        lblSetumei.Text = "【複写】この伝票をコピーして新規伝票の入力作業を行います";
                        break;
                    }

                case object _ when PI_CtrlName == btnF11.Name:
                    {
                        lblSetumei.Text = "【明細拡大】基本情報を小さくして明細情報を広げます";
                        break;
                    }

                case object _ when PI_CtrlName == btnF12.Name:
                    {
                        lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します";
                        break;
                    }

                // Any name not matched above is treated as a spread cell, and the field index at
                // (PI_Row, PI_Col) chooses the text.
                default:
                    {
                        int icol = 0;
                        // GetSpdFldIdx turns the row and column into the logical field index
                        // fldIdx; icol is filled as well but not read here.
                        SpdComm2.GetSpdFldIdx(ref m_SpdInfo, PI_Row, PI_Col, ref fldIdx, ref icol);
                        // Cases are keyed by field index and are not in numeric order. Indexes
                        // with no case leave the label empty.
                        switch (fldIdx)
                        {
                            case 0:
                                {
                                    // 行削
                                    lblSetumei.Text = "【行削除】この行を削除する場合はチェックをつけて下さい";
                                    break;
                                }

                            case 1:
                                {
                                    // 失注
                                    lblSetumei.Text = "【失注】この行を失注扱いにする場合はチェックをつけて下さい";
                                    break;
                                }

                            case 3:
                                {
                                    // 伝区
                                    lblSetumei.Text = "【伝区】リストから選択して下さい";
                                    break;
                                }

                            case 4:
                                {
                                    // 受注済
                                    lblSetumei.Text = "【受注済】受注リレーされると自動的にONになります";
                                    break;
                                }

                            case 5:
                                {
                                    // 商品ｺｰﾄﾞ
                                    lblSetumei.Text = "【商品ｺｰﾄﾞ】摘要以外の伝区で必須入力です。入力することで他の項目を入力できるようになります";
                                    break;
                                }

                            case 6:
                                {
                                    // 品名
                                    lblSetumei.Text = "【品名】商品ｺｰﾄﾞ入力時にマスタの品名１が自動設定されます";
                                    break;
                                }

                            case 7:
                                {
                                    // 規格
                                    lblSetumei.Text = "【" + FK01.gstrKIKAKU_TITLE + "】商品ｺｰﾄﾞ入力時にマスタの" + FK01.gstrKIKAKU_TITLE + "が自動設定されます";
                                    break;
                                }

                            // Three indexes share the dimension text, the comments naming them
                            // dimension 1, outer diameter and thickness.
                            case 8:
                            case 11:
                            case 14:
                                {
                                    // 寸法1
                                    // 外径
                                    // 厚み
                                    lblSetumei.Text = "【寸法】寸法を入力します";
                                    break;
                                }

                            // Length has its own text, separate from the dimension group above.
                            case 17:
                                {
                                    // 長さ
                                    lblSetumei.Text = "【長さ】長さを入力します";
                                    break;
                                }

                            // Eight indexes, the plus and minus tolerances of each dimension,
                            // share one tolerance text.
                            case 9:
                            case 10:
                            case 12:
                            case 13:
                            case 15:
                            case 16:
                            case 18:
                            case 19:
                                {
                                    // 寸法２公差プラス
                                    // 外径公差プラス
                                    // 厚み公差プラス
                                    // 寸法２公差マイナス
                                    // 外径公差マイナス
                                    // 厚み公差マイナス
                                    // 長さ公差プラス
                                    // 長さ公差マイナス
                                    lblSetumei.Text = "【公差】公差を入力します";
                                    break;
                                }

                            // The warehouse help is shown only when FK01.gunyUSE_SOUKO equals Ari;
                            // otherwise the break leaves the label blank for this field.
                            case 23:
                                {
                                    // 倉庫
                                    if (FK01.gunyUSE_SOUKO != FKDef.genmKyokaKbn.Ari)
                                        break;
                                    lblSetumei.Text = "【倉庫】商品ｺｰﾄﾞ入力時に担当者が所属する事業所の倉庫が自動設定されます。F1=倉庫別在庫一覧、F4、Space=倉庫参照";
                                    break;
                                }

                            case 21:
                                {
                                    // 員数
                                    lblSetumei.Text = "【員数】入力すると原価および金額が自動的に再計算されます。在庫数量の増減に関与します";
                                    break;
                                }

                            case 27:
                                {
                                    // 員数単位
                                    lblSetumei.Text = "【員数単位】商品ｺｰﾄﾞ入力時にマスタの単位が自動設定されます";
                                    break;
                                }

                            case 22:
                                {
                                    // 重量
                                    lblSetumei.Text = "【重量】在庫重量の増減に関与します";
                                    break;
                                }

                            case 28:
                                {
                                    // 延べ長さ
                                    lblSetumei.Text = "【延べ長さ】在庫長さの増減に関与します";
                                    break;
                                }

                            case 29:
                                {
                                    // 見積数量
                                    lblSetumei.Text = "【見積数量】単価区分がPなら員数、Kなら重量が自動設定されます";
                                    break;
                                }

                            // Cost price class and sales price class (index 26) have parallel
                            // texts; they differ in whether quote cost or quote amount is
                            // recalculated.
                            case 25:
                                {
                                    // 原価単価区分
                                    lblSetumei.Text = "【原価単価区分】P=員数×単価、K=重量×単価、のいずれかを指定できます。この指定に応じて見積原価が自動計算されます";
                                    break;
                                }

                            case 30:
                                {
                                    // 見積原単価
                                    lblSetumei.Text = "【見積原単価】商品ｺｰﾄﾞ入力時にマスタの原価計算法に応じて自動設定されます";
                                    break;
                                }

                            case 31:
                                {
                                    // 見積原価
                                    lblSetumei.Text = "【見積原価】自動的に計算されますので基本的には入力不要です";
                                    break;
                                }

                            case 26:
                                {
                                    // 単価区分
                                    lblSetumei.Text = "【単価区分】P=員数×単価、K=重量×単価、のいずれかを指定できます。この指定に応じて見積金額が自動計算されます";
                                    break;
                                }

                            case 32:
                                {
                                    // 見積単価
                                    lblSetumei.Text = "【見積単価】商品ｺｰﾄﾞ入力時に運用設定や得意先の単価種類などに応じて自動設定されます。F3=売上単価履歴画面、F4(Space)=売上単価計算画面";
                                    break;
                                }

                            case 33:
                                {
                                    // 見積金額
                                    lblSetumei.Text = "【見積金額】自動的に計算されますので基本的には入力不要です";
                                    break;
                                }

                            case 34:
                                {
                                    // 備考
                                    lblSetumei.Text = "【備考】この明細に関するコメント等を入力します";
                                    break;
                                }

                            case 35:
                                {
                                    // 仕入先
                                    lblSetumei.Text = "【仕入先】この明細の商品の仕入先を入力します。仕入先を入力することで同時発注処理の対象になります";
                                    break;
                                }

                            case 36:
                                {
                                    // ﾁｪｯｸﾏｰｸ
                                    lblSetumei.Text = "【チェックマーク】付箋代わりとして利用します";
                                    break;
                                }

                            case 37:
                                {
                                    // 商品種別
                                    lblSetumei.Text = "【商品種別】商品ｺｰﾄﾞ入力時にマスタの商品種別が自動設定されます";
                                    break;
                                }

                            case 20:
                                {
                                    // 単位重量
                                    lblSetumei.Text = "【単位重量】寸法を入力すると自動計算されます";
                                    break;
                                }

                            case 38:
                                {
                                    // 課税区分
                                    lblSetumei.Text = "【課税区分】商品ｺｰﾄﾞ入力時にマスタの売上用課税区分が自動設定されます";
                                    break;
                                }

                            case 2:
                                {
                                    // 計
                                    lblSetumei.Text = "【切断賃区分】" + Conversions.ToString((int)FKDef.genmCutTnkKbn.None) + "=切断なし、" + Conversions.ToString((int)FKDef.genmCutTnkKbn.CutPlus) + "=商品単価＋切断賃単価、" + Conversions.ToString((int)FKDef.genmCutTnkKbn.CutOnly) + "=切断賃単価のみ　のいずれがを指定できます。「鋼種形状寸法別単価」の売上単価と切断単価をもとに、単価の初期値として採用します";
                                    break;
                                }

                            // This field deliberately leaves the label blank.
                            case 24:
                                {
                                    // ﾋﾞｰﾑｻｲｽﾞ
                                    break;
                                }
                        }

                        // Ends the default branch after the inner switch; the label keeps whatever
                        // the inner switch set, or empty.
                        break;
                    }
            }
        }

        /// <summary>
        /// サブモードの変更(1:入力1→入力2)用 [トランザクション無し]
        /// </summary>

        private void SubModeAdd_1()
        {
            // Filled either by FK01_GetSaiban through its ref parameter or by the catch block, and
            // shown at the end of the finally block.
            string strMSG = "";
            string strMitNo = "";
            // Target for focus in the finally block; if it is still null, for example after an
            // early return, focus falls back to SetFocusToNextControl.
            Control objNextCtrl = null;

            try
            {
                // A ref local aliasing m_Saiban, so FK01_GetSaiban writes the numbering method,
                // numbers and range straight into the field.
                ref typSaiban argSaibanInfo = ref m_Saiban;
                // A nonzero result returns before any field is cleared or the mode is changed. The
                // finally block still shows the form, falls back to the first control under pnlKey
                // because objNextCtrl is null, and displays any message.
                if (FK01.FK01_GetSaiban(false, "C", m_KjnDate.DefaultDenYmd, ref argSaibanInfo.SAIBANHOU, ref argSaibanInfo.DATA_NO, ref argSaibanInfo.DEN_NO, ref strMSG, ref argSaibanInfo.MIN_NO, ref argSaibanInfo.MAX_NO) != 0)
                    return;
                // With the Nyuryoku numbering method the quote number is typed by the user, so the
                // box is cleared; otherwise the assigned DEN_NO is converted to text and shown.
                if (m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku)
                {
                    // 見積りNo
                    // 見積りNoをクリアして入力可能にする
                    strMitNo = "";
                    objNextCtrl = txtMitNo;
                }
                else
                {
                    // 採番
                    strMitNo = Conversions.ToString(m_Saiban.DEN_NO);
                    // 得意先ｺｰﾄﾞにフォーカス
                    objNextCtrl = txtTokskCd;
                }

                // m_Targetを初期化
                m_Target.Initialize();
                // 見積りNo
                txtMitNo.Text = strMitNo;
                // 修正フラグをクリアしておく
                txtMitNo.Modified = false;
                // 受注リレーフラグのクリア
                lblJyuRelayFl.Visible = false;
                // 得意先ｺｰﾄﾞ
                txtTokskCd.Text = "";
                // 修正フラグをクリアしておく
                txtTokskCd.Modified = false;
                // 得意先ﾏｽﾀ・顧客別得意先ﾏｽﾀのクリア
                m_Toksk.Initialize(false);
                // Customer master data is reset together with the customer code and name boxes, so
                // no details from a previous slip remain behind the cleared inputs.
                m_Seqsk.Initialize(false);
                // 得意先名１
                txtTokskNm1.Text = "";
                // 得意先名２
                txtTokskNm2.Text = "";
                // 外税
                lblZeiKbn.Text = "";

                // フォーカスを戻す
                objNextCtrl = txtTokskCd;
                // The mode switch comes last, after the target, header boxes and customer data are
                // reset.
                SubChangeMode(MyMode.Add_1);
                // Returning from try still runs the finally block, which shows the form and moves
                // focus.
                return;
            }
            catch (Exception ex)
            {
                // Errors are turned into strMSG for display in the finally block rather than
                // propagated.
                ProjectData.SetProjectError(ex);
                var err = ex;
                var stackFrame = new StackTrace().GetFrame(0);
                strMSG = err.Message + "\r\n\r\n" + stackFrame.GetMethod().ReflectedType.ToString() + "\r\n" + stackFrame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                // Showing the form and setting focus is wrapped separately, so a failure there is
                // discarded and cannot keep the message box from appearing.
                try
                {
                    // The form is shown before Focus is called, since a control on a form that is
                    // not visible cannot take focus.
                    Show();
                    // サブ画面モードをセット
                    if (objNextCtrl != null && objNextCtrl.Enabled)
                        objNextCtrl.Focus();
                    else
                        // フォーカスを戻せない時は、とりあえず入力モードをする画面の先頭コントロールにフォーカス
                        Com09.SetFocusToNextControl(this, pnlKey, true, true, true);
                    // Cleared after use; the focus target is not kept beyond this call.
                    objNextCtrl = null;
                }
                catch (Exception ex)
                {
                    ProjectData.SetProjectError(ex);
                    var err = ex;
                    ProjectData.ClearProjectError();
                }

                // The message box comes after focus handling, so the dialog opens over the form
                // that is already shown.
                if (Operators.CompareString(strMSG, "", false) != 0)
                    MessageBox.Show(strMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        /// <summary>
        /// サブモードの変更(2:修正→編集、3:削除→編集)用 [トランザクション無し]
        /// </summary>
        /// <param name="PI_Mode"></param>

        private void SubModeEdit_1(MyMode PI_Mode)
        {
            // Collects an exception message for display in the finally block.
            string strMSG = "";
            // Focus target for the finally block; if it stays null or is disabled, focus falls
            // back to the first control under pnlKey.
            Control objNextCtrl = null;

            try
            {
                // 求評 発注書をプレビューしてから再度発注書を出力すると、サブモードが「2」になっており
                // なぜか処理の途中で終了している。

                if (m_Mode != MyMode.Edit_1 && m_Mode != MyMode.Delete_1)
                {
                    // m_Targetを初期化
                    m_Target.Initialize();
                    // 見積りNo
                    txtMitNo.Text = "";
                    // 修正フラグをクリアしておく
                    txtMitNo.Modified = false;
                    // 受注リレーフラグのクリア
                    lblJyuRelayFl.Visible = false;
                    // 得意先ｺｰﾄﾞ
                    txtTokskCd.Text = "";
                    // 修正フラグをクリアしておく
                    txtTokskCd.Modified = false;
                    // 得意先ﾏｽﾀ・顧客別得意先ﾏｽﾀのクリア
                    m_Toksk.Initialize(false);
                    // This reset runs only when the form is not already in Edit_1 or Delete_1.
                    // Moving between those two modes keeps the loaded quote number and customer
                    // fields.
                    m_Seqsk.Initialize(false);
                    // 得意先名１
                    txtTokskNm1.Text = "";
                    // 得意先名２
                    txtTokskNm2.Text = "";
                    // 外税
                    lblZeiKbn.Text = "";
                }
                // 見積No
                // 得意先ｺｰﾄﾞ
                // (見積Noにフォーカスは必須)
                objNextCtrl = txtMitNo;
                // Switches to PI_Mode after any reset. Focus is always aimed at the quote number
                // box, because edit and delete begin by choosing the slip.
                SubChangeMode(PI_Mode);
                // The finally block runs after this return to show the form and place focus.
                return;
            }
            catch (Exception ex)
            {
                // Errors become strMSG, in the same format as the other handlers in this form.
                ProjectData.SetProjectError(ex);
                var err = ex;
                var stackFrame = new StackTrace().GetFrame(0);
                strMSG = err.Message + "\r\n\r\n" + stackFrame.GetMethod().ReflectedType.ToString() + "\r\n" + stackFrame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                // Focus failures are caught and discarded so that the error message, if any, is
                // still displayed.
                try
                {
                    // Shown first so that Focus on txtMitNo can take effect.
                    Show();
                    // サブ画面モードをセット
                    if (objNextCtrl != null && objNextCtrl.Enabled)
                        objNextCtrl.Focus();
                    else
                        // フォーカスを戻せない時は、とりあえず入力モードをする画面の先頭コントロールにフォーカス
                        Com09.SetFocusToNextControl(this, pnlKey, true, true, true);
                    // Cleared once focus has been placed.
                    objNextCtrl = null;
                }
                catch (Exception ex)
                {
                    ProjectData.SetProjectError(ex);
                    var err = ex;
                    ProjectData.ClearProjectError();
                }

                // Only a non-empty message opens the warning box, which uses C_GAMEN_NAME as its
                // caption.
                if (Operators.CompareString(strMSG, "", false) != 0)
                    MessageBox.Show(strMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }
    }
}
