' Loads document rows for cost recalculation from SQL run on the shared FK01.gcnnMain connection
' and turns each flat result into a list of header records, each holding its detail lines. Each
' list loader clears its outputs, runs the query, seeds a header from the first row, then walks
' the rows in order and starts a new header whenever DATA_NO changes. The row mappers reset the
' target with Initialize, copy the columns and clear NeedKousinFl. They also store the loaded
' prices and amounts in _Old fields. Every loader returns 0 on success or -255 with a message, and
' sets a flag when any row has Hin_GENKA_HOU 12.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors

Partial Module CostRecalcModule

#Region "構造体"

    ''' <summary>
    ''' Fills a CutRecord from one query row. Initialize runs first so that fields not read here
    ''' start from their reset state rather than from an earlier row. CInt, CDec and CStr throw on a
    ''' DBNull column, so every column read here must hold a value.
    ''' </summary>
    Private Sub SetCutStruct(ByRef PI_dr As DataRow, ByRef PO_BdStruct As CutRecord)

        PO_BdStruct.Initialize()

        PO_BdStruct.DATA_NO = CInt(PI_dr("DATA_NO"))
        PO_BdStruct.DEN_NO = CInt(PI_dr("DEN_NO"))
        PO_BdStruct.DEN_YMD = CStr(PI_dr("DEN_YMD")).Trim
        PO_BdStruct.MEI_SEQ = CInt(PI_dr("MEI_SEQ"))
        PO_BdStruct.LINE_NO = CInt(PI_dr("LINE_NO"))
        PO_BdStruct.DENKU_CD = CStr(PI_dr("DENKU_CD")).Trim
        PO_BdStruct.HIN_CD = CStr(PI_dr("HIN_CD")).Trim
        PO_BdStruct.SOUKO_CD = CStr(PI_dr("SOUKO_CD")).Trim
        PO_BdStruct.INSU = CDec(PI_dr("INSU"))
        PO_BdStruct.JUR = CDec(PI_dr("JUR"))
        PO_BdStruct.G_TANKA_KBN = CStr(PI_dr("G_TANKA_KBN")).Trim
        PO_BdStruct.GENTANKA = CDec(PI_dr("GENTANKA"))
        PO_BdStruct.GENKA = CDec(PI_dr("GENKA"))
        PO_BdStruct.LOT_RENBAN = CInt(PI_dr("LOT_RENBAN"))
        PO_BdStruct.SUR_GENTANKA = CDec(PI_dr("SUR_GENTANKA"))
        PO_BdStruct.JUR_GENTANKA = CDec(PI_dr("JUR_GENTANKA"))
        ' GENTANKA and GENKA are read a second time into the _Old fields, so the values as loaded
        ' are kept next to the working fields, which can later be recalculated.
        PO_BdStruct.GENTANKA_Old = CDec(PI_dr("GENTANKA"))
        PO_BdStruct.GENKA_Old = CDec(PI_dr("GENKA"))
        ' Hin_GENKA_HOU is assigned as the raw column value without CInt; Option Strict Off
        ' permits any implicit conversion to the field's type.
        PO_BdStruct.Hin_GENKA_HOU = PI_dr("Hin_GENKA_HOU")
        PO_BdStruct.Hin_KNG_HSU_FL = PI_dr("Hin_KNG_HSU_FL")
        PO_BdStruct.NeedKousinFl = False
        PO_BdStruct.KousinKaisuu = 0

    End Sub

    ''' <summary>
    ''' Loads stock in/out rows (入出庫) and groups them into IssueHeader entries, with each row's
    ''' IssueDetail added to that header's Bd list. It returns 0 on success, and also when the query
    ''' reports Com01Err.Inv, which leaves the list empty. Any other result returns -255 with
    ''' PO_ErrMsg set.
    ''' </summary>
    Private Function SetNskList(ByVal PI_Sql As String _
                           , ByRef PO_List As List(Of IssueHeader) _
                           , ByRef PO_SeekSoukoMSoukoMovingAvg As Integer _
                           , ByRef PO_ErrMsg As String _
                           ) As Integer

        ' Assigning to the function name sets the default result. Every exit other than the two
        ' Return 0 statements returns -255, including Exit Function and a caught exception.
        SetNskList = -255

        Dim iRet As Com01Def.Com01Err

        Dim ds As DataSet = Nothing

        Dim stHeader As New IssueHeader
        Dim stMeisai As New IssueDetail

        Try
            ' All three outputs are reset before the query so that a failed or Inv call never
            ' hands back values from an earlier call.
            PO_List.Clear()
            PO_ErrMsg = ""
            PO_SeekSoukoMSoukoMovingAvg = 0

            ds = New DataSet
            iRet = FK01.gcnnMain.ExecuteAdapter(PI_Sql, ds, "")

            If iRet <> 0 Then
                ' Inv is treated as "no data" rather than as a failure: the result is 0, with an
                ' empty list and a flag of 0.
                If (iRet = Com01Def.Com01Err.Inv) Then

                    Return 0

                Else
                    PO_ErrMsg = "入出庫データの読み込みに失敗しました。"
                    Exit Function

                End If
            End If

            Dim dt As DataTable = ds.Tables(0)
            ' Seeding the header from row 0 means the first pass of the loop finds a matching
            ' DATA_NO and adds nothing yet. An exception here or in the loop is caught below, and
            ' the result stays -255.
            SetNskHdStruct(dt.Rows(0), stHeader)

            For rowIdx As Integer = 0 To dt.Rows.Count - 1
                ' Rows are grouped by runs of equal DATA_NO, so the query must return them ordered
                ' by DATA_NO. Example: DATA_NO 5, 5, 7 gives header 5 with two details and header
                ' 7 with one. The order 5, 7, 5 would give three headers, two of them for 5.
                If CInt(dt.Rows(rowIdx)("DATA_NO")) <> stHeader.DATA_NO Then
                    PO_List.Add(stHeader)
                    SetNskHdStruct(dt.Rows(rowIdx), stHeader)
                End If

                SetNskBdStruct(dt.Rows(rowIdx), stMeisai)

                stHeader.Bd.Add(stMeisai)

                ' The flag becomes 1 as soon as any row has Hin_GENKA_HOU 12 and is never cleared
                ' again during the call.
                If CInt(dt.Rows(rowIdx)("Hin_GENKA_HOU")) = 12 Then
                    PO_SeekSoukoMSoukoMovingAvg = 1
                End If

            Next
            ' The header being built is added to the list only when the next DATA_NO appears, so
            ' the last one is added here after the loop.
            PO_List.Add(stHeader)
            dt = Nothing
            Return 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the method that created it. The message is therefore
            ' the exception text, a blank line, this method's declaring type and then its name.
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally
            ' The Finally block also runs after Return and Exit Function. Errors from Dispose are
            ' swallowed so they cannot replace the result or the message.
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    ''' <summary>
    ''' Resets the header with Initialize, then fills the document fields from a row. It is called
    ''' for row 0 and for each row that starts a new DATA_NO.
    ''' </summary>
    Private Sub SetNskHdStruct(ByRef PI_dr As DataRow, ByRef PO_HdStruct As IssueHeader)

        PO_HdStruct.Initialize()

        PO_HdStruct.DATA_NO = CInt(PI_dr("DATA_NO"))
        PO_HdStruct.DEN_YMD = CStr(PI_dr("DEN_YMD")).Trim
        PO_HdStruct.DEN_NO = CInt(PI_dr("DEN_NO"))
        PO_HdStruct.SYUSOUKO_CD = CStr(PI_dr("SYUSOUKO_CD")).Trim
        PO_HdStruct.NeedKousinFl = False

    End Sub

    ''' <summary>
    ''' Fills one IssueDetail line from a row after Initialize. TANKA and KIN are also stored in
    ''' _Old fields so the loaded values sit next to the working ones.
    ''' </summary>
    Private Sub SetNskBdStruct(ByRef PI_dr As DataRow, ByRef PO_BdStruct As IssueDetail)

        PO_BdStruct.Initialize()

        PO_BdStruct.MEI_SEQ = CInt(PI_dr("MEI_SEQ"))
        PO_BdStruct.LINE_NO = CInt(PI_dr("LINE_NO"))
        ' The detail's DENKU_CD is read from the Bd_DENKU_CD column, so the query must expose the
        ' detail-level value under that alias.
        PO_BdStruct.DENKU_CD = CStr(PI_dr("Bd_DENKU_CD")).Trim
        PO_BdStruct.HIN_CD = CStr(PI_dr("HIN_CD")).Trim
        PO_BdStruct.SOUKO_CD = CStr(PI_dr("SOUKO_CD")).Trim
        PO_BdStruct.SUNPOU_1 = CDec(PI_dr("SUNPOU_1"))
        PO_BdStruct.SUNPOU_2 = CDec(PI_dr("SUNPOU_2"))
        PO_BdStruct.SUNPOU_3 = CDec(PI_dr("SUNPOU_3"))
        PO_BdStruct.SUNPOU_4 = CDec(PI_dr("SUNPOU_4"))
        ' LOT_NO and G_TANKA_KBN are stored untrimmed, unlike the other code columns copied here.
        PO_BdStruct.LOT_NO = CStr(PI_dr("LOT_NO"))
        PO_BdStruct.LOT_RENBAN = CInt(PI_dr("LOT_RENBAN"))
        PO_BdStruct.INSU = CDec(PI_dr("INSU"))
        PO_BdStruct.JUR = CDec(PI_dr("JUR"))
        PO_BdStruct.G_TANKA_KBN = CStr(PI_dr("G_TANKA_KBN"))
        PO_BdStruct.TANKA = CDec(PI_dr("TANKA"))
        PO_BdStruct.KIN = CDec(PI_dr("KIN"))
        PO_BdStruct.ZEIOFF = CDec(PI_dr("ZEIOFF"))
        PO_BdStruct.ZEIOFF_NOT_ROUND = CDec(PI_dr("ZEIOFF_NOT_ROUND"))
        PO_BdStruct.ZEI = CDec(PI_dr("ZEI"))
        PO_BdStruct.NOT_RECALC_GENKA_FL = CInt(PI_dr("NOT_RECALC_GENKA_FL"))
        PO_BdStruct.SUR_TANKA_ZEIOFF = CDec(PI_dr("SUR_TANKA_ZEIOFF"))
        PO_BdStruct.JUR_TANKA_ZEIOFF = CDec(PI_dr("JUR_TANKA_ZEIOFF"))
        PO_BdStruct.LOT_RENBAN = CInt(PI_dr("LOT_RENBAN"))
        PO_BdStruct.Hin_GENKA_HOU = PI_dr("Hin_GENKA_HOU")

        PO_BdStruct.TANKA_Old = CDec(PI_dr("TANKA"))
        PO_BdStruct.KIN_Old = CDec(PI_dr("KIN"))
        PO_BdStruct.NeedKousinFl = False

    End Sub

    ''' <summary>
    ''' Follows the same load-and-group sequence as SetNskList for sales rows (売上), building
    ''' typUriHd headers with typUriBd lines in Bd. It returns 0 on success or Inv, and -255 with a
    ''' message otherwise.
    ''' </summary>
    Private Function SetUriList(ByVal PI_Sql As String _
                           , ByRef PO_List As List(Of typUriHd) _
                           , ByRef PO_SeekSoukoMSoukoMovingAvg As Integer _
                           , ByRef PO_ErrMsg As String _
                           ) As Integer

        SetUriList = -255

        Dim iRet As Com01Def.Com01Err

        Dim ds As DataSet = Nothing

        Dim stHeader As New typUriHd
        Dim stMeisai As New typUriBd

        Try
            PO_List.Clear()
            PO_ErrMsg = ""
            PO_SeekSoukoMSoukoMovingAvg = 0

            ds = New DataSet
            iRet = FK01.gcnnMain.ExecuteAdapter(PI_Sql, ds, "")

            If iRet <> 0 Then
                If (iRet = Com01Def.Com01Err.Inv) Then

                    Return 0

                Else
                    PO_ErrMsg = "売上データの読み込みに失敗しました。"
                    Exit Function

                End If
            End If

            Dim dt As DataTable = ds.Tables(0)
            SetUriHdStruct(dt.Rows(0), stHeader)

            For rowIdx As Integer = 0 To dt.Rows.Count - 1

                ' The same run-of-DATA_NO grouping applies, so the sales query must also be
                ' ordered by DATA_NO.
                If CInt(dt.Rows(rowIdx)("DATA_NO")) <> stHeader.DATA_NO Then
                    PO_List.Add(stHeader)
                    SetUriHdStruct(dt.Rows(rowIdx), stHeader)
                End If

                SetUriBdStruct(dt.Rows(rowIdx), stMeisai)

                stHeader.Bd.Add(stMeisai)

                ' Any sales line with Hin_GENKA_HOU 12 sets the flag to 1 for the whole call.
                If CInt(dt.Rows(rowIdx)("Hin_GENKA_HOU")) = 12 Then
                    PO_SeekSoukoMSoukoMovingAvg = 1
                End If

            Next
            PO_List.Add(stHeader)
            dt = Nothing
            Return 0

        Catch ex As Exception
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    ''' <summary>
    ''' Fills a sales header after Initialize. Its two tax settings, TAX_PROC_FL and TAX_HSU_FL, are
    ''' read as integers.
    ''' </summary>
    Private Sub SetUriHdStruct(ByRef PI_dr As DataRow, ByRef PO_HdStruct As typUriHd)

        PO_HdStruct.Initialize()

        PO_HdStruct.DATA_NO = CInt(PI_dr("DATA_NO"))
        PO_HdStruct.DEN_YMD = CStr(PI_dr("DEN_YMD")).Trim
        PO_HdStruct.DEN_NO = CInt(PI_dr("DEN_NO"))
        PO_HdStruct.TOKSK_CD = CStr(PI_dr("TOKSK_CD")).Trim
        PO_HdStruct.TAX_PROC_FL = CInt(PI_dr("TAX_PROC_FL"))
        PO_HdStruct.TAX_HSU_FL = CInt(PI_dr("TAX_HSU_FL"))
        PO_HdStruct.NeedKousinFl = False

    End Sub

    ''' <summary>
    ''' Fills one sales line from a row that is passed ByVal; the other mappers take their row
    ''' ByRef. The line includes the tax-excluded cost, the tax, and ZEIRIT as an integer, and
    ''' GENTANKA and GENKA are copied again into _Old.
    ''' </summary>
    Private Sub SetUriBdStruct(ByVal PI_dr As DataRow, ByRef PO_BdStruct As typUriBd)

        PO_BdStruct.Initialize()

        PO_BdStruct.MEI_SEQ = CInt(PI_dr("MEI_SEQ"))
        PO_BdStruct.LINE_NO = CInt(PI_dr("LINE_NO"))
        PO_BdStruct.DENKU_CD = CStr(PI_dr("DENKU_CD")).Trim
        PO_BdStruct.SOUKO_CD = CStr(PI_dr("SOUKO_CD")).Trim
        PO_BdStruct.HIN_CD = CStr(PI_dr("HIN_CD")).Trim
        PO_BdStruct.ZEIRIT = CInt(PI_dr("ZEIRIT"))
        PO_BdStruct.INSU = CDec(PI_dr("INSU"))
        PO_BdStruct.JUR = CDec(PI_dr("JUR"))
        PO_BdStruct.G_TANKA_KBN = CStr(PI_dr("G_TANKA_KBN"))
        PO_BdStruct.GENTANKA = CDec(PI_dr("GENTANKA"))
        PO_BdStruct.GENKA = CDec(PI_dr("GENKA"))
        PO_BdStruct.GEN_ZEIOFF = CDec(PI_dr("GEN_ZEIOFF"))
        PO_BdStruct.GEN_ZEI = CDec(PI_dr("GEN_ZEI"))
        PO_BdStruct.SUR_GENTANKA_ZEIOFF = CDec(PI_dr("SUR_GENTANKA_ZEIOFF"))
        PO_BdStruct.JUR_GENTANKA_ZEIOFF = CDec(PI_dr("JUR_GENTANKA_ZEIOFF"))
        PO_BdStruct.LOT_RENBAN = CInt(PI_dr("LOT_RENBAN"))
        PO_BdStruct.Hin_GENKA_HOU = PI_dr("Hin_GENKA_HOU")
        PO_BdStruct.GENTANKA_Old = CDec(PI_dr("GENTANKA"))
        PO_BdStruct.GENKA_Old = CDec(PI_dr("GENKA"))
        PO_BdStruct.NeedKousinFl = False

    End Sub

    ''' <summary>
    ''' Follows the same load-and-group sequence for production rows (生産), building PrdHeader
    ''' entries with PrdDetail lines in Bd. It returns 0 on success or Inv, and -255 with a message
    ''' otherwise.
    ''' </summary>
    Private Function SetPrdList(ByVal PI_Sql As String _
                           , ByRef PO_List As List(Of PrdHeader) _
                           , ByRef PO_SeekSoukoMSoukoMovingAvg As Integer _
                           , ByRef PO_ErrMsg As String _
                           ) As Integer

        SetPrdList = -255

        Dim iRet As Com01Def.Com01Err

        Dim ds As DataSet = Nothing

        Dim stHeader As New PrdHeader
        Dim stMeisai As New PrdDetail

        Try

            PO_List.Clear()
            PO_ErrMsg = ""
            PO_SeekSoukoMSoukoMovingAvg = 0

            ds = New DataSet
            iRet = FK01.gcnnMain.ExecuteAdapter(PI_Sql, ds, "")

            If iRet <> 0 Then
                If (iRet = Com01Def.Com01Err.Inv) Then

                    Return 0

                Else
                    PO_ErrMsg = "生産データの読み込みに失敗しました。"
                    Exit Function

                End If
            End If

            Dim dt As DataTable = ds.Tables(0)
            SetPrdHdStruct(dt.Rows(0), stHeader)

            For rowIdx As Integer = 0 To dt.Rows.Count - 1

                ' The production query must also be ordered by DATA_NO, because a header is closed
                ' as soon as the value changes.
                If CInt(dt.Rows(rowIdx)("DATA_NO")) <> stHeader.DATA_NO Then
                    PO_List.Add(stHeader)
                    SetPrdHdStruct(dt.Rows(rowIdx), stHeader)

                End If

                SetPrdBdStruct(dt.Rows(rowIdx), stMeisai)

                stHeader.Bd.Add(stMeisai)

                If CInt(dt.Rows(rowIdx)("Hin_GENKA_HOU")) = 12 Then
                    PO_SeekSoukoMSoukoMovingAvg = 1
                End If

            Next
            PO_List.Add(stHeader)
            dt = Nothing
            Return 0

        Catch ex As Exception
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    ''' <summary>
    ''' Fills a production header after Initialize. SUR_TANKA, JUR_TANKA and KIN are stored only in
    ''' their _Old fields, so the matching working fields keep whatever Initialize gives them.
    ''' </summary>
    Private Sub SetPrdHdStruct(ByRef PI_dr As DataRow, ByRef PO_HdStruct As PrdHeader)

        PO_HdStruct.Initialize()

        PO_HdStruct.DATA_NO = CInt(PI_dr("DATA_NO"))
        PO_HdStruct.START_YMD = CStr(PI_dr("START_YMD")).Trim
        PO_HdStruct.DEN_NO = CInt(PI_dr("DEN_NO"))
        PO_HdStruct.SOUKO_CD = CStr(PI_dr("SOUKO_CD")).Trim
        PO_HdStruct.KANSEIHIN_CD = CStr(PI_dr("KANSEIHIN_CD")).Trim
        PO_HdStruct.SUR_TANKA_Old = CDec(PI_dr("SUR_TANKA"))
        PO_HdStruct.JUR_TANKA_Old = CDec(PI_dr("JUR_TANKA"))
        PO_HdStruct.KIN_Old = CDec(PI_dr("KIN"))
        ' The header's lot sequence comes from the Hd_LOT_RENBAN column while the detail uses
        ' LOT_RENBAN, so the query must keep the two apart by alias.
        PO_HdStruct.LOT_RENBAN = CInt(PI_dr("Hd_LOT_RENBAN"))
        PO_HdStruct.NeedKousinFl = False

    End Sub

    ''' <summary>
    ''' Fills one production line that carries three parallel sets, with the Z_, K_ and N_ prefixes,
    ''' of warehouse, count, weight and price class. Each set's TANKA and KIN are loaded only into
    ''' _Old fields.
    ''' </summary>
    Private Sub SetPrdBdStruct(ByVal PI_dr As DataRow, ByRef PO_BdStruct As PrdDetail)

        PO_BdStruct.Initialize()

        PO_BdStruct.MEI_SEQ = CInt(PI_dr("MEI_SEQ"))
        PO_BdStruct.LINE_NO = CInt(PI_dr("LINE_NO"))
        PO_BdStruct.Z_SOUKO_CD = CStr(PI_dr("Z_SOUKO_CD")).Trim
        PO_BdStruct.K_SOUKO_CD = CStr(PI_dr("K_SOUKO_CD")).Trim
        PO_BdStruct.N_SOUKO_CD = CStr(PI_dr("N_SOUKO_CD")).Trim
        PO_BdStruct.HIN_CD = CStr(PI_dr("HIN_CD")).Trim
        PO_BdStruct.Z_INSU = CDec(PI_dr("Z_INSU"))
        PO_BdStruct.K_INSU = CDec(PI_dr("K_INSU"))
        PO_BdStruct.N_INSU = CDec(PI_dr("N_INSU"))
        PO_BdStruct.Z_JUR = CDec(PI_dr("Z_JUR"))
        PO_BdStruct.K_JUR = CDec(PI_dr("K_JUR"))
        PO_BdStruct.N_JUR = CDec(PI_dr("N_JUR"))
        PO_BdStruct.Z_G_TANKA_KBN = CStr(PI_dr("Z_G_TANKA_KBN")).Trim
        PO_BdStruct.K_G_TANKA_KBN = CStr(PI_dr("K_G_TANKA_KBN")).Trim
        PO_BdStruct.N_G_TANKA_KBN = CStr(PI_dr("N_G_TANKA_KBN")).Trim
        PO_BdStruct.Hin_GENKA_HOU = PI_dr("Hin_GENKA_HOU")

        PO_BdStruct.Z_TANKA_Old = CDec(PI_dr("Z_TANKA"))
        PO_BdStruct.K_TANKA_Old = CDec(PI_dr("K_TANKA"))
        PO_BdStruct.N_TANKA_Old = CDec(PI_dr("N_TANKA"))
        PO_BdStruct.Z_KIN_Old = CDec(PI_dr("Z_KIN"))
        PO_BdStruct.K_KIN_Old = CDec(PI_dr("K_KIN"))
        PO_BdStruct.N_KIN_Old = CDec(PI_dr("N_KIN"))
        PO_BdStruct.LOT_RENBAN = CInt(PI_dr("LOT_RENBAN"))
        PO_BdStruct.NeedKousinFl = False

    End Sub

    ''' <summary>
    ''' Loads processing (material) rows and groups them into typMacHd headers in the same way. Each
    ''' row is mapped by SetMacZaiStruct and added to the header's Zai list instead of Bd, and
    ''' headers are filled by SetMacHdStruct.
    ''' </summary>
    Private Function SetMacZaiList(ByVal PI_Sql As String _
                           , ByRef PO_List As List(Of typMacHd) _
                           , ByRef PO_SeekSoukoMSoukoMovingAvg As Integer _
                           , ByRef PO_ErrMsg As String _
                           ) As Integer

        SetMacZaiList = -255

        Dim iRet As Com01Def.Com01Err

        Dim ds As DataSet = Nothing

        Dim stHeader As New typMacHd
        Dim stMeisai As New typMacZai

        Try

            PO_List.Clear()
            PO_ErrMsg = ""
            PO_SeekSoukoMSoukoMovingAvg = 0

            ds = New DataSet
            iRet = FK01.gcnnMain.ExecuteAdapter(PI_Sql, ds, "")


            If iRet <> 0 Then
                If (iRet = Com01Def.Com01Err.Inv) Then

                    Return 0

                Else
                    PO_ErrMsg = "加工（材料）データの読み込みに失敗しました。"
                    Exit Function

                End If
            End If

            Dim dt As DataTable = ds.Tables(0)
            SetMacHdStruct(dt.Rows(0), stHeader)

            For rowIdx As Integer = 0 To dt.Rows.Count - 1

                ' As in the other loaders, a new header starts only when DATA_NO changes, so rows
                ' must arrive ordered by DATA_NO.
                If CInt(dt.Rows(rowIdx)("DATA_NO")) <> stHeader.DATA_NO Then

                    PO_List.Add(stHeader)
                    SetMacHdStruct(dt.Rows(rowIdx), stHeader)

                End If

                SetMacZaiStruct(dt.Rows(rowIdx), stMeisai)

                stHeader.Zai.Add(stMeisai)

                If CInt(dt.Rows(rowIdx)("Hin_GENKA_HOU")) = 12 Then
                    PO_SeekSoukoMSoukoMovingAvg = 1
                End If

            Next
            ' The last processing header is added here, after its final material row.
            PO_List.Add(stHeader)
            dt = Nothing
            Return 0

        Catch ex As Exception
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & st.GetFrame(0).GetMethod.Name

        Finally
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

#End Region

End Module
