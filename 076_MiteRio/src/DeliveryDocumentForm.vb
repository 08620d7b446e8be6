' Declares the controls and settings of a form derived from FRM_COM01_001. The controls are
' panels, labels, buttons, colored radio and check controls, date and text editors, a code box, a
' combo, a Spread grid with one sheet view, a VBReport cell report and a shortcut component.
' Constants give grid style names, Excel sheet names, and per-page row and detail-line counts for
' three slip layouts. Dispose frees the component container before the base form disposes.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports AdvanceSoftware.VBReport
Imports GrapeCity.Win.Editors
Imports GrapeCity.Enterprise.Data.Document.Excel
Imports GrapeCity.Documents.Excel
Imports OfficeOpenXml

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DeliveryDocumentForm
    Inherits FRM_COM01_001

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Fields are WithEvents so that handlers using Handles clauses attach automatically, and
    ''' Friend so that code elsewhere in the assembly can reach the controls.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSyosai As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    ''' <summary>
    ''' The VBReport CellReport component, kept with the other form components, holds the cell
    ''' report instance used for Excel output.
    ''' </summary>
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents IssueStatusPanel As System.Windows.Forms.Panel
    Friend WithEvents rdoHakkoAll As Ctl_ColorRadio
    Friend WithEvents rdoHakkoYet As Ctl_ColorRadio
    Friend WithEvents rdoHakkoAlready As Ctl_ColorRadio
    Friend WithEvents IssueStatusLabel As System.Windows.Forms.Label
    Friend WithEvents lblNoUsed02 As System.Windows.Forms.Label
    Friend WithEvents lblDataCnt As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnAllChoose As System.Windows.Forms.Button
    Friend WithEvents btnAllCancel As System.Windows.Forms.Button
    ''' <summary>
    ''' spdBody_Sheet1 is the SheetView that belongs to this FpSpread, so cell-level work on the
    ''' grid goes through that field.
    ''' </summary>
    Friend WithEvents spdBody As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdBody_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents chkPreview As Ctl_ColorCheck
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents radKeijoAll As Ctl_ColorRadio
    Friend WithEvents PostingOnRadio As Ctl_ColorRadio
    Friend WithEvents radKeijoOff As Ctl_ColorRadio
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblEstDate As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ChangeDateTo As Ctl_GcColorDate
    Friend WithEvents ChangeDateFrom As Ctl_GcColorDate
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtDenYmdTo As Ctl_GcColorDate
    Friend WithEvents txtDenYmdFr As Ctl_GcColorDate
    Friend WithEvents txtDenNoTo As Ctl_GcColorText
    Friend WithEvents txtDenNoFr As Ctl_GcColorText
    Friend WithEvents lblNoUsed03 As System.Windows.Forms.Label
    Friend WithEvents lblTokskNm As System.Windows.Forms.Label
    Friend WithEvents txtTokskCd As Ctl_GcCdBox
    Friend WithEvents EstimateNoLabel As System.Windows.Forms.Label
    Friend WithEvents lblToksk As System.Windows.Forms.Label
    Friend WithEvents chkWRRenkei As Ctl_ColorCheck
    Friend WithEvents BusinessCombo As Ctl_GcColorCombo
    Friend WithEvents BusinessUnitLabel As System.Windows.Forms.Label

#Region "定数"

    ' スタイルシート名
    Private Const C_STYLENAME_TEXT As String = "styText"
    ''' <summary>
    ''' Style names are plain string keys, so any lookup must spell them exactly as written here.
    ''' </summary>
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_TEXT_CENTER As String = "styTextCenter"
    Private Const C_STYLENAME_CURRENCY As String = "styCurrencyTextCnter"

    ' Excel 明細出力可能行数
    '納品書関連の定数
    Private Const C_XLS_SHEET_NM_NOUHIN As String = "納品書"
    Private Const C_XLS_SHEET_NM_HIKAE As String = "納品書 (控)"
    Private Const C_XLS_SHEET_NM_SEQ As String = "請求書"
    ''' <summary>
    ''' The page row count and the detail line count form a pair for each layout: 60 and 13 here, 69
    ''' and 6 for the two-part layout, and 70 and 3 for the three-part layout.
    ''' </summary>
    Private Const C_DSN_PAGEROW As Integer = 60 'Excelテンプレートの１ページの行数
    Private Const C_DSN_MEISAI_CNT As Integer = 13  '印字明細行数
    '納品書二連
    Private Const C_XLS_SHEET_NM_NOUHIN_2 As String = "納品書二連控え"
    Private Const C_XLS_SHEET_NM_JYURYO_2 As String = "納品書二連受領"
    Private Const C_DSN_PAGEROW_2 As Integer = 69
    Private Const C_DSN_MEISAI_CNT_2 As Integer = 6
    '納品書三連
    Private Const C_XLS_SHEET_NM_NOUHIN_3 As String = "納品書三連"
    Private Const C_DSN_PAGEROW_3 As Integer = 70
    Private Const C_DSN_MEISAI_CNT_3 As Integer = 3


    'WinRepairアップロード一時保存フォルダ名
    Private Const C_WR_FOLDERNAME_TEMP As String = "WRUploadTemp"

#End Region

#Region "メンバー"
    Private m_PriSkipFl As Integer

    Private m_mode As MyMode

    Private _dataSet As DataSet

    Private m_nowDocNm As String

    ''' <summary>
    ''' The template name is Public and can be assigned from outside the form, unlike the private
    ''' members above it.
    ''' </summary>
    Public m_ExcelTemplateNm As String

    'WinRepair情報アップロード時利用変数

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when no container was created, and this check prevents a null
        ' reference during disposal.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form's Dispose runs on both the disposing and the finalizing path, so its own
        ' cleanup is never skipped.
        MyBase.Dispose(disposing)
    End Sub

End Class
