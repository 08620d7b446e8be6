' Builds one rental billing detail line from a conversion record and appends nothing itself: the
' caller receives the filled PO_UriBd. It first finds this billing closing date and, for non
' per-transaction customers, the previous closing date, then copies keys and item data and derives
' the billing period. For non lump-sum item classes it counts months and days, subtracts site idle
' days, applies remaining guarantee days according to the customer's guarantee billing flag, and
' calls the FK23Uri calculators for amount, cost and line tax. For lines not billed continuously
' it also fills the base line from the order sub-line. It returns 0 on success and -255 on any
' failure, with the reason in PO_ErrMsg.
Imports CASTCommon
Imports CASTCommon.Com06

Partial Public Class FRM_D53_001
    Inherits FRM_COM01_001

#Region "定数定義"

#End Region

#Region "請求計算："
    ''' <summary>
    ''' FK23_請求_請求データセット作成(共通クラス)
    ''' </summary>
    ''' <param name="PI_HenkData">変換データ</param>
    ''' <param name="PI_LstGenbaIdleKikan">現場アイドル期間一覧</param>
    ''' <param name="PI_UriHd">請求ヘッダ</param>
    ''' <param name="PO_UriBd">請求明細</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>INTEGER 0:正常　-255:エラー</returns>
    ''' <remarks></remarks>
    Private Function SetUriBdStruct_Rental(ByVal PI_HenkData As CLS_D13_Henk.gtypHenkyak,
                                   ByVal PI_LstGenbaIdleKikan As List(Of CLS_M35_GenbaIdleKikan.gtypGenbaIdleKikan),
                                   ByRef PI_UriHd As CLS_D11_Uri.gtypUriHd,
                                   ByRef PO_UriBd As CLS_D11_Uri.gtypUriBd,
                                   ByRef PO_ErrMsg As String) As Integer

        ' Only the final step sets 0, so every Exit Try and every caught exception returns -255,
        ' and PO_UriBd may then be partly filled.
        Dim RtnCode As Integer = -255
        Dim iRet As Integer
        ' These day counts stay 0 unless the daily or monthly pro-rata guarantee branch sets them.
        ' They are copied into KADOU_NISSU, HOSYO_TEKIYOU_NISSU and HOSYO_NISSU after the
        ' item-class Select.
        Dim decTouHosyoNissu As Decimal = 0
        Dim decKadouNissu As Decimal = 0
        Dim decHosyoZan As Decimal = 0
        Dim decHosyoTekiyouNissu As Decimal = 0
        Dim decHosyoNissu As Decimal = 0
        ' Set only in the monthly-only, continued-billing branch when a settlement-date header
        ' already exists. It later zeroes prices and replaces the remark.
        Dim bTokSKKessanKaisu As Boolean = False

        Try
            PO_ErrMsg = ""
            Dim sIme_YMD As String = ""
            Dim sPreSime_YMD As String = ""


            ' Per-transaction customers use the end date as the closing date. Others get it from
            ' CalcKonSimeYmd, which leaves its own message in PO_ErrMsg on failure.
            If g_Toksk.SIME_TYPE = FKDef.genmSimeType.Tudo Then
                sIme_YMD = Com06_DDto99(PI_HenkData.END_YMD)
            Else
                '締日取得
                iRet = CalcKonSimeYmd(PI_HenkData.END_YMD, sIme_YMD, PO_ErrMsg)
                If iRet <> 0 Then
                    Exit Try
                End If
            End If

            '前回請求締日取得
            If g_Toksk.SIME_TYPE <> FKDef.genmSimeType.Tudo Then
                ' The previous closing date is needed only for cycle billing. For per-transaction
                ' customers sPreSime_YMD stays empty, and later checks rely on that.
                iRet = FK23Uri.Calc_PreSimeYmd(sIme_YMD, g_Toksk.SIME_YMD1, g_Toksk.CHUKET_MD, g_Toksk.HONKET_MD, True, sPreSime_YMD, PO_ErrMsg)
                If iRet <> 0 Then
                    ' The callee's message is kept after a fixed prefix so the caller sees both.
                    PO_ErrMsg = "前回請求締日の算出に失敗しました。" & vbCrLf & vbCrLf & PO_ErrMsg
                    Exit Try
                End If
            End If

            '原価は請求ヘッダの原価科目フラグにより計上・未計上が決まるため
            '共通処理は基本請求残が計上の場合に、請求データと同じ内容で原価データを作成します。
            '請求データと原価データをセットするのは同じため、
            'ここでは請求用の項目に全項目セットします。

            With PO_UriBd
                .Initialize()              '初期化

                ' Numbering follows the header's current line count, so 3 existing lines gives 4.
                ' The caller must add this line to PI_UriHd.Bd before building the next one, or
                ' both get the same number.
                .MEI_SEQ = PI_UriHd.Bd.Count + 1
                .LINE_NO = .MEI_SEQ

                ' Cash headers get slip class 520 and every other payment flag gets 510. This code
                ' is passed to all amount and tax calculators below.
                Select Case PI_UriHd.GENKAKE_FL
                    Case FKDef.genmGenKakeFl.Cash '現金
                        .DENKU_CD = "520"
                    Case Else '掛
                        .DENKU_CD = "510"
                End Select

                .JDATA_NO = PI_HenkData.JDATA_NO
                .JYU_NO = PI_HenkData.JYU_NO

                .CNTER_Jyu = PI_HenkData.D08_Syukka.JyuHd.CNTER
                .JMEI_SEQ = PI_HenkData.JMEI_SEQ
                .JLINE_NO = PI_HenkData.D08_Syukka.JyuBd.LINE_NO

                .SYUKKA_DATA_NO = PI_HenkData.SYUKKA_DATA_NO    '出荷データ№格納
                .HENK_DATA_NO = PI_HenkData.UniqueKey
                .HENK_YMD = PI_HenkData.HENK_YMD
                .KENSYU_MEI_SEQ = PI_HenkData.KENSYU_MEI_SEQ


                .KEIZOKU_FL = PI_UriHd.KEIZOKU_FL

                .SEIBI_FL = FKDef.genmSeibiFl.Normal 'ジャンルで作成されるので「0」固定


                .SOUKO_CD = PI_HenkData.SOUKO_CD
                .HIN_CD = PI_HenkData.D08_Syukka.HIN_CD
                .HIN_NM1 = PI_HenkData.D08_Syukka.HIN_NM1
                .KIKAKU = PI_HenkData.D08_Syukka.KIKAKU

                .HIN_SYU_CD = PI_HenkData.D08_Syukka.HIN_SYU_CD
                .HIN_SYU_RM = PI_HenkData.D08_Syukka.M62_HIN_SYU_RM '品種略名
                .HIN_SYU_BNR = PI_HenkData.D08_Syukka.M62_HIN_SYU_BNR '品種分類
                .KAZEI_CD = PI_HenkData.D08_Syukka.JyuBd.KAZEI_CD
                ' The tax rate is looked up by the slip date of the header, not by the billing
                ' period.
                .ZEIRIT = MDL_FK14.FK14_GetZeirit(MDL_Main.g_Kazei, .KAZEI_CD, PI_UriHd.DEN_YMD)

                'Ｄ５１「受注明細」の受注数-出荷済数 + 変換数をセットする
                .SUR = PI_HenkData.HENK_SUR

                '単位略名
                .TANI_NM = PI_HenkData.D08_Syukka.JyuBd.TANI_NM

                'Ｄ５１「受注明細」の出荷締め期間(自）の翌日以降とする
                '請求期間(自)
                If g_Toksk.SIME_TYPE = FKDef.genmSimeType.Tudo Then
                    .KIKAN_FROM = PI_HenkData.D08_Syukka.START_YMD
                Else
                    ' This is a text comparison, so it follows date order only when both values
                    ' use the same fixed-width digit layout. A start on or before the previous
                    ' closing date is moved to the day after it, so days already billed are not
                    ' billed again.
                    If PI_HenkData.D08_Syukka.START_YMD <= sPreSime_YMD Then
                        .KIKAN_FROM = Com06_99toDD(sPreSime_YMD)
                        .KIKAN_FROM = Com06.ToYMDFormat(.KIKAN_FROM, Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                        ' The previous closing date is converted to a slash date, parsed, moved
                        ' forward one day and written back as yyyyMMdd with invariant culture.
                        .KIKAN_FROM = DateAdd(Microsoft.VisualBasic.DateInterval.DayOfYear, 1, Com06.Com06_ToDate(.KIKAN_FROM, Com06.DATESTR_TYPE.YMD)).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                    Else
                        .KIKAN_FROM = PI_HenkData.D08_Syukka.START_YMD
                    End If
                End If
                '請求期間(至)
                .KIKAN_TO = PI_HenkData.END_YMD

                '単価
                .TANKA = PI_HenkData.D08_Syukka.TANKA
                .GENTANKA = PI_HenkData.D08_Syukka.GENTANKA

                ' Working span for the count calculations; the idle and guarantee steps narrow it
                ' without touching KIKAN_FROM/KIKAN_TO until the guarantee branch writes it back.
                Dim sArgStartYmd As String = .KIKAN_FROM
                Dim sArgEndYmd As String = .KIKAN_TO

                ' Lump-sum classes carry quantity and period but zero counts, prices, amounts and
                ' taxes. The base-line block further down skips them too.
                If (.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_Ikkatu _
                            OrElse .HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_HigimeIkkatu) Then
                    '一括、秒日一括区分

                    .TUKISU = 0
                    .NISSU = 0
                    .TANKA = 0
                    .GENTANKA = 0
                    .KIN = 0
                    .GENKA = 0
                    .ZEIOFF = 0
                    .ZEI = 0
                    .IKKATUZEI = 0
                    .GEN_ZEIOFF = 0
                    .GEN_ZEI = 0
                    .IDLE_NISSU = 0
                    .IDLE_NOBE_NISSU = 0
                Else
                    Dim bIdleKeisan As Boolean = True

                    ' Months and days are first counted over the whole period, and the idle and
                    ' guarantee steps may recount them. decKadouNissu is the day span from
                    ' Com06_CalcNobeNissu.
                    CalcNissu_UriSir(.HIN_SYU_BNR, .KIKAN_FROM, .KIKAN_TO, .TUKISU, .NISSU, 0)

                    '日数算出
                    Com06.Com06_CalcNobeNissu(.KIKAN_FROM, .KIKAN_TO, decKadouNissu)

                    'アイドル期間の設定あり
                    If PI_LstGenbaIdleKikan.Count > 0 Then
                        ' And binds tighter than Or here, so the settlement flag restricts only
                        ' the monthly-only class. Daily and new monthly pro-rata classes pass on
                        ' the idle flag alone.
                        If PI_HenkData.D08_Syukka.IDLE_VALID_FL = 0 AndAlso bIdleKeisan = True AndAlso (.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_Higime _
                            Or .HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_TukigimeHiwariNew Or _
                            .HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_TukigimeOnly And Not bTokSKKessanKaisu) Then

                            'Ｆ12現場アイドル期間をチェックし、アイドル期間がある場合に除外する（または加算する）
                            'アイドル除外日数を取得する
                            'アイドル期間によって増える場合も考えて関数を呼び出す
                            iRet = FK23Uri.FK23_CalcIdleNissu(.KIKAN_FROM, .KIKAN_TO, PI_LstGenbaIdleKikan, .HIN_SYU_BNR, .IDLE_NISSU, .IDLE_NOBE_NISSU, PO_ErrMsg)
                            ' Only a negative result is a failure, so zero and positive results
                            ' continue.
                            If iRet < 0 Then
                                Exit Try
                            End If

                            '稼働日数を割り込む可能性があるため下記再チェック必要
                            '請求計上期間（自）/（至）を再セット
                            decKadouNissu -= .IDLE_NISSU
                            ' Idle days are removed from the end of the span. For example, 30 days
                            ' minus 5 idle leaves 25, so the counted span ends 24 days after
                            ' KIKAN_FROM. A negative idle count would lengthen it.
                            If decKadouNissu > 0 Then
                                sArgStartYmd = .KIKAN_FROM
                                sArgEndYmd = Format(CDate(Com06_DayFmt(.KIKAN_FROM)).AddDays(decKadouNissu - 1), "yyyyMMdd")

                                CalcNissu_UriSir(.HIN_SYU_BNR, sArgStartYmd, sArgEndYmd, .TUKISU, .NISSU, 0)
                            Else
                                ' Idle days that use up the whole span leave nothing to bill.
                                .NISSU = 0
                                .TUKISU = 0
                            End If
                        Else
                            'アイドル対象外の場合
                            .IDLE_NISSU = 0
                            ' When idle does not apply, idle fields are cleared. When the site has
                            ' no idle periods at all, this block is skipped and the fields keep
                            ' their initialized values.
                            .IDLE_NOBE_NISSU = 0
                        End If

                    End If

                    '保障残日数 
                    If .KEIZOKU_FL <> 0 Then
                        '継続計上の場合
                        sArgStartYmd = PI_HenkData.D08_Syukka.START_YMD
                        ' For continued billing, the remaining guarantee is measured from the
                        ' shipment start up to the day before this period, so earlier periods have
                        ' used part of it.
                        sArgEndYmd = Format(CDate(Com06_DayFmt(.KIKAN_FROM)).AddDays(-1), "yyyyMMdd")

                        iRet = FK23Uri.FK23_CalcHosyoZanNissu(sArgStartYmd, sArgEndYmd,
                                                                    PI_HenkData.D08_Syukka.IDLE_VALID_FL, PI_LstGenbaIdleKikan, PI_HenkData.D08_Syukka.HOSYO_NISSU,
                                                                        decHosyoZan, PO_ErrMsg)
                        ' Any nonzero result from the guarantee calculation is treated as a
                        ' failure.
                        If iRet <> 0 Then
                            Exit Try
                        End If
                    Else
                        '継続計上しない場合は受注明細の保証残をそのまま設定
                        decHosyoZan = PI_HenkData.D08_Syukka.HOSYO_NISSU
                    End If

                    '変換.請求計上期間（自）
                    sArgStartYmd = .KIKAN_FROM
                    '(変換.請求計上期間（至）
                    sArgEndYmd = .KIKAN_TO

                    Select Case .HIN_SYU_BNR
                        Case FKDef.genmHinSyuBnr.Rent_TukigimeOnly
                            'Ｄ３４.品種分類が月極のみ（１）
                            '変換.請求計上期間（自）、（至）
                            sArgStartYmd = .KIKAN_FROM
                            sArgEndYmd = .KIKAN_TO

                            ' Monthly-only lines bill at most one month per closing and no days,
                            ' whatever the span length.
                            If .TUKISU > 0 Then
                                '月数
                                .TUKISU = 1
                            End If
                            '日数
                            .NISSU = 0

                            'KEIZOKU_FL≠0(継続計上)
                            If .KEIZOKU_FL <> 0 AndAlso sPreSime_YMD <> "" Then
                                ' Substring positions assume the converted date is in yyyyMMdd
                                ' form. A shorter value throws and ends in the Catch block.
                                Dim sTokSKKessanCurrentYM As String = Com06_DDto99(sPreSime_YMD)
                                Dim sTokSKKessanNewtYM As String = g_Toksk.SIME_YMD1
                                Dim sTokSKKessanChuktMD As String = g_Toksk.CHUKET_MD
                                Dim sTokSKKessanHontMD As String = g_Toksk.HONKET_MD

                                ' A check runs only when the previous closing day differs from the
                                ' customer's closing day and its month-day equals the interim or
                                ' year-end settlement month-day.
                                If sTokSKKessanCurrentYM.Substring(6, 2) <> sTokSKKessanNewtYM Then
                                    '前回請求締日と締日が異なる場合

                                    If sTokSKKessanCurrentYM.Substring(4, 4) = sTokSKKessanChuktMD _
                                        OrElse sTokSKKessanCurrentYM.Substring(4, 4) = sTokSKKessanHontMD Then
                                        '前回請求締日の月日が中間決算または本決算の場合

                                        iRet = FK23Uri.Read_D11_URI_HD_TokskKessan(PI_HenkData.SYUKKA_DATA_NO, sTokSKKessanCurrentYM, PO_ErrMsg)

                                        ' A result of 0 means a settlement-date header already
                                        ' exists for this shipment, so the line is billed at zero
                                        ' price. Other positive results leave prices unchanged.
                                        If iRet < 0 Then
                                            Exit Try
                                        ElseIf iRet = 0 Then
                                            bTokSKKessanKaisu = True

                                            '単価・社内単価は0
                                            .TANKA = 0
                                            .GENTANKA = 0
                                        End If
                                    End If
                                End If
                            End If

                            '稼働日数がない場合
                            If decKadouNissu <= 0 Then
                                ' Uses the working days left after idle deduction, so a fully idle
                                ' period bills no month.
                                .TUKISU = 0
                            End If

                        Case FKDef.genmHinSyuBnr.Rent_Higime, FKDef.genmHinSyuBnr.Rent_TukigimeHiwariNew
                            'Ｄ３４.品種分類が秒日または月極日割りのいずれかの場合

                            '保証残が0以外
                            If decHosyoZan <> 0 Then
                                '月別保証請求区分
                                Select Case g_Toksk.HOSYO_SEIQ_FL
                                    Case FKDef.genmHosyoSeqFl.Syu

                                        'KEIZOKU_FL = 0(継続計上しない)
                                        If .KEIZOKU_FL = 0 Then
                                            decHosyoNissu = decHosyoZan
                                            ' Without continued billing, the billed days become
                                            ' the larger of working days and remaining guarantee,
                                            ' and the applied guarantee becomes the smaller. For
                                            ' example, 10 working days and 15 guarantee gives 15
                                            ' billed and 10 applied.
                                            If decKadouNissu <= decHosyoZan Then
                                                decTouHosyoNissu = decHosyoZan
                                                decHosyoTekiyouNissu = decKadouNissu
                                            Else
                                                decTouHosyoNissu = decKadouNissu
                                                decHosyoTekiyouNissu = decHosyoZan
                                            End If

                                        Else
                                            ' With continued billing, only working days beyond the
                                            ' remaining guarantee are billed. For example, 20
                                            ' working and 5 guarantee gives 15 billed and 5
                                            ' applied, while 4 working gives 0 billed.
                                            decHosyoNissu = 0
                                            If decKadouNissu <= decHosyoZan Then
                                                decTouHosyoNissu = 0
                                                decHosyoTekiyouNissu = decKadouNissu
                                            Else
                                                decTouHosyoNissu = decKadouNissu - decHosyoZan
                                                decHosyoTekiyouNissu = decHosyoZan
                                            End If

                                        End If

                                    Case FKDef.genmHosyoSeqFl.Nyu

                                        ' This flag bills the larger of working days and
                                        ' guarantee, like the non-continued case above.
                                        ' HOSYO_NISSU keeps the guarantee only when it covers all
                                        ' working days.
                                        If decKadouNissu <= decHosyoZan Then
                                            decTouHosyoNissu = decHosyoZan
                                            decHosyoTekiyouNissu = decKadouNissu
                                            decHosyoNissu = decHosyoZan
                                        Else
                                            decTouHosyoNissu = decKadouNissu
                                            decHosyoTekiyouNissu = decHosyoZan
                                            decHosyoNissu = 0
                                        End If

                                End Select


                                ' Other guarantee flag values never set decTouHosyoNissu, so it
                                ' stays 0 and the line falls to the zero branch.
                                If decTouHosyoNissu > 0 Then

                                    Select Case g_Toksk.HOSYO_SEIQ_FL
                                        Case FKDef.genmHosyoSeqFl.Syu

                                            'KEIZOKU_FL = 0(継続計上しない)
                                            If .KEIZOKU_FL = 0 Then

                                                sArgStartYmd = .KIKAN_FROM
                                                ' The counted span starts at KIKAN_FROM and covers
                                                ' the billed days, so 15 days gives an end 14 days
                                                ' later.
                                                sArgEndYmd = Format(CDate(Com06_DayFmt(.KIKAN_FROM)).AddDays(decTouHosyoNissu - 1), "yyyyMMdd")

                                                CalcNissu_UriSir(.HIN_SYU_BNR, sArgStartYmd, sArgEndYmd, .TUKISU, .NISSU, 0)

                                            ElseIf decKadouNissu <= decHosyoZan Then

                                                sArgStartYmd = ""
                                                sArgEndYmd = ""

                                                .TUKISU = 0
                                                .NISSU = 0

                                            Else

                                                sArgStartYmd = .KIKAN_FROM
                                                sArgEndYmd = Format(CDate(Com06_DayFmt(.KIKAN_FROM)).AddDays(decTouHosyoNissu - 1), "yyyyMMdd")

                                                ' Counts cover the billed excess days. The stored
                                                ' period then starts after the guarantee days and
                                                ' ends at the original end, so 5 guarantee days
                                                ' moves the start to day 6.
                                                CalcNissu_UriSir(.HIN_SYU_BNR, sArgStartYmd, sArgEndYmd, .TUKISU, .NISSU, 0)

                                                '請求計上期間(自)=請求計上期間(自)+保証残
                                                sArgStartYmd = Format(CDate(Com06_DayFmt(.KIKAN_FROM)).AddDays(decHosyoZan), "yyyyMMdd")
                                                '請求計上期間(至)=請求計上期間(至)
                                                sArgEndYmd = .KIKAN_TO

                                            End If

                                        Case FKDef.genmHosyoSeqFl.Nyu

                                            sArgStartYmd = .KIKAN_FROM
                                            ' The counted span runs from KIKAN_FROM for the billed
                                            ' days.
                                            sArgEndYmd = Format(CDate(Com06_DayFmt(.KIKAN_FROM)).AddDays(decTouHosyoNissu - 1), "yyyyMMdd")

                                            CalcNissu_UriSir(.HIN_SYU_BNR, sArgStartYmd, sArgEndYmd, .TUKISU, .NISSU, 0)

                                    End Select

                                Else
                                    '日数、月数を0とする。
                                    sArgStartYmd = ""
                                    ' With nothing to bill, the stored period is cleared as well
                                    ' as the counts.
                                    sArgEndYmd = ""

                                    .NISSU = 0
                                    .TUKISU = 0

                                End If

                                ' Only this class and nonzero guarantee overwrite the stored
                                ' period. All other cases keep the period set earlier.
                                .KIKAN_FROM = sArgStartYmd
                                .KIKAN_TO = sArgEndYmd
                            End If

                    End Select

                    .KADOU_NISSU = decKadouNissu
                    .HOSYO_TEKIYOU_NISSU = decHosyoTekiyouNissu
                    .HOSYO_NISSU = decHosyoNissu

                    '金額計算
                    FK23Uri.AutoCalc_Kin(.DENKU_CD, .HIN_SYU_BNR, .SUR,
                                        .TANKA, .TUKISU, .NISSU, PI_UriHd.M32_KNG_HSU_FL, .KIN, False, "エラー表示する")


                    '原価計算
                    FK23Uri.AutoCalc_Genka(.DENKU_CD, .HIN_SYU_BNR, .SUR,
                                        .GENTANKA, .TUKISU, .NISSU, .GENKA, False, "エラー表示する")

                    'セット後外税税額計算
                    FK23Uri.AutoCalc_LineZei(.KIN, PI_UriHd.TAX_PROC_FL, PI_UriHd.M32_TAX_HSU_FL,
                                                .ZEIRIT, .ZEIOFF, .ZEI, "エラー表示する")

                    ' With per-line external tax rounding, the line tax is also kept as the lump
                    ' tax. For any other tax mode the lump tax is 0.
                    If PI_UriHd.TAX_PROC_FL = FKDef.genmTaxProcFl.GyoSoto Then
                        '行外税丸めの場合一括用にコピーしておく
                        .IKKATUZEI = .ZEI
                    Else
                        .IKKATUZEI = 0
                    End If

                    '原ゼロフラグに関わらず計算しておきます。
                    FK23Uri.AutoCalc_LineZei(.GENKA, PI_UriHd.TAX_PROC_FL, PI_UriHd.M32_TAX_HSU_FL,
                                                .ZEIRIT, .GEN_ZEIOFF, .GEN_ZEI, "エラー表示する")


                End If

                .HAIT_KBN = PI_HenkData.D08_Syukka.HENK_KBN

                .BIKOU = PI_HenkData.D54_BIKOU

                ' A zero-priced settlement line always gets the fixed remark, replacing the one
                ' from the conversion record.
                If bTokSKKessanKaisu = True Then
                    .BIKOU = C_BIKOU_SUMI_TOKSK_KESSAN
                End If

                .SIRSK_CD = PI_HenkData.D08_Syukka.SIRSK_CD
                .CHECK_MK = 0

                .INPMAN = gstrInpMan
                ' Marks the line for insertion when the header is saved.
                .KousinSiji = CLS_D11_Uri.enmKouSiji.Add

            End With

            '基本ラインの値取得

            If PO_UriBd.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_Ikkatu _
                            OrElse PO_UriBd.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_HigimeIkkatu Then
                '一括、秒日一括区分

            Else
                ' The base line is built only for non lump-sum classes without continued billing,
                ' so later periods of continued billing carry no base charge.
                Dim D07SubLine As New CLS_D11_Uri.gtypUriBd2
                D07SubLine.Initialize()              '初期化


                If PO_UriBd.KEIZOKU_FL = 0 Then 'KEIZOKU_FL=0（継続計上しない）


                    ' Reads the order's base-line sub-line. Only a negative result fails; a
                    ' missing line is shown by ExistLine.
                    iRet = FK23Uri.Read_D07_JYU_BD_SubLine(PO_UriBd.JDATA_NO, PO_UriBd.JMEI_SEQ, FKDef.genmGyoSyuFl.KihonLine, D07SubLine, PO_ErrMsg)

                    If iRet < 0 Then
                        '失敗
                        Exit Try
                    End If

                    ' The base line uses the same tax code and rate as the main line.
                    PO_UriBd.KihonLine.KAZEI_CD = PO_UriBd.KAZEI_CD
                    PO_UriBd.KihonLine.ZEIRIT = PO_UriBd.ZEIRIT

                    If D07SubLine.ExistLine = True Then
                        PO_UriBd.KihonLine.TANKA = D07SubLine.TANKA
                        If bTokSKKessanKaisu = True Then
                            PO_UriBd.KihonLine.TANKA = 0
                        End If
                        ' The base amount and base cost come from the same quantity and rounding
                        ' flag as the main line, using the sub-line's unit prices.
                        Call FK23Uri.AutoCalc_KihonKin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, PO_UriBd.SUR, PO_UriBd.KihonLine.TANKA, PI_UriHd.M32_KNG_HSU_FL, PO_UriBd.KihonLine.KIN, "エラー表示する")

                        PO_UriBd.KihonLine.GENTANKA = D07SubLine.GENTANKA
                        If bTokSKKessanKaisu = True Then
                            PO_UriBd.KihonLine.GENTANKA = 0
                        End If
                        Call FK23Uri.AutoCalc_KihonKin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, PO_UriBd.SUR, PO_UriBd.KihonLine.GENTANKA, PI_UriHd.M32_KNG_HSU_FL, PO_UriBd.KihonLine.GENKA, "エラー表示する")
                    Else
                        ' Without a base sub-line the base prices, amount and cost are zero, but
                        ' tax is still calculated on the zero amount.
                        PO_UriBd.KihonLine.TANKA = 0
                        If bTokSKKessanKaisu = True Then
                            PO_UriBd.KihonLine.TANKA = 0
                        End If
                        Call FK23Uri.AutoCalc_KihonKin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, PO_UriBd.SUR, PO_UriBd.KihonLine.TANKA, PI_UriHd.M32_KNG_HSU_FL, PO_UriBd.KihonLine.KIN, "エラー表示する")

                        PO_UriBd.KihonLine.GENTANKA = 0
                        PO_UriBd.KihonLine.GENKA = 0
                    End If

                    '外税金計算追加
                    FK23Uri.AutoCalc_LineZei(PO_UriBd.KihonLine.KIN, PI_UriHd.TAX_PROC_FL, PI_UriHd.M32_TAX_HSU_FL,
                                                PO_UriBd.KihonLine.ZEIRIT, PO_UriBd.KihonLine.ZEIOFF, PO_UriBd.KihonLine.ZEI, "エラー表示する")

                    If PI_UriHd.TAX_PROC_FL = FKDef.genmTaxProcFl.GyoSoto Then
                        '行外税丸めの場合一括用にコピーしておく
                        PO_UriBd.KihonLine.IKKATUZEI = PO_UriBd.KihonLine.ZEI
                    Else
                        PO_UriBd.KihonLine.IKKATUZEI = 0
                    End If

                    '原ゼロフラグに関わらず計算しておきます。
                    FK23Uri.AutoCalc_LineZei(PO_UriBd.KihonLine.GENKA, PI_UriHd.TAX_PROC_FL, PI_UriHd.M32_TAX_HSU_FL,
                                                PO_UriBd.KihonLine.ZEIRIT, PO_UriBd.KihonLine.GEN_ZEIOFF, PO_UriBd.KihonLine.GEN_ZEI, "エラー表示する")

                    ' CNTER -1 together with the Add instruction marks this base line as new.
                    PO_UriBd.KihonLine.CNTER = -1
                    PO_UriBd.KihonLine.KousinSiji = CLS_D11_Uri.enmKouSiji.Add

                End If
            End If

            ' Reached only when every step above completed.
            RtnCode = 0

        Catch ex As Exception
            ' Frame 0 is this function, so the message names its declaring type and method after
            ' the exception text.
            Dim objStackTrace As New StackTrace()
            Dim objStackFrame As StackFrame = objStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf & objStackFrame.GetMethod.Name
        End Try

        Return RtnCode

    End Function


#End Region

End Class
