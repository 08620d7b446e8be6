' Reads and maintains rows of the M68_KAKOUSYU table for the current company code gstrKaiCd,
' sending every query, statement and transaction through the Com01 instance given to the
' constructor. Reads get their SELECT text from FncMakeSqlRead and use SetToStruct to turn rows
' into MstDef.gtypBnr values, returned as a list, a single record or a filled DataSet. Writes
' build literal SQL, passing each value through FncSqlEsc. Before changing a row, FncUpdate and
' FncDelete call FncLockMyRec to lock it and confirm it still exists, and FncUpdate also compares
' its CNTER counter. With PI_CanCommit True each write opens, commits or rolls back its own
' transaction; FncDeleteCheck reports whether D65_KAKOU_HD still uses a code.
Option Strict On
Option Explicit On

Imports MiteRio.MstDef
Imports MiteRio.Com01Def
Imports GrapeCity.Win
Imports GrapeCity.Win.Editors


''' <summary>
''' Each public method sets its return value to -255 first and changes it to 0 only at the end of
''' the success path, so an early Exit Function or a caught exception reports failure, with
''' PO_ErrMsg naming the failed step. Other codes are 15 for no matching rows, -100 for a duplicate
''' key or a changed counter, -115 for a lock conflict and -150 for a row already deleted.
''' </summary>
Public Class CLS_M68_KakouSyu

    '画面内で参照するための定数
    Private Const C_CLASS_NAME As String = "CLS_M68_KakouSyu"

    'データアクセス機能を提供するクラスのインスタンス
    Public m_Com01 As Com01
    '-------------------------------------------------------------------------------
    '　機能：データアクセス機能を利用するためのコントロール変数の初期化をする
    '　引数：I/PI_Com01   :データアクセス機能を提供するクラスのインスタンス
    '-------------------------------------------------------------------------------
    Public Sub New(ByRef PI_Com01 As Com01)
        ' The check runs once here, so every method can use m_Com01 without its own null test; a
        ' missing instance stops construction with an exception naming this class.
        If PI_Com01 Is Nothing Then _
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        m_Com01 = PI_Com01
    End Sub

    '-------------------------------------------------------------------------------
    '　機能：加工種別のリストを取得する
    '　引数：I/PO_DataList   :加工種別データを返すコレクションオブジェクト
    '        I/PO_ErrMsg     :エラーメッセージ
    '　戻値：-1 :キャンセル
    '    　   0 :取得成功
    '       　9 :該当データなし
    '       正:エラー
    '-------------------------------------------------------------------------------
    Public Function GetKakouSyu(ByRef PO_DataList As List(Of MstDef.gtypBnr), ByRef PO_ErrMsg As String) As Integer
        Dim lrecReader As DataSet = Nothing
        Dim lstrSql As String
        Dim RtCode As Com01Err
        Dim ITib As Integer
        Dim ltypRec As MstDef.gtypBnr

        ' ltypRec is a structure, so each PO_DataList.Add stores a copy and the same variable can
        ' be refilled for the next row.
        ltypRec = New MstDef.gtypBnr

        GetKakouSyu = -255
        Try
            PO_ErrMsg = ""

            If PO_DataList Is Nothing Then
                PO_ErrMsg = "加工種別データを設定するリストがNothingです"
                Exit Function
            End If

            ' The list is cleared before the query, so a failed or empty read never returns rows
            ' from an earlier call; a failure partway through the loop leaves only the rows added
            ' so far.
            PO_DataList.Clear()

            lstrSql = ""

            ' An empty code selects every row of the current company, ordered by code.
            lstrSql = FncMakeSqlRead("")

            lrecReader = New DataSet

            '検索実行
            RtCode = m_Com01.ExecuteAdapter(lstrSql, lrecReader, "")
            ' A negative result from ExecuteAdapter means the query itself failed, and the return
            ' stays -255.
            If RtCode < 0 Then
                PO_ErrMsg = "加工種別マスタの読み込みに失敗しました。"
                Exit Function
            End If
            ' ExecuteAdapter returns Com01Err.Inv when nothing matched; the caller gets 15 and an
            ' empty list.
            If RtCode = Com01Err.Inv Then
                GetKakouSyu = 15
                lrecReader.Dispose()
                lrecReader = Nothing
                Exit Function
            End If

            ' Rows arrive in the ORDER BY of FncMakeSqlRead, so the list is sorted by KAKOUSYU_CD
            ' ascending.
            For ITib = 0 To lrecReader.Tables(0).Rows.Count - 1

                '構造体データにセットする
                SetToStruct(lrecReader.Tables(0).Rows(ITib), ltypRec)
                PO_DataList.Add(ltypRec)
            Next

            lrecReader.Dispose()
            lrecReader = Nothing

            If RtCode = Com01Err.Inv Then
                '該当データ無し
                GetKakouSyu = 15
                Exit Function
            End If

            GetKakouSyu = 0
        Catch ex As Exception
            ' A StackTrace built here has the current method as frame 0, so the message ends with
            ' this class and method name; the return value stays -255.
            Dim StFm As StackFrame = New StackTrace().GetFrame(0)   'メソッド名を取得するため

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & StFm.GetMethod.ReflectedType.ToString & vbCrLf & StFm.GetMethod.Name
        Finally
            ' Disposal in Finally covers paths that leave early with the DataSet still set, and an
            ' error from Dispose itself is swallowed so it cannot replace the result already
            ' chosen.
            Try
                If Not lrecReader Is Nothing Then _
                    lrecReader.Dispose()

            Catch ex As Exception
            End Try
        End Try
    End Function

    '-------------------------------------------------------------------------------
    '　機能：データ行の値を構造体にセットする
    '　引数：I  PI_DataRow  :DBのレコード
    '        O  PO_Struct   :セット先の構造体
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As MstDef.gtypBnr)

        ' Initialize runs first, so the fields this query does not fill (KBN and KousinSiji) come
        ' back as "" and defKousin.Skip rather than values from the previous row.
        PO_Struct.Initialize()

        With PI_DataRow

            ' CStr and CDate throw on DBNull, so a NULL in these columns raises into the caller's
            ' Catch; INPMAN_RM cannot be NULL because the SELECT wraps it in IsNull.
            PO_Struct.CD = CStr(.Item("KAKOUSYU_CD"))
            PO_Struct.NM = CStr(.Item("KAKOUSYU_NM"))
            ' The invariant format gives the same slash-separated text on any machine culture;
            ' FncInsert and FncUpdate write these strings back unchanged when they are not empty.
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = CStr(.Item("INPMAN"))
            PO_Struct.INPMAN_RM = CStr(.Item("INPMAN_RM"))
            ' CNTER is kept so FncUpdate can pass it to FncLockMyRec and detect that another
            ' process changed the row after it was read.
            PO_Struct.CNTER = CInt(.Item("CNTER"))
        End With
    End Sub

    '-------------------------------------------------------------------------------
    '　機能：韓国Excel帳票作成のため、加工種別のデータを取得する
    '　引数：I/PO_Ds         :取得したデータを格納するDataSet
    '        I  PI_TableNm   :格納先のテーブル名
    '        I/PO_ErrMsg     :エラーメッセージ
    '　戻値：-1 :キャンセル
    '    　   0 :取得成功
    '       　9 :該当データなし
    '       正:エラー
    '-------------------------------------------------------------------------------
    Public Function GetKakouSyu(ByRef PO_Ds As DataSet, ByRef PI_TableNm As String, ByRef PO_ErrMsg As String) As Integer
        Dim RtCode As Com01Err
        Dim lstrSql As String

        GetKakouSyu = -255
        Try
            PO_ErrMsg = ""

            ' The caller owns PO_Ds. It is filled under the table name PI_TableNm, not cleared
            ' first and not disposed here, so tables already in it stay.
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "加工種別データを設定するDataSetがNothingです"
                Exit Function
            End If
            Dim Moji As String
            lstrSql = ""

            lstrSql = FncMakeSqlRead("")

            '検索実行
            RtCode = m_Com01.ExecuteAdapter(lstrSql, PO_Ds, PI_TableNm)
            If RtCode < 0 Then
                PO_ErrMsg = "加工種別マスタの読み込みに失敗しました。"
                Exit Function
            End If

            ' When no rows match, this overload returns 15 instead of 0.
            If RtCode = Com01Err.Inv Then
                '該当データ無し
                GetKakouSyu = 15
                Exit Function
            End If

            GetKakouSyu = 0
        Catch ex As Exception
            Dim StFm As StackFrame = New StackTrace().GetFrame(0)   'メソッド名を取得するため

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & StFm.GetMethod.ReflectedType.ToString & vbCrLf & StFm.GetMethod.Name
        End Try
    End Function

    '-------------------------------------------------------------------------------
    '　機能：加工種別データを取得するSELECT文を返す
    '　引数：I  PI_Cd   :加工種別コード(空文字の場合は全件)
    '　戻値：加工種別データを取得するSELECT文
    '-------------------------------------------------------------------------------
    Private Function FncMakeSqlRead(ByVal PI_Cd As String) As String
        ' Builds the SELECT for every read. The code filter is added only when PI_Cd is not empty,
        ' but the company filter is always added: an empty PI_Cd gives every code of gstrKaiCd,
        ' and a code gives at most that one row.
        Dim lstrSql As String = ""

        lstrSql = ""

        lstrSql = "SELECT "
        lstrSql &= " TR.KAKOUSYU_CD, "
        lstrSql &= " TR.KAKOUSYU_NM, "
        lstrSql &= " TR.TRK_YMD, "
        lstrSql &= " TR.MNT_YMD, "
        lstrSql &= " TR.INPMAN, "
        lstrSql &= " TR.CNTER, "
        ' The LEFT JOIN keeps a row even when INPMAN has no M29_TANTO entry for the same company,
        ' and IsNull turns the missing name into '' so SetToStruct can read INPMAN_RM with CStr.
        lstrSql &= " IsNull(TNT.TAN_RM, '') AS INPMAN_RM "
        lstrSql &= "FROM "
        lstrSql &= " M68_KAKOUSYU AS TR "
        lstrSql &= "LEFT JOIN M29_TANTO AS TNT ON "
        lstrSql &= " TNT.TAN_CD = TR.INPMAN AND "
        lstrSql &= " TNT.KAISYA_CD = TR.KAISYA_CD "
        lstrSql &= "WHERE "
        If PI_Cd <> "" Then
            lstrSql &= " TR.KAKOUSYU_CD = '" & FncSqlEsc(PI_Cd) & "' AND "
        End If
        ' gstrKaiCd is escaped the same way as caller input before it goes into the literal.
        lstrSql &= " TR.KAISYA_CD = '" & FncSqlEsc(gstrKaiCd) & "' "
        lstrSql &= "ORDER BY TR.KAKOUSYU_CD ASC "

        Return lstrSql
    End Function

    '-------------------------------------------------------------------------------
    '　機能：SQL文字列リテラル用に単一引用符をエスケープする
    '　引数：I  PI_Str   :対象文字列
    '　戻値：エスケープ後の文字列
    '-------------------------------------------------------------------------------
    Private Function FncSqlEsc(ByVal PI_Str As String) As String
        ' Nothing is returned unchanged; when it is joined into the SQL with &, VB treats it as an
        ' empty string.
        If PI_Str Is Nothing Then
            Return PI_Str
        End If
        ' Doubling each single quote keeps the value inside its SQL string literal, for example
        ' ab'c becomes ab''c.
        Return Replace(PI_Str, "'", "''")
    End Function

    '-------------------------------------------------------------------------------
    '　機能：外部から１件のデータを取得する
    '　引数：I/PO_Data   :取得したデータを格納するコレクション
    '　戻値：-1 :キャンセル
    '    　   0 :取得成功
    '       　9 :該当データなし
    '       正:エラー
    '-------------------------------------------------------------------------------
    Public Function GetOneKakouSyu(ByVal PI_Cd As String, ByRef PO_Data As MstDef.gtypBnr, ByRef PO_ErrMsg As String) As Integer
        Dim lrecReader As DataSet = Nothing
        Dim lstrSql As String
        Dim RtCode As Com01Err

        GetOneKakouSyu = -255
        Try
            PO_ErrMsg = ""
            ' PO_Data is reset first, so a failed lookup leaves it with empty strings and CNTER -1
            ' rather than stale values.
            PO_Data.Initialize()

            lstrSql = ""
            ' A non-empty code limits the query to that code and company. An empty code returns
            ' every row, and the first one in code order is the one read below.
            lstrSql = FncMakeSqlRead(PI_Cd)
            lrecReader = New DataSet

            '検索実行
            RtCode = m_Com01.ExecuteAdapter(lstrSql, lrecReader, "")
            If RtCode < 0 Then
                PO_ErrMsg = "加工種別マスタの読み込みに失敗しました。"
                Exit Function
            End If
            ' When no row exists for the code, the method returns 15 and PO_Data keeps its
            ' initialized state.
            If RtCode = Com01Err.Inv Then
                GetOneKakouSyu = 15
                lrecReader.Dispose()
                lrecReader = Nothing
                Exit Function
            End If

            '構造体データにセットする
            SetToStruct(lrecReader.Tables(0).Rows(0), PO_Data)

            lrecReader.Dispose()
            lrecReader = Nothing

            GetOneKakouSyu = 0
        Catch ex As Exception
            Dim StFm As StackFrame = New StackTrace().GetFrame(0)   'メソッド名を取得するため

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & StFm.GetMethod.ReflectedType.ToString & vbCrLf & StFm.GetMethod.Name
        Finally
            Try
                If Not lrecReader Is Nothing Then _
                    lrecReader.Dispose()

            Catch ex As Exception
            End Try
        End Try
    End Function

    '-------------------------------------------------------------------------------
    '　機能：加工種別データの追加処理
    '　引数：I/PI_AddStruct   :追加データ
    '        I/PI_CanCommit  :コミット/ロールバックする/しないフラグ(False→しない)
    '        I/PO_ErrMsg   :エラーメッセージ
    '　戻値：-1 :キャンセル
    '    　   0 :取得成功
    '       　9 :該当データなし
    '       正:エラー
    '-------------------------------------------------------------------------------
    Public Function FncInsert(ByRef PI_AddStruct As MstDef.gtypBnr, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer

        Dim RtCode As Com01Err
        ' lblnTran records whether this call opened a transaction, so Finally rolls back only a
        ' transaction it owns and never one opened by the caller.
        Dim lblnTran As Boolean = False
        Dim lstrSql As String

        FncInsert = -255
        Try
            PO_ErrMsg = ""
            ' With PI_CanCommit False no transaction is opened here, the insert runs under
            ' whatever transaction the caller holds on the same Com01, and the commit or rollback
            ' is left to that caller.
            If PI_CanCommit = True Then
                '処理1:トランザクションの開始
                RtCode = m_Com01.BeginTrans()
                ' If BeginTrans fails, the method returns -255 and lblnTran stays False, so there
                ' is nothing to roll back.
                If Not RtCode = Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                lblnTran = True
            End If

            lstrSql = ""
            lstrSql = "INSERT INTO M68_KAKOUSYU ("
            lstrSql &= " KAISYA_CD, "
            lstrSql &= " KAKOUSYU_CD, "
            lstrSql &= " KAKOUSYU_NM, "
            lstrSql &= " TRK_YMD, "
            lstrSql &= " MNT_YMD, "
            lstrSql &= " INPMAN, "
            lstrSql &= " CNTER "
            lstrSql &= ") VALUES ("
            lstrSql &= "'" & FncSqlEsc(gstrKaiCd) & "', "                   '会社コード
            lstrSql &= "'" & FncSqlEsc(PI_AddStruct.CD) & "', "                 '加工種別コード
            ' The N prefix makes the name a Unicode literal in SQL Server, so non-ASCII characters
            ' in KAKOUSYU_NM are kept.
            lstrSql &= "N'" & FncSqlEsc(PI_AddStruct.NM) & "', "                 '加工種別名
            '新規追加時
            If Not PI_AddStruct.TRK_YMD = "" Then
                '排他チェックに使用
                lstrSql &= "'" & FncSqlEsc(PI_AddStruct.TRK_YMD) & "', "
            Else
                '登録日時
                lstrSql &= " '" & gcnnMain.GetSvrTime(False) & "', "
            End If
            ' A non-empty TRK_YMD or MNT_YMD is written as given; otherwise the server time from
            ' gcnnMain.GetSvrTime is used, so a copied record can keep its original timestamps.
            If Not PI_AddStruct.MNT_YMD = "" Then
                '排他チェックに使用
                lstrSql &= "'" & FncSqlEsc(PI_AddStruct.MNT_YMD) & "', "
            Else
                '更新日時
                lstrSql &= " '" & gcnnMain.GetSvrTime(False) & "', "
            End If
            ' The counter of a new row always starts at 0, and FncUpdate raises it by one on each
            ' change.
            lstrSql &= "'" & FncSqlEsc(PI_AddStruct.INPMAN) & "', "     '更新者
            lstrSql &= "0 "                                  'カウンタ
            lstrSql &= ") "

            '処理2:INSERT
            RtCode = m_Com01.RunSql(lstrSql)
            ' A duplicate code returns -100 and a lock conflict returns -115; any other non-Ok
            ' result keeps -255. After every failure, Finally rolls back a transaction opened
            ' here.
            Select Case RtCode
                Case Com01Err.PrKeyErr
                    '主キー違反
                    PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(加工種別マスタ　加工種別コード[" & PI_AddStruct.CD & "])"
                    FncInsert = -100
                    Exit Function

                Case Com01Err.LockErr
                    '処理中エラー
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(加工種別マスタ　加工種別コード[" & PI_AddStruct.CD & "])"
                    FncInsert = -115
                    Exit Function

                Case Com01Err.Ok
                Case Else
                    PO_ErrMsg = "加工種別マスタの追加に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(加工種別マスタ　加工種別コード[" & PI_AddStruct.CD & "])"
                    Exit Function
            End Select

            ' Commit clears lblnTran before the return value becomes 0, so Finally has nothing
            ' left to roll back on success.
            If PI_CanCommit = True Then
                '処理3:コミット
                m_Com01.Commit()
                lblnTran = False
            End If

            FncInsert = 0
        Catch ex As Exception
            Dim StFm As StackFrame = New StackTrace().GetFrame(0)   'メソッド名を取得するため

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & StFm.GetMethod.ReflectedType.ToString & vbCrLf & StFm.GetMethod.Name
        Finally
            ' This runs on every exit. With a non-zero result and a transaction opened by this
            ' call, it rolls back, which also covers exceptions thrown after BeginTrans.
            If Not FncInsert = 0 And PI_CanCommit = True Then
                If lblnTran = True Then
                    m_Com01.RollBack()
                    lblnTran = False
                End If
            End If
        End Try
    End Function

    '-------------------------------------------------------------------------------
    '　機能：指定された加工種別マスタデータの更新処理
    '　引数：I/PI_UpdStruct   :更新データ
    '        I/PI_CanCommit  :コミット/ロールバックする/しないフラグ(False→しない)
    '        I/PO_ErrMsg   :エラーメッセージ
    '　戻値：-1 :キャンセル
    '    　   0 :取得成功
    '       　9 :該当データなし
    '       正:エラー
    '-------------------------------------------------------------------------------
    Public Function FncUpdate(ByRef PI_UpdStruct As MstDef.gtypBnr, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer
        Dim RtCode As Com01Err
        Dim lblnTran As Boolean = False
        Dim lstrSql As String
        Dim FncRet As Integer
        Dim ParaUpdCnt As Integer
        Dim lintUpdCnt As Integer

        FncUpdate = -255
        Try
            PO_ErrMsg = ""
            If PI_CanCommit = True Then
                '処理1:トランザクションの開始
                RtCode = m_Com01.BeginTrans()
                If Not RtCode = Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                lblnTran = True
            End If
            '処理2:行ロックを行う
            FncRet = FncLockMyRec(PI_UpdStruct.CD, PO_ErrMsg, PI_UpdStruct.CNTER)
            ' FncLockMyRec has locked the row and compared its CNTER with the value read earlier,
            ' and its -100, -150 or -255 is passed straight back before Finally rolls back. For
            ' example, a record read with CNTER 3 that another process has since raised to 4 gives
            ' -100 here.
            If FncRet <> 0 Then
                FncUpdate = FncRet
                Exit Function
            End If
            '処理3:UPDATE
            lstrSql = ""
            ' Only the name, MNT_YMD, INPMAN and the counter change; KAKOUSYU_CD and TRK_YMD keep
            ' their stored values.
            lstrSql = "UPDATE M68_KAKOUSYU SET "
            lstrSql &= " KAKOUSYU_NM = N'" & FncSqlEsc(PI_UpdStruct.NM) & "', "               '加工種別名
            '更新日時
            If Not PI_UpdStruct.MNT_YMD = "" Then
                '排他チェックに使用
                lstrSql &= " MNT_YMD = '" & FncSqlEsc(PI_UpdStruct.MNT_YMD) & "', "
            Else
                '更新日時
                lstrSql &= " MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "',"
            End If
            lstrSql &= " INPMAN = '" & FncSqlEsc(PI_UpdStruct.INPMAN) & "', "           '更新者
            ' Raising CNTER by one on every update lets the next FncLockMyRec call made with a
            ' stale copy see a different value.
            lstrSql &= " CNTER = (CNTER + 1) "                               'カウンタ
            lstrSql &= "WHERE "
            lstrSql &= " KAKOUSYU_CD = '" & FncSqlEsc(PI_UpdStruct.CD) & "' AND "
            lstrSql &= " KAISYA_CD = '" & FncSqlEsc(gstrKaiCd) & "' "

            ' ParaUpdCnt receives the number of rows the statement changed.
            RtCode = m_Com01.RunSql(lstrSql, ParaUpdCnt)
            Select Case RtCode
                Case Com01Err.LockErr
                    '処理中エラー
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(加工種別マスタ　加工種別コード[" & PI_UpdStruct.CD & "])"
                    FncUpdate = -115
                    Exit Function

                ' Exactly one row must change; 0 rows (code or company not found) returns -255
                ' with a message.
                Case Com01Err.Ok
                    '更新成功？
                    If ParaUpdCnt <> 1 Then
                        PO_ErrMsg = "更新データがありませんでした。"
                        PO_ErrMsg = PO_ErrMsg & "(加工種別マスタ　加工種別コード[" & PI_UpdStruct.CD & "])"
                        Exit Function
                    End If
                Case Else
                    PO_ErrMsg = "加工種別マスタの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(加工種別マスタ　加工種別コード[" & PI_UpdStruct.CD & "])"
                    Exit Function
            End Select

            If PI_CanCommit = True Then
                '処理4:コミット
                m_Com01.Commit()
                lblnTran = False
            End If

            FncUpdate = 0
        Catch ex As Exception
            Dim StFm As StackFrame = New StackTrace().GetFrame(0)   'メソッド名を取得するため

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & StFm.GetMethod.ReflectedType.ToString & vbCrLf & StFm.GetMethod.Name
        Finally
            If Not FncUpdate = 0 And PI_CanCommit = True Then
                If lblnTran = True Then
                    m_Com01.RollBack()
                    lblnTran = False
                End If
            End If
        End Try
    End Function

    '-------------------------------------------------------------------------------
    '　機能：指定された加工種別マスタデータの削除処理
    '　引数：I/PI_Cd        :加工種別コード
    '        I/PI_CanCommit :コミット/ロールバックする/しないフラグ(False→しない)
    '        I/PO_ErrMsg   :エラーメッセージ
    '　戻値：-1 :キャンセル
    '    　   0 :取得成功
    '       　9 :該当データなし
    '       正:エラー
    '-------------------------------------------------------------------------------
    Public Function FncDelete(ByVal PI_Cd As String, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer
        Dim RtCode As Com01Err
        Dim lblnTran As Boolean = False
        Dim lstrSql As String
        Dim FncRet As Integer

        FncDelete = -255
        Try
            PO_ErrMsg = ""
            If PI_CanCommit = True Then
                '処理1:トランザクションの開始
                RtCode = m_Com01.BeginTrans()
                If Not RtCode = Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                lblnTran = True
            End If
            '処理2:行ロックを行う
            FncRet = FncLockMyRec(PI_Cd, PO_ErrMsg)
            ' No counter is passed, so FncLockMyRec only locks the row and confirms it exists; a
            ' missing row returns -150.
            If FncRet <> 0 Then
                FncDelete = FncRet
                Exit Function
            End If
            '処理3:DELETE
            lstrSql = ""
            lstrSql = "DELETE FROM M68_KAKOUSYU "
            lstrSql &= "WHERE "
            lstrSql &= " KAKOUSYU_CD = '" & FncSqlEsc(PI_Cd) & "' AND "
            lstrSql &= " KAISYA_CD = '" & FncSqlEsc(gstrKaiCd) & "' "
            ' This RunSql call returns no row count, so success is judged from RtCode alone.
            RtCode = m_Com01.RunSql(lstrSql)
            Select Case RtCode
                Case Com01Err.LockErr
                    '処理中エラー
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(加工種別マスタ　加工種別コード[" & PI_Cd & "])"
                    FncDelete = -115
                    Exit Function

                Case Com01Err.Ok
                Case Else
                    PO_ErrMsg = "加工種別マスタの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(加工種別マスタ　加工種別コード[" & PI_Cd & "])"
                    Exit Function
            End Select

            If PI_CanCommit = True Then
                '処理4:コミット
                m_Com01.Commit()
                lblnTran = False
            End If

            FncDelete = 0
        Catch ex As Exception
            Dim StFm As StackFrame = New StackTrace().GetFrame(0)   'メソッド名を取得するため

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & StFm.GetMethod.ReflectedType.ToString & vbCrLf & StFm.GetMethod.Name
        Finally
            ' This follows the same rollback rule as FncInsert: a non-zero result rolls back only
            ' a transaction this call began.
            If Not FncDelete = 0 And PI_CanCommit = True Then
                If lblnTran = True Then
                    m_Com01.RollBack()
                    lblnTran = False
                End If
            End If
        End Try
    End Function

    '-------------------------------------------------------------------------------
    '　機能：加工種別マスタ自身のロック処理（レコード存在チェックも行う）
    '　引数：I  PI_Cd   :加工種別コード
    '        I/PI_OldCnter   :チェック用カウンタ
    '　戻値：画面がセットするべきエラーコード
    '        (-100:排他エラー,-150:削除済み,-255:致命的なエラー)
    '-------------------------------------------------------------------------------
    Public Function FncLockMyRec(ByVal PI_Cd As String, ByRef PO_ErrMsg As String, Optional ByVal PI_OldCnter As Integer = -1) As Integer
        Dim RtCode As Com01Err, lstrSql As String, lrecReader As DataSet = Nothing

        FncLockMyRec = -255
        Try
            PO_ErrMsg = ""
            lstrSql = ""
            ' UPDLOCK is a SQL Server hint that takes an update lock on the matched row until the
            ' surrounding transaction ends. It therefore protects the following UPDATE or DELETE
            ' only while a transaction is open on the same connection.
            lstrSql = "SELECT CNTER FROM M68_KAKOUSYU WITH (UPDLOCK) "
            lstrSql &= "WHERE "
            lstrSql &= " KAKOUSYU_CD = '" & FncSqlEsc(PI_Cd) & "' AND "
            lstrSql &= " KAISYA_CD = '" & FncSqlEsc(gstrKaiCd) & "' "

            lrecReader = New DataSet

            '検索実行
            RtCode = m_Com01.ExecuteAdapter(lstrSql, lrecReader, "")

            'ロックエラー？
            If RtCode = Com01Err.LockErr Then

                ' A lock conflict on the SELECT returns -255 with this message.
                PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"

                PO_ErrMsg = PO_ErrMsg & "(加工種別マスタ　加工種別コード[" & PI_Cd & "])"
                Exit Function
            End If
            ' Ok means the row was found, and Inv means no row matched the code and company.
            Select Case RtCode
                Case Com01Err.Ok
                    '排他チェック
                    If Not PI_OldCnter = -1 Then
                        ' The default PI_OldCnter of -1 skips the comparison; any other value that
                        ' differs from the stored CNTER returns -100.
                        If CInt(lrecReader.Tables(0).Rows(0).Item("CNTER")) <> PI_OldCnter Then
                            PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                            PO_ErrMsg = PO_ErrMsg & "(加工種別マスタ　加工種別コード[" & PI_Cd & "])"
                            FncLockMyRec = -100
                            Exit Function
                        End If
                    End If

                Case Com01Err.Inv
                    '該当レコード無し
                    PO_ErrMsg = "他の端末または他の処理により削除されています。"
                    PO_ErrMsg = PO_ErrMsg & "(加工種別マスタ　加工種別コード[" & PI_Cd & "])"
                    ' -150 tells the caller that the row was removed after it was read.
                    FncLockMyRec = -150
                    Exit Function
                Case Else
                    PO_ErrMsg = "加工種別マスタのロックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(加工種別マスタ　加工種別コード[" & PI_Cd & "])"
                    Exit Function
            End Select
            lrecReader.Dispose()
            lrecReader = Nothing

            ' 0 is reached only when the row exists and, if a counter was given, the counter
            ' matched.
            FncLockMyRec = 0
        Catch ex As Exception
            Dim StFm As StackFrame = New StackTrace().GetFrame(0)   'メソッド名を取得するため

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & StFm.GetMethod.ReflectedType.ToString & vbCrLf & StFm.GetMethod.Name
        Finally
            Try
                If Not lrecReader Is Nothing Then _
                    lrecReader.Dispose()

            Catch ex As Exception
            End Try
        End Try
    End Function

    '-------------------------------------------------------------------------------
    '　機能：加工種別マスタデータの使用関係チェックを行う (使用されていればエラー)
    '　引数：I  PI_DelCd   :加工種別コード
    '　戻値：結果コード
    '　　　　 0  正常
    '　　　　    それ以外  エラー(使用有りの場合も含む)
    '-------------------------------------------------------------------------------
    'Check点数目次=21     加工ヘッダ
    Public Function FncDeleteCheck(ByVal PI_DelCd As String, ByRef PO_ErrMsg As String) As Integer
        Dim lrecReader As DataSet = Nothing
        Dim lstrSql As String
        Dim RtCode As Com01Err
        Dim Index As Integer
        Dim TableNm As String
        Dim Column As String
        Dim HaniNm As String
        FncDeleteCheck = -255
        Try
            PO_ErrMsg = ""
            TableNm = ""
            HaniNm = ""
            Column = "KAKOUSYU_CD"

            ' The check runs for Index 0 (D65_KAKOU_HD) only, because at Index 1 the Case Else
            ' leaves the loop. Checking another table means adding a Case that sets its TableNm
            ' and HaniNm.
            For Index = 0 To 20
                Select Case Index
                    '-----------
                    Case = 0
                        TableNm = "D65_KAKOU_HD"
                        HaniNm = "加工ヘッダ"

                        '----------
                    Case Else
                        Exit For
                End Select

                lstrSql = ""
                ' Column is always KAKOUSYU_CD, so every checked table must have both that column
                ' and KAISYA_CD.
                lstrSql = "SELECT " & Column & " FROM " & TableNm & " WHERE " & Column & " = '" & FncSqlEsc(PI_DelCd) & "' "
                lstrSql &= " AND KAISYA_CD = '" & FncSqlEsc(gstrKaiCd) & "' "

                lrecReader = New DataSet
                '検索実行
                RtCode = m_Com01.ExecuteAdapter(lstrSql, lrecReader, "")
                Select Case RtCode
                    ' Ok here means at least one referencing row was found. The delete is then
                    ' blocked and the method returns -255 with a message naming the table; Inv
                    ' means the code is unused there, and the loop moves on.
                    Case Com01Err.Ok
                        PO_ErrMsg = "この加工種別は" & HaniNm & "で使用されているため削除できません(加工種別コード[" & PI_DelCd & "])"
                        Exit Function

                    Case Com01Err.Inv
                        '該当データ無し

                    Case Else
                        PO_ErrMsg = HaniNm & "での使用チェックに失敗しました(加工種別コード[" & PI_DelCd & "])"
                        Exit Function
                End Select
                lrecReader.Dispose()
            Next


            ' 0 is returned only after every table in the loop reported no rows.
            FncDeleteCheck = 0
        Catch ex As Exception
            Dim StFm As StackFrame = New StackTrace().GetFrame(0)   'メソッド名を取得するため

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & StFm.GetMethod.ReflectedType.ToString & vbCrLf & StFm.GetMethod.Name
        End Try
    End Function


End Class
