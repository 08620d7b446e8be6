' Builds one new sales detail line (CLS_D11_Uri.gtypUriBd) for this form's sales header, either
' from an add-item entry for a product sale or from return data for a rental line. The rental line
' covers the days after the return's END_YMD and is normally signed negative. Both functions
' return 0 on success and -255 on any other exit, with the reason in PO_ErrMsg. They read shared
' state: the FK02 product search result, the customer record g_Toksk, the tax table g_Kazei and
' the login user in FK01. Each result is flagged for insertion (enmKouSiji.Add) for the caller to
' append to the header's Bd list.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports FK = MiteRio.FkCommon
Imports Fp = FarPoint.Win.Spread
Imports Kn = GrapeCity.Win.Editors
Imports Misc = FarPoint.Win.Misc
Imports VB = Microsoft.VisualBasic

Partial Public Class FRM_D53_001
    Inherits FRM_COM01_001

    ''---------------------------------------------------------------------------
    '' 定数定義
    ''---------------------------------------------------------------------------

    ''' <summary>販売の場合、借上以外検収の検収データをセット</summary>
    Private Function SetUriBdStruct_Hanbai(PI_UriBdAddKbn As FRM_D53_001.enmUriBdAddKbn, PI_AddItemBd As FRM_D53_001.typUriBdAdd,
                                           PI_UriHd As CLS_D11_Uri.gtypUriHd, ByRef PO_UriBd As CLS_D11_Uri.gtypUriBd,
                                           ByRef PO_ErrMsg As String) As Integer

        ' RtnSts is set to 0 only on the success path, so every GoTo Exit_Function before that and
        ' every caught exception returns -255; callers must test for nonzero and show PO_ErrMsg.
        Dim RtnSts As Integer = -255

        Try
            PO_ErrMsg = ""
            PO_UriBd.Initialize()

            '商品マスタ検索
            Dim hinCd As String = ""
            ' The search condition lives on the shared FK02 object, so it is reset first; a
            ' successful search fills FK02.gusrFK02_Hin, which later steps read for ZAIKO_YOUHI,
            ' HIN_SYU_BNR, KAZEI_URICD and TANI_NM.
            FK02.gusrFK02_SearchCondHin.Initialize()

            hinCd = PI_AddItemBd.HinCd

            Dim sts As Integer = FK02.FK02_Search_Hin(hinCd, False, FK02.gusrFK02_SearchCondHin, FK02.FK02Siyokbn.SiyoAll)
            ' Only status 15 produces a "deleted from product master" message; any other nonzero
            ' status exits with PO_ErrMsg still empty.
            If sts <> 0 Then
                If sts = 15 Then
                    PO_ErrMsg = "システムエラーです。" + vbCrLf + "【商品ｺｰﾄﾞ = " + hinCd + "】が、商品マスタから削除されています。"
                End If

                GoTo Exit_Function
            End If

            PO_UriBd.Initialize()

            ' The sequence is one past the header's current line count, so 3 existing lines give
            ' MEI_SEQ 4 and LINE_NO 4; two calls before the first result is appended to
            ' PI_UriHd.Bd would get the same number.
            PO_UriBd.MEI_SEQ = PI_UriHd.Bd.Count + 1
            PO_UriBd.LINE_NO = PO_UriBd.MEI_SEQ

            '売上伝票区分
            Select Case PI_UriHd.GENKAKE_FL
                ' Cash headers get slip class 520 and every other GENKAKE_FL value gets 510; the
                ' rental function uses the same rule.
                Case FKDef.genmGenKakeFl.Cash
                    PO_UriBd.DENKU_CD = "520"                            '現金
                Case Else
                    PO_UriBd.DENKU_CD = "510"
            End Select

            PO_UriBd.KENSYU_MEI_SEQ = PI_AddItemBd.KensyuMeiSeq
            PO_UriBd.KEIZOKU_FL = 0
            PO_UriBd.SEIBI_FL = PI_UriBdAddKbn
            ' A warehouse is set only for stock-managed products (ZAIKO_YOUHI nonzero), taken from
            ' m_KensyuNew rather than from the add-item data.
            If FK02.gusrFK02_Hin.ZAIKO_YOUHI = 0 Then
                PO_UriBd.SOUKO_CD = ""
            Else
                PO_UriBd.SOUKO_CD = m_KensyuNew.SOUKO_CD
            End If

            PO_UriBd.HIN_CD = hinCd
            PO_UriBd.HIN_NM1 = PI_AddItemBd.HinNm

            PO_UriBd.KIKAKU = ""

            '品種分類区分
            If FK02.gusrFK02_Hin.HIN_SYU_BNR >= 101 Then
                PO_UriBd.HIN_SYU_CD = "001"
                PO_UriBd.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Hanbai
            Else
                PO_UriBd.HIN_SYU_CD = FK02.gusrFK02_Hin.HIN_SYU_CD
                PO_UriBd.HIN_SYU_BNR = FK02.gusrFK02_Hin.HIN_SYU_BNR
            End If

            '課税区分コード	
            If g_Toksk.TAX_PROC_FL = FKDef.genmTaxProcFl.Nasi Then
                PO_UriBd.KAZEI_CD = "A9"
            Else
                PO_UriBd.KAZEI_CD = FK02.gusrFK02_Hin.KAZEI_URICD
            End If

            '税率	
            PO_UriBd.ZEIRIT = MDL_FK14.FK14_GetZeirit(g_Kazei, PO_UriBd.KAZEI_CD, PI_UriHd.DEN_YMD)

            '課税区分のチェック
            Dim kazeiKbn As Boolean = False
            Dim kazeiList As String = ""

            ' Takes the first g_Kazei entry whose KAZEI matches and keeps its MinSEKOU start date
            ' and in-use flag. With no match, kazeiKbn stays False and kazeiList stays empty, so
            ' the confirmation below is shown.
            For Ix As Integer = 0 To g_Kazei.Length - 1

                If PO_UriBd.KAZEI_CD = g_Kazei(Ix).KAZEI Then
                    kazeiList = g_Kazei(Ix).MinSEKOU

                    If g_Kazei(Ix).SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn Then
                        kazeiKbn = True
                    End If

                    Exit For
                End If

            Next

            If kazeiKbn = False Then

                ' Button2 makes "No" the default, so pressing Enter cancels the line.
                Dim ans As Integer = MessageBox.Show("【商品ｺｰﾄﾞ = " & hinCd & "】課税区分が「使用しない」に設定されています。" + vbCrLf + vbCrLf + "このまま続行してもよろしいですか？",
                               C_GAMEN_NAME,
                               MessageBoxButtons.YesNo,
                               MessageBoxIcon.Question,
                               MessageBoxDefaultButton.Button2)
                Me.Enabled = False

                PO_ErrMsg = ""

                ' Cancelling returns -255 with an empty message, the same result as an unexplained
                ' product search failure.
                If ans = DialogResult.No Then

                    GoTo Exit_Function
                End If
            End If

            '税区分毎適用開始日チェック
            If PI_UriHd.DEN_YMD < kazeiList Then
                PO_ErrMsg = "【商品ｺｰﾄﾞ = " & hinCd & "】" & " 指定した税区分の施工日(" & Com06.Com06_DayFmt(kazeiList) & ")より返却日が古い日付になっているため、登録できません。"
                GoTo Exit_Function
            End If

            'ＳＵＲ	
            PO_UriBd.SUR = PI_AddItemBd.Sur
            '単位名	
            PO_UriBd.TANI_NM = FK02.gusrFK02_Hin.TANI_NM
            '単価	
            PO_UriBd.TANKA = PI_AddItemBd.Tanka
            '原単価
            PO_UriBd.GENTANKA = PI_AddItemBd.GenTanka

            '金額の算出と設定
            FK23Uri.AutoCalc_Kin(PO_UriBd.DENKU_CD,
                         PO_UriBd.HIN_SYU_BNR,
                         PO_UriBd.SUR, PO_UriBd.TANKA,
                         PO_UriBd.TUKISU, PO_UriBd.NISSU,
                         PI_UriHd.M32_KNG_HSU_FL, PO_UriBd.KIN,
                         False, "エラー表示する")

            '金額編集(税算出用)
            Dim lEditKin As Decimal = PO_UriBd.KIN

            FK23Uri.AutoCalc_LineZei(lEditKin,
                                  PI_UriHd.TAX_PROC_FL, PI_UriHd.M32_TAX_HSU_FL,
                                  PO_UriBd.ZEIRIT, PO_UriBd.ZEIOFF,
                                  PO_UriBd.ZEI, "エラー表示する")

            ' Only per-line exclusive tax (GyoSoto) copies the line tax into IKKATUZEI; every
            ' other mode stores 0.
            If PI_UriHd.TAX_PROC_FL = FKDef.genmTaxProcFl.GyoSoto Then
                PO_UriBd.IKKATUZEI = PO_UriBd.ZEI
            Else
                PO_UriBd.IKKATUZEI = 0
            End If

            '原価の算出と設定
            FK23Uri.AutoCalc_Genka(PO_UriBd.DENKU_CD,
                           PO_UriBd.HIN_SYU_BNR,
                           PO_UriBd.SUR,
                           PO_UriBd.GENTANKA,
                           PO_UriBd.TUKISU,
                           PO_UriBd.NISSU, PO_UriBd.GENKA,
                           False, "エラー表示する")

            '原価編集(税算出用)
            Dim lEditGenka As Decimal = PO_UriBd.GENKA

            ' Cost tax is computed the same way as sales tax, with the same rate and rounding, but
            ' written to GEN_ZEIOFF and GEN_ZEI.
            FK23Uri.AutoCalc_LineZei(lEditGenka,
                                  PI_UriHd.TAX_PROC_FL, PI_UriHd.M32_TAX_HSU_FL,
                                  PO_UriBd.ZEIRIT, PO_UriBd.GEN_ZEIOFF,
                                  PO_UriBd.GEN_ZEI, "エラー表示する")

            '配送区分	
            PO_UriBd.HAIT_KBN = ""
            '備考	
            PO_UriBd.BIKOU = PI_AddItemBd.Bikou

            '仕入先コード
            PO_UriBd.SIRSK_CD = PI_AddItemBd.SirskCd

            'チェックマーク	
            PO_UriBd.CHECK_MK = 0

            '入力者
            PO_UriBd.INPMAN = FK01.gstrInpMan
            ' Marks the line as an insertion for the CLS_D11_Uri update.
            PO_UriBd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add

            RtnSts = 0

            GoTo Exit_Function

        Catch ex As Exception

            ' Frame 0 of a stack trace taken here is this method, so the message names this class
            ' and function after the exception text.
            Dim frame As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & frame.GetMethod().ReflectedType.ToString() & vbCrLf & frame.GetMethod().Name

        End Try

Exit_Function:

        Return RtnSts

    End Function

    ''' <summary>
    ''' Builds the rental line from one return record, with the period running from the day after
    ''' END_YMD through the previous closing date. Day counts are reduced by idle days and split
    ''' against the remaining guarantee days, and the months and days are negated except in one
    ''' guarantee case.
    ''' </summary>
    Private Function SetUriBdStruct_Rental_Aka(ByRef PI_HenkData As CLS_D13_Henk.gtypHenkyak,
                                               ByVal PI_LstGenbaIdleKikan As List(Of CLS_M35_GenbaIdleKikan.gtypGenbaIdleKikan),
                                               ByRef PI_UriHd As CLS_D11_Uri.gtypUriHd,
                                               ByRef PO_UriBd As CLS_D11_Uri.gtypUriBd,
                                               ByRef PO_ErrMsg As String) As Integer
        Dim RtnSts As Integer = -255
        Dim isNendoMatu As Boolean = False

        Dim dNobeNisu As Decimal = 0
        Dim dAfterTukisu As Decimal = 0
        Dim dDairiNisu As Decimal = 0
        Dim dHosyoZanNisu As Decimal = 0
        Dim dHosyoNisu As Decimal = 0

        Try
            PO_ErrMsg = ""
            Dim KonSimeYmd As String = "" '今回請求締日

            ' For Tudo customers the function returns 0 at once and leaves PO_UriBd as the caller
            ' passed it, so success here does not mean a line was built.
            If g_Toksk.SIME_TYPE = FKDef.genmSimeType.Tudo Then
                RtnSts = 0
                GoTo Exit_Function
            End If

            '前回締日算出
            If CalcKonSimeYmd(PI_HenkData.HENK_YMD, KonSimeYmd, PO_ErrMsg) <> 0 Then
                GoTo Exit_Function
            End If

            Dim kikanTo As String = ""
            '締期間To(前回締日)算出
            If FK23Uri.Calc_PreSimeYmd(KonSimeYmd,
                                        g_Toksk.SIME_YMD1,
                                        g_Toksk.CHUKET_MD,
                                        g_Toksk.HONKET_MD,
                                        True,
                                        kikanTo, PO_ErrMsg) <> 0 Then
                PO_ErrMsg = "前回請求締日の算出に失敗しました。" + vbCrLf + vbCrLf + PO_ErrMsg
                GoTo Exit_Function
            End If

            PO_UriBd.Initialize()

            '売上伝票区分セット
            Select Case PI_UriHd.GENKAKE_FL
                Case FKDef.genmGenKakeFl.Cash
                    PO_UriBd.DENKU_CD = "520"                            '現金
                Case Else
                    PO_UriBd.DENKU_CD = "510"
            End Select

            '自動記番(受Dataの)
            PO_UriBd.JDATA_NO = PI_HenkData.JDATA_NO
            PO_UriBd.JYU_NO = PI_HenkData.JYU_NO
            PO_UriBd.CNTER_Jyu = PI_HenkData.D08_Syukka.JyuHd.CNTER
            PO_UriBd.JMEI_SEQ = PI_HenkData.JMEI_SEQ
            PO_UriBd.JLINE_NO = PI_HenkData.D08_Syukka.JyuBd.LINE_NO
            PO_UriBd.SYUKKA_DATA_NO = PI_HenkData.SYUKKA_DATA_NO
            '自動記番(返却のD-No)
            PO_UriBd.HENK_DATA_NO = PI_HenkData.UniqueKey
            '検収明細SEQセット
            PO_UriBd.KENSYU_MEI_SEQ = PI_HenkData.KENSYU_MEI_SEQ

            PO_UriBd.HENK_YMD = PI_HenkData.HENK_YMD
            PO_UriBd.KEIZOKU_FL = PI_UriHd.KEIZOKU_FL
            PO_UriBd.SOUKO_CD = PI_HenkData.SOUKO_CD
            PO_UriBd.HIN_CD = PI_HenkData.D08_Syukka.HIN_CD
            PO_UriBd.HIN_NM1 = PI_HenkData.D08_Syukka.HIN_NM1
            PO_UriBd.KIKAKU = PI_HenkData.D08_Syukka.KIKAKU
            PO_UriBd.HIN_SYU_CD = PI_HenkData.D08_Syukka.HIN_SYU_CD
            PO_UriBd.HIN_SYU_BNR = PI_HenkData.D08_Syukka.M62_HIN_SYU_BNR
            PO_UriBd.KAZEI_CD = PI_HenkData.D08_Syukka.JyuBd.KAZEI_CD
            '税率	
            PO_UriBd.ZEIRIT = MDL_FK14.FK14_GetZeirit(g_Kazei, PO_UriBd.KAZEI_CD, PI_UriHd.DEN_YMD)
            PO_UriBd.SUR = PI_HenkData.HENK_SUR
            PO_UriBd.TANI_NM = PI_HenkData.D08_Syukka.JyuBd.TANI_NM

            Dim isIdleTaisyo As Boolean = True
            Dim minDate As String = ""
            Dim maxDate As String = ""

            '期間セット
            Dim kikanFromDate As Date = CDate(Com06.Com06_DayFmt(PI_HenkData.END_YMD)).AddDays(1)
            PO_UriBd.KIKAN_FROM = kikanFromDate.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_UriBd.KIKAN_TO = kikanTo

            '単価	
            If PO_UriBd.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_Ikkatu Or
               PO_UriBd.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_HigimeIkkatu Or
               PO_UriBd.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_TukigimeOnly Then
                PO_UriBd.TANKA = 0
                PO_UriBd.GENTANKA = 0
            Else
                PO_UriBd.TANKA = PI_HenkData.D08_Syukka.TANKA
                PO_UriBd.GENTANKA = PI_HenkData.D08_Syukka.GENTANKA
            End If

            '日数算出
            Com06.CalcNissu_UriSir(PO_UriBd.HIN_SYU_BNR,
                                PO_UriBd.KIKAN_FROM, PO_UriBd.KIKAN_TO,
                                PO_UriBd.TUKISU, PO_UriBd.NISSU, 0)

            ' dNobeNisu is the elapsed day count of the whole period; the code below treats it as
            ' inclusive, building the window end as From plus count minus 1.
            Com06.Com06_CalcNobeNissu(PO_UriBd.KIKAN_FROM, PO_UriBd.KIKAN_TO, dNobeNisu)

            'Idle処理
            If PI_LstGenbaIdleKikan.Count > 0 Then  '現場待機期間ある？
                '待機有効フラグが有効の場合は、待機処理を行う
                If PI_HenkData.D08_Syukka.IDLE_VALID_FL = FKDef.genmIdleValidKbn.Valid AndAlso
                    isIdleTaisyo AndAlso
                    (PO_UriBd.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_Higime Or PO_UriBd.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_TukigimeHiwariNew Or
                    PO_UriBd.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_TukigimeOnly And Not isNendoMatu) Then
                    ' Only a negative status aborts; zero or positive continues.
                    If FK23Uri.FK23_CalcIdleNissu(PO_UriBd.KIKAN_FROM, PO_UriBd.KIKAN_TO,
                                           PI_LstGenbaIdleKikan,
                                           PO_UriBd.HIN_SYU_BNR,
                                           PO_UriBd.IDLE_NISSU, PO_UriBd.IDLE_NOBE_NISSU, PO_ErrMsg) < 0 Then
                        GoTo Exit_Function
                    End If
                    '待機日数を差し引く
                    dNobeNisu -= PO_UriBd.IDLE_NISSU

                    '売上対象
                    If dNobeNisu > 0 Then
                        minDate = PO_UriBd.KIKAN_FROM
                        maxDate = Format(CDate(Com06.Com06_DayFmt(PO_UriBd.KIKAN_FROM)).AddDays(dNobeNisu - 1), "yyyyMMdd")
                        Com06.CalcNissu_UriSir(PO_UriBd.HIN_SYU_BNR,
                                            minDate, maxDate,
                                            PO_UriBd.TUKISU, PO_UriBd.NISSU, 0)
                    Else
                        '対象無
                        PO_UriBd.NISSU = 0
                        PO_UriBd.TUKISU = 0
                    End If
                Else
                    '待機なしは0クリア
                    PO_UriBd.IDLE_NISSU = 0
                    PO_UriBd.IDLE_NOBE_NISSU = 0
                End If
            End If

            '保証残計算
            minDate = PI_HenkData.D08_Syukka.START_YMD
            maxDate = Format(CDate(Com06.Com06_DayFmt(PO_UriBd.KIKAN_FROM)).AddDays(-1), "yyyyMMdd")
            If FK23Uri.FK23_CalcHosyoZanNissu(minDate, maxDate, PI_HenkData.D08_Syukka.IDLE_VALID_FL, PI_LstGenbaIdleKikan, PI_HenkData.D08_Syukka.HOSYO_NISSU, dHosyoZanNisu, PO_ErrMsg) <> 0 Then
                GoTo Exit_Function
            End If

            minDate = PO_UriBd.KIKAN_FROM
            maxDate = PO_UriBd.KIKAN_TO

            Dim bIsHosyoNma As Boolean = False

            ' With no guarantee left, TUKISU and NISSU keep the values from the steps above and
            ' the applied and guarantee day counts stay 0.
            If dHosyoZanNisu <> 0 Then

                Select Case g_Toksk.HOSYO_SEIQ_FL
                    ' For Syu, with 26 elapsed and 10 remaining, 16 days are billed and 10 are
                    ' covered. With 8 elapsed and 10 remaining, nothing is billed and 8 are
                    ' covered.
                    Case FKDef.genmHosyoSeqFl.Syu
                        If dNobeNisu <= dHosyoZanNisu Then
                            dDairiNisu = 0
                            dAfterTukisu = dNobeNisu
                            dHosyoNisu = 0
                        Else
                            dDairiNisu = dNobeNisu - dHosyoZanNisu
                            dAfterTukisu = dHosyoZanNisu
                            dHosyoNisu = 0
                        End If
                    ' For Nyu, when elapsed days do not use up the guarantee, the shortfall
                    ' becomes the billed days and the stored guarantee days. For example 10
                    ' remaining and 8 elapsed give 2 each, and bIsHosyoNma keeps that line
                    ' positive. Any HOSYO_SEIQ_FL value other than Syu or Nyu leaves all three
                    ' counts at 0, so months and days are zeroed below.
                    Case FKDef.genmHosyoSeqFl.Nyu
                        If dNobeNisu <= dHosyoZanNisu Then
                            bIsHosyoNma = True
                            dDairiNisu = dHosyoZanNisu - dNobeNisu
                            dAfterTukisu = dNobeNisu
                            dHosyoNisu = dHosyoZanNisu - dNobeNisu
                        Else
                            dDairiNisu = dNobeNisu - dHosyoZanNisu
                            dAfterTukisu = dHosyoZanNisu
                            dHosyoNisu = 0
                        End If
                End Select

                '日数算出 
                If dDairiNisu > 0 Then
                    minDate = PO_UriBd.KIKAN_FROM
                    maxDate = Format(CDate(Com06.Com06_DayFmt(PO_UriBd.KIKAN_FROM)).AddDays(dDairiNisu - 1), "yyyyMMdd")
                    Com06.CalcNissu_UriSir(PO_UriBd.HIN_SYU_BNR,
                                            minDate, maxDate,
                                            PO_UriBd.TUKISU, PO_UriBd.NISSU, 0)
                Else
                    PO_UriBd.NISSU = 0
                    PO_UriBd.TUKISU = 0
                End If

            End If

            '稼働日数、保証適用日数　、保証残日数　セット
            PO_UriBd.KADOU_NISSU = dNobeNisu
            PO_UriBd.HOSYO_TEKIYOU_NISSU = dAfterTukisu
            PO_UriBd.HOSYO_NISSU = dHosyoNisu

            ' Negating months and days makes amount and cost negative, since both are computed
            ' from them below; only the Nyu shortfall case stays positive.
            If Not bIsHosyoNma Then
                PO_UriBd.TUKISU *= -1
                PO_UriBd.NISSU *= -1
            End If

            ' A start after the previous closing date, for instance when END_YMD already reaches
            ' it, clears both period dates. This is a string comparison of the two date texts, and
            ' the day counts already computed are kept.
            If PO_UriBd.KIKAN_FROM > PO_UriBd.KIKAN_TO Then
                '来て欲しくないところ
                PO_UriBd.KIKAN_FROM = ""
                PO_UriBd.KIKAN_TO = ""
            End If

            '金額の算出と設定
            FK23Uri.AutoCalc_Kin(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, PO_UriBd.SUR, PO_UriBd.TANKA, PO_UriBd.TUKISU, PO_UriBd.NISSU, PI_UriHd.M32_KNG_HSU_FL, PO_UriBd.KIN, False, "エラー表示する")

            '原価の算出と設定
            FK23Uri.AutoCalc_Genka(PO_UriBd.DENKU_CD, PO_UriBd.HIN_SYU_BNR, PO_UriBd.SUR, PO_UriBd.GENTANKA, PO_UriBd.TUKISU, PO_UriBd.NISSU, PO_UriBd.GENKA, False, "エラー表示する")

            '金額編集(税算出用)
            Dim lEditKin As Decimal = PO_UriBd.KIN

            FK23Uri.AutoCalc_LineZei(lEditKin,
                                  PI_UriHd.TAX_PROC_FL, PI_UriHd.M32_TAX_HSU_FL,
                                  PO_UriBd.ZEIRIT, PO_UriBd.ZEIOFF,
                                  PO_UriBd.ZEI, "エラー表示する")

            ' As in the sale line, only GyoSoto mirrors the line tax into IKKATUZEI.
            If PI_UriHd.TAX_PROC_FL = FKDef.genmTaxProcFl.GyoSoto Then
                PO_UriBd.IKKATUZEI = PO_UriBd.ZEI
            Else
                PO_UriBd.IKKATUZEI = 0
            End If

            '原価編集(税算出用)
            Dim lEditGenka As Decimal = PO_UriBd.GENKA

            FK23Uri.AutoCalc_LineZei(lEditGenka,
                                  PI_UriHd.TAX_PROC_FL, PI_UriHd.M32_TAX_HSU_FL,
                                  PO_UriBd.ZEIRIT, PO_UriBd.GEN_ZEIOFF,
                                  PO_UriBd.GEN_ZEI, "エラー表示する")

            '配送区分	
            PO_UriBd.HAIT_KBN = PI_HenkData.D08_Syukka.JyuBd.HAIT_KBN
            '備考
            PO_UriBd.BIKOU = PI_HenkData.D54_BIKOU

            If isNendoMatu Then
                PO_UriBd.BIKOU = C_BIKOU_SUMI_TOKSK_KESSAN
            End If

            'メーカーコード
            PO_UriBd.SIRSK_CD = PI_HenkData.D08_Syukka.JyuBd.SIRSK_CD

            'チェックマーク
            PO_UriBd.CHECK_MK = 0

            '入力者
            PO_UriBd.INPMAN = FK01.gstrInpMan
            ' Marks the line as an insertion for the CLS_D11_Uri update.
            PO_UriBd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add

            RtnSts = 0

            GoTo Exit_Function

        Catch ex As Exception
            ' Names this class and method after the exception text, as in the sale function.
            Dim frame As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & frame.GetMethod().ReflectedType.ToString() & vbCrLf & frame.GetMethod().Name

        End Try

Exit_Function:

        Return RtnSts

    End Function

End Class
