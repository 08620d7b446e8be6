' Holds the designer-side declarations of a form derived from FRM_COM01_001: search-criteria
' controls, a two-sheet FpSpread grid, a CellReport for spreadsheet output, a shortcut component,
' and constants and fields for style names, work file names and runtime state. Every control is
' declared WithEvents, so handlers elsewhere in the class can attach to its events through Handles
' clauses. Dispose releases the designer container and then hands off to the inherited form.
Imports AdvanceSoftware.ExcelTemplate
Imports System.Text
Imports FarPoint.Win.Spread
Imports AdvanceSoftware.Export
Imports AdvanceSoftware.Light
Imports VBReport = AdvanceSoftware.VBReport
Imports GrapeCity.Win.Editors
''' <summary>
''' LZ61_生産管理能力一覧
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ProductionDetailForm
    Inherits FRM_COM01_001

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cboJoken As Ctl_GcColorCombo
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    ''' <summary>
    ''' Date criteria come as pairs of Ctl_GcColorDate controls with Fr and To suffixes: DenYmd,
    ''' ChgYmd, StartYmd, Finish and YoteiYmd.
    ''' </summary>
    Friend WithEvents txtDenYmdFr As Ctl_GcColorDate
    Friend WithEvents cboKey3 As Ctl_GcColorCombo
    Friend WithEvents cboKey2 As Ctl_GcColorCombo
    Friend WithEvents cboKey1 As Ctl_GcColorCombo
    Friend WithEvents btnSyosai As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents txtDenYmdTo As Ctl_GcColorDate
    Friend WithEvents Label6 As Label
    Friend WithEvents chkPreview As Ctl_ColorCheck
    Friend WithEvents txtChgYmdTo As Ctl_GcColorDate
    Friend WithEvents txtChgYmdFr As Ctl_GcColorDate
    Friend WithEvents Label7 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    ''' <summary>
    ''' One FpSpread hosts both SheetViews declared below it, so the two sheets share a single grid
    ''' control.
    ''' </summary>
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMain_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents spdMain_Sheet2 As FarPoint.Win.Spread.SheetView
    Friend WithEvents Label9 As Label
    Friend WithEvents txtKanseihinCd As Ctl_GcCdBox
    Friend WithEvents lblKanseihinRm As Label
    Friend WithEvents txtFinishTo As Ctl_GcColorDate
    Friend WithEvents txtFinishFr As Ctl_GcColorDate
    Friend WithEvents Label11 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents txtStartYmdTo As Ctl_GcColorDate
    Friend WithEvents txtStartYmdFr As Ctl_GcColorDate
    Friend WithEvents Label8 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents chkPrdState_Finish As Ctl_ColorCheck
    Friend WithEvents chkPrdState_Start As Ctl_ColorCheck
    Friend WithEvents chkPrdState_Mi As Ctl_ColorCheck
    Friend WithEvents Label15 As Label
    Friend WithEvents txtYoteiYmdTo As Ctl_GcColorDate
    Friend WithEvents txtYoteiYmdFr As Ctl_GcColorDate
    Friend WithEvents Label13 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents cboJigyou As Ctl_GcColorCombo
    Friend WithEvents Label16 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents lblTanRm As Label
    Friend WithEvents txtTanCd As Ctl_GcCdBox

    ''' <summary>
    ''' The style names are plain string values, and each constant here holds a different one.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_TEXT_CNTER As String = "styTextCnter"
    Private Const C_STYLENAME_CURRENCY As String = "styCurrency"
    Private Const C_STYLENAME_TANKA As String = "styTanka"
    '物量
    Private Const C_STYLENAME_SUR As String = "stySur"
    '人時
    Private Const C_STYLENAME_JUR As String = "styJur"
    '係数
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"
    '時間
    Private Const C_STYLENAME_TANIJUR As String = "styTanijur"
    '原価
    Private Const C_STYLENAME_HIJYU As String = "styHijyu"


    ''**URIINP関連
    Private Const C_URIINP_PGID As String = "D61"
    ''' <summary>
    ''' The executable name is paired with the program ID constant "D61" above it.
    ''' </summary>
    Private Const C_URIINP_EXENAME As String = "FkHb_D61.exe"

    ''' <summary>
    ''' Both work file names begin with a backslash, so they can be appended to a folder path that
    ''' has no trailing separator.
    ''' </summary>
    Private Const C_EXP_FMT_FILE_NM As String = "\wk_生産明細表ExpFmt.txt"
    Private Const C_EXP_DATA_FILE_NM As String = "\wk_生産明細表ExpData.txt"

    Private Const C_SPD_COLHD_HEIGHT As Integer = 21
    Private m_mode As MyMode
    Private m_nKyokaKbn_UriInp As Integer
    Private m_exePath_UriInp As String
    ''' <summary>
    ''' These fields start as Nothing, or 0 for m_xlsOutRowCount, until code elsewhere in the class
    ''' assigns them.
    ''' </summary>
    Private _dataSet As DataSet
    Private _detailSheet As SheetView
    Private m_shtSum As SheetView
    Private m_xlsOutRowCount As Integer

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this method when Just My Code is on.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False on the finalizer path, so the container is released only on an
        ' explicit Dispose; the Nothing check covers a container that was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whatever the branch above does, so the inherited form always releases
        ' its own resources.
        MyBase.Dispose(disposing)
    End Sub
End Class
