' Declares the controls and shared state of a Windows form that extends FRM_COM01_001. The
' controls include condition combos, two from/to date ranges, search and detail buttons, a preview
' check box, a two-sheet FpSpread grid, an Excel report component and a shortcut component.
' Private constants hold Excel style names, export file names and the grid header height. Fields
' keep the mode, the launch permission and path for program D41, a DataSet, two SheetView
' references and a row counter. Dispose releases the designer component container before the base
' form.
Imports MiteRio.MDL_LZ01_001
Imports FarPoint.Win.Spread

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_LZ01_001
    Inherits FRM_COM01_001

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cboJoken As Ctl_GcColorCombo
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    ''' <summary>
    ''' txtDenYmdFr and txtDenYmdTo form one from/to date pair.
    ''' </summary>
    Friend WithEvents txtDenYmdFr As Ctl_GcColorDate
    Friend WithEvents cboKey3 As Ctl_GcColorCombo
    Friend WithEvents cboKey2 As Ctl_GcColorCombo
    Friend WithEvents cboKey1 As Ctl_GcColorCombo
    Friend WithEvents btnSyosai As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents txtDenYmdTo As Ctl_GcColorDate
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkPreview As MiteRio.Ctl_ColorCheck
    ''' <summary>
    ''' txtChgYmdFr and txtChgYmdTo form a second, separate from/to date pair.
    ''' </summary>
    Friend WithEvents txtChgYmdTo As Ctl_GcColorDate
    Friend WithEvents txtChgYmdFr As Ctl_GcColorDate
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMain_Sheet3 As FarPoint.Win.Spread.SheetView
    Friend WithEvents spdMain_Sheet1 As FarPoint.Win.Spread.SheetView

#Region " 変数定義 "
    '--- Excel---
    Private Const C_STYLENAME_TEXT As String = "styText"                    '書式スタイル名：文字列
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"         '書式スタイル名：文字列右詰
    Private Const C_STYLENAME_TEXT_CNTER As String = "styTextCnter"         '書式スタイル名：文字列中寄せ
    Private Const C_STYLENAME_CURRENCY As String = "styCurrency"
    Private Const C_STYLENAME_TANKA As String = "styTanka"
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"
    Private Const C_STYLENAME_TANIJUR As String = "styTanijur"
    Private Const C_STYLENAME_HIJYU As String = "styHijyu"
    Private Const C_NSKINP_PGID As String = "D41"
    ''' <summary>
    ''' The program ID and executable name are kept side by side with the permission and path fields
    ''' below.
    ''' </summary>
    Private Const C_NSKINP_EXENAME As String = "FkHb_D41.exe"
    'エクスポート用定義
    Private Const C_EXP_FMT_FILE_NM As String = "\wk_入出庫明細表ExpFmt.txt"             'フォーマットファイル名
    Private Const C_EXP_DATA_FILE_NM As String = "\wk_入出庫明細表ExpData.txt"           'データファイル名

    '帳票表示定義
    Private Const C_SPD_COLHD_HEIGHT As Integer = 21       'スプレッドの列見出し行の高さ

    'その他メンバフィールド
    '---
    Private m_mode As MyMode                                        '現在のモード（検索・新規・更新）
    Private m_nKyokaKbn_NskInp As Integer                           '日報入力起動権限
    Private m_exePath_NskInp As String                              '日報入力(D41)EXE配置パス
    Private m_ds As DataSet
    ''' <summary>
    ''' These are SheetView fields, kept separate from the designer-declared spdMain_Sheet1 and
    ''' spdMain_Sheet3.
    ''' </summary>
    Private m_shtHyo As SheetView
    Private m_shtSum As SheetView
    Private m_xlsOutRowCount As Integer

#End Region

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when no designer component was added, so the check avoids a
        ' null call.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form is disposed whether or not disposing is True.
        MyBase.Dispose(disposing)
    End Sub

End Class
