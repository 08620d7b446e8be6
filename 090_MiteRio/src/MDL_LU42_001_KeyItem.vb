' Holds the report-condition structure and the builders that turn it into SQL fragments over
' header rows H and detail rows B. MakeSql_SyukeiCol_* produce SYUKEI_CDn and SYUKEI_NMn select
' columns for each grouping slot, and MakeSql_JoinTbl_* add the master LEFT JOINs their name
' columns read. MakeSql_OutputCol_* produce OUTPUT_n measure columns, plus hidden TARGET_KIN,
' GENKA, INSU or JUR columns for the computed items. The *Sumi joins supply already-processed
' quantities as SUMI, and MakeJokenSQL emits the filter predicates. Every builder reads the shared
' m_joken, so the condition must be loaded before any of them runs, and the column and join
' builders for a slot must be used together.
Option Explicit On
Option Strict Off

Imports System.Text
Imports FarPoint.CalcEngine

Imports MiteRio.FKDef

Partial Module MDL_LU42_001

#Region "構造体・列挙体定義"

    ''' <summary>集計項目の最大数</summary>
    Public Const C_SYUKEI_MAX As Integer = 4
    ''' <summary>並び順の最大数</summary>
    Public Const C_SORT_MAX As Integer = 4

    ''' <summary>条件格納用構造体</summary>
    Structure Joken
        ''' <summary>ファイル保存名（拡張子付き）</summary>
        Dim FilePath As String
        ''' <summary>伝票日付</summary>
        Dim DenYmdFr As String
        ''' <summary>
        ''' Each Fr/To pair is a pair of inclusive text bounds. MakeJokenSQL skips an empty side,
        ''' which leaves that end of the range open.
        ''' </summary>
        Dim DenYmdTo As String
        ''' <summary>事業コード</summary>
        Dim JigyouCd As String
        ''' <summary>得意先コード</summary>
        Dim TokskCdFr As String
        ''' <summary>
        ''' Applied only when TaisyoDen is Jyu or Uri; for Htu and Sir, the SirskCd pair is used
        ''' instead.
        ''' </summary>
        Dim TokskCdTo As String
        ''' <summary>仕入先コード</summary>
        Dim SirskCdFr As String
        ''' <summary>
        ''' Applied only when TaisyoDen is Htu or Sir.
        ''' </summary>
        Dim SirskCdTo As String
        ''' <summary>品名コード</summary>
        Dim HinCdFr As String
        Dim HinCdTo As String
        ''' <summary>データ番号</summary>
        Dim JyuNoFr As String
        ''' <summary>
        ''' JyuNo bounds apply for every TaisyoDen, while the HtuNo bounds below apply only for Htu
        ''' and Sir.
        ''' </summary>
        Dim JyuNoTo As String
        Dim HtuNoFr As String
        Dim HtuNoTo As String
        ''' <summary>伝票番号</summary>
        Dim DenNoFr As String
        Dim DenNoTo As String
        ''' <summary>伝票担当者</summary>
        Dim DenTanCdFr As String
        ''' <summary>
        ''' Compared against H.TAN_CD, the same column the DenTanto grouping selects.
        ''' </summary>
        Dim DenTanCdTo As String
        ''' <summary>得意先区分</summary>
        Dim TokskKbn1 As String
        ''' <summary>
        ''' Each TokskKbn value is an equality filter on TK.TOKSK_KBNn, used only for Jyu and Uri.
        ''' </summary>
        Dim TokskKbn2 As String
        Dim TokskKbn3 As String
        Dim TokskKbn4 As String
        Dim TokskKbn5 As String
        ''' <summary>得意先分類コード</summary>
        Dim TokBnrCd As String
        ''' <summary>得意先担当者コード</summary>
        Dim TokTanCdFr As String
        ''' <summary>
        ''' Compared with TK.EIG_TNT_CD, the column the EigTanto grouping reads for Jyu and Uri.
        ''' </summary>
        Dim TokTanCdTo As String
        ''' <summary>仕入先区分</summary>
        Dim SirskKbn1 As String
        ''' <summary>
        ''' Each SirskKbn value filters SK.SIRSK_KBNn, and only for Htu and Sir.
        ''' </summary>
        Dim SirskKbn2 As String
        Dim SirskKbn3 As String
        Dim SirskKbn4 As String
        Dim SirskKbn5 As String
        ''' <summary>仕入先分類コード</summary>
        Dim SirBnrCd As String
        ''' <summary>仕入先担当者コード</summary>
        Dim SirTanCdFr As String
        ''' <summary>
        ''' Compared with SK.EIG_TNT_CD, and only for Htu and Sir.
        ''' </summary>
        Dim SirTanCdTo As String
        ''' <summary>品名区分</summary>
        Dim HinKbn1 As String
        ''' <summary>
        ''' HinKbn values filter HN.HIN_KBNn for every TaisyoDen.
        ''' </summary>
        Dim HinKbn2 As String
        Dim HinKbn3 As String
        Dim HinKbn4 As String
        Dim HinKbn5 As String
        ''' <summary>品名分類</summary>
        Dim HinBnrCd1Fr As String
        ''' <summary>
        ''' Each HinBnrCdN pair bounds HN.HIN_BNR_CDN, the same column the HinBnrN grouping selects.
        ''' </summary>
        Dim HinBnrCd1To As String
        Dim HinBnrCd2Fr As String
        Dim HinBnrCd2To As String
        Dim HinBnrCd3Fr As String
        Dim HinBnrCd3To As String
        Dim HinBnrCd4Fr As String
        Dim HinBnrCd4To As String
        Dim HinBnrCd5Fr As String
        Dim HinBnrCd5To As String
        Dim HinBnrCd6Fr As String
        Dim HinBnrCd6To As String

        ''' <summary>条件名称</summary>
        Dim JokenNm As String
        ''' <summary>書式</summary>
        Dim Syosiki As enmSyosiki
        ''' <summary>対象伝票</summary>
        Dim TaisyoDen As enmDenpyo
        ''' <summary>集計項目</summary>
        Dim Syukei() As Integer             'enmSyukei_*の値を格納
        ''' <summary>コード出力</summary>
        Dim CodeOn() As Boolean
        ''' <summary>合計出力</summary>
        Dim GokeiOn() As Boolean
        ''' <summary>
        ''' Saved and loaded as a single '1' or '0' setting.
        ''' </summary>
        Dim KaiSheetOn As Boolean
        ''' <summary>集計項目のコード（改頁印字やクロス集計のカラムヘッダー）</summary>
        Dim SyukeiCdStr() As String
        ''' <summary>集計項目の名称（改頁印字やクロス集計のカラムヘッダー）</summary>
        Dim SyukeiNmStr() As String
        ''' <summary>コードの書式（yyyyMMなど）</summary>
        Dim SyukeiCdFmt() As enmCdFormat

        ''' <summary>税込み</summary>
        Dim Zeikomi As Boolean
        ''' <summary>請求時一括税出力法</summary>
        Dim ZeiSyutuHou As genmZeiSansyutu
        ''' <summary>親子集約出力</summary>
        Dim OyakoSyuyaku As Boolean
        ''' <summary>出力項目</summary>
        Dim OutputItem As List(Of String)
        ''' <summary>出力項目インデックスと(.)小数点以下の桁数（非表示設定）</summary>
        Dim OutputItemKeta As List(Of String)
        ''' <summary>粗利率</summary>
        Dim ArariRituNm As String
        ''' <summary>平均単価一覧</summary>
        Dim AvgTnkNmSur As String
        ''' <summary>
        ''' ArariRituNm, AvgTnkNmSur and AvgTnkNmJur hold the output-item names of the computed
        ''' columns and are empty when unused. GoukeiStruct skips summing items with these names,
        ''' and the OutputCol builders test them so that TARGET_KIN is selected only once.
        ''' </summary>
        Dim AvgTnkNmJur As String
        ''' <summary>残高0データ出力</summary>
        Dim ZanAri As Boolean
        ''' <summary>
        ''' Four sort slots; SortType holds the direction text and defaults to 'ASC'.
        ''' </summary>
        Dim SortItem() As String
        Dim SortType() As String

        ''' <summary>初期化</summary>
        Sub Initialize()
            '-- 初期化
            FilePath = ""                                           'ファイルパス
            DenYmdFr = ""                                           '伝票日付
            DenYmdTo = ""
            ' JigyouCd is the only filter that can start non-empty. When it does, MakeJokenSQL
            ' applies it as an equality filter on H.JIGYOU_CD.
            If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                '初期事業所設定が「ログイン事業所」なら初期表示。
                JigyouCd = gstrInpJigyou                            '事業コード
            Else
                JigyouCd = ""
            End If
            TokskCdFr = ""                                          '得意先コード
            TokskCdTo = ""
            SirskCdFr = ""                                          '仕入先コード
            SirskCdTo = ""
            HinCdFr = ""                                            '品名コード
            HinCdTo = ""
            JyuNoFr = ""                                            '受注番号
            JyuNoTo = ""
            HtuNoFr = ""                                            '発注番号
            HtuNoTo = ""
            DenNoFr = ""                                            '伝票番号
            DenNoTo = ""
            DenTanCdFr = ""                                         '伝票担当者
            DenTanCdTo = ""
            TokskKbn1 = ""                                          '得意先区分
            TokskKbn2 = ""
            TokskKbn3 = ""
            TokskKbn4 = ""
            TokskKbn5 = ""
            TokBnrCd = ""                                           '得意先分類コード
            TokTanCdFr = ""                                         '得意先担当者コード
            TokTanCdTo = ""
            SirskKbn1 = ""                                          '仕入先区分
            SirskKbn2 = ""
            SirskKbn3 = ""
            SirskKbn4 = ""
            SirskKbn5 = ""
            SirBnrCd = ""                                           '仕入先分類コード
            SirTanCdFr = ""                                         '仕入先担当者コード
            SirTanCdTo = ""
            HinKbn1 = ""                                            '品名区分
            HinKbn2 = ""
            HinKbn3 = ""
            HinKbn4 = ""
            HinKbn5 = ""
            HinBnrCd1Fr = ""                                        '品名分類
            HinBnrCd1To = ""
            HinBnrCd2Fr = ""
            HinBnrCd2To = ""
            HinBnrCd3Fr = ""
            HinBnrCd3To = ""
            HinBnrCd4Fr = ""
            HinBnrCd4To = ""
            HinBnrCd5Fr = ""
            HinBnrCd5To = ""
            HinBnrCd6Fr = ""
            HinBnrCd6To = ""

            JokenNm = ""                                            '条件名称
            ' Defaults are the Gokei layout and Uri vouchers.
            Syosiki = enmSyosiki.Gokei                              '書式
            TaisyoDen = enmDenpyo.Uri                               '対象伝票
            ' Syukei and CodeOn get slots 0 to 3, but GokeiOn only 0 to 2, matching the three
            ' GokeiOn settings that are saved and loaded. The fresh Syukei values are 0, which is
            ' Nasi in every enmSyukei_* enum.
            ReDim Syukei(C_SYUKEI_MAX - 1)
            ReDim CodeOn(C_SYUKEI_MAX - 1)
            ReDim GokeiOn(C_SYUKEI_MAX - 2)
            KaiSheetOn = False
            ReDim SyukeiCdStr(C_SYUKEI_MAX - 1)
            SyukeiCdStr(0) = ""
            SyukeiCdStr(1) = ""
            SyukeiCdStr(2) = ""
            SyukeiCdStr(3) = ""
            ReDim SyukeiNmStr(C_SYUKEI_MAX - 1)
            SyukeiNmStr(0) = ""
            SyukeiNmStr(1) = ""
            SyukeiNmStr(2) = ""
            SyukeiNmStr(3) = ""
            ' SyukeiCdFmt starts as all 0, which is enmCdFormat.Normal.
            ReDim SyukeiCdFmt(C_SYUKEI_MAX - 1)

            Zeikomi = False                                         '税込み
            ZeiSyutuHou = genmZeiSansyutu.Denpyo                    '請求時一括税出力法
            OyakoSyuyaku = False                                    '親子集約出力
            ' ReadJoken_FromDB appends to OutputItem, so the list must exist, and be empty, before
            ' a load.
            OutputItem = New List(Of String)                        '出力項目
            OutputItemKeta = New List(Of String)                    '小数点桁数
            ArariRituNm = ""                                        '粗利率の出力項目名
            AvgTnkNmSur = ""                                        '平均単価（員数）の出力項目名
            AvgTnkNmJur = ""                                        '平均単価（重量）の出力項目名
            ZanAri = False                                          '残高0データ出力
            ReDim SortItem(C_SORT_MAX - 1)                          '並び順
            SortItem(0) = ""
            SortItem(1) = ""
            SortItem(2) = ""
            SortItem(3) = ""
            ReDim SortType(C_SORT_MAX - 1)                          '昇順/降順
            SortType(0) = "ASC"
            SortType(1) = "ASC"
            SortType(2) = "ASC"
            SortType(3) = "ASC"
        End Sub
    End Structure

    ''' <summary>日付型のキーのフォーマット</summary>
    Enum enmCdFormat
        ''' <summary>
        ''' Values 0 to 2 follow declaration order.
        ''' </summary>
        Normal                  '標準
        Ym                      'yyyyMM
        Ymd                     'yyyyMMdd
    End Enum

    ''' <summary>帳票出力種類（起動画面で選択し、出力項目画面に渡す）</summary>
    Enum enmDenpyo
        ''' <summary>
        ''' Stored by value in TaisyoDen, from Jyu 0 to Sir 3. MakeJokenSQL treats Jyu and Uri as
        ''' the TK side and Htu and Sir as the SK side.
        ''' </summary>
        Jyu                     '受注
        Uri                     '売上
        Htu                     '発注
        Sir                     '仕入
    End Enum
    ''' <summary>出力書式</summary>
    Public Enum enmSyosiki
        ''' <summary>合計表</summary>
        Gokei
        ''' <summary>クロス集計表</summary>
        Cross
    End Enum

#Region "帳票出力 集計項目"
    ''' <summary>
    ''' Values are implicit by position and are persisted as integers in Syukei, so inserting or
    ''' reordering members changes the meaning of saved conditions. Here NoukiYmd is 17 and EndList
    ''' is 18.
    ''' </summary>
    Public Enum enmSyukei_Jyu
        Nasi                    '0
        Toksk
        Hin
        TokskBnr
        HinBnr1
        HinBnr2
        HinBnr3
        HinBnr4
        HinBnr5
        HinBnr6                 '9
        DenTanto
        DenJigyou
        DenBuka
        DenTiku
        EigTanto
        Nengetu                 '15
        DenYmd
        NoukiYmd
        EndList
    End Enum
    ''' <summary>
    ''' Positions match enmSyukei_Jyu through DenYmd at 16. There is no NoukiYmd, so EndList is 17.
    ''' </summary>
    Public Enum enmSyukei_Uri
        Nasi
        Toksk
        Hin
        TokskBnr
        HinBnr1
        HinBnr2
        HinBnr3
        HinBnr4
        HinBnr5
        HinBnr6
        DenTanto
        DenJigyou
        DenBuka
        DenTiku
        EigTanto
        Nengetu
        DenYmd
        EndList
    End Enum
    ''' <summary>
    ''' Sirsk and SirskBnr take positions 1 and 3, where enmSyukei_Jyu has Toksk and TokskBnr. The
    ''' other positions match, with NoukiYmd at 17.
    ''' </summary>
    Enum enmSyukei_Htu
        Nasi
        Sirsk
        Hin
        SirskBnr
        HinBnr1
        HinBnr2
        HinBnr3
        HinBnr4
        HinBnr5
        HinBnr6
        DenTanto
        DenJigyou
        DenBuka
        DenTiku
        EigTanto
        Nengetu
        DenYmd
        NoukiYmd
        EndList
    End Enum
    ''' <summary>
    ''' Positions match enmSyukei_Htu through DenYmd, but there is no NoukiYmd.
    ''' </summary>
    Enum enmSyukei_Sir
        Nasi
        Sirsk
        Hin
        SirskBnr
        HinBnr1
        HinBnr2
        HinBnr3
        HinBnr4
        HinBnr5
        HinBnr6
        DenTanto
        DenJigyou
        DenBuka
        DenTiku
        EigTanto
        Nengetu
        DenYmd
        EndList
    End Enum
