' Reads M32_TOKSK rows for a single code and inserts a new row through a chain of helper calls.
' FncMakeSqlRead turns the conditions held in the shared field m_Joken into one SELECT string, so
' each reader here first resets and fills m_Joken and only then calls it. GetOneToksk keeps the
' row it finds in m_myData and the row named by that row's SEQSK_CD in m_myOya. GetOneToksk_Imp
' hands its row back through PO_Data and does not assign those two fields. FncInsert checks
' permission, runs its helper steps in a fixed order and, when allowed to, wraps them in its own
' transaction that it rolls back on failure.
Partial Public Class CLS_M32_Toksk


    ''' <summary>
    ''' Builds the read query as literal text from m_Joken, so callers must fill m_Joken before
    ''' calling. The inner query S1 holds the filtered TK rows plus looked-up names. The outer query
    ''' adds OYA_-prefixed columns from the row that SEQSK_CD points to and sorts by code.
    ''' </summary>
    Private Function FncMakeSqlRead() As String

        Dim strSQL As New System.Text.StringBuilder

        strSQL.Length = 0
        strSQL.AppendLine("SELECT ")
        strSQL.AppendLine(" S1.*, ")
        ' Each TK2 column is wrapped in IsNull, so a row whose SEQSK_CD matches nothing still
        ' returns '' or 0 rather than NULL. SEQSK_RM comes from TK2.TOKSK_RM, so when SEQSK_CD
        ' names the row itself, its own TOKSK_RM appears here.
        strSQL.AppendLine(" IsNull(TK2.TOKSK_RM, '') AS SEQSK_RM, ")
        strSQL.AppendLine(" IsNull(TK2.SEK_PRN_FL, 0) AS OYA_SEK_PRN_FL, ")
        strSQL.AppendLine(" IsNull(TK2.KEIZOKU_YMD, '') AS OYA_KEIZOKU_YMD, ")
        strSQL.AppendLine(" IsNull(TK2.KEIZOKU_TIME, '') AS OYA_KEIZOKU_TIME, ")
        strSQL.AppendLine(" IsNull(TK2.SEIQ_SIM_YMD, '') AS OYA_SEIQ_SIM_YMD, ")
        strSQL.AppendLine(" IsNull(TK2.SIME_TIME, '') AS OYA_SIME_TIME, ")
        strSQL.AppendLine(" IsNull(TK2.SEIQ_KAKUTEI_YMD, '') AS OYA_SEIQ_KAKUTEI_YMD, ")
        strSQL.AppendLine(" IsNull(TK2.KAKUTEI_TIME, '') AS OYA_KAKUTEI_TIME, ")
        strSQL.AppendLine(" IsNull(TK2.SEIQ_FL, 0) AS OYA_SEIQ_FL ")
        strSQL.AppendLine("FROM ( ")
        strSQL.AppendLine("SELECT ")
        strSQL.AppendLine(" TK.* , ")
        ' Every looked-up name comes from a LEFT JOIN and is defaulted with IsNull. A blank or
        ' unmatched code therefore keeps the TK row and yields '' (or 0 for KOZA_SYU) instead of
        ' dropping the row.
        strSQL.AppendLine(" IsNull(TN.TAN_RM, '') AS EIG_TNT_RM, ")
        strSQL.AppendLine(" IsNull(JG.JIGYOU_RM, '') AS JIGYOU_RM, ")
        strSQL.AppendLine(" IsNull(TKB.TOKSK_BNR_NM, '') AS TOKSK_BNR_NM, ")
        strSQL.AppendLine(" IsNull(KS_TUDO.KAISYU_NM, '') AS KAISYU_NM_TUDO, ")
        strSQL.AppendLine(" IsNull(KS1.KAISYU_NM, '') AS KAISYU_NM1, ")
        strSQL.AppendLine(" IsNull(KS_C.KAISYU_NM, '') AS CHUKET_KAISYU_NM, ")
        strSQL.AppendLine(" IsNull(KS_H.KAISYU_NM, '') AS HONKET_KAISYU_NM, ")
        strSQL.AppendLine(" IsNull(KZ.KOZA_NM, '') AS KOZA_NM, ")
        strSQL.AppendLine(" IsNull(KZ.KOZA_SYU, 0) AS KOZA_SYU, ")
        strSQL.AppendLine(" IsNull(SK.SIRSK_RM, '') AS SOUSAI_SIRSK_RM, ")
        strSQL.AppendLine(" IsNull(TA.TAN_NM, '') AS INPMAN_NM ")

        strSQL.AppendLine("FROM ")
        strSQL.AppendLine(" M32_TOKSK AS TK ")
        ' Every joined table is also restricted to FK01.gstrKaiCd, so a code that exists under
        ' several companies joins only to the current company's row.
        strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
        strSQL.AppendLine("  TN.TAN_CD = TK.EIG_TNT_CD AND TN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
        strSQL.AppendLine("  JG.JIGYOU_CD = TK.JIGYOU_CD AND JG.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M31_TOKSK_BNR AS TKB ON ")
        strSQL.AppendLine("  TKB.TOKSK_BNR_CD = TK.TOKSK_BNR_CD AND TKB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        ' M23_KAISYU is joined four times under separate aliases, once for each code column of TK.
        ' LINE_NO = 1 limits each join to one row per code, so a code with several lines does not
        ' multiply the result rows.
        strSQL.AppendLine(" LEFT JOIN M23_KAISYU AS KS_TUDO ON ")
        strSQL.AppendLine("  KS_TUDO.KAISYU_CD = TK.KAISYU_CD_TUDO AND KS_TUDO.LINE_NO = 1 AND ")
        strSQL.AppendLine("  KS_TUDO.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M23_KAISYU AS KS1 ON ")
        strSQL.AppendLine("  KS1.KAISYU_CD = TK.KAISYU_CD1 AND KS1.LINE_NO = 1 AND ")
        strSQL.AppendLine("  KS1.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M23_KAISYU AS KS_C ON ")
        strSQL.AppendLine("  KS_C.KAISYU_CD = TK.CHUKET_KAISYU_CD AND KS_C.LINE_NO = 1 AND ")
        strSQL.AppendLine("  KS_C.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M23_KAISYU AS KS_H ON ")
        strSQL.AppendLine("  KS_H.KAISYU_CD = TK.HONKET_KAISYU_CD AND KS_H.LINE_NO = 1 AND ")
        strSQL.AppendLine("  KS_H.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M24_KOZA AS KZ ON ")
        strSQL.AppendLine("  KZ.KOZA_CD = TK.KOZA_CD AND ")
        strSQL.AppendLine("  KZ.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M42_SIRSK AS SK ON ")
        strSQL.AppendLine("  SK.SIRSK_CD = TK.SOUSAI_SIRSK_CD AND ")
        strSQL.AppendLine("  SK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TA ON ")
        strSQL.AppendLine("  TA.TAN_CD = TK.INPMAN AND ")
        strSQL.AppendLine("  TA.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        With m_Joken
            '---------------------------------------------------------------------------------------------
            '   Where
            '---------------------------------------------------------------------------------------------
            strSQL.AppendLine("WHERE ")
            '   ID
            If .Cd1 <> "" Then
                ' Cd1 and Cd2 are inclusive string bounds on the code. Setting both to the same
                ' value, as the readers below do, selects that one code. Each text value passes
                ' through Com06_ForSql before it is placed between quotes.
                strSQL.AppendLine(" TK.TOKSK_CD >= '" & Com06_ForSql(.Cd1, False) & "' AND ")
            End If
            If .Cd2 <> "" Then
                strSQL.AppendLine(" TK.TOKSK_CD <= '" & Com06_ForSql(.Cd2, False) & "' AND ")
            End If
            If .Cd_Not <> "" Then
                strSQL.AppendLine(" TK.TOKSK_CD <> '" & Com06_ForSql(.Cd_Not, False) & "' AND ")
            End If
            If .Cd_Like <> "" Then
                ' Cd_Like is wrapped in % on both sides, so it matches the value anywhere inside
                ' the code.
                strSQL.AppendLine(" TK.TOKSK_CD LIKE '%" & Com06_ForSql(.Cd_Like, False) & "%' AND ")
            End If
            If .Nm_Like <> "" Then
                ' Name and address searches match either of two columns. LOWER on both sides makes
                ' the match case-insensitive. The outer parentheses keep the OR from breaking out
                ' of the surrounding AND chain.
                strSQL.AppendLine(" (LOWER(TK.TOKSK_NM1) LIKE LOWER('%" & Com06_ForSql(.Nm_Like, False) & "%') OR LOWER(TK.TOKSK_NM2) LIKE LOWER('%" & Com06_ForSql(.Nm_Like, False) & "%')) AND ")
            End If
            If .Rm_Like <> "" Then
                strSQL.AppendLine(" LOWER(TK.TOKSK_RM) LIKE LOWER('%" & Com06_ForSql(.Rm_Like, False) & "%') AND ")
            End If
            If .PostNo <> "" Then
                strSQL.AppendLine(" TK.POST_NO = '" & Com06_ForSql(.PostNo, False) & "' AND ")
            End If
            If .Adr_Like <> "" Then
                strSQL.AppendLine(" (LOWER(TK.ADR1) LIKE LOWER('%" & Com06_ForSql(.Adr_Like, False) & "%') OR LOWER(TK.ADR2) LIKE LOWER('%" & Com06_ForSql(.Adr_Like, False) & "%')) AND ")
            End If
            '---2022.03.10新規項目追加に伴い検索項目追加ここから---'
            If .TelNo <> "" Then
                ' These are exact matches, but both sides are lowered. For example, an address
                ' typed in capitals still equals one stored in lower case.
                strSQL.AppendLine(" LOWER(TK.TELNO) = LOWER('" & Com06_ForSql(.TelNo, False) & "') AND ")
            End If
            If .FaxNo <> "" Then
                strSQL.AppendLine(" LOWER(TK.FAXNO) = LOWER('" & Com06_ForSql(.FaxNo, False) & "') AND ")
            End If
            If .MailNo <> "" Then
                strSQL.AppendLine(" LOWER(TK.MAILNO) = LOWER('" & Com06_ForSql(.MailNo, False) & "') AND ")
            End If
            If .Url <> "" Then
                strSQL.AppendLine(" LOWER(TK.URL) = LOWER('" & Com06_ForSql(.Url, False) & "') AND ")
            End If
            If .Km_Like <> "" Then
                strSQL.AppendLine(" LOWER(TK.TOKSK_KM) LIKE LOWER('%" & Com06_ForSql(.Km_Like, False) & "%') AND ")
            End If
            If .Gotantou_Like <> "" Then
                strSQL.AppendLine(" LOWER(TK.GOTANTOU) LIKE LOWER('%" & Com06_ForSql(.Gotantou_Like, False) & "%') AND ")
            End If
            If .EigTntCd <> "" Then
                strSQL.AppendLine(" TK.EIG_TNT_CD = '" & Com06_ForSql(.EigTntCd, False) & "' AND ")
            End If
            If .JigyouCd <> "" Then
                strSQL.AppendLine(" TK.JIGYOU_CD = '" & Com06_ForSql(.JigyouCd, False) & "' AND ")
            End If
            ' Enum-based filters are skipped at their All member. Any other member is written into
            ' the text as its integer via CInt.
            If .OyaFl <> enmFindOyaFl.All Then
                strSQL.AppendLine(" TK.OYA_FL = " & CInt(.OyaFl) & " AND ")
            End If
            If .SeqskCd <> "" Then
                strSQL.AppendLine(" TK.SEQSK_CD = '" & Com06_ForSql(.SeqskCd, False) & "' AND ")
            End If
            '---2022.03.10新規項目追加に伴い検索項目追加ここまで---'
            If .NyukinGrpKbn <> "" Then
                strSQL.AppendLine(" TK.NYUKIN_GRP_KBN = '" & Com06_ForSql(.NyukinGrpKbn, False) & "' AND ")
            End If
            If .SimeType <> 0 Then

                Dim strOR As String = ""

                ' SimeType is a bit mask: bit 1 selects SIME_TYPE 0 and bit 4 selects SIME_TYPE 2,
                ' and the two are joined with OR. For example, SimeType 5 produces "( TK.SIME_TYPE
                ' = 0 OR TK.SIME_TYPE = 2 )", while SimeType 1 produces only the first test.
                If (.SimeType And 1) > 0 Then
                    strOR = " TK.SIME_TYPE = " & CType(0, Integer) & " "
                End If

                If (.SimeType And 4) > 0 Then
                    If strOR <> "" Then strOR &= " OR "
                    strOR &= " TK.SIME_TYPE = " & CType(2, Integer) & " "
                End If

                strSQL.AppendLine(" (" & strOR & ") AND ")

            End If
            If .Simebi <> "" Then
                strSQL.AppendLine(" (TK.SIME_YMD1 = '" & Com06_ForSql(.Simebi, False) & "') AND ")
            End If
            If .ChuKetMd <> "" Then
                strSQL.AppendLine(" TK.CHUKET_MD = '" & Com06_ForSql(.ChuKetMd, False) & "' AND ")
            End If
            If .HonKetMd <> "" Then
                strSQL.AppendLine(" TK.HONKET_MD = '" & Com06_ForSql(.HonKetMd, False) & "' AND ")
            End If
            If .SekPrnFl <> enmFindSekPrnFl.All Then
                strSQL.AppendLine(" TK.SEK_PRN_FL = " & CInt(.SekPrnFl) & " AND ")
            End If
            ' TaxProcKbn is a bit mask: bit 2 selects TAX_PROC_FL 4, bit 1 selects 0 and bit 8
            ' selects 9. Both 0 and 11 (2+1+8, every bit set) add no filter at all. For example, 3
            ' produces "( TK.TAX_PROC_FL = 4 OR TK.TAX_PROC_FL = 0 )".
            If .TaxProcKbn <> 0 AndAlso .TaxProcKbn <> 11 Then

                Dim strOR As String = ""

                If (.TaxProcKbn And 2) > 0 Then
                    strOR = " TK.TAX_PROC_FL = " & CType(4, Integer) & " "
                End If

                If (.TaxProcKbn And 1) > 0 Then
                    If strOR <> "" Then strOR &= " OR "
                    strOR &= " TK.TAX_PROC_FL = " & CType(0, Integer) & " "
                End If

                If (.TaxProcKbn And 8) > 0 Then
                    If strOR <> "" Then strOR &= " OR "
                    strOR &= " TK.TAX_PROC_FL = " & CType(9, Integer) & " "
                End If

                strSQL.AppendLine(" (" & strOR & ") AND ")

            End If
            If .TokskSyubetu <> enmFindTokskSyubetu.All Then
                strSQL.AppendLine(" TK.TOKSK_SYUBETU = " & CInt(.TokskSyubetu) & " AND ")
            End If
            If .KozaCd <> "" Then
                strSQL.AppendLine(" TK.KOZA_CD = '" & Com06_ForSql(.KozaCd, False) & "' AND ")
            End If
            If .SousaiSirskCd <> "" Then
                strSQL.AppendLine(" TK.SOUSAI_SIRSK_CD = '" & Com06_ForSql(.SousaiSirskCd, False) & "' AND ")
            End If
            '---2022.03.10新規項目追加に伴い検索項目追加ここから---'
            If .IraininNm <> "" Then
                ' Only IraininNm is trimmed before comparison, so leading or trailing spaces in
                ' this input do not change the match.
                strSQL.AppendLine(" TK.IRAININ_NM = '" & Com06_ForSql(.IraininNm.Trim, False) & "' AND ")
            End If
            If .YayoiHjo <> "" Then
                strSQL.AppendLine(" LOWER(TK.YAYOI_HJO) = LOWER('" & Com06_ForSql(.YayoiHjo, False) & "') AND ")
            End If
            If .BugyoTorisk <> "" Then
                strSQL.AppendLine(" LOWER(TK.BUGYO_TORISK) = LOWER('" & Com06_ForSql(.BugyoTorisk, False) & "') AND ")
            End If
            If .DaijinHjo <> "" Then
                strSQL.AppendLine(" LOWER(TK.DAIJIN_HJO) = LOWER('" & Com06_ForSql(.DaijinHjo, False) & "') AND ")
            End If
            '---2022.03.10新規項目追加に伴い検索項目追加ここまで---'
            If .TokskBnrCd <> "" Then
                strSQL.AppendLine(" TK.TOKSK_BNR_CD = '" & Com06_ForSql(.TokskBnrCd, False) & "' AND ")
            End If
            If .HosyoSeqFl <> enmFindHosyoSeqFl.All Then
                strSQL.AppendLine(" TK.HOSYO_SEIQ_FL = " & CInt(.HosyoSeqFl) & " AND ")
            End If
            '---2021.05.20諸口出力不具合修正ここから---'
            If .NhnPrnFl <> enmFindNhnPrnFl.All Then
                strSQL.AppendLine(" TK.NHN_PRN_FL = " & CInt(.NhnPrnFl) & " AND ")
            End If

            If .NhnSeqPrnFl <> enmFindNhnSeqPrnFl.All Then
                strSQL.AppendLine(" TK.NHNSEQ_PRN_FL = " & CInt(.NhnSeqPrnFl) & " AND ")
            End If

            If .HikitoriPrnFl <> enmFindHikitoriPrnFl.All Then
                strSQL.AppendLine(" TK.HIKITORI_PRN_FL = " & CInt(.HikitoriPrnFl) & " AND ")
            End If

            If .KensyuSeqPrnFl <> enmFindKensyuPrnFl.All Then
                strSQL.AppendLine(" TK.KENSYU_PRN_FL = " & CInt(.KensyuSeqPrnFl) & " AND ")
            End If
            '---2021.05.20諸口出力不具合修正ここまで---'

            '---2022.03.10新規項目追加に伴い検索項目追加ここから---'
            If .TokskKbn1 <> "" Then
                strSQL.AppendLine(" TK.TOKSK_KBN1 = '" & Com06_ForSql(.TokskKbn1, False) & "' AND ")
            End If
            If .TokskKbn2 <> "" Then
                strSQL.AppendLine(" TK.TOKSK_KBN2 = '" & Com06_ForSql(.TokskKbn2, False) & "' AND ")
            End If
            If .TokskKbn3 <> "" Then
                strSQL.AppendLine(" TK.TOKSK_KBN3 = '" & Com06_ForSql(.TokskKbn3, False) & "' AND ")
            End If
            If .TokskKbn4 <> "" Then
                strSQL.AppendLine(" TK.TOKSK_KBN4 = '" & Com06_ForSql(.TokskKbn4, False) & "' AND ")
            End If
            If .TokskKbn5 <> "" Then
                strSQL.AppendLine(" TK.TOKSK_KBN5 = '" & Com06_ForSql(.TokskKbn5, False) & "' AND ")
            End If
            '---2022.03.10新規項目追加に伴い検索項目追加ここまで---'
            If .SiyoKbn <> MstDef.defFindSiyoKbn.All Then
                '---2021.08.05停止時に停止日以降出力不具合修正ここから---'
                If .SiyoKbn = MstDef.defFindSiyoKbn.SiyoOnTeisi Then
                    ' SiyoOnTeisi widens the filter to SIYO_KBN 1 or 2. Every other value except
                    ' All is compared directly as its integer.
                    strSQL.AppendLine(" (TK.SIYO_KBN = " & CType(1, Integer) & " OR TK.SIYO_KBN = " & CType(2, Integer) & ") AND ")
                Else
                    strSQL.AppendLine(" TK.SIYO_KBN = " & CInt(.SiyoKbn) & " AND ")
                End If
                '---2021.08.05停止時に停止日以降出力不具合修正ここまで---'
            End If
            If .KeizokuYmd <> "" Then
                strSQL.AppendLine(" TK.KEIZOKU_YMD = '" & Com06_ForSql(.KeizokuYmd, False) & "' AND ")
            End If
            If .SeiqSimYmd <> "" Then
                strSQL.AppendLine(" TK.SEIQ_SIM_YMD = '" & Com06_ForSql(.SeiqSimYmd, False) & "' AND ")
            End If
            If .SeiqFl <> "" Then
                ' SeiqFl is held as text but compared as a number. Val turns "1" into 1 and, by
                ' its own rules, text without leading digits into 0, so only a number reaches the
                ' query.
                strSQL.AppendLine(" TK.SEIQ_FL = " & CStr(Val(.SeiqFl)) & " AND ")
            End If
            If .TrkDate1 <> "" Then
                ' The date bounds are inclusive string comparisons, so they order correctly only
                ' when the entered and stored values share one fixed-width format.
                strSQL.AppendLine(" TK.TRK_YMD >= '" & Com06_ForSql(.TrkDate1, False) & "' AND ")
            End If
            If .TrkDate2 <> "" Then
                strSQL.AppendLine(" TK.TRK_YMD <= '" & Com06_ForSql(.TrkDate2, False) & "' AND ")
            End If
            If .MntDate1 <> "" Then
                strSQL.AppendLine(" TK.MNT_YMD >= '" & Com06_ForSql(.MntDate1, False) & "' AND ")
            End If
            If .MntDate2 <> "" Then
                strSQL.AppendLine(" TK.MNT_YMD <= '" & Com06_ForSql(.MntDate2, False) & "' AND ")
            End If
            If .Inpman <> "" Then
                strSQL.AppendLine(" TK.INPMAN = '" & Com06_ForSql(.Inpman, False) & "' AND ")
            End If
            ' Cnter uses -1 to mean no filter, so 0 is a real condition that matches CNTER = 0.
            If .Cnter <> -1 Then
                strSQL.AppendLine(" TK.CNTER = " & CStr(.Cnter) & " AND ")
            End If
            ' The company filter is the one condition without a trailing AND, which is what lets
            ' every earlier condition end in " AND ".
            strSQL.AppendLine(" TK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            strSQL.AppendLine(" ) AS S1 ")
            strSQL.AppendLine(" LEFT JOIN M32_TOKSK AS TK2 ON ")
            ' The self-join runs on the already filtered S1. The m_Joken conditions therefore
            ' limit only the main rows and never the row supplying the OYA_ columns.
            strSQL.AppendLine("  TK2.TOKSK_CD = S1.SEQSK_CD AND TK2.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            ' Junjo 0 sorts codes ascending and any other value sorts descending. Because the
            ' readers take Rows(0), this order decides which row they keep when several match.
            If .Junjo = 0 Then
                strSQL.AppendLine("ORDER BY S1.TOKSK_CD ASC")
            Else
                strSQL.AppendLine("ORDER BY S1.TOKSK_CD DESC")
            End If
        End With
        Return (strSQL.ToString)

    End Function


    '************************************************************************************************
    '*　処理名　：　得意先単一取込（表示用）
    '*
    '*　処理説明：　コードを指定して１件得意先マスタを取得
    '*
    '*　戻り値　：　0:正常 15:該当なし -255:エラー 
    '*
    '*  機能説明　：
    '*
    '*  備考　：
    '*
    '************************************************************************************************
    Public Function GetOneToksk(ByVal PI_Cd As String, _
                                ByRef PO_ErrMsg As String, _
                                Optional ByRef PI_SiyoKbn As MstDef.defFindSiyoKbn = MstDef.defFindSiyoKbn.All) As Integer

        ' Returns 0 when a row is found, 15 when none matches, and -255 with PO_ErrMsg set on
        ' failure. On success, m_myData holds the row and m_myOya holds either the row named by
        ' its SEQSK_CD or, when OYA_FL is Oya, m_myData itself.
        Dim udtRet As Com01Def.Com01Err
        Dim strSQL As String
        Dim recData As DataSet = Nothing

        ' The result is preset to -255, so every Exit Function and the Catch path report failure
        ' unless a later line sets 0 or 15.
        GetOneToksk = -255

        Try
            PO_ErrMsg = ""
            '検索条件を再生成する
            m_Joken.Initialize()
            ' Cd1, Cd2 and SiyoKbn written here overwrite any earlier search values held in the
            ' shared m_Joken. If PI_Cd is empty, both range filters are skipped, so the query
            ' returns every row of the company and Rows(0) is simply the first one in Junjo order.
            m_Joken.Cd1 = PI_Cd
            m_Joken.Cd2 = PI_Cd
            m_Joken.SiyoKbn = PI_SiyoKbn

            'SQLの生成
            strSQL = ""
            strSQL = FncMakeSqlRead()
            recData = New DataSet

            'データの取得
            udtRet = m_Com01.ExecuteAdapter(strSQL, recData, "")
            ' Negative results are failures. The no-row branch below is reached only because the
            ' Inv result is not negative.
            If udtRet < 0 Then
                PO_ErrMsg = "得意先マスタの読み込みに失敗しました。"
                Exit Function
            End If

            '該当件数がないときは、そのまま抜ける
            If udtRet = Com01Def.Com01Err.Inv Then
                ' When no row matches, the method returns 15 with an empty PO_ErrMsg, and m_myData
                ' and m_myOya keep their previous values.
                GetOneToksk = 15
                recData.Dispose()
                recData = Nothing
                Exit Function
            End If

            m_myData.Initialize()
            ' Only the first row is read. With Cd1 equal to Cd2, the range admits a single code.
            SetToStruct(recData.Tables(0).Rows(0), m_myData, True)

            ' recData is set to Nothing after each manual Dispose. The Finally block then disposes
            ' only a DataSet that is still held, such as one left behind by an early exit or an
            ' exception.
            recData.Dispose()
            recData = Nothing

            '1．親のデータの場合は、以下の処理を行い終了する。
            If m_myData.OYA_FL = FKDef.genmOyaFl.Oya Then
                ' When OYA_FL equals Oya, the row serves as its own m_myOya and no second query is
                ' run.
                m_myOya = m_myData
            Else
                '2．子のデータの場合は、親を読み込む。
                m_Joken.Initialize()
                ' The second lookup reuses FncMakeSqlRead for the code in SEQSK_CD. SiyoKbn is not
                ' set again after Initialize, so PI_SiyoKbn does not filter this lookup.
                m_Joken.Cd1 = m_myData.SEQSK_CD
                m_Joken.Cd2 = m_myData.SEQSK_CD
                'SQLの生成
                strSQL = ""
                strSQL = FncMakeSqlRead()
                recData = New DataSet

                'データの取得
                udtRet = m_Com01.ExecuteAdapter(strSQL, recData, "")
                If udtRet < 0 Then
                    PO_ErrMsg = "得意先マスタの読み込みに失敗しました。（請求先取得）"
                    Exit Function
                End If

                '該当件数がないときは、エラー
                If udtRet = Com01Def.Com01Err.Inv Then
                    ' A missing SEQSK_CD row is treated as a failure: the method returns -255 with
                    ' a message, unlike the first lookup, which returns 15. m_myData already holds
                    ' the first row at this point.
                    PO_ErrMsg = "得意先マスタの請求先がありませんでした。"
                    Exit Function
                End If

                m_myOya.Initialize()
                SetToStruct(recData.Tables(0).Rows(0), m_myOya, True)

                recData.Dispose()
                recData = Nothing

            End If

            ' The method reaches 0 only after m_myData and m_myOya have both been filled.
            GetOneToksk = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message ends with the class and
            ' method name. The return value stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            ' Errors from Dispose are swallowed, so cleanup never replaces the result or message
            ' already set.
            Try
                If recData IsNot Nothing Then
                    recData.Dispose()
                End If
            Catch ex As Exception
                '例外が発生時は何もしない
            End Try
        End Try


    End Function


    '************************************************************************************************
    '*　処理名　：　得意先単一取込
    '*
    '*　処理説明：　コードを指定して１件得意先マスタを取得
    '*
    '*　戻り値　：　0:正常 15:該当なし -255:エラー 
    '*
    '*  機能説明　：
    '*
    '*  備考　：
    '*
    '************************************************************************************************
    Public Function GetOneToksk_Imp(ByVal PI_Cd As String, _
                            ByRef PO_Data As CLS_M32_Toksk.gtypToksk, _
                            ByRef PO_ErrMsg As String, _
                            Optional ByRef PI_SiyoKbn As MstDef.defFindSiyoKbn = MstDef.defFindSiyoKbn.All) As Integer

        ' Performs the same single-code read as GetOneToksk, but the row goes to PO_Data, no
        ' SEQSK_CD lookup is made, and m_myData and m_myOya are left unassigned. Returns 0, 15 or
        ' -255.
        Dim udtRet As Com01Def.Com01Err
        Dim strSQL As String
        Dim recData As DataSet = Nothing

        GetOneToksk_Imp = -255

        Try
            PO_ErrMsg = ""
            '検索条件を再生成する
            Me.m_Joken.Initialize()
            Me.m_Joken.Cd1 = PI_Cd
            Me.m_Joken.Cd2 = PI_Cd
            Me.m_Joken.SiyoKbn = PI_SiyoKbn

            '受け取った構造体を初期化
            PO_Data.Initialize()

            'SQLの生成
            strSQL = ""
            ' PO_Data is initialized above before the query runs. When the read returns 15 or
            ' fails, the caller therefore gets the initialized structure rather than its earlier
            ' contents.
            strSQL = FncMakeSqlRead()
            recData = New DataSet

            'データの取得
            udtRet = m_Com01.ExecuteAdapter(strSQL, recData, "")
            If udtRet < 0 Then
                PO_ErrMsg = "得意先マスタの読み込みに失敗しました。"
                Exit Function
            End If

            '該当件数がないときは、そのまま抜ける
            If udtRet = Com01Def.Com01Err.Inv Then
                GetOneToksk_Imp = 15
                recData.Dispose()
                recData = Nothing
                Exit Function
            End If

            ' Only the first row is copied into PO_Data; the Cd1 and Cd2 range picks the single
            ' code requested.
            SetToStruct(recData.Tables(0).Rows(0), PO_Data, True)

            recData.Dispose()
            recData = Nothing

            GetOneToksk_Imp = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            Try
                If recData IsNot Nothing Then
                    recData.Dispose()
                End If
            Catch ex As Exception
                '例外が発生時は何もしない
            End Try
        End Try


    End Function


    '************************************************************************************************
    '*　処理名　：　単一追加（登録）
    '*
    '*　処理説明：　指定された情報をテーブルに追加（登録）
    '*
    '*　戻り値　：　０:正常 -255:エラー
    '*
    '*  機能説明　：
    '*
    '*  備考　：
    '*
    '************************************************************************************************
    Public Function FncInsert(ByRef PI_Struct As CLS_M32_Toksk.gtypToksk, _
                           ByVal PI_CanCommit As Boolean, _
                           ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 on success and -255 with PO_ErrMsg otherwise. When PI_CanCommit is True, this
        ' call begins, commits and on failure rolls back its own transaction. When PI_CanCommit is
        ' False, the steps run inside whatever transaction the caller holds, and the caller must
        ' commit or roll back.
        Dim blnBegin As Boolean = False
        FncInsert = -255

        Try
            PO_ErrMsg = ""

            ' Unless the login role is OtherJigyoOK, the trimmed JIGYOU_CD of the row must equal
            ' the login's JIGYOU code. This check runs before any transaction starts, so a refusal
            ' needs no rollback.
            If (FK01.gstrInpYaku <> FKDef.genmYaku.OtherJigyoOK) AndAlso (FK01.gstrInpJigyou.Trim <> PI_Struct.JIGYOU_CD.Trim) Then
                PO_ErrMsg = "ログイン担当者に他事業所データの変更権限がないので登録できません"
                Exit Function
            End If
            '1．トランザクションスタート
            If PI_CanCommit = True Then
                If m_Com01.BeginTrans <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                ' blnBegin records that this call opened the transaction, so the Finally block
                ' rolls back only a transaction started here.
                blnBegin = True
            End If

            '2．請求先に登録指定されている場合、請求書マスタに更新
            If FncSetFromSeqsk(PI_Struct, PO_ErrMsg) < 0 Then Exit Function

            '3．得意先マスタに１件情報追加
            If FncInsertMyMaster(PI_Struct, PO_ErrMsg) < 0 Then Exit Function

            '4．得意先銀行マスタに１件情報追加
            If FncCopyToToksk(PI_Struct, PO_ErrMsg) < 0 Then Exit Function

            If PI_Struct.OYA_FL = FKDef.genmOyaFl.Oya Then
                ' FncInsertZan is called only when OYA_FL equals Oya, and it receives the row's
                ' SEQSK_CD rather than its own CD.
                If FncInsertZan(PI_Struct.SEQSK_CD, True, PO_ErrMsg) < 0 Then Exit Function
            End If

            '6．履歴を追加
            If FncInsertRireki(PI_Struct.CD, MstDef.defLogFl.Add, 0, PO_ErrMsg) < 0 Then Exit Function

            '7．コミット
            If PI_CanCommit = True Then
                ' A failed commit leaves blnBegin True, so the Finally block still attempts a
                ' rollback.
                If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションのコミットに失敗しました。"
                    Exit Function
                End If
                blnBegin = False
            End If

            FncInsert = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name

        Finally
            ' Each operand is a plain comparison, so the non-short-circuit And is harmless here.
            ' The rollback also runs after an exception, because FncInsert is still -255 at that
            ' point.
            If FncInsert <> 0 And PI_CanCommit = True And blnBegin = True Then
                m_Com01.RollBack()
                blnBegin = False
            End If

        End Try

    End Function


End Class
