' Declares part of a form class derived from FRM_COM01_001. It holds the designer-generated
' control fields and their disposal. It also holds string constants for cell style names, an
' executable name and two working file names. Its fields keep a mode, a launch permission flag and
' path, a DataSet, two spreadsheet sheet views and an output row count.
Imports System.Text
Imports Microsoft.VisualBasic.FileIO
Imports MiteRio.JyuchuData
Imports GrapeCity.Win.Editors.Fields
Imports MiteRio.JyuchuData.JyuchuGlobalVariable

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FRM_LU03_001

    Inherits FRM_COM01_001

    '------ メンバー変数
    Private m_mode As MyMode

#Region " Windows フォーム デザイナで生成されたコード "

    ''' <summary>Dispose() をオーバーライドしてコンポーネントリストをクリーンアップします。</summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call. When the runtime finalizes the form,
        ' components is left alone, since the managed objects it holds may already be gone.
        If disposing Then
            ' components stays Nothing when the designer added no component that needs a
            ' container, so this check avoids calling Dispose on Nothing.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form releases its own handles and child controls. It runs whether disposing is
        ' True or False, which is why it sits outside the If.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cboJoken As MiteRio.Ctl_GcColorCombo
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDenYmdFr As MiteRio.Ctl_GcColorDate
    Friend WithEvents cboKey3 As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboKey2 As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboKey1 As MiteRio.Ctl_GcColorCombo
    Friend WithEvents btnSyosai As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents txtDenYmdTo As MiteRio.Ctl_GcColorDate
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkPreview As MiteRio.Ctl_ColorCheck
    Friend WithEvents txtChgYmdTo As MiteRio.Ctl_GcColorDate
    Friend WithEvents txtChgYmdFr As MiteRio.Ctl_GcColorDate
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    ''' <summary>
    ''' XlsxReport1 is a VB-Report CellReport component held by the form.
    ''' </summary>
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    ''' <summary>
    ''' spdMain_Sheet1 and spdMain_Sheet3 are SheetView fields for sheets of this spreadsheet.
    ''' Declaring them WithEvents lets their events be handled through Handles clauses.
    ''' </summary>
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMain_Sheet3 As FarPoint.Win.Spread.SheetView
    Friend WithEvents spdMain_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblTanRm As System.Windows.Forms.Label
    Friend WithEvents cboJigyou As MiteRio.Ctl_GcColorCombo
    Friend WithEvents txtTanCd As MiteRio.Ctl_GcCdBox
#End Region

    '------定数
    Private Const C_STYLENAME_TEXT As String = "styText"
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

    '見積入力PGID
    Private Const C_JYUINP_PGID As String = "D01"

    '見積入力実行ファイル名
    Private Const C_JYUINP_EXENAME As String = "FkHb_D01.exe"

    '定型CSVのフォーマットファイル名
    Private Const C_EXP_FMT_FILE_NM As String = "\wk_見積明細表ExpFmt.txt"

    '定型CSVのデータファイル名
    Private Const C_EXP_DATA_FILE_NM As String = "\wk_見積明細表ExpData.txt"
    Private Const C_SPD_COLHD_HEIGHT As Integer = 21

    '  --------------------------------- ↓↓↓出力方法追加対応↓↓↓(Excel処理を追加) 2012/07/06 

    '入力処理PGの起動に必要な権限フラグ
    Private m_nKyokaKbn_JyuInp As Integer

    '入力処理PGのパス
    Private m_exePath_JyuInp As String

    ''' <summary>
    ''' _dataSet, m_shtHyo and m_shtSum start as Nothing, so any code that reads them needs them
    ''' assigned first.
    ''' </summary>
    Private _dataSet As DataSet
    Private m_shtHyo As FarPoint.Win.Spread.SheetView
    Private m_shtSum As FarPoint.Win.Spread.SheetView

    '  ------------------------------- ↑↑↑出力方法追加対応↑↑↑(Excel処理を追加) 2012/07/06 

    '集計データ退避用(1:得意先別集計 2:事業所別集計)

    '出荷済み指示等の文字列保持用

    '出力行数
    Private m_xlsOutRowCount As Integer

    'キー名保持
End Class
