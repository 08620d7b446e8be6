' Declares the designer-side members of the 整備売上伝票検索 form. These are condition inputs grouped in
' panels, sort-field and sort-order radio buttons, a log-data option, a spreadsheet for results,
' buttons to search, select, cancel and reset, and two background workers. The constant and the
' fields hold the screen name, the startup condition (m_InitialCond) and the DataSet behind the
' listing (m_ds). Dispose releases the designer's component container before the form itself. The
' ValidateChildren override narrows what gets validated when the form is closed.
Option Strict On

Imports MiteRio.FK03SEU

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_FK03_SEU
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed children are released only on an explicit Dispose, where disposing is True, and
        ' not from the finalizer. components stays Nothing when the designer created nothing that
        ' needs a container, hence the null check before disposing it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths, so the form's own handle and controls are released
        ' whether or not the container existed or disposing was False.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring controls WithEvents lets Handles clauses elsewhere in this partial class attach to
    ''' them. Assigning a new instance to one of these fields moves those handlers to the new
    ''' instance and detaches them from the old one.
    ''' </summary>
    Friend WithEvents tlpFoot As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents pnl1 As System.Windows.Forms.Panel
    Friend WithEvents Ani_ProgressRev1 As MiteRio.Ani_ProgressRev
    Friend WithEvents grpJoken1 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlJoken1 As System.Windows.Forms.Panel
    Friend WithEvents grpJoken2 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlJoken2 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTokskCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblTokskRm As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSeibiUriNo_To As MiteRio.Ctl_GcColorText
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtSeibiUriNo_Fr As MiteRio.Ctl_GcColorText
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtKensyuYmd_Fr As MiteRio.Ctl_GcColorDate
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtKensyuYmd_To As MiteRio.Ctl_GcColorDate
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents pnlSortField As System.Windows.Forms.Panel
    Friend WithEvents pnlSortOrder As System.Windows.Forms.Panel
    Friend WithEvents btnSyousai As System.Windows.Forms.Button
    Friend WithEvents btnAll As System.Windows.Forms.Button
    Friend WithEvents btnNone As System.Windows.Forms.Button
    Friend WithEvents grpKekka As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' spd1 is the spreadsheet control, and spd1_Main is kept as its own SheetView field. Code can
    ''' therefore address that sheet directly instead of looking it up through the control each
    ''' time.
    ''' </summary>
    Friend WithEvents spd1 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spd1_Main As FarPoint.Win.Spread.SheetView
    Friend WithEvents pnlJoken2Line_2 As System.Windows.Forms.Panel
    Friend WithEvents lblTanRm As System.Windows.Forms.Label
    Friend WithEvents txtTanCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblBukaRm As System.Windows.Forms.Label
    Friend WithEvents txtBukaCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cboJigyou As Ctl_GcColorCombo
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents pnlJoken2Line_1 As System.Windows.Forms.Panel
    Friend WithEvents txtLeaseEndYmd_To As MiteRio.Ctl_GcColorDate
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtLeaseEndYmd_Fr As MiteRio.Ctl_GcColorDate
    Friend WithEvents lblStartYmd_Title As System.Windows.Forms.Label
    Friend WithEvents pnlJoken2Line_5 As System.Windows.Forms.Panel
    Friend WithEvents lblInpmanRm As System.Windows.Forms.Label
    Friend WithEvents txtInpmanCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents pnlJoken2Line_4 As System.Windows.Forms.Panel
    Friend WithEvents pnlJoken2Line_3 As System.Windows.Forms.Panel
    Friend WithEvents radSortOrder_Desc As MiteRio.Ctl_ColorRadio
    Friend WithEvents radSortField_DenNo As MiteRio.Ctl_ColorRadio
    Friend WithEvents radSortField_DenYmd As MiteRio.Ctl_ColorRadio
    Friend WithEvents radSortOrder_Asc As MiteRio.Ctl_ColorRadio
    ''' <summary>
    ''' Both workers raise DoWork on a thread-pool thread, so their DoWork handlers must not touch
    ''' the form's controls directly. ProgressChanged and RunWorkerCompleted come back on the thread
    ''' that called RunWorkerAsync, which is normally the UI thread.
    ''' </summary>
    Friend WithEvents bgwKnsk As System.ComponentModel.BackgroundWorker
    Friend WithEvents bgwKick As System.ComponentModel.BackgroundWorker
    Friend WithEvents pnlLogData As Panel
    Friend WithEvents radLogData_Declude As Ctl_ColorRadio
    Friend WithEvents radLogData_Include As Ctl_ColorRadio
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
    Friend WithEvents Label3 As Label
    Friend WithEvents txtUriYmd_Fr As Ctl_GcColorDate
    Friend WithEvents Label4 As Label
    Friend WithEvents txtUriYmd_To As Ctl_GcColorDate
    Friend WithEvents lblSrsrchTop As Label

    '================================================================================
    '   定数 定義
    '================================================================================

    Private Const C_GAMEN_NAME As String = "整備売上伝票検索"

    Private Const C_DISPCOL_WIDTH_MIN As Integer = 5

    '================================================================================
    '   メンバー 定義
    '================================================================================


    ''' <summary>画面起動時の初期条件</summary>
    Private m_InitialCond As gtypFK03SeuInitialCond




    ''' <summary>一覧表示用のデータセット</summary>
    Private m_ds As DataSet



    '■Add 2018.12.15 フォーカス操作のトレースログが頻繁に記録されるので修正 Start
    '■Add 2018.12.15 フォーカス操作のトレースログが頻繁に記録されるので修正 End





    '2018.12.15 ADD Start
    '2018.12.15 ADD End



    Private Declare Ansi Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    ''' <summary>
    ''' Closing the form (SelectData, Cancel) validates the active control, as on Windows. Mono's Form.Close validates
    ''' every child instead, and the empty 現場 code box (linked to an empty 得意先) then stops the selection with
    ''' "得意先コードを指定してください".
    ''' </summary>
    Public Overrides Function ValidateChildren() As Boolean
        ' Form.Validate validates only the active control and the containers above it, not every
        ' child. It returns False when that control's Validating handler cancels, so a bad value
        ' in the focused box still blocks the close. Empty boxes that never received focus are not
        ' checked at all.
        Return Me.Validate()
    End Function

End Class
