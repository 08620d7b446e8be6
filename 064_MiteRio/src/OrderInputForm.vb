' Declares the designer-side half of an order-entry form class that derives from FRM_COM01_001. It
' holds the launch identifiers for linked programs, the cell style names used by the spread, and
' the private state the form keeps between events: mode, permissions, order and quote data
' objects, customer and tax lists, combo box candidate lists, and per-row input records. Dispose
' is the only procedure here; it frees the designer container before handing off to the base form.
Option Explicit On

''' <summary>
''' 受注入力（D06）
''' </summary>
''' <remarks></remarks>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The check skips cleanup when the designer never created a container. It also skips
        ' cleanup when disposing is False, which is the finalizer path where managed objects must
        ' not be touched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs whether or not components existed, so the base form always releases its own
        ' resources after this class has freed its container.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

#Region "定数"

    ''' <summary>スプレッドの1行における段数</summary>
    Const C_SPD_DANSUU_ONELINE As Integer = 3   '品名、数量から納期明細までが1段、摘要が1段、ユーザー項目2+細目1で1段


    ''' <summary>
    ''' 納入先情報が未確定の（初期表示時に変更がなかったら自動削除）納入先行を残しておく場合は False
    ''' 納入先情報が未確定の（初期表示時に変更がなかったら自動削除）納入先行を自動削除する場合は True
    ''' </summary>
    Const C_AUTOSET_NOUNYUSAKI_HINDOMAX As Boolean = False


#Region "連動起動"

    ''' <summary>
    ''' Program ID and executable name go together as a pair for the quote list. Changing one
    ''' without the other would point the linked launch at a mismatched program.
    ''' </summary>
    Const C_MITLST_PGID As String = "DL01"          '見積リストのPGID
    Const C_MITLST_EXENAME As String = "SeldaFen_DL01.exe"  '見積リストの実行ファイル名

    ''' <summary>
    ''' A second ID and executable pair, used for the quote display screen in the same way as the
    ''' quote list pair above.
    ''' </summary>
    Const C_MITDSP_PGID As String = "D01S"          '見積書表示のPGID
    Const C_MITSP_EXENAME As String = "SeldaFen_D01S.exe"  '見積書表示の実行ファイル名
#End Region

    '簡易テキストボックスのコントロールをデザイン時に指定する名前
    Private Const C_STYLENAME_CHK As String = "styChk"          'チェックボックス
    ''' <summary>
    ''' These strings must equal the style names set on the controls at design time. Editing a value
    ''' here without editing the designer breaks the match, and the cell loses its format.
    ''' </summary>
    Private Const C_STYLENAME_TEXT As String = "styText"          '通常の文字列
    Private Const C_STYLENAME_TEXT_MID As String = "styTextMid"     '中寄せの文字列
    Private Const C_STYLENAME_TEXT_RIGHT As String = "styTextRight"   '右寄せの文字列
    Private Const C_STYLENAME_YMD As String = "styYmd"           '日付
    Private Const C_STYLENAME_KIN As String = "styKin"           '金額：半角整数、ただし全角「円」付き
    Private Const C_STYLENAME_INTEGER As String = "styNum"           '整数：半角整数
    Private Const C_STYLENAME_SUR As String = "stySur"           '数量   ：半角小数(3)
    Private Const C_STYLENAME_JUR As String = "styJur"           '重量   ：半角小数(3)
    Private Const C_STYLENAME_NAGASA As String = "styNagasa"        '長さ   ：半角小数(3)
    Private Const C_STYLENAME_JYU_SUR As String = "styJyuSur"        '充填数量：半角小数(3)
    Private Const C_STYLENAME_TANKA As String = "styTanka"         '単価   ：半角小数(4)
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"        '寸法   ：半角小数(3)
    Private Const C_STYLENAME_HIJYU As String = "styHijyu"          '比重   ：半角小数(4)
    Private Const C_STYLENAME_METUKE As String = "styMetuke"        '目付   ：半角小数(3)
    Private Const C_STYLENAME_TANIJUR As String = "styTaniJur"       '単位重量：半角小数(4)
    Private Const C_STYLENAME_INTEGER_MID As String = "styNumMid"     '整数：中寄せ、フォントも大きくしている
    Private Const C_STYLENAME_KOUSA As String = "styKousa"         '錯：半角小数(4)

#End Region

#Region "プライベート変数"

    ''' <summary>spread情報（スプレッドの全般の設定情報を保持する変数）</summary>
    Private m_SpdInfo As SpdComm2.gtypSpdInfo


    ''' <summary>新規・複写・訂正用のモード</summary>
    Private m_Mode As MyMode

    ''' <summary>権限情報（画面起動時に直接設定される値を保持）</summary>
    Private m_Kengen As typKengen
    ''' <summary>画面起動時の各種情報保持用</summary>
    Private m_GamenKyoka As typGamenKyoka

    ''' <summary>処理対象になっているレコード群の情報を保持する</summary>
    Private m_Target As typTarget

    '納掛区分ロックスキップ制御変数
    ''' <summary>区分用</summary>
    Private _permissionKind As Integer
    ''' <summary>区分用</summary>
    Private m_nKyokaKbn_MitLst As Integer
    ''' <summary>区分用</summary>
    Private m_nKyokaKbn_SyukkoLst As Integer
    ''' <summary>
    ''' This value belongs to the same group as the three permission-category integers declared
    ''' above it.
    ''' </summary>
    Private m_nKyokaKbn_MitDsp As Integer

    ''' <summary>受注データクラスを保持する</summary>
    Private _orderData As CLS_D06_Jyu

    ''' <summary>見積データクラスを保持する</summary>
    Private _quoteData As CLS_D01_Mit

    ''' <summary>得意先情報クラスを保持する</summary>
    Private m_clsToksk As CLS_M32_Toksk

    ''' <summary>
    ''' Two order-header records of the same type are kept side by side, so header values can be
    ''' held in two states at once.
    ''' </summary>
    Private m_JyuOld As CLS_D06_Jyu.gtypJyuHd
    Private m_JyuNew As CLS_D06_Jyu.gtypJyuHd

    '画面項目への得意先情報取り込み処理で「明細行をクリアして請求先を読み込む」にならないよう、得意先コード変更イベントを一時的にOFFする用。
    Private m_Toksk As CLS_M32_Toksk.gtypToksk '現在の請求先得意先コード
    ''' <summary>
    ''' This record is a second customer record kept alongside m_Toksk, so the current billing
    ''' customer and the default one can differ.
    ''' </summary>
    Private _sequenceCustomerInfo As CLS_M32_Toksk.gtypToksk 'デフォルトの請求先得意先コード

    ''' <summary>請求先得意マスタに紐付く消費税区分マスタの税率情報一覧を保持する</summary>
    Private m_KazeiAll() As MDL_FK14.gtypFK14Kazei
    Private m_Saiban As typSaiban


    Private m_Tanto As FK02.gtypTanto_Rec    '生産ロット採番用に、採番より前に担当者コード検索する必要があったため追加

    ''' <summary>伝区コンボボックスに設定する候補一覧</summary>
    Private m_DenkuJyu() As FK07.gtypFK07Denku          '選択可能な伝区コード（受注用）を保持するリスト

    Private m_nInitDenkuIdx As Integer   '伝区マスタから読み込んだ時、一番上の伝区コードのIdxを指す

    ''' <summary>品種コンボボックスに設定する候補一覧</summary>
    Private m_Hinsyu() As FK07.gtypFK07Hinsyu

    ''' <summary>単位コンボボックスに設定する候補一覧</summary>
    Private m_Tani() As FK07.gtypFK07Tani

    ''' <summary>消費税区分マスタに登録されている売上時の消費税区分名と消費税種別を保持する</summary>
    Private m_KazeiUri() As FK07.gtypFK07Kazei

    ''' <summary>保留項番</summary>
    Private m_MeisaiInput_Hin As FK02.gtypHin_Rec        '明細行データ入力のため追加
    Private m_MeisaiInput_Souko As FK13.gtypFK13SelData  '明細行データ入力のため追加
    Private m_MeisaiInput_Sirsk As FK02.gtypSirsk_Rec    '明細行データ入力のため追加

    ''' <summary>EscKey用に直前入力値を保持する</summary>
    Private m_PreVal As typPreVal

    Private m_BdTotal As typBdTotal

    'Command2_Click内送信用変数
    Private m_bLetSokudenSyukko As Boolean
    ''' <summary>
    ''' Unlike the Boolean above it, this flag is typed by the DoujiHtuType enumeration, so it can
    ''' hold more than two states.
    ''' </summary>
    Private _simultaneousShipType As DoujiHtuType

    Private m_BgKousin As typBgKousinInfo

    Private m_BgKick As typBgKickInfo


    Private m_KjnDate As typKjnDate
    Private m_FK08UriTnkArg As FK08.gtypFK08UriTnkArg

    ''' <summary>在庫内訳を計上したかどうか</summary>
    Private m_ZaikoChecked() As typZaikoChecked

    'データベース関連
    Private m_KanrenExist As typKanrenExist
    ''' <summary>
    ''' These three arrays are declared without bounds, so they stay Nothing until they are assigned
    ''' or ReDim'd. Code that reads them must handle that empty state.
    ''' </summary>
    Private _sameSlipSuppliers() As ConcurrentShipment
    Private m_DoujiEditHtu() As typDoujiHtuEdit
    Private m_DoujiDeleteHtuDataNo() As Integer

    'ワークフローファイルの変更状況を保持する
    'ワークフローファイルの全削除状況を保持する

#End Region

#Region "Eventの宣言"
    'Eventの宣言を行う

#End Region

End Class
