' Declares fields and constants for an order-search window that derives from Form. Its Sunpou
' inputs pair with labels and use the MiteRio.Ctl_GcColorNum control type. It also holds a
' starting search condition, a DataSet and a native Sleep declaration.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OrderSearchForm
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The Sunpou inputs come in _Fr and _To pairs, numbered 1 to 4, and each input has a
    ''' neighbouring Label.
    ''' </summary>
    Friend WithEvents txtSunpou4_Fr As MiteRio.Ctl_GcColorNum
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents txtSunpou3_To As MiteRio.Ctl_GcColorNum
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents txtSunpou3_Fr As MiteRio.Ctl_GcColorNum
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents txtSunpou2_To As MiteRio.Ctl_GcColorNum
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSunpou2_Fr As MiteRio.Ctl_GcColorNum
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents txtSunpou1_To As MiteRio.Ctl_GcColorNum
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtSunpou1_Fr As MiteRio.Ctl_GcColorNum
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents btnJokenInit As Button

#Region "定数,列挙体定義"
    Private Const C_GAMEN_NAME As String = "受注伝票検索"
    Private Const C_DISPCOL_WIDTH_MIN As Integer = 5

    ''' <summary>
    ''' This program ID and the executable name below are a matched pair and should be changed
    ''' together.
    ''' </summary>
    Private Const C_JYUDSP_PGID As String = "D06S"  '受注データ表示 プログラムID
    Private Const C_JYUDSP_EXENAME As String = "FkHb_D06S.exe"  '受注データ表示 実行ファイル(P)名
#End Region

#Region "メンバー変数"
    Private m_InitialCond As OrderLookup.gtypFK03JyuInitialCond

    'データセット
    Private m_ds As DataSet

    '再検索対象

#End Region

    ''' <summary>
    ''' Win32 Sleep blocks the calling thread for the given milliseconds, so on the UI thread the
    ''' form cannot repaint or respond until it returns.
    ''' </summary>
    Private Declare Ansi Sub Sleep Lib "kernel32" Alias "Sleep" (ByVal dwMilliseconds As Integer)

End Class
