' Declares the designer half of a form derived from FRM_COM01_001: the controls it hosts, how they
' are disposed, and the constants and member state its logic shares. The controls include search
' inputs (code boxes, a from/to date pair, lot text and combo fields), a group of radio buttons, a
' FarPoint Spread grid with two sheets, a tree panel, and a VBReport CellReport for Excel output.
' Program-ID constants pair with executable names, and matching fields hold an integer and a path
' for each of those programs. Other fields hold search results, Excel layout counters, a TreeView
' array and lists describing tree nodes.
Imports FarPoint.Win.Spread
Imports AdvanceSoftware.VBReport
Imports GrapeCity.Win.Editors
Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_LZ15_001
    Inherits FRM_COM01_001

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only when disposing is True, so managed components are not
        ' touched during finalization; a Nothing container means no components were ever
        ' registered.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form's Dispose runs on both paths, so FRM_COM01_001 can release its own
        ' resources.
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents lblTitle_Kikan As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblHinRm As System.Windows.Forms.Label
    Friend WithEvents txtHinCd As Ctl_GcCdBox
    Friend WithEvents txtKikanFr As Ctl_GcColorDate
    Friend WithEvents lblTitle_Hin As System.Windows.Forms.Label
    Friend WithEvents txtKikanTo As Ctl_GcColorDate
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents lblTitle_Souko As Label
    Friend WithEvents lblSoukoNm As Label
    Friend WithEvents txtSoukoCd As Ctl_GcCdBox
    Friend WithEvents txtLotNo As Ctl_GcColorText
    Friend WithEvents lblTitle_Lot As Label
    Friend WithEvents Panel2 As Panel
    ''' <summary>
    ''' radTrace_B, radTrace_FE, radTrace_F and radTrace_Tree are the four radio buttons declared
    ''' here.
    ''' </summary>
    Friend WithEvents radTrace_B As Ctl_ColorRadio
    Friend WithEvents radTrace_FE As Ctl_ColorRadio
    Friend WithEvents lblTorihikiRm As Label
    Friend WithEvents txtTorihikiCd As Ctl_GcCdBox
    Friend WithEvents lblTitle_Torihiki As Label
    Friend WithEvents lblFukumu As Label
    Friend WithEvents cboDenpyo As Ctl_GcColorCombo
    Friend WithEvents lblTitleDenBnr As Label
    Friend WithEvents btnspdSheetDel As Button
    Friend WithEvents radTrace_Tree As Ctl_ColorRadio
    Friend WithEvents lblTitleOrgLot As Label
    Friend WithEvents Panel3 As Panel
    ''' <summary>
    ''' The grid's two sheet views are kept as separate fields, so code can address Sheet1 or Sheet2
    ''' directly without indexing the Sheets collection.
    ''' </summary>
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMain_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents spdMain_Sheet2 As FarPoint.Win.Spread.SheetView
    Friend WithEvents radTrace_F As Ctl_ColorRadio
    Friend WithEvents lblTreeviewInfo As Label
    Friend WithEvents cboOrgLotNo As Ctl_GcColorCombo
    Friend WithEvents pnlTree As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents lblOrgLotKensuu As Label

