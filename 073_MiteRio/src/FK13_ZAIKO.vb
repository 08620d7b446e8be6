' Works out stock quantities and weights for one item, grouped by warehouse and its four
' dimensions, and reads the minimum and maximum stock settings for an exact key. CalcZaiko saves
' the search condition and the caller's in-progress list in module fields, then calls
' GetZaikoData, which runs one large SQL query: actual stock from R31, planned movements from R32,
' and order and purchase balances from D07/D08 and D22/D23. CalcZaiko turns the returned rows into
' typZaikoCalcInfo values, appends the caller's rows, sums them per warehouse, item and dimension
' key with LINQ, keeps only the requested warehouse when one is given, and returns the result
' sorted by dimensions. The module fields are replaced on every CalcZaiko call.
' GetSaiteiSaidaiZaiko is separate and fills the min/max fields of the structure it is given from
' one M53 row.
Imports System.Text
Public Module FK13_ZAIKO
    ''' <summary>
    ''' Public, so other code can read it. CalcZaiko overwrites it with the search condition on each
    ''' call and later uses its warehouse code to filter the grouped result.
    ''' </summary>
    Public m_ZaikoInfo As typZaikoCalcInfo                                            ''//有効在庫計算用検索条件
    ''' <summary>
    ''' Holds the same List object the caller passed to CalcZaiko, not a copy. Its rows are read
    ''' once and appended to m_ListZaikoData before grouping.
    ''' </summary>
    Private m_ListMeisaiinpInfo As List(Of typZaikoCalcInfo)                          ''//現在計算中の一覧の在庫計上情報格納領域
    ''' <summary>
    ''' Recreated at the start of every CalcZaiko call. It first holds the database rows plus the
    ''' caller's rows, then is cleared and refilled with the grouped and warehouse-filtered rows.
    ''' </summary>
    Private m_ListZaikoData As List(Of typZaikoCalcInfo)                              ''//在庫データ取得後の加工用中間テーブル
    ''' <summary>
    ''' Filled by GetZaikoData during CalcZaiko, then disposed and set to Nothing in CalcZaiko's
    ''' Finally block, so it holds nothing between calls.
    ''' </summary>
    Private m_ds As DataSet                                                           ''//DB受取領域
    ''' <summary>
    ''' 在庫情報
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure typM50_SoukoInfo
        ''' <summary>
        ''' This structure is one of CalcZaiko's LINQ grouping keys, and structure equality compares
        ''' every field. Two rows with the same SOUKO_CD but different SOUKO_RM text therefore land
        ''' in separate groups, so caller rows must carry the same trimmed name that the database
        ''' row has.
        ''' </summary>
        Public SOUKO_CD As String               ''倉庫CD
        Public SOUKO_RM As String               ''倉庫名
        ''' <summary>
        ''' 初期化
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Initialize()
            ''各項目の内容を初期化
            SOUKO_CD = ""
            ' Both fields get empty strings rather than Nothing. GetZaikoData calls Trim on
            ' SOUKO_CD without a null check, so a search condition built through Initialize keeps
            ' that call working.
            SOUKO_RM = ""
        End Sub
    End Structure
    ''' <summary>
    ''' 在庫計算情報
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure typZaikoCalcInfo
        ''' <summary>
        ''' Compared as text with &lt;=, &gt; and &gt;= against the date columns in GetZaikoData's
        ''' SQL, so it must use the same sortable text format as the stored dates and the server
        ''' time string.
        ''' </summary>
        Public KIJUN_YMD As String       ''基準日
        ''' <summary>
        ''' Chooses which exclusion number GetZaikoData applies to the R31 actual-stock rows: "5"
        ''' uses JOGAI_URI_DATA_NO, "1" uses JOGAI_SIR_DATA_NO, "D" uses JOGAI_CUT_DATA_NO, "7" uses
        ''' JOGAI_NSK_DATA_NO and "A" uses JOGAI_PRD_DATA_NO. Any other value, including the "" set
        ''' by Initialize, excludes nothing there.
        ''' </summary>
        Public JOGAI_DEN_BNR_CD As Object ''除外伝票区分
        ''' <summary>
        ''' Read only by the R32 block with DEN_BNR_CD '4'. When nonzero, that block drops the R32
        ''' rows with that DATA_NO.
        ''' </summary>
        Public JOGAI_JYU_DATA_NO As Integer                         ''除外受注データNo
        ''' <summary>
        ''' Read only by the R32 block with DEN_BNR_CD '0', which is present only when
        ''' gunyYUKOUZAIKO_KBN is Yes.
        ''' </summary>
        Public JOGAI_HTU_DATA_NO As Integer                     ''除外発注データNo
        ''' <summary>
        ''' Also read outside the JOGAI_DEN_BNR_CD switch: when nonzero, both D08 shipment
        ''' subqueries drop rows whose URI_DATA_NO equals it, whatever JOGAI_DEN_BNR_CD holds.
        ''' </summary>
        Public JOGAI_URI_DATA_NO As Integer                         ''除外売上データNo
        ''' <summary>
        ''' Also filters both D23 receipt subqueries by SIR_DATA_NO when nonzero, independently of
        ''' JOGAI_DEN_BNR_CD.
        ''' </summary>
        Public JOGAI_SIR_DATA_NO As Integer                     ''除外仕入データNo
        Public JOGAI_CUT_DATA_NO As Integer                         ''除外カットデータNo
        Public JOGAI_NSK_DATA_NO As Integer                     ''除外匣入荷データNo
        ''' <summary>
        ''' Also filters both R32 'A' blocks by DATA_NO when nonzero, independently of
        ''' JOGAI_DEN_BNR_CD.
        ''' </summary>
        Public JOGAI_PRD_DATA_NO As Integer                             ''除外生産データNo
        Public JMEI_SEQ As Integer              '受注明細SEQ

        ''' <summary>
        ''' Every SQL branch in GetZaikoData filters on this value with equality. An empty code
        ''' matches only rows whose code is empty.
        ''' </summary>
        Public HIN_CD As String                 '品CD
        ''' <summary>
        ''' In GetZaikoData, a zero dimension means no filter on that dimension unless
        ''' PI_SunpouEqual is True. SUNPOU_4 is a lower bound (&gt;=), while the first three must
        ''' match exactly.
        ''' </summary>
        Public SUNPOU_1 As Decimal              '寸法１
        Public SUNPOU_2 As Decimal              '寸法２
        Public SUNPOU_3 As Decimal              '寸法３
        Public SUNPOU_4 As Decimal              '寸法４
        ''' <summary>
        ''' In CalcZaiko these four totals are summed per warehouse, item and dimension key, across
        ''' the database rows and the caller's rows together.
        ''' </summary>
        Public JITU_INSU As Decimal             '実在庫数量
        Public JITU_JUR As Decimal              '実在庫重量
        ''' <summary>
        ''' For database rows this is the SQL total of the NYUUKA, SYUKKA and YUKO columns, as
        ''' computed in GetZaikoData's outer SELECT.
        ''' </summary>
        Public YUKO_INSU As Decimal             '有効在庫数量
        Public YUKO_JUR As Decimal              '有効在庫重量
        Public Soukoinfo As typM50_SoukoInfo
        Public IsSelected As Boolean            '選択されているかどうか
        Public CanSelect As Boolean             '選択できるかどうか
        Public CanSoukoChange As Boolean        '倉庫変更が可能かどうか
        Public ZaikoUnderZeroDisp As Boolean    'ゼロを割る数を表示するか
        ''' <summary>
        ''' 初期化
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Initialize()
            ''各項目の内容を初期化
            KIJUN_YMD = ""
            ' An empty string falls to Case Else in GetZaikoData's Select Case, so a freshly
            ' initialized condition adds no R31 exclusion.
            JOGAI_DEN_BNR_CD = ""
            JOGAI_JYU_DATA_NO = 0
            JOGAI_HTU_DATA_NO = 0
            JOGAI_URI_DATA_NO = 0
            JOGAI_PRD_DATA_NO = 0
            JOGAI_SIR_DATA_NO = 0
            JOGAI_CUT_DATA_NO = 0
            JOGAI_NSK_DATA_NO = 0
            JMEI_SEQ = 0

            HIN_CD = ""
            SUNPOU_1 = 0
            SUNPOU_2 = 0
            SUNPOU_3 = 0
            SUNPOU_4 = 0
            JITU_INSU = 0
            JITU_JUR = 0
            YUKO_INSU = 0
            YUKO_JUR = 0
            ' The only Boolean that Initialize sets to True; the other three start False.
            ZaikoUnderZeroDisp = True
            ' Soukoinfo is a field, not a property, so this call resets the nested structure in
            ' place.
            Call Soukoinfo.Initialize()
            IsSelected = False
            CanSelect = False
            CanSoukoChange = False
        End Sub
    End Structure


    ''' <summary>
    ''' 在庫計算
    ''' </summary>
    ''' <param name="PI_SearchJoken">検索条件</param>
    ''' <param name="PI_ListMeisaiinpInfo">現在計算中の在庫一覧</param>
    ''' <param name="PO_ListZaikoInfo">在庫情報</param>
    ''' <param name="PO_ErrMsg">エラー時メッセージ</param>
    ''' <returns>0:OK  -255:NG</returns>
    ''' <remarks>選択されている在庫情報から在庫データを取得し一覧データと利用してデータ作成を行う</remarks>
    Public Function CalcZaiko(ByVal PI_SearchJoken As typZaikoCalcInfo _
                                     , ByRef PI_ListMeisaiinpInfo As List(Of typZaikoCalcInfo) _
                                     , ByRef PO_ListZaikoInfo As List(Of typZaikoCalcInfo) _
                                     , ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 if an exception is caught or GetZaikoData returns a negative code. It becomes
        ' 0 only after the result list has been assigned.
        Dim RtnCd As Integer = -255

        ''在庫情報格納領域
        Dim wInfo As New typZaikoCalcInfo
        ''一時保存用情報格納領域
        Dim wListInfo As New typZaikoCalcInfo
        '' m_ListZaikoDataの初期化
        m_ListZaikoData = New List(Of typZaikoCalcInfo)

        Try

            PO_ErrMsg = ""
            ' Saved in module fields so the later steps and other module code can read them.
            m_ZaikoInfo = PI_SearchJoken
            m_ListMeisaiinpInfo = PI_ListMeisaiinpInfo

            '' DataSetの作成
            m_ds = New DataSet

            ''在庫計算をしたリストを取得
            RtnCd = GetZaikoData(m_ZaikoInfo, m_ds, PO_ErrMsg)

            ' Only negative codes stop here. GetZaikoData returns 15 on Inv without assigning
            ' PO_ds, so m_ds stays the empty DataSet created above; the table loop is then
            ' skipped, only the caller's rows are summed, and the call returns 0.
            If RtnCd < 0 Then
                GoTo GetErr
            End If

            ' Guards the Inv case above, where the DataSet has no tables and Tables(0) would
            ' throw.
            If m_ds.Tables.Count <> 0 Then

                ' Each database row is already one warehouse/item/dimension total from the SQL
                ' GROUP BY. The string columns are trimmed so they compare equal to the caller's
                ' keys when grouped.
                For i As Integer = 0 To m_ds.Tables(0).Rows.Count - 1
                    Dim drow As DataRow = m_ds.Tables(0).Rows(i)
                    ' wListInfo is reused for every row. Because it is a structure, Add stores a
                    ' copy, so resetting it on the next pass does not change rows already in the
                    ' list.
                    wListInfo.Initialize()
                    wListInfo.Soukoinfo.SOUKO_CD = CType(drow("SOUKO_CD"), String).Trim()
                    wListInfo.Soukoinfo.SOUKO_RM = CType(drow("SOUKO_RM"), String).Trim()
                    wListInfo.HIN_CD = CType(drow("HIN_CD"), String).Trim()
                    wListInfo.SUNPOU_1 = CType(drow("SUNPOU_1"), Decimal)
                    wListInfo.SUNPOU_2 = CType(drow("SUNPOU_2"), Decimal)
                    wListInfo.SUNPOU_3 = CType(drow("SUNPOU_3"), Decimal)
                    wListInfo.SUNPOU_4 = CType(drow("SUNPOU_4"), Decimal)
                    wListInfo.JITU_INSU = CType(drow("JITU_INSU"), Decimal)
                    wListInfo.JITU_JUR = CType(drow("JITU_JUR"), Decimal)
                    wListInfo.YUKO_INSU = CType(drow("YUKO_INSU"), Decimal)
                    wListInfo.YUKO_JUR = CType(drow("YUKO_JUR"), Decimal)
                    ' Adds a value copy of the current row.
                    m_ListZaikoData.Add(wListInfo)
                Next
            End If

            ' Caller rows are appended unchanged, so their quantities add into the database total
            ' for the same key. For example, a database row with YUKO_INSU 10 and a caller row
            ' with YUKO_INSU -3 for the same warehouse, item and dimensions end up as one row with
            ' 7.
            For i As Integer = 0 To m_ListMeisaiinpInfo.Count - 1
                ' The Initialize result is replaced by the assignment on the next line; the whole
                ' structure is copied from the caller's list.
                wInfo.Initialize()
                wInfo = m_ListMeisaiinpInfo(i)
                m_ListZaikoData.Add(wInfo)
            Next

            '寸法にてグルーピングしSUMを取得して在庫データとする
            Dim qSum = _
               From wList In m_ListZaikoData _
                 Group wList By _
                   wList.Soukoinfo, wList.HIN_CD, wList.SUNPOU_1, wList.SUNPOU_2, wList.SUNPOU_3, wList.SUNPOU_4 Into _
                        JITU_INSU = Sum(wList.JITU_INSU), JITU_JUR = Sum(wList.JITU_JUR) _
                                      , YUKO_INSU = Sum(wList.YUKO_INSU), YUKO_JUR = Sum(wList.YUKO_JUR)
            '呼出元へ返す値を作成
            Dim Soukolist As Object = qSum.ToList()
            ' Safe to clear here because ToList has already run the grouping. Without it, the
            ' deferred query would read the list after it was cleared.
            m_ListZaikoData.Clear()

            ' Soukolist is typed Object, so these member accesses are late-bound; that is why the
            ' lower-case qList.soukoinfo still resolves to the Soukoinfo key.
            For Each qList In Soukolist
                wInfo.Initialize()
                wInfo.HIN_CD = qList.HIN_CD
                wInfo.Soukoinfo = qList.soukoinfo
                wInfo.SUNPOU_1 = qList.SUNPOU_1
                wInfo.SUNPOU_2 = qList.SUNPOU_2
                wInfo.SUNPOU_3 = qList.SUNPOU_3
                wInfo.SUNPOU_4 = qList.SUNPOU_4
                wInfo.JITU_INSU = qList.JITU_INSU
                wInfo.JITU_JUR = qList.JITU_JUR
                wInfo.YUKO_INSU = qList.YUKO_INSU
                wInfo.YUKO_JUR = qList.YUKO_JUR
                ' The warehouse filter is applied after grouping. When a warehouse code is given,
                ' groups from caller rows in other warehouses are dropped here, while database
                ' rows were already limited by the SQL. With an empty code, every group is kept.
                If m_ZaikoInfo.Soukoinfo.SOUKO_CD <> "" Then
                    If m_ZaikoInfo.Soukoinfo.SOUKO_CD = wInfo.Soukoinfo.SOUKO_CD Then
                        m_ListZaikoData.Add(wInfo)
                    End If
                Else
                    m_ListZaikoData.Add(wInfo)
                End If
            Next

            ' Sorts only by the four dimensions. LINQ ordering is stable, so rows with equal
            ' dimensions keep their grouping order, which follows first appearance: database rows
            ' in SQL order, then new keys from caller rows.
            Dim qList2 = From name In m_ListZaikoData _
                        Order By name.SUNPOU_1, name.SUNPOU_2, name.SUNPOU_3, _
                             name.SUNPOU_4

            ' Replaces the caller's variable with a new List; the caller's input list is not
            ' modified.
            PO_ListZaikoInfo = qList2.ToList()

            RtnCd = 0

' GoTo from the failure branch lands here, skipping RtnCd = 0 so the negative code is returned.
GetErr:

        Catch ex As Exception
            ' A StackTrace created here has the current method at frame 0, so the message ends
            ' with this module's type name and the method name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message _
                        & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString _
                        & vbCrLf & sf.GetMethod().Name
        Finally
            ' The inner Try swallows any Dispose error so the Finally block cannot replace the
            ' return code with an exception.
            Try
                If Not (m_ds Is Nothing) Then
                    m_ds.Dispose()
                    m_ds = Nothing
                End If

            Catch ex As Exception
            End Try
        End Try

        Return RtnCd
    End Function


    ''' <summary>
    ''' 在庫データ取得
    ''' </summary>
    ''' <param name="PO_ds">取得データセット</param>
    ''' <param name="PO_ErrMsg">[OUT]エラー時メッセージ</param>
    ''' <returns>0:OK  15:Inv  -255:NG</returns>
    ''' <remarks></remarks>
    Public Function GetZaikoData(ByVal PI_Joken As typZaikoCalcInfo _
                                , ByRef PO_ds As DataSet _
                                , ByRef PO_ErrMsg As String _
                                , Optional ByVal PI_SunpouEqual As Boolean = False) As Integer

        Dim SQL As New StringBuilder
        Dim ComErrCd As Com01Def.Com01Err
        ' -255 is returned when an exception is caught or ExecuteAdapter reports anything other
        ' than Ok or Inv. Inv gives 15 with an empty message.
        Dim RtnCd As Integer = -255
        Dim ds As New DataSet

        Try
            PO_ErrMsg = ""

            ' Used as the lower bound of the delivery-date windows in the R32 'A' (MEI_SEQ = 0)
            ' and '0' blocks and both D22 blocks, so only rows due between the server time and
            ' KIJUN_YMD count there. It is compared as text.
            Dim strSvrTime As String

            '' 共通関数使用によりサーバー時刻取得
            strSvrTime = gcnnMain.GetSvrTime(True)

            ' PI_Joken is a ByVal structure, so doubling quotes changes only this local copy; the
            ' caller's values stay as they were.
            If PI_Joken.KIJUN_YMD IsNot Nothing Then PI_Joken.KIJUN_YMD = PI_Joken.KIJUN_YMD.Replace("'", "''")
            If PI_Joken.HIN_CD IsNot Nothing Then PI_Joken.HIN_CD = PI_Joken.HIN_CD.Replace("'", "''")
            If PI_Joken.Soukoinfo.SOUKO_CD IsNot Nothing Then PI_Joken.Soukoinfo.SOUKO_CD = PI_Joken.Soukoinfo.SOUKO_CD.Replace("'", "''")

            ''SQL文作成
            SQL.Length = 0
            ' The outer SELECT only wraps the grouped query so a company filter and the final
            ' ORDER BY can be applied to its result.
            SQL.AppendLine("SELECT * FROM (   ")
            SQL.AppendLine("SELECT   ")
            SQL.AppendLine("A.KAISYA_CD, ")
            SQL.AppendLine("A.SOUKO_CD, ")
            SQL.AppendLine("ISNULL(M50.SOUKO_RM,'') AS SOUKO_RM, ")
            SQL.AppendLine("ISNULL(M50.JIGYOU_CD,'') AS SOUKO_JIGYOU_CD, ")
            SQL.AppendLine("A.HIN_CD, ")
            SQL.AppendLine("A.SUNPOU_1, ")
            SQL.AppendLine("A.SUNPOU_2, ")
            SQL.AppendLine("A.SUNPOU_3, ")
            SQL.AppendLine("A.SUNPOU_4, ")
            SQL.AppendLine("SUM(A.JITU_INSU) AS JITU_INSU, ")
            SQL.AppendLine("SUM(A.JITU_JUR) AS JITU_JUR, ")
            ' Each UNION ALL branch fills only its own column group with totals and puts 0 in the
            ' others, so these SUMs combine the branches per key. For example, R31 giving
            ' JITU_INSU 100, an R32 branch giving YUKO_INSU -20 and a D08 branch giving
            ' SYUKKA_INSU 5 produce JITU_INSU 100 and YUKO_INSU 5 + (-20) = -15.
            SQL.AppendLine("SUM(A.NYUUKA_INSU)+SUM(A.SYUKKA_INSU)+SUM(A.YUKO_INSU) AS YUKO_INSU, ")
            SQL.AppendLine("SUM(A.NYUUKA_JUR)+SUM(A.SYUKKA_JUR)+SUM(A.YUKO_JUR) AS YUKO_JUR ")
            SQL.AppendLine("FROM ")
            SQL.AppendLine("(( ")
            ' The actual-stock branch is the only one that uses the start date, the
            ' JOGAI_DEN_BNR_CD switch, and both date-column choices.
            SQL.AppendLine("--実在庫データ取得----------------------------------------------------------------↓ ")
            SQL.AppendLine("SELECT  ")
            SQL.AppendLine("R31.KAISYA_CD, ")
            SQL.AppendLine("R31.SOUKO_CD, ")
            SQL.AppendLine("R31.HIN_CD, ")
            SQL.AppendLine("R31.SUNPOU_1, ")
            SQL.AppendLine("R31.SUNPOU_2, ")
            SQL.AppendLine("R31.SUNPOU_3, ")
            SQL.AppendLine("R31.SUNPOU_4, ")
            SQL.AppendLine("ISNULL(SUM(R31.SUR),0) AS JITU_INSU, ")
            SQL.AppendLine("ISNULL(SUM(R31.JUR),0) AS JITU_JUR, ")
            SQL.AppendLine("0 AS SYUKKA_INSU, ")
            SQL.AppendLine("0 AS SYUKKA_JUR, ")
            SQL.AppendLine("0 AS NYUUKA_INSU, ")
            SQL.AppendLine("0 AS NYUUKA_JUR, ")
            SQL.AppendLine("0 AS YUKO_INSU, ")
            SQL.AppendLine("0 AS YUKO_JUR ")
            SQL.AppendLine("FROM  ")
            SQL.AppendLine("R31_SOUKO_HIN AS R31 ")
            SQL.AppendLine("WHERE ")
            ''開始日設定があれば、基準日がIMP日の場合、条件にいれる
            If gunyZAIKO_KAISI_YMD <> "" Then
                If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                    SQL.AppendLine(" R31.INOUT_YMD >= '" & gunyZAIKO_KAISI_YMD & "' AND ")
                Else
                    SQL.AppendLine(" R31.DEN_YMD >= '" & gunyZAIKO_KAISI_YMD & "' AND ")
                End If
            End If
            ' With an empty KIJUN_YMD, the actual-stock rows have no upper date bound.
            If PI_Joken.KIJUN_YMD <> "" Then
                If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                    SQL.AppendLine(" R31.INOUT_YMD <= '" & PI_Joken.KIJUN_YMD & "' AND ")
                Else
                    SQL.AppendLine(" R31.DEN_YMD <= '" & PI_Joken.KIJUN_YMD & "' AND ")
                End If
            End If
            ' An empty or blank warehouse code leaves every warehouse in the result; each branch
            ' below repeats this optional filter.
            If PI_Joken.Soukoinfo.SOUKO_CD.Trim() <> "" Then
                SQL.AppendLine("R31.SOUKO_CD ='" & PI_Joken.Soukoinfo.SOUKO_CD.Trim() & "' AND ")
            End If
            ' Each optional condition ends with "AND ", and the company condition that closes this
            ' WHERE has none, so any filter added here must keep that pattern.
            SQL.AppendLine("R31.HIN_CD ='" & PI_Joken.HIN_CD & "' AND ")
            ' With PI_SunpouEqual True, all four dimensions must match exactly, zeros included.
            ' Otherwise each nonzero dimension filters: for example SUNPOU_1 = 0 and SUNPOU_4 =
            ' 1000 leaves dimension 1 open and keeps rows whose SUNPOU_4 is 1000 or more. The same
            ' block is repeated in every branch.
            If PI_SunpouEqual = True Then
                '寸法が指定されている場合
                SQL.AppendLine("R31.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                SQL.AppendLine("R31.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                SQL.AppendLine("R31.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                SQL.AppendLine("R31.SUNPOU_4 ='" & PI_Joken.SUNPOU_4 & "' AND ")
            Else
                If PI_Joken.SUNPOU_1 <> 0 Then
                    SQL.AppendLine("R31.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                End If
                If PI_Joken.SUNPOU_2 <> 0 Then
                    SQL.AppendLine("R31.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                End If
                If PI_Joken.SUNPOU_3 <> 0 Then
                    SQL.AppendLine("R31.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                End If
                If PI_Joken.SUNPOU_4 <> 0 Then
                    SQL.AppendLine("R31.SUNPOU_4 >='" & PI_Joken.SUNPOU_4 & "' AND ")
                End If
            End If

            Dim wDataNo As Integer = 0
            ' The Object value is compared with string cases. For example, "5" with
            ' JOGAI_URI_DATA_NO 123 produces NOT (DEN_BNR_CD = '5' AND DATA_NO = 123), so only
            ' that document's rows are left out.
            Select Case PI_Joken.JOGAI_DEN_BNR_CD
                Case "5"
                    wDataNo = PI_Joken.JOGAI_URI_DATA_NO
                Case "1"
                    wDataNo = PI_Joken.JOGAI_SIR_DATA_NO
                Case "D"
                    wDataNo = PI_Joken.JOGAI_CUT_DATA_NO
                Case "7"
                    wDataNo = PI_Joken.JOGAI_NSK_DATA_NO
                Case "A"
                    wDataNo = PI_Joken.JOGAI_PRD_DATA_NO
                Case Else
                    wDataNo = 0
            End Select
            ' A zero number means no exclusion, even when the code matched a case.
            If wDataNo <> 0 Then
                SQL.AppendLine("NOT (R31.DEN_BNR_CD = '" & PI_Joken.JOGAI_DEN_BNR_CD & "' AND R31.DATA_NO = " & wDataNo & ") AND  ")
            End If
            ' Closes the WHERE clause opened above; every appended condition before it ends in
            ' AND.
            SQL.AppendLine("R31.KAISYA_CD ='" & gstrKaiCd & "' ")
            SQL.AppendLine("GROUP BY  ")
            SQL.AppendLine("R31.KAISYA_CD,R31.SOUKO_CD,R31.HIN_CD,R31.SUNPOU_1,R31.SUNPOU_2,R31.SUNPOU_3,R31.SUNPOU_4 ")
            SQL.AppendLine("--実在庫データ取得----------------------------------------------------------------↑ ")
            SQL.AppendLine(")UNION ALL( ")
            ' Y unions the planned-movement branches from R32 (and, when enabled, the '0' branch)
            ' and sums them per key. Only its YUKO columns are nonzero.
            SQL.AppendLine("--有効在庫庫データ取得------------------------------------------------------------↓ ")
            SQL.AppendLine("SELECT  ")
            SQL.AppendLine("Y.KAISYA_CD, ")
            SQL.AppendLine("Y.SOUKO_CD, ")
            SQL.AppendLine("Y.HIN_CD, ")
            SQL.AppendLine("Y.SUNPOU_1, ")
            SQL.AppendLine("Y.SUNPOU_2, ")
            SQL.AppendLine("Y.SUNPOU_3, ")
            SQL.AppendLine("Y.SUNPOU_4, ")
            SQL.AppendLine("0 AS JITU_INSU, ")
            SQL.AppendLine("0 AS JITU_JUR, ")
            SQL.AppendLine("0 AS SYUKKA_INSU, ")
            SQL.AppendLine("0 AS SYUKKA_JUR, ")
            SQL.AppendLine("0 AS NYUUKA_INSU, ")
            SQL.AppendLine("0 AS NYUUKA_JUR, ")
            SQL.AppendLine("SUM(Y.YUKO_INSU) AS YUKO_INSU, ")
            SQL.AppendLine("SUM(Y.YUKO_JUR) AS YUKO_JUR ")
            SQL.AppendLine(" ")
            SQL.AppendLine("FROM( ")
            SQL.AppendLine("--受注出荷予定取得--------------------------------------------↓ ")
            SQL.AppendLine("SELECT  ")
            SQL.AppendLine("R32.KAISYA_CD, ")
            SQL.AppendLine("R32.SOUKO_CD, ")
            SQL.AppendLine("R32.HIN_CD, ")
            SQL.AppendLine("R32.SUNPOU_1, ")
            SQL.AppendLine("R32.SUNPOU_2, ")
            SQL.AppendLine("R32.SUNPOU_3, ")
            SQL.AppendLine("R32.SUNPOU_4, ")
            SQL.AppendLine("0 AS JITU_INSU, ")
            SQL.AppendLine("0 AS JITU_JUR, ")
            SQL.AppendLine("0 AS SYUKKA_INSU, ")
            SQL.AppendLine("0 AS SYUKKA_JUR, ")
            SQL.AppendLine("0 AS NYUUKA_INSU, ")
            SQL.AppendLine("0 AS NYUUKA_JUR, ")
            SQL.AppendLine("ISNULL(SUM(SUR),0) AS YUKO_INSU, ")
            SQL.AppendLine("ISNULL(SUM(JUR),0) AS YUKO_JUR ")
            SQL.AppendLine("FROM R32_YUKO_SOUKO_HIN AS R32 ")
            SQL.AppendLine("WHERE  ")
            ' Document code '4' rows from R32 are summed with no date window, limited only by
            ' YUKO_FL and the key filters.
            SQL.AppendLine("DEN_BNR_CD = '4' AND  ")
            If PI_Joken.Soukoinfo.SOUKO_CD.Trim() <> "" Then
                SQL.AppendLine("R32.SOUKO_CD ='" & PI_Joken.Soukoinfo.SOUKO_CD.Trim() & "' AND ")
            End If
            SQL.AppendLine("R32.HIN_CD ='" & PI_Joken.HIN_CD & "' AND ")

            If PI_SunpouEqual = True Then
                '寸法が指定されている場合
                SQL.AppendLine("R32.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                SQL.AppendLine("R32.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                SQL.AppendLine("R32.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                SQL.AppendLine("R32.SUNPOU_4 ='" & PI_Joken.SUNPOU_4 & "' AND ")
            Else
                If PI_Joken.SUNPOU_1 <> 0 Then
                    SQL.AppendLine("R32.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                End If
                If PI_Joken.SUNPOU_2 <> 0 Then
                    SQL.AppendLine("R32.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                End If
                If PI_Joken.SUNPOU_3 <> 0 Then
                    SQL.AppendLine("R32.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                End If
                If PI_Joken.SUNPOU_4 <> 0 Then
                    SQL.AppendLine("R32.SUNPOU_4 >='" & PI_Joken.SUNPOU_4 & "' AND ")
                End If
            End If


            ' Only R32 rows with YUKO_FL = 1 are counted, in this branch and in each R32 branch
            ' below.
            SQL.AppendLine("R32.YUKO_FL = 1 AND ")
            ' Excludes one document's '4' rows when a number is given, so that document's own
            ' quantities are left out of the planned total.
            If PI_Joken.JOGAI_JYU_DATA_NO <> 0 Then
                SQL.AppendLine("NOT (R32.DEN_BNR_CD = '4' AND R32.DATA_NO = " & PI_Joken.JOGAI_JYU_DATA_NO & ") AND  ")
            End If
            SQL.AppendLine("R32.KAISYA_CD ='" & gstrKaiCd & "' ")
            SQL.AppendLine("GROUP BY  ")
            SQL.AppendLine("R32.KAISYA_CD,R32.SOUKO_CD,R32.HIN_CD,R32.SUNPOU_1,R32.SUNPOU_2,R32.SUNPOU_3,R32.SUNPOU_4 ")
            SQL.AppendLine("--受注出荷予定取得--------------------------------------------↑ ")
            SQL.AppendLine("UNION ALL  ")
            SQL.AppendLine("--生産材料--------------------------------------------↓ ")
            SQL.AppendLine("SELECT  ")
            SQL.AppendLine("R32.KAISYA_CD, ")
            SQL.AppendLine("R32.SOUKO_CD, ")
            SQL.AppendLine("R32.HIN_CD, ")
            SQL.AppendLine("R32.SUNPOU_1, ")
            SQL.AppendLine("R32.SUNPOU_2, ")
            SQL.AppendLine("R32.SUNPOU_3, ")
            SQL.AppendLine("R32.SUNPOU_4, ")
            ' UNION ALL takes its column names from the first SELECT, so these different aliases
            ' are ignored. What matters is that the columns stay in the same order and number as
            ' in the other branches.
            SQL.AppendLine("0 AS JITU_SUR, ")
            SQL.AppendLine("0 AS JITU_JUR, ")
            SQL.AppendLine("0 AS SYUKKA_SUR, ")
            SQL.AppendLine("0 AS SYUKKA_JUR, ")
            SQL.AppendLine("0 AS NYUUKA_SUR, ")
            SQL.AppendLine("0 AS NYUUKA_JUR, ")
            SQL.AppendLine("ISNULL(SUM(SUR),0) AS YUKO_SUR, ")
            SQL.AppendLine("ISNULL(SUM(JUR),0) AS YUKO_JUR ")
            SQL.AppendLine("FROM R32_YUKO_SOUKO_HIN AS R32 ")
            SQL.AppendLine("WHERE  ")
            ' Code 'A' rows are split by MEI_SEQ: this branch takes MEI_SEQ <> 0 with no date
            ' window, and the next takes MEI_SEQ = 0 limited to the delivery-date window.
            SQL.AppendLine("R32.DEN_BNR_CD = 'A' AND  ")
            SQL.AppendLine(" R32.MEI_SEQ <> 0 AND  ")
            If PI_Joken.Soukoinfo.SOUKO_CD.Trim() <> "" Then
                SQL.AppendLine("R32.SOUKO_CD ='" & PI_Joken.Soukoinfo.SOUKO_CD.Trim() & "' AND ")
            End If
            SQL.AppendLine("R32.HIN_CD ='" & PI_Joken.HIN_CD & "' AND ")
            If PI_SunpouEqual = True Then
                '寸法が指定されている場合
                SQL.AppendLine("R32.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                SQL.AppendLine("R32.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                SQL.AppendLine("R32.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                SQL.AppendLine("R32.SUNPOU_4 ='" & PI_Joken.SUNPOU_4 & "' AND ")
            Else
                If PI_Joken.SUNPOU_1 <> 0 Then
                    SQL.AppendLine("R32.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                End If
                If PI_Joken.SUNPOU_2 <> 0 Then
                    SQL.AppendLine("R32.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                End If
                If PI_Joken.SUNPOU_3 <> 0 Then
                    SQL.AppendLine("R32.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                End If
                If PI_Joken.SUNPOU_4 <> 0 Then
                    SQL.AppendLine("R32.SUNPOU_4 >='" & PI_Joken.SUNPOU_4 & "' AND ")
                End If
            End If


            SQL.AppendLine("R32.YUKO_FL = 1 AND ")
            ' The same PRD exclusion number is applied to both 'A' branches.
            If PI_Joken.JOGAI_PRD_DATA_NO <> 0 Then
                SQL.AppendLine("NOT (R32.DEN_BNR_CD = 'A' AND R32.DATA_NO = " & PI_Joken.JOGAI_PRD_DATA_NO & ") AND  ")
            End If
            SQL.AppendLine("R32.KAISYA_CD ='" & gstrKaiCd & "' ")
            SQL.AppendLine("GROUP BY  ")
            SQL.AppendLine("R32.KAISYA_CD,R32.SOUKO_CD,R32.HIN_CD,R32.SUNPOU_1,R32.SUNPOU_2,R32.SUNPOU_3,R32.SUNPOU_4 ")
            SQL.AppendLine("--生産材料--------------------------------------------↑ ")
            SQL.AppendLine("UNION ALL  ")
            SQL.AppendLine("--生産完成品--------------------------------------------↓ ")
            SQL.AppendLine("SELECT  ")
            SQL.AppendLine("R32.KAISYA_CD, ")
            SQL.AppendLine("R32.SOUKO_CD, ")
            SQL.AppendLine("R32.HIN_CD, ")
            SQL.AppendLine("R32.SUNPOU_1, ")
            SQL.AppendLine("R32.SUNPOU_2, ")
            SQL.AppendLine("R32.SUNPOU_3, ")
            SQL.AppendLine("R32.SUNPOU_4, ")
            SQL.AppendLine("0 AS JITU_SUR, ")
            SQL.AppendLine("0 AS JITU_JUR, ")
            SQL.AppendLine("0 AS SYUKKA_SUR, ")
            SQL.AppendLine("0 AS SYUKKA_JUR, ")
            SQL.AppendLine("0 AS NYUUKA_SUR, ")
            SQL.AppendLine("0 AS NYUUKA_JUR, ")
            SQL.AppendLine("ISNULL(SUM(SUR),0) AS YUKO_SUR, ")
            SQL.AppendLine("ISNULL(SUM(JUR),0) AS YUKO_JUR ")
            SQL.AppendLine("FROM R32_YUKO_SOUKO_HIN AS R32 ")
            SQL.AppendLine("WHERE  ")
            SQL.AppendLine("R32.DEN_BNR_CD = 'A' AND  ")
            ' Rows with MEI_SEQ = 0 are counted only when HTU_NOUKI_YMD lies between the server
            ' time and KIJUN_YMD, both ends included.
            SQL.AppendLine(" R32.MEI_SEQ = 0 AND  ")
            If PI_Joken.Soukoinfo.SOUKO_CD.Trim() <> "" Then
                SQL.AppendLine("R32.SOUKO_CD ='" & PI_Joken.Soukoinfo.SOUKO_CD & "' AND ")
            End If
            SQL.AppendLine("R32.HIN_CD ='" & PI_Joken.HIN_CD & "' AND ")
            If PI_SunpouEqual = True Then
                '寸法が指定されている場合
                SQL.AppendLine("R32.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                SQL.AppendLine("R32.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                SQL.AppendLine("R32.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                SQL.AppendLine("R32.SUNPOU_4 ='" & PI_Joken.SUNPOU_4 & "' AND ")
            Else
                If PI_Joken.SUNPOU_1 <> 0 Then
                    SQL.AppendLine("R32.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                End If
                If PI_Joken.SUNPOU_2 <> 0 Then
                    SQL.AppendLine("R32.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                End If
                If PI_Joken.SUNPOU_3 <> 0 Then
                    SQL.AppendLine("R32.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                End If
                If PI_Joken.SUNPOU_4 <> 0 Then
                    SQL.AppendLine("R32.SUNPOU_4 >='" & PI_Joken.SUNPOU_4 & "' AND ")
                End If
            End If

            SQL.AppendLine("R32.YUKO_FL = 1 AND ")
            If PI_Joken.JOGAI_PRD_DATA_NO <> 0 Then
                SQL.AppendLine("NOT (R32.DEN_BNR_CD = 'A' AND R32.DATA_NO = " & PI_Joken.JOGAI_PRD_DATA_NO & ") AND  ")
            End If
            ' Only rows due from the server time up to the base date count. If KIJUN_YMD is
            ' earlier than the server time, no row can satisfy both bounds.
            SQL.AppendLine("R32.HTU_NOUKI_YMD >= '" & strSvrTime & "' AND R32.HTU_NOUKI_YMD <= '" & PI_Joken.KIJUN_YMD & "' AND ")
            SQL.AppendLine("R32.KAISYA_CD ='" & gstrKaiCd & "' ")
            SQL.AppendLine("GROUP BY  ")
            SQL.AppendLine("R32.KAISYA_CD,R32.SOUKO_CD,R32.HIN_CD,R32.SUNPOU_1,R32.SUNPOU_2,R32.SUNPOU_3,R32.SUNPOU_4 ")
            SQL.AppendLine("--生産完成品--------------------------------------------↑ ")
            '\\【在庫参照区分がYESの場合】有効在庫の取得\\
            If gunyYUKOUZAIKO_KBN = FKDef.genmYukoZaikoKbn.Yes Then
                SQL.AppendLine("UNION ALL  ")
                SQL.AppendLine("--発注入荷予定取得--------------------------------------------↓ ")
                SQL.AppendLine("SELECT  ")
                SQL.AppendLine("R32.KAISYA_CD, ")
                SQL.AppendLine("R32.SOUKO_CD, ")
                SQL.AppendLine("R32.HIN_CD, ")
                SQL.AppendLine("R32.SUNPOU_1, ")
                SQL.AppendLine("R32.SUNPOU_2, ")
                SQL.AppendLine("R32.SUNPOU_3, ")
                SQL.AppendLine("R32.SUNPOU_4, ")
                SQL.AppendLine("0 AS JITU_INSU, ")
                SQL.AppendLine("0 AS JITU_JUR, ")
                SQL.AppendLine("0 AS SYUKKA_INSU, ")
                SQL.AppendLine("0 AS SYUKKA_JUR, ")
                SQL.AppendLine("0 AS NYUUKA_INSU, ")
                SQL.AppendLine("0 AS NYUUKA_JUR, ")
                SQL.AppendLine("ISNULL(SUM(SUR),0) AS YUKO_INSU, ")
                SQL.AppendLine("ISNULL(SUM(JUR),0) AS YUKO_JUR ")
                SQL.AppendLine("FROM R32_YUKO_SOUKO_HIN AS R32 ")
                SQL.AppendLine("WHERE  ")
                SQL.AppendLine("DEN_BNR_CD = '0' AND  ")
                If PI_Joken.Soukoinfo.SOUKO_CD.Trim() <> "" Then
                    SQL.AppendLine("R32.SOUKO_CD ='" & PI_Joken.Soukoinfo.SOUKO_CD.Trim() & "' AND ")
                End If
                SQL.AppendLine("R32.HIN_CD ='" & PI_Joken.HIN_CD & "' AND ")
                If PI_SunpouEqual = True Then
                    '寸法が指定されている場合
                    SQL.AppendLine("R32.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                    SQL.AppendLine("R32.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                    SQL.AppendLine("R32.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                    SQL.AppendLine("R32.SUNPOU_4 ='" & PI_Joken.SUNPOU_4 & "' AND ")
                Else
                    If PI_Joken.SUNPOU_1 <> 0 Then
                        SQL.AppendLine("R32.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                    End If
                    If PI_Joken.SUNPOU_2 <> 0 Then
                        SQL.AppendLine("R32.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                    End If
                    If PI_Joken.SUNPOU_3 <> 0 Then
                        SQL.AppendLine("R32.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                    End If
                    If PI_Joken.SUNPOU_4 <> 0 Then
                        SQL.AppendLine("R32.SUNPOU_4 >='" & PI_Joken.SUNPOU_4 & "' AND ")
                    End If
                End If
                SQL.AppendLine("R32.YUKO_FL = 1 AND ")
                ' Excludes one document's '0' rows when a number is given.
                If PI_Joken.JOGAI_HTU_DATA_NO <> 0 Then
                    SQL.AppendLine("NOT (R32.DEN_BNR_CD = '0' AND R32.DATA_NO = " & PI_Joken.JOGAI_HTU_DATA_NO & ") AND  ")
                End If
                SQL.AppendLine("R32.HTU_NOUKI_YMD >= '" & strSvrTime & "' AND R32.HTU_NOUKI_YMD <= '" & PI_Joken.KIJUN_YMD & "' AND ")
                SQL.AppendLine("R32.KAISYA_CD ='" & gstrKaiCd & "' ")
                SQL.AppendLine("GROUP BY  ")
                SQL.AppendLine("R32.KAISYA_CD,R32.SOUKO_CD,R32.HIN_CD,R32.SUNPOU_1,R32.SUNPOU_2,R32.SUNPOU_3,R32.SUNPOU_4 ")
                SQL.AppendLine("--発注入荷予定取得--------------------------------------------↑ ")
            End If
            ' Closes Y and sums its branches per company, warehouse, item and dimensions before it
            ' is unioned with the other sources.
            SQL.AppendLine(") AS Y ")
            SQL.AppendLine("GROUP BY  ")
            SQL.AppendLine("Y.KAISYA_CD, ")
            SQL.AppendLine("Y.SOUKO_CD, ")
            SQL.AppendLine("Y.HIN_CD, ")
            SQL.AppendLine("Y.SUNPOU_1, ")
            SQL.AppendLine("Y.SUNPOU_2, ")
            SQL.AppendLine("Y.SUNPOU_3, ")
            SQL.AppendLine("Y.SUNPOU_4 ")
            SQL.AppendLine("--有効在庫庫データ取得--------------------------------------------------------------↑")
            SQL.AppendLine(")UNION ALL( ")
            ' Outstanding order lines: D08 shipments up to the base date are summed per order
            ' line, joined to the D07 line for its key, and kept only for lines whose SYUKKA_FL is
            ' not 1. They are added to SYUKKA as they are.
            SQL.AppendLine("--受注残データ取得------------------------------------------------------------↓")
            SQL.AppendLine(" SELECT  ")
            SQL.AppendLine(" JB.KAISYA_CD, ")
            SQL.AppendLine(" JB.SOUKO_CD, ")
            SQL.AppendLine(" JB.HIN_CD, ")
            SQL.AppendLine(" JB.SUNPOU_1, ")
            SQL.AppendLine(" JB.SUNPOU_2, ")
            SQL.AppendLine(" JB.SUNPOU_3, ")
            SQL.AppendLine(" JB.SUNPOU_4, ")
            SQL.AppendLine(" 0 AS JITU_INSU,  ")
            SQL.AppendLine(" 0 AS JITU_JUR,  ")
            SQL.AppendLine(" SUM(JS.URI_INSU) AS SYUKKA_INSU, ")
            SQL.AppendLine(" SUM(JS.URI_JUR) AS SYUKKA_JUR, ")
            SQL.AppendLine("0 AS NYUUKA_INSU, ")
            SQL.AppendLine("0 AS NYUUKA_JUR, ")
            SQL.AppendLine(" 0 AS YUKO_INSU,  ")
            SQL.AppendLine(" 0 AS YUKO_JUR ")
            SQL.AppendLine(" FROM ")
            SQL.AppendLine(" ( ")
            SQL.AppendLine(" SELECT  ")
            SQL.AppendLine(" D08.JDATA_NO, ")
            SQL.AppendLine(" D08.JMEI_SEQ, ")
            SQL.AppendLine(" SUM(D08.URI_INSU) AS URI_INSU, ")
            SQL.AppendLine(" SUM(D08.URI_JUR) AS URI_JUR ")
            SQL.AppendLine(" FROM D08_JYU_SYUKKA D08 ")
            SQL.AppendLine(" WHERE  ")
            SQL.AppendLine(" D08.INOUT_YMD <= '" & PI_Joken.KIJUN_YMD & "' AND  ")
            If PI_Joken.JOGAI_URI_DATA_NO <> 0 Then
                ' When a sales number is given, its shipment rows are left out of the shipped
                ' totals.
                SQL.AppendLine(" D08.URI_DATA_NO <>" & PI_Joken.JOGAI_URI_DATA_NO & " AND   ")
            End If
            SQL.AppendLine(" D08.KAISYA_CD ='" & gstrKaiCd & "'  ")
            SQL.AppendLine(" GROUP BY  ")
            SQL.AppendLine(" D08.JDATA_NO ,D08.JMEI_SEQ ")
            SQL.AppendLine(" ) AS JS ")
            ' The WHERE conditions on JB columns drop shipment groups that have no matching D07
            ' line, so only joined lines reach the result.
            SQL.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON ")
            SQL.AppendLine(" JB.JDATA_NO = JS.JDATA_NO AND ")
            SQL.AppendLine(" JB.JMEI_SEQ = JS.JMEI_SEQ AND ")
            SQL.AppendLine(" JB.KAISYA_CD = '" & gstrKaiCd & "'  ")
            SQL.AppendLine(" WHERE ")
            If PI_Joken.Soukoinfo.SOUKO_CD.Trim <> "" Then
                SQL.AppendLine("JB.SOUKO_CD ='" & PI_Joken.Soukoinfo.SOUKO_CD & "' AND ")
            End If
            SQL.AppendLine("JB.HIN_CD ='" & PI_Joken.HIN_CD & "' AND ")
            If PI_SunpouEqual = True Then
                '寸法が指定されている場合
                SQL.AppendLine("JB.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                SQL.AppendLine("JB.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                SQL.AppendLine("JB.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                SQL.AppendLine("JB.SUNPOU_4 ='" & PI_Joken.SUNPOU_4 & "' AND ")
            Else
                If PI_Joken.SUNPOU_1 <> 0 Then
                    SQL.AppendLine("JB.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                End If
                If PI_Joken.SUNPOU_2 <> 0 Then
                    SQL.AppendLine("JB.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                End If
                If PI_Joken.SUNPOU_3 <> 0 Then
                    SQL.AppendLine("JB.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                End If
                If PI_Joken.SUNPOU_4 <> 0 Then
                    SQL.AppendLine("JB.SUNPOU_4 >='" & PI_Joken.SUNPOU_4 & "' AND ")
                End If
            End If

            ' Also closes this WHERE; the key filters above end in AND.
            SQL.AppendLine(" JB.SYUKKA_FL<>" & 1 & " ")
            SQL.AppendLine(" GROUP BY  ")
            SQL.AppendLine(" JB.KAISYA_CD,JB.SOUKO_CD,JB.HIN_CD,JB.SUNPOU_1,JB.SUNPOU_2,JB.SUNPOU_3,JB.SUNPOU_4 ")
            SQL.AppendLine("--受注残データ取得------------------------------------------------------------↑")
            SQL.AppendLine(")UNION ALL( ")
            ' Completed order lines (SYUKKA_FL = 1): shipments after the base date are summed and
            ' negated. For example, a completed line with 30 shipped after the base date adds -30
            ' to SYUKKA_INSU for its key.
            SQL.AppendLine("--受注出荷履歴データ取得（完納のみ）------------------------------------------------------------↓")
            SQL.AppendLine(" SELECT  ")
            SQL.AppendLine(" JB.KAISYA_CD, ")
            SQL.AppendLine(" JB.SOUKO_CD, ")
            SQL.AppendLine(" JB.HIN_CD, ")
            SQL.AppendLine(" JB.SUNPOU_1, ")
            SQL.AppendLine(" JB.SUNPOU_2, ")
            SQL.AppendLine(" JB.SUNPOU_3, ")
            SQL.AppendLine(" JB.SUNPOU_4, ")
            SQL.AppendLine(" 0 AS JITU_INSU,  ")
            SQL.AppendLine(" 0 AS JITU_JUR,  ")
            SQL.AppendLine(" SUM(JS.URI_INSU)*-1 AS SYUKKA_INSU, ")
            SQL.AppendLine(" SUM(JS.URI_JUR)*-1 AS SYUKKA_JUR, ")
            SQL.AppendLine("0 AS NYUUKA_INSU, ")
            SQL.AppendLine("0 AS NYUUKA_JUR, ")
            SQL.AppendLine(" 0 AS YUKO_INSU,  ")
            SQL.AppendLine(" 0 AS YUKO_JUR ")
            SQL.AppendLine(" FROM ")
            SQL.AppendLine(" ( ")
            SQL.AppendLine(" SELECT  ")
            SQL.AppendLine(" D08.JDATA_NO, ")
            SQL.AppendLine(" D08.JMEI_SEQ, ")
            SQL.AppendLine(" SUM(D08.URI_INSU) AS URI_INSU, ")
            SQL.AppendLine(" SUM(D08.URI_JUR) AS URI_JUR ")
            SQL.AppendLine(" FROM D08_JYU_SYUKKA D08 ")
            SQL.AppendLine(" WHERE ")
            If PI_Joken.JOGAI_URI_DATA_NO <> 0 Then
                SQL.AppendLine(" D08.URI_DATA_NO <>" & PI_Joken.JOGAI_URI_DATA_NO & " AND   ")
            End If
            ' D08 is filtered by company in this subquery, and the join on JB.KAISYA_CD,
            ' together with the WHERE on JB columns, also limits the rows to gstrKaiCd.
            SQL.AppendLine(" D08.INOUT_YMD > '" & PI_Joken.KIJUN_YMD & "' AND ")
            SQL.AppendLine(" D08.KAISYA_CD ='" & gstrKaiCd & "'  ")
            SQL.AppendLine(" GROUP BY  ")
            SQL.AppendLine(" D08.JDATA_NO ,D08.JMEI_SEQ ")
            SQL.AppendLine(" ) AS JS ")
            SQL.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON ")
            SQL.AppendLine(" JB.JDATA_NO = JS.JDATA_NO AND ")
            SQL.AppendLine(" JB.JMEI_SEQ = JS.JMEI_SEQ AND ")
            SQL.AppendLine(" JB.KAISYA_CD = '" & gstrKaiCd & "'  ")
            SQL.AppendLine(" WHERE ")
            If PI_Joken.Soukoinfo.SOUKO_CD.Trim <> "" Then
                SQL.AppendLine("JB.SOUKO_CD ='" & PI_Joken.Soukoinfo.SOUKO_CD & "' AND ")
            End If
            SQL.AppendLine("JB.HIN_CD ='" & PI_Joken.HIN_CD & "' AND ")
            If PI_SunpouEqual = True Then
                '寸法が指定されている場合
                SQL.AppendLine("JB.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                SQL.AppendLine("JB.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                SQL.AppendLine("JB.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                SQL.AppendLine("JB.SUNPOU_4 ='" & PI_Joken.SUNPOU_4 & "' AND ")
            Else
                If PI_Joken.SUNPOU_1 <> 0 Then
                    SQL.AppendLine("JB.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                End If
                If PI_Joken.SUNPOU_2 <> 0 Then
                    SQL.AppendLine("JB.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                End If
                If PI_Joken.SUNPOU_3 <> 0 Then
                    SQL.AppendLine("JB.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                End If
                If PI_Joken.SUNPOU_4 <> 0 Then
                    SQL.AppendLine("JB.SUNPOU_4 >='" & PI_Joken.SUNPOU_4 & "' AND ")
                End If
            End If

            ' Only lines flagged 1 are taken, the opposite of the outstanding-order branch, so no
            ' line falls in both.
            SQL.AppendLine(" JB.SYUKKA_FL=" & 1 & " ")
            SQL.AppendLine(" GROUP BY  ")
            SQL.AppendLine(" JB.KAISYA_CD,JB.SOUKO_CD,JB.HIN_CD,JB.SUNPOU_1,JB.SUNPOU_2,JB.SUNPOU_3,JB.SUNPOU_4 ")
            SQL.AppendLine("--受注出荷履歴データ取得（完納のみ）------------------------------------------------------------↑")
            '\\【在庫参照区分がYESの場合】有効在庫の取得\\
            If gunyYUKOUZAIKO_KBN = FKDef.genmYukoZaikoKbn.Yes Then
                SQL.AppendLine(")UNION ALL( ")
                ' Outstanding purchase lines: D23 receipts up to the base date, negated, for D22
                ' lines with NYUUKA_FL not 1 and KAKOU_FL not 1 whose NOUKI_YMD lies between the
                ' server time and the base date.
                SQL.AppendLine("--発注残データ取得------------------------------------------------------------↓")
                SQL.AppendLine(" SELECT  ")
                SQL.AppendLine(" HB.KAISYA_CD, ")
                SQL.AppendLine(" HB.SOUKO_CD, ")
                SQL.AppendLine(" HB.HIN_CD, ")
                SQL.AppendLine(" HB.SUNPOU_1, ")
                SQL.AppendLine(" HB.SUNPOU_2, ")
                SQL.AppendLine(" HB.SUNPOU_3, ")
                SQL.AppendLine(" HB.SUNPOU_4, ")
                SQL.AppendLine(" 0 AS JITU_INSU,  ")
                SQL.AppendLine(" 0 AS JITU_JUR,  ")
                SQL.AppendLine("0 AS SYUKKA_INSU, ")
                SQL.AppendLine("0 AS SYUKKA_JUR, ")
                SQL.AppendLine(" SUM(HS.SIR_INSU)*-1 AS NYUUKA_INSU, ")
                SQL.AppendLine(" SUM(HS.SIR_JUR)*-1 AS NYUUKA_JUR, ")
                SQL.AppendLine(" 0 AS YUKO_INSU,  ")
                SQL.AppendLine(" 0 AS YUKO_JUR ")
                SQL.AppendLine(" FROM ")
                SQL.AppendLine(" ( ")
                SQL.AppendLine(" SELECT  ")
                SQL.AppendLine(" D23.HDATA_NO, ")
                SQL.AppendLine(" D23.HMEI_SEQ, ")
                SQL.AppendLine(" SUM(D23.SIR_INSU) AS SIR_INSU, ")
                SQL.AppendLine(" SUM(D23.SIR_JUR) AS SIR_JUR ")
                SQL.AppendLine(" FROM D23_HTU_NYUUKA D23 ")
                SQL.AppendLine(" WHERE  ")
                ' Only receipts on or before the base date are summed for these lines.
                SQL.AppendLine(" D23.INOUT_YMD <= '" & PI_Joken.KIJUN_YMD & "' AND  ")
                If PI_Joken.JOGAI_SIR_DATA_NO <> 0 Then
                    SQL.AppendLine(" D23.SIR_DATA_NO <>" & PI_Joken.JOGAI_SIR_DATA_NO & " AND   ")
                End If
                SQL.AppendLine(" D23.KAISYA_CD ='" & gstrKaiCd & "'  ")
                SQL.AppendLine(" GROUP BY  ")
                SQL.AppendLine(" D23.HDATA_NO ,D23.HMEI_SEQ ")
                SQL.AppendLine(" ) AS HS ")
                SQL.AppendLine(" LEFT JOIN D22_HTU_BD AS HB ON ")
                SQL.AppendLine(" HB.HDATA_NO = HS.HDATA_NO AND ")
                SQL.AppendLine(" HB.HMEI_SEQ = HS.HMEI_SEQ AND ")
                SQL.AppendLine(" HB.KAISYA_CD = '" & gstrKaiCd & "'  ")

                SQL.AppendLine(" WHERE ")
                ' The delivery-date window is applied to the D22 line, not to the individual
                ' receipts.
                SQL.AppendLine("HB.NOUKI_YMD >= '" & strSvrTime & "' AND HB.NOUKI_YMD <='" & PI_Joken.KIJUN_YMD & "' AND ")
                SQL.AppendLine("HB.KAKOU_FL <> " & 1 & " AND ")
                If PI_Joken.Soukoinfo.SOUKO_CD.Trim <> "" Then
                    SQL.AppendLine("HB.SOUKO_CD ='" & PI_Joken.Soukoinfo.SOUKO_CD & "' AND ")
                End If
                SQL.AppendLine("HB.HIN_CD ='" & PI_Joken.HIN_CD & "' AND ")
                If PI_SunpouEqual = True Then
                    '寸法が指定されている場合
                    SQL.AppendLine("HB.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                    SQL.AppendLine("HB.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                    SQL.AppendLine("HB.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                    SQL.AppendLine("HB.SUNPOU_4 ='" & PI_Joken.SUNPOU_4 & "' AND ")
                Else
                    If PI_Joken.SUNPOU_1 <> 0 Then
                        SQL.AppendLine("HB.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                    End If
                    If PI_Joken.SUNPOU_2 <> 0 Then
                        SQL.AppendLine("HB.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                    End If
                    If PI_Joken.SUNPOU_3 <> 0 Then
                        SQL.AppendLine("HB.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                    End If
                    If PI_Joken.SUNPOU_4 <> 0 Then
                        SQL.AppendLine("HB.SUNPOU_4 >='" & PI_Joken.SUNPOU_4 & "' AND ")
                    End If
                End If

                ' Also closes this WHERE; every condition above ends in AND.
                SQL.AppendLine(" HB.NYUUKA_FL<>" & 1 & " ")
                SQL.AppendLine(" GROUP BY  ")
                SQL.AppendLine(" HB.KAISYA_CD,HB.SOUKO_CD,HB.HIN_CD,HB.SUNPOU_1,HB.SUNPOU_2,HB.SUNPOU_3,HB.SUNPOU_4 ")
                SQL.AppendLine("--発注残データ取得------------------------------------------------------------↑")
                SQL.AppendLine(")UNION ALL( ")
                ' Completed purchase lines (NYUUKA_FL = 1) inside the same delivery-date window:
                ' receipts after the base date are summed and negated into NYUUKA.
                SQL.AppendLine("--発注出荷履歴データ取得（完納のみ）------------------------------------------------------------↓")
                SQL.AppendLine(" SELECT  ")
                SQL.AppendLine(" HB.KAISYA_CD, ")
                SQL.AppendLine(" HB.SOUKO_CD, ")
                SQL.AppendLine(" HB.HIN_CD, ")
                SQL.AppendLine(" HB.SUNPOU_1, ")
                SQL.AppendLine(" HB.SUNPOU_2, ")
                SQL.AppendLine(" HB.SUNPOU_3, ")
                SQL.AppendLine(" HB.SUNPOU_4, ")
                SQL.AppendLine(" 0 AS JITU_INSU,  ")
                SQL.AppendLine(" 0 AS JITU_JUR,  ")
                SQL.AppendLine("0 AS SYUKKA_INSU, ")
                SQL.AppendLine("0 AS SYUKKA_JUR, ")
                SQL.AppendLine(" SUM(HS.SIR_INSU)*-1 AS NYUUKA_INSU, ")
                SQL.AppendLine(" SUM(HS.SIR_JUR)*-1 AS NYUUKA_JUR, ")
                SQL.AppendLine(" 0 AS YUKO_INSU,  ")
                SQL.AppendLine(" 0 AS YUKO_JUR ")
                SQL.AppendLine(" FROM ")
                SQL.AppendLine(" ( ")
                SQL.AppendLine(" SELECT  ")
                SQL.AppendLine(" D23.HDATA_NO, ")
                SQL.AppendLine(" D23.HMEI_SEQ, ")
                SQL.AppendLine(" SUM(D23.SIR_INSU) AS SIR_INSU, ")
                SQL.AppendLine(" SUM(D23.SIR_JUR) AS SIR_JUR ")
                SQL.AppendLine(" FROM D23_HTU_NYUUKA D23 ")
                SQL.AppendLine(" WHERE ")
                If PI_Joken.JOGAI_SIR_DATA_NO <> 0 Then
                    SQL.AppendLine(" D23.SIR_DATA_NO <>" & PI_Joken.JOGAI_SIR_DATA_NO & " AND   ")
                End If
                ' The strictly-after comparison is the complement of the <= used in the
                ' outstanding-purchase branch.
                SQL.AppendLine(" D23.INOUT_YMD > '" & PI_Joken.KIJUN_YMD & "' AND ")
                SQL.AppendLine(" D23.KAISYA_CD ='" & gstrKaiCd & "'  ")
                SQL.AppendLine(" GROUP BY  ")
                SQL.AppendLine(" D23.HDATA_NO ,D23.HMEI_SEQ ")
                SQL.AppendLine(" ) AS HS ")
                SQL.AppendLine(" LEFT JOIN D22_HTU_BD AS HB ON ")
                SQL.AppendLine(" HB.HDATA_NO = HS.HDATA_NO AND ")
                SQL.AppendLine(" HB.HMEI_SEQ = HS.HMEI_SEQ AND ")
                SQL.AppendLine(" HB.KAISYA_CD = '" & gstrKaiCd & "'  ")
                SQL.AppendLine(" WHERE ")
                SQL.AppendLine("HB.NOUKI_YMD >= '" & strSvrTime & "' AND HB.NOUKI_YMD <='" & PI_Joken.KIJUN_YMD & "' AND ")
                SQL.AppendLine("HB.KAKOU_FL <> " & 1 & " AND ")
                If PI_Joken.Soukoinfo.SOUKO_CD.Trim <> "" Then
                    SQL.AppendLine("HB.SOUKO_CD ='" & PI_Joken.Soukoinfo.SOUKO_CD & "' AND ")
                End If
                SQL.AppendLine("HB.HIN_CD ='" & PI_Joken.HIN_CD & "' AND ")
                If PI_SunpouEqual = True Then
                    '寸法が指定されている場合
                    SQL.AppendLine("HB.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                    SQL.AppendLine("HB.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                    SQL.AppendLine("HB.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                    SQL.AppendLine("HB.SUNPOU_4 ='" & PI_Joken.SUNPOU_4 & "' AND ")
                Else
                    If PI_Joken.SUNPOU_1 <> 0 Then
                        SQL.AppendLine("HB.SUNPOU_1 ='" & PI_Joken.SUNPOU_1 & "' AND ")
                    End If
                    If PI_Joken.SUNPOU_2 <> 0 Then
                        SQL.AppendLine("HB.SUNPOU_2 ='" & PI_Joken.SUNPOU_2 & "' AND ")
                    End If
                    If PI_Joken.SUNPOU_3 <> 0 Then
                        SQL.AppendLine("HB.SUNPOU_3 ='" & PI_Joken.SUNPOU_3 & "' AND ")
                    End If
                    If PI_Joken.SUNPOU_4 <> 0 Then
                        SQL.AppendLine("HB.SUNPOU_4 >='" & PI_Joken.SUNPOU_4 & "' AND ")
                    End If
                End If

                ' Only lines flagged 1, so no D22 line is counted in both purchase branches.
                SQL.AppendLine(" HB.NYUUKA_FL=" & 1 & " ")
                SQL.AppendLine(" GROUP BY  ")
                SQL.AppendLine(" HB.KAISYA_CD,HB.SOUKO_CD,HB.HIN_CD,HB.SUNPOU_1,HB.SUNPOU_2,HB.SUNPOU_3,HB.SUNPOU_4 ")
                SQL.AppendLine("--発注出荷履歴データ取得（完納のみ）------------------------------------------------------------↑")
            End If
            ' Closes A. The LEFT JOIN keeps keys whose warehouse has no M50 row, and ISNULL turns
            ' the missing name into '', which CalcZaiko then trims.
            SQL.AppendLine(") ) AS A ")
            SQL.AppendLine("LEFT JOIN M50_SOUKO AS M50 ON M50.SOUKO_CD = A.SOUKO_CD AND M50.KAISYA_CD ='" & gstrKaiCd & "' ")
            SQL.AppendLine("WHERE ")
            SQL.AppendLine("A.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine("GROUP BY  ")
            ' The warehouse name and business code are in the GROUP BY so they can be selected
            ' next to the sums; M50 is joined on code and company.
            SQL.AppendLine("A.KAISYA_CD,A.SOUKO_CD,M50.SOUKO_RM, M50.JIGYOU_CD,A.HIN_CD, A.SUNPOU_1, A.SUNPOU_2, A.SUNPOU_3, A.SUNPOU_4 ")
            SQL.AppendLine(") AS Z  ")
            SQL.AppendLine("WHERE   ")
            SQL.AppendLine("Z.KAISYA_CD = '" & gstrKaiCd & "' ")
            SQL.AppendLine("ORDER BY  ")
            ' Rows come back ordered by the four dimensions and then the warehouse code, which is
            ' the order CalcZaiko reads them in.
            SQL.AppendLine("Z.SUNPOU_1, Z.SUNPOU_2, Z.SUNPOU_3, Z.SUNPOU_4, Z.SOUKO_CD")

            ' The result tables are written into the local ds, which is handed to PO_ds only on
            ' Ok.
            ComErrCd = gcnnMain.ExecuteAdapter(SQL.ToString(), ds, "")

            Select Case ComErrCd
                Case Com01Def.Com01Err.Ok
                    PO_ds = ds

                ' Inv gives 15 with an empty message and leaves PO_ds as the caller passed it.
                Case Com01Def.Com01Err.Inv
                    RtnCd = 15
                    GoTo GetErr

                Case Else
                    ' Any other code returns -255 with this fixed message.
                    PO_ErrMsg = "在庫データの読み込みに失敗しました"
                    GoTo GetErr
            End Select

            ' Reached only from the Ok case, because the other cases jump past it.
            RtnCd = 0

GetErr:
        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is this method, so the message ends with the
            ' module's type and this method's name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message _
                        & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString _
                        & vbCrLf & sf.GetMethod().Name

        Finally
            ' Errors from Dispose are swallowed so the Finally block cannot replace the return
            ' code with an exception.
            Try
                If Not (ds Is Nothing) Then
                    ds.Dispose()
                    ds = Nothing
                End If

            Catch ex As Exception

            End Try

        End Try

        Return RtnCd

    End Function
    ''' <summary>
    ''' 型M53_SoukoHin 最低在庫：最高在庫設定マスタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure typM53SoukoHin
        ''' <summary>
        ''' Key fields that the caller sets before GetSaiteiSaidaiZaiko; the function fills the four
        ''' SAITEI/SAIDAI fields.
        ''' </summary>
        Public SOUKO_CD As String       '倉庫CD
        Public HIN_CD As String         '品CD
        Public SUNPOU_1 As Decimal      '寸法１
        Public SUNPOU_2 As Decimal      '寸法２
        Public SUNPOU_3 As Decimal      '寸法３
        Public SUNPOU_4 As Decimal      '寸法４
        ''' <summary>
        ''' Filled from SAITEI_ZAI_SUR, SAITEI_ZAI_JUR, SAIDAI_ZAI_SUR and SAIDAI_ZAI_JUR.
        ''' </summary>
        Public SAITEI_INSU As Decimal   '最低在庫数量
        Public SAITEI_JUR As Decimal    '最低在庫重量
        Public SAIDAI_INSU As Decimal   '最高在庫数量
        Public SAIDAI_JUR As Decimal    '最高在庫重量

        ''' <summary>
        ''' 初期化
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Initialize()
            ''各項目の内容を初期化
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

    ''' <summary>
    ''' 最低在庫数と最高在庫数を取得
    ''' </summary>
    ''' <param name="PO_M53_INFO">型 M53_SoukoHin 最低在庫：最高在庫設定マスタ</param>
    ''' <param name="PO_ErrMsg">エラー時メッセージ</param>
    ''' <returns>0:OK  15:Inv  -255:NG</returns>
    ''' <remarks></remarks>
    Public Function GetSaiteiSaidaiZaiko(ByRef PO_M53_INFO As typM53SoukoHin, _
                                         ByRef PO_ErrMsg As String) As Integer

        Dim SQL As New StringBuilder
        Dim ComErrCd As Com01Def.Com01Err
        ' Stays -255 on an exception or on any result code other than Ok and Inv.
        Dim RtnCd As Integer = -255
        Dim ds As New DataSet

        Try
            PO_ErrMsg = ""

            'SQL文作成
            SQL.Length = 0
            SQL.AppendLine("SELECT 　")
            SQL.AppendLine("SAITEI_ZAI_SUR,　")
            SQL.AppendLine("SAITEI_ZAI_JUR,　")
            SQL.AppendLine("SAIDAI_ZAI_SUR,　")
            SQL.AppendLine("SAIDAI_ZAI_JUR　")
            SQL.AppendLine("FROM M53_SOUKO_HIN　")
            SQL.AppendLine("WHERE 　")
            ' Replace returns new strings for the SQL text, so the caller's key fields are left
            ' unchanged.
            SQL.AppendLine("SOUKO_CD = '" & Replace(PO_M53_INFO.SOUKO_CD, "'", "''") & "' AND 　")
            SQL.AppendLine("HIN_CD = '" & Replace(PO_M53_INFO.HIN_CD, "'", "''") & "' AND 　")

            ' All four dimensions are matched exactly and as numbers, zeros included, unlike the
            ' quoted and optional dimension filters in GetZaikoData.
            SQL.AppendLine("SUNPOU_1 = " & PO_M53_INFO.SUNPOU_1 & " AND　")
            SQL.AppendLine("SUNPOU_2 = " & PO_M53_INFO.SUNPOU_2 & " AND　")
            SQL.AppendLine("SUNPOU_3 =" & PO_M53_INFO.SUNPOU_3 & " AND　")
            SQL.AppendLine("SUNPOU_4 =" & PO_M53_INFO.SUNPOU_4 & " AND　")

            SQL.AppendLine("KAISYA_CD = '" & gstrKaiCd & "'　")

            ComErrCd = gcnnMain.ExecuteAdapter(SQL.ToString(), ds, "")

            ' If Ok comes with zero rows, Rows(0) throws, and the Catch returns -255 with the
            ' exception text.
            Select Case ComErrCd
                Case Com01Def.Com01Err.Ok
                    ' Only the first row is read; with an exact key, at most one row is expected.
                    Dim drow As DataRow = ds.Tables(0).Rows(0)
                    PO_M53_INFO.SAITEI_INSU = CType(drow("SAITEI_ZAI_SUR"), Decimal)
                    PO_M53_INFO.SAITEI_JUR = CType(drow("SAITEI_ZAI_JUR"), Decimal)
                    PO_M53_INFO.SAIDAI_INSU = CType(drow("SAIDAI_ZAI_SUR"), Decimal)
                    PO_M53_INFO.SAIDAI_JUR = CType(drow("SAIDAI_ZAI_JUR"), Decimal)

                    GoTo GetOk

                ' Inv returns 15 and leaves the four output fields as they were passed in.
                Case Com01Def.Com01Err.Inv

                    RtnCd = 15

            End Select

            ' Reached by Inv and by any other result code, so those paths skip RtnCd = 0. Any code
            ' other than Ok or Inv returns -255 with an empty message.
            GoTo GetEnd

GetOk:
            ' Reached only through GoTo GetOk after the four output fields have been filled.
            RtnCd = 0

GetEnd:
        Catch ex As Exception
            ' The error message is built from the exception text, this module's type and the
            ' method name from frame 0.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message _
                        & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString _
                        & vbCrLf & sf.GetMethod().Name

        Finally
            ' Dispose errors are swallowed so the Finally block cannot override the return code.
            Try
                If Not (ds Is Nothing) Then
                    ds.Dispose()
                    ds = Nothing
                End If

            Catch ex As Exception

            End Try

        End Try

        Return RtnCd

    End Function


End Module
