' Defines the in-memory records for purchase (仕入) slips, plus two update routines that push
' goods-receipt progress into the order-detail and effective-stock tables. gtypSirHd holds one
' slip header and owns a List of gtypSirBd detail rows, and its Clone gives the original and the
' copy separate lists of copied rows. gtypSearch carries slip search criteria. The private
' structures and the enum carry working data between steps. The two public functions each take
' "HDATA_NO,HMEI_SEQ" strings and run SQL through m_Com01 for the company in gstrKaiCd. The R32
' routine reads the D22.NYUUKA_FL values that the D22 routine writes, so it reflects new receipts
' only when run after it.
Imports System.Text
Partial Public Class CLS_D31_Sir

#Region "構造体定義"
    ''' <summary>
    ''' One purchase detail row. The first block mirrors detail columns; the fields after the marker
    ''' comment are working or lookup values kept only for the screen and processing. Every field is
    ''' a value type, enum or string, so a member-wise copy does not share a mutable object with the
    ''' source.
    ''' </summary>
    Structure gtypSirBd
        Dim DelChk As Boolean
        Dim MEI_SEQ As Integer          '仕入明細Seq
        Dim LINE_NO As Integer          '行NO
        Dim DENKU_CD As String          '伝区CD
        Dim JDATA_NO As Integer         '受注データNO
        Dim JYU_NO As String            '受注No
        Dim JMEI_SEQ As Integer         '受注明細SEQ
        Dim JLINE_NO As Integer         '受注行NO
        Dim HDATA_NO As Integer         '発注データNO
        Dim HTU_NO As String            '発注No
        Dim CNTER_Htu As Integer        '発注カウンター
        Dim HMEI_SEQ As Integer         '発注明細SEQ
        Dim HLINE_NO As Integer         '発注行NO
        Dim UDATA_NO As Integer         '売上データNO
        Dim UMEI_SEQ As Integer         '売上明細SEQ
        Dim SOUKO_CD As String          '倉庫CD
        Dim HIN_CD As String            '品CD
        Dim LOT_RENBAN As Integer       'ロット連番
        Dim LOT_NO As String            'ロットNo
        Dim SUNPOU_1 As Decimal         '寸法1
        Dim SUNPOU_2 As Decimal         '寸法2
        Dim SUNPOU_3 As Decimal         '寸法3
        Dim SUNPOU_4 As Decimal         '寸法4
        Dim KOUSA_1_P As Decimal        '公差(1)上限
        Dim KOUSA_1_N As Decimal        '公差(1)下限
        Dim KOUSA_2_P As Decimal        '公差(2)上限
        Dim KOUSA_2_N As Decimal        '公差(2)下限
        Dim KOUSA_3_P As Decimal        '公差(3)上限
        Dim KOUSA_3_N As Decimal        '公差(3)下限
        Dim KOUSA_4_P As Decimal        '公差(4)上限
        Dim KOUSA_4_N As Decimal        '公差(4)下限
        Dim HIN_NM1 As String           '品名1
        Dim KIKAKU As String            '規格
        Dim HIN_SYU_CD As String        '品種CD
        Dim KOUSEIHIN_FL As genmKanseihinFl 'コア品フラグ(1-仮登録 2-ジャスト型番以外)
        Dim SET_OYAKO_FL As genmSetOyakoFl 'セット親子フラグ
        Dim KAZEI_CD As String          '課税CD
        Dim ZEIRIT As Integer           '税率
        Dim G_TANKA_KBN As String       '原単価区分
        Dim TANI_JUR As Decimal         '単位重量
        Dim SUR As Decimal              '数量
        Dim SIR_NAGASA As Decimal       '仕入長さ
        Dim INSU As Decimal             '員数
        Dim SUR_TANI_NM As String       '数量単位名
        Dim JUR As Decimal              '重量
        Dim TANKA As Decimal            '単価
        Dim SUR_TANKA_ZEIOFF As Decimal '数量単価（税抜）
        Dim JUR_TANKA_ZEIOFF As Decimal '重量単価（税抜）
        Dim KIN As Decimal              '金額
        Dim ZEIOFF As Decimal           '金額(税抜)
        Dim ZEI As Decimal              '税額
        Dim IKKATUZEI As Decimal        '一括税額
        Dim KAIK_IKKATUZEI As Decimal   '今回買掛一括税額
        Dim MIHA_IKKATUZEI As Decimal   '今回未払一括税額
        Dim BIKOU As String             '備考
        Dim MILL_NO As String           'ミルNo
        Dim SEI_DATA_NO As Integer      '製作データNo
        Dim CHECK_MK As Integer         'チェックマーク
        Dim CHOKUSO_FL As Integer       '直送フラグ
        Dim TRK_YMD As String           '登録日付
        Dim MNT_YMD As String           '最終更新日付
        Dim CHG_YMD As String           '変更日付
        Dim INPMAN As String            '入力担当者
        ''' <summary>
        ''' Starts at -1 from Initialize rather than 0, the same as CNTER_Htu.
        ''' </summary>
        Dim CNTER As Integer            'カウンター

        '以下DB項目ではなく処理上保持が必要についかした項目
        Dim HMeiNoukiYmd As String      '発注明細納期日付
        Dim HtuInsu As Decimal          '有効在庫管理区分が有効の発注明細の発注納品量
        Dim HtuJur As Decimal           '有効在庫管理区分が有効の発注明細の発注納品重量
        Dim HtuNagasa As Decimal        '有効在庫管理区分が有効の発注明細の発注納品長さ
        Dim HtuKin As Decimal           '有効在庫管理区分が有効の発注明細の発注納品金額
        Dim NYUUKA_FL As genmNyuukaFl   '入荷フラグ
        Dim NyuukaCnt_Other As Integer  '入荷データのカウンター
        Dim NyuukaInsu_Other As Decimal '入荷データの数量(入荷画面で明細にないからと減額されていてもその数量)
        Dim NyuukaJur_Other As Decimal  '入荷データの重量(入荷画面で明細にないからと減額されていてもその重量)
        Dim NyuukaNagasa_Other As Decimal '入荷データの長さ(入荷画面で明細にないからと減額されていてもその長さ)
        Dim NyuukaKin_Other As Decimal  '入荷データの金額(入荷画面で明細にないからと減額されていてもその金額)
        Dim LotUriCnt As Integer        'ロット(在庫)が売上されているかのCnt(0:売上無し　それ以降：売上有り)
        Dim LotNskCnt As Integer        'ロット(在庫)を在庫調整された数量があるか否かのCnt
        Dim LotCutCnt As Integer        'ロット(在庫)を切板倉庫移動されているかのCnt
        Dim LotPrdCnt As Integer        'ロット(在庫)を製品倉庫移動されているかのCnt
        Dim LotMacCnt As Integer        '保証書マクロを生成したか
        Dim TANKA_UPD_FL As genmTankaUpdFl '手入力フラグ(単価)
        Dim KousinSiji As enmKouSiji    '更新指示・・・画面→データベース更新
        Dim DENKU_RM As String          '伝区略名
        Dim SOUKO_RM As String          '倉支略名
        Dim Sou_JIGYOU_CD As String     '倉庫CDのJIGYOU_CD
        Dim HIN_SYU_RM As String        '品種略名
        Dim HIN_SYU_BNR As genmHinSyuBnr '品種別分類
        Dim KAZEI_RM As String          '課税略名
        Dim Hin_JIGYOU_CD As String     '品CDのJIGYOU_CD
        Dim Hin_SYOKEIHI_FL As Integer  '消耗品フラグ
        Dim Hin_JUR_HSU_FL As genmJurHsuFl '重量端数フラグ
        Dim Hin_LOT_FL As genmLotFl     'ロット管理区分
        Dim Hin_KAZEI_SIRCD As String   '課税仕入先CD
        Dim Hin_ZAIKO_YOUHI As genmZaikoYouhi '在庫用否区分
        Dim Hin_SUR_KANRI_KBN As genmSurKanriKbn '数量管理区分
        Dim Kei_JUR_KEI_FL As genmJurKeiFl  '重量計算区分
        Dim Kou_HIJYU As Decimal        '行比重
        Dim Hyo_METUKE As Decimal       '行標目付

#Region "初期化手続き"
        ''' <summary>
        ''' Puts every field at a fixed default, so that sorting bound rows never meets an unset
        ''' field. Strings become "" rather than Nothing, the counters CNTER and CNTER_Htu become
        ''' -1, and the enum flags get named defaults. Call it on each new row before filling it in.
        ''' </summary>
        Public Sub Initialize()
            'バインド分に関しては、Sortでエラーにならないようにするための初期化が必要（参照型は初期化されているが）
            '0クリアすればよいのです(５-２-０９追加)
            'HDataBase用
            DelChk = False
            MEI_SEQ = 0
            LINE_NO = 0
            DENKU_CD = ""
            JDATA_NO = 0
            JYU_NO = ""
            JMEI_SEQ = 0
            JLINE_NO = 0
            HDATA_NO = 0
            HTU_NO = ""
            CNTER_Htu = -1
            HMEI_SEQ = 0
            HLINE_NO = 0
            UDATA_NO = 0
            UMEI_SEQ = 0
            SOUKO_CD = ""
            LOT_RENBAN = 0
            LOT_NO = ""
            HIN_CD = ""
            SUNPOU_1 = 0
            SUNPOU_2 = 0
            SUNPOU_3 = 0
            SUNPOU_4 = 0
            KOUSA_1_P = 0
            KOUSA_1_N = 0
            KOUSA_2_P = 0
            KOUSA_2_N = 0
            KOUSA_3_P = 0
            KOUSA_3_N = 0
            KOUSA_4_P = 0
            KOUSA_4_N = 0
            HIN_NM1 = ""
            KIKAKU = ""
            HIN_SYU_CD = ""
            KOUSEIHIN_FL = genmKanseihinFl.Normal
            SET_OYAKO_FL = genmSetOyakoFl.Nasi
            KAZEI_CD = ""
            ZEIRIT = 0
            ' "P" is also the default TANKA_KBN in typEndTnk, so a new row and a new last-price
            ' lookup begin with the same price class.
            G_TANKA_KBN = "P"
            TANI_JUR = 0
            SUR = 0
            SIR_NAGASA = 0
            INSU = 0
            SUR_TANI_NM = ""
            JUR = 0
            TANKA = 0
            SUR_TANKA_ZEIOFF = 0
            JUR_TANKA_ZEIOFF = 0
            KIN = 0
            ZEIOFF = 0
            ZEI = 0
            IKKATUZEI = 0
            KAIK_IKKATUZEI = 0
            MIHA_IKKATUZEI = 0
            BIKOU = ""
            MILL_NO = ""
            SEI_DATA_NO = 0
            CHECK_MK = 0
            CHOKUSO_FL = 0
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            CNTER = -1
            'それ以外に画面上保持が必要で初期化が必要なもの
            HMeiNoukiYmd = ""
            HtuInsu = 0
            HtuJur = 0
            HtuNagasa = 0
            HtuKin = 0
            NYUUKA_FL = genmNyuukaFl.Mi
            NyuukaCnt_Other = 0
            NyuukaInsu_Other = 0
            NyuukaJur_Other = 0
            NyuukaNagasa_Other = 0
            NyuukaKin_Other = 0
            LotUriCnt = 0
            LotNskCnt = 0
            LotCutCnt = 0
            LotPrdCnt = 0
            LotMacCnt = 0
            TANKA_UPD_FL = genmTankaUpdFl.Nasi
            ' Skip is the default update instruction, so a freshly initialized row is not treated
            ' as something to write to the database.
            KousinSiji = enmKouSiji.Skip
            '他のテーブル情報でDBには保持していないもの
            DENKU_RM = ""
            SOUKO_RM = ""
            Sou_JIGYOU_CD = ""
            HIN_SYU_RM = ""
            HIN_SYU_BNR = 0
            KAZEI_RM = ""
            Hin_JIGYOU_CD = ""
            Hin_SYOKEIHI_FL = 0
            Hin_JUR_HSU_FL = genmJurHsuFl.MarumeJis
            Hin_KAZEI_SIRCD = ""
            Hin_ZAIKO_YOUHI = genmZaikoYouhi.NotNeed
            Hin_SUR_KANRI_KBN = genmSurKanriKbn.KanriSur
            Kou_HIJYU = 0
            Hyo_METUKE = 0
            Kei_JUR_KEI_FL = genmJurKeiFl.NotNeed
        End Sub
