' Holds in-memory records for one header and its detail rows, plus search conditions, a numbering
' record and an update-instruction code. A gtypHtuHd value carries its rows in its Bd list of
' gtypHtuBd values. Both levels hold a KousinSiji code of type enmKouSiji, and Initialize sets it
' to Skip. These are structures, so fields stay zero, False or Nothing until Initialize is called.
' A caller must initialize a new header before adding rows to Bd or reading its string fields.
' Copies of headers and rows are taken by value, except that the Bd list reference is shared
' between header copies.
Partial Public Class CLS_D21_Htu
    ''' <summary>
    ''' 発注データBody情報 定義
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypHtuBd
        '--------------------------------------------------------------------------
        ' HTU_MEI:発注データ明細: 業務データ
        '--------------------------------------------------------------------------
        Dim DelChk As Boolean               ' 行選択チェック
        ''' <summary>
        ''' Members declared with Dim inside a Structure are Public, so every field is open to the
        ''' rest of the class and to callers. No field checks the values assigned to it.
        ''' </summary>
        Dim HMEI_SEQ As Integer             ' 発注明細SEQ番号
        Dim LINE_NO As Integer              ' 行番
        Dim DENKU_CD As String              ' 伝区コード
        Dim JDATA_NO As Integer             ' 受注データNO
        Dim JYU_NO As String                ' 受注番号
        Dim JMEI_SEQ As Integer             ' 受注明細SEQ番号
        Dim JLINE_NO As Integer             ' 受注行番
        Dim PDATA_NO As Integer             ' 購買データNO
        Dim PMEI_SEQ As Integer             ' 購買明細SEQ番号
        ''' <summary>
        ''' Initialize sets this to the Mi member rather than leaving it at whatever member has the
        ''' value 0.
        ''' </summary>
        Dim NYUUKA_FL As FKDef.genmNyuukaFl ' 入荷フラグ(0:未 1:済)
        Dim SOUKO_CD As String              ' 倉庫コード

        Dim HIN_CD As String                ' 品名コード
        ''' <summary>
        ''' The four dimension slots each pair with a plus and a minus tolerance, KOUSA_n_P and
        ''' KOUSA_n_N for SUNPOU_n, and Initialize sets all twelve values to 0.
        ''' </summary>
        Dim SUNPOU_1 As Decimal             ' 寸法①（厚み）
        Dim SUNPOU_2 As Decimal             ' 寸法②（幅）
        Dim SUNPOU_3 As Decimal             ' 寸法③（長さ）
        Dim SUNPOU_4 As Decimal             ' 寸法(4)
        Dim KOUSA_1_P As Decimal            ' 公差(1)(+)
        Dim KOUSA_1_N As Decimal            ' 公差(1)(-)
        Dim KOUSA_2_P As Decimal            ' 公差(2)(+)
        Dim KOUSA_2_N As Decimal            ' 公差(2)(-)
        Dim KOUSA_3_P As Decimal            ' 公差(3)(+)
        Dim KOUSA_3_N As Decimal            ' 公差(3)(-)
        Dim KOUSA_4_P As Decimal            ' 公差(4)(+)
        Dim KOUSA_4_N As Decimal            ' 公差(4)(-)
        Dim HIN_NM1 As String               ' 品名１
        Dim KIKAKU As String                ' 規格
        Dim HIN_SYU_CD As String            ' 品種コード
        Dim KOUSEIHIN_FL As FKDef.genmKanseihinFl   ' 構成品フラグ
        Dim SET_OYAKO_FL As FKDef.genmSetOyakoFl    ' セット親子フラグ
        Dim KAZEI_CD As String              ' 課税コード
        Dim ZEIRIT As Integer               ' 税率
        Dim G_TANKA_KBN As String           ' 原単価区分
        Dim TANI_JUR As Decimal             ' 単位重量
        Dim SUR As Decimal                  ' 数量
        Dim HTU_NAGASA As Decimal           ' 長さ
        Dim INSU As Decimal                 ' 員数
        Dim SUR_TANI_NM As String           ' 数量単位名
        Dim JUR As Decimal                  ' 重量
        Dim TANKA As Decimal                ' 単価
        Dim KIN As Decimal                  ' 金額
        Dim ZEIOFF As Decimal               ' 内消費税
        Dim ZEI As Decimal                  ' 消費税
        Dim IKKATUZEI As Decimal            ' 一括税額
        Dim NOUKI_YMD As String             ' 納期(当行)
        Dim BIKOU As String                 ' 明細備考

        Dim CHECK_MK As Integer             ' チェックマーク
        Dim CHOKUSO_FL As Integer           ' 直送区分
        ''' <summary>
        ''' Dates are kept as strings rather than Date values, so an unset date after Initialize is
        ''' the empty string and comparisons on it are text comparisons.
        ''' </summary>
        Dim TRK_YMD As String               ' 登録日時(YYYYMMDD)
        Dim MNT_YMD As String               ' 変更日時(YYYYMMDD)
        Dim CHG_YMD As String               ' 処理日時(YYYYMMDD)
        Dim INPMAN As String                ' 入力担当者

        '*** ローカルでの使用項目 ***
        Dim CNTER As Integer                '空行カウンターセット用

        ''' <summary>
        ''' Initialize sets this per-row update code to Skip. Skip is 0, so a row created with New
        ''' and never initialized also reads as Skip. The header has its own KousinSiji, so a header
        ''' and its rows can carry different codes.
        ''' </summary>
        Dim KousinSiji As enmKouSiji        ' 更新指示

        ' 同時発注管理用
        Dim DOUJIHTU_JDATA_NO As Integer    ' 同時発注した受注データNO
        ''' <summary>
        ''' Together with DOUJIHTU_JDATA_NO, this keeps a second data-number and row-SEQ pair apart
        ''' from JDATA_NO and JMEI_SEQ. Both pairs start at 0.
        ''' </summary>
        Dim DOUJIHTU_JMEI_SEQ As Integer    ' 同時発注した受注明細SEQ番号

        Dim DENKU_RM As String              ' 伝区名称
        Dim SOUKO_RM As String              ' 倉庫名称
        Dim Sou_JIGYOU_CD As String         ' 倉庫事業コード
        Dim HIN_SYU_RM As String            ' 品種名
        Dim HIN_SYU_BNR As FKDef.genmHinSyuBnr    ' 品種分類
        Dim KAZEI_RM As String              ' 課税区分名

        '*** 入荷数　追加*** 2013/01/15
        Dim NyuukaCnt As Integer            ' 入荷数
        ''' <summary>
        ''' These arrival totals sit beside the ordered SUR, INSU, JUR, HTU_NAGASA and KIN fields
        ''' without being tied to them, and each starts at 0.
        ''' </summary>
        Dim NyuukaInsu As Decimal           ' 入荷_員数
        Dim NyuukaJur As Decimal            ' 入荷_重量
        Dim NyuukaNagasa As Decimal         ' 入荷_長さ
        Dim NyuukaKin As Decimal            ' 入荷_金額

        '***↓↓ 品名マスタ参照　2020/05/22 ***
        Dim Hin_JIGYOU_CD As String              ' 品名マスタ.事業コード
        Dim Hin_SYOKEIHI_FL As Integer     ' 品名マスタ.消耗品フラグ
        Dim Hin_JUR_HSU_FL As FKDef.genmJurHsuFl     ' 品名マスタ.重量端数フラグ
        Dim Hin_KAZEI_SIRCD As String   ' 品名マスタ.課税仕入区分（2017/04/04）
        Dim Hin_LOT_FL As FKDef.genmLotFl
        Dim Hin_ZAIKO_YOUHI As FKDef.genmZaikoYouhi
        Dim Hin_SUR_KANRI_KBN As FKDef.genmSurKanriKbn
        '***↑↑ 品名マスタ参照　2020/05/22 ***

        Dim Kou_HIJYU As Decimal            ' 工事マスタ.比重
        Dim Hyo_METUKE As Decimal           ' 標仕ファイル.めっき量

        '***↓↓2022/10/25 前工程情報（経費の場合の入力制御で使用）
        Dim Kei_JUR_KEI_FL As FKDef.genmJurKeiFl    ' 経費_重量計算区分
        '***↑↑2022/10/25 前工程情報（経費の場合の入力制御で使用）

        Public Sub Initialize()
            '---------------------------------------------------------------------------
            '   機能：変数初期処理 
            '   戻値：なし
            '---------------------------------------------------------------------------
            Me.DelChk = False
            ' Initialize must be called explicitly because a structure cannot run setup code on
            ' New. Without this call the String fields stay Nothing instead of empty, and the enum
            ' fields sit at their 0 member rather than the defaults chosen below.
            Me.HMEI_SEQ = 0
            Me.LINE_NO = 0
            Me.DENKU_CD = ""
            Me.JDATA_NO = 0
            Me.JYU_NO = ""
            Me.JMEI_SEQ = 0
            Me.JLINE_NO = 0
            Me.PDATA_NO = 0
            Me.PMEI_SEQ = 0
            Me.NYUUKA_FL = FKDef.genmNyuukaFl.Mi
            Me.SOUKO_CD = ""
            Me.HIN_CD = ""
            Me.SUNPOU_1 = 0
            Me.SUNPOU_2 = 0
            Me.SUNPOU_3 = 0
            Me.SUNPOU_4 = 0
            Me.KOUSA_1_P = 0
            Me.KOUSA_1_N = 0
            Me.KOUSA_2_P = 0
            Me.KOUSA_2_N = 0
            Me.KOUSA_3_P = 0
            Me.KOUSA_3_N = 0
            Me.KOUSA_4_P = 0
            Me.KOUSA_4_N = 0
            Me.HIN_NM1 = ""
            Me.KIKAKU = ""
            Me.HIN_SYU_CD = ""
            Me.KOUSEIHIN_FL = FKDef.genmKanseihinFl.Normal
            Me.SET_OYAKO_FL = FKDef.genmSetOyakoFl.Nasi
            Me.KAZEI_CD = ""
            Me.ZEIRIT = 0
            ' This is the only string field in the row given a non-empty default; every other
            ' string starts as an empty string.
            Me.G_TANKA_KBN = "P"
            Me.TANI_JUR = 0
            Me.SUR = 0
            Me.HTU_NAGASA = 0
            Me.INSU = 0
            Me.SUR_TANI_NM = ""
            Me.JUR = 0
            Me.TANKA = 0
            Me.KIN = 0
            Me.ZEIOFF = 0
            Me.ZEI = 0
            Me.IKKATUZEI = 0
            Me.NOUKI_YMD = ""
            Me.BIKOU = ""
            Me.CHECK_MK = 0
            Me.CHOKUSO_FL = 0
            Me.TRK_YMD = ""
            Me.MNT_YMD = ""
            Me.CHG_YMD = ""
            Me.INPMAN = ""
            ' CNTER starts at -1 rather than 0, a value outside any zero-based list index. The
            ' header does the same for CNTER, CNTER_Jyu and CNTER_Sir.
            Me.CNTER = -1
            Me.KousinSiji = enmKouSiji.Skip

            '同時発注管理用
            Me.DOUJIHTU_JDATA_NO = 0
            Me.DOUJIHTU_JMEI_SEQ = 0

            Me.DENKU_RM = ""
            Me.SOUKO_RM = ""
            Me.Sou_JIGYOU_CD = ""
            Me.HIN_SYU_RM = ""
            ' This field is assigned the number 0 rather than a named member of genmHinSyuBnr, so
            ' it starts at whichever member holds that value.
            Me.HIN_SYU_BNR = 0
            Me.KAZEI_RM = "" '2018/03/28

            '*** 入荷数　追加*** 2013/01/15
            Me.NyuukaCnt = 0
            Me.NyuukaInsu = 0
            Me.NyuukaJur = 0
            Me.NyuukaNagasa = 0
            Me.NyuukaKin = 0

            '***↓↓ 品名マスタ参照　2020/05/22 ***
            Me.Hin_JIGYOU_CD = ""
            ' The item-master copies start at fixed values: MarumeJis for the weight rounding
            ' flag, Normal for lots, NotNeed for stock and KanriSur for quantity control.
            ' Hin_SYOKEIHI_FL is a plain Integer and starts at 0.
            Me.Hin_SYOKEIHI_FL = 0
            Me.Hin_JUR_HSU_FL = FKDef.genmJurHsuFl.MarumeJis
            Me.Hin_KAZEI_SIRCD = ""
            Me.Hin_LOT_FL = FKDef.genmLotFl.Normal
            Me.Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.NotNeed
            Me.Hin_SUR_KANRI_KBN = FKDef.genmSurKanriKbn.KanriSur
            '***↑↑ 品名マスタ参照　2020/05/22 ***

            Me.Kou_HIJYU = 0
            Me.Hyo_METUKE = 0

            '***↓↓2022/10/25 前工程情報（経費の場合の入力制御で使用）
            Kei_JUR_KEI_FL = FKDef.genmJurKeiFl.NotNeed
            '***↑↑2022/10/25 前工程情報（経費の場合の入力制御で使用）

        End Sub
    End Structure

    ''' <summary>
    ''' 発注データHead情報 定義
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypHtuHd
        '--------------------------------------------------------------------------
        ' HTU_DAT:発注データ: 業務データ
        '--------------------------------------------------------------------------
        Dim KAISYA_CD As String             ' 会社コード
        ''' <summary>
        ''' The header's JDATA_NO and JYU_NO are separate from the same-named fields in each row.
        ''' Nothing in these structures keeps a row's values equal to the header's.
        ''' </summary>
        Dim HDATA_NO As Integer             ' 発注データNO
        Dim HTU_NO As String                ' 発注番号
        Dim JDATA_NO As Integer             ' 受注データNO
        Dim JYU_NO As String                ' 受注番号
        Dim SETL_YMD As String              ' 完了日(発注日)
        Dim DEN_YMD As String               ' 作成日
        Dim NOUKI_YMD As String             ' 納期
        Dim TIKU_CD As String               ' 地区コード
        Dim SIHSK_CD As String              ' 仕入先コード
        Dim SIRSK_CD As String              ' 発注先コード
        Dim SIRSK_NM1 As String             ' 発注先名１
        Dim SIRSK_NM2 As String             ' 発注先名２
        Dim GOTANTOU As String              ' 御担当
        Dim KAKOU_FL As FKDef.genmKakouFl   ' 加工区分
        Dim GENKAKE_FL As FKDef.genmGenKakeFl       ' 現金掛け区分（1:掛　2:現金）
        Dim HTU_STATE As FKDef.genmHtuState         ' １：見積、２：発注
        Dim TAX_PROC_FL As FKDef.genmTaxProcFl      ' 税処理区分
        Dim TAN_CD As String              ' 担当者コード
        Dim BUKA_CD As String               ' 事業部コード
        Dim JIGYOU_CD As String             ' 事業コード
        Dim PROJ_CD As String               ' プロジェクトコード
        Dim KENMEI As String                ' 件名
        Dim CHOKUSO_CD As String            ' 直送先コード
        Dim CHOKUSO_NM1 As String           ' 直送先名
        Dim CHOKUSO_NM2 As String           ' 直送先名付属
        Dim POST_NO As String               ' 直送先郵便番号
        Dim ADR1 As String                  ' 直送先住所１
        Dim ADR2 As String                  ' 直送先住所２
        Dim TELNO As String                 ' 直送先電話番号
        Dim TEKI_CD As String               ' 摘要コード
        Dim TEKI_NM1 As String              ' 摘要名１
        Dim TEKI_NM2 As String              ' 摘要名２
        Dim MEMO As String                  ' メモ
        Dim FILE_PATH As String            ' 画像ファイルパス
        Dim CHECK_FL As Integer             ' チェック済区分
        Dim DENHA_FL As Integer             ' 電波処理区分
        Dim IMPORT_FL As Integer            ' インポート区分
        Dim TRK_YMD As String               ' 登録日時(YYYYMMDD)
        Dim MNT_YMD As String               ' 変更日時(YYYYMMDD)
        Dim CHG_YMD As String               ' 処理日時(YYYYMMDD)
        Dim INPMAN As String                ' 入力担当者

        '*** ローカルでの使用項目 ***
        Dim CNTER As Integer                        '空行カウンターセット用
        Dim CNTER_Jyu As Integer                        '受注データNo参照用
        ''' <summary>
        ''' Initialize sets KNG_HSU_FL and TAX_HSU_FL to their Down member, so a new header starts
        ''' with both rounding flags in the same mode.
        ''' </summary>
        Dim KNG_HSU_FL As FKDef.genmKngHsuFl         '金額端数フラグ
        Dim TAX_HSU_FL As FKDef.genmTaxHsuFl        '消費税端数区分 FKDef参照

        ' 仕入参照用変数
        Dim CNTER_Sir As Integer                    '取引先での参照用

        ''' <summary>
        ''' Bd holds gtypHtuBd values, not references, so a row read from the list is a copy. To
        ''' change a row, read it into a variable, change the copy and assign it back to the same
        ''' index. Writing Bd(i).SUR = x does not compile for a structure element. Copying the
        ''' header copies only the list reference, so both copies see and change the same rows.
        ''' </summary>
        Dim Bd As List(Of gtypHtuBd)
        Dim KousinSiji As enmKouSiji                ' 更新指示
        Dim TIKU_NM As String               ' 地区名
        Dim SIRSK_RM As String              ' 発注先名略称
        Dim TAN_RM As String                ' 担当者名
        Dim JIGYOU_RM As String             ' 事業部名
        Dim INPMAN_RM As String             ' 入力担当者名称

        ''' <summary>
        ''' Max_HMEI_SEQ starts at 0 and is kept apart from the rows. Nothing in this structure
        ''' updates it when rows are added to or removed from Bd.
        ''' </summary>
        Dim Max_HMEI_SEQ As Integer          ' 最終明細SEQ番号

        Public Sub Initialize()
            '---------------------------------------------------------------------------
            '   機能：変数初期処理
            '   戻値：なし
            '---------------------------------------------------------------------------
            Me.KAISYA_CD = ""
            Me.HDATA_NO = 0
            Me.HTU_NO = ""
            Me.JDATA_NO = 0
            Me.JYU_NO = ""
            Me.SETL_YMD = ""
            Me.DEN_YMD = ""
            Me.NOUKI_YMD = ""
            Me.TIKU_CD = ""
            Me.SIHSK_CD = ""
            Me.SIRSK_CD = ""
            Me.SIRSK_NM1 = ""
            Me.SIRSK_NM2 = ""
            Me.GOTANTOU = ""
            ' A new header starts its four enum flags at Sir, Kake, Htu and SeiqSoto respectively.
            Me.KAKOU_FL = FKDef.genmKakouFl.Sir
            Me.GENKAKE_FL = FKDef.genmGenKakeFl.Kake
            Me.HTU_STATE = FKDef.genmHtuState.Htu
            Me.TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto
            Me.TAN_CD = ""
            Me.BUKA_CD = ""
            Me.JIGYOU_CD = ""
            Me.PROJ_CD = ""
            Me.KENMEI = ""
            Me.CHOKUSO_CD = ""
            Me.CHOKUSO_NM1 = ""
            Me.CHOKUSO_NM2 = ""
            Me.POST_NO = ""
            Me.ADR1 = ""
            Me.ADR2 = ""
            Me.TELNO = ""
            Me.TEKI_CD = ""
            Me.TEKI_NM1 = ""
            Me.TEKI_NM2 = ""
            Me.MEMO = ""
            Me.FILE_PATH = ""
            Me.CHECK_FL = 0
            Me.DENHA_FL = 0
            Me.IMPORT_FL = 0
            Me.TRK_YMD = ""
            Me.MNT_YMD = ""
            Me.CHG_YMD = ""
            Me.INPMAN = ""
            Me.CNTER = -1
            Me.CNTER_Jyu = -1
            Me.KNG_HSU_FL = FKDef.genmKngHsuFl.Down '金額端数フラグ
            Me.TAX_HSU_FL = FKDef.genmTaxHsuFl.Down '消費税端数フラグ 2013/01/15
            Me.CNTER_Sir = -1
            ' Initialize always builds a new list. Calling it on a header that already has rows
            ' leaves that header empty, while any earlier copy of the header still holds the old
            ' list and its rows.
            Me.Bd = New List(Of gtypHtuBd)
            Me.Bd.Clear()
            Me.KousinSiji = enmKouSiji.Skip

            Me.TIKU_NM = ""
            Me.SIRSK_RM = ""
            Me.TAN_RM = ""
            Me.JIGYOU_RM = ""
            Me.INPMAN_RM = ""

            Me.Max_HMEI_SEQ = 0
        End Sub
    End Structure

    Public Structure gtypSearch
        '***** 発注データHead Method00検索条件 *****
        Dim HDataNo_Fr As Integer             ' 発注データNO(From
        ''' <summary>
        ''' Ranges come as From/To pairs. Initialize leaves numeric bounds at 0 and text bounds
        ''' empty, so an untouched pair carries no range values.
        ''' </summary>
        Dim HDataNo_To As Integer             ' 発注データNO(To
        Dim HtuNo_Fr As String                ' 発注番号(From
        Dim HtuNo_To As String                ' 発注番号(To
        ''' <summary>
        ''' KakouFl, HtuState and ImportFl are plain Integers here, not the enum types used on the
        ''' header. Initialize sets each to -1, which keeps the starting value apart from a flag
        ''' value of 0.
        ''' </summary>
        Dim KakouFl As Integer               ' 加工区分
        Dim HtuState As Integer             ' 発状態
        Dim JDataNo_Fr As Integer             ' 受注データNO(From
        Dim JDataNo_To As Integer             ' 受注データNO(To
        Dim JyuNo_Fr As String                ' 受注番号(From
        Dim JyuNo_To As String                ' 受注番号(To
        Dim SihskCd As String                ' 仕入先コード
        Dim SirskCd As String                ' 発注先コード
        Dim TanCd As String                ' 担当者コード
        Dim DenYmd_Fr As String                ' 作成日(From
        Dim DenYmd_To As String                ' 作成日(To
        Dim Inpman As String                ' 入力担当者コード
        ''' <summary>
        ''' OrderBy holds the ordering clause as raw text, which Initialize leaves empty.
        ''' </summary>
        Dim OrderBy As String                ' ORDER BY文
        Dim ImportFl As Integer                  ' Importフラグ　追加　2013/01/17
        Dim Trk_Ymd_Fr As String             ' 登録日(From)
        Dim Trk_Ymd_To As String             ' 登録日(To)

        Public Sub Initialize()
            '---------------------------------------------------------------------------
            '   機能：変数初期処理
            '   戻値：なし
            '---------------------------------------------------------------------------
            Me.HDataNo_Fr = 0
            Me.HDataNo_To = 0
            Me.HtuNo_Fr = ""
            Me.HtuNo_To = ""
            Me.KakouFl = -1
            Me.HtuState = -1
            Me.JDataNo_Fr = 0
            Me.JDataNo_To = 0
            Me.JyuNo_Fr = ""
            Me.JyuNo_To = ""
            Me.SihskCd = ""
            Me.SirskCd = ""
            Me.TanCd = ""
            Me.DenYmd_Fr = ""
            Me.DenYmd_To = ""
            Me.Inpman = ""
            Me.OrderBy = ""
            Me.ImportFl = -1
            Me.Trk_Ymd_Fr = ""
            Me.Trk_Ymd_To = ""

        End Sub
    End Structure

    ''' <summary>
    ''' typSaiban has no Initialize, so a new value starts with every field at 0, including
    ''' SAIBANHOU at its 0 member. Being Private, it can be used only inside this class.
    ''' </summary>
    Private Structure typSaiban
        Dim DATA_NO As Integer             ' データNO
        Dim SAIBANHOU As FKDef.genmSaibanHou             ' 採番方法
        Dim DEN_NO As Integer              ' 伝票番号
        Dim MIN_NO As Integer              ' 採番の最小値
        Dim MAX_NO As Integer              ' 採番の最大値
    End Structure

    ''' <summary>
    ''' 更新指示コード
    ''' </summary>
    Public Enum enmKouSiji
        ''' <summary>
        ''' Del is the only negative code, so a sign test separates deletion from the other codes.
        ''' Skip is 0, which makes it the value of any enmKouSiji field left unset.
        ''' </summary>
        Del = -1       ' 削除
        Skip = 0       ' 更新しない
        Add = 1        ' 追加
        Upd = 2        ' 更新
    End Enum

End Class
