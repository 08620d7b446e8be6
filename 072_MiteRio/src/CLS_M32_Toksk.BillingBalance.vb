' Maintains the billing-balance rows in M63_SEQSK_ZAN for the customer master class, and clears
' data tied to a customer or billing code. Reads build one SELECT through FncMakeSqlReadZan, then
' either copy rows into m_zanList via SetToStructZan or fill a caller's DataSet. Writes first call
' FncLockZanMyRec, which takes an UPDLOCK on the row and, when given a counter, compares CNTER so
' that a row changed elsewhere since it was read is refused. FncUpdateZan then raises CNTER, so
' any later update must start from a freshly read counter. The Integer functions return 0 on
' success and -255 by default on failure or exception, with the reason in PO_ErrMsg, and every
' query is limited to the company code in gstrKaiCd.
Imports System.Text
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors

Partial Public Class CLS_M32_Toksk

    '************************************************************************************************
    '*  得意先マスタクラス
    '*      請求先残高マスタも本クラスで制御する
    '************************************************************************************************

#Region "請求先残高マスタ処理"

    ''' <summary>
    ''' 得意先・請求先に関連するマスタ・累計データを削除する
    ''' </summary>
    ''' <param name="PI_DelCd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Public Function FncDeleteOtherMst(ByRef PI_DelCd As String,
                                      ByRef PO_ErrMsg As String) As Integer
        Dim WW_SqlTxt As String
        Dim WW_Ret As Com01Def.Com01Err
        Dim WW_DataSet As DataSet = Nothing
        Dim WW_CODE_ColumName As String
        Dim WW_TableName As String, WW_Msg As String
        ' -255 stays the result for every early exit and for exceptions; only a full pass over all
        ' eleven table/column pairs sets 0.
        FncDeleteOtherMst = -255

        Try
            ' The code is trimmed next, and because the parameter is ByRef the trimmed value is
            ' written back to the caller's variable; that trimmed code is what every SELECT,
            ' DELETE and error message below uses.
            PO_ErrMsg = ""

            '*** 入力チェック（主なパラメタチェック） ***
            PI_DelCd = PI_DelCd.Trim

            '*** データセット作成（存在チェック） ***
            For ii As Integer = 0 To 10
                ' Each pass picks one table and key column. R11_URINYUKN and R12_SEIQ are visited
                ' twice, once by TOKSK_CD and once by SEQSK_CD, so the code is cleared both where
                ' it appears as customer and where it appears as billing destination.
                WW_CODE_ColumName = "" : WW_TableName = "" : WW_Msg = ""
                Select Case ii
                    Case 0
                        WW_CODE_ColumName = "TOKSK_CD"
                        WW_TableName = "M09_TOKSK_HIN_INSATU"
                        WW_Msg = "得意先別印刷用商品コードマスタ"
                    Case 1
                        WW_CODE_ColumName = "TOKSK_CD"
                        WW_TableName = "M35_GENBA_IDLE_KIKAN"
                        WW_Msg = "現場別遊休期間マスタ"
                    Case 2
                        WW_CODE_ColumName = "TOKSK_CD"
                        WW_TableName = "M54_TOKSK_HIN_TNK"
                        WW_Msg = "得意先商品別単価マスタ"
                    Case 3
                        WW_CODE_ColumName = "TOKSK_CD"
                        WW_TableName = "M91_TOKSK_YOSAN"
                        WW_Msg = "得意先予算マスタ"
                    Case 4
                        WW_CODE_ColumName = "TOKSK_CD"
                        WW_TableName = "R11_URINYUKN"
                        WW_Msg = "得意先売上入金累計"
                    Case 5
                        WW_CODE_ColumName = "TOKSK_CD"
                        WW_TableName = "R12_SEIQ"
                        WW_Msg = "得意先請求累計"
                    Case 6
                        WW_CODE_ColumName = "SEQSK_CD"
                        WW_TableName = "LU10_SEIQ"
                        WW_Msg = "請求締切データ"
                    Case 7
                        WW_CODE_ColumName = "SEQSK_CD"
                        WW_TableName = "M63_SEQSK_ZAN"
                        WW_Msg = "請求先残高マスタ"
                    Case 8
                        WW_CODE_ColumName = "SEQSK_CD"
                        WW_TableName = "R11_URINYUKN"
                        WW_Msg = "得意先売上入金累計"
                    Case 9
                        WW_CODE_ColumName = "SEQSK_CD"
                        WW_TableName = "R12_SEIQ"
                        WW_Msg = "得意先請求累計"
                    Case 10
                        WW_CODE_ColumName = "SEQSK_CD"
                        WW_TableName = "R13_KAISYU_YOTEI"
                        WW_Msg = "回収予定データ"
                End Select

                WW_SqlTxt = ""
                ' The UPDLOCK read serves as both existence check and row lock, so the DELETE is
                ' only issued for tables that actually hold rows for this code and company.
                WW_SqlTxt = "SELECT " & WW_CODE_ColumName & " FROM " & WW_TableName & " WITH (UPDLOCK) WHERE "
                WW_SqlTxt = WW_SqlTxt & " " & WW_CODE_ColumName & " = '" & Replace(PI_DelCd, "'", "''") & "' AND "
                WW_SqlTxt = WW_SqlTxt & " KAISYA_CD = '" & gstrKaiCd & "' "
                ' The DataSet from the previous pass is disposed before a new one is made, so only
                ' one is alive at a time; the Finally block disposes the last one.
                If WW_DataSet IsNot Nothing Then
                    WW_DataSet.Dispose()
                End If
                WW_DataSet = New DataSet
                WW_Ret = m_Com01.ExecuteAdapter(WW_SqlTxt, WW_DataSet)
                ' 0 is handled as rows found and Com01Err.Inv as no rows, meaning nothing to
                ' delete for this table. Any other value is a failed read that ends the whole
                ' operation with -255.
                If WW_Ret = 0 Then
                    '存在ありのとき
                    WW_SqlTxt = ""
                    WW_SqlTxt = "DELETE FROM " & WW_TableName & " WHERE "
                    WW_SqlTxt = WW_SqlTxt & " " & WW_CODE_ColumName & " = '" & Replace(PI_DelCd, "'", "''") & "' AND "
                    WW_SqlTxt = WW_SqlTxt & " KAISYA_CD = '" & gstrKaiCd & "' "
                    WW_Ret = m_Com01.RunSql(WW_SqlTxt)
                    ' Deletions already made in earlier passes are not undone here when a later
                    ' step fails; whether they persist depends on the caller's transaction.
                    If WW_Ret < 0 Then
                        PO_ErrMsg = WW_Msg & "からの削除に失敗しました(得意先または請求先コード[" & PI_DelCd & "])"
                        Exit Function
                    End If
                ElseIf WW_Ret = Com01Def.Com01Err.Inv Then
                    '存在なし
                Else
                    PO_ErrMsg = WW_Msg & "からの削除に失敗しました(得意先または請求先コード[" & PI_DelCd & "])"
                    Exit Function
                End If
            Next

            FncDeleteOtherMst = 0

        Catch ex As Exception
            ' Frame 0 is this method itself, so the message appends this class and function name
            ' to the exception text, while the result stays -255.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name

        Finally
            Try
                If WW_DataSet IsNot Nothing Then
                    WW_DataSet.Dispose()
                End If
            Catch ex As Exception

            End Try
        End Try

    End Function

    ''' <summary>
    ''' 請求先残高マスタＤＢよりデータを読み取る
    ''' </summary>
    ''' <param name="PI_SeqskCdFr"></param>
    ''' <param name="PI_SeqskCdTo"></param>
    ''' <param name="PI_TokskType"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Public Function GetSeqskZan(ByVal PI_SeqskCdFr As String,
                                ByVal PI_SeqskCdTo As String,
                                ByVal PI_TokskType As enmTokskType,
                                ByRef PO_ErrMsg As String) As Integer
        Dim WW_SqlTxt As String
        Dim WW_Ret As Com01Def.Com01Err
        Dim WW_DataSet As DataSet = Nothing
        Dim WW_StructZan As gtypSeqskZan = New gtypSeqskZan
        ' Result codes are 0 with rows loaded, 15 when the query returns no rows, and -255 on a
        ' read failure or exception.
        GetSeqskZan = -255

        Try
            PO_ErrMsg = ""
            ' m_zanList is replaced before anything else, so after a failure or a no-data result
            ' it is empty rather than still holding the previous read.
            m_zanList = New List(Of gtypSeqskZan)

            '=====================================================
            'セット用データセット取得
            '=====================================================
            'SQL文作成(読込)
            WW_SqlTxt = ""
            WW_SqlTxt = FncMakeSqlReadZan(PI_SeqskCdFr, PI_SeqskCdTo, PI_TokskType)

            'SQL実行
            WW_DataSet = New DataSet
            WW_Ret = m_Com01.ExecuteAdapter(WW_SqlTxt, WW_DataSet)
            If WW_Ret < 0 Then           '異常時
                PO_ErrMsg = "請求先残高マスタの読み込みに失敗しました。"
                Exit Function
            ElseIf WW_Ret = Com01Def.Com01Err.Inv Then      'データ無し
                ' 15 marks no data as an outcome of its own, distinct from the -255 failure code,
                ' and PO_ErrMsg stays empty.
                GetSeqskZan = 15
                WW_DataSet.Dispose() : WW_DataSet = Nothing
                Exit Function
            End If

            ' Rows arrive in SEQSK_CD order from FncMakeSqlReadZan, and m_zanList keeps that
            ' order; SetToStructZan re-initializes WW_StructZan before each fill.
            For ii As Integer = 0 To WW_DataSet.Tables(0).Rows.Count - 1
                SetToStructZan(WW_DataSet.Tables(0).Rows(ii), WW_StructZan)
                m_zanList.Add(WW_StructZan)
            Next

            WW_DataSet.Dispose() : WW_DataSet = Nothing

            '==============================

            GetSeqskZan = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name

        Finally
            Try
                If WW_DataSet IsNot Nothing Then
                    WW_DataSet.Dispose()
                End If
            Catch ex As Exception

            End Try
        End Try

    End Function

    ''' <summary>
    ''' Runs the same query as the list overload but loads the rows into the caller's DataSet under
    ''' table name PI_TableNm instead of m_zanList. The DataSet belongs to the caller, so it is not
    ''' disposed here. Returns 0, 15 when no rows are found, or -255.
    ''' </summary>
    Public Function GetSeqskZan(ByRef PI_SeqskCdFr As String,
                                ByRef PI_SeqskCdTo As String,
                                ByVal PI_TokskType As enmTokskType,
                                ByRef PO_Ds As DataSet,
                                ByRef PI_TableNm As String,
                                ByRef PO_ErrMsg As String) As Integer
        Dim WW_SqlTxt As String
        Dim WW_Ret As Com01Def.Com01Err
        GetSeqskZan = -255

        Try
            PO_ErrMsg = ""

            'プロンプトへDataSet作成
            If PO_Ds Is Nothing Then
                ' A DataSet must be supplied because the adapter fills into it; without one the
                ' method stops with -255.
                PO_ErrMsg = "請求先残高データを設定するDataSetがNothingです"
                Exit Function
            End If

            '=====================================================
            'セット用データセット取得
            '=====================================================
            'SQL文作成(読込)
            WW_SqlTxt = ""
            WW_SqlTxt = FncMakeSqlReadZan(PI_SeqskCdFr, PI_SeqskCdTo, PI_TokskType)

            'SQL実行
            WW_Ret = m_Com01.ExecuteAdapter(WW_SqlTxt, PO_Ds, PI_TableNm)
            If WW_Ret < 0 Then           '異常時
                PO_ErrMsg = "請求先残高マスタの読み込みに失敗しました。"
                Exit Function
            ElseIf WW_Ret = Com01Def.Com01Err.Inv Then      'データ無し
                GetSeqskZan = 15
                Exit Function
            End If

            '==============================

            GetSeqskZan = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name

        End Try

    End Function

    ''' <summary>
    ''' 請求先残高マスタ読込用SQL作成
    ''' </summary>
    ''' <param name="PI_SeqskCdFr"></param>
    ''' <param name="PI_SeqskCdTo"></param>
    ''' <param name="PI_TokskType"></param>
    ''' <returns></returns>
    Private Function FncMakeSqlReadZan(ByVal PI_SeqskCdFr As String, _
                                       ByVal PI_SeqskCdTo As String,
                                       ByVal PI_TokskType As enmTokskType) As String
        Dim WW_Sb As New StringBuilder
        WW_Sb.Length = 0

        WW_Sb.AppendLine("SELECT ")
        WW_Sb.AppendLine(" TK.TOKSK_CD , ")
        WW_Sb.AppendLine(" TK.TOKSK_NM1, TK.TOKSK_NM2, TK.TOKSK_RM, ")
        WW_Sb.AppendLine(" TK.SIME_TYPE, TK.SIME_YMD1, ")
        WW_Sb.AppendLine(" ZN.ST_URZN_YMD, ZN.ST_URZN_KIN, ")
        WW_Sb.AppendLine(" ZN.ST_SEZN_YMD, ZN.ST_SEZN_KIN, ")
        WW_Sb.AppendLine(" ZN.CNTER ")

        WW_Sb.AppendLine("FROM ")
        '検索場所：　（得意先＋請求先残高）の想定　３通り　（ 請求＝得意先　２通り、請求≠得意先　１通り、 ）
        WW_Sb.AppendLine(" M32_TOKSK AS TK ")
        ' The inner join keeps only customers that have a balance row whose SEQSK_CD equals their
        ' own TOKSK_CD in the same company; customers without such a row are not returned.
        WW_Sb.AppendLine(" INNER JOIN M63_SEQSK_ZAN AS ZN ON ")
        WW_Sb.AppendLine("  ZN.SEQSK_CD = TK.TOKSK_CD AND ")
        WW_Sb.AppendLine("  ZN.KAISYA_CD = TK.KAISYA_CD ")

        WW_Sb.AppendLine("WHERE ")
        ' OnlySeqsk keeps customers that are their own billing destination, OnlyToksk keeps those
        ' billed through another code, and any other value adds no type filter.
        If PI_TokskType = enmTokskType.OnlySeqsk Then
            WW_Sb.AppendLine(" TK.TOKSK_CD = TK.SEQSK_CD AND ")
        ElseIf PI_TokskType = enmTokskType.OnlyToksk Then
            WW_Sb.AppendLine(" TK.TOKSK_CD <> TK.SEQSK_CD AND ")
        End If
        ' Each optional clause ends with AND, so the closing KAISYA_CD condition always completes
        ' the WHERE. Bounds are inclusive and an empty bound leaves that side open: Fr "A100" with
        ' To "" gives TOKSK_CD >= 'A100' AND TK.KAISYA_CD = company.
        If PI_SeqskCdFr <> "" Then
            WW_Sb.AppendLine(" TK.TOKSK_CD >= '" & Replace(PI_SeqskCdFr, "'", "''") & "' AND ")
        End If
        If PI_SeqskCdTo <> "" Then
            WW_Sb.AppendLine(" TK.TOKSK_CD <= '" & Replace(PI_SeqskCdTo, "'", "''") & "' AND ")
        End If
        WW_Sb.AppendLine(" TK.KAISYA_CD = '" & gstrKaiCd & "' ")

        ' Since the join makes ZN.SEQSK_CD equal to TK.TOKSK_CD, this ordering also sorts by
        ' customer code.
        WW_Sb.AppendLine("ORDER BY ZN.SEQSK_CD ASC ")

        Return WW_Sb.ToString
    End Function

    ''' <summary>
    ''' データを請求先残高系構造体にセットする処理
    ''' </summary>
    ''' <param name="PI_DataRow"></param>
    ''' <param name="PO_Struct"></param>
    Private Sub SetToStructZan(ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypSeqskZan)

        '構造体初期化
        PO_Struct.Initialize()

        ' Column names must match the SELECT list built by FncMakeSqlReadZan. The two date columns
        ' pass through Com06_99toDD and the rest are assigned as read, including CNTER, which
        ' FncUpdateZan later hands back for the concurrency check.
        With PI_DataRow

            PO_Struct.CD = .Item("TOKSK_CD")
            PO_Struct.NM1 = .Item("TOKSK_NM1")
            PO_Struct.NM2 = .Item("TOKSK_NM2")
            PO_Struct.RM = .Item("TOKSK_RM")
            PO_Struct.SIME_TYPE = .Item("SIME_TYPE")
            PO_Struct.SIME_YMD1 = .Item("SIME_YMD1")

            PO_Struct.ST_URZN_YMD = Com06_99toDD(.Item("ST_URZN_YMD"))
            PO_Struct.ST_URZN_KIN = .Item("ST_URZN_KIN")

            PO_Struct.ST_SEZN_YMD = Com06_99toDD(.Item("ST_SEZN_YMD"))
            PO_Struct.ST_SEZN_KIN = .Item("ST_SEZN_KIN")

            PO_Struct.CNTER = .Item("CNTER")

        End With

    End Sub

    ''' <summary>
    ''' 請求先残高マスタＤＢ追加用SQL発行
    ''' </summary>
    ''' <param name="PI_SeqskCd"></param>
    ''' <param name="PI_DelExistData"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Private Function FncInsertZan(ByRef PI_SeqskCd As String,
                                   ByRef PI_DelExistData As Boolean,
                                   ByRef PO_ErrMsg As String) As Integer
        Dim WW_Cnt As Integer
        Dim WW_Ret As Com01Def.Com01Err
        Dim WW_SqlTxt As String
        Dim WW_CheckDt As Integer

        FncInsertZan = -255

        '入力チェック
        Try
            PO_ErrMsg = ""

            ' Passing -1 skips the counter comparison, so the call only locks and reports whether
            ' the row exists: 0 when it exists, -150 when it is missing, -255 on a lock conflict
            ' or read failure.
            WW_CheckDt = FncLockZanMyRec(PI_SeqskCd, PO_ErrMsg, -1)

            ' -255 covers both an exception and a lock failure inside FncLockZanMyRec. -150, the
            ' only other code possible with -1, falls through to the insert.
            If WW_CheckDt = -255 Then
                'EXCEPTION発生
                PO_ErrMsg = "請求先残高マスタの存在チェックに失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_SeqskCd & "])"
                Exit Function
            ElseIf WW_CheckDt = 0 Then
                '存在ありの場合
                If PI_DelExistData = True Then
                    '削除フラグONの場合、存在ありの場合、一度物理削除する！
                    WW_SqlTxt = "DELETE FROM M63_SEQSK_ZAN WHERE "
                    WW_SqlTxt = WW_SqlTxt & " SEQSK_CD = '" & Replace(PI_SeqskCd, "'", "''") & "' AND "
                    WW_SqlTxt = WW_SqlTxt & " KAISYA_CD = '" & gstrKaiCd & "'"
                    ' With PI_DelExistData set, an existing balance row is removed and then
                    ' rebuilt from the customer master by the INSERT below.
                    WW_Ret = m_Com01.RunSql(WW_SqlTxt, WW_Cnt)
                    If WW_Ret = Com01Def.Com01Err.LockErr Then
                        PO_ErrMsg = "請求先残高マスタの削除に失敗しました。ロックエラー　"
                        PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_SeqskCd & "])"
                        Exit Function
                    ElseIf WW_Ret <> 0 Then
                        PO_ErrMsg = "請求先残高マスタの削除に失敗しました。"
                        PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_SeqskCd & "])"
                        Exit Function
                    End If
                Else
                    '削除フラグOFFの場合、存在ありはそのまま正常終了
                    FncInsertZan = 0
                    ' Without the flag, an existing row is left untouched and counts as success,
                    ' so repeated calls all return 0.
                    Exit Function
                End If
            Else
                'データがない場合はそのまま次へ
            End If

            '請求先残高マスタがない場合
            PO_ErrMsg = ""

            '請求先残高マスタ
            WW_SqlTxt = "INSERT INTO M63_SEQSK_ZAN ("
            WW_SqlTxt += " KAISYA_CD, "
            WW_SqlTxt += " SEQSK_CD, "
            WW_SqlTxt += " TRK_YMD, "
            WW_SqlTxt += " MNT_YMD, "
            WW_SqlTxt += " INPMAN "
            WW_SqlTxt += ") "

            ' The row is built by INSERT ... SELECT from M32_TOKSK only where TOKSK_CD and
            ' SEQSK_CD both equal the given code, so a customer billed through another code yields
            ' zero rows. TRK_YMD and MNT_YMD are copied from the customer, and the balance columns
            ' are not listed.
            WW_SqlTxt += " SELECT "
            WW_SqlTxt += "'" & gstrKaiCd & "', "
            WW_SqlTxt += "'" & Replace(PI_SeqskCd, "'", "''") & "', "
            WW_SqlTxt += " TRK_YMD, "
            WW_SqlTxt += " MNT_YMD, "
            WW_SqlTxt += "'" & gstrInpMan & "' "

            WW_SqlTxt += "FROM M32_TOKSK "
            WW_SqlTxt += "WHERE "
            WW_SqlTxt += " TOKSK_CD = '" & Replace(PI_SeqskCd, "'", "''") & "' AND "
            WW_SqlTxt += " SEQSK_CD = '" & Replace(PI_SeqskCd, "'", "''") & "' AND "
            WW_SqlTxt += " KAISYA_CD = '" & gstrKaiCd & "' "

            WW_Ret = m_Com01.RunSql(WW_SqlTxt, WW_Cnt)
            If WW_Ret = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "請求先残高マスタの追加に失敗しました。キー重複エラー　"
                PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_SeqskCd & "])"
                Exit Function
            ElseIf WW_Ret <> 0 Then
                PO_ErrMsg = "請求先残高マスタの追加に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_SeqskCd & "])"
                Exit Function
            Else
                ' A statement that succeeded but touched no row means no customer row matched;
                ' this is reported as a failure and the result stays -255.
                If WW_Cnt <> 1 Then
                    PO_ErrMsg = "請求先残高マスタの追加に失敗しました。処理件数＝０　"
                    PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_SeqskCd & "])"
                    Exit Function
                End If
            End If

            FncInsertZan = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name

        End Try

    End Function

    ''' <summary>
    ''' 請求先残高マスタＤＢ更新用SQL発行
    ''' </summary>
    ''' <param name="PI_Struct"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Public Function FncUpdateZan(ByRef PI_Struct As gtypSeqskZan,
                                  ByRef PO_ErrMsg As String) As Integer

        Dim WW_Cnt As Integer
        Dim WW_Ret As Com01Def.Com01Err
        Dim WW_SqlTxt As New StringBuilder
        Dim WW_CheckDt As Integer

        FncUpdateZan = -255

        '入力チェック
        Try
            PO_ErrMsg = ""

            '********************
            'マスタロック
            '********************
            WW_CheckDt = FncLockZanMyRec(PI_Struct.CD, PO_ErrMsg, PI_Struct.CNTER)

            ' The read counter is handed to the lock check, so the update is refused when CNTER
            ' changed since the read. For example, if the struct holds 3 and another client
            ' already raised the row to 4, the check returns -100. Its code is returned as is:
            ' -100 counter mismatch, -150 row deleted, -255 lock or read failure.
            If WW_CheckDt <> 0 Then
                'ロックエラーもしくは例外発生等発生
                FncUpdateZan = WW_CheckDt
                Exit Function
            End If

            '請求先残高マスタ
            WW_SqlTxt.Length = 0
            WW_SqlTxt.AppendLine("UPDATE M63_SEQSK_ZAN SET ")

            ' Only the balance columns whose import flag is set in m_zanTrkSiji are written, and
            ' the others keep their stored values. Each SET item ends with a comma because
            ' MNT_YMD, INPMAN and CNTER always follow, so the list is never empty.
            If m_zanTrkSiji.importST_URZN_YMD Then
                WW_SqlTxt.AppendLine(" ST_URZN_YMD = '" & Com06_DDto99(PI_Struct.ST_URZN_YMD) & "', ")
            End If
            If m_zanTrkSiji.importST_URZN_KIN Then
                WW_SqlTxt.AppendLine(" ST_URZN_KIN = " & PI_Struct.ST_URZN_KIN & ", ")
            End If
            If m_zanTrkSiji.importST_SEZN_YMD Then
                WW_SqlTxt.AppendLine(" ST_SEZN_YMD = '" & Com06_DDto99(PI_Struct.ST_SEZN_YMD) & "', ")
            End If
            If m_zanTrkSiji.importST_SEZN_KIN Then
                WW_SqlTxt.AppendLine(" ST_SEZN_KIN = " & PI_Struct.ST_SEZN_KIN & ", ")
            End If

            ' The maintenance timestamp is taken from the server time via gcnnMain.
            WW_SqlTxt.AppendLine(" MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "', ")
            WW_SqlTxt.AppendLine(" INPMAN = '" & gstrInpMan & "', ")

            ' Raising CNTER makes any copy read before this update fail its next lock check.
            ' PI_Struct.CNTER is not changed here, so a second FncUpdateZan with the same struct
            ' returns -100 unless the row is read again.
            WW_SqlTxt.AppendLine(" CNTER = (CNTER + 1) ")

            WW_SqlTxt.AppendLine("WHERE ")
            WW_SqlTxt.AppendLine(" SEQSK_CD = '" & Replace(PI_Struct.CD, "'", "''") & "' AND ")
            WW_SqlTxt.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            WW_Ret = m_Com01.RunSql(WW_SqlTxt.ToString, WW_Cnt)

            If WW_Ret = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_Struct.CD & "])"
                ' -115 separates a lock conflict on the UPDATE itself from the other failures,
                ' which keep -255.
                FncUpdateZan = -115
                Exit Function
            ElseIf WW_Ret <> 0 Then
                PO_ErrMsg = "請求先残高マスタの更新に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_Struct.CD & "])"
                Exit Function
            Else
                ' Exactly one row must change; zero affected rows is a failure with -255.
                If WW_Cnt <> 1 Then
                    PO_ErrMsg = "更新データがありませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_Struct.CD & "])"
                    Exit Function
                End If
            End If

            FncUpdateZan = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name

        End Try

    End Function

    ''' <summary>
    ''' 請求先残高マスタＤＢ削除用SQL発行
    ''' </summary>
    ''' <param name="PI_SeqskCd"></param>
    ''' <param name="PI_OnlyNotNeed"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Private Function FncDeleteZan(ByRef PI_SeqskCd As String,
                                   ByRef PI_OnlyNotNeed As Boolean,
                                   ByRef PO_ErrMsg As String) As Integer
        Dim WW_Cnt As Integer
        Dim WW_Ret As Com01Def.Com01Err
        Dim WW_SqlTxt As New StringBuilder
        Dim WW_CheckDt As Integer

        FncDeleteZan = -255

        '入力チェック
        Try
            PO_ErrMsg = ""

            'ロックを兼ねて削除するデータがあるか確認する
            WW_CheckDt = FncLockZanMyRec(PI_SeqskCd, PO_ErrMsg, -1)

            ' A row that is already gone (-150) counts as deleted and succeeds with an empty
            ' message. Any other negative code fails, and with -1 passed that can only be -255.
            If WW_CheckDt = -150 Then
                '他端末削除済みだった場合、削除した感じにする
                PO_ErrMsg = ""
                FncDeleteZan = 0
                Exit Function
            ElseIf WW_CheckDt < 0 Then
                'エラー発生
                PO_ErrMsg = "請求先残高マスタの存在チェックに失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_SeqskCd & "])"
                Exit Function
            End If

            WW_SqlTxt.Length = 0
            WW_SqlTxt.AppendLine("DELETE FROM M63_SEQSK_ZAN WHERE ")
            WW_SqlTxt.AppendLine(" SEQSK_CD = '" & Replace(PI_SeqskCd, "'", "''") & "' AND ")
            ' With PI_OnlyNotNeed, the row is removed only when both balance dates are empty and
            ' both amounts are zero. A row still holding data matches nothing, and because the row
            ' count is not checked the call still returns 0 while the row stays.
            If PI_OnlyNotNeed Then
                '不要状態の物だけ削除する！
                WW_SqlTxt.AppendLine(" ST_URZN_YMD = '' AND ")
                WW_SqlTxt.AppendLine(" ST_URZN_KIN = 0 AND ")
                WW_SqlTxt.AppendLine(" ST_SEZN_YMD = '' AND ")
                WW_SqlTxt.AppendLine(" ST_SEZN_KIN = 0 AND ")
            End If
            WW_SqlTxt.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "'")

            WW_Ret = m_Com01.RunSql(WW_SqlTxt.ToString, WW_Cnt)
            If WW_Ret = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "請求先残高マスタの削除に失敗しました。ロックエラー　"
                PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_SeqskCd & "])"
                Exit Function
            ElseIf WW_Ret <> 0 Then
                PO_ErrMsg = "請求先残高マスタの削除に失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_SeqskCd & "])"
                Exit Function
            End If

            FncDeleteZan = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name

        End Try

    End Function

    ''' <summary>
    ''' 請求先残高マスタＤＢデータ存在確認処理(ロック用)
    ''' </summary>
    ''' <param name="PI_SeqskCd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <param name="PI_OldCnter"></param>
    ''' <returns></returns>
    ''' <remarks>　　PI_OldCnter が -1の場合、CNTERのチェックは行われません！　</remarks>
    Public Function FncLockZanMyRec(ByVal PI_SeqskCd As String, _
                                    ByRef PO_ErrMsg As String,
                                    Optional PI_OldCnter As Integer = -1) As Integer
        Dim WW_SqlTxt As String
        Dim WW_Ret As Com01Def.Com01Err
        Dim WW_DataSet As DataSet = Nothing
        ' Return codes are 0 when the row is locked and, if checked, its counter matched; -100
        ' when the counter differs; -150 when the row is not found; and -255 for a lock conflict,
        ' read failure or exception. Every code except 0 also sets PO_ErrMsg.
        FncLockZanMyRec = -255

        Try
            PO_ErrMsg = ""

            'データセット作成（存在チェック）
            WW_SqlTxt = ""
            ' Inside a transaction, UPDLOCK keeps the row locked against other updaters until the
            ' transaction ends, which is why the insert, update and delete methods call this
            ' before writing.
            WW_SqlTxt = "SELECT CNTER FROM M63_SEQSK_ZAN WITH (UPDLOCK) "
            WW_SqlTxt = WW_SqlTxt & "WHERE "
            WW_SqlTxt = WW_SqlTxt & " SEQSK_CD = '" & Replace(PI_SeqskCd, "'", "''") & "' AND "
            WW_SqlTxt = WW_SqlTxt & " KAISYA_CD = '" & gstrKaiCd & "' "
            WW_DataSet = New DataSet
            WW_Ret = m_Com01.ExecuteAdapter(WW_SqlTxt, WW_DataSet)
            ' A lock conflict keeps -255, the same code as other failures; only the message tells
            ' them apart.
            If WW_Ret = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_SeqskCd & "])"
                Exit Function
            ElseIf WW_Ret = Com01Def.Com01Err.Ok Then
                ' Only the first returned row's CNTER is compared. For example, PI_OldCnter 5
                ' against a stored 6 gives -100, while PI_OldCnter -1 skips the comparison
                ' whatever is stored.
                If PI_OldCnter <> -1 AndAlso CInt(WW_DataSet.Tables(0).Rows(0).Item("CNTER")) <> PI_OldCnter Then
                    PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                    PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_SeqskCd & "])"
                    FncLockZanMyRec = -100
                    Exit Function
                End If
            ElseIf WW_Ret = Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "他の端末または他の処理により削除されています。"
                PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_SeqskCd & "])"
                FncLockZanMyRec = -150
                Exit Function
            Else
                PO_ErrMsg = "請求先残高マスタのロックに失敗しました。"
                PO_ErrMsg = PO_ErrMsg & "(請求先残高マスタ　請求先コード[" & PI_SeqskCd & "])"
                Exit Function
            End If
            ' Setting WW_DataSet to Nothing after disposing keeps the Finally block from disposing
            ' it a second time.
            WW_DataSet.Dispose() : WW_DataSet = Nothing

            FncLockZanMyRec = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name

        Finally
            Try
                If WW_DataSet IsNot Nothing Then
                    WW_DataSet.Dispose()
                End If
            Catch ex As Exception

            End Try
        End Try
    End Function

#End Region

#Region "チェック"

    ''' <summary>
    ''' Checks whether a customer code is already registered in this company in a different letter
    ''' case. It returns 0 when no case-insensitive match exists or the stored code equals the input
    ''' after trimming, -100 when they differ, and -255 on failure. For example, input "abc" with
    ''' stored "ABC" returns -100, and stored "abc" returns 0.
    ''' </summary>
    Public Function CheckCd_Lower(ByVal PI_cd As String,
                                  ByRef PO_ErrMsg As String) As Integer
        Dim WW_Sb As New StringBuilder

        CheckCd_Lower = -255

        Dim WW_Ret As Com01Def.Com01Err
        Dim WW_DataSet As New DataSet

        Try
            PO_ErrMsg = ""

            'SQL文作成(読込)
            WW_Sb.Length = 0
            WW_Sb.AppendLine("SELECT TOKSK_CD FROM M32_TOKSK")
            WW_Sb.AppendLine("WHERE ")
            WW_Sb.AppendLine(" LOWER(TOKSK_CD) = LOWER('" & Replace(PI_cd.Trim, "'", "''") & "') ")

            WW_Sb.AppendLine(" AND KAISYA_CD = '" & gstrKaiCd & "' ")


            WW_DataSet = New DataSet

            'SQL実行
            WW_Ret = m_Com01.ExecuteAdapter(WW_Sb.ToString, WW_DataSet)
            If WW_Ret < 0 Then           '異常時
                PO_ErrMsg = "得意先マスタの読み込みに失敗しました。"
                Exit Function
            ElseIf WW_Ret = Com01Def.Com01Err.Inv Then      'データ無し
                CheckCd_Lower = 0
                Exit Function
            End If

            ' Only the first returned row is compared. Both sides are trimmed, so surrounding
            ' spaces alone do not count as a difference.
            If CStr(WW_DataSet.Tables(0).Rows(0).Item("TOKSK_CD")).Trim <> PI_cd.Trim Then
                CheckCd_Lower = -100
            Else
                CheckCd_Lower = 0
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod().Name

        Finally
            Try
                If WW_DataSet IsNot Nothing Then
                    WW_DataSet.Dispose()
                End If
            Catch ex As Exception

            End Try
        End Try

    End Function

#End Region

End Class
