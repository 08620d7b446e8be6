' Declares the records that the other parts of CLS_D11_Uri pass around: a sales header that
' carries a list of detail rows, a search-criteria record, an update-instruction enum and two
' private work records. The first is for received-slip numbers with their item sequence numbers,
' and the second is for collection-plan amounts. Each record's Initialize puts its listed fields
' back to fixed starting values and creates fresh lists, so it should run before a record is
' filled or reused. gtypUriHd.Clone hands back a copy whose detail rows are kept apart from the
' original's.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports r_framework.Log
Imports r_framework.CustomControl
Imports r_framework.FileIo
Imports r_framework.Dao
Imports GrapeCity.Win.Editors
Imports GrapeCity.Framework.Windows.Forms
Imports GrapeCity.InputMan.Win

Imports r_framework.Configuration

Partial Public Class CLS_D11_Uri

    ''' <summary>
    ''' Picks which of checking and updating of a CNTER value is done. CheckAndUpdate is member 0,
    ''' so an unassigned variable of this type holds it.
    ''' </summary>
    Public Enum enmCnterCheck
        CheckAndUpdate
        CheckOnly
        UpdateOnly
        None
    End Enum
    ''' <summary>
    ''' 自動作成する売上予定の対象
    ''' </summary>
    Public Enum enmAutoMakeKaisyuYotei
        ''' <summary>
        ''' None is member 0, so a header that was never initialized already means "make nothing";
        ''' Initialize also sets it explicitly.
        ''' </summary>
        [None]          '作成なし
        [DeleteOnly]    '削除のみ
        [ReMake]        '作り直し
    End Enum

    Partial Public Structure gtypUriHd

        ''' <summary>
        ''' None of the fields from here to TIKU_NM, CNTER_Tok included, is set by Initialize below.
        ''' A reused header keeps their earlier values, and on a new header the strings stay Nothing
        ''' rather than "".
        ''' </summary>
        Public NOUKI_YMD As String                          '希望納期(X08)
        Public TIKU_CD As String                            '地区ｺｰﾄﾞ(X10)
        Public UNSOU_CD As String                           '運送業者ｺｰﾄﾞ(X10)
        Public SOUFU_CD As String                           '送付先ｺｰﾄﾞ(X10)
        Public KOSUU As Integer                             '個数(9)
        Public MAISUU As Integer                            '枚数(9)
        Public PROJ_CD As String                            'プロジェクトNo(X14)
        Public NOUNYU_CD As String                          '納入先コード(X14)
        Public NOUNYU_NM1 As String                         '納入先名１(X32)
        Public NOUNYU_NM2 As String                         '納入先名２(X32)
        Public TEKI_NM1 As String                           '摘要内容１(X32)
        Public TEKI_NM2 As String                           '摘要内容２(X32)
        Public OKURI_FL As Integer                          '送状発行済フラグ(Z01)
        Public RABEL_FL As Integer                          'ラベル発行済フラグ(Z01)
        Public KNG_HSU_FL As FKDef.genmKngHsuFl             '金額端数区分(X01)
        Public TAX_HSU_FL As FKDef.genmTaxHsuFl             '税額端数区分(X01)
        Public CNTER_Tok As Integer                         'コンタクトデータ内部連番(9)(得意先)
        Public TIKU_NM As String                            '地区名
        ''' <summary>
        ''' Resets the header fields it names and gives the header an empty detail list, so a header
        ''' built as a bare structure value needs this call before Bd is used.
        ''' </summary>
        Public Sub Initialize()
            KAISYA_CD = ""
            DATA_NO = 0
            DEN_NO = 0
            JDATA_NO = 0
            JYU_NO = ""
            SETL_YMD = ""
            MON_SIMYMD = ""
            DEN_YMD = ""
            SIME_YMD = ""
            SIME_YMD_INIT = ""
            KEIJO_FL = FKDef.genmKeijoFl.Mi
            SEQSK_CD = ""
            TOKSK_CD = ""
            TOKSK_NM1 = ""
            TOKSK_NM2 = ""
            GENBA_CD = ""
            GENBA_NM1 = ""
            GENBA_NM2 = ""
            POST_NO = ""
            ADR1 = ""
            ADR2 = ""
            TELNO = ""
            GOTANTOU = ""
            GENKAKE_FL = FKDef.genmGenKakeFl.Kake
            TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto
            START_YMD = ""
            HAIT_YMD = ""
            HAIT_TIME = ""
            HENK_YMD = ""
            KENSYU_DATA_NO = 0
            SEIBIURI_DATA_NO = 0
            KEIZOKU_FL = 0
            KEIZOKU_INIT_FL = 0
            TOKSK_TNO = ""
            TAN_CD = ""
            BUKA_CD = ""
            JIGYOU_CD = ""
            KENMEI = ""
            TEKI_CD = ""
            TEKI_NM = ""
            MEMO = ""
            CHECK_FL = 0
            DEN_FL = 0
            TOKSK_KESSAN_FL = 0
            KESSAN_SETL_YMD = ""
            ARAI_KESSAN_SETL_YMD = ""
            TENSO_FL = FKDef.genmTensoFl.Mi
            SEIQ_FL = 0
            IMPORT_FL = 0
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            ' The counters CNTER, CNTER_Jyu and M32_CNTER start at -1, while the other numeric
            ' fields start at 0.
            CNTER = -1
            JyuStartYmd = ""
            JyuHaitYmd = ""
            D53_KENSYU_NO = 0
            D53_KENSYU_YMD = ""
            D57_SEIBIURI_NO = 0
            D57_URI_YMD = ""
            CNTER_Jyu = -1
            M32_CNTER = -1
            M32_TAN_CD = ""
            M32_KNG_HSU_FL = FKDef.genmKngHsuFl.Down
            M32_TAX_HSU_FL = FKDef.genmTaxHsuFl.Down
            M32_SIME_TYPE = FKDef.genmSimeType.Tuki
            M32_KAISYU_CD_TUDO = ""
            ' A new list is made here instead of clearing the old one, so any other copy of this
            ' structure that still shares the old list keeps its rows.
            Bd = New List(Of gtypUriBd)
            Bd.Clear()
            ' Skip is value 0 of enmKouSiji, so a freshly initialized header is marked neither
            ' added, updated nor deleted.
            KousinSiji = enmKouSiji.Skip
            IsGenkaOnlyEdit = False
            TOKSK_RM = ""
            TAN_RM = ""
            JIGYOU_RM = ""
            INPMAN_RM = ""
            Max_MEI_SEQ = 0
            AutoMake_KaisyuYoteiData = enmAutoMakeKaisyuYotei.None
            GokeiKin_for_KaisyuYoteiData = 0
            ' The nested master record is reset through its own Initialize rather than field by
            ' field here.
            KaisyuMstRec.Initialize()
        End Sub

        ''' <summary>
        ''' Returns a copy of the header whose Bd list and rows are separate from the ones this
        ''' header holds. For example, with 3 rows, 6 row clones are made and each side gets its own
        ''' list of 3.
        ''' </summary>
        Public Function Clone() As gtypUriHd
            ' MemberwiseClone copies the fields as they stand, so at this point both headers point
            ' at the same Bd list.
            Dim cloneHd As gtypUriHd = CType(Me.MemberwiseClone(), gtypUriHd)
            Dim ownBd As New List(Of gtypUriBd)
            Dim cloneBd As New List(Of gtypUriBd)
            For i As Integer = 0 To Bd.Count - 1
                ownBd.Add(Bd(i).Clone())
                cloneBd.Add(Bd(i).Clone())
            Next
            ' This header also swaps to a new list of row clones. After the call neither header
            ' shares rows with the other, nor with any earlier copy of this structure that still
            ' holds the old list.
            Bd = ownBd
            cloneHd.Bd = cloneBd
            Return cloneHd
        End Function
    End Structure

    ''' <summary>
    ''' Filter values for looking up sales slips. The paired _Fr/_To fields give ranges, and the
    ''' Boolean and _Jogai fields switch extra conditions on or off.
    ''' </summary>
    Public Structure gtypSearch
        Public DataNo_Fr As Integer '伝票番号 Fr
        Public DataNo_To As Integer '伝票番号 To
        Public DenNo_Fr As String '伝票番号 Fr
        Public DenNo_To As String '伝票番号 To
        Public GenkakeFl As FKDef.genmGenKakeFl '現掛区分
        Public JDataNo_Fr As Integer     '受入番号 Fr
        Public JDataNo_To As Integer     '受入番号" To 
        Public JyuNo_Fr As String     '受入伝票番号 Fr
        Public JyuNo_To As String     '受入伝票番号 To
        Public SyukkaDataNo As Integer '出荷番号 =Jyu.DataNo_from
        Public HenkYmdIsNasi As Boolean '返品伝票表示 
        Public HenkYmd As String
        Public KensyuDataNo As Integer '検収番号 =Jyu.DataNo_from
        Public KensyuNo_Fr As Integer     '検収番号 Fr
        Public KensyuNo_To As Integer     '検収番号" To 
        Public blnNotKensyu As Boolean '検収番号Null
        Public SeibiUriDataNo As Integer '製備売上番号 =Jyu.DataNo_from
        Public SeibiUriNo_Fr As Integer     '製備売上番号 Fr
        Public SeibiUriNo_To As Integer     '製備売上番号" To 
        Public blnNotSeibiUri As Boolean '製備売上番号Null
        Public SeqskCd As String  '請求先コード
        Public SeqskCd_csv As String     '請求先コード Csv
        Public TokskCd_Fr As String     '得意先コード Fr
        Public TokskCd_To As String     '得意先コード To
        Public GenbaCd_IsNasi As Boolean
        Public GenbaCd_Fr As String     '現場コード Fr
        Public GenbaCd_To As String     '現場コード To
        Public GenbaNm_Like As String   '現場名 Like 
        Public Ikkatuzei_Jogai As Boolean
        Public TokskSeiq_Jogai As Boolean '得意先締を除く
        Public HinSyuBnr_Jogai As String  '品種分類除外
        Public TanCd As String '担当者
        Public JigyouCd As String '事業場コード
        Public DenYmd_Fr As String     '伝票日付 Fr
        Public DenYmd_To As String     '伝票日付 To
        ''' <summary>
        ''' When True, the slip-date limit comes from the system-fixed date and DenYmd_Fr and
        ''' DenYmd_To are ignored, as the field comment states.
        ''' </summary>
        Public DenYmd_SeqKakuteiYmd_Ato As Boolean '伝票日付をシステム確定日とする（伝票日付Fr，Toは無効）
        Public SimeYmdInit_Fr As String     '伝票荷締日 Fr
        Public SimeYmdInit_To As String     '伝票荷締日 To
        Public SimeYmdInit_Ato As String   '伝票荷締日をシステム確定日とする
        Public SimeYmdInit_Jogai As String '伝票荷締日を除外する 値は締め年月日
        'D09の請求年月日が荷締年月日なのでどっちも同じ意味
        Public AraiKessanSetlYmd As String     '荒計年月集計訂正画面から使う
        Public KeijoFl As Integer '計上FL
        Public KeizokuFl As Integer '継続FL
        Public KeizokuInitFl As Integer '最初の継続FL
        Public TokskKessanFl As Integer '得意先回収区分
        Public ImportFl As Integer
        Public Trk_Ymd_Fr As String    '登録日 From Tou To,日付型-1 =前日までを含むの意味
        Public Trk_Ymd_To As String
        Public Inpman As String    '入力者
        Public OrderBy As String
        ''' <summary>
        ''' Dim inside a Structure gives Public access in Visual Basic. Initialize below does not
        ''' reset these three, so they keep whatever they were last given.
        ''' </summary>
        Dim TokskCd As String
        Dim SimeYmd_Fr As String
        Dim SimeYmd_To As String
        Public Sub Initialize()
            DataNo_Fr = 0
            DataNo_To = 0
            DenNo_Fr = ""
            DenNo_To = ""
            GenkakeFl = FKDef.genmGenKakeFl.None
            JDataNo_Fr = 0     '受入番号 Fr
            JDataNo_To = 0     '受入番号" To 
            JyuNo_Fr = ""     '受入伝票番号 Fr
            JyuNo_To = ""     '受入伝票番号 To
            SyukkaDataNo = 0
            HenkYmdIsNasi = False
            HenkYmd = ""
            KensyuDataNo = 0
            KensyuNo_Fr = 0     '検収番号 Fr
            KensyuNo_To = 0     '検収番号" To 
            blnNotKensyu = False
            SeibiUriDataNo = 0
            SeibiUriNo_Fr = 0     '製備売上番号 Fr
            SeibiUriNo_To = 0     '製備売上番号" To 
            ' This flag starts True while blnNotKensyu above starts False, so the two defaults
            ' differ even though the fields are paired.
            blnNotSeibiUri = True
            SeqskCd = ""
            SeqskCd_csv = ""
            TokskCd_Fr = ""
            TokskCd_To = ""
            GenbaCd_IsNasi = False
            GenbaCd_Fr = ""
            GenbaCd_To = ""
            GenbaNm_Like = ""
            Ikkatuzei_Jogai = False
            TokskSeiq_Jogai = False
            HinSyuBnr_Jogai = ""
            TanCd = ""
            JigyouCd = ""
            DenYmd_Fr = ""
            DenYmd_To = ""
            DenYmd_SeqKakuteiYmd_Ato = False
            SimeYmdInit_Fr = ""
            SimeYmdInit_To = ""
            SimeYmdInit_Ato = ""
            SimeYmdInit_Jogai = ""
            AraiKessanSetlYmd = ""
            ' The integer flag filters start at -1, not at 0 as the number ranges do.
            KeijoFl = -1
            KeizokuFl = -1
            KeizokuInitFl = -1
            TokskKessanFl = -1
            ImportFl = -1
            Trk_Ymd_Fr = ""
            Trk_Ymd_To = ""
            Inpman = ""
            OrderBy = ""
        End Sub
    End Structure
    ''' <summary>
    ''' The values are fixed explicitly: Del is -1, Skip 0, Add 1 and Upd 2.
    ''' </summary>
    Public Enum enmKouSiji As Integer
        Del = -1 '削除
        Skip = 0 'スキップ
        Add = 1 '追加
        Upd = 2 '更新
    End Enum

    ''' <summary>
    ''' Groups one received-slip number and its CNTER with the item sequence numbers collected for
    ''' it.
    ''' </summary>
    Private Structure typJyuUpd
        Dim JDATA_NO As Integer
        Dim CNTER As Integer
        Dim JMEI_SEQ As List(Of Integer) '項番
        ''' <summary>
        ''' CNTER starts at -1 and JMEI_SEQ is replaced by a new empty list, so numbers gathered
        ''' before the call are dropped.
        ''' </summary>
        Public Sub Initialize()
            JDATA_NO = 0
            CNTER = -1
            JMEI_SEQ = New List(Of Integer)
            JMEI_SEQ.Clear()
        End Sub
    End Structure

    ''' <summary>
    ''' Work record for one collection-plan entry of a billing customer, holding the collection
    ''' date, its kind and amount, and the remaining billed balance.
    ''' </summary>
    Private Structure typKaisyuYotei
        Dim KAISYA_CD As String    '会社CD
        Dim SEQSK_CD As String
        Dim DATA_NO As Integer
        Dim SIME_YMD As String
        Dim KAISYU_YMD As String     '回収日
        Dim KAISYU_SYU_FL As FKDef.genmKaisyuSyuFl '回収種類FL
        Dim KAISYU_KIN As Decimal
        Dim SEIQ_ZAN As Decimal     '請求残 D23請求データの残額
        ''' <summary>
        ''' KAISYU_SYU_FL starts at Nasi, and both amounts start at zero.
        ''' </summary>
        Public Sub Initialize()
            KAISYA_CD = ""
            SEQSK_CD = ""
            DATA_NO = 0
            SIME_YMD = ""
            KAISYU_YMD = ""
            KAISYU_SYU_FL = FKDef.genmKaisyuSyuFl.Nasi
            KAISYU_KIN = 0
            SEIQ_ZAN = 0
        End Sub
    End Structure

End Class
