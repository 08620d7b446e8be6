Partial Class FRM_D51_001
    Inherits MiteRio.FRM_COM01_001

    Friend WithEvents bgwKick As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblSoukoRm As System.Windows.Forms.Label
    Friend WithEvents txtSoukoCd As MiteRio.Ctl_GcColorText
    Friend WithEvents txtDenNo As MiteRio.Ctl_GcColorText
    Friend WithEvents lblDenNo_Title As System.Windows.Forms.Label
    Friend WithEvents lblHinRm_To As System.Windows.Forms.Label
    Friend WithEvents lblHinRm_Fr As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDenYmd As MiteRio.Ctl_GcColorDate
    Friend WithEvents lblDenYmd_Title As System.Windows.Forms.Label
    Friend WithEvents lblHinCd_Between As System.Windows.Forms.Label
    Friend WithEvents lblZenTanaYmd_Title As System.Windows.Forms.Label
    Friend WithEvents lblZenTanaYmd As System.Windows.Forms.Label
    Friend WithEvents txtHinCd_Fr As MiteRio.Ctl_GcCdBox
    Friend WithEvents txtHinCd_To As MiteRio.Ctl_GcCdBox
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton4 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton6 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton5 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton3 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton2 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtSunpou4_To As MiteRio.Ctl_GcColorNum
    Friend WithEvents DropDownButton7 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtSunpou3_To As MiteRio.Ctl_GcColorNum
    Friend WithEvents DropDownButton8 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtSunpou2_To As MiteRio.Ctl_GcColorNum
    Friend WithEvents DropDownButton9 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSunpou1_To As MiteRio.Ctl_GcColorNum
    Friend WithEvents DropDownButton10 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtSunpou4_Fr As MiteRio.Ctl_GcColorNum
    Friend WithEvents DropDownButton34 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtSunpou3_Fr As MiteRio.Ctl_GcColorNum
    Friend WithEvents DropDownButton33 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtSunpou2_Fr As MiteRio.Ctl_GcColorNum
    Friend WithEvents DropDownButton32 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
End Class
