''' <summary>
''' 見積伝票DBクラス（D01_MIT_HD 見積H / D02_MIT_BD 見積B）
''' 呼出元：FRM_D01_001（見積入力）、MDL_C22_001 / MDL_C22_002 / FRM_C22_001（伝票データインポート）、VoucherDeleter（C30）
''' </summary>
Public Class CLS_D01_Mit
    ''' <summary>
    ''' Class name constant used only as the prefix of the constructor's exception text. Run-time
    ''' error messages elsewhere in the class take the type and method name from the current stack
    ''' frame instead.
    ''' </summary>
    Private Const C_CLASS_NAME As String = "CLS_D01_Mit"
    '-----------------------------------------------------------------------
    '機能      :クラスイニシャライズ 
    '-----------------------------------------------------------------------
    '引数      :Com01 クラス
    '-----------------------------------------------------------------------
    Public Sub New(ByRef PI_Com01 As Com01)
        ' Rejects a missing Com01 at construction time. Every read, lock, write, commit and
        ' rollback in this class goes through m_Com01, so without this check the first database
        ' call would fail later with a less specific error.
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        End If

        ' The same Com01 instance is kept for the object's lifetime. BeginTrans, Commit, RollBack
        ' and all SQL issued by the methods below therefore share whatever connection and
        ' transaction state that instance holds. Callers that pass PI_CanCommit False rely on this
        ' so that the writes take part in a transaction they opened themselves on the same Com01.
        m_Com01 = PI_Com01

        ' Resets every search criterion to its "not set" sentinel. Until a caller fills in
        ' m_Joken, MakeSqlRead therefore adds only the fixed company condition.
        m_Joken.Initialize()

        Return
    End Sub
    ''' <summary>
    ''' Database access object used by every method. It is assigned once in the constructor and
    ''' never replaced.
    ''' </summary>
    Private m_Com01 As Com01
    ''' <summary>
    ''' Public search criteria read by MakeSqlRead. GetDenpyoLst uses whatever the caller has set
    ''' here. GetOneDenpyo re-initializes it and fills in only a data No range, so criteria a caller
    ''' set before calling GetOneDenpyo are gone afterwards.
    ''' </summary>
    Public m_Joken As gtypSearch
    '-----------------------------------------------------------------------------------
    ' データNo指定で見積データを読み込む（見積ヘッダー、ボディ）
    '-----------------------------------------------------------------------------------
    ' 【引 数】PI_DataNo    データNo
    '       　PO_Struct   見積データ
    '　　　　　PO_ErrMsg   エラー時のメッセージ
    '           PI_GetHdOnly  True=ヘッダーデータのみ取得処理、False=取得時ヘッダー、ボディデータ
    ' 【戻り値】   0=正常
    '　　　　　  15=対象データ無し
    ' 　　　　　-1以下=エラー
    '-----------------------------------------------------------------------------------
    Public Function GetOneDenpyo(ByVal PI_DataNo As Integer, _
                                  ByRef PO_Struct As gtypMitHd, _
                                  ByRef PO_ErrMsg As String, _
                                  Optional ByVal PI_GetHdOnly As Boolean = False) As Integer

        ' Starts at -255 so that every early exit, whether a failed query or an exception, returns
        ' the generic error code. Only the "no data" status sets 15, and only the full successful
        ' path sets 0.
        Dim intFC As Integer = -255
        Dim com01err As Com01Def.Com01Err
        Dim strSQL As String
        Dim ds As DataSet = Nothing
        Dim prm As New List(Of SqlClient.SqlParameter)

        Try
            PO_ErrMsg = ""

            '検索条件に伝票Noのみ設定して検索を実行する
            With m_Joken
                ' Initialize clears criteria left behind by earlier searches, including OrderBy,
                ' so the query filters only on this data No. Setting both ends of the range to the
                ' same value turns it into an equality match. A PI_DataNo of 0 is treated by
                ' MakeSqlRead as "no bound", so the query is then limited by company only.
                .Initialize()
                .DataNo_Fr = PI_DataNo
                .DataNo_To = PI_DataNo
            End With

            'SQL文(データ取得)作成
            strSQL = MakeSqlRead(prm, PI_GetHdOnly)

            ds = New DataSet

            ' Com01Err.Inv is mapped to 15 with an empty message; any other non-Ok status is a
            ' read failure that returns -255 with a message. Both paths leave the Try by GoTo, and
            ' the Finally block still disposes the DataSet.
            com01err = m_Com01.ExecuteAdapter(strSQL, ds, "", prm.ToArray)
            If com01err <> Com01Def.Com01Err.Ok Then
                If com01err = Com01Def.Com01Err.Inv Then
                    intFC = 15
                    GoTo PROC_EXIT
                End If
                PO_ErrMsg = "見積データの読み込みに失敗しました。"
                GoTo PROC_EXIT
            End If

            ' Every result row repeats the same header columns, so the header is mapped once from
            ' the first row. Because m_Joken was just initialized, OrderBy is empty and rows
            ' arrive in MDATA_NO then LINE_NO order, so PO_Struct.Bd ends up in line order.
            Dim dt As DataTable = ds.Tables(0)
            Dim dr As DataRow = dt.Rows(0)
            ' SetToStructHd re-initializes PO_Struct before filling it. Anything the caller passed
            ' in, including an existing Bd list and Max_MMEI_SEQ, is replaced rather than merged.
            SetToStructHd(dr, PO_Struct)
            'ヘッダー取得のみが指定された場合、ボディは取得しない
            If PI_GetHdOnly = False Then
                ' In body mode each result row carries exactly one D02 body line, so each row adds
                ' one entry to Bd. In header-only mode the body columns are absent from the
                ' result; this loop is skipped, Bd stays empty and Max_MMEI_SEQ stays 0.
                For intRow As Integer = 0 To dt.Rows.Count - 1
                    dr = dt.Rows(intRow)
                    SetToStructBd(dr, PO_Struct)
                Next
            End If

            '後処理
            dt = Nothing

            ' Reached only after the header, and the bodies when requested, have been mapped
            ' without an exception.
            intFC = 0

        Catch ex As Exception
            ' Frame 0 of a newly created StackTrace is the method that created it. The message
            ' therefore ends with this class and method name after the exception text, which lets
            ' the caller show where the failure happened.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            '後処理
            Try
                ' Runs on every exit, including the GoTo jumps out of the Try block, because
                ' leaving a Try by GoTo still executes Finally. Any error while disposing is
                ' swallowed so it cannot replace the result code already decided.
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If

            Catch ex As Exception

            End Try
        End Try

' Single exit point for every path. intFC holds -255, 15 or 0 depending on where control left the
' Try block.
PROC_EXIT:

        Return intFC

    End Function
    '-----------------------------------------------------------------------------------
    ' 検索条件を元に複数列取得する
    '-----------------------------------------------------------------------------------
    ' 【引 数】PO_DataList  見積データリスト(ByRef)
    '       　PO_ErrMsg   エラー時のメッセージ
    '           PI_GetHdOnly  True=ヘッダーデータのみ取得処理、False=取得時ヘッダー、ボディデータ
    ' 【戻り値】   0=正常
    '　　　　　　15=対象データ無し
    '　　　　　　-1以下=エラー
    '-----------------------------------------------------------------------------------
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypMitHd), _
                                 ByRef PO_ErrMsg As String, _
                                 Optional ByVal PI_GetHdOnly As Boolean = False) As Integer

        ' Same result scheme as GetOneDenpyo: -255 unless the query succeeds (0) or reports no
        ' data (15).
        Dim intFC As Integer = -255
        Dim com01err As Com01Def.Com01Err
        Dim strSQL As String
        Dim ds As DataSet = Nothing
        Dim prm As New List(Of SqlClient.SqlParameter)
        ' One reusable header buffer. When a new MDATA_NO appears, the finished voucher is copied
        ' into the list by value, and SetToStructHd then gives the buffer a brand-new Bd list.
        ' Vouchers already added therefore keep their own body lists and are not changed by later
        ' rows.
        Dim strctBuf As New gtypMitHd

        Try
            PO_ErrMsg = ""

            ' A Nothing list is reported as an error and -255 is returned. Exit Try jumps past the
            ' remaining Try code; the Finally still runs, and control falls through to the single
            ' return.
            If PO_DataList Is Nothing Then
                PO_ErrMsg = "見積データを設定するリストがNothingです"
                Exit Try
            End If
            ' The list is emptied before the query runs. On failure or no data the caller
            ' therefore receives an empty list rather than entries from an earlier call.
            PO_DataList.Clear()

            'SQL文(データ取得)作成
            strSQL = MakeSqlRead(prm, PI_GetHdOnly)

            ds = New DataSet

            ' The SQL comes from m_Joken exactly as the caller left it. Callers set criteria on
            ' the public field before calling, and parameters for string criteria arrive in prm to
            ' be sent with the statement.
            com01err = m_Com01.ExecuteAdapter(strSQL, ds, "", prm.ToArray)
            If com01err <> Com01Def.Com01Err.Ok Then
                If com01err = Com01Def.Com01Err.Inv Then
                    intFC = 15
                    GoTo PROC_EXIT
                End If
                PO_ErrMsg = "見積データの読み込みに失敗しました。"
                GoTo PROC_EXIT
            End If

            Dim dt As DataTable = ds.Tables(0)
            ' Seeds the buffer with the first row's header so that the loop's comparison starts
            ' from a real MDATA_NO. On the first iteration the numbers match, so no empty entry is
            ' added to the list.
            Dim dr As DataRow = dt.Rows(0)
            SetToStructHd(dr, strctBuf)
            For intRow As Integer = 0 To dt.Rows.Count - 1
                'DataNoが異なったらヘッダーリストに追加
                If CInt(dt.Rows(intRow)("MDATA_NO")) <> strctBuf.MDATA_NO Then
                    PO_DataList.Add(strctBuf)
                    dr = dt.Rows(intRow)
                    SetToStructHd(dr, strctBuf)
                End If
                'ヘッダー取得のみが指定された場合、ボディは取得しない
                If PI_GetHdOnly = False Then
                    dr = dt.Rows(intRow)
                    SetToStructBd(dr, strctBuf)
                End If
            Next
            ' The last voucher is never followed by a row with a different MDATA_NO, so it is
            ' added here after the loop ends.
            PO_DataList.Add(strctBuf)

            '後処理
            dt = Nothing

            ' Success after all rows were grouped. An exception part way through leaves the list
            ' holding only the vouchers completed so far and returns -255.
            intFC = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            '後処理
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If

            Catch ex As Exception

            End Try
        End Try

