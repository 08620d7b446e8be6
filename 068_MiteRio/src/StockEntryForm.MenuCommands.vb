' Implements the detail grid's right-click commands and the function-key handlers for a stock
' entry form that shares its state with the other parts of the class. A logical detail line spans
' m_SpdInfo.DanSuu sheet rows, and m_curRow is the sheet row the user is on. So each grid command
' first rounds m_curRow down to the line's first row, then inserts, copies or swaps whole blocks
' of DanSuu rows. After that it calls SpdReNumber, puts the editor back on a cell and enables the
' update button. The F5–F11 overrides pass control to this class's mode methods, and the
' initial-setup routines set input limits and build the grid's named cell styles.
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Partial Public Class StockEntryForm

    Inherits FRM_COM01_001

#Region "定数宣言"

    ' スプレッドに設定する名前付きスタイル
#End Region

#Region "変数宣言(モジュールレベル)"

#End Region

#Region "コントロール"

#End Region

#Region "メニュー押しイベント"

#Region "右クリックメニュー：明細行をコピーして挿入する"
    'right click menu

    Private Sub mnuRowCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRowCopy.Click
        ' Stays empty unless the Catch block fills it, so the Finally block shows a message only
        ' after an exception; the early Exit Sub below leaves it empty and shows nothing.
        Dim ErrMsg As String = ""

        Try

            Dim p_AddNewRow As Integer

            ' Rounds down to the first sheet row of the current detail line, e.g. DanSuu = 2 and
            ' m_curRow = 5 gives 5 - (5 Mod 2) = 4.
            p_AddNewRow = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            ' Row 0 means the cursor is on the first line, which has no line above to copy from,
            ' so the command does nothing.
            If p_AddNewRow = 0 Then Exit Sub

            ' Inserts a blank line at the current line's position, which pushes the current line
            ' down by DanSuu rows, and then renumbers the lines to match.
            SpdAddNewRow(p_AddNewRow)
            SpdReNumber()

            Dim dmylp As New DefaultSheetDataModel

            ' Copies the DanSuu sheet rows of the line above into the new line, and the -1 columns
            ' take whole rows. This must come after SpdAddNewRow, or it would overwrite the
            ' current line.
            CType(ItemSpread.ActiveSheet.Models.Data, DefaultSheetDataModel).Copy(p_AddNewRow - m_SpdInfo.DanSuu, -1, p_AddNewRow, -1, m_SpdInfo.DanSuu, -1)

            ' After the whole-row copy, these fields of the new line are reset to 0 or an empty
            ' string, so those values are not carried over from the source line; each field's
            ' sheet row is p_AddNewRow plus the field's Dan offset.
            With m_SpdInfo.Fld(28)
                SpdComm.SetCellValue_Integer(spd1_Main, p_AddNewRow + .Dan, .Retu, 0)
            End With

            With m_SpdInfo.Fld(2)
                SpdComm.SetCellValue_String(spd1_Main, p_AddNewRow + .Dan, .Retu, "")
            End With
            With m_SpdInfo.Fld(3)
                SpdComm.SetCellValue_String(spd1_Main, p_AddNewRow + .Dan, .Retu, "")
            End With

            With m_SpdInfo.Fld(45)
                SpdComm.SetCellValue_Integer(spd1_Main, p_AddNewRow + .Dan, .Retu, 0)
            End With

            With m_SpdInfo.Fld(44)
                SpdComm.SetCellValue_Integer(spd1_Main, p_AddNewRow + .Dan, .Retu, 0)
            End With

            With m_SpdInfo.Fld(43)
                SpdComm.SetCellValue_Integer(spd1_Main, p_AddNewRow + .Dan, .Retu, 0)
            End With

            With m_SpdInfo.Fld(46)
                SpdComm.SetCellValue_Integer(spd1_Main, p_AddNewRow + .Dan, .Retu, 0)
            End With

            With m_SpdInfo.Fld(47)
                SpdComm.SetCellValue_Integer(spd1_Main, p_AddNewRow + .Dan, .Retu, 0)
            End With

            ' Passes the new line's first row with True; runs after the copied values and resets
            ' are in place, so the line's input state is set from its final contents.
            SpdInput_On_Denku(p_AddNewRow, True)

            HideEditor(True)
            ' Closes any open editor and reopens it on field 4 of the new line, using that field's
            ' row offset and column.
            ShowEditor(p_AddNewRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu, True, False)

            '合計行を描画
            RefreshTotal(-1)

            '行状態表示をセット
            SpdSetCellState_OneLine(p_AddNewRow)

            '更新ボタンを可能状態にする
            ChangeKosinBtnStateToCanUse()

        Catch ex As Exception

            ' Frame 0 is this handler, so the message names the class and method where the error
            ' was caught, below the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name


        Finally

            ' Runs on success, on failure and on the early Exit Sub; a dialog appears only when
            ' the Catch block set ErrMsg.
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try


    End Sub

