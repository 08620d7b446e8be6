''' <summary>
''' エクスポート設定画面。呼出元が FK12.gusrFK12_ColEdit に置いた列から出力する列と並び順(3つまで)、
''' 出力ファイルを選ばせ、OKのとき FK12.gusrFK12_ColSelect / gintFK12_SortCol / gstrFK12_SortType /
''' gstrFK12_ExportFileNm に置く。前回の出力ファイルは C15_UNYO(FK12.ReadMeisaiExpJoken / WriteMeisaiExpZenkai)に残す。
''' </summary>
Public Class FRM_FK12_001

    Public Sub New(ByVal PI_OwnerPgid As String, ByVal PI_OwnerJpnName As String)
        InitializeComponent()
        ' The owner details go into shared FK12 fields, which Load reads for the default file
        ' name; the export type is reset to 0 on every construction.
        FK12.gstrFK12_OwnerPgid = PI_OwnerPgid
        FK12.gstrFK12_OwnerJpnName = PI_OwnerJpnName
        FK12.gintFK12_ExportType = 0
        Me.Text = PI_OwnerJpnName & " エクスポート"
    End Sub

    ''' <summary>
    ''' A new array is built on each call around the same three controls; slot i pairs with
    ''' DescChecks(i).
    ''' </summary>
    Private ReadOnly Property SortCombos As ComboBox()
        Get
            Return New ComboBox() {cboSort1, cboSort2, cboSort3}
        End Get
    End Property

    Private ReadOnly Property DescChecks As CheckBox()
        Get
            Return New CheckBox() {chkDesc1, chkDesc2, chkDesc3}
        End Get
    End Property

    Private Sub FRM_FK12_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strErrMsg As String = ""

        lstCol.Items.Clear()
        If FK12.gusrFK12_ColEdit IsNot Nothing Then
            For Each col As FK12.gtypExpCol In FK12.gusrFK12_ColEdit
                ' Every column starts checked, and item i stays index i of FK12.gusrFK12_ColEdit,
                ' which btnOK_Click relies on.
                lstCol.Items.Add(col.JpnColNm, True)
            Next
        End If
        For Each cbo As ComboBox In SortCombos
            cbo.Items.Clear()
            ' The blank entry at index 0 means "no sort", so combo entry n maps to column n-1.
            cbo.Items.Add("")
            For Each col As FK12.gtypExpCol In FK12.gusrFK12_ColEdit
                cbo.Items.Add(col.JpnColNm)
            Next
            cbo.SelectedIndex = 0
        Next

        ' 前回の出力ファイル
        Dim ds As New DataSet
        If FK12.ReadMeisaiExpJoken(ds, strErrMsg) = 0 AndAlso ds.Tables.Count > 0 Then
            For Each dr As DataRow In ds.Tables(0).Rows
                ' Only the "Exp_Edit_ZenkaiFile" row is used; a failed read just leaves the box
                ' empty.
                If CStr(dr("UNYO_KEY")) = "Exp_Edit_ZenkaiFile" Then txtFileNm.Text = CStr(dr("UNYO_VAL"))
            Next
        End If
        If txtFileNm.Text = "" Then
            ' The fallback is the owner's name plus ".xlsx" in the user's personal documents
            ' folder.
            txtFileNm.Text = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), FK12.gstrFK12_OwnerJpnName & ".xlsx")
        End If
    End Sub

    Private Sub btnFile_Click(sender As Object, e As EventArgs) Handles btnFile.Click
        Using dlg As New SaveFileDialog
            dlg.Filter = "Excelファイル (*.xlsx)|*.xlsx|すべてのファイル (*.*)|*.*"
            dlg.FileName = System.IO.Path.GetFileName(txtFileNm.Text)
            ' Path.GetDirectoryName can throw on an invalid path; the exception is swallowed, so
            ' the dialog still opens, only without an initial directory.
            Try
                Dim strDir As String = System.IO.Path.GetDirectoryName(txtFileNm.Text)
                If strDir <> "" AndAlso System.IO.Directory.Exists(strDir) Then dlg.InitialDirectory = strDir
            Catch ex As Exception
            End Try
            If dlg.ShowDialog(Me) = DialogResult.OK Then txtFileNm.Text = dlg.FileName
        End Using
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim lstSel As New List(Of FK12.gtypExpCol)
        Dim strErrMsg As String = ""

        For i As Integer = 0 To lstCol.Items.Count - 1
            ' Checked item i is taken straight from gusrFK12_ColEdit(i), so the list order must
            ' match that array.
            If lstCol.GetItemChecked(i) Then lstSel.Add(FK12.gusrFK12_ColEdit(i))
        Next
        If lstSel.Count = 0 Then
            MessageBox.Show("出力する項目を選択してください", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            lstCol.Focus()
            Exit Sub
        End If
        If txtFileNm.Text.Trim = "" Then
            MessageBox.Show("出力ファイルを指定してください", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtFileNm.Focus()
            Exit Sub
        End If

        Dim strSortCol(2) As String
        Dim strSortType(2) As String
        For i As Integer = 0 To 2
            strSortCol(i) = ""
            strSortType(i) = ""
            ' For example, the third combo entry gives 2 - 1 = 1, the second column; the blank
            ' entry gives -1 and leaves the slot empty.
            Dim idx As Integer = SortCombos(i).SelectedIndex - 1
            If idx < 0 Then Continue For
            ' 出力しない列では並べ替えられない(SELECT DISTINCT の ORDER BY は選択列に限る)
            If Not lstCol.GetItemChecked(idx) Then
                MessageBox.Show("並び順の項目は出力する項目から選択してください", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SortCombos(i).Focus()
                Exit Sub
            End If
            strSortCol(i) = SortExpression(FK12.gusrFK12_ColEdit(idx))
            ' Unused slots keep empty strings for both the column and the direction.
            strSortType(i) = If(DescChecks(i).Checked, "DESC", "ASC")
        Next

        FK12.gusrFK12_ColSelect = lstSel.ToArray()
        For i As Integer = 0 To 2
            ' All three slots are written, so values from an earlier export are overwritten even
            ' when empty.
            FK12.gintFK12_SortCol(i) = strSortCol(i)
            FK12.gstrFK12_SortType(i) = strSortType(i)
        Next
        FK12.gstrFK12_ExportFileNm = txtFileNm.Text.Trim
        FK12.gstrFK12_ZenkaiFileEdit = FK12.gstrFK12_ExportFileNm
        ' The dialog still closes with OK whatever this call returns.
        Call FK12.WriteMeisaiExpZenkai(strErrMsg)

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>並べ替えに使う列式(SortColNm、なければ SqlColNm の別名を除いた式)</summary>
    Private Function SortExpression(ByVal PI_Col As FK12.gtypExpCol) As String
        ' An explicit sort column takes priority over the select expression.
        If PI_Col.SortColNm <> "" Then Return PI_Col.SortColNm.Trim
        Dim strCol As String = PI_Col.SqlColNm.Trim
        ' The alias is found case-insensitively and from the end, so "A.QTY * 2 As Amt" gives
        ' "A.QTY * 2"; pos > 0 keeps an expression that begins with " AS " whole.
        Dim pos As Integer = strCol.ToUpper.LastIndexOf(" AS ")
        If pos > 0 Then strCol = strCol.Substring(0, pos).Trim
        Return strCol
    End Function

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
