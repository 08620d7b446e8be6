' Declares the designer-managed half of a form derived from FRM_COM01_001, with its panels,
' labels, buttons, colour check box, spreadsheet sheet views, shortcut component and cell-based
' report component. It also holds named-style constants, work-file names and per-instance fields
' for mode, permissions, a dataset, sheet references and an output row count. Dispose releases the
' designer's component container before handing cleanup to the base form.
Imports System.Text
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports System.Runtime.InteropServices


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_LS01_001
    Inherits FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit dispose; components stays Nothing
        ' when the designer added none, which is why it is checked first.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form's cleanup runs on both the explicit and finalizer paths, after this
        ' class's own container has been released.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnSyosai As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents pnlNohin As System.Windows.Forms.Panel
    Friend WithEvents chkPreview As MiteRio.Ctl_ColorCheck
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    ''' <summary>
    ''' Cell-based Excel report component from the VBReport library.
    ''' </summary>
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents spdMain_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents spdMain_Sheet2 As FarPoint.Win.Spread.SheetView
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblSirskRm As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblTanRm As System.Windows.Forms.Label

    '---------------------------------------------------------------------------
    ' 定数宣言
    '---------------------------------------------------------------------------
    Private Const C_STYLENAME_TEXT As String = "styText"
    ''' <summary>
    ''' Style names are plain string keys, so their spelling must match exactly wherever a style is
    ''' registered and later looked up.
    ''' </summary>
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_TEXT_CNTER As String = "styTextCnter"
    Private Const C_STYLENAME_CURRENCY As String = "styCurrency"
    Private Const C_STYLENAME_TANKA As String = "styTanka"
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"
    Private Const C_STYLENAME_TANIJUR As String = "styTaniJur"
    Private Const C_STYLENAME_HIJYU As String = "styHijyu"
    Private Const C_STYLENAME_KOUSA As String = "styKousa"

    ''' <summary>
    ''' Program ID of the order entry screen. Keep it in step with C_HTUINP_EXENAME (FkHb_D21.exe), since
    ''' both refer to the same program.
    ''' </summary>
    Private Const C_HTUINP_PGID As String = "D21"          '発注入力

    ''' <summary>
    ''' Both work-file names start with a backslash, so they join cleanly to a folder path that has
    ''' no trailing separator; a folder ending in a separator would give a doubled one.
    ''' </summary>
    Private Const C_EXP_FMT_FILE_NM As String = "\wk_発注明細表ExpFmt.txt"
    Private Const C_EXP_DATA_FILE_NM As String = "\wk_発注明細表ExpData.txt"
    ''' <summary>
    ''' Height of the grid's column-header row, in pixels.
    ''' </summary>
    Private Const C_SPD_COLHD_HEIGHT As Integer = 21

    '---------------------------------------------------------------------------
    ' メンバー変数
    '---------------------------------------------------------------------------
    Private m_mode As MyMode
    ''' <summary>
    ''' Permission category and executable path kept for the order entry program identified by
    ''' C_HTUINP_PGID.
    ''' </summary>
    Private m_nKyokaKbn_HtuInp As Integer
    Private m_exePath_HtuInp As String

    ''' <summary>
    ''' Dataset field shared by the form's methods; it is Nothing until assigned.
    ''' </summary>
    Private m_ds As DataSet

    ''' <summary>
    ''' Sheet view references, each Nothing until assigned.
    ''' </summary>
    Private m_shtHyo As SheetView
    Private m_shtSum As SheetView

    ''' <summary>
    ''' Row count for the Excel output; as an Integer field it starts at zero.
    ''' </summary>
    Private m_xlsOutRowCount As Integer

End Class
