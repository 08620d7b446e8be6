''' <summary>
''' Reads, adds, updates and deletes rows of the M67_HYOMEN table for the company code held in
''' gstrKaiCd, sending the SQL built here through the Com01 instance given to the constructor. Both
''' GetHyoumen overloads and GetOneHyoumen build their query with FncMakeSqlRead, and SetToStruct
''' copies a fetched row into a gtypHyoumen value. FncUpdate and FncDelete call FncLockMyRec after
''' beginning the transaction and before writing, so the row is read WITH (UPDLOCK) and, for
''' updates, its CNTER is compared with the value read earlier. FncDelete calls FncDeleteCheck
''' before any transaction is opened. Each public function catches its exceptions and reports
''' through an Integer result and a message string.
''' </summary>
Public Class CLS_M67_HYOMEN
    Private Const C_CLASS_NAME As String = "CLS_M67_HYOMEN"

    ''' <summary>
    ''' データアクセスクラスのインスタンス
    ''' </summary>
    ''' <remarks></remarks>
    Public m_Com01 As Com01

    ''' <summary>
    ''' Rejecting Nothing here lets every method below call m_Com01 without checking it first.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M67_HYOMEN初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
    End Sub

#Region "構造体・列挙体宣言"
    ''' <summary>
    ''' 構造体 表面処理マスタ
    ''' </summary>
    ''' <remarks></remarks>
    Structure gtypHyoumen
        ''' <summary>
        ''' 表面処理コード　正値2桁（01～50）、マイナス値1桁（-1～-9）
        ''' </summary>
        ''' <remarks></remarks>
        Dim HYOMEN_CD As String

        ''' <summary>
        ''' 表面処理名　全角10文字
        ''' </summary>
        ''' <remarks></remarks>
        Dim HYOMEN_NM As String

        ''' <summary>
        ''' メッキ　1=有,0=無
        ''' </summary>
        ''' <remarks></remarks>
        Dim METUKE As Decimal

        ''' <summary>
        ''' データ登録日
        ''' </summary>
        ''' <remarks></remarks>
        Dim TRK_YMD As String

        ''' <summary>
        ''' データ最終編集日
        ''' </summary>
        ''' <remarks></remarks>
        Dim MNT_YMD As String

        ''' <summary>
        ''' データ作成担当者コード
        ''' </summary>
        ''' <remarks></remarks>
        Dim INPMAN As String

        ''' <summary>
        ''' データ作成担当者名称　※SQLから参照用
        ''' </summary>
        ''' <remarks></remarks>
        Dim INPMAN_RM As String

        ''' <summary>
        ''' 更新カウンター
        ''' </summary>
        ''' <remarks></remarks>
        Dim CNTER As Integer

        ''' <summary>
        ''' グリッド表示時の更新処理用区分
        ''' </summary>
        ''' <remarks></remarks>
        Dim KousinSiji As MstDef.defKousin

        ''' <summary>
        ''' CNTER is reset to -1, the same value FncLockMyRec treats as "no counter check", so a
        ''' freshly initialized structure passed to FncUpdate skips the stale-data comparison.
        ''' </summary>
        Public Sub Initialize()
            Me.HYOMEN_CD = ""
            Me.HYOMEN_NM = ""
            Me.METUKE = 0
            Me.TRK_YMD = ""
            Me.MNT_YMD = ""
            Me.INPMAN = ""
            Me.INPMAN_RM = ""
            Me.CNTER = -1
            Me.KousinSiji = MstDef.defKousin.Skip
        End Sub
    End Structure

#End Region