#End Region

        ''' <summary>
        ''' A boxed member-wise copy of the structure. Because the row holds no lists or other
        ''' mutable objects, this is enough for the detail copies that gtypSirHd.Clone builds.
        ''' </summary>
        Public Function Clone() As gtypSirBd
            Return CType(Me.MemberwiseClone, gtypSirBd)
        End Function

    End Structure
#End Region

#Region "構造体_仕入ヘッダー(1ヘッダーに対し複数ボディを持つ)"
    ''' <summary>
    ''' One purchase slip header. Its detail rows are in Bd, and screen, lookup and
    ''' settlement-schedule working values follow the database columns.
    ''' </summary>
    Structure gtypSirHd
        Dim KAISYA_CD As String         '会社CD
        Dim DATA_NO As Integer          'データNO
        Dim SETL_YMD As String          '決裁日付
        Dim MON_SIMYMD As String        '申込条件
        Dim DEN_YMD As String           '伝票日付
        Dim HAIT_YMD As String          '配達日付
        Dim TIKU_CD As String           '地区コード
        Dim DEN_NO As Integer           '伝票NO
        Dim SIHSK_CD As String          '仕返先CD
        Dim SIRSK_CD As String          '仕入先CD
        Dim SIRSK_NM1 As String         '仕入先名称1
        Dim SIRSK_NM2 As String         '仕入先名称2
        Dim GOTANTOU As String          '御担当
        Dim GENKAKE_FL As genmGenKakeFl '現金掛区分
        Dim KAKOU_FL As genmKakouFl     '仮受注区分
        Dim TAX_PROC_FL As genmTaxProcFl '税処理区分
        Dim JDATA_NO As Integer         '受注データNO
        Dim JYU_NO As String            '受注No
        Dim HDATA_NO As Integer         '発注データNO
        Dim HTU_NO As String            '発注No
        Dim UDATA_NO As Integer         '売上データNO
        Dim TAN_CD As String            '担当者CD
        Dim BUKA_CD As String           '部課CD
        Dim JIGYOU_CD As String         '事業所CD
        Dim PROJ_CD As String           'PJコード
        Dim KENMEI As String            '件名
        Dim CHOKUSO_CD As String        '直送先CD
        Dim CHOKUSO_NM1 As String       '直送先名称1
        Dim CHOKUSO_NM2 As String       '直送先名称２
        Dim POST_NO As String           '郵便番号
        Dim ADR1 As String              '住所１
        Dim ADR2 As String              '住所２
        Dim TELNO As String             '電話番号
        Dim SIME_YMD As String          '〆日付
        Dim KEIJO_FL As genmKeijoFl     '計上フラグ
        Dim TEKI_CD As String           '摘要コード
        Dim TEKI_NM1 As String          '摘要名称1
        Dim TEKI_NM2 As String          '摘要名称２
        Dim MEMO As String              'MEMO
        Dim FILE_PATH As String         '出力ファイル格納フォルダパス
        Dim CHECK_FL As Integer         'チェックフラグ
        Dim DEN_FL As Integer           '伝票フラグ
        Dim TENSO_FL As genmTensoFl     '転送フラグ
        Dim SIH_FL As Integer           '仕返しフラグ
        Dim IMPORT_FL As Integer        '取込フラグ
        Dim TRK_YMD As String           '登録日付
        Dim MNT_YMD As String           '最終更新日付
        Dim CHG_YMD As String           '変更日付
        Dim INPMAN As String            '入力担当者
        Dim CNTER As Integer            'カウンター
        Dim CNTER_Htu As Integer        '発注カウンター
        Dim CNTER_Jyu As Integer        '受注カウンター
        Dim KNG_HSU_FL As genmKngHsuFl  '金額端数フラグ
        Dim TAX_HSU_FL As genmTaxHsuFl  '消費税端数処理区分
        Dim CNTER_Sir As Integer        '仕入カウンター
        ''' <summary>
        ''' The detail rows of this header. Initialize creates the list, and Clone replaces it on
        ''' both the source and the copy.
        ''' </summary>
        Dim Bd As List(Of gtypSirBd)
        Dim KousinSiji As enmKouSiji    '更新指示・・・画面→データベース更新
        Dim URI_CNTER As Integer        '売上データ数
        Dim TIKU_NM As String           '地区名
        Dim SIRSK_RM As String          '仕入先略名
        Dim TAN_RM As String            '担当者略名
        Dim JIGYOU_RM As String         '事業所略名
        Dim INPMAN_RM As String         '入力担当者名
        '外部出力
        Dim Max_MEI_SEQ As Integer      '仕入明細の最大Seq 仕入入力画面で明細を増やすのに必要

