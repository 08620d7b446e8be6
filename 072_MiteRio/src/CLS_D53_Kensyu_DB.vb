' Records warehouse item ledger movements in R31_SOUKO_HIN by building INSERT statements as text
' and running them through m_Com01.RunSql. Four functions each add a single row from in-memory
' records: a loss quantity, a total-loss quantity, or a book-stock in or out quantity taken from
' return data. The fifth copies every qualifying detail line of one acceptance number with an
' INSERT ... SELECT over D53_KENSYU_HD, D54_KENSYU_BD and M52_HIN. All five read the globals
' gstrTanmatuName and gstrInpMan and write the fixed program id 'D57'. Each returns 0 on success
' or -255 on any failure, with the reason in PO_ErrMsg, and none begins, commits or rolls back a
' transaction itself.
Option Strict On
Option Explicit On

Imports System.Text
Imports FKCOM

Partial Public Class CLS_D53_Kensyu

    ''' <summary>
    ''' 倉庫商品累計(滅失)
    ''' </summary>
    ''' <param name="PI_KensyuHd">検収ヘッド</param>
    ''' <param name="PI_KensyuBd">検収明細</param>
    ''' <param name="PI_MntYmd">更新年月日</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    Public Function Insert_R31_SOUKO_HIN_Kensyu_Messon(ByVal PI_KensyuHd As gtypKensyuHd,
                                              ByVal PI_KensyuBd As gtypKensyuBd,
                                              ByVal PI_MntYmd As String,
                                              ByRef PO_ErrMsg As String) As Integer

        ' Starts at the failure code -255 and becomes 0 only after RunSql reports Ok, so every
        ' Exit Try and every caught exception falls through to Return with -255.
        Dim intRtn = -255
        ' One builder holds the whole statement; AppendLine puts each fragment on its own line, so
        ' the SQL sent is multi-line text.
        Dim mSelectSB As New StringBuilder()
        Dim rtn As Com01Def.Com01Err
        Try

            ' Cleared first so that a successful call hands back an empty message even if the
            ' caller passed in text from an earlier failure.
            PO_ErrMsg = ""
            'SQL作成
            mSelectSB.Length = 0
            ' The column list and the VALUES list below must keep the same order and the same
            ' count, 23 each, because values are matched to columns by position only; a new column
            ' needs a new value at the matching place.
            mSelectSB.AppendLine("INSERT INTO R31_SOUKO_HIN (")
            mSelectSB.AppendLine(" KAISYA_CD, ")
            mSelectSB.AppendLine(" SOUKO_CD, ")
            mSelectSB.AppendLine(" HIN_CD, ")
            mSelectSB.AppendLine(" DEN_YMD, ")
            mSelectSB.AppendLine(" INOUT_YMD, ")
            mSelectSB.AppendLine(" DEN_BNR_CD, ")
            mSelectSB.AppendLine(" DATA_NO, ")
            mSelectSB.AppendLine(" MEI_SEQ, ")
            mSelectSB.AppendLine(" KANRI_NO, ")
            mSelectSB.AppendLine(" DENKU_CD, ")
            mSelectSB.AppendLine(" HIN_SYU_BNR, ")
            mSelectSB.AppendLine(" SUR, ")
            mSelectSB.AppendLine(" MI_SEIBI_SUR, ")
            mSelectSB.AppendLine(" SEIBI_SUR, ")
            mSelectSB.AppendLine(" SYANAI_SEIBI_1_SUR, ")
            mSelectSB.AppendLine(" SYANAI_SEIBI_2_SUR, ")
            mSelectSB.AppendLine(" SYANAI_SEIBI_3_SUR, ")
            mSelectSB.AppendLine(" ZEIOFF, ")
            mSelectSB.AppendLine(" MNT_PG_ID, ")
            mSelectSB.AppendLine(" MNT_PC_NM, ")
            mSelectSB.AppendLine(" TRK_YMD, ")
            mSelectSB.AppendLine(" MNT_YMD, ")
            mSelectSB.AppendLine(" INPMAN ")
            mSelectSB.AppendLine(") VALUES (")
            ' Each text value is wrapped in single quotes after doubling any quote inside it, so a
            ' value such as O'K becomes 'O''K' and the literal still ends where intended.
            mSelectSB.AppendLine(" '" & Replace(gstrKaiCd, "'", "''") & "', ")                                       '会社コード
            mSelectSB.AppendLine(" '" & Replace(PI_KensyuHd.SOUKO_CD, "'", "''") & "', ")                            '倉庫コード
            mSelectSB.AppendLine(" '" & Replace(PI_KensyuBd.HIN_CD, "'", "''") & "', ")                              '品コード
            ' The header's acceptance date fills both the slip date and the in/out date, so the
            ' two columns are equal for every row this function writes.
            mSelectSB.AppendLine(" '" & Replace(PI_KensyuHd.KENSYU_YMD, "'", "''") & "', ")                          '伝票日付
            mSelectSB.AppendLine(" '" & Replace(PI_KensyuHd.KENSYU_YMD, "'", "''") & "', ")                          '入出庫日付
            ' 'E' is a fixed literal written on every call, as are the later 'E14', 51 and 'D57';
            ' the numeric one is appended without quotes.
            mSelectSB.AppendLine(" 'E', ")                                                                            '伝票枝番
            ' DATA_NO comes from the header but MEI_SEQ from the detail, so the row mixes the two
            ' records the caller passes; both numbers are appended without quotes.
            mSelectSB.AppendLine(" " & PI_KensyuHd.KENSYU_DATA_NO & ", ")                                             'データNo
            mSelectSB.AppendLine(" " & PI_KensyuBd.KENSYU_MEI_SEQ & ", ")                                             '明細SEQ
            ' KANRI_NO is filled from the detail's KIKAKU field, not from a field of the same
            ' name.
            mSelectSB.AppendLine(" '" & Replace(PI_KensyuBd.KIKAKU, "'", "''") & "', ")                              '管理No
            ' The slip class 'E14' separates this loss row from the total-loss row of
            ' Insert_R31_SOUKO_HIN_Kensyu_Zenson, which is built from the same header and detail
            ' fields but uses 'E16' and ZENSON_SUR.
            mSelectSB.AppendLine(" 'E14', ")                                                                          '伝票区分
            mSelectSB.AppendLine(" " & 51 & ", ")                                                                     '品種区分
            ' The loss quantity is stored negated, as an outgoing movement: MESSON_SUR of 3 is
            ' written as -3, and 0 stays 0. The product is formed first and then joined to the
            ' text.
            mSelectSB.AppendLine(" " & (PI_KensyuBd.MESSON_SUR * -1) & ", ")                                          '数量
            ' The five secondary quantity columns and the tax-exclusive unit price are all written
            ' as 0, so only SUR carries the movement.
            mSelectSB.AppendLine(" 0, ")                                                                              '未整備数量
            mSelectSB.AppendLine(" 0, ")                                                                              '整備数
            mSelectSB.AppendLine(" 0, ")                                                                              '車内整備1数量
            mSelectSB.AppendLine(" 0, ")                                                                              '車内整備2数量
            mSelectSB.AppendLine(" 0, ")                                                                              '車内整備3数量
            mSelectSB.AppendLine(" 0, ")                                                                              '税抜単価
            ' MNT_PG_ID is the fixed 'D57' and MNT_PC_NM the terminal name from the global
            ' gstrTanmatuName.
            mSelectSB.AppendLine(" 'D57', ")                                                                          'プログラムID
            mSelectSB.AppendLine(" '" & Replace(gstrTanmatuName, "'", "''") & "', ")                                 '端末名
            ' The same PI_MntYmd value goes into both the registration and the update date, since
            ' the row is new.
            mSelectSB.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                                       '登録日付
            mSelectSB.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                                       '更新日付
            mSelectSB.AppendLine(" '" & Replace(gstrInpMan, "'", "''") & "' ")                                       '入力者
            mSelectSB.AppendLine(") ")

            ' RunSql's Com01Err result decides which message is set below; anything it throws is
            ' handled by the Catch instead.
            rtn = m_Com01.RunSql(mSelectSB.ToString, 0)

            ' A duplicate primary key is tested first, then a lock conflict, then any other non-Ok
            ' code. Each message ends with the data number and detail sequence so the failing line
            ' can be found.
            If rtn = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbNewLine &
                            "(倉庫商品累計(滅失)　検収データNo[" & PI_KensyuBd.KENSYU_DATA_NO & "]　検収明細SEQ[" & PI_KensyuBd.KENSYU_MEI_SEQ & "])"
                ' Exit Try skips the assignment of 0, leaving -255 as the result with PO_ErrMsg
                ' already set.
                Exit Try
            ElseIf rtn = Com01Def.Com01Err.LockErr Then
                ' A lock conflict gets its own message saying the data is being processed
                ' elsewhere, apart from the duplicate and generic cases.
                PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbNewLine &
                            "(倉庫商品累計(滅失)　検収データNo[" & PI_KensyuBd.KENSYU_DATA_NO & "]　検収明細SEQ[" & PI_KensyuBd.KENSYU_MEI_SEQ & "])"
                Exit Try
            ElseIf Not (rtn = Com01Def.Com01Err.Ok) Then
                ' Every other non-Ok code, whatever its cause, ends up with this generic message.
                PO_ErrMsg = "倉庫商品累計の追加に失敗しました。" & vbNewLine &
                            "(倉庫商品累計(滅失)　検収データNo[" & PI_KensyuBd.KENSYU_DATA_NO & "]　検収明細SEQ[" & PI_KensyuBd.KENSYU_MEI_SEQ & "])"
                Exit Try
            End If

            ' Reached only when RunSql returned Ok.
            intRtn = 0

        Catch ex As Exception
            ' A StackTrace created here has this function as frame 0, so the message names this
            ' class and this function, not the place inside RunSql or elsewhere where the
            ' exception began.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            ' The exception text, a blank line, the class name and the function name are joined
            ' into PO_ErrMsg; the exception is not rethrown, so callers learn of it only through
            ' the -255 result and this message.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod.ReflectedType.ToString & vbCrLf &
                        sf.GetMethod.Name
        End Try

        ' The single exit point: 0 after a successful insert, -255 otherwise.
        Return intRtn

    End Function

    ''' <summary>
    ''' 倉庫商品累計(全損)
    ''' </summary>
    ''' <param name="PI_KensyuHd">検収ヘッド</param>
    ''' <param name="PI_KensyuBd">検収明細</param>
    ''' <param name="PI_MntYmd">更新年月日</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    Public Function Insert_R31_SOUKO_HIN_Kensyu_Zenson(ByVal PI_KensyuHd As gtypKensyuHd,
                                              ByVal PI_KensyuBd As gtypKensyuBd,
                                              ByVal PI_MntYmd As String,
                                              ByRef PO_ErrMsg As String) As Integer

        ' Same result contract as the loss function: -255 until RunSql reports Ok.
        Dim intRtn = -255
        Dim mSelectSB As New StringBuilder()
        Dim rtn As Com01Def.Com01Err
        Try

            PO_ErrMsg = ""
            'SQL作成
            mSelectSB.Length = 0
            ' Same 23 columns in the same order as the loss insert; only DENKU_CD, the quantity
            ' source and the message label differ between the two functions.
            mSelectSB.AppendLine("INSERT INTO R31_SOUKO_HIN (")
            mSelectSB.AppendLine(" KAISYA_CD, ")
            mSelectSB.AppendLine(" SOUKO_CD, ")
            mSelectSB.AppendLine(" HIN_CD, ")
            mSelectSB.AppendLine(" DEN_YMD, ")
            mSelectSB.AppendLine(" INOUT_YMD, ")
            mSelectSB.AppendLine(" DEN_BNR_CD, ")
            mSelectSB.AppendLine(" DATA_NO, ")
            mSelectSB.AppendLine(" MEI_SEQ, ")
            mSelectSB.AppendLine(" KANRI_NO, ")
            mSelectSB.AppendLine(" DENKU_CD, ")
            mSelectSB.AppendLine(" HIN_SYU_BNR, ")
            mSelectSB.AppendLine(" SUR, ")
            mSelectSB.AppendLine(" MI_SEIBI_SUR, ")
            mSelectSB.AppendLine(" SEIBI_SUR, ")
            mSelectSB.AppendLine(" SYANAI_SEIBI_1_SUR, ")
            mSelectSB.AppendLine(" SYANAI_SEIBI_2_SUR, ")
            mSelectSB.AppendLine(" SYANAI_SEIBI_3_SUR, ")
            mSelectSB.AppendLine(" ZEIOFF, ")
            mSelectSB.AppendLine(" MNT_PG_ID, ")
            mSelectSB.AppendLine(" MNT_PC_NM, ")
            mSelectSB.AppendLine(" TRK_YMD, ")
            mSelectSB.AppendLine(" MNT_YMD, ")
            mSelectSB.AppendLine(" INPMAN ")
            mSelectSB.AppendLine(") VALUES (")
            mSelectSB.AppendLine(" '" & Replace(gstrKaiCd, "'", "''") & "', ")                                       '会社コード
            mSelectSB.AppendLine(" '" & Replace(PI_KensyuHd.SOUKO_CD, "'", "''") & "', ")                            '倉庫コード
            mSelectSB.AppendLine(" '" & Replace(PI_KensyuBd.HIN_CD, "'", "''") & "', ")                              '品コード
            mSelectSB.AppendLine(" '" & Replace(PI_KensyuHd.KENSYU_YMD, "'", "''") & "', ")                          '伝票日付
            mSelectSB.AppendLine(" '" & Replace(PI_KensyuHd.KENSYU_YMD, "'", "''") & "', ")                          '入出庫日付
            mSelectSB.AppendLine(" 'E', ")                                                                            '伝票枝番
            mSelectSB.AppendLine(" " & PI_KensyuHd.KENSYU_DATA_NO & ", ")                                             'データNo
            mSelectSB.AppendLine(" " & PI_KensyuBd.KENSYU_MEI_SEQ & ", ")                                             '明細SEQ
            mSelectSB.AppendLine(" '" & Replace(PI_KensyuBd.KIKAKU, "'", "''") & "', ")                              '管理No
            ' 'E16' marks this row as total loss; it must stay distinct from 'E14' in the loss
            ' function, because the two rows are otherwise filled from the same fields.
            mSelectSB.AppendLine(" 'E16', ")                                                                          '伝票区分
            mSelectSB.AppendLine(" " & 51 & ", ")                                                                     '品種区分
            ' The total-loss quantity is negated like the loss quantity: ZENSON_SUR of 2 becomes
            ' -2.
            mSelectSB.AppendLine(" " & (PI_KensyuBd.ZENSON_SUR * -1) & ", ")                                          '数量
            mSelectSB.AppendLine(" 0, ")                                                                              '未整備数量
            mSelectSB.AppendLine(" 0, ")                                                                              '整備数
            mSelectSB.AppendLine(" 0, ")                                                                              '車内整備1数量
            mSelectSB.AppendLine(" 0, ")                                                                              '車内整備2数量
            mSelectSB.AppendLine(" 0, ")                                                                              '車内整備3数量
            mSelectSB.AppendLine(" 0, ")                                                                              '税抜単価
            mSelectSB.AppendLine(" 'D57', ")                                                                          'プログラムID
            mSelectSB.AppendLine(" '" & Replace(gstrTanmatuName, "'", "''") & "', ")                                 '端末名
            mSelectSB.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                                       '登録日付
            mSelectSB.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                                       '更新日付
            mSelectSB.AppendLine(" '" & Replace(gstrInpMan, "'", "''") & "' ")                                       '入力者
            mSelectSB.AppendLine(") ")

            ' Same execution and result handling as the loss function; only the label in the
            ' messages names the total-loss ledger.
            rtn = m_Com01.RunSql(mSelectSB.ToString, 0)

            If rtn = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbNewLine &
                            "(倉庫商品累計(全損)　検収データNo[" & PI_KensyuBd.KENSYU_DATA_NO & "]　検収明細SEQ[" & PI_KensyuBd.KENSYU_MEI_SEQ & "])"
                Exit Try
            ElseIf rtn = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbNewLine &
                            "(倉庫商品累計(全損)　検収データNo[" & PI_KensyuBd.KENSYU_DATA_NO & "]　検収明細SEQ[" & PI_KensyuBd.KENSYU_MEI_SEQ & "])"
                Exit Try
            ElseIf Not (rtn = Com01Def.Com01Err.Ok) Then
                PO_ErrMsg = "倉庫商品累計の追加に失敗しました。" & vbNewLine &
                            "(倉庫商品累計(全損)　検収データNo[" & PI_KensyuBd.KENSYU_DATA_NO & "]　検収明細SEQ[" & PI_KensyuBd.KENSYU_MEI_SEQ & "])"
                Exit Try
            End If

            ' Success is set only here, after all three failure branches have been passed.
            intRtn = 0

        Catch ex As Exception
            ' Frame 0 of this trace is this function, so the message reports
            ' Insert_R31_SOUKO_HIN_Kensyu_Zenson.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod.ReflectedType.ToString & vbCrLf &
                        sf.GetMethod.Name
        End Try

        ' 0 after a successful insert, -255 otherwise.
        Return intRtn

    End Function

    ''' <summary>
    ''' 倉庫商品累計(帳簿在庫入庫)
    ''' </summary>
    ''' <param name="PI_HenkData">返却ヘッド</param>
    ''' <param name="PI_Sur">数量</param>
    ''' <param name="PI_MntYmd">更新年月日</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    Public Function Insert_R31_SOUKO_HIN_Kensyu_CyoboNyuko(ByVal PI_HenkData As CLS_D13_Henk.gtypHenkyak,
                                              ByVal PI_Sur As Decimal,
                                              ByVal PI_MntYmd As String,
                                              ByRef PO_ErrMsg As String) As Integer

        ' Unlike the acceptance-based functions, this one and the book-stock out function take a
        ' return record plus a separate quantity, so SUR does not come from a detail field.
        Dim intRtn = -255
        Dim mSelectSB As New StringBuilder()
        Dim rtn As Com01Def.Com01Err
        Try

            PO_ErrMsg = ""
            'SQL作成
            mSelectSB.Length = 0
            mSelectSB.AppendLine("INSERT INTO R31_SOUKO_HIN (")
            mSelectSB.AppendLine(" KAISYA_CD, ")
            mSelectSB.AppendLine(" SOUKO_CD, ")
            mSelectSB.AppendLine(" HIN_CD, ")
            mSelectSB.AppendLine(" DEN_YMD, ")
            mSelectSB.AppendLine(" INOUT_YMD, ")
            mSelectSB.AppendLine(" DEN_BNR_CD, ")
            mSelectSB.AppendLine(" DATA_NO, ")
            mSelectSB.AppendLine(" MEI_SEQ, ")
            mSelectSB.AppendLine(" KANRI_NO, ")
            mSelectSB.AppendLine(" DENKU_CD, ")
            mSelectSB.AppendLine(" HIN_SYU_BNR, ")
            mSelectSB.AppendLine(" SUR, ")
            mSelectSB.AppendLine(" MI_SEIBI_SUR, ")
            mSelectSB.AppendLine(" SEIBI_SUR, ")
            mSelectSB.AppendLine(" SYANAI_SEIBI_1_SUR, ")
            mSelectSB.AppendLine(" SYANAI_SEIBI_2_SUR, ")
            mSelectSB.AppendLine(" SYANAI_SEIBI_3_SUR, ")
            mSelectSB.AppendLine(" ZEIOFF, ")
            mSelectSB.AppendLine(" MNT_PG_ID, ")
            mSelectSB.AppendLine(" MNT_PC_NM, ")
            mSelectSB.AppendLine(" TRK_YMD, ")
            mSelectSB.AppendLine(" MNT_YMD, ")
            mSelectSB.AppendLine(" INPMAN ")
            mSelectSB.AppendLine(") VALUES (")
            mSelectSB.AppendLine(" '" & Replace(gstrKaiCd, "'", "''") & "', ")                                       '会社コード
            ' The warehouse comes from the return record itself, while item code and KIKAKU come
            ' from its nested D08_Syukka record; the book-stock out function takes the warehouse
            ' from D08_Syukka as well.
            mSelectSB.AppendLine(" '" & Replace(PI_HenkData.SOUKO_CD, "'", "''") & "', ")                            '倉庫コード
            mSelectSB.AppendLine(" '" & Replace(PI_HenkData.D08_Syukka.HIN_CD, "'", "''") & "', ")                   '品コード
            ' The return date HENK_YMD fills both date columns.
            mSelectSB.AppendLine(" '" & Replace(PI_HenkData.HENK_YMD, "'", "''") & "', ")                            '伝票日付
            mSelectSB.AppendLine(" '" & Replace(PI_HenkData.HENK_YMD, "'", "''") & "', ")                            '入出庫日付
            mSelectSB.AppendLine(" 'E', ")                                                                            '伝票枝番
            ' DATA_NO and MEI_SEQ come from the acceptance number and sequence held on the return
            ' record, which ties this row to an acceptance line.
            mSelectSB.AppendLine(" " & PI_HenkData.KENSYU_DATA_NO & ", ")                                             'データNo
            mSelectSB.AppendLine(" " & PI_HenkData.KENSYU_MEI_SEQ & ", ")                                             '明細SEQ
            mSelectSB.AppendLine(" '" & Replace(PI_HenkData.D08_Syukka.KIKAKU, "'", "''") & "', ")                   '管理No
            ' 'E12' with a product class of 0 marks this incoming row; the out function writes
            ' 'E13' with the same 0.
            mSelectSB.AppendLine(" 'E12', ")                                                                          '伝票区分
            mSelectSB.AppendLine(" " & 0 & ", ")                                                                      '品種区分
            ' PI_Sur is stored as given: an incoming quantity of 4 is written as 4, and a negative
            ' argument would be written negative.
            mSelectSB.AppendLine(" " & PI_Sur & ", ")                                                                 '数量
            mSelectSB.AppendLine(" 0, ")                                                                              '未整備数量
            mSelectSB.AppendLine(" 0, ")                                                                              '整備数
            mSelectSB.AppendLine(" 0, ")                                                                              '車内整備1数量
            mSelectSB.AppendLine(" 0, ")                                                                              '車内整備2数量
            mSelectSB.AppendLine(" 0, ")                                                                              '車内整備3数量
            mSelectSB.AppendLine(" 0, ")                                                                              '税抜単価
            mSelectSB.AppendLine(" 'D57', ")                                                                          'プログラムID
            mSelectSB.AppendLine(" '" & Replace(gstrTanmatuName, "'", "''") & "', ")                                 '端末名
            mSelectSB.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                                       '登録日付
            mSelectSB.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                                       '更新日付
            mSelectSB.AppendLine(" '" & Replace(gstrInpMan, "'", "''") & "' ")                                       '入力者
            mSelectSB.AppendLine(") ")

            rtn = m_Com01.RunSql(mSelectSB.ToString, 0)

            ' Messages here name the book-stock in ledger and the acceptance number and sequence
            ' from the return record.
            If rtn = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbNewLine &
                            "(倉庫商品累計(帳簿在庫入庫)　検収データNo[" & PI_HenkData.KENSYU_DATA_NO & "]　検収明細SEQ[" & PI_HenkData.KENSYU_MEI_SEQ & "])"
                Exit Try
            ElseIf rtn = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbNewLine &
                            "(倉庫商品累計(帳簿在庫入庫)　検収データNo[" & PI_HenkData.KENSYU_DATA_NO & "]　検収明細SEQ[" & PI_HenkData.KENSYU_MEI_SEQ & "])"
                Exit Try
            ElseIf Not (rtn = Com01Def.Com01Err.Ok) Then
                PO_ErrMsg = "倉庫商品累計の追加に失敗しました。" & vbNewLine &
                            "(倉庫商品累計(帳簿在庫入庫)　検収データNo[" & PI_HenkData.KENSYU_DATA_NO & "]　検収明細SEQ[" & PI_HenkData.KENSYU_MEI_SEQ & "])"
                Exit Try
            End If

            ' Reached only when RunSql returned Ok.
            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod.ReflectedType.ToString & vbCrLf &
                        sf.GetMethod.Name
        End Try

        ' 0 after a successful insert, -255 otherwise.
        Return intRtn

    End Function

    ''' <summary>
    ''' 倉庫商品累計(帳簿在庫出庫)
    ''' </summary>
    ''' <param name="PI_HenkData">返却ヘッド</param>
    ''' <param name="PI_Sur">数量</param>
    ''' <param name="PI_MntYmd">更新年月日</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    Public Function Insert_R31_SOUKO_HIN_Kensyu_CyoboSyukko(ByVal PI_HenkData As CLS_D13_Henk.gtypHenkyak,
                                              ByVal PI_Sur As Decimal,
                                              ByVal PI_MntYmd As String,
                                              ByRef PO_ErrMsg As String) As Integer

        ' Mirrors the book-stock in function with three differences: warehouse from D08_Syukka,
        ' slip class 'E13', and a negated quantity.
        Dim intRtn = -255
        Dim mSelectSB As New StringBuilder()
        Dim rtn As Com01Def.Com01Err
        Try

            PO_ErrMsg = ""
            'SQL作成
            mSelectSB.Length = 0
            mSelectSB.AppendLine("INSERT INTO R31_SOUKO_HIN (")
            mSelectSB.AppendLine(" KAISYA_CD, ")
            mSelectSB.AppendLine(" SOUKO_CD, ")
            mSelectSB.AppendLine(" HIN_CD, ")
            mSelectSB.AppendLine(" DEN_YMD, ")
            mSelectSB.AppendLine(" INOUT_YMD, ")
            mSelectSB.AppendLine(" DEN_BNR_CD, ")
            mSelectSB.AppendLine(" DATA_NO, ")
            mSelectSB.AppendLine(" MEI_SEQ, ")
            mSelectSB.AppendLine(" KANRI_NO, ")
            mSelectSB.AppendLine(" DENKU_CD, ")
            mSelectSB.AppendLine(" HIN_SYU_BNR, ")
            mSelectSB.AppendLine(" SUR, ")
            mSelectSB.AppendLine(" MI_SEIBI_SUR, ")
            mSelectSB.AppendLine(" SEIBI_SUR, ")
            mSelectSB.AppendLine(" SYANAI_SEIBI_1_SUR, ")
            mSelectSB.AppendLine(" SYANAI_SEIBI_2_SUR, ")
            mSelectSB.AppendLine(" SYANAI_SEIBI_3_SUR, ")
            mSelectSB.AppendLine(" ZEIOFF, ")
            mSelectSB.AppendLine(" MNT_PG_ID, ")
            mSelectSB.AppendLine(" MNT_PC_NM, ")
            mSelectSB.AppendLine(" TRK_YMD, ")
            mSelectSB.AppendLine(" MNT_YMD, ")
            mSelectSB.AppendLine(" INPMAN ")
            mSelectSB.AppendLine(") VALUES (")
            mSelectSB.AppendLine(" '" & Replace(gstrKaiCd, "'", "''") & "', ")                                       '会社コード
            ' Here the warehouse is the one on D08_Syukka, not the return record's SOUKO_CD used
            ' by the in function, so when the two codes differ the in row and the out row land on
            ' different warehouses.
            mSelectSB.AppendLine(" '" & Replace(PI_HenkData.D08_Syukka.SOUKO_CD, "'", "''") & "', ")                 '倉庫コード
            mSelectSB.AppendLine(" '" & Replace(PI_HenkData.D08_Syukka.HIN_CD, "'", "''") & "', ")                   '品コード
            mSelectSB.AppendLine(" '" & Replace(PI_HenkData.HENK_YMD, "'", "''") & "', ")                            '伝票日付
            mSelectSB.AppendLine(" '" & Replace(PI_HenkData.HENK_YMD, "'", "''") & "', ")                            '入出庫日付
            mSelectSB.AppendLine(" 'E', ")                                                                            '伝票枝番
            mSelectSB.AppendLine(" " & PI_HenkData.KENSYU_DATA_NO & ", ")                                             'データNo
            mSelectSB.AppendLine(" " & PI_HenkData.KENSYU_MEI_SEQ & ", ")                                             '明細SEQ
            mSelectSB.AppendLine(" '" & Replace(PI_HenkData.D08_Syukka.KIKAKU, "'", "''") & "', ")                   '管理No
            mSelectSB.AppendLine(" 'E13', ")                                                                          '伝票区分
            mSelectSB.AppendLine(" " & 0 & ", ")                                                                      '品種区分
            ' The quantity is negated: PI_Sur of 4 is written as -4, the mirror of the in row for
            ' the same quantity. Multiplication binds tighter than &, so the product is formed
            ' before concatenation.
            mSelectSB.AppendLine(" " & PI_Sur * -1 & ", ")                                                            '数量
            mSelectSB.AppendLine(" 0, ")                                                                              '未整備数量
            mSelectSB.AppendLine(" 0, ")                                                                              '整備数
            mSelectSB.AppendLine(" 0, ")                                                                              '車内整備1数量
            mSelectSB.AppendLine(" 0, ")                                                                              '車内整備2数量
            mSelectSB.AppendLine(" 0, ")                                                                              '車内整備3数量
            mSelectSB.AppendLine(" 0, ")                                                                              '税抜単価
            mSelectSB.AppendLine(" 'D57', ")                                                                          'プログラムID
            mSelectSB.AppendLine(" '" & Replace(gstrTanmatuName, "'", "''") & "', ")                                 '端末名
            mSelectSB.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                                       '登録日付
            mSelectSB.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")                                       '更新日付
            mSelectSB.AppendLine(" '" & Replace(gstrInpMan, "'", "''") & "' ")                                       '入力者
            mSelectSB.AppendLine(") ")

            rtn = m_Com01.RunSql(mSelectSB.ToString, 0)

            ' Same three-way result check as the other functions, with messages labelled for the
            ' book-stock out ledger.
            If rtn = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbNewLine &
                            "(倉庫商品累計(帳簿在庫出庫)　検収データNo[" & PI_HenkData.KENSYU_DATA_NO & "]　検収明細SEQ[" & PI_HenkData.KENSYU_MEI_SEQ & "])"
                Exit Try
            ElseIf rtn = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbNewLine &
                            "(倉庫商品累計(帳簿在庫出庫)　検収データNo[" & PI_HenkData.KENSYU_DATA_NO & "]　検収明細SEQ[" & PI_HenkData.KENSYU_MEI_SEQ & "])"
                Exit Try
            ElseIf Not (rtn = Com01Def.Com01Err.Ok) Then
                PO_ErrMsg = "倉庫商品累計の追加に失敗しました。" & vbNewLine &
                            "(倉庫商品累計(帳簿在庫出庫)　検収データNo[" & PI_HenkData.KENSYU_DATA_NO & "]　検収明細SEQ[" & PI_HenkData.KENSYU_MEI_SEQ & "])"
                Exit Try
            End If

            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod.ReflectedType.ToString & vbCrLf &
                        sf.GetMethod.Name
        End Try

        ' 0 after a successful insert, -255 otherwise.
        Return intRtn

    End Function

    ''' <summary>
    ''' 倉庫商品累計(検収未確定-整備分)
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">画面項目：データNo</param>
    ''' <param name="PI_MntYmd">更新年月日</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    Public Function Insert_R31_SOUKO_HIN_Kensyu_Mikakutei(ByVal PI_KaisyaCd As String,
                                                ByVal PI_DataNo As Integer,
                                                ByVal PI_MntYmd As String,
                                                ByRef PO_ErrMsg As String) As Integer

        ' Failure code -255 by default as in the other functions; success needs RunSql to report
        ' Ok.
        Dim intRtn = -255
        Dim mSelectSB As New StringBuilder()
        Dim rtn As Com01Def.Com01Err
        Try

            PO_ErrMsg = ""
            'SQL作成
            mSelectSB.Length = 0
            ' Unlike the single-row functions, this INSERT takes its rows from a SELECT, so one
            ' statement can write zero, one or many rows for one acceptance number.
            mSelectSB.AppendLine("INSERT INTO R31_SOUKO_HIN (")
            mSelectSB.AppendLine(" KAISYA_CD, ")
            mSelectSB.AppendLine(" SOUKO_CD, ")
            mSelectSB.AppendLine(" HIN_CD, ")
            mSelectSB.AppendLine(" DEN_YMD, ")
            mSelectSB.AppendLine(" INOUT_YMD, ")
            mSelectSB.AppendLine(" DEN_BNR_CD, ")
            mSelectSB.AppendLine(" DATA_NO, ")
            mSelectSB.AppendLine(" MEI_SEQ, ")
            mSelectSB.AppendLine(" KANRI_NO, ")
            mSelectSB.AppendLine(" DENKU_CD, ")
            mSelectSB.AppendLine(" HIN_SYU_BNR, ")
            mSelectSB.AppendLine(" SUR, ")
            mSelectSB.AppendLine(" MI_SEIBI_SUR, ")
            mSelectSB.AppendLine(" SEIBI_SUR, ")
            mSelectSB.AppendLine(" SYANAI_SEIBI_1_SUR, ")
            mSelectSB.AppendLine(" SYANAI_SEIBI_2_SUR, ")
            mSelectSB.AppendLine(" SYANAI_SEIBI_3_SUR, ")
            mSelectSB.AppendLine(" ZEIOFF, ")
            mSelectSB.AppendLine(" MNT_PG_ID, ")
            mSelectSB.AppendLine(" MNT_PC_NM, ")
            mSelectSB.AppendLine(" TRK_YMD, ")
            mSelectSB.AppendLine(" MNT_YMD, ")
            mSelectSB.AppendLine(" INPMAN ")
            ' There is no VALUES list: the SELECT below must yield 23 expressions in the same
            ' order as the column list, because INSERT ... SELECT maps by position and the aliases
            ' on the select expressions do not choose the target column.
            mSelectSB.AppendLine(") ")
            mSelectSB.AppendLine("SELECT ")
            ' The WHERE clause pins D53.KAISYA_CD to PI_KaisyaCd, so rows carry that company,
            ' and the D54 and M52 joins filter on it too.
            mSelectSB.AppendLine(" D53.KAISYA_CD, ")
            mSelectSB.AppendLine(" D53.SOUKO_CD, ")
            ' Item code, detail sequence, KIKAKU and quantity come from each D54 detail row;
            ' company, warehouse, date and data number come from the D53 header.
            mSelectSB.AppendLine(" D54.HIN_CD, ")
            ' The header's HENK_YMD fills both date columns.
            mSelectSB.AppendLine(" D53.HENK_YMD, ")
            mSelectSB.AppendLine(" D53.HENK_YMD, ")
            mSelectSB.AppendLine(" 'E' AS DEN_BNR_CD, ")
            mSelectSB.AppendLine(" D53.KENSYU_DATA_NO, ")
            mSelectSB.AppendLine(" D54.KENSYU_MEI_SEQ, ")
            mSelectSB.AppendLine(" D54.KIKAKU, ")
            ' 'E11' and product class 91 are written on every row produced by this statement.
            mSelectSB.AppendLine(" 'E11' AS DENKU_CD, ")
            mSelectSB.AppendLine(" " & 91 & " AS HIN_SYU_BNR, ")
            ' Each detail's quantity is written twice: SUR gets it negated and MI_SEIBI_SUR gets
            ' it as is, so a detail with SUR 5 yields SUR -5 and MI_SEIBI_SUR 5.
            mSelectSB.AppendLine(" ((D54.SUR) * -1) AS SUR, ")
            mSelectSB.AppendLine(" D54.SUR AS MI_SEIBI_SUR, ")
            ' By position this literal 0 fills SEIBI_SUR, whatever its alias says; the three zeros
            ' after it fill the three SYANAI_SEIBI quantities.
            mSelectSB.AppendLine(" 0 AS SumSeibiSur, ")
            mSelectSB.AppendLine(" 0, ")
            mSelectSB.AppendLine(" 0, ")
            mSelectSB.AppendLine(" 0, ")
            mSelectSB.AppendLine(" 0 AS ZEIOFF, ")
            ' Program id, terminal name, both dates and the input user are the same constants on
            ' every inserted row.
            mSelectSB.AppendLine(" 'D57', ")
            mSelectSB.AppendLine(" '" & Replace(gstrTanmatuName, "'", "''") & "', ")
            mSelectSB.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS TRK_YMD, ")
            mSelectSB.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS MNT_YMD, ")
            mSelectSB.AppendLine(" '" & Replace(gstrInpMan, "'", "''") & "' AS INPMAN ")
            mSelectSB.AppendLine("FROM ")
            ' Headers are joined to their details on data number, with the detail side also
            ' limited to PI_KaisyaCd inside the join condition.
            mSelectSB.AppendLine(" D53_KENSYU_HD AS D53 ")
            mSelectSB.AppendLine(" INNER JOIN D54_KENSYU_BD AS D54 ON ")
            mSelectSB.AppendLine("  (D54.KENSYU_DATA_NO = D53.KENSYU_DATA_NO AND ")
            mSelectSB.AppendLine("   D54.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "') ")
            ' KBS sums SUR from D54_KENSYU_BD_SEIBI per data number and detail sequence for the
            ' same company; being grouped on those two columns it gives at most one row per
            ' detail, so this LEFT JOIN neither adds nor removes detail rows.
            mSelectSB.AppendLine(" LEFT JOIN ( ")
            mSelectSB.AppendLine("  SELECT ")
            mSelectSB.AppendLine("   KENSYU_DATA_NO, ")
            mSelectSB.AppendLine("   KENSYU_MEI_SEQ, ")
            mSelectSB.AppendLine("   SUM(SUR) AS SumSeibiSur ")
            mSelectSB.AppendLine("  FROM ")
            mSelectSB.AppendLine("   D54_KENSYU_BD_SEIBI ")
            mSelectSB.AppendLine("  WHERE ")
            mSelectSB.AppendLine("   KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            mSelectSB.AppendLine("  GROUP BY ")
            mSelectSB.AppendLine("   KENSYU_DATA_NO,KENSYU_MEI_SEQ ")
            mSelectSB.AppendLine("  ) AS KBS ON ")
            mSelectSB.AppendLine("  KBS.KENSYU_DATA_NO = D54.KENSYU_DATA_NO AND ")
            mSelectSB.AppendLine("  KBS.KENSYU_MEI_SEQ = D54.KENSYU_MEI_SEQ ")
            ' The inner join on M52_HIN drops any detail whose item has no M52_HIN row for the
            ' company, before the WHERE filter applies.
            mSelectSB.AppendLine(" INNER JOIN M52_HIN AS M52 ON ")
            mSelectSB.AppendLine("  (D54.HIN_CD = M52.HIN_CD AND ")
            mSelectSB.AppendLine("   M52.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "') ")
            mSelectSB.AppendLine("WHERE ")
            ' PI_DataNo is an Integer, so it is appended without quotes.
            mSelectSB.AppendLine(" D53.KENSYU_DATA_NO = " & PI_DataNo & " AND ")
            ' Only items with ZAIKO_YOUHI = 1 are copied; details for other items produce no
            ' ledger row.
            mSelectSB.AppendLine(" M52.ZAIKO_YOUHI = " & 1 & " AND ")
            mSelectSB.AppendLine(" D53.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            ' All qualifying details of the acceptance number are inserted by this one statement.
            rtn = m_Com01.RunSql(mSelectSB.ToString, 0)

            ' The messages carry only the data number, since the statement covers every detail of
            ' it and no single sequence is known here.
            If rtn = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbNewLine &
                            "(倉庫商品累計(整備分)　検収データNo[" & PI_DataNo & "])"
                Exit Try
            ElseIf rtn = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbNewLine &
                            "(倉庫商品累計(整備分)　検収データNo[" & PI_DataNo & "])"
                Exit Try
            ElseIf Not (rtn = Com01Def.Com01Err.Ok) Then
                PO_ErrMsg = "倉庫商品累計の追加に失敗しました。" & vbNewLine &
                            "(倉庫商品累計(整備分)　検収データNo[" & PI_DataNo & "])"
                Exit Try
            End If

            ' Reached only when RunSql returned Ok.
            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod.ReflectedType.ToString & vbCrLf &
                        sf.GetMethod.Name
        End Try

        ' 0 after a successful insert, -255 otherwise.
        Return intRtn

    End Function

End Class
