''' <summary>
''' Reads and maintains the per-company rows of the M57_HIN_BNR_TNK table through the Com01 instance
''' given to the constructor, which every method uses for SQL, transactions and record locks. The
''' read methods share one SELECT built by FncMakeSqlRead, which joins M11_KOUSYU for the display
''' name. The list and single-row reads copy rows into gtypTanka through SetToStruct; the other read
''' fills a caller-owned DataSet. FncUpdate takes an update lock and compares CNTER through
''' FncLockMyRec before writing, and increments CNTER so stale copies fail later. FncDelete refuses
''' to delete while FncDeleteCheck finds the code in a dependent table. Each method returns 0 on
''' success or a status code and puts its message in PO_ErrMsg.
''' </summary>
Public Class CLS_M57_HinBnrTanka
    '---------------------------------------------------------------------------
    ' クラス  : CLS_M57_HinBnrTanka
    ' 機能    : 鋼種単価マスタテーブルの処理
    '---------------------------------------------------------------------------


    '=========================================================================================
    '宣言部
    '=========================================================================================
    '################################################################
    '定  数                                                         #
    '################################################################
    Private Const C_CLASS_NAME As String = "CLS_M57_001"
    '################################################################
    '変  数                                                         #
    '################################################################
    Public m_Com01 As Com01
    '########################################################################################################################
    'メソッド定義
    '########################################################################################################################

    '---------------------------------------------------------------------------
    ' 機能　：画面クラス初期化処理
    '　引数　：Com01クラス
    '　戻値　： なし
    '　備考　：
    '---------------------------------------------------------------------------
    Public Sub New(ByRef PI_Com01 As Com01)
        ' Rejecting Nothing here means every later method can use m_Com01 without a null check.
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M57_001初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
    End Sub

    '---------------------------------------------------------------------------
    ' 機能　：鋼種単価マスタからデータを取得しListに設定。
    '　引数　：  I-O PO_DataList :取得したデータを設定するgtypTankaのリスト
    '            O   PO_ErrMsg  :エラー発生時のエラーメッセージ
    '　戻値　： 正常終了時   0
    '           キャンセル時 15
    '           例外発生時  -255
    '　備考　：
    '---------------------------------------------------------------------------
    Public Function GetHinBnrTanka(ByRef PO_DataList As List(Of gtypTanka), _
                                   ByRef PO_ErrMsg As String) As Integer
        Dim Rtn As Com01Def.Com01Err
        Dim SqlStr As String
        Dim Ds As DataSet = Nothing

        Dim o As gtypTanka
        o = New gtypTanka()
        ' Starting at -255 makes every Exit Try that does not set another value report a general
        ' failure, so only the success paths and the no-row path need to assign a result.
        GetHinBnrTanka = -255

        Try
            PO_ErrMsg = ""

            If PO_DataList Is Nothing Then
                PO_ErrMsg = "単価データを設定するリストがNothingです"
                Exit Try
            End If
            ' Clearing first means the list ends up holding only this read's rows, and stays empty
            ' on the no-row and failure paths.
            PO_DataList.Clear()

            SqlStr = ""
            ' An empty code leaves out the KOUSYU_CD filter, so every row for the current company
            ' is read.
            SqlStr = FncMakeSqlRead("")

            Ds = New DataSet
            Rtn = m_Com01.ExecuteAdapter(SqlStr, Ds, "")

            If Rtn < 0 Then
                PO_ErrMsg = "単価マスタの読み込みに失敗しました。"
                Exit Try
            End If
            ' Inv is the result that FncLockMyRec and FncDeleteCheck treat as "no matching row",
            ' so 15 here means the company has no rows and the list stays empty.
            If Rtn = Com01Def.Com01Err.Inv Then
                GetHinBnrTanka = 15
                Ds.Dispose()
                Ds = Nothing
                Exit Try
            End If

            ' Rows arrive ordered by KOUSYU_CD, so the list keeps that order.
            For i As Integer = 0 To Ds.Tables(0).Rows.Count - 1
                SetToStruct(Ds.Tables(0).Rows(i), o)
                ' gtypTanka is a Structure, so Add stores a copy, and SetToStruct can reuse the
                ' same variable o on the next row.
                PO_DataList.Add(o)
            Next

            Ds.Dispose()
            Ds = Nothing

            GetHinBnrTanka = 0

        Catch ex As Exception
            Dim oFrame As New StackTrace()
            Dim StFrm As StackFrame = oFrame.GetFrame(0)
            ' Frame 0 of a new StackTrace is the method running now, so the message records this
            ' class and method name after the exception text.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & StFrm.GetMethod().ReflectedType.ToString & vbCrLf & StFrm.GetMethod().Name
        Finally
            ' On success Ds is already Nothing, so this Dispose only runs on the failure paths.
            ' The inner Try keeps a Dispose error from replacing the result or the message.
            Try
                If Ds IsNot Nothing Then
                    Ds.Dispose()
                End If
            Catch ex As Exception

            End Try
        End Try

    End Function
    '---------------------------------------------------------------------------
    ' 機能　：データレードからRecに読み込む
    '　引数　：
    '　　　　　I-O PI_DataRow：
    '            O  PO_Struct：鋼種単価レコード
    '　戻値　：
    '　備考　：
    '---------------------------------------------------------------------------
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As CLS_M57_HinBnrTanka.gtypTanka)

        ' Initialize runs first so that fields the row does not supply are reset. KousinSiji is
        ' never read from the row, so it is always Skip after this call.
        PO_Struct.Initialize()

        With PI_DataRow
            PO_Struct.CD = .Item("CD")
            ' The query wraps the name in ISNULL, so a grade with no M11_KOUSYU match gets an
            ' empty name. The other columns are assigned as they come from the row.
            PO_Struct.NM = .Item("NM")
            PO_Struct.SUR_URI_TNK_NUKI = .Item("SUR_URI_TNK_NUKI")
            PO_Struct.JUR_URI_TNK_NUKI = .Item("JUR_URI_TNK_NUKI")
            ' Dates become text in a fixed invariant format of year/month/day and 24-hour time.
            ' This format does not depend on the machine's culture, and FncInsert and FncUpdate
            ' write these strings back inside quotes.
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = .Item("INPMAN")
            PO_Struct.CNTER = .Item("CNTER")
        End With

    End Sub

    '---------------------------------------------------------------------------
    ' 機能　：DataSetでデータを取得する
    '　引数　：  I-O PO_Ds        :取得したデータを設定するDataSet
    '            I-O PI_TableName :テーブル名（省略なし）
    '            O   PO_ErrMsg    :エラー発生時のエラーメッセージ
    '　戻値　： 正常終了時   0
    '           キャンセル時 15
    '           例外発生時  -255
    '　備考　：この関数ではDSのクリアを行いません
    '---------------------------------------------------------------------------
    Public Function GetHinBnrTanka(ByRef PO_Ds As DataSet, ByRef PI_TableNm As String, _
                                   ByRef PO_ErrMsg As String) As Integer
        Dim Rtn As Com01Def.Com01Err
        Dim SqlStr As String

        ' Unlike the list overload, this version neither creates nor clears the DataSet. Rows go
        ' into the caller's table PI_TableNm, and the caller owns and disposes the DataSet.
        GetHinBnrTanka = -255
        Try
            PO_ErrMsg = ""

            If PO_Ds Is Nothing Then
                PO_ErrMsg = "単価データを設定するDataSetがNothingです"
                Exit Try
            End If

            SqlStr = ""
            SqlStr = FncMakeSqlRead("")

            Rtn = m_Com01.ExecuteAdapter(SqlStr, PO_Ds, PI_TableNm)

            If Rtn < 0 Then
                PO_ErrMsg = "単価マスタの読み込みに失敗しました。"
                Exit Try
            End If
            ' A result of 15 means the query matched no rows. PO_Ds is left as it was apart from
            ' anything ExecuteAdapter itself added.
            If Rtn = Com01Def.Com01Err.Inv Then
                GetHinBnrTanka = 15
                Exit Try
            End If

            GetHinBnrTanka = 0

        Catch ex As Exception
            Dim oFrame As New StackTrace()
            Dim StFrm As StackFrame = oFrame.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & StFrm.GetMethod().ReflectedType.ToString & vbCrLf & StFrm.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' Builds the shared read query. For example, the code A'B becomes the literal 'A''B', so an
    ''' embedded quote stays inside the string.
    ''' </summary>
    Private Function FncMakeSqlRead(ByVal PI_Cd As String) As String
        Dim sql As String = ""
        sql = ""
        sql = "SELECT "
        sql = sql & "M57.KOUSYU_CD AS CD, "
        sql = sql & "ISNULL(M11.KOUSYU_NM,'') AS NM, "
        sql = sql & "M57.SUR_URI_TNK_NUKI AS SUR_URI_TNK_NUKI, "
        sql = sql & "M57.JUR_URI_TNK_NUKI AS JUR_URI_TNK_NUKI, "
        sql = sql & "M57.TRK_YMD,"
        sql = sql & "M57.MNT_YMD,"
        sql = sql & "M57.INPMAN,"
        sql = sql & "M57.CNTER"
        sql = sql & " FROM M57_HIN_BNR_TNK AS M57 "
        ' A LEFT JOIN keeps M57 rows that have no M11 match. The join uses both the grade code and
        ' the company code, so names from another company are never picked up.
        sql = sql & "LEFT JOIN M11_KOUSYU AS M11 ON "
        sql = sql & "M57.KOUSYU_CD = M11.KOUSYU_CD AND  "
        sql = sql & "M57.KAISYA_CD = M11.KAISYA_CD "
        sql = sql & "WHERE "
        ' The optional code filter ends in AND, so the company condition that always follows
        ' completes the WHERE clause.
        If Not PI_Cd = "" Then
            sql = sql & " M57.KOUSYU_CD = '" & Replace(PI_Cd, "'", "''") & "' AND "
        End If
        sql = sql & " M57.KAISYA_CD = '" & gstrKaiCd & "' "

        sql = sql & "ORDER BY M57.KOUSYU_CD ASC "

        Return sql

    End Function
    '---------------------------------------------------------------------------
    ' 機能　：データを１件取得する
    '　引数　：  I   PI_CD    :取得対象のｷｰ
    '            O   PO_Data  :鋼種単価マスタData
    '　戻値　： 正常終了時   0
    '           キャンセル時15
    '           例外発生時   -255
    '　備考　：
    '---------------------------------------------------------------------------
    Public Function GetOneHinBnrTanka(ByRef PI_Cd As String, _
                                     ByRef PO_Data As gtypTanka, _
                                     ByRef PO_ErrMsg As String) As Integer
        Dim Rtn As Com01Def.Com01Err
        Dim SqlStr As String
        Dim Ds As DataSet = Nothing

        ' Resetting PO_Data first means that on any failure the caller gets an empty record with
        ' CNTER -1, not stale values.
        GetOneHinBnrTanka = -255

        Try
            PO_ErrMsg = ""
            PO_Data.Initialize()

            SqlStr = ""
            ' The caller's code is passed here, so the query normally returns that grade only. If
            ' PI_Cd is empty, every row for the company matches, and the lowest code is returned.
            SqlStr = FncMakeSqlRead(PI_Cd)

            Ds = New DataSet
            Rtn = m_Com01.ExecuteAdapter(SqlStr, Ds, "")

            If Rtn < 0 Then
                PO_ErrMsg = "単価マスタの読み込みに失敗しました。"
                Exit Try
            End If
            If Rtn = Com01Def.Com01Err.Inv Then
                GetOneHinBnrTanka = 15
                Ds.Dispose()
                Ds = Nothing
                Exit Try
            End If

            ' Only the first row is used. This is reached only when ExecuteAdapter returned
            ' neither a negative value nor Inv.
            SetToStruct(Ds.Tables(0).Rows(0), PO_Data)

            Ds.Dispose()
            Ds = Nothing

            GetOneHinBnrTanka = 0

        Catch ex As Exception
            Dim oFrame As New StackTrace()
            Dim StFrm As StackFrame = oFrame.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & StFrm.GetMethod().ReflectedType.ToString & vbCrLf & StFrm.GetMethod().Name
        Finally
            Try
                If Ds IsNot Nothing Then
                    Ds.Dispose()
                End If
            Catch ex As Exception

            End Try
        End Try

    End Function
    '---------------------------------------------------------------------------
    ' 機能　：鋼種単価マスタにデータを追加する
    '　引数　：  I   PI_AddStruct :追加する単価データ
    '            O   PO_ErrMsg    :エラー発生時のエラーメッセージ
    '　戻値　：  正常終了時        0
    '　　　　　　一意性違反（重複時）  -100
    '　　　　　　排他エラー時          -115
    '　　　　　　例外発生時         -255
    '　備考　：
    '---------------------------------------------------------------------------
    Public Function FncInsert(ByRef PI_AddStruct As gtypTanka, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer
        Dim Rtn As Com01Def.Com01Err
        Dim InTrn As Boolean = False
        Dim SqlStr As String

        ' On failure the result is -255 unless a primary-key or lock conflict sets -100 or -115.
        FncInsert = -255

        Try
            PO_ErrMsg = ""

            SqlStr = ""
            SqlStr = "INSERT INTO M57_HIN_BNR_TNK( "

            SqlStr = SqlStr & " KAISYA_CD, "
            SqlStr = SqlStr & " KOUSYU_CD, "
            SqlStr = SqlStr & " SUR_URI_TNK_NUKI, "
            SqlStr = SqlStr & " JUR_URI_TNK_NUKI, "
            SqlStr = SqlStr & " TRK_YMD, "
            SqlStr = SqlStr & " MNT_YMD, "
            SqlStr = SqlStr & " INPMAN, "
            SqlStr = SqlStr & " CNTER "

            SqlStr = SqlStr & ") VALUES ("

            SqlStr = SqlStr & "'" & gstrKaiCd & "', "
            ' The code has its single quotes doubled. The two prices are added as unquoted numeric
            ' text.
            SqlStr = SqlStr & "'" & Replace(PI_AddStruct.CD, "'", "''") & "', "
            SqlStr = SqlStr & PI_AddStruct.SUR_URI_TNK_NUKI & ", "
            SqlStr = SqlStr & PI_AddStruct.JUR_URI_TNK_NUKI & ", "

            ' An empty TRK_YMD means "now", so the time comes from gcnnMain.GetSvrTime(False) and
            ' not from the client clock. The same rule applies to MNT_YMD below.
            If Not PI_AddStruct.TRK_YMD = "" Then
                SqlStr = SqlStr & "'" & PI_AddStruct.TRK_YMD & "', "
            Else
                SqlStr = SqlStr & " '" & gcnnMain.GetSvrTime(False) & "', "
            End If

            If Not PI_AddStruct.MNT_YMD = "" Then
                SqlStr = SqlStr & "'" & PI_AddStruct.MNT_YMD & "', "
            Else
                SqlStr = SqlStr & " '" & gcnnMain.GetSvrTime(False) & "', "
            End If
            SqlStr = SqlStr & "'" & Replace(PI_AddStruct.INPMAN, "'", "''") & "', "
            ' Every new row starts with CNTER 0. FncUpdate increments it, and FncLockMyRec
            ' compares against it.
            SqlStr = SqlStr & "0 "

            SqlStr = SqlStr & ") "

            ' A transaction is opened here only when PI_CanCommit is True. Otherwise the caller
            ' must already manage the transaction, and this method neither commits nor rolls back.
            If PI_CanCommit = True Then
                Rtn = m_Com01.BeginTrans()
                If Rtn <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                InTrn = True
            End If

            Rtn = m_Com01.RunSql(SqlStr, 0)

            ' A duplicate key gives -100 and a lock conflict gives -115. Any other non-Ok result
            ' keeps -255.
            Select Case Rtn
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他の端末で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(鋼種単価マスタ　商品分類コード[" & PI_AddStruct.CD & "])"
                    FncInsert = -100
                    Exit Try
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(鋼種単価マスタ　商品分類コード[" & PI_AddStruct.CD & "])"
                    FncInsert = -115
                    Exit Try
                Case Com01Def.Com01Err.Ok
                Case Else
                    PO_ErrMsg = "鋼種単価マスタの追加に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(鋼種単価マスタ　商品分類コード[" & PI_AddStruct.CD & "])"
                    Exit Try
            End Select

            If PI_CanCommit = True Then
                m_Com01.Commit()
                InTrn = False
            End If

            FncInsert = 0

        Catch ex As Exception
            Dim oFrame As New StackTrace()
            Dim StFrm As StackFrame = oFrame.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & StFrm.GetMethod().ReflectedType.ToString & vbCrLf & StFrm.GetMethod().Name
        Finally
            ' InTrn is True only if BeginTrans succeeded in this call, so a rollback is never
            ' issued for a transaction this method did not open.
            If Not FncInsert = 0 And PI_CanCommit = True And InTrn = True Then
                m_Com01.RollBack()
                InTrn = False
            End If
        End Try

    End Function
    '---------------------------------------------------------------------------
    ' 機能　：鋼種単価マスタの更新
    '　引数　：  I   PI_UpdStruct    :更新する内容
    '            O   PO_ErrMsg       :エラー発生時のエラーメッセージ
    '　戻値　： 正常終了時         0
    '　　　　　　排他エラー時         -115
    '           例外発生時         -255
    '　備考　：
    '---------------------------------------------------------------------------
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypTanka, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer
        Dim Rtn As Com01Def.Com01Err
        Dim InTrn As Boolean = False
        Dim SqlStr As String
        Dim UpdCnt As Integer
        Dim LockRtn As Integer

        FncUpdate = -255

        Try
            PO_ErrMsg = ""

            ' The transaction starts before the lock so that the UPDLOCK taken by FncLockMyRec is
            ' held until Commit or RollBack below.
            If PI_CanCommit = True Then
                Rtn = m_Com01.BeginTrans()
                If Rtn <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                InTrn = True
            End If

            '-----------------------------------
            'レコードロック
            '-----------------------------------
            LockRtn = FncLockMyRec(PI_UpdStruct.CD, PO_ErrMsg, PI_UpdStruct.CNTER)
            ' The struct's CNTER is passed as the expected counter. A value read through
            ' SetToStruct is compared with the database, while -1 from Initialize skips the
            ' comparison. Lock results of -100, -150 or -255 are returned unchanged.
            If Not LockRtn = 0 Then
                FncUpdate = LockRtn
                Exit Try
            End If

            SqlStr = ""
            SqlStr = "UPDATE M57_HIN_BNR_TNK SET "
            SqlStr = SqlStr & " SUR_URI_TNK_NUKI = " & PI_UpdStruct.SUR_URI_TNK_NUKI & ", "
            SqlStr = SqlStr & " JUR_URI_TNK_NUKI = " & PI_UpdStruct.JUR_URI_TNK_NUKI & ", "
            ' A record loaded through SetToStruct already has a non-empty MNT_YMD, so that old
            ' text is written back unless the caller clears it first to get the server time.
            If Not PI_UpdStruct.MNT_YMD = "" Then
                SqlStr = SqlStr & " MNT_YMD = '" & PI_UpdStruct.MNT_YMD & "', "
            Else
                SqlStr = SqlStr & " MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "',"
            End If
            SqlStr = SqlStr & " INPMAN = '" & Replace(PI_UpdStruct.INPMAN, "'", "''") & "', "
            ' Incrementing CNTER makes any other copy holding the old value stale. For example, if
            ' this terminal read 3 and another terminal saves first, the counter becomes 4. This
            ' terminal's later update then gets -100 from FncLockMyRec because 4 ≠ 3.
            SqlStr = SqlStr & " CNTER = (CNTER + 1) "

            SqlStr = SqlStr & "WHERE "
            SqlStr = SqlStr & " KOUSYU_CD = '" & Replace(PI_UpdStruct.CD, "'", "''") & "' AND "
            SqlStr = SqlStr & " KAISYA_CD = '" & gstrKaiCd & "' "


            Rtn = m_Com01.RunSql(SqlStr, UpdCnt)

            Select Case Rtn
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(鋼種単価マスタ　商品分類コード[" & PI_UpdStruct.CD & "])"
                    FncUpdate = -115
                    Exit Try
                Case Com01Def.Com01Err.Ok
                    ' Exactly one row must change. A count of 0, such as a row removed after
                    ' locking, returns -255 with the "no data to update" message.
                    If UpdCnt = 1 Then
                        '正常終了;処理続行
                    Else
                        PO_ErrMsg = "更新データがありませんでした。"
                        PO_ErrMsg = PO_ErrMsg & "(鋼種単価マスタ　商品分類コード[" & PI_UpdStruct.CD & "])"
                        Exit Try
                    End If
                Case Else
                    PO_ErrMsg = "鋼種単価マスタの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(鋼種単価マスタ　商品分類コード[" & PI_UpdStruct.CD & "])"
                    Exit Try
            End Select

            If PI_CanCommit = True Then
                m_Com01.Commit()
                InTrn = False
            End If

            FncUpdate = 0

        Catch ex As Exception
            Dim oFrame As New StackTrace()
            Dim StFrm As StackFrame = oFrame.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & StFrm.GetMethod().ReflectedType.ToString & vbCrLf & StFrm.GetMethod().Name
        Finally
            ' This follows the same rollback rule as FncInsert. A lock or counter failure also
            ' reaches here with a non-zero result, so the transaction opened above is rolled back.
            If Not FncUpdate = 0 And PI_CanCommit = True And InTrn = True Then
                m_Com01.RollBack()
                InTrn = False
            End If
        End Try

    End Function
    '---------------------------------------------------------------------------
    ' 機能　：鋼種単価マスタからデータを削除
    '　引数　：  I   PI_Cd        :削除対象のキー
    '            O   PO_ErrMsg    :エラー発生時のエラーメッセージ
    '　戻値　：  正常終了時        0
    '　　　　　　参照時          -105
    '　　　　　　排他エラー時          -115
    '　　　　　　例外発生時         -255
    '　備考　：
    '---------------------------------------------------------------------------
    Public Function FncDelete(ByVal PI_Cd As String, _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer
        Dim Rtn As Com01Def.Com01Err
        Dim InTrn As Boolean = False
        Dim SqlStr As String
        Dim UseCheck As Integer

        FncDelete = -255

        Try
            PO_ErrMsg = ""

            '参照チェック
            UseCheck = FncDeleteCheck(PI_Cd, PO_ErrMsg)
            If UseCheck < 0 Then
                '例外
                Exit Try
            ElseIf UseCheck = 15 Then
                FncDelete = -105
                Exit Try
            End If

            SqlStr = ""
            SqlStr = "DELETE FROM M57_HIN_BNR_TNK "
            SqlStr = SqlStr & "WHERE "
            SqlStr = SqlStr & " KOUSYU_CD = '" & Replace(PI_Cd, "'", "''") & "' AND "
            SqlStr = SqlStr & " KAISYA_CD = '" & gstrKaiCd & "' "

            If PI_CanCommit = True Then
                Rtn = m_Com01.BeginTrans()
                If Rtn <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                InTrn = True
            End If

            ' No lock or CNTER comparison is made before the delete, and the affected-row count is
            ' not checked.
            Rtn = m_Com01.RunSql(SqlStr, 0)

            Select Case Rtn
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & "(鋼種単価マスタ　商品分類コード[" & PI_Cd & "])"
                    FncDelete = -115
                    Exit Try
                Case Com01Def.Com01Err.Ok
                Case Else
                    PO_ErrMsg = "鋼種単価マスタの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(鋼種単価マスタ　商品分類コード[" & PI_Cd & "])"
                    Exit Try
            End Select

            If PI_CanCommit = True Then
                m_Com01.Commit()
                InTrn = False
            End If

            FncDelete = 0

        Catch ex As Exception
            Dim oFrame As New StackTrace()
            Dim StFrm As StackFrame = oFrame.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & StFrm.GetMethod().ReflectedType.ToString & vbCrLf & StFrm.GetMethod().Name
        Finally
            ' This uses the same rollback rule as FncInsert and FncUpdate, so a failed delete
            ' inside this method's own transaction is undone.
            If Not FncDelete = 0 And PI_CanCommit = True And InTrn = True Then
                m_Com01.RollBack()
                InTrn = False
            End If
        End Try

    End Function
    '---------------------------------------------------------------------------
    ' 機能　：鋼種単価マスタのロックを行う
    '　引数　：  I   PI_Cd         :ロック対象のキー
    '            O   PO_ErrMsg     :エラー発生時のエラーメッセージ
    ' 　　　 :  I   PI_OldCnter   :更新中のレコードのカウンタを予めセットしておけば排他チェックを行う
    '　戻値　：  正常終了時        0
    '　　　　　　更新不可エラー時        -100
    '           削除済み時         -150
    '           ロックエラー時・例外発生時         -255
    '　備考　：
    '---------------------------------------------------------------------------
    Public Function FncLockMyRec(ByVal PI_Cd As String, _
                                 ByRef PO_ErrMsg As String, _
                                 Optional ByVal PI_OldCnter As Integer = -1) As Integer
        Dim Rtn As Com01Def.Com01Err
        Dim SqlStr As String
        Dim Ds As DataSet = Nothing
        FncLockMyRec = -255

        Try
            PO_ErrMsg = ""

            SqlStr = ""
            ' WITH (UPDLOCK) is a SQL Server hint that holds an update lock on the row until the
            ' surrounding transaction ends. FncUpdate therefore opens its transaction before
            ' calling this method.
            SqlStr = "SELECT CNTER FROM M57_HIN_BNR_TNK WITH (UPDLOCK) "
            SqlStr = SqlStr & "WHERE "
            SqlStr = SqlStr & " KOUSYU_CD = '" & Replace(PI_Cd, "'", "''") & "' AND "
            SqlStr = SqlStr & " KAISYA_CD = '" & gstrKaiCd & "' "


            Ds = New DataSet
            Rtn = m_Com01.ExecuteAdapter(SqlStr, Ds, "")

            Select Case Rtn
                ' When PI_OldCnter is left at its default of -1, the row only needs to exist and
                ' be lockable, and no counter check is made.
                Case Com01Def.Com01Err.Ok
                    '更新対象のカウンタが引数で設定されている場合
                    If PI_OldCnter <> -1 Then
                        'カウンタ値をみて同一であれば
                        If CInt(Ds.Tables(0).Rows(0).Item("CNTER")) <> PI_OldCnter Then
                            '異なる場合
                            PO_ErrMsg = "他の端末から更新処理が行われています。"
                            PO_ErrMsg = PO_ErrMsg & "(鋼種単価マスタ　商品分類コード[" & PI_Cd & "])"
                            FncLockMyRec = -100
                            Exit Try
                        End If
                    End If
                ' A lock conflict sets a message but leaves the result at -255, not a separate
                ' code.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末で処理中のため更新できません。"
                    PO_ErrMsg = PO_ErrMsg & "(鋼種単価マスタ　商品分類コード[" & PI_Cd & "])"
                    Exit Try
                ' Inv means the SELECT found no row for this code and company, so the record is
                ' reported as deleted and -150 is returned.
                Case Com01Def.Com01Err.Inv
                    '無効データ
                    PO_ErrMsg = "他の端末により削除されています。"
                    PO_ErrMsg = PO_ErrMsg & "(鋼種単価マスタ　商品分類コード[" & PI_Cd & "])"
                    FncLockMyRec = -150
                    Exit Try
                Case Else
                    PO_ErrMsg = "ロックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(鋼種単価マスタ　商品分類コード[" & PI_Cd & "])"
                    Exit Try
            End Select

            Ds.Dispose()
            Ds = Nothing

            FncLockMyRec = 0

        Catch ex As Exception
            Dim oFrame As New StackTrace()
            Dim StFrm As StackFrame = oFrame.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & StFrm.GetMethod().ReflectedType.ToString & vbCrLf & StFrm.GetMethod().Name
        Finally
            Try
                If Ds IsNot Nothing Then
                    Ds.Dispose()
                End If
            Catch ex As Exception

            End Try
        End Try

    End Function
    '---------------------------------------------------------------------------
    ' 機能　：鋼種単価マスタの削除可能かを調べる
    '　引数　：  I PI_DelCd     :削除するキー
    '            O PO_ErrMsg    :エラー発生時のエラーメッセージ
    '　戻値　： 使用されていない状態     0
    '　　　　　 使用されている状態        15
    '　　　　　 例外発生時        -255
    '　備考　：
    '---------------------------------------------------------------------------
    Public Function FncDeleteCheck(ByVal PI_DelCd As String, _
                                   ByRef PO_ErrMsg As String) As Integer
        Dim Rtn As Com01Def.Com01Err
        Dim SqlStr As String
        Dim Ds As DataSet = Nothing

        Dim i As Integer
        Dim tbl As String
        Dim msgh As String
        Dim idx As String

        FncDeleteCheck = -255

        Try
            PO_ErrMsg = ""

            tbl = ""
            msgh = ""
            idx = "KOUSYU_CD"

            ' The loop bound is 20, but only cases 0 to 2 name a table. At i = 3, Case Else leaves
            ' the loop, so exactly three tables are checked, in the order shown.
            For i = 0 To 20

                Select Case i
                    Case 0
                        tbl = "M58_EXTRA_TNK_1"
                        msgh = "エキストラ単価（寸法１）"
                    Case 1
                        tbl = "M58_EXTRA_TNK_2"
                        msgh = "エキストラ単価（寸法２）"
                    Case 2
                        tbl = "M58_EXTRA_TNK_4"
                        msgh = "エキストラ単価（長さ）"
                    Case Else
                        Exit For
                End Select

                SqlStr = ""
                ' Each table is searched by KOUSYU_CD for the given code, with quotes doubled, and
                ' by the current company.
                SqlStr = "SELECT " & idx & " FROM " & tbl & " WHERE " & idx & " = '" & Replace(PI_DelCd, "'", "''") & "' "
                SqlStr = SqlStr & " AND KAISYA_CD = '" & gstrKaiCd & "' "

                Ds = New DataSet
                Rtn = m_Com01.ExecuteAdapter(SqlStr, Ds, "")

                ' Ok means at least one referencing row exists, so the grade is in use and 15
                ' is returned. Inv means no reference in this table, and checking moves on
                ' to the next one.
                If Rtn = Com01Def.Com01Err.Ok Then
                    ' Checking stops at the first table that holds a reference. The message names
                    ' that table through msgh, and 15 is returned without checking the remaining
                    ' tables.
                    PO_ErrMsg = "この" & gstrHIN_BNR1 & "は使用されているため削除できません(" & msgh & "　コード[" & PI_DelCd & "])"
                    FncDeleteCheck = 15
                    Exit Try
                ElseIf Not Rtn = Com01Def.Com01Err.Inv Then
                    PO_ErrMsg = "使用チェックに失敗しました(" & msgh & "　コード[" & PI_DelCd & "])"
                    Exit Try
                End If

                ' Each pass creates a new DataSet, so the one from the finished pass is disposed
                ' before the next table is queried.
                Ds.Dispose()

            Next

            ' Zero is reached only after all three tables returned Inv, meaning no reference was
            ' found.
            FncDeleteCheck = 0

        Catch ex As Exception
            Dim oFrame As New StackTrace()
            Dim StFrm As StackFrame = oFrame.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & StFrm.GetMethod().ReflectedType.ToString & vbCrLf & StFrm.GetMethod().Name
        End Try

    End Function


    '########################################################################################################################
    '構造体定義
    '########################################################################################################################
    Public Structure gtypTanka
        ''' <summary>
        ''' Holds one row of the table. CD carries KOUSYU_CD, which is the key used by every write
        ''' and lock in this class.
        ''' </summary>
        Dim CD As String    '商品分類コード
        Dim NM As String
        Dim SUR_URI_TNK_NUKI As Decimal '寸売上単価（抜）
        Dim JUR_URI_TNK_NUKI As Decimal '寸売上単価（抜）
        Dim TRK_YMD As String           '登録日
        Dim MNT_YMD As String           '保守日
        Dim INPMAN As String            '入力者

        ''' <summary>
        ''' CNTER is the row's change counter, set to 0 on insert and incremented on each update.
        ''' The value -1 from Initialize tells FncLockMyRec to skip the counter comparison.
        ''' </summary>
        Dim CNTER As Integer

        ''' <summary>
        ''' This class only sets KousinSiji to Skip in Initialize and never reads it. Any other use
        ''' happens in the callers.
        ''' </summary>
        Dim KousinSiji As MstDef.defKousin

        '---------------------------------------------------------------------------
        ' 機能　：構造体を初期状態にする
        '---------------------------------------------------------------------------
        Public Sub Initialize()
            ' Resets every field. Because CNTER becomes -1 and not 0, an initialized record cannot
            ' match the counter of a stored row.
            CD = ""
            NM = ""
            SUR_URI_TNK_NUKI = 0
            JUR_URI_TNK_NUKI = 0
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""

            CNTER = -1
            KousinSiji = MstDef.defKousin.Skip
        End Sub
    End Structure

End Class