#Region "伝票出力用"
        ''' <summary>
        ''' Defaults to None in Initialize; DeleteOnly and ReMake are the other choices in
        ''' enmAutoMakeKesaiYotei.
        ''' </summary>
        Dim AutoMake_KesaiYoteiData As enmAutoMakeKesaiYotei   '仕入データの仮登録に対し、決裁予定表データを自動作成するか

        '仕入入力(一覧2)(発注データから自動作成)
        Dim GokeiKin_for_KesaiYoteiData As Decimal
        Dim UtiKaikKin_for_KesaiYoteiData As Decimal   '内20 買掛金額 今回の仕入で、未払額にならなかった分
        Dim UtiMihaKin_for_KesaiYoteiData As Decimal '内21 未払金額 未払残ってる金額
        ''' <summary>
        ''' An embedded structure from the Kaisyu master class, reset together with the header by
        ''' Initialize.
        ''' </summary>
        Dim KaisyuMstRec As CLS_M23_Kaisyu.gtypKaisyu
#End Region

#Region "初期化手続き"
        ''' <summary>
        ''' Resets the header to its defaults: empty strings, the CNTER counters and URI_CNTER at
        ''' -1, and named enum defaults. It always gives Bd a fresh empty list. Clone reads
        ''' Bd.Count, so Initialize must run before Clone, or Bd is Nothing and Clone throws.
        ''' </summary>
        Public Sub Initialize()
            KAISYA_CD = ""
            DATA_NO = 0
            SETL_YMD = ""
            MON_SIMYMD = ""
            DEN_YMD = ""
            HAIT_YMD = ""
            TIKU_CD = ""
            DEN_NO = 0
            SIHSK_CD = ""
            SIRSK_CD = ""
            SIRSK_NM1 = ""
            SIRSK_NM2 = ""
            GOTANTOU = ""
            GENKAKE_FL = genmGenKakeFl.Kake
            KAKOU_FL = genmKakouFl.Sir
            TAX_PROC_FL = genmTaxProcFl.SeiqSoto
            JDATA_NO = 0
            JYU_NO = ""
            HDATA_NO = 0
            HTU_NO = ""
            UDATA_NO = 0
            TAN_CD = ""
            BUKA_CD = ""
            JIGYOU_CD = ""
            PROJ_CD = ""
            KENMEI = ""
            CHOKUSO_CD = ""
            CHOKUSO_NM1 = ""
            CHOKUSO_NM2 = ""
            POST_NO = ""
            ADR1 = ""
            ADR2 = ""
            TELNO = ""
            SIME_YMD = ""
            KEIJO_FL = genmKeijoFl.Mi
            TEKI_CD = ""
            TEKI_NM1 = ""
            TEKI_NM2 = ""
            MEMO = ""
            FILE_PATH = ""
            CHECK_FL = 0
            DEN_FL = 0
            TENSO_FL = genmTensoFl.Mi
            SIH_FL = 0
            IMPORT_FL = 0
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            CNTER = -1
            CNTER_Htu = -1
            CNTER_Jyu = -1
            KNG_HSU_FL = genmKngHsuFl.Down
            TAX_HSU_FL = genmTaxHsuFl.Down
            CNTER_Sir = -1
            ' A new list instance, so the header never keeps rows from an earlier slip or shares
            ' them with another header.
            Bd = New List(Of gtypSirBd)
            Bd.Clear()
            KousinSiji = enmKouSiji.Skip
            URI_CNTER = -1
            TIKU_NM = ""
            SIRSK_RM = ""
            TAN_RM = ""
            JIGYOU_RM = ""
            INPMAN_RM = ""
            Max_MEI_SEQ = 0
            AutoMake_KesaiYoteiData = enmAutoMakeKesaiYotei.None
            GokeiKin_for_KesaiYoteiData = 0
            UtiKaikKin_for_KesaiYoteiData = 0
            UtiMihaKin_for_KesaiYoteiData = 0
            ' Called directly on the field, so it resets the embedded record inside this header
            ' rather than a temporary copy.
            KaisyuMstRec.Initialize()
        End Sub
#End Region

        ''' <summary>
        ''' Makes a copy whose Bd list is separate from the original's. The header fields are copied
        ''' member-wise, which at first leaves both headers pointing at one list. Every row is then
        ''' copied twice into two new lists. The source keeps one list (for sorting) and the copy
        ''' gets the other (for restoring). As a result, deleting rows through binding on one side
        ''' leaves the other side intact. Because it assigns Me.Bd, calling Clone also changes the
        ''' instance it is called on.
        ''' </summary>
        Public Function Clone() As gtypSirHd
            ' At this point wRec.Bd and Me.Bd are still the same List object. The lines below
            ' separate them.
            Dim wRec As gtypSirHd = CType(Me.MemberwiseClone, gtypSirHd)

            'バインドによる削除で、バックアップも削除されるので、いったん、個々の配列（要素が参照型の場合はディープコピーが必要）でコピー
            'ただし、ヘッダーのバックアップを２次保存していないので、バックアップを第１のコピーとする
            Dim wDetailBkup As New List(Of gtypSirBd)
            Dim wDetail As New List(Of gtypSirBd)

            ' If Bd has 0 rows, this loop does nothing and both sides end up with new empty lists.
            For wCnt As Integer = 0 To Me.Bd.Count - 1

                '2-16-05追加
                wDetailBkup.Add(Me.Bd(wCnt).Clone)
                wDetail.Add(Me.Bd(wCnt).Clone)
            Next

            ' Assigning to Me.Bd changes the caller's variable only if Clone was called on that
            ' variable. If it was called on a copy, such as a value returned from a list indexer,
            ' only the copy changes.
            Me.Bd = wDetailBkup       'ソート用(第１の配列)
            ' Rows added to or removed from the clone's list never appear in the source's list,
            ' and the reverse also holds.
            wRec.Bd = wDetail         '元に戻す用(第２の配列)

            Return wRec
        End Function

    End Structure
#End Region

#Region "構造体_検索用"
    ''' <summary>
    ''' Search criteria for purchase slips: ranges with _Fr and _To bounds, single codes, a sort
    ''' clause and flags.
    ''' </summary>
    Structure gtypSearch
        Dim DataNo_Fr As Integer    '仕入_DATA_NO_Fr
        Dim DataNo_To As Integer    '仕入_DATA_NO_To
        Dim DenNo_Fr As String     '仕入_DEN_NO_Fr
        Dim DenNo_To As String     '仕入_DEN_NO_To
        Dim GenkakeFl As genmGenKakeFl  '現金掛区分
        Dim KakouFl As Integer          '仮受注区分
        Dim HDataNo_Fr As Integer   '仕入_HDATA_NO_Fr
        Dim HDataNo_To As Integer   '仕入_HDATA_NO_To
        Dim HtuNo_Fr As String    '仕入_HTU_NO_Fr
        Dim HtuNo_To As String    '仕入_HTU_NO_To
        Dim JDataNo_Fr As Integer        '仕入_JDATA_NO_Fr
        Dim JDataNo_To As Integer        '仕入_JDATA_NO_To
        Dim JyuNo_Fr As String    '仕入_JYU_NO_Fr
        Dim JyuNo_To As String    '仕入_JYU_NO_To
        Dim SihskCd As String      '仕入_SIHSK_CD
        Dim SirskCd As String      '仕入_SIRSK_CD
        Dim TanCd As String        '仕入_TAN_CD
        Dim DenYmd_Fr As String    '仕入_DEN_YMD_Fr
        Dim DenYmd_To As String    '仕入_DEN_YMD_To
        Dim SimeYmd_Fr As String   '仕入_SIME_YMD_Fr
        Dim SimeYmd_To As String   '仕入_SIME_YMD_To
        Dim Inpman As String       '仕入_INPMAN
        Dim DenkuCd As String      'Frmは'仕入_DENKU_CD 明細のWhereで使用する（Fromは設定しない）
        Dim OrderBy As String      '仕入_ORDER_BY
        Dim ImportFl As Integer    '仕入_IMPORT_FL MAX:1
        Dim Trk_Ymd_Fr As String          '仕入_TRK_YMD_Fr
        Dim Trk_Ymd_To As String          '仕入_TRK_YMD_To
        ''' <summary>
        ''' Strings become "", numeric ranges become 0, and KakouFl and ImportFl become -1, a value
        ''' that cannot be confused with the flag values 0 and 1.
        ''' </summary>
        Public Sub Initialize()
            DataNo_Fr = 0                '仕入_DATA_NO_Fr
            DataNo_To = 0                '仕入_DATA_NO_To
            DenNo_Fr = ""               '仕入_DEN_NO_Fr
            DenNo_To = ""               '仕入_DEN_NO_To
            GenkakeFl = genmGenKakeFl.None  '現金掛区分
            KakouFl = -1        '仮受注区分
            HDataNo_Fr = 0               '仕入_HDATA_NO_Fr
            HDataNo_To = 0               '仕入_HDATA_NO_To
            HtuNo_Fr = ""              '仕入_HTU_NO_Fr
            HtuNo_To = ""              '仕入_HTU_NO_To
            JDataNo_Fr = 0                   '仕入_JDATA_NO_Fr
            JDataNo_To = 0                   '仕入_JDATA_NO_To
            JyuNo_Fr = ""             '仕入_JYU_NO_Fr
            JyuNo_To = ""             '仕入_JYU_NO_To
            SihskCd = ""                '仕入_SIHSK_CD
            SirskCd = ""                '仕入_SIRSK_CD
            TanCd = ""                  '仕入_TAN_CD
            DenYmd_Fr = ""              '仕入_DEN_YMD_Fr
            DenYmd_To = ""              '仕入_DEN_YMD_To
            SimeYmd_Fr = ""             '仕入_SIME_YMD_Fr
            SimeYmd_To = ""             '仕入_SIME_YMD_To
            Inpman = ""                 '仕入_INPMAN
            DenkuCd = ""                'Frmは'仕入_DENKU_CD 明細のWhereで使用する（Fromは設定しない）
            OrderBy = ""                '仕入_ORDER_BY
            ImportFl = -1   'MAX:1
            Trk_Ymd_Fr = ""             '仕入_TRK_YMD_Fr
            Trk_Ymd_To = ""             '仕入_TRK_YMD_To
        End Sub
    End Structure
#End Region

#Region "NYUUKAから発生した受注・売上に関する構造体(トランで発生する内間で情報伝達する構造体)"
    ''' <summary>
    ''' Working totals for one collection (回収) schedule record, for D09_KAISYU. KAISYU_KIN is
    ''' accumulated during a transaction, and UTI_KAIK_KIN and UTI_MIHA_KIN split that amount into
    ''' payable and unpaid parts.
    ''' </summary>
    Private Structure typKaisyuYotei
        'D09_KAISYU用
        Dim KAISYA_CD As String         '会社CD
        Dim SIHSK_CD As String          '仕返先CD
        Dim DATA_NO As Integer          'データNO
        Dim SIME_YMD As String          '〆日付
        Dim KAISYU_YMD As String        '回収日付
        Dim KAISYU_SYU_FL As genmKaisyuSyuFl '回収種別フラグ
        Dim KAISYU_KIN As Decimal       '回収金額(トランの間に累加されるフィールド)
        'DB以外の表現として持つもの
        Dim UTI_KAIK_KIN As Decimal     '内19 回収金額 今回の仕入で、未払額にならなかった分
        Dim UTI_MIHA_KIN As Decimal     '内20 回収金額 未払残ってる金額
        Sub Initialize()
            KAISYA_CD = ""
            SIHSK_CD = ""
            DATA_NO = 0
            SIME_YMD = ""
            KAISYU_YMD = ""
            KAISYU_SYU_FL = genmKaisyuSyuFl.Nasi
            KAISYU_KIN = 0
            UTI_KAIK_KIN = 0
            UTI_MIHA_KIN = 0
        End Sub
    End Structure
