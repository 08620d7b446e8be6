' Declares part of a Windows Forms search screen. It holds the disposal override for the
' designer's component container, control fields declared WithEvents, constants for the screen
' name, a minimum column width and a program ID with an executable name, and private state for the
' search SQL, its result DataSet, the selected row and two panel heights.
Option Strict Off
Option Explicit On

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_FK03_SEB
    Inherits System.Windows.Forms.Form

    'Form ‚ğƒI[ƒo[ƒ‰ƒCƒh‚µ‚ÄƒRƒ“ƒ|[ƒlƒ“ƒg‚ÌàŒõ@‚ğƒNƒŠ[ƒ“ƒAƒbƒv‚·‚é‚½‚ß‚ÉƒOƒŒ[ƒAƒbƒv‚³‚ê‚Ü‚·B
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only the designer's container is disposed here, and only when disposing is True, so
        ' managed objects are not touched during finalization.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs even when components is Nothing, so the form's own handles and child
        ' controls are still released.
        MyBase.Dispose(disposing)
    End Sub

    'Windows ƒtƒH[ƒ€ ƒfƒUƒCƒi‚Æ‚ÌÚ‘±’I
    Private components As System.ComponentModel.IContainer

    'ìÆ/fCi‚ğg‚Á‚Ä•ÒW‚µ‚Ä‚­‚¾‚³‚¢BƒR[ƒh ƒGƒfƒBƒ^‚ğg‚Á‚Ä•ÒW‚µ‚È‚¢‚Å‚­‚¾‚³‚¢B
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    ''' <summary>
    ''' WithEvents lets handlers elsewhere in this partial class attach to these controls through
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents Label10 As Label
    Friend WithEvents txtLastChgYmd_Fr As Ctl_GcColorDate
    Friend WithEvents Label4 As Label
    Friend WithEvents radSortField_MntYmd As Ctl_ColorRadio
    Friend WithEvents btnJokenInit As Button
    Friend WithEvents Label19 As Label
    Friend WithEvents lblTekiNm_Fukumu As Label
    Friend WithEvents txtTekiNm_Like As Ctl_GcColorText
    Friend WithEvents lblTekiNm_Title As Label
    Friend WithEvents txtKikaku_Like As Ctl_GcColorText
    Friend WithEvents lblKikaku_Title As Label
    Friend WithEvents lblSrsrchTop As Label
    Friend WithEvents txtKensyuNo_To As Ctl_GcColorText
    Friend WithEvents Label3 As Label
    Friend WithEvents txtKensyuNo_Fr As Ctl_GcColorText
    Friend WithEvents Label7 As Label

#Region " ’è””éŒ¾ "
    'ƒtƒHƒ[ƒ€–¼
    Private Const C_GAMEN_NAME As String = "整備完了伝票検索"


    'ŞòÒ¯¸½ «²¸Ä
    Private Const C_DISPCOL_WIDTH_MIN As Integer = 5

    'SEB‚Ì•\Ìß°¸Ş–¼
    Private Const C_SEBDSP_PGID As String = "D55S"       'SEB•\Ìß°¸Ş–¼
    Private Const C_SEBDSP_EXENAME As String = "FkHb_D55S.exe"   'SEB•\Ìß°¸ŞÀs‚·‚× EXE–¼

#End Region

#Region " ƒƒ““ƒoéŒ¾ "
    Private m_InitialCond As FK03Seb.gtypFK03SebInitialCond

    '“üÍ‰ÂŸ—Âè@æ‚è‚ ‚¦‚¸‰Šú’l‚Í‚±‚±‚Å
    Private m_sSearchYmd_1_Def As String   '1‚Â–Ú“ú•t ‚P“úŒÎ‚È‚É‚©‚Ì“úŠÔƒpƒ^[ƒ“‚Ì‚ÆŸŒÌŸ‚É‚â‚é
    Private m_sSearchYmd_2_Def As String   '2‚Â–Ú“ú•t 1‚åæ–ê            2ê©–â‘èæ–ê

    ''' <summary>
    ''' This height and the next are kept together with the flag below, which records whether the
    ''' panel is currently shown.
    ''' </summary>
    Private m_nGrpJoken2Height_Disp As Integer   '—Â‘ñÅ‚Å•\¦‚·‚é‚Æ‚«‚Ì‚‚³
    Private m_nGrpJoken2Height_Hide As Integer   '—Â‘ñ‚PÅ‚ĞĞÌŞ\ƒ‚[ƒhŠJn‚Ì‚Æ‚«‚Ì‚‚³
    Private m_IsDispJoken2 As Boolean            'ğŒà2Œ©‚¦‚Ä‚é‚Ì  True-Œ©‚¦‚Ä‚é

    Private m_ds As DataSet       '®”õŠ®—¹“`•[ˆê——Ì¨°¸î•ñŠi”[—p
    Private m_sSql As String      '®”õŠ®—¹“`•[ˆê——Ì¨°¸î•ñ æ“¾—pSQL–½—ß•¶
    ''' <summary>
    ''' An Integer field starts at 0 until assigned, which is also a valid first-row index.
    ''' </summary>
    Private m_nSelectRowIdx As Integer  '®”õŠ®—¹“`•[ˆê——‚Ì‚P‚ÂP‚Ìs@I‚èĞÃŞ

    Private m_IsFirstCall As Boolean   ' True-‰‰ñ‚Ì‚İ -False-ƒŠƒtƒŒƒbƒVŒã‚Í
    Private m_RefreshOnly_On_Knsk As Boolean 'True ƒŠƒtƒŒƒbƒVƒ‚[ƒhE‚ ‚è

    Private m_bIsSetFocusToSpd_After_Search As Boolean  'ŒŸõŒ‹‰Êæ“¾Œã False:ƒtƒH[ƒJ‚Í‚Ì‚Ü‚Ü kˆb“ü—Í‚É True:SPD‚É
    Private m_sBgErrMsg As String      'BackWorkO‚ÌƒGƒ‰[MSG
#End Region

    ''' <summary>
    ''' The Windows Sleep function suspends the calling thread for the given number of milliseconds;
    ''' on the UI thread this also stops the form from repainting.
    ''' </summary>
    Private Declare Ansi Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)
End Class
