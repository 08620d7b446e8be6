' Declares the enumerations nested in the partial form class FRM_M52_001: a private set of modes,
' a two-value target selector, and a long ordinal list, enmCol, that ends in the sentinel ListEnd.
' No logic lives here. Each enum takes Visual Basic's default Integer values, which start at 0 and
' rise by one in declaration order, so a member's position is its value.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win
Imports MiteRio.LornefenControls.ConstCls
Imports GrapeCity.Framework.Common.Utility

Partial Public Class FRM_M52_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' MyMode is private, so only code inside this partial class can use it; its values run from
    ''' InitErr = 0 to KobetuEditChanged = 6.
    ''' </summary>
    Private Enum MyMode
        InitErr
        ItiranInit
        ItiranChanged
        KobetuInit
        KobetuAdd
        KobetuEdit
        KobetuEditChanged
    End Enum

    ''' <summary>
    ''' 操作するタブ
    ''' </summary>
    Public Enum enmTaisyo
        ''' <summary>
        ''' Itiran is 0 and Kobetu is 1.
        ''' </summary>
        Itiran
        Kobetu
    End Enum

    ''' <summary>
    ''' スプレッドのカラム
    '''     2013/08/09 Update ISNO : 1755
    ''' </summary>
    Public Enum enmCol
        ''' <summary>
        ''' HenkoFlg is 0 and each later member is one more, so Cd is 4. Inserting, removing or
        ''' reordering a member shifts the value of every member after it, and code that stores or
        ''' compares these numbers would then point at a different member.
        ''' </summary>
        HenkoFlg
        denCount
        prdHdcnt
        DelBtn
        Cd
        Nm1
        Nm2
        SunpouInjiFl
        Km
        Rm
        SurTaniNm
        Sunpou1
        Sunpou1Tani
        Sunpou2
        Sunpou2Tani
        Sunpou3
        Sunpou3Tani
        Sunpou4
        Sunpou4Tani
        KousyuCd
        KousyuNm
        KeijouCd
        KeijouNm
        HyoumenCd
        HyoumenNm
        Metuke
        KanseihinFl
        TaniJur
        JurHsuFl
        JurHsuFlNm
        LotFl
        LotFlNm
        JigyouCd
        JigyouRm
        HinBnrCd1
        HinBnrNm1
        HinBnrCd2
        HinBnrNm2
        HinBnrCd3
        HinBnrNm3
        HinBnrCd4
        HinBnrNm4
        HinBnrCd5
        HinBnrNm5
        HinBnrCd6
        HinBnrNm6
        KazeiUriCd
        KazeiUriRm
        KazeiSirCd
        KazeiSirRm

        ''' <summary>
        ''' Blank lines only group members and do not affect numbering; HinSyuCdHtu directly follows
        ''' KazeiSirRm and takes the value 50.
        ''' </summary>
        HinSyuCdHtu
        HinSyuCdHtuNm
        HinSyuCdSir
        HinSyuCdSirNm
        HinSyuCdJyu
        HinSyuCdJyuNm
        HinSyuCdUri
        HinSyuCdUriNm
        HinSyuCdNsk
        HinSyuCdNskNm
        HinSyuCdPrd
        HinSyuCdPrdNm

        HinKbn1
        HinKbn2
        HinKbn3
        HinKbn4
        HinKbn5
        SurKanriKbn
        SurKanriKbnNm
        TankaKbn
        TankaKbnNm
        GTankaKbn
        GTankaKbnNm

        KngHsuFl
        KngHsuFlNm

        JurInjiKbn
        JurInjiKbnNm
        KakerituYouhi
        KakerituYouhiNm
        ZaikoYouhi
        ZaikoYouhiNm

        TanaHou
        TanaHouNm
        GenkaHou
        GenkaHouNm

        YoteiSurYouhi
        YoteiSurYouhiNm
        YoteiSur
        TokskCd
        TokskRm
        SirskCd
        SirskRm
        LeadTime
        SyokeihiFl

        BugyoKariKmk
        DaijinKariKmk
        YayoiKariKmk

        KariHjoFl
        BugyoKariHjo
        DaijinKariHjo
        YayoiKariHjo

        SurHgenTnkNuki
        JurHgenTnkNuki
        SurHuriTnkNuki
        JurHuriTnkNuki
        SurUriTnk1_Nuki
        SurUriTnk2_Nuki
        SurUriTnk3_Nuki
        SurUriTnk4_Nuki
        JurUriTnk1_Nuki
        JurUriTnk2_Nuki
        JurUriTnk3_Nuki
        JurUriTnk4_Nuki
        ChgTnkYmd
        SurHuriTnkNuki_Bf
        JurHuriTnkNuki_Bf
        SurUriTnk1_Nuki_Bf
        SurUriTnk2_Nuki_Bf
        SurUriTnk3_Nuki_Bf
        SurUriTnk4_Nuki_Bf
        JurUriTnk1_Nuki_Bf
        JurUriTnk2_Nuki_Bf
        JurUriTnk3_Nuki_Bf
        JurUriTnk4_Nuki_Bf

        SurHsirTnkNuki
        JurHsirTnkNuki
        SurZaiTnk
        JurZaiTnk

        Bikou
        Bikou2
        Bikou3

        SiyoKbn
        SiyoKbnNm
        EnduDay
        SurEnduTnkNuki
        JurEnduDay
        JurEnduTnkNuki
        EndsDay
        SurEndsTnkNuki
        JurEndsDay
        JurEndsTnkNuki
        TrkYmd
        MntYmd
        Inpman
        Cnter

        ''' <summary>
        ''' ListEnd stays last, so its value, 145, equals the number of members before it; add new
        ''' members above it to keep that count correct.
        ''' </summary>
        ListEnd
    End Enum

End Class
