' Builds single SQL statements as text and runs each through m_Com01.RunSql against R31_SOUKO_HIN,
' R13_KAISYU_YOTEI, M32_TOKSK and M33_NOUNYUSAKI, and defines gtypUriHd and gtypUriBd, a sales
' header that carries its detail lines in the Bd list. Each database method follows the same
' contract: the result starts at -255 and becomes 0 only after RunSql returns Com01Err.Ok. A
' LockErr, a PrKeyErr or any other error code is turned into a Japanese message in PO_ErrMsg, and
' an exception is caught and reported there with the class and method name. String values go
' through EscapeSqlLiteral before they are placed between quotes, while numeric values are
' concatenated directly. No transaction or call order is set here, so callers decide how these
' deletes, inserts and updates are combined.
Imports FKCom.Db
Imports FKCom.Db.Com01Def

Partial Public Class CLS_D11_Uri

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a '...' literal in the built SQL. For
    ''' example, O'Neil becomes O''Neil. Nothing becomes an empty string, so callers never get a
    ''' null back and the literal becomes ''.
    ''' </summary>
    Private Shared Function EscapeSqlLiteral(PI_Value As String) As String
        If PI_Value Is Nothing Then Return ""
        Return PI_Value.Replace("'", "''")
    End Function

    '-------------------------------------------------------------------------------
    '   倉庫商品累計データの削除
    '-------------------------------------------------------------------------------
    Private Function Delete_R31_SOUKO_HIN(PI_KaisyaCd As String, PI_DataNo As Integer, ByRef PO_ErrMsg As String) As Integer
        ' The result stays -255 on every path except the success line, so both the error-code exit
        ' and the exception handler report failure through this value.
        Delete_R31_SOUKO_HIN = -255

        Try
            ' Cleared first so that a caller that gets 0 back also sees an empty message. Every
            ' failure path below overwrites it.
            PO_ErrMsg = ""

            Dim oErr As Com01Err
            Dim strSql As String = ""

            strSql &= "DELETE FROM R31_SOUKO_HIN "
            strSql &= "WHERE "
            ' Only rows whose DEN_BNR_CD is the fixed text '5' are removed. Rows with the same
            ' DATA_NO under any other DEN_BNR_CD value stay in the table.
            strSql &= " DEN_BNR_CD = '5' AND "
            ' The integer is concatenated without quotes. It cannot contain a quote, so it does
            ' not go through EscapeSqlLiteral.
            strSql &= " DATA_NO = " & PI_DataNo & " AND "
            strSql &= " KAISYA_CD = '" & EscapeSqlLiteral(PI_KaisyaCd) & "' "

            ' A single statement with no surrounding transaction handling in this method. The
            ' returned Com01Err code is the only signal checked below.
            oErr = m_Com01.RunSql(strSql, 0)

            If oErr <> Com01Err.Ok Then
                ' A lock conflict gets its own message, which says another terminal or this one is
                ' processing the data. Every other non-Ok code falls to the generic update-failed
                ' message. Both messages append the data number on a second line.
                If oErr = Com01Err.LockErr Then
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg &= vbCrLf & "(倉庫商品累計　売上データNo[" & PI_DataNo & "])"
                Else
                    PO_ErrMsg = "倉庫商品累計の更新に失敗しました。"
                    PO_ErrMsg &= vbCrLf & "(倉庫商品累計　売上データNo[" & PI_DataNo & "])"
                End If

                ' Leaving here keeps the -255 result set at entry. A caller must check the return
                ' value, not just whether PO_ErrMsg is empty.
                Exit Function
            End If

            Delete_R31_SOUKO_HIN = 0

        Catch ex As Exception
            ' A StackTrace built inside the catch block has this method as frame 0. GetMethod
            ' therefore yields this function, and ReflectedType yields CLS_D11_Uri.
            Dim stTrace As New System.Diagnostics.StackTrace()
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)

            ' The message holds the exception text, a blank line, the declaring type and the
            ' method name. The return value is left at -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        End Try
    End Function

    '-------------------------------------------------------------------------------
    '   回収予定データの追加
    '-------------------------------------------------------------------------------
    Private Function Insert_R13_KAISYU_YOTEI(ByRef PI_Struct As typKaisyuYotei, PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        ' Same result convention as the other methods here: -255 unless the INSERT succeeds.
        Insert_R13_KAISYU_YOTEI = -255

        Try
            PO_ErrMsg = ""

            Dim oErr As Com01Err
            Dim strSql As String = ""

            ' The column list and the VALUES list below must stay in the same order. Eleven
            ' columns are paired one-to-one with eleven values.
            strSql &= "INSERT INTO R13_KAISYU_YOTEI ("
            strSql &= " KAISYA_CD, "
            strSql &= " SEQSK_CD, "
            strSql &= " DATA_NO, "
            strSql &= " SIME_YMD, "
            strSql &= " KAISYU_YMD, "
            strSql &= " KAISYU_SYU_FL, "
            strSql &= " KAISYU_KIN, "
            strSql &= " SEIQ_ZAN, "
            strSql &= " TRK_YMD, "
            strSql &= " MNT_YMD, "
            strSql &= " INPMAN "
            strSql &= ") VALUES ("
            ' The text fields of typKaisyuYotei are escaped and quoted. DATA_NO, KAISYU_SYU_FL,
            ' KAISYU_KIN and SEIQ_ZAN are appended unquoted through VB's & conversion.
            strSql &= " '" & EscapeSqlLiteral(PI_Struct.KAISYA_CD) & "', "
            strSql &= " '" & EscapeSqlLiteral(PI_Struct.SEQSK_CD) & "', "
            strSql &= " " & PI_Struct.DATA_NO & ", "
            strSql &= " '" & EscapeSqlLiteral(PI_Struct.SIME_YMD) & "', "
            strSql &= " '" & EscapeSqlLiteral(PI_Struct.KAISYU_YMD) & "', "
            strSql &= " " & PI_Struct.KAISYU_SYU_FL & ", "
            strSql &= " " & PI_Struct.KAISYU_KIN & ", "
            strSql &= " " & PI_Struct.SEIQ_ZAN & ", "
            ' The single PI_MntYmd argument fills both TRK_YMD and MNT_YMD, so a newly inserted
            ' row has equal creation and maintenance dates.
            strSql &= " '" & EscapeSqlLiteral(PI_MntYmd) & "', "
            strSql &= " '" & EscapeSqlLiteral(PI_MntYmd) & "', "
            ' INPMAN comes from the shared FK01.gstrInpMan value, not from the structure. The
            ' caller therefore cannot choose the input user per row.
            strSql &= " '" & EscapeSqlLiteral(FK01.gstrInpMan) & "' "
            strSql &= ")"

            oErr = m_Com01.RunSql(strSql, 0)

            If oErr <> Com01Err.Ok Then
                ' A duplicate primary key is reported separately from a lock conflict. Both
                ' messages, and the generic one, list the billing code, data number, closing date
                ' and collection date, so the user can see which row was refused.
                If oErr = Com01Err.PrKeyErr Then
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" &
                        vbCrLf & "(回収予定データ　請求先ｺｰﾄﾞ[" & PI_Struct.SEQSK_CD & "]　売上データNo[" & PI_Struct.DATA_NO & "]　請求締日[" & PI_Struct.SIME_YMD & "]　回収予定日[" & PI_Struct.KAISYU_YMD & "])"
                ElseIf oErr = Com01Err.LockErr Then
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" &
                        vbCrLf & "(回収予定データ　請求先ｺｰﾄﾞ[" & PI_Struct.SEQSK_CD & "]　売上データNo[" & PI_Struct.DATA_NO & "]　請求締日[" & PI_Struct.SIME_YMD & "]　回収予定日[" & PI_Struct.KAISYU_YMD & "])"
                Else
                    PO_ErrMsg = "回収予定データの追加に失敗しました。" &
                        vbCrLf & "(回収予定データ　請求先ｺｰﾄﾞ[" & PI_Struct.SEQSK_CD & "]　売上データNo[" & PI_Struct.DATA_NO & "]　請求締日[" & PI_Struct.SIME_YMD & "]　回収予定日[" & PI_Struct.KAISYU_YMD & "])"
                End If
                ' Exits with -255 after any of the three messages is set.
                Exit Function
            End If

            ' Reached only when RunSql returned Ok.
            Insert_R13_KAISYU_YOTEI = 0

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace()
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)

            ' The exception message names this method through frame 0 of the stack trace, as in
            ' the other handlers.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Removes every collection-schedule row for one billing code and one exact closing date within
    ''' a company. An overload below deletes by data number instead.
    ''' </summary>
    Public Function Delete_R13_KAISYU_YOTEI(PI_KaisyaCd As String, PI_SeqskCd As String, PI_SimeYmd As String, ByRef PO_ErrMsg As String) As Integer
        Delete_R13_KAISYU_YOTEI = -255

        Try
            ' Cleared up front; only failure paths write to it.
            PO_ErrMsg = ""

            Dim oErr As Com01Err
            Dim strSql As String = ""

            strSql &= "DELETE FROM R13_KAISYU_YOTEI "
            strSql &= "WHERE "
            ' All three conditions are ANDed, so a row must match the billing code, the converted
            ' closing date and the company to be deleted.
            strSql &= " SEQSK_CD = '" & EscapeSqlLiteral(PI_SeqskCd) & "' AND "
            ' The closing date is passed through Com06_DDto99 before comparison, just as both
            ' bounds are in Delete_R13_KAISYU_YOTEI_SIMEHANI. The error messages below still show
            ' the unconverted PI_SimeYmd.
            strSql &= " SIME_YMD = '" & EscapeSqlLiteral(Com06_DDto99(PI_SimeYmd)) & "' AND "
            strSql &= " KAISYA_CD = '" & EscapeSqlLiteral(PI_KaisyaCd) & "' "

            ' When nothing matches, the outcome depends only on the code RunSql returns. This
            ' method adds no row-count check.
            oErr = m_Com01.RunSql(strSql, 0)

            If oErr <> Com01Err.Ok Then
                ' Lock conflicts and other errors produce different texts. The bracketed detail is
                ' the same in both.
                If oErr = Com01Err.LockErr Then
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" &
                                vbCrLf & "(回収予定データ　請求先ｺｰﾄﾞ[" & PI_SeqskCd & "]　請求締日[" & PI_SimeYmd & "])"
                Else
                    PO_ErrMsg = "回収予定データの更新に失敗しました。" &
                                vbCrLf & "(回収予定データ　請求先ｺｰﾄﾞ[" & PI_SeqskCd & "]　請求締日[" & PI_SimeYmd & "])"
                End If
                ' Keeps the -255 result.
                Exit Function
            End If

            ' Success is signalled only here.
            Delete_R13_KAISYU_YOTEI = 0

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace()
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)

            ' Same diagnostic format as the other catch blocks.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' An overload that removes every collection-schedule row tied to one data number in a company,
    ''' whatever its billing code or closing date.
    ''' </summary>
    Public Function Delete_R13_KAISYU_YOTEI(PI_KaisyaCd As String, PI_DataNo As Integer, ByRef PO_ErrMsg As String) As Integer
        Delete_R13_KAISYU_YOTEI = -255

        Try
            ' Reset so success leaves no stale text.
            PO_ErrMsg = ""

            Dim oErr As Com01Err
            Dim strSql As String = ""

            strSql &= "DELETE FROM R13_KAISYU_YOTEI "
            strSql &= "WHERE "
            ' Unquoted integer comparison. No date conversion is involved in this overload.
            strSql &= " DATA_NO = " & PI_DataNo & " AND "
            strSql &= " KAISYA_CD = '" & EscapeSqlLiteral(PI_KaisyaCd) & "' "

            ' Executed once. The result is checked only against Com01Err.Ok and LockErr.
            oErr = m_Com01.RunSql(strSql, 0)

            If oErr <> Com01Err.Ok Then
                ' The lock message names the data number, the only key this overload receives.
                If oErr = Com01Err.LockErr Then
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" &
                                vbCrLf & "(回収予定データ　売上データNo[" & PI_DataNo & "])"
                Else
                    PO_ErrMsg = "回収予定データの更新に失敗しました。" &
                                vbCrLf & "(回収予定データ　売上データNo[" & PI_DataNo & "])"
                End If
                ' Returns with the -255 failure value.
                Exit Function
            End If

            ' Set only after RunSql reports Ok.
            Delete_R13_KAISYU_YOTEI = 0

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace()
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)

            ' Reports the exception with this overload's method name.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Deletes collection-schedule rows for one billing code whose closing date lies after
    ''' PI_PreSimeYmd and up to and including PI_SimeYmd. This is a half-open range, so consecutive
    ''' closing periods never overlap.
    ''' </summary>
    Public Function Delete_R13_KAISYU_YOTEI_SIMEHANI(PI_KaisyaCd As String, PI_SeqskCd As String, PI_SimeYmd As String, PI_PreSimeYmd As String, ByRef PO_ErrMsg As String) As Integer
        Delete_R13_KAISYU_YOTEI_SIMEHANI = -255

        Try
            ' Cleared so a successful call returns an empty message.
            PO_ErrMsg = ""

            Dim oErr As Com01Err
            Dim strSql As String = ""

            strSql &= "DELETE FROM R13_KAISYU_YOTEI "
            strSql &= "WHERE "
            strSql &= " SEQSK_CD = '" & EscapeSqlLiteral(PI_SeqskCd) & "' AND "
            ' The lower bound is strict. Rows dated exactly at the previous closing date are kept.
            ' If the calls chain with each period's end as the next call's start, the first call
            ' clears (P0, P1] and the next clears (P1, P2], so no row is deleted twice or skipped.
            strSql &= " SIME_YMD > '" & EscapeSqlLiteral(Com06_DDto99(PI_PreSimeYmd)) & "' AND "
            ' The upper bound is inclusive. Both bounds go through Com06_DDto99 and are compared
            ' as text, so the range is correct only when both sides are written in the same
            ' fixed-width form as the stored SIME_YMD.
            strSql &= " SIME_YMD <= '" & EscapeSqlLiteral(Com06_DDto99(PI_SimeYmd)) & "' AND "
            strSql &= " KAISYA_CD = '" & EscapeSqlLiteral(PI_KaisyaCd) & "' "

            ' A single DELETE over the whole range, run through the same RunSql path as the
            ' single-date overload.
            oErr = m_Com01.RunSql(strSql, 0)

            If oErr <> Com01Err.Ok Then
                ' The message shows only the upper closing date, not the lower bound of the range.
                If oErr = Com01Err.LockErr Then
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" &
                                vbCrLf & "(回収予定データ　請求先ｺｰﾄﾞ[" & PI_SeqskCd & "]　請求締日[" & PI_SimeYmd & "])"
                Else
                    PO_ErrMsg = "回収予定データの更新に失敗しました。" &
                                vbCrLf & "(回収予定データ　請求先ｺｰﾄﾞ[" & PI_SeqskCd & "]　請求締日[" & PI_SimeYmd & "])"
                End If
                ' Keeps -255 for the caller.
                Exit Function
            End If

            ' Reached only on an Ok result.
            Delete_R13_KAISYU_YOTEI_SIMEHANI = 0

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace()
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)

            ' Exception text plus this method's name, as elsewhere.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Sets SIME_GO_HENKO_FL to 1 on the customer-master row whose billing code and SEIQ_SIM_YMD
    ''' match.
    ''' </summary>
    Public Function Update_M32_TOKSK_SimegoOnly(PI_SeqskCd As String, PI_SimeYmd As String, PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        Update_M32_TOKSK_SimegoOnly = -255

        Try
            ' Reset before the work starts.
            PO_ErrMsg = ""

            Dim oErr As Com01Err
            Dim strSql As String = ""

            strSql &= "UPDATE M32_TOKSK SET "
            ' Writes the constant 1 whatever the current value is, so calling this again leaves
            ' the row unchanged.
            strSql &= " SIME_GO_HENKO_FL = 1 "
            strSql &= "WHERE "
            strSql &= " SEQSK_CD = '" & EscapeSqlLiteral(PI_SeqskCd) & "' AND "
            ' PI_SimeYmd is compared exactly as given. Unlike the R13 deletes, it is not passed
            ' through Com06_DDto99, so the caller must supply it in the form stored in
            ' SEIQ_SIM_YMD.
            strSql &= " SEIQ_SIM_YMD = '" & EscapeSqlLiteral(PI_SimeYmd) & "' AND "
            ' The company code comes from the shared FK01.gstrKaiCd, not from a parameter. This
            ' differs from the other methods here, which take PI_KaisyaCd.
            strSql &= " KAISYA_CD = '" & EscapeSqlLiteral(FK01.gstrKaiCd) & "' "

            oErr = m_Com01.RunSql(strSql, 0)

            If oErr <> Com01Err.Ok Then
                ' The lock message and the generic failure message both identify the row by
                ' billing code only.
                If oErr = Com01Err.LockErr Then
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" &
                                vbCrLf & "(得意先マスタ　請求先ｺｰﾄﾞ[" & PI_SeqskCd & "])"
                Else
                    PO_ErrMsg = "得意先マスタの更新に失敗しました。" &
                                vbCrLf & "(得意先マスタ　請求先ｺｰﾄﾞ[" & PI_SeqskCd & "])"
                End If
                ' Returns -255.
                Exit Function
            End If

            ' Success value.
            Update_M32_TOKSK_SimegoOnly = 0

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace()
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)

            ' Same diagnostic composition as the other handlers.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' Raises the HINDO counter of one delivery-site master row by one.
    ''' </summary>
    Private Function Update_M33_NOUNYUSAKI(PI_KaisyaCd As String, PI_NounyuCd As String, PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        Update_M33_NOUNYUSAKI = -255

        Try
            ' Cleared so the message is empty on success.
            PO_ErrMsg = ""

            Dim oErr As Com01Err
            Dim strSql As String = ""

            strSql &= "UPDATE M33_NOUNYUSAKI SET "
            ' The increment is done by the database within the statement, using the stored HINDO
            ' value. No value read earlier by this program is written back.
            strSql &= " HINDO = (HINDO + 1) "
            strSql &= "WHERE "
            ' The row is chosen by delivery-site code and company code together.
            strSql &= " NOUNYU_CD = '" & EscapeSqlLiteral(PI_NounyuCd) & "' AND "
            strSql &= " KAISYA_CD = '" & EscapeSqlLiteral(PI_KaisyaCd) & "' "

            ' Each successful call adds exactly 1. Calling it twice for the same delivery adds 2.
            oErr = m_Com01.RunSql(strSql, 0)

            If oErr <> Com01Err.Ok Then
                ' A lock conflict and other errors get separate texts that name the delivery-site
                ' code.
                If oErr = Com01Err.LockErr Then
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" &
                                vbCrLf & "(納入先マスタ　納入先ｺｰﾄﾞ[" & PI_NounyuCd & "])"
                Else
                    PO_ErrMsg = "納入先マスタの更新に失敗しました。" &
                                vbCrLf & "(納入先マスタ　納入先ｺｰﾄﾞ[" & PI_NounyuCd & "])"
                End If
                ' Leaves with -255.
                Exit Function
            End If

            ' Set only after an Ok result.
            Update_M33_NOUNYUSAKI = 0

        Catch ex As Exception
            Dim stTrace As New System.Diagnostics.StackTrace()
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)

            ' Exception details with this method's name.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' A sales header record. It holds the database fields, screen-only names and flags, a
    ''' collection-master record and the list of detail lines in Bd. It is a Structure, so plain
    ''' assignment copies fields but shares the Bd list; use Clone for an independent copy.
    ''' </summary>
    Public Structure gtypUriHd
        Public KAISYA_CD As String                          '会社コード(X02)
        Public DATA_NO As Integer                           'データNo(9)
        Public SETL_YMD As String                           '決済日時(X14)
        Public MON_SIMYMD As String                         '月決済締年月日(X08)
        Public DEN_YMD As String                            '伝票日付(X08)
        Public HAIT_YMD As String                           '配達(出荷)日(X08)
        Public NOUKI_YMD As String                          '希望納期(X08)
        Public TIKU_CD As String                            '地区ｺｰﾄﾞ(X10)
        Public DEN_NO As Integer                            '伝票No(9)
        Public SEQSK_CD As String                           '請求先ｺｰﾄﾞ(X14)
        Public TOKSK_CD As String                           '得意先ｺｰﾄﾞ(X14)
        Public TOKSK_NM1 As String                          '得意先名１(X32)
        Public TOKSK_NM2 As String                          '得意先名２(X32)
        Public UNSOU_CD As String                           '運送業者ｺｰﾄﾞ(X10)
        Public SOUFU_CD As String                           '送付先ｺｰﾄﾞ(X10)
        Public KOSUU As Integer                             '個数(9)
        Public MAISUU As Integer                            '枚数(9)
        Public GOTANTOU As String                           '御担当(X32)
        Public GENKAKE_FL As FKDef.genmGenKakeFl            '現掛区分(X01)
        Public TAX_PROC_FL As FKDef.genmTaxProcFl           '消費税処理区分(X01)
        Public JDATA_NO As Integer                          '受注データNo(9)
        Public JYU_NO As String                             '受注No(X09)
        Public TOKSK_TNO As String                          '得意先担当(X32)
        Public TAN_CD As String                             '担当者ｺｰﾄﾞ(X04)
        Public BUKA_CD As String                            '部課ｺｰﾄﾞ(X04)
        Public JIGYOU_CD As String                          '事業区分ｺｰﾄﾞ(X02)
        Public PROJ_CD As String                            'プロジェクトNo(X14)
        Public KENMEI As String                             '件名(X16)
        Public NOUNYU_CD As String                          '納入先コード(X14)
        Public NOUNYU_NM1 As String                         '納入先名１(X32)
        Public NOUNYU_NM2 As String                         '納入先名２(X32)
        Public POST_NO As String                            '郵便ＮＯ(X08)
        Public ADR1 As String                               '住所１(X32)
        Public ADR2 As String                               '住所２(X32)
        Public TELNO As String                              '電話番号(X16)
        Public SIME_YMD As String                           '請求締年月日(X08)
        Public KEIJO_FL As FKDef.genmKeijoFl                '計上（請求）済フラグ(X01)
        Public TEKI_CD As String                            '摘要ｺｰﾄﾞ(X10)
        Public TEKI_NM1 As String                           '摘要内容１(X32)
        Public TEKI_NM2 As String                           '摘要内容２(X32)
        Public MEMO As String                               '常備品備考(X32)
        Public CHECK_FL As Integer                          'チェックフラグ(Z01)
        Public DEN_FL As Integer                            '伝票発行済フラグ(Z01)
        Public OKURI_FL As Integer                          '送状発行済フラグ(Z01)
        Public RABEL_FL As Integer                          'ラベル発行済フラグ(Z01)
        Public TENSO_FL As FKDef.genmTensoFl                '転送フラグ(9)
        Public SEIQ_FL As Integer                           '請求済フラグ(X01)
        Public IMPORT_FL As Integer                         'インポートフラグ(Z01)
        Public TRK_YMD As String                            '作成日(X08)
        Public MNT_YMD As String                            '更新日(X08)
        Public CHG_YMD As String                            '変更日(X08)
        Public INPMAN As String                             '入力者(X12)
        Public CNTER As Integer                             'コンタクトデータ内部連番(9)
        Public CNTER_Jyu As Integer                         'コンタクトデータ内部連番(9)(受注)
        Public KNG_HSU_FL As FKDef.genmKngHsuFl             '金額端数区分(X01)
        Public TAX_HSU_FL As FKDef.genmTaxHsuFl             '税額端数区分(X01)
        Public CNTER_Tok As Integer                         'コンタクトデータ内部連番(9)(得意先)
        ''' <summary>
        ''' Detail lines of this header. It is Nothing until Initialize runs, and Clone reads
        ''' Bd.Count, so Initialize must be called first.
        ''' </summary>
        Public Bd As List(Of gtypUriBd)                     '売上明細ワーク
        '          以下、コントロール項目
        Public KousinSiji As enmKouSiji                     '更新指示(フォーム←→クラス間のやりとり用)
        Public TIKU_NM As String                            '地区名
        Public TOKSK_RM As String                           '全角漢字略名(X30)
        Public TAN_RM As String                             '担当者名(X32)
        Public JIGYOU_RM As String                          '事業区分名(X32)
        Public INPMAN_RM As String                          '入力者名(X40)
        ''' <summary>
        ''' The highest detail MEI_SEQ. Initialize starts it at 0.
        ''' </summary>
        Public Max_MEI_SEQ As Integer                       '最大明細SEQ
        ''' <summary>
        ''' Whether collection-schedule data is created automatically at update time. The field's
        ''' own comment limits its use to billing data.
        ''' </summary>
        Public AutoMake_KaisyuYoteiData As enmAutoMakeKaisyuYotei '更新時に回収予定データを自動作成するかどうかの区分(請求データの場合のみ使用)
        ''' <summary>
        ''' The amount used for an automatically created collection schedule, paired with
        ''' AutoMake_KaisyuYoteiData.
        ''' </summary>
        Public GokeiKin_for_KaisyuYoteiData As Decimal      '更新時に回収予定データを自動作成する場合の回収予定額(請求データの場合のみ使用)
        '回収ﾏｽﾀ
        Public KaisyuMstRec As CLS_M23_Kaisyu.gtypKaisyu
        '
        Public Sub Initialize()
            ' Resets every field to its empty default and gives Bd a new list. A fresh Structure
            ' has Nothing in its string and list fields, so call this before using Bd or calling
            ' Clone.
            KAISYA_CD = ""                                  '会社コード(X02)
            DATA_NO = 0                                     'データNo(9)
            SETL_YMD = ""                                   '決済日時(X14)
            MON_SIMYMD = ""                                 '月決済締年月日(X08)
            DEN_YMD = ""                                    '伝票日付(X08)
            HAIT_YMD = ""                                   '配達(出荷)日(X08)
            NOUKI_YMD = ""                                  '希望納期(X08)
            TIKU_CD = ""                                    '地区ｺｰﾄﾞ(X10)
            DEN_NO = 0                                      '伝票No(9)
            SEQSK_CD = ""                                   '請求先ｺｰﾄﾞ(X14)
            TOKSK_CD = ""                                   '得意先ｺｰﾄﾞ(X14)
            TOKSK_NM1 = ""                                  '得意先名１(X32)
            TOKSK_NM2 = ""                                  '得意先名２(X32)
            UNSOU_CD = ""                                   '運送業者ｺｰﾄﾞ(X10)
            SOUFU_CD = ""                                   '送付先ｺｰﾄﾞ(X10)
            KOSUU = 0                                       '個数(9)
            MAISUU = 0                                      '枚数(9)
            GOTANTOU = ""                                   '御担当(X32)
            ' The defaults are specific members (Kake, SeiqSoto, Down), not zero, so a reset
            ' header already carries these settlement and tax choices.
            GENKAKE_FL = FKDef.genmGenKakeFl.Kake           '現掛区分(X01)
            TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto      '消費税処理区分(X01)
            JDATA_NO = 0                                    '受注データNo(9)
            JYU_NO = ""                                     '受注No(X09)
            TOKSK_TNO = ""                                  '得意先担当(X32)
            TAN_CD = ""                                     '担当者ｺｰﾄﾞ(X04)
            BUKA_CD = ""                                    '部課ｺｰﾄﾞ(X04)
            JIGYOU_CD = ""                                  '事業区分ｺｰﾄﾞ(X02)
            PROJ_CD = ""                                    'プロジェクトNo(X14)
            KENMEI = ""                                     '件名(X16)
            NOUNYU_CD = ""                                  '納入先コード(X14)
            NOUNYU_NM1 = ""                                 '納入先名１(X32)
            NOUNYU_NM2 = ""                                 '納入先名２(X32)
            POST_NO = ""                                    '郵便ＮＯ(X08)
            ADR1 = ""                                       '住所１(X32)
            ADR2 = ""                                       '住所２(X32)
            TELNO = ""                                      '電話番号(X16)
            SIME_YMD = ""                                   '請求締年月日(X08)
            KEIJO_FL = FKDef.genmKeijoFl.Mi                 '計上（請求）済フラグ(X01)
            TEKI_CD = ""                                    '摘要ｺｰﾄﾞ(X10)
            TEKI_NM1 = ""                                   '摘要内容１(X32)
            TEKI_NM2 = ""                                   '摘要内容２(X32)
            MEMO = ""                                       '常備品備考(X32)
            CHECK_FL = 0                                    'チェックフラグ(Z01)
            DEN_FL = 0                                      '伝票発行済フラグ(Z01)
            OKURI_FL = 0                                    '送状発行済フラグ(Z01)
            RABEL_FL = 0                                    'ラベル発行済フラグ(Z01)
            TENSO_FL = FKDef.genmTensoFl.Mi                 '転送フラグ(9)
            SEIQ_FL = 0                                     '請求済フラグ(X01)
            IMPORT_FL = 0                                   'インポートフラグ(Z01)
            TRK_YMD = ""                                    '作成日(X08)
            MNT_YMD = ""                                    '更新日(X08)
            CHG_YMD = ""                                    '変更日(X08)
            INPMAN = ""                                     '入力者(X12)
            ' The three contact-data counters (CNTER, CNTER_Jyu, CNTER_Tok) start at -1, unlike
            ' the other integer fields, which start at 0.
            CNTER = -1
            CNTER_Jyu = -1
            KNG_HSU_FL = FKDef.genmKngHsuFl.Down            '金額端数区分(X01)
            TAX_HSU_FL = FKDef.genmTaxHsuFl.Down            '税額端数区分(X01)
            CNTER_Tok = -1
            ' A new list replaces any existing one, so lines held by an earlier copy of the header
            ' are not cleared by this reset.
            Bd = New List(Of gtypUriBd)
            Bd.Clear()
            ' Skip is the starting instruction for both the header and each line.
            KousinSiji = enmKouSiji.Skip
            TIKU_NM = ""
            TOKSK_RM = ""                                   '全角漢字略名(X30)
            TAN_RM = ""                                     '担当者名(X32)
            JIGYOU_RM = ""                                  '事業区分名(X32)
            INPMAN_RM = ""
            Max_MEI_SEQ = 0
            ' None means no automatic collection-schedule creation until a caller sets otherwise.
            AutoMake_KaisyuYoteiData = enmAutoMakeKaisyuYotei.None
            GokeiKin_for_KaisyuYoteiData = 0
            ' The nested collection-master record is reset through its own Initialize.
            KaisyuMstRec.Initialize()
        End Sub

        ''' <summary>
        ''' Returns a copy whose Bd list, and each line in it, is separate from this header's. This
        ''' header's Bd is also swapped for a new list of cloned lines, so after the call neither
        ''' value shares a list with any earlier copy.
        ''' </summary>
        Public Function Clone() As gtypUriHd
            ' MemberwiseClone copies every field as it is, including the Bd reference. On its own
            ' it would leave both headers pointing at one list, which the loop below prevents.
            Dim typClone As gtypUriHd = CType(Me.MemberwiseClone(), gtypUriHd)
            Dim lstSelf As New List(Of gtypUriBd)
            Dim lstClone As New List(Of gtypUriBd)

            ' Each line is cloned twice, once for this header and once for the copy. With three
            ' lines, six new line values go into two new lists.
            For i As Integer = 0 To Bd.Count - 1
                lstSelf.Add(Bd(i).Clone())
                lstClone.Add(Bd(i).Clone())
            Next
            ' This header keeps its own fresh list. Any other header that still holds the old list
            ' reference no longer shares it with this one.
            Bd = lstSelf
            ' The copy gets its own list. Adding or removing lines in either header does not
            ' affect the other.
            typClone.Bd = lstClone

            Return typClone
        End Function
    End Structure
    ''' <summary>
    ''' One sales detail line. It holds item, dimensions, quantities, prices, tax and cost values,
    ''' plus screen-side names, shipment totals from other shipments and master-derived settings.
    ''' </summary>
    Public Structure gtypUriBd
        ''' <summary>
        ''' A check used to mark the line for deletion. Initialize sets it to False.
        ''' </summary>
        Public DelChk As Boolean                            '削除チェック用
        Public MEI_SEQ As Integer                           '明細SEQ(9)
        Public LINE_NO As Integer                           '行№(9)
        Public DENKU_CD As String                           '伝区ｺｰﾄﾞ(X02)
        Public JDATA_NO As Integer                          '受注データNo(9)
        Public JYU_NO As String                             '受注No(X09)
        ''' <summary>
        ''' Initialize starts this at -1, like the header's counters.
        ''' </summary>
        Public CNTER_Jyu As Integer                         'コンタクトデータ内部連番(9)
        Public JMEI_SEQ As Integer                          '受注明細SEQ(9)
        Public JLINE_NO As Integer                          '受注行№(9)
        Public SOUKO_CD As String                           '倉庫ｺｰﾄﾞ(X02)
        Public HIN_CD As String                             '品名ｺｰﾄﾞ(X13)
        Public LOT_RENBAN As Integer                        'Ｌｏｔ連番(9)
        Public LOT_NO As String                             'Ｌｏｔ№(X14)
        '------------------------------------------------------------------------------
        Public HIN_NM1 As String                            '品名１(X32)
        Public SUNPOU_1 As Decimal                          '寸法１(S9.3)
        Public SUNPOU_2 As Decimal                          '寸法２(S9.3)
        Public SUNPOU_3 As Decimal                          '寸法３(S9.3)
        Public SUNPOU_4 As Decimal                          '寸法４(S9.3)
        Public KOUSA_1_P As Decimal                         '公差１(+)(S9.3)
        Public KOUSA_1_N As Decimal                         '公差１(-)(S9.3)
        Public KOUSA_2_P As Decimal                         '公差２(+)(S9.3)
        Public KOUSA_2_N As Decimal                         '公差２(-)(S9.3)
        Public KOUSA_3_P As Decimal                         '公差３(+)(S9.3)
        Public KOUSA_3_N As Decimal                         '公差３(-)(S9.3)
        Public KOUSA_4_P As Decimal                         '公差４(+)(S9.3)
        Public KOUSA_4_N As Decimal                         '公差４(-)(S9.3)
        Public KIKAKU As String                             '規格(X32)
        Public HIN_SYU_CD As String                         '品種ｺｰﾄﾞ(X04)
        Public KOUSEIHIN_FL As FKDef.genmKanseihinFl        '構成品区分(X01)
        Public SET_OYAKO_FL As FKDef.genmSetOyakoFl         'セット親子フラグ(X01)
        Public KAZEI_CD As String                           '課税区分ｺｰﾄﾞ(X01)
        Public ZEIRIT As Integer                            '消費税率(Z02)
        Public CUT_KBN As FKDef.genmCutTnkKbn               '寸単価区分(9)
        Public TANKA_KBN As String                          '単価区分(X01)
        Public G_TANKA_KBN As String                        '原単価区分(X01)
        Public TANI_JUR As Decimal                          '単位重量(S9.2)
        Public SUR As Decimal                               '数量(S9.3)
        Public URI_NAGASA As Decimal                        '売上長さ(S9.2)
        Public INSU As Decimal                              '員数(9)
        Public SUR_TANI_NM As String                        '数量単位名(X04)
        '------------------------------------------------------------------------------
        Public JUR As Decimal                               '重量(9.2)
        Public TANKA As Decimal                             '単価(9.2)
        Public KIN As Decimal                               '金額(9)
        Public ZEIOFF As Decimal                            '消費税(対象外)(9)
        Public ZEI As Decimal                               '消費税(課税)(9)
        Public IKKATUZEI As Decimal                         '一括消費税(9)
        Public GENTANKA As Decimal                          '原単価(9.2)
        Public GENKA As Decimal                             '原価(9)
        Public SUR_GENTANKA_ZEIOFF As Decimal               '数量に対する原単価(税対象外)(9.2)
        Public JUR_GENTANKA_ZEIOFF As Decimal               '重量に対する原単価(税対象外)(9.2)
        Public GEN_ZEIOFF As Decimal                        '原価(対象外)(9)
        Public GEN_ZEI As Decimal                           '原価(課税)(9)
        Public NOUKI_YMD As String                          '納期(X08)
        Public BIKOU As String                              '摘要(X32)
        Public SIRSK_CD As String                           '仕入先ｺｰﾄﾞ(X14)
        Public SIR_DATA_NO As Integer                       '仕入データNo(9)
        Public SEI_DATA_NO As Integer                       '請求データNo(9)
        Public CHECK_MK As Integer                          'チェックフラグ(Z01)
        Public CHOKUSO_FL As Integer                        '直送フラグ(Z01)
        Public TRK_YMD As String                            '作成日(X08)
        Public MNT_YMD As String                            '更新日(X08)
        Public CHG_YMD As String                            '変更日(X08)
        Public INPMAN As String                             '入力者(X12)
        '          以下、コントロール項目
        Public CNTER As Integer                             'コンタクトデータ内部連番(9)
        ''' <summary>
        ''' Order-side quantity, weight, length and amount for the line. Initialize sets them to 0.
        ''' </summary>
        Public JyuInsu As Decimal                           '受注員数(9)
        Public JyuJur As Decimal                            '受注重量(9.2)
        Public JyuNagasa As Decimal                         '受注長さ(9.2)
        Public JyuKin As Decimal                            '受注金額(9.2)
        Public SYUKKA_FL As FKDef.genmSyukkaFl              '出荷フラグ(X01)
        ''' <summary>
        ''' Counts and totals for shipments other than this one, kept per line as control data.
        ''' Initialize sets them to 0.
        ''' </summary>
        Public SyukkaCnt_Other As Integer                   '出荷回数_他(9)
        Public SyukkaInsu_Other As Decimal                  '出荷員数_他(9)
        Public SyukkaJur_Other As Decimal                   '出荷重量_他(9.2)
        Public SyukkaNagasa_Other As Decimal                '出荷長さ_他(9.2)
        Public SyukkaKin_Other As Decimal                   '出荷金額_他(9.2)
        ''' <summary>
        ''' Whether the unit price is updated. Initialize sets it to Nasi.
        ''' </summary>
        Public TANKA_UPD_FL As FKDef.genmTankaUpdFl         '単価更新フラグ(X01)
        Public KousinSiji As enmKouSiji                     '更新指示(フォーム←→クラス間のやりとり用)
        Public DENKU_RM As String                           '伝票区分名(X32)
        Public SOUKO_RM As String                           '倉庫名(X32)
        '
        Public Sou_JIGYOU_CD As String                      '事業種ｺｰﾄﾞ（倉庫Mより）
        Public HIN_SYU_RM As String                         '品種名(X32)
        Public HIN_SYU_BNR As FKDef.genmHinSyuBnr           '品種分類ｺｰﾄﾞ(9)
        Public KAZEI_RM As String                           '課税区分名(X32)
        Public SIRSK_RM As String                           '仕入先名(X32)
        Public Hin_JIGYOU_CD As String                      '事業種コード（品名Mより）
        Public Hin_JUR_HSU_FL As FKDef.genmJurHsuFl         '重量端数処理(出荷区分)(X01)
        Public Hin_LOT_FL As FKDef.genmLotFl                'Ｌｏｔ管理区分(X01)
        Public Hin_KAZEI_URICD As String                    '課税区分_売上
        Public Hin_KAZEI_SIRCD As String                    '課税区分_仕入
        ''' <summary>
        ''' Cost and stock unit prices per quantity and per weight, copied from the item master when
        ''' the line is filled.
        ''' </summary>
        Public Hin_SUR_HGEN_TNK_NUKI As Decimal             '数量按分単価(S９.2)
        Public Hin_JUR_HGEN_TNK_NUKI As Decimal             '重量按分単価(S９.2)
        Public Hin_SUR_ZAI_TNK As Decimal                   '数量在庫単価(S９.2)
        Public Hin_JUR_ZAI_TNK As Decimal                   '重量在庫単価(S９.2)
        Public Hin_ZAIKO_YOUHI As FKDef.genmZaikoYouhi      '在庫要否区分(X01)
        Public Hin_GENKA_HOU As FKDef.genmGenkaHou          '原価管理区分(X01)
        Public Hin_SUR_KANRI_KBN As FKDef.genmSurKanriKbn   '数量管理区分(X01)
        Public Hin_KNG_HSU_FL As FKDef.genmKngHsuFl         '金額端数区分(X01)
        Public Hin_KOUSYU_CD As String                      '工種ｺｰﾄﾞ(X04)
        Public Hin_KEIJOU_CD As String                      '計上ｺｰﾄﾞ(X04)
        '分析項目
        Public Kei_JUR_KEI_FL As FKDef.genmJurKeiFl         '重量計上フラグ(X01)
        Public Kou_HIJYU As Decimal                         '鋼材比重(S9.3)
        Public Hyo_METUKE As Decimal                        '表面目付(S9.2)
        '品名・倉庫商品累計関連
        Public SurGenTnk_Standard As Decimal                '数量原単価_標準(9.2)
        Public JurGenTnk_Standard As Decimal                '重量原単価_標準(9.2)
        Public SurZaikoTnk As Decimal                       '数量在庫単価(9.2)
        Public JurZaikoTnk As Decimal                       '重量在庫単価(9.2)

        Public Sub Initialize()
            '以下、マスタアレンジ可能項目（前準備）
            DelChk = False                                  '削除チェック用
            MEI_SEQ = 0                                     '明細SEQ(9)
            LINE_NO = 0                                     '行№(9)
            DENKU_CD = ""                                   '伝区ｺｰﾄﾞ(X02)
            JDATA_NO = 0                                    '受注データNo(9)
            JYU_NO = ""                                     '受注No(X09)
            ' The order contact counter starts at -1; the line's own CNTER does too.
            CNTER_Jyu = -1
            JMEI_SEQ = 0                                    '受注明細SEQ(9)
            JLINE_NO = 0                                    '受注行№(9)
            SOUKO_CD = ""                                   '倉庫ｺｰﾄﾞ(X02)
            HIN_CD = ""                                     '品名ｺｰﾄﾞ(X13)
            LOT_RENBAN = 0                                  'Ｌｏｔ連番(9)
            LOT_NO = ""                                     'Ｌｏｔ№(X14)
            '以下、マスタアレンジ可能項目（自動セット）
            HIN_NM1 = ""                                    '品名１(X32)
            SUNPOU_1 = 0                                    '寸法１(S9.3)
            SUNPOU_2 = 0                                    '寸法２(S9.3)
            SUNPOU_3 = 0                                    '寸法３(S9.3)
            SUNPOU_4 = 0                                    '寸法４(S9.3)
            KOUSA_1_P = 0                                   '公差１(+)(S9.3)
            KOUSA_1_N = 0                                   '公差１(-)(S9.3)
            KOUSA_2_P = 0                                   '公差２(+)(S9.3)
            KOUSA_2_N = 0                                   '公差２(-)(S9.3)
            KOUSA_3_P = 0                                   '公差３(+)(S9.3)
            KOUSA_3_N = 0                                   '公差３(-)(S9.3)
            KOUSA_4_P = 0                                   '公差４(+)(S9.3)
            KOUSA_4_N = 0                                   '公差４(-)(S9.3)
            KIKAKU = ""                                     '規格(X32)
            HIN_SYU_CD = ""                                 '品種ｺｰﾄﾞ(X04)
            KOUSEIHIN_FL = FKDef.genmKanseihinFl.Normal     '構成品区分(X01)
            SET_OYAKO_FL = FKDef.genmSetOyakoFl.Nasi        'セット親子フラグ(X01)
            KAZEI_CD = ""                                   '課税区分ｺｰﾄﾞ(X01)
            ZEIRIT = 0                                      '消費税率(Z02)
            CUT_KBN = FKDef.genmCutTnkKbn.None              '寸単価区分(9)
            ' Both price-kind codes default to the text "P", not to an empty string.
            TANKA_KBN = "P"                                 '単価区分(X01)
            G_TANKA_KBN = "P"                               '原単価区分(X01)
            TANI_JUR = 0                                    '単位重量(S9.2)
            SUR = 0                                         '数量(S9.3)
            URI_NAGASA = 0                                  '売上長さ(S9.2)
            INSU = 0                                        '員数(9)
            SUR_TANI_NM = ""                                '数量単位名(X04)
            '以下、マスタアレンジ項目（単価・金額等計算項目）
            JUR = 0                                         '重量(9.2)
            TANKA = 0                                       '単価(9.2)
            KIN = 0                                         '金額(9)
            ZEIOFF = 0                                      '消費税(対象外)(9)
            ZEI = 0                                         '消費税(課税)(9)
            IKKATUZEI = 0                                   '一括消費税(9)
            GENTANKA = 0                                    '原単価(9.2)
            GENKA = 0                                       '原価(9)
            SUR_GENTANKA_ZEIOFF = 0                         '数量に対する原単価(税対象外)(9.2)
            JUR_GENTANKA_ZEIOFF = 0                         '重量に対する原単価(税対象外)(9.2)
            GEN_ZEIOFF = 0                                  '原価(対象外)(9)
            GEN_ZEI = 0                                     '原価(課税)(9)
            NOUKI_YMD = ""                                  '納期(X08)
            BIKOU = ""                                      '摘要(X32)
            SIRSK_CD = ""                                   '仕入先ｺｰﾄﾞ(X14)
            SIR_DATA_NO = 0                                 '仕入データNo(9)
            SEI_DATA_NO = 0                                 '請求データNo(9)
            CHECK_MK = 0                                    'チェックフラグ(Z01)
            CHOKUSO_FL = 0                                  '直送フラグ(Z01)
            TRK_YMD = ""                                    '作成日(X08)
            MNT_YMD = ""                                    '更新日(X08)
            CHG_YMD = ""                                    '変更日(X08)
            INPMAN = ""                                     '入力者(X12)
            '          以下、コントロール項目
            CNTER = -1
            JyuInsu = 0
            JyuJur = 0
            JyuNagasa = 0
            JyuKin = 0
            SYUKKA_FL = FKDef.genmSyukkaFl.Mi
            SyukkaCnt_Other = 0
            SyukkaInsu_Other = 0
            SyukkaJur_Other = 0
            SyukkaNagasa_Other = 0
            SyukkaKin_Other = 0
            ' A reset line does not request a unit-price update.
            TANKA_UPD_FL = FKDef.genmTankaUpdFl.Nasi
            KousinSiji = enmKouSiji.Skip
            DENKU_RM = ""                                   '伝票区分名(X32)
            SOUKO_RM = ""                                   '倉庫名(X32)
            Sou_JIGYOU_CD = ""
            Hin_LOT_FL = FKDef.genmLotFl.Normal             'Ｌｏｔ管理区分(X01)
            HIN_SYU_RM = ""                                 '品種名(X32)
            HIN_SYU_BNR = 0                                 '品種分類ｺｰﾄﾞ(9)
            KAZEI_RM = ""                                   '課税区分名(X32)
            SIRSK_RM = ""                                   '仕入先名(X32)
            Hin_JIGYOU_CD = ""                              '事業種コード（品名Mより）
            ' Set to Nothing instead of a named member, unlike the neighbouring flags that get
            ' explicit values.
            Hin_JUR_HSU_FL = Nothing                        '重量端数処理(出荷区分)(X01)
            Hin_KAZEI_URICD = ""                            '課税区分_売上
            Hin_KAZEI_SIRCD = ""                            '課税区分_仕入
            Hin_SUR_HGEN_TNK_NUKI = 0                       '数量按分単価(S９.2)
            Hin_JUR_HGEN_TNK_NUKI = 0                       '重量按分単価(S９.2)
            Hin_SUR_ZAI_TNK = 0                             '数量在庫単価(S９.2)
            Hin_JUR_ZAI_TNK = 0                             '重量在庫単価(S９.2)
            Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.NotNeed  '在庫要否区分(X01)
            ' The cost method defaults to StandardCost and stock handling to NotNeed until the
            ' item master supplies values.
            Hin_GENKA_HOU = FKDef.genmGenkaHou.StandardCost '原価管理区分(X01)
            Hin_SUR_KANRI_KBN = FKDef.genmSurKanriKbn.KanriSur          '数量管理区分(X01)
            Hin_KNG_HSU_FL = FKDef.genmKngHsuFl.Down        '金額端数区分(X01)
            Hin_KOUSYU_CD = ""                              '工種ｺｰﾄﾞ(X04)
            Hin_KEIJOU_CD = ""                              '計上ｺｰﾄﾞ(X04)
            '分析項目
            Kei_JUR_KEI_FL = FKDef.genmJurKeiFl.NotNeed     '重量計上フラグ(X01)
            Kou_HIJYU = 0                                   '鋼材比重(S9.3)
            Hyo_METUKE = 0                                  '表面目付(S9.2)
            'コントロール項目（品名・倉庫商品累計関連）
            SurGenTnk_Standard = 0                          '数量原単価_標準(9.2)
            JurGenTnk_Standard = 0                          '重量原単価_標準(9.2)
            SurZaikoTnk = 0                                 '数量在庫単価(9.2)
            JurZaikoTnk = 0                                 '重量在庫単価(9.2)
        End Sub

        ''' <summary>
        ''' Returns a copy of the line. The structure holds no list or array fields, so no inner
        ''' collection needs its own copy.
        ''' </summary>
        Public Function Clone() As gtypUriBd

            ' MemberwiseClone copies every field as it is.
            Return CType(Me.MemberwiseClone(), gtypUriBd)
        End Function
    End Structure

End Class
