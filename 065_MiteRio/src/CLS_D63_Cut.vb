Option Strict On
Option Explicit On

Imports System.Text

''' <summary>
''' 切断 のアクセス処理を集めたクラス
''' </summary>
''' <remarks>
'''履歴
'''   2021/10/7       新規作成
'''　　2021/11/1 　　GetOneDenpyo、GetDenpyoLstメソッド追加・stru_D63に項目追加
'''   2021/11/22      RirekiJ を D63に変更（KAイパンに適合）
'''   2021/11/24      IsDataExists、LockHeader 定義削除
''' </remarks>
Public Class CLS_D63_Cut
    ''' <summary>
    ''' Read, list, insert, update and delete of cutting slips. The write methods return 0 on
    ''' success and -255 on failure with PO_ErrMsg set, -100 for a counter mismatch and -150 for a
    ''' deleted record. The reads return 15 when there is no data.
    ''' </summary>
    Private Const C_CLASS_NAME As String = "CLS_D63_Cut"

    '共通クラス(初期化時に受け取る）
    Private m_Com01 As Com01

#Region "内部変数"

    '読込共通条件
    Public m_Joken As gtypSearch

    Private m_CutList As New List(Of gtypCut)

#End Region

#Region "検索・共通関数"
    ''************************************************************************************
    ''' <summary>
    ''' 新インスタンス初期化
    ''' </summary>
    ''' <param name="PI_Com01"></param>
    ''' <remarks>
    '''履歴
    '''   2021/11/23      新規作成
    ''' </remarks>
    Public Sub New(ByRef PI_Com01 As Com01)
        ' The shared connection object is required; every database call goes through it.
        If PI_Com01 Is Nothing Then
            ' Throwing here, unlike the other methods, which return codes, means no instance can
            ' exist without a connection object. The methods below therefore never test m_Com01
            ' for Nothing before calling through it.
            Throw New Exception("CLS_D63_Cut初期化エラー  PI_Com01がNothingです")
        End If
        ' Only the reference is kept, so BeginTrans, Commit, RollBack and every query issued here
        ' act on the same Com01 object the caller holds and may also use elsewhere.
        m_Com01 = PI_Com01

        '条件クリア
        m_Joken.Initialize()
    End Sub

    ''************************************************************************************
    ''' <summary>
    ''' 単票で読込
    ''' </summary>
    ''' <param name="PI_DataNo"></param>
    ''' <param name="PI_JDataNo"></param>
    ''' <param name="PI_JMeiSeq"></param>
    ''' <param name="PO_List"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>
    '''履歴
    '''   2021/11/1         新規作成
    ''' </remarks>
    Public Function GetOneDenpyo(ByVal PI_DataNo As Integer,
                                 ByVal PI_JDataNo As Integer,
                                 ByVal PI_JMeiSeq As Integer,
                               ByRef PO_List As List(Of gtypCut),
                               ByRef PO_ErrMsg As String,
                               Optional ByRef PO_ListKanseiDelInfo As List(Of gtypKanseiDelInfo) = Nothing) As Integer
        Const C_FUNCTION_NAME As String = "GetOneDenpyo"
        ' Setting the function name sets the value any Exit Function returns. Every early exit
        ' below, including the one in Catch, therefore yields -255 unless a Return gives another
        ' value, and only the last line turns it into 0.
        GetOneDenpyo = -255

        Dim retc As Com01Def.Com01Err
        Dim sql As String
        Dim ds As DataSet = Nothing
        ' rec is reused for every row. SetToStruct calls Initialize on it before filling, so no
        ' field can carry over from the previous row.
        Dim rec As gtypCut = New gtypCut
        ' KanseiDelInfo is likewise reused and is reset with Initialize before each D13 row is
        ' recorded.
        Dim KanseiDelInfo As gtypKanseiDelInfo = New gtypKanseiDelInfo

        Try
            ' Clearing the message first means a message is left only on the -255 paths. On
            ' success or on the no-data result of 15, the caller sees an empty string.
            PO_ErrMsg = ""

            ' m_Joken is shared. This call resets and overwrites it, so a later GetDenpyoLst sees
            ' these single-slip conditions unless the caller resets them.
            With Me.m_Joken
                ' Initialize clears every bound first. Conditions left by an earlier GetDenpyoLst
                ' call, such as a DenNo range or a custom OrderBy, therefore cannot narrow this
                ' read.
                .Initialize()
                ' Setting the from and to bounds to one value turns MakeSqlRead's two range tests
                ' into an exact match. With PI_DataNo 0 both tests are skipped, and the read
                ' returns every slip that matches the order number.
                .DataNo_Fr = PI_DataNo
                .DataNo_To = PI_DataNo
                ' PI_JDataNo works the same way: 0 drops the order-number filter, and any other
                ' value matches that order alone.
                .JDataNo_Fr = PI_JDataNo
                .JDataNo_To = PI_JDataNo
                ' MakeSqlRead tests JMeiSeq only when it is not 0, so PI_JMeiSeq 0 reads every
                ' line of the slip whatever order line it belongs to.
                .JMeiSeq = PI_JMeiSeq
                ' Sorting by order line first groups the rows of each order line together. Element
                ' 0 of the result is then a row with the lowest JDATA_NO and JMEI_SEQ among those
                ' read.
                .OrderBy = "D63.JDATA_NO ASC , D63.JMEI_SEQ ASC, D63.DATA_NO, D63.MEI_SEQ "
            End With

            'SELECT文の編集
            sql = MakeSqlRead()

            ' A new DataSet receives the result. ExecuteAdapter fills its first table, which is
            ' read below as Tables(0).
            ds = New DataSet

            ' Inv is the no-data result (see Lock_D63_CUT). It is returned as 15 with no message,
            ' and Finally still disposes the DataSet.
            retc = Me.m_Com01.ExecuteAdapter(sql, ds, "")
            Select Case retc
                Case Com01Def.Com01Err.Ok
                    'OK
                Case Com01Def.Com01Err.Inv
                    Return 15
                Case Else
                    ' Any other result leaves the return value at -255. PO_List is untouched at
                    ' this point because no row has been added yet.
                    PO_ErrMsg = "切断データの読み込みに失敗しました。"
                    Exit Function
            End Select

            ' Only the first table is used, since the query produces a single result set.
            Dim DTCut As DataTable = ds.Tables(0)

            ' データの設定 
            Dim RowCnt As Integer = 0
            Dim Max_JMEI_SEQ As Integer = 0
            Dim Max_MEI_SEQ As Integer = 0
            Dim Max_CNTER As Integer = 0
            ' Rows are appended to whatever PO_List already holds, because the list is not cleared
            ' here. A Nothing list makes Add throw, and the Catch reports that as -255.
            For i As Integer = 0 To DTCut.Rows.Count - 1
                ' SetToStruct is called without PI_Den, so the full column set built by
                ' MakeSqlRead is copied, including the lot counts and the R32 fields.
                SetToStruct(DTCut.Rows(i), rec)

                ' Add stores a copy of the Structure, so reusing rec for the next row does not
                ' alter rows already added.
                PO_List.Add(rec)

                ' The maxima are read straight from the DataRow rather than from rec. Example:
                ' rows with CNTER 3, 5 and 4 leave Max_CNTER 5, and MAX(CNTER) in Lock_D63_CUT
                ' must still equal 5 when the slip is saved.
                If CType(ds.Tables(0).Rows(i).Item("JMEI_SEQ"), Integer) > Max_JMEI_SEQ Then
                    Max_JMEI_SEQ = CType(ds.Tables(0).Rows(i).Item("JMEI_SEQ"), Integer)
                End If
                ' Max_MEI_SEQ and Max_JMEI_SEQ are the highest line numbers over every row this
                ' read returned.
                If CType(ds.Tables(0).Rows(i).Item("MEI_SEQ"), Integer) > Max_MEI_SEQ Then
                    Max_MEI_SEQ = CType(ds.Tables(0).Rows(i).Item("MEI_SEQ"), Integer)
                End If
                If CType(ds.Tables(0).Rows(i).Item("CNTER"), Integer) > Max_CNTER Then
                    Max_CNTER = CType(ds.Tables(0).Rows(i).Item("CNTER"), Integer)
                End If

                '完成アイテム取得時も、完成アイテムの削除情報として保存しておく。
                If PO_ListKanseiDelInfo Is Nothing = False Then
                    ' A row is recorded only when the caller passed a list and the row's trimmed
                    ' DENKU_CD is D13. All other division codes are ignored here.
                    If CType(ds.Tables(0).Rows(i).Item("DENKU_CD"), String).Trim() = "D13" Then

                        KanseiDelInfo.Initialize()
                        ' DATA_NO and MEI_SEQ identify the recorded D13 row. UpdateOneDenpyo later
                        ' removes each entry whose MEI_SEQ matches a D13 row it processes.
                        KanseiDelInfo.DATA_NO = CType(ds.Tables(0).Rows(i).Item("DATA_NO"), Integer)
                        KanseiDelInfo.MEI_SEQ = CType(ds.Tables(0).Rows(i).Item("MEI_SEQ"), Integer)
                        PO_ListKanseiDelInfo.Add(KanseiDelInfo)
                    End If
                End If
            Next

            ' The maxima over all rows read are stored only on element 0. Update and delete lock
            ' with PI_List(0).Max_CNTER, so element 0 must be the first row of this slip. For that
            ' reason the caller should pass an empty list.
            rec = PO_List(0)
            rec.Max_JMEI_SEQ = Max_JMEI_SEQ
            rec.Max_MEI_SEQ = Max_MEI_SEQ
            rec.Max_CNTER = Max_CNTER
            PO_List(0) = rec

            ' Dropping the local reference does not dispose the table. The DataSet that owns it is
            ' disposed in Finally.
            DTCut = Nothing

        Catch ex As Exception
            ' Frame 0 of a trace taken here is this method, so the message carries the class and
            ' method name.
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            ' The message is the exception text, a blank line, the declaring type and the method
            ' name, each on its own line.
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf +
            sf.GetMethod.ReflectedType.ToString() + vbCrLf +
            sf.GetMethod.Name
            ' Leaving from inside Catch still runs Finally, so the DataSet is disposed on the
            ' error path as well.
            Exit Function
        Finally
            'データセットを破棄
            Try
                ' This disposal runs on every path, including the Return 15 above. Any exception
                ' it raises is swallowed, so it cannot replace the result already chosen.
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
                '例外が発生しても、何もしない
            End Try
        End Try

        ' Reached only when the read and the copy both succeeded. A no-data read returned 15
        ' earlier and never gets here.
        GetOneDenpyo = 0
    End Function

    ''************************************************************************************
    ''' <summary>
    ''' 伝票Lst読み込み
    ''' </summary>
    ''' <param name="PO_DataList"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>
    '''履歴
    '''　　 2021/11/1 　   新規作成
    ''' </remarks>
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypCut), ByRef PO_ErrMsg As String) As Integer
        Const C_FUNCTION_NAME As String = "GetDenpyoLst"

        ' -255 is the result of every early exit, as in GetOneDenpyo.
        GetDenpyoLst = -255

        Dim retc As Com01Def.Com01Err
        Dim sql As String
        Dim ds As DataSet = Nothing
        ' rec is reused for every row, and SetToStruct resets it before each fill.
        Dim rec As gtypCut = New gtypCut

        Try
            PO_ErrMsg = ""

            ' Unlike GetOneDenpyo, this method clears the list first, and it rejects Nothing.
            If PO_DataList Is Nothing Then
                ' The check comes before any query, so a Nothing list costs no database call.
                PO_ErrMsg = "切断データを設定するリストがNothingです"
                Exit Function
            End If

            ' Clearing here means a result of 15 leaves the caller with an empty list.
            ' GetOneDenpyo, by contrast, leaves the caller's prior contents in place.
            PO_DataList.Clear()

            'SELECT文の編集
            sql = MakeSqlReadDen()

            ds = New DataSet

            retc = Me.m_Com01.ExecuteAdapter(sql, ds, "")
            Select Case retc
                Case Com01Def.Com01Err.Ok
                    'OK
                Case Com01Def.Com01Err.Inv
                    Return 15
                Case Else
                    PO_ErrMsg = "切断データの読み込みに失敗しました。"
                    Exit Function
            End Select

            ' Each row is one slip-level line produced by the DISTINCT query.
            Dim DT As DataTable = ds.Tables(0)

            ' データの設定 
            For i As Integer = 0 To DT.Rows.Count - 1
                ' PI_Den True copies only the header columns. The detail fields of each entry keep
                ' their Initialize values, such as CNTER -1, Max_CNTER 0 and KousinSiji Skip.
                SetToStruct(DT.Rows(i), rec, True)
                PO_DataList.Add(rec)
            Next

            DT = Nothing

        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf +
            sf.GetMethod.ReflectedType.ToString() + vbCrLf +
            sf.GetMethod.Name
            Exit Function
        Finally
            'データセットを破棄
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
                '例外が発生しても、何もしない
            End Try
        End Try

        GetDenpyoLst = 0
    End Function

    ''************************************************************************************
    ''' <summary>
    ''' SQL文字列リテラル用に単一引用符をエスケープ
    ''' </summary>
    ''' <param name="PI_Value"></param>
    ''' <returns></returns>
    Private Function SqlEsc(ByVal PI_Value As String) As String
        ' Doubling single quotes keeps a value inside its SQL string literal. Numeric values are
        ' built with CStr and are not passed through here.
        Return Replace(PI_Value, "'", "''")
    End Function

    ''************************************************************************************
    ''' <summary>
    ''' SELECT文作成
    ''' </summary>
    ''' <remarks>
    '''履歴
    '''   2021/10/7       新規作成
    '''   2021/11/1       コード値をそのまま表示するよう変更
    '''   2021/11/22      RirekiJ を D63に変更（KAイパンに適合）
    ''' </remarks>
    Private Function MakeSqlRead() As String
        ' The builder starts with room for 1000 characters and grows as the joins and conditions
        ' are appended.
        Dim sbSQL As StringBuilder = New StringBuilder(1000)

        With sbSQL
            .Length = 0

            .AppendLine(" ")
            ' SetToStruct reads columns by name, so their order here does not matter. Each alias,
            ' however, must match the name SetToStruct asks for, or the lookup throws.
            .AppendLine(" SELECT ")
            .AppendLine(" D63.KAISYA_CD, ")
            .AppendLine(" D63.DATA_NO, ")
            .AppendLine(" D63.SETL_YMD, ")
            .AppendLine(" D63.MON_SIMYMD, ")
            .AppendLine(" D63.DEN_NO, ")
            .AppendLine(" D63.TAN_CD, ")
            .AppendLine(" D63.JDATA_NO, ")
            .AppendLine(" D63.JYU_NO, ")
            .AppendLine(" D63.JMEI_SEQ, ")
            .AppendLine(" D63.DEN_YMD, ")
            .AppendLine(" D63.LINE_NO, ")
            .AppendLine(" D63.MEI_SEQ, ")
            .AppendLine(" D63.DENKU_CD, ")
            .AppendLine(" D63.HIN_CD, ")
            .AppendLine(" D63.HIN_NM1, ")
            .AppendLine(" D63.HIN_NM2, ")
            .AppendLine(" D63.SUNPOU_1, ")
            .AppendLine(" D63.SUNPOU_2, ")
            .AppendLine(" D63.SUNPOU_3, ")
            .AppendLine(" D63.SUNPOU_4, ")
            .AppendLine(" D63.TANI_JUR, ")
            .AppendLine(" D63.SOUKO_CD, ")
            .AppendLine(" D63.LOT_RENBAN, ")
            .AppendLine(" D63.LOT_NO, ")
            .AppendLine(" D63.INSU, ")
            .AppendLine(" D63.JUR, ")
            .AppendLine(" D63.G_TANKA_KBN, ")
            .AppendLine(" D63.GENTANKA, ")
            .AppendLine(" D63.GENKA, ")
            .AppendLine(" D63.BIKOU, ")
            .AppendLine(" D63.TRK_YMD, ")
            .AppendLine(" D63.MNT_YMD, ")
            .AppendLine(" D63.CHG_YMD, ")
            .AppendLine(" D63.INPMAN, ")
            ' CNTER is the per-row counter. GetOneDenpyo takes its maximum across the rows read
            ' for the lock check.
            .AppendLine(" D63.CNTER, ")

            '参照項目
            .AppendLine(" ISNULL(M50.SOUKO_RM,'') AS SOUKO_RM, ")
            .AppendLine(" ISNULL(M29.TAN_RM,'') AS TAN_RM, ")
            .AppendLine(" ISNULL(C06.DENKU_RM, '') AS DENKU_RM, ")
            ' A missing order header gives -1, the same value the lock functions treat as "skip
            ' the counter check".
            .AppendLine(" ISNULL(D06.CNTER,-1) AS CNTER_Jyu, ")
            '品種
            .AppendLine(" ISNULL(M52.JIGYOU_CD,'') AS Hin_JIGYOU_CD, ")
            ' CStr(0) renders as 0, so the text becomes ISNULL(M52.JUR_HSU_FL,0). SetToStruct
            ' casts these numeric flags back to their enums.
            .AppendLine(" ISNULL(M52.JUR_HSU_FL," & CStr(0) & ") AS Hin_JUR_HSU_FL, ")
            ' A missing item row defaults LOT_FL to 1, while the other flags default to 0.
            .AppendLine(" ISNULL(M52.LOT_FL," & CStr(1) & ") AS Hin_LOT_FL, ")
            .AppendLine(" ISNULL(M52.ZAIKO_YOUHI," & CStr(0) & ") AS Hin_ZAIKO_YOUHI, ")
            .AppendLine(" ISNULL(M52.KNG_HSU_FL," & CStr(0) & ") AS Hin_KNG_HSU_FL, ")
            .AppendLine(" ISNULL(M52.GENKA_HOU," & CStr(0) & ") AS Hin_GENKA_HOU, ")
            .AppendLine(" ISNULL(M52.SUR_HGEN_TNK_NUKI,0) AS Hin_SUR_HGEN_TNK_NUKI, ")
            .AppendLine(" ISNULL(M52.JUR_HGEN_TNK_NUKI,0) AS Hin_JUR_HGEN_TNK_NUKI, ")
            .AppendLine(" ISNULL(M52.SUR_ZAI_TNK,0) AS Hin_SUR_ZAI_TNK, ")
            .AppendLine(" ISNULL(M52.JUR_ZAI_TNK,0) AS Hin_JUR_ZAI_TNK, ")
            ' The item's G_TANKA_KBN defaults to an empty string. The row's own G_TANKA_KBN is
            ' read separately from D63.
            .AppendLine(" ISNULL(M52.G_TANKA_KBN,'') AS Hin_G_TANKA_KBN, ")
            .AppendLine(" ISNULL(M52.TANI_JUR,0) AS Hin_TANI_JUR, ")
            .AppendLine(" ISNULL(M52.SUNPOU_1,0) AS Hin_SUNPOU_1, ")
            .AppendLine(" ISNULL(M52.SUNPOU_2,0) AS Hin_SUNPOU_2, ")
            .AppendLine(" ISNULL(M52.SUNPOU_3,0) AS Hin_SUNPOU_3, ")
            .AppendLine(" ISNULL(M52.SUNPOU_4,0) AS Hin_SUNPOU_4, ")

            '工種
            .AppendLine(" ISNULL(M11.HIJYU,0) AS kou_HIJYU, ")
            '表面
            .AppendLine(" ISNULL(M67.METUKE,0) AS Hyo_METUKE, ")
            '形状
            .AppendLine(" ISNULL(M12.JUR_KEI_FL," & CStr(0) & ") AS Kei_JUR_KEI_FL, ")

            '現在のLOT数を取得。
            .AppendLine(" ISNULL(D63_G.LotCutCnt,0) AS LotCutCnt, ")
            ' These four counts each join a cut line to another table through its LOT_RENBAN. They
            ' are grouped per cut line, while LotCutCnt is grouped per lot serial.
            .AppendLine(" ISNULL(D42_G.LotNskCnt,0) AS LotNskCnt, ")
            .AppendLine(" ISNULL(D12_G.LotUriCnt,0) AS LotUriCnt, ")
            .AppendLine(" ISNULL(D62_G.LotPrdCnt,0) AS LotPrdCnt, ")
            .AppendLine(" ISNULL(D67_G.LotMacCnt,0) AS LotMacCnt, ")
            '有効在庫(確定有りModeの場合、受注由来の引当数は取り直すので、データは使用しない。)
            .AppendLine(" ISNULL(R32.YUKO_DATA_NO,0) AS YUKO_DATA_NO, ")
            .AppendLine(" ISNULL(R32.YUKO_FL,0) AS R32_YUKO_FL, ")
            .AppendLine(" ISNULL(R32.SETUDAN_FL,0) AS R32_SETUDAN_FL, ")
            ' JYU_SUR is exposed as R32_HIKIATE_SUR, which SetToStruct negates when it reads the
            ' row.
            .AppendLine(" ISNULL(R32.JYU_SUR,0) AS R32_HIKIATE_SUR, ")
            .AppendLine(" ISNULL(R32.JYU_JUR,0) AS R32_HIKIATE_JUR, ")
            .AppendLine(" ISNULL(R32.SUR,0) AS R32_HIKIATE_ZAN_SUR, ")
            .AppendLine(" ISNULL(R32.JUR,0) AS R32_HIKIATE_ZAN_JUR, ")
            .AppendLine(" ISNULL(R32.DENKU_CD,0) AS JYU_DENKU_CD, ")
            ' The last select item has no trailing comma because FROM follows directly.
            .AppendLine(" ISNULL(R32_Kansei.YUKO_FL,0) AS R32_Kansei_YUKO_FL ")


            .AppendLine(" FROM D63_CUT AS D63 ")
            ' The derived table D63_G counts, for each lot serial, how many cut rows of the
            ' company carry it.
            .AppendLine(" LEFT JOIN( ")
            .AppendLine(" SELECT ")
            ' COUNT of MEI_SEQ counts rows, and grouping is by LOT_RENBAN alone. A lot used on
            ' several slips is therefore counted across all of them.
            .AppendLine(" CUT.LOT_RENBAN , COUNT(CUT.MEI_SEQ) AS LotCutCnt ")
            .AppendLine(" FROM ")
            .AppendLine(" D63_CUT AS CUT ")
            .AppendLine(" WHERE ")
            '変更しようとしている伝票(DataNo_Fr)については、ここでのカウントはしないでおく。
            If Me.m_Joken.DataNo_Fr <> 0 Then
                ' The opening parenthesis here is closed by the condition appended just below, and
                ' both are guarded by the same DataNo_Fr <> 0 test, so they must stay paired.
                ' Together they exclude the slip being edited from LotCutCnt, so its own rows do
                ' not count as other uses of the lot. With DataNo_Fr = 0, every cut row that has a
                ' lot is counted.
                .AppendLine("   NOT (CUT.DATA_NO >= " & CStr(Me.m_Joken.DataNo_Fr) & "  AND ")
            End If
            If Me.m_Joken.DataNo_Fr <> 0 Then
                .AppendLine("   CUT.DATA_NO <= " & CStr(Me.m_Joken.DataNo_Fr) & ")  AND ")
            End If

            ' Lot serial 0 means no lot, so such rows are never counted.
            .AppendLine("   CUT.LOT_RENBAN <> 0 AND ")
            .AppendLine("   CUT.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            .AppendLine(" GROUP BY ")
            .AppendLine("   CUT.LOT_RENBAN)")
            ' The join also requires the outer row to be D14. For any other division the LEFT JOIN
            ' finds nothing, and LotCutCnt becomes 0 through ISNULL.
            .AppendLine(" AS D63_G ON ")
            .AppendLine("   D63_G.LOT_RENBAN = D63.LOT_RENBAN AND ")
            .AppendLine("   D63.DENKU_CD IN ('D14') ")
            .AppendLine(" LEFT JOIN( ")
            .AppendLine(" SELECT ")
            .AppendLine(" CUT.KAISYA_CD, CUT.DATA_NO, CUT.MEI_SEQ, ")
            ' This counts D42 rows that share the cut line's lot serial. Example: a cut line on
            ' lot 12 with three D42 rows on lot 12 gets LotNskCnt 3.
            .AppendLine(" COUNT(D42.MEI_SEQ) AS LotNskCnt ")
            .AppendLine(" FROM ")
            .AppendLine(" D63_CUT AS CUT ")
            ' The INNER JOIN drops cut lines with no matching D42 row. Such lines are absent from
            ' D42_G, and their LotNskCnt comes out as 0 through ISNULL.
            .AppendLine(" INNER JOIN D42_NYUSYU_BD AS D42 ON ")
            .AppendLine("   D42.LOT_RENBAN <> 0 AND")
            .AppendLine("   D42.LOT_RENBAN = CUT.LOT_RENBAN AND ")
            .AppendLine("   D42.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            .AppendLine(" WHERE ")
            ' With DataNo_Fr set, these subqueries count only rows of that slip. Each count is
            ' grouped per (DATA_NO, MEI_SEQ).
            If Me.m_Joken.DataNo_Fr <> 0 Then
                .AppendLine(" CUT.DATA_NO >= " & CStr(Me.m_Joken.DataNo_Fr) & "  AND ")
            End If
            If Me.m_Joken.DataNo_Fr <> 0 Then
                .AppendLine(" CUT.DATA_NO <= " & CStr(Me.m_Joken.DataNo_Fr) & "  AND ")
            End If
            .AppendLine(" CUT.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            .AppendLine(" GROUP BY ")
            .AppendLine(" CUT.KAISYA_CD, CUT.DATA_NO, CUT.MEI_SEQ ")
            .AppendLine(" ) AS D42_G ON ")
            .AppendLine("   D63.DENKU_CD IN ('D14')AND ")
            .AppendLine("   D42_G.DATA_NO = D63.DATA_NO AND ")
            .AppendLine("   D42_G.MEI_SEQ = D63.MEI_SEQ ")
            ' D12_G applies the same pattern to D12_URI_BD, giving LotUriCnt per cut line.
            .AppendLine(" LEFT JOIN( ")
            .AppendLine(" SELECT ")
            .AppendLine(" CUT.KAISYA_CD, CUT.DATA_NO, CUT.MEI_SEQ, ")
            .AppendLine(" COUNT(D12.MEI_SEQ) AS LotUriCnt ")
            .AppendLine(" FROM ")
            .AppendLine(" D63_CUT AS CUT ")
            .AppendLine(" INNER JOIN D12_URI_BD AS D12 ON ")
            .AppendLine("   D12.LOT_RENBAN <> 0 AND")
            .AppendLine("   D12.LOT_RENBAN = CUT.LOT_RENBAN AND ")
            .AppendLine("   D12.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            .AppendLine(" WHERE ")
            If Me.m_Joken.DataNo_Fr <> 0 Then
                .AppendLine(" CUT.DATA_NO >= " & CStr(Me.m_Joken.DataNo_Fr) & "  AND ")
            End If
            If Me.m_Joken.DataNo_Fr <> 0 Then
                .AppendLine(" CUT.DATA_NO <= " & CStr(Me.m_Joken.DataNo_Fr) & "  AND ")
            End If
            .AppendLine(" CUT.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            .AppendLine(" GROUP BY ")
            .AppendLine(" CUT.KAISYA_CD, CUT.DATA_NO, CUT.MEI_SEQ ")
            .AppendLine(" ) AS D12_G ON ")
            .AppendLine("   D63.DENKU_CD IN ('D14')AND ")
            .AppendLine("   D12_G.DATA_NO = D63.DATA_NO AND ")
            .AppendLine("   D12_G.MEI_SEQ = D63.MEI_SEQ ")
            '作業工程製造はLotampにカウント
            .AppendLine(" LEFT JOIN ")
            .AppendLine("  (")
            .AppendLine("SELECT ")
            .AppendLine(" CUT.KAISYA_CD, CUT.DATA_NO, CUT.MEI_SEQ, ")
            .AppendLine(" COUNT(D62.MEI_SEQ) AS LotPrdCnt ")
            .AppendLine("FROM ")
            .AppendLine(" D63_CUT AS CUT ")
            .AppendLine(" INNER JOIN D62_PRD_BD AS D62 ON ")
            .AppendLine("   D62.LOT_RENBAN = CUT.LOT_RENBAN AND ")
            .AppendLine("   D62.LOT_RENBAN <> 0 AND ")
            .AppendLine("   D62.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            .AppendLine("WHERE ")
            If Me.m_Joken.DataNo_Fr <> 0 Then
                .AppendLine(" CUT.DATA_NO >= " & CStr(Me.m_Joken.DataNo_Fr) & "  AND ")
            End If
            If Me.m_Joken.DataNo_Fr <> 0 Then
                .AppendLine(" CUT.DATA_NO <= " & CStr(Me.m_Joken.DataNo_Fr) & "  AND ")
            End If
            .AppendLine(" CUT.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            .AppendLine("GROUP BY ")
            .AppendLine(" CUT.KAISYA_CD, CUT.DATA_NO, CUT.MEI_SEQ ")
            .AppendLine("  ) AS D62_G ON ")
            .AppendLine("   D63.DENKU_CD IN ('D14')AND ")
            .AppendLine("   D62_G.DATA_NO = D63.DATA_NO AND ")
            .AppendLine("   D62_G.MEI_SEQ = D63.MEI_SEQ  ")

            '賃加工製造はLot ampにカウント
            .AppendLine(" LEFT JOIN ")
            .AppendLine("  (")
            .AppendLine("SELECT ")
            .AppendLine(" CUT.KAISYA_CD, CUT.DATA_NO, CUT.MEI_SEQ, ")
            .AppendLine(" COUNT(D67.MEI_SEQ) AS LotMacCnt ")
            .AppendLine("FROM ")
            .AppendLine(" D63_CUT AS CUT ")
            .AppendLine(" INNER JOIN D67_KAKOU_BD AS D67 ON ")
            .AppendLine("   D67.LOT_RENBAN = CUT.LOT_RENBAN AND ")
            .AppendLine("   D67.LOT_RENBAN <> 0 AND ")
            .AppendLine("   D67.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            .AppendLine("WHERE ")
            If Me.m_Joken.DataNo_Fr <> 0 Then
                .AppendLine(" CUT.DATA_NO >= " & CStr(Me.m_Joken.DataNo_Fr) & "  AND ")
            End If
            If Me.m_Joken.DataNo_Fr <> 0 Then
                .AppendLine(" CUT.DATA_NO <= " & CStr(Me.m_Joken.DataNo_Fr) & "  AND ")
            End If
            .AppendLine(" CUT.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            .AppendLine("GROUP BY ")
            .AppendLine(" CUT.KAISYA_CD, CUT.DATA_NO, CUT.MEI_SEQ ")
            .AppendLine("  ) AS D67_G ON ")
            .AppendLine("   D63.DENKU_CD IN ('D14')AND ")
            .AppendLine("   D67_G.DATA_NO = D63.DATA_NO AND ")
            .AppendLine("   D67_G.MEI_SEQ = D63.MEI_SEQ  ")

            ' D06 is joined by order number. Its CNTER becomes CNTER_Jyu, the counter
            ' Lock_D06_JYU_HD compares on save.
            .AppendLine(" LEFT JOIN D06_JYU_HD AS D06 ON ")
            .AppendLine(" D06.JDATA_NO = D63.JDATA_NO AND  ")
            .AppendLine(" D06.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            ' C06 supplies DENKU_RM for the row's division code.
            .AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
            .AppendLine(" C06.DENKU_CD = D63.DENKU_CD AND ")
            .AppendLine(" C06.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            ' M52 is joined by HIN_CD. M11, M67 and M12 below hang off codes in M52, so all of
            ' them miss together when the item code is unknown.
            .AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
            .AppendLine(" M52.HIN_CD = D63.HIN_CD AND  ")
            .AppendLine(" M52.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            .AppendLine(" LEFT JOIN M11_KOUSYU AS M11 ON ")
            .AppendLine(" M11.KOUSYU_CD = M52.KOUSYU_CD AND  ")
            .AppendLine(" M11.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            .AppendLine(" LEFT JOIN M67_HYOMEN AS M67 ON ")
            .AppendLine(" M67.HYOMEN_CD = M52.HYOMEN_CD AND  ")
            .AppendLine(" M67.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            .AppendLine(" LEFT JOIN M12_KEIJOU AS M12 ON ")
            .AppendLine(" M12.KEIJOU_CD = M52.KEIJOU_CD AND  ")
            .AppendLine(" M12.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            ' M29 and M50 supply the names for TAN_CD and SOUKO_CD.
            .AppendLine(" LEFT JOIN M29_TANTO AS M29 ON ")
            .AppendLine(" M29.TAN_CD = D63.TAN_CD AND  ")
            .AppendLine(" M29.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            .AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON ")
            .AppendLine(" M50.SOUKO_CD = D63.SOUKO_CD AND  ")
            .AppendLine(" M50.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            '有効在庫は、HD単位で控える。
            .AppendLine(" LEFT JOIN R32_YUKO_SOUKO_HIN AS R32 ON ")
            ' R32 is reached through the row's own YUKO_DATA_NO.
            .AppendLine(" R32.YUKO_DATA_NO = D63.YUKO_DATA_NO AND  ")
            .AppendLine(" R32.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            '有効在庫は、HD単位で控える。
            .AppendLine(" LEFT JOIN R32_YUKO_SOUKO_HIN AS R32_Kansei ON ")
            ' R32_Kansei is the R32 row whose back-reference columns point at this cut line, as
            ' Insert_R32_YUKO_SOUKO writes them. Its YUKO_FL is the flag used for D13 rows.
            .AppendLine(" R32_Kansei.CDATA_NO = D63.DATA_NO AND  ")
            .AppendLine(" R32_Kansei.CMEI_SEQ = D63.MEI_SEQ AND  ")
            .AppendLine(" R32_Kansei.CDENKU_CD = 'D13' AND  ")
            .AppendLine(" R32_Kansei.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            .AppendLine(" WHERE ")

            With Me.m_Joken
                '切断data
                If .DataNo_Fr <> 0 Then
                    ' Bounds are inclusive, and each one is added only when it is non-zero.
                    ' Setting only DataNo_Fr therefore reads every slip from that number upward.
                    sbSQL.AppendLine(" D63.DATA_NO >= " & CStr(.DataNo_Fr) & " AND ")
                End If
                If .DataNo_To <> 0 Then
                    sbSQL.AppendLine(" D63.DATA_NO <= " & CStr(.DataNo_To) & " AND ")
                End If
                '受注data
                If .JDataNo_Fr <> 0 Then
                    ' JDataNo bounds filter by order number in the same inclusive way.
                    ' GetOneDenpyo sets both to one value.
                    sbSQL.AppendLine(" D63.JDATA_NO >= " & CStr(.JDataNo_Fr) & " AND ")
                End If
                If .JDataNo_To <> 0 Then
                    sbSQL.AppendLine(" D63.JDATA_NO <= " & CStr(.JDataNo_To) & " AND ")
                End If
                '受注data
                If .JMeiSeq <> 0 Then
                    ' JMeiSeq is an exact match on the order line, not a range.
                    sbSQL.AppendLine(" D63.JMEI_SEQ = " & CStr(.JMeiSeq) & " AND ")
                End If
                '伝No
                If .DenNo_Fr <> "" Then
                    ' A numeric DEN_NO bound is compared as an integer; anything else goes in as
                    ' an escaped string.
                    If IsNumeric(.DenNo_Fr) = True Then
                        sbSQL.AppendLine(" D63.DEN_NO >= " & CStr(CType(.DenNo_Fr, Integer)) & " AND ")
                    Else
                        sbSQL.AppendLine(" D63.DEN_NO >= '" & SqlEsc(.DenNo_Fr) & "' AND ")
                    End If
                End If
                If .DenNo_To <> "" Then
                    If IsNumeric(.DenNo_To) = True Then
                        sbSQL.AppendLine(" D63.DEN_NO <= " & CStr(CType(.DenNo_To, Integer)) & " AND ")
                    Else
                        sbSQL.AppendLine(" D63.DEN_NO <= '" & SqlEsc(.DenNo_To) & "' AND ")
                    End If
                End If

            End With

            'WhereのKAISYA_CDで先頭のANDは使わないので、フォーマットで付ける
            .AppendLine(" D63.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            .AppendLine(" ORDER BY ")
            With Me.m_Joken
                ' An empty OrderBy falls back to slip-number order.
                If .OrderBy = "" Then
                    sbSQL.AppendLine("D63.DATA_NO ASC ")
                Else
                    ' OrderBy is inserted as-is, so it must be valid ORDER BY text using the D63
                    ' alias.
                    sbSQL.AppendLine(" " & .OrderBy & " ")
                End If
            End With

        End With

        Return sbSQL.ToString

    End Function
    ''************************************************************************************
    ''' <summary>
    ''' SELECT文作成（伝票一覧取得用）
    ''' </summary>
    ''' <remarks>
    '''履歴
    ''' 2021/11/1       新規作成
    '''   2021/11/22            RirekiJ を D63に変更（KAイパンに適合）
    ''' </remarks>
    Private Function MakeSqlReadDen() As String
        Dim sbSQL As StringBuilder = New StringBuilder(1000)

        '伝票一覧の取得
        With sbSQL
            .Length = 0

            ' DISTINCT collapses detail rows that share the same header columns, giving one line
            ' per slip. JMeiSeq is not applied in this list query.
            .AppendLine(" SELECT DISTINCT ")
            .AppendLine(" D63.KAISYA_CD, ")
            .AppendLine(" D63.DATA_NO, ")
            .AppendLine(" D63.DEN_NO, ")
            .AppendLine(" D63.JDATA_NO, ")
            .AppendLine(" D63.JYU_NO, ")
            .AppendLine(" D63.DEN_YMD, ")
            ' The D06 columns default to empty strings when the slip has no order or the header is
            ' missing, so SetToStruct's CStr calls never meet DBNull.
            .AppendLine(" ISNULL(D06.DEN_YMD,'') AS Jyu_DEN_YMD, ")
            .AppendLine(" ISNULL(D06.TOKSK_CD,'') AS TOKSK_CD_Jyu, ")
            .AppendLine(" ISNULL(D06.KENMEI,'') AS Jyu_KENMEI, ")
            .AppendLine(" ISNULL(D06.TOKSK_NM1,'') AS Jyu_TOKSK_NM1, ")
            .AppendLine(" ISNULL(D06.TOKSK_NM2,'') AS Jyu_TOKSK_NM2 ")
            ' Only D63 and D06 are joined here. No lot, item or R32 data is fetched for the list.
            .AppendLine(" FROM D63_CUT AS D63 ")
            .AppendLine(" LEFT JOIN D06_JYU_HD AS D06 ON  ")
            .AppendLine(" D06.JDATA_NO = D63.JDATA_NO AND  ")
            .AppendLine(" D06.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            .AppendLine(" WHERE ")
            With Me.m_Joken
                '切断data
                If .DataNo_Fr <> 0 Then
                    ' The WHERE clause mirrors MakeSqlRead's, except that JMeiSeq is not applied.
                    ' Each condition ends in AND so that the company test can close the clause.
                    sbSQL.AppendLine(" D63.DATA_NO >= " & CStr(.DataNo_Fr) & " AND ")
                End If
                If .DataNo_To <> 0 Then
                    sbSQL.AppendLine(" D63.DATA_NO <= " & CStr(.DataNo_To) & " AND ")
                End If
                '受注data
                If .JDataNo_Fr <> 0 Then
                    sbSQL.AppendLine(" D63.JDATA_NO >= " & CStr(.JDataNo_Fr) & " AND ")
                End If
                If .JDataNo_To <> 0 Then
                    sbSQL.AppendLine(" D63.JDATA_NO <= " & CStr(.JDataNo_To) & " AND ")
                End If
                '伝No
                If .DenNo_Fr <> "" Then
                    If IsNumeric(.DenNo_Fr) = True Then
                        sbSQL.AppendLine(" D63.DEN_NO >= " & CStr(CType(.DenNo_Fr, Integer)) & " AND ")
                    Else
                        sbSQL.AppendLine(" D63.DEN_NO >= '" & SqlEsc(.DenNo_Fr) & "' AND ")
                    End If
                End If
                If .DenNo_To <> "" Then
                    If IsNumeric(.DenNo_To) = True Then
                        sbSQL.AppendLine(" D63.DEN_NO <= " & CStr(CType(.DenNo_To, Integer)) & " AND ")
                    Else
                        sbSQL.AppendLine(" D63.DEN_NO <= '" & SqlEsc(.DenNo_To) & "' AND ")
                    End If
                End If

            End With

            'WhereのKAISYA_CDで先頭のANDは使わないので、フォーマットで付ける
            .AppendLine(" D63.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            .AppendLine(" ORDER BY ")
            With Me.m_Joken
                If .OrderBy = "" Then
                    ' The default order is by slip number, as in MakeSqlRead.
                    sbSQL.AppendLine(" D63.DATA_NO ASC ")
                Else
                    sbSQL.AppendLine(" " & .OrderBy & " ")
                End If
            End With
        End With

        'dataの取得
        Return sbSQL.ToString

    End Function

    ''************************************************************************************
    ''' <summary>
    ''' リードしたデータセットからstructureに移し変える
    ''' </summary>
    ''' <param name="PI_dr"></param>
    ''' <param name="PO_Struct"></param>
    ''' <remarks>
    '''履歴
    '''   2021/10/7       新規作成
    '''   2021/11/1　　           一覧取得とは書き込み内容が異なるため、フラグを追加
    ''' 2021/11/22       MakeSqlRead MakeSqlReadDen で作成する項目を一部変更したことによる反映
    ''' </remarks>
    Private Sub SetToStruct(ByRef PI_dr As DataRow,
                            ByRef PO_Struct As gtypCut,
                            Optional ByVal PI_Den As Boolean = False)

        ' Initialize first, so fields not read in the list branch keep their defaults.
        PO_Struct.Initialize()
        '伝票一覧取得用
        If PI_Den = True Then
            With PO_Struct
                ' In the list branch, only the columns MakeSqlReadDen selects may be read. Asking
                ' for any other column name here would throw.
                .KAISYA_CD = CStr(PI_dr.Item("KAISYA_CD")).Trim
                .DATA_NO = CInt(PI_dr.Item("DATA_NO"))
                .DEN_NO = CInt(PI_dr.Item("DEN_NO"))
                .JDATA_NO = CInt(PI_dr.Item("JDATA_NO"))

                .JYU_NO = CStr(PI_dr.Item("JYU_NO")).Trim
                .DEN_YMD = CStr(PI_dr.Item("DEN_YMD")).Trim
                .Jyu_DEN_YMD = CStr(PI_dr.Item("Jyu_DEN_YMD")).Trim
                .Jyu_TOKSK_NM1 = CStr(PI_dr.Item("Jyu_TOKSK_NM1")).Trim
                .Jyu_TOKSK_NM2 = CStr(PI_dr.Item("Jyu_TOKSK_NM2")).Trim
                .Jyu_KENMEI = CStr(PI_dr.Item("Jyu_KENMEI")).Trim
            End With
            ' Leaving here skips the detail columns, which the list query does not return.
            Exit Sub
        End If

        With PO_Struct
            .KAISYA_CD = CStr(PI_dr.Item("KAISYA_CD")).Trim
            .DATA_NO = CInt(PI_dr.Item("DATA_NO"))

            .SETL_YMD = CStr(PI_dr.Item("SETL_YMD")).Trim()
            .MON_SIMYMD = CStr(PI_dr.Item("MON_SIMYMD")).Trim()
            .DEN_NO = CInt(PI_dr.Item("DEN_NO"))
            .TAN_CD = CStr(PI_dr.Item("TAN_CD")).Trim
            .TAN_RM = CStr(PI_dr.Item("TAN_RM")).Trim
            .MEI_SEQ = CInt(PI_dr.Item("MEI_SEQ"))
            .LINE_NO = CInt(PI_dr.Item("LINE_NO"))
            .JDATA_NO = CInt(PI_dr.Item("JDATA_NO"))
            .JYU_NO = CStr(PI_dr.Item("JYU_NO")).Trim
            .JMEI_SEQ = CInt(PI_dr.Item("JMEI_SEQ"))
            .DEN_YMD = CStr(PI_dr.Item("DEN_YMD")).Trim
            .DENKU_CD = CStr(PI_dr.Item("DENKU_CD")).Trim
            .HIN_CD = CStr(PI_dr.Item("HIN_CD")).Trim
            .HIN_NM1 = CStr(PI_dr.Item("HIN_NM1")).Trim
            .HIN_NM2 = CStr(PI_dr.Item("HIN_NM2")).Trim
            .SUNPOU_1 = CDec(PI_dr.Item("SUNPOU_1"))
            .SUNPOU_2 = CDec(PI_dr.Item("SUNPOU_2"))
            .SUNPOU_3 = CDec(PI_dr.Item("SUNPOU_3"))
            .SUNPOU_4 = CDec(PI_dr.Item("SUNPOU_4"))
            .TANI_JUR = CDec(PI_dr.Item("TANI_JUR"))
            .SOUKO_CD = CStr(PI_dr.Item("SOUKO_CD")).Trim
            ' LOT_RENBAN 0 means the row has no lot. The insert and update paths draw a serial for
            ' D14 rows of lot-managed items that are still at 0.
            .LOT_RENBAN = CInt(PI_dr.Item("LOT_RENBAN"))
            .LOT_NO = CStr(PI_dr.Item("LOT_NO")).Trim
            .INSU = CDec(PI_dr.Item("INSU"))
            .JUR = CDec(PI_dr.Item("JUR"))
            .G_TANKA_KBN = CStr(PI_dr.Item("G_TANKA_KBN")).Trim
            .GENTANKA = CDec(PI_dr.Item("GENTANKA"))
            .GENKA = CDec(PI_dr.Item("GENKA"))
            ' BIKOU is copied without Trim, so spaces in the remarks are kept.
            .BIKOU = CStr(PI_dr.Item("BIKOU"))
            ' The dates are formatted with the invariant culture into a fixed pattern, whatever
            ' the machine settings.
            .TRK_YMD = CDate(PI_dr.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            .MNT_YMD = CDate(PI_dr.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            .CHG_YMD = CDate(PI_dr.Item("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            .INPMAN = CStr(PI_dr.Item("INPMAN")).Trim
            ' CNTER is the row's own counter. The lock check uses Max_CNTER instead, which
            ' GetOneDenpyo sets on element 0.
            .CNTER = CInt(PI_dr.Item("CNTER"))

            ' CNTER_Jyu is -1 when the order header is missing, which makes Lock_D06_JYU_HD skip
            ' its counter comparison.
            .CNTER_Jyu = CInt(PI_dr.Item("CNTER_Jyu"))

            .DENKU_RM = CStr(PI_dr.Item("DENKU_RM")).Trim
            .SOUKO_RM = CStr(PI_dr.Item("SOUKO_RM")).Trim
            .TAN_RM = CStr(PI_dr.Item("TAN_RM")).Trim

            ' The lot counts are 0 for rows other than D14, because every count join also requires
            ' DENKU_CD D14.
            .LotUriCnt = CInt(PI_dr.Item("LotUriCnt"))
            .LotNskCnt = CInt(PI_dr.Item("LotNskCnt"))
            .LotCutCnt = CInt(PI_dr.Item("LotCutCnt"))
            .LotPrdCnt = CInt(PI_dr.Item("LotPrdCnt"))
            .LotMacCnt = CInt(PI_dr.Item("LotMacCnt"))


            .Hin_TANI_JUR = CDec(PI_dr.Item("Hin_TANI_JUR"))
            ' The query names this column kou_HIJYU. DataRow lookup is case-insensitive by
            ' default, so this name still matches.
            .Kou_HIJYU = CDec(PI_dr.Item("Kou_HIJYU"))
            .Hyo_METUKE = CDec(PI_dr.Item("Hyo_METUKE"))
            .Hin_JIGYOU_CD = CStr(PI_dr.Item("Hin_JIGYOU_CD")).Trim
            ' The numeric flags are cast directly to their enums. No check is made that the stored
            ' value is a defined member.
            .Hin_JUR_HSU_FL = CType(PI_dr.Item("Hin_JUR_HSU_FL"), FKDef.genmJurHsuFl)
            .Kei_JUR_KEI_FL = CType(PI_dr.Item("Kei_JUR_KEI_FL"), FKDef.genmJurKeiFl)
            .Hin_G_TANKA_KBN = CStr(PI_dr.Item("Hin_G_TANKA_KBN")).Trim
            ' When the item row is missing, the query's ISNULL gives LOT_FL 1, so this cast yields
            ' the member whose value is 1.
            .Hin_LOT_FL = CType(PI_dr.Item("Hin_LOT_FL"), FKDef.genmLotFl)
            .Hin_SUR_HGEN_TNK_NUKI = CDec(PI_dr.Item("Hin_SUR_HGEN_TNK_NUKI"))
            .Hin_JUR_HGEN_TNK_NUKI = CDec(PI_dr.Item("Hin_JUR_HGEN_TNK_NUKI"))
            .Hin_SUR_ZAI_TNK = CDec(PI_dr.Item("Hin_SUR_ZAI_TNK"))
            .Hin_JUR_ZAI_TNK = CDec(PI_dr.Item("Hin_JUR_ZAI_TNK"))
            .Hin_ZAIKO_YOUHI = CType(PI_dr.Item("Hin_ZAIKO_YOUHI"), FKDef.genmZaikoYouhi)
            .Hin_GENKA_HOU = CType(PI_dr.Item("Hin_GENKA_HOU"), FKDef.genmGenkaHou)
            .Hin_KNG_HSU_FL = CType(PI_dr.Item("Hin_KNG_HSU_FL"), FKDef.genmKngHsuFl)
            .Hin_SUNPOU_1 = CDec(PI_dr.Item("Hin_SUNPOU_1"))
            .Hin_SUNPOU_2 = CDec(PI_dr.Item("Hin_SUNPOU_2"))
            .Hin_SUNPOU_3 = CDec(PI_dr.Item("Hin_SUNPOU_3"))
            .Hin_SUNPOU_4 = CDec(PI_dr.Item("Hin_SUNPOU_4"))
            ' Jyu_DENKU_CD is copied without Trim, unlike DENKU_CD above.
            .Jyu_DENKU_CD = CStr(PI_dr.Item("Jyu_DENKU_CD"))


            .YUKO_DATA_NO = CInt(PI_dr.Item("YUKO_DATA_NO"))
            ' R32_SETUDAN_FL is 0 when no R32 row is linked through YUKO_DATA_NO.
            .R32_SETUDAN_FL = CInt(PI_dr.Item("R32_SETUDAN_FL"))
            ' The stored order quantity is negated on read. For example, -5 in R32 becomes 5.
            .R32_HIKIATE_SUR = CDec(PI_dr.Item("R32_HIKIATE_SUR")) * -1

            ' D13 rows take the flag from their own R32 row; the others take it from the row
            ' referenced by YUKO_DATA_NO.
            If .DENKU_CD = "D13" Then
                .R32_YUKO_FL = CInt(PI_dr.Item("R32_Kansei_YUKO_FL"))
            Else
                .R32_YUKO_FL = CInt(PI_dr.Item("R32_YUKO_FL"))

            End If
        End With
    End Sub


#End Region

#Region "データ更新処理"
    ''************************************************************************************
    ''' <summary>
    ''' List確認、Update/insert/Delete依頼指示毎の更新
    ''' </summary>
    ''' <param name="PI_List"></param>
    ''' <param name="PI_ListKanseiDelinfo"></param>
    ''' <param name="PI_MntYmd"></param>
    ''' <param name="PI_CanCommit"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <param name="PO_SaiWrnMsg"></param>
    ''' <param name="PI_AutoUpdate_JyuSyukkaFl"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 履歴()
    ''' 2021/11/24　   　　  新規作成
    ''' </remarks>
    Public Function WriteFromList(ByRef PI_List As List(Of gtypCut),
                                  ByRef PI_ListKanseiDelinfo As List(Of gtypKanseiDelInfo),
                                  ByVal PI_MntYmd As String,
                                  ByVal PI_CanCommit As Boolean,
                                  ByRef PO_ErrMsg As String,
                                  ByRef PO_SaiWrnMsg As String,
                                  Optional ByVal PI_AutoUpdate_JyuSyukkaFl As Boolean = True) As Integer
        WriteFromList = -255

        Dim ret As Integer

        ' Tracks whether this call still owns an open transaction. Finally rolls back only while
        ' it is True.
        Dim Com01_HasTrans As Boolean = False

        Try
            PO_ErrMsg = ""

            ' A Nothing or empty list is success, and no transaction is opened.
            If PI_List Is Nothing = True Then
                'データなし(エラーではない)
                WriteFromList = 0
                Exit Function
            End If
            If PI_List.Count = 0 Then
                'データなし(エラーではない)
                WriteFromList = 0
                Exit Function
            End If

            'Com01でトランザクション管理
            If PI_CanCommit = True Then
                ' A transaction is opened only when PI_CanCommit is True. With False, nothing here
                ' begins, commits or rolls back, and all writes fall in whatever transaction the
                ' caller has open.
                ret = Me.m_Com01.BeginTrans()
                If ret <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                Com01_HasTrans = True
            End If

            ' Only the first row whose KousinSiji is not Skip decides what happens. Each branch
            ' makes one call with the whole list and then leaves the loop. Example: rows [Skip,
            ' Upd, Add] call UpdateOneDenpyo once, and that call also inserts the Add row. When
            ' every row is Skip, nothing is written and 0 is returned.
            For iCyclingMei As Integer = 0 To PI_List.Count - 1

                ' Each call receives the whole list, not just this row. PI_CanCommit is passed as
                ' False so the inner call joins the transaction opened here and does not commit on
                ' its own.
                Select Case PI_List(iCyclingMei).KousinSiji
                    Case enmKouSiji.Add
                        ret = Me.InsertOneDenpyo(PI_List,
                                                 PI_MntYmd,
                                                 False,
                                                 PO_ErrMsg,
                                                 PO_SaiWrnMsg,
                                                 PI_AutoUpdate_JyuSyukkaFl)

                        ' Only the update and delete branches pass -100/-150 up. Any failure of
                        ' the add branch returns -255, with the message in PO_ErrMsg.
                        If ret <> 0 Then Exit Function
                        ' InsertOneDenpyo has already written every Add row of the list, so the
                        ' loop ends here.
                        Exit For

                    Case enmKouSiji.Upd

                        ' PI_RirekiKousinFl True lets UpdateOneDenpyo write the update history
                        ' when history is enabled.
                        ret = UpdateOneDenpyo(PI_List,
                                              PI_ListKanseiDelinfo,
                                              PI_MntYmd,
                                              False,
                                              PO_ErrMsg,
                                              PI_AutoUpdate_JyuSyukkaFl,
                                              True)

                        ' -150 and -100 come from the lock functions. They are passed up unchanged
                        ' so the caller can tell a deleted slip from one changed by another
                        ' client.
                        If ret = -150 _
                           OrElse ret = -100 Then
                            WriteFromList = ret
                            Exit Function
                        ElseIf ret <> 0 Then
                            Exit Function
                        End If
                        Exit For


                    Case enmKouSiji.Del

                        ' While other rows are not marked Del, the slip stays and UpdateOneDenpyo
                        ' deletes this line.
                        If PI_List.Exists(Function(r As gtypCut) r.KousinSiji <> enmKouSiji.Del) Then
                            ret = UpdateOneDenpyo(PI_List,
                                                  PI_ListKanseiDelinfo,
                                                  PI_MntYmd,
                                                  False,
                                                  PO_ErrMsg,
                                                  PI_AutoUpdate_JyuSyukkaFl,
                                                  True)
                        Else
                        ' Reached only when every row is Del. DeleteOneDenpyo then removes all
                        ' rows of the slip in the database, not just the rows present in the list.
                        ret = DeleteOneDenpyo(PI_List,
                                              PI_MntYmd,
                                              False,
                                              PO_ErrMsg,
                                              PI_AutoUpdate_JyuSyukkaFl)
                        End If

                        If ret = -150 _
                           OrElse ret = -100 Then
                            WriteFromList = ret
                            Exit Function
                        ElseIf ret <> 0 Then
                            Exit Function
                        End If
                        Exit For
                End Select

            Next

            'Com01でトランザクション管理
            If PI_CanCommit = True Then
                ' Commit runs only after the chosen branch returned 0. Clearing the flag
                ' afterwards keeps Finally from rolling back.
                Me.m_Com01.Commit()
                Com01_HasTrans = False
            End If

            WriteFromList = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf +
            sf.GetMethod.ReflectedType.ToString() + vbCrLf +
            sf.GetMethod.Name
            Exit Function
        Finally
            'Com01でトランザクション管理
            If PI_CanCommit = True Then
                If Com01_HasTrans = True Then
                    ' Any exit after BeginTrans that did not reach Commit rolls back everything
                    ' written inside, including the inner call's work. This covers an error code,
                    ' -100, -150 and an exception.
                    Me.m_Com01.RollBack()
                    Com01_HasTrans = False
                End If
            End If
        End Try
    End Function

    ''************************************************************************************
    ''' <summary>
    '''  切断のInsert
    ''' </summary>
    ''' <param name="PI_List"></param>
    ''' <param name="PI_CanCommit"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>
    '''履歴
    '''   2021/11/22       新規作成
    '''   2021/11/26       デバッグ開始
    ''' </remarks>
    Public Function InsertOneDenpyo(ByRef PI_List As List(Of gtypCut),
                                    ByVal PI_MntYmd As String,
                                    ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String,
                                    ByRef PO_SaiWrnMsg As String,
                                    Optional ByVal PI_AutoUpdate_JyuSyukkaFl As Boolean = True) As Integer

        Const C_FUNCTION_NAME As String = "InsertOneDenpyo"

        InsertOneDenpyo = -255

        Dim saiban As typSaiban

        Dim ret As Integer

        Dim Com01_HasTrans As Boolean = False

        Dim Rec As gtypCut = New gtypCut

        ' NewDataNo and NewDenno are assigned once and shared by every Add row, so all inserted
        ' lines belong to one new slip.
        Dim NewDataNo As Integer = 0
        Dim NewDenno As Integer = 0

        Try
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            ' The first row supplies the slip-level values: DEN_YMD for the date checks and
            ' numbering, and JDATA_NO and CNTER_Jyu for the order lock.
            Rec = PI_List(0)

            ' Dates are compared as strings, so both sides must use the same fixed-width digit
            ' form.
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                If FK01.gunyINP_MIN_YMD > Rec.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日自(" &
                                Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) &
                                ")以降の日付のみ指定可能です。"
                    Exit Function
                End If
            End If
            ' An empty limit leaves that side unbounded. Both checks run before any transaction or
            ' numbering, so a rejected date consumes no number and writes nothing.
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                If Rec.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日至(" &
                                    Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) &
                                    ")以下の日付のみ指定可能です。"
                    Exit Function
                End If
            End If


            'Com01でトランザクション管理
            If PI_CanCommit = True Then
                ' The transaction begins after the date checks and before the first database
                ' write, so every write below falls inside it when this method owns it.
                ret = Me.m_Com01.BeginTrans()
                If ret <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                Com01_HasTrans = True
            End If

            ' saiban receives the numbering method, the new DATA_NO and DEN_NO, and the range
            ' limits used by the warning at the end. A non-zero result leaves -255, with the
            ' message in PO_ErrMsg.
            ret = FK01.FK01_GetSaiban(True,
                                      "D",
                                      Rec.DEN_YMD,
                                      saiban.SAIBANHOU,
                                      saiban.DATA_NO,
                                      saiban.DEN_NO,
                                      PO_ErrMsg,
                                      saiban.MIN_NO,
                                      saiban.MAX_NO)

            If ret <> 0 Then Exit Function

            NewDataNo = saiban.DATA_NO

            ' For every numbering method except Nyuryoku, the slip number comes from numbering.
            ' With Nyuryoku, the DEN_NO already in the first row is kept.
            If saiban.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then
                NewDenno = saiban.DEN_NO
            Else
                NewDenno = Rec.DEN_NO
            End If

            ' The order header is locked only when the slip belongs to an order. -100 and -150 are
            ' returned as they are, so the caller can tell a changed order from a deleted one.
            If Rec.JDATA_NO <> 0 Then

                ' PI_List(0) is the same row as Rec at this point. Its CNTER_Jyu is the
                ' order-header counter the caller read along with the order.
                ret = Me.Lock_D06_JYU_HD(PI_List(0).KAISYA_CD,
                                         PI_List(0).JDATA_NO,
                                         PO_ErrMsg,
                                         PI_List(0).CNTER_Jyu)
                If ret = -150 _
                Or ret = -100 Then
                    InsertOneDenpyo = ret
                    Exit Function
                ElseIf ret <> 0 Then
                    Exit Function
                End If
            End If

            '引当のrenouji（同じ品番がある場合、同じ枝番にしたい）
            '1.jyumeiseqをキーとして、下のdimを作る
            Dim Jsn As New List(Of Integer)
            Dim Sur As New List(Of Integer)
            ' Jsn holds each distinct JMEI_SEQ in the list, including 0. Sur holds the YUKO_FL
            ' written for that entry, and both lists stay index-aligned. An entry starts at 1 and
            ' drops to 0 below if any of its rows is an Add. Example: rows (1 Add, 1 Skip, 2 Skip)
            ' give Jsn [1,2] and Sur [0,1].
            For iCycling As Integer = 0 To PI_List.Count - 1
                If Jsn.IndexOf(PI_List(iCycling).JMEI_SEQ) = -1 Then
                    Jsn.Add(PI_List(iCycling).JMEI_SEQ)
                    Sur.Add(1)
                End If
            Next
            '既存の部分の残数の計算
            For iCycling As Integer = 0 To PI_List.Count - 1
                If PI_List(iCycling).KousinSiji = enmKouSiji.Add Then
                    Sur(Jsn.IndexOf(PI_List(iCycling).JMEI_SEQ)) = 0
                End If
            Next

            '明細数分の更新（仮登録を除く）
            For iCycling As Integer = 0 To PI_List.Count - 1
                ' gtypCut is a Structure, so Rec is a copy. The DATA_NO, DEN_NO, LOT_RENBAN and
                ' LOT_NO set below are written to the database but never reach PI_List.
                Rec = PI_List(iCycling)

                ' The first pass already added every JMEI_SEQ, so this test always finds the
                ' value, and Jsn stays index-aligned with Sur.
                If Rec.JMEI_SEQ <> 0 Then
                    If Jsn.IndexOf(Rec.JMEI_SEQ) = -1 Then
                        Jsn.Add(Rec.JMEI_SEQ)
                    End If
                End If


                Select Case Rec.KousinSiji
                    Case enmKouSiji.Add
                        ' Only Add rows take the new numbers. MEI_SEQ, LINE_NO and the remaining
                        ' fields go in as the caller set them.
                        Rec.DATA_NO = NewDataNo
                        Rec.DEN_NO = NewDenno

                        If Rec.DENKU_CD = "D14" _
                           AndAlso Rec.Hin_LOT_FL = FKDef.genmLotFl.LOT _
                           AndAlso Rec.LOT_RENBAN = 0 Then

                            ' Only D14 rows of lot-managed items that have no lot yet get a new
                            ' lot serial. A LOT_NO the user entered is kept.
                            ret = FK01.FK01_GetSaiban_Oya(True,
                                                          "B",
                                                          Nothing,
                                                          Rec.LOT_RENBAN,
                                                          PO_ErrMsg,
                                                          0,
                                                          0)
                            ' A numbering failure ends the insert with -255. Rows already inserted
                            ' are undone only when whoever owns the transaction rolls it back.
                            If ret <> 0 Then Exit Function

                            'LotNOが未設定の場合はNO=伝票日付（年の上2桁を除く）＋Lot番号（3ケタのゼロ詰め)
                            If Trim(Rec.LOT_NO) = "" Then
                                ' Example: DEN_YMD "20221015" with LOT_RENBAN 7 gives "221015007".
                                ' PadLeft only pads, so LOT_RENBAN 1234 gives "2210151234".
                                Rec.LOT_NO = Rec.DEN_YMD.Substring(2) &
                                             CStr(Rec.LOT_RENBAN).PadLeft(3, "0"c)
                            End If
                        End If

                        ' Each Add row is written with its own statement. The first failure stops
                        ' the loop with -255, and later rows are not attempted.
                        ret = Insert_D63_CUT(Rec, PI_MntYmd, PO_ErrMsg)
                        If ret <> 0 Then
                            Exit Function
                        End If


                    Case Else
                        '処理無し
                End Select
            Next

            ' 16.  倉庫商品累計テーブルを追加する。
            ret = Insert_R31_SOUKO_HIN(FK01.gstrKaiCd, NewDataNo, PI_MntYmd, PO_ErrMsg)
            If ret <> 0 Then
                Exit Function
            End If

            ' 17.  Lot管理(R33_LOT)テーブルを追加する。
            ret = Insert_R33_LOT(FK01.gstrKaiCd, NewDataNo, PI_MntYmd, PO_ErrMsg)
            If ret <> 0 Then
                Exit Function
            End If

            'Jsnには、新規でAddした部分が追加されている。
            '有効在庫Update
            If Jsn.Count <> 0 Then
                ' After the loop, Rec holds the last list row, so its JDATA_NO names the order.
                ' clsCutUpdate_R32_YUKO_SOUKO does nothing when it is 0, and Jsn is never empty
                ' here because the list has at least one row.
                ret = clsCutUpdate_R32_YUKO_SOUKO(Rec.JDATA_NO, Jsn, Sur, PO_ErrMsg)
                If ret <> 0 Then
                    Exit Function
                End If
            End If
            If Jsn.Count <> 0 Then
                ' For each D12 or D13 line of the slip whose order line already has an R32 row,
                ' this adds one R32 row with negated quantities. The cut number passed is
                ' Rec.DATA_NO.
                ret = Insert_R32_YUKO_SOUKO(Rec.DATA_NO, Rec.JDATA_NO, Jsn, PO_ErrMsg)
                If ret <> 0 Then
                    Exit Function
                End If
            End If

            ' The history copy is taken after all tables are written, so it records the rows as
            ' stored, with their new CNTER.
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                ret = Insert_DR63_CUT_LOG_All(FK01.gstrKaiCd, NewDataNo, FKDef.genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg)

                If ret <> 0 Then
                    Exit Function
                End If
            End If

            'Com01でトランザクション管理
            If PI_CanCommit = True Then
                ' Clearing the flag after Commit stops Finally from rolling back.
                Me.m_Com01.Commit()
                Com01_HasTrans = False
            End If


            ' MAX_NO 0 skips the range warning.
            If saiban.MAX_NO <> 0 Then


                '採番範囲の残りが50,000件未満の場合に警告。
                If saiban.MAX_NO - saiban.DATA_NO < 50000 Then

                    ' Example: MAX_NO 999999 and DATA_NO 960000 leave 39,999 numbers, which is
                    ' below 50,000, so the warning shows that count. The warning goes to
                    ' PO_SaiWrnMsg and does not change the result of 0.
                    PO_SaiWrnMsg = "*** 警告 ***" + vbCrLf + vbCrLf +
                                   "伝票分類＝切断のデータNoが、" + vbCrLf +
                                   "あと " & Format(saiban.MAX_NO - saiban.DATA_NO, "#,##0") & " 件で採番範囲の上限に達します。" + vbCrLf +
                                   vbCrLf +
                                   "システム担当者に連絡して下さい。"
                End If

            End If

            InsertOneDenpyo = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf +
            sf.GetMethod.ReflectedType.ToString() + vbCrLf +
            sf.GetMethod.Name
            Exit Function
        Finally
            'Com01でトランザクション管理
            If PI_CanCommit = True Then
                If Com01_HasTrans = True Then
                    Me.m_Com01.RollBack()
                    Com01_HasTrans = False
                End If
            End If
        End Try
    End Function

    ''************************************************************************************
    ''' <summary>
    '''  切断のUpdate
    ''' </summary>
    ''' <param name="PI_List"></param>
    ''' <param name="PI_ListKanseiDelinfo"></param>
    ''' <param name="PI_MntYmd"></param>
    ''' <param name="PI_CanCommit"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <param name="PI_AutoUpdate_JyuSyukkaFl"></param>
    ''' <param name="PI_RirekiKousinFl"></param>
    ''' <returns></returns>
    Public Function UpdateOneDenpyo(ByRef PI_List As List(Of gtypCut),
                                    ByRef PI_ListKanseiDelinfo As List(Of gtypKanseiDelInfo),
                                    ByVal PI_MntYmd As String,
                                    ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String,
                                    Optional ByVal PI_AutoUpdate_JyuSyukkaFl As Boolean = True,
                                    Optional ByVal PI_RirekiKousinFl As Boolean = True) As Integer

        Const C_FUNCTION_NAME As String = "UpdateOneDenpyo"

        UpdateOneDenpyo = -255

        Dim ret As Integer
        Dim Com01_HasTrans As Boolean = False

        Dim Rec As gtypCut = New gtypCut
        Dim KanseiDelInfo As gtypKanseiDelInfo = New gtypKanseiDelInfo

        ' Jsn and Sur hold, index for index, each distinct JMEI_SEQ and the YUKO_FL to store for
        ' it. YukoJsn collects the D12/D13 order lines whose cut-derived R32 rows must be rebuilt.
        Dim Jsn As New List(Of Integer)
        Dim Sur As New List(Of Integer)
        Dim YukoJsn As New List(Of Integer)

        Try
            PO_ErrMsg = ""

            ' Element 0 must be the first row returned by GetOneDenpyo. Its DATA_NO, Max_CNTER,
            ' JDATA_NO and CNTER_Jyu drive the two locks.
            Rec = PI_List(0)

            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                If FK01.gunyINP_MIN_YMD > Rec.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日自(" &
                                Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) &
                                ")以降の日付のみ指定可能です。"
                    Exit Function
                End If
            End If
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                If Rec.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日至(" &
                                    Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) &
                                    ")以下の日付のみ指定可能です。"
                    Exit Function
                End If
            End If

            'Com01でトランザクション管理
            If PI_CanCommit = True Then
                ret = Me.m_Com01.BeginTrans()
                If ret <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                Com01_HasTrans = True
            End If

            '排他のロック
            ret = Lock_D63_CUT(Rec.KAISYA_CD,
                               Rec.DATA_NO,
                               PO_ErrMsg,
                               Rec.Max_CNTER)
            ' -150 means the slip no longer has any rows, and -100 means another save raised
            ' MAX(CNTER). Both end the update before anything is written.
            If ret = -150 _
            Or ret = -100 Then
                UpdateOneDenpyo = ret
                Exit Function
            ElseIf ret <> 0 Then
                Exit Function
            End If

            '倉庫商品累計のDELETE
            ret = Delete_R31_SOUKO_HIN(Rec.KAISYA_CD, Rec.DATA_NO, PO_ErrMsg)
            ' The slip's ledger rows were just removed. They are rebuilt at the end from the
            ' D63_CUT rows as they stand after this update, so changed, added and deleted lines
            ' are all reflected.
            If ret <> 0 Then
                Exit Function
            End If

            'Lot管理テーブルのDELETE
            ret = Delete_R33_LOT(Rec.KAISYA_CD, Rec.DATA_NO, PO_ErrMsg)
            ' R33 follows the same delete-then-rebuild pattern as R31.
            If ret <> 0 Then
                Exit Function
            End If

            ret = Lock_D06_JYU_HD(Rec.KAISYA_CD,
                                  Rec.JDATA_NO,
                                  PO_ErrMsg,
                                  Rec.CNTER_Jyu)

            ' A deleted order header (-150) does not stop the update; its counter is simply not
            ' bumped. JDATA_NO 0 matches no header and takes this path too. Only a counter
            ' mismatch (-100) aborts.
            If ret = -150 Then              '他PCで削除されている
            ElseIf ret = -100 Then          '他PCで更新により処理を中断
                UpdateOneDenpyo = ret
                Exit Function
            ElseIf ret = 0 Then
                ' Bumping the order header counter makes any other client still holding the old
                ' CNTER_Jyu fail its next lock with -100.
                ret = Update_D06_JYU_HD(Rec.KAISYA_CD,
                                        Rec.JDATA_NO,
                                        PO_ErrMsg)
                If ret <> 0 Then
                    Exit Function
                End If
            Else
                Exit Function
            End If

            '受注明細SEQ毎の有効FL
            For iCycling As Integer = 0 To PI_List.Count - 1
                ' Every distinct JMEI_SEQ starts with flag 1, including 0 for rows without an
                ' order line.
                If Jsn.IndexOf(PI_List(iCycling).JMEI_SEQ) = -1 Then
                    Jsn.Add(PI_List(iCycling).JMEI_SEQ)
                    Sur.Add(1)
                End If
            Next
            ' Unlike the insert path, a JMEI_SEQ keeps flag 1 only when every row for it is a Del.
            ' Example: rows (3 Del, 3 Upd, 4 Del) give Jsn [3,4] and Sur [0,1].
            For iCycling As Integer = 0 To PI_List.Count - 1
                If PI_List(iCycling).KousinSiji <> enmKouSiji.Del Then
                    Sur(Jsn.IndexOf(PI_List(iCycling).JMEI_SEQ)) = 0
                End If
            Next

            '明細数分の更新
            For iCycling As Integer = 0 To PI_List.Count - 1
                Rec = PI_List(iCycling)
                ' Every written row takes Max_CNTER from element 0, so all rows stored by this
                ' save get the same CNTER. Example: a slip read with maximum 5 stores 6 on each
                ' inserted or updated row, and the next save must present 6.
                Rec.Max_CNTER = PI_List(0).Max_CNTER

                '完成アイテムの削除情報から、処理する明細を除く
                For iDel As Integer = 0 To PI_ListKanseiDelinfo.Count - 1
                    KanseiDelInfo.Initialize()
                    KanseiDelInfo = PI_ListKanseiDelinfo(iDel)
                    ' Matching uses MEI_SEQ alone. DATA_NO is not compared, and the processed row
                    ' must itself be D13.
                    If Rec.MEI_SEQ = KanseiDelInfo.MEI_SEQ AndAlso Rec.DENKU_CD = "D13" Then
                        PI_ListKanseiDelinfo.RemoveAt(iDel)
                        Exit For
                    End If
                Next

                Select Case Rec.KousinSiji
                    Case enmKouSiji.Add
                        ' Added and updated rows get lot serials by the same rule as in
                        ' InsertOneDenpyo.
                        If Rec.DENKU_CD = "D14" _
                           AndAlso Rec.Hin_LOT_FL = FKDef.genmLotFl.LOT _
                           AndAlso Rec.LOT_RENBAN = 0 Then

                            ret = FK01.FK01_GetSaiban_Oya(True,
                                                          "B",
                                                          Nothing,
                                                          Rec.LOT_RENBAN,
                                                          PO_ErrMsg,
                                                          0,
                                                          0)
                            If ret <> 0 Then Exit Function

                            If Trim(Rec.LOT_NO) = "" Then
                                Rec.LOT_NO = Rec.DEN_YMD.Substring(2) &
                                             CStr(Rec.LOT_RENBAN).PadLeft(3, "0"c)
                            End If
                        End If

                        ' Added rows are inserted with the DATA_NO and MEI_SEQ they carry in the
                        ' list. No new slip or line number is drawn in this method.
                        ret = Insert_D63_CUT(Rec, PI_MntYmd, PO_ErrMsg)
                        If ret <> 0 Then
                            Exit Function
                        End If

                        ' And evaluates both sides, and AndAlso then adds each JMEI_SEQ once.
                        If Rec.JDATA_NO <> 0 And (Rec.DENKU_CD = "D12" Or Rec.DENKU_CD = "D13") _
                           AndAlso YukoJsn.IndexOf(Rec.JMEI_SEQ) = -1 Then
                            YukoJsn.Add(Rec.JMEI_SEQ)
                        End If

                    Case enmKouSiji.Upd
                        If Rec.DENKU_CD = "D14" _
                           AndAlso Rec.Hin_LOT_FL = FKDef.genmLotFl.LOT _
                           AndAlso Rec.LOT_RENBAN = 0 Then

                            ret = FK01.FK01_GetSaiban_Oya(True,
                                                          "B",
                                                          Nothing,
                                                          Rec.LOT_RENBAN,
                                                          PO_ErrMsg,
                                                          0,
                                                          0)
                            If ret <> 0 Then Exit Function

                            If Trim(Rec.LOT_NO) = "" Then
                                Rec.LOT_NO = Rec.DEN_YMD.Substring(2) &
                                             CStr(Rec.LOT_RENBAN).PadLeft(3, "0"c)
                            End If
                        End If

                        ' Update_D63_CUT returns -255 when no row matches, so a line deleted
                        ' elsewhere since the read aborts the whole save.
                        ret = Update_D63_CUT(Rec, PI_MntYmd, PO_ErrMsg)
                        If ret <> 0 Then
                            Exit Function
                        End If

                        If Rec.JDATA_NO <> 0 And (Rec.DENKU_CD = "D12" Or Rec.DENKU_CD = "D13") _
                           AndAlso YukoJsn.IndexOf(Rec.JMEI_SEQ) = -1 Then
                            YukoJsn.Add(Rec.JMEI_SEQ)
                        End If

                    Case enmKouSiji.Del
                        ' The key fields come straight from the list element, which holds the same
                        ' values as Rec.
                        With PI_List(iCycling)
                            ' Deletes only this row's MEI_SEQ; the other rows of the slip stay.
                            ret = Delete_D63_CUT(.KAISYA_CD, .DATA_NO, PO_ErrMsg, .MEI_SEQ)
                        End With
                        If ret <> 0 Then
                            Exit Function
                        End If

                        If Rec.JDATA_NO <> 0 And (Rec.DENKU_CD = "D12" Or Rec.DENKU_CD = "D13") _
                           AndAlso YukoJsn.IndexOf(Rec.JMEI_SEQ) = -1 Then
                            YukoJsn.Add(Rec.JMEI_SEQ)
                        End If

                    Case Else
                        '処理無し
                End Select
            Next

            '倉庫商品累計を追加する。
            With PI_List(0)
                ' PI_List(0) gives the slip key for the rebuild, since every row of one slip
                ' shares its DATA_NO.
                ret = Insert_R31_SOUKO_HIN(.KAISYA_CD, .DATA_NO, PI_MntYmd, PO_ErrMsg)
            End With
            If ret <> 0 Then
                Exit Function
            End If

            'Lot管理(R33_LOT)テーブルを追加する。
            With PI_List(0)
                ret = Insert_R33_LOT(.KAISYA_CD, .DATA_NO, PI_MntYmd, PO_ErrMsg)
            End With
            If ret <> 0 Then
                Exit Function
            End If

            '有効在庫Update
            If Jsn.Count <> 0 Then
                ' After the loop, Rec is the last list row. Its JDATA_NO selects the order whose
                ' order-line flags are set.
                ret = clsCutUpdate_R32_YUKO_SOUKO(Rec.JDATA_NO, Jsn, Sur, PO_ErrMsg)
                If ret <> 0 Then
                    Exit Function
                End If
            End If

            If YukoJsn.Count <> 0 Then
                ' For every D12/D13 order line touched here, the rows derived from this slip are
                ' deleted and rebuilt from the current D63_CUT rows. This is why lines deleted
                ' above drop out.
                ret = clsCutDelete_R32_YUKO_SOUKO(Rec.DATA_NO, Rec.JDATA_NO, YukoJsn, PO_ErrMsg)
                If ret <> 0 Then
                    Exit Function
                End If

                ret = Insert_R32_YUKO_SOUKO(Rec.DATA_NO, Rec.JDATA_NO, YukoJsn, PO_ErrMsg)
                If ret <> 0 Then
                    Exit Function
                End If
            End If

            ' PI_RirekiKousinFl False skips the history copy even when history is enabled.
            If PI_RirekiKousinFl = True Then
                If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                    ' The history copies every current row of the slip, after all the changes
                    ' above, marked as an update.
                    ret = Insert_DR63_CUT_LOG_All(PI_List(0).KAISYA_CD, PI_List(0).DATA_NO, FKDef.genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)

                    If ret <> 0 Then
                        Exit Function
                    End If
                End If
            End If

            'Com01でトランザクション管理
            If PI_CanCommit = True Then
                Me.m_Com01.Commit()
                Com01_HasTrans = False
            End If

            UpdateOneDenpyo = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf +
            sf.GetMethod.ReflectedType.ToString() + vbCrLf +
            sf.GetMethod.Name
            Exit Function
        Finally
            'Com01でトランザクション管理
            If PI_CanCommit = True Then
                If Com01_HasTrans = True Then
                    Me.m_Com01.RollBack()
                    Com01_HasTrans = False
                End If
            End If
        End Try
    End Function

    ''************************************************************************************
    ''' <summary>
    ''' 単独ロック
    ''' </summary>
    ''' <param name="PI_KaisyaCd"></param>
    ''' <param name="PI_DataNo"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <param name="PI_OldCnter"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 履歴()
    ''' 2021/11/24　   　　  新規作成
    ''' </remarks>
    Public Function Lock_D63_CUT(ByVal PI_KaisyaCd As String,
                                 ByVal PI_DataNo As Integer,
                                 ByRef PO_ErrMsg As String,
                                 Optional ByVal PI_OldCnter As Integer = -1) As Integer

        Const C_FUNCTION_NAME As String = "Lock_D63_CUT"

        Lock_D63_CUT = -255

        Dim retc As Com01Def.Com01Err
        Dim sql As String
        Dim ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            sql = ""
            ' UPDLOCK keeps update locks on this slip's rows until the caller's transaction ends.
            ' Other writers are blocked until then. Outside a transaction, the locks last only for
            ' this statement.
            sql = sql & "SELECT MAX(CNTER) AS MAX_CNTER FROM D63_CUT WITH (UPDLOCK) "
            sql = sql & "WHERE "
            ' The lock is taken on DATA_NO and company only, so it covers every line of the slip
            ' at once.
            sql = sql & " DATA_NO = " & CStr(PI_DataNo) & " AND "
            sql = sql & " KAISYA_CD = '" & SqlEsc(PI_KaisyaCd) & "' "

            ds = New DataSet

            retc = Me.m_Com01.ExecuteAdapter(sql, ds, "")
            ' MAX over no rows still returns one row holding NULL. A slip with no lines therefore
            ' normally comes back as Ok with DBNull and is caught by the test below, while Inv is
            ' a second route to the same -150.
            Select Case retc
                Case Com01Def.Com01Err.Ok
                    'OK
                    If IsDBNull(ds.Tables(0).Rows(0).Item("MAX_CNTER")) Then
                        Lock_D63_CUT = -150
                        'データがない場合
                        PO_ErrMsg = "対象の切断データは他端末もしくは自端末により削除されています。" + vbCrLf +
                                    "(切断データヘッダ　データNo[" & CStr(PI_DataNo) & "])"
                        Exit Function
                    End If
                    If PI_OldCnter <> -1 Then
                        ' Every write of a cut row stores CNTER = Max_CNTER + 1, so any write
                        ' since the read raises MAX(CNTER). Example: the slip is read with a
                        ' maximum of 4 and one client saves it, storing 5. A second client still
                        ' holding 4 then gets -100 here.
                        If CInt(ds.Tables(0).Rows(0).Item("MAX_CNTER")) <> PI_OldCnter Then
                            Lock_D63_CUT = -100
                            'CNTER(排他制御用カウンタが異なる場合）
                            PO_ErrMsg = "対象の切断データに対して他端末もしくは自端末から更新処理が行われています。" + vbCrLf +
                                        "(切断データヘッダ　データNo[" & CStr(PI_DataNo) & "])"
                            Exit Function
                        End If
                    End If

                Case Com01Def.Com01Err.Inv
                    Lock_D63_CUT = -150
                    'データがない場合
                    PO_ErrMsg = "対象の切断データは他端末もしくは自端末により削除されています。" + vbCrLf +
                                "(切断データヘッダ　データNo[" & CStr(PI_DataNo) & "])"
                    Exit Function

                ' A lock conflict and other failures keep -255. Only a deletion or a counter
                ' change produce the special codes.
                Case Com01Def.Com01Err.LockErr
                    '他で処理中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" + vbCrLf +
                                "(切断データヘッダ　データNo[" & CStr(PI_DataNo) & "])"
                    Exit Function

                Case Else
                    'その他のエラー
                    PO_ErrMsg = "対象の切断データのロックに失敗しました。" + vbCrLf +
                                "(切断データヘッダ　データNo[" & CStr(PI_DataNo) & "])"
                    Exit Function

            End Select

            Lock_D63_CUT = 0


        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf +
            sf.GetMethod.ReflectedType.ToString() + vbCrLf +
            sf.GetMethod.Name
            Exit Function
        Finally
            'データセットを破棄
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
                '例外が発生しても、何もしない
            End Try
        End Try

    End Function

    ''************************************************************************************
    ''' <summary>
    ''' 切断Data　Insert
    ''' </summary>
    ''' <param name="PI_Struct"></param>
    ''' <param name="PI_MntYmd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 履歴()
    ''' 2021/11/24　   　　  新規作成
    ''' </remarks>
    Public Function Insert_D63_CUT(ByRef PI_Struct As gtypCut, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        Const C_FUNCTION_NAME As String = "Insert_D63_CUT"

        Insert_D63_CUT = -255

        Dim retc As Com01Def.Com01Err
        ' The statement is built as text, with string values escaped through SqlEsc and numbers
        ' rendered with CStr.
        Dim sql As New StringBuilder
        Dim nc As Integer

        Try
            PO_ErrMsg = ""

            sql.Length = 0
            ' The column list and the VALUES list must stay in the same order. Each has 38
            ' entries.
            sql.AppendLine(" INSERT INTO D63_CUT ( ")
            sql.AppendLine(" KAISYA_CD, ")
            sql.AppendLine(" DATA_NO, ")
            sql.AppendLine(" SETL_YMD, ")
            sql.AppendLine(" MON_SIMYMD, ")
            sql.AppendLine(" DEN_NO, ")
            sql.AppendLine(" TAN_CD, ")
            sql.AppendLine(" MEI_SEQ, ")
            sql.AppendLine(" LINE_NO, ")
            sql.AppendLine(" JDATA_NO, ")
            sql.AppendLine(" JYU_NO, ")
            sql.AppendLine(" JMEI_SEQ, ")
            sql.AppendLine(" DEN_YMD, ")
            sql.AppendLine(" DENKU_CD, ")
            sql.AppendLine(" HIN_CD, ")
            sql.AppendLine(" HIN_NM1, ")
            sql.AppendLine(" HIN_NM2, ")
            sql.AppendLine(" SUNPOU_1, ")
            sql.AppendLine(" SUNPOU_2, ")
            sql.AppendLine(" SUNPOU_3, ")
            sql.AppendLine(" SUNPOU_4, ")
            sql.AppendLine(" TANI_JUR, ")
            sql.AppendLine(" SOUKO_CD, ")
            sql.AppendLine(" LOT_RENBAN, ")
            sql.AppendLine(" LOT_NO, ")
            sql.AppendLine(" INSU, ")
            sql.AppendLine(" JUR, ")
            sql.AppendLine(" G_TANKA_KBN, ")
            sql.AppendLine(" GENTANKA, ")
            sql.AppendLine(" SUR_GENTANKA, ")
            sql.AppendLine(" JUR_GENTANKA, ")
            sql.AppendLine(" GENKA, ")
            sql.AppendLine(" BIKOU, ")
            sql.AppendLine(" YUKO_DATA_NO, ")
            sql.AppendLine(" TRK_YMD, ")
            sql.AppendLine(" MNT_YMD, ")
            sql.AppendLine(" CHG_YMD, ")
            sql.AppendLine(" INPMAN, ")
            sql.AppendLine(" CNTER ")
            sql.AppendLine(") VALUES (")
            sql.AppendLine(" '" & SqlEsc(PI_Struct.KAISYA_CD) & "', ")
            sql.AppendLine(" " & CStr(PI_Struct.DATA_NO) & ", ")
            sql.AppendLine(" '" & SqlEsc(PI_Struct.SETL_YMD) & "', ")
            sql.AppendLine(" '" & SqlEsc(PI_Struct.MON_SIMYMD) & "', ")
            sql.AppendLine(" " & CStr(PI_Struct.DEN_NO) & ", ")
            sql.AppendLine(" '" & SqlEsc(PI_Struct.TAN_CD) & "', ")
            sql.AppendLine(" " & CStr(PI_Struct.MEI_SEQ) & ", ")
            sql.AppendLine(" " & CStr(PI_Struct.LINE_NO) & ", ")
            sql.AppendLine(" " & CStr(PI_Struct.JDATA_NO) & ", ")
            sql.AppendLine(" '" & SqlEsc(PI_Struct.JYU_NO) & "', ")
            sql.AppendLine(" " & CStr(PI_Struct.JMEI_SEQ) & ", ")
            sql.AppendLine(" '" & SqlEsc(PI_Struct.DEN_YMD) & "', ")
            sql.AppendLine(" '" & SqlEsc(PI_Struct.DENKU_CD) & "', ")
            sql.AppendLine(" '" & SqlEsc(PI_Struct.HIN_CD) & "', ")
            ' The N prefix makes the literal Unicode, so Japanese names are not converted to the
            ' database's code page.
            sql.AppendLine(" N'" & SqlEsc(PI_Struct.HIN_NM1) & "', ")
            sql.AppendLine(" N'" & SqlEsc(PI_Struct.HIN_NM2) & "', ")
            ' CStr of a Decimal follows the current culture. The SQL text therefore depends on '.'
            ' being the decimal separator.
            sql.AppendLine(" " & CStr(PI_Struct.SUNPOU_1) & ", ")
            sql.AppendLine(" " & CStr(PI_Struct.SUNPOU_2) & ", ")
            sql.AppendLine(" " & CStr(PI_Struct.SUNPOU_3) & ", ")
            sql.AppendLine(" " & CStr(PI_Struct.SUNPOU_4) & ", ")
            sql.AppendLine(" " & CStr(PI_Struct.TANI_JUR) & ", ")
            sql.AppendLine(" '" & SqlEsc(PI_Struct.SOUKO_CD) & "', ")
            sql.AppendLine(" " & CStr(PI_Struct.LOT_RENBAN) & ", ")
            sql.AppendLine(" '" & SqlEsc(PI_Struct.LOT_NO) & "', ")
            sql.AppendLine(" " & CStr(PI_Struct.INSU) & ", ")
            ' A JUR above 9,999,999 is stored as 0. For example, 12,000,000 is written as 0.
            If PI_Struct.JUR <= 9999999 Then
                sql.AppendLine(" " & CStr(PI_Struct.JUR) & ", ")
            Else
                sql.AppendLine("  0, ")
            End If
            sql.AppendLine(" '" & SqlEsc(PI_Struct.G_TANKA_KBN) & "', ")
            sql.AppendLine(" " & CStr(PI_Struct.GENTANKA) & ", ")
            sql.AppendLine(" " & CStr(PI_Struct.SUR_GENTANKA) & ", ")
            sql.AppendLine(" " & CStr(PI_Struct.JUR_GENTANKA) & ", ")
            sql.AppendLine(" " & CStr(PI_Struct.GENKA) & ", ")
            sql.AppendLine(" N'" & SqlEsc(PI_Struct.BIKOU) & "', ")
            sql.AppendLine(" " & CStr(PI_Struct.YUKO_DATA_NO) & ", ")
            ' Registration, maintenance and change time all take PI_MntYmd, so every row written
            ' in one save shares one timestamp.
            sql.AppendLine(" '" & SqlEsc(PI_MntYmd) & "', ")
            sql.AppendLine(" '" & SqlEsc(PI_MntYmd) & "', ")
            sql.AppendLine(" '" & SqlEsc(PI_MntYmd) & "', ")
            ' INPMAN records the current user from FK01, not the value held in the record.
            sql.AppendLine(" '" & SqlEsc(FK01.gstrInpMan) & "', ")
            ' A freshly initialized record has Max_CNTER 0, so new rows start at CNTER 1. For an
            ' existing slip, this continues from the maximum read.
            sql.AppendLine(" " & CStr(PI_Struct.Max_CNTER + 1) & " ")
            sql.AppendLine(") ")

            ' nc receives the affected-row count, which the insert does not check.
            retc = Me.m_Com01.RunSql(sql.ToString, nc)
            Select Case retc
                Case Com01Def.Com01Err.Ok
                    'OK

                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" + vbCrLf +
                                "(切断データ　データNo[" & CStr(PI_Struct.DATA_NO) & "]　明細SEQ[" & CStr(PI_Struct.MEI_SEQ) & "])"
                    Exit Function

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" + vbCrLf +
                                "(切断データ データNo[" & CStr(PI_Struct.DATA_NO) & "]　明細SEQ[" & CStr(PI_Struct.MEI_SEQ) & "])"
                    Exit Function

                Case Else
                    'その他のエラー
                    PO_ErrMsg = "切断データの追加に失敗しました。" + vbCrLf +
                                "(切断データ　データNo[" & CStr(PI_Struct.DATA_NO) & "]　明細SEQ[" & CStr(PI_Struct.MEI_SEQ) & "])"
                    Exit Function
            End Select

            Insert_D63_CUT = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf +
            sf.GetMethod.ReflectedType.ToString() + vbCrLf +
            sf.GetMethod.Name
            Exit Function
        End Try

    End Function
    ''************************************************************************************
    ''' <summary>
    ''' D63_CUTの更新
    ''' </summary>
    ''' <param name="PI_Struct"></param>
    ''' <param name="PI_MntYmd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 履歴()
    ''' 2021/11/24　   　　  新規作成
    ''' </remarks>
    Public Function Update_D63_CUT(ByRef PI_Struct As gtypCut,
                                   ByVal PI_MntYmd As String,
                                   ByRef PO_ErrMsg As String) As Integer

        Const C_FUNCTION_NAME As String = "Update_D63_CUT"

        Update_D63_CUT = -255

        Dim retc As Com01Def.Com01Err
        Dim sql As New StringBuilder
        Dim nc As Integer

        Try
            PO_ErrMsg = ""

            sql.Length = 0

            ' The key columns DATA_NO, MEI_SEQ and KAISYA_CD are also assigned. They receive the
            ' same values the WHERE clause uses, so they do not change.
            sql.AppendLine(" UPDATE D63_CUT SET ")
            sql.AppendLine(" KAISYA_CD = '" & SqlEsc(PI_Struct.KAISYA_CD) & "', ")
            sql.AppendLine(" DATA_NO = " & CStr(PI_Struct.DATA_NO) & ", ")
            sql.AppendLine(" SETL_YMD = '" & SqlEsc(PI_Struct.SETL_YMD) & "', ")
            sql.AppendLine(" MON_SIMYMD = '" & SqlEsc(PI_Struct.MON_SIMYMD) & "', ")
            sql.AppendLine(" DEN_NO = " & CStr(PI_Struct.DEN_NO) & ", ")
            sql.AppendLine(" MEI_SEQ = " & CStr(PI_Struct.MEI_SEQ) & ", ")
            sql.AppendLine(" LINE_NO = " & CStr(PI_Struct.LINE_NO) & ", ")
            sql.AppendLine(" JDATA_NO = " & CStr(PI_Struct.JDATA_NO) & ", ")
            sql.AppendLine(" JYU_NO = '" & SqlEsc(PI_Struct.JYU_NO) & "', ")
            sql.AppendLine(" JMEI_SEQ = " & CStr(PI_Struct.JMEI_SEQ) & ", ")
            sql.AppendLine(" DEN_YMD = '" & SqlEsc(PI_Struct.DEN_YMD) & "', ")
            sql.AppendLine(" TAN_CD = '" & SqlEsc(PI_Struct.TAN_CD) & "', ")
            sql.AppendLine(" DENKU_CD = '" & SqlEsc(PI_Struct.DENKU_CD) & "', ")
            sql.AppendLine(" HIN_CD = '" & SqlEsc(PI_Struct.HIN_CD) & "', ")
            sql.AppendLine(" HIN_NM1 = N'" & SqlEsc(PI_Struct.HIN_NM1) & "', ")
            sql.AppendLine(" HIN_NM2 = N'" & SqlEsc(PI_Struct.HIN_NM2) & "', ")
            sql.AppendLine(" SUNPOU_1 = " & CStr(PI_Struct.SUNPOU_1) & ", ")
            sql.AppendLine(" SUNPOU_2 = " & CStr(PI_Struct.SUNPOU_2) & ", ")
            sql.AppendLine(" SUNPOU_3 = " & CStr(PI_Struct.SUNPOU_3) & ", ")
            sql.AppendLine(" SUNPOU_4 = " & CStr(PI_Struct.SUNPOU_4) & ", ")
            sql.AppendLine(" TANI_JUR = " & CStr(PI_Struct.TANI_JUR) & ", ")
            sql.AppendLine(" SOUKO_CD = '" & SqlEsc(PI_Struct.SOUKO_CD) & "', ")
            sql.AppendLine(" LOT_RENBAN = " & CStr(PI_Struct.LOT_RENBAN) & ", ")
            sql.AppendLine(" LOT_NO = '" & SqlEsc(PI_Struct.LOT_NO) & "', ")
            sql.AppendLine(" INSU = " & CStr(PI_Struct.INSU) & ", ")
            ' Same cap as the insert: a JUR above 9,999,999 is stored as 0.
            If PI_Struct.JUR <= 9999999 Then
                sql.AppendLine(" JUR = " & CStr(PI_Struct.JUR) & ", ")
            Else
                sql.AppendLine(" JUR = 0, ")
            End If
            sql.AppendLine(" G_TANKA_KBN = '" & SqlEsc(PI_Struct.G_TANKA_KBN) & "', ")
            sql.AppendLine(" GENTANKA = " & CStr(PI_Struct.GENTANKA) & ", ")
            sql.AppendLine(" SUR_GENTANKA = " & CStr(PI_Struct.SUR_GENTANKA) & ", ")
            sql.AppendLine(" JUR_GENTANKA = " & CStr(PI_Struct.JUR_GENTANKA) & ", ")
            sql.AppendLine(" GENKA = " & CStr(PI_Struct.GENKA) & ", ")
            sql.AppendLine(" BIKOU = N'" & SqlEsc(PI_Struct.BIKOU) & "', ")
            ' TRK_YMD is not in the SET list, so the original registration time stays while
            ' MNT_YMD and CHG_YMD move to PI_MntYmd.
            sql.AppendLine(" MNT_YMD = '" & SqlEsc(PI_MntYmd) & "', ")
            sql.AppendLine(" CHG_YMD = '" & SqlEsc(PI_MntYmd) & "', ")
            ' INPMAN is taken from the record here, whereas Insert_D63_CUT writes the current
            ' user.
            sql.AppendLine(" INPMAN = '" & SqlEsc(PI_Struct.INPMAN) & "', ")
            ' The new CNTER is Max_CNTER + 1 from this record. Lock_D63_CUT's check relies on the
            ' stored maximum growing with each save.
            sql.AppendLine(" CNTER = " & CStr(PI_Struct.Max_CNTER + 1) & " ")

            sql.AppendLine(" WHERE ")
            ' One row is targeted: the line identified by DATA_NO and MEI_SEQ within the company.
            sql.AppendLine(" DATA_NO = " & CStr(PI_Struct.DATA_NO) & " AND ")
            sql.AppendLine(" MEI_SEQ = " & CStr(PI_Struct.MEI_SEQ) & " AND ")
            sql.AppendLine(" KAISYA_CD = '" & SqlEsc(PI_Struct.KAISYA_CD) & "' ")

            retc = Me.m_Com01.RunSql(sql.ToString, nc)
            Select Case retc
                Case Com01Def.Com01Err.Ok
                    ' Zero rows updated counts as a failure: the row was deleted after it was
                    ' read.
                    If nc = 0 Then
                        '更新した件数が0件の場合
                        PO_ErrMsg = "更新データがありませんでした。" + vbCrLf +
                                    "(切断データボディ　データNo[" & CStr(PI_Struct.DATA_NO) & "]　明細SEQ[" & CStr(PI_Struct.MEI_SEQ) & "])"
                        Exit Function
                    End If
                Case Com01Def.Com01Err.LockErr
                    '他で処理中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" + vbCrLf +
                                "(切断データボディ　データNo[" & CStr(PI_Struct.DATA_NO) & "]　明細SEQ[" & CStr(PI_Struct.MEI_SEQ) & "])"
                    Exit Function

                Case Else
                    'その他のエラー
                    PO_ErrMsg = "切断データボディの更新に失敗しました。" + vbCrLf +
                                "(切断データボディ　データNo[" & CStr(PI_Struct.DATA_NO) & "]　明細SEQ[" & CStr(PI_Struct.MEI_SEQ) & "])"
                    Exit Function
            End Select

            Update_D63_CUT = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf +
            sf.GetMethod.ReflectedType.ToString() + vbCrLf +
            sf.GetMethod.Name
            Exit Function
        End Try

    End Function
    ''************************************************************************************
    ''' <summary>
    ''' D63_CUTのdelete
    ''' </summary>
    ''' <param name="PI_KaisyaCd"></param>
    ''' <param name="PI_DataNo"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <param name="PI_MeiSeq"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 履歴()
    ''' 2021/11/24　   　　  新規作成
    ''' </remarks>
    Public Function Delete_D63_CUT(ByVal PI_KaisyaCd As String,
                                   ByVal PI_DataNo As Integer,
                                   ByRef PO_ErrMsg As String,
                                   Optional ByVal PI_MeiSeq As Integer = -1) As Integer

        Const C_FUNCTION_NAME As String = "Delete_D63_CUT"

        Delete_D63_CUT = -255

        Try
            PO_ErrMsg = ""

            Dim retc As Com01Def.Com01Err
            Dim sql As String
            Dim nc As Integer

            sql = ""
            sql = sql & "DELETE FROM D63_CUT "
            sql = sql & "WHERE "
            sql = sql & " DATA_NO = " & CStr(PI_DataNo) & " AND "

            ' Omitting PI_MeiSeq (-1) deletes every row of the slip.
            If PI_MeiSeq <> -1 Then
                sql = sql & " MEI_SEQ = " & CStr(PI_MeiSeq) & " AND "
            End If

            sql = sql & " KAISYA_CD = '" & SqlEsc(PI_KaisyaCd) & "' "

            ' The row count is not checked, so deleting lines that are already gone still returns
            ' 0.
            retc = Me.m_Com01.RunSql(sql, nc)
            Select Case retc
                Case Com01Def.Com01Err.Ok
                    'OK

                Case Com01Def.Com01Err.LockErr
                    '他で処理中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    ' The message names the single line, or 全て when the whole slip was targeted.
                    If PI_MeiSeq <> -1 Then
                        PO_ErrMsg = PO_ErrMsg + vbCrLf &
                                    "(切断データ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[" & CStr(PI_MeiSeq) & "])"
                    Else
                        PO_ErrMsg = PO_ErrMsg + vbCrLf &
                                    "(切断データ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[全て])"
                    End If
                    Exit Function

                Case Else
                    'その他のエラー
                    PO_ErrMsg = "切断データボディの更新に失敗しました。"
                    If PI_MeiSeq <> -1 Then
                        PO_ErrMsg = PO_ErrMsg + vbCrLf &
                                    "(切断データ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[" & CStr(PI_MeiSeq) & "])"
                    Else
                        PO_ErrMsg = PO_ErrMsg + vbCrLf &
                                    "(切断データ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[全て])"
                    End If
                    Exit Function
            End Select

            Delete_D63_CUT = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf +
            sf.GetMethod.ReflectedType.ToString() + vbCrLf +
            sf.GetMethod.Name
            Exit Function

        End Try
    End Function
    ''************************************************************************************
    ''' <summary>
    ''' D63_CUT用の履歴生成insert
    ''' </summary>
    ''' <param name="PI_KaisyaCd"></param>
    ''' <param name="PI_DataNo"></param>
    ''' <param name="PI_LogKbn"></param>
    ''' <param name="PI_MntYmd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 履歴()
    ''' 2021/11/24　   　　  新規作成
    ''' </remarks>
    Public Function Insert_DR63_CUT_LOG_All(ByVal PI_KaisyaCd As String,
                                     ByVal PI_DataNo As Integer,
                                     ByVal PI_LogKbn As FKDef.genmLogKbn,
                                     ByVal PI_MntYmd As String,
                                     ByRef PO_ErrMsg As String) As Integer

        Const C_FUNCTION_NAME As String = "Insert_DR63_CUT_LOG_All"


        Insert_DR63_CUT_LOG_All = -255

        Dim retc As Com01Def.Com01Err
        Dim sql As New StringBuilder
        Dim nc As Integer

        Try
            PO_ErrMsg = ""

            sql.Length = 0
            ' INSERT with SELECT copies every current D63_CUT row of the slip into the log in one
            ' statement. The row count is not checked, so a slip with no rows logs nothing and
            ' still returns 0.
            sql.AppendLine("INSERT INTO DR63_CUT_LOG ( ")
            sql.AppendLine(" KAISYA_CD, ")
            sql.AppendLine(" DATA_NO, ")
            sql.AppendLine(" SETL_YMD, ")
            sql.AppendLine(" MON_SIMYMD, ")
            sql.AppendLine(" DEN_NO, ")
            sql.AppendLine(" MEI_SEQ, ")
            sql.AppendLine(" LINE_NO, ")
            sql.AppendLine(" JDATA_NO, ")
            sql.AppendLine(" JYU_NO, ")
            sql.AppendLine(" JMEI_SEQ, ")
            sql.AppendLine(" DEN_YMD, ")
            sql.AppendLine(" TAN_CD, ")
            sql.AppendLine(" DENKU_CD, ")
            sql.AppendLine(" HIN_CD, ")
            sql.AppendLine(" HIN_NM1, ")
            sql.AppendLine(" HIN_NM2, ")
            sql.AppendLine(" SUNPOU_1, ")
            sql.AppendLine(" SUNPOU_2, ")
            sql.AppendLine(" SUNPOU_3, ")
            sql.AppendLine(" SUNPOU_4, ")
            sql.AppendLine(" TANI_JUR, ")
            sql.AppendLine(" SOUKO_CD, ")
            sql.AppendLine(" LOT_RENBAN, ")
            sql.AppendLine(" LOT_NO, ")
            sql.AppendLine(" INSU, ")
            sql.AppendLine(" JUR, ")
            sql.AppendLine(" G_TANKA_KBN, ")
            sql.AppendLine(" GENTANKA, ")
            sql.AppendLine(" GENKA, ")
            sql.AppendLine(" BIKOU, ")
            sql.AppendLine(" LOG_FL, ")
            sql.AppendLine(" TRK_YMD, ")
            sql.AppendLine(" MNT_YMD, ")
            sql.AppendLine(" CHG_YMD, ")
            sql.AppendLine(" INPMAN, ")
            sql.AppendLine(" CNTER ")
            sql.AppendLine("  ) ")
            sql.AppendLine("  SELECT ")
            sql.AppendLine(" CUT.KAISYA_CD, ")
            sql.AppendLine(" CUT.DATA_NO, ")
            sql.AppendLine(" CUT.SETL_YMD, ")
            sql.AppendLine(" CUT.MON_SIMYMD, ")
            sql.AppendLine(" CUT.DEN_NO, ")
            sql.AppendLine(" CUT.MEI_SEQ, ")
            sql.AppendLine(" CUT.LINE_NO, ")
            sql.AppendLine(" CUT.JDATA_NO, ")
            sql.AppendLine(" CUT.JYU_NO, ")
            sql.AppendLine(" CUT.JMEI_SEQ, ")
            sql.AppendLine(" CUT.DEN_YMD, ")
            sql.AppendLine(" CUT.TAN_CD, ")
            sql.AppendLine(" CUT.DENKU_CD, ")
            sql.AppendLine(" CUT.HIN_CD, ")
            sql.AppendLine(" CUT.HIN_NM1, ")
            sql.AppendLine(" CUT.HIN_NM2, ")
            sql.AppendLine(" CUT.SUNPOU_1, ")
            sql.AppendLine(" CUT.SUNPOU_2, ")
            sql.AppendLine(" CUT.SUNPOU_3, ")
            sql.AppendLine(" CUT.SUNPOU_4, ")
            sql.AppendLine(" CUT.TANI_JUR, ")
            sql.AppendLine(" CUT.SOUKO_CD, ")
            sql.AppendLine(" CUT.LOT_RENBAN, ")
            sql.AppendLine(" CUT.LOT_NO, ")
            sql.AppendLine(" CUT.INSU, ")
            sql.AppendLine(" CUT.JUR, ")
            sql.AppendLine(" CUT.G_TANKA_KBN, ")
            sql.AppendLine(" CUT.GENTANKA, ")
            sql.AppendLine(" CUT.GENKA, ")
            sql.AppendLine(" CUT.BIKOU, ")
            ' CType of an enum to String in VB yields its numeric value, so LOG_FL stores a
            ' number, not the member name.
            sql.AppendLine(" '" + CType(PI_LogKbn, String) + "', ")
            ' TRK_YMD keeps the row's original value, while MNT_YMD and CHG_YMD take PI_MntYmd.
            sql.AppendLine("   CUT.TRK_YMD, ")
            sql.AppendLine("   '" & SqlEsc(PI_MntYmd) & "', ")
            sql.AppendLine("   '" & SqlEsc(PI_MntYmd) & "', ")
            ' On a Delete log, the current user is recorded as INPMAN. Insert and update logs keep
            ' the row's own INPMAN.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                sql.AppendLine("   '" & SqlEsc(FK01.gstrInpMan) & "', ")
            Else
                sql.AppendLine("   CUT.INPMAN, ")
            End If

            ' CNTER is copied as stored, so each log row shows the counter the live row had at
            ' that moment.
            sql.AppendLine("   CUT.CNTER ")
            sql.AppendLine("  FROM ")
            sql.AppendLine("   D63_CUT AS CUT ")

            sql.AppendLine("  WHERE ")
            sql.AppendLine("   CUT.DATA_NO = " & CStr(PI_DataNo) & " AND ")
            sql.AppendLine("   CUT.KAISYA_CD = '" & SqlEsc(PI_KaisyaCd) & "' ")

            retc = Me.m_Com01.RunSql(sql.ToString, nc)
            Select Case retc
                Case Com01Def.Com01Err.Ok

                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" + vbCrLf +
                                "(切断履歴データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                    Exit Function

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" + vbCrLf +
                                "(切断履歴データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                    Exit Function

                Case Else
                    'その他のエラー
                    PO_ErrMsg = "切断履歴データボディの追加に失敗しました。" + vbCrLf +
                                "(切断履歴データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                    Exit Function
            End Select

            Insert_DR63_CUT_LOG_All = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf +
            sf.GetMethod.ReflectedType.ToString() + vbCrLf +
            sf.GetMethod.Name
            Exit Function
        End Try
    End Function
    ''************************************************************************************
    ''' <summary>
    ''' 倉庫商品別累計insert
    ''' </summary>
    ''' <param name="PI_KaisyaCd"></param>
    ''' <param name="PI_DataNo"></param>
    ''' <param name="PI_MntYmd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 履歴()
    ''' 2021/11/24　   　　  新規作成
    ''' </remarks>
    Private Function Insert_R31_SOUKO_HIN(ByVal PI_KaisyaCd As String,
                                          ByVal PI_DataNo As Integer,
                                          ByVal PI_MntYmd As String,
                                          ByRef PO_ErrMsg As String) As Integer

        Const C_FUNCTION_NAME As String = "Insert_R31_SOUKO_HIN"

        Insert_R31_SOUKO_HIN = -255

        Dim retc As Com01Def.Com01Err
        Dim sql As New StringBuilder
        Dim nc As Integer

        Try
            PO_ErrMsg = ""

            sql.Length = 0
            ' One ledger row is derived per qualifying cut line of the slip. Quantities and
            ' amounts are signed by the division's two signs from C06.
            sql.AppendLine(" INSERT INTO R31_SOUKO_HIN ")
            sql.AppendLine(" ( ")
            sql.AppendLine(" KAISYA_CD, ")
            sql.AppendLine(" SOUKO_CD, ")
            sql.AppendLine(" HIN_CD, ")
            sql.AppendLine(" SUNPOU_1, ")
            sql.AppendLine(" SUNPOU_2, ")
            sql.AppendLine(" SUNPOU_3, ")
            sql.AppendLine(" SUNPOU_4, ")
            sql.AppendLine(" LOT_RENBAN, ")
            sql.AppendLine(" LOT_NO, ")
            sql.AppendLine(" DEN_YMD, ")
            sql.AppendLine(" INOUT_YMD, ")
            sql.AppendLine(" DEN_BNR_CD, ")
            sql.AppendLine(" DATA_NO, ")
            sql.AppendLine(" DEN_NO, ")
            sql.AppendLine(" MEI_SEQ, ")
            sql.AppendLine(" DENKU_CD, ")
            sql.AppendLine(" SUR, ")
            sql.AppendLine(" JUR, ")
            sql.AppendLine(" NAGASA, ")
            sql.AppendLine(" ZEIOFF, ")
            sql.AppendLine(" URI_TANKA, ")
            sql.AppendLine(" URI_KIN, ")
            sql.AppendLine(" G_TANKA_KBN, ")
            sql.AppendLine(" CALC_SUR_GENTANKA, ")
            sql.AppendLine(" CALC_JUR_GENTANKA, ")
            sql.AppendLine(" TRK_YMD, ")
            sql.AppendLine(" MNT_YMD, ")
            sql.AppendLine(" INPMAN ")
            sql.AppendLine(" ) ")
            sql.AppendLine(" SELECT  ")
            sql.AppendLine(" C.KAISYA_CD, ")
            sql.AppendLine(" C.SOUKO_CD, ")
            sql.AppendLine(" C.HIN_CD, ")
            sql.AppendLine(" C.SUNPOU_1, ")
            sql.AppendLine(" C.SUNPOU_2, ")
            sql.AppendLine(" C.SUNPOU_3, ")
            sql.AppendLine(" C.SUNPOU_4, ")
            sql.AppendLine(" C.LOT_RENBAN, ")
            sql.AppendLine(" C.LOT_NO, ")
            ' DEN_YMD serves as both the slip date and the in/out date.
            sql.AppendLine(" C.DEN_YMD AS DEN_YMD, ")
            sql.AppendLine(" C.DEN_YMD AS INOUT_YMD, ")
            ' DEN_BNR_CD 'D' tags these rows so that Delete_R31_SOUKO_HIN can find them again.
            sql.AppendLine(" 'D' AS DEN_BNR_CD, ")
            sql.AppendLine(" C.DATA_NO, ")
            sql.AppendLine(" C.DEN_NO, ")
            sql.AppendLine(" C.MEI_SEQ, ")
            sql.AppendLine(" C.DENKU_CD, ")
            ' Example: INSU 3 with SUR_FUGO 1 and ZAIK_FUGO -1 posts SUR -3.
            sql.AppendLine(" C.INSU * C06.SUR_FUGO * C06.ZAIK_FUGO AS SUR, ")
            sql.AppendLine(" C.JUR * C06.SUR_FUGO * C06.ZAIK_FUGO AS JUR, ")
            ' NAGASA, URI_TANKA and URI_KIN are always 0 for rows written here.
            sql.AppendLine(" 0 AS NAGASA, ")
            ' Example: K with JUR 2.5 and GENTANKA 100 gives 250, then signs 1 and -1 give -250.
            ' When the quantity or the unit price is 0, the unit price itself is used. So JUR 0
            ' and GENTANKA 100 gives 100, or -100 after signs.
            sql.AppendLine(" (CASE C.G_TANKA_KBN WHEN 'K' THEN  ")
            sql.AppendLine(" " & vbTab & vbTab & "CASE WHEN C.JUR =0 OR C.GENTANKA = 0 THEN C.GENTANKA ELSE (C.JUR * C.GENTANKA) END ")
            sql.AppendLine(" ELSE ")
            sql.AppendLine(" " & vbTab & vbTab & "CASE WHEN C.INSU =0 OR C.GENTANKA = 0 THEN C.GENTANKA ELSE (C.INSU * C.GENTANKA) END ")
            sql.AppendLine(" END) * C06.SUR_FUGO * C06.ZAIK_FUGO AS ZEIOFF, ")
            sql.AppendLine(" 0 AS URI_TANKA, ")
            sql.AppendLine(" 0 AS URI_KIN, ")
            sql.AppendLine(" C.G_TANKA_KBN, ")
            ' Cost unit prices are carried only on rows whose stock sign is -1; all other rows get
            ' 0.
            sql.AppendLine(" CASE C06.ZAIK_FUGO WHEN -1 THEN C.SUR_GENTANKA ELSE 0 END AS CALC_SUR_GENTANKA,  ")
            sql.AppendLine(" CASE C06.ZAIK_FUGO WHEN -1 THEN C.JUR_GENTANKA ELSE 0 END AS CALC_JUR_GENTANKA, ")
            ' The timestamps take PI_MntYmd, and INPMAN takes the current user from FK01.
            sql.AppendLine(" '" & SqlEsc(PI_MntYmd) & "' AS TRK_YMD, ")
            sql.AppendLine(" '" & SqlEsc(PI_MntYmd) & "' AS MNT_YMD, ")
            sql.AppendLine(" '" & SqlEsc(FK01.gstrInpMan) & "' AS INPMAN ")
            sql.AppendLine(" FROM D63_CUT AS C ")
            sql.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
            sql.AppendLine(" C06.DENKU_CD = C.DENKU_CD AND ")
            sql.AppendLine(" C06.KAISYA_CD ='" & SqlEsc(PI_KaisyaCd) & "' ")
            sql.AppendLine(" WHERE  ")
            ' Only rows of this DATA_NO and this company are read.
            sql.AppendLine(" C.DATA_NO = " & CStr(PI_DataNo) & " AND ")
            sql.AppendLine(" C.SOUKO_CD <>'' AND ")
            sql.AppendLine(" C.HIN_CD <>'' AND ")
            ' These conditions also drop rows with no matching C06 entry, since a NULL sign fails
            ' "<> 0". Rows with a zero sign or an empty warehouse or item are not posted either.
            sql.AppendLine(" C06.SUR_FUGO <> 0 AND ")
            sql.AppendLine(" C06.ZAIK_FUGO <>0 AND ")
            sql.AppendLine(" C.KAISYA_CD ='" & SqlEsc(PI_KaisyaCd) & "' ")

            ' nc is not checked, so a slip with no qualifying rows posts nothing and returns 0.
            retc = Me.m_Com01.RunSql(sql.ToString, nc)
            Select Case retc
                Case Com01Def.Com01Err.Ok

                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" + vbCrLf +
                                "(倉庫商品累計(通常商品分)　切断データNo[" & CStr(PI_DataNo) & "])"
                    Exit Function

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" + vbCrLf +
                                "(倉庫商品累計(通常商品分)　切断データNo[" & CStr(PI_DataNo) & "])"
                    Exit Function

                Case Else
                    'その他のエラー
                    PO_ErrMsg = "倉庫商品累計の追加に失敗しました。" + vbCrLf +
                                "(倉庫商品累計(通常商品分)　切断データNo[" & CStr(PI_DataNo) & "])"
                    Exit Function
            End Select

            Insert_R31_SOUKO_HIN = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf +
            sf.GetMethod.ReflectedType.ToString() + vbCrLf +
            sf.GetMethod.Name
            Exit Function
        End Try
    End Function
    ''************************************************************************************
    ''' <summary>
    ''' 倉庫商品累計delete
    ''' </summary>
    ''' <param name="PI_KaisyaCd"></param>
    ''' <param name="PI_DataNo"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 履歴()
    ''' 2021/11/24　   　　  新規作成
    ''' </remarks>
    Private Function Delete_R31_SOUKO_HIN(ByVal PI_KaisyaCd As String,
                                          ByVal PI_DataNo As Integer,
                                          ByRef PO_ErrMsg As String) As Integer

        Const C_FUNCTION_NAME As String = "Delete_R31_SOUKO_HIN"

        Delete_R31_SOUKO_HIN = -255

        Try
            PO_ErrMsg = ""
            Dim retc As Com01Def.Com01Err
            Dim sql As String
            Dim nc As Integer

            sql = ""
            sql = sql & "DELETE FROM R31_SOUKO_HIN "
            sql = sql & "WHERE "
            ' 'D' matches the DEN_BNR_CD written by Insert_R31_SOUKO_HIN, so only this slip type's
            ' ledger rows with this DATA_NO are removed.
            sql = sql & " DEN_BNR_CD = 'D' AND "
            ' All ledger rows of the slip go at once, whatever their MEI_SEQ.
            sql = sql & " DATA_NO = " & CStr(PI_DataNo) & " AND "
            sql = sql & " KAISYA_CD = '" & SqlEsc(PI_KaisyaCd) & "' "

            ' nc is not checked, so a slip with no ledger rows still returns 0.
            retc = Me.m_Com01.RunSql(sql, nc)
            Select Case retc
                Case Com01Def.Com01Err.Ok
                    'OK

                Case Com01Def.Com01Err.LockErr
                    '他で処理中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg + vbCrLf &
                                "(倉庫商品累計　切断データNo[" & CStr(PI_DataNo) & "])"
                    Exit Function

                Case Else
                    'その他のエラー
                    PO_ErrMsg = "倉庫商品累計の更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg + vbCrLf &
                                "(倉庫商品累計　切断データNo[" & CStr(PI_DataNo) & "])"
                    Exit Function
            End Select

            Delete_R31_SOUKO_HIN = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf +
            sf.GetMethod.ReflectedType.ToString() + vbCrLf +
            sf.GetMethod.Name
            Exit Function

        End Try
    End Function
    ''************************************************************************************
    ''' <summary>
    ''' LOT管理テーブルinsert
    ''' </summary>
    ''' <param name="PI_KaisyaCd"></param>
    ''' <param name="PI_DataNo"></param>
    ''' <param name="PI_MntYmd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 履歴()
    ''' 2021/11/24　   　　  新規作成
    ''' </remarks>
    Private Function Insert_R33_LOT(ByVal PI_KaisyaCd As String,
                                          ByVal PI_DataNo As Integer,
                                          ByVal PI_MntYmd As String,
                                          ByRef PO_ErrMsg As String) As Integer
        Const C_FUNCTION_NAME As String = "Insert_R33_LOT"

        Insert_R33_LOT = -255

        Dim retc As Com01Def.Com01Err
        Dim sql As New StringBuilder
        Dim nc As Integer

        Try
            PO_ErrMsg = ""

            sql.Length = 0
            ' Lot rows are derived from the stored cut rows of the slip, one per D14 line that has
            ' a lot serial.
            sql.AppendLine("INSERT INTO R33_LOT ")
            sql.AppendLine("(KAISYA_CD, ")
            sql.AppendLine("LOT_RENBAN, ")
            sql.AppendLine("ORG_LOT_RENBAN, ")
            sql.AppendLine("DEN_BNR_CD, ")
            sql.AppendLine("DATA_NO, ")
            sql.AppendLine("MEI_SEQ, ")
            sql.AppendLine("LOT_NO, ")
            sql.AppendLine("LOT_IN_YMD, ")
            sql.AppendLine("G_TANKA_KBN, ")
            sql.AppendLine("KIKAKU, ")
            sql.AppendLine("BIKOU, ")
            sql.AppendLine("MILL_NO, ")
            sql.AppendLine("LOT_SUR_GENTANKA, ")
            sql.AppendLine("LOT_JUR_GENTANKA, ")
            sql.AppendLine("LOT_SUNPOU_1, ")
            sql.AppendLine("LOT_SUNPOU_2, ")
            sql.AppendLine("LOT_SUNPOU_4, ")
            sql.AppendLine("LOT_INSU, ")
            sql.AppendLine("LOT_JUR, ")
            sql.AppendLine("TRK_YMD, ")
            sql.AppendLine("MNT_YMD, ")
            sql.AppendLine("INPMAN) ")
            sql.AppendLine("SELECT  ")
            sql.AppendLine("C.KAISYA_CD, ")
            sql.AppendLine("C.LOT_RENBAN, ")
            ' Example: LOT_RENBAN 57 gives 'S57E'.
            sql.AppendLine("'S' + CAST(C.LOT_RENBAN AS VARCHAR) + 'E' AS ORG_LOT_RENBAN, ")
            sql.AppendLine("'D' AS DEN_BNR_CD, ")
            sql.AppendLine("C.DATA_NO, ")
            sql.AppendLine("C.MEI_SEQ, ")
            sql.AppendLine("C.LOT_NO, ")
            ' LOT_IN_YMD takes the slip date.
            sql.AppendLine("C.DEN_YMD, ")
            sql.AppendLine("C.G_TANKA_KBN, ")
            ' KIKAKU is filled from HIN_NM2, and MILL_NO is written as an empty string.
            sql.AppendLine("C.HIN_NM2, ")
            sql.AppendLine("C.BIKOU, ")
            sql.AppendLine("'' AS MILL_NO, ")
            sql.AppendLine("C.SUR_GENTANKA, ")
            sql.AppendLine("C.JUR_GENTANKA, ")
            ' Only SUNPOU_1, 2 and 4 are carried into the lot row. This statement writes no third
            ' size column.
            sql.AppendLine("C.SUNPOU_1, ")
            sql.AppendLine("C.SUNPOU_2, ")
            sql.AppendLine("C.SUNPOU_4, ")
            sql.AppendLine("C.INSU, ")
            sql.AppendLine("C.JUR, ")
            sql.AppendLine(" '" & SqlEsc(PI_MntYmd) & "' AS TRK_YMD, ")
            sql.AppendLine(" '" & SqlEsc(PI_MntYmd) & "' AS MNT_YMD, ")
            ' INPMAN comes from the cut row here, while Insert_R31_SOUKO_HIN records the current
            ' user.
            sql.AppendLine(" C.INPMAN ")
            sql.AppendLine("FROM D63_CUT AS C  ")
            sql.AppendLine("WHERE  ")
            sql.AppendLine("C.DATA_NO = " & CStr(PI_DataNo) & " AND  ")
            ' Only D14 rows that have been given a lot serial create lot rows. This matches the
            ' rows that get a lot serial in the insert and update paths.
            sql.AppendLine("C.DENKU_CD IN ('D14') AND ")
            sql.AppendLine("C.LOT_RENBAN <> 0 AND ")
            sql.AppendLine("C.KAISYA_CD = '" & SqlEsc(PI_KaisyaCd) & "' ")

            retc = Me.m_Com01.RunSql(sql.ToString, nc)
            Select Case retc
                Case Com01Def.Com01Err.Ok

                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" + vbCrLf +
                                "(Lot管理ﾃｰﾌﾞﾙ　切断データNo[" & CStr(PI_DataNo) & "])"
                    Exit Function

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" + vbCrLf +
                                "(Lot管理ﾃｰﾌﾞﾙ　切断データNo[" & CStr(PI_DataNo) & "])"
                    Exit Function

                Case Else
                    'その他のエラー
                    PO_ErrMsg = "在庫管理テーブルの追加に失敗しました。" + vbCrLf +
                                "(Lot管理ﾃｰﾌﾞﾙ　切断データNo[" & CStr(PI_DataNo) & "])"
                    Exit Function
            End Select

            Insert_R33_LOT = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf +
            sf.GetMethod.ReflectedType.ToString() + vbCrLf +
            sf.GetMethod.Name
            Exit Function
        End Try

    End Function

    ''************************************************************************************
    ''' <summary>
    ''' Lot管理テーブルdelete
    ''' </summary>
    ''' <param name="PI_KaisyaCd"></param>
    ''' <param name="PI_DataNo"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 履歴()
    ''' 2021/11/24　   　　  新規作成
    ''' </remarks>
    Private Function Delete_R33_LOT(ByVal PI_KaisyaCd As String,
                                    ByVal PI_DataNo As Integer,
                                    ByRef PO_ErrMsg As String) As Integer

        Const C_FUNCTION_NAME As String = "Delete_R33_LOT"

        Delete_R33_LOT = -255

        Dim retc As Com01Def.Com01Err
        Dim sql As New StringBuilder
        Dim nc As Integer

        Try
            PO_ErrMsg = ""

            sql.Length = 0
            sql.AppendLine("DELETE FROM R33_LOT ")
            sql.AppendLine("WHERE ")
            ' 'D' matches the DEN_BNR_CD written by Insert_R33_LOT.
            sql.AppendLine("DEN_BNR_CD = 'D' AND ")
            ' All lot rows of the slip are removed in one statement.
            sql.AppendLine("DATA_NO = " & CStr(PI_DataNo) & " AND ")
            sql.AppendLine("KAISYA_CD = '" & SqlEsc(PI_KaisyaCd) & "' ")

            retc = Me.m_Com01.RunSql(sql.ToString, nc)
            Select Case retc
                Case Com01Def.Com01Err.Ok
                    'OK

                Case Com01Def.Com01Err.LockErr
                    '他で処理中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg + vbCrLf &
                                "(Lot管理ﾃｰﾌﾞﾙ　切断データNo[" & CStr(PI_DataNo) & "])"
                    Exit Function

                Case Else
                    'その他のエラー
                    PO_ErrMsg = "倉(Lot管理ﾃｰﾌﾞﾙの削除に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg + vbCrLf &
                                "((Lot管理ﾃｰﾌﾞﾙ　切断データNo[" & CStr(PI_DataNo) & "])"
                    Exit Function
            End Select

            Delete_R33_LOT = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf +
            sf.GetMethod.ReflectedType.ToString() + vbCrLf +
            sf.GetMethod.Name
            Exit Function


        End Try
    End Function

    ''************************************************************************************
    ''' <summary>
    ''' 受注データヘッダロック
    ''' </summary>
    ''' <param name="PI_KaisyaCd"></param>
    ''' <param name="PI_JDataNo"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <param name="PI_OldCnter"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 履歴()
    ''' 2021/11/24　   　　  新規作成
    ''' </remarks>
    Private Function Lock_D06_JYU_HD(ByVal PI_KaisyaCd As String,
                                     ByVal PI_JDataNo As Integer,
                                     ByRef PO_ErrMsg As String,
                                     Optional ByVal PI_OldCnter As Integer = -1) As Integer

        Const C_FUNCTION_NAME As String = "Lock_D06_JYU_HD"

        Lock_D06_JYU_HD = -255

        Dim retc As Com01Def.Com01Err
        Dim sql As String
        Dim ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            sql = ""
            ' Unlike Lock_D63_CUT, this reads the column directly without MAX, so a missing header
            ' yields no row. That case comes back as Inv and becomes -150.
            sql = sql & "SELECT CNTER FROM D06_JYU_HD WITH (UPDLOCK) "
            sql = sql & "WHERE "
            sql = sql & " JDATA_NO = " & CStr(PI_JDataNo) & " AND "
            sql = sql & " KAISYA_CD = '" & SqlEsc(PI_KaisyaCd) & "' "

            ds = New DataSet

            retc = Me.m_Com01.ExecuteAdapter(sql, ds, "")
            ' PI_OldCnter -1 skips the comparison and only takes the lock. This is the value
            ' CNTER_Jyu has after Initialize, or when MakeSqlRead found no header.
            Select Case retc
                Case Com01Def.Com01Err.Ok
                    'OK
                    If PI_OldCnter <> -1 Then
                        ' A different counter means the order header was saved after CNTER_Jyu was
                        ' read.
                        If CInt(ds.Tables(0).Rows(0).Item("CNTER")) <> PI_OldCnter Then
                            Lock_D06_JYU_HD = -100
                            'CNTER(排他制御用カウンタが異なる場合）
                            PO_ErrMsg = "対象の受注データに対して他端末もしくは自端末から更新処理が行われています。" + vbCrLf +
                                        "(受注データヘッダ　データNo[" & CStr(PI_JDataNo) & "])"
                            Exit Function
                        End If
                    End If

                Case Com01Def.Com01Err.Inv
                    Lock_D06_JYU_HD = -150
                    'データがない場合(他PCで削除されてる)
                    PO_ErrMsg = "対象の受注データは他端末もしくは自端末により削除されています。" + vbCrLf +
                                "(受注データヘッダ　データNo[" & CStr(PI_JDataNo) & "])"
                    Exit Function

                ' A lock conflict keeps -255, so callers treat it as a plain failure rather than
                ' as -100 or -150.
                Case Com01Def.Com01Err.LockErr
                    '他端末で処理中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" + vbCrLf +
                                "(受注データヘッダ　データNo[" & CStr(PI_JDataNo) & "])"
                    Exit Function


                Case Else
                    'その他のエラー
                    PO_ErrMsg = "対象の受注データのロックに失敗しました。" + vbCrLf +
                                "(受注データヘッダ　データNo[" & CStr(PI_JDataNo) & "])"
                    Exit Function
            End Select

            ' 0 means the header exists and is locked for the caller's transaction. When a counter
            ' was given, it also means the counter still matches.
            Lock_D06_JYU_HD = 0


        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf +
            sf.GetMethod.ReflectedType.ToString() + vbCrLf +
            sf.GetMethod.Name
            Exit Function
        Finally
            'データセットを破棄
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
                '例外が発生しても、何もしない
            End Try
        End Try

    End Function


    ''************************************************************************************
    ''' <summary>
    ''' 受注Data　CNTERの更新
    ''' </summary>
    ''' <param name="PI_KaisyaCd"></param>
    ''' <param name="PI_JDataNo"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>
    '''履歴
    ''' 2022/6/23 　　新規作成
    ''' </remarks>
    Public Function Update_D06_JYU_HD(ByVal PI_KaisyaCd As String,
                                     ByVal PI_JDataNo As Integer,
                                      ByRef PO_ErrMsg As String) As Integer

        Const C_FUNCTION_NAME As String = "Update_D06_JYU_HD"

        Update_D06_JYU_HD = -255

        Try
            PO_ErrMsg = ""

            Dim retc As Com01Def.Com01Err
            Dim sql As String
            Dim nc As Integer

            sql = ""
            ' The counter is raised in SQL from its stored value, so no read is needed first.
            ' Example: CNTER 7 becomes 8, and a client still holding 7 then fails Lock_D06_JYU_HD
            ' with -100.
            sql = sql & "UPDATE D06_JYU_HD SET "

            '排他用カウンタ
            sql = sql & " CNTER = (CNTER + 1) "

            sql = sql & "WHERE "
            sql = sql & " JDATA_NO = " & CStr(PI_JDataNo) & " AND "
            sql = sql & " KAISYA_CD = '" & SqlEsc(PI_KaisyaCd) & "' "

            retc = Me.m_Com01.RunSql(sql, nc)
            Select Case retc
                ' Zero rows affected counts as a failure.
                Case Com01Def.Com01Err.Ok
                    'OK
                    If nc = 0 Then
                        '更新した件数が0件の場合
                        PO_ErrMsg = "更新データがありませんでした。" + vbCrLf +
                                    "(受注データヘッダ　データNo[" & CStr(PI_JDataNo) & "])"
                        Exit Function
                    End If

                Case Com01Def.Com01Err.LockErr
                    '他で処理中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" + vbCrLf +
                                 "(受注データヘッダ　データNo[" & CStr(PI_JDataNo) & "])"
                    Exit Function

                Case Else
                    'その他のエラー
                    PO_ErrMsg = "受注データヘッダの更新に失敗しました。" + vbCrLf +
                                "(受注データヘッダ　データNo[" & CStr(PI_JDataNo) & "])"
                    Exit Function
            End Select

            Update_D06_JYU_HD = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf +
            sf.GetMethod.ReflectedType.ToString() + vbCrLf +
            sf.GetMethod.Name
            Exit Function
        End Try


    End Function


    ''************************************************************************************
    ''' <summary>
    ''' 切断の処理（受注No単位）
    ''' </summary>
    ''' <param name="PI_JDataNo"></param>
    ''' <param name="PI_ListJmeiSeq"></param>
    ''' <param name="PI_ListJmeiSeq_Yuko"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 履歴()
    ''' 2021/11/24　   　　  新規作成
    ''' </remarks>
    Public Function clsCutUpdate_R32_YUKO_SOUKO(ByVal PI_JDataNo As Integer,
                                                ByVal PI_ListJmeiSeq As List(Of Integer),
                                                ByVal PI_ListJmeiSeq_Yuko As List(Of Integer),
                                                ByRef PO_ErrMsg As String) As Integer
        Const C_FUNCTION_NAME As String = "clsCutUpdate_R32_YUKO_SOUKO"

        clsCutUpdate_R32_YUKO_SOUKO = -255

        Dim retc As Com01Def.Com01Err
        Dim sql As New StringBuilder
        Dim nc As Integer

        Try
            PO_ErrMsg = ""

            '＊＊有効在庫最新Updateの処理追加

            If PI_JDataNo <> 0 Then

                ' PI_ListJmeiSeq_Yuko(i) is the flag for PI_ListJmeiSeq(i), so both lists must be
                ' the same length. With PI_JDataNo 0 nothing is updated and 0 is returned.
                For iCycling As Integer = 0 To PI_ListJmeiSeq.Count - 1
                    ' The builder is cleared for each order line, and one UPDATE runs per entry.
                    sql.Length = 0
                    sql.AppendLine("UPDATE R32_YUKO_SOUKO_HIN SET YUKO_FL = " & CStr(PI_ListJmeiSeq_Yuko(iCycling)) & " ")
                    sql.AppendLine("WHERE  ")
                    ' '4' is the DEN_BNR_CD that Insert_R32_YUKO_SOUKO writes and joins on.
                    ' DATA_NO here is the order number.
                    sql.AppendLine("DEN_BNR_CD = '4' AND  ")
                    sql.AppendLine("DATA_NO =" & CStr(PI_JDataNo) & " AND   ")
                    sql.AppendLine("MEI_SEQ =" & CStr(PI_ListJmeiSeq(iCycling)) & " AND ")
                    ' CDATA_NO = 0 limits the update to the order line's own row. The rows added
                    ' per cut line by Insert_R32_YUKO_SOUKO carry a CDATA_NO and keep their flag.
                    sql.AppendLine("CDATA_NO = 0 AND ")
                    sql.AppendLine("KAISYA_CD = '" + FK01.gstrKaiCd + "' ")

                    ' Row counts are not checked, so an order line with no R32 row is passed over
                    ' without error. A failure stops at that line and leaves the earlier updates
                    ' to the transaction owner's rollback.
                    retc = Me.m_Com01.RunSql(sql.ToString, nc)
                    Select Case retc
                        Case Com01Def.Com01Err.Ok
                            'OK

                        Case Com01Def.Com01Err.LockErr
                            PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" + vbCrLf +
                                        "(受注データNo[" & CStr(PI_JDataNo) & "]"
                            Exit Function

                        Case Else
                            'その他のエラー
                            PO_ErrMsg = "有効在庫テーブルの追加に失敗しました。" + vbCrLf +
                                        "(受注データNo[" & CStr(PI_JDataNo) & "]"
                            Exit Function
                    End Select
                Next
            End If

            clsCutUpdate_R32_YUKO_SOUKO = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf +
            sf.GetMethod.ReflectedType.ToString() + vbCrLf +
            sf.GetMethod.Name
            Exit Function
        End Try


    End Function

    ''************************************************************************************
    ''' <summary>
    ''' 切断　指定した切断データを登録した受注MeiSeqを取得
    ''' </summary>
    ''' <param name="PI_CutDataNo"></param>
    ''' <param name="PI_ListJmeiSeq"></param>
    ''' <param name="PI_ListJmeiSeqYuko"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 履歴()
    ''' 2021/11/24　   　　  新規作成
    ''' </remarks>
    Public Function clsCutGetCutDataToJyuMeiSeq(ByVal PI_CutDataNo As Integer,
                                                ByRef PI_ListJmeiSeq As List(Of Integer),
                                                ByRef PI_ListJmeiSeqYuko As List(Of Integer),
                                                ByRef PO_ErrMsg As String) As Integer
        Const C_FUNCTION_NAME As String = "clsCutGetCutDataToJyuMeiSeq"

        clsCutGetCutDataToJyuMeiSeq = -255

        Dim retc As Com01Def.Com01Err
        Dim sql As New StringBuilder
        Dim ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            sql.Length = 0

            ' Results are appended, not replacing list contents.
            sql.AppendLine("SELECT DISTINCT JMEI_SEQ FROM D63_CUT ")
            sql.AppendLine("WHERE  ")
            ' DISTINCT returns each order line of the slip once. A slip with lines not tied to an
            ' order line also yields JMEI_SEQ 0.
            sql.AppendLine("DATA_NO = " & CStr(PI_CutDataNo) & " AND  ")
            sql.AppendLine("KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            ds = New DataSet

            retc = Me.m_Com01.ExecuteAdapter(sql.ToString, ds, "")
            Select Case retc
                Case Com01Def.Com01Err.Ok
                    'OK
                Case Com01Def.Com01Err.Inv
                    ' 15 means no rows, and both lists stay as they were.
                    Return 15
                Case Else
                    PO_ErrMsg = "切断ﾃﾞｰﾀの取得に失敗"
                    Exit Function
            End Select

            For iLoop As Integer = 0 To ds.Tables(0).Rows.Count - 1
                ' The two lists grow together, so they stay index-aligned.
                PI_ListJmeiSeq.Add(CInt(ds.Tables(0).Rows(iLoop).Item("JMEI_SEQ")))
                ' Each line is paired with flag 1. On delete, this restores YUKO_FL 1 on every
                ' order line the slip had used.
                PI_ListJmeiSeqYuko.Add(1)
            Next

            clsCutGetCutDataToJyuMeiSeq = 0

        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf +
            sf.GetMethod.ReflectedType.ToString() + vbCrLf +
            sf.GetMethod.Name
            Exit Function
        Finally
            'データセットを破棄
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception
                '例外が発生しても、何もしない
            End Try
        End Try


    End Function


    ''************************************************************************************
    ''' <summary>
    ''' 切断の有効在庫InsertModule（通常の処理）
    ''' </summary>
    ''' <param name="PI_CutDataNo"></param>
    ''' <param name="PI_JDataNo"></param>
    ''' <param name="PI_ListJmeiSeq"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 履歴()
    ''' 2021/11/24　   　　  新規作成
    ''' </remarks>
    Private Function Insert_R32_YUKO_SOUKO(ByVal PI_CutDataNo As Integer,
                                           ByVal PI_JDataNo As Integer,
                                           ByVal PI_ListJmeiSeq As List(Of Integer),
                                           ByRef PO_ErrMsg As String) As Integer
        Const C_FUNCTION_NAME As String = "Insert_R32_YUKO_SOUKO"

        Insert_R32_YUKO_SOUKO = -255

        Dim retc As Com01Def.Com01Err
        Dim sql As New StringBuilder
        Dim nc As Integer

        Try
            PO_ErrMsg = ""


            '有効在庫データ作成処理
            If PI_JDataNo <> 0 Then


                ' Nothing is written when PI_JDataNo is 0, and the method then returns 0.
                sql.Length = 0
                sql.AppendLine("INSERT INTO R32_YUKO_SOUKO_HIN( ")
                sql.AppendLine("KAISYA_CD, ")
                sql.AppendLine("DEN_BNR_CD, ")
                sql.AppendLine("DATA_NO, ")
                sql.AppendLine("DENKU_CD, ")
                sql.AppendLine("MEI_SEQ, ")
                sql.AppendLine("SOUKO_CD, ")
                sql.AppendLine("HIN_CD, ")
                sql.AppendLine("SUNPOU_1, ")
                sql.AppendLine("SUNPOU_2, ")
                sql.AppendLine("SUNPOU_3, ")
                sql.AppendLine("SUNPOU_4, ")
                sql.AppendLine("JYU_SUR, ")
                sql.AppendLine("JYU_JUR, ")
                sql.AppendLine("SUR, ")
                sql.AppendLine("JUR, ")
                sql.AppendLine("YUKO_FL, ")
                sql.AppendLine("SETUDAN_FL, ")
                sql.AppendLine("JYU_HIKIATE_FL, ")
                sql.AppendLine("CDATA_NO, ")
                sql.AppendLine("CMEI_SEQ, ")
                sql.AppendLine("CDENKU_CD) ")
                ' DISTINCT collapses repeats when several R32 rows under one order line match a
                ' cut line through the join.
                sql.AppendLine("SELECT DISTINCT  ")
                sql.AppendLine("R32.KAISYA_CD, ")
                sql.AppendLine("'4' AS DEN_BNR_CD, ")
                ' DATA_NO and MEI_SEQ point at the order line, while CDATA_NO, CMEI_SEQ and
                ' CDENKU_CD point back at the cut line.
                sql.AppendLine("R32.DATA_NO, ")
                sql.AppendLine("R32.DENKU_CD, ")
                sql.AppendLine("R32.MEI_SEQ, ")
                ' The warehouse and sizes come from the cut line, and the item code from the order
                ' line's R32 row.
                sql.AppendLine("D63.SOUKO_CD, ")
                sql.AppendLine("R32.HIN_CD, ")
                sql.AppendLine("D63.SUNPOU_1, ")
                sql.AppendLine("D63.SUNPOU_2, ")
                sql.AppendLine("D63.SUNPOU_3, ")
                sql.AppendLine("D63.SUNPOU_4, ")
                sql.AppendLine("0 AS JYU_SUR, ")
                sql.AppendLine("0 AS JYU_JUR, ")
                ' The cut line's quantity is written negated. For example, INSU 3 becomes SUR -3,
                ' linked back through CDATA_NO, CMEI_SEQ and CDENKU_CD.
                sql.AppendLine("D63.INSU *-1 AS SUR, ")
                sql.AppendLine("D63.JUR *-1 AS JUR, ")
                ' New rows start with YUKO_FL 1, while the cut and allocation flags start at 0.
                sql.AppendLine("1 AS YUKO_FL, ")
                sql.AppendLine("0 AS SETUDAN_FL,  ")
                sql.AppendLine("0 AS JYU_HIKIATE_FL, ")
                sql.AppendLine("D63.DATA_NO, ")
                sql.AppendLine("D63.MEI_SEQ, ")
                sql.AppendLine("D63.DENKU_CD ")
                sql.AppendLine("FROM  ")
                sql.AppendLine("D63_CUT AS D63 ")
                ' Because of the INNER JOIN, a cut line whose order line has no R32 row gets no
                ' new row.
                sql.AppendLine("INNER JOIN R32_YUKO_SOUKO_HIN AS R32 ON ")
                sql.AppendLine("R32.DEN_BNR_CD = '4' AND  ")
                sql.AppendLine("R32.DATA_NO = D63.JDATA_NO AND  ")
                sql.AppendLine("R32.MEI_SEQ = D63.JMEI_SEQ AND  ")
                sql.AppendLine("R32.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
                sql.AppendLine("WHERE  ")
                sql.AppendLine("D63.DATA_NO =" & CStr(PI_CutDataNo) & " AND  ")
                ' Only D12 and D13 lines of this slip and this order are copied.
                sql.AppendLine("D63.DENKU_CD IN ('D13', 'D12') AND  ")
                sql.AppendLine("D63.JDATA_NO = " & CStr(PI_JDataNo) & " AND  ")

                Dim JmeiSeqColumn As String = ""

                ' Builds the IN list. Example: [3, 5, 8] gives 3,5,8.
                For iLoop As Integer = 0 To PI_ListJmeiSeq.Count - 1

                    If (iLoop = 0) Then
                        JmeiSeqColumn = CStr(PI_ListJmeiSeq(iLoop))
                    Else
                        JmeiSeqColumn = JmeiSeqColumn & "," & CStr(PI_ListJmeiSeq(iLoop))
                    End If
                Next

                ' With a non-zero PI_JDataNo, the list must not be empty, or this renders "IN ()"
                ' and the statement fails.
                sql.AppendLine("D63.JMEI_SEQ IN (" & JmeiSeqColumn & ") AND")
                sql.AppendLine("D63.KAISYA_CD ='" & FK01.gstrKaiCd & "'  ")

                ' nc is not checked. When no cut line qualifies, nothing is inserted and 0 is
                ' returned.
                retc = Me.m_Com01.RunSql(sql.ToString, nc)
                Select Case retc
                    Case Com01Def.Com01Err.Ok
                        'Insert OK

                    Case Com01Def.Com01Err.LockErr
                        PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" + vbCrLf +
                                    "(切断No[" & CStr(PI_CutDataNo) & "]"
                        Exit Function

                    Case Else
                        'その他のエラー
                        PO_ErrMsg = "有効在庫テーブルの更新に失敗しました。" + vbCrLf +
                                    "(切断No[" & CStr(PI_CutDataNo) & "]"
                        Exit Function

                End Select

            End If


            Insert_R32_YUKO_SOUKO = 0


        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf +
            sf.GetMethod.ReflectedType.ToString() + vbCrLf +
            sf.GetMethod.Name
            Exit Function

        End Try
    End Function

    ''************************************************************************************
    ''' <summary>
    ''' 切断のDeleteModule
    ''' </summary>
    ''' <param name="PI_CutDataNo"></param>
    ''' <param name="PI_JDataNo"></param>
    ''' <param name="PI_ListJmeiSeq"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 履歴()
    ''' 2021/11/24　   　　  新規作成
    ''' </remarks>
    Public Function clsCutDelete_R32_YUKO_SOUKO(ByVal PI_CutDataNo As Integer,
                                            ByVal PI_JDataNo As Integer,
                                            ByVal PI_ListJmeiSeq As List(Of Integer),
                                            ByRef PO_ErrMsg As String) As Integer
        Const C_FUNCTION_NAME As String = "clsCutDelete_R32_YUKO_SOUKO"

        clsCutDelete_R32_YUKO_SOUKO = -255

        Dim retc As Com01Def.Com01Err
        Dim sql As New StringBuilder
        Dim nc As Integer

        Try
            PO_ErrMsg = ""


            If PI_JDataNo <> 0 Then

                sql.Length = 0

                sql.AppendLine("DELETE FROM R32_YUKO_SOUKO_HIN  ")
                sql.AppendLine("WHERE  ")

                ' The order line's own R32 rows carry CDATA_NO = 0 (see
                ' clsCutUpdate_R32_YUKO_SOUKO). Filtering on this cut DATA_NO therefore removes
                ' only the rows written for cut lines and leaves the order line's row alone.
                sql.AppendLine("CDATA_NO =" & CStr(PI_CutDataNo) & " AND  ")
                ' DATA_NO is the order number, matching the rows that Insert_R32_YUKO_SOUKO wrote.
                sql.AppendLine("DATA_NO = " & CStr(PI_JDataNo) & " AND  ")
                Dim JmeiSeqColumn As String = ""

                ' The IN list is built the same way as in Insert_R32_YUKO_SOUKO.
                For iLoop As Integer = 0 To PI_ListJmeiSeq.Count - 1

                    If (iLoop = 0) Then
                        JmeiSeqColumn = CStr(PI_ListJmeiSeq(iLoop))
                    Else
                        JmeiSeqColumn = JmeiSeqColumn & "," & CStr(PI_ListJmeiSeq(iLoop))
                    End If
                Next

                ' As in the insert, the list must not be empty when PI_JDataNo is non-zero.
                sql.AppendLine("MEI_SEQ IN (" & JmeiSeqColumn & ") AND")
                sql.AppendLine("KAISYA_CD ='" & FK01.gstrKaiCd & "'  ")

                ' Deleting no rows is not treated as an error.
                retc = Me.m_Com01.RunSql(sql.ToString, nc)
                Select Case retc
                    Case Com01Def.Com01Err.Ok
                        'Delete OK

                    Case Com01Def.Com01Err.LockErr
                        PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" + vbCrLf +
                                    "(切断No[" & CStr(PI_CutDataNo) & "]"
                        Exit Function

                    Case Else
                        'その他のエラー
                        PO_ErrMsg = "有効在庫テーブルの削除に失敗しました。" + vbCrLf +
                                    "(切断No[" & CStr(PI_CutDataNo) & "]"
                        Exit Function
                End Select

            End If


            clsCutDelete_R32_YUKO_SOUKO = 0


        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf +
            sf.GetMethod.ReflectedType.ToString() + vbCrLf +
            sf.GetMethod.Name
            Exit Function

        End Try
    End Function


#End Region

#Region "削除モジュール"
    ''************************************************************************************
    ''' <summary>
    '''  切断のDelete
    ''' </summary>
    ''' <param name="PI_Struct"></param>
    ''' <param name="PI_CanCommit"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>
    '''履歴
    '''   2021/11/22       新規作成
    '''   2021/11/26       デバッグ開始
    ''' </remarks>
    Public Function DeleteOneDenpyo(ByRef PI_Struct As List(Of gtypCut),
                                  ByVal PI_MntYmd As String,
                                  ByVal PI_CanCommit As Boolean,
                                  ByRef PO_ErrMsg As String,
                                  Optional ByVal PI_AutoUpdate_JyuSyukkaFl As Boolean = True) As Integer

        Const C_FUNCTION_NAME As String = "DeleteOneDenpyo"

        DeleteOneDenpyo = -255

        Dim ret As Integer
        Dim Com01_HasTrans As Boolean = False

        Dim Rec As gtypCut = New gtypCut

        Try

            PO_ErrMsg = ""

            ' The first row supplies the slip key, Max_CNTER, the order number and CNTER_Jyu. No
            ' other list row is read, because the whole slip is deleted.
            Rec = PI_Struct(0)

            ' The date limits apply to deletion too, so a slip dated outside the allowed range
            ' cannot be removed.
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                If FK01.gunyINP_MIN_YMD > Rec.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日自(" &
                                Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) &
                                ")以降の日付のみ指定可能です。"
                    Exit Function
                End If
            End If
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                If Rec.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日至(" &
                                    Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) &
                                    ")以下の日付のみ指定可能です。"
                    Exit Function
                End If
            End If


            'Com01でトランザクション管理
            If PI_CanCommit = True Then
                ret = Me.m_Com01.BeginTrans()
                If ret <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                Com01_HasTrans = True
            End If

            '排他のロック
            ret = Lock_D63_CUT(Rec.KAISYA_CD,
                                          Rec.DATA_NO,
                                          PO_ErrMsg,
                                          Rec.Max_CNTER)
            ' A slip already deleted (-150), or saved by another client since it was read (-100),
            ' stops the delete before any change is made.
            If ret = -150 _
            Or ret = -100 Then
                DeleteOneDenpyo = ret
                Exit Function
            ElseIf ret <> 0 Then
                Exit Function
            End If

            ' Same handling as in UpdateOneDenpyo: -150 continues without bumping the counter, and
            ' -100 aborts.
            ret = Lock_D06_JYU_HD(Rec.KAISYA_CD,
                                  Rec.JDATA_NO,
                                  PO_ErrMsg,
                                  Rec.CNTER_Jyu)

            If ret = -150 Then              '他PCで削除されている
            ElseIf ret = -100 Then          '他PCで更新により処理を中断
                DeleteOneDenpyo = ret
                Exit Function
            ElseIf ret = 0 Then
                ret = Update_D06_JYU_HD(Rec.KAISYA_CD,
                                         Rec.JDATA_NO,
                                         PO_ErrMsg)
                If ret <> 0 Then
                    Exit Function
                End If
            Else
                Exit Function
            End If


            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                ' The log copies the current D63_CUT rows, so it must run before Delete_D63_CUT
                ' removes them.
                ret = Insert_DR63_CUT_LOG_All(Rec.KAISYA_CD, Rec.DATA_NO, FKDef.genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)

                If ret <> 0 Then
                    Exit Function
                End If
            End If

            '有効在庫に対するUpdate
            Dim JMeiSeq As New List(Of Integer) ' 受注明細SEQ
            Dim YukoFl As New List(Of Integer)  ' 有効FL

            ' This reads the order lines from D63_CUT, so it must also come before Delete_D63_CUT.
            ' A return of 15 (no rows) is not negative, so it passes this check with empty lists.
            ret = clsCutGetCutDataToJyuMeiSeq(Rec.DATA_NO, JMeiSeq, YukoFl, PO_ErrMsg)
            If ret < 0 Then
                Exit Function
            End If

            ' The order lines' flags are reset before the cut-derived R32 rows are removed.
            If JMeiSeq.Count <> 0 Then
                ret = clsCutUpdate_R32_YUKO_SOUKO(Rec.JDATA_NO, JMeiSeq, YukoFl, PO_ErrMsg)
                If ret <> 0 Then
                    Exit Function
                End If
            End If

            ' This is called whether or not lines were found. It does nothing when JDATA_NO is 0;
            ' otherwise JMeiSeq is not empty, because the lock has just found rows for this slip.
            ret = clsCutDelete_R32_YUKO_SOUKO(Rec.DATA_NO, Rec.JDATA_NO, JMeiSeq, PO_ErrMsg)
            If ret <> 0 Then
                Exit Function
            End If

            '    24. 切断(D63_CUT)のDELETEを行う
            ret = Delete_D63_CUT(Rec.KAISYA_CD, Rec.DATA_NO, PO_ErrMsg)
            If ret <> 0 Then
                Exit Function
            End If
            '    25. 倉庫商品累計のDELETEを行う
            ret = Delete_R31_SOUKO_HIN(Rec.KAISYA_CD, Rec.DATA_NO, PO_ErrMsg)
            If ret <> 0 Then
                Exit Function
            End If

            'Lot関連
            'Lot管理(R33_LOT)テーブルをDeleteする
            ret = Delete_R33_LOT(Rec.KAISYA_CD, Rec.DATA_NO, PO_ErrMsg)
            If ret <> 0 Then
                Exit Function
            End If

            'Com01でトランザクション管理
            If PI_CanCommit = True Then
                Me.m_Com01.Commit()
                Com01_HasTrans = False
            End If
            DeleteOneDenpyo = 0


        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace(0)
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf +
            sf.GetMethod.ReflectedType.ToString() + vbCrLf +
            sf.GetMethod.Name
            Exit Function
        Finally
            'Com01でトランザクション管理
            If PI_CanCommit = True Then
                If Com01_HasTrans = True Then
                    Me.m_Com01.RollBack()
                    Com01_HasTrans = False
                End If
            End If
        End Try
    End Function

#End Region


    ''************************************************************************************
    ''' <summary>
    ''' 構造体（完成アイテムの削除情報）
    ''' </summary>
    ''' <remarks>
    ''' 履歴()
    ''' 2021/12/7　   　　  新規作成
    ''' </remarks>
    Structure gtypKanseiDelInfo
        ''' <summary>
        ''' One D13 row recorded by GetOneDenpyo and consumed by UpdateOneDenpyo.
        ''' </summary>
        Dim DATA_NO As Integer
        ''' <summary>
        ''' MEI_SEQ is the field UpdateOneDenpyo matches on. DATA_NO is carried with it but not
        ''' compared there.
        ''' </summary>
        Dim MEI_SEQ As Integer


        ''' <summary>
        ''' Resets both fields to 0 before the structure is reused.
        ''' </summary>
        Sub Initialize()
            DATA_NO = 0
            MEI_SEQ = 0
        End Sub
    End Structure
    ''************************************************************************************
    ''' <summary>
    ''' 構造体
    ''' </summary>
    ''' <remarks>
    ''' 履歴()
    ''' 2021/10/7　      新規作成
    '''   2021/11/12             Jyu_TanabanNo2を追加（受注データ参照を追加）
    '''   2021/11/22             RirekiJ を D63に変更（KAイパンに適合）
    ''' 　2022/01/19　 Appendix追加
    ''' </remarks>
    Structure gtypCut
        ''' <summary>
        ''' Being a Structure, every assignment and List access copies this record. New leaves
        ''' strings as Nothing, so Initialize is what sets them to "".
        ''' </summary>
        Dim DelChk As Boolean

        ''' <summary>
        ''' KAISYA_CD and DATA_NO together identify the slip, and the lock and delete functions
        ''' filter on this pair.
        ''' </summary>
        Dim KAISYA_CD As String
        Dim DATA_NO As Integer
        Dim SETL_YMD As String
        Dim MON_SIMYMD As String
        Dim DEN_NO As Integer
        Dim TAN_CD As String


        ''' <summary>
        ''' MEI_SEQ identifies the line within the slip. It is the key used by Update_D63_CUT and by
        ''' single-line deletion.
        ''' </summary>
        Dim MEI_SEQ As Integer
        Dim LINE_NO As Integer
        ''' <summary>
        ''' JDATA_NO 0 means the slip is not tied to an order, and the R32 functions then do
        ''' nothing.
        ''' </summary>
        Dim JDATA_NO As Integer
        Dim JYU_NO As String
        ''' <summary>
        ''' JMEI_SEQ names the order line. Jsn, Sur and the order-derived R32 rows are keyed by it.
        ''' </summary>
        Dim JMEI_SEQ As Integer

        Dim DEN_YMD As String
        ''' <summary>
        ''' DENKU_CD selects the behaviour throughout. D14 rows get lots and lot counts, D12 and D13
        ''' rows get R32 rows, and D13 rows are tracked in gtypKanseiDelInfo.
        ''' </summary>
        Dim DENKU_CD As String          'ADD (2022/04/11)
        Dim HIN_CD As String
        Dim HIN_NM1 As String
        Dim HIN_NM2 As String
        Dim SUNPOU_1 As Decimal
        Dim SUNPOU_2 As Decimal
        Dim SUNPOU_3 As Decimal
        Dim SUNPOU_4 As Decimal
        Dim TANI_JUR As Decimal         'ADD (2022/01/19)
        Dim SOUKO_CD As String
        ''' <summary>
        ''' 0 means no lot. A new serial is drawn for lot-managed D14 rows still at 0.
        ''' </summary>
        Dim LOT_RENBAN As Integer       'ADD (2022/04/11)
        Dim LOT_NO As String            'ADD (2022/04/11)
        Dim INSU As Decimal
        ''' <summary>
        ''' Values above 9,999,999 are stored as 0 by both the insert and the update.
        ''' </summary>
        Dim JUR As Decimal
        Dim G_TANKA_KBN As String
        Dim GENTANKA As Decimal
        Dim SUR_GENTANKA As Decimal
        Dim JUR_GENTANKA As Decimal
        Dim GENKA As Decimal
        Dim BIKOU As String

        '2022/06/24 ADD
        Dim TRK_YMD As String
        Dim MNT_YMD As String
        Dim CHG_YMD As String
        Dim INPMAN As String
        ''' <summary>
        ''' CNTER is -1 after Initialize. Stored rows carry Max_CNTER + 1 from the save that wrote
        ''' them.
        ''' </summary>
        Dim CNTER As Integer

        Dim CNTER_Jyu As Integer        'ADD 2021/11/2 受注の排他カウンタ(画面には表示しないが、更新時に受注側が更新されていないかのチェックに使う）

        Dim Jyu_DENKU_CD As String      '受注データの最終の伝票区分(選択肢の変更に使用)  ADD2021/11/4

        ''' <summary>
        ''' YUKO_DATA_NO links the row to its R32 row, and MakeSqlRead joins on it.
        ''' </summary>
        Dim YUKO_DATA_NO As Integer

        '更新指示
        Public KousinSiji As CLS_D63_Cut.enmKouSiji

        '組み合わせ項目
        Dim DENKU_RM As String

        Dim SOUKO_RM As String          'ADD (2022/04/11)

        Dim TAN_RM As String            'ADD (2022/04/11)

        '品種
        Dim Hin_TANI_JUR As Decimal
        Dim Kou_HIJYU As Decimal
        Dim Hyo_METUKE As Decimal
        Dim Hin_JIGYOU_CD As String         'ADD (2022/04/11)
        Dim Hin_G_TANKA_KBN As String       'ADD (2022/04/11)
        Dim Kei_JUR_KEI_FL As FKDef.genmJurKeiFl         '形状重量係FL　　 ADD (2022/06/23)
        Dim Hin_JUR_HSU_FL As FKDef.genmJurHsuFl          '重量端数FL　　　 ADD (2022/06/23)
        ''' <summary>
        ''' Hin_LOT_FL LOT, together with DENKU_CD D14 and LOT_RENBAN 0, triggers lot numbering on
        ''' save.
        ''' </summary>
        Dim Hin_LOT_FL As FKDef.genmLotFl                'Lot管理FL　　　　ADD (2022/04/13)
        Dim Hin_SUR_HGEN_TNK_NUKI As Decimal            '数量包含現単価抜　ADD (2022/04/11)
        Dim Hin_JUR_HGEN_TNK_NUKI As Decimal            '重量包含現単価抜　ADD (2022/04/11)
        Dim Hin_SUR_ZAI_TNK As Decimal                  '数量在庫単価　　 ADD (2022/04/11)
        Dim Hin_JUR_ZAI_TNK As Decimal                  '重量在庫単価　　 ADD (2022/04/11)
        Dim Hin_ZAIKO_YOUHI As FKDef.genmZaikoYouhi    '在庫要否　　　　 ADD (2022/04/11)
        Dim Hin_GENKA_HOU As FKDef.genmGenkaHou        '原価法　　　　　 ADD (2022/04/11)
        Dim Hin_KNG_HSU_FL As FKDef.genmKngHsuFl       '金額端数FL　　　 ADD (2022/04/11)
        Dim Hin_SUNPOU_1 As Decimal                     '寸法１　　　　　 ADD (2022/04/11)
        Dim Hin_SUNPOU_2 As Decimal                     '寸法2　　　　　 ADD (2022/04/11)
        Dim Hin_SUNPOU_3 As Decimal                     '寸法3　　　　　 ADD (2022/04/11)
        Dim Hin_SUNPOU_4 As Decimal                     '寸法4　　　　　 ADD (2022/04/11)

        '現在のLOT数 LotNyus
        Dim LotCutCnt As Integer       '  ADD (2022/04/11)
        ''' <summary>
        ''' The lot counts are filled only for D14 rows. Every other row reads 0.
        ''' </summary>
        Dim LotUriCnt As Integer       '  ADD (2022/04/11)
        Dim LotNskCnt As Integer       '  ADD (2022/04/11)
        Dim LotPrdCnt As Integer       '  ADD (2022/04/11)
        Dim LotMacCnt As Integer       '  ADD (2022/04/11)


        Dim Jyu_TOKSK_NM1 As String     '受注の得意先名1　ADD (2022/04/11)
        Dim Jyu_TOKSK_NM2 As String     '受注の得意先名2　ADD (2022/04/11)
        Dim Jyu_DEN_YMD As String       '受注の伝票日付　ADD (2022/04/11)
        Dim Jyu_KENMEI As String        '受注の件名　ADD (2022/04/11)
        Dim Jyu_SYUKKA_FL As FKDef.genmSyukkaFl

        ''' <summary>
        ''' R32_YUKO_FL comes from R32_Kansei for D13 rows, and from the YUKO_DATA_NO row otherwise.
        ''' </summary>
        Dim R32_YUKO_FL As Integer
        Dim R32_SETUDAN_FL As Integer
        Dim R32_HIKIATE_SUR As Decimal

        '削除時用
        Dim Max_MEI_SEQ As Integer
        ''' <summary>
        ''' Filled only on element 0 by GetOneDenpyo.
        ''' </summary>
        Dim Max_JMEI_SEQ As Integer

        '更新用
        Dim Max_CNTER As Integer

        Dim SurGenTnk_Standard As Decimal         'ADD2022/09/22
        Dim JurGenTnk_Standard As Decimal         'ADD2022/09/22
        Dim SurZaikoTnk As Decimal                'ADD2022/10/15
        Dim JurZaikoTnk As Decimal                'ADD2022/10/15


        ''' <summary>
        ''' Gives every string an empty value and every counter and flag a fixed starting value.
        ''' SetToStruct calls it before each fill.
        ''' </summary>
        Public Sub Initialize()

            DelChk = False

            KAISYA_CD = ""
            DATA_NO = 0
            SETL_YMD = ""
            MON_SIMYMD = ""
            DEN_NO = 0
            TAN_CD = ""

            MEI_SEQ = 0
            LINE_NO = 0
            JDATA_NO = 0
            JYU_NO = ""
            JMEI_SEQ = 0

            DEN_YMD = ""
            DENKU_CD = ""
            HIN_CD = ""
            HIN_NM1 = ""
            HIN_NM2 = ""
            SUNPOU_1 = 0
            SUNPOU_2 = 0
            SUNPOU_3 = 0
            SUNPOU_4 = 0
            TANI_JUR = 0
            SOUKO_CD = ""
            LOT_RENBAN = 0
            LOT_NO = ""
            INSU = 0
            JUR = 0
            G_TANKA_KBN = ""
            GENTANKA = 0
            GENKA = 0
            BIKOU = ""

            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            ' -1 on both counters is the value the lock functions treat as "do not compare".
            CNTER = -1

            CNTER_Jyu = -1

            YUKO_DATA_NO = 0
            KousinSiji = enmKouSiji.Skip

            SUR_GENTANKA = 0
            JUR_GENTANKA = 0
            DENKU_RM = ""
            SOUKO_RM = ""
            TAN_RM = ""

            '仕様追加20220406
            Hin_TANI_JUR = 0
            Kou_HIJYU = 0
            Hyo_METUKE = 0
            Hin_JIGYOU_CD = ""
            Hin_G_TANKA_KBN = ""
            ' The enum flags reset to named members rather than to a bare 0, for example
            ' Hin_LOT_FL to Normal.
            Kei_JUR_KEI_FL = FKDef.genmJurKeiFl.NotNeed
            Hin_JUR_HSU_FL = FKDef.genmJurHsuFl.MarumeJis
            Hin_LOT_FL = FKDef.genmLotFl.Normal
            Hin_SUR_HGEN_TNK_NUKI = 0
            Hin_JUR_HGEN_TNK_NUKI = 0
            Hin_SUR_ZAI_TNK = 0
            Hin_JUR_ZAI_TNK = 0
            Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.NotNeed
            Hin_GENKA_HOU = FKDef.genmGenkaHou.StandardCost
            Hin_KNG_HSU_FL = FKDef.genmKngHsuFl.Down
            Hin_SUNPOU_1 = 0
            Hin_SUNPOU_2 = 0
            Hin_SUNPOU_3 = 0
            Hin_SUNPOU_4 = 0

            LotCutCnt = 0
            LotNskCnt = 0
            LotUriCnt = 0
            LotPrdCnt = 0
            LotMacCnt = 0

            Jyu_TOKSK_NM1 = ""
            Jyu_TOKSK_NM2 = ""
            Jyu_DEN_YMD = ""
            Jyu_KENMEI = ""
            Jyu_SYUKKA_FL = FKDef.genmSyukkaFl.Mi

            R32_YUKO_FL = 0
            R32_SETUDAN_FL = 0
            R32_HIKIATE_SUR = 0

            Max_MEI_SEQ = 0
            Max_JMEI_SEQ = 0
            ' Max_CNTER 0 makes the first stored CNTER 1.
            Max_CNTER = 0                     'ADD2022/09/22
            SurGenTnk_Standard = 0
            JurGenTnk_Standard = 0
            SurZaikoTnk = 0                'ADD2022/10/15
            JurZaikoTnk = 0

        End Sub

        ''' <summary>
        ''' Assigning a Structure already copies it, so Clone returns the same field values a plain
        ''' assignment would.
        ''' </summary>
        Public Function Clone() As gtypCut

            ' MemberwiseClone copies every field; strings are shared, but they are immutable.
            Dim wk As Object = Me.MemberwiseClone()

            If wk Is Nothing = True Then
                Return New gtypCut
            Else
                Return CType(wk, gtypCut)
            End If

        End Function
    End Structure

    ''************************************************************************************
    ''' <summary>
    ''' 構造体　検索条件
    ''' </summary>
    ''' <remarks>
    ''' 10/7　      新規作成
    ''' </remarks>
    Structure gtypSearch
        ''' <summary>
        ''' Search conditions used by MakeSqlRead and MakeSqlReadDen: 0 or "" means no bound.
        ''' </summary>
        Dim DataNo_Fr As Integer
        ''' <summary>
        ''' DataNo_To applies on its own as well. With only DataNo_To set, every slip up to that
        ''' number is read.
        ''' </summary>
        Dim DataNo_To As Integer

        ''' <summary>
        ''' DEN_NO bounds are text. Numeric text is compared as a number, and any other text as an
        ''' escaped string.
        ''' </summary>
        Dim DenNo_Fr As String
        Dim DenNo_To As String

        Dim JDataNo_Fr As Integer
        Dim JDataNo_To As Integer

        Dim JyuNo_Fr As String
        Dim JyuNo_To As String
        ''' <summary>
        ''' JMeiSeq is applied by MakeSqlRead only.
        ''' </summary>
        Dim JMeiSeq As Integer

        Dim TanCd As String

        Dim CutYmd_Fr As String
        Dim CutYmd_To As String
        Dim Inpman As String
        ''' <summary>
        ''' OrderBy is inserted verbatim after ORDER BY, and empty means DATA_NO ascending.
        ''' </summary>
        Dim OrderBy As String


        Dim Trk_Ymd_Fr As String
        Dim Trk_Ymd_To As String

        ''' <summary>
        ''' Resets every condition to no bound.
        ''' </summary>
        Public Sub Initialize()
            DataNo_Fr = 0
            DataNo_To = 0
            DenNo_Fr = ""
            DenNo_To = ""

            JDataNo_Fr = 0
            JDataNo_To = 0

            JyuNo_Fr = ""
            JyuNo_To = ""
            JMeiSeq = 0
            TanCd = ""

            CutYmd_Fr = ""
            CutYmd_To = ""

            Inpman = ""
            OrderBy = ""

            Trk_Ymd_Fr = ""
            Trk_Ymd_To = ""

        End Sub


    End Structure

    ''************************************************************************************
    ''' <summary>
    ''' 画面制御用　工指示
    ''' </summary>
    ''' <remarks>
    '''履歴()
    '''　2021/12/7   　　新規作成
    ''' </remarks>
    Enum enmKouSiji As Integer
        ''' <summary>
        ''' Skip is the Initialize default. Rows left at Skip are not written by the insert, update
        ''' or delete branches.
        ''' </summary>
        Del = -1
        Skip = 0 'Jub側で変更があったためSkip　ADD (2021/11/5)
        ''' <summary>
        ''' Add rows are inserted. In InsertOneDenpyo they also take the new slip numbers.
        ''' </summary>
        Add = 1
        ''' <summary>
        ''' Upd rows are rewritten by Update_D63_CUT, keyed on DATA_NO and MEI_SEQ.
        ''' </summary>
        Upd = 2
    End Enum

    ''************************************************************************************
    ''' <summary>
    ''' 採番用に一次的に保存する為の構造体
    ''' </summary>
    ''' <remarks>
    ''' 履歴()
    ''' 2021/10/13      新規作成
    ''' </remarks>
    Private Structure typSaiban
        ''' <summary>
        ''' Filled by FK01_GetSaiban; MAX_NO 0 turns off the range warning.
        ''' </summary>
        Dim DATA_NO As Integer
        ''' <summary>
        ''' When SAIBANHOU is Nyuryoku, the DEN_NO already in the first row is kept. Otherwise
        ''' DEN_NO here is used.
        ''' </summary>
        Dim SAIBANHOU As FKDef.genmSaibanHou
        Dim DEN_NO As Integer
        Dim MIN_NO As Integer
        ''' <summary>
        ''' MAX_NO minus DATA_NO is the remaining range that InsertOneDenpyo checks against 50,000.
        ''' </summary>
        Dim MAX_NO As Integer
    End Structure

End Class
