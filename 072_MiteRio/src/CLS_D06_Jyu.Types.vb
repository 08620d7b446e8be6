' Holds the in-memory shapes for an order: a header structure that owns a list of detail rows, a
' set of search criteria, and an update-instruction enum that records what should happen to a
' record. Because the structures are value types but the detail list is a reference type, a plain
' assignment copies the header while both copies still share one list; Clone exists to separate
' them. Initialize must run before Clone or any use of Bd, because a new structure leaves Bd and
' every string as Nothing.
Option Strict On
Option Explicit On

Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.ComponentModel
Imports MiteRio.CLS_D06_Jyu
Imports GrapeCity.Win.Editors.Fields
Imports GrapeCity.Win.Input

Partial Public Class CLS_D06_Jyu

#Region "データ構造体"

    ''' <summary>
    ''' 受注Heder構造体
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypJyuHd

        'レコード情報
        Dim KAISYA_CD As String
        Dim JDATA_NO As Integer
        Dim JYU_NO As String
        Dim MDATA_NO As Integer
        Dim MIT_NO As String
        Dim SETL_YMD As String
        Dim DEN_YMD As String               '伝票発行日 ※汎用フィールド1(H)
        Dim START_YMD As String             '運搬開始時間 ※汎用フィールド2(H)
        Dim HAIT_YMD As String              '運搬終了時間 ※汎用フィールド3(H)
        Dim HAIT_TIME As String             '引渡時間 ※変更許可日 ※汎用フィールド4(H)
        ''' <summary>
        ''' Initialize sets this to Uri, not to the enum's zero value.
        ''' </summary>
        Dim SIME_YMD_FL As genmSimeYmdFl    '締日連動フラグ
        Dim SIME_YMD_FIRST As String        '最初の請求日付

        Dim TOKSK_CD As String
        Dim TOKSK_NM1 As String
        Dim TOKSK_NM2 As String
        Dim GENBA_CD As String
        Dim GENBA_NM1 As String
        Dim GENBA_NM2 As String
        Dim POST_NO As String
        Dim ADR1 As String
        Dim ADR2 As String
        Dim TELNO As String
        Dim GOTANTOU As String
        Dim TOKSK_TNO As String

        Dim GENKAKE_FL As genmGenKakeFl
        Dim TAX_PROC_FL As genmTaxProcFl

        Dim TAN_CD As String
        Dim BUKA_CD As String
        Dim JIGYOU_CD As String
        Dim UNSO_TAN_CD As String               '汎用トグルボタンフィールド1(H)
        Dim KENMEI As String                    '汎用フィールド5(H)
        Dim TEKI_CD As String                   '汎用フィールド7(H)
        Dim TEKI_NM As String
        Dim MEMO As String                      '備考

        Dim CHECK_FL As Integer                 '汎用フラグフィールド1(H)
        Dim DENHA_FL As Integer                 '汎用フラグフィールド2(H)
        Dim IMPORT_FL As Integer                '取込フラグ
        Dim SYUKKA_ALL_FL As Integer            '出荷全数フラグ
        Dim TOTAL_KIN As Decimal
        Dim LINE_CNT As Integer
        Dim TRK_YMD As String
        Dim MNT_YMD As String
        Dim CHG_YMD As String
        Dim INPMAN As String

        ''' <summary>
        ''' These three counters start at -1 in Initialize, while OtherRelayCnt_as_MDATA_NO starts
        ''' at 0.
        ''' </summary>
        Dim CNTER As Integer
        Dim CNTER_Mit As Integer                ' 20220113 upd
        Dim OtherRelayCnt_as_MDATA_NO As Integer
        Dim M32_CNTER As Integer                ' 見積日連動M32Cnter    20220121 add
        Dim M32_TAN_CD As String
        Dim M32_KNG_HSU_FL As genmKngHsuFl
        Dim M32_TAX_HSU_FL As genmTaxHsuFl

        'ファンクション情報          EmptyRowCopy関数等でも初期化が必要
        Dim Bd As List(Of gtypJyuBd)

        ''' <summary>
        ''' Defaults to Skip (0), which is also the value it holds in a structure that was never
        ''' initialized.
        ''' </summary>
        Dim KousinSiji As enmKouSiji
        Dim IsSyukkaAllExist As Boolean
        '20220409
        Dim TOKSK_RM As String
        Dim TAN_RM As String
        Dim JIGYOU_RM As String
        Dim UNSO_TAN_RM As String
        Dim INPMAN_RM As String
        Dim Max_JMEI_SEQ As Integer

        ''' <summary>
        ''' 全項目初期化
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Initialize()

            ' Every field is set explicitly because a structure created with New or Dim has
            ' Nothing strings and a Nothing Bd, and Clone would fail on a Nothing Bd.
            KAISYA_CD = ""
            JDATA_NO = 0
            JYU_NO = ""
            MDATA_NO = 0
            MIT_NO = ""
            SETL_YMD = ""
            DEN_YMD = ""
            START_YMD = ""
            HAIT_YMD = ""
            HAIT_TIME = ""
            SIME_YMD_FL = FKDef.genmSimeYmdFl.Uri
            SIME_YMD_FIRST = ""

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
            TOKSK_TNO = ""

            ' Enum fields get explicit defaults that need not be their zero values.
            GENKAKE_FL = FKDef.genmGenKakeFl.Kake
            TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto

            TAN_CD = ""
            BUKA_CD = ""
            JIGYOU_CD = ""
            UNSO_TAN_CD = ""
            KENMEI = ""
            TEKI_CD = ""
            TEKI_NM = ""
            MEMO = ""
            CHECK_FL = 0
            DENHA_FL = 0
            IMPORT_FL = 0
            SYUKKA_ALL_FL = 0
            TOTAL_KIN = 0
            LINE_CNT = 0
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""

            CNTER = -1
            CNTER_Mit = -1
            OtherRelayCnt_as_MDATA_NO = 0
            M32_CNTER = -1
            M32_TAN_CD = ""
            M32_KNG_HSU_FL = genmKngHsuFl.Down
            M32_TAX_HSU_FL = genmTaxHsuFl.Down

            ' Assigns a new list instead of clearing the old one, so copies of this structure made
            ' before the call keep their own rows.
            Me.Bd = New List(Of gtypJyuBd)
            Me.Bd.Clear()

            KousinSiji = enmKouSiji.Skip
            IsSyukkaAllExist = False
            TOKSK_RM = ""
            TAN_RM = ""
            JIGYOU_RM = ""
            UNSO_TAN_RM = ""
            INPMAN_RM = ""
            Max_JMEI_SEQ = 0
        End Sub

        ''' <summary>
        ''' 構造体すべてをCloneする：クローンにもCloneするので注意！
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function Clone() As gtypJyuHd
            ' MemberwiseClone boxes a copy of this structure, and DirectCast unboxes it; the copy
            ' still points at the same Bd list until it is replaced below.
            Dim tmpClone As gtypJyuHd = DirectCast(Me.MemberwiseClone(), gtypJyuHd)
            Dim tmpBds As New List(Of gtypJyuBd)
            Dim tmpBds2 As New List(Of gtypJyuBd)

            ' Bd must not be Nothing here, or Count throws NullReferenceException. Each row's
            ' Clone is called twice, so the two lists do not hold the same returned object.
            For ii As Integer = 0 To Me.Bd.Count - 1
                tmpBds.Add(Me.Bd(ii).Clone())
                tmpBds2.Add(Me.Bd(ii).Clone())
            Next
            ' Because this method runs on the caller's variable, the original also gets a new
            ' list. Code that kept a reference to the old Bd list stops seeing changes made
            ' through the original after this call.
            Me.Bd = tmpBds
            tmpClone.Bd = tmpBds2

            Return tmpClone
        End Function

    End Structure

#End Region

#Region "検索条件"
    ''' <summary>
    ''' 検索項目
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypSearch
        ''' <summary>
        ''' Paired _Fr/_To members hold the from and to ends of a range.
        ''' </summary>
        Dim DataNo_Fr As Integer
        Dim DataNo_To As Integer

        Dim JyuNo_Fr As String
        Dim JyuNo_To As String

        Dim TokskCd As String
        Dim GenbaCd As String
        Dim TanCd As String

        Dim DenYmd_Fr As String
        Dim DenYmd_To As String

        Dim TokskTno As String

        Dim ImportFl As Integer

        Dim Trk_Ymd_Fr As String
        Dim Trk_Ymd_To As String
        Dim Inpman As String

        Dim OrderBy As String
        ''' <summary>
        ''' 全項目初期化
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Initialize()

            DataNo_Fr = 0
            DataNo_To = 0
            JyuNo_Fr = ""
            JyuNo_To = ""

            TokskCd = ""
            GenbaCd = ""
            TanCd = ""

            DenYmd_Fr = ""
            DenYmd_To = ""

            TokskTno = ""

            ' Initialize sets ImportFl to -1, while the other integers start at 0 and every string
            ' starts as an empty string.
            ImportFl = -1

            Trk_Ymd_Fr = ""
            Trk_Ymd_To = ""

            Inpman = ""

            OrderBy = ""

        End Sub
    End Structure

#End Region

#Region "更新指示"
    ''' <summary>
    ''' 更新指示
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enmKouSiji As Integer
        ''' <summary>
        ''' Skip is 0, so a header from Initialize, or one left uninitialized, carries no update
        ''' instruction. The other members mark a record for deletion (-1), addition (1) or update
        ''' (2).
        ''' </summary>
        Del = -1
        Skip = 0
        Add = 1
        Upd = 2
    End Enum
#End Region

End Class
