''' <summary>
''' Reads and maintains the M41_SIRSK_BNR master rows of the current company (gstrKaiCd) through the
''' shared Com01 object, which runs every statement and holds the transaction. The read methods
''' build one SELECT with FncMakeSqlRead, which can filter by code, and then either copy rows into
''' gtypBnr through SetToStruct or fill a DataSet the caller supplies. The write methods keep a
''' fixed order. FncDelete first checks usage with FncDeleteCheck; update and delete then begin a
''' transaction when PI_CanCommit is True, lock the row with FncLockMyRec, run the statement and
''' commit, and roll back in Finally on any non-zero result. Results are 0 for success, 15 as a
''' non-error warning, and negative codes with PO_ErrMsg for failures, where -255 is the starting
''' value that stands when no more specific code was set.
''' </summary>
Public Class CLS_M41_SirskBnr
    Const C_CLASS_NAME As String = "CLS_M41_SirskBnr"       'クラス名
    ''' <summary>
    ''' Every read and write in this class goes through this object, so it must be set before any
    ''' method runs; the constructor is the only place in this class that assigns it.
    ''' </summary>
    Public m_Com01 As Com01                               '共通クラス

    '************************************************************************************************
    '機能      :コンストラクタ
    '引数      :PI_Com01   ：     ,I,REQ,Com01  ：     共通クラス
    '戻り値    ：
    '機能説明  ：
    '備考      ：
    '************************************************************************************************
    Public Sub New(ByRef PI_Com01 As Com01)
        ' Rejecting Nothing here lets the other methods call m_Com01 without checking it each
        ' time; the caller gets an exception instead of a return code.
        If PI_Com01 Is Nothing Then                                           'Com01がNothingだった場合
            Throw New Exception("CLS_M41_SirskBnr初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01                                                    'Com01がNothing出ない場合メンバー変数に代入
    End Sub

    '************************************************************************************************
    '機能      :DataListに仕入先分類情報を設定
    '引数      :PO_DataList    : O,REQ, List(Of gtypBnr) : 仕入先分類情報を設定するリスト
    '          :PO_ErrMsg      : O,NON, String             : ERR時メッセージ
    '戻り値    :  0:正常
    '          : 正:警告(エラーではない)
    '          : 負:エラー()
    '機能説明  :全データを読み込む
    '備考      :
    '************************************************************************************************
    Public Function GetSirskBnr(ByRef PO_DataList As List(Of gtypBnr),
                             ByRef PO_ErrMsg As String) As Integer
        ' Starts at -255 so that every Exit Try taken before a success assignment reports failure
        ' without setting the code again.
        Dim RtnInt As Integer = -255
        Dim Ds As DataSet = Nothing
        Dim Sql As String = ""
        Dim SirSkData As New gtypBnr
        Dim ComErr As Com01Def.Com01Err
        Try
            PO_ErrMsg = ""
            ' A Nothing list is reported as a failure (-255 with a message) instead of raising
            ' NullReferenceException at Clear.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "仕入先分類データを設定するリストがNothingです"
                Exit Try
            End If
            ' The list is cleared before the query, so on any later failure the caller gets an
            ' empty list, not stale rows mixed with new ones.
            PO_DataList.Clear()

            'SQL文作成
            Sql = ""
            ' An empty code means FncMakeSqlRead adds no code filter, so this reads every row of
            ' the current company ordered by code.
            Sql = FncMakeSqlRead("")

            'TBL読込
            Ds = New DataSet
            ComErr = m_Com01.ExecuteAdapter(Sql, Ds, "")
            ' Negative Com01Err values are treated as read failures; Inv is handled separately as
            ' the no-rows case and yields the warning 15 with an empty list.
            If ComErr < 0 Then
                PO_ErrMsg = "仕入先分類マスタの読み込みに失敗しました。"
                Exit Try
            ElseIf ComErr = Com01Def.Com01Err.Inv Then
                RtnInt = 15
                Ds.Dispose()
                Ds = Nothing
                Exit Try
            End If

            'データ格納
            For I = 0 To Ds.Tables(0).Rows.Count - 1
                ' SetToStruct re-initializes the same SirSkData variable for each row before
                ' filling it, then it is added to the list.
                SetToStruct(Ds.Tables(0).Rows(I), SirSkData)
                PO_DataList.Add(SirSkData)
            Next

            Ds.Dispose()
            Ds = Nothing

            '終了
            RtnInt = 0
            Exit Try
        Catch ex As Exception
            Dim objTrace As New System.Diagnostics.StackTrace()
            Dim objFrame As System.Diagnostics.StackFrame
            ' FrameCount - FrameCount is always 0, so this takes frame 0, the method that created
            ' the StackTrace, and the message names this class and method.
            objFrame = objTrace.GetFrame(objTrace.FrameCount - objTrace.FrameCount)

            ' Exceptions are not rethrown; the caller sees -255 (RtnInt was never set to 0) and
            ' this text, which is the exception message, a blank line, then the type and method
            ' name.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & objFrame.GetMethod.ReflectedType.ToString() & vbCrLf _
            & objFrame.GetMethod.Name
        Finally
            Try
                ' Covers the exception path, where Ds may still hold a DataSet; the success and
                ' Inv paths already set it to Nothing, so nothing is disposed twice.
                If Ds IsNot Nothing Then
                    Ds.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

        Return RtnInt
    End Function

    ''' <summary>
    ''' Maps one row of the FncMakeSqlRead column set into a gtypBnr, so it must be given rows that
    ''' carry every column named below, including the joined INPMAN_RM.
    ''' </summary>
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow,
                            ByRef PO_Struct As gtypBnr)

        ' Initialize is called first so that no value left from a previous row can remain in the
        ' structure.
        PO_Struct.Initialize()

        With PI_DataRow
            PO_Struct.CD = .Item("SIRSK_BNR_CD")
            PO_Struct.NM = .Item("SIRSK_BNR_NM")
            ' TRK_YMD and MNT_YMD are turned into text as yyyy/MM/dd HH:mm:ss with the invariant
            ' culture, so the stored string does not depend on the machine's regional settings;
            ' FncInsert and FncUpdate send these strings back to SQL unchanged when they are not
            ' empty.
            PO_Struct.TRK_YMD = CType(.Item("TRK_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CType(.Item("MNT_YMD"), Date).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = .Item("INPMAN")
            ' INPMAN_RM is the joined M29_TANTO value, which the SQL replaces with '' when no
            ' matching row exists.
            PO_Struct.INPMAN_RM = .Item("INPMAN_RM")
            PO_Struct.CNTER = .Item("CNTER")
        End With

    End Sub

    '************************************************************************************************
    '機能      :DataSetに仕入先分類情報を設定
    '引数      :PO_Ds      ： O,REQ,DataSet：ユーザーデータを設定するDataSet
    '          :PI_TableNm ： I,NON,String ：TBL名
    '戻り値    :  0:正常
    '          : 正:警告(エラーではない)
    '          : 負:エラー()
    '機能説明  :全データを読み込み
    '備考      :
    '************************************************************************************************
    Public Function GetSirskBnr(ByRef PO_Ds As DataSet,
                               ByRef PI_TableNm As String,
                               ByRef PO_ErrMsg As String) As Integer
        ' This overload does not copy rows into structures; it only has m_Com01 fill the caller's
        ' DataSet.
        Dim RtnInt As Integer = -255
        Dim Sql As String = ""
        Dim ComErr As Com01Def.Com01Err

        Try
            PO_ErrMsg = ""
            ' The caller owns PO_Ds: it is neither created nor disposed here, so the filled table
            ' stays available after the call.
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "仕入先分類データを設定するDataSetがNothingです"
                Exit Try
            End If

            'SQL文作成
            Sql = ""
            ' The same unfiltered, company-wide SELECT as the list overload, so both overloads see
            ' the same columns and row order.
            Sql = FncMakeSqlRead("")

            'TBL読込
            ComErr = m_Com01.ExecuteAdapter(Sql, PO_Ds, PI_TableNm)
            ' On Inv the return is 15 and the DataSet is left as ExecuteAdapter left it; callers
            ' should check the return code before reading the table.
            If ComErr < 0 Then
                PO_ErrMsg = "仕入先分類マスタの読み込みに失敗しました。"
                Exit Try
            ElseIf ComErr = Com01Def.Com01Err.Inv Then
                RtnInt = 15
                Exit Try
            End If

            RtnInt = 0
        Catch ex As Exception
            Dim objTrace As New System.Diagnostics.StackTrace()
            Dim objFrame As System.Diagnostics.StackFrame
            objFrame = objTrace.GetFrame(objTrace.FrameCount - objTrace.FrameCount)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & objFrame.GetMethod.ReflectedType.ToString() & vbCrLf _
            & objFrame.GetMethod.Name
        End Try

        Return RtnInt
    End Function

    '************************************************************************************************
    '機能      :SQL文作成(１レコード抽出用のWhere付き)
    '引数      :PI_Cd：I,NON,String : 仕入先分類コード(Nullの場合付けない)
    '戻り値    :SQL文(Error時:空白が返る)
    '機能説明  :
    '備考      :
    '************************************************************************************************
    Private Function FncMakeSqlRead(ByVal PI_Cd As String) As String
        ' Builds the shared read SELECT; with an empty PI_Cd it lists all codes of the company,
        ' and with a code it matches at most that code's row.
        Dim RtnSql As String = ""

        RtnSql = ""
        RtnSql &= "SELECT "
        RtnSql &= " SKB.SIRSK_BNR_CD, "
        RtnSql &= " SKB.SIRSK_BNR_NM, "
        RtnSql &= " SKB.TRK_YMD, "
        RtnSql &= " SKB.MNT_YMD, "
        RtnSql &= " SKB.INPMAN, "
        RtnSql &= " SKB.CNTER, "
        ' A LEFT JOIN keeps supplier-category rows that have no matching person record, and IsNull
        ' turns the missing name into an empty string so SetToStruct never reads DBNull for
        ' INPMAN_RM.
        RtnSql &= " IsNull(TNT.TAN_RM, '') AS INPMAN_RM "
        RtnSql &= "FROM "
        RtnSql &= " M41_SIRSK_BNR AS SKB "
        RtnSql &= "LEFT JOIN M29_TANTO AS TNT ON "
        ' The join matches on both person code and company, so a person code that exists in
        ' several companies links only to the row of the category's own company.
        RtnSql &= " TNT.TAN_CD = SKB.INPMAN AND "
        RtnSql &= " TNT.KAISYA_CD = SKB.KAISYA_CD "
        RtnSql &= "WHERE "
        ' The optional code condition ends with AND because the company condition below is always
        ' appended, which keeps the WHERE clause valid with or without a code.
        If PI_Cd <> "" Then
            ' Single quotes are doubled inside the literal, so for example a code O'A is sent as
            ' 'O''A'.
            RtnSql &= " SKB.SIRSK_BNR_CD = '" & Replace(PI_Cd, "'", "''") & "' AND "
        End If
        ' The company code is added as plain text without quote doubling, unlike the other values.
        RtnSql &= " SKB.KAISYA_CD = '" & gstrKaiCd & "' "
        RtnSql &= "ORDER BY SKB.SIRSK_BNR_CD ASC "

        Return RtnSql
    End Function

    '************************************************************************************************
    '機能      :仕入先分類マスタを１レコード検索
    '引数      :PI_Cd                      : I,REQ,String        : 仕入先分類コード
    '          :PO_Data                    : O,REQ,gtypBnr: 取得データ
    '          :PO_ErrMsg                  : O,NON,String             : ERR時メッセージ
    '戻り値    :  0:正常
    '          : 正:警告(エラーではない)
    '          : 負:エラー()
    '機能説明  :
    '備考      :
    '************************************************************************************************
    Public Function GetOneSirskBnr(ByVal PI_Cd As String,
                                ByRef PO_Data As gtypBnr,
                                ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 with the row in PO_Data, 15 when no row matched, or a negative code; PO_Data
        ' is initialized first, so on any other result it holds initialized values, not old data.
        Dim RtnInt As Integer = -255
        Dim Sql As String = ""
        Dim ComErr As Com01Def.Com01Err
        Dim Ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""
            PO_Data.Initialize()                                           'データ格納構造体を初期化

            'SQL文作成
            Sql = ""
            ' Passing PI_Cd makes FncMakeSqlRead add the code filter; an empty PI_Cd would drop
            ' the filter and the method would return the first row by code order.
            Sql = FncMakeSqlRead(PI_Cd)

            'TBL読込
            Ds = New DataSet
            ComErr = m_Com01.ExecuteAdapter(Sql, Ds, "")
            ' As in the other read methods, Inv is handled as no matching row and becomes the
            ' warning 15, which keeps the Rows(0) access below from running on an empty result.
            If ComErr < 0 Then
                PO_ErrMsg = "仕入先分類マスタの読み込みに失敗しました。"
                Exit Try
            ElseIf ComErr = Com01Def.Com01Err.Inv Then
                RtnInt = 15
                Ds.Dispose()
                Ds = Nothing
                Exit Try
            End If

            '格納
            SetToStruct(Ds.Tables(0).Rows(0), PO_Data)

            Ds.Dispose()
            Ds = Nothing

            RtnInt = 0
            Exit Try
        Catch ex As Exception
            Dim objTrace As New System.Diagnostics.StackTrace()
            Dim objFrame As System.Diagnostics.StackFrame
            objFrame = objTrace.GetFrame(objTrace.FrameCount - objTrace.FrameCount)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & objFrame.GetMethod.ReflectedType.ToString() & vbCrLf _
            & objFrame.GetMethod.Name
        Finally
            Try
                If Ds IsNot Nothing Then
                    Ds.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

        Return RtnInt
    End Function

    '************************************************************************************************
    '機能      :新規登録
    '引数      :PI_AddStruct : I,REQ,gtypBnr : 登録レコード
    '          :PI_CanCommit : I,REO,Boolean             : True = この関数内でCommitする
    '          :PO_ErrMsg    : O,REQ,String              : エラー時のメッセージ
    '戻り値    :  0:正常
    '          : 正:警告(エラーではない)
    '          : 負:エラー()
    '機能説明  :
    '備考      :
    '************************************************************************************************
    Public Function FncInsert(ByRef PI_AddStruct As gtypBnr,
                              ByRef PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String) As Integer
        ' Inserts one row for the current company; PI_CanCommit decides whether this method owns
        ' the transaction or only takes part in one the caller already began.
        Dim RtnInt As Integer = -255

        'DEFINE
        Dim Sql As String
        Dim ComErr As Com01Def.Com01Err
        ' InTrans records whether this method's own BeginTrans succeeded, so the Finally block
        ' rolls back only a transaction that was really started here.
        Dim InTrans As Boolean = False

        Try
            'MSG初期化
            PO_ErrMsg = ""

            'トランザクション開始(この関数内でトランザクションを開始するときのみ)
            If PI_CanCommit = True Then
                ComErr = m_Com01.BeginTrans()
                If ComErr <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                InTrans = True
            End If

            'SQL文作成
            Sql = ""
            Sql = "INSERT INTO M41_SIRSK_BNR ("
            Sql &= " KAISYA_CD, "
            Sql &= " SIRSK_BNR_CD, "
            Sql &= " SIRSK_BNR_NM, "
            Sql &= " TRK_YMD, "
            Sql &= " MNT_YMD, "
            Sql &= " INPMAN, "
            Sql &= " CNTER "
            Sql &= ") VALUES ("

            Sql &= "'" & gstrKaiCd & "', "
            Sql &= "'" & Replace(PI_AddStruct.CD, "'", "''") & "', "
            ' The N prefix sends the name as a Unicode literal, so non-ASCII names are stored
            ' unchanged in NVARCHAR columns.
            Sql &= "N'" & Replace(PI_AddStruct.NM, "'", "''") & "', "
            ' An empty TRK_YMD or MNT_YMD is filled with the server time from
            ' gcnnMain.GetSvrTime(False); otherwise the caller's string is stored as given, as
            ' SetToStruct formats it.
            If PI_AddStruct.TRK_YMD <> "" Then
                Sql &= "'" & Replace(PI_AddStruct.TRK_YMD, "'", "''") & "', "
            Else
                Sql &= "'" & gcnnMain.GetSvrTime(False) & "', "
            End If
            If PI_AddStruct.MNT_YMD <> "" Then
                Sql &= "'" & Replace(PI_AddStruct.MNT_YMD, "'", "''") & "', "
            Else
                Sql &= "'" & gcnnMain.GetSvrTime(False) & "', "
            End If
            Sql &= "'" & Replace(PI_AddStruct.INPMAN, "'", "''") & "', "
            ' A new row starts with CNTER at 0; each FncUpdate adds 1, and FncLockMyRec compares
            ' this value to spot concurrent edits.
            Sql &= "0 "

            Sql &= ") "


            ComErr = m_Com01.RunSql(Sql)
            ' Each Com01Err result maps to its own return code: -100 for a duplicate primary key,
            ' -115 for a lock conflict, and -255 for any other error; each failure message also
            ' names the code involved.
            Select Case ComErr
                Case Com01Def.Com01Err.PrKeyErr            'キー重複エラーの場合
                    PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg &= "(仕入先分類マスタ　仕入先分類コード[" & PI_AddStruct.CD & "])"
                    RtnInt = -100
                    Exit Try

                Case Com01Def.Com01Err.LockErr             'ロックエラーの場合
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg &= "(仕入先分類マスタ　仕入先分類コード[" & PI_AddStruct.CD & "])"
                    RtnInt = -115
                    Exit Try

                Case Com01Def.Com01Err.Ok
                    If PI_CanCommit = True Then
                        m_Com01.Commit()
                        InTrans = False
                    End If
                    RtnInt = 0
                    Exit Try

                Case Else                                  'その他のエラーの場合
                    PO_ErrMsg = "仕入先分類マスタの追加に失敗しました。"
                    PO_ErrMsg &= "(仕入先分類マスタ　仕入先分類コード[" & PI_AddStruct.CD & "])"
                    Exit Try

            End Select

            ' Every branch of the Select ends with Exit Try, so this line is only a fallback.
            Exit Try
        Catch ex As Exception
            Dim objTrace As New System.Diagnostics.StackTrace()
            Dim objFrame As System.Diagnostics.StackFrame
            objFrame = objTrace.GetFrame(objTrace.FrameCount - objTrace.FrameCount)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & objFrame.GetMethod.ReflectedType.ToString() & vbCrLf _
            & objFrame.GetMethod.Name

            Exit Try
        Finally
            ' Any result other than 0, including exceptions (RtnInt still -255), undoes the
            ' insert, but only when this method began the transaction itself.
            If RtnInt <> 0 And PI_CanCommit = True And InTrans = True Then
                m_Com01.RollBack()
                InTrans = False
            End If
        End Try
        Return RtnInt
    End Function

    '************************************************************************************************
    '機能      :更新
    '引数      :PI_UpdStruct       : I,REQ,gtypBnr : 更新レコード
    '          :PI_CanCommit       : I,REQ,Boolean             : True = この関数内でCommitする
    '          :PO_ErrMsg          : O,REQ,String              : エラー時のメッセージ
    '戻り値    :  0:正常
    '          : 正:警告(エラーではない)
    '          : 負:エラー()
    '機能説明  :
    '備考      :
    '************************************************************************************************
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypBnr,
                   ByRef PI_CanCommit As Boolean,
                   ByRef PO_ErrMsg As String) As Integer

        ' Updates name, maintenance time and person for one code, using optimistic concurrency on
        ' CNTER; the caller passes the CNTER value it read earlier in PI_UpdStruct.
        Dim RtnInt As Integer = -255
        Dim Sql As String
        Dim ComErr As Com01Def.Com01Err
        Dim SqlUpdateCnt As Integer
        Dim InTrans As Boolean = False
        Dim RtnValue As Integer
        Try
            'MSG初期化
            PO_ErrMsg = ""

            'トランザクション開始(この関数内でトランザクションを開始するときのみ)
            If PI_CanCommit = True Then
                ComErr = m_Com01.BeginTrans()
                If ComErr <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                InTrans = True
            End If

            'ロック
            RtnValue = FncLockMyRec(PI_UpdStruct.CD, PO_ErrMsg, PI_UpdStruct.CNTER)
            If RtnValue <> 0 Then
                ' FncLockMyRec's code is passed through unchanged (-100 changed by someone else,
                ' -150 deleted, -255 other), and so is its PO_ErrMsg, because it shares the same
                ' reference.
                RtnInt = RtnValue
                Exit Try
            End If

            'SQL作成
            Sql = ""
            Sql = "UPDATE M41_SIRSK_BNR SET "

            Sql &= " SIRSK_BNR_NM = N'" & Replace(PI_UpdStruct.NM, "'", "''") & "', "
            ' An empty MNT_YMD is replaced by the server time, so a caller can leave it blank to
            ' have the modification stamped; TRK_YMD is never changed by an update.
            If PI_UpdStruct.MNT_YMD <> "" Then
                Sql &= " MNT_YMD = '" & Replace(PI_UpdStruct.MNT_YMD, "'", "''") & "', "
            Else
                Sql &= " MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "', "
            End If
            Sql &= " INPMAN = '" & Replace(PI_UpdStruct.INPMAN, "'", "''") & "', "

            ' The counter is raised in SQL rather than set from the struct, so after success the
            ' row holds the old value plus 1 (for example 3 becomes 4) and any other holder of 3
            ' fails the lock check.
            Sql &= " CNTER = (CNTER + 1) "
            Sql &= "WHERE "
            Sql &= " SIRSK_BNR_CD = '" & Replace(PI_UpdStruct.CD, "'", "''") & "' AND "
            Sql &= " KAISYA_CD = '" & gstrKaiCd & "' "


            ' SqlUpdateCnt receives the number of rows affected and is checked below.
            ComErr = m_Com01.RunSql(Sql, SqlUpdateCnt)
            Select Case ComErr
                Case Com01Def.Com01Err.LockErr             'ロックエラーの場合
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg &= "(仕入先分類マスタ　仕入先分類コード[" & PI_UpdStruct.CD & "])"
                    RtnInt = -115
                    Exit Try

                Case Com01Def.Com01Err.Ok
                    '更新件数チェック
                    If SqlUpdateCnt <> 1 Then
                        PO_ErrMsg = "更新データがありませんでした。"
                        PO_ErrMsg &= "(仕入先分類マスタ　仕入先分類コード[" & PI_UpdStruct.CD & "])"
                        Exit Try
                    End If

                    '処理成功時
                    If PI_CanCommit = True Then
                        m_Com01.Commit()
                        InTrans = False
                    End If
                    RtnInt = 0
                    Exit Try

                Case Else                               'その他のエラーの場合
                    PO_ErrMsg = "仕入先分類マスタの更新に失敗しました。"
                    PO_ErrMsg &= "(仕入先分類マスタ　仕入先分類コード[" & PI_UpdStruct.CD & "])"
                    Exit Try

            End Select

            'おそらくここへは来ない
            Exit Try
        Catch ex As Exception
            Dim objTrace As New System.Diagnostics.StackTrace()
            Dim objFrame As System.Diagnostics.StackFrame
            objFrame = objTrace.GetFrame(objTrace.FrameCount - objTrace.FrameCount)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & objFrame.GetMethod.ReflectedType.ToString() & vbCrLf _
            & objFrame.GetMethod.Name

            Exit Try
        Finally
            ' The same rollback rule as FncInsert: this covers lock and counter failures as well,
            ' because those also leave RtnInt non-zero.
            If RtnInt <> 0 And PI_CanCommit = True And InTrans = True Then
                m_Com01.RollBack()
                InTrans = False
            End If
        End Try

        Return RtnInt
    End Function

    '************************************************************************************************
    '機能      :仕入先分類マスタ削除
    '引数      :PI_Cd        ： I,REQ,String : 仕入先分類コード
    '          :PI_CanCommit ： I,REQ,Boolean       : True = この関数内でCommitする
    '          :PO_ErrMsg    ： O,REQ,String        : ERR時のメッセージ
    '戻り値    :  0:正常
    '          : 正:警告(エラーではない)
    '          : 負:エラー()
    '機能説明  :
    '備考      :管理マスタから、使用されてないかのチェックはこの関数ではできない
    '************************************************************************************************
    Public Function FncDelete(ByVal PI_Cd As String,
                           ByRef PI_CanCommit As Boolean,
                           ByRef PO_ErrMsg As String) As Integer
        ' Deletes one code after confirming that no other table uses it; per the header, usage by
        ' management masters is not covered here.
        Dim RtnInt As Integer = -255
        Dim Sql As String
        Dim ComErr As Com01Def.Com01Err
        Dim InTrans As Boolean = False
        Dim RtnValue As Integer

        Try
            'MSG初期化
            PO_ErrMsg = ""

            'まず仕入先分類が使用されてないかのチェック
            RtnValue = FncDeleteCheck(PI_Cd, PO_ErrMsg)
            If RtnValue < 0 Then
                '使用チェックに失敗
                Exit Try
            ElseIf RtnValue = 15 Then
                '使用されていた
                RtnInt = -105
                Exit Try
            End If

            'トランザクション開始(この関数内でトランザクションを開始するときのみ)
            If PI_CanCommit = True Then
                ComErr = m_Com01.BeginTrans()
                If ComErr <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                InTrans = True
            End If

            'ロック
            RtnValue = FncLockMyRec(PI_Cd, PO_ErrMsg)
            If RtnValue <> 0 Then
                RtnInt = RtnValue
                Exit Try
            End If

            'SQL作成
            Sql = ""
            Sql = "DELETE FROM M41_SIRSK_BNR "
            Sql &= "WHERE "
            Sql &= " SIRSK_BNR_CD = '" & Replace(PI_Cd, "'", "''") & "' AND "
            Sql &= " KAISYA_CD = '" & gstrKaiCd & "' "

            ' RunSql is not given a row count here, so a statement that removes zero rows still
            ' counts as success.
            ComErr = m_Com01.RunSql(Sql)
            Select Case ComErr
                Case Com01Def.Com01Err.LockErr             'ロックエラーの場合
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg &= "(仕入先分類マスタ　仕入先分類コード[" & PI_Cd & "])"
                    RtnInt = -115
                    Exit Try

                Case Com01Def.Com01Err.Ok
                    '処理成功時
                    If PI_CanCommit = True Then
                        m_Com01.Commit()
                        InTrans = False
                    End If
                    RtnInt = 0
                    Exit Try

                Case Else                               'その他のエラーの場合
                    PO_ErrMsg = "仕入先分類マスタの更新に失敗しました。"
                    PO_ErrMsg &= "(仕入先分類マスタ　仕入先分類コード[" & PI_Cd & "])"
                    Exit Try

            End Select

            'おそらくここへは来ない
            Exit Try
        Catch ex As Exception
            Dim objTrace As New System.Diagnostics.StackTrace()
            Dim objFrame As System.Diagnostics.StackFrame
            objFrame = objTrace.GetFrame(objTrace.FrameCount - objTrace.FrameCount)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & objFrame.GetMethod.ReflectedType.ToString() & vbCrLf _
            & objFrame.GetMethod.Name

            Exit Try
        Finally
            ' Same rollback rule as the other write methods; a failed usage check exits before
            ' BeginTrans, so InTrans is False and nothing is rolled back.
            If RtnInt <> 0 And PI_CanCommit = True And InTrans = True Then
                m_Com01.RollBack()
                InTrans = False
            End If
        End Try

        Return RtnInt
    End Function

    '************************************************************************************************
    '機能      :排他制御を行う
    '機能説明  :更新が行われていないかのチェックもする
    '引数      :PI_Cd       ：       String           : 仕入先分類コード
    '          :PO_ErrMsg   ：       String           : ERR時のメッセージ
    '          :PI_OldCnter ：       Integer          :更新前に取得済みのカウンタ(-1のときチェックしない)
    '戻り値    :  0:正常
    '          : 正:警告(エラーではない)
    '          : 負:エラー()
    '備考      :内部でからケースは、トランザクション未開始で呼ばれた場合
    '************************************************************************************************
    Public Function FncLockMyRec(ByVal PI_Cd As String,
                           ByRef PO_ErrMsg As String,
                                 Optional ByVal PI_OldCnter As Integer = -1) As Integer
        ' Takes an update lock on one row and, when PI_OldCnter is not -1, confirms that CNTER
        ' still equals it. Results are 0 on success, -100 when the counter changed, -150 when the
        ' row is gone, and -255 for a lock conflict or other failure.
        Dim RtnInt As Integer = -255
        Dim Sql As String
        Dim ComErr As Com01Def.Com01Err
        Dim Ds As DataSet = Nothing

        Try
            'MSG初期化
            PO_ErrMsg = ""
            'SELECT文作成
            Sql = ""
            ' In SQL Server, WITH (UPDLOCK) keeps the selected row locked until the surrounding
            ' transaction ends, so other sessions cannot lock or change it before the following
            ' UPDATE or DELETE runs.
            Sql = "SELECT CNTER FROM M41_SIRSK_BNR WITH (UPDLOCK) "
            Sql &= "WHERE "
            Sql &= " SIRSK_BNR_CD = '" & Replace(PI_Cd, "'", "''") & "' AND "
            Sql &= " KAISYA_CD = '" & gstrKaiCd & "' "

            'SQL実行
            Ds = New DataSet
            ComErr = m_Com01.ExecuteAdapter(Sql, Ds, "")
            Select Case ComErr
                ' A lock conflict leaves RtnInt at -255; FncUpdate and FncDelete pass that value
                ' on.
                Case Com01Def.Com01Err.LockErr             'ロックエラーの場合　
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                    PO_ErrMsg &= "(仕入先分類マスタ　仕入先分類コード[" & PI_Cd & "])"
                    Exit Try

                Case Com01Def.Com01Err.Ok
                    'ロック成功時
                    'カウンタが取得時から変わっていないかチェック
                    If PI_OldCnter <> -1 Then 'PI_OldCnterにはデフォルトで-1をセット。呼ぶとき
                        'カウンタチェックをしないというサインになっている
                        If CInt(Ds.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                            PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                            PO_ErrMsg &= "(仕入先分類マスタ　仕入先分類コード[" & PI_Cd & "])"
                            RtnInt = -100
                            Exit Try
                        End If
                    End If

                ' Inv here means the code no longer has a row for this company, which the message
                ' reports as deleted by another process.
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "他の端末または他の処理により削除されています。"
                    PO_ErrMsg &= "(仕入先分類マスタ　仕入先分類コード[" & PI_Cd & "])"
                    RtnInt = -150
                    Exit Try

                Case Else
                    PO_ErrMsg = "ロックに失敗しました。"
                    PO_ErrMsg &= "(仕入先分類マスタ　仕入先分類コード[" & PI_Cd & "])"
                    Exit Try
            End Select

            ' After a successful Ok case the Select falls through to here; only that path reaches
            ' RtnInt = 0.
            Ds.Dispose()
            Ds = Nothing

            'OK
            RtnInt = 0
            Exit Try

        Catch ex As Exception
            Dim objTrace As New System.Diagnostics.StackTrace()
            Dim objFrame As System.Diagnostics.StackFrame
            objFrame = objTrace.GetFrame(objTrace.FrameCount - objTrace.FrameCount)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & objFrame.GetMethod.ReflectedType.ToString() & vbCrLf _
            & objFrame.GetMethod.Name

            Exit Try

        Finally
            Try
                If Ds IsNot Nothing Then
                    Ds.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try
        Return RtnInt
    End Function

    '************************************************************************************************
    '機能      :削除する仕入先分類コードが使用されているかをチェック
    '引数      :PI_DelCd  ：String       　:削除予定の仕入先分類コード
    '          :PO_ErrMsg ：String　     : ERR時のメッセージ
    '戻り値    :  0:正常(使用されていない)
    '          : 15:エラーではないが使用されている
    '          : 負:エラー
    '機能説明  :
    '備考      :
    '************************************************************************************************
    Public Function FncDeleteCheck(ByVal PI_DelCd As String,
                                ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 when no table uses the code, 15 when one does (with the table named in
        ' PO_ErrMsg), and a negative code when a check query fails.
        Dim RtnInt As Integer = -255
        Dim Sql As String
        Dim ComErr As Com01Def.Com01Err
        Dim Ds As DataSet = Nothing
        Dim ChkTbl As String
        Dim ChkTblNm As String
        Dim ChkCol As String
        Dim I As Integer
        Try
            'MSG初期化
            PO_ErrMsg = ""

            '仕入先分類を使用しているテーブルは１つ
            ChkTbl = ""
            ChkTblNm = ""
            ' Every checked table is searched on the same column name, SIRSK_BNR_CD, together with
            ' the current company.
            ChkCol = "SIRSK_BNR_CD"
            ' Each checked table is defined by a Case that sets ChkTbl and ChkTblNm; the Case Else
            ' exits the loop at I = 2, so the upper bound of 20 is never reached.
            For I = 0 To 20                                 '20テーブル分チェック
                Select Case I
                    Case 0
                        ChkTbl = "M42_SIRSK"
                        ChkTblNm = "仕入先マスタ"
                    Case 1
                    Case Else
                        Exit For
                End Select

                'SQL作成
                Sql = ""
                ' Only existence matters: any returned row means the code is in use; the code
                ' literal has its quotes doubled as in the other queries.
                Sql = "SELECT " & ChkCol & " FROM " & ChkTbl & " WHERE " & ChkCol & " = '" & Replace(PI_DelCd, "'", "''") & "' "
                Sql &= " AND KAISYA_CD = '" & gstrKaiCd & "' "

                'Select実行
                Ds = New DataSet
                ComErr = m_Com01.ExecuteAdapter(Sql, Ds, "")
                ' The result codes are read in reverse of the other methods: Ok (rows found) means
                ' in use and returns 15, Inv (no rows) means not used, and anything else is a
                ' failed check that returns -255.
                If ComErr = Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "この仕入先分類は" & ChkTblNm & "で使用されているため削除できません"
                    PO_ErrMsg &= "(仕入先分類コード[" & PI_DelCd & "])"
                    RtnInt = 15
                    Exit Try
                ElseIf ComErr <> Com01Def.Com01Err.Inv Then 'Ok以外かつ、
                    'Invではない場合SELECT失敗
                    PO_ErrMsg = ChkTblNm & "での使用チェックに失敗しました"
                    PO_ErrMsg &= "(仕入先分類コード[" & PI_DelCd & "])"
                    Exit Try
                Else
                    'そのテーブルは使用されていなかった場合
                    Ds.Dispose()
                End If
            Next

            '使用されていなかった場合
            RtnInt = 0
            ' Reached only when every checked table returned Inv, meaning the code can be deleted.
            Exit Try

        Catch ex As Exception
            Dim objTrace As New System.Diagnostics.StackTrace()
            Dim objFrame As System.Diagnostics.StackFrame
            objFrame = objTrace.GetFrame(objTrace.FrameCount - objTrace.FrameCount)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & objFrame.GetMethod.ReflectedType.ToString() & vbCrLf _
            & objFrame.GetMethod.Name
        End Try
        ' Exceptions are caught above and reported as -255 with the message; FncDelete treats any
        ' negative value as a failed check and stops before deleting.
        Return RtnInt
    End Function

End Class
