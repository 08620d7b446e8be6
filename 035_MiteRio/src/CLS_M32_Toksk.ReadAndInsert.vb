' Loads customer records from M32_TOKSK, together with display names from many lookup tables, and
' inserts new customer records. The shared field m_Joken holds the search conditions, and
' FncMakeSqlRead turns them into one SELECT. GetOneToksk resets m_Joken, sets equal lower and
' upper code bounds, runs the query through m_Com01.ExecuteAdapter and fills m_myData from the
' first row. It then fills m_myOya either by assigning m_myData or by a second query on SEQSK_CD.
' FncInsert checks the code, then calls FncSetFromSeqsk, FncInsertMyMaster, FncCopyToToksk,
' FncInsertZan (parents only) and FncInsertRireki in that order, inside a transaction it opens
' when PI_CanCommit is True.
Option Explicit On 
Option Strict On

Imports FKCOM

Partial Public Class CLS_M32_Toksk

#Region ""

    ''' <summary>
    ''' Doubles each single quote so the value can sit between quotes in the SQL text, and turns
    ''' Nothing into an empty string; for example O'Hara becomes O''Hara.
    ''' </summary>
    Private Shared Function FncSqlText(ByVal PI_Val As String) As String
        If PI_Val Is Nothing Then Return ""
        Return PI_Val.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Every active condition is appended ending in "AND ", and the company-code condition is
    ''' always appended last without one. That is what closes the chain, so the WHERE clause is
    ''' valid whether no condition or all of them are set. An empty string, or the All member of an
    ''' enum, means that field adds no filter.
    ''' </summary>
    Private Function FncMakeSqlRead() As String
        Dim strSQL As New System.Text.StringBuilder

        strSQL.Length = 0
        strSQL.AppendLine("SELECT ")

        ' IsNull turns a missing lookup into '' or 0, so a customer whose code has no match in a
        ' lookup table still gets a value for that column instead of NULL.
        strSQL.AppendLine(" TK.* , ")

        strSQL.AppendLine(" IsNull(TN.TAN_RM, '') AS EIG_TNT_RM, ")
        strSQL.AppendLine(" IsNull(JG.JIGYOU_RM, '') AS JIGYOU_RM, ")
        strSQL.AppendLine(" IsNull(TKB.TOKSK_BNR_NM, '') AS TOKSK_BNR_NM, ")
        strSQL.AppendLine(" IsNull(TI.TIKU_NM, '') AS TIKU_NM, ")
        strSQL.AppendLine(" IsNull(KS_TUDO.KAISYU_NM, '') AS KAISYU_NM_TUDO, ")
        strSQL.AppendLine(" IsNull(KS1.KAISYU_NM, '') AS KAISYU_NM1, ")
        strSQL.AppendLine(" IsNull(KS2.KAISYU_NM, '') AS KAISYU_NM2, ")
        strSQL.AppendLine(" IsNull(KS3.KAISYU_NM, '') AS KAISYU_NM3, ")
        strSQL.AppendLine(" IsNull(KS_C.KAISYU_NM, '') AS CHUKET_KAISYU_NM, ")
        strSQL.AppendLine(" IsNull(KS_H.KAISYU_NM, '') AS HONKET_KAISYU_NM, ")
        strSQL.AppendLine(" IsNull(UN.UNSOU_NM, '') AS UNSOU_NM, ")
        strSQL.AppendLine(" IsNull(SF.SOUFU_RM, '') AS SOUFU_RM, ")
        strSQL.AppendLine(" IsNull(KZ.KOZA_NM, '') AS KOZA_NM, ")
        strSQL.AppendLine(" IsNull(KZ.KOZA_SYU, 0) AS KOZA_SYU, ")
        strSQL.AppendLine(" IsNull(TR.TOKSK_RANK_NM, '') AS TOKSK_RANK_NM, ")
        strSQL.AppendLine(" IsNull(SK.SIRSK_RM, '') AS SOUSAI_SIRSK_RM, ")
        strSQL.AppendLine(" IsNull(TA.TAN_NM, '') AS INPMAN_NM, ")
        ' These TK2 columns come from the self join on SEQSK_CD, so they hold the name, flags and
        ' closing dates of the billing record under OYA_ names.
        strSQL.AppendLine(" IsNull(TK2.TOKSK_RM, '') AS SEQSK_RM, ")
        strSQL.AppendLine(" IsNull(TK2.SEK_PRN_FL, 0) AS OYA_SEK_PRN_FL, ")
        strSQL.AppendLine(" IsNull(TK2.SEIQ_SIM_YMD, '') AS OYA_SEIQ_SIM_YMD, ")
        strSQL.AppendLine(" IsNull(TK2.SIME_TIME, '') AS OYA_SIME_TIME, ")
        strSQL.AppendLine(" IsNull(TK2.SEIQ_KAKUTEI_YMD, '') AS OYA_SEIQ_KAKUTEI_YMD, ")
        strSQL.AppendLine(" IsNull(TK2.KAKUTEI_TIME, '') AS OYA_KAKUTEI_TIME, ")
        strSQL.AppendLine(" IsNull(TK2.SEIQ_FL, 0) AS OYA_SEIQ_FL ")

        strSQL.AppendLine("FROM ")
        strSQL.AppendLine(" M32_TOKSK AS TK ")
        ' All joins are LEFT joins, so the customer row is returned even when a referenced code is
        ' missing, and each joined table is limited to the same company code as the main table.
        strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
        strSQL.AppendLine("  TN.TAN_CD = TK.EIG_TNT_CD AND ")
        strSQL.AppendLine("  TN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
        strSQL.AppendLine("  JG.JIGYOU_CD = TK.JIGYOU_CD AND ")
        strSQL.AppendLine("  JG.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M31_TOKSK_BNR AS TKB ON ")
        strSQL.AppendLine("  TKB.TOKSK_BNR_CD = TK.TOKSK_BNR_CD AND ")
        strSQL.AppendLine("  TKB.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M32_TOKSK AS TK2 ON ")
        strSQL.AppendLine("  TK2.TOKSK_CD = TK.SEQSK_CD AND ")
        strSQL.AppendLine("  TK2.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M27_TIKU AS TI ON ")
        strSQL.AppendLine("  TI.TIKU_CD = TK.TIKU_CD AND ")
        strSQL.AppendLine("  TI.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        ' Only the LINE_NO = 1 row of M23_KAISYU is joined; if a code had several lines and this
        ' were dropped, the customer row would repeat once per line.
        strSQL.AppendLine(" LEFT JOIN M23_KAISYU AS KS_TUDO ON ")
        strSQL.AppendLine("  KS_TUDO.KAISYU_CD = TK.KAISYU_CD_TUDO AND KS_TUDO.LINE_NO = 1 AND ")
        strSQL.AppendLine("  KS_TUDO.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M23_KAISYU AS KS1 ON ")
        strSQL.AppendLine("  KS1.KAISYU_CD = TK.KAISYU_CD1 AND KS1.LINE_NO = 1 AND ")
        strSQL.AppendLine("  KS1.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M23_KAISYU AS KS2 ON ")
        strSQL.AppendLine("  KS2.KAISYU_CD = TK.KAISYU_CD2 AND KS2.LINE_NO = 1 AND ")
        strSQL.AppendLine("  KS2.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M23_KAISYU AS KS3 ON ")
        strSQL.AppendLine("  KS3.KAISYU_CD = TK.KAISYU_CD3 AND KS3.LINE_NO = 1 AND ")
        strSQL.AppendLine("  KS3.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M23_KAISYU AS KS_C ON ")
        strSQL.AppendLine("  KS_C.KAISYU_CD = TK.CHUKET_KAISYU_CD AND KS_C.LINE_NO = 1 AND ")
        strSQL.AppendLine("  KS_C.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M23_KAISYU AS KS_H ON ")
        strSQL.AppendLine("  KS_H.KAISYU_CD = TK.HONKET_KAISYU_CD AND KS_H.LINE_NO = 1 AND ")
        strSQL.AppendLine("  KS_H.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M35_UNSOU AS UN ON ")
        strSQL.AppendLine("  UN.UNSOU_CD = TK.UNSOU_CD AND ")
        strSQL.AppendLine("  UN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M36_SOUFU AS SF ON ")
        strSQL.AppendLine("  SF.SOUFU_CD = TK.SOUFU_CD AND ")
        strSQL.AppendLine("  SF.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M24_KOZA AS KZ ON ")
        strSQL.AppendLine("  KZ.KOZA_CD = TK.KOZA_CD AND ")
        strSQL.AppendLine("  KZ.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M39_TOKSK_RANK AS TR ON ")
        strSQL.AppendLine("  TR.TOKSK_RANK_CD = TK.TOKSK_RANK_CD AND ")
        strSQL.AppendLine("  TR.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M42_SIRSK AS SK ON ")
        strSQL.AppendLine("  SK.SIRSK_CD = TK.SOUSAI_SIRSK_CD AND ")
        strSQL.AppendLine("  SK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TA ON ")
        strSQL.AppendLine("  TA.TAN_CD = TK.INPMAN AND ")
        strSQL.AppendLine("  TA.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        With m_Joken

            ' WHERE can be written unconditionally because the company-code condition at the end
            ' always follows it.
            strSQL.AppendLine("WHERE ")
            If .Cd1 <> "" Then
                ' Cd1 and Cd2 form an inclusive range, and GetOneToksk sets both to the same code
                ' to select one record; with Cd1 = Cd2 = "A001" the text becomes TOKSK_CD >=
                ' 'A001' AND TOKSK_CD <= 'A001'.
                strSQL.AppendLine(" TK.TOKSK_CD >= '" & FncSqlText(.Cd1) & "' AND ")
            End If
            If .Cd2 <> "" Then
                strSQL.AppendLine(" TK.TOKSK_CD <= '" & FncSqlText(.Cd2) & "' AND ")
            End If
            If .Cd_Not <> "" Then
                strSQL.AppendLine(" TK.TOKSK_CD <> '" & FncSqlText(.Cd_Not) & "' AND ")
            End If
            If .Cd_Like <> "" Then
                ' The _Like fields are wrapped in % for a contains match; FncSqlText only doubles
                ' quotes, so a % or _ typed by the user still acts as a wildcard.
                strSQL.AppendLine(" TK.TOKSK_CD LIKE '%" & FncSqlText(.Cd_Like) & "%' AND ")
            End If
            If .Km_Like <> "" Then
                ' The N prefix makes the literal Unicode; it is used for name, address and
                ' free-text columns, while code columns get plain literals.
                strSQL.AppendLine("TK. TOKSK_KM LIKE N'%" & FncSqlText(.Km_Like) & "%' AND ")
            End If
            If .Nm_Like <> "" Then
                strSQL.AppendLine(" (TK.TOKSK_NM1 LIKE N'%" & FncSqlText(.Nm_Like) & "%' OR TK.TOKSK_NM2 LIKE N'%" & FncSqlText(.Nm_Like) & "%') AND ")
            End If
            If .Rm_Like <> "" Then
                strSQL.AppendLine(" TK.TOKSK_RM LIKE N'%" & FncSqlText(.Rm_Like) & "%' AND ")
            End If

            If .YayoiHjo <> "" Then strSQL.AppendLine(" TK.YAYOI_HJO = N'" & FncSqlText(.YayoiHjo) & "' AND ")
            If .BugyoTorisk <> "" Then strSQL.AppendLine(" TK.BUGYO_TORISK = '" & FncSqlText(.BugyoTorisk) & "' AND ")
            If .DaijinHjo <> "" Then strSQL.AppendLine(" TK.DAIJIN_HJO = '" & FncSqlText(.DaijinHjo) & "' AND ")
            If .TikuCd <> "" Then strSQL.AppendLine(" TK.TIKU_CD = '" & FncSqlText(.TikuCd) & "' AND ")
            If .PostNo <> "" Then strSQL.AppendLine(" TK.POST_NO = N'" & FncSqlText(.PostNo) & "' AND ")
            If .Adr_Like <> "" Then strSQL.AppendLine(" (TK.ADR1 LIKE N'%" & FncSqlText(.Adr_Like) & "%' OR TK.ADR2 LIKE N'%" & FncSqlText(.Adr_Like) & "%') AND ")
            If .TelNo <> "" Then strSQL.AppendLine(" TK.TELNO = N'" & FncSqlText(.TelNo) & "' AND ")
            If .FaxNo <> "" Then strSQL.AppendLine(" TK.FAXNO = N'" & FncSqlText(.FaxNo) & "' AND ")
            If .MailNo <> "" Then strSQL.AppendLine(" TK.MAILNO = N'" & FncSqlText(.MailNo) & "' AND ")
            If .Url <> "" Then strSQL.AppendLine(" TK.URL = N'" & FncSqlText(.Url) & "' AND ")

            ' Enum filters compare the column with the enum's integer value; the All member adds
            ' nothing.
            If .SimeType <> enmFindSimeType.All Then strSQL.AppendLine(" TK.SIME_TYPE = " & CInt(.SimeType) & " AND ")
            If .SimeYmd_Any <> "" Then strSQL.AppendLine(" (TK.SIME_YMD1 LIKE '%" & FncSqlText(.SimeYmd_Any) & "%' OR TK.SIME_YMD2 LIKE '%" & FncSqlText(.SimeYmd_Any) & "%' OR TK.SIME_YMD3 LIKE '%" & FncSqlText(.SimeYmd_Any) & "%') AND ")
            If .ChuKetMd <> "" Then strSQL.AppendLine(" TK.CHUKET_MD = '" & FncSqlText(.ChuKetMd) & "' AND ")
            If .HonKetMd <> "" Then strSQL.AppendLine(" TK.HONKET_MD = '" & FncSqlText(.HonKetMd) & "' AND ")

            If .GenKakeFl <> enmFindGenKakeFl.All Then strSQL.AppendLine(" TK.GEN_KAKE_KBN = " & CInt(.GenKakeFl) & " AND ")
            If .TesuuryoFl <> enmFindTesuuryoFl.All Then strSQL.AppendLine(" TK.TESUURYO_FL = " & CInt(.TesuuryoFl) & " AND ")

            If .TegataSite <> "" Then strSQL.AppendLine(" TK.TEGATA_SITE = '" & FncSqlText(.TegataSite) & "' AND ")

            ' These four flag filters write the integer between quotes, so the column is compared
            ' with a string literal rather than a number.
            If .NhnPrnFl <> enmFindNhnPrnFl.All Then strSQL.AppendLine(" TK.NHN_PRN_FL = '" & CInt(.NhnPrnFl) & "' AND ")
            If .SokudenFl <> enmFindSokudenFl.All Then strSQL.AppendLine(" TK.SOKUDEN_FL = '" & CInt(.SokudenFl) & "' AND ")

            If .UnsouCd <> "" Then strSQL.AppendLine(" TK.UNSOU_CD = '" & FncSqlText(.UnsouCd) & "' AND ")
            If .SoufuCd <> "" Then strSQL.AppendLine(" TK.SOUFU_CD = '" & FncSqlText(.SoufuCd) & "' AND ")

            If .SekPrnFl <> enmFindSekPrnFl.All Then strSQL.AppendLine(" TK.SEK_PRN_FL = '" & CInt(.SekPrnFl) & "' AND ")
            If .TokskSyubetu <> enmFindTokskSyubetu.All Then strSQL.AppendLine(" TK.TOKSK_SYUBETU = '" & CInt(.TokskSyubetu) & "' AND ")

            If .TokskKbn1 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN1 = '" & FncSqlText(.TokskKbn1) & "' AND ")
            If .TokskKbn2 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN2 = '" & FncSqlText(.TokskKbn2) & "' AND ")
            If .TokskKbn3 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN3 = '" & FncSqlText(.TokskKbn3) & "' AND ")
            If .TokskKbn4 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN4 = '" & FncSqlText(.TokskKbn4) & "' AND ")
            If .TokskKbn5 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN5 = '" & FncSqlText(.TokskKbn5) & "' AND ")

            If .KngHsuFl <> enmFindKngHsuFl.All Then strSQL.AppendLine(" TK.KNG_HSU_FL = " & CInt(.KngHsuFl) & " AND ")

            If .JigyouCd <> "" Then strSQL.AppendLine(" TK.JIGYOU_CD = '" & FncSqlText(.JigyouCd) & "' AND ")
            If .EigTntCd <> "" Then strSQL.AppendLine(" TK.EIG_TNT_CD = '" & FncSqlText(.EigTntCd) & "' AND ")
            If .TokskBnrCd <> "" Then strSQL.AppendLine(" TK.TOKSK_BNR_CD = '" & FncSqlText(.TokskBnrCd) & "' AND ")

            If .OyaFl <> enmFindOyaFl.All Then strSQL.AppendLine(" TK.OYA_FL = " & CInt(.OyaFl) & " AND ")

            If .NyukinGrpKbn <> "" Then strSQL.AppendLine(" TK.NYUKIN_GRP_KBN = N'" & FncSqlText(.NyukinGrpKbn) & "' AND ")

            If .SeqskCd <> "" Then strSQL.AppendLine(" TK.SEQSK_CD = '" & FncSqlText(.SeqskCd) & "' AND ")

            If .TkaSyurui <> enmFindTkaSyurui.All Then strSQL.AppendLine(" TK.TKA_SYURUI = " & CInt(.TkaSyurui) & " AND ")
            If .TkaKakeRate <> "" Then strSQL.AppendLine(" TK.TKA_KAKE_RATE = '" & FncSqlText(.TkaKakeRate) & "' AND ")

            If .TaxProcKbn <> enmFindTaxProcKbn.All Then strSQL.AppendLine(" TK.TAX_PROC_FL = " & CInt(.TaxProcKbn) & " AND ")
            If .TaxHsuKbn <> enmFindTaxHsuKbn.All Then strSQL.AppendLine(" TK.TAX_HSU_FL = " & CInt(.TaxHsuKbn) & " AND ")

            If .KozaCd <> "" Then strSQL.AppendLine(" TK.KOZA_CD = '" & FncSqlText(.KozaCd) & "' AND ")
            If .SousaiSirskCd <> "" Then strSQL.AppendLine(" TK.SOUSAI_SIRSK_CD = '" & FncSqlText(.SousaiSirskCd) & "' AND ")
            ' IraininNm is trimmed before the compare, unlike the other text conditions.
            If .IraininNm <> "" Then strSQL.AppendLine(" TK.IRAININ_NM = '" & FncSqlText(.IraininNm.Trim) & "' AND ")

            ' This condition tests the joined TR column, so a customer whose rank code has no row
            ' in M39_TOKSK_RANK is excluded once this filter is set, even though the LEFT JOIN
            ' would otherwise keep it.
            If .TokskRankCd <> "" Then strSQL.AppendLine(" TR.TOKSK_RANK_CD = '" & FncSqlText(.TokskRankCd) & "' AND ")

            If .Ysn_t_day <> "" Then strSQL.AppendLine(" TK.YSN_T_DAY  = '" & FncSqlText(.Ysn_t_day) & "' AND ")
            ' For the amounts, 0 means no filter, so a search cannot ask for an amount of exactly
            ' zero.
            If .Ysn_t_gak <> 0 Then strSQL.AppendLine(" TK.YSN_T_GAK  = " & .Ysn_t_gak & " AND ")
            If .Ysn_r_day <> "" Then strSQL.AppendLine(" TK.YSN_R_DAY  = '" & FncSqlText(.Ysn_r_day) & "' AND ")
            If .Ysn_r_gak <> 0 Then strSQL.AppendLine(" TK.YSN_R_GAK  = " & .Ysn_r_gak & " AND ")
            If .Bikou <> "" Then strSQL.AppendLine(" TK.BIKOU = N'" & FncSqlText(.Bikou) & "' AND ")
            If .Bikou2 <> "" Then strSQL.AppendLine(" TK.BIKOU2 = N'" & FncSqlText(.Bikou2) & "' AND ")
            If .Bikou3 <> "" Then strSQL.AppendLine(" TK.BIKOU3 = N'" & FncSqlText(.Bikou3) & "' AND ")

            ' SiyoOnTeisi is expanded to SIYO_KBN 1 or 2; any other non-All value is compared as
            ' its integer.
            If .SiyoKbn <> MstDef.defFindSiyoKbn.All Then
                If .SiyoKbn = MstDef.defFindSiyoKbn.SiyoOnTeisi Then
                    strSQL.AppendLine(" (TK.SIYO_KBN = " & 1 & " OR TK.SIYO_KBN = " & 2 & ") AND ")
                Else
                    strSQL.AppendLine(" TK.SIYO_KBN = " & CInt(.SiyoKbn) & " AND ")
                End If
            End If
            If .Hindo <> "" Then strSQL.AppendLine(" TK.HINDO = '" & FncSqlText(.Hindo) & "' AND ")

            If .SeiqSimYmd <> "" Then strSQL.AppendLine(" TK.SEIQ_SIM_YMD = '" & FncSqlText(.SeiqSimYmd) & "' AND ")
            If .SeiqFl <> "" Then strSQL.AppendLine(" TK.SEIQ_FL = '" & FncSqlText(.SeiqFl) & "' AND ")

            If .TrkDate1 <> "" Then strSQL.AppendLine(" TK.TRK_YMD >= '" & FncSqlText(.TrkDate1) & "' AND ")
            If .TrkDate2 <> "" Then strSQL.AppendLine(" TK.TRK_YMD <= '" & FncSqlText(.TrkDate2) & "' AND ")
            If .MntDate1 <> "" Then strSQL.AppendLine(" TK.MNT_YMD >= '" & FncSqlText(.MntDate1) & "' AND ")
            If .MntDate2 <> "" Then strSQL.AppendLine(" TK.MNT_YMD <= '" & FncSqlText(.MntDate2) & "' AND ")
            If .Inpman <> "" Then strSQL.AppendLine(" TK.INPMAN = '" & FncSqlText(.Inpman) & "' AND ")
            ' Cnter uses -1 as its no-filter value, so 0 remains a valid search value.
            If .Cnter <> -1 Then strSQL.AppendLine(" TK.CNTER = " & .Cnter & " AND ")

        End With


        ' This company condition closes the "AND" chain and must stay last and unconditional, or
        ' the SQL ends in a dangling AND.
        strSQL.AppendLine(" TK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        ' Junjo 0 sorts by code ascending; any other value sorts descending.
        If m_Joken.Junjo = 0 Then
            strSQL.AppendLine("ORDER BY TK.TOKSK_CD ASC ")
        Else
            strSQL.AppendLine("ORDER BY TK.TOKSK_CD DESC ")
        End If

        Return strSQL.ToString

    End Function

#End Region

    '得意先コードをキーに得意先情報を取得する
    Public Function GetOneToksk(ByVal PI_Cd As String, ByRef PO_ErrMsg As String, _
                                      Optional ByRef PI_SiyoKbn As MstDef.defFindSiyoKbn = MstDef.defFindSiyoKbn.All) As Integer

        ' -255 is the default result, so every Exit Function before Return 0 reports failure with
        ' PO_ErrMsg set. 15 means the code was not found, and 0 means m_myData and m_myOya are
        ' filled.
        GetOneToksk = -255

        Dim strSQL As String = ""
        Dim ds As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            ' m_Joken is a shared field, so it is cleared first; otherwise filters from an earlier
            ' search would narrow this lookup. It keeps these conditions after the call.
            m_Joken.Initialize()

            m_Joken.Cd1 = PI_Cd
            m_Joken.Cd2 = PI_Cd

            ' PI_SiyoKbn defaults to All, so without it the record is found whatever its SIYO_KBN.
            m_Joken.SiyoKbn = PI_SiyoKbn

            strSQL = ""
            strSQL = FncMakeSqlRead()

            'SQL実行
            Dim wkErr As Com01Def.Com01Err

            ds = New DataSet
            wkErr = m_Com01.ExecuteAdapter(strSQL, ds, "")

            ' A negative result is checked before Inv, which is treated as no rows; that case
            ' returns 15 with PO_ErrMsg left empty.
            If wkErr < 0 Then

                PO_ErrMsg = "得意先マスタの読み込みに失敗しました。"
                Exit Function

            ElseIf wkErr = Com01Def.Com01Err.Inv Then

                GetOneToksk = 15     '該当データなし

                ds.Dispose()
                ds = Nothing

                Exit Function

            End If

            m_myData.Initialize(False)
            ' Only the first row of the first table is read into m_myData.
            SetToStruct(ds.Tables(0).Rows(0), m_myData)

            ds.Dispose()
            ds = Nothing

            ' For a parent, m_myOya is assigned m_myData and no second query runs; otherwise the
            ' billing record named by SEQSK_CD is read into m_myOya.
            If m_myData.OYA_FL = FKDef.genmOyaFl.Oya Then
                m_myOya = m_myData
            Else

                'm_myデータが枝の場合

                m_Joken.Initialize()

                ' SiyoKbn is not set again here, so the billing lookup uses whatever Initialize
                ' leaves rather than PI_SiyoKbn.
                m_Joken.Cd1 = m_myData.SEQSK_CD
                m_Joken.Cd2 = m_myData.SEQSK_CD

                strSQL = ""
                strSQL = FncMakeSqlRead()

                'SQL実行
                ds = New DataSet
                wkErr = m_Com01.ExecuteAdapter(strSQL, ds, "")

                If wkErr < 0 Then

                    PO_ErrMsg = "得意先マスタの読み込みに失敗しました。（請求先取得）"
                    Exit Function

                ElseIf wkErr = Com01Def.Com01Err.Inv Then

                    ' A missing billing record is an error returning -255, unlike the 15 for a
                    ' missing customer, even though m_myData is already filled at this point.
                    PO_ErrMsg = "得意先マスタの請求先がありませんでした。"
                    Exit Function

                End If

                m_myOya.Initialize(False)
                SetToStruct(ds.Tables(0).Rows(0), m_myOya)

                ds.Dispose()
                ds = Nothing

            End If

            Return 0

        Catch exp As Exception

            ' Frame 0 is this method, so the message gives the exception text followed by the
            ' class and method name.
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = exp.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            Try
                ' Disposes a DataSet that an exception left alive; an error from Dispose itself is
                ' ignored.
                If Not ds Is Nothing Then ds.Dispose()
            Catch exp As Exception
            End Try

        End Try

    End Function


#Region "追加"

    '追加
    Public Function FncInsert(ByRef PI_Struct As gtypToksk, ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer

        ' True only while a transaction opened by this call is neither committed nor rolled back;
        ' Finally uses it to decide on a rollback.
        Dim bolTrans As Boolean = False

        FncInsert = -255

        Try

            'Com01Defも含みCノーマル＝０以外でエラー終了
            Dim wkRtn As Integer

            PO_ErrMsg = ""

            '大文字・小文字の同一コードチェック
            wkRtn = CheckCd_Lower(PI_Struct.CD, PO_ErrMsg)
            ' Any negative result stops before a transaction starts; -100 gets its own message,
            ' and other negatives keep the message CheckCd_Lower set.
            If wkRtn < 0 Then
                'エラー有
                If wkRtn = -100 Then
                    '大文字・小文字違いの同じコードが存在する
                    PO_ErrMsg = "大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません"
                End If
                Exit Function
            End If

            '自トランザクション処理
            If PI_CanCommit = True Then
                ' With PI_CanCommit False no transaction is opened here, and committing or rolling
                ' back any surrounding transaction is left to the caller.
                If m_Com01.BeginTrans <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                bolTrans = True
            End If

            '請求先の情報をセットする
            wkRtn = FncSetFromSeqsk(PI_Struct, PO_ErrMsg)
            If wkRtn < 0 Then
                Exit Function
            End If

            '自マスタに登録
            wkRtn = FncInsertMyMaster(PI_Struct, PO_ErrMsg)
            If wkRtn < 0 Then
                Exit Function
            End If

            '得意先に登録
            wkRtn = FncCopyToToksk(PI_Struct, PO_ErrMsg)
            If wkRtn < 0 Then
                Exit Function
            End If

            '親得意先なら残高ゼロレコードを追加する
            If PI_Struct.OYA_FL = FKDef.genmOyaFl.Oya Then
                wkRtn = FncInsertZan(PI_Struct.SEQSK_CD, True, PO_ErrMsg)
                If wkRtn < 0 Then
                    Exit Function
                End If
            End If

            '履歴追加
            wkRtn = FncInsertRireki(PI_Struct.CD, MstDef.defLogFl.Add, 0, PO_ErrMsg)
            If wkRtn < 0 Then
                Exit Function
            End If


            If PI_CanCommit = True Then
                '自トランザクション処理ならコミット
                If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "コミットに失敗しました。"
                    Exit Function
                End If
                bolTrans = False
            End If


            Return 0

        Catch exp As Exception

            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = exp.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            ' Because = binds tighter than Not, this tests whether the result is not 0. For
            ' example, if FncCopyToToksk returns -1, Exit Function leaves FncInsert at -255 with
            ' bolTrans True, so the insert is rolled back. After a successful commit bolTrans is
            ' False, so nothing is rolled back.
            If Not FncInsert = 0 And PI_CanCommit = True And bolTrans = True Then
                '（＝エラー有 で）自トランザクション処理ならロールバック
                m_Com01.RollBack()
                bolTrans = False
            End If
        End Try

    End Function

#End Region

End Class
