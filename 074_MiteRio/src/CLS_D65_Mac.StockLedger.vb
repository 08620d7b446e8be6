' Builds SQL text and runs it through _sqlExecutor.RunSql to log processing body lines into
' DR67_KAKOU_BD_LOG and to post or remove processing rows in the warehouse-item ledger
' R31_SOUKO_HIN. Each method follows the same pattern: set the return value to -255 and clear
' PO_ErrMsg, assemble one INSERT...SELECT or DELETE statement with literal values embedded, run
' it, then turn the returned Com01Err into a Japanese message. Success returns 0; a mapped error
' or a caught exception leaves -255 with PO_ErrMsg filled. Both ledger inserts write rows with
' DEN_BNR_CD 'K' and the processing DATA_NO, which are exactly the rows Delete_R31_SOUKO_HIN
' removes. The inserts take header data from D65_KAKOU_HD, line data from D66_KAKOU_ZI or
' D67_KAKOU_BD, and sign factors from C06_DENKU.
Imports System.Text

Partial Public Class CLS_D65_Mac

    '******************************************************************************
    '処理概要: 加工データボディLOGを追加する
    '   引数: ByVal PI_KaisyaCd 会社コード
    '       : ByVal PI_DataNo 受注データNo
    '       : ByVal PI_LogKbn 履歴区分
    '       : ByVal PI_MntYmd メンテ年月日
    '   戻値: 0:正常 0以外：異常
    '******************************************************************************
    Public Function Insert_DR67_KAKOU_BD_LOG_All(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByVal PI_LogKbn As FKDef.genmLogKbn, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        ' Copies every D67_KAKOU_BD row for one data number and company into DR67_KAKOU_BD_LOG in
        ' a single INSERT...SELECT, so all detail lines are logged together (hence 明細SEQ[全て] in
        ' the messages). SQL matches INSERT and SELECT columns by position, not by name, so the
        ' two lists must keep the same order and length whenever a column is added.
        Dim iRegCnt As Integer
        Dim lErr As Com01Def.Com01Err
        Dim strSQL As StringBuilder = New StringBuilder


        '初期化
        Insert_DR67_KAKOU_BD_LOG_All = -255
        ' The return value starts at -255 and becomes 0 only after RunSql reports OK, so any early
        ' jump to PROC_EXIT reports failure to the caller.
        PO_ErrMsg = ""

        Try
            'SQL文
            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO DR67_KAKOU_BD_LOG (")
            strSQL.AppendLine(" KAISYA_CD, ")
            strSQL.AppendLine(" DATA_NO, ")
            strSQL.AppendLine(" MEI_SEQ, ")
            strSQL.AppendLine(" DENKU_CD, ")
            strSQL.AppendLine(" GROUP_NO, ")
            strSQL.AppendLine(" LINE_NO, ")
            strSQL.AppendLine(" LOT_RENBAN, ")
            strSQL.AppendLine(" LOT_NO, ")
            strSQL.AppendLine(" SOUKO_CD, ")
            strSQL.AppendLine(" HIN_CD, ")
            strSQL.AppendLine(" HIN_NM1, ")
            strSQL.AppendLine(" KIKAKU, ")
            strSQL.AppendLine(" SUNPOU_1, ")
            strSQL.AppendLine(" SUNPOU_2, ")
            strSQL.AppendLine(" SUNPOU_4, ")
            strSQL.AppendLine(" KOUSA_1_P, ")
            strSQL.AppendLine(" KOUSA_1_N, ")
            strSQL.AppendLine(" KOUSA_2_P, ")
            strSQL.AppendLine(" KOUSA_2_N, ")
            strSQL.AppendLine(" KOUSA_4_P, ")
            strSQL.AppendLine(" KOUSA_4_N, ")
            strSQL.AppendLine(" INSU, ")
            strSQL.AppendLine(" TANI_JUR, ")
            strSQL.AppendLine(" JUR, ")
            strSQL.AppendLine(" SUR_TANI_NM, ")
            strSQL.AppendLine(" G_TANKA_KBN, ")
            strSQL.AppendLine(" GENTANKA, ")
            strSQL.AppendLine(" SUR_GENTANKA, ")
            strSQL.AppendLine(" JUR_GENTANKA, ")
            strSQL.AppendLine(" GENKA, ")
            strSQL.AppendLine(" BIKOU, ")
            strSQL.AppendLine(" JDATA_NO, ")
            strSQL.AppendLine(" JYU_NO, ")
            strSQL.AppendLine(" JMEI_SEQ, ")
            '2018/11/09 ADD START
            strSQL.AppendLine(" TRK_YMD, ")
            strSQL.AppendLine(" MNT_YMD, ")
            strSQL.AppendLine(" CHG_YMD, ")
            strSQL.AppendLine(" INPMAN, ")
            strSQL.AppendLine(" CNTER ")
            '2018/11/09 ADD E N D
            strSQL.AppendLine(" ) ")
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" D67.KAISYA_CD, ")
            strSQL.AppendLine(" D67.DATA_NO, ")
            strSQL.AppendLine(" D67.MEI_SEQ, ")
            strSQL.AppendLine(" D67.DENKU_CD, ")
            strSQL.AppendLine(" D67.GROUP_NO, ")
            strSQL.AppendLine(" D67.LINE_NO, ")
            strSQL.AppendLine(" D67.LOT_RENBAN, ")
            strSQL.AppendLine(" D67.LOT_NO, ")
            strSQL.AppendLine(" D67.SOUKO_CD, ")
            strSQL.AppendLine(" D67.HIN_CD, ")
            strSQL.AppendLine(" D67.HIN_NM1, ")
            strSQL.AppendLine(" D67.KIKAKU, ")
            strSQL.AppendLine(" D67.SUNPOU_1, ")
            strSQL.AppendLine(" D67.SUNPOU_2, ")
            strSQL.AppendLine(" D67.SUNPOU_4, ")
            strSQL.AppendLine(" D67.KOUSA_1_P, ")
            strSQL.AppendLine(" D67.KOUSA_1_N, ")
            strSQL.AppendLine(" D67.KOUSA_2_P, ")
            strSQL.AppendLine(" D67.KOUSA_2_N, ")
            strSQL.AppendLine(" D67.KOUSA_4_P, ")
            strSQL.AppendLine(" D67.KOUSA_4_N, ")
            strSQL.AppendLine(" D67.INSU, ")
            strSQL.AppendLine(" D67.TANI_JUR, ")
            strSQL.AppendLine(" D67.JUR, ")
            strSQL.AppendLine(" D67.SUR_TANI_NM, ")
            strSQL.AppendLine(" D67.G_TANKA_KBN, ")
            strSQL.AppendLine(" D67.GENTANKA, ")
            strSQL.AppendLine(" D67.SUR_GENTANKA, ")
            strSQL.AppendLine(" D67.JUR_GENTANKA, ")
            strSQL.AppendLine(" D67.GENKA, ")
            strSQL.AppendLine(" D67.BIKOU, ")
            strSQL.AppendLine(" D67.JDATA_NO, ")
            strSQL.AppendLine(" D67.JYU_NO, ")
            strSQL.AppendLine(" D67.JMEI_SEQ, ")
            '2018/11/09 ADD START
            strSQL.AppendLine(" D67.TRK_YMD, ")
            ' MNT_YMD and CHG_YMD both take the caller's maintenance date instead of the source
            ' row's values; doubling single quotes keeps the value inside one SQL string literal.
            strSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            strSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            ' For a Delete log kind the logged INPMAN is the current user from FK01.gstrInpMan;
            ' for any other kind the source row's INPMAN is copied unchanged.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                '削除の場合
                strSQL.AppendLine(" '" & Replace(FK01.gstrInpMan, "'", "''") & "', ")
            Else
                strSQL.AppendLine(" D67.INPMAN, ")
            End If
            strSQL.AppendLine(" D67.CNTER ")
            '2018/11/09 ADD E N D
            strSQL.AppendLine(" FROM ")
            strSQL.AppendLine(" D67_KAKOU_BD AS D67 ")
            strSQL.AppendLine(" WHERE ")
            ' PI_DataNo is an Integer, so it is concatenated without quotes, while the company
            ' code is quoted. If no D67 row matches, nothing is inserted; iRegCnt is never
            ' examined, so the result depends only on lErr.
            strSQL.AppendLine(" D67.DATA_NO = " & PI_DataNo & " AND ")
            strSQL.AppendLine(" D67.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            'Insert文の発行
            lErr = _sqlExecutor.RunSql(strSQL.ToString, iRegCnt)

            ' Primary-key and lock errors get their own messages, and any other non-OK code falls
            ' to Case Else. Every failure branch jumps to PROC_EXIT with the return still -255 and
            ' a message naming the data number and maintenance date.
            Select Case lErr

                Case Is = Com01Def.Com01Err.PrKeyErr
                    '主キー制約エラー
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(加工履歴データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                    GoTo PROC_EXIT

                Case Is = Com01Def.Com01Err.LockErr
                    'ロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(加工履歴データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                    GoTo PROC_EXIT

                Case Is = Com01Def.Com01Err.OK
                    '正常終了

                Case Else
                    PO_ErrMsg = "加工履歴データボディの追加に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(加工履歴データボディ　データNo[" & PI_DataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                    GoTo PROC_EXIT

            End Select

            ' Reached only when lErr is OK.
            Insert_DR67_KAKOU_BD_LOG_All = 0

        Catch ex As Exception
            ' A StackTrace created here has the current method at frame 0, so the message ends
            ' with this class and method name, not with the place the exception was thrown.
            Dim objSt As StackTrace = New StackTrace
            Dim objSf As StackFrame = objSt.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objSf.GetMethod().ReflectedType.ToString & vbCrLf & objSf.GetMethod().Name
        End Try

' All paths end here, and the function returns whatever value was assigned last.
PROC_EXIT:

    End Function

    '******************************************************************************
    '処理概要: 倉庫商品累計(通常商品分-材料項目)を追加する
    '   引数: ByVal PI_KaisyaCd 会社コード
    '       : ByVal PI_DataNo 加工データNo
    '       : ByVal PI_InOutYmd 出荷年月日（計上日）
    '       : ByVal PI_MntYmd メンテ年月日
    '   戻値:0:正常 0以外異常
    '******************************************************************************
    Private Function Insert_R31_SOUKO_HIN_ZAI(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByVal PI_InOutYmd As String, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        ' Posts the material lines (D66_KAKOU_ZI) of one processing header into R31_SOUKO_HIN.
        ' Dates and DEN_NO come from the header H, line identity and amounts come from Z, and
        ' every row gets the fixed transaction code 'K12'. The C06_DENKU row for that code
        ' supplies the two sign factors used for quantities and cost.
        Dim iRegCnt As Integer
        Dim lErr As Com01Def.Com01Err
        Dim strSQL As StringBuilder = New StringBuilder

        '初期化
        Insert_R31_SOUKO_HIN_ZAI = -255
        PO_ErrMsg = ""

        Try
            'SQL文字列
            strSQL.Length = 0
            strSQL.AppendLine(" INSERT INTO R31_SOUKO_HIN ")
            strSQL.AppendLine(" ( ")
            strSQL.AppendLine(" KAISYA_CD, ")
            strSQL.AppendLine(" SOUKO_CD, ")
            strSQL.AppendLine(" HIN_CD, ")
            strSQL.AppendLine(" SUNPOU_1, ")
            strSQL.AppendLine(" SUNPOU_2, ")
            strSQL.AppendLine(" SUNPOU_4, ")
            strSQL.AppendLine(" LOT_RENBAN, ")
            strSQL.AppendLine(" LOT_NO, ")
            strSQL.AppendLine(" DEN_YMD, ")
            strSQL.AppendLine(" INOUT_YMD, ")
            strSQL.AppendLine(" DEN_BNR_CD, ")
            strSQL.AppendLine(" DATA_NO, ")
            strSQL.AppendLine(" DEN_NO, ")
            strSQL.AppendLine(" MEI_SEQ, ")
            strSQL.AppendLine(" DENKU_CD, ")
            strSQL.AppendLine(" SUR, ")
            strSQL.AppendLine(" JUR, ")
            strSQL.AppendLine(" NAGASA, ")
            strSQL.AppendLine(" ZEIOFF, ")
            strSQL.AppendLine(" URI_TANKA, ")
            strSQL.AppendLine(" URI_KIN, ")
            strSQL.AppendLine(" G_TANKA_KBN, ")
            strSQL.AppendLine(" CALC_SUR_GENTANKA, ")
            strSQL.AppendLine(" CALC_JUR_GENTANKA, ")
            strSQL.AppendLine(" TRK_YMD, ")
            strSQL.AppendLine(" MNT_YMD, ")
            strSQL.AppendLine(" INPMAN ")
            strSQL.AppendLine(" ) ")
            strSQL.AppendLine(" SELECT  ")
            strSQL.AppendLine(" Z.KAISYA_CD, ")
            strSQL.AppendLine(" Z.SOUKO_CD, ")
            strSQL.AppendLine(" Z.HIN_CD, ")
            strSQL.AppendLine(" Z.SUNPOU_1, ")
            strSQL.AppendLine(" Z.SUNPOU_2, ")
            strSQL.AppendLine(" Z.SUNPOU_4, ")
            strSQL.AppendLine(" Z.LOT_RENBAN, ")
            strSQL.AppendLine(" Z.LOT_NO, ")
            '2018/11/22 CHG START
            strSQL.AppendLine(" H.KANRYO_YMD AS DEN_YMD, ")
            strSQL.AppendLine(" H.KANRYO_YMD AS INOUT_YMD, ")
            '2018/11/22 CHG E N D
            strSQL.AppendLine(" 'K' AS DEN_BNR_CD, ")
            strSQL.AppendLine(" Z.DATA_NO, ")
            '2018/11/22 CHG START
            strSQL.AppendLine(" H.DEN_NO, ")
            '2018/11/22 CHG E N D
            strSQL.AppendLine(" Z.MEI_SEQ, ")
            '2018/11/22 CHG START
            strSQL.AppendLine(" 'K12', ")
            '2018/11/22 CHG E N D
            strSQL.AppendLine(" Z.INSU * C06.SUR_FUGO * C06.ZAIK_FUGO AS SUR, ")
            strSQL.AppendLine(" Z.JUR * C06.SUR_FUGO * C06.ZAIK_FUGO AS JUR, ")
            strSQL.AppendLine(" 0 AS NAGASA, ")
            '2018/11/15 CHG START
            strSQL.AppendLine(" (CASE Z.G_TANKA_KBN WHEN 'K' THEN  ")
            strSQL.AppendLine(" 		CASE WHEN Z.JUR =0 OR Z.GENTANKA = 0 THEN Z.GENKA ELSE (Z.JUR * Z.GENTANKA) END ")
            strSQL.AppendLine(" 	ELSE ")
            strSQL.AppendLine(" 		CASE WHEN Z.INSU =0 OR Z.GENTANKA = 0 THEN Z.GENKA ELSE (Z.INSU * Z.GENTANKA) END ")
            strSQL.AppendLine(" 	END)  * C06.SUR_FUGO * C06.ZAIK_FUGO AS GENKA, ")
            '2018/11/15 CHG E N D
            strSQL.AppendLine(" 0 AS URI_TANKA, ")
            strSQL.AppendLine(" 0 AS URI_KIN, ")
            strSQL.AppendLine(" Z.G_TANKA_KBN, ")
            ' Unit costs are derived only when ZAIK_FUGO is -1, and a zero quantity yields 0,
            ' which avoids division by zero. Example: GENKA 1000 and INSU 3 give ROUND(333.333…,
            ' 8) = 333.33333333. The division uses the unsigned stored GENKA, not the recomputed
            ' cost above.
            strSQL.AppendLine(" CASE Z.INSU WHEN 0 THEN 0 ELSE CASE C06.ZAIK_FUGO WHEN -1 THEN ROUND(Z.GENKA / Z.INSU,8) ELSE 0 END END CALC_SUR_GENTANKA,  ")
            strSQL.AppendLine(" CASE Z.JUR WHEN 0 THEN 0 ELSE CASE C06.ZAIK_FUGO WHEN -1 THEN ROUND(Z.GENKA / Z.JUR,8) ELSE 0 END END CALC_JUR_GENTANKA,  ")
            ' TRK_YMD and MNT_YMD both take PI_MntYmd because each ledger row is newly created
            ' here; INPMAN is the current user.
            strSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS TRK_YMD, ")
            strSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS MNT_YMD, ")
            strSQL.AppendLine(" '" & Replace(FK01.gstrInpMan, "'", "''") & "' AS INPMAN ")
            '2018/11/22 CHG START
            strSQL.AppendLine(" FROM D65_KAKOU_HD AS H ")
            ' Lines join to the header only on DATA_NO plus the company code, which sits in the
            ' join condition here while the header's company is filtered in WHERE. Both use the
            ' same PI_KaisyaCd.
            strSQL.AppendLine(" INNER JOIN D66_KAKOU_ZI AS Z ON ")
            strSQL.AppendLine(" Z.DATA_NO = H.DATA_NO AND ")
            '2018/11/22 CHG E N D
            strSQL.AppendLine(" Z.KAISYA_CD ='" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            ' C06 is left-joined, but the WHERE tests on SUR_FUGO and ZAIK_FUGO reject NULLs. A
            ' company without a 'K12' row therefore posts nothing, just as a zero factor does.
            strSQL.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
            strSQL.AppendLine(" C06.DENKU_CD = 'K12' AND ")
            strSQL.AppendLine(" C06.KAISYA_CD ='" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            '2018/11/22 CHG START
            strSQL.AppendLine(" WHERE  ")
            strSQL.AppendLine(" H.DATA_NO = " & PI_DataNo & " AND ")
            ' Lines with an empty item or warehouse code are not posted; NULL codes also fail the
            ' <> '' test.
            strSQL.AppendLine(" Z.HIN_CD <>'' AND ")
            strSQL.AppendLine(" Z.SOUKO_CD <>'' AND ")
            strSQL.AppendLine(" C06.SUR_FUGO <> 0 AND ")
            strSQL.AppendLine(" C06.ZAIK_FUGO <>0 AND ")
            strSQL.AppendLine(" H.KAISYA_CD ='" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            '2018/11/22 CHG E N D

            'Insert文の発行
            lErr = _sqlExecutor.RunSql(strSQL.ToString, iRegCnt)

            ' Same error mapping as the log insert, but the messages identify the material part by
            ' data number only.
            Select Case lErr

                Case Is = Com01Def.Com01Err.PrKeyErr
                    '主キー制約エラー
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(倉庫商品累計(通常商品分-材料項目)　加工データNo[" & PI_DataNo & "])"
                    GoTo PROC_EXIT

                Case Is = Com01Def.Com01Err.LockErr
                    'ロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(倉庫商品累計(通常商品分-材料項目)　加工データNo[" & PI_DataNo & "])"
                    GoTo PROC_EXIT

                Case Is = Com01Def.Com01Err.OK
                    '正常終了

                Case Else
                    PO_ErrMsg = "倉庫商品累計の追加に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(倉庫商品累計(通常商品分－材料項目)　加工データNo[" & PI_DataNo & "])"
                    GoTo PROC_EXIT

            End Select

            '終了
            Insert_R31_SOUKO_HIN_ZAI = 0

        Catch ex As Exception
            Dim objSt As StackTrace = New StackTrace
            Dim objSf As StackFrame = objSt.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objSf.GetMethod().ReflectedType.ToString & vbCrLf & objSf.GetMethod().Name
        End Try

PROC_EXIT:

    End Function

    '******************************************************************************
    '処理概要: 倉庫商品累計(通常商品分)を追加する
    '   引数: ByVal PI_KaisyaCd 会社コード
    '       : ByVal PI_DataNo 加工データNo
    '       : ByVal PI_InOutYmd 出荷年月日（計上日）
    '       : ByVal PI_MntYmd メンテ年月日
    '   戻値: 0:正常 0以外異常
    '******************************************************************************
    Private Function Insert_R31_SOUKO_HIN(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByVal PI_InOutYmd As String, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        ' Posts the body lines (D67_KAKOU_BD) of one processing header into R31_SOUKO_HIN. It
        ' differs from the material version in two ways: DENKU_CD and the C06 join come from each
        ' line's own DENKU_CD, so sign factors can vary from line to line, and unit costs are
        ' copied from the line instead of being computed.
        Dim iRegCnt As Integer
        Dim lErr As Com01Def.Com01Err
        Dim strSQL As StringBuilder = New StringBuilder

        '初期化
        Insert_R31_SOUKO_HIN = -255
        PO_ErrMsg = ""

        Try
            'SQL文字列
            strSQL.Length = 0
            strSQL.AppendLine(" INSERT INTO R31_SOUKO_HIN ")
            strSQL.AppendLine(" ( ")
            strSQL.AppendLine(" KAISYA_CD, ")
            strSQL.AppendLine(" SOUKO_CD, ")
            strSQL.AppendLine(" HIN_CD, ")
            strSQL.AppendLine(" SUNPOU_1, ")
            strSQL.AppendLine(" SUNPOU_2, ")
            strSQL.AppendLine(" SUNPOU_4, ")
            strSQL.AppendLine(" LOT_RENBAN, ")
            strSQL.AppendLine(" LOT_NO, ")
            strSQL.AppendLine(" DEN_YMD, ")
            strSQL.AppendLine(" INOUT_YMD, ")
            strSQL.AppendLine(" DEN_BNR_CD, ")
            strSQL.AppendLine(" DATA_NO, ")
            strSQL.AppendLine(" DEN_NO, ")
            strSQL.AppendLine(" MEI_SEQ, ")
            strSQL.AppendLine(" DENKU_CD, ")
            strSQL.AppendLine(" SUR, ")
            strSQL.AppendLine(" JUR, ")
            strSQL.AppendLine(" NAGASA, ")
            strSQL.AppendLine(" ZEIOFF, ")
            strSQL.AppendLine(" URI_TANKA, ")
            strSQL.AppendLine(" URI_KIN, ")
            strSQL.AppendLine(" G_TANKA_KBN, ")
            strSQL.AppendLine(" CALC_SUR_GENTANKA, ")
            strSQL.AppendLine(" CALC_JUR_GENTANKA, ")
            strSQL.AppendLine(" TRK_YMD, ")
            strSQL.AppendLine(" MNT_YMD, ")
            strSQL.AppendLine(" INPMAN ")
            strSQL.AppendLine(" ) ")
            strSQL.AppendLine(" SELECT  ")
            strSQL.AppendLine(" B.KAISYA_CD, ")
            strSQL.AppendLine(" B.SOUKO_CD, ")
            strSQL.AppendLine(" B.HIN_CD, ")
            strSQL.AppendLine(" B.SUNPOU_1, ")
            strSQL.AppendLine(" B.SUNPOU_2, ")
            strSQL.AppendLine(" B.SUNPOU_4, ")
            strSQL.AppendLine(" B.LOT_RENBAN, ")
            strSQL.AppendLine(" B.LOT_NO, ")
            '2018/11/22 CHG START
            strSQL.AppendLine(" H.KANRYO_YMD AS DEN_YMD, ")
            ' Header KANRYO_YMD supplies both dates, as in the material insert, so the two kinds
            ' of posting for one header carry the same date.
            strSQL.AppendLine(" H.KANRYO_YMD AS INOUT_YMD, ")
            '2018/11/22 CHG E N D
            strSQL.AppendLine(" 'K' AS DEN_BNR_CD, ")
            strSQL.AppendLine(" B.DATA_NO, ")
            '2018/11/22 CHG START
            strSQL.AppendLine(" H.DEN_NO, ")
            '2018/11/22 CHG E N D
            strSQL.AppendLine(" B.MEI_SEQ, ")
            '2018/11/22 CHG START
            strSQL.AppendLine(" B.DENKU_CD, ")
            '2018/11/22 CHG E N D
            strSQL.AppendLine(" B.INSU * C06.SUR_FUGO * C06.ZAIK_FUGO AS SUR, ")
            strSQL.AppendLine(" B.JUR * C06.SUR_FUGO * C06.ZAIK_FUGO AS JUR, ")
            strSQL.AppendLine(" 0 AS NAGASA, ")
            '2018/11/15 CHG START
            strSQL.AppendLine(" 	(CASE B.G_TANKA_KBN WHEN 'K' THEN  ")
            strSQL.AppendLine(" 		CASE WHEN B.JUR =0 OR B.GENTANKA = 0 THEN B.GENKA ELSE (B.JUR * B.GENTANKA) END ")
            strSQL.AppendLine(" 	ELSE ")
            strSQL.AppendLine(" 		CASE WHEN B.INSU =0 OR B.GENTANKA = 0 THEN B.GENKA ELSE (B.INSU * B.GENTANKA) END ")
            strSQL.AppendLine(" 	END)* C06.SUR_FUGO * C06.ZAIK_FUGO AS GENKA, ")
            '2018/11/15 CHG E N D
            strSQL.AppendLine(" 0 AS URI_TANKA, ")
            strSQL.AppendLine(" 0 AS URI_KIN, ")
            strSQL.AppendLine(" B.G_TANKA_KBN, ")
            ' When ZAIK_FUGO is -1 the line's stored SUR_GENTANKA and JUR_GENTANKA are carried
            ' over; with any other factor, 0 is stored.
            strSQL.AppendLine(" CASE C06.ZAIK_FUGO WHEN -1 THEN B.SUR_GENTANKA ELSE 0 END AS CALC_SUR_GENTANKA,  ")
            strSQL.AppendLine(" CASE C06.ZAIK_FUGO WHEN -1 THEN B.JUR_GENTANKA ELSE 0 END AS CALC_JUR_GENTANKA, ")
            strSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS TRK_YMD, ")
            strSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS MNT_YMD, ")
            strSQL.AppendLine(" '" & Replace(FK01.gstrInpMan, "'", "''") & "' AS INPMAN ")
            '2018/11/22 CHG START
            strSQL.AppendLine(" FROM D65_KAKOU_HD AS H ")
            strSQL.AppendLine(" INNER JOIN D67_KAKOU_BD AS B ON ")
            strSQL.AppendLine(" B.DATA_NO = H.DATA_NO AND ")
            '2018/11/22 CHG E N D
            strSQL.AppendLine(" B.KAISYA_CD ='" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            strSQL.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
            ' A line whose DENKU_CD has no C06 row for this company gets NULL factors and is then
            ' excluded by the WHERE tests below.
            strSQL.AppendLine(" C06.DENKU_CD = B.DENKU_CD AND ")
            strSQL.AppendLine(" C06.KAISYA_CD ='" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            '2018/11/22 CHG START
            strSQL.AppendLine(" WHERE  ")
            strSQL.AppendLine(" H.DATA_NO = " & PI_DataNo & " AND ")
            ' The same exclusions as the material insert apply: empty or NULL item or warehouse
            ' codes, and zero or missing sign factors.
            strSQL.AppendLine(" B.HIN_CD <>'' AND ")
            strSQL.AppendLine(" B.SOUKO_CD <>'' AND ")
            strSQL.AppendLine(" C06.SUR_FUGO <> 0 AND ")
            strSQL.AppendLine(" C06.ZAIK_FUGO <>0 AND ")
            strSQL.AppendLine(" H.KAISYA_CD ='" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            '2018/11/22 CHG E N D

            'Insert文の発行
            lErr = _sqlExecutor.RunSql(strSQL.ToString, iRegCnt)

            ' Same error mapping as the other inserts; the messages name the normal-item ledger
            ' part and the data number.
            Select Case lErr

                Case Is = Com01Def.Com01Err.PrKeyErr
                    '主キー制約エラー
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(倉庫商品累計(通常商品分)　加工データNo[" & PI_DataNo & "])"
                    GoTo PROC_EXIT

                Case Is = Com01Def.Com01Err.LockErr
                    'ロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(倉庫商品累計(通常商品分)　加工データNo[" & PI_DataNo & "])"
                    GoTo PROC_EXIT

                Case Is = Com01Def.Com01Err.OK
                    '正常終了

                Case Else
                    PO_ErrMsg = "倉庫商品累計の追加に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(倉庫商品累計(通常商品分)　加工データNo[" & PI_DataNo & "])"
                    GoTo PROC_EXIT

            End Select

            '終了
            Insert_R31_SOUKO_HIN = 0

        Catch ex As Exception
            Dim objSt As StackTrace = New StackTrace
            Dim objSf As StackFrame = objSt.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objSf.GetMethod().ReflectedType.ToString & vbCrLf & objSf.GetMethod().Name
        End Try

PROC_EXIT:

    End Function

    '******************************************************************************
    '処理概要: 倉庫商品累計(通常商品分)を削除する
    '   引数: ByVal PI_KaisyaCd 会社コード
    '       : ByVal PI_DataNo 加工データNo
    '   戻値: 0:正常 0以外異常
    '******************************************************************************
    Private Function Delete_R31_SOUKO_HIN(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByRef PO_ErrMsg As String) As Integer

        ' Removes every ledger row with DEN_BNR_CD 'K' for the data number and company, whatever
        ' its detail line or DENKU_CD. This covers the rows written by both insert methods, so
        ' running the delete before reposting keeps the same rows from being posted twice.
        Dim lErr As Com01Def.Com01Err
        Dim iRegCnt As Integer

        '初期化
        Delete_R31_SOUKO_HIN = -255
        PO_ErrMsg = ""

        Try
            Dim strSQL As String = ""

            '倉庫商品累計削除
            strSQL = ""
            ' The statement is built as a plain String because it is short; DATA_NO is an unquoted
            ' integer and the company code is quote-doubled.
            strSQL = strSQL & "DELETE FROM R31_SOUKO_HIN "
            strSQL = strSQL & "WHERE "
            strSQL = strSQL & " DEN_BNR_CD = 'K' AND "                      'K（加工）
            strSQL = strSQL & " DATA_NO = " & PI_DataNo & " AND "           '加工データNo 
            strSQL = strSQL & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            'Delete文の発行
            lErr = _sqlExecutor.RunSql(strSQL, iRegCnt)

            ' There is no primary-key case here, so any result other than lock or OK falls to Case
            ' Else with the generic update-failure message. Deleting zero rows still counts as
            ' success because iRegCnt is not checked.
            Select Case lErr

                Case Is = Com01Def.Com01Err.LockErr
                    'ロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(倉庫商品累計　加工データNo[" & PI_DataNo & "])"
                    GoTo PROC_EXIT

                Case Is = Com01Def.Com01Err.OK
                    '正常終了

                Case Else
                    PO_ErrMsg = "倉庫商品累計の更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(倉庫商品累計　加工データNo[" & PI_DataNo & "])"
                    GoTo PROC_EXIT

            End Select

            '終了
            Delete_R31_SOUKO_HIN = 0

        Catch ex As Exception
            ' As in the other methods, frame 0 is this method, so the message names
            ' Delete_R31_SOUKO_HIN and its class.
            Dim objSt As StackTrace = New StackTrace
            Dim objSf As StackFrame = objSt.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objSf.GetMethod().ReflectedType.ToString & vbCrLf & objSf.GetMethod().Name
        End Try

PROC_EXIT:

    End Function


End Class
