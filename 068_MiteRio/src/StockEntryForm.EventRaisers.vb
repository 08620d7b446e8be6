' Lets outside callers raise the form's AfterBgwKousin and AfterBgwKick events, passing the form
' itself.
Partial Class StockEntryForm
    Inherits FRM_COM01_001

    Public Sub RaiseEvent_AfterBgwKousin()
        RaiseEvent AfterBgwKousin(Me)
    End Sub

    Public Sub RaiseEvent_AfterBgwKick()
        RaiseEvent AfterBgwKick(Me)
    End Sub

End Class
