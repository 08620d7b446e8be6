' Declares the shared data shapes for MDL_C22_001: step numbers, per-slip and per-tax-rate money
' totals, per-target column definition lists, item flags, import error records,
' code-plus-master-record pairs, numbering method settings and search conditions. Apart from
' Koumoku.AddSetKoumoku, which appends definitions and numbers their rows, the members only hold
' values. Each structure has an Initialize method that returns every field to a known starting
' value, since Visual Basic structures cannot declare a parameterless constructor. Structures
' whose fields are lists or master records must go through Initialize before first use, because
' those fields stay Nothing in a default instance.
Option Strict On
Option Explicit On

Imports FKCOMMON
Imports FKCOMMON.FKLibrary

Partial Module MDL_C22_001

    ''' <summary>
    ''' Step numbers 0, 1 and 2 in declaration order: ReadTxt is set to 0 explicitly and the next
    ''' two follow by implicit increment.
    ''' </summary>
    Public Enum enmStepNo As Integer
        ReadTxt = 0
        MakeLst
        Insert
    End Enum
    '伝票数集計作業
    Public Structure typBdTotal
        ''' <summary>
        ''' The Kake_ and Syokeihi_ groups below repeat the line count and the KIN, ZEIOFF and ZEI
        ''' amounts under their own prefixes. Each group also adds a _Kazei line count that the
        ''' overall group lacks, while IKKATUZEI exists only in the overall group.
        ''' </summary>
        Dim LineCnt As Integer '全行数

        Dim KIN As Decimal
        Dim ZEIOFF As Decimal
        Dim ZEI As Decimal
        Dim IKKATUZEI As Decimal
        Dim Kake_LineCnt As Integer
        Dim Kake_LineCnt_Kazei As Integer
        Dim Kake_KIN As Decimal
        Dim Kake_ZEIOFF As Decimal
        Dim Kake_ZEI As Decimal

        Dim Syokeihi_LineCnt As Integer
        Dim Syokeihi_LineCnt_Kazei As Integer
        Dim Syokeihi_KIN As Decimal
        Dim Syokeihi_ZEIOFF As Decimal
        Dim Syokeihi_ZEI As Decimal

        ''' <summary>
        ''' Sets every counter and amount back to zero. A total reused for another slip must go
        ''' through this first, or the previous values carry into the new accumulation.
        ''' </summary>
        Public Sub Initialize()
            LineCnt = 0

            KIN = 0
            ZEIOFF = 0
            ZEI = 0
            IKKATUZEI = 0
            Kake_LineCnt = 0
            Kake_LineCnt_Kazei = 0
            Kake_KIN = 0
            Kake_ZEIOFF = 0
            Kake_ZEI = 0

            Syokeihi_LineCnt = 0
            Syokeihi_LineCnt_Kazei = 0
            Syokeihi_KIN = 0
            Syokeihi_ZEIOFF = 0
            Syokeihi_ZEI = 0
        End Sub
    End Structure
    ''' <summary>
    ''' Tax figures for one detail line, found by MeiSeq, with the per-line tax kept apart from the
    ''' IkkatuZei amount so both can be carried for the same line.
    ''' </summary>
    Public Structure typTaxLine
        Dim MeiSeq As Integer
        Dim LineZei As Decimal
        Dim IkkatuZei As Decimal

        ''' <summary>
        ''' Leaves MeiSeq at 0, which is also the value a default instance already has.
        ''' </summary>
        Public Sub Initialize()
            MeiSeq = 0
            LineZei = 0
            IkkatuZei = 0
        End Sub
    End Structure

    ''' <summary>
    ''' One ordered column definition list per enmTaisyo target. The lists are Nothing in a default
    ''' instance, so Initialize must run before AddSetKoumoku, which would otherwise fail with a
    ''' NullReferenceException on Count.
    ''' </summary>
    Public Structure Koumoku
        Dim Koumoku_Mit As List(Of KoumokuDef)
        Dim Koumoku_Jyu As List(Of KoumokuDef)
        Dim Koumoku_Uri As List(Of KoumokuDef)
        Dim Koumoku_Htu As List(Of KoumokuDef)
        Dim Koumoku_Sir As List(Of KoumokuDef)
        Dim Koumoku_Nyk As List(Of KoumokuDef)
        Dim Koumoku_Sha As List(Of KoumokuDef)

        ''' <summary>
        ''' Replaces all seven lists with new empty ones. Calling it again drops the definitions
        ''' already added. Another copy of this structure that shares the old list references still
        ''' sees those old entries.
        ''' </summary>
        Public Sub Initialize()
            Koumoku_Mit = New List(Of KoumokuDef)
            Koumoku_Jyu = New List(Of KoumokuDef)
            Koumoku_Uri = New List(Of KoumokuDef)
            Koumoku_Htu = New List(Of KoumokuDef)
            Koumoku_Sir = New List(Of KoumokuDef)
            Koumoku_Nyk = New List(Of KoumokuDef)
            Koumoku_Sha = New List(Of KoumokuDef)
        End Sub
        ''' <summary>
        ''' Appends a definition to the list for the given target and stamps its row with the
        ''' position it will take. KoumokuDef is a structure passed by value, so row is written only
        ''' to the local copy that goes into the list, and the caller's own variable keeps its old
        ''' row. A target value missing from the Select Case adds nothing and raises no error.
        ''' </summary>
        Public Sub AddSetKoumoku(ByVal PI_Taisyo As enmTaisyo, PI_KoumokuDef As KoumokuDef)
            Select Case PI_Taisyo
                Case enmTaisyo.Mit
                    ' Count is read before Add, so row equals the zero-based index of the new
                    ' entry. For example, with three definitions already in Koumoku_Mit, the new
                    ' one gets row 3 and lands at index 3.
                    PI_KoumokuDef.row = Koumoku_Mit.Count
                    Koumoku_Mit.Add(PI_KoumokuDef)
                Case enmTaisyo.Jyu
                    PI_KoumokuDef.row = Koumoku_Jyu.Count
                    Koumoku_Jyu.Add(PI_KoumokuDef)
                Case enmTaisyo.Uri
                    PI_KoumokuDef.row = Koumoku_Uri.Count
                    Koumoku_Uri.Add(PI_KoumokuDef)
                Case enmTaisyo.Htu
                    PI_KoumokuDef.row = Koumoku_Htu.Count
                    Koumoku_Htu.Add(PI_KoumokuDef)
                Case enmTaisyo.Sir
                    PI_KoumokuDef.row = Koumoku_Sir.Count
                    Koumoku_Sir.Add(PI_KoumokuDef)
                Case enmTaisyo.Nyk
                    PI_KoumokuDef.row = Koumoku_Nyk.Count
                    Koumoku_Nyk.Add(PI_KoumokuDef)
                Case enmTaisyo.Sha
                    PI_KoumokuDef.row = Koumoku_Sha.Count
                    Koumoku_Sha.Add(PI_KoumokuDef)
            End Select
        End Sub
    End Structure

    ''' <summary>
    ''' One column definition. Any row value set before AddSetKoumoku is overwritten there with the
    ''' entry's list position.
    ''' </summary>
    Public Structure KoumokuDef
        Dim row As Integer
        Dim ID As String
        Dim Key As Boolean
        Dim JpnNm As String
        Public Sub Initialize()
            row = 0     'データ行行Index
            ID = ""
            Key = False 'キー有無
            JpnNm = ""  '日本語項目名
        End Sub
    End Structure

    ''' <summary>
    ''' One Boolean flag per item, all False in a default instance. The structure holds no logic, so
    ''' a flag's meaning depends entirely on the code that reads it.
    ''' </summary>
    Public Structure ChkKoumoku
        Dim blnGenkakeFl As Boolean
        Dim blnTanCd As Boolean
        Dim blnTokskNm1 As Boolean
        Dim blnTokskNm2 As Boolean
        Dim blnSirskNm1 As Boolean
        Dim blnSirskNm2 As Boolean
        Dim blnNounyuNm1 As Boolean
        Dim blnNounyuNm2 As Boolean
        Dim blnChokusoNm1 As Boolean
        Dim blnChokusoNm2 As Boolean
        Dim blnPostNo As Boolean
        Dim blnAdr1 As Boolean
        Dim blnAdr2 As Boolean
        Dim blnTelNo As Boolean
        Dim blnTekiNm1 As Boolean
        Dim blnTekiNm2 As Boolean
        Dim blnHaitYmd As Boolean
        Dim blnSimeYmd As Boolean
        Dim blnKeijoFl As Boolean
        Dim blnkakouFl As Boolean
        Dim blnHtuState As Boolean
        Dim blnNyuDenSyuFl As Boolean
        Dim blnShaDenSyuFl As Boolean
        Dim blnHinNm1 As Boolean
        Dim blnKikaku As Boolean
        Dim blnHinSyuCd As Boolean
        Dim blnKazeiCd As Boolean


        Dim blnSunPou1 As Boolean
        Dim blnSunPou2 As Boolean
        Dim blnSunPou3 As Boolean
        Dim blnSunPou4 As Boolean
        Dim blnKousa1P As Boolean
        Dim blnKousa1N As Boolean
        Dim blnKousa2P As Boolean
        Dim blnKousa2N As Boolean
        Dim blnKousa3P As Boolean
        Dim blnKousa3N As Boolean
        Dim blnKousa4P As Boolean
        Dim blnKousa4N As Boolean
        Dim blnLotNo As Boolean
        Dim blnLotRenban As Boolean
        Dim blnJurKeiFl As Boolean
        Dim blnTankaKbn As Boolean
        Dim blnGTankaKbn As Boolean
        Dim blnKakouMeiKbn As Boolean
        Dim blnTaniJur As Boolean
        Dim blnTaniNagasa As Boolean
        Dim blnNobeNagasa As Boolean
        Dim blnSurTaniNm As Boolean
        Dim blnJur As Boolean
        Dim blnKin As Boolean
        Dim blnGenka As Boolean
        Dim blnMeiNouki As Boolean
        Dim blnFurYmd As Boolean
        Dim blnTegYmd As Boolean
        Dim blnTegYmdHen As Boolean
        Dim blnMihaKin As Boolean

        ''' <summary>
        ''' Returns every flag to False. This matters when a variable is reused, because a fresh
        ''' instance already starts all False.
        ''' </summary>
        Public Sub Initialize()
            blnGenkakeFl = False
            blnTanCd = False
            blnTokskNm1 = False
            blnTokskNm2 = False
            blnSirskNm1 = False
            blnSirskNm2 = False
            blnNounyuNm1 = False
            blnNounyuNm2 = False
            blnChokusoNm1 = False
            blnChokusoNm2 = False
            blnPostNo = False
            blnAdr1 = False
            blnAdr2 = False
            blnTelNo = False
            blnTekiNm1 = False
            blnTekiNm2 = False
            blnHaitYmd = False
            blnSimeYmd = False
            blnKeijoFl = False
            blnkakouFl = False
            blnHtuState = False
            blnNyuDenSyuFl = False
            blnShaDenSyuFl = False
            blnHinNm1 = False
            blnKikaku = False
            blnHinSyuCd = False
            blnKazeiCd = False


            blnSunPou1 = False
            blnSunPou2 = False
            blnSunPou3 = False
            blnSunPou4 = False
            blnKousa1P = False
            blnKousa1N = False
            blnKousa2P = False
            blnKousa2N = False
            blnKousa3P = False
            blnKousa3N = False
            blnKousa4P = False
            blnKousa4N = False
            blnLotNo = False
            blnLotRenban = False
            blnJurKeiFl = False
            blnTankaKbn = False
            blnGTankaKbn = False
            blnKakouMeiKbn = False
            blnTaniJur = False
            blnTaniNagasa = False
            blnNobeNagasa = False
            blnSurTaniNm = False
            blnJur = False
            blnKin = False
            blnGenka = False
            blnMeiNouki = False
            blnFurYmd = False
            blnTegYmd = False
            blnTegYmdHen = False
            blnMihaKin = False

        End Sub
    End Structure

    ''' <summary>
    ''' One import error record: the line number and DenNo it belongs to, plus any number of
    ''' messages. Errors is Nothing until Initialize runs, so adding a message before that fails.
    ''' </summary>
    Public Structure typImpErr
        Dim LineNo As Integer
        Dim DenNo As String
        Dim Errors As List(Of String)
        Public Sub Initialize()
            LineNo = 0
            DenNo = ""
            Errors = New List(Of String)
            Errors.Clear()
        End Sub
    End Structure
    Public Structure typImpErr_Den
        Dim Imp_Key As String
        Public Sub Initialize()
            Imp_Key = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Pairs a code with its master record. The same code-plus-record shape repeats for each master
    ''' type below, and each Initialize clears the code and replaces the record with a new one
    ''' before initializing it.
    ''' </summary>
    Public Structure typTok
        Dim TokskCd As String
        Dim TokskMst As CLS_M32_Toksk.gtypToksk
        Public Sub Initialize()
            TokskCd = ""
            ' The record is rebuilt with New before its own Initialize runs, so nothing from an
            ' earlier lookup survives a reset of this pair.
            TokskMst = New CLS_M32_Toksk.gtypToksk
            TokskMst.Initialize(False)
        End Sub
    End Structure
    Public Structure typSir
        Dim SirskCd As String
        Dim SirskMst As CLS_M42_Sirsk.gtypSirsk
        Public Sub Initialize()
            SirskCd = ""
            SirskMst = New CLS_M42_Sirsk.gtypSirsk
            SirskMst.Initialize(False)
        End Sub
    End Structure
    Public Structure typTan
        Dim TanCd As String
        Dim TanMst As gtypTanto_Rec
        Public Sub Initialize()
            TanCd = ""
            TanMst = New gtypTanto_Rec
            TanMst.Initialize()
        End Sub
    End Structure
    Public Structure typHin
        Dim HinCd As String
        Dim HinMst As CLS_M52_Hin.gtypHin
        Public Sub Initialize()
            HinCd = ""
            HinMst = New CLS_M52_Hin.gtypHin
            HinMst.Initialize(False)
        End Sub
    End Structure
    Public Structure typNou
        Dim NounyuCd As String
        Dim NounyuMst As gtypNounyu_Rec
        Public Sub Initialize()
            NounyuCd = ""
            NounyuMst = New gtypNounyu_Rec
            NounyuMst.Initialize()
        End Sub
    End Structure
    Public Structure typCho
        Dim ChokusoCd As String
        Dim ChokusoMst As gtypChokuso_Rec
        Public Sub Initialize()
            ChokusoCd = ""
            ChokusoMst = New gtypChokuso_Rec
            ChokusoMst.Initialize()
        End Sub
    End Structure
    Public Structure typSouko
        Dim SoukoCd As String
        Dim SoukoMst As gtypSouko_Rec
        Public Sub Initialize()
            SoukoCd = ""
            SoukoMst = New gtypSouko_Rec
            SoukoMst.Initialize()
        End Sub
    End Structure
    Public Structure typTiku
        Dim TikuCd As String
        Dim TikuMst As gtypBnr_Rec
        Public Sub Initialize()
            TikuCd = ""
            TikuMst = New gtypBnr_Rec
            TikuMst.Initialize()
        End Sub
    End Structure
    Public Structure typTekiyou
        Dim TekiyouCd As String
        Dim TekiyouMst As gtypTekiyou_Rec
        Public Sub Initialize()
            TekiyouCd = ""
            TekiyouMst = New gtypTekiyou_Rec
            TekiyouMst.Initialize()
        End Sub
    End Structure
    Public Structure typKoza
        Dim KozaCd As String
        Dim KozaMst As gtypKoza_Rec
        Public Sub Initialize()
            KozaCd = ""
            KozaMst = New gtypKoza_Rec
            KozaMst.Initialize()
        End Sub
    End Structure
    Public Structure typHinSyu
        Dim HinSyuCd As String
        Dim HinSyuMst As CLS_M62_HinSyu.gtypHinSyu
        Public Sub Initialize()
            HinSyuCd = ""
            HinSyuMst = New CLS_M62_HinSyu.gtypHinSyu
            HinSyuMst.Initialize()
        End Sub
    End Structure
    Public Structure typKazei
        Dim KazeiCd As String
        Dim KazeiMst As CLS_M01_Kazei.gtypKazeiHd
        Public Sub Initialize()
            KazeiCd = ""
            KazeiMst = New CLS_M01_Kazei.gtypKazeiHd
            KazeiMst.Initialize()
        End Sub
    End Structure
    ''' <summary>
    ''' One numbering method per target, covering the same seven targets as the lists in Koumoku.
    ''' </summary>
    Public Structure typSaiban
        Dim SaibanHou_Mit As genmSaibanHou
        Dim SaibanHou_Jyu As genmSaibanHou
        Dim SaibanHou_Uri As genmSaibanHou
        Dim SaibanHou_Htu As genmSaibanHou
        Dim SaibanHou_Sir As genmSaibanHou
        Dim SaibanHou_Nyk As genmSaibanHou
        Dim SaibanHou_Sha As genmSaibanHou
        ''' <summary>
        ''' Every target starts as EikyuRenban until a caller assigns another genmSaibanHou value.
        ''' </summary>
        Public Sub Initialize()
            SaibanHou_Mit = genmSaibanHou.EikyuRenban
            SaibanHou_Jyu = genmSaibanHou.EikyuRenban
            SaibanHou_Uri = genmSaibanHou.EikyuRenban
            SaibanHou_Htu = genmSaibanHou.EikyuRenban
            SaibanHou_Sir = genmSaibanHou.EikyuRenban
            SaibanHou_Nyk = genmSaibanHou.EikyuRenban
            SaibanHou_Sha = genmSaibanHou.EikyuRenban
        End Sub
    End Structure
    ''' <summary>
    ''' Normal and Imp are numbered 0 and 1 explicitly, so their stored values stay fixed even if
    ''' the members are reordered.
    ''' </summary>
    Public Enum genmImportFl As Integer
        Normal = 0
        Imp = 1
    End Enum
    '取込検索条件
    Public Structure typJoken
        ''' <summary>
        ''' Starts as SeijoOnly (0) after Initialize. AllErr (1) is the only other member of the
        ''' enum.
        ''' </summary>
        Dim TorikomiErrType As enmTorikomiErrType
        ''' <summary>
        ''' The date bounds are held as strings, and Initialize leaves both empty.
        ''' </summary>
        Dim TorikomiYmdFr As String
        Dim TorikomiYmdTo As String
        Public Sub Initialize()
            TorikomiErrType = enmTorikomiErrType.SeijoOnly
            TorikomiYmdFr = ""
            TorikomiYmdTo = ""
        End Sub
    End Structure
    ''' <summary>
    ''' AllErr gets 1 by implicit increment after SeijoOnly.
    ''' </summary>
    Public Enum enmTorikomiErrType As Integer
        SeijoOnly = 0
        AllErr
    End Enum

    ''' <summary>
    ''' Totals for one tax rate, identified by ZEIRIT together with KAZEI_CD and KAZEI_RM. Compared
    ''' with typBdTotal, it adds HasuuZei, an _Neb copy of the four main amounts, and IKKATUZEI and
    ''' HasuuZei under the Kake_ and Syokeihi_ prefixes. It keeps no _Kazei line counts.
    ''' </summary>
    Public Structure typTotalByZeirit
        Dim ZEIRIT As Decimal
        Dim KAZEI_CD As String
        Dim KAZEI_RM As String
        Dim KIN As Decimal
        Dim ZEIOFF As Decimal
        Dim ZEI As Decimal
        Dim IKKATUZEI As Decimal
        Dim HasuuZei As Decimal
        Dim KIN_Neb As Decimal
        Dim ZEIOFF_Neb As Decimal
        Dim ZEI_Neb As Decimal
        Dim IKKATUZEI_Neb As Decimal
        Dim Kake_LineCnt As Integer
        Dim Kake_KIN As Decimal
        Dim Kake_ZEIOFF As Decimal
        Dim Kake_ZEI As Decimal
        Dim Kake_IKKATUZEI As Decimal
        Dim Kake_HasuuZei As Decimal

        Dim Syokeihi_LineCnt As Integer
        Dim Syokeihi_KIN As Decimal
        Dim Syokeihi_ZEIOFF As Decimal
        Dim Syokeihi_ZEI As Decimal
        Dim Syokeihi_IKKATUZEI As Decimal
        Dim Syokeihi_HasuuZei As Decimal

        ''' <summary>
        ''' Clears the rate and both strings along with every amount, so an initialized entry
        ''' carries rate 0 and no tax code until one is assigned.
        ''' </summary>
        Public Sub Initialize()
            ZEIRIT = 0
            KAZEI_CD = ""
            KAZEI_RM = ""
            KIN = 0
            ZEIOFF = 0
            ZEI = 0
            IKKATUZEI = 0
            HasuuZei = 0
            KIN_Neb = 0
            ZEIOFF_Neb = 0
            ZEI_Neb = 0
            IKKATUZEI_Neb = 0
            Kake_LineCnt = 0
            Kake_KIN = 0
            Kake_ZEIOFF = 0
            Kake_ZEI = 0
            Kake_IKKATUZEI = 0
            Kake_HasuuZei = 0

            Syokeihi_LineCnt = 0
            Syokeihi_KIN = 0
            Syokeihi_ZEIOFF = 0
            Syokeihi_ZEI = 0
            Syokeihi_IKKATUZEI = 0
            Syokeihi_HasuuZei = 0
        End Sub
    End Structure

End Module
