' Declares the supporting types for this partial form class, which inherits FRM_COM01_001: a
' structure that pairs a code string with a row index, a private mode enumeration, a 103-member
' column enumeration and a two-value target enumeration. Every enumeration gives each member an
' explicit integer value that starts at 0.
Partial Class FRM_M42_001
    Inherits MiteRio.FRM_COM01_001

    ''' <summary>
    ''' A new hjoCheck value starts with hjoCd as Nothing and rowIdx as 0. Initialize puts it into
    ''' an explicit empty state instead.
    ''' </summary>
    Public Structure hjoCheck
        Public hjoCd As String
        Public rowIdx As Integer
        Public Sub Initialize()
            hjoCd = ""
            ' -1 lies outside any zero-based index, so it can mark that no row is set.
            rowIdx = -1
        End Sub
    End Structure

    ''' <summary>
    ''' Because this enum is Private, only this class and its partial files can see it. An
    ''' unassigned MyMode variable equals InitErr, since that member is 0.
    ''' </summary>
    Private Enum MyMode As Integer
        InitErr = 0
        ItiranInit = 1
        ItiranChanged = 2
        KobetuInit = 3
        KobetuAdd = 4
        KobetuEdit = 5
        KobetuEditChanged = 6
    End Enum

    ''' <summary>
    ''' The values run without gaps from 0 to 102. Inserting a member partway through means
    ''' renumbering every later member and every place that stores these numbers.
    ''' </summary>
    Public Enum enmCol As Integer
        HenkoFlg = 0
        DelBtn = 1
        Cd = 2
        Nm1 = 3
        Nm2 = 4
        KeisyoNm = 5
        Rm = 6
        Km = 7
        PostNo = 8
        Adr1 = 9
        Adr2 = 10
        Telno = 11
        Faxno = 12
        Mail = 13
        Url = 14
        Bikou = 15
        Bikou2 = 16
        Bikou3 = 17
        SirskKbn1 = 18
        SirskKbn2 = 19
        SirskKbn3 = 20
        SirskKbn4 = 21
        SirskKbn5 = 22
        JigyouCd = 23
        JigyouRm = 24
        SirskBnrCd = 25
        SirskBnrNm = 26
        EigTntCd = 27
        EigTntRm = 28
        SirskSyubetu = 29
        SirskSyubetuNm = 30
        TikuCd = 31
        TikuNm = 32
        OyaFl = 33
        OyaFlNm = 34
        SihskCd = 35
        SimeType = 36
        SimeTypeNm = 37
        KaisyuCdTudo = 38
        KaisyuNmTudo = 39
        SimeYmd1 = 40
        KaisyuCd1 = 41
        KaisyuNm1 = 42
        SimeYmd2 = 43
        KaisyuCd2 = 44
        KaisyuNm2 = 45
        SimeYmd3 = 46
        KaisyuCd3 = 47
        KaisyuNm3 = 48
        TaxProcFl = 49
        TaxProcFlNm = 50
        GenkakeFl = 51
        GenkakeFlNm = 52
        TaxHsuFl = 53
        TaxHsuFlNm = 54
        KngHsuFl = 55
        KngHsuFlNm = 56
        TkaSyurui = 57
        TkaSyuruiNm = 58
        TkaKakeRate = 59
        KakouPrnFl = 60
        KakouPrnFlNm = 61
        ChuPrnFl = 62
        ChuPrnFlNm = 63
        SokudenFl = 64
        SokudenFlNm = 65
        TesuuryoFl = 66
        TesuuryoFlNm = 67
        TegataSite = 68
        KozaCd = 69
        KozaNm = 70
        SousaiTokskCd = 71
        SousaiTokskRm = 72
        YayoiHjo = 73
        DaijinHjo = 74
        BugyoTorisk = 75
        SiyoKbn = 76
        SiyoKbnNm = 77
        FbFl = 78
        FbFlNm = 79
        FbBankCd = 80
        FbBankNm = 81
        FbBankKn = 82
        FbSitenCd = 83
        FbSitenNm = 84
        FbSitenKn = 85
        FbKozaNo = 86
        FbKozaSyu = 87
        FbKozaSyuNm = 88
        FbKozaKn = 89
        FbTakoFl = 90
        FbTakoFlNm = 91
        FbTesuryoFl = 92
        FbTesuryoFlNm = 93
        FbTesuryo = 94
        FbFuriHouFl = 95
        FbFuriHouFlNm = 96
        ShaSimYmd = 97
        Hindo = 98
        TrkYmd = 99
        MntYmd = 100
        Inpman = 101
        Cnter = 102
    End Enum

    ''' <summary>
    ''' An unassigned enmTaisyo variable defaults to Itiran (0).
    ''' </summary>
    Public Enum enmTaisyo As Integer
        Itiran = 0
        Kobetu = 1
    End Enum

End Class
