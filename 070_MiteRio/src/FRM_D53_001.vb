' Declares the shared state of a designer-generated partial form that inherits FRM_COM01_001:
' WithEvents controls, fixed name constants, and fields for screen mode, permissions, target
' records, helper class instances and background work. No method bodies appear here. Each field
' starts at its type's default value until other parts of the class assign it, so code that reads
' these fields depends on the order in which they are set.
Imports FarPoint.Win.Spread

''' <summary>検収入力</summary>
''' <remarks></remarks>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_D53_001
    Inherits FRM_COM01_001

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods elsewhere in the class attach handlers with Handles clauses.
    ''' Assigning a new control to one of these fields moves those handlers to the new instance.
    ''' </summary>
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pnlHd_Henk As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    ''' <summary>
    ''' The three numbered code boxes each have their own DropDownButton, and each sits beside a
    ''' matching numbered text box. Changes to one slot usually need the same change in the other
    ''' two.
    ''' </summary>
    Friend WithEvents txtHanbai3SirskRm As Ctl_GcColorText
    Friend WithEvents txtHanbai2SirskRm As Ctl_GcColorText
    Friend WithEvents txtHanbai1SirskRm As Ctl_GcColorText
    Friend WithEvents txtHanbai3SirskCd As Ctl_GcColorText
    Friend WithEvents DropDownButton27 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtHanbai2SirskCd As Ctl_GcColorText
    Friend WithEvents DropDownButton26 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtHanbai1SirskCd As Ctl_GcColorText
    Friend WithEvents DropDownButton25 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents btnEditor As System.Windows.Forms.Button
    Friend WithEvents txtEditorYmd As Ctl_GcColorDate
    Friend WithEvents btnEditor_Seibi As System.Windows.Forms.Button
    Friend WithEvents lblSeqKakuteiYmd As System.Windows.Forms.Label
    Friend WithEvents pnlKensyuYmd As System.Windows.Forms.Panel
    Friend WithEvents chkKensyuKakutei As Ctl_ColorCheck

#Region "定数定義"
    Private Const C_GAMEN_NAME As String = "検収入力"

    ''' <summary>スプレッドの１行あたりの段数</summary>
    Private Const C_SPD_DANSUU_ONELINE As Integer = 2

    Private Const C_BIKOU_SUMI_TOKSK_KESSAN As String = "前回ご請求済み"

    ''' <summary>
    ''' These ten style names share one prefix and differ only in their suffix. If a value is
    ''' renamed, every place that looks up a style by that string must change with it.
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
    Private Const C_STYLENAME_TANKA As String = "styTanka"
#End Region

#Region "変数宣言"
    'スプレッドに関する定義
    ''' <summary>「課税売上内訳」スプレッド用コントロール</summary>
    Private m_SpdInfo As SpdComm2.gtypSpdInfo


    'メッセージ・デフォルト関連
    ''' <summary>スプレッド・エディタ</summary>
    ''' <remarks>スプレッドのエンターによって表示するコントロール</remarks>
    Private m_curEditor As System.Windows.Forms.Control

    ' Spdへのマウスダウンフラグ

    ''' <summary>現在の画面モード</summary>
    Private m_Mode As MyMode
    ''' <summary>画面の権限（編集可不可）</summary>
    Private m_Kengen As typKengen
    ''' <summary>担当者の画面権限（問題が無い場所については「ALL」　問題が有る場所については「NO」にする）</summary>
    Private m_GamenKyoka As typGamenKyoka

    ''' <summary>検収対象（検収登録 or 一覧選択されたレコード or データセットで読込）</summary>
    Private m_Target As typTarget
    ''' <summary>検収対象が出荷から登録された場合、どの販売から登録されたのか？</summary>
    Private m_TargetHanbai As typTargetHanbai

#End Region


#Region "クラス定数"
    ''' <summary>
    ''' These helper objects are declared but not created here. Each one stays Nothing until it is
    ''' assigned, so calling a member on it before then raises a NullReferenceException.
    ''' </summary>
    Private m_clsKensyu As CLS_D53_Kensyu
    Private m_clsSeibiKanryo As CLS_D55_Seibi
    Private m_clsSeibiUri As CLS_D57_SeibiUri
    Private m_clsSyukka As CLS_D08_Syukka
    Private m_clsUri As CLS_D11_Uri
    Private m_clsHenk As CLS_D13_Henk
    Private m_clsKaisyu As CLS_M23_Kaisyu
    Private m_clsToksk As CLS_M32_Toksk
    Private m_clsGenba As CLS_M33_Genba
    Private m_clsGenbaIdleKikan As CLS_M35_GenbaIdleKikan

    ''' <summary>自分自身（編集開始前）</summary>
    ''' <remarks>○ストアドに渡したいのは編集開始前の状態</remarks>
    Private m_KensyuOld As CLS_D53_Kensyu.gtypKensyuHd
    ''' <summary>自分自身（編集中）</summary>
    Private m_KensyuNew As CLS_D53_Kensyu.gtypKensyuHd


    ''' <summary>請求計上日を変更していたならそのデータが入る（ストアドには変更後のデータを渡す）</summary>
    ''' <remarks>○ストアドに渡したいのは変更後の状態</remarks>
    Private m_SeibiUriNew As CLS_D57_SeibiUri.gtypSeibiUriHd

    ''' <summary>
    ''' These are plain record fields. Until they are loaded, they hold only their type's default
    ''' value.
    ''' </summary>
    Private m_Souko As FK02.gtypSouko_Rec
    Private m_Saiban As FKDef.typSaiban
    Private m_Tanto As FK02.gtypTanto_Rec

