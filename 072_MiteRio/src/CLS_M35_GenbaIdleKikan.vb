' Reads and maintains rows of the M35_GENBA_IDLE_KIKAN table for the company code in gstrKaiCd,
' sending all SQL through the m_Com01 object given to the constructor. Callers fill the public
' m_Joken search structure and call GetGenbaIdleKikan or GetKoza, both of which build their SELECT
' with FncMakeSqlRead; GetOneGenbaIdleKikan overwrites m_Joken with a key lookup before doing the
' same. FncUpdate and FncDelete first call FncLockMyRec to lock the keyed row, and for updates to
' compare its CNTER counter, before running their statement. FncInsert, FncUpdate and FncDelete
' open, commit and roll back a transaction of their own only when PI_CanCommit is True.
' FncUsedCheck searches D11_URI_HD for rows inside a proposed period, and every method reports
' through an Integer result (0 success, 15 no rows on reads, negative on failure) plus a message
' in PO_ErrMsg.
Option Strict Off
Option Explicit On

Public Class CLS_M35_GenbaIdleKikan
#Region "定数・構造体定義..."
    Private Const C_CLASS_NAME As String = "CLS_M35_GenbaIdleKikan"
#End Region

#Region "変数定義..."
    ''' <summary>
    ''' Supplies ExecuteAdapter, RunSql and the transaction calls used by every method here; the
    ''' constructor guarantees it is not Nothing.
    ''' </summary>
    Public m_Com01 As Com01
    ''' <summary>
    ''' Search conditions read by FncMakeSqlRead, where an empty string or a Cnter of -1 means no
    ''' filter on that column. It is Public so callers set it before GetGenbaIdleKikan or GetKoza.
    ''' GetOneGenbaIdleKikan overwrites it, so a list read made after a single-row read keeps that
    ''' key filter unless the caller calls Initialize again.
    ''' </summary>
    Public m_Joken As gtypSearch
#End Region

#Region "イニシャライズ..."
    ''' <summary>
    ''' Throws instead of returning a code because no method can work without m_Com01. The search
    ''' conditions start cleared, so a first GetGenbaIdleKikan call returns every row for the
    ''' company.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M35_GenbaIdleKikan初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01

        Me.m_Joken.Initialize()
    End Sub
#End Region

#Region "マスタ(現場別遊休期間マスタ)を一括取得する...00.09.07"
    '機能      :マスタを一括取得する
    '
    '返り値    :0>=:成功,0以外:失敗
    '
    '機能説明  :
    '
    '備考      :
    '
    '-----------------------------------------------------------------------------------------------
    Public Function GetGenbaIdleKikan(ByRef PO_DataList As List(Of gtypGenbaIdleKikan) _
                                    , ByRef PO_ErrMsg As String) As Integer
        ' -255 is the general failure result. Every early Exit Function and the Catch path leave
        ' it in place with a message in PO_ErrMsg, so only the rows-found path returns 0 and the
        ' empty path returns 15.
        GetGenbaIdleKikan = -255
        Dim WW_DefErr As Com01Def.Com01Err
        Dim WW_Sql As String
        Dim Ds As DataSet = Nothing

        Dim WW_DataRow As DataRow
        ' One structure is reused for every row. Because it is a value type, each Add stores its
        ' own copy, and SetToStruct clears it before each fill.
        Dim WW_Struct As gtypGenbaIdleKikan = New gtypGenbaIdleKikan

        Try

            PO_ErrMsg = ""
            ' The list is not created here, so the caller must pass an existing one. It is emptied
            ' first so results never mix with those of an earlier call.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "現場別遊休期間データを設定するリストがNothingです"
                Exit Function
            End If
            PO_DataList.Clear()

            'SQLフィールド・条件文作成
            WW_Sql = ""
            ' The statement depends entirely on the current contents of m_Joken.
            WW_Sql = FncMakeSqlRead()

            'SELECT実行
            Ds = New DataSet
            WW_DefErr = m_Com01.ExecuteAdapter(WW_Sql, Ds, "")
            ' Negative codes from ExecuteAdapter count as read failures. Inv is handled separately
            ' as an empty result and gives 15 instead of an error.
            If WW_DefErr < 0 Then
                PO_ErrMsg = "現場別遊休期間マスタの読み込みに失敗しました。"
                Exit Function
            End If
            If WW_DefErr = Com01Def.Com01Err.Inv Then
                GetGenbaIdleKikan = 15 'データ無し
                Ds.Dispose()
                Ds = Nothing
                Exit Function
            End If

            '該当データをリストにセット
            For i As Integer = 0 To Ds.Tables(0).Rows.Count - 1
                WW_DataRow = Ds.Tables(0).Rows(i)
                SetToStruct(WW_DataRow, WW_Struct)
                PO_DataList.Add(WW_Struct)
            Next
            Ds.Dispose()
            Ds = Nothing

            GetGenbaIdleKikan = 0 'データが存在する
            Exit Function

        Catch ex As Exception
            Dim WW_Tcod As StackTrace = New StackTrace
            ' Frame 0 of a new StackTrace is the current method, so the message ends with this
            ' class's type name and the method name after the exception text.
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + WW_Tcod.GetFrame(0).GetMethod().ReflectedType.ToString + ControlChars.CrLf + _
                                                    WW_Tcod.GetFrame(0).GetMethod().Name
            Exit Function
        Finally
            Try
                ' Releases the DataSet on any exit that did not already set Ds to Nothing, such as
                ' the read failure or an exception. An error while disposing is swallowed so it
                ' cannot replace the method's result.
                If Not Ds Is Nothing Then Ds.Dispose()
            Catch ex As Exception
                '処理なし(読み込みDSを落とすだけなので)
            End Try
        End Try

    End Function
