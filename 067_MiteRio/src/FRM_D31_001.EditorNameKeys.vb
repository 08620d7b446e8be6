' Key, text and selection handlers for the grid editors and the spread of the partial form
' FRM_D31_001. Each handler first works out the top row of the current record from m_curRow and
' m_SpdInfo.DanSuu. It then reads sibling cells through m_SpdInfo.Fld(n).Dan and .Retu, so the
' field number in an editor's Tag, not the grid column, decides the behaviour. A value picked from
' a lookup dialog is put into the editor, flagged Modified, written to the cell with
' CellUpdateFromEditor and unflagged again. Keys a handler leaves unhandled pass on to
' FncItiranKeyDown, and any exception is shown as a message box titled C_GAMEN_NAME from the
' Finally block.
Option Explicit On

Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports MiteRio.SpdComm2
Imports MiteRio.FKDef

Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

#Region "定数 FRM_D31_001"

    '画面識別子(エラー時のメッセージングに使用する)

#End Region

#Region "変数 FRM_D31_001"

    '画面制御情報：スプレッドのフィールド並び順に管理
    '現在選択中の行
    '現在選択中の列インデックス

    '仕入先マスタレコード

    '電計情報

    '倉庫在庫に関する情報

    '仕入単価計算情報
#End Region

    ''' <summary>
    ''' Key handling for the text editor, which serves several fields; the field index is stored in
    ''' its Tag.
    ''' </summary>
    Private Sub txtEditorStr_Nm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtEditorStr_Nm.KeyDown
        Dim strErrMsg As String = ""
        Dim intTopRow As Integer
        Dim blnEditable As Boolean = False
        Dim strTekiyo As String = ""
        Dim strVal33 As String = ""
        Dim strVal34 As String = ""
        Dim intNextRow As Integer
        Dim intNextCol As Integer

        Try
            ' A record spans DanSuu grid rows, so this rounds down to the record's first row; with
            ' DanSuu 2 and m_curRow 5, 5 - 5 Mod 2 gives 4.
            intTopRow = m_curRow - m_curRow Mod m_SpdInfo.DanSuu
            ' Editability is read once, for the field being edited, and is passed to the stock
            ' list and checked before clearing.
            With m_SpdInfo.Fld(CInt(txtEditorStr_Nm.Tag))
                blnEditable = SpdComm.GetCellState_Editable(spd1_Main, intTopRow + .Dan, .Retu)
            End With

            Select Case e.KeyCode
                Case Keys.F1
                    ' F1 only acts on field 22.
                    Select Case CInt(txtEditorStr_Nm.Tag)
                        Case 22
                            Dim strDenku As String = ""
                            With m_SpdInfo.Fld(48)
                                strDenku = SpdComm.GetCellValue_String(spd1_Main, intTopRow + .Dan, .Retu)
                            End With
                            ' AndAlso means ShowZaikoItiran runs only when Fld(48) holds one of
                            ' the four listed codes; for any other code F1 does nothing here and
                            ' passes on to FncItiranKeyDown.
                            If (strDenku = "110" Or strDenku = "111" Or strDenku = "120" Or strDenku = "121") AndAlso ShowZaikoItiran(intTopRow, blnEditable) <> 0 Then
                                strErrMsg = "在庫一覧画面の表示に失敗しました"
                            End If
                    End Select

                Case Keys.F4
                    Select Case CInt(txtEditorStr_Nm.Tag)
                        ' F4 on field 5 only acts when Fld(48) of the record is "190".
                        Case 5
                            With m_SpdInfo.Fld(48)
                                If SpdComm.GetCellValue_String(spd1_Main, intTopRow + .Dan, .Retu) = "190" Then
                                    ' The lookup is keyed on txtTekiCd.Text, not on the editor's
                                    ' text; a nonzero return skips the cell update but still
                                    ' allows the move below.
                                    If FK02.FK02_Search_Tekiyou(txtTekiCd.Text, True) = 0 Then
                                        ' The update button is enabled only when the code that
                                        ' comes back differs from the one typed.
                                        If txtTekiCd.Text <> FK02.gusrFK02_Tekiyou.TEKI_CD Then
                                            ChangeKosinBtnStateToCanUse()
                                        End If
                                        ' The cell gets the concatenation of the two name parts,
                                        ' and EditorUpdateFromCell reloads the editor so that the
                                        ' commit below writes that text.
                                        With m_SpdInfo.Fld(5)
                                            SpdComm.SetCellValue_String(spd1_Main, intTopRow + .Dan, .Retu, FK02.gusrFK02_Tekiyou.TEKI_NM1 & FK02.gusrFK02_Tekiyou.TEKI_NM2, True)
                                        End With
                                        EditorUpdateFromCell()
                                    End If
                                    ' Moving on happens only for a plain F4 with no Ctrl, Alt or
                                    ' Shift.
                                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                                        CellUpdateFromEditor(Nothing)
                                        ' The current editor value is committed before the search,
                                        ' so the value is saved even when no next cell is found.
                                        SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.NextEditableNoSkip, intNextRow, intNextCol)
                                        ' The search returns the current position when there is
                                        ' nowhere to move; leaving then skips the hide/show and
                                        ' leaves e.Handled False, yet Exit Sub also skips
                                        ' FncItiranKeyDown.
                                        If intNextRow = m_curRow AndAlso intNextCol = m_curCol Then
                                            Exit Sub
                                        End If
                                        ' The editor is hidden, the target cell activated and the
                                        ' editor shown there, in that order.
                                        e.Handled = True
                                        HideEditor(True)
                                        spd1_Main.SetActiveCell(intNextRow, intNextCol)
                                        ShowEditor(intNextRow, intNextCol, True, True)
                                    End If
                                End If
                            End With
                        ' F4 on field 22 opens the warehouse lookup seeded with the current text
                        ' and limited by the user's JIGYOU_CD.
                        Case 22
                            ' The key is marked handled before the search, so it never reaches
                            ' FncItiranKeyDown, even when the lookup returns nonzero.
                            e.Handled = True
                            If FK02.FK02_Search_Souko(txtEditorStr_Nm.Text, True, FK02.FK02Siyokbn.SiyoOn, m_Tanto.JIGYOU_CD) = 0 Then
                                With m_MeisaiInput_Souko
                                    ' Any earlier warehouse data is reset before the trimmed code
                                    ' and name of the new pick are stored.
                                    .Initialize()
                                    .Soukoinfo.SOUKO_CD = FK02.gusrFK02_Souko.SOUKO_CD.Trim()
                                    .Soukoinfo.SOUKO_RM = FK02.gusrFK02_Souko.SOUKO_RM.Trim()
                                End With
                                With txtEditorStr_Nm
                                    ' The editor gets the code as returned, untrimmed, while
                                    ' m_MeisaiInput_Souko keeps the trimmed copy.
                                    .Text = FK02.gusrFK02_Souko.SOUKO_CD
                                    ' Modified is raised so the commit treats the value as an
                                    ' edit, then cleared right after; every value this file writes
                                    ' into an editor is bracketed the same way.
                                    .Modified = True
                                End With
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                            End If
                    End Select

                ' Space on field 22 runs exactly the same warehouse lookup as F4.
                Case Keys.Space
                    Select Case CInt(txtEditorStr_Nm.Tag)
                        Case 22
                            e.Handled = True
                            If FK02.FK02_Search_Souko(txtEditorStr_Nm.Text, True, FK02.FK02Siyokbn.SiyoOn, m_Tanto.JIGYOU_CD) = 0 Then
                                With m_MeisaiInput_Souko
                                    .Initialize()
                                    .Soukoinfo.SOUKO_CD = FK02.gusrFK02_Souko.SOUKO_CD.Trim()
                                    .Soukoinfo.SOUKO_RM = FK02.gusrFK02_Souko.SOUKO_RM.Trim()
                                End With
                                With txtEditorStr_Nm
                                    .Text = FK02.gusrFK02_Souko.SOUKO_CD
                                    .Modified = True
                                End With
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                            End If
                    End Select

                ' Backspace or Delete on field 22 clears the whole warehouse value at once instead
                ' of deleting characters.
                Case Keys.Back, Keys.Delete
                    Select Case CInt(txtEditorStr_Nm.Tag)
                        Case 22
                            ' Nothing happens when the cell is locked or already empty, and the
                            ' key then goes on to FncItiranKeyDown.
                            If blnEditable AndAlso txtEditorStr_Nm.Text <> "" Then
                                e.Handled = True
                                m_MeisaiInput_Souko.Initialize()
                                With txtEditorStr_Nm
                                    .Text = ""
                                    .Modified = True
                                End With
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                            End If
                    End Select

                ' Ctrl+F copies the same field from the record above into the editor.
                Case Keys.F
                    ' intTopRow >= DanSuu excludes the first record, which has no record above it;
                    ' with DanSuu 2 the record at row 4 copies from rows starting at 2.
                    If e.Control AndAlso Not e.Alt AndAlso Not e.Shift AndAlso intTopRow >= m_SpdInfo.DanSuu Then
                        Select Case CInt(txtEditorStr_Nm.Tag)
                            Case 5
                                e.Handled = True
                                With m_SpdInfo.Fld(5)
                                    ' intTopRow - DanSuu is the first row of the previous record,
                                    ' and adding .Dan selects this field's row within it.
                                    strTekiyo = SpdComm.GetCellValue_String(spd1_Main, intTopRow - m_SpdInfo.DanSuu + .Dan, .Retu)
                                End With
                                With txtEditorStr_Nm
                                    .Text = strTekiyo
                                    .Modified = True
                                End With
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                            ' Field 33 is copied the same way as field 5.
                            Case 33
                                e.Handled = True
                                With m_SpdInfo.Fld(33)
                                    strVal33 = SpdComm.GetCellValue_String(spd1_Main, intTopRow - m_SpdInfo.DanSuu + .Dan, .Retu)
                                End With
                                With txtEditorStr_Nm
                                    .Text = strVal33
                                    .Modified = True
                                End With
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                            ' Field 34 is copied the same way as field 5.
                            Case 34
                                e.Handled = True
                                With m_SpdInfo.Fld(34)
                                    strVal34 = SpdComm.GetCellValue_String(spd1_Main, intTopRow - m_SpdInfo.DanSuu + .Dan, .Retu)
                                End With
                                With txtEditorStr_Nm
                                    .Text = strVal34
                                    .Modified = True
                                End With
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                        End Select
                    End If
            End Select

            ' Keys no branch above has handled go to the shared key handler.
            If Not e.Handled Then
                FncItiranKeyDown(sender, e)
            End If

        Catch ex As Exception
            ' Frame 0 of a trace made inside the Catch is this handler, so the message names this
            ' class and method.
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' Also shows strErrMsg when a branch set it without throwing, as the F1 stock list
            ' branch does.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Limits the text of field 26 to exactly "P" or "K".
    ''' </summary>
    Private Sub txtEditorStr_Nm_TextChanging(sender As Object, e As GrapeCity.Win.Editors.TextChangingEventArgs) Handles txtEditorStr_Nm.TextChanging
        Dim strErrMsg As String = ""

        Try
            Select Case CInt(txtEditorStr_Nm.Tag)
                Case 26
                    Dim strResult As String = e.Result
                    ' e.Result is the text as it would be after the change; anything else, an
                    ' empty string included, cancels the change, so the field can only switch
                    ' between the two letters.
                    If strResult <> "P" AndAlso strResult <> "K" Then
                        e.Cancel = True
                    End If
            End Select

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Handles both KeyDown and KeyDownArrow of the numeric editor, which also serves several
    ''' fields chosen by its Tag.
    ''' </summary>
    Private Sub txtEditorNum_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtEditorNum.KeyDown, txtEditorNum.KeyDownArrow
        Dim strErrMsg As String = ""
        Dim intTopRow As Integer
        Dim strDenku As String = ""
        Dim intDenkuIdx As Integer = 0
        Dim strHinCd As String = ""
        Dim strTankaKbn As String = "P"
        Dim decTanka As Decimal = 0D
        Dim decVal7 As Decimal = 0D
        Dim decVal10 As Decimal = 0D
        Dim decVal13 As Decimal = 0D
        Dim decVal16 As Decimal = 0D
        Dim decVal50 As Decimal

        Try
            ' First row of the current record, as in the text editor handler.
            intTopRow = m_curRow - m_curRow Mod m_SpdInfo.DanSuu

            Select Case e.KeyCode
                Case Keys.Back, Keys.Delete
                    With txtEditorNum
                        ' Acts only when the whole text is selected, so the key would clear the
                        ' entire value.
                        If .SelectedText = .Text Then
                            Select Case CInt(txtEditorNum.Tag)
                                ' Fields 7 to 19 are listed with no action, so they keep their
                                ' sign setting.
                                Case 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19
                                ' For these fields, clearing the value also drops any forced sign,
                                ' so the next number entered is not tied to the earlier sign.
                                Case 20, 21, 29, 31, 32
                                    If .ValueSign <> ValueSignControl.NoControl Then
                                        .ValueSign = ValueSignControl.NoControl
                                    End If
                            End Select
                        End If
                    End With

                ' A plus key on fields 20, 21, 29, 31 and 32 removes any forced sign in the same
                ' way; fields 7 to 19 are again left as they are.
                Case Keys.Add, Keys.Oemplus
                    With txtEditorNum
                        Select Case CInt(txtEditorNum.Tag)
                            Case 20, 21, 29, 31, 32
                                If .ValueSign <> ValueSignControl.NoControl Then
                                    .ValueSign = ValueSignControl.NoControl
                                End If
                            Case 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19
                        End Select
                    End With

                ' Space or F4 on field 31 opens a price picker.
                Case Keys.Space, Keys.F4
                    Select Case CInt(txtEditorNum.Tag)
                        Case 31
                            e.Handled = True
                            With m_SpdInfo
                                With .Fld(48)
                                    strDenku = SpdComm.GetCellValue_String(spd1_Main, intTopRow + .Dan, .Retu)
                                End With
                                ' The index into m_DenkuSir is found from the Fld(48) code and
                                ' later gives the price's sign.
                                intDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuSir, strDenku)
                                With .Fld(4)
                                    strHinCd = SpdComm.GetCellValue_String(spd1_Main, intTopRow + .Dan, .Retu)
                                End With
                                With .Fld(26)
                                    strTankaKbn = SpdComm.GetCellValue_String(spd1_Main, intTopRow + .Dan, .Retu)
                                End With
                                With .Fld(50)
                                    decVal50 = SpdComm.GetCellValue_Decimal(spd1_Main, intTopRow + .Dan, .Retu)
                                End With
                            End With
                            ' The product code (Fld 4), the price kind (Fld 26) and the Fld(50)
                            ' value are passed in, and the chosen price comes back in decTanka
                            ' when the call returns 0.
                            If FK08.ShowSirTnkBox(Me, m_FK08SirTnkArg, strHinCd, strTankaKbn, decVal50, decTanka) = 0 Then
                                ' The sign comes only from TANKA_FUGO; with a returned -120 and
                                ' TANKA_FUGO of 1 the result is 120, and with TANKA_FUGO of -1 it
                                ' is -120.
                                decTanka = Math.Abs(decTanka) * m_DenkuSir(intDenkuIdx).TANKA_FUGO
                                ' The editor is written and committed only when it is empty or
                                ' holds a different value, so picking the same price marks nothing
                                ' modified.
                                If Not txtEditorNum.Value.HasValue OrElse txtEditorNum.Value.Value <> decTanka Then
                                    With txtEditorNum
                                        .Value = decTanka
                                        .Modified = True
                                    End With
                                    CellUpdateFromEditor(Nothing)
                                    txtEditorNum.Modified = False
                                End If
                            End If
                    End Select

                ' F3 on field 31 opens a price reference for this supplier and product.
                Case Keys.F3
                    Select Case CInt(txtEditorNum.Tag)
                        Case 31
                            e.Handled = True
                            With m_SpdInfo
                                With .Fld(48)
                                    strDenku = SpdComm.GetCellValue_String(spd1_Main, intTopRow + .Dan, .Retu)
                                End With
                                intDenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuSir, strDenku)
                                With .Fld(4)
                                    strHinCd = SpdComm.GetCellValue_String(spd1_Main, intTopRow + .Dan, .Retu)
                                End With
                                With .Fld(26)
                                    strTankaKbn = SpdComm.GetCellValue_String(spd1_Main, intTopRow + .Dan, .Retu)
                                End With
                                ' The values of fields 7, 10, 13 and 16 are passed to the
                                ' reference along with the current price kind.
                                With .Fld(7)
                                    decVal7 = SpdComm.GetCellValue_Decimal(spd1_Main, intTopRow + .Dan, .Retu)
                                End With
                                With .Fld(10)
                                    decVal10 = SpdComm.GetCellValue_Decimal(spd1_Main, intTopRow + .Dan, .Retu)
                                End With
                                With .Fld(13)
                                    decVal13 = SpdComm.GetCellValue_Decimal(spd1_Main, intTopRow + .Dan, .Retu)
                                End With
                                With .Fld(16)
                                    decVal16 = SpdComm.GetCellValue_Decimal(spd1_Main, intTopRow + .Dan, .Retu)
                                End With
                            End With
                            ' strTankaKbn goes in as an input and is also passed as the last
                            ' argument; its value after the call is the one written into Fld(26)
                            ' below.
                            If FK18Sir.ShowSansyo(Me, m_Sirsk.CD.Trim(), strHinCd, strTankaKbn, decVal7, decVal10, decVal13, decVal16, decTanka, strTankaKbn) = 0 Then
                                decTanka = Math.Abs(decTanka) * m_DenkuSir(intDenkuIdx).TANKA_FUGO
                                If Not txtEditorNum.Value.HasValue OrElse txtEditorNum.Value.Value <> decTanka Then
                                    With txtEditorNum
                                        .Value = decTanka
                                        .Modified = True
                                    End With
                                    CellUpdateFromEditor(Nothing)
                                    txtEditorNum.Modified = False
                                    ' The price kind is written only when the price itself
                                    ' changed, and then SpdInput_On_GTankaKbn is run for the
                                    ' record.
                                    With m_SpdInfo.Fld(26)
                                        SpdComm.SetCellValue_String(spd1_Main, intTopRow + .Dan, .Retu, strTankaKbn, False)
                                    End With
                                    ' Follow-up processing for the price kind is run for the
                                    ' record after the cell is set.
                                    SpdInput_On_GTankaKbn(intTopRow, False, True)
                                End If
                            End If
                    End Select
            End Select

            If Not e.Handled Then
                FncItiranKeyDown(sender, e)
            End If

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Checks a change of the arrival combo against the ordered and received quantities of the
    ''' record.
    ''' </summary>
    Private Sub cboEditor_Nyuuka_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboEditor_Nyuuka.SelectedIndexChanged
        Dim strErrMsg As String = ""
        Dim intTopRow As Integer
        Dim strDenku As String
        Dim decNyukaSur As Decimal
        Dim decNyukaJur As Decimal
        Dim decKiNyukaSur As Decimal
        Dim decKiNyukaJur As Decimal
        Dim decHacchuSur As Decimal
        Dim decHacchuJur As Decimal
        ' Fld(68) decides whether the check uses the fields 21, 57 and 62 set (KanriJur) or the
        ' fields 20, 56 and 61 set; the default is only a starting value.
        Dim enmSurKanri As genmSurKanriKbn = genmSurKanriKbn.KanriSur

        Try
            intTopRow = m_curRow - m_curRow Mod m_SpdInfo.DanSuu
            With m_SpdInfo
                With .Fld(48)
                    strDenku = SpdComm.GetCellValue_String(spd1_Main, intTopRow + .Dan, .Retu)
                End With
                With .Fld(20)
                    decNyukaSur = SpdComm.GetCellValue_Decimal(spd1_Main, intTopRow + .Dan, .Retu)
                End With
                With .Fld(21)
                    decNyukaJur = SpdComm.GetCellValue_Decimal(spd1_Main, intTopRow + .Dan, .Retu)
                End With
                With .Fld(56)
                    decKiNyukaSur = SpdComm.GetCellValue_Decimal(spd1_Main, intTopRow + .Dan, .Retu)
                End With
                With .Fld(57)
                    decKiNyukaJur = SpdComm.GetCellValue_Decimal(spd1_Main, intTopRow + .Dan, .Retu)
                End With
                With .Fld(61)
                    decHacchuSur = SpdComm.GetCellValue_Decimal(spd1_Main, intTopRow + .Dan, .Retu)
                End With
                With .Fld(62)
                    decHacchuJur = SpdComm.GetCellValue_Decimal(spd1_Main, intTopRow + .Dan, .Retu)
                End With
                With .Fld(68)
                    enmSurKanri = CType(SpdComm.GetCellValue_Integer(spd1_Main, intTopRow + .Dan, .Retu), genmSurKanriKbn)
                End With
            End With

            ' Records whose Fld(48) code is "190" accept either choice without any check.
            If strDenku = "190" Then
                Exit Sub
            End If

            ' SelectedIndex + 1 turns the zero-based index into item 1 or item 2.
            Select Case cboEditor_Nyuuka.SelectedIndex + 1
                Case 1
                    ' Item 1 is checked: when received plus previously received is less than
                    ' ordered (for example 3 + 5 < 10) and the ordered amount is not zero, the
                    ' user is asked to confirm.
                    If enmSurKanri = genmSurKanriKbn.KanriJur Then
                        ' MessageBoxDefaultButton.Button2 makes No the default; any answer but Yes
                        ' switches the combo back to item 2.
                        If decNyukaJur + decKiNyukaJur < decHacchuJur AndAlso decHacchuJur <> 0 AndAlso MessageBox.Show("この行は全数入荷していません。" & vbCrLf & "全数入荷扱いにしますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                            ' Setting SelectedIndex raises this event again with item 2, whose
                            ' condition is the opposite of this one, so no second prompt appears.
                            cboEditor_Nyuuka.SelectedIndex = 1
                        End If
                    ElseIf decNyukaSur + decKiNyukaSur < decHacchuSur AndAlso decHacchuSur <> 0 AndAlso MessageBox.Show("この行は全数入荷していません。" & vbCrLf & "全数入荷扱いにしますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                        cboEditor_Nyuuka.SelectedIndex = 1
                    End If
                Case 2
                    ' Item 2 is checked: it prompts when the row is already fully received or the
                    ' ordered amount is zero.
                    If enmSurKanri = genmSurKanriKbn.KanriJur Then
                        ' On any answer but Yes the combo goes back to item 1, whose re-entry
                        ' needs a shortfall and a nonzero order, so it does not prompt again.
                        If (decNyukaJur + decKiNyukaJur >= decHacchuJur OrElse decHacchuJur = 0) AndAlso MessageBox.Show("この行は全数入荷しています。" & vbCrLf & "一部入荷扱いにしますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                            cboEditor_Nyuuka.SelectedIndex = 0
                        End If
                    ElseIf decNyukaSur + decKiNyukaSur >= decHacchuSur OrElse decHacchuSur = 0 Then
                        If MessageBox.Show("この行は全数入荷しています。" & vbCrLf & "一部入荷扱いにしますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                            cboEditor_Nyuuka.SelectedIndex = 0
                        End If
                    End If
            End Select

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A full-width space toggles the drop-down of cboEditor_Tani, the only control this handler is
    ''' wired to, and the space is not typed into it.
    ''' </summary>
    Private Sub cboEditableType_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboEditor_Tani.KeyPress
        If e.KeyChar = "　" Then
            e.Handled = True
            ' The cast expects sender to be a Ctl_GcColorCombo; any other type would throw here.
            Dim cbo As Ctl_GcColorCombo = CType(sender, Ctl_GcColorCombo)
            cbo.DroppedDown = Not cbo.DroppedDown
        End If
    End Sub

    ''' <summary>
    ''' Reacts to clicks on button cells of the spread; each handled field marks the screen changed.
    ''' </summary>
    Private Sub spd1_ButtonClicked(sender As Object, e As EditorNotifyEventArgs) Handles spd1.ButtonClicked
        Dim intFldIdx As Integer
        Dim intTopRow As Integer

        ' Converts the clicked row and column into a field index and the record's top row through
        ' m_SpdInfo.
        SpdComm2.GetSpdFldIdx(m_SpdInfo, e.Row, e.Column, intFldIdx, intTopRow)
        Select Case intFldIdx
            ' Field 0 runs its own handling for the record before enabling the update button.
            Case 0
                SpdInput_On_DelChk(intTopRow)
                ChangeKosinBtnStateToCanUse()
            ' Field 37 only enables the update button.
            Case 37
                ChangeKosinBtnStateToCanUse()
            ' Field 28 runs its own handling for the record before enabling the update button.
            Case 28
                SpdInput_On_ChokusoChk(intTopRow)
                ChangeKosinBtnStateToCanUse()
        End Select
    End Sub

    ''' <summary>
    ''' A right-click on a row header opens the row context menu, but only when
    ''' m_GamenKyoka.EditValue is set.
    ''' </summary>
    Private Sub spd1_CellClick(sender As Object, e As CellClickEventArgs) Handles spd1.CellClick
        Dim strErrMsg As String = ""

        Try
            If e.RowHeader AndAlso e.Button = MouseButtons.Right AndAlso m_GamenKyoka.EditValue Then
                ' ChangeMenuEnabled prepares the menu for the clicked row; on a nonzero result the
                ' menu is not shown, and any text it put in strErrMsg is displayed by Finally.
                If ChangeMenuEnabled(e.Row, strErrMsg) <> 0 Then
                    Exit Sub
                End If
                ' The menu opens at the click point relative to spd1.
                mnuSpd.Show(spd1, e.X, e.Y)
            End If

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub spd1_EnabledChanged(sender As Object, e As EventArgs) Handles spd1.EnabledChanged

    End Sub
End Class
