Option Explicit On

Public Class CLS_D57_SeibiUri

    Private Const C_CLASS_NAME As String = "CLS_D57_SeibiUri"          'クラス名

#Region " メンバ変数 "

    ''' <summary>
    ''' Connection helper handed in by the constructor. Every query, RunSql statement, BeginTrans,
    ''' Commit and RollBack that this class issues goes through it, so a transaction opened here
    ''' covers this class's own statements.
    ''' </summary>
    Private m_Com01 As Com01                            ' Com01クラス
    ''' <summary>
    ''' Search criteria shared by MakeSqlRead and MakeSqlRead_Bd_Seibi; a zero number or an empty
    ''' string leaves that filter out of the SQL. GetOneDenpyo and UpdateOneDenpyo_KensyuDirect call
    ''' Initialize and overwrite it, so criteria a caller set beforehand are gone once either of
    ''' them has run.
    ''' </summary>
    Public m_Joken As gtypSearch                        '検索条件

    ''' <summary>
    ''' Sales-slip helper, built on FK01.gcnnMain in the constructor. The update and delete paths
    ''' reuse its public m_Joken to find the sales slips linked to a data number, and every write
    ''' path inserts linked sales slips through it.
    ''' </summary>
    Private m_clsUri As CLS_D11_Uri
    ''' <summary>
    ''' Inspection helper used to lock the inspection header, raise its counter, and write or clear
    ''' the link columns on inspection body rows.
    ''' </summary>
    Private m_clsKen As CLS_D53_Kensyu
    ''' <summary>
    ''' Customer helper; every write path ends by locking the customer row through it and updating
    ''' that customer's closing flag.
    ''' </summary>
    Private m_clsTok As CLS_M32_Toksk

#End Region

