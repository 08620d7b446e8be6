' Handles editing of the current row of the spdMaster grid and keeps related input controls
' consistent. ShowSimeTypeSubGamen copies columns 46 and 48–64 of row m_curRow into an FRM_M32_003
' dialog. On OK it writes the values back, rebuilds the first item of cboItiranCombo, and marks
' the row as changed. The other handlers trim combo text, toggle drop-downs on a full-width space,
' clear code text boxes when their combos return to index 0, and pass check-box changes on. Errors
' are caught in each try block and shown in a message box with the class and method name.
Partial Public Class FRM_M32_001
    Inherits MiteRio.FRM_COM01_001

    'Windows フォーム デザイナーで必要です。

    Private Sub ShowSimeTypeSubGamen()
        ' The dialog exchanges data with this form only through its public fields, so it must be
        ' seeded before ShowDialog and read after it returns. Column 47 is not sent; it is rebuilt
        ' from the combo once the dialog closes.
        Dim l_frm As New FRM_M32_003
        Dim strErr As String = ""
        Try
            With spdMaster.ActiveSheet
                ' Columns 46, 50, 53 and 56 are read through Value and the rest through Text. On
                ' the way back only column 46 is written through Value.
                l_frm.m_SIME_TYPE = .Cells(m_curRow, 46).Value
                l_frm.m_KAISYU_CD_TUDO = .Cells(m_curRow, 48).Text
                l_frm.m_KAISYU_NM_TUDO = .Cells(m_curRow, 49).Text
                l_frm.m_SIME_YMD1 = .Cells(m_curRow, 50).Value
                l_frm.m_KAISYU_CD1 = .Cells(m_curRow, 51).Text
                l_frm.m_KAISYU_NM1 = .Cells(m_curRow, 52).Text
                l_frm.m_SIME_YMD2 = .Cells(m_curRow, 53).Value
                l_frm.m_KAISYU_CD2 = .Cells(m_curRow, 54).Text
                l_frm.m_KAISYU_NM2 = .Cells(m_curRow, 55).Text
                l_frm.m_SIME_YMD3 = .Cells(m_curRow, 56).Value
                l_frm.m_KAISYU_CD3 = .Cells(m_curRow, 57).Text
                l_frm.m_KAISYU_NM3 = .Cells(m_curRow, 58).Text
                l_frm.m_CHUKET_MD = .Cells(m_curRow, 59).Text
                l_frm.m_CHUKET_KAISYU_CD = .Cells(m_curRow, 60).Text
                l_frm.m_CHUKET_KAISYU_NM = .Cells(m_curRow, 61).Text
                l_frm.m_HONKET_MD = .Cells(m_curRow, 62).Text
                l_frm.m_HONKET_KAISYU_CD = .Cells(m_curRow, 63).Text
                l_frm.m_HONKET_KAISYU_NM = .Cells(m_curRow, 64).Text
            End With
            ' Any result other than OK leaves every grid cell of the row as it was.
            If l_frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                With spdMaster.ActiveSheet
                    .Cells(m_curRow, 46).Value = l_frm.m_SIME_TYPE
                    .Cells(m_curRow, 48).Text = l_frm.m_KAISYU_CD_TUDO
                    .Cells(m_curRow, 49).Text = l_frm.m_KAISYU_NM_TUDO
                    .Cells(m_curRow, 50).Text = l_frm.m_SIME_YMD1
                    .Cells(m_curRow, 51).Text = l_frm.m_KAISYU_CD1
                    .Cells(m_curRow, 52).Text = l_frm.m_KAISYU_NM1
                    .Cells(m_curRow, 53).Text = l_frm.m_SIME_YMD2
                    .Cells(m_curRow, 54).Text = l_frm.m_KAISYU_CD2
                    .Cells(m_curRow, 55).Text = l_frm.m_KAISYU_NM2
                    .Cells(m_curRow, 56).Text = l_frm.m_SIME_YMD3
                    .Cells(m_curRow, 57).Text = l_frm.m_KAISYU_CD3
                    .Cells(m_curRow, 58).Text = l_frm.m_KAISYU_NM3
                    .Cells(m_curRow, 59).Text = l_frm.m_CHUKET_MD
                    .Cells(m_curRow, 60).Text = l_frm.m_CHUKET_KAISYU_CD
                    .Cells(m_curRow, 61).Text = l_frm.m_CHUKET_KAISYU_NM
                    .Cells(m_curRow, 62).Text = l_frm.m_HONKET_MD
                    .Cells(m_curRow, 63).Text = l_frm.m_HONKET_KAISYU_CD
                    .Cells(m_curRow, 64).Text = l_frm.m_HONKET_KAISYU_NM
                    ' The first combo item always describes the current row. It is replaced rather
                    ' than edited, using text that CreateSimeTypeString builds from the updated
                    ' cells.
                    cboItiranCombo.Items.RemoveAt(0) ' 先頭に追加
                    cboItiranCombo.Items.Insert(0, New GrapeCity.Win.Editors.ListItem( _
                                New GrapeCity.Win.Editors.SubItem(Me.CreateSimeTypeString(m_curRow), _
                                                                  "", _
                                                                  System.Drawing.ContentAlignment.MiddleLeft, _
                                                                  False, _
                                                                  True)))
                    cboItiranCombo.Items(0).Tag = "0"
                    ' Selecting index 0 must come before the next line, so that
                    ' cboItiranCombo.Text already holds the new string when it is copied into
                    ' column 47.
                    cboItiranCombo.SelectedIndex = 0
                    .Cells(m_curRow, 47).Text = cboItiranCombo.Text
                    ' The "1" in the change column and the row header colour together mark the row
                    ' as edited. SubChangeMode then switches the form into its list-changed mode.
                    .Cells(m_curRow, m_chgCol).Value = "1"
                    .RowHeader.Rows(m_curRow).BackColor = gcolorChangeRow
                End With
                Me.SubChangeMode(MyMode.ItiranChanged)
            Else
                ' On cancel, the editor that opened the dialog goes back to its first entry. If
                ' that editor is not a Ctl_GcColorCombo, the cast throws and the catch block
                ' reports it.
                DirectCast(m_curEditor, Ctl_GcColorCombo).SelectedIndex = 0
            End If
        Catch exc As Exception
            ' Frame 0 is the frame of this method, so the message names this class and this
            ' method.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErr = exc.Message _
                    & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() _
                    & vbCrLf & sf.GetMethod().Name
        Finally
            ' Runs on success, cancel and error alike, so the dialog is always disposed before any
            ' error message appears.
            l_frm.Dispose()
            l_frm = Nothing
            If strErr <> "" Then
                MessageBox.Show(strErr, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    Private Sub SetCurrentName(ByVal PI_Row As Integer)
        ' The three cells are joined with single spaces. An empty middle cell gives a double
        ' space, as in "A  C".
        Me.lblCurrentName.Text = Me.spdMaster.ActiveSheet.Cells(PI_Row, 2).Text & " " _
                & Me.spdMaster.ActiveSheet.Cells(PI_Row, 3).Text & " " _
                & Me.spdMaster.ActiveSheet.Cells(PI_Row, 4).Text
    End Sub
    ''' <summary>
    ''' Both combos share this handler. The trimmed text goes into txtKeisyoNm and back into the
    ''' combo that was validated, so the two controls hold the same value.
    ''' </summary>
    Private Sub cboKeisyoNm_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboKeisyoNm.Validated, cboItiranKeisyoNm.Validated
        Dim l_obj As Ctl_GcColorCombo
        l_obj = DirectCast(sender, Ctl_GcColorCombo)
        Me.txtKeisyoNm.Text = Trim(l_obj.Text)
        l_obj.Text = Me.txtKeisyoNm.Text
    End Sub
    Private Sub cboKeisyoNm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboKeisyoNm.KeyPress, cboItiranKeisyoNm.KeyPress, cboItiranNyukinGrpKbn.KeyPress
        Dim l_obj As Ctl_GcColorCombo
        l_obj = DirectCast(sender, Ctl_GcColorCombo)
        ' A full-width space typed into any of the three combos is swallowed and opens or closes
        ' the drop-down instead.
        If e.KeyChar = "　" Then
            e.Handled = True
            l_obj.DroppedDown = Not (l_obj.DroppedDown)
        End If
    End Sub
    Private Sub cboSimeYmd2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSimeYmd2.SelectedIndexChanged
        ' Index 0 means no date is chosen, so the matching code is cleared.
        If cboSimeYmd2.SelectedIndex = 0 Then
            txtKaisyuCd2.Text = ""
        End If
    End Sub

    Private Sub cboSimeYmd3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSimeYmd3.SelectedIndexChanged
        If cboSimeYmd3.SelectedIndex = 0 Then
            txtKaisyuCd3.Text = ""
        End If
    End Sub

    Private Sub cboChuketM_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboChuketM.SelectedIndexChanged, cboChuketD.SelectedIndexChanged
        ' Runs when either the month or the day combo changes. The code is cleared only when both
        ' are at index 0.
        If cboChuketM.SelectedIndex = 0 And cboChuketD.SelectedIndex = 0 Then
            txtChuketKaisyuCd.Text = ""
        End If
    End Sub

    Private Sub cboHonketM_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboHonketD.SelectedIndexChanged, cboHonketM.SelectedIndexChanged
        If cboHonketM.SelectedIndex = 0 And cboHonketD.SelectedIndex = 0 Then
            txtHonketKaisyuCd.Text = ""
        End If
    End Sub

    Private Sub chkOya_CheckedChanged(sender As Object, e As EventArgs) Handles chkOyaFl.CheckedChanged
        Dim strErr As String = ""
        Try
            SetStatusSeqKoumoku(chkOyaFl.Checked)
            ' Nothing is passed as the EventArgs, so txtCd_ModifiedChanged must not rely on its
            ' second argument.
            txtCd_ModifiedChanged(sender, Nothing)
        Catch exc As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErr = exc.Message _
                    & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() _
                    & vbCrLf & sf.GetMethod().Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' After a failure, the DialogResult is set to Abort. This closes the form when it
                ' is shown modally.
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Disposes the designer's components container only during explicit disposal, then hands
        ' off to the base form.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
