' Declares the designer-held half of CutHistoryForm, a form derived from FRM_COM01_001, including
' its cut-number entry box, header labels, a FarPoint Spread detail grid, and first, previous,
' next and last buttons beside position and count labels. Dispose releases the designer's
' component container before handing off to the base form. The file also holds string constants
' naming spread cell styles, plus fields for spread settings, update mode, a current position and
' two fonts. An AfterBgwKick event is exposed for other code to subscribe to.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.ComponentModel

Imports GrapeCity.Win.Editors
Imports CmCheck                 '文字列操作関連
Imports CmDBSpd                 'DB&Spredクラス
Imports CmCtlText.ClsCtlColor
Imports CIt = FrmDenData.Common.Item
Imports DB = ORMapping.DB

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CutHistoryForm
    Inherits FRM_COM01_001

    'Form は Dispose をオーバーライドして、コンポーネントの一覧をクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, so managed components are released
        ' only then; components stays Nothing when the designer added no container-held
        ' components, hence the check.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form is disposed last and on both paths, so owned components are gone before
        ' the form's own handle and controls are torn down.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in the other partial part bind to these controls, and
    ''' assigning a new instance to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents Ani_ProgressRev1 As MiteRio.Ani_ProgressRev
    Friend WithEvents grpKey As System.Windows.Forms.GroupBox
    Friend WithEvents pnlKey As System.Windows.Forms.Panel
    Friend WithEvents lblJDataNo_Title As System.Windows.Forms.Label
    Friend WithEvents txtCutNo As Ctl_GcColorText
    Friend WithEvents HeaderGroup As System.Windows.Forms.GroupBox
    Friend WithEvents HeaderPanel As System.Windows.Forms.Panel
    Friend WithEvents pnlHdLine_1 As System.Windows.Forms.Panel
    Friend WithEvents lblDenYmd_Title As System.Windows.Forms.Label
    Friend WithEvents lblTanRm As System.Windows.Forms.Label
    Friend WithEvents lblTanto_Title As System.Windows.Forms.Label
    Friend WithEvents pnlSetumei As System.Windows.Forms.Panel
    Friend WithEvents lblSetumei As System.Windows.Forms.Label
    Friend WithEvents BodyGroup As System.Windows.Forms.GroupBox
    Friend WithEvents pnlBd_Total As System.Windows.Forms.Panel
    Friend WithEvents pnlBd_Spd As System.Windows.Forms.Panel
    Friend WithEvents DetailSpread As FarPoint.Win.Spread.FpSpread
    ''' <summary>
    ''' The sheet view is the grid's sheet object, so row and cell work on DetailSpread goes through
    ''' this field.
    ''' </summary>
    Friend WithEvents spd1_Main As FarPoint.Win.Spread.SheetView
    Friend WithEvents HistoryPanel As System.Windows.Forms.Panel
    Friend WithEvents btnMoveFirst As System.Windows.Forms.Button
    Friend WithEvents btnMovePrevious As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblRirekiPos As System.Windows.Forms.Label
    Friend WithEvents InputPersonRemarkLabel As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblRirekiCnt As System.Windows.Forms.Label
    Friend WithEvents lblLogFl As System.Windows.Forms.Label
    Friend WithEvents MaintenanceDateLabel As System.Windows.Forms.Label
    Friend WithEvents btnMoveLast As System.Windows.Forms.Button
    Friend WithEvents btnMoveNext As System.Windows.Forms.Button
    Friend WithEvents SlipDateLabel As System.Windows.Forms.Label
    Friend WithEvents lblTanCd As System.Windows.Forms.Label
    Friend WithEvents lblNotice As System.Windows.Forms.Label
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents MaintenanceProgramLabel As System.Windows.Forms.Label
    Friend WithEvents MaintenancePcLabel As System.Windows.Forms.Label
    Friend WithEvents OrderNumberLabel As System.Windows.Forms.Label
    Friend WithEvents lblJyuNo_Title As System.Windows.Forms.Label

#Region "定数"
    Private Const C_SPD_DANSUU_ONELINE As Integer = 1

    ''' <summary>
    ''' These style names are plain string keys, so each must stay distinct; two equal names would
    ''' resolve to the same style.
    ''' </summary>
    Private Const C_STYLENAME_CHK As String = "styChk"                '//チェックボックス用
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_MID As String = "styTextMid"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_YMD As String = "styYmd"
    Private Const C_STYLENAME_KIN As String = "styKin"
    Private Const C_STYLENAME_INTEGER As String = "styNum"
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_NAGASA As String = "styNagasa"
    Private Const C_STYLENAME_TANIJUR As String = "styTaniJur"
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"
    Private Const C_STYLENAME_JYU_SUR As String = "styJyuSur"
    Private Const C_STYLENAME_TANKA As String = "styTanka"

#End Region

#Region "変数"
    Private m_SpdInfo As SpdComm2.gtypSpdInfo   'ｽﾌﾟﾚｯﾄﾞ操作用

    'スプレッド内の行数が奇数か偶数かによって色を変更するため変数に保持

    Private m_Mode As MyMode                    '画面更新モード

    ''' <summary>
    ''' Starts at 0 until assigned, so code reading it before any assignment sees position zero.
    ''' </summary>
    Private m_nRirekiPos As Integer
    ''' <summary>
    ''' Both fonts start as Nothing until assigned, so they must be set before being applied to a
    ''' control.
    ''' </summary>
    Private m_fntBold As System.Drawing.Font
    Private m_fntUnBold As System.Drawing.Font

#End Region

    ''' <summary>
    ''' Handlers must match the AfterBgwKickEventHandler signature; in VB, RaiseEvent with no
    ''' subscribers does nothing.
    ''' </summary>
    Public Event AfterBgwKick As AfterBgwKickEventHandler

End Class
