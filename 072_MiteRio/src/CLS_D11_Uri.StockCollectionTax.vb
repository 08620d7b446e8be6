' Maintains rental stock ledger rows, collection-schedule rows and a customer-master flag, and
' recalculates the tax on a sales slip held in memory. Each database method builds one SQL
' statement as text, runs it through m_Com01.RunSql, and turns the Com01Err result into a Japanese
' message in PO_ErrMsg. Each returns 0 only after RunSql reports Ok; in every other case,
' including a caught exception, it returns -255. Reset_UridenZei first calls CalcUriZei to get the
' slip tax, the total of the line taxes and their difference. It then adds that difference to one
' taxed line and writes the slip tax onto the tax-summary line.
Option Strict On
Option Explicit On

Partial Public Class CLS_D11_Uri

#Region "出荷データ（倉庫商品累計(レンタル分)）"

    ''' <summary>
    ''' 出荷データを倉庫商品累計(レンタル分)に更新
    ''' </summary>
    Public Function Insert_R31_SOUKO_HIN_Syukka(ByVal PI_KaisyaCd As String, ByVal PI_SyukkaDataNo As Integer, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        ' ret stays -255 until RunSql reports Ok, so every early Return and the exception path
        ' hand back -255 with PO_ErrMsg set.
        Dim ret As Integer = -255
        Dim dbError As Com01Def.Com01Err
        Dim SqlSb As New Text.StringBuilder()
        Try
            PO_ErrMsg = ""

            SqlSb.Length = 0
            ' A single INSERT ... SELECT copies every qualifying line of one shipment from
            ' D08_SYUKKA into R31_SOUKO_HIN, so there is no loop over rows in VB.
            SqlSb.AppendLine("INSERT INTO R31_SOUKO_HIN (")
            SqlSb.AppendLine(" KAISYA_CD, ")
            SqlSb.AppendLine(" SOUKO_CD, ")
            SqlSb.AppendLine(" HIN_CD, ")
            SqlSb.AppendLine(" DEN_YMD, ")
            SqlSb.AppendLine(" INOUT_YMD, ")
            SqlSb.AppendLine(" DEN_BNR_CD, ")
            SqlSb.AppendLine(" DATA_NO, ")
            SqlSb.AppendLine(" MEI_SEQ, ")
            SqlSb.AppendLine(" KANRI_NO, ")
            SqlSb.AppendLine(" DENKU_CD, ")
            SqlSb.AppendLine(" HIN_SYU_BNR, ")
            SqlSb.AppendLine(" SUR, ")
            SqlSb.AppendLine(" ZEIOFF, ")
            SqlSb.AppendLine(" SYUKKA_DATA_NO, ")
            SqlSb.AppendLine(" MNT_PG_ID, ")
            SqlSb.AppendLine(" MNT_PC_NM, ")
            SqlSb.AppendLine(" TRK_YMD, ")
            SqlSb.AppendLine(" MNT_YMD, ")
            SqlSb.AppendLine(" INPMAN ")
            SqlSb.AppendLine(") ")
            SqlSb.AppendLine("SELECT ")
            SqlSb.AppendLine(" D08.KAISYA_CD, ")
            SqlSb.AppendLine(" D08.SOUKO_CD, ")
            SqlSb.AppendLine(" D08.HIN_CD, ")
            SqlSb.AppendLine(" D08.START_YMD AS DEN_YMD, ")
            SqlSb.AppendLine(" D08.HAIT_YMD AS INOUT_YMD, ")
            ' DEN_BNR_CD is the first character of the slip type code, for example 'B10' gives
            ' 'B'.
            SqlSb.AppendLine(" LEFT(D08.DENKU_CD, 1) AS DEN_BNR_CD, ")
            SqlSb.AppendLine(" D08.SYUKKA_DATA_NO AS DATA_NO, ")
            SqlSb.AppendLine(" D08.JMEI_SEQ AS MEI_SEQ, ")
            SqlSb.AppendLine(" D08.KIKAKU AS KANRI_NO, ")
            SqlSb.AppendLine(" D08.DENKU_CD, ")
            ' Because M62 is LEFT JOINed, lines whose item type has no M62 row are still inserted,
            ' with HIN_SYU_BNR set to 0.
            SqlSb.AppendLine(" ISNULL(M62.HIN_SYU_BNR, 0) AS HIN_SYU_BNR, ")
            ' The stored quantity is signed by the two factors from C06_DENKU. For example,
            ' SYUKKA_SUR 3 with SUR_FUGO -1 and ZAIK_FUGO 1 stores -3.
            SqlSb.AppendLine(" (D08.SYUKKA_SUR * C06.SUR_FUGO * C06.ZAIK_FUGO) AS SUR, ")
            SqlSb.AppendLine(" 0 AS ZEIOFF, ")
            SqlSb.AppendLine(" D08.SYUKKA_DATA_NO AS SYUKKA_DATA_NO, ")
            ' These three literals fill MNT_PG_ID, MNT_PC_NM and TRK_YMD by position in the column
            ' list. Each embedded value has its single quotes doubled so it stays inside the SQL
            ' string literal.
            SqlSb.AppendLine(" 'D57', ")
            SqlSb.AppendLine(" '" & Replace(FK01.gstrTanmatuName, "'", "''") & "', ")
            ' PI_MntYmd is written both as the registration date and as the maintenance date.
            SqlSb.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS TRK_YMD, ")
            SqlSb.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS MNT_YMD, ")
            SqlSb.AppendLine(" '" & Replace(FK01.gstrInpMan, "'", "''") & "' AS INPMAN ")
            SqlSb.AppendLine("FROM ")
            SqlSb.AppendLine(" D08_SYUKKA AS D08 ")
            SqlSb.AppendLine(" INNER JOIN C06_DENKU AS C06 ON ")
            SqlSb.AppendLine("  (D08.DENKU_CD = C06.DENKU_CD AND ")
            SqlSb.AppendLine("   C06.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "') ")
            SqlSb.AppendLine(" INNER JOIN M52_HIN AS M52 ON ")
            SqlSb.AppendLine("  (D08.HIN_CD = M52.HIN_CD AND ")
            SqlSb.AppendLine("   M52.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "') ")
            SqlSb.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
            SqlSb.AppendLine("  (D08.HIN_SYU_CD = M62.HIN_SYU_CD AND ")
            SqlSb.AppendLine("   M62.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "') ")
            SqlSb.AppendLine("WHERE ")
            SqlSb.AppendLine(" D08.SYUKKA_DATA_NO = " & PI_SyukkaDataNo & " AND ")
            ' RTRIM makes codes that are only spaces count as blank, so such lines are skipped.
            SqlSb.AppendLine(" RTRIM(D08.SOUKO_CD) <> '' AND ")
            SqlSb.AppendLine(" RTRIM(D08.HIN_CD) <> '' AND ")
            ' Slip types with a zero sign factor are excluded, so no zero-quantity rows are
            ' written.
            SqlSb.AppendLine(" C06.SUR_FUGO <> 0 AND ")
            SqlSb.AppendLine(" C06.ZAIK_FUGO <> 0 AND ")
            ' Only items flagged ZAIKO_YOUHI = 1 in M52_HIN reach the ledger; the INNER JOIN also
            ' drops lines whose item code has no M52 row.
            SqlSb.AppendLine(" M52.ZAIKO_YOUHI = 1 AND ")
            SqlSb.AppendLine(" D08.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            dbError = Me.m_Com01.RunSql(SqlSb.ToString, 0)
            Select Case dbError
                ' A duplicate key here means ledger rows already exist for this shipment number.
                ' Delete_R31_SOUKO_HIN_Syukka removes rows with this DATA_NO, but only those whose
                ' DENKU_CD is 'B10'.
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf _
                              & "(倉庫商品累計(レンタル分)　" _
                              & "出荷データNo[" & PI_SyukkaDataNo & "])"
                    Return ret

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf _
                              & "(倉庫商品累計(レンタル分)　" _
                              & "出荷データNo[" & PI_SyukkaDataNo & "])"
                    Return ret

                Case Com01Def.Com01Err.Ok
                    '正常終了
                Case Else
                    PO_ErrMsg = "倉庫商品累計の追加に失敗しました。" & vbCrLf _
                              & "(倉庫商品累計(レンタル分)　" _
                              & "出荷データNo[" & PI_SyukkaDataNo & "])"
                    Return ret
            End Select
            ret = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message ends with this
            ' class and method name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf _
                        & sf.GetMethod().Name
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Removes ledger rows of one slip number whose DEN_BNR_CD is '5'; the messages label these as
    ''' the sales portion. A delete cannot hit a key error, so only lock and other failures are
    ''' mapped.
    ''' </summary>
    Public Function Delete_R31_SOUKO_HIN_UriStart(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim ret As Integer = -255
        Dim dbError As Com01Def.Com01Err
        Dim SqlSb As New Text.StringBuilder()
        Try
            PO_ErrMsg = ""

            SqlSb.Length = 0
            SqlSb.AppendLine("DELETE FROM R31_SOUKO_HIN ")
            SqlSb.AppendLine("WHERE ")
            ' DEN_BNR_CD is matched as a one-character string, the same form the insert above
            ' derives with LEFT(DENKU_CD, 1).
            SqlSb.AppendLine(" DEN_BNR_CD = '5' AND ")
            SqlSb.AppendLine(" DATA_NO = " & PI_DataNo & " AND ")
            SqlSb.AppendLine(" KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            dbError = Me.m_Com01.RunSql(SqlSb.ToString, 0)
            Select Case dbError
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(倉庫商品累計(販売分)　" _
                                & "売上データNo[" & PI_DataNo & "])"
                    Return ret

                Case Com01Def.Com01Err.Ok

                Case Else
                    PO_ErrMsg = "倉庫商品累計の更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(倉庫商品累計(販売分)　" _
                                & "売上データNo[" & PI_DataNo & "])"
                    Return ret
            End Select
            ret = 0

        Catch ex As Exception
            ' As in the other catch blocks, only the message is kept, and ret remains -255.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf _
                        & sf.GetMethod().Name
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Removes the rental ledger rows of one shipment. DATA_NO is compared with the shipment number
    ''' because the insert above stores SYUKKA_DATA_NO in DATA_NO.
    ''' </summary>
    Public Function Delete_R31_SOUKO_HIN_Syukka(ByVal PI_KaisyaCd As String, ByVal PI_SyukkaDataNo As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim ret As Integer = -255
        Dim dbError As Com01Def.Com01Err
        Dim SqlSb As New Text.StringBuilder()
        Try
            PO_ErrMsg = ""

            SqlSb.Length = 0
            SqlSb.AppendLine("DELETE FROM R31_SOUKO_HIN ")
            SqlSb.AppendLine("WHERE ")
            SqlSb.AppendLine(" DATA_NO = " & PI_SyukkaDataNo & " AND ")
            'レンタルのデータを処理する
            SqlSb.AppendLine(" DENKU_CD = 'B10' AND ")
            SqlSb.AppendLine(" KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            dbError = Me.m_Com01.RunSql(SqlSb.ToString, 0)
            Select Case dbError
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(倉庫商品累計(レンタル分)　" _
                                & "出荷データNo[" & PI_SyukkaDataNo & "])"
                    Return ret

                Case Com01Def.Com01Err.Ok

                Case Else
                    PO_ErrMsg = "倉庫商品累計の更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(倉庫商品累計(レンタル分)　" _
                                & "出荷データNo[" & PI_SyukkaDataNo & "])"
                    Return ret
            End Select
            ret = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf _
                        & sf.GetMethod().Name
        End Try

        Return ret
    End Function

#End Region

#Region "R13_KAISYU_YOTEI"
    ''' <summary>
    ''' Inserts one collection-schedule row built from PI_Struct. Text fields are quoted and numbers
    ''' are concatenated bare, so DATA_NO, KAISYU_SYU_FL, KAISYU_KIN and SEIQ_ZAN must render as SQL
    ''' numeric literals.
    ''' </summary>
    Private Function Insert_R13_KAISYU_YOTEI(ByRef PI_Struct As typKaisyuYotei, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        Dim ret As Integer = -255
        Dim dbError As Com01Def.Com01Err
        Dim SqlSb As New Text.StringBuilder()

        Try
            PO_ErrMsg = ""

            SqlSb.Length = 0
            SqlSb.AppendLine("INSERT INTO R13_KAISYU_YOTEI (")
            SqlSb.AppendLine(" KAISYA_CD, ")
            SqlSb.AppendLine(" SEQSK_CD, ")
            SqlSb.AppendLine(" DATA_NO, ")
            SqlSb.AppendLine(" SIME_YMD, ")
            SqlSb.AppendLine(" KAISYU_YMD, ")
            SqlSb.AppendLine(" KAISYU_SYU_FL, ")
            SqlSb.AppendLine(" KAISYU_KIN, ")
            SqlSb.AppendLine(" SEIQ_ZAN, ")
            SqlSb.AppendLine(" MNT_PG_ID, ")
            SqlSb.AppendLine(" MNT_PC_NM, ")
            SqlSb.AppendLine(" TRK_YMD, ")
            SqlSb.AppendLine(" MNT_YMD, ")
            SqlSb.AppendLine(" INPMAN ")
            SqlSb.AppendLine(") VALUES (")
            SqlSb.AppendLine(" '" & Replace(PI_Struct.KAISYA_CD, "'", "''") & "', ")
            SqlSb.AppendLine(" '" & Replace(PI_Struct.SEQSK_CD, "'", "''") & "', ")
            ' Numeric values go in via VB's default string conversion with no quotes around them.
            SqlSb.AppendLine(" " & PI_Struct.DATA_NO & ", ")
            SqlSb.AppendLine(" '" & Replace(PI_Struct.SIME_YMD, "'", "''") & "', ")
            SqlSb.AppendLine(" '" & Replace(PI_Struct.KAISYU_YMD, "'", "''") & "', ")
            SqlSb.AppendLine(" " & PI_Struct.KAISYU_SYU_FL & ", ")
            SqlSb.AppendLine(" " & PI_Struct.KAISYU_KIN & ", ")
            SqlSb.AppendLine(" " & PI_Struct.SEIQ_ZAN & ", ")
            ' The program id 'D57' is fixed, as in the ledger insert above.
            SqlSb.AppendLine(" 'D57', ")
            SqlSb.AppendLine(" '" & Replace(FK01.gstrTanmatuName, "'", "''") & "', ")
            SqlSb.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            SqlSb.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            SqlSb.AppendLine(" '" & Replace(FK01.gstrInpMan, "'", "''") & "' ")
            SqlSb.AppendLine(")")

            dbError = Me.m_Com01.RunSql(SqlSb.ToString, 0)
            Select Case dbError
                ' The duplicate-key message lists billing code, sales number, closing date and
                ' collection date so the clashing row can be found.
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf _
                              & "(回収予定データ　" _
                              & "請求先コード[" & PI_Struct.SEQSK_CD & "]　" _
                              & "売上データNo[" & PI_Struct.DATA_NO & "]　" _
                              & "請求締日[" & PI_Struct.SIME_YMD & "]　" _
                              & "回収予定日[" & PI_Struct.KAISYU_YMD & "])"
                    Return ret

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf _
                              & "(回収予定データ　" _
                              & "請求先コード[" & PI_Struct.SEQSK_CD & "]　" _
                              & "売上データNo[" & PI_Struct.DATA_NO & "]　" _
                              & "請求締日[" & PI_Struct.SIME_YMD & "]　" _
                              & "回収予定日[" & PI_Struct.KAISYU_YMD & "])"
                    Return ret

                Case Com01Def.Com01Err.Ok
                    '正常終了
                Case Else
                    PO_ErrMsg = "回収予定データの追加に失敗しました。" & vbCrLf _
                                & "(回収予定データ　" _
                                & "請求先コード[" & PI_Struct.SEQSK_CD & "]　" _
                                & "売上データNo[" & PI_Struct.DATA_NO & "]　" _
                                & "請求締日[" & PI_Struct.SIME_YMD & "]　" _
                                & "回収予定日[" & PI_Struct.KAISYU_YMD & "])"
                    Return ret
            End Select
            ret = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf _
                        & sf.GetMethod().Name
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Deletes every collection-schedule row for one billing code on one closing date.
    ''' </summary>
    Public Function Delete_R13_KAISYU_YOTEI(ByVal PI_KaisyaCd As String, ByVal PI_SeqskCd As String, _
                                        ByVal PI_SimeYmd As String, ByRef PO_ErrMsg As String) As Integer
        Dim ret As Integer = -255
        Try
            PO_ErrMsg = ""
            Dim dbError As Com01Def.Com01Err
            Dim sql As String = ""
            sql += "DELETE FROM R13_KAISYU_YOTEI "
            sql += "WHERE "
            sql += " SEQSK_CD = '" & Replace(PI_SeqskCd, "'", "''") & "' AND "
            ' The closing date goes through Com06_DDto99 before the comparison, while the messages
            ' below show the value exactly as passed in.
            sql += " SIME_YMD = '" & Replace(Com06_DDto99(PI_SimeYmd), "'", "''") & "' AND "
            sql += " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            dbError = m_Com01.RunSql(sql, 0)
            Select Case dbError
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf _
                                & "(回収予定データ　" _
                                & "請求先コード[" & PI_SeqskCd & "]　" _
                                & "請求締日[" & PI_SimeYmd & "])"
                    Return ret

                Case Com01Def.Com01Err.Ok
                Case Else
                    PO_ErrMsg = "回収予定データの更新に失敗しました。" & vbCrLf _
                                & "(回収予定データ　" _
                                & "請求先コード[" & PI_SeqskCd & "]　" _
                                & "請求締日[" & PI_SimeYmd & "])"
                    Return ret
            End Select
            ret = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf _
                        & sf.GetMethod().Name
        End Try

        Return ret
    End Function
    ''' <summary>
    ''' Deletes by sales data number alone, across all billing codes and closing dates of the
    ''' company.
    ''' </summary>
    Public Function Delete_R13_KAISYU_YOTEI(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim ret As Integer = -255
        Try
            PO_ErrMsg = ""
            Dim dbError As Com01Def.Com01Err
            Dim sql As String = ""
            sql += "DELETE FROM R13_KAISYU_YOTEI "
            sql += "WHERE "
            sql += " DATA_NO = " & PI_DataNo & " AND "
            sql += " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            dbError = m_Com01.RunSql(sql, 0)
            Select Case dbError
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf _
                                & "(回収予定データ　" _
                                & "売上データNo[" & PI_DataNo & "])"
                    Return ret

                Case Com01Def.Com01Err.Ok
                Case Else
                    PO_ErrMsg = "回収予定データの更新に失敗しました。" & vbCrLf _
                                & "(回収予定データ　" _
                                & "売上データNo[" & PI_DataNo & "])"
                    Return ret
            End Select
            ret = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf _
                        & sf.GetMethod().Name
        End Try

        Return ret
    End Function
    '2014.09.02 追加 
    Public Function Delete_R13_KAISYU_YOTEI_SIMEHANI(ByVal PI_KaisyaCd As String, ByVal PI_SeqskCd As String, _
                                                     ByVal PI_SimeYmd As String, ByVal PI_PreSimeYmd As String, ByRef PO_ErrMsg As String) As Integer
        ' Deletes the rows for one billing code whose closing date lies after PI_PreSimeYmd and up
        ' to PI_SimeYmd.
        Dim ret As Integer = -255
        Try
            PO_ErrMsg = ""
            Dim dbError As Com01Def.Com01Err
            Dim sql As String = ""
            sql += "DELETE FROM R13_KAISYU_YOTEI "
            sql += "WHERE "
            sql += " SEQSK_CD = '" & Replace(PI_SeqskCd, "'", "''") & "' AND "
            ' The range is half-open, with the lower bound strict. A row on the previous closing
            ' date survives, while a row on the current closing date is deleted. Both bounds go
            ' through Com06_DDto99, and SIME_YMD is compared as a string.
            sql += " SIME_YMD > '" & Replace(Com06_DDto99(PI_PreSimeYmd), "'", "''") & "' AND "
            sql += " SIME_YMD <= '" & Replace(Com06_DDto99(PI_SimeYmd), "'", "''") & "' AND "
            sql += " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            dbError = m_Com01.RunSql(sql, 0)
            Select Case dbError
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf _
                                & "(回収予定データ　" _
                                & "請求先コード[" & PI_SeqskCd & "]　" _
                                & "請求締日[" & PI_SimeYmd & "])"
                    Return ret

                Case Com01Def.Com01Err.Ok
                Case Else
                    PO_ErrMsg = "回収予定データの更新に失敗しました。" & vbCrLf _
                                & "(回収予定データ　" _
                                & "請求先コード[" & PI_SeqskCd & "]　" _
                                & "請求締日[" & PI_SimeYmd & "])"
                    Return ret
            End Select
            ret = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf _
                        & sf.GetMethod().Name
        End Try

        Return ret
    End Function

#End Region

#Region "更新データ確定"

    ''' <summary>
    ''' Sets SIME_GO_HENKO_FL to 1 on the customer master rows of one billing code whose
    ''' SEIQ_SIM_YMD equals PI_SimeYmd.
    ''' </summary>
    Public Function Update_M32_TOKSK_SimegoOnly(ByVal PI_KaisyaCd As String, _
                                                ByVal PI_SeqskCd As String, ByVal PI_SimeYmd As String, _
                                                ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        Dim ret As Integer = -255
        Try
            PO_ErrMsg = ""
            Dim dbError As Com01Def.Com01Err
            Dim sql As String = ""
            sql += "UPDATE M32_TOKSK SET "
            sql += " SIME_GO_HENKO_FL = 1 "
            sql += "WHERE "
            sql += " SEQSK_CD = '" & Replace(PI_SeqskCd, "'", "''") & "' AND "
            ' Unlike the R13 deletes, the date is compared as passed, without Com06_DDto99.
            sql += " SEIQ_SIM_YMD = '" & Replace(PI_SimeYmd, "'", "''") & "' AND "
            sql += " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            dbError = m_Com01.RunSql(sql, 0)
            Select Case dbError
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf _
                                & "(得意先マスタ　" _
                                & "請求先コード[" & PI_SeqskCd & "])"
                    Return ret

                Case Com01Def.Com01Err.Ok
                Case Else
                    PO_ErrMsg = "得意先マスタの更新に失敗しました。" & vbCrLf _
                                & "(得意先マスタ　" _
                                & "請求先コード[" & PI_SeqskCd & "])"
                    Return ret
            End Select
            ret = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf _
                        & sf.GetMethod().Name
        End Try

        Return ret
    End Function

#End Region

#Region "    売上データの税を初期化"

    ''' <summary>
    ''' 売上データの税を初期化する。
    ''' </summary>
    ''' <param name="PI_UriHd">[in/out]売上データの行データ</param>
    ''' <param name="PO_ErrMsg">[ou]エラーメッセージ </param>
    ''' <returns>終了コード(0:正常終了,0以外:異常終了)</returns>
    Public Function Reset_UridenZei(ByRef PI_UriHd As gtypUriHd, ByRef PO_ErrMsg As String) As Integer
        Dim I As Integer
        Dim ret As Integer = -255
        ' CalcUriZei fills these by position: uzeiDen gets the rounded slip tax, uzeiTax the total
        ' of the line taxes, and uzeiHasu their difference.
        Dim uzeiTax As Decimal = Decimal.Zero
        Dim uzeiDen As Decimal = Decimal.Zero
        Dim uzeiHasu As Decimal = Decimal.Zero

        Try

            'エラーメッセージクリア
            PO_ErrMsg = ""

            ' 税計算
            If CalcUriZei(PI_UriHd, uzeiDen, uzeiTax, uzeiHasu, PO_ErrMsg) < 0 Then
                ' The GoTo skips straight to the label, so ret stays -255 and the message set by
                ' CalcUriZei is returned.
                GoTo Exit_Reset_UridenZei
            End If

            '端数税を最初に発見した行に加算
            If uzeiHasu = Decimal.Zero = False Then
                ' The difference goes to the first line with a nonzero tax rate. This loop, unlike
                ' those in CalcUriZei, does not skip the tax-summary line.
                For I = 0 To PI_UriHd.Bd.Count - 1
                    If PI_UriHd.Bd.Item(I).ZEIRIT <> 0 Then
                        Dim uriBd As gtypUriBd = PI_UriHd.Bd.Item(I)
                        With uriBd
                            ' CalcUriZei gives a nonzero difference only in these two modes, so
                            ' whenever this point is reached the tax is added.
                            Select Case PI_UriHd.TAX_PROC_FL
                                Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                                    .ZEI += uzeiHasu
                            End Select

                            ' Skip is raised to Upd so the changed line gets saved; any other
                            ' instruction, such as an insert, is left as it is.
                            If .KousinSiji = enmKouSiji.Skip Then
                                .KousinSiji = enmKouSiji.Upd
                            End If
                        End With
                        ' The line is edited in the local uriBd and put back at the same index, so
                        ' the list keeps its order and holds the edited values.
                        PI_UriHd.Bd.RemoveAt(I)
                        PI_UriHd.Bd.Insert(I, uriBd)
                        Exit For
                    End If
                Next
            End If

            '一括税フラグがたっていたら再表示
            Select Case PI_UriHd.TAX_PROC_FL
                Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                    ' The search runs from the end and stops at the first line whose LINE_NO is
                    ' gunyTAX_LAST_LINE_NO.
                    For I = (PI_UriHd.Bd.Count - 1) To 0 Step -1
                        If PI_UriHd.Bd.Item(I).LINE_NO = FK01.gunyTAX_LAST_LINE_NO Then
                            Dim taxBd As gtypUriBd = PI_UriHd.Bd.Item(I)
                            With taxBd
                                ' The summary line shows the rounded slip tax, not the line total.
                                .IKKATUZEI = uzeiDen
                                If .KousinSiji = enmKouSiji.Skip Then
                                    .KousinSiji = enmKouSiji.Upd
                                End If
                            End With
                            PI_UriHd.Bd.RemoveAt(I)
                            PI_UriHd.Bd.Insert(I, taxBd)
                            Exit For
                        End If
                    Next

                ' In other tax modes the lines and the summary line are left as they are.
                Case Else

            End Select

            ret = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf _
                        & sf.GetMethod().Name
        End Try

' Reached after success, after a failed CalcUriZei and after a caught exception, so the function
' always returns ret from here.
Exit_Reset_UridenZei:

        Reset_UridenZei = ret

    End Function

    ''' <summary>
    ''' 売上データでの税金を計算する
    ''' </summary>
    ''' <param name="PI_UriHd">[in]売上データの行データ</param>
    ''' <param name="PO_DenpyoZei">[out]売上全体で発生する税金</param>
    ''' <param name="PO_LineZeiTotal">[out]行単位で発生する税金の計</param>
    ''' <param name="PO_HasuuZei">[ou]端数税金</param>
    ''' <param name="PO_ErrMsg">[ou]エラーメッセージ </param>
    ''' <returns>終了コード(0:正常終了,0以外:異常終了)</returns>
    Private Function CalcUriZei(ByRef PI_UriHd As gtypUriHd _
                                , ByRef PO_DenpyoZei As Decimal _
                                , ByRef PO_LineZeiTotal As Decimal _
                                , ByRef PO_HasuuZei As Decimal _
                                , ByRef PO_ErrMsg As String) As Integer

        ' Only PO_ErrMsg and the three tax outputs are written; the slip and its lines are read
        ' but not changed.
        Dim I As Integer
        Dim ILine As Integer

        Dim ret As Integer = -255
        ' These are parallel lists. ZeiData holds each distinct tax rate in the order first seen,
        ' and ZeiKin at the same index holds the summed amount for that rate.
        Dim ZeiData As New List(Of Integer)
        Dim ZeiKin As New List(Of Decimal)
        Try
            'エラーメッセージクリア
            PO_ErrMsg = ""

            '出力引数クリア
            PO_DenpyoZei = Decimal.Zero
            PO_LineZeiTotal = Decimal.Zero
            PO_HasuuZei = Decimal.Zero


            '行の税金を取得
            For ILine = 0 To PI_UriHd.Bd.Count - 1
                ' The tax-summary line is left out of every sum, so its own IKKATUZEI value never
                ' counts toward the totals.
                If PI_UriHd.Bd.Item(ILine).LINE_NO = FK01.gunyTAX_LAST_LINE_NO Then Continue For
                PO_LineZeiTotal += PI_UriHd.Bd.Item(ILine).ZEI
            Next

            '伝票、明細の場合、伝票発生税を計算
            '税率ごとに集計
            Select Case PI_UriHd.TAX_PROC_FL
                Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto

                    For ILine = 0 To PI_UriHd.Bd.Count - 1
                        If PI_UriHd.Bd.Item(ILine).LINE_NO = FK01.gunyTAX_LAST_LINE_NO Then Continue For

                        ' For example, lines with KIN 1000 at rate 8, 500 at rate 10 and 2000 at
                        ' rate 8 give ZeiData [8, 10] and ZeiKin [3000, 500].
                        I = ZeiData.IndexOf(PI_UriHd.Bd.Item(ILine).ZEIRIT)
                        If I = -1 Then
                            ZeiData.Add(PI_UriHd.Bd.Item(ILine).ZEIRIT)
                            ZeiKin.Add(PI_UriHd.Bd.Item(ILine).KIN)
                        Else
                            ZeiKin(I) += PI_UriHd.Bd.Item(ILine).KIN
                        End If
                    Next

                    '税金の算出
                    For I = 0 To ZeiData.Count - 1
                        Select Case PI_UriHd.TAX_PROC_FL
                            Case FKDef.genmTaxProcFl.DenSoto
                                ' Tax is computed per rate on the summed amount, without rounding.
                                ' Continuing the example, 3000*8/100 + 500*10/100 = 240 + 50 =
                                ' 290.
                                PO_DenpyoZei += ZeiKin(I) * ZeiData(I) / 100
                            Case FKDef.genmTaxProcFl.DenMeisaiSoto
                                PO_DenpyoZei += ZeiKin(I) * ZeiData(I) / 100
                        End Select
                    Next

                    ' In this mode the per-rate result is discarded and the sum of the line taxes
                    ' is used instead. The difference can then come only from rounding a
                    ' fractional line total.
                    If PI_UriHd.TAX_PROC_FL = FKDef.genmTaxProcFl.DenMeisaiSoto Then
                        '計算方法「行単位」は行の計とにいこ　2013.08.06
                        PO_DenpyoZei = PO_LineZeiTotal
                    End If

                    '端数処理
                    PO_DenpyoZei = CDec(COM07_RoundDecimal(CDbl(PO_DenpyoZei), 0, CType(PI_UriHd.M32_TAX_HSU_FL, COM07_RoundKbn), False))

                    '端数行にて調整する税金の算出
                    PO_HasuuZei = PO_DenpyoZei - PO_LineZeiTotal

            End Select

            ret = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf _
                        & sf.GetMethod().Name
        End Try


        Return ret
    End Function


#End Region

End Class
