' Reads, validates and writes M42_SIRSK rows, plus the M64_SIHSK_ZAN and MR42_SIRSK_LOG rows tied
' to them. Searches run through the public m_Joken conditions. FncMakeSqlRead turns those into a
' joined SELECT, and SetToStruct copies each result row into a gtypSirsk value. Rows link to an
' Oya row through SIHSK_CD, and FncErrCheck makes a row with a blank SIHSK_CD its own Oya row.
' FncSetFromSihsk and FncCopyToSirsk keep the SIME_*, KAISYU_* and related fields equal along that
' link. FncInsert, FncUpdate and FncDelete chain UPDLOCK reads and log writes, and own the
' transaction only when PI_CanCommit is True.
Imports System.Text
Imports System.Globalization
Imports MstDef
Imports FKDef
''' <summary>
'''　仕入先マスタ処理用クラス
''' </summary>
''' <remarks></remarks>
Public Class CLS_M42_Sirsk
    'クラス名
    Private Const C_CLASS_NAME As String = "CLS_M42_001"

    'DBアクセス用オブジェクト
    Public DataAccess As Com01
    ''' <summary>
    ''' 検索用構造体
    ''' </summary>
    ''' <remarks></remarks>
    Public m_Joken As gtypSearch

    ''' <summary>
    ''' 処理対象仕入先マスタデータ（構造体）
    ''' </summary>
    Private m_myData As gtypSirsk = Nothing
    ''' <summary>
    ''' Holds the row named by SIHSK_CD of the last row GetOneSirsk loaded. When that row's OYA_FL
    ''' is Oya, it holds a copy of m_myData instead. It is exposed through OyaData and keeps its
    ''' previous value when either lookup in GetOneSirsk ends early.
    ''' </summary>
    Private m_myOya As gtypSirsk = Nothing

    ''' <summary>
    ''' Filled only by the list overload of GetSihskZan, which assigns a new list on every call. A
    ''' caller still holding the old reference from ZanList keeps the previous results. The field is
    ''' Nothing until that method first runs.
    ''' </summary>
    Private m_zanList As List(Of PayeeBalanceRecord)
    ''' <summary>
    ''' 残高帳票データ送り対象項目
    ''' </summary>
    ''' <remarks></remarks>
    Public _balanceUpdateFlags As PayeeBalanceUpdateFlags = Nothing


#Region "クラス・モジュール定義構造体"
    ''' <summary>
    ''' 仕入先マスタ定義用構造体
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypSirsk
        ''' <summary>
        ''' SetToStruct fills this from SIRSK_CD. FncUpdateMyMaster, FncLockMyRec and
        ''' FncInsertRireki all locate the stored row by this value together with FK01.gstrKaiCd.
        ''' Changing it between reading and writing a record therefore makes the writers address a
        ''' different row.
        ''' </summary>
        Public CD As String
        Public KM As String
        Public NM1 As String
        Public NM2 As String
        Public KEISYO_NM As String
        Public RM As String
        Public YAYOI_HJO As String
        Public BUGYO_TORISK As String
        Public DAIJIN_HJO As String
        Public TIKU_CD As String
        Public TIKU_NM As String
        Public POST_NO As String
        Public ADR1 As String
        Public ADR2 As String
        Public TELNO As String
        Public FAXNO As String
        Public MAIL As String
        Public URL As String
        ''' <summary>
        ''' Chooses which rules FncErrCheck applies to the SIME_YMD fields. Tuki allows up to three
        ''' days and Syu allows one day in 91-97. Any other value makes FncErrCheck zero all three
        ''' days and clear KAISYU_CD1-3.
        ''' </summary>
        Public SIME_TYPE As genmSimeType
        Public KAISYU_CD_TUDO As String
        Public KAISYU_NM_TUDO As String
        ''' <summary>
        ''' An Integer here, but read into PayeeBalanceRecord as a String. FncErrCheck accepts 1-27
        ''' or 99 under Tuki and 91-97 under Syu. Initialize sets 99, so a fresh Tuki value passes.
        ''' </summary>
        Public SIME_YMD1 As Integer
        Public KAISYU_CD1 As String
        Public KAISYU_NM1 As String
        Public SIME_YMD2 As Integer
        Public KAISYU_CD2 As String
        Public KAISYU_NM2 As String
        Public SIME_YMD3 As Integer
        Public KAISYU_CD3 As String
        Public KAISYU_NM3 As String
        Public GENKAKE_FL As genmGenKakeFl
        Public TESUURYO_FL As genmTesuuryoFl
        Public TEGATA_SITE As Integer
        Public KAKOU_PRN_FL As genmKakouPrnFl
        Public CHU_PRN_FL As genmChuPrnFL
        Public SOKUDEN_FL As genmSokudenFl
        Public SIRSK_SYUBETU As genmSirskSyubetu
        Public SIRSK_KBN1 As String
        Public SIRSK_KBN2 As String
        Public SIRSK_KBN3 As String
        Public SIRSK_KBN4 As String
        Public SIRSK_KBN5 As String
        Public KNG_HSU_FL As genmKngHsuFl
        Public JIGYOU_CD As String
        Public JIGYOU_RM As String
        Public EIG_TNT_CD As String
        Public EIG_TNT_RM As String
        Public SIRSK_BNR_CD As String
        Public SIRSK_BNR_NM As String
        ''' <summary>
        ''' When this equals genmOyaFl.Oya, FncSetFromSihsk copies nothing in, and FncInsert and
        ''' FncUpdate maintain an M64_SIHSK_ZAN row for SIHSK_CD. FncCopyToSirsk instead compares it
        ''' with 0 and returns early on 0.
        ''' </summary>
        Public OYA_FL As genmOyaFl
        ''' <summary>
        ''' Code of the row this one takes its SIME_*, KAISYU_* and related fields from. FncErrCheck
        ''' fills it with CD when it is blank. FncInsertZan copies dates only from a row whose
        ''' SIRSK_CD and SIHSK_CD both equal the code it is given.
        ''' </summary>
        Public SIHSK_CD As String
        Public SIHSK_RM As String
        Public TKA_SYURUI As genmSirskTkaSyurui
        ''' <summary>
        ''' Written into SQL as a bare number. Initialize sets 100, and nothing in this class checks
        ''' its range.
        ''' </summary>
        Public TKA_KAKE_RATE As Integer
        Public TAX_PROC_FL As genmTaxProcFl
        Public TAX_HSU_FL As genmTaxHsuFl
        Public KOZA_CD As String
        Public KOZA_NM As String
        Public KOZA_SYU As genmKozaSyu
        Public SOUSAI_TOKSK_CD As String
        Public SOUSAI_TOKSK_RM As String
        Public BIKOU As String
        Public BIKOU2 As String
        Public BIKOU3 As String
        Public SIYO_KBN As genmSiyoKbn
        Public HINDO As String
        ''' <summary>
        ''' HINDO, SHA_SIM_YMD and SHA_FL are read by SetToStruct and copied into history by
        ''' FncInsertRireki. Neither FncInsertMyMaster nor FncUpdateMyMaster lists them, so setting
        ''' them on this structure does not change the stored row.
        ''' </summary>
        Public SHA_SIM_YMD As String
        Public SHA_FL As Integer
        Public FB_FL As genmFbFl
        Public FB_BANK_CD As String
        Public FB_BANK_NM As String
        Public FB_BANK_KN As String
        Public FB_SITEN_CD As String
        Public FB_SITEN_NM As String
        Public FB_SITEN_KN As String
        Public FB_KOZA_NO As String
        Public FB_KOZA_SYU As genmKozaSyu
        Public FB_KOZA_KN As String
        Public FB_TAKO_FL As genmFbTakoFl
        Public FB_TESURYO_FL As genmFbTesuryoFl
        Public FB_TESURYO As Decimal
        Public FB_FURI_HOU_FL As genmFbFuriHouFl
        ''' <summary>
        ''' SetToStruct fills this and MNT_YMD as yyyy/MM/dd HH:mm:ss text with invariant
        ''' formatting. When TRK_YMD is blank on insert, FncInsertMyMaster writes server time
        ''' instead. FncUpdateMyMaster never writes TRK_YMD, so it keeps the value from the first
        ''' insert.
        ''' </summary>
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public INPMAN As String
        ''' <summary>
        ''' Version number of the stored row. FncInsertMyMaster stores 0 and every FncUpdateMyMaster
        ''' adds 1. FncUpdate passes this value to FncLockMyRec, where -1 turns off the comparison.
        ''' </summary>
        Public CNTER As Integer
        ''' <summary>
        ''' FncMakeSqlRead supplies this from the M29_TANTO row matching INPMAN, or '' when there is
        ''' none. No writer stores it.
        ''' </summary>
        Public INPMAN_NM As String
        Public KousinSiji As defKousin
        ''' <summary>
        ''' Resets every field to a fixed default. With PI_UserMstDef True it then overrides
        ''' KEISYO_NM, TAX_PROC_FL, TAX_HSU_FL and KNG_HSU_FL with what GetUserDefData read from
        ''' C15_UNYO. Fields GetUserDefData did not find keep the defaults set here.
        ''' </summary>
        Public Sub Initialize(Optional ByVal PI_UserMstDef As Boolean = False)
            Me.CD = ""
            Me.KM = ""
            Me.NM1 = ""
            Me.NM2 = ""
            Me.KEISYO_NM = ""
            Me.RM = ""
            Me.YAYOI_HJO = ""
            Me.BUGYO_TORISK = ""
            Me.DAIJIN_HJO = ""
            Me.TIKU_CD = ""
            Me.TIKU_NM = ""
            Me.POST_NO = ""
            Me.ADR1 = ""
            Me.ADR2 = ""
            Me.TELNO = ""
            Me.FAXNO = ""
            Me.MAIL = ""
            Me.URL = ""
            Me.SIME_TYPE = genmSimeType.Tuki
            Me.KAISYU_CD_TUDO = ""
            Me.KAISYU_NM_TUDO = ""
            ' 99 is one of the values FncErrCheck accepts for SIME_YMD1 under Tuki. A value fresh
            ' from Initialize with Tuki therefore passes the 1-27-or-99 check. SIME_YMD2 and
            ' SIME_YMD3 start at 0, which means unused.
            Me.SIME_YMD1 = 99
            Me.KAISYU_CD1 = ""
            Me.KAISYU_NM1 = ""
            Me.SIME_YMD2 = 0
            Me.KAISYU_CD2 = ""
            Me.KAISYU_NM2 = ""
            Me.SIME_YMD3 = 0
            Me.KAISYU_CD3 = ""
            Me.KAISYU_NM3 = ""
            Me.GENKAKE_FL = genmGenKakeFl.Kake
            Me.TESUURYO_FL = genmTesuuryoFl.Senpou
            Me.TEGATA_SITE = 0
            Me.KAKOU_PRN_FL = genmKakouPrnFl.Nasi
            Me.CHU_PRN_FL = genmChuPrnFL.Common
            Me.SOKUDEN_FL = genmSokudenFl.Kinou
            Me.SIRSK_SYUBETU = genmSirskSyubetu.Common
            Me.SIRSK_KBN1 = ""
            Me.SIRSK_KBN2 = ""
            Me.SIRSK_KBN3 = ""
            Me.SIRSK_KBN4 = ""
            Me.SIRSK_KBN5 = ""
            Me.KNG_HSU_FL = genmKngHsuFl.Down
            Me.JIGYOU_CD = ""
            Me.JIGYOU_RM = ""
            Me.EIG_TNT_CD = ""
            Me.EIG_TNT_RM = ""
            Me.SIRSK_BNR_CD = ""
            Me.SIRSK_BNR_NM = ""
            Me.OYA_FL = genmOyaFl.Oya
            Me.SIHSK_CD = ""
            Me.SIHSK_RM = ""
            Me.TKA_SYURUI = genmSirskTkaSyurui.HyojunSir
            Me.TKA_KAKE_RATE = 100
            Me.TAX_PROC_FL = genmTaxProcFl.SeiqSoto
            Me.TAX_HSU_FL = genmTaxHsuFl.Down
            Me.KOZA_CD = ""
            Me.KOZA_NM = ""
            Me.KOZA_SYU = 0
            Me.SOUSAI_TOKSK_CD = ""
            Me.SOUSAI_TOKSK_RM = ""
            Me.BIKOU = ""
            Me.BIKOU2 = ""
            Me.BIKOU3 = ""
            Me.SIYO_KBN = genmSiyoKbn.SiyoOn
            Me.HINDO = ""
            Me.SHA_SIM_YMD = ""
            Me.SHA_FL = 0
            Me.FB_FL = genmFbFl.Sinai
            Me.FB_BANK_CD = ""
            Me.FB_BANK_NM = ""
            Me.FB_BANK_KN = ""
            Me.FB_SITEN_CD = ""
            Me.FB_SITEN_NM = ""
            Me.FB_SITEN_KN = ""
            Me.FB_KOZA_NO = ""
            Me.FB_KOZA_SYU = genmKozaSyu.Toza
            Me.FB_KOZA_KN = ""
            Me.FB_TAKO_FL = genmFbTakoFl.Tako
            Me.FB_TESURYO_FL = genmFbTesuryoFl.Jido
            FB_TESURYO = 0
            Me.FB_FURI_HOU_FL = genmFbFuriHouFl.Densin
            Me.TRK_YMD = ""
            Me.MNT_YMD = ""
            Me.INPMAN = ""
            ' -1 means no stored version is known. Passed through FncUpdate to FncLockMyRec, it
            ' turns off the CNTER comparison. Only values loaded by SetToStruct get the optimistic
            ' check.
            Me.CNTER = -1
            Me.INPMAN_NM = ""
            Me.KousinSiji = defKousin.Skip

            ' Builds a second instance on FK01.gcnnMain just to run GetUserDefData. Each
            ' Initialize(True) therefore costs one query against C15_UNYO. The constructor throws
            ' when FK01.gcnnMain is Nothing.
            If PI_UserMstDef = True Then
                Dim TusMstDef As New gtypSirskDef
                Dim cls As New CLS_M42_Sirsk(FK01.gcnnMain)
                cls.GetUserDefData(TusMstDef)

                Me.KEISYO_NM = TusMstDef.KEISYO_NM
                Me.TAX_PROC_FL = TusMstDef.TAX_PROC_FL
                Me.TAX_HSU_FL = TusMstDef.TAX_HSU_FL
                Me.KNG_HSU_FL = TusMstDef.KNG_HSU_FL
            End If
        End Sub
    End Structure


    ''' <summary>
    ''' 仕入先マスタ初期値定義用構造体
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypSirskDef
        ''' <summary>
        ''' Holds the four defaults GetUserDefData can read from C15_UNYO.
        ''' gtypSirsk.Initialize(True) copies them over its own defaults.
        ''' </summary>
        Public KEISYO_NM As String
        Public TAX_PROC_FL As genmTaxProcFl
        Public TAX_HSU_FL As genmTaxHsuFl
        Public KNG_HSU_FL As genmKngHsuFl

        ''' <summary>
        ''' Uses the same values gtypSirsk.Initialize sets. A key missing from C15_UNYO therefore
        ''' leaves that field as Initialize(False) would.
        ''' </summary>
        Public Sub Initialize()
            KEISYO_NM = ""
            TAX_PROC_FL = genmTaxProcFl.SeiqSoto
            TAX_HSU_FL = genmTaxHsuFl.Down
            KNG_HSU_FL = genmKngHsuFl.Down
        End Sub
    End Structure

    ''' <summary>
    ''' Consumed by FncMakeSqlReadZan. All adds no condition, OnlySihsk keeps rows whose SIRSK_CD
    ''' equals SIHSK_CD, and OnlySirsk keeps the rows where they differ.
    ''' </summary>
    Public Enum enmSirskType As Integer
        ''' <summary>
        ''' すべて
        ''' </summary>
        ''' <remarks></remarks>
        All = 0
        ''' <summary>
        ''' 支払先のみ
        ''' </summary>
        OnlySihsk = 1
        ''' <summary>
        ''' 仕入先のみ
        ''' </summary>
        OnlySirsk = 2
    End Enum
    ''' <summary>
    '''仕入先残高マスタデータ構造体
    ''' </summary>
    Public Structure PayeeBalanceRecord
        ''' <summary>
        ''' Filled from SK.SIRSK_CD, which the join makes equal to M64_SIHSK_ZAN.SIHSK_CD.
        ''' FncUpdateZan and FncLockZanMyRec therefore use it as the SIHSK_CD key of the
        ''' M64_SIHSK_ZAN row.
        ''' </summary>
        Public CD As String
        Public NM1 As String
        Public NM2 As String
        Public RM As String
        Public SIME_TYPE As genmSimeType
        ''' <summary>
        ''' These are Strings here, unlike the Integer fields of gtypSirsk. SetToStructZan assigns
        ''' the column values to them by implicit conversion.
        ''' </summary>
        Public SIME_YMD1 As String
        Public SIME_YMD2 As String
        Public SIME_YMD3 As String
        ''' <summary>
        ''' Holds the form Com06.Com06_99toDD returns. FncUpdateZan applies Com06.Com06_DDto99
        ''' before writing it back, so a changed value needs to be in that same read form.
        ''' </summary>
        Public ST_KAZN_YMD As String
        Public ST_KAZN_KIN As Decimal
        Public ST_MIZN_KIN As Decimal
        Public ST_SHZN_YMD As String
        Public ST_SHZN_KIN As Decimal
        ''' <summary>
        ''' Version of the M64_SIHSK_ZAN row. FncUpdateZan hands it to FncLockZanMyRec, and -1 (the
        ''' Initialize default) turns off the comparison.
        ''' </summary>
        Public CNTER As Integer
        Public Sub Initialize()
            CD = ""
            NM1 = ""
            NM2 = ""
            RM = ""
            ' Defaults to Tudo, whereas gtypSirsk.Initialize defaults SIME_TYPE to Tuki.
            SIME_TYPE = genmSimeType.Tudo
            SIME_YMD1 = ""
            SIME_YMD2 = ""
            SIME_YMD3 = ""
            ST_KAZN_YMD = ""
            ST_KAZN_KIN = 0
            ST_MIZN_KIN = 0
            ST_SHZN_YMD = ""
            ST_SHZN_KIN = 0
            CNTER = -1
        End Sub
    End Structure

    '残高マスタ更新対象とする項目
    Public Structure PayeeBalanceUpdateFlags
        ''' <summary>
        ''' Each flag decides whether FncUpdateZan puts the matching PayeeBalanceRecord field into
        ''' its SET list. A False flag leaves that column as stored.
        ''' </summary>
        Public importST_KAZN_YMD As Boolean
        Public importST_KAZN_KIN As Boolean
        Public importST_MIZN_KIN As Boolean
        Public importST_SHZN_YMD As Boolean
        Public importST_SHZN_KIN As Boolean

        ''' <summary>
        ''' All False, which is also the state of the Nothing assigned to _balanceUpdateFlags. With
        ''' no flag set, FncUpdateZan changes only MNT_YMD, INPMAN and CNTER.
        ''' </summary>
        Public Sub Initialize()
            importST_KAZN_YMD = False
            importST_KAZN_KIN = False
            importST_MIZN_KIN = False
            importST_SHZN_YMD = False
            importST_SHZN_KIN = False
        End Sub
        ''' <summary>
        ''' Turns on all five columns, so FncUpdateZan overwrites every stored amount and date from
        ''' the record.
        ''' </summary>
        Public Sub AllOn()
            importST_KAZN_YMD = True
            importST_KAZN_KIN = True
            importST_MIZN_KIN = True
            importST_SHZN_YMD = True
            importST_SHZN_KIN = True
        End Sub
    End Structure

    ''' <summary>
    ''' 検索用構造体
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypSearch
        ''' <summary>
        ''' Cd1 and Cd2 are inclusive lower and upper bounds on SK.SIRSK_CD, compared as strings.
        ''' GetOneSirsk sets both to one code to fetch a single row.
        ''' </summary>
        Public Cd1 As String
        Public Cd2 As String
        ''' <summary>
        ''' Cd_Not excludes one exact code. Cd_Like below matches its text anywhere in the code, so
        ''' '12' finds A120 and 312 alike.
        ''' </summary>
        Public Cd_Not As String
        Public Cd_Like As String
        Public Km_Like As String
        Public Nm_Like As String
        Public Rm_Like As String
        Public YayoiHjo As String
        Public BugyoTorisk As String
        Public DaijinHjo As String
        Public TikuCd As String
        Public PostNo As String
        Public Adr_Like As String
        Public TelNo As String
        Public FaxNo As String
        Public MailNo As String
        Public Url As String
        ''' <summary>
        ''' Every enum condition in this structure uses All = -1 to mean no filter. Any other value
        ''' is written into the WHERE clause as its number.
        ''' </summary>
        Public SimeType As enmFindSimeType
        ''' <summary>
        ''' Matched with LIKE against each of SIME_YMD1-3 in turn. '5' therefore also finds 15 and
        ''' 25.
        ''' </summary>
        Public SimeYmd_Any As String
        Public GenKakeKbn As enmFindGenKakeKbn
        Public SihaHou1 As enmFindSihaHou
        Public SihaHou2 As enmFindSihaHou
        Public SihaKijyn As String
        Public KijynWake As enmFindKijynWake
        Public TesuuryoKbn As enmFindTesuuryoKbn
        Public TegataSite As String
        Public KakouPrnFl As enmFindKakouPrnFl
        Public ChuPrnKbn As enmFindChuPrnKbn
        Public SokudenKbn As enmFindSokudenKbn
        Public SirskSyubetu As enmFindSirskSyubetu
        Public SirskKbn1 As String
        Public SirskKbn2 As String
        Public SirskKbn3 As String
        Public SirskKbn4 As String
        Public SirskKbn5 As String
        Public KngHsuKbn As enmFindKngHsuKbn
        Public JigyouCd As String
        Public EigTntCd As String
        Public SirskBnrCd As String
        Public OyaFl As enmFindOyaFl
        Public SihskCd As String
        Public TkaSyurui As enmFindTkaSyurui
        Public TkaKakeRate As String
        Public TaxProcKbn As enmFindTaxProcKbn
        Public TaxHsuKbn As enmFindTaxHsuKbn
        Public KozaCd As String
        Public SousaiTokskCd As String
        Public Remark As String
        ''' <summary>
        ''' SiyoOnTeisi expands to SIYO_KBN 1 OR 2. Any other value except All is compared with
        ''' SIYO_KBN as its number.
        ''' </summary>
        Public SiyoKbn As defFindSiyoKbn
        Public Hindo As String
        Public ShaSimYmd As String
        Public ShaFl As String
        Public TrkDate1 As String
        Public TrkDate2 As String
        Public MntDate1 As String
        Public MntDate2 As String
        Public Inpman As String
        ''' <summary>
        ''' -1 skips the CNTER condition, so 0 here is a real filter and not a default.
        ''' </summary>
        Public Cnter As Integer
        ''' <summary>
        ''' 0 sorts by SK.SIRSK_CD ascending, and any other value sorts descending.
        ''' </summary>
        Public Junjo As Integer

        ''' <summary>
        ''' Empty strings, All and -1 are exactly what FncMakeSqlRead treats as no condition. After
        ''' this call the query returns every row of the company.
        ''' </summary>
        Public Sub Initialize()
            Cd1 = ""
            Cd2 = ""
            Cd_Not = ""
            Cd_Like = ""
            Nm_Like = ""
            Km_Like = ""
            Rm_Like = ""
            YayoiHjo = ""
            BugyoTorisk = ""
            DaijinHjo = ""
            TikuCd = ""
            PostNo = ""
            Adr_Like = ""
            TelNo = ""
            FaxNo = ""
            MailNo = ""
            Url = ""
            SimeType = enmFindSimeType.All
            SimeYmd_Any = ""
            GenKakeKbn = enmFindGenKakeKbn.All
            SihaHou1 = enmFindSihaHou.All
            SihaHou2 = enmFindSihaHou.All
            SihaKijyn = ""
            KijynWake = enmFindKijynWake.All
            TesuuryoKbn = enmFindTesuuryoKbn.All
            TegataSite = ""
            KakouPrnFl = enmFindKakouPrnFl.All
            ChuPrnKbn = enmFindChuPrnKbn.All
            SokudenKbn = enmFindSokudenKbn.All
            SirskSyubetu = enmFindSirskSyubetu.All
            SirskKbn1 = ""
            SirskKbn2 = ""
            SirskKbn3 = ""
            SirskKbn4 = ""
            SirskKbn5 = ""
            KngHsuKbn = enmFindKngHsuKbn.All
            JigyouCd = ""
            EigTntCd = ""
            SirskBnrCd = ""
            OyaFl = enmFindOyaFl.All
            SihskCd = ""
            TkaSyurui = enmFindTkaSyurui.All
            TkaKakeRate = ""
            TaxProcKbn = enmFindTaxProcKbn.All
            TaxHsuKbn = enmFindTaxHsuKbn.All
            KozaCd = ""
            SousaiTokskCd = ""
            Remark = ""
            SiyoKbn = defFindSiyoKbn.All
            Hindo = ""
            ShaSimYmd = ""
            ShaFl = ""
            TrkDate1 = ""
            TrkDate2 = ""
            MntDate1 = ""
            MntDate2 = ""
            Inpman = ""
            Cnter = -1
            Junjo = 0
        End Sub
    End Structure

    ''' <summary>
    ''' Search-only mirrors of stored flag values, each with an extra All = -1. FncMakeSqlRead skips
    ''' a condition whose value is All.
    ''' </summary>
    Public Enum enmFindChuPrnKbn As Integer
        All = -1
        Nasi = 0
        Common = 1
    End Enum

    Public Enum enmFindGenKakeKbn As Integer
        All = -1
        Kake = 0
        Cash = 1
        Kari = 2
    End Enum

    Public Enum enmFindKakouPrnFl As Integer
        All = -1
        Nasi = 0
        Common = 1
    End Enum

    Public Enum enmFindKijynWake As Integer
        All = -1
        Over = 0
        Zengaku = 1
    End Enum

    Public Enum enmFindKngHsuKbn As Integer
        All = -1
        Down = 0
        Up = 1
        UpDown = 2
    End Enum

    Public Enum enmFindOyaFl As Integer
        All = -1
        Ko = 0
        Oya = 1
    End Enum

    Public Enum enmFindSekPrnKbn As Integer
        All = -1
        Nasi = 0
        Common = 1
    End Enum

    Public Enum enmFindSihaHou As Integer
        All = -1
        Nasi = 0
        Furikomi = 1
        Genkin = 2
        Tegata = 3
        Sousai = 4
    End Enum

    Public Enum enmFindSimeType As Integer
        All = -1
        Tuki = 0
        Syu = 1
        Tudo = 2
    End Enum

    Public Enum enmFindSirskSyubetu As Integer
        All = -1
        Common = 0
        Jisya = 1
    End Enum

    Public Enum enmFindSokudenKbn As Integer
        All = -1
        Kinou = 0
        Sokuden = 1
    End Enum

    Public Enum enmFindTaxHsuKbn As Integer
        All = -1
        Down = 0
        Up = 1
        UpDown = 2
    End Enum

    Public Enum enmFindTaxProcKbn As Integer
        All = -1
        SeiqSoto = 0
        DenSoto = 1
        DenUti = 2
        Nasi = 9
    End Enum

    Public Enum enmFindTesuuryoKbn As Integer
        All = -1
        Touhou = 0
        Senpou = 1
    End Enum

    Public Enum enmFindTkaSyurui As Integer
        All = -1
        HyojunUri = 0
        UriTka1 = 1
        UriTka2 = 2
        UriTka3 = 3
        UriTka4 = 4
        UriGenTka = 5
        SaisyuUriTka = 6
    End Enum

    Public Enum enmUpdKeisiki As Integer
        All = 0
        Kake = 1
        Seiq = 2
    End Enum


#End Region
    ''' <summary>
    ''' 処理対象仕入先マスタデータ（構造体）取得用プロパティ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property myData() As gtypSirsk
        Get
            ' Returns a copy of the structure, so changing fields on the result does not alter
            ' m_myData. GetOneSirsk is what refills it.
            Return m_myData
        End Get
    End Property
    ''' <summary>
    ''' Also a structure copy. After GetOneSirsk loads a row whose OYA_FL is Oya, it holds the same
    ''' values as myData.
    ''' </summary>
    Public ReadOnly Property OyaData() As gtypSirsk
        Get
            Return m_myOya
        End Get
    End Property
    ''' <summary>
    ''' 検索結果残高データ取得用プロパティ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ZanList As List(Of PayeeBalanceRecord)
        Get
            ' Returns the list object itself, so changes the caller makes to it show here until
            ' the next GetSihskZan call replaces it.
            Return m_zanList
        End Get
    End Property


    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="PI_Com01">DBアクセス用オブジェクト（アドレス渡し）</param>
    ''' <remarks></remarks>
    Public Sub New(ByRef PI_Com01 As Com01)
        ' Rejects a missing data-access object up front, because every method uses DataAccess
        ' without checking it again.
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M42_001初期化エラー  PI_Com01がNothingです")
        End If
        DataAccess = PI_Com01
        ' Starts m_Joken with no conditions, so GetSirsk called straight after construction reads
        ' all rows of the company.
        m_Joken.Initialize()
    End Sub

    ''' <summary>
    ''' 仕入先マスタの全データを読み込む
    ''' </summary>
    ''' <param name="PO_DataList">読み込んだデータをセットするList</param>
    ''' <param name="PO_ErrMsg">エラーメセージ取得用</param>
    ''' <returns>0:正常読込　1以上：警告  0未満:異常(エラーコード)</returns>
    ''' <remarks></remarks>
    Public Function GetSirsk(ByRef PO_DataList As List(Of gtypSirsk), _
                             ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 after filling the list and 15 when the query finds nothing, leaving the list
        ' empty. It returns -255 for a missing list, a failed query or an exception, with the
        ' reason in PO_ErrMsg. The conditions come from m_Joken as the caller or an earlier
        ' GetOneSirsk left it.
        Dim RtnCode As Com01Def.Com01Err

        Dim Sql As String = ""
        Dim myDs As DataSet = Nothing
        Dim MstStr As New gtypSirsk

        'リターンコード初期化
        Dim FncRet As Integer = -255

        Try
            PO_ErrMsg = ""

            If PO_DataList Is Nothing Then
                PO_ErrMsg = "仕入先データを設定するリストがNothingです"
                GoTo GetSirsk_err
            End If

            ' Cleared before querying, so after any later failure the caller's list is empty
            ' rather than holding older rows.
            PO_DataList.Clear()

            Sql = ""
            Sql = FncMakeSqlRead()

            myDs = New DataSet
            RtnCode = DataAccess.ExecuteAdapter(Sql, myDs, "")


            ' A negative code from ExecuteAdapter is a failure. FncRet then stays at -255.
            If RtnCode < 0 Then
                PO_ErrMsg = "仕入先マスタの読み込みに失敗しました。"
                GoTo GetSirsk_err
            End If

            ' Inv is handled as an empty result and reported as the warning 15.
            If RtnCode = Com01Def.Com01Err.Inv Then
                FncRet = 15
                myDs.Dispose()
                myDs = Nothing
                GoTo GetSirsk_err
            End If

            ' MstStr is a structure, so each Add stores its own copy. The next SetToStruct, which
            ' reinitialises MstStr, does not disturb rows already in the list.
            For Row As Integer = 0 To myDs.Tables(0).Rows.Count - 1
                SetToStruct(myDs.Tables(0).Rows(Row), MstStr)
                PO_DataList.Add(MstStr)
            Next

            myDs.Dispose()
            myDs = Nothing

            FncRet = COM01Def.Com01Err.Ok

GetSirsk_err:

        Catch ex As System.Exception
            ' An exception leaves FncRet at -255. The message gets the exception text plus the
            ' declaring type and method name from the current stack frame.
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ReflectedType.ToString() + vbCrLf & MethodName.GetMethod().Name
        Finally
            Try
                If Not myDs Is Nothing Then myDs.Dispose()
            Catch ex As Exception

            End Try
        End Try

        Return FncRet
    End Function

    ''' <summary>
    ''' データを構造体にセット
    ''' </summary>
    ''' <param name="PI_DataRow">データ取得元</param>
    ''' <param name="PO_Struct">データセット先の構造体</param>
    ''' <remarks></remarks>
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypSirsk)
        ' Reinitialises first, which leaves KousinSiji at Skip since no column feeds it, then
        ' copies each column by name. Names such as TIKU_NM, SIHSK_RM and INPMAN_NM are produced
        ' as aliases by FncMakeSqlRead's SELECT. The row must come from a query that supplies them
        ' too.
        PO_Struct.Initialize()
        With PI_DataRow
            PO_Struct.CD = .Item("SIRSK_CD")
            PO_Struct.KM = .Item("SIRSK_KM")
            PO_Struct.NM1 = .Item("SIRSK_NM1")
            PO_Struct.NM2 = .Item("SIRSK_NM2")
            PO_Struct.KEISYO_NM = .Item("KEISYO_NM")
            PO_Struct.RM = .Item("SIRSK_RM")
            PO_Struct.YAYOI_HJO = .Item("YAYOI_HJO")
            PO_Struct.BUGYO_TORISK = .Item("BUGYO_TORISK")
            PO_Struct.DAIJIN_HJO = .Item("DAIJIN_HJO")
            PO_Struct.TIKU_CD = .Item("TIKU_CD")
            PO_Struct.TIKU_NM = .Item("TIKU_NM")
            PO_Struct.POST_NO = .Item("POST_NO")
            PO_Struct.ADR1 = .Item("ADR1")
            PO_Struct.ADR2 = .Item("ADR2")
            PO_Struct.TELNO = .Item("TELNO")
            PO_Struct.FAXNO = .Item("FAXNO")
            PO_Struct.MAIL = .Item("MAIL")
            PO_Struct.URL = .Item("URL")

            ' The integer column value is assigned straight to an enum field. Any stored number is
            ' accepted, even one the enum has no name for.
            PO_Struct.SIME_TYPE = .Item("SIME_TYPE")

            PO_Struct.KAISYU_CD_TUDO = .Item("KAISYU_CD_TUDO")
            PO_Struct.KAISYU_NM_TUDO = .Item("KAISYU_NM_TUDO")

            PO_Struct.SIME_YMD1 = .Item("SIME_YMD1")
            PO_Struct.KAISYU_CD1 = .Item("KAISYU_CD1")
            PO_Struct.KAISYU_NM1 = .Item("KAISYU_NM1")

            PO_Struct.SIME_YMD2 = .Item("SIME_YMD2")
            PO_Struct.KAISYU_CD2 = .Item("KAISYU_CD2")
            PO_Struct.KAISYU_NM2 = .Item("KAISYU_NM2")

            PO_Struct.SIME_YMD3 = .Item("SIME_YMD3")
            PO_Struct.KAISYU_CD3 = .Item("KAISYU_CD3")
            PO_Struct.KAISYU_NM3 = .Item("KAISYU_NM3")

            PO_Struct.GENKAKE_FL = .Item("GENKAKE_FL")
            PO_Struct.TESUURYO_FL = .Item("TESUURYO_FL")
            PO_Struct.TEGATA_SITE = .Item("TEGATA_SITE")
            PO_Struct.KAKOU_PRN_FL = .Item("KAKOU_PRN_FL")
            PO_Struct.CHU_PRN_FL = .Item("CHU_PRN_FL")
            PO_Struct.SOKUDEN_FL = .Item("SOKUDEN_FL")
            PO_Struct.SIRSK_SYUBETU = .Item("SIRSK_SYUBETU")

            PO_Struct.SIRSK_KBN1 = .Item("SIRSK_KBN1")
            PO_Struct.SIRSK_KBN2 = .Item("SIRSK_KBN2")
            PO_Struct.SIRSK_KBN3 = .Item("SIRSK_KBN3")
            PO_Struct.SIRSK_KBN4 = .Item("SIRSK_KBN4")
            PO_Struct.SIRSK_KBN5 = .Item("SIRSK_KBN5")
            PO_Struct.KNG_HSU_FL = .Item("KNG_HSU_FL")

            PO_Struct.JIGYOU_CD = .Item("JIGYOU_CD")
            PO_Struct.JIGYOU_RM = .Item("JIGYOU_RM")
            PO_Struct.EIG_TNT_CD = .Item("EIG_TNT_CD")
            PO_Struct.EIG_TNT_RM = .Item("EIG_TNT_RM")
            PO_Struct.SIRSK_BNR_CD = .Item("SIRSK_BNR_CD")
            PO_Struct.SIRSK_BNR_NM = .Item("SIRSK_BNR_NM")

            PO_Struct.OYA_FL = .Item("OYA_FL")

            PO_Struct.SIHSK_CD = .Item("SIHSK_CD")
            PO_Struct.SIHSK_RM = .Item("SIHSK_RM")
            PO_Struct.TKA_SYURUI = .Item("TKA_SYURUI")
            PO_Struct.TKA_KAKE_RATE = .Item("TKA_KAKE_RATE")
            PO_Struct.TAX_PROC_FL = .Item("TAX_PROC_FL")
            PO_Struct.TAX_HSU_FL = .Item("TAX_HSU_FL")

            PO_Struct.KOZA_CD = .Item("KOZA_CD")
            PO_Struct.KOZA_NM = .Item("KOZA_NM")
            PO_Struct.KOZA_SYU = .Item("KOZA_SYU")
            PO_Struct.SOUSAI_TOKSK_CD = .Item("SOUSAI_TOKSK_CD")
            PO_Struct.SOUSAI_TOKSK_RM = .Item("SOUSAI_TOKSK_RM")
            PO_Struct.BIKOU = .Item("BIKOU")
            PO_Struct.BIKOU2 = .Item("BIKOU2")
            PO_Struct.BIKOU3 = .Item("BIKOU3")
            PO_Struct.SIYO_KBN = .Item("SIYO_KBN")
            PO_Struct.HINDO = .Item("HINDO")
            PO_Struct.SHA_SIM_YMD = .Item("SHA_SIM_YMD")
            PO_Struct.SHA_FL = .Item("SHA_FL")

            PO_Struct.FB_FL = .Item("FB_FL")
            PO_Struct.FB_BANK_CD = .Item("FB_BANK_CD")
            PO_Struct.FB_BANK_NM = .Item("FB_BANK_NM")
            PO_Struct.FB_BANK_KN = .Item("FB_BANK_KN")
            PO_Struct.FB_SITEN_CD = .Item("FB_SITEN_CD")
            PO_Struct.FB_SITEN_NM = .Item("FB_SITEN_NM")
            PO_Struct.FB_SITEN_KN = .Item("FB_SITEN_KN")
            PO_Struct.FB_KOZA_NO = .Item("FB_KOZA_NO")
            PO_Struct.FB_KOZA_SYU = .Item("FB_KOZA_SYU")
            PO_Struct.FB_KOZA_KN = .Item("FB_KOZA_KN")

            PO_Struct.FB_TAKO_FL = .Item("FB_TAKO_FL")
            PO_Struct.FB_TESURYO_FL = .Item("FB_TESURYO_FL")
            PO_Struct.FB_TESURYO = .Item("FB_TESURYO")
            PO_Struct.FB_FURI_HOU_FL = .Item("FB_FURI_HOU_FL")

            ' CDate followed by an invariant-format ToString gives the same yyyy/MM/dd HH:mm:ss
            ' text on every machine. FncInsertMyMaster and FncUpdateMyMaster write that text back
            ' quoted when the field is non-empty.
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", DateTimeFormatInfo.InvariantInfo)

            PO_Struct.INPMAN = .Item("INPMAN")

            PO_Struct.CNTER = .Item("CNTER")

            PO_Struct.INPMAN_NM = .Item("INPMAN_NM")
        End With
    End Sub

    ''' <summary>
    ''' 仕入先マスタの全データをDSに格納する
    ''' </summary>
    ''' <param name="PO_Ds">読み込んだデータをセットするDataSet</param>
    ''' <param name="PI_TableNm"></param>
    ''' <param name="PO_ErrMsg">エラーメセージ取得用</param>
    ''' <returns>0:正常読込　1以上：警告  0未満:異常(エラーコード)</returns>
    ''' <remarks></remarks>
    Public Function GetSirsk(ByRef PO_Ds As DataSet, _
                             ByRef PI_TableNm As String, _
                             ByRef PO_ErrMsg As String) As Integer
        ' Runs the same m_Joken query as the list overload, but the rows go into PO_Ds under
        ' PI_TableNm instead of into structures. Returns 0, 15 for no rows, or -255 with PO_ErrMsg
        ' set.
        Dim RtnCode As Com01Def.Com01Err

        Dim Sql As String = ""

        'リターンコード初期化
        Dim FncRet As Integer = -255

        Try
            PO_ErrMsg = ""

            If PO_Ds Is Nothing Then
                PO_ErrMsg = "仕入先データを設定するDataSetがNothingです"
                GoTo GetSirsk_err
            End If

            Sql = ""
            Sql = FncMakeSqlRead()

            RtnCode = DataAccess.ExecuteAdapter(Sql, PO_Ds, PI_TableNm)


            If RtnCode < 0 Then
                PO_ErrMsg = "仕入先マスタの読み込みに失敗しました。"
                GoTo GetSirsk_err
            End If

            If RtnCode = Com01Def.Com01Err.Inv Then
                FncRet = 15
                GoTo GetSirsk_err
            End If

            FncRet = COM01Def.Com01Err.Ok

GetSirsk_err:
            ' Returning here inside Try skips the final Return, but both return the same FncRet.
            Return FncRet

        Catch ex As System.Exception
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ReflectedType.ToString() + vbCrLf & MethodName.GetMethod().Name
        End Try
        Return FncRet
    End Function

    ''' <summary>
    ''' SQL文作成処理
    ''' </summary>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Function FncMakeSqlRead() As String
        ' Builds the SELECT from m_Joken. Each set condition ends with ' AND ', and the company
        ' condition is always appended last. The WHERE clause is therefore well formed whichever
        ' conditions are set.
        Dim strSQL As String = ""
        With m_Joken

            strSQL = ""
            strSQL = "SELECT "
            '仕入先マスタ
            strSQL = strSQL & " SK.* , "
            '営業担当者マスタ
            strSQL = strSQL & " IsNull(TN.TAN_RM, '') AS EIG_TNT_RM, "
            '事業所
            strSQL = strSQL & " IsNull(JG.JIGYOU_RM, '') AS JIGYOU_RM, "
            '仕入先分類
            strSQL = strSQL & " IsNull(SKB.SIRSK_BNR_NM, '') AS SIRSK_BNR_NM, "
            '支払先略名
            strSQL = strSQL & " IsNull(SK2.SIRSK_RM, '') AS SIHSK_RM, "
            '地区名
            strSQL = strSQL & " IsNull(TI.TIKU_NM, '') AS TIKU_NM, "
            '回収方法
            strSQL = strSQL & " IsNull(KS_TUDO.KAISYU_NM, '') AS KAISYU_NM_TUDO, "
            strSQL = strSQL & " IsNull(KS1.KAISYU_NM, '') AS KAISYU_NM1, "
            strSQL = strSQL & " IsNull(KS2.KAISYU_NM, '') AS KAISYU_NM2, "
            strSQL = strSQL & " IsNull(KS3.KAISYU_NM, '') AS KAISYU_NM3, "
            '口座マスタ
            strSQL = strSQL & " IsNull(KZ.KOZA_NM, '') AS KOZA_NM, "
            ' IsNull supplies '' or 0 for every joined column. A row whose referenced code has no
            ' match still loads, with empty names and KOZA_SYU 0.
            strSQL = strSQL & " IsNull(KZ.KOZA_SYU, 0) AS KOZA_SYU, "
            '相殺得意先
            strSQL = strSQL & " IsNull(TK.TOKSK_RM, '') AS SOUSAI_TOKSK_RM, "
            '担当者名
            strSQL = strSQL & " IsNull(TA.TAN_NM, '') AS INPMAN_NM "
            'テーブル名
            strSQL = strSQL & "FROM "
            ' Every join also matches KAISYA_CD to SK.KAISYA_CD, so referenced codes are looked up
            ' only within the same company.
            strSQL = strSQL & " M42_SIRSK AS SK "
            strSQL = strSQL & " LEFT JOIN M29_TANTO AS TN ON "
            strSQL = strSQL & "  TN.TAN_CD = SK.EIG_TNT_CD AND "
            strSQL = strSQL & "  TN.KAISYA_CD = SK.KAISYA_CD "

            strSQL = strSQL & " LEFT JOIN M20_JIGYOUSYO AS JG ON "
            strSQL = strSQL & "  JG.JIGYOU_CD = SK.JIGYOU_CD AND "
            strSQL = strSQL & "  JG.KAISYA_CD = SK.KAISYA_CD "

            strSQL = strSQL & " LEFT JOIN M41_SIRSK_BNR AS SKB ON "
            strSQL = strSQL & "  SKB.SIRSK_BNR_CD = SK.SIRSK_BNR_CD AND "
            strSQL = strSQL & "  SKB.KAISYA_CD = SK.KAISYA_CD "

            ' Self-join: SK2 is the row named by SK.SIHSK_CD and supplies SIHSK_RM. For a row that
            ' names itself, this is its own SIRSK_RM.
            strSQL = strSQL & " LEFT JOIN M42_SIRSK AS SK2 ON "
            strSQL = strSQL & "  SK2.SIRSK_CD = SK.SIHSK_CD AND "
            strSQL = strSQL & "  SK2.KAISYA_CD = SK.KAISYA_CD "

            ' The four M23_KAISYU joins take only LINE_NO = 1, so each code yields one name even
            ' if it has several lines.
            strSQL = strSQL & " LEFT JOIN M23_KAISYU AS KS_TUDO ON "
            strSQL = strSQL & "  KS_TUDO.KAISYU_CD = SK.KAISYU_CD_TUDO AND KS_TUDO.LINE_NO = 1 AND "
            strSQL = strSQL & "  KS_TUDO.KAISYA_CD = SK.KAISYA_CD "
            strSQL = strSQL & " LEFT JOIN M23_KAISYU AS KS1 ON "
            strSQL = strSQL & "  KS1.KAISYU_CD = SK.KAISYU_CD1 AND KS1.LINE_NO = 1 AND "
            strSQL = strSQL & "  KS1.KAISYA_CD = SK.KAISYA_CD "
            strSQL = strSQL & " LEFT JOIN M23_KAISYU AS KS2 ON "
            strSQL = strSQL & "  KS2.KAISYU_CD = SK.KAISYU_CD2 AND KS2.LINE_NO = 1 AND "
            strSQL = strSQL & "  KS2.KAISYA_CD = SK.KAISYA_CD "
            strSQL = strSQL & " LEFT JOIN M23_KAISYU AS KS3 ON "
            strSQL = strSQL & "  KS3.KAISYU_CD = SK.KAISYU_CD3 AND KS3.LINE_NO = 1 AND "
            strSQL = strSQL & "  KS3.KAISYA_CD = SK.KAISYA_CD "

            strSQL = strSQL & " LEFT JOIN M27_TIKU AS TI ON "
            strSQL = strSQL & "  TI.TIKU_CD = SK.TIKU_CD AND "
            strSQL = strSQL & "  TI.KAISYA_CD = SK.KAISYA_CD "

            strSQL = strSQL & " LEFT JOIN M24_KOZA AS KZ ON "
            strSQL = strSQL & "  KZ.KOZA_CD = SK.KOZA_CD AND "
            strSQL = strSQL & "  KZ.KAISYA_CD = SK.KAISYA_CD "

            strSQL = strSQL & " LEFT JOIN M32_TOKSK AS TK ON "
            strSQL = strSQL & "  TK.TOKSK_CD = SK.SOUSAI_TOKSK_CD AND "
            strSQL = strSQL & "  TK.KAISYA_CD = SK.KAISYA_CD "

            ' Second join to M29_TANTO, this time on INPMAN instead of EIG_TNT_CD, to produce
            ' INPMAN_NM.
            strSQL = strSQL & " LEFT JOIN M29_TANTO AS TA ON "
            strSQL = strSQL & "  TA.TAN_CD = SK.INPMAN AND "
            strSQL = strSQL & "  TA.KAISYA_CD = SK.KAISYA_CD "

            'ここまでテーブル関連
            strSQL = strSQL & "WHERE "
            ' Values are embedded as quoted literals after SqlStr doubles any single quote. Cd1
            ' and Cd2 compare as strings, so 'A10' sorts before 'A9'.
            If .Cd1 <> "" Then
                strSQL = strSQL & " SK.SIRSK_CD >= '" & SqlStr(.Cd1) & "' AND "
            End If
            If .Cd2 <> "" Then
                strSQL = strSQL & " SK.SIRSK_CD <= '" & SqlStr(.Cd2) & "' AND "
            End If
            If .Cd_Not <> "" Then
                strSQL = strSQL & " SK.SIRSK_CD <> '" & SqlStr(.Cd_Not) & "' AND "
            End If
            If .Cd_Like <> "" Then
                strSQL = strSQL & " SK.SIRSK_CD LIKE '%" & SqlStr(.Cd_Like) & "%' AND "
            End If
            If .Km_Like <> "" Then
                ' The N prefix marks Unicode literals. It is used for name, address and contact
                ' columns and left off the code columns.
                strSQL = strSQL & "SK. SIRSK_KM LIKE N'%" & SqlStr(.Km_Like) & "%' AND "
            End If
            If .Nm_Like <> "" Then
                ' The same text is searched in both NM1 and NM2. The brackets keep the OR from
                ' breaking out of the AND chain.
                strSQL = strSQL & " (SK.SIRSK_NM1 LIKE N'%" & SqlStr(.Nm_Like) & "%' OR SK.SIRSK_NM2 LIKE N'%" & SqlStr(.Nm_Like) & "%') AND "
            End If
            If .Rm_Like <> "" Then
                strSQL = strSQL & " SK.SIRSK_RM LIKE N'%" & SqlStr(.Rm_Like) & "%' AND "
            End If
            If .YayoiHjo <> "" Then
                strSQL = strSQL & " SK.YAYOI_HJO = N'" & SqlStr(.YayoiHjo) & "' AND "
            End If
            If .BugyoTorisk <> "" Then
                strSQL = strSQL & " SK.BUGYO_TORISK = '" & SqlStr(.BugyoTorisk) & "' AND "
            End If
            If .DaijinHjo <> "" Then
                strSQL = strSQL & " SK.DAIJIN_HJO = '" & SqlStr(.DaijinHjo) & "' AND "
            End If
            If .TikuCd <> "" Then
                strSQL = strSQL & " SK.TIKU_CD = '" & SqlStr(.TikuCd) & "' AND "
            End If
            If .PostNo <> "" Then
                strSQL = strSQL & " SK.POST_NO = N'" & SqlStr(.PostNo) & "' AND "
            End If
            If .Adr_Like <> "" Then
                strSQL = strSQL & " (SK.ADR1 LIKE N'%" & SqlStr(.Adr_Like) & "%' OR SK.ADR2 LIKE N'%" & SqlStr(.Adr_Like) & "%') AND "
            End If
            If .TelNo <> "" Then
                strSQL = strSQL & " SK.TELNO = N'" & SqlStr(.TelNo) & "' AND "
            End If
            If .FaxNo <> "" Then
                strSQL = strSQL & " SK.FAXNO = N'" & SqlStr(.FaxNo) & "' AND "
            End If
            If .MailNo <> "" Then
                strSQL = strSQL & " SK.MAIL = N'" & SqlStr(.MailNo) & "' AND "
            End If
            If .Url <> "" Then
                strSQL = strSQL & " SK.URL = N'" & SqlStr(.Url) & "' AND "
            End If
            ' Enum values are concatenated as their numbers, so Syu gives SK.SIME_TYPE = 1.
            If .SimeType <> enmFindSimeType.All Then
                strSQL = strSQL & " SK.SIME_TYPE = " & .SimeType & " AND "
            End If
            If .SimeYmd_Any <> "" Then
                ' The three LIKE tests are grouped in brackets, so a match in any one SIME_YMD
                ' column is enough.
                strSQL = strSQL & " (SK.SIME_YMD1 LIKE '%" & SqlStr(.SimeYmd_Any) & "%' OR SK.SIME_YMD2 LIKE '%" & SqlStr(.SimeYmd_Any) & "%' OR SK.SIME_YMD3 LIKE '%" & SqlStr(.SimeYmd_Any) & "%') AND "
            End If
            If .GenKakeKbn <> enmFindGenKakeKbn.All Then
                strSQL = strSQL & " SK.GENKAKE_FL = " & .GenKakeKbn & " AND "
            End If
            If .SihaHou1 <> enmFindSihaHou.All Then
                strSQL = strSQL & " SK.SIHA_HOU1 = " & .SihaHou1 & " AND "
            End If
            If .SihaHou2 <> enmFindSihaHou.All Then
                strSQL = strSQL & " SK.SIHA_HOU2 = " & .SihaHou2 & " AND "
            End If
            If .SihaKijyn <> "" Then
                strSQL = strSQL & " SK.SIHA_KIJYN = '" & SqlStr(.SihaKijyn) & "' AND "
            End If
            If .KijynWake <> enmFindKijynWake.All Then
                strSQL = strSQL & " SK.KIJYN_WAKE = " & .KijynWake & " AND "
            End If
            If .TesuuryoKbn <> enmFindTesuuryoKbn.All Then
                strSQL = strSQL & " SK.TESUURYO_FL = " & .TesuuryoKbn & " AND "
            End If
            If .TegataSite <> "" Then
                strSQL = strSQL & " SK.TEGATA_SITE = '" & SqlStr(.TegataSite) & "' AND "
            End If
            If .KakouPrnFl <> enmFindKakouPrnFl.All Then
                ' These four flags are compared with their number in quotes, such as '1', and the
                ' database converts it for the comparison.
                strSQL = strSQL & " SK.KAKOU_PRN_FL = '" & .KakouPrnFl & "' AND "
            End If
            If .ChuPrnKbn <> enmFindChuPrnKbn.All Then
                strSQL = strSQL & " SK.CHU_PRN_FL = '" & .ChuPrnKbn & "' AND "
            End If
            If .SokudenKbn <> enmFindSokudenKbn.All Then
                strSQL = strSQL & " SK.SOKUDEN_FL = '" & .SokudenKbn & "' AND "
            End If
            If .SirskSyubetu <> enmFindSirskSyubetu.All Then
                strSQL = strSQL & " SK.SIRSK_SYUBETU = '" & .SirskSyubetu & "' AND "
            End If
            If .SirskKbn1 <> "" Then
                strSQL = strSQL & " SK.SIRSK_KBN1 = '" & SqlStr(.SirskKbn1) & "' AND "
            End If
            If .SirskKbn2 <> "" Then
                strSQL = strSQL & " SK.SIRSK_KBN2 = '" & SqlStr(.SirskKbn2) & "' AND "
            End If
            If .SirskKbn3 <> "" Then
                strSQL = strSQL & " SK.SIRSK_KBN3 = '" & SqlStr(.SirskKbn3) & "' AND "
            End If
            If .SirskKbn4 <> "" Then
                strSQL = strSQL & " SK.SIRSK_KBN4 = '" & SqlStr(.SirskKbn4) & "' AND "
            End If
            If .SirskKbn5 <> "" Then
                strSQL = strSQL & " SK.SIRSK_KBN5 = '" & SqlStr(.SirskKbn5) & "' AND "
            End If
            If .KngHsuKbn <> enmFindKngHsuKbn.All Then
                strSQL = strSQL & " SK.KNG_HSU_FL = " & .KngHsuKbn & " AND "
            End If
            If .JigyouCd <> "" Then
                strSQL = strSQL & " SK.JIGYOU_CD = '" & SqlStr(.JigyouCd) & "' AND "
            End If
            If .EigTntCd <> "" Then
                strSQL = strSQL & " SK.EIG_TNT_CD = '" & SqlStr(.EigTntCd) & "' AND "
            End If
            If .SirskBnrCd <> "" Then
                strSQL = strSQL & " SK.SIRSK_BNR_CD = '" & SqlStr(.SirskBnrCd) & "' AND "
            End If
            If .OyaFl <> enmFindOyaFl.All Then
                strSQL = strSQL & " SK.OYA_FL = " & .OyaFl & " AND "
            End If
            If .SihskCd <> "" Then
                strSQL = strSQL & " SK.SIHSK_CD = '" & SqlStr(.SihskCd) & "' AND "
            End If
            If .TkaSyurui <> enmFindTkaSyurui.All Then
                strSQL = strSQL & " SK.TKA_SYURUI = " & .TkaSyurui & " AND "
            End If
            If .TkaKakeRate <> "" Then
                strSQL = strSQL & " SK.TKA_KAKE_RATE = '" & SqlStr(.TkaKakeRate) & "' AND "
            End If
            If .TaxProcKbn <> enmFindTaxProcKbn.All Then

                strSQL = strSQL & " SK.TAX_PROC_FL = " & .TaxProcKbn & " AND "
            End If
            If .TaxHsuKbn <> enmFindTaxHsuKbn.All Then
                strSQL = strSQL & " SK.TAX_HSU_FL = " & .TaxHsuKbn & " AND "
            End If
            If .KozaCd <> "" Then
                strSQL = strSQL & " SK.KOZA_CD = '" & SqlStr(.KozaCd) & "' AND "
            End If
            If .SousaiTokskCd <> "" Then
                strSQL = strSQL & " SK.SOUSAI_TOKSK_CD = '" & SqlStr(.SousaiTokskCd) & "' AND "
            End If
            If .Remark <> "" Then
                strSQL = strSQL & " SK.BIKOU = N'" & SqlStr(.Remark) & "' AND "
            End If
            If .SiyoKbn <> defFindSiyoKbn.All Then
                ' SiyoOnTeisi covers two stored values at once. Every other non-All value is
                ' compared directly.
                If .SiyoKbn = defFindSiyoKbn.SiyoOnTeisi Then
                    strSQL = strSQL & " (SK.SIYO_KBN = 1 OR SK.SIYO_KBN = 2) AND "
                Else
                    strSQL = strSQL & " SK.SIYO_KBN = " & .SiyoKbn & " AND "
                End If
            End If
            If .Hindo <> "" Then
                strSQL = strSQL & " SK.HINDO = '" & SqlStr(.Hindo) & "' AND "
            End If
            If .ShaSimYmd <> "" Then
                strSQL = strSQL & " SK.SHA_SIM_YMD = '" & SqlStr(.ShaSimYmd) & "' AND "
            End If
            If .ShaFl <> "" Then
                strSQL = strSQL & " SK.SHA_FL = '" & SqlStr(.ShaFl) & "' AND "
            End If
            If .TrkDate1 <> "" Then
                strSQL = strSQL & " SK.TRK_YMD >= '" & SqlStr(.TrkDate1) & "' AND "
            End If
            If .TrkDate2 <> "" Then
                strSQL = strSQL & " SK.TRK_YMD <= '" & SqlStr(.TrkDate2) & "' AND "
            End If
            If .MntDate1 <> "" Then
                strSQL = strSQL & " SK.MNT_YMD >= '" & SqlStr(.MntDate1) & "' AND "
            End If
            If .MntDate2 <> "" Then
                strSQL = strSQL & " SK.MNT_YMD <= '" & SqlStr(.MntDate2) & "' AND "
            End If
            If .Inpman <> "" Then
                strSQL = strSQL & " SK.INPMAN = '" & SqlStr(.Inpman) & "' AND "
            End If
            ' Cnter is an Integer, so it is appended unquoted.
            If .Cnter <> -1 Then
                strSQL = strSQL & " SK.CNTER = " & .Cnter & " AND "
            End If
            ' Always the last condition. It closes the chain of ANDs and limits every search to
            ' FK01.gstrKaiCd.
            strSQL = strSQL & " SK.KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            If .Junjo = 0 Then
                strSQL = strSQL & "ORDER BY SK.SIRSK_CD ASC "
            Else
                strSQL = strSQL & "ORDER BY SK.SIRSK_CD DESC "
            End If
        End With

        Return strSQL
    End Function

    ''' <summary>
    ''' 指定仕入先の更新用データ取得
    ''' </summary>
    ''' <param name="PI_Cd">取得対象の仕入先コード</param>
    ''' <param name="PO_ErrMsg">エラーメセージ取得用</param>
    ''' <param name="PI_SiyoKbn">検索対象とする使用区分（省略時はすべてヒット）</param>
    ''' <returns>0:正常終了　1以上:警告　0未満:エラー終了(エラーコード)</returns>
    ''' <remarks></remarks>
    Public Function GetOneSirsk(ByVal PI_Cd As String, _
                                ByRef PO_ErrMsg As String, _
                                Optional ByRef PI_SiyoKbn As MstDef.defFindSiyoKbn = defFindSiyoKbn.All) As Integer

        ' Loads one row into m_myData and its SIHSK_CD row into m_myOya. Returns 0, or 15 when
        ' PI_Cd has no row matching PI_SiyoKbn, in which case neither field is touched. Returns
        ' -255 on failure, including when the row named in SIHSK_CD is missing. m_Joken is
        ' overwritten and stays set to the last code searched.
        Dim RtnCode As Com01Def.Com01Err
        Dim Sql As String
        Dim myDs As DataSet = Nothing

        'リターンコード初期化
        Dim FncRet As Integer = -255

        Try
            PO_ErrMsg = ""

            '処理対象の仕入先マスタ情報取得
            m_Joken.Initialize()
            ' Equal bounds reduce the range search to PI_Cd. The sort order and all other
            ' conditions come from Initialize.
            m_Joken.Cd1 = PI_Cd
            m_Joken.Cd2 = PI_Cd
            m_Joken.SiyoKbn = PI_SiyoKbn

            Sql = ""
            Sql = FncMakeSqlRead()

            myDs = New DataSet
            RtnCode = DataAccess.ExecuteAdapter(Sql, myDs, "")

            If RtnCode < 0 Then
                PO_ErrMsg = "仕入先マスタの読み込みに失敗しました。"
                GoTo GetOneSirsk_err
            End If

            If RtnCode = Com01Def.Com01Err.Inv Then
                FncRet = 15
                myDs.Dispose()
                myDs = Nothing
                GoTo GetOneSirsk_err
            End If

            m_myData.Initialize()

            ' Takes Rows(0) only. If several rows fell in the range, the first in ascending order
            ' wins.
            SetToStruct(myDs.Tables(0).Rows(0), m_myData)

            myDs.Dispose()
            myDs = Nothing

            '親支払先の場合
            If m_myData.OYA_FL = genmOyaFl.Oya Then
                ' An Oya row is its own SIHSK_CD row, so m_myOya receives a copy of the same
                ' values and no second query runs.
                m_myOya = m_myData
            Else
                '支払先を取得
                m_Joken.Initialize()
                ' The second lookup resets SiyoKbn to All, so the SIHSK_CD row is found whatever
                ' its SIYO_KBN, unlike the first lookup.
                m_Joken.Cd1 = m_myData.SIHSK_CD
                m_Joken.Cd2 = m_myData.SIHSK_CD

                Sql = ""
                Sql = FncMakeSqlRead()

                myDs = New DataSet
                RtnCode = DataAccess.ExecuteAdapter(Sql, myDs, "")

                If RtnCode < 0 Then
                    PO_ErrMsg = "仕入先マスタの読み込みに失敗しました。（支払先取得）"
                    GoTo GetOneSirsk_err
                End If

                ' Here no row is a failure, unlike the first lookup. FncRet stays -255 with
                ' m_myData already replaced, while m_myOya keeps its previous value.
                If RtnCode = Com01Def.Com01Err.Inv Then
                    PO_ErrMsg = "仕入先マスタの支払先がありませんでした。"
                    GoTo GetOneSirsk_err
                End If

                m_myOya.Initialize()

                SetToStruct(myDs.Tables(0).Rows(0), m_myOya)

                myDs.Dispose()
                myDs = Nothing
            End If
            FncRet = COM01Def.Com01Err.Ok

GetOneSirsk_err:

        Catch ex As System.Exception
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ReflectedType.ToString() + vbCrLf & MethodName.GetMethod().Name
        Finally
            Try
                If Not myDs Is Nothing Then myDs.Dispose()
            Catch ex As Exception

            End Try
        End Try

        Return FncRet
    End Function

    ''' <summary>
    ''' データの追加処理
    ''' </summary>
    ''' <param name="PI_Struct">登録する値を含む構造体</param>
    ''' <param name="PI_CanCommit">このメソッド内でコミットできるかの指定（true:できる　false:できない）</param>
    ''' <param name="PO_ErrMsg">エラーメセージ取得用</param>
    ''' <returns>0:正常終了　1以上:警告　0未満:エラー終了(エラーコード)</returns>
    ''' <remarks>他の処理と同一トランザクションで追加を行う場合、引数PI_CanCommitにfalseをセットする</remarks>
    Public Function FncInsert(ByRef PI_Struct As gtypSirsk, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer

        'このメソッド内でトランザクションを開始したかどうか
        Dim IntOwnCommitFl As Boolean = False

        ' Any failing step leaves FncRet at -255, with the detail only in PO_ErrMsg. The steps run
        ' in a fixed order: case check, transaction, pull from the SIHSK_CD row, INSERT, push to
        ' rows naming this one, M64_SIHSK_ZAN row for Oya rows, then the Add log. With
        ' PI_CanCommit False, the caller's transaction is used and nothing is rolled back here.
        Dim RtnCode As Integer
        Dim FncRet As Integer = -255

        Try
            PO_ErrMsg = ""

            '仕入先コードの重複チェック
            RtnCode = CheckCd_Lower(PI_Struct.CD, PO_ErrMsg)
            ' CheckCd_Lower runs before the transaction and takes no lock. Its -100 (same code in
            ' a different case) gets a specific message here. An exact duplicate passes it and is
            ' stopped later by FncInsertMyMaster's primary-key result.
            If RtnCode < 0 Then
                If RtnCode = -100 Then
                    PO_ErrMsg = "大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません"
                End If
                GoTo CHECK_ERR
            End If


            'コミット可で呼ばれた場合はトランザクション開始
            If PI_CanCommit = True Then
                ' IntOwnCommitFl records that this call opened the transaction. The Finally block
                ' rolls back only in that case.
                If DataAccess.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo BeginTran_ERR
                End If
                'このメソッド内でコミット・ロールバックを行う
                IntOwnCommitFl = True
            End If

            '支払先の項目セット
            RtnCode = FncSetFromSihsk(PI_Struct, PO_ErrMsg)
            ' FncSetFromSihsk may call GetOneSirsk. From here on, m_myData, m_myOya and m_Joken
            ' can hold the SIHSK_CD row rather than anything the caller loaded.
            If RtnCode < 0 Then
                GoTo InsertMyMstErr
            End If

            'データ挿入
            RtnCode = FncInsertMyMaster(PI_Struct, PO_ErrMsg)
            ' PI_Struct is inserted with the fields just copied from the SIHSK_CD row included,
            ' and with CNTER 0.
            If RtnCode < 0 Then
                GoTo InsertMyMstErr
            End If

            '子仕入先へ支払先項目を複写
            RtnCode = FncCopyToSirsk(PI_Struct, PO_ErrMsg)
            ' Unless OYA_FL is 0, every other row already naming this code in SIHSK_CD receives
            ' the SIME_* and KAISYU_* values just stored.
            If RtnCode < 0 Then
                GoTo InsertMyMstErr
            End If

            '親支払先の場合
            If PI_Struct.OYA_FL = genmOyaFl.Oya Then
                '支払先残高マスタの更新（追加）
                RtnCode = FncInsertZan(PI_Struct.SIHSK_CD, True, PO_ErrMsg)
                ' Runs after the INSERT because FncInsertZan copies TRK_YMD and MNT_YMD from the
                ' newly stored row. True rebuilds any M64_SIHSK_ZAN row left over for this code.
                If RtnCode < 0 Then
                    GoTo InsertMyMstErr
                End If
            End If

            '履歴データの作成
            RtnCode = FncInsertRireki(PI_Struct.CD, defLogFl.Add, 0, PO_ErrMsg)
            If RtnCode < 0 Then
                GoTo InsertMyMstErr
            End If
            'ここまで成功していればエラーではない

            'このメソッド内でコミットする場合
            If PI_CanCommit = True Then
                ' IntOwnCommitFl is cleared after Commit so the Finally block does not roll back.
                DataAccess.Commit()
                IntOwnCommitFl = False
            End If

            '正常終了
            FncRet = COM01Def.Com01Err.Ok

' All error labels share this point. FncRet still holds -255 unless a step set it.
CHECK_ERR:
BeginTran_ERR:
InsertMyMstErr:

        Catch ex As System.Exception
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ToString()
        Finally
            'トランザクション開始している場合
            If FncRet <> COM01Def.Com01Err.Ok And _
               PI_CanCommit = True And _
               IntOwnCommitFl = True Then

                ' Rolls back only a transaction this call opened. When PI_CanCommit was False, the
                ' partial writes stay in the caller's transaction for the caller to undo.
                DataAccess.RollBack()
                IntOwnCommitFl = False
            End If
        End Try

        Return FncRet

    End Function

    ''' <summary>
    ''' 仕入先マスタのデータ追加用のSQLを実行
    ''' </summary>
    ''' <param name="PI_Struct">追加するデータを含む構造体</param>
    ''' <param name="PO_ErrMsg">エラーメセージ取得用</param>
    ''' <returns>0:正常終了　1以上:警告　0未満:エラー終了(エラーコード)</returns>
    ''' <remarks></remarks>
    Private Function FncInsertMyMaster(ByRef PI_Struct As gtypSirsk, _
                                       ByRef PO_ErrMsg As String) As Integer

        ' Runs one INSERT built from PI_Struct. Returns 0, -100 for a primary-key clash, -115 for
        ' a lock error, and -255 for any other failure or exception.
        Dim RtnCode As Com01Def.Com01Err
        Dim FncRet As Integer = -255
        Dim Sql As New StringBuilder()
        Dim UpdateCnt As Integer

        Try
            PO_ErrMsg = ""

            Sql.Length = 0
            Sql.AppendLine("INSERT INTO M42_SIRSK (")
            Sql.AppendLine(" KAISYA_CD, ")
            Sql.AppendLine(" SIRSK_CD, ")
            Sql.AppendLine(" SIRSK_KM, ")
            Sql.AppendLine(" SIRSK_NM1, ")
            Sql.AppendLine(" SIRSK_NM2, ")
            Sql.AppendLine(" KEISYO_NM, ")
            Sql.AppendLine(" SIRSK_RM, ")
            Sql.AppendLine(" YAYOI_HJO, ")
            Sql.AppendLine(" BUGYO_TORISK, ")
            Sql.AppendLine(" DAIJIN_HJO, ")
            Sql.AppendLine(" TIKU_CD, ")
            Sql.AppendLine(" POST_NO, ")
            Sql.AppendLine(" ADR1, ")
            Sql.AppendLine(" ADR2, ")
            Sql.AppendLine(" TELNO, ")
            Sql.AppendLine(" FAXNO, ")
            Sql.AppendLine(" MAIL, ")
            Sql.AppendLine(" URL, ")
            Sql.AppendLine(" SIME_TYPE, ")
            Sql.AppendLine(" KAISYU_CD_TUDO, ")
            Sql.AppendLine(" SIME_YMD1, ")
            Sql.AppendLine(" KAISYU_CD1, ")
            Sql.AppendLine(" SIME_YMD2, ")
            Sql.AppendLine(" KAISYU_CD2, ")
            Sql.AppendLine(" SIME_YMD3, ")
            Sql.AppendLine(" KAISYU_CD3, ")
            Sql.AppendLine(" GENKAKE_FL, ")
            Sql.AppendLine(" TESUURYO_FL, ")
            Sql.AppendLine(" TEGATA_SITE, ")
            Sql.AppendLine(" KAKOU_PRN_FL, ")
            Sql.AppendLine(" CHU_PRN_FL, ")
            Sql.AppendLine(" SOKUDEN_FL, ")
            Sql.AppendLine(" SIRSK_SYUBETU, ")
            Sql.AppendLine(" SIRSK_KBN1, ")
            Sql.AppendLine(" SIRSK_KBN2, ")
            Sql.AppendLine(" SIRSK_KBN3, ")
            Sql.AppendLine(" SIRSK_KBN4, ")
            Sql.AppendLine(" SIRSK_KBN5, ")
            Sql.AppendLine(" KNG_HSU_FL, ")
            Sql.AppendLine(" JIGYOU_CD, ")
            Sql.AppendLine(" EIG_TNT_CD, ")
            Sql.AppendLine(" SIRSK_BNR_CD, ")
            Sql.AppendLine(" OYA_FL, ")
            Sql.AppendLine(" SIHSK_CD, ")
            Sql.AppendLine(" TKA_SYURUI, ")
            Sql.AppendLine(" TKA_KAKE_RATE, ")
            Sql.AppendLine(" TAX_PROC_FL, ")
            Sql.AppendLine(" TAX_HSU_FL, ")
            Sql.AppendLine(" KOZA_CD, ")
            Sql.AppendLine(" SOUSAI_TOKSK_CD, ")
            Sql.AppendLine(" BIKOU, ")
            Sql.AppendLine(" BIKOU2, ")
            Sql.AppendLine(" BIKOU3, ")
            Sql.AppendLine(" SIYO_KBN, ")
            Sql.AppendLine(" FB_FL, ")
            Sql.AppendLine(" FB_BANK_CD, ")
            Sql.AppendLine(" FB_BANK_NM, ")
            Sql.AppendLine(" FB_BANK_KN, ")
            Sql.AppendLine(" FB_SITEN_CD, ")
            Sql.AppendLine(" FB_SITEN_NM, ")
            Sql.AppendLine(" FB_SITEN_KN, ")
            Sql.AppendLine(" FB_KOZA_NO, ")
            Sql.AppendLine(" FB_KOZA_SYU, ")
            Sql.AppendLine(" FB_KOZA_KN, ")
            Sql.AppendLine(" FB_TAKO_FL, ")
            Sql.AppendLine(" FB_TESURYO_FL, ")
            Sql.AppendLine(" FB_TESURYO, ")
            Sql.AppendLine(" FB_FURI_HOU_FL, ")
            Sql.AppendLine(" TRK_YMD, ")
            Sql.AppendLine(" MNT_YMD, ")
            Sql.AppendLine(" INPMAN, ")
            Sql.AppendLine(" CNTER ")
            Sql.AppendLine(") VALUES (")
            ' The company code comes from FK01.gstrKaiCd, not from the structure.
            Sql.AppendLine("'" & FK01.gstrKaiCd & "', ")
            Sql.AppendLine("'" & SqlStr(PI_Struct.CD) & "', ")
            Sql.AppendLine("N'" & SqlStr(PI_Struct.KM) & "', ")
            Sql.AppendLine("N'" & SqlStr(PI_Struct.NM1) & "', ")
            Sql.AppendLine("N'" & SqlStr(PI_Struct.NM2) & "', ")
            Sql.AppendLine("N'" & SqlStr(PI_Struct.KEISYO_NM) & "', ")
            Sql.AppendLine("N'" & SqlStr(PI_Struct.RM) & "', ")
            Sql.AppendLine("N'" & SqlStr(PI_Struct.YAYOI_HJO) & "', ")
            Sql.AppendLine("'" & SqlStr(PI_Struct.BUGYO_TORISK) & "', ")
            Sql.AppendLine("'" & SqlStr(PI_Struct.DAIJIN_HJO) & "', ")
            Sql.AppendLine("'" & SqlStr(PI_Struct.TIKU_CD) & "', ")
            Sql.AppendLine("N'" & SqlStr(PI_Struct.POST_NO) & "', ")
            Sql.AppendLine("N'" & SqlStr(PI_Struct.ADR1) & "', ")
            Sql.AppendLine("N'" & SqlStr(PI_Struct.ADR2) & "', ")
            Sql.AppendLine("N'" & SqlStr(PI_Struct.TELNO) & "', ")
            Sql.AppendLine("N'" & SqlStr(PI_Struct.FAXNO) & "', ")
            Sql.AppendLine("N'" & SqlStr(PI_Struct.MAIL) & "', ")
            Sql.AppendLine("N'" & SqlStr(PI_Struct.URL) & "', ")
            ' Enum and Integer fields are appended unquoted as their numbers.
            Sql.AppendLine("" & PI_Struct.SIME_TYPE & ", ")
            Sql.AppendLine("'" & SqlStr(PI_Struct.KAISYU_CD_TUDO) & "', ")
            Sql.AppendLine("" & PI_Struct.SIME_YMD1 & ", ")
            Sql.AppendLine("'" & SqlStr(PI_Struct.KAISYU_CD1) & "', ")
            Sql.AppendLine("" & PI_Struct.SIME_YMD2 & ", ")
            Sql.AppendLine("'" & SqlStr(PI_Struct.KAISYU_CD2) & "', ")
            Sql.AppendLine("" & PI_Struct.SIME_YMD3 & ", ")
            Sql.AppendLine("'" & SqlStr(PI_Struct.KAISYU_CD3) & "', ")
            Sql.AppendLine("" & PI_Struct.GENKAKE_FL & ", ")
            Sql.AppendLine("" & PI_Struct.TESUURYO_FL & ", ")
            Sql.AppendLine("" & PI_Struct.TEGATA_SITE & ", ")
            Sql.AppendLine("" & PI_Struct.KAKOU_PRN_FL & ", ")
            Sql.AppendLine("" & PI_Struct.CHU_PRN_FL & ", ")
            Sql.AppendLine("" & PI_Struct.SOKUDEN_FL & ", ")
            Sql.AppendLine("" & PI_Struct.SIRSK_SYUBETU & ", ")
            Sql.AppendLine("'" & SqlStr(PI_Struct.SIRSK_KBN1) & "', ")
            Sql.AppendLine("'" & SqlStr(PI_Struct.SIRSK_KBN2) & "', ")
            Sql.AppendLine("'" & SqlStr(PI_Struct.SIRSK_KBN3) & "', ")
            Sql.AppendLine("'" & SqlStr(PI_Struct.SIRSK_KBN4) & "', ")
            Sql.AppendLine("'" & SqlStr(PI_Struct.SIRSK_KBN5) & "', ")
            Sql.AppendLine("" & PI_Struct.KNG_HSU_FL & ", ")
            Sql.AppendLine("'" & SqlStr(PI_Struct.JIGYOU_CD) & "', ")
            Sql.AppendLine("'" & SqlStr(PI_Struct.EIG_TNT_CD) & "', ")
            Sql.AppendLine("'" & SqlStr(PI_Struct.SIRSK_BNR_CD) & "', ")
            Sql.AppendLine("'" & PI_Struct.OYA_FL & "', ")
            Sql.AppendLine("'" & SqlStr(PI_Struct.SIHSK_CD) & "', ")
            Sql.AppendLine("" & PI_Struct.TKA_SYURUI & ", ")
            Sql.AppendLine("" & PI_Struct.TKA_KAKE_RATE & ", ")
            Sql.AppendLine("" & PI_Struct.TAX_PROC_FL & ", ")
            Sql.AppendLine("" & PI_Struct.TAX_HSU_FL & ", ")
            Sql.AppendLine("'" & SqlStr(PI_Struct.KOZA_CD) & "', ")
            Sql.AppendLine("'" & SqlStr(PI_Struct.SOUSAI_TOKSK_CD) & "', ")
            Sql.AppendLine("N'" & SqlStr(PI_Struct.BIKOU) & "', ")
            Sql.AppendLine("N'" & SqlStr(PI_Struct.BIKOU2) & "', ")
            Sql.AppendLine("N'" & SqlStr(PI_Struct.BIKOU3) & "', ")
            Sql.AppendLine("" & PI_Struct.SIYO_KBN & ", ")
            Sql.AppendLine("" & PI_Struct.FB_FL & ", ")
            Sql.AppendLine("'" & SqlStr(PI_Struct.FB_BANK_CD) & "', ")
            Sql.AppendLine("N'" & SqlStr(PI_Struct.FB_BANK_NM) & "', ")
            Sql.AppendLine("'" & SqlStr(PI_Struct.FB_BANK_KN) & "', ")
            Sql.AppendLine("'" & SqlStr(PI_Struct.FB_SITEN_CD) & "', ")
            Sql.AppendLine("N'" & SqlStr(PI_Struct.FB_SITEN_NM) & "', ")
            Sql.AppendLine("'" & SqlStr(PI_Struct.FB_SITEN_KN) & "', ")
            Sql.AppendLine("'" & SqlStr(PI_Struct.FB_KOZA_NO) & "', ")
            Sql.AppendLine("" & PI_Struct.FB_KOZA_SYU & ", ")
            Sql.AppendLine("'" & SqlStr(PI_Struct.FB_KOZA_KN) & "', ")
            Sql.AppendLine("" & PI_Struct.FB_TAKO_FL & ", ")
            Sql.AppendLine("" & PI_Struct.FB_TESURYO_FL & ", ")
            Sql.AppendLine("" & PI_Struct.FB_TESURYO & ", ")
            Sql.AppendLine("" & PI_Struct.FB_FURI_HOU_FL & ", ")
            ' A non-empty TRK_YMD is written as given, such as the text SetToStruct produced. An
            ' empty one takes FK01.gcnnMain.GetSvrTime(False). MNT_YMD below follows the same
            ' rule.
            If PI_Struct.TRK_YMD <> "" Then
                Sql.AppendLine("'" & SqlStr(PI_Struct.TRK_YMD) & "', ")
            Else
                Sql.AppendLine(" '" & FK01.gcnnMain.GetSvrTime(False) & "', ")
            End If
            If PI_Struct.MNT_YMD <> "" Then
                Sql.AppendLine("'" & SqlStr(PI_Struct.MNT_YMD) & "', ")
            Else
                Sql.AppendLine(" '" & FK01.gcnnMain.GetSvrTime(False) & "', ")
            End If
            Sql.AppendLine("'" & SqlStr(PI_Struct.INPMAN) & "', ")
            ' CNTER always starts at 0 for a new row, whatever PI_Struct.CNTER holds.
            Sql.AppendLine("0 ")
            Sql.AppendLine(") ")

            ' UpdateCnt is filled but not checked. Success is judged from RtnCode alone.
            RtnCode = DataAccess.RunSql(Sql.ToString(), UpdateCnt)

            Select Case RtnCode
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため、登録できませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(仕入先マスタ　仕入先コード[" & PI_Struct.CD & "])"
                    ' -100 tells the caller the code was taken by another process after the
                    ' earlier checks ran.
                    FncRet = -100
                    GoTo INSERT_ERR

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(仕入先マスタ　仕入先コード[" & PI_Struct.CD & "])"
                    FncRet = -115
                    GoTo INSERT_ERR

                Case Com01Def.Com01Err.Ok
                    'ok

                Case Else
                    PO_ErrMsg = "仕入先マスタの追加に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(仕入先マスタ　仕入先コード[" & PI_Struct.CD & "])"
                    GoTo INSERT_ERR

            End Select

            FncRet = COM01Def.Com01Err.Ok
INSERT_ERR:
            Return FncRet

        Catch ex As System.Exception
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ReflectedType.ToString() + vbCrLf & MethodName.GetMethod().Name
        End Try
        Return FncRet
    End Function

    ''' <summary>
    ''' データの更新処理
    ''' </summary>
    ''' <param name="PI_Struct">更新する値を含む構造体</param>
    ''' <param name="PI_CanCommit">このメソッド内でコミットできるかの指定（true:できる　false:できない）</param>
    ''' <param name="PO_ErrMsg">エラーメセージ取得用</param>
    ''' <returns>0:正常終了　1以上:警告　0未満:エラー終了(エラーコード)</returns>
    ''' <remarks></remarks>
    Public Function FncUpdate(ByRef PI_Struct As gtypSirsk, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer

        'このメソッド内でトランザクションを開始したかどうか
        Dim IntOwnCommitFl As Boolean = False

        ' Rewrites an existing row under an optimistic check. PI_Struct.CNTER must be the CNTER
        ' read with the record: the lock compares it, and both log rows store it plus 1. The
        ' UPDATE increments the stored value to that same number, so a record loaded with 4 is
        ' locked at 4, logged with NEW_CNTER 5 and saved as 5. Returns 0, the lock's own code
        ' (-100, -150 or -255), or -255 for any later failure.
        Dim RtnCode As Integer
        Dim FncRet As Integer = -255

        Try
            PO_ErrMsg = ""

            'コミット可で呼ばれた場合はトランザクション開始
            If PI_CanCommit = True Then
                ' The transaction opens before any read, so the UPDLOCK taken by FncLockMyRec is
                ' held until commit or rollback.
                If DataAccess.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo BeginTran_ERR
                End If
                'このメソッド内でコミット・ロールバックを行う
                IntOwnCommitFl = True
            End If


            '対象データのロック
            RtnCode = FncLockMyRec(PI_Struct.CD, PO_ErrMsg, PI_Struct.CNTER)
            ' Only the lock step passes its code through. -100 means CNTER changed since the
            ' record was read, and -150 means the row is gone.
            If RtnCode <> Com01Def.Com01Err.Ok Then
                FncRet = RtnCode
                GoTo LockErr
            End If

            '更新前の履歴作成
            RtnCode = FncInsertRireki(PI_Struct.CD, _
                                      defLogFl.UpdBefore, _
                                      PI_Struct.CNTER + 1, _
                                      PO_ErrMsg)
            ' The UpdBefore log has to be written while the stored row still holds its old values,
            ' so it precedes FncUpdateMyMaster.
            If RtnCode < 0 Then
                GoTo InsertRirekiErr
            End If

            '支払先の項目セット
            RtnCode = FncSetFromSihsk(PI_Struct, PO_ErrMsg)
            ' For a row that is not Oya, the SIME_*, KAISYU_* and related fields are replaced from
            ' the SIHSK_CD row before the UPDATE. Values the caller put in those fields are not
            ' saved.
            If RtnCode < 0 Then
                GoTo UpdateMyMstErr
            End If

            '更新
            RtnCode = FncUpdateMyMaster(PI_Struct, PO_ErrMsg)
            If RtnCode < 0 Then
                GoTo UpdateMyMstErr
            End If

            '子仕入先へ支払先項目を複写
            RtnCode = FncCopyToSirsk(PI_Struct, PO_ErrMsg)
            ' Unless OYA_FL is 0, every other row whose SIHSK_CD is this code receives the values
            ' just saved.
            If RtnCode < 0 Then
                GoTo UpdateMyMstErr
            End If

            '親支払先の場合
            If PI_Struct.OYA_FL = genmOyaFl.Oya Then
                '支払先残高マスタの更新（追加）
                RtnCode = FncInsertZan(PI_Struct.SIHSK_CD, False, PO_ErrMsg)
                ' False keeps an existing M64_SIHSK_ZAN row untouched and creates one only when it
                ' is missing, for example when a row has just become Oya.
                If RtnCode < 0 Then
                    GoTo InsertZanErr
                End If
            End If

            '更新後の履歴作成
            RtnCode = FncInsertRireki(PI_Struct.CD, _
                                      defLogFl.UpdAfter, _
                                      PI_Struct.CNTER + 1, _
                                      PO_ErrMsg)
            ' The UpdAfter log copies the updated row, whose CNTER now equals the NEW_CNTER
            ' written to both log rows.
            If RtnCode < 0 Then
                GoTo InsertRirekiErr
            End If
            'ここまで成功していればエラーではない

            'このメソッド内でコミットする場合
            If PI_CanCommit = True Then
                DataAccess.Commit()
                IntOwnCommitFl = False
            End If

            '正常終了
            FncRet = COM01Def.Com01Err.Ok

BeginTran_ERR:
LockErr:
UpdateMyMstErr:
InsertZanErr:
InsertRirekiErr:

        Catch ex As System.Exception
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ToString()
        Finally
            'トランザクション開始している場合
            If FncRet <> COM01Def.Com01Err.Ok And _
               PI_CanCommit = True And _
               IntOwnCommitFl = True Then

                DataAccess.RollBack()
                IntOwnCommitFl = False
            End If
        End Try

        Return FncRet

    End Function

    ''' <summary>
    ''' 仕入先マスタのデータ更新用のSQLを実行
    ''' </summary>
    ''' <param name="PI_Struct">更新するデータを含む構造体</param>
    ''' <param name="PO_ErrMsg">エラーメセージ取得用</param>
    ''' <returns>0:正常終了　1以上:警告　0未満:エラー終了(エラーコード)</returns>
    ''' <remarks></remarks>
    Public Function FncUpdateMyMaster(ByRef PI_Struct As gtypSirsk, _
                                      ByRef PO_ErrMsg As String) As Integer
        ' Overwrites the stored row for PI_Struct.CD with every editable field and adds 1 to
        ' CNTER. Returns 0, -115 on a lock error, or -255 when the UPDATE fails or changes no row.
        ' It takes no lock and does not compare CNTER itself; FncUpdate does that beforehand.
        Dim RtnCode As Com01Def.Com01Err

        Dim FncRet As Integer = -255

        Dim Sql As New StringBuilder()
        Dim UpdateCnt As Integer
        Try
            PO_ErrMsg = ""

            Sql.Length = 0
            Sql.AppendLine("UPDATE M42_SIRSK SET ")
            Sql.AppendLine(" SIRSK_KM = N'" & SqlStr(PI_Struct.KM) & "', ")
            Sql.AppendLine(" SIRSK_NM1 = N'" & SqlStr(PI_Struct.NM1) & "', ")
            Sql.AppendLine(" SIRSK_NM2 = N'" & SqlStr(PI_Struct.NM2) & "', ")
            Sql.AppendLine(" KEISYO_NM = N'" & SqlStr(PI_Struct.KEISYO_NM) & "', ")
            Sql.AppendLine(" SIRSK_RM = N'" & SqlStr(PI_Struct.RM) & "', ")
            Sql.AppendLine(" YAYOI_HJO = N'" & SqlStr(PI_Struct.YAYOI_HJO) & "', ")
            Sql.AppendLine(" BUGYO_TORISK = '" & SqlStr(PI_Struct.BUGYO_TORISK) & "', ")
            Sql.AppendLine(" DAIJIN_HJO = '" & SqlStr(PI_Struct.DAIJIN_HJO) & "', ")
            Sql.AppendLine(" TIKU_CD = '" & SqlStr(PI_Struct.TIKU_CD) & "', ")
            Sql.AppendLine(" POST_NO = N'" & SqlStr(PI_Struct.POST_NO) & "', ")
            Sql.AppendLine(" ADR1 = N'" & SqlStr(PI_Struct.ADR1) & "', ")
            Sql.AppendLine(" ADR2 = N'" & SqlStr(PI_Struct.ADR2) & "', ")
            Sql.AppendLine(" TELNO = N'" & SqlStr(PI_Struct.TELNO) & "', ")
            Sql.AppendLine(" FAXNO = N'" & SqlStr(PI_Struct.FAXNO) & "', ")
            Sql.AppendLine(" MAIL = N'" & SqlStr(PI_Struct.MAIL) & "', ")
            Sql.AppendLine(" URL = N'" & SqlStr(PI_Struct.URL) & "', ")

            Sql.AppendLine(" SIME_TYPE = " & PI_Struct.SIME_TYPE & ", ")
            Sql.AppendLine(" KAISYU_CD_TUDO = '" & SqlStr(PI_Struct.KAISYU_CD_TUDO) & "', ")
            Sql.AppendLine(" SIME_YMD1 = " & PI_Struct.SIME_YMD1 & ", ")
            Sql.AppendLine(" KAISYU_CD1 = '" & SqlStr(PI_Struct.KAISYU_CD1) & "', ")
            Sql.AppendLine(" SIME_YMD2 = " & PI_Struct.SIME_YMD2 & ", ")
            Sql.AppendLine(" KAISYU_CD2 = '" & SqlStr(PI_Struct.KAISYU_CD2) & "', ")
            Sql.AppendLine(" SIME_YMD3 = " & PI_Struct.SIME_YMD3 & ", ")
            Sql.AppendLine(" KAISYU_CD3 = '" & SqlStr(PI_Struct.KAISYU_CD3) & "', ")
            Sql.AppendLine(" GENKAKE_FL = " & PI_Struct.GENKAKE_FL & ", ")
            Sql.AppendLine(" TESUURYO_FL = " & PI_Struct.TESUURYO_FL & ", ")
            Sql.AppendLine(" TEGATA_SITE = " & PI_Struct.TEGATA_SITE & ", ")
            Sql.AppendLine(" KAKOU_PRN_FL = " & PI_Struct.KAKOU_PRN_FL & ", ")
            Sql.AppendLine(" CHU_PRN_FL = " & PI_Struct.CHU_PRN_FL & ", ")
            Sql.AppendLine(" SOKUDEN_FL = " & PI_Struct.SOKUDEN_FL & ", ")
            Sql.AppendLine(" SIRSK_SYUBETU = " & PI_Struct.SIRSK_SYUBETU & ", ")

            Sql.AppendLine(" SIRSK_KBN1 = '" & SqlStr(PI_Struct.SIRSK_KBN1) & "', ")
            Sql.AppendLine(" SIRSK_KBN2 = '" & SqlStr(PI_Struct.SIRSK_KBN2) & "', ")
            Sql.AppendLine(" SIRSK_KBN3 = '" & SqlStr(PI_Struct.SIRSK_KBN3) & "', ")
            Sql.AppendLine(" SIRSK_KBN4 = '" & SqlStr(PI_Struct.SIRSK_KBN4) & "', ")
            Sql.AppendLine(" SIRSK_KBN5 = '" & SqlStr(PI_Struct.SIRSK_KBN5) & "', ")
            Sql.AppendLine(" KNG_HSU_FL = " & PI_Struct.KNG_HSU_FL & ", ")

            Sql.AppendLine(" JIGYOU_CD = '" & SqlStr(PI_Struct.JIGYOU_CD) & "', ")
            Sql.AppendLine(" EIG_TNT_CD = '" & SqlStr(PI_Struct.EIG_TNT_CD) & "', ")
            Sql.AppendLine(" SIRSK_BNR_CD = '" & SqlStr(PI_Struct.SIRSK_BNR_CD) & "', ")

            Sql.AppendLine(" OYA_FL = " & PI_Struct.OYA_FL & ", ")

            Sql.AppendLine(" SIHSK_CD = '" & SqlStr(PI_Struct.SIHSK_CD) & "', ")
            Sql.AppendLine(" TKA_SYURUI = " & PI_Struct.TKA_SYURUI & ", ")
            Sql.AppendLine(" TKA_KAKE_RATE = " & PI_Struct.TKA_KAKE_RATE & ", ")
            Sql.AppendLine(" TAX_PROC_FL = " & PI_Struct.TAX_PROC_FL & ", ")
            Sql.AppendLine(" TAX_HSU_FL = " & PI_Struct.TAX_HSU_FL & ", ")
            Sql.AppendLine(" KOZA_CD = '" & SqlStr(PI_Struct.KOZA_CD) & "', ")
            Sql.AppendLine(" SOUSAI_TOKSK_CD = '" & SqlStr(PI_Struct.SOUSAI_TOKSK_CD) & "', ")
            Sql.AppendLine(" BIKOU = N'" & SqlStr(PI_Struct.BIKOU) & "', ")
            Sql.AppendLine(" BIKOU2 = N'" & SqlStr(PI_Struct.BIKOU2) & "', ")
            Sql.AppendLine(" BIKOU3 = N'" & SqlStr(PI_Struct.BIKOU3) & "', ")
            Sql.AppendLine(" SIYO_KBN = " & PI_Struct.SIYO_KBN & ", ")
            Sql.AppendLine(" FB_FL = " & PI_Struct.FB_FL & ", ")
            Sql.AppendLine(" FB_BANK_CD = '" & SqlStr(PI_Struct.FB_BANK_CD) & "', ")
            Sql.AppendLine(" FB_BANK_NM = N'" & SqlStr(PI_Struct.FB_BANK_NM) & "', ")
            Sql.AppendLine(" FB_BANK_KN = '" & SqlStr(PI_Struct.FB_BANK_KN) & "', ")
            Sql.AppendLine(" FB_SITEN_CD = '" & SqlStr(PI_Struct.FB_SITEN_CD) & "', ")
            Sql.AppendLine(" FB_SITEN_NM = N'" & SqlStr(PI_Struct.FB_SITEN_NM) & "', ")
            Sql.AppendLine(" FB_SITEN_KN = '" & SqlStr(PI_Struct.FB_SITEN_KN) & "', ")
            Sql.AppendLine(" FB_KOZA_NO = '" & SqlStr(PI_Struct.FB_KOZA_NO) & "', ")
            Sql.AppendLine(" FB_KOZA_SYU = " & PI_Struct.FB_KOZA_SYU & ", ")
            Sql.AppendLine(" FB_KOZA_KN = '" & SqlStr(PI_Struct.FB_KOZA_KN) & "', ")
            Sql.AppendLine(" FB_TAKO_FL = " & PI_Struct.FB_TAKO_FL & ", ")
            Sql.AppendLine(" FB_TESURYO_FL = " & PI_Struct.FB_TESURYO_FL & ", ")
            Sql.AppendLine(" FB_TESURYO = '" & PI_Struct.FB_TESURYO & "', ")
            Sql.AppendLine(" FB_FURI_HOU_FL = " & PI_Struct.FB_FURI_HOU_FL & ", ")

            ' MNT_YMD is the only timestamp this UPDATE writes. A given value is kept, and an
            ' empty one takes server time.
            If PI_Struct.MNT_YMD <> "" Then
                Sql.AppendLine(" MNT_YMD = '" & SqlStr(PI_Struct.MNT_YMD) & "', ")
            Else
                Sql.AppendLine(" MNT_YMD = '" & FK01.gcnnMain.GetSvrTime(False) & "',")
            End If

            ' INPMAN comes from the structure, whereas the M64_SIHSK_ZAN writers use
            ' FK01.gstrInpMan.
            Sql.AppendLine(" INPMAN = '" & SqlStr(PI_Struct.INPMAN) & "', ")
            ' Incremented in SQL, so the new value is the stored one plus 1 regardless of
            ' PI_Struct.CNTER. A stored 4 becomes 5.
            Sql.AppendLine(" CNTER = (CNTER + 1) ")
            Sql.AppendLine("WHERE ")
            Sql.AppendLine(" SIRSK_CD = '" & SqlStr(PI_Struct.CD) & "' AND ")
            Sql.AppendLine(" KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            RtnCode = DataAccess.RunSql(Sql.ToString(), UpdateCnt)

            Select Case RtnCode
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(仕入先マスタ　仕入先コード[" & PI_Struct.CD & "])"
                    FncRet = -115
                    GoTo UPDATE_ERR

                Case Com01Def.Com01Err.Ok
                    'ok

                Case Else
                    PO_ErrMsg = "仕入先マスタの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(仕入先マスタ　仕入先コード[" & PI_Struct.CD & "])"
                    GoTo UPDATE_ERR

            End Select

            ' Exactly one row must change. 0 means the code no longer exists for this company.
            If UpdateCnt <> 1 Then
                PO_ErrMsg = "更新データがありませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(仕入先マスタ　仕入先コード[" & PI_Struct.CD & "])"
                GoTo UPDATE_ERR
            End If

            FncRet = COM01Def.Com01Err.Ok
UPDATE_ERR:
            Return FncRet

        Catch ex As System.Exception
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ReflectedType.ToString() + vbCrLf & MethodName.GetMethod().Name
        End Try
        Return FncRet
    End Function

    ''' <summary>
    ''' 指定仕入先の削除処理
    ''' </summary>
    ''' <param name="PI_Cd">削除対象の仕入先コード</param>
    ''' <param name="PI_CanCommit">このメソッド内でコミットできるかの指定（true:できる　false:できない）</param>
    ''' <param name="PO_ErrMsg">エラーメセージ取得用</param>
    ''' <returns>0:正常終了　1以上:警告　0未満:エラー終了(エラーコード)</returns>
    ''' <remarks></remarks>
    Public Function FncDelete(ByVal PI_Cd As String, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer

        ' Deletes the row for PI_Cd, then rows keyed by it in other tables. Returns 0, or -105
        ' while it is still referenced. Other results are FncLockMyRec's -150 or -255, -115 on a
        ' lock error in the DELETE, and -255 otherwise.
        Dim IntOwnCommitFl As Boolean = False
        Dim RtnCode As Com01Def.Com01Err
        Dim Sql As String
        Dim IntRtnCode As Integer

        Dim FncRet As Integer = -255
        Try
            PO_ErrMsg = ""

            '指定仕入先の全ての関連データが未使用であることをチェック
            'ヒットがあった場合はここで抜ける
            '使用区分(SIYO_KBN)が停止の分も含まれる点に注意
            IntRtnCode = FncDeleteCheck(PI_Cd, PO_ErrMsg)
            ' The usage check runs before the transaction and without locks on the other tables.
            ' Any hit returns 15, with the table named in PO_ErrMsg.
            If IntRtnCode < 0 Then
                GoTo DeleteCheck_ERR
            End If

            ' 15 from FncDeleteCheck is mapped to -105 so the caller sees a negative, blocking
            ' result. The reason is already in PO_ErrMsg.
            If IntRtnCode = 15 Then
                FncRet = -105
                GoTo DeleteCheck_ERR
            End If


            'コミット可で呼ばれた場合はトランザクション開始
            If PI_CanCommit = True Then

                RtnCode = DataAccess.BeginTrans
                If RtnCode <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo BeginTran_ERR
                End If
                'このメソッド内でコミット・ロールバックを行う
                IntOwnCommitFl = True
            End If

            '対象データのロック（存在チェックも兼ねている）
            '他テーブルのデータは排他の必要がない
            '　　⇒　他テーブルでのデータチェックを行っているため
            '　　　　ここでの排他の必要はないと考えられる
            RtnCode = FncLockMyRec(PI_Cd, PO_ErrMsg)
            ' No CNTER is passed, so a row changed by another process since it was shown is still
            ' deleted. -150 comes back if it is already gone.
            If RtnCode <> Com01Def.Com01Err.Ok Then
                FncRet = RtnCode
                GoTo DeleteLock_ERR
            End If

            '更新履歴作成
            RtnCode = FncInsertRireki(PI_Cd, defLogFl.Del, -1, PO_ErrMsg)
            ' The Del log copies the row as it stands, keeping its own CNTER and using server time
            ' for MNT_YMD, so it has to run before the DELETE.
            If RtnCode < 0 Then
                GoTo InsertRireki_ERR
            End If

            '対象データの削除
            Sql = ""
            Sql = "DELETE FROM M42_SIRSK "
            Sql = Sql & "WHERE "
            Sql = Sql & " SIRSK_CD = '" & SqlStr(PI_Cd) & "' AND "
            Sql = Sql & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' IntRtnCode is reused for the affected-row count and not checked. The lock above
            ' already showed that the row existed.
            RtnCode = DataAccess.RunSql(Sql, IntRtnCode)

            Select Case RtnCode
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(仕入先マスタ　仕入先コード[" & PI_Cd & "])"
                    FncRet = -115
                    GoTo DeleteMstErr

                Case Com01Def.Com01Err.Ok
                    'ok

                Case Else
                    PO_ErrMsg = "仕入先マスタの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(仕入先マスタ　仕入先コード[" & PI_Cd & "])"
                    GoTo DeleteMstErr

            End Select

            '関連する他テーブルデータの削除
            IntRtnCode = FncDeleteOtherMst(PI_Cd, PO_ErrMsg)
            ' Runs after the main DELETE in the same transaction. When this call owns the
            ' transaction, a failure here rolls back both.
            If IntRtnCode < 0 Then
                GoTo DeleteOtherTableDataError
            End If


            'このメソッド内でコミットする場合
            If PI_CanCommit = True Then
                DataAccess.Commit()
                IntOwnCommitFl = False
            End If

            FncRet = COM01Def.Com01Err.Ok

DeleteCheck_ERR:
BeginTran_ERR:
DeleteLock_ERR:
DeleteMstErr:
InsertRireki_ERR:
DeleteOtherTableDataError:

        Catch ex As System.Exception
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ToString()
        Finally
            'トランザクション開始している場合
            If FncRet <> COM01Def.Com01Err.Ok And _
               PI_CanCommit = True And _
               IntOwnCommitFl = True Then

                DataAccess.RollBack()
                IntOwnCommitFl = False
            End If
        End Try

        Return FncRet

    End Function

    ''' <summary>
    ''' 指定された支払先コードのマスタの値を自己の属性にデータ複写
    ''' </summary>
    ''' <param name="PI_Struct">セット対象の構造体</param>
    ''' <param name="PO_ErrMsg">エラーメセージ取得用</param>
    ''' <returns>0:正常終了　1以上:警告　0未満:エラー終了(エラーコード)</returns>
    ''' <remarks></remarks>
    Private Function FncSetFromSihsk(ByRef PI_Struct As gtypSirsk, _
                                     ByRef PO_ErrMsg As String) As Integer

        'リターンコード初期化
        Dim FncRet As Integer = -255


        ' For a row that is not Oya, loads the SIHSK_CD row through GetOneSirsk. It copies
        ' SIME_TYPE, the SIME_YMD and KAISYU codes, YAYOI_HJO, BUGYO_TORISK, DAIJIN_HJO and
        ' SIRSK_SYUBETU into PI_Struct and clears SOUSAI_TOKSK_CD. Oya rows are left untouched.
        ' Returns 0 or -255.
        Try
            PO_ErrMsg = ""

            '親支払先の場合はセットしない
            If PI_Struct.OYA_FL = genmOyaFl.Oya Then
                FncRet = Com01Def.Com01Err.Ok
                GoTo SET_Exit
            End If

            '支払先の更新情報から値をセット
            If GetOneSirsk(PI_Struct.SIHSK_CD, PO_ErrMsg) <> Com01Def.Com01Err.Ok Then
                ' Any non-zero result is treated as failure, including 15 when the named code does
                ' not exist.
                PO_ErrMsg = "支払先の取得に失敗しました"
                GoTo SET_Exit
            End If

            ' m_myData here is the row GetOneSirsk just loaded for SIHSK_CD, not the caller's
            ' record. If row B names A, and A has SIME_TYPE Syu and SIME_YMD1 95, B is saved with
            ' Syu and 95 whatever the caller set.
            PI_Struct.SIME_TYPE = m_myData.SIME_TYPE
            PI_Struct.KAISYU_CD_TUDO = m_myData.KAISYU_CD_TUDO
            PI_Struct.KAISYU_NM_TUDO = m_myData.KAISYU_NM_TUDO
            PI_Struct.SIME_YMD1 = m_myData.SIME_YMD1
            PI_Struct.KAISYU_CD1 = m_myData.KAISYU_CD1
            PI_Struct.SIME_YMD2 = m_myData.SIME_YMD2
            PI_Struct.KAISYU_CD2 = m_myData.KAISYU_CD2
            PI_Struct.SIME_YMD3 = m_myData.SIME_YMD3
            PI_Struct.KAISYU_CD3 = m_myData.KAISYU_CD3
            PI_Struct.YAYOI_HJO = m_myData.YAYOI_HJO
            PI_Struct.BUGYO_TORISK = m_myData.BUGYO_TORISK
            PI_Struct.DAIJIN_HJO = m_myData.DAIJIN_HJO
            PI_Struct.SIRSK_SYUBETU = m_myData.SIRSK_SYUBETU

            ' Always cleared for rows that are not Oya, so only Oya rows keep a SOUSAI_TOKSK_CD.
            PI_Struct.SOUSAI_TOKSK_CD = ""

            FncRet = Com01Def.Com01Err.Ok
SET_Exit:

        Catch ex As System.Exception
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ReflectedType.ToString() + vbCrLf & MethodName.GetMethod().Name
        End Try
        Return FncRet

    End Function

    ''' <summary>
    ''' 支払先の更新の際、その支払先を指定している仕入先の関連項目を更新する
    ''' </summary>
    ''' <param name="PI_Struct"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncCopyToSirsk(ByRef PI_Struct As gtypSirsk, _
                                    ByRef PO_ErrMsg As String) As Integer

        ' Pushes an Oya row's SIME_* and KAISYU codes, YAYOI_HJO, BUGYO_TORISK, DAIJIN_HJO and
        ' SIRSK_SYUBETU to every other row whose SIHSK_CD is PI_Struct.CD, after locking those
        ' rows. Returns 0 when there is nothing to copy, -115 on a lock error in the UPDATE, or
        ' -255 on other failures.
        Dim RtnCode As Com01Def.Com01Err
        Dim UpdCnt As Integer
        Dim Sql As String
        Dim LockRet As Integer

        'リターンコード初期化
        Dim FncRet As Integer = -255
        Try
            PO_ErrMsg = ""

            '親支払先でない場合は何もせず終了
            If PI_Struct.OYA_FL = 0 Then
                ' OYA_FL 0 ends here with success and no database access.
                FncRet = Com01Def.Com01Err.Ok
                GoTo COPY_END
            End If

            'この支払先を指定している仕入先をロック
            LockRet = FncLockChildRec(PI_Struct.SIHSK_CD, PO_ErrMsg)
            ' 15 from FncLockChildRec means no other row names this one, which is treated as
            ' success.
            If LockRet = 15 Then
                FncRet = Com01Def.Com01Err.Ok
                GoTo COPY_END
            End If

            ' Any other non-zero lock result leaves FncRet at -255.
            If LockRet <> 0 Then
                GoTo COPY_END
            End If

            '関連項目の複写
            Sql = ""
            ' The columns copied are the ones FncSetFromSihsk pulls in, minus KAISYU_NM_TUDO,
            ' which is not a stored column here. Rows therefore match whether the Oya row or the
            ' other row is saved last.
            Sql = "UPDATE M42_SIRSK SET "
            Sql = Sql & " SIME_TYPE = " & PI_Struct.SIME_TYPE & ", "
            Sql = Sql & " KAISYU_CD_TUDO = '" & SqlStr(PI_Struct.KAISYU_CD_TUDO) & "', "
            Sql = Sql & " SIME_YMD1 = " & PI_Struct.SIME_YMD1 & ", "
            Sql = Sql & " KAISYU_CD1 = '" & SqlStr(PI_Struct.KAISYU_CD1) & "', "
            Sql = Sql & " SIME_YMD2 = " & PI_Struct.SIME_YMD2 & ", "
            Sql = Sql & " KAISYU_CD2 = '" & SqlStr(PI_Struct.KAISYU_CD2) & "', "
            Sql = Sql & " SIME_YMD3 = " & PI_Struct.SIME_YMD3 & ", "
            Sql = Sql & " KAISYU_CD3 = '" & SqlStr(PI_Struct.KAISYU_CD3) & "', "

            Sql = Sql & " YAYOI_HJO = '" & SqlStr(PI_Struct.YAYOI_HJO) & "', "
            Sql = Sql & " BUGYO_TORISK = '" & SqlStr(PI_Struct.BUGYO_TORISK) & "', "
            Sql = Sql & " DAIJIN_HJO = '" & SqlStr(PI_Struct.DAIJIN_HJO) & "', "
            Sql = Sql & " SIRSK_SYUBETU = '" & PI_Struct.SIRSK_SYUBETU & "' "
            Sql = Sql & "WHERE "
            ' Excluding the Oya row's own code keeps it out of this update.
            Sql = Sql & " SIRSK_CD <> '" & SqlStr(PI_Struct.CD) & "' AND "
            Sql = Sql & " SIHSK_CD = '" & SqlStr(PI_Struct.CD) & "' AND "
            Sql = Sql & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' UpdCnt is not checked, so updating zero rows is still success.
            RtnCode = DataAccess.RunSql(Sql, UpdCnt)

            Select Case RtnCode
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(支払先項目コピー　支払先コード[" & PI_Struct.SIHSK_CD & "])"
                    FncRet = -115
                    GoTo COPY_END

                Case Com01Def.Com01Err.Ok
                    'ok

                Case Else
                    PO_ErrMsg = "仕入先マスタの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(支払先項目コピー　支払先コード[" & PI_Struct.SIHSK_CD & "])"
                    GoTo COPY_END

            End Select

            FncRet = COM01Def.Com01Err.Ok

COPY_END:
        Catch ex As System.Exception
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ReflectedType.ToString() + vbCrLf & MethodName.GetMethod().Name
        End Try
        Return FncRet

    End Function

    ''' <summary>
    ''' 仕入先マスタデータのロック用 コード主キー
    ''' </summary>
    ''' <param name="PI_Cd">ロック対象の仕入先コード</param>
    ''' <param name="PO_ErrMsg">エラーメセージ取得用</param>
    ''' <param name="PI_OldCnter">画面表示時のカウンタ（ロック時のカウンタがこれと異なっていたらエラーとする）
    ''' カウンタのチェックをしない場合はこの値を-1とする</param>
    ''' <returns>0:正常終了　1以上:警告　0未満:エラー終了(エラーコード)</returns>
    ''' <remarks></remarks>
    Public Function FncLockMyRec(ByVal PI_Cd As String, _
                                 ByRef PO_ErrMsg As String, _
                                 Optional ByVal PI_OldCnter As Integer = -1) As Integer

        ' Reads CNTER with UPDLOCK so the row stays locked for the rest of the caller's
        ' transaction. Returns 0, or -100 when PI_OldCnter differs from the stored CNTER. Returns
        ' -150 when the row does not exist, and -255 for a lock error, any other failure or an
        ' exception.
        Dim RtnCode As Com01Def.Com01Err
        Dim Sql As String
        Dim myDs As DataSet = Nothing
        'リターンコード初期化
        Dim FncRet As Integer = -255
        Try
            PO_ErrMsg = ""

            Sql = ""
            Sql = "SELECT CNTER FROM M42_SIRSK WITH (UPDLOCK) "
            Sql = Sql & "WHERE "
            Sql = Sql & " SIRSK_CD = '" & SqlStr(PI_Cd) & "' AND "
            Sql = Sql & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            myDs = New DataSet
            RtnCode = DataAccess.ExecuteAdapter(Sql, myDs, "")

            Select Case RtnCode
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                    PO_ErrMsg = PO_ErrMsg & "(仕入先マスタ　仕入先コード[" & PI_Cd & "])"
                    GoTo LockMyRec_End

                Case Com01Def.Com01Err.Ok
                    ' -1 skips the version check. Otherwise the stored value must match exactly,
                    ' so stored 5 against 4 gives -100.
                    If PI_OldCnter = -1 Then
                        'チェックしない指定
                    ElseIf CInt(myDs.Tables(0).Rows(0).Item("CNTER")) <> PI_OldCnter Then
                        '他から更新がかかっている
                        PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                        PO_ErrMsg = PO_ErrMsg & "(仕入先マスタ　仕入先コード[" & PI_Cd & "])"
                        FncRet = -100
                        GoTo LockMyRec_End
                    End If

                ' No row is read as a delete by another process.
                Case Com01Def.Com01Err.Inv
                    '他から削除がかかっている
                    PO_ErrMsg = "他の端末または他の処理により削除されています。"
                    PO_ErrMsg = PO_ErrMsg & "(仕入先マスタ　仕入先コード[" & PI_Cd & "])"
                    FncRet = -150
                    GoTo LockMyRec_End

                Case Else
                    PO_ErrMsg = "ロックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(仕入先マスタ　仕入先コード[" & PI_Cd & "])"
                    GoTo LockMyRec_End

            End Select

            myDs.Dispose()
            myDs = Nothing
            FncRet = Com01Def.Com01Err.Ok

LockMyRec_End:
        Catch ex As System.Exception
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ReflectedType.ToString() + vbCrLf & MethodName.GetMethod().Name
        Finally
            Try
                If Not myDs Is Nothing Then myDs.Dispose()
            Catch ex As Exception

            End Try
        End Try
        Return FncRet
    End Function

    ''' <summary>
    ''' 指定支払先を支払先としている他の仕入先レコードのロック
    ''' </summary>
    ''' <param name="PI_SihskCd">支払先コード</param>
    ''' <param name="PO_ErrMsg">エラーメセージ取得用</param>
    ''' <returns>0:正常終了　15:対象なし　0未満:エラー終了(エラーコード)</returns>
    ''' <remarks></remarks>
    Public Function FncLockChildRec(ByVal PI_SihskCd As String, _
                                    ByRef PO_ErrMsg As String) As Integer

        ' Locks every other row whose SIHSK_CD is PI_SihskCd. Returns 0, 15 when there are none,
        ' or -255 for a lock error, any other failure or an exception.
        Dim RtnCode As Com01Def.Com01Err
        Dim Sql As String
        Dim myDs As DataSet = Nothing

        'リターンコード初期化
        Dim FncRet As Integer = -255
        Try
            PO_ErrMsg = ""
            ' Trimmed first, so trailing spaces in the passed code do not affect the lookup or the
            ' messages.
            PI_SihskCd = PI_SihskCd.Trim()

            Sql = ""
            Sql = "SELECT CNTER FROM M42_SIRSK WITH (UPDLOCK) "
            Sql = Sql & "WHERE "
            Sql = Sql & " SIHSK_CD = '" & SqlStr(PI_SihskCd) & "' AND "
            ' The row whose own code equals PI_SihskCd is excluded, so an Oya row naming itself is
            ' not counted.
            Sql = Sql & " SIRSK_CD <> '" & SqlStr(PI_SihskCd) & "' AND "
            Sql = Sql & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            myDs = New DataSet
            RtnCode = DataAccess.ExecuteAdapter(Sql, myDs, "")

            Select Case RtnCode
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                    PO_ErrMsg = PO_ErrMsg & "(仕入先マスタ　支払先コード[" & PI_SihskCd & "])"
                    GoTo LockMyRec_End

                Case Com01Def.Com01Err.Ok

                ' No such rows means nothing to lock. FncCopyToSirsk turns this 15 into success.
                Case Com01Def.Com01Err.Inv
                    'データなしは抜ける
                    FncRet = 15
                    GoTo LockMyRec_End

                Case Else
                    PO_ErrMsg = "仕入先マスタのロックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(仕入先マスタ　支払先コード[" & PI_SihskCd & "])"
                    GoTo LockMyRec_End

            End Select

            myDs.Dispose()
            myDs = Nothing
            FncRet = Com01Def.Com01Err.Ok

LockMyRec_End:
        Catch ex As System.Exception
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ReflectedType.ToString() + vbCrLf & MethodName.GetMethod().Name
        Finally
            Try
                If Not myDs Is Nothing Then myDs.Dispose()
            Catch ex As Exception

            End Try
        End Try
        Return FncRet
    End Function

    ''' <summary>
    ''' 削除対象の仕入先が削除可能かをチェックする
    ''' </summary>
    ''' <param name="PI_DelCd">削除対象の仕入先コード</param>
    ''' <param name="PO_ErrMsg">エラーメセージ取得用</param>
    ''' <returns>0:削除可能（ヒットなし）　0以外：削除不能（ヒットあり）または処理エラー </returns>
    ''' <remarks></remarks>
    Public Function FncDeleteCheck(ByVal PI_DelCd As String, _
                                   ByRef PO_ErrMsg As String) As Integer

        ' Runs one SELECT per case below and stops at the first hit or error. Where a table holds
        ' both columns, the code is looked up under SIRSK_CD and SIHSK_CD separately.
        Dim RtnCode As Com01Def.Com01Err
        Dim Sql As String
        Dim myDs As DataSet = Nothing
        Dim counter As Integer
        Dim TableNm As String
        Dim TableNm_Jp As String
        Dim KeyNm As String

        'リターンコード初期化
        Dim FncRet As Integer = -255
        Try
            ' Returns 0 only when the code appears in none of the fifteen usages below and no
            ' other supplier names it as payee. A hit returns 15 and a failed query -255, with the
            ' reason in PO_ErrMsg.
            PO_ErrMsg = ""

            TableNm = ""
            TableNm_Jp = ""

            ' counter selects the table and key column. The loop ends after case 14, and Case Else
            ' would also leave it, so adding a table needs both a new Case and a higher bound.
            counter = 0
            Do
                Select Case counter

                    Case 0
                        KeyNm = "SIRSK_CD"
                        TableNm = "M34_CHOKUSOSAKI"
                        TableNm_Jp = "直送先マスタ"
                    Case 1
                        KeyNm = "SOUSAI_SIRSK_CD"
                        TableNm = "M32_TOKSK"
                        TableNm_Jp = "得意先マスタ"
                    Case 2
                        KeyNm = "SIRSK_CD"
                        TableNm = "M52_HIN"
                        TableNm_Jp = "商品マスタ"
                    Case 3
                        KeyNm = "SIRSK_CD"
                        TableNm = "D07_JYU_BD"
                        TableNm_Jp = "受注データ"
                    Case 4
                        KeyNm = "SIRSK_CD"
                        TableNm = "D12_URI_BD"
                        TableNm_Jp = "売上データ"
                    Case 5
                        KeyNm = "SIRSK_CD"
                        TableNm = "D21_HTU_HD"
                        TableNm_Jp = "発注データ"
                    Case 6
                        KeyNm = "SIHSK_CD"
                        TableNm = "D21_HTU_HD"
                        TableNm_Jp = "発注データ"
                    Case 7
                        KeyNm = "SIRSK_CD"
                        TableNm = "D31_SIR_HD"
                        TableNm_Jp = "仕入データ"
                    Case 8
                        KeyNm = "SIHSK_CD"
                        TableNm = "D31_SIR_HD"
                        TableNm_Jp = "仕入データ"
                    Case 9
                        KeyNm = "SIRSK_CD"
                        TableNm = "D81_SHA_HD"
                        TableNm_Jp = "支払データ"
                    Case 10
                        KeyNm = "SIHSK_CD"
                        TableNm = "D81_SHA_HD"
                        TableNm_Jp = "支払データ"
                    Case 11
                        KeyNm = "SIRSK_CD"
                        TableNm = "D02_MIT_BD"
                        TableNm_Jp = "見積データ"
                    Case 12
                        KeyNm = "SIRSK_CD"
                        TableNm = "D62_PRD_BD"
                        TableNm_Jp = "生産データ"
                    Case 13
                        KeyNm = "SIRSK_CD"
                        TableNm = "D65_KAKOU_HD"
                        TableNm_Jp = "加工データ"
                    Case 14
                        KeyNm = "SIRSK_CD"
                        TableNm = "D72_NYUKN_BD"
                        TableNm_Jp = "入金データ"

                    Case Else
                        Exit Do

                End Select

                Sql = ""
                Sql = "SELECT " & KeyNm & " FROM " & TableNm & " WHERE " & KeyNm & " = '" & SqlStr(PI_DelCd) & "' "
                Sql = Sql & " AND KAISYA_CD = '" & FK01.gstrKaiCd & "' "
                myDs = New DataSet
                RtnCode = DataAccess.ExecuteAdapter(Sql, myDs, "")

                ' Any row means the code is in use. Only the first table hit is named.
                If RtnCode = Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "この仕入先は" & TableNm_Jp & "で使用されているため削除できません(仕入先コード[" & PI_DelCd & "])"
                    FncRet = 15
                    GoTo DeleteCheck_End
                End If

                ' A result other than Ok or Inv is a query failure and ends the check.
                If RtnCode <> Com01Def.Com01Err.Inv Then
                    PO_ErrMsg = TableNm_Jp & "での使用チェックに失敗しました(仕入先コード[" & PI_DelCd & "])"
                    GoTo DeleteCheck_End
                End If

                myDs.Dispose()

                counter = counter + 1

            Loop Until counter > 14

            Sql = ""
            ' A row naming PI_DelCd as its SIHSK_CD also blocks the delete, but the row itself is
            ' excluded, so an Oya row no other row names passes. The message quotes the first such
            ' row's code and NM1.
            Sql = "SELECT SIRSK_CD, SIRSK_NM1 FROM M42_SIRSK "
            Sql = Sql & " WHERE SIHSK_CD = '" & SqlStr(PI_DelCd) & "' AND SIRSK_CD <>  '" & SqlStr(PI_DelCd) & "'"
            Sql = Sql & " AND KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            myDs = New DataSet
            RtnCode = DataAccess.ExecuteAdapter(Sql, myDs, "")

            If RtnCode = Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "この仕入先は" & myDs.Tables(0).Rows(0).Item("SIRSK_CD") & " " & myDs.Tables(0).Rows(0).Item("SIRSK_NM1") & _
                            "で支払先に指定されているため削除できません(仕入先コード[" & PI_DelCd & "])"
                FncRet = 15
                GoTo DeleteCheck_End
            End If

            If RtnCode <> Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "支払先使用チェックに失敗しました(仕入先コード[" & PI_DelCd & "])"
                GoTo DeleteCheck_End
            End If

            myDs.Dispose()

            FncRet = Com01Def.Com01Err.Ok

DeleteCheck_End:
        Catch ex As System.Exception
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ReflectedType.ToString() + vbCrLf & MethodName.GetMethod().Name
        End Try
        Return FncRet
    End Function

    ''' <summary>
    ''' 引数の支払先仕入先コードを支払先に指定している使用中の仕入先が存在するか
    ''' </summary>
    ''' <param name="PI_SirskCd"></param>
    ''' <param name="PO_SiyoSirskCdRm"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FncCheckOyaSiyo(ByRef PI_SirskCd As String, _
                                    ByRef PO_SiyoSirskCdRm As String, _
                                    ByRef PO_ErrMsg As String) As Integer


        ' Reports whether any other row names PI_SirskCd in SIHSK_CD, whatever that row's
        ' SIYO_KBN. Returns 0 when none does, or -100 with the lowest such code as 'CD : RM' in
        ' PO_SiyoSirskCdRm. Returns -255 on failure.
        Dim RtnCode As Com01Def.Com01Err
        Dim Sql As String
        Dim myDs As DataSet = Nothing


        'リターンコード初期化
        Dim FncRet As Integer = -255
        Try
            PO_ErrMsg = ""

            Sql = ""
            Sql = Sql & "SELECT"
            Sql = Sql & " SIRSK_CD, SIRSK_RM "
            Sql = Sql & "FROM "
            Sql = Sql & " M42_SIRSK "
            Sql = Sql & "WHERE "
            Sql = Sql & " SIRSK_CD <> '" & SqlStr(PI_SirskCd) & "' AND "
            Sql = Sql & " SIHSK_CD = '" & SqlStr(PI_SirskCd) & "' AND "
            Sql = Sql & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            Sql = Sql & "ORDER BY SIRSK_CD "

            myDs = New DataSet
            RtnCode = DataAccess.ExecuteAdapter(Sql, myDs, "")

            Select Case RtnCode
                Case Com01Def.Com01Err.Ok
                    ' ORDER BY makes the reported row the lowest code. PO_SiyoSirskCdRm is left as
                    ' passed when nothing is found.
                    PO_SiyoSirskCdRm = myDs.Tables(0).Rows(0).Item("SIRSK_CD") & " : " & myDs.Tables(0).Rows(0).Item("SIRSK_RM")
                    FncRet = -100
                    GoTo FncCheckOyaSiyo_End

                Case Com01Def.Com01Err.Inv
                    'ヒットなしなので問題なし
                    FncRet = Com01Def.Com01Err.Ok
                    GoTo FncCheckOyaSiyo_End

                Case Else
                    PO_ErrMsg = PI_SirskCd & "を支払先に使用しているデータの取得に失敗しました"
                    GoTo FncCheckOyaSiyo_End

            End Select

FncCheckOyaSiyo_End:
        Catch ex As System.Exception
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ReflectedType.ToString() + vbCrLf & MethodName.GetMethod().Name
        Finally
            Try
                If Not myDs Is Nothing Then myDs.Dispose()
            Catch ex As Exception

            End Try
        End Try
        Return FncRet
    End Function

    ''' <summary>
    ''' 弥生補助入力値の対象外以外のコードを全取得し重複を指摘する
    ''' </summary>
    ''' <param name="PI_SirskCd">自身の仕入先コードを含めた更新でない場合は空文字でよい</param>
    ''' <param name="PI_Hjo">チェック値</param>
    ''' <param name="PO_SiyoSirskCdRm">仕入先コードおよび仕入先略名</param>
    ''' <param name="PO_ErrMsg">取得失敗時のエラーメッセージが入る</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FncCheckYayoiHjo(ByRef PI_SirskCd As String, _
                                     ByRef PI_Hjo As String, _
                                     ByRef PO_SiyoSirskCdRm As String, _
                                     ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 when PI_Hjo, trimmed, equals PI_SirskCd's stored YAYOI_HJO. It also returns 0
        ' when no other row with OYA_FL 1 and SIYO_KBN 1 holds the value. Returns -100 with the
        ' first clashing row as 'CD : RM' in PO_SiyoSirskCdRm, or -255 on failure.
        Dim RtnCode As Com01Def.Com01Err
        Dim Sql As String
        Dim myDs As DataSet = Nothing

        'リターンコード初期化
        Dim FncRet As Integer = -255
        Try
            PO_SiyoSirskCdRm = ""
            PO_ErrMsg = ""

            Sql = ""
            Sql = Sql & "SELECT YAYOI_HJO FROM M42_SIRSK WHERE "
            Sql = Sql & " SIRSK_CD = '" & SqlStr(PI_SirskCd) & "' AND "
            Sql = Sql & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            myDs = New DataSet
            RtnCode = DataAccess.ExecuteAdapter(Sql, myDs, "")

            Select Case RtnCode
                Case Com01Def.Com01Err.Ok
                    ' An unchanged value is accepted without the duplicate search, so an existing
                    ' clash is not reported again when only other fields are edited.
                    If PI_Hjo.Trim() = myDs.Tables(0).Rows(0).Item("YAYOI_HJO").ToString.Trim() Then
                        FncRet = 0
                        GoTo FncCheckYayoiHjo_End
                    End If

                ' A code not yet stored has no row here, so it always goes on to the duplicate
                ' search.
                Case Com01Def.Com01Err.Inv
                    'レコードが0件だった場合も以下のSQLで重複を検査する

                Case Else
                    PO_ErrMsg = "弥生補助の登録前の値取得に失敗しました"
                    GoTo FncCheckYayoiHjo_End

            End Select

            myDs.Dispose()

            Sql = ""
            Sql = Sql & "SELECT"
            Sql = Sql & " SIRSK_CD, SIRSK_RM "
            Sql = Sql & "FROM "
            Sql = Sql & " M42_SIRSK "
            Sql = Sql & "WHERE "
            Sql = Sql & " SIRSK_CD <> '" & SqlStr(PI_SirskCd) & "' AND "
            ' Only rows with OYA_FL 1 and SIYO_KBN 1 count, compared by plain SQL equality. An
            ' empty PI_Hjo collides with any such row whose YAYOI_HJO is empty. If A holds 'X'
            ' with OYA_FL 1 and SIYO_KBN 1, checking B with 'X' returns -100 and A's code and RM.
            Sql = Sql & " OYA_FL = 1 AND "
            Sql = Sql & " SIYO_KBN = 1 AND "
            Sql = Sql & " YAYOI_HJO = '" & SqlStr(PI_Hjo) & "' AND "
            Sql = Sql & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            Sql = Sql & "ORDER BY SIRSK_CD "

            myDs = New DataSet
            RtnCode = DataAccess.ExecuteAdapter(Sql, myDs, "")

            Select Case RtnCode
                Case Com01Def.Com01Err.Ok
                    PO_SiyoSirskCdRm = myDs.Tables(0).Rows(0).Item("SIRSK_CD") & " : " & myDs.Tables(0).Rows(0).Item("SIRSK_RM")
                    FncRet = -100
                    GoTo FncCheckYayoiHjo_End

                Case Com01Def.Com01Err.Inv
                    'ヒットなしなので問題なし
                    FncRet = Com01Def.Com01Err.Ok
                    GoTo FncCheckYayoiHjo_End

                Case Else
                    PO_ErrMsg = "弥生補助の重複データ取得に失敗しました"
                    GoTo FncCheckYayoiHjo_End

            End Select


FncCheckYayoiHjo_End:
        Catch ex As System.Exception
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ReflectedType.ToString() + vbCrLf & MethodName.GetMethod().Name
        Finally
            Try
                If Not myDs Is Nothing Then myDs.Dispose()
            Catch ex As Exception

            End Try
        End Try
        Return FncRet
    End Function

    ''' <summary>
    ''' 奉行取引先の入力値の対象外以外のコードを全取得し重複を指摘する
    ''' </summary>
    ''' <param name="PI_SirskCd">自身の仕入先コードを含めた更新でない場合は空文字でよい</param>
    ''' <param name="PI_Torisk">チェック値</param>
    ''' <param name="PO_SiyoSirskCdRm">仕入先コードおよび仕入先略名</param>
    ''' <param name="PO_ErrMsg">取得失敗時のエラーメッセージが入る</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FncCheckBugyoTorisk(ByRef PI_SirskCd As String, _
                                        ByRef PI_Torisk As String, _
                                        ByRef PO_SiyoSirskCdRm As String, _
                                        ByRef PO_ErrMsg As String) As Integer
        ' Same two-step check as FncCheckYayoiHjo, applied to BUGYO_TORISK. An unchanged stored
        ' value passes at once; otherwise any other row with OYA_FL 1 and SIYO_KBN 1 holding the
        ' value gives -100.
        Dim RtnCode As Com01Def.Com01Err
        Dim Sql As String
        Dim myDs As DataSet = Nothing

        'リターンコード初期化
        Dim FncRet As Integer = -255
        Try
            PO_SiyoSirskCdRm = ""
            PO_ErrMsg = ""

            Sql = ""
            Sql = Sql & "SELECT BUGYO_TORISK FROM M42_SIRSK WHERE "
            Sql = Sql & " SIRSK_CD = '" & SqlStr(PI_SirskCd) & "' AND "
            Sql = Sql & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            myDs = New DataSet
            RtnCode = DataAccess.ExecuteAdapter(Sql, myDs, "")

            Select Case RtnCode
                Case Com01Def.Com01Err.Ok
                    ' Trimmed comparison with the stored column. A mismatch, like a missing row,
                    ' falls through to the duplicate query.
                    If PI_Torisk.Trim() = myDs.Tables(0).Rows(0).Item("BUGYO_TORISK").ToString.Trim() Then
                        FncRet = 0
                        GoTo FncCheckBugyoTorisk_End
                    End If

                Case Com01Def.Com01Err.Inv
                    'レコードが0件だった場合も以下のSQLで重複を検査する

                Case Else
                    PO_ErrMsg = "奉行取引先の登録前の値取得に失敗しました"
                    GoTo FncCheckBugyoTorisk_End

            End Select

            myDs.Dispose()

            Sql = ""
            Sql = Sql & "SELECT"
            Sql = Sql & " SIRSK_CD, SIRSK_RM "
            Sql = Sql & "FROM "
            Sql = Sql & " M42_SIRSK "
            Sql = Sql & "WHERE "
            ' With PI_SirskCd empty, as for a record not yet saved, the first query finds nothing
            ' and this condition excludes only a row coded ''.
            Sql = Sql & " SIRSK_CD <> '" & SqlStr(PI_SirskCd) & "' AND "
            Sql = Sql & " OYA_FL = 1 AND "
            Sql = Sql & " SIYO_KBN = 1 AND "
            Sql = Sql & " BUGYO_TORISK = '" & SqlStr(PI_Torisk) & "' AND "
            Sql = Sql & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            Sql = Sql & "ORDER BY SIRSK_CD "

            myDs = New DataSet
            RtnCode = DataAccess.ExecuteAdapter(Sql, myDs, "")

            Select Case RtnCode
                Case Com01Def.Com01Err.Ok
                    PO_SiyoSirskCdRm = myDs.Tables(0).Rows(0).Item("SIRSK_CD") & " : " & myDs.Tables(0).Rows(0).Item("SIRSK_RM")
                    FncRet = -100
                    GoTo FncCheckBugyoTorisk_End

                Case Com01Def.Com01Err.Inv
                    'ヒットなしなので問題なし
                    FncRet = Com01Def.Com01Err.Ok
                    GoTo FncCheckBugyoTorisk_End

                Case Else
                    PO_ErrMsg = "奉行取引先の重複データ取得に失敗しました"
                    GoTo FncCheckBugyoTorisk_End

            End Select


FncCheckBugyoTorisk_End:
        Catch ex As System.Exception
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ReflectedType.ToString() + vbCrLf & MethodName.GetMethod().Name
        Finally
            Try
                If Not myDs Is Nothing Then myDs.Dispose()
            Catch ex As Exception

            End Try
        End Try
        Return FncRet
    End Function


    ''' <summary>
    ''' 大臣補助の入力値の対象外以外のコードを全取得し重複を指摘する
    ''' </summary>
    ''' <param name="PI_SirskCd">自身の仕入先コードを含めた更新でない場合は空文字でよい</param>
    ''' <param name="PI_Hjo">チェック値</param>
    ''' <param name="PO_SiyoSirskCdRm">仕入先コードおよび仕入先略名</param>
    ''' <param name="PO_ErrMsg">取得失敗時のエラーメッセージが入る</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FncCheckDaijinHjo(ByRef PI_SirskCd As String, _
                                      ByRef PI_Hjo As String, _
                                      ByRef PO_SiyoSirskCdRm As String, _
                                      ByRef PO_ErrMsg As String) As Integer
        ' Same pattern for DAIJIN_HJO: a trimmed comparison with the stored value first, then a
        ' search among other rows with OYA_FL 1 and SIYO_KBN 1. Results are 0, -100 with 'CD :
        ' RM', or -255.
        Dim RtnCode As Com01Def.Com01Err
        Dim Sql As String
        Dim myDs As DataSet = Nothing

        'リターンコード初期化
        Dim FncRet As Integer = -255
        Try
            PO_SiyoSirskCdRm = ""
            PO_ErrMsg = ""

            Sql = ""
            Sql = Sql & "SELECT DAIJIN_HJO FROM M42_SIRSK WHERE "
            Sql = Sql & " SIRSK_CD = '" & SqlStr(PI_SirskCd) & "' AND "
            Sql = Sql & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            myDs = New DataSet
            RtnCode = DataAccess.ExecuteAdapter(Sql, myDs, "")

            Select Case RtnCode
                Case Com01Def.Com01Err.Ok
                    ' Returning 0 here also covers an unchanged empty value, which the duplicate
                    ' query would otherwise test like any other.
                    If PI_Hjo.Trim() = myDs.Tables(0).Rows(0).Item("DAIJIN_HJO").ToString.Trim() Then
                        FncRet = 0
                        GoTo FncCheckDaijinHjo_End
                    End If

                Case Com01Def.Com01Err.Inv
                    'レコードが0件だった場合も以下のSQLで重複を検査する

                Case Else
                    PO_ErrMsg = "大臣補助の登録前の値取得に失敗しました"
                    GoTo FncCheckDaijinHjo_End

            End Select

            myDs.Dispose()

            Sql = ""
            Sql = Sql & "SELECT"
            Sql = Sql & " SIRSK_CD, SIRSK_RM "
            Sql = Sql & "FROM "
            Sql = Sql & " M42_SIRSK "
            Sql = Sql & "WHERE "
            Sql = Sql & " SIRSK_CD <> '" & SqlStr(PI_SirskCd) & "' AND "
            Sql = Sql & " OYA_FL = 1 AND "
            Sql = Sql & " SIYO_KBN = 1 AND "
            Sql = Sql & " DAIJIN_HJO = '" & SqlStr(PI_Hjo) & "' AND "
            Sql = Sql & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            Sql = Sql & "ORDER BY SIRSK_CD "

            myDs = New DataSet
            RtnCode = DataAccess.ExecuteAdapter(Sql, myDs, "")

            Select Case RtnCode
                Case Com01Def.Com01Err.Ok
                    PO_SiyoSirskCdRm = myDs.Tables(0).Rows(0).Item("SIRSK_CD") & " : " & myDs.Tables(0).Rows(0).Item("SIRSK_RM")
                    FncRet = -100
                    GoTo FncCheckDaijinHjo_End

                Case Com01Def.Com01Err.Inv
                    'ヒットなしなので問題なし
                    FncRet = Com01Def.Com01Err.Ok
                    GoTo FncCheckDaijinHjo_End

                Case Else
                    PO_ErrMsg = "大臣補助の重複データ取得に失敗しました"
                    GoTo FncCheckDaijinHjo_End

            End Select

FncCheckDaijinHjo_End:
        Catch ex As System.Exception
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ReflectedType.ToString() + vbCrLf & MethodName.GetMethod().Name
        Finally
            Try
                If Not myDs Is Nothing Then myDs.Dispose()
            Catch ex As Exception

            End Try
        End Try
        Return FncRet
    End Function

    ''' <summary>
    ''' 登録に先立ってのエラーチェック
    ''' </summary>
    ''' <param name="PI_Struct">入力エラーをチェックする値を含む構造体</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>エラーがあった場合(listのcntが1以上）</returns>
    ''' <remarks></remarks>
    Public Function FncErrCheck(ByRef PI_Struct As gtypSirsk, _
                                ByRef PO_ErrMsg As String) As List(Of MstDef.gtypMstErrCheck)
        ' Returns one entry per failed rule, each holding a field key and a message; an empty list
        ' means the record passed. It also changes PI_Struct in place: a blank SIHSK_CD becomes CD
        ' with OYA_FL Oya, and unused SIME_YMD and KAISYU fields are zeroed or cleared by
        ' SIME_TYPE. An exception stops the checks early.
        Dim ArrayErrCheck As New List(Of MstDef.gtypMstErrCheck)
        Dim TypErrCheck As MstDef.gtypMstErrCheck

        Try
            PO_ErrMsg = ""

            '仕入先コード
            If PI_Struct.CD.Trim() = "" Then
                TypErrCheck = New MstDef.gtypMstErrCheck
                TypErrCheck.SetValue("CD", "仕入先コードが指定されていません")
                ArrayErrCheck.Add(TypErrCheck)
            End If

            '仕入先名1
            If PI_Struct.NM1.Trim() = "" Then
                TypErrCheck = New MstDef.gtypMstErrCheck
                TypErrCheck.SetValue("NM1", "仕入先名１が指定されていません")
                ArrayErrCheck.Add(TypErrCheck)
            End If

            '仕入先略名
            If PI_Struct.RM.Trim() = "" Then
                TypErrCheck = New MstDef.gtypMstErrCheck
                TypErrCheck.SetValue("RM", "仕入先略名が指定されていません")
                ArrayErrCheck.Add(TypErrCheck)
            End If

            '仕入先分類コード
            If PI_Struct.SIRSK_BNR_CD.Trim() = "" Then
                TypErrCheck = New MstDef.gtypMstErrCheck
                TypErrCheck.SetValue("SIRSK_BNR_CD", "仕入先分類コードが指定されていません")
                ArrayErrCheck.Add(TypErrCheck)
            End If

            '営業担当者コード
            If PI_Struct.EIG_TNT_CD.Trim() = "" Then
                TypErrCheck = New MstDef.gtypMstErrCheck
                TypErrCheck.SetValue("EIG_TNT_CD", "営業担当者コードが指定されていません")
                ArrayErrCheck.Add(TypErrCheck)
            End If

            '支払先コードがない場合は自己を代入
            If PI_Struct.SIHSK_CD.Trim() = "" Then
                ' This runs before the Oya-only checks below, so a record given no SIHSK_CD is
                ' validated as its own Oya row.
                PI_Struct.OYA_FL = genmOyaFl.Oya
                PI_Struct.SIHSK_CD = PI_Struct.CD
            End If


            ' These two cross-field rules apply to every record, Oya or not. SeiqSoto cannot be
            ' combined with GENKAKE_FL Cash, nor with SIME_TYPE Tudo.
            If PI_Struct.TAX_PROC_FL = genmTaxProcFl.SeiqSoto And PI_Struct.GENKAKE_FL = genmGenKakeFl.Cash Then
                TypErrCheck = New MstDef.gtypMstErrCheck
                TypErrCheck.SetValue("TAX_PROC_FL", "税処理区分が支払時外税の時、現掛区分に現金は登録できません")
                ArrayErrCheck.Add(TypErrCheck)
            End If

            If PI_Struct.SIME_TYPE = genmSimeType.Tudo And PI_Struct.TAX_PROC_FL = genmTaxProcFl.SeiqSoto Then
                TypErrCheck = New MstDef.gtypMstErrCheck
                TypErrCheck.SetValue("TAX_PROC_FL", "都度支払 かつ 税処理区分＝支払時外税 の組み合わせは登録できません")
                ArrayErrCheck.Add(TypErrCheck)

            End If

            '親支払先の場合
            If PI_Struct.OYA_FL = genmOyaFl.Oya Then

                '締日（区分）が月締めの場合
                If PI_Struct.SIME_TYPE = genmSimeType.Tuki Then

                    '締日２or3が0ではなく前の締日以下であった場合はエラー
                    If (PI_Struct.SIME_YMD2 <> 0 And PI_Struct.SIME_YMD1 >= PI_Struct.SIME_YMD2) _
                    Or (PI_Struct.SIME_YMD3 <> 0 And PI_Struct.SIME_YMD2 >= PI_Struct.SIME_YMD3) Then
                        ' Reached when a set day is not greater than the one before it, 0 meaning
                        ' unused. 10/20/0 passes and 20/10/0 fails because 20 >= 10. 99/5/0 fails,
                        ' and 10/0/15 passes this test because only neighbouring pairs are
                        ' compared.
                        TypErrCheck = New MstDef.gtypMstErrCheck
                        TypErrCheck.SetValue("SIME_YMD1", "締日は　締日1＜締日2＜締日3　でなければいけません")
                        ArrayErrCheck.Add(TypErrCheck)
                    End If

                    '締日１は１以上２７以下または９９
                    If (PI_Struct.SIME_YMD1 < 1 Or PI_Struct.SIME_YMD1 > 27) _
                    And PI_Struct.SIME_YMD1 <> 99 Then
                        ' Reached when SIME_YMD1 is outside 1-27 and not 99, so 0 or 28 fails.
                        ' SIME_YMD2 and SIME_YMD3 below also allow 0.
                        TypErrCheck = New MstDef.gtypMstErrCheck
                        TypErrCheck.SetValue("SIME_YMD1", "月締の場合、締日１は 1～27または99 のみ設定可能です")
                        ArrayErrCheck.Add(TypErrCheck)
                    End If
                    '締日２は０以上２７以下または９９
                    If (PI_Struct.SIME_YMD2 < 0 Or PI_Struct.SIME_YMD2 > 27) _
                    And PI_Struct.SIME_YMD2 <> 99 Then
                        TypErrCheck = New MstDef.gtypMstErrCheck
                        TypErrCheck.SetValue("SIME_YMD2", "月締の場合、締日２は 0～27または99 のみ設定可能です")
                        ArrayErrCheck.Add(TypErrCheck)
                    End If
                    '締日２が０の場合は回収方法コードをクリア
                    If PI_Struct.SIME_YMD2 = 0 Then
                        ' An unused second day drops its KAISYU code, so the stored row holds no
                        ' code without a day.
                        PI_Struct.KAISYU_CD2 = ""
                    End If
                    '締日３は０以上２７以下または９９
                    If (PI_Struct.SIME_YMD3 < 0 Or PI_Struct.SIME_YMD3 > 27) _
                    And PI_Struct.SIME_YMD3 <> 99 Then
                        TypErrCheck = New MstDef.gtypMstErrCheck
                        TypErrCheck.SetValue("SIME_YMD3", "月締の場合、締日３は 0～27または99 のみ設定可能です")
                        ArrayErrCheck.Add(TypErrCheck)
                    End If
                    '締日３が０の場合は回収方法コードをクリア
                    If PI_Struct.SIME_YMD3 = 0 Then
                        PI_Struct.KAISYU_CD3 = ""
                    End If

                    ' Tuki records never keep a KAISYU_CD_TUDO.
                    PI_Struct.KAISYU_CD_TUDO = ""
                ElseIf PI_Struct.SIME_TYPE = genmSimeType.Syu Then
                    ' Syu allows a single day in 91-97. Days 2 and 3, their codes and
                    ' KAISYU_CD_TUDO are cleared even if the caller set them.
                    If PI_Struct.SIME_YMD1 < 91 Or PI_Struct.SIME_YMD1 > 97 Then
                        TypErrCheck = New MstDef.gtypMstErrCheck
                        TypErrCheck.SetValue("SIME_YMD1", "週締めの場合、締日１は 91～97 のみ設定可能です")
                        ArrayErrCheck.Add(TypErrCheck)
                    End If

                    PI_Struct.SIME_YMD2 = 0
                    PI_Struct.SIME_YMD3 = 0
                    PI_Struct.KAISYU_CD2 = ""
                    PI_Struct.KAISYU_CD3 = ""
                    PI_Struct.KAISYU_CD_TUDO = ""
                Else
                    ' Any other SIME_TYPE, such as Tudo, zeroes all three days and clears their
                    ' codes, leaving KAISYU_CD_TUDO as the only code kept.
                    PI_Struct.SIME_YMD1 = 0
                    PI_Struct.SIME_YMD2 = 0
                    PI_Struct.SIME_YMD3 = 0
                    PI_Struct.KAISYU_CD1 = ""
                    PI_Struct.KAISYU_CD2 = ""
                    PI_Struct.KAISYU_CD3 = ""
                End If

                '締日区分が月締・週締の場合は「回収方法コード１」が必須
                If PI_Struct.SIME_TYPE = genmSimeType.Tuki Or PI_Struct.SIME_TYPE = genmSimeType.Syu Then
                    If PI_Struct.SIME_TYPE = genmSimeType.Tudo And PI_Struct.KAISYU_CD_TUDO.Trim() = "" Then
                        TypErrCheck = New MstDef.gtypMstErrCheck
                        TypErrCheck.SetValue("KAISYU_CD_TUDO", "都度請求の回収方法コードが設定されていません")
                        ArrayErrCheck.Add(TypErrCheck)
                    End If
                    If PI_Struct.SIME_TYPE = genmSimeType.Tuki Or PI_Struct.SIME_TYPE = genmSimeType.Syu Then
                        ' Tuki and Syu both require KAISYU_CD1. Syu's days 2 and 3 were zeroed
                        ' above, so the day-2 and day-3 checks that follow can only fire for Tuki.
                        If PI_Struct.KAISYU_CD1.Trim() = "" Then
                            TypErrCheck = New MstDef.gtypMstErrCheck
                            TypErrCheck.SetValue("KAISYU_CD1", "締日１を設定する場合は決済方法コード１も設定が必要です")
                            ArrayErrCheck.Add(TypErrCheck)
                        End If
                    End If

                    '締日２が設定されていて回収方法２が未設定なら不正
                    If PI_Struct.SIME_YMD2 <> 0 And PI_Struct.KAISYU_CD2.Trim() = "" Then
                        TypErrCheck = New MstDef.gtypMstErrCheck
                        TypErrCheck.SetValue("KAISYU_CD2", "締日２を設定する場合は決済方法コード２も設定が必要です")
                        ArrayErrCheck.Add(TypErrCheck)
                    End If
                    '締日３が設定されていて回収方法３が未設定なら不正
                    If PI_Struct.SIME_YMD3 <> 0 And PI_Struct.KAISYU_CD3.Trim() = "" Then
                        TypErrCheck = New MstDef.gtypMstErrCheck
                        TypErrCheck.SetValue("KAISYU_CD3", "締日３を設定する場合は決済方法コード３も設定が必要です")
                        ArrayErrCheck.Add(TypErrCheck)
                    End If
                ElseIf PI_Struct.KAISYU_CD_TUDO = "" Then
                    ' Neither Tuki nor Syu, so KAISYU_CD_TUDO is required here, tested for an
                    ' exactly empty string.
                    TypErrCheck = New MstDef.gtypMstErrCheck
                    TypErrCheck.SetValue("KAISYU_CD_TUDO", "都度支払用の回収方法コードを設定してください")
                    ArrayErrCheck.Add(TypErrCheck)
                End If
            End If

        Catch ex As System.Exception
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ReflectedType.ToString() + vbCrLf & MethodName.GetMethod().Name
        End Try

        ' The list is returned even after an exception, and PO_ErrMsg is non-empty only in that
        ' case.
        FncErrCheck = ArrayErrCheck
    End Function

    ''' <summary>
    ''' 指定仕入先の関連する他テーブルデータの削除
    ''' </summary>
    ''' <param name="PI_DelCd">削除対象の仕入先</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ取得用</param>
    ''' <returns>0:正常終了　1以上:警告　0未満:エラー終了(エラーコード)</returns>
    ''' <remarks></remarks>
    Public Function FncDeleteOtherMst(ByRef PI_DelCd As String, _
                                      ByRef PO_ErrMsg As String) As Integer

        ' Removes rows keyed by PI_DelCd from eleven table and key pairs, some keyed by SIRSK_CD
        ' and some by SIHSK_CD. Each table is first read with UPDLOCK and deleted from only when
        ' rows exist. Returns 0, or -255 at the first failure with the table named in PO_ErrMsg.
        Dim RtnCode As Com01Def.Com01Err
        Dim Sql, Sql_Ins As String
        Dim TableNm, TableNm_Jp, KeyNm As String
        Dim myDs As DataSet = Nothing

        'リターンコード初期化
        Dim FncRet As Integer = -255
        Try
            PO_ErrMsg = ""
            '対象データの削除
            Dim fncLoop As Integer = 0
            Do

                Select Case fncLoop
                    Case 0
                        KeyNm = "SIRSK_CD"
                        TableNm = "M10_SIRSK_HIN_INSATU"
                        TableNm_Jp = "仕入先別印刷用商品コードマスタ"

                    Case 1
                        KeyNm = "SIRSK_CD"
                        TableNm = "M55_SIRSK_HIN_TNK"
                        TableNm_Jp = "仕入先商品別単価マスタ"

                    Case 2
                        KeyNm = "SIHSK_CD"
                        TableNm = "M64_SIHSK_ZAN"
                        TableNm_Jp = "支払先残高マスタ"

                    Case 3
                        KeyNm = "SIHSK_CD"
                        TableNm = "LS10_SIHA"
                        TableNm_Jp = "支払締切データ"

                    Case 4
                        KeyNm = "SIRSK_CD"
                        TableNm = "R21_SIRSHA"
                        TableNm_Jp = "仕入先仕入支払累計"

                    Case 5
                        KeyNm = "SIHSK_CD"
                        TableNm = "R21_SIRSHA"
                        TableNm_Jp = "仕入先仕入支払累計"

                    Case 6
                        KeyNm = "SIRSK_CD"
                        TableNm = "R22_SIHA"
                        TableNm_Jp = "仕入先支払累計"

                    Case 7
                        KeyNm = "SIHSK_CD"
                        TableNm = "R22_SIHA"
                        TableNm_Jp = "仕入先支払累計"

                    Case 8
                        KeyNm = "SIHSK_CD"
                        TableNm = "R23_KESAI_YOTEI"
                        TableNm_Jp = "決済予定データ"

                    Case 9
                        KeyNm = "SIRSK_CD"
                        TableNm = "R24_SIRSHAMAE"
                        TableNm_Jp = "仕入先前払累計"

                    Case 10
                        KeyNm = "SIHSK_CD"
                        TableNm = "R24_SIRSHAMAE"
                        TableNm_Jp = "仕入先前払累計"

                    Case Else
                        GoTo DELEND

                End Select

                Sql = ""
                ' The UPDLOCK read doubles as an existence test, so a table with no rows for the
                ' code is skipped without a DELETE.
                Sql = "SELECT " & KeyNm & " FROM " & TableNm & " WITH (UPDLOCK) WHERE "
                Sql = Sql & " " & KeyNm & " = '" & SqlStr(PI_DelCd) & "' AND "
                Sql = Sql & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

                ' The previous pass's DataSet is disposed before a new one replaces it. The last
                ' one is disposed in Finally.
                If myDs IsNot Nothing Then
                    myDs.Dispose()
                End If

                myDs = New DataSet
                RtnCode = DataAccess.ExecuteAdapter(Sql, myDs, "")

                If RtnCode = Com01Def.Com01Err.Ok Then
                    Sql_Ins = ""
                    Sql_Ins = "DELETE FROM " & TableNm & " WHERE "
                    Sql_Ins = Sql_Ins & " " & KeyNm & " = '" & SqlStr(PI_DelCd) & "' AND "
                    Sql_Ins = Sql_Ins & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

                    RtnCode = DataAccess.RunSql(Sql_Ins, 0)
                    If RtnCode < 0 Then
                        PO_ErrMsg = TableNm_Jp & "からの削除に失敗しました(得意先コード[" & PI_DelCd & "])"
                        GoTo DeleteOtherError
                    End If

                ElseIf RtnCode = Com01Def.Com01Err.Inv Then
                    'ヒットなしは無問題

                Else
                    PO_ErrMsg = TableNm_Jp & "からの削除に失敗しました(仕入先コード[" & PI_DelCd & "])"
                    GoTo DeleteOtherError

                End If

                ' The loop stops after case 10, so adding a table needs both a new Case and a
                ' higher bound.
                fncLoop = fncLoop + 1
            Loop Until fncLoop > 10

DELEND:
            FncRet = Com01Def.Com01Err.Ok
DeleteOtherError:

        Catch ex As System.Exception
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ReflectedType.ToString() + vbCrLf & MethodName.GetMethod().Name
        Finally
            Try
                If Not myDs Is Nothing Then myDs.Dispose()
            Catch ex As Exception

            End Try
        End Try

        Return FncRet
    End Function

    ''' <summary>
    ''' 仕入先マスタ更新時の履歴データ
    ''' </summary>
    ''' <param name="PI_SirskCd"></param>
    ''' <param name="PI_LogKbn"></param>
    ''' <param name="PI_NewCnter">履歴に残すカウンタ（-1の場合は現在のカウンタを使用する）</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncInsertRireki(ByVal PI_SirskCd As String, _
                                     ByVal PI_LogKbn As MstDef.defLogFl, _
                                     ByVal PI_NewCnter As Integer, _
                                     ByRef PO_ErrMsg As String) As Integer

        ' Copies the stored row into MR42_SIRSK_LOG with INSERT ... SELECT, adding LOG_FL and
        ' NEW_CNTER. It reads the live row, so callers run it after an insert, on both sides of an
        ' update and before a delete. Returns 0, -100, -115 or -255. UpdateCnt is not checked, so
        ' a missing row writes no log and still returns 0.
        Dim RtnCode As Com01Def.Com01Err
        'リターンコード初期化
        Dim FncRet As Integer = -255
        Dim Sql As New StringBuilder()
        Dim UpdateCnt As Integer

        Try
            PO_ErrMsg = ""

            Sql.Length = 0
            Sql.AppendLine("INSERT INTO MR42_SIRSK_LOG (")
            Sql.AppendLine(" KAISYA_CD, ")
            Sql.AppendLine(" LOG_FL, ")
            Sql.AppendLine(" NEW_CNTER, ")
            Sql.AppendLine(" SIRSK_CD, ")
            Sql.AppendLine(" SIRSK_KM, ")
            Sql.AppendLine(" SIRSK_NM1, ")
            Sql.AppendLine(" SIRSK_NM2, ")
            Sql.AppendLine(" KEISYO_NM, ")
            Sql.AppendLine(" SIRSK_RM, ")
            Sql.AppendLine(" YAYOI_HJO, ")
            Sql.AppendLine(" BUGYO_TORISK, ")
            Sql.AppendLine(" DAIJIN_HJO, ")
            Sql.AppendLine(" TIKU_CD, ")
            Sql.AppendLine(" POST_NO, ")
            Sql.AppendLine(" ADR1, ")
            Sql.AppendLine(" ADR2, ")
            Sql.AppendLine(" TELNO, ")
            Sql.AppendLine(" FAXNO, ")
            Sql.AppendLine(" MAIL, ")
            Sql.AppendLine(" URL, ")
            Sql.AppendLine(" SIME_TYPE, ")
            Sql.AppendLine(" KAISYU_CD_TUDO, ")
            Sql.AppendLine(" SIME_YMD1, ")
            Sql.AppendLine(" KAISYU_CD1, ")
            Sql.AppendLine(" SIME_YMD2, ")
            Sql.AppendLine(" KAISYU_CD2, ")
            Sql.AppendLine(" SIME_YMD3, ")
            Sql.AppendLine(" KAISYU_CD3, ")
            Sql.AppendLine(" GENKAKE_FL, ")
            Sql.AppendLine(" TESUURYO_FL, ")
            Sql.AppendLine(" TEGATA_SITE, ")
            Sql.AppendLine(" KAKOU_PRN_FL, ")
            Sql.AppendLine(" CHU_PRN_FL, ")
            Sql.AppendLine(" SOKUDEN_FL, ")
            Sql.AppendLine(" SIRSK_SYUBETU, ")
            Sql.AppendLine(" SIRSK_KBN1, ")
            Sql.AppendLine(" SIRSK_KBN2, ")
            Sql.AppendLine(" SIRSK_KBN3, ")
            Sql.AppendLine(" SIRSK_KBN4, ")
            Sql.AppendLine(" SIRSK_KBN5, ")
            Sql.AppendLine(" KNG_HSU_FL, ")
            Sql.AppendLine(" JIGYOU_CD, ")
            Sql.AppendLine(" EIG_TNT_CD, ")
            Sql.AppendLine(" SIRSK_BNR_CD, ")
            Sql.AppendLine(" OYA_FL, ")
            Sql.AppendLine(" SIHSK_CD, ")
            Sql.AppendLine(" TKA_SYURUI, ")
            Sql.AppendLine(" TKA_KAKE_RATE, ")
            Sql.AppendLine(" TAX_PROC_FL, ")
            Sql.AppendLine(" TAX_HSU_FL, ")
            Sql.AppendLine(" KOZA_CD, ")
            Sql.AppendLine(" SOUSAI_TOKSK_CD, ")
            Sql.AppendLine(" BIKOU, ")
            Sql.AppendLine(" BIKOU2, ")
            Sql.AppendLine(" BIKOU3, ")
            Sql.AppendLine(" SIYO_KBN, ")
            Sql.AppendLine(" FB_FL, ")
            Sql.AppendLine(" FB_BANK_CD, ")
            Sql.AppendLine(" FB_BANK_NM, ")
            Sql.AppendLine(" FB_BANK_KN, ")
            Sql.AppendLine(" FB_SITEN_CD, ")
            Sql.AppendLine(" FB_SITEN_NM, ")
            Sql.AppendLine(" FB_SITEN_KN, ")
            Sql.AppendLine(" FB_KOZA_NO, ")
            Sql.AppendLine(" FB_KOZA_SYU, ")
            Sql.AppendLine(" FB_KOZA_KN, ")
            Sql.AppendLine(" FB_TAKO_FL, ")
            Sql.AppendLine(" FB_TESURYO_FL, ")
            Sql.AppendLine(" FB_TESURYO, ")
            Sql.AppendLine(" FB_FURI_HOU_FL, ")
            Sql.AppendLine(" HINDO, ")
            Sql.AppendLine(" SHA_SIM_YMD, ")
            Sql.AppendLine(" SHA_FL, ")
            Sql.AppendLine(" TRK_YMD, ")
            Sql.AppendLine(" MNT_YMD, ")
            Sql.AppendLine(" INPMAN, ")
            Sql.AppendLine(" CNTER ")
            Sql.AppendLine(") ")
            Sql.AppendLine(" SELECT ")
            Sql.AppendLine("'" & FK01.gstrKaiCd & "', ")
            Sql.AppendLine(" " & PI_LogKbn & ", ")
            ' -1 takes NEW_CNTER from the row's own CNTER, which FncDelete uses. FncInsert passes
            ' 0 and FncUpdate passes the loaded CNTER plus 1.
            If PI_NewCnter = -1 Then
                Sql.AppendLine(" CNTER, ")
            Else
                Sql.AppendLine(" " & PI_NewCnter & ", ")
            End If
            Sql.AppendLine(" SIRSK_CD, ")
            Sql.AppendLine(" SIRSK_KM, ")
            Sql.AppendLine(" SIRSK_NM1, ")
            Sql.AppendLine(" SIRSK_NM2, ")
            Sql.AppendLine(" KEISYO_NM, ")
            Sql.AppendLine(" SIRSK_RM, ")
            Sql.AppendLine(" YAYOI_HJO, ")
            Sql.AppendLine(" BUGYO_TORISK, ")
            Sql.AppendLine(" DAIJIN_HJO, ")
            Sql.AppendLine(" TIKU_CD, ")
            Sql.AppendLine(" POST_NO, ")
            Sql.AppendLine(" ADR1, ")
            Sql.AppendLine(" ADR2, ")
            Sql.AppendLine(" TELNO, ")
            Sql.AppendLine(" FAXNO, ")
            Sql.AppendLine(" MAIL, ")
            Sql.AppendLine(" URL, ")
            Sql.AppendLine(" SIME_TYPE, ")
            Sql.AppendLine(" KAISYU_CD_TUDO, ")
            Sql.AppendLine(" SIME_YMD1, ")
            Sql.AppendLine(" KAISYU_CD1, ")
            Sql.AppendLine(" SIME_YMD2, ")
            Sql.AppendLine(" KAISYU_CD2, ")
            Sql.AppendLine(" SIME_YMD3, ")
            Sql.AppendLine(" KAISYU_CD3, ")
            Sql.AppendLine(" GENKAKE_FL, ")
            Sql.AppendLine(" TESUURYO_FL, ")
            Sql.AppendLine(" TEGATA_SITE, ")
            Sql.AppendLine(" KAKOU_PRN_FL, ")
            Sql.AppendLine(" CHU_PRN_FL, ")
            Sql.AppendLine(" SOKUDEN_FL, ")
            Sql.AppendLine(" SIRSK_SYUBETU, ")
            Sql.AppendLine(" SIRSK_KBN1, ")
            Sql.AppendLine(" SIRSK_KBN2, ")
            Sql.AppendLine(" SIRSK_KBN3, ")
            Sql.AppendLine(" SIRSK_KBN4, ")
            Sql.AppendLine(" SIRSK_KBN5, ")
            Sql.AppendLine(" KNG_HSU_FL, ")
            Sql.AppendLine(" JIGYOU_CD, ")
            Sql.AppendLine(" EIG_TNT_CD, ")
            Sql.AppendLine(" SIRSK_BNR_CD, ")
            Sql.AppendLine(" OYA_FL, ")
            Sql.AppendLine(" SIHSK_CD, ")
            Sql.AppendLine(" TKA_SYURUI, ")
            Sql.AppendLine(" TKA_KAKE_RATE, ")
            Sql.AppendLine(" TAX_PROC_FL, ")
            Sql.AppendLine(" TAX_HSU_FL, ")
            Sql.AppendLine(" KOZA_CD, ")
            Sql.AppendLine(" SOUSAI_TOKSK_CD, ")
            Sql.AppendLine(" BIKOU, ")
            Sql.AppendLine(" BIKOU2, ")
            Sql.AppendLine(" BIKOU3, ")
            Sql.AppendLine(" SIYO_KBN, ")
            Sql.AppendLine(" FB_FL, ")
            Sql.AppendLine(" FB_BANK_CD, ")
            Sql.AppendLine(" FB_BANK_NM, ")
            Sql.AppendLine(" FB_BANK_KN, ")
            Sql.AppendLine(" FB_SITEN_CD, ")
            Sql.AppendLine(" FB_SITEN_NM, ")
            Sql.AppendLine(" FB_SITEN_KN, ")
            Sql.AppendLine(" FB_KOZA_NO, ")
            Sql.AppendLine(" FB_KOZA_SYU, ")
            Sql.AppendLine(" FB_KOZA_KN, ")
            Sql.AppendLine(" FB_TAKO_FL, ")
            Sql.AppendLine(" FB_TESURYO_FL, ")
            Sql.AppendLine(" FB_TESURYO, ")
            Sql.AppendLine(" FB_FURI_HOU_FL, ")
            Sql.AppendLine(" HINDO, ")
            Sql.AppendLine(" SHA_SIM_YMD, ")
            Sql.AppendLine(" SHA_FL, ")
            Sql.AppendLine(" TRK_YMD, ")

            '削除の場合の更新日付はサーバタイム
            If PI_LogKbn = defLogFl.Del Then
                ' For Del, the log's MNT_YMD gets server time instead of the row's own MNT_YMD,
                ' which the other kinds copy.
                Sql.AppendLine(" '" & FK01.gcnnMain.GetSvrTime(False) & "', ")
            Else
                Sql.AppendLine(" MNT_YMD, ")
            End If

            Sql.AppendLine(" INPMAN, ")
            Sql.AppendLine(" CNTER ")
            Sql.AppendLine("FROM M42_SIRSK ")
            Sql.AppendLine("WHERE ")
            Sql.AppendLine(" SIRSK_CD = '" & SqlStr(PI_SirskCd) & "' AND ")
            Sql.AppendLine(" KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            RtnCode = DataAccess.RunSql(Sql.ToString(), UpdateCnt)

            Select Case RtnCode
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(仕入先マスタ履歴　仕入先コード[" & PI_SirskCd & "])"
                    FncRet = -100
                    GoTo INSERT_ERR

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(仕入先マスタ履歴　仕入先コード[" & PI_SirskCd & "])"
                    FncRet = -115
                    GoTo INSERT_ERR

                Case Com01Def.Com01Err.Ok
                    'ok

                Case Else
                    PO_ErrMsg = "仕入先マスタ履歴の追加に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(仕入先マスタ履歴　仕入先コード[" & PI_SirskCd & "])"
                    GoTo INSERT_ERR

            End Select

            FncRet = COM01Def.Com01Err.Ok

INSERT_ERR:

        Catch ex As System.Exception
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ReflectedType.ToString() + vbCrLf & MethodName.GetMethod().Name
        End Try

        Return FncRet

    End Function

#Region "仕入先残高マスタ処理"
    ''' <summary>
    ''' Fills m_zanList, read through ZanList, with one PayeeBalanceRecord per M42_SIRSK row that
    ''' has an M64_SIHSK_ZAN row, filtered by code range and PI_SirskType. Returns 0, 15 for no rows
    ''' with the list empty, or -255 on failure. The previous list is replaced even when the query
    ''' fails.
    ''' </summary>
    Public Function GetSihskZan(ByRef PI_SihskCdFr As String, _
                                ByRef PI_SihskCdTo As String, _
                                ByVal PI_SirskType As enmSirskType, _
                                ByRef PO_ErrMsg As String) As Integer

        Dim RtnCode As Com01Def.Com01Err
        Dim Sql As String = ""
        Dim myDs As DataSet = Nothing
        Dim DataStr As New PayeeBalanceRecord

        'リターンコード初期化
        Dim FncRet As Integer = -255

        Try
            PO_ErrMsg = ""

            '対象データの情報取得
            m_zanList = New List(Of PayeeBalanceRecord)

            Sql = ""
            Sql = FncMakeSqlReadZan(PI_SihskCdFr, PI_SihskCdTo, PI_SirskType)

            myDs = New DataSet
            RtnCode = DataAccess.ExecuteAdapter(Sql, myDs, "")


            If RtnCode < 0 Then
                PO_ErrMsg = "支払先残高マスタの読み込みに失敗しました。"
                GoTo GetSihskZan_err
            End If

            If RtnCode = Com01Def.Com01Err.Inv Then
                FncRet = 15
                myDs.Dispose()
                myDs = Nothing
                GoTo GetSihskZan_err
            End If

            ' DataStr is a structure, so each Add stores a separate copy, and SetToStructZan
            ' reinitialises it for every row.
            For Row As Integer = 0 To myDs.Tables(0).Rows.Count - 1
                SetToStructZan(myDs.Tables(0).Rows(Row), DataStr)
                m_zanList.Add(DataStr)
            Next

            myDs.Dispose()
            myDs = Nothing

            FncRet = COM01Def.Com01Err.Ok

GetSihskZan_err:

        Catch ex As System.Exception
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ReflectedType.ToString() + vbCrLf & MethodName.GetMethod().Name
        Finally
            Try
                If Not myDs Is Nothing Then myDs.Dispose()
            Catch ex As Exception

            End Try
        End Try

        Return FncRet
    End Function

    ''' <summary>
    ''' 仕入先残高マスタの全データをDSに格納する
    ''' </summary>
    ''' <param name="PO_Ds">読み込んだデータをセットするDataSet</param>
    ''' <param name="PI_TableNm"></param>
    ''' <param name="PO_ErrMsg">エラーメセージ取得用</param>
    ''' <returns>0:正常読込　1以上：警告  0未満:異常(エラーコード)</returns>
    ''' <remarks></remarks>
    Public Function GetSihskZan(ByRef PI_SihskCdFr As String, _
                                ByRef PI_SihskCdTo As String, _
                                ByVal PI_SirskType As enmSirskType, _
                                ByRef PO_Ds As DataSet, _
                                ByRef PI_TableNm As String, _
                                ByRef PO_ErrMsg As String) As Integer
        ' Runs the same query into PO_Ds under PI_TableNm. Returns 0, 15 for no rows, or -255 with
        ' PO_ErrMsg set.
        Dim RtnCode As Com01Def.Com01Err

        Dim Sql As String = ""

        'リターンコード初期化
        Dim FncRet As Integer = -255

        Try
            PO_ErrMsg = ""

            If PO_Ds Is Nothing Then
                PO_ErrMsg = "支払先残高データを設定するDataSetがNothingです"
                GoTo GetSihskZan_err
            End If

            Sql = ""
            Sql = FncMakeSqlReadZan(PI_SihskCdFr, PI_SihskCdTo, PI_SirskType)

            RtnCode = DataAccess.ExecuteAdapter(Sql, PO_Ds, PI_TableNm)


            If RtnCode < 0 Then
                PO_ErrMsg = "支払先残高マスタの読み込みに失敗しました。"
                GoTo GetSihskZan_err
            End If

            If RtnCode = Com01Def.Com01Err.Inv Then
                FncRet = 15
                GoTo GetSihskZan_err
            End If

            FncRet = COM01Def.Com01Err.Ok

GetSihskZan_err:
            Return FncRet

        Catch ex As System.Exception
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ReflectedType.ToString() + vbCrLf & MethodName.GetMethod().Name
        End Try
        Return FncRet
    End Function

    ''' <summary>
    ''' 残高マスタ読込用のSQL文作成
    ''' </summary>
    ''' <param name="PI_SihskCdFr">取得開始支払先仕入先コード</param>
    ''' <param name="PI_SihskCdTo">取得終了支払先仕入先コード</param>
    ''' <param name="PI_SirskType">取得対象の仕入先種別</param>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Function FncMakeSqlReadZan(ByRef PI_SihskCdFr As String, _
                                       ByRef PI_SihskCdTo As String, _
                                       ByVal PI_SirskType As enmSirskType) As String


        ' PI_SihskCdFr and PI_SihskCdTo are inclusive bounds on SK.SIRSK_CD, each skipped when
        ' empty. The company condition always closes the AND chain.
        Dim strSQL As String = ""

        strSQL = ""
        strSQL = "SELECT "

        strSQL = strSQL & " SK.SIRSK_CD , "
        strSQL = strSQL & " SK.SIRSK_NM1, SK.SIRSK_NM2, SK.SIRSK_RM, "
        strSQL = strSQL & " SK.SIME_TYPE, SK.SIME_YMD1, SK.SIME_YMD2, SK.SIME_YMD3, "
        strSQL = strSQL & " ZN.ST_KAZN_YMD, ZN.ST_KAZN_KIN, "
        strSQL = strSQL & " ZN.ST_MIZN_KIN, "
        strSQL = strSQL & " ZN.ST_SHZN_YMD, ZN.ST_SHZN_KIN, "
        strSQL = strSQL & " ZN.CNTER "
        'テーブル名
        strSQL = strSQL & "FROM "
        strSQL = strSQL & " M42_SIRSK AS SK "
        ' INNER JOIN, so M42_SIRSK rows without an M64_SIHSK_ZAN row are left out of the result.
        strSQL = strSQL & " INNER JOIN M64_SIHSK_ZAN AS ZN ON "
        strSQL = strSQL & "  ZN.SIHSK_CD = SK.SIRSK_CD AND "
        strSQL = strSQL & "  ZN.KAISYA_CD = SK.KAISYA_CD "
        'ここまでテーブル関連
        strSQL = strSQL & "WHERE "

        ' All adds nothing. The other two split rows by whether SIRSK_CD equals SIHSK_CD.
        If PI_SirskType = enmSirskType.OnlySihsk Then
            '自身が支払先である仕入先
            strSQL = strSQL & " SK.SIRSK_CD = SK.SIHSK_CD AND "

        ElseIf PI_SirskType = enmSirskType.OnlySirsk Then
            '他の仕入先を支払先としている仕入先
            strSQL = strSQL & " SK.SIRSK_CD <> SK.SIHSK_CD AND "

        End If

        If PI_SihskCdFr <> "" Then
            strSQL = strSQL & " SK.SIRSK_CD >= '" & SqlStr(PI_SihskCdFr) & "' AND "
        End If

        If PI_SihskCdTo <> "" Then
            strSQL = strSQL & " SK.SIRSK_CD <= '" & SqlStr(PI_SihskCdTo) & "' AND "
        End If

        strSQL = strSQL & " SK.KAISYA_CD = '" & FK01.gstrKaiCd & "' "

        ' Sorting on ZN.SIHSK_CD gives the same order as SK.SIRSK_CD, because the join makes them
        ' equal.
        strSQL = strSQL & "ORDER BY ZN.SIHSK_CD ASC "

        Return strSQL
    End Function


    ''' <summary>
    ''' データを構造体にセット
    ''' </summary>
    ''' <param name="PI_DataRow"></param>
    ''' <param name="PO_Struct"></param>
    ''' <remarks></remarks>
    Private Sub SetToStructZan(ByRef PI_DataRow As DataRow, _
                               ByRef PO_Struct As PayeeBalanceRecord)
        ' Maps one row of FncMakeSqlReadZan's result, so the column names here must match that
        ' SELECT.
        PO_Struct.Initialize()
        With PI_DataRow
            PO_Struct.CD = .Item("SIRSK_CD")

            PO_Struct.NM1 = .Item("SIRSK_NM1")
            PO_Struct.NM2 = .Item("SIRSK_NM2")
            PO_Struct.RM = .Item("SIRSK_RM")

            PO_Struct.SIME_TYPE = .Item("SIME_TYPE")

            PO_Struct.SIME_YMD1 = .Item("SIME_YMD1")
            PO_Struct.SIME_YMD2 = .Item("SIME_YMD2")
            PO_Struct.SIME_YMD3 = .Item("SIME_YMD3")

            ' ST_KAZN_YMD and ST_SHZN_YMD pass through Com06.Com06_99toDD. FncUpdateZan applies
            ' Com06.Com06_DDto99 to them before writing.
            PO_Struct.ST_KAZN_YMD = Com06.Com06_99toDD(CStr(.Item("ST_KAZN_YMD")))
            PO_Struct.ST_KAZN_KIN = .Item("ST_KAZN_KIN")

            PO_Struct.ST_MIZN_KIN = .Item("ST_MIZN_KIN")

            PO_Struct.ST_SHZN_YMD = Com06.Com06_99toDD(CStr(.Item("ST_SHZN_YMD")))
            PO_Struct.ST_SHZN_KIN = .Item("ST_SHZN_KIN")

            PO_Struct.CNTER = .Item("CNTER")

        End With
    End Sub

    ''' <summary>
    ''' 仕入先残高マスタのデータ追加
    ''' </summary>
    ''' <param name="PI_SihskCd">データを追加する支払先</param>
    ''' <param name="PI_DelExistData">既存データを削除して作り直す場合はtrue</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ取得用</param>
    ''' <returns>0:正常終了　1以上:警告　0未満:エラー終了(エラーコード)</returns>
    ''' <remarks></remarks>
    Private Function FncInsertZan(ByRef PI_SihskCd As String, _
                                  ByRef PI_DelExistData As Boolean, _
                                  ByRef PO_ErrMsg As String) As Integer

        ' Makes sure an M64_SIHSK_ZAN row exists for PI_SihskCd. If one exists, True deletes and
        ' re-creates it, while False returns 0 without change. Any failure returns -255.
        Dim RtnCode As Com01Def.Com01Err
        Dim Sql As String
        Dim UpdateCnt As Integer

        'リターンコード初期化
        Dim FncRet As Integer = -255

        Try
            PO_ErrMsg = ""

            '残高マスタのレコード対象でロック
            UpdateCnt = FncLockZanMyRec(PI_SihskCd, PO_ErrMsg)
            ' FncLockZanMyRec returns 0 for an existing row, now locked, and -150 when there is
            ' none. -255 is a failure. Without a counter the only other value is -150, which leads
            ' to the insert.
            Select Case UpdateCnt
                Case -255   'エラー
                    PO_ErrMsg = "支払先残高マスタの存在チェックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(支払先残高マスタ　支払先コード[" & PI_SihskCd & "])"
                    GoTo InsertZanErr
                Case 0      'データ存在
                Case Else   'データなし
                    GoTo InsertZanData
            End Select

            'データが存在している時の処理
            If PI_DelExistData = True Then

                Sql = "DELETE FROM M64_SIHSK_ZAN WHERE "
                Sql = Sql & " SIHSK_CD = '" & SqlStr(PI_SihskCd) & "' AND "
                Sql = Sql & " KAISYA_CD = '" & FK01.gstrKaiCd & "'"

                RtnCode = DataAccess.RunSql(Sql, UpdateCnt)

                Select Case RtnCode
                    Case Com01Def.Com01Err.LockErr
                        PO_ErrMsg = "支払先残高マスタの削除に失敗しました。ロックエラー　"
                        PO_ErrMsg = PO_ErrMsg & "(支払先残高マスタ　支払先コード[" & PI_SihskCd & "])"
                        GoTo InsertZanErr

                    Case Com01Def.Com01Err.Ok
                        'ok

                    Case Else
                        PO_ErrMsg = "支払先残高マスタの削除に失敗しました。"
                        PO_ErrMsg = PO_ErrMsg & "(支払先残高マスタ　支払先コード[" & PI_SihskCd & "])"
                        GoTo InsertZanErr

                End Select

            Else
                ' The existing row is kept, with the amounts and CNTER already stored.
                FncRet = Com01Def.Com01Err.Ok
                GoTo InsertZanErr
            End If

InsertZanData:
            ' Clears the message FncLockZanMyRec wrote for the missing row, so a successful insert
            ' returns an empty PO_ErrMsg.
            PO_ErrMsg = ""


            ' The new row takes TRK_YMD and MNT_YMD from the payee's own M42_SIRSK row. The
            ' count check below accepts exactly one inserted row.
            Sql = "INSERT INTO M64_SIHSK_ZAN("
            Sql = Sql & " KAISYA_CD, "
            Sql = Sql & " SIHSK_CD, "
            Sql = Sql & " TRK_YMD, "
            Sql = Sql & " MNT_YMD, "
            Sql = Sql & " INPMAN "
            Sql = Sql & ") "
            Sql = Sql & " SELECT "
            Sql = Sql & "'" & FK01.gstrKaiCd & "', "
            Sql = Sql & "'" & SqlStr(PI_SihskCd) & "', "
            Sql = Sql & " TRK_YMD, "
            Sql = Sql & " MNT_YMD, "
            Sql = Sql & "'" & FK01.gstrInpMan & "'"
            Sql = Sql & "FROM M42_SIRSK "
            Sql = Sql & "WHERE "
            Sql = Sql & " KAISYA_CD = '" & FK01.gstrKaiCd & "' AND "
            Sql = Sql & " SIRSK_CD = '" & SqlStr(PI_SihskCd) & "' AND "
            ' Requiring SIRSK_CD and SIHSK_CD both to equal PI_SihskCd means only a stored row
            ' naming itself supplies the dates. For any other code the SELECT yields nothing, so
            ' nothing is inserted.
            Sql = Sql & " SIHSK_CD = '" & SqlStr(PI_SihskCd) & "' "


            RtnCode = DataAccess.RunSql(Sql, UpdateCnt)

            Select Case RtnCode
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "支払先残高マスタの追加に失敗しました。キー重複エラー　"
                    PO_ErrMsg = PO_ErrMsg & "(支払先残高マスタ　支払先コード[" & PI_SihskCd & "])"
                    GoTo InsertZanErr

                Case Com01Def.Com01Err.Ok
                    'ok

                Case Else
                    PO_ErrMsg = "支払先残高マスタの追加に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(支払先残高マスタ　支払先コード[" & PI_SihskCd & "])"
                    GoTo InsertZanErr

            End Select

            If UpdateCnt <> 1 Then
                PO_ErrMsg = "支払先残高マスタの追加に失敗しました。処理件数＝０　"
                PO_ErrMsg = PO_ErrMsg & "(支払先残高マスタ　支払先コード[" & PI_SihskCd & "])"
                GoTo InsertZanErr
            End If

            FncRet = COM01Def.Com01Err.Ok

InsertZanErr:
        Catch ex As System.Exception
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ReflectedType.ToString() + vbCrLf & MethodName.GetMethod().Name
        End Try
        Return FncRet

    End Function

    ''' <summary>
    ''' 仕入先残高マスタ更新
    ''' </summary>
    ''' <param name="PI_Struct">更新値を含む構造体</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ取得用</param>
    ''' <param name="PI_MntYmd">更新日付の指定がある場合に利用</param>
    ''' <remarks></remarks>
    Public Function FncUpdateZan(ByRef PI_Struct As PayeeBalanceRecord, _
                                 ByRef PO_ErrMsg As String, _
                                 Optional ByVal PI_MntYmd As String = "") As Integer


        ' Writes the fields flagged in _balanceUpdateFlags for PI_Struct.CD after a CNTER check.
        ' Returns 0, the lock's code (-100, -150 or -255), -115 on a lock error in the UPDATE, or
        ' -255 when the UPDATE fails or changes no row. It starts no transaction itself.
        Dim RtnCode As Com01Def.Com01Err
        Dim Sql As String
        Dim UpdateCnt As Integer

        'リターンコード初期化
        Dim FncRet As Integer = -255

        Try
            PO_ErrMsg = ""

            '残高マスタのレコード対象でロック
            UpdateCnt = FncLockZanMyRec(PI_Struct.CD, PO_ErrMsg, PI_Struct.CNTER)
            ' Any non-zero lock result is returned unchanged. Stored CNTER 3 against
            ' PI_Struct.CNTER 2 gives -100.
            If UpdateCnt <> 0 Then
                FncRet = UpdateCnt
                GoTo UpdateZanErr
            End If

            'SQL文の作成
            Sql = "UPDATE M64_SIHSK_ZAN SET "

            '取込指示ON項目のみをセット
            If _balanceUpdateFlags.importST_KAZN_YMD = True Then
                ' Every SET item ends with a comma because MNT_YMD, INPMAN and CNTER always
                ' follow. With only importST_KAZN_KIN set and ST_KAZN_KIN 1500, the statement sets
                ' ST_KAZN_KIN = 1500, then MNT_YMD, INPMAN and CNTER.
                Sql = Sql & " ST_KAZN_YMD = '" & SqlStr(Com06.Com06_DDto99(PI_Struct.ST_KAZN_YMD)) & "', "
            End If
            If _balanceUpdateFlags.importST_KAZN_KIN = True Then
                Sql = Sql & " ST_KAZN_KIN = " & PI_Struct.ST_KAZN_KIN & ", "
            End If
            If _balanceUpdateFlags.importST_MIZN_KIN = True Then
                Sql = Sql & " ST_MIZN_KIN = " & PI_Struct.ST_MIZN_KIN & ", "
            End If
            If _balanceUpdateFlags.importST_SHZN_YMD = True Then
                Sql = Sql & " ST_SHZN_YMD = '" & SqlStr(Com06.Com06_DDto99(PI_Struct.ST_SHZN_YMD)) & "', "
            End If
            If _balanceUpdateFlags.importST_SHZN_KIN = True Then
                Sql = Sql & " ST_SHZN_KIN = " & PI_Struct.ST_SHZN_KIN & ", "
            End If

            '更新日付の指定がなかったらサーバ時刻をセット
            If PI_MntYmd = "" Then
                ' Without PI_MntYmd the server time is used. A given value is written as passed.
                Sql = Sql & " MNT_YMD = '" & FK01.gcnnMain.GetSvrTime(False) & "',"
            Else
                Sql = Sql & " MNT_YMD = '" & SqlStr(PI_MntYmd) & "',"
            End If

            Sql = Sql & " INPMAN = '" & FK01.gstrInpMan & "', "
            ' Stored CNTER plus 1. A record read with CNTER 2 and saved makes it 3, so a second
            ' save from the old record then fails the lock check.
            Sql = Sql & " CNTER = (CNTER + 1) "

            Sql = Sql & "WHERE "
            Sql = Sql & " SIHSK_CD = '" & SqlStr(PI_Struct.CD) & "' AND "
            Sql = Sql & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            RtnCode = DataAccess.RunSql(Sql, UpdateCnt)

            Select Case RtnCode
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(支払先残高マスタ　支払先コード[" & PI_Struct.CD & "])"
                    FncRet = -115
                    GoTo UpdateZanErr

                Case Com01Def.Com01Err.Ok
                    'ok

                Case Else
                    PO_ErrMsg = "支払先残高マスタの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(支払先残高マスタ　支払先コード[" & PI_Struct.CD & "])"
                    GoTo UpdateZanErr

            End Select

            If UpdateCnt <> 1 Then
                PO_ErrMsg = "更新データがありませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(支払先残高マスタ　支払先コード[" & PI_Struct.CD & "])"
                GoTo UpdateZanErr
            End If

            FncRet = COM01Def.Com01Err.Ok

UpdateZanErr:
        Catch ex As System.Exception
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ReflectedType.ToString() + vbCrLf & MethodName.GetMethod().Name
        End Try
        Return FncRet

    End Function

    ''' <summary>
    ''' 指定支払先の残高マスタ削除
    ''' </summary>
    ''' <param name="PI_SihskCd"></param>
    ''' <param name="PI_OnlyNotNeed">不要データのみ削除する場合はtrue</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncDeleteZan(ByRef PI_SihskCd As String, _
                                  ByRef PI_OnlyNotNeed As Boolean, _
                                  ByRef PO_ErrMsg As String) As Integer

        ' Deletes the M64_SIHSK_ZAN row for PI_SihskCd, or with PI_OnlyNotNeed True only when all
        ' five amount and date fields are blank or zero. A missing row returns 0, and other
        ' failures return -255. The DELETE count is not checked, so a row the filter keeps still
        ' returns 0.
        Dim RtnCode As Com01Def.Com01Err
        Dim Sql As String
        Dim UpdateCnt As Integer

        'リターンコード初期化
        Dim FncRet As Integer = -255

        Try
            PO_ErrMsg = ""

            UpdateCnt = FncLockZanMyRec(PI_SihskCd, PO_ErrMsg)
            If UpdateCnt = -150 Then
                'データが存在しない場合は正常終了
                PO_ErrMsg = ""
                FncRet = COM01Def.Com01Err.Ok
                GoTo DeleteError
            End If

            If UpdateCnt < 0 Then
                PO_ErrMsg = "支払先残高マスタの存在チェックに失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(支払先残高マスタ　支払先コード[" & PI_SihskCd & "])"
                GoTo DeleteError
            End If

            Sql = "DELETE FROM M64_SIHSK_ZAN WHERE "
            Sql = Sql & " SIHSK_CD = '" & SqlStr(PI_SihskCd) & "' AND "

            '不要データのみを削除する時の追加条件
            If PI_OnlyNotNeed = True Then
                ' All five must be blank or zero, so a row with ST_MIZN_KIN 100 stays.
                Sql = Sql & " ST_KAZN_YMD = '' AND "
                Sql = Sql & " ST_KAZN_KIN = 0 AND "
                Sql = Sql & " ST_MIZN_KIN = 0 AND "
                Sql = Sql & " ST_SHZN_YMD = '' AND "
                Sql = Sql & " ST_SHZN_KIN = 0 AND "
            End If

            Sql = Sql & " KAISYA_CD = '" & FK01.gstrKaiCd & "'"

            RtnCode = DataAccess.RunSql(Sql, UpdateCnt)

            Select Case RtnCode
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "支払先残高マスタの削除に失敗しました。ロックエラー　"
                    PO_ErrMsg = PO_ErrMsg & "(支払先残高マスタ　支払先コード[" & PI_SihskCd & "])"
                    GoTo DeleteError

                Case Com01Def.Com01Err.Ok
                    'ok

                Case Else
                    PO_ErrMsg = "支払先残高マスタの削除に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(支払先残高マスタ　支払先コード[" & PI_SihskCd & "])"
                    GoTo DeleteError

            End Select

            FncRet = COM01Def.Com01Err.Ok

DeleteError:
        Catch ex As System.Exception
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ReflectedType.ToString() + vbCrLf & MethodName.GetMethod().Name
        End Try
        Return FncRet

    End Function

    ''' <summary>
    ''' 残高マスタロック
    ''' </summary>
    ''' <param name="PI_SihskCd">支払先コード</param>
    ''' <param name="PO_ErrMsg">エラーメセージ取得用</param>
    ''' <param name="PI_OldCnter">画面表示時のカウンタ（ロック時のカウンタがこれと異なっていたらエラーとする）
    ''' カウンタのチェックをしない場合はこの値を-1とする</param>
    ''' <returns>0:正常終了　1以上:警告　0未満:エラー終了(エラーコード)</returns>
    ''' <remarks></remarks>
    Public Function FncLockZanMyRec(ByVal PI_SihskCd As String, _
                                    ByRef PO_ErrMsg As String, _
                                    Optional ByVal PI_OldCnter As Integer = -1) As Integer

        ' Same results as FncLockMyRec, for M64_SIHSK_ZAN. Returns 0, -100 on a CNTER mismatch,
        ' -150 when there is no row, and -255 for a lock error or any other failure.
        Dim RtnCode As Com01Def.Com01Err
        Dim Sql As String
        Dim myDs As DataSet = Nothing
        'リターンコード初期化
        Dim FncRet As Integer = -255
        Try
            PO_ErrMsg = ""

            Sql = ""
            Sql = "SELECT CNTER FROM M64_SIHSK_ZAN WITH (UPDLOCK) "
            Sql = Sql & "WHERE "
            Sql = Sql & " SIHSK_CD = '" & SqlStr(PI_SihskCd) & "' AND "
            Sql = Sql & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            myDs = New DataSet
            RtnCode = DataAccess.ExecuteAdapter(Sql, myDs, "")

            Select Case RtnCode
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                    PO_ErrMsg = PO_ErrMsg & "(支払先残高マスタ　支払先コード[" & PI_SihskCd & "])"
                    GoTo LockMyRec_End

                Case Com01Def.Com01Err.Ok
                    If PI_OldCnter = -1 Then
                        'チェックしない指定
                    ElseIf CInt(myDs.Tables(0).Rows(0).Item("CNTER")) <> PI_OldCnter Then
                        '他から更新がかかっている
                        PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                        PO_ErrMsg = PO_ErrMsg & "(支払先残高マスタ　支払先コード[" & PI_SihskCd & "])"
                        FncRet = -100
                        GoTo LockMyRec_End
                    End If

                ' FncInsertZan and FncDeleteZan read -150 as no row, not as an error.
                Case Com01Def.Com01Err.Inv
                    '他から削除がかかっている
                    PO_ErrMsg = "他の端末または他の処理により削除されています。"
                    PO_ErrMsg = PO_ErrMsg & "(支払先残高マスタ　支払先コード[" & PI_SihskCd & "])"
                    FncRet = -150
                    GoTo LockMyRec_End

                Case Else
                    PO_ErrMsg = "支払先残高マスタのロックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(支払先残高マスタ　支払先コード[" & PI_SihskCd & "])"
                    GoTo LockMyRec_End

            End Select

            myDs.Dispose()
            myDs = Nothing
            FncRet = Com01Def.Com01Err.Ok

LockMyRec_End:
        Catch ex As System.Exception
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ReflectedType.ToString() + vbCrLf & MethodName.GetMethod().Name
        Finally
            Try
                If Not myDs Is Nothing Then myDs.Dispose()
            Catch ex As Exception

            End Try
        End Try
        Return FncRet
    End Function
#End Region


#Region "独自メソッド"

    ''' <summary>
    ''' 運用マスタから仕入先マスタの初期値を読み込む
    ''' </summary>
    ''' <param name="PO_TokskDef">返却用の構造体</param>
    ''' <remarks></remarks>
    Private Sub GetUserDefData(ByRef PO_TokskDef As gtypSirskDef)

        ' Fills PO_TokskDef from C15_UNYO rows for this company whose UNYO_KEY contains M42Def.
        ' Unknown keys are ignored. A failed query or a bad value silently leaves the remaining
        ' fields at the defaults from Initialize.
        Dim Sql As New StringBuilder()
        Dim myDs As DataSet = Nothing

        Try
            PO_TokskDef.Initialize()

            Sql.Length = 0

            Sql.AppendLine("SELECT UNYO_KEY, UNYO_VAL ")
            Sql.AppendLine("FROM C15_UNYO ")
            ' LIKE fetches candidate keys, and the Select Case below keeps only the four exact
            ' ones.
            Sql.AppendLine("WHERE UNYO_KEY LIKE '%M42Def%' AND KAISYA_CD ='" & FK01.gstrKaiCd & "' ")


            myDs = New DataSet()
            If DataAccess.ExecuteAdapter(Sql.ToString(), myDs, "") <> Com01Def.Com01Err.Ok Then
                Exit Sub
            End If

            For cnt As Integer = 0 To myDs.Tables(0).Rows.Count - 1
                Select Case CStr(myDs.Tables(0).Rows(cnt).Item("UNYO_KEY"))
                    Case "M42Def_KEISYO_NM"
                        PO_TokskDef.KEISYO_NM = myDs.Tables(0).Rows(cnt).Item("UNYO_VAL")
                    Case "M42Def_TAX_PROC_FL"
                        ' CInt throws on a non-numeric value. The empty Catch then ends the loop,
                        ' leaving later keys unread.
                        PO_TokskDef.TAX_PROC_FL = CInt(myDs.Tables(0).Rows(cnt).Item("UNYO_VAL"))
                    Case "M42Def_TAX_HSU_FL"
                        PO_TokskDef.TAX_HSU_FL = CInt(myDs.Tables(0).Rows(cnt).Item("UNYO_VAL"))
                    Case "M42Def_KNG_HSU_FL"
                        PO_TokskDef.KNG_HSU_FL = CInt(myDs.Tables(0).Rows(cnt).Item("UNYO_VAL"))
                End Select
            Next


        Catch ex As Exception

        Finally
            Try
                If Not myDs Is Nothing Then myDs.Dispose()
            Catch ex As Exception

            End Try
        End Try

    End Sub


#End Region
#Region "独自メソッド"
    ''' <summary>
    ''' 大文字・小文字違いの同じコードが登録済みか確認する
    ''' </summary>
    ''' <param name="PI_Cd">確認したいコード</param>
    ''' <param name="PO_ErrMsg">エラーメセージ取得用</param>
    ''' <returns>0:重複なし　-100:大文字・小文字違いのコードが登録済み　それ以外の0未満:SQLエラー</returns>
    ''' <remarks></remarks>
    Public Function CheckCd_Lower(ByVal PI_Cd As String, ByRef PO_ErrMsg As String) As Integer

        ' Looks for a stored code equal to PI_Cd ignoring case, with PI_Cd trimmed. Returns -100
        ' when the match differs from PI_Cd, 0 when there is none or it matches exactly, and -255
        ' on failure. Stored ab01 against new AB01 gives -100. Stored AB01 against AB01 gives 0,
        ' leaving the exact duplicate to the INSERT's key check.
        Dim Sql As New StringBuilder()
        Dim FncRet As Integer = -255
        Dim RtnCode As Com01Def.Com01Err
        Dim myDs As New DataSet

        Try
            PO_ErrMsg = ""
            Sql.Length = 0

            Sql.AppendLine("SELECT SIRSK_CD FROM M42_SIRSK")
            Sql.AppendLine("WHERE ")
            Sql.AppendLine(" LOWER(SIRSK_CD) = LOWER('" & SqlStr(PI_Cd.Trim()) & "') ")
            Sql.AppendLine(" AND KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            myDs = New DataSet()
            RtnCode = DataAccess.ExecuteAdapter(Sql.ToString(), myDs, "")

            If RtnCode < 0 Then
                PO_ErrMsg = "仕入れ先マスタの読み込みに失敗しました。"
                GoTo CheckCd_e
            End If

            If RtnCode = Com01Def.Com01Err.Inv Then
                '重複コードがないので良しとしておく
                FncRet = 0
                GoTo CheckCd_e

            End If
            ' Only Rows(0) is compared. With several case variants stored, the result depends on
            ' which row comes first.
            If CStr(myDs.Tables(0).Rows(0).Item("SIRSK_CD")).Trim() <> PI_Cd.Trim() Then
                FncRet = -100
                GoTo CheckCd_e

            End If

            FncRet = 0


CheckCd_e:
        Catch ex As System.Exception
            Dim MethodName As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & MethodName.GetMethod().ReflectedType.ToString() + vbCrLf & MethodName.GetMethod().Name
        Finally
            Try
                If Not myDs Is Nothing Then myDs.Dispose()
            Catch ex As Exception

            End Try
        End Try
        Return FncRet

    End Function

    ''' <summary>
    ''' SQL文字列リテラル用に単一引用符を二重化する
    ''' </summary>
    ''' <param name="PI_Value">埋め込む値</param>
    ''' <returns>引用符を二重化した文字列</returns>
    ''' <remarks></remarks>
    Private Shared Function SqlStr(ByVal PI_Value As String) As String
        ' Nothing becomes an empty string, so a field that was never set still produces '' in the
        ' SQL.
        If PI_Value Is Nothing Then Return ""
        ' Doubling quotes keeps the value inside its literal: ab'c is written as ab''c and stored
        ' as ab'c.
        Return PI_Value.Replace("'", "''")
    End Function
#End Region

End Class
