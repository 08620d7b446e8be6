Option Explicit On
Option Strict On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports Lornefen.Api
Imports System.Runtime.InteropServices
Imports FarPoint.Win
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Drawing
Imports FarPoint.Win.Spread.Model
Imports GrapeCity.Win.Editors

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_DR01_001
    Inherits FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The designer creates this container only when the form has a component that needs it, so
        ' it can be Nothing. Disposing it only when disposing is True means finalizer cleanup
        ' never reaches other managed objects.
        If disposing AndAlso components IsNot Nothing Then
            ' Disposing the container in turn disposes every component the designer added to it,
            ' so those components need no separate cleanup here.
            components.Dispose()
        End If
        ' The base form still has to release its own handles and child controls, so this call runs
        ' whether disposing is True or False.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets any Handles clause in this class attach to the control's events, and
    ''' assigning a new control to the field moves those handlers to it; Friend also exposes the
    ''' control to other code in the same assembly.
    ''' </summary>
    Friend WithEvents lblNounyuNm2 As System.Windows.Forms.Label
    Friend WithEvents lblNounyuNm1 As System.Windows.Forms.Label
    Friend WithEvents lblNounyuCd As System.Windows.Forms.Label
    Friend WithEvents lblTelNo As System.Windows.Forms.Label
    Friend WithEvents lblAdr2 As System.Windows.Forms.Label
    Friend WithEvents lblAdr1 As System.Windows.Forms.Label
    Friend WithEvents lblPostNo As System.Windows.Forms.Label
    Friend WithEvents lblKenmei As System.Windows.Forms.Label
    Friend WithEvents lblTikuCd As System.Windows.Forms.Label
    Friend WithEvents lblTekiNm2 As System.Windows.Forms.Label
    Friend WithEvents lblTekiNm1 As System.Windows.Forms.Label
    Friend WithEvents lblTekiCd As System.Windows.Forms.Label
    Friend WithEvents lblNotice As System.Windows.Forms.Label
    ''' <summary>
    ''' Both of these editor components come from the GrapeCity.Win.Editors namespace imported
    ''' above, so the form needs that library at run time as well as at design time.
    ''' </summary>
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents lblTokskNm2 As System.Windows.Forms.Label
    Friend WithEvents lblTokskNm1 As System.Windows.Forms.Label
    Friend WithEvents lblImportFl As System.Windows.Forms.Label
    ''' <summary>
    ''' The three radio fields below use the custom Ctl_ColorRadio type rather than the standard
    ''' RadioButton, so their look and behavior come from that class.
    ''' </summary>
    Friend WithEvents pnlMitState As System.Windows.Forms.Panel
    Friend WithEvents radMitState_Kari As Ctl_ColorRadio
    Friend WithEvents radMitState_Sit As Ctl_ColorRadio
    Friend WithEvents radMitState_Mit As Ctl_ColorRadio
    Friend WithEvents lblMitState_Title As System.Windows.Forms.Label
    ''' <summary>
    ''' The pnlHdLine fields are plain System.Windows.Forms.Panel controls, and only their numeric
    ''' suffixes tell them apart.
    ''' </summary>
    Friend WithEvents pnlHdLine_9 As System.Windows.Forms.Panel
    Friend WithEvents pnlHdLine_8 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblYukoKigen As System.Windows.Forms.Label
    Friend WithEvents pnlHdLine_7 As System.Windows.Forms.Panel
    Friend WithEvents lblNounyuKigen As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblShihahou As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblJyukakudo As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblJyuRelayFl As System.Windows.Forms.Label
    Friend WithEvents lblMntPgId As System.Windows.Forms.Label
    Friend WithEvents lblMntPcNm As System.Windows.Forms.Label
    Friend WithEvents lblMemo As System.Windows.Forms.Label

#Region "定数、メンバー変数"


    ''' <summary>
    ''' With three sheet rows per quotation line, five lines take fifteen rows.
    ''' </summary>
    Private Const C_SPD_DANSUU_ONELINE As Integer = 3                      'スプレッドの1行当たりの段数

    'スタイル名
    Private Const C_STYLENAME_CHK As String = "styChk"
    ''' <summary>
    ''' Keeping each style name in a constant means every place that registers or looks up a style
    ''' uses the same spelling; all fifteen names in this group are distinct, while a misspelled
    ''' literal used elsewhere would only fail at run time.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_MID As String = "styTextMid"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_YMD As String = "styYmd"
    Private Const C_STYLENAME_KIN As String = "styKin"
    Private Const C_STYLENAME_INTEGER As String = "styNum"
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_NAGASA As String = "styNagasa"
    Private Const C_STYLENAME_TANIJUR As String = "styTaniJur"
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"
    Private Const C_STYLENAME_KOUSA As String = "styKousa"
    Private Const C_STYLENAME_JYU_SUR As String = "styJyuSur"
    Private Const C_STYLENAME_TANKA As String = "styTanka"


    ''' <summary>
    ''' This is an instance field, so each open copy of the form keeps its own m_SpdInfo value
    ''' rather than sharing one.
    ''' </summary>
    Private m_SpdInfo As SpdComm2.gtypSpdInfo

    'スプレッドの行の背景色（明細系コントロールも）

    Private m_Mode As MyMode                        'モード

    Private m_clsToksk As CLS_M32_Toksk
    ''' <summary>
    ''' The two fields have different types: m_clsToksk holds an instance of CLS_M32_Toksk, while
    ''' m_Toksk holds a value of gtypToksk, a type nested inside that class, so changing the nested
    ''' type changes this field too.
    ''' </summary>
    Private m_Toksk As CLS_M32_Toksk.gtypToksk

    'ローカル変数の代わりに扱うメンバー変数

    'その他メンバー
    Private m_nRirekiPos As Integer


    'フォント
    Private m_fntBold As System.Drawing.Font
    Private m_fntUnBold As System.Drawing.Font

    ''' <summary>
    ''' Handlers for AfterBgwKick must match the AfterBgwKickEventHandler delegate; in VB,
    ''' RaiseEvent does nothing when there are no subscribers, so no null check is needed before
    ''' raising it.
    ''' </summary>
    Public Event AfterBgwKick As AfterBgwKickEventHandler


#End Region
End Class