#Region "定数宣言(Const)"
    'スタイル名
    Private Const C_STYLENAME_TEXT As String = "styText"
    ''' <summary>
    ''' Style names are string keys, so renaming one changes the key that every lookup by that name
    ''' must match.
    ''' </summary>
    Private Const C_STYLENAME_TEXT_COLOR As String = "styTextColor"   ' text赤色
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"
    Private Const C_STYLENAME_SUR As String = "stySur"       '数量
    Private Const C_STYLENAME_JUR As String = "styJur"   '重量
    Private Const C_STYLENAME_TANKA As String = "styTanka"   '単価
    Private Const C_STYLENAME_INTEGER As String = "styInteger"   '整数
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"   '寸法

    ''' <summary>
    ''' Each _PGID constant pairs with the _EXENAME below it, and each pair has matching
    ''' m_nKyokaKbn_ and m_exePath_ fields (Uri, Sir, Nsk, Prd, Cut, Mac). Adding a program
    ''' therefore needs a new constant pair and both fields.
    ''' </summary>
    Private Const C_URI_PGID As String = "D11"
    Private Const C_URI_EXENAME As String = "FkHb_D11.exe"
    Private Const C_SIR_PGID As String = "D31"
    Private Const C_SIR_EXENAME As String = "FkHb_D31.exe"
    Private Const C_NSK_PGID As String = "D41"
    Private Const C_NSK_EXENAME As String = "FkHb_D41.exe"
    Private Const C_PRD_PGID As String = "D61"    '製品起票
    Private Const C_PRD_EXENAME As String = "FkHb_D61.exe"
    Private Const C_CUT_PGID As String = "D63"    'カット台帳   6/15追加 #139
    Private Const C_CUT_EXENAME As String = "FkHb_D63.exe"
    Private Const C_MAC_PGID As String = "D65"    '強度試験機
    Private Const C_MAC_EXENAME As String = "FkHb_D65.exe"

    '-------------------------------------------------------------------------------
    ' 定数
    '-------------------------------------------------------------------------------
    Private Const C_XLS_SHEET_NM As String = "トレーサビリティ" '定数：Excelシート名
    Private Const C_XLS_SHEET_NM_FE As String = "トレースフォワート゛最終売上先"  '定数：Excelシート名
    ''' <summary>
    ''' These fixed layout values give a start row of 9, one row per record and 65 rows per page.
    ''' </summary>
    Const C_DSN_START_ROW As Integer = 9
    Const C_DSN_ROWS As Integer = 1
    Const C_DSN_PAGEROW As Integer = 65

    ''' <summary>
    ''' The leading backslash lets the name be appended directly to a folder path without adding a
    ''' separator.
    ''' </summary>
    Public Const C_XLS_CONVERT_FILENM As String = "\SeldaFen_HenkanMacro.xlsm"      'VBReport→VBA系 呼出用bookファイル名
    Public Const C_XLS_CONVERT_MACRONM As String = "gSubConvert_FromVBReport"   'VBReport→VBA系 呼出用マクロ名
#End Region

#Region "変数宣言(Dim)"
    ''' <summary>  画面モード（新規、修正、照会） </summary>
    Private m_mode As MyMode
    ''' <summary>  検索時のデータテーブル </summary>
    Private m_ds As DataSet
    ''' <summary>
    ''' m_dt is separate from m_ds, so it can hold a table that does not belong to that DataSet.
    ''' </summary>
    Private m_dt As DataTable

    Private m_nKyokaKbn_Uri As Integer
    Private m_nKyokaKbn_Sir As Integer
    Private m_nKyokaKbn_Nsk As Integer
    Private m_nKyokaKbn_Cut As Integer   '6/15追加 #139

    Private m_nKyokaKbn_Prd As Integer
    Private m_nKyokaKbn_Mac As Integer
    Private m_exePath_Uri As String
    Private m_exePath_Sir As String
    Private m_exePath_Nsk As String
    Private m_exePath_Cut As String    '6/15追加 #139
    Private m_exePath_Prd As String    '製品起票
    Private m_exePath_Mac As String    '強度試験機

    ''印刷条件
    Private m_outPageCount As Integer                       '出力ページカウント

    'Excel制御
    Dim m_xlsOutRowCount As Integer        'Excel出力行数


    Public m_ExcelTemplateNm As String

    '(トレース帳暫定改良用)
    Private m_Design_StartRow As Integer
    Private m_Design_Rows As Integer
    Private m_Design_Cols As Integer
    Private m_Design_PageRow As Integer
    Private m_Design_ShtNm As String

    ''' <summary>
    ''' The array is declared without a size, so it stays Nothing until ReDim or an assignment gives
    ''' it elements.
    ''' </summary>
    Private LotTreeView() As TreeView       'ロットTreeView配列


    Private m_dtMain As DataTable       'トレーサビリティ手動検索用データセット

    Private m_TempLotRenban As Integer       'D16追加により追加
    Private m_TempBnrDataNo As String       'D16追加により追加
    Private m_TempDenkuCd As String

    ''' <summary>LotTreeViewNodeのリスト(LotNo + BnrDataNo)</summary>
    Private m_ListNodeText As List(Of String)
    ''' <summary>LotTreeViewNodeにあるロット連番を格納</summary>
    Private m_ListLotRenban As List(Of Integer)
    ''' <summary>LotTreeViewNodeにある分納データNoを格納</summary>
    Private m_ListbnrDataNo As List(Of String)

    ''' <summary>セキュリティ対応（ノード）</summary>
    Private m_Node As TreeNode  '2022/3/18　添付No34

#End Region


End Class
