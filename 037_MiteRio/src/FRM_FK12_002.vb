''' <summary>
''' 条件選択画面。既定の条件と利用者が保存した条件(FK12_Joken.ReadJokenNm)を一覧にし、
''' 選んだ条件名を m_SelectedNm に返す(OKのとき DialogResult.OK)。
''' </summary>
Public Class FRM_FK12_002

    ''' <summary>選択された条件名</summary>
    Public m_SelectedNm As String = ""

    ''' <summary>
    ''' Stored as given; Load lists these names before the saved ones.
    ''' </summary>
    Private m_defaultJoken As List(Of String)

    Public Sub New(ByVal PI_NowJokenNm As String, ByVal PI_DefaultJoken As List(Of String))
        InitializeComponent()
        ' Preset so that Cancel returns the name the caller passed in.
        m_SelectedNm = PI_NowJokenNm
        m_defaultJoken = PI_DefaultJoken
    End Sub

    Private Sub FRM_FK12_002_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strErrMsg As String = ""
        Dim lstUser As New List(Of String)

        lstJoken.Items.Clear()
        If m_defaultJoken IsNot Nothing Then
            For Each strNm As String In m_defaultJoken
                lstJoken.Items.Add(strNm)
            Next
        End If
        ' A read error is shown, but the list still offers the default names.
        If FK12_Joken.ReadJokenNm(lstUser, strErrMsg) < 0 Then
            MessageBox.Show(strErrMsg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
        For Each strNm As String In lstUser
            ' A saved name that equals a default name, or repeats, is listed once.
            If Not lstJoken.Items.Contains(strNm) Then lstJoken.Items.Add(strNm)
        Next

        Dim idx As Integer = lstJoken.Items.IndexOf(m_SelectedNm)
        ' The current name is preselected; if it is absent, the first entry is chosen, and an
        ' empty list gives -1.
        If idx < 0 AndAlso lstJoken.Items.Count > 0 Then idx = 0
        lstJoken.SelectedIndex = idx
    End Sub

    ''' <summary>
    ''' Double-clicking the list takes the same path as OK.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click, lstJoken.DoubleClick
        If lstJoken.SelectedIndex < 0 Then
            MessageBox.Show("条件を選択してください", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        m_SelectedNm = CStr(lstJoken.SelectedItem)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
