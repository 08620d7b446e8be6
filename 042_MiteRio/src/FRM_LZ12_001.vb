' Declares the designer-side members of a form that extends FRM_COM01_001: a search panel with
' from/to date and code range inputs, a warehouse code box, four dimension inputs, a sort combo
' and a preview check box, plus a spread grid for the results. It also holds an Excel report
' component and constants describing the layout of the Excel design sheet. Paired constants give
' the screen ID and exe name of six related input screens, and matching fields hold a permission
' value and exe path for each. Two datasets and several counters carry display and print state
' between the form's handlers.
Imports MiteRio.MiteRio
Imports MiteRio.CASTCommon
Imports MiteRio.StCom
Imports MiteRio.CmCals
Imports MiteRio.StSprCom
Imports MiteRio.StDiCom

Imports ADODB
Imports System
Imports EBRCommonDll.CLS_CmnEBRMethod
Imports FarPoint.Win.Spread


Imports System.Runtime.InteropServices
Imports System.ComponentModel

Imports System.IO.Packaging
Imports System.Text
Imports FarPoint.Win
Imports FarPoint.Excel
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Interop.Excel

Imports System.Drawing.Printing


Imports OfficeOpenXml
Imports System.Data.OleDb

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_LZ12_001
    Inherits FRM_COM01_001

    'フォームはコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer-created components are released only when disposing is True, meaning the call
        ' came from Dispose and not from a finalizer; the Nothing check covers a form that never
        ' created a container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case so the inherited form releases its own resources after
        ' this form's.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents btnSyosai As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents chkPreview As Ctl_ColorCheck
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    ''' <summary>
    ''' The Fr and To controls come in pairs, so each range condition has a lower and an upper bound
    ''' input.
    ''' </summary>
    Friend WithEvents lblHinRmFr As System.Windows.Forms.Label
    Friend WithEvents txtHinCdFr As Ctl_GcCdBox
    Friend WithEvents txtKikanFr As Ctl_GcColorDate
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblHinRmTo As System.Windows.Forms.Label
    Friend WithEvents txtHinCdTo As Ctl_GcCdBox
    Friend WithEvents txtKikanTo As Ctl_GcColorDate
    Friend WithEvents Label7 As System.Windows.Forms.Label
    ''' <summary>
    ''' The sheet object belongs to spdMain and is the view whose rows and cells the grid displays.
    ''' </summary>
    Friend WithEvents spdMain_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents lblTikuTitle As System.Windows.Forms.Label
    Friend WithEvents lblSoukoNm As System.Windows.Forms.Label
    Friend WithEvents txtSoukoCd As Ctl_GcCdBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboHinNarabi As Ctl_GcColorCombo
    Friend WithEvents Label6 As System.Windows.Forms.Label
    ''' <summary>
    ''' The VBReport CellReport component writes cells into an Excel template, which fits the
    ''' design-sheet constants below.
    ''' </summary>
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    ''' <summary>
    ''' Each of the four dimension inputs is a numeric control with its own drop-down button,
    ''' numbered 1 to 4 in matching pairs.
    ''' </summary>
    Friend WithEvents txtSunpou4 As Ctl_GcColorNum
    Friend WithEvents DropDownButton34 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtSunpou3 As Ctl_GcColorNum
    Friend WithEvents DropDownButton33 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtSunpou2 As Ctl_GcColorNum
    Friend WithEvents DropDownButton32 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents lblSunpou3_Title As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents txtSunpou1 As Ctl_GcColorNum
    Friend WithEvents DropDownButton31 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblTitle_Keijou As System.Windows.Forms.Label
    Friend WithEvents txtKeijouCd As Ctl_GcCdBox
    Friend WithEvents lblKeijouNm As System.Windows.Forms.Label
    Friend WithEvents lblKousyuNm As System.Windows.Forms.Label
    Friend WithEvents txtKousyuCd As Ctl_GcCdBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtLotNo As Ctl_GcColorText
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label

#Region "定数"
    ''' <summary>
    ''' グリッド表示セル幅定義（使用する）
    ''' </summary>
    ''' <remarks></remarks>
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"
    Private Const C_STYLENAME_CURRENCY As String = "styCurrency"
    Private Const C_STYLENAME_TANKA As String = "styTanka"
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_NAGASA As String = "styNagasa"
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"

    ''' <summary>
    ''' SPREAD列Index
    ''' </summary>
    ''' <remarks></remarks>
    Private Const C_SPD_ROWS As Integer = 1             '行保持用
    Private Const C_SPD_ROWS_USECASE As Integer = 2           'お気に入り用

#End Region


#Region "変数"
    ''''''''''''''''''''''
    '画面制御用
    ''''''''''''''''''''''
    Private m_mode As MyMode
    ''' <summary>
    ''' Two separate datasets are kept so that one set of display data can be reloaded without
    ''' discarding the other.
    ''' </summary>
    Private m_ds As System.Data.DataSet         '表示データ用
    Private m_dsZan As System.Data.DataSet      '表示データ用
    ''' <summary>
    ''' Holds the quantity-entry date read from the item master for the item number currently being
    ''' processed.
    ''' </summary>
    Private m_hinKei As KeiStruct               '●品名マスタ（Ts11_Hin)から取得した、現在処理している品名Noの計画数投入日付け

    ''''''''''''''''''''''
    '各画面用
    ''''''''''''''''''''''

    'サブ画面呼び出し用
    Private m_nKyokaKbn_UriInp As Integer
    Private m_nKyokaKbn_SirInp As Integer
    Private m_nKyokaKbn_NskInp As Integer
    Private m_nKyokaKbn_CutInp As Integer
    Private m_nKyokaKbn_PrdInp As Integer
    Private m_nKyokaKbn_MacInp As Integer

    '詳細表示する画面のEXEパス
    Private m_exePath_UriInp As String
    Private m_exePath_SirInp As String
    Private m_exePath_NskInp As String
    Private m_exePath_CutInp As String
    Private m_exePath_PrdInp As String
    Private m_exePath_MacInp As String


    Private m_spdRows As Integer
#End Region

#Region " 定数 "
    ''' <summary>
    ''' その他参照画面　定数
    ''' </summary>
    Private Const C_URIINP_PGID As String = "D11"           '画面ID（英数字３文字 \\\\\\\\\\要注意///////////）
    ''' <summary>
    ''' Each exe name embeds its screen ID, as "D11" sits in "FkHb_D11.exe", so changing one
    ''' constant of a pair means changing the other to match.
    ''' </summary>
    Private Const C_URIINP_EXENAME As String = "FkHb_D11.exe"           'exe名（上の画面と一緒のはず）
    Private Const C_SIRINP_PGID As String = "D31"           '画面ID（英数字３文字 \\\\\\\\\\要注意///////////）
    Private Const C_SIRINP_EXENAME As String = "FkHb_D31.exe"           'exe名（上の画面と一緒のはず）
    Private Const C_NSKINP_PGID As String = "D41"           '画面ID（英数字３文字 \\\\\\\\\\要注意///////////）
    Private Const C_NSKINP_EXENAME As String = "FkHb_D41.exe"           'exe名（上の画面と一緒のはず）
    Private Const C_CUTINP_PGID As String = "D63"           '画面ID（英数字３文字 \\\\\\\\\\要注意///////////）
    Private Const C_CUTINP_EXENAME As String = "FkHb_D63.exe"           'exe名（上の画面と一緒のはず）
    Private Const C_PRDINP_PGID As String = "D61"           '画面ID（英数字３文字 \\\\\\\\\\要注意///////////）
    Private Const C_PRDINP_EXENAME As String = "FkHb_D61.exe"           'exe名（上の画面と一緒のはず）
    Private Const C_MACINP_PGID As String = "D65"           '画面ID（英数字３文字 \\\\\\\\\\要注意///////////）
    Private Const C_MACINP_EXENAME As String = "FkHb_D65.exe"           'exe名（上の画面と一緒のはず）


    'Excel設計シートの情報（シート名、開始行、行数、列数）
    Private Const C_XLS_SHEET_NM As String = "商品台帳"           'シート名
    Private Const C_DSN_START_ROW As Integer = 9                  '開始行
    ''' <summary>
    ''' Two sheet rows make up a single record, so each record step moves two rows down from the
    ''' start row of 9.
    ''' </summary>
    Private Const C_DSN_ROWS As Integer = 2                       '行数（２行で１レコード）
    Private Const C_DSN_COLS As Integer = 19                      '列数
    Private Const C_DSN_PAGEROW As Integer = 63                   '１ページに使用する行数
    ''' <summary>
    ''' The leading backslash lets the name be appended straight to a folder path with no extra
    ''' separator.
    ''' </summary>
    Public Const C_XLS_CONVERT_FILENM As String = "\FkHb_HenkanMacro.xlsm"                   '大福帳でフォルダ作って変換する場合用
    Public Const C_XLS_CONVERT_MACRONM As String = "gSubConvert_FromVBReport"                '大福帳でフォルダ作って変換する場合用

