Partial Public Class FRM_LS01_002
    Public Sub New(ByVal PI_JokenNm As String)
        InitializeComponent()
    End Sub
End Class
