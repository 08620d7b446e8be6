' Declares the designer-side half of the stock list print screen (商品在庫一覧表印刷画面), a form derived
' from FRM_COM01_001. It holds the condition inputs: code ranges, a base date, a warehouse code,
' lot text and a lot checkbox. It also holds a report type combo, a spreadsheet grid with its
' sheet, a preview checkbox and VBReport viewer and cell report components. Alongside the controls
' it fixes the Excel template's file, sheet names, row and column layout, and the form state used
' while producing output.
Imports MiteRio.CmCalc
Imports MiteRio.CmStr
Imports MiteRio.CmCast
Imports MiteRio.CmDdb


''' <summary>
''' 商品在庫一覧表印刷画面
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_LZ11_001
    Inherits FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed children are released only when called with disposing True, and only if the
        ' container was ever created; a finalizer-driven call with False skips them, because other
        ' managed objects may already be gone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Called last so the form's own components are released before the base class tears down,
        ' whether or not the branch above ran.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, any method with a Handles clause naming them receives
    ''' their events, and assigning a new instance to a field moves those handlers to the new
    ''' control automatically.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    ''' <summary>
    ''' The constants C_TYOHYO_HIN, C_TYOHYO_SUNPOU and C_TYOHYO_LOT hold the three report type
    ''' texts, 商品別, 商品寸法別 and ロット別.
    ''' </summary>
    Friend WithEvents cboTyohyo As MiteRio.Ctl_GcColorCombo
    ''' <summary>
    ''' spdMain is the FarPoint grid, and spdMain_Sheet1 below is a SheetView, the sheet object that
    ''' holds its rows, columns and cell styles.
    ''' </summary>
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents btnSyosai As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents chkPreview As MiteRio.Ctl_ColorCheck
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblHinRmFr As System.Windows.Forms.Label
    ''' <summary>
    ''' Each code box is declared with a label beside it, and the Fr and To pairs of these boxes and
    ''' labels form a range with two bounds.
    ''' </summary>
    Friend WithEvents txtHinCdFr As MiteRio.Ctl_GcCdBox
    Friend WithEvents txtKijunYmd As MiteRio.Ctl_GcColorDate
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblHinRmTo As System.Windows.Forms.Label
    Friend WithEvents txtHinCdTo As MiteRio.Ctl_GcCdBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents spdMain_Sheet1 As FarPoint.Win.Spread.SheetView
    ''' <summary>
    ''' ViewerControl1 is a VBReport viewer for report output. XlsxReport1 is the CellReport
    ''' component that works with the xlsx template named by C_XLS_FMT_FILENM.
    ''' </summary>
    Friend WithEvents ViewerControl1 As AdvanceSoftware.VBReport.ViewerControl
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents txtLotNo_Aimai As MiteRio.Ctl_GcColorText
    Friend WithEvents lblTitleLotNo As System.Windows.Forms.Label
    Friend WithEvents lblTikuTitle As System.Windows.Forms.Label
    Friend WithEvents lblSoukoNm As System.Windows.Forms.Label
    Friend WithEvents txtSoukoCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblKeijyouNmFr As System.Windows.Forms.Label
    Friend WithEvents txtKeijouCdFr As MiteRio.Ctl_GcCdBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblKousyuNmFr As System.Windows.Forms.Label
    Friend WithEvents txtKousyuCdFr As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblTitleLotFl As System.Windows.Forms.Label
    ''' <summary>
    ''' The check box is declared with its own caption label, lblLotFukumu, and a title label,
    ''' lblTitleLotFl.
    ''' </summary>
    Friend WithEvents chkLotFl_Fukumu As MiteRio.Ctl_ColorCheck
    Friend WithEvents txtKousyuCdTo As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblKousyuNmTo As System.Windows.Forms.Label
    Friend WithEvents txtKeijouCdTo As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblKeijyouNmTo As System.Windows.Forms.Label
    Friend WithEvents lblLotFukumu As System.Windows.Forms.Label

    ''' <summary>帳票出力処理区分 = 商品別</summary>
    Private Const C_TYOHYO_HIN As String = "商品別"
    ''' <summary>帳票出力処理区分 = 商品寸法別</summary>
    Private Const C_TYOHYO_SUNPOU As String = "商品寸法別"
    ''' <summary>帳票出力処理区分 = ロット別</summary>
    Private Const C_TYOHYO_LOT As String = "ロット別"

    ''' <summary>TextCellスタイル名</summary>
    Private Const C_STYLENAME_TEXT As String = "styText"
    ''' <summary>TextCellRightスタイル名</summary>
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    ''' <summary>TextCell書式（数量SUR）スタイル名</summary>
    Private Const C_STYLENAME_SUR As String = "stySur"
    ''' <summary>TextCell書式（重量SUR）スタイル名</summary>
    Private Const C_STYLENAME_JUR As String = "styJur"
    ''' <summary>TextCell書式（長さSUR）スタイル名</summary>
    Private Const C_STYLENAME_NAGASA As String = "styNagasa"
    ''' <summary>TextCell書式（単価SUR）スタイル名</summary>
    Private Const C_STYLENAME_TANKA As String = "styTanka"
    ''' <summary>IntegerCell書式スタイル名</summary>
    Private Const C_STYLENAME_INTEGER As String = "styInteger"
    ''' <summary>IntegerCell書式（単位数量SUR）スタイル名</summary>
    Private Const C_STYLENAME_TANIJUR As String = "styTaniJur"
    ''' <summary>TextCell書式（寸法SUR）スタイル名</summary>
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"

    ''' <summary>フィールド「金額クラス幅」</summary>
    Private Const C_COLWIDTH_KIN As Integer = 110

    ''' <summary>売上台帳画面PGID</summary>
    Private Const C_URIDAI_PGID As String = "LZ12"
    ''' <summary>売上台帳起動用EXE名</summary>
    Private Const C_URIDAI_EXENAME As String = "FkHb_LZ12.exe"

    ''' <summary>エクセル帳票フォーマットファイル(商品在庫一覧表)</summary>
    Private Const C_XLS_FMT_FILENM As String = "\FkHb_ListFmtLZ11_商品在庫一覧表.xlsx"

    ''' <summary>エクセル帳票内のシート名「商品寸法別寸法３あり」</summary>
    Private Const C_XLS_SHEET_NM_SUNPOU_SUNPOU_3 As String = "商品寸法別寸法３あり"
    ''' <summary>エクセル帳票内のシート名「ロット別寸法３あり」</summary>
    Private Const C_XLS_SHEET_NM_LOT_SUNPOU_3 As String = "ロット別寸法３あり"
    ''' <summary>エクセル帳票内のシート名「商品寸法別」</summary>
    Private Const C_XLS_SHEET_NM_SUNPOU As String = "商品寸法別"
    ''' <summary>エクセル帳票内のシート名「ロット別」</summary>
    Private Const C_XLS_SHEET_NM_LOT As String = "ロット別"
    ''' <summary>エクセル帳票内のシート名「商品別」</summary>
    Private Const C_XLS_SHEET_NM_HIN As String = "商品別"

    ''' <summary>エクセル帳票明細行の開始行位置</summary>
    Private Const C_DSN_START_ROW As Integer = 7
    ''' <summary>エクセル帳票明細行の行数</summary>
    Private Const C_DSN_ROWS As Integer = 1
    ''' <summary>エクセル帳票明細行の1ページ当たりの行数</summary>
    Private Const C_DSN_PAGEROW As Integer = 44

    ''' <summary>商品在庫一覧表　エクセル帳票（商品別）列数</summary>
    Private Const C_DSN_COLS_HIN As Integer = 7
    ''' <summary>商品在庫一覧表　エクセル帳票（商品寸法別）列数</summary>
    Private Const C_DSN_COLS_SUNPOU As Integer = 10
    ''' <summary>商品在庫一覧表　エクセル帳票（ロット別）列数</summary>
    Private Const C_DSN_COLS_LOT As Integer = 11

    ''' <summary>商品在庫一覧表　エクセル帳票（商品寸法別寸法３あり）列数</summary>
    Private Const C_DSN_COLS_SUNPOU_SUNPOU_3 As Integer = 11
    ''' <summary>商品在庫一覧表　エクセル帳票（ロット別寸法３あり）列数</summary>
    Private Const C_DSN_COLS_LOT_SUNPOU_3 As Integer = 12

    Private m_mode As MyMode
    Private m_ds As DataSet

    ''' <summary>グループ名抽出用データセット</summary>
    Private m_dsGroup As DataSet

    ''' <summary>倉庫抽出用データセット</summary>
    Private m_dsSouko As DataSet

    ''' <summary>起動メニュー権限区分（売上台帳）</summary>
    Private m_nKyokaKbn_Zaidai As Integer
    ''' <summary>起動する売上台帳EXEのフルパス</summary>
    Private m_exePath_Zaidai As String

    ''' <summary>出力ページ数</summary>
    Private m_outPageCount As Integer

    ''' <summary>
    ''' The constants above pair each template sheet with a column count. The plain sheets have 7
    ''' columns (商品別), 10 (商品寸法別) and 11 (ロット別). Each 寸法３あり variant has exactly one column more than
    ''' its plain sheet: 10 becomes 11 for 商品寸法別 and 11 becomes 12 for ロット別. The layout constants
    ''' give a detail start row of 7, 1 row per detail and 44 rows per page. The m_Design_ fields
    ''' below hold a sheet name, start row, row count, column count and page row count, the same
    ''' five kinds of values.
    ''' </summary>
    Private m_xlsOutRowCount As Integer

    ''' <summary>XLS帳票レイアウトを取得するシート名</summary>
    Private m_Design_SheetNm As String
    ''' <summary>XLS帳票のデータ開始行</summary>
    Private m_Design_StartRow As Integer
    ''' <summary>XLS帳票のデータ行数</summary>
    Private m_Design_Rows As Integer
    ''' <summary>XLS帳票の列数</summary>
    Private m_Design_Cols As Integer
    ''' <summary>XLS帳票の最大行数(1ページに出力できる行数)</summary>
    Private m_Design_PageRow As Integer

#Region " コントロール定義 "

#End Region


End Class
