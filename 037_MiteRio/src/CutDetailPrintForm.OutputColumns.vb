' Partial form code for the cut-detail print screen that keeps each From/To range pair consistent,
' opens lookup and condition dialogs, and edits the spread sheet that lists the output columns.
' Range handlers fire on Validated of the From box and raise the To box to From when To is empty
' or smaller. Column edits (select, move, add, delete) act on the active cell or column of
' spdOutputItem and then call ClearIniWidth, so any stored user column widths for the current
' condition are dropped. Choosing a condition loads it into MDL_LZ63_Main.m_curJoken before
' GetSyosaiJoken reads the details. Errors are caught per handler and shown in one message box
' titled with the report name.
Partial Public Class CutDetailPrintForm
    Inherits System.Windows.Forms.Form

    ''' <summary>タブ</summary>
    Private Enum enmTab
        ''' <summary>
        ''' General is fixed at 0 and the remaining members follow in declared order, giving the
        ''' values 0 to 5.
        ''' </summary>
        General = 0
        Koumoku
        Kihon
        Meisai
        Sonota
        Insatu
    End Enum


    ''' <summary>
    ''' An empty box counts as 0, and a filled box's text is converted implicitly to Integer. If To
    ''' ends up below From, To takes From's text: From 120 and To 80 give To 120, and From 5 with To
    ''' empty (0) gives To 5.
    ''' </summary>
    Private Sub txtDenNoFr_Validated(sender As Object, e As EventArgs) Handles txtDenNoFr.Validated

        Dim mintDenFr As Integer = 0
        Dim mintDenTo As Integer = 0

        If txtDenNoFr.Text <> "" Then mintDenFr = txtDenNoFr.Text
        If txtDenNoTo.Text <> "" Then mintDenTo = txtDenNoTo.Text

        If mintDenTo < mintDenFr Then
            Me.txtDenNoTo.Text = Me.txtDenNoFr.Text
        End If

    End Sub

    ''' <summary>
    ''' Cancels the editor's own drop-down and routes to the F4 path of the key handler, so the
    ''' button and the key open the same order lookup.
    ''' </summary>
    Private Sub txtJyuNo_DropDownOpen(sender As Object, e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles OrderNoFromBox.DropDownOpening, OrderNoToBox.DropDownOpening
        e.Cancel = True
        txtJyuNo_KeyDown(sender, New KeyEventArgs(Keys.F4))
    End Sub

    Private Sub txtJyuNo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles OrderNoFromBox.KeyDown, OrderNoToBox.KeyDown

        Const THIS_METHOD_NAME As String = NameOf(txtJyuNo_KeyDown)
        Dim strERRMSG As String = ""

        Try

            ' Both order boxes share this handler, so the sender decides which box receives the
            ' picked number; read-only boxes ignore the keys.
            Dim cmpMe As Ctl_GcColorText = sender
            If cmpMe.ReadOnly Then Exit Sub

            Dim lstFK03Jyu As New List(Of OrderLookup.OrderRecord)

            Select Case e.KeyCode

                Case Keys.Space, Keys.F4

                    ' Marking the key handled keeps Space from being typed into the box once the
                    ' lookup opens.
                    e.Handled = True

                    ' Only a return value of 0 counts as a pick, and then the first record of the
                    ' filled list supplies the order number; any other result leaves the box
                    ' unchanged.
                    If OrderLookup.ShowSansyo(Me,
                                          lstFK03Jyu,
                                          OrderLookup.genmFK03InitialCond_SyukkaFl.Any,
                                          False,
                                          False,
                                          OrderLookup.genmFK03JyuInitialCond_LogData.OutOfUse,
                                          False) = 0 Then
                        cmpMe.Text = lstFK03Jyu(0).JYU_NO
                    End If

            End Select

        Catch exas As System.Exception

            ' Frame 0 belongs to the method running the catch, so the message carries the
            ' exception text, the declaring type and the handler's own name.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            strERRMSG = exas.Message + vbCrLf +
                        vbCrLf +
                        sf.GetMethod().ReflectedType.ToString() + vbCrLf +
                        sf.GetMethod().Name

        Finally
            ' The Finally block shows the message only when the catch filled it, so early Exit Sub
            ' paths close without a dialog.
            If strERRMSG <> "" Then
                MessageBox.Show(strERRMSG,
                               "切断明細表",
                               MessageBoxButtons.OK,
                               MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Both boxes are compared right-aligned to 9 characters so that shorter numbers sort first.
    ''' From "123" and To "45" pad to "      123" and "       45"; the space sorts below a digit, so
    ''' To is smaller and becomes "123", whereas comparing the raw strings would rank "45" above
    ''' "123".
    ''' </summary>
    Private Sub txtJyuNoFr_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OrderNoFromBox.Validated
        Me.OrderNoFromBox.Text = Trim(Me.OrderNoFromBox.Text)
        If Me.OrderNoToBox.Text.PadLeft(9) < Me.OrderNoFromBox.Text.PadLeft(9) Then
            Me.OrderNoToBox.Text = Me.OrderNoFromBox.Text
        End If
    End Sub

    ''' <summary>
    ''' Only trims; the From/To check runs solely when the From box is validated.
    ''' </summary>
    Private Sub txtJyuNoTo_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OrderNoToBox.Validated
        Me.OrderNoToBox.Text = Trim(Me.OrderNoToBox.Text)
    End Sub

    Private Sub txtHinCdFr_Validated(sender As Object, e As EventArgs) Handles txtHinCdFr.Validated

        '品コードTO < 品コードFR の場合、品コードTOにFRと同じ値をセット
        If Trim(txtHinCdTo.Text) < Trim(txtHinCdFr.Text) Then
            Me.txtHinCdTo.Text = Me.txtHinCdFr.Text
            ' The name label is copied together with the code, so the To side shows the same item
            ' as From.
            Me.lblHinRmTo.Text = Me.lblHinRmFr.Text
        End If

    End Sub

    Private Sub txtJurFr_Validated(sender As Object, e As EventArgs) Handles txtJurFr.Validated

        ' An empty From leaves To as it is. An empty To, or one with a smaller value, takes From's
        ' text, so From 10 and To 7 give To 10.
        If txtJurFr.Value Is Nothing Then Return

        If txtJurTo.Value Is Nothing Then
            txtJurTo.Text = txtJurFr.Text
        ElseIf txtJurTo.Value < txtJurFr.Value Then
            txtJurTo.Text = txtJurFr.Text
        End If


    End Sub

    Private Sub txtInsuFr_Validated(sender As Object, e As EventArgs) Handles txtInsuFr.Validated
        ' Same rule as the weight: empty From does nothing, and an empty or smaller To
        ' takes From.
        If txtInsuFr.Value Is Nothing Then Return

        If txtInsuTo.Value Is Nothing Then
            txtInsuTo.Text = txtInsuFr.Text
        ElseIf txtInsuTo.Value < txtInsuFr.Value Then
            txtInsuTo.Text = txtInsuFr.Text
        End If
    End Sub

    ''' <summary>
    ''' Follows the same empty-From and smaller-To rule as the weight and count pairs.
    ''' </summary>
    Private Sub txtTankaFr_Validated(sender As Object, e As EventArgs) Handles txtTankaFr.Validated
        If txtTankaFr.Value Is Nothing Then Return

        If txtTankaTo.Value Is Nothing Then
            txtTankaTo.Text = txtTankaFr.Text
        ElseIf txtTankaTo.Value < txtTankaFr.Value Then
            txtTankaTo.Text = txtTankaFr.Text
        End If

    End Sub

    ''' <summary>
    ''' Follows the same empty-From and smaller-To rule as the other numeric pairs.
    ''' </summary>
    Private Sub txtKinFr_Validated(sender As Object, e As EventArgs) Handles txtKinFr.Validated
        If txtKinFr.Value Is Nothing Then Return

        If txtKinTo.Value Is Nothing Then
            txtKinTo.Text = txtKinFr.Text
        ElseIf txtKinTo.Value < txtKinFr.Value Then
            txtKinTo.Text = txtKinFr.Text
        End If
    End Sub

    ''' <summary>
    ''' The Using block disposes the dialog on every path, including the cancel exit.
    ''' </summary>
    Private Sub btnSelectOutput_Click(sender As Object, e As EventArgs) Handles btnSelectOutput.Click

        Using frm As New FRM_LZ63_003()
        If frm.ShowDialog() <> DialogResult.OK Then Exit Sub

        With spdOutputItem.ActiveSheet

            ' The item ID goes into the cell's Tag and the display name into its Text; an empty ID
            ' clears the text, which leaves the cell in the same state as a newly added column.
            .ActiveCell.Tag = frm.m_koumokuID
            If frm.m_koumokuID <> "" Then .ActiveCell.Text = frm.m_koumokuNm Else .ActiveCell.Text = ""
            ' After the new name is set, the active column is resized to fit its content.
            .Columns(.ActiveColumnIndex).Width = .Columns(.ActiveColumnIndex).GetPreferredWidth

            'ユーザー定義設定
            ClearIniWidth()
        End With
        End Using

    End Sub

    ''' <summary>
    ''' At column 0 there is nothing to the left, so the handler returns before any change.
    ''' </summary>
    Private Sub btnMoveLeft_Click(sender As Object, e As EventArgs) Handles btnMoveLeft.Click

        Const THIS_METHOD_NAME As String = NameOf(btnMoveLeft_Click)
        Dim strERRMSG As String = ""

        Try

            With spdOutputItem.ActiveSheet

                Dim intActiveCol As Integer = .ActiveColumnIndex
                If intActiveCol = 0 Then Exit Sub

                .MoveColumn(intActiveCol, intActiveCol - 1, True)
                ' The active cell follows the moved column, so repeated clicks keep moving the
                ' same column.
                .SetActiveCell(.ActiveRowIndex, intActiveCol - 1)

                'ユーザー定義設定
                ClearIniWidth()

            End With

        Catch exas As System.Exception

            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            strERRMSG = exas.Message + vbCrLf +
                        vbCrLf +
                        sf.GetMethod().ReflectedType.ToString() + vbCrLf +
                        sf.GetMethod().Name
        Finally
            If strERRMSG <> "" Then
                MessageBox.Show(strERRMSG,
                               "切断明細表",
                               MessageBoxButtons.OK,
                               MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub btnMoveRight_Click(sender As Object, e As EventArgs) Handles btnMoveRight.Click

        Const THIS_METHOD_NAME As String = NameOf(btnMoveRight_Click)
        Dim strERRMSG As String = ""

        Try

            With spdOutputItem.ActiveSheet

                Dim intActiveCol As Integer = .ActiveColumnIndex
                ' The last column cannot move right, so the handler returns before any change.
                If intActiveCol = .ColumnCount - 1 Then Exit Sub

                .MoveColumn(intActiveCol, intActiveCol + 1, True)
                .SetActiveCell(.ActiveRowIndex, intActiveCol + 1)

                'ユーザー定義設定
                ClearIniWidth()

            End With

        Catch exas As System.Exception

            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            strERRMSG = exas.Message + vbCrLf +
                        vbCrLf +
                        sf.GetMethod().ReflectedType.ToString() + vbCrLf +
                        sf.GetMethod().Name

        Finally
            If strERRMSG <> "" Then
                MessageBox.Show(strERRMSG,
                               "切断明細表",
                               MessageBoxButtons.OK,
                               MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Inserts one column to the right of the active column, running only when the active column
    ''' index lies inside the sheet.
    ''' </summary>
    Private Sub btnAddColumn_Click(sender As Object, e As EventArgs) Handles btnAddColumn.Click

        Const THIS_METHOD_NAME As String = NameOf(btnAddColumn_Click)
        Dim strERRMSG As String = ""

        Try

            With spdOutputItem.ActiveSheet

                Dim intAddCol As Integer = .ActiveColumnIndex + 1
                If (.ActiveColumnIndex >= 0 And .ActiveColumnIndex <= .ColumnCount - 1) Then
                    .AddColumns(intAddCol, 1)

                    ' Each row of the new column gets empty Text and Tag, so it reads as a column
                    ' with no item chosen.
                    For i As Integer = 0 To .RowCount - 1
                        .Cells(i, intAddCol).Text = ""
                        .Cells(i, intAddCol).Tag = ""
                    Next

                    ' Deleting is allowed only while more than two columns exist: with 3 columns
                    ' one delete leaves 2 and disables the button again.
                    If .ColumnCount <= 2 Then
                        btnDelColumn.Enabled = False
                    Else
                        btnDelColumn.Enabled = True
                    End If

                End If
                'ユーザー定義設定
                ClearIniWidth()

            End With

        Catch exas As System.Exception

            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            strERRMSG = exas.Message + vbCrLf +
                        vbCrLf +
                        sf.GetMethod().ReflectedType.ToString() + vbCrLf +
                        sf.GetMethod().Name

        Finally
            If strERRMSG <> "" Then
                MessageBox.Show(strERRMSG,
                               "切断明細表",
                               MessageBoxButtons.OK,
                               MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Private Sub btnDelColumn_Click(sender As Object, e As EventArgs) Handles btnDelColumn.Click

        Const THIS_METHOD_NAME As String = NameOf(btnDelColumn_Click)
        Dim strERRMSG As String = ""

        Try

            ' The user is asked to confirm before anything is removed; any answer other than Yes
            ' leaves the sheet unchanged.
            If MessageBox.Show("選択中の列を削除してもよろしいですか",
                    "切断明細表",
                    MessageBoxButtons.YesNo,
                    MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub

            With spdOutputItem.ActiveSheet

                ' With no active column nothing is removed, but the button state and stored widths
                ' are still refreshed.
                If .ActiveColumnIndex >= 0 Then
                    .RemoveColumns(.ActiveColumnIndex, 1)
                End If
                If .ColumnCount <= 2 Then
                    btnDelColumn.Enabled = False
                Else
                    btnDelColumn.Enabled = True
                End If
                'ユーザー定義設定
                ClearIniWidth()

            End With

        Catch exas As System.Exception

            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            strERRMSG = exas.Message + vbCrLf +
                        vbCrLf +
                        sf.GetMethod().ReflectedType.ToString() + vbCrLf +
                        sf.GetMethod().Name

        Finally
            If strERRMSG <> "" Then
                MessageBox.Show(strERRMSG,
                               "切断明細表",
                               MessageBoxButtons.OK,
                               MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Only data cells open the item dialog; header double-clicks are ignored. Passing Nothing is
    ''' enough because the select handler does not read its arguments.
    ''' </summary>
    Private Sub spdOutputItem_CellDoubleClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdOutputItem.CellDoubleClick

        If e.ColumnHeader = False And e.RowHeader = False Then
            btnSelectOutput_Click(Nothing, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' The context menu items reuse the button handlers, which act on the active cell and ignore
    ''' sender and e.
    ''' </summary>
    Private Sub menuItemChange_Click(sender As Object, e As EventArgs) Handles menuItemChange.Click
        btnSelectOutput_Click(Nothing, Nothing)
    End Sub

    Private Sub menuItemToLeft_Click(sender As Object, e As EventArgs) Handles menuItemToLeft.Click
        btnMoveLeft_Click(Nothing, Nothing)
    End Sub

    Private Sub menuItemToRight_Click(sender As Object, e As EventArgs) Handles menuItemToRight.Click
        btnMoveRight_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' The key is built from the report title, the current condition name and a width suffix, so
    ''' only the current condition's stored widths are affected. Errors are shown here and not
    ''' rethrown, so callers carry on.
    ''' </summary>
    Private Sub ClearIniWidth()

        Dim strERRMSG As String = ""
        Try
            'ユーザー定義設定
            '幅を削除
            Call Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, "切断明細表" + "_" + MDL_LZ63_Main.m_curJoken.JokenNm + "_" + "幅", Nothing, "")
        Catch ex As Exception

            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            strERRMSG = ex.Message + vbCrLf +
                        vbCrLf +
                        sf.GetMethod().ReflectedType.ToString() + vbCrLf +
                        sf.GetMethod().Name
        Finally
            If strERRMSG <> "" Then
                MessageBox.Show(strERRMSG,
                               "切断明細表",
                               MessageBoxButtons.OK,
                               MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The file opened is built from the template directory and the template name held in the main
    ''' module; the text box only decides whether anything opens, and the file opens through
    ''' Process.Start.
    ''' </summary>
    Private Sub btnShowDesignXls_Click(sender As Object, e As EventArgs) Handles btnShowDesignXls.Click

        Const THIS_METHOD_NAME As String = NameOf(btnShowDesignXls_Click)
        Dim strERRMSG As String = ""

        Try

            If Trim(txtDesignSheetNm.Text) <> "" Then
                System.Diagnostics.Process.Start(FK01.gstrXlsDirNm & "\" & MDL_LZ63_Main.m_ExcelTemplateNm)
            End If

        Catch exas As System.Exception

            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            strERRMSG = exas.Message + vbCrLf +
                        vbCrLf +
                        sf.GetMethod().ReflectedType.ToString() + vbCrLf +
                        sf.GetMethod().Name
        Finally
            If strERRMSG <> "" Then
                MessageBox.Show(strERRMSG,
                               "切断明細表",
                               MessageBoxButtons.OK,
                               MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The editor's own list is cancelled and replaced by the condition dialog, which receives the
    ''' current text and the default condition list. The dialog is disposed in Finally whether or
    ''' not a condition was picked.
    ''' </summary>
    Private Sub cboJoken_DropDownOpening(sender As Object, e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles cboJoken.DropDownOpening

        Const THIS_METHOD_NAME As String = NameOf(cboJoken_DropDownOpening)
        Dim strERRMSG As String = ""
        Dim frmJoken As FRM_FK12_002 = Nothing

        Try
            e.Cancel = True

            frmJoken = New FRM_FK12_002(cboJoken.Text, MDL_LZ63_Main.m_defaultJoken)
            If frmJoken.ShowDialog(Me) = DialogResult.OK Then
                JokenSelectChanged(frmJoken.m_SelectedNm)
            End If

        Catch exas As System.Exception

            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            strERRMSG = exas.Message + vbCrLf +
                        vbCrLf +
                        sf.GetMethod().ReflectedType.ToString() + vbCrLf +
                        sf.GetMethod().Name
        Finally
            If Not frmJoken Is Nothing Then
                frmJoken.Dispose()
                frmJoken = Nothing
            End If
            If strERRMSG <> "" Then
                MessageBox.Show(strERRMSG,
                               "切断明細表",
                               MessageBoxButtons.OK,
                               MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the combo with the chosen name as its only item, then loads that condition into
    ''' m_curJoken before the detail settings are read.
    ''' </summary>
    Private Sub JokenSelectChanged(PI_JokenNm As String)

        Const THIS_METHOD_NAME As String = NameOf(JokenSelectChanged)
        Dim strERRMSG As String = ""

        Try

            cboJoken.Items.Clear()
            cboJoken.AddList(PI_JokenNm, "")
            cboJoken.SelectedIndex = 0

            ' Default conditions are loaded through SetDefaultJoken and can only be saved under a
            ' new name, so overwrite and delete stay disabled. User conditions enable all three
            ' save buttons.
            If FK12_Joken.CheckIsDefaultJoken(cboJoken.SelectedItem.Text, MDL_LZ63_Main.m_defaultJoken) Then
                If CutDetailReport.SetDefaultJoken(MDL_LZ63_Main.m_curJoken, cboJoken.SelectedItem.Text, strERRMSG) < 0 Then
                    Exit Sub
                End If
                btnHozonUwagaki.Enabled = False
                btnHozonNamae.Enabled = True
                btnHozonSakujo.Enabled = False
            Else
                ' If a user condition cannot be loaded, the method calls itself with the first
                ' default condition name and stops, so the outer call skips GetSyosaiJoken and
                ' leaves the settings to the nested call.
                If CutDetailReport.SetUserJoken(MDL_LZ63_Main.m_curJoken, cboJoken.SelectedItem.Text, strERRMSG) < 0 Then
                    JokenSelectChanged(MDL_LZ63_Main.m_defaultJoken(0))
                    Exit Sub
                End If
                btnHozonUwagaki.Enabled = True
                btnHozonNamae.Enabled = True
                btnHozonSakujo.Enabled = True
            End If

            ' Runs only after m_curJoken holds the selected condition, because the detail settings
            ' come from that current condition.
            Call GetSyosaiJoken(strERRMSG)

        Catch exas As System.Exception

            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)

            strERRMSG = exas.Message + vbCrLf +
                        vbCrLf +
                        sf.GetMethod().ReflectedType.ToString() + vbCrLf +
                        sf.GetMethod().Name
        Finally
            If strERRMSG <> "" Then
                MessageBox.Show(strERRMSG,
                               "切断明細表",
                               MessageBoxButtons.OK,
                               MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Descends through Panel and GroupBox children of each given container. An editor whose first
    ''' side button is not set to NotShown gets a drop-down that accepts drag and drop; editors
    ''' without side buttons, and controls inside other container types, are not changed.
    ''' </summary>
    Private Sub InitChildCtrlAllowDrop(ParamArray PI_Container() As System.Windows.Forms.Control)

        For i As Integer = 0 To PI_Container.Length - 1
            For Each c As Control In PI_Container(i).Controls
                Select Case True
                    Case TypeOf c Is Ctl_GcColorText
                        If CType(c, Ctl_GcColorText).SideButtons.Count() > 0 Then
                            If Not CType(c, Ctl_GcColorText).SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                                CType(c, Ctl_GcColorText).DropDown.AllowDrop = True
                            End If
                        End If

                    Case TypeOf c Is Panel, TypeOf c Is GroupBox

                        If c.HasChildren Then
                            Call InitChildCtrlAllowDrop(c)
                        End If

                End Select
            Next
        Next

    End Sub

End Class
