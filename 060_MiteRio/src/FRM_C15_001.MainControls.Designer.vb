Partial Class FRM_C15_001
    Inherits MiteRio.FRM_COM01_001

    Friend WithEvents bgWorkerHyoji As System.ComponentModel.BackgroundWorker
    Friend WithEvents Ani_ProgressRev1 As MiteRio.Ani_ProgressRev
    Friend WithEvents bgWorkerKousin As System.ComponentModel.BackgroundWorker
    Friend WithEvents pnlSentaku As System.Windows.Forms.Panel
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMain_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents txtDummy As MiteRio.Ctl_GcColorText
    Friend WithEvents cboItiranCombo As MiteRio.Ctl_GcColorCombo
    Friend WithEvents txtItiranDate As MiteRio.Ctl_GcColorDate
    Friend WithEvents txtItiranNum As MiteRio.Ctl_GcColorNum
    Friend WithEvents txtItiranStr As MiteRio.Ctl_GcColorText
    Friend WithEvents pnlDefault As System.Windows.Forms.Panel
    Friend WithEvents pnlKaikei As System.Windows.Forms.Panel
    Friend WithEvents lblTitleKAIKEI_SOFT As System.Windows.Forms.Label
    Friend WithEvents cboKAIKEI_SOFT As MiteRio.Ctl_GcColorCombo
    Friend WithEvents lblTitleSIWAKE_BMN As System.Windows.Forms.Label
    Friend WithEvents cboSIWAKE_BMN As MiteRio.Ctl_GcColorCombo
    Friend WithEvents lblTitleTENKIKYOKA_KBN As System.Windows.Forms.Label
    Friend WithEvents lblTitleAKAKUROTENKI_KBN As System.Windows.Forms.Label
    Friend WithEvents cboTENKIKYOKA_KBN As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboAKAKUROTENKI_KBN As MiteRio.Ctl_GcColorCombo
    Friend WithEvents grpBugyo As System.Windows.Forms.GroupBox
    Friend WithEvents lblKAIKEI_SOFT As System.Windows.Forms.Label
    Friend WithEvents lblTENKIKYOKA_KBN As System.Windows.Forms.Label
    Friend WithEvents lblAKAKUROTENKI_KBN As System.Windows.Forms.Label
    Friend WithEvents lblSIWAKE_BMN As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtItiranMstCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents pnlHyoji As System.Windows.Forms.Panel
    Friend WithEvents spdHyoji As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdHyoji_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents FpSpread1 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents SheetView1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents bgWorkerBugyo As System.ComponentModel.BackgroundWorker
    Friend WithEvents bgWorkerYayoi As System.ComponentModel.BackgroundWorker
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents pnlBugyo21 As System.Windows.Forms.Panel
    Friend WithEvents lblTitleBUGYO_21_WAREKI_HOSEI As System.Windows.Forms.Label
    Friend WithEvents lblBUGYO_21_WAREKI_HOSEI As System.Windows.Forms.Label
    Friend WithEvents txtBUGYO_21_WAREKI_HOSEI As MiteRio.Ctl_GcColorNum
    Friend WithEvents SpinButton1 As GrapeCity.Win.Editors.SpinButton
    Friend WithEvents pnlBugyoI As System.Windows.Forms.Panel
    Friend WithEvents lblTitleBUGYO_I_KETA_KMK_CD As System.Windows.Forms.Label
    Friend WithEvents txtBUGYO_I_KETA_DENNO As MiteRio.Ctl_GcColorNum
    Friend WithEvents SpinButton6 As GrapeCity.Win.Editors.SpinButton
    Friend WithEvents lblBUGYO_I_KETA_DENNO As System.Windows.Forms.Label


End Class
