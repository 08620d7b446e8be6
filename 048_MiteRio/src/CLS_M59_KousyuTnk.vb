''' <summary>
''' Reads, adds, updates and deletes rows of the M59_KOUSYU_TNK price table for the company in
''' gstrKaiCd, building SQL text and running it through the Com01 object handed to the constructor.
''' Reads go through FncMakeSqlRead, which turns the conditions held in m_Joken into a WHERE clause,
''' and through SetToStruct, which copies each result row into a gtypKousyuTnk. Updates and deletes
''' first call FncLockMyRec to take an update lock on the target row; for updates it also compares
''' the row's CNTER change counter with the one read earlier. Single-row writes run in their own
''' transaction, or in one the caller opened on the same Com01 when PI_CanCommit is False. Apart
''' from the constructor, the methods catch exceptions raised inside their Try blocks, report them
''' through PO_ErrMsg and return C_OK or a failure code.
''' </summary>
Public Class CLS_M59_KousyuTnk
    Const C_CLASS_NAME As String = "CLS_M59_001"
    '================================================================================
    'メンバ変数定義                                                                  
    '================================================================================
    Public m_Com01 As Com01                         'COM01:共通処理クラス 
    ''' <summary>
    ''' Conditions read by FncMakeSqlRead. GetKousyuTnk uses whatever the caller last stored here,
    ''' while GetOneKousyuTnk overwrites every field. Conditions set before a GetOneKousyuTnk call
    ''' are therefore gone for later list reads.
    ''' </summary>
    Public m_Joken As gtypSearch                    '条件（検索などに使う）

    '================================================================================
    '     関 数 名 : New
    '     機能概要 : コンストラクタ
    '================================================================================
    Public Sub New(ByRef PI_Com01 As Com01)

        ' Fails at construction, so later methods can call m_Com01 without checking it for
        ' Nothing.
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M59_001初期化エラー  PI_Com01がNothingです")
        Else
            m_Com01 = PI_Com01
        End If
    End Sub

    '================================================================================
    'メソッド名 : GetKousyuTnk(DataSet)
    '機能       : 鋼種形状寸法単価マスタよりデータを取得する
    '戻り値     : 0   = 成功
    '           : 以外= 失敗 PO_ErrMsgの内容を参照すること
    '================================================================================
    Public Function GetKousyuTnk(ByRef PO_Ds As DataSet, ByRef PI_TableNm As String, ByRef PO_ErrMsg As String) As Integer

        Dim com01Ret As Com01Def.Com01Err
        Dim SQLtxt As String

        ' The result starts as C_ERR, so every early Exit Function, including the Catch path,
        ' reports failure unless a later line sets C_OK or C_ERR_NODATA.
        GetKousyuTnk = C_ERR

        Try
            PO_ErrMsg = ""

            ' PO_Ds is filled by ExecuteAdapter, not created here, so the caller must pass an
            ' existing DataSet. PI_TableNm is handed unchanged to ExecuteAdapter.
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "鋼種形状寸法単価データを設定するDataSetがNothingです"
                Exit Function
            End If

            ' FncMakeSqlRead(True) below drops blank code fields of m_Joken from the WHERE clause.
            ' For example, with only JigyouCd = "01" set, the query returns every row of that site
            ' for the company, in the ORDER BY of FncMakeSqlRead.
            SQLtxt = ""

            'ＳＱＬの作成
            SQLtxt = FncMakeSqlRead(True)

            ' A negative result means the read failed and leaves the return value at C_ERR.
            com01Ret = m_Com01.ExecuteAdapter(SQLtxt, PO_Ds, PI_TableNm)

            '読み込みが失敗の場合
            If com01Ret < 0 Then
                '読込み失敗
                PO_ErrMsg = "鋼種形状寸法単価マスタの読み込みに失敗しました。"
                Exit Function
            End If

            ' Inv means the query ran but matched nothing; this is returned as C_ERR_NODATA with
            ' an empty PO_ErrMsg, so callers can tell it from an error.
            If com01Ret = Com01Def.Com01Err.Inv Then
                '該当データ無し
                GetKousyuTnk = C_ERR_NODATA
                Exit Function
            End If

            GetKousyuTnk = C_OK
            Exit Function

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method. The message is the exception text, a
            ' blank line, this class's type name, then the method name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
            Exit Function

        End Try

    End Function

    '================================================================================
    'メソッド名 : ＳＱＬの作成
    '================================================================================
    Private Function FncMakeSqlRead(Optional ByVal PI_JokenBlankIsSkip As Boolean = False) As String

        ' Builds one SELECT on M59 joined to four name tables. Each optional condition is appended
        ' with a trailing AND, and the KAISYA_CD test is always appended last. This keeps the
        ' WHERE clause valid whichever conditions are present, even when none are.
        Dim sb As New System.Text.StringBuilder

        sb.Length = 0
        sb.AppendLine(" SELECT ")
        sb.AppendLine(" M59.JIGYOU_CD, ")
        sb.AppendLine(" M59.TANKA_KBN, ")
        sb.AppendLine(" M59.KOUSYU_CD, ")
        sb.AppendLine(" M59.KEIJOU_CD, ")
        sb.AppendLine(" M59.TOKSK_RANK_CD, ")
        sb.AppendLine(" M59.TO_SUNPOU_1, ")
        sb.AppendLine(" M59.TO_SUNPOU_2, ")
        sb.AppendLine(" M59.TO_SUNPOU_4, ")

        sb.AppendLine(" M59.TANKA, ")
        sb.AppendLine(" M59.CUT_TANKA, ")
        ' ISNULL turns a missing name from a LEFT JOIN into an empty string. SetToStruct depends
        ' on this, because CStr of a DBNull value would throw there.
        sb.AppendLine(" ISNULL(M20.JIGYOU_RM,'') AS JIGYOU_RM, ")
        sb.AppendLine(" ISNULL(M11.KOUSYU_NM,'') AS KOUSYU_NM, ")
        sb.AppendLine(" ISNULL(M12.KEIJOU_NM,'') AS KEIJOU_NM, ")
        sb.AppendLine(" ISNULL(M39.TOKSK_RANK_NM,'') AS TOKSK_RANK_NM, ")

        sb.AppendLine(" M59.TRK_YMD, ")
        sb.AppendLine(" M59.MNT_YMD, ")
        sb.AppendLine(" M59.INPMAN, ")
        sb.AppendLine(" M59.CNTER ")
        sb.AppendLine(" FROM ")
        sb.AppendLine(" M59_KOUSYU_TNK AS M59 ")

        ' Each join also matches KAISYA_CD, so a code is looked up only within the current
        ' company. LEFT JOIN keeps the price row even when the code has no entry in the name
        ' table.
        sb.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS M20 ON  ")
        sb.AppendLine(" M20.JIGYOU_CD = M59.JIGYOU_CD AND ")
        sb.AppendLine(" M20.KAISYA_CD = '" & gstrKaiCd & "' ")

        sb.AppendLine(" LEFT JOIN M11_KOUSYU AS M11 ON  ")
        sb.AppendLine(" M11.KOUSYU_CD = M59.KOUSYU_CD AND ")
        sb.AppendLine(" M11.KAISYA_CD = '" & gstrKaiCd & "' ")

        sb.AppendLine(" LEFT JOIN M12_KEIJOU AS M12 ON  ")
        sb.AppendLine(" M12.KEIJOU_CD = M59.KEIJOU_CD AND ")
        sb.AppendLine(" M12.KAISYA_CD = '" & gstrKaiCd & "' ")

        sb.AppendLine(" LEFT JOIN M39_TOKSK_RANK AS M39 ON  ")
        sb.AppendLine(" M39.TOKSK_RANK_CD = M59.TOKSK_RANK_CD AND ")
        sb.AppendLine(" M39.KAISYA_CD = '" & gstrKaiCd & "' ")

        sb.AppendLine(" WHERE ")

        With Me.m_Joken
            ' With skip True, a blank code adds no condition. VB's Trim returns an empty string
            ' for Nothing, so a field of m_Joken that was never set also counts as blank.
            If PI_JokenBlankIsSkip = True Then
                If Trim(.JigyouCd) <> "" Then
                    sb.AppendLine(" M59.JIGYOU_CD = '" & FncSqlStr(Trim(.JigyouCd)) & "' AND ")
                End If
                If Trim(.TankaKbn) <> "" Then
                    sb.AppendLine(" M59.TANKA_KBN = '" & FncSqlStr(Trim(.TankaKbn)) & "' AND ")
                End If

                If Trim(.KousyuCd) <> "" Then
                    sb.AppendLine(" M59.KOUSYU_CD = '" & FncSqlStr(Trim(.KousyuCd)) & "' AND ")
                End If

                If Trim(.KeijouCd) <> "" Then
                    sb.AppendLine(" M59.KEIJOU_CD = '" & FncSqlStr(Trim(.KeijouCd)) & "' AND ")
                End If

                If Trim(.TokskRankCd) <> "" Then
                    sb.AppendLine(" M59.TOKSK_RANK_CD = '" & FncSqlStr(Trim(.TokskRankCd)) & "' AND ")
                End If
            Else
                ' With skip False, all five codes are compared even when blank. A blank
                ' TokskRankCd then matches only rows whose TOKSK_RANK_CD is empty, not every rank.
                sb.AppendLine(" M59.JIGYOU_CD = '" & FncSqlStr(Trim(.JigyouCd)) & "' AND ")
                sb.AppendLine(" M59.TANKA_KBN = '" & FncSqlStr(Trim(.TankaKbn)) & "' AND ")
                sb.AppendLine(" M59.KOUSYU_CD = '" & FncSqlStr(Trim(.KousyuCd)) & "' AND ")
                sb.AppendLine(" M59.KEIJOU_CD = '" & FncSqlStr(Trim(.KeijouCd)) & "' AND ")
                sb.AppendLine(" M59.TOKSK_RANK_CD = '" & FncSqlStr(Trim(.TokskRankCd)) & "' AND ")
            End If
            ' Size conditions are optional in both modes. FncSqlNum parses the text as Decimal, so
            ' "12.50" is written as 12.50. Non-numeric text throws, and the calling method's Catch
            ' turns that into an error message.
            If Trim(.ToSunpou_1) <> "" Then
                sb.AppendLine(" M59.TO_SUNPOU_1 = " & FncSqlNum(.ToSunpou_1) & " AND ")
            End If

            If Trim(.ToSunpou_2) <> "" Then
                sb.AppendLine(" M59.TO_SUNPOU_2 = " & FncSqlNum(.ToSunpou_2) & " AND ")
            End If

            If Trim(.ToSunpou_4) <> "" Then
                sb.AppendLine(" M59.TO_SUNPOU_4 = " & FncSqlNum(.ToSunpou_4) & " AND ")
            End If

        End With

        sb.AppendLine(" M59.KAISYA_CD = '" & gstrKaiCd & "' ")
        sb.AppendLine(" ORDER BY  ")
        ' This order decides which row GetOneKousyuTnk returns when its conditions match several
        ' rows, because it copies only the first.
        sb.AppendLine(" M59.JIGYOU_CD,M59.KOUSYU_CD,M59.KEIJOU_CD,M59.TOKSK_RANK_CD,M59.TO_SUNPOU_1,M59.TO_SUNPOU_2,M59.TO_SUNPOU_4  ")

        Return sb.ToString

    End Function

    ''' <summary>
    ''' Doubles single quotes, so AB'C becomes AB''C inside a quoted SQL literal. Nothing becomes an
    ''' empty string, so a Nothing field is written as ''.
    ''' </summary>
    Private Shared Function FncSqlStr(ByVal PI_Value As String) As String
        If PI_Value Is Nothing Then Return ""
        Return PI_Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' CDec parses with the current culture, and the result is written with the invariant culture,
    ''' so the SQL always has a period as decimal point. Callers pass only text that is not blank.
    ''' </summary>
    Private Shared Function FncSqlNum(ByVal PI_Value As String) As String
        Return CDec(PI_Value.Trim).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Copies one row of FncMakeSqlRead's result into PO_Struct, which is ByRef, so the caller's
    ''' variable is filled. Initialize runs first, so no field keeps a value from an earlier row
    ''' when the same variable is reused. The row must come from that query, because the aliased
    ''' name columns are read. A null in the code, size, price, date or counter columns would make
    ''' the conversion throw.
    ''' </summary>
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypKousyuTnk)

        Dim dr As DataRow

        PO_Struct.Initialize()

        dr = PI_DataRow

        ' Trailing or leading spaces stored with a code are removed, so the values can be passed
        ' straight back into the key comparisons of the write methods.
        PO_Struct.JIGYOU_CD = CStr(dr("JIGYOU_CD")).Trim
        PO_Struct.TANKA_KBN = CStr(dr("TANKA_KBN")).Trim
        PO_Struct.KOUSYU_CD = CStr(dr("KOUSYU_CD")).Trim
        PO_Struct.KEIJOU_CD = CStr(dr("KEIJOU_CD")).Trim
        PO_Struct.TOKSK_RANK_CD = CStr(dr("TOKSK_RANK_CD")).Trim
        PO_Struct.TO_SUNPOU_1 = dr("TO_SUNPOU_1")
        PO_Struct.TO_SUNPOU_2 = dr("TO_SUNPOU_2")
        PO_Struct.TO_SUNPOU_4 = dr("TO_SUNPOU_4")

        PO_Struct.TANKA = dr("TANKA")
        PO_Struct.CUT_TANKA = dr("CUT_TANKA")
        PO_Struct.JIGYOU_RM = CStr(dr("JIGYOU_RM")).Trim
        PO_Struct.KOUSYU_NM = CStr(dr("KOUSYU_NM")).Trim
        PO_Struct.KEIJOU_NM = CStr(dr("KEIJOU_NM")).Trim
        ' Dates become text with the invariant culture and a fixed pattern, so the separators are
        ' / and : whatever the machine's regional settings.
        PO_Struct.TRK_YMD = CDate(dr("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.MNT_YMD = CDate(dr("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.INPMAN = dr("INPMAN")
        ' CNTER is kept so FncUpdate can pass it to FncLockMyRec and detect a change made after
        ' this read.
        PO_Struct.CNTER = CInt(dr("CNTER"))

        dr = Nothing


    End Sub


    ''' <summary>
    ''' Reads with the conditions already in m_Joken, but through FncMakeSqlRead with its default of
    ''' skip False. All five codes are therefore matched exactly, blanks included, and only the size
    ''' fields can be left out. PO_DataList is cleared before reading, so after any later failure it
    ''' is empty or only partly filled, never holding the previous contents.
    ''' </summary>
    Public Function GetKousyuTnk(ByRef PO_DataList As List(Of gtypKousyuTnk), _
                           ByRef PO_ErrMsg As String) As Integer

        Dim com01Ret As Com01Def.Com01Err

        Dim SQLtxt As String
        Dim SourceDs As DataSet = Nothing
        Dim TmpTnk As gtypKousyuTnk

        TmpTnk = New gtypKousyuTnk

        GetKousyuTnk = C_ERR

        Try
            PO_ErrMsg = ""

            If PO_DataList Is Nothing Then
                '引数のチェック
                PO_ErrMsg = "鋼種形状寸法単価データを設定するリストがNothingです"
                Exit Function
            End If

            ' The list is emptied first, so rows from an earlier call never mix with the new
            ' result.
            PO_DataList.Clear()

            SQLtxt = ""

            'ＳＱＬの作成
            SQLtxt = FncMakeSqlRead

            SourceDs = New DataSet
            ' An empty table name is passed; the rows are then read from Tables(0).
            com01Ret = m_Com01.ExecuteAdapter(SQLtxt, SourceDs, "")

            '読み込みが失敗の場合
            If com01Ret < 0 Then
                '読込み失敗
                PO_ErrMsg = "鋼種形状寸法単価マスタの読み込みに失敗しました。"
                Exit Function
            End If

            ' No matching rows gives C_ERR_NODATA with the list left empty.
            If com01Ret = Com01Def.Com01Err.Inv Then
                '該当データ無し
                GetKousyuTnk = C_ERR_NODATA

                ' Setting SourceDs to Nothing after disposing keeps Finally from disposing it a
                ' second time.
                SourceDs.Dispose()
                SourceDs = Nothing
                Exit Function
            End If

            '読み込みが成功の場合

            For i As Integer = 0 To SourceDs.Tables(0).Rows.Count - 1
                ' TmpTnk is a structure, so Add stores a copy. Refilling TmpTnk on the next pass
                ' leaves the earlier entries unchanged.
                SetToStruct(SourceDs.Tables(0).Rows(i), TmpTnk)
                PO_DataList.Add(TmpTnk)
            Next

            SourceDs.Dispose()
            SourceDs = Nothing

            GetKousyuTnk = C_OK
            Exit Function

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
            Exit Function

        Finally
            Try
                ' Covers the early exits and the Catch path, where SourceDs was not released. A
                ' failure while disposing is swallowed, so it cannot replace the result already
                ' set.
                If SourceDs IsNot Nothing Then
                    SourceDs.Dispose()
                End If
            Catch ex As Exception
                '戻り値に影響なし
            End Try
        End Try

    End Function


    ''' <summary>
    ''' Fetches one price row by its key. JigyouCd, TankaKbn, KousyuCd and KeijouCd must be
    ''' non-blank; the rank code and the sizes may be blank. All eight values are stored in m_Joken,
    ''' where they remain as the class's conditions after the call, and the read uses skip False.
    ''' </summary>
    Public Function GetOneKousyuTnk(ByVal PI_JigyouCd As String, _
                                    ByVal PI_TankaKbn As String, _
                                    ByVal PI_KousyuCd As String, _
                                    ByVal PI_KeijouCd As String, _
                                    ByVal PI_TokskRankCd As String, _
                                    ByVal PI_ToSunpou_1 As String, _
                                    ByVal PI_ToSunpou_2 As String, _
                                    ByVal PI_ToSunpou_4 As String, _
                                   ByRef PO_Data As gtypKousyuTnk, _
                                   ByRef PO_ErrMsg As String) As Integer

        Dim com01Ret As Com01Def.Com01Err

        Dim SQLtxt As String
        Dim SourceDs As DataSet = Nothing

        GetOneKousyuTnk = C_ERR

        Try
            PO_ErrMsg = ""

            ' Each check sets PO_ErrMsg, and any message set ends the call with C_ERROR. When
            ' several codes are blank, the message left is from the last one checked, the price
            ' class. A Nothing argument throws at Trim and ends in the Catch.
            If PI_KousyuCd.Trim = "" Then PO_ErrMsg = "鋼種コードが指定されていません"
            If PI_KeijouCd.Trim = "" Then PO_ErrMsg = "形状コードが指定されていません"
            If PI_JigyouCd.Trim = "" Then PO_ErrMsg = "事業所コードが指定されていません"
            If PI_TankaKbn.Trim = "" Then PO_ErrMsg = "単価区分が指定されていません"
            If PO_ErrMsg <> "" Then Exit Function

            ' Clears every condition before the eight assignments, so nothing from an earlier
            ' search survives.
            m_Joken.Initialize()

            m_Joken.JigyouCd = PI_JigyouCd
            m_Joken.KousyuCd = PI_KousyuCd
            m_Joken.KeijouCd = PI_KeijouCd
            m_Joken.TankaKbn = PI_TankaKbn
            m_Joken.TokskRankCd = PI_TokskRankCd
            m_Joken.ToSunpou_1 = PI_ToSunpou_1
            m_Joken.ToSunpou_2 = PI_ToSunpou_2
            m_Joken.ToSunpou_4 = PI_ToSunpou_4

            ' PO_Data is cleared before the read. On a read failure or no data, the caller gets an
            ' initialised structure with CNTER -1 rather than its previous contents.
            PO_Data.Initialize()

            SQLtxt = ""
            'ＳＱＬの作成
            SQLtxt = FncMakeSqlRead()

            SourceDs = New DataSet
            ' The empty table name means the result is taken from Tables(0) below.
            com01Ret = m_Com01.ExecuteAdapter(SQLtxt, SourceDs, "")

            '読み込みが失敗の場合
            If com01Ret < 0 Then
                '読込み失敗
                PO_ErrMsg = "鋼種形状寸法別単価マスタの読み込みに失敗しました。"
                Exit Function
            End If

            '該当データなしの場合
            If com01Ret = Com01Def.Com01Err.Inv Then
                ' No match leaves PO_Data in its initialised state and returns C_ERR_NODATA.
                GetOneKousyuTnk = C_ERR_NODATA
                SourceDs.Dispose()
                SourceDs = Nothing
                Exit Function
            End If

            '読み込みが成功の場合
            SetToStruct(SourceDs.Tables(0).Rows(0), PO_Data)

            ' Only the first row was copied. With all three sizes blank, every size of the key
            ' matches, and the row kept follows the ORDER BY: smallest TO_SUNPOU_1, then
            ' TO_SUNPOU_2, then TO_SUNPOU_4. For example, with size rows 10, 20 and 30 of the same
            ' codes, the size-10 row is returned.
            SourceDs.Dispose()
            SourceDs = Nothing

            GetOneKousyuTnk = C_OK
            Exit Function

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' The message ends with this class's type name and GetOneKousyuTnk, after the
            ' exception text.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
            Exit Function

        Finally
            Try
                If SourceDs IsNot Nothing Then
                    SourceDs.Dispose()
                End If
            Catch ex As Exception
                '戻り値に影響なし
            End Try
        End Try

    End Function


    '================================================================================
    '     関 数 名 : FncInsert
    '     機能概要 : 鋼種形状寸法単価マスタ登録処理
    '     戻り値   : 0    : 正常終了
    '                以外 : エラー。
    '================================================================================
    Public Function FncInsert(ByRef PI_AddStruct As gtypKousyuTnk, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer

        Dim com01Ret As Com01Def.Com01Err                 'COM01の戻り値を取得する変数 

        ' Set only when this call began the transaction itself. Finally rolls back only in that
        ' case, so with PI_CanCommit False a failure leaves the caller's transaction for the
        ' caller to end.
        Dim iCommitCtlFlg As Boolean = False    'コミットの制御フラグ

        Dim sb As New System.Text.StringBuilder 'SQL文の作成に使用

        ' Failure codes are -100 for a duplicate key, -115 for a lock error, and C_ERR for
        ' anything else, including transaction, commit and exception failures.
        FncInsert = C_ERR                     '終了ステータス

        Try


            PO_ErrMsg = ""

            'トランザクション開始
            If PI_CanCommit = True Then
                ' The transaction is opened on the shared Com01 only when this call owns the
                ' commit.
                com01Ret = m_Com01.BeginTrans()
                'エラーがあった時は終了
                If com01Ret <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo INSERT_PROC_END
                Else
                    iCommitCtlFlg = True    'コミットの制御フラグON
                End If
            End If


            'SQL(Insert)の作成　***
            sb.Length = 0                           'SQL文の初期化
            ' The key columns and both prices are written. KAISYA_CD comes from gstrKaiCd, not
            ' from the structure. CNTER is not listed, so the inserted row gets whatever value the
            ' table supplies for it.
            sb.AppendLine(" INSERT INTO M59_KOUSYU_TNK ( ")
            sb.AppendLine(" KAISYA_CD, ")
            sb.AppendLine(" JIGYOU_CD, ")
            sb.AppendLine(" TANKA_KBN, ")
            sb.AppendLine(" KOUSYU_CD, ")
            sb.AppendLine(" KEIJOU_CD, ")
            sb.AppendLine(" TOKSK_RANK_CD, ")
            sb.AppendLine(" TO_SUNPOU_1, ")
            sb.AppendLine(" TO_SUNPOU_2, ")
            sb.AppendLine(" TO_SUNPOU_4, ")

            ' 規格の追加
            sb.AppendLine(" TANKA, ")
            sb.AppendLine(" CUT_TANKA, ")

            '追加項目
            sb.AppendLine(" TRK_YMD, ")
            sb.AppendLine(" MNT_YMD, ")
            sb.AppendLine(" INPMAN ")
            sb.AppendLine(" )VALUES( ")
            sb.AppendLine("'" & gstrKaiCd & "', ")
            sb.AppendLine("'" & FncSqlStr(PI_AddStruct.JIGYOU_CD) & "', ")
            sb.AppendLine("'" & FncSqlStr(PI_AddStruct.TANKA_KBN) & "', ")
            sb.AppendLine("'" & FncSqlStr(PI_AddStruct.KOUSYU_CD) & "', ")
            sb.AppendLine("'" & FncSqlStr(PI_AddStruct.KEIJOU_CD) & "', ")
            sb.AppendLine("'" & FncSqlStr(PI_AddStruct.TOKSK_RANK_CD) & "', ")
            ' The sizes and prices are Decimal and go into the SQL unquoted, after the quoted
            ' codes.
            sb.AppendLine(PI_AddStruct.TO_SUNPOU_1 & ", ")
            sb.AppendLine(PI_AddStruct.TO_SUNPOU_2 & ", ")
            sb.AppendLine(PI_AddStruct.TO_SUNPOU_4 & ", ")
            sb.AppendLine(PI_AddStruct.TANKA & ", ")
            sb.AppendLine(PI_AddStruct.CUT_TANKA & ", ")
            sb.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
            sb.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
            sb.AppendLine("'" & FncSqlStr(PI_AddStruct.INPMAN) & "' ")
            sb.AppendLine(") ")

            'トランザクション内でInsertSQL文発行

            com01Ret = m_Com01.RunSql(sb.ToString)

            '判定（主キー重複）
            If com01Ret = Com01Def.Com01Err.PrKeyErr Then
                ' A duplicate key means a row with the same codes and sizes already exists for the
                ' company. The message lists the key values so the user can identify it.
                PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                PO_ErrMsg = PO_ErrMsg & _
                            "(鋼種形状寸法単価マスタ　鋼種ｺｰﾄﾞ[" & PI_AddStruct.KOUSYU_CD & "]、" & _
                                                     "形状ｺｰﾄﾞ[" & PI_AddStruct.KEIJOU_CD & "]、" & _
                                                     "単価区分[" & PI_AddStruct.TANKA_KBN & "]、" & _
                                                     "得意先ﾗﾝｸｺｰﾄﾞ[" & PI_AddStruct.TOKSK_RANK_CD & "]、" & _
                                                     "To寸法１[" & PI_AddStruct.TO_SUNPOU_1 & "]、" & _
                                                     "To寸法２[" & PI_AddStruct.TO_SUNPOU_2 & "]、" & _
                                                     "To寸法４[" & PI_AddStruct.TO_SUNPOU_4 & "])"
                ' -100 lets the caller tell a duplicate apart from other failures.
                FncInsert = -100
                GoTo INSERT_PROC_END
            End If
            'ロックエラー判定
            If com01Ret = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & _
                            "(鋼種形状寸法単価マスタ　鋼種ｺｰﾄﾞ[" & PI_AddStruct.KOUSYU_CD & "]、" & _
                            "形状ｺｰﾄﾞ[" & PI_AddStruct.KEIJOU_CD & "]、" & _
                            "単価区分[" & PI_AddStruct.TANKA_KBN & "]、" & _
                            "得意先ﾗﾝｸｺｰﾄﾞ[" & PI_AddStruct.TOKSK_RANK_CD & "]、" & _
                            "To寸法１[" & PI_AddStruct.TO_SUNPOU_1 & "]、" & _
                            "To寸法２[" & PI_AddStruct.TO_SUNPOU_2 & "]、" & _
                            "To寸法４[" & PI_AddStruct.TO_SUNPOU_4 & "])"
                ' -115 is the lock-error code that FncUpdate and FncDelete also return.
                FncInsert = -115
                GoTo INSERT_PROC_END
            End If
            '判定（その他はエラー）***
            If com01Ret <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "鋼種形状寸法単価マスタの追加に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & _
                            "(鋼種形状寸法単価マスタ　鋼種ｺｰﾄﾞ[" & PI_AddStruct.KOUSYU_CD & "]、" & _
                            "形状ｺｰﾄﾞ[" & PI_AddStruct.KEIJOU_CD & "]、" & _
                            "単価区分[" & PI_AddStruct.TANKA_KBN & "]、" & _
                            "得意先ﾗﾝｸｺｰﾄﾞ[" & PI_AddStruct.TOKSK_RANK_CD & "]、" & _
                            "To寸法１[" & PI_AddStruct.TO_SUNPOU_1 & "]、" & _
                            "To寸法２[" & PI_AddStruct.TO_SUNPOU_2 & "]、" & _
                            "To寸法４[" & PI_AddStruct.TO_SUNPOU_4 & "])"
                ' Leaves FncInsert at C_ERR, so Finally rolls back if this call owns the
                ' transaction.
                GoTo INSERT_PROC_END
            End If
            'コミット　***
            If PI_CanCommit = True Then
                ' If Commit fails, the result stays C_ERROR and the flag is still set, so Finally
                ' attempts a rollback.
                If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "コミットに失敗しました。"
                    Exit Function
                End If
                iCommitCtlFlg = False    'コミットの制御フラグOFF
            End If

            ' With PI_CanCommit False this is reached without any commit, and the insert becomes
            ' permanent only when the caller commits.
            FncInsert = C_OK

' Error branches jump here. Leaving the Try still runs Finally, which decides on rollback from
' FncInsert and the flag.
INSERT_PROC_END:
            '   終了処理 ***
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            ' Uses the non-short-circuit And, so all three comparisons are evaluated; none of them
            ' has side effects.
            If FncInsert <> C_OK And PI_CanCommit = True And iCommitCtlFlg = True Then    'エラーの時、ロールバック***
                m_Com01.RollBack()
                iCommitCtlFlg = False    'コミットの制御フラグOFF
            End If
        End Try

    End Function

    '================================================================================
    '     関 数 名 : FncUpdate
    '     機能概要 : 鋼種形状寸法単価マスタ更新処理
    '     戻り値   : 0    : 正常終了
    '                以外 : エラー。
    '================================================================================
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypKousyuTnk, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer

        Dim com01Ret As Com01Def.Com01Err                 'COM01の戻り値を取得する変数 

        Dim iCommitCtlFlg As Boolean = False    'コミットの制御フラグ

        Dim sb As New System.Text.StringBuilder 'SQL文の作成に使用
        ' Receives from RunSql the count that is checked against 1 below as the number of updated
        ' rows.
        Dim iRet As Integer                     'メソッドの戻り値を取得する変数
        Dim lErr_No As Integer                  'ロック処理の戻り値

        FncUpdate = C_ERR                     '終了ステータス

        Try


            PO_ErrMsg = ""

            'トランザクション開始
            If PI_CanCommit = True Then
                com01Ret = m_Com01.BeginTrans()
                'エラーがあった時は終了
                If com01Ret <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo FncUpdate_PROC_END
                Else
                    ' From here on, any path that does not reach C_OK ends in a rollback in
                    ' Finally.
                    iCommitCtlFlg = True    'コミットの制御フラグON
                End If
            End If

            'ロック制御★
            lErr_No = FncLockMyRec(PI_UpdStruct, PO_ErrMsg, PI_UpdStruct.CNTER)
            ' FncLockMyRec locks the row and compares its CNTER with PI_UpdStruct.CNTER. Example:
            ' a screen read CNTER 3, and another user saved in between so the row now holds 4. The
            ' check sees 4 <> 3 and returns -100, which this method returns unchanged. A missing
            ' row gives -150 instead.
            If lErr_No <> C_OK Then
                FncUpdate = lErr_No
                GoTo FncUpdate_PROC_END
            End If

            'SQL(Update)の作成　***
            sb.Length = 0                           'SQL文の初期化
            ' Only the two prices, the maintenance date, the input person and the counter change.
            ' The key columns appear only in the WHERE clause.
            sb.AppendLine(" UPDATE M59_KOUSYU_TNK SET ")

            sb.AppendLine(" TANKA = " & PI_UpdStruct.TANKA & ", ")
            sb.AppendLine(" CUT_TANKA = " & PI_UpdStruct.CUT_TANKA & ", ")

            sb.AppendLine(" MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "', ")
            sb.AppendLine(" INPMAN = '" & FncSqlStr(PI_UpdStruct.INPMAN) & "',  ")
            ' Incrementing CNTER is what the check in FncLockMyRec relies on. Anyone still holding
            ' the old value gets -100 on their next update of this row.
            sb.AppendLine(" CNTER = (CNTER + 1) ")
            sb.AppendLine(" WHERE ")
            sb.AppendLine(" JIGYOU_CD = '" & FncSqlStr(PI_UpdStruct.JIGYOU_CD) & "' AND ")
            sb.AppendLine(" TANKA_KBN = '" & FncSqlStr(PI_UpdStruct.TANKA_KBN) & "' AND ")
            sb.AppendLine(" KOUSYU_CD = '" & FncSqlStr(PI_UpdStruct.KOUSYU_CD) & "' AND ")
            sb.AppendLine(" KEIJOU_CD = '" & FncSqlStr(PI_UpdStruct.KEIJOU_CD) & "' AND ")
            sb.AppendLine(" TOKSK_RANK_CD = '" & FncSqlStr(PI_UpdStruct.TOKSK_RANK_CD) & "' AND ")
            sb.AppendLine(" TO_SUNPOU_1 = " & PI_UpdStruct.TO_SUNPOU_1 & " AND ")
            sb.AppendLine(" TO_SUNPOU_2 = " & PI_UpdStruct.TO_SUNPOU_2 & " AND ")
            sb.AppendLine(" TO_SUNPOU_4 = " & PI_UpdStruct.TO_SUNPOU_4 & " AND ")

            ' The WHERE uses the same full key that FncLockMyRec locked, so the UPDATE targets the
            ' locked row.
            sb.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "'  ")


            'トランザクション内でUpdateSQL文発行
            com01Ret = m_Com01.RunSql(sb.ToString, iRet)

            'ロックエラー判定
            If com01Ret = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & _
                            "(鋼種形状寸法単価マスタ　鋼種ｺｰﾄﾞ[" & PI_UpdStruct.KOUSYU_CD & "]、" & _
                            "形状ｺｰﾄﾞ[" & PI_UpdStruct.KEIJOU_CD & "]、" & _
                            "単価区分[" & PI_UpdStruct.TANKA_KBN & "]、" & _
                            "得意先ﾗﾝｸｺｰﾄﾞ[" & PI_UpdStruct.TOKSK_RANK_CD & "]、" & _
                            "To寸法１[" & PI_UpdStruct.TO_SUNPOU_1 & "]、" & _
                            "To寸法２[" & PI_UpdStruct.TO_SUNPOU_2 & "]、" & _
                            "To寸法４[" & PI_UpdStruct.TO_SUNPOU_4 & "])"
                FncUpdate = -115
                GoTo FncUpdate_PROC_END
            End If

            '判定（その他はエラー）***
            If com01Ret <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "鋼種形状寸法単価マスタの更新に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & _
                            "(鋼種形状寸法単価マスタ　鋼種ｺｰﾄﾞ[" & PI_UpdStruct.KOUSYU_CD & "]、" & _
                            "形状ｺｰﾄﾞ[" & PI_UpdStruct.KEIJOU_CD & "]、" & _
                            "単価区分[" & PI_UpdStruct.TANKA_KBN & "]、" & _
                            "得意先ﾗﾝｸｺｰﾄﾞ[" & PI_UpdStruct.TOKSK_RANK_CD & "]、" & _
                            "To寸法１[" & PI_UpdStruct.TO_SUNPOU_1 & "]、" & _
                            "To寸法２[" & PI_UpdStruct.TO_SUNPOU_2 & "]、" & _
                            "To寸法４[" & PI_UpdStruct.TO_SUNPOU_4 & "])"
                GoTo FncUpdate_PROC_END
            End If

            '判定（更新データなし）***
            If iRet <> 1 Then
                ' Anything other than exactly one changed row is treated as an error, and the
                ' result stays C_ERR.
                PO_ErrMsg = "更新データがありませんでした。"
                PO_ErrMsg = PO_ErrMsg & _
                            "(鋼種形状寸法単価マスタ　鋼種ｺｰﾄﾞ[" & PI_UpdStruct.KOUSYU_CD & "]、" & _
                            "形状ｺｰﾄﾞ[" & PI_UpdStruct.KEIJOU_CD & "]、" & _
                            "単価区分[" & PI_UpdStruct.TANKA_KBN & "]、" & _
                            "得意先ﾗﾝｸｺｰﾄﾞ[" & PI_UpdStruct.TOKSK_RANK_CD & "]、" & _
                            "To寸法１[" & PI_UpdStruct.TO_SUNPOU_1 & "]、" & _
                            "To寸法２[" & PI_UpdStruct.TO_SUNPOU_2 & "]、" & _
                            "To寸法４[" & PI_UpdStruct.TO_SUNPOU_4 & "])"
                GoTo FncUpdate_PROC_END
            End If


            'コミット　***
            If PI_CanCommit = True Then
                ' A failed commit leaves FncUpdate at C_ERR and the flag set, so Finally rolls
                ' back.
                If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "コミットに失敗しました。"
                    Exit Function
                End If
                iCommitCtlFlg = False    'コミットの制御フラグOFF
            End If

            FncUpdate = C_OK

FncUpdate_PROC_END:
            '   終了処理 ***
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If FncUpdate <> C_OK And PI_CanCommit = True And iCommitCtlFlg = True Then    'エラーの時、ロールバック***
                m_Com01.RollBack()
                iCommitCtlFlg = False    'コミットの制御フラグOFF
            End If
        End Try


    End Function


    '================================================================================
    '     関 数 名 : FncDelete
    '     機能概要 : 鋼種形状寸法単価マスタ削除処理
    '     戻り値   : 0    : 正常終了
    '                以外 : エラー。
    '================================================================================
    Public Function FncDelete(ByRef PI_DelStruct As gtypKousyuTnk, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer

        Dim com01Ret As Com01Def.Com01Err                 'COM01の戻り値を取得する変数 

        Dim iCommitCtlFlg As Boolean = False    'コミットの制御フラグ

        Dim sb As New System.Text.StringBuilder 'SQL文の作成に使用
        Dim lErr_No As Integer                  'ロック処理の戻り値

        FncDelete = C_ERR                     '終了ステータス

        Try


            PO_ErrMsg = ""

            'トランザクション開始
            If PI_CanCommit = True Then
                com01Ret = m_Com01.BeginTrans()
                'エラーがあった時は終了
                If com01Ret <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo FncDelete_PROC_END
                Else
                    iCommitCtlFlg = True    'コミットの制御フラグON
                End If
            End If

            'ロック制御★
            lErr_No = FncLockMyRec(PI_DelStruct, PO_ErrMsg)
            ' No counter is passed, so FncLockMyRec uses -1 and skips the CNTER comparison. The
            ' delete goes ahead even if the row changed since it was read, but stops with -150 if
            ' the row is already gone.
            If lErr_No <> C_OK Then
                FncDelete = lErr_No
                GoTo FncDelete_PROC_END
            End If


            'SQL(Delete)の作成　***
            sb.Length = 0                           'SQL文の初期化
            ' Deletes by the full key within the company, the same row FncLockMyRec just locked.
            sb.AppendLine(" DELETE FROM M59_KOUSYU_TNK ")
            sb.AppendLine(" WHERE ")
            sb.AppendLine(" JIGYOU_CD = '" & FncSqlStr(PI_DelStruct.JIGYOU_CD) & "' AND ")
            sb.AppendLine(" TANKA_KBN = '" & FncSqlStr(PI_DelStruct.TANKA_KBN) & "' AND ")
            sb.AppendLine(" KOUSYU_CD = '" & FncSqlStr(PI_DelStruct.KOUSYU_CD) & "' AND ")
            sb.AppendLine(" KEIJOU_CD = '" & FncSqlStr(PI_DelStruct.KEIJOU_CD) & "' AND ")
            sb.AppendLine(" TOKSK_RANK_CD = '" & FncSqlStr(PI_DelStruct.TOKSK_RANK_CD) & "' AND ")
            sb.AppendLine(" TO_SUNPOU_1 = " & PI_DelStruct.TO_SUNPOU_1 & " AND ")
            sb.AppendLine(" TO_SUNPOU_2 = " & PI_DelStruct.TO_SUNPOU_2 & " AND ")
            sb.AppendLine(" TO_SUNPOU_4 = " & PI_DelStruct.TO_SUNPOU_4 & " AND ")
            sb.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            'トランザクション内でDeleteSQL文発行
            com01Ret = m_Com01.RunSql(sb.ToString)
            'ロックエラー判定
            If com01Ret = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & _
                            "(鋼種形状寸法単価マスタ　鋼種ｺｰﾄﾞ[" & PI_DelStruct.KOUSYU_CD & "]、" & _
                            "形状ｺｰﾄﾞ[" & PI_DelStruct.KEIJOU_CD & "]、" & _
                            "単価区分[" & PI_DelStruct.TANKA_KBN & "]、" & _
                            "得意先ﾗﾝｸｺｰﾄﾞ[" & PI_DelStruct.TOKSK_RANK_CD & "]、" & _
                            "To寸法１[" & PI_DelStruct.TO_SUNPOU_1 & "]、" & _
                            "To寸法２[" & PI_DelStruct.TO_SUNPOU_2 & "]、" & _
                            "To寸法４[" & PI_DelStruct.TO_SUNPOU_4 & "])"
                ' -115 matches the lock-error code of FncInsert and FncUpdate.
                FncDelete = -115
                GoTo FncDelete_PROC_END
            End If
            '判定（その他はエラー）***
            If com01Ret <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "鋼種形状寸法単価マスタの更新に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & _
                            "(鋼種形状寸法単価マスタ　鋼種ｺｰﾄﾞ[" & PI_DelStruct.KOUSYU_CD & "]、" & _
                            "形状ｺｰﾄﾞ[" & PI_DelStruct.KEIJOU_CD & "]、" & _
                            "単価区分[" & PI_DelStruct.TANKA_KBN & "]、" & _
                            "得意先ﾗﾝｸｺｰﾄﾞ[" & PI_DelStruct.TOKSK_RANK_CD & "]、" & _
                            "To寸法１[" & PI_DelStruct.TO_SUNPOU_1 & "]、" & _
                            "To寸法２[" & PI_DelStruct.TO_SUNPOU_2 & "]、" & _
                            "To寸法４[" & PI_DelStruct.TO_SUNPOU_4 & "])"
                GoTo FncDelete_PROC_END
            End If

            'コミット　***
            If PI_CanCommit = True Then
                If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "コミットに失敗しました。"
                    Exit Function
                End If
                iCommitCtlFlg = False    'コミットの制御フラグOFF
            End If

            ' With PI_CanCommit False this is reached without a commit; the caller's commit or
            ' rollback decides the outcome.
            FncDelete = C_OK

FncDelete_PROC_END:
            '   終了処理 ***
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If FncDelete <> C_OK And PI_CanCommit = True And iCommitCtlFlg = True Then    'エラーの時、ロールバック***
                m_Com01.RollBack()
                iCommitCtlFlg = False    'コミットの制御フラグOFF
            End If
        End Try


    End Function

    '================================================================================
    '     関 数 名 : FncLockMyRec
    '     機能概要 : ロック処理
    '     戻り値   : 0    : 正常終了
    '                以外 : エラー。
    '================================================================================
    Public Function FncLockMyRec(ByVal PI_Tnk As gtypKousyuTnk, _
                                 ByRef PO_ErrMsg As String, _
                                 Optional ByVal PI_OldCnter As Integer = -1) As Integer

        Dim com01Ret As Com01Def.Com01Err                 'COM01の戻り値を取得する変数 
        Dim sb As New System.Text.StringBuilder 'SQL文の作成に使用
        Dim DsLock As DataSet = Nothing

        ' Returns C_OK when the row exists and, if a counter was given, still holds that counter.
        ' It returns -100 when the counter differs, -150 when the row is missing, and C_ERR for a
        ' lock conflict or any other failure.
        FncLockMyRec = C_ERR

        Try
            PO_ErrMsg = ""

            'SELECT ( Update lock発行 ) ***
            sb.Length = 0                       'SQL文の初期化
            ' UPDLOCK holds an update lock on the matched row until the enclosing transaction
            ' ends, so another session asking for the same lock is blocked until this one commits
            ' or rolls back. Outside a transaction, the lock ends with the statement.
            sb.AppendLine(" SELECT CNTER FROM M59_KOUSYU_TNK WITH (UPDLOCK) ")
            sb.AppendLine(" WHERE ")
            sb.AppendLine(" JIGYOU_CD = '" & FncSqlStr(PI_Tnk.JIGYOU_CD) & "' AND ")
            sb.AppendLine(" TANKA_KBN = '" & FncSqlStr(PI_Tnk.TANKA_KBN) & "' AND ")
            sb.AppendLine(" KOUSYU_CD = '" & FncSqlStr(PI_Tnk.KOUSYU_CD) & "' AND ")
            sb.AppendLine(" KEIJOU_CD = '" & FncSqlStr(PI_Tnk.KEIJOU_CD) & "' AND ")
            sb.AppendLine(" TOKSK_RANK_CD = '" & FncSqlStr(PI_Tnk.TOKSK_RANK_CD) & "' AND ")
            sb.AppendLine(" TO_SUNPOU_1 = " & PI_Tnk.TO_SUNPOU_1 & " AND ")
            sb.AppendLine(" TO_SUNPOU_2 = " & PI_Tnk.TO_SUNPOU_2 & " AND ")
            sb.AppendLine(" TO_SUNPOU_4 = " & PI_Tnk.TO_SUNPOU_4 & " AND ")
            sb.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            DsLock = New DataSet
            com01Ret = m_Com01.ExecuteAdapter(sb.ToString, DsLock, "")

            '判定（ロック中）***
            If com01Ret = Com01Def.Com01Err.LockErr Then
                ' A lock conflict here leaves the result at C_ERR, not the -115 the write methods
                ' use.
                PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                PO_ErrMsg = PO_ErrMsg & _
                            "(鋼種形状寸法単価マスタ　鋼種ｺｰﾄﾞ[" & PI_Tnk.KOUSYU_CD & "]、" & _
                            "形状ｺｰﾄﾞ[" & PI_Tnk.KEIJOU_CD & "]、" & _
                            "単価区分[" & PI_Tnk.TANKA_KBN & "]、" & _
                            "得意先ﾗﾝｸｺｰﾄﾞ[" & PI_Tnk.TOKSK_RANK_CD & "]、" & _
                            "To寸法１[" & PI_Tnk.TO_SUNPOU_1 & "]、" & _
                            "To寸法２[" & PI_Tnk.TO_SUNPOU_2 & "]、" & _
                            "To寸法４[" & PI_Tnk.TO_SUNPOU_4 & "])"
                GoTo Lock_PROC_END
            End If

            '判定（その他はエラー）***
            Select Case com01Ret

                ' The counter check is skipped when PI_OldCnter is -1, the default and the value
                ' Initialize gives CNTER. Otherwise the first row's CNTER must equal it; for
                ' example, 4 read against 3 expected returns -100.
                Case Com01Def.Com01Err.Ok
                    '判定（更新処理中のレコードが他で更新された）***
                    If PI_OldCnter <> -1 AndAlso CInt(DsLock.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                        PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                        PO_ErrMsg = PO_ErrMsg & _
                                    "(鋼種形状寸法単価マスタ　鋼種ｺｰﾄﾞ[" & PI_Tnk.KOUSYU_CD & "]、" & _
                                    "形状ｺｰﾄﾞ[" & PI_Tnk.KEIJOU_CD & "]、" & _
                                    "単価区分[" & PI_Tnk.TANKA_KBN & "]、" & _
                                    "得意先ﾗﾝｸｺｰﾄﾞ[" & PI_Tnk.TOKSK_RANK_CD & "]、" & _
                                    "To寸法１[" & PI_Tnk.TO_SUNPOU_1 & "]、" & _
                                    "To寸法２[" & PI_Tnk.TO_SUNPOU_2 & "]、" & _
                                    "To寸法４[" & PI_Tnk.TO_SUNPOU_4 & "])"
                        FncLockMyRec = -100
                        GoTo Lock_PROC_END
                    End If

                ' Inv means the SELECT found no row with this key, which is reported as deleted by
                ' another process.
                Case Com01Def.Com01Err.Inv
                    '判定（レコードが削除されていた）***
                    PO_ErrMsg = "他の端末または他の処理により削除されています。"
                    PO_ErrMsg = PO_ErrMsg & _
                                "(鋼種形状寸法単価マスタ　鋼種ｺｰﾄﾞ[" & PI_Tnk.KOUSYU_CD & "]、" & _
                                "形状ｺｰﾄﾞ[" & PI_Tnk.KEIJOU_CD & "]、" & _
                                "単価区分[" & PI_Tnk.TANKA_KBN & "]、" & _
                                "得意先ﾗﾝｸｺｰﾄﾞ[" & PI_Tnk.TOKSK_RANK_CD & "]、" & _
                                "To寸法１[" & PI_Tnk.TO_SUNPOU_1 & "]、" & _
                                "To寸法２[" & PI_Tnk.TO_SUNPOU_2 & "]、" & _
                                "To寸法４[" & PI_Tnk.TO_SUNPOU_4 & "])"
                    FncLockMyRec = -150
                    GoTo Lock_PROC_END

                Case Else
                    PO_ErrMsg = "ロックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & _
                                "(鋼種形状寸法単価マスタ　鋼種ｺｰﾄﾞ[" & PI_Tnk.KOUSYU_CD & "]、" & _
                                "形状ｺｰﾄﾞ[" & PI_Tnk.KEIJOU_CD & "]、" & _
                                "単価区分[" & PI_Tnk.TANKA_KBN & "]、" & _
                                "得意先ﾗﾝｸｺｰﾄﾞ[" & PI_Tnk.TOKSK_RANK_CD & "]、" & _
                                "To寸法１[" & PI_Tnk.TO_SUNPOU_1 & "]、" & _
                                "To寸法２[" & PI_Tnk.TO_SUNPOU_2 & "]、" & _
                                "To寸法４[" & PI_Tnk.TO_SUNPOU_4 & "])"
                    GoTo Lock_PROC_END

            End Select

            ' Released here on success. The jumps to Lock_PROC_END skip this line and leave the
            ' DataSet to Finally.
            DsLock.Dispose()
            DsLock = Nothing

            FncLockMyRec = C_OK

Lock_PROC_END:
            '終了処理 ***
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            Try
                If DsLock IsNot Nothing Then
                    DsLock.Dispose()
                End If
            Catch ex As Exception
                '戻り値に影響なし
            End Try
        End Try

    End Function

    ''' <summary>
    ''' Conditions for FncMakeSqlRead, all held as text so that blank can mean no condition. The
    ''' three sizes are parsed to Decimal only when they are not blank.
    ''' </summary>
    Public Structure gtypSearch

        Public JigyouCd As String
        Public TankaKbn As String
        Public KousyuCd As String
        Public KeijouCd As String
        Public TokskRankCd As String
        Public ToSunpou_1 As String
        Public ToSunpou_2 As String
        Public ToSunpou_4 As String

        ''' <summary>
        ''' Sets every field to an empty string rather than leaving Nothing.
        ''' </summary>
        Public Sub Initialize()

            JigyouCd = ""
            TankaKbn = ""
            KousyuCd = ""
            KeijouCd = ""
            TokskRankCd = ""
            ToSunpou_1 = ""
            ToSunpou_2 = ""
            ToSunpou_4 = ""

        End Sub
    End Structure

    ''' <summary>
    ''' One price row as filled by SetToStruct and as written by FncInsert, FncUpdate and FncDelete.
    ''' The key is the five codes plus the three sizes within the company. The three name fields are
    ''' filled by reads and are not used by the writes.
    ''' </summary>
    Public Structure gtypKousyuTnk
        Public JIGYOU_CD As String
        Public TANKA_KBN As String
        Public KOUSYU_CD As String
        Public KEIJOU_CD As String
        Public TOKSK_RANK_CD As String
        Public TO_SUNPOU_1 As Decimal
        Public TO_SUNPOU_2 As Decimal
        Public TO_SUNPOU_4 As Decimal

        Public TANKA As Decimal
        Public CUT_TANKA As Decimal
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public INPMAN As String
        Public CNTER As Integer
        Public JIGYOU_RM As String
        Public KOUSYU_NM As String
        Public KEIJOU_NM As String
        Public KousinSiji As MstDef.defKousin

        Public Sub Initialize()

            JIGYOU_CD = ""
            TANKA_KBN = ""
            KOUSYU_CD = ""
            KEIJOU_CD = ""
            TOKSK_RANK_CD = ""
            ' Assigning Nothing to a Decimal sets it to 0.
            TO_SUNPOU_1 = Nothing
            TO_SUNPOU_2 = Nothing
            TO_SUNPOU_4 = Nothing
            TANKA = Nothing
            CUT_TANKA = Nothing
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            ' -1 means the counter is unknown. FncLockMyRec treats -1 as no counter check, so an
            ' update from a structure that no read ever filled skips the concurrency check.
            CNTER = -1
            JIGYOU_RM = ""
            KOUSYU_NM = ""
            KEIJOU_NM = ""
            KousinSiji = MstDef.defKousin.Skip


        End Sub
    End Structure


    '=========================================
    '   関数名   : FncDeleteAll
    '   機能     : 単価・切断単価が０のデータを削除する
    '   戻り値   : integer
    '=========================================
    Public Function FncDeleteAll(ByRef PO_ErrMsg As String) As Integer

        Dim com01Ret As Com01Def.Com01Err  'COM01の戻り値を取得する変数 
        Dim iTransCtlFlg As Boolean = False     'トランザクション制御フラグ
        Dim sb As New System.Text.StringBuilder

        ' Always runs its own transactions and works in two committed steps. First it deletes
        ' every zero-price row of the company except a row whose three sizes are all 999999.99.
        ' Then, in a new transaction, it finds each code combination whose prices total zero over
        ' all its sizes and deletes all of that combination's rows. The first step stays committed
        ' even if the second fails.
        FncDeleteAll = C_ERR

        Dim LeftZeroList As New List(Of gtypKousyuTnk)
        Dim TmpLeftZerotnk As New gtypKousyuTnk


        Try
            PO_ErrMsg = ""

            '   開始処理 ***
            'トランザクション開始
            com01Ret = m_Com01.BeginTrans()
            If com01Ret <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            iTransCtlFlg = True   'トランザクション中

            'SQL(Delete)の作成　***
            sb.Length = 0                           'SQL文の初期化
            sb.AppendLine(" DELETE  FROM M59_KOUSYU_TNK WHERE   ")
            sb.AppendLine(" TANKA =0 AND CUT_TANKA=0 AND   ")
            ' Example: a key with a zero-price row at size 10 and a zero-price row with all sizes
            ' 999999.99 loses the size-10 row here and keeps the other. The second step then
            ' totals the key's remaining prices to 0 and removes that row as well. If the
            ' 999999.99 row had TANKA 100, it would survive both steps.
            sb.AppendLine(" NOT(TO_SUNPOU_1=" & 999999.99D & " AND TO_SUNPOU_2=" & 999999.99D & " AND TO_SUNPOU_4=" & 999999.99D & ") AND   ")
            sb.AppendLine(" KAISYA_CD ='" & gstrKaiCd & "'  ")

            'DeleteSQL文発行
            com01Ret = m_Com01.RunSql(sb.ToString)
            '判定（その他はエラー）***
            Select Case com01Ret
                ' Inv is accepted like Ok, so having nothing to delete does not stop the run.
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                Case Else
                    '判定
                    PO_ErrMsg = "鋼種形状寸法単価マスタの削除に失敗しました。"
                    GoTo DeleteAll_PROC_END
            End Select

            ' A failed commit leaves the flag set, so Finally rolls back this first step.
            If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "コミットに失敗しました。"
                Exit Function
            End If
            ' Cleared before the new BeginTrans, so if that call fails, Finally does not roll back
            ' a transaction that never started.
            iTransCtlFlg = False
            com01Ret = m_Com01.BeginTrans()
            If com01Ret <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            iTransCtlFlg = True   'トランザクション中

            '処理対象のデータの読込　***
            'SQL文の作成
            sb.Length = 0                           'SQL文の初期化

            sb.AppendLine(" SELECT  ")
            sb.AppendLine(" A.KAISYA_CD, ")
            sb.AppendLine(" A.JIGYOU_CD, ")
            sb.AppendLine(" A.TANKA_KBN, ")
            sb.AppendLine(" A.KOUSYU_CD, ")
            sb.AppendLine(" A.KEIJOU_CD, ")
            sb.AppendLine(" A.TOKSK_RANK_CD ")

            sb.AppendLine(" FROM ")
            sb.AppendLine(" ( ")
            sb.AppendLine(" SELECT  ")
            sb.AppendLine(" KAISYA_CD, ")
            sb.AppendLine(" JIGYOU_CD, ")
            sb.AppendLine(" TANKA_KBN, ")
            sb.AppendLine(" KOUSYU_CD, ")
            sb.AppendLine(" KEIJOU_CD, ")
            sb.AppendLine(" TOKSK_RANK_CD, ")
            sb.AppendLine(" SUM(TANKA) AS TANKA, ")

            sb.AppendLine(" SUM(CUT_TANKA) AS CUT_TANKA  ")
            sb.AppendLine(" FROM M59_KOUSYU_TNK  ")
            sb.AppendLine(" WHERE  KAISYA_CD='" & gstrKaiCd & "' ")
            sb.AppendLine(" GROUP BY  ")
            sb.AppendLine(" KAISYA_CD, ")
            sb.AppendLine(" JIGYOU_CD, ")
            sb.AppendLine(" TANKA_KBN, ")
            sb.AppendLine(" KOUSYU_CD, ")
            sb.AppendLine(" KEIJOU_CD, ")
            sb.AppendLine(" TOKSK_RANK_CD ")
            sb.AppendLine(" ) AS A ")

            ' Keeps only groups whose summed TANKA and CUT_TANKA are both 0. Sizes are not part of
            ' the grouping, so one group covers all size rows of its codes.
            sb.AppendLine(" WHERE A.TANKA=0 AND A.CUT_TANKA =0 ")

            Dim DsInserted As New DataSet
            com01Ret = m_Com01.ExecuteAdapter(sb.ToString, DsInserted, "")

            '読み込みが失敗の場合
            If com01Ret < 0 Then
                '読込み失敗
                PO_ErrMsg = "鋼種形状寸法別単価マスタの読み込みに失敗しました。"
                ' On this exit the second transaction is still flagged, and Finally rolls it back;
                ' the first step's deletes are already committed.
                Exit Function
            End If

            If com01Ret = Com01Def.Com01Err.Inv Then
                '該当データ無し
                FncDeleteAll = C_OK
                ' Returns C_OK with the flag still set, so Finally rolls back the second
                ' transaction, which has changed nothing at this point.
                Exit Function
            End If

            For i As Integer = 0 To DsInserted.Tables(0).Rows.Count - 1
                With DsInserted.Tables(0).Rows(i)
                    ' Only the five codes are needed, because the delete below ignores sizes. Add
                    ' stores a copy of the structure, so reusing TmpLeftZerotnk is harmless.
                    TmpLeftZerotnk.Initialize()
                    TmpLeftZerotnk.JIGYOU_CD = Trim(.Item("JIGYOU_CD").ToString)
                    TmpLeftZerotnk.TANKA_KBN = Trim(.Item("TANKA_KBN").ToString)
                    TmpLeftZerotnk.KOUSYU_CD = Trim(.Item("KOUSYU_CD").ToString)
                    TmpLeftZerotnk.KEIJOU_CD = Trim(.Item("KEIJOU_CD").ToString)
                    TmpLeftZerotnk.TOKSK_RANK_CD = Trim(.Item("TOKSK_RANK_CD").ToString)

                    LeftZeroList.Add(TmpLeftZerotnk)

                End With
            Next


            ' Groups are collected first and deleted afterwards, one DELETE per group. Each DELETE
            ' removes every size row of that group within the company.
            For i As Integer = 0 To LeftZeroList.Count - 1

                sb.Length = 0                           'SQL文の初期化
                sb.AppendLine("DELETE FROM M59_KOUSYU_TNK ")
                sb.AppendLine("WHERE ")
                sb.AppendLine("JIGYOU_CD ='" & FncSqlStr(LeftZeroList(i).JIGYOU_CD) & "' AND ")
                sb.AppendLine("TANKA_KBN ='" & FncSqlStr(LeftZeroList(i).TANKA_KBN) & "' AND ")
                sb.AppendLine("KOUSYU_CD ='" & FncSqlStr(LeftZeroList(i).KOUSYU_CD) & "' AND ")
                sb.AppendLine("KEIJOU_CD ='" & FncSqlStr(LeftZeroList(i).KEIJOU_CD) & "' AND ")
                sb.AppendLine("TOKSK_RANK_CD ='" & FncSqlStr(LeftZeroList(i).TOKSK_RANK_CD) & "' AND ")
                sb.AppendLine("KAISYA_CD ='" & gstrKaiCd & "'  ")

                'DeleteSQL文発行
                com01Ret = m_Com01.RunSql(sb.ToString)
                '判定（その他はエラー）***
                Select Case com01Ret
                    ' Inv is accepted here too, so a group that no longer has rows does not abort
                    ' the loop.
                    Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                    Case Else
                        '判定
                        PO_ErrMsg = "鋼種形状寸法単価マスタの削除に失敗しました。"
                        GoTo DeleteAll_PROC_END
                End Select

            Next


            'コミット　***
            If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "コミットに失敗しました。"
                Exit Function
            End If
            ' Clearing the flag after the commit keeps Finally from rolling back committed work.
            iTransCtlFlg = False   'トランザクションｺﾐｯﾄ済

            FncDeleteAll = C_OK

DeleteAll_PROC_END:

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            ' Any exit while the flag is set, whether by error or not, rolls back only the
            ' transaction that is currently open.
            If iTransCtlFlg = True Then    'エラーの時、ロールバック***
                m_Com01.RollBack()
                iTransCtlFlg = False
            End If
        End Try

    End Function


End Class