#End Region

    ''' <summary>
    ''' Copies one M35 row into the structure. The two timestamps are formatted with the invariant
    ''' culture as yyyy/MM/dd HH:mm:ss, so the text is the same on any machine locale and can be
    ''' passed back to FncInsert or FncUpdate. A DBNull in any column makes CStr, CDate or CInt
    ''' throw, and the calling method's Catch turns that into its error message.
    ''' </summary>
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypGenbaIdleKikan)

        PO_Struct.Initialize()

        With PI_DataRow
            PO_Struct.TOKSK_CD = CStr(.Item("TOKSK_CD"))
            PO_Struct.GENBA_CD = CStr(.Item("GENBA_CD"))
            PO_Struct.IDLE_KIKAN_FROM = CStr(.Item("IDLE_KIKAN_FROM"))
            PO_Struct.IDLE_KIKAN_TO = CStr(.Item("IDLE_KIKAN_TO"))
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = CStr(.Item("INPMAN"))
            ' CNTER is the row's change counter; keeping it lets a later FncUpdate find out
            ' whether the row was changed after this read.
            PO_Struct.CNTER = CInt(.Item("CNTER"))

        End With
    End Sub

#Region "マスタ(現場マスタを一括取得する...00.09.07 (コンボ用)"
    '機能      :マスタを一括取得する
    '
    '返り値    :0>=:成功,0以外:失敗
    '
    '機能説明  :
    '
    '備考      :
    '
    '-----------------------------------------------------------------------------------------------
    Public Function GetKoza(ByRef PO_Ds As DataSet, ByRef PI_TableNm As String, ByRef PO_ErrMsg As String) As Integer
        ' Runs the same query as GetGenbaIdleKikan but fills the rows straight into the caller's
        ' DataSet under the table name PI_TableNm instead of copying them into structures. The
        ' DataSet is neither cleared nor disposed here and stays owned by the caller.
        GetKoza = -255
        Dim WW_DefErr As Com01Def.Com01Err
        Dim WW_Sql As String

        Try

            PO_ErrMsg = ""
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "現場別遊休期間データを設定するDataSetがNothingです"
                Exit Function
            End If

            'SQLフィールド・条件文作成
            WW_Sql = ""
            WW_Sql = FncMakeSqlRead()

            'SELECT実行
            WW_DefErr = m_Com01.ExecuteAdapter(WW_Sql, PO_Ds, PI_TableNm)
            If WW_DefErr < 0 Then
                PO_ErrMsg = "現場別遊休期間マスタの読み込みに失敗しました。"
                Exit Function
            End If
            ' No rows returns 15, with the DataSet left as ExecuteAdapter filled it.
            If WW_DefErr = Com01Def.Com01Err.Inv Then
                GetKoza = 15 'データ無し
                Exit Function
            End If

            GetKoza = 0

        Catch ex As Exception
            Dim WW_Tcod As StackTrace = New StackTrace
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + WW_Tcod.GetFrame(0).GetMethod().ReflectedType.ToString + ControlChars.CrLf + _
                                                    WW_Tcod.GetFrame(0).GetMethod().Name
            Exit Function
        End Try
    End Function
#End Region