#End Region

#Region "右クリックメニュー：明細行を挿入"
    ''' <summary>
    ''' Inserts an empty detail line above the current one with no copying. Unlike the copy command
    ''' it has no first-line check, so it also inserts at row 0.
    ''' </summary>
    Private Sub mnuRowIns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRowIns.Click
        Dim ErrMsg As String = ""

        Try

            Dim p_AddNewRow As Integer

            ' Same rounding as the copy command, e.g. DanSuu = 3 and m_curRow = 7 gives 6.
            p_AddNewRow = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            SpdAddNewRow(p_AddNewRow)
            SpdReNumber()

            HideEditor(True)
            ShowEditor(p_AddNewRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu, True, False)

            '合計行を描画
            RefreshTotal(-1)

            '更新ボタンを可能状態にする
            ChangeKosinBtnStateToCanUse()

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name


        Finally

            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try


    End Sub
#End Region

#Region "右クリックメニュー：1行上に移動"
    ''' <summary>
    ''' Moves the current detail line up by swapping its DanSuu sheet rows with those of the line
    ''' above, then keeps the editor on the same cell of the moved line.
    ''' </summary>
    Private Sub mnuRowUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRowUp.Click
        Dim ErrMsg As String = ""

        Try

            Dim p_RowOffset As Integer
            p_RowOffset = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            ' Swaps two blocks of DanSuu rows across all columns (-1), e.g. DanSuu = 2 and
            ' m_curRow = 5 swaps rows 4–5 with rows 2–3.
            spd1_Main.SwapRange(p_RowOffset, -1, p_RowOffset - m_SpdInfo.DanSuu, -1, m_SpdInfo.DanSuu, -1, False)

            SpdReNumber()

            HideEditor(True)
            ' Uses m_curRow rather than the rounded offset, so the editor keeps its row within the
            ' line and its column: in the example above it goes from row 5 to row 3.
            ShowEditor(m_curRow - m_SpdInfo.DanSuu, m_curCol, True, False)

            '更新ボタンを可能状態にする
            ChangeKosinBtnStateToCanUse()

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name


        Finally

            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try


    End Sub
#End Region

#Region "右クリックメニュー：1行下に移動"
    ''' <summary>
    ''' Mirror of the move-up command: swaps the current line's rows with the next line's block and
    ''' moves the editor down by DanSuu rows.
    ''' </summary>
    Private Sub mnuRowDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRowDown.Click
        Dim ErrMsg As String = ""

        Try


            Dim p_RowOffset As Integer
            p_RowOffset = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            ' With DanSuu = 2 and m_curRow = 5, rows 4–5 swap with rows 6–7 across all columns.
            spd1_Main.SwapRange(p_RowOffset, -1, p_RowOffset + m_SpdInfo.DanSuu, -1, m_SpdInfo.DanSuu, -1, False)

            SpdReNumber()

            HideEditor(True)
            ' Keeps the row within the line and the column, e.g. from row 5 to row 7.
            ShowEditor(m_curRow + m_SpdInfo.DanSuu, m_curCol, True, False)

            '更新ボタンを可能状態にする
            ChangeKosinBtnStateToCanUse()


        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name


        Finally

            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try


    End Sub
#End Region


