Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread

''' <summary>
''' 共通参照：一覧から1件を選ぶ参照画面
''' 呼び出し元が列スタイル(見出し、配置、幅、表示)と行データ(Fld_0～Fld_8)を渡し、選ばれた行の位置を受け取る。
''' </summary>
Public Module FK05

    ''' <summary>列スタイル(1列分)</summary>
    Public Structure gtypFK05ColStyle
        Public Title As String
        Public HAlign As CellHorizontalAlignment
        ''' <summary>
        ''' A column is shown only when Visible is True and Width is above zero, so a default column
        ''' (Width 0, Visible False) stays hidden.
        ''' </summary>
        Public Width As Integer
        Public Visible As Boolean
    End Structure

    ''' <summary>列スタイル(参照画面の全列)</summary>
    Public Structure gtypFK05ColStyles
        ''' <summary>
        ''' Passed unchanged to the sheet's FrozenColumnCount, so columns 0 up to this count minus
        ''' one stay fixed while the list scrolls sideways.
        ''' </summary>
        Public FrozenColCnt As Integer
        Public Col_0 As gtypFK05ColStyle
        Public Col_1 As gtypFK05ColStyle
        Public Col_2 As gtypFK05ColStyle
        Public Col_3 As gtypFK05ColStyle
        Public Col_4 As gtypFK05ColStyle
        Public Col_5 As gtypFK05ColStyle
        Public Col_6 As gtypFK05ColStyle
        Public Col_7 As gtypFK05ColStyle
        Public Col_8 As gtypFK05ColStyle

        ''' <summary>
        ''' Resets every column to its defaults: no title, width 0 and Visible False, which leaves
        ''' the column hidden until the caller fills it in.
        ''' </summary>
        Public Sub Initialize()
            FrozenColCnt = 0
            Col_0 = New gtypFK05ColStyle : Col_1 = New gtypFK05ColStyle : Col_2 = New gtypFK05ColStyle
            Col_3 = New gtypFK05ColStyle : Col_4 = New gtypFK05ColStyle : Col_5 = New gtypFK05ColStyle
            Col_6 = New gtypFK05ColStyle : Col_7 = New gtypFK05ColStyle : Col_8 = New gtypFK05ColStyle
        End Sub

        ''' <summary>
        ''' Returns copies of the nine column styles in order 0 to 8, so changing an element of the
        ''' array does not change this structure; the array's length of 9 sets the grid's column
        ''' count.
        ''' </summary>
        Friend Function Cols() As gtypFK05ColStyle()
            Return New gtypFK05ColStyle() {Col_0, Col_1, Col_2, Col_3, Col_4, Col_5, Col_6, Col_7, Col_8}
        End Function
    End Structure

    ''' <summary>行データ(1行分)</summary>
    Public Structure gtypFK05Data
        Public Fld_0 As String
        Public Fld_1 As String
        Public Fld_2 As String
        Public Fld_3 As String
        Public Fld_4 As String
        Public Fld_5 As String
        Public Fld_6 As String
        Public Fld_7 As String
        Public Fld_8 As String

        ''' <summary>
        ''' Sets every field to an empty string; fields left as Nothing are shown as empty cells
        ''' anyway when the grid is filled.
        ''' </summary>
        Public Sub Initialize()
            Fld_0 = "" : Fld_1 = "" : Fld_2 = "" : Fld_3 = "" : Fld_4 = ""
            Fld_5 = "" : Fld_6 = "" : Fld_7 = "" : Fld_8 = ""
        End Sub

        ''' <summary>
        ''' Field c of this array is placed under column style c from Cols, so the two arrays must
        ''' keep the same order and length.
        ''' </summary>
        Friend Function Flds() As String()
            Return New String() {Fld_0, Fld_1, Fld_2, Fld_3, Fld_4, Fld_5, Fld_6, Fld_7, Fld_8}
        End Function
    End Structure

    ''' <summary>
    ''' 参照画面を表示し、選ばれた行の位置を返す
    ''' </summary>
    ''' <param name="PI_Owner">呼び出し元の画面</param>
    ''' <param name="PI_Title">参照する項目名(画面タイトル)</param>
    ''' <param name="PI_ColStyles">列スタイル</param>
    ''' <param name="PI_DataLst">行データ</param>
    ''' <param name="PO_SelIdx">選ばれた行の位置(PI_DataLstの位置)</param>
    ''' <param name="PI_CanSort">True:見出しのクリックで並べ替えできる</param>
    ''' <returns>0:選択 100:キャンセル -255:異常</returns>
    Public Function ShowSansyo(ByVal PI_Owner As Form, ByVal PI_Title As String, ByVal PI_ColStyles As gtypFK05ColStyles, _
                               ByVal PI_DataLst As List(Of gtypFK05Data), ByRef PO_SelIdx As Integer, _
                               Optional ByVal PI_CanSort As Boolean = False) As Integer
        ' An exception from building or showing the dialog is reported in a message box titled
        ' with the item name plus 参照, and -255 is returned; PO_SelIdx is then left unchanged.
        Try
            Using frm As New FRM_FK05(PI_Title, PI_ColStyles, PI_DataLst, PI_CanSort)
                ' Any result other than OK, whether from the Cancel button, Esc or closing the
                ' window, returns 100 without touching PO_SelIdx.
                If frm.ShowDialog(PI_Owner) <> DialogResult.OK Then Return 100
                ' SelIdx is read before the Using block disposes the form.
                PO_SelIdx = frm.SelIdx
            End Using
            Return 0
        Catch ex As Exception
            MessageBox.Show(ex.Message, PI_Title & "参照", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return -255
        End Try
    End Function

    ''' <summary>
    ''' 参照画面(一覧と選択、キャンセルのボタン)
    ''' </summary>
    Private Class FRM_FK05
        Inherits Form

        Private WithEvents spdList As New FpSpread
        Private WithEvents btnSelect As New Button
        Private WithEvents btnCancel As New Button
        ''' <summary>
        ''' Stays -1 until SelectRow stores the original list position of the chosen row.
        ''' </summary>
        Public SelIdx As Integer = -1

        Public Sub New(ByVal PI_Title As String, ByVal PI_ColStyles As gtypFK05ColStyles, ByVal PI_DataLst As List(Of gtypFK05Data), ByVal PI_CanSort As Boolean)
            Me.Text = PI_Title & "参照"
            Me.StartPosition = FormStartPosition.CenterParent
            Me.ClientSize = New Size(560, 380)
            Me.KeyPreview = True
            Me.ShowInTaskbar = False
            Me.BackColor = FK01.gcolorFormBack
            spdList.SetBounds(8, 8, 544, 324)
            spdList.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            btnSelect.SetBounds(384, 342, 80, 28) : btnSelect.Text = "選択"
            btnCancel.SetBounds(472, 342, 80, 28) : btnCancel.Text = "キャンセル"
            btnSelect.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            btnCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            Me.Controls.AddRange(New Control() {spdList, btnSelect, btnCancel})
            Me.AcceptButton = btnSelect
            ' The Cancel button closes the dialog with Cancel, and Esc does the same; Enter
            ' reaches btnSelect through AcceptButton.
            Me.CancelButton = btnCancel

            ' Makes sure a sheet exists before ActiveSheet is used below.
            If spdList.Sheets.Count = 0 Then spdList.Sheets.Add(New SheetView)
            Dim sht As SheetView = spdList.ActiveSheet
            Dim cols() As gtypFK05ColStyle = PI_ColStyles.Cols()
            sht.ColumnCount = cols.Length
            sht.RowCount = PI_DataLst.Count
            sht.OperationMode = OperationMode.RowMode
            sht.FrozenColumnCount = PI_ColStyles.FrozenColCnt
            For c As Integer = 0 To cols.Length - 1
                sht.ColumnHeader.Cells(0, c).Text = If(cols(c).Title, "")
                sht.Columns(c).Width = cols(c).Width
                sht.Columns(c).HorizontalAlignment = cols(c).HAlign
                ' For example, a column with Visible True but Width 0 is still hidden.
                sht.Columns(c).Visible = cols(c).Visible AndAlso cols(c).Width > 0
                sht.Columns(c).Locked = True
                ' When sorting is allowed, the displayed row order can differ from PI_DataLst,
                ' which is why each row's original index is stored in the Tag of column 0.
                sht.Columns(c).AllowAutoSort = PI_CanSort
            Next
            For r As Integer = 0 To PI_DataLst.Count - 1
                Dim flds() As String = PI_DataLst(r).Flds()
                For c As Integer = 0 To cols.Length - 1
                    sht.Cells(r, c).Text = If(flds(c), "")
                Next
                '並べ替えても元の位置がわかるように保持
                sht.Cells(r, 0).Tag = r
            Next
            ' With an empty list there is no active cell and the select button is disabled, so
            ' only Cancel can close the dialog.
            If sht.RowCount > 0 Then sht.SetActiveCell(0, 0)
            btnSelect.Enabled = (sht.RowCount > 0)
        End Sub

        Private Sub SelectRow()
            Dim sht As SheetView = spdList.ActiveSheet
            ' Does nothing when the list is empty or no row is active, which leaves the dialog
            ' open.
            If sht.RowCount = 0 OrElse sht.ActiveRowIndex < 0 Then Exit Sub
            ' Reads the original index from the Tag rather than using the row number: after a
            ' sort, the row shown first may hold list item 4, and 4 is returned.
            SelIdx = CInt(sht.Cells(sht.ActiveRowIndex, 0).Tag)
            ' Setting DialogResult on a form shown modally closes it and ends ShowDialog.
            Me.DialogResult = DialogResult.OK
        End Sub

        Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSelect.Click
            SelectRow()
        End Sub

        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
            Me.DialogResult = DialogResult.Cancel
        End Sub

        Private Sub spdList_CellDoubleClick(ByVal sender As Object, ByVal e As CellClickEventArgs) Handles spdList.CellDoubleClick
            ' A double click on a column header is ignored here, so it cannot choose a row.
            If Not e.ColumnHeader Then SelectRow()
        End Sub

        Private Sub spdList_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles spdList.KeyDown
            If e.KeyCode = Keys.Enter Then
                ' Marked handled so the grid does not also act on Enter after the row is chosen.
                e.Handled = True
                SelectRow()
            End If
        End Sub
    End Class

End Module
