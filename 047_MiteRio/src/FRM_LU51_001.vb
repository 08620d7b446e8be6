' Designer-owned half of a search-and-report form built on FRM_COM01_001. It declares filter
' controls for customer code, item code, order-number range, order-date range and a business
' combo, a FarPoint Spread grid with two sheets for results, and four radio buttons that pick a
' report variant. Constants fix the cell style names, the program IDs, and the sheet names and
' layout of the Excel report. Private fields hold state shared by the form's members: a mode, the
' fetched DataSet, two KeiStruct values, one integer per program-ID suffix, and the active report
' layout.
Imports FarPoint.Win.Spread
Imports Microsoft.VisualBasic.Logging

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_LU51_001
    Inherits FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose call (disposing True). On the
        ' finalizer path, managed objects may already be collected, so only the base cleanup runs.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This runs after the designer container is freed, on both the explicit and the finalizer
        ' path, so the base form always releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    ''' <summary>
    ''' Both spdMain_Sheet1 and spdMain_Sheet2 are declared for this single grid.
    ''' </summary>
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMain_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents btnSyosai As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents chkPreview As Ctl_ColorCheck
    Friend WithEvents lblTokskRm As System.Windows.Forms.Label
    Friend WithEvents txtTokskCd As Ctl_GcCdBox
    Friend WithEvents Label3 As Label
    Friend WithEvents spdMain_Sheet2 As FarPoint.Win.Spread.SheetView
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents Panel2 As Panel
    ''' <summary>
    ''' These four radio buttons combine order number or order line number with detail or total.
    ''' </summary>
    Friend WithEvents radJyuLineNoMeisai As Ctl_ColorRadio
    Friend WithEvents radJyuLineNoGokei As Ctl_ColorRadio
    Friend WithEvents radJyuNoMeisai As Ctl_ColorRadio
    Friend WithEvents radJyuNoGokei As Ctl_ColorRadio
    Friend WithEvents Label6 As Label
    Friend WithEvents Label71 As Label
    Friend WithEvents txtJyuNoFr As Ctl_GcColorText
    Friend WithEvents DropDownButton11 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtJyuNoTo As Ctl_GcColorText
    Friend WithEvents DropDownButton12 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtJyuYmdTo As Ctl_GcColorDate
    Friend WithEvents txtJyuYmdFr As Ctl_GcColorDate
    Friend WithEvents Label60 As Label
    Friend WithEvents Label61 As Label
    Friend WithEvents lblHinRm As Label
    Friend WithEvents txtHinCd As Ctl_GcCdBox
    Friend WithEvents Label2 As Label
    Friend WithEvents cboJigyou As Ctl_GcColorCombo
    Friend WithEvents lblDenJigyo As Label

#Region "定数定義"
    '帳票スタイル
    Private Const C_STYLENAME_TEXT As String = "styText"            '文字列型(メイン用)
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight" '文字列型 右寄せ
    Private Const C_STYLENAME_SUR As String = "stySur"              '実数
    Private Const C_STYLENAME_JUR As String = "styJur"              '重量
    Private Const C_STYLENAME_TANKA As String = "styTanka"          '単価
    Private Const C_STYLENAME_KIN As String = "styKin"              '金額

    Private Const C_JYU_PGID As String = "D06"

    Private Const C_URI_PGID As String = "D11"

    Private Const C_SIR_PGID As String = "D31"

    Private Const C_NSK_PGID As String = "D41"

    Private Const C_CUT_PGID As String = "D63"

    Private Const C_PRD_PGID As String = "D61"
    
    '帳票出力設定関連
    Private Const C_XLS_SHEET_NM_SUM As String = "受注No別原価合計表"
    Private Const C_XLS_SHEET_NM_SUM_LINE_NO As String = "受注行No別原価合計表"
    Private Const C_XLS_SHEET_NM_MEI As String = "受注No別原価明細表"
    ''' <summary>
    ''' Both summary layouts start at row 8 and span 53 rows a page. They differ only in column
    ''' count: 13 per order number and 14 per order line number. The detail layout starts at row 9
    ''' with 17 columns and 62 rows a page.
    ''' </summary>
    Private Const C_DSN_START_ROW_SUM As Integer = 8
    Private Const C_DSN_COLS_SUM As Integer = 13
    Private Const C_DSN_COLS_SUM_LINE_NO As Integer = 14
    Private Const C_DSN_PAGEROW_SUM As Integer = 53
    Private Const C_DSN_START_ROW_MEI As Integer = 9
    Private Const C_DSN_COLS_MEI As Integer = 17
    Private Const C_DSN_PAGEROW_MEI As Integer = 62

    '帳票表示時のExcel連携に使用・VBReportマクロ実行用
    Public Const C_XLS_CONVERT_FILENM As String = "\SeldaFen_HenkanMacro.xlsm"
    ''' <summary>
    ''' This is the name of the macro run inside that workbook.
    ''' </summary>
    Public Const C_XLS_CONVERT_MACRONM As String = "gSubConvert_FromVBReport"

#End Region

#Region "構造体定義"

    Private m_mode As FRM_LU51_001.MyMode

    Private m_ds As DataSet

    Private m_KeiJyuNo As FRM_LU51_001.KeiStruct

    Private m_KeiTotal As FRM_LU51_001.KeiStruct

    Private m_nKyokaKbn_Jyu As Integer

    Private m_nKyokaKbn_Uri As Integer

    Private m_nKyokaKbn_Sir As Integer

    Private m_nKyokaKbn_Nsk As Integer

    Private m_nKyokaKbn_Cut As Integer

    Private m_nKyokaKbn_Prd As Integer

    Private m_xlsOutRowCount As Integer

    Public m_ExcelTemplateNm As String

    ''' <summary>
    ''' These four fields mirror the C_DSN start-row, column and page-row constants and a sheet
    ''' name, so one layout can be selected and then read from a single set of fields.
    ''' </summary>
    Private m_Design_StartRow As Integer
    Private m_Design_Cols As Integer
    Private m_Design_PageRow As Integer
    Private m_Design_ShtNm As String
#End Region

End Class
