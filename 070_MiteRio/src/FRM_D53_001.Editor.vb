' Manages the floating in-cell editors of the detail spread: SetEditor picks and configures a
' control for the current cell's field index, EditorUpdateFromCell loads the cell value into it,
' ResizeEditor lays it over the cell, and CellUpdateFromEditor writes the edited value back and
' runs the dependent line updates. The shared state is m_curEditor together with m_curRow and
' m_curCol. SetEditor stores the field index in the editor's Tag and CellUpdateFromEditor reads it
' back, so SetEditor must run before a value can be committed. HideEditor commits before hiding
' and then clears m_curEditor. ProcessDialogKey redirects Tab on the editors, and the other four
' methods report exceptions in a message box titled C_GAMEN_NAME instead of rethrowing.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports FarPoint.Win.Spread


Partial Public Class FRM_D53_001
    Inherits MiteRio.FRM_COM01_001

    '================================================================================
    ' 部品共通事項
    '================================================================================

    '--------------------------------------------------------------------------------
    ' 定数
    '--------------------------------------------------------------------------------

    '--------------------------------------------------------------------------------
    ' 変数
    '--------------------------------------------------------------------------------

    '--------------------------------------------------------------------------------
    ' コントロール
    '--------------------------------------------------------------------------------

    '--------------------------------------------------------------------------------
    ' コントロールをエディタ取り込み
    '
    '   カレントセルに対応する項目入力エディタのアドレスを取り込んで作成する
    '   このときエディタに初期値を取り込む
    '
    '   操作中セル移動後にカレントセルに応じてその都度呼び出し
    '--------------------------------------------------------------------------------
    Private Sub SetEditor()
        ' Filled only by the Catch block or by an explicit error, and the Finally block shows it
        ' when it is not empty, so errors are reported to the user rather than propagated to the
        ' caller.
        Dim strERR As String = ""

        Dim TagNum As Integer
        Dim TagNum_Dan As Integer
        Dim blnEditable As Boolean = False

        Try
            ' Cleared first, so a negative cell position, a locked cell or an unmapped field index
            ' leaves no editor chosen; the other editor methods test m_curEditor for Nothing and
            ' then do nothing.
            m_curEditor = Nothing

            ' A negative row or column means there is no current cell.
            If m_curRow < 0 OrElse m_curCol < 0 Then
                Exit Sub
            End If

            '--------------------------------------------------
            ' 行左列からスプレッド情報項番(Dan、Retu)を取得する
            SpdComm2.GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, TagNum, TagNum_Dan)

            ' 編集可能状態取得
            blnEditable = SpdComm.GetCellState_Editable(spd1_Main, m_curRow, m_curCol)

            With m_SpdInfo.Fld(1)
                Dim CHECK As String
                CHECK = SpdComm.GetCellValue_String(spd1_Main, TagNum_Dan + .Dan, .Retu)
            End With

            ' Each case maps field indexes to one editor control and applies only when the cell is
            ' editable. An index not listed, or a locked cell, leaves m_curEditor as Nothing.
            Select Case TagNum

                Case 1      '品コード
                    If blnEditable Then

                        ' エディタに設定
                        With txtEditorStr_Cd
                            ' Product code field: at most 14 characters, spaces allowed at both
                            ' ends, and the IME disabled.
                            .MaxLength = 14
                            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = AllowSpace.Both
                            .ImeMode = System.Windows.Forms.ImeMode.Disable

                            ' サイドボタンの設定
                            .SideButtons(0).Visible = ButtonVisibility.ShowAlways
                            .ReadOnly = True                        ' マニュアル操作時にドロップダウン不可とする
                            ' The side button stays enabled even though the text is read-only, so
                            ' the button is the route for setting a code.
                            .SideButtons(0).Enabled = True

                        End With

                        m_curEditor = txtEditorStr_Cd

                    End If

                ' These indexes are the button fields whose caption CellUpdateFromEditor sets to
                ' 詳細 or blank, depending on the quantity field one index above each.
                Case 12, 14, 19, 21, 23

                    If blnEditable Then
                        m_curEditor = btnEditor
                    End If

                ' Field 17 uses its own button, and ProcessDialogKey treats it the same way as
                ' btnEditor.
                Case 17

                    If blnEditable Then
                        m_curEditor = btnEditor_Seibi
                    End If

                ' All numeric fields share one editor. Each time, it is set to accept 0 to
                ' 9999999, with input digits given by 7 and gKetaSUR_SYOSU_DISP and the display
                ' grouped with ",".
                Case 10, 13, 15, 16, 18, 20, 22, 24

                    If blnEditable Then

                        ' エディタに設定
                        With txtEditorNum
                            .MinValue = 0
                            .MaxValue = 9999999
                            .SetInputFields(7, gKetaSUR_SYOSU_DISP, "")
                            .SetDisplayFields(gKetaSUR_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With

                        m_curEditor = txtEditorNum

                    End If

                ' The date editor is used as it is already configured; no properties are set here.
                Case 7

                    If blnEditable Then

                        m_curEditor = txtEditorYmd

                    End If

                Case 11

                    If blnEditable Then

                        ' エディタに設定
                        With txtEditorStr_Nm
                            ' Name field: up to 40 characters, with the IME switched to Hiragana
                            ' and no side button.
                            .MaxLength = 40
                            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = AllowSpace.Both
                            .ImeMode = System.Windows.Forms.ImeMode.Hiragana

                            .SideButtons(0).Visible = ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With

                        m_curEditor = txtEditorStr_Nm

                    End If

            End Select

            ' Dropping is enabled only when the side button is visible. With the settings above,
            ' that is the code editor (ShowAlways) and not the name editor (NotShown).
            If m_curEditor Is txtEditorStr_Cd Or m_curEditor Is txtEditorStr_Nm Then
                Dim txtTmp As Ctl_GcColorText = CType(m_curEditor, Ctl_GcColorText)
                If txtTmp.SideButtons.Count > 0 Then
                    If txtTmp.SideButtons(0).Visible <> ButtonVisibility.NotShown Then
                        txtTmp.DropDown.AllowDrop = True
                    End If
                End If
            End If

            ' 入力欄Idx(定数 C_INPUTIDX_???) を入れておく
            If m_curEditor IsNot Nothing Then
                ' Stores the field index so CellUpdateFromEditor knows which spread field the
                ' editor belongs to without recomputing it from the cell position.
                m_curEditor.Tag = TagNum
            End If

        Catch ex As Exception
            ' GetFrame(0) is this method's own frame, so the message names this class and method
            ' rather than the place deeper down where the exception arose.
            Dim stkTrace As New StackTrace
            Dim stkFrame As StackFrame = stkTrace.GetFrame(0)
            strERR = ex.Message & vbCrLf & vbCrLf _
                   & stkFrame.GetMethod.ReflectedType.ToString & vbCrLf _
                   & stkFrame.GetMethod.Name
        Finally
            ' The message is shown here and not rethrown, so the caller carries on as if the
            ' method had completed.
            If strERR <> "" Then
                MessageBox.Show(strERR _
                                , C_GAMEN_NAME _
                                , MessageBoxButtons.OK _
                                , MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '--------------------------------------------------------------------------------
    ' エディタ上にカレントセルの内容を転送
    '
    '   カレントセルの項目Idx(TagNum)に対応するスプシフィールドの値をエディタへ転送する.
    '--------------------------------------------------------------------------------
    Private Sub EditorUpdateFromCell()
        Dim strERR As String = ""

        Dim TagNum As Integer
        Dim TagNum_Dan As Integer

        Dim vNum As Decimal
        Dim vSignItem As ValueSignControl

        Try
            ' 編集した項目が無い場合は何もしない

            If m_curEditor Is Nothing Then
                ' There is nothing to load when SetEditor chose no editor for the current cell.
                Exit Sub
            End If


            ' 行左列からスプレッド情報項番(Dan、Retu)を取得する

            SpdComm2.GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, TagNum, TagNum_Dan)

            ' エディタのTagより項目を判定し、対応スプシフィールドの
            ' 値をエディタへ設定

            Select Case True

                ' 文字列エディタ
                Case TypeOf m_curEditor Is Ctl_GcColorText

                    ' The editor's type, not TagNum, decides how the cell is read. Modified is
                    ' reset after loading so that CellUpdateFromEditor writes back only what the
                    ' user actually changes.
                    With CType(m_curEditor, Ctl_GcColorText)
                        .Text = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                        .Modified = False
                    End With

                ' 数値エディタ
                Case TypeOf m_curEditor Is Ctl_GcColorNum

                    vNum = SpdComm.GetCellValue_Decimal(spd1_Main, m_curRow, m_curCol)

                    ' Only field 10 has a sign rule: a stored value of exactly -1 sets ValueSign
                    ' to Negative, and any other value sets NoControl. For other numeric fields
                    ' vSignItem is never assigned, so ValueSign receives the enum's default value.
                    If TagNum = 10 Then
                        If vNum = -1 Then
                            vSignItem = ValueSignControl.Negative
                        Else
                            vSignItem = ValueSignControl.NoControl
                        End If
                    End If

                    With CType(m_curEditor, Ctl_GcColorNum)
                        .ValueSign = vSignItem
                        .Value = vNum
                        .Modified = False
                    End With


                ' 日付エディタ
                Case TypeOf m_curEditor Is Ctl_GcColorDate

                    With CType(m_curEditor, Ctl_GcColorDate)
                        ' The formatted date editor takes the text form returned by
                        ' GetCellValue_Date, while the unformatted variant below takes the cell's
                        ' plain string.
                        .Text = SpdComm.GetCellValue_Date(spd1_Main, m_curRow, m_curCol)
                        .Modified = False
                    End With

                Case TypeOf m_curEditor Is Ctl_GcColorDate_NoFormat

                    With CType(m_curEditor, Ctl_GcColorDate_NoFormat)
                        .Text = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                        .Modified = False
                    End With

                ' コンボボックスエディタ
                Case TypeOf m_curEditor Is Ctl_GcColorCombo

                    ' Only field 3 is loaded into a combo editor; a combo for any other field is
                    ' left as it was.
                    Select Case TagNum

                        Case 3  ' 規格

                            With CType(m_curEditor, Ctl_GcColorCombo)
                                .Text = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                                .Modified = False
                            End With

                    End Select

            End Select

            ' m_MeisaiInput_Hin is reinitialised after each load that did not throw, whatever the
            ' editor type.
            m_MeisaiInput_Hin.Initialize()

        Catch ex As Exception
            Dim stkTrace As New StackTrace
            Dim stkFrame As StackFrame = stkTrace.GetFrame(0)
            strERR = ex.Message & vbCrLf & vbCrLf _
                   & stkFrame.GetMethod.ReflectedType.ToString & vbCrLf _
                   & stkFrame.GetMethod.Name
        Finally
            If strERR <> "" Then
                MessageBox.Show(strERR _
                                , C_GAMEN_NAME _
                                , MessageBoxButtons.OK _
                                , MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    '--------------------------------------------------------------------------------
    ' エディタの位置サイズをカレントセルに合わせる
    '--------------------------------------------------------------------------------
    Private Sub ResizeEditor()
        Dim rtg As New Rectangle
        Dim EX As Integer

        ' With no current editor nothing is moved; otherwise m_curRow and m_curCol must already
        ' point at the cell the editor belongs to.
        If m_curEditor IsNot Nothing Then
            rtg = SpdComm.GetCellRectangle(spd1, spd1_Main, m_curRow, m_curCol)

            ' Buttons cover the whole cell. Other editors are inset by EX pixels on every side;
            ' for example, a 100x20 cell at (50,30) gives a 96x16 editor at (52,32).
            If TypeOf m_curEditor Is Button Then
                CType(m_curEditor, Button).Width = rtg.Width
                CType(m_curEditor, Button).Height = rtg.Height
                CType(m_curEditor, Button).Left = rtg.Left
                CType(m_curEditor, Button).Top = rtg.Top
            Else
                EX = 2
                m_curEditor.Width = rtg.Width - EX * 2
                m_curEditor.Height = rtg.Height - EX * 2
                m_curEditor.Left = rtg.Left + EX
                m_curEditor.Top = rtg.Top + EX
            End If
        End If
    End Sub

    '--------------------------------------------------------------------------------
    ' エディタを非表示
    '--------------------------------------------------------------------------------
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        Dim strERR As String = ""

        Try
            ' With no active editor there is nothing to commit or hide.
            If m_curEditor Is Nothing Then Exit Sub

            ' カレントセルに更新
            '   ※念のため非表示前に呼んでおく
            CellUpdateFromEditor()

            m_curEditor.Hide()

            ' Passing False for PI_SpdFocus leaves focus where it is instead of returning it to
            ' the spread.
            If PI_SpdFocus Then
                spd1.Focus()
            End If

            ' Cleared last, because CellUpdateFromEditor exits at once when m_curEditor is Nothing
            ' and the edit would then never reach the cell.
            m_curEditor = Nothing

        Catch ex As Exception
            Dim stkTrace As New StackTrace
            Dim stkFrame As StackFrame = stkTrace.GetFrame(0)
            strERR = ex.Message & vbCrLf & vbCrLf _
                   & stkFrame.GetMethod.ReflectedType.ToString & vbCrLf _
                   & stkFrame.GetMethod.Name
        Finally
            If strERR <> "" Then
                MessageBox.Show(strERR _
                                , C_GAMEN_NAME _
                                , MessageBoxButtons.OK _
                                , MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '--------------------------------------------------------------------------------
    ' カレントセルをエディタ内容で更新
    '--------------------------------------------------------------------------------
    Private Sub CellUpdateFromEditor(Optional ByVal PI_NewFocusCtl As Control = Nothing)

        ' Field whose hidden cell in each line holds an integer used as the index into
        ' m_SpdHideFldLst.
        Const C_FLDID_MEISAI_HEN_ZAN_FLG = 25

        Dim strERR As String = ""

        '---------------------------------------------------------------
        ' 引数
        '---------------------------------------------------------------

        ' 移動先コントロール
        '---------------------------------------------------------------

        ' 編集項目Idx
        Dim TagNum As Integer = -1

        ' 明細行先頭行
        Dim intSpdLTopRow As Integer
        Dim intSpdLRow As Integer

        ' スプレッド非表示項目情報
        Dim HideFld As typSpdHideFld

        ' セル値関連
        Dim blnModified As Boolean = False  ' エディタが変更されたかどうか
        Dim strTxt As String = ""           ' 文字列値
        Dim decNum As Decimal               ' 数値

        ' Receives the old value of field 7 before it is overwritten.
        Dim strBefRegistKbn As String = ""

        ' 数量連動処理
        Dim blnGenSu_Kin As Boolean = False

        Try

            ' カレントに項目がまだ無い場合、処理する必要なし

            If m_curEditor Is Nothing Then Exit Sub

            ' 行左列から明細行数、TagNumを取得する

            intSpdLTopRow = m_curRow - m_curRow Mod m_SpdInfo.DanSuu

            ' intSpdLTopRow is the first spread row of the detail line holding the current cell,
            ' where each line spans m_SpdInfo.DanSuu rows; with DanSuu 2, row 7 gives 7 - 1 = 6.
            ' Every field is then addressed at row intSpdLTopRow + Dan and column Retu.
            With m_SpdInfo.Fld(C_FLDID_MEISAI_HEN_ZAN_FLG)
                intSpdLRow = SpdComm.GetCellValue_Integer(spd1_Main, intSpdLTopRow + .Dan, .Retu)
            End With

            ' HideFld holds this line's hidden values. Only its SIRSK_CD is used below, to detect
            ' a supplier change.
            HideFld = m_SpdHideFldLst(intSpdLRow)


            ' SetEditor set the Tag; a missing or non-numeric Tag leaves TagNum at -1.
            If IsNumeric(m_curEditor.Tag) Then
                TagNum = CType(m_curEditor.Tag, Integer)
            End If

            ' The error is reported through strERR so the Finally block shows it, and no cell is
            ' written.
            If TagNum = -1 Then
                strERR = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf & _
                         "m_curEditor.Tag = " & CStr(m_curEditor.Tag)
                Exit Sub
            End If

            ' エディタのTagより項目を判定し、スプシへ転送

            Select Case True

                ' Each editor type yields either the trimmed text in strTxt or the number in
                ' decNum, together with its Modified flag.
                Case TypeOf m_curEditor Is Ctl_GcColorText

                    With CType(m_curEditor, Ctl_GcColorText)
                        blnModified = .Modified
                        strTxt = Trim(.Text)
                    End With

                Case TypeOf m_curEditor Is Ctl_GcColorNum

                    With CType(m_curEditor, Ctl_GcColorNum)
                        blnModified = .Modified
                        ' An empty numeric editor is taken as 0.
                        decNum = .Value.GetValueOrDefault()
                    End With


                    ' 日付エディタ
                Case TypeOf m_curEditor Is Ctl_GcColorDate

                    With CType(m_curEditor, Ctl_GcColorDate)
                        blnModified = .Modified

                        ' A date editor with no value leaves strTxt empty, so clearing a date
                        ' writes an empty string to the cell.
                        If .Value.HasValue Then
                            strTxt = Trim(.Text)
                        End If
                    End With

                Case TypeOf m_curEditor Is Ctl_GcColorDate_NoFormat

                    With CType(m_curEditor, Ctl_GcColorDate_NoFormat)
                        blnModified = .Modified

                        If .Value.HasValue Then

                            strTxt = Trim(.Text)
                        End If
                    End With


                    ' コンボボックスエディタ
                Case TypeOf m_curEditor Is Ctl_GcColorCombo

                    With CType(m_curEditor, Ctl_GcColorCombo)
                        blnModified = .Modified

                        If .DropDownStyle = ComboBoxStyle.DropDownList Then

                            ' Idx,Data値をスプシへ
                            Dim intSelIdx As Integer = .SelectedIndex
                            Dim strSelData As String = CStr(.SelectedItem.Tag)
                            Dim strSelText As String = .SelectedItem.Text

                        Else
                            strTxt = Trim(.Text)
                        End If
                    End With

            End Select


            ' An unchanged editor writes nothing. Moving through cells without typing leaves the
            ' line and the update button state untouched, and skips the cell jumps at the end.
            If blnModified = False Then
                Exit Sub
            End If


            ' Each case writes into the field's cell of the current line. The Boolean passed last
            ' to a SetCellValue call is tested afterwards as the sign that the cell changed, and
            ' that result drives the follow-up work.
            Select Case TagNum

                ' Product code: writes the code, then copies the spec, name, supplier name, order
                ' number and line number from m_MeisaiHenkZanHin into the same line.
                Case 1  '品コード
                    Dim blnBefUpdate As Boolean = False
                    Dim blnHItouUpdate As Boolean = False
                    Dim blnHIN_NM1Update As Boolean = False
                    Dim blnSIRSK_CDUpdate As Boolean = False
                    Dim blnJYU_NOUpdate As Boolean = False
                    With m_SpdInfo.Fld(1)
                        '品コードを入力
                        SpdComm.SetCellValue_String(spd1_Main, intSpdLTopRow + .Dan, .Retu, strTxt, blnBefUpdate)
                    End With
                    With m_SpdInfo.Fld(3)
                        ' 規格
                        SpdComm.SetCellValue_String(spd1_Main, intSpdLTopRow + .Dan, .Retu, m_MeisaiHenkZanHin.KIKAKU, blnHItouUpdate)
                    End With
                    With m_SpdInfo.Fld(2)
                        '品名1へ
                        SpdComm.SetCellValue_String(spd1_Main, intSpdLTopRow + .Dan, .Retu, m_MeisaiHenkZanHin.HIN_NM1, blnHIN_NM1Update)
                    End With
                    ' A change to the supplier name is recorded in blnGenSu_Kin, so it feeds the
                    ' recolouring and update-button step after this Select rather than the
                    ' condition below.
                    With m_SpdInfo.Fld(4)
                        '仕入先名
                        SpdComm.SetCellValue_String(spd1_Main, intSpdLTopRow + .Dan, .Retu, m_MeisaiHenkZanHin.SIRSK_RM, blnGenSu_Kin)
                    End With
                    ' The hidden supplier code is compared before it is replaced, because it has
                    ' no visible cell whose write could report the change.
                    If HideFld.SIRSK_CD <> m_MeisaiHenkZanHin.SIRSK_CD Then
                        blnSIRSK_CDUpdate = True
                    End If
                    HideFld.SIRSK_CD = m_MeisaiHenkZanHin.SIRSK_CD
                    With m_SpdInfo.Fld(5)
                        ' 受注No
                        SpdComm.SetCellValue_String(spd1_Main, intSpdLTopRow + .Dan, .Retu, m_MeisaiHenkZanHin.JYU_NO, blnJYU_NOUpdate)
                    End With
                    ' The order number and the line number both report into blnJYU_NOUpdate.
                    With m_SpdInfo.Fld(6)
                        ' 行No
                        SpdComm.SetCellValue_String(spd1_Main, intSpdLTopRow + .Dan, .Retu, m_MeisaiHenkZanHin.LINE_NO, blnJYU_NOUpdate)
                    End With
                    ' When anything changed, an empty code clears the line's dependent cells and a
                    ' non-empty code fills them from m_MeisaiHenkZanHin. DoEvents then lets
                    ' pending window messages run before continuing.
                    If blnBefUpdate Or blnHItouUpdate Or blnHIN_NM1Update Or blnSIRSK_CDUpdate Or blnJYU_NOUpdate Then
                        If strTxt = "" Then
                            SpdInput_On_HinCd_Clear(intSpdLTopRow, True, True)
                        Else
                            SpdInput_On_HinCd_Input(intSpdLTopRow, m_MeisaiHenkZanHin)
                        End If
                        System.Windows.Forms.Application.DoEvents()
                    End If
                ' Field 10: after the write, SpdInput_On_Sur_Input runs for the line whether or
                ' not the value changed, and the line's cell state is refreshed only on a change.
                Case 10 '(J列)

                    With m_SpdInfo.Fld(10)
                        '呼び出し元セル値
                        SpdComm.SetCellValue_Decimal(spd1_Main, intSpdLTopRow + .Dan, .Retu, decNum, blnGenSu_Kin)
                    End With
                    ' 数量更新
                    SpdInput_On_Sur_Input(intSpdLTopRow)
                    If blnGenSu_Kin Then
                        SpdSetCellState_OneLine(intSpdLTopRow)
                    End If
                Case 7
                    '検収月日
                    With m_SpdInfo.Fld(7)
                        ' The old date is read before the write so SpdInput_On_LeaseEndYmd_Input
                        ' receives the previous value; that routine runs only when the date
                        ' actually changed.
                        strBefRegistKbn = SpdComm.GetCellValue_Date(spd1_Main, intSpdLTopRow + .Dan, .Retu)
                        SpdComm.SetCellValue_Date(spd1_Main, intSpdLTopRow + .Dan, .Retu, strTxt, blnGenSu_Kin)

                        If blnGenSu_Kin Then
                            '検収年月日
                            SpdInput_On_LeaseEndYmd_Input(intSpdLTopRow, strBefRegistKbn)
                        End If
                    End With
                ' Fields 13, 15, 20, 22 and 24 each have a button field one index lower. Its
                ' caption becomes 詳細 when the quantity is above 0 and blank for 0 or a negative
                ' value; for example, 3 shows 詳細 and 0 clears it.
                Case 13

                    With m_SpdInfo.Fld(13)
                        ' セル使用中
                        SpdComm.SetCellValue_Decimal(spd1_Main, intSpdLTopRow + .Dan, .Retu, decNum, blnGenSu_Kin)

                        If decNum > 0 Then
                            With m_SpdInfo.Fld(12)
                                ' セルボタン
                                SpdComm.SetCellValue_String(spd1_Main, intSpdLTopRow + .Dan, .Retu, "詳細", True)
                            End With
                        Else
                            With m_SpdInfo.Fld(12)
                                ' セルボタン
                                SpdComm.SetCellValue_String(spd1_Main, intSpdLTopRow + .Dan, .Retu, "", True)
                            End With
                        End If
                    End With
                    ' 数量更新


                    SpdInput_On_MessonSur_Input(intSpdLTopRow)
                    If blnGenSu_Kin Then
                        SpdSetCellState_OneLine(intSpdLTopRow)
                    End If

                Case 15
                    With m_SpdInfo.Fld(15)
                        ' セル使用中
                        SpdComm.SetCellValue_Decimal(spd1_Main, intSpdLTopRow + .Dan, .Retu, decNum, blnGenSu_Kin)

                        If decNum > 0 Then
                            With m_SpdInfo.Fld(14)
                                ' セルボタン
                                SpdComm.SetCellValue_String(spd1_Main, intSpdLTopRow + .Dan, .Retu, "詳細", True)
                            End With
                        Else
                            With m_SpdInfo.Fld(14)
                                ' セルボタン
                                SpdComm.SetCellValue_String(spd1_Main, intSpdLTopRow + .Dan, .Retu, "", True)
                            End With
                        End If
                    End With

                    ' 数量更新

                    SpdInput_On_ZensonSur_Input(intSpdLTopRow)
                    If blnGenSu_Kin Then
                        SpdSetCellState_OneLine(intSpdLTopRow)
                    End If
                ' Field 16 only stores the value; no dependent input routine runs for it.
                Case 16

                    ' セル使用中
                    With m_SpdInfo.Fld(16)
                        SpdComm.SetCellValue_Decimal(spd1_Main, intSpdLTopRow + .Dan, .Retu, decNum, blnGenSu_Kin)
                    End With


                    If blnGenSu_Kin Then
                        SpdSetCellState_OneLine(intSpdLTopRow)
                    End If
                Case 20
                    With m_SpdInfo.Fld(20)
                        SpdComm.SetCellValue_Decimal(spd1_Main, intSpdLTopRow + .Dan, .Retu, decNum, blnGenSu_Kin)

                        If decNum > 0 Then
                            With m_SpdInfo.Fld(19)
                                ' セルボタン
                                SpdComm.SetCellValue_String(spd1_Main, intSpdLTopRow + .Dan, .Retu, "詳細", True)
                            End With
                        Else
                            With m_SpdInfo.Fld(19)
                                ' セルボタン
                                SpdComm.SetCellValue_String(spd1_Main, intSpdLTopRow + .Dan, .Retu, "", True)
                            End With
                        End If
                    End With
                    If blnGenSu_Kin Then
                        SpdSetCellState_OneLine(intSpdLTopRow)
                    End If
                Case 22
                    With m_SpdInfo.Fld(22)
                        SpdComm.SetCellValue_Decimal(spd1_Main, intSpdLTopRow + .Dan, .Retu, decNum, blnGenSu_Kin)

                        If decNum > 0 Then
                            With m_SpdInfo.Fld(21)
                                ' セルボタン
                                SpdComm.SetCellValue_String(spd1_Main, intSpdLTopRow + .Dan, .Retu, "詳細", True)
                            End With
                        Else
                            With m_SpdInfo.Fld(21)
                                ' セルボタン
                                SpdComm.SetCellValue_String(spd1_Main, intSpdLTopRow + .Dan, .Retu, "", True)
                            End With
                        End If
                    End With
                    If blnGenSu_Kin Then
                        SpdSetCellState_OneLine(intSpdLTopRow)
                    End If

                Case 24
                    With m_SpdInfo.Fld(24)
                        SpdComm.SetCellValue_Decimal(spd1_Main, intSpdLTopRow + .Dan, .Retu, decNum, blnGenSu_Kin)

                        If decNum > 0 Then
                            With m_SpdInfo.Fld(23)
                                ' セルボタン
                                SpdComm.SetCellValue_String(spd1_Main, intSpdLTopRow + .Dan, .Retu, "詳細", True)
                            End With
                        Else
                            With m_SpdInfo.Fld(23)
                                ' セルボタン
                                SpdComm.SetCellValue_String(spd1_Main, intSpdLTopRow + .Dan, .Retu, "", True)
                            End With
                        End If
                    End With
                    If blnGenSu_Kin Then
                        SpdSetCellState_OneLine(intSpdLTopRow)
                    End If
                ' The name field is stored as trimmed text.
                Case 11

                    With m_SpdInfo.Fld(11)
                        SpdComm.SetCellValue_String(spd1_Main, intSpdLTopRow + .Dan, .Retu, strTxt, blnGenSu_Kin)
                    End With
                ' Fields 3, 4 and 18 are accepted but write nothing, while any index not listed is
                ' reported as an error.
                Case 3, 4, 18

                Case Else
                    strERR = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf _
                             & "m_curEditor.Tag = " & CStr(m_curEditor.Tag)
                    Exit Sub

            End Select

            ' Any reported change recolours the line and enables the update button. For several
            ' numeric fields the line state was also refreshed inside the case.
            If blnGenSu_Kin Then
                ' セル背景色セット
                SpdSetCellState_OneLine(intSpdLTopRow)
                ' 更新ボタン不活化を活化に変える
                ChangeKosinBtnStateToCanUse()
            End If

            ' After some fields the active cell is moved: from 13 to field 11 of the same line,
            ' from 15 to field 13, and from 16 back onto field 16. m_curRow and m_curCol are set
            ' as well, so they stay equal to the spread's active cell.
            Select Case TagNum
                Case 13
                    With m_SpdInfo.Fld(11)
                        m_curRow = intSpdLTopRow + .Dan
                        m_curCol = .Retu
                        spd1.ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    End With
                Case 15
                    With m_SpdInfo.Fld(13)
                        m_curRow = intSpdLTopRow + .Dan
                        m_curCol = .Retu
                        spd1.ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    End With

                Case 16
                    With m_SpdInfo.Fld(16)
                        m_curRow = intSpdLTopRow + .Dan
                        m_curCol = .Retu
                        spd1.ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    End With

            End Select


        Catch ex As Exception
            Dim stkTrace As New StackTrace
            Dim stkFrame As StackFrame = stkTrace.GetFrame(0)
            strERR = ex.Message & vbCrLf & vbCrLf _
                   & stkFrame.GetMethod.ReflectedType.ToString & vbCrLf _
                   & stkFrame.GetMethod.Name
        Finally
            If strERR <> "" Then
                MessageBox.Show(strERR _
                                , C_GAMEN_NAME _
                                , MessageBoxButtons.OK _
                                , MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


#Region "画面遷移"


    '--------------------------------------------------------------------------------
    ' ダイアログキー処理（エディタ上のTabキー制御）
    '--------------------------------------------------------------------------------
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        ' Buttons acting as cell editors let FncItiranKeyDown handle the key first; a True result
        ' means the key was consumed.
        If TypeOf Me.ActiveControl Is Button Then
            Dim btn As Button = CType(Me.ActiveControl, Button)
            Select Case btn.Name

                Case "btnEditor", "btnEditor_Seibi"
                    Dim e As New KeyEventArgs(keyData)
                    If FncItiranKeyDown(Me.ActiveControl, e) = True Then
                        Return True

                    Else
                        ' Tab selects the next control after spd1 in the tab order, moving forward
                        ' and wrapping, so focus leaves the spread instead of going to another
                        ' cell.
                        If keyData = System.Windows.Forms.Keys.Tab Then
                            Me.SelectNextControl(spd1, True, True, True, True)

                        Else
                            Return MyBase.ProcessDialogKey(keyData)

                        End If
                    End If

                Case Else
                    Return MyBase.ProcessDialogKey(keyData)

            End Select


        Else
            ' Other editors are recognised by name: characters 4 to 9 must read "Editor", as in
            ' txtEditorNum.
            If Mid(Me.ActiveControl.Name, 4, 6) = "Editor" Then
                If keyData = System.Windows.Forms.Keys.Tab Then
                    Me.SelectNextControl(spd1, True, True, True, True)

                Else
                    Return MyBase.ProcessDialogKey(keyData)
                End If
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        End If

        ' Reached only after a Tab has been redirected, and it tells the form the key was handled.
        Return True

    End Function
#End Region


End Class
