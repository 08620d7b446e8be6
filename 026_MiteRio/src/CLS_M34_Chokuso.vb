''' <summary>
''' Reads, adds, updates and deletes rows of M34_CHOKUSOSAKI for the company code in FK01.gstrKaiCd,
''' and runs every statement through the Com01 object given to the constructor. Reads go through
''' FncMakeSqlRead, which turns the public m_Joken conditions into one joined SELECT, and
''' SetToStruct copies each result row into a gtypChokuso. Writes build literal SQL with FncSqlStr
''' quoting. Update and delete first take an UPDLOCK on the row through FncLockMyRec, which can also
''' compare the CNTER counter, and delete first asks FncDeleteCheck whether D21_HTU_HD or D31_SIR_HD
''' still uses the code. Each method returns 0 on success and fills PO_ErrMsg otherwise, and the
''' write methods begin, commit and roll back their own transaction only when PI_CanCommit is True.
''' </summary>
Public Class CLS_M34_Chokuso

    Const C_CLASS_NAME As String = "CLS_M34_Chokuso"

    Public m_Com01 As Com01                         'コモンオブジェクト
    ''' <summary>
    ''' Search conditions read by FncMakeSqlRead. Callers set its fields before calling either
    ''' GetChokuso. GetOneChokuso overwrites it, so any conditions set earlier are gone after that
    ''' call.
    ''' </summary>
    Public m_Joken As gtypSearch
    'コンストラクタ
    Public Sub New(ByRef PI_Com01 As Com01)

        ' A missing Com01 is rejected here because every query and transaction call in the class
        ' goes through m_Com01 without its own Nothing check.
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M34_Chokuso初期化エラー  PI_Com01がNothingです")
        End If

        m_Com01 = PI_Com01

        ' Resetting the conditions matters: a bare structure leaves Cnter at 0, which would add
        ' CS.CNTER = 0 to the WHERE clause. Initialize sets it to -1, which FncMakeSqlRead treats
        ' as no filter.
        m_Joken.Initialize()


    End Sub

    ''' <summary>
    ''' One M34_CHOKUSOSAKI row as returned by the read methods and taken by FncInsert and
    ''' FncUpdate. SIRSK_RM, UNSOU_NM, JIGYOU_RM and TAN_NM come from joined tables, and neither
    ''' write method stores them.
    ''' </summary>
    Public Structure gtypChokuso
        Dim CD As String
        Dim NM1 As String
        Dim NM2 As String
        Dim KEISYO_NM As String

        Dim RM As String
        Dim KM As String

        Dim SIRSK_CD As String
        Dim SIRSK_RM As String

        Dim POST_NO As String
        Dim ADR1 As String
        Dim ADR2 As String
        Dim TELNO As String
        Dim FAXNO As String
        Dim MAIL As String
        Dim URL As String

        Dim UNSOU_CD As String
        Dim UNSOU_NM As String
        Dim JIGYOU_CD As String
        Dim JIGYOU_RM As String

        Dim BIKOU As String
        Dim SIYO_KBN As genmSiyoKbn
        Dim HINDO As Integer

        Dim TRK_YMD As String
        Dim MNT_YMD As String
        Dim INPMAN As String
        ''' <summary>
        ''' Update counter: FncInsert writes 0 and each FncUpdate adds 1. FncUpdate passes this
        ''' value to FncLockMyRec so that a row changed since it was read is refused, and -1 skips
        ''' that comparison.
        ''' </summary>
        Dim CNTER As Integer

        Dim TAN_NM As String

        'アップデートしたときに競合していたとき、どうするかの指示
        Dim KousinSiji As defKousin

        ''' <summary>
        ''' Sets the defaults a new row starts from: SIYO_KBN SiyoOn, HINDO 0 and CNTER -1. A
        ''' structure filled only by Initialize therefore triggers no counter check when it is
        ''' updated.
        ''' </summary>
        Public Sub Initialize()
            CD = ""
            NM1 = ""
            NM2 = ""
            KEISYO_NM = ""
            RM = ""
            KM = ""
            SIRSK_CD = ""
            SIRSK_RM = ""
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
            SIYO_KBN = genmSiyoKbn.SiyoOn
            HINDO = 0
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            CNTER = -1
            TAN_NM = ""
            KousinSiji = defKousin.Skip
        End Sub
    End Structure

    ''' <summary>
    ''' Filter and sort settings for FncMakeSqlRead. An empty string, SiyoKbn All or Cnter -1 leaves
    ''' that condition out, so an initialized value selects every row of the current company in code
    ''' order.
    ''' </summary>
    Public Structure gtypSearch
        Dim Cd1 As String
        Dim Cd2 As String
        Dim Cd_Not As String
        Dim Cd_Like As String
        Dim Nm_Like As String
        Dim Km_Like As String
        Dim Rm_Like As String
        Dim SirskCd As String
        Dim PostNo As String
        Dim Adr_Like As String
        Dim TelNo As String
        Dim FaxNo As String
        Dim Mail As String
        Dim Url As String
        Dim JigyouCd As String
        Dim UnsouCd As String
        Dim SiyoKbn As defFindSiyoKbn
        Dim TrkDate1 As String
        Dim TrkDate2 As String
        Dim MntDate1 As String
        Dim MntDate2 As String
        Dim Inpman As String
        Dim Cnter As Integer

        ''' <summary>
        ''' Sort choice: 1 orders by code descending, 2 by HINDO descending then by code, and any
        ''' other value by code ascending.
        ''' </summary>
        Dim Junjo As Integer

        Public Sub Initialize()
            Cd1 = ""
            Cd2 = ""
            Cd_Not = ""
            Cd_Like = ""
            Nm_Like = ""
            Km_Like = ""
            Rm_Like = ""
            SirskCd = ""
            PostNo = ""
            Adr_Like = ""
            TelNo = ""
            FaxNo = ""
            Mail = ""
            Url = ""
            JigyouCd = ""
            UnsouCd = ""
            SiyoKbn = defFindSiyoKbn.All
            TrkDate1 = ""
            TrkDate2 = ""
            MntDate1 = ""
            MntDate2 = ""
            Inpman = ""
            Cnter = -1

            Junjo = 0
        End Sub
    End Structure

    '処理概要: 直送先マスタのデータを取得する
    Public Function GetChokuso(ByRef PO_DataList As List(Of gtypChokuso),
                  ByRef PO_ErrMsg As String) As Integer


        Dim strSelDB As String
        Dim ds As DataSet = Nothing

        Dim reccnt As Integer
        Dim typChoku As New gtypChokuso

        Dim enmRet As Com01Def.Com01Err

        ' -255 stays the result on every failure path that sets no other code, including the
        ' exception handler.
        GetChokuso = -255

        Try

            PO_ErrMsg = ""

            ' A Nothing list cannot be filled, so the call returns -255 with a message instead of
            ' raising.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "直送先データを設定するリストがNothingです"
                Exit Function
            End If

            ' Existing items are removed first, so the list holds only this query's rows, and it
            ' stays empty when 15 is returned.
            PO_DataList.Clear()

            strSelDB = ""

            'SQL文の作成
            strSelDB = FncMakeSqlRead()


            ds = New DataSet


            ' A negative result is a read failure and keeps -255. Inv is treated as no matching
            ' rows and returns 15. On Ok the rows are read from Tables(0).
            enmRet = m_Com01.ExecuteAdapter(strSelDB, ds, "")
            If enmRet < 0 Then
                PO_ErrMsg = "直送先マスタの読み込みに失敗しました。"
                Exit Function
            ElseIf enmRet = Com01Def.Com01Err.Inv Then
                GetChokuso = 15
                ds.Dispose()
                ds = Nothing
                Exit Function
            End If

            ' typChoku is a structure, so Add stores a copy, and reusing the variable for the next
            ' row leaves earlier items unchanged. SetToStruct re-initializes it each time, so no
            ' field carries over from the previous row.
            For reccnt = 0 To ds.Tables(0).Rows.Count - 1
                SetToStruct(ds.Tables(0).Rows(reccnt), typChoku)
                PO_DataList.Add(typChoku)


            Next


            ds.Dispose()
            ds = Nothing

            GetChokuso = 0

        Catch ex As Exception
            ' A StackTrace created inside the handler has this method as frame 0, so the message
            ' ends with the declaring type and the method name for the caller to show.
            Dim st As New StackTrace()
            Dim ReflectedType As String
            Dim MethodName As String
            Dim sf As StackFrame = st.GetFrame(0)
            ReflectedType = sf.GetMethod().ReflectedType.ToString
            MethodName = sf.GetMethod().Name
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & ReflectedType & vbCrLf & MethodName

        Finally
            ' Dispose is tried again here because the early exits and the exception path skip the
            ' Dispose above. An error while disposing is swallowed so it cannot replace the result
            ' already set.
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception
            End Try

        End Try
    End Function


    ''' <summary>
    ''' Copies one row of the FncMakeSqlRead result into PO_Struct by column name, so the row must
    ''' carry every column named here. The values come from Item as Object and are converted
    ''' implicitly to the field types.
    ''' </summary>
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow,
                            ByRef PO_Struct As gtypChokuso)

        ' Clearing first means a reused structure starts from defaults, including KousinSiji Skip,
        ' which no column supplies.
        PO_Struct.Initialize()

        With PI_DataRow
            PO_Struct.CD = .Item("CHOKUSO_CD")
            PO_Struct.NM1 = .Item("CHOKUSO_NM1")
            PO_Struct.NM2 = .Item("CHOKUSO_NM2")
            PO_Struct.KEISYO_NM = .Item("KEISYO_NM")
            PO_Struct.KM = .Item("CHOKUSO_KM")
            PO_Struct.RM = .Item("CHOKUSO_RM")
            PO_Struct.POST_NO = .Item("POST_NO")
            PO_Struct.ADR1 = .Item("ADR1")
            PO_Struct.ADR2 = .Item("ADR2")
            PO_Struct.TELNO = .Item("TELNO")
            PO_Struct.FAXNO = .Item("FAXNO")
            PO_Struct.MAIL = .Item("MAIL")
            PO_Struct.URL = .Item("URL")
            PO_Struct.BIKOU = .Item("BIKOU")
            PO_Struct.SIRSK_CD = .Item("SIRSK_CD")
            PO_Struct.SIRSK_RM = .Item("SIRSK_RM")
            PO_Struct.UNSOU_CD = .Item("UNSOU_CD")
            PO_Struct.UNSOU_NM = .Item("UNSOU_NM")
            PO_Struct.JIGYOU_CD = .Item("JIGYOU_CD")
            PO_Struct.JIGYOU_RM = .Item("JIGYOU_RM")
            ' The stored value is cast directly to genmSiyoKbn without any range check.
            PO_Struct.SIYO_KBN = CType(.Item("SIYO_KBN"), genmSiyoKbn)
            PO_Struct.HINDO = .Item("HINDO")

            ' Dates become text with a fixed pattern and the invariant culture, giving a
            ' 19-character year/month/day hour:minute:second string whatever the machine's
            ' regional settings. FncInsert and FncUpdate write such text back as given.
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss",
                                                                   Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss",
                                                                   Globalization.DateTimeFormatInfo.InvariantInfo)

            PO_Struct.INPMAN = .Item("INPMAN")
            ' Kept so that FncUpdate can hand FncLockMyRec the counter value seen at read time.
            PO_Struct.CNTER = .Item("CNTER")

            PO_Struct.TAN_NM = .Item("TAN_NM")
        End With


    End Sub

    ''' <summary>
    ''' Runs the same query as the list overload, but leaves the rows in the caller's DataSet under
    ''' PI_TableNm. Returns 0, 15 when Inv is reported, or -255 with a message.
    ''' </summary>
    Public Function GetChokuso(ByRef PO_Ds As DataSet,
              ByRef PI_TableNm As String,
              ByRef PO_ErrMsg As String) As Integer

        Dim strSelDB As String
        Dim enmRet As Com01Def.Com01Err

        GetChokuso = -255

        Try

            PO_ErrMsg = ""

            If PO_Ds Is Nothing Then
                PO_ErrMsg = "直送先データを設定するDataSetがNothingです"
                Exit Function
            End If

            strSelDB = ""
            'SQL文の作成
            strSelDB = FncMakeSqlRead()

            enmRet = m_Com01.ExecuteAdapter(strSelDB, PO_Ds, PI_TableNm)
            If enmRet < 0 Then
                PO_ErrMsg = "直送先マスタの読み込みに失敗しました。"
                Exit Function
            ElseIf enmRet = Com01Def.Com01Err.Inv Then
                ' Nothing is disposed on this path, since the DataSet belongs to the caller.
                GetChokuso = 15
                Exit Function
            End If

            GetChokuso = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim ReflectedType As String
            Dim MethodName As String
            Dim sf As StackFrame = st.GetFrame(0)
            ReflectedType = sf.GetMethod().ReflectedType.ToString
            MethodName = sf.GetMethod().Name
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & ReflectedType & vbCrLf & MethodName
        End Try
    End Function


    'SQL文字列リテラル用に単一引用符をエスケープする
    Private Function FncSqlStr(ByVal PI_Str As String) As String
        ' Doubling each single quote keeps a value inside its SQL string literal; for example,
        ' it's becomes it''s.
        Return Replace(PI_Str, "'", "''")
    End Function


    ''' <summary>
    ''' Builds the SELECT used by every read path: all M34_CHOKUSOSAKI columns plus four names taken
    ''' by LEFT JOIN, then filtered and sorted from m_Joken. Each join matches on both the code and
    ''' KAISYA_CD, so a name from another company is never picked up.
    ''' </summary>
    Private Function FncMakeSqlRead() As String

        Dim strSelDb As String = ""

        strSelDb = ""

        strSelDb = "SELECT "

        strSelDb = strSelDb & " CS.* , "

        ' IsNull gives SetToStruct an empty string rather than NULL when no joined row exists.
        strSelDb = strSelDb & " IsNull(SK.SIRSK_RM, '') AS SIRSK_RM, "
        strSelDb = strSelDb & " IsNull(JG.JIGYOU_RM, '') AS JIGYOU_RM, "
        strSelDb = strSelDb & " IsNull(UN.UNSOU_NM, '') AS UNSOU_NM, "
        strSelDb = strSelDb & " IsNull(TA.TAN_NM, '') AS TAN_NM "

        strSelDb = strSelDb & "FROM "

        strSelDb = strSelDb & " M34_CHOKUSOSAKI AS CS"

        strSelDb = strSelDb & " LEFT JOIN M42_SIRSK AS SK ON "  '仕入先マスタ検索
        strSelDb = strSelDb & "  SK.SIRSK_CD = CS.SIRSK_CD AND "
        strSelDb = strSelDb & "  SK.KAISYA_CD = CS.KAISYA_CD "

        strSelDb = strSelDb & " LEFT JOIN M20_JIGYOUSYO AS JG ON "  '事業所マスタ検索
        strSelDb = strSelDb & "  JG.JIGYOU_CD = CS.JIGYOU_CD AND "
        strSelDb = strSelDb & "  JG.KAISYA_CD = CS.KAISYA_CD "

        strSelDb = strSelDb & " LEFT JOIN M35_UNSOU AS UN ON "  '運送屋マスタ検索
        strSelDb = strSelDb & "  UN.UNSOU_CD = CS.UNSOU_CD AND "
        strSelDb = strSelDb & "  UN.KAISYA_CD = CS.KAISYA_CD "

        ' TAN_NM is looked up from the code stored in INPMAN, which FncInsert and FncUpdate set
        ' from the structure.
        strSelDb = strSelDb & " LEFT JOIN M29_TANTO AS TA ON "
        strSelDb = strSelDb & "  TA.TAN_CD = CS.INPMAN AND "
        strSelDb = strSelDb & "  TA.KAISYA_CD = CS.KAISYA_CD "

        With m_Joken

            ' WHERE is always written and every optional condition ends in AND, so the company
            ' condition appended last both closes the chain and applies to every query. Example:
            ' with Cd1 and Cd2 both A1 and all else initialized, the query reads CS.CHOKUSO_CD >=
            ' 'A1' AND CS.CHOKUSO_CD <= 'A1' AND CS.KAISYA_CD = the company code, ordered by
            ' CHOKUSO_CD ascending.
            strSelDb = strSelDb & "WHERE "

            ' Cd1 and Cd2 are inclusive bounds on a quoted value, so they compare in text order.
            If .Cd1 <> "" Then
                strSelDb = strSelDb & " CS.CHOKUSO_CD >= '" & FncSqlStr(.Cd1) & "' AND "
            End If

            If .Cd2 <> "" Then
                strSelDb = strSelDb & " CS.CHOKUSO_CD <= '" & FncSqlStr(.Cd2) & "' AND "
            End If

            If .Cd_Not <> "" Then
                strSelDb = strSelDb & " CS.CHOKUSO_CD <> '" & FncSqlStr(.Cd_Not) & "' AND "
            End If

            If .Cd_Like <> "" Then
                ' LIKE with % on both sides finds the text anywhere in the code. FncSqlStr escapes
                ' quotes only, so a % or _ inside the search text still acts as a wildcard.
                strSelDb = strSelDb & " CS.CHOKUSO_CD LIKE '%" & FncSqlStr(.Cd_Like) & "%' AND "
            End If

            If .Nm_Like <> "" Then
                ' The N prefix makes the literal Unicode. One search text is tried against both
                ' name columns inside parentheses, so the OR does not split the surrounding AND
                ' chain.
                strSelDb = strSelDb & " (CS.CHOKUSO_NM1 LIKE N'%" & FncSqlStr(.Nm_Like) & "%' OR "
                strSelDb = strSelDb & "CS.CHOKUSO_NM2 LIKE N'%" & FncSqlStr(.Nm_Like) & "%') AND "
            End If

            If .Km_Like <> "" Then
                strSelDb = strSelDb & " CS.CHOKUSO_KM LIKE N'%" & FncSqlStr(.Km_Like) & "%' AND "
            End If

            If .Rm_Like <> "" Then
                ' Rm_Like filters on the joined SK.SIRSK_RM, not on CHOKUSO_RM. Rows with no
                ' matching M42_SIRSK row never match, because IsNull applies only in the select
                ' list and the raw value is NULL.
                strSelDb = strSelDb & " SK.SIRSK_RM LIKE N'%" & FncSqlStr(.Rm_Like) & "%' AND "
            End If

            If .SirskCd <> "" Then
                strSelDb = strSelDb & " CS.SIRSK_CD = '" & FncSqlStr(.SirskCd) & "' AND "
            End If

            If .PostNo <> "" Then
                strSelDb = strSelDb & " CS.POST_NO = N'" & FncSqlStr(.PostNo) & "' AND "
            End If

            If .Adr_Like <> "" Then
                strSelDb = strSelDb & " (CS.ADR1 LIKE N'%" & FncSqlStr(.Adr_Like) & "%' OR "
                strSelDb = strSelDb & "CS.ADR2 LIKE N'%" & FncSqlStr(.Adr_Like) & "%') AND "
            End If

            If .TelNo <> "" Then
                strSelDb = strSelDb & " CS.TELNO = N'" & FncSqlStr(.TelNo) & "' AND "
            End If

            If .FaxNo <> "" Then
                strSelDb = strSelDb & " CS.FAXNO = N'" & FncSqlStr(.FaxNo) & "' AND "
            End If

            If .Mail <> "" Then
                strSelDb = strSelDb & " CS.MAIL = N'" & FncSqlStr(.Mail) & "' AND "
            End If

            If .Url <> "" Then
                strSelDb = strSelDb & " CS.URL = N'" & FncSqlStr(.Url) & "' AND "
            End If

            If .UnsouCd <> "" Then
                strSelDb = strSelDb & " CS.UNSOU_CD = '" & FncSqlStr(.UnsouCd) & "' AND "
            End If

            If .JigyouCd <> "" Then
                strSelDb = strSelDb & " CS.JIGYOU_CD = '" & FncSqlStr(.JigyouCd) & "' AND "
            End If

            If .SiyoKbn <> defFindSiyoKbn.All Then
                ' CStr on the enum writes its numeric value unquoted into the SQL.
                strSelDb = strSelDb & " CS.SIYO_KBN = " & CStr(.SiyoKbn) & " AND "
            End If

            If .TrkDate1 <> "" Then
                ' Date bounds are inserted as quoted text, so they must be in a form the database
                ' reads as a date-time. Both bounds are inclusive.
                strSelDb = strSelDb & " CS.TRK_YMD >= '" & FncSqlStr(.TrkDate1) & "' AND "
            End If
            If .TrkDate2 <> "" Then
                strSelDb = strSelDb & " CS.TRK_YMD <= '" & FncSqlStr(.TrkDate2) & "' AND "
            End If

            If .MntDate1 <> "" Then
                strSelDb = strSelDb & " CS.MNT_YMD >= '" & FncSqlStr(.MntDate1) & "' AND "
            End If
            If .MntDate2 <> "" Then
                strSelDb = strSelDb & " CS.MNT_YMD <= '" & FncSqlStr(.MntDate2) & "' AND "
            End If

            If .Inpman <> "" Then
                strSelDb = strSelDb & " CS.INPMAN = '" & FncSqlStr(.Inpman) & "' AND "
            End If

            If .Cnter <> -1 Then
                ' Cnter is appended without quotes, and -1 is the only value that means no filter.
                strSelDb = strSelDb & " CS.CNTER = " & .Cnter & " AND "
            End If

            ' The company condition is always present and has no trailing AND, so it must remain
            ' the final WHERE term.
            strSelDb = strSelDb & " CS.KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            'ORDER BY
            Select Case .Junjo
                Case 1
                    strSelDb = strSelDb & "ORDER BY CS.CHOKUSO_CD DESC "
                Case 2
                    ' Rows with the same HINDO are ordered by code, so the order repeats between
                    ' calls.
                    strSelDb = strSelDb & "ORDER BY CS.HINDO DESC, CS.CHOKUSO_CD ASC "
                Case Else
                    strSelDb = strSelDb & "ORDER BY CS.CHOKUSO_CD ASC "
            End Select

        End With

        Return strSelDb

    End Function

    '処理概要： 直送先マスタのレコードを取得する
    ' もし該当データがない場合、Noをかえしますので失敗ではありません。
    Public Function GetOneChokuso(ByVal PI_Cd As String,
                                   ByRef PO_Data As gtypChokuso,
                                   ByRef PO_ErrMsg As String,
                                   Optional ByRef PI_SiyoKbn As defFindSiyoKbn = defFindSiyoKbn.All) As Integer

        Dim strSelDB As String
        Dim ds As DataSet = Nothing
        Dim enmRet As Com01Def.Com01Err

        GetOneChokuso = -255

        Try
            PO_ErrMsg = ""

            ' PO_Data is reset before the query, so when 15 or a failure is returned the caller
            ' gets an initialized structure, not stale values.
            PO_Data.Initialize()

            'FncMakeSqlReadでWhere文を作っているので
            'ここで条件を上書きする
            m_Joken.Initialize()
            ' Equal lower and upper bounds turn the range into an exact match on the code. Because
            ' m_Joken is the shared field, the caller's earlier conditions are cleared and stay
            ' cleared.
            m_Joken.Cd1 = PI_Cd
            m_Joken.Cd2 = PI_Cd

            ' PI_SiyoKbn defaults to All, so without it the row is returned whatever its SIYO_KBN.
            m_Joken.SiyoKbn = PI_SiyoKbn

            strSelDB = ""


            'SQL文の作成
            strSelDB = FncMakeSqlRead()

            ds = New DataSet
            enmRet = m_Com01.ExecuteAdapter(strSelDB, ds, "")

            If enmRet < 0 Then
                PO_ErrMsg = "直送先マスタの読み込みに失敗しました。"
                Exit Function
            ElseIf enmRet = Com01Def.Com01Err.Inv Then
                '該当するデータがない場合
                GetOneChokuso = 15
                ds.Dispose()
                ds = Nothing
                Exit Function
            End If


            ' Only the first row is copied, and Inv has already excluded the empty result.
            SetToStruct(ds.Tables(0).Rows(0), PO_Data)


            ds.Dispose()
            ds = Nothing

            GetOneChokuso = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim ReflectedType As String
            Dim MethodName As String
            Dim sf As StackFrame = st.GetFrame(0)
            ReflectedType = sf.GetMethod().ReflectedType.ToString
            MethodName = sf.GetMethod().Name
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & ReflectedType & vbCrLf & MethodName
        Finally
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception
            End Try

        End Try

    End Function

    '処理概要: 直送先マスタのレコードを追加する
    Public Function FncInsert(ByRef PI_AddStruct As gtypChokuso,
              ByRef PI_CanCommit As Boolean,
              ByRef PO_ErrMsg As String) As Integer
        ' boolCommit is True only while a transaction begun by this method is open. Finally rolls
        ' back only then, so a failed BeginTrans or a caller-owned transaction (PI_CanCommit
        ' False) is never rolled back here.
        Dim boolCommit As Boolean = False
        Dim enmRet As Com01Def.Com01Err
        Dim strInsDB As String

        FncInsert = -255

        Try

            PO_ErrMsg = ""


            'PI_CanCommitがVBNull.Valueの時も
            'Trueの時も、トランに対して処理している場合
            'Commitする。
            If PI_CanCommit Then
                'トランザクションの開始
                enmRet = m_Com01.BeginTrans
                If enmRet <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo ExitTry
                End If
                boolCommit = True
            End If
            'SQL文の作成
            strInsDB = ""

            ' Every stored column is written. KAISYA_CD comes from FK01.gstrKaiCd rather than from
            ' the structure, and CNTER is fixed at 0, which starts the counter that FncUpdate
            ' raises.
            strInsDB = "INSERT INTO M34_CHOKUSOSAKI ("

            strInsDB = strInsDB & " KAISYA_CD, "
            strInsDB = strInsDB & " CHOKUSO_CD, "
            strInsDB = strInsDB & " CHOKUSO_KM, "
            strInsDB = strInsDB & " CHOKUSO_NM1, "
            strInsDB = strInsDB & " CHOKUSO_NM2, "
            strInsDB = strInsDB & " KEISYO_NM, "
            strInsDB = strInsDB & " CHOKUSO_RM, "
            strInsDB = strInsDB & " SIRSK_CD, "
            strInsDB = strInsDB & " POST_NO, "
            strInsDB = strInsDB & " ADR1, "
            strInsDB = strInsDB & " ADR2, "
            strInsDB = strInsDB & " TELNO, "
            strInsDB = strInsDB & " FAXNO, "
            strInsDB = strInsDB & " MAIL, "
            strInsDB = strInsDB & " URL, "
            strInsDB = strInsDB & " UNSOU_CD, "
            strInsDB = strInsDB & " JIGYOU_CD, "
            strInsDB = strInsDB & " SIYO_KBN, "
            strInsDB = strInsDB & " BIKOU, "
            strInsDB = strInsDB & " HINDO, "
            strInsDB = strInsDB & " TRK_YMD, "
            strInsDB = strInsDB & " MNT_YMD, "
            strInsDB = strInsDB & " INPMAN, "
            strInsDB = strInsDB & " CNTER "
            strInsDB = strInsDB & ") VALUES ("

            strInsDB = strInsDB & "'" & FK01.gstrKaiCd & "', "          '処理会社コード
            strInsDB = strInsDB & "'" & FncSqlStr(PI_AddStruct.CD) & "', "
            ' N literals are used for text columns that may hold non-ASCII characters, and plain
            ' quotes for code columns.
            strInsDB = strInsDB & "N'" & FncSqlStr(PI_AddStruct.KM) & "', "
            strInsDB = strInsDB & "N'" & FncSqlStr(PI_AddStruct.NM1) & "', "
            strInsDB = strInsDB & "N'" & FncSqlStr(PI_AddStruct.NM2) & "', "
            strInsDB = strInsDB & "N'" & FncSqlStr(PI_AddStruct.KEISYO_NM) & "', "
            strInsDB = strInsDB & "N'" & FncSqlStr(PI_AddStruct.RM) & "', "
            strInsDB = strInsDB & "'" & FncSqlStr(PI_AddStruct.SIRSK_CD) & "', "
            strInsDB = strInsDB & "N'" & FncSqlStr(PI_AddStruct.POST_NO) & "', "
            strInsDB = strInsDB & "N'" & FncSqlStr(PI_AddStruct.ADR1) & "', "
            strInsDB = strInsDB & "N'" & FncSqlStr(PI_AddStruct.ADR2) & "', "
            strInsDB = strInsDB & "N'" & FncSqlStr(PI_AddStruct.TELNO) & "', "
            strInsDB = strInsDB & "N'" & FncSqlStr(PI_AddStruct.FAXNO) & "', "
            strInsDB = strInsDB & "N'" & FncSqlStr(PI_AddStruct.MAIL) & "', "
            strInsDB = strInsDB & "N'" & FncSqlStr(PI_AddStruct.URL) & "', "
            strInsDB = strInsDB & "'" & FncSqlStr(PI_AddStruct.UNSOU_CD) & "', "
            strInsDB = strInsDB & "'" & FncSqlStr(PI_AddStruct.JIGYOU_CD) & "', "
            strInsDB = strInsDB & CStr(PI_AddStruct.SIYO_KBN) & ", "
            strInsDB = strInsDB & "N'" & FncSqlStr(PI_AddStruct.BIKOU) & "', "
            strInsDB = strInsDB & "'" & PI_AddStruct.HINDO & "', "
            ' An empty TRK_YMD or MNT_YMD is replaced by FK01.gcnnMain.GetSvrTime(False), so a
            ' structure fresh from Initialize gets that time. A supplied value, such as text
            ' produced by SetToStruct, is written as given.
            If PI_AddStruct.TRK_YMD <> "" Then
                strInsDB = strInsDB & "'" & FncSqlStr(PI_AddStruct.TRK_YMD) & "', "
            Else
                strInsDB = strInsDB & "'" & FK01.gcnnMain.GetSvrTime(False) & "', "
            End If
            If PI_AddStruct.MNT_YMD <> "" Then
                strInsDB = strInsDB & "'" & FncSqlStr(PI_AddStruct.MNT_YMD) & "', "
            Else
                strInsDB = strInsDB & "'" & FK01.gcnnMain.GetSvrTime(False) & "', "
            End If
            strInsDB = strInsDB & "'" & FncSqlStr(PI_AddStruct.INPMAN) & "', "
            strInsDB = strInsDB & "0 "
            strInsDB = strInsDB & ") "

            '直送先マスタへインサート
            enmRet = m_Com01.RunSql(strInsDB, 0)

            ' PrKeyErr means the code already exists and gives -100, LockErr gives -115, and any
            ' other non-Ok result keeps -255. Exit Function inside Try still runs Finally, which
            ' rolls back because the result is not 0.
            If enmRet = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(直送先マスタ　直送先コード[" & PI_AddStruct.CD & "])"
                FncInsert = -100
                Exit Function
            ElseIf enmRet = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(直送先マスタ　直送先コード[" & PI_AddStruct.CD & "])"
                FncInsert = -115
                Exit Function
            ElseIf enmRet <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "直送先マスタの追加に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(直送先マスタ　直送先コード[" & PI_AddStruct.CD & "])"
                Exit Function
            End If


            'commit
            If PI_CanCommit Then
                ' Clearing boolCommit after Commit keeps Finally from rolling back a transaction
                ' that has already been committed.
                m_Com01.Commit()
                boolCommit = False
            End If

            FncInsert = 0

' Target of the GoTo after a failed BeginTrans. The result is still -255 there and boolCommit is
' False, so no rollback follows.
ExitTry:    '処理終了

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim ReflectedType As String
            Dim MethodName As String
            Dim sf As StackFrame = st.GetFrame(0)
            ReflectedType = sf.GetMethod().ReflectedType.ToString
            MethodName = sf.GetMethod().Name
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & ReflectedType & vbCrLf & MethodName

        Finally
            ' All three conditions must hold for a rollback: a nonzero result, a transaction owned
            ' by this method, and that transaction still open.
            If FncInsert <> 0 And PI_CanCommit And boolCommit Then
                m_Com01.RollBack()
                boolCommit = False
            End If
        End Try

    End Function

    '処理概要: 直送先マスタのレコードを更新する
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypChokuso,
                              ByRef PI_CanCommit As Boolean,
                              ByRef PO_ErrMsg As String) As Integer
        Dim boolCommit As Boolean = False
        Dim enmRet As Com01Def.Com01Err
        Dim strUpDB As String
        Dim lngRecCnt As Integer
        Dim intRet As Integer

        FncUpdate = -255
        Try
            PO_ErrMsg = ""


            'PI_CanCommitがVBNull.Valueの時も
            'Trueの時も、トランに対して処理している場合
            'Commitする。
            If PI_CanCommit Then
                'トランザクションの開始
                enmRet = m_Com01.BeginTrans()
                If enmRet <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo ExitTry
                End If
                boolCommit = True
            End If
            'レコードロック()
            intRet = FncLockMyRec(PI_UpdStruct.CD, PO_ErrMsg, PI_UpdStruct.CNTER)
            ' The lock runs after BeginTrans so that its UPDLOCK lasts until this transaction
            ' ends. Its code becomes this method's result: -100 for a counter mismatch, -150 when
            ' the row is gone, -255 otherwise. Finally then rolls back.
            If intRet <> 0 Then
                FncUpdate = intRet
                GoTo ExitTry
            End If
            'SQL文の作成
            strUpDB = ""

            ' KAISYA_CD, CHOKUSO_CD and TRK_YMD are not in the SET list, so an update never moves
            ' a row to another company or code and never changes its registration time.
            strUpDB = "UPDATE M34_CHOKUSOSAKI SET "

            strUpDB = strUpDB & " CHOKUSO_KM = N'" & FncSqlStr(PI_UpdStruct.KM) & "', "
            strUpDB = strUpDB & " CHOKUSO_NM1 = N'" & FncSqlStr(PI_UpdStruct.NM1) & "', "
            strUpDB = strUpDB & " CHOKUSO_NM2 = N'" & FncSqlStr(PI_UpdStruct.NM2) & "', "
            strUpDB = strUpDB & " KEISYO_NM = N'" & FncSqlStr(PI_UpdStruct.KEISYO_NM) & "', "
            strUpDB = strUpDB & " CHOKUSO_RM = N'" & FncSqlStr(PI_UpdStruct.RM) & "', "
            strUpDB = strUpDB & " SIRSK_CD = '" & FncSqlStr(PI_UpdStruct.SIRSK_CD) & "', "
            strUpDB = strUpDB & " POST_NO = N'" & FncSqlStr(PI_UpdStruct.POST_NO) & "', "
            strUpDB = strUpDB & " ADR1 = N'" & FncSqlStr(PI_UpdStruct.ADR1) & "', "
            strUpDB = strUpDB & " ADR2 = N'" & FncSqlStr(PI_UpdStruct.ADR2) & "', "
            strUpDB = strUpDB & " TELNO = N'" & FncSqlStr(PI_UpdStruct.TELNO) & "', "
            strUpDB = strUpDB & " FAXNO = N'" & FncSqlStr(PI_UpdStruct.FAXNO) & "', "
            strUpDB = strUpDB & " MAIL = N'" & FncSqlStr(PI_UpdStruct.MAIL) & "', "
            strUpDB = strUpDB & " URL = N'" & FncSqlStr(PI_UpdStruct.URL) & "', "
            strUpDB = strUpDB & " UNSOU_CD = '" & FncSqlStr(PI_UpdStruct.UNSOU_CD) & "', "
            strUpDB = strUpDB & " BIKOU = N'" & FncSqlStr(PI_UpdStruct.BIKOU) & "', "
            strUpDB = strUpDB & " JIGYOU_CD = '" & FncSqlStr(PI_UpdStruct.JIGYOU_CD) & "', "
            strUpDB = strUpDB & " SIYO_KBN = " & CStr(PI_UpdStruct.SIYO_KBN) & ", "
            strUpDB = strUpDB & " HINDO = '" & PI_UpdStruct.HINDO & "', "
            If PI_UpdStruct.MNT_YMD <> "" Then
                strUpDB = strUpDB & " MNT_YMD = '" & FncSqlStr(PI_UpdStruct.MNT_YMD) & "', "
            Else
                strUpDB = strUpDB & " MNT_YMD = '" & FK01.gcnnMain.GetSvrTime(False) & "', "
            End If
            strUpDB = strUpDB & " INPMAN = '" & FncSqlStr(PI_UpdStruct.INPMAN) & "', "
            ' CNTER is raised in the database, not taken from the structure. Example: two users
            ' read CNTER 3, the first update makes it 4, and the second passes 3, finds 4 in
            ' FncLockMyRec and gets -100.
            strUpDB = strUpDB & " CNTER = (CNTER + 1) "

            strUpDB = strUpDB & "WHERE "
            strUpDB = strUpDB & " CHOKUSO_CD = '" & FncSqlStr(PI_UpdStruct.CD) & "' AND "
            strUpDB = strUpDB & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            ' lngRecCnt is checked below as the number of rows this statement changed.
            enmRet = m_Com01.RunSql(strUpDB, lngRecCnt)

            'SQLエラーの場合
            If enmRet = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(直送先マスタ　直送先コード[" & PI_UpdStruct.CD & "])"
                FncUpdate = -115
                Exit Function
            End If

            'SQLエラーの場合
            If enmRet <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "直送先マスタの更新に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(直送先マスタ　直送先コード[" & PI_UpdStruct.CD & "])"
                Exit Function
            End If

            '更新件数が1件でないとき
            If lngRecCnt <> 1 Then
                ' Any count but exactly one, such as 0 when the WHERE matched nothing, keeps -255,
                ' so Finally rolls back a method-owned transaction.
                PO_ErrMsg = "更新データがありませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(直送先マスタ　直送先コード[" & PI_UpdStruct.CD & "])"
                Exit Function
            End If


            'Commit
            If PI_CanCommit Then
                m_Com01.Commit()
                boolCommit = False
            End If

            FncUpdate = 0

ExitTry:    '処理終了

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim ReflectedType As String
            Dim MethodName As String
            Dim sf As StackFrame = st.GetFrame(0)
            ReflectedType = sf.GetMethod().ReflectedType.ToString
            MethodName = sf.GetMethod().Name
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & ReflectedType & vbCrLf & MethodName

        Finally

            If FncUpdate <> 0 And PI_CanCommit And boolCommit Then
                m_Com01.RollBack()
                boolCommit = False
            End If
        End Try

    End Function

    '処理概要: 直送先マスタのレコードを削除する
    Public Function FncDelete(ByVal PI_Cd As String,
          ByRef PI_CanCommit As Boolean,
          ByRef PO_ErrMsg As String) As Integer
        Dim boolCommit As Boolean = False
        Dim enmRet As Com01Def.Com01Err
        Dim strDelDB As String
        Dim intRet As Integer

        FncDelete = -255
        Try
            PO_ErrMsg = ""


            '使用されているかのチェックをする
            intRet = FncDeleteCheck(PI_Cd, PO_ErrMsg)
            ' The usage check runs before any transaction is begun, so a failure here has nothing
            ' to roll back. When the code is still referenced, FncDeleteCheck returns 15 with
            ' its message already set.
            If intRet < 0 Then
                GoTo ExitTry
            ElseIf intRet = 15 Then
                ' -105 tells the caller the code is still in use, as distinct from -255 for a
                ' check that failed.
                FncDelete = -105
                GoTo ExitTry
            End If

            'PI_CanCommitがVBNull.Valueの時も
            'Trueの時も、トランに対して処理している場合
            'Commitする。
            If PI_CanCommit Then
                'トランザクションの開始
                enmRet = m_Com01.BeginTrans
                If enmRet <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo ExitTry
                End If
                boolCommit = True
            End If
            'レコードロック()
            intRet = FncLockMyRec(PI_Cd, PO_ErrMsg)
            ' No counter is passed, so the lock only confirms the row still exists (-150 if it is
            ' gone) and holds it. A delete does not depend on which version the caller read.
            If intRet <> 0 Then
                FncDelete = intRet
                GoTo ExitTry
            End If
            'SQL文の作成
            strDelDB = ""

            strDelDB = "DELETE FROM M34_CHOKUSOSAKI "

            strDelDB = strDelDB & "WHERE "
            strDelDB = strDelDB & " CHOKUSO_CD = '" & FncSqlStr(PI_Cd) & "' AND "
            strDelDB = strDelDB & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            ' The changed-row count is not examined here, because FncLockMyRec has just confirmed
            ' the row exists inside the same transaction.
            enmRet = m_Com01.RunSql(strDelDB, 0)

            'SQLエラーの場合
            If enmRet = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、削除処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(直送先マスタ　直送先コード[" & PI_Cd & "])"
                FncDelete = -115
                Exit Function
            End If

            'SQLエラーの場合
            If enmRet <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "直送先マスタの削除に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(直送先マスタ　直送先コード[" & PI_Cd & "])"
                Exit Function
            End If


            'Commit
            If PI_CanCommit Then
                m_Com01.Commit()
                boolCommit = False
            End If

            FncDelete = 0

ExitTry:    '処理終了

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim ReflectedType As String
            Dim MethodName As String
            Dim sf As StackFrame = st.GetFrame(0)
            ReflectedType = sf.GetMethod().ReflectedType.ToString
            MethodName = sf.GetMethod().Name
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & ReflectedType & vbCrLf & MethodName

        Finally

            If FncDelete <> 0 And PI_CanCommit And boolCommit Then
                m_Com01.RollBack()
                boolCommit = False
            End If
        End Try

    End Function


    ''' <summary>
    ''' Selects the row's CNTER with an UPDLOCK hint so that other update locks on the row wait
    ''' until the surrounding transaction ends. It then optionally checks that the counter still
    ''' equals PI_OldCnter. Returns 0, -150 when the row no longer exists, -100 when the counter
    ''' differs, and -255 for a lock error or other failure.
    ''' </summary>
    Public Function FncLockMyRec(ByVal PI_Cd As String,
                  ByRef PO_ErrMsg As String,
                  Optional ByVal PI_OldCnter As Integer = -1) As Integer
        '同時更新制御
        '自分自身のレコードをロックする

        Dim strSelDB As String
        Dim enmRet As Com01Def.Com01Err
        Dim ds As DataSet = Nothing

        FncLockMyRec = -255

        Try
            PO_ErrMsg = ""

            strSelDB = ""

            strSelDB = "SELECT CNTER "
            strSelDB = strSelDB & "FROM M34_CHOKUSOSAKI WITH (UPDLOCK) "
            strSelDB = strSelDB & "WHERE "
            strSelDB = strSelDB & " CHOKUSO_CD = '" & FncSqlStr(PI_Cd) & "' AND "
            strSelDB = strSelDB & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            ds = New DataSet
            enmRet = m_Com01.ExecuteAdapter(strSelDB, ds, "")

            ' LockErr is handled before the Select Case so it gets its own message, and it still
            ' returns -255.
            If enmRet = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                PO_ErrMsg = PO_ErrMsg & "(直送先マスタ　直送先コード[" & PI_Cd & "])"
                Exit Function
            End If

            Select Case enmRet
                Case Com01Def.Com01Err.Ok
                    'NOP
                Case Com01Def.Com01Err.Inv
                    ' Inv means no row exists for this code and company.
                    PO_ErrMsg = "他の端末または他の処理により削除されています。"
                    PO_ErrMsg = PO_ErrMsg & "(直送先マスタ　直送先コード[" & PI_Cd & "])"
                    FncLockMyRec = -150
                    Exit Function
                Case Else
                    PO_ErrMsg = "ロックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(直送先マスタ　直送先コード[" & PI_Cd & "])"
                    Exit Function
            End Select

            If PI_OldCnter <> -1 Then
                If PI_OldCnter <> CInt(ds.Tables(0).Rows(0).Item("CNTER")) Then
                    PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                    PO_ErrMsg = PO_ErrMsg & "(直送先マスタ　直送先コード[" & PI_Cd & "])"
                    FncLockMyRec = -100
                    Exit Function
                End If
            End If

            ds.Dispose()
            ds = Nothing

            FncLockMyRec = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim ReflectedType As String
            Dim MethodName As String
            Dim sf As StackFrame = st.GetFrame(0)
            ReflectedType = sf.GetMethod().ReflectedType.ToString
            MethodName = sf.GetMethod().Name
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & ReflectedType & vbCrLf & MethodName
        Finally
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception
            End Try

        End Try

    End Function

    ''' <summary>
    ''' Returns 0 only when neither D21_HTU_HD nor D31_SIR_HD has a row with this CHOKUSO_CD for the
    ''' current company. If any row is found it returns 15, and if a query fails -255, with the table
    ''' named in PO_ErrMsg.
    ''' </summary>
    Public Function FncDeleteCheck(ByVal PI_DelCd As String,
              ByRef PO_ErrMsg As String) As Integer

        Dim strSelDB As String
        Dim enmRet As Com01Def.Com01Err
        Dim ds As DataSet = Nothing

        Dim strTableNm As String
        Dim strTableName As String
        Dim strItemNm As String
        Dim intCnt As Integer

        FncDeleteCheck = -255

        Try
            PO_ErrMsg = ""

            strTableNm = ""
            strTableName = ""
            strItemNm = "CHOKUSO_CD"

            ' Only cases 0 and 1 name a table. At index 2, Case Else leaves the loop, so the upper
            ' bound of 20 is never reached. A new table to check needs its own Case before Case
            ' Else.
            For intCnt = 0 To 20

                Select Case intCnt
                    Case 0
                        strTableNm = "D21_HTU_HD"
                        strTableName = "発注データ"
                    Case 1
                        strTableNm = "D31_SIR_HD"
                        strTableName = "仕入データ"
                    Case Else
                        Exit For
                End Select

                strSelDB = ""
                ' Only the code column is selected because the check needs existence, not content.
                ' The company filter keeps another company's rows from blocking this delete.
                strSelDB = "SELECT " & strItemNm & " "
                strSelDB = strSelDB & "FROM " & strTableNm & " "
                strSelDB = strSelDB & "WHERE " & strItemNm & " = '" & FncSqlStr(PI_DelCd) & "' "
                strSelDB = strSelDB & " AND KAISYA_CD = '" & FK01.gstrKaiCd & "' "

                ds = New DataSet
                enmRet = m_Com01.ExecuteAdapter(strSelDB, ds, "")

                Select Case enmRet

                    ' Ok is taken to mean at least one row was found. The first table with a match
                    ' ends the check with 15 and names that table in the message.
                    Case Com01Def.Com01Err.Ok
                        PO_ErrMsg = "この直送先は使用されているため削除できません" &
                                       "(" & strTableName & "　直送先コード[" & PI_DelCd & "])"
                        FncDeleteCheck = 15
                        Exit Function

                    Case Com01Def.Com01Err.Inv
                        'NOP

                    Case Else
                        ' Any other result ends the check with -255 and names the table whose
                        ' query failed.
                        PO_ErrMsg = "使用チェックに失敗しました" &
                                       "(" & strTableName & "　直送先コード[" & PI_DelCd & "])"
                        Exit Function

                End Select

                ds.Dispose()
            Next

            ' Reached only when every listed table reported Inv.
            FncDeleteCheck = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim ReflectedType As String
            Dim MethodName As String
            Dim sf As StackFrame = st.GetFrame(0)
            ReflectedType = sf.GetMethod().ReflectedType.ToString
            MethodName = sf.GetMethod().Name
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & ReflectedType & vbCrLf & MethodName
        End Try

    End Function

End Class
