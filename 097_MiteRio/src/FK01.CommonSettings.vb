Option Strict Off
Option Explicit On

Partial Public Module FK01
#Region "関数名 :  FK01_GetUnyoInfoComm"
    '''<summary>
    '''関数名 :  FK01_GetUnyoInfoComm
    '''		処理概要 :  運用情報の取り込み（共通）
    '''		機能 :  システム起動時に、C15_UNYO(運用設定マスタ)を取り込み
    '''</summary>
    Public Function FK01_GetUnyoInfoComm(ByRef PO_ErrMsg As String) As Integer

        ' Holds the code from ExecuteAdapter. A negative value means the call failed, and
        ' Com01Err.Inv means no data. Any other value lets the row loop run.
        Dim r As Com01Def.Com01Err

        Dim strSQL As String
        ' This starts as Nothing so the Finally block can tell whether a DataSet was ever created.
        ' It is still Nothing if an exception occurs before the query.
        Dim ds As DataSet = Nothing
        Dim intRecCnt As Integer

        ' Holds the value of the current row. Most keys store it untrimmed, so any padding in the
        ' database reaches the setting as it is.
        Dim strUnyoVal As String

        'リターンコード未実行エラーをセット
        FK01_GetUnyoInfoComm = -255

        ' The return value is already -255 at this point, and only the assignment after the loop
        ' changes it to 0. The Exit Function calls on the read-failure and no-data paths, and the
        ' Catch block, all return -255.
        Try
            ' The message is cleared first, so a call that returns 0 always leaves PO_ErrMsg
            ' empty.
            PO_ErrMsg = ""

            '会計期間関連
            gunyKAISI_YMD = ""
            ' Every default here is assigned before the query runs. A failed read or an empty
            ' result therefore leaves the caller with these values rather than with those of an
            ' earlier call. FK01_CalcSyoriYmd returns -100 while gunyKESSAN_MD is still empty, so
            ' its date calculation needs a KESSAN_MD row.
            gunyKESSAN_MD = ""

            '課税区分関連
            gunyZEI_SANSYUTU = FKDef.genmZeiSansyutu.Gyou
            gunyZEI_KEISAN = FKDef.genmZeiKeisan.Ikkatu
            gunyZEI_CD = ""
            ' TAX_LAST_LINE_NO starts at the value of GC_KENGEN_MASK_SYOKAI. It keeps that value
            ' unless a TAX_LAST_LINE_NO row is read.
            gunyTAX_LAST_LINE_NO = GC_KENGEN_MASK_SYOKAI

            '課税取引の更新に利用する区分コード
            gunyKAZEI_URI_CD = ""
            gunyKAZEI_SIR_CD = ""

            '非課税取引の更新に利用する区分コード
            gunyHIKZI_URI_CD = ""
            gunyHIKZI_SIR_CD = ""

            '入力可能年月日範囲関連
            gunyINP_MIN_YMD = ""
            ' The four input date limits start empty and take their text from the INP_MIN_YMD,
            ' INP_MAX_YMD, INP_MIN_YMD_JYUHTU and INP_MAX_YMD_JYUHTU rows, with no date check.
            gunyINP_MAX_YMD = ""
            gunyINP_MIN_YMD_JYUHTU = ""
            gunyINP_MAX_YMD_JYUHTU = ""

            '入力担当者名入力区分
            gunyINP_TAN_KBN = FKDef.genmInpTanKbn.Master

            ' This setting and the three USE_ flags below start at Yes or Ari. They change only
            ' when a row with the matching key is read.
            gunyYUKOUZAIKO_KBN = FKDef.genmYukoZaikoKbn.Yes

            '削除履歴データ
            gunyDLT_LOG_YMD = ""

            '削除決算データ
            gunyDLT_SETL_YMD = ""
            ' Starts empty and keeps the RECALCGENKA_END_YM text as stored, with no format check.
            gunyRECALCGENKA_END_YM = ""

            'その他原価に関する情報
            gunyTOKHIN_TANKA_KBN = FKDef.genmTokhinTankaKbn.TokNouHin
            gunySIRHIN_TANKA_KBN = FKDef.genmSirhinTankaKbn.SirHin

            gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari
            gunyUSE_IRISU_CASE = FKDef.genmKyokaKbn.Ari
            gunyUSE_KENMEI = FKDef.genmKyokaKbn.Ari

            'チェックマーク関連
            gunyCHECK_GENKAWARE = FKDef.genmCheck3Type.Warning
            ' The three check levels default to Warning, and the credit check on orders defaults
            ' to Nasi. Each is replaced only by its own key.
            gunyCHECK_ZAIKO = FKDef.genmCheck3Type.Warning
            gunyCHECK_YOSINGAKU = FKDef.genmCheck3Type.Warning
            gunyJYU_YOSHIN_CHECK = FKDef.genmKyokaKbn.Nasi

            '仮処理関連
            gunyUSE_RELAY_SOUKO_HENKO = FKDef.genmKyokaKbn.Nasi
            gunyUSE_NYUKN_KESI = FKDef.genmKyokaKbn.Ari
            gunyUSE_SHA_KESI = FKDef.genmKyokaKbn.Ari

            '履歴区分
            gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes

            'その他処理関連
            gunyTANA_HOU = FKDef.genmTanaHou.StandardCost
            gunyCALC_LAST_SIR_TNK = FKDef.genmCalcLastSirTnk.InpTnk

            gunyGENKA_HOU = FKDef.genmGenkaHou.StandardCost
            gunyZAIKO_KJN = FKDef.genmZaikoKjn.DenYmd

            gunyMARUME_KEI_HOU = FKDef.genmMarumeKeiHou.Round

            ' Starts empty and takes the ZAIKO_KAISI_YMD text untrimmed.
            gunyZAIKO_KAISI_YMD = ""


            'LOT制御関連
            gunyLOT_YOUHI = FKDef.genmLotYouhi.NotNeed
            ' Defaults to 0. A NISSU_LOT_DISP row replaces it through implicit conversion, so
            ' non-numeric text ends the load in the Catch block.
            gunyNISSU_LOT_DISP = 0

            '会計ソフト導入
            gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Nasi

            '仕訳部門
            gunySIWAKE_BMN = FKDef.genmSiwakeBmn.Nasi

            gunyMIHARAI_OPTION = FKDef.genmMiharaiOption.Nasi

            ' This is the default when no row exists. A row with an empty value resets the setting
            ' to the same number in the loop below.
            gunyBUGYO_21_WAREKI_HOSEI = 1988

            ' The default is 1 for every BUGYO_I_KETA digit setting, and an empty stored value
            ' falls back to 1 as well.
            gunyBUGYO_I_KETA_KMK_CD = 1
            gunyBUGYO_I_KETA_HJO_CD = 1
            gunyBUGYO_I_KETA_BMN_CD = 1
            gunyBUGYO_I_KETA_TORSK_CD = 1
            gunyBUGYO_I_KETA_DEN_NO = 1

            gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari
            gunyTENKIKYOKA_KBN = FKDef.genmKyokaKbn.Ari
            gunySIHAKYOKA_KBN = FKDef.genmKyokaKbn.Ari

            gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.Nasi
            gunyKNSK_INIT_URI_NOUNYU = FKDef.genmKnskInitUriNounyu.Nasi
            gunyKNSK_INIT_URI_HIN = FKDef.genmKnskInitUriHin.Nasi
            gunyKNSK_INIT_SIR_CHOKUSO = FKDef.genmKnskInitSirChokuso.Nasi
            gunyKNSK_INIT_SIR_HIN = FKDef.genmKnskInitSirHin.Nasi

            'マスタ検索のデフォルトのTOP
            gunyMST_SEARCH_TOP = 0
            'データ検索のデフォルトのTOP
            gunyDEN_SEARCH_TOP = 0

            ' The digit counts start at 0 to match the "#,##0" formats below. The loop only
            ' changes a format when its count is non-zero, so a count and its format stay in step
            ' only if both defaults are kept together.
            gKetaTANKA_SYOSU_DISP = 0
            gKetaSUR_SYOSU_DISP = 0
            gKetaJUR_SYOSU_DISP = 0
            gKetaNAGASA_SYOSU_DISP = 0

            gKetaTANKA_SYOSU_CALC = 0
            gKetaSUR_SYOSU_CALC = 0
            gKetaJUR_SYOSU_CALC = 0
            gKetaNAGASA_SYOSU_CALC = 0

            gKetaHINMST_TANKA_SYOSU_DISP = 0      '品名マスタ単価（表示用）の小数点以下の桁数
            gKetaHINMST_SUR_SYOSU_DISP = 0        '品名マスタ数量（表示用）の小数点以下の桁数
            gKetaHINMST_JUR_SYOSU_DISP = 0        '品名マスタ重量（表示用）の小数点以下の桁数

            'データ表示用書式文字列
            gstrFmtTankaSyosuDisp = "#,##0"
            gstrFmtSurSyosuDisp = "#,##0"
            gstrFmtJurSyosuDisp = "#,##0"
            gstrFmtNagasaSyosuDisp = "#,##0"

            'データ計算用書式文字列
            gstrFmtTankaSyosuCalc = "#,##0"
            gstrFmtSurSyosuCalc = "#,##0"
            gstrFmtJurSyosuCalc = "#,##0"
            gstrFmtNagasaSyosuCalc = "#,##0"

            ' No key in the loop below sets this format, so it is always "#,##0" after this call.
            gstrFmtJurYukoCalc = "#,##0"

            '16.03.10 ADD 品名マスタの単価、重量の小数点以下を画面に表示する為定義　↓
            gstrFmtHinMstTankaSyosuDisp = "#,##0"   '品名マスタの単価表示用書式
            gstrFmtHinMstSurSyosuDisp = "#,##0"     '品名マスタの数量表示用書式
            gstrFmtHinMstJurSyosuDisp = "#,##0"     '品名マスタの重量表示用書式
            ' No HINMST_NAGASA key exists in the loop below, so this format also stays "#,##0"
            ' after every call.
            gstrFmtHinMstNagasaSyosuDisp = "#,##0"
            '16.03.10 ADD 品名マスタの単価、重量の小数点以下を画面に表示する為定義　↑


            gstrKIKAKU_TITLE = "規格・型番"
            ' The specification title has a non-empty default, but a KIKAKU_TITLE row replaces it
            ' even when its value is empty. The twelve remark titles start empty.
            gstrKAKOU_REMARKS_1_TITLE = ""
            gstrKAKOU_REMARKS_2_TITLE = ""
            gstrKAKOU_REMARKS_3_TITLE = ""
            gstrKAKOU_REMARKS_4_TITLE = ""
            gstrKAKOU_REMARKS_5_TITLE = ""
            gstrKAKOU_REMARKS_6_TITLE = ""
            gstrKAKOU_REMARKS_7_TITLE = ""
            gstrKAKOU_REMARKS_8_TITLE = ""
            gstrKAKOU_REMARKS_9_TITLE = ""
            gstrKAKOU_REMARKS_10_TITLE = ""
            gstrKAKOU_REMARKS_11_TITLE = ""
            gstrKAKOU_REMARKS_12_TITLE = ""

            ' Category labels start empty, and a missing key leaves the label empty.
            gstrTOKSK_KBN1 = ""
            gstrTOKSK_KBN2 = ""
            gstrTOKSK_KBN3 = ""
            gstrTOKSK_KBN4 = ""
            gstrTOKSK_KBN5 = ""

            gstrSIRSK_KBN1 = ""
            gstrSIRSK_KBN2 = ""
            gstrSIRSK_KBN3 = ""
            gstrSIRSK_KBN4 = ""
            gstrSIRSK_KBN5 = ""

            gstrHIN_KBN1 = ""
            gstrHIN_KBN2 = ""
            gstrHIN_KBN3 = ""
            gstrHIN_KBN4 = ""
            gstrHIN_KBN5 = ""

            gstrHIN_BNR1 = ""
            gstrHIN_BNR2 = ""
            gstrHIN_BNR3 = ""
            gstrHIN_BNR4 = ""
            gstrHIN_BNR5 = ""
            gstrHIN_BNR6 = ""

            '寸法３・公差、WebReport、検収・整備、検索、その他のオプション
            gunyUSE_SUNPOU_3 = FKDef.genmKyokaKbn.Nasi
            gunyUSE_KOUSA = FKDef.genmKyokaKbn.Nasi
            gunyWEB_REPORT_OPTION = FKDef.genmWebReportOption.Nasi
            gunyWR_KEIYAKU_ID = ""
            gunyKENSYU_DIRECT_URI = FKDef.genmKyokaKbn.Nasi
            gunyHYOJI_SETTEI_TANTO = FKDef.genmKyokaKbn.Nasi
            gunyKENSYU_SEIBI_SUMI_SUR = FKDef.genmKyokaKbn.Nasi
            gunyKENSYU_INIT_KENSYU_YMD_BLANK = FKDef.genmKyokaKbn.Nasi
            ' This is a Boolean, unlike the enum-style flags. The loop sets it True only when the
            ' trimmed value is exactly "1". For example, "01" or "true" gives False, and no value
            ' can make it throw.
            gunyKNSK_SIYO_HAJIMARU = False
            gunyDENPYO_KENSAKU_INIT_ON = FKDef.genmKyokaKbn.Nasi
            ' -1 is the default when no DEN_SEARCH_DEFAULT_YMD row exists.
            gunyDEN_SEARCH_DEFAULT_YMD = -1
            gunyHIWARI_TNK_HSU_HOU = 0
            gunyFB_HIKI_NYUKIN_OPTION = 0
            gunyUSE_LABEL_PRINTER = 0
            gstrSYANAI_SEIBI1_TITLE = ""
            gstrSYANAI_SEIBI2_TITLE = ""
            gstrSYANAI_SEIBI3_TITLE = ""
            gstrSEIBI_HIN_CD = ""
            ' gstrImgDirNm must already hold the image folder before this call, because it becomes
            ' the default. Only a non-blank HIN_GAZO_DIR row replaces it.
            gstrHIN_GAZO_DIR = gstrImgDirNm

            '１）運用設定マスタの読込（DBMAIN)
            '-----------------------------------------------------------------------
            strSQL = ""
            ' Only rows where PG_ID and TAN_CD are both empty are read, for the current company.
            ' Rows that have a program or user value are not loaded here.
            strSQL = strSQL & "SELECT * FROM C15_UNYO "
            ' Each fragment carries its own surrounding spaces and the conditions are joined with
            ' AND. Removing or adding a clause must keep one AND between each pair.
            strSQL = strSQL & " WHERE "
            strSQL = strSQL & " PG_ID = '' AND "
            strSQL = strSQL & " TAN_CD = '' AND "
            ' Each single quote in the company code is doubled, so the code stays inside one SQL
            ' string literal. For example, A'B becomes 'A''B'.
            strSQL = strSQL & " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "
            ' A new DataSet is made on every call. The loop below reads only Tables(0) of it.
            ds = New DataSet
            ' A negative result means the query call failed. Com01Err.Inv means the query ran but
            ' returned nothing. Both paths leave the result at -255 with a message.
            r = gcnnMain.ExecuteAdapter(strSQL, ds, "")
            If r < 0 Then                '関数呼出しに失敗した場合
                ' On this path PO_ErrMsg is the only explanation the caller gets. The defaults
                ' assigned above stay in effect.
                PO_ErrMsg = "運用設定マスタの読み込みに失敗しました。"
                Exit Function
            ElseIf r = Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "運用設定データがありません。"
                Exit Function
            End If

            ' Each row holds one key and value pair. A key not listed in the Select Case is
            ' ignored. If a key appears twice, the later row in result order wins.
            With ds.Tables(0)
                ' When the table holds no rows, this loop does not run, every setting keeps its
                ' default, and the function still returns 0.
                For intRecCnt = 0 To .Rows.Count - 1
                    ' The query has no ORDER BY. When a key repeats, which row is applied last
                    ' depends on the order the database returns the rows.
                    With .Rows(intRecCnt)        '運用設定マスタレコードをバッファに格納
                        ' Under Option Strict Off, the value is converted to each target type on
                        ' assignment. A null UNYO_VAL, or a non-numeric value for an enum or
                        ' numeric setting, raises an exception. The function then ends in the
                        ' Catch block, returns -255, and keeps whatever was assigned before that
                        ' row.
                        strUnyoVal = .Item("UNYO_VAL")
                        ' UNYO_KEY is compared as a whole string with each literal, without Trim.
                        ' A key stored with padding matches no Case and is skipped.
                        Select Case CStr(.Item("UNYO_KEY"))
                            Case "KAISI_YMD"
                                gunyKAISI_YMD = strUnyoVal
                            Case "KESSAN_MD"
                                ' FK01_CalcSyoriYmd reads only the last two characters of this
                                ' value. "0399" gives the month's last day, and "0320" appends day
                                ' 20. The value is stored untrimmed, so it must end in its two day
                                ' digits.
                                gunyKESSAN_MD = strUnyoVal
                            Case "ZEI_SANSYUTU"
                                ' For this setting and the other genm-typed ones, any numeric text
                                ' is converted with no check that the number is one of the defined
                                ' values.
                                gunyZEI_SANSYUTU = strUnyoVal
                            Case "ZEI_KEISAN"
                                gunyZEI_KEISAN = strUnyoVal
                            Case "ZEI_CD"
                                gunyZEI_CD = strUnyoVal
                            Case "TAX_LAST_LINE_NO"
                                gunyTAX_LAST_LINE_NO = strUnyoVal
                            Case "KAZEI_URI_CD"
                                gunyKAZEI_URI_CD = strUnyoVal
                            Case "KAZEI_SIR_CD"
                                gunyKAZEI_SIR_CD = strUnyoVal
                            Case "HIKZI_URI_CD"
                                gunyHIKZI_URI_CD = strUnyoVal
                            Case "HIKZI_SIR_CD"
                                gunyHIKZI_SIR_CD = strUnyoVal
                            Case "INP_MIN_YMD"
                                gunyINP_MIN_YMD = strUnyoVal
                            Case "INP_MAX_YMD"
                                gunyINP_MAX_YMD = strUnyoVal
                            Case "INP_MIN_YMD_JYUHTU"
                                gunyINP_MIN_YMD_JYUHTU = strUnyoVal
                            Case "INP_MAX_YMD_JYUHTU"
                                gunyINP_MAX_YMD_JYUHTU = strUnyoVal
                            Case "INP_TAN_KBN"
                                gunyINP_TAN_KBN = strUnyoVal
                            Case "YUKOUZAIKO_KBN"
                                gunyYUKOUZAIKO_KBN = strUnyoVal
                            Case "DLT_LOG_YMD"
                                gunyDLT_LOG_YMD = strUnyoVal
                            Case "DLT_SETL_YMD"
                                gunyDLT_SETL_YMD = strUnyoVal
                            Case "RECALCGENKA_END_YM"
                                gunyRECALCGENKA_END_YM = strUnyoVal
                            Case "TOKHIN_TANKA_KBN"
                                gunyTOKHIN_TANKA_KBN = strUnyoVal
                            Case "SIRHIN_TANKA_KBN"
                                gunySIRHIN_TANKA_KBN = strUnyoVal
                            Case "USE_SOUKO"
                                gunyUSE_SOUKO = strUnyoVal
                            Case "USE_IRISU_CASE"
                                gunyUSE_IRISU_CASE = strUnyoVal
                            Case "USE_KENMEI"
                                gunyUSE_KENMEI = strUnyoVal
                            Case "USE_SCRAP_JUR"
                                ' USE_SCRAP_JUR and SCRAP_JUR_GENTANKA have no default before the
                                ' query. Without their rows they keep whatever they held before
                                ' the call. Val reads leading digits and gives 0 for non-numeric
                                ' text instead of throwing. For example, "12abc" gives 12 and
                                ' "abc" gives 0.
                                gunyUSE_SCRAP_JUR = CInt(Val(strUnyoVal))
                            Case "SCRAP_JUR_GENTANKA"
                                ' Val always uses the period as decimal separator, whatever the
                                ' culture. "1.5" gives 1.5, and the Double result is then
                                ' converted to Decimal.
                                gunySCRAP_JUR_GENTANKA = CDec(Val(strUnyoVal))
                            Case "CHECK_GENKAWARE"
                                gunyCHECK_GENKAWARE = strUnyoVal
                            Case "CHECK_ZAIKO"
                                gunyCHECK_ZAIKO = strUnyoVal
                            Case "CHECK_YOSINGAKU"
                                gunyCHECK_YOSINGAKU = strUnyoVal
                            Case "JYU_YOSHIN_CHECK"
                                gunyJYU_YOSHIN_CHECK = strUnyoVal
                            Case "USE_RELAY_SOUKO_HENKO"
                                gunyUSE_RELAY_SOUKO_HENKO = strUnyoVal
                            Case "USE_NYUKN_KESI"
                                gunyUSE_NYUKN_KESI = strUnyoVal
                            Case "USE_SHA_KESI"
                                gunyUSE_SHA_KESI = strUnyoVal
                            Case "RIREKI_KBN"
                                gunyRIREKI_KBN = strUnyoVal
                            Case "TANA_HOU"
                                gunyTANA_HOU = strUnyoVal
                            Case "CALC_LAST_SIR_TNK"
                                gunyCALC_LAST_SIR_TNK = strUnyoVal
                            Case "GENKA_HOU"
                                gunyGENKA_HOU = strUnyoVal
                            Case "ZAIKO_KJN"
                                gunyZAIKO_KJN = strUnyoVal
                            Case "LOT_YOUHI"
                                gunyLOT_YOUHI = strUnyoVal
                            Case "MARUME_KEI_HOU"
                                gunyMARUME_KEI_HOU = strUnyoVal
                            Case "ZAIKO_KAISI_YMD"
                                gunyZAIKO_KAISI_YMD = strUnyoVal
                            Case "NISSU_LOT_DISP"
                                gunyNISSU_LOT_DISP = strUnyoVal
                            Case "KAIKEI_SOFT"
                                gunyKAIKEI_SOFT = strUnyoVal
                            Case "SIWAKE_BMN"
                                gunySIWAKE_BMN = strUnyoVal
                            Case "MIHARAI_OPTION"
                                gunyMIHARAI_OPTION = strUnyoVal
                            Case "BUGYO_21_WAREKI_HOSEI"
                                ' An empty value is mapped back to 1988 here. Assigning an empty
                                ' string to this setting directly would raise a conversion error
                                ' and fail the whole load.
                                If strUnyoVal = "" Then
                                    gunyBUGYO_21_WAREKI_HOSEI = 1988
                                Else
                                    ' A non-empty value such as "2018" is converted on assignment.
                                    ' Only the empty string is special-cased, so text like " "
                                    ' still goes through conversion.
                                    gunyBUGYO_21_WAREKI_HOSEI = strUnyoVal
                                End If

                            Case "BUGYO_I_KETA_KMK_CD"
                                ' An empty value falls back to 1 for the same reason. This default
                                ' matches the one set before the query and applies to each of the
                                ' BUGYO_I_KETA digit settings below.
                                If strUnyoVal = "" Then
                                    gunyBUGYO_I_KETA_KMK_CD = 1
                                Else
                                    ' The same fallback to 1 is repeated for the HJO, BMN, TORSK
                                    ' and DEN_NO digit settings. A new BUGYO_I_KETA key needs its
                                    ' own empty check.
                                    gunyBUGYO_I_KETA_KMK_CD = strUnyoVal
                                End If

                            Case "BUGYO_I_KETA_HJO_CD"
                                If strUnyoVal = "" Then
                                    gunyBUGYO_I_KETA_HJO_CD = 1
                                Else
                                    gunyBUGYO_I_KETA_HJO_CD = strUnyoVal
                                End If

                            Case "BUGYO_I_KETA_BMN_CD"
                                If strUnyoVal = "" Then
                                    gunyBUGYO_I_KETA_BMN_CD = 1
                                Else
                                    gunyBUGYO_I_KETA_BMN_CD = strUnyoVal
                                End If

                            Case "BUGYO_I_KETA_TORSK_CD"
                                If strUnyoVal = "" Then
                                    gunyBUGYO_I_KETA_TORSK_CD = 1
                                Else
                                    gunyBUGYO_I_KETA_TORSK_CD = strUnyoVal
                                End If

                            Case "BUGYO_I_KETA_DEN_NO"
                                If strUnyoVal = "" Then
                                    gunyBUGYO_I_KETA_DEN_NO = 1
                                Else
                                    gunyBUGYO_I_KETA_DEN_NO = strUnyoVal
                                End If
                            Case "AKAKUROTENKI_KBN"
                                gunyAKAKUROTENKI_KBN = strUnyoVal
                            Case "TENKIKYOKA_KBN"
                                gunyTENKIKYOKA_KBN = strUnyoVal
                            Case "SIHAKYOKA_KBN"
                                gunySIHAKYOKA_KBN = strUnyoVal
                            Case "KNSK_INIT_JIGYOU"
                                gunyKNSK_INIT_JIGYOU = strUnyoVal
                            Case "KNSK_INIT_URI_NOUNYU"
                                gunyKNSK_INIT_URI_NOUNYU = strUnyoVal
                            Case "KNSK_INIT_URI_HIN"
                                gunyKNSK_INIT_URI_HIN = strUnyoVal
                            Case "KNSK_INIT_SIR_CHOKUSO"
                                gunyKNSK_INIT_SIR_CHOKUSO = strUnyoVal
                            Case "KNSK_INIT_SIR_HIN"
                                gunyKNSK_INIT_SIR_HIN = strUnyoVal
                            Case "MST_SEARCH_TOP"
                                gunyMST_SEARCH_TOP = strUnyoVal
                            Case "DEN_SEARCH_TOP"
                                gunyDEN_SEARCH_TOP = strUnyoVal

                            Case "TANKA_SYOSU_DISP"
                                gKetaTANKA_SYOSU_DISP = strUnyoVal
                                ' With a value of 2 the format becomes "#,##0.00". With 0 the
                                ' "#,##0" set during the reset stays. A non-numeric value fails in
                                ' CInt, and a negative count fails in New String; both end in the
                                ' Catch block.
                                If CInt(strUnyoVal) <> 0 Then
                                    gstrFmtTankaSyosuDisp = "#,##0." & New String("0", strUnyoVal)
                                End If

                            Case "SUR_SYOSU_DISP"
                                gKetaSUR_SYOSU_DISP = strUnyoVal
                                If CInt(strUnyoVal) <> 0 Then
                                    ' When a key repeats with 2 and then 0, the count ends at 0
                                    ' but the format keeps ".00". A zero value only skips the
                                    ' change, and the format was reset once, before the query.
                                    gstrFmtSurSyosuDisp = "#,##0." & New String("0", strUnyoVal)
                                End If

                            Case "JUR_SYOSU_DISP"
                                gKetaJUR_SYOSU_DISP = strUnyoVal
                                If CInt(strUnyoVal) <> 0 Then
                                    gstrFmtJurSyosuDisp = "#,##0." & New String("0", strUnyoVal)
                                End If

                            Case "NAGASA_SYOSU_DISP"
                                gKetaNAGASA_SYOSU_DISP = strUnyoVal
                                If CInt(strUnyoVal) <> 0 Then
                                    gstrFmtNagasaSyosuDisp = "#,##0." & New String("0", strUnyoVal)
                                End If
                            Case "TANKA_SYOSU_CALC"
                                gKetaTANKA_SYOSU_CALC = strUnyoVal
                                If CInt(strUnyoVal) <> 0 Then
                                    ' The CALC group follows the same rule as the DISP group. For
                                    ' example, 3 gives "#,##0.000", and 0 leaves "#,##0".
                                    gstrFmtTankaSyosuCalc = "#,##0." & New String("0", strUnyoVal)
                                End If

                            Case "SUR_SYOSU_CALC"
                                gKetaSUR_SYOSU_CALC = strUnyoVal
                                If CInt(strUnyoVal) <> 0 Then
                                    gstrFmtSurSyosuCalc = "#,##0." & New String("0", strUnyoVal)
                                End If

                            Case "JUR_SYOSU_CALC"
                                gKetaJUR_SYOSU_CALC = strUnyoVal
                                If CInt(strUnyoVal) <> 0 Then
                                    gstrFmtJurSyosuCalc = "#,##0." & New String("0", strUnyoVal)
                                End If

                            Case "NAGASA_SYOSU_CALC"
                                gKetaNAGASA_SYOSU_CALC = strUnyoVal
                                If CInt(strUnyoVal) <> 0 Then
                                    gstrFmtNagasaSyosuCalc = "#,##0." & New String("0", strUnyoVal)
                                End If

                            Case "HINMST_TANKA_SYOSU_DISP"
                                gKetaHINMST_TANKA_SYOSU_DISP = strUnyoVal
                                If CInt(strUnyoVal) <> 0 Then
                                    ' The item-master formats follow the same rule. They cover
                                    ' only unit price, quantity and weight.
                                    gstrFmtHinMstTankaSyosuDisp = "#,##0." & New String("0", strUnyoVal)
                                End If

                            Case "HINMST_SUR_SYOSU_DISP"
                                gKetaHINMST_SUR_SYOSU_DISP = strUnyoVal
                                If CInt(strUnyoVal) <> 0 Then
                                    gstrFmtHinMstSurSyosuDisp = "#,##0." & New String("0", strUnyoVal)
                                End If

                            Case "HINMST_JUR_SYOSU_DISP"
                                gKetaHINMST_JUR_SYOSU_DISP = strUnyoVal
                                If CInt(strUnyoVal) <> 0 Then
                                    gstrFmtHinMstJurSyosuDisp = "#,##0." & New String("0", strUnyoVal)
                                End If

                            Case "KIKAKU_TITLE"
                                ' Unlike HIN_GAZO_DIR, this title is replaced even by an empty
                                ' value, which clears the default label.
                                gstrKIKAKU_TITLE = strUnyoVal
                            Case "KAKOU_REMARKS_1_TITLE"
                                gstrKAKOU_REMARKS_1_TITLE = strUnyoVal
                            Case "KAKOU_REMARKS_2_TITLE"
                                gstrKAKOU_REMARKS_2_TITLE = strUnyoVal
                            Case "KAKOU_REMARKS_3_TITLE"
                                gstrKAKOU_REMARKS_3_TITLE = strUnyoVal
                            Case "KAKOU_REMARKS_4_TITLE"
                                gstrKAKOU_REMARKS_4_TITLE = strUnyoVal
                            Case "KAKOU_REMARKS_5_TITLE"
                                gstrKAKOU_REMARKS_5_TITLE = strUnyoVal
                            Case "KAKOU_REMARKS_6_TITLE"
                                gstrKAKOU_REMARKS_6_TITLE = strUnyoVal
                            Case "KAKOU_REMARKS_7_TITLE"
                                gstrKAKOU_REMARKS_7_TITLE = strUnyoVal
                            Case "KAKOU_REMARKS_8_TITLE"
                                gstrKAKOU_REMARKS_8_TITLE = strUnyoVal
                            Case "KAKOU_REMARKS_9_TITLE"
                                gstrKAKOU_REMARKS_9_TITLE = strUnyoVal
                            Case "KAKOU_REMARKS_10_TITLE"
                                gstrKAKOU_REMARKS_10_TITLE = strUnyoVal
                            Case "KAKOU_REMARKS_11_TITLE"
                                gstrKAKOU_REMARKS_11_TITLE = strUnyoVal
                            Case "KAKOU_REMARKS_12_TITLE"
                                gstrKAKOU_REMARKS_12_TITLE = strUnyoVal

                            Case "TOKSK_KBN1"
                                gstrTOKSK_KBN1 = strUnyoVal
                            Case "TOKSK_KBN2"
                                gstrTOKSK_KBN2 = strUnyoVal
                            Case "TOKSK_KBN3"
                                gstrTOKSK_KBN3 = strUnyoVal
                            Case "TOKSK_KBN4"
                                gstrTOKSK_KBN4 = strUnyoVal
                            Case "TOKSK_KBN5"
                                gstrTOKSK_KBN5 = strUnyoVal

                            Case "SIRSK_KBN1"
                                gstrSIRSK_KBN1 = strUnyoVal
                            Case "SIRSK_KBN2"
                                gstrSIRSK_KBN2 = strUnyoVal
                            Case "SIRSK_KBN3"
                                gstrSIRSK_KBN3 = strUnyoVal
                            Case "SIRSK_KBN4"
                                gstrSIRSK_KBN4 = strUnyoVal
                            Case "SIRSK_KBN5"
                                gstrSIRSK_KBN5 = strUnyoVal

                            Case "HIN_KBN1"
                                gstrHIN_KBN1 = strUnyoVal
                            Case "HIN_KBN2"
                                gstrHIN_KBN2 = strUnyoVal
                            Case "HIN_KBN3"
                                gstrHIN_KBN3 = strUnyoVal
                            Case "HIN_KBN4"
                                gstrHIN_KBN4 = strUnyoVal
                            Case "HIN_KBN5"
                                gstrHIN_KBN5 = strUnyoVal

                            Case "HIN_BNR1"
                                gstrHIN_BNR1 = strUnyoVal
                            Case "HIN_BNR2"
                                gstrHIN_BNR2 = strUnyoVal
                            Case "HIN_BNR3"
                                gstrHIN_BNR3 = strUnyoVal
                            Case "HIN_BNR4"
                                gstrHIN_BNR4 = strUnyoVal
                            Case "HIN_BNR5"
                                gstrHIN_BNR5 = strUnyoVal
                            Case "HIN_BNR6"
                                gstrHIN_BNR6 = strUnyoVal

                            Case "USE_SUNPOU_3"
                                gunyUSE_SUNPOU_3 = strUnyoVal
                            Case "USE_KOUSA"
                                gunyUSE_KOUSA = strUnyoVal
                            Case "WR_OPTION"
                                gunyWEB_REPORT_OPTION = strUnyoVal
                            Case "WR_KEIYAKU_ID"
                                ' This contract ID and the SYANAI_SEIBI titles and SEIBI_HIN_CD
                                ' below are trimmed on load, unlike most other text settings.
                                gunyWR_KEIYAKU_ID = Trim(strUnyoVal)
                            Case "KENSYU_DIRECT_URI"
                                gunyKENSYU_DIRECT_URI = strUnyoVal
                            Case "HYOJI_SETTEI_TANTO"
                                gunyHYOJI_SETTEI_TANTO = strUnyoVal
                            Case "KENSYU_SEIBI_SUMI_SUR"
                                gunyKENSYU_SEIBI_SUMI_SUR = strUnyoVal
                            Case "KENSYU_INIT_KENSYU_YMD_BLANK"
                                gunyKENSYU_INIT_KENSYU_YMD_BLANK = strUnyoVal
                            Case "KNSK_SIYO_HAJIMARU"
                                gunyKNSK_SIYO_HAJIMARU = (Trim(strUnyoVal) = "1")
                            Case "DENPYO_KENSAKU_INIT_ON"
                                gunyDENPYO_KENSAKU_INIT_ON = strUnyoVal
                            Case "DEN_SEARCH_DEFAULT_YMD"
                                ' A DEN_SEARCH_DEFAULT_YMD row overrides the -1 default through
                                ' implicit conversion. Non-numeric text ends the load in the Catch
                                ' block.
                                gunyDEN_SEARCH_DEFAULT_YMD = strUnyoVal
                            Case "HIWARI_TNK_HSU_HOU"
                                gunyHIWARI_TNK_HSU_HOU = strUnyoVal
                            Case "FB_HIKI_NYUKIN_OPTION"
                                gunyFB_HIKI_NYUKIN_OPTION = strUnyoVal
                            Case "USE_LABEL_PRINTER"
                                gunyUSE_LABEL_PRINTER = strUnyoVal
                            Case "SYANAI_SEIBI1_TITLE"
                                gstrSYANAI_SEIBI1_TITLE = Trim(strUnyoVal)
                            Case "SYANAI_SEIBI2_TITLE"
                                gstrSYANAI_SEIBI2_TITLE = Trim(strUnyoVal)
                            Case "SYANAI_SEIBI3_TITLE"
                                gstrSYANAI_SEIBI3_TITLE = Trim(strUnyoVal)
                            Case "SEIBI_HIN_CD"
                                gstrSEIBI_HIN_CD = Trim(strUnyoVal)
                            Case "HIN_GAZO_DIR"
                                ' A blank or all-space value keeps gstrImgDirNm as the folder. Any
                                ' other value is stored trimmed.
                                If Trim(strUnyoVal) <> "" Then gstrHIN_GAZO_DIR = Trim(strUnyoVal)

                        End Select
                    End With
                Next intRecCnt
            End With

            ' The DataSet is disposed and set to Nothing here, so the Finally block does not
            ' dispose it a second time. On the early-exit and exception paths, only the Finally
            ' block disposes it.
            ds.Dispose()
            ds = Nothing

            ' 0 is returned only after every row has been applied without an exception.
            FK01_GetUnyoInfoComm = 0

            ' The Finally block still runs after this Exit Function, but it finds ds as Nothing
            ' and does nothing.
            Exit Function

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method's own frame. The message therefore names
            ' this module and this function, not the frame where the exception was raised.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            ' PO_ErrMsg holds the exception text, then a blank line, then the type name of this
            ' module and the function name on separate lines. It replaces any message set earlier
            ' in the call.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
            sf.GetMethod.ReflectedType.ToString & vbCrLf &
            sf.GetMethod.Name

        Finally
            ' An exception from Dispose is swallowed here. Otherwise it would replace the return
            ' code and the message already set in PO_ErrMsg.
            Try
                ' ds is Nothing here after the success path, or when the exception happened before
                ' the DataSet was created. Otherwise this is the only Dispose it gets.
                If ds IsNot Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception
                'Dispose例外は無視
            End Try
        End Try

    End Function
#End Region
End Module
