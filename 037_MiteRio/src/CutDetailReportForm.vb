' Partial designer half of a report form built on FRM_COM01_001: it releases designer-created
' components on dispose and declares the form's controls, including search-condition combos,
' paired from/to date boxes, a spreadsheet grid and a report component. It also holds the
' constants and private fields that the form's logic shares, such as cell style names, the
' identifiers of another program, export file names and a row counter for spreadsheet output.
Imports System.Text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CutDetailReportForm
    Inherits FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only when disposing is True, meaning an explicit Dispose
        ' call rather than finalization; the Nothing check covers a form whose components
        ' container was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base class is disposed whether or not disposing is True, so the inherited form can
        ' release its own resources.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cboJoken As Ctl_GcColorCombo
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    ''' <summary>
    ''' txtDenYmdFr and txtDenYmdTo form a from/to date range, as do txtChgYmdFr and txtChgYmdTo.
    ''' </summary>
    Friend WithEvents txtDenYmdFr As Ctl_GcColorDate
    Friend WithEvents cboKey3 As Ctl_GcColorCombo
    Friend WithEvents cboKey2 As Ctl_GcColorCombo
    Friend WithEvents cboKey1 As Ctl_GcColorCombo
    Friend WithEvents btnSyosai As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents txtDenYmdTo As Ctl_GcColorDate
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkPreview As Ctl_ColorCheck
    Friend WithEvents txtChgYmdTo As Ctl_GcColorDate
    Friend WithEvents txtChgYmdFr As Ctl_GcColorDate
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMain_Sheet3 As FarPoint.Win.Spread.SheetView
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblTanRm As System.Windows.Forms.Label
    Friend WithEvents cboJigyou As Ctl_GcColorCombo
    Friend WithEvents txtTanCd As Ctl_GcCdBox

#Region "定数"
    ' スタイル定数の定義（Cell定義に記載する）
    Private Const C_STYLENAME_TEXT As String = "styText"                            ' 文字左詰め
    ''' <summary>
    ''' These strings are the style names that cell definitions refer to, so a name changed here
    ''' must also be changed wherever a cell definition uses it.
    ''' </summary>
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"                 ' 文字右詰め
    Private Const C_STYLENAME_TEXT_CNTER As String = "styTextCnter"                 ' 文字中央詰
    Private Const C_STYLENAME_CURRENCY As String = "styCurrency"                    ' 通貨表示
    Private Const C_STYLENAME_TANKA As String = "styTanka"                          ' 単価
    Private Const C_STYLENAME_SUR As String = "stySur"                              ' 数量
    Private Const C_STYLENAME_JUR As String = "styJur"                              ' 重量
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"                        ' 寸法
    Private Const C_STYLENAME_TANIJUR As String = "styTanijur"                      ' 単位重量
    Private Const C_STYLENAME_HIJYU As String = "styHijyu"                          ' 比重

    ''' <summary>
    ''' The program ID and the executable name identify the daily-entry program; its path and
    ''' permission level are kept in m_exePath_NskInp and _permissionKind.
    ''' </summary>
    Private Const C_NSKINP_PGID As String = "D63"                               ' 日計入力のプログラムID
    Private Const C_NSKINP_EXENAME As String = "FkHb_D63.exe"          ' 実行ファイル名

    ''' <summary>エクスポートフォーマットファイル名定数</summary>
    Private Const C_EXP_FMT_FILE_NM As String = "\wk_切断明細表ExpFmt.txt"
    ''' <summary>エクスポートデータファイル名定数</summary>
    Private Const C_EXP_DATA_FILE_NM As String = "\wk_切断明細表ExpData.txt"

    ''' <summary>
    ''' Column header height in pixels for the spreadsheet grid.
    ''' </summary>
    Private Const C_SPD_COLHD_HEIGHT As Integer = 21                                ' 列ヘッダ高さ

#End Region

#Region "プライベート変数"
    Private m_mode As MyMode                            ' 画面モード
    Private _permissionKind As Integer                  ' 許可区分（日計入力）
    Private m_exePath_NskInp As String                  ' パス（日計入力）

    Private _dataSet As DataSet                         ' Dataset

    Private _reportSheet As FarPoint.Win.Spread.SheetView   ' 帳票シート参照用

    ''' <summary>
    ''' This field keeps its value between calls, so it reflects the current export only after it
    ''' has been set for that run.
    ''' </summary>
    Private m_xlsOutRowCount As Integer                 ' xlsデータ出力行カウンタ

#End Region

End Class
