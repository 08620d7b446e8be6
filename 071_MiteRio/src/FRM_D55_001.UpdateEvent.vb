' Gives code outside the form a public way to raise AfterBgwKousin, passing this form as the
' argument.
Partial Class FRM_D55_001
    Inherits FRM_COM01_001

#Region "イベントリスト"

    'テーブル更新イベント

    Public Sub RaiseEvent_AfterBgwKousin()
        ' RaiseEvent does nothing when no handler is attached.
        RaiseEvent AfterBgwKousin(Me)
    End Sub
#End Region

End Class
