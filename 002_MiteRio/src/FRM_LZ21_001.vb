' Designer-side declarations for a form derived from FRM_COM01_001. It holds paired From/To code
' boxes and date inputs with their name labels, a FarPoint Spread grid with its sheet, and a
' VBReport CellReport and ViewerControl for xlsx-based report output. Dispose releases the
' designer's component container before the base form's cleanup. The constants name Spread cell
' styles and give the layout of an xlsx template, and the private fields hold mode, dataset and
' page/row counter state for the form's other code.
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports System.Text
Imports System.Drawing
Imports AdvanceSoftware.VBReport

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_LZ21_001
    Inherits FRM_COM01_001

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is Nothing when the designer added no container-owned
        ' components, and is skipped on the finalizer path where disposing is False.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form must clean up in every case, so this call sits outside the If.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' The grid's single sheet is spdMain_Sheet1, declared below.
    ''' </summary>
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents btnSyosai As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents chkPreview As Ctl_ColorCheck
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblHinRmFr As System.Windows.Forms.Label
    ''' <summary>
    ''' Each range filter pairs a Fr and a To code box with a label that shows the name matching the
    ''' entered code.
    ''' </summary>
    Friend WithEvents txtHinCdFr As MiteRio.Ctl_GcCdBox
    Friend WithEvents txtKijunYmdFr As Ctl_GcColorDate
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblHinRmTo As System.Windows.Forms.Label
    Friend WithEvents txtHinCdTo As MiteRio.Ctl_GcCdBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents spdMain_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents ViewerControl1 As AdvanceSoftware.VBReport.ViewerControl
    ''' <summary>
    ''' The CellReport fills a workbook from an xlsx template, and the ViewerControl is able to
    ''' display the generated output.
    ''' </summary>
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblKeijyouNmFr As System.Windows.Forms.Label
    Friend WithEvents txtKeijouCdFr As MiteRio.Ctl_GcCdBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblKousyuNmFr As System.Windows.Forms.Label
    Friend WithEvents txtKousyuCdFr As MiteRio.Ctl_GcCdBox
    Friend WithEvents txtKousyuCdTo As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblKousyuNmTo As System.Windows.Forms.Label
    Friend WithEvents txtKeijouCdTo As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblKeijyouNmTo As System.Windows.Forms.Label
    Friend WithEvents txtKijunYmdTo As MiteRio.Ctl_GcColorDate
    Friend WithEvents Label5 As System.Windows.Forms.Label

#Region "変数定義"

    ''' <summary>
    ''' シート用Styleの設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Const C_STYLENAME_TEXT As String = "styText"                        'テキスト
    ''' <summary>
    ''' The style names act as lookup keys for sheet styles, so each value must stay distinct.
    ''' </summary>
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"             'テキスト(右寄せ)
    Private Const C_STYLENAME_SUR As String = "stySur"                          '数量
    Private Const C_STYLENAME_JUR As String = "styJur"                          '重量
    Private Const C_STYLENAME_NAGASA As String = "styNagasa"                    '長さ
    Private Const C_STYLENAME_TANKA As String = "styTanka"                      '単価
    Private Const C_STYLENAME_INTEGER As String = "styInteger"                   '整数
    Private Const C_STYLENAME_TANIJUR As String = "styTaniJur"                   '単位重量
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"                     '寸法
    ''' <summary>
    ''' This is a width in the Spread column width units, not a style name like its neighbours.
    ''' </summary>
    Private Const C_COLWIDTH_KIN As Integer = 110          'COLUMN幅（金額）
    Private Const C_STYLENAME_RITU As String = "styRitu"                         '％

    ''' <summary>
    ''' The leading backslash lets this name be appended directly to a folder path that has no
    ''' trailing separator.
    ''' </summary>
    Private Const C_XLS_FMT_FILENM As String = "\SeldaFen_ListFmtLZ21_商品損益一覧表.xlsx"
    Private Const C_XLS_SHEET_NM_HIN As String = "損益一覧表"
    ''' <summary>
    ''' The start row, rows, page-row and column counts are integers describing the template sheet
    ''' named above.
    ''' </summary>
    Private Const C_DSN_START_ROW As Integer = 9
    Private Const C_DSN_ROWS As Integer = 3
    Private Const C_DSN_PAGEROW As Integer = 57
    Private Const C_DSN_COLS As Integer = 11

#End Region

#Region "内部変数定義"

    ''' <summary>
    ''' MyMode holds the form's current mode.
    ''' </summary>
    Private m_mode As MyMode
    ''' <summary>
    ''' These two datasets are form-level, so their contents persist between calls.
    ''' </summary>
    Private m_ds As DataSet
    Private m_dsGroup As DataSet


    ''' <summary>
    ''' These two counters are instance state carried across calls during output.
    ''' </summary>
    Private m_outPageCount As Integer
    Private m_xlsOutRowCount As Integer
    ''' <summary>
    ''' These fields have the same types as the sheet-name and layout constants, but can vary per
    ''' form instance.
    ''' </summary>
    Private m_Design_SheetNm As String
    Private m_Design_StartRow As Integer
    Private m_Design_Rows As Integer
    Private m_Design_Cols As Integer
    Private m_Design_PageRow As Integer
#End Region


End Class
