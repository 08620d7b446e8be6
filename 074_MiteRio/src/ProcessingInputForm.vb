' Holds the state of a form derived from FRM_COM01_001: its WithEvents controls, constants for
' spreadsheet layout and style names, holders for records, master lists and edit state, and two
' public events. No logic runs here. The fields keep their values for the life of the form
' instance, so every method of the class reads and writes the same copies.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports System.ComponentModel

Imports GrapeCity.Win.Editors

Imports MiteRio.SpdComm2

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ProcessingInputForm
    Inherits FRM_COM01_001

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' A WithEvents field gives the class's Handles-clause handlers their source; assigning a new
    ''' control to one of these fields detaches those handlers from the old control and attaches
    ''' them to the new one.
    ''' </summary>
    Friend WithEvents grpHd As System.Windows.Forms.GroupBox
    Friend WithEvents pnlHd As System.Windows.Forms.Panel
    Friend WithEvents mnuSpd As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuZaiko As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtZai_Gno_3 As Ctl_GcColorNum
    Friend WithEvents txtZai_Gno_2 As Ctl_GcColorNum
    Friend WithEvents txtZai_Gno_1 As Ctl_GcColorNum
    Friend WithEvents Ctl_GcColorText2 As Ctl_GcColorText
    Friend WithEvents chkScrapJurGenkaPlus As MiteRio.Ctl_ColorCheck

#Region "定数宣言"
    Private Const C_GAMEN_NAME As String = "加工入力"

    Private Const C_SPD_DANSUU_ONELINE As Integer = 2               '1明細に使用するスプレッドの段数
    Private Const C_ZAIFIELD_ROWS As Integer = 5
    Private Const C_ZAIFIELD_COLS As Integer = 17

    Private Const C_MAC_SIJISYO_PGID As String = "DL65"            'マクロ指示書印刷のPGID

    Private Const C_JYUDSP_PGID As String = "D06S"

    ''' <summary>
    ''' These strings name cell styles, so two constants with the same text would refer to one
    ''' style; renaming one changes only lookups made through that constant.
    ''' </summary>
    Private Const C_STYLENAME_CHK As String = "styChk"
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_MID As String = "styTextMid"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_YMD As String = "styYmd"
    Private Const C_STYLENAME_KIN As String = "styKin"
    Private Const C_STYLENAME_INTEGER As String = "styNum"
    Private Const C_STYLENAME_INTEGER_HIDE_ZERO As String = "styNum_HideZero"
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_TANIJUR As String = "styTaniJur"
    Private Const C_STYLENAME_NAGASA As String = "styNagasa"
    Private Const C_STYLENAME_SIR_SUR As String = "styMacSur"
    Private Const C_STYLENAME_TANKA As String = "styTanka"

    Private Const C_STYLENAME_HIJYU As String = "styHijyu"
    Private Const C_STYLENAME_METUKE As String = "styMetuke"
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"
    Private Const C_STYLENAME_KOUSA As String = "styKousa"

#End Region

#Region "変数宣言"
    Private m_SpdInfo As SpdComm2.gtypSpdInfo
    Private m_curEditor As Control
    Private m_Mode As MyMode
    Private m_Kengen As typKengen      'ユーザのこのフォーム上の権限
    Private m_GamenKyoka As typGamenKyoka
    Private m_Target As typTarget      'クラスレベルの主キーデータ

    'データ繋ぎ込み用の許可区分格納域
    Private _sijisyoPermissionKbn As Integer
    Private m_nKyokaKbn_JyuDsp As Integer

    Private m_clsMac As CLS_D65_Mac
    Private m_clsJyu As CLS_D06_Jyu

    Private m_clsSirsk As CLS_M42_Sirsk

    ''' <summary>
    ''' Two separate values of the same header structure type, declared side by side.
    ''' </summary>
    Private m_MacOld As CLS_D65_Mac.gtypMacHd
    Private m_MacNew As CLS_D65_Mac.gtypMacHd

    Private m_Sirsk As CLS_M42_Sirsk.gtypSirsk

    Private m_Saiban As typSaiban

    Private m_Tanto As FK02.gtypTanto_Rec
    Private m_DenkuMac As FK07.gtypFK07Denku()
    Private m_nInitDenkuIdx As Integer
    Private m_Tani As FK07.gtypFK07Tani()
    Private _taxRates As FK07.gtypFK07Kazei()

    '加工入力
    '選択時のマスタ情報を格納する
    Private m_MeisaiInput_Hin As FK02.gtypHin_Rec
    Private m_MeisaiInput_Souko As FK13_ZAIKO.typZaikoCalcInfo
    Private m_MeisaiInput_LotNo As FK13Lot.gtypFK13SelLot
    Private m_MeisaiInput_JLineNo As FK03JyuMei.gtypFK03JyuMei

    '変更前情報記憶
    Private m_PreVal As typPreVal

    '全体の小計を記憶
    Private m_BdTotal As typBdTotal

    '測定指示書印刷フラグ
    Private m_bLetSokudenSijisyo As Boolean

    '更新用領域
    Private m_BgKousin As typBgKousinInfo
    ''' <summary>
    ''' Paired by name with the AfterBgwKousin and AfterBgwKick events declared below.
    ''' </summary>
    Private m_BgKick As typBgKickInfo

    '確認メッセージで使用する日付情報
    Private m_KjnDate As typKjnDate

    '在庫存在チェックが済んでいるか
    Private m_ZaikoChecked() As typZaikoChecked
    Private m_ZaikoChecked_Lot() As typZaikoChecked_Lot


#End Region


#Region "イベント定義"
    ''' <summary>
    ''' Code outside the form can subscribe to these events; their delegate types fix the arguments
    ''' each handler receives.
    ''' </summary>
    Public Event AfterBgwKousin As AfterBgwKousinEventHandler
    Public Event AfterBgwKick As AfterBgwKickEventHandler
#End Region


End Class