PROC_EXIT:

        Return intFC

    End Function
    '-----------------------------------------------------------------------------------
    ' 見積データを読み込む実行するためのSQL文を作成（ヘッダー、ボディ、各マスタ）
    '-----------------------------------------------------------------------------------
    ' 【引 数】PO_Params     検索条件の文字列を渡すSQLパラメータ（追加される）
    '           PI_GetHdOnly  True=ヘッダーデータのみ取得処理、False=取得時ヘッダー、ボディデータ
    ' 【戻り値】実行用SQL文
    '-----------------------------------------------------------------------------------
    Private Function MakeSqlRead(ByVal PO_Params As List(Of SqlClient.SqlParameter), Optional ByVal PI_GetHdOnly As Boolean = False) As String

        ' One builder is used twice. It first collects the WHERE conditions, which are saved into
        ' strWhere, and is then cleared and reused to build the whole statement.
        Dim strSQL As New System.Text.StringBuilder
        Dim strWhere As String
        Dim strRet As String

        'Where作成
        strSQL.Length = 0
        With m_Joken
            ' Each optional condition ends in AND, and the unconditional company condition
            ' appended last closes the chain. That condition must stay last or the WHERE text
            ' would end in a dangling AND. A bound of 0 means "not set", so data No 0 cannot be
            ' used as a bound.
            If .DataNo_Fr <> 0 Then
                ' Integer criteria (data No, MitState, ImportFl) are written straight into the SQL
                ' text. The string criteria below are passed as SqlParameters that are appended to
                ' PO_Params.
                strSQL.AppendLine(" MH.MDATA_NO >= " & .DataNo_Fr & " AND ")
            End If
            If .DataNo_To <> 0 Then
                strSQL.AppendLine(" MH.MDATA_NO <= " & .DataNo_To & " AND ")
            End If
            ' Estimate numbers are trimmed and left-padded to 9 characters, the same form the
            ' write methods use when storing MIT_NO. For example "123" becomes six spaces followed
            ' by "123", so range comparisons line up with the stored values.
            If .MitNo_Fr <> "" Then
                strSQL.AppendLine(" MH.MIT_NO >= @MitNo_Fr AND ")
                ' PO_Params is the caller's list object, passed by reference value, so parameters
                ' added here are visible to the caller. The caller sends prm.ToArray together with
                ' the returned SQL, so each name added must match its @ placeholder exactly.
                PO_Params.Add(New SqlClient.SqlParameter("@MitNo_Fr", .MitNo_Fr.Trim.PadLeft(9)))
            End If
            If .MitNo_To <> "" Then
                strSQL.AppendLine(" MH.MIT_NO <= @MitNo_To AND ")
                PO_Params.Add(New SqlClient.SqlParameter("@MitNo_To", .MitNo_To.Trim.PadLeft(9)))
            End If
            If .SeqskCd <> "" Then
                strSQL.AppendLine(" MH.SEQSK_CD = @SeqskCd AND ")
                PO_Params.Add(New SqlClient.SqlParameter("@SeqskCd", .SeqskCd))
            End If
            ' -1 is the "not set" sentinel for MitState, and later for ImportFl, matching what
            ' gtypSearch.Initialize assigns.
            If .MitState <> -1 Then
                strSQL.AppendLine(" MH.MIT_STATE = " & .MitState & " AND ")
            End If
            If .TokskCd <> "" Then
                strSQL.AppendLine(" MH.TOKSK_CD = @TokskCd AND ")
                PO_Params.Add(New SqlClient.SqlParameter("@TokskCd", .TokskCd))
            End If
            If .TanCd <> "" Then
                strSQL.AppendLine(" MH.TAN_CD = @TanCd AND ")
                PO_Params.Add(New SqlClient.SqlParameter("@TanCd", .TanCd))
            End If
            ' Both date bounds are inclusive. Each bound is independent, so a single lower or
            ' upper bound gives an open-ended range.
            If .DenYmd_Fr <> "" Then
                strSQL.AppendLine(" MH.DEN_YMD >= @DenYmd_Fr AND ")
                PO_Params.Add(New SqlClient.SqlParameter("@DenYmd_Fr", .DenYmd_Fr))
            End If
            If .DenYmd_To <> "" Then
                strSQL.AppendLine(" MH.DEN_YMD <= @DenYmd_To AND ")
                PO_Params.Add(New SqlClient.SqlParameter("@DenYmd_To", .DenYmd_To))
            End If
            If .TokskTno <> "" Then
                strSQL.AppendLine(" MH.TOKSK_TNO = @TokskTno AND ")
                PO_Params.Add(New SqlClient.SqlParameter("@TokskTno", .TokskTno))
            End If
            If .Inpman <> "" Then
                strSQL.AppendLine(" MH.INPMAN = @Inpman AND ")
                PO_Params.Add(New SqlClient.SqlParameter("@Inpman", .Inpman))
            End If
            If .ImportFl <> -1 Then
                strSQL.AppendLine(" MH.IMPORT_FL = " & .ImportFl & " AND ")
            End If
            '登録年月日範囲
            If .Trk_Ymd_Fr <> "" Then
                strSQL.AppendLine(" MH.TRK_YMD >= @Trk_Ymd_Fr AND ")
                PO_Params.Add(New SqlClient.SqlParameter("@Trk_Ymd_Fr", .Trk_Ymd_Fr))
            End If
            If .Trk_Ymd_To <> "" Then
                strSQL.AppendLine(" MH.TRK_YMD <= @Trk_Ymd_To AND ")
                PO_Params.Add(New SqlClient.SqlParameter("@Trk_Ymd_To", .Trk_Ymd_To))
            End If

            '固定設定
            strSQL.AppendLine(" MH.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' The finished condition chain is copied out now, because the builder is cleared in
            ' the next step.
            strWhere = strSQL.ToString

        End With

        'SQL文作成(SELECT句～ORDER BY)
        strSQL.Length = 0
        ' Header columns are always selected. Body columns and body-master lookups are added only
        ' when bodies are requested, so a header-only result has one row per header.
        strSQL.AppendLine("SELECT ")
        strSQL.AppendLine(" MH.KAISYA_CD, ")
        strSQL.AppendLine(" MH.MDATA_NO, ")
        strSQL.AppendLine(" MH.MIT_NO, ")
        strSQL.AppendLine(" MH.DEN_YMD, ")
        strSQL.AppendLine(" MH.TIKU_CD, ")
        strSQL.AppendLine(" MH.TOKSK_TNO, ")
        strSQL.AppendLine(" MH.SEQSK_CD, ")
        strSQL.AppendLine(" MH.TOKSK_CD, ")
        strSQL.AppendLine(" MH.TOKSK_NM1, ")
        strSQL.AppendLine(" MH.TOKSK_NM2, ")
        strSQL.AppendLine(" MH.GOTANTOU, ")
        strSQL.AppendLine(" MH.GENKAKE_FL, ")
        strSQL.AppendLine(" MH.TAX_PROC_FL, ")
        strSQL.AppendLine(" MH.TAN_CD, ")
        strSQL.AppendLine(" MH.BUKA_CD, ")
        strSQL.AppendLine(" MH.JIGYOU_CD, ")
        strSQL.AppendLine(" MH.PROJ_CD, ")
        strSQL.AppendLine(" MH.KENMEI, ")
        strSQL.AppendLine(" MH.NOUNYU_CD, ")
        strSQL.AppendLine(" MH.NOUNYU_NM1, ")
        strSQL.AppendLine(" MH.NOUNYU_NM2, ")
        strSQL.AppendLine(" MH.POST_NO, ")
        strSQL.AppendLine(" MH.ADR1, ")
        strSQL.AppendLine(" MH.ADR2, ")
        strSQL.AppendLine(" MH.TELNO, ")
        strSQL.AppendLine(" MH.MIT_STATE, ")
        strSQL.AppendLine(" MH.JYU_KAKUDO, ")
        strSQL.AppendLine(" MH.JYU_RELAY_FL, ")
        strSQL.AppendLine(" MH.TEKI_CD, ")
        strSQL.AppendLine(" MH.TEKI_NM1, ")
        strSQL.AppendLine(" MH.TEKI_NM2, ")
        strSQL.AppendLine(" MH.SHIHA_HOU, ")
        strSQL.AppendLine(" MH.NOUNYU_KIGEN, ")
        strSQL.AppendLine(" MH.YUKO_KIGEN, ")
        strSQL.AppendLine(" MH.MEMO, ")
        strSQL.AppendLine(" MH.CHECK_FL, ")
        strSQL.AppendLine(" MH.DENHA_FL, ")
        strSQL.AppendLine(" MH.TRK_YMD, ")
        strSQL.AppendLine(" MH.MNT_YMD, ")
        strSQL.AppendLine(" MH.CHG_YMD, ")
        strSQL.AppendLine(" MH.INPMAN, ")
        strSQL.AppendLine(" MH.CNTER, ")
        ' Body mode adds the D02 columns plus lookups from masters joined through the body and
        ' item codes. This block must stay in step with the INNER and LEFT JOINs added under the
        ' same condition below, or the query would reference undefined aliases.
        If PI_GetHdOnly = False Then
            strSQL.AppendLine(" MB.MMEI_SEQ, ")
            strSQL.AppendLine(" MB.LINE_NO, ")
            strSQL.AppendLine(" MB.DENKU_CD, ")
            strSQL.AppendLine(" MB.LOSS_FL, ")
            strSQL.AppendLine(" MB.JYU_SUMI_FL, ")
            strSQL.AppendLine(" MB.SOUKO_CD, ")
            strSQL.AppendLine(" MB.HIN_CD, ")
            strSQL.AppendLine(" MB.HIN_NM1, ")
            strSQL.AppendLine(" MB.KIKAKU, ")
            strSQL.AppendLine(" MB.SUNPOU_1, ")
            strSQL.AppendLine(" MB.SUNPOU_2, ")
            strSQL.AppendLine(" MB.SUNPOU_3, ")
            strSQL.AppendLine(" MB.SUNPOU_4, ")
            strSQL.AppendLine(" MB.KOUSA_1_P, ")
            strSQL.AppendLine(" MB.KOUSA_1_N, ")
            strSQL.AppendLine(" MB.KOUSA_2_P, ")
            strSQL.AppendLine(" MB.KOUSA_2_N, ")
            strSQL.AppendLine(" MB.KOUSA_3_P, ")
            strSQL.AppendLine(" MB.KOUSA_3_N, ")
            strSQL.AppendLine(" MB.KOUSA_4_P, ")
            strSQL.AppendLine(" MB.KOUSA_4_N, ")
            strSQL.AppendLine(" MB.HIN_SYU_CD, ")
            strSQL.AppendLine(" MB.KOUSEIHIN_FL, ")
            strSQL.AppendLine(" MB.SET_OYAKO_FL, ")
            strSQL.AppendLine(" MB.KAZEI_CD, ")
            strSQL.AppendLine(" MB.ZEIRIT, ")
            strSQL.AppendLine(" MB.CUT_KBN, ")
            strSQL.AppendLine(" MB.TANKA_KBN, ")
            strSQL.AppendLine(" MB.G_TANKA_KBN, ")
            strSQL.AppendLine(" MB.TANI_JUR, ")
            strSQL.AppendLine(" MB.SUR, ")
            strSQL.AppendLine(" MB.MIT_NAGASA, ")
            strSQL.AppendLine(" MB.INSU, ")
            strSQL.AppendLine(" MB.SUR_TANI_NM, ")
            strSQL.AppendLine(" MB.JUR, ")
            strSQL.AppendLine(" MB.TANKA, ")
            strSQL.AppendLine(" MB.KIN, ")
            strSQL.AppendLine(" MB.ZEIOFF, ")
            strSQL.AppendLine(" MB.ZEI, ")
            strSQL.AppendLine(" MB.IKKATUZEI, ")
            strSQL.AppendLine(" MB.GENTANKA, ")
            strSQL.AppendLine(" MB.GENKA, ")
            strSQL.AppendLine(" MB.GEN_ZEIOFF, ")
            strSQL.AppendLine(" MB.GEN_ZEI, ")
            strSQL.AppendLine(" MB.BIKOU, ")
            strSQL.AppendLine(" MB.SIRSK_CD, ")
            strSQL.AppendLine(" MB.HDATA_NO, ")
            strSQL.AppendLine(" MB.HTU_NO, ")
            strSQL.AppendLine(" MB.CHECK_MK, ")
            ' Body columns whose names clash with header columns are aliased with a Bd_ prefix.
            ' This lets SetToStructBd read the body's own timestamps, entry person and counter,
            ' while SetToStructHd reads the unprefixed header values from the same row.
            strSQL.AppendLine(" MB.TRK_YMD AS Bd_TRK_YMD, ")
            strSQL.AppendLine(" MB.MNT_YMD AS Bd_MNT_YMD, ")
            strSQL.AppendLine(" MB.CHG_YMD AS Bd_CHG_YMD, ")
            strSQL.AppendLine(" MB.INPMAN AS Bd_INPMAN, ")
            strSQL.AppendLine(" MB.CNTER AS Bd_CNTER, ")
            ' Columns from LEFT JOINed masters are wrapped in ISNULL. A missing master row then
            ' yields '' or 0, so the CStr, CInt, CDec and CType conversions in SetToStructBd
            ' always receive a value rather than a database null.
            strSQL.AppendLine(" ISNULL(DK.DENKU_RM, '') AS DENKU_RM, ")
            strSQL.AppendLine(" ISNULL(SK.SOUKO_RM, '') AS SOUKO_RM, ")
            strSQL.AppendLine(" ISNULL(SK.JIGYOU_CD, '') AS Sou_JIGYOU_CD, ")
            strSQL.AppendLine(" ISNULL(HS.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            strSQL.AppendLine(" ISNULL(HS.HIN_SYU_BNR, '') AS HIN_SYU_BNR, ")
            strSQL.AppendLine(" ISNULL(KH.KAZEI_RM, '') AS KAZEI_RM, ")
            strSQL.AppendLine(" ISNULL(SR.SIRSK_RM, '') AS SIRSK_RM, ")
            strSQL.AppendLine(" ISNULL(HN.JIGYOU_CD, '') AS Hin_JIGYOU_CD, ")
            ' The numeric default is concatenated as the literal 0, producing the same SQL text as
            ' the plain 0 defaults used on the neighbouring columns.
            strSQL.AppendLine(" ISNULL(HN.JUR_HSU_FL, " & 0 & ") AS Hin_JUR_HSU_FL, ")
            strSQL.AppendLine(" ISNULL(HN.LOT_FL, " & 0 & ") AS Hin_LOT_FL, ")
            strSQL.AppendLine(" ISNULL(HN.KAZEI_URICD, '') AS Hin_KAZEI_URICD, ")
            strSQL.AppendLine(" ISNULL(HN.KAZEI_SIRCD, '') AS Hin_KAZEI_SIRCD, ")
            strSQL.AppendLine(" ISNULL(HN.SUR_HGEN_TNK_NUKI, 0) AS Hin_SUR_HGEN_TNK_NUKI, ")
            strSQL.AppendLine(" ISNULL(HN.JUR_HGEN_TNK_NUKI, 0) AS Hin_JUR_HGEN_TNK_NUKI, ")
            strSQL.AppendLine(" ISNULL(HN.SUR_ZAI_TNK, 0) AS Hin_SUR_ZAI_TNK, ")
            strSQL.AppendLine(" ISNULL(HN.JUR_ZAI_TNK, 0) AS Hin_JUR_ZAI_TNK, ")
            strSQL.AppendLine(" ISNULL(HN.LEAD_TIME, 0) AS Hin_LEAD_TIME, ")
            strSQL.AppendLine(" ISNULL(HN.ZAIKO_YOUHI, " & 0 & ") AS Hin_ZAIKO_YOUHI, ")
            strSQL.AppendLine(" ISNULL(HN.GENKA_HOU, " & 0 & ") AS Hin_GENKA_HOU, ")
            strSQL.AppendLine(" ISNULL(HN.SUR_KANRI_KBN, " & 0 & ") AS Hin_SUR_KANRI_KBN, ")
            strSQL.AppendLine(" ISNULL(HN.KNG_HSU_FL, " & 0 & ") AS Hin_KNG_HSU_FL, ")
            strSQL.AppendLine(" ISNULL(HN.YOTEI_SUR_YOUHI, " & 0 & ") AS Hin_YOTEI_SUR_YOUHI, ")
            strSQL.AppendLine(" ISNULL(HN.YOTEI_SUR, 0) AS Hin_YOTEI_SUR, ")
            strSQL.AppendLine(" ISNULL(HN.KOUSYU_CD, '') AS Hin_KOUSYU_CD, ")
            strSQL.AppendLine(" ISNULL(HN.KEIJOU_CD, '') AS Hin_KEIJOU_CD, ")
            ' Kou_HIJYU, Hyo_METUKE and Kei_JUR_KEI_FL come from masters joined through the item
            ' master's codes, not the body row. When the body's HIN_CD has no M52_HIN row, all
            ' three stay at their ISNULL defaults.
            strSQL.AppendLine(" ISNULL(KS.HIJYU, 0) AS Kou_HIJYU, ")
            strSQL.AppendLine(" ISNULL(HY.METUKE, 0) AS Hyo_METUKE, ")
            strSQL.AppendLine(" ISNULL(KJ.JUR_KEI_FL, " & 0 & ") AS Kei_JUR_KEI_FL, ")
        End If
        ' Header lookups are selected in both modes. The last entry in this list has no trailing
        ' comma because it ends the select list, so a new column must go before it or the comma
        ' must be restored.
        strSQL.AppendLine(" ISNULL(TI.TIKU_NM, '') AS TIKU_NM, ")
        strSQL.AppendLine(" ISNULL(TK.TOKSK_RM, '') AS TOKSK_RM, ")
        strSQL.AppendLine(" ISNULL(TK.KNG_HSU_FL, " & 0 & ") AS KNG_HSU_FL, ")
        strSQL.AppendLine(" ISNULL(TK.TAX_HSU_FL, " & 0 & ") AS TAX_HSU_FL, ")
        ' A missing customer master row gives -1 here, which matches the initial value of
        ' CNTER_Tok in gtypMitHd.Initialize.
        strSQL.AppendLine(" ISNULL(TK.CNTER, -1) AS CNTER_Tok, ")
        ' Number of order headers that reference this estimate, taken from the D06_G derived table
        ' below. Estimates with no such orders get 0.
        strSQL.AppendLine(" ISNULL(D06_G.RelayJyuCnt, 0) AS RelayJyuCnt, ")
        strSQL.AppendLine(" ISNULL(TN.TAN_RM, '') AS TAN_RM, ")
        strSQL.AppendLine(" ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM, ")
        ' The entry person's name comes from a second join to M29_TANTO under its own alias. That
        ' join is keyed by MH.INPMAN instead of MH.TAN_CD, so both names can be returned for the
        ' same header.
        strSQL.AppendLine(" ISNULL(M29_INP.TAN_RM, '') AS INPMAN_RM ")
        strSQL.AppendLine("FROM ")
        strSQL.AppendLine(" D01_MIT_HD AS MH ")
        ' In body mode the body table is INNER JOINed, so a header with no D02 rows produces no
        ' result rows at all. Header-only mode returns such headers.
        If PI_GetHdOnly = False Then
            strSQL.AppendLine(" INNER JOIN D02_MIT_BD AS MB ON ")
            strSQL.AppendLine("   MB.MDATA_NO = MH.MDATA_NO AND ")
            strSQL.AppendLine("   MB.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN C06_DENKU AS DK ON ")
            strSQL.AppendLine("   DK.DENKU_CD = MB.DENKU_CD AND ")
            strSQL.AppendLine("   DK.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M50_SOUKO AS SK ON ")
            strSQL.AppendLine("   SK.SOUKO_CD = MB.SOUKO_CD AND ")
            strSQL.AppendLine("   SK.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS HS ON ")
            strSQL.AppendLine("   HS.HIN_SYU_CD = MB.HIN_SYU_CD AND ")
            strSQL.AppendLine("   HS.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M42_SIRSK AS SR ON ")
            strSQL.AppendLine("   SR.SIRSK_CD = MB.SIRSK_CD AND ")
            strSQL.AppendLine("   SR.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M01_KAZEI_HD AS KH ON ")
            ' The tax master join matches on the tax code only. Unlike the other joins, it has no
            ' company condition.
            strSQL.AppendLine("  (MB.KAZEI_CD = KH.KAZEI) ")
            ' The item master is joined here so that the KS, HY and KJ joins below can use its
            ' KOUSYU_CD, HYOMEN_CD and KEIJOU_CD. Those three joins must therefore come after this
            ' one.
            strSQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
            strSQL.AppendLine("   HN.HIN_CD = MB.HIN_CD AND ")
            strSQL.AppendLine("   HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M11_KOUSYU AS KS ON ")
            strSQL.AppendLine("   KS.KOUSYU_CD = HN.KOUSYU_CD AND ")
            strSQL.AppendLine("   KS.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M67_HYOMEN AS HY ON ")
            strSQL.AppendLine("   HY.HYOMEN_CD = HN.HYOMEN_CD AND ")
            strSQL.AppendLine("   HY.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine(" LEFT JOIN M12_KEIJOU AS KJ ON ")
            strSQL.AppendLine("   KJ.KEIJOU_CD = HN.KEIJOU_CD AND ")
            strSQL.AppendLine("   KJ.KAISYA_CD = '" & gstrKaiCd & "' ")
        End If

        strSQL.AppendLine(" LEFT JOIN M27_TIKU AS TI ON ")
        strSQL.AppendLine("   TI.TIKU_CD = MH.TIKU_CD AND ")
        strSQL.AppendLine("   TI.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
        strSQL.AppendLine("   TK.TOKSK_CD = MH.TOKSK_CD AND ")
        strSQL.AppendLine("   TK.KAISYA_CD = '" & gstrKaiCd & "' ")

        ' Derived table that groups D06_JYU_HD by company and estimate data No. Rows with MDATA_NO
        ' 0 are excluded before counting, so only orders linked to an estimate count. Example:
        ' three order headers pointing at data No 42 give RelayJyuCnt 3 for that estimate.
        strSQL.AppendLine(" LEFT JOIN ")
        strSQL.AppendLine("  (")
        strSQL.AppendLine()
        ' The text starting with --- is an SQL line comment. Because AppendLine ends it with a
        ' line break, the SELECT on the next line still runs; joining these lines without breaks
        ' would comment out the rest of the subquery.
        strSQL.AppendLine("--- 受注ヘッダ_集計 ")
        strSQL.AppendLine("SELECT ")
        strSQL.AppendLine(" D06.KAISYA_CD, D06.MDATA_NO, ")
        strSQL.AppendLine(" COUNT(D06.JDATA_NO) AS RelayJyuCnt ")
        strSQL.AppendLine("FROM ")
        strSQL.AppendLine(" D06_JYU_HD AS D06 ")
        strSQL.AppendLine("WHERE ")
        strSQL.AppendLine(" D06.MDATA_NO <> 0 AND ")
        strSQL.AppendLine(" D06.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("GROUP BY ")
        strSQL.AppendLine(" D06.KAISYA_CD, D06.MDATA_NO ")
        strSQL.AppendLine()
        strSQL.AppendLine("  ) AS D06_G ON ")
        strSQL.AppendLine("   D06_G.MDATA_NO = MH.MDATA_NO AND ")
        strSQL.AppendLine("   D06_G.KAISYA_CD = '" & gstrKaiCd & "' ")

        strSQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
        strSQL.AppendLine("   TN.TAN_CD = MH.TAN_CD AND ")
        strSQL.AppendLine("   TN.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
        strSQL.AppendLine("   JG.JIGYOU_CD = MH.JIGYOU_CD AND ")
        strSQL.AppendLine("   JG.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M29_TANTO AS M29_INP ON ")
        strSQL.AppendLine("   M29_INP.TAN_CD = MH.INPMAN AND ")
        strSQL.AppendLine("   M29_INP.KAISYA_CD = '" & gstrKaiCd & "' ")

        'Where
        strSQL.AppendLine("WHERE ")
        ' strWhere already holds the complete condition chain, ending with the company filter.
        strSQL.AppendLine(strWhere)

        'ORDER BY
        strSQL.AppendLine("ORDER BY ")
        With m_Joken
            ' The default order keeps each voucher's rows together and its bodies in line order,
            ' which the grouping in GetDenpyoLst and the body order in GetOneDenpyo depend on.
            ' LINE_NO is added only when the body table is joined. A non-empty OrderBy is inserted
            ' verbatim in place of both.
            If .OrderBy = "" Then
                strSQL.AppendLine(" MH.MDATA_NO ASC ")
                If PI_GetHdOnly = False Then
                    strSQL.AppendLine(" , MB.LINE_NO ASC ")
                End If
            Else
                strSQL.AppendLine(" " & .OrderBy & " ")
            End If
        End With

        ' The returned text still contains @ placeholders for every string criterion that was set;
        ' it runs correctly only together with the parameters added to PO_Params in the same call.
        strRet = strSQL.ToString

        Return strRet

    End Function
    '-----------------------------------------------------------------------------------
    ' DataRowの値を構造体の値にセット　  ※ヘッダー部分
    '-----------------------------------------------------------------------------------
    ' 【引 数】PI_dr        : DataRow
    '　　　　　PO_Struct    : 構造体(ByRef)
    '-----------------------------------------------------------------------------------
    Private Sub SetToStructHd(ByRef PI_dr As DataRow, _
                              ByRef PO_Struct As gtypMitHd)

        ' Initialize replaces Bd with a new empty list and resets Max_MMEI_SEQ to 0. GetDenpyoLst
        ' depends on this so that entries already added to its list keep their own body lists.
        PO_Struct.Initialize()

        '見積取得
        With PI_dr
            ' Character columns are trimmed because padded values come back with their padding.
            ' For example, MIT_NO stored as six spaces plus "123" is read as "123", and the write
            ' methods pad it back to 9 characters.
            PO_Struct.KAISYA_CD = CStr(.Item("KAISYA_CD")).Trim
            PO_Struct.MDATA_NO = CInt(.Item("MDATA_NO"))
            PO_Struct.MIT_NO = CStr(.Item("MIT_NO")).Trim
            PO_Struct.DEN_YMD = CStr(.Item("DEN_YMD")).Trim
            PO_Struct.TIKU_CD = CStr(.Item("TIKU_CD")).Trim
            PO_Struct.TOKSK_TNO = CStr(.Item("TOKSK_TNO")).Trim
            PO_Struct.SEQSK_CD = CStr(.Item("SEQSK_CD")).Trim
            PO_Struct.TOKSK_CD = CStr(.Item("TOKSK_CD")).Trim
            PO_Struct.TOKSK_NM1 = CStr(.Item("TOKSK_NM1")).Trim
            PO_Struct.TOKSK_NM2 = CStr(.Item("TOKSK_NM2")).Trim
            PO_Struct.GOTANTOU = CStr(.Item("GOTANTOU")).Trim
            ' Flag columns are cast straight to their enum types, so the stored number is kept as
            ' is, even if no named member of the enum matches it.
            PO_Struct.GENKAKE_FL = CType(.Item("GENKAKE_FL"), genmGenKakeFl)
            PO_Struct.TAX_PROC_FL = CType(.Item("TAX_PROC_FL"), genmTaxProcFl)
            PO_Struct.TAN_CD = CStr(.Item("TAN_CD")).Trim
            PO_Struct.BUKA_CD = CStr(.Item("BUKA_CD")).Trim
            PO_Struct.JIGYOU_CD = CStr(.Item("JIGYOU_CD")).Trim
            PO_Struct.PROJ_CD = CStr(.Item("PROJ_CD")).Trim
            PO_Struct.KENMEI = CStr(.Item("KENMEI")).Trim
            PO_Struct.NOUNYU_CD = CStr(.Item("NOUNYU_CD")).Trim
            PO_Struct.NOUNYU_NM1 = CStr(.Item("NOUNYU_NM1")).Trim
            PO_Struct.NOUNYU_NM2 = CStr(.Item("NOUNYU_NM2")).Trim
            PO_Struct.POST_NO = CStr(.Item("POST_NO")).Trim
            PO_Struct.ADR1 = CStr(.Item("ADR1")).Trim
            PO_Struct.ADR2 = CStr(.Item("ADR2")).Trim
            PO_Struct.TELNO = CStr(.Item("TELNO")).Trim
            PO_Struct.MIT_STATE = CType(.Item("MIT_STATE"), genmMitState)
            PO_Struct.JYU_KAKUDO = CStr(.Item("JYU_KAKUDO")).Trim
            PO_Struct.JYU_RELAY_FL = CType(.Item("JYU_RELAY_FL"), genmJyuRelayFl)
            PO_Struct.TEKI_CD = CStr(.Item("TEKI_CD")).Trim
            PO_Struct.TEKI_NM1 = CStr(.Item("TEKI_NM1")).Trim
            PO_Struct.TEKI_NM2 = CStr(.Item("TEKI_NM2")).Trim
            PO_Struct.SHIHA_HOU = CStr(.Item("SHIHA_HOU")).Trim
            PO_Struct.NOUNYU_KIGEN = CStr(.Item("NOUNYU_KIGEN")).Trim
            PO_Struct.YUKO_KIGEN = CStr(.Item("YUKO_KIGEN")).Trim
            PO_Struct.MEMO = CStr(.Item("MEMO")).Trim
            PO_Struct.CHECK_FL = CInt(.Item("CHECK_FL"))
            PO_Struct.DENHA_FL = CInt(.Item("DENHA_FL"))
            ' Timestamps are converted with CDate and formatted with the invariant culture. The
            ' result always has a four-digit year, slash separators and 24-hour time, regardless
            ' of the machine's regional settings.
            PO_Struct.TRK_YMD = CDate(.Item("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.MNT_YMD = CDate(.Item("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.CHG_YMD = CDate(.Item("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", Globalization.DateTimeFormatInfo.InvariantInfo)
            PO_Struct.INPMAN = CStr(.Item("INPMAN")).Trim
            PO_Struct.CNTER = CInt(.Item("CNTER"))
            PO_Struct.KNG_HSU_FL = CType(.Item("KNG_HSU_FL"), genmKngHsuFl)
            PO_Struct.TAX_HSU_FL = CType(.Item("TAX_HSU_FL"), genmTaxHsuFl)
            ' -1 here means no customer master row was found, because of the ISNULL default in
            ' MakeSqlRead. TOTAL_KIN, LINE_CNT and IMPORT_FL are not read from the row and keep
            ' their Initialize values.
            PO_Struct.CNTER_Tok = CInt(.Item("CNTER_Tok"))
            PO_Struct.TIKU_NM = CStr(.Item("TIKU_NM")).Trim
            PO_Struct.TOKSK_RM = CStr(.Item("TOKSK_RM")).Trim

            '担当者名
            PO_Struct.TAN_RM = CStr(.Item("TAN_RM")).Trim
            '事業所名
            PO_Struct.JIGYOU_RM = CStr(.Item("JIGYOU_RM")).Trim
            '入力者名
            PO_Struct.INPMAN_RM = CStr(.Item("INPMAN_RM")).Trim
            'リレー受注数
            PO_Struct.RelayJyuCnt = CInt(.Item("RelayJyuCnt"))

        End With

    End Sub
    '-----------------------------------------------------------------------------------
    ' DataRowの値を構造体の値にセット　  ※ボディ部分
    '-----------------------------------------------------------------------------------
    ' 【引 数】PI_dr        : DataRow
    '　　　　　PO_Struct    : 構造体(ByRef)
    '-----------------------------------------------------------------------------------
    Private Sub SetToStructBd(ByRef PI_dr As DataRow, _
                              ByRef PO_Struct As gtypMitHd)

        ' A new body structure is built for each row. It is a value type, so adding it to Bd
        ' stores a copy, and later rows cannot change lines already added.
        Dim strctBuf As New gtypMitBd
        ' Initialize also sets the fields not read from the row: DelChk False, KousinSiji Nasi,
        ' and the *_Standard and *ZaikoTnk values 0. Freshly loaded lines are therefore marked as
        ' unchanged for the write methods.
        strctBuf.Initialize()

        '見積取得
        With PI_dr
            ' The row must come from a body-mode query. On a header-only result the body columns
            ' do not exist, and reading them raises an exception.
            strctBuf.MMEI_SEQ = CInt(.Item("MMEI_SEQ"))
            strctBuf.LINE_NO = CInt(.Item("LINE_NO"))
            strctBuf.DENKU_CD = CStr(.Item("DENKU_CD")).Trim
            strctBuf.LOSS_FL = CType(.Item("LOSS_FL"), genmMitLossFl)
            strctBuf.JYU_SUMI_FL = CType(.Item("JYU_SUMI_FL"), genmJyuSumiFl)
            strctBuf.SOUKO_CD = CStr(.Item("SOUKO_CD")).Trim
            strctBuf.HIN_CD = CStr(.Item("HIN_CD")).Trim
            strctBuf.HIN_NM1 = CStr(.Item("HIN_NM1")).Trim
            strctBuf.KIKAKU = CStr(.Item("KIKAKU")).Trim
            strctBuf.SUNPOU_1 = CDec(.Item("SUNPOU_1"))
            strctBuf.SUNPOU_2 = CDec(.Item("SUNPOU_2"))
            strctBuf.SUNPOU_3 = CDec(.Item("SUNPOU_3"))
            strctBuf.SUNPOU_4 = CDec(.Item("SUNPOU_4"))
            strctBuf.KOUSA_1_P = CDec(.Item("KOUSA_1_P"))
            strctBuf.KOUSA_1_N = CDec(.Item("KOUSA_1_N"))
            strctBuf.KOUSA_2_P = CDec(.Item("KOUSA_2_P"))
            strctBuf.KOUSA_2_N = CDec(.Item("KOUSA_2_N"))
            strctBuf.KOUSA_3_P = CDec(.Item("KOUSA_3_P"))
            strctBuf.KOUSA_3_N = CDec(.Item("KOUSA_3_N"))
            strctBuf.KOUSA_4_P = CDec(.Item("KOUSA_4_P"))
            strctBuf.KOUSA_4_N = CDec(.Item("KOUSA_4_N"))
            strctBuf.HIN_SYU_CD = CStr(.Item("HIN_SYU_CD")).Trim
            strctBuf.KOUSEIHIN_FL = CType(.Item("KOUSEIHIN_FL"), genmKanseihinFl)
            strctBuf.SET_OYAKO_FL = CType(.Item("SET_OYAKO_FL"), genmSetOyakoFl)
            strctBuf.KAZEI_CD = CStr(.Item("KAZEI_CD")).Trim
            strctBuf.ZEIRIT = CInt(.Item("ZEIRIT"))
            strctBuf.CUT_KBN = CType(.Item("CUT_KBN"), genmCutTnkKbn)
            strctBuf.TANKA_KBN = CStr(.Item("TANKA_KBN")).Trim
            strctBuf.G_TANKA_KBN = CStr(.Item("G_TANKA_KBN")).Trim
            strctBuf.TANI_JUR = CDec(.Item("TANI_JUR"))
            strctBuf.SUR = CDec(.Item("SUR"))
            strctBuf.MIT_NAGASA = CDec(.Item("MIT_NAGASA"))
            strctBuf.INSU = CDec(.Item("INSU"))
            strctBuf.SUR_TANI_NM = CStr(.Item("SUR_TANI_NM")).Trim
            strctBuf.JUR = CDec(.Item("JUR"))
            strctBuf.TANKA = CDec(.Item("TANKA"))
            strctBuf.KIN = CDec(.Item("KIN"))
            strctBuf.ZEIOFF = CDec(.Item("ZEIOFF"))
            strctBuf.ZEI = CDec(.Item("ZEI"))
            strctBuf.IKKATUZEI = CDec(.Item("IKKATUZEI"))
            strctBuf.GENTANKA = CDec(.Item("GENTANKA"))
            strctBuf.GENKA = CDec(.Item("GENKA"))
            strctBuf.GEN_ZEIOFF = CDec(.Item("GEN_ZEIOFF"))
            strctBuf.GEN_ZEI = CDec(.Item("GEN_ZEI"))
            strctBuf.BIKOU = CStr(.Item("BIKOU")).Trim
            strctBuf.SIRSK_CD = CStr(.Item("SIRSK_CD")).Trim
            strctBuf.HDATA_NO = CInt(.Item("HDATA_NO"))
            strctBuf.HTU_NO = CStr(.Item("HTU_NO")).Trim
            strctBuf.CHECK_MK = CInt(.Item("CHECK_MK"))
            ' The body's timestamps, entry person and counter are read through their Bd_ aliases.
            ' Reading TRK_YMD or CNTER without the prefix would return the header's values from
            ' the same row.
            strctBuf.TRK_YMD = CDate(.Item("Bd_TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", Globalization.DateTimeFormatInfo.InvariantInfo)
            strctBuf.MNT_YMD = CDate(.Item("Bd_MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", Globalization.DateTimeFormatInfo.InvariantInfo)
            strctBuf.CHG_YMD = CDate(.Item("Bd_CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", Globalization.DateTimeFormatInfo.InvariantInfo)
            strctBuf.INPMAN = CStr(.Item("Bd_INPMAN")).Trim
            strctBuf.CNTER = CInt(.Item("Bd_CNTER"))
            strctBuf.DENKU_RM = CStr(.Item("DENKU_RM")).Trim
            strctBuf.SOUKO_RM = CStr(.Item("SOUKO_RM")).Trim
            strctBuf.Sou_JIGYOU_CD = CStr(.Item("Sou_JIGYOU_CD")).Trim
            strctBuf.HIN_SYU_RM = CStr(.Item("HIN_SYU_RM")).Trim
            strctBuf.HIN_SYU_BNR = CType(.Item("HIN_SYU_BNR"), genmHinSyuBnr)
            strctBuf.KAZEI_RM = CStr(.Item("KAZEI_RM")).Trim
            strctBuf.SIRSK_RM = CStr(.Item("SIRSK_RM")).Trim
            strctBuf.Kou_HIJYU = CDec(.Item("Kou_HIJYU"))
            strctBuf.Hyo_METUKE = CDec(.Item("Hyo_METUKE"))
            strctBuf.Hin_JIGYOU_CD = CStr(.Item("Hin_JIGYOU_CD")).Trim
            strctBuf.Hin_JUR_HSU_FL = CType(.Item("Hin_JUR_HSU_FL"), genmJurHsuFl)
            strctBuf.Hin_LOT_FL = CType(.Item("Hin_LOT_FL"), genmLotFl)
            strctBuf.Hin_KAZEI_URICD = CStr(.Item("Hin_KAZEI_URICD")).Trim
            strctBuf.Hin_KAZEI_SIRCD = CStr(.Item("Hin_KAZEI_SIRCD")).Trim
            strctBuf.Hin_SUR_HGEN_TNK_NUKI = CDec(.Item("Hin_SUR_HGEN_TNK_NUKI"))
            strctBuf.Hin_JUR_HGEN_TNK_NUKI = CDec(.Item("Hin_JUR_HGEN_TNK_NUKI"))
            strctBuf.Hin_SUR_ZAI_TNK = CDec(.Item("Hin_SUR_ZAI_TNK"))
            strctBuf.Hin_JUR_ZAI_TNK = CDec(.Item("Hin_JUR_ZAI_TNK"))
            strctBuf.Hin_LEAD_TIME = CInt(.Item("Hin_LEAD_TIME"))
            strctBuf.Hin_ZAIKO_YOUHI = CType(.Item("Hin_ZAIKO_YOUHI"), genmZaikoYouhi)
            strctBuf.Hin_GENKA_HOU = CType(.Item("Hin_GENKA_HOU"), genmGenkaHou)
            strctBuf.Hin_SUR_KANRI_KBN = CType(.Item("Hin_SUR_KANRI_KBN"), genmSurKanriKbn)
            strctBuf.Hin_KNG_HSU_FL = CType(.Item("Hin_KNG_HSU_FL"), genmKngHsuFl)
            strctBuf.Hin_KOUSYU_CD = CStr(.Item("Hin_KOUSYU_CD")).Trim
            strctBuf.Hin_KEIJOU_CD = CStr(.Item("Hin_KEIJOU_CD")).Trim
            strctBuf.Kei_JUR_KEI_FL = CType(.Item("Kei_JUR_KEI_FL"), genmJurKeiFl)

            ' Keeps the highest MMEI_SEQ among the loaded lines on the header. For example, lines
            ' with sequences 1, 4 and 2 leave Max_MMEI_SEQ at 4. It starts at 0 because
            ' SetToStructHd resets it before the first body is added.
            If PO_Struct.Max_MMEI_SEQ < strctBuf.MMEI_SEQ Then
                PO_Struct.Max_MMEI_SEQ = strctBuf.MMEI_SEQ
            End If
        End With
        ' PO_Struct is the caller's structure passed ByRef, and Bd is a list object, so the line
        ' is appended to the voucher the caller holds.
        PO_Struct.Bd.Add(strctBuf)

    End Sub
    '-----------------------------------------------------------------------------------
    ' リストにある見積データを書き込み処理
    '-----------------------------------------------------------------------------------
    ' 【引 数】PI_HdList    見積データリスト(ByRef)
    '           PI_MntYmd   更新年月日
    '           PI_CanCommit True=トランザクション処理対象
    '           PO_ErrMsg   エラー時のメッセージ
    '           PO_SaiWrnMsg  採番時の警告メッセージ
    ' 【戻り値】   0=正常
    '　　　　　　-100=更新処理時、他AP更新のため更新カウンタの不一致
    '　　　　　　-150=更新処理時、他AP削除のためデータ無し
    ' 　　　　　-1以下=エラー
    '-----------------------------------------------------------------------------------
    Public Function WriteFromList(ByRef PI_HdList As List(Of gtypMitHd), _
                                  ByVal PI_MntYmd As String, _
                                  ByVal PI_CanCommit As Boolean, _
                                  ByRef PO_ErrMsg As String, _
                                  ByRef PO_SaiWrnMsg As String) As Integer

        Dim intFC As Integer = -255
        Dim intRet As Integer
        Dim blnBeginTrans As Boolean = False

        Try
            PO_ErrMsg = ""
            ' A Nothing or empty list counts as success: 0 is returned and no transaction is
            ' begun.
            If PI_HdList Is Nothing Then
                intFC = 0
                GoTo PROC_EXIT
            End If
            If PI_HdList.Count = 0 Then
                intFC = 0
                GoTo PROC_EXIT
            End If

            'トランザクション開始
            If PI_CanCommit Then
                ' When PI_CanCommit is True, this method owns one transaction that spans every
                ' voucher in the list, so either all changes are committed or none are. When it is
                ' False, no transaction is begun here and whatever transaction the caller holds on
                ' the same Com01 governs.
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo PROC_EXIT
                End If
                blnBeginTrans = True
            End If

            ' Vouchers are processed in list order, and the first failure stops the loop. Later
            ' entries are not attempted.
            For i As Integer = 0 To PI_HdList.Count - 1
                With PI_HdList.Item(i)

                    '追加、更新、削除フラグのモードごとに処理を実行
                    Select Case .KousinSiji
                        Case enmKouSiji.Add
                            ' PI_CanCommit False keeps the insert inside this method's transaction
                            ' instead of starting and committing its own. The list item is a
                            ' property passed ByRef, so Visual Basic copies the changed structure
                            ' back into the list afterwards, and the assigned MDATA_NO and MIT_NO
                            ' reach the caller. PO_SaiWrnMsg is overwritten by each insert, so
                            ' only the last insert's warning remains.
                            intRet = InsertOneDenpyo(PI_HdList.Item(i), PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg)
                            ' A failed insert leaves intFC at -255. Unlike update and delete, no
                            ' specific code is passed on; PO_ErrMsg carries the reason.
                            If intRet <> 0 Then
                                GoTo PROC_EXIT
                            End If

                        Case enmKouSiji.Upd
                            intRet = UpdateOneDenpyo(PI_HdList.Item(i), PI_MntYmd, False, PO_ErrMsg)
                            ' -100 (counter mismatch) and -150 (row already deleted) are returned
                            ' unchanged. This lets the caller tell concurrent changes apart from
                            ' other failures; any other non-zero result leaves -255.
                            If intRet = -150 OrElse intRet = -100 Then
                                intFC = intRet
                                GoTo PROC_EXIT

                            ElseIf intRet <> 0 Then
                                GoTo PROC_EXIT
                            End If

                        Case enmKouSiji.Del
                            ' Deletes run inside the same transaction as the other vouchers. A
                            ' later failure in the list therefore also rolls back a delete that
                            ' already succeeded.
                            intRet = DeleteOneDenpyo(PI_HdList.Item(i), PI_MntYmd, False, PO_ErrMsg)
                            If intRet = -150 OrElse intRet = -100 Then
                                intFC = intRet
                                GoTo PROC_EXIT

                            ElseIf intRet <> 0 Then
                                GoTo PROC_EXIT
                            End If

                    End Select
                End With
            Next

            ' Commit happens only after every voucher has succeeded. Clearing blnBeginTrans
            ' afterwards stops the Finally block from rolling back.
            If PI_CanCommit Then
                m_Com01.Commit()
                blnBeginTrans = False
            End If

            intFC = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Any exit after BeginTrans that did not reach the commit, whether a GoTo on failure
            ' or an exception, rolls back here. Leaving the Try by GoTo still runs Finally.
            If PI_CanCommit Then
                If blnBeginTrans Then
                    m_Com01.RollBack()
                    blnBeginTrans = False
                End If
            End If
        End Try


PROC_EXIT:

        Return intFC

    End Function

    '-----------------------------------------------------------------------------------
    ' 見積データ１件の登録処理
    '-----------------------------------------------------------------------------------
    ' 【引 数】PI_HdStruct    見積データ(ByRef)
    '           PI_MntYmd     更新年月日
    '           PI_CanCommit  True=トランザクション処理対象
    '           PO_ErrMsg     エラー時のメッセージ
    '           PO_SaiWrnMsg  採番時の警告メッセージ
    ' 【戻り値】   0=正常
    ' 　　　　　-1以下=エラー
    '-----------------------------------------------------------------------------------
    Public Function InsertOneDenpyo(ByRef PI_HdStruct As gtypMitHd, _
                                  ByVal PI_MntYmd As String, _
                                  ByVal PI_CanCommit As Boolean, _
                                  ByRef PO_ErrMsg As String, _
                                  ByRef PO_SaiWrnMsg As String _
                                  ) As Integer

        Dim intFC As Integer = -255
        Dim intRet As Integer
        Dim Saiban As typSaiban
        Dim blnBeginTrans As Boolean = False

        Try
            ' Both outputs are cleared first. A successful insert without a numbering warning
            ' therefore returns an empty PO_SaiWrnMsg.
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            '========================================================================
            '入力可能年月日(受発注)チェック

            '受発注入力可能年月日自がNullまたは空白でない場合
            If Trim(FK01.gunyINP_MIN_YMD_JYUHTU) <> "" Then

                '見積伝票日付が入力可能年月日自より小さい場合
                If FK01.gunyINP_MIN_YMD_JYUHTU > PI_HdStruct.DEN_YMD Then

                    ' DEN_YMD must fall within the optional permitted input window, and a blank
                    ' bound is not checked. The lower bound is inclusive: a date equal to it
                    ' passes. Values are compared as strings, so ordering is chronological only
                    ' when both share one fixed-width format. The check runs before any
                    ' transaction, so a rejected date changes nothing and returns -255.
                    PO_ErrMsg = "伝票日付には、受発注入力可能年月日自(" & _
                                ToYMDFormat(FK01.gunyINP_MIN_YMD_JYUHTU, FORMAT_DATE_TYPE.SLASH_YMD) & _
                                ")以降の日付のみ入力可能です。"
                    GoTo PROC_EXIT
                End If
            End If

            '受発注入力可能年月日至がNullまたは空白でない場合
            If Trim(FK01.gunyINP_MAX_YMD_JYUHTU) <> "" Then

                '見積伝票日付が入力可能年月日至より大きい場合
                If PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD_JYUHTU Then
                    ' The upper bound is also inclusive: a DEN_YMD equal to the maximum passes,
                    ' and only a later one is rejected.
                    PO_ErrMsg = "伝票日付には、受発注入力可能年月日至(" & _
                        ToYMDFormat(FK01.gunyINP_MAX_YMD_JYUHTU, FORMAT_DATE_TYPE.SLASH_YMD) & _
                        ")以下の日付のみ入力可能です。"
                    GoTo PROC_EXIT
                End If
            End If

            'トランザクション開始
            If PI_CanCommit Then
                ' A transaction is begun here only when PI_CanCommit is True. WriteFromList passes
                ' False because it already holds a transaction for the whole list.
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo PROC_EXIT
                End If
                blnBeginTrans = True
            End If

            '採番がある場合は採番取得、ヘッダーのデータNoをセットする
            intRet = FK01_GetSaiban(True, "C", PI_HdStruct.DEN_YMD, _
                                    Saiban.SAIBANHOU, Saiban.DATA_NO, Saiban.DEN_NO, _
                                    PO_ErrMsg, Saiban.MIN_NO, Saiban.MAX_NO)
            ' FK01_GetSaiban issues the numbers into Saiban through its ByRef arguments, and on
            ' failure its message is already in PO_ErrMsg. Any transaction begun here is rolled
            ' back by the Finally block.
            If intRet <> 0 Then
                GoTo PROC_EXIT
            End If
            ' The issued data No overwrites whatever MDATA_NO the caller set. PI_HdStruct is
            ' ByRef, so the caller sees the new number after the call, including after a later
            ' failure in this method.
            PI_HdStruct.MDATA_NO = Saiban.DATA_NO

            '採番法区分が入力以外の場合のみ、採番で取得した伝票Noをセット
            If Saiban.SAIBANHOU <> genmSaibanHou.Nyuryoku Then
                ' MIT_NO is replaced by the issued voucher No only when the numbering method is
                ' not Nyuryoku. With Nyuryoku, the caller-supplied MIT_NO is written as given.
                PI_HdStruct.MIT_NO = CStr(Saiban.DEN_NO)
            End If

            '「見積データヘッダ」挿入
            intRet = Insert_D01_MIT_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
            ' The header is inserted before the bodies. Its TOTAL_KIN and LINE_CNT are computed
            ' from PI_HdStruct.Bd in memory, not from the body rows inserted afterwards.
            If intRet <> 0 Then
                GoTo PROC_EXIT
            End If

            'データボディー分繰り返し
            For i As Integer = 0 To PI_HdStruct.Bd.Count - 1
                ' Only lines marked Add are written for a new voucher. Lines marked Upd, Del or
                ' Nasi are skipped and never reach the database.
                Select Case PI_HdStruct.Bd.Item(i).KousinSiji

                    Case enmKouSiji.Add
                        '「見積データボディ」挿入
                        intRet = Insert_D02_MIT_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, _
                                                   PI_HdStruct.MIT_NO, PI_HdStruct.Bd.Item(i), _
                                                   PI_MntYmd, PO_ErrMsg)
                        If intRet <> 0 Then
                            GoTo PROC_EXIT
                        End If
                    Case Else
                        '処理なし
                End Select
            Next


            '「納入先マスタ」更新
            '納入先コード
            If Trim(PI_HdStruct.NOUNYU_CD) <> "" Then
                ' The delivery destination master's usage count is increased once per inserted
                ' voucher with a non-blank NOUNYU_CD. A code without a master row updates nothing
                ' and the call still succeeds.
                intRet = Update_M33_NOUNYUSAKI(PI_HdStruct.KAISYA_CD, _
                                               Trim(PI_HdStruct.NOUNYU_CD), _
                                               PI_MntYmd, PO_ErrMsg)
                If intRet <> 0 Then
                    GoTo PROC_EXIT
                End If
            End If

            ' History is written only when gunyRIREKI_KBN is Yes. The log inserts copy rows from
            ' D01_MIT_HD and D02_MIT_BD with INSERT ... SELECT, so they must run after the header
            ' and body inserts to capture them.
            If gunyRIREKI_KBN = genmRirekiKbn.Yes Then
                '見積履歴データへの書き込み
                '見積履歴データヘッダー挿入
                intRet = Insert_DR01_MIT_HD_LOG(PI_HdStruct.KAISYA_CD, _
                                                 PI_HdStruct.MDATA_NO, _
                                                 genmLogKbn.Insert, _
                                                 PI_MntYmd, PO_ErrMsg)
                If intRet <> 0 Then
                    GoTo PROC_EXIT
                End If

                '見積履歴データボディー挿入（データボディーの数だけ）
                intRet = Insert_DR02_MIT_BD_LOG_All(PI_HdStruct.KAISYA_CD, _
                                                 PI_HdStruct.MDATA_NO, _
                                                 genmLogKbn.Insert, _
                                                 PI_MntYmd, PO_ErrMsg)
                If intRet <> 0 Then
                    GoTo PROC_EXIT
                End If

            End If

            ' Commit happens before the numbering warning is composed, so the warning never
            ' affects whether the data is saved.
            If PI_CanCommit Then
                m_Com01.Commit()
                blnBeginTrans = False
            End If

            '採番の警告メッセージセット
            If Saiban.MAX_NO <> 0 Then
                ' Warns when fewer than 50000 numbers remain before MAX_NO. For example, MAX_NO
                ' 999999 and DATA_NO 960000 leave 39999, and the message reports "39,999". A
                ' MAX_NO of 0 skips the check entirely.
                If Saiban.MAX_NO - Saiban.DATA_NO < 50000 Then
                    PO_SaiWrnMsg = "*** 警告 ***" & vbCrLf & vbCrLf & _
                                   "伝票分類＝見積のデータNoが、" & vbCrLf & _
                                    "あと " & Format(Saiban.MAX_NO - Saiban.DATA_NO, "#,##0") & " 件で採番範囲の上限に達します。" & vbCrLf & vbCrLf & _
                                    "システム担当者に連絡して下さい。"
                End If
            End If

            intFC = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            ' Rolls back any transaction begun here that did not reach Commit. When PI_CanCommit
            ' is False nothing is rolled back here, and the caller decides what happens to the
            ' partial writes.
            If PI_CanCommit Then
                If blnBeginTrans Then
                    m_Com01.RollBack()
                    blnBeginTrans = False
                End If
            End If

        End Try

PROC_EXIT:

        Return intFC

    End Function

    '-----------------------------------------------------------------------------------
    ' 見積データ１件の更新処理
    '-----------------------------------------------------------------------------------
    ' 【引 数】　PI_HdStruct    見積データ(ByRef)
    '           　PI_MntYmd     更新年月日
    '           　PI_CanCommit  True=トランザクション処理対象
    '           　PO_ErrMsg     エラー時のメッセージ
    '【戻り値】   0=正常
    '　　　　　　-100=更新処理時、他AP更新のため更新カウンタの不一致
    '　　　　　　-150=更新処理時、他AP削除のためデータ無し
    ' 　　　　　-1以下=エラー
    '-----------------------------------------------------------------------------------
    Public Function UpdateOneDenpyo(ByRef PI_HdStruct As gtypMitHd, _
                                  ByVal PI_MntYmd As String, _
                                  ByVal PI_CanCommit As Boolean, _
                                  ByRef PO_ErrMsg As String) As Integer

        Dim intFC As Integer = -255
        Dim intRet As Integer
        Dim Saiban As typSaiban
        Dim blnBeginTrans As Boolean = False

        Try
            PO_ErrMsg = ""

            '========================================================================
            '入力可能年月日(受発注)チェック

            '受発注入力可能年月日自がNullまたは空白でない場合
            If Trim(FK01.gunyINP_MIN_YMD_JYUHTU) <> "" Then

                '見積伝票日付が入力可能年月日自より小さい場合
                If FK01.gunyINP_MIN_YMD_JYUHTU > PI_HdStruct.DEN_YMD Then

                    ' The same inclusive date-window check as in InsertOneDenpyo, applied to the
                    ' voucher's current DEN_YMD before any database work.
                    PO_ErrMsg = "伝票日付には、受発注入力可能年月日自(" & _
                                ToYMDFormat(FK01.gunyINP_MIN_YMD_JYUHTU, FORMAT_DATE_TYPE.SLASH_YMD) & _
                                ")以降の日付のみ入力可能です。"
                    GoTo PROC_EXIT
                End If
            End If

            '受発注入力可能年月日至がNullまたは空白でない場合
            If Trim(FK01.gunyINP_MAX_YMD_JYUHTU) <> "" Then

                '見積伝票日付が入力可能年月日至より大きい場合
                If PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD_JYUHTU Then
                    PO_ErrMsg = "伝票日付には、受発注入力可能年月日至(" & _
                        ToYMDFormat(FK01.gunyINP_MAX_YMD_JYUHTU, FORMAT_DATE_TYPE.SLASH_YMD) & _
                        ")以下の日付のみ入力可能です。"
                    GoTo PROC_EXIT
                End If
            End If

            'トランザクション開始
            If PI_CanCommit Then
                ' The transaction is begun only for standalone calls. Inside WriteFromList,
                ' PI_CanCommit is False and the outer transaction covers the lock, the writes and
                ' the history.
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo PROC_EXIT
                End If
                blnBeginTrans = True
            End If

            ' When IsGetNewDenNo is set, FK01_GetSaiban_Jyu issues a new voucher No, which
            ' replaces MIT_NO. Only DEN_NO is taken from the result, so MDATA_NO stays the same
            ' and the lock and updates below still find the row.
            If PI_HdStruct.IsGetNewDenNo = True Then
                '採番がある場合は採番取得、ヘッダーのMitNoをセットする
                intRet = FK01_GetSaiban_Jyu(True, False, True, PI_HdStruct.DEN_YMD, _
                                            Saiban.SAIBANHOU, Saiban.DATA_NO, Saiban.DEN_NO, _
                                            PO_ErrMsg, Saiban.MIN_NO, Saiban.MAX_NO)
                If intRet <> 0 Then
                    GoTo PROC_EXIT
                End If
                PI_HdStruct.MIT_NO = CStr(Saiban.DEN_NO)
            End If

            'ヘッダー排他（更新）
            intRet = Lock_D01_MIT_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
            ' The lock compares the stored CNTER with the value held in PI_HdStruct since the
            ' voucher was loaded. A mismatch means another update happened meanwhile (-100); a
            ' missing row means it was deleted (-150). Both codes are returned unchanged.
            If intRet = -150 OrElse intRet = -100 Then
                intFC = intRet
                GoTo PROC_EXIT

            ElseIf intRet <> 0 Then
                GoTo PROC_EXIT
            End If

            '「見積データヘッダ」更新
            intRet = Update_D01_MIT_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
            ' Update_D01_MIT_HD adds 1 to the stored CNTER, but PI_HdStruct.CNTER is not changed.
            ' Another update with the same structure would therefore fail the lock check with -100
            ' unless CNTER is refreshed from the database.
            If intRet <> 0 Then
                GoTo PROC_EXIT
            End If

            '見積データボディー更新（データボディーの数だけ）
            For i As Integer = 0 To PI_HdStruct.Bd.Count - 1
                ' Each body line follows its own KousinSiji: Add inserts it, Upd updates the row
                ' with its MMEI_SEQ, Del deletes only that MMEI_SEQ, and Nasi leaves the stored
                ' row as it is.
                Select Case PI_HdStruct.Bd.Item(i).KousinSiji
                    Case enmKouSiji.Add
                        '「見積データボディ」挿入
                        intRet = Insert_D02_MIT_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, _
                                                   PI_HdStruct.MIT_NO, PI_HdStruct.Bd.Item(i), _
                                                   PI_MntYmd, PO_ErrMsg)
                        If intRet <> 0 Then
                            GoTo PROC_EXIT
                        End If

                    Case enmKouSiji.Upd
                        '「見積データボディ」更新
                        intRet = Update_D02_MIT_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, _
                                                   PI_HdStruct.MIT_NO, PI_HdStruct.Bd.Item(i), _
                                                   PI_MntYmd, PO_ErrMsg)
                        If intRet <> 0 Then
                            GoTo PROC_EXIT
                        End If

                    Case enmKouSiji.Del
                        '「見積データボディ」削除
                        intRet = Delete_D02_MIT_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, _
                                                    PO_ErrMsg, PI_HdStruct.Bd.Item(i).MMEI_SEQ)
                        If intRet <> 0 Then
                            GoTo PROC_EXIT
                        End If

                    Case Else
                        '処理なし
                End Select
            Next

            ' History is written after all changes, so the log rows copy the voucher as updated.
            ' Every stored body line is logged, not only the changed ones.
            If gunyRIREKI_KBN = genmRirekiKbn.Yes Then
                '見積履歴データへの書き込み
                '見積履歴データヘッダー挿入
                intRet = Insert_DR01_MIT_HD_LOG(PI_HdStruct.KAISYA_CD, _
                                               PI_HdStruct.MDATA_NO, _
                                               genmLogKbn.Update, _
                                               PI_MntYmd, PO_ErrMsg)
                If intRet <> 0 Then
                    GoTo PROC_EXIT
                End If

                '見積履歴データボディー挿入（データボディーの数だけ）
                intRet = Insert_DR02_MIT_BD_LOG_All(PI_HdStruct.KAISYA_CD, _
                                                   PI_HdStruct.MDATA_NO, _
                                                   genmLogKbn.Update, _
                                                   PI_MntYmd, PO_ErrMsg)
                If intRet <> 0 Then
                    GoTo PROC_EXIT
                End If

            End If

            ' Commit only after the header, every body action and the history all succeeded.
            ' Otherwise the Finally block rolls back the whole set.
            If PI_CanCommit Then
                m_Com01.Commit()
                blnBeginTrans = False
            End If

            intFC = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If PI_CanCommit Then
                If blnBeginTrans Then
                    m_Com01.RollBack()
                    blnBeginTrans = False
                End If
            End If

        End Try

PROC_EXIT:

        Return intFC

    End Function
    '-----------------------------------------------------------------------------------
    ' 見積データ１件の削除処理
    '-----------------------------------------------------------------------------------
    ' 【引 数】PI_HdStruct    見積データ(ByRef)
    '           PI_MntYmd     更新年月日
    '           PI_CanCommit  True=トランザクション処理対象
    '           PO_ErrMsg     エラー時のメッセージ
    ' 【戻り値】   0=正常
    '　　　　　　-100=他AP更新のため更新カウンタの不一致
    '　　　　　　-150=他AP削除のためデータ無し
    ' 　　　　　-1以下=エラー
    '-----------------------------------------------------------------------------------
    Public Function DeleteOneDenpyo(ByRef PI_HdStruct As gtypMitHd, _
                                  ByVal PI_MntYmd As String, _
                                  ByVal PI_CanCommit As Boolean, _
                                  ByRef PO_ErrMsg As String) As Integer

        Dim intFC As Integer = -255
        Dim intRet As Integer
        Dim blnBeginTrans As Boolean = False

        Try
            PO_ErrMsg = ""

            '========================================================================
            '入力可能年月日(受発注)チェック

            '受発注入力可能年月日自がNullまたは空白でない場合
            If Trim(FK01.gunyINP_MIN_YMD_JYUHTU) <> "" Then

                '見積伝票日付が入力可能年月日自より小さい場合
                If FK01.gunyINP_MIN_YMD_JYUHTU > PI_HdStruct.DEN_YMD Then

                    ' The date-window check also applies to deletion, so a voucher dated outside
                    ' the permitted window cannot be deleted either.
                    PO_ErrMsg = "伝票日付には、受発注入力可能年月日自(" & _
                                ToYMDFormat(FK01.gunyINP_MIN_YMD_JYUHTU, FORMAT_DATE_TYPE.SLASH_YMD) & _
                                ")以降の日付のみ入力可能です。"
                    GoTo PROC_EXIT
                End If
            End If

            '受発注入力可能年月日至がNullまたは空白でない場合
            If Trim(FK01.gunyINP_MAX_YMD_JYUHTU) <> "" Then

                '見積伝票日付が入力可能年月日至より大きい場合
                If PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD_JYUHTU Then
                    PO_ErrMsg = "伝票日付には、受発注入力可能年月日至(" & _
                        ToYMDFormat(FK01.gunyINP_MAX_YMD_JYUHTU, FORMAT_DATE_TYPE.SLASH_YMD) & _
                        ")以下の日付のみ入力可能です。"
                    GoTo PROC_EXIT
                End If
            End If


            'トランザクション開始
            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo PROC_EXIT
                End If
                blnBeginTrans = True
            End If

            'ヘッダー排他（更新）
            intRet = Lock_D01_MIT_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
            ' The same optimistic counter check as in UpdateOneDenpyo. A voucher changed or
            ' deleted since it was loaded is not deleted, and -100 or -150 is returned.
            If intRet = -150 OrElse intRet = -100 Then
                intFC = intRet
                GoTo PROC_EXIT

            ElseIf intRet <> 0 Then
                GoTo PROC_EXIT
            End If

            ' History is copied before the deletes, because the log inserts select from D01_MIT_HD
            ' and D02_MIT_BD; after deletion there would be nothing left to copy.
            If gunyRIREKI_KBN = genmRirekiKbn.Yes Then
                '見積履歴データへの書き込み
                '見積履歴データヘッダー挿入
                intRet = Insert_DR01_MIT_HD_LOG(PI_HdStruct.KAISYA_CD, _
                                               PI_HdStruct.MDATA_NO, _
                                               genmLogKbn.Delete, _
                                               PI_MntYmd, PO_ErrMsg)
                If intRet <> 0 Then
                    GoTo PROC_EXIT
                End If
                '見積履歴データボディー挿入（データボディーの数だけ）
                intRet = Insert_DR02_MIT_BD_LOG_All(PI_HdStruct.KAISYA_CD, _
                                                   PI_HdStruct.MDATA_NO, _
                                                   genmLogKbn.Delete, _
                                                   PI_MntYmd, PO_ErrMsg)
                If intRet <> 0 Then
                    GoTo PROC_EXIT
                End If

            End If

            '見積データヘッダー内容を削除
            intRet = Delete_D01_MIT_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, PO_ErrMsg)
            ' The header is deleted before the bodies. When a transaction is open, a failure
            ' deleting the bodies also rolls back the header delete.
            If intRet <> 0 Then
                GoTo PROC_EXIT
            End If

            '見積データボディー内容を削除
            intRet = Delete_D02_MIT_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, _
                                       PO_ErrMsg, -1)
            ' The bodies were removed with sequence -1, which deletes every line of this data No.
            ' An estimate with no body rows still succeeds, since the affected-row count is not
            ' checked.
            If intRet <> 0 Then
                GoTo PROC_EXIT
            End If

            If PI_CanCommit Then
                m_Com01.Commit()
                blnBeginTrans = False
            End If

            intFC = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            If PI_CanCommit Then
                If blnBeginTrans Then
                    m_Com01.RollBack()
                    blnBeginTrans = False
                End If
            End If

        End Try

PROC_EXIT:

        Return intFC

    End Function

    '-----------------------------------------------------------------------------------
    ' 見積データヘッダーの排他
    '-----------------------------------------------------------------------------------
    ' 【引 数】PI_KaisyaCd  : 会社コード
    '        　MDataNo    : 見積データNo
    '           PO_ErrMsg  : エラー時のメッセージ(ByRef)
    '           PI_OldCnter: 排他対象とする更新カウンタ(省略の場合は、排他するだけ)
    ' 【戻り値】   0=正常
    '　　　　　　-100=他AP更新のため更新カウンタの不一致
    '　　　　　　-150=他AP削除のためデータ無し
    ' 　　　　　-1以下=エラー
    '-----------------------------------------------------------------------------------
    Public Function Lock_D01_MIT_HD(ByVal PI_KaisyaCd As String, ByVal MDataNo As Integer, _
                           ByRef PO_ErrMsg As String, _
                           Optional ByVal PI_OldCnter As Integer = -1) As Integer

        Dim intFC As Integer = -255
        Dim com01err As Com01Def.Com01Err
        Dim strSQL As New System.Text.StringBuilder
        Dim ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            ' UPDLOCK makes the read take an update lock on the header row, held until the
            ' surrounding transaction ends. The update or delete that follows is then protected
            ' from competing writers. Outside a transaction, the lock lasts only for this
            ' statement.
            strSQL.AppendLine("SELECT CNTER FROM D01_MIT_HD WITH (UPDLOCK) ")
            strSQL.AppendLine("WHERE ")
            ' The data No and company code are written into the SQL text; this query uses no
            ' parameters.
            strSQL.AppendLine(" MDATA_NO = " & MDataNo & " AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & PI_KaisyaCd & "' ")

            ds = New DataSet
            com01err = m_Com01.ExecuteAdapter(strSQL.ToString, ds, "")
            ' Status mapping: LockErr returns -255 with a "being processed" message, Inv (no row)
            ' returns -150, Ok goes on to the counter check, and any other status returns -255.
            Select Case com01err
                Case Com01Def.Com01Err.LockErr
                    '他端末もしくは自端末で処理中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf & _
                                "(見積データヘッダ　データNo[" & MDataNo & "])"
                    GoTo PROC_EXIT
                Case Com01Def.Com01Err.Inv
                    'レコードなし
                    intFC = -150
                    PO_ErrMsg = "対象の見積データは他端末もしくは自端末により削除されています。" & vbCrLf & _
                        "(見積データヘッダ　データNo[" & MDataNo & "])"
                    GoTo PROC_EXIT

                Case Com01Def.Com01Err.Ok
                    '取得OK
                    If PI_OldCnter <> -1 Then   '省略なしの場合は、更新カウンタの確認を行う
                        Dim dt As DataTable = ds.Tables(0)
                        ' Example: the voucher was loaded with CNTER 3. If another update has
                        ' since run, the stored value is 4, so this returns -100 and the caller
                        ' changes nothing. A PI_OldCnter of -1 skips this comparison and only
                        ' takes the lock.
                        If CInt(dt.Rows(0).Item("CNTER")) <> PI_OldCnter Then
                            intFC = -100
                            PO_ErrMsg = "対象の見積データに対して他端末もしくは自端末により更新処理が行われています。" & vbCrLf & _
                                        "(見積データヘッダ　データNo[" & MDataNo & "])"
                            GoTo PROC_EXIT
                        End If
                    End If

                Case Else
                    PO_ErrMsg = "対象の見積データのロックに失敗しました。" & vbCrLf & _
                        "(見積データヘッダ　データNo[" & MDataNo & "])"
                    GoTo PROC_EXIT
            End Select

            ' 0 means the row exists, is now locked, and its counter matched when one was given.
            intFC = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            '後処理
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If

            Catch ex As Exception

            End Try

        End Try

PROC_EXIT:

        Return intFC

    End Function
    '-----------------------------------------------------------------------------------
    ' D01_見積ヘッダにデータ挿入
    '-----------------------------------------------------------------------------------
    ' 【引 数】PI_HdStruct  : 見積データ(ByRef)
    '　　　　　PI_MntYmd    : 更新年月日
    '　　　　　PO_ErrMsg    : エラー時のメッセージ(ByRef)
    ' 【戻り値】   0=正常
    ' 　　　　　-1以下=エラー
    '-----------------------------------------------------------------------------------
    Public Function Insert_D01_MIT_HD(ByRef PI_HdStruct As gtypMitHd, _
                                        ByVal PI_MntYmd As String, _
                                        ByRef PO_ErrMsg As String) As Integer

        Dim intFC As Integer = -255
        Dim com01err As Com01Def.Com01Err
        Dim strSQL As New System.Text.StringBuilder
        Dim intSQLRecCnt As Integer

        Try
            PO_ErrMsg = ""

            'SQL文作成
            strSQL.Length = 0
            ' Codes, flags and numbers are written into the SQL text, while most free-text fields
            ' go through the SqlParameters listed at the RunSql call. The customer names and
            ' JYU_KAKUDO are written in after Com06_ForSql instead.
            strSQL.AppendLine("INSERT INTO D01_MIT_HD ( ")
            strSQL.AppendLine(" KAISYA_CD, ")
            strSQL.AppendLine(" MDATA_NO, ")
            strSQL.AppendLine(" MIT_NO, ")
            strSQL.AppendLine(" DEN_YMD, ")
            strSQL.AppendLine(" TIKU_CD, ")
            strSQL.AppendLine(" TOKSK_TNO, ")
            strSQL.AppendLine(" SEQSK_CD, ")
            strSQL.AppendLine(" TOKSK_CD, ")
            strSQL.AppendLine(" TOKSK_NM1, ")
            strSQL.AppendLine(" TOKSK_NM2, ")
            strSQL.AppendLine(" GOTANTOU, ")
            strSQL.AppendLine(" GENKAKE_FL, ")
            strSQL.AppendLine(" TAX_PROC_FL, ")
            strSQL.AppendLine(" TAN_CD, ")
            strSQL.AppendLine(" BUKA_CD, ")
            strSQL.AppendLine(" JIGYOU_CD, ")
            strSQL.AppendLine(" PROJ_CD, ")
            strSQL.AppendLine(" KENMEI, ")
            strSQL.AppendLine(" NOUNYU_CD, ")
            strSQL.AppendLine(" NOUNYU_NM1, ")
            strSQL.AppendLine(" NOUNYU_NM2, ")
            strSQL.AppendLine(" POST_NO, ")
            strSQL.AppendLine(" ADR1, ")
            strSQL.AppendLine(" ADR2, ")
            strSQL.AppendLine(" TELNO, ")
            strSQL.AppendLine(" MIT_STATE, ")
            strSQL.AppendLine(" JYU_KAKUDO, ")
            strSQL.AppendLine(" JYU_RELAY_FL, ")
            strSQL.AppendLine(" TEKI_CD, ")
            strSQL.AppendLine(" TEKI_NM1, ")
            strSQL.AppendLine(" TEKI_NM2, ")
            strSQL.AppendLine(" SHIHA_HOU, ")
            strSQL.AppendLine(" NOUNYU_KIGEN, ")
            strSQL.AppendLine(" YUKO_KIGEN, ")
            strSQL.AppendLine(" MEMO, ")
            strSQL.AppendLine(" CHECK_FL, ")
            strSQL.AppendLine(" DENHA_FL, ")
            strSQL.AppendLine(" IMPORT_FL, ")
            strSQL.AppendLine(" TOTAL_KIN, ")
            strSQL.AppendLine(" LINE_CNT, ")
            strSQL.AppendLine(" MNT_PG_ID, ")
            strSQL.AppendLine(" MNT_PC_NM, ")
            strSQL.AppendLine(" TRK_YMD, ")
            strSQL.AppendLine(" MNT_YMD, ")
            strSQL.AppendLine(" CHG_YMD, ")
            strSQL.AppendLine(" INPMAN, ")
            strSQL.AppendLine(" CNTER ")
            strSQL.AppendLine(") VALUES (")
            strSQL.AppendLine(" '" & PI_HdStruct.KAISYA_CD & "', ")
            strSQL.AppendLine(" " & PI_HdStruct.MDATA_NO & ", ")
            ' MIT_NO is trimmed and left-padded to 9 characters, the same form MakeSqlRead uses
            ' for estimate-number range searches and the body inserts use for their MIT_NO.
            strSQL.AppendLine(" '" & PI_HdStruct.MIT_NO.Trim.PadLeft(9) & "', ")
            strSQL.AppendLine(" '" & PI_HdStruct.DEN_YMD & "', ")
            strSQL.AppendLine(" '" & PI_HdStruct.TIKU_CD & "', ")
            strSQL.AppendLine(" @TOKSK_TNO, ")
            strSQL.AppendLine(" '" & PI_HdStruct.SEQSK_CD & "', ")
            strSQL.AppendLine(" '" & PI_HdStruct.TOKSK_CD & "', ")
            ' The N prefix makes these customer name literals Unicode string literals on the
            ' server.
            strSQL.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.TOKSK_NM1, False) & "', ")
            strSQL.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.TOKSK_NM2, False) & "', ")
            strSQL.AppendLine(" @GOTANTOU, ")
            strSQL.AppendLine(" " & PI_HdStruct.GENKAKE_FL & ", ")
            strSQL.AppendLine(" " & PI_HdStruct.TAX_PROC_FL & ", ")
            strSQL.AppendLine(" '" & PI_HdStruct.TAN_CD & "', ")
            strSQL.AppendLine(" '" & PI_HdStruct.BUKA_CD & "', ")
            strSQL.AppendLine(" '" & PI_HdStruct.JIGYOU_CD & "', ")
            strSQL.AppendLine(" '" & PI_HdStruct.PROJ_CD & "', ")
            strSQL.AppendLine(" @KENMEI, ")
            strSQL.AppendLine(" '" & PI_HdStruct.NOUNYU_CD & "', ")
            strSQL.AppendLine(" @NOUNYU_NM1, ")
            strSQL.AppendLine(" @NOUNYU_NM2, ")
            strSQL.AppendLine(" @POST_NO, ")
            strSQL.AppendLine(" @ADR1, ")
            strSQL.AppendLine(" @ADR2, ")
            strSQL.AppendLine(" @TELNO, ")
            strSQL.AppendLine(" " & PI_HdStruct.MIT_STATE & ", ")
            strSQL.AppendLine(" '" & Com06_ForSql(PI_HdStruct.JYU_KAKUDO, False) & "', ")
            strSQL.AppendLine(" " & PI_HdStruct.JYU_RELAY_FL & ", ")
            strSQL.AppendLine(" '" & PI_HdStruct.TEKI_CD & "', ")
            strSQL.AppendLine(" @TEKI_NM1, ")
            strSQL.AppendLine(" @TEKI_NM2, ")
            strSQL.AppendLine(" @SHIHA_HOU, ")
            strSQL.AppendLine(" @NOUNYU_KIGEN, ")
            strSQL.AppendLine(" @YUKO_KIGEN, ")
            strSQL.AppendLine(" @MEMO, ")
            strSQL.AppendLine(" " & PI_HdStruct.CHECK_FL & ", ")
            strSQL.AppendLine(" " & PI_HdStruct.DENHA_FL & ", ")
            ' IMPORT_FL is written only on insert. Update_D01_MIT_HD does not change it, and
            ' SetToStructHd does not read it back.
            strSQL.AppendLine(" " & PI_HdStruct.IMPORT_FL & ", ")
            '--合計金額_総額最終計の算出
            Dim intTotalKin As Integer = 0
            ' TOTAL_KIN and LINE_CNT are derived here from the lines in memory; the structure's
            ' own TOTAL_KIN and LINE_CNT fields are not used. The same loop appears in
            ' Update_D01_MIT_HD, and the two copies must stay in step.
            Dim decTotalKin As Decimal = 0
            For intRow As Integer = 0 To PI_HdStruct.Bd.Count - 1
                ' Lines marked Del are left out of both the amount and the line count.
                If PI_HdStruct.Bd.Item(intRow).KousinSiji <> enmKouSiji.Del Then
                    Dim strctBd As gtypMitBd = PI_HdStruct.Bd.Item(intRow)
                    '削除チェックなし かつ ロス対象外 は合計金額に加算する
                    If strctBd.DelChk = False AndAlso strctBd.LOSS_FL = 0 Then
                        decTotalKin += strctBd.ZEIOFF + strctBd.IKKATUZEI
                    End If
                    '税行以降の場合も合計金額に加算する
                    If strctBd.LINE_NO >= gunyTAX_LAST_LINE_NO Then
                        ' A line at or past gunyTAX_LAST_LINE_NO adds ZEIOFF plus IKKATUZEI here
                        ' independently of the test above, so a non-deleted, non-loss line at or
                        ' past it adds twice. Example with the threshold at 100: a line-1 row with
                        ' ZEIOFF 1000 adds 1000, and a line-100 row with ZEIOFF 80 adds 80 twice,
                        ' giving 1160.
                        decTotalKin += strctBd.ZEIOFF + strctBd.IKKATUZEI
                    End If
                    '行数カウント
                    If strctBd.DelChk = False Then
                        ' LINE_CNT, kept in intTotalKin, counts lines not marked DelChk that come
                        ' before gunyTAX_LAST_LINE_NO, plus lines with DENKU_CD "991" or "992" at
                        ' any position. In the example above, the line-1 row counts 1, and the
                        ' line-100 row counts only if its DENKU_CD is one of those two.
                        If strctBd.DENKU_CD = "991" _
                        OrElse strctBd.DENKU_CD = "992" Then
                            'センターの場合も行数加算する
                            intTotalKin += 1
                        ElseIf strctBd.LINE_NO < gunyTAX_LAST_LINE_NO Then
                            intTotalKin += 1
                        End If
                    End If
                End If
            Next
            ' The computed totals are concatenated as text into the VALUES list, in the same order
            ' as the TOTAL_KIN and LINE_CNT columns above.
            strSQL.AppendLine(" " & decTotalKin & ", ")
            strSQL.AppendLine(" " & intTotalKin & ", ")
            strSQL.AppendLine(" 'D06', ")                   'プロジェクト名に応じた値を設定
            ' The terminal name from FK01.gstrTanmatuName is recorded as MNT_PC_NM, written as a
            ' Unicode literal.
            strSQL.AppendLine(" N'" & FK01.gstrTanmatuName & "', ")
            ' Registration, maintenance and capture timestamps all start as PI_MntYmd. Later
            ' updates change MNT_YMD and CHG_YMD but never TRK_YMD.
            strSQL.AppendLine(" '" & PI_MntYmd & "', ")     'TRK_YMD
            strSQL.AppendLine(" '" & PI_MntYmd & "', ")     'MNT_YMD
            strSQL.AppendLine(" '" & PI_MntYmd & "', ")     'CHG_YMD
            strSQL.AppendLine(" '" & PI_HdStruct.INPMAN & "', ")
            ' The update counter starts at 0 on insert. Each Update_D01_MIT_HD adds 1, and
            ' Lock_D01_MIT_HD compares against it.
            strSQL.AppendLine(" " & 0 & " ")                'CNTER
            strSQL.AppendLine(") ")

            'SQL実行
            com01err = m_Com01.RunSql(strSQL.ToString, intSQLRecCnt, New SqlClient.SqlParameter() { _
                New SqlClient.SqlParameter("@TOKSK_TNO", PI_HdStruct.TOKSK_TNO), _
                New SqlClient.SqlParameter("@GOTANTOU", PI_HdStruct.GOTANTOU), _
                New SqlClient.SqlParameter("@KENMEI", PI_HdStruct.KENMEI), _
                New SqlClient.SqlParameter("@NOUNYU_NM1", PI_HdStruct.NOUNYU_NM1), _
                New SqlClient.SqlParameter("@NOUNYU_NM2", PI_HdStruct.NOUNYU_NM2), _
                New SqlClient.SqlParameter("@POST_NO", PI_HdStruct.POST_NO), _
                New SqlClient.SqlParameter("@ADR1", PI_HdStruct.ADR1), _
                New SqlClient.SqlParameter("@ADR2", PI_HdStruct.ADR2), _
                New SqlClient.SqlParameter("@TELNO", PI_HdStruct.TELNO), _
                New SqlClient.SqlParameter("@TEKI_NM1", PI_HdStruct.TEKI_NM1), _
                New SqlClient.SqlParameter("@TEKI_NM2", PI_HdStruct.TEKI_NM2), _
                New SqlClient.SqlParameter("@SHIHA_HOU", PI_HdStruct.SHIHA_HOU), _
                New SqlClient.SqlParameter("@NOUNYU_KIGEN", PI_HdStruct.NOUNYU_KIGEN), _
                New SqlClient.SqlParameter("@YUKO_KIGEN", PI_HdStruct.YUKO_KIGEN), _
                New SqlClient.SqlParameter("@MEMO", PI_HdStruct.MEMO)})
            Select Case com01err
                Case Com01Def.Com01Err.LockErr
                    '他端末もしくは自端末で処理中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(見積データヘッダ　データNo[" & PI_HdStruct.MDATA_NO & "])"
                    GoTo PROC_EXIT
                ' PrKeyErr means a header with the same key already exists, for example a data No
                ' already inserted by another terminal. It is returned as -255 with a specific
                ' message.
                Case Com01Def.Com01Err.PrKeyErr
                    '主キーエラー
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & _
                                "(見積データヘッダ　データNo[" & PI_HdStruct.MDATA_NO & "])"
                    GoTo PROC_EXIT

                Case Com01Def.Com01Err.Ok
                    '登録処理成功
                Case Else
                    PO_ErrMsg = "見積データヘッダの追加に失敗しました。" & vbCrLf & _
                        "(見積データヘッダ　データNo[" & PI_HdStruct.MDATA_NO & "])"
                    GoTo PROC_EXIT
            End Select

            intFC = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

PROC_EXIT:

        Return intFC

    End Function
    '-----------------------------------------------------------------------------------
    ' D01_見積ヘッダのデータ更新
    '-----------------------------------------------------------------------------------
    ' 【引 数】PI_HdStruct  : 見積データ(ByRef)
    '　　　　　PI_MntYmd    : 更新年月日
    '　　　　　PO_ErrMsg    : エラー時のメッセージ(ByRef)
    ' 【戻り値】   0=正常
    ' 　　　　　-1以下=エラー
    '-----------------------------------------------------------------------------------
    Public Function Update_D01_MIT_HD(ByRef PI_HdStruct As gtypMitHd, _
                                         ByVal PI_MntYmd As String, _
                                         ByRef PO_ErrMsg As String) As Integer

        Dim intFC As Integer = -255
        Dim com01err As Com01Def.Com01Err
        Dim strSQL As New System.Text.StringBuilder
        Dim intSQLRecCnt As Integer

        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            ' Every header column is overwritten from the structure, except TRK_YMD and IMPORT_FL,
            ' which keep their stored values, and MDATA_NO and KAISYA_CD, which identify the row.
            strSQL.AppendLine("UPDATE D01_MIT_HD SET ")
            strSQL.AppendLine(" MIT_NO = '" & PI_HdStruct.MIT_NO.Trim.PadLeft(9) & "', ")
            strSQL.AppendLine(" DEN_YMD = '" & PI_HdStruct.DEN_YMD & "', ")
            strSQL.AppendLine(" TIKU_CD = '" & PI_HdStruct.TIKU_CD & "', ")
            strSQL.AppendLine(" TOKSK_TNO = @TOKSK_TNO, ")
            strSQL.AppendLine(" SEQSK_CD = '" & PI_HdStruct.SEQSK_CD & "', ")
            strSQL.AppendLine(" TOKSK_CD = '" & PI_HdStruct.TOKSK_CD & "', ")
            strSQL.AppendLine(" TOKSK_NM1 = N'" & Com06_ForSql(PI_HdStruct.TOKSK_NM1, False) & "', ")
            strSQL.AppendLine(" TOKSK_NM2 = N'" & Com06_ForSql(PI_HdStruct.TOKSK_NM2, False) & "', ")
            strSQL.AppendLine(" GOTANTOU = @GOTANTOU, ")
            strSQL.AppendLine(" GENKAKE_FL = " & PI_HdStruct.GENKAKE_FL & ", ")
            strSQL.AppendLine(" TAX_PROC_FL = " & PI_HdStruct.TAX_PROC_FL & ", ")
            strSQL.AppendLine(" TAN_CD = '" & PI_HdStruct.TAN_CD & "', ")
            strSQL.AppendLine(" BUKA_CD = '" & PI_HdStruct.BUKA_CD & "', ")
            strSQL.AppendLine(" JIGYOU_CD = '" & PI_HdStruct.JIGYOU_CD & "', ")
            strSQL.AppendLine(" PROJ_CD = '" & PI_HdStruct.PROJ_CD & "', ")
            strSQL.AppendLine(" KENMEI = @KENMEI, ")
            strSQL.AppendLine(" NOUNYU_CD = '" & PI_HdStruct.NOUNYU_CD & "', ")
            strSQL.AppendLine(" NOUNYU_NM1 = @NOUNYU_NM1, ")
            strSQL.AppendLine(" NOUNYU_NM2 = @NOUNYU_NM2, ")
            strSQL.AppendLine(" POST_NO = @POST_NO, ")
            strSQL.AppendLine(" ADR1 = @ADR1, ")
            strSQL.AppendLine(" ADR2 = @ADR2, ")
            strSQL.AppendLine(" TELNO = @TELNO, ")
            strSQL.AppendLine(" MIT_STATE = " & PI_HdStruct.MIT_STATE & ", ")
            strSQL.AppendLine(" JYU_KAKUDO = '" & Com06_ForSql(PI_HdStruct.JYU_KAKUDO, False) & "', ")
            strSQL.AppendLine(" JYU_RELAY_FL = " & PI_HdStruct.JYU_RELAY_FL & ", ")
            strSQL.AppendLine(" TEKI_CD = '" & PI_HdStruct.TEKI_CD & "', ")
            strSQL.AppendLine(" TEKI_NM1 = @TEKI_NM1, ")
            strSQL.AppendLine(" TEKI_NM2 = @TEKI_NM2, ")
            strSQL.AppendLine(" SHIHA_HOU = @SHIHA_HOU, ")
            strSQL.AppendLine(" NOUNYU_KIGEN = @NOUNYU_KIGEN, ")
            strSQL.AppendLine(" YUKO_KIGEN = @YUKO_KIGEN, ")
            strSQL.AppendLine(" MEMO = @MEMO, ")
            strSQL.AppendLine(" CHECK_FL = " & PI_HdStruct.CHECK_FL & ", ")
            strSQL.AppendLine(" DENHA_FL = " & PI_HdStruct.DENHA_FL & ", ")
            '--合計金額_総額最終計の算出
            Dim intTotalKin As Integer = 0
            ' Totals are recomputed from all non-Del lines in memory, so Bd must hold the
            ' voucher's full set of lines, including unchanged Nasi ones. A Bd holding only the
            ' changed lines would store totals for those lines alone.
            Dim decTotalKin As Decimal = 0
            For intRow As Integer = 0 To PI_HdStruct.Bd.Count - 1

                If PI_HdStruct.Bd.Item(intRow).KousinSiji <> enmKouSiji.Del Then
                    Dim strctBd As gtypMitBd = PI_HdStruct.Bd.Item(intRow)
                    '削除チェックなし かつ ロス対象外 は合計金額に加算する
                    If strctBd.DelChk = False AndAlso strctBd.LOSS_FL = 0 Then
                        decTotalKin += strctBd.ZEIOFF + strctBd.IKKATUZEI
                    End If
                    '税行以降の場合も合計金額に加算する
                    If strctBd.LINE_NO >= gunyTAX_LAST_LINE_NO Then
                        decTotalKin += strctBd.ZEIOFF + strctBd.IKKATUZEI
                    End If
                    '行数カウント
                    If strctBd.DelChk = False Then
                        If strctBd.DENKU_CD = "991" _
                        OrElse strctBd.DENKU_CD = "992" Then
                            'センターの場合も行数加算する
                            intTotalKin += 1
                        ElseIf strctBd.LINE_NO < gunyTAX_LAST_LINE_NO Then
                            intTotalKin += 1
                        End If
                    End If
                End If
            Next
            strSQL.AppendLine(" TOTAL_KIN = " & decTotalKin & ", ")
            strSQL.AppendLine(" LINE_CNT = " & intTotalKin & ", ")
            strSQL.AppendLine(" MNT_PG_ID = 'D06', ")   'プロジェクト名に応じた値を設定
            strSQL.AppendLine(" MNT_PC_NM = N'" & FK01.gstrTanmatuName & "', ")
            strSQL.AppendLine(" MNT_YMD = '" & PI_MntYmd & "', ")
            strSQL.AppendLine(" CHG_YMD = '" & PI_MntYmd & "', ")
            strSQL.AppendLine(" INPMAN = '" & PI_HdStruct.INPMAN & "', ")
            ' The counter is incremented in SQL from its stored value, so it advances by exactly
            ' one per update. The WHERE clause does not test CNTER; that comparison is done by
            ' Lock_D01_MIT_HD, which UpdateOneDenpyo calls first in the same transaction.
            strSQL.AppendLine(" CNTER = (CNTER + 1) ")   '更新カウンタ　+1
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" MDATA_NO = " & PI_HdStruct.MDATA_NO & " AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & PI_HdStruct.KAISYA_CD & "' ")

            'SQL実行
            com01err = m_Com01.RunSql(strSQL.ToString, intSQLRecCnt, New SqlClient.SqlParameter() { _
                New SqlClient.SqlParameter("@TOKSK_TNO", PI_HdStruct.TOKSK_TNO), _
                New SqlClient.SqlParameter("@GOTANTOU", PI_HdStruct.GOTANTOU), _
                New SqlClient.SqlParameter("@KENMEI", PI_HdStruct.KENMEI), _
                New SqlClient.SqlParameter("@NOUNYU_NM1", PI_HdStruct.NOUNYU_NM1), _
                New SqlClient.SqlParameter("@NOUNYU_NM2", PI_HdStruct.NOUNYU_NM2), _
                New SqlClient.SqlParameter("@POST_NO", PI_HdStruct.POST_NO), _
                New SqlClient.SqlParameter("@ADR1", PI_HdStruct.ADR1), _
                New SqlClient.SqlParameter("@ADR2", PI_HdStruct.ADR2), _
                New SqlClient.SqlParameter("@TELNO", PI_HdStruct.TELNO), _
                New SqlClient.SqlParameter("@TEKI_NM1", PI_HdStruct.TEKI_NM1), _
                New SqlClient.SqlParameter("@TEKI_NM2", PI_HdStruct.TEKI_NM2), _
                New SqlClient.SqlParameter("@SHIHA_HOU", PI_HdStruct.SHIHA_HOU), _
                New SqlClient.SqlParameter("@NOUNYU_KIGEN", PI_HdStruct.NOUNYU_KIGEN), _
                New SqlClient.SqlParameter("@YUKO_KIGEN", PI_HdStruct.YUKO_KIGEN), _
                New SqlClient.SqlParameter("@MEMO", PI_HdStruct.MEMO)})
            Select Case com01err
                Case Com01Def.Com01Err.LockErr
                    '他端末もしくは自端末で処理中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                                "(見積データヘッダ　データNo[" & PI_HdStruct.MDATA_NO & "])"
                    GoTo PROC_EXIT

                Case Com01Def.Com01Err.Ok
                    '更新処理成功

                    '更新レコードが０件の場合は、他で更新されたとみなす
                    If intSQLRecCnt = 0 Then
                        ' Zero affected rows after an Ok status is reported as an error and
                        ' returns -255, not the -150 the lock uses for a missing row.
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf & _
                                    "(見積データヘッダ　データNo[" & PI_HdStruct.MDATA_NO & "])"
                        GoTo PROC_EXIT
                    End If

                Case Else
                    PO_ErrMsg = "見積データヘッダの更新に失敗しました。" & vbCrLf & _
                        "(見積データヘッダ　データNo[" & PI_HdStruct.MDATA_NO & "])"
                    GoTo PROC_EXIT
            End Select

            intFC = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

PROC_EXIT:

        Return intFC

    End Function
    '-----------------------------------------------------------------------------------
    ' D01_見積ヘッダのデータ削除
    '-----------------------------------------------------------------------------------
    ' 【引 数】PI_KaisyaCd  : 会社コード
    '           MDataNo    : 見積データNo
    '　　　　　PO_ErrMsg    : エラー時のメッセージ(ByRef)
    ' 【戻り値】   0=正常
    ' 　　　　　-1以下=エラー
    '-----------------------------------------------------------------------------------
    Public Function Delete_D01_MIT_HD(ByVal PI_KaisyaCd As String, _
                                         ByVal MDataNo As Integer, _
                                         ByRef PO_ErrMsg As String) As Integer

        Dim intFC As Integer = -255
        Dim com01err As Com01Def.Com01Err
        Dim strSQL As New System.Text.StringBuilder
        Dim intSQLRecCnt As Integer

        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            ' Deletes by data No and company. The affected-row count is not checked, so deleting a
            ' header that is already gone still returns 0.
            strSQL.AppendLine("DELETE FROM D01_MIT_HD ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" MDATA_NO = " & MDataNo & " AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & PI_KaisyaCd & "' ")

            'SQL実行
            com01err = m_Com01.RunSql(strSQL.ToString, intSQLRecCnt)
            ' LockErr and the other failure statuses return -255. Their messages reuse the update
            ' wording even though this is a delete.
            Select Case com01err
                Case Com01Def.Com01Err.LockErr
                    '他端末もしくは自端末で処理中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                                "(見積データヘッダ　データNo[" & MDataNo & "])"
                    GoTo PROC_EXIT

                Case Com01Def.Com01Err.Ok
                    '更新処理成功

                Case Else
                    PO_ErrMsg = "見積データヘッダの更新に失敗しました。" & vbCrLf & _
                        "(見積データヘッダ　データNo[" & MDataNo & "])"
                    GoTo PROC_EXIT
            End Select

            intFC = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

PROC_EXIT:

        Return intFC

    End Function
    '-----------------------------------------------------------------------------------
    ' 見積データボディー１件をINSERT
    '-----------------------------------------------------------------------------------
    ' 【引 数】PI_KaisyaCd   : 会社コード
    '　　　　　MDataNo     : 見積データNo
    '           PI_JyuNo　  : 見積伝票No
    '           PI_BdStruct : 構造体(ByRef)
    '           PI_MntYmd   : 更新年月日
    '　　　　　PO_ErrMsg     : エラー時のメッセージ(ByRef)
    ' 【戻り値】   0=正常
    ' 　　　　　-1以下=エラー
    '-----------------------------------------------------------------------------------
    Public Function Insert_D02_MIT_BD(ByVal PI_KaisyaCd As String, _
                                      ByVal MDataNo As Integer, _
                                      ByVal PI_JyuNo As String, _
                                      ByRef PI_BdStruct As gtypMitBd, _
                                      ByVal PI_MntYmd As String, _
                                      ByRef PO_ErrMsg As String) As Integer

        Dim intFC As Integer = -255
        Dim com01err As Com01Def.Com01Err
        Dim strSQL As New System.Text.StringBuilder
        Dim intSQLRecCnt As Integer

        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO D02_MIT_BD (")
            strSQL.AppendLine(" KAISYA_CD, ")
            strSQL.AppendLine(" MDATA_NO, ")
            strSQL.AppendLine(" MIT_NO, ")
            strSQL.AppendLine(" MMEI_SEQ, ")
            strSQL.AppendLine(" LINE_NO, ")
            strSQL.AppendLine(" DENKU_CD, ")
            strSQL.AppendLine(" LOSS_FL, ")
            strSQL.AppendLine(" JYU_SUMI_FL, ")
            strSQL.AppendLine(" SOUKO_CD, ")
            strSQL.AppendLine(" HIN_CD, ")
            strSQL.AppendLine(" HIN_NM1, ")
            strSQL.AppendLine(" KIKAKU, ")
            strSQL.AppendLine(" SUNPOU_1, ")
            strSQL.AppendLine(" SUNPOU_2, ")
            strSQL.AppendLine(" SUNPOU_3, ")
            strSQL.AppendLine(" SUNPOU_4, ")
            strSQL.AppendLine(" KOUSA_1_P, ")
            strSQL.AppendLine(" KOUSA_1_N, ")
            strSQL.AppendLine(" KOUSA_2_P, ")
            strSQL.AppendLine(" KOUSA_2_N, ")
            strSQL.AppendLine(" KOUSA_3_P, ")
            strSQL.AppendLine(" KOUSA_3_N, ")
            strSQL.AppendLine(" KOUSA_4_P, ")
            strSQL.AppendLine(" KOUSA_4_N, ")
            strSQL.AppendLine(" HIN_SYU_CD, ")
            strSQL.AppendLine(" KOUSEIHIN_FL, ")
            strSQL.AppendLine(" SET_OYAKO_FL, ")
            strSQL.AppendLine(" KAZEI_CD, ")
            strSQL.AppendLine(" ZEIRIT, ")
            strSQL.AppendLine(" CUT_KBN, ")
            strSQL.AppendLine(" TANKA_KBN, ")
            strSQL.AppendLine(" G_TANKA_KBN, ")
            strSQL.AppendLine(" TANI_JUR, ")
            strSQL.AppendLine(" SUR, ")
            strSQL.AppendLine(" MIT_NAGASA, ")
            strSQL.AppendLine(" INSU, ")
            strSQL.AppendLine(" SUR_TANI_NM, ")
            strSQL.AppendLine(" JUR, ")
            strSQL.AppendLine(" TANKA, ")
            strSQL.AppendLine(" KIN, ")
            strSQL.AppendLine(" ZEIOFF, ")
            strSQL.AppendLine(" ZEI, ")
            strSQL.AppendLine(" IKKATUZEI, ")
            strSQL.AppendLine(" GENTANKA, ")
            strSQL.AppendLine(" GENKA, ")
            strSQL.AppendLine(" GEN_ZEIOFF, ")
            strSQL.AppendLine(" GEN_ZEI, ")
            strSQL.AppendLine(" BIKOU, ")
            strSQL.AppendLine(" SIRSK_CD, ")
            strSQL.AppendLine(" HDATA_NO, ")
            strSQL.AppendLine(" HTU_NO, ")
            strSQL.AppendLine(" CHECK_MK, ")
            strSQL.AppendLine(" TRK_YMD, ")
            strSQL.AppendLine(" MNT_YMD, ")
            strSQL.AppendLine(" CHG_YMD, ")
            strSQL.AppendLine(" INPMAN, ")
            strSQL.AppendLine(" CNTER ")
            strSQL.AppendLine(") VALUES (")
            strSQL.AppendLine(" '" & PI_KaisyaCd & "', ")
            strSQL.AppendLine(" " & MDataNo & ", ")
            ' PI_JyuNo receives the header's MIT_NO and is padded to 9 characters, the same as the
            ' header's copy, so the body's MIT_NO matches its header.
            strSQL.AppendLine(" '" & PI_JyuNo.Trim.PadLeft(9) & "', ")
            ' MMEI_SEQ comes from the caller and, together with company and data No, is the key
            ' that Update_D02_MIT_BD and Delete_D02_MIT_BD use to find this row later.
            strSQL.AppendLine(" " & PI_BdStruct.MMEI_SEQ & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.LINE_NO & ", ")
            strSQL.AppendLine(" '" & PI_BdStruct.DENKU_CD & "', ")
            strSQL.AppendLine(" " & PI_BdStruct.LOSS_FL & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.JYU_SUMI_FL & ", ")
            strSQL.AppendLine(" '" & PI_BdStruct.SOUKO_CD & "', ")
            strSQL.AppendLine(" '" & PI_BdStruct.HIN_CD & "', ")
            strSQL.AppendLine(" @HIN_NM1, ")
            strSQL.AppendLine(" @KIKAKU, ")
            strSQL.AppendLine(" " & PI_BdStruct.SUNPOU_1 & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.SUNPOU_2 & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.SUNPOU_3 & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.SUNPOU_4 & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.KOUSA_1_P & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.KOUSA_1_N & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.KOUSA_2_P & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.KOUSA_2_N & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.KOUSA_3_P & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.KOUSA_3_N & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.KOUSA_4_P & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.KOUSA_4_N & ", ")
            strSQL.AppendLine(" '" & PI_BdStruct.HIN_SYU_CD & "', ")
            strSQL.AppendLine(" " & PI_BdStruct.KOUSEIHIN_FL & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.SET_OYAKO_FL & ", ")
            strSQL.AppendLine(" '" & PI_BdStruct.KAZEI_CD & "', ")
            strSQL.AppendLine(" " & PI_BdStruct.ZEIRIT & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.CUT_KBN & ", ")
            strSQL.AppendLine(" '" & PI_BdStruct.TANKA_KBN & "', ")
            strSQL.AppendLine(" '" & PI_BdStruct.G_TANKA_KBN & "', ")
            strSQL.AppendLine(" " & PI_BdStruct.TANI_JUR & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.SUR & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.MIT_NAGASA & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.INSU & ", ")
            strSQL.AppendLine(" @SUR_TANI_NM, ")
            ' Weights above 9999999 are stored as 0 instead of their value. For example, JUR
            ' 12345678 writes 0, while 9999999 itself is written as is. Update_D02_MIT_BD applies
            ' the same rule.
            If PI_BdStruct.JUR <= 9999999 Then
                strSQL.AppendLine(" " & PI_BdStruct.JUR & ", ")
            Else
                strSQL.AppendLine(" " & "0" & ", ")
            End If
            strSQL.AppendLine(" " & PI_BdStruct.TANKA & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.KIN & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.ZEIOFF & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.ZEI & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.IKKATUZEI & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.GENTANKA & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.GENKA & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.GEN_ZEIOFF & ", ")
            strSQL.AppendLine(" " & PI_BdStruct.GEN_ZEI & ", ")
            strSQL.AppendLine(" @BIKOU, ")
            strSQL.AppendLine(" '" & PI_BdStruct.SIRSK_CD & "', ")
            strSQL.AppendLine(" " & PI_BdStruct.HDATA_NO & ", ")
            ' HTU_NO is padded to 9 characters like MIT_NO, so an empty HTU_NO is stored as nine
            ' spaces and read back as "" after trimming.
            strSQL.AppendLine(" '" & PI_BdStruct.HTU_NO.Trim.PadLeft(9) & "', ")
            strSQL.AppendLine(" " & PI_BdStruct.CHECK_MK & ", ")
            strSQL.AppendLine(" '" & PI_MntYmd & "', ")
            strSQL.AppendLine(" '" & PI_MntYmd & "', ")
            strSQL.AppendLine(" '" & PI_MntYmd & "', ")
            ' The entry person comes from the body structure, not the header, so header and lines
            ' can record different entry persons.
            strSQL.AppendLine(" '" & PI_BdStruct.INPMAN & "', ")
            strSQL.AppendLine(" " & 0 & " ")
            strSQL.AppendLine(") ")

            'SQL実行
            com01err = m_Com01.RunSql(strSQL.ToString, intSQLRecCnt, New SqlClient.SqlParameter() { _
                New SqlClient.SqlParameter("@HIN_NM1", PI_BdStruct.HIN_NM1), _
                New SqlClient.SqlParameter("@KIKAKU", PI_BdStruct.KIKAKU), _
                New SqlClient.SqlParameter("@SUR_TANI_NM", PI_BdStruct.SUR_TANI_NM), _
                New SqlClient.SqlParameter("@BIKOU", PI_BdStruct.BIKOU)})
            Select Case com01err
                ' PrKeyErr means a row with the same key already exists. The message names the
                ' data No and MMEI_SEQ, and -255 is returned.
                Case Com01Def.Com01Err.PrKeyErr
                    '主キーエラー
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & _
                                "(見積データボディ　データNo[" & MDataNo & "]　明細SEQ[" & PI_BdStruct.MMEI_SEQ & "])"
                    GoTo PROC_EXIT

                Case Com01Def.Com01Err.LockErr
                    '他端末もしくは自端末で処理中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(見積データボディ　データNo[" & MDataNo & "]　明細SEQ[" & PI_BdStruct.MMEI_SEQ & "])"
                    GoTo PROC_EXIT

                Case Com01Def.Com01Err.Ok
                    '更新処理成功

                Case Else
                    PO_ErrMsg = "見積データボディの追加に失敗しました。" & vbCrLf & _
                        "(見積データボディ　データNo[" & MDataNo & "]　明細SEQ[" & PI_BdStruct.MMEI_SEQ & "])"
                    GoTo PROC_EXIT
            End Select

            intFC = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

PROC_EXIT:

        Return intFC

    End Function
    '-----------------------------------------------------------------------------------
    ' 見積データボディー１件をUPDATE
    '-----------------------------------------------------------------------------------
    ' 【引 数】PI_KaisyaCd  : 会社コード
    '　　　　　MDataNo     : 見積データNo
    '           PI_JyuNo　　: 見積伝票No
    '           PI_BdStruct: 見積ボディデータ(1行) (ByRef)
    '           PI_MntYmd  : 更新年月日
    '　　　　　PO_ErrMsg    : エラー時のメッセージ(ByRef)
    ' 【戻り値】   0=正常
    ' 　　　　　-1以下=エラー
    '-----------------------------------------------------------------------------------
    Public Function Update_D02_MIT_BD(ByVal PI_KaisyaCd As String, _
                                      ByVal MDataNo As Integer, _
                                      ByVal PI_JyuNo As String, _
                                      ByRef PI_BdStruct As gtypMitBd, _
                                      ByVal PI_MntYmd As String, _
                                      ByRef PO_ErrMsg As String) As Integer

        Dim intFC As Integer = -255
        Dim com01err As Com01Def.Com01Err
        Dim strSQL As New System.Text.StringBuilder
        Dim intSQLRecCnt As Integer

        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("UPDATE D02_MIT_BD SET ")
            ' MIT_NO is rewritten from the header for each line updated here, which follows a new
            ' voucher No issued in UpdateOneDenpyo. Lines marked Nasi are not touched and keep
            ' their stored MIT_NO.
            strSQL.AppendLine(" MIT_NO = '" & PI_JyuNo.Trim.PadLeft(9) & "', ")
            strSQL.AppendLine(" LINE_NO = " & PI_BdStruct.LINE_NO & ", ")
            strSQL.AppendLine(" DENKU_CD = '" & PI_BdStruct.DENKU_CD & "', ")
            strSQL.AppendLine(" LOSS_FL = " & PI_BdStruct.LOSS_FL & ", ")
            strSQL.AppendLine(" JYU_SUMI_FL = " & PI_BdStruct.JYU_SUMI_FL & ", ")
            strSQL.AppendLine(" SOUKO_CD = '" & PI_BdStruct.SOUKO_CD & "', ")
            strSQL.AppendLine(" HIN_CD = '" & PI_BdStruct.HIN_CD & "', ")
            strSQL.AppendLine(" HIN_NM1 = @HIN_NM1, ")
            strSQL.AppendLine(" KIKAKU = @KIKAKU, ")
            strSQL.AppendLine(" SUNPOU_1 = " & PI_BdStruct.SUNPOU_1 & ", ")
            strSQL.AppendLine(" SUNPOU_2 = " & PI_BdStruct.SUNPOU_2 & ", ")
            strSQL.AppendLine(" SUNPOU_3 = " & PI_BdStruct.SUNPOU_3 & ", ")
            strSQL.AppendLine(" SUNPOU_4 = " & PI_BdStruct.SUNPOU_4 & ", ")
            strSQL.AppendLine(" KOUSA_1_P = " & PI_BdStruct.KOUSA_1_P & ", ")
            strSQL.AppendLine(" KOUSA_1_N = " & PI_BdStruct.KOUSA_1_N & ", ")
            strSQL.AppendLine(" KOUSA_2_P = " & PI_BdStruct.KOUSA_2_P & ", ")
            strSQL.AppendLine(" KOUSA_2_N = " & PI_BdStruct.KOUSA_2_N & ", ")
            strSQL.AppendLine(" KOUSA_3_P = " & PI_BdStruct.KOUSA_3_P & ", ")
            strSQL.AppendLine(" KOUSA_3_N = " & PI_BdStruct.KOUSA_3_N & ", ")
            strSQL.AppendLine(" KOUSA_4_P = " & PI_BdStruct.KOUSA_4_P & ", ")
            strSQL.AppendLine(" KOUSA_4_N = " & PI_BdStruct.KOUSA_4_N & ", ")
            strSQL.AppendLine(" HIN_SYU_CD = '" & PI_BdStruct.HIN_SYU_CD & "', ")
            strSQL.AppendLine(" KOUSEIHIN_FL = " & PI_BdStruct.KOUSEIHIN_FL & ", ")
            strSQL.AppendLine(" SET_OYAKO_FL = " & PI_BdStruct.SET_OYAKO_FL & ", ")
            strSQL.AppendLine(" KAZEI_CD = '" & PI_BdStruct.KAZEI_CD & "', ")
            strSQL.AppendLine(" ZEIRIT = " & PI_BdStruct.ZEIRIT & ", ")
            strSQL.AppendLine(" CUT_KBN = " & PI_BdStruct.CUT_KBN & ", ")
            strSQL.AppendLine(" TANKA_KBN = '" & PI_BdStruct.TANKA_KBN & "', ")
            strSQL.AppendLine(" G_TANKA_KBN = '" & PI_BdStruct.G_TANKA_KBN & "', ")
            strSQL.AppendLine(" TANI_JUR = " & PI_BdStruct.TANI_JUR & ", ")
            strSQL.AppendLine(" SUR = " & PI_BdStruct.SUR & ", ")
            strSQL.AppendLine(" MIT_NAGASA = " & PI_BdStruct.MIT_NAGASA & ", ")
            strSQL.AppendLine(" INSU = " & PI_BdStruct.INSU & ", ")
            strSQL.AppendLine(" SUR_TANI_NM = @SUR_TANI_NM, ")
            ' The same weight cap as on insert: a JUR above 9999999 is stored as 0.
            If PI_BdStruct.JUR <= 9999999 Then
                strSQL.AppendLine(" JUR = " & PI_BdStruct.JUR & ", ")
            Else
                strSQL.AppendLine(" JUR = " & "0" & ", ")
            End If
            strSQL.AppendLine(" TANKA = " & PI_BdStruct.TANKA & ", ")
            strSQL.AppendLine(" KIN = " & PI_BdStruct.KIN & ", ")
            strSQL.AppendLine(" ZEIOFF = " & PI_BdStruct.ZEIOFF & ", ")
            strSQL.AppendLine(" ZEI = " & PI_BdStruct.ZEI & ", ")
            strSQL.AppendLine(" IKKATUZEI = " & PI_BdStruct.IKKATUZEI & ", ")
            strSQL.AppendLine(" GENTANKA = " & PI_BdStruct.GENTANKA & ", ")
            strSQL.AppendLine(" GENKA = " & PI_BdStruct.GENKA & ", ")
            strSQL.AppendLine(" GEN_ZEIOFF = " & PI_BdStruct.GEN_ZEIOFF & ", ")
            strSQL.AppendLine(" GEN_ZEI = " & PI_BdStruct.GEN_ZEI & ", ")
            strSQL.AppendLine(" BIKOU = @BIKOU, ")
            strSQL.AppendLine(" SIRSK_CD = '" & PI_BdStruct.SIRSK_CD & "', ")
            strSQL.AppendLine(" HDATA_NO = " & PI_BdStruct.HDATA_NO & ", ")
            strSQL.AppendLine(" HTU_NO = '" & PI_BdStruct.HTU_NO.Trim.PadLeft(9) & "', ")
            strSQL.AppendLine(" CHECK_MK = " & PI_BdStruct.CHECK_MK & ", ")
            strSQL.AppendLine(" MNT_YMD = '" & PI_MntYmd & "', ")
            strSQL.AppendLine(" CHG_YMD = '" & PI_MntYmd & "', ")
            strSQL.AppendLine(" INPMAN = '" & PI_BdStruct.INPMAN & "', ")
            ' The body counter is incremented, but this method makes no lock or counter comparison
            ' for individual body rows. The header lock taken earlier in UpdateOneDenpyo is the
            ' only concurrency check.
            strSQL.AppendLine(" CNTER = (CNTER + 1) ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" MDATA_NO = " & MDataNo & " AND ")
            ' The row is identified by data No, MMEI_SEQ and company. Zero affected rows is
            ' reported below as an error returning -255.
            strSQL.AppendLine(" MMEI_SEQ = " & PI_BdStruct.MMEI_SEQ & " AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & PI_KaisyaCd & "' ")

            'SQL実行
            com01err = m_Com01.RunSql(strSQL.ToString, intSQLRecCnt, New SqlClient.SqlParameter() { _
                New SqlClient.SqlParameter("@HIN_NM1", PI_BdStruct.HIN_NM1), _
                New SqlClient.SqlParameter("@KIKAKU", PI_BdStruct.KIKAKU), _
                New SqlClient.SqlParameter("@SUR_TANI_NM", PI_BdStruct.SUR_TANI_NM), _
                New SqlClient.SqlParameter("@BIKOU", PI_BdStruct.BIKOU)})
            Select Case com01err
                Case Com01Def.Com01Err.LockErr
                    '他端末もしくは自端末で処理中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                                "(見積データボディ　データNo[" & MDataNo & "]　明細SEQ[" & PI_BdStruct.MMEI_SEQ & "])"
                    GoTo PROC_EXIT

                Case Com01Def.Com01Err.Ok
                    '更新処理成功

                    '更新レコードが０件の場合は、他で更新されたとみなす
                    If intSQLRecCnt = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf & _
                                    "(見積データボディ　データNo[" & MDataNo & "]　明細SEQ[" & PI_BdStruct.MMEI_SEQ & "])"
                        GoTo PROC_EXIT
                    End If

                Case Else
                    PO_ErrMsg = "見積データボディの更新に失敗しました。" & vbCrLf & _
                        "(見積データボディ　データNo[" & MDataNo & "]　明細SEQ[" & PI_BdStruct.MMEI_SEQ & "])"
                    GoTo PROC_EXIT
            End Select

            intFC = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

PROC_EXIT:

        Return intFC

    End Function

    '-----------------------------------------------------------------------------------
    ' 見積データボディー内容を削除
    '-----------------------------------------------------------------------------------
    ' 【引 数】PI_KaisyaCd  : 会社コード
    '　　　　　MDataNo     : 見積データNo
    '　　　　　PO_ErrMsg    : エラー時のメッセージ(ByRef)
    '　　　　　PI_JMeiSeq   : 明細シーケンス番号(省略可)
    ' 【戻り値】   0=正常
    ' 　　　　　-1以下=エラー
    '-----------------------------------------------------------------------------------
    Public Function Delete_D02_MIT_BD(ByVal PI_KaisyaCd As String, _
                                      ByVal MDataNo As Integer, _
                                      ByRef PO_ErrMsg As String,
                                      Optional ByVal PI_JMeiSeq As Integer = -1) As Integer

        Dim intFC As Integer = -255
        Dim com01err As Com01Def.Com01Err
        Dim strSQL As New System.Text.StringBuilder
        Dim intSQLRecCnt As Integer

        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("DELETE FROM D02_MIT_BD ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" MDATA_NO = " & MDataNo & " AND ")
            ' A sequence of -1 means "every line of this data No", so the MMEI_SEQ condition is
            ' left out. DeleteOneDenpyo passes -1; UpdateOneDenpyo passes a single line's
            ' sequence.
            If PI_JMeiSeq <> -1 Then
                strSQL.AppendLine(" MMEI_SEQ = " & PI_JMeiSeq & " AND ")
            End If
            strSQL.AppendLine(" KAISYA_CD = '" & PI_KaisyaCd & "' ")

            'SQL実行
            com01err = m_Com01.RunSql(strSQL.ToString, intSQLRecCnt)
            ' The affected-row count is not checked, so deleting a line that no longer exists
            ' returns 0. The messages name either the single sequence or all lines, depending on
            ' PI_JMeiSeq.
            Select Case com01err
                Case Com01Def.Com01Err.LockErr
                    '他端末もしくは自端末で処理中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    If PI_JMeiSeq <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & _
                                    "(見積データボディ　データNo[" & MDataNo & "]　明細SEQ[" & PI_JMeiSeq & "])"
                    Else
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & _
                                    "(見積データボディ　データNo[" & MDataNo & "]　明細SEQ[全て])"
                    End If
                    GoTo PROC_EXIT

                Case Com01Def.Com01Err.Ok
                    '更新処理成功

                Case Else
                    PO_ErrMsg = "見積データボディの更新に失敗しました。"
                    If PI_JMeiSeq <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & _
                                    "(見積データボディ　データNo[" & MDataNo & "]　明細SEQ[" & PI_JMeiSeq & "])"
                    Else
                        PO_ErrMsg = PO_ErrMsg & vbCrLf & _
                                    "(見積データボディ　データNo[" & MDataNo & "]　明細SEQ[全て])"
                    End If
                    GoTo PROC_EXIT
            End Select

            intFC = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

PROC_EXIT:

        Return intFC

    End Function

    '-----------------------------------------------------------------------------------
    ' 見積履歴データヘッダーテーブル（DR01_MIT_HD_LOG）にデータ挿入
    '-----------------------------------------------------------------------------------
    ' 【引 数】PI_KaisyaCd  : 会社コード
    '          MDataNo    : 見積データNo
    '　　　　　PI_LogKbn    : ログ区分(genmLogKbn)
    '　　　　　PI_MntYmd    : 更新年月日
    '　　　　　PO_ErrMsg    : エラー時のメッセージ(ByRef)
    ' 【戻り値】   0=正常
    ' 　　　　　-1以下=エラー
    '-----------------------------------------------------------------------------------
    Public Function Insert_DR01_MIT_HD_LOG(ByVal PI_KaisyaCd As String, _
                                       ByVal MDataNo As Integer, _
                                       ByVal PI_LogKbn As genmLogKbn, _
                                       ByVal PI_MntYmd As String, _
                                       ByRef PO_ErrMsg As String) As Integer

        Dim intFC As Integer = -255
        Dim com01err As Com01Def.Com01Err
        Dim strSQL As New System.Text.StringBuilder
        Dim intSQLRecCnt As Integer

        Try
            PO_ErrMsg = ""

            'INSERT文作成
            strSQL.Length = 0
            ' Copies the header row currently stored in D01_MIT_HD with INSERT ... SELECT. The log
            ' therefore records the database state at the time of the call, not the structure in
            ' memory.
            strSQL.AppendLine("INSERT INTO DR01_MIT_HD_LOG (")
            strSQL.AppendLine(" KAISYA_CD, ")
            strSQL.AppendLine(" MDATA_NO, ")
            strSQL.AppendLine(" MIT_NO, ")
            strSQL.AppendLine(" DEN_YMD, ")
            strSQL.AppendLine(" TIKU_CD, ")
            strSQL.AppendLine(" TOKSK_TNO, ")
            strSQL.AppendLine(" SEQSK_CD, ")
            strSQL.AppendLine(" TOKSK_CD, ")
            strSQL.AppendLine(" TOKSK_NM1, ")
            strSQL.AppendLine(" TOKSK_NM2, ")
            strSQL.AppendLine(" GOTANTOU, ")
            strSQL.AppendLine(" GENKAKE_FL, ")
            strSQL.AppendLine(" TAX_PROC_FL, ")
            strSQL.AppendLine(" TAN_CD, ")
            strSQL.AppendLine(" BUKA_CD, ")
            strSQL.AppendLine(" JIGYOU_CD, ")
            strSQL.AppendLine(" PROJ_CD, ")
            strSQL.AppendLine(" KENMEI, ")
            strSQL.AppendLine(" NOUNYU_CD, ")
            strSQL.AppendLine(" NOUNYU_NM1, ")
            strSQL.AppendLine(" NOUNYU_NM2, ")
            strSQL.AppendLine(" POST_NO, ")
            strSQL.AppendLine(" ADR1, ")
            strSQL.AppendLine(" ADR2, ")
            strSQL.AppendLine(" TELNO, ")
            strSQL.AppendLine(" MIT_STATE, ")
            strSQL.AppendLine(" JYU_KAKUDO, ")
            strSQL.AppendLine(" JYU_RELAY_FL, ")
            strSQL.AppendLine(" TEKI_CD, ")
            strSQL.AppendLine(" TEKI_NM1, ")
            strSQL.AppendLine(" TEKI_NM2, ")
            strSQL.AppendLine(" SHIHA_HOU, ")
            strSQL.AppendLine(" NOUNYU_KIGEN, ")
            strSQL.AppendLine(" YUKO_KIGEN, ")
            strSQL.AppendLine(" MEMO, ")
            strSQL.AppendLine(" CHECK_FL, ")
            strSQL.AppendLine(" DENHA_FL, ")
            strSQL.AppendLine(" IMPORT_FL, ")
            strSQL.AppendLine(" LOG_FL, ")
            strSQL.AppendLine(" TOTAL_KIN, ")
            strSQL.AppendLine(" LINE_CNT, ")
            strSQL.AppendLine(" MNT_PG_ID, ")
            strSQL.AppendLine(" MNT_PC_NM, ")
            strSQL.AppendLine(" TRK_YMD, ")
            strSQL.AppendLine(" MNT_YMD, ")
            strSQL.AppendLine(" CHG_YMD, ")
            strSQL.AppendLine(" INPMAN, ")
            strSQL.AppendLine(" CNTER ")
            strSQL.AppendLine(") ")
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" MH.KAISYA_CD, ")
            strSQL.AppendLine(" MH.MDATA_NO, ")
            strSQL.AppendLine(" MH.MIT_NO, ")
            strSQL.AppendLine(" MH.DEN_YMD, ")
            strSQL.AppendLine(" MH.TIKU_CD, ")
            strSQL.AppendLine(" MH.TOKSK_TNO, ")
            strSQL.AppendLine(" MH.SEQSK_CD, ")
            strSQL.AppendLine(" MH.TOKSK_CD, ")
            strSQL.AppendLine(" MH.TOKSK_NM1, ")
            strSQL.AppendLine(" MH.TOKSK_NM2, ")
            strSQL.AppendLine(" MH.GOTANTOU, ")
            strSQL.AppendLine(" MH.GENKAKE_FL, ")
            strSQL.AppendLine(" MH.TAX_PROC_FL, ")
            strSQL.AppendLine(" MH.TAN_CD, ")
            strSQL.AppendLine(" MH.BUKA_CD, ")
            strSQL.AppendLine(" MH.JIGYOU_CD, ")
            strSQL.AppendLine(" MH.PROJ_CD, ")
            strSQL.AppendLine(" MH.KENMEI, ")
            strSQL.AppendLine(" MH.NOUNYU_CD, ")
            strSQL.AppendLine(" MH.NOUNYU_NM1, ")
            strSQL.AppendLine(" MH.NOUNYU_NM2, ")
            strSQL.AppendLine(" MH.POST_NO, ")
            strSQL.AppendLine(" MH.ADR1, ")
            strSQL.AppendLine(" MH.ADR2, ")
            strSQL.AppendLine(" MH.TELNO, ")
            strSQL.AppendLine(" MH.MIT_STATE, ")
            strSQL.AppendLine(" MH.JYU_KAKUDO, ")
            strSQL.AppendLine(" MH.JYU_RELAY_FL, ")
            strSQL.AppendLine(" MH.TEKI_CD, ")
            strSQL.AppendLine(" MH.TEKI_NM1, ")
            strSQL.AppendLine(" MH.TEKI_NM2, ")
            strSQL.AppendLine(" MH.SHIHA_HOU, ")
            strSQL.AppendLine(" MH.NOUNYU_KIGEN, ")
            strSQL.AppendLine(" MH.YUKO_KIGEN, ")
            strSQL.AppendLine(" MH.MEMO, ")
            strSQL.AppendLine(" MH.CHECK_FL, ")
            strSQL.AppendLine(" MH.DENHA_FL, ")
            strSQL.AppendLine(" MH.IMPORT_FL, ")
            ' The log kind is written as the enum's numeric value inside quotes.
            strSQL.AppendLine(" '" & PI_LogKbn & "', ")    'LOG_FL
            strSQL.AppendLine(" MH.TOTAL_KIN, ")
            strSQL.AppendLine(" MH.LINE_CNT, ")
            strSQL.AppendLine(" MH.MNT_PG_ID, ")
            strSQL.AppendLine(" MH.MNT_PC_NM, ")
            strSQL.AppendLine(" MH.TRK_YMD, ")
            ' MNT_YMD and CHG_YMD take this operation's timestamp, while TRK_YMD, MNT_PG_ID,
            ' MNT_PC_NM and the totals are copied from the stored header.
            strSQL.AppendLine(" '" & PI_MntYmd & "', ")     'MNT_YMD
            strSQL.AppendLine(" '" & PI_MntYmd & "', ")     'CHG_YMD
            '最終更新者コードはこの場合、削除する見積を操作した人。
            If PI_LogKbn = genmLogKbn.Delete Then
                ' For deletions, the global gstrInpMan is recorded as the entry person. For
                ' inserts and updates, the row's stored INPMAN is copied.
                strSQL.AppendLine(" '" & gstrInpMan & "', ")
            Else
                strSQL.AppendLine(" MH.INPMAN, ")
            End If
            strSQL.AppendLine(" MH.CNTER ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D01_MIT_HD AS MH ")
            strSQL.AppendLine("WHERE ")
            ' intSQLRecCnt is not checked, so a data No with no header row copies nothing and
            ' still returns 0 when the status is Ok.
            strSQL.AppendLine(" MH.MDATA_NO = " & MDataNo & " AND ")
            strSQL.AppendLine(" MH.KAISYA_CD = '" & PI_KaisyaCd & "' ")

            'SQL実行
            com01err = m_Com01.RunSql(strSQL.ToString, intSQLRecCnt)
            Select Case com01err
                ' A key conflict in the log table is reported with both the data No and PI_MntYmd
                ' in the message, and -255 is returned.
                Case Com01Def.Com01Err.PrKeyErr
                    '主キーエラー
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & _
                                "(見積履歴データヘッダ　データNo[" & MDataNo & "]　更新日時[" & PI_MntYmd & "])"
                    GoTo PROC_EXIT

                Case Com01Def.Com01Err.LockErr
                    '他端末もしくは自端末で処理中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(見積履歴データヘッダ　データNo[" & MDataNo & "]　更新日時[" & PI_MntYmd & "])"
                    GoTo PROC_EXIT

                Case Com01Def.Com01Err.Ok
                    '更新処理成功

                Case Else
                    PO_ErrMsg = "見積履歴データヘッダの追加に失敗しました。" & vbCrLf & _
                        "(見積履歴データヘッダ　データNo[" & MDataNo & "]　更新日時[" & PI_MntYmd & "])"
                    GoTo PROC_EXIT
            End Select

            intFC = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

PROC_EXIT:

        Return intFC

    End Function

    '-----------------------------------------------------------------------------------
    ' 見積履歴データボディーテーブル（DR02_MIT_BD_LOG）に見積データ全てのデータ挿入
    '-----------------------------------------------------------------------------------
    ' 【引 数】PI_KaisyaCd  : 会社コード
    '          MDataNo    : 見積データNo
    '          PI_LogKbn    : ログ区分(genmLogKbn)
    '　　　　　PI_MntYmd    : 更新年月日
    '　　　　　PO_ErrMsg    : エラー時のメッセージ(ByRef)
    ' 【戻り値】   0=正常
    ' 　　　　　-1以下=エラー
    '-----------------------------------------------------------------------------------
    Public Function Insert_DR02_MIT_BD_LOG_All(ByVal PI_KaisyaCd As String, _
                                            ByVal MDataNo As Integer, _
                                            ByVal PI_LogKbn As genmLogKbn, _
                                            ByVal PI_MntYmd As String, _
                                            ByRef PO_ErrMsg As String) As Integer

        Dim intFC As Integer = -255
        Dim com01err As Com01Def.Com01Err
        Dim strSQL As New System.Text.StringBuilder
        Dim intSQLRecCnt As Integer

        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            ' Copies every stored body line of the data No in one statement. A voucher with no
            ' lines copies nothing and still succeeds when the status is Ok.
            strSQL.AppendLine("INSERT INTO DR02_MIT_BD_LOG (")
            strSQL.AppendLine(" KAISYA_CD, ")
            strSQL.AppendLine(" MDATA_NO, ")
            strSQL.AppendLine(" MIT_NO, ")
            strSQL.AppendLine(" MMEI_SEQ, ")
            strSQL.AppendLine(" LINE_NO, ")
            strSQL.AppendLine(" DENKU_CD, ")
            strSQL.AppendLine(" LOSS_FL, ")
            strSQL.AppendLine(" JYU_SUMI_FL, ")
            strSQL.AppendLine(" SOUKO_CD, ")
            strSQL.AppendLine(" HIN_CD, ")
            strSQL.AppendLine(" HIN_NM1, ")
            strSQL.AppendLine(" KIKAKU, ")
            strSQL.AppendLine(" SUNPOU_1, ")
            strSQL.AppendLine(" SUNPOU_2, ")
            strSQL.AppendLine(" SUNPOU_3, ")
            strSQL.AppendLine(" SUNPOU_4, ")
            strSQL.AppendLine(" KOUSA_1_P, ")
            strSQL.AppendLine(" KOUSA_1_N, ")
            strSQL.AppendLine(" KOUSA_2_P, ")
            strSQL.AppendLine(" KOUSA_2_N, ")
            strSQL.AppendLine(" KOUSA_3_P, ")
            strSQL.AppendLine(" KOUSA_3_N, ")
            strSQL.AppendLine(" KOUSA_4_P, ")
            strSQL.AppendLine(" KOUSA_4_N, ")
            strSQL.AppendLine(" HIN_SYU_CD, ")
            strSQL.AppendLine(" KOUSEIHIN_FL, ")
            strSQL.AppendLine(" SET_OYAKO_FL, ")
            strSQL.AppendLine(" KAZEI_CD, ")
            strSQL.AppendLine(" ZEIRIT, ")
            strSQL.AppendLine(" CUT_KBN, ")
            strSQL.AppendLine(" TANKA_KBN, ")
            strSQL.AppendLine(" G_TANKA_KBN, ")
            strSQL.AppendLine(" TANI_JUR, ")
            strSQL.AppendLine(" SUR, ")
            strSQL.AppendLine(" MIT_NAGASA, ")
            strSQL.AppendLine(" INSU, ")
            strSQL.AppendLine(" SUR_TANI_NM, ")
            strSQL.AppendLine(" JUR, ")
            strSQL.AppendLine(" TANKA, ")
            strSQL.AppendLine(" KIN, ")
            strSQL.AppendLine(" ZEIOFF, ")
            strSQL.AppendLine(" ZEI, ")
            strSQL.AppendLine(" IKKATUZEI, ")
            strSQL.AppendLine(" GENTANKA, ")
            strSQL.AppendLine(" GENKA, ")
            strSQL.AppendLine(" GEN_ZEIOFF, ")
            strSQL.AppendLine(" GEN_ZEI, ")
            strSQL.AppendLine(" BIKOU, ")
            strSQL.AppendLine(" SIRSK_CD, ")
            strSQL.AppendLine(" HDATA_NO, ")
            strSQL.AppendLine(" HTU_NO, ")
            strSQL.AppendLine(" CHECK_MK, ")
            strSQL.AppendLine(" TRK_YMD, ")
            strSQL.AppendLine(" MNT_YMD, ")
            strSQL.AppendLine(" CHG_YMD, ")
            strSQL.AppendLine(" INPMAN, ")
            strSQL.AppendLine(" CNTER ")
            strSQL.AppendLine(") ")
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" MB.KAISYA_CD, ")
            strSQL.AppendLine(" MB.MDATA_NO, ")
            strSQL.AppendLine(" MB.MIT_NO, ")
            strSQL.AppendLine(" MB.MMEI_SEQ, ")
            strSQL.AppendLine(" MB.LINE_NO, ")
            strSQL.AppendLine(" MB.DENKU_CD, ")
            strSQL.AppendLine(" MB.LOSS_FL, ")
            strSQL.AppendLine(" MB.JYU_SUMI_FL, ")
            strSQL.AppendLine(" MB.SOUKO_CD, ")
            strSQL.AppendLine(" MB.HIN_CD, ")
            strSQL.AppendLine(" MB.HIN_NM1, ")
            strSQL.AppendLine(" MB.KIKAKU, ")
            strSQL.AppendLine(" MB.SUNPOU_1, ")
            strSQL.AppendLine(" MB.SUNPOU_2, ")
            strSQL.AppendLine(" MB.SUNPOU_3, ")
            strSQL.AppendLine(" MB.SUNPOU_4, ")
            strSQL.AppendLine(" MB.KOUSA_1_P, ")
            strSQL.AppendLine(" MB.KOUSA_1_N, ")
            strSQL.AppendLine(" MB.KOUSA_2_P, ")
            strSQL.AppendLine(" MB.KOUSA_2_N, ")
            strSQL.AppendLine(" MB.KOUSA_3_P, ")
            strSQL.AppendLine(" MB.KOUSA_3_N, ")
            strSQL.AppendLine(" MB.KOUSA_4_P, ")
            strSQL.AppendLine(" MB.KOUSA_4_N, ")
            strSQL.AppendLine(" MB.HIN_SYU_CD, ")
            strSQL.AppendLine(" MB.KOUSEIHIN_FL, ")
            strSQL.AppendLine(" MB.SET_OYAKO_FL, ")
            strSQL.AppendLine(" MB.KAZEI_CD, ")
            strSQL.AppendLine(" MB.ZEIRIT, ")
            strSQL.AppendLine(" MB.CUT_KBN, ")
            strSQL.AppendLine(" MB.TANKA_KBN, ")
            strSQL.AppendLine(" MB.G_TANKA_KBN, ")
            strSQL.AppendLine(" MB.TANI_JUR, ")
            strSQL.AppendLine(" MB.SUR, ")
            strSQL.AppendLine(" MB.MIT_NAGASA, ")
            strSQL.AppendLine(" MB.INSU, ")
            strSQL.AppendLine(" MB.SUR_TANI_NM, ")
            strSQL.AppendLine(" MB.JUR, ")
            strSQL.AppendLine(" MB.TANKA, ")
            strSQL.AppendLine(" MB.KIN, ")
            strSQL.AppendLine(" MB.ZEIOFF, ")
            strSQL.AppendLine(" MB.ZEI, ")
            strSQL.AppendLine(" MB.IKKATUZEI, ")
            strSQL.AppendLine(" MB.GENTANKA, ")
            strSQL.AppendLine(" MB.GENKA, ")
            strSQL.AppendLine(" MB.GEN_ZEIOFF, ")
            strSQL.AppendLine(" MB.GEN_ZEI, ")
            strSQL.AppendLine(" MB.BIKOU, ")
            strSQL.AppendLine(" MB.SIRSK_CD, ")
            strSQL.AppendLine(" MB.HDATA_NO, ")
            strSQL.AppendLine(" MB.HTU_NO, ")
            strSQL.AppendLine(" MB.CHECK_MK, ")
            strSQL.AppendLine(" MB.TRK_YMD, ")
            ' As for the header log, MNT_YMD and CHG_YMD take this operation's timestamp, while
            ' TRK_YMD and CNTER are copied from the stored line.
            strSQL.AppendLine(" '" & PI_MntYmd & "', ")     'MNT_YMD
            strSQL.AppendLine(" '" & PI_MntYmd & "', ")     'CHG_YMD
            '最終更新者コードはこの場合、削除する見積を操作した人。
            If PI_LogKbn = genmLogKbn.Delete Then
                ' Deletions record the global gstrInpMan as entry person for every logged line.
                ' Other log kinds copy each line's own INPMAN.
                strSQL.AppendLine(" '" & gstrInpMan & "', ")
            Else
                strSQL.AppendLine(" MB.INPMAN, ")
            End If
            strSQL.AppendLine(" MB.CNTER ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D02_MIT_BD AS MB ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" MB.MDATA_NO = " & MDataNo & " AND ")
            strSQL.AppendLine(" MB.KAISYA_CD = '" & PI_KaisyaCd & "' ")

            'SQL実行
            com01err = m_Com01.RunSql(strSQL.ToString, intSQLRecCnt)
            Select Case com01err
                Case Com01Def.Com01Err.PrKeyErr
                    '主キーエラー
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & _
                                "(見積履歴データボディ　データNo[" & MDataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                    GoTo PROC_EXIT

                Case Com01Def.Com01Err.LockErr
                    '他端末もしくは自端末で処理中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(見積履歴データボディ　データNo[" & MDataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                    GoTo PROC_EXIT

                Case Com01Def.Com01Err.Ok
                    '更新処理成功

                Case Else
                    PO_ErrMsg = "見積履歴データボディの追加に失敗しました。" & vbCrLf & _
                        "(見積履歴データボディ　データNo[" & MDataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                    GoTo PROC_EXIT
            End Select

            intFC = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

PROC_EXIT:

        Return intFC

    End Function

    '-----------------------------------------------------------------------------------
    ' 「納入先マスタ」　更新
    '-----------------------------------------------------------------------------------
    ' 【引 数】PI_KaisyaCd  : 会社コード
    '　　　　　PI_NounyuCd  : 納入先コード
    '　　　　　PI_MntYmd    : 更新年月日
    '　　　　　PO_ErrMsg    : エラー時のメッセージ(ByRef)
    ' 【戻り値】   0=正常
    ' 　　　　　-1以下=エラー
    '-----------------------------------------------------------------------------------
    Public Function Update_M33_NOUNYUSAKI(ByVal PI_KaisyaCd As String, _
                                          ByVal PI_NounyuCd As String, _
                                          ByVal PI_MntYmd As String, _
                                          ByRef PO_ErrMsg As String) As Integer

        Dim intFC As Integer = -255
        Dim com01err As Com01Def.Com01Err
        Dim strSQL As New System.Text.StringBuilder
        Dim intSQLRecCnt As Integer

        Try
            PO_ErrMsg = ""

            strSQL.Length = 0
            ' Increases HINDO by one. The affected-row count is not checked, so a NOUNYU_CD
            ' without a master row leaves the table unchanged and still returns 0.
            strSQL.AppendLine("UPDATE M33_NOUNYUSAKI SET ")
            strSQL.AppendLine(" HINDO = (HINDO + 1) ")   '使用頻度　+1
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" NOUNYU_CD = '" & PI_NounyuCd & "' AND ")
            strSQL.AppendLine(" KAISYA_CD = '" & PI_KaisyaCd & "' ")

            'SQL実行
            com01err = m_Com01.RunSql(strSQL.ToString, intSQLRecCnt)
            Select Case com01err
                Case Com01Def.Com01Err.LockErr
                    '他端末もしくは自端末で処理中
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                                "(納入先マスタ　納入先コード[" & PI_NounyuCd & "])"
                    GoTo PROC_EXIT

                Case Com01Def.Com01Err.Ok
                    '更新処理成功

                Case Else
                    PO_ErrMsg = "納入先マスタの更新に失敗しました。" & vbCrLf & _
                        "(納入先マスタ　納入先コード[" & PI_NounyuCd & "])"
                    GoTo PROC_EXIT
            End Select

            intFC = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

PROC_EXIT:

        Return intFC

    End Function

    ''' <summary>
    ''' A body line as held in memory. It combines the stored D02 columns, names and flags from
    ''' masters filled in by SetToStructBd, and editing state (DelChk, KousinSiji) that is not
    ''' stored.
    ''' </summary>
    Public Structure gtypMitBd               '見積ボディ情報
        ''' <summary>
        ''' When True, DelChk keeps the line out of TOTAL_KIN and LINE_CNT. It does not delete the
        ''' row; deletion is driven by KousinSiji.
        ''' </summary>
        Public DelChk As Boolean
        Public MMEI_SEQ As Integer          '明細SEQ
        Public LINE_NO As Integer           '行番号
        Public DENKU_CD As String           '伝区コード
        Public LOSS_FL As genmMitLossFl     'ロスフラグ(0:対象外, 1:対象)
        Public JYU_SUMI_FL As genmJyuSumiFl '受注済みフラグ(0:対象外, 1:対象)
        Public SOUKO_CD As String           '倉庫コード
        Public HIN_CD As String             '品コード
        Public HIN_NM1 As String            '品名
        Public KIKAKU As String             '規格
        Public SUNPOU_1 As Decimal          '寸法1
        Public SUNPOU_2 As Decimal          '寸法2
        Public SUNPOU_3 As Decimal          '寸法3
        Public SUNPOU_4 As Decimal          '寸法4
        Public KOUSA_1_P As Decimal         '公差-1-+
        Public KOUSA_1_N As Decimal         '公差-1--
        Public KOUSA_2_P As Decimal         '公差-2-+
        Public KOUSA_2_N As Decimal         '公差-2--
        Public KOUSA_3_P As Decimal         '公差-3-+
        Public KOUSA_3_N As Decimal         '公差-3--
        Public KOUSA_4_P As Decimal         '公差-4-+
        Public KOUSA_4_N As Decimal         '公差-4--
        Public HIN_SYU_CD As String         '品種コード
        Public KOUSEIHIN_FL As genmKanseihinFl '完成品区分
        Public SET_OYAKO_FL As genmSetOyakoFl '親子/セット区分
        Public KAZEI_CD As String           '課税ｺｰﾄﾞ
        Public ZEIRIT As Integer            '税率
        Public CUT_KBN As genmCutTnkKbn     '切板単価適用区分
        Public TANKA_KBN As String          '単価区分
        Public G_TANKA_KBN As String        '原単価区分
        Public TANI_JUR As Decimal          '単位重量
        Public SUR As Decimal               '数量
        Public MIT_NAGASA As Decimal        '見積長さ
        Public INSU As Decimal              '員数
        Public SUR_TANI_NM As String        '数量単位名
        Public JUR As Decimal               '重量
        Public TANKA As Decimal             '単価
        Public KIN As Decimal               '金額
        ''' <summary>
        ''' ZEIOFF plus IKKATUZEI of each line is what the header totals add up.
        ''' </summary>
        Public ZEIOFF As Decimal            '税込・税別金額
        Public ZEI As Decimal               '付加税額
        Public IKKATUZEI As Decimal         '一括対象額
        Public GENTANKA As Decimal          '原単価
        Public GENKA As Decimal             '原価
        Public GEN_ZEIOFF As Decimal        '原価・税込_税抜金額
        Public GEN_ZEI As Decimal           '原価_付加税額
        Public BIKOU As String              '備考
        Public SIRSK_CD As String           '仕入先コード
        Public HDATA_NO As Integer          '発注データNo
        Public HTU_NO As String             '発注伝票No
        Public CHECK_MK As Integer          'チェックマーク
        Public TRK_YMD As String            '登録年月日
        Public MNT_YMD As String            '更新年月日
        Public CHG_YMD As String            '取込年月日
        Public INPMAN As String             '入力者コード
        Public CNTER As Integer             '更新カウンタ
        Public KousinSiji As enmKouSiji     '更新指示 0：変更無し、1：追加レコード、2：更新レコード、-1:削除
        Public DENKU_RM As String           '伝票区分略名
        Public SOUKO_RM As String           '倉庫略名
        Public Sou_JIGYOU_CD As String      '倉庫の事業所コード
        Public HIN_SYU_RM As String         '品種略名　
        Public HIN_SYU_BNR As genmHinSyuBnr '品種分類　
        Public KAZEI_RM As String           '課税略名
        Public SIRSK_RM As String           '仕入先略名
        Public Hin_JIGYOU_CD As String      '品の事業所コード
        Public Hin_JUR_HSU_FL As genmJurHsuFl   '重量_端数_区分
        Public Hin_LOT_FL As genmLotFl          'ロット区分
        Public Hin_KAZEI_URICD As String        '売上先課税コード
        Public Hin_KAZEI_SIRCD As String        '仕入先課税コード
        Public Hin_SUR_HGEN_TNK_NUKI As Decimal '数量_粗利額計算用原単価額
        Public Hin_JUR_HGEN_TNK_NUKI As Decimal '重量_粗利額計算用原単価額
        Public Hin_SUR_ZAI_TNK As Decimal       '数量_在庫単価
        Public Hin_JUR_ZAI_TNK As Decimal       '重量_在庫単価
        Public Hin_LEAD_TIME As Integer         '所要時間
        Public Hin_ZAIKO_YOUHI As genmZaikoYouhi    '在庫要否区分
        Public Hin_GENKA_HOU As genmGenkaHou    '原価方法区分
        Public Hin_SUR_KANRI_KBN As genmSurKanriKbn '数量_管理区分
        Public Hin_KNG_HSU_FL As genmKngHsuFl       '金額_端数_区分
        Public Hin_KOUSYU_CD As String          '工種コード
        Public Hin_KEIJOU_CD As String          '形状コード
        Public Kei_JUR_KEI_FL As genmJurKeiFl   '重量計算区分
        Public Kou_HIJYU As Decimal             '工種マスタの比重
        Public Hyo_METUKE As Decimal            '表面マスタの目付
        ''' <summary>
        ''' SurGenTnk_Standard through JurZaikoTnk are not read or written by any query in this
        ''' class. They start at 0 from Initialize.
        ''' </summary>
        Public SurGenTnk_Standard As Decimal    '数量用原単価　算出値
        Public JurGenTnk_Standard As Decimal    '重量用原単価　算出値
        Public SurZaikoTnk As Decimal           '月次資産_数量在庫単価  品ごと
        Public JurZaikoTnk As Decimal           '月次資産_重量在庫単価  品ごと

        ''' <summary>
        ''' Sets every field to a neutral value. CNTER starts at -1, whereas lines loaded from the
        ''' database carry their stored counter, which this class writes as 0 or more.
        ''' </summary>
        Public Sub Initialize()
            DelChk = False
            MMEI_SEQ = 0
            LINE_NO = 0
            DENKU_CD = ""
            LOSS_FL = genmMitLossFl.Taisyogai
            JYU_SUMI_FL = genmJyuSumiFl.Taisyogai
            SOUKO_CD = ""
            HIN_CD = ""
            HIN_NM1 = ""
            KIKAKU = ""
            SUNPOU_1 = 0
            SUNPOU_2 = 0
            SUNPOU_3 = 0
            SUNPOU_4 = 0
            KOUSA_1_P = 0
            KOUSA_1_N = 0
            KOUSA_2_P = 0
            KOUSA_2_N = 0
            KOUSA_3_P = 0
            KOUSA_3_N = 0
            KOUSA_4_P = 0
            KOUSA_4_N = 0
            HIN_SYU_CD = ""
            KOUSEIHIN_FL = genmKanseihinFl.Normal
            SET_OYAKO_FL = genmSetOyakoFl.Nasi
            KAZEI_CD = ""
            ZEIRIT = 0
            CUT_KBN = genmCutTnkKbn.None
            TANKA_KBN = "P" 'Ｐ(品単価)で初期化（初期化しないと品マスタ画面から引継がれた際に不具合発生）
            G_TANKA_KBN = "P" 'Ｐ(品単価)で初期化（初期化しないと品マスタ画面から引継がれた際に不具合発生）
            TANI_JUR = 0
            SUR = 0
            MIT_NAGASA = 0
            INSU = 0
            SUR_TANI_NM = ""
            JUR = 0
            TANKA = 0
            KIN = 0
            ZEIOFF = 0
            ZEI = 0
            IKKATUZEI = 0
            GENTANKA = 0
            GENKA = 0
            GEN_ZEIOFF = 0
            GEN_ZEI = 0
            BIKOU = ""
            SIRSK_CD = ""
            HDATA_NO = 0
            HTU_NO = ""
            CHECK_MK = 0
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            CNTER = -1
            KousinSiji = enmKouSiji.Nasi
            DENKU_RM = ""
            SOUKO_RM = ""
            Sou_JIGYOU_CD = ""
            HIN_SYU_RM = ""
            ' HIN_SYU_BNR is set to the number 0 rather than to a named member of its enum.
            HIN_SYU_BNR = 0
            KAZEI_RM = ""
            SIRSK_RM = ""
            Hin_JIGYOU_CD = ""
            Hin_JUR_HSU_FL = genmJurHsuFl.MarumeJis
            Hin_LOT_FL = genmLotFl.Normal
            Hin_KAZEI_URICD = ""
            Hin_KAZEI_SIRCD = ""
            Hin_SUR_HGEN_TNK_NUKI = 0
            Hin_JUR_HGEN_TNK_NUKI = 0
            Hin_SUR_ZAI_TNK = 0
            Hin_JUR_ZAI_TNK = 0
            Hin_LEAD_TIME = 0
            Hin_ZAIKO_YOUHI = genmZaikoYouhi.NotNeed
            Hin_GENKA_HOU = genmGenkaHou.StandardCost
            Hin_SUR_KANRI_KBN = genmSurKanriKbn.KanriSur
            Hin_KNG_HSU_FL = genmKngHsuFl.Down
            Hin_KOUSYU_CD = ""
            Hin_KEIJOU_CD = ""
            Kei_JUR_KEI_FL = genmJurKeiFl.NotNeed
            Kou_HIJYU = 0
            Hyo_METUKE = 0
            SurGenTnk_Standard = 0
            JurGenTnk_Standard = 0
            SurZaikoTnk = 0
            JurZaikoTnk = 0

        End Sub

        ''' <summary>
        ''' MemberwiseClone returns a shallow copy of the boxed structure. Every field here is a
        ''' value type or an immutable String, so the copy shares nothing mutable with the original.
        ''' </summary>
        Public Function Clone() As gtypMitBd
            Dim stbRet As gtypMitBd
            Dim objClone As Object

            objClone = Me.MemberwiseClone()
            If objClone Is Nothing Then
                stbRet = Nothing
            Else
                stbRet = CType(objClone, gtypMitBd)
            End If

            Return stbRet

        End Function
    End Structure

    ''' <summary>
    ''' A header as held in memory, together with its lines. Assigning the structure copies the
    ''' fields, but both copies then share the same Bd list object unless Clone is used.
    ''' </summary>
    Public Structure gtypMitHd
        Public KAISYA_CD As String        '会社コード
        Public MDATA_NO As Integer          '見積データNo
        Public MIT_NO As String             '見積番号
        Public DEN_YMD As String            '伝票日付
        Public TIKU_CD As String            '地区コード
        Public TOKSK_TNO As String          '得意先担当者
        Public SEQSK_CD As String           'シーケンスコード
        Public TOKSK_CD As String           '得意先コード
        Public TOKSK_NM1 As String          '得意先名1
        Public TOKSK_NM2 As String          '得意先名２
        Public GOTANTOU As String           '御担当
        Public GENKAKE_FL As genmGenKakeFl  '現掛区分
        Public TAX_PROC_FL As genmTaxProcFl '消費税処理区分
        Public TAN_CD As String             '担当者コード
        Public BUKA_CD As String            '部課コード
        Public JIGYOU_CD As String          '事業所コード
        Public PROJ_CD As String            'ﾌﾟﾛｼﾞｪｸﾄコード
        Public KENMEI As String             '件名
        Public NOUNYU_CD As String          '納入先コード
        Public NOUNYU_NM1 As String         '納入先名1
        Public NOUNYU_NM2 As String         '納入先名2
        Public POST_NO As String            '郵便番号
        Public ADR1 As String               '住所1
        Public ADR2 As String               '住所2
        Public TELNO As String              '電話
        Public MIT_STATE As genmMitState    '見積状態
        Public JYU_KAKUDO As String         '受注確度
        Public JYU_RELAY_FL As genmJyuRelayFl   '見積社内連絡済フラグ
        Public TEKI_CD As String            '摘要コード
        Public TEKI_NM1 As String           '摘要名1
        Public TEKI_NM2 As String           '摘要名2
        Public SHIHA_HOU As String          '支払方法
        Public NOUNYU_KIGEN As String       '納入期限メモ
        Public YUKO_KIGEN As String         '有効期限メモ
        Public MEMO As String               'メモ
        Public CHECK_FL As Integer          'チェックマーク
        Public DENHA_FL As Integer          '伝票発行済フラグ
        ''' <summary>
        ''' IMPORT_FL, TOTAL_KIN and LINE_CNT are not filled by SetToStructHd, so after a load they
        ''' keep their Initialize value 0. The write methods compute the totals from Bd instead of
        ''' reading these fields.
        ''' </summary>
        Public IMPORT_FL As Integer         '取込区分
        Public TOTAL_KIN As Decimal         '合計金額計算値（総額最終計）
        Public LINE_CNT As Integer          '合計行数計算値（行数カウント）
        Public TRK_YMD As String            '登録年月日
        Public MNT_YMD As String            '更新年月日
        Public CHG_YMD As String            '取込年月日
        Public INPMAN As String             '入力者コード
        ''' <summary>
        ''' The header's update counter as loaded. Lock_D01_MIT_HD compares it with the stored value
        ''' before an update or delete, and -1 (from Initialize) skips that comparison.
        ''' </summary>
        Public CNTER As Integer             '更新カウンタ
        Public KNG_HSU_FL As genmKngHsuFl   '金額_端数_区分
        Public TAX_HSU_FL As genmTaxHsuFl   '消費税_端数_区分
        Public CNTER_Tok As Integer         '得意先マスタ更新カウンタ   初期値：-1
        ''' <summary>
        ''' Initialize always assigns a new list here. Code that kept a reference to the previous
        ''' list still sees the old lines.
        ''' </summary>
        Public Bd As List(Of gtypMitBd)
        Public KousinSiji As enmKouSiji '更新指示 0：変更無し、1：追加レコード、2：更新レコード、-1:削除
        ''' <summary>
        ''' Read only by UpdateOneDenpyo, which then issues a new voucher No for MIT_NO.
        ''' </summary>
        Public IsGetNewDenNo As Boolean     '新規取得した伝票Noが必要
        Public TIKU_NM As String             '地区名
        Public TOKSK_RM As String           '得意先略名
        Public TAN_RM As String             '担当者略名
        Public JIGYOU_RM As String          '事業所名
        Public INPMAN_RM As String          '入力者略名
        Public RelayJyuCnt As Integer       'リレー受注数
        ''' <summary>
        ''' The highest MMEI_SEQ seen while loading lines. It is 0 for a new header and for
        ''' header-only loads.
        ''' </summary>
        Public Max_MMEI_SEQ As Integer

        ''' <summary>
        ''' Resets every field. Giving Bd a new list is why reusing one buffer in GetDenpyoLst does
        ''' not make the list's entries share lines.
        ''' </summary>
        Public Sub Initialize()

            KAISYA_CD = ""
            MDATA_NO = 0
            MIT_NO = ""
            DEN_YMD = ""
            TIKU_CD = ""
            TOKSK_TNO = ""
            SEQSK_CD = ""
            TOKSK_CD = ""
            TOKSK_NM1 = ""
            TOKSK_NM2 = ""
            GOTANTOU = ""
            GENKAKE_FL = genmGenKakeFl.Kake
            TAX_PROC_FL = genmTaxProcFl.SeiqSoto
            TAN_CD = ""
            BUKA_CD = ""
            JIGYOU_CD = ""
            PROJ_CD = ""
            KENMEI = ""
            NOUNYU_CD = ""
            NOUNYU_NM1 = ""
            NOUNYU_NM2 = ""
            POST_NO = ""
            ADR1 = ""
            ADR2 = ""
            TELNO = ""
            MIT_STATE = genmMitState.Mitumori
            JYU_KAKUDO = ""
            JYU_RELAY_FL = genmJyuRelayFl.Nasi
            TEKI_CD = ""
            TEKI_NM1 = ""
            TEKI_NM2 = ""
            SHIHA_HOU = ""
            NOUNYU_KIGEN = ""
            YUKO_KIGEN = ""
            MEMO = ""
            CHECK_FL = 0
            DENHA_FL = 0
            IMPORT_FL = 0
            TOTAL_KIN = 0
            LINE_CNT = 0
            TRK_YMD = ""
            MNT_YMD = ""
            CHG_YMD = ""
            INPMAN = ""
            CNTER = -1
            KNG_HSU_FL = genmKngHsuFl.Down
            TAX_HSU_FL = genmTaxHsuFl.Down
            CNTER_Tok = -1
            Bd = New List(Of gtypMitBd)
            Bd.Clear()
            KousinSiji = enmKouSiji.Nasi
            IsGetNewDenNo = False
            TIKU_NM = ""
            TOKSK_RM = ""
            TAN_RM = ""
            JIGYOU_RM = ""
            INPMAN_RM = ""
            RelayJyuCnt = 0
            Max_MMEI_SEQ = 0

        End Sub

        ''' <summary>
        ''' Returns an independent copy: a shallow MemberwiseClone of the header, then two lists of
        ''' cloned lines, one for the copy and one put back on Me. Afterwards the original and the
        ''' copy each hold their own list. Because Me refers to the variable the method is called
        ''' on, calling it on a temporary, such as a list item, replaces the temporary's list only.
        ''' </summary>
        Public Function Clone() As gtypMitHd
            Dim stbRet As gtypMitHd
            Dim objClone As Object

            objClone = Me.MemberwiseClone()
            If objClone Is Nothing Then
                stbRet = Nothing
            Else
                stbRet = CType(objClone, gtypMitHd)
            End If

            Dim WK_Bd As New List(Of gtypMitBd)
            Dim WK_Bd_Rand As New List(Of gtypMitBd)
            ' Requires Bd to have been set, as Initialize does. Each line is cloned twice, so the
            ' two resulting lists contain equal but separate values.
            For intRow As Integer = 0 To Bd.Count - 1
                WK_Bd.Add(Me.Bd(intRow).Clone)
                WK_Bd_Rand.Add(Me.Bd(intRow).Clone)
            Next
            Me.Bd = WK_Bd
            stbRet.Bd = WK_Bd_Rand

            Return stbRet


        End Function
    End Structure

    ''' <summary>
    ''' Search criteria used by MakeSqlRead. Any field left at its Initialize value adds no
    ''' condition to the query.
    ''' </summary>
    Public Structure gtypSearch           '検索条件
        Public DataNo_Fr As Integer         'データNo（自）
        Public DataNo_To As Integer         'データNo（至）
        Public MitNo_Fr As String           '見積番号（自）
        Public MitNo_To As String           '見積番号（至）
        Public MitState As Integer          '見積状態
        Public SeqskCd As String            'シーケンスコード
        Public TokskCd As String            '得意先コード
        Public TanCd As String              '担当者コード
        Public DenYmd_Fr As String          '伝票日付自
        Public DenYmd_To As String          '伝票日付至
        Public TokskTno As String           '得意先担当者
        Public ImportFl As Integer          '取込区分
        Public Inpman As String             '入力者コード
        ''' <summary>
        ''' Inserted verbatim after ORDER BY in place of the default order. For GetDenpyoLst it must
        ''' keep the rows of one MDATA_NO together.
        ''' </summary>
        Public OrderBy As String            'ソート順
        Public Trk_Ymd_Fr As String         '登録年月日 自
        Public Trk_Ymd_To As String         '登録年月日 至
        ''' <summary>
        ''' Sentinels that mean "not set": 0 for the data No bounds, "" for the strings, and -1 for
        ''' MitState and ImportFl.
        ''' </summary>
        Public Sub Initialize()
            DataNo_Fr = 0
            DataNo_To = 0
            MitNo_Fr = ""
            MitNo_To = ""
            MitState = -1
            SeqskCd = ""
            TokskCd = ""
            TanCd = ""
            DenYmd_Fr = ""
            DenYmd_To = ""
            TokskTno = ""
            ImportFl = -1
            Inpman = ""
            OrderBy = ""
            Trk_Ymd_Fr = ""
            Trk_Ymd_To = ""
        End Sub


    End Structure

    ''' <summary>
    ''' Change instruction for headers and lines. WriteFromList dispatches headers on it;
    ''' UpdateOneDenpyo dispatches lines on it; InsertOneDenpyo writes only Add lines; and the
    ''' totals skip Del lines.
    ''' </summary>
    Public Enum enmKouSiji
        Del = -1          '削除指示
        Nasi = 0          '処理なし
        Add = 1          '追加レコード
        Upd = 2          '更新レコード
    End Enum

    ''' <summary>
    ''' Receives the numbers issued by FK01_GetSaiban or FK01_GetSaiban_Jyu through their ByRef
    ''' arguments. It is declared locally in each write method, so it never carries values between
    ''' calls.
    ''' </summary>
    Private Structure typSaiban                 '採番取得用構造体
        Public DATA_NO As Integer               'データNo
        Public SAIBANHOU As genmSaibanHou       '採番法
        Public DEN_NO As Integer                '伝票No（伝票No採番の場合のみ有り）
        Public MIN_NO As Integer                '採番最小値
        ''' <summary>
        ''' A MAX_NO of 0 turns off the remaining-numbers warning in InsertOneDenpyo.
        ''' </summary>
        Public MAX_NO As Integer                '採番最大値
    End Structure

End Class
