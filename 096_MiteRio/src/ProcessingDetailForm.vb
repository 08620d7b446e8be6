' Declares the controls, constants and per-instance fields of a form derived from FRM_COM01_001,
' plus the Dispose override that releases the designer's component container. The controls include
' date range pickers, combo boxes, code boxes, a checked list box with a drop-down button, a
' FarPoint Spread grid with two sheets and a VBReport CellReport. Each control is declared
' WithEvents, so handlers in other parts of the partial class can attach through Handles clauses.
' The fields hold state that members of the class share.
Imports AdvanceSoftware.VBFunction
Imports AdvanceSoftware.VBReport
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread


<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class ProcessingDetailForm
    Inherits MiteRio.FRM_COM01_001

    ''' <summary>
    ''' Stays Nothing until something assigns it; Dispose releases it only when it exists.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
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
    Friend WithEvents ChangeDateTo As Ctl_GcColorDate
    Friend WithEvents ChangeDateFrom As Ctl_GcColorDate
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    ''' <summary>
    ''' One grid carries both sheet views, so code must select the right sheet before reading or
    ''' writing cells.
    ''' </summary>
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMain_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents spdMain_Sheet2 As FarPoint.Win.Spread.SheetView
    Friend WithEvents txtHinCdFr As Ctl_GcCdBox
    Friend WithEvents ItemNameFromLabel As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtSirskCd As Ctl_GcCdBox
    Friend WithEvents lblSirskRm As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkLstDenku As System.Windows.Forms.CheckedListBox
    Friend WithEvents txtDenku As Ctl_GcColorText
    Friend WithEvents sideBtnDenku As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents cboDenkuRm As Ctl_GcColorCombo

#Region " 固有の定数宣言"
    '   固有の定数宣言
    'セルスタイル
    Private Const C_STYLENAME_TEXT As String = "styText"
    ''' <summary>
    ''' These values are used as style names, so two constants with the same string would point to
    ''' the same style.
    ''' </summary>
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_TEXT_CNTER As String = "styTextCnter"
    Private Const C_STYLENAME_CURRENCY As String = "styCurrency" 'No.1171
    Private Const C_STYLENAME_TANKA As String = "styTanka" 'No.1171
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"
    Private Const C_STYLENAME_TANIJUR As String = "styTaniJur"
    Private Const C_STYLENAME_HIJYU As String = "styHijyu" 'No.1171
    Private Const C_STYLENAME_KOUSA As String = "styKousa" 'No.1171

    'マクロ入力関連
    Private Const C_MACINP_PGID As String = "D65"
    ''' <summary>
    ''' Paired with the program id above; both identify the same external executable.
    ''' </summary>
    Private Const C_MACINP_EXENAME As String = "FkHb_D65.exe"

    ''' <summary>
    ''' Each file name starts with a backslash so it can be appended straight to a folder path, for
    ''' example "Temp" becomes "Temp\wk_加工明細表ExpFmt.txt".
    ''' </summary>
    Private Const C_EXP_FMT_FILE_NM As String = "\wk_加工明細表ExpFmt.txt"
    Private Const C_EXP_DATA_FILE_NM As String = "\wk_加工明細表ExpData.txt"

    'スプレッド列幅設定用
    Private Const C_SPD_COLHD_HEIGHT As Integer = 21
#End Region

#Region " 固有のメンバー宣言"
    'モード
    Private m_mode As MyMode

    '使用OCXの共通項目＋検索可能項目
    Private m_nKyokaKbn_MacInp As Integer           'アクセス権

    Private m_exePath_MacInp As String              'マクロ入力exeパス

    Private _dataSet As DataSet   'Select結果を保持

    '印刷用スプレッドデータ用メンバー
    Private _detailSheet As SheetView
    Private m_shtSum As SheetView

    'グループ項目集計用メンバー

    '印刷範囲設定のため、印刷ﾌﾟﾚﾋﾞｭｰ用スプレッドに条件をセットしておくための変数

    'エクセル出力用
    Private m_xlsOutRowCount As Integer

    'キーブレイク用

#End Region

    ''' <summary>
    ''' Lets the debugger step over this method instead of stopping in it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' AndAlso stops evaluation when disposing is False, so components is neither touched on
        ' that path nor disposed while Nothing.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in every case, so resources held by the base form are released even when components
        ' was never created.
        MyBase.Dispose(disposing)
    End Sub

End Class