#End Region

#End Region

#Region "SQL生成(a,b SELECT)"
    '受注
    Public Function MakeSql_SyukeiCol_Jyu(ByVal PI_SyukeiIdx As Integer, _
                                    Optional ByVal PI_NeedNm As Boolean = True) As String
        ' Returns the select-list text for grouping slot PI_SyukeiIdx: a code column and, when
        ' PI_NeedNm is True, a name column after a comma.
        Dim Sql As String = ""
        ' The stored integer is taken as enmSyukei_Jyu. A value with no Case, such as EndList,
        ' leaves Sql empty, and the slot then contributes no column.
        Dim SyukeiEnm As enmSyukei_Jyu = m_joken.Syukei(PI_SyukeiIdx)

        ' Slot index 0 yields SYUKEI_CD1 and SYUKEI_NM1, the column names GoukeiStruct.SetDataRow
        ' writes.
        Dim CdX As String = " AS SYUKEI_CD" & (PI_SyukeiIdx + 1)
        Dim NmX As String = " AS SYUKEI_NM" & (PI_SyukeiIdx + 1)
        Select Case SyukeiEnm
            Case enmSyukei_Jyu.Nasi
                ' Nasi still produces both aliases as empty literals, so an unused slot keeps its
                ' columns.
                Sql = "'' " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", '' " & NmX & " "
            Case enmSyukei_Jyu.Toksk
                ' With OyakoSyuyaku, the code comes from TK.SEQSK_CD and the name from TK_SYUK.
                ' MakeSql_JoinTbl_Jyu adds that alias only in the same mode.
                If m_joken.OyakoSyuyaku Then
                    Sql = " TK.SEQSK_CD " & CdX & " "
                    If PI_NeedNm Then Sql = Sql & ", IsNull(TK_SYUK.TOKSK_NM1, '') " & NmX & " "
                Else
                    Sql = " H.TOKSK_CD " & CdX & " "
                    If PI_NeedNm Then Sql = Sql & ", IsNull(TK.TOKSK_NM1, '') " & NmX & " "
                End If
            Case enmSyukei_Jyu.Hin
                Sql = " B.HIN_CD " & CdX & " "
                ' If HN has no name and the code equals gunyZEI_CD, the name becomes '消費税'; other
                ' unmatched codes get ''.
                If PI_NeedNm Then Sql = Sql & ", IsNull(HN.HIN_NM, (CASE B.HIN_CD WHEN '" & gunyZEI_CD & "' THEN '消費税' ELSE '' END)) " & NmX & " "
            Case enmSyukei_Jyu.TokskBnr
                ' IsNull turns a missing master code into '', so all such rows share one empty
                ' group key.
                Sql = " IsNull(TK.TOKSK_BNR_CD,'') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(TKB.TOKSK_BNR_NM, '') " & NmX & " "
            Case enmSyukei_Jyu.HinBnr1
                Sql = " IsNull(HN.HIN_BNR_CD1,'') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HNB1.HIN_BNR_NM, '') " & NmX & " "
            Case enmSyukei_Jyu.HinBnr2
                Sql = " IsNull(HN.HIN_BNR_CD2, '') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HNB2.HIN_BNR_NM , '')" & NmX & " "
            Case enmSyukei_Jyu.HinBnr3
                Sql = " IsNull(HN.HIN_BNR_CD3, '') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HNB3.HIN_BNR_NM, '') " & NmX & " "
            Case enmSyukei_Jyu.HinBnr4
                Sql = " IsNull(HN.HIN_BNR_CD4, '') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HNB4.HIN_BNR_NM, '') " & NmX & " "
            Case enmSyukei_Jyu.HinBnr5
                Sql = " IsNull(HN.HIN_BNR_CD5, '') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HNB5.HIN_BNR_NM, '') " & NmX & " "
            Case enmSyukei_Jyu.HinBnr6
                Sql = " IsNull(HN.HIN_BNR_CD6, '') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HNB6.HIN_BNR_NM, '') " & NmX & " "
            Case enmSyukei_Jyu.DenTanto
                ' The header code is selected as is, and its name comes from the TN join.
                ' DenJigyou, DenBuka and DenTiku follow the same pattern with JI, BK and TI.
                Sql = " H.TAN_CD " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(TN.TAN_NM, '') " & NmX & " "
            Case enmSyukei_Jyu.DenJigyou
                Sql = " H.JIGYOU_CD " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(JI.JIGYOU_NM, '') " & NmX & " "
            Case enmSyukei_Jyu.DenBuka
                Sql = " H.BUKA_CD " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(BK.BUKA_NM, '') " & NmX & " "
            Case enmSyukei_Jyu.DenTiku
                Sql = " H.TIKU_CD " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(TI.TIKU_NM, '') " & NmX & " "
            Case enmSyukei_Jyu.EigTanto
                ' Both code and name come through TK, with the name read from the TK_TN join.
                Sql = " IsNull(TK.EIG_TNT_CD, '') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(TK_TN.TAN_NM, '') " & NmX & " "
            Case enmSyukei_Jyu.Nengetu
                ' The first six characters of DEN_YMD group rows sharing that prefix. Date keys
                ' have no master table, so their name column is always ''.
                Sql = " LEFT(H.DEN_YMD,6) " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", '' " & NmX & " "
            Case enmSyukei_Jyu.DenYmd
                Sql = " H.DEN_YMD " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", '' " & NmX & " "
            Case enmSyukei_Jyu.NoukiYmd
                ' Unlike the other date keys, this one is read from the detail row B.
                Sql = " B.NOUKI_YMD " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", '' " & NmX & " "
        End Select
        Return Sql
    End Function

    '売上
    Public Function MakeSql_SyukeiCol_Uri(ByVal PI_SyukeiIdx As Integer, _
                                    Optional ByVal PI_NeedNm As Boolean = True) As String
        ' Produces the same output as MakeSql_SyukeiCol_Jyu, but over enmSyukei_Uri. Because there
        ' is no NoukiYmd, a stored 17 is EndList here and yields ''.
        Dim Sql As String = ""
        Dim SyukeiEnm As enmSyukei_Uri = m_joken.Syukei(PI_SyukeiIdx)

        Dim CdX As String = " AS SYUKEI_CD" & (PI_SyukeiIdx + 1)
        Dim NmX As String = " AS SYUKEI_NM" & (PI_SyukeiIdx + 1)
        Select Case SyukeiEnm
            Case enmSyukei_Uri.Nasi
                Sql = "'' " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", '' " & NmX & " "
            Case enmSyukei_Uri.Toksk
                If m_joken.OyakoSyuyaku Then
                    ' OyakoSyuyaku switches to TK.SEQSK_CD and the TK_SYUK name, as in the Jyu
                    ' version.
                    Sql = " TK.SEQSK_CD " & CdX & " "
                    If PI_NeedNm Then Sql = Sql & ", IsNull(TK_SYUK.TOKSK_NM1, '') " & NmX & " "
                Else
                    Sql = " H.TOKSK_CD " & CdX & " "
                    If PI_NeedNm Then Sql = Sql & ", IsNull(TK.TOKSK_NM1, '') " & NmX & " "
                End If
            Case enmSyukei_Uri.Hin
                Sql = " B.HIN_CD " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HN.HIN_NM, (CASE B.HIN_CD WHEN '" & gunyZEI_CD & "' THEN '消費税' ELSE '' END)) " & NmX & " "
            Case enmSyukei_Uri.TokskBnr
                Sql = " IsNull(TK.TOKSK_BNR_CD,'') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(TKB.TOKSK_BNR_NM, '') " & NmX & " "
            Case enmSyukei_Uri.HinBnr1
                Sql = " IsNull(HN.HIN_BNR_CD1,'') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HNB1.HIN_BNR_NM, '') " & NmX & " "
            Case enmSyukei_Uri.HinBnr2
                Sql = " IsNull(HN.HIN_BNR_CD2, '') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HNB2.HIN_BNR_NM , '')" & NmX & " "
            Case enmSyukei_Uri.HinBnr3
                Sql = " IsNull(HN.HIN_BNR_CD3, '') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HNB3.HIN_BNR_NM, '') " & NmX & " "
            Case enmSyukei_Uri.HinBnr4
                Sql = " IsNull(HN.HIN_BNR_CD4, '') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HNB4.HIN_BNR_NM, '') " & NmX & " "
            Case enmSyukei_Uri.HinBnr5
                Sql = " IsNull(HN.HIN_BNR_CD5, '') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HNB5.HIN_BNR_NM, '') " & NmX & " "
            Case enmSyukei_Uri.HinBnr6
                Sql = " IsNull(HN.HIN_BNR_CD6, '') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HNB6.HIN_BNR_NM, '') " & NmX & " "
            Case enmSyukei_Uri.DenTanto
                Sql = " H.TAN_CD " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(TN.TAN_NM, '') " & NmX & " "
            Case enmSyukei_Uri.DenJigyou
                Sql = " H.JIGYOU_CD " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(JI.JIGYOU_NM, '') " & NmX & " "
            Case enmSyukei_Uri.DenBuka
                Sql = " H.BUKA_CD " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(BK.BUKA_NM, '') " & NmX & " "
            Case enmSyukei_Uri.DenTiku
                Sql = " H.TIKU_CD " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(TI.TIKU_NM, '') " & NmX & " "
            Case enmSyukei_Uri.EigTanto
                Sql = " IsNull(TK.EIG_TNT_CD, '') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(TK_TN.TAN_NM, '') " & NmX & " "
            Case enmSyukei_Uri.Nengetu
                Sql = " LEFT(H.DEN_YMD,6) " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", '' " & NmX & " "
            Case enmSyukei_Uri.DenYmd
                Sql = " H.DEN_YMD " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", '' " & NmX & " "
        End Select

        Return Sql
    End Function
    Public Function MakeSql_SyukeiCol_Htu(ByVal PI_SyukeiIdx As Integer, _
                                    Optional ByVal PI_NeedNm As Boolean = True) As String
        ' Counterpart over enmSyukei_Htu that reads SK and H.SIRSK_CD where the Jyu version reads
        ' TK and H.TOKSK_CD.
        Dim Sql As String = ""
        Dim SyukeiEnm As enmSyukei_Htu = m_joken.Syukei(PI_SyukeiIdx)

        Dim CdX As String = " AS SYUKEI_CD" & (PI_SyukeiIdx + 1)
        Dim NmX As String = " AS SYUKEI_NM" & (PI_SyukeiIdx + 1)
        Select Case SyukeiEnm
            Case enmSyukei_Htu.Nasi
                Sql = "'' " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", '' " & NmX & " "
            Case enmSyukei_Htu.Sirsk
                If m_joken.OyakoSyuyaku Then
                    ' With OyakoSyuyaku, the code is SK.SIHSK_CD and the name comes from SK_SYUK,
                    ' which MakeSql_JoinTbl_Htu adds in the same mode.
                    Sql = " SK.SIHSK_CD " & CdX & " "
                    If PI_NeedNm Then Sql = Sql & ", IsNull(SK_SYUK.SIRSK_NM1, '') " & NmX & " "
                Else
                    Sql = " H.SIRSK_CD " & CdX & " "
                    If PI_NeedNm Then Sql = Sql & ", IsNull(SK.SIRSK_NM1, '') " & NmX & " "
                End If
            Case enmSyukei_Htu.Hin
                Sql = " B.HIN_CD " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HN.HIN_NM, (CASE B.HIN_CD WHEN '" & gunyZEI_CD & "' THEN '消費税' ELSE '' END)) " & NmX & " "
            Case enmSyukei_Htu.SirskBnr
                ' The category code comes from SK, and its name from the SKB join.
                Sql = " IsNull(SK.SIRSK_BNR_CD,'') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(SKB.SIRSK_BNR_NM, '') " & NmX & " "
            Case enmSyukei_Htu.HinBnr1
                Sql = " IsNull(HN.HIN_BNR_CD1,'') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HNB1.HIN_BNR_NM, '') " & NmX & " "
            Case enmSyukei_Htu.HinBnr2
                Sql = " IsNull(HN.HIN_BNR_CD2, '') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HNB2.HIN_BNR_NM , '')" & NmX & " "
            Case enmSyukei_Htu.HinBnr3
                Sql = " IsNull(HN.HIN_BNR_CD3, '') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HNB3.HIN_BNR_NM, '') " & NmX & " "
            Case enmSyukei_Htu.HinBnr4
                Sql = " IsNull(HN.HIN_BNR_CD4, '') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HNB4.HIN_BNR_NM, '') " & NmX & " "
            Case enmSyukei_Htu.HinBnr5
                Sql = " IsNull(HN.HIN_BNR_CD5, '') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HNB5.HIN_BNR_NM, '') " & NmX & " "
            Case enmSyukei_Htu.HinBnr6
                Sql = " IsNull(HN.HIN_BNR_CD6, '') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HNB6.HIN_BNR_NM, '') " & NmX & " "
            Case enmSyukei_Htu.DenTanto
                Sql = " H.TAN_CD " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(TN.TAN_NM, '') " & NmX & " "
            Case enmSyukei_Htu.DenJigyou
                Sql = " H.JIGYOU_CD " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(JI.JIGYOU_NM, '') " & NmX & " "
            Case enmSyukei_Htu.DenBuka
                Sql = " H.BUKA_CD " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(BK.BUKA_NM, '') " & NmX & " "
            Case enmSyukei_Htu.DenTiku
                Sql = " H.TIKU_CD " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(TI.TIKU_NM, '') " & NmX & " "
            Case enmSyukei_Htu.EigTanto
                ' EigTanto reads SK.EIG_TNT_CD and the SK_TN alias, matching MakeSql_JoinTbl_Htu.
                Sql = " IsNull(SK.EIG_TNT_CD, '') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(SK_TN.TAN_NM, '') " & NmX & " "
            Case enmSyukei_Htu.Nengetu
                Sql = " LEFT(H.DEN_YMD,6) " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", '' " & NmX & " "
            Case enmSyukei_Htu.DenYmd
                Sql = " H.DEN_YMD " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", '' " & NmX & " "
            Case enmSyukei_Htu.NoukiYmd
                ' NoukiYmd is offered for Htu, as it is for Jyu.
                Sql = " B.NOUKI_YMD " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", '' " & NmX & " "
        End Select

        Return Sql
    End Function
    Public Function MakeSql_SyukeiCol_Sir(ByVal PI_SyukeiIdx As Integer, _
                                Optional ByVal PI_NeedNm As Boolean = True) As String
        Dim Sql As String = ""
        ' Works the same as the Htu version, but over enmSyukei_Sir and without NoukiYmd, so a
        ' stored 17 yields ''.
        Dim SyukeiEnm As enmSyukei_Sir = m_joken.Syukei(PI_SyukeiIdx)

        Dim CdX As String = " AS SYUKEI_CD" & (PI_SyukeiIdx + 1)
        Dim NmX As String = " AS SYUKEI_NM" & (PI_SyukeiIdx + 1)
        Select Case SyukeiEnm
            Case enmSyukei_Sir.Nasi
                Sql = "'' " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", '' " & NmX & " "
            Case enmSyukei_Sir.Sirsk
                If m_joken.OyakoSyuyaku Then
                    Sql = " SK.SIHSK_CD " & CdX & " "
                    If PI_NeedNm Then Sql = Sql & ", IsNull(SK_SYUK.SIRSK_NM1, '') " & NmX & " "
                Else
                    Sql = " H.SIRSK_CD " & CdX & " "
                    If PI_NeedNm Then Sql = Sql & ", IsNull(SK.SIRSK_NM1, '') " & NmX & " "
                End If
            Case enmSyukei_Sir.Hin
                Sql = " B.HIN_CD " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HN.HIN_NM, (CASE B.HIN_CD WHEN '" & gunyZEI_CD & "' THEN '消費税' ELSE '' END)) " & NmX & " "
            Case enmSyukei_Sir.SirskBnr
                Sql = " IsNull(SK.SIRSK_BNR_CD,'') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(SKB.SIRSK_BNR_NM, '') " & NmX & " "
            Case enmSyukei_Sir.HinBnr1
                Sql = " IsNull(HN.HIN_BNR_CD1,'') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HNB1.HIN_BNR_NM, '') " & NmX & " "
            Case enmSyukei_Sir.HinBnr2
                Sql = " IsNull(HN.HIN_BNR_CD2, '') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HNB2.HIN_BNR_NM , '')" & NmX & " "
            Case enmSyukei_Sir.HinBnr3
                Sql = " IsNull(HN.HIN_BNR_CD3, '') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HNB3.HIN_BNR_NM, '') " & NmX & " "
            Case enmSyukei_Sir.HinBnr4
                Sql = " IsNull(HN.HIN_BNR_CD4, '') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HNB4.HIN_BNR_NM, '') " & NmX & " "
            Case enmSyukei_Sir.HinBnr5
                Sql = " IsNull(HN.HIN_BNR_CD5, '') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HNB5.HIN_BNR_NM, '') " & NmX & " "
            Case enmSyukei_Sir.HinBnr6
                Sql = " IsNull(HN.HIN_BNR_CD6, '') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(HNB6.HIN_BNR_NM, '') " & NmX & " "
            Case enmSyukei_Sir.DenTanto
                Sql = " H.TAN_CD " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(TN.TAN_NM, '') " & NmX & " "
            Case enmSyukei_Sir.DenJigyou
                Sql = " H.JIGYOU_CD " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(JI.JIGYOU_NM, '') " & NmX & " "
            Case enmSyukei_Sir.DenBuka
                Sql = " H.BUKA_CD " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(BK.BUKA_NM, '') " & NmX & " "
            Case enmSyukei_Sir.DenTiku
                Sql = " H.TIKU_CD " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(TI.TIKU_NM, '') " & NmX & " "
            Case enmSyukei_Sir.EigTanto
                ' SK_TN here is the alias MakeSql_JoinTbl_Sir creates for EigTanto.
                Sql = " IsNull(SK.EIG_TNT_CD, '') " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", IsNull(SK_TN.TAN_NM, '') " & NmX & " "
            Case enmSyukei_Sir.Nengetu
                Sql = " LEFT(H.DEN_YMD,6) " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", '' " & NmX & " "
            Case enmSyukei_Sir.DenYmd
                Sql = " H.DEN_YMD " & CdX & " "
                If PI_NeedNm Then Sql = Sql & ", '' " & NmX & " "
        End Select

        Return Sql
    End Function
