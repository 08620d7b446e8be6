' Declares the controls, style-name constants and working state of a form class derived from
' FRM_COM01_001, together with the disposal of its designer component container. The fields hold
' the spread sheet, the editor controls, two BackgroundWorkers, and records for the current mode,
' permissions, target and reference dates, and they are shared by every method of the partial
' class. Two public events let outside code subscribe, and a kernel32 Sleep import can pause the
' calling thread.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports CASTCommon
Imports CASTCommon.MODULE1
Imports FarPoint.CalcEngine

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FRM_D55_001
    Inherits FRM_COM01_001
    ''' <summary>
    ''' Container for designer-created components; it stays Nothing when none were added, which is
    ''' why Dispose checks it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
#Region " コンポーネントの初期化 "

    Friend WithEvents txtEditorNum As Ctl_GcColorNum
    Friend WithEvents txtEditorStr_Nm As Ctl_GcColorText
    Friend WithEvents spd1 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spd1_Main As FarPoint.Win.Spread.SheetView
    Friend WithEvents bgwKick As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblSouko_Title As System.Windows.Forms.Label
    Friend WithEvents txtSoukoCd As Ctl_GcColorText
    Friend WithEvents mnuZaiko As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton7 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton9 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton8 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton6 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton5 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents DropDownButton3 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents cboEditor_KanriNo As Ctl_GcColorCombo
    Friend WithEvents lblDenpyoInfo As System.Windows.Forms.Label
    Friend WithEvents lblSoukoRm As System.Windows.Forms.Label
    ''' <summary>
    ''' Second worker alongside bgwKick, with its own typBgKickInfo field (m_BgKick_NoWait) rather
    ''' than sharing m_BgKick.
    ''' </summary>
    Friend WithEvents bgwKick_NoWait As System.ComponentModel.BackgroundWorker
    Friend WithEvents cboEditor_SeibiNm As Ctl_GcColorCombo
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents pnlHdLine_3 As Panel
    Friend WithEvents txtKensyuSoukoCd As Ctl_GcColorText
    Friend WithEvents DropDownButton4 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblKensyuSouko_Title As Label
    Friend WithEvents lblKensyuSoukoRm As Label
    Friend WithEvents txtKensyuNo As Ctl_GcColorText
    Friend WithEvents DropDownButton2 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblKensyuNo_Title As Label
    Friend WithEvents txtHenkYmd As Ctl_GcColorDate
    Friend WithEvents Label4 As Label
    Friend WithEvents txtLeaseEndYmd As Ctl_GcColorDate
    Friend WithEvents txtKensyuYmd As Ctl_GcColorDate
    Friend WithEvents lblKensyuYmd_Title As Label
    Friend WithEvents lblLeaseEndYmd_Title As Label

    ''' <summary>
    ''' Releases the component container only when disposing is True, then calls the base class last
    ''' so FRM_COM01_001 can free its own resources after the child's.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
#End Region

    Private Const C_GAMEN_NAME As String = "整備完了入力"
    Private Const C_SPD_DANSUU_ONELINE As Integer = 2
    ''' <summary>
    ''' The program ID and the executable file name are kept as a pair, so a change to one should be
    ''' checked against the other.
    ''' </summary>
    Private Const C_HINMST_PGID As String = "M52"
    Private Const C_HINMST_EXENAME As String = "FkHb_M52.exe"
    ''' <summary>
    ''' Style names are plain string keys, so each one must match the name under which a style is
    ''' registered on the spread exactly, including case.
    ''' </summary>
    Private Const C_STYLENAME_CHK As String = "styChk"
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_MID As String = "styTextMid"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_YMD As String = "styYmd"
    Private Const C_STYLENAME_INTEGER As String = "styNum"
    Private Const C_STYLENAME_SUR As String = "stySur"

    Private m_SpdInfo As SpdComm2.gtypSpdInfo
    Private m_curEditor As System.Windows.Forms.Control
    Private m_Mode As MyMode
    Private m_Kengen As typKengen
    Private m_GamenKyoka As typGamenKyoka
    Private m_Target As typTarget
    Private m_nKyokaKbn_HinMst As Integer
    Private m_clsSeibi As CLS_D55_Seibi
    Private m_clsKensyu As CLS_D53_Kensyu
    ''' <summary>
    ''' Old and new copies of the same header type are held side by side, and m_KensyuOld holds a
    ''' header of the CLS_D53_Kensyu type.
    ''' </summary>
    Private m_SebOld As CLS_D55_Seibi.gtypSeibiHd
    Private m_SebNew As CLS_D55_Seibi.gtypSeibiHd
    Private m_KensyuOld As CLS_D53_Kensyu.gtypKensyuHd
    Private m_Saiban As typSaiban
    Private m_Souko As FK02.gtypSouko_Rec
    Private m_Tanto As FK02.gtypTanto_Rec
    ''' <summary>
    ''' Array fields start as Nothing until assigned, so code must test for Nothing before reading
    ''' their length or elements.
    ''' </summary>
    Private m_DenkuSebAll() As FK07.gtypFK07Denku
    Private m_Denku() As FK07.gtypFK07Denku
    Private m_MeisaiInput_Hin As FK02.gtypHin_Rec
    Private m_PreVal As typPreVal
    Private m_BdTotal As typBdTotal
    Private m_BgKousin As typBgKousinInfo
    Private m_BgKick As typBgKickInfo
    Private m_BgKick_NoWait As typBgKickInfo
    Private m_KjnDate As typKjnDate

    ''' <summary>
    ''' RaiseEvent on either event does nothing when no handler is attached, so the form runs the
    ''' same with or without subscribers.
    ''' </summary>
    Public Event AfterBgwKousin As AfterBgwKousinEventHandler
    Public Event AfterBgwKick As AfterBgwKickEventHandler

    ''' <summary>
    ''' Blocks the calling thread for the given milliseconds; on the UI thread the form neither
    ''' repaints nor responds to input until it returns.
    ''' </summary>
    Private Declare Ansi Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)
End Class
