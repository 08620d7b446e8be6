' Reads, adds and updates warehouse product master rows (M53_SOUKO_HIN) for the current company
' through the shared m_Com01 data helper. The two read overloads share one SQL builder, which
' joins the product and warehouse masters. The list overload then copies each row into a
' gtypSoukoHin with SetToStructSoukoHin, while the DataSet overload leaves the rows in the
' caller's table. FncUpdateSoukoHin locks the row and then updates it, or falls through to
' FncInsertSoukoHin when its lock helper reports -150. Every writer opens, commits and rolls back
' its own transaction only when PI_CanCommit is True; otherwise the caller's open transaction owns
' the work. Each public method starts with Com01Err.Err as its result and sets Ok only at its last
' success step, so any early exit reports failure.
Option Strict Off
Option Explicit On

Imports MiteRio.Com01Def

Partial Public Class CLS_M52_Hin
#Region "倉庫商品マスタ関連の処理し"

    ''' <summary>
    ''' 倉庫商品データを取得する関数(管理の為)
    ''' </summary>
    ''' <param name="PI_HinCdFr">抽出開始 商品コード</param>
    ''' <param name="PI_HinCdTo">抽出終了 商品コード</param>
    ''' <param name="PI_SoukoCd">抽出  倉庫コード</param>
    ''' <param name="PO_DataList">倉庫商品マスタのデータリスト</param>
    ''' <param name="PO_ErrMsg">エラーの時エラーメッセージがセットされる</param>
    ''' <returns>0:成功
    ''' 　　　  さと以外:失敗</returns>
    Public Function GetSoukoHin(ByRef PI_HinCdFr As String, ByRef PI_HinCdTo As String, ByRef PI_SoukoCd As String,
                        ByRef PO_DataList As List(Of gtypSoukoHin), ByRef PO_ErrMsg As String) As Integer
        '倉庫商品マスタを読み込む
        Dim strSQL As String = ""
        Dim Ds As DataSet = Nothing
        Dim HinRow As DataRow
        ' One working structure is filled again by SetToStructSoukoHin for every row before it is
        ' added to PO_DataList.
        Dim wkSoukoHin As New gtypSoukoHin
        Dim iRtn As Com01Err = Nothing
        ' The result stays Err unless the Ok assignment at the end of the Try block is reached, so
        ' every Exit Try before it reports failure to the caller.
        GetSoukoHin = Com01Err.Err

        Try
            PO_ErrMsg = ""
            ' The caller must supply an existing list; this method clears it and fills it, but
            ' never creates it.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "倉庫別商品在庫データを設定するDataSetがNothingです"
                Exit Try
            End If

            ' Only this overload requires a warehouse code. The DataSet overload passes an empty
            ' code through, and the SQL builder then drops the warehouse filter.
            If PI_SoukoCd = "" Then
                '倉庫コードが空白の場合はERRとする
                PO_ErrMsg = "倉庫コードが指定されていません"
                Exit Try
            End If

            ' The list is cleared only after both checks pass, so a call rejected by validation
            ' leaves the caller's list as it was.
            PO_DataList.Clear()

            strSQL = ""
            strSQL = FncMakeSqlReadSoukoHin(PI_HinCdFr, PI_HinCdTo, PI_SoukoCd)
            Ds = New DataSet
            ' The table name is empty here because only Tables(0) is read back. A negative result
            ' is a read failure, and Com01Err.Inv is passed on to the caller as is.
            iRtn = m_Com01.ExecuteAdapter(strSQL, Ds, "")
            If iRtn < 0 Then
                PO_ErrMsg = "倉庫別商品在庫マスタの読み込みに失敗しました。"
                Exit Try
            End If
            ' On Inv the list has already been cleared, so the caller gets an empty list together
            ' with the Inv code.
            If iRtn = Com01Err.Inv Then
                GetSoukoHin = Com01Err.Inv
                Ds.Dispose()
                Ds = Nothing
                Exit Try
            End If

            ' Rows arrive ordered by warehouse code and then product code, and the list keeps that
            ' order.
            For i As Integer = 0 To Ds.Tables(0).Rows.Count - 1
                HinRow = Ds.Tables(0).Rows(i)
                Call Me.SetToStructSoukoHin(HinRow, wkSoukoHin)
                PO_DataList.Add(wkSoukoHin)
            Next

            Ds.Dispose()
            Ds = Nothing

            'メニュークラスへ戻るためOKでぬける
            GetSoukoHin = Com01Err.Ok
        Catch ex As Exception
            ' Inside the Catch block, frame 0 is this method. The message therefore holds the
            ' exception text, a blank line, the declaring type and the method name.
            Dim omethod As New StackTrace()
            Dim st As StackFrame = omethod.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            Try
                ' Ds is set to Nothing wherever it is disposed earlier, so this cleanup only acts
                ' when an exception left the DataSet alive, and any error from Dispose is ignored.
                If Not Ds Is Nothing Then
                    Ds.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try
        Exit Function
    End Function

    ''' <summary>
    ''' 倉庫商品マスタデータを指定DATASET(管理の為)に抽出する関数
    ''' </summary>
    ''' <param name="PI_HinCdFr">抽出開始 商品コード</param>
    ''' <param name="PI_HinCdTo">抽出終了 商品コード</param>
    ''' <param name="PI_SoukoCd">抽出  倉庫コード</param>
    ''' <param name="PO_Ds"></param>
    ''' <param name="PI_TableNm"></param>
    ''' <param name="PO_ErrMsg">エラーの時エラーメッセージがセットされる</param>
    ''' <returns>0:成功
    ''' 　　　  さと以外:失敗</returns>
    Public Function GetSoukoHin(ByRef PI_HinCdFr As String, ByRef PI_HinCdTo As String, ByRef PI_SoukoCd As String,
                        ByRef PO_Ds As DataSet, ByRef PI_TableNm As String, ByRef PO_ErrMsg As String) As Integer
        '倉庫商品マスタを読み込む
        Dim strSQL As String = ""
        ' Unlike the list overload, this one does not require a warehouse code. An empty
        ' PI_SoukoCd returns the rows of every warehouse for the company.
        Dim iRtn As Com01Err = Nothing
        GetSoukoHin = Com01Err.Err

        Try
            PO_ErrMsg = ""

            ' The DataSet belongs to the caller. It is filled under PI_TableNm and is not disposed
            ' here, so its rows stay usable after the call.
            If PO_Ds Is Nothing Then
                PO_ErrMsg = "倉庫別商品在庫データを設定するDataSetがNothingです"
                Exit Try
            End If


            strSQL = ""
            strSQL = FncMakeSqlReadSoukoHin(PI_HinCdFr, PI_HinCdTo, PI_SoukoCd)
            ' ExecuteAdapter writes straight into the caller's DataSet, so the result is read back
            ' through PO_Ds.Tables(PI_TableNm) or the table the helper creates.
            iRtn = m_Com01.ExecuteAdapter(strSQL, PO_Ds, PI_TableNm)
            If iRtn < 0 Then
                PO_ErrMsg = "倉庫別商品在庫マスタの読み込みに失敗しました。"
                Exit Try
            End If
            If iRtn = Com01Err.Inv Then
                GetSoukoHin = Com01Err.Inv
                Exit Try
            End If

            'メニュークラスへ戻るためOKでぬける
            GetSoukoHin = Com01Err.Ok
        Catch ex As Exception
            Dim omethod As New StackTrace()
            Dim st As StackFrame = omethod.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try
        Exit Function
    End Function
    ''' <summary>
    ''' 倉庫別商品抽出用SQL文作成関数(管理の為)
    ''' </summary>
    ''' <param name="PI_HinCdFr">抽出開始 商品コード</param>
    ''' <param name="PI_HinCdTo">抽出終了 商品コード</param>
    ''' <param name="PI_SoukoCd">抽出開始 倉庫コード 空でNothing</param>
    ''' <returns>抽出SQL文</returns>
    ''' <remarks></remarks>
    Private Function FncMakeSqlReadSoukoHin(ByVal PI_HinCdFr As String, ByVal PI_HinCdTo As String, ByVal PI_SoukoCd As String) As String
        ' Each optional filter ends with AND because the company code clause is always appended
        ' last and closes the WHERE clause. For example, a from-code of A100, an empty to-code and
        ' warehouse 01 give: WHERE ZN.HIN_CD >= 'A100' AND ZN.SOUKO_CD = '01' AND ZN.KAISYA_CD =
        ' '...'.
        Dim strSql As String = ""


        strSql = ""
        strSql = "SELECT "
        strSql &= " ZN.*, "
        strSql &= " HN.HIN_NM, "
        strSql &= " SO.SOUKO_NM, SO.SOUKO_RM "
        strSql &= "FROM "
        strSql &= "  M53_SOUKO_HIN AS ZN "

        ' Both joins also match on KAISYA_CD, so a product or warehouse only pairs with master
        ' rows of the same company. A stock row without a matching product or warehouse row is
        ' left out, because both joins are inner.
        strSql &= " INNER JOIN M52_HIN AS HN ON "
        strSql &= "  HN.HIN_CD = ZN.HIN_CD AND "
        strSql &= "  HN.KAISYA_CD = ZN.KAISYA_CD "
        strSql &= " INNER JOIN M50_SOUKO AS SO ON "
        strSql &= "  SO.SOUKO_CD = ZN.SOUKO_CD AND "
        strSql &= "  SO.KAISYA_CD = ZN.KAISYA_CD "

        strSql &= "WHERE "
        ' Single quotes in the codes are doubled before they are put inside the literal, so a code
        ' O'K becomes 'O''K'. An empty string skips the bound, but a code of spaces does not.
        If PI_HinCdFr <> "" Then strSql &= " ZN.HIN_CD >= '" & Replace(PI_HinCdFr, "'", "''") & "' AND "
        If PI_HinCdTo <> "" Then strSql &= " ZN.HIN_CD <= '" & Replace(PI_HinCdTo, "'", "''") & "' AND "

        If PI_SoukoCd <> "" Then strSql &= "  ZN.SOUKO_CD = '" & Replace(PI_SoukoCd, "'", "''") & "' AND "
        strSql &= " ZN.KAISYA_CD = '" & FK01.gstrKaiCd & "' "

        strSql &= "ORDER BY ZN.SOUKO_CD, ZN.HIN_CD ASC "


        FncMakeSqlReadSoukoHin = strSql

    End Function

    ''' <summary>
    ''' DataRowの内容を構造体に移し変える関数(管理の為)
    ''' </summary>
    ''' <param name="PI_DataRow">読込対象DataRow(倉庫商品マスタ)</param>
    ''' <param name="PO_Struct">読込結果を格納する構造体(倉庫商品マスタ)</param>
    ''' <remarks></remarks>
    Private Sub SetToStructSoukoHin(ByRef PI_DataRow As DataRow, ByRef PO_Struct As gtypSoukoHin)

        ' The structure is reset first, so no value from the previous row survives when PO_Struct
        ' is reused across rows.
        PO_Struct.Initialize()

        With PI_DataRow
            ' Each field is assigned straight from the DataRow under Option Strict Off, so a
            ' DBNull in any of these columns throws. The read methods catch that and report it
            ' through PO_ErrMsg.
            PO_Struct.SOUKO_CD = .Item("SOUKO_CD")
            PO_Struct.HIN_CD = .Item("HIN_CD")
            PO_Struct.SUNPOU_1 = .Item("SUNPOU_1")
            PO_Struct.SUNPOU_2 = .Item("SUNPOU_2")
            PO_Struct.SUNPOU_3 = .Item("SUNPOU_3")
            PO_Struct.SUNPOU_4 = .Item("SUNPOU_4")
            PO_Struct.SOUKO_NM = .Item("SOUKO_NM")
            PO_Struct.SOUKO_RM = .Item("SOUKO_RM")
            PO_Struct.HIN_NM = .Item("HIN_NM")
            PO_Struct.SAITEI_ZAI_SUR = .Item("SAITEI_ZAI_SUR")
            PO_Struct.TEKISEI_ZAI_SUR = .Item("TEKISEI_ZAI_SUR")
            PO_Struct.SAIDAI_ZAI_SUR = .Item("SAIDAI_ZAI_SUR")
            PO_Struct.SAITEI_ZAI_JUR = .Item("SAITEI_ZAI_JUR")
            PO_Struct.TEKISEI_ZAI_JUR = .Item("TEKISEI_ZAI_JUR")
            PO_Struct.SAIDAI_ZAI_JUR = .Item("SAIDAI_ZAI_JUR")
            ' The invariant format info keeps the '/' and ':' separators fixed whatever the
            ' culture of the machine, so the timestamps are always text of the form yyyy/MM/dd
            ' HH:mm:ss.
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.CNTER = .Item("CNTER")
        End With
    End Sub

    ''' <summary>
    ''' 倉庫商品マスタを更新する関数(管理の為)
    ''' </summary>
    ''' <param name="PI_UpdStruct">更新内容(倉庫商品マスタ)</param>
    ''' <param name="PI_CanCommit">True:コミットする/False:ｺﾐｯﾄしない(する必要がない)</param>
    ''' <param name="PO_ErrMsg">エラーの時エラーメッセージがセットされる</param>
    ''' <param name="PI_UpdRyo">商品数量更新フラグ(Trueなら数量を更新する)</param>
    ''' <param name="PO_AddCnt">商品更新中に０件でデータが追加された時の追加件数が返る</param>
    ''' <param name="PO_UpdCnt">商品更新件数が返る</param>
    ''' <returns>0:成功
    ''' 　　　  0以外:失敗</returns>
    ''' <remarks></remarks>
    Public Function FncUpdateSoukoHin(ByRef PI_UpdStruct As gtypSoukoHin, ByRef PI_CanCommit As Boolean,
                              ByRef PO_ErrMsg As String,
                              Optional ByVal PI_UpdRyo As Boolean = True,
                              Optional ByRef PO_AddCnt As Integer = 0,
                              Optional ByRef PO_UpdCnt As Integer = 0) As Integer

        Dim iRet As Integer
        Dim bTranStarted As Boolean = False     '他でボタンイベントから渡されたTRANSはでない
        Dim succRet As Com01Err = Nothing
        Dim strSQL As String = ""
        Dim wkSoukoHin As New gtypSoukoHin
        FncUpdateSoukoHin = Com01Err.Err

        Try
            PO_ErrMsg = ""
            If PI_CanCommit = True Then
                '呼び出し元からトランザクション未開始でコミットをするように指示があった場合
                '関数内でトランザクション開始

                succRet = m_Com01.BeginTrans()
                If succRet <> Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                bTranStarted = True
            End If
            '更新対象のレコードにロックをかける
            iRet = Me.FncLockMyRecSoukoHin(PI_UpdStruct.SOUKO_CD, PI_UpdStruct.HIN_CD, PI_UpdStruct.SUNPOU_1, PI_UpdStruct.SUNPOU_2, PI_UpdStruct.SUNPOU_3, PI_UpdStruct.SUNPOU_4, PO_ErrMsg, PI_UpdStruct.CNTER)
            If iRet = -150 Then
                GoTo AddSoukoHin
            End If
            If iRet <> Com01Err.Ok Then
                '他で掴みっぱなしのデータがあれば関数を抜ければCOMMIT or ROLLBACKしてくれるので抜ける
                GoTo EndSecondTry
            End If

            ' With PI_UpdRyo False, only MNT_YMD, INPMAN and the counter change. The TEKISEI
            ' columns are not written on either path.
            strSQL = "UPDATE M53_SOUKO_HIN SET "
            If PI_UpdRyo = True Then
                strSQL &= " SAITEI_ZAI_SUR = " & PI_UpdStruct.SAITEI_ZAI_SUR & ", "
                strSQL &= " SAIDAI_ZAI_SUR = " & PI_UpdStruct.SAIDAI_ZAI_SUR & ", "
                strSQL &= " SAITEI_ZAI_JUR = " & PI_UpdStruct.SAITEI_ZAI_JUR & ", "
                strSQL &= " SAIDAI_ZAI_JUR = " & PI_UpdStruct.SAIDAI_ZAI_JUR & ", "
            End If
            strSQL &= " MNT_YMD ='" & gcnnMain.GetSvrTime(False) & "', "
            strSQL &= " INPMAN = '" & gstrInpMan & "', "
            ' CNTER is raised by one on each successful update, starting from the 0 that
            ' FncInsertSoukoHin writes.
            strSQL &= " CNTER = (CNTER + 1) "
            strSQL &= "WHERE "
            ' The row is matched on the full key: warehouse, product, the four SUNPOU values and
            ' the company. The SUNPOU values are put into the SQL as unquoted numbers.
            strSQL &= " SOUKO_CD = '" & Replace(PI_UpdStruct.SOUKO_CD, "'", "''") & "' AND "
            strSQL &= " HIN_CD = '" & Replace(PI_UpdStruct.HIN_CD, "'", "''") & "' AND "
            strSQL &= " SUNPOU_1 = " & PI_UpdStruct.SUNPOU_1 & " AND "
            strSQL &= " SUNPOU_2 = " & PI_UpdStruct.SUNPOU_2 & " AND "
            strSQL &= " SUNPOU_3 = " & PI_UpdStruct.SUNPOU_3 & " AND "
            strSQL &= " SUNPOU_4 = " & PI_UpdStruct.SUNPOU_4 & " AND "
            strSQL &= " KAISYA_CD = '" & gstrKaiCd & "' "

            ' RunSql reports its status in succRet and the affected row count in iRet, which
            ' replaces the lock result that was held in iRet before.
            succRet = m_Com01.RunSql(strSQL, iRet)
            If succRet = Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg &= "(倉庫商品マスタ" & ChrW(12288) & "倉庫コード[" & PI_UpdStruct.SOUKO_CD & "]、商品コード[" & PI_UpdStruct.HIN_CD & "]、寸法１[" & PI_UpdStruct.SUNPOU_1 & "]、寸法２[" & PI_UpdStruct.SUNPOU_2 & "]、寸法３[" & PI_UpdStruct.SUNPOU_3 & "]、長さ[" & PI_UpdStruct.SUNPOU_4 & "])"
                FncUpdateSoukoHin = Com01Err.LockErr
                GoTo ErrExit2
            ElseIf succRet <> Com01Err.Ok Then
                '更新エラー
                PO_ErrMsg = "得意先事業所別残高マスタの更新に失敗しました。"
                PO_ErrMsg &= "(倉庫商品マスタ" & ChrW(12288) & "倉庫コード[" & PI_UpdStruct.SOUKO_CD & "]、商品コード[" & PI_UpdStruct.HIN_CD & "]、寸法１[" & PI_UpdStruct.SUNPOU_1 & "]、寸法２[" & PI_UpdStruct.SUNPOU_2 & "]、寸法３[" & PI_UpdStruct.SUNPOU_3 & "]、長さ[" & PI_UpdStruct.SUNPOU_4 & "])"
                GoTo ErrExit2
            End If
            ' Exactly one affected row counts as success, and PO_UpdCnt is set to 1. Zero rows
            ' gives the message below and an Err result, which the Finally block rolls back when
            ' this method owns the transaction.
            If iRet = 1 Then
                PO_UpdCnt = 1
                GoTo EndSecondTry
            End If
            PO_ErrMsg = "更新データがありませんでした。"
            PO_ErrMsg &= "(倉庫商品マスタ" & ChrW(12288) & "倉庫コード[" & PI_UpdStruct.SOUKO_CD & "]、商品コード[" & PI_UpdStruct.HIN_CD & "]、寸法１[" & PI_UpdStruct.SUNPOU_1 & "]、寸法２[" & PI_UpdStruct.SUNPOU_2 & "]、寸法３[" & PI_UpdStruct.SUNPOU_3 & "]、長さ[" & PI_UpdStruct.SUNPOU_4 & "])"
            GoTo ErrExit2

AddSoukoHin:
            '倉庫商品マスタのデータがなかった場合は作成する
            If PI_UpdRyo = True Then
                With wkSoukoHin
                    .SOUKO_CD = PI_UpdStruct.SOUKO_CD
                    .HIN_CD = PI_UpdStruct.HIN_CD
                    .SUNPOU_1 = PI_UpdStruct.SUNPOU_1
                    .SUNPOU_2 = PI_UpdStruct.SUNPOU_2
                    .SUNPOU_3 = PI_UpdStruct.SUNPOU_3
                    .SUNPOU_4 = PI_UpdStruct.SUNPOU_4
                End With
                wkSoukoHin.SAITEI_ZAI_SUR = PI_UpdStruct.SAITEI_ZAI_SUR
                wkSoukoHin.SAITEI_ZAI_JUR = PI_UpdStruct.SAITEI_ZAI_JUR
                wkSoukoHin.SAIDAI_ZAI_SUR = PI_UpdStruct.SAIDAI_ZAI_SUR
                wkSoukoHin.SAIDAI_ZAI_JUR = PI_UpdStruct.SAIDAI_ZAI_JUR
                iRet = Me.FncInsertSoukoHin(wkSoukoHin, False, PO_ErrMsg)
                If iRet <> Com01Err.Ok Then
                    GoTo ErrExit2
                End If
                ' PO_AddCnt and PO_UpdCnt are only ever set to 1 and are never reset to 0 here, so
                ' the caller has to initialize them before the call.
                PO_AddCnt = 1
            Else
                ' When the row is missing and quantities are not to be written, the method ends
                ' with an Err result and no row is added.
                GoTo ErrExit2
            End If
EndSecondTry:
            ' The commit happens only when this method opened the transaction. Clearing
            ' bTranStarted keeps the Finally block from rolling back work that has already been
            ' committed.
            If PI_CanCommit = True Then m_Com01.Commit() : bTranStarted = False
            FncUpdateSoukoHin = Com01Err.Ok

            GoTo EndExit

        Catch ex As Exception
            Dim omethod As New StackTrace()
            Dim st As StackFrame = omethod.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
            GoTo ErrExit2
        Finally
            ' The Finally block also runs when a GoTo leaves the Try block. Any path that leaves
            ' the result different from Ok therefore rolls back, but only if this method started
            ' the transaction.
            If FncUpdateSoukoHin <> Com01Err.Ok And PI_CanCommit = True And bTranStarted = True Then 'トランザクションをかけた人

                Call m_Com01.RollBack() : bTranStarted = False

            End If
        End Try
ErrExit2:
EndExit:

    End Function


    ''' <summary>
    ''' 商品マスタにあって倉庫商品マスタに登録されていない商品コードを返す関数(管理の為)
    ''' </summary>
    ''' <param name="PI_SoukoCd">倉庫コード</param>
    ''' <param name="PI_HinCdFr">商品コード開始</param>
    ''' <param name="PI_HInCdTo">商品コード終了</param>
    ''' <param name="PO_HinCd">商品コード(商品マスタに存在し倉庫商品マスタに存在しない商品コードが入っている)</param>
    ''' <param name="PO_HinRm_Nm2">商品略名(商品マスタに存在し倉庫商品マスタに存在しない商品コードの略名が入っている)</param>
    ''' <param name="PO_ErrMsg">エラーの時エラーメッセージがセットされる</param>
    ''' <returns>0:成功
    ''' 　　　  さと以外:失敗</returns>
    ''' <remarks></remarks>
    Public Function GetHin_NotSoukoRegist(ByVal PI_SoukoCd As String, ByVal PI_HinCdFr As String, ByVal PI_HInCdTo As String,
                                          ByRef PO_HinCd As List(Of String), ByRef PO_HinRm_Nm2 As List(Of String),
                                          ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As String = ""
        Dim iRet As Com01Err = Nothing
        Dim ds As DataSet = Nothing
        GetHin_NotSoukoRegist = Com01Err.Err

        Try
            PO_ErrMsg = ""
            If PO_HinCd Is Nothing Then
                PO_ErrMsg = "商品コードを設定するリストがNothingです"
                Exit Try
            End If
            If PO_HinRm_Nm2 Is Nothing Then
                PO_ErrMsg = "商品略名を設定するリストがNothingです"
                Exit Try
            End If
            ' Both lists are cleared together and filled in the same loop, so index i in PO_HinCd
            ' and index i in PO_HinRm_Nm2 always describe the same product.
            PO_HinCd.Clear()
            PO_HinRm_Nm2.Clear()

            strSQL = "SELECT HIN_CD, HIN_RM, HIN_NM2 FROM M52_HIN "
            strSQL &= "WHERE "
            ' Here the bounds are trimmed before the test, so a code of spaces is treated as no
            ' bound, unlike in FncMakeSqlReadSoukoHin.
            If PI_HinCdFr.Trim <> "" Then strSQL &= " HIN_CD >='" & Replace(PI_HinCdFr, "'", "''") & "' AND "
            If PI_HInCdTo.Trim <> "" Then strSQL &= " HIN_CD <='" & Replace(PI_HInCdTo, "'", "''") & "' AND "
            strSQL &= " KAISYA_CD = '" & FK01.gstrKaiCd & "' AND "
            ' Only products with SIYO_KBN = 1 are listed. The NOT IN subquery excludes a product
            ' that has any row for this warehouse, whatever its SUNPOU values.
            strSQL &= " SIYO_KBN = 1 AND "

            strSQL &= " HIN_CD NOT IN ("
            strSQL &= "  SELECT HIN_CD FROM M53_SOUKO_HIN WHERE "
            strSQL &= "  SOUKO_CD = '" & Replace(PI_SoukoCd, "'", "''") & "' AND "
            strSQL &= "  KAISYA_CD = '" & FK01.gstrKaiCd & "') "

            ds = New DataSet
            iRet = m_Com01.ExecuteAdapter(strSQL, ds, "")
            If iRet < 0 Then
                PO_ErrMsg = "商品マスタ、倉庫別商品在庫マスタの読み込みに失敗しました。"
                Exit Try
            End If
            If iRet = Com01Err.Inv Then
                GetHin_NotSoukoRegist = Com01Err.Inv
                ds.Dispose() : ds = Nothing
                Exit Try
            End If

            'データを格納する
            With ds.Tables(0)
                For i As Integer = 0 To .Rows.Count - 1
                    PO_HinCd.Add(.Rows(i).Item("HIN_CD"))
                    ' The short name and the second name are joined with one space, so HIN_RM ABC
                    ' and HIN_NM2 XYZ give ABC XYZ. A DBNull in either column makes CStr throw,
                    ' and the Catch block reports it.
                    PO_HinRm_Nm2.Add(CStr(.Rows(i).Item("HIN_RM")) & " " & CStr(.Rows(i).Item("HIN_NM2")))
                Next
            End With

            'メニュークラスへ戻るためOKでぬける
            ds.Dispose() : ds = Nothing
            GetHin_NotSoukoRegist = Com01Err.Ok
        Catch ex As Exception
            Dim omethod As New StackTrace()
            Dim st As StackFrame = omethod.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception
                'スルー
            End Try
        End Try
        Exit Function
    End Function

    ''' <summary>
    ''' 倉庫別商品在庫マスタに１行追加する関数(管理の為)
    ''' </summary>
    ''' <param name="PI_AddStruct">倉庫商品マスタに登録する情報</param>
    ''' <param name="PI_CanCommit">True:コミットする/False:ｺﾐｯﾄしない(する必要がない)</param>
    ''' <param name="PO_ErrMsg">エラーの時エラーメッセージがセットされる</param>
    ''' <returns>0:成功
    ''' 　　　  0以外:失敗</returns>
    ''' <remarks></remarks>
    Public Function FncInsertSoukoHin(ByRef PI_AddStruct As gtypSoukoHin,
                                     ByRef PI_CanCommit As Boolean,
                                     ByRef PO_ErrMsg As String) As Integer

        Dim iRtn As Integer
        Dim succRet As Com01Err = Nothing
        Dim bTranStarted As Boolean = False     '他でボタンイベントから渡されたTRANSはでない
        Dim strSQL As String = ""

        ' PrKeyErr and LockErr are returned as their own codes, and any other failure stays Err.
        ' That lets the caller tell a duplicate key or a lock conflict apart from other errors.
        FncInsertSoukoHin = Com01Err.Err

        Try
            PO_ErrMsg = ""
            If PI_CanCommit = True Then
                '呼び出し元からトランザクション未開始でコミットをするように指示があった場合
                '関数内でトランザクション開始
                succRet = m_Com01.BeginTrans()
                If succRet <> Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                bTranStarted = True
            End If

            '登録するSQL文を作成
            strSQL = ""
            strSQL = "INSERT INTO M53_SOUKO_HIN ("
            strSQL &= " KAISYA_CD, "            '会社コード
            strSQL &= " SOUKO_CD, "             '倉庫コード
            strSQL &= " HIN_CD, "               '商品コード
            strSQL &= " SUNPOU_1, "             '寸法１
            strSQL &= " SUNPOU_2, "             '寸法２
            strSQL &= " SUNPOU_3, "             '寸法３
            strSQL &= " SUNPOU_4, "             '長さ
            strSQL &= " SAITEI_ZAI_SUR, "       '最低在庫数量
            strSQL &= " TEKISEI_ZAI_SUR, "      '適正在庫数量
            strSQL &= " SAIDAI_ZAI_SUR, "       '最大在庫数量
            strSQL &= " SAITEI_ZAI_JUR, "       '最低在庫重量
            strSQL &= " TEKISEI_ZAI_JUR, "      '適正在庫重量
            strSQL &= " SAIDAI_ZAI_JUR, "       '最大在庫重量
            strSQL &= " TRK_YMD, "              '登録年月日
            strSQL &= " MNT_YMD, "              '最終更新年月日
            strSQL &= " INPMAN, "               '入力者
            strSQL &= " CNTER "                 '更新カウンタ
            strSQL &= ") VALUES ("
            ' The company code and the input user are inserted as they are, while the warehouse
            ' and product codes have their quotes doubled.
            strSQL &= "'" & gstrKaiCd & "', "                    '会社コード
            strSQL &= "'" & Replace(PI_AddStruct.SOUKO_CD, "'", "''") & "', "               '倉庫コード
            strSQL &= "'" & Replace(PI_AddStruct.HIN_CD, "'", "''") & "', "                 '商品コード
            strSQL &= PI_AddStruct.SUNPOU_1 & ", "                      '寸法１
            strSQL &= PI_AddStruct.SUNPOU_2 & ", "                      '寸法２
            strSQL &= PI_AddStruct.SUNPOU_3 & ", "                      '寸法３
            strSQL &= PI_AddStruct.SUNPOU_4 & ", "                      '長さ
            strSQL &= PI_AddStruct.SAITEI_ZAI_SUR & ", "                '最低在庫数量
            strSQL &= PI_AddStruct.TEKISEI_ZAI_SUR & ", "               '適正在庫数量
            strSQL &= PI_AddStruct.SAIDAI_ZAI_SUR & ", "                '最大在庫数量
            strSQL &= PI_AddStruct.SAITEI_ZAI_JUR & ", "                '最低在庫重量
            strSQL &= PI_AddStruct.TEKISEI_ZAI_JUR & ", "               '適正在庫重量
            strSQL &= PI_AddStruct.SAIDAI_ZAI_JUR & ", "                '最大在庫重量
            ' TRK_YMD and MNT_YMD each call GetSvrTime separately, so the two stored times can
            ' differ slightly if the server clock moves between the calls.
            strSQL &= "'" & gcnnMain.GetSvrTime(False) & "', "        '登録年月日
            strSQL &= "'" & gcnnMain.GetSvrTime(False) & "', "        '更新年月日
            strSQL &= "'" & gstrInpMan & "', "                    '入力者
            ' A new row starts with its update counter at 0, which FncUpdateSoukoHin then
            ' increments.
            strSQL &= "0 "                                              '更新カウンタ
            strSQL &= ") "

            succRet = m_Com01.RunSql(strSQL, iRtn)
            If succRet = Com01Err.PrKeyErr Then
                PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                PO_ErrMsg &= "(倉庫商品マスタ" & ChrW(12288) & "倉庫コード[" & PI_AddStruct.SOUKO_CD & "]、商品コード[" & PI_AddStruct.HIN_CD & "]、寸法１[" & PI_AddStruct.SUNPOU_1 & "]、寸法２[" & PI_AddStruct.SUNPOU_2 & "]、寸法３[" & PI_AddStruct.SUNPOU_3 & "]、長さ[" & PI_AddStruct.SUNPOU_4 & "])"
                FncInsertSoukoHin = Com01Err.PrKeyErr
                GoTo ErrExit2
            ElseIf succRet = Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                PO_ErrMsg &= "(倉庫商品マスタ" & ChrW(12288) & "倉庫コード[" & PI_AddStruct.SOUKO_CD & "]、商品コード[" & PI_AddStruct.HIN_CD & "]、寸法１[" & PI_AddStruct.SUNPOU_1 & "]、寸法２[" & PI_AddStruct.SUNPOU_2 & "]、寸法３[" & PI_AddStruct.SUNPOU_3 & "]、長さ[" & PI_AddStruct.SUNPOU_4 & "])"
                FncInsertSoukoHin = Com01Err.LockErr
                GoTo ErrExit2
            ElseIf succRet <> Com01Err.Ok Then
                PO_ErrMsg = "商品マスタの追加に失敗しました。"
                PO_ErrMsg &= "(倉庫商品マスタ" & ChrW(12288) & "倉庫コード[" & PI_AddStruct.SOUKO_CD & "]、商品コード[" & PI_AddStruct.HIN_CD & "]、寸法１[" & PI_AddStruct.SUNPOU_1 & "]、寸法２[" & PI_AddStruct.SUNPOU_2 & "]、寸法３[" & PI_AddStruct.SUNPOU_3 & "]、長さ[" & PI_AddStruct.SUNPOU_4 & "])"
                GoTo ErrExit2
            End If

            ' The Commit runs only when this method began the transaction. When PI_CanCommit is
            ' False, as in the call from FncUpdateSoukoHin, the caller decides whether to commit
            ' or roll back.
            If PI_CanCommit = True Then m_Com01.Commit() : bTranStarted = False
            FncInsertSoukoHin = Com01Err.Ok

            GoTo EndExit

        Catch ex As Exception
            Dim omethod As New StackTrace()
            Dim st As StackFrame = omethod.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
            GoTo ErrExit2
        Finally
            ' The rollback fires only when this method started the transaction and the result is
            ' not Ok, including the GoTo exits from the error branches.
            If FncInsertSoukoHin <> Com01Err.Ok And PI_CanCommit = True And bTranStarted = True Then 'トランザクションをかけた人
                Call m_Com01.RollBack() : bTranStarted = False
            End If
        End Try