#End Region

#Region "SQL生成(c,d SELECT)"
    Public Function MakeSql_OutputCol_Jyu(ByVal PI_OutputNm As String, _
                                    ByVal PI_OutputIdx As String) As String
        ' Returns the select-list text for one output item, aliased OUTPUT_ plus PI_OutputIdx. The
        ' exception is the computed items, which return their own hidden aliases instead.
        Dim Sql As String = ""
        ' KinStr is the amount expression shared by every amount item. With Zeikomi False it is
        ' ZEIOFF alone. With Zeikomi and ZeiSyutuHou Denpyo, it is B.KIN when H.TAX_PROC_FL is
        ' Mikaku and ZEIOFF + IKKATUZEI otherwise. With any other ZeiSyutuHou it is ZEIOFF + ZEI.
        Dim KinStr As String
        If m_joken.Zeikomi Then
            '税込金額
            If m_joken.ZeiSyutuHou = genmZeiSansyutu.Denpyo Then
                '伝票転嫁
                KinStr = "(CASE H.TAX_PROC_FL WHEN " & FKDef.genmTaxProc.Mikaku & " THEN B.KIN ELSE (B.ZEIOFF + B.IKKATUZEI) END)"
            Else
                '一括転嫁
                KinStr = "(B.ZEIOFF + B.ZEI)"
            End If
        Else
            '税抜金額
            KinStr = "(B.ZEIOFF)"
        End If

        ' Items are matched by display text, which must equal the entries in m_joken.OutputItem. A
        ' name with no Case leaves Sql empty, so only the alias is returned.
        Select Case PI_OutputNm
            Case "受注(売上)額"
                ' Rows outside the listed DENKU_CD values give 0, so a SUM over a group adds only
                ' the matching rows.
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('410','420','961','971') THEN " & KinStr & " ELSE 0 END) "
            Case "受注(値引)額"
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('412','422') THEN " & KinStr & " ELSE 0 END) "
            Case "受注(経費)額"
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('413','423') THEN " & KinStr & " ELSE 0 END) "
            ' The cumulative variant uses the same per-row expression.
            Case "受注額", "受注額累計"
                Sql = Sql & " " & KinStr & " "
            Case "粗利額", "粗利額累計"
                ' The margin always uses tax-excluded ZEIOFF minus GEN_ZEIOFF, whatever Zeikomi
                ' says.
                Sql = Sql & " (B.ZEIOFF - B.GEN_ZEIOFF) "
            Case "粗利率"
                ' Emits TARGET_KIN and GENKA, which GoukeiStruct sums into Kin and Genka.
                ' TARGET_KIN is always ZEIOFF, so the rate and both averages are tax-excluded
                ' regardless of Zeikomi.
                Sql = Sql & " B.ZEIOFF AS TARGET_KIN, GEN_ZEIOFF AS GENKA "
            Case "受注員数", "受注員数累計"
                ' Count and weight items take only rows with DENKU_CD 410 or 420.
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('410','420') THEN B.INSU  ELSE 0 END) "
            Case "受注重量", "受注重量累計"
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('410','420') THEN B.JUR  ELSE 0 END) "
            Case "平均受注員数単価"
                ' TARGET_KIN is added by the first selected computed item in this order: rate,
                ' then weight average, then count average. When ArariRituNm or AvgTnkNmJur names a
                ' selected item, that item already supplies TARGET_KIN, so it is left out here to
                ' avoid a duplicate column name.
                If m_joken.ArariRituNm = "" Then
                    If m_joken.AvgTnkNmJur = "" Then
                        Sql = Sql & " B.ZEIOFF AS TARGET_KIN,  (CASE WHEN B.DENKU_CD IN ( '410','420') THEN B.INSU  ELSE 0 END) AS INSU "
                    Else
                        Sql = Sql & " (CASE WHEN B.DENKU_CD IN ( '410','420') THEN B.INSU  ELSE 0 END) AS INSU "
                    End If
                Else
                    Sql = Sql & "(CASE WHEN B.DENKU_CD IN ( '410','420') THEN B.INSU  ELSE 0 END) AS INSU  "
                End If

            Case "平均受注重量単価"
                If m_joken.ArariRituNm = "" Then
                    ' Adds TARGET_KIN unless the rate item already supplies it.
                    Sql = Sql & " B.ZEIOFF AS TARGET_KIN,  (CASE WHEN B.DENKU_CD IN ( '410','420') THEN B.JUR  ELSE 0 END) AS JUR "
                Else
                    Sql = Sql & "(CASE WHEN B.DENKU_CD IN ( '410','420') THEN B.JUR  ELSE 0 END) AS JUR  "
                End If

            Case "受注残金額"
                ' Remaining amount is taken pro rata. ZEIOFF 5000, SUR 10 and SUMI.INSU 4 give
                ' 5000 × (10 - 4) / 10 = 3000. Lines flagged All give 0, and SUR 0 gives 0 instead
                ' of dividing. SUMI comes from MakeSql_JoinTbl_UriSumi.
                Sql = Sql & " (CASE WHEN B.SYUKKA_FL = " & FKDef.genmSyukkaFl.All & _
                       " THEN 0 ELSE (CASE WHEN B.SUR = 0 THEN 0 ELSE " & _
                       " (B.ZEIOFF * (B.SUR - IsNull(SUMI.INSU, 0)) / B.SUR) END) END) "
            Case "受注残数量"
                ' Remaining count is INSU minus the SUMI quantity, with IsNull treating lines that
                ' have no SUMI match as 0 done. Only DENKU_CD 410 and 420 rows count, and lines
                ' flagged All give 0.
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('410','420') THEN " & _
                        "(CASE WHEN B.SYUKKA_FL = " & FKDef.genmSyukkaFl.All & " THEN 0 " & _
                        "ELSE (B.INSU - IsNull(SUMI.INSU, 0)) END) " & _
                        "ELSE 0 END) "
        End Select

        ' The computed items already carry the TARGET_KIN, GENKA, INSU or JUR aliases, so OUTPUT_n
        ' is added only to the rest. These names must match the Case labels above.
        If PI_OutputNm <> "粗利率" And PI_OutputNm <> "平均受注員数単価" And PI_OutputNm <> "平均受注重量単価" Then
            Sql = Sql & " AS " & "OUTPUT_" & PI_OutputIdx & " "
        End If

        Return Sql
    End Function

    Public Function MakeSql_OutputCol_Uri(ByVal PI_OutputNm As String, _
                                        ByVal PI_OutputIdx As String) As String
        ' Same structure as MakeSql_OutputCol_Jyu, using the Uri item names and DENKU_CD sets.
        Dim Sql As String = ""
        Dim KinStr As String
        If m_joken.Zeikomi Then
            '税込金額
            If m_joken.ZeiSyutuHou = genmZeiSansyutu.Denpyo Then
                '伝票転嫁
                KinStr = "(CASE H.TAX_PROC_FL WHEN " & FKDef.genmTaxProc.Mikaku & " THEN B.KIN ELSE (B.ZEIOFF + B.IKKATUZEI) END)"
            Else
                '一括転嫁
                KinStr = "(B.ZEIOFF + B.ZEI)"
            End If
        Else
            '税抜金額
            KinStr = "(B.ZEIOFF)"
        End If

        Select Case PI_OutputNm
            '**[ 売上 ]************************
            Case "売上額"
                ' Each amount item keeps only its own DENKU_CD set and yields 0 for every other
                ' row.
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('510','520','961','971','991','992') THEN " & KinStr & " ELSE 0 END) "
            Case "返品額"
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('511','521') THEN " & KinStr & " ELSE 0 END) "
            Case "値引額"
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('512','522') THEN " & KinStr & " ELSE 0 END) "
            Case "経費額"
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('513','523') THEN " & KinStr & " ELSE 0 END) "
            Case "純売上額", "純売上額累計"
                Sql = Sql & " " & KinStr & " "
            Case "粗利額", "粗利額累計"
                Sql = Sql & " (B.ZEIOFF - B.GEN_ZEIOFF) "
            Case "粗利率"
                Sql = Sql & " B.ZEIOFF AS TARGET_KIN, GEN_ZEIOFF AS GENKA "
            Case "売上員数"
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('510','520') THEN B.INSU ELSE 0 END) "
            Case "売上重量"
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('510','520') THEN B.JUR ELSE 0 END) "
            Case "返品員数"
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('511','521') THEN B.INSU ELSE 0 END) "
            Case "返品重量"
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('511','521') THEN B.JUR ELSE 0 END) "
            Case "純売上員数", "純売上員数累計"
                ' Net counts and weights test DN.ZAIK_FUGO <> 0 rather than a DENKU_CD list, so
                ' they depend on the DN row available for each detail.
                Sql = Sql & " (CASE WHEN DN.ZAIK_FUGO <> 0 THEN B.INSU ELSE 0 END) "
            Case "純売上重量", "純売上重量累計"
                Sql = Sql & " (CASE WHEN DN.ZAIK_FUGO <> 0 THEN B.JUR ELSE 0 END) "
            Case "平均売上員数単価"
                ' Follows the same TARGET_KIN rule as the Jyu version, with quantities based on
                ' ZAIK_FUGO.
                If m_joken.ArariRituNm = "" Then
                    If m_joken.AvgTnkNmJur = "" Then
                        Sql = Sql & " B.ZEIOFF AS TARGET_KIN, (CASE WHEN DN.ZAIK_FUGO <> 0 THEN B.INSU ELSE 0 END) AS INSU "
                    Else
                        Sql = Sql & " (CASE WHEN DN.ZAIK_FUGO <> 0 THEN B.INSU ELSE 0 END) AS INSU "
                    End If
                Else
                    Sql = Sql & " (CASE WHEN DN.ZAIK_FUGO <> 0 THEN B.INSU ELSE 0 END) AS INSU  "
                End If
            Case "平均売上重量単価"
                If m_joken.ArariRituNm = "" Then
                    Sql = Sql & " B.ZEIOFF AS TARGET_KIN, (CASE WHEN DN.ZAIK_FUGO <> 0 THEN B.JUR ELSE 0 END) AS JUR "
                Else
                    Sql = Sql & " (CASE WHEN DN.ZAIK_FUGO <> 0 THEN B.JUR ELSE 0 END) AS JUR  "
                End If
        End Select

        ' Skip list for the Uri computed item names, which carry their own aliases.
        If PI_OutputNm <> "粗利率" And PI_OutputNm <> "平均売上員数単価" And PI_OutputNm <> "平均売上重量単価" Then
            Sql = Sql & " AS " & "OUTPUT_" & PI_OutputIdx & " "
        End If

        Return Sql
    End Function

    '発注
    Public Function MakeSql_OutputCol_Htu(ByVal PI_OutputNm As String, _
                                        ByVal PI_OutputIdx As String) As String
        ' Same structure as MakeSql_OutputCol_Jyu, using the Htu item names and DENKU_CD sets.
        Dim Sql As String = ""
        Dim KinStr As String
        If m_joken.Zeikomi Then
            '税込金額
            If m_joken.ZeiSyutuHou = genmZeiSansyutu.Denpyo Then
                '伝票転嫁
                KinStr = "(CASE H.TAX_PROC_FL WHEN " & FKDef.genmTaxProc.Mikaku & " THEN B.KIN ELSE (B.ZEIOFF + B.IKKATUZEI) END)"
            Else
                '一括転嫁
                KinStr = "(B.ZEIOFF + B.ZEI)"
            End If
        Else
            '税抜金額
            KinStr = "(B.ZEIOFF)"
        End If

        ' There is no rate or margin item for Htu, so only the two averages are left without an
        ' OUTPUT_n alias below.
        Select Case PI_OutputNm
            Case "発注(仕入)額"
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('010','020','965','975') THEN " & KinStr & " ELSE 0 END) "
            Case "発注(値引)額"
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('012','022') THEN " & KinStr & " ELSE 0 END) "
            Case "発注(経費)額"
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('013','023') THEN " & KinStr & " ELSE 0 END) "
            Case "発注額", "発注額累計"
                Sql = Sql & " " & KinStr & " "
            Case "発注員数", "発注員数累計"
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('010','020') THEN B.INSU  ELSE 0 END) "
            Case "発注重量", "発注重量累計"
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('010','020') THEN B.JUR  ELSE 0 END) "
            Case "平均発注員数単価"
                If m_joken.ArariRituNm = "" Then
                    ' Follows the same TARGET_KIN rule as the Jyu version, testing ArariRituNm and
                    ' then AvgTnkNmJur.
                    If m_joken.AvgTnkNmJur = "" Then
                        Sql = Sql & " B.ZEIOFF AS TARGET_KIN, (CASE WHEN B.DENKU_CD IN ( '010','020') THEN B.INSU  ELSE 0 END) AS INSU "
                    Else
                        Sql = Sql & " (CASE WHEN B.DENKU_CD IN ( '010','020') THEN B.INSU  ELSE 0 END) AS INSU "
                    End If
                Else
                    Sql = Sql & " (CASE WHEN B.DENKU_CD IN ( '010','020') THEN B.INSU  ELSE 0 END) AS INSU "
                End If

            Case "平均発注重量単価"
                If m_joken.ArariRituNm = "" Then
                    Sql = Sql & " B.ZEIOFF AS TARGET_KIN, (CASE WHEN B.DENKU_CD IN ( '010','020') THEN B.JUR  ELSE 0 END) AS JUR "
                Else
                    Sql = Sql & " (CASE WHEN B.DENKU_CD IN ( '010','020') THEN B.JUR  ELSE 0 END) AS JUR "
                End If

            Case "発注残金額"
                ' Applies the same pro rata rule as the Jyu remaining amount, but gated by
                ' NYUUKA_FL and reading SUMI from MakeSql_JoinTbl_SirSumi.
                Sql = Sql & " (CASE WHEN B.NYUUKA_FL = " & FKDef.genmNyuukaFl.All & _
                        " THEN 0 ELSE (CASE WHEN B.SUR = 0 THEN 0 ELSE " & _
                        " (B.ZEIOFF * (B.SUR - IsNull(SUMI.INSU, 0)) / B.SUR) END) END) "
            Case "発注残数量"
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('010','020') THEN " & _
                        "(CASE WHEN B.NYUUKA_FL = " & FKDef.genmNyuukaFl.All & " THEN 0 " & _
                        "ELSE (B.INSU - IsNull(SUMI.INSU, 0)) END) " & _
                        "ELSE 0 END) "
        End Select
        ' Only the two average items skip the OUTPUT_n alias.
        If PI_OutputNm <> "平均発注員数単価" And PI_OutputNm <> "平均発注重量単価" Then
            Sql = Sql & " AS " & "OUTPUT_" & PI_OutputIdx & " "
        End If

        Return Sql
    End Function

    '仕入
    Public Function MakeSql_OutputCol_Sir(ByVal PI_OutputNm As String, _
                                        ByVal PI_OutputIdx As String) As String
        ' Same structure as MakeSql_OutputCol_Jyu, using the Sir item names and DENKU_CD sets.
        Dim Sql As String = ""
        Dim KinStr As String
        If m_joken.Zeikomi Then
            '税込金額
            If m_joken.ZeiSyutuHou = genmZeiSansyutu.Denpyo Then
                '伝票転嫁
                KinStr = "(CASE H.TAX_PROC_FL WHEN " & FKDef.genmTaxProc.Mikaku & " THEN B.KIN ELSE (B.ZEIOFF + B.IKKATUZEI) END)"
            Else
                '一括転嫁
                KinStr = "(B.ZEIOFF + B.ZEI)"
            End If
        Else
            '税抜金額
            KinStr = "(B.ZEIOFF)"
        End If

        Select Case PI_OutputNm
            '**[ 仕入 ]*************************************************
            Case "仕入額"
                ' Rows outside the listed DENKU_CD values give 0, so only matching rows add to the
                ' group.
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('110','120','965','975','995','996') THEN " & KinStr & " ELSE 0 END) "
            Case "返品額"
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('111','121') THEN " & KinStr & " ELSE 0 END) "
            Case "値引額"
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('112','122') THEN " & KinStr & " ELSE 0 END) "
            Case "経費額"
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('113','123') THEN " & KinStr & " ELSE 0 END) "
            Case "純仕入額", "純仕入額累計"
                Sql = Sql & " " & KinStr & " "
            Case "粗利額", "粗利額累計"
                ' Sir also offers margin items built from ZEIOFF minus GEN_ZEIOFF, and a rate item
                ' that emits TARGET_KIN and GENKA.
                Sql = Sql & " (B.ZEIOFF - B.GEN_ZEIOFF) "
            Case "粗利率"
                Sql = Sql & " B.ZEIOFF AS TARGET_KIN, GEN_ZEIOFF AS GENKA "
            Case "仕入員数"
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('110','120') THEN B.INSU ELSE 0 END) "
            Case "仕入重量"
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('110','120') THEN B.JUR ELSE 0 END) "
            Case "返品員数"
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('111','121') THEN B.INSU ELSE 0 END) "
            Case "返品重量"
                Sql = Sql & " (CASE WHEN B.DENKU_CD IN ('111','121') THEN B.JUR ELSE 0 END) "
            ' Net counts and weights use DN.ZAIK_FUGO <> 0, as in the Uri version.
            Case "純仕入員数", "純仕入員数累計"
                Sql = Sql & " (CASE WHEN DN.ZAIK_FUGO <> 0 THEN B.INSU ELSE 0 END) "
            Case "純仕入重量", "純仕入重量累計"
                Sql = Sql & " (CASE WHEN DN.ZAIK_FUGO <> 0 THEN B.JUR ELSE 0 END) "
            Case "平均仕入員数単価"
                If m_joken.ArariRituNm = "" Then
                    If m_joken.AvgTnkNmJur = "" Then
                        Sql = Sql & " B.ZEIOFF AS TARGET_KIN, (CASE WHEN DN.ZAIK_FUGO <> 0 THEN B.INSU ELSE 0 END) AS INSU "
                    Else
                        Sql = Sql & " (CASE WHEN DN.ZAIK_FUGO <> 0 THEN B.INSU ELSE 0 END) AS INSU "
                    End If
                Else
                    Sql = Sql & " (CASE WHEN DN.ZAIK_FUGO <> 0 THEN B.INSU ELSE 0 END) AS INSU "
                End If

            Case "平均仕入重量単価"
                If m_joken.ArariRituNm = "" Then
                    Sql = Sql & " B.ZEIOFF AS TARGET_KIN, (CASE WHEN DN.ZAIK_FUGO <> 0 THEN B.JUR ELSE 0 END) AS JUR "
                Else
                    Sql = Sql & " (CASE WHEN DN.ZAIK_FUGO <> 0 THEN B.JUR ELSE 0 END) AS JUR "
                End If
        End Select
        ' Skip list for the Sir computed items, which carry their own aliases.
        If PI_OutputNm <> "粗利率" And PI_OutputNm <> "平均仕入員数単価" And PI_OutputNm <> "平均仕入重量単価" Then
            Sql = Sql & " AS " & "OUTPUT_" & PI_OutputIdx & " "
        End If

        Return Sql
    End Function
