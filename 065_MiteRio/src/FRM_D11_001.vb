' Declares part of a sales-entry form ("売上入力") derived from a shared form base: its extra
' controls, its constants and the fields that carry state between handlers. The constants fix
' numeric result codes for lookup, check and stock-check routines, style names for spread cells,
' and paired program IDs and executables for screens launched from this form. The fields hold the
' original and edited sales header, customer and tax masters, per-line input work data, and stock
' results already checked. Two private events and their info structures link the form to
' background update and launch work.
Option Explicit On


Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread
Imports System.Runtime.InteropServices


Imports MiteRio.FK01
Imports MiteRio.FK02
Imports MiteRio.FK03
Imports MiteRio.FK06
Imports MiteRio.FK07
Imports MiteRio.FK08
Imports MiteRio.FK10
Imports MiteRio.FK13Lot
Imports MiteRio.FK18
Imports MiteRio.FK50
Imports MiteRio.FK65
Imports MiteRio.FK70

Imports MiteRio.SpdComm2
Imports MiteRio.MDL_FK01
Imports MiteRio.MDL_FK10
Imports MiteRio.MDL_FK14
Imports MiteRio.MDL_SPD

Imports MiteRio.CLS_D06_Jyu
Imports MiteRio.CLS_D11_Uri
Imports MiteRio.CLS_D11_Uri.CLS_D11_Uri
Imports MiteRio.CLS_D13_Mihatyu
Imports MiteRio.CLS_D63_Cut.CLS_D63_Cut

Imports MiteRio.CLS_M32_Toksk
Imports MiteRio.CLS_M32_Toksk.CLS_M32_Toksk

Imports MiteRio.CLS_M23_Kaisyu
Imports MiteRio.CLS_M23_Kaisyu.CLS_M23_Kaisyu

Imports MiteRio.CLS_N03_Nohin

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_D11_001
    Inherits MiteRio.FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose call (disposing True), not when
        ' reached from finalization.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in both cases, so the inherited form's own cleanup is never skipped.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents on these controls lets their events be handled with Handles clauses elsewhere in
    ''' the class.
    ''' </summary>
    Friend WithEvents radGenkakeFl_Kake As MiteRio.Ctl_ColorRadio
    Friend WithEvents lblGenkakeFl_Title As Label
    Friend WithEvents cboEditor_Kazei As MiteRio.Ctl_GcColorCombo
    Friend WithEvents txtTokskNm2 As MiteRio.Ctl_GcColorText
    Friend WithEvents txtTokskNm1 As MiteRio.Ctl_GcColorText
    Friend WithEvents mnuRowCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblMemo As Label
    Friend WithEvents lblDenpyoInfo As Label
    Friend WithEvents pnlSokuden As Panel
    Friend WithEvents chkSokuden_Nouhin As MiteRio.Ctl_ColorCheck

#Region " Field "

#Region "  画面情報 "

    Private Const C_GAMEN_NAME As String = "売上入力"

    ' 処理結果 (正常終了 / 異常終了)
    Private Const C_NORMAL As Integer = Com01Def.ERR_NORMAL
    ''' <summary>
    ''' C_FATALERROR and PROC_FAIL take the same library code, so a fatal result and a failed lookup
    ''' cannot be told apart by value.
    ''' </summary>
    Private Const C_FATALERROR As Integer = Com01Def.FUNCTION_UNDEF_ERR_CODE
    ' スプレッド項目Idxなし
    Private Const CC_INVALID_IDX As Integer = -1
    ' 検索・チェック系関数の戻り値 (0:正常 15:該当なし -255:異常 1:利用者のキャンセル)
    Private Const PROC_SUCCEED As Integer = Com01Def.Com01Err.Ok
    ''' <summary>
    ''' The no-data and success codes come from the shared Com01Err enumeration, so they match
    ''' values returned by shared routines.
    ''' </summary>
    Private Const PROC_NO_DATA As Integer = Com01Def.Com01Err.Inv
    Private Const PROC_FAIL As Integer = Com01Def.FUNCTION_UNDEF_ERR_CODE
    ''' <summary>
    ''' Cancel is a literal 1 defined only in this form, not a library code, so it is kept apart
    ''' from the Com01Err values.
    ''' </summary>
    Private Const PROC_CANCEL As Integer = 1
    ' ZaikoCheck の戻り値 (0:正常 15:該当なし 100:在庫エラー)
    Private Const ZAIKO_CHECK_SUCCEED As Integer = 0
    ''' <summary>
    ''' The stock-check codes are separate literals, so ZaikoCheck results must be compared against
    ''' these and not against the PROC_* constants.
    ''' </summary>
    Private Const ZAIKO_CHECK_NO_DATA As Integer = 15
    Private Const ZAIKO_CHECK_ERR As Integer = 100

#End Region

