Partial Class FRM_LS01_001
    Inherits MiteRio.FRM_COM01_001

    Friend WithEvents cboJoken As MiteRio.Ctl_GcColorCombo
    Friend WithEvents radNouhinSumi As MiteRio.Ctl_ColorRadio
    Friend WithEvents radNouhinZan As MiteRio.Ctl_ColorRadio
    Friend WithEvents radNouhinAll As MiteRio.Ctl_ColorRadio
    Friend WithEvents txtDenYmdFr As MiteRio.Ctl_GcColorDate
    Friend WithEvents cboKey3 As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboKey2 As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboKey1 As MiteRio.Ctl_GcColorCombo
    Friend WithEvents txtDenYmdTo As MiteRio.Ctl_GcColorDate
    Friend WithEvents txtChgYmdTo As MiteRio.Ctl_GcColorDate
    Friend WithEvents txtChgYmdFr As MiteRio.Ctl_GcColorDate
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents txtSirskCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents cboJigyou As MiteRio.Ctl_GcColorCombo
    Friend WithEvents txtTanCd As MiteRio.Ctl_GcCdBox
End Class
