' Reads and maintains the shape master table M12_KEIJOU for the current company code gstrKaiCd,
' using the Com01 database object passed to the constructor. Every read goes through the one
' SELECT built by FncMakeSqlRead. The result either fills a caller's DataSet directly or is mapped
' row by row into gtypKeijou values by SetToStruct. Inserts, updates and deletes build their SQL
' as text and can run in their own transaction or in the caller's. Update and delete first take an
' UPDLOCK on the row through FncLockMyRec, which can compare the CNTER counter to detect
' concurrent changes. The public functions return integer codes and pass an error message back
' through PO_ErrMsg.
Option Strict On
Option Explicit On

Imports MiteRio.Com01Def

''' <summary>
''' 形状クラス
''' </summary>
Public Class CLS_M12_KEIJOU
    Const C_CLASS_NAME As String = "CLS_M12_KEIJOU"   'クラス名
    ''' <summary>
    ''' DB処理クラス
    ''' </summary>
    Public m_Com01 As Com01

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="PI_Com01">[IN]DB処理クラス</param>
    Public Sub New(ByRef PI_Com01 As Com01)
        '引数のチェック
        If PI_Com01 Is Nothing Then
            ' A missing Com01 is treated as a programming error and raised at once, so every later
            ' method can call m_Com01 without a Nothing check.
            Throw New Exception("CLS_M12_KEIJOU初期化エラー  PI_Com01がNothingです")
        End If
        'プロパティ設定
        m_Com01 = PI_Com01
    End Sub

    ''' <summary>
    ''' 構造体
    ''' </summary>
    Public Structure gtypKeijou
        ''' <summary>形状コード</summary>
        Public KEIJOU_CD As String
        ''' <summary>形状名称</summary>
        Public KEIJOU_NM As String
        ''' <summary>重軽売フラグ</summary>
        Public JUR_KEI_FL As FKDef.genmJurKeiFl
        ''' <summary>登録年月日</summary>
        Public TRK_YMD As String
        ''' <summary>登録年月日</summary>
        Public MNT_YMD As String
        ''' <summary>入力者</summary>
        Public INPMAN As String
        ''' <summary>入力者名称</summary>
        Public INPMAN_RM As String
        ''' <summary>自動採番カウンタ(内部管理・更新用)</summary>
        Public CNTER As Integer
        ''' <summary>更新指示(内部更新用)</summary>
        Public KousinSiji As MstDef.defKousin

        ''' <summary>
        ''' 構造体を初期化します。
        ''' </summary>
        Public Sub Initialize()
            ' Initialize gives every string field an empty value, so the INSERT and UPDATE
            ' builders can test TRK_YMD and MNT_YMD against "" to decide whether to use the server
            ' time.
            KEIJOU_CD = ""
            KEIJOU_NM = ""
            JUR_KEI_FL = FKDef.genmJurKeiFl.NotNeed
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            INPMAN_RM = ""
            ' -1 is the same value FncLockMyRec treats as "skip the counter check", so a freshly
            ' initialized record never fails the concurrency comparison.
            CNTER = -1
            ' KousinSiji is never read from the database, so it stays at Skip until a caller sets
            ' it.
            KousinSiji = MstDef.defKousin.Skip
        End Sub
    End Structure

#Region "■■■検索■■■"

    ''' <summary>
    ''' 形状マスタのデータを返すオーバーロードメソッドで、こちらはListで取得する
    ''' </summary>
    ''' <param name="PO_DataList">[OUT]データを格納するList</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>-255=エラー 0=OK 15=データなし</returns>
    Public Function GetKeijou(ByRef PO_DataList As List(Of gtypKeijou) _
                                             , ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As String        'SQL入れる処理
        Dim drRead As DataSet = Nothing
        Dim udtKeijou As New gtypKeijou
        ' -255 is set first so that any Exit Function before the success line, and any exception
        ' caught below, returns the generic error code.
        GetKeijou = -255

        Try
            PO_ErrMsg = ""

            'パラメータのチェック
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "形状データを設定するリストがNothingです"
                Exit Function
            End If

            ' The list is emptied before the query, so a caller sees an empty list on 15 and may
            ' see a partly filled list if an exception occurs while rows are added.
            PO_DataList.Clear()

            'SELECT文
            strSQL = ""
            ' Passing "" leaves out the code filter, so every shape of the current company is read
            ' in code order.
            strSQL = FncMakeSqlRead("")

            'SELECTの実行
            drRead = New DataSet()
            ' The cases are tested in order: any negative Com01 result becomes -255, Inv becomes
            ' 15, and any other result falls through to reading the rows.
            Select Case m_Com01.ExecuteAdapter(strSQL, drRead, "")
                Case Is < 0
                    PO_ErrMsg = "形状マスタの読み込みに失敗しました。"
                    Exit Function
                Case Com01Err.Inv
                    'データがなかった
                    GetKeijou = 15

                    ' The DataSet is disposed and set to Nothing here, so the Finally block does
                    ' not dispose it a second time.
                    drRead.Dispose()
                    drRead = Nothing

                    Exit Function
            End Select

            'データが存在した
            For intP As Integer = 0 To drRead.Tables(0).Rows.Count - 1
                ' The same udtKeijou variable is reused on every pass, which works because it is a
                ' structure: SetToStruct re-initializes it, and List.Add stores a copy rather than
                ' a reference.
                SetToStruct(drRead.Tables(0).Rows(intP), udtKeijou)
                PO_DataList.Add(udtKeijou)
            Next

            drRead.Dispose()
            drRead = Nothing

            GetKeijou = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message ends with the class name
            ' and the method name of the place where the error was caught.
            Dim objStackFrame As StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message _
                       & vbCrLf & vbCrLf _
                       & objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf _
                       & objStackFrame.GetMethod.Name
        Finally
            ' The inner Try swallows any error from Dispose, so cleanup can never replace the
            ' return code or the message set above.
            Try
                If drRead IsNot Nothing Then drRead.Dispose()
            Catch ex As Exception
            End Try
        End Try

    End Function

    ''' <summary>
    ''' データをStruct配列へセットする
    ''' </summary>
    ''' <param name="PI_DataRow">[IN]セット元のデータ</param>
    ''' <param name="PO_Struct">[OUT]セット先のデータ</param>
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypKeijou)
        Dim drAns As DataRow = PI_DataRow

        ' Re-initializing first clears values left over from a previous row, and it resets
        ' KousinSiji to Skip because the SELECT has no column for it.
        PO_Struct.Initialize()

        ' CStr, CType, CDate and CInt throw on a DBNull column value. That exception is caught by
        ' the calling Get method and turned into -255.
        PO_Struct.KEIJOU_CD = CStr(drAns("KEIJOU_CD"))      '形状コード
        PO_Struct.KEIJOU_NM = CStr(drAns("KEIJOU_NM"))      '形状名称
        ' The numeric column value is cast straight into the enum, with no check that it is one of
        ' the defined members.
        PO_Struct.JUR_KEI_FL = CType(drAns("JUR_KEI_FL"), FKDef.genmJurKeiFl) '重軽売フラグ
        ' The invariant culture keeps the "/" and ":" separators fixed whatever the machine's
        ' regional settings are. FncInsert and FncUpdate send these strings back to SQL unchanged.
        PO_Struct.TRK_YMD = CDate(drAns("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)      '登録年月日
        PO_Struct.MNT_YMD = CDate(drAns("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.INPMAN = CStr(drAns("INPMAN"))            '入力者
        PO_Struct.INPMAN_RM = CStr(drAns("INPMAN_RM"))      '入力者名称
        ' CNTER is kept so a later FncUpdate can pass it to FncLockMyRec and detect a change made
        ' by someone else since this read.
        PO_Struct.CNTER = CInt(drAns("CNTER"))              '自動採番カウンタ(内部管理・更新用)

        drAns = Nothing
    End Sub

    ''' <summary>
    ''' 形状マスタのデータを返すオーバーロードメソッドで、こちらはDataSetにデータをセットする
    ''' </summary>
    ''' <param name="PO_Ds">[OUT]データをセットするDataSet</param>
    ''' <param name="PI_TableNm">[I]データをセットするDataSetのテーブル名</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>-255=エラー 0=OK 15=データなし</returns>
    ''' <remarks>受け取ったPO_Dsが初期化されていない場合は、
    ''' PI_TableNmで渡されたテーブル名のテーブルが作成されます
    ''' </remarks>
    Public Function GetKeijou(ByRef PO_Ds As DataSet _
                                            , ByRef PI_TableNm As String _
                                            , ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As String        'SQL入れる処理
        Dim ComErr As Com01Err
        GetKeijou = -255

        ' Unlike the List overload, this one never disposes PO_Ds, because the caller owns it and
        ' reads the result table from it.
        Try
            PO_ErrMsg = ""

            'パラメータのチェック
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "形状データを設定するDataSetがNothingです"
                Exit Function
            End If

            'SELECT文
            strSQL = ""
            strSQL = FncMakeSqlRead("")

            'SELECTの実行
            ComErr = m_Com01.ExecuteAdapter(strSQL, PO_Ds, PI_TableNm)
            Select Case ComErr
                Case Is < 0
                    PO_ErrMsg = "形状マスタの読み込みに失敗しました。"
                    Exit Function
                Case Com01Err.Inv
                    'データがなかった
                    GetKeijou = 15
                    ' On Inv the method returns 15 and leaves the DataSet as ExecuteAdapter left
                    ' it.
                    Exit Function
            End Select

            GetKeijou = 0

        Catch ex As Exception
            Dim objStackFrame As StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message _
                       & vbCrLf & vbCrLf _
                       & objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf _
                       & objStackFrame.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 形状マスタからデータを取得するSELECTを作成する
    ''' </summary>
    ''' <param name="PI_Cd">[IN]取得対象のコード。""なら全データ取得。</param>
    ''' <returns>作成したSQL</returns>
    Private Function FncMakeSqlRead(ByVal PI_Cd As String) As String
        Dim strSQL As String
        strSQL = ""

        strSQL = ""
        strSQL &= "SELECT "
        strSQL &= " KEI.KEIJOU_CD, "
        strSQL &= " KEI.KEIJOU_NM, "
        strSQL &= " KEI.JUR_KEI_FL, "
        strSQL &= " KEI.TRK_YMD, "
        strSQL &= " KEI.MNT_YMD, "
        strSQL &= " KEI.INPMAN, "
        strSQL &= " KEI.CNTER, "
        ' IsNull turns a missing staff row from the LEFT JOIN into '', so SetToStruct's CStr on
        ' INPMAN_RM does not hit DBNull for that column.
        strSQL &= " IsNull(TNT.TAN_RM, '') AS INPMAN_RM "
        strSQL &= "FROM "
        strSQL &= " M12_KEIJOU AS KEI "
        strSQL &= "LEFT JOIN M29_TANTO AS TNT ON "
        strSQL &= " TNT.TAN_CD = KEI.INPMAN AND "
        ' The join also matches KAISYA_CD, so a staff code is only resolved to a name within the
        ' same company as the shape row.
        strSQL &= " TNT.KAISYA_CD = KEI.KAISYA_CD "
        strSQL &= "WHERE "
        If PI_Cd <> "" Then
            ' Single quotes are doubled so the code stays one SQL literal: for example A'B is
            ' written as 'A''B'. The trailing AND joins this condition to the company filter that
            ' follows.
            strSQL &= " KEI.KEIJOU_CD = '" & Replace(PI_Cd, "'", "''") & "' AND "
        End If
        ' The company filter is always appended, so even the "all data" read never crosses
        ' companies.
        strSQL &= " KEI.KAISYA_CD = '" & gstrKaiCd & "' "
        strSQL &= "ORDER BY KEI.KEIJOU_CD ASC "

        FncMakeSqlRead = strSQL
    End Function

    ''' <summary>
    ''' 指定されたコードのデータのデータを取得します。
    ''' </summary>
    ''' <param name="PI_Cd">[IN]取得対象のデータのコード</param>
    ''' <param name="PO_Data">[OUT]取得したデータのセット先</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>-255=エラー 0=OK 15:データなし</returns>
    Public Function GetOneKeijou(ByVal PI_Cd As String, ByRef PO_Data As gtypKeijou, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As String        'SQLを入れる
        Dim drRead As DataSet = Nothing
        Dim ComErr As Com01Err
        GetOneKeijou = -255

        Try
            '初期化
            PO_ErrMsg = ""
            ' PO_Data is initialized before anything else, so on 15 or -255 the caller gets empty
            ' fields and CNTER -1 rather than stale values.
            PO_Data.Initialize()

            'SELECT文
            strSQL = ""
            ' Passing the code adds the KEIJOU_CD condition. Only the first returned row is mapped
            ' below.
            strSQL = FncMakeSqlRead(PI_Cd)

            'SELECTの実行
            drRead = New System.Data.DataSet
            ComErr = m_Com01.ExecuteAdapter(strSQL, drRead, "")

            Select Case ComErr
                Case Is < 0
                    PO_ErrMsg = "形状マスタの読み込みに失敗しました。"
                    Exit Function
                Case Com01Err.Inv
                    'データがなかった
                    GetOneKeijou = 15

                    ' The Inv branch disposes early and sets the variable to Nothing, so the
                    ' Finally block skips it.
                    drRead.Dispose()
                    drRead = Nothing

                    Exit Function
            End Select

            '取得した値で受け取ったデータを返す
            Call SetToStruct(drRead.Tables(0).Rows(0), PO_Data)

            drRead.Dispose()
            drRead = Nothing

            GetOneKeijou = 0
        Catch ex As Exception
            Dim objStackFrame As StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message _
                       & vbCrLf & vbCrLf _
                       & objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf _
                       & objStackFrame.GetMethod.Name
        Finally
            Try
                If drRead IsNot Nothing Then drRead.Dispose()
            Catch ex As Exception
            End Try
        End Try
    End Function

#End Region

#Region "■■■更新処理(INSERT/UPDATE/DELETE)■■■"

    ''' <summary>
    ''' 形状マスタのINSERTをする
    ''' </summary>
    ''' <param name="PI_AddStruct">[IN]追加する形状の情報</param>
    ''' <param name="PI_CanCommit">[IN]関数中でcommitとrollbackをさせるかを示すフラグ
    ''' Ｔ：COMMITとROLLBACKをする、　Ｆ：COMMITとROLLBACKをしない</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>-255=エラー　0=正常終了　-100=主キーエラー　-115=ロックエラー</returns>
    Public Function FncInsert(ByRef PI_AddStruct As gtypKeijou, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer
        Dim ComErr As Com01Err
        ' blnStartTrans records whether this call opened a transaction, so the Finally block rolls
        ' back only a transaction it began and never one owned by the caller.
        Dim blnStartTrans As Boolean = False
        Dim strSQL As String        'SQL入れる処理
        FncInsert = -255

        Try
            PO_ErrMsg = ""

            'トランザクションの開始
            If PI_CanCommit = True Then
                ' When PI_CanCommit is False, no transaction is begun, committed or rolled back
                ' here. The INSERT then joins whatever transaction the caller has open on m_Com01.
                ComErr = m_Com01.BeginTrans()
                If ComErr <> Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                blnStartTrans = True   'トランザクション開始
            End If

            'INSERT文を作成
            strSQL = ""
            strSQL &= "INSERT INTO M12_KEIJOU ("
            strSQL &= " KAISYA_CD, "
            strSQL &= " KEIJOU_CD, "
            strSQL &= " KEIJOU_NM, "
            strSQL &= " JUR_KEI_FL, "
            strSQL &= " TRK_YMD, "
            strSQL &= " MNT_YMD, "
            strSQL &= " INPMAN, "
            strSQL &= " CNTER "
            strSQL &= ") VALUES ("
            strSQL &= "'" & gstrKaiCd & "', "
            strSQL &= "'" & Replace(PI_AddStruct.KEIJOU_CD, "'", "''") & "', "
            ' The N prefix makes the name a Unicode literal. The code, staff code and dates are
            ' sent as plain literals.
            strSQL &= "N'" & Replace(PI_AddStruct.KEIJOU_NM, "'", "''") & "', "
            ' The flag is written without quotes, using the enum's value.
            strSQL &= CStr(PI_AddStruct.JUR_KEI_FL) & ", "
            If PI_AddStruct.TRK_YMD <> "" Then
                strSQL &= "'" & Replace(PI_AddStruct.TRK_YMD, "'", "''") & "', "
            Else
                ' An empty date means "now": the value comes from gcnnMain.GetSvrTime rather than
                ' the local clock. The same applies to MNT_YMD below.
                strSQL &= " '" & gcnnMain.GetSvrTime(False) & "', "
            End If
            If PI_AddStruct.MNT_YMD <> "" Then
                strSQL &= "'" & Replace(PI_AddStruct.MNT_YMD, "'", "''") & "', "
            Else
                strSQL &= " '" & gcnnMain.GetSvrTime(False) & "', "
            End If
            strSQL &= "'" & Replace(PI_AddStruct.INPMAN, "'", "''") & "', "
            ' A new row always starts with CNTER 0, whatever CNTER the structure holds. FncUpdate
            ' then raises it by one on each change.
            strSQL &= "0 "
            strSQL &= ") "

            'INSERT実行
            Select Case m_Com01.RunSql(strSQL, 0)
                ' A Return with a value sets the function result to that nonzero code, so the
                ' Finally block still rolls back when this call opened the transaction.
                Case Com01Err.PrKeyErr
                    PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg &= "(形状マスタ　形状コード[" & PI_AddStruct.KEIJOU_CD & "])"
                    Return -100
                Case Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg &= "(形状マスタ　形状コード[" & PI_AddStruct.KEIJOU_CD & "])"
                    Return -115
                ' Any other result that is not Ok leaves FncInsert at -255, which also triggers
                ' the rollback in the Finally block.
                Case Is <> Com01Err.Ok
                    PO_ErrMsg = "形状マスタの追加に失敗しました。"
                    PO_ErrMsg &= "(形状マスタ　形状コード[" & PI_AddStruct.KEIJOU_CD & "])"
                    Exit Function
            End Select

            'コミット
            If PI_CanCommit = True Then
                ' blnStartTrans is cleared right after the commit, so the Finally block cannot
                ' roll back work that is already committed.
                m_Com01.Commit()
                blnStartTrans = False
            End If

            FncInsert = 0        '正常終了

        Catch ex As Exception
            Dim objStackFrame As StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message _
                       & vbCrLf & vbCrLf _
                       & objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf _
                       & objStackFrame.GetMethod.Name
        Finally
            'エラーであればロールバックをする
            If FncInsert <> 0 And PI_CanCommit = True _
            And blnStartTrans Then
                m_Com01.RollBack()
                blnStartTrans = False
            End If
        End Try
    End Function

    ''' <summary>
    ''' 形状マスタのUPDATEをする処理
    ''' </summary>
    ''' <param name="PI_UpdStruct">[IN]更新する形状の情報</param>
    ''' <param name="PI_CanCommit">[IN]関数中でcommitとrollbackをさせるかを示すフラグ
    ''' Ｔ：COMMITとROLLBACKをする、　Ｆ：COMMITとROLLBACKをしない</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>-255=エラー　0=正常終了　-150=対象データなし　-100=排他エラー　-115=ロックエラー</returns>
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypKeijou, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer
        Dim ComErr As Com01Err
        Dim blnStartTrans As Boolean = False
        Dim strSQL As String        'SQL入れる処理
        Dim intRtn As Integer       'Function戻り格納
        Dim intRecordCnt As Integer '更新したレコード件数
        FncUpdate = -255

        Try
            PO_ErrMsg = ""

            'トランザクションの開始
            If PI_CanCommit = True Then
                ComErr = m_Com01.BeginTrans()
                If ComErr <> Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                blnStartTrans = True   'トランザクション開始
            End If

            '自レコードをロックする
            intRtn = FncLockMyRec(PI_UpdStruct.KEIJOU_CD, PO_ErrMsg, PI_UpdStruct.CNTER)
            If intRtn <> 0 Then
                ' The lock's own code is passed through unchanged (-100, -150 or -255), along with
                ' the message FncLockMyRec set.
                FncUpdate = intRtn
                Exit Function
            End If

            'UPDATE文を作成
            strSQL = ""
            strSQL = "UPDATE M12_KEIJOU SET "
            strSQL &= " KEIJOU_NM = N'" & Replace(PI_UpdStruct.KEIJOU_NM, "'", "''") & "', "
            strSQL &= " JUR_KEI_FL = " & CStr(PI_UpdStruct.JUR_KEI_FL) & ", "
            If PI_UpdStruct.MNT_YMD <> "" Then
                strSQL &= " MNT_YMD = '" & Replace(PI_UpdStruct.MNT_YMD, "'", "''") & "', "
            Else
                ' An empty MNT_YMD is replaced by the server time, as in FncInsert. TRK_YMD is not
                ' part of the SET list, so the registration date is never changed by an update.
                strSQL &= " MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "',"
            End If
            strSQL &= " INPMAN = '" & Replace(PI_UpdStruct.INPMAN, "'", "''") & "', "
            ' CNTER is increased in SQL rather than from the structure's value, so the next update
            ' that still holds the old value fails the lock check. For example, 3 becomes 4.
            strSQL &= " CNTER = (CNTER + 1) "
            strSQL &= "WHERE "
            strSQL &= " KEIJOU_CD = '" & Replace(PI_UpdStruct.KEIJOU_CD, "'", "''") & "' AND "
            strSQL &= " KAISYA_CD = '" & gstrKaiCd & "' "

            'UPDATE実行
            Select Case m_Com01.RunSql(strSQL, intRecordCnt)
                Case Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg &= "(形状マスタ　形状コード[" & PI_UpdStruct.KEIJOU_CD & "])"
                    Return -115
                Case Is <> Com01Err.Ok
                    PO_ErrMsg = "形状マスタの更新に失敗しました。"
                    PO_ErrMsg &= "(形状マスタ　形状コード[" & PI_UpdStruct.KEIJOU_CD & "])"
                    Exit Function
            End Select

            '更新レコードがない
            If intRecordCnt <> 1 Then
                PO_ErrMsg = "更新データがありませんでした。"
                PO_ErrMsg &= "(形状マスタ　形状コード[" & PI_UpdStruct.KEIJOU_CD & "])"
                'ロールバックへ
                Exit Function
            End If

            'コミット
            If PI_CanCommit = True Then
                m_Com01.Commit()
                blnStartTrans = False
            End If

            FncUpdate = 0        '正常終了

        Catch ex As Exception
            Dim objStackFrame As StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message _
                       & vbCrLf & vbCrLf _
                       & objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf _
                       & objStackFrame.GetMethod.Name
        Finally
            'エラーであればロールバックをする
            If FncUpdate <> 0 And PI_CanCommit = True _
            And blnStartTrans Then
                m_Com01.RollBack()
                blnStartTrans = False
            End If
        End Try
    End Function

    ''' <summary>
    ''' 形状マスタのDELETEをする
    ''' </summary>
    ''' <param name="PI_Cd">[IN]削除する形状コード</param>
    ''' <param name="PI_CanCommit">[IN]関数中でcommitとrollbackをさせるかを示すフラグ
    ''' Ｔ：COMMITとROLLBACKをする、　Ｆ：COMMITとROLLBACKをしない</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>-255=エラー　0=正常終了　-100=排他エラー　-105=使用されている　-115=ロックエラー　-150=対象データなし</returns>
    Public Function FncDelete(ByVal PI_Cd As String, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer
        Dim ComErr As Com01Err
        Dim blnStartTrans As Boolean = False
        Dim strSQL As String        'SQL入れる処理
        Dim intRtn As Integer       'Function戻り格納用
        FncDelete = -255

        Try
            PO_ErrMsg = ""

            '指定データが使われていないチェック
            intRtn = FncDeleteCheck(PI_Cd, PO_ErrMsg)
            If intRtn < 0 Then
                Exit Function
            ElseIf intRtn = 15 Then '使用されている
                ' 15 from FncDeleteCheck means another master uses the code. It is reported to the
                ' caller as -105, and FncDeleteCheck has already put the table name in PO_ErrMsg.
                Return -105
            End If

            'トランザクションの開始
            If PI_CanCommit = True Then
                ComErr = m_Com01.BeginTrans()
                If ComErr <> Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                blnStartTrans = True   'トランザクション開始
            End If

            '自レコードをロックする
            intRtn = FncLockMyRec(PI_Cd, PO_ErrMsg)
            If intRtn <> 0 Then
                FncDelete = intRtn
                Exit Function
            End If

            'DELETE文を作成
            strSQL = ""
            strSQL = "DELETE FROM M12_KEIJOU "
            strSQL &= "WHERE "
            strSQL &= " KEIJOU_CD = '" & Replace(PI_Cd, "'", "''") & "' AND "
            strSQL &= " KAISYA_CD = '" & gstrKaiCd & "' "

            'DELETE実行
            Select Case m_Com01.RunSql(strSQL, 0)
                Case Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg &= "(形状マスタ　形状コード[" & PI_Cd & "])"
                    Return -115
                Case Is <> Com01Err.Ok
                    PO_ErrMsg = "形状マスタの更新に失敗しました。"
                    PO_ErrMsg &= "(形状マスタ　形状コード[" & PI_Cd & "])"
                    Exit Function
            End Select

            'コミット
            If PI_CanCommit = True Then
                m_Com01.Commit()
                blnStartTrans = False
            End If

            FncDelete = 0        '正常終了

        Catch ex As Exception
            Dim objStackFrame As StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message _
                       & vbCrLf & vbCrLf _
                       & objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf _
                       & objStackFrame.GetMethod.Name
        Finally
            'エラーであればロールバックをする
            If FncDelete <> 0 And PI_CanCommit = True _
            And blnStartTrans Then
                m_Com01.RollBack()
                blnStartTrans = False
            End If
        End Try
    End Function

    ''' <summary>
    ''' 形状マスタの指定されたレコードをロックする
    ''' </summary>
    ''' <param name="PI_Cd">[IN]削除する形状コード</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <param name="PI_OldCnter">[IN]更新時のカウンタークラスの値
    ''' NOLOCK的に使用なら"-1"を渡すことでチェックを行わない</param>
    ''' <returns>-255=エラー 0=OK -150=もうデータがない -100=更新されている</returns>
    Public Function FncLockMyRec(ByVal PI_Cd As String, _
                              ByRef PO_ErrMsg As String, _
                              Optional ByVal PI_OldCnter As Integer = -1) As Integer
        Dim strSQL As String        'SQLを入れる
        Dim drRead As DataSet = Nothing
        Dim ComErr As Com01Err
        FncLockMyRec = -255

        Try
            PO_ErrMsg = ""

            'SELECT文
            strSQL = ""
            ' UPDLOCK holds an update lock on the matching row until the current transaction ends.
            ' Without an open transaction, it only lasts for this statement.
            strSQL = "SELECT CNTER FROM M12_KEIJOU WITH (UPDLOCK) "
            strSQL &= "WHERE "
            strSQL &= " KEIJOU_CD = '" & Replace(PI_Cd, "'", "''") & "' AND "
            strSQL &= " KAISYA_CD = '" & gstrKaiCd & "' "

            'SELECTの実行
            drRead = New System.Data.DataSet
            ComErr = m_Com01.ExecuteAdapter(strSQL, drRead, "")
            Select Case ComErr
                ' A lock conflict leaves the result at -255. The message tells the user the record
                ' is busy.
                Case Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                    PO_ErrMsg &= "(形状マスタ　形状コード[" & PI_Cd & "])"
                    Exit Function
                Case Com01Err.Ok
                    '排他チェック
                    If PI_OldCnter <> -1 AndAlso CInt(drRead.Tables(0).Rows(0).Item("CNTER")) <> PI_OldCnter Then
                        PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                        PO_ErrMsg &= "(形状マスタ　形状コード[" & PI_Cd & "])"
                        Return -100
                    End If
                    'ロックをかけた
                Case Com01Err.Inv
                    ' Inv means the row is gone, so the caller is told it was deleted elsewhere
                    ' and gets -150.
                    PO_ErrMsg = "他の端末または他の処理により削除されています。"
                    PO_ErrMsg &= "(形状マスタ　形状コード[" & PI_Cd & "])"
                    Return -150
                Case Else
                    PO_ErrMsg = "形状マスタのロックに失敗しました。"
                    PO_ErrMsg &= "(形状マスタ　形状コード[" & PI_Cd & "])"
                    Exit Function
            End Select

            ' On success the DataSet is disposed here and set to Nothing, so the Finally block has
            ' nothing left to release.
            drRead.Dispose()
            drRead = Nothing

            FncLockMyRec = 0

        Catch ex As Exception
            Dim objStackFrame As StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message _
                       & vbCrLf & vbCrLf _
                       & objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf _
                       & objStackFrame.GetMethod.Name
        Finally
            Try
                If drRead IsNot Nothing Then drRead.Dispose()
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' 指定された形状が商品マスタ等に登録されているかチェックする
    ''' </summary>
    ''' <param name="PI_DelCd">[IN]削除する形状コード</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>-255=エラー 0=OK 15=商品マスタ等で使用されている</returns>
    Public Function FncDeleteCheck(ByVal PI_DelCd As String, ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As String        'SQLを入れる
        Dim drRead As DataSet = Nothing
        Dim ComErr As Com01Err
        Dim intLoop As Integer
        Dim strTable As String
        Dim strHyoujiTable As String
        Dim strColumn As String
        FncDeleteCheck = -255

        Try
            PO_ErrMsg = ""
            strTable = ""
            strHyoujiTable = ""
            ' Every referencing table is searched through a column with the same name, KEIJOU_CD,
            ' and filtered by the same company code.
            strColumn = "KEIJOU_CD"

            'SELECT文
            For intLoop = 0 To 20
                Select Case intLoop
                    Case 0
                        strTable = "M52_HIN"                '商品マスタ
                        strHyoujiTable = "商品マスタ"
                    Case 1
                        strTable = "M59_KOUSYU_TNK"         '鋼種形状寸法別単価マスタ
                        strHyoujiTable = "鋼種形状寸法別単価マスタ"
                    Case 2 To 6
                    Case Else
                        '仮
                        Exit For
                End Select

                strSQL = ""
                strSQL = "SELECT " & strColumn & " " _
                        & "FROM " & strTable & " " _
                        & "WHERE " & strColumn & " = '" & Replace(PI_DelCd, "'", "''") & "' "
                ' The check is limited to the current company, matching the KAISYA_CD filter used
                ' on M12_KEIJOU itself.
                strSQL &= " AND KAISYA_CD = '" & gstrKaiCd & "' "

                drRead = New System.Data.DataSet
                ComErr = m_Com01.ExecuteAdapter(strSQL, drRead, "")
                Select Case ComErr
                    ' Ok means at least one referencing row exists. The first table that has one
                    ' ends the check with 15 and puts that table's display name in the message.
                    Case Com01Err.Ok
                        PO_ErrMsg = "この形状は" & strHyoujiTable & "で使用されているため削除できません(形状コード[" & PI_DelCd & "])"
                        FncDeleteCheck = 15
                        Exit Function
                    ' Inv means no reference in this table, so the loop goes on to the next one.
                    Case Com01Err.Inv
                        'なければ削除OK
                    Case Else
                        ' Any other result stops the check with -255, and FncDelete then stops
                        ' before starting its transaction.
                        PO_ErrMsg = strHyoujiTable & "での使用チェックに失敗しました(形状コード[" & PI_DelCd & "])"
                        Exit Function
                End Select

                drRead.Dispose()
            Next

            ' 0 is reached only after every queried table returned Inv.
            FncDeleteCheck = 0

        Catch ex As Exception
            Dim objStackFrame As StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message _
                       & vbCrLf & vbCrLf _
                       & objStackFrame.GetMethod.ReflectedType.ToString() & vbCrLf _
                       & objStackFrame.GetMethod.Name
        End Try
    End Function

#End Region

End Class
