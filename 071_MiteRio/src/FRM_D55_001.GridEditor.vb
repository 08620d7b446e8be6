' Provides the grid-editing part of form FRM_D55_001, where one floating editor control
' (m_curEditor) is laid over the current cell of spd1_Main. EditorUpdateFromCell loads the cell
' value into the editor and ResizeEditor fits it to the cell. CellUpdateFromEditor writes edits
' back, and HideEditor calls it before closing the editor. FncItiranKeyDown commits the edit,
' finds the next cell with SpdComm2.SearchNextCell, then hides the editor, moves the active cell
' and shows the editor again; Ctrl+I/U/D run the row menu handlers. The rest fills the help label
' and resets the header fields when the form enters add, edit or delete mode, with m_curEditor,
' m_curRow, m_curCol and m_SpdInfo shared throughout.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports MiteRio.CMN.LibCMN00
Imports MiteRio.CMN.FkCom00
Imports MiteRio.FUNCTION.FuncLoadRec
Imports MiteRio.FUNCTION.FuncSaveRec
Imports MiteRio.FUNCTION.FuncCheck

Partial Public Class FRM_D55_001
    Inherits FRM_COM01_001

#Region "エディタコントロール表示・非表示処理"
    ''' <summary>
    ''' セルの内容をエディタコントロールに反映します
    ''' </summary>
    ''' <remarks>内容はカレントセルの値をカレントエディタへ設定する</remarks>
    Private Sub EditorUpdateFromCell()
        ' rtn collects any error text; the Finally block shows it in a message box only when it is
        ' non-empty, so exceptions are reported to the user instead of reaching the caller.
        Dim rtn As String = ""
        Dim colIdxFrom As Integer
        Dim colIdxTo As Integer
        Dim Value_Num As Decimal
        Dim SignCtrl As ValueSignControl

        Try
            ' No editor is open, so there is nothing to load; rtn is still empty, so Finally shows
            ' nothing.
            If m_curEditor Is Nothing Then Exit Sub

            ' Converts the current row and column into a field index in m_SpdInfo; only colIdxFrom
            ' is used below, to choose the sign rule and the combo column.
            SpdComm2.GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, colIdxFrom, colIdxTo)

            ' dentou stays 0, so the sign check below always reads the first m_Denku entry.
            Dim dentou As Integer = 0


            ' Select Case True with TypeOf chooses the branch from the editor's concrete class;
            ' the first Case that matches wins.
            Select Case True
                Case TypeOf m_curEditor Is Ctl_GcColorText
                    Dim targetEditor As Ctl_GcColorText = m_curEditor
                    targetEditor.Text = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                    ' Modified is reset after loading, so a value that came from the cell does not
                    ' count as a user edit; CellUpdateFromEditor skips editors whose Modified is
                    ' False.
                    targetEditor.Modified = False

                Case TypeOf m_curEditor Is Ctl_GcColorNum
                    Value_Num = SpdComm.GetCellValue_Decimal(spd1_Main, m_curRow, m_curCol)

                    ' Only the quantity column sets a sign rule: SUR_FUGO = -1 limits the editor
                    ' to negative values, and any other value allows both signs. In other numeric
                    ' columns SignCtrl is never assigned and keeps the enum's zero value.
                    If colIdxFrom = D55SPD_COLDEFINE.SURYO Then
                        ' 符号を持つ項目（差引など)に対する対応

                        If m_Denku(dentou).SUR_FUGO = -1 Then
                            SignCtrl = ValueSignControl.Negative
                        Else
                            SignCtrl = ValueSignControl.Both

                        End If

                    End If


                    Dim targetEditor As Ctl_GcColorNum = m_curEditor
                    ' The sign rule is applied first, then the value, then Modified is cleared
                    ' last, so neither step is taken as a user change.
                    targetEditor.ValueSign = SignCtrl
                    targetEditor.Value = Value_Num
                    targetEditor.Modified = False

                Case TypeOf m_curEditor Is Ctl_GcColorDate
                    Dim targetEditor As Ctl_GcColorDate = m_curEditor
                    ' The cell's date is loaded through Text; Modified is then cleared for the
                    ' same reason as above.
                    targetEditor.Text = SpdComm.GetCellValue_Date(spd1_Main, m_curRow, m_curCol)
                    targetEditor.Modified = False

                Case TypeOf m_curEditor Is Ctl_GcColorCombo
                    '///////////////////////////////////////////////////////////
                    Select Case colIdxFrom

                        ' Only the KAN column fills the combo from the cell text; combo editors on
                        ' other columns are left as they are.
                        Case D55SPD_COLDEFINE.KAN
                            '///////////////////////////////////////////////////////////
                            Dim targetEditor As Ctl_GcColorCombo = m_curEditor
                            targetEditor.Text = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                            targetEditor.Modified = False
                    End Select
            End Select

            '///////////////////////////////////////////////////////////

            m_MeisaiInput_Hin.Initialize()
        Catch ex As Exception
            ' Frame 0 is this method, so the message names the class and method where the
            ' exception was caught.
            Dim st As New StackTrace(0) ' 引数0=現在実行されているメソッド
            Dim sf As StackFrame = st.GetFrame(0)
            rtn = ex.Message & vbCrLf & vbCrLf _
                            & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                            & sf.GetMethod().Name
        Finally
            ' Runs after both normal exit and Catch, so an early Exit Sub that set rtn still shows
            ' its message.
            If rtn <> "" Then
                MessageBox.Show(rtn, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' エディタのサイズ・位置をカレントセルに合わせる
    ''' </summary>
    ''' <remarks>
    ''' 　関数名    : ResizeEditor
    ''' 　機能　　　: エディタのサイズ・位置をカレントセルに合わせる
    ''' </remarks>
    Private Sub ResizeEditor()

        ' Insets the editor 2 pixels on every side of the cell rectangle; a 100x20 cell at (50,30)
        ' gives a 96x16 editor at (52,32).
        Dim rc As New Rectangle
        If m_curEditor IsNot Nothing Then

            rc = SpdComm.GetCellRectangle(spd1, spd1_Main, m_curRow, m_curCol)
            m_curEditor.Width = rc.Width - 4
            m_curEditor.Height = rc.Height - 4
            m_curEditor.Left = rc.Left + 2
            m_curEditor.Top = rc.Top + 2
        End If

    End Sub

    ''' <summary>
    ''' エディタを非表示にする
    ''' </summary>
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        ' Order matters: the value must be committed while m_curEditor is still set, because
        ' CellUpdateFromEditor exits at once when it is Nothing.
        Dim rtn As String = ""

        Try
            If m_curEditor Is Nothing Then Exit Sub

            '値を反映
            CellUpdateFromEditor()

            m_curEditor.Hide()
            ' Passing False lets a caller that is moving focus elsewhere keep it off the grid.
            If PI_SpdFocus = True Then
                spd1.Focus()
            End If
            ' Clearing the field marks that no editor is open; every method here checks for
            ' Nothing before it works on the editor.
            m_curEditor = Nothing
        Catch ex As Exception
            Dim st As New StackTrace(0) ' 引数0=現在実行されているメソッド
            Dim sf As StackFrame = st.GetFrame(0)
            rtn = ex.Message & vbCrLf & vbCrLf _
                            & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                            & sf.GetMethod().Name
        Finally
            If rtn <> "" Then
                MessageBox.Show(rtn, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' エディタの内容をセルに反映します
    ''' </summary>
    Private Sub CellUpdateFromEditor(Optional ByVal PI_NewFocusCtl As Control = Nothing)
        Dim rtn As String = ""
        ' Stays -1 unless the editor's Tag holds a number; that number is the field index into
        ' m_SpdInfo.Fld that decides where the value is written.
        Dim curEditorIdx As Integer = -1
        Dim danKaishiRow As Integer

        Dim Value_Modified As Boolean = False
        Dim Value_Str As String = ""
        Dim Value_Num As Decimal = Nothing
        Dim Value_Num_null As System.Nullable(Of Decimal)
        Dim Value_Date As System.Nullable(Of DateTime)

        ' Passed to the SetCellValue helpers and checked afterwards; the update button is enabled
        ' only when it comes back True.
        Dim Value_Updated As Boolean = False

        Try
            If m_curEditor Is Nothing Then Exit Sub

            '非表示にする前にフォーカスを移動することによってCellUpdateFromEditor処理による
            '値設定時にイベントが発生する(その時まだコントロールが表示されている)ことを防ぐ
            '但し、キーイベントのイベントハンドラから呼ばれた際、
            'ActiveControlに設定されていたコントロールがm_curEditorの場合に入力途中の
            'データをDBに登録してしまうのを防ぐためフォーカスを変更する必要あり
            Me.ActiveControl = btnF12
            ' After the brief move to btnF12, focus goes back to the editor itself unless the
            ' caller named another control.
            If PI_NewFocusCtl Is Nothing Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = PI_NewFocusCtl
            End If

            ' First sheet row of the multi-row record that holds the current row; with DanSuu 2
            ' and m_curRow 5, 5 - (5 Mod 2) = 4. A DanSuu of 0 would raise a divide-by-zero, which
            ' the Catch reports.
            danKaishiRow = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            If IsNumeric(m_curEditor.Tag) Then
                curEditorIdx = m_curEditor.Tag
            End If

            If curEditorIdx = -1 Then
                'シートの初期化処理が正常に実行されていれば起きないはずなので
                '起きてしまった場合は該当項目の入力を受け付けないようにする
                rtn = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf _
                        & "m_curEditor.Tag = " & m_curEditor.Tag
                ' Exit Sub still passes through Finally, so the message built just above is shown.
                Exit Sub
            End If

            '//////////////////////////////////////////////////////////////////

            Select Case True
                Case TypeOf m_curEditor Is Ctl_GcColorText
                    Dim GcText As Ctl_GcColorText = m_curEditor
                    Value_Modified = GcText.Modified
                    ' Surrounding spaces are trimmed before the text is stored.
                    Value_Str = Trim(GcText.Text)


                Case TypeOf m_curEditor Is Ctl_GcColorNum
                    Dim GcNum As Ctl_GcColorNum = m_curEditor
                    Value_Modified = GcNum.Modified
                    Value_Num_null = GcNum.Value
                    ' An empty numeric editor gives Nothing, which GetValueOrDefault turns into 0,
                    ' so clearing a number writes 0 to the cell.
                    Value_Num = Value_Num_null.GetValueOrDefault()

                Case TypeOf m_curEditor Is Ctl_GcColorDate

                    Dim GcDate As Ctl_GcColorDate = m_curEditor
                    Value_Modified = GcDate.Modified
                    Value_Date = GcDate.Value

                    ' The date text is taken only when a date is set; otherwise Value_Str stays
                    ' "".
                    If Value_Date IsNot Nothing Then
                        Value_Str = Trim(GcDate.Text)
                    End If

                    GcDate = Nothing

                Case TypeOf m_curEditor Is Ctl_GcColorCombo

                    Dim GcCombo As Ctl_GcColorCombo = m_curEditor
                    Dim SelectedTag As String
                    Dim SelectedText As String
                    Dim SelectedIndex As Integer
                    Value_Modified = GcCombo.Modified

                    ' In DropDownList style the selection is read from SelectedItem; any other
                    ' style takes the typed text.
                    If GcCombo.DropDownStyle = ComboBoxStyle.DropDownList Then
                        SelectedIndex = GcCombo.SelectedIndex
                        SelectedTag = GcCombo.SelectedItem.Tag
                        SelectedText = GcCombo.SelectedItem.Text
                    Else
                        'DropDownStyleがDropDownListの場合は'入力できない
                        Value_Str = Trim(GcCombo.Text)
                    End If

                    GcCombo = Nothing

            End Select

            ' An unmodified editor writes nothing, so simply moving through cells neither changes
            ' data nor enables the update button.
            If Value_Modified = False Then
                Exit Sub
            End If

            ' Each field is written at row danKaishiRow + .Dan and column .Retu from its
            ' definition; for a record starting at row 4, a field with Dan 1 lands on row 5.
            Select Case curEditorIdx

                Case D55SPD_COLDEFINE.SURYO

                    With m_SpdInfo.Fld(curEditorIdx)
                        SpdComm.SetCellValue_Decimal(spd1_Main, danKaishiRow + .Dan, .Retu, Value_Num, Value_Updated)
                    End With

                Case D55SPD_COLDEFINE.BIKO

                    With m_SpdInfo.Fld(curEditorIdx)
                        SpdComm.SetCellValue_String(spd1_Main, danKaishiRow + .Dan, .Retu, Value_Str, Value_Updated)
                    End With


                ' The three SEIBI quantity fields share the numeric write path used for SURYO.
                Case D55SPD_COLDEFINE.SEIBI1_SURYO, D55SPD_COLDEFINE.SEIBI2_SURYO, D55SPD_COLDEFINE.SEIBI3_SURYO
                    With m_SpdInfo.Fld(curEditorIdx)
                        SpdComm.SetCellValue_Decimal(spd1_Main, danKaishiRow + .Dan, .Retu, Value_Num, Value_Updated)
                    End With


                Case Else
                    'シートの初期化処理が正常に実行されていれば起きないはずなので
                    '起きてしまった場合は該当項目の入力を受け付けないようにする
                    rtn = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf _
                            & "m_curEditor.Tag = " & m_curEditor.Tag
                    Exit Sub
            End Select
            ' Enables the update button only when the helper reports that the cell value actually
            ' changed.
            If Value_Updated = True Then
                ChangeKosinBtnStateToCanUse()
            End If
        Catch ex As Exception
            Dim st As New StackTrace(0) ' 引数0=現在実行されているメソッド
            Dim sf As StackFrame = st.GetFrame(0)
            rtn = ex.Message & vbCrLf & vbCrLf _
                            & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                            & sf.GetMethod().Name
        Finally
            If rtn <> "" Then
                MessageBox.Show(rtn, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Characters 4 to 9 of the active control's name decide whether an editor is focused. There,
    ''' Tab moves focus to the next control after spd1 and returns True to consume the key; every
    ''' other key, or any other control, gets the default handling.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        'エディタでエンターキーを押下した時に、エンター押した後に残ったエンター文字を
        'キャンセルする処理を追加がかなわない
        'キーイベントを発生させなくするには、WndProcをオーバーライトし、WM_CHARイベント
        'のタイミングでキーを消去する必要あり。
        'この時、エディタのキーイベントを消してしまうため、再度改良する必要がある。
        '保留項目として登録
        Dim ControlNm As String = Mid(Me.ActiveControl.Name, 4, 6)
        If ControlNm = "Editor" Then
            If keyData = Keys.Tab Then
                SetFocusToNextControl(Me, spd1, True, True, True)
                Return True
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If

    End Function

    ''' <summary>
    ''' Returns e.Handled so the caller knows whether the key was consumed. Navigation keys act only
    ''' with no modifier, and each move commits the edit, hides the editor, moves the active cell
    ''' and shows the editor on the new cell.
    ''' </summary>
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
        Dim rtn As String = ""
        Dim NextRow As Integer
        Dim NextCol As Integer

        Try
            ' While a dropdown list is open, Enter and the arrow keys belong to the list, so
            ' nothing is done and e.Handled is left as it was.
            If GetCustomControlIsDroppedDown(sender) Then
                'ドロップダウン表示中の場合、何もしない
                Exit Try
            End If

            Select Case e.KeyCode

                Case Keys.Enter
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then

                        '現在入力中のセルの内容を反映
                        CellUpdateFromEditor()

                        ' Searches for the next editable cell after committing; NextEditableNoSkip
                        ' is the direction used only by Enter.
                        SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.NextEditableNoSkip, NextRow, NextCol)

                        ' Getting the same cell back means there is nowhere to move, so the editor
                        ' stays open and the key is not marked handled.
                        If NextRow = m_curRow AndAlso NextCol = m_curCol Then
                            Exit Try
                        End If
                        ' Handled is set before the editor is hidden, so the key does not reach
                        ' the control that is being closed.
                        e.Handled = True
                        HideEditor()
                        spd1_Main.SetActiveCell(NextRow, NextCol)
                        ShowEditor(NextRow, NextCol, True)
                    End If

                Case Keys.Up

                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then

                        ' Up stops at row 0 without searching.
                        If m_curRow = 0 Then
                            Exit Try
                        End If

                        SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Up, NextRow, NextCol)

                        If NextRow = m_curRow AndAlso NextCol = m_curCol Then
                            Exit Try
                        End If
                        e.Handled = True
                        HideEditor()
                        spd1_Main.SetActiveCell(NextRow, NextCol)
                        ShowEditor(NextRow, NextCol, True)
                    End If

                Case Keys.Down
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then

                        ' Down stops on the sheet's last row.
                        If m_curRow = spd1_Main.RowCount - 1 Then
                            Exit Try
                        End If

                        SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Down, NextRow, NextCol)

                        If NextRow = m_curRow AndAlso NextCol = m_curCol Then
                            Exit Try
                        End If
                        e.Handled = True
                        HideEditor()
                        spd1_Main.SetActiveCell(NextRow, NextCol)
                        ShowEditor(NextRow, NextCol, True)
                    End If

                Case Keys.Left
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then

                        ' Left stops at column 0.
                        If m_curCol = 0 Then
                            Exit Try
                        End If

                        ' In a text editor, Left leaves the cell only when it is read-only or the
                        ' caret is at position 0 with nothing selected. And binds tighter than
                        ' OrElse here, so the test reads ReadOnly OrElse (start = 0 And length =
                        ' 0); with the caret at position 3 the key just moves the caret.
                        If TypeOf sender Is GcTextBox Then
                            Dim txtedit As GcTextBox = DirectCast(sender, GcTextBox)
                            If txtedit.ReadOnly OrElse txtedit.SelectionStart = 0 And txtedit.SelectionLength = 0 Then
                                '読み取り専用もしくはカーソルの位置が先頭の場合セルを移動する
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is GcNumber Then
                            Dim numedit As GcNumber = DirectCast(sender, GcNumber)
                            If numedit.ReadOnly = False AndAlso Not (numedit.SelectionStart = 0 And numedit.SelectionLength = 0) Then
                                Exit Try
                            End If
                        End If

                        SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Left, NextRow, NextCol)

                        If NextRow = m_curRow AndAlso NextCol = m_curCol Then
                            Exit Try
                        End If
                        e.Handled = True
                        HideEditor()
                        spd1_Main.SetActiveCell(NextRow, NextCol)
                        ShowEditor(NextRow, NextCol, True)
                    End If

                Case Keys.Right
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then

                        ' Right stops at the last displayed column, ColCnt_Dsp - 1.
                        If m_curCol = m_SpdInfo.ColCnt_Dsp - 1 Then
                            Exit Try
                        End If

                        If TypeOf sender Is GcTextBox Then
                            Dim txtedit As GcTextBox = DirectCast(sender, GcTextBox)
                            ' Leaves the cell only when the caret is past the last character; for
                            ' the text "12345" that is SelectionStart 5 with length 0.
                            If txtedit.ReadOnly OrElse txtedit.SelectionStart = txtedit.Text.Length And txtedit.SelectionLength = 0 Then
                                '読み取り専用もしくはカーソルの位置が後端の場合セルを移動する
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is GcNumber Then
                            Dim numedit As GcNumber = DirectCast(sender, GcNumber)
                            If numedit.ReadOnly = False AndAlso Not (numedit.SelectionStart = numedit.Text.Length And numedit.SelectionLength = 0) Then
                                Exit Try
                            End If
                        End If

                        SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Right, NextRow, NextCol)

                        If NextRow = m_curRow AndAlso NextCol = m_curCol Then
                            Exit Try
                        End If
                        e.Handled = True
                        HideEditor()
                        spd1_Main.SetActiveCell(NextRow, NextCol)
                        ShowEditor(NextRow, NextCol, True)
                    End If

                Case Keys.I
                    If e.Control = True And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        If ChangeMenuEnabled(m_curRow, rtn) <> 0 Then
                            Exit Try
                        End If
                        If mnuRowIns.Enabled Then
                            mnuRowIns_Click(mnuRowIns, Nothing)
                        End If
                    End If

                ' Ctrl+U follows the same pattern for moving a row up.
                Case Keys.U
                    If e.Control = True And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        If ChangeMenuEnabled(m_curRow, rtn) <> 0 Then
                            Exit Try
                        End If
                        If mnuRowUp.Enabled Then
                            mnuRowUp_Click(mnuRowUp, Nothing)
                        End If
                    End If

                ' Ctrl+D follows the same pattern for moving a row down.
                Case Keys.D
                    '「D」キー選択時
                    If e.Control = True And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        If ChangeMenuEnabled(m_curRow, rtn) <> 0 Then
                            Exit Try
                        End If
                        If mnuRowDown.Enabled Then
                            mnuRowDown_Click(mnuRowUp, Nothing)
                        End If
                    End If

            End Select
        Catch ex As Exception
            Dim st As New StackTrace(0) ' 引数0=現在実行されているメソッド
            Dim sf As StackFrame = st.GetFrame(0)
            rtn = ex.Message & vbCrLf & vbCrLf _
                            & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                            & sf.GetMethod().Name
        Finally
            If rtn <> "" Then
                MessageBox.Show(rtn, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' Evaluated after Finally, so after an exception the caller gets whatever Handled held at
        ' that moment.
        Return e.Handled
    End Function

#End Region


#Region "説明表示処理"
    ''' <summary>
    ''' Header fields and buttons are matched by control name; any other name is treated as a grid
    ''' cell, whose field is found from PI_Row and PI_Col.
    ''' </summary>
    Private Sub ShowSetumei(ByVal PI_CtrlName As String, _
                            Optional ByVal PI_Row As Integer = -1, _
                            Optional ByVal PI_Col As Integer = -1)
        Dim ColIdxFrom As Integer
        Dim ColIdxTo As Integer
        ' Cleared first, so any name or field without a matching Case, such as btnF11, leaves the
        ' label empty.
        lblSetumei.Text = ""
        Select Case PI_CtrlName

#Region "ヘッダ項目"

            Case txtDenNo.Name
                lblSetumei.Text = "【伝票No】新規時は自動採番されます。修正・削除時は対象の伝票Noを入力します"

            Case txtKensyuSoukoCd.Name
                lblSetumei.Text = "【検収倉庫】指定した検収伝票で指定されている倉庫を表示しています。"

            Case txtSoukoCd.Name
                lblSetumei.Text = "【入庫倉庫】整備が完了した商品の入庫倉庫を指定します。必須項目です。検収倉庫と異なる場合は検収倉庫から入庫倉庫に在庫が移動します。伝票登録後の変更はできません。"

            Case txtDenYmd.Name
                lblSetumei.Text = "【整備完了日】必須項目です"

            Case txtTanCd.Name
                lblSetumei.Text = "【担当者】新規時はログオン担当者が初期設定されます。必須項目です"

            Case txtHenkYmd.Name
                lblSetumei.Text = "【返却日】指定した検収伝票の返却日を表示しています"

            Case txtLeaseEndYmd.Name
                lblSetumei.Text = "【リース止日】指定した検収伝票のﾘｰｽ止日です"

            Case grpKey.Name
                lblSetumei.Text = "【検収日】指定した検収伝票の検収日です"


            Case txtTekiCd.Name
                lblSetumei.Text = "【摘要コード】事前に摘要マスタで登録しておいたコードを入力することで摘要文の入力の手間を省きます"

            Case txtTekiNm.Name
                lblSetumei.Text = "【摘要名】摘要コード入力時にマスタの内容で自動設定されます"

#End Region

#Region "ボタン"
            Case btnF5.Name
                lblSetumei.Text = "【更新】伝票の新規登録 / 伝票の修正更新 / 伝票の削除 を行います。最終的にこのボタンを押さない限り、システムには反映されません"

            Case btnF6.Name
                lblSetumei.Text = "【取消】入力/変更内容を破棄して伝票指定に戻ります"

            Case btnF7.Name
                lblSetumei.Text = "【新規】新たな伝票を入力するためのモードに移行します"

            Case btnF8.Name
                lblSetumei.Text = "【修正】既存の伝票を修正するためのモードに移行します"

            Case btnF9.Name
                lblSetumei.Text = "【削除】既存の伝票を削除するためのモードに移行します"

            Case btnF10.Name
                lblSetumei.Text = "【複写】この伝票をコピーして新規伝票の入力作業を行います"

            Case btnF11.Name


            Case btnF12.Name
                lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"

#End Region

#Region "明細項目"
            Case Else
                ' Only colIdxFrom decides the text, so every cell of a field shows the same help.
                SpdComm2.GetSpdFldIdx(m_SpdInfo, PI_Row, PI_Col, ColIdxFrom, ColIdxTo)
                Select Case ColIdxFrom


                    Case D55SPD_COLDEFINE.SAKUJO
                        lblSetumei.Text = "【行削除】この行を削除する場合はチェックをつけて下さい"

                    Case D55SPD_COLDEFINE.HIN
                        lblSetumei.Text = "【商品コード】摘要以外の伝区で必須入力です。入力することで他の項目を入力できるようになります"

                    Case D55SPD_COLDEFINE.HINNMRYKNM
                        lblSetumei.Text = "【品名】商品コード入力時にマスタの品名が自動設定されます"

                    Case D55SPD_COLDEFINE.KAN
                        ' The column caption is taken from an FK01 global, so the help title
                        ' matches the caption that is shown.
                        lblSetumei.Text = "【" & FK01.gstrKIKAKU_TITLE & "】単品管理する商品のみ入力できます。単品管理する商品の場合、指定必須です"

                    Case D55SPD_COLDEFINE.Zan_Check
                        lblSetumei.Text = "【整備残数】この倉庫・商品の未整備数です"

                    Case D55SPD_COLDEFINE.SURYO
                        lblSetumei.Text = "【完了数】この倉庫・商品の整備完了数を入力します"

                    Case D55SPD_COLDEFINE.BIKO
                        lblSetumei.Text = "【備考】この明細に関するコメント等を入力します"


                    ' The title and quantity fields of each SEIBI group share one text, so either
                    ' line of the pair shows the same help.
                    Case D55SPD_COLDEFINE.SEIBI1_TITLE, D55SPD_COLDEFINE.SEIBI1_SURYO
                        lblSetumei.Text = "【" & FK01.gstrSYANAI_SEIBI1_TITLE & "】上段には整備残数が表示されます。下段に整備数を入力します"

                    Case D55SPD_COLDEFINE.SEIBI2_TITLE, D55SPD_COLDEFINE.SEIBI2_SURYO
                        lblSetumei.Text = "【" & FK01.gstrSYANAI_SEIBI2_TITLE & "】上段には整備残数が表示されます。下段に整備数を入力します"

                    Case D55SPD_COLDEFINE.SEIBI3_TITLE, D55SPD_COLDEFINE.SEIBI3_SURYO
                        lblSetumei.Text = "【" & FK01.gstrSYANAI_SEIBI3_TITLE & "】上段には整備残数が表示されます。下段に整備数を入力します"


                End Select
#End Region
        End Select
    End Sub

#End Region

#Region "モード変更"

#Region "サブ処理（伝票指定新規）"
    ''' <summary>
    ''' Asks FK01_GetSaiban for the numbering rule and next number for the default date; a nonzero
    ''' result aborts before any field changes, and its message is shown by Finally.
    ''' </summary>
    Private Sub SubModeAdd_1()
        Dim rtn As String = ""
        Dim DefaultDenNo As String = ""
        Dim NextCtrl As System.Windows.Forms.Control = Nothing

        Try

            With m_Saiban
                If FK01.FK01_GetSaiban(False, "F", m_KjnDate.DefaultDenYmd, .SAIBANHOU, .DATA_NO, .DEN_NO, rtn, .MIN_NO, .MAX_NO) <> 0 Then
                    Exit Try
                End If
            End With

            ' With manual numbering the slip number is left blank and gets focus; otherwise it is
            ' pre-filled and focus goes to txtKensyuNo.
            If m_Saiban.SAIBANHOU = genmSaibanHou.Nyuryoku Then
                DefaultDenNo = ""
                NextCtrl = txtDenNo
            Else
                DefaultDenNo = m_Saiban.DEN_NO
                NextCtrl = txtKensyuNo
            End If

            ' Fields are cleared with Modified reset, so values set in code are not treated as
            ' user input.
            m_Target.Initialize()

            txtDenNo.Text = DefaultDenNo
            txtDenNo.Modified = False

            txtKensyuNo.Text = ""
            txtKensyuNo.Modified = False

            '検収倉庫が空である事により、処理仕切り
            m_Souko.Initialize()

            ' The mode is switched only after the header state is prepared.
            SubChangeMode(MyMode.Add_1)
        Catch ex As Exception
            Dim st As New StackTrace(0) ' 引数0=現在実行されているメソッド
            Dim sf As StackFrame = st.GetFrame(0)
            rtn = ex.Message & vbCrLf & vbCrLf _
                            & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                            & sf.GetMethod().Name
        Finally
            ' Showing the form and setting focus run even after a failure; the inner Try swallows
            ' focus errors so the message below is still shown.
            Try
                Me.Show()
                ' A disabled target falls back to the next focusable control in pnlKey.
                If NextCtrl IsNot Nothing AndAlso NextCtrl.Enabled Then
                    NextCtrl.Focus()
                Else
                    SetFocusToNextControl(Me, pnlKey, True, True, True)
                End If
                NextCtrl = Nothing
            Catch ex As Exception
            End Try
            If rtn <> "" Then MessageBox.Show(rtn, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
#End Region

#Region "サブ処理（修正・削除)"
    ''' <summary>
    ''' Switches to the mode given in PI_Mode and always puts focus on txtDenNo.
    ''' </summary>
    Private Sub SubModeEdit_1(ByVal PI_Mode As MyMode)
        Dim rtn As String = ""
        Dim NextCtrl As System.Windows.Forms.Control = Nothing

        Try
            ' The header is reset only when coming from a mode other than Edit_1 or Delete_1, so
            ' switching between edit and delete keeps the slip number already entered.
            If m_Mode <> MyMode.Edit_1 AndAlso m_Mode <> MyMode.Delete_1 Then
                m_Target.Initialize()

                txtDenNo.Text = ""
                txtDenNo.Modified = False

                txtKensyuNo.Text = ""
                txtKensyuNo.Modified = False

                '検収倉庫が空なので、処理仕切り
                m_Souko.Initialize()
            End If

            NextCtrl = txtDenNo

            SubChangeMode(PI_Mode)
        Catch ex As Exception
            Dim st As New StackTrace(0) ' 引数0=現在実行されているメソッド
            Dim sf As StackFrame = st.GetFrame(0)
            rtn = ex.Message & vbCrLf & vbCrLf _
                            & sf.GetMethod().ReflectedType.ToString() & vbCrLf _
                            & sf.GetMethod().Name
        Finally
            Try
                Me.Show()
                If NextCtrl IsNot Nothing AndAlso NextCtrl.Enabled Then
                    NextCtrl.Focus()
                Else
                    SetFocusToNextControl(Me, pnlKey, True, True, True)
                End If
                NextCtrl = Nothing
            Catch ex As Exception
            End Try
            If rtn <> "" Then MessageBox.Show(rtn, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

#End Region
#End Region

End Class
