' Reads one order detail line for a given order data number and detail SEQ, together with its
' order header, and copies it into a typMeiJLineNoInput structure for the form. A single SQL
' statement joins the detail to its header and to several master tables for short names and item
' settings, and to the shipment table, whose rows are counted and summed per detail. Only details
' whose slip type is in a fixed list of six codes, whose shipment flag is not genmSyukkaFl.All,
' and which belong to the current company FK01.gstrKaiCd are returned. On success the function
' also appends one shipment-info entry for the detail to the form-level m_SyukkaInfo collection,
' so each successful call grows that shared state. The result is 0 on success, 15 when the
' database layer reports no matching row, and -255 on any other failure, with the text for the
' failure case returned in PO_ErrMsg.
Option Strict On
Option Explicit On

Imports System.Text

Imports CL01
Imports CL01.Com01Def
Imports CL01.Com01Event
Imports EL01
Imports FK01

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports FarPoint.Win.Spread

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "メンバー変数宣言"

#End Region

#Region "データベース関連関数"

    ''' <summary>
    ''' 受注データ全部品のうち、未出荷かつ包丁ナイフ・鉄工品系伝票種の明細を読み込む
    ''' </summary>
    ''' <param name="PI_JDataNo">(INP)受注データNo</param>
    ''' <param name="PI_JMeiSeq">(INP)受注明細SEQ</param>
    ''' <param name="PO_Struct">(OUT)明細行構造体</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>処理ステータス(OK:0, NG:-255, 対象データなし:15)</returns>
    Private Function Read_D07_JYU_BD_Misyukka(ByVal PI_JDataNo As Integer, _
                                              ByVal PI_JMeiSeq As Integer, _
                                              ByRef PO_Struct As typMeiJLineNoInput, _
                                              ByRef PO_ErrMsg As String) As Integer

        ' The failure value is set first so that every path that leaves early, including an
        ' exception, reports -255 unless the success assignment at the end is reached; only the
        ' no-data branch replaces it with 15.
        Read_D07_JYU_BD_Misyukka = -255

        ' The statement is assembled with AppendLine, so the line break after each piece also
        ' keeps keywords and column names apart when they are joined into one text.
        Dim str_SQL As StringBuilder = New StringBuilder()
        Dim iRtn As Com01Def.Com01Err
        ' The data set is declared outside the Try and starts as Nothing so that the Finally block
        ' can test and dispose it even when an exception occurs before it is created.
        Dim ds As DataSet = Nothing

        ' Both ByRef outputs are reset before any database work, so on a 15 or -255 result the
        ' caller holds an initialized structure instead of values left from an earlier call, and
        ' for 15 the message stays empty.
        Try

            '// 構造体初期化
            Call PO_Struct.Initialize()

            '// エラーメッセージ初期化
            PO_ErrMsg = ""

            ' Clearing the builder guarantees the statement starts from empty text before the
            ' select list is appended.
            str_SQL.Length = 0
            ' Header columns are given an Hd_ alias so they can be told apart from the detail
            ' columns of the same kind when the row is read back.
            str_SQL.AppendLine("SELECT ")
            str_SQL.AppendLine(" D06.JDATA_NO AS Hd_JDATA_NO, ")                                        '// 受注データNo
            str_SQL.AppendLine(" D06.JYU_NO AS Hd_JYU_NO, ")                                            '// 受注No
            str_SQL.AppendLine(" D06.CNTER AS Hd_CNTER, ")                                              '// 訂正カウンター
            str_SQL.AppendLine(" D07.JMEI_SEQ, ")                                                       '// 受注明細SEQ
            str_SQL.AppendLine(" D07.LINE_NO, ")                                                        '// 行№
            str_SQL.AppendLine(" D07.DENKU_CD, ")                                                       '// 伝区
            str_SQL.AppendLine(" D07.SYUKKA_FL, ")                                                      '// 出
            str_SQL.AppendLine(" D07.SOUKO_CD, ")                                                       '// 倉庫CD
            str_SQL.AppendLine(" D07.HIN_CD, ")                                                         '// 品CD
            str_SQL.AppendLine(" D07.SUNPOU_1, ")                                                       '// 寸法
            str_SQL.AppendLine(" D07.SUNPOU_2, ")
            str_SQL.AppendLine(" D07.SUNPOU_3, ")
            str_SQL.AppendLine(" D07.SUNPOU_4, ")
            str_SQL.AppendLine(" D07.KOUSA_1_P, ")                                                      '// 公差
            str_SQL.AppendLine(" D07.KOUSA_1_N, ")
            str_SQL.AppendLine(" D07.KOUSA_2_P, ")
            str_SQL.AppendLine(" D07.KOUSA_2_N, ")
            str_SQL.AppendLine(" D07.KOUSA_3_P, ")
            str_SQL.AppendLine(" D07.KOUSA_3_N, ")
            str_SQL.AppendLine(" D07.KOUSA_4_P, ")
            str_SQL.AppendLine(" D07.KOUSA_4_N, ")
            str_SQL.AppendLine(" D07.HIN_NM1, ")                                                        '// 品名1
            str_SQL.AppendLine(" D07.KIKAKU, ")                                                         '// 規格
            str_SQL.AppendLine(" D07.HIN_SYU_CD, ")                                                     '// 品種CD
            str_SQL.AppendLine(" D07.KOUSEIHIN_FL, ")                                                   '// 構成品
            str_SQL.AppendLine(" D07.SET_OYAKO_FL, ")                                                   '// ｾｯﾄ親子
            str_SQL.AppendLine(" D07.KAZEI_CD, ")                                                       '// 課税
            '----↑表示だけど退避。ただし、更新もする↑--------------------------------------------------------------
            str_SQL.AppendLine(" D07.ZEIRIT, ")                                                         '// 税率
            str_SQL.AppendLine(" D07.CUT_KBN, ")                                                        '// ｶｯﾄ区分
            str_SQL.AppendLine(" D07.TANKA_KBN, ")                                                      '// 単価区分
            str_SQL.AppendLine(" D07.G_TANKA_KBN, ")                                                    '// 原単価区分
            str_SQL.AppendLine(" D07.TANI_JUR, ")                                                       '// 単位重量
            str_SQL.AppendLine(" D07.SUR, ")                                                            '// 数量
            str_SQL.AppendLine(" D07.JYU_NAGASA, ")                                                     '// 重量/長さ
            str_SQL.AppendLine(" D07.INSU, ")                                                           '// 員数
            str_SQL.AppendLine(" D07.SUR_TANI_NM, ")                                                    '// 数量単位名
            str_SQL.AppendLine(" D07.JUR, ")                                                            '// 重量
            str_SQL.AppendLine(" D07.TANKA, ")                                                          '// 単価
            str_SQL.AppendLine(" D07.KIN, ")                                                            '// 金額
            str_SQL.AppendLine(" D07.ZEIOFF, ")                                                         '// 税OFF
            str_SQL.AppendLine(" D07.ZEI, ")                                                            '// 消費税
            str_SQL.AppendLine(" D07.IKKATUZEI, ")                                                      '// 一括税
            str_SQL.AppendLine(" D07.GENTANKA, ")                                                       '// 原単価
            str_SQL.AppendLine(" D07.GENKA, ")                                                          '// 原価
            str_SQL.AppendLine(" D07.GEN_ZEIOFF, ")                                                     '// 原税OFF
            str_SQL.AppendLine(" D07.GEN_ZEI, ")                                                        '// 原消費税
            str_SQL.AppendLine(" D07.NOUKI_YMD, ")                                                      '// 納期年月日
            str_SQL.AppendLine(" D07.BIKOU, ")                                                          '// 備考
            str_SQL.AppendLine(" D07.SIRSK_CD, ")                                                       '// 仕入先CD
            str_SQL.AppendLine(" D07.HDATA_NO, ")                                                       '// 発注No
            str_SQL.AppendLine(" D07.HTU_NO, ")                                                         '// 発注通No
            str_SQL.AppendLine(" D07.CHECK_MK, ")                                                       '// チェック
            str_SQL.AppendLine(" D07.CHOKUSO_FL, ")                                                     '// 直送フラグ
            ' Every column taken from a left-joined master is wrapped in ISNULL, because a code
            ' with no matching master row would otherwise come back as NULL; for example a
            ' DENKU_CD with no C06 row yields an empty DENKU_RM instead of DBNull, so the CStr
            ' conversion when the row is read does not fail.
            str_SQL.AppendLine(" ISNULL(C06.DENKU_RM, '') AS DENKU_RM, ")                               '// 伝票種略名
            str_SQL.AppendLine(" ISNULL(M50.SOUKO_RM, '') AS SOUKO_RM, ")                               '// 倉庫略名
            str_SQL.AppendLine(" ISNULL(M50.JIGYOU_CD, '') AS Sou_JIGYOU_CD, ")                         '// 倉庫マスタ：事業所コード
            str_SQL.AppendLine(" ISNULL(M62.HIN_SYU_RM, '') AS HIN_SYU_RM, ")                           '// 品種略名
            str_SQL.AppendLine(" ISNULL(M62.HIN_SYU_BNR, '') AS HIN_SYU_BNR, ")                         '// 品種バーナー
            str_SQL.AppendLine(" ISNULL(M01.KAZEI_RM, '') AS KAZEI_RM, ")                               '// 課税略名
            str_SQL.AppendLine(" ISNULL(M42.SIRSK_RM, '') AS SIRSK_RM, ")                               '// 仕入先略名
            ' COUNT ignores NULLs, so a detail with no shipment rows, where the left join gives
            ' one row of NULLs, counts as 0; the SUM columns give NULL in that case and ISNULL
            ' turns them into 0. With two shipment rows whose URI_INSU are 3 and 5, SyukkaCnt is 2
            ' and SyukkaInsu is 8.
            str_SQL.AppendLine(" ISNULL(COUNT(D08.SYUKKA_NO), 0) AS SyukkaCnt, ")                       '// 出荷情報の数
            str_SQL.AppendLine(" ISNULL(SUM(D08.URI_INSU), 0) AS SyukkaInsu, ")                         '// 員数総和
            str_SQL.AppendLine(" ISNULL(SUM(D08.URI_JUR), 0) AS SyukkaJur, ")                           '// 重量総和
            str_SQL.AppendLine(" ISNULL(SUM(D08.URI_NAGASA), 0) AS SyukkaNagasa, ")                     '// 長さ総和
            str_SQL.AppendLine(" ISNULL(SUM(D08.URI_KIN), 0) AS SyukkaKin, ")                           '// 出荷金額総和
            ' Item master columns fall back to empty text or 0 when the detail's HIN_CD has no M52
            ' row for the company.
            str_SQL.AppendLine(" ISNULL(M52.JIGYOU_CD, '') AS Hin_JIGYOU_CD, ")                         '// 品マスタ：事業所コード
            str_SQL.AppendLine(" ISNULL(M52.JUR_HSU_FL, 0) AS Hin_JUR_HSU_FL, ")                        '// 品マスタ：重量計算フラグ
            str_SQL.AppendLine(" ISNULL(M11.HIJYU, 0) AS Kou_HIJYU, ")                                  '// 比重
            str_SQL.AppendLine(" ISNULL(M67.METUKE, 0) AS Hyo_METUKE, ")                                '// めっけ
            ' Where the item master row is missing, the fallback for the flag columns is the
            ' integer value of a named enum member, built into the SQL text with CInt, so the
            ' structure receives that member rather than 0.
            str_SQL.AppendLine(" ISNULL(M52.LOT_FL, " & CInt(FKDef.genmLotFl.Normal) & ") AS Hin_LOT_FL, ")                            '// 品マスタ：ロットフラグ
            str_SQL.AppendLine(" ISNULL(M52.KAZEI_URICD, '') AS Hin_KAZEI_URICD, ")                     '// 品マスタ：課税売上
            str_SQL.AppendLine(" ISNULL(M52.KAZEI_SIRCD, '') AS Hin_KAZEI_SIRCD, ")                     '// 品マスタ：課税仕入
            str_SQL.AppendLine(" ISNULL(M52.SUR_HGEN_TNK_NUKI, 0) AS Hin_SUR_HGEN_TNK_NUKI, ")          '// 品マスタ：数量自動計算単価
            str_SQL.AppendLine(" ISNULL(M52.JUR_HGEN_TNK_NUKI, 0) AS Hin_JUR_HGEN_TNK_NUKI, ")          '// 品マスタ：重量自動計算単価
            str_SQL.AppendLine(" ISNULL(M52.SUR_ZAI_TNK, 0) AS Hin_SUR_ZAI_TNK, ")                      '// 品マスタ：仮単価
            str_SQL.AppendLine(" ISNULL(M52.JUR_ZAI_TNK, 0) AS Hin_JUR_ZAI_TNK, ")                      '// 品マスタ：仮単価
            str_SQL.AppendLine(" ISNULL(M52.LEAD_TIME, 0) AS Hin_LEAD_TIME, ")                          '// 品マスタ：リードタイム
            ' The same enum fallback pattern is used for the stock, cost method, quantity control,
            ' amount rounding and planned quantity settings; each default is taken from the enum
            ' at the moment the statement is built.
            str_SQL.AppendLine(" ISNULL(M52.ZAIKO_YOUHI, " & CInt(FKDef.genmZaikoYouhi.NotNeed) & ") AS Hin_ZAIKO_YOUHI, ")                            '// 品マスタ：在庫用否
            str_SQL.AppendLine(" ISNULL(M52.GENKA_HOU, " & CInt(FKDef.genmGenkaHou.StandardCost) & ") AS Hin_GENKA_HOU, ")                              '// 品マスタ：原単価方法
            str_SQL.AppendLine(" ISNULL(M52.SUR_KANRI_KBN, " & CInt(FKDef.genmSurKanriKbn.KanriSur) & ") AS Hin_SUR_KANRI_KBN, ")                              '// 品マスタ：数量管理区分
            str_SQL.AppendLine(" ISNULL(M52.KNG_HSU_FL, " & CInt(FKDef.genmKngHsuFl.Down) & ") AS Hin_KNG_HSU_FL, ")                                '// 品マスタ：金額計算フラグ
            str_SQL.AppendLine(" ISNULL(M52.YOTEI_SUR_YOUHI, " & CInt(FKDef.genmYoteiSurYouhi.NotNeed) & ") AS Hin_YOTEI_SUR_YOUHI, ")                          '// 品マスタ：予定数量用否
            str_SQL.AppendLine(" ISNULL(M52.YOTEI_SUR, 0) AS Hin_YOTEI_SUR, ")                          '// 品マスタ：標本数量
            str_SQL.AppendLine(" ISNULL(M52.KOUSYU_CD, '') AS Hin_KOUSYU_CD, ")                         '// 品マスタ：工種CD
            str_SQL.AppendLine(" ISNULL(M52.KEIJOU_CD, '') AS Hin_KEIJOU_CD, ")                         '// 品マスタ：形状CD
            ' This is the last entry of the select list and has no trailing comma; a column added
            ' after it needs a comma here and a matching entry in the GROUP BY list.
            str_SQL.AppendLine(" ISNULL(M12.JUR_KEI_FL, " & CInt(FKDef.genmJurKeiFl.NotNeed) & ") AS Kei_JUR_KEI_FL ")                              '// 形状マスタ：重量計算フラグ
            str_SQL.AppendLine("FROM ")
            ' The header is joined with INNER JOIN, so a detail row without a header row for the
            ' same company and order data number is not returned at all.
            str_SQL.AppendLine(" D06_JYU_HD AS D06 ")
            str_SQL.AppendLine(" INNER JOIN D07_JYU_BD AS D07 ON ")
            str_SQL.AppendLine("  (D06.KAISYA_CD = D07.KAISYA_CD AND ")
            str_SQL.AppendLine("   D06.JDATA_NO = D07.JDATA_NO) ")
            ' The slip type, warehouse, item kind, supplier and item masters are all joined on the
            ' company code plus their own code, so master rows of another company never match.
            str_SQL.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
            str_SQL.AppendLine("  (D07.KAISYA_CD = C06.KAISYA_CD AND ")
            str_SQL.AppendLine("   D07.DENKU_CD = C06.DENKU_CD) ")
            str_SQL.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON ")
            str_SQL.AppendLine("  (D07.KAISYA_CD = M50.KAISYA_CD AND ")
            str_SQL.AppendLine("   D07.SOUKO_CD = M50.SOUKO_CD) ")
            str_SQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
            str_SQL.AppendLine("  (D07.KAISYA_CD = M62.KAISYA_CD AND ")
            str_SQL.AppendLine("   D07.HIN_SYU_CD = M62.HIN_SYU_CD) ")
            str_SQL.AppendLine(" LEFT JOIN M01_KAZEI_HD AS M01 ON ")
            ' The tax master is joined on the tax code alone, without the company code used by the
            ' other joins.
            str_SQL.AppendLine("  (D07.KAZEI_CD = M01.KAZEI) ")
            str_SQL.AppendLine(" LEFT JOIN M42_SIRSK AS M42 ON ")
            str_SQL.AppendLine("  (D07.KAISYA_CD = M42.KAISYA_CD AND ")
            str_SQL.AppendLine("   D07.SIRSK_CD = M42.SIRSK_CD) ")
            ' Each detail can have many shipment rows, so this join multiplies detail rows; the
            ' aggregate functions and the GROUP BY below fold them back to one row per detail.
            str_SQL.AppendLine(" LEFT JOIN D08_JYU_SYUKKA AS D08 ON ")
            str_SQL.AppendLine("  (D07.KAISYA_CD = D08.KAISYA_CD AND ")
            str_SQL.AppendLine("   D07.JDATA_NO = D08.JDATA_NO AND ")
            str_SQL.AppendLine("   D07.JMEI_SEQ = D08.JMEI_SEQ) ")
            str_SQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
            str_SQL.AppendLine("  (D07.KAISYA_CD = M52.KAISYA_CD AND ")
            str_SQL.AppendLine("   D07.HIN_CD = M52.HIN_CD) ")
            ' The process, surface and shape masters are reached through the item master's codes,
            ' so when the item has no M52 row these joins also find nothing and HIJYU, METUKE and
            ' JUR_KEI_FL fall back to their ISNULL defaults.
            str_SQL.AppendLine(" LEFT JOIN M11_KOUSYU AS M11 ON ")
            str_SQL.AppendLine("  (M11.KOUSYU_CD = M52.KOUSYU_CD AND ")
            str_SQL.AppendLine("   M11.KAISYA_CD = M52.KAISYA_CD) ")
            str_SQL.AppendLine(" LEFT JOIN M67_HYOMEN AS M67 ON ")
            str_SQL.AppendLine("  (M67.HYOMEN_CD = M52.HYOMEN_CD AND ")
            str_SQL.AppendLine("   M67.KAISYA_CD = M52.KAISYA_CD) ")
            str_SQL.AppendLine(" LEFT JOIN M12_KEIJOU AS M12 ON ")
            str_SQL.AppendLine("  (M12.KEIJOU_CD = M52.KEIJOU_CD AND ")
            str_SQL.AppendLine("   M12.KAISYA_CD = M52.KAISYA_CD) ")
            str_SQL.AppendLine("WHERE ")
            ' The order data number and detail SEQ are integers and are written into the text
            ' directly.
            str_SQL.AppendLine(" D06.JDATA_NO = " & PI_JDataNo & " AND ")                               '// 受注データNo
            str_SQL.AppendLine(" D07.JMEI_SEQ = " & PI_JMeiSeq & " AND ")                               '// 受注明細SEQ
            ' Only details with one of these six slip-type codes qualify; a detail with any other
            ' code returns no row, the same outcome as a detail that does not exist.
            str_SQL.AppendLine(" D07.DENKU_CD IN ('410', '420', '412', '422', '413', '423') AND ")      '// 包丁、ナイフ、鉄工品
            ' Details whose shipment flag equals genmSyukkaFl.All are excluded; every other flag
            ' value, including partly shipped lines, still qualifies.
            str_SQL.AppendLine(" D07.SYUKKA_FL <> " & CInt(FKDef.genmSyukkaFl.All) & " AND ")        '// 出荷フラグ：済以外
            ' The company code is a text value, so each single quote in it is doubled before it is
            ' placed between quotes; a code A'B becomes 'A''B' and cannot end the literal early.
            str_SQL.AppendLine(" D07.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")
            ' Because COUNT and SUM are used, every non-aggregated column of the select list must
            ' appear here; a column added to the select list without being added here makes the
            ' statement fail.
            str_SQL.AppendLine("GROUP BY ")
            str_SQL.AppendLine(" D06.JDATA_NO, ")                                                       '// 受注データNo
            str_SQL.AppendLine(" D06.JYU_NO, ")                                                         '// 受注No
            str_SQL.AppendLine(" D06.CNTER, ")                                                          '// 訂正カウンター
            str_SQL.AppendLine(" D07.JMEI_SEQ, ")                                                       '// 受注明細SEQ
            str_SQL.AppendLine(" D07.LINE_NO, ")                                                        '// 行№
            str_SQL.AppendLine(" D07.DENKU_CD, ")                                                       '// 伝区
            str_SQL.AppendLine(" D07.SYUKKA_FL, ")                                                      '// 出
            str_SQL.AppendLine(" D07.SOUKO_CD, ")                                                       '// 倉庫CD
            str_SQL.AppendLine(" D07.HIN_CD, ")                                                         '// 品CD
            str_SQL.AppendLine(" D07.SUNPOU_1, ")                                                       '// 寸法
            str_SQL.AppendLine(" D07.SUNPOU_2, ")
            str_SQL.AppendLine(" D07.SUNPOU_3, ")
            str_SQL.AppendLine(" D07.SUNPOU_4, ")
            str_SQL.AppendLine(" D07.KOUSA_1_P, ")                                                      '// 公差
            str_SQL.AppendLine(" D07.KOUSA_1_N, ")
            str_SQL.AppendLine(" D07.KOUSA_2_P, ")
            str_SQL.AppendLine(" D07.KOUSA_2_N, ")
            str_SQL.AppendLine(" D07.KOUSA_3_P, ")
            str_SQL.AppendLine(" D07.KOUSA_3_N, ")
            str_SQL.AppendLine(" D07.KOUSA_4_P, ")
            str_SQL.AppendLine(" D07.KOUSA_4_N, ")
            str_SQL.AppendLine(" D07.HIN_NM1, ")                                                        '// 品名1
            str_SQL.AppendLine(" D07.KIKAKU, ")                                                         '// 規格
            str_SQL.AppendLine(" D07.HIN_SYU_CD, ")                                                     '// 品種CD
            str_SQL.AppendLine(" D07.KOUSEIHIN_FL, ")                                                   '// 構成品
            str_SQL.AppendLine(" D07.SET_OYAKO_FL, ")                                                   '// ｾｯﾄ親子
            str_SQL.AppendLine(" D07.KAZEI_CD, ")                                                       '// 課税
            str_SQL.AppendLine(" D07.ZEIRIT, ")                                                         '// 税率
            str_SQL.AppendLine(" D07.CUT_KBN, ")                                                        '// ｶｯﾄ区分
            str_SQL.AppendLine(" D07.TANKA_KBN, ")                                                      '// 単価区分
            str_SQL.AppendLine(" D07.G_TANKA_KBN, ")                                                    '// 原単価区分
            str_SQL.AppendLine(" D07.TANI_JUR, ")                                                       '// 単位重量
            str_SQL.AppendLine(" D07.SUR, ")                                                            '// 数量
            str_SQL.AppendLine(" D07.JYU_NAGASA, ")                                                     '// 重量/長さ
            str_SQL.AppendLine(" D07.INSU, ")                                                           '// 員数
            str_SQL.AppendLine(" D07.SUR_TANI_NM, ")                                                    '// 数量単位名
            str_SQL.AppendLine(" D07.JUR, ")                                                            '// 重量
            str_SQL.AppendLine(" D07.TANKA, ")                                                          '// 単価
            str_SQL.AppendLine(" D07.KIN, ")                                                            '// 金額
            str_SQL.AppendLine(" D07.ZEIOFF, ")                                                         '// 税OFF
            str_SQL.AppendLine(" D07.ZEI, ")                                                            '// 消費税
            str_SQL.AppendLine(" D07.IKKATUZEI, ")                                                      '// 一括税
            str_SQL.AppendLine(" D07.GENTANKA, ")                                                       '// 原単価
            str_SQL.AppendLine(" D07.GENKA, ")                                                          '// 原価
            str_SQL.AppendLine(" D07.GEN_ZEIOFF, ")                                                     '// 原税OFF
            str_SQL.AppendLine(" D07.GEN_ZEI, ")                                                        '// 原消費税
            str_SQL.AppendLine(" D07.NOUKI_YMD, ")                                                      '// 納期年月日
            str_SQL.AppendLine(" D07.BIKOU, ")                                                          '// 備考
            str_SQL.AppendLine(" D07.SIRSK_CD, ")                                                       '// 仕入先CD
            str_SQL.AppendLine(" D07.HDATA_NO, ")                                                       '// 発注No
            str_SQL.AppendLine(" D07.HTU_NO, ")                                                         '// 発注通No
            str_SQL.AppendLine(" D07.CHECK_MK, ")                                                       '// チェック
            str_SQL.AppendLine(" D07.CHOKUSO_FL, ")                                                     '// 直送フラグ
            ' Grouping uses the raw master columns while the select list wraps them in ISNULL,
            ' which is accepted because each select expression is built only from grouped columns.
            str_SQL.AppendLine(" C06.DENKU_RM, ")                                                       '// 伝票種略名
            str_SQL.AppendLine(" M50.SOUKO_RM, ")                                                       '// 倉庫略名
            str_SQL.AppendLine(" M50.JIGYOU_CD, ")                                                      '// 倉庫マスタ：事業所コード
            str_SQL.AppendLine(" M62.HIN_SYU_RM, ")                                                     '// 品種略名
            str_SQL.AppendLine(" M62.HIN_SYU_BNR, ")                                                    '// 品種バーナー
            str_SQL.AppendLine(" M01.KAZEI_RM, ")                                                       '// 課税略名
            str_SQL.AppendLine(" M42.SIRSK_RM, ")                                                       '// 仕入先略名
            str_SQL.AppendLine(" M52.JIGYOU_CD, ")                                                      '// 品マスタ：事業所コード
            str_SQL.AppendLine(" M52.JUR_HSU_FL, ")                                                     '// 品マスタ：重量計算フラグ
            str_SQL.AppendLine(" M11.HIJYU, ")                                                          '// 比重
            str_SQL.AppendLine(" M67.METUKE, ")                                                         '// めっけ
            str_SQL.AppendLine(" M52.LOT_FL, ")                                                         '// 品マスタ：ロットフラグ
            str_SQL.AppendLine(" M52.KAZEI_URICD, ")                                                    '// 品マスタ：課税売上
            str_SQL.AppendLine(" M52.KAZEI_SIRCD, ")                                                    '// 品マスタ：課税仕入
            str_SQL.AppendLine(" M52.SUR_HGEN_TNK_NUKI, ")                                              '// 品マスタ：数量自動計算単価
            str_SQL.AppendLine(" M52.JUR_HGEN_TNK_NUKI, ")                                              '// 品マスタ：重量自動計算単価
            str_SQL.AppendLine(" M52.SUR_ZAI_TNK, ")                                                    '// 品マスタ：仮単価
            str_SQL.AppendLine(" M52.JUR_ZAI_TNK, ")                                                    '// 品マスタ：仮単価
            str_SQL.AppendLine(" M52.LEAD_TIME, ")                                                      '// 品マスタ：リードタイム
            str_SQL.AppendLine(" M52.ZAIKO_YOUHI, ")                                                    '// 品マスタ：在庫用否
            str_SQL.AppendLine(" M52.GENKA_HOU, ")                                                      '// 品マスタ：原単価方法
            str_SQL.AppendLine(" M52.SUR_KANRI_KBN, ")                                                  '// 品マスタ：数量管理区分
            str_SQL.AppendLine(" M52.KNG_HSU_FL, ")                                                     '// 品マスタ：金額計算フラグ
            str_SQL.AppendLine(" M52.YOTEI_SUR_YOUHI, ")                                                '// 品マスタ：予定数量用否
            str_SQL.AppendLine(" M52.YOTEI_SUR, ")                                                      '// 品マスタ：標本数量
            str_SQL.AppendLine(" M52.KOUSYU_CD, ")                                                      '// 品マスタ：工種CD
            str_SQL.AppendLine(" M52.KEIJOU_CD, ")                                                      '// 品マスタ：形状CD
            ' The grouping list ends here without a trailing comma and must stay in step with the
            ' non-aggregated columns of the select list.
            str_SQL.AppendLine(" M12.JUR_KEI_FL ")                                                      '// 形状マスタ：重量計算フラグ
            '------------------------------------------------------------------------------------------------------
            ds = New DataSet()

            ' ExecuteAdapter fills the data set with the query result, and its returned status
            ' alone decides whether the row is read.
            iRtn = gcnnMain.ExecuteAdapter(str_SQL.ToString, ds, "")

            ' Any nonzero status stops the function before the rows are touched, so Rows(0) is
            ' only reached after a zero status.
            If iRtn <> 0 Then
                ' The no-data status maps to 15 and leaves PO_ErrMsg empty, so a caller can tell a
                ' detail that is not eligible, already fully shipped or missing apart from a real
                ' read failure.
                If iRtn = Com01Def.Com01Err.Inv Then   '// 対象データなし
                    Read_D07_JYU_BD_Misyukka = 15
                Else
                    ' Any other status keeps the -255 result and returns a fixed message for the
                    ' caller to show.
                    PO_ErrMsg = "受注データボディの読み込みに失敗しました。"
                End If

                ' Exit Function inside the Try still runs the Finally block, so the data set is
                ' disposed on these early returns as well.
                Exit Function
            End If

            ' Only the first row of the first table is read; any further rows the query might
            ' return are ignored.
            With ds.Tables(0).Rows(0)

                ' The detail and header columns are not wrapped in ISNULL, so these conversions
                ' need non-null values; a DBNull here raises an exception that the Catch turns
                ' into a -255 result with the exception text.
                PO_Struct.Hd_JDATA_NO = CInt(.Item("Hd_JDATA_NO"))                                                          '// 受注データNo
                PO_Struct.Hd_JYU_NO = CStr(.Item("Hd_JYU_NO")).Trim                                                         '// 受注No
                PO_Struct.Hd_CNTER = CInt(.Item("Hd_CNTER"))                                                                '// 訂正カウンター
                PO_Struct.JMEI_SEQ = CInt(.Item("JMEI_SEQ"))                                                                '// 受注明細SEQ
                PO_Struct.LINE_NO = CInt(.Item("LINE_NO"))                                                                  '// 行№
                PO_Struct.DENKU_CD = CStr(.Item("DENKU_CD")).Trim                                                           '// 伝区
                ' The integer read from the database is cast to the enum without a range check, so
                ' a value with no named member is stored as it is.
                PO_Struct.SYUKKA_FL = CType(CInt(.Item("SYUKKA_FL")), FKDef.genmSyukkaFl)                                   '// 出
                PO_Struct.SOUKO_CD = CStr(.Item("SOUKO_CD")).Trim                                                           '// 倉庫CD
                PO_Struct.HIN_CD = CStr(.Item("HIN_CD")).Trim                                                               '// 品CD
                PO_Struct.SUNPOU_1 = CDec(.Item("SUNPOU_1"))                                                                '// 寸法
                PO_Struct.SUNPOU_2 = CDec(.Item("SUNPOU_2"))
                PO_Struct.SUNPOU_3 = CDec(.Item("SUNPOU_3"))
                PO_Struct.SUNPOU_4 = CDec(.Item("SUNPOU_4"))
                PO_Struct.KOUSA_1_P = CDec(.Item("KOUSA_1_P"))                                                              '// 公差
                PO_Struct.KOUSA_1_N = CDec(.Item("KOUSA_1_N"))
                PO_Struct.KOUSA_2_P = CDec(.Item("KOUSA_2_P"))
                PO_Struct.KOUSA_2_N = CDec(.Item("KOUSA_2_N"))
                PO_Struct.KOUSA_3_P = CDec(.Item("KOUSA_3_P"))
                PO_Struct.KOUSA_3_N = CDec(.Item("KOUSA_3_N"))
                PO_Struct.KOUSA_4_P = CDec(.Item("KOUSA_4_P"))
                PO_Struct.KOUSA_4_N = CDec(.Item("KOUSA_4_N"))
                PO_Struct.HIN_NM1 = CStr(.Item("HIN_NM1")).Trim                                                             '// 品名1
                PO_Struct.KIKAKU = CStr(.Item("KIKAKU")).Trim                                                               '// 規格
                PO_Struct.HIN_SYU_CD = CStr(.Item("HIN_SYU_CD")).Trim                                                       '// 品種CD
                PO_Struct.KOUSEIHIN_FL = CType(CInt(.Item("KOUSEIHIN_FL")), FKDef.genmKanseihinFl)                          '// 構成品
                PO_Struct.SET_OYAKO_FL = CType(CInt(.Item("SET_OYAKO_FL")), FKDef.genmSetOyakoFl)                           '// ｾｯﾄ親子
                PO_Struct.KAZEI_CD = CStr(.Item("KAZEI_CD")).Trim                                                           '// 課税
                PO_Struct.ZEIRIT = CInt(.Item("ZEIRIT"))                                                                    '// 税率
                PO_Struct.CUT_KBN = CType(CInt(.Item("CUT_KBN")), FKDef.genmCutTnkKbn)                                      '// ｶｯﾄ区分
                PO_Struct.TANKA_KBN = CStr(.Item("TANKA_KBN")).Trim                                                         '// 単価区分
                PO_Struct.G_TANKA_KBN = CStr(.Item("G_TANKA_KBN")).Trim                                                     '// 原単価区分
                PO_Struct.TANI_JUR = CDec(.Item("TANI_JUR"))                                                                '// 単位重量
                PO_Struct.SUR = CDec(.Item("SUR"))                                                                          '// 数量
                PO_Struct.JYU_NAGASA = CDec(.Item("JYU_NAGASA"))                                                            '// 重量/長さ
                PO_Struct.INSU = CDec(.Item("INSU"))                                                                        '// 員数
                PO_Struct.SUR_TANI_NM = CStr(.Item("SUR_TANI_NM")).Trim                                                     '// 数量単位名
                PO_Struct.JUR = CDec(.Item("JUR"))                                                                          '// 重量
                PO_Struct.TANKA = CDec(.Item("TANKA"))                                                                      '// 単価
                PO_Struct.KIN = CDec(.Item("KIN"))                                                                          '// 金額
                PO_Struct.ZEIOFF = CDec(.Item("ZEIOFF"))                                                                    '// 税OFF
                PO_Struct.ZEI = CDec(.Item("ZEI"))                                                                          '// 消費税
                PO_Struct.IKKATUZEI = CDec(.Item("IKKATUZEI"))                                                              '// 一括税
                PO_Struct.GENTANKA = CDec(.Item("GENTANKA"))                                                                '// 原単価
                PO_Struct.GENKA = CDec(.Item("GENKA"))                                                                      '// 原価
                PO_Struct.GEN_ZEIOFF = CDec(.Item("GEN_ZEIOFF"))                                                            '// 原税OFF
                PO_Struct.GEN_ZEI = CDec(.Item("GEN_ZEI"))                                                                  '// 原消費税
                PO_Struct.NOUKI_YMD = CStr(.Item("NOUKI_YMD")).Trim                                                         '// 納期年月日
                PO_Struct.BIKOU = CStr(.Item("BIKOU")).Trim                                                                 '// 備考
                PO_Struct.SIRSK_CD = CStr(.Item("SIRSK_CD")).Trim                                                           '// 仕入先CD
                PO_Struct.HDATA_NO = CInt(.Item("HDATA_NO"))                                                                '// 発注No
                PO_Struct.HTU_NO = CStr(.Item("HTU_NO")).Trim                                                               '// 発注通No
                PO_Struct.CHECK_MK = CInt(.Item("CHECK_MK"))                                                                '// チェック
                PO_Struct.CHOKUSO_FL = CInt(.Item("CHOKUSO_FL"))                                                            '// 直送フラグ
                ' From here on the values come from the master joins and the aggregates, which the
                ' ISNULL wrappers keep free of DBNull.
                PO_Struct.DENKU_RM = CStr(.Item("DENKU_RM")).Trim                                                           '// 伝票種略名
                PO_Struct.SOUKO_RM = CStr(.Item("SOUKO_RM")).Trim                                                           '// 倉庫略名
                PO_Struct.Sou_JIGYOU_CD = CStr(.Item("Sou_JIGYOU_CD")).Trim                                                 '// 倉庫マスタ：事業所コード
                PO_Struct.HIN_SYU_RM = CStr(.Item("HIN_SYU_RM")).Trim                                                       '// 品種略名
                PO_Struct.HIN_SYU_BNR = CType(CInt(.Item("HIN_SYU_BNR")), FKDef.genmHinSyuBnr)                              '// 品種バーナー
                PO_Struct.KAZEI_RM = CStr(.Item("KAZEI_RM")).Trim                                                           '// 課税略名
                PO_Struct.SIRSK_RM = CStr(.Item("SIRSK_RM")).Trim                                                           '// 仕入先略名
                ' The shipment count and totals cover every shipment row currently recorded for
                ' this detail, taken from the aggregates of the query.
                PO_Struct.SyukkaCnt = CInt(.Item("SyukkaCnt"))                                                              '// 出荷情報の数
                PO_Struct.SyukkaInsu = CDec(.Item("SyukkaInsu"))                                                            '// 出荷員数
                PO_Struct.SyukkaJur = CDec(.Item("SyukkaJur"))                                                              '// 出荷重量
                PO_Struct.SyukkaNagasa = CDec(.Item("SyukkaNagasa"))                                                        '// 出荷長さ
                PO_Struct.SyukkaKin = CDec(.Item("SyukkaKin"))                                                              '// 出荷金額
                PO_Struct.Hin_JIGYOU_CD = CStr(.Item("Hin_JIGYOU_CD")).Trim                                                 '// 品マスタ：事業所コード
                PO_Struct.Hin_JUR_HSU_FL = CType(.Item("Hin_JUR_HSU_FL"), FKDef.genmJurHsuFl)                               '// 品マスタ：重量計算フラグ
                ' The specific gravity and surface value are 0 whenever the item, process or
                ' surface master row is missing, because these masters are reached through M52.
                PO_Struct.Kou_HIJYU = CDec(.Item("Kou_HIJYU"))                                                              '// 比重
                PO_Struct.Hyo_METUKE = CDec(.Item("Hyo_METUKE"))                                                            '// めっけ
                ' When the detail's item has no master row, the lot flag and the other enum
                ' settings read here hold the defaults built into the query.
                PO_Struct.Hin_LOT_FL = CType(.Item("Hin_LOT_FL"), FKDef.genmLotFl)                                          '// 品マスタ：ロットフラグ
                PO_Struct.Hin_KAZEI_URICD = CStr(.Item("Hin_KAZEI_URICD")).Trim                                             '// 品マスタ：課税売上
                PO_Struct.Hin_KAZEI_SIRCD = CStr(.Item("Hin_KAZEI_SIRCD")).Trim                                             '// 品マスタ：課税仕入
                PO_Struct.Hin_SUR_HGEN_TNK_NUKI = CDec(.Item("Hin_SUR_HGEN_TNK_NUKI"))                                      '// 品マスタ：数量自動計算単価
                PO_Struct.Hin_JUR_HGEN_TNK_NUKI = CDec(.Item("Hin_JUR_HGEN_TNK_NUKI"))                                      '// 品マスタ：重量自動計算単価
                PO_Struct.Hin_LEAD_TIME = CInt(.Item("Hin_LEAD_TIME"))                                                      '// 品マスタ：リードタイム
                PO_Struct.Hin_ZAIKO_YOUHI = CType(.Item("Hin_ZAIKO_YOUHI"), FKDef.genmZaikoYouhi)                           '// 品マスタ：在庫用否
                PO_Struct.Hin_GENKA_HOU = CType(.Item("Hin_GENKA_HOU"), FKDef.genmGenkaHou)                                 '// 品マスタ：原単価方法
                PO_Struct.Hin_SUR_KANRI_KBN = CType(.Item("Hin_SUR_KANRI_KBN"), FKDef.genmSurKanriKbn)                      '// 品マスタ：数量管理区分
                PO_Struct.Hin_KNG_HSU_FL = CType(.Item("Hin_KNG_HSU_FL"), FKDef.genmKngHsuFl)                               '// 品マスタ：金額計算フラグ
                PO_Struct.Hin_YOTEI_SUR_YOUHI = CType(.Item("Hin_YOTEI_SUR_YOUHI"), FKDef.genmYoteiSurYouhi)                '// 品マスタ：予定数量用否
                PO_Struct.Hin_YOTEI_SUR = CDec(.Item("Hin_YOTEI_SUR"))                                                      '// 品マスタ：標本数量
                PO_Struct.Hin_KOUSYU_CD = CStr(.Item("Hin_KOUSYU_CD"))                                                      '// 品マスタ：工種CD
                PO_Struct.Hin_KEIJOU_CD = CStr(.Item("Hin_KEIJOU_CD"))                                                      '// 品マスタ：形状CD
                PO_Struct.Kei_JUR_KEI_FL = CType(.Item("Kei_JUR_KEI_FL"), FKDef.genmJurKeiFl)                               '// 形状マスタ：重量計算フラグ

                ' A fresh entry is created and initialized for each call, then filled from the
                ' same row that filled the structure.
                Dim typSyukkaInfo As CLS_D06_Jyu.gtypSyukkaInfo = New CLS_D06_Jyu.gtypSyukkaInfo

                '// 初期化
                Call typSyukkaInfo.Initialize()

                ' The parameter is used for the order data number; it equals the header column
                ' read above because the query filters on it.
                typSyukkaInfo.JDATA_NO = PI_JDataNo                                                               '// 画面の受注データNo
                typSyukkaInfo.JMEI_SEQ = CInt(.Item("JMEI_SEQ"))                                                 '// 受注明細SEQ
                typSyukkaInfo.JYU_INSU = CDec(.Item("INSU"))                                                     '// 受注員数（受注データの初期員数を表示）
                typSyukkaInfo.JYU_JUR = CDec(.Item("JUR"))                                                       '// 受注重量（受注データの初期重量を表示）
                ' The totals of existing shipments for the detail are stored as the quantities
                ' shipped by other data, alongside the ordered quantities from the detail.
                typSyukkaInfo.SyukkaInsu_Other = CDec(.Item("SyukkaInsu"))                                       '// この受注を元にした出荷員数（今回の出荷元データ以外）
                typSyukkaInfo.SyukkaJur_Other = CDec(.Item("SyukkaJur"))                                         '// この受注を元にした出荷重量（今回の出荷元データ以外）
                ' The entry is appended to the form-level collection without checking for an
                ' earlier entry for the same detail, so reading the same detail twice adds two
                ' entries; if this Add throws, the result stays -255 even though the structure is
                ' already filled.
                m_SyukkaInfo.Add(typSyukkaInfo)

                ' Success is reported only after both the structure and the shipment-info entry
                ' have been filled.
                Read_D07_JYU_BD_Misyukka = 0

            End With

        Catch oExcept As Exception
            ' A new StackTrace created inside the handler has the current method as its first
            ' frame, not the place where the exception was thrown.
            Dim objStack As StackTrace = New StackTrace()
            ' The message combines the exception text with the class and method name taken from
            ' that frame, so it always names this function as the origin.
            PO_ErrMsg = oExcept.Message & vbCrLf & vbCrLf & objStack.GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & objStack.GetFrame(0).GetMethod.Name
        Finally
            ' Disposal has its own Try so that an exception while disposing cannot replace the
            ' result or the message already set for the caller.
            Try
                If Not (ds Is Nothing) Then
                    ' The data set is disposed and the variable cleared on every path, including
                    ' success, early return and the Catch path.
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
                '// 破棄時の例外は補足するが対応は行わない
            End Try
        End Try

    End Function

#End Region

End Class
