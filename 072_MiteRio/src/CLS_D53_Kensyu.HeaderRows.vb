' Builds and runs SQL statements through m_Com01 for the inspection header table D53_KENSYU_HD and
' its body table D54_KENSYU_BD. The lock method reads a header's CNTER under UPDLOCK and can
' compare it with a value the caller read earlier. The update method raises that counter, and the
' insert methods write a full header row or a single body row, each with audit columns. Every
' public method presets the result to -255 and jumps to Exit_function on each error, leaving a
' Japanese message in PO_ErrMsg; it sets 0 only when all checks pass, and an exception also leaves
' -255. Each caller-supplied text value goes through EscapeSqlText before it is quoted into the
' SQL text.
Option Explicit On

Imports Microsoft.VisualBasic
Imports System.Text

Partial Public Class CLS_D53_Kensyu

    ''' <summary>
    ''' Shared helper that every statement builder below uses to embed text inside single-quoted SQL
    ''' literals. Each apostrophe is doubled so it stays part of the value, so O'Hara becomes
    ''' O''Hara, and a Nothing input becomes an empty string so concatenation does not fail on a
    ''' missing field.
    ''' </summary>
    Private Shared Function EscapeSqlText(ByVal value As String) As String
        If value Is Nothing Then
            Return ""
        End If
        ' Replace changes every occurrence, so a'b'c becomes a''b''c; all other characters pass
        ' through unchanged.
        Return value.Replace("'", "''")
    End Function


    ''' <summary>
    ''' 検収データヘッダTBLのロック
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_KensyuDataNo">検収データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <param name="PI_OldCnter">更新前のCntr(default=-1)</param>
    ''' <returns>
    ''' 0  : 正常終了
    ''' -100 : 他端末により更新されている場合
    ''' -150 : 対象の検収データがない場合(削除されている可能性)
    ''' -255 : その他エラー
    ''' </returns>
    Public Function Lock_D53_KENSYU_HD(ByVal PI_KaisyaCd As String, _
                                         ByVal PI_KensyuDataNo As Integer, _
                                         ByRef PO_ErrMsg As String, _
                                         Optional PI_OldCnter As Integer = -1) As Integer

        ' The result is preset to the generic failure code. Every GoTo Exit_function below skips
        ' the line that sets 0, so an early exit keeps either -255 or the more specific code
        ' assigned just before the jump.
        Lock_D53_KENSYU_HD = -255

        Dim ErrFlg As Com01Def.Com01Err
        Dim strSql As String
        Dim DsLock As DataSet = Nothing
        Try
            PO_ErrMsg = ""
            strSql = ""

            ' The UPDLOCK hint makes SQL Server take an update lock on the matched header row
            ' while reading its CNTER. Inside an enclosing transaction that lock is held until
            ' commit or rollback, so another session that also locks first cannot change the row
            ' between this check and a later Update_D53_KENSYU_HD_Cnter or Delete_D53_KENSYU_HD on
            ' the same key.
            strSql = strSql & "SELECT CNTER FROM D53_KENSYU_HD WITH (UPDLOCK) "
            strSql = strSql & "WHERE "
            ' The row is selected by KENSYU_DATA_NO plus KAISYA_CD; the number goes in unquoted
            ' via CStr, while the company code is escaped and quoted.
            strSql = strSql & " KENSYU_DATA_NO = " & CStr(PI_KensyuDataNo) & " AND "
            strSql = strSql & " KAISYA_CD = '" & EscapeSqlText(PI_KaisyaCd) & "' "

            DsLock = New DataSet
            ' ExecuteAdapter fills DsLock with the query result, and its return code picks the
            ' branch below: LockErr, Ok and Inv are handled distinctly, and any other value is
            ' treated as a lock failure.
            ErrFlg = m_Com01.ExecuteAdapter(strSql, DsLock, "")

            ' A lock conflict is tested before the Select and exits with the default -255, not
            ' -100. A held lock and any unlisted error code therefore return the same value and
            ' differ only in the message.
            If ErrFlg = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の処理で処理中のため更新できません。" & vbCrLf & _
                            "(検収データヘッダ　データNo[" & CStr(PI_KensyuDataNo) & _
                                                  "])"
                GoTo Exit_function
            End If

            Select Case ErrFlg
                Case Com01Def.Com01Err.Ok
                    ' -1 is the sentinel for no version check, so with the default the method only
                    ' locks the row. Otherwise the stored CNTER must equal the value passed in.
                    ' For example, if the caller loaded CNTER 4 and another update has since
                    ' raised it to 5, then 5 <> 4 and the result is -100.
                    If PI_OldCnter <> -1 Then
                        ' Only the first returned row is read. If the query returns Ok with no
                        ' rows, Rows(0) raises an exception and the Catch leaves -255.
                        If CInt(DsLock.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                            Lock_D53_KENSYU_HD = -100
                            PO_ErrMsg = "対象の検収データに対して他端末もしくは自端末により更新処理が行われています。" & vbCrLf & _
                                                   "(検収データヘッダ　データNo[" & CStr(PI_KensyuDataNo) & _
                                               "])"
                            GoTo Exit_function
                        End If
                    End If

                ' Inv is the only code mapped to -150, which the doc comment describes as the
                ' header no longer existing.
                Case Com01Def.Com01Err.Inv
                    Lock_D53_KENSYU_HD = -150
                    PO_ErrMsg = "対象の検収データは既に削除されています。" & vbCrLf & _
                                "(検収データヘッダ　データNo[" & CStr(PI_KensyuDataNo) & _
                                "])"
                    GoTo Exit_function

                ' Any other code from ExecuteAdapter falls back to -255 with a generic
                ' lock-failure message.
                Case Else
                    PO_ErrMsg = "対象の検収データのロックに失敗しました。" & vbCrLf & _
                                "(検収データヘッダ　データNo[" & CStr(PI_KensyuDataNo) & _
                                                         "])"
                    GoTo Exit_function

            End Select

            ' Reached only when ExecuteAdapter returned Ok and, if a counter was supplied, that
            ' counter matched.
            Lock_D53_KENSYU_HD = 0

Exit_function:
        Catch ex As Exception
            ' GetFrame(0) of a fresh StackTrace is the frame of the running method, so the message
            ' adds its declaring type and method name after the exception text. The return value
            ' stays -255 because the success assignment was never reached.
            Dim objStackTrace As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStackTrace.GetMethod().ReflectedType.ToString & vbCrLf & _
                        objStackTrace.GetMethod.Name
        Finally
            ' The DataSet is disposed on every path, including after an exception or an early
            ' GoTo. The inner Try swallows any disposal error so it cannot replace the result
            ' already chosen.
            Try
                If DsLock IsNot Nothing Then
                    DsLock.Dispose()
                    DsLock = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function


    ''' <summary>
    ''' 検収データヘッダTBLのUpdate(カウントアップあり)
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_KensyuDataNo">検収データNo</param>
    ''' <param name="PI_MntYmd">1レコード対するFrom～wkTableに変更があった時の日付(更新日付)</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>
    ''' 0  : 正常終了
    ''' -255 : その他エラー
    ''' </returns>
    Public Function Update_D53_KENSYU_HD_Cnter(ByVal PI_KaisyaCd As String, _
                                         ByVal PI_KensyuDataNo As Integer, _
                                         ByVal PI_MntYmd As String, _
                                         ByRef PO_ErrMsg As String) As Integer

        ' Same -255 default as the lock method. This method has no -100 or -150 codes, so every
        ' failure reports -255 and differs only in PO_ErrMsg.
        Update_D53_KENSYU_HD_Cnter = -255

        Dim ErrFlg As Com01Def.Com01Err
        Dim strSql As String
        Dim sqlNum As Integer
        Try
            PO_ErrMsg = ""
            strSql = ""

            strSql = strSql & "UPDATE D53_KENSYU_HD SET "
            'CreateDtやTrk_Ymdは更新対象外
            strSql = strSql & " MNT_YMD = '" & EscapeSqlText(PI_MntYmd) & "', "
            ' CNTER is incremented by the database expression rather than from a value held by the
            ' caller, so each successful call raises the stored counter by exactly one, for
            ' example 4 to 5. A later Lock_D53_KENSYU_HD given the old value 4 then returns -100.
            strSql = strSql & " CNTER = (CNTER + 1) "
            strSql = strSql & "WHERE "
            strSql = strSql & " KENSYU_DATA_NO = " & CStr(PI_KensyuDataNo) & " AND "
            strSql = strSql & " KAISYA_CD = '" & EscapeSqlText(PI_KaisyaCd) & "' "

            ' RunSql reports in sqlNum how many rows the statement affected, and the Ok branch
            ' below inspects that count.
            ErrFlg = m_Com01.RunSql(strSql, sqlNum)
            If ErrFlg = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                        "(検収データヘッダ　データNo[" & CStr(PI_KensyuDataNo) & _
                        "])"
                GoTo Exit_function
            End If

            Select Case ErrFlg
                Case Com01Def.Com01Err.Ok
                    ' An UPDATE that matches no row still succeeds at the database level, so a
                    ' zero count is the only sign that no header has this key. It is reported as
                    ' -255, not -150.
                    If sqlNum = 0 Then
                        'エラーではないがデータが0件もUpdateできなかった場合
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf & _
                        "(検収データヘッダ　データNo[" & CStr(PI_KensyuDataNo) & _
                        "])"
                        GoTo Exit_function
                    End If
                ' Every code other than Ok and LockErr ends here.
                Case Else
                    PO_ErrMsg = "検収データヘッダの更新に失敗しました。" & vbCrLf & _
                            "(検収データヘッダ　データNo[" & CStr(PI_KensyuDataNo) & _
                            "])"
                    GoTo Exit_function
            End Select

            Update_D53_KENSYU_HD_Cnter = 0

Exit_function:

        Catch ex As Exception
            Dim objStackTrace As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStackTrace.GetMethod().ReflectedType.ToString & vbCrLf & _
                        objStackTrace.GetMethod.Name
        End Try

    End Function


    ''' <summary>
    ''' 検収データヘッダTBLのInsert
    ''' </summary>
    ''' <param name="PI_HdStruct">検収データヘッダ情報</param>
    ''' <param name="PI_MntYmd">1レコードに対するFrom～wkTableに変更があった時の日付(更新日付)</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>
    ''' 0  : 正常終了
    ''' -255 : その他エラー
    ''' </returns>
    Public Function Insert_D53_KENSYU_HD(ByRef PI_HdStruct As gtypKensyuHd, _
                                              ByVal PI_MntYmd As String, _
                                                   ByRef PO_ErrMsg As String) As Integer


        ' Builds one INSERT statement with a StringBuilder. Each AppendLine adds a line break,
        ' which SQL treats as whitespace. Values are matched to columns by position, so the column
        ' list and the VALUES list must stay in the same order.
        Insert_D53_KENSYU_HD = -255
        Dim ErrFlg As Com01Def.Com01Err
        Dim strSql As New StringBuilder
        Dim SqlNum As Integer
        Try

            PO_ErrMsg = ""


            strSql.Length = 0
            strSql.AppendLine("INSERT INTO D53_KENSYU_HD (")
            strSql.AppendLine(" KAISYA_CD, ")
            strSql.AppendLine(" KENSYU_DATA_NO, ")
            strSql.AppendLine(" KENSYU_NO, ")
            strSql.AppendLine(" TOKSK_CD, ")
            strSql.AppendLine(" TOKSK_NM1, ")
            strSql.AppendLine(" TOKSK_NM2, ")
            strSql.AppendLine(" GENBA_CD, ")
            strSql.AppendLine(" SOUKO_CD, ")
            strSql.AppendLine(" HENK_YMD, ")
            strSql.AppendLine(" LEASE_END_YMD, ")
            strSql.AppendLine(" KENSYU_YMD, ")
            strSql.AppendLine(" TAN_CD, ")
            strSql.AppendLine(" BUKA_CD, ")
            strSql.AppendLine(" JIGYOU_CD, ")
            strSql.AppendLine(" HANBAI_1_HIN_CD, ")
            strSql.AppendLine(" HANBAI_1_HIN_NM1, ")
            strSql.AppendLine(" HANBAI_1_SUR, ")
            strSql.AppendLine(" HANBAI_1_TANKA, ")
            strSql.AppendLine(" HANBAI_1_GENTANKA, ")
            strSql.AppendLine(" HANBAI_1_SIRSK_CD, ")
            strSql.AppendLine(" HANBAI_1_BIKOU, ")
            strSql.AppendLine(" HANBAI_2_HIN_CD, ")
            strSql.AppendLine(" HANBAI_2_HIN_NM1, ")
            strSql.AppendLine(" HANBAI_2_SUR, ")
            strSql.AppendLine(" HANBAI_2_TANKA, ")
            strSql.AppendLine(" HANBAI_2_GENTANKA, ")
            strSql.AppendLine(" HANBAI_2_SIRSK_CD, ")
            strSql.AppendLine(" HANBAI_2_BIKOU, ")
            strSql.AppendLine(" HANBAI_3_HIN_CD, ")
            strSql.AppendLine(" HANBAI_3_HIN_NM1, ")
            strSql.AppendLine(" HANBAI_3_SUR, ")
            strSql.AppendLine(" HANBAI_3_TANKA, ")
            strSql.AppendLine(" HANBAI_3_GENTANKA, ")
            strSql.AppendLine(" HANBAI_3_SIRSK_CD, ")
            strSql.AppendLine(" HANBAI_3_BIKOU, ")
            strSql.AppendLine(" MEMO, ")
            strSql.AppendLine(" DENHA_FL, ")
            strSql.AppendLine(" LINE_CNT, ")
            strSql.AppendLine(" MNT_PG_ID, ")
            strSql.AppendLine(" MNT_PC_NM, ")
            strSql.AppendLine(" TRK_YMD, ")
            strSql.AppendLine(" MNT_YMD, ")
            strSql.AppendLine(" CHG_YMD, ")
            strSql.AppendLine(" INPMAN, ")
            strSql.AppendLine(" CNTER ")
            strSql.AppendLine(") VALUES (")
            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.KAISYA_CD) & "', ")
            strSql.AppendLine(" " & PI_HdStruct.KENSYU_DATA_NO & ", ")
            ' KENSYU_NO is trimmed and then left-padded with spaces to 9 characters, so "123 "
            ' becomes six spaces followed by 123; a value already 9 or more characters long keeps
            ' its length. Because Trim is called directly, a Nothing KENSYU_NO raises an exception
            ' before EscapeSqlText sees it, ending in the Catch with -255.
            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.KENSYU_NO.Trim.PadLeft(9)) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.TOKSK_CD) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.TOKSK_NM1) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.TOKSK_NM2) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.GENBA_CD) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.SOUKO_CD) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.HENK_YMD) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.LEASE_END_YMD) & "', ")

            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.KENSYU_YMD) & "', ")

            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.TAN_CD) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.BUKA_CD) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.JIGYOU_CD) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.HANBAI_1_HIN_CD) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.HANBAI_1_HIN_NM1) & "', ")
            ' Numeric fields are concatenated without quotes, so they enter the SQL as the text
            ' that VB string conversion produces for each value.
            strSql.AppendLine(" " & PI_HdStruct.HANBAI_1_SUR & ", ")
            strSql.AppendLine(" " & PI_HdStruct.HANBAI_1_TANKA & ", ")
            strSql.AppendLine(" " & PI_HdStruct.HANBAI_1_GENTANKA & ", ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.HANBAI_1_SIRSK_CD) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.HANBAI_1_BIKOU) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.HANBAI_2_HIN_CD) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.HANBAI_2_HIN_NM1) & "', ")
            strSql.AppendLine(" " & PI_HdStruct.HANBAI_2_SUR & ", ")
            strSql.AppendLine(" " & PI_HdStruct.HANBAI_2_TANKA & ", ")
            strSql.AppendLine(" " & PI_HdStruct.HANBAI_2_GENTANKA & ", ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.HANBAI_2_SIRSK_CD) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.HANBAI_2_BIKOU) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.HANBAI_3_HIN_CD) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.HANBAI_3_HIN_NM1) & "', ")
            strSql.AppendLine(" " & PI_HdStruct.HANBAI_3_SUR & ", ")
            strSql.AppendLine(" " & PI_HdStruct.HANBAI_3_TANKA & ", ")
            strSql.AppendLine(" " & PI_HdStruct.HANBAI_3_GENTANKA & ", ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.HANBAI_3_SIRSK_CD) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.HANBAI_3_BIKOU) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.MEMO) & "', ")
            strSql.AppendLine(" " & PI_HdStruct.DENHA_FL & ", ")
            ' The loop adds one per element of Bd, so LINE_CNT receives Bd.Count: 3 body rows give
            ' 3, and an empty list gives 0. The count is fixed when the header is inserted, and
            ' Insert_D54_KENSYU_BD does not change it.
            Dim i As Integer = 0
            Dim ii As Integer
            For ii = 0 To PI_HdStruct.Bd.Count - 1
                i += 1
            Next
            strSql.AppendLine(" " & i & ", ")
            ' MNT_PG_ID is the fixed literal D57 and MNT_PC_NM comes from the shared
            ' FK01.gstrTanmatuName, so neither is taken from PI_HdStruct.
            strSql.AppendLine(" 'D57', ")
            strSql.AppendLine(" '" & EscapeSqlText(FK01.gstrTanmatuName) & "', ")
            ' The same PI_MntYmd fills TRK_YMD, MNT_YMD and CHG_YMD, so a newly inserted header
            ' has all three dates equal.
            strSql.AppendLine(" '" & EscapeSqlText(PI_MntYmd) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_MntYmd) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_MntYmd) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_HdStruct.INPMAN) & "', ")
            ' A record flagged Add starts its counter at 0. Any other record continues from
            ' PI_HdStruct.CNTER plus one, for example 7 becomes 8, so a version check still
            ' holding 7 sees a change.
            If PI_HdStruct.KousinSiji = enmKouSiji.Add Then
                strSql.AppendLine(" " & 0 & " ")
            Else
                strSql.AppendLine(" " & PI_HdStruct.CNTER + 1 & " ")
            End If
            strSql.AppendLine(") ")

            ErrFlg = m_Com01.RunSql(strSql.ToString, SqlNum)
            ' Insert failures split three ways: LockErr, PrKeyErr when a row with the same primary
            ' key already exists, and any other non-Ok code. All three return -255 and differ only
            ' in the message.
            If ErrFlg = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                           "(検収データヘッダ　データNo[" & CStr(PI_HdStruct.KENSYU_DATA_NO) & _
                               "])"
                GoTo Exit_function
            ElseIf ErrFlg = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf & _
                            "(検収データヘッダ　データNo[" & CStr(PI_HdStruct.KENSYU_DATA_NO) & _
                            "])"
                GoTo Exit_function
            ElseIf ErrFlg <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "検収データヘッダの追加に失敗しました。" & vbCrLf & _
                            "(検収データヘッダ　データNo[" & CStr(PI_HdStruct.KENSYU_DATA_NO) & _
                            "])"
                GoTo Exit_function
            End If

            Insert_D53_KENSYU_HD = 0

