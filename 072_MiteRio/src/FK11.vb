' Looks up warehouse-level stock settings for a warehouse and product, and computes running totals
' of quantity and tax-excluded amount and the average unit price that follows from them. All reads
' go through the shared connection gcnnMain. Read_M53_SOUKO_HIN reads one M53_SOUKO_HIN row joined
' to M52_HIN, and GetRuikeiSum and GetRuikeiSum_MultJogai sum R31_SOUKO_HIN rows under date,
' record and product-type filters. FK11_CalcSoukoAvgTnk calls the read first, then GetRuikeiSum,
' then divides. Every query is limited to the company in gstrKaiCd, and the date filters depend on
' the globals gunyZAIKO_KAISI_YMD and gunyZAIKO_KJN, which must be set before these calls.
Option Explicit On

Imports CASTCommon
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FKCommon
Imports VB = Microsoft.VisualBasic

Friend Module FK11

    Private Const C_MODULE_NAME As String = "FK11"

    ' ------------------------------------------------------------------------------
    ' 機能      : 2重キー読込関数(倉庫別商品在庫マスタ、商品マスタ)
    '
    ' 機能説明  : 倉庫別商品在庫マスタより、引数に指定されたデータがあれば取得する
    '　　　　　　　※天板の商品在庫区分による表示制御は、表示する側で行わせる
    '
    ' 引数      : PI_SoukoCd()       A0 I 読み込む倉庫コード
    '           : PI_HinCd()         A0 I 読み込む商品コード
    '           : PO_ZaikoM          A1 O 読み込んだ在庫マスタの内容
    '           : PO_ZaikoYouhi      A1 O 読み込んだ在庫要否区分
    '           : PO_ErrMsg          A0 O エラーメッセージ
    '
    ' 戻り値    :　   0 : 正常終了
    '           :    15 : 該当データなし
    ' 　　      :  -255 : その他のエラー
    Public Function Read_M53_SOUKO_HIN(ByVal PI_SoukoCd As String, _
                                       ByVal PI_HinCd As String, _
                                       ByRef PO_ZaikoM As gtypFK11ZaikoM, _
                                       ByRef PO_ZaikoYouhi As FKDef.genmZaikoYouhi, _
                                       ByRef PO_ErrMsg As String) As Integer

        Const C_PROC_NAME As String = "Read_M53_SOUKO_HIN"

        ' Starts at the generic failure code so that any path without an explicit assignment,
        ' including the Catch block, returns -255.
        Dim intFnc_RetCD As Integer = -255

        Dim enmSqlErr As Com01Def.Com01Err


        Dim strSQL As String = ""
        Dim cmd As System.Data.SqlClient.SqlCommand = Nothing
        Dim reader As System.Data.SqlClient.SqlDataReader = Nothing
        Dim dst As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            ' Outputs are reset before the query, so on code 15 or -255 the caller gets an emptied
            ' structure and NotNeed rather than values left over from an earlier call.
            PO_ZaikoM.Initialize()
            PO_ZaikoYouhi = FKDef.genmZaikoYouhi.NotNeed

            '＜商品在庫マスタの読込＞

            strSQL = ""
            strSQL &= "SELECT "
            strSQL &= " SHM.*, "
            ' The LEFT JOIN keeps the stock row even when no M52_HIN row matches; ISNULL then
            ' turns the missing value into 0, so the enum cast further down never sees DBNull.
            strSQL &= " ISNULL(HN.ZAIKO_YOUHI, 0) AS ZAIKO_YOUHI "

            strSQL &= "FROM "
            strSQL &= " M53_SOUKO_HIN AS SHM "
            strSQL &= " LEFT JOIN M52_HIN AS HN ON "
            strSQL &= "  (SHM.KAISYA_CD = HN.KAISYA_CD AND "
            strSQL &= "   SHM.HIN_CD = HN.HIN_CD) "

            strSQL &= "WHERE "
            ' Single quotes in the codes are doubled, so a code such as O'K becomes 'O''K' inside
            ' the literal; the company clause comes last because it is the only clause without a
            ' trailing AND.
            strSQL &= " SHM.SOUKO_CD = " & "'" & Replace(Trim(PI_SoukoCd), "'", "''") & "'" & " AND "
            strSQL &= " SHM.HIN_CD = " & "'" & Replace(Trim(PI_HinCd), "'", "''") & "'" & " AND "
            strSQL &= " SHM.KAISYA_CD = '" & gstrKaiCd & "' "

            dst = New DataSet()
            enmSqlErr =
                gcnnMain.ExecuteAdapter(strSQL, dst, "")

            If enmSqlErr <> 0 Then
                ' The Inv result maps to 15, the no-data code in the header; any other nonzero
                ' result keeps -255 and sets a message.
                If enmSqlErr = Com01Def.Com01Err.Inv Then
                    intFnc_RetCD = 15
                Else
                    PO_ErrMsg = "倉庫別商品在庫マスタ、商品マスタの読み込みに失敗しました。"
                End If
            Else
                ' Only the first row is read; the key columns are trimmed, while the stock levels
                ' are converted to Decimal, which throws into the Catch if a column holds NULL.
                PO_ZaikoM.KAISYA_CD = CType(dst.Tables(0).Rows(0).Item("KAISYA_CD"), String).Trim
                PO_ZaikoM.SOUKO_CD = CType(dst.Tables(0).Rows(0).Item("SOUKO_CD"), String).Trim
                PO_ZaikoM.HIN_CD = CType(dst.Tables(0).Rows(0).Item("HIN_CD"), String).Trim
                PO_ZaikoM.SAITEI_ZAI = CType(dst.Tables(0).Rows(0).Item("SAITEI_ZAI"), Decimal)
                PO_ZaikoM.TEKISEI_ZAI = CType(dst.Tables(0).Rows(0).Item("TEKISEI_ZAI"), Decimal)
                PO_ZaikoM.SAIDAI_ZAI = CType(dst.Tables(0).Rows(0).Item("SAIDAI_ZAI"), Decimal)

                PO_ZaikoYouhi = CType(dst.Tables(0).Rows(0).Item("ZAIKO_YOUHI"), FKDef.genmZaikoYouhi)

                intFnc_RetCD = 0
            End If


        Catch ex As Exception

            ' A fresh StackTrace taken here has the current method at frame 0, so the message ends
            ' with this module's type and the method name; the return code stays -255.
            Dim st As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name

        Finally

            ' Disposal has its own Try so that a failure while releasing the DataSet cannot
            ' replace the return code already decided.
            Try
                If dst IsNot Nothing Then
                    dst.Dispose()
                    dst = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try

        Return intFnc_RetCD

    End Function


    ' 機能説明  : 倉庫商品累計から、指定された在庫数、消費税抜き金額の累計を求める
    '
    '             ※雑売上を含める
    '             ※発票日からの在庫数である事に注意（指定された在庫計算開始日であるとは限らない）
    '
    ' 引数      : PI_SoukoCd()       A0 I 読み込む倉庫コード
    '           : PI_HinCd()         A0 I 読み込む商品コード
    '           : PI_KanriNo()       A0 I 読み込む管理番号(未入力なら、管理番号別でなく、商品数を求める)
    '           : PI_DenYmd_To()     A0 I 読み込む日付の終端
    '           : PO_RuikeiSum       A1 O 倉庫商品累計から取得した値
    '           : PO_ErrMsg          A0 O エラーメッセージ
    '
    ' 戻り値    :　   0 : 正常終了
    '           :  -255 : その他のエラー
    Public Function GetRuikeiSum(ByVal PI_SoukoCd As String, _
                             ByVal PI_HinCd As String, _
                             ByVal PI_KanriNo As String, _
                             ByVal PI_DenYmd_To As String, _
                             ByRef PO_RuikeiSum As gtypFK11RuikeiSum,
                             ByRef PO_ErrMsg As String,
                             Optional ByVal PI_Jogai_DenBnrCd As String = "",
                             Optional ByVal PI_Jogai_DataNo As Integer = 0,
                             Optional ByVal PI_DenYmd_To_Fukumu As Boolean = True,
                             Optional ByVal PI_IsJogaiRental As Boolean = False) As Integer

        Const C_PROC_NAME As String = "GetRuikeiSum"

        Dim intFnc_RetCD As Integer = -255
        Dim enmSqlErr As Com01Def.Com01Err

        Dim strSQL As String = ""
        Dim cmd As System.Data.SqlClient.SqlCommand = Nothing
        Dim reader As System.Data.SqlClient.SqlDataReader = Nothing
        Dim dst As DataSet = Nothing

        Try

            PO_ErrMsg = ""
            ' Totals start at zero so that the no-data and failure paths return a zeroed
            ' structure.
            PO_RuikeiSum.Initialize()

            strSQL = ""
            strSQL &= "SELECT "
            ' An aggregate without GROUP BY always yields one row, and ISNULL turns the sum over
            ' zero matching rows into 0, so Rows(0) exists on a successful query and SUR and
            ' ZEIOFF are never DBNull.
            strSQL &= " ISNULL(SUM(SHR.SUR), 0) AS SUR, "
            strSQL &= " ISNULL(SUM(SHR.ZEIOFF), 0) AS ZEIOFF "
            strSQL &= "FROM "
            strSQL &= " R31_SOUKO_HIN AS SHR "
            strSQL &= "WHERE "

            '棚卸、在庫振替済のデータは含めない
            strSQL &= " SHR.DENKU_CD <> 'E12' AND "
            strSQL &= " SHR.DENKU_CD <> 'E13' AND "

            ' Every clause added from here on ends in " AND ", and the company clause appended
            ' last closes the WHERE; any new optional filter must go before that final clause and
            ' must also end with AND.
            strSQL &= " SHR.SOUKO_CD = " & "'" & Replace(Trim(PI_SoukoCd), "'", "''") & "'" & " AND "
            strSQL &= " SHR.HIN_CD = " & "'" & Replace(Trim(PI_HinCd), "'", "''") & "'" & " AND "
            ' With an empty management number no KANRI_NO filter is added, so the totals cover
            ' every management number of the product.
            If PI_KanriNo <> "" Then
                strSQL &= " SHR.KANRI_NO = " & "'" & Replace(Trim(PI_KanriNo), "'", "''") & "'" & " AND "
            End If
            ' The lower bound comes from the global start date, not from an argument, and no lower
            ' bound applies when that global is blank. gunyZAIKO_KJN picks the column: HaitYmd
            ' compares INOUT_YMD, and any other value compares DEN_YMD.
            If Trim(gunyZAIKO_KAISI_YMD) <> "" Then
                If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                    strSQL &= " SHR.INOUT_YMD >= " & "'" & gunyZAIKO_KAISI_YMD & "'" & " AND "
                Else
                    strSQL &= " SHR.DEN_YMD >= " & "'" & gunyZAIKO_KAISI_YMD & "'" & " AND "
                End If

            End If
            ' The upper bound uses the same column choice as the lower bound. PI_DenYmd_To_Fukumu
            ' chooses between <= and <, so with end date D and Fukumu False, rows dated D are left
            ' out. Dates are compared as strings, so they must share the stored fixed-width form.
            If Trim(PI_DenYmd_To) <> "" Then
                If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                    If PI_DenYmd_To_Fukumu Then
                        strSQL &= " SHR.INOUT_YMD <= " & "'" & Replace(PI_DenYmd_To, "'", "''") & "'" & " AND "
                    Else
                        strSQL &= " SHR.INOUT_YMD < " & "'" & Replace(PI_DenYmd_To, "'", "''") & "'" & " AND "
                    End If
                Else
                    If PI_DenYmd_To_Fukumu Then
                        strSQL &= " SHR.DEN_YMD <= " & "'" & Replace(PI_DenYmd_To, "'", "''") & "'" & " AND "
                    Else
                        strSQL &= " SHR.DEN_YMD < " & "'" & Replace(PI_DenYmd_To, "'", "''") & "'" & " AND "
                    End If

                End If

            End If

            ' The exclusion needs both a nonblank code and a nonzero number. NOT over the pair
            ' removes only rows matching both, so a row with the same DATA_NO under another
            ' DEN_BNR_CD is still counted.
            If Trim(PI_Jogai_DenBnrCd) <> "" And PI_Jogai_DataNo <> 0 Then

                strSQL &= " NOT ("
                strSQL &= " (SHR.DEN_BNR_CD = " & "'" & Replace(Trim(PI_Jogai_DenBnrCd), "'", "''") & "'" & ") AND "
                strSQL &= " (SHR.DATA_NO = " & PI_Jogai_DataNo & ") "
                strSQL &= " ) AND "

            End If

            ' When requested, only rows whose HIN_SYU_BNR equals 0 are summed.
            If PI_IsJogaiRental = True Then
                '商品種別（レンタル商品は除く）
                strSQL &= " SHR.HIN_SYU_BNR = " & 0 & " AND "
            End If


            strSQL &= " SHR.KAISYA_CD = '" & gstrKaiCd & "' "

            dst = New DataSet()
            enmSqlErr =
            gcnnMain.ExecuteAdapter(strSQL, dst, "")

            If enmSqlErr <> 0 Then
                ' Inv counts as success here: the code is 0 and the zeroed totals from Initialize
                ' are returned, so callers see "no rows" as a quantity of 0.
                If enmSqlErr = Com01Def.Com01Err.Inv Then
                    intFnc_RetCD = 0
                Else
                    PO_ErrMsg = "倉庫商品累計の読み込みに失敗しました。"
                End If

            Else

                ' The echoed keys are the trimmed arguments, not database values, so they are
                ' filled even when the totals are 0.
                PO_RuikeiSum.SOUKO_CD = Trim(PI_SoukoCd)
                PO_RuikeiSum.HIN_CD = Trim(PI_HinCd)
                PO_RuikeiSum.KANRI_NO = Trim(PI_KanriNo)

                PO_RuikeiSum.SUR = CType(dst.Tables(0).Rows(0).Item("SUR"), Decimal)
                PO_RuikeiSum.ZEIOFF = CType(dst.Tables(0).Rows(0).Item("ZEIOFF"), Decimal)

                intFnc_RetCD = 0

            End If

        Catch ex As Exception

            Dim st As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name

        Finally

            Try
                If dst IsNot Nothing Then
                    dst.Dispose()
                    dst = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try

        GetRuikeiSum = intFnc_RetCD

    End Function

    ''' <summary>
    ''' 在庫数、消費税抜き金額の累計を求める
    ''' </summary>
    Public Function GetRuikeiSum_MultJogai(ByVal PI_SoukoCd As String, _
                     ByVal PI_HinCd As String, _
                     ByVal PI_KanriNo As String, _
                     ByVal PI_DenYmd_To As String, _
                     ByRef PO_RuikeiSum As gtypFK11RuikeiSum, _
                     ByRef PO_ErrMsg As String, _
                     Optional ByVal PI_Jogai_DenBnrCd As String = "", _
                     Optional ByVal PI_Jogai_DataNo As String = "", _
                     Optional ByVal PI_DenYmd_To_Fukumu As Boolean = True,
                     Optional ByVal PI_IsJogaiRental As Boolean = False) As Integer

        ' Follows the same query and return rules as GetRuikeiSum. The only difference is that
        ' PI_Jogai_DataNo is a string placed verbatim inside IN ( ), so one call can exclude
        ' several records of one DEN_BNR_CD.
        Const C_PROC_NAME As String = "GetRuikeiSum"

        Dim intFnc_RetCD As Integer = -255
        Dim enmSqlErr As Com01Def.Com01Err

        Dim strSQL As String = ""
        Dim cmd As System.Data.SqlClient.SqlCommand = Nothing
        Dim reader As System.Data.SqlClient.SqlDataReader = Nothing
        Dim dst As DataSet = Nothing

        Try

            PO_ErrMsg = ""
            PO_RuikeiSum.Initialize()

            strSQL = ""
            strSQL &= "SELECT "
            strSQL &= " ISNULL(SUM(SHR.SUR), 0) AS SUR, "
            strSQL &= " ISNULL(SUM(SHR.ZEIOFF), 0) AS ZEIOFF "
            strSQL &= "FROM "
            strSQL &= " R31_SOUKO_HIN AS SHR "
            strSQL &= "WHERE "

            '棚卸、在庫振替済のデータは含めない
            strSQL &= " SHR.DENKU_CD <> 'E12' AND "
            strSQL &= " SHR.DENKU_CD <> 'E13' AND "

            strSQL &= " SHR.SOUKO_CD = " & "'" & Replace(Trim(PI_SoukoCd), "'", "''") & "'" & " AND "
            strSQL &= " SHR.HIN_CD = " & "'" & Replace(Trim(PI_HinCd), "'", "''") & "'" & " AND "
            If PI_KanriNo <> "" Then
                strSQL &= " SHR.KANRI_NO = " & "'" & Replace(Trim(PI_KanriNo), "'", "''") & "'" & " AND "
            End If
            If Trim(gunyZAIKO_KAISI_YMD) <> "" Then
                If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                    strSQL &= " SHR.INOUT_YMD >= " & "'" & gunyZAIKO_KAISI_YMD & "'" & " AND "
                Else
                    strSQL &= " SHR.DEN_YMD >= " & "'" & gunyZAIKO_KAISI_YMD & "'" & " AND "
                End If

            End If
            If Trim(PI_DenYmd_To) <> "" Then
                If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                    If PI_DenYmd_To_Fukumu Then
                        strSQL &= " SHR.INOUT_YMD <= " & "'" & Replace(PI_DenYmd_To, "'", "''") & "'" & " AND "
                    Else
                        strSQL &= " SHR.INOUT_YMD < " & "'" & Replace(PI_DenYmd_To, "'", "''") & "'" & " AND "
                    End If
                Else
                    If PI_DenYmd_To_Fukumu Then
                        strSQL &= " SHR.DEN_YMD <= " & "'" & Replace(PI_DenYmd_To, "'", "''") & "'" & " AND "
                    Else
                        strSQL &= " SHR.DEN_YMD < " & "'" & Replace(PI_DenYmd_To, "'", "''") & "'" & " AND "
                    End If

                End If

            End If

            ' Exclusion applies only when the code is nonblank and the list is nonempty. For
            ' example, "101,102" with code X yields NOT ((DEN_BNR_CD = 'X') AND (DATA_NO IN
            ' (101,102))), which drops both records and keeps other DATA_NO values under X.
            If Trim(PI_Jogai_DenBnrCd) <> "" And PI_Jogai_DataNo <> "" Then

                strSQL &= " NOT ("
                strSQL &= " (SHR.DEN_BNR_CD = " & "'" & Replace(Trim(PI_Jogai_DenBnrCd), "'", "''") & "'" & ") AND "
                strSQL &= " (SHR.DATA_NO IN (" & PI_Jogai_DataNo & ") ) "
                strSQL &= " ) AND "

            End If


            If PI_IsJogaiRental = True Then
                '商品種別（レンタル商品は除く）
                strSQL &= " SHR.HIN_SYU_BNR = " & 0 & " AND "
            End If

            strSQL &= " SHR.KAISYA_CD = '" & gstrKaiCd & "' "

            dst = New DataSet()
            enmSqlErr =
            gcnnMain.ExecuteAdapter(strSQL, dst, "")

            If enmSqlErr <> 0 Then
                ' As in GetRuikeiSum, Inv returns 0 with the zero totals set by Initialize.
                If enmSqlErr = Com01Def.Com01Err.Inv Then
                    intFnc_RetCD = 0
                Else
                    PO_ErrMsg = "倉庫商品累計の読み込みに失敗しました。"
                End If

            Else

                PO_RuikeiSum.SOUKO_CD = Trim(PI_SoukoCd)
                PO_RuikeiSum.HIN_CD = Trim(PI_HinCd)
                PO_RuikeiSum.KANRI_NO = Trim(PI_KanriNo)

                PO_RuikeiSum.SUR = CType(dst.Tables(0).Rows(0).Item("SUR"), Decimal)
                PO_RuikeiSum.ZEIOFF = CType(dst.Tables(0).Rows(0).Item("ZEIOFF"), Decimal)

                intFnc_RetCD = 0

            End If

        Catch ex As Exception

            Dim st As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name

        Finally

            Try
                If dst IsNot Nothing Then
                    dst.Dispose()
                    dst = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try

        GetRuikeiSum_MultJogai = intFnc_RetCD

    End Function


    ' 機能説明  : 倉庫商品累計に記録されている、指定された商品の平均単価を求める
    '
    ' 引数      : PI_SoukoCd()       A0 I 読み込む倉庫コード
    '           : PI_HinCd()         A0 I 読み込む商品コード
    '           : PI_GenkaKjnYmd     A0 I 原価計算開始日
    '           : PO_SoukoAvgTnk     A3 O 倉庫・商品の在庫数、消費税抜き金額の累計から求めた平均単価
    '           : PO_ErrMsg          A0 O エラーメッセージ
    '
    ' 戻り値    :　   0 : 正常終了
    '           :  -150 : 引数エラー
    '           :  -255 : その他のエラー
    Public Function FK11_CalcSoukoAvgTnk(ByVal PI_JogaiUriDataNo As Integer, _
                                         ByVal PI_SoukoCd As String, _
                                         ByVal PI_HinCd As String, _
                                         ByVal PI_GenkaKjnYmd As String, _
                                         ByRef PO_SoukoAvgTnk As Decimal, _
                                         ByRef PO_ErrMsg As String) As Integer

        ' Computes the average unit price as summed tax-excluded amount divided by summed
        ' quantity, after checking the arguments and reading the stock master; a nonzero
        ' PI_JogaiUriDataNo is removed from the totals.
        Const PROCEDURE_NAME As String = "FK11_CalcSoukoAvgTnk"

        Dim udtZaikoM As gtypFK11ZaikoM = New gtypFK11ZaikoM()
        Dim decSoukoAvgTnk As Decimal

        Dim udtRuikeiSum As gtypFK11RuikeiSum = New gtypFK11RuikeiSum()
        Dim enmZaikoYouhi As FKDef.genmZaikoYouhi = Nothing

        Dim intFnc_Result As Integer
        Dim intFnc_RetCD As Integer = -255


        Try

            ' Zero and an empty message are set first, so every failing path returns 0 as the
            ' price.
            PO_SoukoAvgTnk = 0
            PO_ErrMsg = ""

            PI_SoukoCd = VB.Trim(PI_SoukoCd)
            PI_HinCd = VB.Trim(PI_HinCd)

            ' The codes are trimmed before this check, so blank-only codes also return -150
            ' without touching the database.
            If PI_SoukoCd = "" OrElse PI_HinCd = "" Then
                intFnc_RetCD = -150
                Exit Try
            End If

            '＜在庫マスタの読込＞
            intFnc_Result = Read_M53_SOUKO_HIN(PI_SoukoCd, PI_HinCd, udtZaikoM, enmZaikoYouhi, PO_ErrMsg)

            ' Read_M53_SOUKO_HIN gates the calculation: 0 or 15 proceed, so a product with no M53
            ' row still gets an average. Any other code falls out of the Select with -255 and the
            ' read's message in PO_ErrMsg.
            Select Case intFnc_Result

                Case 0, 15

                    '＜倉庫商品累計の取得＞
                    If PI_JogaiUriDataNo = 0 Then
                        ' Both branches ask for rows up to and including PI_GenkaKjnYmd with
                        ' rental products excluded. The second also removes DEN_BNR_CD "5" with
                        ' the given DATA_NO, so that record does not affect the average.
                        intFnc_Result = _
                         GetRuikeiSum(PI_SoukoCd, PI_HinCd, "", PI_GenkaKjnYmd, udtRuikeiSum, PO_ErrMsg, "", 0, True, True)
                    Else
                        intFnc_Result = _
                         GetRuikeiSum(PI_SoukoCd, PI_HinCd, "", PI_GenkaKjnYmd, udtRuikeiSum, PO_ErrMsg, "5", PI_JogaiUriDataNo, True, True)
                    End If

                    ' A negative result leaves -255 and the message from GetRuikeiSum; the no-data
                    ' case already comes back as 0 with zero totals.
                    If intFnc_Result < 0 Then
                        Exit Try
                    Else

                        '---------------------------------------------------------------------------------------
                        '（４）	数量・消費税抜き金額の累計の取得
                        '       倉庫商品累計（R31_SOUKO_HIN）から在庫数量・消費税抜き金額の累計を取得する
                        '---------------------------------------------------------------------------------------


                        '   QTY=SUM(R31_SOUKO_HIN.SUR)
                        '   KIN=SUM(R31_SOUKO_HIN.ZEIOFF)
                        '   A=KIN/QTY(QTY≠0の場合)

                        'A=0(QTY=0の場合)
                        '---------------------------------------------------------------------------------------


                        If udtRuikeiSum.SUR = 0 Then
                            ' A zero quantity gives a price of 0 instead of a division by zero.
                            ' For example, SUR 3 and ZEIOFF 1000 give 333.333…, which the next
                            ' step rounds.
                            decSoukoAvgTnk = 0
                        Else
                            decSoukoAvgTnk = CType(udtRuikeiSum.ZEIOFF / udtRuikeiSum.SUR, Decimal)
                        End If

                        ' The quotient is rounded by Com07.COM07_RoundDecimal in UpDown mode to
                        ' the digit setting FK01.gKetaTANKA_SYOSU_CALC before it is returned.
                        decSoukoAvgTnk = _
                          CDec(Com07.COM07_RoundDecimal(decSoukoAvgTnk, _
                                                        FK01.gKetaTANKA_SYOSU_CALC, _
                                                        Com07.Com07_RoundKbn.UpDown, _
                                                        False))

                    End If


                    ' Also reached when the read returned 15, so a missing stock master row does
                    ' not block the price.
                    PO_SoukoAvgTnk = decSoukoAvgTnk

                    intFnc_RetCD = 0

            End Select

        Catch ex As Exception

            Dim st As StackFrame = (New StackTrace()).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        st.GetMethod.ReflectedType.ToString & vbCrLf &
                        st.GetMethod.Name

        End Try

        Return intFnc_RetCD

    End Function


    '-------------------------------------------
    '区分マスタ(倉庫別商品在庫マスタ)　用にmodule化
    '-------------------------------------------
    Public Structure gtypFK11ZaikoM


        '会社コード　'必須
        Public KAISYA_CD As String
        '倉庫コード 	'必須
        Public SOUKO_CD As String
        '品コード 	'必須
        Public HIN_CD As String
        '最低在庫
        Public SAITEI_ZAI As Decimal
        '適正在庫
        Public TEKISEI_ZAI As Decimal
        '最大在庫
        Public SAIDAI_ZAI As Decimal


        ''' <summary>
        ''' Resets every field so that a value reused across calls holds nothing from a previous
        ''' read; Read_M53_SOUKO_HIN calls it before querying.
        ''' </summary>
        Public Sub Initialize()                                    'Structureの初期化

            Me.KAISYA_CD = ""
            Me.SOUKO_CD = ""
            Me.HIN_CD = ""

            Me.SAITEI_ZAI = 0
            Me.TEKISEI_ZAI = 0
            Me.SAIDAI_ZAI = 0

        End Sub

    End Structure

    '-------------------------------------------
    '在庫商品累計　用（集計のみ）
    '-------------------------------------------
    Public Structure gtypFK11RuikeiSum

        '倉庫コード 	'必須
        Public SOUKO_CD As String
        '品コード 	'必須
        Public HIN_CD As String
        '管理番号	'必須
        Public KANRI_NO As String

        '数量　'合計値を算出
        Public SUR As Decimal
        '消費税抜き金額　'合計値を算出
        Public ZEIOFF As Decimal

        ''' <summary>
        ''' Clears the keys and zeroes the totals; both summing functions call it first, so a
        ''' structure returned on the no-data path reads as quantity 0 and amount 0.
        ''' </summary>
        Public Sub Initialize()                                    'Structureの初期化

            Me.SOUKO_CD = ""
            Me.HIN_CD = ""
            Me.KANRI_NO = ""

            Me.SUR = 0

            Me.ZEIOFF = 0

        End Sub

    End Structure


End Module
