' Partial form class deriving from FRM_COM01_001 that declares five string constants, the fields
' holding per-instance state, and the WithEvents control fields of the screen. The state fields
' start at their type defaults (Nothing for references, zero for numbers and enums) because none
' has an initializer, so they only hold meaningful values after other code assigns them. The
' control fields are declared WithEvents so that Handles clauses can attach to them.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FRM_M42_001
    Inherits MiteRio.FRM_COM01_001

#Region "定数"

    ''' <summary>
    ''' Five distinct string keys; each value is only a name, so changing one changes what is looked
    ''' up wherever that constant is used, and two equal values would make two constants refer to
    ''' the same name.
    ''' </summary>
    Private Const C_STYLENAME_DELCHK As String = "styDelChk"
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_YMD As String = "styYmd"
    Private Const C_STYLENAME_INTEGER As String = "styNum"

#End Region

#Region "変数"

    ''' <summary>処理モード</summary>
    Private m_mode As MyMode

    ''' <summary>
    ''' No initializer, so the list is Nothing until assigned; code reading it before assignment
    ''' must allow for that.
    ''' </summary>
    Private m_sirskData As List(Of CLS_M42_Sirsk.gtypSirsk)

    ''' <summary>
    ''' The current position is held in these fields; the enum field starts at its zero value and
    ''' both integers start at 0, which is also a valid row and column index.
    ''' </summary>
    Private m_curTaisyo As enmTaisyo
    Private m_curRow As Integer
    Private m_curCol As Integer

    ''' <summary>
    ''' Holds a reference to a control, typed as the base Control so any editor control fits; it is
    ''' Nothing until set.
    ''' </summary>
    Private m_curEditor As System.Windows.Forms.Control

    ''' <summary>
    ''' These column indexes all default to 0, so until they are assigned they all refer to the same
    ''' column.
    ''' </summary>
    Private m_chgCol As Integer
    Private m_delCol As Integer
    Private m_cdCol As Integer
    Private m_nmCol As Integer
    Private m_rmCol As Integer
    Private m_trkCol As Integer
    ''' <summary>
    ''' Defaults to Nothing, not an empty string, until assigned.
    ''' </summary>
    Private m_DefaultSirskBnrCd As String

    Private m_targetHjo As hjoCheck

#End Region

    'フォーム のコンポーネントの一覧です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these fields; assigning a new instance to one of
    ''' them detaches handlers from the old object and attaches them to the new one.
    ''' </summary>
    Friend WithEvents txtYayoiHjo As Ctl_GcColorText
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents cboTesuuryoFl As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboSimeYmd3 As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboSimeYmd2 As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboSimeYmd1 As MiteRio.Ctl_GcColorCombo
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents pnlSime As System.Windows.Forms.Panel
    Friend WithEvents cboTaxProcFl As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboGenkakeFl As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboTaxHsuFl As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboTkaSyurui As MiteRio.Ctl_GcColorCombo
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    ''' <summary>
    ''' Spin button from the GrapeCity editors library, declared beside the numeric field
    ''' txtTkaKakeRate.
    ''' </summary>
    Friend WithEvents SpinButton2 As GrapeCity.Win.Editors.SpinButton
    Friend WithEvents txtTkaKakeRate As Ctl_GcColorNum
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents cboSokudenFl As MiteRio.Ctl_GcColorCombo
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents cboChuPrnFl As MiteRio.Ctl_GcColorCombo
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents cboKngHsuFl As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboJigyou As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboItiranJigyou As Ctl_GcColorCombo
    Friend WithEvents Ani_ProgressRev1 As Ani_ProgressRev
    ''' <summary>
    ''' Three radio buttons of the same custom type, declared together.
    ''' </summary>
    Friend WithEvents radSimeTuki As Ctl_ColorRadio
    Friend WithEvents radSimeSyu As Ctl_ColorRadio
    Friend WithEvents radSimeTudo As Ctl_ColorRadio
    Friend WithEvents txtKozaCd As Ctl_GcCdBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents lblKozaNm As System.Windows.Forms.Label
    Friend WithEvents radSearchCd As Ctl_ColorRadio
    Friend WithEvents radSearchNm As Ctl_ColorRadio
    Friend WithEvents cboFbTesuryoFl As MiteRio.Ctl_GcColorCombo
    Friend WithEvents txtFbKozaKn As MiteRio.Ctl_GcColorText
    Friend WithEvents lblFbBankCd As System.Windows.Forms.Label
    Friend WithEvents cboFbKozaSyu As MiteRio.Ctl_GcColorCombo
    Friend WithEvents lblFbBankNm As System.Windows.Forms.Label
    Friend WithEvents txtFbSitenKn As MiteRio.Ctl_GcColorText
    Friend WithEvents lblFbSitenCd As System.Windows.Forms.Label
    Friend WithEvents txtFbSitenNm As MiteRio.Ctl_GcColorText
    Friend WithEvents lblFbSitenNm As System.Windows.Forms.Label
    Friend WithEvents txtFbSitenCd As MiteRio.Ctl_GcColorText
    Friend WithEvents lblFbKozaNo As System.Windows.Forms.Label
    Friend WithEvents txtFbBankkn As MiteRio.Ctl_GcColorText
    Friend WithEvents lblFbKozaKn As System.Windows.Forms.Label
    Friend WithEvents txtFbBankNm As MiteRio.Ctl_GcColorText
    Friend WithEvents lblFbTesuryoFl As System.Windows.Forms.Label
    Friend WithEvents txtFbBankCd As MiteRio.Ctl_GcColorText
    ''' <summary>
    ''' This check box is declared WithEvents like the other controls, so a Handles clause can react
    ''' to its changes.
    ''' </summary>
    Friend WithEvents chkFbFl As MiteRio.Ctl_ColorCheck
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents lblFbBankkn As System.Windows.Forms.Label
    Friend WithEvents lblFbFuriHouFl As System.Windows.Forms.Label
    Friend WithEvents lblFbSitenKn As System.Windows.Forms.Label
    Friend WithEvents lblFbKozaSyu As System.Windows.Forms.Label
    ''' <summary>
    ''' Panel declared alongside the Fb-prefixed labels and inputs above.
    ''' </summary>
    Friend WithEvents pnlKobetu_Fb As System.Windows.Forms.Panel
    Friend WithEvents txtBikou2 As Ctl_GcColorText
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents txtBikou3 As Ctl_GcColorText
    Friend WithEvents Label48 As System.Windows.Forms.Label
    ''' <summary>
    ''' Plain panels named only by number; their role is not evident from the declarations.
    ''' </summary>
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel4 As Panel
    Friend WithEvents Panel5 As Panel
    Friend WithEvents Panel6 As Panel
    Friend WithEvents Label29 As Label

End Class
