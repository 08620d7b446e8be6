' Posts one production record, chosen by DATA_NO and company, into the stock tables by running SQL
' through m_Com01. Insert_R31_SOUKO_HIN copies qualifying D61_PRD_HD header rows into
' R31_SOUKO_HIN, signing quantities with the flags of the C06_DENKU entry 'A13'. The two delete
' methods remove rows from R31_SOUKO_HIN and R32_YUKO_SOUKO_HIN that carry the same DEN_BNR_CD
' 'A', DATA_NO and company. Insert_R33_LOT reads the D62_PRD_BD body lines and the header, then
' writes one R33_LOT row. Every function returns 0 on success or -255 on failure and reports the
' reason through PO_ErrMsg. Option Strict Off lets DataRow values be assigned to typed fields
' without explicit conversion.
Option Strict Off
Option Explicit On

Imports System.Text

Partial Public Class CLS_D61_Prd

    ''' <summary>
    ''' 倉庫商品累計テーブル追加
    ''' </summary>
    ''' <param name="PI_KaisyaCd">[IN]会社CD</param>
    ''' <param name="PI_DataNo">[IN]データNo</param>
    ''' <param name="PI_MntYmd">[IN]メンテナンス日付</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>0:成功,-255:失敗</returns>
    ''' <remarks></remarks>
    Private Function Insert_R31_SOUKO_HIN_Hd(ByVal PI_KaisyaCd As String, _
                                ByVal PI_DataNo As Integer, _
                                ByVal PI_MntYmd As String, _
                                ByRef PO_ErrMsg As String) As Integer

        ' Builds one INSERT ... SELECT, so the database copies every matching header row into
        ' R31_SOUKO_HIN in a single statement and no rows pass through the program. The result is
        ' 0 only when RunSql reports Ok.
        Dim strSQL As StringBuilder = New StringBuilder
        ' Starts at -255 so that every Exit Try path and the Catch return the failure code; only
        ' the assignment after the status checks changes it.
        Dim iResult As Integer = -255
        Dim Sts As Com01Def.Com01Err

        Try
            ' Cleared first so that a caller passing a stale string ByRef gets an empty message on
            ' success.
            PO_ErrMsg = ""          'エラーメッセージクリア

            'SQL文作成
            strSQL.Length = 0
            strSQL.AppendLine(" INSERT INTO R31_SOUKO_HIN ")
            strSQL.AppendLine(" ( ")
            strSQL.AppendLine(" KAISYA_CD, ")
            strSQL.AppendLine(" SOUKO_CD, ")
            strSQL.AppendLine(" HIN_CD, ")
            strSQL.AppendLine(" SUNPOU_1, ")
            strSQL.AppendLine(" SUNPOU_2, ")
            strSQL.AppendLine(" SUNPOU_3, ")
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
            strSQL.AppendLine(" H.KAISYA_CD, ")
            strSQL.AppendLine(" H.SOUKO_CD, ")
            ' The header's KANSEIHIN_CD fills R31's HIN_CD column, so the ledger row is keyed by
            ' the finished-product code. END_YMD fills both DEN_YMD and INOUT_YMD.
            strSQL.AppendLine(" H.KANSEIHIN_CD, ")
            strSQL.AppendLine(" H.SUNPOU_1, ")
            strSQL.AppendLine(" H.SUNPOU_2, ")
            strSQL.AppendLine(" H.SUNPOU_3, ")
            strSQL.AppendLine(" H.SUNPOU_4, ")
            strSQL.AppendLine(" H.LOT_RENBAN, ")
            strSQL.AppendLine(" H.LOT_NO, ")
            strSQL.AppendLine(" H.END_YMD AS DEN_YMD, ")
            strSQL.AppendLine(" H.END_YMD AS INOUT_YMD, ")
            ' DEN_BNR_CD 'A', MEI_SEQ 0 and DENKU_CD 'A13' are fixed literals. The two delete
            ' methods below select rows by the same 'A' together with DATA_NO and company.
            strSQL.AppendLine(" 'A' AS DEN_BNR_CD, ")
            strSQL.AppendLine(" H.DATA_NO, ")
            strSQL.AppendLine(" H.DEN_NO, ")
            strSQL.AppendLine(" 0 AS MEI_SEQ, ")
            strSQL.AppendLine(" 'A13' AS DENKU_CD, ")
            ' Quantities are signed by multiplying both C06 flags. With INSU 10, SUR_FUGO 1 and
            ' ZAIK_FUGO -1, the stored SUR is -10. With both flags at 1 it stays 10. JUR follows
            ' the same rule.
            strSQL.AppendLine(" H.INSU * C06.SUR_FUGO * C06.ZAIK_FUGO AS SUR, ")
            strSQL.AppendLine(" H.JUR * C06.SUR_FUGO * C06.ZAIK_FUGO AS JUR, ")
            strSQL.AppendLine(" 0 AS NAGASA, ")
            strSQL.AppendLine(" H.KIN AS ZEIOFF, ")
            strSQL.AppendLine(" 0 AS URI_TANKA, ")
            strSQL.AppendLine(" 0 AS URI_KIN, ")
            strSQL.AppendLine(" M52.G_TANKA_KBN, ")
            ' Unit costs are carried only when ZAIK_FUGO is exactly -1. For any other value, both
            ' CALC_*_GENTANKA columns are written as 0.
            strSQL.AppendLine(" CASE C06.ZAIK_FUGO WHEN -1 THEN H.SUR_TANKA ELSE 0 END AS CALC_SUR_GENTANKA,  ")
            strSQL.AppendLine(" CASE C06.ZAIK_FUGO WHEN -1 THEN H.JUR_TANKA ELSE 0 END AS CALC_JUR_GENTANKA, ")
            ' String values are embedded as literals, with single quotes doubled by Replace, so
            ' O'Neil becomes 'O''Neil' in the SQL text. TRK_YMD and MNT_YMD both receive
            ' PI_MntYmd.
            strSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS TRK_YMD, ")
            strSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS MNT_YMD, ")
            ' INPMAN comes from FK01.gstrInpMan, not from the header row. Insert_R33_LOT instead
            ' copies H.INPMAN.
            strSQL.AppendLine(" '" & Replace(FK01.gstrInpMan, "'", "''") & "' AS INPMAN ")
            strSQL.AppendLine(" FROM D61_PRD_HD AS H ")
            ' This join has no condition on H, so it finds the company's single 'A13' entry and
            ' applies the same sign flags to every header row selected.
            strSQL.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
            strSQL.AppendLine(" C06.DENKU_CD = 'A13' AND ")
            strSQL.AppendLine(" C06.KAISYA_CD ='" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            ' M52 stays an outer join, so a header with no product-master row is still inserted,
            ' with a NULL G_TANKA_KBN.
            strSQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
            strSQL.AppendLine(" M52.HIN_CD = H.KANSEIHIN_CD AND ")
            strSQL.AppendLine(" M52.KAISYA_CD ='" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            strSQL.AppendLine(" WHERE  ")
            strSQL.AppendLine(" H.DATA_NO = " & PI_DataNo & " AND ")
            ' Header rows with an empty warehouse code or finished-product code are not inserted.
            strSQL.AppendLine(" H.SOUKO_CD <>'' AND ")
            strSQL.AppendLine(" H.KANSEIHIN_CD <>'' AND ")
            ' Although C06 is a LEFT JOIN, these two conditions drop rows where no 'A13' entry was
            ' found, because a NULL flag makes "<> 0" unknown. Nothing is inserted when that entry
            ' is missing or either flag is 0.
            strSQL.AppendLine(" C06.SUR_FUGO <> 0 AND ")
            strSQL.AppendLine(" C06.ZAIK_FUGO <>0 AND ")
            strSQL.AppendLine(" H.KAISYA_CD ='" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            ' The status is tested in a fixed order: duplicate key, then lock, then any other
            ' non-Ok value. Each case gets its own message naming the DATA_NO.
            Sts = m_Com01.RunSql(strSQL.ToString, 0)

            '主キー重複エラー
            If Sts = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbNewLine & _
                            "(倉庫商品累計　生産データNo[" & PI_DataNo & "])"        'エラーメッセージセット
                Exit Try
            End If

            If Sts = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbNewLine & _
                            "(倉庫商品累計　生産データNo[" & PI_DataNo & "])"        'エラーメッセージセット
                Exit Try
            End If

            ' Any status not handled above, other than Ok, falls into this generic failure
            ' message.
            If Sts <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "倉庫商品累計の追加に失敗しました。" & vbNewLine & _
                            "(倉庫商品累計　生産データNo[" & PI_DataNo & "])"        'エラーメッセージセット
                Exit Try
            End If

            iResult = 0         'ここまで来たら追加成功

        Catch ex As Exception

            ' The frame is captured inside the Catch, so GetFrame(0) is this function. The message
            ' joins the exception text with the reflected type name and method name, and iResult
            ' stays -255.
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        objStackFrame.GetMethod.ReflectedType.ToString & vbNewLine & _
                        objStackFrame.GetMethod.Name

        End Try

        Return iResult

    End Function

    ''' <summary>
    ''' 倉庫商品累計テーブル削除
    ''' </summary>
    ''' <param name="PI_KaisyaCd">[IN]会社CD</param>
    ''' <param name="PI_DataNo">[IN]データNo</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>0:成功,-255:失敗</returns>
    ''' <remarks></remarks>
    Private Function Delete_R31_SOUKO_HIN(ByVal PI_KaisyaCd As String, _
                                    ByVal PI_DataNo As Integer, _
                                    ByRef PO_ErrMsg As String) _
                                    As Integer

        ' Removes every R31_SOUKO_HIN row for the company and DATA_NO whose DEN_BNR_CD is 'A'.
        ' Those are the rows Insert_R31_SOUKO_HIN produces for that production.
        Dim iResult As Integer = -255
        Try
            PO_ErrMsg = ""        'エラーメッセージクリア

            'SQL文作成
            Dim strSQL As String = ""
            strSQL &= "DELETE FROM R31_SOUKO_HIN "
            strSQL &= "WHERE "
            ' DATA_NO is an Integer, so it is concatenated unquoted, while the company code is
            ' quoted with its single quotes doubled.
            strSQL &= " DEN_BNR_CD = 'A' AND "
            strSQL &= " DATA_NO = " & PI_DataNo & " AND "
            strSQL &= " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            Dim Sts As Com01Def.Com01Err
            Sts = m_Com01.RunSql(strSQL, 0)

            ' There is no duplicate-key case here. A lock status gets its own message, and every
            ' other non-Ok status falls into the generic update-failure message. Both messages
            ' append CR LF and the DATA_NO.
            If Sts = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & Chr(13) & Chr(10) & _
                            "(倉庫商品累計　生産データNo[" & PI_DataNo & "])"
                Exit Try
            Else
                If Sts <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "倉庫商品累計の更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & Chr(13) & Chr(10) & _
                                "(倉庫商品累計　生産データNo[" & PI_DataNo & "])"
                    Exit Try
                End If
            End If

            ' Reached only when RunSql returned Ok.
            iResult = 0         'ここまで来たら更新成功

        Catch ex As Exception

            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        objStackFrame.GetMethod.ReflectedType.ToString & vbNewLine & _
                        objStackFrame.GetMethod.Name

        End Try

        Return iResult

    End Function

    ''' <summary>
    ''' 有効倉庫商品モデルテーブル削除
    ''' </summary>
    ''' <param name="PI_KaisyaCd">[IN]会社CD</param>
    ''' <param name="PI_DataNo">[IN]データNo</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>0:成功,-255:失敗</returns>
    ''' <remarks></remarks>
    Private Function Delete_R32_YUKO_SOUKO_HIN(ByVal PI_KaisyaCd As String, _
                                       ByVal PI_DataNo As Integer, _
                                       ByRef PO_ErrMsg As String) _
                                       As Integer

        ' Applies the same DEN_BNR_CD 'A', DATA_NO and company filter to R32_YUKO_SOUKO_HIN. None
        ' of the methods here inserts into that table.
        Dim iResult As Integer = -255
        Try
            PO_ErrMsg = ""        'エラーメッセージクリア

            'SQL文作成
            Dim strSQL As String = ""
            strSQL &= "DELETE FROM R32_YUKO_SOUKO_HIN "
            strSQL &= "WHERE "
            strSQL &= " DEN_BNR_CD = 'A' AND "
            strSQL &= " DATA_NO = " & PI_DataNo & " AND "
            strSQL &= " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            Dim Sts As Com01Def.Com01Err
            Sts = m_Com01.RunSql(strSQL, 0)

            ' Status handling mirrors Delete_R31_SOUKO_HIN; only the table label in the message
            ' differs.
            If Sts = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                PO_ErrMsg = PO_ErrMsg & Chr(13) & Chr(10) & _
                            "(有効在庫テーブル　生産データNo[" & PI_DataNo & "])"
                Exit Try
            Else
                If Sts <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "倉庫商品累計の更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & Chr(13) & Chr(10) & _
                                "(有効在庫テーブル　生産データNo[" & PI_DataNo & "])"
                    Exit Try
                End If
            End If

            iResult = 0         'ここまで来たら更新成功

        Catch ex As Exception

            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        objStackFrame.GetMethod.ReflectedType.ToString & vbNewLine & _
                        objStackFrame.GetMethod.Name

        End Try

        Return iResult

    End Function

    ''' <summary>
    ''' LOT管理テーブル挿入処理(コード発行にて生成)
    ''' </summary>
    ''' <param name="PI_KaisyaCd">[IN]会社CD</param>
    ''' <param name="PI_DataNo">[IN]データNo</param>
    ''' <param name="PI_MntYmd">[IN]メンテナンス日付</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>0:成功,-255:失敗</returns>
    ''' <remarks></remarks>
    Private Function Insert_R33_LOT(ByVal PI_KaisyaCd As String, _
                                    ByVal PI_DataNo As Integer, _
                                    ByVal PI_MntYmd As String, _
                                    ByRef PO_ErrMsg As String) _
                                    As Integer

        ' Works in three steps. It collects ORG_LOT_RENBAN values from R33 rows linked to the
        ' production's body lines, loads the header into typR33, and then writes one R33_LOT row
        ' with a VALUES clause.
        Dim iResult As Integer = -255
        Dim strSQL As New StringBuilder
        Dim sts As MiteRio.Com01Def.Com01Err
        Dim ds As DataSet
        ' Collects the ORG_LOT_RENBAN text from the first query. It stays "" when no body line has
        ' a linked R33 row.
        Dim strOrgLot_No As String = ""
        ' Filled from the first header row, then written field by field into the INSERT.
        Dim typR33 As New typR33_LOT
        Dim liR33 As New List(Of typR33_LOT)

        Try
            PO_ErrMsg = ""        'エラーメッセージクリア

            strSQL.Length = 0       'SQL文作成
            strSQL.AppendLine("SELECT  ")
            strSQL.AppendLine("D62.LOT_RENBAN, ")
            strSQL.AppendLine("R33.ORG_LOT_RENBAN ")
            strSQL.AppendLine("FROM D62_PRD_BD AS D62 ")
            ' The LEFT JOIN keeps body lines whose lot has no R33 row; these give a NULL
            ' ORG_LOT_RENBAN and are skipped in the loop. Both company filters in this query use
            ' gstrKaiCd, not PI_KaisyaCd.
            strSQL.AppendLine("LEFT JOIN R33_LOT AS R33 ON  ")
            strSQL.AppendLine("R33.LOT_RENBAN = D62.LOT_RENBAN AND  ")
            strSQL.AppendLine("R33.KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "' ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("D62.DATA_NO = " & PI_DataNo & " AND ")
            ' Body lines with LOT_RENBAN 0 are excluded.
            strSQL.AppendLine("D62.LOT_RENBAN <> 0 AND ")
            strSQL.AppendLine("D62.KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "' ")

            'テーブルロックは掛けない
            ds = New DataSet
            ' Loaded into a table named D62 of a fresh DataSet. The header query later adds a D61
            ' table to the same DataSet.
            sts = m_Com01.ExecuteAdapter(strSQL.ToString, ds, "D62")

            Select Case sts
                ' Inv is accepted alongside Ok, so a production with no qualifying body lines
                ' continues with an empty strOrgLot_No instead of failing.
                Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                    For iCnt As Integer = 0 To ds.Tables("D62").Rows.Count - 1
                        If Not IsDBNull(ds.Tables("D62").Rows(iCnt)("ORG_LOT_RENBAN")) Then
                            ' Values are trimmed and appended with no separator, so ORG_LOT_RENBAN
                            ' values 12 and 7 on two rows give "127".
                            strOrgLot_No = strOrgLot_No & CStr(ds.Tables("D62").Rows(iCnt)("ORG_LOT_RENBAN")).Trim
                        End If
                    Next
                Case Else
                    PO_ErrMsg = "データの読み込みに失敗しました(LOT管理テーブル更新用明細ﾃﾞｰﾀ)"
                    Exit Try
            End Select

            'SQL文作成
            strSQL.Length = 0
            '* 2013.1.18 LotNO分離の為変更 *
            strSQL.AppendLine("SELECT  ")
            strSQL.AppendLine("H.KAISYA_CD, ")
            strSQL.AppendLine("H.LOT_RENBAN, ")
            strSQL.AppendLine("'A' AS DEN_BNR_CD, ")
            strSQL.AppendLine("H.DATA_NO, ")
            strSQL.AppendLine("0 AS MEI_SEQ, ")
            strSQL.AppendLine("H.LOT_NO, ")
            strSQL.AppendLine("H.END_YMD AS LOT_IN_YMD, ")
            strSQL.AppendLine("M52.G_TANKA_KBN, ")
            strSQL.AppendLine("'' AS KIKAKU, ")
            strSQL.AppendLine("'' AS BIKOU, ")
            strSQL.AppendLine("'' AS MILL_NO, ")
            strSQL.AppendLine("H.SUR_TANKA, ")
            strSQL.AppendLine("H.JUR_TANKA, ")
            strSQL.AppendLine("H.SUNPOU_1, ")
            strSQL.AppendLine("H.SUNPOU_2, ")
            strSQL.AppendLine("H.SUNPOU_4, ")
            strSQL.AppendLine("H.INSU, ")
            strSQL.AppendLine("H.JUR, ")
            strSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS TRK_YMD, ")
            strSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS MNT_YMD, ")
            strSQL.AppendLine("H.INPMAN ")
            strSQL.AppendLine("FROM D61_PRD_HD AS H  ")
            strSQL.AppendLine("LEFT JOIN M52_HIN AS M52 ON  ")
            strSQL.AppendLine("M52.HIN_CD = H.KANSEIHIN_CD AND  ")
            strSQL.AppendLine("M52.KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "'  ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("H.DATA_NO = " & PI_DataNo & " AND  ")
            ' Only headers with a nonzero LOT_RENBAN are read. KIKAKU, BIKOU and MILL_NO come back
            ' as empty literals, and MEI_SEQ as 0.
            strSQL.AppendLine("H.LOT_RENBAN <> 0 AND ")
            strSQL.AppendLine("H.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            '該当データがない場合は即抜け
            sts = m_Com01.ExecuteAdapter(strSQL.ToString, ds, "D61")
            Select Case sts
                Case Com01Def.Com01Err.Ok
                    ' Only the first returned row is used, so each call inserts at most one
                    ' R33_LOT row even if several headers matched.
                    Dim dr As DataRow = ds.Tables("D61").Rows(0)
                    typR33.Initialize()
                    typR33.KAISYA_CD = CStr(dr("KAISYA_CD")).Trim
                    typR33.LOT_RENBAN = dr("LOT_RENBAN")
                    typR33.DEN_BNR_CD = CStr(dr("DEN_BNR_CD")).Trim
                    typR33.DATA_NO = dr("DATA_NO")
                    typR33.MEI_SEQ = dr("MEI_SEQ")
                    typR33.LOT_NO = CStr(dr("LOT_NO")).Trim
                    typR33.LOT_IN_YMD = CStr(dr("LOT_IN_YMD")).Trim
                    typR33.G_TANKA_KBN = CStr(dr("G_TANKA_KBN")).Trim
                    typR33.KIKAKU = CStr(dr("KIKAKU")).Trim
                    typR33.BIKOU = CStr(dr("BIKOU")).Trim
                    typR33.MILL_NO = CStr(dr("MILL_NO")).Trim
                    ' The header's SUR_TANKA and JUR_TANKA become the lot's unit costs, which are
                    ' written to LOT_SUR_GENTANKA and LOT_JUR_GENTANKA.
                    typR33.SUR_GENTANKA = dr("SUR_TANKA")
                    typR33.JUR_GENTANKA = dr("JUR_TANKA")
                    typR33.SUNPOU_1 = dr("SUNPOU_1")
                    typR33.SUNPOU_2 = dr("SUNPOU_2")
                    typR33.SUNPOU_4 = dr("SUNPOU_4")
                    typR33.INSU = dr("INSU")
                    typR33.JUR = dr("JUR")
                    typR33.INPMAN = dr("INPMAN")
                    ' The concatenated text from the body-line query becomes the new lot's
                    ' ORG_LOT_RENBAN.
                    typR33.ORG_LOT_RENBAN = strOrgLot_No
                Case Com01Def.Com01Err.Inv
                    iResult = 0 : Exit Try
                Case Else
                    PO_ErrMsg = "データの読み込みに失敗しました(LOT管理テーブル更新用完成品ﾃﾞｰﾀ)"
                    Exit Try
            End Select

            'SQL文作成
            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO R33_LOT ")
            strSQL.AppendLine("(KAISYA_CD, ")
            strSQL.AppendLine("LOT_RENBAN, ")
            strSQL.AppendLine("ORG_LOT_RENBAN, ")
            strSQL.AppendLine("DEN_BNR_CD, ")
            strSQL.AppendLine("DATA_NO, ")
            strSQL.AppendLine("MEI_SEQ, ")
            strSQL.AppendLine("LOT_NO, ")
            strSQL.AppendLine("LOT_IN_YMD, ")
            strSQL.AppendLine("G_TANKA_KBN, ")
            strSQL.AppendLine("KIKAKU, ")
            strSQL.AppendLine("BIKOU, ")
            strSQL.AppendLine("MILL_NO, ")
            strSQL.AppendLine("LOT_SUR_GENTANKA, ")
            strSQL.AppendLine("LOT_JUR_GENTANKA, ")
            strSQL.AppendLine("LOT_SUNPOU_1, ")
            strSQL.AppendLine("LOT_SUNPOU_2, ")
            strSQL.AppendLine("LOT_SUNPOU_4, ")
            strSQL.AppendLine("LOT_INSU, ")
            strSQL.AppendLine("LOT_JUR, ")
            strSQL.AppendLine("TRK_YMD, ")
            strSQL.AppendLine("MNT_YMD, ")
            strSQL.AppendLine("INPMAN ")
            strSQL.AppendLine(")VALUES( ")

            strSQL.AppendLine("'" & Replace(typR33.KAISYA_CD, "'", "''") & "', ")
            ' Numeric fields are written unquoted by string concatenation. Text fields are quoted,
            ' with their single quotes doubled.
            strSQL.AppendLine(typR33.LOT_RENBAN & ", ")
            strSQL.AppendLine("'" & Replace(typR33.ORG_LOT_RENBAN, "'", "''") & "', ")
            strSQL.AppendLine("'" & Replace(typR33.DEN_BNR_CD, "'", "''") & "', ")
            strSQL.AppendLine(typR33.DATA_NO & ", ")
            strSQL.AppendLine(typR33.MEI_SEQ & ", ")
            strSQL.AppendLine("'" & Replace(typR33.LOT_NO, "'", "''") & "', ")
            strSQL.AppendLine("'" & Replace(typR33.LOT_IN_YMD, "'", "''") & "', ")
            strSQL.AppendLine("'" & Replace(typR33.G_TANKA_KBN, "'", "''") & "', ")
            strSQL.AppendLine("'" & Replace(typR33.KIKAKU, "'", "''") & "', ")
            strSQL.AppendLine("'" & Replace(typR33.BIKOU, "'", "''") & "', ")
            strSQL.AppendLine("'" & Replace(typR33.MILL_NO, "'", "''") & "', ")
            strSQL.AppendLine(typR33.SUR_GENTANKA & ", ")
            strSQL.AppendLine(typR33.JUR_GENTANKA & ", ")
            strSQL.AppendLine(typR33.SUNPOU_1 & ", ")
            strSQL.AppendLine(typR33.SUNPOU_2 & ", ")
            strSQL.AppendLine(typR33.SUNPOU_4 & ", ")
            strSQL.AppendLine(typR33.INSU & ", ")
            strSQL.AppendLine(typR33.JUR & ", ")
            ' The SELECT's TRK_YMD and MNT_YMD are not copied into typR33; both dates are written
            ' directly from PI_MntYmd.
            strSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            strSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            strSQL.AppendLine(" '" & Replace(typR33.INPMAN, "'", "''") & "') ")

            ' The status is checked as in Insert_R31_SOUKO_HIN: duplicate key, then lock, then any
            ' other non-Ok value.
            sts = m_Com01.RunSql(strSQL.ToString, 0)

            '主キー重複エラー
            If sts = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbNewLine & _
                            "(Lot管理ﾃｰﾌﾞﾙ　生産データNo[" & PI_DataNo & "])"
                Exit Try
            End If

            If sts = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbNewLine & _
                            "(Lot管理ﾃｰﾌﾞﾙ　生産データNo[" & PI_DataNo & "])"
                Exit Try
            End If

            If sts <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "在庫管理テーブルの追加に失敗しました。" & vbNewLine & _
                            "(Lot管理ﾃｰﾌﾞﾙ　生産データNo[" & PI_DataNo & "])"
                Exit Try
            End If

            iResult = 0         'ここまで来たら追加成功

        Catch ex As Exception

            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        objStackFrame.GetMethod.ReflectedType.ToString & vbNewLine & _
                        objStackFrame.GetMethod.Name

        End Try

        Return iResult

    End Function

#Region "FkPrHb000対応 未使用"
    ''' <summary>
    ''' LOT管理テーブル挿入処理
    ''' </summary>
    ''' <param name="PI_KaisyaCd">[IN]会社CD</param>
    ''' <param name="PI_DataNo">[IN]データNo</param>
    ''' <param name="PI_MntYmd">[IN]メンテナンス日付</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>0:成功,-255:失敗</returns>
    ''' <remarks></remarks>
    Private Function Insert_R33_LOT_(ByVal PI_KaisyaCd As String, _
                                    ByVal PI_DataNo As Integer, _
                                    ByVal PI_MntYmd As String, _
                                    ByRef PO_ErrMsg As String) _
                                    As Integer

        ' Performs the header part of Insert_R33_LOT as a single INSERT ... SELECT, with no
        ' ORG_LOT_RENBAN column. Every matching header with a nonzero LOT_RENBAN is inserted, not
        ' just the first.
        Dim iResult As Integer = -255
        Dim strSQL As New StringBuilder
        Dim sts As MiteRio.Com01Def.Com01Err

        Try
            PO_ErrMsg = ""        'エラーメッセージクリア

            'SQL文作成
            strSQL.Length = 0
            strSQL.AppendLine("INSERT INTO R33_LOT ")
            strSQL.AppendLine("(KAISYA_CD, ")
            strSQL.AppendLine("LOT_RENBAN, ")
            strSQL.AppendLine("DEN_BNR_CD, ")
            strSQL.AppendLine("DATA_NO, ")
            strSQL.AppendLine("MEI_SEQ, ")
            strSQL.AppendLine("LOT_NO, ")
            strSQL.AppendLine("LOT_IN_YMD, ")
            strSQL.AppendLine("G_TANKA_KBN, ")
            strSQL.AppendLine("KIKAKU, ")
            strSQL.AppendLine("BIKOU, ")
            strSQL.AppendLine("MILL_NO, ")
            strSQL.AppendLine("LOT_SUR_GENTANKA, ")
            strSQL.AppendLine("LOT_JUR_GENTANKA, ")
            strSQL.AppendLine("LOT_SUNPOU_1, ")
            strSQL.AppendLine("LOT_SUNPOU_2, ")
            strSQL.AppendLine("LOT_SUNPOU_4, ")
            strSQL.AppendLine("LOT_INSU, ")
            strSQL.AppendLine("LOT_JUR, ")
            strSQL.AppendLine("TRK_YMD, ")
            strSQL.AppendLine("MNT_YMD, ")
            strSQL.AppendLine("INPMAN) ")

            '* 2013.1.18 LotNO分離の為変更 *
            strSQL.AppendLine("SELECT  ")
            strSQL.AppendLine("H.KAISYA_CD, ")
            strSQL.AppendLine("H.LOT_RENBAN, ")
            strSQL.AppendLine("'A' AS DEN_BNR_CD, ")
            strSQL.AppendLine("H.DATA_NO, ")
            strSQL.AppendLine("0 AS MEI_SEQ, ")
            strSQL.AppendLine("H.LOT_NO, ")
            strSQL.AppendLine("H.END_YMD AS LOT_IN_YMD, ")
            strSQL.AppendLine("M52.G_TANKA_KBN, ")
            strSQL.AppendLine("'' AS KIKAKU, ")
            strSQL.AppendLine("'' AS BIKOU, ")
            strSQL.AppendLine("'' AS MILL_NO, ")
            strSQL.AppendLine("H.SUR_TANKA, ")
            strSQL.AppendLine("H.JUR_TANKA, ")
            strSQL.AppendLine("H.SUNPOU_1, ")
            strSQL.AppendLine("H.SUNPOU_2, ")
            strSQL.AppendLine("H.SUNPOU_4, ")
            strSQL.AppendLine("H.INSU, ")
            strSQL.AppendLine("H.JUR, ")
            strSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS TRK_YMD, ")
            strSQL.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS MNT_YMD, ")
            strSQL.AppendLine("H.INPMAN ")
            strSQL.AppendLine("FROM D61_PRD_HD AS H  ")
            strSQL.AppendLine("LEFT JOIN M52_HIN AS M52 ON  ")
            strSQL.AppendLine("M52.HIN_CD = H.KANSEIHIN_CD AND  ")
            ' The M52 join takes the company from FK01.gstrKaiCd, while the header filter below
            ' uses PI_KaisyaCd.
            strSQL.AppendLine("M52.KAISYA_CD ='" & Replace(FK01.gstrKaiCd, "'", "''") & "'  ")
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("H.DATA_NO = " & PI_DataNo & " AND  ")
            strSQL.AppendLine("H.LOT_RENBAN <> 0 AND ")
            strSQL.AppendLine("H.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            ' The status is checked as in the other inserts: duplicate key, then lock, then any
            ' other failure. The DATA_NO is appended to each message.
            sts = m_Com01.RunSql(strSQL.ToString, 0)

            '主キー重複エラー
            If sts = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbNewLine & _
                            "(Lot管理ﾃｰﾌﾞﾙ　仕入データNo[" & PI_DataNo & "])"
                Exit Try
            End If

            If sts = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbNewLine & _
                            "(Lot管理ﾃｰﾌﾞﾙ　仕入データNo[" & PI_DataNo & "])"
                Exit Try
            End If

            If sts <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "在庫管理テーブルの追加に失敗しました。" & vbNewLine & _
                            "(Lot管理ﾃｰﾌﾞﾙ　仕入データNo[" & PI_DataNo & "])"
                Exit Try
            End If

            iResult = 0         'ここまで来たら追加成功

        Catch ex As Exception

            ' As in the other functions, the message records this method's type and name, and the
            ' -255 result is kept.
            Dim objStackTrace As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        objStackFrame.GetMethod.ReflectedType.ToString & vbNewLine & _
                        objStackFrame.GetMethod.Name

        End Try

        Return iResult

    End Function
#End Region

End Class
