' Copies sales header and body rows into their history tables, increments a header's counter, and
' deletes reconciliation rows for a sales data number. Every method builds one SQL statement as
' text and runs it through m_Com01.RunSql. Each then turns the result code into 0 on success or
' -255 on failure, with a message in PO_ErrMsg. The history inserts use INSERT ... SELECT, so rows
' are copied inside the database and never read into the program. They take their PC name,
' operator code and transfer setting from shared FK01 values rather than from parameters.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Text

Partial Public Class CLS_D11_Uri
    '-----------------------------------------------------------------------------------------------------------
    '--　機能：売上計上処理用【売上履歴データヘッダの追加処理】
    '--　引数：PI_KaisyaCd       = 更新データの会社コード
    '--　　　　PI_DataNo         = 更新データのデータNo
    '--　　　　PO_ErrMsg         = エラーメッセージ
    '--　戻値：0=正常終了、0以外=エラー
    '--　備考：
    '-----------------------------------------------------------------------------------------------------------
    Public Function Insert_DR11_URI_HD_LOG(ByVal PI_KaisyaCd As String, _
                                           ByVal PI_DataNo As Integer, _
                                           ByVal PI_LogKbn As FKDef.genmLogKbn, _
                                           ByVal PI_MntYmd As String, _
                                           ByRef PO_ErrMsg As String) As Integer
        ' Writes one history row into DR11_URI_HD_LOG from the D11_URI_HD header that matches the
        ' company code and data number. PI_LogKbn is stored as the log flag and also controls the
        ' transfer flag and operator code columns. PI_MntYmd is written as both update timestamps.
        ' Returns 0 only when RunSql reports 0; every other path returns -255 with PO_ErrMsg set.
        Dim intRtn As Integer
        Dim IntEff As Integer   '追加処理成否 DBからの戻り値
        Dim stbSQL As New StringBuilder  'SQL（Insert) 格納変数
        ' Starts as the failure value, so an error code from RunSql or an exception both return
        ' -255 without further assignment.
        intRtn = -255
        Try
            ' Cleared first so a caller can rely on an empty message whenever 0 is returned.
            PO_ErrMsg = ""
            '-----追加SQL生成ｰ-----------------------------------------------------------------------------------------------
            stbSQL.Length = 0

            ' INSERT ... SELECT maps columns by position only. Each column named in this list must
            ' have its expression at the same position in the SELECT list below, and a new column
            ' has to be added to both lists at matching places.
            stbSQL.AppendLine("INSERT INTO DR11_URI_HD_LOG (")

            stbSQL.AppendLine(" KAISYA_CD, ")                   '会社コード
            stbSQL.AppendLine(" DATA_NO, ")                     'データNo
            stbSQL.AppendLine(" DEN_NO, ")                      '伝票番号
            stbSQL.AppendLine(" JDATA_NO, ")                    '受注データNo
            stbSQL.AppendLine(" JYU_NO, ")                      '受注NO
            stbSQL.AppendLine(" SETL_YMD, ")                    '締日処理年月日
            stbSQL.AppendLine(" MON_SIMYMD, ")                  '月末締め日付
            stbSQL.AppendLine(" DEN_YMD, ")                     '伝票日付
            stbSQL.AppendLine(" SIME_YMD, ")                    '請求締年月日
            stbSQL.AppendLine(" SIME_YMD_INIT, ")               '請求締年月日_入力時
            stbSQL.AppendLine(" KEIJO_FL, ")                    '計上済フラグ
            stbSQL.AppendLine(" SEQSK_CD, ")                    '請求先コード
            stbSQL.AppendLine(" TOKSK_CD, ")                    '得意先コード
            stbSQL.AppendLine(" TOKSK_NM1, ")                   '得意先名1
            stbSQL.AppendLine(" TOKSK_NM2, ")                   '得意先名2
            stbSQL.AppendLine(" GENBA_CD, ")                    '現場コード
            stbSQL.AppendLine(" GENBA_NM1, ")                   '現場名1
            stbSQL.AppendLine(" GENBA_NM2, ")                   '現場名2
            stbSQL.AppendLine(" POST_NO, ")                     '郵便番号
            stbSQL.AppendLine(" ADR1, ")                        '住所1
            stbSQL.AppendLine(" ADR2, ")                        '住所2
            stbSQL.AppendLine(" TELNO, ")                       '電話番号
            stbSQL.AppendLine(" GOTANTOU, ")                    '御担当
            stbSQL.AppendLine(" GENKAKE_FL, ")                  '現掛フラグ
            stbSQL.AppendLine(" TAX_PROC_FL, ")                 '消費税計算処理区分
            stbSQL.AppendLine(" START_YMD, ")                   '契約開始日
            stbSQL.AppendLine(" HAIT_YMD, ")                    '契約配達日
            stbSQL.AppendLine(" HAIT_TIME, ")                   '契約配達時間
            stbSQL.AppendLine(" HENK_YMD, ")                    '返却予定日
            stbSQL.AppendLine(" KENSYU_DATA_NO, ")              '検収データNo
            stbSQL.AppendLine(" SEIBIURI_DATA_NO, ")            '整備売上データNo
            stbSQL.AppendLine(" KEIZOKU_FL, ")                  '継続フラグ
            stbSQL.AppendLine(" KEIZOKU_INIT_FL, ")             '継続初期フラグ
            stbSQL.AppendLine(" TOKSK_TNO, ")                   '得意先担当者No
            stbSQL.AppendLine(" TAN_CD, ")                      '担当者コード
            stbSQL.AppendLine(" BUKA_CD, ")                     '部課
            stbSQL.AppendLine(" JIGYOU_CD, ")                   '事業所
            stbSQL.AppendLine(" KENMEI, ")                      '件名
            stbSQL.AppendLine(" TEKI_CD, ")                     '摘要コード
            stbSQL.AppendLine(" TEKI_NM, ")                     '摘要名
            stbSQL.AppendLine(" MEMO, ")                        'メモ
            stbSQL.AppendLine(" CHECK_FL, ")                    'チェックフラグ
            stbSQL.AppendLine(" DEN_FL, ")                      '伝票発行区分
            stbSQL.AppendLine(" TOKSK_KESSAN_FL, ")             '得意先決算区分
            stbSQL.AppendLine(" KESSAN_SETL_YMD, ")             '決算書対象決算対象年月日
            stbSQL.AppendLine(" ARAI_KESSAN_SETL_YMD, ")        '荒決算対象決算対象年月日
            stbSQL.AppendLine(" TENSO_FL, ")                    '転送フラグ
            stbSQL.AppendLine(" SEIQ_FL, ")                     '請求書発行区分
            stbSQL.AppendLine(" IMPORT_FL, ")                   'インポート識別
            stbSQL.AppendLine(" TOTAL_KIN, ")                   '売上金額合計
            stbSQL.AppendLine(" LINE_CNT, ")                    '行数
            stbSQL.AppendLine(" LOG_FL, ")                      'ログフラグ
            stbSQL.AppendLine(" MNT_PG_ID, ")                   '更新プログラムID
            stbSQL.AppendLine(" MNT_PC_NM, ")                   '更新PC
            stbSQL.AppendLine(" TRK_YMD, ")                     '登録日時
            stbSQL.AppendLine(" MNT_YMD, ")                     '更新日時
            stbSQL.AppendLine(" CHG_YMD, ")                     '更新処理日時
            stbSQL.AppendLine(" INPMAN, ")                      '入力者コード
            ' Last column, so it has no trailing comma; the matching UH.CNTER below must also stay
            ' last.
            stbSQL.AppendLine(" CNTER ")                        'カウンタ
            stbSQL.AppendLine(") ")

            '-----SELECT------------------------
            stbSQL.AppendLine("SELECT ")
            ' Header columns from KAISYA_CD through ARAI_KESSAN_SETL_YMD are copied unchanged from
            ' the live row aliased UH.
            stbSQL.AppendLine(" UH.KAISYA_CD, ")                '会社コード
            stbSQL.AppendLine(" UH.DATA_NO, ")                  'データNo
            stbSQL.AppendLine(" UH.DEN_NO, ")                   '伝票番号
            stbSQL.AppendLine(" UH.JDATA_NO, ")                 '受注データNo
            stbSQL.AppendLine(" UH.JYU_NO, ")                   '受注NO
            stbSQL.AppendLine(" UH.SETL_YMD, ")                 '締日処理年月日
            stbSQL.AppendLine(" UH.MON_SIMYMD, ")               '月末締め日付
            stbSQL.AppendLine(" UH.DEN_YMD, ")                  '伝票日付
            stbSQL.AppendLine(" UH.SIME_YMD, ")                 '請求締年月日
            stbSQL.AppendLine(" UH.SIME_YMD_INIT, ")            '請求締年月日_入力時
            stbSQL.AppendLine(" UH.KEIJO_FL, ")                 '計上済フラグ
            stbSQL.AppendLine(" UH.SEQSK_CD, ")                 '請求先コード
            stbSQL.AppendLine(" UH.TOKSK_CD, ")                 '得意先コード
            stbSQL.AppendLine(" UH.TOKSK_NM1, ")                '得意先名1
            stbSQL.AppendLine(" UH.TOKSK_NM2, ")                '得意先名2
            stbSQL.AppendLine(" UH.GENBA_CD, ")                 '現場コード
            stbSQL.AppendLine(" UH.GENBA_NM1, ")                '現場名1
            stbSQL.AppendLine(" UH.GENBA_NM2, ")                '現場名2
            stbSQL.AppendLine(" UH.POST_NO, ")                  '郵便番号
            stbSQL.AppendLine(" UH.ADR1, ")                     '住所1
            stbSQL.AppendLine(" UH.ADR2, ")                     '住所2
            stbSQL.AppendLine(" UH.TELNO, ")                    '電話番号
            stbSQL.AppendLine(" UH.GOTANTOU, ")                 '御担当
            stbSQL.AppendLine(" UH.GENKAKE_FL, ")               '現掛フラグ
            stbSQL.AppendLine(" UH.TAX_PROC_FL, ")              '消費税計算処理区分
            stbSQL.AppendLine(" UH.START_YMD, ")                '契約開始日
            stbSQL.AppendLine(" UH.HAIT_YMD, ")                 '契約配達日
            stbSQL.AppendLine(" UH.HAIT_TIME, ")                '契約配達時間
            stbSQL.AppendLine(" UH.HENK_YMD, ")                 '返却予定日
            stbSQL.AppendLine(" UH.KENSYU_DATA_NO, ")           '検収データNo
            stbSQL.AppendLine(" UH.SEIBIURI_DATA_NO, ")         '整備売上データNo
            stbSQL.AppendLine(" UH.KEIZOKU_FL, ")               '継続フラグ
            stbSQL.AppendLine(" UH.KEIZOKU_INIT_FL, ")          '継続初期フラグ
            stbSQL.AppendLine(" UH.TOKSK_TNO, ")                '得意先担当者No
            stbSQL.AppendLine(" UH.TAN_CD, ")                   '担当者コード
            stbSQL.AppendLine(" UH.BUKA_CD, ")                  '部課
            stbSQL.AppendLine(" UH.JIGYOU_CD, ")                '事業所
            stbSQL.AppendLine(" UH.KENMEI, ")                   '件名
            stbSQL.AppendLine(" UH.TEKI_CD, ")                  '摘要コード
            stbSQL.AppendLine(" UH.TEKI_NM, ")                  '摘要名
            stbSQL.AppendLine(" UH.MEMO, ")                     'メモ
            stbSQL.AppendLine(" UH.CHECK_FL, ")                 'チェックフラグ
            stbSQL.AppendLine(" UH.DEN_FL, ")                   '伝票発行区分
            stbSQL.AppendLine(" UH.TOKSK_KESSAN_FL, ")          '得意先決算区分
            stbSQL.AppendLine(" UH.KESSAN_SETL_YMD, ")          '決算書対象決算対象年月日
            stbSQL.AppendLine(" UH.ARAI_KESSAN_SETL_YMD, ")     '荒決算対象決算対象年月日
            ' TENSO_FL is rewritten only when both conditions hold: the log kind is Delete and the
            ' global FK01.gunyAKAKUROTENKI_KBN equals Ari. In every other combination the source
            ' value is copied as it is.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                'Deleteかつ赤黒転記区分ありの時、転送済の転送フラグを置き換える
                If FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari Then
                    ' Worked example: a source TENSO_FL of 1 is stored in the history row as 2,
                    ' while 0 or any other value passes through the ELSE branch unchanged.
                    stbSQL.AppendLine(" (CASE UH.TENSO_FL ")
                    stbSQL.AppendLine("   WHEN " & 1 & " THEN " & 2 & " ")
                    stbSQL.AppendLine("   ELSE UH.TENSO_FL ")
                    ' The alias does not affect which history column receives the value, because
                    ' the INSERT matches by position.
                    stbSQL.AppendLine("  END) AS TENSO_FL, ")                 '転送フラグ
                Else
                    stbSQL.AppendLine(" UH.TENSO_FL, ")                 '転送フラグ
                End If
            Else
                stbSQL.AppendLine(" UH.TENSO_FL, ")                 '転送フラグ
            End If
            stbSQL.AppendLine(" UH.SEIQ_FL, ")                  '請求書発行区分
            stbSQL.AppendLine(" UH.IMPORT_FL, ")                'インポート識別
            stbSQL.AppendLine(" UH.TOTAL_KIN, ")                '売上金額合計
            stbSQL.AppendLine(" UH.LINE_CNT, ")                 '行数
            ' The log kind is concatenated inside quotes, so the enum's value goes into LOG_FL as
            ' a string literal rather than being read from the source row.
            stbSQL.AppendLine(" '" & PI_LogKbn & "', ")                 'ログフラグ
            ' The program ID is a fixed literal for every history row written here, whatever
            ' MNT_PG_ID the source header holds.
            stbSQL.AppendLine(" '" & "D57" & "', ")                 '更新プログラムID
            ' The terminal name comes from the shared FK01 value. Each single quote is doubled so
            ' the text stays inside the SQL literal, for example A'B becomes A''B.
            stbSQL.AppendLine(" '" & Replace(FK01.gstrTanmatuName, "'", "''") & "', ")    '更新PC
            ' The original registration timestamp is kept from the source row; only the two update
            ' timestamps are replaced.
            stbSQL.AppendLine(" UH.TRK_YMD, ")                  '登録日時
            ' MNT_YMD and CHG_YMD both receive the caller's PI_MntYmd text. The database has to
            ' accept its format when converting it to the column type.
            stbSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                 '更新日時
            stbSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                 '更新処理日時
            ' On Delete the operator code is taken from the current operator in FK01.gstrInpMan;
            ' for other log kinds the source row's INPMAN is copied.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                stbSQL.AppendLine(" '" & Replace(FK01.gstrInpMan, "'", "''") & "', ")       '入力者コード　カスタマイズ時にD57での更新内容を考慮する必要あり
            Else
                stbSQL.AppendLine(" UH.INPMAN, ")      '入力者コード
            End If
            stbSQL.AppendLine(" UH.CNTER ")                     'カウンタ

            '-----SELECT FROM-------------------
            stbSQL.AppendLine("FROM ")
            ' The source is the live header table, read in the same statement, so the history row
            ' reflects the header as it is when the insert runs.
            stbSQL.AppendLine(" D11_URI_HD AS UH ")

            '-----WHERE-------------------------
            stbSQL.AppendLine("WHERE ")
            ' PI_DataNo is an Integer and goes in unquoted. When no header matches this data
            ' number and company, the SELECT yields no rows and nothing is inserted.
            stbSQL.AppendLine(" UH.DATA_NO = " & PI_DataNo & " AND ")
            stbSQL.AppendLine(" UH.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            '-------'SQL実行--------------------------------
            Select Case m_Com01.RunSql(stbSQL.ToString, IntEff)
                ' RunSql sets IntEff to the affected row count, but this method does not examine
                ' it, so copying zero rows still returns 0. A primary key clash is reported with
                ' the data number and PI_MntYmd to identify the history row.
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf & _
                                "(売上履歴データヘッダ　データNo[" & PI_DataNo & "]　更新日時[" & PI_MntYmd & "])"
                ' A lock on the target by another process gives a separate message; the result
                ' stays -255.
                Case Com01Def.Com01Err.LockErr
                    '他でロック中
                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(売上履歴データヘッダ　データNo[" & PI_DataNo & "]　更新日時[" & PI_MntYmd & "])"
                ' Only this branch changes the result to success.
                Case 0
                    intRtn = 0
                ' Any other result code from RunSql falls here with a generic insert-failure
                ' message.
                Case Else
                    PO_ErrMsg = "売上履歴データヘッダの追加に失敗しました。" & vbCrLf & _
                                "(売上履歴データヘッダ　データNo[" & PI_DataNo & "]　更新日時[" & PI_MntYmd & "])"
            End Select
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method's own frame, so the message ends with the
            ' declaring class and the method name after the exception text.
            Dim stMethodBase As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + stMethodBase.GetMethod().ReflectedType.ToString() + vbCrLf + stMethodBase.GetMethod().Name
        End Try

        ' The caller checks this value. PO_ErrMsg is non-empty whenever it is nonzero.
        Return intRtn

    End Function

    '-----------------------------------------------------------------------------------------------------------
    '--　機能：売上計上処理用【売上履歴データボディの追加処理】(売上データNoの全ての売上データボディ分)
    '--　引数：PI_KaisyaCd       = 更新データの会社コード
    '--　　　　PI_DataNo         = 更新データのデータNo
    '--　　　　PO_ErrMsg         = エラーメッセージ
    '--　戻値：0=正常終了、0以外=エラー
    '--　備考：
    '-----------------------------------------------------------------------------------------------------------
    Public Function Insert_DR12_URI_BD_LOG_All(ByVal PI_KaisyaCd As String, _
                                               ByVal PI_DataNo As Integer, _
                                               ByVal PI_LogKbn As FKDef.genmLogKbn, _
                                               ByVal PI_MntYmd As String, _
                                               ByRef PO_ErrMsg As String) As Integer
        ' Copies every D12_URI_BD body line of the given company and data number into
        ' DR12_URI_BD_LOG in one statement. All detail sequences are included, which the messages
        ' show as 明細SEQ[全て]. Unlike the header copy, it has no log flag column and makes no
        ' TENSO_FL substitution.
        Dim intRtn As Integer
        Dim IntEff As Integer   '追加処理成否 DBからの戻り値
        Dim stbSQL As New StringBuilder  'SQL（Insert) 格納変数
        ' Same failure default as the header copy: only a RunSql result of 0 turns this into 0.
        intRtn = -255
        Try
            PO_ErrMsg = ""
            '-----追加SQL生成ｰ-----------------------------------------------------------------------------------------------
            stbSQL.Length = 0

            ' The column list and the UB select list below must stay paired by position, just as
            ' in the header insert.
            stbSQL.AppendLine("INSERT INTO DR12_URI_BD_LOG (")

            stbSQL.AppendLine(" KAISYA_CD, ")                   '会社コード
            stbSQL.AppendLine(" DATA_NO, ")                     'データNo
            stbSQL.AppendLine(" MEI_SEQ, ")                     '明細SEQ
            stbSQL.AppendLine(" LINE_NO, ")                     '行Ｎｏ
            stbSQL.AppendLine(" GYO_SYU_FL, ")                  '行種フラグ
            stbSQL.AppendLine(" DENKU_CD, ")                    '伝区コード
            stbSQL.AppendLine(" JDATA_NO, ")                    '受注データNo
            stbSQL.AppendLine(" JYU_NO, ")                      '受注NO
            stbSQL.AppendLine(" JMEI_SEQ, ")                    '受注明細SEQ
            stbSQL.AppendLine(" SYUKKA_DATA_NO, ")              '出荷データNo
            stbSQL.AppendLine(" HENK_YMD, ")                    '返却日付
            stbSQL.AppendLine(" HENK_DATA_NO, ")                '返却データ№
            stbSQL.AppendLine(" KENSYU_DATA_NO, ")              '検収データNo
            stbSQL.AppendLine(" KENSYU_MEI_SEQ, ")              '検収明細SEQ
            stbSQL.AppendLine(" SEIBIURI_DATA_NO, ")            '整備売上データNo
            stbSQL.AppendLine(" SEIBIURI_MEI_SEQ, ")            '整備売上明細SEQ
            stbSQL.AppendLine(" SEIBIURI_LINE_NO, ")            '整備売上行No
            stbSQL.AppendLine(" KEIZOKU_FL, ")                  '継続フラグ
            stbSQL.AppendLine(" SEIBI_FL, ")                    '整備フラグ
            stbSQL.AppendLine(" SOUKO_CD, ")                    '倉庫コード
            stbSQL.AppendLine(" HIN_CD, ")                      '品名コード
            stbSQL.AppendLine(" HIN_NM1, ")                     '品名
            stbSQL.AppendLine(" KIKAKU, ")                      '規格
            stbSQL.AppendLine(" HIN_SYU_CD, ")                  '品種コード
            stbSQL.AppendLine(" KAZEI_CD, ")                    '課税区分
            stbSQL.AppendLine(" ZEIRIT, ")                      '税率
            stbSQL.AppendLine(" SUR, ")                         '数量
            stbSQL.AppendLine(" TANI_NM, ")                     '単位
            stbSQL.AppendLine(" TUKISU, ")                      '月数
            stbSQL.AppendLine(" NISSU, ")                       '日数
            stbSQL.AppendLine(" KADOU_NISSU, ")                 '稼働日数
            stbSQL.AppendLine(" HOSYO_TEKIYOU_NISSU, ")         '保証適用日数
            stbSQL.AppendLine(" HOSYO_NISSU, ")                 '保証日数
            stbSQL.AppendLine(" IDLE_NISSU, ")                  'ｱｲﾄﾞﾙ日数
            stbSQL.AppendLine(" IDLE_NOBE_NISSU, ")             'ｱｲﾄﾞﾙ延べ日数
            stbSQL.AppendLine(" TANKA, ")                       '単価
            stbSQL.AppendLine(" KIN, ")                         '金額
            stbSQL.AppendLine(" ZEIOFF, ")                      '税抜
            stbSQL.AppendLine(" ZEI, ")                         '消費税
            stbSQL.AppendLine(" IKKATUZEI, ")                   '一括税
            stbSQL.AppendLine(" GENTANKA, ")                    '原単価
            stbSQL.AppendLine(" GENKA, ")                       '原価
            stbSQL.AppendLine(" GEN_ZEIOFF, ")                  '原税抜
            stbSQL.AppendLine(" GEN_ZEI, ")                     '原消費税
            stbSQL.AppendLine(" HAIT_KBN, ")                    '配賦区分
            stbSQL.AppendLine(" KIKAN_FROM, ")                  '期間From
            stbSQL.AppendLine(" KIKAN_TO, ")                    '期間To
            stbSQL.AppendLine(" BIKOU, ")                       '備考
            stbSQL.AppendLine(" SIRSK_CD, ")                    '仕入先コード
            stbSQL.AppendLine(" CHECK_MK, ")                    'チェックマーク
            stbSQL.AppendLine(" MNT_PG_ID, ")                   '更新プログラムID
            stbSQL.AppendLine(" MNT_PC_NM, ")                   '更新PC
            stbSQL.AppendLine(" TRK_YMD, ")                     '登録日時
            stbSQL.AppendLine(" MNT_YMD, ")                     '更新日時
            stbSQL.AppendLine(" CHG_YMD, ")                     '更新処理日時
            stbSQL.AppendLine(" INPMAN, ")                      '入力者コード
            stbSQL.AppendLine(" CNTER ")                        'カウンタ
            stbSQL.AppendLine(") ")

            '-----SELECT------------------------
            stbSQL.AppendLine("SELECT ")
            ' Body columns from KAISYA_CD through CHECK_MK are copied unchanged from each matching
            ' source line.
            stbSQL.AppendLine(" UB.KAISYA_CD, ")                '会社コード
            stbSQL.AppendLine(" UB.DATA_NO, ")                  'データNo
            stbSQL.AppendLine(" UB.MEI_SEQ, ")                  '明細SEQ
            stbSQL.AppendLine(" UB.LINE_NO, ")                  '行Ｎｏ
            stbSQL.AppendLine(" UB.GYO_SYU_FL, ")               '行種フラグ
            stbSQL.AppendLine(" UB.DENKU_CD, ")                 '伝区コード
            stbSQL.AppendLine(" UB.JDATA_NO, ")                 '受注データNo
            stbSQL.AppendLine(" UB.JYU_NO, ")                   '受注NO
            stbSQL.AppendLine(" UB.JMEI_SEQ, ")                 '受注明細SEQ
            stbSQL.AppendLine(" UB.SYUKKA_DATA_NO, ")           '出荷データNo
            stbSQL.AppendLine(" UB.HENK_YMD, ")                 '返却日付
            stbSQL.AppendLine(" UB.HENK_DATA_NO, ")             '返却データ№
            stbSQL.AppendLine(" UB.KENSYU_DATA_NO, ")           '検収データNo
            stbSQL.AppendLine(" UB.KENSYU_MEI_SEQ, ")           '検収明細SEQ
            stbSQL.AppendLine(" UB.SEIBIURI_DATA_NO, ")         '整備売上データNo
            stbSQL.AppendLine(" UB.SEIBIURI_MEI_SEQ, ")         '整備売上明細SEQ
            stbSQL.AppendLine(" UB.SEIBIURI_LINE_NO, ")         '整備売上行No
            stbSQL.AppendLine(" UB.KEIZOKU_FL, ")               '継続フラグ
            stbSQL.AppendLine(" UB.SEIBI_FL, ")                 '整備フラグ
            stbSQL.AppendLine(" UB.SOUKO_CD, ")                 '倉庫コード
            stbSQL.AppendLine(" UB.HIN_CD, ")                   '品名コード
            stbSQL.AppendLine(" UB.HIN_NM1, ")                  '品名
            stbSQL.AppendLine(" UB.KIKAKU, ")                   '規格
            stbSQL.AppendLine(" UB.HIN_SYU_CD, ")               '品種コード
            stbSQL.AppendLine(" UB.KAZEI_CD, ")                 '課税区分
            stbSQL.AppendLine(" UB.ZEIRIT, ")                   '税率
            stbSQL.AppendLine(" UB.SUR, ")                      '数量
            stbSQL.AppendLine(" UB.TANI_NM, ")                  '単位
            stbSQL.AppendLine(" UB.TUKISU, ")                   '月数
            stbSQL.AppendLine(" UB.NISSU, ")                    '日数
            stbSQL.AppendLine(" UB.KADOU_NISSU, ")              '稼働日数
            stbSQL.AppendLine(" UB.HOSYO_TEKIYOU_NISSU, ")      '保証適用日数
            stbSQL.AppendLine(" UB.HOSYO_NISSU, ")              '保証日数
            stbSQL.AppendLine(" UB.IDLE_NISSU, ")               'ｱｲﾄﾞﾙ日数
            stbSQL.AppendLine(" UB.IDLE_NOBE_NISSU, ")          'ｱｲﾄﾞﾙ延べ日数
            stbSQL.AppendLine(" UB.TANKA, ")                    '単価
            stbSQL.AppendLine(" UB.KIN, ")                      '金額
            stbSQL.AppendLine(" UB.ZEIOFF, ")                   '税抜
            stbSQL.AppendLine(" UB.ZEI, ")                      '消費税
            stbSQL.AppendLine(" UB.IKKATUZEI, ")                '一括税
            stbSQL.AppendLine(" UB.GENTANKA, ")                 '原単価
            stbSQL.AppendLine(" UB.GENKA, ")                    '原価
            stbSQL.AppendLine(" UB.GEN_ZEIOFF, ")               '原税抜
            stbSQL.AppendLine(" UB.GEN_ZEI, ")                  '原消費税
            stbSQL.AppendLine(" UB.HAIT_KBN, ")                 '配賦区分
            stbSQL.AppendLine(" UB.KIKAN_FROM, ")               '期間From
            stbSQL.AppendLine(" UB.KIKAN_TO, ")                 '期間To
            stbSQL.AppendLine(" UB.BIKOU, ")                    '備考
            stbSQL.AppendLine(" UB.SIRSK_CD, ")                 '仕入先コード
            stbSQL.AppendLine(" UB.CHECK_MK, ")                 'チェックマーク
            ' Unlike the header copy, the program ID and PC name are copied from the source line
            ' instead of being set from a literal and FK01.
            stbSQL.AppendLine(" UB.MNT_PG_ID, ")                '更新プログラムID
            stbSQL.AppendLine(" UB.MNT_PC_NM, ")                '更新PC
            stbSQL.AppendLine(" UB.TRK_YMD, ")                  '登録日時
            ' Both update timestamps of every copied line receive the same PI_MntYmd, so all lines
            ' from one call share it.
            stbSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                 '更新日時
            stbSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                 '更新処理日時
            ' As in the header copy, a Delete stamps each copied line with the current operator
            ' from FK01, and other log kinds keep the line's own INPMAN.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                stbSQL.AppendLine(" '" & Replace(FK01.gstrInpMan, "'", "''") & "', ")       '入力者コード　カスタマイズ時にD57での更新内容を考慮する必要あり
            Else
                stbSQL.AppendLine(" UB.INPMAN, ")                   '入力者コード
            End If
            stbSQL.AppendLine(" UB.CNTER ")                     'カウンタ

            '-----SELECT FROM-------------------
            stbSQL.AppendLine("FROM ")
            ' One row is inserted for each source line that matches. A header with no body lines
            ' inserts none, and that still counts as success.
            stbSQL.AppendLine(" D12_URI_BD AS UB ")

            '-----WHERE-------------------------
            stbSQL.AppendLine("WHERE ")
            ' The filter has no MEI_SEQ condition, so all detail lines of the data number are
            ' copied together.
            stbSQL.AppendLine(" UB.DATA_NO = " & PI_DataNo & " AND ")
            stbSQL.AppendLine(" UB.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            '-------'SQL実行--------------------------------
            Select Case m_Com01.RunSql(stbSQL.ToString, IntEff)
                ' IntEff is not checked here either. A key clash on any copied line fails the
                ' statement, and the message names all detail sequences instead of a single one.
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf & _
                                "(売上履歴データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                Case Com01Def.Com01Err.LockErr
                    '他でロック中
                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(売上履歴データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                ' Success means RunSql returned 0, whatever number of lines it copied.
                Case 0
                    intRtn = 0
                Case Else
                    PO_ErrMsg = "売上履歴データボディの追加に失敗しました。" & vbCrLf & _
                                "(売上履歴データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
            End Select
        Catch ex As Exception
            ' Frame 0 identifies this method, so the caller sees which copy step threw.
            Dim stMethodBase As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + stMethodBase.GetMethod().ReflectedType.ToString() + vbCrLf + stMethodBase.GetMethod().Name
        End Try

        Return intRtn

    End Function

    '-----------------------------------------------------------------------------------------------------------
    '--　機能：売上データヘッダの更新処理(カウンタのみ)
    '--　引数：PI_KaisyaCd       = 更新データの会社コード
    '--　　　　PI_DataNo         = 更新データのデータNo
    '--　　　　PO_ErrMsg         = エラーメッセージ
    '--　戻値：0=正常終了、0以外=エラー
    '--　備考：
    '-----------------------------------------------------------------------------------------------------------
    Public Function Update_D11_URI_HD_CnterOnly(ByVal PI_KaisyaCd As String, _
                                                ByVal PI_DataNo As Integer, _
                                                ByRef PO_ErrMsg As String) As Integer
        ' Increments CNTER by one on the single D11_URI_HD row matching the company code and data
        ' number. Unlike the inserts above, it treats zero affected rows as an error.
        Dim intRtn As Integer
        Dim intEff As Integer         '更新処理成否 DBからの戻り値
        Dim strSQL As String       'SQL（Update) 格納変数
        ' Stays -255 unless RunSql returns 0 and at least one row was updated.
        intRtn = -255
        Try
            PO_ErrMsg = ""

            'SQL（Update) 生成-------------------------------------------------------------
            'UPDATE
            strSQL = ""
            strSQL &= "UPDATE D11_URI_HD SET "
            ' The addition is done in SQL on the stored value, so a counter of 4 becomes 5 without
            ' the program reading it first.
            strSQL &= " CNTER = (CNTER + 1) "

            'WHERE
            strSQL &= "WHERE "
            ' Both key parts are required. PI_DataNo goes in as a bare number and the company code
            ' as a quoted literal with single quotes doubled.
            strSQL &= " DATA_NO = " & PI_DataNo & " AND "
            strSQL &= " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            'SQL実行--------------------------------------------------------------
            Select Case m_Com01.RunSql(strSQL, intEff)
                ' No primary key case is handled here, since an UPDATE of CNTER alone is not
                ' expected to produce one; such a code would reach Case Else.
                Case Com01Def.Com01Err.LockErr
                    '他でロック中
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                                "(売上データヘッダ　データNo[" & PI_DataNo & "])"
                Case 0
                    ' A matching header is required: when RunSql succeeds but intEff is 0, the
                    ' method still fails and reports that there was no data to update.
                    If intEff = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf & _
                                    "(売上データヘッダ　データNo[" & PI_DataNo & "])"
                    Else
                        intRtn = 0
                    End If
                ' Any result code other than lock or 0 ends here with the generic update-failure
                ' message.
                Case Else
                    PO_ErrMsg = "売上データヘッダの更新に失敗しました。" & vbCrLf & _
                                "(売上データヘッダ　データNo[" & PI_DataNo & "])"
            End Select
        Catch ex As Exception
            Dim stMethodBase As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + stMethodBase.GetMethod().ReflectedType.ToString() + vbCrLf + stMethodBase.GetMethod().Name
        End Try

        Return intRtn

    End Function

    '-----------------------------------------------------------------------------------------------------------
    '--　機能：売上データの削除(売上消込データ)
    '--　引数：PI_KaisyaCd       = 一意キーとなる会社コード
    '--　　　　PI_UriDataNo      = 一意キーとなるデータNo
    '--　　　　PO_ErrMsg         = エラーメッセージ
    '--　戻値：0=正常終了、0以外=エラー
    '--　備考：
    '-----------------------------------------------------------------------------------------------------------
    Private Function Delete_D16_URI_KESI(ByVal PI_KaisyaCd As String, _
                                         ByVal PI_UriDataNo As Integer, _
                                         ByRef PO_ErrMsg As String, _
                                         Optional ByVal PI_UriMeiSeq As Integer = -1) As Integer
        ' Deletes reconciliation rows in D16_URI_KESI for a sales data number and company. It
        ' covers either every detail sequence or one sequence, chosen by the optional
        ' PI_UriMeiSeq, and -1 means all. It is Private, so only code inside CLS_D11_Uri can call
        ' it.
        Dim intRtn As Integer
        Dim intEff As Integer         '削除処理成否 DBからの戻り値
        Dim strSQL As String       'SQL（Delete) 格納変数
        intRtn = -255
        Try
            PO_ErrMsg = ""

            'SQL（Delete) 生成-------------------------------------------------------------
            'DELETE
            strSQL = ""
            ' Rows are removed without a history copy being made here.
            strSQL &= "DELETE FROM D16_URI_KESI "

            'WHERE
            strSQL &= "WHERE "
            ' Every condition except the last ends in AND. This lets the optional MEI_SEQ
            ' condition fit between the required ones without leaving a dangling AND.
            strSQL &= " DATA_NO = " & PI_UriDataNo & " AND "
            ' Example: with PI_UriMeiSeq = 3 the filter becomes DATA_NO = n AND MEI_SEQ = 3 AND
            ' KAISYA_CD = '...'. With the default of -1 the MEI_SEQ condition is left out and
            ' every sequence of the data number is deleted.
            If PI_UriMeiSeq <> -1 Then
                strSQL &= " MEI_SEQ = " & PI_UriMeiSeq & " AND "
            End If
            ' The company code always closes the WHERE clause, so a delete always has both the
            ' data number and the company as conditions.
            strSQL &= " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            'SQL実行--------------------------------------------------------------
            Select Case m_Com01.RunSql(strSQL, intEff)
                ' The message adds the specific sequence when one was given, otherwise 全て, which
                ' matches the scope of the WHERE clause built above.
                Case Com01Def.Com01Err.LockErr
                    '他でロック中
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。"
                    If PI_UriMeiSeq <> -1 Then
                        PO_ErrMsg &= vbCrLf & _
                                    "(売上消込データ　売上データNo[" & PI_UriDataNo & "]　売上明細SEQ[" & PI_UriMeiSeq & "])"
                    Else
                        PO_ErrMsg &= vbCrLf & _
                                    "(売上消込データ　売上データNo[" & PI_UriDataNo & "]　売上明細SEQ[全て])"
                    End If
                ' intEff is not checked, so deleting zero rows, for example when no reconciliation
                ' exists yet, still returns 0.
                Case 0
                    intRtn = 0
                ' Other result codes get a generic failure message with the same single-sequence
                ' or all-sequences suffix rule as the lock case.
                Case Else
                    PO_ErrMsg = "売上消込データの更新に失敗しました。"
                    If PI_UriMeiSeq <> -1 Then
                        PO_ErrMsg &= vbCrLf & _
                                    "(売上消込データ　売上データNo[" & PI_UriDataNo & "]　売上明細SEQ[" & PI_UriMeiSeq & "])"
                    Else
                        PO_ErrMsg &= vbCrLf & _
                                    "(売上消込データ　売上データNo[" & PI_UriDataNo & "]　売上明細SEQ[全て])"
                    End If
            End Select
        Catch ex As Exception
            Dim stMethodBase As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + stMethodBase.GetMethod().ReflectedType.ToString() + vbCrLf + stMethodBase.GetMethod().Name
        End Try

        Return intRtn

    End Function
End Class
