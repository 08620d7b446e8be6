Partial Class OrderInputForm
    Inherits MiteRio.FRM_COM01_001


    Friend WithEvents Ani_ProgressRev1 As MiteRio.Ani_ProgressRev
    Friend WithEvents grpKey As System.Windows.Forms.GroupBox
    Friend WithEvents pnlKey As System.Windows.Forms.Panel
    Friend WithEvents lblToksk_Title As Label
    Friend WithEvents lblZeiKbn As Label
    Friend WithEvents lblZeiKbn_Title As Label
    Friend WithEvents grpHd As GroupBox
    Friend WithEvents HeaderPanel As Panel
    Friend WithEvents HeaderLine1 As Panel
    Friend WithEvents lblJyuYmd_Title As Label
    Friend WithEvents txtDenYmd As Ctl_GcColorDate
    Friend WithEvents txtNoukiYmd As Ctl_GcColorDate
    Friend WithEvents lblNoukiYmd_Title As Label
    Friend WithEvents HeaderLine2 As Panel
    Friend WithEvents lblTanRm As Label
    Friend WithEvents lblTanto_Title As Label
    Friend WithEvents txtTokskCd As Ctl_GcColorText
    Friend WithEvents txtTanCd As Ctl_GcColorText
    Friend WithEvents lblJigyouRm As Label
    Friend WithEvents lblJigyou_Title As Label
    Friend WithEvents txtGotantou As Ctl_GcColorText
    Friend WithEvents lblGotantou_Title As Label
    Friend WithEvents HeaderLine3 As Panel
    Friend WithEvents txtNounyuCd As Ctl_GcColorText
    Friend WithEvents lblNounyu_Title As Label
    Friend WithEvents lblGotantou_Sama As Label
    Friend WithEvents HeaderLine4 As Panel
    Friend WithEvents txtNounyuNm1 As Ctl_GcColorText
    Friend WithEvents txtAdr2 As Ctl_GcColorText
    Friend WithEvents txtAdr1 As Ctl_GcColorText
    Friend WithEvents lblAdr_Title As Label
    Friend WithEvents txtNounyuNm2 As Ctl_GcColorText
    Friend WithEvents txtPostNo As Ctl_GcColorText
End Class
