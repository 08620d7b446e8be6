''' <summary>
''' 一覧スプレッドの列位置（SpdAddRow・ShowSetumei が使う名前で enmCol の列を指す）
''' </summary>
Partial Public Class FRM_M42_001

    ''' <summary>
    ''' Has the same value as m_colIndex_CheckOnly.DelChk, because both take enmCol.DelBtn. The
    ''' delete column can therefore be used either as an Integer constant or as an enum member.
    ''' </summary>
    Private Const m_colIndex_DelChk As Integer = enmCol.DelBtn

    ''' <summary>
    ''' A one-member enum for the delete column, which m_colIndex_ListValue does not contain.
    ''' </summary>
    Private Enum m_colIndex_CheckOnly As Integer
        DelChk = enmCol.DelBtn
    End Enum

    ''' <summary>
    ''' Each member is set explicitly from enmCol, so the order of these lines does not change any
    ''' value, and changing enmCol changes the column here too. A member added without "= enmCol..."
    ''' would take the previous member's value plus one.
    ''' </summary>
    Private Enum m_colIndex_ListValue As Integer
        Adr1 = enmCol.Adr1
        Adr2 = enmCol.Adr2
        Bikou = enmCol.Bikou
        Bikou2 = enmCol.Bikou2
        Bikou3 = enmCol.Bikou3
        ''' <summary>
        ''' Many names here differ from the enmCol member they point to, and only the right side
        ''' decides the column. For example, ChikuCd is enmCol.TikuCd.
        ''' </summary>
        BugyouTrkCd = enmCol.BugyoTorisk
        ChikuCd = enmCol.TikuCd
        ChikuNm = enmCol.TikuNm
        ChuPrnFl = enmCol.ChuPrnFl
        ChuPrnFlNm = enmCol.ChuPrnFlNm
        DaizyouHjCd = enmCol.DaijinHjo
        EigyouTantoCd = enmCol.EigTntCd
        EigyouTantoKm = enmCol.EigTntRm
        Faxno = enmCol.Faxno
        FbBankCd = enmCol.FbBankCd
        FbBankKn = enmCol.FbBankKn
        FbBankNm = enmCol.FbBankNm
        FbFuriHouFl = enmCol.FbFuriHouFl
        FbFuriHouFlNm = enmCol.FbFuriHouFlNm
        FbKozaKn = enmCol.FbKozaKn
        FbKozaNo = enmCol.FbKozaNo
        FbKozaSyu = enmCol.FbKozaSyu
        FbKozaSyuNm = enmCol.FbKozaSyuNm
        FbSitenCd = enmCol.FbSitenCd
        FbSitenKn = enmCol.FbSitenKn
        FbSitenNm = enmCol.FbSitenNm
        FbTakoFl = enmCol.FbTakoFl
        FbTakoFlNm = enmCol.FbTakoFlNm
        FbTesuryoFl = enmCol.FbTesuryoFl
        FbTesuryoFlNm = enmCol.FbTesuryoFlNm
        FbTesuryoKin = enmCol.FbTesuryo
        FbUmu = enmCol.FbFl
        FbUmuNm = enmCol.FbFlNm
        GenkakeFl = enmCol.GenkakeFl
        GenkakeFlNm = enmCol.GenkakeFlNm
        HaraiSirskCd = enmCol.SihskCd
        ''' <summary>
        ''' InsDatetime points at enmCol.TrkYmd, and InsTantoNm points at enmCol.Inpman.
        ''' </summary>
        InsDatetime = enmCol.TrkYmd
        InsTantoNm = enmCol.Inpman
        ItirannHyouji = enmCol.JigyouRm
        ItiransJigyuCd = enmCol.JigyouCd
        KakouPrnFl = enmCol.KakouPrnFl
        KakouPrnFlNm = enmCol.KakouPrnFlNm
        KeisyoNm = enmCol.KeisyoNm
        KngHsuFl = enmCol.KngHsuFl
        KngHsuFlNm = enmCol.KngHsuFlNm
        Mail = enmCol.Mail
        PostNo = enmCol.PostNo
        SeiqSimeNich = enmCol.ShaSimYmd
        ''' <summary>
        ''' SihSiyoKbn and its Nm partner point at enmCol.OyaFl and enmCol.OyaFlNm.
        ''' </summary>
        SihSiyoKbn = enmCol.OyaFl
        SihSiyoKbnNm = enmCol.OyaFlNm
        SimeDay1 = enmCol.SimeYmd1
        SimeDay2 = enmCol.SimeYmd2
        SimeDay3 = enmCol.SimeYmd3
        SimeKbn = enmCol.SimeType
        SimeKesikPtn = enmCol.SimeTypeNm
        SirskBnrCd = enmCol.SirskBnrCd
        SirskBnrKm = enmCol.SirskBnrNm
        SirskCd = enmCol.Cd
        SirskKbn1 = enmCol.SirskKbn1
        SirskKbn5 = enmCol.SirskKbn5
        SirskKm = enmCol.Km
        SirskNm1 = enmCol.Nm1
        SirskNm2 = enmCol.Nm2
        SirskRm = enmCol.Rm
        SirskSyubetu = enmCol.SirskSyubetu
        SirskSyubetuNm = enmCol.SirskSyubetuNm
        SiyoKbn = enmCol.SiyoKbn
        SiyoKbnNm = enmCol.SiyoKbnNm
        SiyoPtn = enmCol.Hindo
        SokudenFl = enmCol.SokudenFl
        SokudenFlNm = enmCol.SokudenFlNm
        SousaiTksCd = enmCol.SousaiTokskCd
        SousaiTksNm = enmCol.SousaiTokskRm
        TaxHsuFl = enmCol.TaxHsuFl
        TaxHsuFlNm = enmCol.TaxHsuFlNm
        TaxProcFl = enmCol.TaxProcFl
        TaxProcFlNm = enmCol.TaxProcFlNm
        TegataSite = enmCol.TegataSite
        Telno = enmCol.Telno
        TesuuryoFutan = enmCol.TesuuryoFl
        TesuuryoFutanNm = enmCol.TesuuryoFlNm
        TkaKakeRate = enmCol.TkaKakeRate
        TkaSyurui = enmCol.TkaSyurui
        TkaSyuruiNm = enmCol.TkaSyuruiNm
        ''' <summary>
        ''' TrhkKozaCd and TrhkSitenCd take enmCol.KozaCd and enmCol.KozaNm, so TrhkSitenCd refers
        ''' to the KozaNm column.
        ''' </summary>
        TrhkKozaCd = enmCol.KozaCd
        TrhkSitenCd = enmCol.KozaNm
        ''' <summary>
        ''' UpdCount and UpdDatetime point at enmCol.Cnter and enmCol.MntYmd.
        ''' </summary>
        UpdCount = enmCol.Cnter
        UpdDatetime = enmCol.MntYmd
        Url = enmCol.Url
        YayoiHjCd = enmCol.YayoiHjo
    End Enum

End Class
