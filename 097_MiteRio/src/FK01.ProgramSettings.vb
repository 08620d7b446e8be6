' Reads, writes and deletes rows of the C15_UNYO settings table for one company, and also holds a
' few UI helpers: rounding dispatch, a monthly execution log, a default-printer switch and the
' title menu builder. Each database routine builds its SQL by concatenation, passes each value
' through FK01_SqlText inside single quotes, filters on KAISYA_CD and runs the statement through
' the shared connection gcnnMain. The return codes work the same way throughout: -255 until the
' work completes, 0 on success, and for the readers 15 when ExecuteAdapter reports Com01Err.Inv.
' Both writers run a locking SELECT on the four-column key and use its result to choose between
' INSERT and UPDATE, so the lookup, insert and update conditions have to stay identical.
' Exceptions inside the database routines are caught and come back as the return code plus
' PO_ErrMsg.
Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Module FK01


    ''' <summary>
    ''' Loads each setting row that matches the program ID, and optionally a user code and key, and
    ''' appends one gtypUnyoInfo per row to PO_Unyo. The list is appended to and never cleared, so
    ''' the caller must pass an existing list and clear it if it wants a fresh result. PI_PgId is
    ''' required, while an empty PI_TanCd or PI_UnyoKey just drops that condition; for example ("X",
    ''' "", "") returns the rows of every user for program X.
    ''' </summary>
    Public Function FK01_GetUnyoInfo(ByVal PI_PgId As String, ByVal PI_TanCd As String, ByVal PI_UnyoKey As String, ByRef PO_Unyo As List(Of FK01.gtypUnyoInfo), ByRef PO_ErrMsg As String) As Integer
        Dim objRet As Com01Def.Com01Err
        Dim strSQL As String
        Dim objDs As DataSet = Nothing
        Dim intRow As Integer
        Dim pUnyo As FK01.gtypUnyoInfo

        pUnyo = New FK01.gtypUnyoInfo

        'デフォルトは異常終了
        FK01_GetUnyoInfo = -255

        Try

            ' Cleared up front so that a message left over from an earlier call cannot survive a
            ' successful run.
            PO_ErrMsg = ""

            '必須入力チェック
            If PI_PgId = "" Then
                ' An empty program ID stops here with -255 and this message, so the PG_ID
                ' condition below is present on every query this function runs.
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If

            '情報取得
            strSQL = ""
            strSQL = strSQL & "SELECT "
            strSQL = strSQL & " UY.TAN_CD, "
            strSQL = strSQL & " UY.UNYO_KEY, "
            strSQL = strSQL & " UY.KEY_NM, "
            strSQL = strSQL & " UY.UNYO_VAL, "
            strSQL = strSQL & " UY.HENKO_OK, "
            strSQL = strSQL & " UY.HYOJI_OK, "
            strSQL = strSQL & " UY.BIKOU_1, "
            strSQL = strSQL & " UY.BIKOU_2, "
            strSQL = strSQL & " UY.BIKOU_3 "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & " C15_UNYO AS UY "
            strSQL = strSQL & "WHERE "
            ' Each optional condition ends in "AND " so that the company condition appended last
            ' always closes the WHERE clause. With PgId "X", TanCd "" and key "K", the clause
            ' becomes PG_ID = 'X' AND UNYO_KEY = 'K' AND KAISYA_CD = the current company code.
            If PI_PgId <> "" Then
                strSQL = strSQL & " UY.PG_ID = '" & FK01_SqlText(PI_PgId) & "' AND "
            End If
            If PI_TanCd <> "" Then
                strSQL = strSQL & " UY.TAN_CD = '" & FK01_SqlText(PI_TanCd) & "' AND "
            End If
            If PI_UnyoKey <> "" Then
                strSQL = strSQL & " UY.UNYO_KEY = '" & FK01_SqlText(PI_UnyoKey) & "' AND "
            End If
            ' gstrKaiCd is module-level state that scopes the reads, the first writer and the
            ' delete to one company, so it must be set before they run. The second writer lets the
            ' caller override it.
            strSQL = strSQL & " UY.KAISYA_CD = '" & FK01_SqlText(gstrKaiCd) & "' "
            ' The sort order matters to callers that take only the first row, as
            ' FK01_GetUnyoInfoOne does.
            strSQL = strSQL & " ORDER BY UY.PG_ID, UY.UNYO_KEY, UY.TAN_CD "
            objDs = New DataSet
            ' ExecuteAdapter fills objDs and reports its outcome as a Com01Err. Zero is treated as
            ' success, Com01Err.Inv becomes return code 15 with no message, and any other non-zero
            ' value becomes -255 with a read-failure message.
            objRet = gcnnMain.ExecuteAdapter(strSQL, objDs, "")
            If objRet <> 0 Then
                If objRet = Com01Def.Com01Err.Inv Then
                    ' In the 15 case PO_ErrMsg stays empty and PO_Unyo is left unchanged, which
                    ' separates this outcome from the -255 read failure.
                    FK01_GetUnyoInfo = 15
                    Exit Try
                Else
                    PO_ErrMsg = "運用設定マスタの読み込みに失敗しました。"
                    Exit Try
                End If
            End If

            '共通項目入力
            For intRow = 0 To objDs.Tables(0).Rows.Count - 1

                With objDs.Tables(0).Rows(intRow)

                    ' Each item is tagged with the row's TAN_CD and the caller's PI_PgId, so rows
                    ' of several users stay distinguishable when PI_TanCd is empty.
                    pUnyo.SetItem(.Item("TAN_CD"), PI_PgId, .Item("UNYO_KEY"), .Item("KEY_NM"), .Item("UNYO_VAL"), .Item("HENKO_OK"), .Item("HYOJI_OK"), .Item("BIKOU_1"), .Item("BIKOU_2"), .Item("BIKOU_3"))

                    ' Rows are added in query order, so the list follows the PG_ID, UNYO_KEY,
                    ' TAN_CD sort.
                    PO_Unyo.Add(pUnyo)

                End With

            Next intRow

            ' The DataSet is disposed and set to Nothing here so the Finally block does not
            ' dispose it a second time. If an exception occurs before this point, the Finally
            ' block does the disposal instead.
            objDs.Dispose()
            objDs = Nothing

            ' Reached only after the query succeeded and every row was copied, so a return of 0
            ' means PO_Unyo received all matching rows.
            FK01_GetUnyoInfo = 0

        Catch ex As Exception
            ' A StackTrace created inside the handler reports this function as frame 0, so the
            ' message names the declaring type and the function after the exception text. The
            ' return value stays -255.
            Dim objStack As StackFrame
            objStack = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetMethod.ReflectedType.ToString & vbCrLf & objStack.GetMethod.Name
        Finally
            ' The inner Try keeps a failing Dispose from replacing the outcome already set by the
            ' main block.
            Try
                If objDs IsNot Nothing Then
                    objDs.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    ''' <summary>
    ''' Returns the UNYO_VAL of a single setting, with the three BIKOU columns available as extra
    ''' filters. Unlike FK01_GetUnyoInfo it does not require a program ID, and with every filter
    ''' empty the WHERE clause holds only the company condition. When several rows match, the first
    ''' in PG_ID, UNYO_KEY, TAN_CD order wins; for example, an empty PI_TanCd picks the lowest user
    ''' code that has the key.
    ''' </summary>
    Public Function FK01_GetUnyoInfoOne(ByVal PI_PgId As String, ByVal PI_TanCd As String, ByVal PI_UnyoKey As String, ByRef PO_UnyoVal As String, ByRef PO_ErrMsg As String, Optional ByVal PI_Bikou1 As String = "", Optional ByVal PI_Bikou2 As String = "", Optional ByVal PI_Bikou3 As String = "") As Integer
        Dim objRet As Com01Def.Com01Err
        Dim strSQL As String
        Dim objDs As DataSet = Nothing

        'デフォルトは異常終了
        FK01_GetUnyoInfoOne = -255

        Try
            PO_ErrMsg = ""
            ' PO_UnyoVal is reset first, so every non-success path, including 15, hands back an
            ' empty string instead of the caller's old value.
            PO_UnyoVal = ""

            '情報取得
            strSQL = ""
            strSQL = strSQL & "SELECT "
            strSQL = strSQL & " UY.TAN_CD, "
            strSQL = strSQL & " UY.UNYO_KEY, "
            strSQL = strSQL & " UY.UNYO_VAL, "
            strSQL = strSQL & " UY.HENKO_OK, "
            strSQL = strSQL & " UY.HYOJI_OK, "
            strSQL = strSQL & " UY.BIKOU_1, "
            strSQL = strSQL & " UY.BIKOU_2, "
            strSQL = strSQL & " UY.BIKOU_3 "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & " C15_UNYO AS UY "
            strSQL = strSQL & "WHERE "
            If PI_PgId <> "" Then
                strSQL = strSQL & " UY.PG_ID = '" & FK01_SqlText(PI_PgId) & "' AND "
            End If
            If PI_TanCd <> "" Then
                strSQL = strSQL & " UY.TAN_CD = '" & FK01_SqlText(PI_TanCd) & "' AND "
            End If
            If PI_UnyoKey <> "" Then
                strSQL = strSQL & " UY.UNYO_KEY = '" & FK01_SqlText(PI_UnyoKey) & "' AND "
            End If
            ' An empty optional argument adds no condition, so this function cannot be used to
            ' match a row whose BIKOU column is itself empty.
            If PI_Bikou1 <> "" Then
                strSQL = strSQL & " UY.BIKOU_1 = '" & FK01_SqlText(PI_Bikou1) & "' AND "
            End If
            If PI_Bikou2 <> "" Then
                strSQL = strSQL & " UY.BIKOU_2 = '" & FK01_SqlText(PI_Bikou2) & "' AND "
            End If
            If PI_Bikou3 <> "" Then
                strSQL = strSQL & " UY.BIKOU_3 = '" & FK01_SqlText(PI_Bikou3) & "' AND "
            End If

            strSQL = strSQL & " UY.KAISYA_CD = '" & FK01_SqlText(gstrKaiCd) & "' "
            strSQL = strSQL & " ORDER BY UY.PG_ID, UY.UNYO_KEY, UY.TAN_CD "
            objDs = New DataSet
            objRet = gcnnMain.ExecuteAdapter(strSQL, objDs, "")
            If objRet <> 0 Then
                If objRet = Com01Def.Com01Err.Inv Then
                    FK01_GetUnyoInfoOne = 15
                    Exit Try
                Else
                    PO_ErrMsg = "運用設定マスタの読み込みに失敗しました。"
                    Exit Try
                End If
            End If

            ' Only the first row is read, and a zero-row table reaching this line makes Rows(0)
            ' throw, so the handler fills PO_ErrMsg and -255 is returned. Assigning the Object
            ' item to a String compiles because Option Strict is Off.
            PO_UnyoVal = objDs.Tables(0).Rows(0).Item("UNYO_VAL")

            objDs.Dispose()
            objDs = Nothing

            FK01_GetUnyoInfoOne = 0

        Catch ex As Exception
            Dim objStack As StackFrame
            objStack = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetMethod.ReflectedType.ToString & vbCrLf & objStack.GetMethod.Name
        Finally
            Try
                If objDs IsNot Nothing Then
                    objDs.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function


    ''' <summary>
    ''' 運用設定マスタを登録・更新
    ''' </summary>
    ''' <param name="PI_Unyo">運用設定構造体</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>処理結果</returns>
    ''' <remarks></remarks>
    Public Function FK01_WriteUnyoInfo(ByRef PI_Unyo As FK01.gtypUnyoInfo, ByRef PO_ErrMsg As String) As Integer

        ' Inserts or updates the one setting row identified by company, program ID, user code and
        ' key, and takes every column value from PI_Unyo. UNYO_KEY is required, but an empty PGID
        ' or TAN_CD is used as-is as a key value. The same key appears in the lock query, the
        ' INSERT values and the UPDATE condition, and changing one without the others would make
        ' the existence check and the write address different rows.
        Dim strSql As String
        Dim objDs As DataSet = Nothing
        Dim objRet As Com01Def.Com01Err
        Dim lngRows As Integer

        FK01_WriteUnyoInfo = -255

        Try

            PO_ErrMsg = ""

            '必須入力チェック
            If PI_Unyo.UNYO_KEY = "" Then
                PO_ErrMsg = "運用設定KEYが指定されていません"
                Exit Try
            End If

            'テーブルロック
            strSql = ""
            ' The UPDLOCK hint asks SQL Server for update locks on the matching row while it is
            ' read, holding off competing writers for as long as the connection's transaction
            ' keeps those locks. The result set is discarded and only the return code is used.
            strSql = strSql & "SELECT * FROM C15_UNYO WITH (UPDLOCK) "
            strSql = strSql & " WHERE "
            strSql = strSql & " UNYO_KEY = '" & FK01_SqlText(PI_Unyo.UNYO_KEY) & "' AND "
            strSql = strSql & " TAN_CD = '" & FK01_SqlText(PI_Unyo.TAN_CD) & "' AND "
            strSql = strSql & " PG_ID = '" & FK01_SqlText(PI_Unyo.PGID) & "' AND "
            strSql = strSql & " KAISYA_CD = '" & FK01_SqlText(gstrKaiCd) & "' "

            objDs = New DataSet
            objRet = gcnnMain.ExecuteAdapter(strSql, objDs, "")
            ' Only a negative result counts as a lock failure; every other result moves on to the
            ' existence check.
            If objRet < 0 Then
                PO_ErrMsg = "運用設定マスタのロックに失敗しました。"
                Exit Try
            End If

            ' The DataSet is needed only for the lock query, so it is released before any write
            ' and set to Nothing to keep the Finally block from disposing it again.
            objDs.Dispose()

            objDs = Nothing

            '存在チェック
            If objRet = Com01Def.Com01Err.Inv Then
                '新規
                strSql = ""
                ' This branch is reached only when the lock query returned Com01Err.Inv; every
                ' other non-negative result goes to the UPDATE branch. TRK_YMD and MNT_YMD both
                ' get gcnnMain.GetSvrTime(False). CNTER is not listed, so a new row takes whatever
                ' the table supplies for it.
                strSql = strSql & "INSERT INTO C15_UNYO "
                strSql = strSql & "("
                strSql = strSql & " KAISYA_CD, "
                strSql = strSql & " PG_ID, "
                strSql = strSql & " TAN_CD,"
                strSql = strSql & " UNYO_KEY, "
                strSql = strSql & " UNYO_VAL, "

                strSql = strSql & " HENKO_OK, "
                strSql = strSql & " HYOJI_OK, "
                strSql = strSql & " BIKOU_1, "
                strSql = strSql & " BIKOU_2, "
                strSql = strSql & " BIKOU_3, "

                strSql = strSql & " TRK_YMD, "
                strSql = strSql & " MNT_YMD, "
                strSql = strSql & " INPMAN "
                strSql = strSql & ") VALUES ( "
                strSql = strSql & "'" & FK01_SqlText(gstrKaiCd) & "', "
                strSql = strSql & "'" & FK01_SqlText(PI_Unyo.PGID) & "', "
                strSql = strSql & "'" & FK01_SqlText(PI_Unyo.TAN_CD) & "', "
                strSql = strSql & "'" & FK01_SqlText(PI_Unyo.UNYO_KEY) & "', "
                strSql = strSql & "'" & FK01_SqlText(PI_Unyo.UNYO_VAL) & "', "

                ' The boolean flags are written as unquoted 1 or 0 literals, both here and in the
                ' UPDATE.
                If PI_Unyo.HENKO_OK = True Then
                    strSql = strSql & " 1, "
                Else
                    strSql = strSql & " 0, "
                End If
                If PI_Unyo.HYOJI_OK = True Then
                    strSql = strSql & " 1, "
                Else
                    strSql = strSql & " 0, "
                End If

                strSql = strSql & "'" & FK01_SqlText(PI_Unyo.BIKOU_1) & "', "
                strSql = strSql & "'" & FK01_SqlText(PI_Unyo.BIKOU_2) & "', "
                strSql = strSql & "'" & FK01_SqlText(PI_Unyo.BIKOU_3) & "', "
                strSql = strSql & "'" & gcnnMain.GetSvrTime(False) & "', "
                strSql = strSql & "'" & gcnnMain.GetSvrTime(False) & "', "
                strSql = strSql & "'" & FK01_SqlText(gstrInpMan) & "' "
                strSql = strSql & ")"
                objRet = gcnnMain.RunSql(strSql, lngRows)

                ' Only a zero result from RunSql counts as success. lngRows is not checked, so the
                ' outcome does not depend on how many rows were affected.
                If objRet = 0 Then
                Else
                    PO_ErrMsg = "運用設定マスタの追加に失敗しました。"
                    Exit Try
                End If

            Else

                '更新
                strSql = ""
                ' The UPDATE overwrites every non-key column with PI_Unyo's values, leaves TRK_YMD
                ' alone, refreshes MNT_YMD and INPMAN, and raises CNTER by one per save. A row
                ' saved three times after its insert therefore holds its starting CNTER plus 3.
                strSql = strSql & "UPDATE C15_UNYO SET "
                strSql = strSql & " UNYO_VAL = '" & FK01_SqlText(PI_Unyo.UNYO_VAL) & "', "
                If PI_Unyo.HENKO_OK = True Then
                    strSql = strSql & " HENKO_OK = 1, "
                Else
                    strSql = strSql & " HENKO_OK = 0, "
                End If
                If PI_Unyo.HYOJI_OK = True Then
                    strSql = strSql & " HYOJI_OK = 1, "
                Else
                    strSql = strSql & " HYOJI_OK = 0, "
                End If
                strSql = strSql & " BIKOU_1 = '" & FK01_SqlText(PI_Unyo.BIKOU_1) & "', "
                strSql = strSql & " BIKOU_2 = '" & FK01_SqlText(PI_Unyo.BIKOU_2) & "', "
                strSql = strSql & " BIKOU_3 = '" & FK01_SqlText(PI_Unyo.BIKOU_3) & "', "
                strSql = strSql & " MNT_YMD ='" & gcnnMain.GetSvrTime(False) & "', "
                strSql = strSql & " INPMAN = '" & FK01_SqlText(gstrInpMan) & "', "
                strSql = strSql & " CNTER = CNTER+1 "
                strSql = strSql & "WHERE "
                strSql = strSql & " UNYO_KEY = '" & FK01_SqlText(PI_Unyo.UNYO_KEY) & "' AND "
                strSql = strSql & " TAN_CD = '" & FK01_SqlText(PI_Unyo.TAN_CD) & "' AND "
                strSql = strSql & " PG_ID = '" & FK01_SqlText(PI_Unyo.PGID) & "' AND "
                strSql = strSql & " KAISYA_CD = '" & FK01_SqlText(gstrKaiCd) & "' "
                objRet = gcnnMain.RunSql(strSql, lngRows)

                If objRet = 0 Then
                Else
                    PO_ErrMsg = "運用設定マスタの更新に失敗しました。"
                    Exit Try
                End If

            End If


            ' Reached only when the chosen INSERT or UPDATE returned 0.
            FK01_WriteUnyoInfo = 0

        Catch ex As Exception
            Dim objStack As StackFrame
            objStack = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetMethod.ReflectedType.ToString & vbCrLf & objStack.GetMethod.Name
        Finally
            Try
                If objDs IsNot Nothing Then
                    objDs.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    ''' <summary>
    ''' 運用設定マスタを登録・更新
    ''' </summary>
    ''' <param name="PI_Pgid">プログラムID</param>
    ''' <param name="PI_TanCd">担当コード</param>
    ''' <param name="PI_UnyoKey">運用キー</param>
    ''' <param name="PI_UnyoVal">運用値</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <param name="PI_HenkoOk">変更可</param>
    ''' <param name="PI_HyojiOk">表示可</param>
    ''' <param name="PI_Bikou1">備考欄１</param>
    ''' <param name="PI_Bikou2">備考欄２</param>
    ''' <param name="PI_Bikou3">備考欄３</param>
    ''' <returns>処理結果</returns>
    ''' <remarks></remarks>
    Public Function FK01_WriteUnyoInfo(ByRef PI_Pgid As String, ByRef PI_TanCd As String, ByRef PI_UnyoKey As String, ByRef PI_UnyoVal As String, ByRef PO_ErrMsg As String, Optional ByVal PI_HenkoOk As Boolean = True, Optional ByVal PI_HyojiOk As Boolean = True, Optional ByVal PI_Bikou1 As String = "", Optional ByVal PI_Bikou2 As String = "", Optional ByVal PI_Bikou3 As String = "", Optional ByVal PI_KaisyaCd As String = "") As Integer

        ' Performs the same insert-or-update as the structure overload, with values passed one by
        ' one and an optional company code. The defaults matter on update: omitted arguments write
        ' HENKO_OK = 1, HYOJI_OK = 1 and empty BIKOU_1 to BIKOU_3 over whatever the row held. A
        ' caller that changes only the value must therefore pass the current flags and notes to
        ' keep them. The ByRef string parameters are only read.
        Dim strSql As String
        Dim objDs As DataSet = Nothing
        Dim objRet As Com01Def.Com01Err
        Dim lngRows As Integer

        FK01_WriteUnyoInfo = -255

        Try

            PO_ErrMsg = ""

            '必須入力チェック
            If PI_UnyoKey = "" Then
                PO_ErrMsg = "運用設定KEYが指定されていません"
                Exit Try
            End If

            'テーブルロック
            strSql = ""
            strSql = strSql & "SELECT * FROM C15_UNYO WITH (UPDLOCK) "
            strSql = strSql & " WHERE "
            strSql = strSql & " UNYO_KEY = '" & FK01_SqlText(PI_UnyoKey) & "' AND "
            strSql = strSql & " TAN_CD = '" & FK01_SqlText(PI_TanCd) & "' AND "
            strSql = strSql & " PG_ID = '" & FK01_SqlText(PI_Pgid) & "' AND "
            ' An empty PI_KaisyaCd falls back to gstrKaiCd: "" writes under the current company
            ' and "A1" under company A1. The same expression is repeated in the lock query, the
            ' INSERT and the UPDATE so that all three address the same row.
            strSql = strSql & " KAISYA_CD = '" & FK01_SqlText(If(PI_KaisyaCd <> "", PI_KaisyaCd, gstrKaiCd)) & "' "

            objDs = New DataSet
            objRet = gcnnMain.ExecuteAdapter(strSql, objDs, "")
            If objRet < 0 Then
                PO_ErrMsg = "運用設定マスタのロックに失敗しました。"
                Exit Try
            End If

            objDs.Dispose()

            objDs = Nothing

            '存在チェック
            If objRet = Com01Def.Com01Err.Inv Then
                '新規
                strSql = ""
                strSql = strSql & "INSERT INTO C15_UNYO "
                strSql = strSql & "("
                strSql = strSql & " KAISYA_CD, "
                strSql = strSql & " PG_ID, "
                strSql = strSql & " TAN_CD,"
                strSql = strSql & " UNYO_KEY, "
                strSql = strSql & " UNYO_VAL, "

                strSql = strSql & " HENKO_OK, "
                strSql = strSql & " HYOJI_OK, "
                strSql = strSql & " BIKOU_1, "
                strSql = strSql & " BIKOU_2, "
                strSql = strSql & " BIKOU_3, "

                strSql = strSql & " TRK_YMD, "
                strSql = strSql & " MNT_YMD, "
                strSql = strSql & " INPMAN "
                strSql = strSql & ") VALUES ( "
                strSql = strSql & "'" & FK01_SqlText(If(PI_KaisyaCd <> "", PI_KaisyaCd, gstrKaiCd)) & "', "
                strSql = strSql & "'" & FK01_SqlText(PI_Pgid) & "', "
                strSql = strSql & "'" & FK01_SqlText(PI_TanCd) & "', "
                strSql = strSql & "'" & FK01_SqlText(PI_UnyoKey) & "', "
                strSql = strSql & "'" & FK01_SqlText(PI_UnyoVal) & "', "

                If PI_HenkoOk = True Then
                    strSql = strSql & " 1, "
                Else
                    strSql = strSql & " 0, "
                End If
                If PI_HyojiOk = True Then
                    strSql = strSql & " 1, "
                Else
                    strSql = strSql & " 0, "
                End If

                strSql = strSql & "'" & FK01_SqlText(PI_Bikou1) & "', "
                strSql = strSql & "'" & FK01_SqlText(PI_Bikou2) & "', "
                strSql = strSql & "'" & FK01_SqlText(PI_Bikou3) & "', "
                strSql = strSql & "'" & gcnnMain.GetSvrTime(False) & "', "
                strSql = strSql & "'" & gcnnMain.GetSvrTime(False) & "', "
                strSql = strSql & "'" & FK01_SqlText(gstrInpMan) & "' "
                strSql = strSql & ")"
                objRet = gcnnMain.RunSql(strSql, lngRows)

                If objRet = 0 Then
                Else
                    PO_ErrMsg = "運用設定マスタの追加に失敗しました。"
                    Exit Try
                End If

            Else

                '更新
                strSql = ""
                strSql = strSql & "UPDATE C15_UNYO SET "
                strSql = strSql & " UNYO_VAL = '" & FK01_SqlText(PI_UnyoVal) & "', "
                If PI_HenkoOk = True Then
                    strSql = strSql & " HENKO_OK = 1, "
                Else
                    strSql = strSql & " HENKO_OK = 0, "
                End If
                If PI_HyojiOk = True Then
                    strSql = strSql & " HYOJI_OK = 1, "
                Else
                    strSql = strSql & " HYOJI_OK = 0, "
                End If
                strSql = strSql & " BIKOU_1 = '" & FK01_SqlText(PI_Bikou1) & "', "
                strSql = strSql & " BIKOU_2 = '" & FK01_SqlText(PI_Bikou2) & "', "
                strSql = strSql & " BIKOU_3 = '" & FK01_SqlText(PI_Bikou3) & "', "
                strSql = strSql & " MNT_YMD ='" & gcnnMain.GetSvrTime(False) & "', "
                strSql = strSql & " INPMAN = '" & FK01_SqlText(gstrInpMan) & "', "
                strSql = strSql & " CNTER = CNTER+1 "
                strSql = strSql & "WHERE "
                strSql = strSql & " UNYO_KEY = '" & FK01_SqlText(PI_UnyoKey) & "' AND "
                strSql = strSql & " TAN_CD = '" & FK01_SqlText(PI_TanCd) & "' AND "
                strSql = strSql & " PG_ID = '" & FK01_SqlText(PI_Pgid) & "' AND "
                strSql = strSql & " KAISYA_CD = '" & FK01_SqlText(If(PI_KaisyaCd <> "", PI_KaisyaCd, gstrKaiCd)) & "' "
                objRet = gcnnMain.RunSql(strSql, lngRows)

                If objRet = 0 Then
                Else
                    PO_ErrMsg = "運用設定マスタの更新に失敗しました。"
                    Exit Try
                End If

            End If


            FK01_WriteUnyoInfo = 0

        Catch ex As Exception
            Dim objStack As StackFrame
            objStack = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetMethod.ReflectedType.ToString & vbCrLf & objStack.GetMethod.Name
        Finally
            Try
                If objDs IsNot Nothing Then
                    objDs.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function


    ''' <summary>
    ''' 運用設定マスタ削除
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>処理結果</returns>
    ''' <remarks></remarks>
    Public Function FK01_DeleteUnyoInfo(ByVal PI_PgId As String, ByVal PI_TanCd As String, ByVal PI_UnyoKey As String, ByRef PO_ErrMsg As String) As Integer

        ' Deletes the setting row for the given key, user code and program ID under the current
        ' company. Unlike the writers it has no required-argument check and no lock, and each
        ' argument is used literally, so an empty string matches only rows whose column is empty
        ' rather than widening the delete. The return code ignores lngRows, so it does not report
        ' how many rows were removed.
        Dim strSql As String
        Dim objRet As Com01Def.Com01Err
        Dim lngRows As Integer

        FK01_DeleteUnyoInfo = -255

        Try

            PO_ErrMsg = ""

            '削除
            strSql = ""
            strSql = strSql & "DELETE FROM C15_UNYO "
            strSql = strSql & "WHERE "
            strSql = strSql & " UNYO_KEY = '" & FK01_SqlText(PI_UnyoKey) & "' AND "
            strSql = strSql & " TAN_CD = '" & FK01_SqlText(PI_TanCd) & "' AND "
            strSql = strSql & " PG_ID = '" & FK01_SqlText(PI_PgId) & "' AND "
            strSql = strSql & " KAISYA_CD = '" & FK01_SqlText(gstrKaiCd) & "' "
            objRet = gcnnMain.RunSql(strSql, lngRows)

            If objRet = 0 Then
            Else
                PO_ErrMsg = "運用設定マスタの削除に失敗しました。"
                Exit Try
            End If

            FK01_DeleteUnyoInfo = 0

        Catch ex As Exception
            Dim objStack As StackFrame
            objStack = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetMethod.ReflectedType.ToString & vbCrLf & objStack.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 数値を丸める
    ''' </summary>
    ''' <returns>丸めた結果</returns>
    ''' <remarks></remarks>
    Public Function FK01_RoundDecimal(ByVal PI_Num As Double, ByVal PI_Place As Integer, ByVal PI_Kbn As FKDef.genmKngHsuFl)

        ' Maps the rounding mode onto COM07_RoundDecimal. Down and Up pass straight through, and
        ' any other genmKngHsuFl value rounds with UpDown. With no declared return type the result
        ' is Object, which Option Strict Off lets callers assign to numeric variables.
        Select Case PI_Kbn
            Case FKDef.genmKngHsuFl.Down
                FK01_RoundDecimal = COM07_RoundDecimal(PI_Num, PI_Place, Com07.Com07_RoundKbn.Down, False)
            Case FKDef.genmKngHsuFl.Up
                FK01_RoundDecimal = COM07_RoundDecimal(PI_Num, PI_Place, Com07.Com07_RoundKbn.Up, False)
            Case Else
                FK01_RoundDecimal = COM07_RoundDecimal(PI_Num, PI_Place, Com07.Com07_RoundKbn.UpDown, False)
        End Select

    End Function

    ''' <summary>
    ''' 実行ログ作成
    ''' </summary>
    ''' <param name="PI_Message">メッセージ</param>
    ''' <remarks>ログを作成する。</remarks>
    Public Sub FK01_WriteJikkoLog(ByVal PI_Message As String)

        ' Appends one time-stamped line to a monthly file named Jikko_ plus the year and month, so
        ' every call within one calendar month writes to the same file. Logging never raises
        ' errors to the caller: a blank message, a non-zero result from Com05_PathBuild and any
        ' exception all end the call silently. Both format strings use the invariant culture, so
        ' the stamp keeps its "/" and ":" separators whatever the regional settings.
        Dim strFilePath As String = ""
        Dim objSW As StreamWriter = Nothing

        Try
            ' A Nothing message makes Trim throw, and the handler swallows that like any other
            ' error.
            If PI_Message.Trim = "" Then
                Exit Try
            End If

            If Com05_PathBuild(gstrMyLogDirNm, "Jikko_" & Now.ToString("yyyyMM", System.Globalization.DateTimeFormatInfo.InvariantInfo) & ".log", strFilePath) <> 0 Then
                Exit Try
            End If

            ' Append mode creates the file on the first write of a month and adds to it after
            ' that.
            objSW = New StreamWriter(strFilePath, True)

            objSW.WriteLine("<" & Now.ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "> " & PI_Message)

            ' After a normal close the writer is set to Nothing, so the Finally block closes it
            ' only when an exception left it open.
            objSW.Close()
            objSW.Dispose()
            objSW = Nothing

        Catch ex As Exception
            'エラーは発生させない。

        Finally
            If objSW IsNot Nothing Then
                objSW.Close()
                objSW.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' デフォルトプリンタを変更
    ''' </summary>
    ''' <param name="PI_PrinterName">プリンタ名</param>
    ''' <returns>処理結果</returns>
    ''' <remarks></remarks>
    Public Function FK01_SetDefaultPrinter(ByVal PI_PrinterName As String) As Integer
        ' Makes the named printer the Windows default, but only for names that contain "(リダイレクト"
        ' somewhere after the first character; any other name, including an empty one, returns
        ' -255 and does nothing. A return of 0 means rundll32 was started, not that the default
        ' actually changed, because the process is never waited on. Exceptions are shown in a
        ' message box rather than returned.
        Dim intRet As Integer = -255
        Dim strErrMsg As String = ""

        Try
            If PI_PrinterName = "" Then
                Exit Try
            End If

            If PI_PrinterName.IndexOf("(リダイレクト") > 0 Then
                Dim ps As ProcessStartInfo = New ProcessStartInfo()
                ps.FileName = "rundll32"
                ps.RedirectStandardInput = False
                ps.UseShellExecute = False
                ps.CreateNoWindow = True

                ' PrintUIEntry /y sets the default printer and /n names it. Double quotes are
                ' stripped from the name so the surrounding quotes keep it as one argument; for
                ' example, Office (リダイレクト 2) becomes printui.dll,PrintUIEntry /y /n "Office
                ' (リダイレクト 2)".
                ps.Arguments = "printui.dll,PrintUIEntry /y /n " & Chr(34) & PI_PrinterName.Replace(Chr(34), "") & Chr(34)
                ' The Using block only releases the Process object; rundll32 keeps running on its
                ' own.
                Using objProc As Process = Process.Start(ps)
                End Using

                intRet = 0
                Exit Try
            End If

        Catch ex As Exception
            Dim objStack As StackFrame
            objStack = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetMethod.ReflectedType.ToString & vbCrLf & objStack.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        FK01_SetDefaultPrinter = intRet

    End Function


    ''' <summary>
    ''' タイトルメニューの初期設定
    ''' </summary>
    ''' <param name="PI_MenuStrip">MenuStrip</param>
    ''' <remarks>タイトルメニューの初期設定を行う。</remarks>
    Public Sub FK01_SetTitleMenu(ByRef PI_MenuStrip As MenuStrip)
        ' Appends three top-level menus (processing screens, reports and master registration) to
        ' the given MenuStrip, and stores a program ID in the Tag of each submenu item. An item
        ' whose Tag equals gstrPgID is left out so a screen does not list itself; with gstrPgID
        ' "D11", for example, the processing menu gets six entries instead of seven. Items are
        ' added without clearing, so calling this twice duplicates the menus, and a Nothing strip
        ' makes the call do nothing.
        Dim strErrMsg As String = ""

        Dim mnuMain As ToolStripMenuItem
        Dim mnuSub As ToolStripMenuItem
        Dim strText As String
        Dim strTag As String

        Try
            If PI_MenuStrip Is Nothing Then
                Exit Try
            End If

            '処理画面
            mnuMain = New ToolStripMenuItem
            mnuMain.Text = "処理画面(&N)"
            PI_MenuStrip.Items.Add(mnuMain)

            ' Each loop bound must equal the highest Case number in its Select. An index with no
            ' Case falls to Case Else, which records a system-error message that the Finally block
            ' shows, and the loop keeps going.
            For intCnt As Integer = 0 To 6
                strText = ""
                strTag = ""
                Select Case intCnt
                    Case 0
                        strText = "見積受注入力(&J)"
                        strTag = "D06"
                    Case 1
                        strText = "売上入力(&U)"
                        strTag = "D11"
                    Case 2
                        strText = "発注入力(&H)"
                        strTag = "D21"
                    Case 3
                        strText = "仕入入力(&S)"
                        strTag = "D31"
                    Case 4
                        strText = "入出庫入力(&K)"
                        strTag = "D41"
                    Case 5
                        strText = "請求締切処理(&M)"
                        strTag = "LU10"
                    Case 6
                        strText = "支払締切処理(&N)"
                        strTag = "LS10"
                    Case Else
                        strErrMsg = "システムエラーです。（メニューの項目不一致）"
                End Select

                ' Empty text marks an index that adds no item: the separator, or an index that
                ' fell to Case Else.
                If strText <> "" Then
                    If gstrPgID <> strTag Then
                        mnuSub = New ToolStripMenuItem
                        mnuSub.Text = strText
                        mnuSub.Tag = strTag
                        mnuMain.DropDownItems.Add(mnuSub)
                    End If
                End If
            Next

            '帳票印刷
            mnuMain = New ToolStripMenuItem
            mnuMain.Text = "帳票類(&P)"
            PI_MenuStrip.Items.Add(mnuMain)

            For intCnt As Integer = 0 To 13
                strText = ""
                strTag = ""
                Select Case intCnt
                    Case 0
                        strText = "見積書(&M)"
                        strTag = "DL01"
                    Case 1
                        strText = "出庫伝票(&O)"
                        strTag = "DL02"
                    Case 2
                        strText = "納品書(&N)"
                        strTag = "DL11"
                    Case 3
                        strText = "注文書(&C)"
                        strTag = "DL21"
                    Case 4
                        strText = "請求書(&S)"
                        strTag = "DL18"
                    Case 5
                        ' The separator index sets no text, so the shared add-item code skips it.
                        ' This splits the report menu into single documents before the separator
                        ' and listing reports after it.
                        mnuMain.DropDownItems.Add(New ToolStripSeparator)
                    Case 6
                        strText = "見積明細表"
                        strTag = "LU03"
                    Case 7
                        strText = "受注明細表"
                        strTag = "LU06"
                    Case 8
                        strText = "売上明細表"
                        strTag = "LU01"
                    Case 9
                        strText = "発注明細表"
                        strTag = "LS01"
                    Case 10
                        strText = "仕入明細表"
                        strTag = "LS03"
                    Case 11
                        strText = "入出庫明細表"
                        strTag = "LZ01"
                    Case 12
                        strText = "在庫一覧表"
                        strTag = "LZ11"
                    Case 13
                        strText = "商品台帳"
                        strTag = "LZ12"
                    Case Else
                        strErrMsg = "システムエラーです。（メニューの項目不一致）"
                End Select

                If strText <> "" Then
                    If gstrPgID <> strTag Then
                        mnuSub = New ToolStripMenuItem
                        mnuSub.Text = strText
                        mnuSub.Tag = strTag
                        mnuMain.DropDownItems.Add(mnuSub)
                    End If
                End If
            Next

            'マスタ登録
            mnuMain = New ToolStripMenuItem
            mnuMain.Text = "マスタ登録(&M)"
            PI_MenuStrip.Items.Add(mnuMain)

            For intCnt As Integer = 0 To 2
                strText = ""
                strTag = ""
                Select Case intCnt
                    Case 0
                        strText = "得意先登録(&T)"
                        strTag = "M32"
                    Case 1
                        strText = "仕入先登録(&S)"
                        strTag = "M42"
                    Case 2
                        strText = "商品登録(&H)"
                        strTag = "M52"
                    Case Else
                        strErrMsg = "システムエラーです。（メニューの項目不一致）"
                End Select

                If strText <> "" Then
                    If gstrPgID <> strTag Then
                        mnuSub = New ToolStripMenuItem
                        mnuSub.Text = strText
                        mnuSub.Tag = strTag
                        mnuMain.DropDownItems.Add(mnuSub)
                    End If
                End If
            Next


        Catch ex As Exception
            Dim objStack As StackFrame
            objStack = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objStack.GetMethod.ReflectedType.ToString & vbCrLf & objStack.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                ' Errors from building the menu, including the item-mismatch message, appear as a
                ' warning dialog instead of being returned to the caller.
                MessageBox.Show(strErrMsg, "摘要登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

End Module
