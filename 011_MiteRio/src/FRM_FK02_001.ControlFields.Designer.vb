Partial Class FRM_FK02_001
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtHinBnrCd3 As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm3 As Label
    Friend WithEvents txtHinBnrCd2 As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm2 As Label
    Friend WithEvents lblHinBnr1 As Label
    Friend WithEvents txtHinBnrCd1 As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm1 As Label
    Friend WithEvents chkSiborikomi As Ctl_ColorCheck
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents txtHinBnrCd6 As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm6 As Label
    Friend WithEvents txtHinBnrCd5 As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm5 As Label
    Friend WithEvents txtHinBnrCd4 As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm4 As Label
    Friend WithEvents lblHinBnr6 As Label
    Friend WithEvents lblHinBnr5 As Label
    Friend WithEvents lblHinBnr3 As Label
    Friend WithEvents lblHinBnr4 As Label
    Friend WithEvents lblHinBnr2 As Label
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents radHinSortBnrSunpou As Ctl_ColorRadio
    Friend WithEvents radHinSortCd As Ctl_ColorRadio
    Friend WithEvents radHinSortKm As Ctl_ColorRadio
    Friend WithEvents pnlHinTaisyo As Panel
    Friend WithEvents chkLotFl_Lot As Ctl_ColorCheck
    Friend WithEvents chkLotFl_Normal As Ctl_ColorCheck
    Friend WithEvents cboSortBnrSunpou As Ctl_GcColorCombo
    Friend WithEvents pnlSyokeihi As Panel
    Friend WithEvents chkSyokeihiOn As Ctl_ColorCheck
    Friend WithEvents chkSyokeihiOff As Ctl_ColorCheck
    Friend WithEvents lblSyokeihiTitle As Label
    Friend WithEvents lblSrsrchTop As Label
    Friend WithEvents lblKousyu As Label
    Friend WithEvents txtBassui1_Cd As Ctl_GcCdBox
    Friend WithEvents txtKousyuCd As Ctl_GcCdBox
    Friend WithEvents lblKousyuNm As Label
    Friend WithEvents lblKeijou As Label
    Friend WithEvents txtKeijouCd As Ctl_GcCdBox
    Friend WithEvents lblKeijouNm As Label
    Friend WithEvents pnlKanseihin As Panel
    Friend WithEvents chkKanseihinON As Ctl_ColorCheck
    Friend WithEvents chkKanseihinOFF As Ctl_ColorCheck
    Friend WithEvents lblKanseihinTitle As Label
End Class
