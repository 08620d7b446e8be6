Option Strict Off
Option Explicit On

Imports System.Text
Imports LornefenFkDB

Partial Public Class CLS_M32_Toksk

    '************************************************************************************************
    '* 機能       ：請求先項目コピー
    '************************************************************************************************
    Private Function FncCopyToToksk(ByRef PI_Struct As gtypToksk,
                                    ByRef PO_ErrMsg As String) As Integer

        Dim WorkCnt As Integer
        Dim ComRtn As Com01Def.Com01Err                 'メソッドの戻り値
        Dim WorkSql As New StringBuilder
        Dim WkLockRtn As Integer
        Dim RtnInt As Integer = -255

        ' Exceptions raised anywhere in this block, including inside FncLockChildRec or RunSql,
        ' are caught below and turned into a -255 return with the exception text in PO_ErrMsg, so
        ' the caller checks the return code instead of catching.
        Try
            ' Clearing the message first means every 0 return, including the early ones below,
            ' comes back with an empty PO_ErrMsg.
            PO_ErrMsg = ""

            '請求先SEQ_FL = 0ならば更新へ...
            If PI_Struct.OYA_FL = 0 Then
                ' With OYA_FL at 0 the method returns success before taking any lock or building
                ' any SQL, so no other customer row is read or changed.
                Return 0
            End If

            ' Dependent rows are locked before the UPDATE so no other session changes them between
            ' the lock and the copy.
            WkLockRtn = FncLockChildRec(PI_Struct.SEQSK_CD, PO_ErrMsg)
            ' 15 means no dependent customers exist, which is not an error: there is simply
            ' nothing to copy.
            If WkLockRtn = 15 Then
                Return 0
            ElseIf WkLockRtn <> 0 Then
                ' Any other nonzero result from FncLockChildRec comes back as -255; PO_ErrMsg is
                ' passed ByRef, so the message FncLockChildRec wrote reaches the caller unchanged.
                Return RtnInt
            End If

            '請求先の項目をすべて更新
            WorkSql.Length = 0
            ' The whole UPDATE is built as one statement; text columns are quoted around the
            ' Com06_ForSql result, and numeric columns are appended bare.
            WorkSql.AppendLine("UPDATE M32_TOKSK SET ")

            ' Only billing-related settings are copied; a dependent's own name, address and code
            ' are left as they are.
            WorkSql.AppendLine(" NYUKIN_GRP_KBN = '" & Com06_ForSql(PI_Struct.NYUKIN_GRP_KBN, False) & "', ")
            ' Numeric fields become literal text through string concatenation; for example, a
            ' SIME_TYPE of 2 produces the fragment " SIME_TYPE = 2, ".
            WorkSql.AppendLine(" SIME_TYPE = " & PI_Struct.SIME_TYPE & ", ")
            WorkSql.AppendLine(" KAISYU_CD_TUDO = '" & Com06_ForSql(PI_Struct.KAISYU_CD_TUDO, False) & "', ")
            WorkSql.AppendLine(" SIME_YMD1 = " & PI_Struct.SIME_YMD1 & ", ")
            WorkSql.AppendLine(" KAISYU_CD1 = '" & Com06_ForSql(PI_Struct.KAISYU_CD1, False) & "', ")
            WorkSql.AppendLine(" CHUKET_MD = '" & Com06_ForSql(PI_Struct.CHUKET_MD, False) & "', ")
            WorkSql.AppendLine(" CHUKET_KAISYU_CD = '" & Com06_ForSql(PI_Struct.CHUKET_KAISYU_CD, False) & "', ")
            WorkSql.AppendLine(" HONKET_MD = '" & Com06_ForSql(PI_Struct.HONKET_MD, False) & "', ")
            WorkSql.AppendLine(" HONKET_KAISYU_CD = '" & Com06_ForSql(PI_Struct.HONKET_KAISYU_CD, False) & "', ")
            WorkSql.AppendLine(" YAYOI_HJO = '" & Com06_ForSql(PI_Struct.YAYOI_HJO, False) & "', ")
            WorkSql.AppendLine(" BUGYO_TORISK = '" & Com06_ForSql(PI_Struct.BUGYO_TORISK, False) & "', ")
            WorkSql.AppendLine(" DAIJIN_HJO = '" & Com06_ForSql(PI_Struct.DAIJIN_HJO, False) & "', ")
            WorkSql.AppendLine(" SEK_PRN_FL = " & PI_Struct.SEK_PRN_FL & ", ")
            WorkSql.AppendLine(" KNG_HSU_FL = " & PI_Struct.KNG_HSU_FL & ", ")
            WorkSql.AppendLine(" TAX_PROC_FL = " & PI_Struct.TAX_PROC_FL & ", ")
            WorkSql.AppendLine(" TAX_HSU_FL = " & PI_Struct.TAX_HSU_FL & ", ")
            WorkSql.AppendLine(" GENKAKE_FL = " & PI_Struct.GENKAKE_FL & ", ")
            WorkSql.AppendLine(" TOKSK_SYUBETU = " & PI_Struct.TOKSK_SYUBETU & ", ")
            WorkSql.AppendLine(" TESUURYO_FL = " & PI_Struct.TESUURYO_FL & ", ")
            WorkSql.AppendLine(" TEGATA_SITE = " & PI_Struct.TEGATA_SITE & ", ")
            WorkSql.AppendLine(" KOZA_CD = '" & Com06_ForSql(PI_Struct.KOZA_CD, False) & "', ")
            ' These values come from the row as read under lock, not from the screen input, so
            ' dependents get the billing state stored in the database.
            WorkSql.AppendLine(" KEIZOKU_YMD = '" & Com06_ForSql(m_lockData.KEIZOKU_YMD, False) & "', ")
            WorkSql.AppendLine(" KEIZOKU_TIME = '" & Com06_ForSql(m_lockData.KEIZOKU_TIME, False) & "', ")
            WorkSql.AppendLine(" SEIQ_SIM_YMD = '" & Com06_ForSql(m_lockData.SEIQ_SIM_YMD, False) & "', ")
            WorkSql.AppendLine(" SIME_TIME = '" & Com06_ForSql(m_lockData.SIME_TIME, False) & "', ")
            WorkSql.AppendLine(" SEIQ_KAKUTEI_YMD = '" & Com06_ForSql(m_lockData.SEIQ_KAKUTEI_YMD, False) & "', ")
            WorkSql.AppendLine(" KAKUTEI_TIME = '" & Com06_ForSql(m_lockData.KAKUTEI_TIME, False) & "', ")
            WorkSql.AppendLine(" SEIQ_FL = " & m_lockData.SEIQ_FL & ", ")
            WorkSql.AppendLine(" IRAININ_NM = '" & Com06_ForSql(PI_Struct.IRAININ_NM, False) & "', ")
            WorkSql.AppendLine(" JIDO_HIKI_YOUHI = " & PI_Struct.JIDO_HIKI_YOUHI & ", ")
            WorkSql.AppendLine(" JIDO_HIKI_KOZA_FL = " & PI_Struct.JIDO_HIKI_KOZA_FL & ", ")
            WorkSql.AppendLine(" JIDO_BANK_CD = '" & Com06_ForSql(PI_Struct.JIDO_BANK_CD, False) & "', ")
            WorkSql.AppendLine(" JIDO_BANK_NM = '" & Com06_ForSql(PI_Struct.JIDO_BANK_NM, False) & "', ")
            WorkSql.AppendLine(" JIDO_SITEN_CD = '" & Com06_ForSql(PI_Struct.JIDO_SITEN_CD, False) & "', ")
            WorkSql.AppendLine(" JIDO_SITEN_NM = '" & Com06_ForSql(PI_Struct.JIDO_SITEN_NM, False) & "', ")
            WorkSql.AppendLine(" JIDO_KOZA_SYU = " & PI_Struct.JIDO_KOZA_SYU & ", ")
            WorkSql.AppendLine(" JIDO_KOZA_NO = '" & Com06_ForSql(PI_Struct.JIDO_KOZA_NO, False) & "', ")
            ' This is the last SET item, so it has no trailing comma; a column added after it must
            ' add a comma to this line.
            WorkSql.AppendLine(" JIDO_MEIGI = '" & Com06_ForSql(PI_Struct.JIDO_MEIGI, False) & "' ")

            WorkSql.AppendLine("WHERE ")
            ' Targets every customer that names this one as its billing customer, within the
            ' current company, but never the billing customer's own row.
            WorkSql.AppendLine(" TOKSK_CD <> '" & Com06_ForSql(PI_Struct.CD, False) & "' AND ")
            ' Worked example: when PI_Struct.CD is 'A001', rows with SEQSK_CD 'A001' and any
            ' TOKSK_CD other than 'A001' are updated, within the company in FK01.gstrKaiCd.
            WorkSql.AppendLine(" SEQSK_CD = '" & Com06_ForSql(PI_Struct.CD, False) & "' AND ")
            WorkSql.AppendLine(" KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            ' Updating zero rows still counts as success; only the result code is checked.
            ComRtn = m_Com01.RunSql(WorkSql.ToString(), WorkCnt)
            ' The Ok branch is empty on purpose and falls through to the final Return 0.
            Select Case ComRtn
                Case Com01Def.Com01Err.Ok

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため、更新処理ができませんでした。"
                    ' The appended detail shows PI_Struct.SEQSK_CD, the same value that was passed
                    ' to FncLockChildRec above.
                    PO_ErrMsg = PO_ErrMsg & "(請求先項目コピー　請求先コード[" & PI_Struct.SEQSK_CD & "])"
                    ' -115 lets the caller tell a lock conflict on dependents apart from other
                    ' failures (-255).
                    Return -115
                Case Else
                    ' Every result other than Ok or LockErr, and not only a plain failure, lands
                    ' here and returns -255.
                    PO_ErrMsg = "得意先マスタの更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(請求先項目コピー　請求先コード[" & PI_Struct.SEQSK_CD & "])"
                    Return RtnInt
            End Select
            Return 0
        Catch ex As Exception
            ' GetFrame(0) is this method, so the message names the class and method where the
            ' exception was caught.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            '***ADD 2008/10/30 ログを凍結するか追加メッセージに分かり易いログを出力する
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & st.GetMethod().ReflectedType.ToString _
            & vbCrLf & st.GetMethod().Name
            ' An exception returns the same -255 as a failed UPDATE, so only the message text
            ' tells the two apart.
            Return RtnInt
        End Try

    End Function

    '************************************************************************************************
    '* 機能       ：自分自身をロック
    '************************************************************************************************
    Public Function FncLockMyRec(ByVal PI_Cd As String,
                                 ByRef PO_ErrMsg As String,
                                 Optional ByVal PI_OldCnter As Integer = -1) As Integer

        Dim ComRtn As Com01Def.Com01Err                 'メソッドの戻り値
        Dim WorkSql As String
        Dim Ds As DataSet = Nothing
        Dim RtnInt As Integer = -255

        Try
            PO_ErrMsg = ""

            WorkSql = ""
            ' UPDLOCK holds the row until the surrounding transaction ends, so this must run
            ' inside the transaction that later writes the row.
            WorkSql = "SELECT * FROM M32_TOKSK WITH (UPDLOCK) "
            WorkSql = WorkSql & " WHERE "
            WorkSql = WorkSql & " TOKSK_CD = '" & Com06_ForSql(PI_Cd, False) & "' AND "
            ' The row is matched on both the customer code and the current company, the same
            ' scoping used by every other query in this class.
            WorkSql = WorkSql & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            Ds = New DataSet
            ' The Ok branch reads Rows(0) without checking the row count, because this code treats
            ' Ok as a query that returned rows and Inv as one that returned none.
            ComRtn = m_Com01.ExecuteAdapter(WorkSql, Ds, "")
            Select Case ComRtn
                Case Com01Def.Com01Err.Ok
                    ' -1 (the default) skips the CNTER comparison and just takes the lock; any
                    ' other value is the counter the caller read earlier.
                    If PI_OldCnter = -1 Then
                        ' SetToStruct fills m_lockData from the locked row, and FncCopyToToksk
                        ' later copies its KEIZOKU, SEIQ and KAKUTEI columns to the dependents;
                        ' FncLockMyRec therefore has to succeed before FncCopyToToksk runs if
                        ' those columns are to hold the row's current values.
                        SetToStruct(Ds.Tables(0).Rows(0), m_lockData, False)
                    Else
                        ' A different CNTER means another session saved the row after the caller
                        ' read it, so the caller's data is stale.
                        If CType(Ds.Tables(0).Rows(0).Item("CNTER"), Integer) <> PI_OldCnter Then
                            PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。"
                            PO_ErrMsg = PO_ErrMsg & "(得意先マスタ　得意先コード[" & PI_Cd & "])"
                            ' Worked example: the caller read CNTER 5 and another session has
                            ' since saved the row, so the stored CNTER is 6; 6 <> 5 returns -100
                            ' and m_lockData is left as it was.
                            Return -100
                        Else
                            ' When the counters match, the row is loaded into m_lockData exactly
                            ' as in the unchecked path above.
                            SetToStruct(Ds.Tables(0).Rows(0), m_lockData, False)
                        End If
                    End If

                ' Inv is treated here as no row found, which means the customer was deleted after
                ' it was read.
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "他の端末または他の処理により削除されています。"
                    PO_ErrMsg = PO_ErrMsg & "(得意先マスタ　得意先コード[" & PI_Cd & "])"
                    ' -150 (deleted) is kept apart from -100 (changed) and -255 (other failures),
                    ' so the caller can react to each case differently.
                    Return -150

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                    PO_ErrMsg = PO_ErrMsg & "(得意先マスタ　得意先コード[" & PI_Cd & "])"
                    ' Unlike FncCopyToToksk, which returns -115 for a lock conflict, this method
                    ' returns the general -255 for it.
                    Return RtnInt

                Case Else
                    PO_ErrMsg = "得意先マスタのロックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(得意先マスタ　得意先コード[" & PI_Cd & "])"
                    Return RtnInt
            End Select

            ' Early returns skip this line; the Finally block disposes Ds on those paths.
            Ds.Dispose() : Ds = Nothing

            ' A return of 0 means the row is now held under UPDLOCK and m_lockData reflects it.
            Return 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            '***ADD 2008/10/30 ログを凍結するか追加メッセージに分かり易いログを出力する
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & st.GetMethod().ReflectedType.ToString _
                & vbCrLf & st.GetMethod().Name


            Return RtnInt
        Finally
            Try

                ' The Nothing check is needed because the success path has already disposed Ds and
                ' set it to Nothing before Finally runs; the empty Catch keeps a Dispose error
                ' from replacing the return value that was already chosen.
                If Not (Ds Is Nothing) Then
                    Ds.Dispose()
                End If

            Catch ex As Exception

            End Try

        End Try

    End Function

    '************************************************************************************************
    '* 機能       ：請求先レコードをロック
    '************************************************************************************************
    Public Function FncLockChildRec(ByVal PI_SeqskCd As String,
                                    ByRef PO_ErrMsg As String) As Integer

        Dim ComRtn As Com01Def.Com01Err                 'メソッドの戻り値
        Dim WorkSql As String
        Dim Ds As DataSet = Nothing
        Dim RtnInt As Integer = -255

        Try

            PO_ErrMsg = ""
            ' Trimmed first so the lock matches the stored code and the error message shows it
            ' without padding.
            PI_SeqskCd = PI_SeqskCd.Trim

            ' PI_SeqskCd is ByVal, so the trim above changes only this call's copy and not the
            ' caller's variable.
            WorkSql = ""
            ' Only CNTER is selected because the rows are read just to take the lock.
            WorkSql = "SELECT CNTER FROM M32_TOKSK WITH (UPDLOCK) "
            WorkSql = WorkSql & "WHERE "
            ' The dependents are matched by SEQSK_CD, and the next condition leaves out the
            ' billing customer's own row; that row is locked by code through FncLockMyRec instead.
            WorkSql = WorkSql & " SEQSK_CD = '" & Com06_ForSql(PI_SeqskCd, False) & "' AND "
            WorkSql = WorkSql & " TOKSK_CD <> '" & Com06_ForSql(PI_SeqskCd, False) & "' AND "
            WorkSql = WorkSql & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            Ds = New DataSet
            ' The rows that come back are never read, because the query runs only so that UPDLOCK
            ' takes effect on every matching dependent.
            ComRtn = m_Com01.ExecuteAdapter(WorkSql, Ds, "")
            Select Case ComRtn
                Case Com01Def.Com01Err.Ok

                Case Com01Def.Com01Err.Inv
                    ' 15 carries no message; FncCopyToToksk maps it to success, so any other
                    ' caller of this Public method must also treat 15 as "no dependents" and not
                    ' as a failure.
                    Return 15

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他の端末または他の処理で処理中のため更新できません。"
                    PO_ErrMsg = PO_ErrMsg & "(得意先マスタ　請求先コード[" & PI_SeqskCd & "])"
                    ' A lock conflict here returns the general -255, just like any other failure.
                    Return RtnInt

                Case Else
                    PO_ErrMsg = "得意先マスタのロックに失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & "(得意先マスタ　請求先コード[" & PI_SeqskCd & "])"
                    Return RtnInt
            End Select

            Ds.Dispose() : Ds = Nothing

            ' A return of 0 means every dependent row that matched is held until the surrounding
            ' transaction ends.
            Return 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            '***ADD 2008/10/30 ログを凍結するか追加メッセージに分かり易いログを出力する
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & st.GetMethod().ReflectedType.ToString _
                & vbCrLf & st.GetMethod().Name
            Return RtnInt
        Finally
            Try

                If Not (Ds Is Nothing) Then
                    Ds.Dispose()
                End If

            Catch ex As Exception

            End Try
        End Try

    End Function

    '************************************************************************************************
    '* 機能       ：削除可能チェック
    '************************************************************************************************
    Public Function FncDeleteCheck(ByVal PI_DelCd As String, ByRef PO_ErrMsg As String) As Integer

        Dim ComRtn As Com01Def.Com01Err                 'メソッドの戻り値
        Dim WorkSql As String
        Dim Ds As DataSet = Nothing
        Dim i As Integer
        Dim WorkName As String
        Dim WorkNameJ As String
        Dim WorkCol As String
        Dim RtnInt As Integer = -255

        Try
            PO_ErrMsg = ""

            WorkName = ""
            WorkNameJ = ""

            '参照チェック用データ
            For i = 0 To 10
                ' Each pass chooses one table and the column in it that holds a customer code; the
                ' tables are checked in index order, and the first one still using the code
                ' decides both the result and the message.
                Select Case i
                    Case 0
                        ' Most cases look up TOKSK_CD, and only the table name and its display
                        ' name change from one case to the next.
                        WorkCol = "TOKSK_CD"
                        WorkName = "D01_MIT_HD"
                        WorkNameJ = "見積データ"

                    Case 1
                        WorkCol = "TOKSK_CD"
                        WorkName = "D06_JYU_HD"
                        WorkNameJ = "受注データ"

                    Case 2
                        WorkCol = "TOKSK_CD"
                        WorkName = "D08_SYUKKA"
                        WorkNameJ = "出荷データ"

                    Case 3
                        WorkCol = "TOKSK_CD"
                        WorkName = "D11_URI_HD"
                        WorkNameJ = "売上データ"

                    Case 4
                        WorkCol = "TOKSK_CD"
                        WorkName = "D53_KENSYU_HD"
                        WorkNameJ = "検収データ"

                    Case 5
                        WorkCol = "TOKSK_CD"
                        WorkName = "D71_NYUKN_HD"
                        WorkNameJ = "入金データ"

                    Case 6
                        WorkCol = "TOKSK_CD"
                        WorkName = "D82_SHA_BD"
                        WorkNameJ = "支払データ"

                    Case 7
                        WorkCol = "TOKSK_CD"
                        WorkName = "M33_GENBA"
                        WorkNameJ = "現場マスタ"

                    Case 8
                        ' The supplier master refers to customers through its offset column, not
                        ' TOKSK_CD.
                        WorkCol = "SOUSAI_TOKSK_CD"
                        WorkName = "M42_SIRSK"
                        WorkNameJ = "仕入先マスタ"


                    Case 9
                        WorkCol = "TOKSK_CD"
                        WorkName = "M52_HIN"
                        WorkNameJ = "商品マスタ"

                    ' Sales data is checked twice, once as the customer and once as the billing
                    ' customer.
                    Case 10
                        WorkCol = "SEQSK_CD"
                        WorkName = "D11_URI_HD"
                        WorkNameJ = "売上データ"

                    Case 11
                        WorkCol = "SEQSK_CD"
                        WorkName = "D71_NYUKN_HD"
                        WorkNameJ = "入金データ"

                    Case Else
                        Exit For

                End Select
                WorkSql = ""
                ' Any single row is enough to block deletion, so only the key column is read.
                WorkSql = "SELECT " & WorkCol & " FROM " & WorkName & " WHERE " & WorkCol & " = '" & Com06_ForSql(PI_DelCd, False) & "' "
                WorkSql = WorkSql & " AND KAISYA_CD = '" & FK01.gstrKaiCd & "' "

                Ds = New DataSet
                ComRtn = m_Com01.ExecuteAdapter(WorkSql, Ds, "")
                Select Case ComRtn
                    ' Ok is treated as at least one row found, that is, the customer is still in
                    ' use.
                    Case Com01Def.Com01Err.Ok
                        PO_ErrMsg = "この得意先は" & WorkNameJ & "で使用されているため削除できません(得意先コード[" & PI_DelCd & "])"
                        ' The first table that still holds the code stops the scan, so later
                        ' tables are not queried and the message names only that one table.
                        Return RtnInt

                    Case Com01Def.Com01Err.Inv
                        '使用されていない

                    Case Else
                        ' A failed lookup also blocks deletion with -255, so deletion can go ahead
                        ' only when every table answered Inv.
                        PO_ErrMsg = WorkNameJ & "での使用チェックに失敗しました(得意先コード[" & PI_DelCd & "])"
                        Return RtnInt

                End Select

                ' Each pass disposes its DataSet before the next pass creates a new one.
                Ds.Dispose()

            Next i

            '得意先マスタ
            WorkSql = ""
            ' A customer that other customers name as their billing customer cannot be deleted,
            ' because they would be left without one.
            WorkSql = "SELECT TOKSK_CD, TOKSK_NM1 FROM M32_TOKSK "
            ' This uses the same dependent condition as FncLockChildRec: rows whose billing code
            ' is the customer being deleted, leaving out that customer's own row.
            WorkSql = WorkSql & " WHERE SEQSK_CD = '" & Com06_ForSql(PI_DelCd, False) & "' AND TOKSK_CD <>  '" & Com06_ForSql(PI_DelCd, False) & "'"
            WorkSql = WorkSql & " AND KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            Ds = New DataSet
            ComRtn = m_Com01.ExecuteAdapter(WorkSql, Ds, "")
            Select Case ComRtn
                Case Com01Def.Com01Err.Ok
                    ' Only the first returned row is named in the message, even when several
                    ' customers refer to this one.
                    PO_ErrMsg = "この得意先は" & CType(Ds.Tables(0).Rows(0).Item("TOKSK_CD"), String) & " " &
                        CType(Ds.Tables(0).Rows(0).Item("TOKSK_NM1"), String) & "で請求先に指定されているため削除できません(得意先コード[" & PI_DelCd & "])"
                    ' This returns the same -255 as a table reference, so only PO_ErrMsg tells the
                    ' caller which kind of reference blocked the deletion.
                    Return RtnInt

                Case Com01Def.Com01Err.Inv
                    '使用されていない

                Case Else
                    PO_ErrMsg = "請求先使用チェックに失敗しました(得意先コード[" & PI_DelCd & "])"
                    Return RtnInt

            End Select

            Ds.Dispose()

            ' 0 is reached only after every table check and the billing-customer check have all
            ' answered Inv.
            Return 0


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            '***ADD 2008/10/30 ログを凍結するか追加メッセージに分かり易いログを出力する
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & st.GetMethod().ReflectedType.ToString _
                & vbCrLf & st.GetMethod().Name
            Return RtnInt

        End Try

    End Function

    '************************************************************************************************
    '* 機能       ：請求先使用ﾁｪｯｸ
    '************************************************************************************************

    Public Function FncCheckOyaSiyo(ByRef PI_TokskCd As String, ByRef PO_SiyoTokskCdRm As String, ByRef PO_ErrMsg As String) As Integer

        Dim sakiSql As New StringBuilder
        Dim Ds As DataSet = Nothing
        Dim RtnInt As Integer = -255

        Try

            ' PO_SiyoTokskCdRm is written only on the -100 path; on a 0 or -255 return it keeps
            ' whatever value the caller passed in.
            PO_ErrMsg = ""

            '請求先検索
            sakiSql.Length = 0
            sakiSql.AppendLine("SELECT")
            sakiSql.AppendLine(" TOKSK_CD, TOKSK_RM ")
            sakiSql.AppendLine("FROM ")
            sakiSql.AppendLine(" M32_TOKSK ")
            sakiSql.AppendLine("WHERE ")
            ' The same dependent condition as FncDeleteCheck's billing check, but here the result
            ' is returned for display instead of being used to block anything.
            sakiSql.AppendLine(" TOKSK_CD <> '" & Com06_ForSql(PI_TokskCd, False) & "' AND ")
            sakiSql.AppendLine(" SEQSK_CD = '" & Com06_ForSql(PI_TokskCd, False) & "' AND ")
            sakiSql.AppendLine(" KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            ' The ORDER BY makes the reported customer the one with the lowest code.
            sakiSql.AppendLine("ORDER BY TOKSK_CD ")

            Ds = New DataSet
            Select Case m_Com01.ExecuteAdapter(sakiSql.ToString, Ds, "")
                Case Com01Def.Com01Err.Ok
                    ' Reported to the caller as "code : TOKSK_RM" for display.
                    PO_SiyoTokskCdRm = CType(Ds.Tables(0).Rows(0).Item("TOKSK_CD"), String) + " : " +
                                       CType(Ds.Tables(0).Rows(0).Item("TOKSK_RM"), String)
                    ' -100 means at least one other customer names PI_TokskCd as its billing
                    ' customer; this is a result rather than a failure, so PO_ErrMsg stays empty.
                    Return -100

                Case Com01Def.Com01Err.Inv
                    ' 0 means no other customer in this company uses this code as its billing
                    ' customer.
                    Return 0

                Case Else
                    PO_ErrMsg = PI_TokskCd & "を請求先に使用しているデータの取得に失敗しました"
                    ' Only a failed query reaches this branch, and it returns -255 with the code
                    ' included in the message.
                    Return RtnInt
            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            '***ADD 2008/10/30 ログを凍結するか追加メッセージに分かり易いログを出力する
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & st.GetMethod().ReflectedType.ToString _
                & vbCrLf & st.GetMethod().Name
            Return RtnInt

        Finally
            Try

                If Not (Ds Is Nothing) Then
                    Ds.Dispose()
                End If

            Catch ex As Exception

            End Try
        End Try
    End Function

    '************************************************************************************************
    '* 機能       ：弥生補助チェック
    '************************************************************************************************

    Public Function FncCheckYayoiHjo(ByRef PI_TokskCd As String, ByRef PI_Hjo As String,
                                     ByRef PO_SiyoTokskCdRm As String, ByRef PO_ErrMsg As String) As Integer

        Dim ComRtn As Com01Def.Com01Err                 'メソッドの戻り値
        Dim WorkSql As String
        Dim Ds As DataSet = Nothing
        Dim RtnInt As Integer = -255

        Try
            ' Both outputs are cleared at the start, so a 0 return never carries a holder left
            ' over from an earlier call.
            PO_SiyoTokskCdRm = ""
            PO_ErrMsg = ""

            WorkSql = ""
            WorkSql = WorkSql & "SELECT YAYOI_HJO FROM M32_TOKSK WHERE "
            WorkSql = WorkSql & " TOKSK_CD = '" & Com06_ForSql(PI_TokskCd, False) & "' AND "
            WorkSql = WorkSql & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            Ds = New DataSet
            ' The first query reads the value currently stored for this customer, so that an
            ' unchanged entry can skip the duplicate check below.
            ComRtn = m_Com01.ExecuteAdapter(WorkSql, Ds, "")
            Select Case ComRtn
                Case Com01Def.Com01Err.Ok
                    ' An unchanged value passes without the duplicate check, so an existing clash
                    ' does not block saving other fields. Values that differ only in surrounding
                    ' spaces count as unchanged.
                    If PI_Hjo.Trim = CType(Ds.Tables(0).Rows(0).Item("YAYOI_HJO"), String).Trim Then
                        Return 0
                    End If

                ' No stored row (a new customer) falls through to the duplicate check.
                Case Com01Def.Com01Err.Inv

                Case Else
                    PO_ErrMsg = "弥生補助の登録前の値取得に失敗しました"
                    Return RtnInt
            End Select


            ' The first DataSet is disposed here before Ds is reused; the Finally block disposes
            ' the second one.
            Ds.Dispose()

            'SELECT 重複チェック
            WorkSql = ""
            WorkSql = WorkSql & "SELECT"
            WorkSql = WorkSql & " TOKSK_CD, TOKSK_RM "
            WorkSql = WorkSql & "FROM "
            WorkSql = WorkSql & " M32_TOKSK "
            WorkSql = WorkSql & "WHERE "
            ' The customer's own row is excluded, so a value it already holds can never be
            ' reported as a clash with itself.
            WorkSql = WorkSql & " TOKSK_CD <> '" & Com06_ForSql(PI_TokskCd, False) & "' AND "
            ' Only billing customers (OYA_FL = 1) with SIYO_KBN = 1 take part in the check; other
            ' rows may share the value.
            WorkSql = WorkSql & " OYA_FL = " & 1 & " AND "
            WorkSql = WorkSql & " SIYO_KBN = " & 1 & " AND "
            WorkSql = WorkSql & " YAYOI_HJO = '" & Com06_ForSql(PI_Hjo, False) & "' AND "
            WorkSql = WorkSql & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' Because of the ORDER BY, the holder reported when several customers clash is the one
            ' with the lowest code.
            WorkSql = WorkSql & "ORDER BY TOKSK_CD "

            Ds = New DataSet
            ComRtn = m_Com01.ExecuteAdapter(WorkSql, Ds, "")
            Select Case ComRtn
                Case Com01Def.Com01Err.Ok
                    ' Worked example: a holder with code C010 and TOKSK_RM Abc is returned as
                    ' "C010 : Abc".
                    PO_SiyoTokskCdRm = CType(Ds.Tables(0).Rows(0).Item("TOKSK_CD"), String) + " : " +
                                       CType(Ds.Tables(0).Rows(0).Item("TOKSK_RM"), String)
                    ' -100 is kept apart from -255 so the caller can show the holder instead of a
                    ' failure message.
                    Return -100

                Case Com01Def.Com01Err.Inv
                    ' 0 means no other billing customer with SIYO_KBN = 1 holds this YAYOI_HJO
                    ' value.
                    Return 0

                Case Else
                    ' Only a failed duplicate query reaches this branch; it returns -255 with
                    ' PO_ErrMsg set and the holder left empty.
                    PO_ErrMsg = "弥生補助の重複データ取得に失敗しました"
                    Return RtnInt
            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            '***ADD 2008/10/30 ログを凍結するか追加メッセージに分かり易いログを出力する
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & st.GetMethod().ReflectedType.ToString _
                & vbCrLf & st.GetMethod().Name
            ' Exceptions return -255 with the holder still empty, because it was cleared at the
            ' start.
            Return RtnInt

        Finally
            Try

                If Not (Ds Is Nothing) Then
                    Ds.Dispose()
                End If

            Catch ex As Exception

            End Try
        End Try

    End Function

    '************************************************************************************************
    '* 機能       ：奉行取引先チェック
    '************************************************************************************************

    Public Function FncCheckBugyoTorisk(ByRef PI_TokskCd As String, ByRef PI_Torisk As String,
                                 ByRef PO_SiyoTokskCdRm As String, ByRef PO_ErrMsg As String) As Integer

        Dim ComRtn As Com01Def.Com01Err                 'メソッドの戻り値
        Dim WorkSql As String
        Dim Ds As DataSet = Nothing
        Dim RtnInt As Integer = -255

        Try
            ' This follows the same steps as FncCheckYayoiHjo with BUGYO_TORISK in place of
            ' YAYOI_HJO: 0 means the value can be used, -100 means another customer (named in
            ' PO_SiyoTokskCdRm) holds it, and -255 means a failure.
            PO_SiyoTokskCdRm = ""
            PO_ErrMsg = ""

            WorkSql = ""
            WorkSql = WorkSql & "SELECT BUGYO_TORISK FROM M32_TOKSK WHERE "
            WorkSql = WorkSql & " TOKSK_CD = '" & Com06_ForSql(PI_TokskCd, False) & "' AND "
            WorkSql = WorkSql & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

            Ds = New DataSet
            ComRtn = m_Com01.ExecuteAdapter(WorkSql, Ds, "")
            Select Case ComRtn
                Case Com01Def.Com01Err.Ok
                    ' An unchanged partner code passes without the duplicate check.
                    If PI_Torisk.Trim = CType(Ds.Tables(0).Rows(0).Item("BUGYO_TORISK"), String).Trim Then
                        Return 0
                    End If

                ' No stored row, as with a new customer, falls through to the duplicate check.
                Case Com01Def.Com01Err.Inv

                Case Else
                    PO_ErrMsg = "奉行取引先の登録前の値取得に失敗しました"
                    Return RtnInt
            End Select


            ' The DataSet from the first query is disposed before Ds is reused for the duplicate
            ' query.
            Ds.Dispose()

            'SELECT 重複チェック
            WorkSql = ""
            WorkSql = WorkSql & "SELECT"
            WorkSql = WorkSql & " TOKSK_CD, TOKSK_RM "
            WorkSql = WorkSql & "FROM "
            WorkSql = WorkSql & " M32_TOKSK "
            WorkSql = WorkSql & "WHERE "
            ' The customer's own row is excluded, so it cannot clash with itself.
            WorkSql = WorkSql & " TOKSK_CD <> '" & Com06_ForSql(PI_TokskCd, False) & "' AND "
            ' Only billing customers with SIYO_KBN = 1 are compared.
            WorkSql = WorkSql & " OYA_FL = " & 1 & " AND "
            WorkSql = WorkSql & " SIYO_KBN = " & 1 & " AND "
            WorkSql = WorkSql & " BUGYO_TORISK = '" & Com06_ForSql(PI_Torisk, False) & "' AND "
            WorkSql = WorkSql & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' Ordering by code makes the reported holder the one with the lowest code when there
            ' are several.
            WorkSql = WorkSql & "ORDER BY TOKSK_CD "

            Ds = New DataSet
            ComRtn = m_Com01.ExecuteAdapter(WorkSql, Ds, "")
            Select Case ComRtn
                Case Com01Def.Com01Err.Ok
                    PO_SiyoTokskCdRm = CType(Ds.Tables(0).Rows(0).Item("TOKSK_CD"), String) + " : " +
                                       CType(Ds.Tables(0).Rows(0).Item("TOKSK_RM"), String)
                    ' -100 leaves PO_ErrMsg empty, so the caller shows the holder instead of a
                    ' failure message.
                    Return -100

                Case Com01Def.Com01Err.Inv
                    Return 0

                Case Else
                    ' Only a failed duplicate query reaches this branch and returns -255.
                    PO_ErrMsg = "奉行取引先の重複データ取得に失敗しました"
                    Return RtnInt
            End Select

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            '***ADD 2008/10/30 ログを凍結するか追加メッセージに分かり易いログを出力する
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & st.GetMethod().ReflectedType.ToString _
                & vbCrLf & st.GetMethod().Name
            Return RtnInt

        Finally
            Try

                If Not (Ds Is Nothing) Then
                    Ds.Dispose()
                End If

            Catch ex As Exception

            End Try
        End Try

    End Function
End Class
