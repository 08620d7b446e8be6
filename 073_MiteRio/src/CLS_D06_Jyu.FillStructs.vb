' Copies joined order rows from a DataRow into header and detail structures, and writes a list of
' order slips to the database. SetToStructHd fills one header, trimming every text column and
' turning timestamps into fixed-format text. SetToStructBd builds one detail from a row, appends
' it to that header's Bd list, raises the header's running Max_JMEI_SEQ and, if asked, adds a
' shipment-quantity entry to a separate list. WriteFromList passes each header to insert, update
' or delete according to its KousinSiji. When told to, it wraps the whole list in one transaction
' that is committed only if every slip succeeds and is rolled back otherwise.
Option Strict On
Option Explicit On


Partial Public Class CLS_D06_Jyu
    '------------------------------------------------------------------------
    '   共通クラス
    '------------------------------------------------------------------------

    '************************************************************************************************
    '機
    '能：引数に渡された DataRow に格納された内容を１レコードぶんの
    '    発注受注ヘッダー情報として構造体にセットする

    '引数：PI_dr（IN）      ：発注情報ヘッダー情報が格納された DataRow
    '      PO_Struct（OUT） ：発注情報ヘッダー情報が設定される構造体

    '備
    '考：なし
    '************************************************************************************************
    Private Sub SetToStructHd(ByRef PI_dr As System.Data.DataRow,
                              ByRef PO_Struct As gtypJyuHd)
        ' PO_Struct is passed ByRef, so everything set inside this With block goes straight into
        ' the caller's variable.
        With PO_Struct
            ' Initialize runs first, so any field this method does not assign holds the value
            ' Initialize leaves, not a value from an earlier record.
            .Initialize()
            ' CType on a DBNull column throws an InvalidCastException for String, Integer and
            ' Date, so the query that fills the row must supply a non-null value for every column
            ' read here.
            .KAISYA_CD = CType(PI_dr("KAISYA_CD"), String).Trim()
            .JDATA_NO = CType(PI_dr("JDATA_NO"), Integer)
            .JYU_NO = CType(PI_dr("JYU_NO"), String).Trim()
            .MDATA_NO = CType(PI_dr("MDATA_NO"), Integer)
            .MIT_NO = CType(PI_dr("MIT_NO"), String).Trim()
            .SETL_YMD = CType(PI_dr("SETL_YMD"), String).Trim()
            .DEN_YMD = CType(PI_dr("DEN_YMD"), String).Trim()
            .NOUKI_YMD = CType(PI_dr("NOUKI_YMD"), String).Trim()
            .TIKU_CD = CType(PI_dr("TIKU_CD"), String).Trim()
            .TOKSK_TNO = CType(PI_dr("TOKSK_TNO"), String).Trim()
            .SEQSK_CD = CType(PI_dr("SEQSK_CD"), String).Trim()
            .TOKSK_CD = CType(PI_dr("TOKSK_CD"), String).Trim()
            .TOKSK_NM1 = CType(PI_dr("TOKSK_NM1"), String).Trim()
            .TOKSK_NM2 = CType(PI_dr("TOKSK_NM2"), String).Trim()
            .GOTANTOU = CType(PI_dr("GOTANTOU"), String).Trim()
            ' The stored number is cast to the enum with no range check, so a value outside the
            ' enum's members is kept as it is.
            .GENKAKE_FL = CType(PI_dr("GENKAKE_FL"), FKDef.genmGenKakeFl)
            .TAX_PROC_FL = CType(PI_dr("TAX_PROC_FL"), FKDef.genmTaxProcFl)
            .TAN_CD = CType(PI_dr("TAN_CD"), String).Trim()
            .BUKA_CD = CType(PI_dr("BUKA_CD"), String).Trim()
            .JIGYOU_CD = CType(PI_dr("JIGYOU_CD"), String).Trim()
            .PROJ_CD = CType(PI_dr("PROJ_CD"), String).Trim()
            .KENMEI = CType(PI_dr("KENMEI"), String).Trim()
            .NOUNYU_CD = CType(PI_dr("NOUNYU_CD"), String).Trim()
            .NOUNYU_NM1 = CType(PI_dr("NOUNYU_NM1"), String).Trim()
            .NOUNYU_NM2 = CType(PI_dr("NOUNYU_NM2"), String).Trim()
            .POST_NO = CType(PI_dr("POST_NO"), String).Trim()
            .ADR1 = CType(PI_dr("ADR1"), String).Trim()
            .ADR2 = CType(PI_dr("ADR2"), String).Trim()
            .TELNO = CType(PI_dr("TELNO"), String).Trim()
            .TEKI_CD = CType(PI_dr("TEKI_CD"), String).Trim()
            .TEKI_NM1 = CType(PI_dr("TEKI_NM1"), String).Trim()
            .TEKI_NM2 = CType(PI_dr("TEKI_NM2"), String).Trim()
            .MEMO = CType(PI_dr("MEMO"), String).Trim()
            .FILE_PATH = CType(PI_dr("FILE_PATH"), String).Trim()
            .CHECK_FL = CType(PI_dr("CHECK_FL"), Integer)
            .DENHA_FL = CType(PI_dr("DENHA_FL"), Integer)
            .SYUKKODEN_FL = CType(PI_dr("SYUKKODEN_FL"), Integer)
            ' Timestamps are stored as text in the form yyyy/MM/dd HH:mm:ss on a 24-hour clock.
            ' The invariant format info keeps the slash and colon separators the same whatever the
            ' machine's culture is.
            .TRK_YMD = CType(PI_dr("TRK_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            .MNT_YMD = CType(PI_dr("MNT_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            .CHG_YMD = CType(PI_dr("CHG_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            .INPMAN = CType(PI_dr("INPMAN"), String).Trim()
            .CNTER = CType(PI_dr("CNTER"), Integer)
            .CNTER_Mit = CType(PI_dr("CNTER_Mit"), Integer)
            .KNG_HSU_FL = CType(PI_dr("KNG_HSU_FL"), FKDef.genmKngHsuFl)
            .TAX_HSU_FL = CType(PI_dr("TAX_HSU_FL"), FKDef.genmTaxHsuFl)
            .CNTER_Tok = CType(PI_dr("CNTER_Tok"), Integer)
            ' This field is set only when MDATA_NO is non-zero; otherwise it keeps the value from
            ' Initialize.
            If .MDATA_NO <> 0 Then
                ' One is subtracted from the row's RelayCnt_as_MDATA_NO, so a count of 3 is stored
                ' as 2.
                .OtherRelayCnt_as_MDATA_NO = CType(PI_dr("RelayCnt_as_MDATA_NO"), Integer) - 1
            End If
            ' These trailing columns are read from the same row as the header fields, so a query
            ' that leaves any of them out makes this method throw before it returns.
            .TIKU_NM = CType(PI_dr("TIKU_NM"), String).Trim()
            .TOKSK_RM = CType(PI_dr("TOKSK_RM"), String).Trim()
            .TAN_RM = CType(PI_dr("TAN_RM"), String).Trim()
            .JIGYOU_RM = CType(PI_dr("JIGYOU_RM"), String).Trim()
            .INPMAN_RM = CType(PI_dr("INPMAN_RM"), String).Trim()
        End With
    End Sub

    '************************************************************************************************
    '機
    '能：引数に渡された DataRow に格納された内容を１レコードぶんの
    '    発注受注明細情報として構造体にセットする

    '引数：PI_dr（IN）      ：発注受注明細情報が格納された DataRow
    '      PO_Struct（I/O） ：発注受注明細情報が設定される構造体

    '備
    '考：なし
    '************************************************************************************************
    Private Sub SetToStructBd(
                            ByRef PI_dr As System.Data.DataRow,
                            ByRef PO_Struct As gtypJyuHd,
                            Optional ByRef PO_SyukkaInfo As List(Of gtypSyukkaInfo) = Nothing,
                            Optional PI_JDataNo As Integer = 0 _
                            )
        ' Both structures are created fresh on each call, so every call appends its own detail and
        ' shipment entry.
        Dim typBd As New CLS_D06_Jyu.gtypJyuBd
        Dim typSyukkaInfo As New CLS_D06_Jyu.gtypSyukkaInfo

        ' The outer With is the header that receives the detail. The inner With typBd takes over
        ' the leading-dot members until its End With, so the assignments below fill the detail and
        ' not the header.
        With PO_Struct

            With typBd
                .Initialize()
                .JMEI_SEQ = CType(PI_dr("JMEI_SEQ"), Integer)
                .LINE_NO = CType(PI_dr("LINE_NO"), Integer)
                ' Detail columns whose names clash with header columns are read under a Bd_ prefix
                ' (MDATA_NO, MIT_NO, NOUKI_YMD, the three timestamps, INPMAN, CNTER). The row is
                ' therefore expected to hold header and detail columns side by side.
                .MDATA_NO = CType(PI_dr("Bd_MDATA_NO"), Integer)
                .MIT_NO = CType(PI_dr("Bd_MIT_NO"), String).Trim()
                .DENKU_CD = CType(PI_dr("DENKU_CD"), String).Trim()
                .SYUKKA_FL = CType(PI_dr("SYUKKA_FL"), FKDef.genmSyukkaFl)
                .SOUKO_CD = CType(PI_dr("SOUKO_CD"), String).Trim()
                .HIN_CD = CType(PI_dr("HIN_CD"), String).Trim()
                .HIN_NM1 = CType(PI_dr("HIN_NM1"), String).Trim()
                .KIKAKU = CType(PI_dr("KIKAKU"), String).Trim()
                .SUNPOU_1 = CType(PI_dr("SUNPOU_1"), Decimal)
                .SUNPOU_2 = CType(PI_dr("SUNPOU_2"), Decimal)
                .SUNPOU_3 = CType(PI_dr("SUNPOU_3"), Decimal)
                .SUNPOU_4 = CType(PI_dr("SUNPOU_4"), Decimal)
                .KOUSA_1_P = CType(PI_dr("KOUSA_1_P"), Decimal)
                .KOUSA_1_N = CType(PI_dr("KOUSA_1_N"), Decimal)
                .KOUSA_2_P = CType(PI_dr("KOUSA_2_P"), Decimal)
                .KOUSA_2_N = CType(PI_dr("KOUSA_2_N"), Decimal)
                .KOUSA_3_P = CType(PI_dr("KOUSA_3_P"), Decimal)
                .KOUSA_3_N = CType(PI_dr("KOUSA_3_N"), Decimal)
                .KOUSA_4_P = CType(PI_dr("KOUSA_4_P"), Decimal)
                .KOUSA_4_N = CType(PI_dr("KOUSA_4_N"), Decimal)
                .HIN_SYU_CD = CType(PI_dr("HIN_SYU_CD"), String).Trim()
                .KOUSEIHIN_FL = CType(PI_dr("KOUSEIHIN_FL"), FKDef.genmKanseihinFl)
                .SET_OYAKO_FL = CType(PI_dr("SET_OYAKO_FL"), FKDef.genmSetOyakoFl)
                .KAZEI_CD = CType(PI_dr("KAZEI_CD"), String).Trim()
                .ZEIRIT = CType(PI_dr("ZEIRIT"), Integer)
                .CUT_KBN = CType(PI_dr("CUT_KBN"), FKDef.genmCutTnkKbn)
                .TANKA_KBN = CType(PI_dr("TANKA_KBN"), String).Trim()
                .G_TANKA_KBN = CType(PI_dr("G_TANKA_KBN"), String).Trim()
                .TANI_JUR = CType(PI_dr("TANI_JUR"), Decimal)
                .SUR = CType(PI_dr("SUR"), Decimal)
                .JYU_NAGASA = CType(PI_dr("JYU_NAGASA"), Decimal)
                .INSU = CType(PI_dr("INSU"), Decimal)
                .SUR_TANI_NM = CType(PI_dr("SUR_TANI_NM"), String).Trim()
                .JUR = CType(PI_dr("JUR"), Decimal)
                .TANKA = CType(PI_dr("TANKA"), Decimal)
                .KIN = CType(PI_dr("KIN"), Decimal)
                .ZEIOFF = CType(PI_dr("ZEIOFF"), Decimal)
                .ZEI = CType(PI_dr("ZEI"), Decimal)
                .IKKATUZEI = CType(PI_dr("IKKATUZEI"), Decimal)
                .GENTANKA = CType(PI_dr("GENTANKA"), Decimal)
                .GENKA = CType(PI_dr("GENKA"), Decimal)
                .GEN_ZEIOFF = CType(PI_dr("GEN_ZEIOFF"), Decimal)
                .GEN_ZEI = CType(PI_dr("GEN_ZEI"), Decimal)
                .NOUKI_YMD = CType(PI_dr("Bd_NOUKI_YMD"), String).Trim()
                .BIKOU = CType(PI_dr("BIKOU"), String).Trim()
                .SIRSK_CD = CType(PI_dr("SIRSK_CD"), String).Trim()
                .HDATA_NO = CType(PI_dr("HDATA_NO"), Integer)
                .HTU_NO = CType(PI_dr("HTU_NO"), String).Trim()
                .CHECK_MK = CType(PI_dr("CHECK_MK"), Integer)
                .CHOKUSO_FL = CType(PI_dr("CHOKUSO_FL"), Integer)
                ' The detail timestamps use the same invariant yyyy/MM/dd HH:mm:ss text format as
                ' the header.
                .TRK_YMD = CType(PI_dr("Bd_TRK_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                .MNT_YMD = CType(PI_dr("Bd_MNT_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                .CHG_YMD = CType(PI_dr("Bd_CHG_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                .INPMAN = CType(PI_dr("Bd_INPMAN"), String).Trim()
                .CNTER = CType(PI_dr("Bd_CNTER"), Integer)
                ' This value is not read from the row and always starts at 0, so code that depends
                ' on it must assign it later.
                .MMEI_SEQ_for_JyuSumiFlUpd = 0
                .DENKU_RM = CType(PI_dr("DENKU_RM"), String).Trim()
                .SOUKO_RM = CType(PI_dr("SOUKO_RM"), String).Trim()
                .Sou_JIGYOU_CD = CType(PI_dr("Sou_JIGYOU_CD"), String).Trim()
                .HIN_SYU_RM = CType(PI_dr("HIN_SYU_RM"), String).Trim()
                .HIN_SYU_BNR = CType(PI_dr("HIN_SYU_BNR"), FKDef.genmHinSyuBnr)
                .KAZEI_RM = CType(PI_dr("KAZEI_RM"), String).Trim()
                .SIRSK_RM = CType(PI_dr("SIRSK_RM"), String).Trim()

                ' The Syukka totals are copied exactly as the query computed them; they are not
                ' checked or recomputed here.
                .SyukkaCnt = CType(PI_dr("SyukkaCnt"), Integer)
                .SyukkaInsu = CType(PI_dr("SyukkaInsu"), Decimal)
                .SyukkaJur = CType(PI_dr("SyukkaJur"), Decimal)
                .SyukkaNagasa = CType(PI_dr("SyukkaNagasa"), Decimal)
                .SyukkaKin = CType(PI_dr("SyukkaKin"), Decimal)

                ' The Relay counts are likewise taken straight from the row.
                .RelaySirMeiCnt = CType(PI_dr("RelaySirMeiCnt"), Integer)
                .RelayCutMeiCnt = CType(PI_dr("RelayCutMeiCnt"), Integer)
                .RelayPrdMeiCnt = CType(PI_dr("RelayPrdMeiCnt"), Integer)
                .RelayMacMeiCnt = CType(PI_dr("RelayMacMeiCnt"), Integer)

                .Hin_JIGYOU_CD = CType(PI_dr("Hin_JIGYOU_CD"), String).Trim()
                .Hin_JUR_HSU_FL = CType(PI_dr("Hin_JUR_HSU_FL"), FKDef.genmJurHsuFl)
                .Hin_LOT_FL = CType(PI_dr("Hin_LOT_FL"), FKDef.genmLotFl)
                .Hin_KAZEI_URICD = CType(PI_dr("Hin_KAZEI_URICD"), String).Trim()
                .Hin_KAZEI_SIRCD = CType(PI_dr("Hin_KAZEI_SIRCD"), String).Trim()
                .Hin_SUR_HGEN_TNK_NUKI = CType(PI_dr("Hin_SUR_HGEN_TNK_NUKI"), Decimal)
                .Hin_JUR_HGEN_TNK_NUKI = CType(PI_dr("Hin_JUR_HGEN_TNK_NUKI"), Decimal)
                .Hin_SUR_ZAI_TNK = CType(PI_dr("Hin_SUR_ZAI_TNK"), Decimal)
                .Hin_JUR_ZAI_TNK = CType(PI_dr("Hin_JUR_ZAI_TNK"), Decimal)
                .Hin_LEAD_TIME = CType(PI_dr("Hin_LEAD_TIME"), Integer)
                .Hin_ZAIKO_YOUHI = CType(PI_dr("Hin_ZAIKO_YOUHI"), FKDef.genmZaikoYouhi)
                .Hin_GENKA_HOU = CType(PI_dr("Hin_GENKA_HOU"), FKDef.genmGenkaHou)
                .Hin_SUR_KANRI_KBN = CType(PI_dr("Hin_SUR_KANRI_KBN"), FKDef.genmSurKanriKbn)
                .Hin_KNG_HSU_FL = CType(PI_dr("Hin_KNG_HSU_FL"), FKDef.genmKngHsuFl)
                .Hin_KOUSYU_CD = CType(PI_dr("Hin_KOUSYU_CD"), String).Trim()
                .Hin_KEIJOU_CD = CType(PI_dr("Hin_KEIJOU_CD"), String).Trim()
                .Hin_SUNPOU_1 = CType(PI_dr("Hin_SUNPOU_1"), Decimal)
                .Hin_SUNPOU_2 = CType(PI_dr("Hin_SUNPOU_2"), Decimal)
                .Hin_SUNPOU_3 = CType(PI_dr("Hin_SUNPOU_3"), Decimal)
                .Hin_SUNPOU_4 = CType(PI_dr("Hin_SUNPOU_4"), Decimal)
                .Hin_G_TANKA_KBN = CType(PI_dr("Hin_G_TANKA_KBN"), String).Trim()

                ' This flag and the ratios below come from the same row, so the query must supply
                ' them for each detail.
                .Kei_JUR_KEI_FL = CType(PI_dr("Kei_JUR_KEI_FL"), FKDef.genmJurKeiFl)

                .Hin_TANI_JUR = CType(PI_dr("Hin_TANI_JUR"), Decimal)
                .Kou_HIJYU = CType(PI_dr("Kou_HIJYU"), Decimal)
                .Hyo_METUKE = CType(PI_dr("Hyo_METUKE"), Decimal)
            End With
            '出荷情報Listを作る場合
            If (PO_SyukkaInfo IsNot Nothing) Then
                With typSyukkaInfo
                    .Initialize()
                    ' JDATA_NO comes from the PI_JDataNo argument, not from the row. A caller that
                    ' omits it gets 0.
                    .JDATA_NO = PI_JDataNo
                    .JMEI_SEQ = CType(PI_dr("JMEI_SEQ"), Integer)
                    ' The ordered quantities and shipped totals are read again from the row
                    ' columns that also filled typBd.INSU, JUR, SyukkaInsu and SyukkaJur, so the
                    ' two structures agree.
                    .JYU_INSU = CType(PI_dr("INSU"), Decimal)
                    .JYU_JUR = CType(PI_dr("JUR"), Decimal)
                    .SyukkaInsu_Other = CType(PI_dr("SyukkaInsu"), Decimal)
                    .SyukkaJur_Other = CType(PI_dr("SyukkaJur"), Decimal)
                End With
                ' Entries are appended in call order, one for each detail row processed.
                PO_SyukkaInfo.Add(typSyukkaInfo)
            End If
            ' 読込データの採番JMEI_SEQの最大を追跡
            If .Max_JMEI_SEQ < typBd.JMEI_SEQ Then
                .Max_JMEI_SEQ = typBd.JMEI_SEQ
            End If

            ' The header's Bd list must already exist. Details are appended in the order the rows
            ' are passed in.
            .Bd.Add(typBd)
        End With
    End Sub

    '＜2020.03.12 ADD START

    '************************************************************************************************
    '機  能：複数の発注伝票を構造体から書込むメソッド

    '      : PI_HdList              I 発注受注ヘッダー伝票の情報を保持している構造体(Byref)
    '      : PI_MntYmd              I 更新日付
    '      : PI_CanCommit           I トランザクション制御する呼出元ならTrue
    '      : PO_ErrMsg              O エラーメッセージ
    '      : PO_SaiWrnMsg           O 警告メッセージ
    '************************************************************************************************
    Public Function WriteFromList(ByRef PI_HdList As List(Of CLS_D06_Jyu.gtypJyuHd),
                                PI_MntYmd As String,
                                PI_CanCommit As Boolean,
                                ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String) As Integer
        ' -255 is the result for every exit that sets no other code. That covers a failed begin or
        ' commit, an insert failure, an update or delete failure other than -150 or -100, and any
        ' exception.
        Dim intRetCD As Integer = -255

        Dim CmnRet As Integer
        Dim blnTransFlg As Boolean = False

        Try
            ' Only the error message is cleared here. PO_SaiWrnMsg is passed to InsertOneDenpyo as
            ' it arrived.
            PO_ErrMsg = ""

            ' A Nothing list and an empty list both return 0 before any transaction is started.
            If PI_HdList Is Nothing Then
                ' Listに伝票がない場合戻り値0
                intRetCD = 0
                Return intRetCD
            End If
            If PI_HdList.Count = 0 Then
                ' Listに伝票がない場合戻り値0
                intRetCD = 0
                Return intRetCD
            End If

            ' When PI_CanCommit is False, this method never begins, commits or rolls back, so the
            ' caller owns the transaction.
            If PI_CanCommit Then
                If CType(m_Com01.BeginTrans(), Com01Def.Com01Err) <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                ' The flag marks an open transaction, so Finally rolls it back on any path that
                ' leaves before a successful commit.
                blnTransFlg = True
            End If

            ' Headers are processed in list order, and the first failure stops the loop. Later
            ' entries are left untouched, and earlier ones are undone only if this method owns the
            ' transaction.
            For intsi As Integer = 0 To PI_HdList.Count - 1
                ' A KousinSiji value other than Add, Upd or Del matches no Case. That header is
                ' skipped and does not count as a failure.
                Dim KouSiji As CLS_D06_Jyu.enmKouSiji = PI_HdList(intsi).KousinSiji
                Select Case KouSiji
                    Case enmKouSiji.Add
                        CmnRet = InsertOneDenpyo(PI_HdList(intsi), PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg, False)
                        ' An insert failure leaves intRetCD at -255 rather than returning the
                        ' insert's own code, unlike the update and delete branches.
                        If CmnRet <> CInt(Com01Def.Com01Err.Ok) Then
                            Exit Try
                        End If
                    Case enmKouSiji.Upd
                        CmnRet = UpdateOneDenpyo(PI_HdList(intsi), PI_MntYmd, False, PO_ErrMsg)
                        ' Of the update codes, only -150 and -100 are passed back to the caller;
                        ' any other non-Ok code becomes -255.
                        If CmnRet = -150 OrElse
                        CmnRet = -100 Then
                            intRetCD = CmnRet
                            Exit Try
                        ElseIf CmnRet <> CInt(Com01Def.Com01Err.Ok) Then
                            Exit Try
                        End If
                    Case enmKouSiji.Del
                        CmnRet = DeleteOneDenpyo(PI_HdList(intsi), PI_MntYmd, False, PO_ErrMsg, False)
                        ' The delete branch follows the same rule: -150 and -100 are returned as
                        ' they are, and other failures give -255.
                        If CmnRet = -150 OrElse
                        CmnRet = -100 Then
                            intRetCD = CmnRet
                            Exit Try
                        ElseIf CmnRet <> CInt(Com01Def.Com01Err.Ok) Then
                            Exit Try
                        End If
                End Select

            Next
            ' The commit is reached only after every header in the list has returned Ok.
            If PI_CanCommit Then
                If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションのコミットに失敗しました。"
                    Exit Try
                End If
                ' The flag is cleared right after a successful Commit so the Finally block does not roll back
                ' work that is already committed.
                blnTransFlg = False
            End If
            ' Ok is set only here, after the loop and the optional commit have both succeeded.
            intRetCD = CInt(Com01Def.Com01Err.Ok)

        Catch ex As Exception
            ' The StackTrace is created inside this method, so frame 0 is WriteFromList itself.
            ' The message names this class and method rather than the place that threw, and it
            ' replaces any earlier error text.
            Dim objTrace As New System.Diagnostics.StackTrace
            Dim objFrame As System.Diagnostics.StackFrame
            objFrame = objTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & objFrame.GetMethod.ReflectedType.ToString & vbCrLf _
                        & objFrame.GetMethod.Name
        Finally
            'トランザクション制御をココでやる場合
            If PI_CanCommit Then
                ' The rollback runs after an error exit, an exception or a failed commit, as long
                ' as this method began the transaction. Its return value is ignored.
                If blnTransFlg Then
                    Call m_Com01.RollBack()
                    blnTransFlg = False
                End If
            End If
        End Try
        ' Callers get 0 for an empty list, the Ok code on success, -150 or -100 passed up from
        ' update or delete, and -255 otherwise.
        Return intRetCD
    End Function
    '＞2020.03.12 ADD END


End Class
