' Reads and writes the opening stock rows of R31_SOUKO_HIN and loads code lists from the product
' and warehouse masters. All work goes through the shared connection gcnnMain and is limited to
' the company code gstrKaiCd. Opening stock rows are those with empty DEN_BNR_CD and DENKU_CD and
' zero DATA_NO. ReadZaikoData selects them, also requiring LOT_RENBAN 0, and filters by the
' m_Joken search condition held in MDL_F02_Main. Write_R31_SOUKO_HIN deletes and re-inserts them
' row by row inside one transaction. Each function starts its result at -255, sets 0 only at its
' end, and passes error text back through PO_ErrMsg.
Option Explicit On

''' <summary>
''' 開始在庫
''' </summary>
Friend Module InventoryDataAccess

    ''' <summary>
    ''' 在庫登録データ（R31_SOUKO_HIN）から必要な情報を取得
    ''' </summary>
    ''' <param name="PO_ds">在庫登録データ</param>
    ''' <param name="PO_ErrMsg">エラー情報メッセージ</param>
    ''' <returns>成否[ 0:成功、15:該当データなし、-255:失敗 ]</returns>
    Public Function ReadZaikoData(ByRef PO_ds As DataSet, _
                  ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As New System.Text.StringBuilder
        ' The result starts as the failure code, so any Exit Try or exception leaves -255. Only
        ' reaching the end of the Try block sets 0, or 15 for an empty result.
        ReadZaikoData = -255

        Try
            PO_ErrMsg = ""
            strSQL.Length = 0

            strSQL.AppendLine(" SELECT ")
            ' The masters are LEFT JOINed, so an R31 row with no matching warehouse or product is
            ' still returned. IsNull then gives it empty codes and names and LOT_FL 0 instead of
            ' NULL.
            strSQL.AppendLine(" IsNull(M50.SOUKO_CD, '') AS SOUKO_CD,  ")
            strSQL.AppendLine(" IsNull(M50.SOUKO_NM, '') AS SOUKO_NM,  ")
            strSQL.AppendLine(" IsNull(M52.HIN_CD, '') AS HIN_CD, ")
            strSQL.AppendLine(" IsNull(M52.HIN_NM, '') AS HIN_NM, ")
            strSQL.AppendLine(" IsNull(M52.LOT_FL, 0) AS LOT_FL, ")
            strSQL.AppendLine(" R31.SUNPOU_1 AS SUNPOU_1, ")
            strSQL.AppendLine(" R31.SUNPOU_2 AS SUNPOU_2, ")
            strSQL.AppendLine(" R31.SUNPOU_3 AS SUNPOU_3, ")
            strSQL.AppendLine(" R31.SUNPOU_4 AS SUNPOU_4, ")
            strSQL.AppendLine(" R31.SUR AS SUR,  ")
            strSQL.AppendLine(" R31.JUR AS JUR,  ")
            strSQL.AppendLine(" R31.NAGASA AS NAGASA,  ")
            strSQL.AppendLine(" R31.ZEIOFF AS ZEIOFF, ")
            strSQL.AppendLine(" R31.TRK_YMD AS TRK_YMD ")
            strSQL.AppendLine(" FROM  ")
            strSQL.AppendLine(" R31_SOUKO_HIN AS R31 ")

            strSQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON  ")
            strSQL.AppendLine(" R31.HIN_CD = M52.HIN_CD AND  ")
            strSQL.AppendLine(" M52.KAISYA_CD = '" & gstrKaiCd & "' ")

            strSQL.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON ")
            strSQL.AppendLine(" R31.SOUKO_CD = M50.SOUKO_CD AND  ")
            strSQL.AppendLine(" M50.KAISYA_CD = '" & gstrKaiCd & "' ")

            strSQL.AppendLine("WHERE ")

            ' Each optional filter ends in AND, so the fixed conditions below must always follow
            ' to close the chain. An empty SoukoCd or HinCd means no filter on that column. Single
            ' quotes in the codes are doubled so they stay inside the SQL string literal.
            If m_Joken.SoukoCd <> "" Then
                strSQL.AppendLine(" R31.SOUKO_CD = '" & Replace(m_Joken.SoukoCd, "'", "''") & "' AND ")
            End If

            If m_Joken.HinCd <> "" Then
                strSQL.AppendLine(" R31.HIN_CD = '" & Replace(m_Joken.HinCd, "'", "''") & "' AND ")
            End If
            ' These fixed values pick only opening stock rows. They match what Write_R31_SOUKO_HIN
            ' inserts (empty DEN_BNR_CD and DENKU_CD, DATA_NO 0, LOT_RENBAN 0), so rows written
            ' there read back here.
            strSQL.AppendLine(" R31.DEN_BNR_CD = '' AND  ")
            strSQL.AppendLine(" R31.DATA_NO = 0 AND  ")
            strSQL.AppendLine(" R31.DENKU_CD ='' AND  ")
            strSQL.AppendLine(" R31.LOT_RENBAN = 0 AND  ")
            strSQL.AppendLine(" R31.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' Sorting by product and then the four SUNPOU values keeps every size variant of a
            ' product together.
            strSQL.AppendLine(" ORDER BY R31.HIN_CD,R31.SUNPOU_1,R31.SUNPOU_2,R31.SUNPOU_3,R31.SUNPOU_4 ")

            ' A negative return from ExecuteAdapter means the read failed. No table name is passed
            ' here, unlike the master reads below.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "在庫登録データの読み込みに失敗しました"
                Exit Try
            End If

            ' The row count is taken from the last table in PO_ds, so other tables the caller
            ' already put in the DataSet do not affect the check. An empty result returns 15 with
            ' PO_ErrMsg still empty, so callers can tell it apart from a failure.
            If PO_ds.Tables(PO_ds.Tables.Count - 1).Rows.Count = 0 Then
                Return 15
            End If

            ReadZaikoData = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method. The message therefore ends with
            ' this module's type and the function name after the exception text.
            Dim stTrace As New StackTrace
            Dim stFrame As StackFrame = stTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf _
                        & stFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf _
                        & stFrame.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 在庫登録データ（R31_SOUKO_HIN）に登録
    ''' </summary>
    ''' <param name="PI_dtNew">登録データ</param>
    ''' <param name="PO_ErrMsg">エラー情報メッセージ</param>
    ''' <returns>成否[ 0:成功、-255:失敗 ]</returns>
    Public Function Write_R31_SOUKO_HIN(ByRef PI_dtNew As DataTable, _
                                    ByRef PO_ErrMsg As String _
                                    ) As Integer
        Dim strSQL As New System.Text.StringBuilder
        Dim intCount As Integer

        Dim ComErrCd As Com01Def.Com01Err              'トランザクション
        ' Tracks whether a transaction is open, so Finally rolls back only a transaction that was
        ' actually begun.
        Dim bolTrans As Boolean = False                'トランザクション中かどうか
        Dim strHinCD As String = ""
        Dim lngSUNPOU_1 As Decimal
        Dim lngSUNPOU_2 As Decimal
        Dim lngSUNPOU_3 As Decimal
        Dim lngSUNPOU_4 As Decimal

        ' Finally reads this value. Anything other than 0 with an open transaction triggers a
        ' rollback.
        Write_R31_SOUKO_HIN = -255
        Try
            PO_ErrMsg = ""

            ' A non-zero code means no transaction was started, so bolTrans stays False and
            ' nothing is rolled back.
            ComErrCd = gcnnMain.BeginTrans
            If ComErrCd <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            bolTrans = True

            ' PI_dtNew must have the columns HIN_CD, SOUKO_CD, SUNPOU_1 to SUNPOU_4, SUR, JUR,
            ' ZEIOFF and DEL_CHECK. A DBNull in any of them makes CType throw. The Catch then
            ' leaves -255 and Finally rolls back every row already handled.
            For i As Integer = 0 To PI_dtNew.Rows.Count - 1
                Dim drNewRow As DataRow = PI_dtNew.Rows(i)
                ' HIN_CD is trimmed before use in both the delete and the insert, while SOUKO_CD
                ' is used as it stands.
                strHinCD = CType(drNewRow("HIN_CD"), String).Trim

                lngSUNPOU_1 = CType(drNewRow("SUNPOU_1"), Decimal)
                lngSUNPOU_2 = CType(drNewRow("SUNPOU_2"), Decimal)
                lngSUNPOU_3 = CType(drNewRow("SUNPOU_3"), Decimal)
                lngSUNPOU_4 = CType(drNewRow("SUNPOU_4"), Decimal)

                '既に登録されているであろう在庫登録データを削除
                strSQL.Length = 0
                ' Deleting first lets one call both add new rows and replace existing ones. The
                ' delete matches company, warehouse, product, all four SUNPOU values and the
                ' opening stock key. If no row exists, nothing is deleted, and that is not treated
                ' as an error.
                strSQL.AppendLine("DELETE FROM R31_SOUKO_HIN ")
                strSQL.AppendLine("WHERE ")
                strSQL.AppendLine(" HIN_CD = '" & Replace(strHinCD, "'", "''") & "' AND ")
                strSQL.AppendLine(" SUNPOU_1 = " & lngSUNPOU_1 & " AND ")
                strSQL.AppendLine(" SUNPOU_2 = " & lngSUNPOU_2 & " AND ")
                strSQL.AppendLine(" SUNPOU_3 = " & lngSUNPOU_3 & " AND ")
                strSQL.AppendLine(" SUNPOU_4 = " & lngSUNPOU_4 & " AND ")
                strSQL.AppendLine(" SOUKO_CD = '" & Replace(CType(drNewRow("SOUKO_CD"), String), "'", "''") & "' AND ")
                strSQL.AppendLine(" DEN_BNR_CD ='' AND ")
                strSQL.AppendLine(" DATA_NO = 0 AND ")
                strSQL.AppendLine(" DENKU_CD ='' AND ")
                strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
                ComErrCd = gcnnMain.RunSql(strSQL.ToString, intCount)

                ' Any negative code aborts the whole batch. A lock conflict gets its own message,
                ' and both messages name the warehouse and product codes of the failing row.
                If ComErrCd < 0 Then
                    If ComErrCd = Com01Def.Com01Err.LockErr Then
                        PO_ErrMsg = "他端末または自端末で処理中のため、既存在庫登録データの削除に失敗しました。"
                        PO_ErrMsg = PO_ErrMsg & "（倉庫商品累計　倉庫コード[" & CType(drNewRow("SOUKO_CD"), String) & "]　商品コード[" & strHinCD & "]）"
                    Else
                        PO_ErrMsg = "既存在庫登録データの削除に失敗しました。"
                        PO_ErrMsg = PO_ErrMsg & "（倉庫商品累計　倉庫コード[" & CType(drNewRow("SOUKO_CD"), String) & "]　商品コード[" & strHinCD & "]）"
                    End If
                    Exit Try
                End If

                '倉庫商品累計データ追加
                If Not (CType(drNewRow("SUR"), Decimal) = 0 AndAlso _
                CType(drNewRow("JUR"), Decimal) = 0 AndAlso CType(drNewRow("ZEIOFF"), Decimal) = 0) Then
                    '削除チェック
                    If CType(drNewRow("DEL_CHECK"), Boolean) = True Then
                        '登録・更新処理をスキップ
                    Else
                        strSQL.Length = 0
                        ' Besides the row's own values, the insert writes fixed ones: LOT_RENBAN
                        ' 0, LOT_NO empty, DEN_BNR_CD empty, DATA_NO 0, DEN_NO 0, MEI_SEQ 0,
                        ' DENKU_CD empty, NAGASA 0, G_TANKA_KBN 'P' and CNTER 0.
                        strSQL.AppendLine("INSERT INTO R31_SOUKO_HIN (")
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
                        strSQL.AppendLine(" G_TANKA_KBN, ")
                        strSQL.AppendLine(" ZEIOFF, ")
                        strSQL.AppendLine(" TRK_YMD, ")
                        strSQL.AppendLine(" MNT_YMD, ")
                        strSQL.AppendLine(" INPMAN, ")
                        strSQL.AppendLine(" CNTER ")
                        strSQL.AppendLine(") VALUES (")
                        strSQL.AppendLine(" '" & gstrKaiCd & "', ")
                        strSQL.AppendLine(" '" & Replace(CType(drNewRow("SOUKO_CD"), String), "'", "''") & "' , ")
                        strSQL.AppendLine(" '" & Replace(strHinCD, "'", "''") & "' , ")

                        ' The SUNPOU values are read from the row again. They are the same values
                        ' the delete matched on, so the new row takes the place of the removed
                        ' one.
                        strSQL.AppendLine(" " & CType(CType(drNewRow("SUNPOU_1"), Decimal), String) & ", ")
                        strSQL.AppendLine(" " & CType(CType(drNewRow("SUNPOU_2"), Decimal), String) & ", ")
                        strSQL.AppendLine(" " & CType(CType(drNewRow("SUNPOU_3"), Decimal), String) & ", ")
                        strSQL.AppendLine(" " & CType(CType(drNewRow("SUNPOU_4"), Decimal), String) & ", ")
                        strSQL.AppendLine(" 0, ")
                        strSQL.AppendLine(" '', ")
                        ' DEN_YMD and INOUT_YMD both take gunyZAIKO_KAISI_YMD.
                        strSQL.AppendLine(" '" & gunyZAIKO_KAISI_YMD & "' , ")
                        strSQL.AppendLine(" '" & gunyZAIKO_KAISI_YMD & "' , ")
                        strSQL.AppendLine(" '', ")
                        strSQL.AppendLine(" 0, ")
                        strSQL.AppendLine(" 0, ")
                        strSQL.AppendLine(" 0, ")
                        strSQL.AppendLine(" '', ")
                        strSQL.AppendLine(" " & CType(CType(drNewRow("SUR"), Decimal), String) & ", ")
                        strSQL.AppendLine(" " & CType(CType(drNewRow("JUR"), Decimal), String) & ", ")
                        strSQL.AppendLine(" 0, ")
                        strSQL.AppendLine(" 'P', ")
                        strSQL.AppendLine(" " & CType(CType(drNewRow("ZEIOFF"), Decimal), String) & ", ")
                        ' TRK_YMD and MNT_YMD are both filled from gcnnMain.GetSvrTime, and INPMAN
                        ' from gstrInpMan.
                        strSQL.AppendLine(" '" & gcnnMain.GetSvrTime(False) & "' , ")
                        strSQL.AppendLine(" '" & gcnnMain.GetSvrTime(False) & "' , ")
                        strSQL.AppendLine(" '" & gstrInpMan & "' , ")
                        strSQL.AppendLine(" 0 ")
                        strSQL.AppendLine(")")

                        ' A duplicate primary key, a lock conflict and any other failure each get
                        ' their own message. All three exit the loop, and Finally rolls back the
                        ' deletes and inserts of earlier rows too, so the batch is stored
                        ' completely or not at all.
                        ComErrCd = gcnnMain.RunSql(strSQL.ToString, 0)
                        If ComErrCd < 0 Then
                            If ComErrCd = Com01Def.Com01Err.PrKeyErr Then
                                PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                                PO_ErrMsg = PO_ErrMsg & "（倉庫商品累計　倉庫コード[" & CType(drNewRow("SOUKO_CD"), String) & "]　商品コード[" & strHinCD & "]）"
                                Exit Try
                            ElseIf ComErrCd = Com01Def.Com01Err.LockErr Then
                                PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                                PO_ErrMsg = PO_ErrMsg & "（倉庫商品累計　倉庫コード[" & CType(drNewRow("SOUKO_CD"), String) & "]　商品コード[" & strHinCD & "]）"
                                Exit Try
                            Else
                                PO_ErrMsg = "在庫登録データの追加に失敗しました。"
                                PO_ErrMsg = PO_ErrMsg & "（倉庫商品累計　倉庫コード[" & CType(drNewRow("SOUKO_CD"), String) & "]　商品コード[" & strHinCD & "]）"
                                Exit Try
                            End If
                        End If

                    End If
                End If
            Next

            ' Commit is reached only after every row succeeded. bolTrans is cleared so Finally
            ' does not roll back the committed work.
            gcnnMain.Commit()
            bolTrans = False

            Write_R31_SOUKO_HIN = 0

        Catch ex As Exception
            Dim stTrace As New StackTrace
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf _
                        & stFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf _
                        & stFrame.GetMethod.Name
        Finally
            ' This covers both the Exit Try paths and exceptions, because in each of them the
            ' result is still -255 while the transaction is open.
            If Write_R31_SOUKO_HIN <> 0 And bolTrans = True Then
                gcnnMain.RollBack()
                bolTrans = False
            End If
        End Try

    End Function

    ''' <summary>
    ''' 商品マスタ（M52_HIN）から必要な情報を取得
    ''' </summary>
    ''' <param name="PO_ds">商品マスタ</param>
    ''' <param name="PO_ErrMsg">エラー情報メッセージ</param>
    ''' <returns>成否[ 0:成功、-255:失敗 ]</returns>
    Public Function Read_M52_HIN(ByRef PO_ds As DataSet, _
              ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As New System.Text.StringBuilder
        Read_M52_HIN = -255

        Try
            PO_ErrMsg = ""
            strSQL.Length = 0

            ' Lists the product codes with ZAIKO_YOUHI 1, leaving out those with LOT_FL 1. The
            ' result goes into a table named M52_HIN.
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" M52.HIN_CD ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" M52_HIN AS M52 ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" M52.ZAIKO_YOUHI = " & 1 & " AND ")
            strSQL.AppendLine(" M52.LOT_FL <> " & 1 & " AND ") 'LOT管理在庫は省く
            strSQL.AppendLine(" M52.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' An empty product list still returns 0. Only a failed read returns -255.
            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "M52_HIN") < 0 Then
                PO_ErrMsg = "商品マスタの読み込みに失敗しました"
                Exit Try
            End If

            Read_M52_HIN = 0

        Catch ex As Exception
            Dim stTrace As New StackTrace
            Dim stFrame As StackFrame = stTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf _
                        & stFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf _
                        & stFrame.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 倉庫マスタ（M50_SOUKO）から必要な情報を取得
    ''' </summary>
    ''' <param name="PO_ds">倉庫マスタ</param>
    ''' <param name="PO_ErrMsg">エラー情報メッセージ</param>
    ''' <returns>成否[ 0:成功、-255:失敗 ]</returns>
    Public Function Read_M50_SOUKO(ByRef PO_ds As DataSet, _
              ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As New System.Text.StringBuilder
        Read_M50_SOUKO = -255

        Try
            PO_ErrMsg = ""
            strSQL.Length = 0

            ' Lists every warehouse code of the company into a table named M50_SOUKO. An empty
            ' result still counts as success.
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" M50.SOUKO_CD ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" M50_SOUKO AS M50 ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" M50.KAISYA_CD = '" & gstrKaiCd & "' ")

            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "M50_SOUKO") < 0 Then
                PO_ErrMsg = "倉庫マスタの読み込みに失敗しました"
                Exit Try
            End If

            Read_M50_SOUKO = 0

        Catch ex As Exception
            Dim stTrace As New StackTrace
            Dim stFrame As StackFrame = stTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf _
                        & stFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf _
                        & stFrame.GetMethod.Name
        End Try

    End Function
#Region "検索条件 構造体"
    ''' <summary>
    ''' 検索条件
    ''' </summary>
    Structure Joken
        ''' <summary>
        ''' SoukoCd and HinCd become optional filters in ReadZaikoData. An empty value leaves that
        ''' column unfiltered.
        ''' </summary>
        Dim SoukoCd As String
        Dim HinCd As String
        ''' <summary>
        ''' 初期化
        ''' </summary>
        Public Sub Initialize()
            ' After Initialize, both fields are empty, so ReadZaikoData returns all opening stock
            ' rows of the company.
            SoukoCd = ""
            HinCd = ""
        End Sub
    End Structure


#End Region


End Module
