' Reads and rewrites the 整備単価 master (M71_SEIBI_TANKA) for the company code in FK01.gstrKaiCd,
' running every query through the Com01 object given to the constructor. Both GetSeibiTnk
' overloads run the SELECT built by FncMakeSqlRead. That query joins in the category and supplier
' names and applies the code range held in m_Joken, so m_Joken must be set before reading. One
' overload copies the rows into gtypSeibiTnk values and the other fills a DataSet owned by the
' caller. FncUpdate replaces all lines of one category: it can open a transaction, locks the rows
' through FncLockMyRec, deletes them and inserts the kept entries again with new line numbers. The
' public methods return 0 on success and another code otherwise, usually with a message in
' PO_ErrMsg.
Option Strict On
Option Explicit On

Public Class CLS_M71_SeibiTnk
    'クラス名
    Private Const C_CLASS_NAME As String = "CLS_M71_001"
    '汎用クラスおよび構造体の定義
    Public m_Com01 As Com01                     '汎用クラス
    ''' <summary>
    ''' Search range that FncMakeSqlRead reads when it builds the query. VB compares Nothing as
    ''' equal to "", so a field that was never set adds no bound, the same as an empty one.
    ''' </summary>
    Public m_Joken As gtypSearch                '検索条件

    '========================================================================================
    '機能      : 構造体
    '
    '返り値    : 無し
    '
    '機能説明  : 
    '
    '備考      : なし
    '========================================================================================
    Public Structure gtypSearch
        ''' <summary>
        ''' Inclusive lower bound on SEIBI_BNR_CD, compared as a string in SQL, like the upper bound
        ''' below it.
        ''' </summary>
        Public SeibiBnrCdFr As String   '検索条件 整備分類コード 開始
        Public SeibiBnrCdTo As String   '検索条件 整備分類コード 終了

        Public Sub Initialize()
            SeibiBnrCdFr = ""
            SeibiBnrCdTo = ""
        End Sub
    End Structure

    '========================================================================================
    '機能      : 整備単価構造体
    '
    '返り値    : なし
    '
    '機能説明  : 
    '
    '備考      : なし
    '========================================================================================
    Public Structure gtypSeibiTnk
        ''' <summary>
        ''' One line of the master as SetToStruct fills it. FncUpdate does not write back
        ''' SEIBI_BNR_NM and SIRSK_RM, which come from the joined tables, or CNTER, and it sets
        ''' TRK_YMD and MNT_YMD from server time.
        ''' </summary>
        Public SEIBI_BNR_CD As String           '整備分類コード
        Public SEIBI_BNR_NM As String           '整備分類名
        Public LINE_NO As Integer               '行№
        Public SEIBI_NM As String               '整備名称
        Public TANKA As Decimal                 '整備単価
        Public GENTANKA As Decimal              '整備原単価
        Public SIRSK_CD As String               '仕入先コード
        Public SIRSK_RM As String               '仕入先名称
        ''' <summary>
        ''' SetToStruct stores this as text in yyyy/MM/dd HH:mm:ss form.
        ''' </summary>
        Public TRK_YMD As String                '登録日時
        Public MNT_YMD As String                '保守日時
        Public INPMAN As String                 '入力者
        Public CNTER As Integer                 'カウンタ
        ''' <summary>
        ''' FncUpdate only tests for Del, so it inserts Skip, Add and Upd entries alike.
        ''' </summary>
        Public KousinSiji As MstDef.defKousin   '更新指示 1:追加 2:更新 -1:削除

        Public Sub Initialize()
            SEIBI_BNR_CD = ""
            SEIBI_BNR_NM = ""
            LINE_NO = 0
            SEIBI_NM = ""
            TANKA = 0
            GENTANKA = 0
            SIRSK_CD = ""
            SIRSK_RM = ""
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            ' -1 marks a counter that has not been read; SetToStruct overwrites it with the stored
            ' CNTER.
            CNTER = -1
            KousinSiji = MstDef.defKousin.Skip
        End Sub
    End Structure

    '========================================================================================
    '機能      : イニシャライズ
    '
    '返り値    : 無し
    '
    '機能説明  : 
    '
    '備考      : なし
    '========================================================================================
    Public Sub New(ByRef PI_Com01 As Com01)
        ' Every query goes through this object, so a missing one is rejected here rather than on
        ' the first call.
        If PI_Com01 Is Nothing Then
            Throw New Exception("CLS_M71_001初期化エラー  PI_Com01がNothingです")
        End If

        m_Com01 = PI_Com01
    End Sub

    '========================================================================================
    '機能      : 整備単価取得関数
    '
    '返り値    : なし
    '
    '機能説明  : 
    '
    '備考      : なし
    '========================================================================================
    Public Function GetSeibiTnk(ByRef PO_DataList As List(Of gtypSeibiTnk), _
                               ByRef PO_ErrMsg As String) As Integer

        Dim lngFncRtn As Integer                '関数戻り値
        Dim strSql As String                    'SQL文
        Dim comErr As Com01Def.Com01Err         '汎用クラスのエラーリターン値
        Dim ds As DataSet = Nothing
        Dim strSeibiTnk As gtypSeibiTnk

        ' -255 remains the result for any path that exits early without setting a code, including
        ' caught exceptions.
        lngFncRtn = -255
        strSeibiTnk = New gtypSeibiTnk

        Try
            PO_ErrMsg = ""

            If PO_DataList Is Nothing Then
                PO_ErrMsg = "整備単価データを設定するリストがNothingです"
                Exit Try
            Else
                ' The list is emptied before the query, so after any later failure the caller gets
                ' an empty list rather than stale rows.
                PO_DataList.Clear()
            End If

            strSql = ""
            strSql = FncMakeSqlRead()

            ds = New DataSet

            ' With an empty table name the result lands in ds.Tables(0), which the loop below
            ' reads.
            comErr = m_Com01.ExecuteAdapter(strSql, ds, "")

            ' Results below Ok are failures and return -255 with a message. Inv returns 15 with no
            ' message and an empty list, so callers can tell it apart from an error.
            If comErr < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "整備単価マスタの読み込みに失敗しました。"
                Exit Try
            ElseIf comErr = Com01Def.Com01Err.Inv Then
                lngFncRtn = 15
                ' Setting ds to Nothing after disposing it keeps the Finally block from disposing
                ' it a second time.
                ds.Dispose()
                ds = Nothing
                Exit Try
            Else
                ' strSeibiTnk is a structure, so each Add stores a copy, and reusing one variable
                ' across rows does not link the entries. Rows arrive sorted by category code and
                ' then by line number.
                For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                    Call SetToStruct(ds.Tables(0).Rows(i), strSeibiTnk)
                    PO_DataList.Add(strSeibiTnk)
                Next i
                ds.Dispose()
                ds = Nothing
            End If


            lngFncRtn = 0

            Exit Try

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message gets the exception text
            ' followed by the class name and the method name.
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message _
                            & vbCrLf & vbCrLf _
                            & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                            & st.GetFrame(0).GetMethod.Name

        Finally
            ' Errors from Dispose are swallowed so they cannot replace the result or message
            ' already set.
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception

            End Try
        End Try

        Return lngFncRtn
    End Function

    ''' <summary>
    ''' Initialize runs first so no value from the previous row survives. The joined names are never
    ''' DBNull because the query wraps them in IsNull(..., ''), and the dates use the invariant
    ''' culture so their text does not depend on regional settings.
    ''' </summary>
    Private Sub SetToStruct(ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypSeibiTnk)
        PO_Struct.Initialize()
        With PI_DataRow
            PO_Struct.SEIBI_BNR_CD = CStr(.Item("SEIBI_BNR_CD"))
            PO_Struct.SEIBI_BNR_NM = CStr(.Item("SEIBI_BNR_NM"))
            PO_Struct.LINE_NO = CInt(.Item("LINE_NO"))
            PO_Struct.SEIBI_NM = CStr(.Item("SEIBI_NM"))
            PO_Struct.TANKA = CDec(.Item("TANKA"))
            PO_Struct.GENTANKA = CDec(.Item("GENTANKA"))
            PO_Struct.SIRSK_CD = CStr(.Item("SIRSK_CD"))
            PO_Struct.SIRSK_RM = CStr(.Item("SIRSK_RM"))
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = CStr(.Item("INPMAN"))
            PO_Struct.CNTER = CInt(.Item("CNTER"))
        End With
    End Sub


    '========================================================================================
    '機能      : 整備単価取得関数
    '
    '返り値    : なし
    '
    '機能説明  : 
    '
    '備考      : なし
    '========================================================================================
    Public Function GetSeibiTnk(ByRef PO_Ds As DataSet, _
                               ByRef PI_TableNm As String, _
                               ByRef PO_ErrMsg As String) As Integer

        ' Runs the same query as the list overload into the table named PI_TableNm. PO_Ds belongs
        ' to the caller, so it is neither cleared nor disposed here.
        Dim lngFncRtn As Integer                    '関数戻り値
        Dim strSql As String                        'SQL文
        Dim comErr As Com01Def.Com01Err            '汎用クラスのエラーリターン値

        lngFncRtn = -255

        Try
            PO_ErrMsg = ""

            If PO_Ds Is Nothing Then
                PO_ErrMsg = "整備単価データを設定するDataSetがNothingです"
                Exit Try
            End If

            strSql = ""
            strSql = FncMakeSqlRead()

            comErr = m_Com01.ExecuteAdapter(strSql, PO_Ds, PI_TableNm)

            ' Same codes as the list overload: -255 with a message on failure, 15 for Inv, and 0
            ' otherwise.
            If comErr < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "整備単価マスタの読み込みに失敗しました。"
                Exit Try
            ElseIf comErr = Com01Def.Com01Err.Inv Then
                lngFncRtn = 15
                Exit Try
            End If


            lngFncRtn = 0

            Exit Try

        Catch ex As Exception
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message _
                            & vbCrLf & vbCrLf _
                            & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                            & st.GetFrame(0).GetMethod.Name
        End Try

        Return lngFncRtn
    End Function

    ''' <summary>
    ''' Builds one SELECT for the current company and the m_Joken range. Each optional range
    ''' condition ends in AND and the company condition always follows, so the WHERE clause is
    ''' complete whichever bounds are set. For example, Fr "A" with an empty To gives WHERE
    ''' M.SEIBI_BNR_CD &gt;= 'A' AND M.KAISYA_CD = '…'.
    ''' </summary>
    Private Function FncMakeSqlRead() As String
        Dim strSql As New System.Text.StringBuilder

        strSql.Length = 0

        strSql.AppendLine("SELECT ")
        strSql.AppendLine(" M.SEIBI_BNR_CD,  ")
        strSql.AppendLine(" M.LINE_NO,  ")
        strSql.AppendLine(" M.SEIBI_NM,  ")
        strSql.AppendLine(" M.TANKA, ")
        strSql.AppendLine(" M.GENTANKA, ")
        strSql.AppendLine(" M.SIRSK_CD, ")
        strSql.AppendLine(" M.TRK_YMD, ")
        strSql.AppendLine(" M.MNT_YMD, ")
        strSql.AppendLine(" M.INPMAN, ")
        strSql.AppendLine(" M.CNTER, ")
        ' IsNull keeps both name columns non-null when a LEFT JOIN finds no match, and SetToStruct
        ' relies on that for CStr.
        strSql.AppendLine(" IsNull(SBR.SEIBI_BNR_NM, '') AS SEIBI_BNR_NM, ")
        strSql.AppendLine(" IsNull(SK.SIRSK_RM, '') AS SIRSK_RM  ")
        strSql.AppendLine("FROM ")
        strSql.AppendLine(" M71_SEIBI_TANKA AS M ")
        ' The company code sits in each ON clause rather than in WHERE, so a missing category or
        ' supplier row still leaves the price row in the result, with an empty name.
        strSql.AppendLine(" LEFT JOIN M72_SEIBI_BNR AS SBR ON ")
        strSql.AppendLine(" SBR.SEIBI_BNR_CD = M.SEIBI_BNR_CD AND ")
        strSql.AppendLine(" SBR.KAISYA_CD = '" & FK01.gstrKaiCd & "'")
        strSql.AppendLine(" LEFT JOIN M42_SIRSK AS SK ON ")
        strSql.AppendLine(" SK.SIRSK_CD = M.SIRSK_CD AND ")
        strSql.AppendLine(" SK.KAISYA_CD = '" & FK01.gstrKaiCd & "'")

        With Me.m_Joken
            strSql.AppendLine("WHERE ")
            '整備分類コード
            If .SeibiBnrCdFr <> "" Then
                strSql.AppendLine(" M.SEIBI_BNR_CD >= '" & SqlEsc(.SeibiBnrCdFr) & "' AND ")
            End If
            If .SeibiBnrCdTo <> "" Then
                strSql.AppendLine(" M.SEIBI_BNR_CD <= '" & SqlEsc(.SeibiBnrCdTo) & "' AND ")
            End If

            strSql.AppendLine(" M.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            ' Rows come back grouped by category in line order, which matches the LINE_NO sequence
            ' that FncUpdate assigns.
            strSql.AppendLine("ORDER BY M.SEIBI_BNR_CD ASC, M.LINE_NO ASC ")

        End With

        Return strSql.ToString
    End Function

    'SQL文字列リテラル用に引用符をエスケープする
    Private Shared Function SqlEsc(ByVal PI_Val As String) As String
        ' Doubles each single quote so the value stays inside its quoted literal; for example, a'b
        ' becomes a''b.
        Return Replace(PI_Val, "'", "''")
    End Function

    '========================================================================================
    '機能      : データ更新処理
    '
    '返り値    : 関数値    0 MOD_DEL,更 新 完 了
    '                      -1～-99:以降  NSB00MSG 参 照
    '
    '機能説明  : 整備単価マスタを更新する
    '
    '備考      : なし
    '========================================================================================
    Public Function FncUpdate(ByRef PI_SeibiBnrCd As String, _
                              ByRef PI_StructList As List(Of gtypSeibiTnk), _
                              ByRef PI_CanCommit As Boolean, _
                              ByRef PO_ErrMsg As String) As Integer
        ' Replaces every stored line of category PI_SeibiBnrCd with the entries in PI_StructList.
        ' When PI_CanCommit is True this call owns the transaction: it begins one, commits on
        ' success and rolls back in Finally on a non-zero result. When it is False, this call
        ' makes no transaction calls and leaves commit or rollback to the caller.
        Dim lngFncRtn As Integer                    '関数戻り値
        ' True only between a successful BeginTrans here and the Commit, so Finally rolls back
        ' only a transaction that this call opened and has not yet committed.
        Dim blnCommit As Boolean = False            'COMMIT実行有無フラグ(RollBack用)
        Dim strSql As New System.Text.StringBuilder  'SQL文
        Dim comErr As Com01Def.Com01Err             '汎用クラスのエラーリターン値
        Dim lngRtn As Integer

        lngFncRtn = -255

        Try
            PO_ErrMsg = ""

            If PI_CanCommit = True Then
                comErr = m_Com01.BeginTrans()
                If comErr <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                Else
                    blnCommit = True
                End If

            End If

            ' An empty list returns 0 before the lock and the delete, so the category's existing
            ' rows stay untouched.
            If PI_StructList.Count = 0 Then
                If PI_CanCommit = True Then
                    m_Com01.Commit()
                    blnCommit = False
                End If
                lngFncRtn = 0
                Exit Try
            End If

            ' -150, the lock query's result for Inv, is accepted and processing continues. Any
            ' other non-zero code is passed back together with its message.
            lngRtn = FncLockMyRec(PI_SeibiBnrCd, PO_ErrMsg)
            If lngRtn <> 0 AndAlso lngRtn <> -150 Then
                lngFncRtn = lngRtn
                Exit Try
            End If

            strSql.Length = 0
            ' All stored lines for the category and company are removed and then rebuilt from the
            ' list, so lines missing from the list or marked Del disappear.
            strSql.AppendLine("DELETE FROM M71_SEIBI_TANKA ")
            strSql.AppendLine("WHERE  ")
            strSql.AppendLine(" SEIBI_BNR_CD = '" & SqlEsc(PI_SeibiBnrCd) & "'  AND ")
            strSql.AppendLine(" KAISYA_CD = '" & FK01.gstrKaiCd & "'  ")

            comErr = m_Com01.RunSql(strSql.ToString, 0)
            Select Case comErr
                ' -115 marks a lock conflict; any other failure leaves the result at -255.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg &= "(整備単価マスタ" & ChrW(&H3000) & "整備分類コード[" & PI_SeibiBnrCd & "])"
                    lngFncRtn = -115
                    Exit Try
                Case Com01Def.Com01Err.Ok
                Case Else
                    PO_ErrMsg = "整備単価マスタの更新に失敗しました。"
                    PO_ErrMsg &= "(整備単価マスタ" & ChrW(&H3000) & "整備分類コード[" & PI_SeibiBnrCd & "])"
                    Exit Try
            End Select


            Dim intRecCnt As Integer = 0
            For i As Integer = 0 To PI_StructList.Count - 1
                If PI_StructList(i).KousinSiji <> MstDef.defKousin.Del Then
                    intRecCnt += 1

                    strSql.Length = 0
                    strSql.AppendLine("INSERT INTO M71_SEIBI_TANKA (")
                    strSql.AppendLine("KAISYA_CD, ")
                    strSql.AppendLine("SEIBI_BNR_CD, ")
                    strSql.AppendLine("LINE_NO, ")
                    strSql.AppendLine("SEIBI_NM, ")
                    strSql.AppendLine("TANKA, ")
                    strSql.AppendLine("GENTANKA, ")
                    strSql.AppendLine("SIRSK_CD, ")
                    strSql.AppendLine("TRK_YMD, ")
                    strSql.AppendLine("MNT_YMD, ")
                    strSql.AppendLine("INPMAN ")
                    strSql.AppendLine(") VALUES (")
                    strSql.AppendLine("'" & FK01.gstrKaiCd & "', ")
                    ' Each row takes its code from its own entry, while the delete above used
                    ' PI_SeibiBnrCd, so the two must agree for the category to be replaced as a
                    ' whole.
                    strSql.AppendLine("'" & SqlEsc(PI_StructList(i).SEIBI_BNR_CD) & "', ")
                    strSql.AppendLine(intRecCnt & ", ")
                    strSql.AppendLine("'" & SqlEsc(PI_StructList(i).SEIBI_NM) & "', ")
                    strSql.AppendLine(PI_StructList(i).TANKA & ", ")
                    strSql.AppendLine(PI_StructList(i).GENTANKA & ", ")
                    strSql.AppendLine("'" & SqlEsc(PI_StructList(i).SIRSK_CD) & "', ")
                    ' Every row is newly inserted, so both the registration time and the
                    ' maintenance time take the server time of this save. CNTER gets no value
                    ' here.
                    strSql.AppendLine("'" & FK01.gcnnMain.GetSvrTime(False) & "',")
                    strSql.AppendLine("'" & FK01.gcnnMain.GetSvrTime(False) & "',")
                    strSql.AppendLine("'" & SqlEsc(PI_StructList(i).INPMAN) & "' ")
                    strSql.AppendLine(") ")


                    comErr = m_Com01.RunSql(strSql.ToString, 0)
                    Select Case comErr
                        ' -100 is returned for a duplicate key, -115 for a lock conflict and -255
                        ' for any other failure. When this call owns the transaction, Finally then
                        ' rolls back the delete and the earlier inserts.
                        Case Com01Def.Com01Err.PrKeyErr
                            PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                            PO_ErrMsg &= "(整備単価マスタ" & ChrW(&H3000) & "整備名[" & PI_StructList(i).SEIBI_NM & "])"
                            lngFncRtn = -100
                            Exit Try
                        Case Com01Def.Com01Err.LockErr
                            PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                            PO_ErrMsg &= "(整備単価マスタ" & ChrW(&H3000) & "整備名[" & PI_StructList(i).SEIBI_NM & "])"
                            lngFncRtn = -115
                            Exit Try
                        Case Com01Def.Com01Err.Ok
                            '成功
                        Case Else
                            PO_ErrMsg = "整備単価マスタの追加に失敗しました。"
                            PO_ErrMsg &= "(整備単価マスタ" & ChrW(&H3000) & "整備名[" & PI_StructList(i).SEIBI_NM & "])"
                            Exit Try
                    End Select
                End If
            Next

            If PI_CanCommit = True Then
                m_Com01.Commit()
                blnCommit = False
            End If


            lngFncRtn = 0

            Exit Try

        Catch ex As Exception
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message _
                            & vbCrLf & vbCrLf _
                            & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                            & st.GetFrame(0).GetMethod.Name
        Finally
            ' Every exit path passes through here, so a non-zero result undoes the transaction
            ' that this call opened.
            If lngFncRtn <> 0 And PI_CanCommit = True And blnCommit = True Then
                m_Com01.RollBack()
                blnCommit = False
            End If

        End Try

        Return lngFncRtn
    End Function


    ''' <summary>
    ''' Selects the category's rows WITH (UPDLOCK), which on SQL Server holds update locks until the
    ''' surrounding transaction ends, blocking concurrent updates of those rows meanwhile. Returns 0
    ''' when the rows are locked, -150 for Inv with no message, and -255 with a message on a lock
    ''' conflict or any other failure.
    ''' </summary>
    Public Function FncLockMyRec(ByVal PI_SeibiBnrCd As String,
                                 ByRef PO_ErrMsg As String) As Integer
        Dim lngFncRtn As Integer                    '関数戻り値
        Dim strSql As String                        'SQL文
        Dim comErr As Com01Def.Com01Err             '汎用クラスのエラーリターン値
        Dim ds As DataSet = Nothing

        lngFncRtn = -255

        Try
            PO_ErrMsg = ""

            strSql = ""
            strSql = "SELECT CNTER FROM M71_SEIBI_TANKA WITH (UPDLOCK) "
            strSql &= "WHERE "
            strSql &= " SEIBI_BNR_CD = '" & SqlEsc(PI_SeibiBnrCd) & "' AND "
            strSql &= " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            ds = New DataSet

            ' The selected CNTER values are never read; only the lock and the result code matter.
            comErr = m_Com01.ExecuteAdapter(strSql, ds, "")

            Select Case comErr
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                    PO_ErrMsg &= "(整備単価マスタ" & ChrW(&H3000) & "整備分類コード[" & PI_SeibiBnrCd & "])"
                    Exit Try
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    lngFncRtn = -150
                    Exit Try
                Case Else
                    PO_ErrMsg = "ロックに失敗しました。"
                    PO_ErrMsg &= "(整備単価マスタ" & ChrW(&H3000) & "整備分類コード[" & PI_SeibiBnrCd & "])"
                    Exit Try
            End Select

            ds.Dispose()
            ds = Nothing

            lngFncRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            PO_ErrMsg = ex.Message _
                            & vbCrLf & vbCrLf _
                            & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                            & st.GetFrame(0).GetMethod.Name
        Finally
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception

            End Try
        End Try

        Return lngFncRtn
    End Function



End Class