#Region "右クリックメニュー：入力ヒント"
    ''' <summary>
    ''' Builds a fixed multi-section help text about the grid's keyboard shortcuts and right-click
    ''' commands, then shows it in a plain dialog.
    ''' </summary>
    Private Sub mnuHint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHint.Click
        Dim p_Msg As String = ""

        p_Msg = "【倉庫別在庫一覧】" & ControlChars.CrLf &
                "  ・商品コード入力済みの行で、Ctrl＋S キーを押すか、もしくは、" & ControlChars.CrLf &
                "  　行ヘッダを右クリック→倉庫別在庫一覧 で、その商品の倉庫別の" & ControlChars.CrLf &
                "  　在庫を確認できます。" & ControlChars.CrLf

        p_Msg = p_Msg &
                ControlChars.CrLf &
                "【受注No/受注行No】" & ControlChars.CrLf &
                "  ・直接手入力はできません。" & ControlChars.CrLf &
                "  ・商品入力時に直前行の受注No/受注行Noが自動セットされますので、" & ControlChars.CrLf &
                "    変更したい場合は Space もしくは F4 キーで受注明細検索画面から選択して" & ControlChars.CrLf &
                "    下さい。" & ControlChars.CrLf &
                "  ・クリアしたい場合は Delete キーを押して下さい。" & ControlChars.CrLf

        p_Msg = p_Msg &
                ControlChars.CrLf &
                "【前行コピー】" & ControlChars.CrLf &
                "  ・品名、備考のセルで、Ctrl＋F キーを押すと、一つ上の行の内容を" & ControlChars.CrLf &
                "  　コピー入力できます。" & ControlChars.CrLf

        p_Msg = p_Msg &
                ControlChars.CrLf &
                "【行の挿入】" & ControlChars.CrLf &
                "  ・最終行以外のセルで、Ctrl＋I キーを押すか、もしくは、" & ControlChars.CrLf &
                "  　行ヘッダを右クリック→行の挿入 で、新規入力行を挿入します。" & ControlChars.CrLf

        p_Msg = p_Msg &
                ControlChars.CrLf &
                "【行を上に移動】" & ControlChars.CrLf &
                "  ・先頭行以外のセルで、Ctrl＋U キーを押すか、もしくは、" & ControlChars.CrLf &
                "  　行ヘッダを右クリック→行を上に移動 で、行ごと上に移動できます。" & ControlChars.CrLf

        p_Msg = p_Msg &
                ControlChars.CrLf &
                "【行を下に移動】" & ControlChars.CrLf &
                "  ・最終行以外のセルで、Ctrl＋D キーを押すか、もしくは、" & ControlChars.CrLf &
                "  　行ヘッダを右クリック→行を下に移動 で、行ごと下に移動できます。"

        ' MessageBoxIcon.None shows the hint with no icon, which sets it apart from the
        ' exclamation dialogs used for errors.
        MessageBox.Show(p_Msg, "明細の入力ヒント", MessageBoxButtons.OK, MessageBoxIcon.None)

    End Sub
#End Region

#End Region

#Region "共通ボタン押しイベント"

#Region "スーパークラスの「F5:登録、更新、削除」メソッドをオーバーライド"
    ''' <summary>
    ''' Does the data work only in the three confirmation modes (add, edit, delete confirm); in any
    ''' other m_Mode the F5 key does nothing here.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

        Select Case m_Mode

            Case MyMode.Add_2 '(登録確認)
                SubDataInsert()

            Case MyMode.Edit_2 '(更新確認)
                SubDataUpdate()

            Case MyMode.Delete_2 '(削除確認)
                SubDataDelete()

        End Select

    End Sub
#End Region

#Region "スーパークラスの「F6:戻る」メソッドをオーバーライド"
    ''' <summary>
    ''' F6 returns the form to its initial mode through SubModeInit.
    ''' </summary>
    Protected Overrides Sub SubF6Syori()

        SubModeInit()

    End Sub
#End Region