Exit_function:

        Catch ex As Exception
            Dim objStackTrace As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStackTrace.GetMethod().ReflectedType.ToString & vbCrLf & _
                        objStackTrace.GetMethod.Name
        End Try

    End Function


    ''' <summary>
    ''' 検収データヘッダTBLのDelete
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_KensyuDataNo">検収データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>
    ''' 0  : 正常終了
    ''' -255 : その他エラー
    ''' </returns>
    Public Function Delete_D53_KENSYU_HD(ByVal PI_KaisyaCd As String, _
                                         ByVal PI_KensyuDataNo As Integer, _
                                         ByRef PO_ErrMsg As String) As Integer

        ' Default -255, as in the other methods.
        Delete_D53_KENSYU_HD = -255

        Dim ErrFlg As Com01Def.Com01Err
        Dim strSql As String
        Dim SqlNum As Integer
        Try
            PO_ErrMsg = ""
            strSql = ""

            strSql = strSql & "DELETE FROM D53_KENSYU_HD "
            strSql = strSql & "WHERE "
            strSql = strSql & " KENSYU_DATA_NO = " & CStr(PI_KensyuDataNo) & " AND "
            strSql = strSql & " KAISYA_CD = '" & EscapeSqlText(PI_KaisyaCd) & "' "

            ' SqlNum is filled but not inspected, so a delete that matches no header still returns
            ' 0; only LockErr and other non-Ok codes fail. This statement touches only
            ' D53_KENSYU_HD, not the body rows in D54_KENSYU_BD.
            ErrFlg = m_Com01.RunSql(strSql, SqlNum)
            If ErrFlg = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                            "(検収データヘッダ　データNo[" & CStr(PI_KensyuDataNo) & _
                            "])"
                GoTo Exit_function
            ElseIf ErrFlg <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "検収データヘッダの更新に失敗しました。" & vbCrLf & _
                            "(検収データヘッダ　データNo[" & CStr(PI_KensyuDataNo) & _
                            "])"
                GoTo Exit_function
            End If

            Delete_D53_KENSYU_HD = 0

Exit_function:

        Catch ex As Exception
            Dim objStackTrace As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStackTrace.GetMethod().ReflectedType.ToString & vbCrLf & _
                        objStackTrace.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 検収データボディTBLのInsert
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_KensyuDataNo">検収データNo</param>
    ''' <param name="PI_BdStruct">検収データボディ情報(単体)</param>
    ''' <param name="PI_MntYmd">1レコードに対するFrom～wkTableに変更があった時の日付(更新日付)</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>
    ''' 0  : 正常終了
    ''' -255 : その他エラー
    ''' </returns>
    Public Function Insert_D54_KENSYU_BD(ByVal PI_KaisyaCd As String, _
                                      ByVal PI_KensyuDataNo As Integer, _
                                      ByRef PI_BdStruct As gtypKensyuBd, _
                                      ByVal PI_MntYmd As String, _
                                      ByRef PO_ErrMsg As String) As Integer
        ' Each call writes exactly one D54_KENSYU_BD row. The row is tied to its header through
        ' the company code and data number passed separately from PI_BdStruct, and it is
        ' distinguished by PI_BdStruct.KENSYU_MEI_SEQ.
        Insert_D54_KENSYU_BD = -255
        Dim ErrFlg As Com01Def.Com01Err
        Dim strSql As New StringBuilder
        Dim SqlNum As Integer
        Try

            PO_ErrMsg = ""


            strSql.Length = 0
            strSql.AppendLine("INSERT INTO D54_KENSYU_BD (")

            strSql.AppendLine(" KAISYA_CD, ")
            strSql.AppendLine(" KENSYU_DATA_NO, ")
            strSql.AppendLine(" KENSYU_MEI_SEQ, ")
            strSql.AppendLine(" JDATA_NO, ")
            strSql.AppendLine(" JMEI_SEQ, ")
            strSql.AppendLine(" HIN_CD, ")
            strSql.AppendLine(" HIN_NM1, ")
            strSql.AppendLine(" KIKAKU, ")
            strSql.AppendLine(" SIRSK_CD, ")
            strSql.AppendLine(" SUR, ")
            strSql.AppendLine(" SEIBI_SUMI_SUR, ")
            strSql.AppendLine(" LEASE_END_YMD, ")
            strSql.AppendLine(" BIKOU, ")
            strSql.AppendLine(" MESSON_SUR, ")
            strSql.AppendLine(" MESSON_HIN_CD, ")
            strSql.AppendLine(" MESSON_HIN_NM, ")
            strSql.AppendLine(" MESSON_TANKA, ")
            strSql.AppendLine(" MESSON_GENTANKA, ")
            strSql.AppendLine(" MESSON_BIKOU, ")
            strSql.AppendLine(" MESSON_SIRSK_CD, ")
            strSql.AppendLine(" ZENSON_SUR, ")
            strSql.AppendLine(" ZENSON_HIN_CD, ")
            strSql.AppendLine(" ZENSON_HIN_NM, ")
            strSql.AppendLine(" ZENSON_TANKA, ")
            strSql.AppendLine(" ZENSON_GENTANKA, ")
            strSql.AppendLine(" ZENSON_BIKOU, ")
            strSql.AppendLine(" ZENSON_SIRSK_CD, ")
            strSql.AppendLine(" SYANAI_SEIBI_1_SUR, ")
            strSql.AppendLine(" SYANAI_SEIBI_1_BIKOU, ")
            strSql.AppendLine(" SYANAI_SEIBI_2_SUR, ")
            strSql.AppendLine(" SYANAI_SEIBI_2_BIKOU, ")
            strSql.AppendLine(" SYANAI_SEIBI_3_SUR, ")
            strSql.AppendLine(" SYANAI_SEIBI_3_BIKOU, ")
            strSql.AppendLine(" MESSON_SEIBIURI_DATA_NO, ")
            strSql.AppendLine(" ZENSON_SEIBIURI_DATA_NO, ")
            strSql.AppendLine(" SEIBI_SEIBIURI_DATA_NO, ")
            strSql.AppendLine(" LEASE_END_AKA_FL, ")
            strSql.AppendLine(" MNT_PG_ID, ")
            strSql.AppendLine(" MNT_PC_NM, ")
            strSql.AppendLine(" TRK_YMD, ")
            strSql.AppendLine(" MNT_YMD, ")
            strSql.AppendLine(" CHG_YMD, ")
            strSql.AppendLine(" INPMAN, ")
            strSql.AppendLine(" CNTER ")
            strSql.AppendLine(") VALUES (")
            ' The header key comes from the parameters, not from PI_BdStruct. The row belongs to a
            ' header only when these match the KAISYA_CD and KENSYU_DATA_NO used for that header.
            strSql.AppendLine(" '" & EscapeSqlText(PI_KaisyaCd) & "', ")
            strSql.AppendLine(" " & PI_KensyuDataNo & ", ")
            strSql.AppendLine(" " & PI_BdStruct.KENSYU_MEI_SEQ & ", ")
            strSql.AppendLine(" " & PI_BdStruct.JDATA_NO & ", ")
            strSql.AppendLine(" " & PI_BdStruct.JMEI_SEQ & ", ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_BdStruct.HIN_CD) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_BdStruct.HIN_NM1) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_BdStruct.KIKAKU) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_BdStruct.SIRSK_CD) & "', ")
            strSql.AppendLine(" " & PI_BdStruct.SUR & ", ")
            strSql.AppendLine(" " & PI_BdStruct.SEIBI_SUMI_SUR & ", ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_BdStruct.LEASE_END_YMD) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_BdStruct.BIKOU) & "', ")
            strSql.AppendLine(" " & PI_BdStruct.MESSON_SUR & ", ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_BdStruct.MESSON_HIN_CD) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_BdStruct.MESSON_HIN_NM) & "', ")
            strSql.AppendLine(" " & PI_BdStruct.MESSON_TANKA & ", ")
            strSql.AppendLine(" " & PI_BdStruct.MESSON_GENTANKA & ", ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_BdStruct.MESSON_BIKOU) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_BdStruct.MESSON_SIRSK_CD) & "', ")
            strSql.AppendLine(" " & PI_BdStruct.ZENSON_SUR & ", ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_BdStruct.ZENSON_HIN_CD) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_BdStruct.ZENSON_HIN_NM) & "', ")
            strSql.AppendLine(" " & PI_BdStruct.ZENSON_TANKA & ", ")
            strSql.AppendLine(" " & PI_BdStruct.ZENSON_GENTANKA & ", ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_BdStruct.ZENSON_BIKOU) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_BdStruct.ZENSON_SIRSK_CD) & "', ")
            strSql.AppendLine(" " & PI_BdStruct.SYANAI_SEIBI_1_SUR & ", ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_BdStruct.SYANAI_SEIBI_1_BIKOU) & "', ")
            strSql.AppendLine(" " & PI_BdStruct.SYANAI_SEIBI_2_SUR & ", ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_BdStruct.SYANAI_SEIBI_2_BIKOU) & "', ")
            strSql.AppendLine(" " & PI_BdStruct.SYANAI_SEIBI_3_SUR & ", ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_BdStruct.SYANAI_SEIBI_3_BIKOU) & "', ")
            strSql.AppendLine(" " & PI_BdStruct.MESSON_SEIBIURI_DATA_NO & ", ")
            strSql.AppendLine(" " & PI_BdStruct.ZENSON_SEIBIURI_DATA_NO & ", ")
            strSql.AppendLine(" " & PI_BdStruct.SEIBI_SEIBIURI_DATA_NO & ", ")
            strSql.AppendLine(" " & PI_BdStruct.LEASE_END_AKA_FL & ", ")
            ' Audit columns follow the header's pattern: the fixed program id D57, the terminal
            ' name from FK01.gstrTanmatuName, and PI_MntYmd for all three dates.
            strSql.AppendLine(" 'D57', ")
            strSql.AppendLine(" '" & EscapeSqlText(FK01.gstrTanmatuName) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_MntYmd) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_MntYmd) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_MntYmd) & "', ")
            strSql.AppendLine(" '" & EscapeSqlText(PI_BdStruct.INPMAN) & "', ")
            ' A body row always starts with CNTER 0, even when the header insert wrote CNTER + 1;
            ' no method here updates a body counter.
            strSql.AppendLine(" " & 0 & " ")
            strSql.AppendLine(") ")

            ErrFlg = m_Com01.RunSql(strSql.ToString, SqlNum)
            ' Body messages add KENSYU_MEI_SEQ to the data number so the failing detail row can be
            ' identified, and every failure still returns -255.
            If ErrFlg = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                            "(検収データボディ　データNo[" & CStr(PI_KensyuDataNo) & _
                            "]　明細SEQ[" & CStr(PI_BdStruct.KENSYU_MEI_SEQ) & _
                            "])"
                GoTo Exit_function
            ElseIf ErrFlg = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf & _
                            "(検収データボディ　データNo[" & CStr(PI_KensyuDataNo) & _
                            "]　明細SEQ[" & CStr(PI_BdStruct.KENSYU_MEI_SEQ) & _
                            "])"
                GoTo Exit_function
            ElseIf ErrFlg <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "検収データボディの追加に失敗しました。" & vbCrLf & _
                            "(検収データボディ　データNo[" & CStr(PI_KensyuDataNo) & _
                            "]　明細SEQ[" & CStr(PI_BdStruct.KENSYU_MEI_SEQ) & _
                            "])"
                GoTo Exit_function
            End If

            Insert_D54_KENSYU_BD = 0

Exit_function:

        Catch ex As Exception
            ' Same handler as the header methods: the exception text plus the running method's
            ' type and name go into PO_ErrMsg, and the result stays -255.
            Dim objStackTrace As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStackTrace.GetMethod().ReflectedType.ToString & vbCrLf & _
                        objStackTrace.GetMethod.Name
        End Try
    End Function

End Class