#Region "表面処理マスタ取得"
    ''' <summary>
    ''' 表面処理マスタの読み込み
    ''' </summary>
    ''' <param name="PO_DataList">取得データ格納リスト</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ出力先</param>
    ''' <returns>エラーの場合負数 (-1～-99   Common内で設定されたエラーコード)
    ''' (-100 :キー重複)
    ''' (-115 :更新対象レコードのロックを他の処理が保持)
    ''' (-255 :その他(パラメータエラーなど、主にプロパティの設定内容で発生するエラー))
    ''' </returns>
    ''' <remarks></remarks>
    Public Function GetHyoumen(ByRef PO_DataList As List(Of gtypHyoumen),
                       ByRef PO_ErrMsg As String) As Integer

        ' Any Exit Try that does not assign a specific code leaves -255, so -255 means a parameter
        ' error, a read failure or an exception.
        GetHyoumen = -255

        Dim strSQL As String = ""
        Dim ds As DataSet = Nothing
        ' A structure is a value type, so List.Add stores a copy and this one variable can be
        ' reused for every row.
        Dim tComArea As gtypHyoumen
        Dim ComErrCd As Com01Def.Com01Err

        tComArea = New gtypHyoumen

        Try

            '初期化
            PO_ErrMsg = ""

            ' A Nothing list gives -255 with a message and no database access.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "表面処理データを設定するリストがNothingです"
                Exit Try
            End If

            ' The list is emptied before the read, so from here on a failed or empty read leaves
            ' no stale entries.
            PO_DataList.Clear()

            'SQL文作成
            strSQL = ""
            ' An empty code makes FncMakeSqlRead return every row for the current company.
            strSQL = FncMakeSqlRead("")

            ds = New DataSet
            ComErrCd = m_Com01.ExecuteAdapter(strSQL, ds, "")
            ' Negative Com01 codes are read failures and end with -255 and a message.
            If ComErrCd < 0 Then
                PO_ErrMsg = "表面処理マスタの読み込みに失敗しました。"
                Exit Try
            End If
            ' Com01Err.Inv is the code that FncLockMyRec treats as a missing row and
            ' FncDeleteCheck as "not in use"; here it returns 15 with an empty list and an empty
            ' message.
            If ComErrCd = Com01Def.Com01Err.Inv Then
                GetHyoumen = 15
                ' Setting ds to Nothing after disposing keeps the Finally block from disposing it
                ' a second time.
                ds.Dispose() : ds = Nothing
                Exit Try
            End If

            'データリードループ
            For ii As Integer = 0 To ds.Tables(0).Rows.Count - 1
                ' SetToStruct reinitializes tComArea first, so no field carries over from the
                ' previous row.
                Call SetToStruct(ds.Tables(0).Rows(ii), tComArea)

                'Listデータセット
                PO_DataList.Add(tComArea)
            Next
            ds.Dispose() : ds = Nothing

            GetHyoumen = 0
            Exit Try

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message ends with the class and
            ' method name after the exception text.
            Dim currMethod As Reflection.MethodBase = (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & currMethod.ReflectedType.ToString() & vbCrLf & currMethod.Name

        Finally
            ' Disposes the DataSet only when an exception skipped the normal dispose, and any
            ' error from Dispose is swallowed so it cannot replace the result.
            Try
                ' Disposeの実装チェック
                If ds IsNot Nothing Then ds.Dispose()
            Catch ex As Exception
                ' Disposeのタイミングで例外が発生した場合の保険
                ' 二重freeによる不具合はこの階層までは降りてこないため。
            End Try
        End Try


    End Function

    ''' <summary>
    ''' 表面処理マスタ取得データを構造体に設定する
    ''' </summary>
    ''' <param name="PI_DataRow">設定するデータが存在するDataRow</param>
    ''' <param name="PO_Struct">表面処理データ格納先構造体</param>
    ''' <remarks></remarks>
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow,
                            ByRef PO_Struct As gtypHyoumen)

        ' Initialize runs first so that KousinSiji is always Skip for a row that has just been
        ' read.
        PO_Struct.Initialize()
        With PI_DataRow
            ' Each column is assigned from an Object without any DBNull check, so a NULL in one of
            ' these columns raises an exception that ends in the caller's Catch with -255.
            PO_Struct.HYOMEN_CD = .Item("HYOMEN_CD")
            PO_Struct.HYOMEN_NM = .Item("HYOMEN_NM")
            PO_Struct.METUKE = .Item("METUKE")
            ' The invariant culture keeps the text in the same yyyy/MM/dd HH:mm:ss layout on any
            ' machine, and FncInsert and FncUpdate write this text back unchanged when it is not
            ' empty.
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = .Item("INPMAN")
            ' INPMAN_RM is never NULL, because the query wraps it in IsNull and returns an empty
            ' string when no staff row matches.
            PO_Struct.INPMAN_RM = .Item("INPMAN_RM")
            ' Keeping the counter from the read lets a later FncUpdate detect, through
            ' FncLockMyRec, whether the row changed in the meantime.
            PO_Struct.CNTER = .Item("CNTER")
        End With

    End Sub

    ''' <summary>
    ''' 表面処理マスタの読み込み
    ''' </summary>
    ''' <param name="PO_Ds">取得するデータをセットするDataSet</param>
    ''' <param name="PI_TableNm">リードデータをセットするテーブル名
    ''' </param>
    ''' <param name="PO_ErrMsg">エラーメッセージ出力先</param>
    ''' <returns>エラーの場合負数 (-1～-99   Common内で設定されたエラーコード)
    ''' (-100 :キー重複)
    ''' (-115 :更新対象レコードのロックを他の処理が保持)
    ''' (-255 :その他(パラメータエラーなど、主にプロパティの設定内容で発生するエラー))
    ''' </returns>
    ''' <remarks></remarks>
    Public Function GetHyoumen(ByRef PO_Ds As DataSet,
                                   ByRef PI_TableNm As String,
                                   ByRef PO_ErrMsg As String) As Integer

        ' The caller owns PO_Ds, so this overload fills it under the table name PI_TableNm and
        ' never disposes it.
        GetHyoumen = -255

        Dim strSQL As String = ""
        Dim ComErrCd As Com01Def.Com01Err

        Try

            '初期化
            PO_ErrMsg = ""

            If PO_Ds Is Nothing Then
                PO_ErrMsg = "表面処理データを設定するDataSetがNothingです"
                Exit Try
            End If

            'SQL文作成
            strSQL = ""
            strSQL = FncMakeSqlRead("")

            ' Rows go straight into the caller's DataSet without conversion, so dates keep their
            ' database type instead of the formatted text SetToStruct produces.
            ComErrCd = m_Com01.ExecuteAdapter(strSQL, PO_Ds, PI_TableNm)
            If ComErrCd < 0 Then
                PO_ErrMsg = "表面処理マスタの読み込みに失敗しました。"
                Exit Try
            End If
            ' As in the list overload, Inv returns 15 and leaves no message.
            If ComErrCd = Com01Def.Com01Err.Inv Then
                GetHyoumen = 15
                Exit Try
            End If

            GetHyoumen = 0

        Catch ex As Exception
            Dim currMethod As Reflection.MethodBase = (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & currMethod.ReflectedType.ToString() & vbCrLf & currMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' SQL文（データ取得）作成
    ''' </summary>
    ''' <param name="PI_Cd">取得するマスタコード<para>””で全件取得</para></param>
    ''' <returns>SQL文</returns>
    ''' <remarks></remarks>
    Private Function FncMakeSqlRead(ByVal PI_Cd As String) As String
        ' Builds one SELECT used by all three read functions, so any column added here must also
        ' be handled in SetToStruct.
        Dim strSqlNow As String = ""

        strSqlNow = ""

        '表面処理マスタ
        strSqlNow = "SELECT "
        strSqlNow = strSqlNow & " HY.HYOMEN_CD, "
        strSqlNow = strSqlNow & " HY.HYOMEN_NM, "
        strSqlNow = strSqlNow & " HY.METUKE, "
        strSqlNow = strSqlNow & " HY.TRK_YMD, "
        strSqlNow = strSqlNow & " HY.MNT_YMD, "
        strSqlNow = strSqlNow & " HY.INPMAN, "
        strSqlNow = strSqlNow & " HY.CNTER, "
        ' The LEFT JOIN returns a row even when no staff record matches INPMAN, and IsNull turns
        ' the missing name into an empty string.
        strSqlNow = strSqlNow & " IsNull(TN.TAN_RM, '') AS INPMAN_RM "
        strSqlNow = strSqlNow & "FROM "
        strSqlNow = strSqlNow & " M67_HYOMEN AS HY "
        '担当者マスタ
        strSqlNow = strSqlNow & "LEFT JOIN M29_TANTO AS TN ON "
        strSqlNow = strSqlNow & " TN.TAN_CD = HY.INPMAN AND "
        ' The staff row must match both the staff code and the company, so the same staff code
        ' under another company is never joined.
        strSqlNow = strSqlNow & " TN.KAISYA_CD = HY.KAISYA_CD "

        'WHERE
        strSqlNow = strSqlNow & "WHERE "
        ' With PI_Cd "05" the clause becomes HY.HYOMEN_CD = '05' AND HY.KAISYA_CD = '<company>';
        ' with an empty PI_Cd only the company condition remains.
        If PI_Cd <> "" Then
            strSqlNow = strSqlNow & " HY.HYOMEN_CD = '" & SqlEsc(PI_Cd) & "' AND "
        End If
        ' The company condition is always appended, so the WHERE keyword is never left without a
        ' condition.
        strSqlNow = strSqlNow & " HY.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' "

        'ORDER BY
        strSqlNow = strSqlNow & "ORDER BY HY.HYOMEN_CD ASC "

        Return strSqlNow
    End Function

    ''' <summary>
    ''' SQL文字列リテラル用に単一引用符をエスケープする
    ''' </summary>
    ''' <param name="PI_Val">対象文字列</param>
    ''' <returns>エスケープ後の文字列</returns>
    ''' <remarks></remarks>
    Private Function SqlEsc(ByVal PI_Val As String) As String
        ' Doubling each single quote keeps a value inside its string literal; for example, A'B
        ' becomes A''B.
        Return Replace(PI_Val, "'", "''")
    End Function

#End Region

#Region "1件取得"
    ''' <summary>
    ''' 指定表面処理の内容を取得する
    ''' </summary>
    ''' <param name="PI_Cd">表面処理コード</param>
    ''' <param name="PO_Data">内容を取得する表面処理データの格納先</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ出力先</param>
    ''' <returns>エラーの場合負数 (-1～-99   Common内で設定されたエラーコード)
    ''' (-100 :キー重複)
    ''' (-115 :更新対象レコードのロックを他の処理が保持)
    ''' (-255 :その他(パラメータエラーなど、主にプロパティの設定内容で発生するエラー))
    ''' </returns>
    ''' <remarks></remarks>
    Public Function GetOneHyoumen(ByVal PI_Cd As String,
                                 ByRef PO_Data As gtypHyoumen,
                                 ByRef PO_ErrMsg As String) As Integer

        ' As in the other functions, -255 stays unless a later step sets another code.
        GetOneHyoumen = -255

        Dim strSQL As String = ""
        Dim ds As DataSet = Nothing
        Dim ComErrCd As Com01Def.Com01Err

        Try

            '初期化
            PO_ErrMsg = ""
            ' PO_Data is reset before the read, so on any failure the caller gets empty strings
            ' and CNTER -1.
            PO_Data.Initialize()

            strSQL = ""
            ' Passing the code adds an equality condition on HYOMEN_CD, so at most the rows for
            ' that code under the current company come back.
            strSQL = FncMakeSqlRead(PI_Cd)

            ds = New DataSet
            ComErrCd = m_Com01.ExecuteAdapter(strSQL, ds, "")
            If ComErrCd < 0 Then
                PO_ErrMsg = "表面処理マスタの読み込みに失敗しました。"
                Exit Try
            End If
            ' Inv returns 15 and leaves PO_Data in its initialized state with no message.
            If ComErrCd = Com01Def.Com01Err.Inv Then
                GetOneHyoumen = 15
                ds.Dispose() : ds = Nothing
                Exit Try
            End If
            ' Only the first row is copied, which is the single row expected for one code and one
            ' company.
            Call SetToStruct(ds.Tables(0).Rows(0), PO_Data)
            ds.Dispose() : ds = Nothing

            GetOneHyoumen = 0

        Catch ex As Exception
            Dim currMethod As Reflection.MethodBase = (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & currMethod.ReflectedType.ToString() & vbCrLf & currMethod.Name

        Finally
            Try
                ' Disposeの実装チェック
                If ds IsNot Nothing Then ds.Dispose()
            Catch ex As Exception
                ' Disposeのタイミングで例外が発生した場合の保険
                ' 二重freeによる不具合はこの階層までは降りてこないため。
            End Try
        End Try

    End Function
#End Region

#Region "表面処理マスタ登録処理"
    ''' <summary>
    ''' 表面処理マスタへの追加処理
    ''' </summary>
    ''' <param name="PI_AddStruct">追加する表面処理データが格納された構造体</param>
    ''' <param name="PI_CanCommit">単体実行でのトランザクション開始 (通常true)
    ''' <para>false:別処理ですでにトランザクション中の場合 (この時のcomErrにはトランザクション関連のエラー(-200番)を設定して返します)</para></param>
    ''' <param name="PO_ErrMsg">エラーメッセージ出力先</param>
    ''' <returns>エラーの場合負数 (-1～-99   Common内で設定されたエラーコード)
    ''' (-100 :キー重複)
    ''' (-115 :更新対象レコードのロックを他の処理が保持)
    ''' (-255 :その他(パラメータエラーなど、主にプロパティの設定内容で発生するエラー))
    ''' </returns>
    ''' <remarks></remarks>
    Public Function FncInsert(ByRef PI_AddStruct As gtypHyoumen,
                              ByRef PI_CanCommit As Boolean,
                              ByRef PO_ErrMsg As String) As Integer

        ' FncInsert returns 0 on success, -100 for a duplicate key, -115 for a lock conflict, and
        ' -255 otherwise.
        FncInsert = -255

        Dim boolBegin As Boolean = False    'トランザクション開始フラグ
        Dim strSQL As String
        Dim ComErrCd As Com01Def.Com01Err

        Try
            '初期化
            PO_ErrMsg = ""

            ' When PI_CanCommit is False, this function neither begins, commits nor rolls back a
            ' transaction, so the INSERT runs in whatever transaction state m_Com01 already has.
            If PI_CanCommit = True Then
                ComErrCd = m_Com01.BeginTrans()
                If ComErrCd <> Com01Def.Com01Err.OK Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                ' boolBegin records that this call opened the transaction, and the Finally block
                ' rolls back only in that case.
                boolBegin = True
            End If

            strSQL = ""
            strSQL = "INSERT INTO M67_HYOMEN ("
            strSQL = strSQL & " KAISYA_CD, "
            strSQL = strSQL & " HYOMEN_CD, "
            strSQL = strSQL & " HYOMEN_NM, "
            strSQL = strSQL & " METUKE, "
            strSQL = strSQL & " TRK_YMD, "
            strSQL = strSQL & " MNT_YMD, "
            strSQL = strSQL & " INPMAN, "
            strSQL = strSQL & " CNTER "
            strSQL = strSQL & ") VALUES ("
            ' The company code comes from gstrKaiCd rather than from the structure, so each row
            ' belongs to the current company.
            strSQL = strSQL & "'" & SqlEsc(gstrKaiCd) & "', "
            strSQL = strSQL & "'" & SqlEsc(PI_AddStruct.HYOMEN_CD) & "', "
            ' The N prefix makes the name a Unicode literal, so full-width characters are stored
            ' without loss.
            strSQL = strSQL & "N'" & SqlEsc(PI_AddStruct.HYOMEN_NM) & "', "
            ' METUKE is written as a bare number, not a quoted string.
            strSQL = strSQL & PI_AddStruct.METUKE & ", "
            ' An empty TRK_YMD is replaced by the server time from gcnnMain.GetSvrTime, so a new
            ' row always has a registration date.
            If PI_AddStruct.TRK_YMD <> "" Then
                strSQL = strSQL & "'" & SqlEsc(PI_AddStruct.TRK_YMD) & "', "
            Else
                strSQL = strSQL & " '" & gcnnMain.GetSvrTime(False) & "', "
            End If
            ' An empty MNT_YMD also falls back to the server time.
            If PI_AddStruct.MNT_YMD <> "" Then
                strSQL = strSQL & "'" & SqlEsc(PI_AddStruct.MNT_YMD) & "', "
            Else
                strSQL = strSQL & " '" & gcnnMain.GetSvrTime(False) & "', "
            End If
            strSQL = strSQL & "'" & SqlEsc(PI_AddStruct.INPMAN) & "', "
            ' A new row always starts with CNTER 0, whatever CNTER the structure holds.
            strSQL = strSQL & "0 "
            strSQL = strSQL & ") "

            ' Each RunSql result maps to a return code: PrKeyErr gives -100, LockErr gives -115,
            ' OK continues, and any other code leaves -255.
            ComErrCd = m_Com01.RunSql(strSQL, 0)
            Select Case ComErrCd
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(表面処理マスタ　表面処理コード[" & PI_AddStruct.HYOMEN_CD & "])"
                    FncInsert = -100
                    Exit Try

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(表面処理マスタ　表面処理コード[" & PI_AddStruct.HYOMEN_CD & "])"
                    FncInsert = -115
                    Exit Try

                Case Com01Def.Com01Err.OK
                    '正常処理

                Case Else
                    PO_ErrMsg = "表面処理マスタの追加に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(表面処理マスタ　表面処理コード[" & PI_AddStruct.HYOMEN_CD & "])"
                    Exit Try

            End Select

            ' The commit is reached only when the INSERT succeeded; every failure path above exits
            ' before this point.
            If PI_CanCommit = True Then
                Call m_Com01.Commit()
                boolBegin = False
            End If

            FncInsert = 0

        Catch ex As Exception
            Dim currMethod As Reflection.MethodBase = (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & currMethod.ReflectedType.ToString() & vbCrLf & currMethod.Name

        Finally
            ' A non-zero result, including one left by an exception, rolls back the transaction
            ' this call opened.
            If FncInsert <> 0 And PI_CanCommit = True And boolBegin = True Then
                Call m_Com01.RollBack()
                boolBegin = False
            End If
        End Try


    End Function

    ''' <summary>
    ''' Updates the name, METUKE, MNT_YMD and INPMAN of one code under the current company and
    ''' increments CNTER, but leaves TRK_YMD and the code unchanged; it returns 0 on success,
    ''' FncLockMyRec's code when the lock fails, -115 when the UPDATE hits a lock, and -255
    ''' otherwise.
    ''' </summary>
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypHyoumen,
                              ByRef PI_CanCommit As Boolean,
                              ByRef PO_ErrMsg As String) As Integer

        ' Until the UPDATE succeeds, the result stays at -255 unless the lock step or a lock
        ' conflict sets a specific code.
        FncUpdate = -255

        Dim boolBegin As Boolean = False    'トランザクション開始フラグ
        Dim strSQL As String
        Dim iKen As Integer
        Dim ComErrCd As Com01Def.Com01Err
        Dim iRet As Integer

        Try
            '初期化
            PO_ErrMsg = ""

            'UPDATE
            If PI_CanCommit = True Then
                ' The transaction has to begin before the lock, because the UPDLOCK taken by
                ' FncLockMyRec is meant to be held until the commit or rollback below.
                ComErrCd = m_Com01.BeginTrans
                If ComErrCd <> Com01Def.Com01Err.OK Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                boolBegin = True
            End If

            'レコードロック
            iRet = FncLockMyRec(PI_UpdStruct.HYOMEN_CD, PO_ErrMsg,
                                PI_UpdStruct.CNTER)
            ' FncLockMyRec's code is passed through unchanged: -150 means the row is gone, -100
            ' means CNTER differs (for example, read as 3 but now 4 after another update), and
            ' -255 covers a lock conflict or read error.
            If iRet <> 0 Then
                FncUpdate = iRet
                Exit Try
            End If

            strSQL = ""
            strSQL = "UPDATE M67_HYOMEN SET "
            strSQL = strSQL & " HYOMEN_NM = N'" & SqlEsc(PI_UpdStruct.HYOMEN_NM) & "', "
            strSQL = strSQL & " METUKE = " & PI_UpdStruct.METUKE & ", "
            If PI_UpdStruct.MNT_YMD <> "" Then
                strSQL = strSQL & " MNT_YMD = '" & SqlEsc(PI_UpdStruct.MNT_YMD) & "', "
            Else
                ' An empty MNT_YMD is replaced by the server time, so every update stamps an edit
                ' date.
                strSQL = strSQL & " MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "',"
            End If
            strSQL = strSQL & " INPMAN = '" & SqlEsc(PI_UpdStruct.INPMAN) & "', "
            ' Incrementing the counter on the server means that any other copy still holding the
            ' old CNTER fails the next FncLockMyRec comparison.
            strSQL = strSQL & " CNTER = (CNTER + 1) "

            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " HYOMEN_CD = '" & SqlEsc(PI_UpdStruct.HYOMEN_CD) & "' AND "
            strSQL = strSQL & " KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' "

            ' Success requires Com01Err.OK together with a count of exactly 1 in iKen; OK with any
            ' other count ends with -255 and a message.
            ComErrCd = m_Com01.RunSql(strSQL, iKen)
            Select Case ComErrCd
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(表面処理マスタ　表面処理コード[" & PI_UpdStruct.HYOMEN_CD & "])"
                    FncUpdate = -115
                    Exit Try

                Case Com01Def.Com01Err.OK
                    If iKen = 1 Then
                        '正常処理

                    Else
                        PO_ErrMsg = "更新データがありませんでした。"
                        PO_ErrMsg = PO_ErrMsg & "(表面処理マスタ　表面処理コード[" & PI_UpdStruct.HYOMEN_CD & "])"
                        Exit Try
                    End If

                Case Else
                    PO_ErrMsg = "表面処理マスタの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(表面処理マスタ　表面処理コード[" & PI_UpdStruct.HYOMEN_CD & "])"
                    Exit Try

            End Select

            ' The commit also releases the UPDLOCK taken on the row.
            If PI_CanCommit = True Then
                Call m_Com01.Commit()
                boolBegin = False
            End If
            FncUpdate = 0

        Catch ex As Exception
            Dim currMethod As Reflection.MethodBase = (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & currMethod.ReflectedType.ToString() & vbCrLf & currMethod.Name

        Finally
            ' A non-zero result rolls back only a transaction that this call began.
            If FncUpdate <> 0 And PI_CanCommit = True And boolBegin = True Then
                Call m_Com01.RollBack()
                boolBegin = False
            End If

        End Try

    End Function

    ''' <summary>
    ''' Deletes one code for the current company after confirming that it is not in use; it returns
    ''' -105 when the code is in use, FncLockMyRec's code on a lock failure, -115 on a lock conflict
    ''' during DELETE, -255 on other errors, and 0 on success.
    ''' </summary>
    Public Function FncDelete(ByVal PI_Cd As String,
                          ByRef PI_CanCommit As Boolean,
                          ByRef PO_ErrMsg As String) As Integer

        Dim boolBegin As Boolean = False    'トランザクション開始フラグ
        Dim strSQL As String
        Dim ComErrCd As Com01Def.Com01Err
        Dim iRet As Integer
        ' The result is kept in iRtn instead of the function name, and -255 covers every exit that
        ' does not assign a code.
        Dim iRtn As Integer = -255

        Try
            '初期化
            PO_ErrMsg = ""

            '削除可能かのチェック（他で使用中チェック）
            iRet = FncDeleteCheck(PI_Cd, PO_ErrMsg)

            ' FncDeleteCheck reports an in-use code as 15 and a failed check as a negative value,
            ' with PO_ErrMsg set. Either one stops here before any transaction is opened.
            If iRet < 0 Then
                '処理エラー
                Exit Try
            ElseIf iRet = 15 Then
                'キー違反（使用中）
                iRtn = -105
                ' An in-use code is reported to the caller as -105, keeping the message set by
                ' FncDeleteCheck.
                Exit Try
            End If

            'DELETE
            If PI_CanCommit = True Then
                ' The transaction begins only after the usage check, so a code that is in use
                ' never opens one.
                ComErrCd = m_Com01.BeginTrans()
                If ComErrCd <> Com01Def.Com01Err.OK Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                boolBegin = True
            End If

            'レコードロック
            iRet = FncLockMyRec(PI_Cd, PO_ErrMsg, -1)
            ' Passing -1 skips the counter comparison, so the delete needs only the row to exist
            ' and to be lockable.
            If iRet <> 0 Then
                iRtn = iRet
                Exit Try
            End If

            strSQL = ""
            strSQL = "DELETE FROM M67_HYOMEN "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " HYOMEN_CD = '" & SqlEsc(PI_Cd) & "' AND "
            strSQL = strSQL & " KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' "

            ' The affected-row count is not checked here, because the lock step has already
            ' confirmed that the row exists.
            ComErrCd = m_Com01.RunSql(strSQL, 0)
            Select Case ComErrCd
                Case Com01Def.Com01Err.OK

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(表面処理マスタ　表面処理コード[" & PI_Cd & "])"
                    iRtn = -115
                    Exit Try

                Case Else
                    PO_ErrMsg = "表面処理マスタの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(表面処理マスタ　表面処理コード[" & PI_Cd & "])"
                    Exit Try

            End Select

            If PI_CanCommit = True Then
                Call m_Com01.Commit()
                boolBegin = False
            End If
            iRtn = 0

        Catch ex As Exception
            Dim currMethod As Reflection.MethodBase = (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & currMethod.ReflectedType.ToString() & vbCrLf & currMethod.Name

        Finally
            ' A non-zero iRtn, including the -255 left by an exception, rolls back the transaction
            ' this call opened.
            If iRtn <> 0 And PI_CanCommit = True And boolBegin = True Then
                Call m_Com01.RollBack()
                boolBegin = False
            End If

        End Try

        ' The result is returned after the Finally block, so a rollback has already run for any
        ' failure.
        Return iRtn

    End Function

    ''' <summary>
    ''' 指定表面処理のレコードロックを実行する
    ''' </summary>
    ''' <param name="PI_Cd">更新する表面処理コード</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ出力先</param>
    ''' <param name="PI_OldCnter">読込時の更新カウンター（-1でチェックなし）</param>
    ''' <returns>エラーの場合負数 (-1～-99   Common内で設定されたエラーコード)
    ''' (-100 :キー重複)
    ''' (-115 :更新対象レコードのロックを他の処理が保持)
    ''' (-255 :その他(パラメータエラーなど、主にプロパティの設定内容で発生するエラー))
    ''' </returns>
    ''' <remarks></remarks>
    Public Function FncLockMyRec(ByVal PI_Cd As String,
                              ByRef PO_ErrMsg As String,
                              Optional ByVal PI_OldCnter As Integer = -1) As Integer

        ' Reads the row's CNTER WITH (UPDLOCK) so that other processes cannot take the same update
        ' lock until the surrounding transaction ends, and can also compare the counter; it
        ' returns 0, -150 when no row exists, -100 when the counter differs, or -255 for a lock
        ' conflict or any other error.
        FncLockMyRec = -255

        Dim strSQL As String = ""
        Dim ds As DataSet = Nothing
        Dim ComErrCd As Com01Def.Com01Err

        Try
            '初期化
            PO_ErrMsg = ""

            strSQL = ""
            ' UPDLOCK is a SQL Server table hint that keeps an update lock on the rows read for
            ' the rest of the transaction.
            strSQL = "SELECT CNTER FROM M67_HYOMEN WITH (UPDLOCK) "

            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " HYOMEN_CD = '" & SqlEsc(PI_Cd) & "' AND "
            strSQL = strSQL & " KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' "

            ds = New DataSet
            ComErrCd = m_Com01.ExecuteAdapter(strSQL, ds, "")
            ' A lock conflict leaves -255 here, not -115; only the missing-row case has its own
            ' code.
            Select Case ComErrCd
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                    PO_ErrMsg = PO_ErrMsg & "(表面処理マスタ　表面処理コード[" & PI_Cd & "])"
                    Exit Try

                Case Com01Def.Com01Err.OK
                    'スキップ

                Case Com01Def.Com01Err.Inv
                    ' Inv means no row matches the code and company, and this is reported as
                    ' deleted by another process with -150.
                    PO_ErrMsg = "他の端末または他の処理により削除されています。"
                    PO_ErrMsg = PO_ErrMsg & "(表面処理マスタ　表面処理コード[" & PI_Cd & "])"
                    FncLockMyRec = -150
                    Exit Try

                Case Else
                    PO_ErrMsg = "表面処理マスタのロックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(表面処理マスタ　表面処理コード[" & PI_Cd & "])"
                    Exit Try

            End Select

            ' With the default of -1 the comparison is skipped and only the existence of the row
            ' and the lock are confirmed.
            If PI_OldCnter <> -1 Then
                ' Rows(0) is safe here, because the Inv case above has already handled an empty
                ' result.
                If CInt(ds.Tables(0).Rows(0).Item("CNTER")) <> PI_OldCnter Then
                    PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                    PO_ErrMsg = PO_ErrMsg & "(表面処理マスタ　表面処理コード[" & PI_Cd & "])"
                    FncLockMyRec = -100
                    Exit Try
                End If
            End If

            ' The DataSet is disposed and cleared so that the Finally block does not dispose it
            ' again.
            ds.Dispose() : ds = Nothing

            FncLockMyRec = 0

        Catch ex As Exception
            Dim currMethod As Reflection.MethodBase = (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & currMethod.ReflectedType.ToString() & vbCrLf & currMethod.Name

        Finally
            Try
                ' Disposeの実装チェック
                If ds IsNot Nothing Then ds.Dispose()
            Catch ex As Exception
                ' Disposeのタイミングで例外が発生した場合の保険
                ' 二重freeによる不具合はこの階層までは降りてこないため。
            End Try
        End Try
    End Function

    ''' <summary>
    ''' 表面処理マスタ削除チェック
    ''' </summary>
    ''' <param name="PI_DelCd">行が削除可能かチェックするコード</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ出力先</param>
    ''' <returns>エラーの場合負数 (-1～-99   Common内で設定されたエラーコード)
    ''' (-100 :キー重複)
    ''' (-115 :更新対象レコードのロックを他の処理が保持)
    ''' (-255 :その他(パラメータエラーなど、主にプロパティの設定内容で発生するエラー))
    ''' </returns>
    ''' <remarks></remarks>
    Public Function FncDeleteCheck(ByVal PI_DelCd As String, ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 when no checked table refers to PI_DelCd. Otherwise it returns 15 when a
        ' reference is found and -255 when a check fails, with PO_ErrMsg set.
        FncDeleteCheck = -255

        Dim strSQL As String
        Dim ds As DataSet = Nothing
        Dim ComErrCd As Com01Def.Com01Err
        Dim i As Integer
        Dim strChkTbl As String
        Dim strChkTblNM As String
        Dim strKeyNM As String

        Try
            '初期化
            PO_ErrMsg = ""
            strChkTbl = ""
            strChkTblNM = ""
            ' The same key column name, HYOMEN_CD, is used in every referencing table that the
            ' loop queries.
            strKeyNM = "HYOMEN_CD"

            ' Each loop pass picks a table and display name in the Select Case, and the Case Else
            ' branch ends the loop.
            For i = 0 To 20
                'チェックするテーブル毎にループ
                Select Case i
                    Case 0
                        strChkTbl = "M52_HIN"
                        strChkTblNM = "商品マスタ"
                    Case 1
                    Case Else
                        '以降使用しない
                        Exit For
                End Select

                strSQL = ""
                ' The query looks for any row of the referencing table with this code under the
                ' current company; the key is escaped with SqlEsc like every other literal.
                strSQL = "SELECT " & strKeyNM & " FROM " & strChkTbl & " WHERE " & strKeyNM & " = '" & SqlEsc(PI_DelCd) & "' "
                strSQL = strSQL & " AND KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' "

                ds = New DataSet
                ComErrCd = m_Com01.ExecuteAdapter(strSQL, ds, "")
                ' OK means at least one referencing row was found, so the code counts as in use
                ' and 15 is returned with the table's display name in the message.
                If ComErrCd = Com01Def.Com01Err.OK Then
                    PO_ErrMsg = "この表面処理は" & strChkTblNM & "で使用されているため削除できません(表面処理コード[" & PI_DelCd & "])"
                    FncDeleteCheck = 15
                    Exit Try
                End If
                ' Any result other than OK or Inv is treated as a failed check and leaves -255.
                If ComErrCd <> Com01Def.Com01Err.Inv Then
                    PO_ErrMsg = strChkTblNM & "での使用チェックに失敗しました(表面処理コード[" & PI_DelCd & "])"
                    Exit Try
                End If
                ' The DataSet is disposed before the next pass creates a new one.
                ds.Dispose()
            Next
            ' Reaching this point means every query returned Inv, so no reference was found and 0
            ' is returned.
            FncDeleteCheck = 0

        Catch ex As Exception
            Dim currMethod As Reflection.MethodBase = (New System.Diagnostics.StackTrace).GetFrame(0).GetMethod()
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & currMethod.ReflectedType.ToString() & vbCrLf & currMethod.Name

        End Try


    End Function
#End Region

End Class
