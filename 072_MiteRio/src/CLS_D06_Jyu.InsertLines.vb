' Writes order data to the D06_JYU_HD header table and the D07_JYU_BD body table, with one SQL
' statement per function. Each function builds its statement as text and runs it through
' m_Com01.RunSql. It turns the result code into a Japanese message in PO_ErrMsg and returns 0 on
' success or -255 on any failure. One function deletes a header and two set its SYUKKA_ALL_FL: one
' forces 0, and the other derives the flag from the body rows. The other two insert a body row,
' either a normal line or a sub line whose amounts come from a second structure. The derived flag
' reads D07 rows, so it only sees body rows already written when it runs.
Option Strict On
Option Explicit On
Imports CASTCommon
Imports CASTCommon.ExcelUtil
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.CalcEngine
Partial Public Class CLS_D06_Jyu

    ''' <summary>
    ''' 受注データヘッダを削除する関数
    ''' </summary>
    ''' <param name="PI_KaisyaCd">(INP)会社コード</param>
    ''' <param name="PI_JDataNo">(INP)データNo</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常終了/0以外:異常終了</returns>
    ''' <remarks></remarks>
    Public Function Delete_D06_JYU_HD(ByVal PI_KaisyaCd As String, ByVal PI_JDataNo As Integer, ByRef PO_ErrMsg As String) As Integer

        '返り値初期化
        Delete_D06_JYU_HD = -255
        ' The return value stays -255 until the very end, so every early Exit Function and every
        ' exception reports failure to the caller.
        Try
            'エラーメッセージをクリア
            PO_ErrMsg = ""

            '**************************************************
            'データ削除処理
            '**************************************************
            '変数宣言
            Dim SQL As String = ""          'SQL
            Dim ErrNo As Integer            '関数戻り
            Dim iUpdCnt As Integer          '処理済みカウント
            '作成済SQL文削除
            SQL = ""
            ' The header is chosen by both data number and company code. Body rows in D07_JYU_BD
            ' are not touched by this statement.
            SQL = SQL & "DELETE FROM D06_JYU_HD "
            SQL = SQL & "WHERE "
            SQL = SQL & " JDATA_NO = " & PI_JDataNo & " AND "
            ' The company code goes through Com06_ForSql before it is placed inside quotes, while
            ' the integer data number is concatenated as digits.
            SQL = SQL & " KAISYA_CD = '" & Com06.Com06_ForSql(PI_KaisyaCd, False) & "' "
            'SQL実行
            Select Case m_Com01.RunSql(SQL, iUpdCnt)
                ' LockErr gets its own message so the user can tell that another process holds the
                ' row, as opposed to a general failure.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                                 "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Function
                ' Ok falls through to the assignment of 0 below. A delete that matches no row
                ' still comes back as Ok here, because the row count in iUpdCnt is not checked.
                Case Com01Def.Com01Err.Ok
                ' Any other result code, including PrKeyErr, is reported with the generic failure
                ' message.
                Case Else
                    PO_ErrMsg = "受注データヘッダの更新に失敗しました。" & vbCrLf & _
                                 "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Function
            End Select

            '返り値に正常終了をセット
            Delete_D06_JYU_HD = 0
        Catch ex As Exception
            ' GetFrame(0) of a fresh StackTrace is this method itself. The message therefore ends
            ' with the class name and the method name on separate lines, e.g.
            ' "MiteRio.CLS_D06_Jyu" and "Delete_D06_JYU_HD".
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            Dim sCurMedName As String = sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name()

            ' The message is the exception text, a blank line, then the location built from the
            ' frame above. The return value is left at -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sCurMedName
        End Try
    End Function

    ''' <summary>
    ''' 受注データヘッダの全数出荷済みフラグを「未出荷」に更新する関数
    ''' </summary>
    ''' <param name="PI_KaisyaCd">(INP)会社コード</param>
    ''' <param name="PI_JDataNo">(INP)データNo</param>
    ''' <param name="PI_MntYmd">(INP)更新日付</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常終了/0以外:異常終了</returns>
    ''' <remarks></remarks>
    Public Function Update_D06_JYU_HD_SyukkaAllFl_Mi(ByVal PI_KaisyaCd As String, _
                                                     ByVal PI_JDataNo As Integer, _
                                                     ByVal PI_MntYmd As String, _
                                                     ByRef PO_ErrMsg As String) As Integer

        '返り値初期化
        Update_D06_JYU_HD_SyukkaAllFl_Mi = -255
        ' Same shape as the delete: the SQL result or a thrown exception decides whether the -255
        ' default is replaced by 0.
        Try
            'エラーメッセージをクリア
            PO_ErrMsg = ""

            '**************************************************
            'データ更新処理
            '**************************************************
            '変数宣言
            Dim SQL As New System.Text.StringBuilder
                                    'SQL
            Dim ErrNo As Integer    '関数戻り
            Dim iUpdCnt As Integer  '処理済みカウント
            '作成済SQL文削除
            SQL.Length = 0
            ' This sets the flag to 0 without looking at any body rows. The function below
            ' computes the value from D07 instead.
            SQL.AppendLine("UPDATE D06_JYU_HD SET ")
            SQL.AppendLine(" SYUKKA_ALL_FL = 0, ")
            ' Every update and insert in this file stamps the literal 'D57' as MNT_PG_ID.
            SQL.AppendLine(" MNT_PG_ID = 'D57', ")
            ' The terminal name and, below, INPMAN come from the globals gstrTanmatuName and
            ' gstrInpMan, not from parameters.
            SQL.AppendLine(" MNT_PC_NM = '" & Com06.Com06_ForSql(gstrTanmatuName, False) & "', ")
            SQL.AppendLine(" MNT_YMD = '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")
            ' MNT_YMD and CHG_YMD both receive the same date parameter.
            SQL.AppendLine(" CHG_YMD = '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")
            SQL.AppendLine(" INPMAN = '" & Com06.Com06_ForSql(gstrInpMan, False) & "' ")
            SQL.AppendLine("WHERE ")
            ' Only the single header with this data number and company code is updated.
            SQL.AppendLine(" JDATA_NO = " & PI_JDataNo & " AND ")
            SQL.AppendLine(" KAISYA_CD = '" & Com06.Com06_ForSql(PI_KaisyaCd, False) & "' ")
            'SQL実行
            Select Case m_Com01.RunSql(SQL.ToString(), iUpdCnt)
                ' Only LockErr and the generic case are distinguished. An update that matches zero
                ' rows is still treated as success.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                                 "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Function
                Case Com01Def.Com01Err.Ok
                Case Else
                    PO_ErrMsg = "受注データヘッダの更新に失敗しました。" & vbCrLf & _
                                 "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Function
            End Select

            '返り値に正常終了をセット
            Update_D06_JYU_HD_SyukkaAllFl_Mi = 0
        Catch ex As Exception
            ' Builds the same class-and-method location text as the delete function's handler.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            Dim sCurMedName As String = sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name()

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sCurMedName
        End Try
    End Function

    ''' <summary>
    ''' 受注データヘッダの全数出荷済みフラグを更新する関数
    ''' </summary>
    ''' <param name="PI_KaisyaCd">(INP)会社コード</param>
    ''' <param name="PI_JDataNo">(INP)データNo</param>
    ''' <param name="PI_MntYmd">(INP)更新日付</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常終了/0以外:異常終了</returns>
    ''' <remarks></remarks>
    Public Function Update_D06_JYU_HD_SyukkaAllFl(ByVal PI_KaisyaCd As String, _
                                                  ByVal PI_JDataNo As Integer, _
                                                  ByVal PI_MntYmd As String, _
                                                  ByRef PO_ErrMsg As String) As Integer

        '返り値初期化
        Update_D06_JYU_HD_SyukkaAllFl = -255
        ' Returns 0 only when RunSql reports Ok. Otherwise the return stays -255 and PO_ErrMsg
        ' holds the reason.
        Try
            'エラーメッセージをクリア
            PO_ErrMsg = ""

            '**************************************************
            'データ更新処理
            '**************************************************
            '変数宣言
            Dim SQL As New System.Text.StringBuilder
                                    'SQL
            Dim ErrNo As Integer    '関数戻り
            Dim iUpdCnt As Integer  '処理済みカウント
            '作成済SQL文削除
            SQL.Length = 0
            ' This uses the UPDATE ... FROM form with a join, so the new flag can be computed from
            ' body rows in the same statement.
            SQL.AppendLine("UPDATE D06_JYU_HD SET ")
            ' A.SYUKKA_FL can only be 0, because the subquery filters on SYUKKA_FL = 0. When no
            ' unshipped line matches, the LEFT JOIN yields NULL and ISNULL turns it into 1. For
            ' example, with three normal lines where one has SYUKKA_FL 0, the result is 0. With
            ' all three at 1, or with no body lines at all, the result is 1.
            SQL.AppendLine(" SYUKKA_ALL_FL = ISNULL(A.SYUKKA_FL,1), ")
            SQL.AppendLine(" MNT_PG_ID = 'D57', ")
            SQL.AppendLine(" MNT_PC_NM = '" & Com06.Com06_ForSql(gstrTanmatuName, False) & "', ")
            SQL.AppendLine(" MNT_YMD = '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")
            SQL.AppendLine(" CHG_YMD = '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")
            SQL.AppendLine(" INPMAN = '" & Com06.Com06_ForSql(gstrInpMan, False) & "' ")
            ' The alias D06 in this FROM clause is the row being updated. The inner D06 alias
            ' inside the subquery is separate.
            SQL.AppendLine("FROM ")
            SQL.AppendLine("D06_JYU_HD AS D06 ")
            SQL.AppendLine("LEFT JOIN ( ")
            ' DISTINCT collapses several unshipped lines into one row per data number. That keeps
            ' the join from matching the updated header more than once.
            SQL.AppendLine("SELECT DISTINCT ")
            SQL.AppendLine(" D06.JDATA_NO, D07.SYUKKA_FL ")
            SQL.AppendLine("FROM ")
            SQL.AppendLine(" D06_JYU_HD AS D06 ")
            SQL.AppendLine("INNER JOIN D07_JYU_BD AS D07 ON ")
            SQL.AppendLine(" D07.JDATA_NO = D06.JDATA_NO AND ")
            ' Only rows with GYO_SYU_FL 0 count. These are the rows Insert_D07_JYU_BD_NrmLine
            ' writes, so sub lines never affect the flag.
            SQL.AppendLine(" D07.GYO_SYU_FL = 0 AND ")
            SQL.AppendLine(" D07.KAISYA_CD = D06.KAISYA_CD ")
            SQL.AppendLine("WHERE ")
            ' The body rows are filtered to unshipped ones here, which is why a missing join row
            ' means "all shipped".
            SQL.AppendLine(" D07.SYUKKA_FL = 0 AND ")
            SQL.AppendLine(" D06.JDATA_NO = " & PI_JDataNo & " AND ")
            SQL.AppendLine(" D06.KAISYA_CD = '" & Com06.Com06_ForSql(PI_KaisyaCd, False) & "' ")
            SQL.AppendLine(") AS A ON ")
            ' The join is on JDATA_NO alone. The company code is already fixed inside the subquery
            ' and in the outer WHERE below.
            SQL.AppendLine("A.JDATA_NO = D06.JDATA_NO ")
            SQL.AppendLine("WHERE ")
            ' The same data number and company code appear twice, once inside the subquery and
            ' once here, and both must match the same header.
            SQL.AppendLine(" D06.JDATA_NO = " & PI_JDataNo & " AND ")
            SQL.AppendLine(" D06.KAISYA_CD = '" & Com06.Com06_ForSql(PI_KaisyaCd, False) & "' ")
            'SQL実行
            Select Case m_Com01.RunSql(SQL.ToString(), iUpdCnt)
                ' The lock message names the all-shipped flag, unlike the message in the function
                ' that forces the flag to 0.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、全数出荷済みフラグの更新処理ができませんでした。" & vbCrLf & _
                                 "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Function
                ' As in the other updates, success does not depend on how many rows were affected.
                Case Com01Def.Com01Err.Ok
                Case Else
                    PO_ErrMsg = "受注データヘッダの全数出荷済みフラグの更新に失敗しました。" & vbCrLf & _
                                 "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Function
            End Select

            '返り値に正常終了をセット
            Update_D06_JYU_HD_SyukkaAllFl = 0
        Catch ex As Exception
            ' Same location capture as the other handlers. The frame is taken inside this method,
            ' so the name reported is this function's.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            Dim sCurMedName As String = sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name()

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sCurMedName
        End Try
    End Function

    ''' <summary>
    '''受注データボディをに追加する関数(通常処理対象行)
    ''' </summary>
    ''' <param name="PI_KaisyaCd">(INP)会社コード</param>
    ''' <param name="PI_JDataNo">(INP)データNo</param>
    ''' <param name="PI_JyuNo">(INP)受注No</param>
    ''' <param name="PI_BdStruct">(INP)追加する受注データボディ構造体</param>
    ''' <param name="PI_MntYmd">(INP)登録日付</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常終了/0以外:異常終了</returns>
    ''' <remarks></remarks>
    Public Function Insert_D07_JYU_BD_NrmLine(ByVal PI_KaisyaCd As String, _
                                              ByVal PI_JDataNo As Integer, _
                                              ByVal PI_JyuNo As String, _
                                              ByRef PI_BdStruct As gtypJyuBd, _
                                              ByVal PI_MntYmd As String, _
                                              ByRef PO_ErrMsg As String) As Integer

        '返り値初期化
        Insert_D07_JYU_BD_NrmLine = -255
        ' Inserts exactly one D07 row with GYO_SYU_FL 0. All values come from PI_BdStruct except
        ' the keys, the dates and the fixed literals.
        Try
            'エラーメッセージをクリア
            PO_ErrMsg = ""

            '**************************************************
            ' 追加実行処理
            '**************************************************
            '変数宣言
            Dim SQL As New System.Text.StringBuilder
                                    'SQL
            Dim ErrNo As Integer    '関数戻り
            Dim iUpdCnt As Integer  '処理済件数
            Dim iGyoSyu As Integer  '行種類フラグ
            '作成済SQL文削除
            SQL.Length = 0
            ' The column list and the VALUES list below must stay in the same order, 45 entries
            ' each. Adding a column means adding a value at the matching position.
            SQL.AppendLine("INSERT INTO D07_JYU_BD (")
            SQL.AppendLine(" KAISYA_CD, ")
            SQL.AppendLine(" JDATA_NO, ")
            SQL.AppendLine(" JYU_NO, ")
            SQL.AppendLine(" JMEI_SEQ, ")
            SQL.AppendLine(" LINE_NO, ")
            SQL.AppendLine(" MDATA_NO, ")
            SQL.AppendLine(" MIT_NO, ")
            SQL.AppendLine(" GYO_SYU_FL, ")
            SQL.AppendLine(" DENKU_CD, ")
            SQL.AppendLine(" SYUKKA_FL, ")
            SQL.AppendLine(" SOUKO_CD, ")
            SQL.AppendLine(" HIN_CD, ")
            SQL.AppendLine(" HIN_NM1, ")
            SQL.AppendLine(" KIKAKU, ")
            SQL.AppendLine(" HIN_SYU_CD, ")
            SQL.AppendLine(" KAZEI_CD, ")
            SQL.AppendLine(" ZEIRIT, ")
            SQL.AppendLine(" SUR, ")
            SQL.AppendLine(" TANI_NM, ")
            SQL.AppendLine(" TANKA, ")
            SQL.AppendLine(" KIN, ")
            SQL.AppendLine(" ZEIOFF, ")
            SQL.AppendLine(" ZEI, ")
            SQL.AppendLine(" IKKATUZEI, ")
            SQL.AppendLine(" GENTANKA, ")
            SQL.AppendLine(" GENKA, ")
            SQL.AppendLine(" GEN_ZEIOFF, ")
            SQL.AppendLine(" GEN_ZEI, ")
            SQL.AppendLine(" HAIT_KBN, ")
            SQL.AppendLine(" HENK_KBN, ")
            SQL.AppendLine(" HENK_YMD, ")
            SQL.AppendLine(" TUKISU, ")
            SQL.AppendLine(" NISSU, ")
            SQL.AppendLine(" HOSYO_NISSU, ")
            SQL.AppendLine(" IDLE_VALID_FL, ")
            SQL.AppendLine(" BIKOU, ")
            SQL.AppendLine(" SIRSK_CD, ")
            SQL.AppendLine(" CHECK_MK, ")
            SQL.AppendLine(" MNT_PG_ID, ")
            SQL.AppendLine(" MNT_PC_NM, ")
            SQL.AppendLine(" TRK_YMD, ")
            SQL.AppendLine(" MNT_YMD, ")
            SQL.AppendLine(" CHG_YMD, ")
            SQL.AppendLine(" INPMAN, ")
            SQL.AppendLine(" CNTER ")
            SQL.AppendLine(") VALUES (")
            ' Text values go through Com06_ForSql inside single quotes. Numeric structure fields
            ' are concatenated as they convert to text.
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_KaisyaCd, False) & "', ")
            SQL.AppendLine(" " & PI_JDataNo & ", ")
            ' Order numbers are trimmed and right-aligned to 9 characters, so " 123" becomes six
            ' spaces followed by "123". A value longer than 9 characters after trimming is kept
            ' whole, and a Nothing value throws, which the Catch turns into -255.
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_JyuNo.Trim.PadLeft(9), False) & "', ")
            SQL.AppendLine(" " & PI_BdStruct.JMEI_SEQ & ", ")
            SQL.AppendLine(" " & PI_BdStruct.LINE_NO & ", ")
            SQL.AppendLine(" " & PI_BdStruct.MDATA_NO & ", ")
            ' MIT_NO gets the same trim and 9-character left padding as JYU_NO.
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.MIT_NO.Trim.PadLeft(9), False) & "', ")
            ' This is the GYO_SYU_FL value: a normal line is always written as 0, which is the
            ' kind Update_D07_JYU_HD_SyukkaAllFl counts.
            SQL.AppendLine(" " & 0 & ", ")
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.DENKU_CD, False) & "', ")
            ' For these three DENKU_CD values, SYUKKA_FL is forced to 1 whatever the structure
            ' holds. These lines therefore never make the header's all-shipped flag 0.
            If PI_BdStruct.DENKU_CD = "961" OrElse PI_BdStruct.DENKU_CD = "971" OrElse PI_BdStruct.DENKU_CD = "490" Then
                SQL.AppendLine(" " & 1 & ", ")
            Else
                ' For every other DENKU_CD, the structure's own shipped flag is written unchanged.
                SQL.AppendLine(" " & PI_BdStruct.SYUKKA_FL & ", ")
            End If
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.SOUKO_CD, False) & "', ")
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.HIN_CD, False) & "', ")
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.HIN_NM1, False) & "', ")
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.KIKAKU, False) & "', ")
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.HIN_SYU_CD, False) & "', ")
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.KAZEI_CD, False) & "', ")
            SQL.AppendLine(" " & PI_BdStruct.ZEIRIT & ", ")
            SQL.AppendLine(" " & PI_BdStruct.SUR & ", ")
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.TANI_NM, False) & "', ")
            SQL.AppendLine(" " & PI_BdStruct.TANKA & ", ")
            SQL.AppendLine(" " & PI_BdStruct.KIN & ", ")
            SQL.AppendLine(" " & PI_BdStruct.ZEIOFF & ", ")
            SQL.AppendLine(" " & PI_BdStruct.ZEI & ", ")
            SQL.AppendLine(" " & PI_BdStruct.IKKATUZEI & ", ")
            SQL.AppendLine(" " & PI_BdStruct.GENTANKA & ", ")
            SQL.AppendLine(" " & PI_BdStruct.GENKA & ", ")
            SQL.AppendLine(" " & PI_BdStruct.GEN_ZEIOFF & ", ")
            SQL.AppendLine(" " & PI_BdStruct.GEN_ZEI & ", ")
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.HAIT_KBN, False) & "', ")
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.HENK_KBN, False) & "', ")
            ' HENK_YMD is placed between quotes directly, without going through Com06_ForSql like
            ' the other text fields.
            SQL.AppendLine(" '" & PI_BdStruct.HENK_YMD & "', ")
            SQL.AppendLine(" " & PI_BdStruct.TUKISU & ", ")
            SQL.AppendLine(" " & PI_BdStruct.NISSU & ", ")
            SQL.AppendLine(" " & PI_BdStruct.HOSYO_NISSU & ", ")
            SQL.AppendLine(" " & PI_BdStruct.IDLE_VALID_FL & ", ")
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.BIKOU, False) & "', ")
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.SIRSK_CD, False) & "', ")
            SQL.AppendLine(" " & PI_BdStruct.CHECK_MK & ", ")
            SQL.AppendLine(" 'D57', ")
            SQL.AppendLine(" '" & Com06.Com06_ForSql(gstrTanmatuName, False) & "', ")
            ' TRK_YMD, MNT_YMD and CHG_YMD all receive the same PI_MntYmd value.
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")
            ' INPMAN comes from the body structure here, whereas the header updates take it from
            ' the global gstrInpMan.
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.INPMAN, False) & "', ")
            ' CNTER always starts at 0 for a newly inserted row.
            SQL.AppendLine(" " & 0 & " ")
            SQL.AppendLine(") ")
            'SQL実行
            Select Case m_Com01.RunSql(SQL.ToString(), iUpdCnt)
                ' PrKeyErr has its own message because a duplicate key is expected when the same
                ' row is inserted twice. The message shows the data number, the line sequence and
                ' line kind 0.
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf & _
                     "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "]　行種類フラグ[" & 0 & "])"
                    Exit Function
                ' A lock failure and a key failure both leave the return at -255. Only the message
                ' text tells them apart.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                  "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "]　行種類フラグ[" & 0 & "])"
                    Exit Function
                Case Com01Def.Com01Err.Ok
                    '処理なし
                Case Else
                    ' Any result other than Ok, PrKeyErr or LockErr is reported with this generic
                    ' message.
                    PO_ErrMsg = "受注データボディの追加に失敗しました。" & vbCrLf & _
                                 "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "]　行種類フラグ[" & 0 & "])"
                    Exit Function
            End Select

            '返り値に正常終了をセット
            Insert_D07_JYU_BD_NrmLine = 0
        Catch ex As Exception
            ' Same handler as above: PO_ErrMsg receives the exception text plus this class and
            ' method name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            Dim sCurMedName As String = sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name()

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sCurMedName
        End Try
    End Function

    ''' <summary>
    '''受注データボディをに追加する関数(定型処理対象行)
    ''' </summary>
    ''' <param name="PI_KaisyaCd">(INP)会社コード</param>
    ''' <param name="PI_JDataNo">(INP)データNo</param>
    ''' <param name="PI_JyuNo">(INP)受注No</param>
    ''' <param name="PI_BdStruct">(INP)追加する受注データボディ構造体</param>
    ''' <param name="PI_GyoSyuFl">(INP)登録する行の行種類フラグ</param>
    ''' <param name="PI_Bd2Struct">(INP)追加する受注データボディ構造体(定型処理対象行)</param>
    ''' <param name="PI_MntYmd">(INP)登録日付</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常終了/0以外:異常終了</returns>
    ''' <remarks></remarks>
    Public Function Insert_D07_JYU_BD_SubLine(ByVal PI_KaisyaCd As String, _
                                              ByVal PI_JDataNo As Integer, _
                                              ByVal PI_JyuNo As String, _
                                              ByRef PI_BdStruct As gtypJyuBd, _
                                              ByVal PI_GyoSyuFl As FKDef.genmGyoSyuFl, _
                                              ByRef PI_Bd2Struct As gtypJyuBd2, _
                                              ByVal PI_MntYmd As String, _
                                              ByRef PO_ErrMsg As String) As Integer

        '返り値初期化
        Insert_D07_JYU_BD_SubLine = -255
        ' Inserts one D07 row whose kind is given by PI_GyoSyuFl. Key and descriptive fields come
        ' from PI_BdStruct, and the tax and money fields from PI_Bd2Struct.
        Try
            'エラーメッセージをクリア
            PO_ErrMsg = ""

            '**************************************************
            ' 追加実行処理
            '**************************************************
            '変数宣言
            Dim SQL As New System.Text.StringBuilder
                                    'SQL
            Dim ErrNo As Integer    '関数戻り
            Dim iUpdCnt As Integer  '処理済件数
            Dim iGyoSyu As Integer  '行種類フラグ
            '作成済SQL文削除
            SQL.Length = 0
            ' The column order matches Insert_D07_JYU_BD_NrmLine, and the two VALUES lists line up
            ' position by position.
            SQL.AppendLine("INSERT INTO D07_JYU_BD (")
            SQL.AppendLine(" KAISYA_CD, ")
            SQL.AppendLine(" JDATA_NO, ")
            SQL.AppendLine(" JYU_NO, ")
            SQL.AppendLine(" JMEI_SEQ, ")
            SQL.AppendLine(" LINE_NO, ")
            SQL.AppendLine(" MDATA_NO, ")
            SQL.AppendLine(" MIT_NO, ")
            SQL.AppendLine(" GYO_SYU_FL, ")
            SQL.AppendLine(" DENKU_CD, ")
            SQL.AppendLine(" SYUKKA_FL, ")
            SQL.AppendLine(" SOUKO_CD, ")
            SQL.AppendLine(" HIN_CD, ")
            SQL.AppendLine(" HIN_NM1, ")
            SQL.AppendLine(" KIKAKU, ")
            SQL.AppendLine(" HIN_SYU_CD, ")
            SQL.AppendLine(" KAZEI_CD, ")
            SQL.AppendLine(" ZEIRIT, ")
            SQL.AppendLine(" SUR, ")
            SQL.AppendLine(" TANI_NM, ")
            SQL.AppendLine(" TANKA, ")
            SQL.AppendLine(" KIN, ")
            SQL.AppendLine(" ZEIOFF, ")
            SQL.AppendLine(" ZEI, ")
            SQL.AppendLine(" IKKATUZEI, ")
            SQL.AppendLine(" GENTANKA, ")
            SQL.AppendLine(" GENKA, ")
            SQL.AppendLine(" GEN_ZEIOFF, ")
            SQL.AppendLine(" GEN_ZEI, ")
            SQL.AppendLine(" HAIT_KBN, ")
            SQL.AppendLine(" HENK_KBN, ")
            SQL.AppendLine(" HENK_YMD, ")
            SQL.AppendLine(" TUKISU, ")
            SQL.AppendLine(" NISSU, ")
            SQL.AppendLine(" HOSYO_NISSU, ")
            SQL.AppendLine(" IDLE_VALID_FL, ")
            SQL.AppendLine(" BIKOU, ")
            SQL.AppendLine(" SIRSK_CD, ")
            SQL.AppendLine(" CHECK_MK, ")
            SQL.AppendLine(" MNT_PG_ID, ")
            SQL.AppendLine(" MNT_PC_NM, ")
            SQL.AppendLine(" TRK_YMD, ")
            SQL.AppendLine(" MNT_YMD, ")
            SQL.AppendLine(" CHG_YMD, ")
            SQL.AppendLine(" INPMAN, ")
            SQL.AppendLine(" CNTER ")
            SQL.AppendLine(") VALUES (")
            ' The company code, data number and the padded JYU_NO/MIT_NO are built exactly as for
            ' a normal line, so both kinds share the same keys.
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_KaisyaCd, False) & "', ")
            SQL.AppendLine(" " & PI_JDataNo & ", ")
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_JyuNo.Trim.PadLeft(9), False) & "', ")
            SQL.AppendLine(" " & PI_BdStruct.JMEI_SEQ & ", ")
            SQL.AppendLine(" " & PI_BdStruct.LINE_NO & ", ")
            SQL.AppendLine(" " & PI_BdStruct.MDATA_NO & ", ")
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.MIT_NO.Trim.PadLeft(9), False) & "', ")
            ' The line kind comes from the enum parameter rather than the literal 0. Rows written
            ' here are therefore not counted by Update_D07_JYU_HD_SyukkaAllFl unless this value is
            ' 0.
            SQL.AppendLine(" " & PI_GyoSyuFl & ", ")
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.DENKU_CD, False) & "', ")
            ' SYUKKA_FL is written straight from the structure. The DENKU_CD override used for
            ' normal lines is not applied here.
            SQL.AppendLine(" " & PI_BdStruct.SYUKKA_FL & ", ")
            ' SOUKO_CD is written as an empty string for every sub line.
            SQL.AppendLine(" '', ")
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.HIN_CD, False) & "', ")
            ' Only a KihonLine gets the literal name '基本料' in HIN_NM1. Other kinds leave it empty,
            ' and KIKAKU on the next value is always empty.
            If PI_GyoSyuFl = FKDef.genmGyoSyuFl.KihonLine Then
                SQL.AppendLine(" '基本料', ")
            Else
                SQL.AppendLine(" '', ")
            End If
            SQL.AppendLine(" '', ")
            ' HIN_SYU_CD is set to '061' only for a KihonLine and left empty for other kinds.
            If PI_GyoSyuFl = FKDef.genmGyoSyuFl.KihonLine Then
                SQL.AppendLine(" '061', ")
            Else
                SQL.AppendLine(" '', ")
            End If
            ' From KAZEI_CD through GEN_ZEI, the values are read from PI_Bd2Struct. The exceptions
            ' are the quantity and unit name, which come from PI_BdStruct.
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_Bd2Struct.KAZEI_CD, False) & "', ")
            SQL.AppendLine(" " & PI_Bd2Struct.ZEIRIT & ", ")
            ' The quantity and unit name are shared with the base line in PI_BdStruct, while the
            ' unit price and amounts below are the sub line's own.
            SQL.AppendLine(" " & PI_BdStruct.SUR & ", ")
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.TANI_NM, False) & "', ")
            SQL.AppendLine(" " & PI_Bd2Struct.TANKA & ", ")
            SQL.AppendLine(" " & PI_Bd2Struct.KIN & ", ")
            SQL.AppendLine(" " & PI_Bd2Struct.ZEIOFF & ", ")
            SQL.AppendLine(" " & PI_Bd2Struct.ZEI & ", ")
            SQL.AppendLine(" " & PI_Bd2Struct.IKKATUZEI & ", ")
            SQL.AppendLine(" " & PI_Bd2Struct.GENTANKA & ", ")
            SQL.AppendLine(" " & PI_Bd2Struct.GENKA & ", ")
            SQL.AppendLine(" " & PI_Bd2Struct.GEN_ZEIOFF & ", ")
            SQL.AppendLine(" " & PI_Bd2Struct.GEN_ZEI & ", ")
            ' From HAIT_KBN onward, the values come from PI_BdStruct again, as for a normal line.
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.HAIT_KBN, False) & "', ")
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.HENK_KBN, False) & "', ")
            SQL.AppendLine(" '" & PI_BdStruct.HENK_YMD & "', ")
            SQL.AppendLine(" " & PI_BdStruct.TUKISU & ", ")
            SQL.AppendLine(" " & PI_BdStruct.NISSU & ", ")
            SQL.AppendLine(" " & PI_BdStruct.HOSYO_NISSU & ", ")
            SQL.AppendLine(" " & PI_BdStruct.IDLE_VALID_FL & ", ")
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.BIKOU, False) & "', ")
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.SIRSK_CD, False) & "', ")
            SQL.AppendLine(" " & PI_BdStruct.CHECK_MK & ", ")
            SQL.AppendLine(" 'D57', ")
            SQL.AppendLine(" '" & Com06.Com06_ForSql(gstrTanmatuName, False) & "', ")
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_MntYmd, False) & "', ")
            ' INPMAN again comes from the body structure, and CNTER starts at 0 on the next value.
            SQL.AppendLine(" '" & Com06.Com06_ForSql(PI_BdStruct.INPMAN, False) & "', ")
            SQL.AppendLine(" " & 0 & " ")
            SQL.AppendLine(") ")
            'SQL実行
            Select Case m_Com01.RunSql(SQL.ToString(), iUpdCnt)
                ' The messages include the actual PI_GyoSyuFl value, so lines of different kinds
                ' with the same sequence can be told apart.
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "既に同じ主キーをもつデータが登録されているため、登録できませんでした。" & vbCrLf & _
                     "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "]　行種類フラグ[" & PI_GyoSyuFl & "])"
                    Exit Function
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                  "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "]　行種類フラグ[" & PI_GyoSyuFl & "])"
                    Exit Function
                Case Com01Def.Com01Err.Ok
                    '処理なし
                Case Else
                    ' Any result code not handled above falls here and leaves the return at -255.
                    PO_ErrMsg = "受注データボディの追加に失敗しました。" & vbCrLf & _
                                 "(受注データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[" & PI_BdStruct.JMEI_SEQ & "]　行種類フラグ[" & PI_GyoSyuFl & "])"
                    Exit Function
            End Select

            '返り値に正常終了をセット
            Insert_D07_JYU_BD_SubLine = 0
        Catch ex As Exception
            ' Same location capture as in the other four functions, naming
            ' Insert_D07_JYU_BD_SubLine.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            Dim sCurMedName As String = sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name()

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sCurMedName
        End Try
    End Function
End Class
