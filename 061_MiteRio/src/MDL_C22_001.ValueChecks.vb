' Holds input checks and DataTable column helpers used while importing rows. Every function starts
' its result at -255 and sets 0 only after its work succeeds. An exception therefore yields -255
' with PO_ErrMsg set to the exception text plus the reflected type and method name.
' CheckDecimalPointValue has a third outcome, -50: it appends a row-numbered message to the
' caller's import error list and returns at once. The DataColumn helpers each add one typed column
' with a fixed default to a table the caller passes in, so column names must be unique within that
' table.
Partial Module MDL_C22_001


    Private Function CheckSingle(PI_chkstr As String, ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 whenever the success assignment is skipped, either by Exit Try or by an
        ' exception.
        CheckSingle = -255

        Try
            PO_ErrMsg = ""   '変数初期化

            ' Exit Try skips the success assignment. A string with a single quote at any
            ' position returns -255 with PO_ErrMsg left empty. An exception also returns -255,
            ' but with a message.
            If PI_chkstr.IndexOf("'") >= 0 Then
                Exit Try
            End If

            CheckSingle = 0

        Catch ex As Exception
            ' The StackTrace is built inside this method, so frame 0 is this function's own frame.
            ' The message therefore names this module and CheckSingle, not the caller.
            Dim st As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0) 'stack trace 情報取得
            PO_ErrMsg = ex.Message & vbCrLf + vbCrLf + _
                        st.GetMethod.ReflectedType.ToString + C_CHR_LINE_SEPARATER_vbcrlf + _
                        st.GetMethod.Name()
        End Try

    End Function

    Private Function CheckDecimalPointValue(PI_chkVal As String,
                                            PI_KoumokuId As String,
                                            ByRef PO_ImpErrLst As List(Of typImpErr),
                                            PI_Row As Integer,
                                            ByRef PO_ErrMsg As String) As Integer

        ' Three results are possible: 0 when the value passes or its item id has no rule, -50 when
        ' the digit limit is exceeded, and -255 on an exception.
        CheckDecimalPointValue = -255

        Dim sw_pointLen As Integer = 0
        Dim chkmsg As New System.Text.StringBuilder
        Dim wDecPoint As Decimal = 0

        Try
            ' Finds only the first dot. Everything after it counts as decimal digits, so "1.2.3"
            ' is counted as 3.
            sw_pointLen = PI_chkVal.IndexOf(".")
            If sw_pointLen = -1 Then '整数値以外から始まっている場合があるため
                wDecPoint = 0
            ElseIf sw_pointLen > -1 Then
                ' The digit count is the length of the text after the dot. For "12.345", IndexOf
                ' gives 2 and Substring(3) is "345", so the count is 3. A value with nothing after
                ' the dot, such as "100.", counts as 0.
                wDecPoint = PI_chkVal.Substring(sw_pointLen + 1).Length
            End If

            ' Each case compares the digit count with that item's limit. Some limits come from the
            ' gKeta globals and others are fixed numbers written in the case. When the limit is
            ' exceeded, one message is appended and the function exits with -50, so a value adds
            ' at most one entry.
            Select Case PI_KoumokuId

                Case "TANKA"

                    If wDecPoint > gKetaTANKA_SYOSU_DISP Then
                        ' The error list receives PI_Row plus one, so row index 4 is reported as
                        ' row 5. PO_ErrMsg is left untouched on this path.
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "単価が小数点以下" & gKetaTANKA_SYOSU_DISP & "桁を超えているため、インポートできません。")
                        CheckDecimalPointValue = -50
                        Exit Function
                    End If

                Case "GENTANKA"

                    If wDecPoint > gKetaTANKA_SYOSU_DISP Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "原単価が小数点以下" & gKetaTANKA_SYOSU_DISP & "桁を超えているため、インポートできません。")
                        CheckDecimalPointValue = -50
                        Exit Function
                    End If

                Case "INSU" '員数

                    If wDecPoint > gKetaSUR_SYOSU_DISP Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "員数が小数点以下" & gKetaSUR_SYOSU_DISP & "桁を超えているため、インポートできません。")
                        CheckDecimalPointValue = -50
                        Exit Function
                    End If

                Case "TANI_JUR" '単位重量

                    If wDecPoint > 6 Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "単位重量が小数点以下" & 6 & "桁を超えているため、インポートできません。") '重量表示桁数プロパティが無いため定数で入れる
                        CheckDecimalPointValue = -50
                        Exit Function
                    End If

                Case "JUR" '重量

                    If wDecPoint > gKetaJUR_SYOSU_DISP Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "重量が小数点以下" & gKetaJUR_SYOSU_DISP & "桁を超えているため、インポートできません。")
                        CheckDecimalPointValue = -50
                        Exit Function
                    End If

                Case "SUNPOU_1"  '寸法1

                    ' The three SUNPOU dimensions allow 2 digits: "12.34" passes, while "12.345"
                    ' fails with -50.
                    If wDecPoint > 2 Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "寸法１が小数点以下" & 2 & "桁を超えているため、インポートできません。")
                        CheckDecimalPointValue = -50
                        Exit Function
                    End If

                Case "SUNPOU_2" '寸法2

                    If wDecPoint > 2 Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "寸法２が小数点以下" & 2 & "桁を超えているため、インポートできません。")
                        CheckDecimalPointValue = -50
                        Exit Function
                    End If

                Case "SUNPOU_3" '寸法3

                    If wDecPoint > 2 Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "寸法３が小数点以下" & 2 & "桁を超えているため、インポートできません。")
                        CheckDecimalPointValue = -50
                        Exit Function
                    End If

                Case "KOUSA_1_P" '公差1(+)

                    ' All eight KOUSA plus and minus tolerances share a fixed limit of 3 digits.
                    ' For example, "0.0025" has 4 digits and is rejected.
                    If wDecPoint > 3 Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差１(+)が小数点以下" & 3 & "桁を超えているため、インポートできません。")
                        CheckDecimalPointValue = -50
                        Exit Function
                    End If

                Case "KOUSA_1_N" '公差1(-)

                    If wDecPoint > 3 Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差１(-)が小数点以下" & 3 & "桁を超えているため、インポートできません。")
                        CheckDecimalPointValue = -50
                        Exit Function
                    End If

                Case "KOUSA_2_P" '公差2(+)

                    If wDecPoint > 3 Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差２(+)が小数点以下" & 3 & "桁を超えているため、インポートできません。")
                        CheckDecimalPointValue = -50
                        Exit Function
                    End If

                Case "KOUSA_2_N" '公差2(-)

                    If wDecPoint > 3 Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差２(-)が小数点以下" & 3 & "桁を超えているため、インポートできません。")
                        CheckDecimalPointValue = -50
                        Exit Function
                    End If

                Case "KOUSA_3_P" '公差3(+)

                    If wDecPoint > 3 Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差３(+)が小数点以下" & 3 & "桁を超えているため、インポートできません。")
                        CheckDecimalPointValue = -50
                        Exit Function
                    End If

                Case "KOUSA_3_N" '公差3(-)

                    If wDecPoint > 3 Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差３(-)が小数点以下" & 3 & "桁を超えているため、インポートできません。")
                        CheckDecimalPointValue = -50
                        Exit Function
                    End If

                Case "KOUSA_4_P" '公差4(+)

                    If wDecPoint > 3 Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差４(+)が小数点以下" & 3 & "桁を超えているため、インポートできません。")
                        CheckDecimalPointValue = -50
                        Exit Function
                    End If

                Case "KOUSA_4_N" '公差4(-)

                    If wDecPoint > 3 Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "公差４(-)が小数点以下" & 3 & "桁を超えているため、インポートできません。")
                        CheckDecimalPointValue = -50
                        Exit Function
                    End If

                ' SUNPOU_4 also has a fixed limit of 2, but its message uses a different item
                ' label from SUNPOU_1 to SUNPOU_3.
                Case "SUNPOU_4" 'S

                    If wDecPoint > 2 Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "長さが小数点以下" & 2 & "桁を超えているため、インポートできません。")
                        CheckDecimalPointValue = -50
                        Exit Function
                    End If

                ' The four NAGASA ids share one global limit and one message text, so the message
                ' does not say which of the four failed.
                Case "JYU_NAGASA", "URI_NAGASA", "HTU_NAGASA", "SIR_NAGASA" 'W

                    If wDecPoint > gKetaNAGASA_SYOSU_DISP Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "延べ長さが小数点以下" & gKetaNAGASA_SYOSU_DISP & "桁を超えているため、インポートできません。")
                        CheckDecimalPointValue = -50
                        Exit Function
                    End If

                Case "KIN"     'X

                    ' Only a zero digit count passes here. "100" and "100." are accepted, while
                    ' "100.0" is rejected even though its value is whole.
                    If wDecPoint <> 0 Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "金額が整数ではない数値が使用されているため、インポートできません。")
                        CheckDecimalPointValue = -50
                        Exit Function
                    End If

                Case "GENKA"     'Y

                    If wDecPoint <> 0 Then
                        AddToImpErrLst(PO_ImpErrLst, PI_Row + 1, "原価が整数ではない数値が使用されているため、インポートできません。")
                        CheckDecimalPointValue = -50
                        Exit Function
                    End If

                Case Else  '上記以外は判定する必要なし

            End Select

            ' Reached only when the item id matched no case or the digit count was within its
            ' limit.
            CheckDecimalPointValue = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0) 'stack trace 情報取得
            ' Set only on an exception, with the same layout as CheckSingle. Callers see errors
            ' from this function in two places: PO_ImpErrLst for digit limits and PO_ErrMsg for
            ' exceptions.
            PO_ErrMsg = ex.Message & vbCrLf + vbCrLf + _
                        st.GetMethod.ReflectedType.ToString + C_CHR_LINE_SEPARATER_vbcrlf + _
                        st.GetMethod.Name()
        End Try

    End Function

    Private Function DataColumn_Str(ByRef PO_dt As DataTable,
                                    PI_colNm As String,
                                    ByRef PO_ErrMsg As String) As Integer

        ' -255 is returned when Columns.Add throws, for example on a duplicate column name in
        ' PO_dt or a table that is Nothing.
        DataColumn_Str = -255

        Dim dc As DataColumn

        Try
            PO_ErrMsg = ""   '変数初期化

            'カラム設定
            dc = New DataColumn(PI_colNm, GetType(String))
            'デフォルト値設定
            dc.DefaultValue = ""

            'DataTableに追加
            PO_dt.Columns.Add(dc)

            DataColumn_Str = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0) 'stack trace 情報取得
            PO_ErrMsg = ex.Message & vbCrLf + vbCrLf + _
                        st.GetMethod.ReflectedType.ToString + C_CHR_LINE_SEPARATER_vbcrlf + _
                        st.GetMethod.Name()
        End Try

    End Function

    Private Function DataColumn_Dec(ByRef PO_dt As DataTable,
                                    PI_colNm As String,
                                    ByRef PO_ErrMsg As String) As Integer

        DataColumn_Dec = -255

        Dim dc As DataColumn

        Try
            PO_ErrMsg = ""   '変数初期化

            'カラム設定
            dc = New DataColumn(PI_colNm, GetType(Decimal))
            'デフォルト値設定
            dc.DefaultValue = 0I

            'DataTableに追加
            PO_dt.Columns.Add(dc)

            DataColumn_Dec = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0) 'stack trace 情報取得
            PO_ErrMsg = ex.Message & vbCrLf + vbCrLf + _
                        st.GetMethod.ReflectedType.ToString + C_CHR_LINE_SEPARATER_vbcrlf + _
                        st.GetMethod.Name()
        End Try

    End Function

    Private Function DataColumn_Int(ByRef PO_dt As DataTable,
                                    PI_colNm As String,
                                    ByRef PO_ErrMsg As String) As Integer

        DataColumn_Int = -255

        Dim dc As DataColumn

        Try
            PO_ErrMsg = ""   '変数初期化

            'カラム設定
            dc = New DataColumn(PI_colNm, GetType(Integer))
            'デフォルト値設定
            dc.DefaultValue = 0I

            'DataTableに追加
            PO_dt.Columns.Add(dc)

            DataColumn_Int = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0) 'stack trace 情報取得
            PO_ErrMsg = ex.Message & vbCrLf + vbCrLf + _
                        st.GetMethod.ReflectedType.ToString + C_CHR_LINE_SEPARATER_vbcrlf + _
                        st.GetMethod.Name()
        End Try

    End Function

    Private Function DataColumn_IntIndex(ByRef PO_dt As DataTable,
                                         PI_colNm As String,
                                         ByRef PO_ErrMsg As String) As Integer

        DataColumn_IntIndex = -255

        Dim dc As DataColumn

        Try
            PO_ErrMsg = ""   '変数初期化

            'カラム設定
            dc = New DataColumn(PI_colNm, GetType(Integer))
            'デフォルト値設定
            dc.DefaultValue = -1I

            'DataTableに追加
            PO_dt.Columns.Add(dc)

            ' Reached only after Columns.Add succeeds. A failed add leaves PO_dt without the
            ' column and returns -255.
            DataColumn_IntIndex = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = (New System.Diagnostics.StackTrace).GetFrame(0) 'stack trace 情報取得
            PO_ErrMsg = ex.Message & vbCrLf + vbCrLf + _
                        st.GetMethod.ReflectedType.ToString + C_CHR_LINE_SEPARATER_vbcrlf + _
                        st.GetMethod.Name()
        End Try

    End Function

End Module
