' Builds two SQL text fragments for searching purchase header and detail rows: a chain of filter
' predicates taken from a Joken condition object, and the table-and-join clause those predicates
' refer to. MakeJoinTblSQL fixes the aliases (SH, SB, SK, DN, KESI, HN, KS, SirTN), and
' MakeJokenSQL writes conditions against those same aliases, so the two must be used together. The
' KESI alias exists only when NeedKesiSyukei is True. Text values are quote-doubled through
' SqlLiteral, and numeric values pass through SqlNumeric. Every predicate ends in "AND ", so the
' caller has to follow the result with another predicate or trim the last AND.
Option Strict Off

Imports FKStc.EteamLib
Imports FKStc.EteamLibCSV
Imports MaterialHB
Imports VBReport
Imports VBReportConst
Imports System.Text
Imports System.Globalization
Imports MiteRio.FK01
Imports MiteRio.FK_Joken12
Imports MiteRio.FK_RecSel
Imports FKComFREE.ComFREE
Imports FKComFREE.FreeAppendix

Partial Module MDL_LS03_001

#Region "TMP集計テーブル作成関連"

    ''' <summary>
    ''' 文字列リテラル用に引用符を二重化する
    ''' </summary>
    Private Function SqlLiteral(ByVal value As String) As String
        ' Nothing is treated as an empty value, so a null condition concatenates into an empty
        ' quoted literal ('') rather than failing.
        If value Is Nothing Then
            Return ""
        End If
        ' Doubling each single quote keeps the value inside the surrounding '...' literal; for
        ' example ab'c becomes ab''c. Wildcard characters such as % and _ are left as they are.
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' 数値リテラルとして整形する（数値でない場合は文字列リテラル）
    ''' </summary>
    Private Function SqlNumeric(ByVal value As String) As String
        Dim num As Decimal
        ' NumberStyles.Number with the invariant culture accepts a sign, a "." decimal point, ","
        ' group separators and surrounding spaces. For example, "1,200.50" parses to 1200.50 and
        ' is emitted unquoted as 1200.50, because Decimal keeps the scale it parsed.
        If Decimal.TryParse(value, NumberStyles.Number, CultureInfo.InvariantCulture, num) Then
            Return num.ToString(CultureInfo.InvariantCulture)
        End If
        ' Input that does not parse, such as "12a", becomes the quoted literal '12a'. The database
        ' then decides how to compare it with the numeric column.
        Return "'" & SqlLiteral(value) & "'"
    End Function

    ''' <summary>
    ''' 検索条件によるSQL文の作成
    ''' </summary>
    ''' <param name="PI_Joken"></param>
    ''' <param name="PI_Nasi_KesiJoken"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeJokenSQL(ByRef PI_Joken As Joken,
                                 ByVal PI_Nasi_KesiJoken As Boolean) As String
        ' Each filled-in condition appends one predicate ending in "AND ", and unfilled ones add
        ' nothing. Even a blank Joken can still produce text, because the Tekiyou, Kesi, Keijo and
        ' ZeiKomi flags add predicates on their own.
        Dim SQL As New StringBuilder

        ' With Tekiyou False, detail rows whose DENKU_CD is '190' are left out.
        If PI_Joken.Tekiyou = False Then
            SQL.AppendLine("SB.DENKU_CD <> '190' AND ")
        End If


        ' The KESI alias is joined only when MakeJoinTblSQL sees NeedKesiSyukei True, so passing
        ' True here is how the caller skips these predicates. If both flags are True or both are
        ' False, no filter is added. KesiAll alone keeps MIKESI_KIN = 0, and KesiZan alone keeps
        ' MIKESI_KIN <> 0. Because KESI is a LEFT JOIN, rows with no KESI match have NULL and fail
        ' both tests.
        If PI_Nasi_KesiJoken = False Then
            If Not (PI_Joken.KesiAll = True And PI_Joken.KesiZan = True) Then
                If PI_Joken.KesiAll = True Then
                    SQL.AppendLine(" KESI.MIKESI_KIN = 0 AND ")
                ElseIf PI_Joken.KesiZan = True Then
                    SQL.AppendLine(" KESI.MIKESI_KIN <> 0 AND ")
                End If
            End If
        End If

        'ADD START 2018/08/13
        If PI_Joken.DenYmdFr <> "" Then
            ' Dates are compared as quoted text with inclusive bounds, so DenYmdFr and DenYmdTo
            ' must be in the same text form as the stored column.
            SQL.AppendLine("SH.DEN_YMD" & " >= '" & SqlLiteral(PI_Joken.DenYmdFr) & "' AND ")
        End If
        If PI_Joken.DenYmdTo <> "" Then
            SQL.AppendLine("SH.DEN_YMD" & " <= '" & SqlLiteral(PI_Joken.DenYmdTo) & "' AND ")
        End If
        'ADD  END  2018/08/13

        '更新日（範囲指定）
        If PI_Joken.ChgYmdFr <> "" Then
            ' A time of day is appended to the formatted date so the range covers whole days. Fr
            ' starts at 00:00:00 and To ends at 23:59:59 on its day.
            SQL.AppendLine("SH.CHG_YMD >= '" & SqlLiteral(Com06_DayFmt(PI_Joken.ChgYmdFr)) & " 00:00:00' AND ")
        End If
        If PI_Joken.ChgYmdTo <> "" Then
            SQL.AppendLine("SH.CHG_YMD <= '" & SqlLiteral(Com06_DayFmt(PI_Joken.ChgYmdTo)) & " 23:59:59' AND ")
        End If

        '伝票№（範囲指定）
        If PI_Joken.DenNoFr <> "" Then
            SQL.AppendLine("SH.DEN_NO >= '" & SqlLiteral(PI_Joken.DenNoFr) & "' AND ")
        End If
        If PI_Joken.DenNoTo <> "" Then
            SQL.AppendLine("SH.DEN_NO <= '" & SqlLiteral(PI_Joken.DenNoTo) & "' AND ")
        End If

        '計上チェック
        If PI_Joken.KeijoOn = False Or PI_Joken.KeijoOff = False Then

            If PI_Joken.KeijoOn = True Then
                SQL.AppendLine("SH.KEIJO_FL = 1 AND ")
            ElseIf PI_Joken.KeijoOff = True Then
                SQL.AppendLine("SH.KEIJO_FL = 0 AND ")
            End If
        End If

        '事業場範囲指定
        If PI_Joken.JigyouCd <> "" Then
            SQL.AppendLine("SH.JIGYOU_CD = '" & SqlLiteral(PI_Joken.JigyouCd) & "' AND ")
        End If

        '部課範囲指定
        If PI_Joken.BukaCd <> "" Then
            SQL.AppendLine("SH.BUKA_CD = '" & SqlLiteral(PI_Joken.BukaCd) & "' AND ")
        End If

        '担当者範囲指定
        If PI_Joken.TanCd <> "" Then
            SQL.AppendLine("SH.TAN_CD = '" & SqlLiteral(PI_Joken.TanCd) & "' AND ")
        End If

        '発注番号--ADD 2014/12/22
        If Trim(PI_Joken.HtuNoFr) <> "" Then
            SQL.AppendLine("SB.HTU_NO >= '" & SqlLiteral(PI_Joken.HtuNoFr) & "' AND ")
        End If
        If Trim(PI_Joken.HtuNoTo) <> "" Then
            SQL.AppendLine("SB.HTU_NO <= '" & SqlLiteral(PI_Joken.HtuNoTo) & "' AND ")
        End If

        '受注番号--ADD 2020/05/28
        If Trim(PI_Joken.JyuNoFr) <> "" Then
            SQL.AppendLine("SB.JYU_NO >= '" & SqlLiteral(PI_Joken.JyuNoFr) & "' AND ")
        End If
        If Trim(PI_Joken.JyuNoTo) <> "" Then
            SQL.AppendLine("SB.JYU_NO <= '" & SqlLiteral(PI_Joken.JyuNoTo) & "' AND ")
        End If

        '仕入先範囲指定
        If PI_Joken.SirskCd <> "" Then
            SQL.AppendLine("SH.SIRSK_CD = '" & SqlLiteral(PI_Joken.SirskCd) & "' AND ")
        End If

        '締日指定
        If PI_Joken.SimeYmd <> "" Then
            ' SIME_YMD is matched against the text returned by Com06_DDto99, not against SimeYmd
            ' as entered.
            SQL.AppendLine("SH.SIME_YMD = '" & SqlLiteral(Com06_DDto99(PI_Joken.SimeYmd)) & "' AND ")
        End If

        '直送先指定
        If PI_Joken.ChokusoCd <> "" Then
            SQL.AppendLine("SH.CHOKUSO_CD = '" & SqlLiteral(PI_Joken.ChokusoCd) & "' AND ")
        End If

        '御担当--ADD 2012/05/11
        If PI_Joken.Gotantou_Like <> "" Then
            ' The N prefix makes the pattern a Unicode literal. The value is wrapped in % on both
            ' sides for a contains-match.
            SQL.AppendLine("(SH.GOTANTOU LIKE N'%" & SqlLiteral(PI_Joken.Gotantou_Like) & "%') AND ")
        End If

        '地区指定
        If PI_Joken.TikuCd <> "" Then
            SQL.AppendLine("SH.TIKU_CD = '" & SqlLiteral(PI_Joken.TikuCd) & "' AND ")
        End If

        '件名指定
        If PI_Joken.Kenmei_Like <> "" Then
            SQL.AppendLine("SH.KENMEI LIKE N'%" & SqlLiteral(PI_Joken.Kenmei_Like) & "%' AND ")
        End If

        'ADD STR 2017/01/16
        '摘要指定
        If PI_Joken.Tekiyou_Like <> "" Then
            ' The same text is matched against both TEKI_NM1 and TEKI_NM2. The OR is parenthesised
            ' so it stays separate from the surrounding AND chain.
            SQL.AppendLine("(SH.TEKI_NM1 LIKE N'%" & SqlLiteral(PI_Joken.Tekiyou_Like) & "%' OR SH.TEKI_NM2 LIKE N'%" & SqlLiteral(PI_Joken.Tekiyou_Like) & "%') AND ")
        End If
        'ADD  E N D 2017/01/16

        'メモ
        'Mod STR 2017/01/16
        '検索条件にメモを追加
        If PI_Joken.Memo_Like <> "" Then
            SQL.AppendLine("(SH.MEMO LIKE N'%" & SqlLiteral(PI_Joken.Memo_Like) & "%') AND ")
        End If
        'Mod E N D 2017/01/16

        '入力者--ADD 2012/04/23
        '入力者
        If PI_Joken.InpmanCd <> "" Then
            SQL.AppendLine("SH.INPMAN = '" & SqlLiteral(PI_Joken.InpmanCd) & "' AND ")
        End If

        'ADD START 2017/12/12
        '取引区分指定
        If PI_Joken.Torihiki_Kake = False Or
            PI_Joken.Torihiki_Miha = False Or
            PI_Joken.Torihiki_Gen = False Then
            Dim Torihiki_SQL As New StringBuilder
            Torihiki_SQL.Length = 0
            If PI_Joken.Torihiki_Kake = True Then
                '掛仕入の指定があるとき
                Torihiki_SQL.AppendLine(" (SH.GENKAKE_FL = " & 1 & " AND SB.DENKU_CD <> '114') ")
            End If
            If PI_Joken.Torihiki_Miha = True Then
                ' OR is inserted only when an earlier alternative is already present, so the group
                ' never starts with OR.
                If Torihiki_SQL.Length <> 0 Then
                    Torihiki_SQL.Append(" OR ")
                End If
                Torihiki_SQL.AppendLine(" SB.DENKU_CD IN ('114','965','997') ")
            End If
            If PI_Joken.Torihiki_Gen = True Then
                '現金仕入
                If Torihiki_SQL.Length <> 0 Then
                    Torihiki_SQL.Append(" OR ")
                End If
                Torihiki_SQL.AppendLine(" SH.GENKAKE_FL = " & 2 & " ")
            End If
            ' The alternatives are wrapped in one pair of parentheses so their ORs do not combine
            ' with neighbouring AND predicates.
            If Torihiki_SQL.Length <> 0 Then
                SQL.Append("(" & Torihiki_SQL.ToString & ") AND ")
            End If
        End If
        'ADD E N D 2017/12/12

        '加工区分指定
        If PI_Joken.KakouKbn <> enmJokenKakouKbn.All Then
            ' The enum's integer value is compared with KAKOU_FL directly. The All member is the
            ' only value that adds no filter.
            SQL.AppendLine("SH.KAKOU_FL = " & CInt(PI_Joken.KakouKbn) & " AND ")
        End If

        '伝票区分範囲設定
        If PI_Joken.DenkuCd <> "" Then
            SQL.AppendLine("SB.DENKU_CD = '" & SqlLiteral(PI_Joken.DenkuCd) & "' AND ")
        End If

        '倉庫範囲指定
        If PI_Joken.SoukoCd <> "" Then
            SQL.AppendLine("SB.SOUKO_CD = '" & SqlLiteral(PI_Joken.SoukoCd) & "' AND ")
        End If

        '商品コード範囲指定
        If PI_Joken.HinCdFr <> "" Then
            SQL.AppendLine("SB.HIN_CD = '" & SqlLiteral(PI_Joken.HinCdFr) & "' AND ")
        End If

        '品名（部分一致検索）
        If PI_Joken.Hinmei_Like <> "" Then
            SQL.AppendLine("(SB.HIN_NM1 LIKE N'%" & SqlLiteral(PI_Joken.Hinmei_Like) & "%') AND ")
        End If

        '規格（部分一致検索）
        If PI_Joken.HinNm2_Like <> "" Then
            SQL.AppendLine("(SB.KIKAKU LIKE N'%" & SqlLiteral(PI_Joken.HinNm2_Like) & "%') AND ")
        End If

        '寸法1（完全一致）
        If PI_Joken.SunPou1 <> "" Then
            ' The dimension fields are exact matches. SqlNumeric leaves a parseable number
            ' unquoted, so "100" compares as the number 100.
            SQL.AppendLine("SB.SUNPOU_1 = " & SqlNumeric(PI_Joken.SunPou1) & " AND ")
        End If

        '寸法2（完全一致）
        If PI_Joken.SunPou2 <> "" Then
            SQL.AppendLine("SB.SUNPOU_2　= " & SqlNumeric(PI_Joken.SunPou2) & " AND ")
        End If

        '寸法3（完全一致）
        If PI_Joken.SunPou3 <> "" Then
            SQL.AppendLine("SB.SUNPOU_3  = " & SqlNumeric(PI_Joken.SunPou3) & " AND ")
        End If

        '寸法4（完全一致）ADD　2014/08/28
        If PI_Joken.Sunpou4 <> "" Then
            SQL.AppendLine("SB.SUNPOU_4  = " & SqlNumeric(PI_Joken.Sunpou4) & " AND ")
        End If

        'LOT№(完全一致) ADD 2016/01/14
        If PI_Joken.LotNo <> "" Then
            SQL.AppendLine("SB.LOT_NO = '" & SqlLiteral(PI_Joken.LotNo) & "' AND ")
        End If

        'LOT連番(完全一致) ADD 2016/01/14
        If PI_Joken.LotRenban <> "" Then
            SQL.AppendLine("SB.LOT_RENBAN = " & SqlNumeric(PI_Joken.LotRenban) & " AND ")
        End If

        '入数範囲指定
        If PI_Joken.InsuFr <> "" Then
            ' The range bounds here and below are inclusive numeric comparisons. Either end may be
            ' given alone.
            SQL.AppendLine("SB.INSU >= " & SqlNumeric(PI_Joken.InsuFr) & " AND ")
        End If
        If PI_Joken.InsuTo <> "" Then
            SQL.AppendLine("SB.INSU <= " & SqlNumeric(PI_Joken.InsuTo) & " AND ")
        End If

        '重量範囲指定
        If PI_Joken.JurFr <> "" Then
            SQL.AppendLine("SB.JUR >= " & SqlNumeric(PI_Joken.JurFr) & " AND ")
        End If
        If PI_Joken.JurTo <> "" Then
            SQL.AppendLine("SB.JUR <= " & SqlNumeric(PI_Joken.JurTo) & " AND ")
        End If

        '単価
        If PI_Joken.TankaFr <> "" Then
            SQL.AppendLine("SB.TANKA >= " & SqlNumeric(PI_Joken.TankaFr) & " AND ")
        End If
        If PI_Joken.TankaTo <> "" Then
            SQL.AppendLine("SB.TANKA <= " & SqlNumeric(PI_Joken.TankaTo) & " AND ")
        End If

        '金額
        If PI_Joken.KinFr <> "" Then
            SQL.AppendLine("SB.KIN >= " & SqlNumeric(PI_Joken.KinFr) & " AND ")
        End If
        If PI_Joken.KinTo <> "" Then
            SQL.AppendLine("SB.KIN <= " & SqlNumeric(PI_Joken.KinTo) & " AND ")
        End If

        '明細備考
        If PI_Joken.Bikou_Like <> "" Then
            SQL.AppendLine("SB.BIKOU Like N'%" & SqlLiteral(PI_Joken.Bikou_Like) & "%' AND ")
        End If

        'ミルNo.	ADD 2019/08/26
        If PI_Joken.MillNo_Like <> "" Then
            SQL.AppendLine("SB.MILL_NO Like '%" & SqlLiteral(PI_Joken.MillNo_Like) & "%' AND ")
        End If

        'マーク指定	ADD 2019/06/06
        If PI_Joken.Mark <> "" Then
            SQL.AppendLine("SB.CHECK_MK = " & SqlNumeric(PI_Joken.Mark) & " AND ")
        End If

        '直送処理指定
        If PI_Joken.Chokuso <> "" Then
            SQL.AppendLine("SB.CHOKUSO_FL = " & SqlNumeric(PI_Joken.Chokuso) & " AND ")
        End If


        '仕入先区分
        If PI_Joken.SirskKbn1 <> "" Then
            ' The SK conditions filter on the supplier master row that is inner-joined by SIRSK_CD
            ' in MakeJoinTblSQL.
            SQL.AppendLine("SK.SIRSK_KBN1 = '" & SqlLiteral(PI_Joken.SirskKbn1) & "' AND ")
        End If
        If PI_Joken.SirskKbn2 <> "" Then
            SQL.AppendLine("SK.SIRSK_KBN2 = '" & SqlLiteral(PI_Joken.SirskKbn2) & "' AND ")
        End If
        If PI_Joken.SirskKbn3 <> "" Then
            SQL.AppendLine("SK.SIRSK_KBN3 = '" & SqlLiteral(PI_Joken.SirskKbn3) & "' AND ")
        End If
        If PI_Joken.SirskKbn4 <> "" Then
            SQL.AppendLine("SK.SIRSK_KBN4 = '" & SqlLiteral(PI_Joken.SirskKbn4) & "' AND ")
        End If
        If PI_Joken.SirskKbn5 <> "" Then
            SQL.AppendLine("SK.SIRSK_KBN5 = '" & SqlLiteral(PI_Joken.SirskKbn5) & "' AND ")
        End If

        'ADD START 2013/05/21
        '仕入先分類
        If PI_Joken.SirskBnrCd <> "" Then
            SQL.AppendLine("SK.SIRSK_BNR_CD = '" & SqlLiteral(PI_Joken.SirskBnrCd) & "' AND ")
        End If
        'ADD  E N D  2013/05/21

        '仕入先締日
        If PI_Joken.SirskSime <> "" Then
            ' Both "0" and "00" match only SIME_YMD1 = '0'. Any other value matches when any of
            ' the three SIME_YMD columns equals it; for example, "20" matches a supplier whose
            ' second closing day is '20'.
            If PI_Joken.SirskSime = "0" Or PI_Joken.SirskSime = "00" Then
                SQL.AppendLine("SK.SIME_YMD1 = '0' AND ")
            Else
                SQL.AppendLine("(SK.SIME_YMD1 = '" & SqlLiteral(PI_Joken.SirskSime) & "' OR ")
                SQL.AppendLine("SK.SIME_YMD2 = '" & SqlLiteral(PI_Joken.SirskSime) & "' OR ")
                SQL.AppendLine("SK.SIME_YMD3 = '" & SqlLiteral(PI_Joken.SirskSime) & "') AND ")
            End If

        End If
        '仕入先事業場
        If PI_Joken.SirJigyouCd <> "" Then
            SQL.AppendLine("SK.JIGYOU_CD = '" & SqlLiteral(PI_Joken.SirJigyouCd) & "' AND ")
        End If
        '仕入先部課
        If PI_Joken.SirBukaCd <> "" Then
            ' SirTN is the staff row reached through the supplier's EIG_TNT_CD, so this filters on
            ' the supplier staff's department, not on the header's BUKA_CD.
            SQL.AppendLine("SirTN.BUKA_CD = '" & SqlLiteral(PI_Joken.SirBukaCd) & "' AND ")    'Mod 2014/01/26
        End If
        '仕入先担当者
        If PI_Joken.SirTanCd <> "" Then
            SQL.AppendLine("SK.EIG_TNT_CD = '" & SqlLiteral(PI_Joken.SirTanCd) & "' AND ")    'Mod 2014/01/29
        End If

        '商品区分
        If PI_Joken.HinKbn1 <> "" Then
            SQL.AppendLine("HN.HIN_KBN1 = '" & SqlLiteral(PI_Joken.HinKbn1) & "' AND ")
        End If
        If PI_Joken.HinKbn2 <> "" Then
            SQL.AppendLine("HN.HIN_KBN2 = '" & SqlLiteral(PI_Joken.HinKbn2) & "' AND ")
        End If
        If PI_Joken.HinKbn3 <> "" Then
            SQL.AppendLine("HN.HIN_KBN3 = '" & SqlLiteral(PI_Joken.HinKbn3) & "' AND ")
        End If
        If PI_Joken.HinKbn4 <> "" Then
            SQL.AppendLine("HN.HIN_KBN4 = '" & SqlLiteral(PI_Joken.HinKbn4) & "' AND ")
        End If
        If PI_Joken.HinKbn5 <> "" Then
            SQL.AppendLine("HN.HIN_KBN5 = '" & SqlLiteral(PI_Joken.HinKbn5) & "' AND ")
        End If

        '商品分類
        If PI_Joken.HinBnrCd1 <> "" Then
            SQL.AppendLine("HN.HIN_BNR_CD1 = '" & SqlLiteral(PI_Joken.HinBnrCd1) & "' AND ")
        End If
        If PI_Joken.HinBnrCd2 <> "" Then
            SQL.AppendLine("HN.HIN_BNR_CD2 = '" & SqlLiteral(PI_Joken.HinBnrCd2) & "' AND ")
        End If
        If PI_Joken.HinBnrCd3 <> "" Then
            SQL.AppendLine("HN.HIN_BNR_CD3 = '" & SqlLiteral(PI_Joken.HinBnrCd3) & "' AND ")
        End If
        If PI_Joken.HinBnrCd4 <> "" Then
            SQL.AppendLine("HN.HIN_BNR_CD4 = '" & SqlLiteral(PI_Joken.HinBnrCd4) & "' AND ")
        End If
        If PI_Joken.HinBnrCd5 <> "" Then
            SQL.AppendLine("HN.HIN_BNR_CD5 = '" & SqlLiteral(PI_Joken.HinBnrCd5) & "' AND ")
        End If
        If PI_Joken.HinBnrCd6 <> "" Then
            SQL.AppendLine("HN.HIN_BNR_CD6 = '" & SqlLiteral(PI_Joken.HinBnrCd6) & "' AND ")
        End If

        '工種
        If PI_Joken.KousyuCd <> "" Then
            SQL.AppendLine("HN.KOUSYU_CD = '" & SqlLiteral(PI_Joken.KousyuCd) & "' AND ")
        End If

        '形状
        If PI_Joken.KeijouCd <> "" Then
            SQL.AppendLine("HN.KEIJOU_CD = '" & SqlLiteral(PI_Joken.KeijouCd) & "' AND ")
        End If

        '比重
        If PI_Joken.HiJyu <> "" Then
            ' HiJyu, Teijyaku and LotKubun act as upper bounds (<=) with a quoted value, not as
            ' equality tests.
            SQL.AppendLine("KS.HIJYU <= '" & SqlLiteral(PI_Joken.HiJyu) & "' AND ")
        End If

        '定尺区分
        If PI_Joken.Teijyaku <> "" Then
            SQL.AppendLine("HN.SUNPOU_4 <= '" & SqlLiteral(PI_Joken.Teijyaku) & "' AND ")
        End If

        'ADD START 2015/04/09
        'ロット区分
        If PI_Joken.LotKubun <> "" Then
            SQL.AppendLine("HN.LOT_FL <= '" & SqlLiteral(PI_Joken.LotKubun) & "' AND ")
        End If
        'ADD END 2015/04/09

        '税込の場合	2019/08/23
        If PI_Joken.ZeiKomi = False Then
            SQL.AppendLine(" NOT DN.ZEIDEN_FL = " & 1 & " AND ")
        ElseIf PI_Joken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou Then
            '行の場合 一括の際不通の非課税行抽出
            SQL.AppendLine(" NOT (DN.ZEIDEN_FL = " & 1 & " AND SB.ZEIOFF = 0 AND SB.ZEI = 0 ) AND ")
        End If

        ' The result still ends with "AND ", or is empty when no condition applied.
        Return SQL.ToString

    End Function


    '結合条件を含めたテーブルを作成する
    Public Function MakeJoinTblSQL(ByRef PI_Joken As Joken) As String

        ' Builds the table list that follows FROM, without the FROM keyword or a WHERE clause. The
        ' aliases given here are the names MakeJokenSQL relies on.
        Dim SQL As New StringBuilder

        SQL.AppendLine("D31_SIR_HD AS SH ")

        ' Inner joins require each header to have a detail row, a supplier master row and a DENKU
        ' master row. Each join also matches KAISYA_CD, so rows never pair across companies.
        SQL.AppendLine("INNER JOIN D32_SIR_BD AS SB ON  SB.DATA_NO = SH.DATA_NO AND SB.KAISYA_CD = SH.KAISYA_CD ")

        SQL.AppendLine("INNER JOIN M42_SIRSK AS SK ON  SK.SIRSK_CD = SH.SIRSK_CD AND SK.KAISYA_CD = SH.KAISYA_CD ")

        ' The remaining master tables are LEFT JOINs, so a missing master row keeps the purchase
        ' line and leaves that master's columns NULL.
        SQL.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON ")
        SQL.AppendLine(" JG.JIGYOU_CD = SH.JIGYOU_CD AND JG.KAISYA_CD = SH.KAISYA_CD ")

        SQL.AppendLine("INNER JOIN C06_DENKU AS DN ON  DN.DENKU_CD = SB.DENKU_CD AND DN.KAISYA_CD = SB.KAISYA_CD ")

        'ADD START 2019/08/26
        If PI_Joken.ZeiKomi = False Then
            ' The extra ON condition belongs to the inner DN join, so it drops every detail row
            ' whose DENKU has a ZEIDEN_FL other than 0.
            SQL.AppendLine(" AND DN.ZEIDEN_FL = " & 0 & " ")
        End If
        'ADD E N D 2019/08/26

        '未消データ作成
        If PI_Joken.NeedKesiSyukei = True Then
            ' KESI rows are matched per detail line by DATA_NO and MEI_SEQ. They are limited to
            ' the current terminal (gstrTanmatu) and company (gstrKaiCd), so each terminal sees
            ' only its own rows in this work table.
            SQL.AppendLine("LEFT JOIN WLS03_SIR_MIKESI AS KESI ON ")
            SQL.AppendLine(" KESI.DATA_NO = SB.DATA_NO AND KESI.MEI_SEQ = SB.MEI_SEQ AND ")
            SQL.AppendLine(" KESI.TANID = '" & gstrTanmatu & "' AND KESI.KAISYA_CD = '" & gstrKaiCd & "' ")
        End If

        SQL.AppendLine("LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = SH.TAN_CD AND TN.KAISYA_CD = SH.KAISYA_CD ")

        SQL.AppendLine("LEFT JOIN M34_CHOKUSOSAKI AS CS ON CS.CHOKUSO_CD = SH.CHOKUSO_CD AND CS.KAISYA_CD = SH.KAISYA_CD ")

        SQL.AppendLine("LEFT JOIN M27_TIKU AS TI ON  TI.TIKU_CD = SH.TIKU_CD AND TI.KAISYA_CD = SH.KAISYA_CD ")

        'ADD START 2012/11/28
        SQL.AppendLine("LEFT JOIN M62_HIN_SYU AS HNS ON  HNS.HIN_SYU_CD = SB.HIN_SYU_CD AND HNS.KAISYA_CD = SB.KAISYA_CD ")
        'ADD  E N D  2012/11/28

        SQL.AppendLine("LEFT JOIN M50_SOUKO AS SO ON  SO.SOUKO_CD = SB.SOUKO_CD AND SO.KAISYA_CD = SB.KAISYA_CD ")

        ' HN, the product master, is the base that the KS and HNB joins below hang from, so those
        ' aliases are NULL whenever HN is.
        SQL.AppendLine("LEFT JOIN M52_HIN AS HN ON  HN.HIN_CD = SB.HIN_CD AND HN.KAISYA_CD = SB.KAISYA_CD ")

        SQL.AppendLine("LEFT JOIN M11_KOUSYU AS KS ON  KS.KOUSYU_CD = HN.KOUSYU_CD AND KS.KAISYA_CD = HN.KAISYA_CD ")

        ' M51_HIN_BNR is joined six times, and each copy is limited to one classification level.
        ' For example, HNB3 uses HIN_BNR_KBN '3' against HN.HIN_BNR_CD3.
        SQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB1 ON  HNB1.HIN_BNR_KBN = '1' AND  HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND HNB1.KAISYA_CD = HN.KAISYA_CD ")

        SQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB2 ON  HNB2.HIN_BNR_KBN = '2' AND  HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND HNB2.KAISYA_CD = HN.KAISYA_CD ")

        SQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB3 ON  HNB3.HIN_BNR_KBN = '3' AND  HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND HNB3.KAISYA_CD = HN.KAISYA_CD ")

        SQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB4 ON  HNB4.HIN_BNR_KBN = '4' AND  HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 AND HNB4.KAISYA_CD = HN.KAISYA_CD ")

        SQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB5 ON  HNB5.HIN_BNR_KBN = '5' AND  HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 AND HNB5.KAISYA_CD = HN.KAISYA_CD ")

        SQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB6 ON  HNB6.HIN_BNR_KBN = '6' AND  HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 AND HNB6.KAISYA_CD = HN.KAISYA_CD ")

        SQL.AppendLine("LEFT JOIN M41_SIRSK_BNR AS SKB ON  SKB.SIRSK_BNR_CD = SK.SIRSK_BNR_CD AND SKB.KAISYA_CD = SK.KAISYA_CD ")

        ' The order-detail join takes its company code from gstrKaiCd rather than from
        ' SB.KAISYA_CD.
        SQL.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON JB.JDATA_NO = SB.JDATA_NO AND JB.JMEI_SEQ = SB.JMEI_SEQ AND JB.KAISYA_CD = '" & gstrKaiCd & "' ")

        ' M29_TANTO is joined a second time under SirTN, keyed by the supplier's EIG_TNT_CD. TN
        ' stays the header's own staff.
        SQL.AppendLine("LEFT JOIN M29_TANTO AS SirTN ON SirTN.TAN_CD = SK.EIG_TNT_CD AND SirTN.KAISYA_CD = SK.KAISYA_CD ")

        ' The tax table is joined on KAZEI_CD with the constant ZEIBUN = 2 and no company key.
        SQL.AppendLine("LEFT JOIN M01_KAZEI_HD AS KZ ON  KZ.ZEIBUN = 2 AND KZ.KAZEI = SB.KAZEI_CD ")

        Return SQL.ToString

    End Function

#End Region


End Module
