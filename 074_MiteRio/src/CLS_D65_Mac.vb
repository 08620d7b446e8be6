Partial Public Class CLS_D65_Mac
    ''' <summary>
    ''' Class name that the constructor puts in front of its exception message, so the failing class
    ''' can be identified.
    ''' </summary>
    Private Const C_CLASS_NAME As String = "CLS_D65_Mac"
    ''' <summary>
    ''' Runs every query this class builds; the constructor checks it for Nothing, and each read
    ''' method passes its SQL text to ExecuteAdapter.
    ''' </summary>
    Private _sqlExecutor As Com01   '共通クラス

#Region "変数・定数・構造体"

    ''' <summary>
    ''' Search conditions that MakeSqlRead reads to build its WHERE and ORDER BY clauses.
    ''' GetDenpyoLst uses whatever the caller has put here, so the caller must fill it first.
    ''' GetOneDenpyo re-initialises it and overwrites the data number range, which discards any
    ''' earlier conditions.
    ''' </summary>
    Public m_Joken As gtypSearch 'データ取得用条件

#End Region

#Region "コンストラクタ"
    '   引数　 :PI_Com01：共通クラス
    '   戻り値 :なし
    '   機能説明:コンストラクタ
    '----------------------------------------------------------------
    Public Sub New(ByRef PI_Com01 As Com01)
        ' Rejects a missing executor at construction, so later ExecuteAdapter calls cannot fail on
        ' a Nothing reference.
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー " & " PI_Com01がNothingです")
        End If
        _sqlExecutor = PI_Com01
        ' Resets the search conditions before the object is first used.
        m_Joken.Initialize()
    End Sub
#End Region

#Region "データ"