ErrExit2:
EndExit:

    End Function

    ''' <summary>
    ''' 商品コードと倉庫コードを指定して倉庫商品マスタにデータを追加する関数(管理の為)
    ''' </summary>
    ''' <param name="PI_HinCd">商品コード</param>
    ''' <param name="PI_SoukoCd">倉庫コード</param>
    ''' <param name="PI_CanCommit">True:コミットする/False:ｺﾐｯﾄしない(する必要がない)</param>
    ''' <param name="PO_ErrMsg">エラーの時エラーメッセージがセットされる</param>
    ''' <returns>0:成功
    ''' 　　　  0以外:失敗</returns>
    ''' <remarks></remarks>
    Public Function FncInsertSoukoHin(ByRef PI_HinCd As String, ByRef PI_SoukoCd As String,
                              ByRef PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer

        Dim wkHin As New gtypSoukoHin
        FncInsertSoukoHin = Com01Err.Err

        Try
            PO_ErrMsg = ""

            ' After Initialize, only the two codes are set. The SUNPOU values and stock quantities
            ' stay as Initialize left them, so all inserted rows for one warehouse and product
            ' share the same key values.
            wkHin.Initialize()
            wkHin.HIN_CD = PI_HinCd
            wkHin.SOUKO_CD = PI_SoukoCd
            ' The call resolves to the structure overload because wkHin is a gtypSoukoHin. That
            ' overload's error text and transaction handling pass straight through PI_CanCommit
            ' and PO_ErrMsg, and this wrapper only tests for a result below zero.
            If Me.FncInsertSoukoHin(wkHin, PI_CanCommit, PO_ErrMsg) < 0 Then GoTo ErrExit2

            'メニュークラスへ戻るためOKでぬける
            FncInsertSoukoHin = Com01Err.Ok

            GoTo EndExit

        Catch ex As Exception
            Dim omethod As New StackTrace()
            Dim st As StackFrame = omethod.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
            GoTo ErrExit2
        End Try
ErrExit2:
EndExit:

    End Function
#End Region
End Class
