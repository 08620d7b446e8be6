' Builds and runs SQL that copies the rows of one purchase record, picked by company code and
' DATA_NO, from the D31_SIR_HD header and D32_SIR_BD lines into R31_SOUKO_HIN and R33_LOT, and
' deletes those rows again. It also adds and deletes R23_KESAI_YOTEI rows and raises the HINDO
' counter on M34_CHOKUSOSAKI. Every method sends one statement through the shared m_Com01.RunSql
' and maps its Com01Err result to a message in PO_ErrMsg. Each returns 0 on success and -255 on
' any failure or exception. The caller sets the order of calls: each Delete method removes the
' rows that its Insert partner writes for the same key.
Option Strict Off
Option Explicit On

Imports System.Text

Partial Public Class CLS_D31_Sir

    ''' <summary>
    ''' Copies every qualifying line of purchase record PI_DataNo into R31_SOUKO_HIN with one INSERT
    ''' ... SELECT, so the database does all the row work and nothing is read back into this code.
    ''' PI_KakouFl decides whether quantities are signed copies or zeros, and PI_MntYmd is stamped
    ''' as both TRK_YMD and MNT_YMD.
    ''' </summary>
    Private Function Insert_R31_SOUKO_HIN(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByVal PI_KakouFl As FKDef.genmKakouFl, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        Dim SbSQL As New StringBuilder
        Dim RecCount As Integer         'テーブル処理件数
        Dim iRtn As Com01Def.Com01Err

        ' Starts as -255 and is set to 0 only after RunSql reports Ok, so any early Exit Function
        ' or caught exception leaves the failure code.
        Insert_R31_SOUKO_HIN = -255

        Try
            PO_ErrMsg = ""
            SbSQL.Length = 0

            SbSQL.AppendLine(" INSERT INTO R31_SOUKO_HIN ")
            SbSQL.AppendLine(" ( ")
            SbSQL.AppendLine(" KAISYA_CD, ")
            SbSQL.AppendLine(" SOUKO_CD, ")
            SbSQL.AppendLine(" HIN_CD, ")
            SbSQL.AppendLine(" SUNPOU_1, ")
            SbSQL.AppendLine(" SUNPOU_2, ")
            SbSQL.AppendLine(" SUNPOU_3, ")
            SbSQL.AppendLine(" SUNPOU_4, ")
            SbSQL.AppendLine(" LOT_RENBAN, ")
            SbSQL.AppendLine(" LOT_NO, ")
            SbSQL.AppendLine(" DEN_YMD, ")
            SbSQL.AppendLine(" INOUT_YMD, ")
            SbSQL.AppendLine(" DEN_BNR_CD, ")
            SbSQL.AppendLine(" DATA_NO, ")
            SbSQL.AppendLine(" DEN_NO, ")
            SbSQL.AppendLine(" MEI_SEQ, ")
            SbSQL.AppendLine(" DENKU_CD, ")
            SbSQL.AppendLine(" SUR, ")
            SbSQL.AppendLine(" JUR, ")
            SbSQL.AppendLine(" NAGASA, ")
            SbSQL.AppendLine(" ZEIOFF, ")
            SbSQL.AppendLine(" URI_TANKA, ")
            SbSQL.AppendLine(" URI_KIN, ")
            SbSQL.AppendLine(" G_TANKA_KBN, ")
            SbSQL.AppendLine(" SIR_LINE_NO, ")
            SbSQL.AppendLine(" SIR_TNK_SUR, ")
            SbSQL.AppendLine(" SIR_TNK_JUR, ")
            SbSQL.AppendLine(" CALC_SUR_GENTANKA, ")
            SbSQL.AppendLine(" CALC_JUR_GENTANKA, ")
            SbSQL.AppendLine(" TRK_YMD, ")
            SbSQL.AppendLine(" MNT_YMD, ")
            SbSQL.AppendLine(" INPMAN ")
            SbSQL.AppendLine(" ) ")
            ' INSERT ... SELECT pairs columns by position, not by alias, so each select item below
            ' must stay in the same order as the column list above.
            SbSQL.AppendLine(" SELECT  ")
            SbSQL.AppendLine(" B.KAISYA_CD, ")
            SbSQL.AppendLine(" B.SOUKO_CD, ")
            SbSQL.AppendLine(" B.HIN_CD, ")
            SbSQL.AppendLine(" B.SUNPOU_1, ")
            SbSQL.AppendLine(" B.SUNPOU_2, ")
            SbSQL.AppendLine(" B.SUNPOU_3, ")
            SbSQL.AppendLine(" B.SUNPOU_4, ")
            SbSQL.AppendLine(" B.LOT_RENBAN, ")
            SbSQL.AppendLine(" B.LOT_NO, ")
            SbSQL.AppendLine(" H.DEN_YMD AS DEN_YMD, ")
            ' The in/out date is HAIT_YMD when it has non-blank text and falls back to the
            ' header's DEN_YMD when HAIT_YMD trims to ''.
            SbSQL.AppendLine(" (CASE RTRIM(H.HAIT_YMD) ")
            SbSQL.AppendLine("   WHEN '' THEN H.DEN_YMD ")
            SbSQL.AppendLine("   ELSE H.HAIT_YMD ")
            SbSQL.AppendLine("  END) AS INOUT_YMD, ")
            ' Every row written here gets DEN_BNR_CD '1'; Delete_R31_SOUKO_HIN removes rows by
            ' that same literal, so the two must change together.
            SbSQL.AppendLine(" '1' AS DEN_BNR_CD, ")
            SbSQL.AppendLine(" B.DATA_NO, ")
            SbSQL.AppendLine(" H.DEN_NO, ")
            SbSQL.AppendLine(" B.MEI_SEQ, ")
            SbSQL.AppendLine(" B.DENKU_CD, ")

            ' For Kakou lines all three quantities are written as 0, so no sign factor is applied
            ' to them.
            If PI_KakouFl = FKDef.genmKakouFl.Kakou Then
                '明細金額　削除分（加工売上伝票の場合には、符号対応不要）
                SbSQL.AppendLine(" 0 AS SUR, ")
                SbSQL.AppendLine(" 0 AS JUR, ")
                ' The alias SIR_NAGASA does not matter: by position this value fills the NAGASA
                ' column.
                SbSQL.AppendLine(" 0 AS SIR_NAGASA, ")
            Else
                ' The stored quantity is the line's INSU times both C06 sign factors. For example,
                ' INSU 10 with SUR_FUGO 1 and ZAIK_FUGO -1 gives SUR -10, and if both factors are
                ' -1 it stays +10.
                SbSQL.AppendLine(" B.INSU * C06.SUR_FUGO * C06.ZAIK_FUGO AS SUR, ")
                SbSQL.AppendLine(" B.JUR * C06.SUR_FUGO * C06.ZAIK_FUGO AS JUR, ")
                SbSQL.AppendLine(" B.SIR_NAGASA * C06.SUR_FUGO * C06.ZAIK_FUGO AS SIR_NAGASA, ")
            End If
            ' For G_TANKA_KBN 'K' the amount is JUR times TANKA; any other kind uses INSU times
            ' TANKA. When that quantity or TANKA is 0, the line's own B.ZEIOFF is used instead.
            SbSQL.AppendLine(" (CASE B.G_TANKA_KBN WHEN 'K' THEN  ")
            ' The literal 2 is concatenated into the SQL text. When TAX_PROC_FL equals it, the
            ' product is divided by (1 + ZEIRIT/100) to take the tax out; any other flag keeps the
            ' product as it is.
            SbSQL.AppendLine(" 		CASE WHEN B.JUR =0 OR B.TANKA = 0 THEN B.ZEIOFF ELSE CASE H.TAX_PROC_FL WHEN " & 2 & " THEN (B.JUR * B.TANKA) / (1 +(B.ZEIRIT / 100)) ELSE (B.JUR * B.TANKA) END END ")
            SbSQL.AppendLine(" ELSE ")
            SbSQL.AppendLine(" 		CASE WHEN B.INSU =0 OR B.TANKA = 0 THEN B.ZEIOFF ELSE CASE H.TAX_PROC_FL WHEN " & 2 & " THEN (B.INSU * B.TANKA) / (1 +(B.ZEIRIT / 100)) ELSE (B.INSU * B.TANKA) END END ")
            ' The whole amount then carries the same two sign factors as the quantities. For
            ' example, G_TANKA_KBN 'K', JUR 50, TANKA 100 and a flag other than 2 give 5000, and
            ' with ZAIK_FUGO -1 and SUR_FUGO 1 the stored ZEIOFF is -5000.
            SbSQL.AppendLine(" END) * C06.SUR_FUGO * C06.ZAIK_FUGO AS ZEIOFF, ")
            SbSQL.AppendLine(" 0 AS URI_TANKA, ")
            SbSQL.AppendLine(" 0 AS URI_KIN, ")
            SbSQL.AppendLine(" B.G_TANKA_KBN, ")
            SbSQL.AppendLine(" B.LINE_NO, ")
            ' For 'P' lines the per-piece unit price is TANKA itself, with tax taken out in the
            ' same way when TAX_PROC_FL is 2.
            SbSQL.AppendLine(" CASE B.G_TANKA_KBN WHEN 'P' THEN CASE H.TAX_PROC_FL WHEN " & 2 & " THEN B.TANKA / (1 +(B.ZEIRIT / 100)) ELSE B.TANKA END  ")
            ' Otherwise it is ZEIOFF divided by INSU, with INSU 0 giving 0 so the division never
            ' hits zero. SQL cannot use a select-list alias inside the same list, so this ZEIOFF
            ' is a column of the joined tables, not the signed amount computed above.
            SbSQL.AppendLine(" ELSE CASE B.INSU WHEN 0 THEN 0 ELSE ZEIOFF / B.INSU END END AS SIR_TNK_SUR, ")
            ' It mirrors SIR_TNK_SUR for weight: 'K' lines take TANKA (net of tax when the flag is
            ' 2), and other kinds divide ZEIOFF by JUR, with JUR 0 giving 0.
            SbSQL.AppendLine(" CASE B.G_TANKA_KBN WHEN 'K' THEN CASE H.TAX_PROC_FL WHEN " & 2 & " THEN B.TANKA / (1 +(B.ZEIRIT / 100)) ELSE B.TANKA END  ")
            SbSQL.AppendLine(" ELSE CASE B.JUR WHEN 0 THEN 0 ELSE ZEIOFF / B.JUR END END AS SIR_TNK_JUR, ")
            ' The line's tax-excluded unit costs are copied only when ZAIK_FUGO is -1; every other
            ' sign writes 0 to both CALC_*_GENTANKA columns.
            SbSQL.AppendLine(" CASE C06.ZAIK_FUGO WHEN -1 THEN B.SUR_TANKA_ZEIOFF ELSE 0 END AS CALC_SUR_GENTANKA,  ")
            SbSQL.AppendLine(" CASE C06.ZAIK_FUGO WHEN -1 THEN B.JUR_TANKA_ZEIOFF ELSE 0 END AS CALC_JUR_GENTANKA, ")
            ' Text values are embedded as SQL literals, with each single quote doubled so the
            ' value cannot end the literal early.
            SbSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS TRK_YMD, ")
            SbSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS MNT_YMD, ")
            ' The entry user comes from the global gstrInpMan, not from the line's own INPMAN.
            SbSQL.AppendLine(" '" & Replace(gstrInpMan, "'", "''") & "' AS INPMAN ")
            SbSQL.AppendLine(" FROM D31_SIR_HD AS H ")
            ' Header and lines match on DATA_NO, and both are limited to PI_KaisyaCd (B here, H in
            ' the WHERE).
            SbSQL.AppendLine(" INNER JOIN D32_SIR_BD AS B ON ")
            SbSQL.AppendLine(" B.DATA_NO = H.DATA_NO AND ")
            SbSQL.AppendLine(" B.KAISYA_CD ='" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            ' C06 is matched on the line's DENKU_CD within the same company and supplies the sign
            ' factors used above.
            SbSQL.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
            SbSQL.AppendLine(" C06.DENKU_CD = B.DENKU_CD AND ")
            SbSQL.AppendLine(" C06.KAISYA_CD ='" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            ' Only lines that name both a SOUKO_CD and a HIN_CD are copied.
            SbSQL.AppendLine(" WHERE  ")
            SbSQL.AppendLine(" H.DATA_NO = " & PI_DataNo & " AND ")
            SbSQL.AppendLine(" B.SOUKO_CD <>'' AND ")
            SbSQL.AppendLine(" B.HIN_CD <>'' AND ")
            ' Lines whose DENKU_CD has a 0 sign factor are skipped. Lines with no C06 match also
            ' drop out, because comparing NULL with 0 is never true, so the LEFT JOIN acts like an
            ' inner join here.
            SbSQL.AppendLine(" C06.SUR_FUGO <> 0 AND ")
            SbSQL.AppendLine(" C06.ZAIK_FUGO <>0 AND ")
            SbSQL.AppendLine(" H.KAISYA_CD ='" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            ' RecCount is filled but never checked, so a record with no qualifying lines inserts
            ' nothing and still counts as success.
            iRtn = m_Com01.RunSql(SbSQL.ToString, RecCount)

            ' Primary-key clashes and lock failures get their own messages, and every other non-Ok
            ' code gets a general one. Each of these paths exits with the function still at -255.
            Select Case iRtn
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & _
                                "(倉庫商品累計　" & _
                                "仕入データNo[" & PI_DataNo & "]" & _
                                ")"
                    Exit Function
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(倉庫商品累計　" & _
                                "仕入データNo[" & PI_DataNo & "]" & _
                                ")"
                    Exit Function
                Case Com01Def.Com01Err.Ok
                Case Else
                    PO_ErrMsg = "倉庫商品累計の追加に失敗しました。" & vbCrLf & _
                                "(倉庫商品累計　" & _
                                "仕入データNo[" & PI_DataNo & "]" & _
                                ")"
                    Exit Function
            End Select

            Insert_R31_SOUKO_HIN = 0

        Catch excExcept As Exception
            ' Frame 0 of a new StackTrace is this method, so the message ends with this class and
            ' function name after the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = excExcept.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' Removes every R31_SOUKO_HIN row of DEN_BNR_CD '1' for one DATA_NO and company, which is
    ''' exactly the set Insert_R31_SOUKO_HIN writes. Running it first stops a repeated insert for
    ''' the same record from adding a second copy of each line.
    ''' </summary>
    Private Function Delete_R31_SOUKO_HIN(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByRef PO_ErrMsg As String) As Integer

        Dim SqlStr As String            '削除用ＳＱＬ文
        Dim RecCount As Integer         'テーブル処理件数
        Dim iRtn As Com01Def.Com01Err

        Delete_R31_SOUKO_HIN = -255

        Try
            PO_ErrMsg = ""

            SqlStr = ""
            SqlStr = SqlStr & "DELETE FROM R31_SOUKO_HIN "
            SqlStr = SqlStr & "WHERE "
            SqlStr = SqlStr & " DEN_BNR_CD = '1' AND "
            SqlStr = SqlStr & " DATA_NO = " & PI_DataNo & " AND "
            SqlStr = SqlStr & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            ' A delete that matches no rows is not treated as an error here, because RecCount is
            ' ignored and only the Com01Err code is checked.
            iRtn = m_Com01.RunSql(SqlStr, RecCount)

            Select Case iRtn
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(倉庫商品累計　" & _
                                "仕入データNo[" & PI_DataNo & "]" & _
                                ")"
                Case Else
                    PO_ErrMsg = "倉庫商品累計の更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(倉庫商品累計　" & _
                                "仕入データNo[" & PI_DataNo & "]" & _
                                ")"
            End Select

            ' The Select Case only sets the message, and this check is what turns any non-Ok code
            ' into a -255 return.
            If iRtn <> Com01Def.Com01Err.Ok Then
                Exit Function
            End If

            Delete_R31_SOUKO_HIN = 0

        Catch excExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = excExcept.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' Copies purchase lines of one DATA_NO into R33_LOT with one INSERT ... SELECT, one row per
    ''' line. There is no join to C06, so LOT_INSU and LOT_JUR are copied unsigned. A failure
    ''' returns -255 with PO_ErrMsg set, as in Insert_R31_SOUKO_HIN.
    ''' </summary>
    Private Function Insert_R33_LOT(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        Dim SbSQL As New StringBuilder
        Dim RecCount As Integer         'テーブル処理件数
        Dim iRtn As Com01Def.Com01Err

        Insert_R33_LOT = -255

        Try
            PO_ErrMsg = ""
            SbSQL.Length = 0

            SbSQL.AppendLine("INSERT INTO R33_LOT ")
            SbSQL.AppendLine("(KAISYA_CD, ")
            SbSQL.AppendLine("LOT_RENBAN, ")
            SbSQL.AppendLine("ORG_LOT_RENBAN, ")
            SbSQL.AppendLine("DEN_BNR_CD, ")
            SbSQL.AppendLine("DATA_NO, ")
            SbSQL.AppendLine("MEI_SEQ, ")
            SbSQL.AppendLine("LOT_NO, ")
            SbSQL.AppendLine("LOT_IN_YMD, ")
            SbSQL.AppendLine("G_TANKA_KBN, ")
            SbSQL.AppendLine("KIKAKU, ")
            SbSQL.AppendLine("BIKOU, ")
            SbSQL.AppendLine("MILL_NO, ")
            SbSQL.AppendLine("LOT_SUR_GENTANKA, ")
            SbSQL.AppendLine("LOT_JUR_GENTANKA, ")
            SbSQL.AppendLine("LOT_SUNPOU_1, ")
            SbSQL.AppendLine("LOT_SUNPOU_2, ")
            SbSQL.AppendLine("LOT_SUNPOU_4, ")
            SbSQL.AppendLine("LOT_INSU, ")
            SbSQL.AppendLine("LOT_JUR, ")
            SbSQL.AppendLine("TRK_YMD, ")
            SbSQL.AppendLine("MNT_YMD, ")
            SbSQL.AppendLine("INPMAN) ")

            SbSQL.AppendLine("SELECT  ")
            SbSQL.AppendLine("B.KAISYA_CD, ")
            SbSQL.AppendLine("B.LOT_RENBAN, ")
            ' ORG_LOT_RENBAN wraps the numeric lot number in 'S' and 'E'; for example, LOT_RENBAN
            ' 42 becomes 'S42E'.
            SbSQL.AppendLine("'S' + CAST(B.LOT_RENBAN AS VARCHAR) + 'E' AS ORG_LOT_RENBAN, ")
            SbSQL.AppendLine("'1' AS DEN_BNR_CD, ")
            SbSQL.AppendLine("B.DATA_NO, ")
            SbSQL.AppendLine("B.MEI_SEQ, ")
            SbSQL.AppendLine("B.LOT_NO, ")
            ' LOT_IN_YMD uses the same HAIT_YMD-else-DEN_YMD rule as INOUT_YMD in R31_SOUKO_HIN,
            ' so both tables give a line the same date.
            SbSQL.AppendLine(" (CASE RTRIM(H.HAIT_YMD) ")
            SbSQL.AppendLine(" WHEN '' THEN H.DEN_YMD ")
            SbSQL.AppendLine(" ELSE H.HAIT_YMD ")
            SbSQL.AppendLine(" END) AS LOT_IN_YMD, ")
            SbSQL.AppendLine("B.G_TANKA_KBN, ")
            SbSQL.AppendLine("B.KIKAKU, ")
            SbSQL.AppendLine("B.BIKOU, ")
            SbSQL.AppendLine("B.MILL_NO, ")

            ' By position, the line's SUR_TANKA_ZEIOFF and JUR_TANKA_ZEIOFF fill LOT_SUR_GENTANKA
            ' and LOT_JUR_GENTANKA.
            SbSQL.AppendLine("B.SUR_TANKA_ZEIOFF, ")
            SbSQL.AppendLine("B.JUR_TANKA_ZEIOFF, ")

            ' Only SUNPOU_1, 2 and 4 are carried into the lot row; no LOT_SUNPOU_3 column is
            ' written.
            SbSQL.AppendLine("B.SUNPOU_1, ")
            SbSQL.AppendLine("B.SUNPOU_2, ")
            SbSQL.AppendLine("B.SUNPOU_4, ")
            SbSQL.AppendLine("B.INSU, ")
            SbSQL.AppendLine("B.JUR, ")
            SbSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS TRK_YMD, ")
            SbSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS MNT_YMD, ")
            ' Unlike the other inserts in this class, the entry user here comes from the line's
            ' own INPMAN and not from gstrInpMan.
            SbSQL.AppendLine(" B.INPMAN ")
            SbSQL.AppendLine("FROM D31_SIR_HD AS H  ")
            SbSQL.AppendLine("INNER JOIN D32_SIR_BD AS B ON ")
            SbSQL.AppendLine("B.DATA_NO = H.DATA_NO AND  ")
            SbSQL.AppendLine("B.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            SbSQL.AppendLine("WHERE  ")
            SbSQL.AppendLine("B.DATA_NO = " & PI_DataNo & " AND  ")
            ' Only lines with DENKU_CD '110' or '120' and a non-zero LOT_RENBAN get a lot row, so
            ' a record with none of these inserts nothing and still returns 0.
            SbSQL.AppendLine("B.DENKU_CD IN ('110','120') AND ")
            SbSQL.AppendLine("B.LOT_RENBAN <> 0 AND ")
            SbSQL.AppendLine("H.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            iRtn = m_Com01.RunSql(SbSQL.ToString, RecCount)

            Select Case iRtn
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & _
                                "(Lot管理ﾃｰﾌﾞﾙ　" & _
                                "仕入データNo[" & PI_DataNo & "]" & _
                                ")"
                    Exit Function
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(Lot管理ﾃｰﾌﾞﾙ　" & _
                                "仕入データNo[" & PI_DataNo & "]" & _
                                ")"
                    Exit Function
                Case Com01Def.Com01Err.Ok
                Case Else
                    PO_ErrMsg = "在庫管理テーブルの追加に失敗しました。" & vbCrLf & _
                                "(Lot管理ﾃｰﾌﾞﾙ　" & _
                                "仕入データNo[" & PI_DataNo & "]" & _
                                ")"
                    Exit Function
            End Select

            Insert_R33_LOT = 0


        Catch excExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = excExcept.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' Removes the R33_LOT rows that Insert_R33_LOT writes for one DATA_NO and company, matched by
    ''' the same DEN_BNR_CD '1'. It returns 0 on Ok and -255 with a message otherwise.
    ''' </summary>
    Private Function Delete_R33_LOT(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByRef PO_ErrMsg As String) As Integer

        Dim SbSQL As New StringBuilder
        Dim RecCount As Integer         'テーブル処理件数
        Dim iRtn As Com01Def.Com01Err

        Delete_R33_LOT = -255

        Try

            PO_ErrMsg = ""
            SbSQL.Length = 0

            SbSQL.AppendLine("DELETE FROM R33_LOT ")
            SbSQL.AppendLine("WHERE ")
            SbSQL.AppendLine("DEN_BNR_CD = '1' AND ")
            SbSQL.AppendLine("DATA_NO = " & PI_DataNo & " AND ")
            SbSQL.AppendLine("KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            iRtn = m_Com01.RunSql(SbSQL.ToString, RecCount)

            Select Case iRtn
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "(Lot管理ﾃｰﾌﾞﾙ　" & _
                                "仕入データNo[" & PI_DataNo & "]" & _
                                ")"
                Case Else
                    PO_ErrMsg = "倉(Lot管理ﾃｰﾌﾞﾙの削除に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & vbCrLf & "((Lot管理ﾃｰﾌﾞﾙ　" & _
                                "仕入データNo[" & PI_DataNo & "]" & _
                                ")"
            End Select

            If iRtn <> Com01Def.Com01Err.Ok Then
                Exit Function
            End If

            Delete_R33_LOT = 0

        Catch excExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = excExcept.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' Inserts one R23_KESAI_YOTEI row from the fields of PI_Struct with a VALUES list; the
    ''' structure is only read, even though it is passed ByRef.
    ''' </summary>
    Private Function Insert_R23_KESAI_YOTEI(ByRef PI_Struct As typKaisyuYotei, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        Dim SqlStr As String            '追加用ＳＱＬ文
        Dim RecCount As Integer         'テーブル処理件数
        Dim iRtn As Com01Def.Com01Err

        Insert_R23_KESAI_YOTEI = -255

        Try
            PO_ErrMsg = ""

            SqlStr = ""
            SqlStr = SqlStr & "INSERT INTO R23_KESAI_YOTEI ("
            SqlStr = SqlStr & " KAISYA_CD, "
            SqlStr = SqlStr & " SIHSK_CD, "
            SqlStr = SqlStr & " DATA_NO, "
            SqlStr = SqlStr & " SIME_YMD, "
            SqlStr = SqlStr & " KAISYU_YMD, "
            SqlStr = SqlStr & " KAISYU_SYU_FL, "
            SqlStr = SqlStr & " KAISYU_KIN, "
            SqlStr = SqlStr & " UTI_KAIK_KIN, "
            SqlStr = SqlStr & " UTI_MIHA_KIN, "
            SqlStr = SqlStr & " TRK_YMD, "
            SqlStr = SqlStr & " MNT_YMD, "
            SqlStr = SqlStr & " INPMAN "
            SqlStr = SqlStr & ") VALUES ("
            ' The code fields and dates are quoted with single quotes doubled, while DATA_NO,
            ' KAISYU_SYU_FL and the three amount fields are concatenated as bare SQL literals.
            SqlStr = SqlStr & " '" & Replace(PI_Struct.KAISYA_CD, "'", "''") & "', "
            SqlStr = SqlStr & " '" & Replace(PI_Struct.SIHSK_CD, "'", "''") & "', "
            SqlStr = SqlStr & " " & PI_Struct.DATA_NO & ", "
            SqlStr = SqlStr & " '" & Replace(PI_Struct.SIME_YMD, "'", "''") & "', "
            SqlStr = SqlStr & " '" & Replace(PI_Struct.KAISYU_YMD, "'", "''") & "', "
            SqlStr = SqlStr & " " & PI_Struct.KAISYU_SYU_FL & ", "
            SqlStr = SqlStr & " " & PI_Struct.KAISYU_KIN & ", "
            SqlStr = SqlStr & " " & PI_Struct.UTI_KAIK_KIN & ", "
            SqlStr = SqlStr & " " & PI_Struct.UTI_MIHA_KIN & ", "
            SqlStr = SqlStr & " '" & Replace(PI_MntYmd, "'", "''") & "', "
            SqlStr = SqlStr & " '" & Replace(PI_MntYmd, "'", "''") & "', "
            SqlStr = SqlStr & " '" & Replace(gstrInpMan, "'", "''") & "' "
            SqlStr = SqlStr & ")"

            ' The error messages below name the payee, DATA_NO, closing date and collection date,
            ' so a failed row can be identified from the message alone.
            iRtn = m_Com01.RunSql(SqlStr, RecCount)

            Select Case iRtn
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & _
                                "(決済予定データ　" & _
                                "支払先コード[" & PI_Struct.SIHSK_CD & "]　" & _
                                "仕入データNo[" & PI_Struct.DATA_NO & "]　" & _
                                "支払締日[" & PI_Struct.SIME_YMD & "]　" & _
                                "回収予定日[" & PI_Struct.KAISYU_YMD & "]" & _
                                ")"
                    Exit Function
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & _
                                "(決済予定データ　" & _
                                "支払先コード[" & PI_Struct.SIHSK_CD & "]　" & _
                                "仕入データNo[" & PI_Struct.DATA_NO & "]　" & _
                                "支払締日[" & PI_Struct.SIME_YMD & "]　" & _
                                "回収予定日[" & PI_Struct.KAISYU_YMD & "]" & _
                                ")"
                    Exit Function
                Case Com01Def.Com01Err.Ok
                Case Else
                    PO_ErrMsg = "決済予定データの追加に失敗しました。" & vbCrLf & _
                                "(決済予定データ　" & _
                                "支払先コード[" & PI_Struct.SIHSK_CD & "]　" & _
                                "仕入データNo[" & PI_Struct.DATA_NO & "]　" & _
                                "支払締日[" & PI_Struct.SIME_YMD & "]　" & _
                                "回収予定日[" & PI_Struct.KAISYU_YMD & "]" & _
                                ")"
                    Exit Function
            End Select

            Insert_R23_KESAI_YOTEI = 0

        Catch excExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = excExcept.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' This overload deletes every R23_KESAI_YOTEI row for one payee and closing date in the
    ''' company, whatever their DATA_NO. The other overload deletes by DATA_NO instead.
    ''' </summary>
    Public Function Delete_R23_KESAI_YOTEI(ByVal PI_KaisyaCd As String, ByVal PI_SihskCd As String, ByVal PI_SimeYmd As String, ByRef PO_ErrMsg As String) As Integer

        Dim SqlStr As String            '削除用ＳＱＬ文
        Dim RecCount As Integer         'テーブル処理件数
        Dim iRtn As Com01Def.Com01Err

        Delete_R23_KESAI_YOTEI = -255

        Try
            PO_ErrMsg = ""

            SqlStr = ""
            SqlStr = SqlStr & "DELETE FROM R23_KESAI_YOTEI "
            SqlStr = SqlStr & "WHERE "
            SqlStr = SqlStr & " SIHSK_CD = '" & Replace(PI_SihskCd, "'", "''") & "' AND "
            ' The closing date is passed through Com06_DDto99 before matching, while the error
            ' messages show PI_SimeYmd as the caller gave it.
            SqlStr = SqlStr & " SIME_YMD = '" & Replace(Com06_DDto99(PI_SimeYmd), "'", "''") & "' AND "
            SqlStr = SqlStr & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            iRtn = m_Com01.RunSql(SqlStr, RecCount)

            Select Case iRtn
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                                "(決済予定データ　" & _
                                "支払先コード[" & PI_SihskCd & "]　" & _
                                "支払締日[" & PI_SimeYmd & "]" & _
                                ")"
                Case Else
                    PO_ErrMsg = "決済予定データの更新に失敗しました。" & vbCrLf & _
                                "(決済予定データ　" & _
                                "支払先コード[" & PI_SihskCd & "]　" & _
                                "支払締日[" & PI_SimeYmd & "]" & _
                                ")"
            End Select

            If iRtn <> Com01Def.Com01Err.Ok Then
                Exit Function
            End If

            Delete_R23_KESAI_YOTEI = 0

        Catch excExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = excExcept.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' This overload deletes every R23_KESAI_YOTEI row for one DATA_NO in the company, whatever the
    ''' payee or dates. An empty match still returns 0 when RunSql reports Ok.
    ''' </summary>
    Public Function Delete_R23_KESAI_YOTEI(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByRef PO_ErrMsg As String) As Integer

        Dim SqlStr As String            '削除用ＳＱＬ文
        Dim RecCount As Integer         'テーブル処理件数
        Dim iRtn As Com01Def.Com01Err

        Delete_R23_KESAI_YOTEI = -255

        Try
            PO_ErrMsg = ""

            SqlStr = ""
            SqlStr = SqlStr & "DELETE FROM R23_KESAI_YOTEI "
            SqlStr = SqlStr & "WHERE "
            SqlStr = SqlStr & " DATA_NO = " & PI_DataNo & " AND "
            SqlStr = SqlStr & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            iRtn = m_Com01.RunSql(SqlStr, RecCount)

            Select Case iRtn
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                                "(決済予定データ　" & _
                                "仕入データNo[" & PI_DataNo & "]" & _
                                ")"
                Case Else
                    PO_ErrMsg = "決済予定データの更新に失敗しました。" & vbCrLf & _
                                "(決済予定データ　" & _
                                "仕入データNo[" & PI_DataNo & "]" & _
                                ")"
            End Select

            If iRtn <> Com01Def.Com01Err.Ok Then
                Exit Function
            End If

            Delete_R23_KESAI_YOTEI = 0

        Catch excExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = excExcept.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

    End Function

    '************************************************************************************************
    '*　処理名　：　直送先マスタを更新する
    '*
    '*　機能　：　直送先マスタのレコード使用頻度をインクリメントする
    '************************************************************************************************
    Private Function Update_M34_CHOKUSOSAKI(ByVal PI_KaisyaCd As String, ByVal PI_ChokusoCd As String, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        Dim SqlStr As String            '更新用ＳＱＬ文
        Dim RecCount As Integer         'テーブル処理件数
        Dim iRtn As Com01Def.Com01Err

        Update_M34_CHOKUSOSAKI = -255

        Try
            PO_ErrMsg = ""

            SqlStr = ""
            SqlStr = SqlStr & "UPDATE M34_CHOKUSOSAKI SET "
            SqlStr = SqlStr & " HINDO = (HINDO + 1) "
            SqlStr = SqlStr & "WHERE "
            SqlStr = SqlStr & " CHOKUSO_CD = '" & Replace(PI_ChokusoCd, "'", "''") & "' AND "
            ' If no row matches the direct-delivery code, nothing changes and the function still
            ' returns 0, because RecCount is not checked.
            SqlStr = SqlStr & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            iRtn = m_Com01.RunSql(SqlStr, RecCount)

            Select Case iRtn
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                                "(直送先マスタ　" & _
                                "直送先コード[" & PI_ChokusoCd & "]" & _
                                ")"
                Case Else
                    PO_ErrMsg = "直送先マスタの更新に失敗しました。" & vbCrLf & _
                                "(直送先マスタ　" & _
                                "直送先コード[" & PI_ChokusoCd & "]" & _
                                ")"
            End Select

            ' Both the lock and general failure paths leave the function at -255 through this
            ' check after the message is built.
            If iRtn <> Com01Def.Com01Err.Ok Then
                Exit Function
            End If

            Update_M34_CHOKUSOSAKI = 0

        Catch excExcept As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = excExcept.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

    End Function

End Class
