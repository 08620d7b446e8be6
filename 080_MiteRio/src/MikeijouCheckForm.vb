' 売上・仕入伝票未計上チェックの結果一覧（F10 月次処理が GetMikeijouCheck の結果を渡して開く）。
Public Class MikeijouCheckForm

    ''' <summary>
    ''' Each string of PI_List becomes one list row, in list order.
    ''' </summary>
    Public Sub New(ByVal PI_List As List(Of String))
        InitializeComponent()
        For Each strLine As String In PI_List
            lstMikeijou.Items.Add(strLine)
        Next
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
