Partial Class FRM_M32_001
    Inherits MiteRio.FRM_COM01_001

    Friend WithEvents txtChuketKaisyuCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents btnYoteiKakunin As System.Windows.Forms.Button
    Friend WithEvents txtYsn_t_gak As MiteRio.Ctl_GcColorNum
    Friend WithEvents txtYsn_r_gak As MiteRio.Ctl_GcColorNum
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents txtYsn_r_day As MiteRio.Ctl_GcColorDate
    Friend WithEvents txtYsn_t_day As MiteRio.Ctl_GcColorDate
    Friend WithEvents txtItiranYmd As MiteRio.Ctl_GcColorDate
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents DropDownButton7 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton8 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents chkOyaFl As MiteRio.Ctl_ColorCheck
    Friend WithEvents lblKaisyuTudo As System.Windows.Forms.Label
    Friend WithEvents txtKaisyuCdTudo As MiteRio.Ctl_GcCdBox
    Friend WithEvents cboSiyoKbn As MiteRio.Ctl_GcColorCombo
    Friend WithEvents lblSeiqKakutei As System.Windows.Forms.Label
    Friend WithEvents cboNyukinGrpKbn As MiteRio.Ctl_GcColorCombo
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents cboItiranNyukinGrpKbn As MiteRio.Ctl_GcColorCombo
    Friend WithEvents lblDaijinHjo As System.Windows.Forms.Label
    Friend WithEvents txtDaijinHjo As MiteRio.Ctl_GcColorText
    Friend WithEvents txtItiranDaijinHjo As MiteRio.Ctl_GcColorText
    Friend WithEvents txtTokskRankCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblTokskRank As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents txtBikou3 As MiteRio.Ctl_GcColorText
    Friend WithEvents txtBikou2 As MiteRio.Ctl_GcColorText
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents pnlFurikae As System.Windows.Forms.Panel
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents chkJidoHikiYouhi As MiteRio.Ctl_ColorCheck
    Friend WithEvents Label92 As System.Windows.Forms.Label
    Friend WithEvents pnlJidoHikiKozaFl As System.Windows.Forms.Panel
    Friend WithEvents radJidoHikiKozaFl_KozaCd As MiteRio.Ctl_ColorRadio
    Friend WithEvents radJidoHikiKozaFl_Toksk As MiteRio.Ctl_ColorRadio
    Friend WithEvents pnlJidoKozaSyu As System.Windows.Forms.Panel
    Friend WithEvents radJidoKozaSyu_Toza As MiteRio.Ctl_ColorRadio
    Friend WithEvents radJidoKozaSyu_Futu As MiteRio.Ctl_ColorRadio
    Friend WithEvents Label85 As System.Windows.Forms.Label
End Class
