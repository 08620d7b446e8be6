' Turns joined database rows into header and detail structures, copies headers, and writes a list
' of headers through the insert, update and delete routines. SetToStructHd fills a header from one
' row. SetToStructBd turns each further row into a detail line, appends it to that header's Bd
' list, keeps the header's Max_HMEI_SEQ at the largest line sequence seen, and can also collect
' per-line receipt figures. WriteFromList sends each header to InsertOneDenpyo, UpdateOneDenpyo or
' DeleteOneDenpyo according to its KousinSiji and stops at the first failure. When it owns the
' transaction it commits only after every header succeeds; otherwise its Finally block rolls back.
Option Strict Off
Option Explicit On

Imports FKCom.Db
Imports FKCom.Util

Partial Public Class CLS_D21_Htu


    ''' <summary>
    ''' Initializes the target first, then copies each header column by name. Text columns are
    ''' trimmed, numeric columns go through CInt, and flag columns are cast to their FKDef enums.
    ''' CStr, CInt and CDate throw on DBNull, so every column read here must hold a value. Bd,
    ''' KousinSiji and Max_HMEI_SEQ are not set from the row; SetToStructBd and the callers fill
    ''' them.
    ''' </summary>
    Private Sub SetToStructHd(ByRef PI_dr As DataRow, ByRef PO_Struct As gtypHtuHd)
        PO_Struct.Initialize()
        PO_Struct.KAISYA_CD = CStr(PI_dr("KAISYA_CD")).Trim
        PO_Struct.HDATA_NO = CInt(PI_dr("HDATA_NO"))
        PO_Struct.HTU_NO = CStr(PI_dr("HTU_NO")).Trim
        PO_Struct.JDATA_NO = CInt(PI_dr("JDATA_NO"))
        PO_Struct.JYU_NO = CStr(PI_dr("JYU_NO")).Trim
        PO_Struct.SETL_YMD = CStr(PI_dr("SETL_YMD")).Trim
        PO_Struct.DEN_YMD = CStr(PI_dr("DEN_YMD")).Trim
        PO_Struct.NOUKI_YMD = CStr(PI_dr("NOUKI_YMD")).Trim
        PO_Struct.TIKU_CD = CStr(PI_dr("TIKU_CD")).Trim
        PO_Struct.SIHSK_CD = CStr(PI_dr("SIHSK_CD")).Trim
        PO_Struct.SIRSK_CD = CStr(PI_dr("SIRSK_CD")).Trim
        PO_Struct.SIRSK_NM1 = CStr(PI_dr("SIRSK_NM1")).Trim
        PO_Struct.SIRSK_NM2 = CStr(PI_dr("SIRSK_NM2")).Trim
        PO_Struct.GOTANTOU = CStr(PI_dr("GOTANTOU")).Trim
        PO_Struct.KAKOU_FL = CType(PI_dr("KAKOU_FL"), FKDef.genmKakouFl)
        PO_Struct.GENKAKE_FL = CType(PI_dr("GENKAKE_FL"), FKDef.genmGenKakeFl)
        PO_Struct.HTU_STATE = CType(PI_dr("HTU_STATE"), FKDef.genmHtuState)
        PO_Struct.TAX_PROC_FL = CType(PI_dr("TAX_PROC_FL"), FKDef.genmTaxProcFl)
        PO_Struct.TAN_CD = CStr(PI_dr("TAN_CD")).Trim
        PO_Struct.BUKA_CD = CStr(PI_dr("BUKA_CD")).Trim
        PO_Struct.JIGYOU_CD = CStr(PI_dr("JIGYOU_CD")).Trim
        PO_Struct.PROJ_CD = CStr(PI_dr("PROJ_CD")).Trim
        PO_Struct.KENMEI = CStr(PI_dr("KENMEI")).Trim
        PO_Struct.CHOKUSO_CD = CStr(PI_dr("CHOKUSO_CD")).Trim
        PO_Struct.CHOKUSO_NM1 = CStr(PI_dr("CHOKUSO_NM1")).Trim
        PO_Struct.CHOKUSO_NM2 = CStr(PI_dr("CHOKUSO_NM2")).Trim
        PO_Struct.POST_NO = CStr(PI_dr("POST_NO")).Trim
        PO_Struct.ADR1 = CStr(PI_dr("ADR1")).Trim
        PO_Struct.ADR2 = CStr(PI_dr("ADR2")).Trim
        PO_Struct.TELNO = CStr(PI_dr("TELNO")).Trim
        PO_Struct.TEKI_CD = CStr(PI_dr("TEKI_CD")).Trim
        PO_Struct.TEKI_NM1 = CStr(PI_dr("TEKI_NM1")).Trim
        PO_Struct.TEKI_NM2 = CStr(PI_dr("TEKI_NM2")).Trim
        PO_Struct.MEMO = CStr(PI_dr("MEMO")).Trim
        PO_Struct.FILE_PATH = CStr(PI_dr("FILE_PATH")).Trim
        PO_Struct.CHECK_FL = CInt(PI_dr("CHECK_FL"))
        PO_Struct.DENHA_FL = CInt(PI_dr("DENHA_FL"))
        ' Timestamps become strings in a fixed "yyyy/MM/dd HH:mm:ss" layout with the invariant
        ' culture, so the text is the same whatever the machine's regional settings are.
        PO_Struct.TRK_YMD = CDate(PI_dr("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.MNT_YMD = CDate(PI_dr("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.CHG_YMD = CDate(PI_dr("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.INPMAN = CStr(PI_dr("INPMAN")).Trim
        PO_Struct.CNTER = CInt(PI_dr("CNTER"))
        PO_Struct.CNTER_Jyu = CInt(PI_dr("CNTER_Jyu"))
        PO_Struct.KNG_HSU_FL = CType(PI_dr("KNG_HSU_FL"), FKDef.genmKngHsuFl)
        PO_Struct.TAX_HSU_FL = CType(PI_dr("TAX_HSU_FL"), FKDef.genmTaxHsuFl)
        PO_Struct.CNTER_Sir = CInt(PI_dr("CNTER_Sir"))
        PO_Struct.TIKU_NM = CStr(PI_dr("TIKU_NM")).Trim
        PO_Struct.SIRSK_RM = CStr(PI_dr("SIRSK_RM")).Trim
        PO_Struct.TAN_RM = CStr(PI_dr("TAN_RM")).Trim
        PO_Struct.JIGYOU_RM = CStr(PI_dr("JIGYOU_RM")).Trim
        PO_Struct.INPMAN_RM = CStr(PI_dr("INPMAN_RM")).Trim
    End Sub

    ''' <summary>
    ''' Called once per row of a header-plus-detail result set, with the same PO_Struct each time,
    ''' so Bd grows by one line per call. Detail columns that share a name with header columns are
    ''' read under a "Bd_" prefix (Bd_JDATA_NO, Bd_NOUKI_YMD, Bd_TRK_YMD and so on) so the two sets
    ''' do not collide in the joined row.
    ''' </summary>
    Private Sub SetToStructBd(ByRef PI_dr As DataRow, ByRef PO_Struct As gtypHtuHd,
                              Optional ByRef PO_NyuukaInfo As List(Of gtypNyuukaInfo) = Nothing,
                              Optional ByVal PI_HDataNo As Integer = 0)


        ' A new detail and a new receipt record are created on every call, so lines added on
        ' earlier calls are not overwritten.
        Dim wBd As New gtypHtuBd
        Dim wNyuuka As New gtypNyuukaInfo

        wBd.Initialize()

        wBd.HMEI_SEQ = CInt(PI_dr("HMEI_SEQ"))
        wBd.LINE_NO = CInt(PI_dr("LINE_NO"))
        wBd.DENKU_CD = CStr(PI_dr("DENKU_CD")).Trim

        wBd.JDATA_NO = CInt(PI_dr("Bd_JDATA_NO"))
        wBd.JYU_NO = CStr(PI_dr("Bd_JYU_NO")).Trim
        wBd.JMEI_SEQ = CInt(PI_dr("JMEI_SEQ"))
        wBd.JLINE_NO = CInt(PI_dr("JLINE_NO"))

        wBd.NYUUKA_FL = CType(PI_dr("NYUUKA_FL"), FKDef.genmNyuukaFl)

        wBd.PDATA_NO = CInt(PI_dr("PDATA_NO"))
        wBd.PMEI_SEQ = CInt(PI_dr("PMEI_SEQ"))
        wBd.SOUKO_CD = CStr(PI_dr("SOUKO_CD")).Trim
        wBd.HIN_CD = CStr(PI_dr("HIN_CD")).Trim

        wBd.SUNPOU_1 = CDec(PI_dr("SUNPOU_1"))
        wBd.SUNPOU_2 = CDec(PI_dr("SUNPOU_2"))
        wBd.SUNPOU_3 = CDec(PI_dr("SUNPOU_3"))
        wBd.SUNPOU_4 = CDec(PI_dr("SUNPOU_4"))
        wBd.KOUSA_1_P = CDec(PI_dr("KOUSA_1_P"))
        wBd.KOUSA_1_N = CDec(PI_dr("KOUSA_1_N"))
        wBd.KOUSA_2_P = CDec(PI_dr("KOUSA_2_P"))
        wBd.KOUSA_2_N = CDec(PI_dr("KOUSA_2_N"))
        wBd.KOUSA_3_P = CDec(PI_dr("KOUSA_3_P"))
        wBd.KOUSA_3_N = CDec(PI_dr("KOUSA_3_N"))
        wBd.KOUSA_4_P = CDec(PI_dr("KOUSA_4_P"))
        wBd.KOUSA_4_N = CDec(PI_dr("KOUSA_4_N"))

        wBd.HIN_NM1 = CStr(PI_dr("HIN_NM1")).Trim
        wBd.KIKAKU = CStr(PI_dr("KIKAKU")).Trim
        wBd.HIN_SYU_CD = CStr(PI_dr("HIN_SYU_CD")).Trim
        wBd.KOUSEIHIN_FL = CType(PI_dr("KOUSEIHIN_FL"), FKDef.genmKanseihinFl)
        wBd.SET_OYAKO_FL = CType(PI_dr("SET_OYAKO_FL"), FKDef.genmSetOyakoFl)
        wBd.KAZEI_CD = CStr(PI_dr("KAZEI_CD")).Trim
        wBd.ZEIRIT = CInt(PI_dr("ZEIRIT"))
        wBd.G_TANKA_KBN = CStr(PI_dr("G_TANKA_KBN")).Trim
        wBd.TANI_JUR = CDec(PI_dr("TANI_JUR"))
        wBd.SUR = CDec(PI_dr("SUR"))
        wBd.HTU_NAGASA = CDec(PI_dr("HTU_NAGASA"))
        wBd.INSU = CDec(PI_dr("INSU"))
        wBd.SUR_TANI_NM = CStr(PI_dr("SUR_TANI_NM")).Trim
        wBd.JUR = CDec(PI_dr("JUR"))
        wBd.TANKA = CDec(PI_dr("TANKA"))
        wBd.KIN = CDec(PI_dr("KIN"))
        wBd.ZEIOFF = CDec(PI_dr("ZEIOFF"))
        wBd.ZEI = CDec(PI_dr("ZEI"))
        wBd.IKKATUZEI = CDec(PI_dr("IKKATUZEI"))

        wBd.NOUKI_YMD = CStr(PI_dr("Bd_NOUKI_YMD")).Trim
        wBd.BIKOU = CStr(PI_dr("BIKOU")).Trim
        wBd.CHECK_MK = CInt(PI_dr("CHECK_MK"))

        wBd.CHOKUSO_FL = CInt(PI_dr("CHOKUSO_FL"))
        ' Uses the same invariant timestamp layout as the header, so header and detail times
        ' compare as equal-format strings.
        wBd.TRK_YMD = CDate(PI_dr("Bd_TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        wBd.MNT_YMD = CDate(PI_dr("Bd_MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        wBd.CHG_YMD = CDate(PI_dr("Bd_CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)

        wBd.INPMAN = CStr(PI_dr("Bd_INPMAN")).Trim
        wBd.CNTER = CInt(PI_dr("Bd_CNTER"))

        wBd.DENKU_RM = CStr(PI_dr("DENKU_RM")).Trim
        wBd.SOUKO_RM = CStr(PI_dr("SOUKO_RM")).Trim
        wBd.Sou_JIGYOU_CD = CStr(PI_dr("Sou_JIGYOU_CD")).Trim
        wBd.HIN_SYU_RM = CStr(PI_dr("HIN_SYU_RM")).Trim
        wBd.HIN_SYU_BNR = CType(PI_dr("HIN_SYU_BNR"), FKDef.genmHinSyuBnr)
        wBd.KAZEI_RM = CStr(PI_dr("KAZEI_RM")).Trim
        ' The Nyuuka* totals are taken as delivered by the query; nothing here recomputes them
        ' from receipt rows.
        wBd.NyuukaCnt = CInt(PI_dr("NyuukaCnt"))
        wBd.NyuukaInsu = CDec(PI_dr("NyuukaInsu"))
        wBd.NyuukaJur = CDec(PI_dr("NyuukaJur"))
        wBd.NyuukaNagasa = CDec(PI_dr("NyuukaNagasa"))
        wBd.NyuukaKin = CDec(PI_dr("NyuukaKin"))


        ' 3.商品マスタ情報(部品以外はnullがある) 2010/03/03 add
        wBd.Hin_JIGYOU_CD = CStr(PI_dr("Hin_JIGYOU_CD")).Trim
        wBd.Hin_SYOKEIHI_FL = CInt(PI_dr("Hin_SYOKEIHI_FL"))
        wBd.Hin_JUR_HSU_FL = CType(PI_dr("Hin_JUR_HSU_FL"), FKDef.genmJurHsuFl)
        wBd.Hin_KAZEI_SIRCD = CStr(PI_dr("Hin_KAZEI_SIRCD")).Trim
        wBd.Hin_LOT_FL = CType(PI_dr("Hin_LOT_FL"), FKDef.genmLotFl)              '2010/03/16
        wBd.Hin_ZAIKO_YOUHI = CType(PI_dr("Hin_ZAIKO_YOUHI"), FKDef.genmZaikoYouhi)              '2010/03/16
        wBd.Hin_SUR_KANRI_KBN = CType(PI_dr("Hin_SUR_KANRI_KBN"), FKDef.genmSurKanriKbn)              '2010/03/16

        wBd.Kou_HIJYU = CDec(PI_dr("Kou_HIJYU"))
        wBd.Hyo_METUKE = CDec(PI_dr("Hyo_METUKE"))
        wBd.Kei_JUR_KEI_FL = CType(PI_dr("Kei_JUR_KEI_FL"), FKDef.genmJurKeiFl)              '2010/03/24

        'T_NYUUKA取込み
        If Not (PO_NyuukaInfo Is Nothing) Then
            wNyuuka.Initialize()
            wNyuuka.HDATA_NO = PI_HDataNo
            wNyuuka.HMEI_SEQ = CInt(PI_dr("HMEI_SEQ"))
            wNyuuka.HTU_INSU = CDec(PI_dr("INSU"))
            wNyuuka.HTU_JUR = CDec(PI_dr("JUR"))
            wNyuuka.NyuukaInsu_Other = CDec(PI_dr("NyuukaInsu"))
            wNyuuka.NyuukaJur_Other = CDec(PI_dr("NyuukaJur"))
            PO_NyuukaInfo.Add(wNyuuka)
        End If


        ' Running maximum over the lines added so far, starting from the value Initialize set. For
        ' example, rows with HMEI_SEQ 3, 7 and 5 leave Max_HMEI_SEQ at 7.
        If PO_Struct.Max_HMEI_SEQ < wBd.HMEI_SEQ Then
            PO_Struct.Max_HMEI_SEQ = wBd.HMEI_SEQ
        End If

        ' Lines keep the row order of the result set.
        PO_Struct.Bd.Add(wBd)

    End Sub

    ''' <summary>
    ''' Duplicates one header and its detail lines into PO_HdStruct2. Returns 0 on success. On an
    ''' exception it returns -255 and puts the message into PO_ErrMsg.
    ''' </summary>
    Public Function CopyHdStruct _
                    (ByRef PI_HdStruct1 As gtypHtuHd,
                     ByRef PO_HdStruct2 As gtypHtuHd, ByRef PO_ErrMsg As String) As Integer

        ' Preset failure code: only the final assignment in the Try changes it, so any exception
        ' leaves -255.
        CopyHdStruct = -255

        Try

            Dim wI As Integer
            PO_ErrMsg = ""

            ' Resetting the target first means fields not copied below keep their initial values
            ' instead of leftovers from an earlier use of the same variable.
            PO_HdStruct2.Initialize()

            'ヘッダー項目コピー
            PO_HdStruct2.KAISYA_CD = PI_HdStruct1.KAISYA_CD
            PO_HdStruct2.HDATA_NO = PI_HdStruct1.HDATA_NO
            PO_HdStruct2.HTU_NO = PI_HdStruct1.HTU_NO
            PO_HdStruct2.JDATA_NO = PI_HdStruct1.JDATA_NO
            PO_HdStruct2.JYU_NO = PI_HdStruct1.JYU_NO
            PO_HdStruct2.SETL_YMD = PI_HdStruct1.SETL_YMD
            PO_HdStruct2.DEN_YMD = PI_HdStruct1.DEN_YMD
            PO_HdStruct2.NOUKI_YMD = PI_HdStruct1.NOUKI_YMD
            PO_HdStruct2.TIKU_CD = PI_HdStruct1.TIKU_CD
            PO_HdStruct2.SIHSK_CD = PI_HdStruct1.SIHSK_CD
            PO_HdStruct2.SIRSK_CD = PI_HdStruct1.SIRSK_CD
            PO_HdStruct2.SIRSK_NM1 = PI_HdStruct1.SIRSK_NM1
            PO_HdStruct2.SIRSK_NM2 = PI_HdStruct1.SIRSK_NM2
            PO_HdStruct2.GOTANTOU = PI_HdStruct1.GOTANTOU
            PO_HdStruct2.KAKOU_FL = PI_HdStruct1.KAKOU_FL
            PO_HdStruct2.GENKAKE_FL = PI_HdStruct1.GENKAKE_FL
            PO_HdStruct2.HTU_STATE = PI_HdStruct1.HTU_STATE
            PO_HdStruct2.TAX_PROC_FL = PI_HdStruct1.TAX_PROC_FL
            PO_HdStruct2.TAN_CD = PI_HdStruct1.TAN_CD
            PO_HdStruct2.BUKA_CD = PI_HdStruct1.BUKA_CD
            PO_HdStruct2.JIGYOU_CD = PI_HdStruct1.JIGYOU_CD
            PO_HdStruct2.PROJ_CD = PI_HdStruct1.PROJ_CD
            PO_HdStruct2.KENMEI = PI_HdStruct1.KENMEI
            PO_HdStruct2.CHOKUSO_CD = PI_HdStruct1.CHOKUSO_CD
            PO_HdStruct2.CHOKUSO_NM1 = PI_HdStruct1.CHOKUSO_NM1
            PO_HdStruct2.CHOKUSO_NM2 = PI_HdStruct1.CHOKUSO_NM2
            PO_HdStruct2.POST_NO = PI_HdStruct1.POST_NO
            PO_HdStruct2.ADR1 = PI_HdStruct1.ADR1
            PO_HdStruct2.ADR2 = PI_HdStruct1.ADR2
            PO_HdStruct2.TELNO = PI_HdStruct1.TELNO
            PO_HdStruct2.TEKI_CD = PI_HdStruct1.TEKI_CD
            PO_HdStruct2.TEKI_NM1 = PI_HdStruct1.TEKI_NM1
            PO_HdStruct2.TEKI_NM2 = PI_HdStruct1.TEKI_NM2
            PO_HdStruct2.MEMO = PI_HdStruct1.MEMO
            PO_HdStruct2.FILE_PATH = PI_HdStruct1.FILE_PATH
            PO_HdStruct2.CHECK_FL = PI_HdStruct1.CHECK_FL
            PO_HdStruct2.DENHA_FL = PI_HdStruct1.DENHA_FL
            PO_HdStruct2.TRK_YMD = PI_HdStruct1.TRK_YMD
            PO_HdStruct2.MNT_YMD = PI_HdStruct1.MNT_YMD
            PO_HdStruct2.CHG_YMD = PI_HdStruct1.CHG_YMD
            PO_HdStruct2.INPMAN = PI_HdStruct1.INPMAN
            PO_HdStruct2.CNTER = PI_HdStruct1.CNTER

            PO_HdStruct2.CNTER_Jyu = PI_HdStruct1.CNTER_Jyu
            PO_HdStruct2.KNG_HSU_FL = PI_HdStruct1.KNG_HSU_FL
            PO_HdStruct2.TAX_HSU_FL = PI_HdStruct1.TAX_HSU_FL
            PO_HdStruct2.CNTER_Sir = PI_HdStruct1.CNTER_Sir

            '明細項目コピー
            For wI = 0 To PI_HdStruct1.Bd.Count - 1
                ' Detail lines are added one at a time into the target's own Bd list, in the same
                ' order as the source.
                PO_HdStruct2.Bd.Add(PI_HdStruct1.Bd(wI))
            Next

            PO_HdStruct2.KousinSiji = PI_HdStruct1.KousinSiji

            PO_HdStruct2.TIKU_NM = PI_HdStruct1.TIKU_NM
            PO_HdStruct2.SIRSK_RM = PI_HdStruct1.SIRSK_RM
            PO_HdStruct2.TAN_RM = PI_HdStruct1.TAN_RM
            PO_HdStruct2.JIGYOU_RM = PI_HdStruct1.JIGYOU_RM
            PO_HdStruct2.INPMAN_RM = PI_HdStruct1.INPMAN_RM

            ' Carried over as stored, not recomputed from the copied lines.
            PO_HdStruct2.Max_HMEI_SEQ = PI_HdStruct1.Max_HMEI_SEQ

            CopyHdStruct = 0

        Catch ex As Exception

            ' Frame 0 is this method itself, so the message reads: exception text, a blank line,
            ' the class name, then the method name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod().Name

        End Try

    End Function

    ''' <summary>
    ''' Writes every header in the list. Returns 0 when all succeed or the list is null or empty.
    ''' Returns -150 or -100 when an update or delete reports those codes, and -255 for any other
    ''' failure. PI_CanCommit decides whether this method opens, commits and rolls back the
    ''' transaction; when it is False, all of that is left to the caller.
    ''' </summary>
    Public Function WriteFromList(ByRef PI_HdList As List(Of gtypHtuHd),
                                  ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean,
                                  ByRef PO_ErrMsg As String, ByRef PO_DenNoMsg As String,
                                  ByRef PO_SaiWrnMsg As String) As Integer

        WriteFromList = -255

        Dim wRtn As Integer
        ' True only while a transaction opened here is still neither committed nor rolled back;
        ' the Finally block uses it to decide on rollback.
        Dim wTrn As Boolean = False

        Try


            PO_ErrMsg = ""
            PO_DenNoMsg = ""

            ' Nothing to write: return success without opening a transaction.
            If PI_HdList Is Nothing Then
                WriteFromList = 0
                Exit Try
            End If
            If PI_HdList.Count = 0 Then
                WriteFromList = 0
                Exit Try
            End If

            'トランザクション開始
            If PI_CanCommit = True Then
                ' If the transaction cannot start, the method leaves with -255 and a message, and
                ' nothing is written.
                If m_Com01.BeginTrans() <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                wTrn = True
            End If


            ' Headers are written in list order. The first non-zero result ends the loop, so later
            ' headers are not attempted.
            For wI As Integer = 0 To PI_HdList.Count - 1

                ' Entries whose KousinSiji is none of Add, Upd or Del fall through the Select and
                ' are skipped.
                Select Case PI_HdList(wI).KousinSiji

                    Case enmKouSiji.Add      '---------------追加

                        ' Only the insert routine receives PO_SaiWrnMsg. Any insert failure is
                        ' reported as -255, whatever code the insert returned.
                        wRtn = InsertOneDenpyo(PI_HdList(wI), PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg)

                        If wRtn <> 0 Then
                            Exit Try
                        End If

                    Case enmKouSiji.Upd      '---------------更新

                        wRtn = UpdateOneDenpyo(PI_HdList(wI), PI_MntYmd, False, PO_ErrMsg)

                        ' These two codes are passed back unchanged so the caller can tell them
                        ' apart from a general failure. Every other non-zero code becomes -255.
                        If wRtn = -150 OrElse wRtn = -100 Then
                            WriteFromList = wRtn
                            Exit Try
                        ElseIf wRtn <> 0 Then
                            Exit Try
                        End If

                    Case enmKouSiji.Del      '---------------削除

                        ' Uses the same result handling as the update branch.
                        wRtn = DeleteOneDenpyo(PI_HdList(wI), PI_MntYmd, False, PO_ErrMsg)

                        If wRtn = -150 OrElse wRtn = -100 Then
                            WriteFromList = wRtn
                            Exit Try
                        ElseIf wRtn <> 0 Then
                            Exit Try
                        End If


                End Select


            Next

            ' Reached only after every header succeeded. Clearing wTrn after the commit stops the
            ' Finally block from rolling back committed work.
            If PI_CanCommit = True Then
                m_Com01.Commit()
                wTrn = False
                PO_DenNoMsg = ""
            End If


            ' Success is set only after the loop and the optional commit have both finished.
            WriteFromList = 0

        Catch ex As Exception
            ' Builds the same message layout as CopyHdStruct: exception text, blank line, class
            ' name, method name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod().Name

        Finally
            'CommitしていなかったらRollBack
            If PI_CanCommit = True Then
                ' Any early exit or exception after BeginTrans arrives here with wTrn still True.
                ' Example: with three headers where the second update returns -100, the first
                ' header's insert is rolled back, the third is never attempted, and the method
                ' returns -100.
                If wTrn = True Then
                    m_Com01.RollBack()
                    wTrn = False
                End If
            End If

        End Try

    End Function

End Class