#Region "SQL文字列のエスケープ"
    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL literal; for example
    ''' O'Brien becomes O''Brien. Nothing becomes an empty string, so the surrounding quotes still
    ''' form ''.
    ''' </summary>
    Private Function FncSqlStr(ByVal PI_Value As String) As String
        If PI_Value Is Nothing Then Return ""
        Return PI_Value.Replace("'", "''")
    End Function
#End Region

#Region "マスタ読み込み時のSQL文を作成する"
    Private Function FncMakeSqlRead() As String
        Dim WW_Sql As String = ""

        WW_Sql = ""

        '-- SELECT文を作成
        WW_Sql = "SELECT "
        ' Selecting every column lets SetToStruct read any of them by name.
        WW_Sql &= " M35.*  "

        '無理やり改行加えてみた
        WW_Sql &= "FROM "
        WW_Sql &= " M35_GENBA_IDLE_KIKAN AS M35 "

        '-- WHERE文を作成
        With Me.m_Joken
            ' WHERE is always emitted because the KAISYA_CD test at the end is unconditional. Each
            ' optional filter ends in AND and relies on that final test to close the expression;
            ' with only TokskCd set to A1, the clause becomes WHERE M35.TOKSK_CD = 'A1' AND
            ' followed by the KAISYA_CD test.
            WW_Sql &= "WHERE "

            If .TokskCd <> "" Then
                WW_Sql &= " M35.TOKSK_CD = '" & FncSqlStr(.TokskCd) & "' AND "
            End If

            If .GenbaCd <> "" Then
                WW_Sql &= " M35.GENBA_CD = '" & FncSqlStr(.GenbaCd) & "' AND "
            End If

            ' Each Fr/To pair bounds a column on both sides, and either bound can be left empty.
            ' Setting both IdleKikanFromFr and IdleKikanFromTo to the same value, as
            ' GetOneGenbaIdleKikan does, turns the range into an exact match on IDLE_KIKAN_FROM.
            If .IdleKikanFromFr <> "" Then
                WW_Sql &= " M35.IDLE_KIKAN_FROM >= '" & FncSqlStr(.IdleKikanFromFr) & "' AND "
            End If

            If .IdleKikanFromTo <> "" Then
                WW_Sql &= " M35.IDLE_KIKAN_FROM <= '" & FncSqlStr(.IdleKikanFromTo) & "' AND "
            End If

            If .IdleKikanToFr <> "" Then
                WW_Sql &= " M35.IDLE_KIKAN_TO >= '" & FncSqlStr(.IdleKikanToFr) & "' AND "
            End If

            If .IdleKikanToTo <> "" Then
                WW_Sql &= " M35.IDLE_KIKAN_TO <= '" & FncSqlStr(.IdleKikanToTo) & "' AND "
            End If

            ' The TrkDate and MntDate pairs bound the registration and maintenance timestamps; the
            ' values go into the SQL as quoted literals exactly as given.
            If .TrkDate1 <> "" Then
                WW_Sql &= " M35.TRK_YMD >= '" & FncSqlStr(.TrkDate1) & "' AND "
            End If

            If .TrkDate2 <> "" Then
                WW_Sql &= " M35.TRK_YMD <= '" & FncSqlStr(.TrkDate2) & "' AND "
            End If

            If .MntDate1 <> "" Then
                WW_Sql &= " M35.MNT_YMD >= '" & FncSqlStr(.MntDate1) & "' AND "
            End If

            If .MntDate2 <> "" Then
                WW_Sql &= " M35.MNT_YMD <= '" & FncSqlStr(.MntDate2) & "' AND "
            End If


            If .Inpman <> "" Then
                WW_Sql &= " M35.INPMAN = '" & FncSqlStr(.Inpman) & "' AND "
            End If

            ' Cnter is numeric and goes in unquoted. -1, its Initialize value, turns the filter
            ' off.
            If .Cnter <> -1 Then
                WW_Sql &= " M35.CNTER = " & .Cnter & " AND "
            End If

            ' Every read built here is limited to the company code in gstrKaiCd.
            WW_Sql &= " M35.KAISYA_CD = '" & gstrKaiCd & "' "

        End With

        'その他
        WW_Sql &= "ORDER BY M35.TOKSK_CD ASC , M35.GENBA_CD ASC , M35.IDLE_KIKAN_FROM ASC "

        Return WW_Sql

    End Function
#End Region

#Region "マスタ(現場別遊休期間マスタ)を一件取得する...00.09.07"
    '機能      :マスタを一件取得する
    '
    '返り値    :0>=:成功,0以外:失敗
    '
    '機能説明  :
    '
    '備考      :
    '
    '-----------------------------------------------------------------------------------------------
    Public Function GetOneGenbaIdleKikan(ByVal PI_TokskCd As String _
                                     , ByVal PI_GenbaCd As String _
                                     , ByVal PI_IdleKikanFrom As String _
                                     , ByRef PO_Data As gtypGenbaIdleKikan _
                                     , ByRef PO_ErrMsg As String) As Integer

        ' Reads the row for one key into PO_Data. It reuses FncMakeSqlRead by overwriting m_Joken,
        ' which also changes the conditions that later list reads use.
        GetOneGenbaIdleKikan = -255
        Dim WW_DefErr As Com01Def.Com01Err
        Dim WW_Sql As String
        Dim Ds As DataSet = Nothing
        Dim WW_DataRow As DataRow

        Try

            PO_ErrMsg = ""
            Me.m_Joken.Initialize()
            Me.m_Joken.TokskCd = PI_TokskCd
            Me.m_Joken.GenbaCd = PI_GenbaCd
            ' Giving both bounds the same value makes the query IDLE_KIKAN_FROM = value.
            Me.m_Joken.IdleKikanFromFr = PI_IdleKikanFrom
            Me.m_Joken.IdleKikanFromTo = PI_IdleKikanFrom
            ' PO_Data is cleared before the read, so on result 15 or a read failure the caller
            ' gets empty strings and CNTER -1 instead of stale values.
            PO_Data.Initialize()


            'SQLフィールド・条件文作成
            WW_Sql = ""
            WW_Sql = FncMakeSqlRead()

            'SELECT実行
            Ds = New DataSet
            WW_DefErr = m_Com01.ExecuteAdapter(WW_Sql, Ds, "")
            If WW_DefErr < 0 Then
                PO_ErrMsg = "現場別遊休期間マスタの読み込みに失敗しました。"
                Exit Function
            End If
            If WW_DefErr = Com01Def.Com01Err.Inv Then
                GetOneGenbaIdleKikan = 15 'データ無し
                Ds.Dispose()
                Ds = Nothing
                Exit Function
            End If

            ' An empty site code leaves the site open, so several rows can come back. Only the first in
            ' TOKSK_CD, GENBA_CD, IDLE_KIKAN_FROM order is used.
            WW_DataRow = Ds.Tables(0).Rows(0)

            'DataSetの内容を構造体に移す
            SetToStruct(WW_DataRow, PO_Data)
            Ds.Dispose()
            Ds = Nothing

            GetOneGenbaIdleKikan = 0 'データが存在する
            Exit Function

        Catch ex As Exception
            Dim WW_Tcod As StackTrace = New StackTrace
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + WW_Tcod.GetFrame(0).GetMethod().ReflectedType.ToString + ControlChars.CrLf + _
                                                    WW_Tcod.GetFrame(0).GetMethod().Name
            Exit Function
        Finally
            Try
                If Not Ds Is Nothing Then Ds.Dispose()
            Catch ex As Exception
                '処理なし(読み込みDSを落とすだけなので)
            End Try
        End Try

    End Function
#End Region

#Region "マスタ(現場別遊休期間マスタ)に追加する...00.09.07"
    '機能      :追加処理
    '
    '返り値    :0=正常
    '
    '機能説明  :
    '
    '備考      :
    '
    '-----------------------------------------------------------------------------------------------
    Public Function FncInsert(ByRef PI_AddStruct As gtypGenbaIdleKikan _
                            , ByRef PI_CanCommit As Boolean _
                            , ByRef PO_ErrMsg As String _
                              ) As Integer

        ' Inserts one row for the current company. When PI_CanCommit is True this method opens the
        ' transaction and commits or rolls it back itself. When False, the insert runs inside
        ' whatever transaction the caller holds, and committing or rolling back is left to the
        ' caller.
        FncInsert = -255
        Dim WW_DefErr As Com01Def.Com01Err
        ' Records that this call opened the transaction, so the Finally block rolls back only a
        ' transaction begun here.
        Dim WW_Trans As Boolean = False
        Dim WW_Sql As String
        Dim WW_Cnt As Integer

        Try
            PO_ErrMsg = ""

            If PI_CanCommit = True Then
                'トランザクションを開始する
                WW_DefErr = m_Com01.BeginTrans()
                If WW_DefErr <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                WW_Trans = True
            End If

            WW_Sql = ""
            WW_Sql = "INSERT INTO M35_GENBA_IDLE_KIKAN ("
            WW_Sql &= " KAISYA_CD, "
            WW_Sql &= " TOKSK_CD, "
            WW_Sql &= " GENBA_CD, "
            WW_Sql &= " IDLE_KIKAN_FROM, "
            WW_Sql &= " IDLE_KIKAN_TO, "
            WW_Sql &= " TRK_YMD, "
            WW_Sql &= " MNT_YMD, "
            WW_Sql &= " INPMAN, "
            WW_Sql &= " CNTER "
            WW_Sql &= ") VALUES ("
            ' KAISYA_CD always comes from gstrKaiCd, not from the structure, which ties the new
            ' row to the current company.
            WW_Sql &= "'" & gstrKaiCd & "', "
            WW_Sql &= "'" & FncSqlStr(PI_AddStruct.TOKSK_CD) & "', "
            WW_Sql &= "'" & FncSqlStr(PI_AddStruct.GENBA_CD) & "', "
            WW_Sql &= "'" & FncSqlStr(PI_AddStruct.IDLE_KIKAN_FROM) & "', "
            WW_Sql &= "'" & FncSqlStr(PI_AddStruct.IDLE_KIKAN_TO) & "', "


            ' An empty TRK_YMD or MNT_YMD is replaced by the value of gcnnMain.GetSvrTime(False);
            ' a filled one, such as text formatted by SetToStruct, is written as given.
            If PI_AddStruct.TRK_YMD <> "" Then
                WW_Sql &= "'" & FncSqlStr(PI_AddStruct.TRK_YMD) & "', "
            Else
                WW_Sql &= " '" & gcnnMain.GetSvrTime(False) & "',"
            End If

            If PI_AddStruct.MNT_YMD <> "" Then
                WW_Sql &= "'" & FncSqlStr(PI_AddStruct.MNT_YMD) & "', "
            Else
                WW_Sql &= " '" & gcnnMain.GetSvrTime(False) & "',"
            End If
            WW_Sql &= "'" & FncSqlStr(PI_AddStruct.INPMAN) & "', "
            ' A new row's CNTER starts at 0, and each FncUpdate raises it by one.
            WW_Sql &= "0 "
            WW_Sql &= ") "

            'SQL実行
            WW_DefErr = m_Com01.RunSql(WW_Sql, WW_Cnt)

            ' Result codes: -100 for a duplicate primary key, -115 when the row is locked, -255
            ' for any other failure, and 0 only after Ok and the optional commit.
            Select Case WW_DefErr
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg &= "(現場別遊休期間マスタ　得意先コード[" & PI_AddStruct.TOKSK_CD & "] 現場コード[" & PI_AddStruct.GENBA_CD & "] 遊休期間From[" & PI_AddStruct.IDLE_KIKAN_FROM & "])"
                    FncInsert = -100
                    Exit Function
                    '却下データ
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg &= "(現場別遊休期間マスタ　得意先コード[" & PI_AddStruct.TOKSK_CD & "] 現場コード[" & PI_AddStruct.GENBA_CD & "] 遊休期間From[" & PI_AddStruct.IDLE_KIKAN_FROM & "])"
                    FncInsert = -115
                    Exit Function
                Case Com01Def.Com01Err.Ok
                Case Else
                    PO_ErrMsg = "現場別遊休期間マスタの追加に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(現場別遊休期間マスタ　得意先コード[" & PI_AddStruct.TOKSK_CD & "] 現場コード[" & PI_AddStruct.GENBA_CD & "] 遊休期間From[" & PI_AddStruct.IDLE_KIKAN_FROM & "])"
                    Exit Function
            End Select

            'コミットする
            If PI_CanCommit = True Then
                m_Com01.Commit()
                WW_Trans = False
            End If
            FncInsert = 0

        Catch ex As Exception
            Dim WW_Tcod As StackTrace = New StackTrace
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + WW_Tcod.GetFrame(0).GetMethod().ReflectedType.ToString + ControlChars.CrLf + _
                                                    WW_Tcod.GetFrame(0).GetMethod().Name
            Exit Function
        Finally
            ' Runs on every exit, including Exit Function and exceptions. A nonzero result with a
            ' transaction this call opened triggers RollBack. After a successful Commit, WW_Trans
            ' is False, so nothing is undone.
            If FncInsert <> 0 And PI_CanCommit = True And WW_Trans = True Then
                m_Com01.RollBack()
                WW_Trans = False
            End If
        End Try

    End Function
#End Region

#Region "マスタ(現場別遊休期間マスタ)を更新する...00.09.07"
    '機能      :更新処理
    '
    '返り値    :0=正常
    '
    '機能説明  :
    '
    '備考      :
    '
    '-----------------------------------------------------------------------------------------------
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypGenbaIdleKikan _
                             , ByRef PI_CanCommit As Boolean _
                             , ByRef PO_ErrMsg As String _
                               ) As Integer

        ' Updates the period end, maintenance time and input user of one row and raises its CNTER.
        ' The key columns and TRK_YMD are left as they are. Transaction ownership follows
        ' PI_CanCommit exactly as in FncInsert.
        FncUpdate = -255
        Dim WW_DefErr As Com01Def.Com01Err
        Dim WW_Trans As Boolean = False
        Dim WW_Sql As String
        Dim WW_Cnt As Integer
        Dim WW_GetValue As Integer

        Try
            PO_ErrMsg = ""

            If PI_CanCommit = True Then
                'トランザクションを開始する
                WW_DefErr = m_Com01.BeginTrans()
                If WW_DefErr <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                WW_Trans = True
            End If

            'データロック
            WW_GetValue = FncLockMyRec(PI_UpdStruct.TOKSK_CD, PI_UpdStruct.GENBA_CD, PI_UpdStruct.IDLE_KIKAN_FROM, PO_ErrMsg, PI_UpdStruct.CNTER)
            If WW_GetValue <> 0 Then
                FncUpdate = WW_GetValue
                Exit Function
            End If


            WW_Sql = ""

            WW_Sql = "UPDATE M35_GENBA_IDLE_KIKAN SET "

            WW_Sql &= " IDLE_KIKAN_TO = '" & FncSqlStr(PI_UpdStruct.IDLE_KIKAN_TO) & "', "

            If PI_UpdStruct.MNT_YMD <> "" Then
                WW_Sql &= " MNT_YMD = '" & FncSqlStr(PI_UpdStruct.MNT_YMD) & "', "
            Else
                WW_Sql &= " MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "',"
            End If

            WW_Sql &= " INPMAN = '" & FncSqlStr(PI_UpdStruct.INPMAN) & "', "
            ' The counter is raised in SQL from its stored value, so 3 becomes 4 and any other
            ' holder of 3 fails its next FncLockMyRec check.
            WW_Sql &= " CNTER = (CNTER + 1) "

            WW_Sql &= "WHERE "
            WW_Sql &= " TOKSK_CD = '" & FncSqlStr(PI_UpdStruct.TOKSK_CD) & "' AND "
            WW_Sql &= " GENBA_CD = '" & FncSqlStr(PI_UpdStruct.GENBA_CD) & "' AND "
            WW_Sql &= " IDLE_KIKAN_FROM = '" & FncSqlStr(PI_UpdStruct.IDLE_KIKAN_FROM) & "' AND "
            WW_Sql &= " KAISYA_CD = '" & gstrKaiCd & "' "

            'SQL実行
            WW_DefErr = m_Com01.RunSql(WW_Sql, WW_Cnt)

            Select Case WW_DefErr
                '却下データ
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg &= "(現場別遊休期間マスタ　得意先コード[" & PI_UpdStruct.TOKSK_CD & "] 現場コード[" & PI_UpdStruct.GENBA_CD & "] 遊休期間From[" & PI_UpdStruct.IDLE_KIKAN_FROM & "])"
                    FncUpdate = -115
                    Exit Function
                Case Com01Def.Com01Err.Ok
                    ' An Ok result that did not touch exactly one row is treated as a failure. The
                    ' result stays -255, and the change is rolled back if this call owns the
                    ' transaction.
                    If WW_Cnt <> 1 Then
                        PO_ErrMsg = "更新データがありませんでした。"
                        PO_ErrMsg &= "(現場別遊休期間マスタ　得意先コード[" & PI_UpdStruct.TOKSK_CD & "] 現場コード[" & PI_UpdStruct.GENBA_CD & "] 遊休期間From[" & PI_UpdStruct.IDLE_KIKAN_FROM & "])"
                        Exit Function
                    End If
                Case Else
                    PO_ErrMsg = "現場別遊休期間マスタの更新に失敗しました。"
                    PO_ErrMsg &= "(現場別遊休期間マスタ　得意先コード[" & PI_UpdStruct.TOKSK_CD & "] 現場コード[" & PI_UpdStruct.GENBA_CD & "] 遊休期間From[" & PI_UpdStruct.IDLE_KIKAN_FROM & "])"
                    Exit Function
            End Select

            'コミットする
            If PI_CanCommit = True Then
                m_Com01.Commit()
                WW_Trans = False
            End If
            FncUpdate = 0

        Catch ex As Exception
            Dim WW_Tcod As StackTrace = New StackTrace
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + WW_Tcod.GetFrame(0).GetMethod().ReflectedType.ToString + ControlChars.CrLf + _
                                                    WW_Tcod.GetFrame(0).GetMethod().Name
            Exit Function
        Finally
            ' As in FncInsert, only a transaction opened by this call is rolled back, and only
            ' when the result is nonzero.
            If FncUpdate <> 0 And PI_CanCommit = True And WW_Trans = True Then
                m_Com01.RollBack()
                WW_Trans = False
            End If
        End Try

    End Function
#End Region

#Region "マスタ(現場別遊休期間マスタ)を削除する...00.09.07"
    '機能      :削除処理
    '
    '返り値    :0=正常
    '
    '機能説明  :
    '
    '備考      :
    '
    '-----------------------------------------------------------------------------------------------
    Public Function FncDelete(ByRef PI_TokskCd As String _
                            , ByRef PI_GenbaCd As String _
                            , ByRef PI_IdleKikanFrom As String _
                              , ByRef PI_CanCommit As Boolean _
                              , ByRef PO_ErrMsg As String _
                              ) As Integer

        ' Deletes one keyed row after locking it. -1 is passed as the counter, so no CNTER
        ' comparison is made, and only whether the row exists and can be locked matters. A row
        ' already gone returns -150 from FncLockMyRec.
        FncDelete = -255
        Dim WW_DefErr As Com01Def.Com01Err
        Dim WW_Trans As Boolean = False
        Dim WW_Sql As String
        Dim WW_Cnt As Integer
        Dim WW_GetValue As Integer

        Try
            PO_ErrMsg = ""

            If PI_CanCommit = True Then
                'トランザクションを開始する
                WW_DefErr = m_Com01.BeginTrans()
                If WW_DefErr <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                WW_Trans = True
            End If

            'データロック
            WW_GetValue = FncLockMyRec(PI_TokskCd, PI_GenbaCd, PI_IdleKikanFrom, PO_ErrMsg, -1)

            If WW_GetValue <> 0 Then
                FncDelete = WW_GetValue
                Exit Function
            End If

            WW_Sql = ""
            WW_Sql = "DELETE FROM M35_GENBA_IDLE_KIKAN "

            WW_Sql &= "WHERE "
            WW_Sql &= " TOKSK_CD = '" & FncSqlStr(PI_TokskCd) & "' AND "
            WW_Sql &= " GENBA_CD = '" & FncSqlStr(PI_GenbaCd) & "' AND "
            WW_Sql &= " IDLE_KIKAN_FROM = '" & FncSqlStr(PI_IdleKikanFrom) & "' AND "
            WW_Sql &= " KAISYA_CD = '" & gstrKaiCd & "' "

            'SQL実行
            WW_DefErr = m_Com01.RunSql(WW_Sql, WW_Cnt)

            ' Only LockErr (-115) and other failures (-255) are told apart; Ok goes on to the
            ' optional commit.
            Select Case WW_DefErr
                    '却下データ
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg &= "(現場別遊休期間マスタ　得意先コード[" & PI_TokskCd & "] 現場コード[" & PI_GenbaCd & "] 遊休期間From[" & PI_IdleKikanFrom & "])"
                    FncDelete = -115
                    Exit Function
                Case Com01Def.Com01Err.Ok
                Case Else
                    PO_ErrMsg = "現場別遊休期間マスタの更新に失敗しました。"
                    PO_ErrMsg &= "(現場別遊休期間マスタ　得意先コード[" & PI_TokskCd & "] 現場コード[" & PI_GenbaCd & "] 遊休期間From[" & PI_IdleKikanFrom & "])"
                    Exit Function
            End Select

            'コミットする
            If PI_CanCommit = True Then
                m_Com01.Commit()
                WW_Trans = False
            End If
            FncDelete = 0

        Catch ex As Exception
            Dim WW_Tcod As StackTrace = New StackTrace
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + WW_Tcod.GetFrame(0).GetMethod().ReflectedType.ToString + ControlChars.CrLf + _
                                                    WW_Tcod.GetFrame(0).GetMethod().Name
            Exit Function
        Finally
            If FncDelete <> 0 And PI_CanCommit = True And WW_Trans = True Then
                m_Com01.RollBack()
                WW_Trans = False
            End If
        End Try

    End Function
#End Region

#Region "レコードをロックする"

    ''' <summary>
    ''' Selects the row's CNTER with the SQL Server UPDLOCK hint, which keeps an update lock on the
    ''' row until the surrounding transaction ends, so it is called after BeginTrans in FncUpdate
    ''' and FncDelete. Results: 0 when the row is found and the counter matches or is not checked,
    ''' -100 for a counter mismatch, -150 when the row is not found, and -255 for a lock conflict or
    ''' any other failure.
    ''' </summary>
    Public Function FncLockMyRec(ByRef PI_TokskCd As String _
                                , ByRef PI_GenbaCd As String _
                                , ByRef PI_IdleKikanFrom As String _
                                , ByRef PO_ErrMsg As String _
                                , Optional ByVal PI_OldCnter As Integer = -1) As Integer

        FncLockMyRec = -255
        Dim WW_DefErr As Com01Def.Com01Err
        Dim WW_Sql As String
        Dim Ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            WW_Sql = ""
            WW_Sql = "SELECT CNTER FROM M35_GENBA_IDLE_KIKAN WITH (UPDLOCK) "

            WW_Sql &= "WHERE "
            WW_Sql &= " TOKSK_CD = '" & FncSqlStr(PI_TokskCd) & "' AND "
            WW_Sql &= " GENBA_CD = '" & FncSqlStr(PI_GenbaCd) & "' AND "
            WW_Sql &= " IDLE_KIKAN_FROM = '" & FncSqlStr(PI_IdleKikanFrom) & "' AND "
            WW_Sql &= " KAISYA_CD = '" & gstrKaiCd & "' "

            'SELECT実行
            Ds = New DataSet
            WW_DefErr = m_Com01.ExecuteAdapter(WW_Sql, Ds, "")

            Select Case WW_DefErr
                ' A lock conflict keeps -255 instead of a separate code, so callers tell it apart
                ' only by the message.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                    PO_ErrMsg &= "(現場別遊休期間マスタ　得意先コード[" & PI_TokskCd & "] 現場コード[" & PI_GenbaCd & "] 遊休期間From[" & PI_IdleKikanFrom & "])"

                    Exit Function
                Case Com01Def.Com01Err.Ok
                    ' A PI_OldCnter of -1 skips the comparison; otherwise the first row's CNTER
                    ' must equal it, so a stored 5 against an expected 4 returns -100.
                    If PI_OldCnter <> -1 Then
                        If CInt(Ds.Tables(0).Rows(0).Item("CNTER")) <> PI_OldCnter Then
                            PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                            PO_ErrMsg &= "(現場別遊休期間マスタ　得意先コード[" & PI_TokskCd & "] 現場コード[" & PI_GenbaCd & "] 遊休期間From[" & PI_IdleKikanFrom & "])"
                            FncLockMyRec = -100
                            Exit Function
                        End If
                    End If
                ' Inv means the select found no row, which is reported as deleted by another
                ' process with -150.
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "他の端末または他の処理により削除されています。"
                    PO_ErrMsg &= "(現場別遊休期間マスタ　得意先コード[" & PI_TokskCd & "] 現場コード[" & PI_GenbaCd & "] 遊休期間From[" & PI_IdleKikanFrom & "])"

                    FncLockMyRec = -150
                    Exit Function
                Case Else
                    PO_ErrMsg = "ロックに失敗しました。"
                    PO_ErrMsg &= "(現場別遊休期間マスタ　得意先コード[" & PI_TokskCd & "] 現場コード[" & PI_GenbaCd & "] 遊休期間From[" & PI_IdleKikanFrom & "])"
                    Exit Function
            End Select

            Ds.Dispose()
            Ds = Nothing

            FncLockMyRec = 0

        Catch ex As Exception
            Dim WW_Tcod As StackTrace = New StackTrace
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + WW_Tcod.GetFrame(0).GetMethod().ReflectedType.ToString + ControlChars.CrLf + _
                                                    WW_Tcod.GetFrame(0).GetMethod().Name
            Exit Function
        Finally
            Try
                If Not Ds Is Nothing Then Ds.Dispose()
            Catch ex As Exception
                '処理なし(読み込みDSを落とすだけなので)
            End Try
        End Try
    End Function

