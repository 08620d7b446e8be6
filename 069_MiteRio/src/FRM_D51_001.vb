' Holds the designer half of a partial form class that inherits FRM_COM01_001 and is labelled as
' the stocktaking input screen. It overrides disposal, declares the form's designer controls,
' names the style keys and layout constant, and keeps the per-screen state as private fields. The
' code shown sets no field at construction other than the detail list.
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_D51_001
    Inherits FRM_COM01_001

    '------------------------------------------------------------------------------------------
    ' 棚卸入力
    '------------------------------------------------------------------------------------------

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only when disposing is True, so the finalizer path leaves
        ' managed objects alone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on both paths so the base form still releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers elsewhere in the partial class attach to these controls through
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents Label56 As Label
    Friend WithEvents txtSunpou1_Fr As Ctl_GcColorNum
    Friend WithEvents DropDownButton31 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label6 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents btnHyoji As Button
    Friend WithEvents pnlHazai As Panel
    Friend WithEvents radLotFl_Lot As Ctl_ColorRadio
    Friend WithEvents radLotFl_Normal As Ctl_ColorRadio

#Region "定数定数宣言"
    Private Const C_GAMEN_NAME As String = "棚卸入力"

    Private Const C_SPD_DANSUU_ONELINE As Integer = 2 '1レコードに一列のカラムが何段になっているか？

    ''' <summary>
    ''' Each style name is a distinct string, so each can key its own cell style without clashing.
    ''' </summary>
    Private Const C_STYLENAME_CHK As String = "styChk"
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_MID As String = "styTextMid"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_YMD As String = "styYmd"
    Private Const C_STYLENAME_KIN As String = "styKin"
    Private Const C_STYLENAME_INTEGER As String = "styNum"
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_NAGASA As String = "styNagasa"
    Private Const C_STYLENAME_TANKA As String = "styTanka"
    Private Const C_STYLENAME_ZEIOFF As String = "styZeioff"
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou" '寸法　小数点数は有るが長さ単位が無い
    Private Const C_STYLENAME_HIJYU As String = "styHijyu"
    Private Const C_STYLENAME_TANIJUR As String = "styTanijur"
    Private Const C_STYLENAME_METUKE As String = "styMetuke"
#End Region

#Region "ファイナルメンバー宣言"
    Private m_SpdInfo As SpdComm2.gtypSpdInfo

    Private m_curRow As Integer
    Private m_curCol As Integer

    Private m_curEditor As System.Windows.Forms.Control 'セルコントロール
    Private m_SpdMouseDownFlg As Boolean

    Private m_Mode As MyMode
    Private m_Kengen As typKengen
    Private m_GamenKyoka As typGamenKyoka

    Private m_Yobidasimoto_Handle As Integer 'この画面の出力元にするちょい出し画面がもしあったらハンドル
    Private m_clsNsk As CLS_D41_Nsk

    Private m_NskNew As CLS_D41_Nsk.gtypNskHd

    Private m_Saiban As typSaiban

    Private m_Souko As FK02.gtypSouko_Rec
    Private m_Tanto As FK02.gtypTanto_Rec

    Private m_DenkuNskAll() As FK07.gtypFK07Denku

    ''' <summary>
    ''' Created with the instance, so it starts empty rather than Nothing, unlike m_DenkuNskAll,
    ''' which stays Nothing until assigned.
    ''' </summary>
    Private m_Meisai As New List(Of typMeisai)

    Private m_BgKousin As typBgKousinInfo
    Private m_BgKick As typBgKickInfo

    Private m_sKnskInitJigyouCd As String
    Private m_sTanaYmd_Def As String 'デフォルト

    ''' <summary>
    ''' Private events can be raised and handled only inside this class.
    ''' </summary>
    Private Event AfterBgwKousin As AfterBgwKousinEventHandler
    Private Event AfterBgwKick As AfterBgwKickEventHandler
#End Region
End Class