#Region "  spd上での列の幅設定 "
    Private Const C_SPD_DANSUU_ONELINE As Integer = 3 '1行での段数
#End Region

#Region "  コピペの制御 "
    ''' <summary>
    ''' Item-name text matched against or written to detail lines that carry consumption tax.
    ''' </summary>
    Private Const C_URI_DENPYOUZEI_HINMEI As String = "消費税"    '品名：消費税

    Private Const C_IS_COPY_TEKI_ON_RELAYINPUT As Boolean = True    '中継入力時に摘要のコピー有：true/無：false
    Private Const C_AUTOSET_NOUNYUSAKI_HINDOMAX As Boolean = False    '自動設定行存在時は1明細
#End Region

#Region "  納品書受注発注用 "
    Private Const C_SIRINP_PGID As String = "D31"    '仕入入力
    Private Const C_SIRINP_EXENAME As String = "FkHb_D31.exe"    '仕入入力

    Private Const C_NHNLST_PGID As String = "DL11"    '納品リスト入力
    Private Const C_NHNLST_EXENAME As String = "FkHb_DL11.exe"    '納品リスト入力

    Private Const C_JYUDSP_PGID As String = "D06S"    '受注伝票（出荷）
#End Region

#Region "  スタイル名 "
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
    Private Const C_STYLENAME_NAGASA As String = "styNagasa"
    Private Const C_STYLENAME_URI_SUR As String = "styUriSur"
    Private Const C_STYLENAME_TANKA As String = "styTanka"
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"
    Private Const C_STYLENAME_HIJYU As String = "styHijyu"
    Private Const C_STYLENAME_METUKE As String = "styMetuke"
    Private Const C_STYLENAME_TANIJUR As String = "styTaniJur"
    Private Const C_STYLENAME_INTEGER_MID As String = "styNumMid"
    Private Const C_STYLENAME_KOUSA As String = "styKousa"

#End Region

#Region "  spd情報 "

    ''' <summary>
    ''' Spread layout data read by the shared MDL_SPD routines.
    ''' </summary>
    Private m_SpdInfo As gtypSpdInfo

#End Region

#Region "  spdデータ(Bd)可変部分(Input) "

    Private m_curEditor As System.Windows.Forms.Control    'ActiveControlでは更新時、フォーカス外されてしまうため


#End Region

#Region "  モード "
    ''' <summary>
    ''' One mode per slip, so it applies to the whole form rather than to a single line.
    ''' </summary>
    Private m_Mode As MyMode    'Form伝票単位モード
#End Region

#Region "  画面状態 "
    'トランザクション権限
    Private m_Kengen As typKengen

    'トランザクション画面起動権限
    Private m_GamenKyoka As typGamenKyoka

#End Region

#Region "  呼出し元情報 "
    ''' <summary>
    ''' Caller details given when the form is opened.
    ''' </summary>
    Private m_Target As typTarget

    Private m_IsSkip_GenkakeFl As Boolean

    ''' <summary>
    ''' Each of these holds a permission value, one for each program ID pair declared above.
    ''' </summary>
    Private m_nKyokaKbn_SirInp As Integer
    Private m_nKyokaKbn_NhnLst As Integer
    Private m_nKyokaKbn_JyuDsp As Integer

#End Region

#Region " DB「クラス」 "
    ''' <summary>
    ''' Data-access objects for sales, received orders, cut data, customers and collection, kept for
    ''' the form's lifetime.
    ''' </summary>
    Private m_clsUri As CLS_D11_Uri
    Private m_clsJyu As CLS_D06_Jyu
    Private m_clsCut As CLS_D63_Cut

    Private m_clsToksk As CLS_M32_Toksk
    Private m_clsKaisyu As CLS_M23_Kaisyu

#End Region

#Region "   保持用 D11_Uri "
    ''' <summary> 読込時のデータ </summary>
    Private m_UriOld As CLS_D11_Uri.gtypUriHd
    ''' <summary> 入力されているデータ </summary>
    Private m_UriNew As CLS_D11_Uri.gtypUriHd
#End Region

#Region " 得意先伝票 "

    Private m_Toksk As CLS_M32_Toksk.gtypToksk

    Private m_Seqsk As CLS_M32_Toksk.gtypToksk

    ''' <summary>
    ''' Tax settings loaded as an array for lookup.
    ''' </summary>
    Private m_KazeiAll As MDL_FK14.gtypFK14Kazei()


#End Region

#Region " 採番/更新キー情報 "
    ''' <summary>
    ''' Numbering and update-key data, plus the operator record used when saving.
    ''' </summary>
    Private m_Saiban As typSaiban
    Private m_Tanto As gtypTanto_Rec
#End Region


#Region " 消費税品名 "

    Private m_DenkuUri As FK07.gtypFK07Denku()
    ''' <summary>
    ''' Index into m_DenkuUri chosen when the form starts.
    ''' </summary>
    Private m_nInitDenkuIdx As Integer

    Private m_Hinsyu As FK07.gtypFK07Hinsyu()

    Private m_Tani As FK07.gtypFK07Tani()

    Private m_KazeiUri As FK07.gtypFK07Kazei()