#Region "加工生鉄データ取得(一伝票）"
    '   引数　 :PI_DataNo：         取得する伝票データNo
    '           PO_Struct:          取得したデータ
    '           PO_ErrMsg           エラーメッセージ
    '           [PI_GetHdOnly=False]True　 :ヘッダのみ取得
    '                               False:ヘッダと明細取得（省略時）
    '
    '   戻り値 :0           :正常終了
    '           -255        :異常終了
    '           15データなし:異常終了
    '   機能説明:DBから１伝票データを取得する
    '
    '----------------------------------------------------------------
    Public Function GetOneDenpyo(ByVal PI_DataNo As Integer,
                                 ByRef PO_Struct As CLS_D65_Mac.gtypMacHd,
                                 ByRef PO_ErrMsg As String,
                                 Optional ByVal PI_GetHdOnly As Boolean = False) As Integer

        ' Reads one document with three queries: header and detail rows from MakeSqlRead, material
        ' rows from MakeSqlRead_Zai, and lot counts from MakeSqlRead_LotRelayCnt. The counts are
        ' merged into the detail lines already placed in PO_Struct. A failing step returns at
        ' once, which can leave PO_Struct partly filled.
        Dim strsql As String
        ' Default result, also used when an exception is caught, because the Catch block does not
        ' return.
        Dim intRtn As Integer = -255
        Dim ComErrCd As Com01Def.Com01Err '処理結果

        Dim MacdDs As DataSet = Nothing
        Dim zaiDs As DataSet = Nothing
        Dim lotRelayDs As DataSet = Nothing

        Dim MacdStr As gtypMacBd
        MacdStr = Nothing

        Try
            ' Cleared first so that a non-empty message means a failure; a 15 return leaves it
            ' empty.
            PO_ErrMsg = ""

            '引数セット
            With m_Joken
                ' Initialize drops any caller conditions, and equal bounds, e.g. 120, make
                ' MakeSqlRead emit DATA_NO >= 120 AND DATA_NO <= 120. If PI_DataNo is 0, both
                ' bounds are skipped and the query is not limited to one document.
                .Initialize()
                .DataNo_Fr = PI_DataNo
                .DataNo_To = PI_DataNo
            End With

            '生鉄ヘッダ＆明細取得
            strsql = MakeSqlRead(PI_GetHdOnly)
            MacdDs = New DataSet()
            ' An Inv result is reported as 15 and leaves PO_ErrMsg empty; any other non-Ok result
            ' sets the message and returns -255.
            ComErrCd = _sqlExecutor.ExecuteAdapter(strsql, MacdDs, "")
            If ComErrCd = Com01Def.Com01Err.Inv Then
                Return 15
            ElseIf ComErrCd <> Com01Def.Com01Err.Ok Then
                '読込み・拡張子不正以外のエラー
                PO_ErrMsg = "加工データの読み込みに失敗しました。"
                Return intRtn
            End If

            With MacdDs.Tables(0)
                Dim dRow As DataRow

                'ヘッダ情報
                dRow = .Rows(0)
                ' Header fields come from the first row only; because D67 is inner-joined, every
                ' row repeats the same header columns, one row per detail line.
                SetToStructHd(dRow, PO_Struct)

                ' In header-only mode the query still returns one row per detail line, but only
                ' the first row is used.
                If PI_GetHdOnly = False Then
                    'ヘッダ指定なしの場合は明細情報もセット
                    For intno As Integer = 0 To .Rows.Count - 1
                        dRow = .Rows(intno)
                        ' Every row, the first included, goes to SetToStructBd, so the detail
                        ' lines follow the query's row order, which is LINE_NO under the default
                        ' ordering.
                        SetToStructBd(dRow, PO_Struct)
                    Next
                End If
            End With

            '材料取得
            strsql = MakeSqlRead_Zai(PI_DataNo)
            ' Material rows are selected by data number alone, independent of m_Joken. They are
            ' read even in header-only mode.
            zaiDs = New DataSet()
            ComErrCd = _sqlExecutor.ExecuteAdapter(strsql, zaiDs, "")
            Select Case ComErrCd
                ' Inv is accepted at this step, so a document with no material rows still
                ' succeeds; the loop walks whatever rows the table holds.
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv '正常終了、データなし
                    With zaiDs.Tables(0)
                        Dim dRow As DataRow
                        For intno As Integer = 0 To .Rows.Count - 1
                            dRow = .Rows(intno)
                            SetToStructZai(dRow, PO_Struct)
                        Next
                    End With
                Case Else
                    PO_ErrMsg = "材料データの読み込みに失敗しました。"
                    Return intRtn
            End Select

            'Ｌ・転記数の取得
            strsql = MakeSqlRead_LotRelayCnt(PI_DataNo)
            ' Lot counts are merged by MEI_SEQ into the detail lines. In header-only mode this
            ' method added no detail lines, so nothing new is merged.
            lotRelayDs = New DataSet()
            ComErrCd = _sqlExecutor.ExecuteAdapter(strsql, lotRelayDs, "")
            Select Case ComErrCd
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv '正常終了、データなし
                    With lotRelayDs.Tables(0)
                        ' For each detail line, every count row is checked. A line with no
                        ' matching MEI_SEQ keeps its existing count values, and if several rows
                        ' match, the last one wins.
                        For Bd_inti As Integer = 0 To PO_Struct.DetailLines.Count - 1
                            MacdStr = PO_Struct.DetailLines(Bd_inti)

                            For Lot_inti As Integer = 0 To .Rows.Count - 1
                                If MacdStr.MEI_SEQ = CInt(.Rows(Lot_inti)("MEI_SEQ")) Then
                                    MacdStr.LotUriCnt = CInt(.Rows(Lot_inti)("LotUriCnt"))
                                    MacdStr.LotNskCnt = CInt(.Rows(Lot_inti)("LotNskCnt"))
                                    MacdStr.LotCutCnt = CInt(.Rows(Lot_inti)("LotCutCnt"))
                                    MacdStr.LotPrdCnt = CInt(.Rows(Lot_inti)("LotPrdCnt"))
                                    MacdStr.LotMacCnt = CInt(.Rows(Lot_inti)("LotMacCnt"))

                                    ' The line is read into MacdStr, changed, and stored back.
                                    ' When gtypMacBd is a structure the list returns a copy, so
                                    ' without this assignment the counts would be lost.
                                    PO_Struct.DetailLines(Bd_inti) = MacdStr
                                End If
                            Next
                        Next

                    End With
                Case Else
                    PO_ErrMsg = "材料データの読み込みに失敗しました。"
                    Return intRtn
            End Select

            ' Reached only after the header query succeeds and the material and count queries
            ' return Ok or Inv.
            Return 0 '正常終了

        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method, so the message ends, after a blank
            ' line, with the declaring type and the method name.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name
        Finally
            ' Each DataSet is disposed in its own Try, so an error from one does not skip the
            ' others or replace the result being returned.
            Try
                If MacdDs IsNot Nothing Then
                    MacdDs.Dispose()
                    MacdDs = Nothing
                End If
            Catch ex As Exception
            End Try

            Try
                If zaiDs IsNot Nothing Then
                    zaiDs.Dispose()
                    zaiDs = Nothing
                End If
            Catch ex As Exception
            End Try

            Try
                If lotRelayDs IsNot Nothing Then
                    lotRelayDs.Dispose()
                    lotRelayDs = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        ' Reached only after a caught exception, so the caller gets -255 with the exception text
        ' in PO_ErrMsg.
        Return intRtn
    End Function
#End Region