#Region " クラス内の構造体定義 "

    ''' <summary>更新指示</summary>
    ''' <remarks>モジュール内の構造体からアクセス可能</remarks>
    Public Enum enmKouSiji As Integer
        ''' <summary>
        ''' The body loops of InsertOneDenpyo, InsertOneDenpyo_KensyuDirect and UpdateOneDenpyo act
        ''' only on Add and pass over every other value. UpdateOneDenpyo deletes all stored body
        ''' rows of the slip first, so after that update a row not marked Add is no longer present.
        ''' Insert_D57_SEIBIURI_HD also reads the header's value to choose the counter it writes.
        ''' </summary>
        Del = -1            ' 削除
        Skip = 0            ' 変更なし
        Add = 1             ' 追加
        Upd = 2             ' 更新
    End Enum

    ''' <summary>整備売上データ検索条件</summary>
    ''' <remarks>モジュール内の構造体からアクセス可能</remarks>
    Structure gtypSearch

        ''' <summary>
        ''' Each pair is an inclusive range, and each bound is applied on its own, so a zero bound
        ''' leaves that side open. GetOneDenpyo sets both DataNo bounds to the same number n, which
        ''' gives "SEIBIURI_DATA_NO &gt;= n AND SEIBIURI_DATA_NO &lt;= n" and selects one slip.
        ''' </summary>
        Public DataNo_Fr As Integer
        Public DataNo_To As Integer
        Public SeibiUriNo_Fr As Integer
        Public SeibiUriNo_To As Integer
        ''' <summary>
        ''' The KensyuDataNo range filters D57.KENSYU_DATA_NO, while the KensyuNo range filters
        ''' D53.KENSYU_NO of the joined inspection header. UpdateOneDenpyo_KensyuDirect sets both
        ''' KensyuDataNo bounds to gather every slip made from one inspection.
        ''' </summary>
        Public KensyuDataNo_Fr As Integer
        Public KensyuDataNo_To As Integer
        Public KensyuNo_Fr As Integer
        Public KensyuNo_To As Integer
        ''' <summary>
        ''' Code fields are matched by equality. TokskCd, GenbaCd and SoukoCd filter the joined
        ''' inspection header (D53) and the rest filter the slip header (D57). Any single quotes in
        ''' them are doubled by SqlEsc before they go into the SQL text.
        ''' </summary>
        Public TokskCd As String
        Public GenbaCd As String
        Public TanCd As String
        Public BukaCd As String
        Public JigyouCd As String
        Public SoukoCd As String
        ''' <summary>
        ''' Date bounds are strings placed in quoted literals and compared by the database against
        ''' the stored columns. They must use the same text format as those columns, or the range
        ''' will not order correctly.
        ''' </summary>
        Public UriYmd_Fr As String
        Public UriYmd_To As String
        Public HenkYmd_Fr As String
        Public HenkYmd_To As String
        Public KensyuYmd_Fr As String
        Public KensyuYmd_To As String
        Public LeaseEndYmd_Fr As String
        Public LeaseEndYmd_To As String
        ''' <summary>
        ''' Filters D57.INPMAN of the slip header only; the INPMAN of detail lines is never
        ''' filtered.
        ''' </summary>
        Public Inpman As String
        ''' <summary>
        ''' Raw ORDER BY text, inserted as is. Empty keeps the default order by data number and body
        ''' sequence. GetDenpyoLst groups rows by watching SEIBIURI_DATA_NO change, so a custom
        ''' order must keep the rows of one slip next to each other, or that slip is split into
        ''' several list entries.
        ''' </summary>
        Public OrderBy As String

        ''' <summary>
        ''' Resets every criterion to its "not applied" value, 0 or an empty string. The SQL
        ''' builders test exactly those values, so calling this is how a previous search is cleared.
        ''' </summary>
        Public Sub Initialize()

            DataNo_Fr = 0
            DataNo_To = 0
            SeibiUriNo_Fr = 0
            SeibiUriNo_To = 0
            KensyuDataNo_Fr = 0
            KensyuDataNo_To = 0
            KensyuNo_Fr = 0
            KensyuNo_To = 0
            TokskCd = ""
            GenbaCd = ""
            TanCd = ""
            BukaCd = ""
            JigyouCd = ""
            SoukoCd = ""
            UriYmd_Fr = ""
            UriYmd_To = ""
            HenkYmd_Fr = ""
            HenkYmd_To = ""
            KensyuYmd_Fr = ""
            KensyuYmd_To = ""
            LeaseEndYmd_Fr = ""
            LeaseEndYmd_To = ""
            Inpman = ""
            OrderBy = ""

        End Sub

    End Structure

    ''' <summary> データ単位情報(ヘッダ) </summary>
    Structure gtypSeibiUriHd
        ''' <summary>
        ''' One slip header plus copies of joined data. SetToStructHd fills it from a row of
        ''' MakeSqlRead, and the write methods take it back as their input.
        ''' </summary>
        Public KAISYA_CD As String
        ''' <summary>
        ''' Key of the slip. The insert paths fill it from numbering before the header insert, and
        ''' the update and delete paths use it to lock, delete and write history.
        ''' </summary>
        Public SEIBIURI_DATA_NO As Integer
        ''' <summary>
        ''' Slip number. The insert paths overwrite it from numbering unless the numbering method is
        ''' Nyuryoku, in which case the caller's value is kept.
        ''' </summary>
        Public SEIBIURI_NO As Integer
        Public KENSYU_DATA_NO As Integer
        ''' <summary>
        ''' Every write method compares it as a string against FK01.gunyINP_MIN_YMD and
        ''' FK01.gunyINP_MAX_YMD. It is also passed to numbering and to the customer update.
        ''' </summary>
        Public URI_YMD As String
        Public TAN_CD As String
        Public BUKA_CD As String
        Public JIGYOU_CD As String
        Public MEMO As String
        ''' <summary>
        ''' The D53_* fields come from a LEFT JOIN with ISNULL defaults. A slip whose inspection
        ''' header is missing therefore reads 0 and empty strings here rather than failing on
        ''' DBNull.
        ''' </summary>
        Public D53_KENSYU_NO As Integer
        Public D53_TOKSK_CD As String
        Public D53_TOKSK_NM1 As String
        Public D53_TOKSK_NM2 As String
        Public D53_GENBA_CD As String
        Public D53_SOUKO_CD As String
        Public D53_HENK_YMD As String
        Public D53_KENSYU_YMD As String
        Public D53_LEASE_END_YMD As String
        ''' <summary>
        ''' Counter of the inspection header at read time. The write paths pass it to
        ''' Lock_D53_KENSYU_HD as the expected value.
        ''' </summary>
        Public D53_CNTER As Integer
        ''' <summary>
        ''' Read from the stored header. Insert_D57_SEIBIURI_HD ignores this value and writes the
        ''' count of Bd instead.
        ''' </summary>
        Public LINE_CNT As Integer
        ''' <summary>
        ''' SetToStructHd keeps these as text in "yyyy/MM/dd HH:mm:ss" form. The header insert
        ''' writes PI_MntYmd to all three columns instead of these values.
        ''' </summary>
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public CHG_YMD As String
        Public INPMAN As String
        ''' <summary>
        ''' Optimistic-lock counter of the header. Lock_D57_SEIBIURI_HD compares it with the stored
        ''' value. Insert_D57_SEIBIURI_HD writes it unchanged when KousinSiji is Add and writes one
        ''' more than it otherwise.
        ''' </summary>
        Public CNTER As Integer

        ''' <summary>
        ''' Key passed to Update_M32_TOKSK_SimeKeizokuFl. It is read through the customer of the
        ''' inspection header, not through any code stored on D57.
        ''' </summary>
        Public M32_SEQSK_CD As String
        Public M32_TOKSK_NM1 As String
        Public M32_TOKSK_NM2 As String
        ''' <summary>
        ''' Customer counter handed to FncLockMyRec; ISNULL makes it -1 when the customer row is
        ''' missing.
        ''' </summary>
        Public M32_CNTER As Integer
        ''' <summary>
        ''' Comes from M32.EIG_TNT_CD, not from the slip's own TAN_CD.
        ''' </summary>
        Public M32_TAN_CD As String
        Public M33_GENBA_NM1 As String
        Public M33_GENBA_NM2 As String
        Public M50_SOUKO_RM As String

        ' ボディ部
        Public Bd As List(Of gtypSeibiUriBd)

        ' 更新時: 0=変更なし 1=追加 2=更新
        Public KousinSiji As enmKouSiji

        ' ローカル
        Public TOKSK_RM As String
        ''' <summary>
        ''' Display names resolved by joins at read time; no insert writes them back.
        ''' </summary>
        Public TAN_RM As String
        Public JIGYOU_RM As String
        Public INPMAN_RM As String

        ' 初期化
        Public Sub Initialize()
            KAISYA_CD = ""
            SEIBIURI_DATA_NO = 0
            SEIBIURI_NO = 0
            KENSYU_DATA_NO = 0
            URI_YMD = ""
            TAN_CD = ""
            BUKA_CD = ""
            JIGYOU_CD = ""
            MEMO = ""
            D53_KENSYU_NO = 0
            D53_TOKSK_CD = ""
            D53_TOKSK_NM1 = ""
            D53_TOKSK_NM2 = ""
            D53_GENBA_CD = ""
            D53_SOUKO_CD = ""
            D53_HENK_YMD = ""
            D53_KENSYU_YMD = ""
            D53_LEASE_END_YMD = ""
            D53_CNTER = 0
            LINE_CNT = 0
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            CNTER = 0
            M32_SEQSK_CD = ""
            M32_TOKSK_NM1 = ""
            M32_TOKSK_NM2 = ""
            M32_CNTER = 0
            M32_TAN_CD = ""
            M33_GENBA_NM1 = ""
            M33_GENBA_NM2 = ""
            M50_SOUKO_RM = ""
            ' A new list on every call. Bd is a reference held inside a value type, so copies of a
            ' header share one list. GetDenpyoLst relies on this: it adds the current header to
            ' its result, then re-initializes the same variable, and the new list keeps the next
            ' slip's bodies out of the entry already added.
            Bd = New List(Of gtypSeibiUriBd)
            Bd.Clear()
            ' Skip makes Insert_D57_SEIBIURI_HD write CNTER + 1 unless the caller sets Add.
            KousinSiji = enmKouSiji.Skip
            TOKSK_RM = ""
            TAN_RM = ""
            JIGYOU_RM = ""
            INPMAN_RM = ""
        End Sub
    End Structure

    ''' <summary>データ単位情報(明細)</summary>
    ''' <remarks>モジュール内の構造体からアクセス可能</remarks>
    Structure gtypSeibiUriBd

        ' DB定義情報
        Public SEIBIURI_DATA_NO As Integer
        ''' <summary>
        ''' SEIBIURI_MEI_SEQ becomes the body key, and also the parent key of the body's detail
        ''' lines, on insert. KENSYU_DATA_NO and KENSYU_MEI_SEQ point at the inspection body row;
        ''' the insert paths use KENSYU_MEI_SEQ to choose which inspection row gets its links
        ''' written.
        ''' </summary>
        Public SEIBIURI_MEI_SEQ As Integer
        Public KENSYU_DATA_NO As Integer
        Public KENSYU_MEI_SEQ As Integer
        ''' <summary>
        ''' MESSON_* and ZENSON_* are two parallel sets of quantity, item, price, cost, note and
        ''' supplier. Insert_D58_SEIBIURI_BD writes both sets column for column, whether or not the
        ''' matching SyoriSumi flag is set.
        ''' </summary>
        Public MESSON_SUR As Decimal
        Public MESSON_HIN_CD As String
        Public MESSON_HIN_NM As String
        Public MESSON_TANKA As Decimal
        Public MESSON_GENTANKA As Decimal
        Public MESSON_BIKOU As String
        Public MESSON_SIRSK_CD As String
        Public ZENSON_SUR As Decimal
        Public ZENSON_HIN_CD As String
        Public ZENSON_HIN_NM As String
        Public ZENSON_TANKA As Decimal
        Public ZENSON_GENTANKA As Decimal
        Public ZENSON_BIKOU As String
        Public ZENSON_SIRSK_CD As String
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public CHG_YMD As String
        Public INPMAN As String
        ''' <summary>
        ''' Body counter. Initialize starts it at -1, while Insert_D58_SEIBIURI_BD always stores 0
        ''' whatever this holds.
        ''' </summary>
        Public CNTER As Integer

        ' 更新時: 0=変更なし 1=追加 2=更新
        Public KousinSiji As enmKouSiji

        ''' <summary>
        ''' These three flags decide which link numbers the write paths pass to
        ''' Update_D54_KENSYU_BD_SeibiUri: a set flag sends the slip's SEIBIURI_DATA_NO and a clear
        ''' flag sends 0. SyoriSumi_Seibi also decides whether Bd_Seibi is inserted, and only counts
        ''' when that list is not empty.
        ''' </summary>
        Public SyoriSumi_Messon As Boolean
        Public SyoriSumi_Zenson As Boolean
        Public SyoriSumi_Seibi As Boolean
        ''' <summary>
        ''' Detail lines under this body. The read paths fill it in line-number order; the insert
        ''' paths write it only when SyoriSumi_Seibi is True.
        ''' </summary>
        Public Bd_Seibi As List(Of gtypSeibiUriBd_Seibi)

        '採番Seq
        Public Seq_Messon As Boolean
        Public Seq_Zenson As Boolean
        Public Seq_Seibi As Boolean

        '有り得ないが、同じ検収が複数存在する場合の対策として、検収データも保持する
        Public D54_HIN_CD As String
        Public D54_HIN_NM1 As String
        Public D54_KIKAKU As String
        Public D54_SIRSK_CD As String
        Public D54_LEASE_END_YMD As String
        Public D54_SUR As Decimal
        Public D54_BIKOU As String
        ''' <summary>
        ''' Link numbers stored on the inspection body row for the three kinds of processing. They
        ''' are read here; the inspection helper writes them during the insert and delete paths.
        ''' </summary>
        Public D54_MESSON_SEIBIURI_DATA_NO As Integer
        Public D54_ZENSON_SEIBIURI_DATA_NO As Integer
        Public D54_SEIBI_SEIBIURI_DATA_NO As Integer

        ''' <summary>
        ''' Total SUR of this body's detail lines, taken from the grouped subquery SBS in
        ''' MakeSqlRead, and 0 when the body has none. Example: detail lines with SUR 2 and 3 give
        ''' 5.
        ''' </summary>
        Public SumSeibiSur As Decimal

        ''' <summary>
        ''' Supplier short names from three separate M42 joins: the inspection body's supplier, the
        ''' MESSON supplier and the ZENSON supplier.
        ''' </summary>
        Public Sirsk_SIRSK_RM As String
        Public Sirsk_Messon_SIRSK_RM As String
        Public Sirsk_Zenson_SIRSK_RM As String

        ''' <summary>
        ''' Item-master values joined on the inspection body's HIN_CD (D54_HIN_CD), not on
        ''' MESSON_HIN_CD or ZENSON_HIN_CD.
        ''' </summary>
        Public Hin_HIN_NM As String
        Public Hin_MESSON_TNK_NUKI As Decimal
        Public Hin_MESSON_GEN_TNK_NUKI As Decimal
        ''' <summary>
        ''' Initialize sets Need. On read, the integer from M52.ZAIKO_YOUHI is converted to this
        ''' enum, and that integer is 0 when the item row is missing.
        ''' </summary>
        Public Hin_ZAIKO_YOUHI As FKDef.genmZaikoYouhi
        Public Hin_SEIBI_BNR_CD As String
        Public Hin_SEIBI_BNR_NM As String


        ' ローカル
        Public nRowPos As Integer           ' 行位置
        Public nColPos As Integer           ' 桁位置

        Public Sub Initialize()
            SEIBIURI_DATA_NO = 0
            SEIBIURI_MEI_SEQ = 0
            KENSYU_DATA_NO = 0
            KENSYU_MEI_SEQ = 0
            MESSON_SUR = 0
            MESSON_HIN_CD = ""
            MESSON_HIN_NM = ""
            MESSON_TANKA = 0
            MESSON_GENTANKA = 0
            MESSON_BIKOU = ""
            MESSON_SIRSK_CD = ""
            ZENSON_SUR = 0
            ZENSON_HIN_CD = ""
            ZENSON_HIN_NM = ""
            ZENSON_TANKA = 0
            ZENSON_GENTANKA = 0
            ZENSON_BIKOU = ""
            ZENSON_SIRSK_CD = ""
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            CNTER = -1
            KousinSiji = enmKouSiji.Skip
            SyoriSumi_Messon = False
            SyoriSumi_Zenson = False
            SyoriSumi_Seibi = False
            ' A new detail list for each body, so bodies held in Bd never share a Bd_Seibi.
            ' SetToStructBd relies on this when it builds a fresh body for each row.
            Bd_Seibi = New List(Of gtypSeibiUriBd_Seibi)
            Bd_Seibi.Clear()
            Seq_Messon = False
            Seq_Zenson = False
            Seq_Seibi = False
            D54_HIN_CD = ""
            D54_HIN_NM1 = ""
            D54_KIKAKU = ""
            D54_SIRSK_CD = ""
            D54_LEASE_END_YMD = ""
            D54_SUR = 0
            D54_BIKOU = ""
            D54_MESSON_SEIBIURI_DATA_NO = 0
            D54_ZENSON_SEIBIURI_DATA_NO = 0
            D54_SEIBI_SEIBIURI_DATA_NO = 0
            SumSeibiSur = 0
            Sirsk_SIRSK_RM = ""
            Sirsk_Messon_SIRSK_RM = ""
            Sirsk_Zenson_SIRSK_RM = ""
            Hin_HIN_NM = ""
            Hin_MESSON_TNK_NUKI = 0
            Hin_MESSON_GEN_TNK_NUKI = 0
            Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need
            Hin_SEIBI_BNR_CD = ""
            Hin_SEIBI_BNR_NM = ""
            nRowPos = 0
            nColPos = 0
        End Sub

    End Structure

    ''' <summary>データ単位情報(明細 > 整備詳細)</summary>
    ''' <remarks>モジュール内の構造体からアクセス可能</remarks>
    Structure gtypSeibiUriBd_Seibi

        ''' <summary>
        ''' Detail line under a body, keyed by data number, body sequence and line number.
        ''' Insert_D58_SEIBIURI_BD_SEIBI takes the first two keys from its arguments, which are the
        ''' parent's values, and only SEIBIURI_LINE_NO from here.
        ''' </summary>
        Public SEIBIURI_DATA_NO As Integer
        Public SEIBIURI_MEI_SEQ As Integer
        ''' <summary>
        ''' Order of lines within a body. MakeSqlRead_Bd_Seibi sorts by it, and both read paths sort
        ''' by it again when selecting, so Bd_Seibi ends up in this order.
        ''' </summary>
        Public SEIBIURI_LINE_NO As Integer
        Public HIN_NM As String
        ''' <summary>
        ''' Quantities and prices are Decimal values; MakeSqlRead sums SUR per body into
        ''' SumSeibiSur.
        ''' </summary>
        Public SUR As Decimal
        Public TANKA As Decimal
        Public GENTANKA As Decimal
        Public BIKOU As String
        Public SIRSK_CD As String
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public CHG_YMD As String
        Public INPMAN As String
        ''' <summary>
        ''' Read from the table, but Insert_D58_SEIBIURI_BD_SEIBI stores 0 whatever this holds.
        ''' </summary>
        Public CNTER As Integer

        ' 更新時: 0=変更なし 1=追加 2=更新
        Public KousinSiji As enmKouSiji

        ' ローカル
        Public Sirsk_SIRSK_RM As String

        Public nRowPos As Integer           ' 行位置
        Public nColPos As Integer           ' 桁位置

        ' 初期化
        Public Sub Initialize()
            SEIBIURI_DATA_NO = 0
            SEIBIURI_MEI_SEQ = 0
            SEIBIURI_LINE_NO = 0
            HIN_NM = ""
            SUR = 0
            TANKA = 0
            GENTANKA = 0
            BIKOU = ""
            SIRSK_CD = ""
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            CNTER = 0
            KousinSiji = enmKouSiji.Skip
            Sirsk_SIRSK_RM = ""
            nRowPos = 0
            nColPos = 0
        End Sub

    End Structure

#End Region

    ''' <summary>コンストラクタ</summary>
    ''' <param name="PI_Com01">[IN]Com01クラス</param>
    ''' <remarks>クラス初期化処理</remarks>
    Public Sub New(ByRef PI_Com01 As Com01)

        ' 必須プロパティの設定チェック
        If PI_Com01 Is Nothing Then
            ' A constructor cannot return a status code the way the other methods do, so a missing
            ' Com01 is reported by throwing. Every later query and transaction in the class needs
            ' m_Com01.
            Throw New Exception("CLS_D57_SeibiUri初期化エラー  PI_Com01がNothingです")
        End If

        ' 外部クラス
        m_Com01 = PI_Com01

        '売上・売上明細クラス
        m_clsUri = New CLS_D11_Uri(FK01.gcnnMain)

        '売上・検収クラス
        m_clsKen = New CLS_D53_Kensyu(FK01.gcnnMain)

        '得意先クラス
        m_clsTok = New CLS_M32_Toksk(FK01.gcnnMain)

        ' 検索条件
        m_Joken.Initialize()

    End Sub

    ''' <summary>整備売上データを読み込みます</summary>
    ''' <param name="PI_DataNo">[IN]データ番号</param>
    ''' <param name="PO_Struct">[OUT]DB値</param>
    ''' <param name="PO_ErrMsg">[OUT]メッセージ</param>
    ''' <param name="PI_GetHdOnly">[IN]true=ヘッダのみ false=ヘッダ＆ボディを取得</param>
    ''' <returns>0=正常 0以外=異常</returns>
    ''' <remarks>対象データ無しの場合は15を返します</remarks>
    Public Function GetOneDenpyo(ByVal PI_DataNo As Integer, _
                                 ByRef PO_Struct As gtypSeibiUriHd, _
                                 ByRef PO_ErrMsg As String, _
                         Optional ByVal PI_GetHdOnly As Boolean = False) As Integer

        Const FNC_NAME As String = "GetOneDenpyo"      'この関数名

        ' Stays -255 for every failure except the no-data case. Only the end of the Try sets 0, so
        ' any Exit Try before it reports failure.
        Dim rtn As Integer = -255                       '戻り値
        Dim sql As String                               'SQL
        Dim ds As DataSet = Nothing                     'DataSet
        Dim dt As DataTable                             'DataTable
        Dim dr As DataRow                               'DataRow
        Dim drw_ary() As DataRow
        Dim ComERR As Com01Def.Com01Err

        Try

            '初期処理
            PO_ErrMsg = ""

            '検索条件を構造体に設定
            With Me.m_Joken
                ' Overwrites the shared criteria, dropping any filters the caller put on m_Joken.
                ' Only the data number is applied, with both bounds equal, so one slip is
                ' selected.
                .Initialize()
                .DataNo_Fr = PI_DataNo
                .DataNo_To = PI_DataNo
            End With

            'SQL文取得
            sql = Me.MakeSqlRead(PI_GetHdOnly)

            ' Both queries fill this one DataSet, under the table names "SeiUri" and "Seibi". The
            ' Finally block disposes it on every path.
            ds = New DataSet()
            'ヘッダー取得
            ComERR = Me.m_Com01.ExecuteAdapter(sql, ds, "SeiUri")

            'データ無しはNG
            If ComERR = Com01Def.Com01Err.Inv Then
                '対象データ無し
                rtn = 15
                ' Returns 15 with PO_ErrMsg left empty, so callers can tell "no such slip" apart
                ' from a failure, which returns -255 with a message. In a full read the query
                ' inner-joins D58, so a slip without body rows returns no rows and is treated as
                ' missing too.
                Exit Try

                '異常の場合
            ElseIf ComERR <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "整備売上データの読み込みに失敗しました。"
                ' Any other status returns -255 with this message.
                Exit Try

            End If

            ' The detail query is built from the same m_Joken, so it fetches only this data
            ' number's detail lines. Its status is judged only by ComERR < 0, unlike the header
            ' query's explicit Inv and Ok checks.
            sql = ""
            '整備詳細取得
            sql = Me.MakeSqlRead_Bd_Seibi()
            ComERR = Me.m_Com01.ExecuteAdapter(sql, ds, "Seibi")

            '異常の場合
            If ComERR < 0 Then
                PO_ErrMsg = "整備売上データ(整備詳細)の読み込みに失敗しました。"
                Exit Try
            End If

            ' Every "SeiUri" row repeats the header columns (a full read has one row per body), so
            ' the first row is enough to fill the header.
            dt = ds.Tables("SeiUri")
            dr = dt.Rows(0)
            ' SetToStructHd initializes PO_Struct first, so whatever the caller passed in,
            ' including its Bd list, is replaced.
            Call SetToStructHd(dr, PO_Struct)

            ' A header-only query selects no body columns, so SetToStructBd would fail on it; that
            ' is why the body loop runs only for full reads.
            If PI_GetHdOnly = False Then

                '<明細構造体設定>
                For i = 0 To dt.Rows.Count - 1

                    dr = dt.Rows(i)

                    ' On failure the struct keeps the bodies added so far, PO_ErrMsg holds
                    ' SetToStructBd's message, and the result is -255.
                    If Me.SetToStructBd(dr, PO_Struct, PO_ErrMsg) <> 0 Then
                        Exit Try
                    End If


                    '<明細構造体整備設定>
                    drw_ary = ds.Tables("Seibi").Select("SEIBIURI_DATA_NO = " & CInt(dr("SEIBIURI_DATA_NO")) _
                                                        & " AND SEIBIURI_MEI_SEQ = " & CInt(dr("SEIBIURI_MEI_SEQ")) & " ", "SEIBIURI_LINE_NO")

                    If drw_ary.Length > 0 Then
                        For s As Integer = 0 To drw_ary.Length - 1
                            With drw_ary(s)
                                ' Bd(Count - 1) is the body SetToStructBd has just appended, so
                                ' each detail line attaches to its own body. The Add inside goes
                                ' into that body's Bd_Seibi list, which the stored copy shares.
                                If Me.SetToStructBd_Seibi(drw_ary(s), PO_Struct.Bd(PO_Struct.Bd.Count - 1), PO_ErrMsg) <> 0 Then
                                    Exit Try
                                End If
                            End With
                        Next
                    End If

                Next

            End If

            '初期化
            dt = Nothing

            rtn = 0

        Catch ex As Exception
            '**例外**
            Dim st As New StackTrace()
            ' A StackTrace built here has this method at frame 0, so the message ends with this
            ' class and method name after the exception text.
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                      + sf.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                      + sf.GetMethod().Name

        Finally
            ' DataSet開放
            Try
                ' Errors raised while disposing are swallowed, so they cannot replace the result
                ' already decided.
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
        Return rtn

    End Function

    ''' <summary>該当条件の整備売上リストを取得</summary>
    ''' <param name="PO_DataList">[OUT]整備売上リスト(ヘッダ)</param>
    ''' <param name="PO_ErrMsg">[OUT]メッセージ</param>
    ''' <param name="PI_GetHdOnly">[IN]true=ヘッダのみ false=ヘッダ＆ボディを取得</param>
    ''' <returns>0:正常 0以外:異常 -255:未定義例外</returns>
    ''' <remarks></remarks>
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypSeibiUriHd), _
                                 ByRef PO_ErrMsg As String, _
                         Optional ByVal PI_GetHdOnly As Boolean = False) As Integer

        Const FNC_NAME As String = "GetDenpyoLst"      'この関数名

        ' Same result scheme as GetOneDenpyo: -255 on any failure, 15 for no data, 0 on success.
        Dim rtn As Integer = -255                       '戻り値
        Dim sql As String
        Dim dr As DataRow
        Dim ds As DataSet = Nothing                     'DataSet
        Dim dt As DataTable                             'DataTable
        Dim drw_ary() As DataRow
        Dim ComERR As Com01Def.Com01Err


        Try

            '初期処理
            PO_ErrMsg = ""

            ' The caller must supply the list. It is cleared before use, so results never mix with
            ' earlier contents; on failure it holds only the slips completed before the error.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "整備売上データを設定するリストがNothingです"
                Exit Try
            End If
            PO_DataList.Clear()

            'SQL文取得
            sql = Me.MakeSqlRead(PI_GetHdOnly)

            ds = New DataSet()
            'ヘッダー取得
            ComERR = Me.m_Com01.ExecuteAdapter(sql, ds, "SeiUri")

            'データ無しはNG
            If ComERR = Com01Def.Com01Err.Inv Then
                '対象データ無し
                rtn = 15
                ' Returns 15 as in GetOneDenpyo, with PO_DataList left empty.
                Exit Try

                '異常の場合
            ElseIf ComERR <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "整備売上データの読み込みに失敗しました。"
                Exit Try

            End If

            sql = ""
            '整備詳細取得
            sql = Me.MakeSqlRead_Bd_Seibi()
            ' Unlike GetOneDenpyo, no criteria are reset here, so both queries use whatever the
            ' caller put in m_Joken.
            ComERR = Me.m_Com01.ExecuteAdapter(sql, ds, "Seibi")

            '異常の場合
            If ComERR < 0 Then
                PO_ErrMsg = "整備売上データ(整備詳細)の読み込みに失敗しました。"
                Exit Try
            End If

            ' Table 0 is "SeiUri", the first table filled into the DataSet.
            dt = ds.Tables(0)
            ' Accumulator for the slip whose rows are being read. It is added to the list each
            ' time the data number changes, and once more after the loop for the last slip.
            Dim tudiHd As New gtypSeibiUriHd

            ' 1行目を読込
            dr = dt.Rows(0)
            ' Priming with the first row means the first loop pass sees no change of data number,
            ' so no empty header is added at the start.
            Call SetToStructHd(dr, tudiHd)

            '< データ取得 >
            For i = 0 To dt.Rows.Count - 1

                With dt.Rows(i)

                    ' キーブレイク時(データNo)に構造体セット
                    If CInt(.Item("SEIBIURI_DATA_NO")) <> tudiHd.SEIBIURI_DATA_NO Then

                        ' リストに追加
                        PO_DataList.Add(tudiHd)
                        ' Refilling calls Initialize, which gives the accumulator a new Bd list,
                        ' so the slip just stored keeps only its own bodies.
                        Call SetToStructHd(dt.Rows(i), tudiHd)
                    End If

                    If PI_GetHdOnly = False Then
                        ' 構造体明細セット
                        If Me.SetToStructBd(dt.Rows(i), tudiHd, PO_ErrMsg) <> 0 Then
                            ' The slips already added stay in PO_DataList, the partly built one is
                            ' not added, and the result is -255.
                            Exit Try
                        End If

                        '<明細構造体整備設定>
                        drw_ary = ds.Tables("Seibi").Select("SEIBIURI_DATA_NO = " & CInt(dt.Rows(i)("SEIBIURI_DATA_NO")) _
                                                            & " AND SEIBIURI_MEI_SEQ = " & CInt(dt.Rows(i)("SEIBIURI_MEI_SEQ")) & " ", "SEIBIURI_LINE_NO")

                        If drw_ary.Length > 0 Then
                            For s As Integer = 0 To drw_ary.Length - 1
                                With drw_ary(s)
                                    ' The last body of the accumulator is the one just added from
                                    ' this row.
                                    If Me.SetToStructBd_Seibi(drw_ary(s), tudiHd.Bd(tudiHd.Bd.Count - 1), PO_ErrMsg) <> 0 Then
                                        Exit Try
                                    End If
                                End With
                            Next
                        End If
                    End If

                End With
            Next

            ' 最後の１件を追加
            PO_DataList.Add(tudiHd)

            '初期化
            dt = Nothing

            ' Reached only after the final slip has been appended; the key break never sees that
            ' slip because no later row follows it.
            rtn = 0

        Catch ex As Exception
            '**例外**
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                      + sf.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                      + sf.GetMethod().Name

        Finally
            ' DataSet開放
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
        Return rtn

    End Function

    ''' <summary>整備売上データヘッダー/ボディの読込み用SQL文を作成</summary>
    ''' <param name="PI_GetHdOnly">true:ヘッダのみ、false:ヘッダ＆ボディ</param>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Function MakeSqlRead(Optional ByVal PI_GetHdOnly As Boolean = False _
                              , Optional ByVal PI_GetHenkZanSur As Boolean = False) As String

        Const FNC_NAME As String = "MakeSqlRead"        'この関数名

        ' The builder first collects the WHERE conditions, then is emptied and reused for the
        ' whole statement.
        Dim sbSQL As New System.Text.StringBuilder()
        Dim sWhr As String

        'WHERE文を作成
        sbSQL.Length = 0

        '検索条件より文作成
        With m_Joken

            ' Each active criterion appends "condition AND". The company clause appended last
            ' closes the chain without a trailing AND, so the fragment is valid even with no
            ' criteria. Example: with only KensyuNo_Fr = 5, the fragment is " D53.KENSYU_NO >= 5
            ' AND " followed by the company condition.
            If .KensyuNo_Fr <> 0 Then
                sbSQL.AppendLine(" D53.KENSYU_NO >= " & .KensyuNo_Fr & " AND ")
            End If
            If .KensyuNo_To <> 0 Then
                sbSQL.AppendLine(" D53.KENSYU_NO <= " & .KensyuNo_To & " AND ")
            End If
            ' String criteria pass through SqlEsc, which doubles any single quote inside the
            ' literal.
            If .TokskCd <> "" Then
                sbSQL.AppendLine(" D53.TOKSK_CD = '" & SqlEsc(.TokskCd) & "' AND ")
            End If
            If .GenbaCd <> "" Then
                sbSQL.AppendLine(" D53.GENBA_CD = '" & SqlEsc(.GenbaCd) & "' AND ")
            End If
            If .SoukoCd <> "" Then
                sbSQL.AppendLine(" D53.SOUKO_CD = '" & SqlEsc(.SoukoCd) & "' AND ")
            End If
            ' D53 is LEFT JOINed, but a WHERE condition on a D53 column removes headers that have
            ' no matching inspection row, because NULL fails every comparison.
            If .HenkYmd_Fr <> "" Then
                sbSQL.AppendLine(" D53.HENK_YMD >= '" & SqlEsc(.HenkYmd_Fr) & "' AND ")
            End If
            If .HenkYmd_To <> "" Then
                sbSQL.AppendLine(" D53.HENK_YMD <= '" & SqlEsc(.HenkYmd_To) & "' AND ")
            End If
            If .KensyuYmd_Fr <> "" Then
                sbSQL.AppendLine(" D53.KENSYU_YMD >= '" & SqlEsc(.KensyuYmd_Fr) & "' AND ")
            End If
            If .KensyuYmd_To <> "" Then
                sbSQL.AppendLine(" D53.KENSYU_YMD <= '" & SqlEsc(.KensyuYmd_To) & "' AND ")
            End If
            If .LeaseEndYmd_Fr <> "" Then
                sbSQL.AppendLine(" D53.LEASE_END_YMD >= '" & SqlEsc(.LeaseEndYmd_Fr) & "' AND ")
            End If
            If .LeaseEndYmd_To <> "" Then
                sbSQL.AppendLine(" D53.LEASE_END_YMD <= '" & SqlEsc(.LeaseEndYmd_To) & "' AND ")
            End If
            ' The data-number bounds are also repeated inside the SBS subquery further down.
            If .DataNo_Fr <> 0 Then
                sbSQL.AppendLine(" D57.SEIBIURI_DATA_NO >= " & .DataNo_Fr & " AND ")
            End If
            If .DataNo_To <> 0 Then
                sbSQL.AppendLine(" D57.SEIBIURI_DATA_NO <= " & .DataNo_To & " AND ")
            End If
            If .SeibiUriNo_Fr <> 0 Then
                sbSQL.AppendLine(" D57.SEIBIURI_NO >= " & .SeibiUriNo_Fr & " AND ")
            End If
            If .SeibiUriNo_To <> 0 Then
                sbSQL.AppendLine(" D57.SEIBIURI_NO <= " & .SeibiUriNo_To & " AND ")
            End If
            If .KensyuDataNo_Fr <> 0 Then
                sbSQL.AppendLine(" D57.KENSYU_DATA_NO >= " & .KensyuDataNo_Fr & " AND ")
            End If
            If .KensyuDataNo_To <> 0 Then
                sbSQL.AppendLine(" D57.KENSYU_DATA_NO <= " & .KensyuDataNo_To & " AND ")
            End If
            If .UriYmd_Fr <> "" Then
                sbSQL.AppendLine(" D57.URI_YMD >= '" & SqlEsc(.UriYmd_Fr) & "' AND ")
            End If
            If .UriYmd_To <> "" Then
                sbSQL.AppendLine(" D57.URI_YMD <= '" & SqlEsc(.UriYmd_To) & "' AND ")
            End If
            If .TanCd <> "" Then
                sbSQL.AppendLine(" D57.TAN_CD = '" & SqlEsc(.TanCd) & "' AND ")
            End If
            If .BukaCd <> "" Then
                sbSQL.AppendLine(" D57.BUKA_CD = '" & SqlEsc(.BukaCd) & "' AND ")
            End If
            If .JigyouCd <> "" Then
                sbSQL.AppendLine(" D57.JIGYOU_CD = '" & SqlEsc(.JigyouCd) & "' AND ")
            End If
            If .Inpman <> "" Then
                sbSQL.AppendLine(" D57.INPMAN = '" & SqlEsc(.Inpman) & "' AND ")
            End If

            ' Always appended, so every read is limited to the current company FK01.gstrKaiCd.
            sbSQL.AppendLine(" D57.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")


            ' Saves the WHERE text; sbSQL is then reset and reused for the SELECT.
            sWhr = sbSQL.ToString()
            sbSQL.Length = 0

            sbSQL.AppendLine("SELECT ")

            ' D57_整備 HD
            sbSQL.AppendLine(" D57.*, ")
            ' D53_検収 HD
            sbSQL.AppendLine(" ISNULL(D53.KENSYU_NO, 0) AS D53_KENSYU_NO, ")
            ' LEFT JOIN columns are wrapped in ISNULL because SetToStructHd applies CStr and
            ' integer assignment to them, and both fail on DBNull.
            sbSQL.AppendLine(" ISNULL(D53.TOKSK_CD, '') AS D53_TOKSK_CD, ")
            sbSQL.AppendLine(" ISNULL(D53.TOKSK_NM1, '') AS D53_TOKSK_NM1, ")
            sbSQL.AppendLine(" ISNULL(D53.TOKSK_NM2, '') AS D53_TOKSK_NM2, ")
            sbSQL.AppendLine(" ISNULL(D53.GENBA_CD, '') AS D53_GENBA_CD, ")
            sbSQL.AppendLine(" ISNULL(D53.SOUKO_CD, '') AS D53_SOUKO_CD, ")
            sbSQL.AppendLine(" ISNULL(D53.HENK_YMD, '') AS D53_HENK_YMD, ")
            sbSQL.AppendLine(" ISNULL(D53.LEASE_END_YMD, '') AS D53_LEASE_END_YMD, ")
            sbSQL.AppendLine(" ISNULL(D53.KENSYU_YMD, '') AS D53_KENSYU_YMD, ")
            ' Inspection header counter, later passed to Lock_D53_KENSYU_HD as the expected value.
            sbSQL.AppendLine(" ISNULL(D53.CNTER, 0) AS D53_CNTER, ")

            'ヘッダーのみの取得であれば、下記項目は不要
            If PI_GetHdOnly = False Then
                ' D58_整備 BD
                sbSQL.AppendLine(" D58.SEIBIURI_DATA_NO, ")
                ' Body columns are selected only when PI_GetHdOnly is False; the matching INNER
                ' JOIN of D58 is added under the same condition.
                sbSQL.AppendLine(" D58.SEIBIURI_MEI_SEQ, ")
                sbSQL.AppendLine(" D58.KENSYU_DATA_NO, ")
                sbSQL.AppendLine(" D58.KENSYU_MEI_SEQ, ")
                sbSQL.AppendLine(" D58.MESSON_SUR, ")
                sbSQL.AppendLine(" D58.MESSON_HIN_CD, ")
                sbSQL.AppendLine(" D58.MESSON_HIN_NM, ")
                sbSQL.AppendLine(" D58.MESSON_TANKA, ")
                sbSQL.AppendLine(" D58.MESSON_GENTANKA, ")
                sbSQL.AppendLine(" D58.MESSON_BIKOU, ")
                sbSQL.AppendLine(" D58.MESSON_SIRSK_CD, ")
                sbSQL.AppendLine(" D58.ZENSON_SUR, ")
                sbSQL.AppendLine(" D58.ZENSON_HIN_CD, ")
                sbSQL.AppendLine(" D58.ZENSON_HIN_NM, ")
                sbSQL.AppendLine(" D58.ZENSON_TANKA, ")
                sbSQL.AppendLine(" D58.ZENSON_GENTANKA, ")
                sbSQL.AppendLine(" D58.ZENSON_BIKOU, ")
                sbSQL.AppendLine(" D58.ZENSON_SIRSK_CD, ")
                ' Sum of the body's detail quantities from the SBS subquery; ISNULL gives 0 when
                ' the body has no detail lines.
                sbSQL.AppendLine(" ISNULL(SBS.SumSeibiSur, 0) AS SumSeibiSur, ")

                ' The body's audit columns are aliased with a Bd_ prefix to keep them apart from
                ' the same-named header columns in D57.*. SetToStructBd reads the Bd_ names.
                sbSQL.AppendLine(" D58.TRK_YMD AS Bd_TRK_YMD, ")
                sbSQL.AppendLine(" D58.MNT_YMD AS Bd_MNT_YMD, ")
                sbSQL.AppendLine(" D58.CHG_YMD AS Bd_CHG_YMD, ")
                sbSQL.AppendLine(" D58.INPMAN AS Bd_INPMAN, ")
                sbSQL.AppendLine(" D58.CNTER AS Bd_CNTER, ")

                ' 検収 BD
                sbSQL.AppendLine(" ISNULL(D54.HIN_CD, '') AS D54_HIN_CD, ")
                ' Inspection body values; the ISNULL defaults cover bodies whose inspection row is
                ' missing.
                sbSQL.AppendLine(" ISNULL(D54.HIN_NM1, '') AS D54_HIN_NM1, ")
                sbSQL.AppendLine(" ISNULL(D54.KIKAKU, '') AS D54_KIKAKU, ")
                sbSQL.AppendLine(" ISNULL(D54.SIRSK_CD, '') AS D54_SIRSK_CD, ")
                sbSQL.AppendLine(" ISNULL(D54.LEASE_END_YMD, '') AS D54_LEASE_END_YMD, ")
                sbSQL.AppendLine(" ISNULL(D54.SUR, 0) AS D54_SUR, ")
                sbSQL.AppendLine(" ISNULL(D54.BIKOU, '') AS D54_BIKOU, ")
                ' ISNULL returns the column's own type, so the empty-string default for these
                ' data-number columns is converted to that type.
                sbSQL.AppendLine(" ISNULL(D54.MESSON_SEIBIURI_DATA_NO, '') AS D54_MESSON_SEIBIURI_DATA_NO, ")
                sbSQL.AppendLine(" ISNULL(D54.ZENSON_SEIBIURI_DATA_NO, '') AS D54_ZENSON_SEIBIURI_DATA_NO, ")
                sbSQL.AppendLine(" ISNULL(D54.SEIBI_SEIBIURI_DATA_NO, '') AS D54_SEIBI_SEIBIURI_DATA_NO, ")

                ' M42_仕入先
                sbSQL.AppendLine(" ISNULL(M42.SIRSK_RM, '') AS Sirsk_SIRSK_RM, ")
                ' Three aliases of M42 resolve three different supplier codes on the same row.
                sbSQL.AppendLine(" ISNULL(M42_ME.SIRSK_RM, '') AS Sirsk_Messon_SIRSK_RM, ")
                sbSQL.AppendLine(" ISNULL(M42_ZN.SIRSK_RM, '') AS Sirsk_Zenson_SIRSK_RM, ")

                ' M52_品
                sbSQL.AppendLine(" ISNULL(M52.HIN_NM, '') AS Hin_HIN_NM, ")
                ' Item-master prices, joined through the inspection body's item code.
                sbSQL.AppendLine(" ISNULL(M52.MESSON_TNK_NUKI, 0) AS Hin_MESSON_TNK_NUKI, ")
                sbSQL.AppendLine(" ISNULL(M52.MESSON_GEN_TNK_NUKI, 0) AS Hin_MESSON_GEN_TNK_NUKI, ")
                sbSQL.AppendLine(" ISNULL(M52.ZAIKO_TNK_NUKI, 0) AS Hin_ZAIKO_TNK_NUKI, ")
                ' Integer flag that SetToStructBd converts to FKDef.genmZaikoYouhi; 0 when no item
                ' row matches.
                sbSQL.AppendLine(" ISNULL(M52.ZAIKO_YOUHI, 0) AS Hin_ZAIKO_YOUHI, ")
                sbSQL.AppendLine(" ISNULL(M52.SEIBI_BNR_CD, '') AS Hin_SEIBI_BNR_CD, ")
                ' Maintenance category name, reached through the item's SEIBI_BNR_CD, so it is
                ' empty when either the item row or the category row is missing.
                sbSQL.AppendLine(" ISNULL(M72.SEIBI_BNR_NM, '') AS Hin_SEIBI_BNR_NM, ")
            End If

            'M50_倉庫
            sbSQL.AppendLine(" ISNULL(M50.SOUKO_RM, '') AS M50_SOUKO_RM, ")


            ' M32_得意先
            sbSQL.AppendLine(" ISNULL(M32.SEQSK_CD, '') AS M32_SEQSK_CD, ")
            ' Customer master, reached through the inspection header's customer code rather than
            ' through D57.
            sbSQL.AppendLine(" ISNULL(M32.TOKSK_NM1, '') AS M32_TOKSK_NM1, ")
            sbSQL.AppendLine(" ISNULL(M32.TOKSK_NM2, '') AS M32_TOKSK_NM2, ")
            ' M32_TOKSK_RM becomes TOKSK_RM in SetToStructHd.
            sbSQL.AppendLine(" ISNULL(M32.TOKSK_RM, '') AS M32_TOKSK_RM, ")
            sbSQL.AppendLine(" ISNULL(M32.EIG_TNT_CD, '') AS M32_TAN_CD, ")
            ' -1 when the customer row is missing; this is the value FncLockMyRec then receives.
            sbSQL.AppendLine(" ISNULL(M32.CNTER, -1) AS M32_CNTER, ")

            'M33_現場
            sbSQL.AppendLine(" ISNULL(M33.GENBA_NM1, '') AS M33_GENBA_NM1, ")
            ' Site names need both the customer code and the site code of the inspection header to
            ' match.
            sbSQL.AppendLine(" ISNULL(M33.GENBA_NM2, '') AS M33_GENBA_NM2, ")
            'M29_担当者
            sbSQL.AppendLine(" ISNULL(M29.TAN_RM, '') AS TAN_RM, ")
            'M20_事業所
            sbSQL.AppendLine(" ISNULL(M20.JIGYOU_RM, '') AS JIGYOU_RM, ")
            'M29_担当者(入力者)
            sbSQL.AppendLine(" ISNULL(M29_INP.TAN_RM, '') AS INPMAN_RM ")

            sbSQL.AppendLine("FROM ")

            ' D57 is the driving table; every other table joins to it directly or through D53 or
            ' D58.
            sbSQL.AppendLine(" D57_SEIBIURI_HD AS D57 ")

            ' D53_検収 HD
            sbSQL.AppendLine(" LEFT JOIN D53_KENSYU_HD AS D53 ON ")
            ' The company condition sits in the ON clause, so a header without an inspection row
            ' still comes back, with NULL D53 columns.
            sbSQL.AppendLine("   D53.KENSYU_DATA_NO = D57.KENSYU_DATA_NO AND ")
            sbSQL.AppendLine("   D53.KAISYA_CD = '" & FK01.gstrKaiCd & "'")

            'ヘッダー/ボディー取得設定に応じてJOIN設定
            If PI_GetHdOnly = False Then
                ' D58_整備 BD
                sbSQL.AppendLine(" INNER JOIN D58_SEIBIURI_BD AS D58 ON ")
                ' An INNER JOIN, so in a full read a header with no body rows produces no rows at
                ' all, whereas a header-only read still returns it.
                sbSQL.AppendLine("   D57.SEIBIURI_DATA_NO = D58.SEIBIURI_DATA_NO AND ")
                sbSQL.AppendLine("   D58.KAISYA_CD = '" & FK01.gstrKaiCd & "'")

                ' D54_検収 BD
                sbSQL.AppendLine(" LEFT JOIN D54_KENSYU_BD AS D54 ON ")
                ' The inspection body is matched on both the inspection data number and the body
                ' sequence.
                sbSQL.AppendLine("   D58.KENSYU_DATA_NO = D54.KENSYU_DATA_NO AND ")
                sbSQL.AppendLine("   D58.KENSYU_MEI_SEQ = D54.KENSYU_MEI_SEQ AND ")
                sbSQL.AppendLine("   D54.KAISYA_CD = '" & FK01.gstrKaiCd & "'")

                ' M42_仕入先
                sbSQL.AppendLine(" LEFT JOIN M42_SIRSK AS M42 ON ")
                ' Supplier of the inspection body row.
                sbSQL.AppendLine("   D54.SIRSK_CD = M42.SIRSK_CD AND ")
                sbSQL.AppendLine("   M42.KAISYA_CD = '" & FK01.gstrKaiCd & "'")
                sbSQL.AppendLine(" LEFT JOIN M42_SIRSK AS M42_ME ON ")
                ' MESSON supplier of the maintenance body.
                sbSQL.AppendLine("   D58.MESSON_SIRSK_CD = M42_ME.SIRSK_CD AND ")
                sbSQL.AppendLine("   M42_ME.KAISYA_CD = '" & FK01.gstrKaiCd & "'")
                sbSQL.AppendLine(" LEFT JOIN M42_SIRSK AS M42_ZN ON ")
                ' ZENSON supplier of the maintenance body.
                sbSQL.AppendLine("   D58.ZENSON_SIRSK_CD = M42_ZN.SIRSK_CD AND ")
                sbSQL.AppendLine("   M42_ZN.KAISYA_CD = '" & FK01.gstrKaiCd & "'")

                ' M52_品
                sbSQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
                ' Item from the inspection body's HIN_CD.
                sbSQL.AppendLine("   M52.HIN_CD = D54.HIN_CD AND ")
                sbSQL.AppendLine("   M52.KAISYA_CD = '" & FK01.gstrKaiCd & "'")

                ' M72_整備部品
                sbSQL.AppendLine(" LEFT JOIN M72_SEIBI_BNR AS M72 ON ")
                ' Category chained through the M52 join, so it depends on that join finding a row.
                sbSQL.AppendLine("   M52.SEIBI_BNR_CD = M72.SEIBI_BNR_CD AND ")
                sbSQL.AppendLine("   M72.KAISYA_CD = '" & FK01.gstrKaiCd & "'")

                ' D58_整備_SEIBI 整備数量合算
                sbSQL.AppendLine(" LEFT JOIN ( ")
                ' Grouped subquery SBS: one row per data number and body sequence, holding the
                ' SUM(SUR) of that body's detail lines.
                sbSQL.AppendLine(" SELECT ")
                sbSQL.AppendLine(" SEIBIURI_DATA_NO, ")
                sbSQL.AppendLine(" SEIBIURI_MEI_SEQ, ")
                sbSQL.AppendLine(" SUM(SUR) AS SumSeibiSur ")
                sbSQL.AppendLine(" FROM ")
                sbSQL.AppendLine(" D58_SEIBIURI_BD_SEIBI ")
                sbSQL.AppendLine(" WHERE ")
                ' Only the data-number bounds narrow this subquery; the other criteria are applied
                ' by the outer WHERE after the join.
                If Me.m_Joken.DataNo_Fr <> 0 Then
                    sbSQL.AppendLine(" SEIBIURI_DATA_NO >= '" & Me.m_Joken.DataNo_Fr & "' AND ")
                End If
                If Me.m_Joken.DataNo_To <> 0 Then
                    sbSQL.AppendLine(" SEIBIURI_DATA_NO <= '" & Me.m_Joken.DataNo_To & "' AND ")
                End If
                ' Closes the subquery's condition chain, so it stays valid with no data-number
                ' bounds.
                sbSQL.AppendLine(" KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
                sbSQL.AppendLine(" GROUP BY ")
                sbSQL.AppendLine(" SEIBIURI_DATA_NO, SEIBIURI_MEI_SEQ ")
                ' Joined on both keys, so each body receives only its own total.
                sbSQL.AppendLine("  ) AS SBS ON ")
                sbSQL.AppendLine("  SBS.SEIBIURI_DATA_NO = D58.SEIBIURI_DATA_NO AND ")
                sbSQL.AppendLine("  SBS.SEIBIURI_MEI_SEQ = D58.SEIBIURI_MEI_SEQ ")
            End If

            ' M50_倉庫
            sbSQL.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON ")
            ' Warehouse, reached through the inspection header's SOUKO_CD.
            sbSQL.AppendLine("   D53.SOUKO_CD = M50.SOUKO_CD AND ")
            sbSQL.AppendLine("   M50.KAISYA_CD = '" & FK01.gstrKaiCd & "'")

            ' M32_得意先
            sbSQL.AppendLine(" LEFT JOIN M32_TOKSK AS M32 ON ")
            ' Customer, reached through D53.TOKSK_CD.
            sbSQL.AppendLine("   M32.TOKSK_CD = D53.TOKSK_CD AND ")
            sbSQL.AppendLine("   M32.KAISYA_CD = '" & FK01.gstrKaiCd & "'")

            'M33_現場
            sbSQL.AppendLine(" LEFT JOIN M33_GENBA AS M33 ON ")
            ' Site, reached through the inspection header's customer and site codes.
            sbSQL.AppendLine("   M33.TOKSK_CD = D53.TOKSK_CD AND ")
            sbSQL.AppendLine("   M33.GENBA_CD = D53.GENBA_CD AND ")
            sbSQL.AppendLine("   M33.KAISYA_CD = '" & FK01.gstrKaiCd & "'")

            'M29_担当者
            sbSQL.AppendLine(" LEFT JOIN M29_TANTO AS M29 ON ")
            ' Person in charge, from the slip header's TAN_CD.
            sbSQL.AppendLine("   M29.TAN_CD = D57.TAN_CD AND ")
            sbSQL.AppendLine("   M29.KAISYA_CD = '" & FK01.gstrKaiCd & "'")

            ' M20_事業所
            sbSQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS M20 ON ")
            ' Office, from the slip header's JIGYOU_CD.
            sbSQL.AppendLine("   M20.JIGYOU_CD = D57.JIGYOU_CD AND ")
            sbSQL.AppendLine("   M20.KAISYA_CD = '" & FK01.gstrKaiCd & "'")

            'M29_担当者(入力者)
            sbSQL.AppendLine(" LEFT JOIN M29_TANTO AS M29_INP ON ")
            ' A second alias of M29 for the input person, so that name stays separate from the
            ' person in charge.
            sbSQL.AppendLine("   M29_INP.TAN_CD = D57.INPMAN AND ")
            sbSQL.AppendLine("   M29_INP.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            sbSQL.AppendLine("WHERE ")
            ' The criteria saved in sWhr, which always end with the company condition.
            sbSQL.AppendLine(sWhr)

            sbSQL.AppendLine("ORDER BY ")
            With Me.m_Joken
                ' The default order is by data number and, in a full read, by body sequence as
                ' well. This keeps each slip's rows together for GetDenpyoLst and puts the bodies
                ' in sequence order.
                If .OrderBy = "" Then
                    sbSQL.AppendLine(" D57.SEIBIURI_DATA_NO ASC ")
                    If PI_GetHdOnly = False Then
                        sbSQL.AppendLine(" , D58.SEIBIURI_MEI_SEQ ASC ")
                    End If
                Else
                    ' A caller-supplied order replaces the default entirely, including the
                    ' body-sequence part.
                    sbSQL.AppendLine(" " & .OrderBy & " ")
                End If
            End With

        End With

        Return sbSQL.ToString

    End Function

    ''' <summary>整備詳細の読込み用SQL文を作成</summary>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Function MakeSqlRead_Bd_Seibi() As String

        Const FNC_NAME As String = "MakeSqlRead_Bd_Seibi"       'この関数名

        ' Built in two passes, like MakeSqlRead: first the WHERE fragment, then the full
        ' statement.
        Dim sbSQL As New System.Text.StringBuilder()
        Dim sWhr As String

        'WHERE文を作成
        sbSQL.Length = 0

        '検索条件より文作成
        With m_Joken

            ' Repeats only the D57 criteria of MakeSqlRead; D53 criteria are not applied. This
            ' query can therefore return detail lines of slips the header query excluded; the
            ' readers select detail lines by key, so those are never picked.
            If .DataNo_Fr <> 0 Then
                sbSQL.AppendLine(" D57.SEIBIURI_DATA_NO >= " & .DataNo_Fr & " AND ")
            End If
            If .DataNo_To <> 0 Then
                sbSQL.AppendLine(" D57.SEIBIURI_DATA_NO <= " & .DataNo_To & " AND ")
            End If
            If .SeibiUriNo_Fr <> 0 Then
                sbSQL.AppendLine(" D57.SEIBIURI_NO >= " & .SeibiUriNo_Fr & " AND ")
            End If
            If .SeibiUriNo_To <> 0 Then
                sbSQL.AppendLine(" D57.SEIBIURI_NO <= " & .SeibiUriNo_To & " AND ")
            End If
            If .KensyuDataNo_Fr <> 0 Then
                sbSQL.AppendLine(" D57.KENSYU_DATA_NO >= " & .KensyuDataNo_Fr & " AND ")
            End If
            If .KensyuDataNo_To <> 0 Then
                sbSQL.AppendLine(" D57.KENSYU_DATA_NO <= " & .KensyuDataNo_To & " AND ")
            End If
            If .UriYmd_Fr <> "" Then
                sbSQL.AppendLine(" D57.URI_YMD >= '" & SqlEsc(.UriYmd_Fr) & "' AND ")
            End If
            If .UriYmd_To <> "" Then
                sbSQL.AppendLine(" D57.URI_YMD <= '" & SqlEsc(.UriYmd_To) & "' AND ")
            End If
            If .TanCd <> "" Then
                sbSQL.AppendLine(" D57.TAN_CD = '" & SqlEsc(.TanCd) & "' AND ")
            End If
            If .BukaCd <> "" Then
                sbSQL.AppendLine(" D57.BUKA_CD = '" & SqlEsc(.BukaCd) & "' AND ")
            End If
            If .JigyouCd <> "" Then
                sbSQL.AppendLine(" D57.JIGYOU_CD = '" & SqlEsc(.JigyouCd) & "' AND ")
            End If
            If .Inpman <> "" Then
                sbSQL.AppendLine(" D57.INPMAN = '" & SqlEsc(.Inpman) & "' AND ")
            End If

            sbSQL.AppendLine(" D57.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            sWhr = sbSQL.ToString()
            sbSQL.Length = 0

            sbSQL.AppendLine("SELECT ")

            ' D58_整備詳細
            sbSQL.AppendLine(" D58_SEIBI.KAISYA_CD, ")
            ' All three detail keys are selected, because the readers filter and sort this table
            ' by them.
            sbSQL.AppendLine(" D58_SEIBI.SEIBIURI_DATA_NO, ")
            sbSQL.AppendLine(" D58_SEIBI.SEIBIURI_MEI_SEQ, ")
            sbSQL.AppendLine(" D58_SEIBI.SEIBIURI_LINE_NO, ")
            sbSQL.AppendLine(" D58_SEIBI.HIN_NM, ")
            sbSQL.AppendLine(" D58_SEIBI.SUR, ")
            sbSQL.AppendLine(" D58_SEIBI.TANKA, ")
            sbSQL.AppendLine(" D58_SEIBI.GENTANKA, ")
            sbSQL.AppendLine(" D58_SEIBI.BIKOU, ")
            sbSQL.AppendLine(" D58_SEIBI.SIRSK_CD, ")
            sbSQL.AppendLine(" D58_SEIBI.TRK_YMD, ")
            sbSQL.AppendLine(" D58_SEIBI.MNT_YMD, ")
            sbSQL.AppendLine(" D58_SEIBI.CHG_YMD, ")
            sbSQL.AppendLine(" D58_SEIBI.INPMAN, ")
            ' Selected for SetToStructBd_Seibi, which stores it in the detail struct's CNTER.
            sbSQL.AppendLine(" D58_SEIBI.CNTER, ")

            ' M42_仕入先
            sbSQL.AppendLine(" ISNULL(M42.SIRSK_RM, '') AS Sirsk_SIRSK_RM, ")

            'M29_担当者(入力者)
            sbSQL.AppendLine(" ISNULL(M29_INP.TAN_RM, '') AS INPMAN_RM ")

            sbSQL.AppendLine("FROM ")

            ' D58_整備詳細
            sbSQL.AppendLine(" D58_SEIBIURI_BD_SEIBI AS D58_SEIBI ")

            ' D57
            sbSQL.AppendLine(" LEFT JOIN D57_SEIBIURI_HD AS D57 ON ")
            ' D57 is joined so the header criteria can filter detail lines. The WHERE conditions
            ' on D57 columns drop any detail line that has no matching header.
            sbSQL.AppendLine("   D58_SEIBI.SEIBIURI_DATA_NO = D57.SEIBIURI_DATA_NO AND ")
            sbSQL.AppendLine("   D57.KAISYA_CD = '" & FK01.gstrKaiCd & "'")

            ' M42_仕入先
            sbSQL.AppendLine(" LEFT JOIN M42_SIRSK AS M42 ON ")
            ' Supplier short name of the detail line itself.
            sbSQL.AppendLine("   D58_SEIBI.SIRSK_CD = M42.SIRSK_CD AND ")
            sbSQL.AppendLine("   M42.KAISYA_CD = '" & FK01.gstrKaiCd & "'")

            'M29_担当者(入力者)
            sbSQL.AppendLine(" LEFT JOIN M29_TANTO AS M29_INP ON ")
            ' Input person's name, looked up in M29 by the detail line's own INPMAN.
            sbSQL.AppendLine("   M29_INP.TAN_CD = D58_SEIBI.INPMAN AND ")
            sbSQL.AppendLine("   M29_INP.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            sbSQL.AppendLine("WHERE ")
            sbSQL.AppendLine(sWhr)

            sbSQL.AppendLine("ORDER BY ")
            ' Sorted by all three keys, so lines come out grouped by slip and body, in line order.
            sbSQL.AppendLine(" D58_SEIBI.SEIBIURI_DATA_NO ASC , D58_SEIBI.SEIBIURI_MEI_SEQ ASC , D58_SEIBI.SEIBIURI_LINE_NO ASC ")

        End With

        Return sbSQL.ToString

    End Function

    ''' <summary>整備売上データヘッダ構造体設定</summary>
    ''' <param name="PI_dr">[IN]該当レコード</param>
    ''' <param name="PO_Struct">[OUT]ヘッダ構造体</param>
    ''' <remarks></remarks>
    Private Sub SetToStructHd(ByRef PI_dr As DataRow, _
                              ByRef PO_Struct As gtypSeibiUriHd)

        ' Initialize runs first, giving the header a new Bd and empty names, so refilling a header
        ' never keeps the previous slip's values.
        PO_Struct.Initialize()

        ' Trim removes any leading or trailing spaces from the text columns.
        PO_Struct.KAISYA_CD = CStr(PI_dr("KAISYA_CD")).Trim()
        ' Numeric columns are assigned straight from the row object and converted implicitly.
        PO_Struct.SEIBIURI_DATA_NO = PI_dr("SEIBIURI_DATA_NO")
        PO_Struct.SEIBIURI_NO = PI_dr("SEIBIURI_NO")
        PO_Struct.KENSYU_DATA_NO = PI_dr("KENSYU_DATA_NO")
        PO_Struct.URI_YMD = CStr(PI_dr("URI_YMD")).Trim()
        PO_Struct.TAN_CD = CStr(PI_dr("TAN_CD")).Trim()
        PO_Struct.BUKA_CD = CStr(PI_dr("BUKA_CD")).Trim()
        PO_Struct.JIGYOU_CD = CStr(PI_dr("JIGYOU_CD")).Trim()
        PO_Struct.MEMO = CStr(PI_dr("MEMO")).Trim()
        PO_Struct.D53_KENSYU_NO = PI_dr("D53_KENSYU_NO")
        PO_Struct.D53_TOKSK_CD = CStr(PI_dr("D53_TOKSK_CD")).Trim()
        PO_Struct.D53_TOKSK_NM1 = CStr(PI_dr("D53_TOKSK_NM1")).Trim()
        PO_Struct.D53_TOKSK_NM2 = CStr(PI_dr("D53_TOKSK_NM2")).Trim()
        PO_Struct.D53_GENBA_CD = CStr(PI_dr("D53_GENBA_CD")).Trim()
        PO_Struct.D53_SOUKO_CD = CStr(PI_dr("D53_SOUKO_CD")).Trim()
        PO_Struct.D53_HENK_YMD = CStr(PI_dr("D53_HENK_YMD")).Trim()
        PO_Struct.D53_KENSYU_YMD = CStr(PI_dr("D53_KENSYU_YMD")).Trim()
        PO_Struct.D53_LEASE_END_YMD = CStr(PI_dr("D53_LEASE_END_YMD")).Trim()
        PO_Struct.D53_CNTER = PI_dr("D53_CNTER")
        ' LINE_CNT as stored; Insert_D57_SEIBIURI_HD recomputes it from Bd when writing.
        PO_Struct.LINE_CNT = PI_dr("LINE_CNT")
        ' CDate followed by a fixed format with the invariant culture, so the text has the same
        ' "yyyy/MM/dd HH:mm:ss" shape on any machine.
        PO_Struct.TRK_YMD = CDate(PI_dr("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.MNT_YMD = CDate(PI_dr("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.CHG_YMD = CDate(PI_dr("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.INPMAN = CStr(PI_dr("INPMAN")).Trim()
        PO_Struct.CNTER = PI_dr("CNTER")

        PO_Struct.M32_SEQSK_CD = CStr(PI_dr("M32_SEQSK_CD")).Trim()
        PO_Struct.M32_TOKSK_NM1 = CStr(PI_dr("M32_TOKSK_NM1")).Trim()
        PO_Struct.M32_TOKSK_NM2 = CStr(PI_dr("M32_TOKSK_NM2")).Trim()
        PO_Struct.M32_CNTER = PI_dr("M32_CNTER")
        PO_Struct.M32_TAN_CD = CStr(PI_dr("M32_TAN_CD")).Trim()

        PO_Struct.M33_GENBA_NM1 = CStr(PI_dr("M33_GENBA_NM1")).Trim()
        PO_Struct.M33_GENBA_NM2 = CStr(PI_dr("M33_GENBA_NM2")).Trim()

        PO_Struct.M50_SOUKO_RM = CStr(PI_dr("M50_SOUKO_RM")).Trim()

        ' Display names from the joins, stored in the header's local fields.
        PO_Struct.TOKSK_RM = CStr(PI_dr("M32_TOKSK_RM")).Trim()
        PO_Struct.TAN_RM = CStr(PI_dr("TAN_RM")).Trim()
        PO_Struct.JIGYOU_RM = CStr(PI_dr("JIGYOU_RM")).Trim()
        PO_Struct.INPMAN_RM = CStr(PI_dr("INPMAN_RM")).Trim()

    End Sub

    ''' <summary>整備売上データ明細の項目値を構造体に格納します</summary>
    ''' <param name="PI_dr">[IN]該当レコード</param>
    ''' <param name="PO_Struct">[OUT]明細構造体</param>
    ''' <param name="PO_ErrMsg">[OUT]エラー時メッセージ</param>
    ''' <returns>0=正常 0以外=異常</returns>
    ''' <remarks></remarks>
    Private Function SetToStructBd(ByRef PI_dr As DataRow, _
                                   ByRef PO_Struct As gtypSeibiUriHd, _
                                   ByRef PO_ErrMsg As String) As Integer

        Const FNC_NAME As String = "SetToStructBd"            ' この関数名

        Dim rtn As Integer = -255                               ' 関数戻り値
        ' A fresh body for each row; its Initialize gives it its own empty Bd_Seibi list.
        Dim tudiLogBd As New gtypSeibiUriBd

        Try
            PO_ErrMsg = ""

            'キー設定
            Call tudiLogBd.Initialize()

            tudiLogBd.SEIBIURI_MEI_SEQ = PI_dr("SEIBIURI_MEI_SEQ")
            tudiLogBd.KENSYU_DATA_NO = PI_dr("KENSYU_DATA_NO")
            tudiLogBd.KENSYU_MEI_SEQ = PI_dr("KENSYU_MEI_SEQ")
            tudiLogBd.MESSON_SUR = PI_dr("MESSON_SUR")
            tudiLogBd.MESSON_HIN_CD = CStr(PI_dr("MESSON_HIN_CD")).Trim()
            tudiLogBd.MESSON_HIN_NM = CStr(PI_dr("MESSON_HIN_NM")).Trim()
            tudiLogBd.MESSON_TANKA = PI_dr("MESSON_TANKA")
            tudiLogBd.MESSON_GENTANKA = PI_dr("MESSON_GENTANKA")
            tudiLogBd.MESSON_BIKOU = CStr(PI_dr("MESSON_BIKOU")).Trim()
            tudiLogBd.MESSON_SIRSK_CD = CStr(PI_dr("MESSON_SIRSK_CD")).Trim()
            tudiLogBd.ZENSON_SUR = PI_dr("ZENSON_SUR")
            tudiLogBd.ZENSON_HIN_CD = CStr(PI_dr("ZENSON_HIN_CD")).Trim()
            tudiLogBd.ZENSON_HIN_NM = CStr(PI_dr("ZENSON_HIN_NM")).Trim()
            tudiLogBd.ZENSON_TANKA = PI_dr("ZENSON_TANKA")
            tudiLogBd.ZENSON_GENTANKA = PI_dr("ZENSON_GENTANKA")
            tudiLogBd.ZENSON_BIKOU = CStr(PI_dr("ZENSON_BIKOU")).Trim()
            tudiLogBd.ZENSON_SIRSK_CD = CStr(PI_dr("ZENSON_SIRSK_CD")).Trim()

            ' Inspection body copies, already defaulted by ISNULL in the query.
            tudiLogBd.D54_HIN_CD = CStr(PI_dr("D54_HIN_CD")).Trim()
            tudiLogBd.D54_HIN_NM1 = CStr(PI_dr("D54_HIN_NM1")).Trim()
            tudiLogBd.D54_KIKAKU = CStr(PI_dr("D54_KIKAKU")).Trim()
            tudiLogBd.D54_SIRSK_CD = CStr(PI_dr("D54_SIRSK_CD")).Trim()
            tudiLogBd.D54_LEASE_END_YMD = CStr(PI_dr("D54_LEASE_END_YMD")).Trim()
            tudiLogBd.D54_SUR = PI_dr("D54_SUR")
            tudiLogBd.D54_BIKOU = CStr(PI_dr("D54_BIKOU")).Trim()
            ' Link numbers stored on the inspection body row, read here for display.
            tudiLogBd.D54_MESSON_SEIBIURI_DATA_NO = PI_dr("D54_MESSON_SEIBIURI_DATA_NO")
            tudiLogBd.D54_ZENSON_SEIBIURI_DATA_NO = PI_dr("D54_ZENSON_SEIBIURI_DATA_NO")
            tudiLogBd.D54_SEIBI_SEIBIURI_DATA_NO = PI_dr("D54_SEIBI_SEIBIURI_DATA_NO")

            ' Read from the Bd_ aliases, so the body's own audit values are used rather than the
            ' header's.
            tudiLogBd.TRK_YMD = CDate(PI_dr("Bd_TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            tudiLogBd.MNT_YMD = CDate(PI_dr("Bd_MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            tudiLogBd.CHG_YMD = CDate(PI_dr("Bd_CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            tudiLogBd.INPMAN = CStr(PI_dr("Bd_INPMAN")).Trim()
            tudiLogBd.CNTER = PI_dr("Bd_CNTER")

            ' 0 when the body has no detail lines.
            tudiLogBd.SumSeibiSur = PI_dr("SumSeibiSur")

            tudiLogBd.Sirsk_SIRSK_RM = CStr(PI_dr("Sirsk_SIRSK_RM")).Trim()
            tudiLogBd.Sirsk_Messon_SIRSK_RM = CStr(PI_dr("Sirsk_Messon_SIRSK_RM")).Trim()
            tudiLogBd.Sirsk_Zenson_SIRSK_RM = CStr(PI_dr("Sirsk_Zenson_SIRSK_RM")).Trim()

            tudiLogBd.Hin_HIN_NM = CStr(PI_dr("Hin_HIN_NM")).Trim()
            tudiLogBd.Hin_MESSON_TNK_NUKI = PI_dr("Hin_MESSON_TNK_NUKI")
            tudiLogBd.Hin_MESSON_GEN_TNK_NUKI = PI_dr("Hin_MESSON_GEN_TNK_NUKI")
            ' The integer from the query is converted implicitly to FKDef.genmZaikoYouhi.
            tudiLogBd.Hin_ZAIKO_YOUHI = PI_dr("Hin_ZAIKO_YOUHI")
            tudiLogBd.Hin_SEIBI_BNR_CD = CStr(PI_dr("Hin_SEIBI_BNR_CD")).Trim()
            tudiLogBd.Hin_SEIBI_BNR_NM = CStr(PI_dr("Hin_SEIBI_BNR_NM")).Trim()

            ' Adds a copy of the structure. The copy shares the Bd_Seibi list object, which is why
            ' detail lines added later through Bd(Count - 1) appear in the stored body.
            PO_Struct.Bd.Add(tudiLogBd)

            rtn = 0
        Catch ex As Exception
            '**例外**
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                      + sf.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                      + sf.GetMethod().Name
        End Try
        Return rtn
    End Function

    ''' <summary>整備売上データ明細 整備詳細の項目値を構造体に格納します</summary>
    ''' <param name="PI_dr">[IN]該当レコード</param>
    ''' <param name="PO_OneBd">[OUT]明細構造体</param>
    ''' <param name="PO_ErrMsg">[OUT]エラー時メッセージ</param>
    ''' <returns>0=正常 0以外=異常</returns>
    ''' <remarks></remarks>
    Private Function SetToStructBd_Seibi(ByRef PI_dr As DataRow, _
                                   ByRef PO_OneBd As gtypSeibiUriBd, _
                                   ByRef PO_ErrMsg As String) As Integer

        Const FNC_NAME As String = "SetToStructBd_Seibi"            ' この関数名

        Dim rtn As Integer = -255                               ' 関数戻り値
        ' A new detail struct for each row; Initialize clears it before the row's values are
        ' copied in.
        Dim tudiLogBd_Seibi As New gtypSeibiUriBd_Seibi

        Try
            PO_ErrMsg = ""

            'キー設定
            Call tudiLogBd_Seibi.Initialize()

            ' All three keys come from the detail row itself.
            tudiLogBd_Seibi.SEIBIURI_DATA_NO = PI_dr("SEIBIURI_DATA_NO")
            tudiLogBd_Seibi.SEIBIURI_MEI_SEQ = PI_dr("SEIBIURI_MEI_SEQ")
            tudiLogBd_Seibi.SEIBIURI_LINE_NO = PI_dr("SEIBIURI_LINE_NO")
            tudiLogBd_Seibi.HIN_NM = CStr(PI_dr("HIN_NM")).Trim()
            tudiLogBd_Seibi.SUR = PI_dr("SUR")
            tudiLogBd_Seibi.TANKA = PI_dr("TANKA")
            tudiLogBd_Seibi.GENTANKA = PI_dr("GENTANKA")
            tudiLogBd_Seibi.BIKOU = CStr(PI_dr("BIKOU")).Trim()
            tudiLogBd_Seibi.SIRSK_CD = CStr(PI_dr("SIRSK_CD")).Trim()
            tudiLogBd_Seibi.TRK_YMD = CDate(PI_dr("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            tudiLogBd_Seibi.MNT_YMD = CDate(PI_dr("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            tudiLogBd_Seibi.CHG_YMD = CDate(PI_dr("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            tudiLogBd_Seibi.INPMAN = CStr(PI_dr("INPMAN")).Trim()
            tudiLogBd_Seibi.CNTER = PI_dr("CNTER")

            tudiLogBd_Seibi.Sirsk_SIRSK_RM = CStr(PI_dr("Sirsk_SIRSK_RM")).Trim()

            ' PO_OneBd is filled from a List element, but Bd_Seibi is a reference, so the Add
            ' reaches the list that element holds.
            PO_OneBd.Bd_Seibi.Add(tudiLogBd_Seibi)

            rtn = 0
        Catch ex As Exception
            '**例外**
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                      + sf.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                      + sf.GetMethod().Name
        End Try
        Return rtn
    End Function

    ''' <summary>整備売上データを挿入します。</summary>
    ''' <param name="PO_HdStruct">[OUT]ヘッダデータ採番後データ</param>
    ''' <param name="PO_LstUriSeibi">[IN]売上ヘッダ構造体リスト</param>
    ''' <param name="PI_MntYmd">[IN]更新年月日及び時刻</param>
    ''' <param name="PI_CanCommit">[IN] true:コミットする/false:コミットしない</param>
    ''' <param name="PO_ErrMsg">[OUT]エラー時メッセージ</param>
    ''' <param name="PO_SaiWrnMsg">[OUT]採番警告メッセージ</param>
    ''' <returns>0=正常 0以外=異常 -100=ロック異常 -150=削除異常</returns>
    ''' <remarks>トランザクション中に書く必要あり<br />
    ''' 複数登録の場合は更新内容は全て単一かつ同じ内容とすること</remarks>
    Public Function InsertOneDenpyo(ByRef PO_HdStruct As gtypSeibiUriHd, _
                                    ByRef PO_LstUriSeibi As List(Of CLS_D11_Uri.gtypUriHd), _
                                    ByVal PI_MntYmd As String, _
                                    ByVal PI_CanCommit As Boolean, _
                                    ByRef PO_ErrMsg As String, _
                                    ByRef PO_SaiWrnMsg As String) As Integer

        Const FNC_NAME As String = "InsertOneDenpyo"            ' この関数名

        ' -255 unless the run reaches the end; lock and deletion results from the inspection and
        ' customer locks are passed through as -100 or -150.
        Dim rtn As Integer = -255                               ' 関数戻り値
        Dim tudiSaiban As FKDef.typSaiban                       ' 採番情報
        Dim ret As Integer
        ' True only while a transaction opened by this call is open. Commit clears it, and the
        ' Finally block rolls back if it is still True.
        Dim bTrn As Boolean = False

        Try
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            '入力年月日範囲チェック
            '入力可能年月日自が設定されている場合
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                '売上日付が入力可能年月日自より前の場合エラー
                If FK01.gunyINP_MIN_YMD > PO_HdStruct.URI_YMD Then
                    ' The dates are compared as strings, so both must be in the same format. This
                    ' check runs before any transaction starts, so a rejection leaves nothing to
                    ' roll back.
                    PO_ErrMsg = "売上日には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                    Exit Try
                End If
            End If

            '入力可能年月日至が設定されている場合
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                '売上日付が入力可能年月日至より後の場合エラー
                If PO_HdStruct.URI_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "売上日には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                    Exit Try
                End If
            End If

            '自己トランザクション確認。
            If PI_CanCommit = True Then
                '自己トランザクション開始
                If Me.m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                bTrn = True
            End If

            '検収BD更新用に、検収HDカウンタ取得
            ret = m_clsKen.Lock_D53_KENSYU_HD(PO_HdStruct.KAISYA_CD, _
                                              PO_HdStruct.KENSYU_DATA_NO, _
                                              PO_ErrMsg, _
                                              PO_HdStruct.D53_CNTER)

            ' -100 and -150 from the inspection lock are passed back to the caller. Any other
            ' nonzero result keeps -255, and 0 continues.
            Select Case ret
                Case -100, -150
                    rtn = ret
                    Exit Try
                Case 0
                Case Else
                    Exit Try
            End Select

            '伝票追加で更新
            ret = m_clsKen.Update_D53_KENSYU_HD_Cnter(PO_HdStruct.KAISYA_CD, _
                                                      PO_HdStruct.KENSYU_DATA_NO, _
                                                      PI_MntYmd, _
                                                      PO_ErrMsg)
            ' Runs only after the inspection header lock returned 0. A nonzero result ends the
            ' call with -255, and with a rollback when this call opened the transaction.
            If ret <> 0 Then Exit Try

            ' 採番
            ret = FK01.FK01_GetSaiban(True, _
                                      "G", _
                                      PO_HdStruct.URI_YMD, _
                                      tudiSaiban.SAIBANHOU, _
                                      tudiSaiban.DATA_NO, _
                                      tudiSaiban.DEN_NO, _
                                      PO_ErrMsg, _
                                      tudiSaiban.MIN_NO, _
                                      tudiSaiban.MAX_NO)

            ' Numbering for slip class "G" by URI_YMD fills tudiSaiban. On failure PO_ErrMsg holds
            ' FK01_GetSaiban's message and nothing has been inserted yet.
            If ret <> 0 Then
                Exit Try
            End If

            '伝票番号
            PO_HdStruct.SEIBIURI_DATA_NO = tudiSaiban.DATA_NO

            '採番方法：入力の場合は後でアップデート
            If tudiSaiban.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then
                ' With the Nyuryoku method the caller's SEIBIURI_NO is kept; every other method
                ' takes the number from numbering.
                PO_HdStruct.SEIBIURI_NO = tudiSaiban.DEN_NO
            End If

            '整備売上データヘッダーの挿入
            ret = Me.Insert_D57_SEIBIURI_HD(PO_HdStruct, PI_MntYmd, PO_ErrMsg)
            ' The header is inserted before the bodies, with the data number just obtained.
            If ret <> 0 Then Exit Try

            '整備売上データ整備項目数分挿入
            For row As Integer = 0 To PO_HdStruct.Bd.Count - 1

                ' Reset for each body; 0 means the matching link on the inspection body row is not
                ' set to this slip.
                Dim nMesWk As Integer = 0
                Dim nZenWk As Integer = 0
                Dim nSeiWk As Integer = 0

                ' Only rows marked Add are written; rows with any other value are passed over.
                Select Case PO_HdStruct.Bd(row).KousinSiji

                    '追加時
                    Case enmKouSiji.Add
                        '整備売上データボディー挿入
                        ret = Me.Insert_D58_SEIBIURI_BD(PO_HdStruct.KAISYA_CD, _
                                                        PO_HdStruct.SEIBIURI_DATA_NO, _
                                                        PO_HdStruct.Bd(row), _
                                                        PI_MntYmd, _
                                                        PO_ErrMsg)
                        If ret <> 0 Then
                            Exit Try
                        End If

                        '滅損処理済みの場合
                        If PO_HdStruct.Bd(row).SyoriSumi_Messon = True Then
                            ' MESSON processing done: link this slip's number on the inspection
                            ' body row.
                            nMesWk = PO_HdStruct.SEIBIURI_DATA_NO
                        End If

                        '前損処理済みの場合
                        If PO_HdStruct.Bd(row).SyoriSumi_Zenson = True Then
                            nZenWk = PO_HdStruct.SEIBIURI_DATA_NO
                        End If

                        ' Detail lines are written only when the Seibi flag is set and the list is
                        ' not empty; nSeiWk is set only after all of them succeed.
                        If PO_HdStruct.Bd(row).SyoriSumi_Seibi = True Then
                            If PO_HdStruct.Bd(row).Bd_Seibi.Count > 0 Then
                                For rerkn As Integer = 0 To PO_HdStruct.Bd(row).Bd_Seibi.Count - 1

                                    ' 整備売上データ整備 登録
                                    ret = Me.Insert_D58_SEIBIURI_BD_SEIBI(PO_HdStruct.KAISYA_CD, _
                                                                          PO_HdStruct.SEIBIURI_DATA_NO, _
                                                                          PO_HdStruct.Bd(row).SEIBIURI_MEI_SEQ, _
                                                                          PO_HdStruct.Bd(row).Bd_Seibi(rerkn), _
                                                                          PI_MntYmd, _
                                                                          PO_ErrMsg)
                                    ' Each detail line is keyed with this slip's number and the
                                    ' body's SEIBIURI_MEI_SEQ; the first failure stops the whole
                                    ' insert.
                                    If ret <> 0 Then Exit Try
                                Next

                                '整備処理済みの場合
                                nSeiWk = PO_HdStruct.SEIBIURI_DATA_NO
                            End If

                        End If

                        '検収データの更新
                        ret = Me.m_clsKen.Update_D54_KENSYU_BD_SeibiUri(PO_HdStruct.KAISYA_CD, _
                                                                        PO_HdStruct.KENSYU_DATA_NO, _
                                                                        PO_HdStruct.Bd(row).KENSYU_MEI_SEQ, _
                                                                        nMesWk, _
                                                                        nZenWk, _
                                                                        nSeiWk, _
                                                                        PI_MntYmd, _
                                                                        PO_ErrMsg)
                        ' The inspection body row chosen by the header's KENSYU_DATA_NO and the
                        ' body's KENSYU_MEI_SEQ receives the three link numbers. Example: new slip
                        ' 120 with only the MESSON flag set passes 120, 0, 0.
                        If ret <> 0 Then
                            Exit Try
                        End If
                End Select
            Next


            ' Each linked sales slip is copied, tied to this slip's data number, and inserted by
            ' the sales helper; the first failure stops the whole insert.
            If PO_LstUriSeibi.Count > 0 Then
                Dim rent As CLS_D11_Uri.gtypUriHd = New CLS_D11_Uri.gtypUriHd
                For shk As Integer = 0 To PO_LstUriSeibi.Count - 1
                    rent.Initialize()
                    rent = PO_LstUriSeibi(shk)

                    ' Sets the link to this slip on the copy; the caller's list is left unchanged.
                    rent.SEIBIURI_DATA_NO = PO_HdStruct.SEIBIURI_DATA_NO

                    ' PO_SaiWrnMsg is handed on, so a warning from the sales helper can be
                    ' replaced later by this method's own numbering warning.
                    ret = Me.m_clsUri.InsertOneDenpyo_SeibiUri(rent, PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg, True, True)

                    If ret <> 0 Then
                        Exit Try
                    End If

                Next
            End If


            ' 履歴作成する場合(連番が無く削除キーが多いため、登録後)
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then

                ' D57_整備 HD LOG
                ret = Me.Insert_DR57_SEIBIURI_HD_LOG(PO_HdStruct.KAISYA_CD, _
                                                     PO_HdStruct.SEIBIURI_DATA_NO, _
                                                     FKDef.genmLogKbn.Insert, _
                                                     PI_MntYmd, _
                                                     PO_ErrMsg)
                ' History rows are copied from the live tables with INSERT ... SELECT, so they
                ' must be written after the inserts above; run earlier, they would copy nothing.
                If ret <> 0 Then Exit Try

                ' 引数別の伝票の「整備売上データ明細」を履歴データに挿入
                ret = Me.Insert_DR58_SEIBIURI_BD_LOG_All(PO_HdStruct.KAISYA_CD, _
                                                     PO_HdStruct.SEIBIURI_DATA_NO, _
                                                     FKDef.genmLogKbn.Insert, _
                                                     PI_MntYmd, _
                                                     PO_ErrMsg)
                If ret <> 0 Then Exit Try

                '引数別の伝票の「整備売上データ明細 整備詳細」を履歴データに挿入
                ret = Me.Insert_DR58_SEIBIURI_BD_SEIBI_LOG_All(PO_HdStruct.KAISYA_CD, _
                                                     PO_HdStruct.SEIBIURI_DATA_NO, _
                                                     FKDef.genmLogKbn.Insert, _
                                                     PI_MntYmd, _
                                                     PO_ErrMsg)
                If ret <> 0 Then Exit Try

            End If

            '得意先のロック
            ret = m_clsTok.FncLockMyRec(PO_HdStruct.D53_TOKSK_CD, PO_ErrMsg, PO_HdStruct.M32_CNTER)
            ' The customer is locked last, after all slip tables have been written, with the same
            ' -100/-150 handling as the inspection lock.
            Select Case ret
                Case -100, -150
                    rtn = ret
                    Exit Try
                Case 0
                Case Else
                    Exit Try
            End Select

            '得意先の更新
            ret = m_clsTok.Update_M32_TOKSK_SimeKeizokuFl(PO_HdStruct.KAISYA_CD, PO_HdStruct.M32_SEQSK_CD, PO_HdStruct.URI_YMD, PI_MntYmd, PO_ErrMsg)

            'ルーチンが異常終了のときにエラー終了。
            If ret <> 0 Then Exit Try

            ' Commits only when this call opened the transaction; otherwise the caller owns commit
            ' and rollback.
            If PI_CanCommit Then
                Call Me.m_Com01.Commit()
                bTrn = False
            End If

            '採番範囲の上限が近い場合、警告を表示する（エラーにはしない）
            If tudiSaiban.MAX_NO <> 0 Then
                ' Warns when fewer than 50000000 numbers remain up to MAX_NO; a MAX_NO of 0
                ' disables the check. Example: MAX_NO 99999999 and DATA_NO 60000000 leave
                ' 39999999, so the warning is set. It is built after the commit and does not
                ' change the result.
                If tudiSaiban.MAX_NO - tudiSaiban.DATA_NO < 50000000 Then
                    PO_SaiWrnMsg = _
                    "*** 警告 ***" & ControlChars.CrLf & ControlChars.CrLf _
                                                    & "伝票分類＝整備売上のデータNoが、" & ControlChars.CrLf _
                                                    & "あと " & Format(tudiSaiban.MAX_NO - tudiSaiban.DATA_NO, "#,##0") & " 件で採番範囲の上限に達します。" & ControlChars.CrLf _
                                                    & ControlChars.CrLf _
                                                    & "システム担当者に連絡して下さい。"
                End If
            End If

            rtn = 0

        Catch ex As Exception
            '**例外**
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                      + sf.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                      + sf.GetMethod().Name

        Finally
            ' コミットできずに残っている場合はロールバックする
            If PI_CanCommit = True Then
                If bTrn = True Then
                    Call Me.m_Com01.RollBack()
                    bTrn = False
                End If
            End If

        End Try
        Return rtn

    End Function

    ''' <summary>整備売上データを挿入します。</summary>
    ''' <param name="PO_HdStruct">[OUT]ヘッダデータ採番後データ</param>
    ''' <param name="PO_LstUriSeibi">[IN]売上ヘッダ構造体リスト</param>
    ''' <param name="PI_MntYmd">[IN]更新年月日及び時刻</param>
    ''' <param name="PI_CanCommit">[IN] true:コミットする/false:コミットしない</param>
    ''' <param name="PO_ErrMsg">[OUT]エラー時メッセージ</param>
    ''' <param name="PO_SaiWrnMsg">[OUT]採番警告メッセージ</param>
    ''' <returns>0=正常 0以外=異常 -100=ロック異常 -150=削除異常</returns>
    ''' <remarks>トランザクション中に書く必要あり<br />
    ''' 複数登録の場合は更新内容は全て単一かつ同じ内容とすること</remarks>
    Public Function InsertOneDenpyo_KensyuDirect(ByRef PO_HdStruct As gtypSeibiUriHd, _
                                    ByRef PO_LstUriSeibi As List(Of CLS_D11_Uri.gtypUriHd), _
                                    ByVal PI_MntYmd As String, _
                                    ByVal PI_CanCommit As Boolean, _
                                    ByRef PO_ErrMsg As String, _
                                    ByRef PO_SaiWrnMsg As String) As Integer

        Const FNC_NAME As String = "InsertOneDenpyo"            ' この関数名

        ' Same steps as InsertOneDenpyo, except that the inspection header is neither locked nor
        ' given a raised counter, so D53_CNTER is not checked.
        Dim rtn As Integer = -255                               ' 関数戻り値
        Dim tudiSaiban As FKDef.typSaiban                       ' 採番情報
        Dim ret As Integer
        Dim bTrn As Boolean = False

        Try
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            '入力年月日範囲チェック
            '入力可能年月日自が設定されている場合
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                '売上日付が入力可能年月日自より前の場合エラー
                If FK01.gunyINP_MIN_YMD > PO_HdStruct.URI_YMD Then
                    PO_ErrMsg = "売上日には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                    Exit Try
                End If
            End If

            '入力可能年月日至が設定されている場合
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                '売上日付が入力可能年月日至より後の場合エラー
                If PO_HdStruct.URI_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "売上日には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                    Exit Try
                End If
            End If

            '自己トランザクション確認。
            If PI_CanCommit = True Then
                '自己トランザクション開始
                If Me.m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                bTrn = True
            End If

            ' 採番
            ret = FK01.FK01_GetSaiban(True, _
                                      "G", _
                                      PO_HdStruct.URI_YMD, _
                                      tudiSaiban.SAIBANHOU, _
                                      tudiSaiban.DATA_NO, _
                                      tudiSaiban.DEN_NO, _
                                      PO_ErrMsg, _
                                      tudiSaiban.MIN_NO, _
                                      tudiSaiban.MAX_NO)

            ' Numbering follows directly after the transaction opens, with no inspection lock
            ' before it.
            If ret <> 0 Then
                Exit Try
            End If

            '伝票番号
            PO_HdStruct.SEIBIURI_DATA_NO = tudiSaiban.DATA_NO

            '採番方法：入力の場合は後でアップデート
            If tudiSaiban.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then
                PO_HdStruct.SEIBIURI_NO = tudiSaiban.DEN_NO
            End If

            '整備売上データヘッダーの挿入
            ret = Me.Insert_D57_SEIBIURI_HD(PO_HdStruct, PI_MntYmd, PO_ErrMsg)
            If ret <> 0 Then Exit Try

            '整備売上データ整備項目数分挿入
            For row As Integer = 0 To PO_HdStruct.Bd.Count - 1

                Dim nMesWk As Integer = 0
                Dim nZenWk As Integer = 0
                Dim nSeiWk As Integer = 0

                ' As in InsertOneDenpyo, only rows marked Add are written.
                Select Case PO_HdStruct.Bd(row).KousinSiji

                    '追加時
                    Case enmKouSiji.Add
                        '整備売上データボディー挿入
                        ret = Me.Insert_D58_SEIBIURI_BD(PO_HdStruct.KAISYA_CD, _
                                                        PO_HdStruct.SEIBIURI_DATA_NO, _
                                                        PO_HdStruct.Bd(row), _
                                                        PI_MntYmd, _
                                                        PO_ErrMsg)
                        If ret <> 0 Then
                            Exit Try
                        End If

                        '滅損処理済みの場合
                        If PO_HdStruct.Bd(row).SyoriSumi_Messon = True Then
                            nMesWk = PO_HdStruct.SEIBIURI_DATA_NO
                        End If

                        '前損処理済みの場合
                        If PO_HdStruct.Bd(row).SyoriSumi_Zenson = True Then
                            nZenWk = PO_HdStruct.SEIBIURI_DATA_NO
                        End If

                        If PO_HdStruct.Bd(row).SyoriSumi_Seibi = True Then
                            If PO_HdStruct.Bd(row).Bd_Seibi.Count > 0 Then
                                For rerkn As Integer = 0 To PO_HdStruct.Bd(row).Bd_Seibi.Count - 1

                                    ' 整備売上データ整備 登録
                                    ret = Me.Insert_D58_SEIBIURI_BD_SEIBI(PO_HdStruct.KAISYA_CD, _
                                                                          PO_HdStruct.SEIBIURI_DATA_NO, _
                                                                          PO_HdStruct.Bd(row).SEIBIURI_MEI_SEQ, _
                                                                          PO_HdStruct.Bd(row).Bd_Seibi(rerkn), _
                                                                          PI_MntYmd, _
                                                                          PO_ErrMsg)
                                    If ret <> 0 Then Exit Try
                                Next

                                '整備処理済みの場合
                                nSeiWk = PO_HdStruct.SEIBIURI_DATA_NO
                            End If

                        End If

                        '検収データの更新
                        ret = Me.m_clsKen.Update_D54_KENSYU_BD_SeibiUri(PO_HdStruct.KAISYA_CD, _
                                                                        PO_HdStruct.KENSYU_DATA_NO, _
                                                                        PO_HdStruct.Bd(row).KENSYU_MEI_SEQ, _
                                                                        nMesWk, _
                                                                        nZenWk, _
                                                                        nSeiWk, _
                                                                        PI_MntYmd, _
                                                                        PO_ErrMsg)
                        If ret <> 0 Then
                            Exit Try
                        End If
                End Select
            Next


            ' Linked sales slips are inserted under the new data number, exactly as in
            ' InsertOneDenpyo.
            If PO_LstUriSeibi.Count > 0 Then
                Dim rent As CLS_D11_Uri.gtypUriHd = New CLS_D11_Uri.gtypUriHd
                For shk As Integer = 0 To PO_LstUriSeibi.Count - 1
                    rent.Initialize()
                    rent = PO_LstUriSeibi(shk)

                    rent.SEIBIURI_DATA_NO = PO_HdStruct.SEIBIURI_DATA_NO

                    ret = Me.m_clsUri.InsertOneDenpyo_SeibiUri(rent, PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg, True, True)

                    If ret <> 0 Then
                        Exit Try
                    End If

                Next
            End If


            ' 履歴作成する場合(連番が無く削除キーが多いため、登録後)
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then

                ' D57_整備 HD LOG
                ret = Me.Insert_DR57_SEIBIURI_HD_LOG(PO_HdStruct.KAISYA_CD, _
                                                     PO_HdStruct.SEIBIURI_DATA_NO, _
                                                     FKDef.genmLogKbn.Insert, _
                                                     PI_MntYmd, _
                                                     PO_ErrMsg)
                If ret <> 0 Then Exit Try

                ' 引数別の伝票の「整備売上データ明細」を履歴データに挿入
                ret = Me.Insert_DR58_SEIBIURI_BD_LOG_All(PO_HdStruct.KAISYA_CD, _
                                                     PO_HdStruct.SEIBIURI_DATA_NO, _
                                                     FKDef.genmLogKbn.Insert, _
                                                     PI_MntYmd, _
                                                     PO_ErrMsg)
                If ret <> 0 Then Exit Try

                '引数別の伝票の「整備売上データ明細 整備詳細」を履歴データに挿入
                ret = Me.Insert_DR58_SEIBIURI_BD_SEIBI_LOG_All(PO_HdStruct.KAISYA_CD, _
                                                     PO_HdStruct.SEIBIURI_DATA_NO, _
                                                     FKDef.genmLogKbn.Insert, _
                                                     PI_MntYmd, _
                                                     PO_ErrMsg)
                If ret <> 0 Then Exit Try

            End If

            '得意先のロック
            ret = m_clsTok.FncLockMyRec(PO_HdStruct.D53_TOKSK_CD, PO_ErrMsg, PO_HdStruct.M32_CNTER)
            ' Same customer lock and -100/-150 handling as the other write paths.
            Select Case ret
                Case -100, -150
                    rtn = ret
                    Exit Try
                Case 0
                Case Else
                    Exit Try
            End Select

            '得意先の更新
            ret = m_clsTok.Update_M32_TOKSK_SimeKeizokuFl(PO_HdStruct.KAISYA_CD, PO_HdStruct.M32_SEQSK_CD, PO_HdStruct.URI_YMD, PI_MntYmd, PO_ErrMsg)

            'ルーチンが異常終了のときにエラー終了。
            If ret <> 0 Then Exit Try

            If PI_CanCommit Then
                Call Me.m_Com01.Commit()
                bTrn = False
            End If

            '採番範囲の上限が近い場合、警告を表示する（エラーにはしない）
            If tudiSaiban.MAX_NO <> 0 Then
                ' Same threshold as InsertOneDenpyo; the warning does not affect the result.
                If tudiSaiban.MAX_NO - tudiSaiban.DATA_NO < 50000000 Then
                    PO_SaiWrnMsg = _
                    "*** 警告 ***" & ControlChars.CrLf & ControlChars.CrLf _
                                                    & "伝票分類＝整備売上のデータNoが、" & ControlChars.CrLf _
                                                    & "あと " & Format(tudiSaiban.MAX_NO - tudiSaiban.DATA_NO, "#,##0") & " 件で採番範囲の上限に達します。" & ControlChars.CrLf _
                                                    & ControlChars.CrLf _
                                                    & "システム担当者に連絡して下さい。"
                End If
            End If

            rtn = 0

        Catch ex As Exception
            '**例外**
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                      + sf.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                      + sf.GetMethod().Name

        Finally
            ' コミットできずに残っている場合はロールバックする
            If PI_CanCommit = True Then
                If bTrn = True Then
                    Call Me.m_Com01.RollBack()
                    bTrn = False
                End If
            End If

        End Try
        Return rtn

    End Function

    ''' <summary>整備売上データを更新します</summary>
    ''' <param name="PO_HdStruct">[IN/OUT]ヘッダ構造体</param>
    ''' <param name="PO_LstUriSei">[IN]売上ヘッダ構造体リスト</param>
    ''' <param name="PI_MntYmd">[IN]更新年月日及び時刻</param>
    ''' <param name="PI_CanCommit">[IN] true:コミットする/false:コミットしない</param>
    ''' <param name="PO_ErrMsg">[OUT]エラー時メッセージ</param>
    ''' <param name="PO_SaiWrnMsg">[OUT]採番警告メッセージ</param>
    ''' <returns>0=正常 0以外=異常 -100=ロック異常 -150=削除異常</returns>
    ''' <remarks>トランザクション中に書く必要あり<br />
    ''' 複数登録の場合は更新内容は全て単一かつ同じ内容とすること</remarks>
    Public Function UpdateOneDenpyo(ByRef PO_HdStruct As gtypSeibiUriHd, _
                                    ByRef PO_LstUriSei As List(Of CLS_D11_Uri.gtypUriHd), _
                                    ByVal PI_MntYmd As String, _
                                    ByVal PI_CanCommit As Boolean, _
                                    ByRef PO_ErrMsg As String, _
                                    ByRef PO_SaiWrnMsg As String) As Integer

        Const FNC_NAME As String = "UpdateOneDenpyo"            ' この関数名

        Dim rtn As Integer = -255                               ' 関数戻り値
        Dim ret As Integer
        Dim bTrn As Boolean = False

        Try
            PO_ErrMsg = ""

            '入力年月日範囲チェック
            '入力可能年月日自が設定されている場合
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                '売上日付が入力可能年月日自より前の場合エラー
                If FK01.gunyINP_MIN_YMD > PO_HdStruct.URI_YMD Then
                    ' Same date window as the inserts, checked against the header's URI_YMD. Here
                    ' the messages say the data cannot be modified.
                    PO_ErrMsg = "指定されたデータは、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、修正できません。"
                    Exit Try
                End If
            End If

            '入力可能年月日至が設定されている場合
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                '売上日付が入力可能年月日至より後の場合エラー
                If PO_HdStruct.URI_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "指定されたデータは、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、修正できません。"
                    Exit Try
                End If
            End If

            '自己トランザクション確認。
            If PI_CanCommit = True Then
                '自己トランザクション開始
                If Me.m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                bTrn = True
            End If

            '検収BD更新用に、検収HDカウンタ取得
            ret = m_clsKen.Lock_D53_KENSYU_HD(PO_HdStruct.KAISYA_CD, _
                                              PO_HdStruct.KENSYU_DATA_NO, _
                                              PO_ErrMsg, _
                                              PO_HdStruct.D53_CNTER)

            Select Case ret
                Case -100, -150
                    rtn = ret
                    Exit Try
                Case 0
                Case Else
                    Exit Try
            End Select

            '伝票追加で更新
            ret = m_clsKen.Update_D53_KENSYU_HD_Cnter(PO_HdStruct.KAISYA_CD, _
                                                      PO_HdStruct.KENSYU_DATA_NO, _
                                                      PI_MntYmd, _
                                                      PO_ErrMsg)
            If ret <> 0 Then Exit Try

            '整備売上データhd部のcnterを取得。
            ret = Me.Lock_D57_SEIBIURI_HD(PO_HdStruct.KAISYA_CD, _
                                          PO_HdStruct.SEIBIURI_DATA_NO, _
                                          PO_ErrMsg, _
                                          PO_HdStruct.CNTER)
            ' Compares the stored header counter with the PO_HdStruct.CNTER read earlier. A change
            ' by another session in between gives -100 and stops the call before anything is
            ' deleted.
            Select Case ret
                Case -100, -150
                    rtn = ret
                    '他端末更新エラー/データなしエラー時の処理
                    Exit Try
                Case 0
                Case Else
                    Exit Try
            End Select

            '整備売上データの１伝票を削除する
            ret = Me.Delete_D57_SEIBIURI_HD(PO_HdStruct.KAISYA_CD, PO_HdStruct.SEIBIURI_DATA_NO, PO_ErrMsg)
            ' The slip is rewritten: header, bodies and detail lines are deleted, then inserted
            ' again under the same data number.
            If ret <> 0 Then Exit Try

            ' 整備売上データ明細の１伝票を削除する
            ret = Me.Delete_D58_SEIBIURI_BD(PO_HdStruct.KAISYA_CD, PO_HdStruct.SEIBIURI_DATA_NO, PO_ErrMsg)
            If ret <> 0 Then Exit Try

            ' 整備売上データ明細 整備詳細の１伝票を削除する
            ret = Me.Delete_D58_SEIBIURI_BD_SEIBI(PO_HdStruct.KAISYA_CD, PO_HdStruct.SEIBIURI_DATA_NO, PO_ErrMsg)
            If ret <> 0 Then Exit Try

            '検収BDデータ更新。
            ret = Me.m_clsKen.Update_D54_KENSYU_BD_SeibiClear(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, PO_HdStruct.SEIBIURI_DATA_NO, PI_MntYmd, PO_ErrMsg)
            ' Clears the links this slip left on inspection body rows; the re-insert below sets
            ' them again for each Add row.
            If ret <> 0 Then Exit Try

            '売上データの削除
            Me.m_clsUri.m_Joken.Initialize()
            ' Searches the sales helper for slips linked to this data number.
            Me.m_clsUri.m_Joken.SeibiUriDataNo = PO_HdStruct.SEIBIURI_DATA_NO
            ' Initialize turns blnNotSeibiUri on (sales slips without a maintenance sale); off, so the slips of this one are found
            Me.m_clsUri.m_Joken.blnNotSeibiUri = False

            Dim tudiUriHd As New List(Of CLS_D11_Uri.gtypUriHd)

            ret = Me.m_clsUri.GetDenpyoLst(tudiUriHd, PO_ErrMsg, False)

            ' Only a negative result stops the call here; other nonzero codes continue with
            ' whatever list came back.
            If ret < 0 Then Exit Try

            If tudiUriHd.Count > 0 Then
                Dim rerkn As New CLS_D11_Uri.gtypUriHd

                For rigkn As Integer = 0 To tudiUriHd.Count - 1

                    rerkn.Initialize()
                    ' Each linked sales slip found is deleted; the new list supplied in
                    ' PO_LstUriSei is inserted later.
                    rerkn = tudiUriHd(rigkn)
                    '売上データの削除
                    ret = Me.m_clsUri.DeleteOneDenpyo_SeibiUri(rerkn, _
                                                                                    PI_MntYmd, _
                                                                                    False, _
                                                                                    PO_ErrMsg)

                    If ret <> 0 Then
                        Exit Try
                    End If
                Next
            End If

            ' 伝票作成
            '整備売上データの１伝票を挿入する
            ret = Me.Insert_D57_SEIBIURI_HD(PO_HdStruct, PI_MntYmd, PO_ErrMsg)
            ' Reinserted under the same data number. The header's KousinSiji decides the counter:
            ' any value but Add writes CNTER + 1, so a slip read with 3 is stored with 4.
            If ret <> 0 Then Exit Try

            '整備売上データ整備項目数分挿入
            For row As Integer = 0 To PO_HdStruct.Bd.Count - 1

                Dim nMesWk As Integer = 0
                Dim nZenWk As Integer = 0
                Dim nSeiWk As Integer = 0

                ' Every body row was deleted above, so rows not marked Add are absent after this
                ' update.
                Select Case PO_HdStruct.Bd(row).KousinSiji

                    '追加時
                    Case enmKouSiji.Add
                        '整備売上データボディー挿入
                        ret = Me.Insert_D58_SEIBIURI_BD(PO_HdStruct.KAISYA_CD, PO_HdStruct.SEIBIURI_DATA_NO, PO_HdStruct.Bd(row), PI_MntYmd, PO_ErrMsg)
                        If ret <> 0 Then
                            Exit Try
                        End If

                        '滅損処理済みの場合
                        If PO_HdStruct.Bd(row).SyoriSumi_Messon = True Then
                            nMesWk = PO_HdStruct.SEIBIURI_DATA_NO
                        End If

                        '前損処理済みの場合
                        If PO_HdStruct.Bd(row).SyoriSumi_Zenson = True Then
                            nZenWk = PO_HdStruct.SEIBIURI_DATA_NO
                        End If

                        If PO_HdStruct.Bd(row).SyoriSumi_Seibi = True Then
                            If PO_HdStruct.Bd(row).Bd_Seibi.Count > 0 Then
                                For rerkn As Integer = 0 To PO_HdStruct.Bd(row).Bd_Seibi.Count - 1
                                    ' 整備売上データ整備 登録
                                    ret = Me.Insert_D58_SEIBIURI_BD_SEIBI(PO_HdStruct.KAISYA_CD, _
                                                                          PO_HdStruct.SEIBIURI_DATA_NO, _
                                                                          PO_HdStruct.Bd(row).SEIBIURI_MEI_SEQ, _
                                                                          PO_HdStruct.Bd(row).Bd_Seibi(rerkn), _
                                                                          PI_MntYmd, _
                                                                          PO_ErrMsg)
                                    If ret <> 0 Then Exit Try
                                Next

                                '整備処理済みの場合
                                nSeiWk = PO_HdStruct.SEIBIURI_DATA_NO
                            End If

                        End If

                        '検収データの更新
                        ret = Me.m_clsKen.Update_D54_KENSYU_BD_SeibiUri(PO_HdStruct.KAISYA_CD, _
                                                                        PO_HdStruct.KENSYU_DATA_NO, _
                                                                        PO_HdStruct.Bd(row).KENSYU_MEI_SEQ, _
                                                                        nMesWk, _
                                                                        nZenWk, _
                                                                        nSeiWk, _
                                                                        PI_MntYmd, _
                                                                        PO_ErrMsg)
                        If ret <> 0 Then
                            Exit Try
                        End If
                End Select
            Next

            If PO_LstUriSei.Count > 0 Then
                Dim rent As CLS_D11_Uri.gtypUriHd = New CLS_D11_Uri.gtypUriHd
                For shk As Integer = 0 To PO_LstUriSei.Count - 1
                    rent.Initialize()
                    rent = PO_LstUriSei(shk)

                    rent.SEIBIURI_DATA_NO = PO_HdStruct.SEIBIURI_DATA_NO

                    ' The replacement sales slips are linked to the unchanged data number.
                    ret = Me.m_clsUri.InsertOneDenpyo_SeibiUri(rent, PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg, True, True)

                    If ret <> 0 Then
                        Exit Try
                    End If

                Next
            End If


            ' 履歴作成する場合(連番が無く削除キーが多いため、登録後)
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then

                ' D57_整備 HD LOG
                ret = Me.Insert_DR57_SEIBIURI_HD_LOG(PO_HdStruct.KAISYA_CD, _
                                                     PO_HdStruct.SEIBIURI_DATA_NO, _
                                                     FKDef.genmLogKbn.Update, _
                                                     PI_MntYmd, _
                                                     PO_ErrMsg)
                ' The Update history is written after the re-insert, so it records the new
                ' content.
                If ret <> 0 Then Exit Try

                ' 引数別の伝票の「整備売上データ明細」を履歴データに挿入
                ret = Me.Insert_DR58_SEIBIURI_BD_LOG_All(PO_HdStruct.KAISYA_CD, _
                                                     PO_HdStruct.SEIBIURI_DATA_NO, _
                                                     FKDef.genmLogKbn.Update, _
                                                     PI_MntYmd, _
                                                     PO_ErrMsg)
                If ret <> 0 Then Exit Try

                '引数別の伝票の「整備売上データ明細 整備詳細」を履歴データに挿入
                ret = Me.Insert_DR58_SEIBIURI_BD_SEIBI_LOG_All(PO_HdStruct.KAISYA_CD, _
                                                     PO_HdStruct.SEIBIURI_DATA_NO, _
                                                     FKDef.genmLogKbn.Update, _
                                                     PI_MntYmd, _
                                                     PO_ErrMsg)
                If ret <> 0 Then Exit Try

            End If

            '得意先のロック
            ret = m_clsTok.FncLockMyRec(PO_HdStruct.D53_TOKSK_CD, PO_ErrMsg, PO_HdStruct.M32_CNTER)
            Select Case ret
                Case -100, -150
                    rtn = ret
                    '他端末更新エラー/データなしエラー時の処理
                    Exit Try
                Case 0
                Case Else
                    Exit Try
            End Select

            '得意先の更新
            ret = m_clsTok.Update_M32_TOKSK_SimeKeizokuFl(PO_HdStruct.KAISYA_CD, PO_HdStruct.M32_SEQSK_CD, PO_HdStruct.URI_YMD, PI_MntYmd, PO_ErrMsg)

            'ルーチンが異常終了のときにエラー終了。
            If ret <> 0 Then Exit Try

            If PI_CanCommit Then
                Call Me.m_Com01.Commit()
                bTrn = False
            End If

            ' No numbering takes place here, so this method sets no numbering warning of its own.
            rtn = 0

        Catch ex As Exception
            '**例外**
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                      + sf.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                      + sf.GetMethod().Name

        Finally
            ' コミットできずに残っている場合はロールバックする
            If PI_CanCommit = True Then
                If bTrn = True Then
                    Call Me.m_Com01.RollBack()
                    bTrn = False
                End If
            End If
        End Try
        Return rtn

    End Function

    ''' <summary>整備売上データを更新します</summary>
    ''' <param name="PO_HdStruct">[IN/OUT]ヘッダ構造体</param>
    ''' <param name="PO_LstUriSei">[IN]売上ヘッダ構造体リスト</param>
    ''' <param name="PI_MntYmd">[IN]更新年月日及び時刻</param>
    ''' <param name="PI_CanCommit">[IN] true:コミットする/false:コミットしない</param>
    ''' <param name="PO_ErrMsg">[OUT]エラー時メッセージ</param>
    ''' <param name="PO_SaiWrnMsg">[OUT]採番警告メッセージ</param>
    ''' <returns>0=正常 0以外=異常 -100=ロック異常 -150=削除異常</returns>
    ''' <remarks>トランザクション中に書く必要あり<br />
    ''' 複数登録の場合は更新内容は全て単一かつ同じ内容とすること</remarks>
    Public Function UpdateOneDenpyo_KensyuDirect(ByRef PO_HdStruct As gtypSeibiUriHd, _
                                    ByRef PO_LstUriSei As List(Of CLS_D11_Uri.gtypUriHd), _
                                    ByVal PI_MntYmd As String, _
                                    ByVal PI_CanCommit As Boolean, _
                                    ByRef PO_ErrMsg As String, _
                                    ByRef PO_SaiWrnMsg As String) As Integer

        Const FNC_NAME As String = "UpdateOneDenpyo"            ' この関数名

        Dim rtn As Integer = -255                               ' 関数戻り値
        Dim ret As Integer
        Dim bTrn As Boolean = False
        Dim tudiSaiban As FKDef.typSaiban                       ' 採番情報

        Try
            PO_ErrMsg = ""

            '入力年月日範囲チェック
            '入力可能年月日自が設定されている場合
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                '売上日付が入力可能年月日自より前の場合エラー
                If FK01.gunyINP_MIN_YMD > PO_HdStruct.URI_YMD Then
                    PO_ErrMsg = "指定されたデータは、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、修正できません。"
                    Exit Try
                End If
            End If

            '入力可能年月日至が設定されている場合
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                '売上日付が入力可能年月日至より後の場合エラー
                If PO_HdStruct.URI_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "指定されたデータは、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、修正できません。"
                    Exit Try
                End If
            End If

            '自己トランザクション確認。
            If PI_CanCommit = True Then
                '自己トランザクション開始
                If Me.m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                bTrn = True
            End If

            '同じ検収から作成されたデータを1枚物廃止 2018/10/23
            '検収からの整備売上の場合、IDの更新だと旧データも残ってしまう
            '整備売上データヘッダー構造体をクリア
            Call m_Joken.Initialize()
            '検索キー：検収データNo
            Me.m_Joken.KensyuDataNo_Fr = PO_HdStruct.KENSYU_DATA_NO
            ' Replaces the shared criteria with this inspection's data number, so every slip made
            ' from the same inspection is found, not only the one being edited.
            Me.m_Joken.KensyuDataNo_To = PO_HdStruct.KENSYU_DATA_NO

            Dim tudiSeibiUriHd As New List(Of gtypSeibiUriHd)

            ' A full read. Because it inner-joins D58, only slips with at least one body row are
            ' returned.
            ret = Me.GetDenpyoLst(tudiSeibiUriHd, PO_ErrMsg, False)

            ' A no-data result (15) is positive, so the update continues with an empty list.
            If ret < 0 Then Exit Try

            If tudiSeibiUriHd.Count > 0 Then
                '同じ検収から作成されたデータを全て削除
                Dim rerkn As New gtypSeibiUriHd

                For rigkn As Integer = 0 To tudiSeibiUriHd.Count - 1

                    rerkn.Initialize()
                    rerkn = tudiSeibiUriHd(rigkn)
                    ' Each slip is deleted with PI_CanCommit False, so the deletes run inside this
                    ' call's transaction and are rolled back with it.
                    ret = Me.DeleteOneDenpyo_KensyuDirect(rerkn, PI_MntYmd, False, PO_ErrMsg)

                    If ret <> 0 Then
                        Exit Try
                    End If
                Next
            End If

            ' 採番
            ret = FK01.FK01_GetSaiban(True, _
                                      "G", _
                                      PO_HdStruct.URI_YMD, _
                                      tudiSaiban.SAIBANHOU, _
                                      tudiSaiban.DATA_NO, _
                                      tudiSaiban.DEN_NO, _
                                      PO_ErrMsg, _
                                      tudiSaiban.MIN_NO, _
                                      tudiSaiban.MAX_NO)

            ' A new data number is taken, so the rewritten slip gets a new number rather than
            ' keeping its old one.
            If ret <> 0 Then
                Exit Try
            End If

            '伝票番号
            PO_HdStruct.SEIBIURI_DATA_NO = tudiSaiban.DATA_NO

            '採番方法：入力の場合は後でアップデート
            If tudiSaiban.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then
                PO_HdStruct.SEIBIURI_NO = tudiSaiban.DEN_NO
            End If

            '整備売上データの１伝票を挿入する
            ret = Me.Insert_D57_SEIBIURI_HD(PO_HdStruct, PI_MntYmd, PO_ErrMsg)
            If ret <> 0 Then Exit Try

            '整備売上データ整備項目数分挿入
            For row As Integer = 0 To PO_HdStruct.Bd.Count - 1

                Dim nMesWk As Integer = 0
                Dim nZenWk As Integer = 0
                Dim nSeiWk As Integer = 0

                '整備売上データボディー挿入
                ret = Me.Insert_D58_SEIBIURI_BD(PO_HdStruct.KAISYA_CD, PO_HdStruct.SEIBIURI_DATA_NO, PO_HdStruct.Bd(row), PI_MntYmd, PO_ErrMsg)
                ' Every body row is inserted here, whatever its KousinSiji.
                If ret <> 0 Then
                    Exit Try
                End If

                '滅損処理済みの場合
                If PO_HdStruct.Bd(row).SyoriSumi_Messon = True Then
                    nMesWk = PO_HdStruct.SEIBIURI_DATA_NO
                End If

                '前損処理済みの場合
                If PO_HdStruct.Bd(row).SyoriSumi_Zenson = True Then
                    nZenWk = PO_HdStruct.SEIBIURI_DATA_NO
                End If

                If PO_HdStruct.Bd(row).SyoriSumi_Seibi = True Then
                    If PO_HdStruct.Bd(row).Bd_Seibi.Count > 0 Then
                        For rerkn As Integer = 0 To PO_HdStruct.Bd(row).Bd_Seibi.Count - 1
                            ' 整備売上データ整備 登録
                            ret = Me.Insert_D58_SEIBIURI_BD_SEIBI(PO_HdStruct.KAISYA_CD, _
                                                                  PO_HdStruct.SEIBIURI_DATA_NO, _
                                                                  PO_HdStruct.Bd(row).SEIBIURI_MEI_SEQ, _
                                                                  PO_HdStruct.Bd(row).Bd_Seibi(rerkn), _
                                                                  PI_MntYmd, _
                                                                  PO_ErrMsg)
                            If ret <> 0 Then Exit Try
                        Next

                        '整備処理済みの場合
                        nSeiWk = PO_HdStruct.SEIBIURI_DATA_NO
                    End If

                End If

                '検収データの更新
                ret = Me.m_clsKen.Update_D54_KENSYU_BD_SeibiUri(PO_HdStruct.KAISYA_CD, _
                                                                PO_HdStruct.KENSYU_DATA_NO, _
                                                                PO_HdStruct.Bd(row).KENSYU_MEI_SEQ, _
                                                                nMesWk, _
                                                                nZenWk, _
                                                                nSeiWk, _
                                                                PI_MntYmd, _
                                                                PO_ErrMsg)
                If ret <> 0 Then
                    Exit Try
                End If
            Next

            If PO_LstUriSei.Count > 0 Then
                Dim rent As CLS_D11_Uri.gtypUriHd = New CLS_D11_Uri.gtypUriHd
                For shk As Integer = 0 To PO_LstUriSei.Count - 1
                    rent.Initialize()
                    rent = PO_LstUriSei(shk)

                    rent.SEIBIURI_DATA_NO = PO_HdStruct.SEIBIURI_DATA_NO

                    ret = Me.m_clsUri.InsertOneDenpyo_SeibiUri(rent, PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg, True, True)

                    If ret <> 0 Then
                        Exit Try
                    End If

                Next
            End If


            ' 履歴作成する場合(連番が無く削除キーが多いため、登録後)
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then

                ' D57_整備 HD LOG
                ret = Me.Insert_DR57_SEIBIURI_HD_LOG(PO_HdStruct.KAISYA_CD, _
                                                     PO_HdStruct.SEIBIURI_DATA_NO, _
                                                     FKDef.genmLogKbn.Update, _
                                                     PI_MntYmd, _
                                                     PO_ErrMsg)
                ' History of kind Update, written under the new data number.
                If ret <> 0 Then Exit Try

                ' 引数別の伝票の「整備売上データ明細」を履歴データに挿入
                ret = Me.Insert_DR58_SEIBIURI_BD_LOG_All(PO_HdStruct.KAISYA_CD, _
                                                     PO_HdStruct.SEIBIURI_DATA_NO, _
                                                     FKDef.genmLogKbn.Update, _
                                                     PI_MntYmd, _
                                                     PO_ErrMsg)
                If ret <> 0 Then Exit Try

                '引数別の伝票の「整備売上データ明細 整備詳細」を履歴データに挿入
                ret = Me.Insert_DR58_SEIBIURI_BD_SEIBI_LOG_All(PO_HdStruct.KAISYA_CD, _
                                                     PO_HdStruct.SEIBIURI_DATA_NO, _
                                                     FKDef.genmLogKbn.Update, _
                                                     PI_MntYmd, _
                                                     PO_ErrMsg)
                If ret <> 0 Then Exit Try

            End If

            '得意先のロック
            ret = m_clsTok.FncLockMyRec(PO_HdStruct.D53_TOKSK_CD, PO_ErrMsg, PO_HdStruct.M32_CNTER)
            Select Case ret
                Case -100, -150
                    rtn = ret
                    '他端末更新エラー/データなしエラー時の処理
                    Exit Try
                Case 0
                Case Else
                    Exit Try
            End Select

            '得意先の更新
            ret = m_clsTok.Update_M32_TOKSK_SimeKeizokuFl(PO_HdStruct.KAISYA_CD, PO_HdStruct.M32_SEQSK_CD, PO_HdStruct.URI_YMD, PI_MntYmd, PO_ErrMsg)

            'ルーチンが異常終了のときにエラー終了。
            If ret <> 0 Then Exit Try

            If PI_CanCommit Then
                Call Me.m_Com01.Commit()
                bTrn = False
            End If

            rtn = 0

        Catch ex As Exception
            '**例外**
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                      + sf.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                      + sf.GetMethod().Name

        Finally
            ' コミットできずに残っている場合はロールバックする
            If PI_CanCommit = True Then
                If bTrn = True Then
                    Call Me.m_Com01.RollBack()
                    bTrn = False
                End If
            End If
        End Try
        Return rtn

    End Function

    ''' <summary>整備売上データを削除します。</summary>
    ''' <param name="PO_HdStruct">[OUT]ヘッダデータ採番後データ</param>
    ''' <param name="PI_MntYmd">[IN]更新年月日及び時刻</param>
    ''' <param name="PI_CanCommit">[IN] true:コミットする/false:コミットしない</param>
    ''' <param name="PO_ErrMsg">[OUT]エラー時メッセージ</param>
    ''' <returns>0=正常 0以外=異常 -100=ロック異常 -150=削除異常</returns>
    ''' <remarks>トランザクション中に書く必要あり<br/>
    ''' 複数登録の場合は更新内容は全て単一かつ同じ内容とすること</remarks>
    Public Function DeleteOneDenpyo(ByRef PO_HdStruct As gtypSeibiUriHd, _
                                    ByVal PI_MntYmd As String, _
                                    ByVal PI_CanCommit As Boolean, _
                                    ByRef PO_ErrMsg As String) As Integer

        Const FNC_NAME As String = "DeleteOneDenpyo"            ' この関数名

        Dim rtn As Integer = -255                               ' 関数戻り値
        Dim ret As Integer
        Dim bTrn As Boolean = False

        Try
            PO_ErrMsg = ""

            '入力年月日範囲チェック
            '入力可能年月日自が設定されている場合
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                '売上日付が入力可能年月日自より前の場合エラー
                If FK01.gunyINP_MIN_YMD > PO_HdStruct.URI_YMD Then
                    ' Same date window; here the messages say the data cannot be deleted.
                    PO_ErrMsg = "指定されたデータは、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、削除できません。"
                    Exit Try
                End If
            End If

            '入力可能年月日至が設定されている場合
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                '売上日付が入力可能年月日至より後の場合エラー
                If PO_HdStruct.URI_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "指定されたデータは、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、削除できません。"
                    Exit Try
                End If
            End If

            '自己トランザクション確認。
            If PI_CanCommit = True Then
                '自己トランザクション開始
                If Me.m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                bTrn = True
            End If

            '検収BD更新用に、検収HDカウンタ取得
            ret = m_clsKen.Lock_D53_KENSYU_HD(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, PO_ErrMsg, PO_HdStruct.D53_CNTER)
            Select Case ret
                Case -100, -150
                    rtn = ret
                    '他端末更新エラー/データなしエラー時の処理
                    Exit Try
                Case 0
                Case Else
                    Exit Try
            End Select

            ' The inspection counter is raised on deletion as well, right after the lock succeeds.
            ret = m_clsKen.Update_D53_KENSYU_HD_Cnter(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, PI_MntYmd, PO_ErrMsg)
            If ret <> 0 Then Exit Try

            '整備売上データhd部のcnterを取得します
            ret = Me.Lock_D57_SEIBIURI_HD(PO_HdStruct.KAISYA_CD, PO_HdStruct.SEIBIURI_DATA_NO, PO_ErrMsg, PO_HdStruct.CNTER)
            ' The slip's counter is checked before anything is removed, so a slip changed since it
            ' was read is not deleted.
            Select Case ret
                Case -100, -150
                    rtn = ret
                    '他端末更新エラー/データなしエラー時の処理
                    Exit Try
                Case 0
                Case Else
                    Exit Try
            End Select

            ' 履歴作成する場合(削除前に作成)
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then

                ' D57_整備 HD LOG
                ret = Me.Insert_DR57_SEIBIURI_HD_LOG(PO_HdStruct.KAISYA_CD, _
                                                     PO_HdStruct.SEIBIURI_DATA_NO, _
                                                     FKDef.genmLogKbn.Delete, _
                                                     PI_MntYmd, _
                                                     PO_ErrMsg)
                ' History is written first because it copies the very rows the deletes below
                ' remove. The Delete kind logs FK01.gstrInpMan as INPMAN.
                If ret <> 0 Then Exit Try

                ' 引数別の伝票の「整備売上データ明細」を履歴データに挿入
                ret = Me.Insert_DR58_SEIBIURI_BD_LOG_All(PO_HdStruct.KAISYA_CD, _
                                                     PO_HdStruct.SEIBIURI_DATA_NO, _
                                                     FKDef.genmLogKbn.Delete, _
                                                     PI_MntYmd, _
                                                     PO_ErrMsg)
                If ret <> 0 Then Exit Try

                '引数別の伝票の「整備売上データ明細 整備詳細」を履歴データに挿入
                ret = Me.Insert_DR58_SEIBIURI_BD_SEIBI_LOG_All(PO_HdStruct.KAISYA_CD, _
                                                     PO_HdStruct.SEIBIURI_DATA_NO, _
                                                     FKDef.genmLogKbn.Delete, _
                                                     PI_MntYmd, _
                                                     PO_ErrMsg)
                If ret <> 0 Then Exit Try

            End If

            '整備売上データの１伝票を削除する
            ret = Me.Delete_D57_SEIBIURI_HD(PO_HdStruct.KAISYA_CD, PO_HdStruct.SEIBIURI_DATA_NO, PO_ErrMsg)
            If ret <> 0 Then Exit Try


            '整備売上データ明細の１伝票を削除する
            ret = Me.Delete_D58_SEIBIURI_BD(PO_HdStruct.KAISYA_CD, PO_HdStruct.SEIBIURI_DATA_NO, PO_ErrMsg)
            If ret <> 0 Then Exit Try

            '整備売上データ明細 整備詳細の１伝票を削除する
            ret = Me.Delete_D58_SEIBIURI_BD_SEIBI(PO_HdStruct.KAISYA_CD, PO_HdStruct.SEIBIURI_DATA_NO, PO_ErrMsg)
            If ret <> 0 Then Exit Try

            '検収BDデータ更新。
            ret = Me.m_clsKen.Update_D54_KENSYU_BD_SeibiClear(PO_HdStruct.KAISYA_CD, PO_HdStruct.KENSYU_DATA_NO, PO_HdStruct.SEIBIURI_DATA_NO, PI_MntYmd, PO_ErrMsg)
            ' Clears the inspection links to this slip once its bodies are gone.
            If ret <> 0 Then Exit Try

            '売上データの削除
            Me.m_clsUri.m_Joken.Initialize()
            Me.m_clsUri.m_Joken.SeibiUriDataNo = PO_HdStruct.SEIBIURI_DATA_NO
            ' Initialize turns blnNotSeibiUri on (sales slips without a maintenance sale); off, so the slips of this one are found
            Me.m_clsUri.m_Joken.blnNotSeibiUri = False

            Dim tudiUriHd As New List(Of CLS_D11_Uri.gtypUriHd)

            ret = Me.m_clsUri.GetDenpyoLst(tudiUriHd, PO_ErrMsg, False)

            If ret < 0 Then Exit Try

            If tudiUriHd.Count > 0 Then
                Dim rerkn As New CLS_D11_Uri.gtypUriHd

                For rigkn As Integer = 0 To tudiUriHd.Count - 1

                    rerkn.Initialize()
                    rerkn = tudiUriHd(rigkn)
                    '売上データの削除
                    ret = Me.m_clsUri.DeleteOneDenpyo_SeibiUri(rerkn, _
                                                                                    PI_MntYmd, _
                                                                                    False, _
                                                                                    PO_ErrMsg)

                    If ret <> 0 Then
                        Exit Try
                    End If
                Next
            End If


            '得意先のロック
            ret = m_clsTok.FncLockMyRec(PO_HdStruct.D53_TOKSK_CD, PO_ErrMsg, PO_HdStruct.M32_CNTER)
            ' The customer is locked after the linked sales slips have been removed.
            Select Case ret
                Case -100, -150
                    rtn = ret
                    '他端末更新エラー/データなしエラー時の処理
                    Exit Try
                Case 0
                Case Else
                    Exit Try
            End Select

            '得意先の更新
            ret = m_clsTok.Update_M32_TOKSK_SimeKeizokuFl(PO_HdStruct.KAISYA_CD, _
                                                          PO_HdStruct.M32_SEQSK_CD, _
                                                          PO_HdStruct.URI_YMD, _
                                                          PI_MntYmd, _
                                                          PO_ErrMsg)

            'ルーチンが異常終了のときにエラー終了。
            If ret <> 0 Then Exit Try


            If PI_CanCommit Then
                Call Me.m_Com01.Commit()
                bTrn = False
            End If

            rtn = 0

        Catch ex As Exception
            '**例外**
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                      + sf.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                      + sf.GetMethod().Name

        Finally
            ' コミットできずに残っている場合はロールバックする
            If PI_CanCommit = True Then
                If bTrn = True Then
                    Call Me.m_Com01.RollBack()
                    bTrn = False
                End If
            End If

        End Try
        Return rtn

    End Function

    ''' <summary>整備売上データを削除します。</summary>
    ''' <param name="PO_HdStruct">[OUT]ヘッダデータ採番後データ</param>
    ''' <param name="PI_MntYmd">[IN]更新年月日及び時刻</param>
    ''' <param name="PI_CanCommit">[IN] true:コミットする/false:コミットしない</param>
    ''' <param name="PO_ErrMsg">[OUT]エラー時メッセージ</param>
    ''' <returns>0=正常 0以外=異常 -100=ロック異常 -150=削除異常</returns>
    ''' <remarks>トランザクション中に書く必要あり<br/>
    ''' 複数登録の場合は更新内容は全て単一かつ同じ内容とすること</remarks>
    Public Function DeleteOneDenpyo_KensyuDirect(ByRef PO_HdStruct As gtypSeibiUriHd, _
                                    ByVal PI_MntYmd As String, _
                                    ByVal PI_CanCommit As Boolean, _
                                    ByRef PO_ErrMsg As String) As Integer

        Const FNC_NAME As String = "DeleteOneDenpyo"            ' この関数名

        ' Unlike DeleteOneDenpyo, this locks neither the inspection header nor the slip header and
        ' does not clear the inspection links. In UpdateOneDenpyo_KensyuDirect, the per-row
        ' Update_D54_KENSYU_BD_SeibiUri calls that follow write those links again under the new
        ' number.
        Dim rtn As Integer = -255                               ' 関数戻り値
        Dim ret As Integer
        Dim bTrn As Boolean = False

        Try
            PO_ErrMsg = ""

            '入力年月日範囲チェック
            '入力可能年月日自が設定されている場合
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                '売上日付が入力可能年月日自より前の場合エラー
                If FK01.gunyINP_MIN_YMD > PO_HdStruct.URI_YMD Then
                    PO_ErrMsg = "指定されたデータは、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、削除できません。"
                    Exit Try
                End If
            End If

            '入力可能年月日至が設定されている場合
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                '売上日付が入力可能年月日至より後の場合エラー
                If PO_HdStruct.URI_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "指定されたデータは、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、削除できません。"
                    Exit Try
                End If
            End If

            '自己トランザクション確認。
            If PI_CanCommit = True Then
                '自己トランザクション開始
                If Me.m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                bTrn = True
            End If

            '同じ検収から作成されたデータを1枚物廃止 2018/10/23
            '検収からの整備売上の場合、IDの更新だと旧データも残ってしまう
            ' 履歴作成する場合(削除前に作成)
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then

                ' D57_整備 HD LOG
                ret = Me.Insert_DR57_SEIBIURI_HD_LOG(PO_HdStruct.KAISYA_CD, _
                                                     PO_HdStruct.SEIBIURI_DATA_NO, _
                                                     FKDef.genmLogKbn.Delete, _
                                                     PI_MntYmd, _
                                                     PO_ErrMsg)
                ' History is written before the deletes, because it copies the rows they remove.
                If ret <> 0 Then Exit Try

                ' 引数別の伝票の「整備売上データ明細」を履歴データに挿入
                ret = Me.Insert_DR58_SEIBIURI_BD_LOG_All(PO_HdStruct.KAISYA_CD, _
                                                     PO_HdStruct.SEIBIURI_DATA_NO, _
                                                     FKDef.genmLogKbn.Delete, _
                                                     PI_MntYmd, _
                                                     PO_ErrMsg)
                If ret <> 0 Then Exit Try

                '引数別の伝票の「整備売上データ明細 整備詳細」を履歴データに挿入
                ret = Me.Insert_DR58_SEIBIURI_BD_SEIBI_LOG_All(PO_HdStruct.KAISYA_CD, _
                                                     PO_HdStruct.SEIBIURI_DATA_NO, _
                                                     FKDef.genmLogKbn.Delete, _
                                                     PI_MntYmd, _
                                                     PO_ErrMsg)
                If ret <> 0 Then Exit Try

            End If

            '整備売上データの１伝票を削除する
            ret = Me.Delete_D57_SEIBIURI_HD(PO_HdStruct.KAISYA_CD, PO_HdStruct.SEIBIURI_DATA_NO, PO_ErrMsg)
            If ret <> 0 Then Exit Try


            '整備売上データ明細の１伝票を削除する
            ret = Me.Delete_D58_SEIBIURI_BD(PO_HdStruct.KAISYA_CD, PO_HdStruct.SEIBIURI_DATA_NO, PO_ErrMsg)
            If ret <> 0 Then Exit Try

            '整備売上データ明細 整備詳細の１伝票を削除する
            ret = Me.Delete_D58_SEIBIURI_BD_SEIBI(PO_HdStruct.KAISYA_CD, PO_HdStruct.SEIBIURI_DATA_NO, PO_ErrMsg)
            If ret <> 0 Then Exit Try


            '売上データの削除
            Me.m_clsUri.m_Joken.Initialize()
            ' Linked sales slips are found and deleted the same way as in DeleteOneDenpyo.
            Me.m_clsUri.m_Joken.SeibiUriDataNo = PO_HdStruct.SEIBIURI_DATA_NO
            ' Initialize turns blnNotSeibiUri on (sales slips without a maintenance sale); off, so the slips of this one are found
            Me.m_clsUri.m_Joken.blnNotSeibiUri = False

            Dim tudiUriHd As New List(Of CLS_D11_Uri.gtypUriHd)

            ret = Me.m_clsUri.GetDenpyoLst(tudiUriHd, PO_ErrMsg, False)

            If ret < 0 Then Exit Try

            If tudiUriHd.Count > 0 Then
                Dim rerkn As New CLS_D11_Uri.gtypUriHd

                For rigkn As Integer = 0 To tudiUriHd.Count - 1

                    rerkn.Initialize()
                    rerkn = tudiUriHd(rigkn)
                    '売上データの削除
                    ret = Me.m_clsUri.DeleteOneDenpyo_SeibiUri(rerkn, _
                                                                                    PI_MntYmd, _
                                                                                    False, _
                                                                                    PO_ErrMsg)

                    If ret <> 0 Then
                        Exit Try
                    End If
                Next
            End If


            '得意先のロック
            ret = m_clsTok.FncLockMyRec(PO_HdStruct.D53_TOKSK_CD, PO_ErrMsg, PO_HdStruct.M32_CNTER)
            Select Case ret
                Case -100, -150
                    rtn = ret
                    '他端末更新エラー/データなしエラー時の処理
                    Exit Try
                Case 0
                Case Else
                    Exit Try
            End Select

            '得意先の更新
            ret = m_clsTok.Update_M32_TOKSK_SimeKeizokuFl(PO_HdStruct.KAISYA_CD, _
                                                          PO_HdStruct.M32_SEQSK_CD, _
                                                          PO_HdStruct.URI_YMD, _
                                                          PI_MntYmd, _
                                                          PO_ErrMsg)

            'ルーチンが異常終了のときにエラー終了。
            If ret <> 0 Then Exit Try


            If PI_CanCommit Then
                Call Me.m_Com01.Commit()
                bTrn = False
            End If

            rtn = 0

        Catch ex As Exception
            '**例外**
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                      + sf.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                      + sf.GetMethod().Name

        Finally
            ' コミットできずに残っている場合はロールバックする
            If PI_CanCommit = True Then
                If bTrn = True Then
                    Call Me.m_Com01.RollBack()
                    bTrn = False
                End If
            End If

        End Try
        Return rtn

    End Function

    ''' <summary>整備売上データヘッダをロックし、カウンタを確認します</summary>
    ''' <param name="PI_KaisyaCd">[IN]会社コード</param>
    ''' <param name="PI_SeibiUriDataNo">[IN]データ番号</param>
    ''' <param name="PO_ErrMsg">[OUT]メッセージ</param>
    ''' <param name="PI_OldCnter">[IN]参照時のカウンタ(-1=確認しない)</param>
    ''' <returns>0=正常 0以外=異常 -100=他端末更新 -150=削除済み</returns>
    ''' <remarks></remarks>
    Public Function Lock_D57_SEIBIURI_HD(ByVal PI_KaisyaCd As String, _
                                         ByVal PI_SeibiUriDataNo As Integer, _
                                         ByRef PO_ErrMsg As String, _
                                Optional ByVal PI_OldCnter As Integer = -1) As Integer

        Const FNC_NAME As String = "Lock_D57_SeibiUri_HD"       ' この関数名

        Dim rtn As Integer = -255                       ' 関数戻り値
        Dim sql As String                               ' SQL文
        Dim ds As DataSet = Nothing                     ' DataSet
        Dim comErr As Com01Def.Com01Err                 ' 

        Try

            '初期処理
            PO_ErrMsg = ""

            'SQL文の設定
            sql = ""
            ' UPDLOCK keeps an update lock on the row until the surrounding transaction ends, so
            ' the counter cannot change between this check and the caller's writes. Outside a
            ' transaction the lock ends with the statement.
            sql += "SELECT CNTER FROM D57_SEIBIURI_HD WITH (UPDLOCK) "
            sql += "WHERE "
            sql += " SEIBIURI_DATA_NO = " & PI_SeibiUriDataNo & " AND "
            sql += " KAISYA_CD = '" & PI_KaisyaCd & "' "

            ' SQL文実行(SELECT)
            ds = New DataSet
            ' An empty table name is passed, so the result is read below as Tables(0).
            comErr = Me.m_Com01.ExecuteAdapter(sql, ds, "")

            Select Case comErr
                Case Com01Def.Com01Err.LockErr
                    '対象データが他処理が更新の為にロック
                    PO_ErrMsg = "他の処理で処理中のため更新できません。" _
                                    & ControlChars.CrLf _
                                    & "(整備売上データヘッダ　データNo[" & CStr(PI_SeibiUriDataNo) & "])"
                    ' Lock contention returns -255 with this message, not -100.
                    Exit Try

                Case Com01Def.Com01Err.Ok
                    ' -1 skips the comparison and only takes the lock. Example: read with 4 while
                    ' the stored value is now 5 gives -100.
                    If PI_OldCnter <> -1 Then
                        'ロック中のCnterが、参照時に取得していたCnterと異なる場合、エラー終了。
                        If CInt(ds.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                            rtn = -100
                            PO_ErrMsg = "対象の整備売上データに対して他端末もしくは自端末により更新処理が行われています。" _
                                        & ControlChars.CrLf _
                                        & "(整備売上データヘッダ　データNo[" & CStr(PI_SeibiUriDataNo) & "])"
                            Exit Try
                        End If
                    End If

                ' Inv is handled as the row no longer existing and returns -150.
                Case Com01Def.Com01Err.Inv
                    '対象データ無し
                    rtn = -150
                    PO_ErrMsg = "対象の整備売上データは既に削除されています。" _
                                & ControlChars.CrLf _
                                & "(整備売上データヘッダ　データNo[" & CStr(PI_SeibiUriDataNo) & "])"
                    Exit Try

                Case Else
                    'その他のエラー
                    PO_ErrMsg = "対象の整備売上データのロックに失敗しました。" _
                                & ControlChars.CrLf _
                                & "(整備売上データヘッダ　データNo[" & CStr(PI_SeibiUriDataNo) & "])"
                    Exit Try

            End Select

            ' 0 means the row exists, is locked, and matches the expected counter when one was
            ' given.
            rtn = 0

        Catch ex As Exception
            '**例外**
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                                   + sf.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                                   + sf.GetMethod().Name
        Finally
            ' DataSet開放
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
        Return rtn

    End Function

    ''' <summary>検収ヘッダーのカウンタを更新します</summary>
    ''' <param name="PI_KaisyaCd">[IN]会社コード</param>
    ''' <param name="PI_KensyuDataNo">[IN]データ番号</param>
    ''' <param name="PO_ErrMsg">[OUT]メッセージ</param>
    ''' <returns>0=正常 0以外=異常</returns>
    ''' <remarks></remarks>
    Public Function Update_D53_KENSYU_HD_Cnter(ByVal PI_KaisyaCd As String, _
                                               ByVal PI_KensyuDataNo As Integer, _
                                           ByRef PO_ErrMsg As String) As Integer

        Const FNC_NAME As String = "Update_D53_KENSYU_HD_Cnter"           'この関数名

        Dim rtn As Integer = -255           'この関数の戻り値
        Dim sqlstr As String                '作成したＳＱＬ文

        Try
            '初期処理
            PO_ErrMsg = ""

            '=========================================================================
            '検収ヘッダー更新SQL文作成
            '=========================================================================
            sqlstr = ""
            ' The increment is done in SQL, so the new value is computed from the stored one at
            ' the moment of the update.
            sqlstr += "UPDATE D53_KENSYU_HD SET "
            sqlstr += " CNTER = (CNTER + 1) "
            sqlstr += "WHERE "
            sqlstr += " KENSYU_DATA_NO = " & PI_KensyuDataNo & " AND "
            sqlstr += " KAISYA_CD = '" & PI_KaisyaCd & "' "

            'SQL文実行
            Dim _Com01Err As Com01Def.Com01Err
            ' _RowCount reports how many rows changed; 0 means no header exists for this key and
            ' company, which is reported as failure.
            Dim _RowCount As Integer

            '検収ヘッダーの更新
            _Com01Err = Me.m_Com01.RunSql(sqlstr, _RowCount)

            Select Case _Com01Err
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" _
                                & ControlChars.CrLf _
                                & "(検収データヘッダ　データNo[" & CStr(PI_KensyuDataNo) & "])"
                    Exit Try
                Case Com01Def.Com01Err.Ok
                    '更新成功なら下記処理
                    If _RowCount = 0 Then

                        ' Zero rows updated is treated as an error, not as success.
                        PO_ErrMsg = "更新データがありませんでした。" _
                                    & ControlChars.CrLf _
                                    & "(検収データヘッダ　データNo[" & CStr(PI_KensyuDataNo) & "])"
                        Exit Try

                    End If
                Case Else

                    PO_ErrMsg = "検収データヘッダの更新に失敗しました。" _
                                & ControlChars.CrLf _
                                & "(検収データヘッダ　データNo[" & CStr(PI_KensyuDataNo) & "])"
                    Exit Try

            End Select

            rtn = 0

        Catch ex As Exception
            '**例外**
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                      + sf.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                      + sf.GetMethod().Name
        End Try
        Return rtn

    End Function

    ''' <summary>整備売上データヘッダーを挿入します。</summary>
    ''' <param name="PI_HdStruct">[IN]ヘッダ構造体</param>
    ''' <param name="PI_MntYmd">[IN]更新年月日及び時刻</param>
    ''' <param name="PO_ErrMsg">[OUT]エラー時メッセージ</param>
    ''' <returns>0=正常 0以外=異常</returns>
    ''' <remarks>トランザクション中に書く必要あり</remarks>
    Public Function Insert_D57_SEIBIURI_HD(ByRef PI_HdStruct As gtypSeibiUriHd, _
                                           ByVal PI_MntYmd As String, _
                                           ByRef PO_ErrMsg As String) As Integer

        Const FNC_NAME As String = "Insert_D57_SEIBIURI_HD"     'この関数名

        Dim rtn As Integer = -255                               'この関数の戻り値
        Dim sErr As Com01Def.Com01Err                           'Ｃｏｍ０１のエラーコード
        Dim sb As New System.Text.StringBuilder()               'ＳＱＬ文格納領域

        Try
            '初期処理
            PO_ErrMsg = ""
            sb.Length = 0

            '=========================================================================
            '整備売上データヘッダー追加SQL文作成
            '=========================================================================
            sb.AppendLine("INSERT INTO D57_SEIBIURI_HD (")
            sb.AppendLine(" KAISYA_CD, ")
            sb.AppendLine(" SEIBIURI_DATA_NO, ")
            sb.AppendLine(" SEIBIURI_NO, ")
            sb.AppendLine(" KENSYU_DATA_NO, ")
            sb.AppendLine(" URI_YMD, ")
            sb.AppendLine(" TAN_CD, ")
            sb.AppendLine(" BUKA_CD, ")
            sb.AppendLine(" JIGYOU_CD, ")
            sb.AppendLine(" MEMO, ")
            sb.AppendLine(" LINE_CNT, ")
            sb.AppendLine(" MNT_PG_ID, ")
            sb.AppendLine(" MNT_PC_NM, ")
            sb.AppendLine(" TRK_YMD, ")
            sb.AppendLine(" MNT_YMD, ")
            sb.AppendLine(" CHG_YMD, ")
            sb.AppendLine(" INPMAN, ")
            sb.AppendLine(" CNTER ")
            sb.AppendLine(") VALUES (")
            sb.AppendLine(" '" & PI_HdStruct.KAISYA_CD & "', ")
            sb.AppendLine(" " & PI_HdStruct.SEIBIURI_DATA_NO & ", ")
            sb.AppendLine(" " & PI_HdStruct.SEIBIURI_NO & ", ")
            sb.AppendLine(" " & PI_HdStruct.KENSYU_DATA_NO & ", ")
            sb.AppendLine(" '" & PI_HdStruct.URI_YMD & "', ")
            sb.AppendLine(" '" & PI_HdStruct.TAN_CD & "', ")
            sb.AppendLine(" '" & PI_HdStruct.BUKA_CD & "', ")
            sb.AppendLine(" '" & PI_HdStruct.JIGYOU_CD & "', ")
            ' MEMO goes through SqlEsc because it is free text.
            sb.AppendLine(" '" & SqlEsc(PI_HdStruct.MEMO) & "', ")

            '<ラインカウント設定>
            Dim lineCnt As Integer = 0
            ' Counts every body whatever its KousinSiji, so LINE_CNT equals Bd.Count; three bodies
            ' give 3 even if only two of them are marked Add.
            For bd_cnt As Integer = 0 To PI_HdStruct.Bd.Count - 1
                lineCnt += 1
            Next
            sb.AppendLine(" " & lineCnt & ", ")

            ' Writes the program id literal and the terminal name from FK01.gstrTanmatuName.
            sb.AppendLine(" 'D57', ")
            sb.AppendLine(" '" & FK01.gstrTanmatuName & "', ")
            ' TRK_YMD, MNT_YMD and CHG_YMD all take PI_MntYmd, so a slip rewritten by an update
            ' path gets the update time as its registration time.
            sb.AppendLine(" '" & PI_MntYmd & "', ")
            sb.AppendLine(" '" & PI_MntYmd & "', ")
            sb.AppendLine(" '" & PI_MntYmd & "', ")
            sb.AppendLine(" '" & PI_HdStruct.INPMAN & "', ")

            '追加時
            If PI_HdStruct.KousinSiji = enmKouSiji.Add Then
                ' Add keeps the caller's counter, and any other value stores one more. Example: a
                ' slip read with CNTER 7 and saved again with Skip is stored with 8.
                sb.AppendLine(" " & PI_HdStruct.CNTER & " ")
            Else
                '計算で+１
                sb.AppendLine(" " & PI_HdStruct.CNTER + 1 & " ")
            End If
            sb.AppendLine(") ")
            Dim intRet As Integer = 0

            'SQL文実行
            sErr = Me.m_Com01.RunSql(sb.ToString, intRet)

            Select Case sErr

                Case Com01Def.Com01Err.PrKeyErr                     '既に同じデータが存在している場合（主キーエラー）
                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" _
                                & ControlChars.CrLf _
                                & "(整備売上データヘッダ　データNo[" & CStr(PI_HdStruct.SEIBIURI_DATA_NO) & "])"
                    Exit Try

                Case Com01Def.Com01Err.LockErr                      'データがロックされている場合
                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" _
                                & ControlChars.CrLf _
                                & "(整備売上データヘッダ　データNo[" & CStr(PI_HdStruct.SEIBIURI_DATA_NO) & "])"
                    Exit Try

                ' Ok is accepted without checking the row count.
                Case Com01Def.Com01Err.Ok                           '正常終了の場合
                Case Else
                    PO_ErrMsg = "整備売上データヘッダの追加に失敗しました。" _
                                & ControlChars.CrLf _
                                & "(整備売上データヘッダ　データNo[" & CStr(PI_HdStruct.SEIBIURI_DATA_NO) & "])"
                    Exit Try

            End Select

            rtn = 0

        Catch ex As Exception
            '**例外**
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                      + sf.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                      + sf.GetMethod().Name
        End Try
        Return rtn

    End Function

    ''' <summary>整備売上データヘッダの１伝票を削除します。</summary>
    ''' <param name="PI_KaisyaCd">[IN]キーとなる会社コード</param>
    ''' <param name="PI_DataNo">[IN]キーとなるデータ番号</param>
    ''' <param name="PO_ErrMsg">[OUT]エラー時メッセージ</param>
    ''' <returns>0=正常 0以外=異常</returns>
    ''' <remarks>トランザクション中に書く必要あり</remarks>
    Public Function Delete_D57_SEIBIURI_HD(ByVal PI_KaisyaCd As String, _
                                           ByVal PI_DataNo As Integer, _
                                           ByRef PO_ErrMsg As String) As Integer

        Const FNC_NAME As String = "Delete_D57_SEIBIURI_HD"     'この関数名

        Dim rtn As Integer = -255                           'この関数の戻り値
        Dim sqlstr As String                                'ＳＱＬ文

        Try
            '初期処理
            PO_ErrMsg = ""

            '=========================================================================
            '整備売上データヘッダー削除SQL文作成
            '=========================================================================
            sqlstr = ""
            ' Deletes by data number and company only.
            sqlstr += "DELETE FROM D57_SEIBIURI_HD "
            sqlstr += "WHERE "
            sqlstr += " SEIBIURI_DATA_NO = " & PI_DataNo & " AND "
            sqlstr += " KAISYA_CD = '" & PI_KaisyaCd & "' "

            'SQL文実行
            Dim _Com01Err As Com01Def.Com01Err
            Dim _RowCount As Integer
            _Com01Err = Me.m_Com01.RunSql(sqlstr, _RowCount)

            Select Case _Com01Err
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" _
                                & ControlChars.CrLf _
                                & "(整備売上データヘッダ　データNo[" & CStr(PI_DataNo) & "])"
                    Exit Try

                ' Ok counts as success even when no row matched.
                Case Com01Def.Com01Err.Ok

                Case Else
                    PO_ErrMsg = "整備売上データヘッダの更新に失敗しました。" _
                                & ControlChars.CrLf _
                                & "(整備売上データヘッダ　データNo[" & CStr(PI_DataNo) & "])"
                    Exit Try

            End Select

            rtn = 0

        Catch ex As Exception
            '**例外**
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                      + sf.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                      + sf.GetMethod().Name
        End Try
        Return rtn

    End Function

    ''' <summary>整備売上データボディーを挿入します。</summary>
    ''' <param name="PI_KaisyaCd">[IN]キーとなる会社コード</param>
    ''' <param name="PI_DataNo">[IN]キーとなるデータ番号</param>
    ''' <param name="PI_BdStruct">[IN]行を追加する値</param>
    ''' <param name="PI_MntYmd">[IN]更新年月日及び時刻</param>
    ''' <param name="PO_ErrMsg">[OUT]エラー時メッセージ</param>
    ''' <returns>0=正常 0以外=異常</returns>
    ''' <remarks>トランザクション中に書く必要あり</remarks>
    Public Function Insert_D58_SEIBIURI_BD(ByVal PI_KaisyaCd As String, _
                                           ByVal PI_DataNo As Integer, _
                                           ByRef PI_BdStruct As gtypSeibiUriBd, _
                                           ByVal PI_MntYmd As String, _
                                           ByRef PO_ErrMsg As String) As Integer

        Const FNC_NAME As String = "Insert_D58_SEIBIURI_BD"     'この関数名

        Dim rtn As Integer = -255                           'この関数の戻り値
        Dim sErr As Com01Def.Com01Err                       'Ｃｏｍ０１のエラーコード
        Dim sb As New System.Text.StringBuilder()           'ＳＱＬ文格納領域

        Try
            '初期処理
            PO_ErrMsg = ""
            sb.Length = 0

            '=========================================================================
            '整備売上データボディー追加SQL文作成
            '=========================================================================
            sb.AppendLine("INSERT INTO D58_SEIBIURI_BD (")
            sb.AppendLine(" KAISYA_CD, ")
            sb.AppendLine(" SEIBIURI_DATA_NO, ")
            sb.AppendLine(" SEIBIURI_MEI_SEQ, ")
            sb.AppendLine(" KENSYU_DATA_NO, ")
            sb.AppendLine(" KENSYU_MEI_SEQ, ")
            sb.AppendLine(" MESSON_SUR, ")
            sb.AppendLine(" MESSON_HIN_CD, ")
            sb.AppendLine(" MESSON_HIN_NM, ")
            sb.AppendLine(" MESSON_TANKA, ")
            sb.AppendLine(" MESSON_GENTANKA, ")
            sb.AppendLine(" MESSON_BIKOU, ")
            sb.AppendLine(" MESSON_SIRSK_CD, ")
            sb.AppendLine(" ZENSON_SUR, ")
            sb.AppendLine(" ZENSON_HIN_CD, ")
            sb.AppendLine(" ZENSON_HIN_NM, ")
            sb.AppendLine(" ZENSON_TANKA, ")
            sb.AppendLine(" ZENSON_GENTANKA, ")
            sb.AppendLine(" ZENSON_BIKOU, ")
            sb.AppendLine(" ZENSON_SIRSK_CD, ")
            sb.AppendLine(" MNT_PG_ID, ")
            sb.AppendLine(" MNT_PC_NM, ")
            sb.AppendLine(" TRK_YMD, ")
            sb.AppendLine(" MNT_YMD, ")
            sb.AppendLine(" CHG_YMD, ")
            sb.AppendLine(" INPMAN, ")
            sb.AppendLine(" CNTER ")
            sb.AppendLine(") VALUES (")
            ' The data number comes from the argument, not from the body struct.
            sb.AppendLine(" '" & PI_KaisyaCd & "', ")
            sb.AppendLine(" " & PI_DataNo & ", ")
            ' The body sequence comes from the struct and becomes part of the key.
            sb.AppendLine(" " & PI_BdStruct.SEIBIURI_MEI_SEQ & ", ")
            sb.AppendLine(" " & PI_BdStruct.KENSYU_DATA_NO & ", ")
            sb.AppendLine(" " & PI_BdStruct.KENSYU_MEI_SEQ & ", ")

            sb.AppendLine(" " & PI_BdStruct.MESSON_SUR & ", ")
            sb.AppendLine(" '" & PI_BdStruct.MESSON_HIN_CD & "', ")
            sb.AppendLine(" '" & SqlEsc(PI_BdStruct.MESSON_HIN_NM) & "', ")

            sb.AppendLine(" " & PI_BdStruct.MESSON_TANKA & ", ")
            sb.AppendLine(" " & PI_BdStruct.MESSON_GENTANKA & ", ")
            sb.AppendLine(" '" & SqlEsc(PI_BdStruct.MESSON_BIKOU) & "', ")
            sb.AppendLine(" '" & PI_BdStruct.MESSON_SIRSK_CD & "', ")

            sb.AppendLine(" " & PI_BdStruct.ZENSON_SUR & ", ")
            sb.AppendLine(" '" & PI_BdStruct.ZENSON_HIN_CD & "', ")
            sb.AppendLine(" '" & SqlEsc(PI_BdStruct.ZENSON_HIN_NM) & "', ")

            sb.AppendLine(" " & PI_BdStruct.ZENSON_TANKA & ", ")
            sb.AppendLine(" " & PI_BdStruct.ZENSON_GENTANKA & ", ")
            sb.AppendLine(" '" & SqlEsc(PI_BdStruct.ZENSON_BIKOU) & "', ")
            sb.AppendLine(" '" & PI_BdStruct.ZENSON_SIRSK_CD & "', ")

            sb.AppendLine(" 'D57', ")
            sb.AppendLine(" '" & FK01.gstrTanmatuName & "', ")
            sb.AppendLine(" '" & PI_MntYmd & "', ")
            sb.AppendLine(" '" & PI_MntYmd & "', ")
            sb.AppendLine(" '" & PI_MntYmd & "', ")
            sb.AppendLine(" '" & PI_BdStruct.INPMAN & "', ")
            ' The counter is always 0 on insert.
            sb.AppendLine(" 0 ")
            sb.AppendLine(") ")

            'SQL文実行
            Dim intRet As Integer = 0
            sErr = Me.m_Com01.RunSql(sb.ToString, intRet)

            Select Case sErr

                Case Com01Def.Com01Err.PrKeyErr                     '既に同じデータが存在している場合（主キーエラー）
                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" _
                                & ControlChars.CrLf _
                                & "(整備売上データボディ　データNo[" & CStr(PI_DataNo) & "]　" _
                                & "明細SEQ[" & CStr(PI_BdStruct.SEIBIURI_MEI_SEQ) & "])"
                    Exit Try

                Case Com01Def.Com01Err.LockErr                      'データがロックされている場合
                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" _
                                & ControlChars.CrLf _
                                & "(整備売上データボディ　データNo[" & CStr(PI_DataNo) & "]　" _
                                & "明細SEQ[" & CStr(PI_BdStruct.SEIBIURI_MEI_SEQ) & "])"
                    Exit Try

                Case Com01Def.Com01Err.Ok                           '正常終了の場合
                Case Else
                    PO_ErrMsg = "整備売上データボディの追加に失敗しました。" _
                                & ControlChars.CrLf _
                                & "(整備売上データボディ　データNo[" & CStr(PI_DataNo) & "]　" _
                                & "明細SEQ[" & CStr(PI_BdStruct.SEIBIURI_MEI_SEQ) & "])"
                    Exit Try

            End Select

            rtn = 0

        Catch ex As Exception
            '**例外**
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                      + sf.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                      + sf.GetMethod().Name
        End Try
        Return rtn

    End Function

    ''' <summary>整備売上データボディーの１伝票を削除します。</summary>
    ''' <param name="PI_KaisyaCd">[IN]キーとなる会社コード</param>
    ''' <param name="PI_DataNo">[IN]キーとなるデータ番号</param>
    ''' <param name="PO_ErrMsg">[OUT]エラー時メッセージ</param>
    ''' <returns>0=正常 0以外=異常</returns>
    ''' <remarks>トランザクション中に書く必要あり</remarks>
    Public Function Delete_D58_SEIBIURI_BD(ByVal PI_KaisyaCd As String, _
                                           ByVal PI_DataNo As Integer, _
                                           ByRef PO_ErrMsg As String) As Integer

        Const FNC_NAME As String = "Delete_D58_SEIBIURI_BD"     'この関数名

        Dim rtn As Integer = -255                               'この関数の戻り値
        Dim sqlstr As String                                     'ＳＱＬ文

        Try
            '初期処理
            PO_ErrMsg = ""

            '=========================================================================
            '整備売上データボディー削除SQL文作成
            '=========================================================================
            sqlstr = ""
            ' Removes every body of the slip in one statement.
            sqlstr += "DELETE FROM D58_SEIBIURI_BD "
            sqlstr += "WHERE "
            sqlstr += " SEIBIURI_DATA_NO = " & PI_DataNo & " AND "
            sqlstr += " KAISYA_CD = '" & PI_KaisyaCd & "' "

            'SQL文実行
            Dim _Com01Err As Com01Def.Com01Err
            Dim _RowCount As Integer
            _Com01Err = Me.m_Com01.RunSql(sqlstr, _RowCount)

            Select Case _Com01Err
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg &= ControlChars.CrLf
                    PO_ErrMsg &= "(整備売上データボディ　データNo[" & CStr(PI_DataNo) & "]"
                    PO_ErrMsg &= ")"
                    Exit Try

                Case Com01Def.Com01Err.Ok

                Case Else
                    PO_ErrMsg = "整備売上データボディの更新に失敗しました。"
                    PO_ErrMsg &= ControlChars.CrLf
                    PO_ErrMsg &= "(整備売上データボディ　データNo[" & CStr(PI_DataNo) & "]"
                    PO_ErrMsg &= ")"
                    Exit Try

            End Select

            rtn = 0

        Catch ex As Exception
            '**例外**
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                      + sf.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                      + sf.GetMethod().Name
        End Try
        Return rtn

    End Function

    ''' <summary>整備売上データボディー 整備詳細を挿入します。</summary>
    ''' <param name="PI_KaisyaCd">[IN]キーとなる会社コード</param>
    ''' <param name="PI_SeibiUriDataNo">[IN]キーとなるデータ番号</param>
    ''' <param name="PI_SeibiUriMeiSeq">[IN]キーとなる明細SEQ</param>
    ''' <param name="PO_BdSeibiStruct">[IN]行を追加する値</param>
    ''' <param name="PI_MntYmd">[IN]更新年月日及び時刻</param>
    ''' <param name="PO_ErrMsg">[OUT]エラー時メッセージ</param>
    ''' <returns>0=正常 0以外=異常</returns>
    ''' <remarks>トランザクション中に書く必要あり</remarks>
    Public Function Insert_D58_SEIBIURI_BD_SEIBI(ByVal PI_KaisyaCd As String, _
                                                 ByVal PI_SeibiUriDataNo As Integer, _
                                                 ByVal PI_SeibiUriMeiSeq As Integer, _
                                                 ByRef PO_BdSeibiStruct As gtypSeibiUriBd_Seibi, _
                                                 ByVal PI_MntYmd As String, _
                                                 ByRef PO_ErrMsg As String) As Integer

        Const FNC_NAME As String = "Insert_D58_SEIBIURI_BD_SEIBI"     'この関数名

        Dim rtn As Integer = -255                           'この関数の戻り値
        Dim sErr As Com01Def.Com01Err                       'Ｃｏｍ０１のエラーコード
        Dim sb As New System.Text.StringBuilder()           'ＳＱＬ文格納領域

        Try
            '初期処理
            PO_ErrMsg = ""
            sb.Length = 0

            '=========================================================================
            '整備売上データ明細（整備詳細）追加SQL文作成
            '=========================================================================
            sb.AppendLine("INSERT INTO D58_SEIBIURI_BD_SEIBI (")
            sb.AppendLine(" KAISYA_CD, ")
            sb.AppendLine(" SEIBIURI_DATA_NO, ")
            sb.AppendLine(" SEIBIURI_MEI_SEQ, ")
            sb.AppendLine(" SEIBIURI_LINE_NO, ")
            sb.AppendLine(" HIN_NM, ")
            sb.AppendLine(" SUR, ")
            sb.AppendLine(" TANKA, ")
            sb.AppendLine(" GENTANKA, ")
            sb.AppendLine(" BIKOU, ")
            sb.AppendLine(" SIRSK_CD, ")
            sb.AppendLine(" MNT_PG_ID, ")
            sb.AppendLine(" MNT_PC_NM, ")
            sb.AppendLine(" TRK_YMD, ")
            sb.AppendLine(" MNT_YMD, ")
            sb.AppendLine(" CHG_YMD, ")
            sb.AppendLine(" INPMAN, ")
            sb.AppendLine(" CNTER ")
            sb.AppendLine(") VALUES (")
            sb.AppendLine(" '" & PI_KaisyaCd & "', ")
            ' Both parent keys come from the arguments, not from the detail struct.
            sb.AppendLine(" " & PI_SeibiUriDataNo & ", ")
            sb.AppendLine(" " & PI_SeibiUriMeiSeq & ", ")
            sb.AppendLine(" " & PO_BdSeibiStruct.SEIBIURI_LINE_NO & ", ")
            sb.AppendLine(" '" & SqlEsc(PO_BdSeibiStruct.HIN_NM) & "', ")
            sb.AppendLine(" '" & PO_BdSeibiStruct.SUR & "', ")
            sb.AppendLine(" '" & PO_BdSeibiStruct.TANKA & "', ")
            sb.AppendLine(" " & PO_BdSeibiStruct.GENTANKA & ", ")
            sb.AppendLine(" '" & SqlEsc(PO_BdSeibiStruct.BIKOU) & "', ")
            sb.AppendLine(" '" & PO_BdSeibiStruct.SIRSK_CD & "', ")
            sb.AppendLine(" 'D57', ")
            sb.AppendLine(" '" & FK01.gstrTanmatuName & "', ")
            sb.AppendLine(" '" & PI_MntYmd & "', ")
            sb.AppendLine(" '" & PI_MntYmd & "', ")
            sb.AppendLine(" '" & PI_MntYmd & "', ")
            sb.AppendLine(" '" & PO_BdSeibiStruct.INPMAN & "', ")
            ' The counter is always 0 on insert.
            sb.AppendLine(" " & 0 & " ")
            sb.AppendLine(") ")

            'SQL文実行
            Dim intRet As Integer = 0
            sErr = Me.m_Com01.RunSql(sb.ToString, intRet)

            Select Case sErr

                Case Com01Def.Com01Err.PrKeyErr                     '既に同じデータが存在している場合（主キーエラー）
                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" _
                                & ControlChars.CrLf _
                                & "(整備売上データボディ(整備詳細)　データNo[" & CStr(PI_SeibiUriDataNo) & "]　" _
                                & "明細SEQ[" & CStr(PI_SeibiUriMeiSeq) & "]  " _
                                & "行No[" & CStr(PO_BdSeibiStruct.SEIBIURI_LINE_NO) & "])"

                    Exit Try

                Case Com01Def.Com01Err.LockErr                      'データがロックされている場合
                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" _
                                & ControlChars.CrLf _
                                & "(整備売上データボディ(整備詳細)　データNo[" & CStr(PI_SeibiUriDataNo) & "]　" _
                                & "明細SEQ[" & CStr(PI_SeibiUriMeiSeq) & "]  " _
                                & "行No[" & CStr(PO_BdSeibiStruct.SEIBIURI_LINE_NO) & "])"
                    Exit Try

                Case Com01Def.Com01Err.Ok                           '正常終了の場合
                Case Else
                    PO_ErrMsg = "整備売上データボディ(整備詳細)の追加に失敗しました。" _
                                & ControlChars.CrLf _
                                & "(整備売上データボディ(整備詳細)　データNo[" & CStr(PI_SeibiUriDataNo) & "]　" _
                                & "明細SEQ[" & CStr(PI_SeibiUriMeiSeq) & "]  " _
                                & "行No[" & CStr(PO_BdSeibiStruct.SEIBIURI_LINE_NO) & "])"
                    Exit Try

            End Select

            rtn = 0

        Catch ex As Exception
            '**例外**
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                      + sf.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                      + sf.GetMethod().Name
        End Try
        Return rtn

    End Function

    ''' <summary>整備売上データボディ 整備詳細の１伝票を削除します。</summary>
    ''' <param name="PI_KaisyaCd">[IN]キーとなる会社コード</param>
    ''' <param name="PI_SeibiUriDataNo">[IN]キーとなるデータ番号</param>
    ''' <param name="PO_ErrMsg">[OUT]エラー時メッセージ</param>
    ''' <returns>0=正常 0以外=異常</returns>
    ''' <remarks>トランザクション中に書く必要あり</remarks>
    Public Function Delete_D58_SEIBIURI_BD_SEIBI(ByVal PI_KaisyaCd As String, _
                                                 ByVal PI_SeibiUriDataNo As Integer, _
                                                 ByRef PO_ErrMsg As String) As Integer

        Const FNC_NAME As String = "Delete_D58_SEIBIURI_BD_SEIBI"     'この関数名

        Dim rtn As Integer = -255                               'この関数の戻り値
        Dim sqlstr As String                                     'ＳＱＬ文

        Try
            '初期処理
            PO_ErrMsg = ""

            '=========================================================================
            '整備詳細削除SQL文作成
            '=========================================================================
            sqlstr = ""
            ' Removes the detail lines of every body of the slip, not just one body's.
            sqlstr += "DELETE FROM D58_SEIBIURI_BD_SEIBI "
            sqlstr += "WHERE "
            sqlstr += " SEIBIURI_DATA_NO = " & PI_SeibiUriDataNo & " AND "
            sqlstr += " KAISYA_CD = '" & PI_KaisyaCd & "' "

            'SQL文実行
            Dim _Com01Err As Com01Def.Com01Err
            Dim _RowCount As Integer
            _Com01Err = Me.m_Com01.RunSql(sqlstr, _RowCount)

            Select Case _Com01Err
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg &= ControlChars.CrLf
                    PO_ErrMsg &= "(整備売上データボディ(整備詳細)　データNo[" & CStr(PI_SeibiUriDataNo) & "]"
                    PO_ErrMsg &= ")"
                    Exit Try

                Case Com01Def.Com01Err.Ok

                Case Else
                    PO_ErrMsg = "整備売上データボディ(整備詳細)の更新に失敗しました。"
                    PO_ErrMsg &= ControlChars.CrLf
                    PO_ErrMsg &= "(整備売上データボディ(整備詳細)　データNo[" & CStr(PI_SeibiUriDataNo) & "]"
                    PO_ErrMsg &= ")"
                    Exit Try

            End Select

            rtn = 0

        Catch ex As Exception
            '**例外**
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                      + sf.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                      + sf.GetMethod().Name
        End Try
        Return rtn

    End Function

    ''' <summary>整備売上データヘッダー履歴にデータを挿入します</summary>
    ''' <param name="PI_KaisyaCd">[IN]キーとなる会社コード</param>
    ''' <param name="PI_DataNo">[IN]キーとなるデータ番号</param>
    ''' <param name="PI_LogKbn">[IN]1=追加/2=更新/3=削除</param>
    ''' <param name="PI_MntYmd">[IN]更新年月日及び時刻</param>
    ''' <param name="PO_ErrMsg">[OUT]エラー時メッセージ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    ''' <remarks></remarks>
    Public Function Insert_DR57_SEIBIURI_HD_LOG(ByVal PI_KaisyaCd As String, _
                                                ByVal PI_DataNo As Integer, _
                                                ByVal PI_LogKbn As FKDef.genmLogKbn, _
                                                ByVal PI_MntYmd As String, _
                                            ByRef PO_ErrMsg As String) As Integer

        Const FNC_NAME As String = "Insert_DR57_SEIBIURI_HD_LOG"     'この関数名

        Dim rtn As Integer = -255                           'この関数の戻り値
        Dim sErr As Com01Def.Com01Err                       'Ｃｏｍ０１のエラーコード
        Dim sb As New System.Text.StringBuilder()           'ＳＱＬ文格納領域

        Try
            '初期処理
            PO_ErrMsg = ""
            sb.Length = 0

            '=========================================================================
            '整備売上ヘッダー履歴追加SQL文作成
            '=========================================================================
            sb.AppendLine("INSERT INTO DR57_SEIBIURI_HD_LOG (")
            sb.AppendLine(" KAISYA_CD, ")
            sb.AppendLine(" SEIBIURI_DATA_NO, ")
            sb.AppendLine(" SEIBIURI_NO, ")
            sb.AppendLine(" KENSYU_DATA_NO, ")
            sb.AppendLine(" URI_YMD, ")
            sb.AppendLine(" TAN_CD, ")
            sb.AppendLine(" BUKA_CD, ")
            sb.AppendLine(" JIGYOU_CD, ")
            sb.AppendLine(" MEMO, ")
            sb.AppendLine(" LINE_CNT, ")
            sb.AppendLine(" MNT_PG_ID, ")
            sb.AppendLine(" MNT_PC_NM, ")
            sb.AppendLine(" LOG_FL, ")
            sb.AppendLine(" TRK_YMD, ")
            sb.AppendLine(" MNT_YMD, ")
            sb.AppendLine(" CHG_YMD, ")
            sb.AppendLine(" INPMAN, ")
            sb.AppendLine(" CNTER ")
            sb.AppendLine(") ")
            ' INSERT ... SELECT copies the currently stored header. If no row matches, nothing is
            ' inserted and the result is still Ok.
            sb.AppendLine("SELECT ")
            sb.AppendLine(" SH.KAISYA_CD, ")
            sb.AppendLine(" SH.SEIBIURI_DATA_NO, ")
            sb.AppendLine(" SH.SEIBIURI_NO, ")
            sb.AppendLine(" SH.KENSYU_DATA_NO, ")
            sb.AppendLine(" SH.URI_YMD, ")
            sb.AppendLine(" SH.TAN_CD, ")
            sb.AppendLine(" SH.BUKA_CD, ")
            sb.AppendLine(" SH.JIGYOU_CD, ")
            sb.AppendLine(" SH.MEMO, ")
            sb.AppendLine(" SH.LINE_CNT, ")
            sb.AppendLine(" 'D57', ")
            sb.AppendLine(" '" & FK01.gstrTanmatuName & "', ")
            ' LOG_FL receives the numeric value of the enum, written as quoted text.
            sb.AppendLine(" '" & CInt(PI_LogKbn) & "', ")
            ' TRK_YMD is kept from the source row, while MNT_YMD and CHG_YMD are set to PI_MntYmd.
            sb.AppendLine(" SH.TRK_YMD, ")
            sb.AppendLine(" '" & PI_MntYmd & "', ")
            sb.AppendLine(" '" & PI_MntYmd & "', ")
            ' For deletions the logged INPMAN is the current user, FK01.gstrInpMan; otherwise it
            ' is the row's own.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                sb.AppendLine(" '" & FK01.gstrInpMan & "', ")
            Else
                sb.AppendLine(" SH.INPMAN, ")
            End If
            ' The counter is copied as stored.
            sb.AppendLine(" SH.CNTER ")
            sb.AppendLine("FROM ")
            sb.AppendLine(" D57_SEIBIURI_HD AS SH ")
            sb.AppendLine("WHERE ")
            sb.AppendLine(" SH.SEIBIURI_DATA_NO = " & PI_DataNo & " AND ")
            sb.AppendLine(" SH.KAISYA_CD = '" & PI_KaisyaCd & "' ")

            'SQL文実行
            Dim intRet As Integer = 0
            sErr = Me.m_Com01.RunSql(sb.ToString, intRet)

            Select Case sErr

                Case Com01Def.Com01Err.PrKeyErr                     '既に同じデータが存在している場合（主キーエラー）
                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" _
                                & ControlChars.CrLf _
                                & "(整備売上履歴データヘッダ　データNo[" & CStr(PI_DataNo) & "]　" _
                                & "更新日時[" & PI_MntYmd & "])"
                    Exit Try

                Case Com01Def.Com01Err.LockErr                      'データがロックされている場合
                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" _
                                & ControlChars.CrLf _
                                & "(整備売上履歴データヘッダ　データNo[" & CStr(PI_DataNo) & "]　" _
                                & "更新日時[" & PI_MntYmd & "])"
                    Exit Try

                Case Com01Def.Com01Err.Ok                           '正常終了の場合
                Case Else
                    PO_ErrMsg = "整備売上履歴データヘッダの追加に失敗しました。" _
                                & ControlChars.CrLf _
                                & "(整備売上履歴データヘッダ　データNo[" & CStr(PI_DataNo) & "]　" _
                                & "更新日時[" & PI_MntYmd & "])"
                    Exit Try

            End Select

            rtn = 0

        Catch ex As Exception
            '**例外**
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                      + sf.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                      + sf.GetMethod().Name
        End Try
        Return rtn

    End Function

    ''' <summary>整備売上履歴データボディーにデータを挿入します</summary>
    ''' <param name="PI_KaisyaCd">[IN]キーとなる会社コード</param>
    ''' <param name="PI_DataNo">[IN]キーとなるデータ番号</param>
    ''' <param name="PI_LogKbn">[IN]1=追加/2=更新/3=削除</param>
    ''' <param name="PI_MntYmd">[IN]更新年月日及び時刻</param>
    ''' <param name="PO_ErrMsg">[OUT]エラー時メッセージ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    ''' <remarks></remarks>
    Public Function Insert_DR58_SEIBIURI_BD_LOG_All(ByVal PI_KaisyaCd As String, _
                                                    ByVal PI_DataNo As Integer, _
                                                    ByVal PI_LogKbn As FKDef.genmLogKbn, _
                                                    ByVal PI_MntYmd As String, _
                                                ByRef PO_ErrMsg As String) As Integer

        Const FNC_NAME As String = "Insert_DR58_SEIBIURI_BD_LOG_All"     'この関数名

        Dim rtn As Integer = -255                           'この関数の戻り値
        Dim sErr As Com01Def.Com01Err                       'Ｃｏｍ０１のエラーコード
        Dim sb As New System.Text.StringBuilder()           'ＳＱＬ文格納領域

        Try
            '初期処理
            PO_ErrMsg = ""
            sb.Length = 0

            '=========================================================================
            '整備売上ボディー履歴追加SQL文作成
            '=========================================================================
            sb.AppendLine("INSERT INTO DR58_SEIBIURI_BD_LOG (")
            sb.AppendLine(" KAISYA_CD, ")
            sb.AppendLine(" SEIBIURI_DATA_NO, ")
            sb.AppendLine(" SEIBIURI_MEI_SEQ, ")
            sb.AppendLine(" KENSYU_DATA_NO, ")
            sb.AppendLine(" KENSYU_MEI_SEQ, ")
            sb.AppendLine(" MESSON_SUR, ")
            sb.AppendLine(" MESSON_HIN_CD, ")
            sb.AppendLine(" MESSON_HIN_NM, ")
            sb.AppendLine(" MESSON_TANKA, ")
            sb.AppendLine(" MESSON_GENTANKA, ")
            sb.AppendLine(" MESSON_BIKOU, ")
            sb.AppendLine(" MESSON_SIRSK_CD, ")
            sb.AppendLine(" ZENSON_SUR, ")
            sb.AppendLine(" ZENSON_HIN_CD, ")
            sb.AppendLine(" ZENSON_HIN_NM, ")
            sb.AppendLine(" ZENSON_TANKA, ")
            sb.AppendLine(" ZENSON_GENTANKA, ")
            sb.AppendLine(" ZENSON_BIKOU, ")
            sb.AppendLine(" ZENSON_SIRSK_CD, ")
            sb.AppendLine(" MNT_PG_ID, ")
            sb.AppendLine(" MNT_PC_NM, ")
            sb.AppendLine(" TRK_YMD, ")
            sb.AppendLine(" MNT_YMD, ")
            sb.AppendLine(" CHG_YMD, ")
            sb.AppendLine(" INPMAN, ")
            sb.AppendLine(" CNTER ")
            sb.AppendLine(") ")
            ' One statement copies all bodies of the slip at once.
            sb.AppendLine("SELECT ")
            sb.AppendLine(" SB.KAISYA_CD, ")
            sb.AppendLine(" SB.SEIBIURI_DATA_NO, ")
            sb.AppendLine(" SB.SEIBIURI_MEI_SEQ, ")
            sb.AppendLine(" SB.KENSYU_DATA_NO, ")
            sb.AppendLine(" SB.KENSYU_MEI_SEQ, ")
            sb.AppendLine(" SB.MESSON_SUR, ")
            sb.AppendLine(" SB.MESSON_HIN_CD, ")
            sb.AppendLine(" SB.MESSON_HIN_NM, ")
            sb.AppendLine(" SB.MESSON_TANKA, ")
            sb.AppendLine(" SB.MESSON_GENTANKA, ")
            sb.AppendLine(" SB.MESSON_BIKOU, ")
            sb.AppendLine(" SB.MESSON_SIRSK_CD, ")
            sb.AppendLine(" SB.ZENSON_SUR, ")
            sb.AppendLine(" SB.ZENSON_HIN_CD, ")
            sb.AppendLine(" SB.ZENSON_HIN_NM, ")
            sb.AppendLine(" SB.ZENSON_TANKA, ")
            sb.AppendLine(" SB.ZENSON_GENTANKA, ")
            sb.AppendLine(" SB.ZENSON_BIKOU, ")
            sb.AppendLine(" SB.ZENSON_SIRSK_CD, ")
            ' MNT_PG_ID and MNT_PC_NM are copied from the stored row, whereas the header log
            ' writes 'D57' and the current terminal name.
            sb.AppendLine(" SB.MNT_PG_ID, ")
            sb.AppendLine(" SB.MNT_PC_NM, ")
            sb.AppendLine(" SB.TRK_YMD, ")
            sb.AppendLine(" '" & PI_MntYmd & "', ")
            sb.AppendLine(" '" & PI_MntYmd & "', ")
            ' Same INPMAN rule as the header log.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                sb.AppendLine(" '" & FK01.gstrInpMan & "', ")
            Else
                sb.AppendLine(" SB.INPMAN, ")
            End If
            sb.AppendLine(" SB.CNTER ")
            sb.AppendLine("FROM ")
            sb.AppendLine(" D58_SEIBIURI_BD AS SB ")
            sb.AppendLine("WHERE ")
            sb.AppendLine(" SB.SEIBIURI_DATA_NO = " & PI_DataNo & " AND ")
            sb.AppendLine(" SB.KAISYA_CD = '" & PI_KaisyaCd & "' ")

            'SQL文実行
            Dim intRet As Integer = 0
            sErr = Me.m_Com01.RunSql(sb.ToString, intRet)

            Select Case sErr

                Case Com01Def.Com01Err.PrKeyErr                     '既に同じデータが存在している場合（主キーエラー）
                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" _
                                & ControlChars.CrLf _
                                & "(整備売上履歴データボディ" _
                                & " データNo[" & CStr(PI_DataNo) & "]" _
                                & " 更新日時[" & PI_MntYmd & "]" _
                                & ")"
                    Exit Try

                Case Com01Def.Com01Err.LockErr                      'データがロックされている場合
                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" _
                                & ControlChars.CrLf _
                                & "(整備売上履歴データボディ" _
                                & " データNo[" & CStr(PI_DataNo) & "]" _
                                & " 更新日時[" & PI_MntYmd & "]" _
                                & ")"
                    Exit Try

                Case Com01Def.Com01Err.Ok                           '正常終了の場合
                Case Else
                    PO_ErrMsg = "整備売上履歴データボディの追加に失敗しました。" _
                                & ControlChars.CrLf _
                                & "(整備売上履歴データボディ" _
                                & " データNo[" & CStr(PI_DataNo) & "]" _
                                & " 更新日時[" & PI_MntYmd & "]" _
                                & ")"
                    Exit Try

            End Select

            rtn = 0

        Catch ex As Exception
            '**例外**
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                      + sf.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                      + sf.GetMethod().Name
        End Try
        Return rtn

    End Function

    ''' <summary>整備売上履歴データボディー 整備詳細にデータを挿入します</summary>
    ''' <param name="PI_KaisyaCd">[IN]キーとなる会社コード</param>
    ''' <param name="PI_SeibiUriDataNo">[IN]キーとなるデータ番号</param>
    ''' <param name="PI_LogKbn">[IN]1=追加/2=更新/3=削除</param>
    ''' <param name="PI_MntYmd">[IN]更新年月日及び時刻</param>
    ''' <param name="PO_ErrMsg">[OUT]エラー時メッセージ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    ''' <remarks></remarks>
    Public Function Insert_DR58_SEIBIURI_BD_SEIBI_LOG_All(ByVal PI_KaisyaCd As String, _
                                                          ByVal PI_SeibiUriDataNo As Integer, _
                                                          ByVal PI_LogKbn As FKDef.genmLogKbn, _
                                                          ByVal PI_MntYmd As String, _
                                                      ByRef PO_ErrMsg As String) As Integer

        Const FNC_NAME As String = "Insert_DR58_SEIBIURI_BD_SEIBI_LOG_All"     'この関数名

        Dim rtn As Integer = -255                           'この関数の戻り値
        Dim sErr As Com01Def.Com01Err                       'Ｃｏｍ０１のエラーコード
        Dim sb As New System.Text.StringBuilder()           'ＳＱＬ文格納領域

        Try
            '初期処理
            PO_ErrMsg = ""
            sb.Length = 0

            '=========================================================================
            '整備詳細履歴追加SQL文作成
            '=========================================================================
            sb.AppendLine("INSERT INTO DR58_SEIBIURI_BD_SEIBI_LOG (")
            sb.AppendLine(" KAISYA_CD, ")
            sb.AppendLine(" SEIBIURI_DATA_NO, ")
            sb.AppendLine(" SEIBIURI_MEI_SEQ, ")
            sb.AppendLine(" SEIBIURI_LINE_NO, ")
            sb.AppendLine(" HIN_NM, ")
            sb.AppendLine(" SUR, ")
            sb.AppendLine(" TANKA, ")
            sb.AppendLine(" GENTANKA, ")
            sb.AppendLine(" BIKOU, ")
            sb.AppendLine(" SIRSK_CD, ")
            sb.AppendLine(" MNT_PG_ID, ")
            sb.AppendLine(" MNT_PC_NM, ")
            sb.AppendLine(" TRK_YMD, ")
            sb.AppendLine(" MNT_YMD, ")
            sb.AppendLine(" CHG_YMD, ")
            sb.AppendLine(" INPMAN, ")
            sb.AppendLine(" CNTER ")
            sb.AppendLine(") ")
            ' Copies every detail line of the slip, across all of its bodies.
            sb.AppendLine("SELECT ")
            sb.AppendLine(" SBS.KAISYA_CD, ")
            sb.AppendLine(" SBS.SEIBIURI_DATA_NO, ")
            sb.AppendLine(" SBS.SEIBIURI_MEI_SEQ, ")
            sb.AppendLine(" SBS.SEIBIURI_LINE_NO, ")
            sb.AppendLine(" SBS.HIN_NM, ")
            sb.AppendLine(" SBS.SUR, ")
            sb.AppendLine(" SBS.TANKA, ")
            sb.AppendLine(" SBS.GENTANKA, ")
            sb.AppendLine(" SBS.BIKOU, ")
            sb.AppendLine(" SBS.SIRSK_CD, ")
            ' Program id and terminal are kept from the stored detail line.
            sb.AppendLine(" SBS.MNT_PG_ID, ")
            sb.AppendLine(" SBS.MNT_PC_NM, ")
            sb.AppendLine(" SBS.TRK_YMD, ")
            sb.AppendLine(" '" & PI_MntYmd & "', ")
            sb.AppendLine(" '" & PI_MntYmd & "', ")
            ' Same INPMAN rule as the header log.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                sb.AppendLine(" '" & FK01.gstrInpMan & "', ")
            Else
                sb.AppendLine(" SBS.INPMAN, ")
            End If
            sb.AppendLine(" SBS.CNTER ")
            sb.AppendLine("FROM ")
            sb.AppendLine(" D58_SEIBIURI_BD_SEIBI AS SBS ")
            sb.AppendLine("WHERE ")
            sb.AppendLine(" SBS.SEIBIURI_DATA_NO = " & PI_SeibiUriDataNo & " AND ")
            sb.AppendLine(" SBS.KAISYA_CD = '" & PI_KaisyaCd & "' ")

            'SQL文実行
            Dim intRet As Integer = 0
            sErr = Me.m_Com01.RunSql(sb.ToString, intRet)

            Select Case sErr

                Case Com01Def.Com01Err.PrKeyErr                     '既に同じデータが存在している場合（主キーエラー）
                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" _
                                & ControlChars.CrLf _
                                & "(整備売上履歴データボディ(整備詳細)" _
                                & " データNo[" & CStr(PI_SeibiUriDataNo) & "]" _
                                & " 更新日時[" & PI_MntYmd & "]" _
                                & ")"
                    Exit Try

                Case Com01Def.Com01Err.LockErr                      'データがロックされている場合
                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" _
                                & ControlChars.CrLf _
                                & "(整備売上履歴データボディ(整備詳細)" _
                                & " データNo[" & CStr(PI_SeibiUriDataNo) & "]" _
                                & " 更新日時[" & PI_MntYmd & "]" _
                                & ")"
                    Exit Try

                Case Com01Def.Com01Err.Ok                           '正常終了の場合
                Case Else
                    PO_ErrMsg = "整備売上履歴データボディ(整備詳細)の追加に失敗しました。" _
                                & ControlChars.CrLf _
                                & "(整備売上履歴データボディ(整備詳細)" _
                                & " データNo[" & CStr(PI_SeibiUriDataNo) & "]" _
                                & " 更新日時[" & PI_MntYmd & "]" _
                                & ")"
                    Exit Try

            End Select

            rtn = 0

        Catch ex As Exception
            '**例外**
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf _
                      + sf.GetMethod().ReflectedType.ToString() + ControlChars.CrLf _
                      + sf.GetMethod().Name
        End Try
        Return rtn

    End Function

    ''' <summary>SQL文字列リテラル用に単一引用符をエスケープします</summary>
    ''' <param name="PI_Value">[IN]対象文字列</param>
    ''' <returns>エスケープ後の文字列</returns>
    ''' <remarks></remarks>
    Private Function SqlEsc(ByVal PI_Value As String) As String
        ' Doubles each single quote so the value stays inside its quoted literal: a'b becomes
        ' a''b.
        Return Replace(PI_Value, "'", "''")
    End Function

End Class
