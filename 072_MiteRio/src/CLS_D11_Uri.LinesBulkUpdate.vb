Option Strict Off
Option Explicit On

Imports CASTCommon
Imports CASTCommon.Lang

Partial Public Class CLS_D11_Uri

    Partial Public Structure gtypUriHd
        ''' <summary>
        ''' Company code of the slip. IkkatuUpdateDenpyo passes it, together with DATA_NO, to every
        ''' lock, update, delete and insert it makes for this slip.
        ''' </summary>
        Public KAISYA_CD As String
        ''' <summary>
        ''' Key of the slip, used with KAISYA_CD. In IkkatuUpdateDenpyo the header lock, the header
        ''' update and every delete and insert of related rows are keyed by it.
        ''' </summary>
        Public DATA_NO As Integer
        Public DEN_NO As Integer
        Public JDATA_NO As Integer
        Public JYU_NO As String
        Public SETL_YMD As String
        Public MON_SIMYMD As String
        ''' <summary>
        ''' Checked against FK01.gunyINP_MIN_YMD and gunyINP_MAX_YMD before the transaction starts.
        ''' A blank bound is not checked, and a date equal to either bound passes.
        ''' </summary>
        Public DEN_YMD As String
        ''' <summary>
        ''' Passed with SEQSK_CD to Update_M32_TOKSK_SimegoOnly, and to InsertKaisyuYoteiDataToDB
        ''' when the schedule rows are rebuilt.
        ''' </summary>
        Public SIME_YMD As String
        Public SIME_YMD_INIT As String
        Public KEIJO_FL As FKDef.genmKeijoFl
        ''' <summary>
        ''' Passed with SIME_YMD to Update_M32_TOKSK_SimegoOnly and InsertKaisyuYoteiDataToDB. The
        ''' customer lock in IkkatuUpdateDenpyo uses TOKSK_CD instead.
        ''' </summary>
        Public SEQSK_CD As String
        ''' <summary>
        ''' In a batch, only the first slip's value is locked, through Lock_M32_TOKSK together with
        ''' M32_CNTER.
        ''' </summary>
        Public TOKSK_CD As String
        Public TOKSK_NM1 As String
        Public TOKSK_NM2 As String
        Public GENBA_CD As String
        Public GENBA_NM1 As String
        Public GENBA_NM2 As String
        Public POST_NO As String
        Public ADR1 As String
        Public ADR2 As String
        Public TELNO As String
        Public GOTANTOU As String
        Public GENKAKE_FL As FKDef.genmGenKakeFl
        Public TAX_PROC_FL As FKDef.genmTaxProcFl
        Public START_YMD As String
        Public HAIT_YMD As String
        Public HAIT_TIME As String
        Public HENK_YMD As String
        Public KENSYU_DATA_NO As Integer
        Public SEIBIURI_DATA_NO As Integer
        Public KEIZOKU_FL As Integer
        Public KEIZOKU_INIT_FL As Integer
        Public TOKSK_TNO As String
        Public TAN_CD As String
        Public BUKA_CD As String
        Public JIGYOU_CD As String
        Public KENMEI As String
        Public TEKI_CD As String
        Public TEKI_NM As String
        Public MEMO As String
        Public CHECK_FL As Integer
        Public DEN_FL As Integer
        Public TOKSK_KESSAN_FL As Integer
        ''' <summary>
        ''' When this is blank after trimming, the batch runs Update_M32_TOKSK_SimegoOnly (unless
        ''' IsGenkaOnlyEdit is set) and inserts R12_SEIQ rows. When it holds text, both are skipped.
        ''' A Nothing value makes Trim throw, which rolls back the batch.
        ''' </summary>
        Public KESSAN_SETL_YMD As String
        Public ARAI_KESSAN_SETL_YMD As String
        Public TENSO_FL As FKDef.genmTensoFl
        Public SEIQ_FL As Integer
        Public IMPORT_FL As Integer
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public CHG_YMD As String
        Public INPMAN As String
        ''' <summary>
        ''' Passed to Lock_D11_URI_HD when the slip is locked inside the batch. A -150 or -100
        ''' result from that lock is returned to the caller as it stands.
        ''' </summary>
        Public CNTER As Integer
        Public JyuStartYmd As String
        Public JyuHaitYmd As String

        Public D53_KENSYU_NO As Integer
        Public D53_KENSYU_YMD As String

        Public D57_SEIBIURI_NO As Integer
        Public D57_URI_YMD As String

        Public CNTER_Jyu As Integer

        ''' <summary>
        ''' Read only from the first slip of a batch, as the counter for the single customer lock
        ''' taken before any update.
        ''' </summary>
        Public M32_CNTER As Integer
        Public M32_TAN_CD As String
        Public M32_KNG_HSU_FL As FKDef.genmKngHsuFl
        Public M32_TAX_HSU_FL As FKDef.genmTaxHsuFl
        Public M32_SIME_TYPE As FKDef.genmSimeType
        Public M32_KAISYU_CD_TUDO As String
        ''' <summary>
        ''' Copies of this structure share the same Bd list, so a line written through any copy is
        ''' seen by all of them.
        ''' </summary>
        Public Bd As List(Of gtypUriBd)
        Public KousinSiji As enmKouSiji
        ''' <summary>
        ''' When True, Update_M32_TOKSK_SimegoOnly is skipped for the slip even if KESSAN_SETL_YMD
        ''' is blank. The R12_SEIQ insert still depends only on KESSAN_SETL_YMD.
        ''' </summary>
        Public IsGenkaOnlyEdit As Boolean

        Public TOKSK_RM As String
        Public TAN_RM As String
        Public JIGYOU_RM As String
        Public INPMAN_RM As String

        Public Max_MEI_SEQ As Integer
        ''' <summary>
        ''' Any nonzero value deletes the slip's R13_KAISYU_YOTEI rows. Only ReMake calls
        ''' InsertKaisyuYoteiDataToDB afterwards, so any other nonzero value leads to the delete
        ''' alone.
        ''' </summary>
        Public AutoMake_KaisyuYoteiData As enmAutoMakeKaisyuYotei
        ''' <summary>
        ''' Passed with KaisyuMstRec to InsertKaisyuYoteiDataToDB, only when
        ''' AutoMake_KaisyuYoteiData is ReMake.
        ''' </summary>
        Public GokeiKin_for_KaisyuYoteiData As Decimal
        Public KaisyuMstRec As CLS_M23_Kaisyu.gtypKaisyu

    End Structure

    ''' <summary>
    ''' Holds one line of a slip. Besides the stored columns, it carries values prefixed Jyu, Syukka
    ''' and Hin_. IkkatuUpdateDenpyo decides from KousinSiji and KihonLine.KousinSiji whether the
    ''' line and its sub-line are written.
    ''' </summary>
    Public Structure gtypUriBd

        Public DelChk As Boolean
        Public MEI_SEQ As Integer
        Public LINE_NO As Integer
        Public DENKU_CD As String
        Public JDATA_NO As Integer
        Public JYU_NO As String
        ''' <summary>
        ''' Initialize sets this to -1, not 0, as it also does for CNTER and KihonLine.CNTER.
        ''' </summary>
        Public CNTER_Jyu As Integer
        Public JMEI_SEQ As Integer
        Public JLINE_NO As Integer
        Public SYUKKA_DATA_NO As Integer
        Public HENK_YMD As String
        Public HENK_DATA_NO As Integer
        Public KENSYU_DATA_NO As Integer
        Public KENSYU_MEI_SEQ As Integer
        Public SEIBIURI_DATA_NO As Integer
        Public SEIBIURI_MEI_SEQ As Integer
        Public SEIBIURI_LINE_NO As Integer
        Public KEIZOKU_FL As Integer
        Public SEIBI_FL As FKDef.genmSeibiFl
        Public SOUKO_CD As String
        Public HIN_CD As String
        Public HIN_NM1 As String
        Public KIKAKU As String
        Public HIN_SYU_CD As String
        Public KAZEI_CD As String
        Public ZEIRIT As Integer
        Public SUR As Decimal
        Public TANI_NM As String
        Public TUKISU As Decimal
        Public NISSU As Decimal
        Public KADOU_NISSU As Decimal
        Public HOSYO_TEKIYOU_NISSU As Decimal
        Public HOSYO_NISSU As Decimal
        Public IDLE_NISSU As Decimal
        Public IDLE_NOBE_NISSU As Decimal
        Public TANKA As Decimal
        Public KIN As Decimal
        Public ZEIOFF As Decimal
        Public ZEI As Decimal
        Public IKKATUZEI As Decimal
        Public GENTANKA As Decimal
        Public GENKA As Decimal
        Public GEN_ZEIOFF As Decimal
        Public GEN_ZEI As Decimal
        Public HAIT_KBN As String
        Public KIKAN_FROM As String
        Public KIKAN_TO As String
        Public BIKOU As String
        Public SIRSK_CD As String
        Public CHECK_MK As Integer
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public CHG_YMD As String
        Public INPMAN As String
        Public CNTER As Integer

        Public JyuHinSyuCd As String
        Public JyuSur As Decimal
        Public JyuTanka As Decimal
        Public JyuKin As Decimal
        Public JyuGentanka As Decimal
        Public JyuGenka As Decimal
        Public JyuStartYmd As String
        Public JyuHenkKbn As String
        Public JyuTukisu As Decimal
        Public JyuNissu As Decimal
        Public JyuBikou As String

        Public SYUKKA_FL As FKDef.genmSyukkaFl
        Public SyukkaCnt_Other As Integer
        Public SyukkaSur_Other As Decimal
        Public SyukkaHosyoNissu As Decimal
        Public SyukkaIdleKbn As FKDef.genmIdleValidKbn

        Public KensyuHinCd As String
        Public KensyuHinNm As String

        ''' <summary>
        ''' Checked for each line inside the batch's line loop. The sub-line's own KousinSiji is
        ''' looked at only when this one is Upd.
        ''' </summary>
        Public KousinSiji As enmKouSiji
        ''' <summary>
        ''' A nested structure, so it is copied along with the line. A change made to KihonLine on a
        ''' copy such as udtOldUriBd stays in that copy until the line is written back into Bd.
        ''' </summary>
        Public KihonLine As gtypUriBd2

        Public DENKU_RM As String
        Public SOUKO_RM As String
        Public HIN_SYU_RM As String
        Public HIN_SYU_BNR As FKDef.genmHinSyuBnr
        Public KAZEI_RM As String
        Public SIRSK_RM As String
        Public Hin_JIGYOU_CD As String
        Public Hin_KAZEI_URICD As String
        Public Hin_KAZEI_SIRCD As String
        Public Hin_JISYA_TASYA_FL As FKDef.genmJisyaTasyaFl
        Public Hin_HOSYO_NISSU As Integer
        Public Hin_HGEN_TNK_NUKI As Decimal
        Public Hin_HGEN_TNK_NUKI_RENT As Decimal
        Public Hin_HGEN_TNK_NUKI_HI As Decimal
        Public Hin_HGEN_TNK_NUKI_TUKI As Decimal
        Public Hin_HURI_TNK_NUKI_KIHON As Decimal
        Public Hin_MESSON_TNK_NUKI As Decimal
        Public Hin_MESSON_GEN_TNK_NUKI As Decimal
        Public Hin_TANI_JUR As Decimal
        Public Hin_ZAIKO_YOUHI As FKDef.genmZaikoYouhi
        Public Hin_TANPIN_FL As Boolean
        Public Hin_GENKA_HOU As FKDef.genmGenkaHou
        Public GenTnk_Standard As Decimal
        Public GenTnk_LastSir As Decimal
        Public GenTnk_SoukoAvg As Decimal

        Public LOT_RENBAN As Integer                        'Ｌｏｔ連番(9)
        Public LOT_NO As String                             'Ｌｏｔ№(X14)
        Public SUNPOU_1 As Decimal                          '寸法１(S9.3)
        Public SUNPOU_2 As Decimal                          '寸法２(S9.3)
        Public SUNPOU_3 As Decimal                          '寸法３(S9.3)
        Public SUNPOU_4 As Decimal                          '寸法４(S9.3)
        Public KOUSA_1_P As Decimal                         '公差１(+)(S9.3)
        Public KOUSA_1_N As Decimal                         '公差１(-)(S9.3)
        Public KOUSA_2_P As Decimal                         '公差２(+)(S9.3)
        Public KOUSA_2_N As Decimal                         '公差２(-)(S9.3)
        Public KOUSA_3_P As Decimal                         '公差３(+)(S9.3)
        Public KOUSA_3_N As Decimal                         '公差３(-)(S9.3)
        Public KOUSA_4_P As Decimal                         '公差４(+)(S9.3)
        Public KOUSA_4_N As Decimal                         '公差４(-)(S9.3)
        Public KOUSEIHIN_FL As FKDef.genmKanseihinFl        '構成品区分(X01)
        Public SET_OYAKO_FL As FKDef.genmSetOyakoFl         'セット親子フラグ(X01)
        Public CUT_KBN As FKDef.genmCutTnkKbn               '寸単価区分(9)
        Public TANKA_KBN As String                          '単価区分(X01)
        Public G_TANKA_KBN As String                        '原単価区分(X01)
        Public TANI_JUR As Decimal                          '単位重量(S9.2)
        Public URI_NAGASA As Decimal                        '売上長さ(S9.2)
        Public INSU As Decimal                              '員数(9)
        Public SUR_TANI_NM As String                        '数量単位名(X04)
        Public JUR As Decimal                               '重量(9.2)
        Public SUR_GENTANKA_ZEIOFF As Decimal               '数量に対する原単価(税対象外)(9.2)
        Public JUR_GENTANKA_ZEIOFF As Decimal               '重量に対する原単価(税対象外)(9.2)
        Public NOUKI_YMD As String                          '納期(X08)
        Public SIR_DATA_NO As Integer                       '仕入データNo(9)
        Public SEI_DATA_NO As Integer                       '請求データNo(9)
        Public CHOKUSO_FL As Integer                        '直送フラグ(Z01)
        Public JyuInsu As Decimal                           '受注員数(9)
        Public JyuJur As Decimal                            '受注重量(9.2)
        Public JyuNagasa As Decimal                         '受注長さ(9.2)
        Public SyukkaInsu_Other As Decimal                  '出荷員数_他(9)
        Public SyukkaJur_Other As Decimal                   '出荷重量_他(9.2)
        Public SyukkaNagasa_Other As Decimal                '出荷長さ_他(9.2)
        Public SyukkaKin_Other As Decimal                   '出荷金額_他(9.2)
        Public TANKA_UPD_FL As FKDef.genmTankaUpdFl         '単価更新フラグ(X01)
        Public Sou_JIGYOU_CD As String                      '事業種ｺｰﾄﾞ（倉庫Mより）
        Public Hin_JUR_HSU_FL As FKDef.genmJurHsuFl         '重量端数処理(出荷区分)(X01)
        Public Hin_LOT_FL As FKDef.genmLotFl                'Ｌｏｔ管理区分(X01)
        Public Hin_SUR_HGEN_TNK_NUKI As Decimal             '数量按分単価(S９.2)
        Public Hin_JUR_HGEN_TNK_NUKI As Decimal             '重量按分単価(S９.2)
        Public Hin_SUR_ZAI_TNK As Decimal                   '数量在庫単価(S９.2)
        Public Hin_JUR_ZAI_TNK As Decimal                   '重量在庫単価(S９.2)
        Public Hin_SUR_KANRI_KBN As FKDef.genmSurKanriKbn   '数量管理区分(X01)
        Public Hin_KNG_HSU_FL As FKDef.genmKngHsuFl         '金額端数区分(X01)
        Public Hin_KOUSYU_CD As String                      '工種ｺｰﾄﾞ(X04)
        Public Hin_KEIJOU_CD As String                      '計上ｺｰﾄﾞ(X04)
        Public Kei_JUR_KEI_FL As FKDef.genmJurKeiFl         '重量計上フラグ(X01)
        Public Kou_HIJYU As Decimal                         '鋼材比重(S9.3)
        Public Hyo_METUKE As Decimal                        '表面目付(S9.2)
        Public SurGenTnk_Standard As Decimal                '数量原単価_標準(9.2)
        Public JurGenTnk_Standard As Decimal                '重量原単価_標準(9.2)
        Public SurZaikoTnk As Decimal                       '数量在庫単価(9.2)
        Public JurZaikoTnk As Decimal                       '重量在庫単価(9.2)
        ''' <summary>
        ''' Puts the fields it names into a blank state: text to empty, amounts and counts to zero,
        ''' the two counters to -1, and enum fields to named defaults.
        ''' </summary>
        Public Sub Initialize()
            DelChk = False
            MEI_SEQ = 0
            LINE_NO = 0
            DENKU_CD = ""
            JDATA_NO = 0
            JYU_NO = ""
            CNTER_Jyu = -1
            JMEI_SEQ = 0
            JLINE_NO = 0
            SYUKKA_DATA_NO = 0
            HENK_YMD = ""
            HENK_DATA_NO = 0
            KENSYU_DATA_NO = 0
            KENSYU_MEI_SEQ = 0
            SEIBIURI_DATA_NO = 0
            SEIBIURI_MEI_SEQ = 0
            SEIBIURI_LINE_NO = 0
            KEIZOKU_FL = 0
            SEIBI_FL = FKDef.genmSeibiFl.Normal
            SOUKO_CD = ""
            HIN_CD = ""
            HIN_NM1 = ""
            KIKAKU = ""
            HIN_SYU_CD = ""
            KAZEI_CD = ""
            ZEIRIT = 0
            SUR = 0
            TANI_NM = ""
            TUKISU = 0
            NISSU = 0
            KADOU_NISSU = 0
            HOSYO_TEKIYOU_NISSU = 0
            HOSYO_NISSU = 0
            IDLE_NISSU = 0
            IDLE_NOBE_NISSU = 0
            TANKA = 0
            KIN = 0
            ZEIOFF = 0
            ZEI = 0
            IKKATUZEI = 0
            GENTANKA = 0
            GENKA = 0
            GEN_ZEIOFF = 0
            GEN_ZEI = 0
            HAIT_KBN = ""
            KIKAN_FROM = ""
            KIKAN_TO = ""
            BIKOU = ""
            SIRSK_CD = ""
            CHECK_MK = 0
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            CNTER = -1
            JyuHinSyuCd = ""
            JyuSur = 0
            JyuTanka = 0
            JyuKin = 0
            JyuGentanka = 0
            JyuGenka = 0
            JyuStartYmd = ""
            JyuHenkKbn = ""
            JyuTukisu = 0
            JyuNissu = 0
            JyuBikou = ""
            ' Enum fields get explicit named members here, so their starting value does not depend
            ' on how each enum is numbered.
            SYUKKA_FL = FKDef.genmSyukkaFl.Mi
            SyukkaCnt_Other = 0
            SyukkaSur_Other = 0
            SyukkaHosyoNissu = 0
            SyukkaIdleKbn = FKDef.genmIdleValidKbn.Valid
            KensyuHinCd = ""
            KensyuHinNm = ""
            ' KousinSiji starts at Skip, so an initialized line is left unwritten by
            ' IkkatuUpdateDenpyo unless it is set to Upd.
            KousinSiji = enmKouSiji.Skip
            ' Resets the nested sub-line as well, so its KousinSiji is also Skip and its CNTER is
            ' -1. Without this, a reused line could carry a sub-line still marked Upd.
            KihonLine.Initialize()
            DENKU_RM = ""
            SOUKO_RM = ""
            HIN_SYU_RM = ""
            HIN_SYU_BNR = FKDef.genmHinSyuBnr.Hanbai
            KAZEI_RM = ""
            SIRSK_RM = ""
            Hin_JIGYOU_CD = ""
            ' Assigning Nothing to an enum field gives that enum's zero value.
            Hin_JUR_HSU_FL = Nothing
            Hin_KAZEI_URICD = ""
            Hin_KAZEI_SIRCD = ""
            Hin_JISYA_TASYA_FL = FKDef.genmJisyaTasyaFl.Jisya
            Hin_HOSYO_NISSU = 0
            Hin_HGEN_TNK_NUKI = 0
            Hin_HGEN_TNK_NUKI_RENT = 0
            Hin_HGEN_TNK_NUKI_HI = 0
            Hin_HGEN_TNK_NUKI_TUKI = 0
            Hin_HURI_TNK_NUKI_KIHON = 0
            Hin_MESSON_TNK_NUKI = 0
            Hin_MESSON_GEN_TNK_NUKI = 0
            Hin_TANI_JUR = 0
            Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.NotNeed
            Hin_TANPIN_FL = False
            Hin_GENKA_HOU = FKDef.genmGenkaHou.StandardCost
            GenTnk_Standard = 0
            GenTnk_LastSir = 0
            GenTnk_SoukoAvg = 0
        End Sub

        ''' <summary>
        ''' MemberwiseClone on the boxed structure copies every field. KihonLine is a structure, so
        ''' it is copied by value, and the strings are shared but cannot be changed in place.
        ''' </summary>
        Public Function Clone() As gtypUriBd
            Dim dstRec As Object
            ' Me is boxed for the call, so the copy is made from that boxed value and comes back
            ' as Object.
            dstRec = Me.MemberwiseClone()
            If dstRec Is Nothing Then Return Nothing
            ' DirectCast unboxes the Object into a new gtypUriBd value for the caller.
            Return DirectCast(dstRec, gtypUriBd)
        End Function

    End Structure

    ''' <summary>
    ''' This holds the basic sub-line attached to a line. IkkatuUpdateDenpyo writes it as
    ''' genmGyoSyuFl.KihonLine only when its own KousinSiji is Upd.
    ''' </summary>
    Public Structure gtypUriBd2
        Public ExistLine As Boolean
        Public KAZEI_CD As String
        Public KAZEI_RM As String
        Public ZEIRIT As Integer
        Public TANKA As Decimal
        Public KIN As Decimal
        Public ZEIOFF As Decimal
        Public ZEI As Decimal
        Public IKKATUZEI As Decimal
        Public GENTANKA As Decimal
        Public GENKA As Decimal
        Public GEN_ZEIOFF As Decimal
        Public GEN_ZEI As Decimal
        ''' <summary>
        ''' Starts at -1 after Initialize, matching the line-level CNTER.
        ''' </summary>
        Public CNTER As Integer

        Public KousinSiji As enmKouSiji

        ''' <summary>
        ''' Clears the sub-line's tax and amount fields and returns KousinSiji to Skip, so
        ''' IkkatuUpdateDenpyo passes over an initialized sub-line.
        ''' </summary>
        Public Sub Initialize()
            ExistLine = False
            KAZEI_CD = ""
            KAZEI_RM = ""
            ZEIRIT = 0
            TANKA = 0
            KIN = 0
            ZEIOFF = 0
            ZEI = 0
            IKKATUZEI = 0
            GENTANKA = 0
            GENKA = 0
            GEN_ZEIOFF = 0
            GEN_ZEI = 0
            CNTER = -1
            KousinSiji = enmKouSiji.Skip
        End Sub
    End Structure

    '納品書印刷対象の明細の検索
    Public Function Seek_D12_URI_BD_for_KasiwatasiSokuden(ByVal PI_DataNo As Integer _
                                                          , ByRef PO_ErrMsg As String _
                                                          ) As Integer

        ' The result is 15 when the adapter reports Inv, and no message is set in that case. Any
        ' other adapter failure returns -255 with a message. A successful query returns
        ' cFRW_ERR_SYORI_OK.
        Dim lngRtn As Integer = -255
        ' Holds the adapter status, which is compared below with C_OK and Inv.
        Dim udtErr As Com01Def.Com01Err
        Dim strSQL As String
        Dim dsData As DataSet = Nothing

        ' The result depends only on the status from ExecuteAdapter. dsData is disposed in Finally
        ' before the method returns.
        Try
            PO_ErrMsg = ""

            strSQL = ""
            strSQL &= "SELECT "
            strSQL &= " D12.DATA_NO "
            strSQL &= "FROM "
            strSQL &= " D12_URI_BD AS D12 "
            ' The inner join drops any D12 line whose HIN_CD has no M52 row for the current
            ' company, so such lines never match.
            strSQL &= " INNER JOIN M52_HIN AS M52 ON "
            strSQL &= "  (D12.HIN_CD = M52.HIN_CD) AND "
            ' Single quotes are doubled to escape the company code inside the SQL literal.
            ' PI_DataNo is an Integer, so it can add only digits to the text.
            strSQL &= "   M52.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
            strSQL &= "WHERE "
            strSQL &= " D12.DATA_NO = " & PI_DataNo & " AND "
            ' Only lines with DENKU_CD 510 or 520 are selected, and only those whose product has
            ' NOUHIN_PRIN_FL set to 1.
            strSQL &= " D12.DENKU_CD IN ('510', '520') AND "
            strSQL &= " M52.NOUHIN_PRIN_FL = 1 AND "
            ' Both D12 and M52 are limited to FK01.gstrKaiCd, so rows of other companies that
            ' share a DATA_NO or HIN_CD are left out.
            strSQL &= " D12.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            ' A fresh DataSet is handed to ExecuteAdapter to receive the result rows.
            dsData = New DataSet
            udtErr = FK01.gcnnMain.ExecuteAdapter(strSQL, dsData, "")
            If udtErr <> Com01Def.C_OK Then
                If udtErr = Com01Def.Com01Err.Inv Then
                    lngRtn = 15
                    Return lngRtn
                End If
                ' This message is set only for failures other than Inv. lngRtn is still -255 here.
                PO_ErrMsg = "売上データ、商品マスタの読み込みに失敗しました。"
                Return lngRtn
            End If

            ' C_OK is returned even when the query matches no rows.
            lngRtn = Com01Def.C_OK

        Catch ex As Exception
            ' An exception leaves lngRtn at -255. The message gets the exception text plus this
            ' class and method name, taken from stack frame 0.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & _
                        vbCrLf & st.GetMethod.Name

        Finally
            ' Disposal errors are swallowed, so they cannot replace the return code or the message
            ' already set.
            Try
                ' Finally runs on every path, including the early returns inside Try, so the
                ' DataSet is released in each case.
                If dsData IsNot Nothing Then
                    dsData.Dispose()
                    dsData = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return lngRtn

    End Function

#Region "一括登録（一覧更新）"

    '受注起因の消費税一覧起票の時
    Public Function IkkatuUpdateDenpyo(ByRef PI_UriLst As List(Of gtypUriHd) _
                                       , ByVal PI_MntYmd As String _
                                       , ByRef PO_ErrMsg As String _
                                       ) As Integer

        ' Every early Return below hands back this -255 unless a lock result of -150 or -100 has
        ' replaced it. C_OK is set only after Commit.
        Dim lngRtn As Integer = -255
        Dim lngSubRtn As Integer

        ' True from a successful BeginTrans until Commit. Finally uses it to decide whether to
        ' call RollBack.
        Dim blnTrn As Boolean = False

        ' Working copy of one line. It is reloaded from Bd for each line and written back after
        ' that line's updates.
        Dim udtOldUriBd As New gtypUriBd

        Try
            PO_ErrMsg = ""

            'チェック
            For udtUriHd As Integer = 0 To PI_UriLst.Count - 1

                ' Item returns a copy of the header. This pass only reads it.
                With PI_UriLst.Item(udtUriHd)

                    '入力可能範囲内なのか？

                    If Not Trim(FK01.gunyINP_MIN_YMD) = "" Then
                        '期間FROMが空でなくて
                        If FK01.gunyINP_MIN_YMD > .DEN_YMD Then
                            '受注更新日がFROM以下だった時
                            PO_ErrMsg = "指定されたデータは、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、修正できません。"
                            ' This return happens before BeginTrans, so blnTrn is still False and
                            ' Finally has nothing to roll back.
                            Return lngRtn
                        End If
                    End If

                    If Not Trim(FK01.gunyINP_MAX_YMD) = "" Then
                        '期間TOが空でなくて
                        If .DEN_YMD > FK01.gunyINP_MAX_YMD Then
                            '受注更新日がTO超過だった時
                            PO_ErrMsg = "指定されたデータは、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、修正できません。"
                            ' For example, with a non-blank maximum, a slip whose DEN_YMD is
                            ' greater than it stops the batch here, and the formatted bound
                            ' appears in the message.
                            Return lngRtn
                        End If
                    End If

                End With

            Next


            ' The transaction is started only after every slip has passed the range check, and
            ' before the customer lock and all writes below.
            If Not m_Com01.BeginTrans = Com01Def.C_OK Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Return lngRtn
            End If
            ' Set only after BeginTrans succeeds, so a failed start is not followed by RollBack.
            blnTrn = True

            ' PI_UriLst(0) is read here, so an empty list raises an exception, which is caught and
            ' rolled back with -255. Only the first slip's customer record is locked, once for the
            ' whole batch.
            With PI_UriLst(0)
                Dim lngLockRtn As Integer

                '得意先マスタの排他制御を行う
                lngLockRtn = Lock_M32_TOKSK(.KAISYA_CD, .TOKSK_CD, True, PO_ErrMsg, .M32_CNTER, "")
                ' Lock results -150 and -100 are passed back to the caller unchanged. Any other
                ' failure returns -255.
                If lngLockRtn = -150 OrElse lngLockRtn = -100 Then
                    ' Returning here still triggers RollBack in Finally, because blnTrn is already
                    ' True.
                    lngRtn = lngLockRtn
                    Return lngRtn
                ElseIf lngLockRtn <> Com01Def.C_OK Then
                    Return lngRtn
                End If

            End With

            'UPDATE
            For intUri As Integer = 0 To PI_UriLst.Count - 1

                ' The customer update runs once per slip, before that slip's header lock. Several
                ' slips that share SEQSK_CD therefore each call it.
                With PI_UriLst.Item(intUri)

                    '計算のプログラムの処理５　分岐
                    '①締請求書発行済顧客
                    If Not .IsGenkaOnlyEdit AndAlso .KESSAN_SETL_YMD.Trim = "" Then
                        ' Gets the slip's SEQSK_CD and SIME_YMD together with PI_MntYmd.
                        Dim tmpRtn As Integer = Me.Update_M32_TOKSK_SimegoOnly(.KAISYA_CD _
                                                                              , .SEQSK_CD _
                                                                              , .SIME_YMD _
                                                                              , PI_MntYmd _
                                                                              , PO_ErrMsg)

                        ' A failure returns -255, and Finally rolls back every slip processed so
                        ' far.
                        If tmpRtn <> Com01Def.C_OK Then Return lngRtn

                    End If

                End With

                With PI_UriLst.Item(intUri)
                    '排他処理
                    Dim lockRtn As Integer
                    ' Each slip header is locked against its CNTER before it is updated. A -150 or
                    ' -100 result is passed back as it is.
                    lockRtn = Me.Lock_D11_URI_HD(.KAISYA_CD, .DATA_NO, PO_ErrMsg, .CNTER, False)
                    If lockRtn = -150 OrElse lockRtn = -100 Then
                        lngRtn = lockRtn
                        Return lngRtn
                    ElseIf lockRtn <> Com01Def.C_OK Then
                        Return lngRtn
                    End If
                End With

                '消費税一覧ヘッダ
                lngSubRtn = Me.Update_D11_URI_HD(PI_UriLst.Item(intUri), PI_MntYmd, PO_ErrMsg)
                ' The header is rewritten from the whole gtypUriHd record before any of its
                ' related rows or lines are touched.
                If lngSubRtn <> Com01Def.C_OK Then
                    Return lngRtn
                End If

                '消費税一覧入金データ
                lngSubRtn = Me.Delete_R11_URINYUKN(PI_UriLst.Item(intUri).KAISYA_CD, PI_UriLst.Item(intUri).DATA_NO, False, PO_ErrMsg)
                ' The R11_URINYUKN, R12_SEIQ and R31 rows of the slip are deleted here. They are
                ' inserted again only after every line of the slip has been written.
                If lngSubRtn <> Com01Def.C_OK Then
                    Return lngRtn
                End If

                '消費税一覧請求データ
                lngSubRtn = Me.Delete_R12_SEIQ(PI_UriLst.Item(intUri).KAISYA_CD, PI_UriLst.Item(intUri).DATA_NO, False, PO_ErrMsg)
                If lngSubRtn <> Com01Def.C_OK Then
                    Return lngRtn
                End If

                '売上起因荷物履歴データ
                lngSubRtn = Me.Delete_R31_SOUKO_HIN_UriStart(PI_UriLst.Item(intUri).KAISYA_CD, PI_UriLst.Item(intUri).DATA_NO, PO_ErrMsg)
                If lngSubRtn <> Com01Def.C_OK Then
                    Return lngRtn
                End If

                With PI_UriLst.Item(intUri)
                    '回収予定データの削除

                    If .AutoMake_KaisyuYoteiData <> 0 Then

                        ' For example, with ReMake the rows are deleted here and rebuilt further
                        ' down. With any other nonzero value, only this delete runs.
                        lngSubRtn = Me.Delete_R13_KAISYU_YOTEI(.KAISYA_CD, .DATA_NO, PO_ErrMsg)
                        If lngSubRtn <> Com01Def.C_OK Then
                            Return lngRtn
                        End If

                    End If
                End With

                ' Bd.Count throws if Bd is Nothing. The exception is caught and the batch is
                ' rolled back.
                For intMei As Integer = 0 To PI_UriLst.Item(intUri).Bd.Count - 1

                    ' udtOldUriBd receives a copy of the line, since Bd holds structures.
                    udtOldUriBd = PI_UriLst.Item(intUri).Bd(intMei)

                    ' Only lines marked Upd are written. Lines left at Skip, or with any other
                    ' value, are passed over.
                    Select Case udtOldUriBd.KousinSiji

                        Case enmKouSiji.Upd
                            With PI_UriLst.Item(intUri)
                                ' Gets the whole line record along with the header's KAISYA_CD and
                                ' DATA_NO.
                                lngSubRtn = Me.Update_D12_URI_BD_NrmLine(.KAISYA_CD _
                                                                         , .DATA_NO _
                                                                         , udtOldUriBd _
                                                                         , PI_MntYmd _
                                                                         , PO_ErrMsg)
                            End With

                            ' A failed line write stops the batch at once. Lines after it, in this
                            ' slip or in later ones, are not reached.
                            If lngSubRtn <> Com01Def.C_OK Then
                                Return lngRtn
                            End If

                            ' The basic sub-line is written only when both the line and its
                            ' KihonLine are marked Upd.
                            If udtOldUriBd.KihonLine.KousinSiji = enmKouSiji.Upd Then

                                With PI_UriLst.Item(intUri)
                                    ' The sub-line is written with row type
                                    ' genmGyoSyuFl.KihonLine, and both the parent line and its
                                    ' KihonLine are passed.
                                    lngSubRtn = Me.Update_D12_URI_BD_SubLine(.KAISYA_CD _
                                                                             , .DATA_NO _
                                                                             , udtOldUriBd _
                                                                             , FKDef.genmGyoSyuFl.KihonLine _
                                                                             , udtOldUriBd.KihonLine _
                                                                             , PI_MntYmd _
                                                                             , PO_ErrMsg)
                                End With

                                If lngSubRtn <> Com01Def.C_OK Then
                                    Return lngRtn
                                End If

                            End If

                    End Select

                    ' Bd holds structures, so udtOldUriBd is a copy. Writing it back keeps any
                    ' change made to that copy during the updates. The header from Item() is also
                    ' a copy, but it shares the same Bd list, so this write reaches the list held
                    ' in PI_UriLst.
                    PI_UriLst.Item(intUri).Bd(intMei) = udtOldUriBd

                Next

                '消費税一覧入金データ
                With PI_UriLst.Item(intUri)
                    ' R11_URINYUKN is inserted again for every slip, with no condition.
                    lngSubRtn = Insert_R11_URINYUKN(.KAISYA_CD _
                                                    , .DATA_NO _
                                                    , PI_MntYmd _
                                                    , PO_ErrMsg)
                End With
                If lngSubRtn <> Com01Def.C_OK Then
                    Return lngRtn
                End If
                '消費税一覧請求データ
                If PI_UriLst.Item(intUri).KESSAN_SETL_YMD.Trim = "" Then
                    ' Unlike the delete above, which runs for every slip, this insert runs only
                    ' when KESSAN_SETL_YMD is blank.
                    With PI_UriLst.Item(intUri)
                        lngSubRtn = Insert_R12_SEIQ(.KAISYA_CD _
                                                    , .DATA_NO _
                                                    , PI_MntYmd _
                                                    , PO_ErrMsg)
                    End With
                    If lngSubRtn <> Com01Def.C_OK Then
                        Return lngRtn
                    End If
                End If

                '売上起因荷物履歴データ
                With PI_UriLst.Item(intUri)
                    ' Runs for every slip, after all of that slip's lines have been written.
                    lngSubRtn = Insert_R31_SOUKO_HIN_UriStart(.KAISYA_CD _
                                                              , .DATA_NO _
                                                              , PI_MntYmd _
                                                              , PO_ErrMsg)
                End With
                If lngSubRtn <> Com01Def.C_OK Then
                    Return lngRtn
                End If

                '回収予定データの自動作成
                If PI_UriLst.Item(intUri).AutoMake_KaisyuYoteiData = enmAutoMakeKaisyuYotei.ReMake Then

                    With PI_UriLst.Item(intUri)
                        ' Receives SEQSK_CD, SIME_YMD, GokeiKin_for_KaisyuYoteiData and
                        ' KaisyuMstRec from the header. The False and 0D arguments are passed as
                        ' they stand.
                        lngSubRtn = Me.InsertKaisyuYoteiDataToDB(.KAISYA_CD _
                                                                 , .SEQSK_CD _
                                                                 , .SIME_YMD _
                                                                 , .GokeiKin_for_KaisyuYoteiData _
                                                                 , .KaisyuMstRec _
                                                                 , PI_MntYmd _
                                                                 , False _
                                                                 , PO_ErrMsg _
                                                                 , .DATA_NO _
                                                                 , 0D _
                                                                  )
                    End With
                    If lngSubRtn <> Com01Def.C_OK Then
                        Return lngRtn
                    End If

                End If

                ' Change logs are written last for each slip, after all of that slip's rows have
                ' been rewritten, and only when history is switched on.
                If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                    '履歴ログの記録

                    '消費税一覧ヘッダ・ログ
                    lngSubRtn = Me.Insert_DR11_URI_HD_LOG(PI_UriLst.Item(intUri).KAISYA_CD _
                                                          , PI_UriLst.Item(intUri).DATA_NO _
                                                          , FKDef.genmLogKbn.Update _
                                                          , PI_MntYmd _
                                                          , PO_ErrMsg)
                    ' The header log and the full line log are each written with genmLogKbn.Update
                    ' and PI_MntYmd.
                    If lngSubRtn <> Com01Def.C_OK Then
                        Return lngRtn
                    End If

                    '消費税一覧明細ログ
                    lngSubRtn = Me.Insert_DR12_URI_BD_LOG_All(PI_UriLst.Item(intUri).KAISYA_CD _
                                                              , PI_UriLst.Item(intUri).DATA_NO _
                                                              , FKDef.genmLogKbn.Update _
                                                              , PI_MntYmd _
                                                              , PO_ErrMsg)
                    ' A failed log write also rolls back the whole batch, including slips that
                    ' were already processed.
                    If lngSubRtn <> Com01Def.C_OK Then
                        Return lngRtn
                    End If

                End If

            Next

            ' A single commit covers every slip in the list, so a failure on any slip undoes the
            ' whole batch.
            m_Com01.Commit()
            blnTrn = False
            lngRtn = Com01Def.C_OK

        Catch ex As Exception
            ' Frame 0 is this method, so the message ends with this class and method name.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & _
                        vbCrLf & st.GetMethod.Name

        Finally
            ' blnTrn is cleared only after Commit. Every early Return and every exception after
            ' BeginTrans therefore rolls back all slips processed so far.
            If blnTrn Then
                m_Com01.RollBack()
                blnTrn = False
            End If
        End Try

        ' The method returns C_OK, -255, or a -150 or -100 lock result passed straight through.
        Return lngRtn

    End Function
    ''' <summary>
    ''' 受注データの出荷済フラグ更新
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_JDataNo">受注データNO</param>
    ''' <param name="PI_MntYmd">修正年月日</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ (出力)</param>
    ''' <returns>処理結果　OK:0 NG:-255</returns>
    Public Function Update_D06_JYU_HD_SyukkaAllFl(ByVal PI_KaisyaCd As String _
                                                  , ByVal PI_JDataNo As Integer _
                                                  , ByVal PI_MntYmd As String _
                                                  , ByRef PO_ErrMsg As String _
                                                  ) As Integer

        ' This -255 is returned on every failure. C_OK is set only after RunSql succeeds with a
        ' nonzero count.
        Dim intRtn As Integer = -255

        ' Status from RunSql, compared below with LockErr and C_OK.
        Dim lngRtn As Com01Def.Com01Err
        ' Receives a count from RunSql. Zero is treated below as no data updated.
        Dim lngCnt As Integer
        Dim strSQL As New System.Text.StringBuilder

        Try
            PO_ErrMsg = ""

            ' The builder is new at this point. Resetting its length keeps it empty if this code
            ' is ever moved after earlier appends.
            strSQL.Length = 0

            '更新SQL分をセット
            'UPDATE
            strSQL.AppendLine("UPDATE D06_JYU_HD SET ")
            'SYUKKA_ALL_FL
            strSQL.AppendLine(" SYUKKA_ALL_FL =  ")
            ' The flag becomes 1 only when every counted line has SYUKKA_FL set. For example, 3
            ' lines with flags 1,1,0 give a count of 3 and a sum of 2, so the flag is 0. With no
            ' qualifying lines, SUM is NULL, the comparison is not true, and the flag is 0.
            strSQL.AppendLine("  (CASE WHEN (JB.JMEI_SEQ_Cnt = JB.SYUKKA_FL_Sum) THEN 1 ELSE 0 END), ")
            ' MNT_YMD and INPMAN are written with single quotes doubled, so a quote in either
            ' value stays inside its literal.
            strSQL.AppendLine(" MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', ")
            strSQL.AppendLine(" INPMAN = '" & Replace(FK01.gstrInpMan, "'", "''") & "' ")
            ' Uses the UPDATE ... FROM form. The derived table JB is joined with no join
            ' condition, so its single row supplies the counts for each D06 row the WHERE selects.
            strSQL.AppendLine("FROM ")
            ' The subquery always returns exactly one row, so every matching D06 header gets the
            ' same counts.
            strSQL.AppendLine(" ( ")
            strSQL.AppendLine("  SELECT ")
            ' COUNT(JMEI_SEQ) skips NULL JMEI_SEQ values, while SUM adds SYUKKA_FL over the same
            ' filtered lines.
            strSQL.AppendLine("   COUNT(JMEI_SEQ) AS JMEI_SEQ_Cnt, ")
            strSQL.AppendLine("   SUM(SYUKKA_FL) as SYUKKA_FL_Sum ")
            strSQL.AppendLine("  FROM D07_JYU_BD ")
            strSQL.AppendLine("  WHERE ")
            ' The subquery filters by the same JDATA_NO and company as the outer WHERE, so the
            ' counts belong to the header being updated.
            strSQL.AppendLine("   JDATA_NO = " & PI_JDataNo & " AND ")
            ' Only lines with GYO_SYU_FL 0 and the listed DENKU_CD values are counted; every other
            ' line has no effect on the flag.
            strSQL.AppendLine("   GYO_SYU_FL = " & 0 & "  AND ")
            strSQL.Append("   DENKU_CD IN (")
            strSQL.Append("'410',")
            strSQL.Append("'412',")
            strSQL.Append("'413',")
            strSQL.Append("'420',")
            strSQL.Append("'422',")
            strSQL.AppendLine("'423') AND  ")
            strSQL.AppendLine("   KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            strSQL.AppendLine(" ) AS JB ")
            strSQL.AppendLine("WHERE ")
            ' Header rows are chosen by JDATA_NO and KAISYA_CD. PI_JDataNo is an Integer, so only
            ' digits reach the SQL.
            strSQL.AppendLine(" JDATA_NO = " & PI_JDataNo & " AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            lngRtn = m_Com01.RunSql(strSQL.ToString, lngCnt)

            ' A lock conflict gets its own message. All failures return -255.
            If lngRtn = Com01Def.Com01Err.LockErr Then
                ' A lock conflict is reported separately from other failures, and both messages
                ' name the header's data number.
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf _
                          & "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                Return intRtn
            ElseIf (lngRtn <> Com01Def.C_OK) Then
                PO_ErrMsg = "受注データボディの更新に失敗しました。" & vbCrLf _
                          & "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                Return intRtn
            ElseIf lngCnt = 0 Then
                ' For example, a JDATA_NO with no D06 header for the company gives a count of zero
                ' and returns -255 with this message, even though the SQL ran.
                PO_ErrMsg = "更新データがありませんでした。" & vbCrLf _
                          & "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                Return intRtn
            End If

            intRtn = Com01Def.C_OK

        Catch ex As Exception
            ' There is no Finally here. An exception leaves intRtn at -255, and PO_ErrMsg ends
            ' with this class and method name.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & _
                        vbCrLf & st.GetMethod.Name
        End Try

        Return intRtn
    End Function
#End Region

End Class
