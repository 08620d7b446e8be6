''' <summary>
''' 一覧スプレッドの列位置（SpdAddRow・ShowSetumei が使う名前で enmCol の列を指す）
''' </summary>
Partial Public Class FRM_M32_001

    '正常終了(SpdComm の戻り値)
    Private Const C_RET_NORMAL As Integer = 0

    '説明表示の画面区分(ShowSetumei は列だけで説明を選ぶ)
    Private Enum ScreenMode As Integer
        ''' <summary>
        ''' This is the only member, so a ScreenMode value can only be 0.
        ''' </summary>
        FRM_M32 = 0
    End Enum

    ''' <summary>
    ''' Each constant copies an enmCol value when compiled, so inserting or reordering members of
    ''' enmCol moves every column here with it, and several names below resolve to the same column.
    ''' </summary>
    Private Const C_COL_MSTDEL_CHK As Integer = enmCol.DelBtn
    ''' <summary>
    ''' Uses the same DelBtn column as C_COL_MSTDEL_CHK, so the deletion mark and the delete flag
    ''' read and write one cell.
    ''' </summary>
    Private Const C_COL_DLT_FL As Integer = enmCol.DelBtn
    Private Const C_COL_CD As Integer = enmCol.Cd
    Private Const C_COL_NM1 As Integer = enmCol.Nm1
    Private Const C_COL_NM2 As Integer = enmCol.Nm2
    Private Const C_COL_KEISYO_NM As Integer = enmCol.KeisyoNm
    Private Const C_COL_RM As Integer = enmCol.Rm
    Private Const C_COL_KM As Integer = enmCol.Km
    Private Const C_COL_POSTNO As Integer = enmCol.PostNo
    Private Const C_COL_ADR1 As Integer = enmCol.Adr1
    Private Const C_COL_ADR2 As Integer = enmCol.Adr2
    Private Const C_COL_TELNO As Integer = enmCol.Telno
    Private Const C_COL_FAXNO As Integer = enmCol.Faxno
    Private Const C_COL_MAIL As Integer = enmCol.Mail
    Private Const C_COL_URL As Integer = enmCol.Url
    Private Const C_COL_BIKO1 As Integer = enmCol.Bikou
    Private Const C_COL_BIKO2 As Integer = enmCol.Bikou2
    Private Const C_COL_BIKO3 As Integer = enmCol.Bikou3
    ''' <summary>
    ''' The numbering is offset by one: C_COL_BNR_CD1 takes TokskKbn1, and C_COL_KUBUN1 to
    ''' C_COL_KUBUN4 take TokskKbn2 to TokskKbn5, so KUBUNn is column TokskKbn(n+1).
    ''' </summary>
    Private Const C_COL_BNR_CD1 As Integer = enmCol.TokskKbn1
    Private Const C_COL_KUBUN1 As Integer = enmCol.TokskKbn2
    Private Const C_COL_KUBUN2 As Integer = enmCol.TokskKbn3
    Private Const C_COL_KUBUN3 As Integer = enmCol.TokskKbn4
    Private Const C_COL_KUBUN4 As Integer = enmCol.TokskKbn5
    Private Const C_COL_TOKSKJIGYOSYO_CD As Integer = enmCol.JigyouCd
    ''' <summary>
    ''' This name constant points at the Rm column of its pair, as C_COL_EGYO_TANTO_NM,
    ''' C_COL_SOUHUMTO_NM and C_COL_SOUSAI_SIIRE_NM also do, so text read through it comes from the
    ''' Rm cell.
    ''' </summary>
    Private Const C_COL_TOKSKJIGYOSYO_NM As Integer = enmCol.JigyouRm
    Private Const C_COL_TOKSKBNR_CD As Integer = enmCol.TokskBnrCd
    Private Const C_COL_TOKSKBNR_NM As Integer = enmCol.TokskBnrNm
    Private Const C_COL_EGYO_TANTO_CD As Integer = enmCol.EigTntCd
    Private Const C_COL_EGYO_TANTO_NM As Integer = enmCol.EigTntRm
    Private Const C_COL_SYUBETU As Integer = enmCol.TokskSyubetu
    Private Const C_COL_SYUBETU_NM As Integer = enmCol.TokskSyubetuNm
    Private Const C_COL_CHIKU_CD As Integer = enmCol.TikuCd
    Private Const C_COL_CHIKU_NM As Integer = enmCol.TikuNm
    Private Const C_COL_KYUURYOUSAKI_CD As Integer = enmCol.SeqskCd
    Private Const C_COL_NYUKIN_GROP_CD As Integer = enmCol.NyukinGrpKbn
    Private Const C_COL_TOKSKSIMEKM As Integer = enmCol.SimeType
    Private Const C_COL_TOKSKSIMEKM_NM As Integer = enmCol.SimeTypeNm
    ''' <summary>
    ''' These two names resolve to the SimeYmd2 and SimeYmd3 columns, which sit beside the SimeType
    ''' and SimeTypeNm columns above.
    ''' </summary>
    Private Const C_COL_YOSINSIMEBI As Integer = enmCol.SimeYmd2
    Private Const C_COL_SEQ_TOKSKSIMEKM As Integer = enmCol.SimeYmd3
    Private Const C_COL_YOSIN_JYOKYOKAISIBI As Integer = enmCol.Ysn_t_day
    Private Const C_COL_YSN_T_END_DATE As Integer = enmCol.Ysn_t_gak
    Private Const C_COL_YOSIN_RYOKYOKAISIBI As Integer = enmCol.Ysn_r_day
    Private Const C_COL_YSN_R_END_DATE As Integer = enmCol.Ysn_r_gak
    Private Const C_COL_TAX_PROC_FL As Integer = enmCol.TaxProcFl
    Private Const C_COL_TAX_PROC_FL_NM As Integer = enmCol.TaxProcFlNm
    Private Const C_COL_GENKAKE_FL As Integer = enmCol.GenkakeFl
    Private Const C_COL_GENKAKE_FL_NM As Integer = enmCol.GenkakeFlNm
    Private Const C_COL_TAX_HASU_PROC_FL As Integer = enmCol.TaxHsuFl
    Private Const C_COL_TAX_HASU_PROC_FL_NM As Integer = enmCol.TaxHsuFlNm
    Private Const C_COL_KNGHSUPROCFL As Integer = enmCol.KngHsuFl
    Private Const C_COL_KNGHSUPROCFL_NM As Integer = enmCol.KngHsuFlNm
    Private Const C_COL_TANKA_KBN As Integer = enmCol.TkaSyurui
    Private Const C_COL_TANKA_KBN_NM As Integer = enmCol.TkaSyuruiNm
    Private Const C_COL_TAKAKAKE_RATE As Integer = enmCol.TkaKakeRate
    Private Const C_COL_NHN_SYURUI_CD As Integer = enmCol.NhnPrnFl
    Private Const C_COL_NHN_SYURUI_NM As Integer = enmCol.NhnPrnFlNm
    Private Const C_COL_SOKUJI_HAKKO_FL As Integer = enmCol.SokudenFl
    Private Const C_COL_SOKUJI_HAKKO_FL_NM As Integer = enmCol.SokudenFlNm
    Private Const C_COL_SEKYUSYOPRTFL As Integer = enmCol.SekPrnFl
    Private Const C_COL_SEKYUSYOPRTFL_NM As Integer = enmCol.SekPrnFlNm
    Private Const C_COL_UNSOGAISYA_CD As Integer = enmCol.UnsouCd
    Private Const C_COL_UNSOGAISYA_NM As Integer = enmCol.UnsouNm
    Private Const C_COL_SOUHUMTO_CD As Integer = enmCol.SoufuCd
    Private Const C_COL_SOUHUMTO_NM As Integer = enmCol.SoufuRm
    Private Const C_COL_TESURYO_HUTAN_FL As Integer = enmCol.TesuuryoFl
    Private Const C_COL_TESURYO_HUTAN_FL_NM As Integer = enmCol.TesuuryoFlNm
    Private Const C_COL_TEGATASITE As Integer = enmCol.TegataSite
    ''' <summary>
    ''' C_COL_TEGATASITE_CD and C_COL_TORIHIKI_BNRCD1 both resolve to KozaCd, and
    ''' C_COL_SEQ_TEGATASITE_CD and C_COL_TORIHIKI_BNRCD2 both resolve to KozaNm, so writes through
    ''' either name of a pair land in the same cell and the later write wins.
    ''' </summary>
    Private Const C_COL_TEGATASITE_CD As Integer = enmCol.KozaCd
    Private Const C_COL_SEQ_TEGATASITE_CD As Integer = enmCol.KozaNm
    Private Const C_COL_TORIHIKI_BNRCD1 As Integer = enmCol.KozaCd
    Private Const C_COL_TORIHIKI_BNRCD2 As Integer = enmCol.KozaNm
    Private Const C_COL_RANK_CD As Integer = enmCol.TokskRankCd
    Private Const C_COL_RANK_CD_NM As Integer = enmCol.TokskRankNm
    Private Const C_COL_SOUSAI_SIIRE_CD As Integer = enmCol.SousaiSirskCd
    Private Const C_COL_SOUSAI_SIIRE_NM As Integer = enmCol.SousaiSirskRm
    Private Const C_COL_YAYOI_HO_CD As Integer = enmCol.YayoiHjo
    Private Const C_COL_BORIKEI_TORIHIKISAKI_NM As Integer = enmCol.BugyoTorisk
    Private Const C_COL_DAIJIN_HOZYO_CD As Integer = enmCol.DaijinHjo
    Private Const C_COL_IRAININ_NM As Integer = enmCol.IraininNm
    ''' <summary>
    ''' The Jido group runs from the JidoHikiYouhi flag to JidoMeigi: a kind column with its name,
    ''' then bank code and name, branch code and name, account kind and its name, account number and
    ''' holder.
    ''' </summary>
    Private Const C_COL_FBFURIKAE_KBN As Integer = enmCol.JidoHikiYouhi
    Private Const C_COL_JIDOHIKIKOZA_KBN As Integer = enmCol.JidoHikiKozaFl
    Private Const C_COL_JIDOHIKIKOZA_NM As Integer = enmCol.JidoHikiKozaFlNm
    Private Const C_COL_MARK_BANK_CODE As Integer = enmCol.JidoBankCd
    Private Const C_COL_MARK_BANK_NAME As Integer = enmCol.JidoBankNm
    Private Const C_COL_MARK_SHIT_CODE As Integer = enmCol.JidoSitenCd
    Private Const C_COL_MARK_SHIT_NAME As Integer = enmCol.JidoSitenNm
    Private Const C_COL_JIDOKOZA_SYUBETU_CD As Integer = enmCol.JidoKozaSyu
    Private Const C_COL_JIDOKOZA_SYUBETU_NM As Integer = enmCol.JidoKozaSyuNm
    Private Const C_COL_MARK_KOZA_CODE As Integer = enmCol.JidoKozaNo
    Private Const C_COL_MARK_KOZA_MEIGI As Integer = enmCol.JidoMeigi
    Private Const C_COL_SIYOKBN As Integer = enmCol.SiyoKbn
    Private Const C_COL_SIYOKBN_NM As Integer = enmCol.SiyoKbnNm
    ''' <summary>
    ''' These repeat the two values above, so the SEQ names and the plain names address the same
    ''' SiyoKbn and SiyoKbnNm cells.
    ''' </summary>
    Private Const C_COL_SEQ_SIYOKBN As Integer = enmCol.SiyoKbn
    Private Const C_COL_SEQ_SIYOKBN_NM As Integer = enmCol.SiyoKbnNm
    Private Const C_COL_SEQ_SEIQSYORI_DENSU_NM As Integer = enmCol.SeiqSimYmd
    Private Const C_COL_SEQ_SEIQKAKUTEI_DT_NM As Integer = enmCol.SeiqKakuteiYmd
    ''' <summary>
    ''' The trailing columns are reached through other names: C_COL_SIYOSU is Hindo, C_COL_UP_DATE
    ''' is TrkYmd, C_COL_UP_TIME is MntYmd, C_COL_TANTOSYA_CD is Inpman and C_COL_NUP_COUNT is
    ''' Cnter, so search by the enmCol member when tracing where a column is used.
    ''' </summary>
    Private Const C_COL_SIYOSU As Integer = enmCol.Hindo
    Private Const C_COL_UP_DATE As Integer = enmCol.TrkYmd
    Private Const C_COL_UP_TIME As Integer = enmCol.MntYmd
    Private Const C_COL_TANTOSYA_CD As Integer = enmCol.Inpman
    Private Const C_COL_NUP_COUNT As Integer = enmCol.Cnter

End Class
