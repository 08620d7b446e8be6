#Region "Imports"

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Formatter  '20200818 Gc追加

#End Region

''' <summary>
''' 生産実績入力　メイン画面
''' </summary>
''' <remarks></remarks>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_D61_001
    Inherits MiteRio.FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False when this runs from the finalizer, where other managed objects may
        ' already be finalized, so components is released only on an explicit Dispose. components
        ' stays Nothing when the form holds no container-owned components, hence the check.
        If disposing AndAlso components IsNot Nothing Then
            ' This releases the non-control components kept in the container. Child controls are
            ' released separately by the base form's dispose through its Controls collection.
            components.Dispose()
        End If
        ' Called last so the base form releases its controls and window handle only after the
        ' components that may refer to them. It runs on both the explicit and the finalizer path.
        MyBase.Dispose(disposing)
    End Sub

    ''Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblGyouSetumei_Kousei_2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblGyouSetumei_Zairyou_2 As System.Windows.Forms.Label
    Friend WithEvents lblGyouSetumei_Zairyou_1 As System.Windows.Forms.Label
    Friend WithEvents pnlGyouSetumei_Nyuko As System.Windows.Forms.Panel
    Friend WithEvents pnlGyouSetumei_Kousei As System.Windows.Forms.Panel
    Friend WithEvents pnlGyouSetumei_Zairyou As System.Windows.Forms.Panel

#Region "定数宣言"

    ''' <summary>
    ''' 画面名
    ''' </summary>
    ''' <remarks></remarks>
    Private Const C_GAMEN_NAME As String = "生産入力"

    ''' <summary>
    ''' SPREAD の1明細の段数
    ''' </summary>
    ''' <remarks></remarks>
    Private Const C_SPD_DANSUU_ONELINE As Integer = 4

#End Region

#Region "画面遷移有りの定数"

    ''' <summary>
    ''' 汎用入力
    ''' </summary>
    ''' <remarks></remarks>
    Private Const C_HTUINP_PGID As String = "D21"

    ''' <summary>
    ''' 生産実績一覧
    ''' </summary>
    ''' <remarks></remarks>
    Private Const C_PRDLST_PGID As String = "DL61"

    ''' <summary>
    ''' 汎用入力
    ''' </summary>
    ''' <remarks></remarks>
    Private Const C_HTUINP_EXENAME As String = "FkHb_D21.exe"

    '20201207 追加開始
    ''' <summary>
    ''' 生産実績一覧
    ''' </summary>
    ''' <remarks></remarks>
    Private Const C_PRDLST_EXENAME As String = "FkHb_DL61.exe"

    ''' <summary>
    ''' 受注確認
    ''' </summary>
    ''' <remarks></remarks>
    Private Const C_JYUDSP_PGID As String = "D06S"

#End Region

#Region "部品内定数"

    ''' <summary>
    ''' These strings are the names of the grid's named cell styles. Each must stay distinct so that
    ''' a lookup by name returns the intended style.
    ''' </summary>
    Private Const C_STYLENAME_CHK As String = "styChk"                   'チェック
    Private Const C_STYLENAME_TEXT As String = "styText"                 '文字列
    Private Const C_STYLENAME_TEXT_MID As String = "styTextMid"                 '文字列
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"             '文字列
    Private Const C_STYLENAME_YMD As String = "styYmd"                       '日付
    Private Const C_STYLENAME_KIN As String = "styKin"                         '数値（金額）
    Private Const C_STYLENAME_INTEGER As String = "styNum"                     '数値（整数）
    ''' <summary>
    ''' Same numeric kind as styNum, but zero is shown as an empty cell. A blank cell in this style
    ''' can therefore still hold 0, so read the value rather than the displayed text.
    ''' </summary>
    Private Const C_STYLENAME_INTEGER_HIDE_ZERO As String = "styNum_HideZero" '数値（整数）ゼロは空表示

    ''' <summary>
    ''' General quantity style. Result quantities use the separate styPrdSur style, so changing this
    ''' format leaves those cells unchanged.
    ''' </summary>
    Private Const C_STYLENAME_SUR As String = "stySur"                   '数値（数量）
    '20210318 追加開始
    Private Const C_STYLENAME_JUR As String = "styJur"                   '数値（重量）
    Private Const C_STYLENAME_NAGASA As String = "styNagasa"             '数値(長さ）
    '20210318 追加終了

    Private Const C_STYLENAME_URI_SUR As String = "styPrdSur"            '数値（実績数量）
    Private Const C_STYLENAME_TANKA As String = "styTanka"               '数値（単価）
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"             '数値（寸法）
    Private Const C_STYLENAME_HIJYU As String = "styHijyu"               '数値（比重）
    Private Const C_STYLENAME_METUKE As String = "styMetuke"             '数値（目付）

    '20201022 追加開始
    Private Const C_STYLENAME_TANIJUR As String = "styTaniJur"           '数値（単位重量）
    '20201022 追加終了

    '20220204 追加開始
    Private Const C_STYLENAME_INTEGER_MID As String = "styNumMid"        '数値（整数中央）
    '追加終了

