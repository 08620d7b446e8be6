' Copies 検収 data into log tables and posts a warehouse stock row, building SQL text and running it
' through m_Com01.RunSql. Three functions each run one INSERT … SELECT that copies every row for
' one company code and data number from D53_KENSYU_HD, D54_KENSYU_BD or D54_KENSYU_BD_SEIBI into
' its log table. Each copy stamps the supplied PI_MntYmd, and for a delete log it also records the
' current operator. The fourth function builds a single R31_SOUKO_HIN row from a header structure
' and a body structure. All four return 0 on success and -255 otherwise, with PO_ErrMsg holding
' the reason, and they read session values such as the operator and terminal name from FK01.
Partial Public Class CLS_D53_Kensyu

#Region "DB処理"

#Region "更新処理"

    ''' <summary>
    ''' 検収履歴データヘッダー追加（ログ） 
    '''     ※PI_LogKbnで指定したタイミングで、テーブルに複製したレコードを挿入する
    '''       PI_KensyuDataNo && PI_KaisyaCd を条件にDR53_KENSYU_HD_LOG を挿入する
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_KensyuDataNo">検収データNo</param>
    ''' <param name="PI_LogKbn">ログ区分</param>
    ''' <param name="PI_MntYmd">ログ登録日</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0 = 追加成功</returns>
    Public Function Insert_DR53_KENSYU_HD_LOG(ByVal PI_KaisyaCd As String,
                                                ByVal PI_KensyuDataNo As Integer,
                                                ByVal PI_LogKbn As FKDef.genmLogKbn,
                                                ByVal PI_MntYmd As String,
                                                ByRef PO_ErrMsg As String
                                                ) As Integer

        '0 = 正常終了
        Insert_DR53_KENSYU_HD_LOG = -255

        '戻り値
        Dim intRtn As Com01Def.Com01Err
        ' One builder collects the whole statement. AppendLine only adds line breaks, so the
        ' commas and spaces inside each literal are what keep the SQL valid when a column is added
        ' or removed.
        Dim sSql As New System.Text.StringBuilder

        ' Any failure, whether RunSql reports it or an exception is thrown, leaves the function
        ' value at the -255 set above. Only the assignment at the end of the Try sets 0.
        Try
            ' Cleared first, so a caller reusing the same variable sees no message from an earlier
            ' call when this one succeeds.
            PO_ErrMsg = ""

            '----------------------
            'SQL文作成
            '----------------------
            sSql.Length = 0

            ' INSERT … SELECT copies rows straight from the live header table, so the log holds
            ' the header as stored at the moment of the call. To log the state before a change,
            ' this must run before that change is written.
            sSql.AppendLine("INSERT INTO DR53_KENSYU_HD_LOG (")
            sSql.AppendLine(" KAISYA_CD, ")
            sSql.AppendLine(" KENSYU_DATA_NO, ")
            sSql.AppendLine(" KENSYU_NO, ")
            sSql.AppendLine(" TOKSK_CD, ")
            sSql.AppendLine(" TOKSK_NM1, ")
            sSql.AppendLine(" TOKSK_NM2, ")
            sSql.AppendLine(" GENBA_CD, ")
            sSql.AppendLine(" SOUKO_CD, ")
            sSql.AppendLine(" HENK_YMD, ")
            sSql.AppendLine(" KENSYU_YMD, ")
            sSql.AppendLine(" LEASE_END_YMD, ") 'ADD 2018/11/07 BUI SEIBIYOKYU)
            sSql.AppendLine(" TAN_CD, ")
            sSql.AppendLine(" BUKA_CD, ")
            sSql.AppendLine(" JIGYOU_CD, ")
            sSql.AppendLine(" HANBAI_1_HIN_CD, ")
            sSql.AppendLine(" HANBAI_1_HIN_NM1, ")
            sSql.AppendLine(" HANBAI_1_SUR, ")
            sSql.AppendLine(" HANBAI_1_TANKA, ")
            sSql.AppendLine(" HANBAI_1_GENTANKA, ")
            sSql.AppendLine(" HANBAI_1_SIRSK_CD, ")
            sSql.AppendLine(" HANBAI_1_BIKOU, ")
            sSql.AppendLine(" HANBAI_2_HIN_CD, ")
            sSql.AppendLine(" HANBAI_2_HIN_NM1, ")
            sSql.AppendLine(" HANBAI_2_SUR, ")
            sSql.AppendLine(" HANBAI_2_TANKA, ")
            sSql.AppendLine(" HANBAI_2_GENTANKA, ")
            sSql.AppendLine(" HANBAI_2_SIRSK_CD, ")
            sSql.AppendLine(" HANBAI_2_BIKOU, ")
            sSql.AppendLine(" HANBAI_3_HIN_CD, ")
            sSql.AppendLine(" HANBAI_3_HIN_NM1, ")
            sSql.AppendLine(" HANBAI_3_SUR, ")
            sSql.AppendLine(" HANBAI_3_TANKA, ")
            sSql.AppendLine(" HANBAI_3_GENTANKA, ")
            sSql.AppendLine(" HANBAI_3_SIRSK_CD, ")
            sSql.AppendLine(" HANBAI_3_BIKOU, ")
            sSql.AppendLine(" MEMO, ")
            sSql.AppendLine(" DENHA_FL, ")
            sSql.AppendLine(" LINE_CNT, ")
            sSql.AppendLine(" MNT_PG_ID, ")
            sSql.AppendLine(" MNT_PC_NM, ")
            sSql.AppendLine(" LOG_FL, ")
            sSql.AppendLine(" TRK_YMD, ")
            sSql.AppendLine(" MNT_YMD, ")
            sSql.AppendLine(" CHG_YMD, ")
            sSql.AppendLine(" INPMAN, ")
            ' The column list and the SELECT list are matched by position only. A column added
            ' here needs a value at the same position in the SELECT, or the statement fails or
            ' fills the wrong columns.
            sSql.AppendLine(" CNTER ")
            sSql.AppendLine(") ")
            ' Every header row with the given data number and company code is copied; if none
            ' matches, the statement inserts nothing.
            sSql.AppendLine("SELECT ")
            sSql.AppendLine(" KH.KAISYA_CD, ")
            sSql.AppendLine(" KH.KENSYU_DATA_NO, ")
            sSql.AppendLine(" KH.KENSYU_NO, ")
            sSql.AppendLine(" KH.TOKSK_CD, ")
            sSql.AppendLine(" KH.TOKSK_NM1, ")
            sSql.AppendLine(" KH.TOKSK_NM2, ")
            sSql.AppendLine(" KH.GENBA_CD, ")
            sSql.AppendLine(" KH.SOUKO_CD, ")
            sSql.AppendLine(" KH.HENK_YMD, ")
            sSql.AppendLine(" KH.KENSYU_YMD, ")
            sSql.AppendLine(" KH.LEASE_END_YMD, ")  'ADD 2018/11/07 BUI SEIBIYOKYU)
            sSql.AppendLine(" KH.TAN_CD, ")
            sSql.AppendLine(" KH.BUKA_CD, ")
            sSql.AppendLine(" KH.JIGYOU_CD, ")
            sSql.AppendLine(" KH.HANBAI_1_HIN_CD, ")
            sSql.AppendLine(" KH.HANBAI_1_HIN_NM1, ")
            sSql.AppendLine(" KH.HANBAI_1_SUR, ")
            sSql.AppendLine(" KH.HANBAI_1_TANKA, ")
            sSql.AppendLine(" KH.HANBAI_1_GENTANKA, ")
            sSql.AppendLine(" KH.HANBAI_1_SIRSK_CD, ")
            sSql.AppendLine(" KH.HANBAI_1_BIKOU, ")
            sSql.AppendLine(" KH.HANBAI_2_HIN_CD, ")
            sSql.AppendLine(" KH.HANBAI_2_HIN_NM1, ")
            sSql.AppendLine(" KH.HANBAI_2_SUR, ")
            sSql.AppendLine(" KH.HANBAI_2_TANKA, ")
            sSql.AppendLine(" KH.HANBAI_2_GENTANKA, ")
            sSql.AppendLine(" KH.HANBAI_2_SIRSK_CD, ")
            sSql.AppendLine(" KH.HANBAI_2_BIKOU, ")
            sSql.AppendLine(" KH.HANBAI_3_HIN_CD, ")
            sSql.AppendLine(" KH.HANBAI_3_HIN_NM1, ")
            sSql.AppendLine(" KH.HANBAI_3_SUR, ")
            sSql.AppendLine(" KH.HANBAI_3_TANKA, ")
            sSql.AppendLine(" KH.HANBAI_3_GENTANKA, ")
            sSql.AppendLine(" KH.HANBAI_3_SIRSK_CD, ")
            sSql.AppendLine(" KH.HANBAI_3_BIKOU, ")
            sSql.AppendLine(" KH.MEMO, ")
            sSql.AppendLine(" KH.DENHA_FL, ")
            sSql.AppendLine(" KH.LINE_CNT, ")
            ' From here on, some source columns are replaced with values from this call: a fixed
            ' 'D57' for MNT_PG_ID and the terminal name from FK01 for MNT_PC_NM.
            sSql.AppendLine(" 'D57', ")
            sSql.AppendLine(" '" & Replace(FK01.gstrTanmatuName, "'", "''") & "', ")
            ' LOG_FL receives PI_LogKbn. Concatenating the enum with a string writes its
            ' underlying number, quoted as text.
            sSql.AppendLine(" '" & PI_LogKbn & "', ")
            ' TRK_YMD is kept from the source, so the log row still shows when the header was
            ' first registered. MNT_YMD and CHG_YMD on the next two lines both get PI_MntYmd.
            sSql.AppendLine(" KH.TRK_YMD, ")
            ' Every string literal doubles its single quotes, so a value such as A'B is written as
            ' 'A''B' and cannot end the literal early.
            sSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            sSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            ' Only a delete log records the current operator from FK01.gstrInpMan; every other log
            ' kind keeps the INPMAN already on the source row. Both branches emit exactly one
            ' value, which keeps the INPMAN position aligned with the column list.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                '削除時
                sSql.AppendLine(" '" & Replace(FK01.gstrInpMan, "'", "''") & "', ")
            Else
                '削除以外
                sSql.AppendLine(" KH.INPMAN, ")
            End If
            ' CNTER is copied unchanged, so the log row carries the counter value the header had
            ' at copy time.
            sSql.AppendLine(" KH.CNTER ")
            sSql.AppendLine("FROM ")
            sSql.AppendLine(" D53_KENSYU_HD AS KH ")
            sSql.AppendLine("WHERE ")
            ' The data number is an Integer and goes in unquoted; the company code is a quoted,
            ' escaped string.
            sSql.AppendLine(" KH.KENSYU_DATA_NO = " & PI_KensyuDataNo & " AND ")
            sSql.AppendLine(" KH.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")


            ' RunSql returns a Com01Err code, and the Select Case below turns it into the return
            ' value and the message.
            intRtn = Me.m_Com01.RunSql(sSql.ToString, 0)

            '----------------------
            '登録チェック
            '----------------------
            Select Case intRtn
                ' A duplicate key means a matching log row already exists. The message echoes the
                ' data number and PI_MntYmd so the clashing row can be found.
                Case Com01Def.Com01Err.PrKeyErr
                    '主キー
                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & _
                                vbCrLf & "(検収履歴データヘッダ　データNo[" & PI_KensyuDataNo & "]　更新日時[" & PI_MntYmd & "])"
                    Return -255

                ' A lock timeout gets its own message, saying the rows are being processed
                ' elsewhere, instead of the general failure text.
                Case Com01Def.Com01Err.LockErr
                    'タイムアウト
                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & _
                                vbCrLf & "(検収履歴データヘッダ　データNo[" & PI_KensyuDataNo & "]　更新日時[" & PI_MntYmd & "])"
                    Return -255

                ' Zero falls out of the Select Case to the assignment of 0 below, which no other
                ' case reaches.
                Case 0
                    '追加完了

                Case Else
                    'エラー
                    PO_ErrMsg = "検収履歴データヘッダの追加に失敗しました。" & _
                                vbCrLf & "(検収履歴データヘッダ　データNo[" & PI_KensyuDataNo & "]　更新日時[" & PI_MntYmd & "])"
                    ' Any other code gets a general failure message with the same identifying
                    ' details.
                    Return -255

            End Select

            '戻り値作成
            Insert_DR53_KENSYU_HD_LOG = 0

        Catch ex As Exception
            ' A StackTrace created here has this function as frame 0, so the message names this
            ' class and method after the exception text.
            Dim st As New System.Diagnostics.StackTrace
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            ' The Catch does not change the function value, so a thrown exception returns the -255
            ' set at the start.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 検収履歴データボディー追加(詳細) 
    '''     ※PI_LogKbnで指定したタイミングで、テーブルに複製したレコードを挿入する
    '''       PI_KensyuDataNo && PI_KaisyaCd を条件にDR54_KENSYU_BD_LOG を挿入する
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_KensyuDataNo">検収データNo</param>
    ''' <param name="PI_LogKbn">ログ区分</param>
    ''' <param name="PI_MntYmd">ログ登録日</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0 = 追加成功</returns>
    Public Function Insert_DR54_KENSYU_BD_LOG_All(ByVal PI_KaisyaCd As String,
                                                  ByVal PI_KensyuDataNo As Integer,
                                                  ByVal PI_LogKbn As FKDef.genmLogKbn,
                                                  ByVal PI_MntYmd As String,
                                                  ByRef PO_ErrMsg As String
                                                  ) As Integer

        '0 = 正常終了
        Insert_DR54_KENSYU_BD_LOG_All = -255

        '戻り値
        Dim intRtn As Com01Def.Com01Err
        ' Same build, run and check pattern as the header log; only the table, the column list and
        ' the stamped values differ.
        Dim sSql As New System.Text.StringBuilder

        Try
            ' Cleared so that a successful call returns an empty message.
            PO_ErrMsg = ""

            '----------------------
            'SQL文作成
            '----------------------
            sSql.Length = 0

            ' Copies every body line of the data number, whatever its KENSYU_MEI_SEQ, in a single
            ' statement.
            sSql.AppendLine("INSERT INTO DR54_KENSYU_BD_LOG (")
            sSql.AppendLine(" KAISYA_CD, ")
            sSql.AppendLine(" KENSYU_DATA_NO, ")
            sSql.AppendLine(" KENSYU_MEI_SEQ, ")
            sSql.AppendLine(" JDATA_NO, ")
            sSql.AppendLine(" JMEI_SEQ, ")
            sSql.AppendLine(" HIN_CD, ")
            sSql.AppendLine(" HIN_NM1, ")
            sSql.AppendLine(" KIKAKU, ")
            sSql.AppendLine(" SIRSK_CD, ")
            sSql.AppendLine(" SUR, ")
            sSql.AppendLine(" SEIBI_SUMI_SUR, ")
            sSql.AppendLine(" LEASE_END_YMD, ")     'ADD 2017/08/11 排他対応
            sSql.AppendLine(" BIKOU, ")
            sSql.AppendLine(" MESSON_SUR, ")
            sSql.AppendLine(" MESSON_HIN_CD, ")
            sSql.AppendLine(" MESSON_HIN_NM, ")
            sSql.AppendLine(" MESSON_TANKA, ")
            sSql.AppendLine(" MESSON_GENTANKA, ")
            sSql.AppendLine(" MESSON_BIKOU, ")
            sSql.AppendLine(" MESSON_SIRSK_CD, ")
            sSql.AppendLine(" ZENSON_SUR, ")
            sSql.AppendLine(" ZENSON_HIN_CD, ")
            sSql.AppendLine(" ZENSON_HIN_NM, ")
            sSql.AppendLine(" ZENSON_TANKA, ")
            sSql.AppendLine(" ZENSON_GENTANKA, ")
            sSql.AppendLine(" ZENSON_BIKOU, ")
            sSql.AppendLine(" ZENSON_SIRSK_CD, ")
            sSql.AppendLine(" SYANAI_SEIBI_1_SUR, ")
            sSql.AppendLine(" SYANAI_SEIBI_1_BIKOU, ")
            sSql.AppendLine(" SYANAI_SEIBI_2_SUR, ")
            sSql.AppendLine(" SYANAI_SEIBI_2_BIKOU, ")
            sSql.AppendLine(" SYANAI_SEIBI_3_SUR, ")
            sSql.AppendLine(" SYANAI_SEIBI_3_BIKOU, ")
            sSql.AppendLine(" MESSON_SEIBIURI_DATA_NO, ")
            sSql.AppendLine(" ZENSON_SEIBIURI_DATA_NO, ")
            sSql.AppendLine(" SEIBI_SEIBIURI_DATA_NO, ")
            sSql.AppendLine(" LEASE_END_AKA_FL, ") 'ADD 2018/11/06 赤伝設定機能の追加・レンタル完売翌月リース物件帳票新規作成)
            sSql.AppendLine(" MNT_PG_ID, ")
            sSql.AppendLine(" MNT_PC_NM, ")
            sSql.AppendLine(" TRK_YMD, ")
            sSql.AppendLine(" MNT_YMD, ")
            sSql.AppendLine(" CHG_YMD, ")
            sSql.AppendLine(" INPMAN, ")
            ' As in the header log, the columns and the SELECT values must stay in the same order
            ' and the same count.
            sSql.AppendLine(" CNTER ")
            sSql.AppendLine(") ")
            ' Unlike the header log, there is no LOG_FL column here, and MNT_PG_ID and MNT_PC_NM
            ' are copied from the body row rather than stamped. PI_LogKbn therefore only decides
            ' the INPMAN value.
            sSql.AppendLine("SELECT ")
            sSql.AppendLine(" KB.KAISYA_CD, ")
            sSql.AppendLine(" KB.KENSYU_DATA_NO, ")
            sSql.AppendLine(" KB.KENSYU_MEI_SEQ, ")
            sSql.AppendLine(" KB.JDATA_NO, ")
            sSql.AppendLine(" KB.JMEI_SEQ, ")
            sSql.AppendLine(" KB.HIN_CD, ")
            sSql.AppendLine(" KB.HIN_NM1, ")
            sSql.AppendLine(" KB.KIKAKU, ")
            sSql.AppendLine(" KB.SIRSK_CD, ")
            sSql.AppendLine(" KB.SUR, ")
            sSql.AppendLine(" KB.SEIBI_SUMI_SUR, ")
            sSql.AppendLine(" KB.LEASE_END_YMD, ")   'ADD 2017/08/11 排他対応
            sSql.AppendLine(" KB.BIKOU, ")
            sSql.AppendLine(" KB.MESSON_SUR, ")
            sSql.AppendLine(" KB.MESSON_HIN_CD, ")
            sSql.AppendLine(" KB.MESSON_HIN_NM, ")
            sSql.AppendLine(" KB.MESSON_TANKA, ")
            sSql.AppendLine(" KB.MESSON_GENTANKA, ")
            sSql.AppendLine(" KB.MESSON_BIKOU, ")
            sSql.AppendLine(" KB.MESSON_SIRSK_CD, ")
            sSql.AppendLine(" KB.ZENSON_SUR, ")
            sSql.AppendLine(" KB.ZENSON_HIN_CD, ")
            sSql.AppendLine(" KB.ZENSON_HIN_NM, ")
            sSql.AppendLine(" KB.ZENSON_TANKA, ")
            sSql.AppendLine(" KB.ZENSON_GENTANKA, ")
            sSql.AppendLine(" KB.ZENSON_BIKOU, ")
            sSql.AppendLine(" KB.ZENSON_SIRSK_CD, ")
            sSql.AppendLine(" KB.SYANAI_SEIBI_1_SUR, ")
            sSql.AppendLine(" KB.SYANAI_SEIBI_1_BIKOU, ")
            sSql.AppendLine(" KB.SYANAI_SEIBI_2_SUR, ")
            sSql.AppendLine(" KB.SYANAI_SEIBI_2_BIKOU, ")
            sSql.AppendLine(" KB.SYANAI_SEIBI_3_SUR, ")
            sSql.AppendLine(" KB.SYANAI_SEIBI_3_BIKOU, ")
            sSql.AppendLine(" KB.MESSON_SEIBIURI_DATA_NO, ")
            sSql.AppendLine(" KB.ZENSON_SEIBIURI_DATA_NO, ")
            sSql.AppendLine(" KB.SEIBI_SEIBIURI_DATA_NO, ")
            sSql.AppendLine(" KB.LEASE_END_AKA_FL, ") 'ADD 2018/11/06 赤伝設定機能の追加・レンタル完売翌月リース物件帳票新規作成)
            sSql.AppendLine(" KB.MNT_PG_ID, ")
            sSql.AppendLine(" KB.MNT_PC_NM, ")
            sSql.AppendLine(" KB.TRK_YMD, ")
            ' MNT_YMD and CHG_YMD both take PI_MntYmd, with quotes doubled, while TRK_YMD above
            ' keeps the body row's original value.
            sSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            sSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            ' A delete log records the current operator; other kinds keep the row's own INPMAN.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                '削除時
                sSql.AppendLine(" '" & Replace(FK01.gstrInpMan, "'", "''") & "', ")
            Else
                '削除以外
                sSql.AppendLine(" KB.INPMAN, ")
            End If
            ' CNTER is copied as it stands on the body row.
            sSql.AppendLine(" KB.CNTER ")
            sSql.AppendLine("FROM ")
            sSql.AppendLine(" D54_KENSYU_BD AS KB ")
            sSql.AppendLine("WHERE ")
            ' The filter names only the data number and the company, so all lines match. If there
            ' are no lines, nothing is inserted.
            sSql.AppendLine(" KB.KENSYU_DATA_NO = " & PI_KensyuDataNo & " AND ")
            sSql.AppendLine(" KB.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            ' The result code is mapped below exactly as in the header log.
            intRtn = Me.m_Com01.RunSql(sSql.ToString, 0)

            '----------------------
            '登録チェック
            '----------------------
            Select Case intRtn
                ' A duplicate key is reported with the data number and PI_MntYmd.
                Case Com01Def.Com01Err.PrKeyErr
                    '主キー
                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & _
                                vbCrLf & "(検収履歴データボディ データNo[" & PI_KensyuDataNo & "] 更新日時[" & PI_MntYmd & "])"
                    Return -255

                ' A lock timeout means the rows are busy elsewhere; it returns -255 with its own
                ' message.
                Case Com01Def.Com01Err.LockErr
                    'タイムアウト
                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & _
                                vbCrLf & "(検収履歴データボディ データNo[" & PI_KensyuDataNo & "] 更新日時[" & PI_MntYmd & "])"
                    Return -255

                ' Success leads to the assignment of 0 after the Select Case.
                Case 0
                    '追加完了

                Case Else
                    'エラー
                    PO_ErrMsg = "検収履歴データボディの追加に失敗しました。" & _
                                vbCrLf & "(検収履歴データボディ データNo[" & PI_KensyuDataNo & "] 更新日時[" & PI_MntYmd & "])"
                    ' Any other code is a general failure and returns -255.
                    Return -255

            End Select

            '戻り値作成
            Insert_DR54_KENSYU_BD_LOG_All = 0

        Catch ex As Exception
            ' Frame 0 is this function, so the message names this class and method.
            Dim st As New System.Diagnostics.StackTrace
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            ' The -255 set at the start stays as the return value.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 検収履歴データボディー追加(整備詳細ログ) 
    '''     ※PI_LogKbnで指定したタイミングで、テーブルに複製したレコードを挿入する
    '''       PI_KensyuDataNo && PI_KaisyaCd を条件にDR54_KENSYU_BD_SEIBI_LOG を挿入する
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_KensyuDataNo">検収データNo</param>
    ''' <param name="PI_LogKbn">ログ区分</param>
    ''' <param name="PI_MntYmd">ログ登録日</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0 = 追加成功</returns>
    Public Function Insert_DR54_KENSYU_BD_SEIBI_LOG_All(ByVal PI_KaisyaCd As String,
                                                    ByVal PI_KensyuDataNo As Integer,
                                                    ByVal PI_LogKbn As FKDef.genmLogKbn,
                                                    ByVal PI_MntYmd As String,
                                                    ByRef PO_ErrMsg As String
                                                    ) As Integer

        '0 = 正常終了
        Insert_DR54_KENSYU_BD_SEIBI_LOG_All = -255

        '戻り値
        Dim intRtn As Com01Def.Com01Err
        ' Same pattern again, this time for the SEIBI detail rows.
        Dim sSql As New System.Text.StringBuilder


        Try
            ' Cleared so that a successful call returns an empty message.
            PO_ErrMsg = ""

            '----------------------
            'SQL文作成
            '----------------------
            sSql.Length = 0

            ' Each source row carries KENSYU_MEI_SEQ and KENSYU_LINE_NO, and all rows for the data
            ' number are copied in one statement.
            sSql.AppendLine("INSERT INTO DR54_KENSYU_BD_SEIBI_LOG (")
            sSql.AppendLine(" KAISYA_CD, ")
            sSql.AppendLine(" KENSYU_DATA_NO, ")
            sSql.AppendLine(" KENSYU_MEI_SEQ, ")
            sSql.AppendLine(" KENSYU_LINE_NO, ")
            sSql.AppendLine(" HIN_NM, ")
            sSql.AppendLine(" SUR, ")
            sSql.AppendLine(" TANKA, ")
            sSql.AppendLine(" GENTANKA, ")
            sSql.AppendLine(" BIKOU, ")
            sSql.AppendLine(" SIRSK_CD, ")
            sSql.AppendLine(" MNT_PG_ID, ")
            sSql.AppendLine(" MNT_PC_NM, ")
            sSql.AppendLine(" TRK_YMD, ")
            sSql.AppendLine(" MNT_YMD, ")
            sSql.AppendLine(" CHG_YMD, ")
            sSql.AppendLine(" INPMAN, ")
            sSql.AppendLine(" CNTER ")
            sSql.AppendLine(") ")
            ' Like the body log, there is no LOG_FL column, and MNT_PG_ID and MNT_PC_NM are copied
            ' from the source row.
            sSql.AppendLine("SELECT ")
            sSql.AppendLine(" KBS.KAISYA_CD, ")
            sSql.AppendLine(" KBS.KENSYU_DATA_NO, ")
            sSql.AppendLine(" KBS.KENSYU_MEI_SEQ, ")
            sSql.AppendLine(" KBS.KENSYU_LINE_NO, ")
            sSql.AppendLine(" KBS.HIN_NM, ")
            sSql.AppendLine(" KBS.SUR, ")
            sSql.AppendLine(" KBS.TANKA, ")
            sSql.AppendLine(" KBS.GENTANKA, ")
            sSql.AppendLine(" KBS.BIKOU, ")
            sSql.AppendLine(" KBS.SIRSK_CD, ")
            sSql.AppendLine(" KBS.MNT_PG_ID, ")
            sSql.AppendLine(" KBS.MNT_PC_NM, ")
            sSql.AppendLine(" KBS.TRK_YMD, ")
            ' MNT_YMD and CHG_YMD both receive PI_MntYmd; TRK_YMD above is kept from the source.
            sSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            sSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            ' Only a delete log substitutes the current operator for INPMAN.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                '削除時
                sSql.AppendLine(" '" & Replace(FK01.gstrInpMan, "'", "''") & "', ")
            Else
                '削除以外
                sSql.AppendLine(" KBS.INPMAN, ")
            End If
            ' CNTER is copied unchanged.
            sSql.AppendLine(" KBS.CNTER ")
            sSql.AppendLine("FROM ")
            sSql.AppendLine(" D54_KENSYU_BD_SEIBI AS KBS ")
            sSql.AppendLine("WHERE ")
            ' Matches by data number and company only, so every line number of every body line is
            ' copied.
            sSql.AppendLine(" KBS.KENSYU_DATA_NO = " & PI_KensyuDataNo & " AND ")
            sSql.AppendLine(" KBS.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")


            ' The returned code is mapped below to 0 or -255.
            intRtn = Me.m_Com01.RunSql(sSql.ToString, 0)

            '----------------------
            '登録チェック
            '----------------------
            Select Case intRtn
                ' A duplicate key is reported with the data number and PI_MntYmd.
                Case Com01Def.Com01Err.PrKeyErr
                    '主キー
                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & _
                                vbCrLf & "(検収履歴データボディ(整備詳細) データNo[" & PI_KensyuDataNo & "] 更新日時[" & PI_MntYmd & "])"
                    Return -255

                ' A lock timeout gets its own message.
                Case Com01Def.Com01Err.LockErr
                    'タイムアウト
                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & _
                                vbCrLf & "(検収履歴データボディ(整備詳細) データNo[" & PI_KensyuDataNo & "] 更新日時[" & PI_MntYmd & "])"
                    Return -255

                ' Zero leads on to the assignment of 0.
                Case 0
                    '追加完了

                Case Else
                    'エラー
                    PO_ErrMsg = "検収履歴データボディ(整備詳細)の追加に失敗しました。" & _
                                vbCrLf & "(検収履歴データボディ(整備詳細) データNo[" & PI_KensyuDataNo & "] 更新日時[" & PI_MntYmd & "])"
                    ' Any other code is a general failure.
                    Return -255

            End Select

            '戻り値作成
            Insert_DR54_KENSYU_BD_SEIBI_LOG_All = 0

        Catch ex As Exception
            ' Frame 0 names this function in the message.
            Dim st As New System.Diagnostics.StackTrace
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            ' A thrown exception returns the initial -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 倉庫商品累計(検収分)追加処理
    ''' </summary>
    ''' <param name="PI_KensyuHd">検収データヘッダ(条件設定)</param>
    ''' <param name="PI_KensyuBd">検収データボディ(条件設定)</param>
    ''' <param name="PI_MntYmd">登録日</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0 = 成功</returns>
    Public Function Insert_R31_SOUKO_HIN_Kensyu(ByVal PI_KensyuHd As gtypKensyuHd,
                                                ByVal PI_KensyuBd As gtypKensyuBd,
                                                ByVal PI_MntYmd As String,
                                                ByRef PO_ErrMsg As String
                                                ) As Integer

        '0 = 正常終了
        Insert_R31_SOUKO_HIN_Kensyu = -255

        '戻り値
        Dim intRtn As Com01Def.Com01Err
        ' Unlike the three log functions, this one writes a literal VALUES row built from the two
        ' structures instead of copying from a table.
        Dim sSql As New System.Text.StringBuilder

        Try
            ' Cleared so that a successful call returns an empty message.
            PO_ErrMsg = ""

            '----------------------
            'SQL文作成
            '----------------------
            sSql.Length = 0

            ' Inserts exactly one row per call, so posting several body lines takes one call for
            ' each line.
            sSql.AppendLine("INSERT INTO R31_SOUKO_HIN (")
            sSql.AppendLine(" KAISYA_CD, ")
            sSql.AppendLine(" SOUKO_CD, ")
            sSql.AppendLine(" HIN_CD, ")
            sSql.AppendLine(" DEN_YMD, ")
            sSql.AppendLine(" INOUT_YMD, ")
            sSql.AppendLine(" DEN_BNR_CD, ")
            sSql.AppendLine(" DATA_NO, ")
            sSql.AppendLine(" MEI_SEQ, ")
            sSql.AppendLine(" KANRI_NO, ")
            sSql.AppendLine(" DENKU_CD, ")
            sSql.AppendLine(" HIN_SYU_BNR, ")
            sSql.AppendLine(" SUR, ")
            sSql.AppendLine(" MI_SEIBI_SUR, ")
            sSql.AppendLine(" SEIBI_SUR, ")
            sSql.AppendLine(" SYANAI_SEIBI_1_SUR, ")
            sSql.AppendLine(" SYANAI_SEIBI_2_SUR, ")
            sSql.AppendLine(" SYANAI_SEIBI_3_SUR, ")
            sSql.AppendLine(" ZEIOFF, ")
            sSql.AppendLine(" MNT_PG_ID, ")
            sSql.AppendLine(" MNT_PC_NM, ")
            sSql.AppendLine(" TRK_YMD, ")
            sSql.AppendLine(" MNT_YMD, ")
            sSql.AppendLine(" INPMAN ")
            ' The values below follow the column list by position, 23 of each.
            sSql.AppendLine(") VALUES (")

            ' The company code comes from FK01.gstrKaiCd, not from PI_KensyuHd, so the row is
            ' filed under the session's company.
            sSql.AppendLine(" '" & Replace(FK01.gstrKaiCd, "'", "''") & "', ")
            sSql.AppendLine(" '" & Replace(PI_KensyuHd.SOUKO_CD, "'", "''") & "', ")
            sSql.AppendLine(" '" & Replace(PI_KensyuBd.HIN_CD, "'", "''") & "', ")
            ' DEN_YMD and INOUT_YMD both take the header's HENK_YMD.
            sSql.AppendLine(" '" & Replace(PI_KensyuHd.HENK_YMD, "'", "''") & "', ")
            sSql.AppendLine(" '" & Replace(PI_KensyuHd.HENK_YMD, "'", "''") & "', ")
            ' 'E', 'E10' and 91 are fixed values written as they stand into DEN_BNR_CD, DENKU_CD
            ' and HIN_SYU_BNR.
            sSql.AppendLine(" 'E', ")
            ' DATA_NO comes from the header and MEI_SEQ from the body, and both go in as unquoted
            ' numbers.
            sSql.AppendLine(" " & PI_KensyuHd.KENSYU_DATA_NO & ", ")
            sSql.AppendLine(" " & PI_KensyuBd.KENSYU_MEI_SEQ & ", ")
            ' KANRI_NO is filled from the body's KIKAKU, escaped like the other strings.
            sSql.AppendLine(" '" & Replace(PI_KensyuBd.KIKAKU, "'", "''") & "', ")
            sSql.AppendLine(" 'E10', ")
            sSql.AppendLine(" " & 91 & ", ")
            ' Only SUR carries the body quantity, so a body SUR of 5 is written as 5. The six
            ' zeros that follow fill MI_SEIBI_SUR, SEIBI_SUR, the three SYANAI_SEIBI quantities
            ' and ZEIOFF.
            sSql.AppendLine(" " & PI_KensyuBd.SUR & ", ")
            sSql.AppendLine(" 0, ")
            sSql.AppendLine(" 0, ")
            sSql.AppendLine(" 0, ")
            sSql.AppendLine(" 0, ")
            sSql.AppendLine(" 0, ")
            sSql.AppendLine(" 0, ")
            ' Stamped values: a fixed 'D57', the terminal name, PI_MntYmd for both TRK_YMD and
            ' MNT_YMD, and the operator from FK01. There is no CHG_YMD or CNTER column in this
            ' table.
            sSql.AppendLine(" 'D57', ")
            sSql.AppendLine(" '" & Replace(FK01.gstrTanmatuName, "'", "''") & "', ")
            sSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            sSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            sSql.AppendLine(" '" & Replace(FK01.gstrInpMan, "'", "''") & "' ")
            sSql.AppendLine(") ")

            ' The returned Com01Err code decides between 0 and -255 below.
            intRtn = Me.m_Com01.RunSql(sSql.ToString(), 0)

            '----------------------
            '登録チェック
            '----------------------
            Select Case intRtn
                ' The messages identify the line by the body's KENSYU_DATA_NO and KENSYU_MEI_SEQ.
                Case Com01Def.Com01Err.PrKeyErr
                    'プライマリーキー重複
                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & _
                                vbCrLf & "(倉庫商品累計(検収分)　検収データNo[" & PI_KensyuBd.KENSYU_DATA_NO & "]　検収明細SEQ[" & PI_KensyuBd.KENSYU_MEI_SEQ & "])"
                    Return -255

                ' A lock timeout means another process holds the table; the function returns -255.
                Case Com01Def.Com01Err.LockErr
                    'タイムアウト(他で処理中)
                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & _
                                vbCrLf & "(倉庫商品累計(検収分)　検収データNo[" & PI_KensyuBd.KENSYU_DATA_NO & "]　検収明細SEQ[" & PI_KensyuBd.KENSYU_MEI_SEQ & "])"
                    Return -255

                ' Success leads to the assignment of 0.
                Case 0
                    '追加完了

                Case Else
                    'エラー
                    PO_ErrMsg = "倉庫商品累計の追加に失敗しました。" & _
                                vbCrLf & "(倉庫商品累計(検収分)　検収データNo[" & PI_KensyuBd.KENSYU_DATA_NO & "]　検収明細SEQ[" & PI_KensyuBd.KENSYU_MEI_SEQ & "])"
                    ' Any other code gets the general failure message.
                    Return -255

            End Select

            '戻り値作成
            Insert_R31_SOUKO_HIN_Kensyu = 0

        Catch ex As Exception
            ' Frame 0 is this function, so the message names this class and method.
            Dim st As New System.Diagnostics.StackTrace
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            ' A thrown exception leaves the return value at -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function


#End Region


#End Region

End Class
