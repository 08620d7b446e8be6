' Copies one row of a joined query result into the header and detail structures this class holds
' in memory. SetToStructHd fills a header structure, and SetToStructBd fills one detail line from
' a row shaped the same way, where prefixes such as Bd_, Jyu, Syukka, Hin_ and M32_ keep
' same-named columns apart. Each method calls Initialize on its target first and then overwrites
' fields one column at a time. Text is trimmed, flags are cast to Integer, amounts to Decimal, and
' timestamps are formatted as fixed text. Because CType and CDate throw on DBNull, the query has
' to supply a non-null value for every column read here.
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.DBNull
Imports FKCom.VB.DB
Imports FKCom.VB.DATE


Partial Public Class CLS_D11_Uri


#Region "private　メソッド"
    ''' <summary>
    ''' The target is passed ByRef, so the filled value reaches the caller even if gtypUriHd is a
    ''' value type. Every column name below must exist in the row, or the DataRow indexer throws
    ''' before the structure is complete.
    ''' </summary>
    Private Sub SetToStructHd(ByRef PI_dr As DataRow, ByRef PO_Struct As gtypUriHd)
        ' Initialize runs before any assignment, so fields this method never sets keep their
        ' initialized values instead of leftovers from a previously filled row.
        PO_Struct.Initialize()
        PO_Struct.KAISYA_CD = CType(PI_dr("KAISYA_CD"), String).Trim
        ' These number columns are assigned without an explicit cast. The file does not turn on
        ' Option Strict, so Visual Basic converts the object to the field's declared type at run
        ' time.
        PO_Struct.DATA_NO = PI_dr("DATA_NO")
        PO_Struct.DEN_NO = PI_dr("DEN_NO")
        PO_Struct.JDATA_NO = PI_dr("JDATA_NO")
        PO_Struct.JYU_NO = CType(PI_dr("JYU_NO"), String).Trim
        PO_Struct.SETL_YMD = CType(PI_dr("SETL_YMD"), String).Trim
        PO_Struct.MON_SIMYMD = CType(PI_dr("MON_SIMYMD"), String).Trim
        PO_Struct.DEN_YMD = CType(PI_dr("DEN_YMD"), String).Trim
        PO_Struct.SIME_YMD = CType(PI_dr("SIME_YMD"), String).Trim
        PO_Struct.SIME_YMD_INIT = CType(PI_dr("SIME_YMD_INIT"), String).Trim
        ' Flag columns go through CType to Integer, so a Decimal or String flag value from the
        ' query is converted here, and a non-numeric one throws.
        PO_Struct.KEIJO_FL = CType(PI_dr("KEIJO_FL"), Integer)
        PO_Struct.SEQSK_CD = CType(PI_dr("SEQSK_CD"), String).Trim
        PO_Struct.TOKSK_CD = CType(PI_dr("TOKSK_CD"), String).Trim
        PO_Struct.TOKSK_NM1 = CType(PI_dr("TOKSK_NM1"), String).Trim
        PO_Struct.TOKSK_NM2 = CType(PI_dr("TOKSK_NM2"), String).Trim
        PO_Struct.GENBA_CD = CType(PI_dr("GENBA_CD"), String).Trim
        PO_Struct.GENBA_NM1 = CType(PI_dr("GENBA_NM1"), String).Trim
        PO_Struct.GENBA_NM2 = CType(PI_dr("GENBA_NM2"), String).Trim
        PO_Struct.POST_NO = CType(PI_dr("POST_NO"), String).Trim
        PO_Struct.ADR1 = CType(PI_dr("ADR1"), String).Trim
        PO_Struct.ADR2 = CType(PI_dr("ADR2"), String).Trim
        PO_Struct.TELNO = CType(PI_dr("TELNO"), String).Trim
        PO_Struct.GOTANTOU = CType(PI_dr("GOTANTOU"), String).Trim
        PO_Struct.GENKAKE_FL = CType(PI_dr("GENKAKE_FL"), Integer)
        PO_Struct.TAX_PROC_FL = CType(PI_dr("TAX_PROC_FL"), Integer)
        PO_Struct.START_YMD = CType(PI_dr("START_YMD"), String).Trim
        PO_Struct.HAIT_YMD = CType(PI_dr("HAIT_YMD"), String).Trim
        PO_Struct.HAIT_TIME = CType(PI_dr("HAIT_TIME"), String).Trim
        PO_Struct.HENK_YMD = CType(PI_dr("HENK_YMD"), String).Trim
        PO_Struct.KENSYU_DATA_NO = PI_dr("KENSYU_DATA_NO")
        PO_Struct.SEIBIURI_DATA_NO = PI_dr("SEIBIURI_DATA_NO")
        PO_Struct.KEIZOKU_FL = CType(PI_dr("KEIZOKU_FL"), Integer)
        PO_Struct.KEIZOKU_INIT_FL = CType(PI_dr("KEIZOKU_INIT_FL"), Integer)
        PO_Struct.TOKSK_TNO = CType(PI_dr("TOKSK_TNO"), String).Trim
        PO_Struct.TAN_CD = CType(PI_dr("TAN_CD"), String).Trim
        PO_Struct.BUKA_CD = CType(PI_dr("BUKA_CD"), String).Trim
        PO_Struct.JIGYOU_CD = CType(PI_dr("JIGYOU_CD"), String).Trim
        PO_Struct.KENMEI = CType(PI_dr("KENMEI"), String).Trim
        PO_Struct.TEKI_CD = CType(PI_dr("TEKI_CD"), String).Trim
        PO_Struct.TEKI_NM = CType(PI_dr("TEKI_NM"), String).Trim
        PO_Struct.MEMO = CType(PI_dr("MEMO"), String).Trim
        PO_Struct.CHECK_FL = CType(PI_dr("CHECK_FL"), Integer)
        PO_Struct.DEN_FL = CType(PI_dr("DEN_FL"), Integer)
        PO_Struct.TOKSK_KESSAN_FL = CType(PI_dr("TOKSK_KESSAN_FL"), Integer)
        ' Unlike the other date strings, these two columns are not trimmed, so any padding from a
        ' fixed-width column stays in the field.
        PO_Struct.KESSAN_SETL_YMD = CType(PI_dr("KESSAN_SETL_YMD"), String)
        PO_Struct.ARAI_KESSAN_SETL_YMD = CType(PI_dr("ARAI_KESSAN_SETL_YMD"), String)
        PO_Struct.TENSO_FL = CType(PI_dr("TENSO_FL"), Integer)
        PO_Struct.SEIQ_FL = CType(PI_dr("SEIQ_FL"), Integer)
        PO_Struct.IMPORT_FL = CType(PI_dr("IMPORT_FL"), Integer)
        ' CDate reads the stored timestamp, and InvariantInfo keeps the slash and colon in the
        ' format as literal characters. The result is always the fixed pattern yyyy/MM/dd HH:mm:ss
        ' whatever the thread culture is, which lets these strings be compared as text.
        PO_Struct.TRK_YMD = CDate(PI_dr("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.MNT_YMD = CDate(PI_dr("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.CHG_YMD = CDate(PI_dr("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.INPMAN = CType(PI_dr("INPMAN"), String).Trim
        PO_Struct.CNTER = CType(PI_dr("CNTER"), Integer)
        PO_Struct.JyuStartYmd = CType(PI_dr("JyuStartYmd"), String).Trim
        PO_Struct.JyuHaitYmd = CType(PI_dr("JyuHaitYmd"), String).Trim
        PO_Struct.CNTER_Jyu = CType(PI_dr("CNTER_Jyu"), Integer)
        ' The D53_, D57_ and M32_ prefixed columns are read from the same row, so the query must
        ' alias them with exactly these names.
        PO_Struct.D53_KENSYU_NO = CType(PI_dr("D53_KENSYU_NO"), Integer)
        PO_Struct.D53_KENSYU_YMD = CType(PI_dr("D53_KENSYU_YMD"), String).Trim
        PO_Struct.D57_SEIBIURI_NO = CType(PI_dr("D57_SEIBIURI_NO"), Integer)
        PO_Struct.D57_URI_YMD = CType(PI_dr("D57_URI_YMD"), String).Trim
        PO_Struct.M32_CNTER = CType(PI_dr("M32_CNTER"), Integer)
        PO_Struct.M32_TAN_CD = CType(PI_dr("M32_TAN_CD"), String).Trim
        PO_Struct.M32_KNG_HSU_FL = CType(PI_dr("M32_KNG_HSU_FL"), Integer)
        PO_Struct.M32_TAX_HSU_FL = CType(PI_dr("M32_TAX_HSU_FL"), Integer)
        PO_Struct.M32_SIME_TYPE = CType(PI_dr("M32_SIME_TYPE"), Integer)
        ' This value is kept untrimmed, unlike the neighbouring M32_ text columns.
        PO_Struct.M32_KAISYU_CD_TUDO = CType(PI_dr("M32_KAISYU_CD_TUDO"), String)

        ' The field name differs from its source column: TOKSK_RM is read from M32_TOKSK_RM, while
        ' the other _RM fields below use matching column names.
        PO_Struct.TOKSK_RM = CType(PI_dr("M32_TOKSK_RM"), String).Trim
        PO_Struct.TAN_RM = CType(PI_dr("TAN_RM"), String).Trim
        PO_Struct.JIGYOU_RM = CType(PI_dr("JIGYOU_RM"), String).Trim
        PO_Struct.INPMAN_RM = CType(PI_dr("INPMAN_RM"), String).Trim

    End Sub

    ''' <summary>
    ''' Fills one detail-line structure from a row and follows the same pattern as SetToStructHd.
    ''' Where a detail value shares a name with a header column, it is read from the Bd_-prefixed
    ''' alias, so header and detail values can sit in the same joined row.
    ''' </summary>
    Private Sub SetToStructBd(ByRef PI_dr As DataRow, ByRef PO_BdStruct As gtypUriBd)
        PO_BdStruct.Initialize()
        PO_BdStruct.MEI_SEQ = CType(PI_dr("MEI_SEQ"), Integer)
        PO_BdStruct.LINE_NO = CType(PI_dr("LINE_NO"), Integer)
        PO_BdStruct.DENKU_CD = CType(PI_dr("DENKU_CD"), String).Trim
        ' Bd_JDATA_NO, Bd_SYUKKA_DATA_NO and Bd_KENSYU_DATA_NO are assigned without a cast and
        ' rely on run-time conversion to the field type.
        PO_BdStruct.JDATA_NO = PI_dr("Bd_JDATA_NO")
        PO_BdStruct.JYU_NO = CType(PI_dr("Bd_JYU_NO"), String).Trim
        PO_BdStruct.CNTER_Jyu = CType(PI_dr("Bd_CNTER_Jyu"), Integer)
        PO_BdStruct.JMEI_SEQ = CType(PI_dr("Bd_JMEI_SEQ"), Integer)
        PO_BdStruct.JLINE_NO = CType(PI_dr("Bd_JLINE_NO"), Integer)
        PO_BdStruct.SYUKKA_DATA_NO = PI_dr("Bd_SYUKKA_DATA_NO")
        PO_BdStruct.HENK_YMD = CType(PI_dr("Bd_HENK_YMD"), String).Trim
        PO_BdStruct.HENK_DATA_NO = CType(PI_dr("Bd_HENK_DATA_NO"), Integer)
        PO_BdStruct.KENSYU_DATA_NO = PI_dr("Bd_KENSYU_DATA_NO")
        PO_BdStruct.KENSYU_MEI_SEQ = CType(PI_dr("KENSYU_MEI_SEQ"), Integer)
        ' The raw Bd_KEIZOKU_FL object is stored here, and the same column is cast to Integer
        ' again further down to decide whether the shipment fields are filled.
        PO_BdStruct.KEIZOKU_FL = PI_dr("Bd_KEIZOKU_FL")
        PO_BdStruct.SEIBI_FL = CType(PI_dr("SEIBI_FL"), Integer)
        PO_BdStruct.SOUKO_CD = CType(PI_dr("SOUKO_CD"), String).Trim
        PO_BdStruct.HIN_CD = CType(PI_dr("HIN_CD"), String).Trim
        PO_BdStruct.HIN_NM1 = CType(PI_dr("HIN_NM1"), String).Trim
        PO_BdStruct.KIKAKU = CType(PI_dr("KIKAKU"), String).Trim
        PO_BdStruct.HIN_SYU_CD = CType(PI_dr("HIN_SYU_CD"), String).Trim
        PO_BdStruct.KAZEI_CD = CType(PI_dr("KAZEI_CD"), String).Trim
        ' ZEIRIT is read as an Integer, while quantities and day counts below are Decimal so
        ' fractional values survive.
        PO_BdStruct.ZEIRIT = CType(PI_dr("ZEIRIT"), Integer)
        PO_BdStruct.SUR = CType(PI_dr("SUR"), Decimal)
        PO_BdStruct.TANI_NM = CType(PI_dr("TANI_NM"), String).Trim
        PO_BdStruct.TUKISU = CType(PI_dr("TUKISU"), Decimal)
        PO_BdStruct.NISSU = CType(PI_dr("NISSU"), Decimal)
        PO_BdStruct.KADOU_NISSU = CType(PI_dr("KADOU_NISSU"), Decimal)
        PO_BdStruct.HOSYO_TEKIYOU_NISSU = CType(PI_dr("HOSYO_TEKIYOU_NISSU"), Decimal)
        PO_BdStruct.HOSYO_NISSU = CType(PI_dr("HOSYO_NISSU"), Decimal)
        PO_BdStruct.IDLE_NISSU = CType(PI_dr("IDLE_NISSU"), Decimal)
        PO_BdStruct.IDLE_NOBE_NISSU = CType(PI_dr("IDLE_NOBE_NISSU"), Decimal)

        ' Price, amount, tax and cost columns are all Decimal, which keeps exact base-ten values
        ' for money arithmetic done later on these fields.
        PO_BdStruct.TANKA = CType(PI_dr("TANKA"), Decimal)
        PO_BdStruct.KIN = CType(PI_dr("KIN"), Decimal)
        PO_BdStruct.ZEIOFF = CType(PI_dr("ZEIOFF"), Decimal)
        PO_BdStruct.ZEI = CType(PI_dr("ZEI"), Decimal)
        PO_BdStruct.IKKATUZEI = CType(PI_dr("IKKATUZEI"), Decimal)
        PO_BdStruct.GENTANKA = CType(PI_dr("GENTANKA"), Decimal)
        PO_BdStruct.GENKA = CType(PI_dr("GENKA"), Decimal)
        PO_BdStruct.GEN_ZEIOFF = CType(PI_dr("GEN_ZEIOFF"), Decimal)
        PO_BdStruct.GEN_ZEI = CType(PI_dr("GEN_ZEI"), Decimal)
        PO_BdStruct.HAIT_KBN = CType(PI_dr("HAIT_KBN"), String).Trim
        PO_BdStruct.KIKAN_FROM = CType(PI_dr("KIKAN_FROM"), String).Trim
        PO_BdStruct.KIKAN_TO = CType(PI_dr("KIKAN_TO"), String).Trim
        PO_BdStruct.BIKOU = CType(PI_dr("BIKOU"), String).Trim
        PO_BdStruct.SIRSK_CD = CType(PI_dr("SIRSK_CD"), String).Trim
        PO_BdStruct.CHECK_MK = CType(PI_dr("CHECK_MK"), Integer)


        ' The detail timestamps use the Bd_ columns and the same invariant yyyy/MM/dd HH:mm:ss
        ' text as the header, so header and line stamps compare consistently.
        PO_BdStruct.TRK_YMD = CDate(PI_dr("Bd_TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_BdStruct.MNT_YMD = CDate(PI_dr("Bd_MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_BdStruct.CHG_YMD = CDate(PI_dr("Bd_CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_BdStruct.INPMAN = CType(PI_dr("Bd_INPMAN"), String).Trim
        PO_BdStruct.CNTER = CType(PI_dr("Bd_CNTER"), Integer)
        ' The Jyu-prefixed values are copied as separate fields next to the line's own SUR, TANKA,
        ' KIN and related values, so both sets are available side by side.
        PO_BdStruct.JyuHinSyuCd = CType(PI_dr("JyuHinSyuCd"), String).Trim
        PO_BdStruct.JyuSur = CType(PI_dr("JyuSur"), Decimal)
        PO_BdStruct.JyuTanka = CType(PI_dr("JyuTanka"), Decimal)
        PO_BdStruct.JyuKin = CType(PI_dr("JyuKin"), Decimal)
        PO_BdStruct.JyuGentanka = CType(PI_dr("JyuGentanka"), Decimal)
        PO_BdStruct.JyuGenka = CType(PI_dr("JyuGenka"), Decimal)

        PO_BdStruct.JyuStartYmd = CType(PI_dr("JyuStartYmd"), String).Trim
        PO_BdStruct.JyuHenkKbn = CType(PI_dr("JyuHenkKbn"), String).Trim
        PO_BdStruct.JyuTukisu = CType(PI_dr("JyuTukisu"), Decimal)
        PO_BdStruct.JyuNissu = CType(PI_dr("JyuNissu"), Decimal)
        PO_BdStruct.JyuBikou = CType(PI_dr("JyuBikou"), String).Trim


        PO_BdStruct.SyukkaHosyoNissu = CType(PI_dr("SyukkaHosyoNissu"), Decimal)
        PO_BdStruct.SyukkaIdleKbn = CType(PI_dr("SyukkaIdleKbn"), Integer)

        ' KensyuHinCd and KensyuHinNm are not trimmed, unlike most other text columns.
        PO_BdStruct.KensyuHinCd = CType(PI_dr("KensyuHinCd"), String)
        PO_BdStruct.KensyuHinNm = CType(PI_dr("KensyuHinNm"), String)
        ' The shipment fields are filled only when Bd_KEIZOKU_FL is 0. For any other value,
        ' SYUKKA_FL, SyukkaCnt_Other and SyukkaSur_Other keep the values Initialize gave them.
        If CType(PI_dr("Bd_KEIZOKU_FL"), Integer) = 0 Then
            PO_BdStruct.SYUKKA_FL = CType(PI_dr("SYUKKA_FL"), Integer)
            ' SyukkaCnt and SyukkaSur include the current line, so the _Other fields subtract it.
            ' For example, SyukkaCnt 3, SyukkaSur 10 and SUR 4 give SyukkaCnt_Other 2 and
            ' SyukkaSur_Other 6. When SyukkaCnt is 0, nothing is subtracted and both fields stay
            ' at their initialized values.
            If CType(PI_dr("SyukkaCnt"), Decimal) <> 0D Then
                PO_BdStruct.SyukkaCnt_Other = CType(PI_dr("SyukkaCnt"), Integer) - 1
                PO_BdStruct.SyukkaSur_Other = CType(PI_dr("SyukkaSur"), Decimal) - CType(PI_dr("SUR"), Decimal)
            End If
        End If
        ' KihonLine is never read from the row. It is reset here so the line carries an
        ' initialized nested value.
        PO_BdStruct.KihonLine.Initialize()

        ' The _RM and Hin_ columns are copied straight into matching fields. Only their types
        ' differ: text is trimmed, and flags and counts are cast to Integer or Decimal.
        PO_BdStruct.DENKU_RM = CType(PI_dr("DENKU_RM"), String).Trim
        PO_BdStruct.SOUKO_RM = CType(PI_dr("SOUKO_RM"), String).Trim
        PO_BdStruct.HIN_SYU_RM = CType(PI_dr("HIN_SYU_RM"), String).Trim
        PO_BdStruct.HIN_SYU_BNR = CType(PI_dr("HIN_SYU_BNR"), Integer)
        PO_BdStruct.KAZEI_RM = CType(PI_dr("KAZEI_RM"), String).Trim
        PO_BdStruct.SIRSK_RM = CType(PI_dr("SIRSK_RM"), String).Trim
        PO_BdStruct.Hin_JIGYOU_CD = CType(PI_dr("Hin_JIGYOU_CD"), String).Trim
        PO_BdStruct.Hin_KAZEI_URICD = CType(PI_dr("Hin_KAZEI_URICD"), String).Trim
        PO_BdStruct.Hin_KAZEI_SIRCD = CType(PI_dr("Hin_KAZEI_SIRCD"), String).Trim
        PO_BdStruct.Hin_JISYA_TASYA_FL = CType(PI_dr("Hin_JISYA_TASYA_FL"), Integer)
        ' Hin_HOSYO_NISSU is cast to Integer, whereas HOSYO_NISSU on the line itself is Decimal. A
        ' fractional value here is rounded by the conversion.
        PO_BdStruct.Hin_HOSYO_NISSU = CType(PI_dr("Hin_HOSYO_NISSU"), Integer)
        PO_BdStruct.Hin_HGEN_TNK_NUKI = CType(PI_dr("Hin_HGEN_TNK_NUKI"), Decimal)
        PO_BdStruct.Hin_HGEN_TNK_NUKI_RENT = CType(PI_dr("Hin_HGEN_TNK_NUKI_RENT"), Decimal)
        PO_BdStruct.Hin_HGEN_TNK_NUKI_HI = CType(PI_dr("Hin_HGEN_TNK_NUKI_HI"), Decimal)
        PO_BdStruct.Hin_HGEN_TNK_NUKI_TUKI = CType(PI_dr("Hin_HGEN_TNK_NUKI_TUKI"), Decimal)
        PO_BdStruct.Hin_HURI_TNK_NUKI_KIHON = CType(PI_dr("Hin_HURI_TNK_NUKI_KIHON"), Decimal)
        PO_BdStruct.Hin_MESSON_TNK_NUKI = CType(PI_dr("Hin_MESSON_TNK_NUKI"), Decimal)
        PO_BdStruct.Hin_MESSON_GEN_TNK_NUKI = CType(PI_dr("Hin_MESSON_GEN_TNK_NUKI"), Decimal)
        PO_BdStruct.Hin_TANI_JUR = CType(PI_dr("Hin_TANI_JUR"), Decimal)
        PO_BdStruct.Hin_ZAIKO_YOUHI = CType(PI_dr("Hin_ZAIKO_YOUHI"), Integer)
        ' The flag column is turned into a Boolean comparison. Only a stored value of 1 gives
        ' True, and 0 or any other number gives False.
        PO_BdStruct.Hin_TANPIN_FL = CType(PI_dr("Hin_TANPIN_FL"), Integer) = 1
        PO_BdStruct.Hin_GENKA_HOU = CType(PI_dr("Hin_GENKA_HOU"), Integer)


    End Sub

#End Region

End Class