#End Region

#Region "NYUUKAから発生した決裁予定表データ作成or削除を知らせるenum"
    ''' <summary>
    ''' The members have the implicit values None = 0, DeleteOnly = 1 and ReMake = 2. gtypSirHd
    ''' carries this value so the settlement schedule data can be deleted only, or deleted and
    ''' rebuilt.
    ''' </summary>
    Enum enmAutoMakeKesaiYotei As Integer
        None                '自動的には、なにもしない
        DeleteOnly          '自動的に削除指令したい
        ReMake              '自動的に削除して再作成　Ｄ１４データをバッチ班を使用して削除してから新規作成(D13_KESAIがすでに作成されていても更新"
    End Enum
#End Region

#Region "倉庫マスタの最終単価を取得"
    ''' <summary>
    ''' Holds a last purchase price lookup by company, supplier and item, with the price class,
    ''' price, tax rate and purchase date.
    ''' </summary>
    Private Structure typEndTnk
        Dim KAISYA_CD As String         '会社CD
        Dim SIRSK_CD As String          '仕入先CD
        Dim HIN_CD As String            '品CD
        Dim TANKA_KBN As String         '単価区分
        Dim TANKA As Decimal            '単価
        Dim ZEIRIT As Integer           '税率
        Dim ENDS_TNK_NUKI As Decimal    '単価(単価込み)
        Dim ENDS_DAY As String          '仕入日付
        Sub Initialize()
            KAISYA_CD = ""
            SIRSK_CD = ""
            HIN_CD = ""
            TANKA_KBN = "P"
            TANKA = 0
            ZEIRIT = 0
            ENDS_TNK_NUKI = 0
            ENDS_DAY = ""
        End Sub
    End Structure
#End Region

#Region "入荷の際仕入入荷データと発注明細のCntを調べる構造体"
    ''' <summary>
    ''' Collects, for one order (HDATA_NO), its counter and the detail sequence numbers involved in
    ''' a receipt. CNTER starts at -1, as the row counters do.
    ''' </summary>
    Private Structure typHtuUpd
        Dim HDATA_NO As Integer
        Dim CNTER As Integer
        Dim HMEI_SEQ As List(Of Integer)
        Sub Initialize()
            HDATA_NO = 0
            CNTER = -1
            ' A new list per Initialize, so two typHtuUpd values never share a list of sequence
            ' numbers.
            HMEI_SEQ = New List(Of Integer)
            HMEI_SEQ.Clear()
        End Sub
    End Structure
#End Region

#Region "発注データの入荷区分更新"
    ''' <summary>
    ''' Recomputes NYUUKA_FL on order detail rows (D22_HTU_BD) in two passes. Each list entry is
    ''' "HDATA_NO,HMEI_SEQ", and an HMEI_SEQ of 0 means every detail row of that order. It returns 0
    ''' on success or on an empty list, and -255 after any failure, with the reason in PO_ErrMsg. On
    ''' an empty list, PO_ErrMsg is left untouched. The statements run one at a time, and this
    ''' method does not roll back earlier statements when a later one fails.
    ''' </summary>
    Public Function clsSirUpdate_D22_HTU_BD_NYUUKA_FL(ByVal PI_HDataMeiSeq As List(Of String), ByRef PO_ErrMsg As String) As Integer

        Dim wErr As Integer
        ' Preset to the failure value, so every Exit Try or caught exception before the final
        ' assignment returns -255.
        clsSirUpdate_D22_HTU_BD_NYUUKA_FL = -255
        Dim wSql As New System.Text.StringBuilder

        Try
            If PI_HDataMeiSeq.Count = 0 Then
                clsSirUpdate_D22_HTU_BD_NYUUKA_FL = 0
                Exit Try
            Else
                PO_ErrMsg = ""
            End If

            'HDATA_NO -> 発注_HDATA_NO
            'HMEI_SEQ -> 発注_HMEI_SEQ
            'SIR_INSU -> 仕入数量の総和

            For wCnt As Integer = 0 To PI_HDataMeiSeq.Count - 1

                ' First pass: set the flag of every targeted row back to 0. The second pass joins
                ' only rows that have receipt records, so without this reset a row whose receipts
                ' were all removed would keep its old flag.
                Dim wAryStr() As String
                ' An entry without a comma makes wAryStr(1) fail. The Catch then reports the error
                ' and the method returns -255, as it does for a non-numeric part that CInt cannot
                ' convert.
                wAryStr = PI_HDataMeiSeq(wCnt).Split(","c)   'HDATA_NOとHMEI_SEQの前後モノはセットで指定済

                '発注データの入荷区分をいったんデフォルト値に設定
                wSql.Length = 0
                wSql.AppendLine("UPDATE D22_HTU_BD SET NYUUKA_FL =" & 0 & " ")
                wSql.AppendLine("WHERE ")
                wSql.AppendLine("HDATA_NO =" & CInt(wAryStr(0)) & " AND  ")
                ' The HMEI_SEQ condition is added only when it is non-zero. For "15,0", every row
                ' of order 15 is reset.
                If CInt(wAryStr(1)) <> 0 Then
                    wSql.AppendLine("HMEI_SEQ =" & CInt(wAryStr(1)) & " AND  ")
                End If
                ' Single quotes are doubled so that the company code stays inside its SQL string
                ' literal.
                wSql.AppendLine("KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "' ")

                With m_Com01
                    Select Case .RunSql(wSql.ToString, wErr)
                        Case Com01Def.Com01Err.LockErr     '(ロックエラー)
                            PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした(発注ボディ入荷区分の更新)"
                            Exit Try

                        Case Com01Def.Com01Err.OK           '処理結果正常
                            ' In this pass, updating 0 rows counts as a failure, because the
                            ' target order or row should exist. This differs from the second pass.
                            If wErr = 0 Then
                                PO_ErrMsg = "更新データがありませんでした(発注ボディ入荷区分の更新)"
                                Exit Try
                            End If
                        Case Else
                            PO_ErrMsg = "発注データボディの更新に失敗しました(発注ボディ入荷区分の更新)"
                            Exit Try
                    End Select
                End With
            Next

            '発注データの標準仕入数量の総和と発注数量の大小を比較し、発注明細の入荷区分を更新
            For wCnt As Integer = 0 To PI_HDataMeiSeq.Count - 1

                ' Second pass: for each order in the list, sum SIR_INSU from D23_HTU_NYUUKA for
                ' each detail row. Each sum is compared with that row's ordered INSU, and the flag
                ' is written back.
                Dim wAryStr() As String
                wAryStr = PI_HDataMeiSeq(wCnt).Split(","c)   'HDATA_NOとHMEI_SEQの前後モノはセットで指定済

                wSql.Length = 0
                wSql.AppendLine("UPDATE D22_HTU_BD SET NYUUKA_FL =S1.NYUUKA_FL ")
                wSql.AppendLine("FROM D22_HTU_BD AS HB ")
                wSql.AppendLine("INNER JOIN ( ")
                wSql.AppendLine("SELECT  ")
                wSql.AppendLine("HNR.KAISYA_CD, ")
                wSql.AppendLine("HNR.HDATA_NO, ")
                wSql.AppendLine("HNR.HMEI_SEQ, ")
                wSql.AppendLine("HNR.SIR_INSU, ")
                wSql.AppendLine("D22.INSU, ")
                ' The WHEN branches are tested in order. With INSU 10: a sum of 0 gives 10 - 0 =
                ' 10, which equals INSU, so 0 (not received). A sum of 4 leaves 6 > 0, so 2
                ' (partly received). A sum of 10 or 12 leaves 0 or -2, so 1 (fully received). INSU
                ' 0 with a sum of 0 matches the first branch and stays 0.
                wSql.AppendLine("CASE  ")
                wSql.AppendLine("WHEN (D22.INSU - HNR.SIR_INSU) = D22.INSU  THEN " & 0 & " ")
                wSql.AppendLine("WHEN (D22.INSU - HNR.SIR_INSU) > 0  THEN " & 2 & " ")
                wSql.AppendLine("WHEN (D22.INSU - HNR.SIR_INSU) <= 0  THEN " & 1 & " ")
                wSql.AppendLine("END AS NYUUKA_FL ")
                wSql.AppendLine("FROM ( ")
                wSql.AppendLine("SELECT  ")
                wSql.AppendLine("D23.KAISYA_CD, ")
                wSql.AppendLine("D23.HDATA_NO, ")
                wSql.AppendLine("D23.HMEI_SEQ, ")
                ' ISNULL keeps the sum numeric when every SIR_INSU in a group is NULL, so the CASE
                ' comparisons still produce a flag.
                wSql.AppendLine("ISNULL(SUM(D23.SIR_INSU),0) AS SIR_INSU ")
                wSql.AppendLine("FROM D23_HTU_NYUUKA AS D23 ")
                wSql.AppendLine("WHERE  ")
                ' Only HDATA_NO filters here, not HMEI_SEQ. Every detail row of the order that has
                ' receipt records is recalculated, even when the entry named one row.
                wSql.AppendLine("D23.HDATA_NO =" & CInt(wAryStr(0)) & " AND  ")
                wSql.AppendLine("D23.KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "' ")
                wSql.AppendLine("GROUP BY  ")
                wSql.AppendLine("D23.KAISYA_CD,D23.HDATA_NO,D23.HMEI_SEQ) AS HNR ")
                ' An inner join: detail rows with no D23 records are not in S1. They keep the 0
                ' written by the first pass.
                wSql.AppendLine("INNER JOIN D22_HTU_BD AS D22 ON ")
                wSql.AppendLine("D22.HDATA_NO = HNR.HDATA_NO AND  ")
                wSql.AppendLine("D22.HMEI_SEQ = HNR.HMEI_SEQ AND  ")
                wSql.AppendLine("D22.KAISYA_CD='" & Replace(gstrKaiCd, "'", "''") & "') AS S1 ON ")
                wSql.AppendLine("S1.HDATA_NO = HB.HDATA_NO AND  ")
                wSql.AppendLine("S1.HMEI_SEQ = HB.HMEI_SEQ  AND  ")
                wSql.AppendLine("S1.KAISYA_CD =HB.KAISYA_CD ")

                With m_Com01
                    Select Case .RunSql(wSql.ToString, wErr)
                        Case Com01Def.Com01Err.LockErr     '(ロックエラー)
                            PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした(発注ボディ出荷区分の更新)"
                            Exit Try

                        Case Com01Def.Com01Err.OK           '処理結果正常
                            If wErr = 0 Then
                                ' Updating 0 rows here is normal, because an order may have no
                                ' receipt records yet. Processing moves on to the next entry.
                                Continue For   '1件も発注データがない場合もある
                            End If
                        Case Else
                            PO_ErrMsg = "発注データボディの更新に失敗しました(発注ボディ出荷区分の更新)"
                            Exit Try
                    End Select
                End With
            Next

            ' Reached only when both passes ran for every entry without error.
            clsSirUpdate_D22_HTU_BD_NYUUKA_FL = 0

        Catch ex As Exception
            ' A StackTrace built here has the current method as frame 0, so the message names this
            ' class and method after the exception text. The return value stays -255.
            Dim wStackTrace As New StackTrace
            Dim wStackFrame As StackFrame = wStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                        & wStackFrame.GetMethod.ReflectedType.ToString & vbNewLine _
                        & wStackFrame.GetMethod.Name
        End Try
    End Function
#End Region

#Region "有効在庫区分の更新"
    ''' <summary>
    ''' Sets R32_YUKO_SOUKO_HIN.YUKO_FL for the stock rows tied to the listed order detail rows,
    ''' based on the current D22.NYUUKA_FL. Entries use the same "HDATA_NO,HMEI_SEQ" form, where 0
    ''' means every row of the order. It returns 0 on success or an empty list, and -255 with
    ''' PO_ErrMsg on failure. Unlike the D22 routine, updating 0 rows is not an error.
    ''' </summary>
    Public Function clsSirUpdate_R32_YUKO_SOUKO_HIN(ByVal PI_HDataMeiSeq As List(Of String), ByRef PO_ErrMsg As String) As Integer

        Dim wErr As Integer
        clsSirUpdate_R32_YUKO_SOUKO_HIN = -255
        Dim wSql As New System.Text.StringBuilder

        Try
            If PI_HDataMeiSeq.Count = 0 Then
                clsSirUpdate_R32_YUKO_SOUKO_HIN = 0
                Exit Try
            Else
                PO_ErrMsg = ""
            End If

            ' Two updates run per entry. The first clears the flag on rows whose order line is
            ' fully received. The second sets it on the rest, except where SETUDAN_FL is non-zero.
            For wCnt As Integer = 0 To PI_HDataMeiSeq.Count - 1

                Dim wAryStr() As String
                wAryStr = PI_HDataMeiSeq(wCnt).Split(","c)   'HDATA_NOとHMEI_SEQの前後モノはセットで指定済

                wSql.Length = 0
                ' For a matched row, YUKO_FL takes the value computed in HB. The WHERE clause
                ' below keeps only rows with a match in HB.
                wSql.AppendLine("UPDATE R32_YUKO_SOUKO_HIN SET YUKO_FL = ISNULL(HB.YUKO_FL,R32.YUKO_FL)　")
                wSql.AppendLine("FROM R32_YUKO_SOUKO_HIN AS R32　")
                wSql.AppendLine("LEFT JOIN(　")
                wSql.AppendLine("SELECT 　")
                wSql.AppendLine("D22.KAISYA_CD,　")
                wSql.AppendLine("D22.HDATA_NO,　")
                wSql.AppendLine("D22.HMEI_SEQ,　")
                ' NYUUKA_FL 1 (fully received) maps to YUKO_FL 0, and 0 or 2 maps to 1. For
                ' example, a line with 4 of 10 received has flag 2, so its stock row is marked
                ' effective.
                wSql.AppendLine("CASE D22.NYUUKA_FL WHEN " & 1 & " THEN 0 　")

                '2018/07/12 2018/06発注システム変更
                wSql.AppendLine("ELSE 1 END AS YUKO_FL　")

                wSql.AppendLine("FROM D22_HTU_BD AS D22　")
                wSql.AppendLine("WHERE 　")
                wSql.AppendLine("D22.HDATA_NO =" & CInt(wAryStr(0)) & " AND  ")
                If CInt(wAryStr(1)) <> 0 Then
                    wSql.AppendLine("D22.HMEI_SEQ =" & CInt(wAryStr(1)) & " AND  ")
                End If
                wSql.AppendLine("D22.KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "'　")
                wSql.AppendLine(") AS HB ON 　")
                wSql.AppendLine("HB.KAISYA_CD = R32.KAISYA_CD AND 　")
                wSql.AppendLine("R32.DEN_BNR_CD ='0' AND 　")
                wSql.AppendLine("R32.CDATA_NO = 0 AND 　")
                ' R32 rows are matched as follows: DATA_NO and MEI_SEQ equal the order number and
                ' detail sequence, DEN_BNR_CD is '0' and CDATA_NO is 0.
                wSql.AppendLine("HB.HDATA_NO = R32.DATA_NO AND 　")
                wSql.AppendLine("HB.HMEI_SEQ = R32.MEI_SEQ　")
                wSql.AppendLine("WHERE　")
                '2018/07/12 2018/06発注システム変更
                wSql.AppendLine("HB.YUKO_FL=0 AND 　")

                ' This first update touches only rows whose order line maps to 0, so each matched
                ' stock row is set to YUKO_FL 0.
                wSql.AppendLine("R32.KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "'　")

                With m_Com01
                    Select Case .RunSql(wSql.ToString, wErr)
                        Case Com01Def.Com01Err.LockErr     '(ロックエラー)
                            PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした（有効在庫管理区分の更新）"
                            Exit Try
                        ' Success does not depend on how many rows were updated.
                        Case Com01Def.Com01Err.OK           '処理結果正常
                        Case Else
                            PO_ErrMsg = "有効在庫管理区分の更新に失敗しました"
                            Exit Try
                    End Select
                End With

                ' The second update rebuilds the same subquery and join, this time for lines that
                ' map to YUKO_FL 1.
                wSql.Length = 0
                wSql.AppendLine("UPDATE R32_YUKO_SOUKO_HIN SET YUKO_FL = ISNULL(HB.YUKO_FL,R32.YUKO_FL)　")
                wSql.AppendLine("FROM R32_YUKO_SOUKO_HIN AS R32　")
                wSql.AppendLine("LEFT JOIN(　")
                wSql.AppendLine("SELECT 　")
                wSql.AppendLine("D22.KAISYA_CD,　")
                wSql.AppendLine("D22.HDATA_NO,　")
                wSql.AppendLine("D22.HMEI_SEQ,　")
                wSql.AppendLine("CASE D22.NYUUKA_FL WHEN " & 1 & " THEN 0 　")
                wSql.AppendLine("ELSE 1 END AS YUKO_FL　")
                wSql.AppendLine("FROM D22_HTU_BD AS D22　")
                wSql.AppendLine("WHERE 　")
                wSql.AppendLine("D22.HDATA_NO =" & CInt(wAryStr(0)) & " AND  ")
                If CInt(wAryStr(1)) <> 0 Then
                    wSql.AppendLine("D22.HMEI_SEQ =" & CInt(wAryStr(1)) & " AND  ")
                End If
                wSql.AppendLine("D22.KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "'　")
                wSql.AppendLine(") AS HB ON 　")
                wSql.AppendLine("HB.KAISYA_CD = R32.KAISYA_CD AND 　")
                wSql.AppendLine("R32.DEN_BNR_CD ='0' AND 　")
                wSql.AppendLine("R32.CDATA_NO = 0 AND 　")
                wSql.AppendLine("HB.HDATA_NO = R32.DATA_NO AND 　")
                wSql.AppendLine("HB.HMEI_SEQ = R32.MEI_SEQ　")
                wSql.AppendLine("WHERE　")
                ' Only stock rows with SETUDAN_FL 0 are set back to 1. A row with a non-zero
                ' SETUDAN_FL keeps its current YUKO_FL even when its order line is no longer fully
                ' received.
                wSql.AppendLine("HB.YUKO_FL =1 AND R32.SETUDAN_FL = 0 AND　")

                wSql.AppendLine("R32.KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "'　")

                With m_Com01
                    Select Case .RunSql(wSql.ToString, wErr)
                        Case Com01Def.Com01Err.LockErr     '(ロックエラー)
                            PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした（有効在庫管理区分の更新）"
                            Exit Try
                        Case Com01Def.Com01Err.OK           '処理結果正常
                        Case Else
                            PO_ErrMsg = "有効在庫管理区分の更新に失敗しました"
                            Exit Try
                    End Select
                End With
            Next

            ' Reached only after both updates succeeded for every entry. Any earlier exit leaves
            ' the return value at -255.
            clsSirUpdate_R32_YUKO_SOUKO_HIN = 0

        Catch ex As Exception
            ' Frame 0 is this method, so the error text ends with this class and method name.
            Dim wStackTrace As New StackTrace
            Dim wStackFrame As StackFrame = wStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                        & wStackFrame.GetMethod.ReflectedType.ToString & vbNewLine _
                        & wStackFrame.GetMethod.Name
        End Try
    End Function
#End Region

End Class