#End Region

#Region "使用チェック...20.08.22"
    '機能      : チェック処理
    '
    '返り値    :0=正常　0以外=エラーあり
    '
    '機能説明  : 指定期間前に売上伝票が存在する場合（期間が前でも後ろでも存在しなかればOKと判断)
    '
    '備考      :
    '
    '-----------------------------------------------------------------------------------------------
    Public Function FncUsedCheck(ByVal PI_TokskCd As String _
                              , ByVal PI_GenbaCd As String _
                              , ByVal PI_IdleKikanFrom As String _
                              , ByVal PI_IdleKikanTo As String _
                              , ByRef PO_ErrMsg As String _
                              ) As Integer

        ' Returns 0 only when D11_URI_HD has no row for this customer, and this site when one is
        ' given, whose SIME_YMD falls in the period. Rows found give -255 with a message that
        ' sales slips already exist for the period. An empty site code checks every site of the
        ' customer.
        FncUsedCheck = -255
        Dim WW_DefErr As Com01Def.Com01Err
        Dim WW_Sql As String
        Dim Ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            WW_Sql = ""

            WW_Sql = " SELECT "
            WW_Sql &= " DATA_NO "
            WW_Sql &= " FROM D11_URI_HD "
            WW_Sql &= " WHERE  "
            ' The start bound is always applied. When PI_IdleKikanTo is empty the period is
            ' open-ended, so any SIME_YMD on or after the start counts.
            WW_Sql &= " SIME_YMD >= '" & FncSqlStr(PI_IdleKikanFrom) & "' AND "
            If PI_IdleKikanTo <> "" Then
                WW_Sql &= " SIME_YMD <= '" & FncSqlStr(PI_IdleKikanTo) & "' AND "
            End If
            WW_Sql &= " TOKSK_CD = '" & FncSqlStr(PI_TokskCd) & "' AND "
            If PI_GenbaCd <> "" Then
                WW_Sql &= " GENBA_CD = '" & FncSqlStr(PI_GenbaCd) & "' AND "
            End If
            WW_Sql &= " KAISYA_CD = '" & gstrKaiCd & "' "


            'SELECT実行
            Ds = New DataSet
            WW_DefErr = m_Com01.ExecuteAdapter(WW_Sql, Ds, "")


            ' Here Ok means matching rows exist, which is the failure case, and Inv, meaning no
            ' rows, is the success case.
            Select Case WW_DefErr
                Case Com01Def.Com01Err.Ok
                    PO_ErrMsg = "この遊休期間は既に売上伝票作成済みの期間です"
                    Exit Function
                Case Com01Def.Com01Err.Inv  '使用データなし
                    Ds.Dispose()
                Case Else
                    PO_ErrMsg = "使用チェックに失敗しました"
                    Exit Function
            End Select

            FncUsedCheck = 0

        Catch ex As Exception
            Dim WW_Tcod As StackTrace = New StackTrace
            PO_ErrMsg = ex.Message + ControlChars.CrLf + ControlChars.CrLf + WW_Tcod.GetFrame(0).GetMethod().ReflectedType.ToString + ControlChars.CrLf + _
                                                    WW_Tcod.GetFrame(0).GetMethod().Name
            Exit Function
        End Try

    End Function
