' Reads, inserts, updates and deletes steel-grade master rows in M11_KOUSYU for the company code
' held in FK01.gstrKaiCd. All SQL text is run through the Com01 helper passed to the constructor.
' Reads are built by FncMakeSqlRead and either mapped row by row into gtypKousyu values by
' SetToStruct or left in a caller's DataSet. Writes can open and commit their own transaction.
' FncUpdate and FncDelete first take an update lock on the row through FncLockMyRec, and FncUpdate
' also compares the row's CNTER with the value the caller read and then increments it. FncDelete
' first asks FncDeleteCheck whether other masters still refer to the grade.
Option Explicit On
Option Strict On

Imports System.Globalization

''' <summary>
''' Public methods report through an Integer: 0 for success, 15 when a read finds no rows, and
''' negative values for failures, with a user-facing text in PO_ErrMsg; -255 is the starting value,
''' so any exit that sets no other code reports it.
''' </summary>
Public Class CLS_M11_KOUSYU
    ''' <summary>
    ''' 鋼種マスタ（M11_KOUSYU）ビジネスロジック
    ''' </summary>
    ''' <remarks></remarks>

    '-----------------------------------------------------------------------------------
    'クラス内定数定義
    '-----------------------------------------------------------------------------------
    Private Const C_CLASS_NAME As String = "CLS_M11_KOUSYU"

    '-----------------------------------------------------------------------------------
    'クラス内変数定義
    '-----------------------------------------------------------------------------------

    '-----------------------------------------------------------------------------------
    'クラス内プロパティ定義
    '-----------------------------------------------------------------------------------
    'Com01クラス定義
    Public m_Com01 As Com01
    ''' <summary>
    ''' A missing helper is rejected here because no other method checks m_Com01 before use; the one
    ''' instance, and so its connection and transaction state, serves every call on this object.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)

        '初期処理
        'パラメータが未初期化ならエラー
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M11_KOUSYU初期化エラー " & " PI_Com01がNothingです")
        End If

        'パラメーター設定
        m_Com01 = PI_Com01
    End Sub

    '機能：鋼種マスタ（M11_KOUSYU）データ取得
    '引数：I/ PO_DataList : 鋼種マスタリスト
    '     ：I/ PO_ErrMsg : ユーザー用エラーメッセージ
    '戻値：0: 正常, 0以外: エラー
    '備考：鋼種コード順（昇順）で取得します
    Public Function GetKousyu(ByRef PO_DataList As List(Of gtypKousyu), ByRef PO_ErrMsg As String) As Integer

        Dim sqlCmd As String
        Dim ds As DataSet = Nothing
        ' gtypKousyu is a structure, so each PO_DataList.Add stores a copy; reusing this one
        ' variable for every row does not make the list entries share data.
        Dim KSData As New gtypKousyu
        Dim RtnInt As Integer = -255

        Try
            PO_ErrMsg = ""

            ' The caller must supply the list; it is cleared rather than replaced, so the caller's
            ' reference sees the new contents.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "鋼種データを設定するリストがNothingです"
                Return RtnInt
            End If

            'リストをクリア
            PO_DataList.Clear()

            '鋼種マスタの読み込み
            sqlCmd = ""
            ' An empty code leaves out the code condition, so every row for the company is read,
            ' ordered by KOUSYU_CD.
            sqlCmd = FncMakeSqlRead("")
            ds = New DataSet
            ' The helper's result is split three ways: negative is a database failure returning
            ' -255, Com01Err.Inv means no rows and returns 15 with an empty list, anything else
            ' falls through to copying the rows.
            Select Case m_Com01.ExecuteAdapter(sqlCmd, ds, "")
                'DBエラー
                Case Is < 0
                    PO_ErrMsg = "鋼種マスタの読み込みに失敗しました。"
                    Return RtnInt
                    'データなし
                Case Com01Def.Com01Err.Inv
                    RtnInt = 15
                    ds.Dispose()
                    ds = Nothing
                    Return RtnInt
                Case Else
            End Select

            'データを格納
            For ii As Integer = 0 To ds.Tables(0).Rows.Count - 1
                SetToStruct(ds.Tables(0).Rows(ii), KSData)
                PO_DataList.Add(KSData)
            Next ii

            ' Setting ds to Nothing after disposing keeps the Finally block from disposing it a
            ' second time on the normal path.
            ds.Dispose()
            ds = Nothing
            RtnInt = 0

            '終了位置
        Catch ex As Exception
            Dim ErMsg As String
            ' Frame 0 of a new StackTrace is this method, so the message carries the exception
            ' text, then the declaring type and method name; RtnInt stays -255.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            ErMsg = ex.Message & vbCrLf & vbCrLf
            ErMsg += sf.GetMethod.ReflectedType.ToString & vbCrLf
            ErMsg += sf.GetMethod.Name

            PO_ErrMsg = ErMsg

        Finally
            ' Cleanup failures are swallowed so they cannot replace the result already decided in
            ' the Try block.
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

        Return RtnInt

    End Function

    '機能： データセットを鋼種マスタ（M11_KOUSYU）構造体にセット
    '引数：I  ：PI_DataRow     : データセット
    '     ：I/O：PO_Struct     : 鋼種マスタ情報構造体
    '戻値：なし
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypKousyu)

        ' Every field is reset first, KousinSiji to Skip included, because GetKousyu passes the
        ' same structure for each row.
        PO_Struct.Initialize()

        With PI_DataRow
            ' Columns are cast directly; INPMAN_RM always has a value because the read query
            ' substitutes an empty string when no staff row matches.
            PO_Struct.KOUSYU_CD = CType(.Item("KOUSYU_CD"), String)
            PO_Struct.KOUSYU_NM = CType(.Item("KOUSYU_NM"), String)
            PO_Struct.HIJYU = CType(.Item("HIJYU"), Decimal)
            ' Dates become text in the invariant culture as yyyy/MM/dd HH:mm:ss, so the string
            ' does not depend on regional settings; FncInsert and FncUpdate write a non-empty date
            ' string back as a SQL literal.
            PO_Struct.TRK_YMD = CType(.Item("TRK_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CType(.Item("MNT_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = CType(.Item("INPMAN"), String)
            PO_Struct.INPMAN_RM = CType(.Item("INPMAN_RM"), String)
            ' The counter read here is what a later FncUpdate passes to FncLockMyRec as the
            ' version the user saw.
            PO_Struct.CNTER = CType(.Item("CNTER"), Integer)
        End With

    End Sub

    '機能：鋼種マスタ（M11_KOUSYU）データセット取得
    '引数：I/ PO_DS : データを格納したデータセット
    '     ：I  ： PI_TableNm : テーブル名
    '     ：I/ PO_ErrMsg : ユーザー用エラーメッセージ
    '戻値：0: 正常, 0以外: エラー
    '備考：鋼種コード順（昇順）で取得します
    Public Function GetKousyu(ByRef PO_Ds As DataSet, ByRef PI_TableNm As String, _
                             ByRef PO_ErrMsg As String) As Integer

        Dim sqlCmd As String
        Dim RtnInt As Integer = -255

        Try
            PO_ErrMsg = ""

            If PO_Ds Is Nothing Then
                PO_ErrMsg = "鋼種データを設定するDataSetがNothingです"
                Return RtnInt
            End If

            '鋼種マスタの読み込み
            sqlCmd = ""
            sqlCmd = FncMakeSqlRead("")
            ' Rows go into the caller's DataSet under PI_TableNm and this overload never disposes
            ' it, so the caller owns it; on no data it returns 15 with PO_ErrMsg left empty.
            Select Case m_Com01.ExecuteAdapter(sqlCmd, PO_Ds, PI_TableNm)
                'DBエラー
                Case Is < 0
                    PO_ErrMsg = "鋼種マスタの読み込みに失敗しました。"
                    Return RtnInt
                    'データなし
                Case Com01Def.Com01Err.Inv
                    RtnInt = 15
                    Return RtnInt
                Case Else
            End Select

            RtnInt = 0

            '終了位置
        Catch ex As Exception
            Dim ErMsg As String
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            ErMsg = ex.Message & vbCrLf & vbCrLf
            ErMsg += sf.GetMethod.ReflectedType.ToString & vbCrLf
            ErMsg += sf.GetMethod.Name

            PO_ErrMsg = ErMsg

        End Try

        Return RtnInt

    End Function


    '【鋼種マスタ用SQL文発行関数】
    '機能：鋼種マスタ（M11_KOUSYU）からの読込を行うSQLステートメントを生成する
    '引数：I  ：PI_Cd        : 鋼種コード
    '戻値：生成したSQLステートメント
    '備考：
    Private Function FncMakeSqlRead(ByVal PI_Cd As String) As String

        Dim sqlCmd As String

        sqlCmd = ""

        '基本のＳＥＬＥＣＴ文を作成
        sqlCmd = ""

        sqlCmd = "SELECT "
        sqlCmd &= " KS.KOUSYU_CD, "
        sqlCmd &= " KS.KOUSYU_NM, "
        sqlCmd &= " KS.HIJYU, "
        sqlCmd &= " KS.TRK_YMD, "
        sqlCmd &= " KS.MNT_YMD, "
        sqlCmd &= " KS.INPMAN, "
        sqlCmd &= " KS.CNTER, "
        ' The LEFT JOIN on staff code and company keeps grade rows whose INPMAN has no M29_TANTO
        ' entry, and IsNull turns the missing short name into an empty string.
        sqlCmd &= " IsNull(TN.TAN_RM, '') AS INPMAN_RM "
        sqlCmd &= "FROM "
        sqlCmd &= " M11_KOUSYU AS KS "
        sqlCmd &= "LEFT JOIN M29_TANTO AS TN ON "
        sqlCmd &= " TN.TAN_CD = KS.INPMAN AND "
        sqlCmd &= " TN.KAISYA_CD = KS.KAISYA_CD "
        sqlCmd &= "WHERE "
        ' The company filter always follows, so the code condition can end with AND and still form
        ' a complete WHERE clause.
        If PI_Cd <> "" Then
            sqlCmd &= " KS.KOUSYU_CD = '" & FncEscSql(PI_Cd) & "' AND "
        End If
        sqlCmd &= " KS.KAISYA_CD = '" & FK01.gstrKaiCd & "' "

        sqlCmd &= "ORDER BY KS.KOUSYU_CD ASC "
        Return sqlCmd

    End Function

    '機能：SQLの文字列リテラルに埋め込む値の単一引用符をエスケープする
    '引数：I  ：PI_Str : 埋め込む値
    '戻値：エスケープした値
    Private Function FncEscSql(ByVal PI_Str As String) As String
        ' Doubling each single quote keeps the value inside its SQL string literal; for example
        ' O'X becomes O''X.
        Return Replace(PI_Str, "'", "''")
    End Function

    '機能：鋼種マスタ（M11_KOUSYU）から指定キーの１レコードを取得
    '引数：I./ PI_Cd : 鋼種コード
    '     ：I/　PO_Data : 鋼種マスタレコードを格納する構造体
    '     ：I/ PO_ErrMsg : ユーザー用エラーメッセージ
    '戻値：0: 正常, 0以外: エラー
    '備考：
    Public Function GetOneKousyu(ByVal PI_Cd As String, ByRef PO_Data As gtypKousyu, ByRef PO_ErrMsg As String) As Integer

        Dim sqlCmd As String
        Dim ds As DataSet = Nothing

        Dim RtnInt As Integer = -255

        Try
            PO_ErrMsg = ""

            'パラメータ構造体を初期化
            PO_Data.Initialize()

            '鋼種マスタ読み込み
            sqlCmd = ""
            sqlCmd = FncMakeSqlRead(PI_Cd)

            'レコードのデータをデータセットに読み込み
            ds = New DataSet
            Select Case m_Com01.ExecuteAdapter(sqlCmd, ds, "")
                'DBエラー
                Case Is < 0
                    PO_ErrMsg = "鋼種マスタの読み込みに失敗しました。"
                    Return RtnInt
                    'データなし
                Case Com01Def.Com01Err.Inv
                    RtnInt = 15
                    ds.Dispose()
                    ds = Nothing
                    Return RtnInt
                Case Else
            End Select

            ' Only the first row is copied; the query filters by code and company, so one row per
            ' key is expected.
            SetToStruct(ds.Tables(0).Rows(0), PO_Data)

            ds.Dispose()
            ds = Nothing
            RtnInt = 0

        Catch ex As Exception
            Dim ErMsg As String
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            ErMsg = ex.Message & vbCrLf & vbCrLf
            ErMsg += sf.GetMethod.ReflectedType.ToString & vbCrLf
            ErMsg += sf.GetMethod.Name

            PO_ErrMsg = ErMsg

        Finally
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

        Return RtnInt

    End Function

    '機能：鋼種マスタ（M11_KOUSYU）にデータを追加
    '引数：I  ：PI_AddStruct 追加データ構造体
    '     ：I  ：PI_CanCommit  : トランザクション中でなければTrue
    '     ：I/O：PO_ErrMsg     : ユーザー用エラーメッセージ
    '戻値：0: 正常, 0以外: エラー
    '備考：
    Public Function FncInsert(ByRef PI_AddStruct As gtypKousyu,
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer

        ' IsTran records that this call opened the transaction; the Finally block rolls back only
        ' when it is set and the result is not 0.
        Dim IsTran As Boolean = False
        Dim sqlCmd As String

        Dim RtnVal As Integer = -255

        Try
            PO_ErrMsg = ""

            '第二引数がTrueの時のみトランザクションを開始する
            If PI_CanCommit = True Then
                ' With PI_CanCommit False the caller already holds a transaction, so this method
                ' neither commits nor rolls back and the caller must act on a non-zero result.
                Select Case m_Com01.BeginTrans()
                    Case Is <> Com01Def.Com01Err.Ok
                        PO_ErrMsg = "トランザクションの開始に失敗しました。"
                        ' Jumping to the label inside Try skips to the end with RtnVal still -255,
                        ' and no transaction was opened to roll back.
                        GoTo Insert_EndPos
                    Case Else
                        IsTran = True
                End Select
            End If

            '鋼種マスタ追加
            sqlCmd = ""
            sqlCmd = "INSERT INTO M11_KOUSYU ("
            sqlCmd &= " KAISYA_CD, "
            sqlCmd &= " KOUSYU_CD, "
            sqlCmd &= " KOUSYU_NM, "
            sqlCmd &= " HIJYU, "
            sqlCmd &= " TRK_YMD, "
            sqlCmd &= " MNT_YMD, "
            sqlCmd &= " INPMAN, "
            sqlCmd &= " CNTER "
            sqlCmd &= ") VALUES ("
            sqlCmd &= "'" & FK01.gstrKaiCd & "', "
            sqlCmd &= "'" & FncEscSql(PI_AddStruct.KOUSYU_CD) & "', "
            ' The N prefix makes the name a Unicode literal, so Japanese text is stored without
            ' loss.
            sqlCmd &= "N'" & FncEscSql(PI_AddStruct.KOUSYU_NM) & "', "
            sqlCmd &= CType(PI_AddStruct.HIJYU, String) & ", "
            ' A blank date is filled with the time from GetSvrTime so both stamps come from one
            ' clock; a date set by the caller is written as given.
            If PI_AddStruct.TRK_YMD <> "" Then
                sqlCmd &= "'" & FncEscSql(PI_AddStruct.TRK_YMD) & "', "
            Else
                sqlCmd &= " '" & FK01.gcnnMain.GetSvrTime(False) & "', "
            End If
            If PI_AddStruct.MNT_YMD <> "" Then
                sqlCmd &= "'" & FncEscSql(PI_AddStruct.MNT_YMD) & "', "
            Else
                sqlCmd &= " '" & FK01.gcnnMain.GetSvrTime(False) & "', "
            End If

            sqlCmd &= "'" & FncEscSql(PI_AddStruct.INPMAN) & "', "
            ' A new row starts with CNTER 0; each FncUpdate adds one.
            sqlCmd &= "0 "
            sqlCmd &= ") "

            '鋼種マスタ追加
            Select Case m_Com01.RunSql(sqlCmd, 0)
                ' A duplicate key maps to -100 and a lock conflict to -115 so callers can tell
                ' them apart from other failures, which stay at -255.
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg += "(鋼種マスタ　鋼種コード[" & PI_AddStruct.KOUSYU_CD & "])"
                    RtnVal = -100
                    GoTo Insert_EndPos
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg += "(鋼種マスタ　鋼種コード[" & PI_AddStruct.KOUSYU_CD & "])"
                    RtnVal = -115
                    GoTo Insert_EndPos
                Case Com01Def.Com01Err.Ok
                Case Else '上記以外のエラー
                    PO_ErrMsg = "鋼種マスタの追加に失敗しました。"
                    PO_ErrMsg += "(鋼種マスタ　鋼種コード[" & PI_AddStruct.KOUSYU_CD & "])"
                    GoTo Insert_EndPos
            End Select


            'トランザクション開始されてたならコミット
            If PI_CanCommit = True Then
                ' Commit happens only when this call opened the transaction; otherwise the
                ' inserted row stays pending in the caller's transaction.
                m_Com01.Commit()
                IsTran = False
            End If

            RtnVal = 0

            '終了位置
Insert_EndPos:
        Catch ex As Exception
            Dim ErMsg As String
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            ErMsg = ex.Message & vbCrLf & vbCrLf
            ErMsg += sf.GetMethod.ReflectedType.ToString & vbCrLf
            ErMsg += sf.GetMethod.Name

            PO_ErrMsg = ErMsg

        Finally
            ' Rollback runs for both error codes and exceptions, since RtnVal is 0 only after a
            ' successful commit.
            If RtnVal <> 0 And PI_CanCommit = True And IsTran = True Then
                m_Com01.RollBack()
                IsTran = False
            End If

        End Try

        Return RtnVal

    End Function

    '機能：鋼種マスタ（M11_KOUSYU）のデータを更新
    '引数：I  ：PI_UpdStruct 更新データ構造体
    '     ：I  ：PI_CanCommit  : トランザクション中でなければTrue
    '     ：I/O：PO_ErrMsg     : ユーザー用エラーメッセージ
    '戻値：0: 正常, 0以外: エラー
    '備考：
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypKousyu,
                              ByRef PI_CanCommit As Boolean,
                              ByRef PO_ErrMsg As String) As Integer

        Dim UpdCnt As Integer
        Dim IsTran As Boolean = False
        Dim sqlCmd As String

        Dim LockRtn As Integer
        Dim RtnVal As Integer = -255

        Try
            PO_ErrMsg = ""

            '第二引数がTrueの時のみトランザクションを開始する
            If PI_CanCommit = True Then
                Select Case m_Com01.BeginTrans()
                    Case Is <> Com01Def.Com01Err.Ok
                        PO_ErrMsg = "トランザクションの開始に失敗しました。"
                        GoTo Update_EndPos
                    Case Else
                        IsTran = True
                End Select
            End If

            '行ロック
            LockRtn = FncLockMyRec(PI_UpdStruct.KOUSYU_CD, PO_ErrMsg, PI_UpdStruct.CNTER)
            ' The caller's CNTER goes to the lock call; a concurrent change returns -100 and a
            ' deleted row -150, and that code is returned after rollback. Example: the caller read
            ' CNTER 4, another update made it 5, so the update stops here.
            If LockRtn <> 0 Then
                RtnVal = LockRtn
                GoTo Update_EndPos
            End If

            '鋼種マスタ更新
            sqlCmd = ""
            sqlCmd = "UPDATE M11_KOUSYU SET "
            sqlCmd &= " KOUSYU_NM = N'" & FncEscSql(PI_UpdStruct.KOUSYU_NM) & "', "
            sqlCmd &= " HIJYU = " & PI_UpdStruct.HIJYU & ", "

            If PI_UpdStruct.MNT_YMD <> "" Then
                '日付が設定されてる場合(ユーザー操作による更新)
                sqlCmd &= " MNT_YMD = '" & FncEscSql(PI_UpdStruct.MNT_YMD) & "', "
            Else
                ' With no date supplied, the maintenance stamp takes the server time, as in
                ' FncInsert.
                sqlCmd &= " MNT_YMD = '" & FK01.gcnnMain.GetSvrTime(False) & "',"
            End If

            sqlCmd &= " INPMAN = '" & FncEscSql(PI_UpdStruct.INPMAN) & "', "
            ' Incrementing CNTER in the same statement makes any other holder of the old value
            ' fail its check in FncLockMyRec.
            sqlCmd &= " CNTER = (CNTER + 1) "
            sqlCmd &= "WHERE "
            sqlCmd &= " KOUSYU_CD = '" & FncEscSql(PI_UpdStruct.KOUSYU_CD) & "' AND "
            sqlCmd &= " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            Select Case m_Com01.RunSql(sqlCmd, UpdCnt)
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg += "(鋼種マスタ　鋼種コード[" & PI_UpdStruct.KOUSYU_CD & "])"
                    RtnVal = -115
                    GoTo Update_EndPos
                Case Com01Def.Com01Err.Ok
                    ' Exactly one row must change; no match leaves RtnVal at -255, which triggers
                    ' the rollback.
                    If UpdCnt <> 1 Then
                        PO_ErrMsg = "更新データがありませんでした。"
                        PO_ErrMsg += "(鋼種マスタ　鋼種コード[" & PI_UpdStruct.KOUSYU_CD & "])"
                        GoTo Update_EndPos
                    End If
                Case Else '上記以外のエラー
                    PO_ErrMsg = "鋼種マスタの更新に失敗しました。"
                    PO_ErrMsg += "(鋼種マスタ　鋼種コード[" & PI_UpdStruct.KOUSYU_CD & "])"
                    GoTo Update_EndPos
            End Select

            'トランザクション開始されてたならコミット
            If PI_CanCommit = True Then
                m_Com01.Commit()
                IsTran = False
            End If

            RtnVal = 0

            '終了位置
Update_EndPos:
        Catch ex As Exception
            Dim ErMsg As String
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            ErMsg = ex.Message & vbCrLf & vbCrLf
            ErMsg += sf.GetMethod.ReflectedType.ToString & vbCrLf
            ErMsg += sf.GetMethod.Name

            PO_ErrMsg = ErMsg

        Finally
            If RtnVal <> 0 And PI_CanCommit = True And IsTran = True Then
                m_Com01.RollBack()
                IsTran = False
            End If

        End Try

        Return RtnVal

    End Function

    '機能：鋼種マスタ（M11_KOUSYU）のデータを削除
    '引数：I  ：PI_Cd    : 削除対象データの主キー：鋼種コード
    '     ：I  ：PI_CanCommit  : トランザクション中でなければTrue
    '     ：I/O：PO_ErrMsg     : ユーザー用エラーメッセージ
    '戻値：0: 正常, 0以外: エラー
    '備考：
    Public Function FncDelete(ByVal PI_Cd As String, ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer

        Dim IsTran As Boolean = False
        Dim sqlCmd As String

        Dim LockRtn As Integer
        Dim DeleteChkRtn As Integer
        Dim RtnVal As Integer = -255

        Try
            PO_ErrMsg = ""

            ' The reference check runs before any transaction or lock, so a grade still in use is
            ' refused without touching its row.
            DeleteChkRtn = FncDeleteCheck(PI_Cd, PO_ErrMsg)
            If DeleteChkRtn < 0 Then
                GoTo Delete_EndPos
            ElseIf DeleteChkRtn = 15 Then
                RtnVal = -105
                GoTo Delete_EndPos
            End If

            '第二引数がTrueの時のみトランザクションを開始する
            If PI_CanCommit = True Then
                Select Case m_Com01.BeginTrans()
                    Case Is <> Com01Def.Com01Err.Ok
                        PO_ErrMsg = "トランザクションの開始に失敗しました。"
                        GoTo Delete_EndPos
                    Case Else
                        IsTran = True
                End Select
            End If

            '行ロック（１行目はとれているはず）
            LockRtn = FncLockMyRec(PI_Cd, PO_ErrMsg)
            ' No counter is passed, so PI_OldCnter defaults to -1 and only existence and lock
            ' availability are checked; a missing row gives -150.
            If LockRtn <> 0 Then
                RtnVal = LockRtn
                GoTo Delete_EndPos
            End If

            '鋼種マスタ削除
            sqlCmd = ""
            sqlCmd = "DELETE FROM M11_KOUSYU "
            sqlCmd &= "WHERE "
            sqlCmd &= " KOUSYU_CD = '" & FncEscSql(PI_Cd) & "' AND "
            sqlCmd &= " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            ' The deleted count is not checked; the lock just taken already confirmed that the row
            ' exists.
            Select Case m_Com01.RunSql(sqlCmd, 0)
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg += "(鋼種マスタ　鋼種コード[" & PI_Cd & "])"
                    RtnVal = -115
                    GoTo Delete_EndPos
                Case Com01Def.Com01Err.Ok
                Case Else '上記以外のエラー
                    PO_ErrMsg = "鋼種マスタの更新に失敗しました。"
                    PO_ErrMsg += "(鋼種マスタ　鋼種コード[" & PI_Cd & "])"
                    GoTo Delete_EndPos
            End Select

            'トランザクション開始されてたならコミット
            If PI_CanCommit = True Then
                m_Com01.Commit()
                IsTran = False
            End If

            RtnVal = 0

            '終了位置
Delete_EndPos:
        Catch ex As Exception
            Dim ErMsg As String
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            ErMsg = ex.Message & vbCrLf & vbCrLf
            ErMsg += sf.GetMethod.ReflectedType.ToString & vbCrLf
            ErMsg += sf.GetMethod.Name

            PO_ErrMsg = ErMsg

        Finally
            If RtnVal <> 0 And PI_CanCommit = True And IsTran = True Then
                m_Com01.RollBack()
                IsTran = False
            End If

        End Try

        Return RtnVal

    End Function

    '機能： 鋼種マスタ（M11_KOUSYU）の１レコードをロック
    '引数：I  ：PI_Cd      : ロックするレコード：鋼種コード
    '     ：I/O：PO_ErrMsg : ユーザー用エラーメッセージ
    '     ：I  ：PI_OldCnter : 自分が取得したCcnter（指定されていれば同時更新チェックをする）
    '戻値：0: 正常, 0以外: エラー
    '備考：
    Public Function FncLockMyRec(ByVal PI_Cd As String, ByRef PO_ErrMsg As String, _
                                 Optional ByVal PI_OldCnter As Integer = -1) As Integer

        Dim sqlCmd As String
        Dim RtnDs As DataSet = Nothing
        Dim RtnVal As Integer = -255

        Try
            PO_ErrMsg = ""

            sqlCmd = ""
            ' UPDLOCK is a SQL Server hint; inside a transaction the update lock stays on the row
            ' until commit or rollback, so other writers of that row must wait or fail until this
            ' process ends.
            sqlCmd = "SELECT CNTER FROM M11_KOUSYU WITH (UPDLOCK) "
            sqlCmd &= "WHERE "
            sqlCmd &= " KOUSYU_CD = '" & FncEscSql(PI_Cd) & "' AND "
            sqlCmd &= " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            RtnDs = New DataSet
            Select Case m_Com01.ExecuteAdapter(sqlCmd, RtnDs, "")
                ' A lock conflict sets a message but leaves RtnVal at -255.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                    PO_ErrMsg += "(鋼種マスタ　鋼種コード[" & PI_Cd & "])"
                Case Com01Def.Com01Err.Ok
                    ' -1 turns the check off; any other value must equal the stored CNTER.
                    ' Example: PI_OldCnter 3 with stored 3 gives 0; stored 4 gives -100.
                    If PI_OldCnter <> -1 AndAlso _
                        CType(RtnDs.Tables(0).Rows(0).Item("CNTER"), Integer) <> PI_OldCnter Then
                        PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                        PO_ErrMsg += "(鋼種マスタ　鋼種コード[" & PI_Cd & "])"
                        RtnVal = -100
                    Else
                        RtnDs.Dispose()
                        RtnDs = Nothing
                        RtnVal = 0
                    End If

                ' No row means another process deleted it; -150 lets callers report that case on
                ' its own.
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "他の端末または他の処理により削除されています。"
                    PO_ErrMsg += "(鋼種マスタ　鋼種コード[" & PI_Cd & "])"
                    RtnVal = -150
                Case Else '上記以外のエラー
                    PO_ErrMsg = "鋼種マスタのロックに失敗しました。"
                    PO_ErrMsg += "(鋼種マスタ　鋼種コード[" & PI_Cd & "])"
            End Select

        Catch ex As Exception
            Dim ErMsg As String
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            ErMsg = ex.Message & vbCrLf & vbCrLf
            ErMsg += sf.GetMethod.ReflectedType.ToString & vbCrLf
            ErMsg += sf.GetMethod.Name

            PO_ErrMsg = ErMsg

        Finally
            Try
                If RtnDs IsNot Nothing Then
                    RtnDs.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

        Return RtnVal

    End Function

    '機能：削除対象データが使われていないか検索
    '引数：I  ：PI_DelCd : 検索対象キー：鋼種コード
    '     ：I/O：PO_ErrMsg : ユーザー用エラーメッセージ
    '戻値：0: 未使用, 0未満: 使用中またはエラー(エラーメッセージセット済)
    '     　-255 使用中、データベースの読込に失敗、またはプログラムで例外発生
    Public Function FncDeleteCheck(ByVal PI_DelCd As String, ByRef PO_ErrMsg As String) As Integer

        Dim sqlCmd As String
        Dim RtnDs As DataSet = Nothing

        Dim searchTABLE_NM As String
        Dim searchKEY_NM As String
        Dim searchTABLE_NM_JP As String
        Dim ii As Integer

        Dim RtnInt As Integer = -255

        Try
            PO_ErrMsg = ""

            searchTABLE_NM = ""
            searchKEY_NM = ""
            searchTABLE_NM_JP = ""
            searchKEY_NM = "KOUSYU_CD"
            ' Each pass picks the table for its index and runs one existence query; Case Is > 6
            ' ends the loop, so the upper bound of 20 is never reached.
            For ii = 0 To 20
                Select Case ii
                    Case 0
                        searchTABLE_NM = "M52_HIN"                      '商品マスタ
                        searchTABLE_NM_JP = "商品マスタ"
                    Case 1
                        searchTABLE_NM = "M57_HIN_BNR_TNK"              '品名別物流単価マスタ
                        searchTABLE_NM_JP = "鋼種基本単価マスタ"
                    Case 2
                        searchTABLE_NM = "M58_EXTRA_TNK_1"              'エキストラ単価マスタ１
                        searchTABLE_NM_JP = "エキストラ単価マスタ１"
                    Case 3
                        searchTABLE_NM = "M58_EXTRA_TNK_2"              'エキストラ単価マスタ２
                        searchTABLE_NM_JP = "エキストラ単価マスタ２"
                    Case 4
                        searchTABLE_NM = "M58_EXTRA_TNK_4"              'エキストラ単価マスタ３
                        searchTABLE_NM_JP = "エキストラ単価マスタ３"
                    Case 5
                        searchTABLE_NM = "M59_KOUSYU_TNK"               '鋼種形状寸法別単価マスタ
                        searchTABLE_NM_JP = "鋼種形状寸法別単価マスタ"
                    Case Is > 6
                        Exit For
                End Select

                sqlCmd = ""
                ' Only the key column is selected, filtered by the escaped code and the company,
                ' since existence is all that matters.
                sqlCmd = "SELECT " & searchKEY_NM & " FROM " & searchTABLE_NM & " WHERE " & searchKEY_NM & " = '" & FncEscSql(PI_DelCd) & "' "
                sqlCmd &= " AND KAISYA_CD = '" & FK01.gstrKaiCd & "' "
                RtnDs = New DataSet
                Select Case m_Com01.ExecuteAdapter(sqlCmd, RtnDs, "")
                    ' Here 0 means rows were found, so the grade is in use and the method stops
                    ' with -255 and the table's display name in the message; Inv means none found
                    ' and the loop goes on; any other result is a failed read.
                    Case 0
                        PO_ErrMsg = "この鋼種は" & searchTABLE_NM_JP & "で使用されているため削除できません(鋼種コード[" & PI_DelCd & "])"
                        GoTo EndPos
                    Case Com01Def.Com01Err.Inv
                    Case Else
                        PO_ErrMsg = searchTABLE_NM_JP & "での使用チェックに失敗しました(鋼種コード[" & PI_DelCd & "])"
                        GoTo EndPos
                End Select
                ' Each pass disposes its DataSet before the next pass creates a new one.
                RtnDs.Dispose()
            Next

            ' 0 is reached only after every checked table reported no rows.
            RtnInt = 0

            '終了位置
EndPos:
        Catch ex As Exception
            Dim ErMsg As String
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            ErMsg = ex.Message & vbCrLf & vbCrLf
            ErMsg += sf.GetMethod.ReflectedType.ToString & vbCrLf
            ErMsg += sf.GetMethod.Name

            PO_ErrMsg = ErMsg

        End Try

        Return RtnInt

    End Function


#Region "クラス内構造体定義"
    ''' <summary>
    ''' Holds one grade row plus the joined staff short name; dates are kept as strings so they can
    ''' be put straight into SQL text.
    ''' </summary>
    Structure gtypKousyu     '鋼種マスタ構造体
        Public KOUSYU_CD As String      '鋼種コード
        Public KOUSYU_NM As String      '鋼種名
        Public HIJYU As Decimal         '比重
        Public TRK_YMD As String        '登録年月日
        Public MNT_YMD As String        '最終更新年月日
        Public INPMAN As String         '入力担当者コード
        Public INPMAN_RM As String      '入力担当者略称
        ''' <summary>
        ''' Row version counter; the -1 set by Initialize is the value FncLockMyRec treats as no
        ''' concurrency check.
        ''' </summary>
        Public CNTER As Integer
        ''' <summary>
        ''' Not read from the database; SetToStruct leaves it at Skip through Initialize.
        ''' </summary>
        Public KousinSiji As MstDef.defKousin     '更新指示区分(0：変更なし、1：更新、2：削除)

        Public Sub Initialize()          '初期化
            KOUSYU_CD = ""
            KOUSYU_NM = ""
            HIJYU = 0
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            INPMAN_RM = ""
            CNTER = -1
            KousinSiji = MstDef.defKousin.Skip
        End Sub

    End Structure
#End Region

End Class
