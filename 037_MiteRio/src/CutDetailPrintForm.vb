' The DesignerGenerated attribute marks this partial class as maintained by the Windows Forms
' designer, so hand edits to these declarations may be overwritten when the form is edited there.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class CutDetailPrintForm
    Inherits System.Windows.Forms.Form

#Region " コントロール宣言 "

    ''' <summary>
    ''' This Private field is not declared WithEvents, so no Handles clause can bind to it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Friend WithEvents lets any handler with a Handles clause naming this field be wired
    ''' automatically when the field is assigned, and rewired when it is reassigned.
    ''' </summary>
    Friend WithEvents btnAddColumn As System.Windows.Forms.Button
    Friend WithEvents btnMoveRight As System.Windows.Forms.Button
    Friend WithEvents btnSelectOutput As System.Windows.Forms.Button
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents pnl6 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtDesignSheetNm As Ctl_GcColorText
    Friend WithEvents btnShowDesignXls As System.Windows.Forms.Button
    Friend WithEvents Label62 As System.Windows.Forms.Label
    ''' <summary>
    ''' Declaring the menu and its items here does not attach the menu to any control.
    ''' </summary>
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents menuItemToLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuItemToRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuItemChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtKikaku As Ctl_GcColorText
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents lblHinNm2Title As System.Windows.Forms.Label
    Friend WithEvents txtHinmei As Ctl_GcColorText
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtHinCdFr As Ctl_GcCdBox
    Friend WithEvents lblHinRmFr As System.Windows.Forms.Label
    Friend WithEvents txtHinCdTo As Ctl_GcCdBox
    Friend WithEvents lblHinRmTo As System.Windows.Forms.Label
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtDataStartLine As Ctl_GcColorNum
    Friend WithEvents txtPageRowCount As Ctl_GcColorNum
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

#End Region

#Region " 共有変数 "
    ''' <summary>
    ''' As a VB Integer this holds 0 until code assigns it, and being Public any caller can
    ''' overwrite it.
    ''' </summary>
    Public m_selectJokenIdx As Integer

#End Region

End Class
