' Declares the controls, constants and fields of a Windows form that inherits FRM_COM01_001. The
' inputs are two from/to date ranges, code boxes, numeric size fields and key and condition
' combos. Results appear on a three-sheet FarPoint spreadsheet, and a VBReport cell report
' component is also on the form. The constants fix named cell styles, export file names, a program
' ID with its executable name, and a header height. The fields hold the form mode, a dataset,
' sheet views and an output row count for the rest of the class. Dispose releases designer
' components before the base form cleans up.
Option Explicit On

Imports MiteRio.MDL_LS03_001.CellDef
Imports com = MiteRio.COM_CM01_001
Imports sysKbn = MiteRio.COM_COM01_001
Imports MiteRio.COM_COM01_001
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports AdvanceSoftware.VBReport
Imports GrapeCity.Win.Editors
Imports System.Text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_LS03_001
    Inherits FRM_COM01_001

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers in the class attach to these controls through Handles clauses, and
    ''' Friend keeps them reachable from other code in the same assembly.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cboJoken As Ctl_GcColorCombo
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    ''' <summary>
    ''' txtDenYmdFr and txtDenYmdTo form one from/to date pair, and txtChgYmdFr and txtChgYmdTo form
    ''' a second, independent pair.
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
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    ''' <summary>
    ''' spdMain hosts the three SheetView fields declared alongside it (Sheet1, Sheet2, Sheet3), and
    ''' each is raised as a separate WithEvents object.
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
    Friend WithEvents lblHinRmFr As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtSirskCd As Ctl_GcCdBox
    Friend WithEvents lblSirskRm As System.Windows.Forms.Label
    Friend WithEvents spdMain_Sheet3 As FarPoint.Win.Spread.SheetView
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblTanRm As System.Windows.Forms.Label
    Friend WithEvents cboJigyou As Ctl_GcColorCombo
    Friend WithEvents txtTanCd As Ctl_GcCdBox

#Region " 定数 "
    'スタイル名
    Private Const C_STYLENAME_TEXT As String = "styText"         '文字列
    ''' <summary>
    ''' These strings act as keys for named spreadsheet styles, so the values must stay distinct,
    ''' and renaming one means every lookup by that name must change with it.
    ''' </summary>
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"         '文字列
    Private Const C_STYLENAME_TEXT_CNTER As String = "styTextCnter"         '文字列
    Private Const C_STYLENAME_CURRENCY As String = "styCurrency"     '金額
    Private Const C_STYLENAME_TANKA As String = "styTanka"     '単価
    Private Const C_STYLENAME_SUR As String = "stySur"               '数量
    Private Const C_STYLENAME_JUR As String = "styJur"               '重量
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"               '寸法
    Private Const C_STYLENAME_TANIJUR As String = "styTaniJur"               '単位重量
    Private Const C_STYLENAME_HIJYU As String = "styHijyu"               '比重
    Private Const C_STYLENAME_KOUSA As String = "styKousa"               '鋼材重量（t）

    Private Const C_SIRINP_PGID As String = "D31"                'R1*2)2016/06/03
    Private Const C_SIRINP_EXENAME As String = "SeldaFen_D31.exe"    'R1*2)2016/06/03

    ''' <summary>
    ''' Both export names begin with a backslash and contain no folder, so they yield a full path
    ''' only once a directory is put in front of them.
    ''' </summary>
    Private Const C_EXP_FMT_FILE_NM As String = "\wk_仕入明細表ExpFmt.txt"
    Private Const C_EXP_DATA_FILE_NM As String = "\wk_仕入明細表ExpData.txt"

    ''' <summary>
    ''' Column header height is kept in one constant so that every sheet header can share the same
    ''' value.
    ''' </summary>
    Private Const C_SPD_COLHD_HEIGHT As Integer = 21                  'R1.1)2013/05/14

#End Region

#Region " 列挙 "
#End Region

#Region " メンバー変数 "

    ''' <summary>
    ''' Holds the form's current operating mode as a MyMode value.
    ''' </summary>
    Dim m_mode As MyMode        'フォーム動作モード

    Dim m_nKyokaKbn_SirInp As Integer   'R1*2) 2015/09/03
    Dim m_exePath_SirInp As String      'R1*2) 2015/09/03

    'データセット
    Private m_ds As DataSet

    '書式クラス

    'シート
    Private m_shtHyo As SheetView
    Private m_shtSum As SheetView
    Private m_shtSum_Nuki As SheetView

    'グループ計保持

    'prt条件出力文字列

    'ヘッダー出力件数
    Private m_xlsOutRowCount As Integer

    'キーブレイク用 R1.27
#End Region

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is only created when the designer adds non-control components, so the Nothing
        ' check avoids a NullReferenceException. When disposing is False the call comes from
        ' finalization, and managed objects are left alone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whether or not disposing is True, so the inherited form always gets
        ' to release its own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