#End Region

#Region " メンバー変数 "

    ''' <summary>
    ''' ワークフォルダーに保存されているテンプレート名
    ''' </summary>
    ''' <remarks></remarks>
    Public m_ExcelTemplateNm As String

    ''' <summary>
    ''' Counts rows already written, so the next record's position can be worked out from it.
    ''' </summary>
    Private m_xlsOutRowCount As Integer                                 'アウトプット済行数

    ''' <summary>
    ''' A StringBuilder field holds Nothing until it is assigned, so the print-condition text exists
    ''' only once it has been created.
    ''' </summary>
    Dim m_prtJoken As StringBuilder                                     'プリントする時の条件を入れておく


#End Region


#Region " メンバー変数 "
    ''' <summary>
    ''' These fields mirror the design constants above, start row 9, 2 rows, 19 columns, 63 rows per
    ''' page and the sheet name, but as variables they can be set at run time instead.
    ''' </summary>
    Dim m_Design_StartRow As Integer        'Excelフォーマットシートの開始行
    Dim m_Design_Rows As Integer        'Excelフォーマットシートの行数
    Dim m_Design_Cols As Integer        'Excelフォーマットシートの列数
    Dim m_Design_PageRow As Integer     'Excelフォーマットシートで一枚に吐く行数
    Dim m_Design_ShtNm As String     'Excelフォーマットシート名

#End Region


End Class
