''' <summary>
''' 締切形式の変更・確認（一覧の締切形式列から開く）。呼び出し側が m_ 項目に現在値を入れ、OK で書き戻す。
''' </summary>
Public Class FRM_M32_003
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Load checks the radio button matching this value, and any value other than Tuki or Syu
    ''' checks 都度. On OK the value is rebuilt from the radio buttons, so an unknown value comes back
    ''' as Tudo.
    ''' </summary>
    Public m_SIME_TYPE As Integer
    ''' <summary>
    ''' Each field from here down is found by reflection as "m_" plus its C_ITEMS entry. Each must
    ''' stay a Public String field with exactly that name, because GetField finds only public fields
    ''' and OK stores text into it.
    ''' </summary>
    Public m_KAISYU_CD_TUDO As String = ""
    Public m_KAISYU_NM_TUDO As String = ""
    Public m_SIME_YMD1 As String = ""
    Public m_KAISYU_CD1 As String = ""
    Public m_KAISYU_NM1 As String = ""
    Public m_SIME_YMD2 As String = ""
    Public m_KAISYU_CD2 As String = ""
    Public m_KAISYU_NM2 As String = ""
    Public m_SIME_YMD3 As String = ""
    Public m_KAISYU_CD3 As String = ""
    Public m_KAISYU_NM3 As String = ""
    Public m_CHUKET_MD As String = ""
    Public m_CHUKET_KAISYU_CD As String = ""
    Public m_CHUKET_KAISYU_NM As String = ""
    Public m_HONKET_MD As String = ""
    Public m_HONKET_KAISYU_CD As String = ""
    Public m_HONKET_KAISYU_NM As String = ""

    Friend WithEvents radTuki As New RadioButton With {.Text = "月締"}
    Friend WithEvents radSyu As New RadioButton With {.Text = "週締"}
    Friend WithEvents radTudo As New RadioButton With {.Text = "都度"}
    Friend WithEvents btnOK As New Button With {.Text = "OK"}
    Friend WithEvents btnCancel As New Button With {.Text = "キャンセル"}
    ''' <summary>
    ''' Filled by the constructor with one text box per C_ITEMS entry. Load and OK look the boxes up
    ''' by the same key.
    ''' </summary>
    Private m_txt As New Dictionary(Of String, TextBox)

    ''' <summary>
    ''' This list drives the layout, the loading and the saving. Its order is the row order on
    ''' screen. An entry with no matching m_ field makes GetField return Nothing, so Load fails.
    ''' </summary>
    Private Shared ReadOnly C_ITEMS As String() = {"KAISYU_CD_TUDO", "KAISYU_NM_TUDO", "SIME_YMD1", "KAISYU_CD1", "KAISYU_NM1",
        "SIME_YMD2", "KAISYU_CD2", "KAISYU_NM2", "SIME_YMD3", "KAISYU_CD3", "KAISYU_NM3",
        "CHUKET_MD", "CHUKET_KAISYU_CD", "CHUKET_KAISYU_NM", "HONKET_MD", "HONKET_KAISYU_CD", "HONKET_KAISYU_NM"}

    Public Sub New()
        Me.Text = "締切形式"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        ' With 17 items the height is 80 + 17 × 26 = 522.
        Me.ClientSize = New Drawing.Size(420, 80 + C_ITEMS.Length * 26)
        radTuki.SetBounds(10, 8, 80, 22) : radSyu.SetBounds(100, 8, 80, 22) : radTudo.SetBounds(190, 8, 80, 22)
        Me.Controls.AddRange(New Control() {radTuki, radSyu, radTudo})
        For i As Integer = 0 To C_ITEMS.Length - 1
            Dim lbl As New Label With {.Text = C_ITEMS(i)}
            ' Row i starts at y = 40 + i × 26. Its text box sits 2 pixels higher so that the two
            ' line up.
            lbl.SetBounds(10, 40 + i * 26, 150, 20)
            Dim txt As New TextBox With {.Name = "txt" & C_ITEMS(i)}
            txt.SetBounds(170, 38 + i * 26, 230, 22)
            m_txt(C_ITEMS(i)) = txt
            Me.Controls.Add(lbl) : Me.Controls.Add(txt)
        Next
        ' With 17 items the buttons sit at y = 486, below the last box, which ends at 456 + 22 =
        ' 478.
        btnOK.SetBounds(220, 44 + C_ITEMS.Length * 26, 80, 26)
        btnCancel.SetBounds(310, 44 + C_ITEMS.Length * 26, 90, 26)
        Me.Controls.Add(btnOK) : Me.Controls.Add(btnCancel)
        ' Enter clicks OK and Esc clicks Cancel.
        Me.AcceptButton = btnOK : Me.CancelButton = btnCancel
    End Sub

    Private Sub FRM_M32_003_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Select Case m_SIME_TYPE
            Case FKDef.genmSimeType.Tuki : radTuki.Checked = True
            Case FKDef.genmSimeType.Syu : radSyu.Checked = True
            Case Else : radTudo.Checked = True
        End Select
        For Each k As String In C_ITEMS
            m_txt(k).Text = CStr(GetType(FRM_M32_003).GetField("m_" & k).GetValue(Me))
        Next
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If radTuki.Checked Then
            m_SIME_TYPE = FKDef.genmSimeType.Tuki
        ElseIf radSyu.Checked Then
            m_SIME_TYPE = FKDef.genmSimeType.Syu
        Else
            m_SIME_TYPE = FKDef.genmSimeType.Tudo
        End If
        For Each k As String In C_ITEMS
            ' Every field is overwritten with its box's text, including fields left unchanged.
            GetType(FRM_M32_003).GetField("m_" & k).SetValue(Me, m_txt(k).Text)
        Next
        ' This closes the modal dialog. The caller reads the m_ fields afterwards, before it
        ' disposes the form.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Only OK writes back, so after Cancel the fields still hold what the caller put in.
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
