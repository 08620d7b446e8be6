' Holds the Windows Forms plumbing for the cut slip search screen: disposal of designer
' components, the condition input controls, constants, shared state for initial conditions and the
' fetched DataSet, and a native Sleep binding. As a partial class, every field declared here is
' visible to the other parts of CutSlipSearchForm.
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports System.ComponentModel
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CutSlipSearchForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose, not on the finalizer path, and only
        ' when the designer actually created a container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in both cases so the form's own window handle is still freed.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in the class bind to these controls' events.
    ''' </summary>
    Friend WithEvents lblSrsrchTop As Label
    ''' <summary>
    ''' Dates and dimensions are entered as _Fr/_To pairs forming inclusive-looking ranges; the
    ''' dimension group repeats this for four sizes.
    ''' </summary>
    Friend WithEvents txtJyuYmd_To As Ctl_GcColorDate
    Friend WithEvents lblJyuYmd_Between As Label
    Friend WithEvents txtJyuYmd_Fr As Ctl_GcColorDate
    Friend WithEvents lblJyuYmd_Title As Label
    Friend WithEvents lblTokskRm As Label
    Friend WithEvents txtTokskCd As Ctl_GcCdBox
    Friend WithEvents lblJyuToksk_Title As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents txtSunpou4_To As Ctl_GcColorNum
    Friend WithEvents Label31 As Label
    Friend WithEvents txtSunpou4_Fr As Ctl_GcColorNum
    Friend WithEvents Label32 As Label
    Friend WithEvents txtSunpou3_To As Ctl_GcColorNum
    Friend WithEvents Label33 As Label
    Friend WithEvents txtSunpou3_Fr As Ctl_GcColorNum
    Friend WithEvents Label34 As Label
    Friend WithEvents txtSunpou2_To As Ctl_GcColorNum
    Friend WithEvents Label4 As Label
    Friend WithEvents txtSunpou2_Fr As Ctl_GcColorNum
    Friend WithEvents Label30 As Label
    Friend WithEvents txtSunpou1_To As Ctl_GcColorNum
    Friend WithEvents Label13 As Label
    Friend WithEvents txtSunpou1_Fr As Ctl_GcColorNum
    Friend WithEvents Label15 As Label
    Friend WithEvents btnJokenInit As Button

    ''' <summary>
    ''' 画面名称
    ''' </summary>
    ''' <remarks></remarks>
    Private Const C_GAMEN_NAME As String = "切断伝票検索"

    ''' <summary>
    ''' 列幅の最低保証値
    ''' </summary>
    ''' <remarks></remarks>
    Private Const C_DISPCOL_WIDTH_MIN As Integer = 5

    ''' <summary>
    ''' 売上画面のプログラムID
    ''' </summary>
    ''' <remarks></remarks>
    Private Const C_URIDSP_PGID As String = "D63S"

    ''' <summary>
    ''' 初期表示条件
    ''' </summary>
    ''' <remarks></remarks>
    Private m_InitialCond As CutLookup.gtypFK03CutInitialCond

    ''' <summary>
    ''' 取得データのデータセット
    ''' </summary>
    ''' <remarks></remarks>
    Private m_ds As DataSet

    ''' <summary>
    ''' ExactSpelling makes the loader look up exactly "Sleep" with no A/W suffix; a call blocks the
    ''' calling thread, so on the UI thread the form stops repainting meanwhile.
    ''' </summary>
    <DllImport("kernel32", EntryPoint:="Sleep", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)>
    Private Shared Sub Sleep(ByVal dwMilliseconds As Integer)
    End Sub
End Class
