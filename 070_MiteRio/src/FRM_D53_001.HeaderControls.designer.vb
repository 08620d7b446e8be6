Partial Class FRM_D53_001
    Inherits MiteRio.FRM_COM01_001

    Friend WithEvents txtTokskNm2 As Ctl_GcColorText
    Friend WithEvents lblKensyuYmd_Title As Label
    Friend WithEvents txtGenbaNm2 As Ctl_GcColorText
    Friend WithEvents txtKensyuYmd As Ctl_GcColorDate
    Friend WithEvents txtTokskNm1 As Ctl_GcColorText
    Friend WithEvents lblTanto_Title As Label
    Friend WithEvents txtGenbaCd As Ctl_GcColorText
    Friend WithEvents DropDownButton12 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblTanRm As Label
    Friend WithEvents txtGenbaNm1 As Ctl_GcColorText
    Friend WithEvents lblGenba_Title As Label
    Friend WithEvents txtTanCd As Ctl_GcColorText
    Friend WithEvents DropDownButton3 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblJigyou_Title As Label
    Friend WithEvents lblJigyouRm As Label
    Friend WithEvents lblMemo As Label
    Friend WithEvents lblLeaseEndYmd_Title As Label
    Friend WithEvents lblSouko_Title As Label
    Friend WithEvents btnMemo As Button
    Friend WithEvents txtLeaseEndYmd As Ctl_GcColorDate
    Friend WithEvents lblSoukoRm As Label
    Friend WithEvents txtSoukoCd As Ctl_GcColorText
    Friend WithEvents DropDownButton11 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtHenkYmd As Ctl_GcColorDate
    Friend WithEvents Label4 As Label
    Friend WithEvents btnHyoji As Button
    Friend WithEvents txtHanbai3Bikou As Ctl_GcColorText
    Friend WithEvents txtHanbai3GenTanka As Ctl_GcColorNum
    Friend WithEvents DropDownButton22 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtHanbai3Tanka As Ctl_GcColorNum
    Friend WithEvents DropDownButton23 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtHanbai3Sur As Ctl_GcColorNum
    Friend WithEvents DropDownButton24 As GrapeCity.Win.Editors.DropDownButton
End Class
