Partial Class FRM_D53_001
    Inherits MiteRio.FRM_COM01_001

    Friend WithEvents txtHanbai2Bikou As Ctl_GcColorText
    Friend WithEvents txtHanbai2GenTanka As Ctl_GcColorNum
    Friend WithEvents DropDownButton19 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtHanbai2Tanka As Ctl_GcColorNum
    Friend WithEvents DropDownButton20 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtHanbai2Sur As Ctl_GcColorNum
    Friend WithEvents DropDownButton21 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label10 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents txtHanbai1Bikou As Ctl_GcColorText
    Friend WithEvents txtHanbai1GenTanka As Ctl_GcColorNum
    Friend WithEvents DropDownButton18 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtHanbai1Tanka As Ctl_GcColorNum
    Friend WithEvents DropDownButton16 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtHanbai1Sur As Ctl_GcColorNum
    Friend WithEvents DropDownButton15 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label7 As Label
    Friend WithEvents txtHanbai3HinCd As Ctl_GcColorText
    Friend WithEvents DropDownButton14 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtHanbai3HinNm As Ctl_GcColorText
    Friend WithEvents Label6 As Label
    Friend WithEvents txtHanbai2HinCd As Ctl_GcColorText
    Friend WithEvents DropDownButton13 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtHanbai2HinNm As Ctl_GcColorText
    Friend WithEvents Label5 As Label
    Friend WithEvents txtHanbai1HinCd As Ctl_GcColorText
    Friend WithEvents DropDownButton9 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtHanbai1HinNm As Ctl_GcColorText
End Class
