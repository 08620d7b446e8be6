''' <summary>
''' Reads, inserts, updates and deletes rows of the M33_NOUNYUSAKI table for the company code in
''' gstrKaiCd, building SQL text and running it through the shared Com01 instance. Searches are
''' driven by the public m_Joken conditions: callers fill its fields and then call a GetNounyu
''' overload, and FncMakeSqlRead turns those fields into one SELECT joined to four lookup tables.
''' GetOneNounyu overwrites m_Joken itself to fetch a single code. FncUpdate and FncDelete
''' optionally open their own transaction, lock the row with FncLockMyRec, run the statement, then
''' commit, or roll back in Finally when the result is not C_OK; FncInsert follows the same pattern
''' without the lock. Apart from the constructor, the public methods catch exceptions and report
''' through an Integer code plus a message string.
''' </summary>
Public Class CLS_M33_Nounyu
    '--------------------------------------------------------------------------------------------------
    '   コンストラクタ
    '--------------------------------------------------------------------------------------------------
    Private Const C_CLASS_NAME As String = "CLS_M33_Nounyu"                                             'クラス名(エラーメッセージ用)
    ''' <summary>
    ''' Every query, statement, BeginTrans, Commit and RollBack in this class goes through this one
    ''' instance, so its connection and transaction state are shared with whoever passed it in.
    ''' </summary>
    Public m_Com01 As Com01                                                                             '汎用クラスのインスタンス
    ''' <summary>
    ''' Read by FncMakeSqlRead on every search; callers set its fields before calling a GetNounyu
    ''' overload. GetOneNounyu re-initializes and overwrites it, so conditions set before that call
    ''' are gone afterwards.
    ''' </summary>
    Public m_Joken As gtypSearch                                                                        '検索条件構造体型の変数

    ''' <summary>
    ''' The Com01 instance is only stored, not copied, and the search conditions start from their
    ''' Initialize defaults, which search the whole company list in ascending code order.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)

        ' Rejected up front by throwing, because every later method calls m_Com01 without checking
        ' it.
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  " & "PI_Com01がNothingです")
        End If

        '汎用クラスのインスタンスをセット
        m_Com01 = PI_Com01

        '変数初期化
        Me.m_Joken.Initialize()

    End Sub

    '----------------------------------------------------------------------------------
    '   SQL文字列リテラル用のエスケープ
    '----------------------------------------------------------------------------------
    Private Function SqlStr(ByVal PI_Value As String) As String
        ' Nothing becomes an empty string, so a missing value turns into an empty SQL literal
        ' instead of raising.
        If PI_Value Is Nothing Then Return ""
        ' Doubling each single quote keeps the value inside its quoted literal, for example A'B
        ' becomes A''B. The caller still writes the surrounding quotes and any N prefix.
        Return PI_Value.Replace("'", "''")
    End Function

    '----------------------------------------------------------------------------------
    '   納入先名称を取得
    '----------------------------------------------------------------------------------
    ''' <summary>納入先名称を取得</summary>
    ''' <param name="PO_DataList">返却リスト</param>
    ''' <param name="PO_ErrMsg"> エラーメッセージ</param>
    ''' <returns>  0       ：正常
    '''           -255     ：例外エラー
    ''' </returns>
    Public Function GetNounyu(ByRef PO_DataList As List(Of gtypNounyu), ByRef PO_ErrMsg As String) As Integer

        ' Fills PO_DataList with one gtypNounyu per row of the FncMakeSqlRead query, in that
        ' query's ORDER BY order. Returns C_OK on success, 15 when the adapter reports Inv (the
        ' list is then left empty), and C_ERR with PO_ErrMsg set on any other failure or
        ' exception.
        Dim strSql As String = ""
        Dim RS As DataSet = Nothing              'RecordSet
        Dim reccnt As Integer
        Dim RtnCode As Com01Def.Com01Err
        ' A structure, so each PO_DataList.Add stores a copy; one buffer can be reused for every
        ' row because SetToStruct re-initializes it first.
        Dim dataBuff As gtypNounyu = Nothing
        Dim rtn As Integer = C_ERR

        Try
            PO_ErrMsg = ""
            ' A Nothing list cannot be filled; the message is set and the result stays C_ERR.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "納入先データを設定するリストがNothingです"
                Exit Try
            End If
            ' Cleared before the query, so a failed or empty read never leaves rows from an
            ' earlier call in the caller's list.
            PO_DataList.Clear()

            '読み込みSQL文の編集
            strSql = ""
            strSql = FncMakeSqlRead()

            'SQL実行
            RS = New DataSet()
            ' An empty table name is passed, and the rows are read back below through Tables(0).
            RtnCode = m_Com01.ExecuteAdapter(strSql, RS, "")
            ' Codes below Ok are failures. Inv is not below Ok, so it passes this test and is
            ' handled separately next.
            If RtnCode < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "納入先マスタの読み込みに失敗しました。"
                Exit Try
            End If
            ' Inv is reported as 15 rather than as an error, letting callers tell "nothing
            ' matched" apart from a failed read.
            If RtnCode = Com01Def.Com01Err.Inv Then
                rtn = 15
                RS.Dispose()
                RS = Nothing
                Exit Try
            End If

            ' With zero rows the upper bound is -1 and the loop body never runs.
            For reccnt = 0 To RS.Tables(0).Rows.Count - 1
                Dim dr As DataRow = RS.Tables(0).Rows(reccnt)
                SetToStruct(dr, dataBuff)
                PO_DataList.Add(dataBuff)
            Next

            RS.Dispose()
            RS = Nothing
            rtn = C_OK

        Catch ex As Exception
            ' GetFrame(0) is this method, so the message ends with the class and method name after
            ' the exception text; rtn stays C_ERR.
            Dim ST As New StackTrace()
            Dim thisMethod As System.Reflection.MethodBase = ST.GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & thisMethod.ReflectedType.ToString & vbCrLf & thisMethod.Name
        Finally
            Try
                ' Disposes the DataSet on every exit path, including early Exit Try; any error
                ' from Dispose is swallowed so it cannot replace the result.
                If RS IsNot Nothing Then RS.Dispose()
            Catch ex As Exception
            End Try
        End Try

        GetNounyu = rtn

    End Function

    ''' <summary>
    ''' Copies one row of the joined query into the structure. Each .Item value is converted
    ''' implicitly to the field's type. The four joined name columns are never DBNull because
    ''' FncMakeSqlRead wraps them in IsNull. KousinSiji has no column and is not touched beyond
    ''' Initialize.
    ''' </summary>
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypNounyu)
        ' Resets the buffer first, so fields that no column supplies, such as KousinSiji, read
        ' their Initialize defaults in every result.
        PO_Struct.Initialize()

        With PI_DataRow
            PO_Struct.CD = .Item("NOUNYU_CD")
            PO_Struct.NM1 = .Item("NOUNYU_NM1")
            PO_Struct.NM2 = .Item("NOUNYU_NM2")
            PO_Struct.KEISYO_NM = .Item("KEISYO_NM")
            PO_Struct.KM = .Item("NOUNYU_KM")
            PO_Struct.RM = .Item("NOUNYU_RM")
            PO_Struct.POST_NO = .Item("POST_NO")
            PO_Struct.ADR1 = .Item("ADR1")
            PO_Struct.ADR2 = .Item("ADR2")
            PO_Struct.TELNO = .Item("TELNO")
            PO_Struct.FAXNO = .Item("FAXNO")
            PO_Struct.MAIL = .Item("MAIL")
            PO_Struct.URL = .Item("URL")
            PO_Struct.BIKOU = .Item("BIKOU")
            PO_Struct.TOKSK_CD = .Item("TOKSK_CD")
            PO_Struct.TOKSK_RM = .Item("TOKSK_RM")
            PO_Struct.UNSOU_CD = .Item("UNSOU_CD")
            PO_Struct.UNSOU_NM = .Item("UNSOU_NM")
            PO_Struct.JIGYOU_CD = .Item("JIGYOU_CD")
            PO_Struct.JIGYOU_RM = .Item("JIGYOU_RM")
            ' The column holds a number; CType maps it onto the genmSiyoKbn enum.
            PO_Struct.SIYO_KBN = CType(.Item("SIYO_KBN"), FKDef.genmSiyoKbn)
            PO_Struct.HINDO = .Item("HINDO")
            ' CDate followed by a fixed pattern with the invariant culture yields a yyyy/MM/dd
            ' HH:mm:ss string that does not depend on the machine's regional settings; FncInsert
            ' and FncUpdate write such strings back as quoted literals.
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = .Item("INPMAN")
            PO_Struct.TAN_NM = .Item("TAN_NM")
            PO_Struct.CNTER = .Item("CNTER")
        End With
    End Sub
    ''' <summary>納入先名称を取得</summary>
    ''' <param name="PO_Ds">       納入先名称(メーカー振分順)</param>
    ''' <param name="PI_TableNm">  テーブル名</param>
    ''' <param name="PO_ErrMsg"> エラーメッセージ</param>
    ''' <returns>  0       ：正常
    '''           -255     ：例外エラー
    ''' </returns>
    Public Function GetNounyu(ByRef PO_Ds As DataSet, ByRef PI_TableNm As String, ByRef PO_ErrMsg As String) As Integer

        ' Same query as the list overload, but the rows land in the caller's DataSet under
        ' PI_TableNm with their database column types, unconverted. The return codes match: C_OK,
        ' 15 for Inv, C_ERR otherwise.
        Dim strSql As String = ""
        Dim RtnCode As Com01Def.Com01Err
        Dim rtn As Integer = C_ERR

        Try
            PO_ErrMsg = ""

            ' A Nothing DataSet is rejected with a message; the result stays C_ERR.
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "納入先データを設定するDataSetがNothingです"
                Exit Try
            End If

            '読み込みSQL文の編集
            strSql = ""
            strSql = FncMakeSqlRead()

            'SQL実行
            RtnCode = m_Com01.ExecuteAdapter(strSql, PO_Ds, PI_TableNm)
            If RtnCode < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "納入先マスタの読み込みに失敗しました。"
                Exit Try
            End If
            ' The DataSet is the caller's, so it is not disposed here on any path.
            If RtnCode = Com01Def.Com01Err.Inv Then
                rtn = 15
                Exit Try
            End If

            rtn = C_OK

        Catch ex As Exception
            Dim ST As New StackTrace()
            Dim thisMethod As System.Reflection.MethodBase = ST.GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & thisMethod.ReflectedType.ToString & vbCrLf & thisMethod.Name
        End Try

        GetNounyu = rtn

    End Function


    '----------------------------------------------------------------------------------
    '   SELECT文文字列編集
    '----------------------------------------------------------------------------------
    ''' <summary>
    ''' SELECT文文字列編集
    ''' </summary>
    ''' <returns>SELECT文字列</returns>
    Private Function FncMakeSqlRead() As String
        ' Builds the SELECT from m_Joken. Each optional condition ends in "AND", and the mandatory
        ' company condition comes last without one, so the WHERE clause is valid for any mix of
        ' set and empty fields. Example: Cd1 "A01", Cd2 "A09" and the rest empty give WHERE
        ' NN.NOUNYU_CD >= 'A01' AND NN.NOUNYU_CD <= 'A09' AND NN.KAISYA_CD = '<company>' ORDER BY
        ' NN.NOUNYU_CD ASC.
        Dim strSql As String = ""

        '取得項目の編集
        strSql = ""
        strSql = "SELECT "
        ' NN.* supplies every master column that SetToStruct reads; the four joined names are
        ' added after it.
        strSql = strSql & " NN.* , "
        ' IsNull turns a lookup with no match into an empty string, so SetToStruct always receives
        ' a string for these four columns.
        strSql = strSql & " IsNull(TK.TOKSK_RM, '') AS TOKSK_RM, "
        strSql = strSql & " IsNull(JG.JIGYOU_RM, '') AS JIGYOU_RM, "
        strSql = strSql & " IsNull(UN.UNSOU_NM, '') AS UNSOU_NM, "
        strSql = strSql & " IsNull(TN.TAN_NM, '') AS TAN_NM "
        strSql = strSql & "FROM "
        strSql = strSql & " M33_NOUNYUSAKI AS NN"
        ' LEFT JOIN keeps delivery rows whose customer, office, carrier or input person has no
        ' match. Each join also compares KAISYA_CD, so a lookup never picks up another company's
        ' row with the same code.
        strSql = strSql & " LEFT JOIN M32_TOKSK AS TK ON "
        strSql = strSql & "  TK.TOKSK_CD = NN.TOKSK_CD AND "
        strSql = strSql & "  TK.KAISYA_CD = NN.KAISYA_CD "
        strSql = strSql & " LEFT JOIN M20_JIGYOUSYO AS JG ON "
        strSql = strSql & "  JG.JIGYOU_CD = NN.JIGYOU_CD AND "
        strSql = strSql & "  JG.KAISYA_CD = NN.KAISYA_CD "
        strSql = strSql & " LEFT JOIN M35_UNSOU AS UN ON "
        strSql = strSql & "  UN.UNSOU_CD = NN.UNSOU_CD AND "
        strSql = strSql & "  UN.KAISYA_CD = NN.KAISYA_CD "
        strSql = strSql & " LEFT JOIN M29_TANTO AS TN ON "
        ' The input person code INPMAN is matched to TAN_CD to supply TAN_NM.
        strSql = strSql & "  TN.TAN_CD = NN.INPMAN AND "
        strSql = strSql & "  TN.KAISYA_CD = NN.KAISYA_CD "

        With Me.m_Joken
            strSql = strSql & "WHERE "
            ' Cd1 and Cd2 are inclusive string bounds on the code; either may be set alone for an
            ' open-ended range.
            If .Cd1 <> "" Then
                strSql = strSql & " NN.NOUNYU_CD >= '" & SqlStr(.Cd1) & "' AND "
            End If
            If .Cd2 <> "" Then
                strSql = strSql & " NN.NOUNYU_CD <= '" & SqlStr(.Cd2) & "' AND "
            End If
            If .Cd_Not <> "" Then
                strSql = strSql & " NN.NOUNYU_CD <> '" & SqlStr(.Cd_Not) & "' AND "
            End If
            If .Cd_Like <> "" Then
                ' Partial match anywhere in the code, with % added on both sides of the escaped
                ' value.
                strSql = strSql & " NN.NOUNYU_CD LIKE '%" & SqlStr(.Cd_Like) & "%' AND "
            End If
            If .Nm_Like <> "" Then
                ' Matches when either name line contains the text; the parentheses keep the OR
                ' from mixing with the surrounding ANDs.
                strSql = strSql & " (NN.NOUNYU_NM1 LIKE N'%" & SqlStr(.Nm_Like) & "%' OR NN.NOUNYU_NM2 LIKE N'%" & SqlStr(.Nm_Like) & "%') AND "
            End If
            If .Km_Like <> "" Then
                strSql = strSql & " NN.NOUNYU_KM LIKE N'%" & SqlStr(.Km_Like) & "%' AND "
            End If
            If .Rm_Like <> "" Then
                ' Filters on the joined customer short name TK.TOKSK_RM, not on a column of the
                ' delivery table. A delivery with no matching customer has NULL there, so LIKE is
                ' not true and the row is dropped while this filter is set.
                strSql = strSql & " TK.TOKSK_RM LIKE N'%" & SqlStr(.Rm_Like) & "%' AND "
            End If
            If .TokskCd <> "" Then
                strSql = strSql & " NN.TOKSK_CD = '" & SqlStr(.TokskCd) & "' AND "
            End If
            If .PostNo <> "" Then
                ' The N prefix makes a Unicode literal for the text columns; code columns use
                ' plain quoted literals.
                strSql = strSql & " NN.POST_NO = N'" & SqlStr(.PostNo) & "' AND "
            End If
            If .Adr_Like <> "" Then
                strSql = strSql & " (NN.ADR1 LIKE N'%" & SqlStr(.Adr_Like) & "%' OR NN.ADR2 LIKE N'%" & SqlStr(.Adr_Like) & "%') AND "
            End If
            If .TelNo <> "" Then
                strSql = strSql & " NN.TELNO = N'" & SqlStr(.TelNo) & "' AND "
            End If
            If .FaxNo <> "" Then
                strSql = strSql & " NN.FAXNO = N'" & SqlStr(.FaxNo) & "' AND "
            End If
            If .Mail <> "" Then
                strSql = strSql & " NN.MAIL = N'" & SqlStr(.Mail) & "' AND "
            End If
            If .Url <> "" Then
                strSql = strSql & " NN.URL = N'" & SqlStr(.Url) & "' AND "
            End If
            If .UnsouCd <> "" Then
                strSql = strSql & " NN.UNSOU_CD = '" & SqlStr(.UnsouCd) & "' AND "
            End If
            If .JigyouCd <> "" Then
                strSql = strSql & " NN.JIGYOU_CD = '" & SqlStr(.JigyouCd) & "' AND "
            End If
            ' All adds no condition; any other value is compared as its integer, unquoted.
            If .SiyoKbn <> MstDef.defFindSiyoKbn.All Then
                strSql = strSql & " NN.SIYO_KBN = " & CInt(.SiyoKbn) & " AND "
            End If
            If .TrkDate1 <> "" Then
                ' Dates are compared as string literals that the server converts; both the From
                ' and To bounds include their endpoint.
                strSql = strSql & " NN.TRK_YMD >= '" & SqlStr(.TrkDate1) & "' AND "
            End If
            If .TrkDate2 <> "" Then
                strSql = strSql & " NN.TRK_YMD <= '" & SqlStr(.TrkDate2) & "' AND "
            End If
            If .MntDate1 <> "" Then
                strSql = strSql & " NN.MNT_YMD >= '" & SqlStr(.MntDate1) & "' AND "
            End If
            If .MntDate2 <> "" Then
                strSql = strSql & " NN.MNT_YMD <= '" & SqlStr(.MntDate2) & "' AND "
            End If
            If .Inpman <> "" Then
                strSql = strSql & " NN.INPMAN = '" & SqlStr(.Inpman) & "' AND "
            End If
            ' -1 means no counter filter; any other value must equal CNTER exactly.
            If .Cnter <> -1 Then
                strSql = strSql & " NN.CNTER = " & .Cnter & " AND "
            End If
            ' Always appended last, so every query is limited to the current company and the
            ' clause never ends with a dangling AND.
            strSql = strSql & " NN.KAISYA_CD = '" & gstrKaiCd & "' "
            '２）順序編集
            Select Case .Junjo
                ' Junjo 1 sorts codes descending, 2 sorts by HINDO descending, and 0 or any other
                ' value sorts codes ascending.
                Case 1 '納入先コード降順
                    strSql = strSql & "ORDER BY NN.NOUNYU_CD DESC "
                Case 2 '品数降順
                    ' NOUNYU_CD breaks ties between rows with the same HINDO, so the order stays
                    ' stable.
                    strSql = strSql & "ORDER BY NN.HINDO DESC, NN.NOUNYU_CD ASC "
                Case Else ' 0かその他なら '納入先コード昇順
                    strSql = strSql & "ORDER BY NN.NOUNYU_CD ASC "
            End Select
        End With

        FncMakeSqlRead = strSql

    End Function

    '----------------------------------------------------------------------------------
    '   納入先名称を１件取得
    '----------------------------------------------------------------------------------
    ''' <summary>納入先名称を取得</summary>
    ''' <param name="PI_Cd">IN:納入先コード</param>
    ''' <param name="PO_Data">OUT:納入先マスタ構造体</param>
    ''' <param name="PO_ErrMsg">OUT:エラーメッセージ</param>
    ''' <returns>15:ファイルなし
    '''          0:正常 
    '''         -255:例外エラー
    ''' </returns>
    Public Function GetOneNounyu(ByVal PI_Cd As String,
                                 ByRef PO_Data As gtypNounyu,
                                 ByRef PO_ErrMsg As String,
                                 Optional ByRef PI_SiyoKbn As MstDef.defFindSiyoKbn = MstDef.defFindSiyoKbn.All) As Integer

        ' Fetches one row by exact code. Returns C_OK with PO_Data filled, 15 when no row matches,
        ' or C_ERR with a message on failure.
        Dim strSql As String = ""
        Dim RS As DataSet = Nothing
        Dim RtnCode As Com01Def.Com01Err
        Dim rtn As Integer = C_ERR

        Try
            PO_ErrMsg = ""
            ' Cleared first, so a caller that ignores the return code still sees an empty
            ' structure with CNTER -1 rather than stale data.
            PO_Data.Initialize()
            ' Discards any conditions and sort order the caller had placed in m_Joken.
            m_Joken.Initialize()

            '納入先コードをセット
            m_Joken.Cd1 = PI_Cd
            ' Setting both bounds to the same code turns the range into an exact match, for
            ' example >= 'A05' AND <= 'A05'.
            m_Joken.Cd2 = PI_Cd
            ' With the default All no usage filter is added, so the row is found whatever its
            ' SIYO_KBN.
            m_Joken.SiyoKbn = PI_SiyoKbn
            'SQL文の編集
            strSql = ""
            strSql = FncMakeSqlRead()

            'SQL実行
            RS = New DataSet()
            RtnCode = m_Com01.ExecuteAdapter(strSql, RS, "")
            If RtnCode < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "納入先マスタの読み込みに失敗しました。"
                Exit Try
            End If
            ' 15 means no row matched the code.
            If RtnCode = Com01Def.Com01Err.Inv Then
                rtn = 15
                RS.Dispose()
                RS = Nothing
                Exit Try
            End If

            ' Only the first row is copied; this line is reached only after the Inv case has
            ' returned.
            SetToStruct(RS.Tables(0).Rows(0), PO_Data)

            RS.Dispose()
            RS = Nothing
            rtn = C_OK

        Catch ex As Exception
            Dim ST As New StackTrace()
            Dim thisMethod As System.Reflection.MethodBase = ST.GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & thisMethod.ReflectedType.ToString & vbCrLf & thisMethod.Name
        Finally
            Try
                If RS IsNot Nothing Then RS.Dispose()
            Catch ex As Exception
            End Try
        End Try

        GetOneNounyu = rtn

    End Function


    '----------------------------------------------------------------------------------
    '   納入先名称を１件追加
    '----------------------------------------------------------------------------------
    ''' <summary>
    ''' 納入先名称を１件追加
    ''' </summary>
    ''' <param name="PI_AddStruct">       追加するナイヨウ</param>
    ''' <param name="PI_CanCommit">       呼出側でコミットor ロールバック するか？</param>
    ''' <param name="PO_ErrMsg">          エラーメッセージ</param>
    ''' <returns>  0                         ：正常
    '''           -100                       ：主キー重複エラー
    '''           -115                       ：ロックエラー
    '''           -255                       ：例外エラー</returns>
    Public Function FncInsert(ByRef PI_AddStruct As gtypNounyu,
                              ByRef PI_CanCommit As Boolean,
                              ByRef PO_ErrMsg As String) As Integer

        ' Inserts one row built from PI_AddStruct. Returns C_OK, -100 when the primary key already
        ' exists, -115 on a lock error, or C_ERR for other failures and exceptions.
        Dim RtnCode As Com01Def.Com01Err    ' 処理結果
        Dim bTrn As Boolean = False
        Dim strSql As String
        Dim rtn As Integer = C_ERR

        Try
            PO_ErrMsg = ""

            ' True means this method owns the transaction: it begins, commits or rolls it back
            ' itself. False means the statement simply runs on m_Com01 and the caller decides on
            ' commit or rollback.
            If PI_CanCommit = True Then
                'トランザクション開始
                RtnCode = m_Com01.BeginTrans()
                If RtnCode <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                ' Marks that this method opened a transaction, so Finally knows there is one to
                ' roll back.
                bTrn = True
            End If

            'SQL文の編集
            'INSERT文の編集
            strSql = ""
            ' The joined name fields (TOKSK_RM, UNSOU_NM, JIGYOU_RM, TAN_NM) are not table columns
            ' and are not written.
            strSql = "INSERT INTO M33_NOUNYUSAKI ("
            strSql = strSql & " KAISYA_CD, "                'NOT NULL
            strSql = strSql & " NOUNYU_CD, "                'NOT NULL
            strSql = strSql & " NOUNYU_KM, "                'NOT NULL
            strSql = strSql & " NOUNYU_NM1, "               'NOT NULL
            strSql = strSql & " NOUNYU_NM2, "               'NOT NULL
            strSql = strSql & " KEISYO_NM, "                'NOT NULL
            strSql = strSql & " NOUNYU_RM, "                'NOT NULL
            strSql = strSql & " TOKSK_CD, "                 'NOT NULL
            strSql = strSql & " POST_NO, "                  'NOT NULL
            strSql = strSql & " ADR1, "                     'NOT NULL
            strSql = strSql & " ADR2, "                     'NOT NULL
            strSql = strSql & " TELNO, "                    'NOT NULL
            strSql = strSql & " FAXNO, "                    'NOT NULL
            strSql = strSql & " MAIL, "                     'NOT NULL
            strSql = strSql & " URL, "                      'NOT NULL
            strSql = strSql & " UNSOU_CD, "                 'NOT NULL
            strSql = strSql & " JIGYOU_CD, "                'NOT NULL
            strSql = strSql & " SIYO_KBN, "                 'NOT NULL
            strSql = strSql & " BIKOU, "                    'NOT NULL
            strSql = strSql & " HINDO, "                    'NOT NULL
            strSql = strSql & " TRK_YMD, "                  'NOT NULL
            strSql = strSql & " MNT_YMD, "                  'NOT NULL
            strSql = strSql & " INPMAN, "                   'NOT NULL
            strSql = strSql & " CNTER "                     'NOT NULL
            strSql = strSql & ") VALUES ("
            ' The company code always comes from gstrKaiCd, never from the structure.
            strSql = strSql & "'" & gstrKaiCd & "', "       'NOT NULL
            strSql = strSql & "'" & SqlStr(PI_AddStruct.CD) & "', "                'NOT NULL
            strSql = strSql & "N'" & SqlStr(PI_AddStruct.KM) & "', "               'NOT NULL
            strSql = strSql & "N'" & SqlStr(PI_AddStruct.NM1) & "', "              'NOT NULL
            strSql = strSql & "N'" & SqlStr(PI_AddStruct.NM2) & "', "              'NOT NULL
            strSql = strSql & "N'" & SqlStr(PI_AddStruct.KEISYO_NM) & "', "        'NOT NULL
            strSql = strSql & "N'" & SqlStr(PI_AddStruct.RM) & "', "               'NOT NULL
            strSql = strSql & "'" & SqlStr(PI_AddStruct.TOKSK_CD) & "', "          'NOT NULL
            strSql = strSql & "N'" & SqlStr(PI_AddStruct.POST_NO) & "', "          'NOT NULL
            strSql = strSql & "N'" & SqlStr(PI_AddStruct.ADR1) & "', "             'NOT NULL
            strSql = strSql & "N'" & SqlStr(PI_AddStruct.ADR2) & "', "             'NOT NULL
            strSql = strSql & "N'" & SqlStr(PI_AddStruct.TELNO) & "', "            'NOT NULL
            strSql = strSql & "N'" & SqlStr(PI_AddStruct.FAXNO) & "', "            'NOT NULL
            strSql = strSql & "N'" & SqlStr(PI_AddStruct.MAIL) & "', "             'NOT NULL
            strSql = strSql & "N'" & SqlStr(PI_AddStruct.URL) & "', "              'NOT NULL
            strSql = strSql & "'" & SqlStr(PI_AddStruct.UNSOU_CD) & "', "          'NOT NULL
            strSql = strSql & "'" & SqlStr(PI_AddStruct.JIGYOU_CD) & "', "         'NOT NULL
            ' The enum is written as its integer, unquoted.
            strSql = strSql & CInt(PI_AddStruct.SIYO_KBN) & ", "           'NOT NULL
            strSql = strSql & "N'" & SqlStr(PI_AddStruct.BIKOU) & "', "            'NOT NULL
            ' HINDO is an Integer and is concatenated directly as a number.
            strSql = strSql & PI_AddStruct.HINDO & ", "                    'NOT NULL
            ' An empty TRK_YMD is replaced by the value of gcnnMain.GetSvrTime(False), quoted like
            ' a date string; MNT_YMD below is handled the same way.
            If PI_AddStruct.TRK_YMD <> "" Then
                strSql = strSql & "'" & SqlStr(PI_AddStruct.TRK_YMD) & "', "       'NOT NULL
            Else
                strSql = strSql & "'" & gcnnMain.GetSvrTime(False) & "', "       'NOT NULL
            End If
            If PI_AddStruct.MNT_YMD <> "" Then
                strSql = strSql & "'" & SqlStr(PI_AddStruct.MNT_YMD) & "', "       'NOT NULL
            Else
                strSql = strSql & "'" & gcnnMain.GetSvrTime(False) & "', "       'NOT NULL
            End If
            strSql = strSql & "'" & SqlStr(PI_AddStruct.INPMAN) & "', "            'NOT NULL
            ' CNTER always starts at 0 whatever the structure holds, so the first FncUpdate must
            ' carry 0, or -1 to skip the counter check.
            strSql = strSql & "0 "                          'NOT NULL
            strSql = strSql & ") "

            ' 0 is passed for the count argument; only the returned code is used.
            RtnCode = m_Com01.RunSql(strSql, 0)
            Select Case RtnCode
                ' A duplicate key maps to -100 and a lock error to -115; any other non-Ok code
                ' keeps C_ERR. Each message includes the code being inserted.
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(納入先マスタ　納入先コード[" & PI_AddStruct.CD & "])"
                    rtn = -100
                    Exit Try
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(納入先マスタ　納入先コード[" & PI_AddStruct.CD & "])"
                    rtn = -115
                    Exit Try
                Case Com01Def.Com01Err.Ok
                    'OK
                Case Else
                    ' Other failures keep rtn at C_ERR, so Finally rolls back an own transaction.
                    PO_ErrMsg = "納入先マスタの追加に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(納入先マスタ　納入先コード[" & PI_AddStruct.CD & "])"
                    Exit Try
            End Select

            '全てＯＫの場合はコミット
            If PI_CanCommit = True Then
                ' bTrn is cleared right after the commit, so the Finally block cannot roll back a
                ' transaction that has already been committed.
                m_Com01.Commit()
                bTrn = False
            End If
            rtn = C_OK

        Catch ex As Exception
            Dim ST As New StackTrace()
            Dim thisMethod As System.Reflection.MethodBase = ST.GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & thisMethod.ReflectedType.ToString & vbCrLf & thisMethod.Name
        Finally
            '戻り値が正常以外の場合は、ロールバック
            If rtn <> C_OK And PI_CanCommit = True And bTrn = True Then
                ' Rolls back only when the result is not C_OK and this method opened the
                ' transaction; with PI_CanCommit False, undoing the work is left to the caller.
                m_Com01.RollBack()
                bTrn = False
            End If
        End Try

        FncInsert = rtn

    End Function

    '----------------------------------------------------------------------------------
    '   納入先名称を１件更新
    '----------------------------------------------------------------------------------
    ''' <summary>
    ''' 納入先名称を１件更新
    ''' </summary>
    ''' <param name="PI_UpdStruct">       更新する内容</param>
    ''' <param name="PI_CanCommit">       呼出側でコミットor ロールバック するか？</param>
    ''' <param name="PO_ErrMsg">          エラーメッセージ</param>
    ''' <returns>  0                         ：正常
    '''           -100                       ：既に更新されていた
    '''           -115                       ：ロック中
    '''           -255                       ：例外エラー</returns>
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypNounyu, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer

        ' Updates one row under an optimistic counter check. Order: optional transaction,
        ' FncLockMyRec with the caller's CNTER, UPDATE, check the affected count, commit. Returns
        ' C_OK, the lock's own code (-100 changed elsewhere, -150 deleted), -115 on a lock error,
        ' or C_ERR.
        Dim strSql As String
        Dim RtnCode As Com01Def.Com01Err    ' 処理結果
        Dim bTrn As Boolean = False
        Dim update_cnt As Integer
        Dim lockRtn As Integer
        Dim rtn As Integer = C_ERR

        Try
            PO_ErrMsg = ""

            If PI_CanCommit = True Then
                'トランザクション開始
                RtnCode = m_Com01.BeginTrans()
                If RtnCode <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                bTrn = True
            End If

            'ロック
            lockRtn = FncLockMyRec(PI_UpdStruct.CD, PO_ErrMsg, PI_UpdStruct.CNTER)
            ' FncLockMyRec compares the stored CNTER with PI_UpdStruct.CNTER. Example: the screen
            ' read the row with CNTER 3; if the table still holds 3 the update proceeds, but if
            ' another session already raised it to 4 this returns -100. A CNTER of -1 skips the
            ' comparison and only locks.
            If lockRtn <> C_OK Then
                rtn = lockRtn
                Exit Try
            End If

            'SQL文の編集
            strSql = ""
            'Update文の編集
            strSql = "UPDATE M33_NOUNYUSAKI SET "
            ' The key columns and TRK_YMD are not in the SET list, so the code, company and
            ' creation time never change on update.
            strSql = strSql & " NOUNYU_KM = N'" & SqlStr(PI_UpdStruct.KM) & "', "
            strSql = strSql & " NOUNYU_NM1 = N'" & SqlStr(PI_UpdStruct.NM1) & "', "
            strSql = strSql & " NOUNYU_NM2 = N'" & SqlStr(PI_UpdStruct.NM2) & "', "
            strSql = strSql & " KEISYO_NM = N'" & SqlStr(PI_UpdStruct.KEISYO_NM) & "', "
            strSql = strSql & " NOUNYU_RM = N'" & SqlStr(PI_UpdStruct.RM) & "', "
            strSql = strSql & " TOKSK_CD = '" & SqlStr(PI_UpdStruct.TOKSK_CD) & "', "
            strSql = strSql & " POST_NO = N'" & SqlStr(PI_UpdStruct.POST_NO) & "', "
            strSql = strSql & " ADR1 = N'" & SqlStr(PI_UpdStruct.ADR1) & "', "
            strSql = strSql & " ADR2 = N'" & SqlStr(PI_UpdStruct.ADR2) & "', "
            strSql = strSql & " TELNO = N'" & SqlStr(PI_UpdStruct.TELNO) & "', "
            strSql = strSql & " FAXNO = N'" & SqlStr(PI_UpdStruct.FAXNO) & "', "
            strSql = strSql & " MAIL = N'" & SqlStr(PI_UpdStruct.MAIL) & "', "
            strSql = strSql & " URL = N'" & SqlStr(PI_UpdStruct.URL) & "', "
            strSql = strSql & " UNSOU_CD = '" & SqlStr(PI_UpdStruct.UNSOU_CD) & "', "
            strSql = strSql & " JIGYOU_CD = '" & SqlStr(PI_UpdStruct.JIGYOU_CD) & "', "
            strSql = strSql & " BIKOU = N'" & SqlStr(PI_UpdStruct.BIKOU) & "', "
            strSql = strSql & " SIYO_KBN = " & CInt(PI_UpdStruct.SIYO_KBN) & ", "
            strSql = strSql & " HINDO = " & PI_UpdStruct.HINDO & ", "
            ' An empty MNT_YMD is replaced by the value of gcnnMain.GetSvrTime(False).
            If PI_UpdStruct.MNT_YMD <> "" Then
                strSql = strSql & " MNT_YMD = '" & SqlStr(PI_UpdStruct.MNT_YMD) & "', "
            Else
                strSql = strSql & " MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "', "
            End If
            strSql = strSql & " INPMAN = '" & SqlStr(PI_UpdStruct.INPMAN) & "', "
            ' Raised in the same statement, so after this update any copy still holding the old
            ' counter fails its next lock check; for example, 3 becomes 4.
            strSql = strSql & " CNTER = (CNTER + 1) "
            'WHERE文の編集
            strSql = strSql & "WHERE "
            strSql = strSql & " NOUNYU_CD = '" & SqlStr(PI_UpdStruct.CD) & "' AND "
            strSql = strSql & " KAISYA_CD = '" & gstrKaiCd & "' "

            ' update_cnt is read below as the number of rows the statement affected.
            RtnCode = m_Com01.RunSql(strSql, update_cnt)
            If RtnCode <> Com01Def.Com01Err.Ok Then
                If RtnCode = Com01Def.Com01Err.LockErr Then
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(納入先マスタ　納入先コード[" & PI_UpdStruct.CD & "])"
                    rtn = -115
                    Exit Try
                Else
                    PO_ErrMsg = "納入先マスタの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(納入先マスタ　納入先コード[" & PI_UpdStruct.CD & "])"
                    Exit Try
                End If
            End If

            '-------------------------------------------------
            '２）更新されていない場合はエラー
            '-------------------------------------------------
            If update_cnt <> 1 Then
                ' Exactly one row must change; 0 or more than 1 keeps C_ERR, which also rolls back
                ' an own transaction in Finally.
                PO_ErrMsg = "更新データがありませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(納入先マスタ　納入先コード[" & PI_UpdStruct.CD & "])"
                Exit Try
            End If

            '全てＯＫの場合はコミット
            If PI_CanCommit = True Then
                m_Com01.Commit()
                bTrn = False
            End If

            rtn = C_OK

        Catch ex As Exception
            Dim ST As New StackTrace()
            Dim thisMethod As System.Reflection.MethodBase = ST.GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & thisMethod.ReflectedType.ToString & vbCrLf & thisMethod.Name
        Finally
            '戻り値が正常以外の場合は、ロールバック
            If rtn <> C_OK And PI_CanCommit = True And bTrn = True Then
                m_Com01.RollBack()
                bTrn = False
            End If
        End Try

        FncUpdate = rtn

    End Function

    '----------------------------------------------------------------------------------
    '   納入先名称を１件削除
    '----------------------------------------------------------------------------------
    ''' <summary>
    ''' 納入先名称を１件削除
    ''' </summary>
    ''' <param name="PI_Cd">          削除する納入先コード</param>
    ''' <param name="PI_CanCommit">       呼出側でコミットor ロールバック するか？</param>
    ''' <param name="PO_ErrMsg">          エラーメッセージ</param>
    ''' <returns>  0                     ：正常
    '''           -100                   ：既に更新されていた
    '''           -105                   ：使用チェックエラー
    '''           -115                   ：ロックエラー
    '''           -255                   ：例外</returns>
    Public Function FncDelete(ByVal PI_Cd As String, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer

        ' Deletes one row in this order: usage check, optional transaction, lock, DELETE of the
        ' master row, DELETE of dependent rows, commit. Returns C_OK, -105 when the code is still
        ' in use, the lock's code (-150 when already deleted), -115 on a lock error, or C_ERR.
        Dim strSql As String
        Dim RtnCode As Com01Def.Com01Err    ' 処理結果
        Dim bTrn As Boolean = False
        Dim subRtn As Integer
        Dim rtn As Integer = C_ERR

        Try
            PO_ErrMsg = ""
            '------------------------------------------------------------
            '削除対象レコードの事前チェック
            '------------------------------------------------------------
            subRtn = FncDeleteCheck(PI_Cd, PO_ErrMsg)
            ' The usage check runs before any transaction is opened, so a code still in use is
            ' rejected without one; a check failure keeps C_ERR and a result of 15 becomes -105.
            If subRtn < C_OK Then
                Exit Try
            ElseIf subRtn = 15 Then
                rtn = -105
                Exit Try
            End If

            If PI_CanCommit = True Then
                'トランザクション開始
                RtnCode = m_Com01.BeginTrans()
                If RtnCode <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                bTrn = True
            End If

            'ロック
            subRtn = FncLockMyRec(PI_Cd, PO_ErrMsg)
            ' Locked without a counter, so only the row's existence and the lock are checked; a
            ' row already deleted elsewhere returns -150.
            If subRtn <> C_OK Then
                rtn = subRtn
                Exit Try
            End If

            'SQL文の編集
            'Delete文の編集
            strSql = ""
            strSql = "DELETE FROM M33_NOUNYUSAKI "
            'WHERE文の編集
            strSql = strSql & "WHERE "
            strSql = strSql & " NOUNYU_CD = '" & SqlStr(PI_Cd) & "' AND "
            strSql = strSql & " KAISYA_CD = '" & gstrKaiCd & "' "

            ' The row count is not checked here; the lock above has already confirmed the row
            ' exists.
            RtnCode = m_Com01.RunSql(strSql, 0)
            If RtnCode <> Com01Def.Com01Err.Ok Then
                If RtnCode = Com01Def.Com01Err.LockErr Then
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、削除処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(納入先マスタ　納入先コード[" & PI_Cd & "])"
                    rtn = -115
                    Exit Try
                Else
                    PO_ErrMsg = "納入先マスタの削除に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(納入先マスタ　納入先コード[" & PI_Cd & "])"
                    Exit Try
                End If
            End If

            ' Dependent rows are removed in the same transaction, after the master row; a failure
            ' keeps C_ERR, so Finally also rolls back the master delete when this method owns the
            ' transaction.
            subRtn = FncDeleteOtherMst(PI_Cd, PO_ErrMsg)
            If subRtn < C_OK Then Exit Try

            '全てＯＫの場合はコミット
            If PI_CanCommit = True Then
                m_Com01.Commit()
                bTrn = False
            End If

            rtn = C_OK

        Catch ex As Exception
            Dim ST As New StackTrace()
            Dim thisMethod As System.Reflection.MethodBase = ST.GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & thisMethod.ReflectedType.ToString & vbCrLf & thisMethod.Name
        Finally
            '戻り値が正常以外の場合は、ロールバック
            If rtn <> C_OK And PI_CanCommit = True And bTrn = True Then
                m_Com01.RollBack()
                bTrn = False
            End If
        End Try

        FncDelete = rtn

    End Function


    '----------------------------------------------------------------------------------
    '   更新、削除時、このレコードをロック状態にする
    '----------------------------------------------------------------------------------
    ''' <summary>
    ''' 更新、削除時、このレコードをロック状態にする
    ''' </summary>
    ''' <param name="PI_Cd">          納入先コード</param>
    ''' <param name="PO_ErrMsg">      エラーメッセージ</param>
    ''' <param name="PI_OldCnter">    更新カウンタ</param>
    ''' <returns>                     0 :正常
    '''                           -100  :他で更新済み
    '''                           -150  :他で削除済み
    '''                           -255  :例外エラー</returns>
    Public Function FncLockMyRec(ByVal PI_Cd As String,
                                 ByRef PO_ErrMsg As String,
                                 Optional ByVal PI_OldCnter As Integer = -1) As Integer

        ' Selects CNTER WITH (UPDLOCK), an SQL Server hint that takes an update lock held until
        ' the enclosing transaction ends, so callers run it inside their transaction. Returns
        ' C_OK, -100 when PI_OldCnter is given and differs from the stored value, -150 when the
        ' row is gone (Inv), or C_ERR for a lock error or other failure.
        Dim strSql As String = ""   'SQL文
        Dim RS As DataSet = Nothing       ' RecordSet
        Dim rtn As Integer = C_ERR
        Dim RtnCode As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            'SELECT文の編集
            strSql = ""
            'Select文の編集
            strSql = "SELECT CNTER FROM M33_NOUNYUSAKI WITH (UPDLOCK) "
            ' The row is matched by code plus company, the same key that FncUpdate and FncDelete
            ' use.
            strSql = strSql & "WHERE "
            strSql = strSql & " NOUNYU_CD = '" & SqlStr(PI_Cd) & "' AND "
            strSql = strSql & " KAISYA_CD = '" & gstrKaiCd & "' "
            'SQL実行
            RS = New DataSet()
            RtnCode = m_Com01.ExecuteAdapter(strSql, RS, "")

            Select Case RtnCode
                Case Com01Def.Com01Err.Ok
                    '更新時(被カウントアップチェック)
                    If PI_OldCnter <> -1 Then
                        ' Reached only when the query returned Ok, which is the case in which
                        ' Rows(0) is read. Example: PI_OldCnter 3 with a stored value of 4 gives
                        ' -100.
                        If CInt(RS.Tables(0).Rows(0).Item("CNTER")) <> PI_OldCnter Then
                            PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                            PO_ErrMsg = PO_ErrMsg & "(納入先マスタ　納入先コード[" & PI_Cd & "])"
                            rtn = -100
                            Exit Try
                        End If
                    End If
                ' A lock error sets its message but keeps rtn at C_ERR.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                    PO_ErrMsg = PO_ErrMsg & "(納入先マスタ　納入先コード[" & PI_Cd & "])"
                    Exit Try
                ' Inv means no row matched, which is treated as deleted by someone else and
                ' returned as -150.
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "他の端末または他の処理により削除されています。"
                    PO_ErrMsg = PO_ErrMsg & "(納入先マスタ　納入先コード[" & PI_Cd & "])"
                    rtn = -150
                    Exit Try
                Case Else
                    PO_ErrMsg = "ロックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(納入先マスタ　納入先コード[" & PI_Cd & "])"
                    Exit Try
            End Select

            ' Reached only on the Ok path after the counter check passes.
            RS.Dispose()
            RS = Nothing
            rtn = C_OK

        Catch ex As Exception
            Dim ST As New StackTrace()
            Dim thisMethod As System.Reflection.MethodBase = ST.GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & thisMethod.ReflectedType.ToString & vbCrLf & thisMethod.Name
        Finally
            Try
                If RS IsNot Nothing Then RS.Dispose()
            Catch ex As Exception
            End Try
        End Try

        FncLockMyRec = rtn

    End Function


    '----------------------------------------------------------------------------------
    '   納入先名称を削除する前にレコードが削除できるか確認する
    '----------------------------------------------------------------------------------
    ''' <summary> 納入先名称を削除する前にレコードが削除できるか確認する</summary>
    ''' <param name="PI_DelCd">       削除する納入先CD</param>
    ''' <param name="PO_ErrMsg">      エラーメッセージ</param>
    ''' <returns>                     0 :       削除可
    '''                               15    :   使用中(削除不可)
    '''                               -255  :   例外エラー</returns>
    Public Function FncDeleteCheck(ByVal PI_DelCd As String,
                                   ByRef PO_ErrMsg As String) As Integer

        ' Checks the related tables one by one for rows that still use the code. Returns C_OK when
        ' none do, 15 at the first table that does (with a message naming it), or C_ERR when a
        ' query fails.
        Dim strSql As String = ""   'SQL文
        Dim RS As DataSet = Nothing       ' RecordSet
        Dim pos As Integer
        Dim TableNm, TblItmNm, KeyItmNm As String
        Dim rtn As Integer = C_ERR
        Dim RtnCode As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            TableNm = ""
            TblItmNm = ""
            ' The key column has the same name in every table that is checked.
            KeyItmNm = "NOUNYU_CD"
            'DataSet.Tables(0)の設定
            For pos = 0 To 20
                ' Only cases 0 to 3 set a table; at pos 4 Case Else exits the loop, so exactly
                ' four tables are checked and the bound 20 is never reached. A further table is
                ' added as another Case before Case Else.
                Select Case pos
                    Case 0
                        TableNm = "D06_JYU_HD"      '受注ヘッダー
                        TblItmNm = "受注データ"
                    Case 1
                        TableNm = "D11_URI_HD"      '売上ヘッダ
                        TblItmNm = "売上データ"
                    Case 2
                        TableNm = "D01_MIT_HD"      '見積ヘッダ
                        TblItmNm = "見積データ"
                    Case 3
                        TableNm = "D65_KAKOU_HD"    '加工
                        TblItmNm = "加工データ"

                    Case Else
                        Exit For
                End Select

                'SELECT文の編集
                strSql = ""
                'Select文の編集
                strSql = "SELECT " & KeyItmNm & " FROM " & TableNm & " WHERE " & KeyItmNm & " = '" & SqlStr(PI_DelCd) & "' "
                ' Each check is also limited to the current company.
                strSql = strSql & " AND KAISYA_CD = '" & gstrKaiCd & "' "

                'SQL実行
                RS = New DataSet()
                RtnCode = m_Com01.ExecuteAdapter(strSql, RS, "")

                ' Ok means at least one row was found, so the search stops at the first table that
                ' uses the code. Inv means none were found, so the DataSet is disposed and the
                ' loop moves on. Any other code ends with C_ERR.
                Select Case RtnCode
                    Case Com01Def.Com01Err.Ok
                        '該当あり(使用されているので削除できない)
                        PO_ErrMsg = "この納入先は使用されているため削除できません(" & TblItmNm & "　納入先コード[" & PI_DelCd & "])"
                        rtn = 15
                        Exit Try
                    Case Com01Def.Com01Err.Inv
                        RS.Dispose()
                    Case Else
                        PO_ErrMsg = "使用チェックに失敗しました(" & TblItmNm & "　納入先コード[" & PI_DelCd & "])"
                        Exit Try
                End Select
            Next

            ' Reached only after all four tables report Inv.
            rtn = C_OK

        Catch ex As Exception
            Dim ST As New StackTrace()
            Dim thisMethod As System.Reflection.MethodBase = ST.GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & thisMethod.ReflectedType.ToString & vbCrLf & thisMethod.Name
        End Try

        FncDeleteCheck = rtn

    End Function

    ''' <summary>
    ''' Deletes the rows that depend on the code in related tables, through m_Com01, so the deletes
    ''' run in the caller's transaction. Returns C_OK, or C_ERR with a message naming the table that
    ''' failed.
    ''' </summary>
    Public Function FncDeleteOtherMst(ByRef PI_DelCd As String,
                                      ByRef PO_ErrMsg As String) As Integer
        Dim sSql As String
        Dim sTable As String
        Dim sTableName As String
        Dim rc As Integer = C_ERR

        Try
            PO_ErrMsg = ""

            '----------------------------------------------------
            '   関連するテーブルを削除
            '----------------------------------------------------

            For i As Integer = 0 To 1

                ' Only case 0 names a table; at i = 1 Case Else exits, so one table is cleared.
                ' Another table is added as another Case.
                Select Case i
                    Case 0 : sTable = "M56_T_N_HIN_SUR_TNK" : sTableName = "得意先納入先商品数量別単価マスタ"
                    Case Else : Exit For
                End Select

                sSql = ""
                sSql = sSql & "DELETE FROM " & sTable & " WHERE "
                sSql = sSql & " NOUNYU_CD = '" & SqlStr(PI_DelCd) & "' AND "
                sSql = sSql & " KAISYA_CD = '" & gstrKaiCd & "' "

                ' Only codes below Ok count as failure; deleting zero rows is not an error, since
                ' a code may have no dependent rows.
                If m_Com01.RunSql(sSql, 0) < Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = sTableName & "からの削除に失敗しました(納入先コード[" & PI_DelCd & "])"
                    Exit Try
                End If

            Next

            rc = C_OK

        Catch ex As Exception
            Dim ST As New StackTrace()
            Dim thisMethod As System.Reflection.MethodBase = ST.GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & thisMethod.ReflectedType.ToString & vbCrLf & thisMethod.Name
        End Try

        FncDeleteOtherMst = rc
    End Function


    '----------------------------------------------------------------------------------
    '   納入先マスタ構造体
    '----------------------------------------------------------------------------------
    ''' <summary>
    ''' 納入先マスタ構造体
    ''' </summary>
    Public Structure gtypNounyu
        Dim CD As String              '納入先コード
        Dim NM1 As String             '納入先正式名称<1>
        Dim NM2 As String             '納入先正式名称<2>
        Dim KEISYO_NM As String       '敬称
        Dim RM As String              '納入先略名
        Dim KM As String              '納入先カナ
        Dim TOKSK_CD As String        '取得先コード
        ''' <summary>
        ''' TOKSK_RM, UNSOU_NM, JIGYOU_RM and TAN_NM are filled only from the lookups joined in
        ''' FncMakeSqlRead; FncInsert and FncUpdate never write them.
        ''' </summary>
        Dim TOKSK_RM As String        '取得先略名
        Dim POST_NO As String         '郵便番号
        Dim ADR1 As String            '住所１
        Dim ADR2 As String            '住所２
        Dim TELNO As String           '電話番号
        Dim FAXNO As String           'FAX番号
        Dim MAIL As String            'EMAIL
        Dim URL As String             'URL
        Dim UNSOU_CD As String        '運送業者コード
        Dim UNSOU_NM As String        '運送業者略名
        Dim JIGYOU_CD As String       '事業所コード
        Dim JIGYOU_RM As String       '事業所略名
        Dim BIKOU As String           '備考
        ''' <summary>
        ''' Stored in the table as an integer and converted to and from the enum by CType and CInt.
        ''' </summary>
        Dim SIYO_KBN As FKDef.genmSiyoKbn            '使用区分
        Dim HINDO As Integer          '品数
        ''' <summary>
        ''' Held as a yyyy/MM/dd HH:mm:ss string after a read; an empty value on insert, or an empty
        ''' MNT_YMD on update, is replaced with the value of gcnnMain.GetSvrTime(False).
        ''' </summary>
        Dim TRK_YMD As String         '登録年月日
        Dim MNT_YMD As String         '最終メンテナンス年月日
        Dim INPMAN As String          '入力者
        Dim TAN_NM As String          '入力者名
        ''' <summary>
        ''' Compared by FncLockMyRec to detect concurrent updates; FncUpdate raises it by one, and
        ''' FncInsert always stores 0.
        ''' </summary>
        Dim CNTER As Integer          'コントロールカウンター
        '更新処理画面で使われる
        Dim KousinSiji As MstDef.defKousin
        ''' <summary>
        ''' Resets the row to its empty state; SetToStruct and GetOneNounyu call it before filling.
        ''' </summary>
        Public Sub Initialize()
            CD = ""
            NM1 = ""
            NM2 = ""
            KEISYO_NM = ""
            RM = ""
            KM = ""
            TOKSK_CD = ""
            TOKSK_RM = ""
            POST_NO = ""
            ADR1 = ""
            ADR2 = ""
            TELNO = ""
            FAXNO = ""
            MAIL = ""
            URL = ""
            UNSOU_CD = ""
            UNSOU_NM = ""
            JIGYOU_CD = ""
            JIGYOU_RM = ""
            SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn
            HINDO = 0
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            TAN_NM = ""
            ' -1 makes FncUpdate skip the counter comparison and only take the lock.
            CNTER = -1
            ' No SQL in this class reads or writes this field.
            KousinSiji = MstDef.defKousin.Skip
        End Sub
    End Structure

    ''' <summary>
    ''' 検索文字型の変数
    ''' </summary>
    Structure gtypSearch
        ''' <summary>
        ''' A code range: an empty value adds no bound, and a set value is an inclusive string
        ''' bound.
        ''' </summary>
        Dim Cd1 As String         '納入先コードFrom
        Dim Cd2 As String         '納入先コードTo
        Dim Cd_Not As String      '納入先コード＜＞(Not)
        Dim Cd_Like As String     '納入先コード%LIKE%
        Dim Nm_Like As String      '納入先名称%LIKE%
        Dim Km_Like As String      '納入先カナ%LIKE%
        Dim Rm_Like As String      '納入先略名%LIKE%
        Dim TokskCd As String      '取得先コード
        Dim PostNo As String       '郵便番号
        Dim Adr_Like As String      '住所%LIKE%
        Dim TelNo As String       '電話番号
        Dim FaxNo As String       'FAX番号
        Dim Mail As String       'EMAIL
        Dim Url As String       'URL
        Dim JigyouCd As String       '事業所コード
        Dim UnsouCd As String       '運送業者コード
        ''' <summary>
        ''' All adds no usage filter; any other value is compared as its integer.
        ''' </summary>
        Dim SiyoKbn As MstDef.defFindSiyoKbn    '使用区分
        Dim TrkDate1 As String      '登録年月日Form
        Dim TrkDate2 As String      '登録年月日To
        Dim MntDate1 As String      '最終メンテナンス年月日Form
        Dim MntDate2 As String      '最終メンテナンス年月日To
        Dim Inpman As String      '入力者
        ''' <summary>
        ''' -1 means no counter filter.
        ''' </summary>
        Dim Cnter As Integer       'コントロールカウンター
        ''' <summary>
        ''' Sort order for FncMakeSqlRead: 1 code descending, 2 HINDO descending then code, 0 or
        ''' anything else code ascending.
        ''' </summary>
        Dim Junjo As Integer
        ''' <summary>
        ''' Empty strings, SiyoKbn All and Cnter -1 each add no condition in FncMakeSqlRead; with
        ''' Junjo 0 as well, the query lists the company's rows in ascending code order.
        ''' </summary>
        Public Sub Initialize()
            Cd1 = ""
            Cd2 = ""
            Cd_Not = ""
            Cd_Like = ""
            Nm_Like = ""
            Km_Like = ""
            Rm_Like = ""
            PostNo = ""
            Adr_Like = ""
            TelNo = ""
            FaxNo = ""
            Mail = ""
            Url = ""
            JigyouCd = ""
            UnsouCd = ""
            SiyoKbn = MstDef.defFindSiyoKbn.All
            TrkDate1 = ""
            TrkDate2 = ""
            MntDate1 = ""
            MntDate2 = ""
            Inpman = ""
            Cnter = -1
            Junjo = 0
        End Sub
    End Structure

End Class
