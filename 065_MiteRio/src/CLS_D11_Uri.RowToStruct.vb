' Copies one row of a joined sales query into the sales header structure and its detail list.
' SetToStructHd clears the header and fills it from the row's header columns. SetToStructBd builds
' one detail from a row, appends it to the header's Bd list and raises the header's Max_MEI_SEQ.
' When given a list, it also keeps one entry per order line holding the quantities shipped by
' other details. Detail fields whose names clash with header fields are read from Bd_-prefixed
' columns, so both methods can read the same joined row.
Option Strict On
Option Explicit On
Option Infer Off

Imports System
Imports System.Data

Partial Public Class CLS_D11_Uri


#Region "データセットをストラクチャにセットする(売上ヘッダ)"

    ''' <summary>
    ''' Each column is converted directly with CStr, CInt or CDate, so a DBNull value throws
    ''' InvalidCastException and a missing column name throws ArgumentException; no column is
    ''' optional. Text columns are trimmed, so fixed-width padding from the database does not reach
    ''' the structure.
    ''' </summary>
    Private Sub SetToStructHd(ByRef PI_dr As DataRow, ByRef PO_Struct As gtypUriHd)

        ' Runs before any assignment, so members this method does not set, such as Max_MEI_SEQ and
        ' the Bd list used by SetToStructBd, are left as Initialize sets them and not as a
        ' previous row left them.
        PO_Struct.Initialize()

        PO_Struct.KAISYA_CD = CStr(PI_dr("KAISYA_CD")).Trim
        PO_Struct.DATA_NO = CInt(PI_dr("DATA_NO"))
        PO_Struct.SETL_YMD = CStr(PI_dr("SETL_YMD")).Trim
        PO_Struct.MON_SIMYMD = CStr(PI_dr("MON_SIMYMD")).Trim
        PO_Struct.DEN_YMD = CStr(PI_dr("DEN_YMD")).Trim
        PO_Struct.HAIT_YMD = CStr(PI_dr("HAIT_YMD")).Trim
        PO_Struct.NOUKI_YMD = CStr(PI_dr("NOUKI_YMD")).Trim
        PO_Struct.TIKU_CD = CStr(PI_dr("TIKU_CD")).Trim
        PO_Struct.DEN_NO = CInt(PI_dr("DEN_NO"))
        PO_Struct.SEQSK_CD = CStr(PI_dr("SEQSK_CD")).Trim
        PO_Struct.TOKSK_CD = CStr(PI_dr("TOKSK_CD")).Trim
        PO_Struct.TOKSK_NM1 = CStr(PI_dr("TOKSK_NM1")).Trim
        PO_Struct.TOKSK_NM2 = CStr(PI_dr("TOKSK_NM2")).Trim
        PO_Struct.UNSOU_CD = CStr(PI_dr("UNSOU_CD")).Trim
        PO_Struct.SOUFU_CD = CStr(PI_dr("SOUFU_CD")).Trim
        PO_Struct.KOSUU = CInt(PI_dr("KOSUU"))
        PO_Struct.MAISUU = CInt(PI_dr("MAISUU"))
        PO_Struct.GOTANTOU = CStr(PI_dr("GOTANTOU")).Trim
        ' Flag columns are stored as integers and converted to enums with CType, which does no
        ' range check, so an unknown code is kept as a numeric enum value and does not throw.
        PO_Struct.GENKAKE_FL = CType(CInt(PI_dr("GENKAKE_FL")), genmGenKakeFl)
        PO_Struct.TAX_PROC_FL = CType(CInt(PI_dr("TAX_PROC_FL")), genmTaxProcFl)
        PO_Struct.JDATA_NO = CInt(PI_dr("JDATA_NO"))
        PO_Struct.JYU_NO = CStr(PI_dr("JYU_NO")).Trim
        PO_Struct.TOKSK_TNO = CStr(PI_dr("TOKSK_TNO")).Trim
        PO_Struct.TAN_CD = CStr(PI_dr("TAN_CD")).Trim
        PO_Struct.BUKA_CD = CStr(PI_dr("BUKA_CD")).Trim
        PO_Struct.JIGYOU_CD = CStr(PI_dr("JIGYOU_CD")).Trim
        PO_Struct.PROJ_CD = CStr(PI_dr("PROJ_CD")).Trim
        PO_Struct.KENMEI = CStr(PI_dr("KENMEI")).Trim
        PO_Struct.NOUNYU_CD = CStr(PI_dr("NOUNYU_CD")).Trim
        PO_Struct.NOUNYU_NM1 = CStr(PI_dr("NOUNYU_NM1")).Trim
        PO_Struct.NOUNYU_NM2 = CStr(PI_dr("NOUNYU_NM2")).Trim
        PO_Struct.POST_NO = CStr(PI_dr("POST_NO")).Trim
        PO_Struct.ADR1 = CStr(PI_dr("ADR1")).Trim
        PO_Struct.ADR2 = CStr(PI_dr("ADR2")).Trim
        PO_Struct.TELNO = CStr(PI_dr("TELNO")).Trim
        PO_Struct.SIME_YMD = CStr(PI_dr("SIME_YMD")).Trim
        PO_Struct.KEIJO_FL = CType(CInt(PI_dr("KEIJO_FL")), genmKeijoFl)
        PO_Struct.TEKI_CD = CStr(PI_dr("TEKI_CD")).Trim
        PO_Struct.TEKI_NM1 = CStr(PI_dr("TEKI_NM1")).Trim
        PO_Struct.TEKI_NM2 = CStr(PI_dr("TEKI_NM2")).Trim
        PO_Struct.MEMO = CStr(PI_dr("MEMO")).Trim
        PO_Struct.CHECK_FL = CInt(PI_dr("CHECK_FL"))
        PO_Struct.DEN_FL = CInt(PI_dr("DEN_FL"))
        PO_Struct.OKURI_FL = CInt(PI_dr("OKURI_FL"))
        PO_Struct.RABEL_FL = CInt(PI_dr("RABEL_FL"))
        PO_Struct.TENSO_FL = CType(CInt(PI_dr("TENSO_FL")), genmTensoFl)
        PO_Struct.SEIQ_FL = CInt(PI_dr("SEIQ_FL"))
        ' Timestamps are kept as text in a fixed pattern with the invariant culture, so the
        ' separators stay "/" and ":" whatever the thread culture, and HH gives a 24-hour clock:
        ' 2:05:09 PM becomes "14:05:09".
        PO_Struct.TRK_YMD = CDate(PI_dr("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.MNT_YMD = CDate(PI_dr("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.CHG_YMD = CDate(PI_dr("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.INPMAN = CStr(PI_dr("INPMAN")).Trim
        PO_Struct.CNTER = CInt(PI_dr("CNTER"))
        PO_Struct.CNTER_Jyu = CInt(PI_dr("CNTER_Jyu"))
        PO_Struct.KNG_HSU_FL = CType(CInt(PI_dr("KNG_HSU_FL")), genmKngHsuFl)
        PO_Struct.TAX_HSU_FL = CType(CInt(PI_dr("TAX_HSU_FL")), genmTaxHsuFl)
        PO_Struct.CNTER_Tok = CInt(PI_dr("CNTER_Tok"))
        PO_Struct.TIKU_NM = CStr(PI_dr("TIKU_NM")).Trim
        PO_Struct.TOKSK_RM = CStr(PI_dr("TOKSK_RM")).Trim
        PO_Struct.TAN_RM = CStr(PI_dr("TAN_RM")).Trim
        PO_Struct.JIGYOU_RM = CStr(PI_dr("JIGYOU_RM")).Trim
        PO_Struct.INPMAN_RM = CStr(PI_dr("INPMAN_RM")).Trim

    End Sub

#End Region

    ''' <summary>
    ''' Adds one detail per call to PO_Struct.Bd, so the caller calls it once per detail row after
    ''' the header is set. Bd must already be a list, because Add is called on it directly. When
    ''' PO_SyukkaInfo is Nothing, which is the default, the shipment bookkeeping at the end is
    ''' skipped.
    ''' </summary>
    Private Sub SetToStructBd(ByRef PI_dr As DataRow, ByRef PO_Struct As gtypUriHd, Optional ByRef PO_SyukkaInfo As List(Of CLS_D06_Jyu.gtypSyukkaInfo) = Nothing)
        Dim typBd As New gtypUriBd
        ' Working copy used by the search and the update of PO_SyukkaInfo below.
        Dim typWork As New CLS_D06_Jyu.gtypSyukkaInfo
        typBd.Initialize()

        typBd.MEI_SEQ = CInt(PI_dr("MEI_SEQ"))
        typBd.LINE_NO = CInt(PI_dr("LINE_NO"))
        typBd.DENKU_CD = CStr(PI_dr("DENKU_CD")).Trim
        ' Order keys come from Bd_-prefixed columns, which keeps them apart from the header's
        ' JDATA_NO, JYU_NO and CNTER_Jyu in the same row.
        typBd.JDATA_NO = CInt(PI_dr("Bd_JDATA_NO"))
        typBd.JYU_NO = CStr(PI_dr("Bd_JYU_NO")).Trim
        typBd.CNTER_Jyu = CInt(PI_dr("Bd_CNTER_Jyu"))
        typBd.JMEI_SEQ = CInt(PI_dr("JMEI_SEQ"))
        typBd.JLINE_NO = CInt(PI_dr("JLINE_NO"))
        typBd.SOUKO_CD = CStr(PI_dr("SOUKO_CD")).Trim
        typBd.HIN_CD = CStr(PI_dr("HIN_CD")).Trim
        typBd.LOT_RENBAN = CInt(PI_dr("LOT_RENBAN"))
        typBd.LOT_NO = CStr(PI_dr("LOT_NO")).Trim
        typBd.HIN_NM1 = CStr(PI_dr("HIN_NM1")).Trim
        typBd.SUNPOU_1 = CDec(PI_dr("SUNPOU_1"))
        typBd.SUNPOU_2 = CDec(PI_dr("SUNPOU_2"))
        typBd.SUNPOU_3 = CDec(PI_dr("SUNPOU_3"))
        typBd.SUNPOU_4 = CDec(PI_dr("SUNPOU_4"))
        typBd.KOUSA_1_P = CDec(PI_dr("KOUSA_1_P"))
        typBd.KOUSA_1_N = CDec(PI_dr("KOUSA_1_N"))
        typBd.KOUSA_2_P = CDec(PI_dr("KOUSA_2_P"))
        typBd.KOUSA_2_N = CDec(PI_dr("KOUSA_2_N"))
        typBd.KOUSA_3_P = CDec(PI_dr("KOUSA_3_P"))
        typBd.KOUSA_3_N = CDec(PI_dr("KOUSA_3_N"))
        typBd.KOUSA_4_P = CDec(PI_dr("KOUSA_4_P"))
        typBd.KOUSA_4_N = CDec(PI_dr("KOUSA_4_N"))
        typBd.KIKAKU = CStr(PI_dr("KIKAKU")).Trim
        typBd.HIN_SYU_CD = CStr(PI_dr("HIN_SYU_CD")).Trim
        typBd.KOUSEIHIN_FL = CType(CInt(PI_dr("KOUSEIHIN_FL")), genmKanseihinFl)
        typBd.SET_OYAKO_FL = CType(CInt(PI_dr("SET_OYAKO_FL")), genmSetOyakoFl)
        typBd.KAZEI_CD = CStr(PI_dr("KAZEI_CD")).Trim
        typBd.ZEIRIT = CInt(PI_dr("ZEIRIT"))
        typBd.CUT_KBN = CType(CInt(PI_dr("CUT_KBN")), genmCutTnkKbn)
        typBd.TANKA_KBN = CStr(PI_dr("TANKA_KBN")).Trim
        typBd.G_TANKA_KBN = CStr(PI_dr("G_TANKA_KBN")).Trim
        typBd.TANI_JUR = CDec(PI_dr("TANI_JUR"))
        typBd.SUR = CDec(PI_dr("SUR"))
        typBd.URI_NAGASA = CDec(PI_dr("URI_NAGASA"))
        typBd.INSU = CDec(PI_dr("INSU"))
        typBd.SUR_TANI_NM = CStr(PI_dr("SUR_TANI_NM")).Trim
        typBd.JUR = CDec(PI_dr("JUR"))
        typBd.TANKA = CDec(PI_dr("TANKA"))
        typBd.KIN = CDec(PI_dr("KIN"))
        typBd.ZEIOFF = CDec(PI_dr("ZEIOFF"))
        typBd.ZEI = CDec(PI_dr("ZEI"))
        typBd.IKKATUZEI = CDec(PI_dr("IKKATUZEI"))
        typBd.GENTANKA = CDec(PI_dr("GENTANKA"))
        typBd.GENKA = CDec(PI_dr("GENKA"))
        typBd.SUR_GENTANKA_ZEIOFF = CDec(PI_dr("SUR_GENTANKA_ZEIOFF"))
        typBd.JUR_GENTANKA_ZEIOFF = CDec(PI_dr("JUR_GENTANKA_ZEIOFF"))
        typBd.GEN_ZEIOFF = CDec(PI_dr("GEN_ZEIOFF"))
        typBd.GEN_ZEI = CDec(PI_dr("GEN_ZEI"))

        ' The detail delivery date stays as trimmed text, unlike the timestamps below, which are
        ' parsed with CDate and reformatted.
        typBd.NOUKI_YMD = CStr(PI_dr("Bd_NOUKI_YMD")).Trim()

        typBd.BIKOU = CStr(PI_dr("BIKOU")).Trim
        typBd.SIRSK_CD = CStr(PI_dr("SIRSK_CD")).Trim
        typBd.SIR_DATA_NO = CInt(PI_dr("SIR_DATA_NO"))
        typBd.SEI_DATA_NO = CInt(PI_dr("SEI_DATA_NO"))
        typBd.CHECK_MK = CInt(PI_dr("CHECK_MK"))
        typBd.CHOKUSO_FL = CInt(PI_dr("CHOKUSO_FL"))

        typBd.TRK_YMD = CDate(PI_dr("Bd_TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        typBd.MNT_YMD = CDate(PI_dr("Bd_MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        typBd.CHG_YMD = CDate(PI_dr("Bd_CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        typBd.INPMAN = CStr(PI_dr("Bd_INPMAN")).Trim
        typBd.CNTER = CInt(PI_dr("Bd_CNTER"))
        typBd.JyuInsu = CDec(PI_dr("JyuInsu"))
        typBd.JyuJur = CDec(PI_dr("JyuJur"))
        typBd.JyuNagasa = CDec(PI_dr("JyuNagasa"))
        typBd.JyuKin = CDec(PI_dr("JyuKin"))
        typBd.SYUKKA_FL = CType(CInt(PI_dr("SYUKKA_FL")), genmSyukkaFl)
        ' The row's shipment totals include this detail itself, so this detail is removed from
        ' them to get the figures for the other details. Example: SyukkaCnt 3, SyukkaInsu 10 and
        ' INSU 4 give SyukkaCnt_Other 2 and SyukkaInsu_Other 6. When SyukkaCnt is 0, the _Other
        ' fields keep their values from Initialize.
        If CDec(PI_dr("SyukkaCnt")) <> 0 Then
            typBd.SyukkaCnt_Other = CInt(PI_dr("SyukkaCnt")) - 1
            typBd.SyukkaInsu_Other = CDec(PI_dr("SyukkaInsu")) - CDec(PI_dr("INSU"))
            typBd.SyukkaJur_Other = CDec(PI_dr("SyukkaJur")) - CDec(PI_dr("JUR"))
            typBd.SyukkaNagasa_Other = CDec(PI_dr("SyukkaNagasa")) - CDec(PI_dr("URI_NAGASA"))
            typBd.SyukkaKin_Other = CDec(PI_dr("SyukkaKin")) - CDec(PI_dr("KIN"))
        End If
        typBd.TANKA_UPD_FL = CType(CInt(PI_dr("TANKA_UPD_FL")), genmTankaUpdFl)
        typBd.DENKU_RM = CStr(PI_dr("DENKU_RM")).Trim
        typBd.SOUKO_RM = CStr(PI_dr("SOUKO_RM")).Trim
        typBd.Sou_JIGYOU_CD = CStr(PI_dr("Sou_JIGYOU_CD")).Trim
        typBd.HIN_SYU_RM = CStr(PI_dr("HIN_SYU_RM")).Trim
        ' HIN_SYU_BNR and the other Hin_ and Kei_ flag columns are cast to enums the same way as
        ' the header flags, with no range check.
        typBd.HIN_SYU_BNR = CType(CInt(PI_dr("HIN_SYU_BNR")), genmHinSyuBnr)
        typBd.KAZEI_RM = CStr(PI_dr("KAZEI_RM")).Trim
        typBd.SIRSK_RM = CStr(PI_dr("SIRSK_RM")).Trim
        typBd.Hin_JIGYOU_CD = CStr(PI_dr("Hin_JIGYOU_CD")).Trim
        typBd.Hin_LOT_FL = CType(CInt(PI_dr("Hin_LOT_FL")), genmLotFl)
        typBd.Hin_JUR_HSU_FL = CType(CInt(PI_dr("Hin_JUR_HSU_FL")), genmJurHsuFl)
        typBd.Hin_KAZEI_URICD = CStr(PI_dr("Hin_KAZEI_URICD")).Trim
        typBd.Hin_KAZEI_SIRCD = CStr(PI_dr("Hin_KAZEI_SIRCD")).Trim
        typBd.Hin_SUR_HGEN_TNK_NUKI = CDec(PI_dr("Hin_SUR_HGEN_TNK_NUKI"))
        typBd.Hin_JUR_HGEN_TNK_NUKI = CDec(PI_dr("Hin_JUR_HGEN_TNK_NUKI"))
        typBd.Hin_SUR_ZAI_TNK = CDec(PI_dr("Hin_SUR_ZAI_TNK"))
        typBd.Hin_JUR_ZAI_TNK = CDec(PI_dr("Hin_JUR_ZAI_TNK"))
        typBd.Hin_ZAIKO_YOUHI = CType(CInt(PI_dr("Hin_ZAIKO_YOUHI")), genmZaikoYouhi)
        typBd.Hin_GENKA_HOU = CType(CInt(PI_dr("Hin_GENKA_HOU")), genmGenkaHou)
        typBd.Hin_SUR_KANRI_KBN = CType(CInt(PI_dr("Hin_SUR_KANRI_KBN")), genmSurKanriKbn)
        typBd.Hin_KNG_HSU_FL = CType(CInt(PI_dr("Hin_KNG_HSU_FL")), genmKngHsuFl)
        typBd.Hin_KOUSYU_CD = CStr(PI_dr("Hin_KOUSYU_CD")).Trim
        typBd.Hin_KEIJOU_CD = CStr(PI_dr("Hin_KEIJOU_CD")).Trim
        typBd.Kei_JUR_KEI_FL = CType(CInt(PI_dr("Kei_JUR_KEI_FL")), genmJurKeiFl)
        typBd.Kou_HIJYU = CDec(PI_dr("Kou_HIJYU"))
        typBd.Hyo_METUKE = CDec(PI_dr("Hyo_METUKE"))

        'データの一番大きい明細連番をセット
        If PO_Struct.Max_MEI_SEQ < typBd.MEI_SEQ Then
            PO_Struct.Max_MEI_SEQ = typBd.MEI_SEQ
        End If

        ' The detail is added only after the maximum is updated, so Max_MEI_SEQ covers every
        ' detail appended so far through this method.
        PO_Struct.Bd.Add(typBd)

        ' Parses as Not ((PO_SyukkaInfo Is Nothing) = True), so the block runs only when a list
        ' was passed in.
        If Not PO_SyukkaInfo Is Nothing = True Then
            Dim ExistFlg As Boolean = False
            Dim iIndex As Integer = 0
            ' Linear search for the entry with the same order data number and order detail
            ' sequence. iIndex is set on every pass, but it is used only when ExistFlg shows that
            ' a match stopped the loop.
            For ii As Integer = 0 To PO_SyukkaInfo.Count - 1
                typWork.Initialize()
                typWork = PO_SyukkaInfo(ii)
                iIndex = ii
                If typWork.JDATA_NO = typBd.JDATA_NO And
                    typWork.JMEI_SEQ = typBd.JMEI_SEQ Then
                    ExistFlg = True
                    Exit For
                End If
            Next
            ' A later detail row for an order line that is already listed takes its own quantity
            ' out of the shipped-elsewhere totals. Example: the entry holds SyukkaInsu_Other 6
            ' from an earlier row, and this row has INSU 2, so it becomes 4. The entry is written
            ' back by index, so the change holds even if the element type is a value type.
            If ExistFlg = True Then
                typWork.SyukkaInsu_Other -= typBd.INSU
                typWork.SyukkaJur_Other -= typBd.JUR
                PO_SyukkaInfo(iIndex) = typWork
            Else
                ' The new entry is seeded from this detail: order keys, ordered quantities, and
                ' shipped totals with this row removed.
                typWork.JDATA_NO = typBd.JDATA_NO
                typWork.JMEI_SEQ = typBd.JMEI_SEQ
                typWork.JYU_INSU = typBd.JyuInsu
                typWork.JYU_JUR = typBd.JyuJur
                ' Uses the same subtraction as the detail's own _Other fields but does not check
                ' SyukkaCnt, so a row with no shipments gives 0 minus this row's INSU.
                typWork.SyukkaInsu_Other = CDec(PI_dr("SyukkaInsu")) - CDec(PI_dr("INSU"))
                typWork.SyukkaJur_Other = CDec(PI_dr("SyukkaJur")) - CDec(PI_dr("JUR"))
                PO_SyukkaInfo.Add(typWork)
            End If
        End If
    End Sub

End Class
