Option Strict On
Option Explicit On

' 売上入力 (D11) の消費税額 (税率別) 入力画面。消費税合計欄の F4 / Space から開かれる。
' g_TotalByZeirit の税率ごとの行を示し、一括税額 (IKKATUZEI) の入力を受けて書き戻す。
Public Class FRM_D11_005

    Private m_TaxProcFl As FKDef.genmTaxProcFl

    Public Sub New(ByVal PI_TaxProcFl As FKDef.genmTaxProcFl)
        InitializeComponent()
        m_TaxProcFl = PI_TaxProcFl
    End Sub

    Private Sub FRM_D11_005_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' One row is added per g_TotalByZeirit entry, in list order, with IKKATUZEI in cell 4.
        ' SaveIkkatuZei relies on row i matching entry i.
        grdZei.Rows.Clear()
        For Each z As MDL_D11_Main.typTotalByZeirit In g_TotalByZeirit
            grdZei.Rows.Add(z.KAZEI_RM, z.ZEIRIT, z.KIN, z.ZEI, z.IKKATUZEI)
        Next
    End Sub

    ''' <summary>
    ''' 入力された一括税額を g_TotalByZeirit に書き戻す。数値でない入力があれば False。
    ''' </summary>
    Friend Function SaveIkkatuZei(ByRef PO_ErrMsg As String) As Boolean
        PO_ErrMsg = ""
        Dim values As New List(Of Decimal)
        ' Every row is parsed before anything is written, so a single bad cell leaves
        ' g_TotalByZeirit unchanged. An empty cell converts to an empty string, fails TryParse and
        ' is rejected.
        For i As Integer = 0 To g_TotalByZeirit.Count - 1
            Dim v As Decimal
            If Not Decimal.TryParse(Convert.ToString(grdZei.Rows(i).Cells(4).Value), v) Then
                PO_ErrMsg = "消費税額には数値を入力して下さい。"
                Return False
            End If
            values.Add(v)
        Next
        For i As Integer = 0 To g_TotalByZeirit.Count - 1
            ' The entry is copied into z, changed, then stored back at the same index.
            Dim z As MDL_D11_Main.typTotalByZeirit = g_TotalByZeirit(i)
            ' HasuuZei holds the entered amount minus the calculated ZEI. For example, ZEI 800
            ' with 810 entered gives 10, and 795 entered gives -5.
            z.HasuuZei = values(i) - z.ZEI
            z.IKKATUZEI = values(i)
            g_TotalByZeirit(i) = z
        Next
        Return True
    End Function

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim msg As String = ""
        ' A non-numeric entry keeps the dialog open with the entries unchanged.
        If Not SaveIkkatuZei(msg) Then
            MessageBox.Show(msg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
