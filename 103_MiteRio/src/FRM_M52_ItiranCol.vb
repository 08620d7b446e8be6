''' <summary>
''' 一覧表示項目設定：一覧に表示する列を選ぶ（チェックを外した列は非表示）
''' 選んだ結果は MDL_M52_Main.m_itiranColSelect（非表示にする列番号）に入る
''' </summary>
Public Class FRM_M52_ItiranCol

    Private Sub FRM_M52_ItiranCol_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lstCol.Items.Clear()
        If MDL_M52_Main.m_itiranColList Is Nothing Then Exit Sub
        For Each item As MDL_M52_Main.typItiranItem In MDL_M52_Main.m_itiranColList
            ' A column starts checked unless its Col number is in m_itiranColSelect; when that
            ' list is Nothing, every column starts checked.
            Dim hide As Boolean = MDL_M52_Main.m_itiranColSelect IsNot Nothing AndAlso MDL_M52_Main.m_itiranColSelect.Contains(item.Col)
            lstCol.Items.Add(item.Nm, Not hide)
        Next
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim sel As New List(Of Integer)
        For i As Integer = 0 To lstCol.Items.Count - 1
            ' Index i matches m_itiranColList because Load added the items in that list's order;
            ' each unchecked item stores its Col number, not its index.
            If Not lstCol.GetItemChecked(i) Then sel.Add(MDL_M52_Main.m_itiranColList(i).Col)
        Next
        ' The selection is replaced only on OK; Cancel leaves it as it was.
        MDL_M52_Main.m_itiranColSelect = sel
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
