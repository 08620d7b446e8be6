' Copies one DataRow into the header, line and reduced-line structures of CLS_D06_Jyu. Each method
' first resets its target with Initialize and then reads columns by name. Strings are trimmed,
' numbers are converted with CInt or CDec, flag columns are cast to FKDef enums, and datetime
' columns are formatted as invariant text. Nothing checks for DBNull, so a null in any column read
' here makes the conversion throw. Line-level columns whose names would clash with header columns
' carry a Bd_ prefix, so a single row can feed both the header and the line readers.
Option Strict On
Option Explicit On
Partial Public Class CLS_D06_Jyu

    '------------------------------------------------------------------------------
    '   Procedure   : Sub
    '   Detail      : Sets Database data to content of Structuare.
    '               :   1) Set
    '   Arguments   : PI_dr       (In)  Row object of Database
    '               : PO_Struct   (Out) Structure
    '   Return      : none
    '------------------------------------------------------------------------------
    Private Sub SetToStructHd(ByRef PI_dr As DataRow,
                              ByRef PO_Struct As gtypJyuHd)

        '構造体初期化
        PO_Struct.Initialize()

        ' Initialize runs first so that fields this method never assigns hold their initial values
        ' and not values left from an earlier row. The structure is ByRef, so the caller's own
        ' variable is overwritten in place.
        PO_Struct.KAISYA_CD = CStr(PI_dr.Item("KAISYA_CD")).Trim
        ' CInt accepts a numeric column or a numeric string and rounds fractional values. A DBNull
        ' value throws an InvalidCastException.
        PO_Struct.JDATA_NO = CInt(PI_dr.Item("JDATA_NO"))
        PO_Struct.JYU_NO = CStr(PI_dr.Item("JYU_NO")).Trim
        PO_Struct.MDATA_NO = CInt(PI_dr.Item("MDATA_NO"))
        PO_Struct.MIT_NO = CStr(PI_dr.Item("MIT_NO")).Trim
        ' These day columns are copied as trimmed text in whatever format the column holds. Only
        ' the TRK_YMD, MNT_YMD and CHG_YMD timestamps below are parsed and reformatted.
        PO_Struct.SETL_YMD = CStr(PI_dr.Item("SETL_YMD")).Trim
        PO_Struct.DEN_YMD = CStr(PI_dr.Item("DEN_YMD")).Trim

        PO_Struct.START_YMD = CStr(PI_dr.Item("START_YMD")).Trim
        PO_Struct.HAIT_YMD = CStr(PI_dr.Item("HAIT_YMD")).Trim
        PO_Struct.HAIT_TIME = CStr(PI_dr.Item("HAIT_TIME")).Trim
        ' CType to an enum does not check range, so any integer in the column is stored even if it
        ' is not a defined member.
        PO_Struct.SIME_YMD_FL = CType(PI_dr.Item("SIME_YMD_FL"), FKDef.genmSimeYmdFl)
        PO_Struct.SIME_YMD_FIRST = CStr(PI_dr.Item("SIME_YMD_FIRST")).Trim

        PO_Struct.TOKSK_CD = CStr(PI_dr.Item("TOKSK_CD")).Trim
        PO_Struct.TOKSK_NM1 = CStr(PI_dr.Item("TOKSK_NM1")).Trim
        PO_Struct.TOKSK_NM2 = CStr(PI_dr.Item("TOKSK_NM2")).Trim

        PO_Struct.GENBA_CD = CStr(PI_dr.Item("GENBA_CD")).Trim
        PO_Struct.GENBA_NM1 = CStr(PI_dr.Item("GENBA_NM1")).Trim
        PO_Struct.GENBA_NM2 = CStr(PI_dr.Item("GENBA_NM2")).Trim

        PO_Struct.POST_NO = CStr(PI_dr.Item("POST_NO")).Trim
        PO_Struct.ADR1 = CStr(PI_dr.Item("ADR1")).Trim
        PO_Struct.ADR2 = CStr(PI_dr.Item("ADR2")).Trim
        PO_Struct.TELNO = CStr(PI_dr.Item("TELNO")).Trim

        PO_Struct.GOTANTOU = CStr(PI_dr.Item("GOTANTOU")).Trim
        PO_Struct.TOKSK_TNO = CStr(PI_dr.Item("TOKSK_TNO")).Trim

        ' The three flag columns are cast without validation, just like SIME_YMD_FL above.
        PO_Struct.GENKAKE_FL = CType(PI_dr.Item("GENKAKE_FL"), FKDef.genmGenKakeFl)
        PO_Struct.TAX_PROC_FL = CType(PI_dr.Item("TAX_PROC_FL"), FKDef.genmTaxProcFl)
        PO_Struct.TAN_CD = CStr(PI_dr.Item("TAN_CD")).Trim
        PO_Struct.BUKA_CD = CStr(PI_dr.Item("BUKA_CD")).Trim
        PO_Struct.JIGYOU_CD = CStr(PI_dr.Item("JIGYOU_CD")).Trim
        PO_Struct.UNSO_TAN_CD = CStr(PI_dr.Item("UNSO_TAN_CD")).Trim
        PO_Struct.KENMEI = CStr(PI_dr.Item("KENMEI")).Trim

        PO_Struct.TEKI_CD = CStr(PI_dr.Item("TEKI_CD")).Trim
        PO_Struct.TEKI_NM = CStr(PI_dr.Item("TEKI_NM")).Trim

        PO_Struct.MEMO = CStr(PI_dr.Item("MEMO")).Trim

        ' These flags are kept as plain integers, not as enums or Booleans, so every stored value
        ' is preserved.
        PO_Struct.CHECK_FL = CInt(PI_dr.Item("CHECK_FL"))
        PO_Struct.DENHA_FL = CInt(PI_dr.Item("DENHA_FL"))
        PO_Struct.IMPORT_FL = CInt(PI_dr.Item("IMPORT_FL"))

        ' CDate parses the value, and InvariantInfo makes sure the separators are "/" and ":"
        ' whatever the thread culture. HH is the 24-hour clock, so 9:05:03 PM becomes "21:05:03".
        PO_Struct.TRK_YMD = CDate(PI_dr.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.MNT_YMD = CDate(PI_dr.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.CHG_YMD = CDate(PI_dr.Item("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.INPMAN = CStr(PI_dr.Item("INPMAN")).Trim
        ' The counters are copied unchanged as integers.
        PO_Struct.CNTER = CInt(PI_dr.Item("CNTER"))
        PO_Struct.CNTER_Mit = CInt(PI_dr.Item("CNTER_Mit"))
        PO_Struct.M32_CNTER = CInt(PI_dr.Item("M32_CNTER"))
        ' The M32_ fields are copied from the same row under their prefixed column names.
        PO_Struct.M32_TAN_CD = CStr(PI_dr.Item("M32_TAN_CD")).Trim
        PO_Struct.M32_KNG_HSU_FL = CType(PI_dr.Item("M32_KNG_HSU_FL"), FKDef.genmKngHsuFl)
        PO_Struct.M32_TAX_HSU_FL = CType(PI_dr.Item("M32_TAX_HSU_FL"), FKDef.genmTaxHsuFl)

        ' [仮振リレー] m31をリレー元に使う場合は1～3、M76を使う場合は0～n
        If PO_Struct.MDATA_NO <> 0 Then
            ' RelayCnt_as_MDATA_NO is read only when MDATA_NO is nonzero, and it is stored minus
            ' one, so a column value of 3 becomes 2. When MDATA_NO is 0 the column is never
            ' touched, and the field keeps its Initialize value.
            PO_Struct.OtherRelayCnt_as_MDATA_NO = CInt(PI_dr.Item("RelayCnt_as_MDATA_NO")) - 1
        End If
        ' [/仮振リレー]

        PO_Struct.TOKSK_RM = CStr(PI_dr.Item("M32_TOKSK_RM")).Trim
        ' The _RM strings are trimmed like the codes above. TOKSK_RM, just before this line, comes
        ' from the M32_TOKSK_RM column, not from a column named TOKSK_RM.
        PO_Struct.TAN_RM = CStr(PI_dr.Item("TAN_RM")).Trim
        PO_Struct.JIGYOU_RM = CStr(PI_dr.Item("JIGYOU_RM")).Trim
        PO_Struct.UNSO_TAN_RM = CStr(PI_dr.Item("UNSO_TAN_RM")).Trim

        ' INPMAN_RM is the last header field taken from the row. Any other header fields keep
        ' their Initialize values.
        PO_Struct.INPMAN_RM = CStr(PI_dr.Item("INPMAN_RM")).Trim

    End Sub

    '------------------------------------------------------------------------------
    '   Procedure   : Sub
    '   Detail      : Sets Database data to content of Structuare.
    '               :   1) Set
    '   Arguments   : PI_dr         (In)  Row object of Database
    '               : PO_BdStruct   (Out) Structure
    '   Return      : none
    '------------------------------------------------------------------------------
    Private Sub SetToStructBd(ByRef PI_dr As DataRow,
                              ByRef PO_BdStruct As gtypJyuBd)


        ' The line structure is reset first, so that fields left unread below do not carry data
        ' from a previous row.
        PO_BdStruct.Initialize()

        PO_BdStruct.JMEI_SEQ = CInt(PI_dr.Item("JMEI_SEQ")) 'トランザクション上、通し番号になっている＝row_number
        PO_BdStruct.LINE_NO = CInt(PI_dr.Item("LINE_NO"))
        ' MDATA_NO, MIT_NO, the three timestamps, INPMAN and CNTER come from Bd_-prefixed columns.
        ' That keeps them apart from the header values of the same name in the same row.
        PO_BdStruct.MDATA_NO = CInt(PI_dr.Item("Bd_MDATA_NO"))
        PO_BdStruct.MIT_NO = CStr(PI_dr.Item("Bd_MIT_NO")).Trim
        PO_BdStruct.DENKU_CD = CStr(PI_dr.Item("DENKU_CD")).Trim
        PO_BdStruct.SYUKKA_FL = CType(PI_dr.Item("SYUKKA_FL"), FKDef.genmSyukkaFl)
        PO_BdStruct.SOUKO_CD = CStr(PI_dr.Item("SOUKO_CD")).Trim
        PO_BdStruct.HIN_CD = CStr(PI_dr.Item("HIN_CD")).Trim

        ' Item name and specification are copied as stored, trimmed only.
        PO_BdStruct.HIN_NM1 = CStr(PI_dr.Item("HIN_NM1")).Trim
        PO_BdStruct.KIKAKU = CStr(PI_dr.Item("KIKAKU")).Trim

        PO_BdStruct.HIN_SYU_CD = CStr(PI_dr.Item("HIN_SYU_CD")).Trim
        PO_BdStruct.KAZEI_CD = CStr(PI_dr.Item("KAZEI_CD")).Trim
        ' ZEIRIT is an integer, while the quantity and money columns below use CDec so their
        ' decimal values stay exact.
        PO_BdStruct.ZEIRIT = CInt(PI_dr.Item("ZEIRIT"))

        PO_BdStruct.SUR = CDec(PI_dr.Item("SUR"))
        PO_BdStruct.TANI_NM = CStr(PI_dr.Item("TANI_NM")).Trim
        PO_BdStruct.TANKA = CDec(PI_dr.Item("TANKA"))
        PO_BdStruct.KIN = CDec(PI_dr.Item("KIN"))
        PO_BdStruct.ZEIOFF = CDec(PI_dr.Item("ZEIOFF"))
        PO_BdStruct.ZEI = CDec(PI_dr.Item("ZEI"))
        ' IKKATUZEI is read next to ZEIOFF and ZEI as its own decimal. Nothing here derives it
        ' from them.
        PO_BdStruct.IKKATUZEI = CDec(PI_dr.Item("IKKATUZEI")) '税込対応

        ' The four GEN fields are copied straight from the row, with no calculation.
        PO_BdStruct.GENTANKA = CDec(PI_dr.Item("GENTANKA"))
        PO_BdStruct.GENKA = CDec(PI_dr.Item("GENKA"))
        PO_BdStruct.GEN_ZEIOFF = CDec(PI_dr.Item("GEN_ZEIOFF"))
        PO_BdStruct.GEN_ZEI = CDec(PI_dr.Item("GEN_ZEI"))
        PO_BdStruct.HAIT_KBN = CStr(PI_dr.Item("HAIT_KBN")).Trim
        PO_BdStruct.HENK_KBN = CStr(PI_dr.Item("HENK_KBN")).Trim
        PO_BdStruct.HENK_YMD = CStr(PI_dr.Item("HENK_YMD")).Trim
        ' TUKISU and NISSU are Decimal and can hold fractions, while HOSYO_NISSU is converted with
        ' CInt.
        PO_BdStruct.TUKISU = CDec(PI_dr.Item("TUKISU"))
        PO_BdStruct.NISSU = CDec(PI_dr.Item("NISSU"))
        PO_BdStruct.HOSYO_NISSU = CInt(PI_dr.Item("HOSYO_NISSU"))
        PO_BdStruct.IDLE_VALID_FL = CType(PI_dr.Item("IDLE_VALID_FL"), FKDef.genmIdleValidKbn)
        PO_BdStruct.BIKOU = CStr(PI_dr.Item("BIKOU")).Trim
        PO_BdStruct.SIRSK_CD = CStr(PI_dr.Item("SIRSK_CD")).Trim
        PO_BdStruct.CHECK_MK = CInt(PI_dr.Item("CHECK_MK"))
        ' These timestamps use the same invariant "yyyy/MM/dd HH:mm:ss" formatting as the header
        ' timestamps.
        PO_BdStruct.TRK_YMD = CDate(PI_dr.Item("Bd_TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_BdStruct.MNT_YMD = CDate(PI_dr.Item("Bd_MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_BdStruct.CHG_YMD = CDate(PI_dr.Item("Bd_CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_BdStruct.INPMAN = CStr(PI_dr.Item("Bd_INPMAN")).Trim
        PO_BdStruct.CNTER = CInt(PI_dr.Item("Bd_CNTER"))

        ' KihonLine is not filled from the row; it is only reset. On the next statement
        ' MMEI_SEQ_for_JyuSumiFlUpd is also set to 0, not read from a column.
        PO_BdStruct.KihonLine.Initialize()

        '外部システム化
        PO_BdStruct.MMEI_SEQ_for_JyuSumiFlUpd = 0

        '20150617 補助用情報を追加 rev.u
        PO_BdStruct.DENKU_RM = CStr(PI_dr.Item("DENKU_RM")).Trim
        ' The _RM names are trimmed strings from columns joined into the same row.
        PO_BdStruct.SOUKO_RM = CStr(PI_dr.Item("SOUKO_RM")).Trim
        PO_BdStruct.HIN_SYU_RM = CStr(PI_dr.Item("HIN_SYU_RM")).Trim
        ' HIN_SYU_BNR is cast to its enum without a range check.
        PO_BdStruct.HIN_SYU_BNR = CType(PI_dr.Item("HIN_SYU_BNR"), FKDef.genmHinSyuBnr)
        PO_BdStruct.KAZEI_RM = CStr(PI_dr.Item("KAZEI_RM")).Trim
        PO_BdStruct.SIRSK_RM = CStr(PI_dr.Item("SIRSK_RM")).Trim
        ' SyukkaCnt, SyukkaSur and HenkCnt are taken as the query supplies them, as an integer, a
        ' decimal and an integer.
        PO_BdStruct.SyukkaCnt = CInt(PI_dr.Item("SyukkaCnt"))
        PO_BdStruct.SyukkaSur = CDec(PI_dr.Item("SyukkaSur"))
        PO_BdStruct.HenkCnt = CInt(PI_dr.Item("HenkCnt"))
        ' HENK_YMD_min and END_YMD_min are kept as text; they are not parsed as dates.
        PO_BdStruct.HENK_YMD_min = CStr(PI_dr.Item("HENK_YMD_min")).Trim
        PO_BdStruct.END_YMD_min = CStr(PI_dr.Item("END_YMD_min")).Trim
        ' The Hin_ fields are item values carried in the same row, each converted by the type its
        ' structure field expects.
        PO_BdStruct.Hin_HIN_NM = CStr(PI_dr.Item("Hin_HIN_NM")).Trim
        PO_BdStruct.Hin_JIGYOU_CD = CStr(PI_dr.Item("Hin_JIGYOU_CD")).Trim
        PO_BdStruct.Hin_KAZEI_URICD = CStr(PI_dr.Item("Hin_KAZEI_URICD")).Trim
        PO_BdStruct.Hin_KAZEI_SIRCD = CStr(PI_dr.Item("Hin_KAZEI_SIRCD")).Trim
        PO_BdStruct.Hin_JISYA_TASYA_FL = CType(PI_dr.Item("Hin_JISYA_TASYA_FL"), FKDef.genmJisyaTasyaFl)
        PO_BdStruct.Hin_HOSYO_NISSU = CInt(PI_dr.Item("Hin_HOSYO_NISSU"))
        PO_BdStruct.Hin_IDLE_VALID_FL = CType(PI_dr.Item("Hin_IDLE_VALID_FL"), FKDef.genmIdleValidKbn)
        ' The five unit prices below are all read with CDec.
        PO_BdStruct.Hin_HGEN_TNK_NUKI = CDec(PI_dr.Item("Hin_HGEN_TNK_NUKI"))
        PO_BdStruct.Hin_HGEN_TNK_NUKI_RENT = CDec(PI_dr.Item("Hin_HGEN_TNK_NUKI_RENT"))
        PO_BdStruct.Hin_HGEN_TNK_NUKI_HI = CDec(PI_dr.Item("Hin_HGEN_TNK_NUKI_HI"))
        PO_BdStruct.Hin_HGEN_TNK_NUKI_TUKI = CDec(PI_dr.Item("Hin_HGEN_TNK_NUKI_TUKI"))
        PO_BdStruct.Hin_HURI_TNK_NUKI_KIHON = CDec(PI_dr.Item("Hin_HURI_TNK_NUKI_KIHON")) '基本情報の振替単価（抜）を取得
        PO_BdStruct.Hin_HGEN_TNK_NUKI_KIHON = CDec(PI_dr.Item("Hin_HGEN_TNK_NUKI_KIHON")) '基本情報の変換後単価（抜）を取得
        PO_BdStruct.Hin_MESSON_TNK_NUKI = CDec(PI_dr.Item("Hin_MESSON_TNK_NUKI")) '基本情報の表示用振替単価（抜）を取得
        PO_BdStruct.Hin_MESSON_GEN_TNK_NUKI = CDec(PI_dr.Item("Hin_MESSON_GEN_TNK_NUKI")) '基本情報の表示用原価単価（抜）を取得
        PO_BdStruct.Hin_TANI_JUR = CDec(PI_dr.Item("Hin_TANI_JUR"))
        PO_BdStruct.Hin_ZAIKO_YOUHI = CType(PI_dr.Item("Hin_ZAIKO_YOUHI"), FKDef.genmZaikoYouhi)
        PO_BdStruct.Hin_GENKA_HOU = CType(PI_dr.Item("Hin_GENKA_HOU"), FKDef.genmGenkaHou) '外部システム化
        ' Only a column value of exactly 1 gives True, so 0, 2 or -1 all give False.
        PO_BdStruct.Hin_TANPIN_FL = If(CInt(PI_dr.Item("Hin_TANPIN_FL")) = 1, True, False)
    End Sub

    ''' <summary>
    ''' Fills a reduced line structure with only the tax and amount columns. It uses the same column
    ''' names as SetToStructBd, including Bd_CNTER, so one row can be passed to both methods.
    ''' </summary>
    Private Sub SetToStructBd2(ByRef PI_dr As DataRow, ByRef PO_Bd2Struct As gtypJyuBd2)

        ' Resetting first means the fields not listed below stay at their initial values.
        PO_Bd2Struct.Initialize()

        ' ExistLine is set to True on every call. A structure that was only initialized, and never
        ' filled from a row, keeps the value Initialize gives it.
        PO_Bd2Struct.ExistLine = True
        PO_Bd2Struct.KAZEI_CD = CStr(PI_dr.Item("KAZEI_CD")).Trim
        PO_Bd2Struct.KAZEI_RM = CStr(PI_dr.Item("KAZEI_RM")).Trim
        PO_Bd2Struct.ZEIRIT = CInt(PI_dr.Item("ZEIRIT"))
        ' TANKA through GEN_ZEI use CDec, like the matching line fields, so amounts copied here
        ' match those in the line structure exactly.
        PO_Bd2Struct.TANKA = CDec(PI_dr.Item("TANKA"))
        PO_Bd2Struct.KIN = CDec(PI_dr.Item("KIN"))
        PO_Bd2Struct.ZEIOFF = CDec(PI_dr.Item("ZEIOFF"))
        PO_Bd2Struct.ZEI = CDec(PI_dr.Item("ZEI"))
        PO_Bd2Struct.IKKATUZEI = CDec(PI_dr.Item("IKKATUZEI"))
        PO_Bd2Struct.GENTANKA = CDec(PI_dr.Item("GENTANKA"))
        PO_Bd2Struct.GENKA = CDec(PI_dr.Item("GENKA"))
        PO_Bd2Struct.GEN_ZEIOFF = CDec(PI_dr.Item("GEN_ZEIOFF"))
        PO_Bd2Struct.GEN_ZEI = CDec(PI_dr.Item("GEN_ZEI"))
        ' CNTER comes from the line-level Bd_CNTER column, not from the header CNTER column.
        PO_Bd2Struct.CNTER = CInt(PI_dr.Item("Bd_CNTER"))

    End Sub

End Class
