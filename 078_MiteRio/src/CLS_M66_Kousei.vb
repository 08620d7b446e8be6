' Reads and maintains the component master: a header table M66_KOUSEI_HD and body lines in
' M66_KOUSEI_BD, both filtered by company gstrKaiCd, with product and item names joined from
' M52_HIN. Reads share one SELECT builder and map its rows into gtypKouseiHd values whose bd list
' holds gtypKouseiBd lines. Insert, update and delete can open a transaction through m_Com01 and
' lock rows with UPDLOCK SELECTs. They then write the header and rewrite or remove its lines, and
' roll back on failure only if they opened the transaction themselves. Each public function
' returns an Integer that is 0 on success and -255 when no more specific code was set, with any
' message in PO_ErrMsg.
Imports System.Text

Public Class CLS_M66_Kousei

    '　構成品マスター（共通クラス）

    Const C_CLASS_NAME As String = "CLS_M66_Kousei"

    ''' <summary>
    ''' Database object used for every query, statement, commit and rollback in this class; the
    ''' constructor guarantees it is not Nothing.
    ''' </summary>
    Public m_Com01 As Com01
    ''' <summary>
    ''' Only the reference is stored, so this class works through the caller's Com01 object and any
    ''' transaction begun on it. Passing Nothing throws here instead of failing later at the first
    ''' query.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)

        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M66_Kousei初期化エラー" & "  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01

    End Sub

    '構成品データのヘッダーとボディをすべて取得するメソッド
    Public Function GetKouseiHin(ByVal PI_KanseiHinCd As String _
                                , ByRef PO_DataList As List(Of gtypKouseiHd) _
                                , ByRef PO_ErrMsg As String) As Integer
        ' Return codes are 0 when rows were mapped and 15 when ExecuteAdapter reports Inv, the
        ' no-data result. Any failure, including a Nothing list or an exception, gives -255.
        Dim RtnCd As Integer = -255
        Dim FncNm As String = "GetKouseiHin"
        Dim Ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            '引数チェック　呼び出し元で設定必要な引数の初期値がセットされているか？
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "構成品データを設定するリストがNothingです"
                Exit Try
            End If

            ' The list is cleared before the query, so after a failure the caller sees an empty or
            ' partly filled list and never entries from an earlier call.
            PO_DataList.Clear()

            'SQL作成
            Dim SqlSt As String = ""
            SqlSt = FncMakeSqlRead(PI_KanseiHinCd)

            'SELECT実行
            Ds = New DataSet
            Dim Ret As Com01Def.Com01Err
            ' An empty table name is passed because only Tables(0) of the local DataSet is read.
            Ret = m_Com01.ExecuteAdapter(SqlSt, Ds, "")
            ' Negative results are failures; Inv is checked separately so that an empty result
            ' gets its own code instead of an error.
            If Ret < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "構成品マスタの読み込みに失敗しました。"
                Exit Try
            ElseIf Ret = Com01Def.Com01Err.Inv Then
                RtnCd = 15
                Ds.Dispose()
                Ds = Nothing
                Exit Try
            End If

            '取得レコードを構造体にセット 完成品コード毎にヘッダーで取得しボディはリストに格納
            Dim KouseiHd As New gtypKouseiHd
            For irow As Integer = 0 To Ds.Tables(0).Rows.Count - 1
                ' Row 0 always starts a header even though KouseiHd.KANSEIHIN_CD is still unset;
                ' after that, a change of code starts the next one. A header without lines still
                ' gets one body entry, because the LEFT JOIN returns a row whose IsNull defaults
                ' give LINE_NO 0 and an empty HIN_CD.
                If irow = 0 Or KouseiHd.KANSEIHIN_CD <> CStr(Ds.Tables(0).Rows(irow)("KANSEIHIN_CD")) Then
                    Call SetToStruct(Ds.Tables(0).Rows(irow), KouseiHd)
                    Call SetToStructBd(Ds.Tables(0).Rows(irow), KouseiHd)
                    ' One entry is added per product. The structure is copied on
                    ' Add, but the copy holds the same bd reference. So later lines of the
                    ' product still reach the entry's body list.
                    PO_DataList.Add(KouseiHd)
                Else
                    Call SetToStructBd(Ds.Tables(0).Rows(irow), KouseiHd)
                End If
            Next

            Ds.Dispose()
            Ds = Nothing

            RtnCd = 0
            Exit Try

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message ends with this
            ' class and method name while RtnCd keeps -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                        & st.GetMethod().ReflectedType.ToString() & vbNewLine _
                        & st.GetMethod().Name
        Finally
            ' Disposal errors are swallowed so cleanup cannot replace the return code or message
            ' already set.
            Try
                If Not Ds Is Nothing Then Ds.Dispose(): Ds = Nothing
            Catch ex As Exception
            End Try
        End Try
        Return RtnCd
    End Function

    '共通クラスで取得したデータをヘッダーの構造体にセットする
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow _
                            , ByRef PO_Struct As gtypKouseiHd)
        ' Initialize runs first, so bd is a fresh list and KousinSiji returns to its default;
        ' every other field is then taken from the row. Dates become invariant "yyyy/MM/dd
        ' HH:mm:ss" text, the form FncInsertHd and FncUpdateHd write back when those fields are
        ' not empty.
        PO_Struct.Initialize()
        With PI_DataRow
            '項目セット
            PO_Struct.KANSEIHIN_CD = .Item("KANSEIHIN_CD")
            PO_Struct.KANSEIHIN_Nm = .Item("KANSEIHIN_NM")
            PO_Struct.KANSEIHIN_Nm2 = .Item("KANSEIHIN_NM2")
            PO_Struct.TRK_YMD = CType(.Item("TRK_YMD"), DateTime).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CType(.Item("MNT_YMD"), DateTime).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = .Item("INPMAN")
            ' CNTER is kept so that FncUpdate can pass it to FncLockMyRec and detect that another
            ' terminal changed the header after this read.
            PO_Struct.CNTER = .Item("CNTER")
        End With
    End Sub

    '共通クラスで取得したデータをボディの構造体にセットしてリストに追加する
    Private Sub SetToStructBd(ByRef PI_DataRow As DataRow _
                              , ByRef PO_Struct As gtypKouseiHd)
        ' Builds one body line from the joined row and appends it to PO_Struct.bd, so the header's
        ' bd must already exist through Initialize. The line's TRK_YMD, MNT_YMD, INPMAN and CNTER
        ' keep their Initialize values, so inserting these lines later falls back to the header's
        ' dates.
        Dim KouseiBd As New gtypKouseiBd
        KouseiBd.Initialize()

        With PI_DataRow
            '項目セット
            KouseiBd.KANSEIHIN_CD = .Item("KANSEIHIN_CD")
            KouseiBd.LINE_NO = .Item("LINE_NO")
            KouseiBd.HIN_CD = .Item("HIN_CD")
            KouseiBd.SUNPOU_1 = .Item("SUNPOU_1")
            KouseiBd.SUNPOU_2 = .Item("SUNPOU_2")
            KouseiBd.SUNPOU_3 = .Item("SUNPOU_3")
            KouseiBd.SUNPOU_4 = .Item("SUNPOU_4")
            ' Item names come from the second M52_HIN join. They are DBNull when the line's item
            ' is missing from M52_HIN or there is no line, so they default to an empty string.
            KouseiBd.HIN_NM = If(IsDBNull(.Item("HIN_NM")), "", CStr(.Item("HIN_NM")))
            KouseiBd.HIN_NM2 = If(IsDBNull(.Item("HIN_NM2")), "", CStr(.Item("HIN_NM2")))
            KouseiBd.INSU = .Item("INSU")
        End With
        PO_Struct.bd.Add(KouseiBd)
    End Sub

    '構成品データのヘッダーとボディをすべて取得するメソッド
    Public Function GetKouseiHin(ByVal PI_KanseiHinCd As String _
                                 , ByRef PO_Ds As DataSet _
                                 , ByRef PI_TableNm As String _
                                 , ByRef PO_ErrMsg As String) As Integer
        'コンボボックス等で使用するため用意 構成品マスタのすべてのレコードを取得する

        Dim RtnCd As Integer = -255

        Try
            PO_ErrMsg = ""

            '引数チェック　呼び出し元で設定必要な引数の初期値がセットされているか？
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "構成品データを設定するDataSetがNothingです"
                Exit Try
            End If

            'SQL作成
            Dim SqlSt As String = ""
            ' Runs the same joined SELECT but leaves the rows unmapped in the caller's DataSet
            ' under table name PI_TableNm. An empty product code returns every header of the
            ' current company, one row per body line.
            SqlSt = FncMakeSqlRead(PI_KanseiHinCd)

            'SELECT実行
            Dim Ret As Com01Def.Com01Err
            ' PO_Ds belongs to the caller and is never disposed here; the codes are the same 0, 15
            ' and -255 as in the list overload.
            Ret = m_Com01.ExecuteAdapter(SqlSt, PO_Ds, PI_TableNm)
            If Ret < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "構成品マスタの読み込みに失敗しました。"
                Exit Try
            ElseIf Ret = Com01Def.Com01Err.Inv Then
                RtnCd = 15
                Exit Try
            End If

            RtnCd = 0
            Exit Try

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                        & st.GetMethod().ReflectedType.ToString() & vbNewLine _
                        & st.GetMethod().Name
        Finally
        End Try
        Return RtnCd
    End Function
    '検索クエリー部分（共通）
    Private Function FncMakeSqlRead(ByVal PI_KanseiHinCd As String) As String
        'SQL作成
        Dim SqlSt As String = ""
        SqlSt = ""

        ' Selects the header columns, the finished product's names and the body columns in one row
        ' per line. Sorting by product code and then line number is what lets GetKouseiHin group
        ' rows into headers.
        SqlSt = "SELECT "
        SqlSt += " H.KANSEIHIN_CD,  "
        SqlSt += " H_HN.HIN_NM AS KANSEIHIN_NM,  "
        SqlSt += " H_HN.HIN_NM2 AS KANSEIHIN_NM2,  "
        SqlSt += " H.TRK_YMD,  "
        SqlSt += " H.MNT_YMD,  "
        SqlSt += " H.INPMAN,  "
        SqlSt += " H.CNTER,  "
        ' IsNull turns the NULLs of a header without lines into 0 or an empty string, so the
        ' mapping code can assign them directly.
        SqlSt += " IsNull(B.LINE_NO, 0) AS LINE_NO, "
        SqlSt += " IsNull(B.HIN_CD, '') AS HIN_CD, "
        SqlSt += " B_HN.HIN_NM AS HIN_NM,  "
        SqlSt += " B_HN.HIN_NM2 AS HIN_NM2,  "
        SqlSt += " IsNull(B.SUNPOU_1, 0) AS SUNPOU_1, "
        SqlSt += " IsNull(B.SUNPOU_2, 0) AS SUNPOU_2, "
        SqlSt += " IsNull(B.SUNPOU_3, 0) AS SUNPOU_3, "
        SqlSt += " IsNull(B.SUNPOU_4, 0) AS SUNPOU_4, "
        SqlSt += " IsNull(B.INSU, 0) AS INSU "
        SqlSt += "FROM "
        SqlSt += " M66_KOUSEI_HD AS H "
        SqlSt += " LEFT JOIN M66_KOUSEI_BD AS B ON "
        SqlSt += " B.KANSEIHIN_CD = H.KANSEIHIN_CD AND B.KAISYA_CD = H.KAISYA_CD "
        ' Names for the finished product come from M52_HIN through a LEFT JOIN, so a product
        ' missing there still returns its header row with NULL names.
        SqlSt += " LEFT JOIN M52_HIN AS H_HN ON "
        SqlSt += " H_HN.HIN_CD = H.KANSEIHIN_CD AND H_HN.KAISYA_CD = H.KAISYA_CD "
        SqlSt += " LEFT JOIN M52_HIN AS B_HN ON "
        SqlSt += " B_HN.HIN_CD = B.HIN_CD AND B_HN.KAISYA_CD = B.KAISYA_CD "

        SqlSt += "WHERE "
        ' An empty code drops the product filter, so every header of company gstrKaiCd is read;
        ' the company filter always applies. Single quotes are doubled for SQL literals, so a code
        ' O'K becomes 'O''K'.
        If PI_KanseiHinCd <> "" Then
            SqlSt = SqlSt & " H.KANSEIHIN_CD = '" & Replace(PI_KanseiHinCd, "'", "''") & "' AND "
        End If
        SqlSt = SqlSt & " H.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

        SqlSt += "ORDER BY H.KANSEIHIN_CD ASC , B.LINE_NO ASC "

        Return SqlSt

    End Function

    '構成品データのヘッダーを１件だけ取得するメソッド
    Public Function GetOneKousei(ByVal PI_KanseiHinCd As String _
                              , ByRef PO_Data As gtypKouseiHd _
                              , ByRef PO_ErrMsg As String) As Integer

        ' Fills only the header fields; body lines are not loaded, so PO_Data.bd is an empty list
        ' afterwards. Returns 0, 15 when Inv, or -255.
        Dim RtnCd As Integer = -255
        Dim FncNm As String = "GetOnwKousei"
        Dim Ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            ' Initialize runs before the query, so the caller gets a cleared struct with a new bd
            ' list even when the read fails or finds nothing.
            PO_Data.Initialize()

            'SQL作成
            Dim SqlSt As String = ""
            ' The joined SELECT returns one row per body line and only the first row is mapped.
            ' With an empty code, that row belongs to the company's lowest product code.
            SqlSt = FncMakeSqlRead(PI_KanseiHinCd)

            'SELECT実行
            Ds = New DataSet
            Dim Ret As Com01Def.Com01Err
            Ret = m_Com01.ExecuteAdapter(SqlSt, Ds, "")
            If Ret < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "構成品マスタの読み込みに失敗しました。"
                Exit Try
            ElseIf Ret = Com01Def.Com01Err.Inv Then
                RtnCd = 15
                Ds.Dispose()
                Ds = Nothing
                Exit Try
            End If

            '取得レコードを構造体にセット
            Call SetToStruct(Ds.Tables(0).Rows(0), PO_Data)

            Ds.Dispose()
            Ds = Nothing

            RtnCd = 0
            Exit Try

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                        & st.GetMethod().ReflectedType.ToString() & vbNewLine _
                        & st.GetMethod().Name
        Finally
            Try
                If Not Ds Is Nothing Then Ds.Dispose(): Ds = Nothing
            Catch ex As Exception
            End Try
        End Try
        Return RtnCd
    End Function
    '構成品マスタへの追加処理
    Public Function FncInsert(ByRef PI_Struct As gtypKouseiHd _
                              , ByRef PI_CanCommit As Boolean _
                              , ByRef PO_ErrMsg As String) As Integer

        ' TransStart records whether this call opened the transaction, so Finally rolls back only
        ' its own transaction. With PI_CanCommit False, the caller owns the transaction and must
        ' commit or roll back itself.
        Dim TransStart As Boolean = False
        Dim RtnCd As Integer = -255
        Try
            PO_ErrMsg = ""

            If PI_CanCommit = True Then
                If m_Com01.BeginTrans <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                TransStart = True
            End If

            '商品マスタをロック
            Dim FncNm As String = "FncInsert"
            ' Locks the finished product's M52_HIN row; if the product is absent there, the lock
            ' returns -150 and nothing is inserted. Only the lock's code is passed through; header
            ' and body failures leave -255 with their message in PO_ErrMsg.
            Dim intRet As Integer = FncLockHinRec(PI_Struct.KANSEIHIN_CD, PO_ErrMsg)
            If intRet <> 0 Then
                RtnCd = intRet
                Exit Try
            End If

            ' The header goes in first because FncInsertBd copies values from the header row and
            ' inserts nothing for a product that has no header.
            intRet = FncInsertHd(PI_Struct, PO_ErrMsg)
            If intRet < 0 Then
                Exit Try
            End If

            ' Lines are inserted in list order. The first failure stops the loop and leaves the
            ' lines already written to the rollback of whoever owns the transaction.
            For ibd As Integer = 0 To PI_Struct.bd.Count - 1
                intRet = FncInsertBd(PI_Struct.bd(ibd), PO_ErrMsg)
                If intRet < 0 Then
                    Exit Try
                End If
            Next
            If PI_CanCommit = True Then
                ' TransStart is cleared right after Commit so that Finally never rolls back a
                ' committed transaction.
                m_Com01.Commit()
                TransStart = False
            End If

            RtnCd = 0
            Exit Try

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                        & st.GetMethod().ReflectedType.ToString() & vbNewLine _
                        & st.GetMethod().Name
        Finally
            ' Rolls back only when this call failed, was allowed to manage the transaction and
            ' actually began it. A failed BeginTrans leaves TransStart False, so no rollback is
            ' attempted.
            If RtnCd <> 0 And PI_CanCommit = True And TransStart = True Then
                m_Com01.RollBack()
                TransStart = False
            End If
        End Try

        Return RtnCd

    End Function

    ''' <summary>
    ''' Inserts one header row for company gstrKaiCd with CNTER starting at 0. Returns 0, -100 on a
    ''' duplicate key, -115 on a lock error and -255 otherwise. Product names are not stored; reads
    ''' take them from M52_HIN.
    ''' </summary>
    Private Function FncInsertHd(ByRef PI_AddStruct As gtypKouseiHd _
                                 , ByRef PO_ErrMsg As String) As Integer
        Dim AppRec As Com01Def.Com01Err
        Dim RtnCd As Integer = -255
        Try
            PO_ErrMsg = ""

            'SQL作成
            Dim FncNm As String = "FncInsert"
            Dim SqlSt As String = ""
            SqlSt = ""
            SqlSt = "INSERT INTO M66_KOUSEI_HD ("
            SqlSt += " KAISYA_CD, "
            SqlSt += " KANSEIHIN_CD, "
            SqlSt += " TRK_YMD, "
            SqlSt += " MNT_YMD, "
            SqlSt += " INPMAN, "
            SqlSt += " CNTER "
            SqlSt += ") VALUES ("
            SqlSt = SqlSt & "'" & Replace(gstrKaiCd, "'", "''") & "', "
            SqlSt = SqlSt & "'" & Replace(PI_AddStruct.KANSEIHIN_CD, "'", "''") & "', "
            ' Empty dates fall back to the text from gcnnMain.GetSvrTime(False); the registration
            ' and maintenance dates come from two separate calls.
            If PI_AddStruct.TRK_YMD <> "" Then
                SqlSt = SqlSt & "'" & Replace(PI_AddStruct.TRK_YMD, "'", "''") & "', "
            Else
                SqlSt = SqlSt & "'" & gcnnMain.GetSvrTime(False) & "',"
            End If
            If PI_AddStruct.MNT_YMD <> "" Then
                SqlSt = SqlSt & "'" & Replace(PI_AddStruct.MNT_YMD, "'", "''") & "', "
            Else
                SqlSt = SqlSt & "'" & gcnnMain.GetSvrTime(False) & "',"
            End If
            ' INPMAN comes from the struct here, while FncInsertBd takes the operator for body
            ' lines from gstrInpMan.
            SqlSt = SqlSt & "'" & Replace(PI_AddStruct.INPMAN, "'", "''") & "', "
            SqlSt += "0 "
            SqlSt += ") "

            ' PrKeyErr means a header for this company and product already exists, and LockErr
            ' means the row could not be written because of a lock.
            AppRec = m_Com01.RunSql(SqlSt, 0)
            Select Case AppRec
                Case Com01Def.Com01Err.PrKeyErr
                    '他の端末で同じ主キーのデータが登録されてしまっていた場合
                    PO_ErrMsg = "他の端末で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(構成品データヘッダ　完成品コード[" & PI_AddStruct.KANSEIHIN_CD & "])"
                    RtnCd = -100
                Case Com01Def.Com01Err.LockErr
                    'ロックで跳ねられたとき
                    PO_ErrMsg = "他の端末で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(構成品データヘッダ　完成品コード[" & PI_AddStruct.KANSEIHIN_CD & "])"
                    RtnCd = -115
                Case Com01Def.Com01Err.Ok
                    '追加成功
                    RtnCd = 0
                Case Else
                    '追加失敗
                    PO_ErrMsg = "構成品マスタの追加に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(構成品データヘッダ　完成品コード[" & PI_AddStruct.KANSEIHIN_CD & "])"
            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                        & st.GetMethod().ReflectedType.ToString() & vbNewLine _
                        & st.GetMethod().Name
        Finally

        End Try

        Return RtnCd

    End Function

    ''' <summary>
    ''' Uses INSERT ... SELECT from the M66_KOUSEI_HD row of the same company and of the line's own
    ''' KANSEIHIN_CD, so that header must already exist. The line's KANSEIHIN_CD must match the
    ''' header being saved, because the header struct's code is not used here.
    ''' </summary>
    Private Function FncInsertBd(ByRef PI_AddBd As gtypKouseiBd _
                                 , ByRef PO_ErrMsg As String) As Integer
        Dim AppRec As Com01Def.Com01Err
        Dim RtnCd As Integer = -255
        Try
            PO_ErrMsg = ""

            'SQL作成
            Dim FncNm As String = "FncInsert"
            Dim SqlSt As String = ""
            SqlSt = ""
            SqlSt = "INSERT INTO M66_KOUSEI_BD ("
            SqlSt += " KAISYA_CD, "
            SqlSt += " KANSEIHIN_CD, "
            SqlSt += " LINE_NO, "
            SqlSt += " HIN_CD, "
            SqlSt += " SUNPOU_1, "
            SqlSt += " SUNPOU_2, "
            SqlSt += " SUNPOU_3, "
            SqlSt += " SUNPOU_4, "
            SqlSt += " INSU, "
            SqlSt += " TRK_YMD, "
            SqlSt += " MNT_YMD, "
            SqlSt += " INPMAN) "
            SqlSt += "SELECT "
            SqlSt = SqlSt & " '" & Replace(gstrKaiCd, "'", "''") & "', "
            SqlSt = SqlSt & " '" & Replace(PI_AddBd.KANSEIHIN_CD, "'", "''") & "', "
            SqlSt = SqlSt & PI_AddBd.LINE_NO & ", "
            SqlSt = SqlSt & "'" & Replace(PI_AddBd.HIN_CD, "'", "''") & "', "
            SqlSt = SqlSt & PI_AddBd.SUNPOU_1 & ", "
            SqlSt = SqlSt & PI_AddBd.SUNPOU_2 & ", "
            SqlSt = SqlSt & PI_AddBd.SUNPOU_3 & ", "
            SqlSt = SqlSt & PI_AddBd.SUNPOU_4 & ", "
            SqlSt = SqlSt & PI_AddBd.INSU & ", "
            ' Empty dates take the header row's TRK_YMD and MNT_YMD through alias A, so lines read
            ' by GetKouseiHin, whose dates stay empty, inherit the header's dates. In FncUpdate,
            ' that is the MNT_YMD just written by FncUpdateHd, which runs first.
            If PI_AddBd.TRK_YMD <> "" Then
                SqlSt = SqlSt & "'" & Replace(PI_AddBd.TRK_YMD, "'", "''") & "', "
            Else
                SqlSt += " A.TRK_YMD, "
            End If
            If PI_AddBd.MNT_YMD <> "" Then
                SqlSt = SqlSt & "'" & Replace(PI_AddBd.MNT_YMD, "'", "''") & "', "
            Else
                SqlSt += " A.MNT_YMD, "
            End If
            SqlSt = SqlSt & "'" & Replace(gstrInpMan, "'", "''") & "' "
            SqlSt += "FROM "
            SqlSt += " M66_KOUSEI_HD AS A "
            SqlSt += "WHERE"
            SqlSt = SqlSt & " A.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' AND "
            SqlSt = SqlSt & " A.KANSEIHIN_CD = '" & Replace(PI_AddBd.KANSEIHIN_CD, "'", "''") & "' "

            AppRec = m_Com01.RunSql(SqlSt, 0)
            Select Case AppRec
                Case Com01Def.Com01Err.PrKeyErr
                    '他の端末で同じ主キーのデータが登録されてしまっていた場合
                    PO_ErrMsg = "他の端末で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(構成品データボディ　商品コード[" & PI_AddBd.HIN_CD & "])"
                    RtnCd = -100
                Case Com01Def.Com01Err.LockErr
                    'ロックで跳ねられたとき
                    PO_ErrMsg = "他の端末で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(構成品データボディ　商品コード[" & PI_AddBd.HIN_CD & "])"
                    RtnCd = -115
                Case Com01Def.Com01Err.Ok
                    '追加成功
                    RtnCd = 0
                Case Else
                    '追加失敗
                    PO_ErrMsg = "構成品マスタの追加に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(構成品データボディ　商品コード[" & PI_AddBd.HIN_CD & "])"
            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                        & st.GetMethod().ReflectedType.ToString() & vbNewLine _
                        & st.GetMethod().Name
        Finally

        End Try

        Return RtnCd

    End Function
    '構成品マスタへの更新処理
    Public Function FncUpdate(ByRef PI_Struct As gtypKouseiHd _
                              , ByRef PI_CanCommit As Boolean _
                              , ByRef PO_ErrMsg As String) As Integer
        ' Uses the same transaction ownership as FncInsert. The order is fixed: lock the header
        ' against the caller's CNTER, lock the M52_HIN row, update the header, delete all body
        ' lines, then insert PI_Struct.bd again.
        Dim TransStart As Boolean = False
        Dim RtnCd As Integer = -255
        Try
            PO_ErrMsg = ""

            If PI_CanCommit = True Then
                If m_Com01.BeginTrans <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                TransStart = True
            End If

            Dim FncNm As String = "FncUpdate"

            '更新する完成品データがロックできるか？
            Dim intRet As Integer
            ' Passing PI_Struct.CNTER makes this an optimistic check. A stored CNTER that differs
            ' from the value read earlier gives -100, and a header that no longer exists gives
            ' -150. A CNTER of -1, as left by Initialize, skips the comparison.
            intRet = FncLockMyRec(PI_Struct.KANSEIHIN_CD, PO_ErrMsg, PI_Struct.CNTER)
            If intRet <> 0 Then
                RtnCd = intRet
                Exit Try
            End If
            '商品マスタをロック
            intRet = FncLockHinRec(PI_Struct.KANSEIHIN_CD, PO_ErrMsg)
            If intRet <> 0 Then
                RtnCd = intRet
                Exit Try
            End If

            ' FncUpdateHd increments CNTER, so a header read with CNTER 3 is stored as 4. Another
            ' terminal still holding 3 then fails the lock check with -100 on its next update.
            intRet = FncUpdateHd(PI_Struct, PO_ErrMsg)
            If intRet < 0 Then
                Exit Try
            End If
            'ここまで来れた場合はボディ部は全削除とする→登録できないデータは構成品としても使用不可なので同一商品のボディは全削除
            '→登録できない場合はメッセージ
            intRet = FncDeleteBd(PI_Struct.KANSEIHIN_CD, PO_ErrMsg)
            If intRet < 0 Then
                Exit Try
            End If
            For ibd As Integer = 0 To PI_Struct.bd.Count - 1
                intRet = FncInsertBd(PI_Struct.bd(ibd), PO_ErrMsg)
                If intRet < 0 Then
                    Exit Try
                End If
            Next
            If PI_CanCommit = True Then
                m_Com01.Commit()
                TransStart = False
            End If

            RtnCd = 0
            Exit Try

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                        & st.GetMethod().ReflectedType.ToString & vbNewLine _
                        & st.GetMethod().Name
        Finally
            If RtnCd <> 0 And PI_CanCommit = True And TransStart = True Then
                m_Com01.RollBack()
                TransStart = False
            End If
        End Try
        Return RtnCd
    End Function

    ''' <summary>
    ''' Updates only MNT_YMD, INPMAN and CNTER; TRK_YMD is left as stored. CNTER is incremented in
    ''' SQL, not taken from the struct, so the new value is the stored one plus one. The codes are
    ''' the same as for FncInsertHd.
    ''' </summary>
    Private Function FncUpdateHd(ByRef PI_UpdStruct As gtypKouseiHd _
                               , ByRef PO_ErrMsg As String) As Integer
        Dim AppRec As Com01Def.Com01Err
        Dim RtnCd As Integer = -255
        Try
            PO_ErrMsg = ""

            'SQL作成
            Dim FncNm As String = "FncUpdate"
            Dim SqlSt As String = ""
            SqlSt = ""
            SqlSt = "UPDATE M66_KOUSEI_HD SET "
            ' A struct read by GetKouseiHin still carries the stored MNT_YMD, so only an empty
            ' value makes this use the time from gcnnMain.GetSvrTime(False).
            If PI_UpdStruct.MNT_YMD <> "" Then
                SqlSt = SqlSt & " MNT_YMD = '" & Replace(PI_UpdStruct.MNT_YMD, "'", "''") & "', "
            Else
                SqlSt = SqlSt & " MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "',"
            End If
            SqlSt = SqlSt & " INPMAN = '" & Replace(PI_UpdStruct.INPMAN, "'", "''") & "', "
            SqlSt += " CNTER = (CNTER + 1) "
            SqlSt += "WHERE "
            SqlSt = SqlSt & " KANSEIHIN_CD = '" & Replace(PI_UpdStruct.KANSEIHIN_CD, "'", "''") & "' AND "
            SqlSt = SqlSt & " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            AppRec = m_Com01.RunSql(SqlSt, 0)
            Select Case AppRec
                Case Com01Def.Com01Err.PrKeyErr
                    '他の端末で同じ主キーのデータが登録されてしまっていた場合
                    PO_ErrMsg = "他の端末で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(構成品データヘッダ　完成品コード[" & PI_UpdStruct.KANSEIHIN_CD & "])"
                    RtnCd = -100
                Case Com01Def.Com01Err.LockErr
                    'ロックで跳ねられたとき
                    PO_ErrMsg = "他の端末で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(構成品データヘッダ　完成品コード[" & PI_UpdStruct.KANSEIHIN_CD & "])"
                    RtnCd = -115
                Case Com01Def.Com01Err.Ok
                    '更新成功
                    RtnCd = 0
                Case Else
                    '更新失敗
                    PO_ErrMsg = "構成品マスタの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(構成品データヘッダ　完成品コード[" & PI_UpdStruct.KANSEIHIN_CD & "])"
            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                        & st.GetMethod().ReflectedType.ToString() & vbNewLine _
                        & st.GetMethod().Name
        Finally

        End Try

        Return RtnCd

    End Function

    '構成品マスタへの削除処理
    Public Function FncDelete(ByVal PI_KanseiHinCd As String _
                              , ByRef PI_CanCommit As Boolean _
                              , ByRef PO_ErrMsg As String) As Integer
        ' Uses the same transaction handling as FncInsert. It locks the header and then the
        ' M52_HIN row, deletes the header, then deletes every body line of the product.
        Dim TransStart As Boolean = False
        Dim RtnCd As Integer = -255

        Try
            PO_ErrMsg = ""

            If PI_CanCommit = True Then
                If m_Com01.BeginTrans <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                TransStart = True
            End If
            Dim FncNm As String = "FncUpdate"

            '削除する完成品データがロックできるか？
            Dim intRet As Integer
            ' No PI_OldCnter is passed, so the default -1 skips the CNTER comparison and any
            ' stored version may be deleted; a header that is already gone still returns -150.
            intRet = FncLockMyRec(PI_KanseiHinCd, PO_ErrMsg)
            If intRet <> 0 Then
                RtnCd = intRet
                Exit Try
            End If
            '商品マスタをロック
            intRet = FncLockHinRec(PI_KanseiHinCd, PO_ErrMsg)
            If intRet <> 0 Then
                RtnCd = intRet
                Exit Try
            End If

            'ヘッダー部削除
            intRet = FncDeleteHd(PI_KanseiHinCd, PO_ErrMsg)
            If intRet < 0 Then
                Exit Try
            End If

            'ボディ部も削除
            intRet = FncDeleteBd(PI_KanseiHinCd, PO_ErrMsg)
            If intRet < 0 Then
                Exit Try
            End If

            If PI_CanCommit = True Then
                m_Com01.Commit()
                TransStart = False
            End If

            RtnCd = 0
            Exit Try

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                        & st.GetMethod().ReflectedType.ToString() & vbNewLine _
                        & st.GetMethod().Name
        Finally
            If RtnCd <> 0 And PI_CanCommit = True And TransStart = True Then
                m_Com01.RollBack()
                TransStart = False
            End If
        End Try

        Return RtnCd
    End Function

    ''' <summary>
    ''' Deletes the product's header for company gstrKaiCd. Returns 0, -115 on a lock error and -255
    ''' otherwise; no duplicate-key case is handled for a DELETE.
    ''' </summary>
    Private Function FncDeleteHd(ByVal PI_KanseiHinCd As String _
                                , ByRef PO_ErrMsg As String) As Integer
        Dim AppRec As Com01Def.Com01Err
        Dim RtnCd As Integer = -255
        Try
            PO_ErrMsg = ""

            'SQL作成
            Dim FncNm As String = "FncDelete"
            Dim SqlSt As String = ""
            SqlSt = ""
            SqlSt = "DELETE FROM M66_KOUSEI_HD "
            SqlSt += "WHERE "
            SqlSt = SqlSt & " KANSEIHIN_CD = '" & Replace(PI_KanseiHinCd, "'", "''") & "' AND "
            SqlSt = SqlSt & " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            AppRec = m_Com01.RunSql(SqlSt, 0)
            Select Case AppRec
                Case Com01Def.Com01Err.Ok
                    '削除成功
                    RtnCd = 0
                Case Com01Def.Com01Err.LockErr
                    'ロックで跳ねられたとき
                    PO_ErrMsg = "他の端末で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(構成品データヘッダ　完成品コード[" & PI_KanseiHinCd & "])"
                    RtnCd = -115
                Case Else
                    '削除失敗
                    PO_ErrMsg = "構成品マスタの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(構成品データヘッダ　完成品コード[" & PI_KanseiHinCd & "])"
            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                        & st.GetMethod().ReflectedType.ToString() & vbNewLine _
                        & st.GetMethod().Name

        Finally

        End Try

        Return RtnCd
    End Function

    ''' <summary>
    ''' Removes all of the product's body lines in one statement. FncUpdate calls it to clear lines
    ''' before inserting them again, and FncDelete calls it after removing the header.
    ''' </summary>
    Private Function FncDeleteBd(ByVal PI_KanseiHinCd As String _
                                , ByRef PO_ErrMsg As String) As Integer
        Dim AppRec As Com01Def.Com01Err
        Dim RtnCd As Integer = -255
        Try
            PO_ErrMsg = ""

            'SQL作成
            Dim FncNm As String = "FncDelete"
            Dim SqlSt As String = ""
            SqlSt = ""
            SqlSt = "DELETE FROM M66_KOUSEI_BD "
            SqlSt += "WHERE "
            SqlSt = SqlSt & " KANSEIHIN_CD = '" & Replace(PI_KanseiHinCd, "'", "''") & "' AND "
            SqlSt = SqlSt & " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            AppRec = m_Com01.RunSql(SqlSt, 0)
            Select Case AppRec
                Case Com01Def.Com01Err.Ok
                    '削除成功
                    RtnCd = 0
                Case Com01Def.Com01Err.LockErr
                    'ロックで跳ねられたとき
                    PO_ErrMsg = "他の端末で処理中のため、削除処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(構成品データボディ　完成品コード[" & PI_KanseiHinCd & "])"
                    RtnCd = -115
                Case Else
                    '削除失敗
                    PO_ErrMsg = "構成品マスタの削除に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(構成品データボディ　完成品コード[" & PI_KanseiHinCd & "])"
            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                        & st.GetMethod().ReflectedType.ToString() & vbNewLine _
                        & st.GetMethod().Name

        Finally

        End Try

        Return RtnCd
    End Function
    '更新するレコード（完成品）のロックを行う
    Public Function FncLockMyRec(ByVal PI_KanseiHinCd As String _
                                , ByRef PO_ErrMsg As String _
                                , Optional ByVal PI_OldCnter As Integer = -1) As Integer
        ' Reads CNTER with the UPDLOCK table hint, which keeps an update lock on the header row
        ' until the surrounding transaction ends. Results are 0 when locked with a matching
        ' counter, -100 when the counter changed, -150 when there is no row, and -255 for a lock
        ' error or any other failure.
        Dim AppRec As Com01Def.Com01Err
        Dim Ds As DataSet = Nothing
        Dim RtnCd As Integer = -255

        Try
            PO_ErrMsg = ""

            'SQL作成
            Dim SqlSt As String = ""
            SqlSt = ""
            SqlSt = "SELECT CNTER FROM M66_KOUSEI_HD WITH (UPDLOCK) "
            SqlSt += "WHERE "
            SqlSt = SqlSt & " KANSEIHIN_CD = '" & Replace(PI_KanseiHinCd, "'", "''") & "' AND "
            SqlSt = SqlSt & " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            'ロック実行
            Ds = New DataSet
            AppRec = m_Com01.ExecuteAdapter(SqlSt, Ds, "")
            Select Case AppRec
                ' A PI_OldCnter of -1 skips the comparison; otherwise row 0's CNTER must equal it.
                ' For example, caller 3 with stored 3 locks, while stored 4 gives -100.
                Case Com01Def.Com01Err.Ok
                    'ロック成功　キーが指定されている　かつ　レコードが存在した場合

                    If PI_OldCnter = -1 OrElse CInt(Ds.Tables(0).Rows(0)("CNTER")) = PI_OldCnter Then
                        Exit Select
                    End If

                    '排他エラー　更新対象のレコードが他の端末で書き換わってしまった
                    PO_ErrMsg = "他の端末から更新処理が行われています。"
                    PO_ErrMsg = PO_ErrMsg & "(構成品データヘッダ　完成品コード[" & PI_KanseiHinCd & "])"
                    RtnCd = -100
                    Exit Try
                Case Com01Def.Com01Err.Inv
                    '排他エラー　更新対象のレコードが他の端末で削除されてしまった
                    PO_ErrMsg = "他の端末により削除されています。"
                    PO_ErrMsg = PO_ErrMsg & "(構成品データヘッダ　完成品コード[" & PI_KanseiHinCd & "])"
                    RtnCd = -150
                    Exit Try
                ' A lock error keeps RtnCd at -255, the same code as a general failure, so only
                ' PO_ErrMsg tells the two apart.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末で処理中のため更新できません。"
                    PO_ErrMsg = PO_ErrMsg & "(構成品データヘッダ　完成品コード[" & PI_KanseiHinCd & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "ロックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(構成品データヘッダ　完成品コード[" & PI_KanseiHinCd & "])"
                    Exit Try
            End Select

            Ds.Dispose()
            Ds = Nothing

            'ロック処理完了
            RtnCd = 0
            Exit Try

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                        & st.GetMethod().ReflectedType.ToString() & vbNewLine _
                        & st.GetMethod().Name
            Exit Try
        Finally
            Try
                If Not Ds Is Nothing Then Ds.Dispose(): Ds = Nothing
            Catch ex As Exception
            End Try
        End Try

        Return RtnCd
    End Function
    '商品マスタのロックを行う
    Public Function FncLockHinRec(ByVal PI_HinCd As String _
                                  , ByRef PO_ErrMsg As String _
                                  , Optional ByVal PI_OldCnter As Integer = -1) As Integer
        ' Follows the same pattern and codes as FncLockMyRec against M52_HIN by HIN_CD. Callers in
        ' this class pass a finished-product code without a counter, so it confirms that product
        ' exists in M52_HIN and holds its row for the transaction.
        Dim AppRec As Com01Def.Com01Err
        Dim Ds As DataSet = Nothing
        Dim RtnCd As Integer = -255

        Try
            PO_ErrMsg = ""

            'SQL作成
            Dim SqlSt As String = ""
            SqlSt = ""
            SqlSt = "SELECT CNTER FROM M52_HIN WITH (UPDLOCK) "
            SqlSt += "WHERE "
            SqlSt = SqlSt & " HIN_CD = '" & Replace(PI_HinCd, "'", "''") & "' AND "
            SqlSt = SqlSt & " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            'ロック実行
            Ds = New DataSet
            AppRec = m_Com01.ExecuteAdapter(SqlSt, Ds, "")
            Select Case AppRec
                Case Com01Def.Com01Err.Ok
                    'ロック成功　キーが指定されている　かつ　レコードが存在した場合

                    If PI_OldCnter = -1 OrElse CInt(Ds.Tables(0).Rows(0)("CNTER")) = PI_OldCnter Then
                        Exit Select
                    End If

                    '排他エラー　更新対象のレコードが他の端末で書き換わってしまった
                    PO_ErrMsg = "他の端末から更新処理が行われています。"
                    PO_ErrMsg = PO_ErrMsg & "(商品マスタ　商品コード[" & PI_HinCd & "])"
                    RtnCd = -100
                    Exit Try
                Case Com01Def.Com01Err.Inv
                    '排他エラー　更新対象のレコードが他の端末で削除されてしまった
                    PO_ErrMsg = "他の端末により削除されています。"
                    PO_ErrMsg = PO_ErrMsg & "(商品マスタ　商品コード[" & PI_HinCd & "])"
                    RtnCd = -150
                    Exit Try
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末で処理中のため更新できません。"
                    PO_ErrMsg = PO_ErrMsg & "(商品マスタ　商品コード[" & PI_HinCd & "])"
                    Exit Try
                Case Else
                    PO_ErrMsg = "ロックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(商品マスタ　商品コード[" & PI_HinCd & "])"
                    Exit Try
            End Select

            Ds.Dispose()
            Ds = Nothing

            'ロック処理完了
            RtnCd = 0
            Exit Try

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                        & st.GetMethod().ReflectedType.ToString() & vbNewLine _
                        & st.GetMethod().Name
            Exit Try
        Finally
            Try
                If Not Ds Is Nothing Then Ds.Dispose(): Ds = Nothing
            Catch ex As Exception
            End Try
        End Try

        Return RtnCd
    End Function

    '構成品マスタを階層が5を超えないかの再帰チェック
    Public Function FncCheckKaiso(ByVal PI_SearchUp As Boolean _
                                  , ByVal PI_HinCdList As List(Of String) _
                                  , ByRef PO_kaisoMax As Integer _
                                  , ByRef PO_ErrMsg As String) As Integer
        ' Walks the component tree one level per call. With PI_SearchUp True it finds products
        ' whose lines use any of the codes; otherwise it finds the items used by those products.
        ' Each level that returns rows adds 1 to PO_kaisoMax and recurses on the found codes, and
        ' a level with no rows (Inv) returns 0. The caller sets the starting value of PO_kaisoMax,
        ' since it is only incremented here.
        Dim RtnCd As Integer = -255
        Dim FncNm As String = "FncCheckKaiso"
        Dim Ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            ' Builds a quoted, comma-separated IN list; for example, codes A and B'1 become
            ' 'A','B''1'.
            Dim SqlW As String = ""
            For irow As Integer = 0 To PI_HinCdList.Count - 1
                If irow <> 0 Then
                    SqlW = SqlW & ","
                End If
                SqlW = SqlW & "'" & Replace(PI_HinCdList(irow), "'", "''") & "'"
            Next irow

            'SQL作成
            Dim SqlSt As String = ""
            SqlSt = ""
            '構成品にふくまれていないかチェック：構成品にふくまれていたら無限ループになるのを防ぐ
            If PI_SearchUp = True Then
                ' The upward search returns each parent product once, however many of the listed
                ' codes its lines contain.
                SqlSt = "SELECT DISTINCT KANSEIHIN_CD AS CD FROM M66_KOUSEI_BD "
                SqlSt += "WHERE "
                SqlSt = SqlSt & " HIN_CD IN (" & SqlW & ") AND "
                SqlSt = SqlSt & " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "
            Else
                '平行の段階でチェックするのは1回だけでよい 実装してしまうとMax12階層となってしまう
                SqlSt = "SELECT DISTINCT HIN_CD AS CD FROM M66_KOUSEI_BD "
                SqlSt += "WHERE "
                SqlSt = SqlSt & " KANSEIHIN_CD IN (" & SqlW & ") AND "
                SqlSt = SqlSt & " KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "
            End If

            'SELECT実行
            Ds = New DataSet
            Dim Ret As Com01Def.Com01Err
            Ret = m_Com01.ExecuteAdapter(SqlSt, Ds, "")
            Select Case Ret
                Case Com01Def.Com01Err.Ok
                    '次の階層でみつかったらカウントアップして次へ
                    PO_kaisoMax = PO_kaisoMax + 1
                    Dim CdList As New List(Of String)
                    For irow As Integer = 0 To Ds.Tables(0).Rows.Count - 1
                        CdList.Add(Ds.Tables(0).Rows(irow).Item("CD"))
                    Next
                    Dim RetInt As Integer = FncCheckKaiso(PI_SearchUp, CdList, PO_kaisoMax, PO_ErrMsg)
                    ' A failure at a deeper level returns -255 through every level above it,
                    ' keeping the deepest message in PO_ErrMsg because the outer levels do not
                    ' overwrite it on exit.
                    If RetInt < 0 Then
                        Exit Try
                    End If
                Case Com01Def.Com01Err.Inv
                    'データがみつからなかったらチェックＯＫ
                    RtnCd = 0
                    Exit Try
                ' Any other result leaves -255, and the message lists the codes that were queried.
                Case Else
                    PO_ErrMsg = "階層チェックに失敗しました　商品コード[" & SqlW & "])"
                    Exit Try
            End Select
            Dim Buf As New StringBuilder

            ' This level's DataSet stays open during the recursive call and is released only after
            ' that call returns.
            Ds.Dispose()
            Ds = Nothing
            RtnCd = 0
            Exit Try

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                        & st.GetMethod().ReflectedType.ToString() & vbNewLine _
                        & st.GetMethod().Name
            Exit Try
        Finally
            Try
                If Not Ds Is Nothing Then Ds.Dispose(): Ds = Nothing
            Catch ex As Exception
            End Try
        End Try
        Return RtnCd
    End Function

    ''' <summary>
    ''' One body line of a component master record, matching the M66_KOUSEI_BD columns read and
    ''' written here plus the item names from M52_HIN.
    ''' </summary>
    Public Structure gtypKouseiBd
        '項目
        Dim KANSEIHIN_CD As String
        Dim LINE_NO As Integer
        Dim HIN_CD As String
        Dim SUNPOU_1 As Decimal
        Dim SUNPOU_2 As Decimal
        Dim SUNPOU_3 As Decimal
        Dim SUNPOU_4 As Decimal
        Dim HIN_NM As String
        Dim HIN_NM2 As String
        Dim INSU As Decimal
        Dim TRK_YMD As String
        Dim MNT_YMD As String
        Dim INPMAN As String
        'トランザクションにのみ必要な項目
        Dim CNTER As Integer

        ''' <summary>
        ''' Sets strings to empty and numbers to 0, with CNTER at -1, the value the lock methods
        ''' treat as no counter to compare.
        ''' </summary>
        Public Sub Initialize()
            KANSEIHIN_CD = ""
            LINE_NO = 0
            HIN_CD = ""
            HIN_NM = ""
            HIN_NM2 = ""
            SUNPOU_1 = 0
            SUNPOU_2 = 0
            SUNPOU_3 = 0
            SUNPOU_4 = 0
            INSU = 0
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            CNTER = -1
        End Sub
    End Structure

    ''' <summary>
    ''' Header of one finished product with its lines in bd. A struct made with New has bd set to
    ''' Nothing, so Initialize must run before lines are added.
    ''' </summary>
    Public Structure gtypKouseiHd
        Dim KANSEIHIN_CD As String
        Dim KANSEIHIN_Nm As String
        Dim KANSEIHIN_Nm2 As String
        ''' <summary>
        ''' Because bd is a reference inside a value type, every copy of a header shares the same
        ''' line list.
        ''' </summary>
        Dim bd As List(Of gtypKouseiBd)
        Dim TRK_YMD As String
        Dim MNT_YMD As String
        Dim INPMAN As String
        'トランザクションにのみ必要な項目
        Dim CNTER As Integer
        Dim KousinSiji As MstDef.defKousin


        ''' <summary>
        ''' Creates a new bd list on each call, which lets GetKouseiHin reuse one struct variable
        ''' for successive products; KousinSiji starts as MstDef.defKousin.Skip.
        ''' </summary>
        Public Sub Initialize()
            KANSEIHIN_CD = ""
            KANSEIHIN_Nm = ""
            KANSEIHIN_Nm2 = ""
            bd = New List(Of gtypKouseiBd)
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            CNTER = -1
            KousinSiji = MstDef.defKousin.Skip
        End Sub
    End Structure

End Class
