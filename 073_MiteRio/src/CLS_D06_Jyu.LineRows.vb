' Inserts, updates and deletes order-detail rows in D07_JYU_BD, and deletes order-shipment-history
' rows in D08_JYU_SYUKKA, by building SQL text and running it through m_Com01.RunSql. Each method
' builds one statement in a StringBuilder. String values go through Com06.Com06_ForSql and are
' wrapped in single quotes, while numbers are appended as bare text. All four methods share one
' contract: they clear PO_ErrMsg, return 0 only when RunSql reports no error, and otherwise return
' -255 with a message that names the data No (and the detail SEQ where one applies). Exceptions
' are caught and reported through PO_ErrMsg instead of being thrown, so callers must check the
' return value. The update and single-line delete find a row by company code, order data No and
' detail SEQ.
Option Explicit On

Imports System.Text

Partial Public Class CLS_D06_Jyu

#Region "受注データボディの追加"
    '************************************************************************************************
    '* 機能      ：受注データボディの追加を行う
    '*
    '* 戻り値    ：成功：0、異常：-255
    '* 引数      ：1.PI_KaisyaCd     - I : 会社コード
    '*           ：2.PI_JDataNo      - I : 受注データNo
    '*           ：3.PI_JyuNo        - I : 受注番号
    '*           ：4.PI_BdStruct     - I : 受注データボディ構造体
    '*           ：5.PI_MntYmd       - I : 更新日（登録日時・更新日時用）
    '*           ：6.PO_ErrMsg       - O : エラーメッセージ
    '*
    '* 機能説明  ：
    '************************************************************************************************
    Public Function Insert_D07_JYU_BD(ByVal PI_KaisyaCd As String, _
                                      ByVal PI_JDataNo As Integer, _
                                      ByVal PI_JyuNo As String, _
                                      ByRef PI_BdStruct As gtypJyuBd, _
                                      ByVal PI_MntYmd As String, _
                                      ByRef PO_ErrMsg As String) As Integer

        'ローカル変数宣言
        Dim wErrCode As Integer = -255             '関数戻り値
        ' Holds the status returned by RunSql; the checks below compare it with PrKeyErr, LockErr
        ' and zero to choose the message.
        Dim wErr As Com01Def.Com01Err             '名前付き引数戻り値
        Dim sSQL As New StringBuilder()           'SQL

        ' wErrCode stays at -255 unless every check passes, so each Exit Try below falls through
        ' to the Return with the failure code and the message already set.
        Try
            '-------------------------------------------------------------------------------
            ' SQLの編集
            '-------------------------------------------------------------------------------
            'エラーメッセージ初期化
            PO_ErrMsg = ""

            '変数初期化
            sSQL.Length = 0

            ' The column list and the VALUES list below are matched by position only. A column
            ' added, removed or moved here must change at the same place in the VALUES list, or
            ' values land in the wrong columns or the statement fails.
            sSQL.AppendLine("INSERT INTO D07_JYU_BD (")
            sSQL.AppendLine(" KAISYA_CD, ")             '会社コード
            sSQL.AppendLine(" JDATA_NO, ")              '受注データNo
            sSQL.AppendLine(" JYU_NO, ")                '受注番号
            sSQL.AppendLine(" JMEI_SEQ, ")              '明細SEQ
            sSQL.AppendLine(" LINE_NO, ")               '行NO
            sSQL.AppendLine(" MDATA_NO, ")              '見積データNo
            sSQL.AppendLine(" MIT_NO, ")                '見積番号
            sSQL.AppendLine(" DENKU_CD, ")              '伝区CD
            sSQL.AppendLine(" SYUKKA_FL, ")             '出荷F
            sSQL.AppendLine(" SOUKO_CD, ")              '倉庫CD
            sSQL.AppendLine(" HIN_CD, ")                '品CD
            sSQL.AppendLine(" HIN_NM1, ")               '品名1
            sSQL.AppendLine(" KIKAKU, ")                '規格
            sSQL.AppendLine(" SUNPOU_1, ")              '寸法1
            sSQL.AppendLine(" SUNPOU_2, ")              '寸法2
            sSQL.AppendLine(" SUNPOU_3, ")              '寸法3
            sSQL.AppendLine(" SUNPOU_4, ")              '寸法4
            sSQL.AppendLine(" KOUSA_1_P, ")             '寸法公差1+
            sSQL.AppendLine(" KOUSA_1_N, ")             '寸法公差1-
            sSQL.AppendLine(" KOUSA_2_P, ")             '寸法公差2+
            sSQL.AppendLine(" KOUSA_2_N, ")             '寸法公差2-
            sSQL.AppendLine(" KOUSA_3_P, ")             '寸法公差3+
            sSQL.AppendLine(" KOUSA_3_N, ")             '寸法公差3-
            sSQL.AppendLine(" KOUSA_4_P, ")             '寸法公差4+
            sSQL.AppendLine(" KOUSA_4_N, ")             '寸法公差4-
            sSQL.AppendLine(" HIN_SYU_CD, ")            '品種CD
            sSQL.AppendLine(" KOUSEIHIN_FL, ")          '構成品F
            sSQL.AppendLine(" SET_OYAKO_FL, ")          'ｾｯﾄ親子F
            sSQL.AppendLine(" KAZEI_CD, ")              '課税CD
            sSQL.AppendLine(" ZEIRIT, ")                '税率
            sSQL.AppendLine(" CUT_KBN, ")               '課売区分
            sSQL.AppendLine(" TANKA_KBN, ")             '単価区分
            sSQL.AppendLine(" G_TANKA_KBN, ")           '現単価区分
            sSQL.AppendLine(" TANI_JUR, ")              '単位重量
            sSQL.AppendLine(" SUR, ")                   '数量
            sSQL.AppendLine(" JYU_NAGASA, ")            '重量長さ
            sSQL.AppendLine(" INSU, ")                  '員数
            sSQL.AppendLine(" SUR_TANI_NM, ")           '数量単位名称
            sSQL.AppendLine(" JUR, ")                   '重量
            sSQL.AppendLine(" TANKA, ")                 '単価
            sSQL.AppendLine(" KIN, ")                   '金額
            sSQL.AppendLine(" ZEIOFF, ")
            sSQL.AppendLine(" ZEI, ")
            sSQL.AppendLine(" IKKATUZEI, ")
            sSQL.AppendLine(" GENTANKA, ")              '原単価
            sSQL.AppendLine(" GENKA, ")                 '原価
            sSQL.AppendLine(" GEN_ZEIOFF, ")
            sSQL.AppendLine(" GEN_ZEI, ")
            sSQL.AppendLine(" NOUKI_YMD, ")             '納期日付
            sSQL.AppendLine(" BIKOU, ")                 '備考
            sSQL.AppendLine(" SIRSK_CD, ")              '仕入先CD
            sSQL.AppendLine(" HDATA_NO, ")              '発注データNo
            sSQL.AppendLine(" HTU_NO, ")                '発注番号
            sSQL.AppendLine(" CHECK_MK, ")              'チェックマーク
            sSQL.AppendLine(" CHOKUSO_FL, ")            '直送F
            sSQL.AppendLine(" TRK_YMD, ")               '登録日付時刻
            sSQL.AppendLine(" MNT_YMD, ")               '最終更新日付時刻
            sSQL.AppendLine(" CHG_YMD, ")               '異動日付時刻
            sSQL.AppendLine(" INPMAN, ")                '入力者
            sSQL.AppendLine(" CNTER ")                  'カウンタ
            sSQL.AppendLine(") VALUES (")
            ' Company code and order data No come from the arguments rather than the structure, so
            ' the caller chooses which header the detail line belongs to.
            sSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_KaisyaCd, False) & "', ")                     '会社コード
            sSQL.AppendLine(" " & PI_JDataNo & ", ")                        '受注データNo
            ' The order number is trimmed and then right-aligned to 9 characters with leading
            ' spaces, so "123" is stored as six spaces followed by "123". A value already longer
            ' than 9 characters is left unchanged, and a Nothing value throws at Trim, which the
            ' Catch block turns into a -255 result.
            sSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_JyuNo.Trim().PadLeft(9), False) & "', ")      '受注番号
            ' JMEI_SEQ is inserted here but is not in the SET list of Update_D07_JYU_BD, so after
            ' insert it only serves as part of the row's key.
            sSQL.AppendLine(" " & PI_BdStruct.JMEI_SEQ & ", ")              '明細SEQ
            sSQL.AppendLine(" " & PI_BdStruct.LINE_NO & ", ")               '行NO
            sSQL.AppendLine(" " & PI_BdStruct.MDATA_NO & ", ")              '見積データNo
            ' The estimate number gets the same trim and 9-character left padding as the order
            ' number, so these fields have one fixed-width layout however they were typed.
            sSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.MIT_NO.Trim().PadLeft(9), False) & "', ")  '見積番号
            sSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.DENKU_CD, False) & "', ")            '伝区CD
            sSQL.AppendLine(" " & PI_BdStruct.SYUKKA_FL & ", ")             '出荷F
            sSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.SOUKO_CD, False) & "', ")            '倉庫CD
            sSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.HIN_CD, False) & "', ")              '品CD
            ' Free-text fields (item name, spec, unit name, remarks) use the N'' prefix so they
            ' are sent as national-character (Unicode) literals. Code fields use plain quotes.
            sSQL.AppendLine(" N'" & Com06.Com06_ForSql(PI_BdStruct.HIN_NM1, False) & "', ")            '品名1
            sSQL.AppendLine(" N'" & Com06.Com06_ForSql(PI_BdStruct.KIKAKU, False) & "', ")             '規格
            sSQL.AppendLine(" " & PI_BdStruct.SUNPOU_1 & ", ")              '寸法1
            sSQL.AppendLine(" " & PI_BdStruct.SUNPOU_2 & ", ")              '寸法2
            sSQL.AppendLine(" " & PI_BdStruct.SUNPOU_3 & ", ")              '寸法3
            sSQL.AppendLine(" " & PI_BdStruct.SUNPOU_4 & ", ")              '寸法4
            sSQL.AppendLine(" " & PI_BdStruct.KOUSA_1_P & ", ")             '寸法公差1+
            sSQL.AppendLine(" " & PI_BdStruct.KOUSA_1_N & ", ")             '寸法公差1-
            sSQL.AppendLine(" " & PI_BdStruct.KOUSA_2_P & ", ")             '寸法公差2+
            sSQL.AppendLine(" " & PI_BdStruct.KOUSA_2_N & ", ")             '寸法公差2-
            sSQL.AppendLine(" " & PI_BdStruct.KOUSA_3_P & ", ")             '寸法公差3+
            sSQL.AppendLine(" " & PI_BdStruct.KOUSA_3_N & ", ")             '寸法公差3-
            sSQL.AppendLine(" " & PI_BdStruct.KOUSA_4_P & ", ")             '寸法公差4+
            sSQL.AppendLine(" " & PI_BdStruct.KOUSA_4_N & ", ")             '寸法公差4-
            sSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.HIN_SYU_CD, False) & "', ")          '品種CD
            sSQL.AppendLine(" " & PI_BdStruct.KOUSEIHIN_FL & ", ")          '構成品F
            sSQL.AppendLine(" " & PI_BdStruct.SET_OYAKO_FL & ", ")          'ｾｯﾄ親子F
            sSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.KAZEI_CD, False) & "', ")            '課税CD
            sSQL.AppendLine(" " & PI_BdStruct.ZEIRIT & ", ")                '税率
            sSQL.AppendLine(" " & PI_BdStruct.CUT_KBN & ", ")               '課売区分
            sSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.TANKA_KBN, False) & "', ")           '単価区分
            sSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.G_TANKA_KBN, False) & "', ")         '現単価区分
            sSQL.AppendLine(" " & PI_BdStruct.TANI_JUR & ", ")              '単位重量
            sSQL.AppendLine(" " & PI_BdStruct.SUR & ", ")                   '数量
            sSQL.AppendLine(" " & PI_BdStruct.JYU_NAGASA & ", ")            '重量長さ
            sSQL.AppendLine(" " & PI_BdStruct.INSU & ", ")                  '員数
            sSQL.AppendLine(" N'" & Com06.Com06_ForSql(PI_BdStruct.SUR_TANI_NM, False) & "', ")        '数量単位名称
            ' A weight above 9,999,999 is written as 0 instead of its value. For example, JUR =
            ' 12,345,678 stores 0, while JUR = 9,999,999 stores 9999999. The same cap is applied
            ' in the update.
            If PI_BdStruct.JUR <= 9999999 Then
                sSQL.AppendLine(" " & PI_BdStruct.JUR & ", ")               '重量
            Else
                ' The trailing comma is kept in this branch as well, because the next column still
                ' follows in the VALUES list.
                sSQL.AppendLine(" 0, ")
            End If
            sSQL.AppendLine(" " & PI_BdStruct.TANKA & ", ")                 '単価
            sSQL.AppendLine(" " & PI_BdStruct.KIN & ", ")                   '金額
            sSQL.AppendLine(" " & PI_BdStruct.ZEIOFF & ", ")
            sSQL.AppendLine(" " & PI_BdStruct.ZEI & ", ")
            sSQL.AppendLine(" " & PI_BdStruct.IKKATUZEI & ", ")
            sSQL.AppendLine(" " & PI_BdStruct.GENTANKA & ", ")              '原単価
            sSQL.AppendLine(" " & PI_BdStruct.GENKA & ", ")                 '原価
            sSQL.AppendLine(" " & PI_BdStruct.GEN_ZEIOFF & ", ")
            sSQL.AppendLine(" " & PI_BdStruct.GEN_ZEI & ", ")
            sSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.NOUKI_YMD, False) & "', ")           '納期日付
            sSQL.AppendLine(" N'" & Com06.Com06_ForSql(PI_BdStruct.BIKOU, False) & "', ")              '備考
            sSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.SIRSK_CD, False) & "', ")            '仕入先CD
            sSQL.AppendLine(" " & PI_BdStruct.HDATA_NO & ", ")              '発注データNo
            ' The order-placement number uses the same trim and 9-character padding as the order
            ' and estimate numbers.
            sSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.HTU_NO.Trim().PadLeft(9), False) & "', ")  '発注番号
            sSQL.AppendLine(" " & PI_BdStruct.CHECK_MK & ", ")              'チェックマーク
            sSQL.AppendLine(" " & PI_BdStruct.CHOKUSO_FL & ", ")            '直送F
            ' One timestamp argument fills registration, last-update and change time, so a newly
            ' inserted line has all three equal. Only the update later moves MNT_YMD and CHG_YMD.
            sSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")                       '登録日付時刻
            sSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")                       '最終更新日付時刻
            sSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")                       '異動日付時刻
            sSQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.INPMAN, False) & "', ")              '入力者
            ' The counter starts at 0 on insert and is raised by one on each update. A line
            ' inserted and then updated twice therefore holds 2.
            sSQL.AppendLine(" " & 0 & " ")                                  'カウンタ
            sSQL.AppendLine(") ")

            ' 実行 ※Select文以外
            wErr = m_Com01.RunSql(sSQL.ToString, 0)

            ' The row count argument is passed as 0 because the insert does not read a count. Only
            ' the returned status decides success.
            If wErr = Com01Def.Com01Err.PrKeyErr Then
                ' A duplicate-key result gets its own message, which reports the data No and
                ' detail SEQ that clashed. The update does not test for this code and would report
                ' it as a general failure.
                PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & _
                            "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "])"
                ' Exit Try skips wErrCode = 0, so the method returns -255 with this message.
                Exit Try
            ElseIf wErr = Com01Def.Com01Err.LockErr Then
                ' A lock result means another terminal, or this one, is working on the same data.
                ' It is reported separately from a general failure so the user can tell that the
                ' cause may pass.
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                            "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "])"
                Exit Try
            ElseIf wErr <> 0 Then
                ' Any other non-zero status from RunSql is treated as a general insert failure.
                PO_ErrMsg = "受注データボディの追加に失敗しました。" & vbCrLf & _
                            "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "])"
                Exit Try
            End If

            ' Reached only when RunSql returned 0. This is the single place where the method
            ' switches to the success code.
            wErrCode = 0
        Catch ex As Exception
            '例外が発生した時の処理
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            ' Frame 0 of a new StackTrace is this method, so the message ends with the declaring
            ' class and method name under the exception text. The exception is not rethrown.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & ST.GetMethod.ReflectedType.ToString & vbCrLf & ST.GetMethod.Name
        End Try
        ' Returns 0 on success or -255 on any failure. PO_ErrMsg is empty only in the success
        ' case.
        Return wErrCode

    End Function