#End Region

#Region "クラス内変数"

    ''' <summary>
    ''' SPREAD のメニュー等の情報格納変数
    ''' </summary>
    ''' <remarks></remarks>
    Private m_SpdInfo As SpdComm2.gtypSpdInfo

    ''' <summary>
    ''' アクティブコントロール
    ''' </summary>
    ''' <remarks></remarks>
    Private m_curEditor As Control


    ''' <summary>
    ''' MyMode
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Mode As MyMode

    ''' <summary>
    ''' 生産入力の権限
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Kengen As typKengen

    ''' <summary>
    ''' 画面のアクセス権限
    ''' </summary>
    ''' <remarks></remarks>
    Private m_GamenKyoka As typGamenKyoka

    ''' <summary>
    ''' 呼出元
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Target As typTarget

    '20201028 追加開始
    ''' <summary>
    ''' 汎用の入力権限
    ''' </summary>
    ''' <remarks></remarks>
    Private m_nKyokaKbn_HtuInp As Integer

    ''' <summary>
    ''' 生産実績の入力権限
    ''' </summary>
    ''' <remarks></remarks>
    Private m_nKyokaKbn_NhnLst As Integer
    '20201028 追加終了

    '20210205 追加開始
    ''' <summary>
    ''' 受注の入力権限
    ''' </summary>
    ''' <remarks></remarks>
    Private m_nKyokaKbn_JyuDsp As Integer
    '20210205 追加終了

    ''' <summary>
    ''' 生産実績
    ''' </summary>
    ''' <remarks></remarks>
    Private m_clsPrd As CLS_D61_Prd

    ''' <summary>
    ''' 実績用CLS_D06_Jyu
    ''' </summary>
    ''' <remarks></remarks>
    Private m_clsJyu As CLS_D06_Jyu

    ''' <summary>
    ''' 実績用CLS_M52_Hin
    ''' </summary>
    ''' <remarks></remarks>
    Private m_clsHin As CLS_M52_Hin

    ''' <summary>
    ''' DB読込時点(再検索*含む)の生産実績ヘッダ情報
    ''' </summary>
    ''' <remarks>
    ''' reading、searching中のdsp_Headerからまだ更新されていない生産実績ヘッダ情報
    ''' 更新チェック時に使用する読込時点から画面上で変更されているかを確認(最後にDB読込したと時点からの比較)するために使用
    ''' </remarks>
    Private m_PrdOld As CLS_D61_Prd.gtypPrdHd

    ''' <summary>
    ''' 画面に表示中の生産実績ヘッダ情報（編集中情報）
    ''' </summary>
    ''' <remarks>reading、searching中のsettingHeader,editingHeaderにて格納</remarks>
    Private m_PrdNew As CLS_D61_Prd.gtypPrdHd

    '採番単位
    Private m_Saiban As typSaiban

    ''' <summary>
    ''' 担当者情報
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Tanto As FK02.gtypTanto_Rec

    ''' <summary>
    ''' 品種名称配列
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Hinsyu() As FK07.gtypFK07Hinsyu

    ''' <summary>
    ''' 単位名称配列
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Tani() As FK07.gtypFK07Tani

    '20211220 追加開始
    ''' <summary>
    ''' 課税区分配列
    ''' </summary>
    ''' <remarks></remarks>
    Private m_KazeiPrd() As FK07.gtypFK07Kazei
    '20211220 追加終了

    ''' <summary>
    ''' 明細入力中の品目情報
    ''' </summary>
    ''' <remarks>キーエリアに入力された品目情報を格納する</remarks>
    Private m_MeisaiInput_Hin As FK02.gtypHin_Rec

    ''' <summary>
    ''' 明細入力中の倉庫情報
    ''' </summary>
    ''' <remarks>キーエリアに入力された倉庫情報を格納する</remarks>
    Private m_MeisaiInput_Souko As FK13_ZAIKO.typZaikoCalcInfo

    ''' <summary>
    ''' 明細入力中のロット情報
    ''' </summary>
    ''' <remarks>キーエリアに入力された情報を格納する</remarks>
    Private m_MeisaiInput_LotNo As FK13Lot.gtypFK13SelLot

    ''' <summary>
    ''' Kept with the other m_MeisaiInput_ fields above, which hold the records entered in the key
    ''' area for the detail line being entered.
    ''' </summary>
    Private m_MeisaiInput_Sirsk As FK02.gtypSirsk_Rec

    ''' <summary>
    '''  最後にセットされていた値、照会用 2017/06/23
    ''' </summary>
    ''' <remarks></remarks>
    Private m_PreVal As typPreVal

    ''' <summary>
    ''' ボディ部合計
    ''' </summary>
    ''' <remarks></remarks>
    Private m_BdTotal As typBdTotal

    ''' <summary>
    ''' 測定製品の種類
    ''' </summary>
    ''' <remarks></remarks>
    Private m_nSokudenType As enmSokudenType

    ''' <summary>
    ''' bgwKousin のバックグランド処理用情報
    ''' </summary>
    ''' <remarks></remarks>
    Private m_BgKousin As typBgKousinInfo

    ''' <summary>
    ''' bgwKick のバックグランド処理用情報
    ''' </summary>
    ''' <remarks></remarks>
    Private m_BgKick As typBgKickInfo

    ''' <summary>
    ''' 同時発信指示ありフラグ（実行済みかどうかのフラグ）
    ''' </summary>
    ''' <remarks></remarks>
    Private m_bLetDoujiHtu As Boolean

    ''' <summary>
    ''' 受注伝票の情報
    ''' </summary>
    ''' <remarks></remarks>
    Private m_JyuMei As typJyuMei

    '20201207 追加開始
    ''' <summary>
    ''' 完成品情報
    ''' </summary>
    ''' <remarks>特定計上の時、サイズ１をセットする</remarks>
    Private m_Kanseihin As FK02.gtypHin_Rec

    ''' <summary>
    ''' 確認日
    ''' </summary>
    ''' <remarks></remarks>
    Private m_KjnDate As typKjnDate

    '20201207 追加終了
    '20210805 追加開始　納入チェック
    ''' <summary>
    '''  入力したのものがあるかチェックする。
    ''' </summary>
    ''' <remarks></remarks>
    Private m_ZaikoChecked() As typZaikoChecked

    ''' <summary>
    '''  入力したのものがあるかチェックする。
    ''' </summary>
    ''' <remarks></remarks>
    Private m_ZaikoChecked_Lot() As typZaikoChecked_Lot
    '20210805 追加終了

    ''' <summary>
    ''' 同時発信指示
    ''' </summary>
    ''' <remarks></remarks>
    Private m_DoujiHtuSiji() As typDoujiHtuSiji

    '20220204 追加開始
    '20220204 追加終了

#End Region

#Region "イベント定義"

    ''' <summary>
    ''' 部品実行後イベント
    ''' </summary>
    ''' <remarks></remarks>
    Private Event AfterBgwKousin As AfterBgwKousinEventHandler

    ''' <summary>
    ''' bgwKick 実行後イベント
    ''' </summary>
    ''' <remarks></remarks>
    Private Event AfterBgwKick As AfterBgwKickEventHandler
#End Region

End Class
