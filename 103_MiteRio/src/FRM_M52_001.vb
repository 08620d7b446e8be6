' Declares the constants, state fields and WithEvents control fields of a Windows Forms form class
' derived from FRM_COM01_001. The DesignerGenerated attribute marks the class as designer-managed.
' String constants name the grid's cell styles, and a list field holds records typed
' CLS_M52_Hin.gtypHin. Integer fields track the current cell and the grid column positions, and a
' Control field holds the active editor. The remaining fields hold panels, labels, GrapeCity
' editors, a FarPoint spread with its sheet, and two BackgroundWorker components, which any
' Handles clause in this partial class can bind to.
Imports System.Environment
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports OfficeOpenXml

''' <summary>品番マスタ</summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FRM_M52_001
    Inherits FRM_COM01_001

#Region " 定数宣言 "
    ''' <summary>
    ''' Each constant is a plain string used as a style name, so two constants given the same value
    ''' would name the same style and could not be told apart.
    ''' </summary>
    Private Const C_STYLENAME_DELCHK As String = "styDelChk" 'スタイル名
    Private Const C_STYLENAME_TEXT As String = "styText" 'スタイル名
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styRight"
    Private Const C_STYLENAME_YMD As String = "styYmd" 'スタイル名
    Private Const C_STYLENAME_INTEGER As String = "styNum"
    Private Const C_STYLENAME_IRISUR As String = "styIrisur"
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_TANKA As String = "styTnk"
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"
    Private Const C_STYLENAME_HIJYU As String = "styHijyu"
    Private Const C_STYLENAME_TANIJUR As String = "styTaniJur"
    Private Const C_STYLENAME_METUKE As String = "styMetuke"
#End Region

#Region " 変数宣言 "
    ''' <summary>
    ''' Declared without New, so the field is Nothing until assigned and any access before that
    ''' raises NullReferenceException.
    ''' </summary>
    Private m_hinData As List(Of CLS_M52_Hin.gtypHin) '品番データ
    ''' <summary>
    ''' Integer field that defaults to 0 until assigned.
    ''' </summary>
    Private m_grpSyosaiHeight As Integer

    ''' <summary>
    ''' As an enum-typed field it starts at the underlying value 0, whether or not enmTaisyo defines
    ''' a member for 0.
    ''' </summary>
    Private m_curTaisyo As enmTaisyo
    ''' <summary>
    ''' Both indexes start at 0, which is also the first valid row or column of a FarPoint sheet, so
    ''' a zero value alone cannot signal that no cell is current.
    ''' </summary>
    Private m_curRow As Integer
    Private m_curCol As Integer
    ''' <summary>
    ''' Typed as the base Control so it can reference any control-derived editor; callers must cast
    ''' to reach editor-specific members and must allow for Nothing, which is the initial value.
    ''' </summary>
    Private m_curEditor As Control

    ''' <summary>
    ''' Column positions are fields rather than constants, so they can be set at run time; each
    ''' starts at 0 and therefore points at the first column until it is assigned.
    ''' </summary>
    Private m_chgCol As Integer
    Private m_delCol As Integer
    Private m_cdCol As Integer
    Private m_nmCol As Integer
    Private m_rmCol As Integer
    Private m_trkCol As Integer

    ''' <summary>
    ''' Starts at the underlying value 0 of MyMode until assigned.
    ''' </summary>
    Private m_mode As MyMode
#End Region

    ''' <summary>
    ''' IContainer is the container type the Windows Forms designer uses to own non-visual
    ''' components so they can be disposed together with the form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets handlers in this partial class attach through Handles clauses;
    ''' assigning a new object to one of these fields unhooks the handlers from the old object and
    ''' hooks them to the new one.
    ''' </summary>
    Friend WithEvents pnlItiran As Panel
    Friend WithEvents pnlKobetu As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents lblMode As Label
    Friend WithEvents ImeComp As GrapeCity.Win.Editors.GcIme
    Friend WithEvents txtCd As Ctl_GcCdBox
    Friend WithEvents Label25 As Label
    Friend WithEvents txtItiranMstCd As Ctl_GcCdBox
    ''' <summary>
    ''' The FpSpread control and its SheetView are separate fields; rows, columns and cell values
    ''' live on the SheetView, so grid contents are reached through spdMaster_Sheet1.
    ''' </summary>
    Friend WithEvents spdMaster As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMaster_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents txtItiranStr As Ctl_GcColorText
    Friend WithEvents txtItiranCd As Ctl_GcColorText
    Friend WithEvents lblSetumei As Label
    Friend WithEvents pnlItiranHead As Panel
    Friend WithEvents Label17 As Label
    Friend WithEvents txtJoken As Ctl_GcColorText
    Friend WithEvents Label19 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents btnHyoji As Button
    Friend WithEvents lblCurrentName As Label
    ''' <summary>
    ''' A BackgroundWorker raises DoWork on a thread-pool thread, so DoWork code must not touch
    ''' these controls directly; ProgressChanged and RunWorkerCompleted are raised on the UI thread
    ''' when RunWorkerAsync is called from it.
    ''' </summary>
    Friend WithEvents bgWorkerKousin As System.ComponentModel.BackgroundWorker
    Friend WithEvents txtItiranKm As Ctl_GcColorText
    Friend WithEvents Label26 As Label
    Friend WithEvents pnlSetumei As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents txtItiranNum As Ctl_GcColorNum
    Friend WithEvents txtItiranDate As Ctl_GcColorDate
    Friend WithEvents cboItiranCombo As Ctl_GcColorCombo
    Friend WithEvents Ani_ProgressRev1 As Ani_ProgressRev
    Friend WithEvents cboItiranJigyou As Ctl_GcColorCombo
    ''' <summary>
    ''' Calling RunWorkerAsync on a BackgroundWorker while IsBusy is True throws
    ''' InvalidOperationException, so each worker runs at most one job at a time.
    ''' </summary>
    Friend WithEvents bgWorkerHyoji As System.ComponentModel.BackgroundWorker
    Friend WithEvents cboItiranSurTaniNm As Ctl_GcColorCombo
    Friend WithEvents btnSoukoTouroku As Button
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    ''' <summary>
    ''' These three radio buttons are exclusive only if they share a container, because Windows
    ''' Forms allows one checked radio button per parent.
    ''' </summary>
    Friend WithEvents radSearchKm As Ctl_ColorRadio
    Friend WithEvents radSearchNm As Ctl_ColorRadio
    Friend WithEvents radSearchCd As Ctl_ColorRadio
    Friend WithEvents cboItiranTankaKbnNm As Ctl_GcColorCombo
    Friend WithEvents cboItiranGTankaKbnNm As Ctl_GcColorCombo
    Friend WithEvents pnlKobetuBody As Panel
    Friend WithEvents Label54 As Label
    ''' <summary>
    ''' Each numbered numeric editor from here on has its own DropDownButton field, a separate
    ''' object from the editor it sits beside.
    ''' </summary>
    Friend WithEvents txtSunpou4 As Ctl_GcColorNum
    Friend WithEvents DropDownButton34 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblSunpou3_Title As Label
    Friend WithEvents txtSunpou3 As Ctl_GcColorNum
    Friend WithEvents DropDownButton33 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label52 As Label
    Friend WithEvents txtSunpou2 As Ctl_GcColorNum
    Friend WithEvents DropDownButton32 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label38 As Label
    Friend WithEvents txtSunpou1 As Ctl_GcColorNum
    Friend WithEvents DropDownButton31 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblJurEndsDay As Label
    Friend WithEvents lblJurEnduDay As Label
    Friend WithEvents cboGTankaKbn As Ctl_GcColorCombo
    Friend WithEvents Label7 As Label
    ''' <summary>
    ''' Four numbered numeric editors 1 to 4; the _Bf fields further down repeat this numbering one
    ''' to one.
    ''' </summary>
    Friend WithEvents txtJurUriTnk4_Nuki As Ctl_GcColorNum
    Friend WithEvents DropDownButton27 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtJurUriTnk3_Nuki As Ctl_GcColorNum
    Friend WithEvents DropDownButton28 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtJurUriTnk2_Nuki As Ctl_GcColorNum
    Friend WithEvents DropDownButton29 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtJurUriTnk1_Nuki As Ctl_GcColorNum
    Friend WithEvents DropDownButton30 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents cboTankaKbn As Ctl_GcColorCombo
    Friend WithEvents Label49 As Label
    Friend WithEvents cboSurKanriKbn As Ctl_GcColorCombo
    Friend WithEvents Label41 As Label
    ''' <summary>
    ''' Each code box is paired with a name label that shares its number, so txtHinBnrCd2 goes with
    ''' lblHinBnrNm2, and so on through 6.
    ''' </summary>
    Friend WithEvents txtHinBnrCd6 As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm6 As Label
    Friend WithEvents txtHinBnrCd5 As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm5 As Label
    Friend WithEvents txtHinBnrCd4 As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm4 As Label
    Friend WithEvents lblHinBnr5 As Label
    Friend WithEvents lblHinBnr4 As Label
    Friend WithEvents lblHinBnr6 As Label
    Friend WithEvents lblHinBnr3 As Label
    Friend WithEvents txtHinBnrCd3 As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm3 As Label
    Friend WithEvents lblHinBnr2 As Label
    Friend WithEvents txtHinBnrCd2 As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm2 As Label
    ''' <summary>
    ''' Fields with the cbo prefix are Ctl_GcColorCombo editors, unlike txtSurTaniNm further down,
    ''' which is a text editor.
    ''' </summary>
    Friend WithEvents cboSurTaniNm As Ctl_GcColorCombo
    Friend WithEvents cboJigyou As Ctl_GcColorCombo
    Friend WithEvents lblJurEndsTnkNuki As Label
    Friend WithEvents lblCnter As Label
    Friend WithEvents Label73 As Label
    Friend WithEvents lblSurEndsTnkNuki As Label
    Friend WithEvents Label48 As Label
    Friend WithEvents Label72 As Label
    Friend WithEvents lblJurEnduTnkNuki As Label
    Friend WithEvents Label71 As Label
    Friend WithEvents lblSurEnduTnkNuki As Label
    Friend WithEvents Label70 As Label
    Friend WithEvents txtTaniJur As Ctl_GcColorNum
    Friend WithEvents DropDownButton21 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label69 As Label
    Friend WithEvents Label35 As Label
    Friend WithEvents txtSirskCd As Ctl_GcCdBox
    Friend WithEvents lblSirskRm As Label
    Friend WithEvents Label67 As Label
    Friend WithEvents lblEndsDay As Label
    Friend WithEvents lblEnduDay As Label
    Friend WithEvents txtTokskCd As Ctl_GcCdBox
    Friend WithEvents lblTokskRm As Label
    Friend WithEvents Label34 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents Label40 As Label
    Friend WithEvents Label39 As Label
    Friend WithEvents cboGenkaHou As Ctl_GcColorCombo
    Friend WithEvents Label33 As Label
    Friend WithEvents cboTanaHou As Ctl_GcColorCombo
    Friend WithEvents Label23 As Label
    Friend WithEvents cboKakerituYouhi As Ctl_GcColorCombo
    Friend WithEvents Label10 As Label
    Friend WithEvents cboYoteiSurYouhi As Ctl_GcColorCombo
    Friend WithEvents cboZaikoYouhi As Ctl_GcColorCombo
    Friend WithEvents Label42 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents cboKngHsuFl As Ctl_GcColorCombo
    Friend WithEvents cboHinSyuCdNsk As Ctl_GcColorCombo
    Friend WithEvents Label32 As Label
    Friend WithEvents cboHinSyuCdUri As Ctl_GcColorCombo
    Friend WithEvents Label31 As Label
    Friend WithEvents cboHinSyuCdJyu As Ctl_GcColorCombo
    Friend WithEvents Label30 As Label
    Friend WithEvents cboHinSyuCdSir As Ctl_GcColorCombo
    Friend WithEvents Label29 As Label
    Friend WithEvents cboHinSyuCdHtu As Ctl_GcColorCombo
    Friend WithEvents cboKazeiSircd As Ctl_GcColorCombo
    Friend WithEvents Label21 As Label
    Friend WithEvents cboKazeiUricd As Ctl_GcColorCombo
    ''' <summary>
    ''' Numeric editors paired with a SpinButton rather than a DropDownButton.
    ''' </summary>
    Friend WithEvents txtLeadTime As Ctl_GcColorNum
    Friend WithEvents SpinButton3 As GrapeCity.Win.Editors.SpinButton
    Friend WithEvents txtYoteiSur As Ctl_GcColorNum
    Friend WithEvents SpinButton1 As GrapeCity.Win.Editors.SpinButton
    Friend WithEvents Label16 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents txtHinKbn4 As Ctl_GcColorText
    Friend WithEvents txtHinKbn3 As Ctl_GcColorText
    Friend WithEvents txtJurHsirTnkNuki As Ctl_GcColorNum
    Friend WithEvents DropDownButton19 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtHinKbn2 As Ctl_GcColorText
    Friend WithEvents txtSurHsirTnkNuki As Ctl_GcColorNum
    Friend WithEvents DropDownButton7 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtHinKbn1 As Ctl_GcColorText
    Friend WithEvents Label12 As Label
    Friend WithEvents lblHinKbn5 As Label
    Friend WithEvents Label45 As Label
    Friend WithEvents txtSurUriTnk4_Nuki As Ctl_GcColorNum
    Friend WithEvents DropDownButton6 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblHinKbn4 As Label
    Friend WithEvents txtSurUriTnk3_Nuki As Ctl_GcColorNum
    Friend WithEvents DropDownButton5 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblHinKbn3 As Label
    Friend WithEvents txtSurUriTnk2_Nuki As Ctl_GcColorNum
    Friend WithEvents DropDownButton4 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblHinKbn2 As Label
    Friend WithEvents txtSurUriTnk1_Nuki As Ctl_GcColorNum
    Friend WithEvents DropDownButton3 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblHinKbn1 As Label
    Friend WithEvents txtJurHuriTnkNuki As Ctl_GcColorNum
    Friend WithEvents DropDownButton17 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label36 As Label
    Friend WithEvents txtSurHuriTnkNuki As Ctl_GcColorNum
    Friend WithEvents DropDownButton2 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblHinBnr1 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents txtJurHgenTnkNuki As Ctl_GcColorNum
    Friend WithEvents DropDownButton15 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label27 As Label
    Friend WithEvents txtSurHgenTnkNuki As Ctl_GcColorNum
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label22 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label46 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents lblKikakuTitle As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label43 As Label
    Friend WithEvents txtHinKbn5 As Ctl_GcColorText
    Friend WithEvents txtHinBnrCd1 As Ctl_GcCdBox
    Friend WithEvents lblHinBnrNm1 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents lblMntYmd As Label
    Friend WithEvents lblInpman As Label
    Friend WithEvents txtNm2 As Ctl_GcColorText
    Friend WithEvents txtSurTaniNm As Ctl_GcColorText
    Friend WithEvents Label2 As Label
    Friend WithEvents txtNm1 As Ctl_GcColorText
    Friend WithEvents txtRm As Ctl_GcColorText
    Friend WithEvents txtKm As Ctl_GcColorText
    Friend WithEvents Label50 As Label
    Friend WithEvents lblJurTanka As Label
    ''' <summary>
    ''' Two radio buttons that form an on/off pair; keeping them in one container keeps exactly one
    ''' of them selectable at a time.
    ''' </summary>
    Friend WithEvents radSiyoOn As Ctl_ColorRadio
    Friend WithEvents radSiyoOff As Ctl_ColorRadio
    Friend WithEvents lblTitolLotFl As Label
    Friend WithEvents pnlLotFl As Panel
    ''' <summary>
    ''' The two radio buttons are declared after pnlLotFl, and like the other pairs they exclude
    ''' each other only within one parent.
    ''' </summary>
    Friend WithEvents radLotFl_Normal As Ctl_ColorRadio
    Friend WithEvents radLotFl_Lot As Ctl_ColorRadio
    Friend WithEvents Label37 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents Label51 As Label
    Friend WithEvents Label44 As Label
    Friend WithEvents Label55 As Label
    Friend WithEvents Panel1 As Panel
    ''' <summary>
    ''' Two sort-option radio buttons, with the same single-parent rule as the other radio pairs.
    ''' </summary>
    Friend WithEvents radSort_KouSun As Ctl_ColorRadio
    Friend WithEvents radSort_Cd As Ctl_ColorRadio
    Friend WithEvents Label61 As Label
    ''' <summary>
    ''' Date editor of type Ctl_GcColorDate, the same editor type as txtItiranDate.
    ''' </summary>
    Friend WithEvents txtChgTnkYmd As Ctl_GcColorDate
    ''' <summary>
    ''' The _Bf editors mirror txtJurUriTnk1_Nuki to 4_Nuki, txtSurUriTnk1_Nuki to 4_Nuki and the
    ''' two Huri editors one to one, each with its own DropDownButton.
    ''' </summary>
    Friend WithEvents txtJurUriTnk4_Nuki_Bf As Ctl_GcColorNum
    Friend WithEvents DropDownButton8 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtJurUriTnk3_Nuki_Bf As Ctl_GcColorNum
    Friend WithEvents DropDownButton9 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtJurUriTnk2_Nuki_Bf As Ctl_GcColorNum
    Friend WithEvents DropDownButton10 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtJurUriTnk1_Nuki_Bf As Ctl_GcColorNum
    Friend WithEvents DropDownButton11 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label11 As Label
    Friend WithEvents Label57 As Label
    Friend WithEvents Label58 As Label
    Friend WithEvents Label59 As Label
    Friend WithEvents Label60 As Label
    Friend WithEvents txtSurUriTnk4_Nuki_Bf As Ctl_GcColorNum
    Friend WithEvents DropDownButton12 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtSurUriTnk3_Nuki_Bf As Ctl_GcColorNum
    Friend WithEvents DropDownButton13 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtSurUriTnk2_Nuki_Bf As Ctl_GcColorNum
    Friend WithEvents DropDownButton14 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtSurUriTnk1_Nuki_Bf As Ctl_GcColorNum
    Friend WithEvents DropDownButton16 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtJurHuriTnkNuki_Bf As Ctl_GcColorNum
    Friend WithEvents DropDownButton18 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtSurHuriTnkNuki_Bf As Ctl_GcColorNum
    Friend WithEvents DropDownButton20 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents cboJurHsuFl As Ctl_GcColorCombo
    Friend WithEvents Label8 As Label
    Friend WithEvents Panel3 As Panel
    ''' <summary>
    ''' Check boxes use Ctl_ColorCheck, a separate type from the Ctl_ColorRadio buttons above.
    ''' </summary>
    Friend WithEvents chkSyokeihiFl As Ctl_ColorCheck
    Friend WithEvents lblSyokeihiTitle As Label
    Friend WithEvents pnlKobetu4_Kamoku As Panel
    ''' <summary>
    ''' Text fields come in Kmk and Hjo pairs under three prefixes, Bugyo, Yayoi and Daijin, and
    ''' fields with the txtItiran prefix sit alongside some of them.
    ''' </summary>
    Friend WithEvents txtBugyoKariHjo As Ctl_GcColorText
    Friend WithEvents txtYayoiKariHjo As Ctl_GcColorText
    Friend WithEvents txtBugyoKariKmk As Ctl_GcColorText
    Friend WithEvents txtYayoiKariKmk As Ctl_GcColorText
    Friend WithEvents chkKariHjoFl As Ctl_ColorCheck
    Friend WithEvents Label62 As Label
    Friend WithEvents Label63 As Label
    Friend WithEvents txtItiranYayoiHjo As Ctl_GcColorText
    Friend WithEvents txtItiranBugyoHjo As Ctl_GcColorText
    Friend WithEvents txtItiranBugyoKmk As Ctl_GcColorText
    Friend WithEvents chkSunpouInjiFL As Ctl_ColorCheck
    Friend WithEvents txtItiranDaijinHjo As Ctl_GcColorText
    Friend WithEvents txtItiranDaijinKmk As Ctl_GcColorText
    Friend WithEvents txtDaijinKariHjo As Ctl_GcColorText
    Friend WithEvents txtDaijinKariKmk As Ctl_GcColorText
    Friend WithEvents Label64 As Label
    ''' <summary>
    ''' Code box paired with a name label in the same way as the txtHinBnrCd and lblHinBnrNm fields.
    ''' </summary>
    Friend WithEvents txtKeijouCd As Ctl_GcCdBox
    Friend WithEvents lblKeijouNm As Label
    Friend WithEvents Label47 As Label
    ''' <summary>
    ''' Last code box field declared; like the other Ctl_GcCdBox fields, its events can be bound
    ''' through Handles.
    ''' </summary>
    Friend WithEvents txtKousyuCd As Ctl_GcCdBox

End Class
