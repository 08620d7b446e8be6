' FRM_FK09_001: the master list output dialog (出力項目・出力先の指定) that the master programs'
' list-output screens open before writing a list (M57, and in the same way M52, M58, M59).
' Written from its callers: New(output type, list title); the caller fills m_List with the columns
' it offers, the dialog lets the user tick columns, name the file and, for text output, choose the
' title row, delimiter and enclosure; after OK the caller reads m_SelCol, m_FileName, m_ColTitle,
' m_Kugiri and m_Kakomi.
Public Class FRM_FK09_001

    '呼出元が設定する出力候補の項目
    Public m_List As New List(Of MstDef.gtypMstListKoumoku)
    '選択された項目（m_List の並び順）
    Public m_SelCol As New List(Of MstDef.gtypMstListKoumoku)
    '出力ファイル名
    Public m_FileName As String = ""
    '列タイトル出力有無（テキスト出力）
    Public m_ColTitle As Boolean = True
    '区切り文字（テキスト出力）
    Public m_Kugiri As String = vbTab
    '囲み文字（テキスト出力）
    Public m_Kakomi As String = ""

    Private m_OutType As MstDef.defMstOutListType
    Private m_Title As String

    Public Sub New(ByVal PI_OutType As MstDef.defMstOutListType, ByVal PI_Title As String)
        InitializeComponent()
        m_OutType = PI_OutType
        m_Title = PI_Title
        Me.Text = PI_Title & IIf(PI_OutType = MstDef.defMstOutListType.Excel, " Excel出力", " テキスト出力").ToString
    End Sub

    Private Sub FRM_FK09_001_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        lstKoumoku.Items.Clear()
        For Each k As MstDef.gtypMstListKoumoku In m_List
            lstKoumoku.Items.Add(k.JpnColNm, k.checked)
        Next

        Dim isText As Boolean = (m_OutType = MstDef.defMstOutListType.Text)
        grpText.Enabled = isText
        chkColTitle.Checked = m_ColTitle
        cmbKugiri.SelectedIndex = 0
        cmbKakomi.SelectedIndex = 0

        Dim dirNm As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        txtFileName.Text = IO.Path.Combine(dirNm, m_Title & CStr(IIf(isText, ".txt", ".xlsx")))
    End Sub

    Private Sub btnAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAll.Click
        For i As Integer = 0 To lstKoumoku.Items.Count - 1
            lstKoumoku.SetItemChecked(i, True)
        Next
    End Sub

    Private Sub btnNone_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNone.Click
        For i As Integer = 0 To lstKoumoku.Items.Count - 1
            lstKoumoku.SetItemChecked(i, False)
        Next
    End Sub

    Private Sub btnRef_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRef.Click
        Using dlg As New SaveFileDialog
            If m_OutType = MstDef.defMstOutListType.Text Then
                dlg.Filter = "テキストファイル (*.txt;*.csv)|*.txt;*.csv|すべてのファイル (*.*)|*.*"
            Else
                dlg.Filter = "Excelファイル (*.xlsx;*.xls)|*.xlsx;*.xls|すべてのファイル (*.*)|*.*"
            End If
            dlg.FileName = txtFileName.Text
            If dlg.ShowDialog(Me) = DialogResult.OK Then txtFileName.Text = dlg.FileName
        End Using
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        m_SelCol.Clear()
        For i As Integer = 0 To m_List.Count - 1
            Dim k As MstDef.gtypMstListKoumoku = m_List(i)
            k.checked = lstKoumoku.GetItemChecked(i)
            m_List(i) = k
            If k.checked Then m_SelCol.Add(k)
        Next
        If m_SelCol.Count = 0 Then
            MessageBox.Show("出力する項目を選択して下さい。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            lstKoumoku.Focus() : Exit Sub
        End If
        If txtFileName.Text.Trim = "" Then
            MessageBox.Show("出力先ファイル名を入力して下さい。", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtFileName.Focus() : Exit Sub
        End If

        m_FileName = txtFileName.Text.Trim
        m_ColTitle = chkColTitle.Checked
        m_Kugiri = If(cmbKugiri.SelectedIndex = 1, ",", vbTab)
        m_Kakomi = If(cmbKakomi.SelectedIndex = 1, """", "")
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
