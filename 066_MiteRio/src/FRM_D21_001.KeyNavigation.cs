/*
 * Handles keyboard navigation and shortcuts for the detail spreadsheet on this order-entry form,
 * shows a help line for whichever control or cell is current, and prepares the form for the
 * new-voucher and edit/delete entry modes. The key handler works out a target cell with
 * SearchNextCell, then hides the active editor, moves the sheet's active cell and reopens the
 * editor there. It reads and updates the shared cursor state m_curRow, m_curCol, m_curEditor and
 * m_SpdInfo. ShowSetumei picks its text from the control name, or from the spreadsheet field index
 * for any other name. The two mode routines clear shared header data such as m_Target, m_Sirsk and
 * m_Sihsk, call SubChangeMode, and then always show the form and set a starting focus, even after
 * an error.
 */
using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Diagnostics;
using System.Windows.Forms;
using static MiteRio.FK01;
using static MiteRio.SpdComm2;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;
using GrapeCity.Win.Editors;

namespace MiteRio
{
    public partial class FRM_D21_001 : MiteRio.FRM_COM01_001
    {

        //*******************************************************************************
        //　処理概要   ：　当クラスでのキーイベント処理を行います
        //　引　数     ：　[Input] sender : オブジェクト
        //　　　　　　　　[Input] e      : イベント
        //*******************************************************************************
        private bool FncItiranKeyDown(object sender, KeyEventArgs e)
        {
            // Output row and column filled by SearchNextCell. When they come back equal to
            // m_curRow and m_curCol, no movement target was found.
            int intRow = 0;
            int intCol = 0;
            // Collects any error text for this call. The finally block shows it in a message box,
            // so the text appears even when a branch returns early.
            string strErrMsg = "";
            // Stays at -1 unless the current editor's Tag holds a number. The value -1 is then
            // treated as "no spreadsheet field for this editor".
            int intSpdFldIdx = -1;
            // The sheet is passed to SearchNextCell by ref through this local and then assigned
            // back to spd1_Main, so any sheet that SearchNextCell hands back replaces spd1_Main.
            SheetView spdSheet = null;

            // Each early return inside this try still runs the finally block below, so a message
            // stored in strErrMsg is still displayed.
            try
            {
                // E:Editorの場合のみ子部品Editorの操作によってはHideEditorしない。(DropDown、ｶｰｿﾙ移動)が該当。
                if (CtlDef.GetCustomControlIsDroppedDown(sender) == true)
                {
                    //今開いているスプレッドのColIdxを取得する
                    if (Information.IsNumeric(m_curEditor.Tag))
                    {
                        // The editor's Tag carries the spreadsheet field index of the cell being
                        // edited. A non-numeric Tag leaves the index at -1.
                        intSpdFldIdx = Conversions.ToInteger(m_curEditor.Tag);
                    }

                    // While a dropdown is open, an editor whose Tag is not numeric gets only an
                    // error message. The key is returned with whatever Handled value the caller
                    // passed in, and no cell movement happens.
                    if (intSpdFldIdx == -1)
                    {
                        // The message names CellUpdateFromEditor and includes the raw Tag value.
                        // It is shown by the finally block after the return below.
                        strErrMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)\r\nm_curEditor.Tag = " + Conversions.ToString(m_curEditor.Tag);
                        return e.Handled;
                    }
                    else if (intSpdFldIdx == (int)fldId.SYOHIN_CD)
                    {
                        // For the product-code field with its dropdown open, Up and Down are left
                        // to the dropdown list, so the method returns before the cell-navigation
                        // switch can move the cursor. Other keys fall through to normal handling.
                        switch (e.KeyCode)
                        {
                            case Keys.Up:
                            case Keys.Down:
                                return e.Handled;
                        }
                    }
                }

                // Each navigation branch acts only when no modifier key is held. For example,
                // Shift+Down skips the branch and the method returns Handled unchanged.
                switch (e.KeyCode)
                {
                    // Enter first commits the editor's value to the cell, then moves to the next
                    // editable cell. It does not move to the next row or column unconditionally.
                    case Keys.Return:
                        if ((e.Control == false && e.Alt == false && e.Shift == false))
                        {
                            // 変更入力を反映する
                            CellUpdateFromEditor();

                            // NextEditableNoSkip asks SearchNextCell for the next editable cell
                            // from the current position. The same row and column coming back means
                            // there is no such cell.
                            spdSheet = spd1_Main;
                            SearchNextCell(ref m_SpdInfo, ref spdSheet, m_curRow, m_curCol, SearchDirection.NextEditableNoSkip, ref intRow, ref intCol);
                            spd1_Main = spdSheet;

                            // No target found: the key is not marked handled and the editor stays
                            // where it is.
                            if (intRow == m_curRow && intCol == m_curCol)
                            {
                                //基本情報部にフォーカスがあった場合で移動位置を見つけられなかった場合は移動しない
                                return e.Handled;
                            }

                            // Handled is set before the editor is hidden, so the editor control
                            // does not also act on the keystroke.
                            e.Handled = true;
                            // The current editor is hidden before the active cell changes, then
                            // ShowEditor opens an editor on the new cell. This keeps a single
                            // editor on the sheet.
                            HideEditor(true);

                            //次のセルを見つける
                            spd1_Main.SetActiveCell(intRow, intCol);
                            // Only the Enter path passes a fourth true argument to ShowEditor. The
                            // arrow-key paths pass three arguments.
                            ShowEditor(intRow, intCol, true, true);
                        }

                        break;
                    case Keys.Up:
                        if ((e.Control == false && e.Alt == false && e.Shift == false))
                        {

                            // Up on row 0 returns at once without calling SearchNextCell. Up on
                            // row 3, for example, asks SearchNextCell for a cell above it.
                            if (m_curRow == 0)
                                return e.Handled;

                            spdSheet = spd1_Main;
                            SearchNextCell(ref m_SpdInfo, ref spdSheet, m_curRow, m_curCol, SearchDirection.Up, ref intRow, ref intCol);
                            spd1_Main = spdSheet;

                            if (intRow == m_curRow && intCol == m_curCol)
                            {
                                //基本情報部にフォーカスがあった場合で移動位置を見つけられなかった場合は移動しない
                                return e.Handled;
                            }

                            // Same sequence as for Enter: mark the key handled, hide the editor,
                            // set the active cell and reopen the editor at the found position.
                            e.Handled = true;
                            HideEditor(true);

                            //次のセルを見つける
                            spd1_Main.SetActiveCell(intRow, intCol);
                            ShowEditor(intRow, intCol, true);
                        }

                        break;
                    case Keys.Down:
                        if ((e.Control == false && e.Alt == false && e.Shift == false))
                        {
                            // Down on the last row (RowCount - 1) is left unhandled. With 20 rows,
                            // Down on row 19 returns before any search.
                            if (m_curRow == (spd1_Main.RowCount - 1))
                                return e.Handled;

                            spdSheet = spd1_Main;
                            SearchNextCell(ref m_SpdInfo, ref spdSheet, m_curRow, m_curCol, SearchDirection.Down, ref intRow, ref intCol);
                            spd1_Main = spdSheet;

                            if (intRow == m_curRow && intCol == m_curCol)
                            {
                                //基本情報部にフォーカスがあった場合で移動位置を見つけられなかった場合は移動しない
                                return e.Handled;
                            }

                            e.Handled = true;
                            HideEditor(true);

                            //次のセルを見つける
                            spd1_Main.SetActiveCell(intRow, intCol);
                            ShowEditor(intRow, intCol, true);
                        }

                        break;
                    case Keys.Left:
                        if ((e.Control == false && e.Alt == false && e.Shift == false))
                        {
                            // Left in the first column is left unhandled, so the editor keeps the
                            // key.
                            if (m_curCol == 0)
                                return e.Handled;

                            //カーソルが先頭だったら移動する
                            if (sender is GcTextBox)
                            {
                                GcTextBox t = (GcTextBox)sender;
                                // Moves to the previous cell only if the text box is read-only, or
                                // the caret sits at position 0 with nothing selected. Otherwise
                                // the method returns so Left moves the caret inside the text
                                // instead.
                                if (t.ReadOnly || (t.SelectionStart == 0 & t.SelectionLength == 0))
                                {
                                    // 移動する
                                }
                                else
                                {
                                    return e.Handled;
                                }
                            }
                            else if (sender is GcNumber)
                            {
                                GcNumber t = (GcNumber)sender;
                                // Same caret rule for numeric editors. Any other editor type skips
                                // these checks and always tries to move left.
                                if (t.ReadOnly || (t.SelectionStart == 0 & t.SelectionLength == 0))
                                {
                                    // 移動する
                                }
                                else
                                {
                                    return e.Handled;
                                }
                            }

                            // The search starts from m_curRow and m_curCol, not from the sender
                            // control, so those fields must describe the cell whose editor is
                            // open.
                            spdSheet = spd1_Main;
                            SearchNextCell(ref m_SpdInfo, ref spdSheet, m_curRow, m_curCol, SearchDirection.Left, ref intRow, ref intCol);
                            spd1_Main = spdSheet;

                            if (intRow == m_curRow && intCol == m_curCol)
                            {
                                //基本情報部にフォーカスがあった場合で移動位置を見つけられなかった場合は移動しない
                                return e.Handled;
                            }

                            e.Handled = true;
                            HideEditor(true);

                            //次のセルを見つける
                            spd1_Main.SetActiveCell(intRow, intCol);
                            ShowEditor(intRow, intCol, true);
                        }

                        break;
                    case Keys.Right:
                        if ((e.Control == false && e.Alt == false && e.Shift == false))
                        {
                            // The right edge is taken from ColCnt_Dsp, the displayed column count
                            // in m_SpdInfo. With 25 displayed columns, Right in column 24 is left
                            // unhandled.
                            if (m_curCol == (m_SpdInfo.ColCnt_Dsp - 1))
                                return e.Handled;

                            //カーソルが末尾だったら移動する
                            if (sender is GcTextBox)
                            {
                                GcTextBox t = (GcTextBox)sender;
                                // Right moves to the next cell only when the caret is after the
                                // last character with no selection, or the box is read-only. For
                                // text "ABC", the caret must be at 3. With the caret at 1, the
                                // method returns and the caret moves within the text.
                                if (t.ReadOnly || (t.SelectionStart == t.Text.Length && t.SelectionLength == 0))
                                {
                                    // 移動する
                                }
                                else
                                {
                                    return e.Handled;
                                }
                            }
                            else if (sender is GcNumber)
                            {
                                GcNumber t = (GcNumber)sender;
                                // Numeric editors follow the same end-of-text test, using the
                                // length of their displayed Text.
                                if (t.ReadOnly || (t.SelectionStart == t.Text.Length && t.SelectionLength == 0))
                                {
                                    // 移動する
                                }
                                else
                                {
                                    return e.Handled;
                                }
                            }

                            spdSheet = spd1_Main;
                            SearchNextCell(ref m_SpdInfo, ref spdSheet, m_curRow, m_curCol, SearchDirection.Right, ref intRow, ref intCol);
                            spd1_Main = spdSheet;

                            if (intRow == m_curRow && intCol == m_curCol)
                            {
                                //基本情報部にフォーカスがあった場合で移動位置を見つけられなかった場合は移動しない
                                return e.Handled;
                            }

                            e.Handled = true;
                            HideEditor(true);

                            //次のセルを見つける
                            spd1_Main.SetActiveCell(intRow, intCol);
                            ShowEditor(intRow, intCol, true);
                        }

                        break;
                    case Keys.I:
                        if (e.Control && e.Alt == false && e.Shift == false)
                        {
                            e.Handled = true;
                            // ChangeMenuEnabled is run for the current row before the menu item's
                            // Enabled flag is read. A non-zero result stops here, and any message
                            // it put into strErrMsg is shown by finally.
                            if (ChangeMenuEnabled(m_curRow, ref strErrMsg) != 0)
                            {
                                return e.Handled;
                            }

                            // The menu item's Click handler is invoked directly, so the shortcut
                            // does exactly what the menu does, and only when that item is enabled.
                            if (mnuRowIns.Enabled)
                            {
                                mnuRowIns_Click(mnuRowIns, null);
                            }
                        }

                        break;
                    case Keys.U:
                        if (e.Control && e.Alt == false && e.Shift == false)
                        {
                            // Ctrl+U follows the same steps as Ctrl+I: consume the key, refresh
                            // menu state for the current row, then run the up-move menu handler if
                            // it is enabled.
                            e.Handled = true;
                            if (ChangeMenuEnabled(m_curRow, ref strErrMsg) != 0)
                            {
                                return e.Handled;
                            }

                            // A disabled item leaves the key consumed but does nothing.
                            if (mnuRowUp.Enabled)
                            {
                                mnuRowUp_Click(mnuRowUp, null);
                            }
                        }
                        break;
                    case Keys.D:
                        if (e.Control && e.Alt == false && e.Shift == false)
                        {
                            // Ctrl+D refreshes menu state the same way and then runs the down-move
                            // handler when mnuRowDown is enabled.
                            e.Handled = true;
                            if (ChangeMenuEnabled(m_curRow, ref strErrMsg) != 0)
                            {
                                return e.Handled;
                            }

                            // The enabled test reads mnuRowDown, and the handler is then called
                            // with mnuRowUp as the sender argument.
                            if (mnuRowDown.Enabled)
                            {
                                mnuRowDown_Click(mnuRowUp, null);
                            }
                        }

                        break;
                    case Keys.F:
                        if (e.Control && e.Alt == false && e.Shift == false)
                        {
                            // Ctrl+F refreshes menu state for m_curRow and then runs the row-copy
                            // menu handler when it is enabled.
                            e.Handled = true;
                            if (ChangeMenuEnabled(m_curRow, ref strErrMsg) != 0)
                            {
                                return e.Handled;
                            }

                            // All four Ctrl shortcuts require that Alt and Shift are not pressed.
                            // Ctrl+Shift+F, for example, does nothing here.
                            if (mnuRowCopy.Enabled)
                            {
                                mnuRowCopy_Click(mnuRowCopy, null);
                            }
                        }

                        break;
                    // Every other key returns Handled unchanged, leaving it to the editor or
                    // caller.
                    default:

                        break;
                }
            }
            catch (Exception ex)
            {
                {
                    // Any exception becomes message text rather than propagating out of the key
                    // handler. The return value is then whatever Handled was when the error
                    // occurred.
                    ProjectData.SetProjectError(ex);
                    Exception exc = ex;
                    //エラー情報を取得
                    StackFrame sf = new StackTrace().GetFrame(0);

                    // Frame 0 of a new StackTrace is the method that builds it, so the message
                    // ends with this class and this method's name.
                    strErrMsg = exc.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
                    ProjectData.ClearProjectError();
                }
            }
            finally
            {
                // A binary, case-sensitive compare with the empty string: a message box appears
                // only when some text was stored.
                if (!StringType.StrCmp(strErrMsg, "", false).Equals(0))
                {
                    MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
            // Reached after a normal break. The result is true only when a move or shortcut above
            // set Handled.
            return e.Handled;
        }

        //*******************************************************************************
        //　処理概要   ：　設明テキストボックスを表示します
        //　引　数     ：　[Input] PI_CtrlName：カレントになっているコンポーネント
        //　　　　　　　　[Input] PI_row：スプレッド行位置
        //　　　　　　　　[Input] PI_col：スプレッド列位置
        //*******************************************************************************
        private void ShowSetumei(string PI_CtrlName, int PI_Row = -1, int PI_Col = -1)
        {
            // Filled by GetSpdFldIdx in the default branch. It stays 0 for every named control.
            int intSpdFldIdx = 0;
            // Second output of GetSpdFldIdx, which this method does not read.
            int intDummy = 0;

            // すべて空白状態に初期化する
            lblSetumei.Text = "";

            // カレントコントロールに合わせて表示する説明文を選択する
            switch (PI_CtrlName)
            {
                //----------------------------------------------------
                // 基本情報グループ
                //----------------------------------------------------
                //基本情報

                case var @case when @case == txtHtuNo.Name:
                    {
                        // The label is cleared first, and each case then writes exactly one text,
                        // so text from a previously focused control never remains.
                        lblSetumei.Text = "【発注No】新規時は自動採番されます。修正・削除時は対象の発注Noを入力します";
                        break;
                    }

                case var case1 when case1 == txtJyuNo.Name:
                    {
                        lblSetumei.Text = "【受注No】新規時のみ入力可能です。受注伝票からのリレー入力の場合に入力します。伝票登録後の変更はできません";
                        break;
                    }

                case var case2 when case2 == txtSirskCd.Name:
                    {
                        lblSetumei.Text = "【仕入先コード】新規時のみ必須項目です。伝票登録後の変更はできません";
                        break;
                    }

                // Both supplier-name boxes share one case and so show the same help text.
                case var case3 when case3 == txtSirskNm1.Name:
                case var case4 when case4 == txtSirskNm2.Name:
                    {
                        lblSetumei.Text = "【仕入先名１～２】仕入先コード入力時にマスタの内容で自動設定されます。伝票削除時以外は訂正入力も可能です";
                        break;
                    }

                case var case35 when case35 == pnlKakouFl.Name:
                    {
                        lblSetumei.Text = "【加工伝票区分】加工を選択すると、仕訳作成時や各種帳票作成時に加工伝票として処理されます";
                        break;
                    }

                case var case5 when case5 == txtDenYmd.Name:
                    {
                        lblSetumei.Text = "【発注日】必須項目です";
                        break;
                    }

                case var case6 when case6 == txtNoukiYmd.Name:
                    {
                        lblSetumei.Text = "【納入期日】発注日以降の日付のみ入力可能です。必須項目です";
                        break;
                    }

                case var case7 when case7 == txtTanCd.Name:
                    {
                        lblSetumei.Text = "【担当者】新規時は運用設定により仕入先の担当者か、ログオン担当者の何れかが初期設定されます。必須項目です";
                        break;
                    }

                case var case8 when case8 == txtGotantou.Name:
                    {
                        lblSetumei.Text = "【ご担当者名】先方(仕入先)の担当者の名前を入力します";
                        break;
                    }

                case var case9 when case9 == txtChokusoCd.Name:
                    {
                        lblSetumei.Text = "【直送先コード】任意項目です";
                        break;
                    }

                case var case10 when case10 == txtChokusoNm1.Name:
                    {
                        lblSetumei.Text = "【直送先名１】直送先コード入力時にマスタの内容で自動設定されます";
                        break;
                    }

                case var case11 when case11 == txtChokusoNm2.Name:
                    {
                        lblSetumei.Text = "【直送先名２】直送先コード入力時にマスタの内容で自動設定されます";
                        break;
                    }

                case var case12 when case12 == txtPostNo.Name:
                    {
                        lblSetumei.Text = "【直送先〒】直送先コード入力時にマスタの内容で自動設定されます";
                        break;
                    }

                case var case13 when case13 == txtAdr1.Name:
                    {
                        lblSetumei.Text = "【直送先住所１】直送先コード入力時にマスタの内容で自動設定されます";
                        break;
                    }

                case var case14 when case14 == txtAdr2.Name:
                    {
                        lblSetumei.Text = "【直送先住所２】直送先コード入力時にマスタの内容で自動設定されます";
                        break;
                    }

                case var case15 when case15 == txtTelNo.Name:
                    {
                        lblSetumei.Text = "【直送先TEL】直送先コード入力時にマスタの内容で自動設定されます";
                        break;
                    }

                case var case16 when case16 == txtTikuCd.Name:
                    {
                        lblSetumei.Text = "【地区】新規時は運用設定により仕入先の地区が初期設定されます";
                        break;
                    }

                case var case17 when case17 == txtKenmei.Name:
                    {
                        lblSetumei.Text = "【件名】入力しておくことで伝票検索時の条件にして絞り込むことができます";
                        break;
                    }

                case var case18 when case18 == txtTekiCd.Name:
                    {
                        lblSetumei.Text = "【摘要コード】事前に摘要マスタで登録しておいたコードを入力することで摘要文の入力の手間を省きます";
                        break;
                    }

                case var case19 when case19 == txtTekiNm1.Name:
                    {
                        lblSetumei.Text = "【摘要１】摘要コード入力時にマスタの内容で自動設定されます";
                        break;
                    }

                case var case20 when case20 == txtTekiNm2.Name:
                    {
                        lblSetumei.Text = "【摘要２】摘要コード入力時にマスタの内容で自動設定されます";
                        break;
                    }

                case var case36 when case36 == pnlGenkakeFl.Name:
                    {
                        lblSetumei.Text = "【現掛区分】変更すると、明細の伝区が対応するものに置き換わります";
                        break;
                    }

                case var case37 when case37 == pnlHtuState.Name:
                    {
                        lblSetumei.Text = "【状況】見積＝見積依頼 / 発注＝発注確定 / 失注＝発注取消 を意味しますので、適切にしてしてください";
                        break;
                    }

                case var case21 when case21 == btnMemo.Name:
                    {
                        lblSetumei.Text = "【メモ】メモ入力用の小画面が表示されます";
                        break;
                    }

                //ファイルパス

                case var case22 when case22 == lblFilePath.Name:
                    {
                        lblSetumei.Text = "【ファイルパス】この伝票と関連するファイル（仕入先からの見積書など）のパスです。参照ボタンから指定できます";
                        break;
                    }

                case var case23 when case23 == btnFileSansyo.Name:
                    {
                        lblSetumei.Text = "【ファイル　参照】ファイル選択画面を表示します";
                        break;
                    }

                case var case24 when case24 == btnFileClear.Name:
                    {
                        lblSetumei.Text = "【ファイル　クリア】指定されているファイルパスを指定無しにします";
                        break;
                    }

                case var case25 when case25 == chkDenchoUpload.Name:
                    {
                        lblSetumei.Text = "【電帳(pdf/png/bmp/jpg/jpeg/csv/txt)アップロード】チェックONで更新すると指定されているファイルをAzureストレージにアップロードします";
                        break;
                    }

                case var case26 when case26 == txtZeiSum.Name:
                    {
                        lblSetumei.Text = "【内/外税計】伝票毎消費税額が自動計算されます。伝票外税の場合のみ訂正入力可能です";
                        break;
                    }

                //----------------------------------------------------
                // ファンクションボタングループ
                //----------------------------------------------------

                case var case27 when case27 == btnF5.Name:
                    {
                        lblSetumei.Text = "【更新】伝票の新規登録 / 伝票の修正更新 / 伝票の削除 を行います。最終的にこのボタンを押さない限り、システムには反映されません";
                        break;
                    }

                case var case28 when case28 == btnF6.Name:
                    {
                        lblSetumei.Text = "【取消】入力/変更内容を破棄して伝票指定に戻ります";
                        break;
                    }

                case var case29 when case29 == btnF7.Name:
                    {
                        lblSetumei.Text = "【新規】新たな伝票を入力するためのモードに移行します";
                        break;
                    }

                case var case30 when case30 == btnF8.Name:
                    {
                        lblSetumei.Text = "【修正】既存の伝票を修正するためのモードに移行します";
                        break;
                    }

                case var case31 when case31 == btnF9.Name:
                    {
                        lblSetumei.Text = "【削除】既存の伝票を削除するためのモードに移行します";
                        break;
                    }

                case var case32 when case32 == btnF10.Name:
                    {
                        lblSetumei.Text = "【複写】この伝票をコピーして新規伝票の入力作業を行います";
                        break;
                    }

                case var case33 when case33 == btnF11.Name:
                    {
                        lblSetumei.Text = "【明細拡大】基本情報を小さくして明細情報を広げます";
                        break;
                    }

                case var case34 when case34 == btnF12.Name:
                    {
                        lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します";
                        break;
                    }

                //----------------------------------------------------
                // スプレッドグループ
                //----------------------------------------------------
                //カレントセルの位置関係なしにスプレッドに関する処理を行いたい場合は
                //範囲を絞ってからここにコードを記述。
                default:
                    {
                        // Any name that matches no header or function-button control is treated as
                        // a spreadsheet position. The field index is looked up from the PI_Row and
                        // PI_Col passed in.
                        GetSpdFldIdx(ref m_SpdInfo, PI_Row, PI_Col, ref intSpdFldIdx, ref intDummy);

                        // Field indexes with no case below leave the label empty, because it was
                        // cleared at the start.
                        switch (intSpdFldIdx)
                        {
                            case (int)fldId.DelCheck:
                                {
                                    lblSetumei.Text = "【行削除】この行を削除する場合はチェックをつけて下さい";
                                    break;
                                }

                            case (int)fldId.DEN_KBN:
                                {
                                    lblSetumei.Text = "【伝区】リストから選択して下さい";
                                    break;
                                }

                            case (int)fldId.NYUKA_KBN:
                                {
                                    lblSetumei.Text = "【入荷区分】発注数に対する仕入数の割合を、未納/一部/完納 として表示されます";
                                    break;
                                }

                            case (int)fldId.SYOHIN_CD:
                                {
                                    lblSetumei.Text = "【商品コード】摘要以外の伝区で必須入力です。入力することで他の項目を入力できるようになります";
                                    break;
                                }

                            // The three dimension fields share one text, as do the eight tolerance
                            // fields below.
                            case (int)fldId.SUNPO_D1:
                            case (int)fldId.SUNPO_D2:
                            case (int)fldId.SUNPO_D3:
                                {
                                    lblSetumei.Text = "【寸法】寸法を入力します";
                                    break;
                                }

                            case (int)fldId.SUNPO_L:
                                {
                                    lblSetumei.Text = "【長さ】長さを入力します";
                                    break;
                                }

                            // All eight tolerance columns, the plus/minus pairs and the length
                            // pair, map to the same help text.
                            case (int)fldId.KOUTAI_P1:
                            case (int)fldId.KOUTAI_M1:
                            case (int)fldId.KOUTAI_P2:
                            case (int)fldId.KOUTAI_M2:
                            case (int)fldId.KOUTAI_P3:
                            case (int)fldId.KOUTAI_M3:
                            case (int)fldId.KOUTAI_LP:
                            case (int)fldId.KOUTAI_LM:
                                {
                                    lblSetumei.Text = "【公差】公差を入力します";
                                    break;
                                }

                            case (int)fldId.SYOHIN_NM:
                                {
                                    lblSetumei.Text = "【品名】商品コード入力時にマスタの品名１が自動設定されます";
                                    break;
                                }

                            case (int)fldId.KIKAKU_CD:
                                {
                                    // The caption is built from gstrKIKAKU_TITLE, so the field
                                    // name shown inside the brackets follows that global title.
                                    lblSetumei.Text = "【" + gstrKIKAKU_TITLE + "】商品コード入力時にマスタの" + gstrKIKAKU_TITLE + "が自動設定されます";
                                    break;
                                }

                            case (int)fldId.SOUKO_CD:
                                {
                                    // The warehouse help appears only when warehouse use is set to
                                    // Ari. Otherwise the label stays empty for this column.
                                    if (gunyUSE_SOUKO != FKDef.genmKyokaKbn.Ari)
                                    {
                                        // 倉庫使用しない場合は何もしない
                                        break;
                                    }

                                    lblSetumei.Text = "【倉庫】商品ｺｰﾄﾞ入力時に担当者が所属する事業所の倉庫が自動設定されます。F1=倉庫別在庫一覧、F4、Space=倉庫参照";
                                    break;
                                }

                            case (int)fldId.NOUKI_YMD:
                                {
                                    // The line-level delivery-date help is shown only when detail
                                    // delivery dates are enabled. Otherwise the label stays blank.
                                    if (gkinoHTU_USE_NOUKIMEISAI == false)
                                    {
                                        // 明細納期入力不可の場合は何もしない
                                        break;
                                    }

                                    lblSetumei.Text = "【明細納期】ヘッダの納期が自動設定されますので、明細ごとに納期が異なる場合のみ訂正入力して下さい";
                                    break;
                                }

                            case (int)fldId.INSU:
                                {
                                    lblSetumei.Text = "【員数】入力すると金額が自動的に再計算されます。在庫数量の増減に関与します";
                                    break;
                                }

                            case (int)fldId.INSU_UNIT:
                                {
                                    lblSetumei.Text = "【員数単位】商品コード入力時にマスタの単位が自動設定されます";
                                    break;
                                }

                            case (int)fldId.JYURYO:
                                {
                                    lblSetumei.Text = "【重量】在庫重量の増減に関与します";
                                    break;
                                }

                            case (int)fldId.NOBE_LENG:
                                {
                                    lblSetumei.Text = "【延べ長さ】在庫長さの増減に関与します";
                                    break;
                                }

                            case (int)fldId.SURYO:
                                {
                                    lblSetumei.Text = "【発注数量】原価単価区分がPなら員数、Kなら重量が自動設定されます";
                                    break;
                                }

                            case (int)fldId.KAKAKU_KBN:
                                {
                                    lblSetumei.Text = "【原価単価区分】P=員数×単価、K=重量×単価、のいずれかを指定できます。この指定に応じて発注金額が自動計算されます";
                                    break;
                                }

                            case (int)fldId.TANKA:
                                {
                                    lblSetumei.Text = "【発注単価】商品コード入力時に運用設定や仕入先の単価種類などに応じて自動設定されます。F3=仕入単価履歴画面、F4(Space)=仕入単価計算画面";
                                    break;
                                }

                            case (int)fldId.KINGAKU:
                                {
                                    lblSetumei.Text = "【発注金額】自動的に計算されますので基本的には入力不要です";
                                    break;
                                }

                            case (int)fldId.MEMO:
                                {
                                    lblSetumei.Text = "【備考】この明細に関するコメント等を入力します";
                                    break;
                                }

                            case (int)fldId.GENKA_JYUNO:
                                {
                                    lblSetumei.Text = "【(明細)受注No＆受注行No】特定の受注に原価引当したい場合のみ入力します。F4(space)=受注明細検索画面";
                                    break;
                                }

                            case (int)fldId.CHK_MARK:
                                {
                                    lblSetumei.Text = "【チェックマーク】付箋代わりとして利用します";
                                    break;
                                }

                            case (int)fldId.CHOKU_KBN:
                                {
                                    lblSetumei.Text = "【直送区分】直送の場合はチェックをつけてください";
                                    break;
                                }

                            case (int)fldId.SYOHIN_KIND:
                                {
                                    lblSetumei.Text = "【商品種別】商品コード入力時にマスタの商品種別が自動設定されます";
                                    break;
                                }

                            case (int)fldId.KEISN_JYURYO:
                                {
                                    lblSetumei.Text = "【単位重量】寸法を入力すると自動計算されます";
                                    break;
                                }

                            case (int)fldId.ZEI_KBN:
                                {
                                    lblSetumei.Text = "【課税区分】商品コード入力時にマスタの売上用課税区分が自動設定されます";
                                    break;
                                }
                        }

                        // Exits the outer default after the inner field switch, whether or not a
                        // field case matched.
                        break;
                    }
            }
        }

        //*******************************************************************************
        //機　能： 伝票追加(No指定)初期化処理を行います
        //
        //引　数： なし
        //
        //戻り値： なし
        //
        //機能説明： 
        //*******************************************************************************
        private void SubModeAdd_1()
        {
            // Any error text from FK01_GetSaiban or from the catch block ends up here and is shown
            // at the end of finally.
            string strErrMsg = "";
            string strDenNo = "";
            // Control to focus once the form is shown. If it is still null, the focus falls back
            // to the next control from pnlKey.
            System.Windows.Forms.Control nextFocusObj = null;

            // All setup is inside try, so the finally block always shows the form and sets focus,
            // including after the early return below.
            try
            {
                #region 採番ファイル取得
                //DB接続済みなので委譲して情報取得
                if (FK01.FK01_GetSaiban(false, "0", m_KjnDate.DefaultDenYmd, ref m_Saiban.SAIBANHOU, ref m_Saiban.DATA_NO, ref m_Saiban.DEN_NO, ref strErrMsg, ref m_Saiban.MIN_NO, ref m_Saiban.MAX_NO) != 0)
                    return;
                #endregion

                #region 新規登録にセットするWK
                // Manual numbering leaves the voucher number blank and puts the cursor on it. Any
                // other numbering method fills in DEN_NO from the numbering data instead.
                if (m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku)
                {
                    //入力(固定)
                    strDenNo = "";
                    // With a manually entered number, the user types the number first, so it gets
                    // the focus.
                    nextFocusObj = txtHtuNo;
                }
                else
                {
                    // The number read from the numbering data is only displayed here. It is not
                    // changed by this routine.
                    strDenNo = Conversions.ToString(m_Saiban.DEN_NO);
                    // The order-number box gets focus only when the option gkinoHTU_USE_JYUNO is
                    // on and the box is a tab stop. Otherwise focus goes straight to the supplier
                    // code.
                    if (FK01.gkinoHTU_USE_JYUNO && txtJyuNo.TabStop)
                    {
                        nextFocusObj = txtJyuNo;
                    }
                    else
                    {
                        nextFocusObj = txtSirskCd;
                    }
                }
                #endregion

                #region 汎用初期設定

                //新規なので汎用クリア
                m_Target.Initialize();

                //伝票番号をｾｯﾄ(入力の場合は空)
                txtHtuNo.Text = strDenNo;
                // Each programmatic Text assignment is followed by clearing the Modified flag, so
                // the value set here does not register as a user edit.
                txtHtuNo.Modified = false;

                //受注番号を初期化
                txtJyuNo.Text = "";
                txtJyuNo.Modified = false;

                //仕入先情報(Dsc)の初期化
                txtSirskCd.Text = "";
                txtSirskCd.Modified = false;

                // Both supplier-related data holders are reset together with their text boxes, so
                // header data from an earlier voucher is not carried over.
                m_Sirsk.Initialize(false);
                m_Sihsk.Initialize(false);

                //仕入先名を初期化
                txtSirskNm1.Text = "";
                txtSirskNm2.Text = "";

                //内外税区分の初期化
                lblZeiKbn.Text = "";

                #endregion

                //モード変更
                SubChangeMode(MyMode.Add_1);

            }
            catch (Exception ex)
            {
                {
                    ProjectData.SetProjectError(ex);
                    Exception exc = ex;
                    //エラー情報を取得
                    StackFrame sf = new StackTrace().GetFrame(0);

                    strErrMsg = exc.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
                    ProjectData.ClearProjectError();
                }
            }
            finally
            {
                // Runs even when FK01_GetSaiban fails and the method returns. In that case
                // SubChangeMode has not been called and nextFocusObj is still null.
                try
                {
                    // 画面を表示
                    Show();

                    //処理終了時の各フィールドの初期フォーカスを設定
                    if (nextFocusObj != null && nextFocusObj.Enabled)
                    {
                        // Focus goes to the chosen control only when it exists and is enabled. A
                        // disabled box cannot take focus, which is why there is a fallback.
                        nextFocusObj.Focus();
                    }
                    else
                    {
                        // Fallback: let Com09 move focus to the next control starting from pnlKey.
                        Com09.SetFocusToNextControl(this, pnlKey, true, true, true);
                    }
                    // The reference is dropped once focus is set, so the local does not hold the
                    // control.
                    nextFocusObj = null;
                }
                catch (Exception ex)
                {
                    {
                        // Errors while showing the form or setting focus are swallowed, so the
                        // pending error message below is still displayed.
                        ProjectData.SetProjectError(ex);
                        Exception exc = ex;
                        ProjectData.ClearProjectError();
                    }
                }

                // Shows any message from the numbering lookup or the main catch block. It uses the
                // same empty-string test as the key handler.
                if (!Operators.CompareString(strErrMsg, "", false).Equals(0))
                {
                    MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        //*******************************************************************************
        //機　能： 伝票変更時の初期化処理を行います
        //
        //引　数： (In)PI_Mode=編集モード
        //
        //戻り値： なし
        //
        //機能説明:
        //*******************************************************************************
        private void SubModeEdit_1(MyMode PI_Mode)
        {
            // Error text from the catch block, shown after the form is displayed and focused.
            string strErrMsg = "";
            System.Windows.Forms.Control nextFocusObj = null;

            try
            {
                #region 汎用クリア

                // Header fields are cleared only when coming from a mode other than Edit_1 or
                // Delete_1. Switching between edit and delete keeps whatever the user already
                // typed. m_Mode is read here before SubChangeMode is called.
                if (m_Mode != MyMode.Edit_1 && m_Mode != MyMode.Delete_1)
                {
                    //汎用クリア
                    m_Target.Initialize();
                    //伝票番号を初期化
                    txtHtuNo.Text = "";
                    txtHtuNo.Modified = false;

                    //受注番号を初期化
                    txtJyuNo.Text = "";
                    txtJyuNo.Modified = false;

                    //仕入先情報(Dsc)の初期化
                    txtSirskCd.Text = "";
                    txtSirskCd.Modified = false;

                    m_Sirsk.Initialize(false);
                    m_Sihsk.Initialize(false);

                    //仕入先名を初期化
                    txtSirskNm1.Text = "";
                    txtSirskNm2.Text = "";

                    //内外税区分を初期化
                    lblZeiKbn.Text = "";

                }
                #endregion

                //伝票番号入力にフォーカスを移す
                nextFocusObj = txtHtuNo;

                // The mode change happens after the clearing step, and after nextFocusObj is set
                // to the voucher-number box, which is the entry point in both edit and delete
                // modes.
                SubChangeMode(PI_Mode);

            }
            catch (Exception ex)
            {
                {
                    ProjectData.SetProjectError(ex);
                    Exception exc = ex;
                    //エラー情報を取得
                    StackFrame sf = new StackTrace().GetFrame(0);

                    strErrMsg = exc.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
                    ProjectData.ClearProjectError();
                }
            }
            finally
            {
                // As in SubModeAdd_1, the form is always shown and focused, and any failure in
                // this step is swallowed.
                try
                {
                    // 画面を表示
                    Show();

                    // If the voucher-number box is disabled, focus falls back to the next control
                    // from pnlKey.
                    if (nextFocusObj != null && nextFocusObj.Enabled)
                    {
                        nextFocusObj.Focus();
                    }
                    else
                    {
                        // The fallback starts its search from pnlKey, matching the new-voucher
                        // routine.
                        Com09.SetFocusToNextControl(this, pnlKey, true, true, true);
                    }
                    nextFocusObj = null;
                }
                catch (Exception ex)
                {
                    {
                        ProjectData.SetProjectError(ex);
                        Exception exc = ex;
                        ProjectData.ClearProjectError();
                    }
                }

                // Shows the message captured by the catch block, if any, after the form is
                // visible.
                if (!Operators.CompareString(strErrMsg, "", false).Equals(0))
                {
                    MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }
    }
}
