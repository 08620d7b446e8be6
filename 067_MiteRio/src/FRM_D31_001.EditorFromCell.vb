' Moves values between the spread sheet spd1_Main and the single editor control held in
' m_curEditor, which is placed over the cell at m_curRow/m_curCol. EditorUpdateFromCell loads the
' cell into the editor according to the editor's runtime type name, choosing a sign restriction
' for numeric fields and a list index for combo fields from lookup tables. ResizeEditor fits the
' editor inside the cell rectangle, and HideEditor writes the editor back to the cell, hides it
' and clears m_curEditor. All three do nothing while m_curEditor is Nothing, so the editor must be
' assigned before they are called.
Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001

    '*******************************************************************************
    '　機能：定数定義
    '　引数：
    '　戻値：
    '*******************************************************************************

    '状態定数定義

    '*******************************************************************************
    '　機能：セル値をエディタへ反映
    '　引数：
    '　戻値：
    '*******************************************************************************
    Private Sub EditorUpdateFromCell()
        ' Stays empty unless the Catch fills it; the Finally block shows a warning box only when
        ' it is non-empty, so errors are reported to the user and never rethrown.
        Dim ErrMsg As String = ""

        Dim ColIdx As Integer = 0
        Dim RowIdx As Integer = 0
        Dim DenkuIdx As Integer = 0
        Dim HinsyuIdx As Integer = 0
        Dim strHinsyu As String
        Dim strKazei As String
        Dim dNum As Decimal

        '■■■20160209 mod start
        Dim FugoFlg As GrapeCity.Win.Editors.ValueSignControl = GrapeCity.Win.Editors.ValueSignControl.None
        '■■■20160209 mod end

        Try
            If (m_curEditor Is Nothing) Then Exit Sub

            ' Converts the sheet position m_curRow/m_curCol into a field index ColIdx and a base
            ' row RowIdx; ColIdx drives every Select Case below, and RowIdx plus a field's Dan
            ' gives the row of another field in the same group.
            SpdComm2.GetSpdFldIdx(m_SpdInfo, m_curRow, m_curCol, ColIdx, RowIdx)

            ' Reads field 48 at row RowIdx+Fld(48).Dan and column Fld(48).Retu, then maps it to
            ' DenkuIdx, the m_DenkuSir entry whose sign settings are used for numeric columns and
            ' whose index becomes the combo selection for column 3.
            strKazei = SpdComm.GetCellValue_String(spd1_Main, RowIdx + m_SpdInfo.Fld(48).Dan, m_SpdInfo.Fld(48).Retu)
            DenkuIdx = FK07.FK07_GetDenkuIdx(m_DenkuSir, strKazei)

            ' データを編集中セルから読込
            Select Case TypeName(m_curEditor)
                ' Dispatch is on the class name string, so an editor of any other class matches no
                ' case and only the Initialize calls below run.
                Case "Ctl_GcColorText"
                    DirectCast(m_curEditor, Ctl_GcColorText).Text = SpdComm.GetCellValue_String(Me.spd1_Main, m_curRow, m_curCol)
                    ' Clearing Modified after loading marks the freshly loaded value as unchanged
                    ' by the user.
                    DirectCast(m_curEditor, Ctl_GcColorText).Modified = False

                Case "Ctl_GcColorNum"
                    dNum = SpdComm.GetCellValue_Decimal(Me.spd1_Main, m_curRow, m_curCol)

                    ' When DEN_NO equals 999999999, no column rule runs and the sign stays None.
                    If m_SirNew.DEN_NO <> 999999999 Then
                        Select Case ColIdx
                            Case 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19
                                ' Only a zero or positive value sets Positive; a negative value
                                ' leaves the initial None.
                                If dNum >= 0 Then FugoFlg = GrapeCity.Win.Editors.ValueSignControl.Positive
                            Case 20, 21, 29
                                ' Restricts to Negative only when the entry's SUR_FUGO is -1 and
                                ' the value is not positive; a positive value under a -1 setting
                                ' gets None.
                                If (m_DenkuSir(DenkuIdx).SUR_FUGO = -1) AndAlso (dNum <= 0) Then
                                    FugoFlg = GrapeCity.Win.Editors.ValueSignControl.Negative
                                Else
                                    FugoFlg = GrapeCity.Win.Editors.ValueSignControl.None
                                End If
                            Case 31
                                If (m_DenkuSir(DenkuIdx).TANKA_FUGO = -1) AndAlso (dNum <= 0) Then
                                    FugoFlg = GrapeCity.Win.Editors.ValueSignControl.Negative
                                Else
                                    FugoFlg = GrapeCity.Win.Editors.ValueSignControl.None
                                End If
                            Case 32
                                Dim wFugo As Integer
                                ' The combined sign is the product of SUR_FUGO and TANKA_FUGO. For
                                ' example, -1 × 1 = -1 gives Negative for a value of 0 or less,
                                ' while -1 × -1 = 1 gives None. If either factor is 0, the product
                                ' is 0 and KNG_FUGO decides instead.
                                wFugo = (m_DenkuSir(DenkuIdx).SUR_FUGO * m_DenkuSir(DenkuIdx).TANKA_FUGO)
                                If wFugo = 0 Then
                                    wFugo = m_DenkuSir(DenkuIdx).KNG_FUGO
                                End If

                                If wFugo = -1 AndAlso (dNum <= 0) Then
                                    FugoFlg = GrapeCity.Win.Editors.ValueSignControl.Negative
                                Else
                                    FugoFlg = GrapeCity.Win.Editors.ValueSignControl.None
                                End If
                        End Select
                    End If

                    ' FugoFlg reaches here as None for any ColIdx not listed above.
                    DirectCast(m_curEditor, Ctl_GcColorNum).ValueSign = FugoFlg
                    DirectCast(m_curEditor, Ctl_GcColorNum).Value = dNum
                    DirectCast(m_curEditor, Ctl_GcColorNum).Modified = False
                Case "Ctl_GcColorDate"
                    DirectCast(m_curEditor, Ctl_GcColorDate).Text = SpdComm.GetCellValue_Date(Me.spd1_Main, m_curRow, m_curCol)
                    DirectCast(m_curEditor, Ctl_GcColorDate).Modified = False
                Case "Ctl_GcColorCombo"
                    '### 180808 mod start
                    Select Case ColIdx
                        ' Column 3 selects by the DenkuIdx computed from field 48 above, not by
                        ' the cell's own text.
                        Case 3
                            '検収区分のコンボリストをセット
                            HinsyuIdx = DenkuIdx
                            DirectCast(m_curEditor, Ctl_GcColorCombo).SelectedIndex = HinsyuIdx
                            DirectCast(m_curEditor, Ctl_GcColorCombo).Modified = False
                        Case 27
                            '検収名称のコンボリストをセット
                            DirectCast(m_curEditor, Ctl_GcColorCombo).Text = SpdComm.GetCellValue_String(spd1_Main, m_curRow, m_curCol)
                            DirectCast(m_curEditor, Ctl_GcColorCombo).Modified = False

                        Case 38
                            '20160408 仕入品種のコンボリストをセット
                            strHinsyu = SpdComm.GetCellValue_String(spd1_Main, RowIdx + m_SpdInfo.Fld(53).Dan, m_SpdInfo.Fld(53).Retu)
                            ' Column 38 looks up field 53 of the same group in m_Hinsyu and
                            ' selects that index.
                            HinsyuIdx = FK07.FK07_GetHinsyuIdx(m_Hinsyu, strHinsyu)
                            DirectCast(m_curEditor, Ctl_GcColorCombo).SelectedIndex = HinsyuIdx
                            DirectCast(m_curEditor, Ctl_GcColorCombo).Modified = False
                        Case 39
                            '20171025 仕入課税区分のコンボリストをセット
                            strKazei = SpdComm.GetCellValue_String(spd1_Main, RowIdx + m_SpdInfo.Fld(49).Dan, m_SpdInfo.Fld(49).Retu)
                            ' Column 39 reads field 49 rather than 48 and overwrites DenkuIdx with
                            ' its index in m_KazeiSir.
                            DenkuIdx = FK07.FK07_GetKazeiIdx(m_KazeiSir, strKazei)
                            DirectCast(m_curEditor, Ctl_GcColorCombo).SelectedIndex = DenkuIdx
                            DirectCast(m_curEditor, Ctl_GcColorCombo).Modified = False
                    End Select
                    '### 180808 mod end

            End Select

            ' These five Initialize calls run after every load, whatever the editor type or
            ' column, including when no case matched.
            m_MeisaiInput_HLineNo.Initialize()
            m_MeisaiInput_Hin.Initialize()
            m_MeisaiInput_Souko.Initialize()
            m_MeisaiInput_JLineNo.Initialize()
            m_MeisaiInput_LotNo.Initialize()

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message names this class
            ' and EditorUpdateFromCell.
            Dim objStackFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf &
                objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf &
                objStackFrame.GetMethod().Name

        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg,
                                C_GAMEN_NAME,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    '*******************************************************************************
    '　機能：子コントロール位置、サイズ調整処理
    '　引数：
    '　戻値：
    '*******************************************************************************
    Private Sub ResizeEditor()
        Dim r As Rectangle = New Rectangle
        If (Not (m_curEditor Is Nothing)) Then
            ' Example: a cell rectangle at Left 100, Top 50, 80 wide and 20 high gives an editor
            ' at 102, 52 sized 76 by 16, a 2-pixel inset on every side.
            r = SpdComm.GetCellRectangle(Me.spd1, Me.spd1_Main, m_curRow, m_curCol)
            With m_curEditor
                .Width = r.Width - 4
                .Height = r.Height - 4
                .Left = r.Left + 2
                .Top = r.Top + 2
            End With
        End If
    End Sub

    '*******************************************************************************
    '　機能：編集コントロール非表示（CELL->EDITOR反映処理含）
    '　引数：PI_SpdFocus ---> コントロール非表示時にspdにフォーカスを戻すか？
    '　戻値：
    '*******************************************************************************
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        Dim ErrMsg As String = ""

        Try
            If (m_curEditor Is Nothing) Then Exit Sub

            ' The editor's value is written back to the cell before hiding; if this throws, the
            ' Catch skips the hide and m_curEditor stays set, so the editor remains open.
            Call CellUpdateFromEditor(Nothing)
            m_curEditor.Hide()

            ' Pass False when focus should go somewhere other than spd1.
            If (PI_SpdFocus = True) Then Me.spd1.Focus()
            ' Clearing the reference makes later calls to all three methods return at once until a
            ' new editor is assigned.
            m_curEditor = Nothing

        Catch ex As Exception
            ' Same error reporting as EditorUpdateFromCell: the message names this class and
            ' HideEditor and is shown by the Finally block.
            Dim objStackFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf &
                objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf &
                objStackFrame.GetMethod().Name

        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg,
                                C_GAMEN_NAME,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
End Class