#End Region

#Region "ヘダー返却"
    Private m_MeisaiHenkZanHin As MDL_D53_001.gtypHenkZanHin

    Private m_MeisaiInput_Hin As FK02.gtypHin_Rec
    ''' <summary>
    ''' The array is declared without bounds and stays Nothing until ReDim or an assignment. Check
    ''' it for Nothing before reading its Length or looping over it.
    ''' </summary>
    Private m_HenkKbn() As FK07.gtypFK07HaiHen                           'dataには、利用者がスピードで選択した返却区分一覧が入る
#End Region

#Region "現在と比較するためのテンポラリチェック"
    Private m_PreVal As typPreVal
#End Region


#Region "初期表示遅延"
    Private m_BdTotal As typBdTotal
#End Region


#Region "非同期でキックする処理について"
    ''' <summary>請求、計上が終わっているかどうか</summary>
    ''' <remarks>BgwKickが終わると処理が止まる</remarks>
    Private m_BgSeibiUri As Boolean
    ''' <summary>
    ''' This flag is declared beside m_BgSeibiUri and starts as False. It only turns True if
    ''' something explicitly sets it.
    ''' </summary>
    Private m_BgUnchinHanbaiUri As Boolean
    ''' <summary>休止中の引き取りをした場合、即検収になるため何もできないが、その時に「即検収チェック」をだすため</summary>
    Private m_bLetSokudenKensyu As Boolean

    Private m_BgKousin As typBgKousinInfo

    ''' <summary>
    ''' There are two separate fields of the same type, so the two kinds of background kick keep
    ''' their state apart. Resetting one does not affect the other.
    ''' </summary>
    Private m_BgKick_WithWait As typBgKickInfo
    Private m_BgKick_NoWait As typBgKickInfo

    ''' <summary>
    ''' A System.Threading.Thread cannot be restarted after it finishes. Each new print run needs a
    ''' new Thread instance stored here.
    ''' </summary>
    Private m_BgPrint_Kensyu As Threading.Thread


    Private m_KjnDate As typKjnDate

#End Region

#Region "関連する伝票は検収済みかどうか"
    Private m_KanrenExist As typKanrenExist
#End Region

#Region "在庫チェック"
    ''' <summary>
    ''' Like m_HenkKbn, this array is Nothing until it is sized or assigned. Guard against that
    ''' before indexing into it.
    ''' </summary>
    Private m_ZaikoChecked() As typZaikoChecked
#End Region


#Region "デリゲートについて"

#Region "BgkousinのAfter処理に登録"

#End Region

#End Region


#Region "バックグラウンドで呼び出す際のデリゲート"
#End Region

    ''' <summary>
    ''' This calls the Win32 Sleep function, which blocks the calling thread for the given number of
    ''' milliseconds. If it is called on the UI thread, the form stops repainting and stops handling
    ''' input for that whole time.
    ''' </summary>
    Private Declare Ansi Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

End Class
