' Fills the form's in-memory records from query result rows, with one routine each for a header
' row, a detail row and a processing-material row. Each routine reads columns by name from a
' DataRow, converts each value and stores it in the matching field of the record passed by
' reference, so the caller's own variable receives the values. The header routine also zeroes the
' header's quantity and weight totals and gives it new, empty detail and material lists. It
' therefore has to run before any detail or material record is added to that header, or those
' records are dropped. Every column read must exist and hold a non-null value, since the
' conversion functions throw on DBNull.
Imports System.Globalization
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors

Partial Public Class PurchaseHistoryForm
    Inherits FRM_COM01_001
#Region "DB項目構造体宣言"

    ''' <summary>
    ''' DB項目構造体(HD)
    ''' </summary>
    Private Sub SetToStructHd(ByRef PI_dr As DataRow, ByRef PO_Struct As HeaderRecord)
        ' Code columns are trimmed of surrounding spaces. Name, remark and summary columns are
        ' copied without trimming, so any padding they carry reaches the screen unchanged.
        PO_Struct.KAISYA_CD = CStr(PI_dr("KAISYA_CD")).Trim()                       '会社コード
        ' CInt rounds a fractional numeric column to the nearest integer instead of failing, so
        ' these numbers should come from integer columns.
        PO_Struct.DATA_NO = CInt(PI_dr("DATA_NO"))                                  '伝票№
        PO_Struct.DEN_NO = CInt(PI_dr("DEN_NO"))                                    '伝票№
        PO_Struct.JYU_NO = CStr(PI_dr("JYU_NO")).Trim()                             '受付№
        PO_Struct.SIRSK_CD = CStr(PI_dr("SIRSK_CD")).Trim()                         '仕入先コード
        PO_Struct.SIRSK_NM1 = CStr(PI_dr("SIRSK_NM1"))                              '仕入先名1
        PO_Struct.SIRSK_NM2 = CStr(PI_dr("SIRSK_NM2"))                              '仕入先名2
        ' CType to the enum does not check whether the stored code is a defined member, so an
        ' unexpected number is carried along as-is instead of raising an error here.
        PO_Struct.KAKOU_FL = CType(PI_dr("KAKOU_FL"), FKDef.genmMacFl)     '加工賃（0:仕入,1: 発注,2:加工賃）
        PO_Struct.DEN_YMD = CStr(PI_dr("DEN_YMD")).Trim()                           '伝票日付
        PO_Struct.KAKOUSYU_CD = CStr(PI_dr("KAKOUSYU_CD")).Trim()                   '加工種コード
        PO_Struct.KAKOUSYU_NM = CStr(PI_dr("KAKOUSYU_NM"))                          '加工種
        PO_Struct.NOUKI_YMD = CStr(PI_dr("NOUKI_YMD")).Trim()                       '納期
        PO_Struct.KANRYO_YMD = CStr(PI_dr("KANRYO_YMD")).Trim()                     '完了日
        PO_Struct.SCRAP_FL = CType(PI_dr("SCRAP_FL"), FKDef.genmScrapFl)   'スクラップ（0:未処理,1:スクラップ済）
        ' CBool turns any nonzero number into True and zero into False, so a stored 1 gives True
        ' and 0 gives False.
        PO_Struct.SCRAPJUR_GENKA_PLUS = CBool(PI_dr("SCRAPJUR_GENKA_PLUS"))         'スクラップ重量・原価プラス
        PO_Struct.TAN_CD = CStr(PI_dr("TAN_CD")).Trim()                             '担当者コード
        PO_Struct.TAN_RM = CStr(PI_dr("TAN_RM"))                                    '担当者
        PO_Struct.JIGYOU_RM = CStr(PI_dr("JIGYOU_RM"))                              '事業所・部課
        PO_Struct.GOTANTOU = CStr(PI_dr("GOTANTOU"))                                '御担当
        PO_Struct.NOUNYU_CD = CStr(PI_dr("NOUNYU_CD")).Trim()                       '納品先コード
        PO_Struct.NOUNYU_NM1 = CStr(PI_dr("NOUNYU_NM1"))                            '納品先名1
        PO_Struct.NOUNYU_NM2 = CStr(PI_dr("NOUNYU_NM2"))                            '納品先名2
        PO_Struct.REMARKS_1 = CStr(PI_dr("REMARKS_1"))                              '備考1
        PO_Struct.REMARKS_2 = CStr(PI_dr("REMARKS_2"))                              '備考2
        PO_Struct.REMARKS_3 = CStr(PI_dr("REMARKS_3"))                              '備考3
        PO_Struct.REMARKS_4 = CStr(PI_dr("REMARKS_4"))                              '備考4
        PO_Struct.REMARKS_5 = CStr(PI_dr("REMARKS_5"))                              '備考5
        PO_Struct.REMARKS_6 = CStr(PI_dr("REMARKS_6"))                              '備考6
        PO_Struct.REMARKS_7 = CStr(PI_dr("REMARKS_7"))                              '備考7
        PO_Struct.REMARKS_8 = CStr(PI_dr("REMARKS_8"))                              '備考8
        PO_Struct.REMARKS_9 = CStr(PI_dr("REMARKS_9"))                              '備考9
        PO_Struct.REMARKS_10 = CStr(PI_dr("REMARKS_10"))                            '備考10
        PO_Struct.REMARKS_11 = CStr(PI_dr("REMARKS_11"))                            '備考11
        PO_Struct.REMARKS_12 = CStr(PI_dr("REMARKS_12"))                            '備考12
        PO_Struct.HD_BIKOU = CStr(PI_dr("HD_BIKOU"))                                '摘要
        ' Scrap weight, unit price and cost are read as Decimal, so later arithmetic on them
        ' avoids binary floating-point rounding.
        PO_Struct.SCRAP_JUR = CDec(PI_dr("SCRAP_JUR"))                              'スクラップ重量
        PO_Struct.SCRAP_GENTANKA = CDec(PI_dr("SCRAP_GENTANKA"))                    'スクラップ単価
        PO_Struct.SCRAP_GENKA = CDec(PI_dr("SCRAP_GENKA"))                          'スクラップ原価
        ' Like the other enum fields, the log code is cast without range checking.
        PO_Struct.LOG_FL = CType(PI_dr("LOG_FL"), FKDef.genmLogKbn)        'ログファイル(1:追加,2:訂正,3:削除)
        PO_Struct.MNT_PG_ID = CStr(PI_dr("MNT_PG_ID")).Trim()                       '最終メンテナンスPG
        PO_Struct.MNT_PC_NM = CStr(PI_dr("MNT_PC_NM")).Trim()                       '最終メンテナンスPC名
        ' The timestamp is stored as text. InvariantInfo keeps "/" and ":" as literal separators
        ' whatever the current culture is, so the string always has the fixed yyyy/MM/dd HH:mm:ss
        ' shape.
        PO_Struct.MNT_YMD = CDate(PI_dr("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", DateTimeFormatInfo.InvariantInfo)                       '最終メンテナンス日時
        PO_Struct.INPMAN = CStr(PI_dr("INPMAN")).Trim()                             '最終メンテナンス者
        PO_Struct.INPMAN_RM = CStr(PI_dr("INPMAN_RM")).Trim()                       '名称
        ' The counter is copied unchanged, so the record keeps the value it had when the row was
        ' read.
        PO_Struct.CNTER = CInt(PI_dr("CNTER"))                                      '排他制御用
        'Tabに合わせてクリア
        PO_Struct.ZAI_INSU_Sum = 0
        ' The totals start at zero for every header loaded, so nothing from a record used earlier
        ' carries over. They only change when other code adds to them.
        PO_Struct.ZAI_JUR_Sum = 0
        PO_Struct.SEI_INSU_Sum = 0
        PO_Struct.SEI_JUR_Sum = 0
        ' Fresh lists are assigned rather than reusing existing ones, so a list reference held
        ' elsewhere from an earlier load is not emptied. The detail and material routines below
        ' fill records that callers can add to these lists.
        PO_Struct.Bd = New List(Of DetailRow)
        PO_Struct.Bd.Clear()
        PO_Struct.Zai = New List(Of ProcessingMaterial)
        PO_Struct.Zai.Clear()
    End Sub

    ''' <summary>
    ''' DB項目構造体(B)
    ''' </summary>
    Private Sub SetToStructBd(ByRef PI_dr As DataRow, ByRef PO_Struct As DetailRow)
        ' Reads one detail line into the record. The line number is kept as read and is not
        ' checked for order or gaps.
        PO_Struct.LINE_NO = CInt(PI_dr("LINE_NO"))                                  '行番号
        PO_Struct.LOT_NO = CStr(PI_dr("LOT_NO")).Trim()                             'ロットNo
        PO_Struct.LOT_RENBAN = CInt(PI_dr("LOT_RENBAN"))                            'ロット連番
        PO_Struct.HIN_CD = CStr(PI_dr("HIN_CD")).Trim()                             '品名コード
        PO_Struct.GROUP_NO = CInt(PI_dr("GROUP_NO"))                                'グループNo
        PO_Struct.DENKU_RM = CStr(PI_dr("DENKU_RM"))                                '品名マスタからのコピー
        PO_Struct.HIN_NM1 = CStr(PI_dr("HIN_NM1"))                                  '品名
        PO_Struct.KIKAKU = CStr(PI_dr("KIKAKU")).Trim()                             '規格
        ' Dimensions and tolerances are read only for slots 1, 2 and 4, each with its plus and
        ' minus tolerance, all as Decimal.
        PO_Struct.SUNPOU_1 = CDec(PI_dr("SUNPOU_1"))                                '寸法(1)
        PO_Struct.KOUSA_1_P = CDec(PI_dr("KOUSA_1_P"))                              '公差(1)+
        PO_Struct.KOUSA_1_N = CDec(PI_dr("KOUSA_1_N"))                              '公差(1)-
        PO_Struct.SUNPOU_2 = CDec(PI_dr("SUNPOU_2"))                                '寸法(2)
        PO_Struct.KOUSA_2_P = CDec(PI_dr("KOUSA_2_P"))                              '公差(2)+
        PO_Struct.KOUSA_2_N = CDec(PI_dr("KOUSA_2_N"))                              '公差(2)-
        PO_Struct.SUNPOU_4 = CDec(PI_dr("SUNPOU_4"))                                '寸法(4)
        PO_Struct.KOUSA_4_P = CDec(PI_dr("KOUSA_4_P"))                              '公差(4)+
        PO_Struct.KOUSA_4_N = CDec(PI_dr("KOUSA_4_N"))                              '公差(4)-
        PO_Struct.TANI_JUR = CDec(PI_dr("TANI_JUR"))                                '単位重量
        PO_Struct.SOUKO_CD = CStr(PI_dr("SOUKO_CD")).Trim()                         '倉庫コード
        PO_Struct.SOUKO_RM = CStr(PI_dr("SOUKO_RM"))                                '倉庫
        ' Quantity, weight, unit price and cost are copied as stored and are not recalculated from
        ' one another here.
        PO_Struct.INSU = CDec(PI_dr("INSU"))                                        '員数
        PO_Struct.JUR = CDec(PI_dr("JUR"))                                          '重量
        PO_Struct.G_TANKA_KBN = CStr(PI_dr("G_TANKA_KBN")).Trim()                   '@単価区分
        PO_Struct.SUR_TANI_NM = CStr(PI_dr("SUR_TANI_NM"))                          '数量単位
        PO_Struct.GENTANKA = CDec(PI_dr("GENTANKA"))                                '原単価
        PO_Struct.GENKA = CDec(PI_dr("GENKA"))                                      '原価
        PO_Struct.BIKOU = CStr(PI_dr("BIKOU"))                                      '摘要(明細)
        ' Unlike the header's number of the same name, this value is not trimmed.
        PO_Struct.JYU_NO = CStr(PI_dr("JYU_NO"))                                    '発注№
        ' A stored line number of zero becomes an empty string, so no line is shown. Any other
        ' value becomes its digits, for example 3 gives "3".
        If CInt(PI_dr("JLINE_NO")) = 0 Then
            PO_Struct.JLINE_NO = ""
        Else
            PO_Struct.JLINE_NO = CStr(PI_dr("JLINE_NO"))                            '発注行
        End If
    End Sub

    ''' <summary>
    ''' DB項目構造体(Z)
    ''' </summary>
    Private Sub SetToStructZai(ByRef PI_dr As DataRow, ByRef PO_Struct As ProcessingMaterial)
        ' Reads one processing-material row. It is keyed by a sequence number instead of a line
        ' number and has no tolerance or quantity-unit fields.
        PO_Struct.MEI_SEQ = CInt(PI_dr("MEI_SEQ"))                                  '明細通番
        PO_Struct.LOT_NO = CStr(PI_dr("LOT_NO")).Trim()                             'ロットNo
        PO_Struct.LOT_RENBAN = CInt(PI_dr("LOT_RENBAN"))                            'ロット連番
        PO_Struct.HIN_CD = CStr(PI_dr("HIN_CD")).Trim()                             '品名コード
        PO_Struct.GROUP_NO = CInt(PI_dr("GROUP_NO"))                                'グループNo
        ' Here the item name is trimmed, unlike the same column in the detail routine, so the two
        ' records can hold the same name with different spacing.
        PO_Struct.HIN_NM1 = CStr(PI_dr("HIN_NM1")).Trim()                           '品名
        PO_Struct.KIKAKU = CStr(PI_dr("KIKAKU")).Trim()                             '規格
        PO_Struct.SUNPOU_1 = CDec(PI_dr("SUNPOU_1"))                                '寸法(1)
        PO_Struct.SUNPOU_2 = CDec(PI_dr("SUNPOU_2"))                                '寸法(2)
        PO_Struct.SUNPOU_4 = CDec(PI_dr("SUNPOU_4"))                                '寸法(4)
        PO_Struct.SOUKO_CD = CStr(PI_dr("SOUKO_CD")).Trim()                         '倉庫コード
        PO_Struct.SOUKO_RM = CStr(PI_dr("SOUKO_RM"))                                '倉庫
        ' Quantity, weight, unit price and cost are read as Decimal in the same way as the detail
        ' routine.
        PO_Struct.INSU = CDec(PI_dr("INSU"))                                        '員数
        PO_Struct.JUR = CDec(PI_dr("JUR"))                                          '重量
        PO_Struct.G_TANKA_KBN = CStr(PI_dr("G_TANKA_KBN")).Trim()                   '@単価区分
        PO_Struct.GENTANKA = CDec(PI_dr("GENTANKA"))                                '原単価
        PO_Struct.GENKA = CDec(PI_dr("GENKA"))                                      '原価
        ' The summary column is copied untrimmed, matching the detail routine.
        PO_Struct.BIKOU = CStr(PI_dr("BIKOU"))                                      '摘要
    End Sub

#End Region

End Class