#End Region

#Region "SQL生成(a Join)"
    '受注
    Public Function MakeSql_JoinTbl_Jyu(ByVal PI_SyukeiIdx As Integer, _
                                    ByRef PO_Sql As String) As String
        ' Builds the LEFT JOIN that the name column from MakeSql_SyukeiCol_Jyu needs for the same
        ' slot. It appends the join to the ByRef PO_Sql and returns that same extended text.
        Dim Sql As String = ""
        Select Case m_joken.Syukei(PI_SyukeiIdx)
            Case enmSyukei_Jyu.Nasi
                Sql = Sql & ""
            Case enmSyukei_Jyu.Toksk
                ' Toksk without OyakoSyuyaku reads TK directly and adds nothing here. Only
                ' OyakoSyuyaku joins the second copy of M32_TOKSK as TK_SYUK.
                Sql = Sql & ""
                If m_joken.OyakoSyuyaku Then
                    Sql = Sql & "LEFT JOIN M32_TOKSK AS TK_SYUK ON TK_SYUK.TOKSK_CD = TK.SEQSK_CD AND TK_SYUK.KAISYA_CD = '" & gstrKaiCd & "' "
                End If
            Case enmSyukei_Jyu.Hin
                Sql = Sql & ""
            Case enmSyukei_Jyu.TokskBnr
                ' Every join is limited to the current company through gstrKaiCd.
                Sql = Sql & "LEFT JOIN M31_TOKSK_BNR AS TKB ON TKB.TOKSK_BNR_CD = TK.TOKSK_BNR_CD AND TKB.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Jyu.HinBnr1
                ' HIN_BNR_KBN '1' to '6' selects the level, and the distinct aliases HNB1 to HNB6
                ' let several levels be joined in one query.
                Sql = Sql & "LEFT JOIN M51_HIN_BNR AS HNB1 ON HNB1.HIN_BNR_KBN = '1' AND HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND HNB1.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Jyu.HinBnr2
                Sql = Sql & "LEFT JOIN M51_HIN_BNR AS HNB2 ON HNB2.HIN_BNR_KBN = '2' AND HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND HNB2.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Jyu.HinBnr3
                Sql = Sql & "LEFT JOIN M51_HIN_BNR AS HNB3 ON HNB3.HIN_BNR_KBN = '3' AND HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND HNB3.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Jyu.HinBnr4
                Sql = Sql & "LEFT JOIN M51_HIN_BNR AS HNB4 ON HNB4.HIN_BNR_KBN = '4' AND HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 AND HNB4.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Jyu.HinBnr5
                Sql = Sql & "LEFT JOIN M51_HIN_BNR AS HNB5 ON HNB5.HIN_BNR_KBN = '5' AND HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 AND HNB5.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Jyu.HinBnr6
                Sql = Sql & "LEFT JOIN M51_HIN_BNR AS HNB6 ON HNB6.HIN_BNR_KBN = '6' AND HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 AND HNB6.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Jyu.DenTanto
                Sql = Sql & "LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Jyu.DenJigyou
                Sql = Sql & "LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = H.JIGYOU_CD AND JI.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Jyu.DenBuka
                Sql = Sql & "LEFT JOIN M28_BUKA AS BK ON BK.BUKA_CD = H.BUKA_CD AND BK.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Jyu.DenTiku
                Sql = Sql & "LEFT JOIN M27_TIKU AS TI ON TI.TIKU_CD = H.TIKU_CD AND TI.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Jyu.EigTanto
                Sql = Sql & "LEFT JOIN M29_TANTO AS TK_TN ON TK_TN.TAN_CD = TK.EIG_TNT_CD AND TK_TN.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Jyu.Nengetu
                ' Date keys have no master table and add nothing.
                Sql = Sql & ""
            Case enmSyukei_Jyu.DenYmd
                Sql = Sql & ""
            Case enmSyukei_Jyu.NoukiYmd
                Sql = Sql & ""
        End Select
        ' A line break follows only a non-empty join, so keys without a join leave PO_Sql
        ' unchanged.
        If Sql <> "" Then Sql = Sql & vbCrLf
        PO_Sql = PO_Sql & Sql

        Return PO_Sql
    End Function

    Public Function MakeSql_JoinTbl_Uri(ByVal PI_SyukeiIdx As Integer, _
                                    ByRef PO_Sql As String) As String
        ' Produces the same joins as MakeSql_JoinTbl_Jyu, but for enmSyukei_Uri, which has no
        ' NoukiYmd.
        Dim Sql As String = ""
        Select Case m_joken.Syukei(PI_SyukeiIdx)
            Case enmSyukei_Uri.Nasi
                Sql = Sql & ""
            Case enmSyukei_Uri.Toksk
                Sql = Sql & ""
                If m_joken.OyakoSyuyaku Then
                    Sql = Sql & "LEFT JOIN M32_TOKSK AS TK_SYUK ON TK_SYUK.TOKSK_CD = TK.SEQSK_CD AND TK_SYUK.KAISYA_CD = '" & gstrKaiCd & "' "
                End If
            Case enmSyukei_Uri.Hin
                Sql = Sql & ""
            Case enmSyukei_Uri.TokskBnr
                Sql = Sql & "LEFT JOIN M31_TOKSK_BNR AS TKB ON TKB.TOKSK_BNR_CD = TK.TOKSK_BNR_CD AND TKB.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Uri.HinBnr1
                Sql = Sql & "LEFT JOIN M51_HIN_BNR AS HNB1 ON HNB1.HIN_BNR_KBN = '1' AND HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND HNB1.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Uri.HinBnr2
                Sql = Sql & "LEFT JOIN M51_HIN_BNR AS HNB2 ON HNB2.HIN_BNR_KBN = '2' AND HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND HNB2.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Uri.HinBnr3
                Sql = Sql & "LEFT JOIN M51_HIN_BNR AS HNB3 ON HNB3.HIN_BNR_KBN = '3' AND HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND HNB3.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Uri.HinBnr4
                Sql = Sql & "LEFT JOIN M51_HIN_BNR AS HNB4 ON HNB4.HIN_BNR_KBN = '4' AND HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 AND HNB4.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Uri.HinBnr5
                Sql = Sql & "LEFT JOIN M51_HIN_BNR AS HNB5 ON HNB5.HIN_BNR_KBN = '5' AND HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 AND HNB5.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Uri.HinBnr6
                Sql = Sql & "LEFT JOIN M51_HIN_BNR AS HNB6 ON HNB6.HIN_BNR_KBN = '6' AND HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 AND HNB6.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Uri.DenTanto
                Sql = Sql & "LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Uri.DenJigyou
                Sql = Sql & "LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = H.JIGYOU_CD AND JI.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Uri.DenBuka
                Sql = Sql & "LEFT JOIN M28_BUKA AS BK ON BK.BUKA_CD = H.BUKA_CD AND BK.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Uri.DenTiku
                Sql = Sql & "LEFT JOIN M27_TIKU AS TI ON TI.TIKU_CD = H.TIKU_CD AND TI.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Uri.EigTanto
                Sql = Sql & "LEFT JOIN M29_TANTO AS TK_TN ON TK_TN.TAN_CD = TK.EIG_TNT_CD AND TK_TN.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Uri.Nengetu
                Sql = Sql & ""
            Case enmSyukei_Uri.DenYmd
                Sql = Sql & ""
        End Select
        If Sql <> "" Then Sql = Sql & vbCrLf
        PO_Sql = PO_Sql & Sql

        Return PO_Sql
    End Function
    Public Function MakeSql_JoinTbl_Htu(ByVal PI_SyukeiIdx As Integer, _
                                    ByRef PO_Sql As String) As String
        ' Joins for enmSyukei_Htu, built on SK where the Jyu version uses TK.
        Dim Sql As String = ""
        Select Case m_joken.Syukei(PI_SyukeiIdx)
            Case enmSyukei_Htu.Nasi
                Sql = Sql & ""
            Case enmSyukei_Htu.Sirsk
                Sql = Sql & ""
                If m_joken.OyakoSyuyaku Then
                    ' OyakoSyuyaku joins M42_SIRSK again as SK_SYUK, on SK.SIHSK_CD, for the name
                    ' column.
                    Sql = Sql & "LEFT JOIN M42_SIRSK AS SK_SYUK ON SK_SYUK.SIRSK_CD = SK.SIHSK_CD AND SK_SYUK.KAISYA_CD = '" & gstrKaiCd & "' "
                End If
            Case enmSyukei_Htu.Hin
                Sql = Sql & ""
            Case enmSyukei_Htu.SirskBnr
                Sql = Sql & "LEFT JOIN M41_SIRSK_BNR AS SKB ON SKB.SIRSK_BNR_CD = SK.SIRSK_BNR_CD AND SKB.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Htu.HinBnr1
                Sql = Sql & "LEFT JOIN M51_HIN_BNR AS HNB1 ON HNB1.HIN_BNR_KBN = '1' AND HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND HNB1.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Htu.HinBnr2
                Sql = Sql & "LEFT JOIN M51_HIN_BNR AS HNB2 ON HNB2.HIN_BNR_KBN = '2' AND HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND HNB2.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Htu.HinBnr3
                Sql = Sql & "LEFT JOIN M51_HIN_BNR AS HNB3 ON HNB3.HIN_BNR_KBN = '3' AND HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND HNB3.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Htu.HinBnr4
                Sql = Sql & "LEFT JOIN M51_HIN_BNR AS HNB4 ON HNB4.HIN_BNR_KBN = '4' AND HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 AND HNB4.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Htu.HinBnr5
                Sql = Sql & "LEFT JOIN M51_HIN_BNR AS HNB5 ON HNB5.HIN_BNR_KBN = '5' AND HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 AND HNB5.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Htu.HinBnr6
                Sql = Sql & "LEFT JOIN M51_HIN_BNR AS HNB6 ON HNB6.HIN_BNR_KBN = '6' AND HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 AND HNB6.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Htu.DenTanto
                Sql = Sql & "LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Htu.DenJigyou
                Sql = Sql & "LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = H.JIGYOU_CD AND JI.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Htu.DenBuka
                Sql = Sql & "LEFT JOIN M28_BUKA AS BK ON BK.BUKA_CD = H.BUKA_CD AND BK.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Htu.DenTiku
                Sql = Sql & "LEFT JOIN M27_TIKU AS TI ON TI.TIKU_CD = H.TIKU_CD AND TI.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Htu.EigTanto
                ' SK_TN matches the alias read by MakeSql_SyukeiCol_Htu for EigTanto.
                Sql = Sql & "LEFT JOIN M29_TANTO AS SK_TN ON SK_TN.TAN_CD = SK.EIG_TNT_CD AND SK_TN.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Htu.Nengetu
                Sql = Sql & ""
            Case enmSyukei_Htu.DenYmd
                Sql = Sql & ""
            Case enmSyukei_Htu.NoukiYmd
                Sql = Sql & ""
        End Select
        If Sql <> "" Then Sql = Sql & vbCrLf
        PO_Sql = PO_Sql & Sql

        Return PO_Sql
    End Function
    Public Function MakeSql_JoinTbl_Sir(ByVal PI_SyukeiIdx As Integer, _
                                    ByRef PO_Sql As String) As String
        ' Produces the same joins as the Htu version, but for enmSyukei_Sir.
        Dim Sql As String = ""
        Select Case m_joken.Syukei(PI_SyukeiIdx)
            Case enmSyukei_Sir.Nasi
                Sql = Sql & ""
            Case enmSyukei_Sir.Sirsk
                Sql = Sql & ""
                If m_joken.OyakoSyuyaku Then
                    Sql = Sql & "LEFT JOIN M42_SIRSK AS SK_SYUK ON SK_SYUK.SIRSK_CD = SK.SIHSK_CD AND SK_SYUK.KAISYA_CD = '" & gstrKaiCd & "' "
                End If
            Case enmSyukei_Sir.Hin
                Sql = Sql & ""
            Case enmSyukei_Sir.SirskBnr
                Sql = Sql & "LEFT JOIN M41_SIRSK_BNR AS SKB ON SKB.SIRSK_BNR_CD = SK.SIRSK_BNR_CD AND SKB.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Sir.HinBnr1
                Sql = Sql & "LEFT JOIN M51_HIN_BNR AS HNB1 ON HNB1.HIN_BNR_KBN = '1' AND HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND HNB1.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Sir.HinBnr2
                Sql = Sql & "LEFT JOIN M51_HIN_BNR AS HNB2 ON HNB2.HIN_BNR_KBN = '2' AND HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND HNB2.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Sir.HinBnr3
                Sql = Sql & "LEFT JOIN M51_HIN_BNR AS HNB3 ON HNB3.HIN_BNR_KBN = '3' AND HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND HNB3.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Sir.HinBnr4
                Sql = Sql & "LEFT JOIN M51_HIN_BNR AS HNB4 ON HNB4.HIN_BNR_KBN = '4' AND HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 AND HNB4.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Sir.HinBnr5
                Sql = Sql & "LEFT JOIN M51_HIN_BNR AS HNB5 ON HNB5.HIN_BNR_KBN = '5' AND HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 AND HNB5.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Sir.HinBnr6
                Sql = Sql & "LEFT JOIN M51_HIN_BNR AS HNB6 ON HNB6.HIN_BNR_KBN = '6' AND HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 AND HNB6.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Sir.DenTanto
                Sql = Sql & "LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Sir.DenJigyou
                Sql = Sql & "LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = H.JIGYOU_CD AND JI.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Sir.DenBuka
                Sql = Sql & "LEFT JOIN M28_BUKA AS BK ON BK.BUKA_CD = H.BUKA_CD AND BK.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Sir.DenTiku
                Sql = Sql & "LEFT JOIN M27_TIKU AS TI ON TI.TIKU_CD = H.TIKU_CD AND TI.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Sir.EigTanto
                Sql = Sql & "LEFT JOIN M29_TANTO AS SK_TN ON SK_TN.TAN_CD = SK.EIG_TNT_CD AND SK_TN.KAISYA_CD = '" & gstrKaiCd & "' "
            Case enmSyukei_Sir.Nengetu
                Sql = Sql & ""
            Case enmSyukei_Sir.DenYmd
                Sql = Sql & ""
        End Select
        If Sql <> "" Then Sql = Sql & vbCrLf
        PO_Sql = PO_Sql & Sql

        Return PO_Sql
    End Function
