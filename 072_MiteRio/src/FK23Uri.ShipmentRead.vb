' Reads the shipment rows that are still not fully returned at the current closing date and turns
' each row into a gtypSyukkaData record. MakeSqlRead_SyukkaData builds one SELECT that joins each
' shipment to its customer, its billing customer, the per-terminal WF34 work rows, the item and
' item-type masters and the order header and detail, and adds up the quantity returned by the
' closing date. The column aliases chosen there are the names SetToStruct_SyukkaData reads, so the
' two methods must change together. SetToStruct_SyukkaData copies one DataRow into the structure,
' derives the remaining quantity and the days after the previous closings, and records each
' distinct billing customer once in the module-level m_SeqskLst, which keeps growing across calls.
Option Strict Off
Option Explicit On

Imports MiteRio.FK01
Imports MiteRio.Com01
Imports MiteRio.Com06

Partial Public Module FK23Uri

#Region " 変数定義 "
#End Region

#Region "今回締データ取得"



    ''' <summary>
    ''' 出荷データを取得するＳＱＬの文字列を作成して返す
    ''' </summary>
    ''' <param name="PI_Joken">作成条件</param>
    ''' <returns>作成したＳＱＬ</returns>
    Private Function MakeSqlRead_SyukkaData(ByVal PI_Joken As gtypKeizokuJoken) As String
        Dim SQL As New System.Text.StringBuilder()
        SQL.Length = 0
        ' The real query sits in a derived table named Syukka so that the outer WHERE can test the
        ' computed alias HenkSurTotal_Before_KonSimeYmd, which a WHERE at the same level as the
        ' SELECT list cannot reference.
        SQL.AppendLine("SELECT ")
        SQL.AppendLine(" Syukka.* ")
        SQL.AppendLine("FROM ")
        SQL.AppendLine(" ( ")
        SQL.AppendLine("SELECT ")
        ' D08.* brings the shipment columns in under their own names, and SetToStruct_SyukkaData
        ' reads KAISYA_CD, SYUKKA_SUR, HOSYO_NISSU and IDLE_VALID_FL that way. Every joined column
        ' gets a table-prefixed alias so it cannot collide with a D08 column of the same name,
        ' such as TOKSK_CD.
        SQL.AppendLine(" D08.*,  ")
        SQL.AppendLine(" M62.HIN_SYU_BNR, ")
        SQL.AppendLine(" M52.HGEN_TNK_NUKI AS M52_HGEN_TNK_NUKI, ")
        SQL.AppendLine(" M52.HGEN_TNK_NUKI_HI AS M52_HGEN_TNK_NUKI_HI, ")
        SQL.AppendLine(" M52.HGEN_TNK_NUKI_TUKI AS M52_HGEN_TNK_NUKI_TUKI, ")
        SQL.AppendLine(" M52.HURI_TNK_NUKI_KIHON AS M52_HURI_TNK_NUKI_KIHON, ")
        SQL.AppendLine(" D06.TOKSK_NM1 AS D06_TOKSK_NM1, ")
        SQL.AppendLine(" D06.TOKSK_NM2 AS D06_TOKSK_NM2, ")
        SQL.AppendLine(" D06.GENBA_NM1 AS D06_GENBA_NM1, ")
        SQL.AppendLine(" D06.GENBA_NM2 AS D06_GENBA_NM2, ")
        SQL.AppendLine(" D06.POST_NO AS D06_POST_NO, ")
        SQL.AppendLine(" D06.ADR1 AS D06_ADR1, ")
        SQL.AppendLine(" D06.ADR2 AS D06_ADR2, ")
        SQL.AppendLine(" D06.TELNO AS D06_TELNO, ")
        SQL.AppendLine(" D06.HAIT_TIME AS D06_HAIT_TIME, ")
        SQL.AppendLine(" D06.SIME_YMD_FL AS D06_SIME_YMD_FL, ")
        SQL.AppendLine(" D06.SIME_YMD_FIRST AS D06_SIME_YMD_FIRST, ")
        SQL.AppendLine(" D06.TOKSK_TNO AS D06_TOKSK_TNO, ")
        SQL.AppendLine(" D06.GOTANTOU AS D06_GOTANTOU, ")
        SQL.AppendLine(" D06.GENKAKE_FL AS D06_GENKAKE_FL, ")
        SQL.AppendLine(" D06.TAX_PROC_FL AS D06_TAX_PROC_FL, ")
        SQL.AppendLine(" D06.TAN_CD AS D06_TAN_CD, ")
        SQL.AppendLine(" D06.BUKA_CD AS D06_BUKA_CD, ")
        SQL.AppendLine(" D06.JIGYOU_CD AS D06_JIGYOU_CD, ")
        SQL.AppendLine(" D06.KENMEI AS D06_KENMEI, ")
        SQL.AppendLine(" D06.TEKI_CD AS D06_TEKI_CD, ")
        SQL.AppendLine(" D06.TEKI_NM AS D06_TEKI_NM, ")
        SQL.AppendLine(" D06.MEMO AS D06_MEMO, ")
        SQL.AppendLine(" D06.CNTER AS D06_CNTER, ")
        SQL.AppendLine(" D07.LINE_NO AS D07_LINE_NO, ")
        SQL.AppendLine(" D07.DENKU_CD AS D07_DENKU_CD, ")
        SQL.AppendLine(" D07.SYUKKA_FL AS D07_SYUKKA_FL, ")
        SQL.AppendLine(" D07.KAZEI_CD AS D07_KAZEI_CD, ")
        SQL.AppendLine(" D07.ZEIRIT AS D07_ZEIRIT, ")
        SQL.AppendLine(" D07.SUR AS D07_SUR, ")
        SQL.AppendLine(" D07.TANI_NM AS D07_TANI_NM, ")
        SQL.AppendLine(" D07.TANKA AS D07_TANKA, ")
        SQL.AppendLine(" D07.GENTANKA AS D07_GENTANKA, ")
        SQL.AppendLine(" D07.HAIT_KBN AS D07_HAIT_KBN, ")
        SQL.AppendLine(" D07.BIKOU AS D07_BIKOU, ")
        SQL.AppendLine(" D07.SIRSK_CD AS D07_SIRSK_CD, ")
        SQL.AppendLine(" D07.CHECK_MK AS D07_CHECK_MK, ")
        ' M32S is the customer row reached through M32T.SEQSK_CD, so its own TOKSK_CD is the
        ' billing customer code, and that is why it is aliased M32S_SEQSK_CD.
        SQL.AppendLine(" M32S.TOKSK_CD AS M32S_SEQSK_CD, ")
        SQL.AppendLine(" M32S.SIME_TYPE AS M32S_SIME_TYPE, ")
        SQL.AppendLine(" M32S.SIME_YMD1 AS M32S_SIME_YMD1, ")
        SQL.AppendLine(" M32S.CHUKET_MD AS M32S_CHUKET_MD, ")
        SQL.AppendLine(" M32S.HONKET_MD AS M32S_HONKET_MD, ")
        SQL.AppendLine(" M32S.KAISYU_CD_TUDO AS M32S_KAISYU_CD_TUDO, ")
        SQL.AppendLine(" M32S.KAISYU_CD1 AS M32S_KAISYU_CD1, ")
        SQL.AppendLine(" M32S.CHUKET_KAISYU_CD AS M32S_CHUKET_KAISYU_CD, ")
        SQL.AppendLine(" M32S.HONKET_KAISYU_CD AS M32S_HONKET_KAISYU_CD, ")
        SQL.AppendLine(" M32T.HOSYO_SEIQ_FL AS M32T_HOSYO_SEIQ_FL, ")
        SQL.AppendLine(" M32T.KNG_HSU_FL AS M32T_KNG_HSU_FL, ")
        SQL.AppendLine(" M32T.TAX_HSU_FL AS M32T_TAX_HSU_FL, ")
        SQL.AppendLine(" M32T.EIG_TNT_CD AS M32T_EIG_TNT_CD, ")
        SQL.AppendLine(" WF34.PreSimeYmd AS WF34_PreSimeYmd, ")
        SQL.AppendLine(" WF34.PreSimeYmd_with_ChuHonKet AS WF34_PreSimeYmd_with_ChuHonKet, ")
        ' ISNULL turns a missing aggregate into 0, so a shipment with no returns gets 0 instead of
        ' NULL. For example, 4 ordinary returns plus 2 lease-end red-slip returns give 6.
        SQL.AppendLine(" (ISNULL(D13_G.HenkSurTotal_Before_KonSimeYmd, 0) + ISNULL(D13_AKA.HenkSurTotal_LeaseAka_Before_KonSimeYmd, 0)) AS HenkSurTotal_Before_KonSimeYmd ")
        SQL.AppendLine("FROM ")
        SQL.AppendLine(" D08_SYUKKA AS D08 ")
        ' Every join also filters on FK01.gstrKaiCd, so only rows of the current company can
        ' match. The value is pasted into the text as a quoted literal.
        SQL.AppendLine(" LEFT JOIN M32_TOKSK AS M32T ON ")
        SQL.AppendLine("   M32T.TOKSK_CD = D08.TOKSK_CD AND ")
        SQL.AppendLine("   M32T.KAISYA_CD = '" & FK01.gstrKaiCd & "'")
        ' The same customer table is joined a second time, this time following the shipment
        ' customer's SEQSK_CD, to get the billing customer's closing settings.
        SQL.AppendLine(" LEFT JOIN M32_TOKSK AS M32S ON ")
        SQL.AppendLine("   M32S.TOKSK_CD = M32T.SEQSK_CD AND ")
        SQL.AppendLine("   M32S.KAISYA_CD = '" & FK01.gstrKaiCd & "'")
        ' This is an INNER JOIN, unlike the others. A shipment is returned only when its billing
        ' customer has a WF34 row for this terminal (gstrTanmatu) and company. Shipments whose
        ' M32T or M32S lookup failed are dropped here too, because the NULL M32S.TOKSK_CD cannot
        ' match.
        SQL.AppendLine(" INNER JOIN WF34_TOKSK AS WF34 ON ")
        SQL.AppendLine("   WF34.SEQSK_CD = M32S.TOKSK_CD AND ")
        SQL.AppendLine("   WF34.TANID = '" & FK01.gstrTanmatu & "' AND ")
        SQL.AppendLine("   WF34.KAISYA_CD = '" & FK01.gstrKaiCd & "'")
        SQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
        SQL.AppendLine("   M62.HIN_SYU_CD = D08.HIN_SYU_CD AND ")
        SQL.AppendLine("   M62.KAISYA_CD = '" & FK01.gstrKaiCd & "'")
        SQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
        SQL.AppendLine("   M52.HIN_CD = D08.HIN_CD AND ")
        SQL.AppendLine("   M52.KAISYA_CD = '" & FK01.gstrKaiCd & "'")
        SQL.AppendLine(" LEFT JOIN D06_JYU_HD AS D06 ON ")
        SQL.AppendLine("   D06.JDATA_NO = D08.JDATA_NO AND ")
        SQL.AppendLine("   D06.KAISYA_CD = '" & FK01.gstrKaiCd & "'")
        ' The detail row is matched on both JDATA_NO and JMEI_SEQ and only where GYO_SYU_FL is 0.
        ' A shipment without such a row still appears, but with NULL D07 columns.
        SQL.AppendLine(" LEFT JOIN D07_JYU_BD AS D07 ON ")
        SQL.AppendLine("   D07.JDATA_NO = D08.JDATA_NO AND ")
        SQL.AppendLine("   D07.JMEI_SEQ = D08.JMEI_SEQ AND ")
        SQL.AppendLine("   D07.GYO_SYU_FL = " & 0 & " AND ")
        SQL.AppendLine("   D07.KAISYA_CD = '" & FK01.gstrKaiCd & "'")
        SQL.AppendLine(" LEFT JOIN ")
        SQL.AppendLine("  (")
        SQL.AppendLine()
        SQL.AppendLine("--- 返却データ集計_今回締日以前の返却数量合計 ")
        ' This first aggregate totals ordinary returns per shipment number, using END_YMD as the
        ' date that decides whether a return falls on or before the closing date.
        SQL.AppendLine("SELECT ")
        '★返却数量は通常データで集計
        SQL.AppendLine(" D13.KAISYA_CD, D13.SYUKKA_DATA_NO, ")
        SQL.AppendLine(" SUM(D13.HENK_SUR) AS HenkSurTotal_Before_KonSimeYmd ")
        SQL.AppendLine("FROM ")
        SQL.AppendLine(" D13_HENKYAK AS D13 ")
        ' The join is a LEFT JOIN, but the WHERE tests D54.LEASE_END_AKA_FL, so a return without a
        ' matching D54 row is excluded from this total. The same holds for the second aggregate.
        SQL.AppendLine("LEFT JOIN D54_KENSYU_BD AS D54 ON ")
        SQL.AppendLine(" D54.KENSYU_DATA_NO = D13.KENSYU_DATA_NO AND ")
        SQL.AppendLine(" D54.KENSYU_MEI_SEQ = D13.KENSYU_MEI_SEQ AND ")
        SQL.AppendLine(" D54.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        SQL.AppendLine("WHERE ")
        ' The closing date from PI_Joken.SIME_YMD goes through Com06_99toDD and is compared as a
        ' quoted string. The two aggregates compare on different columns: END_YMD here, HENK_YMD
        ' below.
        SQL.AppendLine(" D13.END_YMD <= '" & Com06_99toDD(PI_Joken.SIME_YMD) & "' AND ")
        SQL.AppendLine(" D54.LEASE_END_AKA_FL = 0 AND ")
        SQL.AppendLine(" D13.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        SQL.AppendLine("GROUP BY ")
        SQL.AppendLine(" D13.KAISYA_CD, D13.SYUKKA_DATA_NO ")
        SQL.AppendLine()
        SQL.AppendLine("  ) AS D13_G ON ")
        SQL.AppendLine("   D13_G.SYUKKA_DATA_NO = D08.SYUKKA_DATA_NO AND ")
        SQL.AppendLine("   D13_G.KAISYA_CD ='" & FK01.gstrKaiCd & "'")
        SQL.AppendLine(" LEFT JOIN ")
        SQL.AppendLine("  (")
        SQL.AppendLine()
        SQL.AppendLine("--- 返却データ集計_今回締日以前の返却数量合計(リース止赤伝明細用) ")
        SQL.AppendLine("SELECT ")
        SQL.AppendLine(" D13.KAISYA_CD, D13.SYUKKA_DATA_NO, ")
        SQL.AppendLine(" SUM(D13.HENK_SUR) AS HenkSurTotal_LeaseAka_Before_KonSimeYmd ")
        SQL.AppendLine("FROM ")
        SQL.AppendLine(" D13_HENKYAK AS D13 ")
        SQL.AppendLine("LEFT JOIN D54_KENSYU_BD AS D54 ON ")
        SQL.AppendLine(" D54.KENSYU_DATA_NO = D13.KENSYU_DATA_NO AND ")
        SQL.AppendLine(" D54.KENSYU_MEI_SEQ = D13.KENSYU_MEI_SEQ AND ")
        SQL.AppendLine(" D54.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        SQL.AppendLine("WHERE ")
        '★返却伝票の返却日が対象
        SQL.AppendLine(" D13.HENK_YMD <= '" & Com06_99toDD(PI_Joken.SIME_YMD) & "' AND ")
        SQL.AppendLine(" D54.LEASE_END_AKA_FL = 1 AND ")
        SQL.AppendLine(" D13.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        SQL.AppendLine("GROUP BY ")
        SQL.AppendLine(" D13.KAISYA_CD, D13.SYUKKA_DATA_NO ")
        SQL.AppendLine()
        SQL.AppendLine("  ) AS D13_AKA ON ")
        SQL.AppendLine("   D13_AKA.SYUKKA_DATA_NO = D08.SYUKKA_DATA_NO AND ")
        SQL.AppendLine("   D13_AKA.KAISYA_CD ='" & FK01.gstrKaiCd & "'")
        SQL.AppendLine("WHERE ")
        ' Only item types 101, 102, 111, 121 and 141 can pass, because the two OR branches below
        ' list exactly those values. The >= 101 test narrows nothing further.
        SQL.AppendLine(" M62.HIN_SYU_BNR >= " & 101 & " AND ")
        SQL.AppendLine(" ( ")
        SQL.AppendLine("  ( ")
        SQL.AppendLine("   (M62.HIN_SYU_BNR IN (" & 111 & ", " & 121 & ", " & 141 & ")) AND ")
        ' For 111, 121 and 141 the shipment counts when it starts on or before the current closing
        ' date.
        SQL.AppendLine("   (D08.START_YMD <= '" & Com06_99toDD(PI_Joken.SIME_YMD) & "') ")
        SQL.AppendLine("  ) OR ")
        SQL.AppendLine("  ( ")
        SQL.AppendLine("   (M62.HIN_SYU_BNR IN (" & 101 & ", " & 102 & ")) AND ")
        ' For 101 and 102 the start date is compared with a WF34 column instead of the current
        ' closing date, so these types need to have started by the earlier cut-off held in the
        ' work table.
        SQL.AppendLine("   (D08.START_YMD <= WF34.PreSimeYm9_with_ChuHonKet) ")
        SQL.AppendLine("  ) ")
        SQL.AppendLine(" ) ")
        ' This company filter applies to D08 itself. The filters in the joins only restrict the
        ' joined tables.
        SQL.AppendLine(" AND D08.KAISYA_CD ='" & FK01.gstrKaiCd & "'")
        SQL.AppendLine(" ) AS Syukka ")
        SQL.AppendLine("WHERE ")
        SQL.AppendLine(" NOT( ")
        ' This outer filter removes shipments that were fully returned by the closing date. For
        ' example, 10 shipped and 10 returned is dropped, while 10 shipped and 4 returned is kept.
        ' A return total above the shipped quantity is also kept, because only equality is
        ' excluded.
        SQL.AppendLine("     Syukka.SYUKKA_SUR = Syukka.HenkSurTotal_Before_KonSimeYmd ")
        SQL.AppendLine("    ) ")
        '入力データの並び順（版）
        SQL.AppendLine("ORDER BY ")
        ' Rows come out grouped by billing customer, then customer and site, so all rows of one
        ' billing customer arrive together. Within a group they are ordered by ship date, order
        ' number, data number and detail line.
        SQL.AppendLine(" Syukka.M32S_SEQSK_CD, Syukka.TOKSK_CD, Syukka.GENBA_CD, Syukka.HAIT_YMD, Syukka.JYU_NO, Syukka.JDATA_NO, Syukka.D07_LINE_NO ")
        Return SQL.ToString()
    End Function

    ''' <summary>
    ''' 出荷データを構造体へセットする
    ''' </summary>
    ''' <param name="PI_dr">データリーダー</param>
    ''' <param name="PI_KonSimeYmd">今回締日(yyyyMMdd形式)</param>
    ''' <param name="PO_OneSyukka">セットした出荷データ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常 -255:キャッチした例外</returns>
    Private Function SetToStruct_SyukkaData(ByRef PI_dr As DataRow, _
                                            ByVal PI_KonSimeYmd As String, _
                                            ByRef PO_OneSyukka As gtypSyukkaData, _
                                            ByRef PO_ErrMsg As String) As Integer
        ' The result starts at -255 and becomes 0 only at the last statement of the Try. Any
        ' exception therefore returns -255, with PO_OneSyukka possibly half filled.
        SetToStruct_SyukkaData = -255
        Try
            PO_ErrMsg = ""
            Dim IdxSeqsk As Integer                                         '順次請求先のインデックス
            Dim Exists As Boolean                                           '既存フラグ(True:既存，False:新規)

            PO_OneSyukka.Initialize()
            ' CStr, CInt and CDec throw on DBNull, so a row whose LEFT JOIN found no D06, D07, M52
            ' or M62 match fails at the first such column. The function then returns -255 through
            ' the Catch.
            PO_OneSyukka.KAISYA_CD = CStr(PI_dr.Item("KAISYA_CD")).Trim                             '会社コード
            PO_OneSyukka.SYUKKA_DATA_NO = CInt(PI_dr.Item("SYUKKA_DATA_NO"))                        '出荷データNO
            PO_OneSyukka.JDATA_NO = CInt(PI_dr.Item("JDATA_NO"))                                    '受付データNO
            PO_OneSyukka.JYU_NO = CStr(PI_dr.Item("JYU_NO")).Trim                                   '受付NO
            PO_OneSyukka.JMEI_SEQ = CInt(PI_dr.Item("JMEI_SEQ"))                                    '受付明細SEQ

            '出荷データ
            PO_OneSyukka.SYUKKA_SUR = CDec(PI_dr.Item("SYUKKA_SUR"))                                '出荷数量
            PO_OneSyukka.START_YMD = CStr(PI_dr.Item("START_YMD")).Trim                             '開始日
            PO_OneSyukka.HAIT_YMD = CStr(PI_dr.Item("HAIT_YMD")).Trim                               '配出日
            PO_OneSyukka.TOKSK_CD = CStr(PI_dr.Item("TOKSK_CD")).Trim                               '得意先コード
            PO_OneSyukka.GENBA_CD = CStr(PI_dr.Item("GENBA_CD")).Trim                               '現場コード
            PO_OneSyukka.SOUKO_CD = CStr(PI_dr.Item("SOUKO_CD")).Trim                               '倉庫コード
            PO_OneSyukka.HIN_CD = CStr(PI_dr.Item("HIN_CD")).Trim                                   '品コード
            PO_OneSyukka.HIN_NM1 = CStr(PI_dr.Item("HIN_NM1")).Trim                                 '品名1
            PO_OneSyukka.KIKAKU = CStr(PI_dr.Item("KIKAKU")).Trim                                   '規格
            PO_OneSyukka.HIN_SYU_CD = CStr(PI_dr.Item("HIN_SYU_CD")).Trim                           '品種コード
            ' Because of the SQL filter, this value is always one of 101, 102, 111, 121 or 141.
            PO_OneSyukka.HIN_SYU_BNR = CInt(PI_dr.Item("HIN_SYU_BNR"))                              '品種番号 (FKDef.genmHinSyuBnr)
            PO_OneSyukka.HOSYO_NISSU = CInt(PI_dr.Item("HOSYO_NISSU"))                              '保証日数
            PO_OneSyukka.IDLE_VALID_FL = CInt(PI_dr.Item("IDLE_VALID_FL"))                          '遊休区分有効（マスター値）(FKDef.genmIdleValidKbn)

            '品マスターからコピー
            PO_OneSyukka.M52_HGEN_TNK_NUKI = CDec(PI_dr.Item("M52_HGEN_TNK_NUKI"))                  'M52_品_手入力] 原単価抜
            PO_OneSyukka.M52_HGEN_TNK_NUKI_HI = CDec(PI_dr.Item("M52_HGEN_TNK_NUKI_HI"))            'M52_品_手入力] 原単価抜_日割り
            PO_OneSyukka.M52_HGEN_TNK_NUKI_TUKI = CDec(PI_dr.Item("M52_HGEN_TNK_NUKI_TUKI"))        'M52_品_手入力] 原単価抜_月割り
            PO_OneSyukka.M52_HURI_TNK_NUKI_KIHON = CDec(PI_dr.Item("M52_HURI_TNK_NUKI_KIHON"))      'M52_品_手入力] 売単価抜_基本単価(税抜き)

            '受付ヘッダー
            With PO_OneSyukka.JyuHd
                .TOKSK_NM1 = CStr(PI_dr.Item("D06_TOKSK_NM1")).Trim             '得意先名1
                .TOKSK_NM2 = CStr(PI_dr.Item("D06_TOKSK_NM2")).Trim             '得意先名2
                .GENBA_NM1 = CStr(PI_dr.Item("D06_GENBA_NM1")).Trim             '現場名1
                .GENBA_NM2 = CStr(PI_dr.Item("D06_GENBA_NM2")).Trim             '現場名2
                .POST_NO = CStr(PI_dr.Item("D06_POST_NO")).Trim                 '郵便番号
                .ADR1 = CStr(PI_dr.Item("D06_ADR1")).Trim                       '住所1
                .ADR2 = CStr(PI_dr.Item("D06_ADR2")).Trim                       '住所2
                .TELNO = CStr(PI_dr.Item("D06_TELNO")).Trim                     '電話番号
                .HAIT_TIME = CStr(PI_dr.Item("D06_HAIT_TIME")).Trim             '配出時間
                .SIME_YMD_FL = CInt(PI_dr.Item("D06_SIME_YMD_FL"))              '締め日フラグ(FKDef.genmSimeYmdFl)
                .SIME_YMD_FIRST = CStr(PI_dr.Item("D06_SIME_YMD_FIRST")).Trim   'w5→5
                .TOKSK_TNO = CStr(PI_dr.Item("D06_TOKSK_TNO")).Trim             '得意先担当
                .GOTANTOU = CStr(PI_dr.Item("D06_GOTANTOU")).Trim               '御担当
                .GENKAKE_FL = CInt(PI_dr.Item("D06_GENKAKE_FL"))                '原掛区分　>>>0:売単価(標準)，1:原単価（台帳管理中），2:原単価（台帳管理外）(FKDef.genmGenKakeFl)
                .TAX_PROC_FL = CInt(PI_dr.Item("D06_TAX_PROC_FL"))              '税計算区分　>>>1：伝票毎，2：年間(FKDef.genmTaxProcFl)
                .TAN_CD = CStr(PI_dr.Item("D06_TAN_CD")).Trim                   '担当者コード
                .BUKA_CD = CStr(PI_dr.Item("D06_BUKA_CD")).Trim                 '部課コード
                .JIGYOU_CD = CStr(PI_dr.Item("D06_JIGYOU_CD")).Trim             '事業所コード
                .KENMEI = CStr(PI_dr.Item("D06_KENMEI")).Trim                   '件名
                .TEKI_CD = CStr(PI_dr.Item("D06_TEKI_CD")).Trim                 '摘要コード
                .TEKI_NM = CStr(PI_dr.Item("D06_TEKI_NM")).Trim                 '摘要内容
                .MEMO = CStr(PI_dr.Item("D06_MEMO")).Trim                       '備考
                .CNTER = CInt(PI_dr.Item("D06_CNTER"))                          'カウンター
            End With

            '受付明細
            With PO_OneSyukka.JyuBd
                .LINE_NO = CInt(PI_dr.Item("D07_LINE_NO"))                      '行NO
                .DENKU_CD = CStr(PI_dr.Item("D07_DENKU_CD")).Trim               '伝区コード
                .KAZEI_CD = CStr(PI_dr.Item("D07_KAZEI_CD")).Trim               '課税コード
                .TANI_NM = CStr(PI_dr.Item("D07_TANI_NM")).Trim                 '単位名
                .TANKA = CDec(PI_dr.Item("D07_TANKA"))                          '単価
                .GENTANKA = CDec(PI_dr.Item("D07_GENTANKA"))                    '原単価
                .HAIT_KBN = CStr(PI_dr.Item("D07_HAIT_KBN")).Trim               '配出区分
                .BIKOU = CStr(PI_dr.Item("D07_BIKOU")).Trim                     '備考
                .SIRSK_CD = CStr(PI_dr.Item("D07_SIRSK_CD")).Trim               '仕入先コード
                .CHECK_MK = CInt(PI_dr.Item("D07_CHECK_MK"))                    'チェックマーク(FKDef.genmCheckMark)
            End With

            '得意先(得意先マスター・締め日チェック計算用引数一式)
            With PO_OneSyukka.Toksk
                ' This is the shipment's own customer code, the same D08 column read into
                ' PO_OneSyukka.TOKSK_CD, not the billing customer.
                .TOKSK_CD = CStr(PI_dr.Item("TOKSK_CD")).Trim                                                                   '得意先コードＨ単位
                ' This column is never NULL in the result, because the INNER JOIN to WF34 requires
                ' M32S.TOKSK_CD to match.
                .SEQSK_CD = CStr(PI_dr.Item("M32S_SEQSK_CD")).Trim                                                              '順次請求先コード(=締め日計算の対象)
                .HOSYO_SEIQ_FL = CInt(PI_dr.Item("M32T_HOSYO_SEIQ_FL"))                                                         '保証請求有り無し区分(FKDef.genmHosyoSeqFl)
                .EIG_TNT_CD = CStr(PI_dr.Item("M32T_EIG_TNT_CD")).Trim                                                          '営業担当者コード
                .KNG_HSU_FL = CInt(PI_dr.Item("M32T_KNG_HSU_FL"))                                                               '金額端数区分　>>>1：四捨五入，2：切捨，3：切上(FKDef.genmKngHsuFl)
                .TAX_HSU_FL = CInt(PI_dr.Item("M32T_TAX_HSU_FL"))                                                               '消費税端数区分(FKDef.genmTaxHsuFl)

                .SimeYmdChkArgs.Initialize()                              '初期化
                .SimeYmdChkArgs.SIME_TYPE = CInt(PI_dr.Item("M32S_SIME_TYPE"))                                                  '締め日区分(genmSimeType)
                .SimeYmdChkArgs.KAISYU_CD(0) = CStr(PI_dr.Item("M32S_KAISYU_CD_TUDO")).Trim   '(動的)手形区分番号１
                .SimeYmdChkArgs.KAISYU_NM(0) = ""                                                                               '(動的)手形区分名
                ' The day is converted through CInt and then left-padded to two digits, so 5
                ' becomes "05" and 20 stays "20". Slots 2 and 3 are fixed to "00" below because
                ' the query supplies only one closing-day setting.
                .SimeYmdChkArgs.SIME_YMD(1) = CStr(CInt(PI_dr.Item("M32S_SIME_YMD1"))).PadLeft(2, "0"c)                         '(動的)締め日時点１
                '2014/12/06 不具合対応 1行追加
                .SimeYmdChkArgs.KAISYU_CD(1) = CStr(PI_dr.Item("M32S_KAISYU_CD1")).Trim  '(動的)手形区分番号２
                .SimeYmdChkArgs.KAISYU_NM(1) = ""                                                                               '(動的)手形区分名
                .SimeYmdChkArgs.SIME_YMD(2) = "00"                                                                              '(動的)締め日時点２
                .SimeYmdChkArgs.KAISYU_CD(2) = ""  '(動的)手形区分番号３
                .SimeYmdChkArgs.KAISYU_NM(2) = ""                                                                               '(動的)手形区分名
                .SimeYmdChkArgs.SIME_YMD(3) = "00"                                                                              '(動的)締め日時点３
                .SimeYmdChkArgs.KAISYU_CD(3) = ""  '(動的)手形区分番号４
                .SimeYmdChkArgs.KAISYU_NM(3) = ""                                                                               '(動的)手形区分名
                .SimeYmdChkArgs.KET_MD(0) = CStr(PI_dr.Item("M32S_CHUKET_MD")).Trim                                             '(動的)中間期末区分１
                .SimeYmdChkArgs.KET_KAISYU_CD(0) = CStr(PI_dr.Item("M32S_CHUKET_KAISYU_CD")).Trim                               '(動的)手形区分２
                .SimeYmdChkArgs.KET_KAISYU_NM(0) = ""                                                                           '(動的)手形区分名
                .SimeYmdChkArgs.KET_MD(1) = CStr(PI_dr.Item("M32S_HONKET_MD")).Trim                                             '(動的)本決期間２
                .SimeYmdChkArgs.KET_KAISYU_CD(1) = CStr(PI_dr.Item("M32S_HONKET_KAISYU_CD")).Trim                               '(動的)手形区分２
                .SimeYmdChkArgs.KET_KAISYU_NM(1) = ""                                                                           '(動的)手形区分名
                ' The current closing date comes from the caller, not from the row, so it is the
                ' same for every shipment read in one pass.
                .KonSimeYmd = PI_KonSimeYmd                                                                                     '今回締日(yyyyMMdd)【独自】
                .PreSimeYmd = CStr(PI_dr.Item("WF34_PreSimeYmd")).Trim                                                          '(WF)前回締日(yyyyMMdd)
                .PreSimeYmd_with_ChuHonKet = CStr(PI_dr.Item("WF34_PreSimeYmd_with_ChuHonKet")).Trim                            '(WF)前回締日(中間決算対応版)(yyyyMMdd)
                ' The yyyyMMdd text is parsed to a Date before DateAdd adds one day, so a
                ' month-end or year-end value rolls over correctly. Formatting with InvariantInfo
                ' keeps the output in the Gregorian yyyyMMdd form whatever the current culture is.
                .NextDayOfPreSimeYmd = DateAdd(DateInterval.Day, 1, Com06_ToDate(.PreSimeYmd, DATESTR_TYPE.YMD)).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo) '(算出)前回締日の翌日(yyyyMMdd)
                .NextDayOfPreSimeYmd_with_ChuHonKet = DateAdd(DateInterval.Day, 1, Com06_ToDate(.PreSimeYmd_with_ChuHonKet, DATESTR_TYPE.YMD)).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo) '(算出)前回締日(中間決算対応版)の翌日(yyyyMMdd)
            End With

            '返却の集計(今回締日前までのもの)
            PO_OneSyukka.HenkSurTotal_Before_KonSimeYmd = CDec(PI_dr("HenkSurTotal_Before_KonSimeYmd"))                                                                    '返却数量合計(今回締日以前の返却のもの)
            ' This is the quantity still out at the closing date. For example, 10 shipped minus 4
            ' returned gives 6. Because of the SQL filter it is never 0, but it can be negative if
            ' more was returned than shipped.
            PO_OneSyukka.HenkZanSur_On_KonSimeYmd = PO_OneSyukka.SYUKKA_SUR - PO_OneSyukka.HenkSurTotal_Before_KonSimeYmd                                                   '返却残数量(どんどん残数量が減って行く…今回締日近辺)

            '初期化(※不明のため,とりあえず．．2014/12/02の打合せ参照)
            PO_OneSyukka.HenkZanSur_On_SetlYmd = 0                                                                                                                          '返却残数量(基準締め日経過)
            PO_OneSyukka.Sur_On_SetlYmd_Mihen = 0                                                                                                                           '基準締め日時点の未返納数量(基準締め日経過)
            PO_OneSyukka.Nissu_On_SetlYmd_Mihen = 0                                                                                                                         '基準締め日時点の未返納日数(基準締め日経過)
            PO_OneSyukka.Kin_On_SetlYmd_Mihen = 0                                                                                                                           '基準締め日時点の未返納金額(基準締め日経過)
            PO_OneSyukka.Genka_On_SetlYmd_Mihen = 0                                                                                                                         '基準締め日時点の未返納原価(基準締め日経過)

            Exists = False
            ' This is a linear search of the shared list by trimmed billing-customer code, run
            ' once per row.
            For IdxSeqsk = 0 To m_SeqskLst.Count - 1
                If m_SeqskLst(IdxSeqsk).SEQSK_CD.Trim = CStr(PI_dr.Item("M32S_SEQSK_CD")).Trim Then
                    Exists = True
                    Exit For
                End If
            Next

            '得意先データ未追加なら追加する
            If Exists = False Then
                ' Only the first row of each billing customer adds an entry, so the list keeps
                ' that row's Toksk values, including its TOKSK_CD and dates. Later rows for the
                ' same billing customer do not update it. The list is never cleared here, so
                ' entries from earlier calls persist.
                m_SeqskLst.Add(PO_OneSyukka.Toksk.Clone)
            End If
            SetToStruct_SyukkaData = 0
        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is this method, so the message ends with this
            ' module's type name and SetToStruct_SyukkaData. The message is returned to the
            ' caller, not thrown.
            Dim sf As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine &
                sf.GetMethod.ReflectedType.ToString & ControlChars.NewLine &
                sf.GetMethod.Name
        End Try
    End Function

#End Region

End Module
