Partial Class FRM_D61_001
    Inherits MiteRio.FRM_COM01_001

    Friend WithEvents txtYoteiYmd As Ctl_GcColorDate
    Friend WithEvents lblYoteiYmd_Title As System.Windows.Forms.Label
    Friend WithEvents lblLotRenban As System.Windows.Forms.Label
    Friend WithEvents lblLotRenban_Title As System.Windows.Forms.Label
    Friend WithEvents txtLotNo As Ctl_GcColorText
    Friend WithEvents lblLotNo_Title As System.Windows.Forms.Label
    Friend WithEvents lblUkeireKin As System.Windows.Forms.Label
    Friend WithEvents lblUkeireTanka_Insu As System.Windows.Forms.Label
    Friend WithEvents lblUkeireKin_Title As System.Windows.Forms.Label
    Friend WithEvents lblUkeireTankaInsu_Title As System.Windows.Forms.Label
    Friend WithEvents lblJur_Title As System.Windows.Forms.Label
    Friend WithEvents txtJur As Ctl_GcColorNum
    Friend WithEvents DropDownButton16 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblInsu_Title As System.Windows.Forms.Label
    Friend WithEvents txtInsu As Ctl_GcColorNum
    Friend WithEvents DropDownButton15 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblTaniJur_Title As System.Windows.Forms.Label
    Friend WithEvents txtTaniJur As Ctl_GcColorNum
    Friend WithEvents DropDownButton14 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblSoukoRm_Title As System.Windows.Forms.Label
    Friend WithEvents txtSunpou_4 As Ctl_GcColorNum
    Friend WithEvents DropDownButton13 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblSunpou_4_Title As System.Windows.Forms.Label
    Friend WithEvents txtSunpou_3 As Ctl_GcColorNum
    Friend WithEvents DropDownButton12 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblSunpou_3_Title As System.Windows.Forms.Label
    Friend WithEvents txtSunpou_2 As Ctl_GcColorNum
    Friend WithEvents DropDownButton6 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblSunpou_2_Title As System.Windows.Forms.Label
    Friend WithEvents txtSunpou_1 As Ctl_GcColorNum
    Friend WithEvents DropDownButton5 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblSunpou_1_Title As System.Windows.Forms.Label
    Friend WithEvents lblUkeireTanka_Jur As System.Windows.Forms.Label
    Friend WithEvents lblUkeireTankaJur_Title As System.Windows.Forms.Label
    Friend WithEvents txtSoukoCd As Ctl_GcColorText
    Friend WithEvents DropDownButton10 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblGyouSetumei_Kousei_1 As System.Windows.Forms.Label
    Friend WithEvents lblGyouSetumei_Nyuko_2 As System.Windows.Forms.Label
    Friend WithEvents lblGyouSetumei_Nyuko_1 As System.Windows.Forms.Label
End Class
