' Reads and maintains department rows in M28_BUKA for the company code held in gstrKaiCd, sending
' every query, statement and transaction call through the Com01 object given to the constructor.
' Reads start from the public m_Joken filter, pass through FncMakeSqlRead into a DataSet, and in
' the list and single-row forms go through SetToStruct into gtypBuka values. Updates and deletes
' lock the row with FncLockMyRec, optionally inside a transaction opened here, and updates treat
' CNTER as a version number so an edit made over another terminal's change is refused. Deletes are
' refused while any of eleven related tables still holds the department code, and the FncCheck
' functions reject a YAYOI_BMN, BUGYO_BMN or DAIJIN_BMN value already held by another department.
' Each function returns 0 on success and, unless it sets a specific code, leaves -255 with
' PO_ErrMsg filled in.
Option Explicit On

Public Class CLS_M28_Buka

    Private Const C_CLASS_NAME As String = "CLS_M28_001"
    ''' <summary>
    ''' Data access object used for every SELECT, statement run, BeginTrans, Commit and RollBack in
    ''' this class.
    ''' </summary>
    Public m_Com01 As Com01
    ''' <summary>
    ''' Filter read by FncMakeSqlRead. It is public so callers set its fields before calling
    ''' GetBuka. GetOneBuka overwrites it with a single-code filter and leaves that filter in place,
    ''' so a later GetBuka reuses it unless the caller calls Initialize again.
    ''' </summary>
    Public m_Joken As gtypSearch

    Public Sub New(ByRef PI_Com01 As Com01)
        ' Every method dereferences m_Com01, so construction fails at once rather than later with
        ' a null reference.
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M28_001初期化エラー  PI_Com01がNothingです")
        End If

        m_Com01 = PI_Com01
        ' After Initialize every string filter is empty, Cnter is -1 and Junjo is 0, so GetBuka
        ' with no further setup returns every department of the company ordered by BUKA_CD
        ' ascending.
        m_Joken.Initialize()
    End Sub

    ''' <summary>
    ''' SQL文字列リテラル用に単一引用符をエスケープする
    ''' </summary>
    ''' <param name="PI_Value"></param>
    ''' <returns>エスケープ後の文字列</returns>
    ''' <remarks></remarks>
    Private Shared Function SqlEsc(ByVal PI_Value As String) As String
        ' Nothing becomes an empty string, so callers can pass unset structure fields straight
        ' into SQL text.
        If PI_Value Is Nothing Then
            Return ""
        End If
        ' Each single quote is doubled so it stays part of the literal, for example A'B becomes
        ' A''B inside '...'.
        Return PI_Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' （マスタメンテ用）
    ''' 部課マスタから対象のレコードを取得する
    ''' </summary>
    ''' <param name="PO_DataList"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常終了   0<:異常終了（エラーコード)</returns>
    ''' <remarks></remarks>
    Public Function GetBuka(ByRef PO_DataList As List(Of gtypBuka), _
                            ByRef PO_ErrMsg As String) As Integer

        Dim sRtn As Com01Def.Com01Err
        Dim strSql As String

        Dim ds As DataSet = Nothing
        Dim SearchData As gtypBuka = New gtypBuka

        ' -255 stays the result for every exit that does not overwrite it, including the Catch
        ' path.
        GetBuka = -255

        Try
            PO_ErrMsg = ""

            ' The list is a ByRef argument that the caller creates. It is filled here, never
            ' created here.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "部課データを設定するリストがNothingです"
                Exit Function
            End If
            ' The list is cleared before the query. A failed or empty query leaves it empty, and
            ' an exception while rows are converted leaves only the rows added so far.
            PO_DataList.Clear()

            strSql = ""
            strSql = FncMakeSqlRead()
            ds = New DataSet
            ' An empty table name is passed, and the loop below reads the result from Tables(0).
            sRtn = m_Com01.ExecuteAdapter(strSql, ds, "")
            ' A negative result leaves -255. Com01Err.Inv returns 15 with the list still empty, so
            ' callers must check for 15 as well as 0.
            If sRtn < 0 Then
                PO_ErrMsg = "部課マスタの読み込みに失敗しました。"
                Exit Function
            ElseIf sRtn = Com01Def.Com01Err.Inv Then
                GetBuka = 15
                ds.Dispose()
                ds = Nothing
                Exit Function
            End If

            '一覧の設定
            For nLoop As Integer = 0 To ds.Tables(0).Rows.Count - 1
                'DatasetからCLS_M28_Buka.gtypBukaに変換する
                SetToStruct(ds.Tables(0).Rows(nLoop), SearchData)
                ' gtypBuka is a structure, so Add stores a copy. Reusing SearchData for the next
                ' row does not change entries already added.
                PO_DataList.Add(SearchData)
            Next

            ' ds is set to Nothing after disposal so the Finally block disposes only on the paths
            ' that leave early.
            ds.Dispose()
            ds = Nothing

            GetBuka = 0

        Catch ex As Exception

            ' GetFrame(0) of a StackTrace built here is the current method, so the message gets
            ' the exception text followed by the class and method name.
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Runs on every exit. It disposes the DataSet left by an early Exit Function or an
            ' exception and swallows any error from that disposal.
            Try
                If Not (ds Is Nothing) Then
                    ds.Dispose()
                End If
            Catch ex As Exception

            End Try

        End Try
    End Function
    ''' <summary>
    ''' DataRowをgtypBukaに設定する
    ''' </summary>
    ''' <param name="PI_DataRow"></param>
    ''' <param name="PO_Struct"></param>
    ''' <remarks></remarks>
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypBuka)

        ' The structure is reset first, so fields not read from the row, such as KousinSiji,
        ' return to their Initialize values instead of carrying over from the previous row in
        ' GetBuka's loop.
        PO_Struct.Initialize()

        With PI_DataRow
            ' CType of a DBNull column to String throws InvalidCastException. The calling method's
            ' Catch then turns that into a -255 result with the message in PO_ErrMsg.
            PO_Struct.CD = CType(.Item("BUKA_CD"), String)
            PO_Struct.NM = CType(.Item("BUKA_NM"), String)
            PO_Struct.RM = CType(.Item("BUKA_RM"), String)
            ' JIGYOU_RM comes from the IsNull wrapper in FncMakeSqlRead, so a department whose
            ' office row is missing gets an empty string here, not DBNull.
            PO_Struct.JIGYOU_CD = CType(.Item("JIGYOU_CD"), String)
            PO_Struct.JIGYOU_RM = CType(.Item("JIGYOU_RM"), String)
            PO_Struct.YAYOI_BMN = CType(.Item("YAYOI_BMN"), String)
            PO_Struct.BUGYO_BMN = CType(.Item("BUGYO_BMN"), String)
            PO_Struct.DAIJIN_BMN = CType(.Item("DAIJIN_BMN"), String)
            ' The invariant culture keeps the slashes and colons literal whatever the machine's
            ' regional settings are. The resulting text can be passed back unchanged as TRK_YMD or
            ' MNT_YMD in FncInsert and FncUpdate.
            PO_Struct.TRK_YMD = CType(.Item("TRK_YMD"), DateTime).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CType(.Item("MNT_YMD"), DateTime).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = CType(.Item("INPMAN"), String)
            ' CNTER is kept so a later FncUpdate can pass it to FncLockMyRec as the counter seen
            ' when the row was read.
            PO_Struct.CNTER = CType(.Item("CNTER"), Integer)

        End With

    End Sub

    ''' <summary>
    ''' 部課マスタから対象のレコードを取得する
    ''' </summary>
    ''' <param name="PO_Ds"></param>
    ''' <param name="PI_TableNm"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常終了   0<:異常終了（エラーコード)</returns>
    ''' <remarks></remarks>
    Public Function GetBuka(ByRef PO_Ds As DataSet, _
                            ByRef PI_TableNm As String, _
                            ByRef PO_ErrMsg As String) As Integer

        Dim sRtn As Com01Def.Com01Err
        Dim strSql As String

        GetBuka = -255

        Try
            ' The caller owns this DataSet. Results are added to it under PI_TableNm, and it is
            ' neither cleared nor disposed here.
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "部課データを設定するDataSetがNothingです"
                Exit Function
            End If

            strSql = ""
            strSql = FncMakeSqlRead()
            ' The same filter and ordering as the list overload apply, because both build their
            ' SQL with FncMakeSqlRead from m_Joken.
            sRtn = m_Com01.ExecuteAdapter(strSql, PO_Ds, PI_TableNm)
            If sRtn < 0 Then
                PO_ErrMsg = "部課マスタの読み込みに失敗しました。"
                Exit Function
            ElseIf sRtn = Com01Def.Com01Err.Inv Then
                ' As in the list overload, Inv yields 15 rather than 0, and nothing is added to
                ' PO_Ds.
                GetBuka = 15
                Exit Function
            End If

            GetBuka = 0

        Catch ex As Exception

            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        End Try
    End Function

    ''' <summary>
    '''  SELECT文を作る  
    ''' </summary>
    ''' <returns>Sqlの文字列</returns>
    ''' <remarks></remarks>
    Private Function FncMakeSqlRead() As String

        Dim strSql As String = ""
        Dim strWhere As String = ""


        ' Every filter below is optional and reads the shared m_Joken, so the SQL depends on
        ' whatever a caller or GetOneBuka last stored there.
        With m_Joken

            '▼▼▼ データの検索
            strSql = ""
            strSql = "SELECT "
            strSql &= " BK.BUKA_CD, "
            strSql &= " BK.BUKA_NM, "
            strSql &= " BK.BUKA_RM, "
            strSql &= " BK.JIGYOU_CD, "
            ' The LEFT JOIN keeps departments with no matching M20_JIGYOUSYO row, and IsNull turns
            ' their missing JIGYOU_RM into an empty string.
            strSql &= " IsNull(JG.JIGYOU_RM, '') AS JIGYOU_RM, "
            strSql &= " BK.YAYOI_BMN, "
            strSql &= " BK.BUGYO_BMN, "
            strSql &= " BK.DAIJIN_BMN, "
            strSql &= " BK.TRK_YMD, "
            strSql &= " BK.MNT_YMD, "
            strSql &= " BK.INPMAN, "
            strSql &= " BK.CNTER "

            strSql &= "FROM "
            strSql &= " M28_BUKA AS BK "
            ' The office join matches on both JIGYOU_CD and KAISYA_CD, so an office code belonging
            ' to another company is never joined.
            strSql &= "LEFT JOIN M20_JIGYOUSYO AS JG ON "
            strSql &= " JG.JIGYOU_CD = BK.JIGYOU_CD AND "
            strSql &= " JG.KAISYA_CD = BK.KAISYA_CD "

            ' WHERE is always written because the company condition below is always appended. Each
            ' optional condition ends in AND, which that final condition completes.
            strSql &= "WHERE "

            ' Worked example: Cd1 "100" and Cd2 "199" with everything else empty produce WHERE
            ' BK.BUKA_CD >= '100' AND BK.BUKA_CD <= '199' AND BK.KAISYA_CD = the company code. The
            ' comparisons are on strings, so ordering is textual.
            If .Cd1 <> "" Then
                strWhere = strWhere & " BK.BUKA_CD >= '" & SqlEsc(.Cd1) & "' AND "
            End If
            If .Cd2 <> "" Then
                strWhere = strWhere & " BK.BUKA_CD <= '" & SqlEsc(.Cd2) & "' AND "
            End If
            If .Cd_Not <> "" Then
                strWhere = strWhere & " BK.BUKA_CD <> '" & SqlEsc(.Cd_Not) & "' AND "
            End If
            If .Nm_Like <> "" Then
                ' The value is wrapped in % on both sides, so the name matches when it contains
                ' the text anywhere. Rm_Like below does the same for BUKA_RM.
                strWhere = strWhere & " BK.BUKA_NM LIKE '%" & SqlEsc(.Nm_Like) & "%' AND "
            End If
            If .Rm_Like <> "" Then
                strWhere = strWhere & " BK.BUKA_RM LIKE '%" & SqlEsc(.Rm_Like) & "%' AND "
            End If
            If .JigyouCd <> "" Then
                strWhere = strWhere & " BK.JIGYOU_CD = '" & SqlEsc(.JigyouCd) & "' AND "
            End If
            If .YayoiBmn <> "" Then
                strWhere = strWhere & " BK.YAYOI_BMN = '" & SqlEsc(.YayoiBmn) & "' AND "
            End If
            If .BugyoBmn <> "" Then
                strWhere = strWhere & " BK.BUGYO_BMN = '" & SqlEsc(.BugyoBmn) & "' AND "
            End If
            If .DaijinBnm <> "" Then
                strWhere = strWhere & " BK.DAIJIN_BMN = '" & SqlEsc(.DaijinBnm) & "' AND "
            End If
            ' The date bounds are compared as quoted text against the date columns, so the caller
            ' supplies them in a form the database accepts as a date literal.
            If .TrkDate1 <> "" Then
                strWhere = strWhere & " BK.TRK_YMD >= '" & SqlEsc(.TrkDate1) & "' AND "
            End If
            If .TrkDate2 <> "" Then
                strWhere = strWhere & " BK.TRK_YMD <= '" & SqlEsc(.TrkDate2) & "' AND "
            End If
            If .MntDate1 <> "" Then
                strWhere = strWhere & " BK.MNT_YMD >= '" & SqlEsc(.MntDate1) & "' AND "
            End If
            If .MntDate2 <> "" Then
                strWhere = strWhere & " BK.MNT_YMD <= '" & SqlEsc(.MntDate2) & "' AND "
            End If
            If .Inpman <> "" Then
                strWhere = strWhere & " BK.INPMAN = '" & SqlEsc(.Inpman) & "' AND "
            End If
            ' -1 is the "no filter" value set by Initialize. Any other value, including 0,
            ' requires an exact CNTER match.
            If .Cnter <> -1 Then
                strWhere = strWhere & " BK.CNTER = " & .Cnter & " AND "
            End If
            ' Every query is confined to the current company, and this condition takes no trailing
            ' AND, which closes the chain above.
            strWhere = strWhere & " BK.KAISYA_CD = '" & gstrKaiCd & "' "

            strSql &= strWhere

            '--- ORDER BY
            Select Case .Junjo
                Case 0
                    strSql &= "ORDER BY BK.BUKA_CD ASC "
                Case 1
                    strSql &= "ORDER BY BK.BUKA_CD DESC "
                Case 2
                    strSql &= "ORDER BY BK.JIGYOU_CD ASC, BK.BUKA_CD ASC "
            End Select
            '▲▲▲

        End With

        Return strSql

    End Function

    ''' <summary>
    ''' 部課マスタから対象のレコードを取得する
    ''' </summary>
    ''' <param name="PI_Cd"></param>
    ''' <param name="PO_Data"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0:正常終了   0<:異常終了（エラーコード)</returns>
    ''' <remarks></remarks>
    Public Function GetOneBuka(ByVal PI_Cd As String, _
                               ByRef PO_Data As gtypBuka, _
                               ByRef PO_ErrMsg As String, _
                               Optional ByRef PI_SiyoKbn As MstDef.defFindSiyoKbn = MstDef.defFindSiyoKbn.SiyoOn) As Integer

        Dim sRtn As Com01Def.Com01Err
        Dim strSql As String

        Dim ds As DataSet = Nothing

        GetOneBuka = -255

        Try
            PO_ErrMsg = ""
            ' PO_Data is reset before the query, so on any non-zero result it holds Initialize
            ' values with CNTER -1.
            PO_Data.Initialize()

            '検索条件を設定する
            m_Joken.Initialize()
            ' Setting both bounds to the same code makes the range filter an equality test on
            ' BUKA_CD within the company. Every other filter is cleared, and Junjo returns to 0.
            m_Joken.Cd1 = PI_Cd
            m_Joken.Cd2 = PI_Cd

            strSql = ""
            strSql = FncMakeSqlRead()
            ds = New DataSet
            sRtn = m_Com01.ExecuteAdapter(strSql, ds, "")
            ' Only the Ok result reaches the conversion below, which reads just Rows(0) of
            ' Tables(0).
            If sRtn < 0 Then
                PO_ErrMsg = "部課マスタの読み込みに失敗しました。"
                Exit Function
            ElseIf sRtn = Com01Def.Com01Err.Inv Then

                ' A missing code is reported as 15, not as an error message, so callers treat 15
                ' as "not found".
                GetOneBuka = 15
                ds.Dispose()
                ds = Nothing
                Exit Function
            End If

            'DatasetからCLS_M28_Buka.gtypBukaに変換する
            SetToStruct(ds.Tables(0).Rows(0), PO_Data)

            ds.Dispose()
            ds = Nothing

            GetOneBuka = 0

        Catch ex As Exception

            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                If Not (ds Is Nothing) Then
                    ds.Dispose()
                End If
            Catch ex As Exception

            End Try
        End Try
    End Function

    ''' <summary>
    ''' （マスタメンテ用）
    ''' 部課マスタに１レコード追加
    ''' </summary>
    ''' <param name="PI_AddStruct"></param>
    ''' <param name="PI_CanCommit"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FncInsert(ByRef PI_AddStruct As gtypBuka, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer

        Dim sRtn As Com01Def.Com01Err
        Dim TransBegin As Boolean = False

        Dim strSql As String

        ' This stays -255 on every failure except the duplicate-key (-100) and lock (-115) cases
        ' set below.
        FncInsert = -255

        Try
            PO_ErrMsg = ""

            '新規の場合、トランザクション開始
            '****************************
            If PI_CanCommit = True Then
                ' A transaction is opened here only when PI_CanCommit is True. Otherwise this
                ' method neither begins, commits nor rolls back, and transaction handling is left
                ' to the caller.
                sRtn = m_Com01.BeginTrans
                If sRtn <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                ' This flag records that this call owns the open transaction, which the Finally
                ' block checks before rolling back.
                TransBegin = True
            End If
            '****************************

            strSql = ""
            '▼▼▼Sql文
            strSql = "INSERT INTO M28_BUKA ("
            ' KAISYA_CD is not taken from the structure. It always comes from gstrKaiCd, matching
            ' the company filter used by every read.
            strSql &= " KAISYA_CD, "
            strSql &= " BUKA_CD, "
            strSql &= " BUKA_NM, "
            strSql &= " BUKA_RM, "
            strSql &= " JIGYOU_CD, "
            strSql &= " YAYOI_BMN, "
            strSql &= " BUGYO_BMN, "
            strSql &= " DAIJIN_BMN, "
            strSql &= " TRK_YMD, "
            strSql &= " MNT_YMD, "
            strSql &= " INPMAN, "
            strSql &= " CNTER "
            strSql &= ") VALUES ("
            strSql &= "'" & gstrKaiCd & "', "
            strSql &= "'" & SqlEsc(PI_AddStruct.CD) & "', "
            ' The N prefix makes NM, RM and YAYOI_BMN Unicode literals. The other text columns are
            ' sent as plain literals.
            strSql &= "N'" & SqlEsc(PI_AddStruct.NM) & "', "
            strSql &= "N'" & SqlEsc(PI_AddStruct.RM) & "', "
            strSql &= "'" & SqlEsc(PI_AddStruct.JIGYOU_CD) & "', "
            strSql &= "N'" & SqlEsc(PI_AddStruct.YAYOI_BMN) & "', "
            strSql &= "'" & SqlEsc(PI_AddStruct.BUGYO_BMN) & "', "
            strSql &= "'" & SqlEsc(PI_AddStruct.DAIJIN_BMN) & "', "
            If PI_AddStruct.TRK_YMD <> "" Then
                strSql &= "'" & SqlEsc(PI_AddStruct.TRK_YMD) & "', "
            Else
                ' An empty TRK_YMD or MNT_YMD is filled from gcnnMain.GetSvrTime, so the database
                ' server's clock stamps the row rather than the client's.
                strSql &= " '" & gcnnMain.GetSvrTime(False) & "', "
            End If
            If PI_AddStruct.MNT_YMD <> "" Then
                strSql &= "'" & SqlEsc(PI_AddStruct.MNT_YMD) & "', "
            Else
                strSql &= " '" & gcnnMain.GetSvrTime(False) & "', "
            End If
            strSql &= "'" & SqlEsc(PI_AddStruct.INPMAN) & "', "
            ' A new row always starts with CNTER 0, whatever the structure holds. FncUpdate then
            ' increments it on each change.
            strSql &= "0 "
            strSql &= ") "
            '▲▲▲SQL分

            sRtn = m_Com01.RunSql(strSql, 0)

            ' A primary-key clash returns -100 and a lock failure -115. Each message includes the
            ' department code so the user can see which row failed.
            If sRtn = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "他の端末で同じ主キーをもつデータが登録されたため登録できませんでした。"
                PO_ErrMsg &= "(部課マスタ　部課コード[" & PI_AddStruct.CD & "])"
                FncInsert = -100
                Exit Function

            ElseIf sRtn = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末で処理中のため、追加処理ができませんでした。"
                PO_ErrMsg &= "(部課マスタ　部課コード[" & PI_AddStruct.CD & "])"
                FncInsert = -115
                Exit Function

            ElseIf sRtn <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "部課マスタの追加に失敗しました。"
                PO_ErrMsg &= "(部課マスタ　部課コード[" & PI_AddStruct.CD & "])"
                Exit Function

            End If

            '正常にデータが追加されたら
            '▼▼▼ｺﾐｯﾄ
            If PI_CanCommit Then
                ' The transaction is committed only after the insert succeeded. Clearing
                ' TransBegin afterwards stops the Finally block from rolling back committed work.
                m_Com01.Commit()
                TransBegin = False
            End If
            '▲▲▲

            FncInsert = 0

        Catch ex As Exception

            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            ' TransBegin is False once the commit has run, so this rollback fires only when this
            ' call opened a transaction and left before committing, including through an
            ' exception.
            If (FncInsert <> Com01Def.Com01Err.Ok And PI_CanCommit And TransBegin = True) Then
                m_Com01.RollBack()
                TransBegin = False
            End If
        End Try
    End Function

    ''' <summary>
    ''' （マスタメンテ用）
    ''' 部課マスタから１レコード更新
    ''' </summary>
    ''' <param name="PI_UpdStruct"></param>
    ''' <param name="PI_CanCommit"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypBuka, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer

        Dim sRtn As Com01Def.Com01Err
        Dim TransBegin As Boolean = False

        Dim strSql As String
        Dim Ret As Integer
        Dim RecCnt As Integer

        ' -255 remains for statement failures, for a zero-row update and for exceptions. Codes
        ' from FncLockMyRec and the lock error below replace it.
        FncUpdate = -255

        Try
            PO_ErrMsg = ""

            '新規の場合、トランザクション開始
            '****************************
            If PI_CanCommit = True Then
                sRtn = m_Com01.BeginTrans
                If sRtn <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                ' The row lock below is taken after the transaction starts, so an UPDLOCK obtained
                ' by FncLockMyRec is held until this transaction commits or rolls back.
                TransBegin = True
            End If
            '****************************

            'レコードをロックする
            Ret = FncLockMyRec(PI_UpdStruct.CD, PO_ErrMsg, PI_UpdStruct.CNTER)
            ' The lock passes PI_UpdStruct.CNTER. -100 means another terminal changed the row
            ' since it was read, and -150 means the row is gone. Either code is returned
            ' unchanged.
            If Ret <> 0 Then
                FncUpdate = Ret
                Exit Function
            End If

            strSql = ""
            '▼▼▼Sql文
            strSql = "UPDATE M28_BUKA SET "
            ' BUKA_CD, KAISYA_CD and TRK_YMD are not in the SET list, so an update never changes
            ' the key or the registration time.
            strSql &= " BUKA_NM = N'" & SqlEsc(PI_UpdStruct.NM) & "', "
            strSql &= " BUKA_RM = N'" & SqlEsc(PI_UpdStruct.RM) & "', "
            strSql &= " JIGYOU_CD = '" & SqlEsc(PI_UpdStruct.JIGYOU_CD) & "', "
            strSql &= " YAYOI_BMN = N'" & SqlEsc(PI_UpdStruct.YAYOI_BMN) & "', "
            strSql &= " BUGYO_BMN = '" & SqlEsc(PI_UpdStruct.BUGYO_BMN) & "', "
            strSql &= " DAIJIN_BMN = '" & SqlEsc(PI_UpdStruct.DAIJIN_BMN) & "', "
            ' An empty MNT_YMD takes the server time, the same rule FncInsert applies.
            If PI_UpdStruct.MNT_YMD <> "" Then
                strSql &= " MNT_YMD = '" & SqlEsc(PI_UpdStruct.MNT_YMD) & "', "
            Else
                strSql &= " MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "',"
            End If
            strSql &= " INPMAN = '" & SqlEsc(PI_UpdStruct.INPMAN) & "', "
            ' The increment runs in the database, so a row read with CNTER 3 is stored with 4.
            ' Another terminal still holding 3 then fails FncLockMyRec's counter check with -100.
            strSql &= " CNTER = (CNTER + 1) "
            strSql &= "WHERE "
            ' The row is identified by code and company only. The version check has already been
            ' done under the lock.
            strSql &= " BUKA_CD = '" & SqlEsc(PI_UpdStruct.CD) & "' AND "
            strSql &= " KAISYA_CD = '" & gstrKaiCd & "' "
            '▲▲▲SQL分
            sRtn = m_Com01.RunSql(strSql, RecCnt)
            ' A lock failure returns -115. Other statement failures keep -255, and the Finally
            ' block rolls back either way when this call opened the transaction.
            If sRtn = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg &= "(部課マスタ　部課コード[" & PI_UpdStruct.CD & "])"
                FncUpdate = -115
                Exit Function

            ElseIf sRtn <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "部課マスタの更新に失敗しました。"
                PO_ErrMsg &= "(部課マスタ　部課コード[" & PI_UpdStruct.CD & "])"
                Exit Function
            End If

            '正常にデータが更新されたら
            '▼▼▼ｺﾐｯﾄ
            If RecCnt = 1 Then
                If PI_CanCommit Then
                    m_Com01.Commit()
                    TransBegin = False
                End If
            Else
                ' RecCnt holds the affected row count from RunSql. Anything other than exactly 1
                ' is reported as no data updated, the result stays -255, and the transaction
                ' opened here is rolled back.
                PO_ErrMsg = "更新データがありませんでした。"
                PO_ErrMsg &= "(部課マスタ　部課コード[" & PI_UpdStruct.CD & "])"
                Exit Function
            End If

            '▲▲▲

            FncUpdate = 0

        Catch ex As Exception

            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            ' This is the same rollback rule as in FncInsert. It applies to lock failures,
            ' zero-row updates and exceptions alike.
            If (FncUpdate <> Com01Def.Com01Err.Ok And PI_CanCommit And TransBegin = True) Then
                m_Com01.RollBack()
                TransBegin = False
            End If
        End Try
    End Function

    ''' <summary>
    ''' （マスタメンテ用）
    ''' 部課マスタから１レコード削除
    ''' </summary>
    ''' <param name="PI_Cd"></param>
    ''' <param name="PI_CanCommit"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FncDelete(ByVal PI_Cd As String, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer

        Dim sRtn As Com01Def.Com01Err
        Dim TransBegin As Boolean = False

        Dim strSql As String
        Dim Ret As Integer

        FncDelete = -255

        Try
            PO_ErrMsg = ""

            '削除の場合、引当データがないかチェックする
            Ret = FncDeleteCheck(PI_Cd, PO_ErrMsg)
            ' FncDeleteCheck leaves -255 both when the code is in use and when a check query
            ' fails, and its message says which. This exit keeps -255 with that message. The check
            ' runs before any transaction is opened.
            If Ret < 0 Then
                Exit Function
            ElseIf Ret = 15 Then
                FncDelete = -105
                Exit Function
            End If

            '新規の場合、トランザクション開始
            '****************************
            If PI_CanCommit = True Then
                ' The transaction is opened only after the usage check has passed, so the eleven
                ' usage queries run outside it.
                sRtn = m_Com01.BeginTrans
                If sRtn <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                TransBegin = True
            End If
            '****************************

            'レコードをロックする
            Ret = FncLockMyRec(PI_Cd, PO_ErrMsg)
            ' No counter is passed, so the lock only confirms the row still exists and can be
            ' locked. A delete is not refused because CNTER changed.
            If Ret <> 0 Then
                FncDelete = Ret
                Exit Function
            End If

            strSql = ""
            '▼▼▼Sql文
            strSql = "DELETE FROM M28_BUKA "
            strSql &= "WHERE "
            ' At most the one row of this code and company is removed.
            strSql &= " BUKA_CD = '" & SqlEsc(PI_Cd) & "' AND "
            strSql &= " KAISYA_CD = '" & gstrKaiCd & "' "
            '▲▲▲SQL分

            sRtn = m_Com01.RunSql(strSql, 0)
            ' Failures here use the same messages and codes as FncUpdate: -115 for a lock error
            ' and -255 otherwise.
            If sRtn = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg &= "(部課マスタ　部課コード[" & PI_Cd & "])"
                FncDelete = -115
                Exit Function

            ElseIf sRtn <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "部課マスタの更新に失敗しました。"
                PO_ErrMsg &= "(部課マスタ　部課コード[" & PI_Cd & "])"
                Exit Function
            End If

            '正常にデータが更新されたら
            '▼▼▼ｺﾐｯﾄ
            If PI_CanCommit Then
                m_Com01.Commit()
                TransBegin = False
            End If
            '▲▲▲

            FncDelete = 0

        Catch ex As Exception

            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            ' A delete that failed after the lock, or that raised an exception, is rolled back
            ' when this call opened the transaction.
            If (FncDelete <> Com01Def.Com01Err.Ok And PI_CanCommit And TransBegin = True) Then
                m_Com01.RollBack()
                TransBegin = False
            End If
        End Try
    End Function

    ''' <summary>
    ''' （マスタメンテ用）
    ''' </summary>
    ''' <param name="PI_Cd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <param name="PI_OldCnter">最後に取得した時のﾛｯｸｶｳﾝﾀ</param>
    ''' <returns>0:ロック OK    0以外:ロック失敗</returns>
    ''' <remarks></remarks>
    Public Function FncLockMyRec(ByVal PI_Cd As String, _
                                 ByRef PO_ErrMsg As String, _
                                 Optional ByVal PI_OldCnter As Integer = -1) As Integer


        Dim sRtn As Com01Def.Com01Err
        Dim strSql As String
        Dim ds As DataSet = Nothing

        ' Results are 0 when the row is locked and the counter check passes, -100 for a counter
        ' mismatch, -150 when the row no longer exists, and -255 for a lock error, any other
        ' result or an exception.
        FncLockMyRec = -255

        Try
            PO_ErrMsg = ""

            strSql = ""
            ' UPDLOCK asks SQL Server for an update lock on the selected row, held until the
            ' surrounding transaction ends. Without a transaction opened by the caller, nothing
            ' keeps the lock after this statement.
            strSql = "SELECT CNTER FROM M28_BUKA WITH (UPDLOCK) "
            strSql &= "WHERE "
            strSql &= " BUKA_CD = '" & SqlEsc(PI_Cd) & "' AND "
            strSql &= " KAISYA_CD = '" & gstrKaiCd & "' "
            ds = New DataSet
            sRtn = m_Com01.ExecuteAdapter(strSql, ds, "")
            Select Case sRtn
                ' With PI_OldCnter 5 and a stored CNTER of 6, the values differ and the result is
                ' -100. With PI_OldCnter left at -1, the default used by FncDelete, no comparison
                ' is made.
                Case Com01Def.Com01Err.Ok
                    '更新の時は、ロック出来た時に画面を開いた時の値と比較
                    If (PI_OldCnter <> -1) AndAlso (PI_OldCnter <> CType(ds.Tables(0).Rows(0).Item("CNTER"), Integer)) Then
                        PO_ErrMsg = "他の端末から更新処理が行われています。"
                        PO_ErrMsg &= "(部課マスタ　部課コード[" & PI_Cd & "])"
                        FncLockMyRec = -100
                        Exit Function
                    Else
                        '削除時は何もしない
                    End If

                ' An Inv result from the lock query is reported as the row having been deleted by
                ' another terminal.
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "他の端末により削除されています。"
                    PO_ErrMsg &= "(部課マスタ　部課コード[" & PI_Cd & "])"
                    FncLockMyRec = -150
                    Exit Function

                ' A lock error leaves the result at -255. Only the message tells it apart from
                ' other failures.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末で処理中のため更新できません。"
                    PO_ErrMsg &= "(部課マスタ　部課コード[" & PI_Cd & "])"
                    Exit Function

                Case Else
                    PO_ErrMsg = "ロックに失敗しました。"
                    PO_ErrMsg &= "(部課マスタ　部課コード[" & PI_Cd & "])"
                    Exit Function

            End Select

            ds.Dispose()
            ds = Nothing

            FncLockMyRec = 0

        Catch ex As Exception

            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                If Not (ds Is Nothing) Then
                    ds.Dispose()
                End If
            Catch ex As Exception

            End Try
        End Try

    End Function

    ''' <summary>
    ''' （マスタメンテ用）
    ''' 削除時、関連テーブルに登録されていないかチェックを行う
    ''' </summary>
    ''' <param name="PI_DelCd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FncDeleteCheck(ByVal PI_DelCd As String, _
                                    ByRef PO_ErrMsg As String) As Integer


        Dim sRtn As Com01Def.Com01Err
        Dim strSql As String
        Dim ds As DataSet = Nothing

        Dim searchTable As String
        Dim tableName As String

        Dim cnt As Integer

        FncDeleteCheck = -255

        Try
            PO_ErrMsg = ""

            searchTable = ""
            tableName = ""

            ' The loop bound is 20, but only cases 0 through 10 name a table, and Case Else leaves
            ' the loop at 11. That is eleven tables, checked in the order listed.
            For cnt = 0 To 20
                Select Case cnt
                    '担当者マスタ
                    Case 0
                        searchTable = "M29_TANTO"
                        tableName = "担当者マスタ"
                    Case 1
                        searchTable = "D06_JYU_HD"
                        tableName = "受注データ"
                    Case 2
                        searchTable = "D11_URI_HD"
                        tableName = "売上データ"
                    Case 3
                        searchTable = "D21_HTU_HD"
                        tableName = "発注データ"
                    Case 4
                        searchTable = "D31_SIR_HD"
                        tableName = "仕入データ"
                    Case 5
                        searchTable = "D41_NYUSYU_HD"
                        tableName = "入出庫データ"
                    Case 6
                        searchTable = "D71_NYUKN_HD"
                        tableName = "入金データ"
                    Case 7
                        searchTable = "D81_SHA_HD"
                        tableName = "支払データ"
                    Case 8
                        searchTable = "D01_MIT_HD"
                        tableName = "見積データ"
                    Case 9
                        searchTable = "D61_PRD_HD"
                        tableName = "生産データ"
                    Case 10
                        searchTable = "D65_KAKOU_HD"
                        tableName = "加工データ"
                    ' Reaching this case ends the loop, and the method returns 0 below.
                    Case Else
                        Exit For
                End Select

                strSql = ""
                ' Each listed table is searched for a row with this BUKA_CD in the current
                ' company. The code is escaped, while the table name comes only from the fixed
                ' list above.
                strSql = "SELECT BUKA_CD FROM " & searchTable & " WHERE BUKA_CD = '" & SqlEsc(PI_DelCd) & "' "
                strSql &= " AND KAISYA_CD = '" & gstrKaiCd & "' "
                ds = New DataSet
                sRtn = m_Com01.ExecuteAdapter(strSql, ds, "")
                ' Ok means at least one row was found. The method stops at the first table that
                ' uses the code, leaves the result at -255 and names that table in PO_ErrMsg.
                If sRtn = Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "この部課は" & tableName & "で使用されているため削除できません(部課コード[" & PI_DelCd & "])"
                    Exit Function

                ElseIf sRtn <> Com01Def.Com01Err.Inv Then
                    ' Any result other than Ok or Inv is treated as a failed check. The code is
                    ' not assumed to be unused.
                    PO_ErrMsg = tableName & "での使用チェックに失敗しました(部課コード[" & PI_DelCd & "])"
                    Exit Function

                End If

                ' The DataSet is disposed each time before the next iteration replaces ds with a
                ' new one.
                ds.Dispose()

            Next


            ' 0 is reached only after all eleven queries returned Inv.
            FncDeleteCheck = 0

        Catch ex As Exception

            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 弥生部門の重複チェック
    ''' </summary>
    ''' <param name="PI_BukaCd"></param>
    ''' <param name="PI_Bmn"></param>
    ''' <param name="PO_SiyoBukaCdRm"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FncCheckYayoiBmn(ByRef PI_BukaCd As String, _
                                     ByRef PI_Bmn As String, _
                                     ByRef PO_SiyoBukaCdRm As String, _
                                     ByRef PO_ErrMsg As String) As Integer

        Dim sRtn As Com01Def.Com01Err
        Dim strSql As String
        Dim ds As DataSet = Nothing

        FncCheckYayoiBmn = -255

        Try
            ' Both outputs are cleared first, so on a 0 result PO_SiyoBukaCdRm is empty.
            PO_SiyoBukaCdRm = ""
            PO_ErrMsg = ""

            strSql = ""
            ' The first query reads the value currently stored for this department, so an
            ' unchanged value can skip the duplicate search.
            strSql &= "SELECT YAYOI_BMN FROM M28_BUKA WHERE "
            strSql &= " BUKA_CD = '" & SqlEsc(PI_BukaCd) & "' AND "
            strSql &= " KAISYA_CD = '" & gstrKaiCd & "' "
            ds = New DataSet
            sRtn = m_Com01.ExecuteAdapter(strSql, ds, "")
            Select Case sRtn
                Case Com01Def.Com01Err.Ok

                    ' The comparison is on trimmed values, so a stored "01" and an input "01 "
                    ' count as unchanged and return 0 at once, even if another department already
                    ' shares that value.
                    If (PI_Bmn.Trim = CType(ds.Tables(0).Rows(0).Item("YAYOI_BMN"), String).Trim) Then
                        FncCheckYayoiBmn = 0
                        Exit Function
                    End If

                ' Inv, for example when the department is not yet stored, falls through to the
                ' duplicate search with no message.
                Case Com01Def.Com01Err.Inv

                Case Else
                    PO_ErrMsg = "弥生部門の登録前の値取得に失敗しました"
                    Exit Function

            End Select

            ' This disposes the first query's DataSet before ds is reassigned. The Finally block
            ' disposes only the one left at exit.
            ds.Dispose()

            strSql = ""
            strSql &= "SELECT"
            strSql &= " BUKA_CD, BUKA_RM "
            strSql &= "FROM "
            strSql &= " M28_BUKA "
            strSql &= "WHERE "
            strSql &= " KAISYA_CD = '" & gstrKaiCd & "' AND "
            ' The department itself is excluded, so only other departments in the same company
            ' count as duplicates. PI_Bmn is compared untrimmed here.
            strSql &= " BUKA_CD <> '" & SqlEsc(PI_BukaCd) & "' AND "
            strSql &= " YAYOI_BMN = '" & SqlEsc(PI_Bmn) & "' "
            ' Ordering by BUKA_CD makes Rows(0) the lowest-coded department holding the value.
            strSql &= "ORDER BY BUKA_CD "
            ds = New DataSet
            sRtn = m_Com01.ExecuteAdapter(strSql, ds, "")
            Select Case sRtn
                Case Com01Def.Com01Err.Ok
                    ' The user sees one clash as "code : RM", for example "200 : " followed by
                    ' that department's BUKA_RM, and -100 is returned.
                    PO_SiyoBukaCdRm = CType(ds.Tables(0).Rows(0).Item("BUKA_CD"), String) & " : " & CType(ds.Tables(0).Rows(0).Item("BUKA_RM"), String)
                    FncCheckYayoiBmn = -100
                    Exit Function

                Case Com01Def.Com01Err.Inv
                    ' No other department holds the value, so it may be saved.
                    FncCheckYayoiBmn = 0
                    Exit Function

                Case Else
                    PO_ErrMsg = "弥生部門の重複データ取得に失敗しました"
                    Exit Function

            End Select


        Catch ex As Exception

            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                If Not (ds Is Nothing) Then
                    ds.Dispose()
                End If
            Catch ex As Exception

            End Try
        End Try

    End Function

    ''' <summary>
    ''' 奉行部門の重複チェック
    ''' </summary>
    ''' <param name="PI_BukaCd"></param>
    ''' <param name="PI_Bmn"></param>
    ''' <param name="PO_SiyoBukaCdRm"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FncCheckBugyoBmn(ByRef PI_BukaCd As String, _
                                     ByRef PI_Bmn As String, _
                                     ByRef PO_SiyoBukaCdRm As String, _
                                     ByRef PO_ErrMsg As String) As Integer

        Dim sRtn As Com01Def.Com01Err
        Dim strSql As String
        Dim ds As DataSet = Nothing

        FncCheckBugyoBmn = -255

        Try
            ' This follows FncCheckYayoiBmn step for step, with BUGYO_BMN as the column checked.
            ' The result codes are the same: 0 for free or unchanged, -100 for a clash, -255 for
            ' failure.
            PO_SiyoBukaCdRm = ""
            PO_ErrMsg = ""

            strSql = ""
            strSql &= "SELECT BUGYO_BMN FROM M28_BUKA WHERE "
            strSql &= " BUKA_CD = '" & SqlEsc(PI_BukaCd) & "' AND "
            strSql &= " KAISYA_CD = '" & gstrKaiCd & "' "
            ds = New DataSet
            sRtn = m_Com01.ExecuteAdapter(strSql, ds, "")
            Select Case sRtn
                Case Com01Def.Com01Err.Ok

                    ' If the trimmed input equals the stored BUGYO_BMN, 0 is returned without
                    ' looking at other departments.
                    If (PI_Bmn.Trim = CType(ds.Tables(0).Rows(0).Item("BUGYO_BMN"), String).Trim) Then
                        FncCheckBugyoBmn = 0
                        Exit Function
                    End If

                Case Com01Def.Com01Err.Inv

                Case Else
                    PO_ErrMsg = "奉行部門の登録前の値取得に失敗しました"
                    Exit Function

            End Select

            ds.Dispose()

            strSql = ""
            strSql &= "SELECT"
            strSql &= " BUKA_CD, BUKA_RM "
            strSql &= "FROM "
            strSql &= " M28_BUKA "
            strSql &= "WHERE "
            strSql &= " KAISYA_CD = '" & gstrKaiCd & "' AND "
            ' Only other departments of the company are searched, lowest code first.
            strSql &= " BUKA_CD <> '" & SqlEsc(PI_BukaCd) & "' AND "
            strSql &= " BUGYO_BMN = '" & SqlEsc(PI_Bmn) & "' "
            strSql &= "ORDER BY BUKA_CD "
            ds = New DataSet
            sRtn = m_Com01.ExecuteAdapter(strSql, ds, "")
            Select Case sRtn
                Case Com01Def.Com01Err.Ok
                    ' Only the first clash is reported. Other departments sharing the value are
                    ' not listed.
                    PO_SiyoBukaCdRm = CType(ds.Tables(0).Rows(0).Item("BUKA_CD"), String) & " : " & CType(ds.Tables(0).Rows(0).Item("BUKA_RM"), String)
                    FncCheckBugyoBmn = -100
                    Exit Function

                Case Com01Def.Com01Err.Inv
                    FncCheckBugyoBmn = 0
                    Exit Function

                Case Else
                    PO_ErrMsg = "奉行部門の重複データ取得に失敗しました"
                    Exit Function

            End Select


        Catch ex As Exception

            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                If Not (ds Is Nothing) Then
                    ds.Dispose()
                End If
            Catch ex As Exception

            End Try
        End Try

    End Function

    ''' <summary>
    ''' 大臣部門の重複チェック
    ''' </summary>
    ''' <param name="PI_BukaCd"></param>
    ''' <param name="PI_Bmn"></param>
    ''' <param name="PO_SiyoBukaCdRm"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FncCheckDaijinBmn(ByRef PI_BukaCd As String, _
                                      ByRef PI_Bmn As String, _
                                      ByRef PO_SiyoBukaCdRm As String, _
                                      ByRef PO_ErrMsg As String) As Integer

        Dim sRtn As Com01Def.Com01Err
        Dim strSql As String
        Dim ds As DataSet = Nothing

        FncCheckDaijinBmn = -255

        Try
            ' This is the DAIJIN_BMN version of the same two-query check. PO_SiyoBukaCdRm is
            ' filled only on a -100 result.
            PO_SiyoBukaCdRm = ""
            PO_ErrMsg = ""

            strSql = ""
            strSql &= "SELECT DAIJIN_BMN FROM M28_BUKA WHERE "
            strSql &= " BUKA_CD = '" & SqlEsc(PI_BukaCd) & "' AND "
            strSql &= " KAISYA_CD = '" & gstrKaiCd & "' "
            ds = New DataSet
            sRtn = m_Com01.ExecuteAdapter(strSql, ds, "")
            Select Case sRtn
                Case Com01Def.Com01Err.Ok

                    ' When the trimmed value matches what is already stored, the department keeps
                    ' its value and 0 is returned.
                    If (PI_Bmn.Trim = CType(ds.Tables(0).Rows(0).Item("DAIJIN_BMN"), String).Trim) Then
                        FncCheckDaijinBmn = 0
                        Exit Function
                    End If

                ' A department with no stored row falls through to the search exactly as a changed
                ' value does.
                Case Com01Def.Com01Err.Inv

                Case Else
                    PO_ErrMsg = "大臣部門の登録前の値取得に失敗しました"
                    Exit Function

            End Select

            ds.Dispose()

            strSql = ""
            strSql &= "SELECT"
            strSql &= " BUKA_CD, BUKA_RM "
            strSql &= "FROM "
            strSql &= " M28_BUKA "
            strSql &= "WHERE "
            strSql &= " KAISYA_CD = '" & gstrKaiCd & "' AND "
            ' The department being edited is excluded by BUKA_CD <> PI_BukaCd within the current
            ' company.
            strSql &= " BUKA_CD <> '" & SqlEsc(PI_BukaCd) & "' AND "
            strSql &= " DAIJIN_BMN = '" & SqlEsc(PI_Bmn) & "' "
            strSql &= "ORDER BY BUKA_CD "
            ds = New DataSet
            sRtn = m_Com01.ExecuteAdapter(strSql, ds, "")
            Select Case sRtn
                Case Com01Def.Com01Err.Ok
                    ' The lowest-coded clashing department is returned as "code : RM" with -100.
                    PO_SiyoBukaCdRm = CType(ds.Tables(0).Rows(0).Item("BUKA_CD"), String) & " : " & CType(ds.Tables(0).Rows(0).Item("BUKA_RM"), String)
                    FncCheckDaijinBmn = -100
                    Exit Function

                Case Com01Def.Com01Err.Inv
                    FncCheckDaijinBmn = 0
                    Exit Function

                Case Else
                    PO_ErrMsg = "大臣部門の重複データ取得に失敗しました"
                    Exit Function

            End Select


        Catch ex As Exception

            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                If Not (ds Is Nothing) Then
                    ds.Dispose()
                End If
            Catch ex As Exception

            End Try
        End Try

    End Function

    ''' <summary>
    ''' 部課マスタレコードを格納する構造体
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypBuka
        ''' <summary>
        ''' CD through CNTER hold the columns SetToStruct reads. After a read, TRK_YMD and MNT_YMD
        ''' hold text in yyyy/MM/dd HH:mm:ss, and an empty value makes FncInsert or FncUpdate use
        ''' server time instead.
        ''' </summary>
        Dim CD As String
        Dim NM As String
        Dim RM As String
        Dim JIGYOU_CD As String
        Dim JIGYOU_RM As String
        Dim YAYOI_BMN As String
        Dim BUGYO_BMN As String
        Dim DAIJIN_BMN As String
        Dim TRK_YMD As String
        Dim MNT_YMD As String
        Dim INPMAN As String
        ''' <summary>
        ''' This is the version counter from the row. FncUpdate passes it to FncLockMyRec, and -1
        ''' (the Initialize value) skips the version comparison.
        ''' </summary>
        Dim CNTER As Integer

        ''' <summary>
        ''' This field is not read from or written to the database by this class. Initialize sets it
        ''' to Skip.
        ''' </summary>
        Dim KousinSiji As MstDef.defKousin

        Public Sub Initialize()
            Me.CD = ""
            Me.NM = ""
            Me.RM = ""
            Me.JIGYOU_CD = ""
            Me.JIGYOU_RM = ""
            Me.YAYOI_BMN = ""
            Me.BUGYO_BMN = ""
            Me.DAIJIN_BMN = ""
            Me.TRK_YMD = ""
            Me.MNT_YMD = ""
            Me.INPMAN = ""
            ' -1 is the "not read yet" value, and FncLockMyRec treats it as "do not compare".
            Me.CNTER = -1
            Me.KousinSiji = MstDef.defKousin.Skip

        End Sub

    End Structure

    ''' <summary>
    ''' 部課選択時の検索条件を保持する構造体
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypSearch
        ''' <summary>
        ''' Cd1 and Cd2 are inclusive lower and upper bounds on BUKA_CD. An empty string disables
        ''' each string filter.
        ''' </summary>
        Dim Cd1 As String
        Dim Cd2 As String
        Dim Cd_Not As String
        Dim Nm_Like As String
        Dim Rm_Like As String
        Dim JigyouCd As String
        Dim YayoiBmn As String
        Dim BugyoBmn As String
        ''' <summary>
        ''' This filters on the DAIJIN_BMN column.
        ''' </summary>
        Dim DaijinBnm As String
        Dim TrkDate1 As String
        Dim TrkDate2 As String
        Dim MntDate1 As String
        Dim MntDate2 As String
        Dim Inpman As String
        ''' <summary>
        ''' -1 disables this filter. Any other value requires an exact CNTER match.
        ''' </summary>
        Dim Cnter As Integer

        ''' <summary>
        ''' This selects the ORDER BY in FncMakeSqlRead: 0 is code ascending, 1 code descending, 2
        ''' office then code.
        ''' </summary>
        Dim Junjo As Integer

        Public Sub Initialize()
            Me.Cd1 = ""
            Me.Cd2 = ""
            Me.Cd_Not = ""
            Me.Nm_Like = ""
            Me.Rm_Like = ""
            Me.JigyouCd = ""
            Me.YayoiBmn = ""
            Me.BugyoBmn = ""
            Me.DaijinBnm = ""
            Me.TrkDate1 = ""
            Me.TrkDate2 = ""
            Me.MntDate1 = ""
            Me.MntDate2 = ""
            Me.Inpman = ""
            ' With these values FncMakeSqlRead adds only the company condition and orders by code
            ' ascending.
            Me.Cnter = -1
            Me.Junjo = 0
        End Sub

    End Structure


End Class
