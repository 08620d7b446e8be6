' Builds the SQL that counts, for each body line of one processing data number, the warehouse rows
' sharing its lot serial under five classification codes, and copies DataRow contents into the
' header and body structures. SetToStructHd fills a gtypMacHd from one joined row. SetToStructBd
' turns one row into a gtypMacBd, appends it to that header's DetailLines and raises Max_MEI_SEQ.
' Callers are expected to fill the header first and then pass each body row to SetToStructBd in
' turn. The SQL builder only returns text and reads the company code from gstrKaiCd.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports Commons
Imports System.Text
Imports FarPoint.Win


Partial Public Class CLS_D65_Mac


    ''' <summary>
    ''' LOTごとの入出庫件数を取得するSQL文字列を返す
    ''' </summary>
    ''' <param name="PI_DataNo">データ№</param>
    ''' <returns>SQL文字列</returns>
    ''' <remarks>
    ''' ★2013.08.05　追加
    ''' </remarks>
    Private Function MakeSqlRead_LotRelayCnt(ByVal PI_DataNo As Integer) As String
        Dim strSQL As New Text.StringBuilder
        ' Each apostrophe in the company code is doubled so the value stays inside the quoted SQL
        ' literals below; for example A'B becomes A''B.
        Dim strKaiCd As String = Replace(gstrKaiCd, "'", "''")
        strSQL.Length = 0

        ' The result has one row per body line, with DATA_NO, MEI_SEQ and five counts that are
        ' never NULL because of the ISNULL wrappers.
        strSQL.AppendLine(" SELECT ")
        strSQL.AppendLine(" BD.DATA_NO, ")
        strSQL.AppendLine(" BD.MEI_SEQ, ")

        '-- URS_LOT(新しい在庫状態を一覧にした時用)
        strSQL.AppendLine(" ISNULL(UriData.LotUriCnt,0) AS LotUriCnt, ")
        '-- NSK_LOT(新しい在庫状態を一覧にした時用)
        strSQL.AppendLine(" ISNULL(NskData.LotNskCnt,0) AS LotNskCnt, ")
        '-- CUT_LOT(新しい在庫状態を一覧にした時用)
        strSQL.AppendLine(" ISNULL(CutData.LotCutCnt,0) AS LotCutCnt, ")
        '-- PRD_LOT(新しい在庫状態を一覧にした時用)
        strSQL.AppendLine(" ISNULL(PrdData.LotPrdCnt,0) AS LotPrdCnt, ")
        '-- MAC_LOT(新しい在庫状態を一覧にした時用)
        strSQL.AppendLine(" ISNULL(MacData.LotMacCnt,0) AS LotMacCnt ")
        strSQL.AppendLine("  ")
        ' Every LEFT JOIN subquery is grouped by DATA_NO and MEI_SEQ and joined on those same
        ' keys, so each body line matches at most one row per subquery and the outer result is
        ' never multiplied. A line with no match gets NULL, which ISNULL turns into 0.
        strSQL.AppendLine(" FROM D67_KAKOU_BD AS BD ")

        '-- URS_LOT(新しい在庫状態を一覧にした時用)
        '--------------------------------------------------------------------------------------------------------------------
        strSQL.AppendLine(" LEFT JOIN  ")
        ' The D67 side is limited to the requested data number, lines with DENKU_CD K13, nonzero
        ' LOT_RENBAN and the current company. The inner join then keeps only R31 rows of the same
        ' company with the same LOT_RENBAN and DEN_BNR_CD '5'. A K13 line with no such R31 row
        ' drops out here and so reads 0 in the outer result.
        strSQL.AppendLine(" ( ")
        strSQL.AppendLine(" SELECT  ")
        strSQL.AppendLine(" D67.DATA_NO, ")
        strSQL.AppendLine(" D67.MEI_SEQ, ")
        ' COUNT over a column counts only R31 rows whose DATA_NO is not NULL. For example, a K13
        ' line with LOT_RENBAN 12 and three matching R31 rows with classification '5' yields
        ' LotUriCnt 3.
        strSQL.AppendLine(" COUNT(R31.DATA_NO) AS LotUriCnt ")
        strSQL.AppendLine(" FROM D67_KAKOU_BD AS D67 ")
        strSQL.AppendLine(" INNER JOIN R31_SOUKO_HIN AS R31 ON ")
        strSQL.AppendLine(" R31.DEN_BNR_CD = '5' AND  ")
        strSQL.AppendLine(" R31.LOT_RENBAN = D67.LOT_RENBAN AND ")
        strSQL.AppendLine(" R31.KAISYA_CD ='" & strKaiCd & "' ")
        strSQL.AppendLine(" WHERE  ")
        ' PI_DataNo is an Integer, so its digits are placed without quotes. The same number is
        ' repeated in all five subqueries and the outer WHERE, so all of them must stay in step if
        ' the filter changes.
        strSQL.AppendLine(" D67.DATA_NO =" & PI_DataNo & " AND ")
        strSQL.AppendLine(" D67.DENKU_CD IN ('K13') AND  ")
        ' Lines whose lot serial is 0 are left out, so they always report 0 in every count.
        strSQL.AppendLine(" D67.LOT_RENBAN <> 0 AND ")
        strSQL.AppendLine(" D67.KAISYA_CD ='" & strKaiCd & "' ")
        strSQL.AppendLine(" GROUP BY  ")
        strSQL.AppendLine(" D67.DATA_NO, ")
        strSQL.AppendLine(" D67.MEI_SEQ ")
        strSQL.AppendLine(" ) AS UriData ON ")
        strSQL.AppendLine(" UriData.DATA_NO = BD.DATA_NO AND ")
        strSQL.AppendLine(" UriData.MEI_SEQ = BD.MEI_SEQ ")


        '-- NSK_LOT(新しい在庫状態を一覧にした時用)
        '--------------------------------------------------------------------------------------------------------------------
        strSQL.AppendLine(" LEFT JOIN  ")
        ' This subquery repeats the pattern above, counting R31 rows with DEN_BNR_CD '7' into
        ' LotNskCnt.
        strSQL.AppendLine(" ( ")
        strSQL.AppendLine(" SELECT  ")
        strSQL.AppendLine(" D67.DATA_NO, ")
        strSQL.AppendLine(" D67.MEI_SEQ, ")
        strSQL.AppendLine(" COUNT(R31.DATA_NO) AS LotNskCnt ")
        strSQL.AppendLine(" FROM D67_KAKOU_BD AS D67 ")
        strSQL.AppendLine(" INNER JOIN R31_SOUKO_HIN AS R31 ON ")
        strSQL.AppendLine(" R31.DEN_BNR_CD = '7' AND  ")
        strSQL.AppendLine(" R31.LOT_RENBAN = D67.LOT_RENBAN AND ")
        strSQL.AppendLine(" R31.KAISYA_CD ='" & strKaiCd & "' ")
        strSQL.AppendLine(" WHERE  ")
        strSQL.AppendLine(" D67.DATA_NO =" & PI_DataNo & " AND ")
        strSQL.AppendLine(" D67.DENKU_CD IN ('K13') AND  ")
        strSQL.AppendLine(" D67.LOT_RENBAN <> 0 AND ")
        strSQL.AppendLine(" D67.KAISYA_CD ='" & strKaiCd & "' ")
        strSQL.AppendLine(" GROUP BY  ")
        strSQL.AppendLine(" D67.DATA_NO, ")
        strSQL.AppendLine(" D67.MEI_SEQ ")
        strSQL.AppendLine(" ) AS NskData ON ")
        strSQL.AppendLine(" NskData.DATA_NO = BD.DATA_NO AND ")
        strSQL.AppendLine(" NskData.MEI_SEQ = BD.MEI_SEQ ")

        '-- CUT_LOT(新しい在庫状態を一覧にした時用)
        '--------------------------------------------------------------------------------------------------------------------
        strSQL.AppendLine(" LEFT JOIN  ")
        ' This subquery follows the same pattern with DEN_BNR_CD 'D', feeding LotCutCnt.
        strSQL.AppendLine(" ( ")
        strSQL.AppendLine(" SELECT  ")
        strSQL.AppendLine(" D67.DATA_NO, ")
        strSQL.AppendLine(" D67.MEI_SEQ, ")
        strSQL.AppendLine(" COUNT(R31.DATA_NO) AS LotCutCnt ")
        strSQL.AppendLine(" FROM D67_KAKOU_BD AS D67 ")
        strSQL.AppendLine(" INNER JOIN R31_SOUKO_HIN AS R31 ON ")
        strSQL.AppendLine(" R31.DEN_BNR_CD = 'D' AND  ")  '戻り入荷
        strSQL.AppendLine(" R31.LOT_RENBAN = D67.LOT_RENBAN AND ")
        strSQL.AppendLine(" R31.KAISYA_CD ='" & strKaiCd & "' ")
        strSQL.AppendLine("  ")
        strSQL.AppendLine(" WHERE  ")
        strSQL.AppendLine(" D67.DATA_NO =" & PI_DataNo & " AND ")
        strSQL.AppendLine(" D67.DENKU_CD IN ('K13') AND  ")
        strSQL.AppendLine(" D67.LOT_RENBAN <> 0 AND ")
        strSQL.AppendLine(" D67.KAISYA_CD ='" & strKaiCd & "' ")
        strSQL.AppendLine(" GROUP BY  ")
        strSQL.AppendLine(" D67.DATA_NO, ")
        strSQL.AppendLine(" D67.MEI_SEQ ")
        strSQL.AppendLine(" ) AS CutData ON ")
        strSQL.AppendLine(" CutData.DATA_NO = BD.DATA_NO AND ")
        strSQL.AppendLine(" CutData.MEI_SEQ = BD.MEI_SEQ ")

        '-- PRD_LOT(新しい在庫状態を一覧にした時用)
        '--------------------------------------------------------------------------------------------------------------------
        strSQL.AppendLine(" LEFT JOIN  ")
        ' This subquery follows the same pattern with DEN_BNR_CD 'A', feeding LotPrdCnt.
        strSQL.AppendLine(" ( ")
        strSQL.AppendLine(" SELECT  ")
        strSQL.AppendLine(" D67.DATA_NO, ")
        strSQL.AppendLine(" D67.MEI_SEQ, ")
        strSQL.AppendLine(" COUNT(R31.DATA_NO) AS LotPrdCnt ")
        strSQL.AppendLine(" FROM D67_KAKOU_BD AS D67 ")
        strSQL.AppendLine(" INNER JOIN R31_SOUKO_HIN AS R31 ON ")
        strSQL.AppendLine(" R31.DEN_BNR_CD = 'A' AND  ")  '生産入荷
        strSQL.AppendLine(" R31.LOT_RENBAN = D67.LOT_RENBAN AND ")
        strSQL.AppendLine(" R31.KAISYA_CD ='" & strKaiCd & "' ")
        strSQL.AppendLine(" WHERE  ")
        strSQL.AppendLine(" D67.DATA_NO =" & PI_DataNo & " AND ")
        strSQL.AppendLine(" D67.DENKU_CD IN ('K13') AND  ")
        strSQL.AppendLine(" D67.LOT_RENBAN <> 0 AND ")
        strSQL.AppendLine(" D67.KAISYA_CD ='" & strKaiCd & "' ")
        strSQL.AppendLine(" GROUP BY  ")
        strSQL.AppendLine(" D67.DATA_NO, ")
        strSQL.AppendLine(" D67.MEI_SEQ ")
        strSQL.AppendLine(" ) AS PrdData ON ")
        strSQL.AppendLine(" PrdData.DATA_NO = BD.DATA_NO AND ")
        strSQL.AppendLine(" PrdData.MEI_SEQ = BD.MEI_SEQ ")

        '-- MAC_LOT(新しい在庫状態を一覧にした時用)
        '--------------------------------------------------------------------------------------------------------------------
        strSQL.AppendLine(" LEFT JOIN  ")
        ' This subquery follows the same pattern with DEN_BNR_CD 'K', feeding LotMacCnt, but it
        ' adds a further filter on the R31 side.
        strSQL.AppendLine(" ( ")
        strSQL.AppendLine(" SELECT  ")
        strSQL.AppendLine(" D67.DATA_NO, ")
        strSQL.AppendLine(" D67.MEI_SEQ, ")
        strSQL.AppendLine(" COUNT(R31.DATA_NO) AS LotMacCnt ")
        strSQL.AppendLine(" FROM D67_KAKOU_BD AS D67 ")
        strSQL.AppendLine(" INNER JOIN R31_SOUKO_HIN AS R31 ON ")
        strSQL.AppendLine(" R31.DEN_BNR_CD = 'K' AND  ")  '小分受入
        ' Only this subquery filters R31 by its own DENKU_CD. An R31 row with code 'K' but a
        ' DENKU_CD other than K14 or K12 is not counted.
        strSQL.AppendLine(" R31.DENKU_CD IN('K14','K12') AND  ")
        strSQL.AppendLine(" R31.LOT_RENBAN = D67.LOT_RENBAN AND ")
        strSQL.AppendLine(" R31.KAISYA_CD ='" & strKaiCd & "' ")
        strSQL.AppendLine(" WHERE  ")
        strSQL.AppendLine(" D67.DATA_NO =" & PI_DataNo & " AND ")
        strSQL.AppendLine(" D67.DENKU_CD IN ('K13') AND  ")
        strSQL.AppendLine(" D67.LOT_RENBAN <> 0 AND ")
        strSQL.AppendLine(" D67.KAISYA_CD ='" & strKaiCd & "' ")
        strSQL.AppendLine(" GROUP BY  ")
        strSQL.AppendLine(" D67.DATA_NO, ")
        strSQL.AppendLine(" D67.MEI_SEQ ")
        strSQL.AppendLine(" ) AS MacData ON ")
        strSQL.AppendLine(" MacData.DATA_NO = BD.DATA_NO AND ")
        strSQL.AppendLine(" MacData.MEI_SEQ = BD.MEI_SEQ ")

        ' The outer filter keeps every body line of the data number for the company, not only K13
        ' lines. Non-K13 lines therefore appear with all five counts at 0.
        strSQL.AppendLine(" WHERE  ")
        strSQL.AppendLine(" BD.DATA_NO = " & PI_DataNo & " AND  ")
        strSQL.AppendLine(" BD.KAISYA_CD ='" & strKaiCd & "' ")
        strSQL.AppendLine(" ORDER BY  ")
        ' Ordering by MEI_SEQ returns the lines in ascending detail sequence.
        strSQL.AppendLine(" BD.MEI_SEQ ")


        ' Only the SQL text is returned; running it is left to the caller.
        Return strSQL.ToString

    End Function


    ''' <summary>
    ''' Headerデータの取得
    ''' </summary>
    ''' <param name="PI_dr">DataRow</param>
    ''' <param name="PO_Struct">設定先構造体</param>
    ''' <remarks></remarks>
    Private Sub SetToStructHd(ByRef PI_dr As DataRow,
                              ByRef PO_Struct As gtypMacHd)

        ' The structure is reset before copying, so no field keeps a value from an earlier header.
        PO_Struct.Initialize()

        With PO_Struct
            '----DB項目----
            .KAISYA_CD = CType(PI_dr.Item("KAISYA_CD"), String).Trim               ' (D67)会社コード
            ' The untyped assignments from Item depend on Option Strict Off, with the conversion
            ' to each field's type happening at run time. A value that cannot be converted throws
            ' at that point.
            .DATA_NO = PI_dr.Item("DATA_NO")                                       ' (D67)データＮＯ
            .DEN_NO = PI_dr.Item("DEN_NO")                                         ' (D67)伝票№
            .JDATA_NO = PI_dr.Item("JDATA_NO")                                     ' (D67)受注データ№
            .JYU_NO = CType(PI_dr.Item("JYU_NO"), String).Trim                     ' (D67)受注№
            .SIRSK_CD = CType(PI_dr.Item("SIRSK_CD"), String).Trim                 ' (D67)得意先CD
            ' The name, remark and HD_BIKOU fields are copied without Trim, so any padding from
            ' the database is kept. The code fields next to them are trimmed.
            .SIRSK_NM1 = CType(PI_dr.Item("SIRSK_NM1"), String)                    ' (D67)得意先名1
            .SIRSK_NM2 = CType(PI_dr.Item("SIRSK_NM2"), String)                    ' (D67)得意先名2
            .SIRSK_RM = CType(PI_dr.Item("SIRSK_RM"), String).Trim                 ' (D67)得意先略名
            .GOTANTOU = CType(PI_dr.Item("GOTANTOU"), String).Trim                 ' (D67)御担当係
            ' The numeric column is cast to the enum type. A value that matches no defined member
            ' still converts without error.
            .KAKOU_FL = CType(PI_dr.Item("KAKOU_FL"), FKDef.genmMacFl)       ' (D67)加工フラグ
            .ZAI_SYU_FL = CType(PI_dr.Item("ZAI_SYU_FL"), FKDef.genmZaiSyuFl) ' (D67)材種フラグ
            .KAKOUSYU_CD = CType(PI_dr.Item("KAKOUSYU_CD"), String).Trim           ' (D67)加工種類
            .TAN_CD = CType(PI_dr.Item("TAN_CD"), String).Trim                     ' (D67)担当者CD
            .BUKA_CD = CType(PI_dr.Item("BUKA_CD"), String).Trim                   ' (D67)部課CD
            .JIGYOU_CD = CType(PI_dr.Item("JIGYOU_CD"), String).Trim               ' (D67)事業所CD
            .DEN_YMD = CType(PI_dr.Item("DEN_YMD"), String).Trim                   ' (D67)伝票年月日
            .NOUKI_YMD = CType(PI_dr.Item("NOUKI_YMD"), String).Trim               ' (D67)納期年月日
            .KANRYO_YMD = CType(PI_dr.Item("KANRYO_YMD"), String).Trim             ' (D67)完了年月日
            .NOUNYU_CD = CType(PI_dr.Item("NOUNYU_CD"), String).Trim               ' (D67)納入先CD
            .NOUNYU_NM1 = CType(PI_dr.Item("NOUNYU_NM1"), String).Trim             ' (D67)納入先名1
            .NOUNYU_NM2 = CType(PI_dr.Item("NOUNYU_NM2"), String).Trim             ' (D67)納入先名2
            .REMARKS_1 = CType(PI_dr.Item("REMARKS_1"), String)                    ' (D67)備考欄1
            .REMARKS_2 = CType(PI_dr.Item("REMARKS_2"), String)                    ' (D67)備考欄2
            .REMARKS_3 = CType(PI_dr.Item("REMARKS_3"), String)                    ' (D67)備考欄3
            .REMARKS_4 = CType(PI_dr.Item("REMARKS_4"), String)                    ' (D67)備考欄4
            .REMARKS_5 = CType(PI_dr.Item("REMARKS_5"), String)                    ' (D67)備考欄5
            .REMARKS_6 = CType(PI_dr.Item("REMARKS_6"), String)                    ' (D67)備考欄6
            .REMARKS_7 = CType(PI_dr.Item("REMARKS_7"), String)                    ' (D67)備考欄7
            .REMARKS_8 = CType(PI_dr.Item("REMARKS_8"), String)                    ' (D67)備考欄8
            .REMARKS_9 = CType(PI_dr.Item("REMARKS_9"), String)                    ' (D67)備考欄9
            .REMARKS_10 = CType(PI_dr.Item("REMARKS_10"), String)                  ' (D67)備考欄10
            .REMARKS_11 = CType(PI_dr.Item("REMARKS_11"), String)                  ' (D67)備考欄11
            .REMARKS_12 = CType(PI_dr.Item("REMARKS_12"), String)                  ' (D67)備考欄12
            .HD_BIKOU = CType(PI_dr.Item("HD_BIKOU"), String)                      ' (D67)D66_BIKOU
            .SCRAPJUR_GENKA_PLUS = PI_dr.Item("SCRAPJUR_GENKA_PLUS")               ' (D67)端材重原価プラス
            .SCRAP_FL = PI_dr.Item("SCRAP_FL")                                     ' (D67)端材フラグ
            .SCRAP_JUR = PI_dr.Item("SCRAP_JUR")                                   ' (D67)端材重量
            .SCRAP_GENTANKA = PI_dr.Item("SCRAP_GENTANKA")                         ' (D67)端材原単価
            .SCRAP_GENKA = PI_dr.Item("SCRAP_GENKA")                               ' (D67)端材原価
            .SHIJISYO_FL = PI_dr.Item("SHIJISYO_FL")                               ' (D67)指示書フラグ
            .MNT_PG_ID = CType(PI_dr.Item("MNT_PG_ID"), String).Trim              ' (D67)ＭＮＴプログラムＩＤ
            .MNT_PC_NM = CType(PI_dr.Item("MNT_PC_NM"), String).Trim              ' (D67)ＭＮＴパソコン名
            ' The invariant culture and the fixed pattern yyyy/MM/dd HH:mm:ss give the same text
            ' on every machine regardless of regional settings.
            .TRK_YMD = CDate(PI_dr.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo) ' (D67)登録年月日
            .MNT_YMD = CDate(PI_dr.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo) ' (D67)メンテナンス年月日
            .CHG_YMD = CDate(PI_dr.Item("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo) ' (D67)変更年月日
            .INPMAN = CType(PI_dr.Item("INPMAN"), String).Trim                    ' (D67)入力者
            .CNTER = PI_dr.Item("CNTER")                                           ' (D67)カウンター
            .TAN_RM = CType(PI_dr.Item("TAN_RM"), String).Trim                     ' (M53).担当者略名
            .JIGYOU_RM = CType(PI_dr.Item("JIGYOU_RM"), String).Trim               ' (M35).事業所略名
            .KAKOUSYU_NM = CType(PI_dr.Item("KAKOUSYU_NM"), String).Trim           ' (M05).取引区分名
            .INPMAN_RM = CType(PI_dr.Item("INPMAN_RM"), String).Trim               ' (M01).担当者略名

            ' These last columns come from tables other than D67, so the caller's query must
            ' supply them under exactly these names.
            .CNTER_Sir = PI_dr.Item("CNTER_Sir")                                   ' (S01)カウンター(得意先マスタから)
            .CNTER_JyuHd = PI_dr.Item("CNTER_JyuHd")                               ' (H01)カウンター(受注ヘッダから)
            .JYU_NOUKI_YMD = CType(PI_dr.Item("JYU_NOUKI_YMD"), String).Trim       ' (H01)納期
            ' The column alias JYU_TOKSK_NM1 is stored in the field named JYU_TOKSK_NM.
            .JYU_TOKSK_NM = CType(PI_dr.Item("JYU_TOKSK_NM1"), String).Trim       ' (H01)得意先名１
        End With

    End Sub

    ''' <summary>
    ''' Bodyデータの取得
    ''' </summary>
    ''' <param name="PI_dr">DataRow</param>
    ''' <param name="PO_Struct">設定先構造体</param>
    ''' <remarks></remarks>
    Private Sub SetToStructBd(ByRef PI_dr As DataRow,
                              ByRef PO_Struct As gtypMacHd)
        ' A new body value is created on each call, so no field carries over from the previous
        ' row.
        Dim typBdWk As New gtypMacBd 'Body(毎回初期化)

        With typBdWk
            '----DB項目----
            .Initialize()

            '---(D67_KAKOU_BD)---
            .MEI_SEQ = PI_dr.Item("MEI_SEQ")                    ' (D67)明細SEQ
            .GROUP_NO = PI_dr.Item("GROUP_NO")                  ' (D67)グループ№
            .LINE_NO = PI_dr.Item("LINE_NO")                    ' (D67)行№
            .DENKU_CD = CType(PI_dr.Item("DENKU_CD"), String).Trim           ' (D67)伝区CD
            .HIN_CD = CType(PI_dr.Item("HIN_CD"), String).Trim                   ' (D67)品CD
            .SUNPOU_1 = PI_dr.Item("SUNPOU_1")                  ' (D67)寸法1
            .SUNPOU_2 = PI_dr.Item("SUNPOU_2")                  ' (D67)寸法2
            .SUNPOU_4 = PI_dr.Item("SUNPOU_4")                  ' (D67)寸法4
            .KOUSA_1_P = PI_dr.Item("KOUSA_1_P")                ' (D67)公差1P
            .KOUSA_1_N = PI_dr.Item("KOUSA_1_N")                ' (D67)公差1N
            .KOUSA_2_P = PI_dr.Item("KOUSA_2_P")                ' (D67)公差2P
            .KOUSA_2_N = PI_dr.Item("KOUSA_2_N")                ' (D67)公差2N
            .KOUSA_4_P = PI_dr.Item("KOUSA_4_P")                ' (D67)公差4P
            .KOUSA_4_N = PI_dr.Item("KOUSA_4_N")                ' (D67)公差4N
            .SOUKO_CD = CType(PI_dr.Item("SOUKO_CD"), String).Trim           ' (D67)倉庫CD
            .SOUKO_RM = CType(PI_dr.Item("SOUKO_RM"), String).Trim           ' (D67)倉庫略名
            .LOT_NO = CType(PI_dr.Item("LOT_NO"), String).Trim                   ' (D67)ロットNO
            .LOT_RENBAN = PI_dr.Item("LOT_RENBAN")              ' (D67)ロット連番
            .HIN_NM1 = PI_dr.Item("HIN_NM1")                    ' (D67)品名1
            .KIKAKU = PI_dr.Item("KIKAKU")                      ' (D67)規格
            .BIKOU = PI_dr.Item("BIKOU")                        ' (D67)備考
            ' Columns with the Bd_ prefix are body values that share a name with header columns in
            ' the same joined row. The prefix keeps the body copy apart from the header one.
            .JDATA_NO = PI_dr.Item("Bd_JDATA_NO")               ' (D67)受注データ№
            .JYU_NO = CType(PI_dr.Item("Bd_JYU_NO"), String).Trim                  ' (D67)受注№
            .JMEI_SEQ = PI_dr.Item("JMEI_SEQ")                  ' (D67)受注明細SEQ
            .JLINE_NO = PI_dr.Item("JLINE_NO")                  ' (D67)受注行№

            .G_TANKA_KBN = CType(PI_dr.Item("G_TANKA_KBN"), String).Trim          ' (D05)原単価区分

            .TANI_JUR = PI_dr.Item("TANI_JUR")                  ' (D06)単位重量
            .INSU = PI_dr.Item("INSU")                          ' (D06)員数
            .SUR_TANI_NM = CType(PI_dr.Item("SUR_TANI_NM"), String).Trim          ' (M07)数量単位名称
            .JUR = PI_dr.Item("JUR")                            ' (D67)重量

            .GENTANKA = PI_dr.Item("GENTANKA")                  ' (D67)原単価
            .SUR_GENTANKA = PI_dr.Item("SUR_GENTANKA")          ' (D67)数量原単価
            .JUR_GENTANKA = PI_dr.Item("JUR_GENTANKA")          ' (D67)重量原単価
            .GENKA = PI_dr.Item("GENKA")                        ' (D67)原価
            ' The three timestamps are formatted with the same invariant pattern as the header, so
            ' header and body strings can be compared as text.
            .TRK_YMD = CDate(PI_dr.Item("Bd_TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)                ' (D67)登録年月日
            .MNT_YMD = CDate(PI_dr.Item("Bd_MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)                ' (D67)メンテナンス年月日
            .CHG_YMD = CDate(PI_dr.Item("Bd_CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)                ' (D67)変更年月日
            ' INPMAN is kept untrimmed here, whereas SetToStructHd trims it.
            .INPMAN = CType(PI_dr.Item("INPMAN"), String)                       ' (D67)入力者
            .CNTER = PI_dr.Item("CNTER")                                        ' (D67)カウンター
            .DENKU_RM = CType(PI_dr.Item("DENKU_RM"), String).Trim               ' (M57)伝区略名

            .Hin_JIGYOU_CD = CType(PI_dr.Item("Hin_JIGYOU_CD"), String).Trim      ' (M02)品_事業所ＣＤ
            ' These M02 flag columns are cast straight to their enum types, so unknown numeric
            ' values pass through without an error.
            .Hin_JUR_HSU_FL = CType(PI_dr.Item("Hin_JUR_HSU_FL"), FKDef.genmJurHsuFl)          ' (M02)品_重量端数フラグ
            .Hin_LOT_FL = CType(PI_dr.Item("Hin_LOT_FL"), FKDef.genmLotFl)                      ' (M02)品_ロットフラグ
            .Hin_SUR_HGEN_TNK_NUKI = PI_dr.Item("Hin_SUR_HGEN_TNK_NUKI")        ' (M02)品_数量_変更前原単価抜き
            .Hin_JUR_HGEN_TNK_NUKI = PI_dr.Item("Hin_JUR_HGEN_TNK_NUKI")        ' (M02)品_重量_変更前原単価抜き
            .Hin_SUR_ZAI_TNK = PI_dr.Item("Hin_SUR_ZAI_TNK")                    ' (M02)品_数量_材料単価
            .Hin_JUR_ZAI_TNK = PI_dr.Item("Hin_JUR_ZAI_TNK")                    ' (M02)品_重量_材料単価
            .Hin_ZAIKO_YOUHI = CType(PI_dr.Item("Hin_ZAIKO_YOUHI"), FKDef.genmZaikoYouhi)       ' (M02)品_在庫要否
            .Hin_GENKA_HOU = CType(PI_dr.Item("Hin_GENKA_HOU"), FKDef.genmGenkaHou)            ' (M02)品_原価方法
            .Hin_SUR_KANRI_KBN = CType(PI_dr.Item("Hin_SUR_KANRI_KBN"), FKDef.genmSurKanriKbn) ' (M02)品_数量管理区分
            .Hin_KNG_HSU_FL = CType(PI_dr.Item("Hin_KNG_HSU_FL"), FKDef.genmKngHsuFl)          ' (M02)品_金額端数フラグ

            .Kou_HIJYU = PI_dr.Item("Kou_HIJYU")                  ' (M09)工程比重
            .Hyo_METUKE = PI_dr.Item("Hyo_METUKE")                ' (M34)評価_目付
            ' This is the last database field copied. The code after it only updates the header's
            ' application-side data.
            .Kei_JUR_KEI_FL = CType(PI_dr.Item("Kei_JUR_KEI_FL"), FKDef.genmJurKeiFl)          ' (M34)計_重量計算フラグ

            '---※1行分取得済---

            '----アプリ項目----
            If .MEI_SEQ > PO_Struct.Max_MEI_SEQ Then
                PO_Struct.Max_MEI_SEQ = .MEI_SEQ
            End If

            ' Lines are appended in the order of the calls, so DetailLines follows whatever row
            ' order the caller uses.
            PO_Struct.DetailLines.Add(typBdWk)
        End With
    End Sub

End Class
