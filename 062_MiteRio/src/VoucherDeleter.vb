''' <summary>
''' Purges old voucher data of one kind for the company in gstrKaiCd, using the work table
''' WC30_DEL_DENPYO as the list of voucher numbers to remove. DelDenpyo empties the work table, then
''' dispatches on PI_DelDenpyo to one Del*Data function. That function calls its InsertDelWK_*
''' partner, which inserts rows of (company, kind code, number) for vouchers dated up to the cut-off
''' m_DelSetlYmd. It then runs one joined DELETE per related table against those work rows.
''' DelCUTData and DelNykData add a second pass through the CLS_D63_Cut and CLS_D71_Nyk helpers.
''' Every function returns 0 on success or -255 with PO_ErrMsg filled, and callers stop at the first
''' non-zero result.
''' </summary>
Module VoucherDeleter
    Private m_dsDenpyo As DataSet
    Private m_clsMit As CLS_D01_Mit
    Private m_clsJyu As CLS_D06_Jyu
    Private m_clsUri As CLS_D11_Uri
    Private m_clsHtu As CLS_D21_Htu
    Private m_clsSir As CLS_D31_Sir
    Private m_clsNsk As CLS_D41_Nsk
    Private m_clsPrd As CLS_D61_Prd
    ''' <summary>
    ''' Replaced by each DelCUTData call and used there to read cut sequence lists and to update and
    ''' delete R32_YUKO_SOUKO_HIN rows per cut record.
    ''' </summary>
    Private m_clsCut As CLS_D63_Cut
    ''' <summary>
    ''' Replaced by each DelNykData call; its m_Joken condition is reset and refilled for every
    ''' header in the second pass.
    ''' </summary>
    Private m_clsNyk As CLS_D71_Nyk
    Private m_clsSha As CLS_D81_Sha

    ''' <summary>
    ''' Entry point. PI_DelDenpyo must be one of the ten Japanese kind names in the Select Case. Any
    ''' other text matches no case, so only the work table is emptied and 0 is returned with nothing
    ''' deleted. The result is 0 on success, and -255 when the work table cannot be emptied, when
    ''' the chosen purge fails, or when an exception occurs. In each failure case PO_ErrMsg carries
    ''' the reason.
    ''' </summary>
    Public Function DelDenpyo(ByVal PI_DelDenpyo As String, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New System.Text.StringBuilder()
        ' Assigning the function name presets the return value, so every Exit Function before the
        ' final assignment reports failure.
        DelDenpyo = -255

        Try
            PO_ErrMsg = ""
            ' The timeout is assigned through the Com01Def type before any statement runs and is
            ' not restored afterwards, so it stays in effect for later statements in the process.
            Com01Def.C_sqlTimeout = 1800

            strSQL.Length = 0
            ' The work table is emptied first so that numbers left over from an earlier run cannot
            ' widen this run's deletes. The InsertDelWK_* functions only append rows.
            strSQL.AppendLine("DELETE FROM WC30_DEL_DENPYO ")
            If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                PO_ErrMsg = "削除ワークの更新に失敗しました"
                Exit Function
            End If

            ' Exactly one kind is purged per call. Each branch fills the work table with its own
            ' kind code and deletes by it, and stops at the first failure with PO_ErrMsg already
            ' set by the callee.
            Select Case PI_DelDenpyo
                Case "見積"
                    If DelMitData(PO_ErrMsg) <> 0 Then Exit Function
                Case "受注"
                    If DelJyuData(PO_ErrMsg) <> 0 Then Exit Function
                Case "売上"
                    If DelUriData(PO_ErrMsg) <> 0 Then Exit Function
                Case "入金"
                    If DelNykData(PO_ErrMsg) <> 0 Then Exit Function
                Case "発注"
                    If DelHtuData(PO_ErrMsg) <> 0 Then Exit Function
                Case "仕入"
                    If DelSirData(PO_ErrMsg) <> 0 Then Exit Function
                Case "支払"
                    If DelShaData(PO_ErrMsg) <> 0 Then Exit Function
                Case "入出庫"
                    If DelNskData(PO_ErrMsg) <> 0 Then Exit Function
                Case "生産"
                    If DelPrdData(PO_ErrMsg) <> 0 Then Exit Function
                Case "切断"
                    If DelCUTData(PO_ErrMsg) <> 0 Then Exit Function
            End Select
            ' Reached only when the chosen branch returned 0 or no branch matched.
            DelDenpyo = 0
        Catch ex As Exception
            ' Frame 0 of a freshly built StackTrace is the current method, so the message ends
            ' with this module's type and the method name where the exception was caught. The same
            ' pattern appears in every function below, and in each one the return value stays
            ' -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Deletes every row tied to the work rows of kind '5' from the nine tables below, in array
    ''' order. Nothing in this module rolls back tables already emptied if a later table fails.
    ''' </summary>
    Private Function DelUriData(ByRef PO_ErrMsg As String) As Integer

        DelUriData = -255

        Dim strSQL As New System.Text.StringBuilder()
        ' Order matters only for failure reporting: the loop stops at the first table whose delete
        ' fails and appends that table name to PO_ErrMsg. R11_URINYUKN, R12_SEIQ and D16_URI_KESI
        ' are also purged by DelNykData, so the kind filters below keep the two purges from
        ' removing each other's rows.
        Dim strTableName As String() = {
            "D11_URI_HD",
            "D12_URI_BD",
            "DR11_URI_HD_LOG",
            "DR12_URI_BD_LOG",
            "R11_URINYUKN",
            "R12_SEIQ",
            "R31_SOUKO_HIN",
            "D16_URI_KESI",
            "R13_KAISYU_YOTEI"}
        Try
            m_clsUri = New CLS_D11_Uri(gcnnMain)

            'ワークに登録
            If InsertDelWK_Uri(PO_ErrMsg) <> 0 Then Exit Function

            ' Each statement has the T-SQL form DELETE alias FROM table alias LEFT JOIN work. The
            ' WHERE test WK.DATA_NO IS NOT NULL keeps only target rows that found a matching work
            ' row. Because of that, every condition placed in the ON clause acts as a filter on
            ' which rows are deleted, not just on which work row is joined.
            For i As Integer = 0 To strTableName.Length - 1
                strSQL.Length = 0
                strSQL.AppendLine("DELETE URI ")
                strSQL.AppendLine("FROM " & strTableName(i) & " AS URI ")
                strSQL.AppendLine("LEFT JOIN WC30_DEL_DENPYO AS WK ON ")
                strSQL.AppendLine("WK.DEN_BNR_CD ='5' AND  ")
                If strTableName(i) = "D08_JYU_SYUKKA" Then
                    strSQL.AppendLine("WK.DATA_NO = URI.URI_DATA_NO AND  ")
                Else
                    strSQL.AppendLine("WK.DATA_NO = URI.DATA_NO AND  ")
                End If
                ' R11_URINYUKN and R12_SEIQ rows are deleted only when their own DEN_BNR_CD is '5'
                ' or '9'. R31_SOUKO_HIN rows are deleted only when it is '5'. For example, with
                ' work row ('5', 100), an R11 row with DATA_NO 100 and code '9' is deleted, but
                ' one with code '6' is kept. The other tables are matched on DATA_NO alone.
                Select Case strTableName(i)
                    Case "R11_URINYUKN",
                         "R12_SEIQ"
                        strSQL.AppendLine("(URI.DEN_BNR_CD ='5' OR URI.DEN_BNR_CD ='9') AND  ")
                    Case Else
                        If strTableName(i) = "R31_SOUKO_HIN" Then
                            strSQL.AppendLine("URI.DEN_BNR_CD ='5' AND  ")
                        End If
                End Select
                ' The work row must belong to the same company, and the WHERE clause below applies
                ' the same company test to the target row.
                strSQL.AppendLine("WK.KAISYA_CD = '" & SqlQuote(gstrKaiCd) & "' ")
                strSQL.AppendLine("WHERE  ")
                strSQL.AppendLine("WK.DATA_NO IS NOT NULL AND  ")
                strSQL.AppendLine("URI.KAISYA_CD ='" & SqlQuote(gstrKaiCd) & "' ")
                If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                    PO_ErrMsg = "売上ﾃﾞｰﾀの削除に失敗しました" & strTableName(i)
                    Exit Function
                End If
            Next
            DelUriData = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Deletes rows for work rows of kind '4' from the order header, body, their logs,
    ''' D08_JYU_SYUKKA and R32_YUKO_SOUKO_HIN, stopping at the first failing table.
    ''' </summary>
    Private Function DelJyuData(ByRef PO_ErrMsg As String) As Integer

        DelJyuData = -255

        Dim strSQL As New System.Text.StringBuilder()
        ' The work table holds JDATA_NO values for this kind, so five of these tables are matched
        ' on their JDATA_NO column, and only R32_YUKO_SOUKO_HIN is matched on DATA_NO.
        Dim strTableName As String() = {
            "D06_JYU_HD",
            "D07_JYU_BD",
            "DR06_JYU_HD_LOG",
            "DR07_JYU_BD_LOG",
            "D08_JYU_SYUKKA",
            "R32_YUKO_SOUKO_HIN"}
        Try
            m_clsJyu = New CLS_D06_Jyu(gcnnMain)

            'ワークに登録
            If InsertDelWK_Jyu(PO_ErrMsg) <> 0 Then Exit Function

            For i As Integer = 0 To strTableName.Length - 1
                strSQL.Length = 0
                strSQL.AppendLine("DELETE JYU ")
                strSQL.AppendLine("FROM " & strTableName(i) & " AS JYU ")
                strSQL.AppendLine("LEFT JOIN WC30_DEL_DENPYO AS WK ON ")
                strSQL.AppendLine("WK.DEN_BNR_CD ='4' AND  ")
                ' R32_YUKO_SOUKO_HIN is keyed by DATA_NO plus a kind code. The second Select Case
                ' adds DEN_BNR_CD = '4' so that R32 rows of other kinds carrying the same number,
                ' such as the '0' and 'A' rows purged by DelHtuData and DelPrdData, survive.
                Select Case strTableName(i)
                    Case "R32_YUKO_SOUKO_HIN"
                        strSQL.AppendLine("WK.DATA_NO = JYU.DATA_NO AND  ")
                    Case Else
                        strSQL.AppendLine("WK.DATA_NO = JYU.JDATA_NO AND  ")
                End Select
                Select Case strTableName(i)
                    Case "R32_YUKO_SOUKO_HIN"
                        strSQL.AppendLine("JYU.DEN_BNR_CD ='4' AND  ")
                End Select
                strSQL.AppendLine("WK.KAISYA_CD = '" & SqlQuote(gstrKaiCd) & "' ")
                strSQL.AppendLine("WHERE  ")
                strSQL.AppendLine("WK.DATA_NO IS NOT NULL AND  ")
                strSQL.AppendLine("JYU.KAISYA_CD ='" & SqlQuote(gstrKaiCd) & "' ")
                ' A non-zero RunSql result ends the loop. Tables earlier in the array stay purged,
                ' and the failing table's name is appended to the message.
                If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                    PO_ErrMsg = "受注ﾃﾞｰﾀの削除に失敗しました" & strTableName(i)
                    Exit Function
                End If
            Next
            DelJyuData = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Deletes rows for work rows of kind 'C' from the two header/body tables and their logs. All
    ''' four are matched on MDATA_NO with no per-table kind filter.
    ''' </summary>
    Private Function DelMitData(ByRef PO_ErrMsg As String) As Integer

        DelMitData = -255

        Dim strSQL As New System.Text.StringBuilder()
        Dim strTableName As String() = {
            "D01_MIT_HD",
            "D02_MIT_BD",
            "DR01_MIT_HD_LOG",
            "DR02_MIT_BD_LOG"}
        Try
            m_clsMit = New CLS_D01_Mit(gcnnMain)

            'ワークに登録
            If InsertDelWK_Mit(PO_ErrMsg) <> 0 Then Exit Function

            ' The statement shape is the same for all four tables, so only the table name changes
            ' between iterations.
            For i As Integer = 0 To strTableName.Length - 1
                strSQL.Length = 0
                strSQL.AppendLine("DELETE MIT ")
                strSQL.AppendLine("FROM " & strTableName(i) & " AS MIT ")
                strSQL.AppendLine("LEFT JOIN WC30_DEL_DENPYO AS WK ON ")
                strSQL.AppendLine("WK.DEN_BNR_CD ='C' AND  ")
                strSQL.AppendLine("WK.DATA_NO = MIT.MDATA_NO AND  ")
                strSQL.AppendLine("WK.KAISYA_CD = '" & SqlQuote(gstrKaiCd) & "' ")
                strSQL.AppendLine("WHERE  ")
                strSQL.AppendLine("WK.DATA_NO IS NOT NULL AND  ")
                strSQL.AppendLine("MIT.KAISYA_CD ='" & SqlQuote(gstrKaiCd) & "' ")
                If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                    PO_ErrMsg = "見積ﾃﾞｰﾀの削除に失敗しました" & strTableName(i)
                    Exit Function
                End If
            Next
            DelMitData = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Mirrors DelUriData for kind '1'. Every table is matched on DATA_NO. R21_SIRSHA and R22_SIHA
    ''' rows are deleted only when their kind is '1' or '9', and R31_SOUKO_HIN rows only when their
    ''' kind is '1'.
    ''' </summary>
    Private Function DelSirData(ByRef PO_ErrMsg As String) As Integer

        DelSirData = -255

        Dim strSQL As New System.Text.StringBuilder()
        ' R21_SIRSHA, R22_SIHA and D36_SIR_KESI are also purged by DelShaData under kind '3', and
        ' the kind filters below separate the two purges' rows.
        Dim strTableName As String() = {
            "D31_SIR_HD",
            "D32_SIR_BD",
            "DR31_SIR_HD_LOG",
            "DR32_SIR_BD_LOG",
            "R21_SIRSHA",
            "R22_SIHA",
            "R31_SOUKO_HIN",
            "D36_SIR_KESI",
            "R23_KESAI_YOTEI"}
        Try
            m_clsSir = New CLS_D31_Sir(gcnnMain)

            'ワークに登録
            If InsertDelWK_Sir(PO_ErrMsg) <> 0 Then Exit Function

            For i As Integer = 0 To strTableName.Length - 1
                strSQL.Length = 0
                strSQL.AppendLine("DELETE SIR ")
                strSQL.AppendLine("FROM " & strTableName(i) & " AS SIR ")
                strSQL.AppendLine("LEFT JOIN WC30_DEL_DENPYO AS WK ON ")
                strSQL.AppendLine("WK.DEN_BNR_CD ='1' AND  ")
                If strTableName(i) = "D23_HTU_NYUUKA" Then
                    strSQL.AppendLine("WK.DATA_NO = SIR.SIR_DATA_NO AND  ")
                Else
                    strSQL.AppendLine("WK.DATA_NO = SIR.DATA_NO AND  ")
                End If
                ' For example, with work row ('1', 55), an R22_SIHA row with DATA_NO 55 and code
                ' '3' is kept, because only codes '1' and '9' pass here.
                Select Case strTableName(i)
                    Case "R21_SIRSHA",
                         "R22_SIHA"
                        strSQL.AppendLine("(SIR.DEN_BNR_CD ='1' OR SIR.DEN_BNR_CD ='9') AND  ")
                    Case Else
                        If strTableName(i) = "R31_SOUKO_HIN" Then
                            strSQL.AppendLine("SIR.DEN_BNR_CD ='1' AND  ")
                        End If
                End Select
                strSQL.AppendLine("WK.KAISYA_CD = '" & SqlQuote(gstrKaiCd) & "' ")
                strSQL.AppendLine("WHERE  ")
                strSQL.AppendLine("WK.DATA_NO IS NOT NULL AND  ")
                strSQL.AppendLine("SIR.KAISYA_CD ='" & SqlQuote(gstrKaiCd) & "' ")
                If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                    PO_ErrMsg = "仕入ﾃﾞｰﾀの削除に失敗しました" & strTableName(i)
                    Exit Function
                End If
            Next
            DelSirData = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Deletes rows for work rows of kind '0', which hold HDATA_NO values. The tables are matched
    ''' on HDATA_NO, except R32_YUKO_SOUKO_HIN, which is matched on DATA_NO with its own kind code
    ''' '0'.
    ''' </summary>
    Private Function DelHtuData(ByRef PO_ErrMsg As String) As Integer

        DelHtuData = -255

        Dim strSQL As New System.Text.StringBuilder()
        ' D23_HTU_NYUUKA is removed together with the header and body, so its rows go with each
        ' purged HDATA_NO.
        Dim strTableName As String() = {
            "D21_HTU_HD",
            "D22_HTU_BD",
            "DR21_HTU_HD_LOG",
            "DR22_HTU_BD_LOG",
            "D23_HTU_NYUUKA",
            "R32_YUKO_SOUKO_HIN"}
        Try
            m_clsHtu = New CLS_D21_Htu(gcnnMain)

            'ワークに登録
            If InsertDelWK_Htu(PO_ErrMsg) <> 0 Then Exit Function

            For i As Integer = 0 To strTableName.Length - 1
                strSQL.Length = 0
                strSQL.AppendLine("DELETE HTU ")
                strSQL.AppendLine("FROM " & strTableName(i) & " AS HTU ")
                strSQL.AppendLine("LEFT JOIN WC30_DEL_DENPYO AS WK ON ")
                strSQL.AppendLine("WK.DEN_BNR_CD ='0' AND  ")
                ' Same two-step join selection as DelJyuData: the key column depends on the table,
                ' and the kind filter is added only for the shared R32 table.
                Select Case strTableName(i)
                    Case "R32_YUKO_SOUKO_HIN"
                        strSQL.AppendLine("WK.DATA_NO = HTU.DATA_NO AND  ")
                    Case Else
                        strSQL.AppendLine("WK.DATA_NO = HTU.HDATA_NO AND  ")
                End Select
                Select Case strTableName(i)
                    Case "R32_YUKO_SOUKO_HIN"
                        strSQL.AppendLine("HTU.DEN_BNR_CD ='0' AND  ")
                End Select
                strSQL.AppendLine("WK.KAISYA_CD = '" & SqlQuote(gstrKaiCd) & "' ")
                strSQL.AppendLine("WHERE  ")
                strSQL.AppendLine("WK.DATA_NO IS NOT NULL AND  ")
                strSQL.AppendLine("HTU.KAISYA_CD ='" & SqlQuote(gstrKaiCd) & "' ")
                If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                    PO_ErrMsg = "発注ﾃﾞｰﾀの削除に失敗しました" & strTableName(i)
                    Exit Function
                End If
            Next
            DelHtuData = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Deletes rows for work rows of kind '7' from the four header/body and log tables and from
    ''' R31_SOUKO_HIN. All are matched on DATA_NO.
    ''' </summary>
    Private Function DelNskData(ByRef PO_ErrMsg As String) As Integer

        DelNskData = -255

        Dim strSQL As New System.Text.StringBuilder()
        Dim strTableName As String() = {
            "D41_NYUSYU_HD",
            "D42_NYUSYU_BD",
            "DR41_NYUSYU_HD_LOG",
            "DR42_NYUSYU_BD_LOG",
            "R31_SOUKO_HIN"}
        Try
            m_clsNsk = New CLS_D41_Nsk(gcnnMain)

            'ワークに登録
            If InsertDelWK_Nsk(PO_ErrMsg) <> 0 Then Exit Function

            For i As Integer = 0 To strTableName.Length - 1
                strSQL.Length = 0
                strSQL.AppendLine("DELETE NSK ")
                strSQL.AppendLine("FROM " & strTableName(i) & " AS NSK ")
                strSQL.AppendLine("LEFT JOIN WC30_DEL_DENPYO AS WK ON ")
                ' The work kind '7' restricts the join to the numbers InsertDelWK_Nsk inserted.
                ' The target-row kind filter is added only for R31_SOUKO_HIN.
                strSQL.AppendLine("WK.DEN_BNR_CD ='7' AND  ")
                strSQL.AppendLine("WK.DATA_NO = NSK.DATA_NO AND  ")
                ' R31_SOUKO_HIN is shared with DelUriData ('5'), DelSirData ('1'), DelPrdData
                ' ('A') and DelCUTData ('D'). Without this filter a number reused by another kind
                ' would lose its R31 rows too.
                Select Case strTableName(i)
                    Case "R31_SOUKO_HIN"
                        strSQL.AppendLine("NSK.DEN_BNR_CD ='7' AND  ")
                End Select
                strSQL.AppendLine("WK.KAISYA_CD = '" & SqlQuote(gstrKaiCd) & "' ")
                strSQL.AppendLine("WHERE  ")
                strSQL.AppendLine("WK.DATA_NO IS NOT NULL AND  ")
                strSQL.AppendLine("NSK.KAISYA_CD ='" & SqlQuote(gstrKaiCd) & "' ")
                If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                    PO_ErrMsg = "入出庫ﾃﾞｰﾀの削除に失敗しました" & strTableName(i)
                    Exit Function
                End If
            Next
            DelNskData = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Deletes rows for work rows of kind 'A'. Both R31_SOUKO_HIN and R32_YUKO_SOUKO_HIN are
    ''' filtered to kind 'A', while the header, body and log tables are matched on DATA_NO alone.
    ''' </summary>
    Private Function DelPrdData(ByRef PO_ErrMsg As String) As Integer

        DelPrdData = -255

        Dim strSQL As New System.Text.StringBuilder()
        Dim strTableName As String() = {
            "D61_PRD_HD",
            "D62_PRD_BD",
            "DR61_PRD_HD_LOG",
            "DR62_PRD_BD_LOG",
            "R31_SOUKO_HIN",
            "R32_YUKO_SOUKO_HIN"}
        Try
            m_clsPrd = New CLS_D61_Prd(gcnnMain)

            'ワークに登録
            If InsertDelWK_Prd(PO_ErrMsg) <> 0 Then Exit Function

            For i As Integer = 0 To strTableName.Length - 1
                strSQL.Length = 0
                strSQL.AppendLine("DELETE PRD ")
                strSQL.AppendLine("FROM " & strTableName(i) & " AS PRD ")
                strSQL.AppendLine("LEFT JOIN WC30_DEL_DENPYO AS WK ON ")
                ' The work kind and the target kind are both 'A', so only numbers selected by
                ' InsertDelWK_Prd are touched in the shared R31 and R32 tables.
                strSQL.AppendLine("WK.DEN_BNR_CD ='A' AND  ")
                strSQL.AppendLine("WK.DATA_NO = PRD.DATA_NO AND  ")
                Select Case strTableName(i)
                    Case "R31_SOUKO_HIN",
                         "R32_YUKO_SOUKO_HIN"
                        strSQL.AppendLine("PRD.DEN_BNR_CD ='A' AND  ")
                End Select
                strSQL.AppendLine("WK.KAISYA_CD = '" & SqlQuote(gstrKaiCd) & "' ")
                strSQL.AppendLine("WHERE  ")
                strSQL.AppendLine("WK.DATA_NO IS NOT NULL AND  ")
                strSQL.AppendLine("PRD.KAISYA_CD ='" & SqlQuote(gstrKaiCd) & "' ")
                If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                    PO_ErrMsg = "生産ﾃﾞｰﾀの削除に失敗しました" & strTableName(i)
                    Exit Function
                End If
            Next
            DelPrdData = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Cutting purge. After the row deletes it walks cut records up to the cut-off and passes each
    ''' one's order to CLS_D63_Cut for the R32 update and delete.
    ''' </summary>
    Private Function DelCUTData(ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 unless the second query's result is Ok or Inv and every per-record helper
        ' call succeeds.
        DelCUTData = -255

        Dim strSQL As New System.Text.StringBuilder()
        ' D63_CUT has no separate body table here. Its log and the shared R31_SOUKO_HIN rows of
        ' kind 'D' are purged with it.
        Dim strTableName As String() = {
            "D63_CUT",
            "DR63_CUT_LOG",
            "R31_SOUKO_HIN"}

        ' Reused for every row of the second query. Initialize is called each time so that fields
        ' from the previous row do not carry over.
        Dim udtCut As CLS_D63_Cut.gtypCut = Nothing
        Dim lstJyuMeiSeq As New List(Of Integer)
        Dim lstJyuMeiSeqSsu As New List(Of Integer)
        Dim rtn As Com01Def.Com01Err

        Dim ds As DataSet = Nothing

        Try
            m_clsCut = New CLS_D63_Cut(gcnnMain)

            'ワークに登録
            If InsertDelWK_Cut(PO_ErrMsg) <> 0 Then Exit Function

            ' The first pass has the same joined-delete shape as the other purges, matched on
            ' DATA_NO, with the kind filter applied only to R31_SOUKO_HIN.
            For i As Integer = 0 To strTableName.Length - 1
                strSQL.Length = 0
                strSQL.AppendLine("DELETE CUT ")
                strSQL.AppendLine("FROM " & strTableName(i) & " AS CUT ")
                strSQL.AppendLine("LEFT JOIN WC30_DEL_DENPYO AS WK ON ")
                strSQL.AppendLine("WK.DEN_BNR_CD ='D' AND  ")
                strSQL.AppendLine("WK.DATA_NO = CUT.DATA_NO AND  ")
                Select Case strTableName(i)
                    Case "R31_SOUKO_HIN"
                        strSQL.AppendLine("CUT.DEN_BNR_CD ='D' AND  ")
                End Select
                strSQL.AppendLine("WK.KAISYA_CD = '" & SqlQuote(gstrKaiCd) & "' ")
                strSQL.AppendLine("WHERE  ")
                strSQL.AppendLine("WK.DATA_NO IS NOT NULL AND  ")
                strSQL.AppendLine("CUT.KAISYA_CD ='" & SqlQuote(gstrKaiCd) & "' ")
                rtn = gcnnMain.RunSql(strSQL.ToString, 0)
                If rtn <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "切断ﾃﾞｰﾀの削除に失敗しました" & strTableName(i)
                    Exit Function
                End If
            Next

            ' The second pass reads distinct (DATA_NO, JDATA_NO) pairs from D63_CUT using the same
            ' cut-off and company tests as InsertDelWK_Cut. It runs after the first-pass deletes,
            ' so it sees the table as those deletes left it.
            strSQL.Length = 0
            strSQL.AppendLine("SELECT DISTINCT ")
            strSQL.AppendLine("DATA_NO,  ")
            strSQL.AppendLine("JDATA_NO  ")
            strSQL.AppendLine("FROM D63_CUT  ")
            strSQL.AppendLine("WHERE DEN_YMD <= '" & SqlQuote(m_DelSetlYmd) & "' AND  ")
            strSQL.AppendLine("KAISYA_CD ='" & SqlQuote(gstrKaiCd) & "'  ")

            ds = New DataSet
            rtn = gcnnMain.ExecuteAdapter(strSQL.ToString, ds, "")
            ' Inv is accepted the same as Ok, so that result is not reported as a failure, and the
            ' loop runs over whatever rows Tables(0) holds. Any other result sets the
            ' retrieval-failure message and returns -255.
            Select Case rtn
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                    For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                        ' Both lists are filled by clsCutGetCutDataToJyuMeiSeq, so they are
                        ' cleared first to hold only the current record's sequences.
                        lstJyuMeiSeq.Clear()
                        lstJyuMeiSeqSsu.Clear()
                        udtCut.Initialize()
                        ' CInt on a DBNull column throws, which lands in the Catch block and
                        ' leaves the result at -255.
                        udtCut.DATA_NO = CInt(ds.Tables(0).Rows(i).Item("DATA_NO"))
                        udtCut.JDATA_NO = CInt(ds.Tables(0).Rows(i).Item("JDATA_NO"))
                        ' Only a negative result from the sequence lookup counts as failure here,
                        ' whereas the update and delete calls below fail on any non-zero result.
                        If m_clsCut.clsCutGetCutDataToJyuMeiSeq(udtCut.DATA_NO, lstJyuMeiSeq, lstJyuMeiSeqSsu, PO_ErrMsg) < 0 Then
                            Exit Function
                        End If
                        ' The R32 update is skipped when no sequence numbers were found, but the
                        ' R32 delete below still runs for the record with the empty list.
                        If lstJyuMeiSeq.Count <> 0 Then
                            If m_clsCut.clsCutUpdate_R32_YUKO_SOUKO(udtCut.JDATA_NO, lstJyuMeiSeq, lstJyuMeiSeqSsu, PO_ErrMsg) <> 0 Then
                                Exit Function
                            End If
                        End If
                        ' The delete is keyed by this record's DATA_NO and JDATA_NO together with
                        ' the sequence list. Its first failure ends the whole purge with the
                        ' records already processed left as they are.
                        If m_clsCut.clsCutDelete_R32_YUKO_SOUKO(udtCut.DATA_NO, udtCut.JDATA_NO, lstJyuMeiSeq, PO_ErrMsg) <> 0 Then
                            Exit Function
                        End If
                    Next
                    DelCUTData = 0
                Case Else
                    PO_ErrMsg = "切断ﾃﾞｰﾀの取得に失敗しました"
                    Exit Function
            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
        Finally
            ' The DataSet is disposed whether the function succeeded, failed or threw. Any error
            ' from disposal is swallowed so it cannot replace the message already set.
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
                'なにもしない
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Receipt purge. After the row deletes, the receipts linked to each receipt up to the cut-off
    ''' are deleted through CLS_D71_Nyk.
    ''' </summary>
    Private Function DelNykData(ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 unless the second query's result is Ok or Inv and every per-header delete
        ' through m_clsNyk returns 0.
        DelNykData = -255

        ' These are the same seven tables in the same order for every run. R11_URINYUKN, R12_SEIQ
        ' and D16_URI_KESI are shared with DelUriData, and the per-table rules below pick out this
        ' kind's rows.
        Dim strTableName As String() = {
            "D71_NYUKN_HD",
            "D72_NYUKN_BD",
            "DR71_NYUKN_HD_LOG",
            "DR72_NYUKN_BD_LOG",
            "R11_URINYUKN",
            "R12_SEIQ",
            "D16_URI_KESI"}
        Dim strSQL As New System.Text.StringBuilder()
        Dim rtn As Com01Def.Com01Err

        Dim ds As DataSet = Nothing

        Try
            m_clsNyk = New CLS_D71_Nyk(gcnnMain)

            'ワークに登録
            If InsertDelWK_Nyk(PO_ErrMsg) <> 0 Then Exit Function

            For i As Integer = 0 To strTableName.Length - 1
                strSQL.Length = 0
                strSQL.AppendLine("DELETE NYK ")
                strSQL.AppendLine("FROM " & strTableName(i) & " AS NYK ")
                strSQL.AppendLine("LEFT JOIN WC30_DEL_DENPYO AS WK ON ")
                strSQL.AppendLine("WK.DEN_BNR_CD ='6' AND  ")
                ' D16_URI_KESI links to this kind through NYUKN_DATA_NO, while every other table
                ' uses DATA_NO. R11_URINYUKN and R12_SEIQ rows are deleted only when their kind is
                ' '6'. For example, work row ('6', 30) removes a D16 row whose NYUKN_DATA_NO is
                ' 30, whatever its own DATA_NO is.
                Select Case strTableName(i)
                    Case "D16_URI_KESI"
                        strSQL.AppendLine("WK.DATA_NO = NYK.NYUKN_DATA_NO AND  ")
                    Case Else
                        strSQL.AppendLine("WK.DATA_NO = NYK.DATA_NO AND  ")
                End Select
                Select Case strTableName(i)
                    Case "R11_URINYUKN",
                         "R12_SEIQ"
                        strSQL.AppendLine("NYK.DEN_BNR_CD ='6' AND  ")
                End Select
                strSQL.AppendLine("WK.KAISYA_CD = '" & SqlQuote(gstrKaiCd) & "' ")
                strSQL.AppendLine("WHERE  ")
                strSQL.AppendLine("WK.DATA_NO IS NOT NULL AND  ")
                strSQL.AppendLine("NYK.KAISYA_CD ='" & SqlQuote(gstrKaiCd) & "' ")
                rtn = gcnnMain.RunSql(strSQL.ToString, 0)
                If rtn <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "入金ﾃﾞｰﾀの削除に失敗しました" & strTableName(i)
                    Exit Function
                End If
            Next

            ' The second pass lists distinct header numbers still in D71_NYUKN_HD with DEN_YMD up
            ' to the cut-off. It runs after the first-pass deletes, so it reads what those deletes
            ' left.
            strSQL.Length = 0
            strSQL.AppendLine("SELECT DISTINCT ")
            strSQL.AppendLine("DATA_NO ")
            strSQL.AppendLine("FROM D71_NYUKN_HD  ")
            strSQL.AppendLine("WHERE DEN_YMD <= '" & SqlQuote(m_DelSetlYmd) & "' AND  ")
            strSQL.AppendLine("KAISYA_CD ='" & SqlQuote(gstrKaiCd) & "'  ")

            ds = New DataSet
            rtn = gcnnMain.ExecuteAdapter(strSQL.ToString, ds, "")
            ' Inv is handled like Ok, so it is not reported as a failure. Any other result is
            ' reported as a retrieval failure and returns -255.
            Select Case rtn
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                    For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                        ' m_Joken is shared state on the helper. It is reset before FuriOyaDataNo
                        ' is set so that conditions from the previous header cannot narrow or
                        ' widen this lookup.
                        m_clsNyk.m_Joken.Initialize()
                        m_clsNyk.m_Joken.FuriOyaDataNo = CInt(ds.Tables(0).Rows(i).Item("DATA_NO"))
                        ' A new list is made per header, so the inner loop deletes only the
                        ' vouchers returned for this FuriOyaDataNo.
                        Dim lstNykHd As New List(Of CLS_D71_Nyk.gtypNykHd)
                        If m_clsNyk.GetDenpyoLst(lstNykHd, PO_ErrMsg, True) < 0 Then
                            Exit Function
                        End If
                        For j As Integer = 0 To lstNykHd.Count - 1
                            ' Each returned voucher is deleted one at a time through the helper.
                            ' The first non-zero result ends the purge, and vouchers already
                            ' deleted stay deleted.
                            If m_clsNyk.DeleteOneDenpyo(lstNykHd(j), "", False, PO_ErrMsg) <> 0 Then
                                Exit Function
                            End If
                        Next
                    Next
                    DelNykData = 0
                Case Else
                    PO_ErrMsg = "入金ﾃﾞｰﾀの取得に失敗しました"
                    Exit Function
            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
        Finally
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
                'なにもしない
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Deletes rows for work rows of kind '3' from the four header/body and log tables, from
    ''' R21_SIRSHA and R22_SIHA filtered to kind '3', and from D36_SIR_KESI. All are matched on
    ''' DATA_NO.
    ''' </summary>
    Private Function DelShaData(ByRef PO_ErrMsg As String) As Integer

        DelShaData = -255

        Dim strSQL As New System.Text.StringBuilder()
        ' The array order sets which table name is reported on failure, and all tables before it
        ' have already been purged by then.
        Dim strTableName As String() = {
            "D81_SHA_HD",
            "D82_SHA_BD",
            "DR81_SHA_HD_LOG",
            "DR82_SHA_BD_LOG",
            "R21_SIRSHA",
            "R22_SIHA",
            "D36_SIR_KESI"}
        Try
            m_clsSha = New CLS_D81_Sha(gcnnMain)

            'ワークに登録
            If InsertDelWK_Sha(PO_ErrMsg) <> 0 Then Exit Function

            For i As Integer = 0 To strTableName.Length - 1
                strSQL.Length = 0
                strSQL.AppendLine("DELETE SHA ")
                strSQL.AppendLine("FROM " & strTableName(i) & " AS SHA ")
                strSQL.AppendLine("LEFT JOIN WC30_DEL_DENPYO AS WK ON ")
                strSQL.AppendLine("WK.DEN_BNR_CD ='3' AND  ")
                ' Unlike DelNykData, which joins its clearing table on NYUKN_DATA_NO, this purge
                ' joins D36_SIR_KESI on its DATA_NO column.
                strSQL.AppendLine("WK.DATA_NO = SHA.DATA_NO AND  ")
                Select Case strTableName(i)
                    Case "R21_SIRSHA",
                         "R22_SIHA"
                        ' Ledger rows of other kinds sharing the payment number are kept by this
                        ' kind filter.
                        strSQL.AppendLine("SHA.DEN_BNR_CD ='3' AND  ")
                End Select
                strSQL.AppendLine("WK.KAISYA_CD = '" & SqlQuote(gstrKaiCd) & "' ")
                strSQL.AppendLine("WHERE  ")
                strSQL.AppendLine("WK.DATA_NO IS NOT NULL AND  ")
                strSQL.AppendLine("SHA.KAISYA_CD ='" & SqlQuote(gstrKaiCd) & "' ")
                If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                    PO_ErrMsg = "支払ﾃﾞｰﾀの削除に失敗しました" & strTableName(i)
                    Exit Function
                End If
            Next
            DelShaData = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Selects sales headers of the company whose SIME_YMD is no later than the matching
    ''' M63_SEQSK_ZAN row's ST_SEZN_YMD. The headers must also be dated up to the converted cut-off.
    ''' The insert is positional, so the select list must follow the column order of
    ''' WC30_DEL_DENPYO: company, kind, number.
    ''' </summary>
    Private Function InsertDelWK_Uri(ByRef PO_ErrMsg As String) As Integer

        InsertDelWK_Uri = -255

        Dim strSQL As New System.Text.StringBuilder()
        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO WC30_DEL_DENPYO   ")
            strSQL.AppendLine("SELECT  ")
            strSQL.AppendLine("'" & SqlQuote(gstrKaiCd) & "',  ")
            strSQL.AppendLine("'5',  ")
            strSQL.AppendLine("HD.DATA_NO  ")
            strSQL.AppendLine("FROM D11_URI_HD AS HD  ")
            ' A header with no M63_SEQSK_ZAN row gets NULL for ST_SEZN_YMD, so the comparison
            ' below is unknown and the header is not inserted even though the join is LEFT.
            strSQL.AppendLine("LEFT JOIN M63_SEQSK_ZAN AS ZAN ON ")
            strSQL.AppendLine("ZAN.SEQSK_CD = HD.SEQSK_CD AND  ")
            strSQL.AppendLine("ZAN.KAISYA_CD = HD.KAISYA_CD ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("HD.KAISYA_CD = '" & SqlQuote(gstrKaiCd) & "' AND  ")
            ' The statement ends with this AND, so the If block below must always append one more
            ' condition to finish it.
            strSQL.AppendLine("HD.SIME_YMD <= ZAN.ST_SEZN_YMD AND  ")

            ' The date column tested against the cut-off is chosen by the setting in
            ' gunyZAIKO_KJN: HAIT_YMD when it is HaitYmd, otherwise DEN_YMD. The cut-off passes
            ' through Com06_DDto99 here, unlike the quote, order, production and cutting
            ' selections.
            If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                strSQL.AppendLine("HD.HAIT_YMD <= '" & SqlQuote(Com06_DDto99(m_DelSetlYmd)) & "' ")
            Else
                strSQL.AppendLine("HD.DEN_YMD <= '" & SqlQuote(Com06_DDto99(m_DelSetlYmd)) & "' ")
            End If
            If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                PO_ErrMsg = "削除対象ワークの更新に失敗しました（売上）"
                Exit Function
            End If
            InsertDelWK_Uri = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Inserts one work row of kind 'C' per quote header dated up to the cut-off for the company.
    ''' </summary>
    Private Function InsertDelWK_Mit(ByRef PO_ErrMsg As String) As Integer

        InsertDelWK_Mit = -255

        Dim strSQL As New System.Text.StringBuilder()
        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO WC30_DEL_DENPYO   ")
            ' The LEFT JOIN to the body table adds one row per body line and filters nothing, so
            ' DISTINCT collapses them back to one work row per MDATA_NO. A header with three lines
            ' would otherwise be inserted three times.
            strSQL.AppendLine("SELECT DISTINCT  ")
            strSQL.AppendLine("'" & SqlQuote(gstrKaiCd) & "',  ")
            strSQL.AppendLine("'C',  ")
            strSQL.AppendLine("HD.MDATA_NO  ")
            strSQL.AppendLine("FROM  ")
            strSQL.AppendLine("D01_MIT_HD AS HD ")
            strSQL.AppendLine("LEFT JOIN D02_MIT_BD AS BD ON ")
            strSQL.AppendLine("BD.MDATA_NO = HD.MDATA_NO AND ")
            strSQL.AppendLine("BD.KAISYA_CD = HD.KAISYA_CD ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("HD.DEN_YMD <= '" & SqlQuote(m_DelSetlYmd) & "' AND  ")
            strSQL.AppendLine("HD.KAISYA_CD = '" & SqlQuote(gstrKaiCd) & "' ")
            If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                PO_ErrMsg = "削除対象ワークの更新に失敗しました（見積）"
                Exit Function
            End If
            InsertDelWK_Mit = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Selects order headers dated up to the cut-off that have no open body line and whose latest
    ''' linked sales closing date is within the customer's balance date. Headers with no linked
    ''' D11_URI_HD row get a NULL maximum and are not selected.
    ''' </summary>
    Private Function InsertDelWK_Jyu(ByRef PO_ErrMsg As String) As Integer

        InsertDelWK_Jyu = -255

        Dim strSQL As New System.Text.StringBuilder()
        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO WC30_DEL_DENPYO   ")
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine("'" & SqlQuote(gstrKaiCd) & "',  ")
            strSQL.AppendLine("'4',  ")
            strSQL.AppendLine("HD.JDATA_NO ")
            ' The BD subquery lists orders that still have a line with SYUKKA_FL other than 1 and
            ' LINE_NO below gunyTAX_LAST_LINE_NO. Lines at or above that number, and lines whose
            ' flag is NULL, never make an order count as open.
            strSQL.AppendLine("FROM D06_JYU_HD AS HD ")
            strSQL.AppendLine("LEFT JOIN ")
            strSQL.AppendLine("( ")
            strSQL.AppendLine("SELECT DISTINCT JDATA_NO FROM D07_JYU_BD ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("SYUKKA_FL <>" & CStr(1) & " AND ")
            strSQL.AppendLine("LINE_NO < " & CStr(gunyTAX_LAST_LINE_NO) & " AND ")
            strSQL.AppendLine("KAISYA_CD = '" & SqlQuote(gstrKaiCd) & "' ")
            strSQL.AppendLine(") AS BD ON  ")
            strSQL.AppendLine("HD.JDATA_NO =BD.JDATA_NO and ")
            strSQL.AppendLine("HD.KAISYA_CD = '" & SqlQuote(gstrKaiCd) & "' ")
            ' The D11 subquery groups sales headers by SEQSK_CD and JDATA_NO and takes
            ' MAX(SIME_YMD). Rows with JDATA_NO 0 are left out so they cannot attach to an order.
            ' An order sold under two SEQSK_CD values joins twice, once per group.
            strSQL.AppendLine("LEFT JOIN( ")
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine("SEQSK_CD, ")
            strSQL.AppendLine("JDATA_NO, ")
            strSQL.AppendLine("MAX(SIME_YMD) AS MAX_SIME_YMD  ")
            strSQL.AppendLine("FROM D11_URI_HD ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("JDATA_NO <>0 AND ")
            strSQL.AppendLine("KAISYA_CD ='" & SqlQuote(gstrKaiCd) & "' ")
            strSQL.AppendLine("GROUP BY  ")
            strSQL.AppendLine("SEQSK_CD,JDATA_NO ")
            strSQL.AppendLine(") AS D11 ON ")
            strSQL.AppendLine("D11.JDATA_NO = HD.JDATA_NO AND  ")
            strSQL.AppendLine("HD.KAISYA_CD ='" & SqlQuote(gstrKaiCd) & "' ")
            strSQL.AppendLine("LEFT JOIN M63_SEQSK_ZAN AS M63 ON  ")
            strSQL.AppendLine("M63.SEQSK_CD = D11.SEQSK_CD AND  ")
            strSQL.AppendLine("M63.KAISYA_CD = '" & SqlQuote(gstrKaiCd) & "'  ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("HD.DEN_YMD <= '" & SqlQuote(m_DelSetlYmd) & "' AND ")
            strSQL.AppendLine("HD.KAISYA_CD ='" & SqlQuote(gstrKaiCd) & "' AND ")
            ' Each customer group must be closed within its own M63 ST_SEZN_YMD. If either side is
            ' NULL, the comparison is unknown and the row is dropped.
            strSQL.AppendLine("D11.MAX_SIME_YMD<= M63.ST_SEZN_YMD AND ")
            ' This anti-join test keeps only orders absent from the BD subquery, that is, orders
            ' with no open line.
            strSQL.AppendLine("BD.JDATA_NO IS NULL ")
            If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                PO_ErrMsg = "削除対象ワークの更新に失敗しました（受注）"
                Exit Function
            End If
            InsertDelWK_Jyu = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Same selection as InsertDelWK_Uri for purchase headers: the closing date is checked against
    ''' M64_SIHSK_ZAN.ST_SHZN_YMD, and the date column is chosen by gunyZAIKO_KJN. The rows are
    ''' written as kind '1'.
    ''' </summary>
    Private Function InsertDelWK_Sir(ByRef PO_ErrMsg As String) As Integer

        InsertDelWK_Sir = -255

        Dim strSQL As New System.Text.StringBuilder()
        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO WC30_DEL_DENPYO   ")
            strSQL.AppendLine("SELECT  ")
            strSQL.AppendLine("'" & SqlQuote(gstrKaiCd) & "',  ")
            strSQL.AppendLine("'1',  ")
            strSQL.AppendLine("HD.DATA_NO  ")
            strSQL.AppendLine("FROM D31_SIR_HD AS HD  ")
            strSQL.AppendLine("LEFT JOIN M64_SIHSK_ZAN AS ZAN ON ")
            strSQL.AppendLine("ZAN.SIHSK_CD = HD.SIHSK_CD AND  ")
            strSQL.AppendLine("ZAN.KAISYA_CD = HD.KAISYA_CD ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("HD.KAISYA_CD = '" & SqlQuote(gstrKaiCd) & "' AND  ")
            ' A header without a balance row fails this test through NULL, and the trailing AND is
            ' finished by the If block below.
            strSQL.AppendLine("HD.SIME_YMD <= ZAN.ST_SHZN_YMD AND  ")
            If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                strSQL.AppendLine("HD.HAIT_YMD <= '" & SqlQuote(Com06_DDto99(m_DelSetlYmd)) & "' ")
            Else
                strSQL.AppendLine("HD.DEN_YMD <= '" & SqlQuote(Com06_DDto99(m_DelSetlYmd)) & "' ")
            End If


            If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                PO_ErrMsg = "削除対象ワークの更新に失敗しました（仕入）"
                Exit Function
            End If
            InsertDelWK_Sir = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Mirrors InsertDelWK_Jyu for purchase orders. An HDATA_NO is selected when it has no line
    ''' with NYUUKA_FL other than 1 below gunyTAX_LAST_LINE_NO. The latest D31_SIR_HD closing date
    ''' per SIHSK_CD must also be within M64_SIHSK_ZAN.ST_SHZN_YMD.
    ''' </summary>
    Private Function InsertDelWK_Htu(ByRef PO_ErrMsg As String) As Integer

        InsertDelWK_Htu = -255

        Dim strSQL As New System.Text.StringBuilder()
        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO WC30_DEL_DENPYO   ")
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine("'" & SqlQuote(gstrKaiCd) & "',  ")
            strSQL.AppendLine("'0',  ")
            strSQL.AppendLine("HD.HDATA_NO ")
            strSQL.AppendLine("FROM D21_HTU_HD AS HD ")
            strSQL.AppendLine("LEFT JOIN ")
            strSQL.AppendLine("( ")
            strSQL.AppendLine("SELECT DISTINCT HDATA_NO FROM D22_HTU_BD ")
            strSQL.AppendLine("WHERE  ")
            ' Only lines below gunyTAX_LAST_LINE_NO can keep a purchase order out of the work
            ' table, and NULL flags do not count as open.
            strSQL.AppendLine("NYUUKA_FL <>" & CStr(1) & " AND ")
            strSQL.AppendLine("LINE_NO < " & CStr(gunyTAX_LAST_LINE_NO) & " AND ")
            strSQL.AppendLine("KAISYA_CD = '" & SqlQuote(gstrKaiCd) & "' ")
            strSQL.AppendLine(") AS BD ON  ")
            strSQL.AppendLine("HD.HDATA_NO =BD.HDATA_NO and ")
            strSQL.AppendLine("HD.KAISYA_CD = '" & SqlQuote(gstrKaiCd) & "' ")
            strSQL.AppendLine("LEFT JOIN( ")
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine("SIHSK_CD, ")
            strSQL.AppendLine("HDATA_NO, ")
            strSQL.AppendLine("MAX(SIME_YMD) AS MAX_SIME_YMD  ")
            strSQL.AppendLine("FROM D31_SIR_HD ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("HDATA_NO <>0 AND ")
            strSQL.AppendLine("KAISYA_CD ='" & SqlQuote(gstrKaiCd) & "' ")
            strSQL.AppendLine("GROUP BY  ")
            strSQL.AppendLine("SIHSK_CD,HDATA_NO ")
            strSQL.AppendLine(") AS D31 ON ")
            strSQL.AppendLine("D31.HDATA_NO = HD.HDATA_NO AND  ")
            strSQL.AppendLine("HD.KAISYA_CD ='" & SqlQuote(gstrKaiCd) & "' ")
            strSQL.AppendLine("LEFT JOIN M64_SIHSK_ZAN AS M64 ON  ")
            strSQL.AppendLine("M64.SIHSK_CD = D31.SIHSK_CD AND  ")
            strSQL.AppendLine("M64.KAISYA_CD = '" & SqlQuote(gstrKaiCd) & "'  ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("HD.DEN_YMD <= '" & SqlQuote(m_DelSetlYmd) & "' AND ")
            strSQL.AppendLine("HD.KAISYA_CD ='" & SqlQuote(gstrKaiCd) & "' AND ")
            ' A purchase order with no linked D31_SIR_HD row has a NULL maximum and is never
            ' selected. One linked under two SIHSK_CD values is tested once per group.
            strSQL.AppendLine("D31.MAX_SIME_YMD<= M64.ST_SHZN_YMD AND ")
            strSQL.AppendLine("BD.HDATA_NO IS NULL ")
            If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                PO_ErrMsg = "削除対象ワークの更新に失敗しました（発注）"
                Exit Function
            End If
            InsertDelWK_Htu = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Inserts one work row of kind '7' per stock movement header dated up to the cut-off.
    ''' </summary>
    Private Function InsertDelWK_Nsk(ByRef PO_ErrMsg As String) As Integer

        InsertDelWK_Nsk = -255

        Dim strSQL As New System.Text.StringBuilder()
        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO WC30_DEL_DENPYO   ")
            ' DISTINCT undoes the row multiplication from the body LEFT JOIN, which adds no filter
            ' of its own.
            strSQL.AppendLine("SELECT DISTINCT  ")
            strSQL.AppendLine("'" & SqlQuote(gstrKaiCd) & "',  ")
            strSQL.AppendLine("'7',  ")
            strSQL.AppendLine("HD.DATA_NO  ")
            strSQL.AppendLine("FROM  ")
            strSQL.AppendLine("D41_NYUSYU_HD AS HD ")
            strSQL.AppendLine("LEFT JOIN D42_NYUSYU_BD AS BD ON ")
            strSQL.AppendLine("BD.DATA_NO = HD.DATA_NO AND ")
            strSQL.AppendLine("BD.KAISYA_CD = HD.KAISYA_CD ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("HD.DEN_YMD <= '" & SqlQuote(m_DelSetlYmd) & "' AND  ")
            strSQL.AppendLine("HD.KAISYA_CD = '" & SqlQuote(gstrKaiCd) & "' ")
            If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                PO_ErrMsg = "削除対象ワークの更新に失敗しました（入出庫）"
                Exit Function
            End If
            InsertDelWK_Nsk = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Selects production headers whose deciding date is up to the cut-off, where the date column
    ''' depends on PRD_STATE: DEN_YMD for state 0, START_YMD for 1 and END_YMD for 2. Headers in any
    ''' other state are never selected.
    ''' </summary>
    Private Function InsertDelWK_Prd(ByRef PO_ErrMsg As String) As Integer

        InsertDelWK_Prd = -255

        Dim strSQL As New System.Text.StringBuilder()
        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO WC30_DEL_DENPYO   ")
            strSQL.AppendLine("SELECT DISTINCT  ")
            strSQL.AppendLine("'" & SqlQuote(gstrKaiCd) & "',  ")
            strSQL.AppendLine("'A',  ")
            strSQL.AppendLine("HD.DATA_NO  ")
            strSQL.AppendLine("FROM  ")
            ' The three branches are disjoint by PRD_STATE, so UNION ALL brings in each header at
            ' most once before the body join.
            strSQL.AppendLine("( ")
            strSQL.AppendLine("SELECT * FROM D61_PRD_HD  ")
            strSQL.AppendLine("WHERE  ")
            ' For example, a header in state 1 with START_YMD before the cut-off and END_YMD after
            ' it is still selected, because only START_YMD is tested for that state.
            strSQL.AppendLine("PRD_STATE = " & CStr(0) & " AND ")
            strSQL.AppendLine("DEN_YMD <= '" & SqlQuote(m_DelSetlYmd) & "' AND  ")
            strSQL.AppendLine("KAISYA_CD = '" & SqlQuote(gstrKaiCd) & "' ")
            strSQL.AppendLine("UNION ALL ")
            strSQL.AppendLine("SELECT * FROM D61_PRD_HD  ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("PRD_STATE = " & CStr(1) & " AND ")
            strSQL.AppendLine("START_YMD <= '" & SqlQuote(m_DelSetlYmd) & "' AND  ")
            strSQL.AppendLine("KAISYA_CD = '" & SqlQuote(gstrKaiCd) & "' ")
            strSQL.AppendLine("UNION ALL ")
            strSQL.AppendLine("SELECT * FROM D61_PRD_HD  ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("PRD_STATE = " & CStr(2) & " AND ")
            strSQL.AppendLine("END_YMD <= '" & SqlQuote(m_DelSetlYmd) & "' AND  ")
            strSQL.AppendLine("KAISYA_CD = '" & SqlQuote(gstrKaiCd) & "' ")
            strSQL.AppendLine(") AS HD ")
            strSQL.AppendLine("LEFT JOIN D62_PRD_BD AS BD ON  ")
            strSQL.AppendLine("BD.DATA_NO = HD.DATA_NO AND  ")
            strSQL.AppendLine("BD.KAISYA_CD = HD.KAISYA_CD ")
            strSQL.AppendLine("ORDER BY  ")
            strSQL.AppendLine("HD.DATA_NO ")
            If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                PO_ErrMsg = "削除対象ワークの更新に失敗しました（生産）"
                Exit Function
            End If
            InsertDelWK_Prd = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Inserts one work row of kind 'D' per distinct DATA_NO in D63_CUT dated up to the cut-off.
    ''' </summary>
    Private Function InsertDelWK_Cut(ByRef PO_ErrMsg As String) As Integer

        InsertDelWK_Cut = -255

        Dim strSQL As New System.Text.StringBuilder()
        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO WC30_DEL_DENPYO   ")
            ' D63_CUT can hold several rows for one DATA_NO, and DISTINCT keeps the work table at
            ' one row per number.
            strSQL.AppendLine("SELECT DISTINCT  ")
            strSQL.AppendLine("'" & SqlQuote(gstrKaiCd) & "',  ")
            strSQL.AppendLine("'D',  ")
            strSQL.AppendLine("HD.DATA_NO  ")
            strSQL.AppendLine("FROM D63_CUT AS HD  ")
            strSQL.AppendLine("WHERE HD.DEN_YMD <= '" & SqlQuote(m_DelSetlYmd) & "' AND  ")
            strSQL.AppendLine("HD.KAISYA_CD ='" & SqlQuote(gstrKaiCd) & "'  ")
            If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                PO_ErrMsg = "削除対象ワークの更新に失敗しました（切断）"
                Exit Function
            End If
            InsertDelWK_Cut = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Selects receipt headers whose SIME_YMD is within both the M63_SEQSK_ZAN balance date and the
    ''' converted cut-off, and writes them as kind '6'. DEN_YMD is not tested here.
    ''' </summary>
    Private Function InsertDelWK_Nyk(ByRef PO_ErrMsg As String) As Integer

        InsertDelWK_Nyk = -255

        Dim strSQL As New System.Text.StringBuilder()
        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO WC30_DEL_DENPYO   ")
            strSQL.AppendLine("SELECT  ")
            strSQL.AppendLine("'" & SqlQuote(gstrKaiCd) & "',  ")
            strSQL.AppendLine("'6',  ")
            strSQL.AppendLine("HD.DATA_NO  ")
            strSQL.AppendLine("FROM D71_NYUKN_HD AS HD  ")
            strSQL.AppendLine("LEFT JOIN M63_SEQSK_ZAN AS ZAN ON ")
            strSQL.AppendLine("ZAN.SEQSK_CD = HD.SEQSK_CD AND  ")
            strSQL.AppendLine("ZAN.KAISYA_CD = HD.KAISYA_CD ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("HD.KAISYA_CD = '" & SqlQuote(gstrKaiCd) & "' AND  ")
            ' A header with no balance row yields NULL and is skipped. Both conditions must hold,
            ' so the earlier of the two dates bounds the selection.
            strSQL.AppendLine("HD.SIME_YMD <= ZAN.ST_SEZN_YMD AND  ")
            strSQL.AppendLine("HD.SIME_YMD <= '" & SqlQuote(Com06_DDto99(m_DelSetlYmd)) & "' ")
            If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                PO_ErrMsg = "削除対象ワークの更新に失敗しました（入金）"
                Exit Function
            End If
            InsertDelWK_Nyk = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Same selection as InsertDelWK_Nyk for payment headers: it is based on
    ''' M64_SIHSK_ZAN.ST_SHZN_YMD and SIME_YMD, and the rows are written as kind '3'.
    ''' </summary>
    Private Function InsertDelWK_Sha(ByRef PO_ErrMsg As String) As Integer

        InsertDelWK_Sha = -255

        Dim strSQL As New System.Text.StringBuilder()
        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO WC30_DEL_DENPYO   ")
            strSQL.AppendLine("SELECT  ")
            strSQL.AppendLine("'" & SqlQuote(gstrKaiCd) & "',  ")
            strSQL.AppendLine("'3',  ")
            strSQL.AppendLine("HD.DATA_NO  ")
            strSQL.AppendLine("FROM D81_SHA_HD AS HD  ")
            strSQL.AppendLine("LEFT JOIN M64_SIHSK_ZAN AS ZAN ON ")
            strSQL.AppendLine("ZAN.SIHSK_CD = HD.SIHSK_CD AND  ")
            strSQL.AppendLine("ZAN.KAISYA_CD = HD.KAISYA_CD ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("HD.KAISYA_CD = '" & SqlQuote(gstrKaiCd) & "' AND  ")
            ' A header with no M64 row fails through NULL, and the header must also be closed by
            ' the converted cut-off on the next line.
            strSQL.AppendLine("HD.SIME_YMD <= ZAN.ST_SHZN_YMD AND  ")
            strSQL.AppendLine("HD.SIME_YMD <= '" & SqlQuote(Com06_DDto99(m_DelSetlYmd)) & "' ")
            If gcnnMain.RunSql(strSQL.ToString, 0) <> 0 Then
                PO_ErrMsg = "削除対象ワークの更新に失敗しました（支払）"
                Exit Function
            End If
            InsertDelWK_Sha = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name
        End Try
    End Function

    'SQL文字列リテラル用に引用符を重ねる
    Private Function SqlQuote(ByVal value As String) As String
        ' Every value spliced between single quotes in this module passes through here. For
        ' example, A'B becomes A''B, which the SQL literal reads back as A'B.
        Return Replace(value, "'", "''")
    End Function

End Module
