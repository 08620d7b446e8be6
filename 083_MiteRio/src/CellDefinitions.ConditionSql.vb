' Builds the two text pieces of a sales-detail query. MakeJoinTblSQL returns the table list,
' starting at D11_URI_HD, with its joins. MakeJokenSQL returns the filter predicates, each testing
' a column through an alias that the join text defines (UH, UB, TK, DN, KESI, HN, KS, TokTN). Both
' read the same Joken value without changing it, and both embed FK01.gstrKaiCd or FK01.gstrTanmatu
' where a join needs the current company or terminal. The two must be built from matching
' settings: KESI is joined only when NeedKesiSyukei is True, yet MakeJokenSQL refers to
' KESI.MIKESI_KIN unless PI_Nasi_KesiJoken is True or the clearing flags cancel out.
Option Explicit On

Imports System.Globalization
Imports System.Text


Partial Module CellDefinitions

    '***************************************************************
    '処理名称：条件文作成
    '関数名　：MakeJokenSQL
    '機能概要：検索条件の入力があった場合に条件を付加する
    '**************************************************************
    '引数　　：[io]PI_Joken:検索条件
    '****************************************************************
    '戻り値　：条件SQL
    '****************************************************************
    '作成日　：2013/12/01
    '***************************************************************
    Public Function MakeJokenSQL(ByRef PI_Joken As Joken, ByVal PI_Nasi_KesiJoken As Boolean) As String
        ' Each filled field appends one predicate ending in "AND " plus a line break. The result
        ' is therefore empty only when no branch fires; otherwise it ends in a dangling AND, and
        ' the caller must follow it with one more predicate. A field equal to "" means no filter
        ' for that field, and range pairs use inclusive >= and <= bounds.
        Dim Sql As New StringBuilder

        '＊＊帳票に値が渡ってくる項目のみ実装＊＊

        '適用
        If Not PI_Joken.Tekiyou Then
            ' With Tekiyou False, detail lines whose DENKU_CD is '590' are dropped; with Tekiyou
            ' True nothing is excluded here.
            Sql.AppendLine("UB.DENKU_CD <> '590' AND ")
        End If

        '消込
        If PI_Nasi_KesiJoken = False And Not (PI_Joken.KesiAll And PI_Joken.KesiZan) Then
            ' When KesiAll and KesiZan are both True or both False, no test is added. KesiAll
            ' alone keeps lines with MIKESI_KIN 0, and KesiZan alone keeps lines with a non-zero
            ' MIKESI_KIN. PI_Nasi_KesiJoken True skips the test, which is required whenever the
            ' KESI join was not generated.
            If PI_Joken.KesiAll Then
                Sql.AppendLine(" KESI.MIKESI_KIN = 0 AND ")
            ElseIf PI_Joken.KesiZan Then
                Sql.AppendLine(" KESI.MIKESI_KIN <> 0 AND ")
            End If
        End If

        '伝票日付（自）
        If Not PI_Joken.DenYmdFr = "" Then
            Sql.AppendLine("UH.DEN_YMD >= '" & SqlText(PI_Joken.DenYmdFr) & "' AND ")
        End If

        '伝票日付（至）
        If Not PI_Joken.DenYmdTo = "" Then
            Sql.AppendLine("UH.DEN_YMD <= '" & SqlText(PI_Joken.DenYmdTo) & "' AND ")
        End If

        '変更日付（自）
        If Not PI_Joken.ChgYmdFr = "" Then
            ' The day is normalised by Com06.Com06_DayFmt and given a time suffix. 00:00:00 on the
            ' From side and 23:59:59 on the To side below make the range include changes made at
            ' any time during both end days.
            Sql.AppendLine("UH.CHG_YMD >= '" & SqlText(Com06.Com06_DayFmt(PI_Joken.ChgYmdFr)) & " 00:00:00' AND ")
        End If
        '変更日付（至）
        If Not PI_Joken.ChgYmdTo = "" Then
            Sql.AppendLine("UH.CHG_YMD <= '" & SqlText(Com06.Com06_DayFmt(PI_Joken.ChgYmdTo)) & " 23:59:59' AND ")
        End If

        '伝票№（自）
        If Not PI_Joken.DenNoFr = "" Then
            Sql.AppendLine("UH.DEN_NO >= '" & SqlText(PI_Joken.DenNoFr) & "' AND ")
        End If

        '伝票№（至）
        If Not PI_Joken.DenNoTo = "" Then
            Sql.AppendLine("UH.DEN_NO <= '" & SqlText(PI_Joken.DenNoTo) & "' AND ")
        End If

        '計上済
        If Not (PI_Joken.KeijoOn = True And PI_Joken.KeijoOff = True) Then
            ' Same pattern as the clearing flags: KeijoOn alone gives KEIJO_FL = 1, KeijoOff alone
            ' gives 0, and both or neither add no test.
            If PI_Joken.KeijoOn = True Then
                Sql.AppendLine("UH.KEIJO_FL = 1 AND ")
            ElseIf PI_Joken.KeijoOff = True Then
                Sql.AppendLine("UH.KEIJO_FL = 0 AND ")
            End If
        End If

        '事業所コード
        If Not PI_Joken.JigyouCd = "" Then
            Sql.AppendLine("UH.JIGYOU_CD = '" & SqlText(PI_Joken.JigyouCd) & "' AND ")
        End If

        '部課コード
        If Not PI_Joken.BukaCd = "" Then
            Sql.AppendLine("UH.BUKA_CD = '" & SqlText(PI_Joken.BukaCd) & "' AND ")
        End If

        '担当者コード
        If Not PI_Joken.TanCd = "" Then
            Sql.AppendLine("UH.TAN_CD = '" & SqlText(PI_Joken.TanCd) & "' AND ")
        End If

        '得意先コード
        If Not PI_Joken.TokskCd = "" Then
            Sql.AppendLine("UH.TOKSK_CD = '" & SqlText(PI_Joken.TokskCd) & "' AND ")
        End If

        '締日
        If Not PI_Joken.SimeYmd = "" Then
            ' SimeYmd is passed through Com06.Com06_DDto99 before quoting, so the column is
            ' compared with that function's output, not the raw entry.
            Sql.AppendLine("UH.SIME_YMD = '" & SqlText(Com06.Com06_DDto99(PI_Joken.SimeYmd)) & "' AND ")
        End If

        '納入先コード
        If Not PI_Joken.NounyuCd = "" Then
            Sql.AppendLine("UH.NOUNYU_CD = '" & SqlText(PI_Joken.NounyuCd) & "' AND ")
        End If

        '御担当者部分一致
        If Not PI_Joken.Gotantou_Like = "" Then
            ' Partial-match fields wrap the value in % on both sides inside an N'' literal, so the
            ' text may appear anywhere in the column and non-ASCII characters survive.
            Sql.AppendLine("(UH.GOTANTOU LIKE N'%" & SqlText(PI_Joken.Gotantou_Like) & "%') AND ")
        End If

        '得意先担当者部分一致
        If Not PI_Joken.TokskTno_Like = "" Then
            Sql.AppendLine("(UH.TOKSK_TNO LIKE N'%" & SqlText(PI_Joken.TokskTno_Like) & "%') AND ")
        End If

        '地区コード
        If Not PI_Joken.TikuCd = "" Then
            Sql.AppendLine("UH.TIKU_CD = '" & SqlText(PI_Joken.TikuCd) & "' AND ")
        End If

        '件名部分一致
        If Not PI_Joken.Kenmei_Like = "" Then
            Sql.AppendLine("UH.KENMEI LIKE N'%" & SqlText(PI_Joken.Kenmei_Like) & "%' AND ")
        End If

        '摘要部分一致
        If Not PI_Joken.Tekiyou_Like = "" Then
            ' The same text is tried against TEKI_NM1 or TEKI_NM2. The parentheses stop that OR
            ' from binding to the surrounding ANDs.
            Sql.AppendLine("(UH.TEKI_NM1 LIKE N'%" & SqlText(PI_Joken.Tekiyou_Like) & "%' OR UH.TEKI_NM2 LIKE N'%" & SqlText(PI_Joken.Tekiyou_Like) & "%') AND ")
        End If

        'メモ部分一致
        If Not PI_Joken.Memo_Like = "" Then
            Sql.AppendLine("(UH.MEMO LIKE N'%" & SqlText(PI_Joken.Memo_Like) & "%') AND ")
        End If

        '入力者
        If Not PI_Joken.InpmanCd = "" Then
            Sql.AppendLine("UH.INPMAN = '" & SqlText(PI_Joken.InpmanCd) & "' AND ")
        End If

        '掛金区分 0,1,2
        If PI_Joken.Torihiki <> 0 Then
            ' Torihiki is numeric and concatenated as is. Because 0 means no filter, only the
            ' other values (the comment names 1 and 2) restrict GENKAKE_FL.
            Sql.AppendLine("UH.GENKAKE_FL = " & PI_Joken.Torihiki & " And ")
        End If

        '伝区
        If Not PI_Joken.DenkuCd = "" Then
            Sql.AppendLine("UB.DENKU_CD = '" & SqlText(PI_Joken.DenkuCd) & "' AND ")
        End If

        '倉庫
        If Not PI_Joken.SoukoCd = "" Then
            Sql.AppendLine("UB.SOUKO_CD = '" & SqlText(PI_Joken.SoukoCd) & "' AND ")
        End If

        '受注№
        If Not Trim(PI_Joken.JyuNoFr) = "" Then
            ' Unlike the other fields, the order-number bounds are checked after Trim, so a value
            ' of only spaces adds no predicate. A non-blank value is still inserted untrimmed.
            Sql.AppendLine("UB.JYU_NO >= '" & SqlText(PI_Joken.JyuNoFr) & "' AND ")
        End If
        If Not Trim(PI_Joken.JyuNoTo) = "" Then
            Sql.AppendLine("UB.JYU_NO <= '" & SqlText(PI_Joken.JyuNoTo) & "' AND ")
        End If

        '品名コード自
        If Not PI_Joken.HinCdFr = "" Then
            ' HinCdFr is matched exactly with =; no upper-bound item code is read.
            Sql.AppendLine("UB.HIN_CD = '" & SqlText(PI_Joken.HinCdFr) & "' AND ")
        End If

        '品名部分一致
        If Not PI_Joken.Hinmei_Like = "" Then
            Sql.AppendLine("(UB.HIN_NM1 LIKE N'%" & SqlText(PI_Joken.Hinmei_Like) & "%') AND ")
        End If

        '規格部分一致
        If Not PI_Joken.HinNm2_Like = "" Then
            Sql.AppendLine("(UB.KIKAKU LIKE N'%" & SqlText(PI_Joken.HinNm2_Like) & "%') AND ")
        End If

        '寸法１
        If Not PI_Joken.SunPou1 = "" Then
            ' Numeric columns go through SqlNumber. A parseable entry such as "12.50" is inserted
            ' unquoted; anything else becomes a quoted text literal.
            Sql.AppendLine("UB.SUNPOU_1 = " & SqlNumber(PI_Joken.SunPou1) & " AND ")
        End If

        '寸法２
        If Not PI_Joken.SunPou2 = "" Then
            Sql.AppendLine("UB.SUNPOU_2 = " & SqlNumber(PI_Joken.SunPou2) & " AND ")
        End If

        '寸法３
        If Not PI_Joken.SunPou3 = "" Then
            Sql.AppendLine("UB.SUNPOU_3 = " & SqlNumber(PI_Joken.SunPou3) & " AND ")
        End If

        '寸法４
        If Not PI_Joken.Sunpou4 = "" Then
            Sql.AppendLine("UB.SUNPOU_4 = " & SqlNumber(PI_Joken.Sunpou4) & " AND ")
        End If

        'ロットNo.
        If Not PI_Joken.LotNo = "" Then
            Sql.AppendLine("UB.LOT_NO = '" & SqlText(PI_Joken.LotNo) & "' AND ")
        End If

        '連番
        If Not PI_Joken.LotRenban = "" Then
            Sql.AppendLine("UB.LOT_RENBAN = " & SqlNumber(PI_Joken.LotRenban) & " AND ")
        End If

        '員数（自）
        If Not PI_Joken.InsuFr = "" Then
            Sql.AppendLine("UB.INSU >= " & SqlNumber(PI_Joken.InsuFr) & " AND ")
        End If

        '員数（至）
        If Not PI_Joken.InsuTo = "" Then
            Sql.AppendLine("UB.INSU <= " & SqlNumber(PI_Joken.InsuTo) & " AND ")
        End If

        '重量（自）
        If Not PI_Joken.JurFr = "" Then
            Sql.AppendLine("UB.JUR >= " & SqlNumber(PI_Joken.JurFr) & " AND ")
        End If

        '重量（至）
        If Not PI_Joken.JurTo = "" Then
            Sql.AppendLine("UB.JUR <= " & SqlNumber(PI_Joken.JurTo) & " AND ")
        End If

        '単価（自）
        If Not PI_Joken.TankaFr = "" Then
            Sql.AppendLine("UB.TANKA >= " & SqlNumber(PI_Joken.TankaFr) & " AND ")
        End If
        '単価（至）
        If Not PI_Joken.TankaTo = "" Then
            Sql.AppendLine("UB.TANKA <= " & SqlNumber(PI_Joken.TankaTo) & " AND ")
        End If

        '金額（自）
        If Not PI_Joken.KinFr = "" Then
            Sql.AppendLine("UB.KIN >= " & SqlNumber(PI_Joken.KinFr) & " AND ")
        End If
        '金額（至）
        If Not PI_Joken.KinTo = "" Then
            Sql.AppendLine("UB.KIN <= " & SqlNumber(PI_Joken.KinTo) & " AND ")
        End If

        '仕入先コード
        If Not PI_Joken.SirskCd = "" Then
            Sql.AppendLine("UB.SIRSK_CD = '" & SqlText(PI_Joken.SirskCd) & "' AND ")
        End If

        '備考部分一致
        If Not PI_Joken.Bikou_Like = "" Then
            Sql.AppendLine("UB.BIKOU LIKE N'%" & SqlText(PI_Joken.Bikou_Like) & "%' AND ")
        End If

        'マーク
        If Not PI_Joken.Mark = "" Then
            Sql.AppendLine("UB.CHECK_MK = " & SqlNumber(PI_Joken.Mark) & " AND ")
        End If

        '直送
        If Not PI_Joken.Chokuso = "" Then
            Sql.AppendLine("UB.CHOKUSO_FL = " & SqlNumber(PI_Joken.Chokuso) & " AND ")
        End If

        '品種コード
        If Not PI_Joken.HinSyuCd = "" Then
            Sql.AppendLine("UB.HIN_SYU_CD = '" & SqlText(PI_Joken.HinSyuCd) & "' AND ")
        End If

        '得意先区分１
        If Not PI_Joken.TokskKbn1 = "" Then
            ' TK is an INNER join in MakeJoinTblSQL, so these customer-master tests always have a
            ' row to compare against.
            Sql.AppendLine("TK.TOKSK_KBN1 = '" & SqlText(PI_Joken.TokskKbn1) & "' AND ")
        End If

        '得意先区分２
        If Not PI_Joken.TokskKbn2 = "" Then
            Sql.AppendLine("TK.TOKSK_KBN2 = '" & SqlText(PI_Joken.TokskKbn2) & "' AND ")
        End If

        '得意先区分３
        If Not PI_Joken.TokskKbn3 = "" Then
            Sql.AppendLine("TK.TOKSK_KBN3 = '" & SqlText(PI_Joken.TokskKbn3) & "' AND ")
        End If

        '得意先区分４
        If Not PI_Joken.TokskKbn4 = "" Then
            Sql.AppendLine("TK.TOKSK_KBN4 = '" & SqlText(PI_Joken.TokskKbn4) & "' AND ")
        End If

        '得意先区分５
        If Not PI_Joken.TokskKbn5 = "" Then
            Sql.AppendLine("TK.TOKSK_KBN5 = '" & SqlText(PI_Joken.TokskKbn5) & "' AND ")
        End If

        '得意先分類
        If Not PI_Joken.TokskBnrCd = "" Then
            Sql.AppendLine("TK.TOKSK_BNR_CD = '" & SqlText(PI_Joken.TokskBnrCd) & "' AND ")
        End If

        '請求締日
        If Not PI_Joken.TokskSime = "" Then
            ' A closing day of "0" or "00" tests only SIME_YMD1 against '0'. Any other value, e.g.
            ' "20", matches a customer whose first, second or third closing day equals it. The
            ' three ORs share one pair of parentheses, closed by the last of the three appends.
            If PI_Joken.TokskSime = "0" Or PI_Joken.TokskSime = "00" Then
                Sql.AppendLine("TK.SIME_YMD1 = '0' AND ")
            Else
                Sql.AppendLine("(TK.SIME_YMD1 = '" & SqlText(PI_Joken.TokskSime) & "' OR ")
                Sql.AppendLine("TK.SIME_YMD2 = '" & SqlText(PI_Joken.TokskSime) & "' OR ")
                Sql.AppendLine("TK.SIME_YMD3 = '" & SqlText(PI_Joken.TokskSime) & "') AND ")
            End If
        End If

        '入金グループ区分
        If Not PI_Joken.NyukinGrpKbn = "" Then
            ' This field calls Com06.Com06_ForSql directly with False, which is the same call
            ' SqlText makes.
            Sql.AppendLine("TK.NYUKIN_GRP_KBN = '" & Com06.Com06_ForSql(PI_Joken.NyukinGrpKbn, False) & "' AND ")
        End If

        '得意先事業所コード
        If Not PI_Joken.TokJigyouCd = "" Then
            Sql.AppendLine("TK.JIGYOU_CD = '" & SqlText(PI_Joken.TokJigyouCd) & "' AND ")
        End If

        '得意先部課コード
        If Not PI_Joken.TokBukaCd = "" Then
            ' TokTN is the staff row joined through the customer's EIG_TNT_CD. This therefore
            ' filters on that staff member's BUKA_CD, not on UH.BUKA_CD.
            Sql.AppendLine("TokTN.BUKA_CD = '" & SqlText(PI_Joken.TokBukaCd) & "' AND ")
        End If

        '得意先担当コード
        If Not PI_Joken.TokTanCd = "" Then
            Sql.AppendLine("TK.EIG_TNT_CD = '" & SqlText(PI_Joken.TokTanCd) & "' AND ")
        End If

        '品区分１
        If Not PI_Joken.HinKbn1 = "" Then
            Sql.AppendLine("HN.HIN_KBN1 = '" & SqlText(PI_Joken.HinKbn1) & "' AND ")
        End If

        '品区分２
        If Not PI_Joken.HinKbn2 = "" Then
            Sql.AppendLine("HN.HIN_KBN2 = '" & SqlText(PI_Joken.HinKbn2) & "' AND ")
        End If

        '品区分３
        If Not PI_Joken.HinKbn3 = "" Then
            Sql.AppendLine("HN.HIN_KBN3 = '" & SqlText(PI_Joken.HinKbn3) & "' AND ")
        End If

        '品区分４
        If Not PI_Joken.HinKbn4 = "" Then
            Sql.AppendLine("HN.HIN_KBN4 = '" & SqlText(PI_Joken.HinKbn4) & "' AND ")
        End If

        '品区分５
        If Not PI_Joken.HinKbn5 = "" Then
            Sql.AppendLine("HN.HIN_KBN5 = '" & SqlText(PI_Joken.HinKbn5) & "' AND ")
        End If

        '品分類１
        If Not PI_Joken.HinBnrCd1 = "" Then
            Sql.AppendLine("HN.HIN_BNR_CD1 = '" & SqlText(PI_Joken.HinBnrCd1) & "' AND ")
        End If

        '品分類２
        If Not PI_Joken.HinBnrCd2 = "" Then
            Sql.AppendLine("HN.HIN_BNR_CD2 = '" & SqlText(PI_Joken.HinBnrCd2) & "' AND ")
        End If

        '品分類３
        If Not PI_Joken.HinBnrCd3 = "" Then
            Sql.AppendLine("HN.HIN_BNR_CD3 = '" & SqlText(PI_Joken.HinBnrCd3) & "' AND ")
        End If

        '品分類４
        If Not PI_Joken.HinBnrCd4 = "" Then
            Sql.AppendLine("HN.HIN_BNR_CD4 = '" & SqlText(PI_Joken.HinBnrCd4) & "' AND ")
        End If

        '品分類５
        If Not PI_Joken.HinBnrCd5 = "" Then
            Sql.AppendLine("HN.HIN_BNR_CD5 = '" & SqlText(PI_Joken.HinBnrCd5) & "' AND ")
        End If

        '品分類６
        If Not PI_Joken.HinBnrCd6 = "" Then
            Sql.AppendLine("HN.HIN_BNR_CD6 = '" & SqlText(PI_Joken.HinBnrCd6) & "' AND ")
        End If

        '工種コード
        If Not PI_Joken.KousyuCd = "" Then
            Sql.AppendLine("HN.KOUSYU_CD = '" & SqlText(PI_Joken.KousyuCd) & "' AND ")
        End If

        '形状コード
        If Not PI_Joken.KeijouCd = "" Then
            Sql.AppendLine("HN.KEIJOU_CD = '" & SqlText(PI_Joken.KeijouCd) & "' AND ")
        End If

        '比重
        If Not PI_Joken.HiJyu = "" Then
            ' KS is reached only through HN.KOUSYU_CD. An item with no matching M52_HIN or
            ' M11_KOUSYU row therefore has a null HIJYU and fails this comparison.
            Sql.AppendLine("KS.HIJYU <= '" & SqlText(PI_Joken.HiJyu) & "' AND ")
        End If

        '定着
        If Not PI_Joken.Teijyaku = "" Then
            Sql.AppendLine("HN.SUNPOU_4 <= '" & SqlText(PI_Joken.Teijyaku) & "' AND ")
        End If

        'ロット区分
        If Not PI_Joken.LotKubun = "" Then
            Sql.AppendLine("HN.LOT_FL <= '" & SqlText(PI_Joken.LotKubun) & "' AND ")
        End If

        '税込
        '（税込ではない場合、税込データは出力しない　税込の場合、１行毎税除データは出力しない、合計のみでの出力である場合税込データも出力する）
        If PI_Joken.ZeiKomi = False Then
            ' With ZeiKomi False, rows whose DN.ZEIDEN_FL is 1 are excluded, and MakeJoinTblSQL
            ' already limits the DN join to ZEIDEN_FL 0 in that case. With ZeiKomi True and
            ' ZeiSyutuHou equal to FKDef.genmZeiSansyutu.Gyou, only ZEIDEN_FL 1 lines whose ZEIOFF
            ' and ZEI are both 0 are dropped. Any other ZeiSyutuHou adds nothing.
            Sql.AppendLine(" NOT DN.ZEIDEN_FL = " & 1 & " AND ")
        ElseIf PI_Joken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou Then
            Sql.AppendLine(" NOT (DN.ZEIDEN_FL = " & 1 & " AND UB.ZEIOFF = 0 AND UB.ZEI = 0 ) AND ")
        End If

        Return Sql.ToString
    End Function

    '文字列リテラル用に値を変換する
    Private Function SqlText(ByVal value As String) As String
        ' Every quoted text value in this file except NyukinGrpKbn is prepared through this single
        ' call, with the second argument fixed to False.
        Return Com06.Com06_ForSql(value, False)
    End Function

    '数値リテラル用に値を変換する（数値でない場合は文字列リテラルとする）
    Private Function SqlNumber(ByVal value As String) As String
        Dim num As Decimal
        ' NumberStyles.Float with the invariant culture accepts a sign, a '.' decimal point and an
        ' exponent, but no group separators. "12.50" yields 12.50 and "-3" yields -3, while
        ' "1,000" or "12,5" fail and fall through.
        If Decimal.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, num) Then
            Return num.ToString(CultureInfo.InvariantCulture)
        End If
        ' A non-numeric entry is still placed in the query, as a quoted text literal, instead of
        ' being dropped.
        Return "'" & SqlText(value) & "'"
    End Function

    '***************************************************************
    '処理名称：JOIN句SQLの作成
    '関数名　：MakeJoinTblSQL
    '機能概要：LEFT/INERT JOIN句のSQLを作成
    '           （LEFTの場合は部分一致で検索。INERTの場合は完全一致）
    '**************************************************************
    '引数　　：[io]PI_Joken:検索条件
    '****************************************************************
    '戻り値　：JOIN句SQL
    '****************************************************************
    '作成日　：2021/10/20
    '***************************************************************
    Public Function MakeJoinTblSQL(ByRef PI_Joken As Joken) As String
        ' Returns the table list without a leading FROM, beginning with D11_URI_HD as UH. Every
        ' join except KZ matches on KAISYA_CD, either against the parent row's value or against
        ' FK01.gstrKaiCd. The INNER joins (UB, TK, DN) drop detail lines that have no match. The
        ' LEFT joins keep such lines with null columns, and any MakeJokenSQL comparison on those
        ' columns then fails for them.
        Dim Sql As New StringBuilder

        Sql.AppendLine("D11_URI_HD AS UH ")
        Sql.AppendLine("INNER JOIN D12_URI_BD AS UB ON ")
        Sql.AppendLine(" UB.DATA_NO = UH.DATA_NO AND UB.KAISYA_CD = UH.KAISYA_CD ")

        Sql.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON ")
        Sql.AppendLine(" JG.JIGYOU_CD = UH.JIGYOU_CD AND JG.KAISYA_CD = UH.KAISYA_CD ")
        Sql.AppendLine("INNER JOIN M32_TOKSK AS TK ON ")
        Sql.AppendLine(" TK.TOKSK_CD = UH.TOKSK_CD AND TK.KAISYA_CD = UH.KAISYA_CD ")
        Sql.AppendLine("INNER JOIN C06_DENKU AS DN ON ")
        Sql.AppendLine(" DN.DENKU_CD = UB.DENKU_CD AND DN.KAISYA_CD = UB.KAISYA_CD ")
        ' When ZeiKomi is False, the DN join accepts only ZEIDEN_FL 0. Because DN is an INNER
        ' join, other detail lines are removed before any WHERE test runs.
        If PI_Joken.ZeiKomi = False Then
            Sql.AppendLine(" AND DN.ZEIDEN_FL = " & 0 & " ")
        End If
        If PI_Joken.NeedKesiSyukei = True Then
            ' The KESI work table is matched per detail line (DATA_NO plus MEI_SEQ) and narrowed
            ' to the current terminal's rows through FK01.gstrTanmatu. As a LEFT join it keeps
            ' lines with no work row, but their MIKESI_KIN is null, which neither MIKESI_KIN test
            ' accepts.
            Sql.AppendLine("LEFT JOIN WLU01_URI_MIKESI AS KESI ON ")
            Sql.AppendLine(" KESI.DATA_NO = UB.DATA_NO AND KESI.MEI_SEQ = UB.MEI_SEQ AND ")
            Sql.AppendLine(" KESI.TANID = '" & FK01.gstrTanmatu & "' AND KESI.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        End If
        ' M29_TANTO and M32_TOKSK are each joined twice under different aliases: TN for the slip's
        ' TAN_CD and TokTN for the customer's EIG_TNT_CD, TK for the customer and SEQ for
        ' UH.SEQSK_CD.
        Sql.AppendLine("LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = UH.TAN_CD AND TN.KAISYA_CD = UH.KAISYA_CD ")

        Sql.AppendLine("LEFT JOIN M32_TOKSK AS SEQ ON SEQ.TOKSK_CD = UH.SEQSK_CD AND SEQ.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        Sql.AppendLine("LEFT JOIN M33_NOUNYUSAKI AS NN ON NN.NOUNYU_CD = UH.NOUNYU_CD AND NN.KAISYA_CD = UH.KAISYA_CD ")
        Sql.AppendLine("LEFT JOIN M27_TIKU AS TI ON  TI.TIKU_CD = UH.TIKU_CD AND TI.KAISYA_CD = UH.KAISYA_CD ")

        Sql.AppendLine("LEFT JOIN M62_HIN_SYU AS HNS ON  HNS.HIN_SYU_CD = UB.HIN_SYU_CD AND HNS.KAISYA_CD = UB.KAISYA_CD ")
        Sql.AppendLine("LEFT JOIN M50_SOUKO AS SO ON  SO.SOUKO_CD = UB.SOUKO_CD AND SO.KAISYA_CD = UB.KAISYA_CD ")
        Sql.AppendLine("LEFT JOIN M42_SIRSK AS SK ON  SK.SIRSK_CD = UB.SIRSK_CD AND SK.KAISYA_CD = UB.KAISYA_CD ")

        Sql.AppendLine("LEFT JOIN M52_HIN AS HN ON  HN.HIN_CD = UB.HIN_CD AND HN.KAISYA_CD = UB.KAISYA_CD ")
        ' KS hangs off HN, so it finds a row only when the item master row was found first.
        Sql.AppendLine("LEFT JOIN M11_KOUSYU AS KS ON  KS.KOUSYU_CD = HN.KOUSYU_CD AND KS.KAISYA_CD = HN.KAISYA_CD ")
        ' The same classification table is joined six times. The fixed HIN_BNR_KBN values '1' to
        ' '6' tie each alias to the matching HIN_BNR_CDn column of the item.
        Sql.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB1 ON  HNB1.HIN_BNR_KBN = '1' AND  HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND HNB1.KAISYA_CD = HN.KAISYA_CD ")
        Sql.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB2 ON  HNB2.HIN_BNR_KBN = '2' AND  HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND HNB2.KAISYA_CD = HN.KAISYA_CD ")
        Sql.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB3 ON  HNB3.HIN_BNR_KBN = '3' AND  HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND HNB3.KAISYA_CD = HN.KAISYA_CD ")
        Sql.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB4 ON  HNB4.HIN_BNR_KBN = '4' AND  HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 AND HNB4.KAISYA_CD = HN.KAISYA_CD ")
        Sql.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB5 ON  HNB5.HIN_BNR_KBN = '5' AND  HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 AND HNB5.KAISYA_CD = HN.KAISYA_CD ")
        Sql.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB6 ON  HNB6.HIN_BNR_KBN = '6' AND  HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 AND HNB6.KAISYA_CD = HN.KAISYA_CD ")

        Sql.AppendLine("LEFT JOIN M31_TOKSK_BNR AS TKB ON  TKB.TOKSK_BNR_CD = TK.TOKSK_BNR_CD AND TKB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        Sql.AppendLine("LEFT JOIN M29_TANTO AS TokTN ON TokTN.TAN_CD = TK.EIG_TNT_CD AND TokTN.KAISYA_CD = TK.KAISYA_CD ")

        ' The tax join matches UB.KAZEI_CD with a fixed ZEIBUN of 1 and has no company key.
        Sql.AppendLine("LEFT JOIN M01_KAZEI_HD AS KZ ON  KZ.ZEIBUN = 1 AND KZ.KAZEI = UB.KAZEI_CD ")

        Return Sql.ToString
    End Function

End Module
