''' <summary>
''' Works out stock figures for one item, split by warehouse and by four size values. GetZaikoData
''' builds and runs one SQL statement. It combines actual stock rows with effective stock, order
''' backlog and purchase backlog rows, and rolls them up per warehouse, item and size. CalcZaiko
''' takes that result, adds the caller's screen detail lines and the allocation lines held in
''' MDL_Main, sums all three per key, filters by the search sizes and warehouse, and returns a list
''' sorted by size. The module-level fields are working state for CalcZaiko only, replaced at the
''' start of every call. GetSaiteiSaidaiZaiko separately reads the minimum and maximum stock
''' settings for one warehouse, item and size. Every method returns 0 on success, 15 when the data
''' layer answers Inv, and -255 otherwise.
''' </summary>
Public Module InventoryCalculator

    ''' <summary>
    ''' Copy of the caller's search condition. typZaikoCalcInfo is a Structure, so clearing SOUKO_CD
    ''' on this copy leaves the caller's argument unchanged. The copy is used both for the query and
    ''' for the in-memory size and warehouse filter.
    ''' </summary>
    Private m_D06_ZAIKO_SearchJoken As typZaikoCalcInfo
    ''' <summary>
    ''' Refers to the caller's list object itself, not to a copy of it. CalcZaiko only reads it, so
    ''' the caller's lines are never altered here.
    ''' </summary>
    Private m_ListMeisaiinpInfo As List(Of typZaikoCalcInfo)
    ''' <summary>
    ''' Working list for CalcZaiko. It first gathers raw rows from the database, the screen lines
    ''' and the allocation lines. It is then cleared and refilled with the grouped rows that pass
    ''' the filter.
    ''' </summary>
    Private m_ListZaikoData As List(Of typZaikoCalcInfo)
    ''' <summary>
    ''' Receives the DataSet produced by GetZaikoData. CalcZaiko's Finally block disposes it and
    ''' sets it to Nothing, so it holds nothing between calls.
    ''' </summary>
    Private m_ds As DataSet

    '在庫計算

    Public Function CalcZaiko(
             ByVal PI_SearchJoken As typZaikoCalcInfo _
           , ByRef PI_ListMeisaiinpInfo As List(Of typZaikoCalcInfo) _
           , ByRef PO_ListZaikoInfo As List(Of typZaikoCalcInfo) _
           , ByRef PO_ErrMsg As String _
           , ByRef PO_OutRangeFl As Boolean _
           , Optional ByVal PI_OutRangeDisp As Boolean = False _
           ) As Integer

        '引数：PI_SearchJoken　--> 検索条件(在庫データ取得用)
        '     ：PI_ListMeisaiinpInfo　--> 画面内のすべての明細

        '戻り値：
        '       ０           ：成功
        '       -２５５     ：失敗


        Dim OneMeisaiInfo As typZaikoCalcInfo = Nothing
        ' Reused for every database row. Because it is a Structure, each Add stores a copy, so
        ' re-initialising it for the next row does not alter rows already in the list.
        Dim HinGroupByOneInfo As typZaikoCalcInfo = Nothing
        Dim rtn As Integer
        ' The result is built in three stages: query the stock rows, merge them with screen and
        ' allocation lines and sum per key, then filter and sort. The return value stays -255
        ' unless the Try block runs to its end, so any early exit or exception reports failure.
        CalcZaiko = -255
        ' A new list on every call keeps rows from a previous calculation out of this one.
        m_ListZaikoData = New List(Of typZaikoCalcInfo)

        Try

            ' Both outputs are reset first, so the caller sees an empty message and a False flag
            ' unless this call sets them.
            PO_ErrMsg = ""
            PO_OutRangeFl = False   '範囲外フラグ

            '引数のコンテキストを保持しておく(写し)
            m_D06_ZAIKO_SearchJoken = PI_SearchJoken
            m_ListMeisaiinpInfo = PI_ListMeisaiinpInfo

            'データセットの作成
            m_ds = New DataSet

            ' In out-of-range display mode the warehouse is cleared on the copy only. The query
            ' then returns every warehouse for the item, and the final loop keeps rows by used
            ' quantity alone instead of by size and warehouse.
            If PI_OutRangeDisp = True Then
                m_D06_ZAIKO_SearchJoken.SOUKO_CD = ""
            End If

            ' Passing False makes the search sizes act as lower bounds, and only where they are
            ' nonzero. Only a negative return stops here. Inv returns 15, which is positive, and
            ' leaves m_ds as the empty DataSet created above, so the calculation continues with
            ' only screen and allocation lines.
            rtn = GetZaikoData(m_D06_ZAIKO_SearchJoken, m_ds, PO_ErrMsg, False)
            If rtn < 0 Then
                Exit Try
            End If

            '単品抽出で選択された品目を加工して画面明細と同じ構造体リストにかえす
            If m_ds Is Nothing = False AndAlso m_ds.Tables.Count Then
                With m_ds.Tables(0)
                    For ii As Integer = 0 To .Rows.Count - 1
                        With .Rows(ii)
                            HinGroupByOneInfo.Initialize()
                            ' Codes are trimmed so that padded database values group with the
                            ' screen lines. The grouping below compares strings exactly, including
                            ' case and spaces.
                            HinGroupByOneInfo.SOUKO_CD = CStr(.Item("SOUKO_CD")).Trim
                            HinGroupByOneInfo.SOUKO_RM = CStr(.Item("SOUKO_RM")).Trim
                            HinGroupByOneInfo.HIN_CD = CStr(.Item("HIN_CD")).Trim
                            HinGroupByOneInfo.SUNPOU_1 = CDec(.Item("SUNPOU_1"))
                            HinGroupByOneInfo.SUNPOU_2 = CDec(.Item("SUNPOU_2"))
                            HinGroupByOneInfo.SUNPOU_3 = CDec(.Item("SUNPOU_3"))
                            HinGroupByOneInfo.SUNPOU_4 = CDec(.Item("SUNPOU_4"))
                            ' Database rows carry only the actual (JITU) and effective (YUKO)
                            ' figures. SIYO_INSU and SETUDAN_FL stay 0 from Initialize, so these
                            ' rows add nothing to those sums.
                            HinGroupByOneInfo.JITU_INSU = CDec(.Item("JITU_INSU"))
                            HinGroupByOneInfo.JITU_JUR = CDec(.Item("JITU_JUR"))
                            HinGroupByOneInfo.YUKO_INSU = CDec(.Item("YUKO_INSU"))
                            HinGroupByOneInfo.YUKO_JUR = CDec(.Item("YUKO_JUR"))
                            'リストへ登録
                            m_ListZaikoData.Add(HinGroupByOneInfo)
                        End With
                    Next
                End With
            End If

            '画面明細を走査
            For ii As Integer = 0 To m_ListMeisaiinpInfo.Count - 1
                OneMeisaiInfo.Initialize()
                OneMeisaiInfo = m_ListMeisaiinpInfo.Item(ii)

                '負在庫も入れる
                'リストへ登録
                m_ListZaikoData.Add(OneMeisaiInfo)
            Next

            ' Reads shared state held in MDL_Main, so that list must be filled, or empty, before
            ' CalcZaiko is called. Only the key fields, SIYO_INSU and SETUDAN_FL are copied; the
            ' stock quantities keep the zeros set by Initialize.
            For ii As Integer = 0 To MDL_Main.m_ListHikiateZaiko_Meisai.OneMeisaiYukozaikoHikiateInfo.Count - 1
                OneMeisaiInfo.Initialize()
                With MDL_Main.m_ListHikiateZaiko_Meisai.OneMeisaiYukozaikoHikiateInfo.Item(ii)
                    OneMeisaiInfo.SOUKO_CD = .SOUKO_CD
                    OneMeisaiInfo.SOUKO_RM = .SOUKO_RM
                    OneMeisaiInfo.HIN_CD = .HIN_CD
                    OneMeisaiInfo.SUNPOU_1 = .SUNPOU_1
                    OneMeisaiInfo.SUNPOU_2 = .SUNPOU_2
                    OneMeisaiInfo.SUNPOU_3 = .SUNPOU_3
                    OneMeisaiInfo.SUNPOU_4 = .SUNPOU_4
                    OneMeisaiInfo.SIYO_INSU = .SIYO_INSU
                    OneMeisaiInfo.SETUDAN_FL = .SETUDAN_FL
                End With
                ' Each allocation line becomes a row with zero stock. In the grouping that follows
                ' it adds only its used quantity and flag to the matching key.
                m_ListZaikoData.Add(OneMeisaiInfo)
            Next

            '合計する
            Dim m_ListZaikoSum As Object = (From item In m_ListZaikoData Group By Key = Tuple.Create(item.SOUKO_CD, item.SOUKO_RM, item.HIN_CD, item.SUNPOU_1, item.SUNPOU_2, item.SUNPOU_3, item.SUNPOU_4) _
                                    Into Group _
                                    Select SOUKO_CD = Key.Item1 _
                                    , SOUKO_RM = Key.Item2 _
                                    , HIN_CD = Key.Item3 _
                                    , SUNPOU_1 = Key.Item4 _
                                    , SUNPOU_2 = Key.Item5 _
                                    , SUNPOU_3 = Key.Item6 _
                                    , SUNPOU_4 = Key.Item7 _
                                    , JITU_INSU = Group.Sum(Function(s) s.JITU_INSU) _
                                    , JITU_JUR = Group.Sum(Function(s) s.JITU_JUR) _
                                    , YUKO_INSU = Group.Sum(Function(s) s.YUKO_INSU) _
                                    , YUKO_JUR = Group.Sum(Function(s) s.YUKO_JUR) _
                                    , SIYO_INSU = Group.Sum(Function(s) s.SIYO_INSU) _
                                    , SETUDAN_FL = Group.Sum(Function(s) s.SETUDAN_FL)).ToList()
            '必要な項目を取得する
            m_ListZaikoData.Clear()
            ' Each element is one group for a distinct warehouse code, warehouse name, item and
            ' four sizes, with its quantities summed. For example, a database row W1/H1/100x50x0x0
            ' with JITU 10 and YUKO 8, a screen line for the same key with SIYO 3, and an
            ' allocation line with SIYO 2 become one row with JITU 10, YUKO 8 and SIYO 5. The list
            ' is declared Object, so the fields read below are resolved by late binding at run
            ' time, and a renamed field in the Select fails only when this loop runs.
            For Each temp As Object In m_ListZaikoSum
                OneMeisaiInfo.Initialize()
                OneMeisaiInfo.HIN_CD = temp.HIN_CD
                OneMeisaiInfo.SOUKO_RM = temp.SOUKO_RM
                OneMeisaiInfo.SOUKO_CD = temp.SOUKO_CD
                OneMeisaiInfo.SUNPOU_1 = temp.SUNPOU_1
                OneMeisaiInfo.SUNPOU_2 = temp.SUNPOU_2
                OneMeisaiInfo.SUNPOU_3 = temp.SUNPOU_3
                OneMeisaiInfo.SUNPOU_4 = temp.SUNPOU_4
                OneMeisaiInfo.JITU_INSU = temp.JITU_INSU
                OneMeisaiInfo.JITU_JUR = temp.JITU_JUR
                OneMeisaiInfo.YUKO_INSU = temp.YUKO_INSU
                OneMeisaiInfo.YUKO_JUR = temp.YUKO_JUR
                OneMeisaiInfo.SIYO_INSU = temp.SIYO_INSU
                ' SETUDAN_FL is the sum of the flag values in the group, not a single line's flag.
                OneMeisaiInfo.SETUDAN_FL = temp.SETUDAN_FL
                'リストへ登録
                If PI_OutRangeDisp = False Then

                    ' Every one of the four sizes must be at least the search value. A search size
                    ' of 0 lets any nonnegative size through. This check is needed because screen
                    ' and allocation lines never passed through the query's size filter. For
                    ' example, with a search of 100,0,0,0 a row of 90 fails here.
                    If m_D06_ZAIKO_SearchJoken.SUNPOU_1 <= OneMeisaiInfo.SUNPOU_1 AndAlso _
                    m_D06_ZAIKO_SearchJoken.SUNPOU_2 <= OneMeisaiInfo.SUNPOU_2 AndAlso _
                    m_D06_ZAIKO_SearchJoken.SUNPOU_3 <= OneMeisaiInfo.SUNPOU_3 AndAlso _
                    m_D06_ZAIKO_SearchJoken.SUNPOU_4 <= OneMeisaiInfo.SUNPOU_4 Then

                        '2019/11/29 連結対応
                        If m_D06_ZAIKO_SearchJoken.SOUKO_CD <> "" Then
                            ' When the condition names a warehouse, only that warehouse's rows are
                            ' listed. A row from another warehouse that still carries a used
                            ' quantity raises the out-of-range flag instead of being listed.
                            If m_D06_ZAIKO_SearchJoken.SOUKO_CD = OneMeisaiInfo.SOUKO_CD Then
                                m_ListZaikoData.Add(OneMeisaiInfo)
                            Else
                                If OneMeisaiInfo.SIYO_INSU <> 0 Then
                                    PO_OutRangeFl = True    '範囲外フラグON
                                End If
                            End If
                        Else
                            ' With no warehouse in the condition, every row that passes the size
                            ' check is kept, whatever its warehouse.
                            m_ListZaikoData.Add(OneMeisaiInfo)
                        End If
                        '2019/11/29 連結対応
                    Else
                        ' A row below the search sizes that still has a used quantity sets the
                        ' flag. Rows with zero SIYO_INSU are dropped without a flag; for example,
                        ' a size of 90 against a search of 100 with SIYO 2 gives True.
                        If OneMeisaiInfo.SIYO_INSU <> 0 Then
                            PO_OutRangeFl = True    '範囲外フラグON
                        End If
                    End If
                Else
                    ' Out-of-range display keeps only rows that some screen or allocation line
                    ' uses, with no size or warehouse check. The out-of-range flag is never set in
                    ' this mode.
                    If OneMeisaiInfo.SIYO_INSU <> 0 Then
                        'リストへ登録
                        m_ListZaikoData.Add(OneMeisaiInfo)
                    End If
                End If
            Next

            ' Sorts by the four sizes only. Unlike the SQL ordering, warehouse is not a sort key
            ' here.
            Dim m_ListZaikoSumSort = (From item In m_ListZaikoData Order By item.SUNPOU_1, item.SUNPOU_2, item.SUNPOU_3, item.SUNPOU_4).ToList()

            '必要な項目を取得する
            PO_ListZaikoInfo = m_ListZaikoSumSort

            ' Success is reported only after the output list has been assigned.
            CalcZaiko = 0

        Catch ex As Exception
            ' エラーメッセージ退避
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = _
                ex.Message & vbCrLf & vbCrLf & _
                sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                sf.GetMethod.Name


        Finally
            ' データセットの破棄
            Try
                ' Runs whether the call succeeded or not. Any error during cleanup is swallowed,
                ' so it cannot replace the result or the message already set.
                If m_ds Is Nothing = False Then
                    m_ds.Dispose()
                    m_ds = Nothing
                End If

            Catch ex As Exception
                Exit Try

            End Try

        End Try

    End Function


    ''' <summary>
    ''' Builds one SELECT that unions every stock source for a single item, filtered by warehouse,
    ''' sizes, base date and company, and rolls the result up per warehouse, item and four sizes.
    ''' When PI_SunpouEqual is True, the sizes must match exactly; when False, each nonzero size
    ''' acts as a lower bound. Returns 0 with PO_ds set, 15 on Inv, or -255 with PO_ErrMsg set.
    ''' </summary>
    Public Function GetZaikoData(ByVal PI_Joken As typZaikoCalcInfo, ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String,
                                 Optional ByVal PI_SunpouEqual As Boolean = False) As Integer

        '引数：PI_Joken　　　　             --> 検索条件
        '      戻り値：
        '       ０           ：成功
        '       -２５５     ：失敗

        Dim SB As New System.Text.StringBuilder
        GetZaikoData = -255

        Dim rtn As Com01Def.Com01Err
        Dim wk_ds As New DataSet

        Try

            PO_ErrMsg = ""

            ' Escaping is needed because these values are embedded inside quoted literals.
            ' PI_Joken is a ByVal Structure, so the caller's copy is not changed. String fields
            ' should be "" rather than Nothing, because SOUKO_CD.Trim below would throw on Nothing
            ' and the call would end with -255.
            PI_Joken.KIJUN_YMD = EscapeSqlText(PI_Joken.KIJUN_YMD)
            PI_Joken.SOUKO_CD = EscapeSqlText(PI_Joken.SOUKO_CD)
            PI_Joken.HIN_CD = EscapeSqlText(PI_Joken.HIN_CD)
            PI_Joken.SOUKO_JIGYOU_CD = EscapeSqlText(PI_Joken.SOUKO_JIGYOU_CD)

            '在庫用就業日
            Dim shuugyoubiStr As String = gcnnMain.GetSvrTime(True)

            SB.Length = 0
            ' The outer query Z wraps an aggregation over A. A is a UNION ALL of branches that all
            ' yield the same 15 columns in the same order: company, warehouse, item, four sizes,
            ' then actual, shipment, arrival and effective quantity and weight pairs.
            SB.AppendLine("SELECT * FROM (   ")
            SB.AppendLine("SELECT   ")
            SB.AppendLine("A.KAISYA_CD, ")
            SB.AppendLine("A.SOUKO_CD, ")
            SB.AppendLine("ISNULL(M50.SOUKO_RM,'') AS SOUKO_RM, ")
            SB.AppendLine("ISNULL(M50.JIGYOU_CD,'') AS SOUKO_JIGYOU_CD, ")
            SB.AppendLine("A.HIN_CD, ")
            '2020/02/03 現在庫対応
            SB.AppendLine("A.SUNPOU_1, ")
            SB.AppendLine("A.SUNPOU_2, ")
            SB.AppendLine("A.SUNPOU_3, ")
            SB.AppendLine("A.SUNPOU_4, ")
            ' The effective figure folds three column pairs together. For example, arrivals 0,
            ' shipments 4 and -3, and effective -10 give YUKO_INSU = 0 + 1 - 10 = -9. Actual stock
            ' is summed on its own.
            SB.AppendLine("SUM(A.JITU_INSU) AS JITU_INSU, ")
            SB.AppendLine("SUM(A.JITU_JUR) AS JITU_JUR, ")
            SB.AppendLine("SUM(A.NYUUKA_SUR)+SUM(A.SYUKKA_SUR)+SUM(A.YUKO_INSU) AS YUKO_INSU, ")
            SB.AppendLine("SUM(A.NYUUKA_JUR)+SUM(A.SYUKKA_JUR)+SUM(A.YUKO_JUR) AS YUKO_JUR ")
            SB.AppendLine("FROM ")
            SB.AppendLine("(( ")
            SB.AppendLine("--実在庫データ取得----------------------------------------------------------------↓ ")
            SB.AppendLine("SELECT  ")

            ' First branch: actual stock from R31, with SUR and JUR summed into the JITU columns.
            ' Every other column in this branch is zero.
            SB.AppendLine("R31.KAISYA_CD, ")
            SB.AppendLine("R31.SOUKO_CD, ")
            SB.AppendLine("R31.HIN_CD, ")
            '2020/02/03 現在庫対応
            SB.AppendLine("R31.SUNPOU_1, ")
            SB.AppendLine("R31.SUNPOU_2, ")
            SB.AppendLine("R31.SUNPOU_3, ")
            SB.AppendLine("R31.SUNPOU_4, ")
            SB.AppendLine("ISNULL(SUM(R31.SUR),0) AS JITU_INSU, ")
            SB.AppendLine("ISNULL(SUM(R31.JUR),0) AS JITU_JUR, ")
            SB.AppendLine("0 AS SYUKKA_SUR, ")
            SB.AppendLine("0 AS SYUKKA_JUR, ")
            SB.AppendLine("0 AS NYUUKA_SUR, ")
            SB.AppendLine("0 AS NYUUKA_JUR, ")
            SB.AppendLine("0 AS YUKO_INSU, ")
            SB.AppendLine("0 AS YUKO_JUR ")
            SB.AppendLine("FROM  ")
            SB.AppendLine("R31_SOUKO_HIN AS R31 ")
            SB.AppendLine("WHERE ")
            ' The start-date lower bound is added only when one is configured. gunyZAIKO_KJN picks
            ' the date column, INOUT_YMD for HaitYmd and DEN_YMD otherwise, and the upper bound
            ' below uses the same choice. Every condition ends with AND, so the company condition
            ' appended last closes the WHERE clause.
            If gunyZAIKO_KAISI_YMD <> "" Then
                If gunyZAIKO_KJN = genmZaikoKjn.HaitYmd Then
                    SB.AppendLine(" R31.INOUT_YMD >= '" & gunyZAIKO_KAISI_YMD & "' AND ")
                Else
                    SB.AppendLine(" R31.DEN_YMD >= '" & gunyZAIKO_KAISI_YMD & "' AND ")
                End If
            End If

            ' An empty KIJUN_YMD drops the upper bound in this branch only. The other branches
            ' embed KIJUN_YMD unconditionally.
            If PI_Joken.KIJUN_YMD <> "" Then
                If gunyZAIKO_KJN = genmZaikoKjn.HaitYmd Then
                    SB.AppendLine(" R31.INOUT_YMD <= '" & PI_Joken.KIJUN_YMD & "' AND ")
                Else
                    SB.AppendLine(" R31.DEN_YMD <= '" & PI_Joken.KIJUN_YMD & "' AND ")
                End If

            End If

            If PI_Joken.SOUKO_CD.Trim <> "" Then
                SB.AppendLine("R31.SOUKO_CD ='" & PI_Joken.SOUKO_CD.Trim & "' AND ")
            End If

            ' The item code is always filtered, so each call covers exactly one item.
            SB.AppendLine("R31.HIN_CD ='" & PI_Joken.HIN_CD & "' AND ")

            '2020/03/11 現在庫表示対応
            If PI_SunpouEqual = True Then
                SB.AppendLine("R31.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                SB.AppendLine("R31.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                SB.AppendLine("R31.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                SB.AppendLine("R31.SUNPOU_4 ='" & PI_Joken.SUNPOU_4 & "' AND ")
            Else
                If PI_Joken.SUNPOU_1 <> 0 Then
                    SB.AppendLine("R31.SUNPOU_1 >='" & PI_Joken.SUNPOU_1 & "' AND ")
                End If
                If PI_Joken.SUNPOU_2 <> 0 Then
                    SB.AppendLine("R31.SUNPOU_2 >='" & PI_Joken.SUNPOU_2 & "' AND ")
                End If
                If PI_Joken.SUNPOU_3 <> 0 Then
                    SB.AppendLine("R31.SUNPOU_3 >='" & PI_Joken.SUNPOU_3 & "' AND ")
                End If
                If PI_Joken.SUNPOU_4 <> 0 Then
                    SB.AppendLine("R31.SUNPOU_4 >='" & PI_Joken.SUNPOU_4 & "' AND ")
                End If
            End If
            '2020/03/11

            SB.AppendLine("R31.KAISYA_CD ='" & gstrKaiCd & "' ")
            SB.AppendLine("GROUP BY  ")
            SB.AppendLine("R31.KAISYA_CD,R31.SOUKO_CD,R31.HIN_CD,R31.SUNPOU_1,R31.SUNPOU_2,R31.SUNPOU_3,R31.SUNPOU_4 ")
            SB.AppendLine("--実在庫データ取得----------------------------------------------------------------↑ ")
            ' In a UNION ALL the column names come from the first SELECT, and later branches are
            ' matched only by position. The differing aliases in the branches below do not matter,
            ' but their column order does.
            SB.AppendLine(")UNION ALL( ")
            SB.AppendLine("--有効在庫庫データ取得------------------------------------------------------------↓ ")
            SB.AppendLine("SELECT  ")
            SB.AppendLine("Y.KAISYA_CD, ")
            SB.AppendLine("Y.SOUKO_CD, ")
            SB.AppendLine("Y.HIN_CD, ")
            '2020/02/03 現在庫対応
            SB.AppendLine("Y.SUNPOU_1, ")
            SB.AppendLine("Y.SUNPOU_2, ")
            SB.AppendLine("Y.SUNPOU_3, ")
            SB.AppendLine("Y.SUNPOU_4, ")
            SB.AppendLine("0 AS JITU_SUR, ")
            SB.AppendLine("0 AS JITU_JUR, ")
            SB.AppendLine("0 AS SYUKKA_SUR, ")
            SB.AppendLine("0 AS SYUUKA_JUR, ")
            SB.AppendLine("0 AS NYUUKA_SUR, ")
            SB.AppendLine("0 AS NYUUKA_JUR, ")
            ' Second branch Y: only the effective columns are filled. They are summed from the
            ' four R32 parts that follow.
            SB.AppendLine("SUM(Y.YUKO_SUR) AS YUKO_SUR, ")
            SB.AppendLine("SUM(Y.YUKO_JUR) AS YUKO_SUR ")
            SB.AppendLine(" ")
            SB.AppendLine("FROM( ")
            SB.AppendLine("--受注出荷予定取得--------------------------------------------↓ ")
            SB.AppendLine("SELECT  ")
            SB.AppendLine("R32.KAISYA_CD, ")
            SB.AppendLine("R32.SOUKO_CD, ")
            SB.AppendLine("R32.HIN_CD, ")
            SB.AppendLine("R32.SUNPOU_1, ")
            SB.AppendLine("R32.SUNPOU_2, ")
            SB.AppendLine("R32.SUNPOU_3, ")
            SB.AppendLine("R32.SUNPOU_4, ")
            SB.AppendLine("0 AS JITU_SUR, ")
            SB.AppendLine("0 AS JITU_JUR, ")
            SB.AppendLine("0 AS SYUKKA_SUR, ")
            SB.AppendLine("0 AS SYUKKA_JUR, ")
            SB.AppendLine("0 AS NYUUKA_SUR, ")
            SB.AppendLine("0 AS NYUUKA_JUR, ")
            SB.AppendLine("ISNULL(SUM(SUR),0) AS YUKO_SUR, ")
            SB.AppendLine("ISNULL(SUM(JUR),0) AS YUKO_JUR ")
            SB.AppendLine("FROM R32_YUKO_SOUKO_HIN AS R32 ")
            SB.AppendLine("WHERE  ")
            ' Part for DEN_BNR_CD '4' rows with YUKO_FL 1. This part has no date window.
            SB.AppendLine("DEN_BNR_CD = '4' AND  ")
            If PI_Joken.SOUKO_CD.Trim <> "" Then
                SB.AppendLine("R32.SOUKO_CD ='" & PI_Joken.SOUKO_CD.Trim & "' AND ")
            End If
            SB.AppendLine("R32.HIN_CD ='" & PI_Joken.HIN_CD & "' AND ")
            '2020/03/11 現在庫表示対応
            If PI_SunpouEqual = True Then
                SB.AppendLine("R32.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                SB.AppendLine("R32.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                SB.AppendLine("R32.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                SB.AppendLine("R32.SUNPOU_4 ='" & PI_Joken.SUNPOU_4 & "' AND ")
            Else
                If PI_Joken.SUNPOU_1 <> 0 Then
                    SB.AppendLine("R32.SUNPOU_1 >='" & PI_Joken.SUNPOU_1 & "' AND ")
                End If
                If PI_Joken.SUNPOU_2 <> 0 Then
                    SB.AppendLine("R32.SUNPOU_2 >='" & PI_Joken.SUNPOU_2 & "' AND ")
                End If
                If PI_Joken.SUNPOU_3 <> 0 Then
                    SB.AppendLine("R32.SUNPOU_3 >='" & PI_Joken.SUNPOU_3 & "' AND ")
                End If
                If PI_Joken.SUNPOU_4 <> 0 Then
                    SB.AppendLine("R32.SUNPOU_4 >='" & PI_Joken.SUNPOU_4 & "' AND ")
                End If
                '2020/03/11
            End If
            SB.AppendLine("R32.YUKO_FL = 1 AND ")

            ' A nonzero JOGAI_JDATA_NO leaves out the rows with that DATA_NO. Since this part
            ' already requires '4', the condition reduces to DATA_NO <> value. A value of 0 adds
            ' no exclusion.
            If PI_Joken.JOGAI_JDATA_NO <> 0 Then
                SB.AppendLine("NOT (R32.DEN_BNR_CD = '4' AND R32.DATA_NO = " & PI_Joken.JOGAI_JDATA_NO & ") AND  ")
            End If

            SB.AppendLine("R32.KAISYA_CD ='" & gstrKaiCd & "' ")
            SB.AppendLine("GROUP BY  ")
            SB.AppendLine("R32.KAISYA_CD,R32.SOUKO_CD,R32.HIN_CD,R32.SUNPOU_1,R32.SUNPOU_2,R32.SUNPOU_3,R32.SUNPOU_4 ")
            SB.AppendLine("--受注出荷予定取得--------------------------------------------↑ ")
            SB.AppendLine("UNION ALL  ")
            SB.AppendLine("--生産材料--------------------------------------------↓ ")
            SB.AppendLine("SELECT  ")
            SB.AppendLine("R32.KAISYA_CD, ")
            SB.AppendLine("R32.SOUKO_CD, ")
            SB.AppendLine("R32.HIN_CD, ")
            SB.AppendLine("R32.SUNPOU_1, ")
            SB.AppendLine("R32.SUNPOU_2, ")
            SB.AppendLine("R32.SUNPOU_3, ")
            SB.AppendLine("R32.SUNPOU_4, ")
            SB.AppendLine("0 AS JITU_SUR, ")
            SB.AppendLine("0 AS JITU_JUR, ")
            SB.AppendLine("0 AS SYUKKA_SUR, ")
            SB.AppendLine("0 AS SYUKKA_JUR, ")
            SB.AppendLine("0 AS NYUUKA_SUR, ")
            SB.AppendLine("0 AS NYUUKA_JUR, ")
            SB.AppendLine("ISNULL(SUM(SUR),0) AS YUKO_SUR, ")
            SB.AppendLine("ISNULL(SUM(JUR),0) AS YUKO_JUR ")
            SB.AppendLine("FROM R32_YUKO_SOUKO_HIN AS R32 ")
            SB.AppendLine("WHERE  ")
            ' The two 'A' parts split the rows on MEI_SEQ. Rows with nonzero MEI_SEQ are counted
            ' without any date window.
            SB.AppendLine("R32.DEN_BNR_CD = 'A' AND  ")
            SB.AppendLine(" R32.MEI_SEQ <> 0 AND  ")
            If PI_Joken.SOUKO_CD.Trim <> "" Then
                SB.AppendLine("R32.SOUKO_CD ='" & PI_Joken.SOUKO_CD.Trim & "' AND ")
            End If
            SB.AppendLine("R32.HIN_CD ='" & PI_Joken.HIN_CD & "' AND ")
            '2020/03/11 現在庫表示対応
            If PI_SunpouEqual = True Then
                SB.AppendLine("R32.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                SB.AppendLine("R32.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                SB.AppendLine("R32.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                SB.AppendLine("R32.SUNPOU_4 ='" & PI_Joken.SUNPOU_4 & "' AND ")
            Else
                If PI_Joken.SUNPOU_1 <> 0 Then
                    SB.AppendLine("R32.SUNPOU_1 >='" & PI_Joken.SUNPOU_1 & "' AND ")
                End If
                If PI_Joken.SUNPOU_2 <> 0 Then
                    SB.AppendLine("R32.SUNPOU_2 >='" & PI_Joken.SUNPOU_2 & "' AND ")
                End If
                If PI_Joken.SUNPOU_3 <> 0 Then
                    SB.AppendLine("R32.SUNPOU_3 >='" & PI_Joken.SUNPOU_3 & "' AND ")
                End If
                If PI_Joken.SUNPOU_4 <> 0 Then
                    SB.AppendLine("R32.SUNPOU_4 >='" & PI_Joken.SUNPOU_4 & "' AND ")
                End If
                '2020/03/11
            End If
            SB.AppendLine("R32.YUKO_FL = 1 AND ")
            SB.AppendLine("R32.KAISYA_CD ='" & gstrKaiCd & "' ")
            SB.AppendLine("GROUP BY  ")
            SB.AppendLine("R32.KAISYA_CD,R32.SOUKO_CD,R32.HIN_CD,R32.SUNPOU_1,R32.SUNPOU_2,R32.SUNPOU_3,R32.SUNPOU_4 ")
            SB.AppendLine("--生産材料--------------------------------------------↑ ")
            SB.AppendLine("UNION ALL  ")
            SB.AppendLine("--生産完成品--------------------------------------------↓ ")
            SB.AppendLine("SELECT  ")
            SB.AppendLine("R32.KAISYA_CD, ")
            SB.AppendLine("R32.SOUKO_CD, ")
            SB.AppendLine("R32.HIN_CD, ")
            SB.AppendLine("R32.SUNPOU_1, ")
            SB.AppendLine("R32.SUNPOU_2, ")
            SB.AppendLine("R32.SUNPOU_3, ")
            SB.AppendLine("R32.SUNPOU_4, ")
            SB.AppendLine("0 AS JITU_SUR, ")
            SB.AppendLine("0 AS JITU_JUR, ")
            SB.AppendLine("0 AS SYUKKA_SUR, ")
            SB.AppendLine("0 AS SYUKKA_JUR, ")
            SB.AppendLine("0 AS NYUUKA_SUR, ")
            SB.AppendLine("0 AS NYUUKA_JUR, ")
            SB.AppendLine("ISNULL(SUM(SUR),0) AS YUKO_SUR, ")
            SB.AppendLine("ISNULL(SUM(JUR),0) AS YUKO_JUR ")
            SB.AppendLine("FROM R32_YUKO_SOUKO_HIN AS R32 ")
            SB.AppendLine("WHERE  ")
            SB.AppendLine("R32.DEN_BNR_CD = 'A' AND  ")
            ' 'A' rows with MEI_SEQ 0 count only when HTU_NOUKI_YMD falls between the date from
            ' GetSvrTime and KIJUN_YMD.
            SB.AppendLine(" R32.MEI_SEQ = 0 AND  ")
            If PI_Joken.SOUKO_CD.Trim <> "" Then
                SB.AppendLine("R32.SOUKO_CD ='" & PI_Joken.SOUKO_CD.Trim & "' AND ")
            End If
            SB.AppendLine("R32.HIN_CD ='" & PI_Joken.HIN_CD & "' AND ")
            '2020/03/11 現在庫表示対応
            If PI_SunpouEqual = True Then
                SB.AppendLine("R32.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                SB.AppendLine("R32.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                SB.AppendLine("R32.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                SB.AppendLine("R32.SUNPOU_4 ='" & PI_Joken.SUNPOU_4 & "' AND ")
            Else
                If PI_Joken.SUNPOU_1 <> 0 Then
                    SB.AppendLine("R32.SUNPOU_1 >='" & PI_Joken.SUNPOU_1 & "' AND ")
                End If
                If PI_Joken.SUNPOU_2 <> 0 Then
                    SB.AppendLine("R32.SUNPOU_2 >='" & PI_Joken.SUNPOU_2 & "' AND ")
                End If
                If PI_Joken.SUNPOU_3 <> 0 Then
                    SB.AppendLine("R32.SUNPOU_3 >='" & PI_Joken.SUNPOU_3 & "' AND ")
                End If
                If PI_Joken.SUNPOU_4 <> 0 Then
                    SB.AppendLine("R32.SUNPOU_4 >='" & PI_Joken.SUNPOU_4 & "' AND ")
                End If
                '2020/03/11
            End If
            SB.AppendLine("R32.HTU_NOUKI_YMD >= '" & shuugyoubiStr & "' AND R32.HTU_NOUKI_YMD <= '" & PI_Joken.KIJUN_YMD & "' AND ")
            SB.AppendLine("R32.YUKO_FL = 1 AND ")
            SB.AppendLine("R32.KAISYA_CD ='" & gstrKaiCd & "' ")
            SB.AppendLine("GROUP BY  ")
            SB.AppendLine("R32.KAISYA_CD,R32.SOUKO_CD,R32.HIN_CD,R32.SUNPOU_1,R32.SUNPOU_2,R32.SUNPOU_3,R32.SUNPOU_4 ")
            SB.AppendLine("--生産完成品--------------------------------------------↑ ")

            '有効在庫区分チェック
            If gunyYUKOUZAIKO_KBN = genmYukoZaikoKbn.Yes Then

                SB.AppendLine("UNION ALL  ")
                SB.AppendLine("--発注入荷予定取得--------------------------------------------↓ ")
                SB.AppendLine("SELECT  ")
                SB.AppendLine("R32.KAISYA_CD, ")
                SB.AppendLine("R32.SOUKO_CD, ")
                SB.AppendLine("R32.HIN_CD, ")
                '2020/02/03 現在庫対応
                SB.AppendLine("R32.SUNPOU_1, ")
                SB.AppendLine("R32.SUNPOU_2, ")
                SB.AppendLine("R32.SUNPOU_3, ")
                SB.AppendLine("R32.SUNPOU_4, ")
                SB.AppendLine("0 AS JITU_SUR, ")
                SB.AppendLine("0 AS JITU_JUR, ")
                SB.AppendLine("0 AS SYUKKA_SUR, ")
                SB.AppendLine("0 AS SYUKKA_JUR, ")
                SB.AppendLine("0 AS NYUUKA_SUR, ")
                SB.AppendLine("0 AS NYUUKA_JUR, ")
                SB.AppendLine("ISNULL(SUM(SUR),0) AS YUKO_SUR, ")
                SB.AppendLine("ISNULL(SUM(JUR),0) AS YUKO_JUR ")
                SB.AppendLine("FROM R32_YUKO_SOUKO_HIN AS R32 ")
                SB.AppendLine("WHERE  ")
                SB.AppendLine("DEN_BNR_CD = '0' AND  ")
                If PI_Joken.SOUKO_CD.Trim <> "" Then
                    SB.AppendLine("R32.SOUKO_CD ='" & PI_Joken.SOUKO_CD.Trim & "' AND ")
                End If
                SB.AppendLine("R32.HIN_CD ='" & PI_Joken.HIN_CD & "' AND ")
                '2020/03/11 現在庫表示対応
                If PI_SunpouEqual = True Then
                    SB.AppendLine("R32.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                    SB.AppendLine("R32.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                    SB.AppendLine("R32.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                    SB.AppendLine("R32.SUNPOU_4 ='" & PI_Joken.SUNPOU_4 & "' AND ")
                Else
                    If PI_Joken.SUNPOU_1 <> 0 Then
                        SB.AppendLine("R32.SUNPOU_1 >='" & PI_Joken.SUNPOU_1 & "' AND ")
                    End If
                    If PI_Joken.SUNPOU_2 <> 0 Then
                        SB.AppendLine("R32.SUNPOU_2 >='" & PI_Joken.SUNPOU_2 & "' AND ")
                    End If
                    If PI_Joken.SUNPOU_3 <> 0 Then
                        SB.AppendLine("R32.SUNPOU_3 >='" & PI_Joken.SUNPOU_3 & "' AND ")
                    End If
                    If PI_Joken.SUNPOU_4 <> 0 Then
                        SB.AppendLine("R32.SUNPOU_4 >='" & PI_Joken.SUNPOU_4 & "' AND ")
                    End If
                    '2020/03/11
                End If
                SB.AppendLine("R32.YUKO_FL = 1 AND ")
                SB.AppendLine("R32.HTU_NOUKI_YMD >= '" & shuugyoubiStr & "' AND R32.HTU_NOUKI_YMD <= '" & PI_Joken.KIJUN_YMD & "' AND ")
                SB.AppendLine("R32.KAISYA_CD ='" & gstrKaiCd & "' ")
                SB.AppendLine("GROUP BY  ")
                SB.AppendLine("R32.KAISYA_CD,R32.SOUKO_CD,R32.HIN_CD,R32.SUNPOU_1,R32.SUNPOU_2,R32.SUNPOU_3,R32.SUNPOU_4 ")
                SB.AppendLine("--発注入荷予定取得--------------------------------------------↑ ")
            End If

            ' Grouping Y per key collapses its parts into one effective row per warehouse, item
            ' and size before the outer union.
            SB.AppendLine(") AS Y ")
            SB.AppendLine("GROUP BY  ")
            SB.AppendLine("Y.KAISYA_CD, ")
            SB.AppendLine("Y.SOUKO_CD, ")
            SB.AppendLine("Y.HIN_CD, ")
            '2020/02/03 現在庫対応
            SB.AppendLine("Y.SUNPOU_1, ")
            SB.AppendLine("Y.SUNPOU_2, ")
            SB.AppendLine("Y.SUNPOU_3, ")
            SB.AppendLine("Y.SUNPOU_4 ")
            SB.AppendLine("--有効在庫庫データ取得--------------------------------------------------------------↑")
            SB.AppendLine(")UNION ALL( ")
            SB.AppendLine("--受注残データ取得------------------------------------------------------------↓")
            SB.AppendLine(" SELECT  ")
            SB.AppendLine(" JB.KAISYA_CD, ")
            SB.AppendLine(" JB.SOUKO_CD, ")
            SB.AppendLine(" JB.HIN_CD, ")
            '2020/02/03 現在庫対応
            SB.AppendLine(" JB.SUNPOU_1, ")
            SB.AppendLine(" JB.SUNPOU_2, ")
            SB.AppendLine(" JB.SUNPOU_3, ")
            SB.AppendLine(" JB.SUNPOU_4, ")
            SB.AppendLine(" 0 AS JITU_SUR,  ")
            SB.AppendLine(" 0 AS JITU_JUR,  ")
            ' Third branch: D08 quantities dated up to KIJUN_YMD, totalled per order line and
            ' joined to D07 lines that are not flagged SYUKKA_FL 1. They are added as positive
            ' shipment figures. Because the WHERE clause tests JB columns, totals with no matching
            ' D07 line drop out.
            SB.AppendLine(" SUM(JS.URI_INSU) AS SYUKKA_SUR, ")
            SB.AppendLine(" SUM(JS.URI_JUR) AS SYUKKA_JUR, ")
            SB.AppendLine("0 AS NYUUKA_SUR, ")
            SB.AppendLine("0 AS NYUUKA_JUR, ")
            SB.AppendLine(" 0 AS YUKO_SUR,  ")
            SB.AppendLine(" 0 AS YUKO_JUR ")
            SB.AppendLine(" FROM ")
            SB.AppendLine(" ( ")
            SB.AppendLine(" SELECT  ")
            SB.AppendLine(" D08.JDATA_NO, ")
            SB.AppendLine(" D08.JMEI_SEQ, ")
            SB.AppendLine(" SUM(D08.URI_INSU) AS URI_INSU, ")
            SB.AppendLine(" SUM(D08.URI_JUR) AS URI_JUR ")
            SB.AppendLine(" FROM D08_JYU_SYUKKA D08 ")
            SB.AppendLine(" WHERE  ")
            SB.AppendLine(" D08.INOUT_YMD <= '" & PI_Joken.KIJUN_YMD & "' AND  ")
            SB.AppendLine(" D08.KAISYA_CD ='" & gstrKaiCd & "'  ")
            SB.AppendLine(" GROUP BY  ")
            SB.AppendLine(" D08.JDATA_NO ,D08.JMEI_SEQ ")
            SB.AppendLine(" ) AS JS ")
            SB.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON ")
            SB.AppendLine(" JB.JDATA_NO = JS.JDATA_NO AND ")
            SB.AppendLine(" JB.JMEI_SEQ = JS.JMEI_SEQ AND ")
            SB.AppendLine(" JB.KAISYA_CD = '" & gstrKaiCd & "'  ")
            SB.AppendLine(" WHERE ")
            If PI_Joken.SOUKO_CD.Trim <> "" Then
                SB.AppendLine("JB.SOUKO_CD ='" & PI_Joken.SOUKO_CD & "' AND ")
            End If
            SB.AppendLine("JB.HIN_CD ='" & PI_Joken.HIN_CD & "' AND ")
            '2020/03/11 現在庫表示対応
            If PI_SunpouEqual = True Then
                SB.AppendLine("JB.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                SB.AppendLine("JB.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                SB.AppendLine("JB.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                SB.AppendLine("JB.SUNPOU_4 ='" & PI_Joken.SUNPOU_4 & "' AND ")
            Else
                If PI_Joken.SUNPOU_1 <> 0 Then
                    SB.AppendLine("JB.SUNPOU_1 >='" & PI_Joken.SUNPOU_1 & "' AND ")
                End If
                If PI_Joken.SUNPOU_2 <> 0 Then
                    SB.AppendLine("JB.SUNPOU_2 >='" & PI_Joken.SUNPOU_2 & "' AND ")
                End If
                If PI_Joken.SUNPOU_3 <> 0 Then
                    SB.AppendLine("JB.SUNPOU_3 >='" & PI_Joken.SUNPOU_3 & "' AND ")
                End If
                If PI_Joken.SUNPOU_4 <> 0 Then
                    SB.AppendLine("JB.SUNPOU_4 >='" & PI_Joken.SUNPOU_4 & "' AND ")
                End If
                '2020/03/11
            End If
            SB.AppendLine(" JB.SYUKKA_FL<>" & 1 & " ")
            SB.AppendLine(" GROUP BY  ")
            SB.AppendLine(" JB.KAISYA_CD,JB.SOUKO_CD,JB.HIN_CD,JB.SUNPOU_1,JB.SUNPOU_2,JB.SUNPOU_3,JB.SUNPOU_4 ")
            SB.AppendLine("--受注残データ取得------------------------------------------------------------↑")
            SB.AppendLine(")UNION ALL( ")
            SB.AppendLine("--受注出荷履歴データ取得（完納のみ）------------------------------------------------------------↓")
            SB.AppendLine(" SELECT  ")
            SB.AppendLine(" JB.KAISYA_CD, ")
            SB.AppendLine(" JB.SOUKO_CD, ")
            SB.AppendLine(" JB.HIN_CD, ")
            '2020/02/03 現在庫対応
            SB.AppendLine(" JB.SUNPOU_1, ")
            SB.AppendLine(" JB.SUNPOU_2, ")
            SB.AppendLine(" JB.SUNPOU_3, ")
            SB.AppendLine(" JB.SUNPOU_4, ")
            SB.AppendLine(" 0 AS JITU_SUR,  ")
            SB.AppendLine(" 0 AS JITU_JUR,  ")
            ' Fourth branch: D08 quantities dated after KIJUN_YMD on lines flagged SYUKKA_FL 1,
            ' negated. This D08 subquery has no company filter; the company is enforced only
            ' through the join to JB.
            SB.AppendLine(" SUM(JS.URI_INSU)*-1 AS SYUKKA_SUR, ")
            SB.AppendLine(" SUM(JS.URI_JUR)*-1 AS SYUKKA_JUR, ")
            SB.AppendLine("0 AS NYUUKA_SUR, ")
            SB.AppendLine("0 AS NYUUKA_JUR, ")
            SB.AppendLine(" 0 AS YUKO_SUR,  ")
            SB.AppendLine(" 0 AS YUKO_JUR ")
            SB.AppendLine(" FROM ")
            SB.AppendLine(" ( ")
            SB.AppendLine(" SELECT  ")
            SB.AppendLine(" D08.JDATA_NO, ")
            SB.AppendLine(" D08.JMEI_SEQ, ")
            SB.AppendLine(" SUM(D08.URI_INSU) AS URI_INSU, ")
            SB.AppendLine(" SUM(D08.URI_JUR) AS URI_JUR ")
            SB.AppendLine(" FROM D08_JYU_SYUKKA D08 ")
            SB.AppendLine(" WHERE ")
            SB.AppendLine(" D08.INOUT_YMD > '" & PI_Joken.KIJUN_YMD & "' ")
            SB.AppendLine(" GROUP BY  ")
            SB.AppendLine(" D08.JDATA_NO ,D08.JMEI_SEQ ")
            SB.AppendLine(" ) AS JS ")
            SB.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON ")
            SB.AppendLine(" JB.JDATA_NO = JS.JDATA_NO AND ")
            SB.AppendLine(" JB.JMEI_SEQ = JS.JMEI_SEQ AND ")
            SB.AppendLine(" JB.KAISYA_CD = '" & gstrKaiCd & "'  ")
            SB.AppendLine(" WHERE ")
            If PI_Joken.SOUKO_CD.Trim <> "" Then
                SB.AppendLine("JB.SOUKO_CD ='" & PI_Joken.SOUKO_CD & "' AND ")
            End If
            SB.AppendLine("JB.HIN_CD ='" & PI_Joken.HIN_CD & "' AND ")
            '2020/03/11 現在庫表示対応
            If PI_SunpouEqual = True Then
                SB.AppendLine("JB.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                SB.AppendLine("JB.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                SB.AppendLine("JB.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                SB.AppendLine("JB.SUNPOU_4 ='" & PI_Joken.SUNPOU_4 & "' AND ")
            Else
                If PI_Joken.SUNPOU_1 <> 0 Then
                    SB.AppendLine("JB.SUNPOU_1 >='" & PI_Joken.SUNPOU_1 & "' AND ")
                End If
                If PI_Joken.SUNPOU_2 <> 0 Then
                    SB.AppendLine("JB.SUNPOU_2 >='" & PI_Joken.SUNPOU_2 & "' AND ")
                End If
                If PI_Joken.SUNPOU_3 <> 0 Then
                    SB.AppendLine("JB.SUNPOU_3 >='" & PI_Joken.SUNPOU_3 & "' AND ")
                End If
                If PI_Joken.SUNPOU_4 <> 0 Then
                    SB.AppendLine("JB.SUNPOU_4 >='" & PI_Joken.SUNPOU_4 & "' AND ")
                End If
                '2020/03/11
            End If
            SB.AppendLine(" JB.SYUKKA_FL=" & 1 & " ")
            SB.AppendLine(" GROUP BY  ")
            SB.AppendLine(" JB.KAISYA_CD,JB.SOUKO_CD,JB.HIN_CD,JB.SUNPOU_1,JB.SUNPOU_2,JB.SUNPOU_3,JB.SUNPOU_4 ")
            SB.AppendLine("--受注出荷履歴データ取得（完納のみ）------------------------------------------------------------↑")

            '有効在庫区分チェック
            If gunyYUKOUZAIKO_KBN = genmYukoZaikoKbn.Yes Then
                SB.AppendLine(")UNION ALL( ")
                SB.AppendLine("--発注残データ取得------------------------------------------------------------↓")
                SB.AppendLine(" SELECT  ")
                SB.AppendLine(" HB.KAISYA_CD, ")
                SB.AppendLine(" HB.SOUKO_CD, ")
                SB.AppendLine(" HB.HIN_CD, ")
                '2020/02/03 現在庫対応
                SB.AppendLine(" HB.SUNPOU_1, ")
                SB.AppendLine(" HB.SUNPOU_2, ")
                SB.AppendLine(" HB.SUNPOU_3, ")
                SB.AppendLine(" HB.SUNPOU_4, ")
                SB.AppendLine(" 0 AS JITU_SUR,  ")
                SB.AppendLine(" 0 AS JITU_JUR,  ")
                SB.AppendLine("0 AS SYUKKA_SUR, ")
                SB.AppendLine("0 AS SYUKKA_JUR, ")
                ' Fifth branch: D23 quantities up to KIJUN_YMD per purchase line, joined to D22
                ' lines that are not flagged. Their delivery date must lie in the window, and they
                ' enter the arrival columns negated.
                SB.AppendLine(" SUM(HS.SIR_INSU)*-1 AS NYUUKA_SUR, ")
                SB.AppendLine(" SUM(HS.SIR_JUR)*-1 AS NYUUKA_JUR, ")
                SB.AppendLine(" 0 AS YUKO_SUR,  ")
                SB.AppendLine(" 0 AS YUKO_JUR ")
                SB.AppendLine(" FROM ")
                SB.AppendLine(" ( ")
                SB.AppendLine(" SELECT  ")
                SB.AppendLine(" D23.HDATA_NO, ")
                SB.AppendLine(" D23.HMEI_SEQ, ")
                SB.AppendLine(" SUM(D23.SIR_INSU) AS SIR_INSU, ")
                SB.AppendLine(" SUM(D23.SIR_JUR) AS SIR_JUR ")
                SB.AppendLine(" FROM D23_HTU_NYUUKA D23 ")
                SB.AppendLine(" WHERE  ")
                SB.AppendLine(" D23.INOUT_YMD <= '" & PI_Joken.KIJUN_YMD & "' AND  ")
                SB.AppendLine(" D23.KAISYA_CD ='" & gstrKaiCd & "'  ")
                SB.AppendLine(" GROUP BY  ")
                SB.AppendLine(" D23.HDATA_NO ,D23.HMEI_SEQ ")
                SB.AppendLine(" ) AS HS ")
                SB.AppendLine(" LEFT JOIN D22_HTU_BD AS HB ON ")
                SB.AppendLine(" HB.HDATA_NO = HS.HDATA_NO AND ")
                SB.AppendLine(" HB.HMEI_SEQ = HS.HMEI_SEQ AND ")
                SB.AppendLine(" HB.KAISYA_CD = '" & gstrKaiCd & "'  ")
                SB.AppendLine(" WHERE ")

                ' The delivery-date window and KAKOU_FL test apply to both purchase branches. They
                ' are repeated verbatim in the sixth branch.
                SB.AppendLine("HB.NOUKI_YMD >= '" & shuugyoubiStr & "' AND HB.NOUKI_YMD <='" & PI_Joken.KIJUN_YMD & "' AND ")
                SB.AppendLine("HB.KAKOU_FL <> " & 1 & " AND ")


                If PI_Joken.SOUKO_CD.Trim <> "" Then
                    SB.AppendLine("HB.SOUKO_CD ='" & PI_Joken.SOUKO_CD & "' AND ")
                End If
                SB.AppendLine("HB.HIN_CD ='" & PI_Joken.HIN_CD & "' AND ")
                '2020/03/11 現在庫表示対応
                If PI_SunpouEqual = True Then
                    SB.AppendLine("HB.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                    SB.AppendLine("HB.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                    SB.AppendLine("HB.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                    SB.AppendLine("HB.SUNPOU_4 ='" & PI_Joken.SUNPOU_4 & "' AND ")
                Else
                    If PI_Joken.SUNPOU_1 <> 0 Then
                        SB.AppendLine("HB.SUNPOU_1 >='" & PI_Joken.SUNPOU_1 & "' AND ")
                    End If
                    If PI_Joken.SUNPOU_2 <> 0 Then
                        SB.AppendLine("HB.SUNPOU_2 >='" & PI_Joken.SUNPOU_2 & "' AND ")
                    End If
                    If PI_Joken.SUNPOU_3 <> 0 Then
                        SB.AppendLine("HB.SUNPOU_3 >='" & PI_Joken.SUNPOU_3 & "' AND ")
                    End If
                    If PI_Joken.SUNPOU_4 <> 0 Then
                        SB.AppendLine("HB.SUNPOU_4 >='" & PI_Joken.SUNPOU_4 & "' AND ")
                    End If
                    '2020/03/11
                End If
                SB.AppendLine(" HB.NYUUKA_FL<>" & 1 & " ")
                SB.AppendLine(" GROUP BY  ")
                SB.AppendLine(" HB.KAISYA_CD,HB.SOUKO_CD,HB.HIN_CD,HB.SUNPOU_1,HB.SUNPOU_2,HB.SUNPOU_3,HB.SUNPOU_4 ")
                SB.AppendLine("--発注残データ取得------------------------------------------------------------↑")
                SB.AppendLine(")UNION ALL( ")
                SB.AppendLine("--発注出荷履歴データ取得（完納のみ）------------------------------------------------------------↓")
                SB.AppendLine(" SELECT  ")
                SB.AppendLine(" HB.KAISYA_CD, ")
                SB.AppendLine(" HB.SOUKO_CD, ")
                SB.AppendLine(" HB.HIN_CD, ")
                '2020/02/03 現在庫対応
                SB.AppendLine(" HB.SUNPOU_1, ")
                SB.AppendLine(" HB.SUNPOU_2, ")
                SB.AppendLine(" HB.SUNPOU_3, ")
                SB.AppendLine(" HB.SUNPOU_4, ")
                SB.AppendLine(" 0 AS JITU_SUR,  ")
                SB.AppendLine(" 0 AS JITU_JUR,  ")
                SB.AppendLine("0 AS SYUKKA_SUR, ")
                SB.AppendLine("0 AS SYUKKA_JUR, ")
                ' Sixth branch: D23 quantities dated after KIJUN_YMD on lines flagged NYUUKA_FL 1,
                ' also negated. Unlike the order branches, where only the after-date part is
                ' negated, both purchase branches subtract.
                SB.AppendLine(" SUM(HS.SIR_INSU)*-1 AS NYUUKA_SUR, ")
                SB.AppendLine(" SUM(HS.SIR_JUR)*-1 AS NYUUKA_JUR, ")
                SB.AppendLine(" 0 AS YUKO_SUR,  ")
                SB.AppendLine(" 0 AS YUKO_JUR ")
                SB.AppendLine(" FROM ")
                SB.AppendLine(" ( ")
                SB.AppendLine(" SELECT  ")
                SB.AppendLine(" D23.HDATA_NO, ")
                SB.AppendLine(" D23.HMEI_SEQ, ")
                SB.AppendLine(" SUM(D23.SIR_INSU) AS SIR_INSU, ")
                SB.AppendLine(" SUM(D23.SIR_JUR) AS SIR_JUR ")
                SB.AppendLine(" FROM D23_HTU_NYUUKA D23 ")
                SB.AppendLine(" WHERE ")
                SB.AppendLine(" D23.INOUT_YMD > '" & PI_Joken.KIJUN_YMD & "' ")
                SB.AppendLine(" GROUP BY  ")
                SB.AppendLine(" D23.HDATA_NO ,D23.HMEI_SEQ ")
                SB.AppendLine(" ) AS HS ")
                SB.AppendLine(" LEFT JOIN D22_HTU_BD AS HB ON ")
                SB.AppendLine(" HB.HDATA_NO = HS.HDATA_NO AND ")
                SB.AppendLine(" HB.HMEI_SEQ = HS.HMEI_SEQ AND ")
                SB.AppendLine(" HB.KAISYA_CD = '" & gstrKaiCd & "'  ")
                SB.AppendLine(" WHERE ")
                SB.AppendLine("HB.NOUKI_YMD >= '" & shuugyoubiStr & "' AND HB.NOUKI_YMD <='" & PI_Joken.KIJUN_YMD & "' AND ")
                SB.AppendLine("HB.KAKOU_FL <> " & 1 & " AND ")
                If PI_Joken.SOUKO_CD.Trim <> "" Then
                    SB.AppendLine("HB.SOUKO_CD ='" & PI_Joken.SOUKO_CD & "' AND ")
                End If
                SB.AppendLine("HB.HIN_CD ='" & PI_Joken.HIN_CD & "' AND ")
                '2020/03/11 現在庫表示対応
                If PI_SunpouEqual = True Then
                    SB.AppendLine("HB.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                    SB.AppendLine("HB.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                    SB.AppendLine("HB.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                    SB.AppendLine("HB.SUNPOU_4 ='" & PI_Joken.SUNPOU_4 & "' AND ")
                Else
                    If PI_Joken.SUNPOU_1 <> 0 Then
                        SB.AppendLine("HB.SUNPOU_1 >='" & PI_Joken.SUNPOU_1 & "' AND ")
                    End If
                    If PI_Joken.SUNPOU_2 <> 0 Then
                        SB.AppendLine("HB.SUNPOU_2 >='" & PI_Joken.SUNPOU_2 & "' AND ")
                    End If
                    If PI_Joken.SUNPOU_3 <> 0 Then
                        SB.AppendLine("HB.SUNPOU_3 >='" & PI_Joken.SUNPOU_3 & "' AND ")
                    End If
                    If PI_Joken.SUNPOU_4 <> 0 Then
                        SB.AppendLine("HB.SUNPOU_4 >='" & PI_Joken.SUNPOU_4 & "' AND ")
                    End If
                    '2020/03/11 現在庫表示対応
                End If
                SB.AppendLine(" HB.NYUUKA_FL=" & 1 & " ")
                SB.AppendLine(" GROUP BY  ")
                SB.AppendLine(" HB.KAISYA_CD,HB.SOUKO_CD,HB.HIN_CD,HB.SUNPOU_1,HB.SUNPOU_2,HB.SUNPOU_3,HB.SUNPOU_4 ")
                SB.AppendLine("--発注出荷履歴データ取得（完納のみ）------------------------------------------------------------↑")
            End If

            ' The warehouse master is left-joined by code and company. A warehouse with no master
            ' row still appears, with an empty name and business code through ISNULL.
            SB.AppendLine(") ) AS A ")
            SB.AppendLine("LEFT JOIN M50_SOUKO AS M50 ON M50.SOUKO_CD = A.SOUKO_CD AND M50.KAISYA_CD ='" & gstrKaiCd & "' ")
            SB.AppendLine("WHERE ")

            ' When a business code is given, rows whose warehouse has no master row drop out,
            ' because their JIGYOU_CD is NULL.
            If PI_Joken.SOUKO_JIGYOU_CD <> "" Then
                '2020/08/20 在庫引当対応
                SB.AppendLine("M50.JIGYOU_CD = '" & PI_Joken.SOUKO_JIGYOU_CD & "' AND ")
            End If
            SB.AppendLine("A.KAISYA_CD = '" & gstrKaiCd & "' ")
            SB.AppendLine("GROUP BY  ")
            SB.AppendLine("A.KAISYA_CD,A.SOUKO_CD,M50.SOUKO_RM, M50.JIGYOU_CD,A.HIN_CD, A.SUNPOU_1, A.SUNPOU_2, A.SUNPOU_3, A.SUNPOU_4 ")
            ' The aggregation is wrapped as Z so the final ORDER BY can use the summed aliases.
            ' Rows come out by the four sizes and then by warehouse.
            SB.AppendLine(") AS Z  ")
            SB.AppendLine("WHERE   ")
            SB.AppendLine("Z.KAISYA_CD = '" & gstrKaiCd & "' ")
            SB.AppendLine("ORDER BY  ")
            SB.AppendLine("Z.SUNPOU_1, Z.SUNPOU_2, Z.SUNPOU_3, Z.SUNPOU_4, Z.SOUKO_CD")

            ' Ok hands wk_ds to PO_ds and returns 0. Inv returns 15 with an empty message and
            ' leaves PO_ds untouched. Any other code returns -255 with a read-failure message.
            rtn = gcnnMain.ExecuteAdapter(SB.ToString(), wk_ds, "")

            Select Case rtn
                Case Com01Def.Com01Err.Ok
                    PO_ds = wk_ds
                Case Com01Def.Com01Err.Inv
                    GetZaikoData = 15
                    Exit Function
                Case Else
                    PO_ErrMsg = "在庫データの読み込みに失敗しました"
                    Return GetZaikoData
            End Select

            GetZaikoData = 0

        Catch ex As Exception
            ' エラーメッセージ退避
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            ' The return value stays -255, and the message names this module and method.
            PO_ErrMsg = _
                ex.Message & vbCrLf & vbCrLf & _
                sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                sf.GetMethod.Name
            Exit Function

        Finally
            ' データセットの破棄
            Try
                ' Cleanup errors are swallowed, so they cannot replace the result or the message.
                If wk_ds Is Nothing = False Then
                    wk_ds.Dispose()
                    wk_ds = Nothing
                End If

            Catch ex As Exception
                Exit Try

            End Try

        End Try

    End Function

    ''' <summary>
    ''' Looks up the minimum and maximum quantity and weight for the warehouse, item and four sizes
    ''' the caller has already put in PO_M53_INFO, and writes them back into the same structure.
    ''' Text keys are escaped and embedded as literals; sizes are embedded as unquoted numbers.
    ''' </summary>
    Public Function GetSaiteiSaidaiZaiko(ByRef PO_M53_INFO As typM53SoukoHin, ByRef PO_ErrMsg As String) As Integer

        Dim SB As New System.Text.StringBuilder
        GetSaiteiSaidaiZaiko = -255

        Dim rtn As Com01Def.Com01Err
        Dim wk_ds As New DataSet

        Try
            PO_ErrMsg = ""

            SB.Length = 0
            SB.AppendLine("SELECT 　")
            SB.AppendLine("SAITEI_ZAI_SUR,　")
            SB.AppendLine("SAITEI_ZAI_JUR,　")
            SB.AppendLine("SAIDAI_ZAI_SUR,　")
            SB.AppendLine("SAIDAI_ZAI_JUR　")
            SB.AppendLine("FROM M53_SOUKO_HIN　")
            SB.AppendLine("WHERE 　")
            SB.AppendLine("SOUKO_CD = '" & EscapeSqlText(PO_M53_INFO.SOUKO_CD) & "' AND 　")
            SB.AppendLine("HIN_CD = '" & EscapeSqlText(PO_M53_INFO.HIN_CD) & "' AND 　")
            SB.AppendLine("SUNPOU_1 = " & PO_M53_INFO.SUNPOU_1 & " AND　")
            SB.AppendLine("SUNPOU_2 = " & PO_M53_INFO.SUNPOU_2 & " AND　")
            SB.AppendLine("SUNPOU_3 =" & PO_M53_INFO.SUNPOU_3 & " AND　")
            SB.AppendLine("SUNPOU_4 =" & PO_M53_INFO.SUNPOU_4 & " AND　")
            SB.AppendLine("KAISYA_CD = '" & gstrKaiCd & "'　")

            rtn = gcnnMain.ExecuteAdapter(SB.ToString(), wk_ds, "")

            Select Case rtn
                Case Com01Def.Com01Err.Ok
                    ' Only the first row is read. With no matching row, Rows(0) throws, so the
                    ' call ends in the Catch block with -255 and the output fields unchanged.
                    With wk_ds.Tables(0).Rows(0)
                        PO_M53_INFO.SAITEI_INSU = CDec(.Item("SAITEI_ZAI_SUR"))
                        PO_M53_INFO.SAITEI_JUR = CDec(.Item("SAITEI_ZAI_JUR"))
                        PO_M53_INFO.SAIDAI_INSU = CDec(.Item("SAIDAI_ZAI_SUR"))
                        PO_M53_INFO.SAIDAI_JUR = CDec(.Item("SAIDAI_ZAI_JUR"))
                    End With
                ' Inv returns 15. Any other failure returns -255 with an empty message, unlike
                ' GetZaikoData, which sets a message in that case.
                Case Com01Def.Com01Err.Inv
                    GetSaiteiSaidaiZaiko = 15
                    Exit Function
                Case Else
                    Exit Function
            End Select

            GetSaiteiSaidaiZaiko = 0

        Catch ex As Exception
            ' エラーメッセージ退避
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            ' The message names this module and method, and the return value stays -255.
            PO_ErrMsg = _
                ex.Message & vbCrLf & vbCrLf & _
                sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                sf.GetMethod.Name
            Exit Function

        Finally
            ' データセットの破棄
            Try
                If wk_ds Is Nothing = False Then
                    wk_ds.Dispose()
                    wk_ds = Nothing
                End If

            Catch ex As Exception
                Exit Try

            End Try

        End Try

    End Function

    ''' <summary>
    ''' Doubles each single quote so the value stays inside one SQL literal; for example "A'B"
    ''' becomes "A''B". Nothing is returned as Nothing.
    ''' </summary>
    Private Function EscapeSqlText(ByVal value As String) As String
        If value Is Nothing Then
            Return Nothing
        End If
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' A single record type used for the search condition, screen lines, allocation lines, query
    ''' rows and results. As a Structure it is copied on assignment. KIJUN_YMD, JOGAI_JDATA_NO and
    ''' SOUKO_JIGYOU_CD serve only as query conditions; the quantity fields are used only by
    ''' CalcZaiko.
    ''' </summary>
    Structure typZaikoCalcInfo

        Dim KIJUN_YMD As String
        Dim JOGAI_JDATA_NO As Integer
        Dim JMEI_SEQ As Integer
        Dim SOUKO_JIGYOU_CD As String
        Dim SOUKO_CD As String
        Dim SOUKO_RM As String
        Dim HIN_CD As String
        Dim SUNPOU_1 As Decimal
        Dim SUNPOU_2 As Decimal
        Dim SUNPOU_3 As Decimal
        Dim SUNPOU_4 As Decimal
        Dim JITU_INSU As Decimal
        Dim JITU_JUR As Decimal
        Dim YUKO_INSU As Decimal
        Dim YUKO_JUR As Decimal
        Dim SIYO_INSU As Decimal
        ''' <summary>
        ''' Declared Integer and summed in CalcZaiko's grouping, so a result row holds the total of
        ''' the flags that went into it.
        ''' </summary>
        Dim SETUDAN_FL As Integer
        Dim ZaikoUnderZeroDisp As Boolean

        ''' <summary>
        ''' Sets the strings to "" rather than Nothing, which GetZaikoData needs for its Trim calls.
        ''' ZaikoUnderZeroDisp is the only field that starts as True; every other field starts empty
        ''' or zero.
        ''' </summary>
        Sub Initialize()

            KIJUN_YMD = ""
            JOGAI_JDATA_NO = 0
            JMEI_SEQ = 0
            SOUKO_JIGYOU_CD = ""
            SOUKO_CD = ""
            SOUKO_RM = ""
            HIN_CD = ""
            SUNPOU_1 = 0
            SUNPOU_2 = 0
            SUNPOU_3 = 0
            SUNPOU_4 = 0
            JITU_INSU = 0
            JITU_JUR = 0
            YUKO_INSU = 0
            YUKO_JUR = 0
            SIYO_INSU = 0
            SETUDAN_FL = 0
            ZaikoUnderZeroDisp = True   'マイナス在庫を含めるかどうか

        End Sub

    End Structure

    ''' <summary>
    ''' The key fields are inputs to GetSaiteiSaidaiZaiko, and the four SAITEI/SAIDAI fields are
    ''' filled by it.
    ''' </summary>
    Structure typM53SoukoHin

        Dim SOUKO_CD As String
        Dim HIN_CD As String
        Dim SUNPOU_1 As Decimal
        Dim SUNPOU_2 As Decimal
        Dim SUNPOU_3 As Decimal
        Dim SUNPOU_4 As Decimal
        Dim SAITEI_INSU As Decimal
        Dim SAITEI_JUR As Decimal
        Dim SAIDAI_INSU As Decimal
        Dim SAIDAI_JUR As Decimal

        ''' <summary>
        ''' Sets the key strings to "" and every number to 0, ready for a fresh lookup.
        ''' </summary>
        Sub Initialize()
            SOUKO_CD = ""
            HIN_CD = ""
            SUNPOU_1 = 0
            SUNPOU_2 = 0
            SUNPOU_3 = 0
            SUNPOU_4 = 0
            SAITEI_INSU = 0
            SAITEI_JUR = 0
            SAIDAI_INSU = 0
            SAIDAI_JUR = 0

        End Sub

    End Structure

End Module
