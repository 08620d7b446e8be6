' Manages the floating editor controls that sit over cells of the spread grid spd1_Main. SetEditor
' picks and configures an editor for the current cell's field, EditorUpdateFromCell loads the cell
' value into it, and ResizeEditor lays it over the cell rectangle. HideEditor writes the value
' back through CellUpdateFromEditor, hides the editor and clears m_curEditor. The methods share
' m_curRow, m_curCol and m_curEditor, whose Tag carries the field index from SetEditor to
' CellUpdateFromEditor, and m_SpdHideFldLst, a list of hidden per-record data indexed by the
' integer held in field 9. ProcessDialogKey and FncItiranKeyDown turn Tab, Enter and arrow keys
' into commit, hide, move and show steps.
Imports System.Drawing.Image
Imports System.Reflection
Imports MiteRio.FRM_COM01_001

Partial Public Class FRM_D57_001
    Inherits FRM_COM01_001
    '----------------------------------------------------------
    'EditorCtlのカラーリング関連制御用
    '----------------------------------------------------------
    Private m_MeisaiInput_Hin As FK02.gtypHin_Rec                   'フォームオープン時に一度取得した品名情報
    ''' <summary>
    ''' Record whose SIRSK_CD and SIRSK_RM CellUpdateFromEditor copies into field 8 instead of the
    ''' editor's own text; it is only read in these methods, so it must be filled before a field 8
    ''' edit is committed.
    ''' </summary>
    Private m_MeisaiInput_Sirsk As FK02.gtypSirsk_Rec               'EditorおよびSpread入力時に取得した最新の品名情報

    '---------------------------------------------------------------------------------------------------
    'EDITOR関連
    '---------------------------------------------------------------------------------------------------
    '---------------------------------------------------------------------------------------------------
    'Name     : SetEditor
    'Function : カレントセルに該当するEditorにデータ表示し、Focusを設定
    '---------------------------------------------------------------------------------------------------
    Private Sub SetEditor()
        ' m_curEditor is cleared first, so every early exit leaves no current editor: no current
        ' cell, a non-editable cell, or a field index other than 3 to 8. An editor is chosen only
        ' when the cell is editable, and the same two controls (txtEditorStr_Nm and txtEditorNum)
        ' are reconfigured for each field rather than one control per field.
        Dim sMsg As String = ""
        Dim iFldIdx As Integer
        Dim iSubFldIdx As Integer
        Dim sSummary As String
        Dim bEdit As Boolean = False
        Dim i_Idx_SprTeng_All As Integer
        Dim typ_WakHideFld As New typSpdHideFld

        Try
            'カレントEditor初期化
            m_curEditor = Nothing
            'カレントセルに該当するEditorにデータ表示し、Focusを設定しない場合は
            '終了する
            If m_curRow < 0 OrElse m_curCol < 0 Then Exit Sub
            ' Converts grid coordinates into the record-layout field index (iFldIdx) and
            ' iSubFldIdx, which below serves as the record's base grid row to which each field's
            ' Dan row offset is added.
            Call SpdComm2.GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, iFldIdx, iSubFldIdx)
            'カレントセルの編集可否を取得する
            bEdit = SpdComm.GetCellState_Editable(Me.spd1_Main, m_curRow, m_curCol)
            '以降利用する同一伝票内全数Idx(全数スプレッド行を物理行Idxとすると
            '代表行Idx)
            With Me.m_SpdInfo.Fld(9)
                ' Field 9 holds, in the record's own rows, the integer index of this record's
                ' entry in m_SpdHideFldLst. With base row 4 and Fld(9).Dan = 1, the index is read
                ' from row 5 at column Fld(9).Retu.
                i_Idx_SprTeng_All = SpdComm.GetCellValue_Integer(Me.spd1_Main, iSubFldIdx + .Dan, .Retu)
            End With

            ' An index outside the list throws, and the Catch turns that into a warning box with
            ' no editor chosen. Of the hidden data, only MEISAI_KBN is used here, in case 5.
            typ_WakHideFld = m_SpdHideFldLst(i_Idx_SprTeng_All)

            ' Fields 3 and 7 get free text of at most 40 and 20 characters. Field 4 gets a number
            ' from 0 to 9999999 in 7 digits, fields 5 and 6 a signed number up to 999999999 in 9
            ' digits, and field 8 a read-only text box with a side button.
            Select Case iFldIdx
                Case 3
                    If bEdit = True Then
                        With txtEditorStr_Nm
                            .MaxLength = 40
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
                            .ImeMode = Windows.Forms.ImeMode.Hiragana                   '入力言語を全角かな入力に制限 20171212
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If
                Case 4
                    If bEdit = True Then
                        With txtEditorNum
                            .orgMinValue = 0
                            .orgMaxValue = 9999999
                            ' The decimal places come from the shared FK01 setting, so changing
                            ' that setting changes both input and display precision for this
                            ' field.
                            Call .SetInputFields(7, FK01.gKetaSUR_SYOSU_DISP, "")    '桁数は小数点を含む全体桁数
                            Call .SetDisplayFields(FK01.gKetaSUR_SYOSU_DISP, ",")   '整数部と小数部は任意長さに制限する
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If

                Case 5
                    If bEdit = True Then
                        With txtEditorNum
                            .orgMinValue = -999999999
                            .orgMaxValue = 999999999
                            Call .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")  '桁数は小数点を含む全体桁数
                            Call .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",") '整数部と小数部は任意長さに制限する
                            ' The side button is shown only for records whose MEISAI_KBN is Messon
                            ' or Zenson; for all other kinds the field 5 editor has no button.
                            If typ_WakHideFld.MEISAI_KBN = enmMeisaiKbn.Messon _
                            Or typ_WakHideFld.MEISAI_KBN = enmMeisaiKbn.Zenson Then
                                .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                            Else
                                .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            End If

                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If
                Case 6
                    If bEdit = True Then
                        With txtEditorNum
                            .orgMinValue = -999999999
                            .orgMaxValue = 999999999
                            Call .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")  '桁数は小数点を含む全体桁数
                            Call .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",") '整数部と小数部は任意長さに制限する
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorNum
                    End If

                Case 7
                    If bEdit = True Then
                        With txtEditorStr_Nm
                            ' Same setup as field 3 except the shorter 20-character limit.
                            .MaxLength = 20
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
                            .ImeMode = Windows.Forms.ImeMode.Hiragana                   '入力言語を全角かな入力に制限 20171212
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False
                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If
                Case 8
                    If bEdit = True Then
                        With txtEditorStr_Nm
                            .MaxLength = 20
                            .ContentAlignment = ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
                            ' Field 8 disables IME and is read-only, so nothing can be typed; its
                            ' committed value comes from m_MeisaiInput_Sirsk, not from the editor
                            ' text.
                            .ImeMode = Windows.Forms.ImeMode.Disable

                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                            .ReadOnly = True

                            .SideButtons(0).Enabled = True

                        End With
                        m_curEditor = txtEditorStr_Nm
                    End If

            End Select
            ' For the text editors, a visible first side button also turns on DropDown.AllowDrop.
            ' In this method that only happens for field 8, since fields 3 and 7 hide the button.
            If m_curEditor Is txtEditorStr_Cd Or m_curEditor Is txtEditorStr_Nm Then
                Dim iCustomEditor As Ctl_GcColorText
                iCustomEditor = CType(m_curEditor, Ctl_GcColorText)
                If iCustomEditor.SideButtons.Count > 0 Then
                    If iCustomEditor.SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                    Else
                        iCustomEditor.DropDown.AllowDrop = True
                    End If
                End If
            End If

            ' The field index travels in Tag so CellUpdateFromEditor knows which field to write
            ' without recomputing it from the current cell; if Tag is not numeric there, the
            ' write-back is refused with a message.
            If Not m_curEditor Is Nothing Then m_curEditor.Tag = iFldIdx
        Catch ex As Exception
            ' A new StackTrace taken here has this method as frame 0, so the message shows the
            ' exception text followed by the class and method name. It is shown in Finally, not
            ' here.
            Dim sTrace = New StackTrace

            '先頭(0)が自身の名前
            sMsg = ex.Message & vbCrLf & vbCrLf _
                    & sTrace.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf _
                    & sTrace.GetFrame(0).GetMethod().Name
        Finally
            ' An empty sMsg means success; any text placed in it, from an exception or a
            ' validation check, is shown once in a warning box.
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
    '---------------------------------------------------------------------------------------------------
    'Name     : EditorUpdateFromCell
    'Function : カーソルがのっているセルの値を編集中のEditorに反映する
    '---------------------------------------------------------------------------------------------------
    Private Sub EditorUpdateFromCell()
        ' Copies the current cell's value into the current editor, chosen by editor type, and
        ' resets Modified to False so that CellUpdateFromEditor writes back only what the user
        ' changes afterwards.
        Dim sMsg As String = ""
        Dim iFldIdx As Integer
        Dim iSubFldIdx As Integer
        Dim dTemp As Decimal
        Dim eSign As GrapeCity.Win.Editors.ValueSignControl = GrapeCity.Win.Editors.ValueSignControl.None

        Try
            ' No editor means nothing to load, and the m_MeisaiInput_Hin reset at the end is
            ' skipped too.
            If m_curEditor Is Nothing Then Exit Sub
            Call SpdComm2.GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, iFldIdx, iSubFldIdx)

            ' Select Case True runs only the first Case whose type test is true.
            Select Case True
                Case TypeOf m_curEditor Is Ctl_GcColorText
                    With CType(m_curEditor, Ctl_GcColorText)
                        .Text = GetCellValue_String(Me.spd1_Main, m_curRow, m_curCol)
                        .Modified = False
                    End With
                Case TypeOf m_curEditor Is Ctl_GcColorNum
                    dTemp = GetCellValue_Decimal(Me.spd1_Main, m_curRow, m_curCol)
                    Select Case iFldIdx
                        Case 4, 5, 6
                            ' For the numeric fields 4, 5 and 6, a negative cell value sets
                            ' ValueSign to Negative before Value is assigned. For example, -3
                            ' gives Negative and then Value -3, while 0 or 12 give None. Other
                            ' field indices keep the initial None.
                            If dTemp < 0 Then  '返品の場合数値表示はマイナスである
                                eSign = GrapeCity.Win.Editors.ValueSignControl.Negative
                            Else
                                eSign = GrapeCity.Win.Editors.ValueSignControl.None
                            End If
                    End Select
                    With CType(m_curEditor, Ctl_GcColorNum)
                        .ValueSign = eSign
                        .Value = dTemp
                        .Modified = False
                    End With
                Case TypeOf m_curEditor Is Ctl_GcColorDate
                    With CType(m_curEditor, Ctl_GcColorDate)
                        .Text = GetCellValue_Date(Me.spd1_Main, m_curRow, m_curCol)
                        .Modified = False
                    End With
                Case TypeOf m_curEditor Is Ctl_GcColorDate_NoFormat
                    With CType(m_curEditor, Ctl_GcColorDate_NoFormat)
                        .Text = GetCellValue_String(Me.spd1_Main, m_curRow, m_curCol)
                        .Modified = False
                    End With
                ' The combo editor gets no value loaded here; it falls through with nothing done.
                Case TypeOf m_curEditor Is Ctl_GcColorCombo
            End Select
            ' Runs after every successful load, so the held item data is cleared each time an
            ' editor is filled from a cell.
            m_MeisaiInput_Hin.Initialize()
        Catch ex As Exception
            Dim sTrace = New StackTrace

            '先頭(0)が自身の名前
            sMsg = ex.Message & vbCrLf & vbCrLf _
                    & sTrace.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf _
                    & sTrace.GetFrame(0).GetMethod().Name
        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
    '---------------------------------------------------------------------------------------------------
    'Name     : ResizeEditor
    'Function : カレントセルに該当するEditorのサイズを該当セルに合わせる
    '---------------------------------------------------------------------------------------------------
    Private Sub ResizeEditor()
        ' Buttons cover the cell exactly; other editors are inset 2 pixels on every side. For
        ' example, a cell at Left 100, Top 40, Width 80, Height 20 gives Left 102, Top 42, Width
        ' 76, Height 16. This method has no Try, so exceptions from GetCellRectangle reach the
        ' caller.
        Dim rc As System.Drawing.Rectangle

        'カレントEditorが存在しなければ終了する
        If m_curEditor Is Nothing Then Exit Sub

        'カレントセルのセル情報を取得する
        rc = SpdComm.GetCellRectangle(Me.spd1, Me.spd1_Main, m_curRow, m_curCol)

        'カレントEditorのサイズをカレントセルのサイズに合わせる
        If TypeOf m_curEditor Is Windows.Forms.Button Then
            With m_curEditor
                .Width = rc.Width
                .Height = rc.Height
                .Left = rc.Left
                .Top = rc.Top
            End With
        Else
            With m_curEditor
                .Width = rc.Width - 4
                .Height = rc.Height - 4
                .Left = rc.Left + 2
                .Top = rc.Top + 2
            End With
        End If

    End Sub
    '---------------------------------------------------------------------------------------------------
    'Name     : HideEditor
    'Function : カレントEditor(=編集中のEditor)の書式を表示用に整形し(GcTextBoxは文字数指定のみ)、非表示とする
    '---------------------------------------------------------------------------------------------------
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        ' The order matters: the value is written back while m_curEditor is still set, because
        ' CellUpdateFromEditor exits on Nothing and reads the field index from its Tag. The editor
        ' is then hidden, focus optionally goes back to the grid, and only then is the reference
        ' cleared. CellUpdateFromEditor reports its own errors, so a failed write-back still lets
        ' the editor be hidden.
        Dim sMsg As String = ""

        Try

            If m_curEditor Is Nothing Then Exit Sub

            'エディタ内容をセルに反映する
            Call CellUpdateFromEditor()

            'カレントEditorを無効にする
            m_curEditor.Hide()

            'Focus設定
            If PI_SpdFocus = True Then
                ' Passing False leaves focus where the caller wants it instead of pulling it back
                ' to spd1.
                Me.spd1.Focus()
            End If

            ' Clearing the reference makes the later ResizeEditor, EditorUpdateFromCell and
            ' CellUpdateFromEditor calls no-ops until SetEditor picks a new editor.
            m_curEditor = Nothing
        Catch ex As Exception
            Dim sTrace = New StackTrace

            '先頭(0)が自身の名前
            sMsg = ex.Message & vbCrLf & vbCrLf _
                    & sTrace.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf _
                    & sTrace.GetFrame(0).GetMethod().Name
        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
    '---------------------------------------------------------------------------------------------------
    'Name     : Sub CellUpdateFromEditor
    'Function : カレントEditor(=編集中のEditor)の内容をセルに反映する
    '---------------------------------------------------------------------------------------------------
    Private Sub CellUpdateFromEditor(Optional ByVal PI_NewFocusCtl As Windows.Forms.Control = Nothing)
        ' Writes the editor's value to its field only when the editor reports Modified.
        ' bFld_KigainZan is the flag that the stored value really changed: the SetCellValue
        ' helpers set it for fields 3 to 7, and the code below computes it for field 8. When it is
        ' set, the same update button call follows for every field.
        Dim sMsg As String = ""
        Dim iFldIdx As Integer = -1
        Dim iSubFldIdx As Integer
        Dim iSpdHideFldIdx As Integer
        Dim typ_WakHideFld As New typSpdHideFld
        Dim bEdit As Boolean = False
        Dim sValue As String = ""
        Dim dValue As Decimal = 0
        Dim bFld_KigainZan As Boolean = False

        Try
            If m_curEditor Is Nothing Then Exit Sub

            ' Rounds the row down to the first row of its record. With DanSuu 3 and m_curRow 7, 7
            ' Mod 3 = 1, so the base row is 6.
            iSubFldIdx = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu) '伝票内の代表行(表示行)Idx

            '以降利用する同一伝票内全数Idx(全数スプレッド行を物理行Idxを代表行Idxとすると)
            With Me.m_SpdInfo.Fld(9)
                iSpdHideFldIdx = SpdComm.GetCellValue_Integer(Me.spd1_Main, iSubFldIdx + .Dan, .Retu)
            End With
            typ_WakHideFld = m_SpdHideFldLst(iSpdHideFldIdx)

            'カレントセルに該当する項目Idxを取得する
            If IsNumeric(m_curEditor.Tag) = True Then iFldIdx = CType(m_curEditor.Tag, Integer)
            If iFldIdx = -1 Then
                sMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf _
                        & "m_curEditor.Tag = " & CStr(m_curEditor.Tag)
                Exit Sub
            End If

            '値が変更されていなければ内容反映は不要
            Select Case True
                Case TypeOf m_curEditor Is Ctl_GcColorText
                    With CType(m_curEditor, Ctl_GcColorText)
                        bEdit = .Modified
                        sValue = Trim(.Text)
                    End With
                Case TypeOf m_curEditor Is Ctl_GcColorNum
                    With CType(m_curEditor, Ctl_GcColorNum)
                        bEdit = .Modified
                        dValue = .Value
                    End With
                Case TypeOf m_curEditor Is Ctl_GcColorDate
                    With CType(m_curEditor, Ctl_GcColorDate)
                        bEdit = .Modified
                        If .Value.HasValue = True Then
                            sValue = Trim(.Text)
                        End If
                    End With
                Case TypeOf m_curEditor Is Ctl_GcColorDate_NoFormat
                    With CType(m_curEditor, Ctl_GcColorDate_NoFormat)
                        bEdit = .Modified
                        If .Value.HasValue = True Then
                            sValue = Trim(.Text)
                        End If
                    End With
                Case TypeOf m_curEditor Is Ctl_GcColorCombo
                    With CType(m_curEditor, Ctl_GcColorCombo)
                        bEdit = .Modified
                        If .DropDownStyle = ComboBoxStyle.DropDownList Then
                            Dim iSelectedIndex As Integer = .SelectedIndex
                            Dim sSelectedValue As String = CType(.SelectedItem.Tag, String)
                            Dim sSelectedText = .SelectedItem.Text
                        Else
                            ' For combos that are not drop-down lists, the trimmed text is the
                            ' value.
                            sValue = Trim(.Text)
                        End If
                    End With
            End Select
            ' An unmodified editor writes nothing, not even the field 8 copy from
            ' m_MeisaiInput_Sirsk.
            If bEdit = False Then Exit Sub

            '値が変更されている場合
            Select Case iFldIdx
                Case 3
                    With m_SpdInfo.Fld(iFldIdx)
                        ' Each field is written at its own row offset (Dan) and column (Retu)
                        ' within the record, measured from the base row.
                        Call SetCellValue_String(Me.spd1_Main, iSubFldIdx + .Dan, .Retu, sValue, bFld_KigainZan)
                    End With
                Case 4
                    With m_SpdInfo.Fld(iFldIdx)
                        Call SetCellValue_Decimal(Me.spd1_Main, iSubFldIdx + .Dan, .Retu, dValue, bFld_KigainZan)
                    End With
                    '仕入数量が実際に変わっていれば
                    If bFld_KigainZan = True Then
                        ' Only field 4 triggers SpdInput_On_Sur, and only when the helper reported
                        ' a real change, so re-entering the same number does no follow-up work.
                        Call SpdInput_On_Sur(iSubFldIdx)
                    End If
                Case 5

                    With m_SpdInfo.Fld(iFldIdx)
                        Call SetCellValue_Decimal(Me.spd1_Main, iSubFldIdx + .Dan, .Retu, dValue, bFld_KigainZan)
                    End With

                Case 6
                    With m_SpdInfo.Fld(iFldIdx)
                        Call SetCellValue_Decimal(Me.spd1_Main, iSubFldIdx + .Dan, .Retu, dValue, bFld_KigainZan)
                    End With
                Case 7

                    With m_SpdInfo.Fld(iFldIdx)
                        Call SetCellValue_String(Me.spd1_Main, iSubFldIdx + .Dan, .Retu, sValue, bFld_KigainZan)
                    End With

                Case 8
                    ' Field 8 ignores the editor text. The change flag is set when the stored code
                    ' differs from m_MeisaiInput_Sirsk.SIRSK_CD, the code is always copied into
                    ' the hidden record, and SIRSK_RM is written to the visible cell only on a
                    ' change.
                    If typ_WakHideFld.SIRSK_CD <> m_MeisaiInput_Sirsk.SIRSK_CD Then bFld_KigainZan = True
                    typ_WakHideFld.SIRSK_CD = m_MeisaiInput_Sirsk.SIRSK_CD

                    If bFld_KigainZan = True Then
                        With m_SpdInfo.Fld(iFldIdx)
                            Call SetCellValue_String(Me.spd1_Main, iSubFldIdx + .Dan, .Retu, m_MeisaiInput_Sirsk.SIRSK_RM, False)
                        End With

                    End If
                    ' The updated hidden record is stored back at the same index so the new code
                    ' is kept in m_SpdHideFldLst.
                    m_SpdHideFldLst(iSpdHideFldIdx) = typ_WakHideFld

                ' Any field index without a write-back rule is reported with the same message as a
                ' missing Tag.
                Case Else
                    sMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbCrLf _
                            & "m_curEditor.Tag = " & CStr(m_curEditor.Tag)
                    Exit Sub
            End Select

            ' Any real change to any handled field calls ChangeKosinBtnStateToCanUse.
            If bFld_KigainZan = True Then
                Call ChangeKosinBtnStateToCanUse()
            End If

        Catch ex As Exception
            Dim sTrace = New StackTrace

            '先頭(0)が自身の名前
            sMsg = ex.Message & vbCrLf & vbCrLf _
                    & sTrace.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf _
                    & sTrace.GetFrame(0).GetMethod().Name
        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' When the focus is on btnEditor or btnEditor_Seibi, the key is first offered to
    ''' FncItiranKeyDown; returning True when it moved the editor stops default dialog-key handling.
    ''' Tab from those buttons, or from any control whose name has "Editor" in characters 4 to 9,
    ''' moves focus to the control after spd1 in tab order, wrapping around. All other keys get the
    ''' default handling.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean

        If TypeOf Me.ActiveControl Is System.Windows.Forms.Button Then
            If CType(Me.ActiveControl, System.Windows.Forms.Button).Name = "btnEditor" OrElse
               CType(Me.ActiveControl, System.Windows.Forms.Button).Name = "btnEditor_Seibi" Then

                Dim e As New KeyEventArgs(keyData)
                If Me.FncItiranKeyDown(Me.ActiveControl, e) Then
                    Return True
                End If

                If keyData = Keys.Tab Then
                    Me.SelectNextControl(Me.spd1, True, True, True, True)
                    Return True
                Else
                    Return MyBase.ProcessDialogKey(keyData)
                End If

            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If

        Else
            ' Mid is 1-based, so for a name such as txtEditorNum, characters 4 to 9 are "Editor"
            ' and Tab leaves the grid editor.
            If Mid(Me.ActiveControl.Name, 4, 6) = "Editor" Then
                If keyData = Keys.Tab Then
                    Me.SelectNextControl(Me.spd1, True, True, True, True)
                    Return True
                Else
                    Return MyBase.ProcessDialogKey(keyData)
                End If
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        End If

    End Function
    '---------------------------------------------------------------------------------------------------
    'Name     : FncItiranKeyDown
    'Function : RETURN,↑,↓,左,右 キーのデフォルト処理を行う。SpreadやSideButtonDropDownのGotFocusでこのSubを呼ぶ
    '---------------------------------------------------------------------------------------------------
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
        ' Handles Enter and the arrow keys without Ctrl, Alt or Shift by committing the value,
        ' finding the target cell, hiding the editor, activating the new cell and showing its
        ' editor. The return value is e.Handled, which is True only when the editor actually
        ' moved. An open drop-down list exits at once, so keys go to the list instead.
        Dim sMsg As String = ""
        Dim iNextRow As Integer
        Dim iNextCol As Integer

        Try
            'For Popup ComboBox (Status04=Active)
            If CtlDef.GetCustomControlIsDroppedDown(sender) Then Exit Try

            Select Case e.KeyCode
                Case Keys.Enter
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        Call Me.CellUpdateFromEditor()
                        ' Enter commits the value first, so even when no other editable cell is
                        ' found and the editor stays put, the typed value is already in the cell.
                        Call SpdComm2.SearchNextCell(Me.m_SpdInfo, Me.spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.NextEditableNoSkip, iNextRow, iNextCol)
                        ' SearchNextCell returning the same cell means there is nowhere to go; the
                        ' key stays unhandled.
                        If iNextRow = m_curRow AndAlso iNextCol = m_curCol Then Exit Try
                        'カレントEditorを非表示にする
                        e.Handled = True
                        Call HideEditor()
                        Me.spd1_Main.SetActiveCell(iNextRow, iNextCol)
                        Call ShowEditor(iNextRow, iNextCol, True, True)
                    End If
                    '上(↑)
                Case Keys.Up
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' Top-row, bottom-row, first-column and last-column checks stop the move
                        ' before any search. The right edge uses the displayed column count,
                        ' ColCnt_Dsp - 1.
                        If m_curRow = 0 Then Exit Try
                        Call SpdComm2.SearchNextCell(Me.m_SpdInfo, Me.spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Up, iNextRow, iNextCol)
                        If iNextRow = m_curRow AndAlso iNextCol = m_curCol Then Exit Try
                        e.Handled = True
                        '表示用にフォーマット(全角変換、カンマ、小数点以下*桁数 etc）
                        Call HideEditor()
                        'EditorのTextをセルに反映(ChangeGyo)
                        Me.spd1_Main.SetActiveCell(iNextRow, iNextCol)
                        'エディタに該当データを表示しフォーカスを設定。エディタをセルに重ねる
                        Call ShowEditor(iNextRow, iNextCol, True, False)
                    End If
                    '下(↓)
                Case Keys.Down
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        If m_curRow = spd1_Main.RowCount - 1 Then Exit Try
                        Call SpdComm2.SearchNextCell(Me.m_SpdInfo, Me.spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Down, iNextRow, iNextCol)
                        If iNextRow = m_curRow AndAlso iNextCol = m_curCol Then Exit Try
                        e.Handled = True
                        '表示用にフォーマット(全角変換、カンマ、小数点以下*桁数 etc）
                        Call HideEditor()
                        'EditorのTextをセルに反映(ChangeGyo)
                        Me.spd1_Main.SetActiveCell(iNextRow, iNextCol)
                        'エディタに該当データを表示しフォーカスを設定。エディタをセルに重ねる
                        Call ShowEditor(iNextRow, iNextCol, True, False)
                    End If
                    '左(←)
                Case Keys.Left
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        If m_curCol = 0 Then Exit Try
                        ' A text or number editor gives up Left only when it is read-only or the
                        ' caret is at position 0 with nothing selected. For example, with caret
                        ' position 2 in "abc", Left moves the caret within the editor. Other
                        ' sender types move straight away.
                        If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            With CType(sender, GrapeCity.Win.Editors.GcTextBox)
                                '読取専用の場合は無条件にセルを移動させる
                                'カーソルが先頭にある場合、あるいは全選択中の場合のみセルを移動させる
                                If .ReadOnly = True OrElse
                                (.SelectionStart = 0 And .SelectionLength = 0) Then
                                Else
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            With CType(sender, GrapeCity.Win.Editors.GcNumber)
                                '読取専用の場合は無条件にセルを移動させる
                                'カーソルが先頭にある場合、あるいは全選択中の場合のみセルを移動させる
                                If .ReadOnly = True OrElse
                                (.SelectionStart = 0 And .SelectionLength = 0) Then
                                Else
                                    Exit Try
                                End If
                            End With
                        End If
                        ' Arrow moves pass False as ShowEditor's last argument, while Enter passes
                        ' True.
                        Call SpdComm2.SearchNextCell(Me.m_SpdInfo, Me.spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Left, iNextRow, iNextCol)
                        If iNextRow = m_curRow AndAlso iNextCol = m_curCol Then Exit Try
                        e.Handled = True
                        '表示用にフォーマット(全角変換、カンマ、小数点以下*桁数 etc）
                        Call HideEditor()
                        'EditorのTextをセルに反映(ChangeGyo)
                        Me.spd1_Main.SetActiveCell(iNextRow, iNextCol)
                        'エディタに該当データを表示しフォーカスを設定。エディタをセルに重ねる
                        Call ShowEditor(iNextRow, iNextCol, True, False)
                    End If
                    '右(→)
                Case Keys.Right
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        If m_curCol = m_SpdInfo.ColCnt_Dsp - 1 Then Exit Try
                        ' Right leaves the editor only when it is read-only or the caret sits
                        ' after the last character with no selection. For example, Text "123" with
                        ' SelectionStart 3 moves to the next cell.
                        If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            With CType(sender, GrapeCity.Win.Editors.GcTextBox)
                                '読取専用の場合は無条件にセルを移動させる
                                'カーソルが最右にある場合、あるいは全選択中の場合のみセルを移動させる
                                If .ReadOnly = True OrElse
                                (.SelectionStart = .Text.Length And .SelectionLength = 0) Then
                                Else
                                    Exit Try
                                End If
                            End With
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            With CType(sender, GrapeCity.Win.Editors.GcNumber)
                                '読取専用の場合は無条件にセルを移動させる
                                'カーソルが最右にある場合、あるいは全選択中の場合のみセルを移動させる
                                If .ReadOnly = True OrElse
                                (.SelectionStart = .Text.Length And .SelectionLength = 0) Then
                                Else
                                    Exit Try
                                End If
                            End With
                        End If
                        Call SpdComm2.SearchNextCell(Me.m_SpdInfo, Me.spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Right, iNextRow, iNextCol)
                        If iNextRow = m_curRow AndAlso iNextCol = m_curCol Then Exit Try
                        e.Handled = True
                        '表示用にフォーマット(全角変換、カンマ、小数点以下*桁数 etc）
                        Call HideEditor()
                        'EditorのTextをセルに反映(ChangeGyo)
                        Me.spd1_Main.SetActiveCell(iNextRow, iNextCol)
                        'エディタに該当データを表示しフォーカスを設定。エディタをセルに重ねる
                        Call ShowEditor(iNextRow, iNextCol, True, False)
                    End If
            End Select

        Catch ex As Exception
            Dim sTrace = New StackTrace

            '先頭(0)が自身の名前
            sMsg = ex.Message & vbCrLf & vbCrLf _
                    & sTrace.GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf _
                    & sTrace.GetFrame(0).GetMethod().Name
        Finally
            If sMsg <> "" Then
                MessageBox.Show(sMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        ' The key counts as consumed only when a branch set Handled before moving the editor;
        ' boundary exits, in-editor caret moves and errors return False.
        Return e.Handled

    End Function
End Class
