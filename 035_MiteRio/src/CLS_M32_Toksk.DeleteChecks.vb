' Runs the customer-master (M32_TOKSK) checks needed around delete and save: it locks the other
' customers that bill to a code, refuses a delete while the code is still referenced, and finds
' other parent customers that already hold the same YAYOI_HJO, BUGYO_TORISK or DAIJIN_HJO value.
' Every method builds a literal SQL string limited to the company in FK01.gstrKaiCd. It runs that
' string through m_Com01.ExecuteAdapter into a new DataSet and branches on the returned Com01Err.
' Ok is handled as rows found, since Rows(0) is read, and Inv as no rows. Each method reports
' through an Integer result and a ByRef message, and starts at -255 so that every failure path
' keeps that value.
Option Strict On
Option Explicit On
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Partial Public Class CLS_M32_Toksk

    '**********************************************************************
    '処理名 : 編集中の更新対象以外の同じデータすべてをロックする
    '
    '戻り値 : 0 = 正常, -255以外 = ロック失敗
    '
    '**********************************************************************
    Public Function FncLockChildRec(ByVal PI_SeqskCd As String, ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 when the locking SELECT comes back Ok and 15 when it comes back Inv. It keeps
        ' -255, with a message, on a lock conflict, on any other result, or on an exception.
        Dim intRtn As Integer = -255
        Dim strSql As String
        Dim con01Err As Com01Def.Com01Err
        Dim dsView As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            ' The trimmed code is used both in the WHERE clause and in the messages, so a padded
            ' code such as "C001 " still matches and displays as C001.
            PI_SeqskCd = PI_SeqskCd.Trim

            strSql = ""
            ' UPDLOCK is a SQL Server table hint that holds update locks on the selected rows
            ' until the transaction the statement runs in ends, so other sessions cannot update
            ' those rows in the meantime.
            strSql = "SELECT CNTER FROM M32_TOKSK WITH (UPDLOCK) "
            strSql = strSql & "WHERE "
            ' Doubling single quotes keeps the literal closed, so a code such as A'1 is sent as
            ' 'A''1'.
            strSql = strSql & " SEQSK_CD = '" & Replace(PI_SeqskCd, "'", "''") & "' AND "
            ' Excluding TOKSK_CD equal to the code leaves out the row being edited, whose SEQSK_CD
            ' may be its own code. For example, when C001 is edited and rows C001 and C002 both
            ' have SEQSK_CD C001, only C002 is locked.
            strSql = strSql & " TOKSK_CD <> '" & Replace(PI_SeqskCd, "'", "''") & "' AND "
            strSql = strSql & " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            dsView = New DataSet

            con01Err = m_Com01.ExecuteAdapter(strSql, dsView, "")

            Select Case con01Err
                ' Exit Try jumps straight to Finally with intRtn still -255, so the caller gets
                ' the failure value together with this message.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                    PO_ErrMsg = PO_ErrMsg & "(得意先マスタ　請求先コード[" & PI_SeqskCd & "])"
                    Exit Try

                Case Com01Def.Com01Err.Ok
                    '処理続行
                Case Com01Def.Com01Err.Inv
                    ' This is the only path that returns 15; it is taken when no other customer
                    ' bills to this code.
                    intRtn = 15
                    Exit Try

                Case Else
                    PO_ErrMsg = "得意先マスタのロックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(得意先マスタ　請求先コード[" & PI_SeqskCd & "])"
                    Exit Try
            End Select

            ' Setting the variable to Nothing after Dispose makes the Finally block skip a second
            ' Dispose on this path.
            dsView.Dispose()
            dsView = Nothing

            intRtn = 0

        Catch ex As Exception
            '例外エラー
            Dim objErrTrace As New StackTrace
            ' A StackTrace built inside this method has the method itself as frame 0, so the
            ' message ends with this class and method name.
            Dim objErrFrame As StackFrame = objErrTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & objErrFrame.GetMethod.ReflectedType.ToString & vbCrLf _
            & objErrFrame.GetMethod.Name
        Finally
            ' The inner Try swallows any Dispose error, so the return value and message already
            ' set are not replaced.
            Try
                If dsView IsNot Nothing Then
                    dsView.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

        FncLockChildRec = intRtn
    End Function

    ''' <summary>
    ''' Refuses a delete while the code appears in any of twelve table/column pairs or is the
    ''' SEQSK_CD of another customer. It returns 0 only when every query comes back Inv. The first
    ''' hit or query failure stops the checks and returns -255 with a message naming the table.
    ''' </summary>
    Public Function FncDeleteCheck(ByVal PI_DelCd As String, ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer = -255
        Dim strSql As String
        Dim dsView As DataSet = Nothing
        Dim intIdx As Integer
        Dim strTbl As String
        Dim strName As String
        Dim strField As String
        Dim con01Err As Com01Def.Com01Err

        Try

            PO_ErrMsg = ""

            strTbl = ""
            strName = ""

            ' Each index picks one column and table. Order, sales, payment-received and estimate
            ' headers are checked twice, once on TOKSK_CD and once on SEQSK_CD, so eight tables
            ' are covered in twelve queries.
            For intIdx = 0 To 11
                Select Case intIdx
                    Case 0
                        strField = "TOKSK_CD"
                        strTbl = "M33_NOUNYUSAKI"
                        strName = "納入先マスタ"
                    Case 1
                        ' The supplier master is searched on SOUSAI_TOKSK_CD instead of TOKSK_CD,
                        ' so this code being stored there also blocks the delete.
                        strField = "SOUSAI_TOKSK_CD"
                        strTbl = "M42_SIRSK"
                        strName = "仕入先マスタ"
                    Case 2
                        strField = "TOKSK_CD"
                        strTbl = "M52_HIN"
                        strName = "商品マスタ"
                    Case 3
                        strField = "TOKSK_CD"
                        strTbl = "D06_JYU_HD"
                        strName = "受注データ"
                    Case 4
                        strField = "SEQSK_CD"
                        strTbl = "D06_JYU_HD"
                        strName = "受注データ"
                    Case 5
                        strField = "TOKSK_CD"
                        strTbl = "D11_URI_HD"
                        strName = "売上データ"
                    Case 6
                        strField = "SEQSK_CD"
                        strTbl = "D11_URI_HD"
                        strName = "売上データ"
                    Case 7
                        strField = "TOKSK_CD"
                        strTbl = "D71_NYUKN_HD"
                        strName = "入金データ"
                    Case 8
                        strField = "SEQSK_CD"
                        strTbl = "D71_NYUKN_HD"
                        strName = "入金データ"
                    Case 9
                        strField = "TOKSK_CD"
                        strTbl = "D01_MIT_HD"
                        strName = "見積データ"
                    Case 10
                        strField = "SEQSK_CD"
                        strTbl = "D01_MIT_HD"
                        strName = "見積データ"
                    Case 11
                        strField = "TOKSK_CD"
                        strTbl = "D82_SHA_BD"
                        strName = "支払ボディ"
                    Case Else
                        Exit For
                End Select

                strSql = ""
                ' For intIdx 4 and code C001 this builds "SELECT SEQSK_CD FROM D06_JYU_HD WHERE
                ' SEQSK_CD = 'C001'" and then adds the company filter.
                strSql = "SELECT " & strField & " " & _
                    "FROM " & strTbl & " " & _
                    "WHERE " & strField & " = '" & Replace(PI_DelCd, "'", "''") & "' "
                strSql = strSql & " AND KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
                dsView = New DataSet

                con01Err = m_Com01.ExecuteAdapter(strSql, dsView, "")

                Select Case con01Err
                    ' Ok means at least one referencing row exists. Exit Try ends the loop early,
                    ' so the message names only the first table where the code was found.
                    Case Com01Def.Com01Err.Ok
                        PO_ErrMsg = "この得意先は" & strName & "で得意先または請求先として使用されているため削除できません(得意先コード[" & PI_DelCd & "])"
                        Exit Try
                    Case Com01Def.Com01Err.Inv
                        '処理続行
                    Case Else
                        ' Any result other than Ok or Inv counts as a failed check and also stops
                        ' the delete.
                        PO_ErrMsg = strName & "での使用チェックに失敗しました(得意先コード[" & PI_DelCd & "])"
                        Exit Try
                End Select

                ' Each pass disposes its DataSet before the next pass creates a new one.
                dsView.Dispose()

            Next

            strSql = ""
            ' This is the last check. A customer whose code is still the SEQSK_CD of another
            ' customer cannot be deleted, while its own row, where SEQSK_CD may equal TOKSK_CD, is
            ' excluded.
            strSql = "SELECT TOKSK_CD, TOKSK_NM1 FROM M32_TOKSK "
            strSql = strSql & " WHERE SEQSK_CD = '" & Replace(PI_DelCd, "'", "''") & "' AND " & _
                    "TOKSK_CD <>  '" & Replace(PI_DelCd, "'", "''") & "'"
            strSql = strSql & " AND KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
            dsView = New DataSet

            con01Err = m_Com01.ExecuteAdapter(strSql, dsView, "")

            Select Case con01Err
                Case Com01Def.Com01Err.Ok
                    ' The query has no ORDER BY, so which of several billing customers appears in
                    ' the message depends on the row order the database returns.
                    PO_ErrMsg = "この得意先は" & CType(dsView.Tables(0).Rows(0).Item("TOKSK_CD"), String) & " " & _
                                CType(dsView.Tables(0).Rows(0).Item("TOKSK_NM1"), String) & _
                                "で請求先に指定されているため削除できません(得意先コード[" & PI_DelCd & "])"
                    Exit Try
                Case Com01Def.Com01Err.Inv
                    '処理続行
                Case Else
                    PO_ErrMsg = "請求先使用チェックに失敗しました(得意先コード[" & PI_DelCd & "])"
                    Exit Try
            End Select

            dsView.Dispose()

            ' This line is reached only after all thirteen queries came back Inv.
            intRtn = 0

        Catch ex As Exception
            '例外エラー
            Dim objErrTrace As New StackTrace
            Dim objErrFrame As StackFrame = objErrTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & objErrFrame.GetMethod.ReflectedType.ToString & vbCrLf _
            & objErrFrame.GetMethod.Name
        End Try


        FncDeleteCheck = intRtn

    End Function

    ''' <summary>
    ''' Looks for other customers whose SEQSK_CD is this code. On Ok it returns -100 and puts the
    ''' first one's code and TOKSK_RM, joined as in "C002 : name", into PO_SiyoTokskCdRm. On Inv it
    ''' returns 0; otherwise it returns -255. PO_SiyoTokskCdRm is written only on the Ok path.
    ''' </summary>
    Public Function FncCheckOyaSiyo(ByRef PI_TokskCd As String, ByRef PO_SiyoTokskCdRm As String, ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer = -255
        Dim strSql As String
        Dim con01Err As Com01Def.Com01Err
        Dim dsView As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            strSql = ""
            strSql = strSql & "SELECT"
            strSql = strSql & " TOKSK_CD, TOKSK_RM "
            strSql = strSql & "FROM "
            strSql = strSql & " M32_TOKSK "
            strSql = strSql & "WHERE "
            strSql = strSql & " TOKSK_CD <> '" & Replace(PI_TokskCd, "'", "''") & "' AND "
            strSql = strSql & " SEQSK_CD = '" & Replace(PI_TokskCd, "'", "''") & "' AND "
            strSql = strSql & " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
            ' Sorting by TOKSK_CD makes Rows(0) the lowest matching code, so the reported customer
            ' is predictable.
            strSql = strSql & "ORDER BY TOKSK_CD "

            dsView = New DataSet
            con01Err = m_Com01.ExecuteAdapter(strSql, dsView, "")

            Select Case con01Err
                Case Com01Def.Com01Err.Ok
                    PO_SiyoTokskCdRm = CType(dsView.Tables(0).Rows(0).Item("TOKSK_CD"), String) & " : " & _
                                        CType(dsView.Tables(0).Rows(0).Item("TOKSK_RM"), String)

                    intRtn = -100

                Case Com01Def.Com01Err.Inv
                    intRtn = 0

                Case Else
                    ' The Else path leaves intRtn at -255 and falls through to Finally.
                    PO_ErrMsg = PI_TokskCd & "を請求先に使用しているデータの取得に失敗しました"

            End Select

        Catch ex As Exception
            '例外エラー
            Dim objErrTrace As New StackTrace
            Dim objErrFrame As StackFrame = objErrTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & objErrFrame.GetMethod.ReflectedType.ToString & vbCrLf _
            & objErrFrame.GetMethod.Name
        Finally
            Try
                If dsView IsNot Nothing Then
                    dsView.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

        FncCheckOyaSiyo = intRtn

    End Function

    ''' <summary>
    ''' Returns 0 at once if the stored YAYOI_HJO equals the input after trimming. Otherwise it
    ''' looks for another customer with OYA_FL 1, SIYO_KBN 1 and the same YAYOI_HJO, returning -100
    ''' with that customer's "code : TOKSK_RM" if found, 0 if none, and -255 on a query failure or
    ''' exception.
    ''' </summary>
    Public Function FncCheckYayoiHjo(ByRef PI_TokskCd As String, ByRef PI_Hjo As String, ByRef PO_SiyoTokskCdRm As String, ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer = -255
        Dim strSql As String
        Dim con01Err As Com01Def.Com01Err
        Dim dsView As DataSet = Nothing

        Try

            ' Both outputs are cleared first, so a caller that gets 0 or -255 never sees a value
            ' left over from an earlier call.
            PO_SiyoTokskCdRm = ""
            PO_ErrMsg = ""

            strSql = ""
            strSql = strSql & "SELECT YAYOI_HJO FROM M32_TOKSK WHERE "
            strSql = strSql & " TOKSK_CD = '" & Replace(PI_TokskCd, "'", "''") & "' AND "
            strSql = strSql & " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "


            dsView = New DataSet
            con01Err = m_Com01.ExecuteAdapter(strSql, dsView, "")

            Select Case con01Err
                Case Com01Def.Com01Err.Ok
                    ' When the value is unchanged the duplicate search is skipped; for example, a
                    ' stored " H01" and an input "H01 " both trim to H01 and give 0. A NULL column
                    ' makes the String conversion throw, and the Catch then returns -255.
                    If PI_Hjo.Trim = (CType(dsView.Tables(0).Rows(0).Item("YAYOI_HJO"), String)).Trim Then
                        intRtn = 0
                        Exit Try
                    Else
                        'データがある場合、続行
                    End If

                ' With no stored row, as for a customer not yet saved, the code falls through to
                ' the duplicate search.
                Case Com01Def.Com01Err.Inv
                    'データが無い場合、そのまま返すと登録される

                Case Else
                    PO_ErrMsg = "弥生補助の登録前の値取得に失敗しました"
                    Exit Try
            End Select

            ' Disposing here before the variable is reassigned leaves the Finally block to dispose
            ' only the second DataSet.
            dsView.Dispose()

            strSql = ""
            strSql = strSql & "SELECT"
            strSql = strSql & " TOKSK_CD, TOKSK_RM "
            strSql = strSql & "FROM "
            strSql = strSql & " M32_TOKSK "
            strSql = strSql & "WHERE "
            strSql = strSql & " TOKSK_CD <> '" & Replace(PI_TokskCd, "'", "''") & "' AND "
            ' Concatenating the Integer 1 produces the text OYA_FL = 1; only rows with OYA_FL 1
            ' and SIYO_KBN 1 count as duplicates.
            strSql = strSql & " OYA_FL = " & 1 & " AND "
            strSql = strSql & " SIYO_KBN = " & 1 & " AND "
            ' The SQL uses the untrimmed input, while the unchanged-value test above compares
            ' trimmed values.
            strSql = strSql & " YAYOI_HJO = '" & Replace(PI_Hjo, "'", "''") & "' AND "
            strSql = strSql & " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
            strSql = strSql & "ORDER BY TOKSK_CD "

            dsView = New DataSet
            con01Err = m_Com01.ExecuteAdapter(strSql, dsView, "")

            Select Case con01Err
                ' Because of the ORDER BY, the lowest conflicting TOKSK_CD is the one reported.
                Case Com01Def.Com01Err.Ok
                    PO_SiyoTokskCdRm = CType(dsView.Tables(0).Rows(0).Item("TOKSK_CD"), String) & " : " & _
                                       CType(dsView.Tables(0).Rows(0).Item("TOKSK_RM"), String)
                    '追加通知が必要
                    intRtn = -100

                Case Com01Def.Com01Err.Inv
                    '重複がないため、登録できる
                    intRtn = 0

                Case Else
                    ' intRtn stays at -255 here, and PO_SiyoTokskCdRm stays empty.
                    PO_ErrMsg = "弥生補助の重複データ取得に失敗しました"

            End Select

        Catch ex As Exception
            '例外エラー
            Dim objErrTrace As New StackTrace
            Dim objErrFrame As StackFrame = objErrTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & objErrFrame.GetMethod.ReflectedType.ToString & vbCrLf _
            & objErrFrame.GetMethod.Name
        Finally
            Try
                If dsView IsNot Nothing Then
                    dsView.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

        FncCheckYayoiHjo = intRtn

    End Function

    ''' <summary>
    ''' Follows the same two-step flow as FncCheckYayoiHjo but on BUGYO_TORISK. An unchanged trimmed
    ''' value returns 0, a missing or changed value leads to the duplicate search, a duplicate gives
    ''' -100 with "code : TOKSK_RM", no duplicate gives 0, and a failure gives -255.
    ''' </summary>
    Public Function FncCheckBugyoTorisk(ByRef PI_TokskCd As String, ByRef PI_Torisk As String, ByRef PO_SiyoTokskCdRm As String, ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer = -255
        Dim strSql As String
        Dim con01Err As Com01Def.Com01Err
        Dim dsView As DataSet = Nothing

        Try

            PO_SiyoTokskCdRm = ""
            PO_ErrMsg = ""

            strSql = ""
            strSql = strSql & "SELECT BUGYO_TORISK FROM M32_TOKSK WHERE "
            strSql = strSql & " TOKSK_CD = '" & Replace(PI_TokskCd, "'", "''") & "' AND "
            strSql = strSql & " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            dsView = New DataSet
            con01Err = m_Com01.ExecuteAdapter(strSql, dsView, "")

            Select Case con01Err
                Case Com01Def.Com01Err.Ok
                    ' The input and the stored BUGYO_TORISK are both trimmed before comparing, so
                    ' a difference only in padding still counts as unchanged.
                    If PI_Torisk.Trim = (CType(dsView.Tables(0).Rows(0).Item("BUGYO_TORISK"), String)).Trim Then
                        intRtn = 0
                        Exit Try
                    Else
                        'データがある場合、続行
                    End If

                Case Com01Def.Com01Err.Inv
                    'データが無い場合、そのまま返すと登録される

                Case Else
                    PO_ErrMsg = "奉行取引先の登録前の値取得に失敗しました"
                    Exit Try
            End Select

            dsView.Dispose()

            strSql = ""
            strSql = strSql & "SELECT"
            strSql = strSql & " TOKSK_CD, TOKSK_RM "
            strSql = strSql & "FROM "
            strSql = strSql & " M32_TOKSK "
            strSql = strSql & "WHERE "
            strSql = strSql & " TOKSK_CD <> '" & Replace(PI_TokskCd, "'", "''") & "' AND "
            strSql = strSql & " OYA_FL = " & 1 & " AND "
            strSql = strSql & " SIYO_KBN = " & 1 & " AND "
            ' The match here is exact text on the untrimmed PI_Torisk, limited to other rows with
            ' OYA_FL 1 and SIYO_KBN 1.
            strSql = strSql & " BUGYO_TORISK = '" & Replace(PI_Torisk, "'", "''") & "' AND "
            strSql = strSql & " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
            strSql = strSql & "ORDER BY TOKSK_CD "

            dsView = New DataSet
            con01Err = m_Com01.ExecuteAdapter(strSql, dsView, "")

            Select Case con01Err
                Case Com01Def.Com01Err.Ok
                    PO_SiyoTokskCdRm = CType(dsView.Tables(0).Rows(0).Item("TOKSK_CD"), String) & " : " & _
                                       CType(dsView.Tables(0).Rows(0).Item("TOKSK_RM"), String)
                    '追加通知が必要
                    intRtn = -100

                Case Com01Def.Com01Err.Inv
                    '重複がないため、登録できる
                    intRtn = 0

                Case Else
                    ' A failed duplicate query leaves -255 and an empty PO_SiyoTokskCdRm.
                    PO_ErrMsg = "奉行取引先の重複データ取得に失敗しました"

            End Select

        Catch ex As Exception
            '例外エラー
            Dim objErrTrace As New StackTrace
            Dim objErrFrame As StackFrame = objErrTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & objErrFrame.GetMethod.ReflectedType.ToString & vbCrLf _
            & objErrFrame.GetMethod.Name
        Finally
            Try
                If dsView IsNot Nothing Then
                    dsView.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

        FncCheckBugyoTorisk = intRtn

    End Function
    ''' <summary>
    ''' Follows the same two-step flow as FncCheckYayoiHjo but on DAIJIN_HJO, with the same return
    ''' values: 0 for unchanged or no duplicate, -100 with "code : TOKSK_RM" for a duplicate, and
    ''' -255 on failure.
    ''' </summary>
    Public Function FncCheckDaijinHjo(ByRef PI_TokskCd As String, ByRef PI_Hjo As String, ByRef PO_SiyoTokskCdRm As String, ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer = -255
        Dim strSql As String
        Dim con01Err As Com01Def.Com01Err
        Dim dsView As DataSet = Nothing

        Try

            PO_SiyoTokskCdRm = ""
            PO_ErrMsg = ""

            strSql = ""
            strSql = strSql & "SELECT DAIJIN_HJO FROM M32_TOKSK WHERE "
            strSql = strSql & " TOKSK_CD = '" & Replace(PI_TokskCd, "'", "''") & "' AND "
            strSql = strSql & " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            dsView = New DataSet
            con01Err = m_Com01.ExecuteAdapter(strSql, dsView, "")

            Select Case con01Err
                Case Com01Def.Com01Err.Ok
                    ' The trimmed comparison lets an unchanged value skip the duplicate search; a
                    ' NULL stored value throws, which ends in the Catch with -255.
                    If PI_Hjo.Trim = (CType(dsView.Tables(0).Rows(0).Item("DAIJIN_HJO"), String)).Trim Then
                        intRtn = 0
                        Exit Try
                    Else
                        'データがある場合、続行
                    End If

                Case Com01Def.Com01Err.Inv
                    'データが無い場合、そのまま返すと登録される

                Case Else
                    PO_ErrMsg = "大臣補助の登録前の値取得に失敗しました"
                    Exit Try
            End Select

            dsView.Dispose()

            strSql = ""
            strSql = strSql & "SELECT"
            strSql = strSql & " TOKSK_CD, TOKSK_RM "
            strSql = strSql & "FROM "
            strSql = strSql & " M32_TOKSK "
            strSql = strSql & "WHERE "
            strSql = strSql & " TOKSK_CD <> '" & Replace(PI_TokskCd, "'", "''") & "' AND "
            strSql = strSql & " OYA_FL = " & 1 & " AND "
            strSql = strSql & " SIYO_KBN = " & 1 & " AND "
            ' Only other rows with OYA_FL 1, SIYO_KBN 1 and exactly this untrimmed DAIJIN_HJO are
            ' counted as duplicates.
            strSql = strSql & " DAIJIN_HJO = '" & Replace(PI_Hjo, "'", "''") & "' AND "
            strSql = strSql & " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
            strSql = strSql & "ORDER BY TOKSK_CD "

            dsView = New DataSet
            con01Err = m_Com01.ExecuteAdapter(strSql, dsView, "")

            Select Case con01Err
                Case Com01Def.Com01Err.Ok
                    PO_SiyoTokskCdRm = CType(dsView.Tables(0).Rows(0).Item("TOKSK_CD"), String) & " : " & _
                                       CType(dsView.Tables(0).Rows(0).Item("TOKSK_RM"), String)
                    '追加通知が必要
                    intRtn = -100

                Case Com01Def.Com01Err.Inv
                    '重複がないため、登録できる
                    intRtn = 0

                Case Else
                    ' On this path intRtn stays at -255 and the Finally block disposes the second
                    ' DataSet.
                    PO_ErrMsg = "大臣補助の重複データ取得に失敗しました"

            End Select

        Catch ex As Exception
            '例外エラー
            Dim objErrTrace As New StackTrace
            Dim objErrFrame As StackFrame = objErrTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & objErrFrame.GetMethod.ReflectedType.ToString & vbCrLf _
            & objErrFrame.GetMethod.Name
        Finally
            Try
                If dsView IsNot Nothing Then
                    dsView.Dispose()
                End If
            Catch ex As Exception
            End Try
        End Try

        FncCheckDaijinHjo = intRtn

    End Function

End Class