#Region "加工生鉄データ取得（複数伝票）"
    '   引数　 :PO_DataList     :取得した生鉄データリスト
    '           PO_ErrMsg       :エラーメッセージ
    '           [PI_GetHdOnly]  : True　　：ヘッダのみ取得　
    '                             False　　:ヘッダと明細取得（省略時）
    '
    '   戻り値 :0           :正常終了
    '           -255        :異常終了
    '           15データなし:異常終了
    '   機能説明:DBから生鉄データを取得し、構造体配列に設定する
    '
    '----------------------------------------------------------------
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of CLS_D65_Mac.gtypMacHd),
                                 ByRef PO_ErrMsg As String,
                                 Optional ByVal PI_GetHdOnly As Boolean = False) As Integer

        ' Reads every document matching the caller's m_Joken in one query. The joined rows are
        ' folded into one header per data number and appended to PO_DataList in row order.
        Dim strsql As String
        Dim intRtn As Integer = -255
        Dim ComErrCd As Com01Def.Com01Err '処理結果

        Dim MacDs As DataSet = Nothing

        Dim MacHdStr As gtypMacHd
        MacHdStr = Nothing

        Try
            PO_ErrMsg = ""

            '引数チェック
            If PO_DataList Is Nothing Then
                ' The caller must supply the list; it is cleared rather than replaced, so the
                ' caller's own reference receives the results.
                PO_ErrMsg = "加工データを設定するリストがNothingです"
                Return intRtn
            End If
            ' Earlier contents are removed before the read, so a 15 return or a query failure
            ' leaves the list empty.
            PO_DataList.Clear()

            'データ取得
            strsql = MakeSqlRead(PI_GetHdOnly)
            MacDs = New DataSet()
            ComErrCd = _sqlExecutor.ExecuteAdapter(strsql, MacDs, "")

            ' Same mapping as GetOneDenpyo: Inv gives 15, and any other failure gives -255 with a
            ' message.
            If ComErrCd = Com01Def.Com01Err.Inv Then
                Return 15
            ElseIf ComErrCd <> Com01Def.Com01Err.Ok Then
                '読込み・拡張子不正以外のエラー
                PO_ErrMsg = "加工データの読み込みに失敗しました。"
                Return intRtn
            End If

            'DataSet→List(Of)
            With MacDs.Tables(0)
                Dim dRow As DataRow

                'ヘッダ情報
                dRow = .Rows(0)
                ' The first row seeds the current header, so the loop starts with a matching
                ' DATA_NO and does not append an empty entry.
                SetToStructHd(dRow, MacHdStr)

                For i As Integer = 0 To .Rows.Count - 1
                    ' A change of DATA_NO closes the current header: it is appended and a new one
                    ' is taken from this row. With DATA_NO 5, 5, 7, rows 0 and 1 add details to
                    ' header 5, row 2 appends 5 and starts 7, and the final Add appends 7, giving
                    ' two entries. Rows of one document must be adjacent, which the default ORDER
                    ' BY ensures; a custom OrderBy must keep that grouping.
                    If CInt(.Rows(i)("DATA_NO")) <> MacHdStr.DATA_NO Then
                        'ヘッダ以降のデータNoが変わったらヘッダ退避
                        PO_DataList.Add(MacHdStr)

                        'ヘッダ情報
                        dRow = .Rows(i)
                        SetToStructHd(dRow, MacHdStr)
                    End If

                    ' In header-only mode the query still yields one row per detail line, so the
                    ' DATA_NO test above is what reduces them to one header per document.
                    If PI_GetHdOnly = False Then
                        'ヘッダ指定なしの場合は明細情報もセット
                        dRow = .Rows(i)
                        SetToStructBd(dRow, MacHdStr)
                    End If
                Next

                '最終行を追加
                PO_DataList.Add(MacHdStr)
            End With

            Return 0  '正常終了

        Catch ex As Exception
            ' Same message format as GetOneDenpyo, naming this method instead.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name
        Finally
            Try
                If MacDs IsNot Nothing Then
                    MacDs.Dispose()
                    MacDs = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return intRtn
    End Function
#End Region

#End Region

#Region "SQL文作成"

