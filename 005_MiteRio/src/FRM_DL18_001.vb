'*******************************************************************************
'　機能：請求書（就労者向け）発行
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_DL18_001
    Inherits FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, not from the finalizer, and
        ' components stays Nothing when the designer created no non-visual components, so both
        ' checks are needed before releasing the container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form's cleanup runs after this form's own container is released, so the
        ' inherited FRM_COM01_001 disposal still happens even when there is nothing to release
        ' here.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Controls are declared WithEvents so that event handlers in the other part of this partial
    ''' class can attach to them through Handles clauses.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSyosai As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    ''' <summary>
    ''' The VBReport CellReport component is the form's Excel report writer, working on workbook
    ''' sheets named by the C_XLS_SHEET_NM constants below.
    ''' </summary>
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnAllChoose As System.Windows.Forms.Button
    Friend WithEvents btnAllCancel As System.Windows.Forms.Button
    ''' <summary>
    ''' A FarPoint Spread grid, with spdBody_Sheet1 as the sheet view that holds its rows and cells.
    ''' </summary>
    Friend WithEvents spdBody As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdBody_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents chkPreview As Ctl_ColorCheck
    Friend WithEvents chkOnlyPreSimeToksk As Ctl_ColorCheck
    Friend WithEvents lblBillHakkoDate As Label
    Friend WithEvents lblSimeDate As Label
    Friend WithEvents txtHakkoYmd As Ctl_GcColorDate
    Friend WithEvents txtSimeDate As Ctl_GcColorDate
    Friend WithEvents pnlHakkoKbn As Panel
    Friend WithEvents rdoHakkoAll As Ctl_ColorRadio
    Friend WithEvents rdoHakkoYet As Ctl_ColorRadio
    Friend WithEvents rdoHakkoAlready As Ctl_ColorRadio
    Friend WithEvents lblHakkoKbn As Label
    Friend WithEvents cboSort As Ctl_GcColorCombo
    Friend WithEvents Label2 As Label
    Friend WithEvents lblJigyo As Label
    Friend WithEvents cboJigyou As Ctl_GcColorCombo
    Friend WithEvents Label4 As Label
    Friend WithEvents lblSeqskRmTo As Label
    Friend WithEvents lblSeqskRmFr As Label
    Friend WithEvents txtSeqskCdTo As Ctl_GcCdBox
    Friend WithEvents txtSeqskCdFr As Ctl_GcCdBox
    Friend WithEvents lblToksk As Label
    Friend WithEvents cboNyukinGrpKbn As Ctl_GcColorCombo
    Friend WithEvents Label75 As Label
    Friend WithEvents chkGokeiSeiqsyo As Ctl_ColorCheck
    ''' <summary>
    ''' A standard folder picker dialog, so a destination folder can be chosen at run time.
    ''' </summary>
    Friend WithEvents fbd As FolderBrowserDialog
    Friend WithEvents chkWRRenkei As Ctl_ColorCheck

#Region " 定 数 "
    ' スタイル設定用定数
    Private Const C_STYLENAME_TEXT As String = "styText"                            ' スタイルシート名(文字列型)
    ''' <summary>
    ''' These names are keys for cell styles in the grid, so any style looked up by name must match
    ''' these strings exactly.
    ''' </summary>
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"                  ' スタイルシート名(文字列型)
    Private Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"                ' スタイルシート名(文字列型)
    Private Const C_STYLENAME_CURRENCY As String = "styCurrencyTextCnter"            ' スタイルシート名(通貨型)

    '請求書Excelブック生成用シート名定数
    Private Const C_XLS_SHEET_NM_SEI As String = "請求書"
    Private Const C_XLS_SHEET_NM_HIKAE As String = "請求書_控"
    Private Const C_XLS_SHEET_NM_EIGO As String = "Billing Statement"
    Private Const C_XLS_SHEET_NM_GOKEI_SEI As String = "合計請求書"
    Private Const C_XLS_SHEET_NM_GOKEI_HIKAE As String = "合計請求書_控"

    ' 表示領域の生成用定数(PDF用)
    Private Const C_DSN_PAGEROW As Integer = 47             '１ページあたりの行数
    Private Const C_DSN_PAGEROW_GOKEI_SEQ As Integer = 75       '１ページあたりの行数
    ''' <summary>
    ''' With C_GYOSU at 2, 15 details fill 30 rows, which fits inside the 47-row page set by
    ''' C_DSN_PAGEROW.
    ''' </summary>
    Private Const C_DSN_MEISAI_CNT As Integer = 15             'ページ内の明細数
    ''' <summary>
    ''' For the combined statement layout, 19 details at C_GYOSU_GOKEI_SEQ of 3 rows each take 57
    ''' rows, within the 75-row page.
    ''' </summary>
    Private Const C_DSN_MEISAI_CNT_GOKEI_SEQ As Integer = 19        'ページ内の明細数
    Private Const C_GYOSU As Integer = 2                    '明細の行数
    Private Const C_GYOSU_GOKEI_SEQ As Integer = 3              '明細の行数

    ''' <summary>
    ''' Folder name is held as a constant so every use refers to the same temporary folder.
    ''' </summary>
    Private Const C_WR_FOLDERNAME_TEMP = "WRUploadTemp"
#End Region

#Region " 変数 "
    'ﾌｫｰﾑモード
    Private m_mode As MyMode

    ' 開いているドキュメント名
    Private m_nowDocNm As String

    ''' データセット
    '''''請求先
    Private m_drSeqsk As DataRow

    Private m_SeiqNow As typSeiqInfo

    'テンプレートエクセル名
    Public m_ExcelTemplateNm As String

    ''税率別合計の格納用

    'DCｸﾘｱ取引先CD
#End Region

End Class
