Partial Class FRM_M42_001
    Inherits FRM_COM01_001

    Friend WithEvents radSearchKm As Ctl_ColorRadio
    Friend WithEvents bgWorkerHyoji As System.ComponentModel.BackgroundWorker
    Friend WithEvents cboItiranKeisyoNm As Ctl_GcColorCombo
    Friend WithEvents cboKeisyoNm As Ctl_GcColorCombo
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents txtItiranBugyoHjo As Ctl_GcColorText
    Friend WithEvents txtItiranYayoiHjo As Ctl_GcColorText
    Friend WithEvents lblBugyoTorisk As System.Windows.Forms.Label
    Friend WithEvents txtBugyoTorisk As Ctl_GcColorText
    Friend WithEvents txtItiranBugyoTorisk As Ctl_GcColorText
    Friend WithEvents txtKaisyuCd3 As Ctl_GcCdBox
    Friend WithEvents txtKaisyuCd2 As Ctl_GcCdBox
    Friend WithEvents txtKaisyuCd1 As Ctl_GcCdBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents btnYoteiKakunin As System.Windows.Forms.Button
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents txtSousaiTokskCd As Ctl_GcCdBox
    Friend WithEvents lblSousaiTokskRm As System.Windows.Forms.Label
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents chkOyaFl As Ctl_ColorCheck
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents cboKakouPrnFl As Ctl_GcColorCombo
    Friend WithEvents txtKaisyuCdTudo As Ctl_GcCdBox
    Friend WithEvents lblKaisyuTudo As System.Windows.Forms.Label
    Friend WithEvents cboSiyoKbn As Ctl_GcColorCombo
    Friend WithEvents txtItiranDaijinHjo As Ctl_GcColorText
    Friend WithEvents lblDaijinHjo As System.Windows.Forms.Label
    Friend WithEvents txtDaijinHjo As Ctl_GcColorText
    Friend WithEvents txtFbKozaNo As Ctl_GcColorText
    Friend WithEvents lblFbfl As System.Windows.Forms.Label
    Friend WithEvents cboFbTakoFl As Ctl_GcColorCombo
    Friend WithEvents cboFbFuriHouFl As Ctl_GcColorCombo
    Friend WithEvents lblFbTesuryo As System.Windows.Forms.Label
    Friend WithEvents txtFbTesuryo As Ctl_GcColorNum
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
End Class
