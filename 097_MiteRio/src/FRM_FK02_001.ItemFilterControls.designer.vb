Partial Class FRM_FK02_001
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnSearchF4 As System.Windows.Forms.Button
    Friend WithEvents txtHinBnrCd3 As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm3 As System.Windows.Forms.Label
    Friend WithEvents txtHinBnrCd2 As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm2 As System.Windows.Forms.Label
    Friend WithEvents lblHinBnr1 As System.Windows.Forms.Label
    Friend WithEvents txtHinBnrCd1 As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm1 As System.Windows.Forms.Label
    Friend WithEvents chkSiborikomi As Ctl_ColorCheck
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents txtHinBnrCd6 As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm6 As System.Windows.Forms.Label
    Friend WithEvents txtHinBnrCd5 As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm5 As System.Windows.Forms.Label
    Friend WithEvents txtHinBnrCd4 As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm4 As System.Windows.Forms.Label
    Friend WithEvents lblHinBnr6 As System.Windows.Forms.Label
    Friend WithEvents lblHinBnr5 As System.Windows.Forms.Label
    Friend WithEvents lblHinBnr3 As System.Windows.Forms.Label
    Friend WithEvents lblHinBnr4 As System.Windows.Forms.Label
    Friend WithEvents lblHinBnr2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents radHinSortBnrSunpou As Ctl_ColorRadio
    Friend WithEvents radHinSortCd As Ctl_ColorRadio
    Friend WithEvents radHinSortKm As Ctl_ColorRadio
    Friend WithEvents pnlHinTaisyo As System.Windows.Forms.Panel
    Friend WithEvents chkLotFl_Lot As Ctl_ColorCheck
    Friend WithEvents chkLotFl_Normal As Ctl_ColorCheck
    Friend WithEvents cboSortBnrSunpou As Ctl_GcColorCombo
    Friend WithEvents pnlSyokeihi As System.Windows.Forms.Panel
    Friend WithEvents chkSyokeihiOn As Ctl_ColorCheck
    Friend WithEvents chkSyokeihiOff As Ctl_ColorCheck
    Friend WithEvents lblSyokeihiTitle As System.Windows.Forms.Label
    Friend WithEvents lblSrsrchTop As System.Windows.Forms.Label
End Class
