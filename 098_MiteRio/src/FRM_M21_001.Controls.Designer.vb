Partial Class FRM_M21_001
    Inherits FRM_COM01_001

    Friend WithEvents spdMaster_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents spdMaster As FarPoint.Win.Spread.FpSpread
    Friend WithEvents txtItiranNm As Ctl_GcColorText
    Friend WithEvents pnl2 As System.Windows.Forms.Panel
    Friend WithEvents radHnBnr1 As System.Windows.Forms.RadioButton
    Friend WithEvents radSkBnr As System.Windows.Forms.RadioButton
    Friend WithEvents radTkBnr As System.Windows.Forms.RadioButton
    Friend WithEvents radTani As System.Windows.Forms.RadioButton
    Friend WithEvents radTiku As System.Windows.Forms.RadioButton
    Friend WithEvents radSoBnr As System.Windows.Forms.RadioButton
    Friend WithEvents txtItiranCd As Ctl_GcColorText
    Friend WithEvents pnlSetumei As System.Windows.Forms.Panel
    Friend WithEvents lblSetumei As System.Windows.Forms.Label
    Friend WithEvents Ani_ProgressRev1 As MiteRio.Ani_ProgressRev
    Friend WithEvents bgWorkerKousin As System.ComponentModel.BackgroundWorker
    Friend WithEvents radKeisyo As System.Windows.Forms.RadioButton
    Friend WithEvents txtDummy As Ctl_GcColorText
    Friend WithEvents bgWorkerHyoji As System.ComponentModel.BackgroundWorker
    Friend WithEvents radHnBnr3 As System.Windows.Forms.RadioButton
    Friend WithEvents radHnBnr2 As System.Windows.Forms.RadioButton
    Friend WithEvents radHnBnr6 As System.Windows.Forms.RadioButton
    Friend WithEvents radHnBnr5 As System.Windows.Forms.RadioButton
    Friend WithEvents radHnBnr4 As System.Windows.Forms.RadioButton
    Friend WithEvents radMitTeki As System.Windows.Forms.RadioButton
    Friend WithEvents cboItiranCombo As Ctl_GcColorCombo
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents radTekiyou As System.Windows.Forms.RadioButton
    Friend WithEvents txtItiranNm2 As Ctl_GcColorText
    Friend WithEvents radKeijou As System.Windows.Forms.RadioButton
    Friend WithEvents radKousyu As System.Windows.Forms.RadioButton
    Friend WithEvents txtItiranHijyu As Ctl_GcColorNum
    Friend WithEvents DropDownButton35 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents radTokskRank As System.Windows.Forms.RadioButton
    Friend WithEvents radHyoumen As System.Windows.Forms.RadioButton
    Friend WithEvents radKakouSyu As System.Windows.Forms.RadioButton
    Friend WithEvents txtItiranMetuke As Ctl_GcColorNum
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
End Class
