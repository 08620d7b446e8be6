' Declares the designer-managed controls, layout constants and working fields of a search form
' that inherits FRM_COM01_001. The user filters by paired from/to code boxes, a from/to date
' range, check boxes and two combos, sees rows in a FarPoint spread, and can preview or output an
' Excel report through a VBReport CellReport component. Two report variants share one set of
' layout fields, each with its own sheet name, page row count and column count. Dispose releases
' the designer's component container before deferring to the base form.
Imports MiteRio.CmCast
Imports MiteRio.CmCmd
Imports MiteRio.CmCST

Imports AdvanceSoftware.VBReport10

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FRM_LU31_001
    Inherits MiteRio.FRM_COM01_001

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents btnSyosai As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents chkPreview As Ctl_ColorCheck
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblTokskRmFr As Label
    ''' <summary>
    ''' Each code range is a From/To pair, and a label sits beside each box.
    ''' </summary>
    Friend WithEvents txtTokskCdFr As Ctl_GcCdBox
    Friend WithEvents txtKikanFr As Ctl_GcColorDate
    Friend WithEvents Label3 As Label
    Friend WithEvents lblTokskRmTo As Label
    Friend WithEvents txtTokskCdTo As Ctl_GcCdBox
    Friend WithEvents txtKikanTo As Ctl_GcColorDate
    Friend WithEvents Label7 As Label
    Friend WithEvents spdMain_Sheet1 As FarPoint.Win.Spread.SheetView
    ''' <summary>
    ''' Report engine that writes the Excel report whose sheets and layout are set by the constants
    ''' below.
    ''' </summary>
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents Label4 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents chkToksk_Out As Ctl_ColorCheck
    Friend WithEvents Label10 As Label
    Friend WithEvents lblSeqskRmTo As Label
    Friend WithEvents txtSeqskCdTo As Ctl_GcCdBox
    Friend WithEvents lblSeqskRmFr As Label
    Friend WithEvents txtSeqskCdFr As Ctl_GcCdBox
    Friend WithEvents chkGenkin As Ctl_ColorCheck
    Friend WithEvents chkUriKake As Ctl_ColorCheck
    Friend WithEvents Label9 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents cboTokJigyou As Ctl_GcColorCombo
    Friend WithEvents Label11 As Label
    Friend WithEvents cboZeiSyutuHou As Ctl_GcColorCombo

    '----------------------------------------------------------
    ' 定数
    '----------------------------------------------------------
    ' スタイル名
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"
    Private Const C_STYLENAME_CURRENCY As String = "styCurrency"
    Private Const C_STYLENAME_TANKA As String = "styTanka"
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_NAGASA As String = "styNagasa"
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"

    Private Const C_SPD_ROWS As Integer = 2 ' スプレッドに書き出すデータ行数

    ' 連携機能用定数(F11 売上入力)
    Private Const C_URIINP_PGID As String = "D11"
    Private Const C_URIINP_EXENAME As String = "FkHb_D11.exe"
    ' 連携機能用定数(F71 入金入力)
    Private Const C_NYKINP_PGID As String = "D71"
    Private Const C_NYKINP_EXENAME As String = "FkHb_D71.exe"

    'エクセル関連
    Private Const C_XLS_SHEET_NM_KESINASI As String = "得意先元帳_消込なし"
    Private Const C_XLS_SHEET_NM_KESIARI As String = "得意先元帳_消込あり"

    '消込あり設定
    Private Const C_DSN_START_ROW As Integer = 9
    Private Const C_DSN_ROWS As Integer = 2
    ''' <summary>
    ''' The variants differ by 4 rows per page (61 against 57) and by 1 column (16 against 15); the
    ''' start row 9 and the 2 rows per entry are shared.
    ''' </summary>
    Private Const C_DSN_PAGEROW_KESIARI As Integer = 61
    Private Const C_DSN_PAGEROW_KESINASI As Integer = 57
    Private Const C_DSN_COLS_KESIARI As Integer = 16
    Private Const C_DSN_COLS_KESINASI As Integer = 15

    'エクセル変換マクロ
    Public Const C_XLS_CONVERT_FILENM As String = "\FkHb_HenkanMacro.xlsm"
    Public Const C_XLS_CONVERT_MACRONM As String = "gSubConvert_FromVBReport"

    '----------------------------------------------------------
    ' 変数
    '----------------------------------------------------------
    Private m_mode As MyMode

    ''' <summary>
    ''' Holds query results, with m_dsZan as a separate set beside the main one; the two KeiStruct
    ''' fields keep totals at two levels, one per slip and one per customer.
    ''' </summary>
    Private m_ds As DataSet
    Private m_dsZan As DataSet
    Private m_denKei As KeiStruct
    Private m_tokKei As KeiStruct

    Private m_nKyokaKbn_UriInp As Integer
    Private m_nKyokaKbn_NykInp As Integer

    Private m_exePath_UriInp As String
    Private m_exePath_NykInp As String

    '印刷パラメーター
    Private m_outPageCount As Integer
    Private m_xlsOutRowCount As Integer
    Public m_ExcelTemplateNm As String

    'サイズ・行数等（帳表ごと）
    Private m_Design_StartRow As Integer
    Private m_Design_Rows As Integer
    Private m_Design_Cols As Integer
    Private m_Design_PageRow As Integer
    Private m_Design_ShtNm As String

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are released only on an explicit dispose, so the finalizer path never
        ' touches managed objects.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