#End Region

#Region "SQL生成(a End)"
    '受注（出荷済数）
    Public Function MakeSql_JoinTbl_UriSumi() As String
        ' Builds derived table SUMI with the total URI_INSU per detail line (JDATA_NO, JMEI_SEQ)
        ' from D08_JYU_SYUKKA. Lines flagged All are excluded, and the INNER JOIN drops lines with
        ' no D08 rows. The outer LEFT JOIN then leaves SUMI.INSU null for both kinds of line,
        ' which the OutputCol expressions handle with IsNull.
        Dim Sql As New StringBuilder With {.Length = 0}
        Sql.AppendLine("LEFT JOIN (")
        Sql.AppendLine(" SELECT  B.JDATA_NO, B.JMEI_SEQ, ")
        Sql.AppendLine(" SUM(RI.URI_INSU) AS INSU ")
        Sql.AppendLine(" FROM ")
        Sql.AppendLine("  D07_JYU_BD AS B ")
        Sql.AppendLine("  INNER JOIN D08_JYU_SYUKKA AS RI ON ")
        Sql.AppendLine("  B.JDATA_NO = RI.JDATA_NO AND B.JMEI_SEQ = RI.JMEI_SEQ AND ")
        Sql.AppendLine("  RI.KAISYA_CD = '" & gstrKaiCd & "' ")
        Sql.AppendLine(" WHERE ")
        Sql.AppendLine("  B.SYUKKA_FL <> " & FKDef.genmSyukkaFl.All & " AND ")
        Sql.AppendLine("  B.KAISYA_CD = '" & gstrKaiCd & "' ")
        ' Grouping by both key columns gives at most one SUMI row per detail line, so the join
        ' does not multiply detail rows.
        Sql.AppendLine(" GROUP BY B.JDATA_NO, B.JMEI_SEQ ")
        Sql.AppendLine(") AS SUMI ON ")
        ' Matched on both key columns of the outer B, so the main query must alias its detail
        ' table as B with these columns.
        Sql.AppendLine(" SUMI.JDATA_NO = B.JDATA_NO AND SUMI.JMEI_SEQ = B.JMEI_SEQ ")

        Return Sql.ToString
    End Function
    '発注（入荷済数）
    Public Function MakeSql_JoinTbl_SirSumi() As String
        ' Same construction over D22_HTU_BD and D23_HTU_NYUUKA. It sums SIR_INSU per HDATA_NO and
        ' HMEI_SEQ and excludes lines whose NYUUKA_FL is All.
        Dim Sql As New StringBuilder With {.Length = 0}
        Sql.AppendLine("LEFT JOIN (")
        Sql.AppendLine(" SELECT B.HDATA_NO, B.HMEI_SEQ, ")
        Sql.AppendLine(" SUM(RI.SIR_INSU) AS INSU ")
        Sql.AppendLine(" FROM ")
        Sql.AppendLine("  D22_HTU_BD AS B ")
        Sql.AppendLine("  INNER JOIN D23_HTU_NYUUKA AS RI ON ")
        Sql.AppendLine("  B.HDATA_NO = RI.HDATA_NO AND B.HMEI_SEQ = RI.HMEI_SEQ AND ")
        Sql.AppendLine("  RI.KAISYA_CD = '" & gstrKaiCd & "' ")
        Sql.AppendLine(" WHERE ")
        Sql.AppendLine("  B.NYUUKA_FL <> " & FKDef.genmNyuukaFl.All & " AND ")
        Sql.AppendLine("  B.KAISYA_CD = '" & gstrKaiCd & "' ")
        Sql.AppendLine(" GROUP BY B.HDATA_NO, B.HMEI_SEQ ")
        Sql.AppendLine(") AS SUMI ON ")
        Sql.AppendLine(" SUMI.HDATA_NO = B.HDATA_NO AND SUMI.HMEI_SEQ = B.HMEI_SEQ ")

        Return Sql.ToString
    End Function
