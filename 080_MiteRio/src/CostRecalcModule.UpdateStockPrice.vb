Option Strict Off
Option Explicit On

Imports System.Text
Imports System.Data.SqlClient

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fld


Partial Module CostRecalcModule

    ''' <summary>商品マスタの単価（最終仕入単価）を更新します</summary>
    Public Function UpdateM52ZaiTnk_LastSir(ByRef PO_ErrMsg As String) As Integer
        ' StringBuilder is emptied with Length = 0 before each statement is built.
        Dim SQL As New StringBuilder()
        ' Return code starts at -255 and becomes 0 only after RunSql reports no negative result,
        ' so a failed statement and a caught exception both return -255 with PO_ErrMsg filled.
        Dim iRtn As Integer = -255

        Try
            PO_ErrMsg = ""
            SQL.Length = 0
            ' Sets both stock unit prices of M52_HIN from the last-purchase row S_LST_TNK;
            ' products with another costing method, or with no S_LST_TNK row, are filtered out by
            ' the outer WHERE and keep their current prices.
            SQL.AppendLine(" UPDATE M52_HIN SET ")
            SQL.AppendLine(" SUR_ZAI_TNK =S_LST_TNK.SUR_TANKA, ")
            SQL.AppendLine(" JUR_ZAI_TNK =S_LST_TNK.JUR_TANKA ")
            SQL.AppendLine(" FROM M52_HIN AS HN  ")
            '最終仕入単価を求める
            '最終仕入伝票の単価
            SQL.AppendLine(" LEFT JOIN( ")
            SQL.AppendLine(" SELECT  ")
            SQL.AppendLine(" SB.HIN_CD, ")
            SQL.AppendLine(" SB.INSU, ")
            SQL.AppendLine(" SB.JUR, ")
            SQL.AppendLine(" SB.ZEIOFF, ")
            ' Unit price is the tax-excluded amount divided by quantity (INSU) or by weight (JUR),
            ' rounded to gKetaTANKA_SYOSU_CALC decimals; NULLIF turns a zero divisor into NULL and
            ' ISNULL then yields 0 instead of a divide-by-zero error. Example with 2 decimals:
            ' ZEIOFF 1000 and INSU 3 give 333.33, while INSU 0 gives 0.
            SQL.AppendLine(" ROUND(ISNULL(SB.ZEIOFF / NULLIF(SB.INSU,0) ,0)," & FK01.gKetaTANKA_SYOSU_CALC & ") AS SUR_TANKA, ")
            SQL.AppendLine(" ROUND(ISNULL(SB.ZEIOFF / NULLIF(SB.JUR,0) ,0)," & FK01.gKetaTANKA_SYOSU_CALC & ") AS JUR_TANKA ")
            SQL.AppendLine(" FROM D32_SIR_BD AS SB ")

            '最終仕入日付を求める
            SQL.AppendLine(" LEFT JOIN ( ")
            ' S_MAX_SIR_YMD holds the latest slip date per product over purchase lines with
            ' CHOKUSO_FL = 0 and KAKOU_FL = Sir, dated on or before the period end g_strKikanTo,
            ' whose slip category is not TANKA_UPD_FL = Nasi. It is joined by product code only,
            ' so a product with no such line cannot match S_MAX_DATA_NO and drops out at the final
            ' WHERE.
            SQL.AppendLine(" 	SELECT  ")
            SQL.AppendLine(" 	D32.HIN_CD, ")
            SQL.AppendLine(" 	MAX(D31.DEN_YMD) AS MAX_SIR_YMD ")
            SQL.AppendLine(" 	FROM D31_SIR_HD AS D31 ")
            SQL.AppendLine(" 	INNER JOIN D32_SIR_BD AS D32 ON D32.DATA_NO = D31.DATA_NO AND D32.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            SQL.AppendLine(" 	INNER JOIN C06_DENKU AS C06 ON C06.DENKU_CD = D32.DENKU_CD AND C06.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            SQL.AppendLine(" 	WHERE  ")
            SQL.AppendLine(" 	D32.CHOKUSO_FL = 0 AND  ")
            SQL.AppendLine(" 	D31.KAKOU_FL = " & FKDef.genmKakouFl.Sir & " AND  ")
            SQL.AppendLine(" 	D31.DEN_YMD<='" & MDL_Main.g_strKikanTo & "'  AND  ")
            SQL.AppendLine(" 	C06.TANKA_UPD_FL <> " & FKDef.genmTankaUpdFl.Nasi & " ")
            SQL.AppendLine(" 	GROUP BY  ")
            SQL.AppendLine(" 	D32.HIN_CD ")
            SQL.AppendLine(" 	) AS S_MAX_SIR_YMD ON SB.HIN_CD = S_MAX_SIR_YMD.HIN_CD ")

            '最終変更データNOを求める
            SQL.AppendLine(" 	LEFT JOIN( ")
            ' S_MAX_DATA_NO holds, per product, the highest DATA_NO among headers whose CHG_YMD
            ' equals the product's latest CHG_YMD from S_CHG_YMD. When several slips share that
            ' change date, the larger DATA_NO wins. This outer part filters only on KAKOU_FL and
            ' company, so the date, direct-delivery and category conditions act through S_CHG_YMD.
            SQL.AppendLine(" 	SELECT  ")
            SQL.AppendLine(" 	S_CHG_YMD.HIN_CD, ")
            SQL.AppendLine(" 	MAX(D31.DATA_NO) AS MAX_DATA_NO ")
            SQL.AppendLine(" 	FROM ")
            SQL.AppendLine(" 	D31_SIR_HD AS D31 ")
            SQL.AppendLine(" 	INNER JOIN D32_SIR_BD AS D32 ON D31.DATA_NO = D32.DATA_NO AND D32.KAISYA_CD='" & FK01.gstrKaiCd & "' ")
            '최종수정일자를 구하기위한 서브쿼리
            SQL.AppendLine(" 	INNER JOIN ( ")
            ' The same four conditions as S_MAX_SIR_YMD apply here: not direct delivery, purchase
            ' flag, slip date up to the period end, and a category that updates prices.
            SQL.AppendLine(" 		SELECT  ")
            SQL.AppendLine(" 		D32.HIN_CD, ")
            SQL.AppendLine(" 		MAX(D31.CHG_YMD) AS MAX_CHG_YMD ")
            SQL.AppendLine(" 		FROM D31_SIR_HD AS D31 ")
            SQL.AppendLine(" 		INNER JOIN D32_SIR_BD AS D32 ON D32.DATA_NO = D31.DATA_NO AND D32.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            SQL.AppendLine(" 		INNER JOIN C06_DENKU AS C06 ON C06.DENKU_CD = D32.DENKU_CD AND C06.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            SQL.AppendLine(" 		WHERE  ")
            SQL.AppendLine(" 	D32.CHOKUSO_FL = 0 AND  ")
            SQL.AppendLine(" 		D31.KAKOU_FL = " & FKDef.genmKakouFl.Sir & " AND  ")
            SQL.AppendLine(" 		D31.DEN_YMD<='" & MDL_Main.g_strKikanTo & "'  AND  ")
            SQL.AppendLine(" 		C06.TANKA_UPD_FL <> " & FKDef.genmTankaUpdFl.Nasi & " ")
            SQL.AppendLine(" 		GROUP BY  ")
            SQL.AppendLine(" 		D32.HIN_CD ")
            SQL.AppendLine(" 	) AS S_CHG_YMD ON S_CHG_YMD.HIN_CD =D32.HIN_CD AND S_CHG_YMD.MAX_CHG_YMD=D31.CHG_YMD ")
            SQL.AppendLine(" 	WHERE  ")
            SQL.AppendLine(" 	D31.KAKOU_FL = " & FKDef.genmKakouFl.Sir & " AND D31.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            SQL.AppendLine(" 	GROUP BY  ")
            SQL.AppendLine(" 	S_CHG_YMD.HIN_CD ")
            SQL.AppendLine(" 	) AS S_MAX_DATA_NO ON S_MAX_DATA_NO.HIN_CD =S_MAX_SIR_YMD.HIN_CD ")

            '最終列NOを求める
            SQL.AppendLine(" 	LEFT JOIN ( ")
            ' S_MAX_LINE holds the highest LINE_NO per product and slip, so a product entered on
            ' several lines of the chosen slip resolves to its last line. It is matched on both
            ' the DATA_NO and the HIN_CD of S_MAX_DATA_NO.
            SQL.AppendLine(" 	SELECT  ")
            SQL.AppendLine(" 	D32.HIN_CD, ")
            SQL.AppendLine(" 	D32.DATA_NO, ")
            SQL.AppendLine(" 	MAX(D32.LINE_NO) AS MAX_LINE_NO ")
            SQL.AppendLine(" 	FROM D31_SIR_HD AS D31 ")
            SQL.AppendLine(" 	INNER JOIN D32_SIR_BD AS D32 ON D32.DATA_NO = D31.DATA_NO AND D32.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            SQL.AppendLine(" 	INNER JOIN C06_DENKU AS C06 ON C06.DENKU_CD = D32.DENKU_CD AND C06.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            SQL.AppendLine(" 	WHERE  ")
            SQL.AppendLine(" 	D32.CHOKUSO_FL = 0 AND  ")
            SQL.AppendLine(" 	D31.KAKOU_FL = 0 AND  ")
            SQL.AppendLine(" 	D31.DEN_YMD<='" & MDL_Main.g_strKikanTo & "'  AND  ")
            SQL.AppendLine(" 	C06.TANKA_UPD_FL <> " & FKDef.genmTankaUpdFl.Nasi & " ")
            SQL.AppendLine(" 	GROUP BY  ")
            SQL.AppendLine(" 	D32.HIN_CD,D32.DATA_NO ")
            SQL.AppendLine(" 	) AS S_MAX_LINE ON S_MAX_LINE.DATA_NO = S_MAX_DATA_NO.MAX_DATA_NO AND S_MAX_LINE.HIN_CD = S_MAX_DATA_NO.HIN_CD ")
            SQL.AppendLine(" WHERE  ")
            ' Keeps only the SB line whose slip number and line number equal the chosen maximums.
            ' A line with LINE_NO 256 is never taken, so a product whose last line is 256 gets no
            ' row.
            SQL.AppendLine(" SB.LINE_NO <>256 AND  ")
            SQL.AppendLine(" SB.DATA_NO = S_MAX_DATA_NO.MAX_DATA_NO AND  ")
            SQL.AppendLine(" SB.LINE_NO = S_MAX_LINE.MAX_LINE_NO ")
            SQL.AppendLine(" ) AS S_LST_TNK ")
            ' The company condition sits in the ON clause of this LEFT JOIN and only decides
            ' matching; the WHERE below repeats it to restrict the rows actually updated.
            SQL.AppendLine(" ON S_LST_TNK.HIN_CD = HN.HIN_CD AND HN.KAISYA_CD ='" & FK01.gstrKaiCd & "'  ")
            SQL.AppendLine(" WHERE  ")
            ' Only products with costing method LastSir are touched; the moving-average and
            ' monthly-average methods are handled by the two functions that follow.
            SQL.AppendLine(" HN.GENKA_HOU =" & FKDef.genmGenkaHou.LastSir & " AND ")
            ' A product is updated only when at least one new price rounds to a non-zero integer:
            ' SUR 0.4 with JUR 0.3 is skipped and the old prices stay, while SUR 0.6 with JUR 0 is
            ' written. With no S_LST_TNK row both values are NULL, the NOT(...) test is unknown,
            ' and the product is skipped too.
            SQL.AppendLine(" NOT(  ")
            SQL.AppendLine(" ROUND(S_LST_TNK.SUR_TANKA, 0)=0 AND ROUND(S_LST_TNK.JUR_TANKA, 0)=0")
            SQL.AppendLine(" ) AND  ")
            SQL.AppendLine(" HN.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

            ' Only a negative RunSql result counts as failure; Exit Try then skips iRtn = 0, so
            ' -255 is returned together with the message.
            If FK01.gcnnMain.RunSql(SQL.ToString, 0) < 0 Then
                PO_ErrMsg = "商品マスタの更新に失敗しました（最終仕入単価）"
                Exit Try
            End If
            iRtn = 0
        Catch ex As Exception
            ' StackTrace is created inside this function, so frame 0 is this function; the message
            ' carries the exception text, the declaring module type and the method name.
            Dim sTrace As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            Dim sFrame As System.Diagnostics.StackFrame = sTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sFrame.GetMethod().ReflectedType.ToString & vbNewLine & sFrame.GetMethod().Name
        End Try

        Return iRtn
    End Function

    ''' <summary>商品マスタの単価（倉庫別移動平均）を更新します</summary>
    Public Function UpdateM52ZaiTnk_SoukoMovingAvg(ByRef PO_ErrMsg As String) As Integer
        Dim SQL As New StringBuilder()
        Dim iRtn As Integer = -255

        Try
            PO_ErrMsg = ""
            SQL.Length = 0
            ' Follows the same update pattern as the last-purchase version, but the price is a
            ' cumulative average over every warehouse movement of the product rather than a single
            ' slip line.
            SQL.AppendLine(" UPDATE M52_HIN SET ")
            SQL.AppendLine(" SUR_ZAI_TNK =S_SOUKO_MOVING_AVG.SUR_TANKA, ")
            SQL.AppendLine(" JUR_ZAI_TNK =S_SOUKO_MOVING_AVG.JUR_TANKA ")
            SQL.AppendLine(" FROM M52_HIN AS HN ")
            '倉庫移動平均
            SQL.AppendLine(" LEFT JOIN( ")
            SQL.AppendLine(" SELECT  ")
            SQL.AppendLine(" HIN_CD, ")
            ' Sums every R31 row of the product from the inventory start date gunyZAIKO_KAISI_YMD
            ' to the period end, then divides the sums. For example, rows (SUR 10, ZEIOFF 1000)
            ' and (SUR 5, ZEIOFF 600) give 1600 / 15 = 106.67 with 2 decimals. A summed quantity
            ' or weight of 0 gives 0 for that price.
            SQL.AppendLine(" ROUND(ISNULL(SUM(ZEIOFF)  / NULLIF(SUM(SUR) ,0) ,0)," & FK01.gKetaTANKA_SYOSU_CALC & ") AS SUR_TANKA, ")
            SQL.AppendLine(" ROUND(ISNULL(SUM(ZEIOFF)  / NULLIF(SUM(JUR) ,0) ,0)," & FK01.gKetaTANKA_SYOSU_CALC & ") AS JUR_TANKA ")
            SQL.AppendLine(" FROM  ")
            SQL.AppendLine(" R31_SOUKO_HIN AS R31 ")
            SQL.AppendLine(" WHERE  ")
            SQL.AppendLine(" INOUT_YMD >= '" & FK01.gunyZAIKO_KAISI_YMD & "' AND INOUT_YMD <='" & MDL_Main.g_strKikanTo & "' AND KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            ' Rows are grouped by product only, so all of the company's warehouses are pooled into
            ' one price.
            SQL.AppendLine(" GROUP BY  ")
            SQL.AppendLine(" HIN_CD ")
            SQL.AppendLine(" ) AS S_SOUKO_MOVING_AVG ")
            SQL.AppendLine(" ON S_SOUKO_MOVING_AVG.HIN_CD = HN.HIN_CD AND HN.KAISYA_CD ='" & FK01.gstrKaiCd & "'  ")
            SQL.AppendLine(" WHERE  ")
            ' Only products with costing method SoukoMovingAvg are touched; the same round-to-zero
            ' and no-match rules as in UpdateM52ZaiTnk_LastSir keep old prices.
            SQL.AppendLine(" HN.GENKA_HOU =" & FKDef.genmGenkaHou.SoukoMovingAvg & " AND ")
            SQL.AppendLine(" NOT(  ")
            SQL.AppendLine(" ROUND(S_SOUKO_MOVING_AVG.SUR_TANKA, 0)=0 AND ")
            SQL.AppendLine(" ROUND(S_SOUKO_MOVING_AVG.JUR_TANKA, 0)=0 ")
            SQL.AppendLine(" ) AND ")
            SQL.AppendLine(" HN.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

            If FK01.gcnnMain.RunSql(SQL.ToString, 0) < 0 Then
                PO_ErrMsg = "商品マスタの更新に失敗しました（移動平均単価）"
                Exit Try
            End If
            iRtn = 0
        Catch ex As Exception
            Dim sTrace As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            Dim sFrame As System.Diagnostics.StackFrame = sTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sFrame.GetMethod().ReflectedType.ToString & vbNewLine & sFrame.GetMethod().Name
        End Try

        Return iRtn
    End Function

    ''' <summary>商品マスタの単価（月別総平均単価）を更新します</summary>
    Public Function UpdateM52ZaiTnk_MonthlySoukoAve(ByVal PI_ZaikoYm As String, ByRef PO_ErrMsg As String) As Integer
        Dim SQL As New StringBuilder()
        Dim iRtn As Integer = -255

        Try
            PO_ErrMsg = ""
            SQL.Length = 0
            SQL.AppendLine(" UPDATE M52_HIN SET ")
            ' Rounding to gKetaTANKA_SYOSU_CALC decimals happens here at assignment, while the
            ' zero test below rounds the raw M65 values to whole numbers.
            SQL.AppendLine(" SUR_ZAI_TNK = ROUND(S_MONTHLY_TNK.SUR_ZAIKO_TANKA," & FK01.gKetaTANKA_SYOSU_CALC & "), ")
            SQL.AppendLine(" JUR_ZAI_TNK = ROUND(S_MONTHLY_TNK.JUR_ZAIKO_TANKA," & FK01.gKetaTANKA_SYOSU_CALC & ") ")
            SQL.AppendLine(" FROM M52_HIN AS M52 ")
            SQL.AppendLine(" LEFT JOIN ( ")
            SQL.AppendLine(" SELECT  ")
            SQL.AppendLine(" M65.HIN_CD, ")
            SQL.AppendLine(" M65.SUR_ZAIKO_TANKA, ")
            SQL.AppendLine(" M65.JUR_ZAIKO_TANKA ")
            ' Reads the stored monthly unit prices of M65 for PI_ZaikoYm; the WHERE on
            ' M52.GENKA_HOU drops M65 rows whose product is missing from M52 or uses another
            ' method, so this LEFT JOIN behaves like an inner join.
            SQL.AppendLine(" FROM M65_HIN_ZAIKO_TNK AS M65 ")
            SQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON M52.HIN_CD=M65.HIN_CD AND M52.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
            SQL.AppendLine(" WHERE  ")
            ' PI_ZaikoYm is compared for equality with ZAIKO_YM, so it must match the stored
            ' format exactly; a month with no M65 rows leaves every price unchanged.
            SQL.AppendLine(" M65.ZAIKO_YM ='" & PI_ZaikoYm & "' AND M65.KAISYA_CD='" & FK01.gstrKaiCd & "' AND M52.GENKA_HOU =" & FKDef.genmGenkaHou.MonthlySoukoAve & " ")
            SQL.AppendLine(" ) AS S_MONTHLY_TNK ON S_MONTHLY_TNK.HIN_CD=M52.HIN_CD  ")
            SQL.AppendLine(" WHERE  ")
            ' A product with no row for that month gets NULLs and is skipped, as is one whose two
            ' prices both round to 0.
            SQL.AppendLine(" NOT(  ")
            SQL.AppendLine(" ROUND(S_MONTHLY_TNK.SUR_ZAIKO_TANKA, 0)=0 AND ")
            SQL.AppendLine(" ROUND(S_MONTHLY_TNK.JUR_ZAIKO_TANKA, 0)=0 ")
            SQL.AppendLine(" )AND  ")
            SQL.AppendLine(" M52.KAISYA_CD ='" & FK01.gstrKaiCd & "' AND M52.GENKA_HOU =" & FKDef.genmGenkaHou.MonthlySoukoAve & "  ")

            If FK01.gcnnMain.RunSql(SQL.ToString, 0) < 0 Then
                PO_ErrMsg = "商品マスタの更新に失敗しました（月別総平均）"
                Exit Try
            End If
            iRtn = 0
        Catch ex As Exception
            Dim sTrace As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            Dim sFrame As System.Diagnostics.StackFrame = sTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sFrame.GetMethod().ReflectedType.ToString & vbNewLine & sFrame.GetMethod().Name
        End Try

        Return iRtn
    End Function


    ''' <summary> 生産金額反映データに生産明細の製造金額を更新（整理NO.346）
    '''           [D61_PRD_HD].KIN = [D62_PRD_BD].K_KIN ( [D62_PRD_BD].K_KIN = 0 の時 [K_KIN]=[Z_KIN]
    '''                                                     [D62_PRD_BD].Z_KIN = 0 の時 [K_KIN]=0
    '''          [D61_PRD_HD].SUR_TANKA = [D61_PRD_HD].KIN/[D61_PRD_HD].INSU ( 0除算の場合0をセット )
    '''          [D61_PRD_HD].JUR_TANKA = [D61_PRD_HD].KIN/[D61_PRD_HD].JUR ( 0除算の場合0をセット )
    ''' </summary>
    Public Function UpdateD61_PRD_HD_KIN(ByVal PI_OwnerForm As Form,
                                         ByVal PI_DenYmdFr As String,
                                         ByVal PI_DenYmdTo As String,
                                         ByVal PI_NoticeMsg As String,
                                         ByRef PO_ErrMsg As String) As Integer
        Dim SQL As New StringBuilder()
        Dim iRtn As Integer = -255
        ' Starts as Nothing so Finally can tell whether the progress window was ever created.
        Dim frmwk As FRM_COM09_001 = Nothing

        Try
            ' The progress window opens before any SQL, with PI_NoticeMsg as its text, and is
            ' closed in Finally on every path.
            frmwk = New FRM_COM09_001(PI_OwnerForm, True, {PI_NoticeMsg})

            PO_ErrMsg = ""
            SQL.Length = 0
            ' Step 1 sets the header amount KIN to the summed line amount of its slip; a header
            ' without lines keeps its KIN through ISNULL.
            SQL.AppendLine(" UPDATE D61_PRD_HD SET KIN =ISNULL(PRD_BD.MEI_KIN,PRD_HD.KIN) ")
            SQL.AppendLine(" FROM D61_PRD_HD AS PRD_HD ")
            SQL.AppendLine(" LEFT JOIN ")
            SQL.AppendLine(" (  ")
            SQL.AppendLine(" SELECT  ")
            SQL.AppendLine(" PRD_MEI.DATA_NO, ")
            SQL.AppendLine(" SUM(PRD_MEI.KIN) AS MEI_KIN ")
            SQL.AppendLine(" FROM  ")
            SQL.AppendLine(" ( ")
            SQL.AppendLine(" SELECT  ")
            SQL.AppendLine(" B.DATA_NO, ")
            ' Each line amount is K_KIN when non-zero, otherwise Z_KIN; when both are 0 the result
            ' is K_KIN, which is 0. Example: lines (K_KIN 0, Z_KIN 500), (300, 200) and (0, 0) sum
            ' to 500 + 300 + 0 = 800.
            SQL.AppendLine(" CASE B.K_KIN WHEN 0 THEN ")
            SQL.AppendLine("  CASE B.Z_KIN WHEN 0 THEN B.K_KIN ELSE B.Z_KIN END ")
            SQL.AppendLine(" ELSE B.K_KIN END AS KIN ")
            SQL.AppendLine(" FROM D62_PRD_BD AS B ")
            SQL.AppendLine(" LEFT JOIN D61_PRD_HD AS H ON H.DATA_NO =B.DATA_NO AND H.KAISYA_CD = B.KAISYA_CD ")
            ' Lines are summed for every slip of the company; the START_YMD range below only
            ' limits which headers receive the sum.
            SQL.AppendLine(" WHERE B.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            SQL.AppendLine(" ) AS PRD_MEI ")
            SQL.AppendLine(" GROUP BY PRD_MEI.DATA_NO ")

            SQL.AppendLine(" ) AS PRD_BD ON PRD_BD.DATA_NO = PRD_HD.DATA_NO ")

            SQL.AppendLine("  ")
            SQL.AppendLine(" WHERE  ")
            SQL.AppendLine(" PRD_HD.START_YMD >= '" & PI_DenYmdFr & "' AND PRD_HD.START_YMD <= '" & PI_DenYmdTo & "' AND  ")
            SQL.AppendLine(" PRD_HD.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

            If FK01.gcnnMain.RunSql(SQL.ToString, 0) < 0 Then
                PO_ErrMsg = "生産ﾍｯﾀﾞの金額を更新に失敗"
                Exit Try
            End If

            ' After each statement the method shows progress and processes pending window
            ' messages, which is when a Cancel click is noticed. Cancelling returns 100, and
            ' statements already run are not undone by this method.
            frmwk.ShowProgress(0, 1, 3)
            System.Windows.Forms.Application.DoEvents()

            If frmwk.CancelClicked Then
                iRtn = 100
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            SQL.Length = 0
            ' Step 2 has to follow step 1 because the unit prices are recomputed from the KIN just
            ' written: KIN / INSU and KIN / JUR, rounded, or 0 for a zero divisor. Example with 2
            ' decimals: KIN 800 and INSU 3 give 266.67.
            SQL.AppendLine(" UPDATE D61_PRD_HD ")
            SQL.AppendLine(" SET  ")
            SQL.AppendLine(" SUR_TANKA = ISNULL(ROUND(KIN / NULLIF(INSU, 0)," & FK01.gKetaTANKA_SYOSU_CALC & "),0), ")
            SQL.AppendLine(" JUR_TANKA = ISNULL(ROUND(KIN / NULLIF(JUR, 0)," & FK01.gKetaTANKA_SYOSU_CALC & "),0) ")
            SQL.AppendLine(" WHERE  ")
            SQL.AppendLine(" START_YMD >= '" & PI_DenYmdFr & "' AND START_YMD <= '" & PI_DenYmdTo & "' AND  ")
            SQL.AppendLine(" KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

            If FK01.gcnnMain.RunSql(SQL.ToString, 0) < 0 Then
                PO_ErrMsg = "生産ﾍｯﾀﾞ員数単価・重量単価を更新に失敗"
                Exit Try
            End If

            frmwk.ShowProgress(0, 2, 3)
            System.Windows.Forms.Application.DoEvents()

            If frmwk.CancelClicked Then
                iRtn = 100
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            ' 倉庫商品累計更新（整理NO.346）
            SQL.Length = 0
            ' Step 3 copies the header KIN into ZEIOFF of warehouse rows with slip category A13
            ' and a matching DATA_NO. Because those conditions sit in the LEFT JOIN's ON clause,
            ' every other row in range keeps its ZEIOFF through ISNULL.
            SQL.AppendLine(" UPDATE R31_SOUKO_HIN SET ZEIOFF = ISNULL(PH.KIN,R31.ZEIOFF)  ")
            SQL.AppendLine(" FROM ")
            SQL.AppendLine(" R31_SOUKO_HIN AS R31 ")
            SQL.AppendLine(" LEFT JOIN D61_PRD_HD AS PH ON ")
            SQL.AppendLine(" R31.DENKU_CD = 'A13' AND  ")
            SQL.AppendLine(" PH.DATA_NO = R31.DATA_NO AND  ")
            SQL.AppendLine(" PH.KAISYA_CD = R31.KAISYA_CD ")
            SQL.AppendLine(" WHERE  ")
            ' This range is on INOUT_YMD rather than START_YMD, so the KIN copied is whatever the
            ' header holds, whether or not step 1 covered that header.
            SQL.AppendLine(" R31.INOUT_YMD >= '" & PI_DenYmdFr & "' AND R31.INOUT_YMD <= '" & PI_DenYmdTo & "' AND  ")
            SQL.AppendLine(" R31.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

            If FK01.gcnnMain.RunSql(SQL.ToString, 0) < 0 Then
                PO_ErrMsg = "倉庫商品累計に更新に失敗（完成品金額）"
                Exit Try
            End If

            frmwk.ShowProgress(0, 3, 3)
            System.Windows.Forms.Application.DoEvents()

            If frmwk.CancelClicked Then
                iRtn = 100
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            iRtn = 0
        Catch ex As Exception
            Dim sTrace As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            Dim sFrame As System.Diagnostics.StackFrame = sTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sFrame.GetMethod().ReflectedType.ToString & vbNewLine & sFrame.GetMethod().Name
        Finally
            ' Closing the progress window has its own Try with an empty Catch, so a failure there
            ' cannot replace the result or the message.
            Try
                If Not frmwk Is Nothing Then
                    frmwk.Close()
                    frmwk = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

        Return iRtn
    End Function

    ''' <summary> 累計ワークテーブル登録  TNA#1498 2019.01.28追加 </summary>
    Public Function InsertWF10_RUIKEI(ByVal PI_KikanFrom As String, ByVal PI_KikanTo As String, ByRef PO_ErrMsg As String) As Integer
        Dim SQL As New StringBuilder()
        Dim iRtn As Integer = -255
        Dim dtTarget As Date
        Dim strMkuri As String = ""

        Try

            PO_ErrMsg = ""
            SQL.Length = 0
            ' Empties the whole work table, all rows of every company, before rebuilding it; a
            ' failure here stops with -255.
            SQL.AppendLine(" DELETE FROM WF10_RUIKEI ")
            If FK01.gcnnMain.RunSql(SQL.ToString(), 0) < 0 Then
                PO_ErrMsg = "累計ワークの失敗しました"
                Exit Try
            End If

            ' PI_KikanFrom must begin with yyyyMMdd digits, otherwise Substring or CDate throws
            ' and the Catch reports it. strMkuri is the day before the period start, so a period
            ' starting on the 1st carries forward from the last day of the previous month.
            dtTarget = CDate(PI_KikanFrom.Substring(0, 4) & "/" & PI_KikanFrom.Substring(4, 2) & "/" & PI_KikanFrom.Substring(6, 2))
            dtTarget = dtTarget.AddDays(-1)
            strMkuri = Format(dtTarget, "yyyyMMdd")
            SQL.Length = 0
            SQL.AppendLine(" INSERT INTO WF10_RUIKEI ")
            SQL.AppendLine(" (KAISYA_CD, ")
            SQL.AppendLine(" SOUKO_CD, ")
            SQL.AppendLine(" HIN_CD, ")
            SQL.AppendLine(" DEN_YMD, ")
            SQL.AppendLine(" INOUT_YMD, ")
            SQL.AppendLine(" DEN_BNR_CD, ")
            SQL.AppendLine(" DATA_NO, ")
            SQL.AppendLine(" MEI_SEQ, ")
            SQL.AppendLine(" DENKU_CD, ")
            SQL.AppendLine(" G_TANKA_KBN, ")
            SQL.AppendLine(" FUGOU, ")
            SQL.AppendLine(" INSU, ")
            SQL.AppendLine(" JUR, ")
            SQL.AppendLine(" ZEIOFF ")
            SQL.AppendLine(" ) ")
            ' The first part builds one opening-balance row per warehouse and product, summing
            ' quantity, weight and amount from the inventory start date through strMkuri, with
            ' DATA_NO 0, MEI_SEQ 0 and FUGOU 1. If the period starts on or before the inventory
            ' start date, this range is empty and no opening rows are produced.
            SQL.AppendLine(" SELECT  ")
            SQL.AppendLine(" '" & FK01.gstrKaiCd & "', ")
            SQL.AppendLine(" SOUKO_CD, ")
            SQL.AppendLine(" HIN_CD, ")
            SQL.AppendLine(" '" & strMkuri & "' AS DEN_YMD, ")
            SQL.AppendLine(" '" & strMkuri & "' AS INOUT_YMD, ")
            SQL.AppendLine(" '0' AS DEN_BNR_CD, ")
            SQL.AppendLine(" 0 AS DATA_NO, ")
            SQL.AppendLine(" 0 AS MEI_SEQ, ")
            SQL.AppendLine(" '' AS DENKU_CD, ")
            SQL.AppendLine(" '' AS G_TANKA_KBN, ")
            SQL.AppendLine(" 1 AS FUGOU, ")
            SQL.AppendLine(" SUM(SUR) AS INSU, ")
            SQL.AppendLine(" SUM(JUR) AS JUR, ")
            SQL.AppendLine(" SUM(ZEIOFF) AS ZEIOFF ")
            SQL.AppendLine(" FROM R31_SOUKO_HIN ")
            SQL.AppendLine(" WHERE  ")
            ' gunyZAIKO_KJN chooses the date that drives stock: the slip date DEN_YMD when it
            ' equals genmZaikoKjn.DenYmd, otherwise the movement date INOUT_YMD. The same choice
            ' is repeated in both parts, so opening rows and period rows share one basis.
            If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.DenYmd Then
                SQL.AppendLine(" DEN_YMD >='" & FK01.gunyZAIKO_KAISI_YMD & "' AND DEN_YMD <='" & strMkuri & "' AND ")
            Else
                SQL.AppendLine(" INOUT_YMD >='" & FK01.gunyZAIKO_KAISI_YMD & "' AND INOUT_YMD <='" & strMkuri & "' AND ")
            End If
            SQL.AppendLine(" KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            SQL.AppendLine(" GROUP BY  ")
            SQL.AppendLine(" SOUKO_CD, ")
            SQL.AppendLine(" HIN_CD ")
            ' UNION ALL keeps every period row, including exact duplicates.
            SQL.AppendLine(" UNION ALL ")
            SQL.AppendLine(" SELECT  ")
            SQL.AppendLine(" R31.KAISYA_CD, ")
            SQL.AppendLine(" R31.SOUKO_CD, ")
            SQL.AppendLine(" R31.HIN_CD, ")
            SQL.AppendLine(" R31.DEN_YMD, ")
            ' Under the slip-date basis the work table's INOUT_YMD column receives DEN_YMD, so
            ' WF10's INOUT_YMD always holds the basis date.
            If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.DenYmd Then
                SQL.AppendLine(" R31.DEN_YMD, ")
            Else
                SQL.AppendLine(" R31.INOUT_YMD, ")
            End If
            SQL.AppendLine(" R31.DEN_BNR_CD, ")
            SQL.AppendLine(" R31.DATA_NO, ")
            SQL.AppendLine(" R31.MEI_SEQ, ")
            SQL.AppendLine(" R31.DENKU_CD, ")
            SQL.AppendLine(" R31.G_TANKA_KBN, ")
            ' The row sign is SUR_FUGO × ZAIK_FUGO of the slip category, so factors -1 and 1 give
            ' -1; when the category is missing from C06 or either factor is NULL, the sign falls
            ' back to 1.
            SQL.AppendLine(" ISNULL(C06.SUR_FUGO * C06.ZAIK_FUGO,1), ")
            SQL.AppendLine(" R31.SUR, ")
            SQL.AppendLine(" R31.JUR, ")
            SQL.AppendLine(" R31.ZEIOFF ")
            SQL.AppendLine(" FROM R31_SOUKO_HIN AS R31 ")
            SQL.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
            SQL.AppendLine(" C06.DENKU_CD = R31.DENKU_CD AND ")
            SQL.AppendLine(" C06.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
            SQL.AppendLine(" WHERE  ")
            If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.DenYmd Then
                SQL.AppendLine(" R31.DEN_YMD >='" & PI_KikanFrom & "' AND R31.DEN_YMD <='" & PI_KikanTo & "' AND ")
            Else
                SQL.AppendLine(" R31.INOUT_YMD >='" & PI_KikanFrom & "' AND R31.INOUT_YMD <='" & PI_KikanTo & "' AND ")
            End If
            SQL.AppendLine(" R31.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")

            If FK01.gcnnMain.RunSql(SQL.ToString(), 0) < 0 Then
                PO_ErrMsg = "累計ワークの追加に失敗しました"
                Exit Try
            End If

            iRtn = 0
        Catch ex As Exception
            Dim sTrace As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            Dim sFrame As System.Diagnostics.StackFrame = sTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sFrame.GetMethod().ReflectedType.ToString & vbNewLine & sFrame.GetMethod().Name
        End Try
        Return iRtn
    End Function

End Module
