' Declares the designer-managed half of a partial form class that inherits MiteRio.FRM_COM01_001.
' It holds private state fields and WithEvents references to the form's combo boxes, code boxes,
' numeric and text inputs, radio button, labels, panels and a progress control. Because the class
' is Partial, every other declaration of FRM_M32_001 shares these members. WithEvents lets any
' method of the class handle these controls' events through Handles clauses. Option Strict Off
' allows late binding and implicit narrowing conversions throughout this declaration.
Option Strict Off
Option Explicit On

Imports System.Net.Mail
Imports GrapeCity.Win.Editors
Imports System.ComponentModel
Imports CASTCommon
Imports CAstReports

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_M32_001
    Inherits MiteRio.FRM_COM01_001

    ''' <summary>
    ''' There is no initializer, so the list stays Nothing until it is assigned, and any Count or
    ''' indexer access before then throws NullReferenceException.
    ''' </summary>
    Private m_tokskData As List(Of CLS_M32_Toksk.gtypToksk)   'FRM_TOKSK_001 引継ぎ
    ''' <summary>
    ''' This enum field starts at its zero value until it is assigned.
    ''' </summary>
    Private m_curTaisyo As enmTaisyo
    ''' <summary>
    ''' The row and column start at 0 because no initializer is given.
    ''' </summary>
    Private m_curRow As Integer
    Private m_curCol As Integer
    ''' <summary>
    ''' It is typed as the base Control so one field can hold whichever editor type is active, and
    ''' members specific to that type need a cast.
    ''' </summary>
    Private m_curEditor As Control

    ''' <summary>
    ''' All six column-index fields default to 0, so they are equal until each is set, and a lookup
    ''' by one of them before then hits column 0.
    ''' </summary>
    Private m_chgCol As Integer
    Private m_delCol As Integer
    Private m_cdCol As Integer
    Private m_nmCol As Integer
    Private m_rmCol As Integer
    Private m_trkCol As Integer

    Private m_mode As MyMode

    ''' <summary>
    ''' This string is Nothing, not an empty string, until it is assigned, so comparisons must allow
    ''' for Nothing.
    ''' </summary>
    Private m_DefaultTokskBnrCd As String

    Private m_targetHjo As hjoCheck

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Replacing a WithEvents control at run time moves its Handles bindings to the new instance.
    ''' </summary>
    Friend WithEvents cboKngHsuFl As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboTkaSyurui As MiteRio.Ctl_GcColorCombo
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents lblSoufu As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents txtSoufuCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblSoufuRm As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtTkaKakeRate As MiteRio.Ctl_GcColorNum
    Friend WithEvents lblUnsou As System.Windows.Forms.Label
    Friend WithEvents txtTegataSite As MiteRio.Ctl_GcColorNum
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents lblYayoiHjo As System.Windows.Forms.Label
    Friend WithEvents cboSokudenFl As MiteRio.Ctl_GcColorCombo
    Friend WithEvents txtYayoiHjo As MiteRio.Ctl_GcColorText
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents cboNhnPrnFl As MiteRio.Ctl_GcColorCombo
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents cboSekPrnFl As MiteRio.Ctl_GcColorCombo
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents cboTesuuryoFl As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboSimeYmd3 As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboSimeYmd2 As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboSimeYmd1 As MiteRio.Ctl_GcColorCombo
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents pnlSime As System.Windows.Forms.Panel
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtUnsouCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblUnsouRm As System.Windows.Forms.Label
    Friend WithEvents Ani_ProgressRev1 As Ani_ProgressRev
    Friend WithEvents txtKeisyoNm As MiteRio.Ctl_GcColorText
    Friend WithEvents cboItiranJigyou As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboJigyou As MiteRio.Ctl_GcColorCombo
    Friend WithEvents txtKozaCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblKozaNm As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents radSimeTuki As MiteRio.Ctl_ColorRadio
    Friend WithEvents Label86 As Label
    Friend WithEvents Label87 As Label
    Friend WithEvents Label88 As Label
    Friend WithEvents Label76 As Label
    Friend WithEvents Label89 As Label
    Friend WithEvents Label90 As Label
    Friend WithEvents Label91 As Label
    Friend WithEvents txtJidoMeigi As Ctl_GcColorText
    Friend WithEvents txtJidoKozaNo As Ctl_GcColorText
    Friend WithEvents txtJidoSitenNm As Ctl_GcColorText
    Friend WithEvents txtJidoSitenCd As Ctl_GcColorText
    Friend WithEvents txtJidoBankNm As Ctl_GcColorText
    Friend WithEvents txtJidoBankCd As Ctl_GcColorText
    Friend WithEvents Label81 As Label
    Friend WithEvents Panel5 As Panel
    Friend WithEvents Panel4 As Panel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel6 As Panel
    Friend WithEvents txtIraininNm As Ctl_GcColorText
    Friend WithEvents lblTitle_IraininNm As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents Label21 As Label
End Class