#End Region

#Region "SQL生成(b Where)"
    ''' <summary>
    ''' Returns one predicate line per non-empty condition, each ending in 'AND '. The text is
    ''' therefore either empty or ends with a dangling AND, which the caller must follow with a
    ''' final predicate.
    ''' </summary>
    Public Function MakeJokenSQL(ByRef PI_Joken As Joken) As String
        Dim Ret As New StringBuilder

        '伝票日付
        If PI_Joken.DenYmdFr <> "" Then
            ' Quotes in each value are doubled for the literal; for example, A'1 becomes 'A''1'.
            ' All bounds compare as text.
            Ret.AppendLine("H.DEN_YMD >= '" & Replace(PI_Joken.DenYmdFr, "'", "''") & "' AND ")
        End If
        If PI_Joken.DenYmdTo <> "" Then
            Ret.AppendLine("H.DEN_YMD <= '" & Replace(PI_Joken.DenYmdTo, "'", "''") & "' AND ")
        End If

        '事業所コード
        If PI_Joken.JigyouCd <> "" Then
            ' JigyouCd may already be filled by Joken.Initialize, so this filter can apply without
            ' the user entering it.
            Ret.AppendLine("H.JIGYOU_CD = '" & Replace(PI_Joken.JigyouCd, "'", "''") & "' AND ")
        End If

        '得意先コード
        If PI_Joken.TaisyoDen = MDL_LU42_001.enmDenpyo.Jyu Or PI_Joken.TaisyoDen = MDL_LU42_001.enmDenpyo.Uri Then
            If PI_Joken.TokskCdFr <> "" Then
                Ret.AppendLine("H.TOKSK_CD >= '" & Replace(PI_Joken.TokskCdFr, "'", "''") & "' AND ")
            End If
            If PI_Joken.TokskCdTo <> "" Then
                Ret.AppendLine("H.TOKSK_CD <= '" & Replace(PI_Joken.TokskCdTo, "'", "''") & "' AND ")
            End If
        Else
            '仕入先コード
            If PI_Joken.SirskCdFr <> "" Then
                Ret.AppendLine("H.SIRSK_CD >= '" & Replace(PI_Joken.SirskCdFr, "'", "''") & "' AND ")
            End If
            If PI_Joken.SirskCdTo <> "" Then
                Ret.AppendLine("H.SIRSK_CD <= '" & Replace(PI_Joken.SirskCdTo, "'", "''") & "' AND ")
            End If

        End If

        '品名コード
        If PI_Joken.HinCdFr <> "" Then
            Ret.AppendLine("B.HIN_CD >= '" & Replace(PI_Joken.HinCdFr, "'", "''") & "' AND ")
        End If
        If PI_Joken.HinCdTo <> "" Then
            Ret.AppendLine("B.HIN_CD <= '" & Replace(PI_Joken.HinCdTo, "'", "''") & "' AND ")
        End If

        '受注番号
        If Trim(PI_Joken.JyuNoFr) <> "" Then
            Ret.AppendLine(" B.JYU_NO >= '" & Replace(PI_Joken.JyuNoFr, "'", "''") & "' AND ")
        End If
        If Trim(PI_Joken.JyuNoTo) <> "" Then
            Ret.AppendLine(" B.JYU_NO <= '" & Replace(PI_Joken.JyuNoTo, "'", "''") & "' AND ")
        End If

        '発注番号
        If PI_Joken.TaisyoDen = MDL_LU42_001.enmDenpyo.Htu Or PI_Joken.TaisyoDen = MDL_LU42_001.enmDenpyo.Sir Then
            If Trim(PI_Joken.HtuNoFr) <> "" Then
                Ret.AppendLine(" B.HTU_NO >= '" & Replace(PI_Joken.HtuNoFr, "'", "''") & "' AND ")
            End If
            If Trim(PI_Joken.HtuNoTo) <> "" Then
                Ret.AppendLine(" B.HTU_NO <= '" & Replace(PI_Joken.HtuNoTo, "'", "''") & "' AND ")
            End If
        End If

        '伝票番号
        If PI_Joken.DenNoFr <> "" Then
            Ret.AppendLine("H.DEN_NO >= '" & Replace(PI_Joken.DenNoFr, "'", "''") & "' AND ")
        End If
        If PI_Joken.DenNoTo <> "" Then
            Ret.AppendLine("H.DEN_NO <= '" & Replace(PI_Joken.DenNoTo, "'", "''") & "' AND ")
        End If

        '伝票担当者
        If PI_Joken.DenTanCdFr <> "" Then
            Ret.AppendLine("H.TAN_CD >= '" & Replace(PI_Joken.DenTanCdFr, "'", "''") & "' AND ")
        End If
        If PI_Joken.DenTanCdTo <> "" Then
            Ret.AppendLine("H.TAN_CD <= '" & Replace(PI_Joken.DenTanCdTo, "'", "''") & "' AND ")
        End If

        ' The Kbn, category and EIG_TNT_CD filters follow the same split: TK columns for Jyu and
        ' Uri, SK columns otherwise.
        If PI_Joken.TaisyoDen = MDL_LU42_001.enmDenpyo.Jyu Or PI_Joken.TaisyoDen = MDL_LU42_001.enmDenpyo.Uri Then
            '得意先区分
            If PI_Joken.TokskKbn1 <> "" Then
                Ret.AppendLine("TK.TOKSK_KBN1 = '" & Replace(PI_Joken.TokskKbn1, "'", "''") & "' AND ")
            End If
            If PI_Joken.TokskKbn2 <> "" Then
                Ret.AppendLine("TK.TOKSK_KBN2 = '" & Replace(PI_Joken.TokskKbn2, "'", "''") & "' AND ")
            End If
            If PI_Joken.TokskKbn3 <> "" Then
                Ret.AppendLine("TK.TOKSK_KBN3 = '" & Replace(PI_Joken.TokskKbn3, "'", "''") & "' AND ")
            End If
            If PI_Joken.TokskKbn4 <> "" Then
                Ret.AppendLine("TK.TOKSK_KBN4 = '" & Replace(PI_Joken.TokskKbn4, "'", "''") & "' AND ")
            End If
            If PI_Joken.TokskKbn5 <> "" Then
                Ret.AppendLine("TK.TOKSK_KBN5 = '" & Replace(PI_Joken.TokskKbn5, "'", "''") & "' AND ")
            End If

            '得意先 分類コード
            If PI_Joken.TokBnrCd <> "" Then
                Ret.AppendLine("TK.TOKSK_BNR_CD = '" & Replace(PI_Joken.TokBnrCd, "'", "''") & "' AND ")
            End If

            '得意先 担当者コード
            If PI_Joken.TokTanCdFr <> "" Then
                Ret.AppendLine("TK.EIG_TNT_CD >= '" & Replace(PI_Joken.TokTanCdFr, "'", "''") & "' AND ")
            End If
            If PI_Joken.TokTanCdTo <> "" Then
                Ret.AppendLine("TK.EIG_TNT_CD <= '" & Replace(PI_Joken.TokTanCdTo, "'", "''") & "' AND ")
            End If
        Else
            '仕入先区分
            If PI_Joken.SirskKbn1 <> "" Then
                Ret.AppendLine("SK.SIRSK_KBN1 = '" & Replace(PI_Joken.SirskKbn1, "'", "''") & "' AND ")
            End If
            If PI_Joken.SirskKbn2 <> "" Then
                Ret.AppendLine("SK.SIRSK_KBN2 = '" & Replace(PI_Joken.SirskKbn2, "'", "''") & "' AND ")
            End If
            If PI_Joken.SirskKbn3 <> "" Then
                Ret.AppendLine("SK.SIRSK_KBN3 = '" & Replace(PI_Joken.SirskKbn3, "'", "''") & "' AND ")
            End If
            If PI_Joken.SirskKbn4 <> "" Then
                Ret.AppendLine("SK.SIRSK_KBN4 = '" & Replace(PI_Joken.SirskKbn4, "'", "''") & "' AND ")
            End If
            If PI_Joken.SirskKbn5 <> "" Then
                Ret.AppendLine("SK.SIRSK_KBN5 = '" & Replace(PI_Joken.SirskKbn5, "'", "''") & "' AND ")
            End If

            '仕入先 分類コード
            If PI_Joken.SirBnrCd <> "" Then
                Ret.AppendLine("SK.SIRSK_BNR_CD = '" & Replace(PI_Joken.SirBnrCd, "'", "''") & "' AND ")
            End If

            '仕入先 担当者コード
            If PI_Joken.SirTanCdFr <> "" Then
                Ret.AppendLine("SK.EIG_TNT_CD >= '" & Replace(PI_Joken.SirTanCdFr, "'", "''") & "' AND ")
            End If
            If PI_Joken.SirTanCdTo <> "" Then
                Ret.AppendLine("SK.EIG_TNT_CD <= '" & Replace(PI_Joken.SirTanCdTo, "'", "''") & "' AND ")
            End If
        End If

        '品名区分
        If PI_Joken.HinKbn1 <> "" Then
            ' HinKbn filters are equality tests, and the HinBnrCd filters below are ranges; all of
            ' them apply for every TaisyoDen.
            Ret.AppendLine("HN.HIN_KBN1 = '" & Replace(PI_Joken.HinKbn1, "'", "''") & "' AND ")
        End If
        If PI_Joken.HinKbn2 <> "" Then
            Ret.AppendLine("HN.HIN_KBN2 = '" & Replace(PI_Joken.HinKbn2, "'", "''") & "' AND ")
        End If
        If PI_Joken.HinKbn3 <> "" Then
            Ret.AppendLine("HN.HIN_KBN3 = '" & Replace(PI_Joken.HinKbn3, "'", "''") & "' AND ")
        End If
        If PI_Joken.HinKbn4 <> "" Then
            Ret.AppendLine("HN.HIN_KBN4 = '" & Replace(PI_Joken.HinKbn4, "'", "''") & "' AND ")
        End If
        If PI_Joken.HinKbn5 <> "" Then
            Ret.AppendLine("HN.HIN_KBN5 = '" & Replace(PI_Joken.HinKbn5, "'", "''") & "' AND ")
        End If

        '品名分類1
        If PI_Joken.HinBnrCd1Fr <> "" Then
            Ret.AppendLine("HN.HIN_BNR_CD1 >= '" & Replace(PI_Joken.HinBnrCd1Fr, "'", "''") & "' AND ")
        End If
        If PI_Joken.HinBnrCd1To <> "" Then
            Ret.AppendLine("HN.HIN_BNR_CD1 <= '" & Replace(PI_Joken.HinBnrCd1To, "'", "''") & "' AND ")
        End If

        '品名分類2
        If PI_Joken.HinBnrCd2Fr <> "" Then
            Ret.AppendLine("HN.HIN_BNR_CD2 >= '" & Replace(PI_Joken.HinBnrCd2Fr, "'", "''") & "' AND ")
        End If
        If PI_Joken.HinBnrCd2To <> "" Then
            Ret.AppendLine("HN.HIN_BNR_CD2 <= '" & Replace(PI_Joken.HinBnrCd2To, "'", "''") & "' AND ")
        End If

        '品名分類3
        If PI_Joken.HinBnrCd3Fr <> "" Then
            Ret.AppendLine("HN.HIN_BNR_CD3 >= '" & Replace(PI_Joken.HinBnrCd3Fr, "'", "''") & "' AND ")
        End If
        If PI_Joken.HinBnrCd3To <> "" Then
            Ret.AppendLine("HN.HIN_BNR_CD3 <= '" & Replace(PI_Joken.HinBnrCd3To, "'", "''") & "' AND ")
        End If

        '品名分類4
        If PI_Joken.HinBnrCd4Fr <> "" Then
            Ret.AppendLine("HN.HIN_BNR_CD4 >= '" & Replace(PI_Joken.HinBnrCd4Fr, "'", "''") & "' AND ")
        End If
        If PI_Joken.HinBnrCd4To <> "" Then
            Ret.AppendLine("HN.HIN_BNR_CD4 <= '" & Replace(PI_Joken.HinBnrCd4To, "'", "''") & "' AND ")
        End If

        '品名分類5
        If PI_Joken.HinBnrCd5Fr <> "" Then
            Ret.AppendLine("HN.HIN_BNR_CD5 >= '" & Replace(PI_Joken.HinBnrCd5Fr, "'", "''") & "' AND ")
        End If
        If PI_Joken.HinBnrCd5To <> "" Then
            Ret.AppendLine("HN.HIN_BNR_CD5 <= '" & Replace(PI_Joken.HinBnrCd5To, "'", "''") & "' AND ")
        End If

        '品名分類6
        If PI_Joken.HinBnrCd6Fr <> "" Then
            Ret.AppendLine("HN.HIN_BNR_CD6 >= '" & Replace(PI_Joken.HinBnrCd6Fr, "'", "''") & "' AND ")
        End If
        If PI_Joken.HinBnrCd6To <> "" Then
            Ret.AppendLine("HN.HIN_BNR_CD6 <= '" & Replace(PI_Joken.HinBnrCd6To, "'", "''") & "' AND ")
        End If

        Return Ret.ToString
    End Function
#End Region

#Region "粗利率算出"

    ''' <summary>粗利率算出</summary>
    ''' <param name="PI_Kin">粗利の対象となる金額</param>
    ''' <param name="PI_Genka">粗利の対象となる原価</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CalcArariRitu(ByVal PI_Kin As Decimal, ByVal PI_Genka As Decimal) As Decimal
        ' Zero Kin returns 0 instead of dividing. Otherwise, Kin 1000 and Genka 667 give 0.333,
        ' which is passed to COM07_RoundDecimal with 2 places and its Down mode.
        If PI_Kin = 0 Then
            Return 0
        Else
            Return Com07.COM07_RoundDecimal((PI_Kin - PI_Genka) / PI_Kin, 2, Com07.Com07_RoundKbn.Down, False)
        End If
    End Function

#End Region

#Region "平均単価算出"

    ''' <summary>平均単価算出（員数）</summary>
    ''' <param name="PI_Sur">単価の対象となる数量</param>
    ''' <param name="PI_Kin">単価の対象となる金額</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CalcAvgTnkSur(ByVal PI_Sur As Decimal, ByVal PI_Kin As Decimal) As Decimal
        ' Zero quantity returns 0. Otherwise the result is the plain quotient with no rounding;
        ' for example, Kin 1000 over Sur 4 gives 250.
        If PI_Sur = 0 Then
            Return 0
        Else
            Return (PI_Kin / PI_Sur)
        End If
    End Function
    Public Function CalcAvgTnkJur(ByVal PI_Jur As Decimal, ByVal PI_Kin As Decimal) As Decimal
        ' Works the same as CalcAvgTnkSur, using the weight total: Kin 900 over Jur 4.5 gives 200,
        ' and zero Jur gives 0.
        If PI_Jur = 0 Then
            Return 0
        Else
            Return (PI_Kin / PI_Jur)
        End If
    End Function

#End Region

End Module
