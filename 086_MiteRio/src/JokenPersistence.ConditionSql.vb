Option Explicit On

Imports FarPoint.Win.Spread
Imports VBReport

Partial Module JokenPersistence

    ''' <summary>
    ''' 条件文字列の作成
    ''' </summary>
    ''' <param name="PI_Joken"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeJokenSQL(ByRef PI_Joken As Joken) As String

        ' Builds only a WHERE-clause fragment; the caller supplies "WHERE". Every condition ends
        ' with " AND ", so the caller must append one more condition to close it, as
        ' MakeWkTbl_Syukka does. When Tekiyou is True, ZeiKomi is True and ZeiSyutuHou is not
        ' Gyou, and every filter field is empty, the result is an empty string. The aliases used
        ' here (JH, JB, TK, DN, HN, KS, TokTN) must all be joined in any query that uses this
        ' fragment.
        Dim SbSQL As New System.Text.StringBuilder

        '摘要は、対象に含まない位置は検索以外
        If PI_Joken.Tekiyou = False Then SbSQL.AppendLine(" JB.DENKU_CD <> '490' AND ")

        '伝票日付
        If PI_Joken.DenYmdFr <> "" Then SbSQL.AppendLine(" JH.DEN_YMD >= '" & PI_Joken.DenYmdFr & "' AND ")
        ' Slip dates are compared as quoted text with >= and <=, so both ends of the range are
        ' inclusive. The values go in exactly as held in PI_Joken.
        If PI_Joken.DenYmdTo <> "" Then SbSQL.AppendLine(" JH.DEN_YMD <= '" & PI_Joken.DenYmdTo & "' AND ")

        '変更年月日
        If PI_Joken.ChgYmdFr <> "" Then SbSQL.AppendLine(" JH.CHG_YMD >= '" & Com06_DayFmt(PI_Joken.ChgYmdFr) & " 00:00:00' AND ")
        ' Change dates are timestamps, so the From value gets 00:00:00 and the To value gets
        ' 23:59:59 after Com06_DayFmt formats them. This keeps the whole of the To day inside the
        ' range.
        If PI_Joken.ChgYmdTo <> "" Then SbSQL.AppendLine(" JH.CHG_YMD <= '" & Com06_DayFmt(PI_Joken.ChgYmdTo) & " 23:59:59' AND ")

        ' Only Zan and Sumi add a condition. Zan keeps lines whose SYUKKA_FL is not 1, and Sumi
        ' keeps lines whose SYUKKA_FL is 1. Any other state, such as NoCheck, leaves shipment
        ' status unfiltered.
        Select Case PI_Joken.NouhinState

            Case enmJokenNouhin.Zan
                SbSQL.AppendLine(" JB.SYUKKA_FL <> " & 1 & " AND ")
            Case enmJokenNouhin.Sumi
                SbSQL.AppendLine(" JB.SYUKKA_FL = " & 1 & " AND ")

        End Select

        '受注番号
        If Trim(PI_Joken.JyuNoFr) <> "" Then SbSQL.AppendLine(" JH.JYU_NO >= '" & PI_Joken.JyuNoFr & "' AND ")
        ' The emptiness test trims the value, so blank-only input adds nothing. When a condition
        ' is added, it uses the untrimmed value.
        If Trim(PI_Joken.JyuNoTo) <> "" Then SbSQL.AppendLine(" JH.JYU_NO <= '" & PI_Joken.JyuNoTo & "' AND ")

        'ヘッダーのコード項目
        If PI_Joken.JigyouCd <> "" Then SbSQL.AppendLine(" JH.JIGYOU_CD = '" & PI_Joken.JigyouCd & "' AND ")
        ' Header code fields are exact-match string comparisons against JH. The same fields are
        ' used for both single-value and range filters further down.
        If PI_Joken.BukaCd <> "" Then SbSQL.AppendLine(" JH.BUKA_CD = '" & PI_Joken.BukaCd & "' AND ")
        If PI_Joken.TanCd <> "" Then SbSQL.AppendLine(" JH.TAN_CD = '" & PI_Joken.TanCd & "' AND ")

        If PI_Joken.NoukiYmdFr <> "" Then SbSQL.AppendLine(" JH.NOUKI_YMD >= '" & PI_Joken.NoukiYmdFr & "' AND ")
        If PI_Joken.NoukiYmdTo <> "" Then SbSQL.AppendLine(" JH.NOUKI_YMD <= '" & PI_Joken.NoukiYmdTo & "' AND ")
        If PI_Joken.TokskCd <> "" Then SbSQL.AppendLine(" JH.TOKSK_CD = '" & PI_Joken.TokskCd & "' AND ")
        If PI_Joken.NounyuCd <> "" Then SbSQL.AppendLine(" JH.NOUNYU_CD = '" & PI_Joken.NounyuCd & "' AND ")
        ' The LIKE filters wrap the text in % on both sides, so they match anywhere in the column.
        ' They use an N'' literal and double each single quote, so a quote typed in the search
        ' text stays inside the literal.
        If PI_Joken.Gotantou_Like <> "" Then SbSQL.AppendLine(" (JH.GOTANTOU LIKE N'%" & Replace(PI_Joken.Gotantou_Like, "'", "''") & "%') AND ")
        If PI_Joken.TokskTno_Like <> "" Then SbSQL.AppendLine(" (JH.TOKSK_TNO LIKE N'%" & Replace(PI_Joken.TokskTno_Like, "'", "''") & "%') AND ")
        If PI_Joken.TikuCd <> "" Then SbSQL.AppendLine(" JH.TIKU_CD = '" & PI_Joken.TikuCd & "' AND ")
        If PI_Joken.Kenmei_Like <> "" Then SbSQL.AppendLine(" JH.KENMEI LIKE N'%" & Replace(PI_Joken.Kenmei_Like, "'", "''") & "%' AND ")
        ' One search text is tested against both description columns. The parentheses keep the OR
        ' from binding across the surrounding ANDs.
        If PI_Joken.Tekiyou_Like <> "" Then SbSQL.AppendLine(" (JH.TEKI_NM1 LIKE N'%" & Replace(PI_Joken.Tekiyou_Like, "'", "''") & "%' OR JH.TEKI_NM2 LIKE N'%" & Replace(PI_Joken.Tekiyou_Like, "'", "''") & "%') AND ")
        If PI_Joken.Memo_Like <> "" Then SbSQL.AppendLine(" (JH.MEMO LIKE N'%" & Replace(PI_Joken.Memo_Like, "'", "''") & "%') AND ")
        If PI_Joken.InpmanCd <> "" Then SbSQL.AppendLine(" JH.INPMAN = '" & PI_Joken.InpmanCd & "' AND ")

        ' Zero means no trading-type filter. Any other value is compared as a number against
        ' GENKAKE_FL.
        If PI_Joken.Torihiki <> 0 Then SbSQL.AppendLine("JH.GENKAKE_FL = " & PI_Joken.Torihiki & " And ")

        ' From here on, the conditions test the order line (JB) rather than the order header.
        If PI_Joken.DenkuCd <> "" Then SbSQL.AppendLine(" JB.DENKU_CD = '" & PI_Joken.DenkuCd & "' AND ")
        If PI_Joken.SoukoCd <> "" Then SbSQL.AppendLine(" JB.SOUKO_CD = '" & PI_Joken.SoukoCd & "' AND ")
        If PI_Joken.HinCdFr <> "" Then SbSQL.AppendLine(" JB.HIN_CD >= '" & PI_Joken.HinCdFr & "' AND ")
        If PI_Joken.HinCdTo <> "" Then SbSQL.AppendLine(" JB.HIN_CD <= '" & PI_Joken.HinCdTo & "' AND ")
        If PI_Joken.Hinmei_Like <> "" Then SbSQL.AppendLine(" (JB.HIN_NM1 LIKE N'%" & Replace(PI_Joken.Hinmei_Like, "'", "''") & "%') AND ")
        If PI_Joken.HinNm2_Like <> "" Then SbSQL.AppendLine(" (JB.KIKAKU LIKE N'%" & Replace(PI_Joken.HinNm2_Like, "'", "''") & "%') AND ")
        ' The dimension, weight, count, unit-price and amount filters are placed unquoted, so
        ' their text is read by the database as numeric literals.
        If PI_Joken.SunPou1 <> "" Then SbSQL.AppendLine(" JB.SUNPOU_1 = " & PI_Joken.SunPou1 & " AND ")
        If PI_Joken.SunPou2 <> "" Then SbSQL.AppendLine(" JB.SUNPOU_2 = " & PI_Joken.SunPou2 & " AND ")
        If PI_Joken.SunPou3 <> "" Then SbSQL.AppendLine(" JB.SUNPOU_3 = " & PI_Joken.SunPou3 & " AND ")
        If PI_Joken.Sunpou4 <> "" Then SbSQL.AppendLine(" JB.SUNPOU_4 = " & PI_Joken.Sunpou4 & " AND ")
        If PI_Joken.JurFr <> "" Then SbSQL.AppendLine("JB.JUR >= " & PI_Joken.JurFr & " AND ")
        If PI_Joken.JurTo <> "" Then SbSQL.AppendLine("JB.JUR <= " & PI_Joken.JurTo & " AND ")
        If PI_Joken.InsuFr <> "" Then SbSQL.AppendLine(" JB.INSU >= " & PI_Joken.InsuFr & " AND ")
        If PI_Joken.InsuTo <> "" Then SbSQL.AppendLine(" JB.INSU <= " & PI_Joken.InsuTo & " AND ")
        If PI_Joken.TankaFr <> "" Then SbSQL.AppendLine(" JB.TANKA >= " & PI_Joken.TankaFr & " AND ")
        If PI_Joken.TankaTo <> "" Then SbSQL.AppendLine(" JB.TANKA <= " & PI_Joken.TankaTo & " AND ")
        If PI_Joken.KinFr <> "" Then SbSQL.AppendLine(" JB.KIN >= " & PI_Joken.KinFr & " AND ")
        If PI_Joken.KinTo <> "" Then SbSQL.AppendLine(" JB.KIN <= " & PI_Joken.KinTo & " AND ")
        ' These compare the per-line delivery date on JB. The header delivery date is compared on
        ' JH above.
        If PI_Joken.MeiNoukiFr <> "" Then SbSQL.AppendLine(" JB.NOUKI_YMD >= '" & PI_Joken.MeiNoukiFr & "' AND ")
        If PI_Joken.MeiNoukiTo <> "" Then SbSQL.AppendLine(" JB.NOUKI_YMD <= '" & PI_Joken.MeiNoukiTo & "' AND ")
        If PI_Joken.SirskCd <> "" Then SbSQL.AppendLine(" JB.SIRSK_CD = '" & PI_Joken.SirskCd & "' AND ")
        If PI_Joken.Bikou_Like <> "" Then SbSQL.AppendLine(" JB.BIKOU LIKE N'%" & Replace(PI_Joken.Bikou_Like, "'", "''") & "%' AND ")

        ' The mark, direct-shipment and specific-gravity values are also unquoted. HIJYU comes
        ' from KS, which is reached only through the product master HN.
        If PI_Joken.Mark <> "" Then SbSQL.AppendLine(" JB.CHECK_MK = " & PI_Joken.Mark & " AND ")
        If PI_Joken.Chokuso <> "" Then SbSQL.AppendLine(" JB.CHOKUSO_FL = " & PI_Joken.Chokuso & " AND ")
        If PI_Joken.HiJyu <> "" Then SbSQL.AppendLine(" KS.HIJYU = " & PI_Joken.HiJyu & " AND ")

        ' This tests SUNPOU_4 on the product master HN. The SunPou4 filter above tests the
        ' same-named column on the order line.
        If PI_Joken.Teijyaku <> "" Then SbSQL.AppendLine(" HN.SUNPOU_4 = " & PI_Joken.Teijyaku & " AND ")
        If PI_Joken.LotKubun <> "" Then SbSQL.AppendLine(" HN.LOT_FL = " & PI_Joken.LotKubun & " AND ")

        '得意先区分
        If PI_Joken.TokskKbn1 <> "" Then SbSQL.AppendLine(" TK.TOKSK_KBN1 = '" & PI_Joken.TokskKbn1 & "' AND ")
        If PI_Joken.TokskKbn2 <> "" Then SbSQL.AppendLine(" TK.TOKSK_KBN2 = '" & PI_Joken.TokskKbn2 & "' AND ")
        If PI_Joken.TokskKbn3 <> "" Then SbSQL.AppendLine(" TK.TOKSK_KBN3 = '" & PI_Joken.TokskKbn3 & "' AND ")
        If PI_Joken.TokskKbn4 <> "" Then SbSQL.AppendLine(" TK.TOKSK_KBN4 = '" & PI_Joken.TokskKbn4 & "' AND ")
        If PI_Joken.TokskKbn5 <> "" Then SbSQL.AppendLine(" TK.TOKSK_KBN5 = '" & PI_Joken.TokskKbn5 & "' AND ")
        If PI_Joken.TokskBnrCd <> "" Then SbSQL.AppendLine(" TK.TOKSK_BNR_CD = '" & PI_Joken.TokskBnrCd & "' AND ")
        ' Closing-day filter on the customer.
        If PI_Joken.TokskSime <> "" Then
            ' "0" or "00" tests only the first closing-day column, against '0'.
            If (PI_Joken.TokskSime = "0" Or PI_Joken.TokskSime = "00") Then
                SbSQL.AppendLine(" TK.SIME_YMD1 = '0' AND ")
            Else
                ' Any other value, for example "20", matches a customer whose first, second or
                ' third closing day equals it. The parentheses keep the three ORs together as one
                ' AND term.
                SbSQL.AppendLine(" (TK.SIME_YMD1 = '" & PI_Joken.TokskSime & "' OR ")
                SbSQL.AppendLine(" TK.SIME_YMD2 = '" & PI_Joken.TokskSime & "' OR ")
                SbSQL.AppendLine(" TK.SIME_YMD3 = '" & PI_Joken.TokskSime & "') AND ")
            End If


        End If
        If PI_Joken.TokJigyouCd <> "" Then SbSQL.AppendLine(" TK.JIGYOU_CD = '" & PI_Joken.TokJigyouCd & "' AND ")
        ' The department filter is taken from the customer's sales person (TokTN, joined on
        ' TK.EIG_TNT_CD), not from the order's own person.
        If PI_Joken.TokBukaCd <> "" Then SbSQL.AppendLine(" TokTN.BUKA_CD = '" & PI_Joken.TokBukaCd & "' AND ")
        If PI_Joken.TokTanCd <> "" Then SbSQL.AppendLine(" TK.EIG_TNT_CD = '" & PI_Joken.TokTanCd & "' AND ")

        '品区分
        If PI_Joken.HinKbn1 <> "" Then SbSQL.AppendLine(" HN.HIN_KBN1 = '" & PI_Joken.HinKbn1 & "' AND ")
        If PI_Joken.HinKbn2 <> "" Then SbSQL.AppendLine(" HN.HIN_KBN2 = '" & PI_Joken.HinKbn2 & "' AND ")
        If PI_Joken.HinKbn3 <> "" Then SbSQL.AppendLine(" HN.HIN_KBN3 = '" & PI_Joken.HinKbn3 & "' AND ")
        If PI_Joken.HinKbn4 <> "" Then SbSQL.AppendLine(" HN.HIN_KBN4 = '" & PI_Joken.HinKbn4 & "' AND ")
        If PI_Joken.HinKbn5 <> "" Then SbSQL.AppendLine(" HN.HIN_KBN5 = '" & PI_Joken.HinKbn5 & "' AND ")

        '品分類
        If PI_Joken.HinBnrCd1 <> "" Then SbSQL.AppendLine("HN.HIN_BNR_CD1 = '" & PI_Joken.HinBnrCd1 & "' AND ")
        ' The six product classification codes map one to one onto HIN_BNR_CD1 to HIN_BNR_CD6.
        If PI_Joken.HinBnrCd2 <> "" Then SbSQL.AppendLine("HN.HIN_BNR_CD2 = '" & PI_Joken.HinBnrCd2 & "' AND ")
        If PI_Joken.HinBnrCd3 <> "" Then SbSQL.AppendLine("HN.HIN_BNR_CD3 = '" & PI_Joken.HinBnrCd3 & "' AND ")
        If PI_Joken.HinBnrCd4 <> "" Then SbSQL.AppendLine("HN.HIN_BNR_CD4 = '" & PI_Joken.HinBnrCd4 & "' AND ")
        If PI_Joken.HinBnrCd5 <> "" Then SbSQL.AppendLine("HN.HIN_BNR_CD5 = '" & PI_Joken.HinBnrCd5 & "' AND ")
        If PI_Joken.HinBnrCd6 <> "" Then SbSQL.AppendLine("HN.HIN_BNR_CD6 = '" & PI_Joken.HinBnrCd6 & "' AND ")

        ' When ZeiKomi is False, every row whose slip kind has ZEIDEN_FL = 1 is dropped. When it
        ' is True and the method is Gyou, only those ZEIDEN_FL = 1 rows whose line ZEIOFF and ZEI
        ' are both 0 are dropped. Any other method adds no tax condition.
        If PI_Joken.ZeiKomi = False Then
            SbSQL.AppendLine(" NOT DN.ZEIDEN_FL = " & 1 & " AND ")
        Else
            If PI_Joken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou Then

                SbSQL.AppendLine(" NOT (DN.ZEIDEN_FL = " & 1 & " AND JB.ZEIOFF = 0 AND JB.ZEI = 0 ) AND ")

            End If
        End If

        Return SbSQL.ToString

    End Function

    ''' <summary>
    ''' 条件に使うテーブルのジョインSQL部文字列の作成
    ''' </summary>
    ''' <param name="PI_Joken"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeJoinTblSQL(ByRef PI_Joken As Joken) As String

        ' The return value is set through the function name. The full text is assigned at the end.
        MakeJoinTblSQL = ""

        Dim SbSQL As New System.Text.StringBuilder

        ' Starts directly with the base table and no FROM keyword. The caller writes FROM and can
        ' place this text right after it.
        SbSQL.AppendLine("D06_JYU_HD AS JH ")
        SbSQL.AppendLine("INNER JOIN D07_JYU_BD AS JB ON " &
                         " JB.JDATA_NO = JH.JDATA_NO AND " &
                         "JB.KAISYA_CD = JH.KAISYA_CD ")
        ' The customer and slip-kind joins are INNER, so order lines without a matching customer
        ' or slip-kind row drop out of every result.
        SbSQL.AppendLine("INNER JOIN M32_TOKSK AS TK ON " &
                         " TK.TOKSK_CD = JH.TOKSK_CD AND " &
                         "TK.KAISYA_CD = JH.KAISYA_CD ")
        SbSQL.AppendLine("INNER JOIN C06_DENKU AS DN ON " &
                         " DN.DENKU_CD = JB.DENKU_CD AND " &
                         "DN.KAISYA_CD = JB.KAISYA_CD ")

        ' This text is appended right after the DN join, so it extends that join's ON clause.
        ' Because the join is INNER, rows whose slip kind has ZEIDEN_FL other than 0 are removed.
        ' Putting any other join between the two would attach the condition to the wrong table.
        If PI_Joken.NouhinState = enmJokenNouhin.Zan Or PI_Joken.NouhinState = enmJokenNouhin.Sumi Or PI_Joken.ZeiKomi = False Then
            SbSQL.AppendLine(" AND DN.ZEIDEN_FL = " & 0 & " ")
        End If

        ' The JS work table is joined when outstanding amounts are needed. It holds only rows that
        ' MakeWkTbl_Syukka wrote for this terminal and company, so that method must run first in
        ' the same session. Otherwise every JS column comes back null.
        If PI_Joken.NouhinState = enmJokenNouhin.Zan Or PI_Joken.NeedZanSyukei = True Then
            SbSQL.AppendLine("LEFT JOIN WLU06_JYUTYU_SYUKKA AS JS ON ")
            ' The ON clause continues across several AppendLine calls. The trailing AND on this
            ' line links it to the terminal and company conditions on the next one.
            SbSQL.AppendLine(" JS.JDATA_NO = JB.JDATA_NO AND " &
                             "JS.JMEI_SEQ = JB.JMEI_SEQ AND ")
            SbSQL.AppendLine(" JS.TANID = '" & gstrTanmatu & "' AND " &
                             "JS.KAISYA_CD = '" & gstrKaiCd & "' ")
        End If

        SbSQL.AppendLine("LEFT JOIN M29_TANTO AS TN ON " &
                         "TN.TAN_CD = JH.TAN_CD AND " &
                         "TN.KAISYA_CD = JH.KAISYA_CD ")
        ' This second customer join reads the customer master for JH.SEQSK_CD. Its company
        ' condition comes from gstrKaiCd rather than from the header row.
        SbSQL.AppendLine("LEFT JOIN M32_TOKSK AS SEQ ON " &
                         "SEQ.TOKSK_CD = JH.SEQSK_CD AND " &
                         "SEQ.KAISYA_CD = '" & gstrKaiCd & "' ")
        SbSQL.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON " &
                         "JG.JIGYOU_CD = JH.JIGYOU_CD AND " &
                         "JG.KAISYA_CD = '" & gstrKaiCd & "' ")
        SbSQL.AppendLine("LEFT JOIN M33_NOUNYUSAKI AS NN ON " &
                         "NN.NOUNYU_CD = JH.NOUNYU_CD AND " &
                         "NN.KAISYA_CD = JH.KAISYA_CD ")
        SbSQL.AppendLine("LEFT JOIN M27_TIKU AS TI ON " &
                         " TI.TIKU_CD = JH.TIKU_CD AND " &
                         "TI.KAISYA_CD = JH.KAISYA_CD ")

        SbSQL.AppendLine("LEFT JOIN M62_HIN_SYU AS HNS ON " &
                         " HNS.HIN_SYU_CD = JB.HIN_SYU_CD AND " &
                         "HNS.KAISYA_CD = JB.KAISYA_CD ")
        SbSQL.AppendLine("LEFT JOIN M50_SOUKO AS SO ON " &
                         " SO.SOUKO_CD = JB.SOUKO_CD AND " &
                         "SO.KAISYA_CD = JB.KAISYA_CD ")
        SbSQL.AppendLine("LEFT JOIN M42_SIRSK AS SK ON " &
                         " SK.SIRSK_CD = JB.SIRSK_CD AND " &
                         "SK.KAISYA_CD = JB.KAISYA_CD ")

        SbSQL.AppendLine("LEFT JOIN M52_HIN AS HN ON " &
                         " HN.HIN_CD = JB.HIN_CD AND " &
                         "HN.KAISYA_CD = JB.KAISYA_CD ")
        SbSQL.AppendLine("LEFT JOIN M11_KOUSYU AS KS ON " &
                         " KS.KOUSYU_CD = HN.KOUSYU_CD AND " &
                         "KS.KAISYA_CD = HN.KAISYA_CD ")

        ' The same classification table is joined six times. HIN_BNR_KBN '1' to '6' picks which
        ' classification level each alias reads, matched against the product's code for that
        ' level.
        SbSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB1 ON " &
                         " HNB1.HIN_BNR_KBN = '1' AND " &
                         " HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND " &
                         "HNB1.KAISYA_CD = HN.KAISYA_CD ")
        SbSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB2 ON " &
                         " HNB2.HIN_BNR_KBN = '2' AND " &
                         " HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND " &
                         "HNB2.KAISYA_CD = HN.KAISYA_CD ")
        SbSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB3 ON " &
                         " HNB3.HIN_BNR_KBN = '3' AND " &
                         " HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND " &
                         "HNB3.KAISYA_CD = HN.KAISYA_CD ")
        SbSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB4 ON " &
                         " HNB4.HIN_BNR_KBN = '4' AND " &
                         " HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 AND " &
                         "HNB4.KAISYA_CD = HN.KAISYA_CD ")
        SbSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB5 ON " &
                         " HNB5.HIN_BNR_KBN = '5' AND " &
                         " HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 AND " &
                         "HNB5.KAISYA_CD = HN.KAISYA_CD ")
        SbSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB6 ON " &
                         " HNB6.HIN_BNR_KBN = '6' AND " &
                         " HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 AND " &
                         "HNB6.KAISYA_CD = HN.KAISYA_CD ")

        SbSQL.AppendLine("LEFT JOIN M31_TOKSK_BNR AS TKB ON " &
                         " TKB.TOKSK_BNR_CD = TK.TOKSK_BNR_CD AND " &
                         "TKB.KAISYA_CD = '" & gstrKaiCd & "' ")
        SbSQL.AppendLine("LEFT JOIN M29_TANTO AS TokTN ON " &
                         "TokTN.TAN_CD = TK.EIG_TNT_CD AND " &
                         "TokTN.KAISYA_CD = TK.KAISYA_CD ")

        ' Looks up the tax header by the line's KAZEI_CD with ZEIBUN fixed at 1. No company
        ' condition is applied to this join.
        SbSQL.AppendLine("LEFT JOIN M01_KAZEI_HD AS KZ ON " &
                         " KZ.ZEIBUN = 1 AND " &
                         "KZ.KAZEI = JB.KAZEI_CD ")

        MakeJoinTblSQL = SbSQL.ToString

    End Function

    ''' <summary>
    ''' 出荷集計用ワークテーブルの作成
    ''' </summary>
    ''' <param name="PI_Joken"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeWkTbl_Syukka(ByRef PI_Joken As Joken, ByRef PO_ErrMsg As String) As Integer

        Dim SbSQL As New System.Text.StringBuilder

        ' -255 is returned on every failure path, including a caught exception. 0 is set only
        ' after both statements succeed.
        MakeWkTbl_Syukka = -255

        Try
            PO_ErrMsg = ""

            'まずはワークデータを一掃
            '--------------------------------------------------------------------------------------------
            SbSQL.AppendLine("DELETE FROM WLU06_JYUTYU_SYUKKA WHERE")
            ' Only this terminal's rows for this company are deleted, so work rows written by
            ' other terminals stay in place.
            SbSQL.AppendLine(" TANID = '" & gstrTanmatu & "' AND ")
            SbSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            ' RunSql returning a negative value counts as failure. The message is returned through
            ' PO_ErrMsg.
            If gcnnMain.RunSql(SbSQL.ToString, 0) < 0 Then
                PO_ErrMsg = "受注出荷集計ワークの削除に失敗しました"
                Exit Function
            End If
            '--------------------------------------------------------------------------------------------

            'データを作成
            '--------------------------------------------------------------------------------------------
            SbSQL.Length = 0
            ' Writes one row per order line, holding the shipped quantity, count, weight and
            ' amount summed over all of that line's shipment records.
            SbSQL.AppendLine("INSERT INTO WLU06_JYUTYU_SYUKKA (")
            SbSQL.AppendLine(" TANID, KAISYA_CD, ")
            SbSQL.AppendLine(" JDATA_NO, ")
            SbSQL.AppendLine(" JMEI_SEQ, ")
            SbSQL.AppendLine(" URI_SUR, ")
            SbSQL.AppendLine(" URI_INSU, ")
            SbSQL.AppendLine(" URI_JUR, ")
            SbSQL.AppendLine(" URI_KIN ")
            SbSQL.AppendLine(" ) ")
            SbSQL.AppendLine(" SELECT ")
            SbSQL.AppendLine(" '" & gstrTanmatu & "', ")
            SbSQL.AppendLine(" '" & gstrKaiCd & "', ")
            SbSQL.AppendLine(" JS.JDATA_NO, ")
            SbSQL.AppendLine(" JS.JMEI_SEQ, ")
            SbSQL.AppendLine(" SUM(JS.URI_SUR), ")
            SbSQL.AppendLine(" SUM(JS.URI_INSU), ")
            SbSQL.AppendLine(" SUM(JS.URI_JUR), ")
            SbSQL.AppendLine(" SUM(JS.URI_KIN) ")

            SbSQL.AppendLine("FROM")

            SbSQL.AppendLine("D08_JYU_SYUKKA AS JS ")

            ' Joins back to the order line, header, customer, slip kind, product, kousyu and
            ' customer sales person. These supply every alias that MakeJokenSQL can reference, so
            ' the same search conditions can restrict which shipments are summed.
            SbSQL.AppendLine("INNER JOIN D07_JYU_BD AS JB ON " &
                             " JB.JDATA_NO = JS.JDATA_NO AND " &
                             " JB.JMEI_SEQ = JS.JMEI_SEQ AND " &
                             " JB.KAISYA_CD = '" & gstrKaiCd & "' ")
            SbSQL.AppendLine("INNER JOIN D06_JYU_HD AS JH ON " &
                             " JH.JDATA_NO = JB.JDATA_NO AND " &
                             " JH.KAISYA_CD = '" & gstrKaiCd & "' ")


            SbSQL.AppendLine("INNER JOIN M32_TOKSK AS TK ON " &
                             " TK.TOKSK_CD = JH.TOKSK_CD AND " &
                             "TK.KAISYA_CD = JH.KAISYA_CD ")
            SbSQL.AppendLine("INNER JOIN C06_DENKU AS DN ON " &
                             " DN.DENKU_CD = JB.DENKU_CD AND " &
                             "DN.KAISYA_CD = JB.KAISYA_CD ")
            SbSQL.AppendLine("LEFT JOIN M52_HIN AS HN ON " &
                             " HN.HIN_CD = JB.HIN_CD AND " &
                             "HN.KAISYA_CD = JB.KAISYA_CD ")
            SbSQL.AppendLine("LEFT JOIN M11_KOUSYU AS KS ON " &
                             " KS.KOUSYU_CD = HN.KOUSYU_CD AND " &
                             "KS.KAISYA_CD = HN.KAISYA_CD ")
            SbSQL.AppendLine(" LEFT JOIN M29_TANTO AS TokTN ON")
            SbSQL.AppendLine(" TokTN.TAN_CD = TK.EIG_TNT_CD AND TokTN.KAISYA_CD = TK.KAISYA_CD ")


            ' MakeJokenSQL leaves a trailing " AND ". The company condition on the next line
            ' completes the expression, and it is valid even when the fragment is empty.
            SbSQL.AppendLine("WHERE " & MakeJokenSQL(PI_Joken))
            SbSQL.AppendLine(" JS.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' Grouping by order number and line sequence gives the same key that MakeJoinTblSQL
            ' uses to LEFT JOIN this table.
            SbSQL.AppendLine("GROUP BY JS.JDATA_NO, JS.JMEI_SEQ ")

            If gcnnMain.RunSql(SbSQL.ToString, 0) < 0 Then
                PO_ErrMsg = "受注出荷集計ワークの更新に失敗しました"
                Exit Function
            End If

            '--------------------------------------------------------------------------------------------


            MakeWkTbl_Syukka = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            ' Frame 0 of a new stack trace is this method, so the message names its type and
            ' method after the exception text.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try

    End Function

End Module
