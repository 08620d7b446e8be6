Option Strict Off
Option Explicit On


Imports System.Data.SqlClient

Imports MiteRio.FKDef

Partial Public Class CLS_D31_Sir

#Region "Structureの値移送 "
    ''' <summary>
    ''' Copies one header row into PO_Struct. Every column read here must be present and not DBNull,
    ''' because CType to String or a number throws on DBNull.
    ''' </summary>
    Private Sub SetToStructHd(ByRef PI_dr As DataRow, ByRef PO_Struct As gtypSirHd)

        ' Resets the structure first so that fields this method does not copy start from their
        ' defaults rather than from a previous record.
        Call PO_Struct.Initialize()

        ' String columns are trimmed on both ends, so a stored value such as "  A01 " becomes
        ' "A01". An empty string stays empty, but DBNull cannot be cast and the call fails before
        ' later fields are set.
        PO_Struct.KAISYA_CD = CType(PI_dr("KAISYA_CD"), String).Trim()
        ' Numeric columns go through VB conversion rules, because Option Strict is Off. A
        ' fractional value is rounded to the nearest integer, with halves going to the even
        ' number, so 2.5 becomes 2.
        PO_Struct.DATA_NO = CType(PI_dr("DATA_NO"), Integer)
        PO_Struct.SETL_YMD = CType(PI_dr("SETL_YMD"), String).Trim()
        PO_Struct.MON_SIMYMD = CType(PI_dr("MON_SIMYMD"), String).Trim()
        PO_Struct.DEN_YMD = CType(PI_dr("DEN_YMD"), String).Trim()
        PO_Struct.HAIT_YMD = CType(PI_dr("HAIT_YMD"), String).Trim()
        PO_Struct.TIKU_CD = CType(PI_dr("TIKU_CD"), String).Trim()
        PO_Struct.DEN_NO = CType(PI_dr("DEN_NO"), Integer)
        PO_Struct.SIHSK_CD = CType(PI_dr("SIHSK_CD"), String).Trim()
        PO_Struct.SIRSK_CD = CType(PI_dr("SIRSK_CD"), String).Trim()
        PO_Struct.SIRSK_NM1 = CType(PI_dr("SIRSK_NM1"), String).Trim()
        PO_Struct.SIRSK_NM2 = CType(PI_dr("SIRSK_NM2"), String).Trim()
        PO_Struct.GOTANTOU = CType(PI_dr("GOTANTOU"), String).Trim()
        ' The number in the column becomes the enum value as it is. The cast does not check that
        ' the number matches a defined member.
        PO_Struct.GENKAKE_FL = CType(PI_dr("GENKAKE_FL"), genmGenKakeFl)
        PO_Struct.KAKOU_FL = CType(PI_dr("KAKOU_FL"), genmKakouFl)
        PO_Struct.TAX_PROC_FL = CType(PI_dr("TAX_PROC_FL"), genmTaxProcFl)
        PO_Struct.JDATA_NO = CType(PI_dr("JDATA_NO"), Integer)
        PO_Struct.JYU_NO = CType(PI_dr("JYU_NO"), String).Trim()
        PO_Struct.HDATA_NO = CType(PI_dr("HDATA_NO"), Integer)
        PO_Struct.HTU_NO = CType(PI_dr("HTU_NO"), String).Trim()
        PO_Struct.UDATA_NO = CType(PI_dr("UDATA_NO"), Integer)
        PO_Struct.TAN_CD = CType(PI_dr("TAN_CD"), String).Trim()
        PO_Struct.BUKA_CD = CType(PI_dr("BUKA_CD"), String).Trim()
        PO_Struct.JIGYOU_CD = CType(PI_dr("JIGYOU_CD"), String).Trim()
        PO_Struct.PROJ_CD = CType(PI_dr("PROJ_CD"), String).Trim()
        PO_Struct.KENMEI = CType(PI_dr("KENMEI"), String).Trim()
        PO_Struct.CHOKUSO_CD = CType(PI_dr("CHOKUSO_CD"), String).Trim()
        PO_Struct.CHOKUSO_NM1 = CType(PI_dr("CHOKUSO_NM1"), String).Trim()
        PO_Struct.CHOKUSO_NM2 = CType(PI_dr("CHOKUSO_NM2"), String).Trim()
        PO_Struct.POST_NO = CType(PI_dr("POST_NO"), String).Trim()
        PO_Struct.ADR1 = CType(PI_dr("ADR1"), String).Trim()
        PO_Struct.ADR2 = CType(PI_dr("ADR2"), String).Trim()
        PO_Struct.TELNO = CType(PI_dr("TELNO"), String).Trim()
        PO_Struct.SIME_YMD = CType(PI_dr("SIME_YMD"), String).Trim()
        PO_Struct.KEIJO_FL = CType(PI_dr("KEIJO_FL"), genmKeijoFl)
        PO_Struct.TEKI_CD = CType(PI_dr("TEKI_CD"), String).Trim()
        PO_Struct.TEKI_NM1 = CType(PI_dr("TEKI_NM1"), String).Trim()
        PO_Struct.TEKI_NM2 = CType(PI_dr("TEKI_NM2"), String).Trim()
        PO_Struct.MEMO = CType(PI_dr("MEMO"), String).Trim()
        PO_Struct.FILE_PATH = CType(PI_dr("FILE_PATH"), String).Trim()
        ' CHECK_FL, DEN_FL and SIH_FL are kept as plain integers, unlike the flags above, which
        ' use enum types.
        PO_Struct.CHECK_FL = CType(PI_dr("CHECK_FL"), Integer)
        PO_Struct.DEN_FL = CType(PI_dr("DEN_FL"), Integer)
        PO_Struct.TENSO_FL = CType(PI_dr("TENSO_FL"), genmTensoFl)
        PO_Struct.SIH_FL = CType(PI_dr("SIH_FL"), Integer)
        ' The invariant culture keeps the "/" and ":" separators and the 24-hour clock whatever
        ' the user's regional settings are, so the stored text always has the form yyyy/MM/dd
        ' HH:mm:ss.
        PO_Struct.TRK_YMD = (CType(PI_dr("TRK_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo))
        ' All three header timestamps use the same fixed-width pattern. Because of that, comparing
        ' them as text gives the same order as comparing the dates, for example "2023/09/30
        ' 23:59:59" < "2023/10/01 00:00:00".
        PO_Struct.MNT_YMD = (CType(PI_dr("MNT_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo))
        PO_Struct.CHG_YMD = (CType(PI_dr("CHG_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo))
        PO_Struct.INPMAN = CType(PI_dr("INPMAN"), String).Trim()
        ' CNTER and the suffixed CNTER_ columns come from separate columns of the row. Each is
        ' copied unchanged.
        PO_Struct.CNTER = CType(PI_dr("CNTER"), Integer)
        PO_Struct.CNTER_Htu = CType(PI_dr("CNTER_Htu"), Integer)
        PO_Struct.CNTER_Jyu = CType(PI_dr("CNTER_Jyu"), Integer)
        PO_Struct.KNG_HSU_FL = CType(PI_dr("KNG_HSU_FL"), genmKngHsuFl)
        PO_Struct.TAX_HSU_FL = CType(PI_dr("TAX_HSU_FL"), genmTaxHsuFl)
        PO_Struct.CNTER_Sir = CType(PI_dr("CNTER_Sir"), Integer)
        ' The trailing _NM and _RM columns are copied with the same trimming as the stored
        ' columns. Their values depend only on what the query put in the row.
        PO_Struct.TIKU_NM = CType(PI_dr("TIKU_NM"), String).Trim()
        PO_Struct.SIRSK_RM = CType(PI_dr("SIRSK_RM"), String).Trim()
        PO_Struct.TAN_RM = CType(PI_dr("TAN_RM"), String).Trim()
        PO_Struct.JIGYOU_RM = CType(PI_dr("JIGYOU_RM"), String).Trim()
        PO_Struct.INPMAN_RM = CType(PI_dr("INPMAN_RM"), String).Trim()

    End Sub

    ''' <summary>
    ''' Adds one detail row to PO_Struct.Bd. It also updates the header's highest MEI_SEQ and, when
    ''' PO_NyuukaInfo is given, the received totals kept per purchase-order line (HDATA_NO,
    ''' HMEI_SEQ).
    ''' </summary>
    Private Sub SetToStructBd(ByRef PI_dr As DataRow,
                              ByRef PO_Struct As gtypSirHd,
                              Optional ByRef PO_NyuukaInfo As List(Of CLS_D21_Htu.gtypNyuukaInfo) = Nothing)

        ' A new line structure is built on every call, so each row gets its own entry in Bd.
        Dim WW_Bd As New CLS_D31_Sir.gtypSirBd
        ' WW_Enka is used only when PO_NyuukaInfo is passed. It is then either replaced by a
        ' matching list entry or filled as a new one.
        Dim WW_Enka As New CLS_D21_Htu.gtypNyuukaInfo

        ' Initialize sets the defaults that stay in place for any field not assigned below. This
        ' applies to the _Other totals when NyuukaCnt is zero.
        Call WW_Bd.Initialize()

        ' MEI_SEQ is also compared against the header's Max_MEI_SEQ after all fields are read.
        WW_Bd.MEI_SEQ = CType(PI_dr("MEI_SEQ"), Integer)
        WW_Bd.LINE_NO = CType(PI_dr("LINE_NO"), Integer)
        WW_Bd.DENKU_CD = CType(PI_dr("DENKU_CD"), String).Trim()
        ' The line reads the Bd_ columns, while the header reads the unprefixed columns of the
        ' same names.
        WW_Bd.JDATA_NO = CType(PI_dr("Bd_JDATA_NO"), Integer)
        WW_Bd.JYU_NO = CType(PI_dr("Bd_JYU_NO"), String).Trim()
        ' JMEI_SEQ and JLINE_NO have no Bd_ prefix, because the header has no columns of those
        ' names.
        WW_Bd.JMEI_SEQ = CType(PI_dr("JMEI_SEQ"), Integer)
        WW_Bd.JLINE_NO = CType(PI_dr("JLINE_NO"), Integer)
        WW_Bd.HDATA_NO = CType(PI_dr("Bd_HDATA_NO"), Integer)
        WW_Bd.HTU_NO = CType(PI_dr("Bd_HTU_NO"), String).Trim()
        WW_Bd.CNTER_Htu = CType(PI_dr("Bd_CNTER_Htu"), Integer)
        ' HMEI_SEQ, together with Bd_HDATA_NO, is the pair matched against PO_NyuukaInfo entries
        ' further down.
        WW_Bd.HMEI_SEQ = CType(PI_dr("HMEI_SEQ"), Integer)
        WW_Bd.HLINE_NO = CType(PI_dr("HLINE_NO"), Integer)
        ' Unlike JDATA_NO and HDATA_NO, this reads the unprefixed UDATA_NO column. So the line
        ' gets the same value the header reads from the same row.
        WW_Bd.UDATA_NO = CType(PI_dr("UDATA_NO"), Integer)
        WW_Bd.UMEI_SEQ = CType(PI_dr("UMEI_SEQ"), Integer)
        WW_Bd.SOUKO_CD = CType(PI_dr("SOUKO_CD"), String).Trim()
        WW_Bd.LOT_RENBAN = CType(PI_dr("LOT_RENBAN"), Integer)
        WW_Bd.LOT_NO = CType(PI_dr("LOT_NO"), String).Trim()
        WW_Bd.HIN_CD = CType(PI_dr("HIN_CD"), String).Trim()
        ' Dimensions and tolerances are read as Decimal, so fractional values keep their exact
        ' digits.
        WW_Bd.SUNPOU_1 = CType(PI_dr("SUNPOU_1"), Decimal)
        WW_Bd.SUNPOU_2 = CType(PI_dr("SUNPOU_2"), Decimal)
        WW_Bd.SUNPOU_3 = CType(PI_dr("SUNPOU_3"), Decimal)
        WW_Bd.SUNPOU_4 = CType(PI_dr("SUNPOU_4"), Decimal)
        WW_Bd.KOUSA_1_P = CType(PI_dr("KOUSA_1_P"), Decimal)
        WW_Bd.KOUSA_1_N = CType(PI_dr("KOUSA_1_N"), Decimal)
        WW_Bd.KOUSA_2_P = CType(PI_dr("KOUSA_2_P"), Decimal)
        WW_Bd.KOUSA_2_N = CType(PI_dr("KOUSA_2_N"), Decimal)
        WW_Bd.KOUSA_3_P = CType(PI_dr("KOUSA_3_P"), Decimal)
        WW_Bd.KOUSA_3_N = CType(PI_dr("KOUSA_3_N"), Decimal)
        WW_Bd.KOUSA_4_P = CType(PI_dr("KOUSA_4_P"), Decimal)
        WW_Bd.KOUSA_4_N = CType(PI_dr("KOUSA_4_N"), Decimal)
        WW_Bd.HIN_NM1 = CType(PI_dr("HIN_NM1"), String).Trim()
        WW_Bd.KIKAKU = CType(PI_dr("KIKAKU"), String).Trim()
        WW_Bd.HIN_SYU_CD = CType(PI_dr("HIN_SYU_CD"), String).Trim()
        WW_Bd.KOUSEIHIN_FL = CType(PI_dr("KOUSEIHIN_FL"), genmKanseihinFl)
        WW_Bd.SET_OYAKO_FL = CType(PI_dr("SET_OYAKO_FL"), genmSetOyakoFl)
        WW_Bd.KAZEI_CD = CType(PI_dr("KAZEI_CD"), String).Trim()
        ' ZEIRIT is converted to Integer, so any fractional rate is rounded by the rule used for
        ' the other integer columns.
        WW_Bd.ZEIRIT = CType(PI_dr("ZEIRIT"), Integer)
        WW_Bd.G_TANKA_KBN = CType(PI_dr("G_TANKA_KBN"), String).Trim()
        WW_Bd.TANI_JUR = CType(PI_dr("TANI_JUR"), Decimal)
        ' SUR, SIR_NAGASA, INSU, JUR and KIN are the figures later subtracted from the row's
        ' received totals.
        WW_Bd.SUR = CType(PI_dr("SUR"), Decimal)
        WW_Bd.SIR_NAGASA = CType(PI_dr("SIR_NAGASA"), Decimal)
        WW_Bd.INSU = CType(PI_dr("INSU"), Decimal)
        WW_Bd.SUR_TANI_NM = CType(PI_dr("SUR_TANI_NM"), String).Trim()
        WW_Bd.JUR = CType(PI_dr("JUR"), Decimal)
        WW_Bd.TANKA = CType(PI_dr("TANKA"), Decimal)
        WW_Bd.SUR_TANKA_ZEIOFF = CType(PI_dr("SUR_TANKA_ZEIOFF"), Decimal)
        WW_Bd.JUR_TANKA_ZEIOFF = CType(PI_dr("JUR_TANKA_ZEIOFF"), Decimal)
        WW_Bd.KIN = CType(PI_dr("KIN"), Decimal)
        WW_Bd.ZEIOFF = CType(PI_dr("ZEIOFF"), Decimal)
        WW_Bd.ZEI = CType(PI_dr("ZEI"), Decimal)
        WW_Bd.IKKATUZEI = CType(PI_dr("IKKATUZEI"), Decimal)
        WW_Bd.KAIK_IKKATUZEI = CType(PI_dr("KAIK_IKKATUZEI"), Decimal)
        WW_Bd.MIHA_IKKATUZEI = CType(PI_dr("MIHA_IKKATUZEI"), Decimal)
        WW_Bd.BIKOU = CType(PI_dr("BIKOU"), String).Trim()
        WW_Bd.MILL_NO = CType(PI_dr("MILL_NO"), String).Trim()
        WW_Bd.SEI_DATA_NO = CType(PI_dr("SEI_DATA_NO"), Integer)
        WW_Bd.CHECK_MK = CType(PI_dr("CHECK_MK"), Integer)
        WW_Bd.CHOKUSO_FL = CType(PI_dr("CHOKUSO_FL"), Integer)
        ' The line timestamps come from the Bd_ columns and use the header's format. This keeps
        ' header and line times separate when they are read from one joined row.
        WW_Bd.TRK_YMD = (CType(PI_dr("Bd_TRK_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo))
        WW_Bd.MNT_YMD = (CType(PI_dr("Bd_MNT_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo))
        WW_Bd.CHG_YMD = (CType(PI_dr("Bd_CHG_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo))
        WW_Bd.INPMAN = CType(PI_dr("Bd_INPMAN"), String).Trim()
        WW_Bd.CNTER = CType(PI_dr("Bd_CNTER"), Integer)
        ' HMeiNoukiYmd is kept as trimmed text. It is not parsed as a date.
        WW_Bd.HMeiNoukiYmd = CType(PI_dr("HMeiNoukiYmd"), String).Trim()
        ' The column is named "Htuinsu", while the field is HtuInsu. The name lookup still finds
        ' the column because DataRow column names match without regard to case, unless two columns
        ' differ only by case.
        WW_Bd.HtuInsu = CType(PI_dr("Htuinsu"), Decimal)
        WW_Bd.HtuJur = CType(PI_dr("HtuJur"), Decimal)
        WW_Bd.HtuNagasa = CType(PI_dr("HtuNagasa"), Decimal)
        WW_Bd.HtuKin = CType(PI_dr("HtuKin"), Decimal)
        WW_Bd.NYUUKA_FL = CType(PI_dr("NYUUKA_FL"), genmNyuukaFl)
        ' The received totals in the row include this line itself. Subtracting one receipt and
        ' this line's own figures leaves what other receipts took in. For example, NyuukaCnt 3,
        ' NyuukaInsu 10 and INSU 4 give NyuukaCnt_Other 2 and NyuukaInsu_Other 6. When the count
        ' is zero, the _Other fields keep their initialized values.
        If CType(PI_dr("NyuukaCnt"), Decimal) <> 0 Then
            WW_Bd.NyuukaCnt_Other = CType(PI_dr("NyuukaCnt"), Integer) - 1
            ' No lower bound is applied. If the row's total is smaller than this line's own
            ' figure, the _Other value becomes negative.
            WW_Bd.NyuukaInsu_Other = CType(PI_dr("NyuukaInsu"), Decimal) - CType(PI_dr("INSU"), Decimal)
            WW_Bd.NyuukaJur_Other = CType(PI_dr("NyuukaJur"), Decimal) - CType(PI_dr("JUR"), Decimal)
            WW_Bd.NyuukaNagasa_Other = CType(PI_dr("NyuukaNagasa"), Decimal) - CType(PI_dr("SIR_NAGASA"), Decimal)
            WW_Bd.NyuukaKin_Other = CType(PI_dr("NyuukaKin"), Decimal) - CType(PI_dr("KIN"), Decimal)
        End If
        ' TANKA_UPD_FL and the lot counts are read whether or not the received count was zero.
        WW_Bd.TANKA_UPD_FL = CType(PI_dr("TANKA_UPD_FL"), genmTankaUpdFl)
        ' The Lot counts are converted to Integer and stored as read. Nothing else in this method
        ' uses them.
        WW_Bd.LotUriCnt = CType(PI_dr("LotUriCnt"), Integer)
        WW_Bd.LotNskCnt = CType(PI_dr("LotNskCnt"), Integer)
        WW_Bd.LotCutCnt = CType(PI_dr("LotCutCnt"), Integer)
        WW_Bd.LotPrdCnt = CType(PI_dr("LotPrdCnt"), Integer)
        WW_Bd.LotMacCnt = CType(PI_dr("LotMacCnt"), Integer)

        '***********************************************************
        WW_Bd.DENKU_RM = CType(PI_dr("DENKU_RM"), String).Trim()
        WW_Bd.SOUKO_RM = CType(PI_dr("SOUKO_RM"), String).Trim()
        WW_Bd.Sou_JIGYOU_CD = CType(PI_dr("Sou_JIGYOU_CD"), String).Trim()
        WW_Bd.HIN_SYU_RM = CType(PI_dr("HIN_SYU_RM"), String).Trim()
        ' The HIN_SYU_BNR cast has the same behaviour as the other enum casts: the stored number
        ' is kept without a check for a defined member.
        WW_Bd.HIN_SYU_BNR = CType(PI_dr("HIN_SYU_BNR"), genmHinSyuBnr)  '2024/02/05
        WW_Bd.KAZEI_RM = CType(PI_dr("KAZEI_RM"), String).Trim()
        WW_Bd.Hin_JIGYOU_CD = CType(PI_dr("Hin_JIGYOU_CD"), String).Trim()
        WW_Bd.Hin_SYOKEIHI_FL = CType(PI_dr("Hin_SYOKEIHI_FL"), Integer)
        WW_Bd.Hin_JUR_HSU_FL = CType(PI_dr("Hin_JUR_HSU_FL"), genmJurHsuFl)
        WW_Bd.Hin_LOT_FL = CType(PI_dr("Hin_LOT_FL"), genmLotFl)
        WW_Bd.Hin_KAZEI_SIRCD = CType(PI_dr("Hin_KAZEI_SIRCD"), String).Trim()
        WW_Bd.Hin_ZAIKO_YOUHI = CType(PI_dr("Hin_ZAIKO_YOUHI"), genmZaikoYouhi)
        WW_Bd.Hin_SUR_KANRI_KBN = CType(PI_dr("Hin_SUR_KANRI_KBN"), genmSurKanriKbn)
        WW_Bd.Kei_JUR_KEI_FL = CType(PI_dr("Kei_JUR_KEI_FL"), genmJurKeiFl)
        WW_Bd.Kou_HIJYU = CType(PI_dr("Kou_HIJYU"), Decimal)
        WW_Bd.Hyo_METUKE = CType(PI_dr("Hyo_METUKE"), Decimal)
        '***********************************************************

        '***********************************************************
        '機能：明細内の最大のSEQを設定
        '***********************************************************
        If PO_Struct.Max_MEI_SEQ < WW_Bd.MEI_SEQ Then
            ' The value is only ever raised, so the lines can be added in any order. For example,
            ' MEI_SEQ 3, 1 and 5 leave 5. It starts from whatever value the structure already
            ' holds.
            PO_Struct.Max_MEI_SEQ = WW_Bd.MEI_SEQ
        End If
        '***********************************************************

        PO_Struct.Bd.Add(WW_Bd)

        '***********************************************************
        '処理名：入荷データから入荷カウントを集計
        '***********************************************************
        If PO_NyuukaInfo IsNot Nothing Then    '2021/03/15
            ' WW_HtuFound tells the two branches below apart. WW_HtuIndex only matters when a
            ' match was found.
            Dim WW_HtuFound As Boolean = False
            Dim WW_HtuIndex As Integer = 0
            ' Searches for an existing entry for the same purchase-order line. Exit For leaves
            ' WW_HtuIndex on the matching position.
            For index = 0 To PO_NyuukaInfo.Count - 1
                WW_Enka.Initialize()
                WW_Enka = PO_NyuukaInfo(index)
                WW_HtuIndex = index
                ' The search is linear and stops at the first entry whose HDATA_NO and HMEI_SEQ
                ' both match. An empty list skips the loop, so a new entry is added.
                If (WW_Enka.HDATA_NO = WW_Bd.HDATA_NO And WW_Enka.HMEI_SEQ = WW_Bd.HMEI_SEQ) Then
                    WW_HtuFound = True
                    Exit For
                End If
            Next
            ' If the same purchase-order line appears on several lines of this record, each
            ' further line also removes its own INSU and JUR. For example, NyuukaInsu 10 with line
            ' INSU 3 gives 7, and a second matching line with INSU 2 brings it to 5.
            If WW_HtuFound = True Then
                '入荷対象から取得済の場合
                WW_Enka.NyuukaInsu_Other = WW_Enka.NyuukaInsu_Other - WW_Bd.INSU
                ' Only the _Other totals are reduced for repeated purchase-order lines. HTU_INSU
                ' and HTU_JUR keep the values set when the entry was first added.
                WW_Enka.NyuukaJur_Other = WW_Enka.NyuukaJur_Other - WW_Bd.JUR
                ' Writes the updated entry back at the matched position so that the list holds the
                ' reduced totals.
                PO_NyuukaInfo(WW_HtuIndex) = WW_Enka
            Else
                '入荷対象に未追加の場合
                WW_Enka.HDATA_NO = WW_Bd.HDATA_NO
                ' The new entry is keyed by the same (HDATA_NO, HMEI_SEQ) pair that later lines
                ' are matched against.
                WW_Enka.HMEI_SEQ = WW_Bd.HMEI_SEQ

                ' The ordered quantities come from the first line seen for this purchase-order
                ' line.
                WW_Enka.HTU_INSU = WW_Bd.HtuInsu
                WW_Enka.HTU_JUR = WW_Bd.HtuJur

                ' This subtraction runs even when NyuukaCnt is zero, unlike the line's own _Other
                ' fields. For example, NyuukaInsu 0 and INSU 4 give -4.
                WW_Enka.NyuukaInsu_Other = CType(PI_dr("NyuukaInsu"), Decimal) - CType(PI_dr("INSU"), Decimal)
                WW_Enka.NyuukaJur_Other = CType(PI_dr("NyuukaJur"), Decimal) - CType(PI_dr("JUR"), Decimal)
                ' Entries are appended, so the list keeps purchase-order lines in the order they
                ' first appear among the rows passed in.
                PO_NyuukaInfo.Add(WW_Enka)
            End If
        End If
        '***********************************************************

    End Sub
#End Region
End Class
