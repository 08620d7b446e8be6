''' <summary>
''' Reads and writes rows of the M80_KIJITU table for the company code held in FK01.gstrKaiCd,
''' through the Com01 instance passed to the constructor and kept in Db. The reads share
''' FncMakeSqlRead, which builds one SELECT filtered by the company code and an optional KIJITU_MAE
''' key. Results are either left in a caller's DataSet or copied into DueDateRecord values by
''' SetToStruct. FncInsert, FncUpdate and FncDelete build literal SQL with FncEscSql doubling single
''' quotes, can wrap the statement in their own transaction, and roll back in Finally on a nonzero
''' result. FncUpdate first calls FncLockMyRec, which takes an update lock and compares CNTER so
''' that a stale record is refused; the data methods catch exceptions and report through an integer
''' code plus PO_ErrMsg.
''' </summary>
Public Class DueDateConversion
    Const C_CLASS_NAME As String = "CLS_M80_001"

    ''' <summary>
    ''' Connection wrapper that every query and statement in this class runs through; it is assigned
    ''' in the constructor.
    ''' </summary>
    Public Db As Com01

    Public Sub New(ByRef PI_Com01 As Com01)
        '-----------------------------------------------------------------------
        '機能：ｺﾝｽﾄﾗｸﾀ
        '引数：PI_Com01             :Com01クラス
        '戻値：
        '備考：
        '-----------------------------------------------------------------------
        If PI_Com01 Is Nothing Then
            ' Rejecting Nothing here means a newly built instance can call Db without checking it
            ' first.
            Throw New Exception("CLS_M80_001初期化エラー  PI_Com01がNothingです")

        End If

        Db = PI_Com01

    End Sub

    ''' <summary>
    ''' Loads every row of the current company, ordered by KIJITU_MAE, into the caller's list.
    ''' Returns 0 when rows were copied, 15 when the adapter reports Com01Err.Inv, or -255 with
    ''' PO_ErrMsg set on any other outcome, including an exception.
    ''' </summary>
    Public Function GetKijitu(ByRef PO_DataList As List(Of DueDateRecord), ByRef PO_ErrMsg As String) As Integer
        '-----------------------------------------------------------------------
        '機能：期日変換マスタデータセット（List)から引値を取得する。
        '引数：PO_DataList          : 読込結果を設定するﾘｽﾄ
        '戻値：0:正常 15:該当データなし -255:異常
        '備考：
        '-----------------------------------------------------------------------
        Dim intRtn As Integer = -255
        Dim strSql As String = ""
        Dim Com01RtnCd As Com01Def.Com01Err
        Dim TmpDs As DataSet = Nothing
        Dim TmpStruct As DueDateRecord = Nothing

        Try
            ' PO_ErrMsg is cleared first, so it is empty on both the 0 and the 15 results.
            PO_ErrMsg = ""

            If PO_DataList Is Nothing Then
                PO_ErrMsg = "期日変換データを設定するリストがNothingです"
                ' Exit Try leaves intRtn at its initial -255, so any early exit without an
                ' explicit code reports a general failure.
                Exit Try

            End If

            ' The list is cleared before the query runs, so after a failed read or a 15 result the
            ' caller gets an empty list and not entries from an earlier call.
            PO_DataList.Clear()

            'Ｓｑｌ文作成
            strSql = ""
            ' An empty key leaves out the KIJITU_MAE condition, so the query returns every row of
            ' the company.
            strSql = FncMakeSqlRead("")
            TmpDs = New DataSet
            Com01RtnCd = Db.ExecuteAdapter(strSql, TmpDs, "")
            If Com01RtnCd < 0 Then
                PO_ErrMsg = "期日変換マスタの読み込みに失敗しました。"
                Exit Try

            End If

            ' Com01Err.Inv is reported as 15 (no data); the list has already been cleared.
            If Com01RtnCd = Com01Def.Com01Err.Inv Then
                intRtn = 15
                TmpDs.Dispose()
                TmpDs = Nothing
                Exit Try

            End If

            ' TmpStruct is a structure, so Add stores a copy of it. Reusing one variable for every
            ' row therefore does not make the entries share data, and SetToStruct resets it before
            ' each row.
            For i As Integer = 0 To TmpDs.Tables(0).Rows.Count - 1
                SetToStruct(TmpDs.Tables(0).Rows(i), TmpStruct)
                PO_DataList.Add(TmpStruct)

            Next

            TmpDs.Dispose()
            TmpDs = Nothing
            intRtn = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the running method, so the message carries the
            ' exception text followed by the declaring type and this method's name.
            Dim strSF As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                        & strSF.GetMethod.ReflectedType.ToString & vbNewLine _
                        & strSF.GetMethod.Name
        Finally
            Try
                ' The success and no-data paths have already disposed TmpDs and set it to Nothing,
                ' so this disposes only what an exception or an early exit left behind.
                If TmpDs Is Nothing = False Then
                    TmpDs.Dispose()

                End If
            Catch ex As Exception
            End Try
        End Try

        Return intRtn

    End Function

    ''' <summary>
    ''' Resets PO_Struct and then copies one row into it, so KousinSiji always comes back as Skip.
    ''' Columns are cast directly, so a DBNull in any of them raises an exception that the caller's
    ''' Catch turns into -255.
    ''' </summary>
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As DueDateRecord)
        '-----------------------------------------------------------------------
        '機能：DataRowの内容を構造体に設定
        '引数：PI_DataRow           ： 読込対象のDataRow
        '      PO_Struct            ： 設定結果を受け取る構造体
        '戻値：
        '備考：
        '-----------------------------------------------------------------------
        PO_Struct.Initialize()

        With PI_DataRow
            PO_Struct.KIJITU_MAE = CType(.Item("KIJITU_MAE"), String)
            PO_Struct.KIJITU_ATO = CType(.Item("KIJITU_ATO"), String)
            ' The invariant format gives the fixed pattern yyyy/MM/dd HH:mm:ss on any machine
            ' culture. FncInsert and FncUpdate write a non-empty date string back as given, so
            ' this text is what they receive after a read.
            PO_Struct.TRK_YMD = CType(.Item("TRK_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CType(.Item("MNT_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = CType(.Item("INPMAN"), String)
            ' CNTER is kept so FncUpdate can pass it to FncLockMyRec for the counter comparison.
            PO_Struct.CNTER = CType(.Item("CNTER"), Integer)

        End With

    End Sub

    ''' <summary>
    ''' Fills the caller's DataSet under PI_TableNm using the same all-rows query. The caller owns
    ''' that DataSet and disposes it. The return codes are the same as in the list overload.
    ''' </summary>
    Public Function GetKijitu(ByRef PO_Ds As DataSet, ByRef PI_TableNm As String, ByRef PO_ErrMsg As String) As Integer
        '-----------------------------------------------------------------------
        '機能：期日変換マスタからデータを全件取得する。（GrapCity用）
        '引数：PO_Ds                : 読込取得用のDataSet
        '      PI_TableNm           ： 設定先のテーブル名
        '戻値：0:正常 15:該当データなし -255:異常
        '備考：
        '-----------------------------------------------------------------------
        Dim intRtn As Integer = -255
        Dim strSql As String = ""
        Dim Com01RtnCd As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            If PO_Ds Is Nothing Then
                PO_ErrMsg = "期日変換データを設定するDataSetがNothingです"
                Exit Try

            End If

            'Ｓｑｌ文作成
            strSql = ""
            strSql = FncMakeSqlRead("")

            ' The caller's DataSet is filled directly, so this overload has no temporary DataSet
            ' to dispose.
            Com01RtnCd = Db.ExecuteAdapter(strSql, PO_Ds, PI_TableNm)
            If Com01RtnCd < 0 Then
                PO_ErrMsg = "期日変換マスタの読み込みに失敗しました。"
                Exit Try

            End If

            If Com01RtnCd = Com01Def.Com01Err.Inv Then
                intRtn = 15
                Exit Try

            End If

            intRtn = 0

        Catch ex As Exception
            Dim strSF As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
        & strSF.GetMethod.ReflectedType.ToString & vbNewLine & strSF.GetMethod.Name

        End Try

        Return intRtn

    End Function

    ''' <summary>
    ''' Builds the SELECT that the read methods share. The WHERE clause always ends with the company
    ''' condition, so the optional key condition carries a trailing AND. For example, the key A'B
    ''' gives KIJI.KIJITU_MAE = 'A''B' AND KIJI.KAISYA_CD = '…'. An empty key drops that condition.
    ''' </summary>
    Private Function FncMakeSqlRead(ByVal PI_KijituMae As String) As String
        '-----------------------------------------------------------------------
        '機能：期日変換マスタ読込のsql文を作成する
        '引数：PI_KijituMae        ：　読込データの期日変換コード（空文字の場合は全件取得)
        '戻値：Ｓｑｌ文
        '備考：
        '-----------------------------------------------------------------------
        Dim strSQL As String = ""

        strSQL = ""


        strSQL = "SELECT "
        strSQL = strSQL & " *  "
        strSQL = strSQL & "FROM "
        strSQL = strSQL & " M80_KIJITU AS KIJI "
        strSQL = strSQL & "WHERE "
        ' VB string comparison treats Nothing as equal to "", so a Nothing key also yields the
        ' unfiltered query.
        If PI_KijituMae <> "" Then
            strSQL = strSQL & " KIJI.KIJITU_MAE = '" & FncEscSql(PI_KijituMae) & "' AND "
        End If
        strSQL = strSQL & " KIJI.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
        strSQL = strSQL & "ORDER BY KIJI.KIJITU_MAE ASC "

        Return strSQL

    End Function

    ''' <summary>
    ''' Doubles every single quote so the value stays inside its quoted literal; for example, A'B
    ''' becomes A''B.
    ''' </summary>
    Private Function FncEscSql(ByVal PI_Val As String) As String
        '-----------------------------------------------------------------------
        '機能：SQL文字列リテラル用に単一引用符をエスケープする
        '引数：PI_Val               ：　対象文字列
        '戻値：エスケープ後の文字列
        '備考：
        '-----------------------------------------------------------------------
        Return Replace(PI_Val, "'", "''")

    End Function


    ''' <summary>
    ''' Reads the row for PI_KijituMae into PO_Data. PO_Data is reset first, so after a 15 or -255
    ''' result it holds the Initialize defaults, including CNTER -1. Only the first returned row is
    ''' copied; with an empty key the query is unfiltered, so that is the company's lowest
    ''' KIJITU_MAE.
    ''' </summary>
    Public Function GetOneKijitu(ByRef PI_KijituMae As String, ByRef PO_Data As DueDateRecord, ByRef PO_ErrMsg As String) As Integer
        '-----------------------------------------------------------------------
        '機能：期日変換マスタから１レコード取得する
        '引数：PI_KijituMae         :　読込データの期日変換コード
        '      PO_Data              :　期日変換データ
        '戻値：0:正常 15:該当データなし -255:異常
        '備考：
        '-----------------------------------------------------------------------
        Dim intRtn As Integer = -255
        Dim strSql As String = ""
        Dim Com01RtnCd As Com01Def.Com01Err
        Dim TmpDs As DataSet = Nothing

        Try
            PO_ErrMsg = ""
            PO_Data.Initialize()

            'Ｓｑｌ文作成
            strSql = ""
            strSql = FncMakeSqlRead(PI_KijituMae)
            TmpDs = New DataSet
            Com01RtnCd = Db.ExecuteAdapter(strSql, TmpDs, "")
            If Com01RtnCd < 0 Then
                PO_ErrMsg = "期日変換マスタの読み込みに失敗しました。"
                Exit Try
            End If

            If Com01RtnCd = Com01Def.Com01Err.Inv Then
                intRtn = 15
                TmpDs.Dispose()
                TmpDs = Nothing
                Exit Try
            End If

            ' Row 0 is read only after the adapter returned neither a failure code nor Inv.
            SetToStruct(TmpDs.Tables(0).Rows(0), PO_Data)

            TmpDs.Dispose()
            TmpDs = Nothing
            intRtn = 0

        Catch ex As Exception
            Dim strSF As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                        & strSF.GetMethod.ReflectedType.ToString & vbNewLine _
                        & strSF.GetMethod.Name
        Finally
            Try
                If TmpDs Is Nothing = False Then
                    TmpDs.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

        Return intRtn

    End Function

    ''' <summary>
    ''' Inserts one row for the current company. Returns 0, -100 when RunSql reports a primary-key
    ''' duplicate, -115 on a lock error, or -255 otherwise.
    ''' </summary>
    Public Function FncInsert(ByRef PI_AddStruct As DueDateRecord, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        '-----------------------------------------------------------------------
        '機能：期日変換マスタの１レコード追加
        '引数：PI_AddStruct         ： 追加するデータ
        '      PI_CanCommit         ： True:自メソッド内でトランザクション処理する False:しない
        '      PO_ErrMsg            ： エラーメッセージ
        '戻値：0:正常 -255:異常 -100:主キー重複 -115ロックエラー
        '備考：
        '-----------------------------------------------------------------------
        Dim intRtn As Integer = -255
        Dim strSql As String = ""
        Dim TransFl As Boolean = False
        Dim Com01RtnCd As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            '更新処理用ＳＱＬ分の作成
            strSql = ""
            strSql = "INSERT INTO M80_KIJITU ("
            strSql = strSql & " KAISYA_CD, "
            strSql = strSql & " KIJITU_MAE, "
            strSql = strSql & " KIJITU_ATO, "
            strSql = strSql & " TRK_YMD, "
            strSql = strSql & " MNT_YMD, "
            strSql = strSql & " INPMAN, "
            strSql = strSql & " CNTER "
            strSql = strSql & ") VALUES ("

            strSql = strSql & "'" & FK01.gstrKaiCd & "', "
            strSql = strSql & "'" & FncEscSql(PI_AddStruct.KIJITU_MAE) & "', "
            strSql = strSql & "'" & FncEscSql(PI_AddStruct.KIJITU_ATO) & "', "
            ' An empty TRK_YMD is replaced by the value of FK01.gcnnMain.GetSvrTime(False). A
            ' non-empty value is written as given, such as the text SetToStruct produces.
            If PI_AddStruct.TRK_YMD <> "" Then
                strSql = strSql & "'" & FncEscSql(PI_AddStruct.TRK_YMD) & "', "
            Else
                strSql = strSql & " '" & FK01.gcnnMain.GetSvrTime(False) & "', "
            End If

            ' MNT_YMD follows the same rule as TRK_YMD.
            If PI_AddStruct.MNT_YMD <> "" Then
                strSql = strSql & "'" & FncEscSql(PI_AddStruct.MNT_YMD) & "', "
            Else
                strSql = strSql & " '" & FK01.gcnnMain.GetSvrTime(False) & "', "
            End If
            strSql = strSql & "'" & FncEscSql(PI_AddStruct.INPMAN) & "', "
            ' New rows start with CNTER 0. Each FncUpdate adds one, and FncLockMyRec compares
            ' against that number.
            strSql = strSql & "0 "
            strSql = strSql & ") "


            'トランザクション処理フラグがたっている場合はトランザクション開始
            If PI_CanCommit = True Then
                Com01RtnCd = Db.BeginTrans()
                If Com01RtnCd <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                ' TransFl becomes True only after BeginTrans succeeds, so Finally rolls back only
                ' a transaction this method opened.
                TransFl = True
            End If

            Com01RtnCd = Db.RunSql(strSql, 0)
            Select Case Com01RtnCd
                ' A duplicate key is reported separately as -100, so the caller can tell it apart
                ' from other failures.
                Case Com01Def.Com01Err.PrKeyErr
                    '主キー重複エラーの場合
                    PO_ErrMsg = "他の端末で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(期日変換マスタ　手形期日[" & PI_AddStruct.KIJITU_MAE & "])"
                    intRtn = -100
                    Exit Try
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(期日変換マスタ　手形期日[" & PI_AddStruct.KIJITU_MAE & "])"
                    intRtn = -115
                    Exit Try

                Case Com01Def.Com01Err.Ok
                    'OK
                Case Else
                    PO_ErrMsg = "期日変換マスタの追加に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(期日変換マスタ　手形期日[" & PI_AddStruct.KIJITU_MAE & "])"
                    Exit Try
            End Select

            ' Commit runs before intRtn is set to 0. If Commit throws, intRtn is still -255 and
            ' TransFl is still True, so Finally rolls back.
            If PI_CanCommit = True Then
                Db.Commit()
                TransFl = False
            End If

            intRtn = 0

        Catch ex As Exception
            Dim strSF As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                            & strSF.GetMethod.ReflectedType.ToString & vbNewLine _
                            & strSF.GetMethod.Name
        Finally
            ' Rollback happens only when the result is not 0, this method owns the transaction,
            ' and that transaction was actually opened.
            If intRtn <> 0 And PI_CanCommit = True And TransFl = True Then
                Db.RollBack()
                TransFl = False
            End If

        End Try

        Return intRtn

    End Function

    ''' <summary>
    ''' Updates KIJITU_ATO, MNT_YMD and INPMAN of the row with PI_UpdStruct.KIJITU_MAE and adds one
    ''' to CNTER. Returns 0, or FncLockMyRec's nonzero code when the lock step fails. Returns -115
    ''' when the UPDATE hits a lock error, and -255 otherwise.
    ''' </summary>
    Public Function FncUpdate(ByRef PI_UpdStruct As DueDateRecord, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        '-----------------------------------------------------------------------
        '機能：期日変換マスタの１レコードを更新
        '引数：PI_UpdStruct         ： 更新データを持つ構造体
        '      PI_CanCommit         ： True:自メソッド内でトランザクション処理する False:しない
        '      PO_ErrMsg            ： エラーメッセージ
        '戻値：0:正常 -255:エラー
        '備考：'
        '-----------------------------------------------------------------------
        Dim intCnt As Integer
        Dim intRtn As Integer = -255
        Dim strSql As String = ""
        Dim TransFl As Boolean = False
        Dim Com01RtnCd As Com01Def.Com01Err
        Dim LockRtnCd As Integer

        Try
            PO_ErrMsg = ""

            'ロック
            LockRtnCd = FncLockMyRec(PI_UpdStruct.KIJITU_MAE, PO_ErrMsg, PI_UpdStruct.CNTER)
            If LockRtnCd <> 0 Then
                intRtn = LockRtnCd
                Exit Try
            End If

            strSql = ""
            strSql = "UPDATE M80_KIJITU SET "
            strSql = strSql & " KIJITU_ATO = '" & FncEscSql(PI_UpdStruct.KIJITU_ATO) & "', "

            If PI_UpdStruct.MNT_YMD <> "" Then
                strSql = strSql & " MNT_YMD = '" & FncEscSql(PI_UpdStruct.MNT_YMD) & "', "
            Else
                ' An empty MNT_YMD is replaced by the server time, the same as in FncInsert.
                strSql = strSql & " MNT_YMD = '" & FK01.gcnnMain.GetSvrTime(False) & "',"
            End If

            strSql = strSql & " INPMAN = '" & FncEscSql(PI_UpdStruct.INPMAN) & "', "
            ' CNTER is raised from the stored value inside SQL and not from PI_UpdStruct.CNTER.
            strSql = strSql & " CNTER = (CNTER + 1) "

            strSql = strSql & "WHERE "
            strSql = strSql & " KIJITU_MAE = '" & FncEscSql(PI_UpdStruct.KIJITU_MAE) & "' AND "
            strSql = strSql & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            'トランザクション処理フラグがたっている場合はトランザクション開始
            If PI_CanCommit = True Then
                Com01RtnCd = Db.BeginTrans()
                If Com01RtnCd <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                TransFl = True
            End If

            Com01RtnCd = Db.RunSql(strSql, intCnt)
            Select Case Com01RtnCd
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(期日変換マスタ　手形期日[" & PI_UpdStruct.KIJITU_MAE & "])"
                    intRtn = -115
                    Exit Try
                Case Com01Def.Com01Err.Ok
                    '更新件数チェック
                    If intCnt <> 1 Then
                        PO_ErrMsg = "更新データがありませんでした。"
                        PO_ErrMsg = PO_ErrMsg & "(期日変換マスタ　手形期日[" & PI_UpdStruct.KIJITU_MAE & "])"
                        Exit Try
                    End If
                Case Else
                    PO_ErrMsg = "期日変換マスタの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(期日変換マスタ　手形期日[" & PI_UpdStruct.KIJITU_MAE & "])"
                    Exit Try
            End Select

            If PI_CanCommit = True Then
                Db.Commit()
                TransFl = False
            End If
            intRtn = 0

        Catch ex As Exception
            Dim strSF As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                            & strSF.GetMethod.ReflectedType.ToString & vbNewLine _
                            & strSF.GetMethod.Name
        Finally
            If intRtn <> 0 And PI_CanCommit = True And TransFl = True Then
                Db.RollBack()
                TransFl = False
            End If
        End Try

        Return intRtn

    End Function


    ''' <summary>
    ''' Deletes the row for PI_KijituMae within the current company. Returns 0, -115 on a lock
    ''' error, or -255 otherwise. The count from RunSql is not examined, so a key that matches no
    ''' row still returns 0.
    ''' </summary>
    Public Function FncDelete(ByVal PI_KijituMae As String, ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        '-----------------------------------------------------------------------
        '機能：期日変換マスタの1レコードを削除する
        '引数：PI_KijituMae       ： 削除するデータの期日変換コード
        '      PI_CanCommit         ： True:自メソッド内でトランザクション処理する False:しない
        '      PO_ErrMsg            ： エラーメッセージ
        '戻値：0:正常 -255:異常 -115
        '備考：

        Dim intRtn As Integer = -255
        Dim strSql As String = ""
        Dim TransFl As Boolean = False
        Dim Com01RtnCd As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""

            '削除用ＳＱＬの発行
            strSql = ""
            strSql = "DELETE FROM M80_KIJITU "
            strSql = strSql & "WHERE "

            strSql = strSql & " KIJITU_MAE = '" & FncEscSql(PI_KijituMae) & "' AND "
            strSql = strSql & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            'トランザクション処理フラグがたっている場合はトランザクション開始
            If PI_CanCommit = True Then
                Com01RtnCd = Db.BeginTrans()
                If Com01RtnCd <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                TransFl = True
            End If

            Com01RtnCd = Db.RunSql(strSql, 0)
            Select Case Com01RtnCd
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(期日変換マスタ　手形期日[" & PI_KijituMae & "])"
                    intRtn = -115
                    Exit Try
                Case Com01Def.Com01Err.Ok
                    'OK
                Case Else
                    PO_ErrMsg = "期日変換マスタの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(期日変換マスタ　手形期日[" & PI_KijituMae & "])"
                    Exit Try
            End Select

            If PI_CanCommit = True Then
                Db.Commit()
                TransFl = False
            End If
            intRtn = 0

        Catch ex As Exception

            Dim strSF As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
    & strSF.GetMethod.ReflectedType.ToString & vbNewLine & strSF.GetMethod.Name
        Finally
            'エラー時は、ロールバック実行
            If intRtn <> 0 And PI_CanCommit = True And TransFl = True Then
                Db.RollBack()
                TransFl = False

            End If
        End Try

        Return intRtn

    End Function
    ''' <summary>
    ''' Selects CNTER for the key with the SQL Server UPDLOCK hint, which holds an update lock until
    ''' the enclosing transaction ends. Returns 0, -115 when another session holds the lock, -100 on
    ''' a counter mismatch, -150 when the row is gone, or -255 otherwise.
    ''' </summary>
    Public Function FncLockMyRec(ByVal PI_KijituMae As String, ByRef PO_ErrMsg As String, Optional ByVal PI_OldCnter As Integer = -1) As Integer
        '-----------------------------------------------------------------------
        '機能：期日変換マスタの対象レコードをロック
        '引数：PI_KijituMae            ： ロック対象の期日変換コード
        '      PI_OldCnter          ：　ロック対象のカウンタ（前処理カウンタとの比較をする場合に指定）
        '                                 デフォルトは－１で、前処理カウンタとの比較は行われない。
        '      PO_ErrMsg            ： エラーメッセージ
        '戻値：0:ロックOK -115:他の端末でロック中 -255:異常 -100:カウンタエラー -150:データ取得できず
        '備考：
        '-----------------------------------------------------------------------
        Dim intRtn As Integer = -255
        Dim strSql As String = ""
        Dim Com01RtnCd As Com01Def.Com01Err
        Dim TmpDs As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            strSql = ""
            strSql = "SELECT CNTER FROM M80_KIJITU WITH (UPDLOCK) "
            strSql = strSql & "WHERE "
            strSql = strSql & " KIJITU_MAE = '" & FncEscSql(PI_KijituMae) & "' AND "
            strSql = strSql & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            TmpDs = New DataSet
            Com01RtnCd = Db.ExecuteAdapter(strSql, TmpDs, "")
            Select Case Com01RtnCd
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末で処理中のため更新できません。"
                    PO_ErrMsg = PO_ErrMsg & "(期日変換マスタ　手形期日[" & PI_KijituMae & "])"
                    Exit Try

                Case Com01Def.Com01Err.Ok
                    '前処理カウンタチェック（指定がある場合）
                    If PI_OldCnter <> -1 Then
                        ' Only a caller-supplied counter is compared. For example, PI_OldCnter 3
                        ' against a stored 4 gives -100, while the default of -1 skips the check.
                        If CType(TmpDs.Tables(0).Rows(0).Item("CNTER"), Integer) <> PI_OldCnter Then
                            PO_ErrMsg = "他の端末から更新処理が行われています。"
                            PO_ErrMsg = PO_ErrMsg & "(期日変換マスタ　手形期日[" & PI_KijituMae & "])"
                            intRtn = -100
                            Exit Try
                        End If
                    End If

                ' Com01Err.Inv means no row matched, so it is reported as -150 (deleted
                ' elsewhere).
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "他の端末により削除されています。"
                    PO_ErrMsg = PO_ErrMsg & "(期日変換マスタ　手形期日[" & PI_KijituMae & "])"
                    intRtn = -150
                    Exit Try

                Case Else
                    PO_ErrMsg = "ロックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(期日変換マスタ　手形期日[" & PI_KijituMae & "])"
                    Exit Try

            End Select

            TmpDs.Dispose()
            TmpDs = Nothing
            intRtn = 0

        Catch ex As Exception
            Dim strSF As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                        & strSF.GetMethod.ReflectedType.ToString & vbNewLine _
                        & strSF.GetMethod.Name
        Finally
            Try
                If TmpDs Is Nothing = False Then
                    TmpDs.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

        Return intRtn

    End Function

    ''' <summary>
    ''' One M80_KIJITU row in memory. The dates are kept as the strings SetToStruct formats. After
    ''' Initialize, CNTER is -1, which FncLockMyRec treats as no counter comparison. None of this
    ''' class's SQL reads or writes KousinSiji.
    ''' </summary>
    Public Structure DueDateRecord
        Dim KIJITU_MAE As String
        Dim KIJITU_ATO As String
        Dim TRK_YMD As String
        Dim MNT_YMD As String
        Dim INPMAN As String
        Dim CNTER As Integer
        Dim KousinSiji As defKousin

        Public Sub Initialize()
            '-----------------------------------------------------------------------
            '機能：各項目の初期化を行う
            '引数：
            '戻値：
            '備考：
            '-----------------------------------------------------------------------
            KIJITU_MAE = ""
            KIJITU_ATO = ""
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            ' -1 is the same value that FncLockMyRec's PI_OldCnter uses to mean no comparison.
            CNTER = -1
            KousinSiji = defKousin.Skip

        End Sub

    End Structure

End Class