#Region "加工生鉄データ（ヘッダ＆明細）読込み用"
    '   引数　 :[PI_GetHdOnly=False]True　 :ヘッダのみ取得
    '                               False:ヘッダと明細取得
    '   戻り値 :作成したSQL文字列
    '   機能説明:加工生鉄データ読込み用のSQL文を作成する
    '
    '----------------------------------------------------------------
    Private Function MakeSqlRead(Optional ByVal PI_GetHdOnly As Boolean = False) As String
        ' One builder is used twice. First it holds the WHERE conditions, which are saved to
        ' wstrWHERE and cleared. Then it holds the full statement, which places the saved
        ' conditions after WHERE.
        Dim strsql As New System.Text.StringBuilder

        strsql.Length = 0

        '   WHERE句
        Dim wstrWHERE As String
        With m_Joken
            ' A zero or empty field adds no condition. Each condition ends with AND and the final
            ' company condition has none, so the chain is always complete. With no fields set,
            ' WHERE holds only the company filter.
            If .DataNo_Fr <> 0 Then
                strsql.AppendLine(" D65.DATA_NO >= " & .DataNo_Fr & " AND ")
            End If
            If .DataNo_To <> 0 Then
                strsql.AppendLine(" D65.DATA_NO <= " & .DataNo_To & " AND ")
            End If
            If .DenNo_Fr <> "" Then
                ' Numeric document numbers are compared as numbers, e.g. "0012" becomes 12. Other
                ' text is quoted with each apostrophe doubled, so O'K becomes 'O''K'.
                If IsNumeric(.DenNo_Fr) Then
                    strsql.AppendLine(" D65.DEN_NO >= " & CInt(.DenNo_Fr) & " AND ")
                Else
                    strsql.AppendLine(" D65.DEN_NO >= '" & .DenNo_Fr.Replace("'", "''") & "' AND ")
                End If
            End If
            If .DenNo_To <> "" Then
                If IsNumeric(.DenNo_To) Then
                    strsql.AppendLine(" D65.DEN_NO <= " & CInt(.DenNo_To) & " AND ")
                Else
                    strsql.AppendLine(" D65.DEN_NO <= '" & .DenNo_To.Replace("'", "''") & "' AND ")
                End If
            End If
            ' Code and date conditions are compared as quoted text, with apostrophes doubled in
            ' the same way.
            If .TanCd <> "" Then
                strsql.AppendLine(" D65.TAN_CD = '" & .TanCd.Replace("'", "''") & "' AND ")
            End If
            If .DenYmd_Fr <> "" Then
                strsql.AppendLine(" D65.DEN_YMD >= '" & .DenYmd_Fr.Replace("'", "''") & "' AND ")
            End If
            If .DenYmd_To <> "" Then
                strsql.AppendLine(" D65.DEN_YMD <= '" & .DenYmd_To.Replace("'", "''") & "' AND ")
            End If
            If .Inpman <> "" Then
                strsql.AppendLine(" D65.INPMAN = '" & .Inpman.Replace("'", "''") & "' AND ")
            End If
            ' The same company code, from gstrKaiCd, also restricts every joined table below, so
            ' rows of other companies never join in.
            strsql.AppendLine(" D65.KAISYA_CD = '" & gstrKaiCd & "' ")

            wstrWHERE = strsql.ToString
            strsql.Length = 0
        End With

        '*************Select Start **********************************
        strsql.AppendLine(" SELECT ")
        '************* 伝票HDデータ**********************************
        strsql.AppendLine(" D65.KAISYA_CD, ")
        ' Every select item ends with a comma because the list always closes with INPMAN_RM. This
        ' lets the detail block below be inserted or left out without breaking the syntax.
        strsql.AppendLine(" D65.DATA_NO, ")
        strsql.AppendLine(" D65.DEN_NO, ")
        strsql.AppendLine(" D65.JDATA_NO, ")
        strsql.AppendLine(" D65.JYU_NO, ")
        strsql.AppendLine(" D65.SIRSK_CD, ")
        strsql.AppendLine(" D65.SIRSK_NM1, ")
        strsql.AppendLine(" D65.SIRSK_NM2, ")
        strsql.AppendLine(" D65.GOTANTOU, ")
        strsql.AppendLine(" D65.KAKOU_FL, ")
        strsql.AppendLine(" D65.ZAI_SYU_FL, ")
        strsql.AppendLine(" D65.KAKOUSYU_CD, ")
        strsql.AppendLine(" D65.TAN_CD, ")
        strsql.AppendLine(" D65.BUKA_CD, ")
        strsql.AppendLine(" D65.JIGYOU_CD, ")
        strsql.AppendLine(" D65.DEN_YMD, ")
        strsql.AppendLine(" D65.NOUKI_YMD, ")
        strsql.AppendLine(" D65.KANRYO_YMD, ")
        strsql.AppendLine(" D65.NOUNYU_CD, ")
        strsql.AppendLine(" D65.NOUNYU_NM1, ")
        strsql.AppendLine(" D65.NOUNYU_NM2, ")
        strsql.AppendLine(" D65.REMARKS_1, ")
        strsql.AppendLine(" D65.REMARKS_2, ")
        strsql.AppendLine(" D65.REMARKS_3, ")
        strsql.AppendLine(" D65.REMARKS_4, ")
        strsql.AppendLine(" D65.REMARKS_5, ")
        strsql.AppendLine(" D65.REMARKS_6, ")
        strsql.AppendLine(" D65.REMARKS_7, ")
        strsql.AppendLine(" D65.REMARKS_8, ")
        strsql.AppendLine(" D65.REMARKS_9, ")
        strsql.AppendLine(" D65.REMARKS_10, ")
        strsql.AppendLine(" D65.REMARKS_11, ")
        strsql.AppendLine(" D65.REMARKS_12, ")
        strsql.AppendLine(" D65.HD_BIKOU, ")
        strsql.AppendLine(" D65.SCRAPJUR_GENKA_PLUS, ")
        strsql.AppendLine(" D65.SCRAP_FL, ")
        strsql.AppendLine(" D65.SCRAP_JUR, ")
        strsql.AppendLine(" D65.SCRAP_GENTANKA, ")
        strsql.AppendLine(" D65.SCRAP_GENKA, ")
        strsql.AppendLine(" D65.SHIJISYO_FL, ")
        strsql.AppendLine(" D65.MNT_PG_ID, ")
        strsql.AppendLine(" D65.MNT_PC_NM, ")
        strsql.AppendLine(" D65.TRK_YMD, ")
        strsql.AppendLine(" D65.MNT_YMD, ")
        strsql.AppendLine(" D65.CHG_YMD, ")
        strsql.AppendLine(" D65.INPMAN, ")
        strsql.AppendLine(" D65.CNTER, ")

        'ヘッダ検索用
        strsql.AppendLine(" ISNULL(D06.TOKSK_NM1,'') AS JYU_TOKSK_NM1, ")
        ' ISNULL gives '' or 0 instead of NULL when the LEFT JOIN finds no matching record.
        strsql.AppendLine(" ISNULL(D06.TOKSK_NM2,'') AS JYU_TOKSK_NM2, ")
        strsql.AppendLine(" ISNULL(D06.NOUKI_YMD,'') AS JYU_NOUKI_YMD, ")
        strsql.AppendLine(" ISNULL(M68.KAKOUSYU_NM,'') AS KAKOUSYU_NM, ")
        strsql.AppendLine(" ISNULL(M29.TAN_RM,'') AS TAN_RM, ")
        strsql.AppendLine(" ISNULL(M20.JIGYOU_RM,'') AS JIGYOU_RM, ")
        strsql.AppendLine(" ISNULL(D06.CNTER,0) AS  CNTER_JyuHd, ")
        strsql.AppendLine(" ISNULL(M42.CNTER,0) AS CNTER_Sir, ") 'スルー用
        strsql.AppendLine(" ISNULL(M42.SIRSK_RM,'') AS SIRSK_RM, ")
        ' Detail columns and their lookups are added only when details are requested. D67 columns
        ' whose names match header columns, such as JDATA_NO and CNTER, get a Bd_ prefix to keep
        ' column names unique.
        If PI_GetHdOnly = False Then
            '************* 加工明細データ*******************************
            strsql.AppendLine(" D67.MEI_SEQ, ")
            strsql.AppendLine(" D67.DENKU_CD, ")
            strsql.AppendLine(" D67.GROUP_NO, ")
            strsql.AppendLine(" D67.LINE_NO, ")
            strsql.AppendLine(" D67.LOT_RENBAN, ")
            strsql.AppendLine(" D67.LOT_NO, ")
            strsql.AppendLine(" D67.SOUKO_CD, ")
            strsql.AppendLine(" D67.HIN_CD, ")
            strsql.AppendLine(" D67.HIN_NM1, ")
            strsql.AppendLine(" D67.KIKAKU, ")
            strsql.AppendLine(" D67.SUNPOU_1, ")
            strsql.AppendLine(" D67.SUNPOU_2, ")
            strsql.AppendLine(" D67.SUNPOU_4, ")
            strsql.AppendLine(" D67.KOUSA_1_P, ")
            strsql.AppendLine(" D67.KOUSA_1_N, ")
            strsql.AppendLine(" D67.KOUSA_2_P, ")
            strsql.AppendLine(" D67.KOUSA_2_N, ")
            strsql.AppendLine(" D67.KOUSA_4_P, ")
            strsql.AppendLine(" D67.KOUSA_4_N, ")
            strsql.AppendLine(" D67.INSU, ")
            strsql.AppendLine(" D67.TANI_JUR, ")
            strsql.AppendLine(" D67.JUR, ")
            strsql.AppendLine(" D67.SUR_TANI_NM, ")
            strsql.AppendLine(" D67.G_TANKA_KBN, ")
            strsql.AppendLine(" D67.GENTANKA, ")
            strsql.AppendLine(" D67.SUR_GENTANKA, ")
            strsql.AppendLine(" D67.JUR_GENTANKA, ")
            strsql.AppendLine(" D67.GENKA, ")
            strsql.AppendLine(" D67.BIKOU, ")
            strsql.AppendLine(" D67.JDATA_NO AS Bd_JDATA_NO, ")
            strsql.AppendLine(" D67.JYU_NO AS Bd_JYU_NO, ")
            strsql.AppendLine(" D67.JMEI_SEQ, ")
            strsql.AppendLine(" D67.TRK_YMD AS Bd_TRK_YMD, ")
            strsql.AppendLine(" D67.MNT_YMD AS Bd_MNT_YMD, ")
            strsql.AppendLine(" D67.CHG_YMD AS Bd_CHG_YMD, ")
            strsql.AppendLine(" D67.INPMAN AS Bd_INPMAN, ")
            strsql.AppendLine(" D67.CNTER AS Bd_CNTER, ")

            '*************　検索文字 **********************************

            '明細検索データ
            strsql.AppendLine(" ISNULL(C06.DENKU_RM,'') AS DENKU_RM, ")
            strsql.AppendLine(" ISNULL(M50.SOUKO_RM,'') AS SOUKO_RM, ")
            strsql.AppendLine(" ISNULL(M52.JIGYOU_CD,'') AS Hin_JIGYOU_CD, ")
            ' The 0 concatenated into the text simply becomes the literal default 0.
            strsql.AppendLine(" ISNULL(M52.JUR_HSU_FL," & 0 & ") AS Hin_JUR_HSU_FL, ")
            strsql.AppendLine(" ISNULL(M52.LOT_FL," & 0 & ") AS Hin_LOT_FL, ")
            strsql.AppendLine(" ISNULL(M52.SUR_HGEN_TNK_NUKI,0) AS Hin_SUR_HGEN_TNK_NUKI, ")
            strsql.AppendLine(" ISNULL(M52.JUR_HGEN_TNK_NUKI,0) AS Hin_JUR_HGEN_TNK_NUKI, ")
            strsql.AppendLine(" ISNULL(M52.SUR_ZAI_TNK,0) AS Hin_SUR_ZAI_TNK, ")
            strsql.AppendLine(" ISNULL(M52.JUR_ZAI_TNK,0) AS Hin_JUR_ZAI_TNK, ")
            strsql.AppendLine(" ISNULL(M52.ZAIKO_YOUHI," & 0 & ") AS Hin_ZAIKO_YOUHI, ")
            strsql.AppendLine(" ISNULL(M52.GENKA_HOU," & 0 & ") AS Hin_GENKA_HOU, ")
            strsql.AppendLine(" ISNULL(M52.SUR_KANRI_KBN," & 0 & ") AS Hin_SUR_KANRI_KBN, ")
            strsql.AppendLine(" ISNULL(M52.KNG_HSU_FL," & 0 & ") AS Hin_KNG_HSU_FL, ")

            strsql.AppendLine(" ISNULL(M11.HIJYU,0) AS Kou_HIJYU, ")

            strsql.AppendLine(" ISNULL(M12.JUR_KEI_FL," & 0 & ") AS Kei_JUR_KEI_FL, ")

            strsql.AppendLine(" ISNULL(M67.METUKE,0) AS Hyo_METUKE, ")

            '受注数量取得用
            strsql.AppendLine(" ISNULL(JB.LINE_NO, 0) AS JLINE_NO, ")
        End If

        '入力者名称
        strsql.AppendLine(" ISNULL(M29_INP.TAN_RM, '') AS INPMAN_RM ")

        '*************From Start **********************************
        strsql.AppendLine(" FROM D65_KAKOU_HD AS D65 ")
        '------------生鉄明細---------------
        strsql.AppendLine(" INNER JOIN D67_KAKOU_BD AS D67 ON  ")
        ' The detail table is inner-joined in both modes. A header with n details returns n rows,
        ' and a header with no details returns no row.
        strsql.AppendLine(" D67.DATA_NO = D65.DATA_NO AND ")
        strsql.AppendLine(" D67.KAISYA_CD = '" & gstrKaiCd & "' ")
        '------------生鉄伝票受注レコード取得用---------------
        strsql.AppendLine(" LEFT JOIN D06_JYU_HD AS D06 ON ")
        ' A header without a matching order record is still returned, with its JYU_ columns as ''
        ' and CNTER_JyuHd as 0.
        strsql.AppendLine(" D06.JDATA_NO = D65.JDATA_NO AND ")
        strsql.AppendLine(" D06.KAISYA_CD = '" & gstrKaiCd & "' ")

        '------------作業コード---------------
        strsql.AppendLine(" LEFT JOIN M68_KAKOUSYU AS M68 ON ")
        strsql.AppendLine(" M68.KAKOUSYU_CD = D65.KAKOUSYU_CD AND  ")
        strsql.AppendLine(" M68.KAISYA_CD ='" & gstrKaiCd & "' ")

        '------------担当者情報---------------
        strsql.AppendLine(" LEFT JOIN M29_TANTO AS M29 ON ")
        strsql.AppendLine(" M29.TAN_CD = D65.TAN_CD AND  ")
        strsql.AppendLine(" M29.KAISYA_CD = '" & gstrKaiCd & "' ")

        '------------入力者担当者情報---------------
        strsql.AppendLine(" LEFT JOIN M29_TANTO AS M29_INP ON ")
        ' M29 is joined twice under different aliases, once on TAN_CD and once on INPMAN, giving
        ' TAN_RM and INPMAN_RM separately.
        strsql.AppendLine(" M29_INP.TAN_CD = D65.INPMAN AND  ")
        strsql.AppendLine(" M29_INP.KAISYA_CD = '" & gstrKaiCd & "' ")

        '------------事業所情報---------------
        strsql.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS M20 ON ")
        strsql.AppendLine(" M20.JIGYOU_CD = D65.JIGYOU_CD AND  ")
        strsql.AppendLine(" M20.KAISYA_CD = '" & gstrKaiCd & "' ")

        '------------仕入先情報---------------
        strsql.AppendLine(" LEFT JOIN M42_SIRSK AS M42 ON  ")
        strsql.AppendLine(" M42.SIRSK_CD = D65.SIRSK_CD AND ")
        strsql.AppendLine(" M42.KAISYA_CD = '" & gstrKaiCd & "' ")

        ' These joins back the detail lookup columns selected above. They are added under the same
        ' condition because those columns name these aliases.
        If PI_GetHdOnly = False Then
            ''------------伝区取得---------------
            strsql.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
            strsql.AppendLine(" C06.DENKU_CD =D67.DENKU_CD AND ")
            strsql.AppendLine(" C06.KAISYA_CD ='" & gstrKaiCd & "' ")

            '------------倉庫取得---------------
            strsql.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON  ")
            strsql.AppendLine(" M50.SOUKO_CD = D67.SOUKO_CD AND  ")
            strsql.AppendLine(" M50.KAISYA_CD = '" & gstrKaiCd & "' ")

            ''------------品物取得---------------
            strsql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON  ")
            strsql.AppendLine(" M52.HIN_CD = D67.HIN_CD AND  ")
            strsql.AppendLine(" M52.KAISYA_CD = '" & gstrKaiCd & "' ")

            ''------------工種取得---------------
            strsql.AppendLine(" LEFT JOIN M11_KOUSYU AS M11 ON  ")
            strsql.AppendLine(" M11.KOUSYU_CD = M52.KOUSYU_CD AND  ")
            strsql.AppendLine(" M11.KAISYA_CD ='" & gstrKaiCd & "' ")

            ''------------形状取得---------------
            strsql.AppendLine(" LEFT JOIN M12_KEIJOU AS M12 ON  ")
            strsql.AppendLine(" M12.KEIJOU_CD = M52.KEIJOU_CD AND  ")
            strsql.AppendLine(" M12.KAISYA_CD ='" & gstrKaiCd & "' ")

            ''------------表面取得---------------
            strsql.AppendLine(" LEFT JOIN M67_HYOMEN AS M67 ON  ")
            strsql.AppendLine(" M67.HYOMEN_CD = M52.HYOMEN_CD AND  ")
            strsql.AppendLine(" M67.KAISYA_CD ='" & gstrKaiCd & "' ")

            ''------------受注明細の数量取得用
            strsql.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON ")
            ' Matches the order detail on both data number and JMEI_SEQ; JLINE_NO is 0 when no
            ' order detail matches.
            strsql.AppendLine(" D67.JDATA_NO = JB.JDATA_NO AND ")
            strsql.AppendLine(" D67.JMEI_SEQ = JB.JMEI_SEQ AND ")
            strsql.AppendLine(" JB.KAISYA_CD = '" & gstrKaiCd & "' ")

        End If

        '*************Where Start *****************************************
        strsql.AppendLine("WHERE ")
        ' wstrWHERE already ends with the company condition, so nothing follows it before ORDER
        ' BY.
        strsql.AppendLine(wstrWHERE)

        '*************ORDER BY Start **************************************
        strsql.AppendLine("ORDER BY ")
        With m_Joken
            ' An empty OrderBy gives DATA_NO, then LINE_NO when details are read. GetDenpyoLst's
            ' grouping and GetOneDenpyo's detail order depend on this ordering.
            If .OrderBy = "" Then
                strsql.AppendLine(" D65.DATA_NO ASC ")
                If PI_GetHdOnly = False Then
                    strsql.AppendLine(" , D67.LINE_NO ASC ")
                End If
            Else
                ' A non-empty OrderBy is inserted as written and replaces the default columns. It
                ' may name only aliases joined in the current mode: D67 always, but C06 or M52
                ' only when details are read.
                strsql.AppendLine(" " & .OrderBy & " ")
            End If
        End With

        Return strsql.ToString
    End Function