#End Region

#Region "受注データボディの更新"
    '************************************************************************************************
    '* 機能      ：受注データボディの更新を行う
    '*
    '* 戻り値    ：成功：0、異常：-255
    '* 引数      ：1.PI_KaisyaCd     - I : 会社コード
    '*           ：2.PI_JDataNo      - I : 受注データNo
    '*           ：3.PI_JyuNo        - I : 受注番号
    '*           ：4.PI_BdStruct     - I : 受注データボディ構造体
    '*           ：5.PI_MntYmd       - I : 更新日（更新日時用）
    '*           ：6.PO_ErrMsg       - O : エラーメッセージ
    '*
    '* 機能説明  ：
    '************************************************************************************************
    Public Function Update_D07_JYU_BD(ByVal PI_KaisyaCd As String, _
                                      ByVal PI_JDataNo As Integer, _
                                      ByVal PI_JyuNo As String, _
                                      ByRef PI_BdStruct As gtypJyuBd, _
                                      ByVal PI_MntYmd As String, _
                                      ByRef PO_ErrMsg As String) As Integer

        'ローカル変数宣言
        Dim wErrCode As Integer = -255             '関数戻り値
        Dim wErr As Com01Def.Com01Err             '名前付き引数戻り値
        Dim sSQL As New StringBuilder()           'SQL
        ' Receives the affected-row count from RunSql. The success check depends on this value,
        ' not only on the status code.
        Dim iUpdCnt As Integer

        Try
            '-------------------------------------------------------------------------------
            ' SQLの編集
            '-------------------------------------------------------------------------------
            'エラーメッセージ初期化
            PO_ErrMsg = ""

            '変数初期化
            sSQL.Length = 0

            ' Every non-key column is rewritten from the structure, so the caller must supply a
            ' fully populated line; a field left at its default overwrites the stored value.
            ' TRK_YMD is left out, so the original registration time is kept.
            sSQL.AppendLine("UPDATE D07_JYU_BD SET ")
            ' The order number can be changed on an existing line. It gets the same trim and
            ' 9-character padding as in the insert, so both paths store the same format.
            sSQL.AppendLine(" JYU_NO = '" & Com06.Com06_ForSql(PI_JyuNo.Trim().PadLeft(9), False) & "', ")                 '受注番号
            sSQL.AppendLine(" LINE_NO = " & PI_BdStruct.LINE_NO & ", ")                         '行NO
            sSQL.AppendLine(" MDATA_NO = " & PI_BdStruct.MDATA_NO & ", ")                       '見積データNo
            sSQL.AppendLine(" MIT_NO = '" & Com06.Com06_ForSql(PI_BdStruct.MIT_NO.Trim().PadLeft(9), False) & "', ")  '見積番号
            sSQL.AppendLine(" DENKU_CD = '" & Com06.Com06_ForSql(PI_BdStruct.DENKU_CD, False) & "', ")                     '伝区CD
            sSQL.AppendLine(" SYUKKA_FL = " & PI_BdStruct.SYUKKA_FL & ", ")                     '出荷F
            sSQL.AppendLine(" SOUKO_CD = '" & Com06.Com06_ForSql(PI_BdStruct.SOUKO_CD, False) & "', ")                     '倉庫CD
            sSQL.AppendLine(" HIN_CD = '" & Com06.Com06_ForSql(PI_BdStruct.HIN_CD, False) & "', ")                         '品CD
            sSQL.AppendLine(" HIN_NM1 = N'" & Com06.Com06_ForSql(PI_BdStruct.HIN_NM1, False) & "', ")                      '品名1
            sSQL.AppendLine(" KIKAKU = N'" & Com06.Com06_ForSql(PI_BdStruct.KIKAKU, False) & "', ")                        '規格
            sSQL.AppendLine(" SUNPOU_1 = " & PI_BdStruct.SUNPOU_1 & ", ")                       '寸法1
            sSQL.AppendLine(" SUNPOU_2 = " & PI_BdStruct.SUNPOU_2 & ", ")                       '寸法2
            sSQL.AppendLine(" SUNPOU_3 = " & PI_BdStruct.SUNPOU_3 & ", ")                       '寸法3
            sSQL.AppendLine(" SUNPOU_4 = " & PI_BdStruct.SUNPOU_4 & ", ")                       '寸法4
            sSQL.AppendLine(" KOUSA_1_P = " & PI_BdStruct.KOUSA_1_P & ", ")                     '寸法公差1+
            sSQL.AppendLine(" KOUSA_1_N = " & PI_BdStruct.KOUSA_1_N & ", ")                     '寸法公差1-
            sSQL.AppendLine(" KOUSA_2_P = " & PI_BdStruct.KOUSA_2_P & ", ")                     '寸法公差2+
            sSQL.AppendLine(" KOUSA_2_N = " & PI_BdStruct.KOUSA_2_N & ", ")                     '寸法公差2-
            sSQL.AppendLine(" KOUSA_3_P = " & PI_BdStruct.KOUSA_3_P & ", ")                     '寸法公差3+
            sSQL.AppendLine(" KOUSA_3_N = " & PI_BdStruct.KOUSA_3_N & ", ")                     '寸法公差3-
            sSQL.AppendLine(" KOUSA_4_P = " & PI_BdStruct.KOUSA_4_P & ", ")                     '寸法公差4+
            sSQL.AppendLine(" KOUSA_4_N = " & PI_BdStruct.KOUSA_4_N & ", ")                     '寸法公差4-
            sSQL.AppendLine(" HIN_SYU_CD = '" & Com06.Com06_ForSql(PI_BdStruct.HIN_SYU_CD, False) & "', ")                 '品種CD
            sSQL.AppendLine(" KOUSEIHIN_FL = " & PI_BdStruct.KOUSEIHIN_FL & ", ")               '構成品F
            sSQL.AppendLine(" SET_OYAKO_FL = " & PI_BdStruct.SET_OYAKO_FL & ", ")               'ｾｯﾄ親子F
            sSQL.AppendLine(" KAZEI_CD = '" & Com06.Com06_ForSql(PI_BdStruct.KAZEI_CD, False) & "', ")                     '課税CD
            sSQL.AppendLine(" ZEIRIT = " & PI_BdStruct.ZEIRIT & ", ")                           '税率
            sSQL.AppendLine(" CUT_KBN = " & PI_BdStruct.CUT_KBN & ", ")                         '課売区分
            sSQL.AppendLine(" TANKA_KBN = '" & Com06.Com06_ForSql(PI_BdStruct.TANKA_KBN, False) & "', ")                   '単価区分
            sSQL.AppendLine(" G_TANKA_KBN = '" & Com06.Com06_ForSql(PI_BdStruct.G_TANKA_KBN, False) & "', ")               '現単価区分
            sSQL.AppendLine(" TANI_JUR = " & PI_BdStruct.TANI_JUR & ", ")                       '単位重量
            sSQL.AppendLine(" SUR = " & PI_BdStruct.SUR & ", ")                                 '数量
            sSQL.AppendLine(" JYU_NAGASA = " & PI_BdStruct.JYU_NAGASA & ", ")                   '重量長さ
            sSQL.AppendLine(" INSU = " & PI_BdStruct.INSU & ", ")                               '員数
            sSQL.AppendLine(" SUR_TANI_NM = N'" & Com06.Com06_ForSql(PI_BdStruct.SUR_TANI_NM, False) & "', ")              '数量単位名称
            ' Same weight cap as the insert: a value over 9,999,999 sets JUR to 0.
            If PI_BdStruct.JUR <= 9999999 Then
                sSQL.AppendLine(" JUR = " & PI_BdStruct.JUR & ", ")                             '重量
            Else
                sSQL.AppendLine(" JUR = 0, ")
            End If
            sSQL.AppendLine(" TANKA = " & PI_BdStruct.TANKA & ", ")                             '単価
            sSQL.AppendLine(" KIN = " & PI_BdStruct.KIN & ", ")                                 '金額
            sSQL.AppendLine(" ZEIOFF = " & PI_BdStruct.ZEIOFF & ", ")
            sSQL.AppendLine(" ZEI = " & PI_BdStruct.ZEI & ", ")
            sSQL.AppendLine(" IKKATUZEI = " & PI_BdStruct.IKKATUZEI & ", ")
            sSQL.AppendLine(" GENTANKA = " & PI_BdStruct.GENTANKA & ", ")                       '原単価
            sSQL.AppendLine(" GENKA = " & PI_BdStruct.GENKA & ", ")                             '原価
            sSQL.AppendLine(" GEN_ZEIOFF = " & PI_BdStruct.GEN_ZEIOFF & ", ")
            sSQL.AppendLine(" GEN_ZEI = " & PI_BdStruct.GEN_ZEI & ", ")
            sSQL.AppendLine(" NOUKI_YMD = '" & Com06.Com06_ForSql(PI_BdStruct.NOUKI_YMD, False) & "', ")                   '納期日付
            sSQL.AppendLine(" BIKOU = N'" & Com06.Com06_ForSql(PI_BdStruct.BIKOU, False) & "', ")                          '備考
            sSQL.AppendLine(" SIRSK_CD = '" & Com06.Com06_ForSql(PI_BdStruct.SIRSK_CD, False) & "', ")                     '仕入先CD
            sSQL.AppendLine(" HDATA_NO = " & PI_BdStruct.HDATA_NO & ", ")                       '発注データNo
            sSQL.AppendLine(" HTU_NO = '" & Com06.Com06_ForSql(PI_BdStruct.HTU_NO.Trim().PadLeft(9), False) & "', ")               '発注番号
            sSQL.AppendLine(" CHECK_MK = " & PI_BdStruct.CHECK_MK & ", ")                       'チェックマーク
            sSQL.AppendLine(" CHOKUSO_FL = " & PI_BdStruct.CHOKUSO_FL & ", ")                   '直送F
            ' Only the last-update and change timestamps take the new time, while the registration
            ' time from the insert stays as it was.
            sSQL.AppendLine(" MNT_YMD = '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")                                 '最終更新日付時刻
            sSQL.AppendLine(" CHG_YMD = '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")                                 '異動日付時刻
            sSQL.AppendLine(" INPMAN = '" & Com06.Com06_ForSql(PI_BdStruct.INPMAN, False) & "', ")                         '入力者
            ' The counter is raised inside the statement from its current stored value, so it
            ' counts each successful update of the row regardless of the value the caller holds.
            sSQL.AppendLine(" CNTER = (CNTER + 1) ")
            ' The line is found by data No, detail SEQ and company code. Changing any of these in
            ' the structure does not move the row; it targets a different row or none.
            sSQL.AppendLine("WHERE ")
            sSQL.AppendLine(" JDATA_NO = " & PI_JDataNo & " AND ")                      '受注データNo
            sSQL.AppendLine(" JMEI_SEQ = " & PI_BdStruct.JMEI_SEQ & " AND ")            '明細SEQ
            sSQL.AppendLine(" KAISYA_CD = '" & Com06.Com06_ForSql(PI_KaisyaCd, False) & "' ")                      '会社コード

            ' 実行  ※Select文以外
            wErr = m_Com01.RunSql(sSQL.ToString, iUpdCnt)

            ' LockErr is checked first so a locked row gets the "in progress" message instead of
            ' the general one.
            If wErr = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                            "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "])"
                Exit Try
            ElseIf wErr <> 0 Then
                ' Any other non-zero status is reported as a general update failure. This includes
                ' a duplicate-key status, which has no separate branch here.
                PO_ErrMsg = "受注データボディの更新に失敗しました。" & vbCrLf & _
                            "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "])"
                Exit Try
            ElseIf iUpdCnt = 0 Then
                ' A zero-error run that changed no rows is still treated as failure, because no
                ' line matches the key. For example, a detail SEQ already deleted on another
                ' terminal returns -255 with this message.
                PO_ErrMsg = "更新データがありませんでした。" & vbCrLf & _
                            "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "])"
                Exit Try
            End If

            ' Success needs both a zero status and at least one updated row.
            wErrCode = 0
        Catch ex As Exception
            '例外が発生した時の処理
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            ' Exceptions, including a Nothing order, estimate or order-placement number reaching
            ' Trim, end up here and leave the -255 return in place.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & ST.GetMethod.ReflectedType.ToString & vbCrLf & ST.GetMethod.Name
        End Try
        Return wErrCode

    End Function
