' Defines the data shapes the class works with: an update-instruction enum, a header structure
' gtypJyuHd that owns a list of gtypJyuBd detail rows and a list of gtypYukoZaiko entries, a set
' of search criteria, and a private numbering record. Each public structure has Initialize to put
' it into a known default state; for the header this also creates its two lists, so Initialize
' must run before anything walks Bd. Header and rows both carry a KousinSiji value, which
' Initialize sets to Skip. Clone on the header copies every row through the row's own Clone, so
' the copy and the source end up with separate row lists.
Partial Public Class CLS_D06_Jyu

#Region "ENUM定義"

    ''' <summary>
    ''' Instruction values stored in KousinSiji. Skip is 0, the same as an enum field's default, so
    ''' a structure never passed through Initialize also reads as Skip; Del is the only negative
    ''' value.
    ''' </summary>
    Public Enum enmKouSiji
        Del = -1
        Skip = 0
        Add = 1
        Upd = 2
    End Enum

#End Region

#Region "Structure定義"

    Partial Public Structure gtypJyuBd
        ''' <summary>
        ''' Fields declared with Dim in a structure are public. Initialize below does not assign the
        ''' fields from TANI_NM through Hin_TANPIN_FL, so they keep whatever values they held before
        ''' the call.
        ''' </summary>
        Dim TANI_NM As String
        Dim HAIT_KBN As String
        Dim HENK_KBN As String
        Dim HENK_YMD As String
        Dim TUKISU As Decimal
        Dim NISSU As Decimal
        Dim HOSYO_NISSU As Integer
        Dim IDLE_VALID_FL As FKDef.genmIdleValidKbn
        Dim KihonLine As gtypJyuBd2
        Dim SyukkaSur As Decimal
        Dim Hin_HIN_NM As String
        Dim Hin_JISYA_TASYA_FL As FKDef.genmJisyaTasyaFl
        Dim Hin_HOSYO_NISSU As Integer
        Dim Hin_HGEN_TNK_NUKI As Decimal                        ' 20120211 標準原価調整 標準原価(本体/税抜)
        Dim Hin_HGEN_TNK_NUKI_RENT As Decimal                   ' 20120216 標準原価調整 標準原価(レンタル料)
        Dim Hin_HGEN_TNK_NUKI_HI As Decimal                     ' 20120211 標準原価調整 標準原価(日割り)
        Dim Hin_HGEN_TNK_NUKI_TUKI As Decimal
        Dim Hin_HURI_TNK_NUKI_KIHON As Decimal
        Dim Hin_MESSON_TNK_NUKI As Decimal
        Dim Hin_MESSON_GEN_TNK_NUKI As Decimal
        Dim Hin_TANPIN_FL As Boolean
        ''' <summary>
        ''' Resets a row to blank defaults: strings to empty, numbers to zero, flags to fixed enum
        ''' members, both TANKA_KBN and G_TANKA_KBN to "P", and KousinSiji to Skip. CNTER and
        ''' YUKO_ZAIKO_LISTINDEX start at -1 rather than 0, so code reading them can tell this unset
        ''' state apart from a real zero.
        ''' </summary>
        Public Sub Initialize()
            DelChk = False
            JMEI_SEQ = 0
            LINE_NO = 0
            MDATA_NO = 0
            MIT_NO = ""
            DENKU_CD = ""
            SYUKKA_FL = FKDef.genmSyukkaFl.Mi
            SOUKO_CD = ""
            HIN_CD = ""
            HIN_NM1 = ""
            KIKAKU = ""
            SUNPOU_1 = 0
            SUNPOU_2 = 0
            SUNPOU_3 = 0
            SUNPOU_4 = 0
            KOUSA_1_P = 0
            KOUSA_1_N = 0
            KOUSA_2_P = 0
            KOUSA_2_N = 0
            KOUSA_3_P = 0
            KOUSA_3_N = 0
            KOUSA_4_P = 0
            KOUSA_4_N = 0
            HIN_SYU_CD = ""
            KOUSEIHIN_FL = FKDef.genmKanseihinFl.Normal
            SET_OYAKO_FL = FKDef.genmSetOyakoFl.Nasi
            KAZEI_CD = ""
            ZEIRIT = 0
            CUT_KBN = FKDef.genmCutTnkKbn.None
            TANKA_KBN = "P"
            G_TANKA_KBN = "P"
            TANI_JUR = 0
            SUR = 0
            JYU_NAGASA = 0
            INSU = 0
            SUR_TANI_NM = ""
            JUR = 0
            TANKA = 0
            KIN = 0
            ZEIOFF = 0
            ZEI = 0
            IKKATUZEI = 0
            GENTANKA = 0
            GENKA = 0
            GEN_ZEIOFF = 0
            GEN_ZEI = 0
            NOUKI_YMD = ""
            BIKOU = ""
            SIRSK_CD = ""
            HDATA_NO = 0
            HTU_NO = ""
            CHECK_MK = 0
            CHOKUSO_FL = 0
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            CNTER = -1
            MMEI_SEQ_for_JyuSumiFlUpd = 0
            KousinSiji = enmKouSiji.Skip
            DENKU_RM = ""
            SOUKO_RM = ""
            Sou_JIGYOU_CD = ""
            HIN_SYU_RM = ""
            HIN_SYU_BNR = 0
            KAZEI_RM = ""
            SIRSK_RM = ""
            SyukkaCnt = 0
            SyukkaInsu = 0
            SyukkaJur = 0
            SyukkaNagasa = 0
            SyukkaKin = 0
            RelayHtuMeiCnt = 0
            RelaySirMeiCnt = 0
            RelayCutMeiCnt = 0
            RelayPrdMeiCnt = 0
            RelayMacMeiCnt = 0
            Hin_JIGYOU_CD = ""
            Hin_JUR_HSU_FL = FKDef.genmJurHsuFl.MarumeJis
            Hin_LOT_FL = FKDef.genmLotFl.Normal
            Hin_KAZEI_URICD = ""
            Hin_KAZEI_SIRCD = ""
            Hin_SUR_HGEN_TNK_NUKI = 0
            Hin_JUR_HGEN_TNK_NUKI = 0
            Hin_SUR_ZAI_TNK = 0
            Hin_JUR_ZAI_TNK = 0
            Hin_LEAD_TIME = 0
            Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.NotNeed
            Hin_GENKA_HOU = FKDef.genmGenkaHou.StandardCost
            Hin_SUR_KANRI_KBN = FKDef.genmSurKanriKbn.KanriSur
            Hin_KNG_HSU_FL = FKDef.genmKngHsuFl.Down
            Hin_KOUSYU_CD = ""
            Hin_KEIJOU_CD = ""
            Hin_G_TANKA_KBN = ""
            Hin_SUNPOU_1 = 0
            Hin_SUNPOU_2 = 0
            Hin_SUNPOU_3 = 0
            Hin_SUNPOU_4 = 0
            Kei_JUR_KEI_FL = FKDef.genmJurKeiFl.NotNeed
            Kou_HIJYU = 0
            Hyo_METUKE = 0
            Hin_TANI_JUR = 0
            SurGenTnk_Standard = 0
            JurGenTnk_Standard = 0
            SurZaikoTnk = 0
            JurZaikoTnk = 0
            YUKO_ZAIKO_LISTINDEX = -1
        End Sub

        ''' <summary>
        ''' Returns a shallow copy made with MemberwiseClone: value-type fields are copied, while
        ''' members of reference type are shared between the copy and the source. Because a
        ''' structure is already copied on assignment, this gives the same result as assigning the
        ''' row to a new variable.
        ''' </summary>
        Public Function Clone() As gtypJyuBd
            Return CType(Me.MemberwiseClone(), gtypJyuBd)
        End Function

    End Structure

    ''' <summary>
    ''' Header record. The list Bd holds its rows and HikiateZaiko holds gtypYukoZaiko entries; both
    ''' lists are Nothing until Initialize runs or something assigns them.
    ''' </summary>
    Public Structure gtypJyuHd
        Public KAISYA_CD As String
        Public JDATA_NO As Integer
        Public JYU_NO As String
        Public MDATA_NO As Integer
        Public MIT_NO As String
        Public SETL_YMD As String
        Public DEN_YMD As String
        Public NOUKI_YMD As String
        Public TIKU_CD As String
        Public TOKSK_TNO As String
        Public SEQSK_CD As String
        Public TOKSK_CD As String
        Public TOKSK_NM1 As String
        Public TOKSK_NM2 As String
        Public GOTANTOU As String
        Public GENKAKE_FL As FKDef.genmGenKakeFl
        Public TAX_PROC_FL As FKDef.genmTaxProcFl
        Public TAN_CD As String
        Public BUKA_CD As String
        Public JIGYOU_CD As String
        Public PROJ_CD As String
        Public KENMEI As String
        Public NOUNYU_CD As String
        Public NOUNYU_NM1 As String
        Public NOUNYU_NM2 As String
        Public POST_NO As String
        Public ADR1 As String
        Public ADR2 As String
        Public TELNO As String
        Public TEKI_CD As String
        Public TEKI_NM1 As String
        Public TEKI_NM2 As String
        Public MEMO As String
        Public FILE_PATH As String
        Public CHECK_FL As Integer
        Public DENHA_FL As Integer
        Public SYUKKODEN_FL As Integer
        Public IMPORT_FL As Integer
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public CHG_YMD As String
        Public INPMAN As String
        Public CNTER As Integer
        Public CNTER_Mit As Integer
        Public KNG_HSU_FL As FKDef.genmKngHsuFl
        Public TAX_HSU_FL As FKDef.genmTaxHsuFl
        Public CNTER_Tok As Integer
        Public OtherRelayCnt_as_MDATA_NO As Integer
        Public Bd As List(Of gtypJyuBd)
        Public HikiateZaiko As List(Of gtypYukoZaiko)
        Public KousinSiji As enmKouSiji
        Public IsGetNewDenNo As Boolean
        Public TIKU_NM As String
        Public TOKSK_RM As String
        Public TAN_RM As String
        Public JIGYOU_RM As String
        Public INPMAN_RM As String
        Public RelayJyuCnt As Integer
        Public Max_JMEI_SEQ As Integer
        ''' <summary>
        ''' The fields from here down use Dim, which in a structure is public. Initialize does not
        ''' reset them, nor CNTER_Mit, OtherRelayCnt_as_MDATA_NO or RelayJyuCnt.
        ''' </summary>
        Dim START_YMD As String             '運搬開始時間 ※汎用フィールド2(H)
        Dim HAIT_YMD As String              '運搬終了時間 ※汎用フィールド3(H)
        Dim HAIT_TIME As String             '引渡時間 ※変更許可日 ※汎用フィールド4(H)
        Dim SIME_YMD_FL As genmSimeYmdFl    '締日連動フラグ
        Dim SIME_YMD_FIRST As String        '最初の請求日付
        Dim GENBA_CD As String
        Dim GENBA_NM1 As String
        Dim GENBA_NM2 As String
        Dim TEKI_NM As String
        Dim TOTAL_KIN As Decimal
        Dim LINE_CNT As Integer
        Dim M32_CNTER As Integer                ' 見積日連動M32Cnter    20220121 add
        Dim M32_TAN_CD As String
        Dim M32_KNG_HSU_FL As genmKngHsuFl
        Dim M32_TAX_HSU_FL As genmTaxHsuFl
        ''' <summary>
        ''' Sets header defaults, with CNTER and CNTER_Tok at -1, both rounding flags at Down,
        ''' GENKAKE_FL at Kake and KousinSiji at Skip. It replaces Bd and HikiateZaiko with new
        ''' empty lists rather than emptying the old ones, so any earlier copy that still holds the
        ''' old lists keeps its rows.
        ''' </summary>
        Public Sub Initialize()
            KAISYA_CD = ""
            JDATA_NO = 0
            JYU_NO = ""
            MDATA_NO = 0
            MIT_NO = ""
            SETL_YMD = ""
            DEN_YMD = ""
            NOUKI_YMD = ""
            TIKU_CD = ""
            TOKSK_TNO = ""
            SEQSK_CD = ""
            TOKSK_CD = ""
            TOKSK_NM1 = ""
            TOKSK_NM2 = ""
            GOTANTOU = ""
            GENKAKE_FL = FKDef.genmGenKakeFl.Kake
            TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto
            TAN_CD = ""
            BUKA_CD = ""
            JIGYOU_CD = ""
            PROJ_CD = ""
            KENMEI = ""
            NOUNYU_CD = ""
            NOUNYU_NM1 = ""
            NOUNYU_NM2 = ""
            POST_NO = ""
            ADR1 = ""
            ADR2 = ""
            TELNO = ""
            TEKI_CD = ""
            TEKI_NM1 = ""
            TEKI_NM2 = ""
            MEMO = ""
            FILE_PATH = ""
            CHECK_FL = 0
            DENHA_FL = 0
            SYUKKODEN_FL = 0
            IMPORT_FL = 0
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            CNTER = -1
            KNG_HSU_FL = FKDef.genmKngHsuFl.Down
            TAX_HSU_FL = FKDef.genmTaxHsuFl.Down
            CNTER_Tok = -1
            'gtypJyuBd配列
            Bd = New List(Of gtypJyuBd)
            Bd.Clear()
            HikiateZaiko = New List(Of gtypYukoZaiko)
            HikiateZaiko.Clear()
            KousinSiji = enmKouSiji.Skip
            IsGetNewDenNo = False
            TIKU_NM = ""
            TOKSK_RM = ""
            TAN_RM = ""
            JIGYOU_RM = ""
            INPMAN_RM = ""
            Max_JMEI_SEQ = 0
        End Sub
        ''' <summary>
        ''' Copies the header and gives the copy its own list of row clones. Bd must not be Nothing,
        ''' so Initialize has to run first or Bd.Count throws.
        ''' </summary>
        Public Function Clone() As gtypJyuHd
            ' MemberwiseClone copies every field, including the references to Bd and HikiateZaiko;
            ' only Bd is replaced below, so HikiateZaiko stays one list shared by the source and
            ' the copy.
            Dim RtnJyuHd As gtypJyuHd = CType(Me.MemberwiseClone(), gtypJyuHd)
            ' Two separate lists are filled with clones of the same rows. For example, with 3
            ' rows, wBd and wHiki each end up with 3 independent copies.
            Dim wBd As New List(Of CLS_D06_Jyu.gtypJyuBd)
            Dim wHiki As New List(Of CLS_D06_Jyu.gtypJyuBd)
            For i As Integer = 0 To Bd.Count - 1
                wBd.Add(Bd(i).Clone())
                wHiki.Add(Bd(i).Clone())
            Next
            ' The source's own Bd is swapped for the fresh list as well, so after the call neither
            ' the source nor the copy shares a row list with anyone still holding the old Bd. When
            ' Clone is called on a variable, this change lands on that variable.
            Bd = wBd
            RtnJyuHd.Bd = wHiki
            Return RtnJyuHd
        End Function
    End Structure

    ''' <summary>
    ''' Search filter values. Initialize sets JyuState and ImportFl to -1, while the other numbers
    ''' start at 0 and the strings start empty; GenbaCd is not reset.
    ''' </summary>
    Public Structure gtypSearch
        Public DataNo_Fr As Integer
        Public DataNo_To As Integer
        Public JyuNo_Fr As String
        Public JyuNo_To As String
        Public JyuState As Integer
        Public SeqskCd As String
        Public TokskCd As String
        Public TanCd As String
        Public DenYmd_Fr As String
        Public DenYmd_To As String
        Public TokskTno As String
        Public ImportFl As Integer
        Public Inpman As String
        Public OrderBy As String
        Public Trk_Ymd_Fr As String
        Public Trk_Ymd_To As String
        Dim GenbaCd As String
        Public Sub Initialize()
            DataNo_Fr = 0
            DataNo_To = 0
            JyuNo_Fr = ""
            JyuNo_To = ""
            JyuState = -1
            SeqskCd = ""
            TokskCd = ""
            TanCd = ""
            DenYmd_Fr = ""
            DenYmd_To = ""
            TokskTno = ""
            ImportFl = -1
            Inpman = ""
            OrderBy = ""
            Trk_Ymd_Fr = ""
            Trk_Ymd_To = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Private to CLS_D06_Jyu. It groups a data number, a numbering method, a slip number and a
    ''' MIN_NO to MAX_NO pair.
    ''' </summary>
    Private Structure typSaiban
        Public DATA_NO As Integer
        Public SAIBANHOU As FKDef.genmSaibanHou     '採番方法
        Public DEN_NO As Integer
        Public MIN_NO As Integer
        Public MAX_NO As Integer
    End Structure

#End Region


End Class
