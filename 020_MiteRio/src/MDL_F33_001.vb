' Looks up stock lots for the company in gstrKaiCd, edits a lot's editable fields, records each
' edit in a history table and reads that history back. Every SQL statement is built as text and
' run through gcnnMain. SeekLotRenban reads the module-level search conditions and counts matching
' stock rows. For one match it hands the lot number to GetOneLot for a full record; otherwise it
' loads summary rows itself. Both paths turn a row's four dimensions into display text with
' MakeSunpouMoji. UpdateR33_LOT writes edited values, InsertR33_LOT_RIREKI stores new and previous
' values side by side, and GetLotRireki returns them newest first. Functions return 0 on success
' and -255 by default on failure; SeekLotRenban and GetLotRireki return 15 when the adapter
' reports Inv.
Imports System.Text
Imports FKCom.FK01
Imports FKCom.FKCom10
Module MDL_F33_001

    ''' <summary>
    ''' Search conditions read by SeekLotRenban. Set them before calling it, because the function
    ''' takes no search arguments of its own.
    ''' </summary>
    Public m_F33_SearchJoken As F33_SearchJoken
#Region "構造体"
    ''' <summary>
    ''' Filters for SeekLotRenban. Each non-empty string adds one AND condition to both of its
    ''' queries, and an empty string leaves that column unfiltered.
    ''' </summary>
    Structure F33_SearchJoken
        Dim LotNoAimai As String
        Dim SoukoCd As String
        Dim HinCd As String
        Dim LotRenban As Integer
        ''' <summary>
        ''' Clears every filter, so a following search is limited by the company code alone.
        ''' </summary>
        Sub Initialize()
            LotNoAimai = ""
            SoukoCd = ""
            HinCd = ""
            LotRenban = 0
        End Sub
    End Structure

    ''' <summary>
    ''' R33_Lotの情報
    ''' </summary>
    ''' <remarks></remarks>
    Structure R33_LotInfo
        ''' <summary>
        ''' Which fields get filled depends on the path. GetOneLot sets the lot's stored values
        ''' (dates, unit costs, KIKAKU, BIKOU, MILL_NO) plus LOT_NO and SUNPOU. The summary path of
        ''' SeekLotRenban sets LOT_NO, the date, DEN_BNR_NM, DEN_NO, HIN_CD, HIN_RM and SUNPOU.
        ''' </summary>
        Dim LOT_RENBAN As Integer
        ''' <summary>
        ''' In the summary path this holds R31.INOUT_YMD; in GetOneLot and in UpdateR33_LOT it is
        ''' R33.LOT_IN_YMD.
        ''' </summary>
        Dim LOT_IN_YMD As String
        Dim LOT_SUR_GENTANKA As Decimal
        Dim LOT_JUR_GENTANKA As Decimal
        Dim KIKAKU As String
        Dim BIKOU As String
        Dim MILL_NO As String
        ''' <summary>
        ''' No column of this name is read; the text comes from MakeSunpouMoji combining four
        ''' dimension values with their units.
        ''' </summary>
        Dim SUNPOU As String
        Dim LOT_NO As String
        ''' <summary>
        ''' Filled only in the summary path, from the CASE label the second query computes out of
        ''' R31.DEN_BNR_CD.
        ''' </summary>
        Dim DEN_BNR_NM As String
        Dim DEN_NO As String
        Dim HIN_CD As String
        Dim HIN_RM As String
        ''' <summary>
        ''' GetOneLot calls this before each row, so fields its query does not select (DEN_NO,
        ''' HIN_CD and the others) come out empty rather than holding values from an earlier row.
        ''' </summary>
        Public Sub Initialize()
            LOT_RENBAN = 0
            LOT_IN_YMD = ""
            LOT_SUR_GENTANKA = 0
            LOT_JUR_GENTANKA = 0
            KIKAKU = ""
            BIKOU = ""
            MILL_NO = ""
            SUNPOU = ""
            LOT_NO = ""
            DEN_BNR_NM = ""
            DEN_NO = ""
            HIN_CD = ""
            HIN_RM = ""
        End Sub
    End Structure
#End Region
#Region "LOT検索"

    ''' <summary>
    ''' Tells the caller how to read the list that SeekLotRenban filled: one full lot record, or
    ''' summary rows to choose from.
    ''' </summary>
    Enum F33_DataType As Integer
        ''' <summary>
        ''' PO_ListLotInfo received full lot records from GetOneLot.
        ''' </summary>
        OneData = 0
        ''' <summary>
        ''' PO_ListLotInfo received summary rows to choose from. This is also set when the first
        ''' query succeeds with zero rows, because any count other than one takes the summary path.
        ''' </summary>
        DupData = 1
    End Enum
    ''' <summary>
    ''' Runs a short count query first; exactly one row sends its LOT_RENBAN to GetOneLot, any other
    ''' count runs a wider query and fills summary rows. Entries are appended to the caller's list
    ''' without clearing it, so the list must be non-null. PO_DataType is written only on success.
    ''' Returns 0, 15 for Inv, GetOneLot's nonzero code, or -255.
    ''' </summary>
    Public Function SeekLotRenban(ByRef PO_ListLotInfo As List(Of R33_LotInfo), ByRef PO_DataType As F33_DataType, ByRef PO_ErrMsg As String) As Integer
        Dim strBui As New StringBuilder
        Dim ComErrSts As Com01Def.Com01Err
        Dim ds As New DataSet
        Dim dsTemp As New DataSet
        ' Stays -255 on every Exit Try that does not set a code and on any exception, since only
        ' the last statement of the Try sets 0.
        Dim iRtn As Integer = -255
        Dim tmpLotInfo As New R33_LotInfo
        Try
            '初期化
            PO_ErrMsg = ""


            'SQL文作成
            strBui.Length = 0
            ' This query selects only LOT_RENBAN; its row count is what decides between the
            ' one-lot and summary paths.
            strBui.AppendLine("SELECT ")
            strBui.AppendLine("R33.LOT_RENBAN ")
            strBui.AppendLine("FROM R31_SOUKO_HIN AS R31 ")
            strBui.AppendLine("LEFT JOIN R33_LOT AS R33 ON ")
            strBui.AppendLine("R33.LOT_RENBAN = R31.LOT_RENBAN AND  ")
            strBui.AppendLine("R33.DEN_BNR_CD = R31.DEN_BNR_CD AND  ")
            strBui.AppendLine("R33.DATA_NO = R31.DATA_NO AND  ")
            strBui.AppendLine("R33.MEI_SEQ = R31.MEI_SEQ AND  ")
            strBui.AppendLine("R33.KAISYA_CD = R31.KAISYA_CD ")
            ' Each optional filter ends with AND, and the company code is always appended last, so
            ' the clause stays valid with any filter combination. For example, SoukoCd "S1" alone
            ' gives "WHERE R31.SOUKO_CD ='S1' AND R31.KAISYA_CD='…'".
            strBui.AppendLine("WHERE  ")
            'WHERE条件の作成
            With m_F33_SearchJoken
                '倉庫コード
                If .SoukoCd <> "" Then
                    ' Doubling single quotes keeps a quote inside the value as part of the string
                    ' literal; a code O'K becomes 'O''K'.
                    strBui.AppendLine("R31.SOUKO_CD ='" & Replace(.SoukoCd, "'", "''") & "' AND ")
                End If
                '品コード
                If .HinCd <> "" Then
                    strBui.AppendLine("R31.HIN_CD ='" & Replace(.HinCd, "'", "''") & "' AND ")
                End If
                'LOT№
                If .LotNoAimai <> "" Then
                    ' Partial match anywhere in LOT_NO: "12" matches "A120" as well as "X12".
                    strBui.AppendLine("R33.LOT_NO LIKE '%" & Replace(.LotNoAimai, "'", "''") & "%' AND ")
                End If

                '会社コード
                strBui.AppendLine("R31.KAISYA_CD='" & gstrKaiCd & "' ")
                'SQL文の実行
                ComErrSts = gcnnMain.ExecuteAdapter(strBui.ToString, ds, "")
                'エラーチェック
                Select Case ComErrSts
                    Case Com01Def.Com01Err.Ok
                        '取得件数が１件の場合はそのままそのLOTの情報を返す
                        If ds.Tables(0).Rows.Count = 1 Then
                            ' GetOneLot writes its own message into PO_ErrMsg, so a nonzero code
                            ' is passed on unchanged by leaving the Try.
                            iRtn = GetOneLot(CInt(ds.Tables(0).Rows(0).Item("LOT_RENBAN")), PO_ListLotInfo, PO_ErrMsg)
                            If iRtn <> 0 Then
                                Exit Try
                            End If
                            PO_DataType = F33_DataType.OneData
                        Else
                            '条件に一致するLOTがが複数件の場合は、LOT№、伝区、伝票№、品コードを返す
                            '並び順はLOT№の昇順とする
                            'SQL文作成
                            strBui.Length = 0

                            strBui.AppendLine("SELECT ")
                            strBui.AppendLine("R33.LOT_RENBAN, ")
                            strBui.AppendLine("R33.LOT_NO, ")
                            ' Turns slip category codes into display labels: '1' purchase, '7'
                            ' receipt/issue, 'D' cutting, 'K' processing, and any other code
                            ' production.
                            strBui.AppendLine("CASE R31.DEN_BNR_CD  ")
                            strBui.AppendLine("WHEN '1' THEN '仕入'  ")
                            strBui.AppendLine("WHEN '7' THEN '入出庫' ")
                            strBui.AppendLine("WHEN 'D' THEN '切断' ")
                            strBui.AppendLine("WHEN 'K' THEN '加工' ")
                            strBui.AppendLine("ELSE '生産' END AS DEN_BNR_NM, ")
                            strBui.AppendLine("R31.INOUT_YMD, ")
                            strBui.AppendLine("R31.DEN_NO, ")
                            strBui.AppendLine("R31.HIN_CD, ")
                            strBui.AppendLine("R31.SUNPOU_1, ")
                            strBui.AppendLine("R31.SUNPOU_2, ")
                            strBui.AppendLine("R31.SUNPOU_3, ")
                            strBui.AppendLine("R31.SUNPOU_4, ")
                            ' ISNULL gives '' for units and, through the concatenated literal, 0
                            ' for JUR_KEI_FL when no item or shape master row joins, so
                            ' MakeSunpouMoji reads a value for these columns.
                            strBui.AppendLine("ISNULL(M52.HIN_RM,'') AS HIN_RM, ")
                            strBui.AppendLine("ISNULL(M12.JUR_KEI_FL," & 0 & ") AS JUR_KEI_FL, ")
                            strBui.AppendLine("ISNULL(M52.SUNPOU_1_TANI,'') AS SUNPOU_1_TANI, ")
                            strBui.AppendLine("ISNULL(M52.SUNPOU_2_TANI,'') AS SUNPOU_2_TANI, ")
                            strBui.AppendLine("ISNULL(M52.SUNPOU_3_TANI,'') AS SUNPOU_3_TANI, ")
                            strBui.AppendLine("ISNULL(M52.SUNPOU_4_TANI,'') AS SUNPOU_4_TANI ")
                            ' Starts from R33 and joins the stock, item and shape tables to
                            ' collect the columns a summary row and MakeSunpouMoji need, then
                            ' repeats the first query's filters.
                            strBui.AppendLine("FROM R33_LOT AS R33  ")
                            strBui.AppendLine("LEFT JOIN R31_SOUKO_HIN AS R31 ON  ")
                            strBui.AppendLine("R31.DEN_BNR_CD = R33.DEN_BNR_CD AND  ")
                            strBui.AppendLine("R31.DATA_NO = R33.DATA_NO AND  ")
                            strBui.AppendLine("R31.MEI_SEQ = R33.MEI_SEQ AND  ")
                            strBui.AppendLine("R31.LOT_RENBAN = R33.LOT_RENBAN AND  ")
                            strBui.AppendLine("R31.KAISYA_CD ='" & gstrKaiCd & "' ")
                            strBui.AppendLine("LEFT JOIN M52_HIN AS M52 ON  ")
                            strBui.AppendLine("M52.HIN_CD = R31.HIN_CD AND  ")
                            strBui.AppendLine("M52.KAISYA_CD ='" & gstrKaiCd & "' ")
                            strBui.AppendLine("LEFT JOIN M12_KEIJOU AS M12 ON   ")
                            strBui.AppendLine("M12.KEIJOU_CD = M52.KEIJOU_CD AND   ")
                            strBui.AppendLine("M12.KAISYA_CD ='" & gstrKaiCd & "'  ")
                            strBui.AppendLine("WHERE  ")

                            'WHERE条件の作成
                            With m_F33_SearchJoken
                                '倉庫コード
                                If .SoukoCd <> "" Then
                                    strBui.AppendLine("R31.SOUKO_CD ='" & Replace(.SoukoCd, "'", "''") & "' AND ")
                                End If
                                '品コード
                                If .HinCd <> "" Then
                                    strBui.AppendLine("R31.HIN_CD ='" & Replace(.HinCd, "'", "''") & "' AND ")
                                End If
                                'LOT№
                                If .LotNoAimai <> "" Then
                                    strBui.AppendLine("R33.LOT_NO LIKE '%" & Replace(.LotNoAimai, "'", "''") & "%' AND ")
                                End If

                                '会社コード
                                strBui.AppendLine("R31.KAISYA_CD='" & gstrKaiCd & "' ")
                                'ORDER BY
                                strBui.AppendLine("ORDER BY R33.LOT_NO ,R33.LOT_IN_YMD, R33.DEN_BNR_CD, R33.DATA_NO ")
                                'SQL文の実行
                                ComErrSts = gcnnMain.ExecuteAdapter(strBui.ToString, dsTemp, "")
                                'エラーチェック
                                If ComErrSts <> Com01Def.Com01Err.Ok Then
                                    PO_ErrMsg = "データの読み込みに失敗しました"
                                    Exit Try
                                End If

                                '取得した値をリストに追加
                                For iLoopCnt As Integer = 0 To dsTemp.Tables(0).Rows.Count - 1
                                    With dsTemp.Tables(0).Rows(iLoopCnt)
                                        ' Item returns Object and the assignments convert it
                                        ' implicitly, so a DBNull in any of these columns throws
                                        ' and ends in the Catch with -255.
                                        tmpLotInfo.LOT_RENBAN = .Item("LOT_RENBAN")
                                        tmpLotInfo.LOT_NO = .Item("LOT_NO")
                                        tmpLotInfo.LOT_IN_YMD = .Item("INOUT_YMD")
                                        tmpLotInfo.DEN_BNR_NM = .Item("DEN_BNR_NM")
                                        tmpLotInfo.DEN_NO = .Item("DEN_NO")
                                        tmpLotInfo.HIN_CD = .Item("HIN_CD")
                                        tmpLotInfo.HIN_RM = .Item("HIN_RM")
                                        ' Hands over the whole row; MakeSunpouMoji needs the four
                                        ' SUNPOU, four unit and JUR_KEI_FL columns selected above.
                                        tmpLotInfo.SUNPOU = MakeSunpouMoji(dsTemp.Tables(0).Rows(iLoopCnt))
                                        PO_ListLotInfo.Add(tmpLotInfo)
                                    End With

                                Next

                                PO_DataType = F33_DataType.DupData
                            End With
                        End If
                    ' Inv is mapped to return code 15 with a "no matching lot" message.
                    Case Com01Def.Com01Err.Inv
                        PO_ErrMsg = "検索条件に一致するLOTありません"
                        iRtn = 15
                        Exit Try
                    ' Any other status returns -255 with a read-failure message.
                    Case Else
                        PO_ErrMsg = "データの読み込みに失敗しました"
                        Exit Try
                End Select
            End With

            ' Reached only when no Exit Try fired, in either the one-lot or the summary path.
            iRtn = 0
        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is this function, so the message ends with the
            ' module type and function name.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        Finally
            ' Finally runs on every exit, Exit Try included; the inner Try ignores disposal errors
            ' so they cannot replace the return value or message.
            If ds IsNot Nothing Then
                Try
                    ds.Dispose()
                    ds = Nothing
                Catch ex As Exception

                End Try

            End If

            If dsTemp IsNot Nothing Then
                Try
                    dsTemp.Dispose()
                    dsTemp = Nothing
                Catch ex As Exception

                End Try

            End If


        End Try
        Return iRtn

    End Function
    ''' <summary>
    ''' 条件に一致する１ロットの情報を返す
    ''' </summary>
    ''' <param name="PI_Lotrenban"></param>
    ''' <param name="PO_ListLotInfo"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetOneLot(ByVal PI_Lotrenban As Integer, ByRef PO_ListLotInfo As List(Of R33_LotInfo), ByRef PO_ErrMsg As String) As Integer
        ' Remains -255 for a failed query or any exception.
        Dim iRtn As Integer = -255
        Dim strBui As New StringBuilder
        Dim ds As New DataSet
        Dim lotInfo As New R33_LotInfo
        Try
            PO_ErrMsg = ""

            'SQL文作成
            strBui.Length = 0
            ' Selects the lot's stored values plus dimensions and units. ISNULL turns a missing
            ' stock row's dimensions into 0, which makes MakeSunpouMoji return an empty string.
            strBui.AppendLine("SELECT   ")
            strBui.AppendLine("R33.LOT_RENBAN,  ")
            strBui.AppendLine("R33.LOT_IN_YMD,  ")
            strBui.AppendLine("R33.LOT_NO,  ")
            strBui.AppendLine("R33.KIKAKU,  ")
            strBui.AppendLine("R33.BIKOU,  ")
            strBui.AppendLine("R33.MILL_NO,  ")
            strBui.AppendLine("R33.LOT_SUR_GENTANKA,  ")
            strBui.AppendLine("R33.LOT_JUR_GENTANKA,  ")
            strBui.AppendLine("ISNULL(R31.SUNPOU_1,0) AS SUNPOU_1, ")
            strBui.AppendLine("ISNULL(R31.SUNPOU_2,0) AS SUNPOU_2, ")
            strBui.AppendLine("ISNULL(R31.SUNPOU_3,0) AS SUNPOU_3, ")
            strBui.AppendLine("ISNULL(R31.SUNPOU_4,0) AS SUNPOU_4, ")
            strBui.AppendLine("ISNULL(M12.JUR_KEI_FL," & 0 & ") AS JUR_KEI_FL, ")
            strBui.AppendLine("ISNULL(M52.SUNPOU_1_TANI,'') AS SUNPOU_1_TANI, ")
            strBui.AppendLine("ISNULL(M52.SUNPOU_2_TANI,'') AS SUNPOU_2_TANI, ")
            strBui.AppendLine("ISNULL(M52.SUNPOU_3_TANI,'') AS SUNPOU_3_TANI, ")
            strBui.AppendLine("ISNULL(M52.SUNPOU_4_TANI,'') AS SUNPOU_4_TANI ")
            strBui.AppendLine("FROM R33_LOT AS R33  ")
            strBui.AppendLine("LEFT JOIN R31_SOUKO_HIN AS R31 ON ")
            strBui.AppendLine("R31.DEN_BNR_CD = R33.DEN_BNR_CD AND ")
            strBui.AppendLine("R31.DATA_NO = R33.DATA_NO AND  ")
            strBui.AppendLine("R31.MEI_SEQ = R33. MEI_SEQ AND ")
            strBui.AppendLine("R31.LOT_RENBAN = R33.LOT_RENBAN AND ")
            strBui.AppendLine("R31.KAISYA_CD ='" & gstrKaiCd & "' ")
            strBui.AppendLine("LEFT JOIN M52_HIN AS M52 ON ")
            strBui.AppendLine("M52.HIN_CD = R31.HIN_CD AND  ")
            strBui.AppendLine("M52.KAISYA_CD ='" & gstrKaiCd & "' ")
            strBui.AppendLine("LEFT JOIN M12_KEIJOU AS M12 ON  ")
            strBui.AppendLine("M12.KEIJOU_CD = M52.KEIJOU_CD AND ")
            strBui.AppendLine("M12.KAISYA_CD ='" & gstrKaiCd & "' ")
            strBui.AppendLine("WHERE  ")
            ' PI_Lotrenban is an Integer, so it enters the statement as plain digits without
            ' quotes.
            strBui.AppendLine("R33.LOT_RENBAN=" & PI_Lotrenban & " AND ")

            '会社コード
            strBui.AppendLine("R33.KAISYA_CD='" & gstrKaiCd & "' ")

            'SQL文の実行
            If gcnnMain.ExecuteAdapter(strBui.ToString, ds, "") <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "データの読み込みに失敗しました"
                Exit Try
            End If
            '取得した値をリストに追加
            For iLoopCnt As Integer = 0 To ds.Tables(0).Rows.Count - 1
                With ds.Tables(0).Rows(iLoopCnt)
                    ' Resets the reused structure so fields this query does not select stay empty.
                    lotInfo.Initialize()
                    lotInfo.LOT_RENBAN = .Item("LOT_RENBAN")
                    lotInfo.LOT_NO = .Item("LOT_NO")
                    lotInfo.SUNPOU = MakeSunpouMoji(ds.Tables(0).Rows(iLoopCnt))
                    lotInfo.LOT_SUR_GENTANKA = .Item("LOT_SUR_GENTANKA")
                    lotInfo.LOT_JUR_GENTANKA = .Item("LOT_JUR_GENTANKA")
                    lotInfo.BIKOU = .Item("BIKOU")
                    lotInfo.LOT_IN_YMD = .Item("LOT_IN_YMD")
                    lotInfo.KIKAKU = .Item("KIKAKU")
                    lotInfo.MILL_NO = .Item("MILL_NO")
                    PO_ListLotInfo.Add(lotInfo)
                End With
            Next

            iRtn = 0
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        Finally
            If ds IsNot Nothing Then
                Try
                    ds.Dispose()
                    ds = Nothing
                Catch ex As Exception

                End Try

            End If

        End Try
        Return iRtn
    End Function
#End Region
#Region "UPDATE"
    ''' <summary>
    ''' Overwrites the six editable columns of the lot with PI_LotInfo.LOT_RENBAN in the current
    ''' company. LOT_NO and the other fields of the structure are not written. Returns 0 when RunSql
    ''' reports Ok, otherwise -255 with a message.
    ''' </summary>
    Public Function UpdateR33_LOT(ByVal PI_LotInfo As R33_LotInfo, ByRef PO_ErrMsg As String) As Integer
        Dim iRtn As Integer = -255
        Dim strBui As New StringBuilder
        Try
            PO_ErrMsg = ""
            'UPDATE文の作成
            strBui.Length = 0
            strBui.AppendLine("UPDATE R33_LOT SET  ")
            strBui.AppendLine("LOT_IN_YMD='" & Replace(PI_LotInfo.LOT_IN_YMD, "'", "''") & "', ")
            ' Decimal values are concatenated as text and written unquoted as numeric literals.
            strBui.AppendLine("LOT_SUR_GENTANKA=" & PI_LotInfo.LOT_SUR_GENTANKA & ", ")
            strBui.AppendLine("LOT_JUR_GENTANKA=" & PI_LotInfo.LOT_JUR_GENTANKA & ", ")
            ' The N prefix makes KIKAKU and BIKOU Unicode literals; LOT_IN_YMD and MILL_NO are
            ' written as plain literals.
            strBui.AppendLine("KIKAKU=N'" & Replace(PI_LotInfo.KIKAKU, "'", "''") & "', ")
            strBui.AppendLine("BIKOU=N'" & Replace(PI_LotInfo.BIKOU, "'", "''") & "', ")
            strBui.AppendLine("MILL_NO='" & Replace(PI_LotInfo.MILL_NO, "'", "''") & "' ")
            strBui.AppendLine("WHERE  ")
            strBui.AppendLine("LOT_RENBAN=" & PI_LotInfo.LOT_RENBAN & " AND ")
            strBui.AppendLine("KAISYA_CD ='" & gstrKaiCd & "' ")
            'UPDATEの実行
            If gcnnMain.RunSql(strBui.ToString, 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "ﾃﾞｰﾀの更新に失敗しました"
                Exit Try
            End If
            iRtn = 0
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        Finally

        End Try
        Return iRtn
    End Function
    ''' <summary>
    ''' Writes one history row holding PI_LotInfo_New in the plain columns and PI_LotInfo_Old in the
    ''' matching _BF columns, so the caller must supply both versions of the same lot. LOT_RENBAN is
    ''' taken from the new version only.
    ''' </summary>
    Public Function InsertR33_LOT_RIREKI(ByVal PI_LotInfo_New As R33_LotInfo, ByVal PI_LotInfo_Old As R33_LotInfo, ByRef PO_ErrMsg As String) As Integer
        Dim iRtn As Integer = -255
        Dim strBui As New StringBuilder
        Try
            PO_ErrMsg = ""
            'INSERT文の作成
            strBui.Length = 0
            strBui.AppendLine("INSERT INTO R33_LOT_RIREKI( ")
            strBui.AppendLine("KAISYA_CD, ")
            strBui.AppendLine("LOT_RENBAN, ")
            strBui.AppendLine("LOT_IN_YMD, ")
            strBui.AppendLine("KIKAKU, ")
            strBui.AppendLine("BIKOU, ")
            strBui.AppendLine("MILL_NO, ")
            strBui.AppendLine("LOT_SUR_GENTANKA, ")
            strBui.AppendLine("LOT_JUR_GENTANKA, ")
            strBui.AppendLine("LOT_IN_YMD_BF, ")
            strBui.AppendLine("KIKAKU_BF, ")
            strBui.AppendLine("BIKOU_BF, ")
            strBui.AppendLine("MILL_NO_BF, ")
            strBui.AppendLine("LOT_SUR_GENTANKA_BF, ")
            strBui.AppendLine("LOT_JUR_GENTANKA_BF, ")
            strBui.AppendLine("TRK_YMD, ")
            strBui.AppendLine("MNT_YMD, ")
            strBui.AppendLine("INPMAN ")
            strBui.AppendLine(") ")
            strBui.AppendLine("VALUES ")
            strBui.AppendLine("( ")
            ' Values follow the column list order exactly; moving one side without the other
            ' shifts data into the wrong columns.
            strBui.AppendLine(" '" & gstrKaiCd & "', ")
            strBui.AppendLine("'" & PI_LotInfo_New.LOT_RENBAN & "', ")
            strBui.AppendLine(" '" & Replace(PI_LotInfo_New.LOT_IN_YMD, "'", "''") & "', ")
            strBui.AppendLine(" N'" & Replace(PI_LotInfo_New.KIKAKU, "'", "''") & "', ")
            strBui.AppendLine(" N'" & Replace(PI_LotInfo_New.BIKOU, "'", "''") & "', ")
            strBui.AppendLine(" '" & Replace(PI_LotInfo_New.MILL_NO, "'", "''") & "', ")
            strBui.AppendLine(" " & PI_LotInfo_New.LOT_SUR_GENTANKA & ", ")
            strBui.AppendLine(" " & PI_LotInfo_New.LOT_JUR_GENTANKA & ", ")
            strBui.AppendLine(" '" & Replace(PI_LotInfo_Old.LOT_IN_YMD, "'", "''") & "', ")
            strBui.AppendLine(" N'" & Replace(PI_LotInfo_Old.KIKAKU, "'", "''") & "', ")
            strBui.AppendLine(" N'" & Replace(PI_LotInfo_Old.BIKOU, "'", "''") & "', ")
            strBui.AppendLine(" '" & Replace(PI_LotInfo_Old.MILL_NO, "'", "''") & "', ")
            strBui.AppendLine(" " & PI_LotInfo_Old.LOT_SUR_GENTANKA & ", ")
            strBui.AppendLine(" " & PI_LotInfo_Old.LOT_JUR_GENTANKA & ", ")
            ' TRK_YMD and MNT_YMD each come from their own server-time call; GetLotRireki sorts on
            ' MNT_YMD.
            strBui.AppendLine(" '" & gcnnMain.GetSvrTime(False) & "', ")
            strBui.AppendLine(" '" & gcnnMain.GetSvrTime(False) & "', ")
            ' INPMAN holds gstrInpMan, which GetLotRireki joins to M29_TANTO.TAN_CD to look up the
            ' person's name.
            strBui.AppendLine(" " & gstrInpMan & " ")
            strBui.AppendLine(") ")
            'INSERTの実行
            If gcnnMain.RunSql(strBui.ToString, 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "履歴データの追加に失敗しました"
                Exit Try
            End If
            iRtn = 0
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        Finally

        End Try
        Return iRtn
    End Function

#End Region
#Region "在庫履歴検索"
    ''' <summary>
    ''' LOT履歴データの検索（引数が0の場合は全LOT,0以外はLOT連番で絞込み）
    ''' </summary>
    ''' <param name="PO_ds">データセット</param>
    ''' <returns> 0:正常終了、-255：異常終了、15：該当レコードなし</returns>
    ''' <remarks></remarks>
    Public Function GetLotRireki(ByVal PI_Lotrenban As Integer, ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 for a failed query or any exception.
        Dim iRtn As Integer = -255
        Dim strBui As New StringBuilder
        Dim ComErrSts As Com01Def.Com01Err
        Dim ds As New DataSet

        Try
            'ﾒｯｾｰｼﾞ初期化
            PO_ErrMsg = ""
            strBui.Length = 0
            strBui.AppendLine("SELECT  ")
            ' Returns every history column plus INPMAN_RM, which ISNULL makes '' when no staff row
            ' matches.
            strBui.AppendLine("RI.*, ")
            strBui.AppendLine("ISNULL(INP.TAN_RM,'') AS INPMAN_RM ")
            strBui.AppendLine(" ")
            strBui.AppendLine("FROM R33_LOT_RIREKI AS RI ")
            strBui.AppendLine(" ")
            strBui.AppendLine("LEFT JOIN M29_TANTO AS INP ON ")
            strBui.AppendLine("INP.TAN_CD = RI.INPMAN AND  ")
            strBui.AppendLine("INP.KAISYA_CD = '" & gstrKaiCd & "' ")
            strBui.AppendLine("WHERE  ")
            'LOT№
            If PI_Lotrenban <> 0 Then
                strBui.AppendLine("RI.LOT_RENBAN = " & PI_Lotrenban & " AND ")
            End If
            '会社コード
            strBui.AppendLine("RI.KAISYA_CD ='" & gstrKaiCd & "'  ")
            'ORDER BY
            strBui.AppendLine("ORDER BY RI.MNT_YMD DESC  ")
            'SQL文実行()
            ComErrSts = gcnnMain.ExecuteAdapter(strBui.ToString, ds, "")
            Select Case ComErrSts
                Case Com01Def.Com01Err.Ok
                    '戻り値の設定
                    PO_ds = ds

                ' Inv returns 15 and leaves PO_ErrMsg empty.
                Case Com01Def.Com01Err.Inv
                    iRtn = 15
                    Exit Try

                ' Other statuses return -255 with PO_ErrMsg empty, so callers must check the
                ' return code.
                Case Else
                    Exit Try
            End Select

            iRtn = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod().ReflectedType.ToString & vbNewLine & st.GetMethod().Name
        Finally
            If ds IsNot Nothing Then
                Try
                    ds.Dispose()
                    ds = Nothing
                Catch ex As Exception

                End Try

            End If

        End Try
        Return iRtn
    End Function
#End Region

    ''' <summary>
    ''' dsの1レコードから、寸法文字を作り、戻す
    ''' </summary>
    ''' <param name="PI_dr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeSunpouMoji(ByVal PI_dr As DataRow) As String
        ' The row must contain JUR_KEI_FL, SUNPOU_1 to SUNPOU_4 and SUNPOU_1_TANI to
        ' SUNPOU_4_TANI; a missing column makes Item throw, and a DBNull value fails the implicit
        ' conversion.
        Dim jurkeifl As genmJurKeiFl
        Dim SunpouKeisou(3) As Decimal
        Dim ANS_Sunpou As String = ""
        Dim Sunpou_Tani(3) As String
        Sunpou_Tani(0) = ""
        Sunpou_Tani(1) = ""
        Sunpou_Tani(2) = ""
        Sunpou_Tani(3) = ""

        jurkeifl = PI_dr.Item("JUR_KEI_FL")

        SunpouKeisou(0) = PI_dr.Item("SUNPOU_1")
        SunpouKeisou(1) = PI_dr.Item("SUNPOU_2")
        SunpouKeisou(2) = PI_dr.Item("SUNPOU_3")
        SunpouKeisou(3) = PI_dr.Item("SUNPOU_4")

        Sunpou_Tani(0) = PI_dr.Item("SUNPOU_1_TANI")
        Sunpou_Tani(1) = PI_dr.Item("SUNPOU_2_TANI")
        Sunpou_Tani(2) = PI_dr.Item("SUNPOU_3_TANI")
        Sunpou_Tani(3) = PI_dr.Item("SUNPOU_4_TANI")

        '①
        If SunpouKeisou(0) <> 0 Then
            ANS_Sunpou = ToCurrency(ToEffectiveDigit_Zero(Str(SunpouKeisou(0)), 2)).TrimEnd("0"c).TrimEnd("."c)
            ANS_Sunpou = ANS_Sunpou & Sunpou_Tani(0)
        End If

        '②
        If ANS_Sunpou <> "" Then
            If SunpouKeisou(1) <> 0 Then
                ANS_Sunpou = ANS_Sunpou & " x " & ToCurrency(ToEffectiveDigit_Zero(Str(SunpouKeisou(1)), 2)).TrimEnd("0"c).TrimEnd("."c)
                ANS_Sunpou = ANS_Sunpou & Sunpou_Tani(1)
            End If
        Else
            If SunpouKeisou(1) <> 0 Then
                ANS_Sunpou = ANS_Sunpou & ToCurrency(ToEffectiveDigit_Zero(Str(SunpouKeisou(1)), 2)).TrimEnd("0"c).TrimEnd("."c)
                ANS_Sunpou = ANS_Sunpou & Sunpou_Tani(1)
            End If
        End If

        '③
        If ANS_Sunpou <> "" Then
            If SunpouKeisou(2) <> 0 Then
                ANS_Sunpou = ANS_Sunpou & " x " & ToCurrency(ToEffectiveDigit_Zero(Str(SunpouKeisou(2)), 2)).TrimEnd("0"c).TrimEnd("."c)
                ANS_Sunpou = ANS_Sunpou & Sunpou_Tani(2)
            End If
        Else
            If SunpouKeisou(2) <> 0 Then
                ANS_Sunpou = ANS_Sunpou & ToCurrency(ToEffectiveDigit_Zero(Str(SunpouKeisou(2)), 2)).TrimEnd("0"c).TrimEnd("."c)
                ANS_Sunpou = ANS_Sunpou & Sunpou_Tani(2)
            End If
        End If

        ' For coil shapes the fourth dimension is never shown; " xC" is appended instead, and only
        ' when text exists. Values (a, b, 0, d) give "a-text x b-text xC", while all three zeros
        ' give "".
        If jurkeifl = genmJurKeiFl.Coil Then
            If ANS_Sunpou <> "" Then
                ANS_Sunpou = ANS_Sunpou & " xC"
            End If

        Else
            '④
            If ANS_Sunpou <> "" Then
                If SunpouKeisou(3) <> 0 Then
                    ANS_Sunpou = ANS_Sunpou & " x " & ToCurrency(ToEffectiveDigit_Zero(Str(SunpouKeisou(3)), 2)).TrimEnd("0"c).TrimEnd("."c)
                    ANS_Sunpou = ANS_Sunpou & Sunpou_Tani(3)
                End If
            Else
                '①②③がいずれも無く、④だけに値が入っている場合

                If SunpouKeisou(3) <> 0 Then
                    ANS_Sunpou = ANS_Sunpou & ToCurrency(ToEffectiveDigit_Zero(Str(SunpouKeisou(3)), 2)).TrimEnd("0"c).TrimEnd("."c)
                    ANS_Sunpou = ANS_Sunpou & Sunpou_Tani(3)
                End If
            End If
        End If
        ' All four dimensions zero gives an empty string, whatever the shape flag.
        Return ANS_Sunpou
    End Function

End Module
