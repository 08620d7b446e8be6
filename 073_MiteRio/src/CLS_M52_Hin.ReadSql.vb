Option Strict Off
Option Explicit On

Imports MiteRio.Common
Imports MiteRio.StackClass

Partial Public Class CLS_M52_Hin

#Region "プロパティ"

#End Region

#Region "メソッド(Private)"


    ''' <summary>
    ''' 品番一覧の抽出SQLを生成する
    ''' </summary>
    ''' <param name="PI_NeedSouko">必要があれば倉庫のデータ取得SQLを生成する</param>
    ''' <returns>作成したSQL文 </returns>
    ''' <remarks>作成クラス　CLS_M52_Hin</remarks>
    Private Function FncMakeSqlRead(Optional ByVal PI_NeedSouko As Boolean = False) As String

        ' The query is built by concatenating onto this one string, which is returned as it
        ' stands; nothing here runs it.
        Dim strSql As String = ""  'QueryString

        strSql = ""

        '***** ＳＱＬ・生成 *****

        '項目の選択
        strSql = "SELECT "
        ' Every product master column comes first. The lookup columns after it carry their own
        ' aliases, and the calling code reads them by those alias names.
        strSql += " HN.* , "

        '工種・形状・表面のテーブルから
        strSql += " IsNull(KS.KOUSYU_NM, '') AS KOUSYU_NM, "
        ' Each lookup is a LEFT JOIN, so a product whose code has no master row still returns a
        ' row. IsNull turns the missing name into '' and the missing number into 0, so it never
        ' comes back as NULL.
        strSql += " IsNull(KS.HIJYU, 0) AS HIJYU, "
        strSql += " IsNull(KJ.KEIJOU_NM, '') AS KEIJOU_NM, "
        strSql += " IsNull(KJ.JUR_KEI_FL, '') AS JUR_KEI_FL, "
        strSql += " IsNull(HO.HYOMEN_NM, '') AS HYOMEN_NM, "
        strSql += " IsNull(HO.METUKE, 0) AS METUKE, "
        strSql += " IsNull(JG.JIGYOU_RM, '') AS JIGYOU_RM, "
        ' The category master is joined six times, once per category slot. Each join uses a fixed
        ' kind value '1' to '6', and the aliases HIN_BNR_NM1 to HIN_BNR_NM6 keep the six names
        ' apart in the result.
        strSql += " IsNull(HNB1.HIN_BNR_NM, '') AS HIN_BNR_NM1, "
        strSql += " IsNull(HNB2.HIN_BNR_NM, '') AS HIN_BNR_NM2, "
        strSql += " IsNull(HNB3.HIN_BNR_NM, '') AS HIN_BNR_NM3, "
        strSql += " IsNull(HNB4.HIN_BNR_NM, '') AS HIN_BNR_NM4, "
        strSql += " IsNull(HNB5.HIN_BNR_NM, '') AS HIN_BNR_NM5, "
        strSql += " IsNull(HNB6.HIN_BNR_NM, '') AS HIN_BNR_NM6, "
        ' The product kind master is joined six times as well, matched to the six kind code
        ' columns. The alias suffix HTU, SIR, JYU, URI, NSK or PRD shows which code each name came
        ' from.
        strSql += " IsNull(HNS_HTU.HIN_SYU_RM, '') AS HIN_SYU_RM_HTU, "
        strSql += " IsNull(HNS_SIR.HIN_SYU_RM, '') AS HIN_SYU_RM_SIR, "
        strSql += " IsNull(HNS_JYU.HIN_SYU_RM, '') AS HIN_SYU_RM_JYU, "
        strSql += " IsNull(HNS_URI.HIN_SYU_RM, '') AS HIN_SYU_RM_URI, "
        strSql += " IsNull(HNS_NSK.HIN_SYU_RM, '') AS HIN_SYU_RM_NSK, "
        strSql += " IsNull(HNS_PRD.HIN_SYU_RM, '') AS HIN_SYU_RM_PRD, "
        ' The tax master is joined twice, once for the sales tax code and once for the purchase
        ' tax code.
        strSql += " IsNull(KZ_URI.KAZEI_RM, '') AS KAZEI_URIRM, "
        strSql += " IsNull(KZ_SIR.KAZEI_RM, '') AS KAZEI_SIRRM, "

        '倉庫データの取得
        If PI_NeedSouko Then
            ' These columns reference SOHN and SO2, which exist only when the warehouse joins
            ' further down are added. The select list, those joins, the warehouse filter and the
            ' extra sort key must all test the same PI_NeedSouko flag.
            strSql += " IsNull(SOHN.SOUKO_CD, '') AS SOHN_SOUKO_CD, "
            strSql += " IsNull(SO2.SOUKO_RM, '') AS SOHN_SOUKO_RM, "
            strSql += " IsNull(SOHN.SAITEI_ZAI, 0) AS SAITEI_ZAI, "
            strSql += " IsNull(SOHN.TEKISEI_ZAI, 0) AS TEKISEI_ZAI, "
            strSql += " IsNull(SOHN.SAIDAI_ZAI, 0) AS SAIDAI_ZAI, "
            strSql += " IsNull(SOHN.TRK_YMD, '') AS SOHN_TRK_YMD, "
            strSql += " IsNull(SOHN.MNT_YMD, '') AS SOHN_MNT_YMD, "
            strSql += " IsNull(SOHN.INPMAN, '') AS SOHN_INPMAN, "
            strSql += " IsNull(SOHN.CNTER, 0) AS SOHN_CNTER, "
        End If

        '伝票件数
        strSql += " ISNULL(D12.UB_CNT,0) + ISNULL(D32.SB_CNT,0) + ISNULL(D42.NB_CNT,0) + ISNULL(D07.JB_CNT,0) + ISNULL(D22.HB_CNT,0) + ISNULL(R31.R31_CNT,0)+ ISNULL(D63.CUT_CNT,0)+ISNULL(D62.PRD_BD_CNT,0)+ISNULL(D61.PRD_HD_CNT,0) AS DEN_CNT, "


        '完成品件数
        strSql += " ISNULL(D61.PRD_HD_CNT,0)+ISNULL(D62.PRD_BD_CNT,0)+ ISNULL(M66_H.KOUSEIHIN_HD_CNT,0)+ISNULL(M66_B.KOUSEIHIN_BD_CNT,0) AS KANSEIHIN_CNT, "


        '得意先・仕入先の略称
        strSql += " IsNull(TK.TOKSK_RM, '') AS TOKSK_RM, "
        strSql += " IsNull(SK.SIRSK_RM, '') AS SIRSK_RM, "

        ' This is the last select item, so it has no trailing comma; FROM follows directly.
        strSql += " IsNull(TN.TAN_RM, '') AS INPMAN_RM "

        'メインテーブル
        strSql += "FROM "
        ' Product master is the driving table. Because every other table is LEFT JOINed, no
        ' product row is lost when a referenced master entry is missing.
        strSql += " M52_HIN AS HN "

        ' Most master joins also match KAISYA_CD, so a code resolves only within the product's own
        ' company.
        strSql += " LEFT JOIN M20_JIGYOUSYO AS JG ON "
        strSql += "  JG.JIGYOU_CD = HN.JIGYOU_CD AND "
        strSql += "  JG.KAISYA_CD = HN.KAISYA_CD "

        strSql += " LEFT JOIN M11_KOUSYU AS KS ON "
        strSql += "  KS.KOUSYU_CD = HN.KOUSYU_CD AND "
        strSql += "  KS.KAISYA_CD = HN.KAISYA_CD "
        strSql += " LEFT JOIN M12_KEIJOU AS KJ ON "
        strSql += "  KJ.KEIJOU_CD = HN.KEIJOU_CD AND "
        strSql += "  KJ.KAISYA_CD = HN.KAISYA_CD "
        strSql += " LEFT JOIN M67_HYOMEN AS HO ON "
        strSql += "  HO.HYOMEN_CD = HN.HYOMEN_CD AND "
        strSql += "  HO.KAISYA_CD = HN.KAISYA_CD "

        strSql += " LEFT JOIN M29_TANTO AS TN ON "
        strSql += "  TN.TAN_CD = HN.INPMAN AND "
        strSql += "  TN.KAISYA_CD = HN.KAISYA_CD "

        strSql += " LEFT JOIN M51_HIN_BNR AS HNB1 ON "
        strSql += "  HNB1.HIN_BNR_KBN = '1'  AND HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND "
        strSql += "  HNB1.KAISYA_CD = HN.KAISYA_CD "
        strSql += " LEFT JOIN M51_HIN_BNR AS HNB2 ON "
        strSql += "  HNB2.HIN_BNR_KBN = '2' AND  HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND "
        strSql += "  HNB2.KAISYA_CD = HN.KAISYA_CD "
        strSql += " LEFT JOIN M51_HIN_BNR AS HNB3 ON "
        strSql += "  HNB3.HIN_BNR_KBN = '3'  AND HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND "
        strSql += "  HNB3.KAISYA_CD = HN.KAISYA_CD "
        strSql += " LEFT JOIN M51_HIN_BNR AS HNB4 ON "
        strSql += "  HNB4.HIN_BNR_KBN = '4'  AND  HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 AND "
        strSql += "  HNB4.KAISYA_CD = HN.KAISYA_CD "
        strSql += " LEFT JOIN M51_HIN_BNR AS HNB5 ON "
        strSql += "  HNB5.HIN_BNR_KBN = '5' AND  HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 AND "
        strSql += "  HNB5.KAISYA_CD = HN.KAISYA_CD "
        strSql += " LEFT JOIN M51_HIN_BNR AS HNB6 ON "
        strSql += "  HNB6.HIN_BNR_KBN = '6' AND  HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 AND "
        strSql += "  HNB6.KAISYA_CD = HN.KAISYA_CD "

        strSql += " LEFT JOIN M62_HIN_SYU AS HNS_HTU ON "
        strSql += "  HNS_HTU.HIN_SYU_CD = HN.HIN_SYU_CD_HTU AND "
        strSql += "  HNS_HTU.KAISYA_CD = HN.KAISYA_CD "
        strSql += " LEFT JOIN M62_HIN_SYU AS HNS_SIR ON "
        strSql += "  HNS_SIR.HIN_SYU_CD = HN.HIN_SYU_CD_SIR AND "
        strSql += "  HNS_SIR.KAISYA_CD = HN.KAISYA_CD "
        strSql += " LEFT JOIN M62_HIN_SYU AS HNS_JYU ON "
        strSql += "  HNS_JYU.HIN_SYU_CD = HN.HIN_SYU_CD_JYU AND "
        strSql += "  HNS_JYU.KAISYA_CD = HN.KAISYA_CD "
        strSql += " LEFT JOIN M62_HIN_SYU AS HNS_URI ON "
        strSql += "  HNS_URI.HIN_SYU_CD = HN.HIN_SYU_CD_URI AND "
        strSql += "  HNS_URI.KAISYA_CD = HN.KAISYA_CD "
        strSql += " LEFT JOIN M62_HIN_SYU AS HNS_NSK ON "
        strSql += "  HNS_NSK.HIN_SYU_CD = HN.HIN_SYU_CD_NSK AND "
        strSql += "  HNS_NSK.KAISYA_CD = HN.KAISYA_CD "
        strSql += " LEFT JOIN M62_HIN_SYU AS HNS_PRD ON "
        strSql += "  HNS_PRD.HIN_SYU_CD = HN.HIN_SYU_CD_PRD AND "
        strSql += "  HNS_PRD.KAISYA_CD = HN.KAISYA_CD "

        ' The two tax joins match on the tax code alone, with no company condition.
        strSql += " LEFT JOIN M01_KAZEI_HD AS KZ_URI ON "
        strSql += "  KZ_URI.KAZEI = HN.KAZEI_URICD "
        strSql += " LEFT JOIN M01_KAZEI_HD AS KZ_SIR ON "
        strSql += "  KZ_SIR.KAZEI = HN.KAZEI_SIRCD "
        strSql += " LEFT JOIN M32_TOKSK AS TK ON "
        strSql += "  TK.TOKSK_CD = HN.TOKSK_CD AND "
        strSql += "  TK.KAISYA_CD = HN.KAISYA_CD "

        strSql += " LEFT JOIN M42_SIRSK AS SK ON "
        strSql += "  SK.SIRSK_CD = HN.SIRSK_CD AND "
        strSql += "  SK.KAISYA_CD = HN.KAISYA_CD "

        '各伝票品番存在件数の結合
        strSql += " LEFT JOIN "
        ' Each count subquery groups one table by product code for the current company, so it
        ' gives at most one row per product. Joining the detail rows directly would multiply the
        ' product rows instead. DEN_CNT adds nine of these counts with ISNULL. For example, 2
        ' sales lines, 1 purchase line and nothing else give DEN_CNT = 3.
        strSql += "  (SELECT HIN_CD ,COUNT(*) AS UB_CNT FROM D12_URI_BD WHERE KAISYA_CD='" & gstrKaiCd & "' GROUP BY HIN_CD) AS D12 ON "
        strSql += "  D12.HIN_CD = HN.HIN_CD "
        strSql += " LEFT JOIN "
        strSql += "  (SELECT HIN_CD ,COUNT(*) AS SB_CNT FROM D32_SIR_BD WHERE KAISYA_CD='" & gstrKaiCd & "' GROUP BY HIN_CD) AS D32 ON "
        strSql += "  D32.HIN_CD = HN.HIN_CD "
        strSql += " LEFT JOIN "
        strSql += "  (SELECT HIN_CD ,COUNT(*) AS NB_CNT FROM D42_NYUSYU_BD WHERE KAISYA_CD='" & gstrKaiCd & "' GROUP BY HIN_CD) AS D42 ON "
        strSql += "  D42.HIN_CD = HN.HIN_CD "
        '20201220 伝票件数追加
        strSql += " LEFT JOIN "
        strSql += "  (SELECT HIN_CD ,COUNT(*) AS JB_CNT FROM D07_JYU_BD WHERE KAISYA_CD='" & gstrKaiCd & "' GROUP BY HIN_CD) AS D07 ON "
        strSql += "  D07.HIN_CD = HN.HIN_CD "
        strSql += " LEFT JOIN "
        strSql += "  (SELECT HIN_CD ,COUNT(*) AS HB_CNT FROM D22_HTU_BD WHERE KAISYA_CD='" & gstrKaiCd & "' GROUP BY HIN_CD) AS D22 ON "
        strSql += "  D22.HIN_CD = HN.HIN_CD "
        strSql += " LEFT JOIN "
        strSql += "  (SELECT HIN_CD ,COUNT(*) AS CUT_CNT FROM D63_CUT WHERE KAISYA_CD='" & gstrKaiCd & "' GROUP BY HIN_CD) AS D63 ON "
        strSql += "  D63.HIN_CD = HN.HIN_CD "
        strSql += " LEFT JOIN "
        strSql += "  (SELECT HIN_CD ,COUNT(*) AS PRD_BD_CNT FROM D62_PRD_BD WHERE KAISYA_CD='" & gstrKaiCd & "' GROUP BY HIN_CD) AS D62 ON "
        strSql += "  D62.HIN_CD = HN.HIN_CD "
        strSql += " LEFT JOIN "
        ' This subquery groups by KANSEIHIN_CD rather than HIN_CD, so it counts the headers in
        ' which this product is the finished item. Its count goes into both DEN_CNT and
        ' KANSEIHIN_CNT, and so does the D62 count.
        strSql += "  (SELECT KANSEIHIN_CD ,COUNT(*) AS PRD_HD_CNT FROM D61_PRD_HD WHERE KAISYA_CD='" & gstrKaiCd & "' GROUP BY KANSEIHIN_CD) AS D61 ON "
        strSql += "  D61.KANSEIHIN_CD = HN.HIN_CD "

        '完成品件数の取得
        strSql += " LEFT JOIN "
        ' The two M66 counts feed only KANSEIHIN_CNT. A product that is the finished item in 1
        ' header and appears in 2 body rows, with no D61 or D62 rows, gets KANSEIHIN_CNT = 3.
        strSql += "  (SELECT KANSEIHIN_CD ,COUNT(*) AS KOUSEIHIN_HD_CNT FROM M66_KOUSEI_HD WHERE KAISYA_CD='" & gstrKaiCd & "' GROUP BY KANSEIHIN_CD) AS M66_H ON "
        strSql += "  M66_H.KANSEIHIN_CD = HN.HIN_CD "

        strSql += " LEFT JOIN "
        strSql += "  (SELECT HIN_CD ,COUNT(*) AS KOUSEIHIN_BD_CNT FROM M66_KOUSEI_BD WHERE KAISYA_CD='" & gstrKaiCd & "' GROUP BY HIN_CD) AS M66_B ON "
        strSql += "  M66_B.HIN_CD = HN.HIN_CD "

        strSql += " LEFT JOIN "
        ' The R31 count is part of DEN_CNT, not KANSEIHIN_CNT.
        strSql += "  (SELECT HIN_CD ,COUNT(*) AS R31_CNT FROM R31_SOUKO_HIN WHERE KAISYA_CD='" & gstrKaiCd & "' GROUP BY HIN_CD) AS R31 ON "
        strSql += "  R31.HIN_CD = HN.HIN_CD "


        '倉庫が必要な場合は倉庫の結合
        If PI_NeedSouko Then
            ' With this join the result has one row per registered warehouse. A product registered
            ' in three warehouses returns three rows, and one with none returns a single row with
            ' blank warehouse columns.
            strSql += " LEFT JOIN M53_SOUKO_HIN AS SOHN ON "
            strSql += "  SOHN.HIN_CD = HN.HIN_CD AND "
            strSql += "  SOHN.KAISYA_CD = HN.KAISYA_CD "
            ' SO2 is keyed on SOHN's columns, so a warehouse name is found only when a SOHN row
            ' matched.
            strSql += " LEFT JOIN M50_SOUKO AS SO2 ON "
            strSql += "  SO2.SOUKO_CD = SOHN.SOUKO_CD AND "
            strSql += "  SO2.KAISYA_CD = SOHN.KAISYA_CD "
        End If

        'Where条件
        With m_Joken
            ' WHERE is always written. Each optional filter adds its own trailing AND, and the
            ' company condition added last closes the chain. Any mix of filters, none included,
            ' therefore gives valid SQL.
            strSql += "WHERE "

            '品番CD
            If .Cd1 <> "" Then
                ' Cd1 and Cd2 are inclusive bounds compared as strings, so under usual collations
                ' 'A10' falls between 'A1' and 'A9'.
                strSql += " HN.HIN_CD >= '" & .Cd1.Replace("'", "''") & "' AND "
            End If
            If .Cd2 <> "" Then
                strSql += " HN.HIN_CD <= '" & .Cd2.Replace("'", "''") & "' AND "
            End If
            If .Cd_Not <> "" Then
                strSql += " HN.HIN_CD <> '" & .Cd_Not.Replace("'", "''") & "' AND "
            End If
            If .Cd_Like <> "" Then
                ' The value is wrapped in % on both sides to make a contains match. Doubled quotes
                ' keep it inside the literal, but % or _ typed in the value still act as LIKE
                ' wildcards.
                strSql += " HN.HIN_CD LIKE '%" & .Cd_Like.Replace("'", "''") & "%' AND "
            End If
            '品名(カナ)
            If .Km_Like <> "" Then
                ' The N prefix makes the pattern a Unicode literal, so kana and kanji reach the
                ' database unchanged.
                strSql += "HN.HIN_KM LIKE N'%" & .Km_Like.Replace("'", "''") & "%' AND "
            End If
            '品名(漢字)
            If .Nm_Like <> "" Then
                ' The name pattern is tested against both name columns. The parentheses keep the
                ' OR from binding with the surrounding ANDs, which would otherwise let the second
                ' name bypass every other filter.
                strSql += " (HN.HIN_NM LIKE N'%" & .Nm_Like.Replace("'", "''") & "%' OR HN.HIN_NM2 LIKE N'%" & .Nm_Like.Replace("'", "''") & "%') AND "
            End If

            '略称
            If .Rm_Like <> "" Then
                strSql += " HN.HIN_RM LIKE N'%" & .Rm_Like.Replace("'", "''") & "%' AND "
            End If

            '事業所CD
            If .JigyouCd <> "" Then
                strSql += " HN.JIGYOU_CD = '" & .JigyouCd & "' AND "
            End If
            '品番分類
            If .HinBnrCd1 <> "" Then
                ' Each category code filters only its own slot. Setting several of them ANDs them,
                ' so a product must match every slot that was given.
                strSql += " HN.HIN_BNR_CD1 = '" & .HinBnrCd1 & "' AND "
            End If
            If .HinBnrCd2 <> "" Then
                strSql += " HN.HIN_BNR_CD2 = '" & .HinBnrCd2 & "' AND "
            End If
            If .HinBnrCd3 <> "" Then
                strSql += " HN.HIN_BNR_CD3 = '" & .HinBnrCd3 & "' AND "
            End If
            If .HinBnrCd4 <> "" Then
                strSql += " HN.HIN_BNR_CD4 = '" & .HinBnrCd4 & "' AND "
            End If
            If .HinBnrCd5 <> "" Then
                strSql += " HN.HIN_BNR_CD5 = '" & .HinBnrCd5 & "' AND "
            End If
            If .HinBnrCd6 <> "" Then
                strSql += " HN.HIN_BNR_CD6 = '" & .HinBnrCd6 & "' AND "
            End If

            '工種・形状・表面CD
            If .KousyuCd.Trim() <> "" Then
                ' The value is trimmed before the test and before insertion, so a value of spaces
                ' only counts as no filter.
                strSql += " HN.KOUSYU_CD = '" & .KousyuCd.Trim() & "' AND "
            End If
            If .KeijouCd.Trim <> "" Then
                strSql += " HN.KEIJOU_CD = '" & .KeijouCd.Trim() & "' AND "
            End If
            If .HyoumenCd.Trim <> "" Then
                strSql += " HN.HYOMEN_CD = '" & .HyoumenCd.Trim() & "' AND "
            End If

            '寸法
            If .Sunpou1.Trim <> "" Then
                ' The value is inserted without quotes and compared as a number, so it must hold
                ' numeric text.
                strSql += " HN.SUNPOU_1 = " & .Sunpou1 & " AND "
            End If

            '諸経費区分
            If .SyokeihiFl <> enmFindSyokeihiKbn.All Then
                ' For the enum filters, the All member means no filter. Any other member goes into
                ' the SQL through & as its numeric value.
                strSql += " HN.SYOKEIHI_FL = " & .SyokeihiFl & " AND "
            End If

            '奉行仮科目
            If .BugyoKariKmk <> "" Then
                strSql += " HN.BUGYO_KARI_KMK = '" & .BugyoKariKmk & "' AND "
            End If
            If .BugyoKariHjo <> "" Then
                strSql += " HN.BUGYO_KARI_HJO = '" & .BugyoKariHjo & "' AND "
            End If
            '大臣仮科目
            If .DaijinKariKmk <> "" Then
                strSql += " HN.DAIJIN_KARI_KMK = '" & .DaijinKariKmk & "' AND "
            End If
            If .DaijinKariHjo <> "" Then
                strSql += " HN.DAIJIN_KARI_HJO = '" & .DaijinKariHjo & "' AND "
            End If
            '弥生仮科目
            If .YayoiKariKmk <> "" Then
                ' The provisional account values for this accounting set use N literals, while the
                ' two sets above use plain literals.
                strSql += " HN.YAYOI_KARI_KMK = N'" & .YayoiKariKmk & "' AND "
            End If
            If .YayoiKariHjo <> "" Then
                strSql += " HN.YAYOI_KARI_HJO = N'" & .YayoiKariHjo & "' AND "
            End If
            'LOT管理の有無
            If .LotFl <> enmFindLotFl.All Then
                strSql += " HN.LOT_FL = " & .LotFl & " AND "
            End If
            '在庫の有無
            If .ZaikoYouhi <> enmFindZaikoYouhi.All Then
                strSql += " HN.ZAIKO_YOUHI = " & .ZaikoYouhi & " AND "
            End If
            '掛率の有無
            If .KakerituYouhi <> enmFindKakerituYouhi.All Then
                strSql += " HN.KAKERITU_YOUHI = " & .KakerituYouhi & " AND "
            End If

            '品種CD 発注
            If .HinSyuCdHtu <> "" Then
                strSql += " HN.HIN_SYU_CD_HTU = '" & .HinSyuCdHtu & "' AND "
            End If
            '品種CD 仕入
            If .HinSyuCdSir <> "" Then
                strSql += " HN.HIN_SYU_CD_SIR = '" & .HinSyuCdSir & "' AND "
            End If
            '品種CD 受注
            If .HinSyuCdJyu <> "" Then
                strSql += " HN.HIN_SYU_CD_JYU = '" & .HinSyuCdJyu & "' AND "
            End If
            '品種CD 売上
            If .HinSyuCdUri <> "" Then
                strSql += " HN.HIN_SYU_CD_URI = '" & .HinSyuCdUri & "' AND "
            End If
            '品種CD 入出庫
            If .HinSyuCdNsk <> "" Then
                strSql += " HN.HIN_SYU_CD_NSK = '" & .HinSyuCdNsk & "' AND "
            End If
            '品種CD 製造
            If .HinSyuCdPrd <> "" Then
                strSql += " HN.HIN_SYU_CD_PRD = '" & .HinSyuCdPrd & "' AND "
            End If

            '品番区分
            If .HinKbn1 <> "" Then
                strSql += " HN.HIN_KB1 = '" & .HinKbn1 & "' AND "
            End If
            If .HinKbn2 <> "" Then
                strSql += " HN.HIN_KB2 = '" & .HinKbn2 & "' AND "
            End If
            If .HinKbn3 <> "" Then
                strSql += " HN.HIN_KB3 = '" & .HinKbn3 & "' AND "
            End If
            If .HinKbn4 <> "" Then
                strSql += " HN.HIN_KB4 = '" & .HinKbn4 & "' AND "
            End If
            If .HinKbn5 <> "" Then
                strSql += " HN.HIN_KB5 = '" & .HinKbn5 & "' AND "
            End If

            '棚卸法
            If .TanaHou <> enmFindTanaHou.All Then
                strSql += " HN.TANA_HOU = " & .TanaHou & " AND "
            End If
            '原価法
            If .GenkaHou <> enmFindGenkaHou.All Then
                strSql += " HN.TANA_HOU = " & .GenkaHou & " AND "
            End If
            '予定数量有
            If .YoteiSurYouhi <> enmFindYoteiSurYouhi.All Then
                strSql += " HN.YOTEI_SUR_YOUHI = " & .YoteiSurYouhi & " AND "
            End If


            '得意先CD
            If .TokskCd <> "" Then
                strSql += " HN.TOKSK_CD = '" & .TokskCd & "' AND "
            End If
            '仕入先CD
            If .SirskCd <> "" Then
                strSql += " HN.SIRSK_CD = '" & .SirskCd & "' AND "
            End If
            '完成品Fl
            If .KanseihinFl <> -1 Then
                ' -1 means no filter. Any other value is written inside quotes.
                strSql += " HN.KANSEIHIN_FL = '" & .KanseihinFl & "' AND "
            End If

            '備考
            If .Bikou <> "" Then
                ' The remark and unit filters are exact equality, not LIKE, so partial text
                ' matches nothing.
                strSql += " HN.BIKOU = N'" & .Bikou & "' AND "
            End If
            '備考２
            If .Bikou2 <> "" Then
                strSql += " HN.BIKOU2 = N'" & .Bikou2 & "' AND "
            End If
            '備考３
            If .Bikou3 <> "" Then
                strSql += " HN.BIKOU3 = N'" & .Bikou3 & "' AND "
            End If
            '寸法１単位
            If .Sunpou_1_Tani <> "" Then
                strSql += " HN.SUNPOU_1_TANI = N'" & .Sunpou_1_Tani & "' AND "
            End If
            '寸法２単位
            If .Sunpou_2_Tani <> "" Then
                strSql += " HN.SUNPOU_2_TANI = N'" & .Sunpou_2_Tani & "' AND "
            End If
            '寸法３単位
            If .Sunpou_3_Tani <> "" Then
                strSql += " HN.SUNPOU_3_TANI = N'" & .Sunpou_3_Tani & "' AND "
            End If
            '寸法４単位
            If .Sunpou_4_Tani <> "" Then
                strSql += " HN.SUNPOU_4_TANI = N'" & .Sunpou_4_Tani & "' AND "
            End If
            '使用区分
            If .SiyoKbn <> defFindSiyoKbn.All Then
                ' The All member of the usage enum means no filter. Any other member is inserted
                ' as its number.
                strSql += " HN.SIYO_KBN = " & .SiyoKbn & " AND "
            End If
            '頻度
            If .Hindo <> "" Then
                ' The frequency value is inserted unquoted, so it must be numeric text.
                strSql += " HN.HINDO = " & .Hindo & " AND "
            End If


            '倉庫関連(必要に応じて有効)
            If PI_NeedSouko Then
                ' This filter is added only with the warehouse joins, since SOHN exists only then.
                ' It keeps just the row for the given warehouse, so a product not registered there
                ' is left out.
                If .TrkSouko <> "" Then
                    strSql += " SOHN.SOUKO_CD = '" & .TrkSouko & "' AND "
                End If
            End If

            '登録日1
            If .TrkDate1 <> "" Then
                ' Dates are compared as strings with inclusive bounds. This matches date order
                ' only when the stored value and the input share the same fixed-width format.
                strSql += " HN.TRK_YMD >= '" & .TrkDate1 & "' AND "
            End If
            '登録日2
            If .TrkDate2 <> "" Then
                strSql += " HN.TRK_YMD <= '" & .TrkDate2 & "' AND "
            End If
            '更新日1
            If .MntDate1 <> "" Then
                strSql += " HN.MNT_YMD >= '" & .MntDate1 & "' AND "
            End If
            '更新日2
            If .MntDate2 <> "" Then
                strSql += " HN.MNT_YMD <= '" & .MntDate2 & "' AND "
            End If
            '入力者
            If .Inpman <> "" Then
                strSql += " HN.INPMAN = '" & .Inpman & "' AND "
            End If
            ' -1 means no filter. Any other counter value must match exactly.
            If .Cnter <> -1 Then
                strSql += " HN.CNTER = " & .Cnter & " AND "
            End If

            '会社コード
            strSql += " HN.KAISYA_CD = '" & gstrKaiCd & "' "

            '並び方
            If .Junjo = 0 Then '昇順
                ' A Junjo of 0 sorts ascending and any other value sorts descending. KouSunpou
                ' orders by kind, shape, then the four dimensions. In the ascending branch the
                ' columns without ASC sort ascending by default anyway.
                If .SortKey = enmSortKey.KouSunpou Then
                    strSql += "ORDER BY HN.KOUSYU_CD ASC,HN.KEIJOU_CD ASC, HN.SUNPOU_1, HN.SUNPOU_2, HN.SUNPOU_3, HN.SUNPOU_4 ASC "
                Else
                    strSql += "ORDER BY HN.HIN_CD ASC "
                End If
            Else '降順
                If .SortKey = enmSortKey.KouSunpou Then
                    strSql += "ORDER BY HN.KOUSYU_CD DESC,HN.KEIJOU_CD DESC, HN.SUNPOU_1 DESC, HN.SUNPOU_2 DESC, HN.SUNPOU_3 DESC, HN.SUNPOU_4 DESC "
                Else
                    strSql += "ORDER BY HN.HIN_CD DESC "
                End If
            End If

            '倉庫関連(必要に応じて有効)
            If PI_NeedSouko Then
                ' This key is appended after whichever ORDER BY was chosen. A product's warehouse
                ' rows therefore always come in ascending warehouse code order, even when the main
                ' sort is descending.
                strSql += ",SOHN.SOUKO_CD ASC "
            End If

        End With


        '***** リターン *****
        Return strSql

    End Function

#End Region
End Class
