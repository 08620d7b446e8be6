Partial Class FRM_LU42_002
    Inherits System.Windows.Forms.Form

End Class
