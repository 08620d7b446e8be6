' Updates, inserts and deletes rows of D54_KENSYU_BD and D54_KENSYU_BD_SEIBI through
' m_Com01.RunSql. The table work sets or resets the three data-number columns on body rows, adds
' one detail row at a time, and removes all body or detail rows for one data number and company
' code. Each method builds its SQL text by concatenation, doubling any single quote inside string
' values, and then maps the Com01Err status from RunSql to a message in PO_ErrMsg. Every method
' returns 0 on success and -255 otherwise. An exception is caught and reported as its message plus
' the name of the class and method that caught it.
Option Strict On
Option Explicit On

Imports System.Text

Partial Public Class CLS_D53_Kensyu

    '検収データボディ(整備詳細) 更新 (整備売上データ移行)
    Public Function Update_D54_KENSYU_BD_SeibiUri(PI_KaisyaCd As String, PI_KensyuDataNo As Integer,
                                                  PI_KensyuMeiSeq As Integer, PI_SeibiUriDataNo_Messon As Integer,
                                                  PI_SeibiUriDataNo_Zenson As Integer,
                                                  PI_SeibiUriDataNo_Seibi As Integer, PI_MntYmd As String,
                                                  ByRef PO_ErrMsg As String) As Integer

        ' rtn starts at the failure code and only becomes 0 after every check passes, so any Exit
        ' Try or exception makes the method return -255.
        Const Rtn_OK As Integer = 0               '変換OK
        Const Rtn_NG As Integer = -255            '変換NG(復帰不能)
        Dim rtn As Integer = Rtn_NG             '関数戻り値
        Dim SQL As New StringBuilder
        Dim iUpdCnt As Integer
        Dim intErr As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            'SQL文の編成
            SQL.Length = 0                  'SQL文の初期化
            SQL.AppendLine("UPDATE D54_KENSYU_BD SET ")
            ' Only positive numbers are written, and a 0 or negative argument leaves that column
            ' unchanged. For example, Messon=12, Zenson=0, Seibi=5 gives "SET
            ' MESSON_SEIBIURI_DATA_NO = 12, SEIBI_SEIBIURI_DATA_NO = 5, MNT_YMD = ..., CNTER =
            ' CNTER + 1".
            If PI_SeibiUriDataNo_Messon > 0 Then
                SQL.AppendLine(" MESSON_SEIBIURI_DATA_NO = " & PI_SeibiUriDataNo_Messon & ", ")
            End If
            If PI_SeibiUriDataNo_Zenson > 0 Then
                SQL.AppendLine(" ZENSON_SEIBIURI_DATA_NO = " & PI_SeibiUriDataNo_Zenson & ", ")
            End If
            If PI_SeibiUriDataNo_Seibi > 0 Then
                SQL.AppendLine(" SEIBI_SEIBIURI_DATA_NO = " & PI_SeibiUriDataNo_Seibi & ", ")
            End If
            ' Each optional column line ends in a comma and the CNTER line has none. Because
            ' MNT_YMD and CNTER are always present, the SET list stays valid even when none of the
            ' three numbers is positive.
            SQL.AppendLine(" MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', ")
            ' Every update in this file on D54_KENSYU_BD adds one to CNTER on each row it touches.
            SQL.AppendLine(" CNTER = CNTER + 1 ")
            SQL.AppendLine("WHERE ")
            ' The target row is narrowed by data number, detail sequence and company code
            ' together.
            SQL.AppendLine(" KENSYU_DATA_NO = " & PI_KensyuDataNo & " AND ")
            SQL.AppendLine(" KENSYU_MEI_SEQ = " & PI_KensyuMeiSeq & " AND ")
            SQL.AppendLine(" KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            ' After the call, iUpdCnt is read as the number of rows the statement affected.
            intErr = m_Com01.RunSql(SQL.ToString, iUpdCnt)
            ' The lock conflict is tested before the general non-OK check so that it gets its own
            ' message. If the order were swapped, LockErr would fall into the generic failure
            ' text.
            If intErr = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。(整備売上データセット)" & vbCrLf
                PO_ErrMsg &= "(検収データ　データNo[" & PI_KensyuDataNo & "] 明細SEQ[" & PI_KensyuMeiSeq & "])"
                Exit Try
            End If
            If intErr <> Com01Def.Com01Err.OK Then
                PO_ErrMsg = "検収データの更新に失敗しました。(整備売上データセット)" & vbCrLf
                PO_ErrMsg &= "(検収データ　データNo[" & PI_KensyuDataNo & "] 明細SEQ[" & PI_KensyuMeiSeq & "])"
                Exit Try
            End If

            ' A statement that ran without error but matched no rows still counts as failure here,
            ' giving -255 and a "no data to update" message.
            If iUpdCnt = 0 Then
                PO_ErrMsg = "更新データがありませんでした。(整備売上データセット)" & vbCrLf
                PO_ErrMsg &= "(検収データ　データNo[" & PI_KensyuDataNo & "] 明細SEQ[" & PI_KensyuMeiSeq & "])"
                Exit Try
            End If

            rtn = Rtn_OK
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names the class and
            ' method where the exception was caught.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return rtn
    End Function

    ''' <summary>
    ''' Resets the three data-number columns on the body rows of one data number whose column equals
    ''' PI_SeibiUriDataNo. It runs six updates in sequence, two per column, and each row gets 0 or
    ''' -1 depending on whether its quantity or detail count is nonzero. The first failing statement
    ''' stops the remaining ones, and this method does not undo the statements that already ran.
    ''' </summary>
    Public Function Update_D54_KENSYU_BD_SeibiClear(PI_KaisyaCd As String, PI_KensyuDataNo As Integer,
                                                    PI_SeibiUriDataNo As Integer, PI_MntYmd As String,
                                                    ByRef PO_ErrMsg As String) As Integer
        Const Rtn_OK As Integer = 0               '変換OK
        Const Rtn_NG As Integer = -255            '変換NG(復帰不能)
        Dim rtn As Integer = Rtn_NG             '関数戻り値
        Dim SQL As New StringBuilder
        ' iUpdCnt is filled by each RunSql call but never checked, so matching no rows is success
        ' here, unlike in the single-row update above.
        Dim iUpdCnt As Integer
        Dim intErr As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            '滅失数量 <> 0
            SQL.Length = 0                  'SQL文の初期化
            SQL.AppendLine("UPDATE D54_KENSYU_BD SET ")
            ' Rows whose MESSON_SUR is nonzero get 0. The next statement gives -1 to rows whose
            ' MESSON_SUR is 0. For example, with PI_SeibiUriDataNo=30, a row holding 30 with
            ' MESSON_SUR=2 becomes 0, and one holding 30 with MESSON_SUR=0 becomes -1.
            SQL.AppendLine(" MESSON_SEIBIURI_DATA_NO = 0, ")
            SQL.AppendLine(" MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', ")
            SQL.AppendLine(" CNTER = CNTER + 1 ")
            SQL.AppendLine("WHERE ")
            SQL.AppendLine(" KENSYU_DATA_NO = " & PI_KensyuDataNo & " AND ")
            SQL.AppendLine(" MESSON_SEIBIURI_DATA_NO = " & PI_SeibiUriDataNo & " AND ")
            ' The filters of this pair are complementary, so each matching row receives exactly
            ' one of the two values whichever runs first. Under SQL comparison rules, a row whose
            ' MESSON_SUR is NULL matches neither filter and keeps its number.
            SQL.AppendLine(" MESSON_SUR <> 0 AND ")
            SQL.AppendLine(" KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            intErr = m_Com01.RunSql(SQL.ToString, iUpdCnt)
            If intErr = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。(整備売上データクリア 滅失0)" & vbCrLf
                PO_ErrMsg &= "(検収データ　データNo[" & PI_KensyuDataNo & "] )"
                Exit Try
            End If
            If intErr <> Com01Def.Com01Err.OK Then
                PO_ErrMsg = "検収データの更新に失敗しました。(整備売上データクリア 滅失0)" & vbCrLf
                PO_ErrMsg &= "(検収データ　データNo[" & PI_KensyuDataNo & "] )"
                Exit Try
            End If


            '滅失数量 == 0
            SQL.Length = 0                  'SQL文の初期化
            SQL.AppendLine("UPDATE D54_KENSYU_BD SET ")
            ' Rows with zero quantity get -1 rather than 0, so after the clear they can be told
            ' apart from rows that had a nonzero quantity.
            SQL.AppendLine(" MESSON_SEIBIURI_DATA_NO = -1, ")
            SQL.AppendLine(" MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', ")
            SQL.AppendLine(" CNTER = CNTER + 1 ")
            SQL.AppendLine("WHERE ")
            SQL.AppendLine(" KENSYU_DATA_NO = " & PI_KensyuDataNo & " AND ")
            SQL.AppendLine(" MESSON_SEIBIURI_DATA_NO = " & PI_SeibiUriDataNo & " AND ")
            SQL.AppendLine(" MESSON_SUR = 0 AND ")
            SQL.AppendLine(" KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            intErr = m_Com01.RunSql(SQL.ToString, iUpdCnt)
            If intErr = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。(整備売上データクリア 滅失-1)" & vbCrLf
                PO_ErrMsg &= "(検収データ　データNo[" & PI_KensyuDataNo & "] )"
                Exit Try
            End If
            If intErr <> Com01Def.Com01Err.OK Then
                PO_ErrMsg = "検収データの更新に失敗しました。(整備売上データクリア 滅失-1)" & vbCrLf
                PO_ErrMsg &= "(検収データ　データNo[" & PI_KensyuDataNo & "] )"
                Exit Try
            End If


            '全損数量 <> 0
            SQL.Length = 0                  'SQL文の初期化
            SQL.AppendLine("UPDATE D54_KENSYU_BD SET ")
            ' This is the same complementary pair applied to ZENSON_SEIBIURI_DATA_NO, split on
            ' ZENSON_SUR: nonzero gets 0, zero gets -1.
            SQL.AppendLine(" ZENSON_SEIBIURI_DATA_NO = 0, ")
            SQL.AppendLine(" MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', ")
            SQL.AppendLine(" CNTER = CNTER + 1 ")
            SQL.AppendLine("WHERE ")
            SQL.AppendLine(" KENSYU_DATA_NO = " & PI_KensyuDataNo & " AND ")
            SQL.AppendLine(" ZENSON_SEIBIURI_DATA_NO = " & PI_SeibiUriDataNo & " AND ")
            SQL.AppendLine(" ZENSON_SUR <> 0 AND ")
            SQL.AppendLine(" KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            intErr = m_Com01.RunSql(SQL.ToString, iUpdCnt)
            If intErr = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。(整備売上データクリア 全損0)" & vbCrLf
                PO_ErrMsg &= "(検収データ　データNo[" & PI_KensyuDataNo & "] )"
                Exit Try
            End If
            If intErr <> Com01Def.Com01Err.OK Then
                PO_ErrMsg = "検収データの更新に失敗しました。(整備売上データクリア 全損0)" & vbCrLf
                PO_ErrMsg &= "(検収データ　データNo[" & PI_KensyuDataNo & "] )"
                Exit Try
            End If

            '全損数量 == 0
            SQL.Length = 0                  'SQL文の初期化
            SQL.AppendLine("UPDATE D54_KENSYU_BD SET ")
            SQL.AppendLine(" ZENSON_SEIBIURI_DATA_NO = -1, ")
            SQL.AppendLine(" MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', ")
            SQL.AppendLine(" CNTER = CNTER + 1 ")
            SQL.AppendLine("WHERE ")
            SQL.AppendLine(" KENSYU_DATA_NO = " & PI_KensyuDataNo & " AND ")
            SQL.AppendLine(" ZENSON_SEIBIURI_DATA_NO = " & PI_SeibiUriDataNo & " AND ")
            SQL.AppendLine(" ZENSON_SUR = 0 AND ")
            SQL.AppendLine(" KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            intErr = m_Com01.RunSql(SQL.ToString, iUpdCnt)
            If intErr = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。(整備売上データクリア 全損-1)" & vbCrLf
                PO_ErrMsg &= "(検収データ　データNo[" & PI_KensyuDataNo & "] )"
                Exit Try
            End If
            If intErr <> Com01Def.Com01Err.OK Then
                PO_ErrMsg = "検収データの更新に失敗しました。(整備売上データクリア 全損-1)" & vbCrLf
                PO_ErrMsg &= "(検収データ　データNo[" & PI_KensyuDataNo & "] )"
                Exit Try
            End If

            '整備明細数 <> 0
            SQL.Length = 0                  'SQL文の初期化
            SQL.AppendLine("UPDATE D54_KENSYU_BD SET ")
            SQL.AppendLine(" SEIBI_SEIBIURI_DATA_NO = 0, ")
            SQL.AppendLine(" MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', ")
            SQL.AppendLine(" CNTER = CNTER + 1 ")
            ' UPDATE ... FROM with a joined derived table, together with ISNULL below, is SQL
            ' Server (T-SQL) syntax. Here the split depends on how many D54_KENSYU_BD_SEIBI rows
            ' each body row has, not on a quantity column.
            SQL.AppendLine(" FROM ")
            SQL.AppendLine("  D54_KENSYU_BD AS D54 ")
            ' The LEFT JOIN keeps body rows that have no detail rows. Their MEI_CNT is NULL, which
            ' ISNULL turns into 0, so those rows fall to the -1 statement instead of dropping out
            ' of both.
            SQL.AppendLine(" LEFT JOIN ( ")
            SQL.AppendLine("  SELECT ")
            SQL.AppendLine("   KENSYU_DATA_NO, ")
            SQL.AppendLine("   KENSYU_MEI_SEQ, ")
            SQL.AppendLine("   COUNT(*) AS MEI_CNT ")
            SQL.AppendLine("  FROM ")
            SQL.AppendLine("   D54_KENSYU_BD_SEIBI ")
            SQL.AppendLine("  WHERE ")
            ' The derived table counts detail rows per data number and sequence, limited to this
            ' data number and company, so the join only sees that subset.
            SQL.AppendLine("   KENSYU_DATA_NO = " & PI_KensyuDataNo & " AND ")
            SQL.AppendLine("   KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            SQL.AppendLine("  GROUP BY ")
            SQL.AppendLine("   KENSYU_DATA_NO,KENSYU_MEI_SEQ ")
            SQL.AppendLine("  ) AS SB ON ")
            SQL.AppendLine("   D54.KENSYU_DATA_NO = SB.KENSYU_DATA_NO AND ")
            SQL.AppendLine("   D54.KENSYU_MEI_SEQ = SB.KENSYU_MEI_SEQ AND ")
            SQL.AppendLine("   D54.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            SQL.AppendLine("WHERE ")
            SQL.AppendLine(" D54.KENSYU_DATA_NO = " & PI_KensyuDataNo & " AND ")
            SQL.AppendLine(" D54.SEIBI_SEIBIURI_DATA_NO = " & PI_SeibiUriDataNo & " AND ")
            ' For example, if sequence 1 has three detail rows and sequence 2 has none, and both
            ' hold PI_SeibiUriDataNo, this statement sets sequence 1 to 0 and the next sets
            ' sequence 2 to -1.
            SQL.AppendLine(" ISNULL(SB.MEI_CNT,0) <> 0 AND ")
            SQL.AppendLine(" D54.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            intErr = m_Com01.RunSql(SQL.ToString, iUpdCnt)
            If intErr = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。(整備売上データクリア 整備0)" & vbCrLf
                PO_ErrMsg &= "(検収データ　データNo[" & PI_KensyuDataNo & "] )"
                Exit Try
            End If
            If intErr <> Com01Def.Com01Err.OK Then
                PO_ErrMsg = "検収データの更新に失敗しました。(整備売上データクリア 整備0)" & vbCrLf
                PO_ErrMsg &= "(検収データ　データNo[" & PI_KensyuDataNo & "] )"
                Exit Try
            End If

            '整備明細数 = 0
            SQL.Length = 0                  'SQL文の初期化
            SQL.AppendLine("UPDATE D54_KENSYU_BD SET ")
            SQL.AppendLine(" SEIBI_SEIBIURI_DATA_NO = -1, ")
            SQL.AppendLine(" MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', ")
            SQL.AppendLine(" CNTER = CNTER + 1 ")
            SQL.AppendLine(" FROM ")
            SQL.AppendLine("  D54_KENSYU_BD AS D54 ")
            SQL.AppendLine(" LEFT JOIN ( ")
            SQL.AppendLine("  SELECT ")
            SQL.AppendLine("   KENSYU_DATA_NO, ")
            SQL.AppendLine("   KENSYU_MEI_SEQ, ")
            SQL.AppendLine("   COUNT(*) AS MEI_CNT ")
            SQL.AppendLine("  FROM ")
            SQL.AppendLine("   D54_KENSYU_BD_SEIBI ")
            SQL.AppendLine("  WHERE ")
            SQL.AppendLine("   KENSYU_DATA_NO = " & PI_KensyuDataNo & " AND ")
            SQL.AppendLine("   KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            SQL.AppendLine("  GROUP BY ")
            SQL.AppendLine("   KENSYU_DATA_NO,KENSYU_MEI_SEQ ")
            SQL.AppendLine("  ) AS SB ON ")
            SQL.AppendLine("   D54.KENSYU_DATA_NO = SB.KENSYU_DATA_NO AND ")
            SQL.AppendLine("   D54.KENSYU_MEI_SEQ = SB.KENSYU_MEI_SEQ AND ")
            SQL.AppendLine("   D54.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            SQL.AppendLine("WHERE ")
            SQL.AppendLine(" D54.KENSYU_DATA_NO = " & PI_KensyuDataNo & " AND ")
            SQL.AppendLine(" D54.SEIBI_SEIBIURI_DATA_NO = " & PI_SeibiUriDataNo & " AND ")
            ' This filter is the exact complement of the previous statement's MEI_CNT test, so
            ' each matching row is set by exactly one of the two.
            SQL.AppendLine(" ISNULL(SB.MEI_CNT,0) = 0 AND ")
            SQL.AppendLine(" D54.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            intErr = m_Com01.RunSql(SQL.ToString, iUpdCnt)
            If intErr = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。(整備売上データクリア 整備-1)" & vbCrLf
                PO_ErrMsg &= "(検収データ　データNo[" & PI_KensyuDataNo & "] )"
                Exit Try
            End If
            If intErr <> Com01Def.Com01Err.OK Then
                PO_ErrMsg = "検収データの更新に失敗しました。(整備売上データクリア 整備-1)" & vbCrLf
                PO_ErrMsg &= "(検収データ　データNo[" & PI_KensyuDataNo & "] )"
                Exit Try
            End If

            rtn = Rtn_OK
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return rtn
    End Function

    ''' <summary>
    ''' Inserts one detail row for the given data number and sequence from the fields of
    ''' PO_BdSeibiStruct, which this method only reads even though it is passed ByRef.
    ''' </summary>
    Public Function Insert_D54_KENSYU_BD_SEIBI(PI_KaisyaCd As String, PI_KensyuDataNo As Integer,
                                               PI_KensyuMeiSeq As Integer,
                                               ByRef PO_BdSeibiStruct As gtypKensyuBd_Seibi,
                                               PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        Const Rtn_NG As Integer = -255          '関数戻り値(復帰不能)
        Dim rtn As Integer = Rtn_NG             '関数戻り値
        Dim SQL As New StringBuilder
        Dim intErr As Com01Def.Com01Err
        Try
            PO_ErrMsg = ""

            ' The column list and the VALUES list must stay in the same order, because values are
            ' matched to columns by position.
            SQL.Length = 0                  'SQL文の初期化
            SQL.AppendLine("INSERT INTO D54_KENSYU_BD_SEIBI (")
            SQL.AppendLine(" KAISYA_CD, ")
            SQL.AppendLine(" KENSYU_DATA_NO, ")
            SQL.AppendLine(" KENSYU_MEI_SEQ, ")
            SQL.AppendLine(" KENSYU_LINE_NO, ")
            SQL.AppendLine(" HIN_NM, ")
            SQL.AppendLine(" SUR, ")
            SQL.AppendLine(" TANKA, ")
            SQL.AppendLine(" GENTANKA, ")
            SQL.AppendLine(" BIKOU, ")
            SQL.AppendLine(" SIRSK_CD, ")
            SQL.AppendLine(" MNT_PG_ID, ")
            SQL.AppendLine(" MNT_PC_NM, ")
            SQL.AppendLine(" TRK_YMD, ")
            SQL.AppendLine(" MNT_YMD, ")
            SQL.AppendLine(" CHG_YMD, ")
            SQL.AppendLine(" INPMAN, ")
            SQL.AppendLine(" CNTER ")
            SQL.AppendLine(") VALUES (")
            SQL.AppendLine(" '" & Replace(PI_KaisyaCd, "'", "''") & "', ")
            SQL.AppendLine(" " & PI_KensyuDataNo & ", ")
            SQL.AppendLine(" " & PI_KensyuMeiSeq & ", ")
            ' KENSYU_LINE_NO and GENTANKA are inlined as bare numbers, while SUR and TANKA go in
            ' as quoted text produced by CStr.
            SQL.AppendLine(" " & PO_BdSeibiStruct.KENSYU_LINE_NO & ", ")
            SQL.AppendLine(" '" & Replace(PO_BdSeibiStruct.HIN_NM, "'", "''") & "', ")
            SQL.AppendLine(" '" & Replace(CStr(PO_BdSeibiStruct.SUR), "'", "''") & "', ")
            SQL.AppendLine(" '" & Replace(CStr(PO_BdSeibiStruct.TANKA), "'", "''") & "', ")
            SQL.AppendLine(" " & PO_BdSeibiStruct.GENTANKA & ", ")
            SQL.AppendLine(" '" & Replace(PO_BdSeibiStruct.BIKOU, "'", "''") & "', ")
            SQL.AppendLine(" '" & Replace(PO_BdSeibiStruct.SIRSK_CD, "'", "''") & "', ")
            ' MNT_PG_ID always receives the fixed literal 'D57', and MNT_PC_NM receives
            ' FK01.gstrTanmatuName.
            SQL.AppendLine(" 'D57', ")
            SQL.AppendLine(" '" & Replace(FK01.gstrTanmatuName, "'", "''") & "', ")
            ' PI_MntYmd is written to TRK_YMD, MNT_YMD and CHG_YMD alike, so a new row starts with
            ' all three dates equal.
            SQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            SQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            SQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            SQL.AppendLine(" '" & Replace(PO_BdSeibiStruct.INPMAN, "'", "''") & "', ")
            ' CNTER starts at 0 for a new row.
            SQL.AppendLine(" " & 0 & " ")
            SQL.AppendLine(") ")

            ' Nothing is passed for the row count because an insert's count is not checked.
            intErr = m_Com01.RunSql(SQL.ToString, Nothing)
            ' The duplicate-key status is tested first so that a row already present under the
            ' same primary key gets a specific message instead of the generic failure.
            If intErr = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf
                PO_ErrMsg &= "(検収データボディ(整備詳細)　データNo[" & PI_KensyuDataNo & "]　明細SEQ[" & PI_KensyuMeiSeq & "] " & " 行No[" & PO_BdSeibiStruct.KENSYU_LINE_NO & "])"
                Exit Try
            End If
            If intErr = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf
                PO_ErrMsg &= "(検収データボディ(整備詳細)　データNo[" & PI_KensyuDataNo & "]　明細SEQ[" & PI_KensyuMeiSeq & "] " & " 行No[" & PO_BdSeibiStruct.KENSYU_LINE_NO & "])"
                Exit Try
            End If
            If intErr <> Com01Def.Com01Err.OK Then
                PO_ErrMsg = "検収データボディ(整備詳細)の追加に失敗しました。" & vbCrLf
                PO_ErrMsg &= "(検収データボディ(整備詳細)　データNo[" & PI_KensyuDataNo & "]　明細SEQ[" & PI_KensyuMeiSeq & "] " & " 行No[" & PO_BdSeibiStruct.KENSYU_LINE_NO & "])"
                Exit Try
            End If
            ' The literal 0 here is the same success value as Rtn_OK in the update methods.
            rtn = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return rtn
    End Function

    '検収データボディ 削除
    Public Function Delete_D54_KENSYU_BD(PI_KaisyaCd As String, PI_KensyuDataNo As Integer,
                                         ByRef PO_ErrMsg As String) As Integer
        ' Removes every body row for the data number and company, across all detail sequences.
        ' Detail rows in D54_KENSYU_BD_SEIBI are not touched here and must be removed with the
        ' separate method below.
        Const Rtn_NG As Integer = -255          '関数戻り値(復帰不能)
        Dim rtn As Integer = Rtn_NG             '関数戻り値
        Try
            PO_ErrMsg = ""

            '*** 検収データボディの削除 ***
            Dim intErr As Com01Def.Com01Err
            Dim strSQL As String = ""

            ' A plain string is built here instead of a StringBuilder, and the whole statement is
            ' a single line.
            strSQL &= "DELETE FROM D54_KENSYU_BD "
            strSQL &= "WHERE "
            strSQL &= " KENSYU_DATA_NO = " & PI_KensyuDataNo & " AND "
            strSQL &= " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            ' No row count is requested, so deleting zero rows still returns 0.
            intErr = m_Com01.RunSql(strSQL, Nothing)
            If intErr = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg &= vbCrLf & "(検収データボディ　データNo[" & PI_KensyuDataNo & "]"
                PO_ErrMsg &= ")"
                Exit Try
            End If
            If intErr <> Com01Def.Com01Err.OK Then
                PO_ErrMsg = "検収データボディの更新に失敗しました。"
                PO_ErrMsg &= vbCrLf & "(検収データボディ　データNo[" & PI_KensyuDataNo & "]"
                PO_ErrMsg &= ")"
                Exit Try
            End If

            rtn = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return rtn
    End Function


    '検収データボディ(整備詳細) 削除
    Public Function Delete_D54_KENSYU_BD_SEIBI(PI_KaisyaCd As String, PI_KensyuDataNo As Integer,
                                               ByRef PO_ErrMsg As String) As Integer
        ' Removes every D54_KENSYU_BD_SEIBI row for the data number and company, across all
        ' sequences and line numbers. Zero matched rows is success.
        Const Rtn_NG As Integer = -255          '関数戻り値(復帰不能)
        Dim rtn As Integer = Rtn_NG             '関数戻り値
        Try
            PO_ErrMsg = ""

            '*** 検収データボディ(整備詳細)の削除 ***
            Dim intErr As Com01Def.Com01Err
            Dim strSQL As String = ""

            strSQL &= "DELETE FROM D54_KENSYU_BD_SEIBI "
            strSQL &= "WHERE "
            strSQL &= " KENSYU_DATA_NO = " & PI_KensyuDataNo & " AND "
            strSQL &= " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            ' Only the status code is examined. LockErr gets its own message, and any other non-OK
            ' status gets the generic one.
            intErr = m_Com01.RunSql(strSQL, Nothing)
            If intErr = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg &= vbCrLf & "(検収データボディ(整備詳細)　データNo[" & PI_KensyuDataNo & "]"
                PO_ErrMsg &= ")"
                Exit Try
            End If
            If intErr <> Com01Def.Com01Err.OK Then
                PO_ErrMsg = "検収データボディ(整備詳細)の更新に失敗しました。"
                PO_ErrMsg &= vbCrLf & "(検収データボディ(整備詳細)　データNo[" & PI_KensyuDataNo & "]"
                PO_ErrMsg &= ")"
                Exit Try
            End If

            rtn = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return rtn
    End Function

End Class
