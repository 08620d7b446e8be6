' Declares part of a WinForms search form for inspection slips, built on GrapeCity editors and
' FarPoint Spread. It holds the filter controls as fields: date and number From/To pairs, code
' boxes with their name labels, partial-match text boxes and a sort radio button. It also holds
' the screen-name and column-width constants, the initial conditions passed in, and the DataSet
' that the search button uses. Disposal releases the designer's component container, and the
' override of ValidateChildren limits validation to the focused control.
Imports GrapeCity.Win.Editors

Imports LornefenCommon.clsComFnk
Imports LornefenCommon.comDB
Imports LornefenCommon.clsCtlInput

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports System.ComponentModel
Imports GrapeCity.Win.Editors.Fields

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_FK03_KEN
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit Dispose, and only if the designer created
        ' one; it is Nothing when no component needed it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in both the disposing and the finalizing paths, so the form's own
        ' handle and resources are always released.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers elsewhere in this partial class bind to these controls with Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents lblLogData_Title As Label
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents Label15 As Label
    Friend WithEvents txtLastChgYmd_Fr As Ctl_GcColorDate
    Friend WithEvents Label17 As Label
    Friend WithEvents radSortField_MntYmd As Ctl_ColorRadio
    Friend WithEvents lblGenbaRm As Label
    Friend WithEvents txtGenbaCd As Ctl_GcCdBox
    Friend WithEvents Label26 As Label
    Friend WithEvents lblGenbaNm_Fukumu As Label
    Friend WithEvents txtGenbaNm_Like As Ctl_GcColorText
    Friend WithEvents Label28 As Label
    Friend WithEvents btnJokenInit As Button
    Friend WithEvents Label19 As Label
    Friend WithEvents txtKikaku_Like As Ctl_GcColorText
    Friend WithEvents lblKikaku_Title As Label
    Friend WithEvents lblHikiSouko_Title As Label
    Friend WithEvents lblHikSoukoRm As Label
    Friend WithEvents txtHikSoukoCd As Ctl_GcCdBox
    Friend WithEvents Label7 As Label
    Friend WithEvents txtKensyuNo_Fr As Ctl_GcColorText
    Friend WithEvents Label10 As Label
    Friend WithEvents txtKensyuNo_To As Ctl_GcColorText
    Friend WithEvents pnlJoken2Line_6 As Panel
    Friend WithEvents Label13 As Label
    Friend WithEvents txtHenkYmd_Fr As Ctl_GcColorDate
    Friend WithEvents Label16 As Label
    Friend WithEvents txtHenkYmd_To As Ctl_GcColorDate
    Friend WithEvents lblSrsrchTop As Label
    Friend WithEvents lblStateHyoji As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents txtBikou_Like As Ctl_GcColorText
    Friend WithEvents Label24 As Label


#Region "Windows API"
    '「スリープ」API
    Private Declare Sub Sleep Lib "kernel32" Alias "Sleep" (ByVal dwMilliseconds As Integer)
#End Region

#Region "定数"
    Private Const C_GAMEN_NAME As String = "検収伝票検索"
    Private Const C_DISPCOL_WIDTH_MIN As Integer = 5
#End Region

#Region "変数"
    ''' <summary>使用前提条件</summary>
    Private m_InitialCond As FK03Ken.gtypFK03KenInitialCond

    ''' <summary>一覧排出データセット</summary>
    ''' <remarks>検索ボタン押下時に使用する</remarks>
    Private m_ds As DataSet

#End Region

    ''' <summary>
    ''' Closing the form validates the active control, as on Windows. Mono's Form.Close validates every child instead,
    ''' and the empty 現場 code box (tied to an empty 得意先) then stops the selection with「得意先コードを指定してください」.
    ''' </summary>
    Public Overrides Function ValidateChildren() As Boolean
        ' Form.Validate checks only the active control and returns False if its Validating handler
        ' cancels, so an empty code box that doesn't have focus cannot block closing.
        Return Me.Validate()
    End Function

End Class
