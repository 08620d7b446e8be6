Partial Class FRM_M58_001
    Inherits FRM_COM01_001

    Friend WithEvents txtKousuCd As Ctl_GcCdBox
    Friend WithEvents lblHinBnrTitle As System.Windows.Forms.Label
    Friend WithEvents lblKousyuNm As System.Windows.Forms.Label
    Friend WithEvents bgWorkerKousin As System.ComponentModel.BackgroundWorker
    Friend WithEvents Ani_ProgressRev1 As MiteRio.Ani_ProgressRev
    Friend WithEvents grpKey As System.Windows.Forms.GroupBox
    Friend WithEvents grpMeisai As System.Windows.Forms.GroupBox
    Friend WithEvents spdMeisai_S1 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMeisai_S1_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents txtItiranNum_1 As Ctl_GcColorNum
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblSetumei As System.Windows.Forms.Label
    Friend WithEvents bgWorkerHyoji As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnKakutei As System.Windows.Forms.Button
    Friend WithEvents txtDummy_1 As MiteRio.Ctl_GcColorText
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents spdMeisai_S2 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMeisai_S2_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents txtDummy_2 As Ctl_GcColorText
    Friend WithEvents txtItiranNum_2 As Ctl_GcColorNum
    Friend WithEvents pnlSpd As System.Windows.Forms.Panel
    Friend WithEvents spdMeisai_S4 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMeisai_S4_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents txtDummy_4 As Ctl_GcColorText
    Friend WithEvents txtItiranNum_4 As Ctl_GcColorNum
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents radJurWariFl_S4_WARI As Ctl_ColorRadio
    Friend WithEvents radJurWariFl_S4_TNK As Ctl_ColorRadio
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    Friend WithEvents radSurWariFl_S4_WARI As Ctl_ColorRadio
    Friend WithEvents radSurWariFl_S4_TNK As Ctl_ColorRadio
End Class