#Region "F7のボタンが押された時にしたい処理をオーバーライド"
    ''' <summary>
    ''' F7 starts the first step of add mode.
    ''' </summary>
    Protected Overrides Sub SubF7Syori()

        SubModeAdd_1()

    End Sub
#End Region

#Region "F8のボタンが押された時にしたい処理をオーバーライド"
    ''' <summary>
    ''' F8 and F9 both go through SubModeEdit_1 and differ only in the mode they pass, edit or
    ''' delete, so the same record-selection step serves both.
    ''' </summary>
    Protected Overrides Sub SubF8Syori()

        SubModeEdit_1(MyMode.Edit_1)

    End Sub
#End Region

#Region "F9のボタンが押された時にしたい処理をオーバーライド"
    Protected Overrides Sub SubF9Syori()

        SubModeEdit_1(MyMode.Delete_1)


    End Sub
#End Region

#Region "F10のボタンが押された時にしたい処理をオーバーライド"
    ''' <summary>
    ''' F10 switches into the mode that adds a new record by copying an existing one.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()

        EnterCopyAddMode()

    End Sub
#End Region

#Region "F11のボタンが押された時にしたい処理をオーバーライド"

    ''' <summary>
    ''' Left empty on purpose, so F11 does nothing on this form.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()

        'なし

    End Sub
#End Region

#End Region

#Region "初期処理"

#Region "キーテキストボックスとデータテキストボックスの入力可能桁数をセット"
    ''' <summary>
    ''' Sets input limits on the key and header text boxes and drag-and-drop behaviour on the child
    ''' controls of two group boxes.
    ''' </summary>
    Private Sub SetNrmCtlProperty()

        '納入倉庫CD
        txtNyuSoukoCd.MaxLength = 4
        '出荷元倉庫CD
        txtSyuSoukoCd.MaxLength = 4
        '伝票日付
        With txtDenYmd
            ' The date range is given as strings through the orgMinValue and orgMaxValue
            ' properties; the same bounds are used for the editor date below.
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        '担当者
        txtTanCd.MaxLength = 4
        '摘要コード
        txtTekiCd.MaxLength = 7
        '摘要名１
        txtTekiNm1.MaxLength = 20
        '摘要名2
        txtTekiNm2.MaxLength = 20
        '入力／直前更新者
        With txtEditorYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        ' Applied to the key group and the header group.
        InitChildCtrlAllowDrop(grpKey)
        InitChildCtrlAllowDrop(HeaderGroupBox)

    End Sub
#End Region

#Region "スプレッドの名前付きスタイルを設定"

    ''' <summary>
    ''' Registers every named style the detail grid uses. It returns 0 only if all registrations
    ''' succeed; otherwise it returns -255, and PO_ErrMsg holds the message from the failing helper
    ''' or from the exception.
    ''' </summary>
    Private Function SpdMakeNamedStyle(ByRef PO_ErrMsg As String) As Integer

        ' Set to failure first, so every Exit Function below and the Catch path return -255
        ' without any further assignment.
        SpdMakeNamedStyle = -255

        Try

            Dim p_Result As Integer
            Dim p_KetaSyosu As Integer
            Dim p_Min, p_Max As Decimal

            PO_ErrMsg = ""

            ' チェックボックス
            p_Result = SpdComm.AddNamedStyle_CheckBox(ItemSpread, C_STYLENAME_CHK, PO_ErrMsg, False, CellHorizontalAlignment.Center, CellVerticalAlignment.Center)
            ' Each helper result is checked right away and the first non-zero result stops the
            ' function, so the styles after the failing one are never registered.
            If p_Result <> 0 Then Exit Function
            p_Result = SpdComm.AddNamedStyle_Text(ItemSpread, C_STYLENAME_TEXT, PO_ErrMsg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center)  ' テキスト
            If p_Result <> 0 Then Exit Function
            p_Result = SpdComm.AddNamedStyle_Text(ItemSpread, C_STYLENAME_TEXT_MID, PO_ErrMsg, 255, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center)  ' テキスト(中央寄せ)
            If p_Result <> 0 Then Exit Function

            p_Result = SpdComm.AddNamedStyle_Text(ItemSpread, C_STYLENAME_TEXT_RIGHT, PO_ErrMsg, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center)  ' テキスト(右寄せ)
            If p_Result <> 0 Then Exit Function

            p_Result = SpdComm.AddNamedStyle_DateTime(ItemSpread, C_STYLENAME_YMD, PO_ErrMsg, CType(1, DateTimeFormat), True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center) ' 日付
            If p_Result <> 0 Then Exit Function

            '金額の桁数定義

            p_Result = SpdComm.AddNamedStyle_Currency(ItemSpread, C_STYLENAME_KIN, 0, -999999999, 9999999999, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CType(2, LeadingZero))
            If p_Result <> 0 Then Exit Function
            p_Result = SpdComm.AddNamedStyle_Currency(ItemSpread, C_STYLENAME_INTEGER, 0, -999999999, 999999999, False, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CType(2, LeadingZero))
            If p_Result <> 0 Then Exit Function
            p_Result = SpdComm.AddNamedStyle_Currency(ItemSpread, C_STYLENAME_INTEGER_HIDE_ZERO, 0, -999999999, 999999999, False, PO_ErrMsg, False, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CType(1, LeadingZero))
            If p_Result <> 0 Then Exit Function


            '数量の桁数定義
            p_Result = SpdComm.AddNamedStyle_Currency(ItemSpread, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, -9999999, 9999999, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CType(2, LeadingZero))
            If p_Result <> 0 Then Exit Function
            p_Result = SpdComm.AddNamedStyle_Currency(ItemSpread, C_STYLENAME_JUR, gKetaJUR_SYOSU_DISP, -9999999, 9999999, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CType(2, LeadingZero))
            If p_Result <> 0 Then Exit Function
            p_Result = SpdComm.AddNamedStyle_Currency(ItemSpread, C_STYLENAME_NAGASA, gKetaNAGASA_SYOSU_DISP, -9999999, 9999999, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CType(2, LeadingZero))
            If p_Result <> 0 Then Exit Function


            ' Takes the larger of the two decimal-place settings, so the combined quantity style
            ' can show either value at full precision, e.g. 2 and 3 give 3.
            p_KetaSyosu = gKetaSUR_SYOSU_DISP
            If gKetaJUR_SYOSU_DISP > gKetaSUR_SYOSU_DISP Then p_KetaSyosu = gKetaJUR_SYOSU_DISP

            p_Min = -9999999
            p_Max = 9999999
            p_Result = SpdComm.AddNamedStyle_Currency(ItemSpread, C_STYLENAME_NSK_SUR, p_KetaSyosu, p_Min, p_Max, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CType(2, LeadingZero))
            If p_Result <> 0 Then Exit Function

            '単価の桁数定義
            p_Result = SpdComm.AddNamedStyle_Currency(ItemSpread, C_STYLENAME_TANKA, gKetaTANKA_SYOSU_DISP, -999999999, 999999999, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CType(2, LeadingZero))
            If p_Result <> 0 Then Exit Function

            p_Result = SpdComm.AddNamedStyle_Currency(ItemSpread, C_STYLENAME_SUNPOU, 2, 0, 999999.99, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CType(2, LeadingZero))
            If p_Result <> 0 Then Exit Function

            p_Result = SpdComm.AddNamedStyle_Currency(ItemSpread, C_STYLENAME_HIJYU, 6, 0, 9999.999999, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CType(2, LeadingZero))
            If p_Result <> 0 Then Exit Function

            p_Result = SpdComm.AddNamedStyle_Currency(ItemSpread, C_STYLENAME_METUKE, 3, 0, 9.999, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CType(2, LeadingZero))
            If p_Result <> 0 Then Exit Function

            p_Result = SpdComm.AddNamedStyle_Currency(ItemSpread, C_STYLENAME_TANIJUR, 6, 0, 999999.999999, True, PO_ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, CType(2, LeadingZero))
            If p_Result <> 0 Then Exit Function

            ' Reached only after every style registered with result 0.
            SpdMakeNamedStyle = 0

        Catch ex As Exception

            ' The return value stays -255 here, and the caller gets the exception text plus this
            ' method's class and name through PO_ErrMsg.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name


        End Try

    End Function

#End Region

#End Region


End Class
