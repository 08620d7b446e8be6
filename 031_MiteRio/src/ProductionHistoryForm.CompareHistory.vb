' Partial form code that turns a production-history DataRow into a BodyRecord, checks whether two
' HeaderRecord values and their Bd row lists hold identical data, and writes a number into a
' Label. SetToStructBd reads each column by name, trims the text columns and converts the numeric
' columns with CInt or CDec. CompareDataList checks every field that SetToStructBd fills, along
' with the header fields. It compares the headers first, then the row counts, then each row paired
' by index, and stops at the first difference. The result is 0 when everything matches, 50 on a
' difference, and -255 with an error text on an exception. SetNumericLabelText works separately:
' it shows a value with digit grouping and turns negatives red.
Option Explicit On
Imports FarPoint.Win.Spread

Partial Public Class ProductionHistoryForm
    Inherits FRM_COM01_001


    '*-------------------------------------------------------------------------------
    '*　機能：Structからデータ行へ置き換え
    '*  引数：PI_dr：データ行
    '*　　　：PO_Struct：Struct
    '*  備考：
    '*-------------------------------------------------------------------------------
    Private Sub SetToStructBd(ByRef PI_dr As DataRow, ByRef PO_Struct As BodyRecord)

        ' Data flows from the row into PO_Struct, whatever the header above says. PO_Struct is
        ' passed ByRef, so if BodyRecord is a value type the caller's own variable gets these
        ' assignments. Nothing here catches exceptions, so a missing column or a DBNull value
        ' passed to CStr, CInt or CDec raises an exception back to the caller, leaving the fields
        ' already assigned set.
        PO_Struct.LINE_NO = CInt(PI_dr.Item("LINE_NO"))                'LineNo     2021/06/30 追加
        PO_Struct.HIN_CD = CStr(PI_dr.Item("HIN_CD")).Trim
        ' Unlike the other lines, this one uses the row's default indexer, which is the same call
        ' as Item. It copies column HIN_NM1 into the field HIN_NM, so the column and field names
        ' differ here.
        PO_Struct.HIN_NM = CStr(PI_dr("HIN_NM1")).Trim
        PO_Struct.LOT_NO = CStr(PI_dr.Item("LOT_NO")).Trim
        ' CInt rounds a fractional value to the nearest even integer. A source value of 2.5
        ' becomes 2, and 3.5 becomes 4.
        PO_Struct.LOT_RENBAN = CInt(PI_dr.Item("LOT_RENBAN"))          'LOT内連番
        PO_Struct.Z_SOUKO_CD = CStr(PI_dr.Item("Z_SOUKO_CD")).Trim     'Z倉庫CD       2021/06/10　追加
        PO_Struct.K_SOUKO_CD = CStr(PI_dr.Item("K_SOUKO_CD")).Trim     'K倉庫CD       2021/06/10　追加
        PO_Struct.N_SOUKO_CD = CStr(PI_dr.Item("N_SOUKO_CD")).Trim     'N倉庫CD       2021/06/10　追加
        PO_Struct.Z_SOUKO_RM = CStr(PI_dr.Item("Z_SOUKO_RM")).Trim     'Z倉庫名       2021/06/04　追加
        PO_Struct.K_SOUKO_RM = CStr(PI_dr.Item("K_SOUKO_RM")).Trim     'K倉庫名       2021/06/04　追加
        PO_Struct.N_SOUKO_RM = CStr(PI_dr.Item("N_SOUKO_RM")).Trim     'N倉庫名       2021/06/04　追加
        PO_Struct.KIKAKU = CStr(PI_dr.Item("KIKAKU")).Trim             '規格          2021/06/10　追加
        ' CDec keeps the column's decimal value exactly. If the column holds text, CDec parses it
        ' using the current culture.
        PO_Struct.Z_SUNPOU_1 = CDec(PI_dr.Item("Z_SUNPOU_1"))          'Z寸法1        2021/06/10　追加
        PO_Struct.K_SUNPOU_1 = CDec(PI_dr.Item("K_SUNPOU_1"))          'K寸法1        2021/06/10　追加
        PO_Struct.N_SUNPOU_1 = CDec(PI_dr.Item("N_SUNPOU_1"))          'N寸法1        2021/06/10　追加
        PO_Struct.Z_SUNPOU_2 = CDec(PI_dr.Item("Z_SUNPOU_2"))          'Z寸法2        2021/06/10　追加
        PO_Struct.K_SUNPOU_2 = CDec(PI_dr.Item("K_SUNPOU_2"))          'Ｋ寸法2       2021/06/10　追加
        PO_Struct.N_SUNPOU_2 = CDec(PI_dr.Item("N_SUNPOU_2"))          'Ｎ寸法2       2021/06/10　追加
        PO_Struct.Z_SUNPOU_3 = CDec(PI_dr.Item("Z_SUNPOU_3"))          'Z寸法3        2021/06/10　追加
        PO_Struct.K_SUNPOU_3 = CDec(PI_dr.Item("K_SUNPOU_3"))          'K寸法3        2021/06/10　追加
        PO_Struct.N_SUNPOU_3 = CDec(PI_dr.Item("N_SUNPOU_3"))          'N寸法3        2021/06/10　追加
        PO_Struct.Z_SUNPOU_4 = CDec(PI_dr.Item("Z_SUNPOU_4"))          'Z寸法4        2021/06/10　追加
        PO_Struct.K_SUNPOU_4 = CDec(PI_dr.Item("K_SUNPOU_4"))          'K寸法4        2021/06/10　追加
        PO_Struct.N_SUNPOU_4 = CDec(PI_dr.Item("N_SUNPOU_4"))          'N寸法4        2021/06/10　追加
        PO_Struct.Z_TANI_JUR = CDec(PI_dr.Item("Z_TANI_JUR"))          'Z単位重量     2021/06/10　追加
        PO_Struct.K_TANI_JUR = CDec(PI_dr.Item("K_TANI_JUR"))          'K単位重量     2021/06/10　追加
        PO_Struct.N_TANI_JUR = CDec(PI_dr.Item("N_TANI_JUR"))          'N単位重量     2021/06/10　追加
        ' The construction count exists only for the K group. There is no Z or N counterpart, and
        ' CompareDataList also compares it only once.
        PO_Struct.K_KOUSEI_INSU = CDec(PI_dr.Item("K_KOUSEI_INSU"))    'K構成員数　　 2021/06/10　追加
        PO_Struct.Z_INSU = CDec(PI_dr.Item("Z_INSU"))                  'Z員数         2021/06/10　追加
        PO_Struct.K_INSU = CDec(PI_dr.Item("K_INSU"))                  'K員数         2021/06/10　追加
        PO_Struct.N_INSU = CDec(PI_dr.Item("N_INSU"))                  'N員数         2021/06/10　追加
        PO_Struct.Z_JUR = CDec(PI_dr.Item("Z_JUR"))                    'Z重量         2021/06/10　追加
        PO_Struct.K_JUR = CDec(PI_dr.Item("K_JUR"))                    'K重量         2021/06/10　追加
        PO_Struct.N_JUR = CDec(PI_dr.Item("N_JUR"))                    'N重量         2021/06/10　追加
        PO_Struct.Z_G_TANKA_KBN = CStr(PI_dr.Item("Z_G_TANKA_KBN")).Trim '2022/01/07　追加
        PO_Struct.K_G_TANKA_KBN = CStr(PI_dr.Item("K_G_TANKA_KBN")).Trim '2022/01/07　追加
        PO_Struct.N_G_TANKA_KBN = CStr(PI_dr.Item("N_G_TANKA_KBN")).Trim '2022/01/07　追加
        PO_Struct.Z_TANKA = CDec(PI_dr.Item("Z_TANKA"))                '2022/01/07　追加
        PO_Struct.K_TANKA = CDec(PI_dr.Item("K_TANKA"))                '2022/01/07　追加
        PO_Struct.N_TANKA = CDec(PI_dr.Item("N_TANKA"))                '2022/01/07　追加
        PO_Struct.Z_KIN = CDec(PI_dr.Item("Z_KIN"))                    '2022/01/07　追加
        PO_Struct.K_KIN = CDec(PI_dr.Item("K_KIN"))                    '2022/01/07　追加
        PO_Struct.N_KIN = CDec(PI_dr.Item("N_KIN"))                    '2022/01/07　追加
        PO_Struct.BIKOU = CStr(PI_dr.Item("BIKOU")).Trim               '要望 2020/10/14
        PO_Struct.SIRSK_CD = CStr(PI_dr.Item("SIRSK_CD")).Trim         '          2020/12/24
        PO_Struct.SIRSK_RM = CStr(PI_dr.Item("SIRSK_RM")).Trim         '          2020/12/24
        PO_Struct.TANI_NM = CStr(PI_dr.Item("TANI_NM")).Trim           '          2021/01/04
        PO_Struct.HIN_SYU_RM = CStr(PI_dr.Item("HIN_SYU_RM")).Trim     '品種名     2022/02/28 追加
        ' CompareDataList compares CHECK_MK too, so rows that differ only in check state are
        ' reported as different.
        PO_Struct.CHECK_MK = CInt(PI_dr.Item("CHECK_MK"))              'チェック状態　2023/03/27 追加
    End Sub

    '*-------------------------------------------------------------------------------
    '*　機能：HEADデータ比較
    '*  引数：PI_OneHd1      HEADデータ1
    '*        ：PI_OneHd2      HEADデータ2
    '*        ：PO_ErrMsg       エラーメッセージ
    '*  戻値：0:一致、0以外:不一致
    '*  備考：
    '*-------------------------------------------------------------------------------
    Private Function CompareDataList(ByRef PI_OneHd1 As HeaderRecord,
                                     ByRef PI_OneHd2 As HeaderRecord,
                                     ByRef PO_ErrMsg As String) As Integer
        ' Every mismatch below uses Exit Try, which jumps past Return 0 to the code after End Try.
        ' That is how a difference produces 50 instead of 0.
        Try
            ' The message is cleared at the start, so callers get an empty string with both 0 and
            ' 50 and a filled string only with -255.
            PO_ErrMsg = ""

            With PI_OneHd1
                ' Header fields are compared one by one in this order, and the first unequal one
                ' ends the check. None of them is skipped.
                If .KAISYA_CD <> PI_OneHd2.KAISYA_CD Then Exit Try              '会社CD
                If .DATA_NO <> PI_OneHd2.DATA_NO Then Exit Try                  'データNo
                If .DEN_NO <> PI_OneHd2.DEN_NO Then Exit Try                    '伝票No
                If .KANSEIHIN_CD <> PI_OneHd2.KANSEIHIN_CD Then Exit Try        '完成品CD
                If .KANSEIHIN_NM1 <> PI_OneHd2.KANSEIHIN_NM1 Then Exit Try      '完成品名１
                If .KANSEIHIN_NM2 <> PI_OneHd2.KANSEIHIN_NM2 Then Exit Try      '完成品名２
                If .DEN_YMD <> PI_OneHd2.DEN_YMD Then Exit Try                  '伝票日付
                If .TAN_CD <> PI_OneHd2.TAN_CD Then Exit Try                    '担当CD
                If .TAN_RM <> PI_OneHd2.TAN_RM Then Exit Try                    '担当名
                If .JIGYOU_RM <> PI_OneHd2.JIGYOU_RM Then Exit Try              '事業所名
                If .MEMO <> PI_OneHd2.MEMO Then Exit Try                        'メモ
                If .JYU_NO <> PI_OneHd2.JYU_NO Then Exit Try                    '受注No  2020/11/18 追加
                If .JYU_LINE_NO <> PI_OneHd2.JYU_LINE_NO Then Exit Try          '受注LineNo  2020/11/18 追加
                If .PRD_STATE <> PI_OneHd2.PRD_STATE Then Exit Try              '進捗
                If .YOTEI_YMD <> PI_OneHd2.YOTEI_YMD Then Exit Try              '予定日付
                If .START_YMD <> PI_OneHd2.START_YMD Then Exit Try              '日付開始
                If .END_YMD <> PI_OneHd2.END_YMD Then Exit Try                  '日付終了
                If .SOUKO_CD <> PI_OneHd2.SOUKO_CD Then Exit Try                '倉庫CD
                If .SOUKO_RM <> PI_OneHd2.SOUKO_RM Then Exit Try                '倉庫名
                If .Hd_LOT_NO <> PI_OneHd2.Hd_LOT_NO Then Exit Try              'ロット名
                If .Hd_LOT_RENBAN <> PI_OneHd2.Hd_LOT_RENBAN Then Exit Try      'ロット内連番
                If .Hd_KIN <> PI_OneHd2.Hd_KIN Then Exit Try                     '2022/01/07　金額追加
                If .Hd_SUNPOU_1 <> PI_OneHd2.Hd_SUNPOU_1 Then Exit Try           '寸法1
                If .Hd_SUNPOU_2 <> PI_OneHd2.Hd_SUNPOU_2 Then Exit Try           '寸法2
                If .Hd_SUNPOU_3 <> PI_OneHd2.Hd_SUNPOU_3 Then Exit Try           '寸法3
                If .Hd_SUNPOU_4 <> PI_OneHd2.Hd_SUNPOU_4 Then Exit Try           '寸法4
                If .Hd_TANI_JUR <> PI_OneHd2.Hd_TANI_JUR Then Exit Try           '単位重量
                If .Hd_INSU <> PI_OneHd2.Hd_INSU Then Exit Try                   '員数
                If .Hd_JUR <> PI_OneHd2.Hd_JUR Then Exit Try                     '重量
                If .Hd_TANKA_INSU <> PI_OneHd2.Hd_TANKA_INSU Then Exit Try       '単価・員数
                If .Hd_TANKA_JUR <> PI_OneHd2.Hd_TANKA_JUR Then Exit Try         '単価・重量
                ' The log and maintenance fields (LOG_FL, MNT_*, INPMAN, INPMAN_RM, CNTER) are
                ' also compared. A header that differs only in these still counts as not matching.
                If .LOG_FL <> PI_OneHd2.LOG_FL Then Exit Try                    'LOG有無
                If .MNT_PG_ID <> PI_OneHd2.MNT_PG_ID Then Exit Try              'MNT_PG_ID
                If .MNT_PC_NM <> PI_OneHd2.MNT_PC_NM Then Exit Try              'MNT_PC_NM
                If .MNT_YMD <> PI_OneHd2.MNT_YMD Then Exit Try                  'MNT_YMD
                If .INPMAN <> PI_OneHd2.INPMAN Then Exit Try                    'INPMAN
                If .INPMAN_RM <> PI_OneHd2.INPMAN_RM Then Exit Try              'INPMAN_RM
                If .CNTER <> PI_OneHd2.CNTER Then Exit Try                      'CNTER
            End With

            'BODYリスト一致チェック
            If PI_OneHd1.Bd.Count <> PI_OneHd2.Bd.Count Then Exit Try
            ' Rows are paired by position. Two lists with the same rows in a different order give
            ' 50. If both lists are empty, the loop never runs and the result is 0 once the
            ' headers match.
            For i As Integer = 0 To PI_OneHd1.Bd.Count - 1
                With PI_OneHd1.Bd(i)
                    ' The loop count comes from PI_OneHd1. The counts are checked as equal
                    ' above, so Bd(i) also exists in PI_OneHd2.Bd.
                    If .LINE_NO <> PI_OneHd2.Bd(i).LINE_NO Then Exit Try        'LINE_NO
                    ' String fields use the VB = and <> string comparison, where Nothing and an
                    ' empty string count as equal. A row with HIN_CD Nothing and one with ""
                    ' therefore pass this line.
                    If .HIN_CD <> PI_OneHd2.Bd(i).HIN_CD Then Exit Try          '品CD
                    If .HIN_NM <> PI_OneHd2.Bd(i).HIN_NM Then Exit Try          '品名
                    If .LOT_NO <> PI_OneHd2.Bd(i).LOT_NO Then Exit Try          'ロットNo
                    If .LOT_RENBAN <> PI_OneHd2.Bd(i).LOT_RENBAN Then Exit Try  'LOT内連番
                    If .Z_SOUKO_CD <> PI_OneHd2.Bd(i).Z_SOUKO_CD Then Exit Try  'Z倉庫CD       2021/06/10　追加
                    If .K_SOUKO_CD <> PI_OneHd2.Bd(i).K_SOUKO_CD Then Exit Try  'K倉庫CD       2021/06/10　追加
                    If .N_SOUKO_CD <> PI_OneHd2.Bd(i).N_SOUKO_CD Then Exit Try  'N倉庫CD       2021/06/10　追加
                    If .Z_SOUKO_RM <> PI_OneHd2.Bd(i).Z_SOUKO_RM Then Exit Try  'Z倉庫名       2021/06/04　追加
                    If .K_SOUKO_RM <> PI_OneHd2.Bd(i).K_SOUKO_RM Then Exit Try  'K倉庫名       2021/06/04　追加
                    If .N_SOUKO_RM <> PI_OneHd2.Bd(i).N_SOUKO_RM Then Exit Try  'N倉庫名       2021/06/04　追加
                    If .KIKAKU <> PI_OneHd2.Bd(i).KIKAKU Then Exit Try          '規格          2021/06/10　追加
                    ' Decimal fields compare by value, so 1.0 and 1.00 are equal. A change of any
                    ' size, such as 1.000 against 1.001, is a mismatch.
                    If .Z_SUNPOU_1 <> PI_OneHd2.Bd(i).Z_SUNPOU_1 Then Exit Try  'Z寸法1        2021/06/10　追加
                    If .K_SUNPOU_1 <> PI_OneHd2.Bd(i).K_SUNPOU_1 Then Exit Try  'K寸法1        2021/06/10　追加
                    If .N_SUNPOU_1 <> PI_OneHd2.Bd(i).N_SUNPOU_1 Then Exit Try  'N寸法1        2021/06/10　追加
                    If .Z_SUNPOU_2 <> PI_OneHd2.Bd(i).Z_SUNPOU_2 Then Exit Try  'Z寸法2        2021/06/10　追加
                    If .K_SUNPOU_2 <> PI_OneHd2.Bd(i).K_SUNPOU_2 Then Exit Try  'Ｋ寸法2       2021/06/10　追加
                    If .N_SUNPOU_2 <> PI_OneHd2.Bd(i).N_SUNPOU_2 Then Exit Try  'Ｎ寸法2       2021/06/10　追加
                    If .Z_SUNPOU_3 <> PI_OneHd2.Bd(i).Z_SUNPOU_3 Then Exit Try  'Z寸法3        2021/06/10　追加
                    If .K_SUNPOU_3 <> PI_OneHd2.Bd(i).K_SUNPOU_3 Then Exit Try  'K寸法3        2021/06/10　追加
                    If .N_SUNPOU_3 <> PI_OneHd2.Bd(i).N_SUNPOU_3 Then Exit Try  'N寸法3        2021/06/10　追加
                    If .Z_SUNPOU_4 <> PI_OneHd2.Bd(i).Z_SUNPOU_4 Then Exit Try  'Z寸法4        2021/06/10　追加
                    If .K_SUNPOU_4 <> PI_OneHd2.Bd(i).K_SUNPOU_4 Then Exit Try  'K寸法4        2021/06/10　追加
                    If .N_SUNPOU_4 <> PI_OneHd2.Bd(i).N_SUNPOU_4 Then Exit Try  'N寸法4        2021/06/10　追加
                    If .Z_TANI_JUR <> PI_OneHd2.Bd(i).Z_TANI_JUR Then Exit Try  'Z単位重量     2021/06/10　追加
                    If .K_TANI_JUR <> PI_OneHd2.Bd(i).K_TANI_JUR Then Exit Try  'K単位重量     2021/06/10　追加
                    If .N_TANI_JUR <> PI_OneHd2.Bd(i).N_TANI_JUR Then Exit Try  'N単位重量     2021/06/10　追加
                    If .K_KOUSEI_INSU <> PI_OneHd2.Bd(i).K_KOUSEI_INSU Then Exit Try   'K構成員数     2021/06/10　追加
                    If .Z_INSU <> PI_OneHd2.Bd(i).Z_INSU Then Exit Try  'Z員数         2021/06/10　追加
                    If .K_INSU <> PI_OneHd2.Bd(i).K_INSU Then Exit Try  'K員数         2021/06/10　追加
                    If .N_INSU <> PI_OneHd2.Bd(i).N_INSU Then Exit Try  'N員数         2021/06/10　追加
                    If .Z_JUR <> PI_OneHd2.Bd(i).Z_JUR Then Exit Try    'Z重量         2021/06/10　追加
                    If .K_JUR <> PI_OneHd2.Bd(i).K_JUR Then Exit Try    'K重量         2021/06/10　追加
                    If .N_JUR <> PI_OneHd2.Bd(i).N_JUR Then Exit Try    'N重量         2021/06/10　追加
                    If .Z_G_TANKA_KBN <> PI_OneHd2.Bd(i).Z_G_TANKA_KBN Then Exit Try  '2022/01/07　追加
                    If .K_G_TANKA_KBN <> PI_OneHd2.Bd(i).K_G_TANKA_KBN Then Exit Try  '2022/01/07　追加
                    If .N_G_TANKA_KBN <> PI_OneHd2.Bd(i).N_G_TANKA_KBN Then Exit Try  '2022/01/07　追加
                    If .Z_TANKA <> PI_OneHd2.Bd(i).Z_TANKA Then Exit Try    '2022/01/07　追加
                    If .K_TANKA <> PI_OneHd2.Bd(i).K_TANKA Then Exit Try    '2022/01/07　追加
                    If .N_TANKA <> PI_OneHd2.Bd(i).N_TANKA Then Exit Try    '2022/01/07　追加
                    If .Z_KIN <> PI_OneHd2.Bd(i).Z_KIN Then Exit Try    '2022/01/07　追加
                    If .K_KIN <> PI_OneHd2.Bd(i).K_KIN Then Exit Try    '2022/01/07　追加
                    If .N_KIN <> PI_OneHd2.Bd(i).N_KIN Then Exit Try    '2022/01/07　追加
                    If .BIKOU <> PI_OneHd2.Bd(i).BIKOU Then Exit Try               '要望 2020/10/14
                    If .SIRSK_CD <> PI_OneHd2.Bd(i).SIRSK_CD Then Exit Try         '仕入先CD  2020/12/24
                    If .SIRSK_RM <> PI_OneHd2.Bd(i).SIRSK_RM Then Exit Try         '仕入先名  2020/12/24
                    If .TANI_NM <> PI_OneHd2.Bd(i).TANI_NM Then Exit Try           '単位名    2021/01/04
                    If .HIN_SYU_RM <> PI_OneHd2.Bd(i).HIN_SYU_RM Then Exit Try     '品種名    2022/02/28
                    If .CHECK_MK <> PI_OneHd2.Bd(i).CHECK_MK Then Exit Try         'チェック    2023/03/24 チェック状態追加
                End With
            Next

            ' This is reached only when every header field, the row counts and every paired row
            ' field are equal.
            Return 0 '一致

        Catch ex As Exception
            ' A StackTrace built here has the current method as frame 0. The message therefore
            ' ends with this form's full type name and "CompareDataList".
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' Two line breaks separate the exception text from the type and method lines, so a
            ' message box shows the location apart from the cause.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod.ReflectedType.ToString & vbCrLf &
                        sf.GetMethod.Name

            ' -255 means the comparison could not finish, for example when a Bd list is Nothing
            ' and .Count throws. It is kept apart from 50 so callers can tell an error from a real
            ' difference.
            Return -255
        End Try


        ' This is reached only through Exit Try. For example, with equal headers, two rows on each
        ' side and a different HIN_CD in the first row, the loop exits at that field, skips Return
        ' 0 and returns 50.
        Return 50

    End Function

    ''' <summary>
    ''' 数字を加工してラベルに設定します。
    ''' </summary>
    ''' <param name="PI_Label">[IN]ラベル</param>
    ''' <param name="PI_Value">[IN]値</param>
    Private Sub SetNumericLabelText(ByVal PI_Label As Label, ByVal PI_Value As Object)

        ' A Nothing label makes the call do nothing, so callers may pass a label that may not
        ' exist.
        If Not (PI_Label Is Nothing) Then
            With PI_Label
                ' AndAlso stops CDec from running on a non-numeric value. Without it, a value such
                ' as DBNull or "abc" would throw. Such values fall to the Else branch and the
                ' label is black.
                If IsNumeric(PI_Value) AndAlso CDec(PI_Value) < 0 Then
                    .ForeColor = Color.Red
                Else
                    .ForeColor = Color.Black
                End If

                'PI_Valueが数値の場合
                .Text = ""
                ' The text was just cleared, so a non-numeric value leaves the label blank rather
                ' than showing the previous number.
                If IsNumeric(PI_Value) Then
                    Dim strLabelName As String = PI_Label.Name
                    ' "#,##0" shows no decimals and groups digits with the current culture's
                    ' separator. -1234.4 shows as "-1,234" in red, and 1234567 shows as
                    ' "1,234,567" in black. The colour is decided from the unrounded value, so
                    ' -0.4 is red even though it is shown as 0.
                    .Text = Format(CDec(PI_Value), "#,##0")
                End If
            End With
        End If
    End Sub

End Class
