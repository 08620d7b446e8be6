Imports System.Text

Partial Module CellDefinitions

    ''' <summary>
    ''' WHERE句の作成
    ''' </summary>
    ''' <param name="PI_Joken">作成条件を格納した、Joken構造体変数</param>
    Public Function MakeJokenSQL(ByRef PI_Joken As Joken) As String

        Dim sbRet As New StringBuilder

        ' Every fragment appended from here on ends in " AND " followed by a line break, so the
        ' result is either empty or ends in an open AND that the caller must follow with another
        ' term or strip. The date ranges are inclusive at both ends. These date values are not
        ' trimmed, so a value of only spaces still adds a condition.
        If PI_Joken.DenYmdFr <> "" Then
            sbRet.AppendLine("H.DEN_YMD >= '" & Com06.Com06_ForSql(PI_Joken.DenYmdFr, False) & "' AND ")
        End If
        If PI_Joken.DenYmdTo <> "" Then
            sbRet.AppendLine("H.DEN_YMD <= '" & Com06.Com06_ForSql(PI_Joken.DenYmdTo, False) & "' AND ")
        End If
        If PI_Joken.YoteiYmdFr <> "" Then
            sbRet.AppendLine("H.YOTEI_YMD >= '" & Com06.Com06_ForSql(PI_Joken.YoteiYmdFr, False) & "' AND ")
        End If
        If PI_Joken.YoteiYmdTo <> "" Then
            sbRet.AppendLine("H.YOTEI_YMD <= '" & Com06.Com06_ForSql(PI_Joken.YoteiYmdTo, False) & "' AND ")
        End If
        If PI_Joken.StartYmdFr <> "" Then
            sbRet.AppendLine("H.START_YMD >= '" & Com06.Com06_ForSql(PI_Joken.StartYmdFr, False) & "' AND ")
        End If
        If PI_Joken.StartYmdTo <> "" Then
            sbRet.AppendLine("H.START_YMD <= '" & Com06.Com06_ForSql(PI_Joken.StartYmdTo, False) & "' AND ")
        End If
        If PI_Joken.EndYmdFr <> "" Then
            sbRet.AppendLine("H.END_YMD >= '" & Com06.Com06_ForSql(PI_Joken.EndYmdFr, False) & "' AND ")
        End If
        If PI_Joken.EndYmdTo <> "" Then
            sbRet.AppendLine("H.END_YMD <= '" & Com06.Com06_ForSql(PI_Joken.EndYmdTo, False) & "' AND ")
        End If


        ' Nothing is added when all three state flags are True, since every state would be
        ' accepted anyway. A clause is built only when at least one flag is off.
        If PI_Joken.PrdState_Mi = False _
            Or PI_Joken.PrdState_Start = False Or PI_Joken.PrdState_Finish = False Then

            ' The list holds one equality term for each state flag that is True, in the order Mi,
            ' Start, Finish.
            Dim lstWhere As New List(Of String)

            If PI_Joken.PrdState_Mi = True Then
                lstWhere.Add("H.PRD_STATE = " & FKDef.genmPrdState.Mi)
            End If
            If PI_Joken.PrdState_Start = True Then
                lstWhere.Add("H.PRD_STATE = " & FKDef.genmPrdState.Start)
            End If
            If PI_Joken.PrdState_Finish = True Then
                lstWhere.Add("H.PRD_STATE = " & FKDef.genmPrdState.Finish)
            End If

            ' With one term, no parentheses are needed. When all three flags are False, the list
            ' is empty and control falls to the Else branch. Its loop runs from 0 to -1, so it
            ' appends nothing, and no state is filtered at all, the same as when all three are
            ' True.
            If lstWhere.Count = 1 Then
                'リスト数1の場合は、(, OR, )が付かないので、そのままAND追加
                sbRet.AppendLine(lstWhere(0) & " AND ")
            Else
                'リスト数が2の場合は、i=0の時の"("
                'i=1の時の")"、"OR"が入る
                For i As Integer = 0 To lstWhere.Count - 1
                    ' For two terms, i=0 opens "(" and i=1 closes with ") AND". For three, Mi and
                    ' Finish take the first and last branches and Start takes the middle one,
                    ' giving "(H.PRD_STATE = Mi OR H.PRD_STATE = Start OR H.PRD_STATE = Finish)
                    ' AND".
                    If i = 0 Then
                        sbRet.Append("(" & lstWhere(i) & " ")
                    ElseIf i = lstWhere.Count - 1 Then
                        sbRet.AppendLine(" OR " & lstWhere(i) & ") AND  ")
                    Else
                        sbRet.Append(" OR " & lstWhere(i) & "  ")
                    End If
                Next

            End If
        End If

        ' The 伝票No range filters H.DATA_NO as a number. ToSqlNumber throws ArgumentException on
        ' any text that does not parse, and nothing in this method catches it.
        If Trim(PI_Joken.DenNoFr) <> "" Then
            sbRet.AppendLine("H.DATA_NO >= " & ToSqlNumber(PI_Joken.DenNoFr) & " AND ")
        End If
        If Trim(PI_Joken.DenNoTo) <> "" Then
            sbRet.AppendLine("H.DATA_NO <= " & ToSqlNumber(PI_Joken.DenNoTo) & " AND ")
        End If

        ' The 受注No range is compared against quoted literals, unlike the numeric 伝票No range above.
        If Trim(PI_Joken.JyuNoFr) <> "" Then
            sbRet.AppendLine("H.JYU_NO >= '" & Com06.Com06_ForSql(PI_Joken.JyuNoFr, False) & "' AND ")
        End If
        If Trim(PI_Joken.JyuNoTo) <> "" Then
            sbRet.AppendLine("H.JYU_NO <= '" & Com06.Com06_ForSql(PI_Joken.JyuNoTo, False) & "' AND ")
        End If

        If PI_Joken.KanseihinCd <> "" Then
            sbRet.AppendLine("H.KANSEIHIN_CD = '" & PI_Joken.KanseihinCd & "' AND ")
        End If
        If PI_Joken.KanseihinNm_Like <> "" Then
            ' Both sides go through LOWER, and the pattern is wrapped in %, so this is a
            ' case-insensitive contains match: "abc" matches "XABCY". The N prefix makes the
            ' literal a Unicode string.
            sbRet.AppendLine("(LOWER(KanHN.HIN_NM) LIKE LOWER(N'%" & Com06.Com06_ForSql(PI_Joken.KanseihinNm_Like, False) & "%')) AND ")
        End If
        ' 2014.07.16 INS START
        If PI_Joken.Hd_LotNo_Like <> "" Then
            ' The same contains match as the name filters, but on the finished-goods LOT number
            ' and without the N prefix.
            sbRet.AppendLine("(LOWER(H.LOT_NO) LIKE LOWER('%" & Com06.Com06_ForSql(PI_Joken.Hd_LotNo_Like, False) & "%')) AND ")
        End If
        ' 2014.07.16 INS End

        If PI_Joken.Hd_Sunpou_1 <> "" Then
            ' The four finished-goods dimension filters are exact matches on quoted text, not
            ' ranges.
            sbRet.AppendLine("H.SUNPOU_1 = '" & Com06.Com06_ForSql(PI_Joken.Hd_Sunpou_1, False) & "' AND ")
        End If

        If PI_Joken.Hd_Sunpou_2 <> "" Then
            sbRet.AppendLine("H.SUNPOU_2 = '" & Com06.Com06_ForSql(PI_Joken.Hd_Sunpou_2, False) & "' AND ")
        End If

        If PI_Joken.Hd_Sunpou_3 <> "" Then
            sbRet.AppendLine("H.SUNPOU_3 = '" & Com06.Com06_ForSql(PI_Joken.Hd_Sunpou_3, False) & "' AND ")
        End If

        If PI_Joken.Hd_Sunpou_4 <> "" Then
            sbRet.AppendLine("H.SUNPOU_4 = '" & Com06.Com06_ForSql(PI_Joken.Hd_Sunpou_4, False) & "' AND ")
        End If

        '事業所コード

        If PI_Joken.JigyouCd <> "" Then
            ' The 事業所, 部課, 担当 and 倉庫 filters compare codes for exact equality against the header
            ' columns.
            sbRet.AppendLine("H.JIGYOU_CD = '" & PI_Joken.JigyouCd & "' AND ")
        End If

        '部課コード
        If PI_Joken.BukaCd <> "" Then
            sbRet.AppendLine("H.BUKA_CD = '" & PI_Joken.BukaCd & "' AND ")
        End If

        '担当コード
        If PI_Joken.TanCd <> "" Then
            sbRet.AppendLine("H.TAN_CD = '" & PI_Joken.TanCd & "' AND ")
        End If

        '倉庫コード
        If PI_Joken.Hd_SoukoCd <> "" Then
            sbRet.AppendLine("H.SOUKO_CD = '" & PI_Joken.Hd_SoukoCd & "' AND ")
        End If

        'メモ
        If PI_Joken.Memo_Like <> "" Then
            ' The メモ filter is the same case-insensitive contains match as the item-name filter.
            sbRet.AppendLine("(LOWER(H.MEMO) LIKE LOWER(N'%" & Com06.Com06_ForSql(PI_Joken.Memo_Like, False) & "%')) AND ")
        End If

        ' Header quantity, weight, unit-price and amount filters are inclusive numeric ranges. The
        ' emptiness test here is done before trimming, so a value of only spaces passes it, and
        ' ToSqlNumber then throws.
        If PI_Joken.Hd_InsuFr <> "" Then
            sbRet.AppendLine("H.INSU >= " & ToSqlNumber(PI_Joken.Hd_InsuFr) & " AND ")
        End If
        If PI_Joken.Hd_InsuTo <> "" Then
            sbRet.AppendLine("H.INSU <= " & ToSqlNumber(PI_Joken.Hd_InsuTo) & " AND ")
        End If
        If PI_Joken.Hd_JurFr <> "" Then
            sbRet.AppendLine("H.JUR >= " & ToSqlNumber(PI_Joken.Hd_JurFr) & " AND ")
        End If
        If PI_Joken.Hd_JurTo <> "" Then
            sbRet.AppendLine("H.JUR <= " & ToSqlNumber(PI_Joken.Hd_JurTo) & " AND ")
        End If
        ' The 員数単価 range binds H.SUR_TANKA, not a column named for 員数.
        If PI_Joken.Hd_InsuTankaFr <> "" Then
            sbRet.AppendLine("H.SUR_TANKA >= " & ToSqlNumber(PI_Joken.Hd_InsuTankaFr) & " AND ")
        End If
        If PI_Joken.Hd_InsuTankaTo <> "" Then
            sbRet.AppendLine("H.SUR_TANKA <= " & ToSqlNumber(PI_Joken.Hd_InsuTankaTo) & " AND ")
        End If
        If PI_Joken.Hd_JurTankaFr <> "" Then
            sbRet.AppendLine("H.JUR_TANKA >= " & ToSqlNumber(PI_Joken.Hd_JurTankaFr) & " AND ")
        End If
        If PI_Joken.Hd_JurTankaTo <> "" Then
            sbRet.AppendLine("H.JUR_TANKA <= " & ToSqlNumber(PI_Joken.Hd_JurTankaTo) & " AND ")
        End If
        '金額
        If PI_Joken.Hd_KinFr <> "" Then
            sbRet.AppendLine("H.KIN >= " & ToSqlNumber(PI_Joken.Hd_KinFr) & " AND ")
        End If
        If PI_Joken.Hd_KinTo <> "" Then
            sbRet.AppendLine("H.KIN <= " & ToSqlNumber(PI_Joken.Hd_KinTo) & " AND ")
        End If

        ' The input-person filter binds H.INPMAN.
        If PI_Joken.InpmanCd <> "" Then
            sbRet.AppendLine("H.INPMAN = '" & PI_Joken.InpmanCd & "' AND ")
        End If
        If PI_Joken.ChgYmdFr <> "" Then
            ' CHG_YMD holds a time of day, so the lower bound starts at 00:00:00 of the Fr day.
            ' Com06_DayFmt reshapes the input before the time is appended.
            sbRet.AppendLine("H.CHG_YMD >= '" & Com06.Com06_ForSql(Com06.Com06_DayFmt(PI_Joken.ChgYmdFr), False) & " 00:00:00' AND ")
        End If
        If PI_Joken.ChgYmdTo <> "" Then
            ' The upper bound is 23:59:59 of the To day, so changes made at any time during that
            ' last day are included.
            sbRet.AppendLine("H.CHG_YMD <= '" & Com06.Com06_ForSql(Com06.Com06_DayFmt(PI_Joken.ChgYmdTo), False) & " 23:59:59' AND ")
        End If

        ' 材料抽出の場合
        If PI_Joken.GokeiType <> CellDefinitions.enmGokeiType.Kansei Then

            ' The line-level filters on alias B (item, LOT, the 構/材/入 groups, supplier, type,
            ' remarks, mark) are added only when GokeiType is not Kansei. In Kansei mode, these
            ' condition fields are ignored even when they are filled in.
            If PI_Joken.HinCd <> "" Then
                ' Exact match on the line's item code. The name and KIKAKU filters below use
                ' contains matches instead.
                sbRet.AppendLine("B.HIN_CD = '" & PI_Joken.HinCd & "' AND ")
            End If

            If PI_Joken.Hinmei_Like <> "" Then
                sbRet.AppendLine("(LOWER(B.HIN_NM1) LIKE LOWER(N'%" & Com06.Com06_ForSql(PI_Joken.Hinmei_Like, False) & "%')) AND ")
            End If

            If PI_Joken.HinNm2_Like <> "" Then
                sbRet.AppendLine("(LOWER(B.KIKAKU) LIKE LOWER(N'%" & Com06.Com06_ForSql(PI_Joken.HinNm2_Like, False) & "%')) AND ")
            End If

            If PI_Joken.LotNo_Like <> "" Then
                sbRet.AppendLine("(LOWER(B.LOT_NO) LIKE LOWER('%" & Com06.Com06_ForSql(PI_Joken.LotNo_Like, False) & "%')) AND ")
            End If

            '倉庫コード
            If PI_Joken.K_SoukoCd <> "" Then
                ' Each of the three groups, K_ 構成品, Z_ 材料 and N_ 入荷品, gets the same set of
                ' filters: warehouse code, four exact dimension matches, then inclusive ranges on
                ' 員数, 重量, 単価 and 金額.
                sbRet.AppendLine("B.K_SOUKO_CD = '" & PI_Joken.K_SoukoCd & "' AND ")
            End If
            If PI_Joken.K_Sunpou_1 <> "" Then
                sbRet.AppendLine("B.K_SUNPOU_1 = '" & Com06.Com06_ForSql(PI_Joken.K_Sunpou_1, False) & "' AND ")
            End If
            If PI_Joken.K_Sunpou_2 <> "" Then
                sbRet.AppendLine("B.K_SUNPOU_2 = '" & Com06.Com06_ForSql(PI_Joken.K_Sunpou_2, False) & "' AND ")
            End If
            If PI_Joken.K_Sunpou_3 <> "" Then
                sbRet.AppendLine("B.K_SUNPOU_3 = '" & Com06.Com06_ForSql(PI_Joken.K_Sunpou_3, False) & "' AND ")
            End If
            If PI_Joken.K_Sunpou_4 <> "" Then
                sbRet.AppendLine("B.K_SUNPOU_4 = '" & Com06.Com06_ForSql(PI_Joken.K_Sunpou_4, False) & "' AND ")
            End If

            ' The component quantity ranges go through ToSqlNumber, like the header ranges, so bad
            ' input throws here too.
            If PI_Joken.K_InsuFr <> "" Then
                sbRet.AppendLine("B.K_INSU >= " & ToSqlNumber(PI_Joken.K_InsuFr) & " AND ")
            End If
            If PI_Joken.K_InsuTo <> "" Then
                sbRet.AppendLine("B.K_INSU <= " & ToSqlNumber(PI_Joken.K_InsuTo) & " AND ")
            End If
            If PI_Joken.K_JurFr <> "" Then
                sbRet.AppendLine("B.K_JUR >= " & ToSqlNumber(PI_Joken.K_JurFr) & " AND ")
            End If
            If PI_Joken.K_JurTo <> "" Then
                sbRet.AppendLine("B.K_JUR <= " & ToSqlNumber(PI_Joken.K_JurTo) & " AND ")
            End If
            ' 単価
            If PI_Joken.K_TankaFr <> "" Then
                sbRet.AppendLine("B.K_TANKA >= " & ToSqlNumber(PI_Joken.K_TankaFr) & " AND ")
            End If
            If PI_Joken.K_TankaTo <> "" Then
                sbRet.AppendLine("B.K_TANKA <= " & ToSqlNumber(PI_Joken.K_TankaTo) & " AND ")
            End If
            ' 金額
            If PI_Joken.K_KinFr <> "" Then
                sbRet.AppendLine("B.K_KIN >= " & ToSqlNumber(PI_Joken.K_KinFr) & " AND ")
            End If
            If PI_Joken.K_KinTo <> "" Then
                sbRet.AppendLine("B.K_KIN <= " & ToSqlNumber(PI_Joken.K_KinTo) & " AND ")
            End If

            '倉庫コード
            If PI_Joken.Z_SoukoCd <> "" Then
                ' The material group repeats the component pattern on the Z_ columns.
                sbRet.AppendLine("B.Z_SOUKO_CD = '" & PI_Joken.Z_SoukoCd & "' AND ")
            End If
            If PI_Joken.Z_Sunpou_1 <> "" Then
                sbRet.AppendLine("B.Z_SUNPOU_1 = '" & Com06.Com06_ForSql(PI_Joken.Z_Sunpou_1, False) & "' AND ")
            End If
            If PI_Joken.Z_Sunpou_2 <> "" Then
                sbRet.AppendLine("B.Z_SUNPOU_2 = '" & Com06.Com06_ForSql(PI_Joken.Z_Sunpou_2, False) & "' AND ")
            End If
            If PI_Joken.Z_Sunpou_3 <> "" Then
                sbRet.AppendLine("B.Z_SUNPOU_3 = '" & Com06.Com06_ForSql(PI_Joken.Z_Sunpou_3, False) & "' AND ")
            End If
            If PI_Joken.Z_Sunpou_4 <> "" Then
                sbRet.AppendLine("B.Z_SUNPOU_4 = '" & Com06.Com06_ForSql(PI_Joken.Z_Sunpou_4, False) & "' AND ")
            End If
            If PI_Joken.Z_InsuFr <> "" Then
                sbRet.AppendLine("B.Z_INSU >= " & ToSqlNumber(PI_Joken.Z_InsuFr) & " AND ")
            End If
            If PI_Joken.Z_InsuTo <> "" Then
                sbRet.AppendLine("B.Z_INSU <= " & ToSqlNumber(PI_Joken.Z_InsuTo) & " AND ")
            End If
            If PI_Joken.Z_JurFr <> "" Then
                sbRet.AppendLine("B.Z_JUR >= " & ToSqlNumber(PI_Joken.Z_JurFr) & " AND ")
            End If
            If PI_Joken.Z_JurTo <> "" Then
                sbRet.AppendLine("B.Z_JUR <= " & ToSqlNumber(PI_Joken.Z_JurTo) & " AND ")
            End If
            ' 単価
            If PI_Joken.Z_TankaFr <> "" Then
                sbRet.AppendLine("B.Z_TANKA >= " & ToSqlNumber(PI_Joken.Z_TankaFr) & " AND ")
            End If
            If PI_Joken.Z_TankaTo <> "" Then
                sbRet.AppendLine("B.Z_TANKA <= " & ToSqlNumber(PI_Joken.Z_TankaTo) & " AND ")
            End If
            ' 金額
            If PI_Joken.Z_KinFr <> "" Then
                sbRet.AppendLine("B.Z_KIN >= " & ToSqlNumber(PI_Joken.Z_KinFr) & " AND ")
            End If
            If PI_Joken.Z_KinTo <> "" Then
                sbRet.AppendLine("B.Z_KIN <= " & ToSqlNumber(PI_Joken.Z_KinTo) & " AND ")
            End If

            '倉庫コード
            If PI_Joken.N_SoukoCd <> "" Then
                ' The receipt group repeats the same pattern on the N_ columns.
                sbRet.AppendLine("B.N_SOUKO_CD = '" & PI_Joken.N_SoukoCd & "' AND ")
            End If
            If PI_Joken.N_Sunpou_1 <> "" Then
                sbRet.AppendLine("B.N_SUNPOU_1 = '" & Com06.Com06_ForSql(PI_Joken.N_Sunpou_1, False) & "' AND ")
            End If
            If PI_Joken.N_Sunpou_2 <> "" Then
                sbRet.AppendLine("B.N_SUNPOU_2 = '" & Com06.Com06_ForSql(PI_Joken.N_Sunpou_2, False) & "' AND ")
            End If
            If PI_Joken.N_Sunpou_3 <> "" Then
                sbRet.AppendLine("B.N_SUNPOU_3 = '" & Com06.Com06_ForSql(PI_Joken.N_Sunpou_3, False) & "' AND ")
            End If
            If PI_Joken.N_Sunpou_4 <> "" Then
                sbRet.AppendLine("B.N_SUNPOU_4 = '" & Com06.Com06_ForSql(PI_Joken.N_Sunpou_4, False) & "' AND ")
            End If
            If PI_Joken.N_InsuFr <> "" Then
                sbRet.AppendLine("B.N_INSU >= " & ToSqlNumber(PI_Joken.N_InsuFr) & " AND ")
            End If
            If PI_Joken.N_InsuTo <> "" Then
                sbRet.AppendLine("B.N_INSU <= " & ToSqlNumber(PI_Joken.N_InsuTo) & " AND ")
            End If
            If PI_Joken.N_JurFr <> "" Then
                sbRet.AppendLine("B.N_JUR >= " & ToSqlNumber(PI_Joken.N_JurFr) & " AND ")
            End If
            If PI_Joken.N_JurTo <> "" Then
                sbRet.AppendLine("B.N_JUR <= " & ToSqlNumber(PI_Joken.N_JurTo) & " AND ")
            End If
            ' 単価
            If PI_Joken.N_TankaFr <> "" Then
                sbRet.AppendLine("B.N_TANKA >= " & ToSqlNumber(PI_Joken.N_TankaFr) & " AND ")
            End If
            If PI_Joken.N_TankaTo <> "" Then
                sbRet.AppendLine("B.N_TANKA <= " & ToSqlNumber(PI_Joken.N_TankaTo) & " AND ")
            End If
            ' 金額
            If PI_Joken.N_KinFr <> "" Then
                sbRet.AppendLine("B.N_KIN >= " & ToSqlNumber(PI_Joken.N_KinFr) & " AND ")
            End If
            If PI_Joken.N_KinTo <> "" Then
                sbRet.AppendLine("B.N_KIN <= " & ToSqlNumber(PI_Joken.N_KinTo) & " AND ")
            End If

            '仕入先コード
            If PI_Joken.SirskCd <> "" Then
                ' Exact match on the supplier code.
                sbRet.AppendLine("B.SIRSK_CD = '" & PI_Joken.SirskCd & "' AND ")
            End If

            '品種コード
            If PI_Joken.HinSyuCd <> "" Then
                ' HIN_SYU_CD is compared without quotes, so HinSyuCd goes into the statement as it
                ' stands, as a bare value.
                sbRet.AppendLine("B.HIN_SYU_CD = " & PI_Joken.HinSyuCd & " AND ")
            End If

            '備考
            If PI_Joken.Bikou_Like <> "" Then
                ' Contains match on remarks. It is not wrapped in parentheses, unlike the other
                ' LIKE terms, but it is still a single term before its AND.
                sbRet.AppendLine("LOWER(B.BIKOU) LIKE LOWER(N'%" & Com06.Com06_ForSql(PI_Joken.Bikou_Like, False) & "%') AND ")
            End If

            'チェックマーク
            If PI_Joken.Mark <> "" Then
                ' CHECK_MK is also compared without quotes or ToSqlNumber.
                sbRet.AppendLine("B.CHECK_MK = " & PI_Joken.Mark & " AND ")
            End If

        End If

        ' The KanHN item-classification filters apply in every GokeiType mode, because they sit
        ' outside the material block.
        If PI_Joken.HinKbn1 <> "" Then
            sbRet.AppendLine("KanHN.HIN_KBN1 = '" & PI_Joken.HinKbn1 & "' AND ")
        End If
        If PI_Joken.HinKbn2 <> "" Then
            sbRet.AppendLine("KanHN.HIN_KBN2 = '" & PI_Joken.HinKbn2 & "' AND ")
        End If
        If PI_Joken.HinKbn3 <> "" Then
            sbRet.AppendLine("KanHN.HIN_KBN3 = '" & PI_Joken.HinKbn3 & "' AND ")
        End If
        If PI_Joken.HinKbn4 <> "" Then
            sbRet.AppendLine("KanHN.HIN_KBN4 = '" & PI_Joken.HinKbn4 & "' AND ")
        End If
        If PI_Joken.HinKbn5 <> "" Then
            sbRet.AppendLine("KanHN.HIN_KBN5 = '" & PI_Joken.HinKbn5 & "' AND ")
        End If

        ' Category codes 1 to 6 are exact matches on the finished item's HIN_BNR_CD columns.
        If PI_Joken.HinBnrCd1 <> "" Then
            sbRet.AppendLine("KanHN.HIN_BNR_CD1 = '" & PI_Joken.HinBnrCd1 & "' AND ")
        End If
        If PI_Joken.HinBnrCd2 <> "" Then
            sbRet.AppendLine("KanHN.HIN_BNR_CD2 = '" & PI_Joken.HinBnrCd2 & "' AND ")
        End If
        If PI_Joken.HinBnrCd3 <> "" Then
            sbRet.AppendLine("KanHN.HIN_BNR_CD3 = '" & PI_Joken.HinBnrCd3 & "' AND ")
        End If
        If PI_Joken.HinBnrCd4 <> "" Then
            sbRet.AppendLine("KanHN.HIN_BNR_CD4 = '" & PI_Joken.HinBnrCd4 & "' AND ")
        End If
        If PI_Joken.HinBnrCd5 <> "" Then
            sbRet.AppendLine("KanHN.HIN_BNR_CD5 = '" & PI_Joken.HinBnrCd5 & "' AND ")
        End If
        If PI_Joken.HinBnrCd6 <> "" Then
            sbRet.AppendLine("KanHN.HIN_BNR_CD6 = '" & PI_Joken.HinBnrCd6 & "' AND ")
        End If

        '工種コード
        If PI_Joken.KousyuCd <> "" Then
            ' The 工種 and 形状 codes are matched exactly on the finished item, in every mode.
            sbRet.AppendLine("KanHN.KOUSYU_CD = '" & PI_Joken.KousyuCd & "' AND ")
        End If

        '形状コード
        If PI_Joken.KeijouCd <> "" Then
            sbRet.AppendLine("KanHN.KEIJOU_CD = '" & PI_Joken.KeijouCd & "' AND ")
        End If

        ' Returns an empty string when no condition is set. Otherwise, the string is the
        ' AND-joined terms with their trailing AND.
        Return sbRet.ToString()

    End Function

    ''' <summary>
    ''' Turns user text into a numeric literal with no quotes. The value is trimmed, then parsed
    ''' with NumberStyles.Number under InvariantCulture, which accepts a sign, a decimal point and
    ''' thousands separators but no exponent or currency symbol.
    ''' </summary>
    Private Function ToSqlNumber(ByVal PI_Val As String) As String
        Dim dVal As Decimal
        ' Any parse failure, including empty text after trimming, raises ArgumentException. That
        ' exception propagates out through MakeJokenSQL to its caller.
        If Not Decimal.TryParse(Trim(PI_Val), System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture, dVal) Then
            Throw New ArgumentException("数値ではありません。")
        End If
        ' Invariant formatting always writes "." and no grouping, and Decimal keeps the scale it
        ' was given: "1,234.50" becomes 1234.50 and " -5 " becomes -5.
        Return dVal.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

End Module
