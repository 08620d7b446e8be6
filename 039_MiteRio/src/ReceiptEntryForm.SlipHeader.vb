Partial Public Class ReceiptEntryForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' As a Structure, assigning one SlipHeader to another copies each field, but Details is a
    ''' reference, so both copies share the same list. A new instance starts with Nothing in every
    ''' String field and in Details, and 0 in every numeric and enum field.
    ''' </summary>
    Private Structure SlipHeader
        '売上本体(t_uridenp1)
        Public KAISYA_CD As String        '会社コード
        Public DATA_NO As Integer         'データ番号
        Public DEN_NO As Integer          '伝票番号
        Public SETL_YMD As String         '精算日付(yyyymmdd)
        Public MON_SIMYMD As String       '月締日(yyyymmdd)
        Public DEN_YMD As String          '伝票日付(yyyymmdd)
        Public HAIT_YMD As String         '配達日付(yyyymmdd)
        Public TIKU_CD As String          '地区コード
        Public TIKU_NM As String          '地区名
        Public TOKSK_CD As String         '得意先(請求先)コード
        Public TOKSK_NM1 As String        '得意先(請求先)名1
        Public TOKSK_NM2 As String        '得意先(請求先)名2
        Public GOTANTOU As String         '午前/午後担当
        Public GENKAKE_FL As FKDef.genmGenKakeFl   '現掛区分
        Public TAX_PROC_FL As FKDef.genmTaxProcFl  '消費税処理区分
        Public JDATA_NO As Integer        'ジャーナル番号
        Public JYU_NO As String           '受注番号
        Public TOKSK_TNO As String        '得意先(請求先)担当者番号
        Public TAN_CD As String           '担当コード
        Public TAN_RM As String           '担当名称
        Public BUKA_CD As String          '部課コード
        Public JIGYOU_CD As String        '事業コード
        Public JIGYOU_RM As String        '事業名
        Public KENMEI As String           '件名
        Public NOUNYU_CD As String        '納入先コード
        Public NOUNYU_NM1 As String       '納入先名1
        Public NOUNYU_NM2 As String       '納入先名2
        Public POST_NO As String
        Public ADR1 As String
        Public ADR2 As String            '住所1,住所2
        Public TELNO As String            '電話番号
        Public SIME_YMD As String         '締め日付(yyyymmdd)
        Public KEIJO_FL As FKDef.genmKeijoFl   '計上区分
        Public TEKI_CD As String          '摘要コード
        Public TEKI_NM1 As String         '摘要名1
        Public TEKI_NM2 As String         '摘要名2
        Public MEMO As String             'メモ
        Public DEN_FL As Integer          '伝票区分(少額区分)
        Public TENSO_FL As FKDef.genmTensoFl   '転送区分
        Public SEIQ_FL As Integer        '請求区分
        Public LOG_FL As FKDef.genmLogKbn      'ログ区分
        Public MNT_PG_ID As String        '保守_プログラムID
        Public MNT_PC_NM As String        '保守_PC名
        Public MNT_YMD As String          '保守_更新日時
        Public INPMAN As String           '入力担当者
        Public INPMAN_RM As String        '入力担当者名称
        Public CNTER As Integer
        ''' <summary>
        ''' The totals are Decimal, so sums of amounts stay exact in base ten: 0.1 + 0.2 gives
        ''' exactly 0.3, with no binary rounding drift.
        ''' </summary>
        Public ZEIOFF_Sum As Decimal
        Public ZEI_Sum As Decimal
        Public IKKATUZEI_Sum As Decimal
        Public ZEI_Denpyo As Decimal
        Public KIN_Sum As Decimal
        Public GENKA_Sum As Decimal
        Public ArariGak As Decimal
        ''' <summary>
        ''' Unlike the Decimal amounts around it, this is an Integer, so any rate stored here keeps
        ''' no fractional part.
        ''' </summary>
        Public ArariRit As Integer
        Public GokeiKin As Decimal
        Public IMPORT_FL As Integer
        ''' <summary>
        ''' This is Nothing until a list is assigned, so rows cannot be added before that. Copying
        ''' the header shares this list rather than duplicating its rows.
        ''' </summary>
        Public Details As List(Of DetailRow)   'データ

    End Structure

End Class