#End Region

#Region "受注データボディの削除"
    '************************************************************************************************
    '* 機能      ：受注データボディの削除を行う
    '*
    '* 戻り値    ：成功：0、異常：-255
    '* 引数      ：1.PI_KaisyaCd     - I : 会社コード
    '*           ：2.PI_JDataNo      - I : 受注データNo
    '*           ：3.PO_ErrMsg       - O : エラーメッセージ
    '*           ：4.PI_JMeiSeq      - I : 明細SEQ(-1:全て)
    '*
    '* 機能説明  ：
    '************************************************************************************************
    Public Function Delete_D07_JYU_BD(ByVal PI_KaisyaCd As String, _
                                      ByVal PI_JDataNo As Integer, _
                                      ByRef PO_ErrMsg As String, _
                                      Optional ByVal PI_JMeiSeq As Integer = -1) As Integer

        'ローカル変数宣言
        Dim wErrCode As Integer = -255          '関数戻り値
        Dim wErr As Com01Def.Com01Err          '名前付き引数戻り値
        Dim sSQL As New StringBuilder()        'SQL

        Try
            '-------------------------------------------------------------------------------
            ' SQLの編集
            '-------------------------------------------------------------------------------
            'エラーメッセージ初期化
            PO_ErrMsg = ""

            '変数初期化
            sSQL.Length = 0

            sSQL.AppendLine("DELETE FROM D07_JYU_BD ")
            sSQL.AppendLine("WHERE ")
            sSQL.AppendLine(" JDATA_NO = " & PI_JDataNo & " AND ")                     '受注データNo
            ' -1 is the marker for "all lines", so a real detail SEQ of -1 cannot be targeted on
            ' its own.
            If PI_JMeiSeq <> -1 Then
                sSQL.AppendLine(" JMEI_SEQ = " & PI_JMeiSeq & " AND ")                 '明細SEQ
            End If
            ' The company condition closes the WHERE clause without AND, which is why each
            ' condition above it ends in AND.
            sSQL.AppendLine(" KAISYA_CD = '" & Com06.Com06_ForSql(PI_KaisyaCd, False) & "' ")

            ' 実行
            wErr = m_Com01.RunSql(sSQL.ToString, 0)

            If wErr = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                ' The message names either the single detail SEQ or "all" (全て), matching the scope
                ' of the WHERE clause built above.
                If PI_JMeiSeq <> -1 Then
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & _
                                "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_JMeiSeq & "])"
                Else
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & _
                                "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[全て])"
                End If
                Exit Try
            ElseIf wErr <> 0 Then
                PO_ErrMsg = "受注データボディの更新に失敗しました。"
                ' The same choice of SEQ text is made for the general-failure message, so the
                ' message names the rows the delete aimed at.
                If PI_JMeiSeq <> -1 Then
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & _
                                "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_JMeiSeq & "])"
                Else
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & _
                                "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[全て])"
                End If

                Exit Try
            End If

            ' Success depends only on a zero status from RunSql, not on how many lines were
            ' deleted.
            wErrCode = 0

        Catch ex As Exception
            '例外が発生した時の処理
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            ' As in the other methods, the exception text and this method's location go to
            ' PO_ErrMsg and the caller gets -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & ST.GetMethod.ReflectedType.ToString & vbCrLf & ST.GetMethod.Name
        End Try
        Return wErrCode

    End Function
