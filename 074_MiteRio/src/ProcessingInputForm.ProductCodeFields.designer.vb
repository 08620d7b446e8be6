Partial Class ProcessingInputForm
    Inherits FRM_COM01_001

    Friend WithEvents txtZai_HinCd_5 As Ctl_GcColorText
    Friend WithEvents DropDownButton14 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtZai_HinCd_4 As Ctl_GcColorText
    Friend WithEvents DropDownButton13 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtZai_HinCd_3 As Ctl_GcColorText
    Friend WithEvents DropDownButton12 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtZai_HinCd_2 As Ctl_GcColorText
    Friend WithEvents DropDownButton11 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtZai_HinCd_1 As Ctl_GcColorText
    Friend WithEvents DropDownButton6 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtScrapGentanka As Ctl_GcColorNum
    Friend WithEvents DropDownButton25 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents btnSyosai As Button
    Friend WithEvents txtScrapGenka As Ctl_GcColorNum
    Friend WithEvents Label4 As Label
    Friend WithEvents InventoryTypePanel As Panel
    Friend WithEvents radZaiSyuFl_Chin As Ctl_ColorRadio
    Friend WithEvents InventoryTypeOwnRadio As Ctl_ColorRadio
    Friend WithEvents DeliveryDateBox As Ctl_GcColorDate
    Friend WithEvents txtFinYmd As Ctl_GcColorDate
    Friend WithEvents txtDenYmd As Ctl_GcColorDate
    Friend WithEvents txtZai_Gno_5 As Ctl_GcColorNum
    Friend WithEvents txtZai_Gno_4 As Ctl_GcColorNum
End Class
