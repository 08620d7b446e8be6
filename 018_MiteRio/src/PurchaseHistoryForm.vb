' Declares the designer half of a partial form class that inherits FRM_COM01_001: WithEvents
' control fields, style-name constants for spread cells, and member state kept between events.
' Input controls come in sets suffixed _1, _2 and _3. Sets 1 and 2 declare the same fields, while
' set 3 declares only HinNm, LotNo and LineNo. The unsuffixed Ctl_GcColorText and Label fields
' belong to no set.
Imports GrapeCity.Win.Editors
Imports Microsoft

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class PurchaseHistoryForm
    Inherits FRM_COM01_001

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Set 3 stops at these three fields, so code that walks the sets by suffix must not expect _3
    ''' versions of the numeric or remark fields.
    ''' </summary>
    Friend WithEvents txtZai_HinNm_3 As Ctl_GcColorText
    Friend WithEvents txtZai_LotNo_3 As Ctl_GcColorText
    Friend WithEvents txtZai_LineNo_3 As Ctl_GcColorText
    Friend WithEvents txtZai_LotRenban_2 As Ctl_GcColorText
    Friend WithEvents txtZai_SoukoRm_2 As Ctl_GcColorText
    Friend WithEvents txtZai_Bikou_2 As Ctl_GcColorText
    ''' <summary>
    ''' Genka, Gentanka, Jur, Insu and the Sunpou fields are Ctl_GcColorNum and hold numbers, while
    ''' GtankaKbn between them is a Ctl_GcColorText and holds text.
    ''' </summary>
    Friend WithEvents txtZai_Genka_2 As Ctl_GcColorNum
    Friend WithEvents txtZai_Gentanka_2 As Ctl_GcColorNum
    Friend WithEvents txtZai_GtankaKbn_2 As Ctl_GcColorText
    Friend WithEvents txtZai_Jur_2 As Ctl_GcColorNum
    Friend WithEvents txtZai_Insu_2 As Ctl_GcColorNum
    Friend WithEvents txtZai_Sunpou4_2 As Ctl_GcColorNum
    Friend WithEvents txtZai_Sunpou2_2 As Ctl_GcColorNum
    Friend WithEvents txtZai_Sunpou1_2 As Ctl_GcColorNum
    Friend WithEvents SpecBox2 As Ctl_GcColorText
    Friend WithEvents txtZai_HinNm_2 As Ctl_GcColorText
    Friend WithEvents txtZai_LotNo_2 As Ctl_GcColorText
    Friend WithEvents txtZai_LineNo_2 As Ctl_GcColorText
    ''' <summary>
    ''' The plain numbered Ctl_GcColorText fields are not numbered in a contiguous run (1 to 5, 7,
    ''' 8, 10, 61 to 67), so a name's number says nothing about its position.
    ''' </summary>
    Friend WithEvents Ctl_GcColorText67 As Ctl_GcColorText
    Friend WithEvents txtZai_LotRenban_1 As Ctl_GcColorText
    Friend WithEvents Ctl_GcColorText66 As Ctl_GcColorText
    Friend WithEvents txtZai_SoukoRm_1 As Ctl_GcColorText
    Friend WithEvents Ctl_GcColorText65 As Ctl_GcColorText
    Friend WithEvents txtZai_Bikou_1 As Ctl_GcColorText
    Friend WithEvents Ctl_GcColorText64 As Ctl_GcColorText
    Friend WithEvents txtZai_Genka_1 As Ctl_GcColorNum
    Friend WithEvents Ctl_GcColorText63 As Ctl_GcColorText
    Friend WithEvents txtZai_Gentanka_1 As Ctl_GcColorNum
    Friend WithEvents Ctl_GcColorText62 As Ctl_GcColorText
    Friend WithEvents txtZai_GtankaKbn_1 As Ctl_GcColorText
    Friend WithEvents Ctl_GcColorText61 As Ctl_GcColorText
    Friend WithEvents Ctl_GcColorText10 As Ctl_GcColorText
    Friend WithEvents txtZai_Jur_1 As Ctl_GcColorNum
    Friend WithEvents txtZai_Insu_1 As Ctl_GcColorNum
    Friend WithEvents Ctl_GcColorText8 As Ctl_GcColorText
    ''' <summary>
    ''' Sets 1 and 2 declare Sunpou1, Sunpou2 and Sunpou4 but no Sunpou3.
    ''' </summary>
    Friend WithEvents txtZai_Sunpou4_1 As Ctl_GcColorNum
    Friend WithEvents Ctl_GcColorText7 As Ctl_GcColorText
    Friend WithEvents txtZai_Sunpou2_1 As Ctl_GcColorNum
    Friend WithEvents txtZai_Sunpou1_1 As Ctl_GcColorNum
    Friend WithEvents Ctl_GcColorText5 As Ctl_GcColorText
    Friend WithEvents SpecBox1 As Ctl_GcColorText
    Friend WithEvents Ctl_GcColorText4 As Ctl_GcColorText
    Friend WithEvents txtZai_HinNm_1 As Ctl_GcColorText
    Friend WithEvents Ctl_GcColorText3 As Ctl_GcColorText
    Friend WithEvents Ctl_GcColorText2 As Ctl_GcColorText
    Friend WithEvents Ctl_GcColorText1 As Ctl_GcColorText
    Friend WithEvents txtZai_LotNo_1 As Ctl_GcColorText
    Friend WithEvents txtZai_LineNo_1 As Ctl_GcColorText
    ''' <summary>
    ''' The scrap and sum results are plain Labels, not numeric controls, so their values are shown
    ''' as Text strings.
    ''' </summary>
    Friend WithEvents lblScrapGenka As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents lblScrapGentanka As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents lblScrapJur As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents lblSeiJurSum As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label20 As Label
    ''' <summary>
    ''' WithEvents lets a Handles clause in the class respond when this checkbox changes.
    ''' </summary>
    Friend WithEvents chkScrapJurGenkaPlus As Ctl_ColorCheck
    Friend WithEvents Label5 As Label

#Region "クラス内定数宣言"
    Private Const C_SPD_DANSUU_ONELINE As Integer = 2

    ''' <summary>
    ''' Each style constant below is a distinct string, so each one selects its own named style.
    ''' </summary>
    Private Const C_STYLENAME_CHK As String = "styChk"

    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_TEXT_MID As String = "styTextMid"
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"
    Private Const C_STYLENAME_YMD As String = "styYmd"

    Private Const C_STYLENAME_KIN As String = "styKin"
    Private Const C_STYLENAME_INTEGER As String = "styNum"
    ''' <summary>
    ''' A separate key from styNum, kept for the variant whose name marks zero as hidden.
    ''' </summary>
    Private Const C_STYLENAME_INTEGER_HIDE_ZERO As String = "styNum_HideZero"
    Private Const C_STYLENAME_SUR As String = "stySur"

    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_NAGASA As String = "styNagasa"

    Private Const C_STYLENAME_SIR_SUR As String = "stySirSur"
    Private Const C_STYLENAME_TANKA As String = "styTanka"

    Private Const C_STYLENAME_TANIJUR As String = "styTaniJur"
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"
    Private Const C_STYLENAME_KOUSA As String = "styKousa"

#End Region

#Region "クラス内変数宣言"

    'スプレッド クラス内変数
    Private m_SpdInfo As SpdComm2.gtypSpdInfo

    'フォームモード
    Private m_Mode As MyMode


    '伝票番号自動採番

    '呼出し元のハンドル


#End Region

#Region "履歴用メンバー変数宣言"

    ''' <summary>
    ''' Declared with Dim at class level, these fields are Private, as the Private ones above are.
    ''' </summary>
    Dim m_clsSirsk As CLS_M42_Sirsk
    Dim m_Sirsk As CLS_M42_Sirsk.gtypSirsk

    ''' <summary>
    ''' An Integer field starts at 0 until assigned, so index 0 is what is shown before anything
    ''' sets it.
    ''' </summary>
    Dim m_nRirekiPos As Integer     '表示中の印刷履歴テーブルインデックス

    ''' <summary>
    ''' The bold and normal fonts form a pair for switching a control's emphasis on and off.
    ''' </summary>
    Dim m_fntBold As System.Drawing.Font    'BOLD
    Dim m_fntUnBold As System.Drawing.Font    '解除

#End Region

End Class
