' Partial form class deriving from MiteRio.FRM_COM01_001 that declares its input controls (text
' and date boxes, drop-down buttons, labels and buttons, some placed on Panel1) and exposes one
' event, AfterBgwKousin. The event is raised only through RaiseEvent_AfterBgwKousin, which lets
' callers outside the form fire it with the form itself as the argument.
Partial Public Class FRM_D57_001
    Inherits MiteRio.FRM_COM01_001

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses receive these controls' events; assigning a new
    ''' control to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents txtTokskCd As MiteRio.Ctl_GcColorText
    Friend WithEvents DropDownButton10 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblToksk_Title As Label
    Friend WithEvents txtTokskNm2 As MiteRio.Ctl_GcColorText
    Friend WithEvents lblKensyuYmd_Title As Label
    Friend WithEvents txtGenbaNm2 As MiteRio.Ctl_GcColorText
    Friend WithEvents txtKensyuYmd As MiteRio.Ctl_GcColorDate
    Friend WithEvents txtTokskNm1 As MiteRio.Ctl_GcColorText
    Friend WithEvents lblTanto_Title As Label
    Friend WithEvents txtGenbaCd As MiteRio.Ctl_GcColorText
    Friend WithEvents DropDownButton12 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblTanRm As Label
    Friend WithEvents txtGenbaNm1 As MiteRio.Ctl_GcColorText
    Friend WithEvents lblGenba_Title As Label
    Friend WithEvents txtTanCd As MiteRio.Ctl_GcColorText
    Friend WithEvents DropDownButton3 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblJigyou_Title As Label
    Friend WithEvents lblJigyouRm As Label
    Friend WithEvents lblMemo As Label
    Friend WithEvents lblLeaseEndYmd_Title As Label
    Friend WithEvents lblSouko_Title As Label
    Friend WithEvents btnMemo As Button
    Friend WithEvents txtLeaseEndYmd As MiteRio.Ctl_GcColorDate
    Friend WithEvents lblSoukoRm As Label
    Friend WithEvents txtSoukoCd As MiteRio.Ctl_GcColorText
    Friend WithEvents DropDownButton11 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtHenkYmd As MiteRio.Ctl_GcColorDate
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnHyoji As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnEditor As Button
    Friend WithEvents txtEditorYmd As Ctl_GcColorDate
    Friend WithEvents lblUriYmd_Title As Label
    Friend WithEvents txtUriYmd As Ctl_GcColorDate
    Friend WithEvents btnEditor_Seibi As Button

    ''' <summary>
    ''' Declared with its own delegate type, so subscribers must match AfterBgwKousinEventHandler's
    ''' signature.
    ''' </summary>
    Public Event AfterBgwKousin As AfterBgwKousinEventHandler

    ''' <summary>
    ''' Public so other code can trigger the event; with no subscribers RaiseEvent does nothing.
    ''' </summary>
    Public Sub RaiseEvent_AfterBgwKousin()
        RaiseEvent AfterBgwKousin(Me)
    End Sub

End Class