#End Region

#Region "受注出荷履歴の削除"
    '************************************************************************************************
    '* 機能      ：受注出荷履歴の削除を行う
    '*
    '* 戻り値    ：成功：0、異常：-255
    '* 引数      ：1.PI_KaisyaCd     - I : 会社コード
    '*           ：2.PI_JDataNo      - I : 受注データNo
    '*           ：3.PO_ErrMsg       - O : エラーメッセージ
    '*
    '* 機能説明  ：受注データNo単位で、一括削除を行う
    '************************************************************************************************
    Public Function Delete_D08_JYU_SYUKKA_All(ByVal PI_KaisyaCd As String, _
                                              ByVal PI_JDataNo As Integer, _
                                              ByRef PO_ErrMsg As String) As Integer

        'ローカル変数宣言
        Dim wErrCode As Integer = -255          '関数戻り値
        Dim wErr As Com01Def.Com01Err          '名前付き引数戻り値
        Dim sSQL As New StringBuilder()        'SQL

        Try
            '-------------------------------------------------------------------------------
            ' SQLの編集
            '-------------------------------------------------------------------------------
            'エラーメッセージ初期化
            PO_ErrMsg = ""

            '変数初期化
            sSQL.Length = 0

            ' All shipment-history rows for the data No are deleted together, with no detail SEQ
            ' condition, so every shipment record of the order is cleared at once.
            sSQL.AppendLine("DELETE FROM D08_JYU_SYUKKA ")
            sSQL.AppendLine("WHERE ")
            ' The data No condition ends in AND so the company condition can close the clause.
            ' Both conditions must match for a row to be deleted.
            sSQL.AppendLine(" JDATA_NO = " & PI_JDataNo & " AND ")                     '受注データNo
            sSQL.AppendLine(" KAISYA_CD = '" & Com06.Com06_ForSql(PI_KaisyaCd, False) & "' ")

            ' 実行  ※Select文以外
            wErr = m_Com01.RunSql(sSQL.ToString, 0)

            ' A lock on the shipment-history table is reported as "in progress" with the data No,
            ' the same pattern the detail delete uses.
            If wErr = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                            "(受注出荷履歴　データNo[" & PI_JDataNo & "])"
                Exit Try
            ElseIf wErr <> 0 Then
                PO_ErrMsg = "受注出荷履歴の更新に失敗しました。" & vbCrLf & _
                            "(受注出荷履歴　データNo[" & PI_JDataNo & "])"
                Exit Try
            End If

            ' Set only after RunSql reported no error; every earlier exit leaves -255.
            wErrCode = 0

        Catch ex As Exception
            '例外が発生した時の処理
            Dim ST As StackFrame = New StackTrace().GetFrame(0)
            ' Exceptions are reported with this method's class and name, and the -255 initial
            ' value is returned.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & ST.GetMethod.ReflectedType.ToString & vbCrLf & ST.GetMethod.Name
        End Try
        Return wErrCode

    End Function
#End Region

End Class
