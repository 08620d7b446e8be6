''' <summary>
''' Reads and writes C15_UNYO settings for the current company gstrKaiCd, and collects unposted
''' slips. Each function clears its message output and returns 0 on success or -255 on failure. A
''' caught exception becomes its message plus the type and method name from stack frame 0, which is
''' the function itself. Text placed in SQL literals has its single quotes doubled.
''' </summary>
Module UnyoSettingsModule
    ''' <summary>
    ''' 入力可能最小年月(INP_MIN_YMD)を更新する
    ''' </summary>
    ''' <param name="PI_InpMinYmd">運用マスタにセットする入力可能年月</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    Public Function UpdateUnyoINP_MIN_YMD(ByVal PI_InpMinYmd As String,
                                          ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As New System.Text.StringBuilder
        Dim RtnCode As Integer = -255

        Try

            PO_ErrMsg = ""

            '****** Ｃ１５_運用更新 ******
            'Ｃ１５_運用更新SQL作成
            strSQL.Length = 0
            ' Unlike the count form's update, there is no PG_ID filter, so every INP_MIN_YMD row
            ' of the company gets the value.
            strSQL.Append("UPDATE C15_UNYO SET UNYO_VAL ='" & Replace(PI_InpMinYmd, "'", "''") & "' WHERE UNYO_KEY ='INP_MIN_YMD' AND KAISYA_CD='" & Replace(gstrKaiCd, "'", "''") & "' ")

            Dim lngRecAffects As Integer = 0
            ' Only a negative RunSql result counts as failure, so an update that touches zero rows
            ' still returns 0.
            If gcnnMain.RunSql(strSQL.ToString, lngRecAffects) < 0 Then
                PO_ErrMsg = "入力可能年月日自の更新に失敗しました"
                Exit Try
            End If
            RtnCode = 0

        Catch ex As Exception

            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        End Try

        Return RtnCode
    End Function


    ''' <summary>
    ''' C15_運用より取得ー＞入力可能年月
    ''' </summary>
    ''' <param name="PO_InpMinYmd">入力可能最小年月日</param>
    ''' <param name="PO_InpMaxYmd">入力可能最大年月日</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    Public Function GetUnyoInpYmd(ByRef PO_InpMinYmd As String,
                                  ByRef PO_InpMaxYmd As String,
                                  ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As New System.Text.StringBuilder
        Dim RtnCode As Integer = -255

        Try

            PO_ErrMsg = ""
            ' These are cleared first, so callers see empty strings when the read fails.
            PO_InpMinYmd = ""
            PO_InpMaxYmd = ""

            strSQL.Length = 0
            strSQL.AppendLine("SELECT * FROM C15_UNYO WHERE UNYO_KEY IN ('INP_MIN_YMD','INP_MAX_YMD') AND KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "'  ")

            Dim ds As New DataSet
            If gcnnMain.ExecuteAdapter(strSQL.ToString, ds, "") <> 0 Then
                PO_ErrMsg = "入力可能年月日の取得に失敗しました。"
                Exit Try
            End If

            ' Only rows 0 and 1 are read, and they are matched by UNYO_KEY, so their order does
            ' not matter. With fewer than two rows, the index access throws and the Catch returns
            ' -255 with a message.
            For i As Integer = 0 To 1
                If ds.Tables(0).Rows(i)("UNYO_KEY").ToString = "INP_MIN_YMD" Then
                    PO_InpMinYmd = ds.Tables(0).Rows(i)("UNYO_VAL").ToString
                End If
                If ds.Tables(0).Rows(i)("UNYO_KEY").ToString = "INP_MAX_YMD" Then
                    PO_InpMaxYmd = ds.Tables(0).Rows(i)("UNYO_VAL").ToString
                End If
            Next

            RtnCode = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        End Try

        Return RtnCode
    End Function


    ''' <summary>
    ''' 未計上データのチェック
    ''' </summary>
    ''' <returns>-255：エラー／0:チェックOK／15:エラー15(表示あり)</returns>
    Public Function GetMikeijouCheck(ByRef PO_MikeijouList As List(Of String), ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As New System.Text.StringBuilder
        Dim strWhere As String
        Dim RtnCode As Integer = -255
        Dim ds As New DataSet
        Dim strTmp As String
        Dim Ret As Com01Def.Com01Err

        Try

            PO_ErrMsg = ""

            'WHERE書き
            strSQL.Length = 0
            strSQL.AppendLine(" WHERE ")
            strSQL.AppendLine(" KEIJO_FL=" & 0 & " AND  ")
            ' The period bounds are compared as strings and include both ends.
            strSQL.AppendLine(" DEN_YMD>='" & Replace(g_strKikanFrom, "'", "''") & "' AND DEN_YMD <='" & Replace(g_strKikanTo, "'", "''") & "' AND ")
            strSQL.AppendLine(" KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "' ")
            ' The same WHERE text is appended to both the purchase header query and the sales
            ' header query.
            strWhere = strSQL.ToString

            'SQL文の作成：仕入・売上
            strSQL.Length = 0
            strSQL.AppendLine(" SELECT * FROM( ")
            strSQL.AppendLine(" SELECT  ")
            strSQL.AppendLine(" '仕入' AS DEN_KBN, ")
            strSQL.AppendLine(" DEN_NO AS DEN_NO ")
            strSQL.AppendLine(" FROM D31_SIR_HD ")
            strSQL.AppendLine(strWhere)
            strSQL.AppendLine(" UNION ALL ")
            strSQL.AppendLine(" SELECT  ")
            strSQL.AppendLine(" '売上' AS DEN_KBN, ")
            strSQL.AppendLine(" DEN_NO ")
            strSQL.AppendLine(" FROM D11_URI_HD ")
            strSQL.AppendLine(strWhere)
            strSQL.AppendLine(" ) AS A ")
            strSQL.AppendLine(" ORDER BY  ")
            ' Sorting by the kind text and then DEN_NO keeps each kind's slips together.
            strSQL.AppendLine(" A.DEN_KBN,A.DEN_NO ")

            Ret = gcnnMain.ExecuteAdapter(strSQL.ToString, ds, "")
            If Ret <> 0 Then
                ' Com01Err.Inv returns 15 with no message. Any other nonzero result returns -255
                ' with a message.
                If Ret = Com01Def.Com01Err.Inv Then
                    '例外処理：仕入・売上
                    RtnCode = 15
                Else
                    PO_ErrMsg = "未計上ﾃﾞｰﾀの取得に失敗しました"
                End If
                Exit Try
            End If

            For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                ' Each entry is the kind and the number joined by a comma, for example "仕入,1024".
                strTmp = ds.Tables(0).Rows(i)("DEN_KBN") & "," & ds.Tables(0).Rows(i)("DEN_NO")
                PO_MikeijouList.Add(strTmp)
            Next

            RtnCode = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        Finally

            ' Disposal errors are swallowed so they cannot replace the result already set.
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
                ' 無視
            End Try

        End Try

        Return RtnCode
    End Function


End Module