#End Region

#Region " 売上明細入力時の一時情報(明細単位) "

    ''' <summary>
    ''' These detail-input fields are scratch data for the line being edited and must be reset
    ''' before another line is entered.
    ''' </summary>
    Private m_MeisaiInput_JLineNo As typMeiJLineNoInput

    Private m_MeisaiInput_Hin As gtypHin_Rec

    Private m_MeisaiInput_Souko As FK13_ZAIKO.typZaikoCalcInfo

    Private m_MeisaiInput_LotNo As FK13Lot.gtypFK13SelLot

    Private m_MeisaiInput_Sirsk As FK02.gtypSirsk_Rec    '在庫ありは、仕入先を明細入力時にセットする

    Private m_MeisaiInput_CutInfo As List(Of CLS_D63_Cut.gtypCut)    '小口ならての小口情報

#End Region

#Region " 売上伝票修正時の一時情報 "

    ''' <summary>
    ''' Values from before an edit, kept so they can be compared with the new input.
    ''' </summary>
    Private m_PreVal As typPreVal

    ''' <summary>
    ''' Running totals of the detail lines.
    ''' </summary>
    Private m_BdTotal As typBdTotal

#End Region

#Region " 売上伝票修正時の一時情報 - データ部 "

    ''' <summary> 変更前データ（伝票）：売上で保存する消費税明細作成用 </summary>
    Private m_TaxLineOldData As List(Of CLS_D11_Uri.gtypUriBd)

#Region " 同時仕入発生用（追加入力時想定） "

    ''' <summary>
    ''' Simultaneous-purchase data for new input is kept separate from the edit case, where deleted
    ''' purchase data numbers are also recorded.
    ''' </summary>
    Private m_DoujiSir_New() As typDoujiSir

    Private m_DoujiSir_New_HtuRelay As typDoujiHtuSir

#End Region

#Region " 同時仕入発生用（更新の場合想定） "

    Private m_DoujiSir_Edit() As typDoujiSir
    ''' <summary>
    ''' Purchase data numbers to delete during update.
    ''' </summary>
    Private m_DoujiDeleteSirDataNo() As Integer
#End Region

#End Region

#Region " 売上伝票修正 仕入発生時の即代入確認一時情報 "


    ''' <summary>
    ''' Result of the immediate-delivery-slip prompt shown when a purchase arises.
    ''' </summary>
    Private m_bLetSokudenNhn As Boolean

#End Region

#Region " BackgroundWorkre "

    ''' <summary>
    ''' Info passed to background work, one structure each for update and launch; the events below
    ''' report their completion.
    ''' </summary>
    Private m_BgKousin As typBgKousinInfo

    Private m_BgKick As typBgKickInfo

#End Region

#Region " Prop DB Access用情報 "

    ''' <summary>
    ''' Reference dates used in database access.
    ''' </summary>
    Private m_KjnDate As typKjnDate

    Private m_sHinSyuCd_Zei As String

    '(ヘッダ部)会計状態初期値（伝票入力画面用）
    Private m_sKnskInitJigyouCd As String

    '債権/債務計上伝票締年月日チェック用
    Private m_SimeYmdChkArgs As gtypSimeYmdChkArgs

    '回収先
    Private m_sKaisyuCd As String

#End Region

#Region "FK08arg"

    ''' <summary>
    ''' Argument structure reused for FK08 sales unit price calls.
    ''' </summary>
    Private m_FK08UriTnkArg As gtypFK08UriTnkArg

#End Region

#Region "在庫チェック済み情報"

    ''' <summary>
    ''' Stock already checked, per item and per lot, so repeat checks can refer to it.
    ''' </summary>
    Private m_ZaikoChecked() As typZaikoChecked

    Private m_ZaikoChecked_Lot() As typZaikoChecked_Lot

#End Region

    ''' <summary>
    ''' Height of the header group kept for layout.
    ''' </summary>
    Private m_grpHdHeight As Integer

#Region " 出荷数量情報 "

    ''' <summary>
    ''' Shipped quantity info from received orders.
    ''' </summary>
    Private m_SyukkaInfo As List(Of CLS_D06_Jyu.gtypSyukkaInfo)

#End Region

#Region " Delegate Event "

    ''' <summary>
    ''' Private events, raised only inside this class after the background update or launch work
    ''' completes.
    ''' </summary>
    Private Event AfterBgwKousin As AfterBgwKousinEventHandler

    Private Event AfterBgwKick As AfterBgwKickEventHandler

#End Region

#End Region

End Class
