' Defines the designer half of a form whose filter controls (date ranges, combos, code boxes and
' numeric dimension boxes) feed a grid with three sheets and a cell-report component that writes a
' report. Dispose frees the designer container and then defers to the base form. The constants
' give the grid's style names, the ID and executable of a linked sales-entry program, the report's
' page layout and the names of its work files. The private fields hold state that the rest of the
' class shares: the link mode, a dataset, references to the grid's sheets and a running count of
' report rows.
Imports AdvanceSoftware
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SalesDetailForm
    Inherits FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Both checks matter: components stays Nothing when the designer creates no non-control
        ' components, and managed objects may be released only when disposing is True, not during
        ' finalization.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This runs on every path, so the inherited form always releases its own controls and
        ' handles.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods elsewhere in the class handle these controls' events through Handles
    ''' clauses, so renaming a field here also means updating those clauses.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cboJoken As Ctl_GcColorCombo
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDenYmdFr As Ctl_GcColorDate
    Friend WithEvents cboKey3 As Ctl_GcColorCombo
    Friend WithEvents cboKey2 As Ctl_GcColorCombo
    Friend WithEvents cboKey1 As Ctl_GcColorCombo
    Friend WithEvents btnSyosai As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents txtDenYmdTo As Ctl_GcColorDate
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkPreview As Ctl_ColorCheck
    Friend WithEvents ChgDateToBox As Ctl_GcColorDate
    Friend WithEvents ChgDateFromBox As Ctl_GcColorDate
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    ''' <summary>
    ''' The grid owns the three SheetView fields declared beside it; the m_sht fields below are
    ''' typed to hold references to sheets of this kind.
    ''' </summary>
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMain_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents spdMain_Sheet2 As FarPoint.Win.Spread.SheetView
    Friend WithEvents txtSunpou2 As Ctl_GcColorNum
    Friend WithEvents DropDownButton32 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txtSunpou1 As Ctl_GcColorNum
    Friend WithEvents DropDownButton31 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents txtHinCdFr As Ctl_GcCdBox
    Friend WithEvents ProductNameLabel As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtTokskCd As Ctl_GcCdBox
    Friend WithEvents lblTokskRm As System.Windows.Forms.Label
    Friend WithEvents spdMain_Sheet3 As FarPoint.Win.Spread.SheetView
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblTanRm As System.Windows.Forms.Label
    Friend WithEvents BusinessUnitCombo As Ctl_GcColorCombo
    Friend WithEvents txtTanCd As Ctl_GcCdBox

    ''' <summary>
    ''' Each constant is a style name used as a string key, so its value must match wherever the
    ''' style is registered and applied.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"                                    '文字列型
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"                         '文字列型右寄せ
    Private Const C_STYLENAME_TEXT_CNTER As String = "styTextCnter"                         '文字列型中央
    Private Const C_STYLENAME_CURRENCY As String = "styCurrency"                            '金額型
    Private Const C_STYLENAME_TANKA As String = "styTanka"                                  '単価型
    Private Const C_STYLENAME_SUR As String = "stySur"                                      '数量型
    Private Const C_STYLENAME_JUR As String = "styJur"                                      '重量型
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"                                '寸法型
    Private Const C_STYLENAME_TANIJUR As String = "styTanijur"                              '単位重量型
    Private Const C_STYLENAME_HIJYU As String = "styHijyu"                                  '比重型
    Private Const C_STYLENAME_KOUSA As String = "styKousa"                                  '差異型

    ''' <summary>
    ''' These identify the sales-entry program; the two fields with the _UriInp suffix hold its
    ''' numeric setting and its executable path.
    ''' </summary>
    Private Const C_URIINP_PGID As String = "D11"       '売上入力
    Private Const C_URIINP_EXENAME As String = "FkHb_D11.exe"

    '表明細定義
    Private Const C_DSN_HYO_START_ROW As Integer = 8                                        '1ページ分の先頭行位置
    ''' <summary>
    ''' A report page spans 60 rows from start row 8, while the per-set layout below uses the same
    ''' start row but only 58 rows.
    ''' </summary>
    Private Const C_DSN_HYO_PAGEROW As Integer = 60                                         '1ページ行数

    Private Const C_DSN_GOU_START_ROW As Integer = 8                                        '1セット毎先頭行位置
    Private Const C_DSN_GOU_PAGEROW As Integer = 58                                         '1セット毎行数

    ''' <summary>
    ''' Each name begins with a backslash, so it must be appended to a folder path that has no
    ''' trailing separator.
    ''' </summary>
    Private Const C_EXP_FMT_FILE_NM As String = "\wk_売上明細表ExpFmt.txt"
    Private Const C_EXP_DATA_FILE_NM As String = "\wk_売上明細表ExpData.txt"
    '*****スプレッド列幅*****
    Private Const C_SPD_COLHD_HEIGHT As Integer = 21

    Private m_mode As MyMode                                                '連携モード
    Private m_nKyokaKbn_UriInp As Integer
    Private m_exePath_UriInp As String


    ''' <summary>
    ''' This is held at form level so that search, display and output code can share one result set.
    ''' </summary>
    Private _dataSet As System.Data.DataSet

    ''' <summary>
    ''' These fields hold references to sheet views rather than their own sheets, so whatever they
    ''' point at must exist before the fields are used.
    ''' </summary>
    Private m_shtHyo As FarPoint.Win.Spread.SheetView               '表計画シート参照用
    Private m_shtSum As FarPoint.Win.Spread.SheetView               '集計（控除前）
    Private m_shtSum_Nuki As FarPoint.Win.Spread.SheetView          '集計（控除後）

    Private m_xlsOutRowCount As Integer                             'エクセル明細出力行数（続紙制御用）

End Class