#End Region

    ''' <summary>
    ''' Holds one M35 row as strings plus the integer counter. The timestamps are text in the format
    ''' SetToStruct writes.
    ''' </summary>
    Public Structure gtypGenbaIdleKikan
        Public TOKSK_CD As String
        Public GENBA_CD As String
        Public IDLE_KIKAN_FROM As String
        Public IDLE_KIKAN_TO As String
        Public TRK_YMD As String
        Public MNT_YMD As String
        Public INPMAN As String
        ''' <summary>
        ''' After Initialize, CNTER -1 means no counter is known. FncUpdate passes this value to
        ''' FncLockMyRec, where -1 turns the counter check off.
        ''' </summary>
        Public CNTER As Integer
        Public KousinSiji As MstDef.defKousin       ')この構造体がロックが掛かっているかどうかを更新指示が含む

        ''' <summary>
        ''' Resets every field to empty strings, CNTER -1 and KousinSiji Skip. SetToStruct and
        ''' GetOneGenbaIdleKikan call it before filling the structure.
        ''' </summary>
        Public Sub Initialize()
            TOKSK_CD = ""
            GENBA_CD = ""
            IDLE_KIKAN_FROM = ""
            IDLE_KIKAN_TO = ""
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            CNTER = -1
            KousinSiji = MstDef.defKousin.Skip
        End Sub
    End Structure

    ''' <summary>
    ''' Filter values for FncMakeSqlRead. Pairs such as TrkDate1 and TrkDate2 are a lower and an
    ''' upper bound, and either one can be left empty.
    ''' </summary>
    Public Structure gtypSearch
        Public TokskCd As String
        Public GenbaCd As String
        Public IdleKikanFromFr As String
        Public IdleKikanFromTo As String
        Public IdleKikanToFr As String
        Public IdleKikanToTo As String
        Public TrkDate1 As String
        Public TrkDate2 As String
        Public MntDate1 As String
        Public MntDate2 As String
        Public Inpman As String
        Public Cnter As Integer

        ''' <summary>
        ''' FncMakeSqlRead treats empty strings and a Cnter of -1 as no filter, so after this call a
        ''' read returns every row of the company.
        ''' </summary>
        Public Sub Initialize()
            TokskCd = ""
            GenbaCd = ""
            IdleKikanFromFr = ""
            IdleKikanFromTo = ""
            IdleKikanToFr = ""
            IdleKikanToTo = ""
            TrkDate1 = ""
            TrkDate2 = ""
            MntDate1 = ""
            MntDate2 = ""
            Inpman = ""
            Cnter = -1
        End Sub
    End Structure

End Class