#End Region

#Region "加工生鉄材料データ読込み用"
    '   引数　 :PI_DataNo：取得する伝票データNo
    '   戻り値 :作成したSQL文字列
    '   機能説明:加工生鉄材料データ読込み用のSQL文を作成する
    '
    '----------------------------------------------------------------
    Private Function MakeSqlRead_Zai(ByVal PI_DataNo As Integer) As String
        ' Builds the material query for one data number. Unlike MakeSqlRead, it ignores m_Joken
        ' and always includes the item lookups.
        Dim strsql As New System.Text.StringBuilder

        strsql.Length = 0

        '*************Select Start **********************************
        strsql.AppendLine(" SELECT ")
        '************* 項目データ**********************************
        strsql.AppendLine(" D66.KAISYA_CD, ")
        strsql.AppendLine(" D66.DATA_NO, ")
        strsql.AppendLine(" D66.MEI_SEQ, ")
        strsql.AppendLine(" D66.GROUP_NO, ")
        strsql.AppendLine(" D66.LINE_NO, ")
        strsql.AppendLine(" D66.LOT_RENBAN, ")
        strsql.AppendLine(" D66.LOT_NO, ")
        strsql.AppendLine(" D66.SOUKO_CD, ")
        strsql.AppendLine(" D66.HIN_CD, ")
        strsql.AppendLine(" D66.HIN_NM1, ")
        strsql.AppendLine(" D66.KIKAKU, ")
        strsql.AppendLine(" D66.SUNPOU_1, ")
        strsql.AppendLine(" D66.SUNPOU_2, ")
        strsql.AppendLine(" D66.SUNPOU_3, ")
        strsql.AppendLine(" D66.SUNPOU_4, ")
        strsql.AppendLine(" D66.INSU, ")
        strsql.AppendLine(" D66.TANI_JUR, ")
        strsql.AppendLine(" D66.JUR, ")
        strsql.AppendLine(" D66.G_TANKA_KBN, ")
        strsql.AppendLine(" D66.GENTANKA, ")
        strsql.AppendLine(" D66.SUR_GENTANKA, ")
        strsql.AppendLine(" D66.JUR_GENTANKA, ")
        strsql.AppendLine(" D66.GENKA, ")
        strsql.AppendLine(" D66.BIKOU, ")
        strsql.AppendLine(" D66.TRK_YMD, ")
        strsql.AppendLine(" D66.MNT_YMD, ")
        strsql.AppendLine(" D66.CHG_YMD, ")
        strsql.AppendLine(" D66.INPMAN, ")
        strsql.AppendLine(" D66.CNTER, ")

        '*************　検索文字 **********************************
        strsql.AppendLine(" ISNULL(M50.SOUKO_RM,'') AS SOUKO_RM , ")
        ' Same ISNULL defaults as the detail lookups in MakeSqlRead, giving '' or 0 when a master
        ' record is missing.
        strsql.AppendLine(" ISNULL(M52.JIGYOU_CD,'') AS Hin_JIGYOU_CD , ")
        strsql.AppendLine(" ISNULL(M52.JUR_HSU_FL," & 0 & ") AS Hin_JUR_HSU_FL , ")
        strsql.AppendLine(" ISNULL(M52.LOT_FL," & 0 & ") AS Hin_LOT_FL , ")

        strsql.AppendLine(" ISNULL(M52.SUR_HGEN_TNK_NUKI,0) AS Hin_SUR_HGEN_TNK_NUKI , ")
        strsql.AppendLine(" ISNULL(M52.JUR_HGEN_TNK_NUKI,0) AS Hin_JUR_HGEN_TNK_NUKI , ")
        strsql.AppendLine(" ISNULL(M52.SUR_ZAI_TNK,0) AS Hin_SUR_ZAI_TNK , ")
        strsql.AppendLine(" ISNULL(M52.JUR_ZAI_TNK,0) AS Hin_JUR_ZAI_TNK , ")
        strsql.AppendLine(" ISNULL(M52.ZAIKO_YOUHI," & 0 & ") AS Hin_ZAIKO_YOUHI , ")
        strsql.AppendLine(" ISNULL(M52.GENKA_HOU," & 0 & ") AS Hin_GENKA_HOU , ")
        strsql.AppendLine(" ISNULL(M52.SUR_KANRI_KBN," & 0 & ") AS Hin_SUR_KANRI_KBN , ")
        strsql.AppendLine(" ISNULL(M52.KNG_HSU_FL," & 0 & ") AS Hin_KNG_HSU_FL , ")

        strsql.AppendLine(" ISNULL(M11.HIJYU,0) AS Kou_HIJYU , ")

        strsql.AppendLine(" ISNULL(M67.METUKE,0) AS Hyo_METUKE , ")

        ' Last select item, so it has no trailing comma before FROM.
        strsql.AppendLine(" ISNULL(M12.JUR_KEI_FL," & 0 & ") AS Kei_JUR_KEI_FL  ")

        '*************From Start ***********************************
        strsql.AppendLine(" FROM D66_KAKOU_ZI AS D66 ")

        ''------------倉庫取得---------------
        strsql.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON  ")
        ' Every join is LEFT, so a material row is kept even when its warehouse or item code has
        ' no master record. M11, M12 and M67 are reached through M52, so a missing item also
        ' defaults those values.
        strsql.AppendLine(" M50.SOUKO_CD = D66.SOUKO_CD AND  ")
        strsql.AppendLine(" M50.KAISYA_CD ='" & gstrKaiCd & "' ")

        ''------------品物取得---------------
        strsql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON  ")
        strsql.AppendLine(" M52.HIN_CD = D66.HIN_CD AND  ")
        strsql.AppendLine(" M52.KAISYA_CD ='" & gstrKaiCd & "' ")

        ''------------工種取得---------------
        strsql.AppendLine(" LEFT JOIN M11_KOUSYU AS M11 ON  ")
        strsql.AppendLine(" M11.KOUSYU_CD = M52.KOUSYU_CD AND  ")
        strsql.AppendLine(" M11.KAISYA_CD ='" & gstrKaiCd & "' ")

        ''------------形状取得---------------
        strsql.AppendLine(" LEFT JOIN M12_KEIJOU AS M12 ON  ")
        strsql.AppendLine(" M12.KEIJOU_CD = M52.KEIJOU_CD AND  ")
        strsql.AppendLine(" M12.KAISYA_CD ='" & gstrKaiCd & "' ")

        ''------------表面取得---------------
        strsql.AppendLine(" LEFT JOIN M67_HYOMEN AS M67 ON  ")
        strsql.AppendLine(" M67.HYOMEN_CD = M52.HYOMEN_CD AND  ")
        strsql.AppendLine(" M67.KAISYA_CD ='" & gstrKaiCd & "' ")

        '*************Where Start *****************************************
        strsql.AppendLine(" WHERE D66.DATA_NO = " & PI_DataNo & " AND D66.KAISYA_CD ='" & gstrKaiCd & "'  ")

        '*************Order By *****************************************
        strsql.AppendLine(" ORDER BY D66.MEI_SEQ ")
        ' Rows are ordered by MEI_SEQ, the order in which GetOneDenpyo passes them to
        ' SetToStructZai.
        Return strsql.ToString
    End Function
#End Region

#End Region

End Class
