<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_LU42_002
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label15 As Label
    Friend WithEvents lblHinBnr1 As Label
    Friend WithEvents Label41 As Label
    Friend WithEvents Label40 As Label
    Friend WithEvents Label39 As Label
    Friend WithEvents lblTanRmFr As Label
    Friend WithEvents txtTanCdFr As Ctl_GcCdBox
    Friend WithEvents txtTokskKbn1 As Ctl_GcColorText
    Friend WithEvents lblTokskKbnNm1 As Label
    Friend WithEvents lblTokBnrNm As Label
    Friend WithEvents txtTokBnrCd As Ctl_GcCdBox
    Friend WithEvents lblTokskKbnNm5 As Label
    Friend WithEvents txtTokskKbn5 As Ctl_GcColorText
    Friend WithEvents lblTokskKbnNm4 As Label
    Friend WithEvents txtTokskKbn4 As Ctl_GcColorText
    Friend WithEvents lblTokskKbnNm3 As Label
    Friend WithEvents txtTokskKbn3 As Ctl_GcColorText
    Friend WithEvents lblTokskKbnNm2 As Label
    Friend WithEvents txtTokskKbn2 As Ctl_GcColorText
    Friend WithEvents lblHinBnrNm1Fr As Label
    Friend WithEvents txtHinBnrCd1Fr As Ctl_GcCdBox
    Friend WithEvents lblHinKbnNm5 As Label
    Friend WithEvents txtHinKbn5 As Ctl_GcColorText
    Friend WithEvents lblHinKbnNm4 As Label
    Friend WithEvents txtHinKbn4 As Ctl_GcColorText
    Friend WithEvents lblHinKbnNm3 As Label
    Friend WithEvents txtHinKbn3 As Ctl_GcColorText
    Friend WithEvents lblHinKbnNm2 As Label
    Friend WithEvents txtHinKbn2 As Ctl_GcColorText
    Friend WithEvents lblHinKbnNm1 As Label
    Friend WithEvents txtHinKbn1 As Ctl_GcColorText
    Friend WithEvents Label10 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents txtDenNoFr As Ctl_GcColorText
    Friend WithEvents txtDenNoTo As Ctl_GcColorText
    Friend WithEvents lblJyuNoKara As Label
    Friend WithEvents lblJyuNoTitle As Label
    Friend WithEvents txtJyuNoFr As Ctl_GcColorText
    Friend WithEvents txtJyuNoTo As Ctl_GcColorText
    Friend WithEvents lblHinBnrNm3Fr As Label
    Friend WithEvents txtHinBnrCd3Fr As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm2Fr As Label
    Friend WithEvents txtHinBnrCd2Fr As Ctl_GcCdBox
    Friend WithEvents pnlPrinter As Panel
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOk As Button
    Friend WithEvents pnlTudo As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents txtHtuNoFr As Ctl_GcColorText
    Friend WithEvents txtHtuNoTo As Ctl_GcColorText
    Friend WithEvents lblTudoSitei As Label
    Friend WithEvents Label46 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label35 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents txtSirskKbn1 As Ctl_GcColorText
    Friend WithEvents txtSirskKbn2 As Ctl_GcColorText
    Friend WithEvents txtSirTanCdTo As Ctl_GcCdBox
    Friend WithEvents lblSirTanRmTo As Label
    Friend WithEvents txtTokTanCdTo As Ctl_GcCdBox
    Friend WithEvents lblTokTanRmTo As Label
    Friend WithEvents lblSirBnrNm As Label
    Friend WithEvents txtTanCdTo As Ctl_GcCdBox
    Friend WithEvents lblTanRmTo As Label
    Friend WithEvents txtSirskKbn3 As Ctl_GcColorText
    Friend WithEvents txtSirTanCdFr As Ctl_GcCdBox
    Friend WithEvents lblSirTanRmFr As Label
    Friend WithEvents txtTokTanCdFr As Ctl_GcCdBox
    Friend WithEvents lblTokTanRmFr As Label
    Friend WithEvents lblSirskKbnNm5 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents txtSirskKbn4 As Ctl_GcColorText
    Friend WithEvents Label26 As Label
    Friend WithEvents lblSirskKbnNm1 As Label
    Friend WithEvents lblSirskKbnNm2 As Label
    Friend WithEvents lblSirskKbnNm4 As Label
    Friend WithEvents txtSirBnrCd As Ctl_GcCdBox
    Friend WithEvents txtSirskKbn5 As Ctl_GcColorText
    Friend WithEvents lblSirskKbnNm3 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents lblHinBnrNm2To As Label
    Friend WithEvents txtHinBnrCd2To As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm1To As Label
    Friend WithEvents txtHinBnrCd1To As Ctl_GcCdBox
    Friend WithEvents lblHinBnr3 As Label
    Friend WithEvents lblHinBnr2 As Label
    Friend WithEvents lblHinBnrNm3To As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents txtHinBnrCd3To As Ctl_GcCdBox
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents DropDownButton2 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton6 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton5 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton4 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton3 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblHinBnrNm6To As Label
    Friend WithEvents lblHinBnrNm6Fr As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents txtHinBnrCd6To As Ctl_GcCdBox
    Friend WithEvents txtHinBnrCd6Fr As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm5To As Label
    Friend WithEvents lblHinBnrNm5Fr As Label
    Friend WithEvents txtHinBnrCd5To As Ctl_GcCdBox
    Friend WithEvents txtHinBnrCd5Fr As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm4To As Label
    Friend WithEvents lblHinBnrNm4Fr As Label
    Friend WithEvents txtHinBnrCd4To As Ctl_GcCdBox
    Friend WithEvents txtHinBnrCd4Fr As Ctl_GcCdBox
    Friend WithEvents lblHinBnr6 As Label
    Friend WithEvents lblHinBnr5 As Label
    Friend WithEvents lblHinBnr4 As Label
End Class
