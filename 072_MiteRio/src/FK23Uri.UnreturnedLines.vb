' Builds one sales detail line for a shipment that has not been returned yet. Order and item
' fields are copied from the shipment record, then the billing period, month and day counts, idle
' and guarantee day adjustments, amount, cost and tax are worked out. Lump-sum rental categories
' get a period but every count and amount is zeroed. Other categories run period, elapsed days,
' idle deduction, guarantee split and then the amount calculations, in that order, because each
' step narrows the counts the next one uses. New lines of non-lump categories also get an attached
' basic-charge line. The result and any error text come back through ByRef parameters, with 0 for
' success and -255 otherwise.
Imports LornefenCommon.FKCom

Partial Public Module FK23Uri

    '******************************************************************************
    '　処理概要　：　出荷データ未返品データ作成一括版（伊勢崎兼用）
    '　引　数　　：　I/O FK23SyukkaData()：出荷データ　
    '　　　　　　：　I/O FK23UriHdBd()：売上データ
    '　戻り値　　：　0:正常
    '　　　　　　：　-255:エラー
    '******************************************************************************
    Private Function SetUriBdStruct_MiHen(ByRef PI_SyukkaData As gtypSyukkaData,
                                          ByRef PI_UriHd As CLS_D11_Uri.gtypUriHd,
                                          ByRef PO_UriBd As CLS_D11_Uri.gtypUriBd,
                                          ByRef PO_ErrMsg As String) As Integer

        ' The failure code is set first, so every Exit Function below and the Catch block return
        ' -255 without assigning it again; only the final Return 0 reports success.
        SetUriBdStruct_MiHen = -255

        'リース契約（建設）明細行取得用変数
        Dim wRtn As Integer
        ' Receives the order's basic sub-line, which is read only for new, non-lump lines near the
        ' end of the function.
        Dim wUriBd2 As New CLS_D11_Uri.gtypUriBd2

        '当月が精算月等で事前請求済かどうか？
        Dim wTokSK_Kessan As Boolean = False
        ' The five Decimal counters below are written only in the guarantee branch for the two
        ' daily-rental categories. In every other path, HOSYO_NISSU and HOSYO_TEKIYOU_NISSU are
        ' stored as 0.
        Dim wSeikyu_Nissu As Decimal = 0
        Dim wKadou_Nissu As Decimal = 0
        Dim wHoy_Nissu As Decimal = 0
        Dim wGEN_HOSYO_TEKIYOU_NISSU As Decimal = 0
        Dim wGEN_HOSYO_NISSU As Decimal = 0

        Try

            PO_ErrMsg = ""
            ' Clears the output structure first, so any field not assigned below keeps its
            ' initialized value rather than data from an earlier line.
            PO_UriBd.Initialize()

            '#定数
            '伝区
            Select Case PI_UriHd.GENKAKE_FL
                ' Cash headers get slip code "520" and every other settlement flag gets "510".
                ' This code is passed to each amount calculation below.
                Case genmGenKakeFl.Cash
                    PO_UriBd.DENKU_CD = "520"
                Case Else
                    PO_UriBd.DENKU_CD = "510"
            End Select
            PO_UriBd.JDATA_NO = PI_SyukkaData.JDATA_NO
            PO_UriBd.JYU_NO = PI_SyukkaData.JYU_NO
            PO_UriBd.CNTER_Jyu = PI_SyukkaData.JyuHd.CNTER
            PO_UriBd.JMEI_SEQ = PI_SyukkaData.JMEI_SEQ
            PO_UriBd.JLINE_NO = PI_SyukkaData.JyuBd.LINE_NO
            PO_UriBd.SYUKKA_DATA_NO = PI_SyukkaData.SYUKKA_DATA_NO
            PO_UriBd.HENK_YMD = ""
            PO_UriBd.KEIZOKU_FL = PI_UriHd.KEIZOKU_FL '0:新規登録、1:継続
            PO_UriBd.SOUKO_CD = ""
            '品
            PO_UriBd.HIN_CD = PI_SyukkaData.HIN_CD
            PO_UriBd.HIN_NM1 = PI_SyukkaData.HIN_NM1
            PO_UriBd.KIKAKU = PI_SyukkaData.KIKAKU
            PO_UriBd.HIN_SYU_CD = PI_SyukkaData.HIN_SYU_CD
            PO_UriBd.HIN_SYU_BNR = PI_SyukkaData.HIN_SYU_BNR
            PO_UriBd.KAZEI_CD = PI_SyukkaData.JyuBd.KAZEI_CD
            ' The tax rate is looked up by the line's tax code and the header's slip date, so
            ' KAZEI_CD must be set before this call.
            PO_UriBd.ZEIRIT = FK14_GetZeirit(m_Kazei, PO_UriBd.KAZEI_CD, PI_UriHd.DEN_YMD)
            ' The quantity is the count still out as of this closing date, not the original
            ' shipped quantity.
            PO_UriBd.SUR = PI_SyukkaData.HenkZanSur_On_KonSimeYmd
            PO_UriBd.TANI_NM = PI_SyukkaData.JyuBd.TANI_NM
            ' For lump-sum rentals the period runs from the day after the previous closing
            ' (including interim or settlement closings) to this closing. Every count and money
            ' field is zeroed because lump-sum lines carry no daily charge.
            If PO_UriBd.HIN_SYU_BNR = genmHinSyuBnr.Rent_Ikkatu Or PO_UriBd.HIN_SYU_BNR = genmHinSyuBnr.Rent_HigimeIkkatu Then
                PO_UriBd.KIKAN_FROM = Com06_99toDD(PI_SyukkaData.Toksk.PreSimeYmd_with_ChuHonKet)
                PO_UriBd.KIKAN_FROM = ToYMDFormat(PO_UriBd.KIKAN_FROM, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                ' The previous closing date is reformatted with slashes so Com06_ToDate can parse
                ' it. One day is added, and the result is written back as yyyyMMdd with the
                ' invariant culture, so the text does not depend on the machine's locale.
                PO_UriBd.KIKAN_FROM = DateAdd(DateInterval.DayOfYear, 1, Com06_ToDate(PO_UriBd.KIKAN_FROM, Com06.DATESTR_TYPE.YMD)).ToString("yyyyMMdd", Globalization.DateTimeFormatInfo.InvariantInfo)
                PO_UriBd.KIKAN_TO = Com06_99toDD(PI_SyukkaData.Toksk.KonSimeYmd)
                '一括明細行は全レコード日数0にしておく
                PO_UriBd.TUKISU = 0
                PO_UriBd.NISSU = 0
                PO_UriBd.IDLE_NISSU = 0
                PO_UriBd.IDLE_NOBE_NISSU = 0
                PO_UriBd.TANKA = 0
                PO_UriBd.GENTANKA = 0
                PO_UriBd.KIN = 0
                PO_UriBd.GENKA = 0
                PO_UriBd.ZEIOFF = 0
                PO_UriBd.ZEI = 0
                PO_UriBd.IKKATUZEI = 0
                PO_UriBd.GEN_ZEIOFF = 0
                PO_UriBd.GEN_ZEI = 0

            Else
                Dim wOK As Boolean = True
                Dim wHosoKikan_From As String = ""
                Dim wHosoKikan_To As String = ""
                ' A new line starts on the shipment start date. A continuing line starts the day
                ' after the previous closing, using the same steps as the lump-sum branch.
                If PI_UriHd.KEIZOKU_FL = 0 Then
                    PO_UriBd.KIKAN_FROM = PI_SyukkaData.START_YMD
                Else
                    PO_UriBd.KIKAN_FROM = Com06_99toDD(PI_SyukkaData.Toksk.PreSimeYmd_with_ChuHonKet)
                    PO_UriBd.KIKAN_FROM = ToYMDFormat(PO_UriBd.KIKAN_FROM, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                    PO_UriBd.KIKAN_FROM = DateAdd(DateInterval.DayOfYear, 1, Com06_ToDate(PO_UriBd.KIKAN_FROM, Com06.DATESTR_TYPE.YMD)).ToString("yyyyMMdd", Globalization.DateTimeFormatInfo.InvariantInfo)
                End If
                PO_UriBd.KIKAN_TO = Com06_99toDD(PI_SyukkaData.Toksk.KonSimeYmd)
                PO_UriBd.TANKA = PI_SyukkaData.JyuBd.TANKA
                PO_UriBd.GENTANKA = PI_SyukkaData.JyuBd.GENTANKA
                ' Months and days are first counted over the full period. wKadou_Nissu gets the
                ' calendar day count, which the idle and guarantee steps below reduce or compare
                ' against.
                Call CalcNissu_UriSir(PO_UriBd.HIN_SYU_BNR, PO_UriBd.KIKAN_FROM, PO_UriBd.KIKAN_TO,
                                              PO_UriBd.TUKISU, PO_UriBd.NISSU, 0) '②
                Call Com06_CalcNobeNissu(PO_UriBd.KIKAN_FROM, PO_UriBd.KIKAN_TO, wKadou_Nissu) '②

                ' Idle periods are applied only when the module-level idle list has entries and
                ' the shipment's IDLE_VALID_FL is 0. When the list is empty, the idle fields keep
                ' their initialized values.
                If m_LstGenbaIdleKikan.Count > 0 Then
                    If PI_SyukkaData.IDLE_VALID_FL = 0 AndAlso wOK AndAlso
                            (PO_UriBd.HIN_SYU_BNR = genmHinSyuBnr.Rent_Higime Or PO_UriBd.HIN_SYU_BNR = genmHinSyuBnr.Rent_TukigimeHiwariNew Or PO_UriBd.HIN_SYU_BNR = genmHinSyuBnr.Rent_TukigimeOnly And Not wTokSK_Kessan) Then
                        'アイドル期間日数を計算
                        wRtn = FK23_CalcIdleNissu(PO_UriBd.KIKAN_FROM, PO_UriBd.KIKAN_TO, m_LstGenbaIdleKikan, PO_UriBd.HIN_SYU_BNR, PO_UriBd.IDLE_NISSU, PO_UriBd.IDLE_NOBE_NISSU, PO_ErrMsg)
                        ' A negative return from the idle calculation leaves the function with
                        ' -255 and the callee's message in PO_ErrMsg.
                        If wRtn < 0 Then
                            Exit Function
                        End If

                        '契約期間から、アイドル期間を引く
                        wKadou_Nissu -= PO_UriBd.IDLE_NISSU

                        ' The period is shortened to the remaining working days, counted from the
                        ' same start date. For example, 30 elapsed days minus 5 idle days leaves
                        ' 25, so the end becomes KIKAN_FROM + 24 and months and days are counted
                        ' again over it. If no working days remain, both counts are zeroed.
                        If wKadou_Nissu > 0 Then
                            wHosoKikan_From = PO_UriBd.KIKAN_FROM
                            wHosoKikan_To = Format(CDate(Com06_DayFmt(PO_UriBd.KIKAN_FROM)).AddDays(wKadou_Nissu - 1), "yyyyMMdd")
                            Call CalcNissu_UriSir(PO_UriBd.HIN_SYU_BNR, wHosoKikan_From, wHosoKikan_To,
                                                  PO_UriBd.TUKISU, PO_UriBd.NISSU, 0) '②
                        Else
                            PO_UriBd.NISSU = 0
                            PO_UriBd.TUKISU = 0
                        End If

                    Else
                        PO_UriBd.IDLE_NISSU = 0
                        PO_UriBd.IDLE_NOBE_NISSU = 0
                    End If
                End If

                ' For a continuing line, the guarantee days still unused are worked out over the
                ' span from shipment start to the day before this period. Idle periods are passed
                ' in too, and any nonzero return aborts. A new line uses the shipment's full
                ' guarantee days.
                If PO_UriBd.KEIZOKU_FL <> 0 Then
                    '継続の場合のみ、保証残日数を計算する
                    wHosoKikan_From = PI_SyukkaData.START_YMD
                    wHosoKikan_To = Format(CDate(Com06_DayFmt(PO_UriBd.KIKAN_FROM)).AddDays(-1), "yyyyMMdd")

                    wRtn = FK23_CalcHosyoZanNissu(wHosoKikan_From, wHosoKikan_To, PI_SyukkaData.IDLE_VALID_FL,
                                                  m_LstGenbaIdleKikan, PI_SyukkaData.HOSYO_NISSU, wHoy_Nissu, PO_ErrMsg)
                    If wRtn <> 0 Then
                        Exit Function
                    End If

                Else
                    wHoy_Nissu = PI_SyukkaData.HOSYO_NISSU

                End If

                ' These defaults are overwritten in both category branches. For any other
                ' category, the temporary range is not copied back, so the period set above
                ' stands.
                wHosoKikan_From = PO_UriBd.KIKAN_FROM
                wHosoKikan_To = PO_UriBd.KIKAN_TO

                '継続/新規共通

                Select Case PO_UriBd.HIN_SYU_BNR
                    Case genmHinSyuBnr.Rent_TukigimeOnly

                        wHosoKikan_From = PO_UriBd.KIKAN_FROM
                        wHosoKikan_To = PO_UriBd.KIKAN_TO

                        ' Month-end-only billing charges at most one month and never days.
                        If PO_UriBd.TUKISU > 0 Then PO_UriBd.TUKISU = 1
                        PO_UriBd.NISSU = 0

                        '事前請求した場合>今月1に限らない

                        Dim wSIME_YMD_with_Ket As String = Com06_DDto99(PI_SyukkaData.Toksk.PreSimeYmd_with_ChuHonKet)

                        Dim wSimeYmd As String
                        Dim wKet_Md0 As String
                        Dim wKet_Md1 As String

                        wSimeYmd = PI_SyukkaData.Toksk.SimeYmdChkArgs.SIME_YMD(1)
                        wKet_Md0 = PI_SyukkaData.Toksk.SimeYmdChkArgs.KET_MD(0)
                        wKet_Md1 = PI_SyukkaData.Toksk.SimeYmdChkArgs.KET_MD(1)

                        ' Substring(6, 2) takes the day and Substring(4, 4) takes the month-day of
                        ' the yyyyMMdd text.
                        If wSIME_YMD_with_Ket.Substring(6, 2) <> wSimeYmd Then

                            If wSIME_YMD_with_Ket.Substring(4, 4) = wKet_Md0 _
                                    OrElse wSIME_YMD_with_Ket.Substring(4, 4) = wKet_Md1 Then

                                wRtn = Read_D11_URI_HD_TokskKessan(PI_SyukkaData.SYUKKA_DATA_NO, wSIME_YMD_with_Ket, PO_ErrMsg)

                                If wRtn < 0 Then
                                    Exit Function
                                ElseIf wRtn = 0 Then
                                    '請求済データあり
                                    wTokSK_Kessan = True
                                    PO_UriBd.TANKA = 0
                                    PO_UriBd.GENTANKA = 0
                                End If
                            End If

                        End If

                        ' No month is charged if idle days used up the whole period.
                        If wKadou_Nissu <= 0 Then
                            PO_UriBd.TUKISU = 0
                        End If

                    Case genmHinSyuBnr.Rent_Higime, genmHinSyuBnr.Rent_TukigimeHiwariNew
                        ' Elapsed days are split against guarantee days. With flag Syu on a new
                        ' line, billed days = max(elapsed, guarantee), for example 10 elapsed and
                        ' 14 guaranteed bills 14. On a continuing line, billed days = elapsed
                        ' minus guarantee, floored at 0, for example 20 and 5 bill 15. With flag
                        ' Nyu, all elapsed days are billed. The applied guarantee is always
                        ' min(elapsed, guarantee). Any other flag value leaves billed days at 0.
                        If wHoy_Nissu <> 0 Then
                            Select Case PI_SyukkaData.Toksk.HOSYO_SEIQ_FL
                                Case genmHosyoSeqFl.Syu
                                    If PO_UriBd.KEIZOKU_FL = 0 Then
                                        wGEN_HOSYO_NISSU = wHoy_Nissu
                                        If wKadou_Nissu <= wHoy_Nissu Then
                                            wSeikyu_Nissu = wHoy_Nissu
                                            wGEN_HOSYO_TEKIYOU_NISSU = wKadou_Nissu
                                        Else
                                            wSeikyu_Nissu = wKadou_Nissu
                                            wGEN_HOSYO_TEKIYOU_NISSU = wHoy_Nissu
                                        End If
                                    Else
                                        wGEN_HOSYO_NISSU = 0
                                        If wKadou_Nissu <= wHoy_Nissu Then
                                            wSeikyu_Nissu = 0
                                            wGEN_HOSYO_TEKIYOU_NISSU = wKadou_Nissu
                                        Else
                                            wSeikyu_Nissu = wKadou_Nissu - wHoy_Nissu
                                            wGEN_HOSYO_TEKIYOU_NISSU = wHoy_Nissu
                                        End If
                                    End If
                                Case genmHosyoSeqFl.Nyu
                                    wSeikyu_Nissu = wKadou_Nissu
                                    wGEN_HOSYO_NISSU = 0
                                    If wKadou_Nissu <= wHoy_Nissu Then
                                        wGEN_HOSYO_TEKIYOU_NISSU = wKadou_Nissu
                                    Else
                                        wGEN_HOSYO_TEKIYOU_NISSU = wHoy_Nissu
                                    End If
                            End Select

                            If wSeikyu_Nissu > 0 Then
                                Select Case PI_SyukkaData.Toksk.HOSYO_SEIQ_FL
                                    Case genmHosyoSeqFl.Syu
                                        If PO_UriBd.KEIZOKU_FL = 0 Then
                                            wHosoKikan_From = PO_UriBd.KIKAN_FROM
                                            ' The billed span starts at KIKAN_FROM and runs for
                                            ' the billed days. On a new line with flag Syu this
                                            ' can reach past the closing date, for example to day
                                            ' 14 when only 10 days elapsed.
                                            wHosoKikan_To = Format(CDate(Com06_DayFmt(PO_UriBd.KIKAN_FROM)).AddDays(wSeikyu_Nissu - 1), "yyyyMMdd")
                                            Call CalcNissu_UriSir(PO_UriBd.HIN_SYU_BNR, wHosoKikan_From, wHosoKikan_To,
                                                              PO_UriBd.TUKISU, PO_UriBd.NISSU, 0) '②
                                        Else
                                            If wKadou_Nissu <= wHoy_Nissu Then
                                                wHosoKikan_From = ""
                                                wHosoKikan_To = ""
                                                PO_UriBd.TUKISU = 0
                                                PO_UriBd.NISSU = 0
                                            Else
                                                ' Months and days are counted over a span of the
                                                ' billed length. The stored period is then moved to
                                                ' start after the guarantee days and end at the
                                                ' closing date. For example, with 20 elapsed and 5
                                                ' guaranteed, 15 days are counted and the period
                                                ' becomes KIKAN_FROM + 5 through KIKAN_TO.
                                                wHosoKikan_From = PO_UriBd.KIKAN_FROM
                                                wHosoKikan_To = Format(CDate(Com06_DayFmt(PO_UriBd.KIKAN_FROM)).AddDays(wSeikyu_Nissu - 1), "yyyyMMdd")
                                                Call CalcNissu_UriSir(PO_UriBd.HIN_SYU_BNR, wHosoKikan_From, wHosoKikan_To,
                                                              PO_UriBd.TUKISU, PO_UriBd.NISSU, 0) '②

                                                wHosoKikan_From = Format(CDate(Com06_DayFmt(PO_UriBd.KIKAN_FROM)).AddDays(wHoy_Nissu), "yyyyMMdd")
                                                wHosoKikan_To = PO_UriBd.KIKAN_TO
                                            End If
                                        End If
                                    Case genmHosyoSeqFl.Nyu
                                        wHosoKikan_From = PO_UriBd.KIKAN_FROM
                                        wHosoKikan_To = Format(CDate(Com06_DayFmt(PO_UriBd.KIKAN_FROM)).AddDays(wSeikyu_Nissu - 1), "yyyyMMdd")
                                        Call CalcNissu_UriSir(PO_UriBd.HIN_SYU_BNR, wHosoKikan_From, wHosoKikan_To,
                                                   PO_UriBd.TUKISU, PO_UriBd.NISSU, 0) '②
                                End Select
                            Else
                                ' With nothing to bill, the period is blanked and both counts are
                                ' zeroed, so the amounts below come out from zero counts.
                                wHosoKikan_From = ""
                                wHosoKikan_To = ""
                                PO_UriBd.NISSU = 0
                                PO_UriBd.TUKISU = 0
                            End If

                            ' Only in this branch is the line's period replaced by the billed
                            ' range worked out above.
                            PO_UriBd.KIKAN_FROM = wHosoKikan_From
                            PO_UriBd.KIKAN_TO = wHosoKikan_To
                        End If
                End Select

                PO_UriBd.KADOU_NISSU = wKadou_Nissu
                PO_UriBd.HOSYO_TEKIYOU_NISSU = wGEN_HOSYO_TEKIYOU_NISSU
                PO_UriBd.HOSYO_NISSU = wGEN_HOSYO_NISSU

                ' Amount and cost come from quantity, unit price, months and days, using the
                ' header's rounding flag. Tax is then computed on each result with the header's
                ' tax handling and rounding flags.
                Call AutoCalc_Kin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, PO_UriBd.SUR, PO_UriBd.TANKA,
                                  PO_UriBd.TUKISU, PO_UriBd.NISSU,
                                  PI_UriHd.M32_KNG_HSU_FL, PO_UriBd.KIN, False, "エラー表示する")
                Call AutoCalc_Genka(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, PO_UriBd.SUR, PO_UriBd.GENTANKA,
                                    PO_UriBd.TUKISU, PO_UriBd.NISSU, PO_UriBd.GENKA, False, "エラー表示する")
                Call AutoCalc_LineZei(PO_UriBd.KIN, PI_UriHd.TAX_PROC_FL,
                                      PI_UriHd.M32_TAX_HSU_FL, PO_UriBd.ZEIRIT, PO_UriBd.ZEIOFF, PO_UriBd.ZEI, "エラー表示する")

                ' Only the GyoSoto tax mode copies the line tax into IKKATUZEI. Every other mode
                ' stores 0.
                If PI_UriHd.TAX_PROC_FL = genmTaxProcFl.GyoSoto Then
                    PO_UriBd.IKKATUZEI = PO_UriBd.ZEI
                Else
                    PO_UriBd.IKKATUZEI = 0
                End If

                Call AutoCalc_LineZei(PO_UriBd.GENKA, PI_UriHd.TAX_PROC_FL,
                                      PI_UriHd.M32_TAX_HSU_FL, PO_UriBd.ZEIRIT, PO_UriBd.GEN_ZEIOFF, PO_UriBd.GEN_ZEI, "エラー表示する")


            End If

            PO_UriBd.HAIT_KBN = PI_SyukkaData.JyuBd.HAIT_KBN
            PO_UriBd.BIKOU = PI_SyukkaData.JyuBd.BIKOU
            ' When the month was found already billed at settlement, the order's remark is
            ' replaced by a fixed constant.
            If wTokSK_Kessan Then
                PO_UriBd.BIKOU = C_BIKOU_SUMI_TOKSK_KESSAN
            End If
            PO_UriBd.SIRSK_CD = PI_SyukkaData.JyuBd.SIRSK_CD
            PO_UriBd.CHECK_MK = PI_SyukkaData.JyuBd.CHECK_MK

            '最終行の情報
            PO_UriBd.INPMAN = gstrInpMan
            PO_UriBd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add

            ' The basic-charge line is built only for non-lump categories, and only for new lines
            ' (KEIZOKU_FL = 0). Continuing lines leave KihonLine as initialized.
            If (PO_UriBd.HIN_SYU_BNR = genmHinSyuBnr.Rent_Ikkatu Or PO_UriBd.HIN_SYU_BNR = genmHinSyuBnr.Rent_HigimeIkkatu) = False Then

                'リース契約（建設）明細行取得

                Call wUriBd2.Initialize()

                '月継続　基本行存在チェック
                If PO_UriBd.KEIZOKU_FL = 0 Then

                    'リース契約（建設）明細　月継続
                    wRtn = Read_D07_JYU_BD_SubLine(PO_UriBd.JDATA_NO, PO_UriBd.JMEI_SEQ,
                                       genmGyoSyuFl.KihonLine,
                                       wUriBd2, PO_ErrMsg)

                    ' A negative read result aborts with -255. Other results fall through, and
                    ' ExistLine decides the price source.
                    If wRtn < 0 Then
                        Exit Function
                    End If

                    PO_UriBd.KihonLine.KAZEI_CD = PO_UriBd.KAZEI_CD
                    PO_UriBd.KihonLine.ZEIRIT = PO_UriBd.ZEIRIT

                    ' If the order has a basic sub-line, its sale and cost unit prices are used.
                    ' Otherwise the sale price comes from the shipment's M52_HURI_TNK_NUKI_KIHON
                    ' value and cost is 0. Both prices are zeroed when the month was already
                    ' billed at settlement.
                    If wUriBd2.ExistLine Then
                        '基本行金額計算
                        PO_UriBd.KihonLine.TANKA = wUriBd2.TANKA
                        If wTokSK_Kessan Then PO_UriBd.KihonLine.TANKA = 0
                        Call AutoCalc_KihonKin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, PO_UriBd.SUR, PO_UriBd.KihonLine.TANKA,
                                               PI_UriHd.M32_KNG_HSU_FL, PO_UriBd.KihonLine.KIN, "エラー表示する")
                        PO_UriBd.KihonLine.GENTANKA = wUriBd2.GENTANKA
                        If wTokSK_Kessan Then PO_UriBd.KihonLine.GENTANKA = 0
                        Call AutoCalc_KihonKin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, PO_UriBd.SUR, PO_UriBd.KihonLine.GENTANKA,
                                               PI_UriHd.M32_KNG_HSU_FL, PO_UriBd.KihonLine.GENKA, "エラー表示する")
                    Else
                        PO_UriBd.KihonLine.TANKA = PI_SyukkaData.M52_HURI_TNK_NUKI_KIHON
                        If wTokSK_Kessan Then PO_UriBd.KihonLine.TANKA = 0
                        Call AutoCalc_KihonKin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, PO_UriBd.SUR, PO_UriBd.KihonLine.TANKA,
                                               PI_UriHd.M32_KNG_HSU_FL, PO_UriBd.KihonLine.KIN, "エラー表示する")
                        PO_UriBd.KihonLine.GENTANKA = 0
                        PO_UriBd.KihonLine.GENKA = 0

                    End If

                    '消費税
                    Call AutoCalc_LineZei(PO_UriBd.KihonLine.KIN, PI_UriHd.TAX_PROC_FL,
                                          PI_UriHd.M32_TAX_HSU_FL, PO_UriBd.KihonLine.ZEIRIT, PO_UriBd.KihonLine.ZEIOFF, PO_UriBd.KihonLine.ZEI, "エラー表示する")
                    ' The basic line follows the same rule as the main line: IKKATUZEI holds the
                    ' tax only in GyoSoto mode.
                    If PI_UriHd.TAX_PROC_FL = genmTaxProcFl.GyoSoto Then
                        PO_UriBd.KihonLine.IKKATUZEI = PO_UriBd.KihonLine.ZEI
                    Else
                        PO_UriBd.KihonLine.IKKATUZEI = 0
                    End If

                    Call AutoCalc_LineZei(PO_UriBd.KihonLine.GENKA, PI_UriHd.TAX_PROC_FL,
                                          PI_UriHd.M32_TAX_HSU_FL, PO_UriBd.KihonLine.ZEIRIT, PO_UriBd.KihonLine.GEN_ZEIOFF, PO_UriBd.KihonLine.GEN_ZEI, "エラー表示する")

                    ' CNTER -1 and the Add instruction mark the basic line as a new record to
                    ' insert, like the main line.
                    PO_UriBd.KihonLine.CNTER = -1
                    PO_UriBd.KihonLine.KousinSiji = CLS_D11_Uri.enmKouSiji.Add

                End If

            End If

            Return 0

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is this function, so the message gives the exception
            ' text, the declaring type and the method name. The return value stays -255.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                      & sf.GetMethod().ReflectedType.ToString & vbNewLine _
                      & sf.GetMethod().Name

        End Try

    End Function

End Module
