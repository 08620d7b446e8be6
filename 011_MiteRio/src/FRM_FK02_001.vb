' Holds the designer-side declarations of a Windows Forms search dialog: the Dispose override, the
' control fields, constants for message text and column widths, and private fields for search mode
' and sort state. Every control field is declared WithEvents, so methods of this partial class can
' attach handlers to their events with Handles clauses. The state fields carry no initializers and
' take the default values of their types until code assigns them.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

''' <summary>
''' 汎用検索（原アイテムと準アイテム）
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_FK02_001
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is True only on an explicit Dispose call, so components is released
        ' then and not during finalization; components stays Nothing when no designer component
        ' was added, which the null check covers.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs last so the form releases its own window handle and child controls
        ' after the owned components are freed; leaving it out would leak the form's native
        ' resources.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Assigning a new instance to any WithEvents field moves its Handles-bound handlers onto the
    ''' new instance and drops them from the old one.
    ''' </summary>
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents txtAimai As Ctl_GcColorText
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The Imports of FarPoint.Win.Spread and its CellType namespace let code in this class name
    ''' spread and cell types without qualifying them.
    ''' </summary>
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMain_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents lblBassui1_Rm As System.Windows.Forms.Label
    Friend WithEvents lblBassui1 As System.Windows.Forms.Label
    Friend WithEvents lblJigyou As System.Windows.Forms.Label
    Friend WithEvents cboJigyou As Ctl_GcColorCombo
    Friend WithEvents Ani_ProgressRev1 As Ani_ProgressRev
    Friend WithEvents lblZaikoYou As System.Windows.Forms.Label
    ''' <summary>
    ''' A BackgroundWorker runs its DoWork handler on a thread-pool thread, so that handler must not
    ''' touch these controls; its progress and completion events are raised on the thread that
    ''' started it.
    ''' </summary>
    Friend WithEvents bgWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents radBassuiCd As Ctl_ColorRadio
    Friend WithEvents radBassuiKm As Ctl_ColorRadio
    Friend WithEvents radBassuiNm As Ctl_ColorRadio
    Friend WithEvents radSortCd As Ctl_ColorRadio
    Friend WithEvents radSortKm As Ctl_ColorRadio
    Friend WithEvents radBasyoFukumu As Ctl_ColorRadio
    Friend WithEvents radBasyoHajimaru As Ctl_ColorRadio
    Friend WithEvents lblHinTaisyo As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents Button20 As System.Windows.Forms.Button
    Friend WithEvents Button22 As System.Windows.Forms.Button
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents Button24 As System.Windows.Forms.Button
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents Button26 As System.Windows.Forms.Button
    Friend WithEvents Button27 As System.Windows.Forms.Button
    Friend WithEvents Button28 As System.Windows.Forms.Button
    Friend WithEvents Button29 As System.Windows.Forms.Button
    Friend WithEvents Button30 As System.Windows.Forms.Button
    Friend WithEvents Button31 As System.Windows.Forms.Button
    Friend WithEvents Button32 As System.Windows.Forms.Button
    Friend WithEvents Button33 As System.Windows.Forms.Button
    Friend WithEvents Button34 As System.Windows.Forms.Button
    Friend WithEvents Button35 As System.Windows.Forms.Button
    Friend WithEvents Button36 As System.Windows.Forms.Button
    Friend WithEvents Button37 As System.Windows.Forms.Button
    Friend WithEvents Button38 As System.Windows.Forms.Button
    Friend WithEvents Button39 As System.Windows.Forms.Button
    Friend WithEvents Button40 As System.Windows.Forms.Button
    Friend WithEvents Button41 As System.Windows.Forms.Button
    Friend WithEvents lblFukumu As System.Windows.Forms.Label
    Friend WithEvents btnSearchF4 As System.Windows.Forms.Button

#Region "定数"
    ''' <summary>メッセージボックスのタイトル用</summary>
    Private Const C_MSGBOX_TITLE As String = "マスタデータ参照"
    Private Const C_MODULE_NAME As String = "FRM_FK02_001"

    Private Const C_STYLENAME_TEXT As String = "styText"          ' テキスト用のスタイル名を定義

    ''' <summary>
    ''' Taken together, a 14-character code column, a name column and an abbreviation column are 150
    ''' + 290 + 150 = 590 wide, and each other column adds 70.
    ''' </summary>
    Private Const C_CD14_WIDTH As Integer = 150                   ' [コード (4～14)]列含むカラム幅
    Private Const C_CD4_WIDTH As Integer = 80                     ' [コード (4～14)]列含むカラム幅
    Private Const C_NM_WIDTH As Integer = 290                     ' [名称]列を含むカラム幅
    Private Const C_RM_WIDTH As Integer = 150                     ' [略称]列を含むカラム幅
    Private Const C_OTHER_WIDTH As Integer = 70                   ' その他の時以下のカラム幅

#End Region

#Region "■クラス変数宣言"

    ''' <summary>
    ''' With no initializer, this String is Nothing until it is assigned.
    ''' </summary>
    Private m_TopWildCard As String

    ''' <summary>曖昧検索の状態を保持する変数</summary>
    Private m_Aimai As enmAimai
    ''' <summary>
    ''' Enum fields without initializers start at the member whose value is 0.
    ''' </summary>
    Private m_Sort As enmSort
    Private m_SortHin As enmHinSort

    ''' <summary>
    ''' This mode field starts at the FK02Mode member whose value is 0, and the SQL string starts as
    ''' Nothing, until they are assigned.
    ''' </summary>
    Private m_iniFK02Mode As FK02.FK02Mode
    Private m_iniSql As String
    ''' <summary>
    ''' Both Integer fields start at 0 until they are assigned.
    ''' </summary>
    Private m_init_SYOKEIHI_FL_CheckOn As Integer
    Private m_init_KANSEIHIN_FL_CheckOn As Integer

#End Region

#Region "データセット"

#End Region

End Class
