' Rebuilds one company's stock carry-forward balances as of m_DelSetlYmd. SetZaikoZan totals
' R31_SOUKO_HIN movements into the work table WC30_ZAIKO, then sets a unit price on each work row
' according to its item's TANA_HOU and revalues the amounts. It then reads the results into
' m_dsZaiko, moves the stored stock start date and replaces the carry-forward rows in
' R31_SOUKO_HIN. The steps must run in that order, because each reads columns, fields or tables
' that earlier steps wrote. Each step returns 0 on success or -255 with PO_ErrMsg set, and the
' first failure ends the run. UpdateM52_HSIR_TNK is called separately and reads the work table
' afterwards.
Option Strict Off
Option Explicit On

Module StockRebuilder

    ''' <summary>
    ''' Year-month key for the monthly average price lookup. SetZaikoZan writes it just before
    ''' MakeWK_AvgTanka reads it, and as a module field it keeps its value between runs.
    ''' </summary>
    Private MonthlyAvgYM As String

    ''' <summary>
    ''' Holds the "Normal" and "Lot" tables filled by GetZaikoNormal and GetZaikoLOT.
    ''' ReCreateZaikoZan and SetZaiko_LOT insert from it, and SetZaikoZan replaces it at the start
    ''' of each run.
    ''' </summary>
    Private m_dsZaiko As DataSet

    ''' - 機能 : 在庫の計算を行う
    '''-----------------------------------------------------------------------------
    ''' <summary>
    '''     在庫計算
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常終了 0以外:異常終了</returns>
    ''' <remarks>
    ''' </remarks>
    '''-----------------------------------------------------------------------------
    Public Function SetZaikoZan(ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer
        Dim cSql As New System.Text.StringBuilder
        Dim iRecCnt As Integer

        ' -255 stays the result on every early exit and on any exception; only a run that reaches
        ' the final assignment returns 0.
        SetZaikoZan = -255

        Try

            ' A fresh DataSet each run, so the Normal and Lot tables hold only rows read by this
            ' run.
            m_dsZaiko = New DataSet
            ' 在庫ワークデータの削除
            cSql.Length = 0
            ' Clears only this company's previous work rows, so MakeWK_All's INSERT starts from an
            ' empty set for the company.
            cSql.AppendLine("DELETE FROM WC30_ZAIKO WHERE KAISYA_CD ='" & gstrKaiCd & "' ")
            If gcnnMain.RunSql(cSql.ToString(), iRecCnt) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "在庫ワークの削除に失敗しました"
                ' No step is rolled back here, so an early exit leaves the work table, and any
                ' rows already rewritten, as the failing step left them.
                Exit Function
            End If

            ' 在庫ワークデータの作成
            If MakeWK_All(PO_ErrMsg) <> 0 Then
                Exit Function
            End If

            ' 在庫ワークデータ：最終仕入日の更新
            If MakeWK_LsrSirYmd(PO_ErrMsg) <> 0 Then
                Exit Function
            End If

            ' 在庫ワークデータ：仕入データNO（最大）の更新
            If MakeWK_LsrDataNo(PO_ErrMsg) <> 0 Then
                Exit Function
            End If

            ' 在庫ワークデータ：最後仕入行番号（最大）の更新
            If MakeWK_LsrLineNo(PO_ErrMsg) <> 0 Then
                Exit Function
            End If

            ' 在庫ワークデータ：最終仕入単価を更新
            If MakeWK_LsrTanka(PO_ErrMsg) <> 0 Then
                Exit Function
            End If

            ' 月別総平均の算出
            FK01.FK01_CalcMonSimYmd(m_DelSetlYmd, MonthlyAvgYM)
            ' The value left in MonthlyAvgYM after FK01_CalcMonSimYmd is cut to its first six
            ' characters as a year-month; a shorter value makes Substring throw, and the Catch
            ' ends the run.
            MonthlyAvgYM = MonthlyAvgYM.Substring(0, 6)
            cSql.Length = 0
            ' Lists every year-month that has monthly average prices for the company, newest
            ' first, so the loop below can stop at the first fit.
            cSql.AppendLine("SELECT DISTINCT ZAIKO_YM FROM M65_HIN_ZAIKO_TNK WHERE KAISYA_CD ='" & gstrKaiCd & "' ORDER BY ZAIKO_YM DESC ")
            Dim rtnDs As DataSet = New DataSet()
            intRtn = FK01.gcnnMain.ExecuteAdapter(cSql.ToString(), rtnDs, "")
            Select Case intRtn
                Case Com01Def.Com01Err.Ok
                    For iRowNo As Integer = 0 To rtnDs.Tables(0).Rows.Count - 1
                        ' Takes the newest stored month that is not after the target, comparing as
                        ' strings, which orders correctly only while both sides share one fixed
                        ' width. Example: stored months M3 > M2 > M1 and a target between M2 and
                        ' M3; M3 fails the test, M2 passes and is kept. If no month passes, the
                        ' target stays as computed, and MakeWK_AvgTanka then matches no price
                        ' rows, so the averages become 0.
                        If MonthlyAvgYM.Trim() >= CStr(rtnDs.Tables(0).Rows(iRowNo)("ZAIKO_YM")).Trim() Then
                            MonthlyAvgYM = CStr(rtnDs.Tables(0).Rows(iRowNo)("ZAIKO_YM")).Trim()
                            Exit For
                        End If
                    Next
                ' The Inv result clears the key instead of failing the run; any result other than
                ' Ok or Inv stops the run with the table-read message.
                Case Com01Def.Com01Err.Inv
                    MonthlyAvgYM = ""
                Case Else
                    PO_ErrMsg = "在庫単価テーブルの読み込みに失敗しました"
                    Exit Function
            End Select

            ' 在庫ワークデータ：月別総平均単価を更新
            If MakeWK_AvgTanka(PO_ErrMsg) <> 0 Then
                Exit Function
            End If

            ' 在庫ワークデータ：単価を更新
            If MakeWK_ZaikoTanka(PO_ErrMsg) <> 0 Then
                Exit Function
            End If

            ' 在庫ワークデータ：残金額を更新
            If MakeWK_ZanKin(PO_ErrMsg) <> 0 Then
                Exit Function
            End If

            ' 通常商品の在庫集計
            If GetZaikoNormal(PO_ErrMsg) <> 0 Then
                Exit Function
            End If

            ' LOT商品の在庫集計
            If GetZaikoLOT(PO_ErrMsg) <> 0 Then
                Exit Function
            End If

            ' 在庫の再作成
            ' 在庫開始日の変更
            If SetZaikoKaisiYmd(PO_ErrMsg) <> 0 Then Exit Function

            ' 再度在庫登録データへ集計結果を登録(通常商品）
            If ReCreateZaikoZan(PO_ErrMsg) <> 0 Then
                Exit Function
            End If

            ' 再度在庫登録データへ集計結果を登録(LOT商品）
            If SetZaiko_LOT(PO_ErrMsg) <> 0 Then
                Exit Function
            End If

            ' Success is reported only after the lot inserts, the last step; m_dsZaiko keeps its
            ' tables until the next run replaces it.
            SetZaikoZan = 0

        Catch ex As Exception
            ' A trace taken inside the Catch has this method as frame 0, so the message adds the
            ' declaring type and method name after the exception text. Every step repeats this
            ' pattern, and its result stays -255.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

    '''  - 機能 : 在庫ワークデータの生成を行う
    '''-----------------------------------------------------------------------------
    ''' <summary>
    '''     在庫計算
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常終了 0以外:異常終了</returns>
    ''' <remarks>
    ''' </remarks>
    '''-----------------------------------------------------------------------------
    Private Function MakeWK_All(ByRef PO_ErrMsg As String) As Integer

        Dim cSql As New System.Text.StringBuilder

        MakeWK_All = -255

        Try

            PO_ErrMsg = ""

            cSql.Length = 0
            ' Builds one work row per warehouse, item and four SUNPOU values, with the item's
            ' M52_HIN settings copied in, so later steps can price each row without joining the
            ' master again.
            cSql.AppendLine("INSERT WC30_ZAIKO ")
            cSql.AppendLine("( ")
            cSql.AppendLine("KAISYA_CD, ")
            cSql.AppendLine("SOUKO_CD, ")
            cSql.AppendLine("HIN_CD, ")
            cSql.AppendLine("SUNPOU_1, ")
            cSql.AppendLine("SUNPOU_2, ")
            cSql.AppendLine("SUNPOU_3, ")
            cSql.AppendLine("SUNPOU_4, ")
            cSql.AppendLine("ZAN_SUR, ")
            cSql.AppendLine("ZAN_JUR, ")
            cSql.AppendLine("ZAN_KIN, ")
            cSql.AppendLine("TANA_HOU, ")
            cSql.AppendLine("SUR_KANRI_KBN, ")
            cSql.AppendLine("KNG_HSU_FL, ")
            cSql.AppendLine("SUR_HGEN_TNK_NUKI, ")
            cSql.AppendLine("JUR_HGEN_TNK_NUKI, ")
            cSql.AppendLine("SUR_HSIR_TNK_NUKI, ")
            cSql.AppendLine("JUR_HSIR_TNK_NUKI, ")
            cSql.AppendLine("TRK_YMD, ")
            cSql.AppendLine("MNT_YMD, ")
            cSql.AppendLine("INPMAN, ")
            cSql.AppendLine("CNTER ")
            cSql.AppendLine(") ")
            cSql.AppendLine("SELECT  ")
            cSql.AppendLine("'" & gstrKaiCd & "' AS KAISYA_CD, ")
            cSql.AppendLine("R31.SOUKO_CD, ")
            cSql.AppendLine("R31.HIN_CD, ")
            cSql.AppendLine("R31.SUNPOU_1, ")
            cSql.AppendLine("R31.SUNPOU_2, ")
            cSql.AppendLine("R31.SUNPOU_3, ")
            cSql.AppendLine("R31.SUNPOU_4, ")
            ' Each movement's value is rounded to the configured decimals before summing, so the
            ' total equals the sum of the rounded lines. Example with 2 decimals: 1.005 and 2.004
            ' become 1.01 and 2.00, giving 3.01 rather than 3.009.
            cSql.AppendLine("SUM(ROUND(R31.SUR," & gKetaSUR_SYOSU_CALC & ")) AS ZAN_SUR, ")
            cSql.AppendLine("SUM(ROUND(R31.JUR," & gKetaJUR_SYOSU_CALC & ")) AS ZAN_JUR, ")
            ' A plain sum of ZEIOFF. MakeWK_ZanKin overwrites it later for every row except
            ' SoukoMovingAvg rows, which keep this sum.
            cSql.AppendLine("SUM(R31.ZEIOFF) AS ZAN_KIN, ")
            cSql.AppendLine("M52.TANA_HOU, ")
            cSql.AppendLine("M52.SUR_KANRI_KBN, ")
            cSql.AppendLine("M52.KNG_HSU_FL, ")
            cSql.AppendLine("M52.SUR_HGEN_TNK_NUKI, ")
            cSql.AppendLine("M52.JUR_HGEN_TNK_NUKI, ")
            cSql.AppendLine("M52.SUR_HSIR_TNK_NUKI, ")
            cSql.AppendLine("M52.JUR_HSIR_TNK_NUKI, ")
            cSql.AppendLine("GETDATE(), ")
            cSql.AppendLine("GETDATE(), ")
            cSql.AppendLine("'" & gstrInpMan & "', ")
            cSql.AppendLine("1 ")
            cSql.AppendLine("FROM R31_SOUKO_HIN AS R31 ")
            cSql.AppendLine("LEFT JOIN M52_HIN AS M52 ON ")
            cSql.AppendLine("M52.HIN_CD = R31.HIN_CD AND  ")
            cSql.AppendLine("M52.KAISYA_CD = R31.KAISYA_CD ")
            cSql.AppendLine("WHERE  ")
            ' A test on an M52 column in WHERE also drops movements whose item has no M52_HIN row,
            ' because a comparison with NULL is not true, so the LEFT JOIN keeps only matched
            ' items. Items with TANA_HOU 21 are excluded.
            cSql.AppendLine("M52.TANA_HOU <> 21 AND ")

            ' The setting decides which date limits the range, INOUT_YMD for HaitYmd and DEN_YMD
            ' otherwise. Both ends are inclusive string comparisons, from gunyZAIKO_KAISI_YMD to
            ' m_DelSetlYmd. GetZaikoLOT makes the same choice, so both reads cover the same
            ' movements.
            If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                cSql.AppendLine("R31.INOUT_YMD >= '" & gunyZAIKO_KAISI_YMD & "' AND ")
                cSql.AppendLine("R31.INOUT_YMD <= '" & m_DelSetlYmd & "' AND ")
            Else
                cSql.AppendLine("R31.DEN_YMD >= '" & gunyZAIKO_KAISI_YMD & "' AND ")
                cSql.AppendLine("R31.DEN_YMD <= '" & m_DelSetlYmd & "' AND ")
            End If

            cSql.AppendLine("R31.KAISYA_CD ='" & gstrKaiCd & "' ")
            ' The copied M52 columns are also listed in GROUP BY so they can be selected without
            ' aggregates.
            cSql.AppendLine("GROUP BY  ")
            cSql.AppendLine("R31.SOUKO_CD, ")
            cSql.AppendLine("R31.HIN_CD, ")
            cSql.AppendLine("R31.SUNPOU_1, ")
            cSql.AppendLine("R31.SUNPOU_2, ")
            cSql.AppendLine("R31.SUNPOU_3, ")
            cSql.AppendLine("R31.SUNPOU_4, ")
            cSql.AppendLine("M52.TANA_HOU, ")
            cSql.AppendLine("M52.SUR_KANRI_KBN, ")
            cSql.AppendLine("M52.KNG_HSU_FL, ")
            cSql.AppendLine("M52.SUR_HGEN_TNK_NUKI, ")
            cSql.AppendLine("M52.JUR_HGEN_TNK_NUKI, ")
            cSql.AppendLine("M52.SUR_HSIR_TNK_NUKI, ")
            cSql.AppendLine("M52.JUR_HSIR_TNK_NUKI ")

            Dim intRtn As Integer = gcnnMain.RunSql(cSql.ToString(), 0)
            If intRtn <> Com01Def.Com01Err.Ok Then

                PO_ErrMsg = "在庫ワークの作成に失敗しました"
                Exit Function

            End If

            MakeWK_All = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

    '''-----------------------------------------------------------------------------
    ''' - 機能 : 最終仕入日の更新を行う
    '''-----------------------------------------------------------------------------
    ''' <summary>
    '''     在庫計算
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常終了 0以外:異常終了</returns>
    ''' <remarks>
    ''' </remarks>
    '''-----------------------------------------------------------------------------
    Private Function MakeWK_LsrSirYmd(ByRef PO_ErrMsg As String) As Integer

        Dim cSql As New System.Text.StringBuilder

        MakeWK_LsrSirYmd = -255

        Try

            PO_ErrMsg = ""

            cSql.Length = 0
            ' Only LastSir rows whose item has a qualifying purchase line get a date; every other
            ' row keeps the LSR_SIR_YMD it was inserted with.
            cSql.AppendLine("UPDATE WC30_ZAIKO SET")
            cSql.AppendLine(" LSR_SIR_YMD = S1.MAX_SIR_YMD ")
            cSql.AppendLine("FROM")
            cSql.AppendLine(" WC30_ZAIKO AS WK ")
            cSql.AppendLine(" INNER JOIN (")
            cSql.AppendLine("SELECT")
            cSql.AppendLine(" WK.HIN_CD,")
            ' Latest slip date among purchase lines whose DENKU_CD has TANKA_UPD_FL equal to
            ' Kousin. The extra join to WC30_ZAIKO repeats rows but leaves a MAX unchanged.
            cSql.AppendLine(" MAX(SH.DEN_YMD) AS MAX_SIR_YMD ")
            cSql.AppendLine("FROM")
            cSql.AppendLine(" D31_SIR_HD AS SH ")
            cSql.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
            cSql.AppendLine(" SH.DATA_NO = SB.DATA_NO AND SH.KAISYA_CD = SB.KAISYA_CD ")
            cSql.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            ' Enum members concatenated into the SQL appear as their numeric values, quoted or not
            ' as the literal around them requires.
            cSql.AppendLine(" DN.TANKA_UPD_FL = " & FKDef.genmTankaUpdFl.Kousin & " AND")
            cSql.AppendLine(" DN.DENKU_CD = SB.DENKU_CD AND DN.KAISYA_CD = SB.KAISYA_CD ")
            cSql.AppendLine(" INNER JOIN WC30_ZAIKO AS WK ON ")
            cSql.AppendLine(" WK.TANA_HOU = " & FKDef.genmTanaHou.LastSir & " AND")
            cSql.AppendLine(" WK.HIN_CD = SB.HIN_CD AND WK.KAISYA_CD = SB.KAISYA_CD ")
            cSql.AppendLine("WHERE")
            ' Slips dated after m_DelSetlYmd are ignored, so no later price sets the date.
            ' KAKOU_FL restricts headers to the Sir kind.
            cSql.AppendLine(" SH.DEN_YMD <= '" & m_DelSetlYmd & "' AND")
            cSql.AppendLine(" SH.KAKOU_FL = '" & FKDef.genmKakouFl.Sir & "' AND")
            cSql.AppendLine(" SH.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' Grouped by item only, so every warehouse and SUNPOU row of an item receives the same
            ' date.
            cSql.AppendLine("GROUP BY WK.HIN_CD ")
            cSql.AppendLine("  ) AS S1 ON ")
            cSql.AppendLine(" S1.HIN_CD = WK.HIN_CD ")

            cSql.AppendLine("WHERE ")
            cSql.AppendLine("WK.KAISYA_CD = '" & gstrKaiCd & "' ")

            Dim intRtn As Integer = gcnnMain.RunSql(cSql.ToString(), 0)
            If intRtn <> Com01Def.Com01Err.Ok Then

                PO_ErrMsg = "在庫ワークの最終仕入日の更新に失敗しました。"
                Exit Function

            End If

            MakeWK_LsrSirYmd = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

    '''-----------------------------------------------------------------------------
    ''' - 機能 : 仕入データ№（最大）の更新を行う
    '''-----------------------------------------------------------------------------
    ''' <summary>
    '''     在庫計算
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常終了 0以外:異常終了</returns>
    ''' <remarks>
    ''' </remarks>
    '''-----------------------------------------------------------------------------
    Private Function MakeWK_LsrDataNo(ByRef PO_ErrMsg As String) As Integer

        Dim cSql As New System.Text.StringBuilder

        MakeWK_LsrDataNo = -255

        Try

            PO_ErrMsg = ""

            cSql.Length = 0
            ' Picks one slip per item on its stored last date, in two stages. The inner S2 finds
            ' the latest CHG_YMD among that date's qualifying lines, and the outer S1 takes the
            ' largest DATA_NO among the item's lines with that CHG_YMD. Example: two slips on the
            ' last date, changed at T1 < T2; the T2 slip wins. If two slips share T2, the larger
            ' DATA_NO wins.
            cSql.AppendLine("UPDATE WC30_ZAIKO SET")
            cSql.AppendLine(" LSR_DATA_NO = S1.MAX_DATA_NO ")
            cSql.AppendLine("FROM")
            cSql.AppendLine(" WC30_ZAIKO AS WK ")
            cSql.AppendLine(" INNER JOIN (")
            cSql.AppendLine("SELECT")
            cSql.AppendLine(" S2.HIN_CD,")
            cSql.AppendLine(" MAX(SH.DATA_NO) AS MAX_DATA_NO ")
            cSql.AppendLine("FROM")
            cSql.AppendLine(" D31_SIR_HD AS SH ")
            cSql.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
            cSql.AppendLine(" SH.DATA_NO = SB.DATA_NO AND SH.KAISYA_CD = SB.KAISYA_CD ")

            cSql.AppendLine(" INNER JOIN (")
            cSql.AppendLine("SELECT")
            cSql.AppendLine(" WK.HIN_CD,")
            cSql.AppendLine(" MAX(SH.CHG_YMD) AS MAX_CHG_YMD ")
            cSql.AppendLine("FROM")
            cSql.AppendLine(" D31_SIR_HD AS SH ")
            cSql.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
            cSql.AppendLine(" SH.DATA_NO = SB.DATA_NO AND SH.KAISYA_CD = SB.KAISYA_CD ")
            cSql.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            cSql.AppendLine(" DN.TANKA_UPD_FL = " & FKDef.genmTankaUpdFl.Kousin & " AND")
            cSql.AppendLine(" DN.DENKU_CD = SB.DENKU_CD AND DN.KAISYA_CD = SB.KAISYA_CD ")
            cSql.AppendLine(" INNER JOIN WC30_ZAIKO AS WK ON ")
            cSql.AppendLine(" WK.TANA_HOU = " & FKDef.genmTanaHou.LastSir & " AND")
            ' Rows that MakeWK_LsrSirYmd left without a date take no part, so their LSR_DATA_NO is
            ' not set.
            cSql.AppendLine(" RTRIM(WK.LSR_SIR_YMD) <> '' AND")
            cSql.AppendLine(" WK.HIN_CD = SB.HIN_CD AND WK.KAISYA_CD = SB.KAISYA_CD ")
            cSql.AppendLine("WHERE")
            ' Ties candidate slips to the date already stored on the work row, which is why this
            ' step must follow MakeWK_LsrSirYmd.
            cSql.AppendLine(" SH.DEN_YMD = WK.LSR_SIR_YMD AND ")
            cSql.AppendLine(" SH.KAISYA_CD = SB.KAISYA_CD ")
            cSql.AppendLine("  ")
            cSql.AppendLine("GROUP BY WK.HIN_CD ")
            cSql.AppendLine("  ) AS S2 ON ")
            cSql.AppendLine(" S2.HIN_CD = SB.HIN_CD AND ")
            ' Matching on CHG_YMD carries S2's choice outward; the outer WHERE adds only the
            ' company and KAKOU_FL tests.
            cSql.AppendLine(" S2.MAX_CHG_YMD = SH.CHG_YMD ")

            cSql.AppendLine("WHERE ")
            cSql.AppendLine(" SH.KAISYA_CD = '" & gstrKaiCd & "' ")
            cSql.AppendLine(" AND SH.KAKOU_FL = '" & FKDef.genmKakouFl.Sir & "' ")
            cSql.AppendLine("GROUP BY S2.HIN_CD ")
            cSql.AppendLine("  ) AS S1 ON ")
            cSql.AppendLine(" S1.HIN_CD = WK.HIN_CD ")

            cSql.AppendLine("WHERE ")
            cSql.AppendLine("WK.KAISYA_CD = '" & gstrKaiCd & "' ")

            Dim intRtn As Integer = gcnnMain.RunSql(cSql.ToString(), 0)
            If intRtn <> Com01Def.Com01Err.Ok Then

                PO_ErrMsg = "在庫ワークの最大仕入Noの更新に失敗しました。"
                Exit Function

            End If

            MakeWK_LsrDataNo = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

    End Function


    '''-----------------------------------------------------------------------------
    ''' - 機能 : 仕入行データ№（最大）の更新を行う
    '''-----------------------------------------------------------------------------
    ''' <summary>
    '''     在庫計算
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常終了 0以外:異常終了</returns>
    ''' <remarks>
    ''' </remarks>
    '''-----------------------------------------------------------------------------
    Private Function MakeWK_LsrLineNo(ByRef PO_ErrMsg As String) As Integer

        Dim cSql As New System.Text.StringBuilder

        MakeWK_LsrLineNo = -255

        Try

            PO_ErrMsg = ""

            cSql.Length = 0
            cSql.AppendLine("UPDATE WC30_ZAIKO SET")
            cSql.AppendLine(" LSR_LINE_NO = S1.MAX_LINE_NO ")
            cSql.AppendLine("FROM")
            cSql.AppendLine(" WC30_ZAIKO AS WK ")
            cSql.AppendLine(" INNER JOIN (")
            cSql.AppendLine("SELECT")
            cSql.AppendLine(" WK.HIN_CD,")
            cSql.AppendLine(" MAX(SB.LINE_NO) AS MAX_LINE_NO ")
            cSql.AppendLine("FROM")
            cSql.AppendLine(" D31_SIR_HD AS SH ")
            cSql.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
            cSql.AppendLine(" SH.DATA_NO = SB.DATA_NO AND SH.KAISYA_CD = SB.KAISYA_CD ")
            cSql.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            cSql.AppendLine(" DN.TANKA_UPD_FL = " & FKDef.genmTankaUpdFl.Kousin & " AND")
            cSql.AppendLine(" DN.DENKU_CD = SB.DENKU_CD AND DN.KAISYA_CD = SB.KAISYA_CD ")
            cSql.AppendLine(" INNER JOIN WC30_ZAIKO AS WK ON ")
            cSql.AppendLine(" WK.TANA_HOU = " & FKDef.genmTanaHou.LastSir & " AND")
            ' Rows whose LSR_DATA_NO is zero are excluded, as is any row where that column is
            ' NULL, so only rows given a slip number by the previous step take part.
            cSql.AppendLine(" RTRIM(WK.LSR_DATA_NO) <> " & 0 & " AND")
            cSql.AppendLine(" WK.LSR_DATA_NO = SB.DATA_NO AND")
            cSql.AppendLine(" WK.HIN_CD = SB.HIN_CD AND WK.KAISYA_CD = SB.KAISYA_CD ")
            cSql.AppendLine("WHERE")
            cSql.AppendLine(" SH.KAISYA_CD = SB.KAISYA_CD ")
            cSql.AppendLine("GROUP BY WK.HIN_CD ")
            cSql.AppendLine("  ) AS S1 ON ")
            cSql.AppendLine(" S1.HIN_CD = WK.HIN_CD ")

            cSql.AppendLine("WHERE ")
            cSql.AppendLine("WK.KAISYA_CD = '" & gstrKaiCd & "' ")

            Dim intRtn As Integer = gcnnMain.RunSql(cSql.ToString(), 0)
            If intRtn <> Com01Def.Com01Err.Ok Then

                PO_ErrMsg = "在庫ワークの最大仕入行Noの更新に失敗しました。"
                Exit Function

            End If

            MakeWK_LsrLineNo = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

    End Function


    '''-----------------------------------------------------------------------------
    ''' - 機能 : 最終仕入単価の更新を行う
    '''-----------------------------------------------------------------------------
    ''' <summary>
    '''     在庫計算
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常終了 0以外:異常終了</returns>
    ''' <remarks>
    ''' </remarks>
    '''-----------------------------------------------------------------------------
    Private Function MakeWK_LsrTanka(ByRef PO_ErrMsg As String) As Integer

        Dim cSql As New System.Text.StringBuilder

        MakeWK_LsrTanka = -255

        Try

            PO_ErrMsg = ""

            cSql.Length = 0
            ' Reads the purchase line found through LSR_DATA_NO and LSR_LINE_NO, so it needs both
            ' earlier steps. Work rows with no such line are not in the join and keep their
            ' current values.
            cSql.AppendLine("UPDATE WC30_ZAIKO SET")
            cSql.AppendLine(" LSR_SUR_TANKA = ")
            ' With the CalcTnk setting, prices are derived from the line amount; otherwise the
            ' line's stored ZEIOFF unit prices are copied.
            If gunyCALC_LAST_SIR_TNK = FKDef.genmCalcLastSirTnk.CalcTnk Then
                ' NULLIF turns a zero divisor into NULL and ISNULL then gives 0, so no divide
                ' error occurs. Example: ZEIOFF 1200 with INSU 4 gives 300; with INSU 0 it gives
                ' 0. This price divides by INSU, not by SUR.
                cSql.AppendLine(" ISNULL(SB.ZEIOFF / NULLIF(SB.INSU,0) ,0), ")
            Else
                cSql.AppendLine(" SB.SUR_TANKA_ZEIOFF,  ")
            End If

            cSql.AppendLine(" LSR_JUR_TANKA = ")
            If gunyCALC_LAST_SIR_TNK = FKDef.genmCalcLastSirTnk.CalcTnk Then
                ' The JUR price is derived the same way: ZEIOFF 1200 over JUR 2.5 gives 480, and a
                ' JUR of 0 gives 0.
                cSql.AppendLine(" ISNULL(SB.ZEIOFF / NULLIF(SB.JUR,0) ,0) ")
            Else
                cSql.AppendLine(" SB.JUR_TANKA_ZEIOFF  ")
            End If

            cSql.AppendLine("FROM")
            cSql.AppendLine(" WC30_ZAIKO AS WK ")
            cSql.AppendLine("  INNER JOIN D32_SIR_BD AS SB ON ")
            cSql.AppendLine(" SB.LINE_NO = WK.LSR_LINE_NO AND ")
            cSql.AppendLine(" SB.DATA_NO = WK.LSR_DATA_NO AND ")
            cSql.AppendLine(" SB.KAISYA_CD = WK.KAISYA_CD ")
            cSql.AppendLine("  INNER JOIN D31_SIR_HD AS SH ON ")
            cSql.AppendLine("  SH.DATA_NO = SB.DATA_NO AND ")
            cSql.AppendLine("  SH.KAISYA_CD = SB.KAISYA_CD ")
            cSql.AppendLine("WHERE")
            ' Limited to LastSir rows, the only rows the three previous steps keyed.
            cSql.AppendLine(" WK.TANA_HOU = " & FKDef.genmTanaHou.LastSir & " AND")
            cSql.AppendLine(" WK.KAISYA_CD = '" & gstrKaiCd & "' ")

            Dim intRtn As Integer = gcnnMain.RunSql(cSql.ToString(), 0)
            If intRtn <> Com01Def.Com01Err.Ok Then

                PO_ErrMsg = "在庫ワークの最終仕入単価の更新に失敗しました。"
                Exit Function

            End If

            MakeWK_LsrTanka = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

    '''-----------------------------------------------------------------------------
    ''' - 機能 : 月別平均単価の更新を行う
    '''-----------------------------------------------------------------------------
    ''' <summary>
    '''     在庫計算
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常終了 0以外:異常終了</returns>
    ''' <remarks>
    ''' </remarks>
    '''-----------------------------------------------------------------------------
    Private Function MakeWK_AvgTanka(ByRef PO_ErrMsg As String) As Integer

        Dim cSql As New System.Text.StringBuilder

        MakeWK_AvgTanka = -255

        Try

            PO_ErrMsg = ""

            cSql.AppendLine("UPDATE WC30_ZAIKO SET  ")
            ' Because of the LEFT JOIN with ISNULL, a row whose item has no M65_HIN_ZAIKO_TNK
            ' price for MonthlyAvgYM gets 0. That includes every row when MonthlyAvgYM matches no
            ' stored month.
            cSql.AppendLine("SUR_MONTH_AVG_TNK=ISNULL(ZA.SUR_ZAIKO_TANKA,0), ")
            cSql.AppendLine("JUR_MONTH_AVG_TNK=ISNULL(ZA.JUR_ZAIKO_TANKA,0) ")
            cSql.AppendLine("FROM WC30_ZAIKO AS WK ")
            cSql.AppendLine("LEFT JOIN ( ")
            cSql.AppendLine("SELECT  ")
            cSql.AppendLine("KAISYA_CD, ")
            cSql.AppendLine("HIN_CD, ")
            cSql.AppendLine("SUR_ZAIKO_TANKA, ")
            cSql.AppendLine("JUR_ZAIKO_TANKA ")
            cSql.AppendLine("FROM M65_HIN_ZAIKO_TNK ")
            cSql.AppendLine("WHERE  ")
            ' Uses whatever value the module field MonthlyAvgYM holds, so SetZaikoZan must set it
            ' before this step runs.
            cSql.AppendLine("ZAIKO_YM = '" & MonthlyAvgYM & "' AND KAISYA_CD ='" & gstrKaiCd & "' ")
            cSql.AppendLine(") AS ZA ON ZA.HIN_CD =WK.HIN_CD AND WK.KAISYA_CD = ZA.KAISYA_CD ")
            cSql.AppendLine("WHERE  ")
            ' Only MonthlySoukoAve rows get these columns, and MakeWK_ZaikoTanka reads them only
            ' for the same TANA_HOU.
            cSql.AppendLine("WK.TANA_HOU = " & FKDef.genmTanaHou.MonthlySoukoAve & " AND ")
            cSql.AppendLine("WK.KAISYA_CD = '" & gstrKaiCd & "' ")

            Dim intRtn As Integer = gcnnMain.RunSql(cSql.ToString(), 0)
            If intRtn <> Com01Def.Com01Err.Ok Then

                PO_ErrMsg = "在庫ワークの月別総平均単価の更新に失敗しました。"
                Exit Function

            End If

            MakeWK_AvgTanka = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

    '''-----------------------------------------------------------------------------
    ''' - 機能 : 単価の更新を行う
    '''-----------------------------------------------------------------------------
    ''' <summary>
    '''     在庫計算
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常終了 0以外:異常終了</returns>
    ''' <remarks>
    ''' </remarks>
    '''-----------------------------------------------------------------------------
    Private Function MakeWK_ZaikoTanka(ByRef PO_ErrMsg As String) As Integer

        Dim cSql As New System.Text.StringBuilder

        MakeWK_ZaikoTanka = -255

        Try

            PO_ErrMsg = ""

            cSql.Length = 0
            ' Sets TANKA on every work row of the company from columns earlier steps filled. The
            ' KanriSur class uses the SUR-side columns, and any other SUR_KANRI_KBN uses the
            ' JUR-side ones.
            cSql.AppendLine("UPDATE WC30_ZAIKO SET TANKA = ")
            cSql.AppendLine("CASE SUR_KANRI_KBN ")
            cSql.AppendLine("WHEN " & FKDef.genmSurKanriKbn.KanriSur & " THEN ")
            cSql.AppendLine("	CASE TANA_HOU ")
            ' StandardCost rows take the M52 value copied into the work row by MakeWK_All.
            cSql.AppendLine("	WHEN " & FKDef.genmTanaHou.StandardCost & "  THEN SUR_HGEN_TNK_NUKI ")
            cSql.AppendLine("	WHEN " & FKDef.genmTanaHou.MonthlySoukoAve & " THEN SUR_MONTH_AVG_TNK ")
            ' A zero last price falls back to the master's HSIR price. Example: LSR_SUR_TANKA 0
            ' with SUR_HSIR_TNK_NUKI 250 gives 250, while LSR_SUR_TANKA 260 gives 260.
            cSql.AppendLine("	WHEN " & FKDef.genmTanaHou.LastSir & "  THEN CASE LSR_SUR_TANKA WHEN 0 THEN SUR_HSIR_TNK_NUKI ELSE LSR_SUR_TANKA END ")
            ' SoukoMovingAvg rows get 0 here; MakeWK_ZanKin skips them, so their summed amount
            ' survives.
            cSql.AppendLine("	WHEN " & FKDef.genmTanaHou.SoukoMovingAvg & " THEN 0 ")
            cSql.AppendLine("	END ")
            cSql.AppendLine("ELSE ")
            cSql.AppendLine("	CASE TANA_HOU ")
            cSql.AppendLine("	WHEN " & FKDef.genmTanaHou.StandardCost & "  THEN JUR_HGEN_TNK_NUKI ")
            cSql.AppendLine("	WHEN " & FKDef.genmTanaHou.MonthlySoukoAve & " THEN JUR_MONTH_AVG_TNK ")
            cSql.AppendLine("	WHEN " & FKDef.genmTanaHou.LastSir & "  THEN CASE LSR_JUR_TANKA WHEN 0 THEN JUR_HSIR_TNK_NUKI ELSE LSR_JUR_TANKA END ")
            cSql.AppendLine("	WHEN " & FKDef.genmTanaHou.SoukoMovingAvg & " THEN 0 ")
            cSql.AppendLine("	END ")
            ' A TANA_HOU that matches none of the four WHEN branches leaves TANKA NULL, since
            ' these CASE expressions have no ELSE.
            cSql.AppendLine("END ")
            cSql.AppendLine("WHERE ")
            cSql.AppendLine("KAISYA_CD = '" & gstrKaiCd & "' ")

            Dim intRtn As Integer = gcnnMain.RunSql(cSql.ToString(), 0)
            If intRtn <> Com01Def.Com01Err.Ok Then

                PO_ErrMsg = "在庫ワークの単価の更新に失敗しました。"
                Exit Function

            End If

            MakeWK_ZaikoTanka = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

    '''-----------------------------------------------------------------------------
    ''' - 機能 : 残金額の更新を行う
    '''-----------------------------------------------------------------------------
    ''' <summary>
    '''     在庫計算
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常終了 0以外:異常終了</returns>
    ''' <remarks>
    ''' </remarks>
    '''-----------------------------------------------------------------------------
    Private Function MakeWK_ZanKin(ByRef PO_ErrMsg As String) As Integer

        Dim cSql As New System.Text.StringBuilder

        MakeWK_ZanKin = -255

        Try

            PO_ErrMsg = ""

            cSql.Length = 0
            cSql.Length = 0
            cSql.AppendLine("UPDATE WC30_ZAIKO SET")
            ' The balance is the remaining value times TANKA, rounded to whole units. Example:
            ' ZAN_SUR 3 at 333.4 gives 1000.2, stored as 1000. ZAN_JUR is used for classes other
            ' than KanriSur: 12.5 at 80 gives 1000.
            cSql.AppendLine(" ZAN_KIN  = ")
            cSql.AppendLine(" CASE SUR_KANRI_KBN ")
            cSql.AppendLine(" WHEN " & FKDef.genmSurKanriKbn.KanriSur & " THEN ")
            cSql.AppendLine(" ROUND(ZAN_SUR * TANKA,0) ")
            cSql.AppendLine(" ELSE ")
            cSql.AppendLine(" ROUND(ZAN_JUR * TANKA,0) ")
            cSql.AppendLine(" END")
            cSql.AppendLine("WHERE")
            ' SoukoMovingAvg rows keep the ZEIOFF sum from MakeWK_All, since their TANKA was set
            ' to 0.
            cSql.AppendLine(" TANA_HOU <> " & FKDef.genmTanaHou.SoukoMovingAvg & " AND ")
            cSql.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "'")

            Dim intRtn As Integer = gcnnMain.RunSql(cSql.ToString(), 0)
            If intRtn <> Com01Def.Com01Err.Ok Then

                PO_ErrMsg = "在庫ワークの残高金額の更新に失敗しました。"
                Exit Function

            End If

            MakeWK_ZanKin = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

    '''-----------------------------------------------------------------------------
    ''' - 機能 : 通常在庫の取得
    '''-----------------------------------------------------------------------------
    ''' <summary>
    '''     在庫計算
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常終了 0以外:異常終了</returns>
    ''' <remarks>
    ''' </remarks>
    '''-----------------------------------------------------------------------------
    Private Function GetZaikoNormal(ByRef PO_ErrMsg As String) As Integer

        Dim cSql As New System.Text.StringBuilder

        GetZaikoNormal = -255

        Try

            PO_ErrMsg = ""

            cSql.Length = 0
            ' Reads the finished work rows into the Normal table of m_dsZaiko; ReCreateZaikoZan
            ' turns each of them into one carry-forward row.
            cSql.AppendLine("SELECT  ")
            cSql.AppendLine("SOUKO_CD, ")
            cSql.AppendLine("HIN_CD, ")
            cSql.AppendLine("SUNPOU_1, ")
            cSql.AppendLine("SUNPOU_2, ")
            cSql.AppendLine("SUNPOU_3, ")
            cSql.AppendLine("SUNPOU_4, ")
            cSql.AppendLine("ZAN_SUR, ")
            cSql.AppendLine("ZAN_JUR, ")
            cSql.AppendLine("ZAN_KIN ")
            cSql.AppendLine("FROM WC30_ZAIKO ")
            cSql.AppendLine("WHERE  ")
            ' A row is skipped only when all three values are zero. Any nonzero value keeps it,
            ' for example a ZAN_SUR of 0 with a ZAN_KIN of 5.
            cSql.AppendLine("NOT (ZAN_SUR=0 AND ZAN_JUR=0 AND ZAN_KIN=0) AND ")
            cSql.AppendLine("KAISYA_CD = '" & gstrKaiCd & "' ")

            Dim iRtn As Integer
            iRtn = gcnnMain.ExecuteAdapter(cSql.ToString(), m_dsZaiko, "Normal")
            ' Here only results below Ok count as failure, unlike the <> Ok checks in the update
            ' steps.
            If iRtn < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "通常商品の在庫集計に失敗しました"
                Exit Function
            End If

            GetZaikoNormal = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

    '''-----------------------------------------------------------------------------
    ''' - 機能 : ロット在庫の取得
    '''-----------------------------------------------------------------------------
    ''' <summary>
    '''     在庫計算
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常終了 0以外:異常終了</returns>
    ''' <remarks>
    ''' </remarks>
    '''-----------------------------------------------------------------------------
    Private Function GetZaikoLOT(ByRef PO_ErrMsg As String) As Integer

        Dim cSql As New System.Text.StringBuilder

        GetZaikoLOT = -255

        Try

            PO_ErrMsg = ""

            cSql.Length = 0
            cSql.AppendLine("SELECT  ")
            ' Lot totals are computed straight from R31_SOUKO_HIN rather than from the work table,
            ' so lot amounts are raw ZEIOFF sums and are never revalued by TANKA.
            cSql.AppendLine("A.*, ")
            cSql.AppendLine("S.G_TANKA_KBN, ")
            cSql.AppendLine("S.KIKAKU, ")
            cSql.AppendLine("S.BIKOU, ")
            cSql.AppendLine("S.MILL_NO, ")
            cSql.AppendLine("S.LOT_IN_YMD, ")
            cSql.AppendLine("S.LOT_SUR_GENTANKA, ")
            cSql.AppendLine("S.LOT_JUR_GENTANKA ")
            cSql.AppendLine("FROM  ")
            cSql.AppendLine("( ")
            cSql.AppendLine("SELECT  ")
            cSql.AppendLine("R31.SOUKO_CD, ")
            cSql.AppendLine("R31.HIN_CD, ")
            cSql.AppendLine("R31.SUNPOU_1, ")
            cSql.AppendLine("R31.SUNPOU_2, ")
            cSql.AppendLine("R31.SUNPOU_3, ")
            cSql.AppendLine("R31.SUNPOU_4, ")
            cSql.AppendLine("R31.LOT_NO, ")
            cSql.AppendLine("R31.LOT_RENBAN, ")
            ' Values are summed without the rounding MakeWK_All applies, and no zero filter
            ' follows, so lots whose totals are all zero are still read and reinserted.
            cSql.AppendLine("SUM(R31.SUR) AS ZAN_SUR, ")
            cSql.AppendLine("SUM(R31.JUR) AS ZAN_JUR, ")
            cSql.AppendLine("SUM(R31.ZEIOFF) AS ZAN_KIN ")
            cSql.AppendLine("FROM R31_SOUKO_HIN AS R31 ")
            cSql.AppendLine(" ")
            cSql.AppendLine("LEFT JOIN M52_HIN AS M52 ON  ")
            cSql.AppendLine("M52.HIN_CD = R31.HIN_CD AND  ")
            cSql.AppendLine("M52.KAISYA_CD = R31.KAISYA_CD ")
            cSql.AppendLine("WHERE  ")

            If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                cSql.AppendLine("R31.INOUT_YMD >= '" & gunyZAIKO_KAISI_YMD & "' AND ")
                cSql.AppendLine("R31.INOUT_YMD <= '" & m_DelSetlYmd & "' AND  ")
            Else
                cSql.AppendLine("R31.DEN_YMD >= '" & gunyZAIKO_KAISI_YMD & "' AND ")
                cSql.AppendLine("R31.DEN_YMD <= '" & m_DelSetlYmd & "' AND  ")
            End If

            ' Only items whose LOT_FL is LOT; like the test in MakeWK_All, it also drops movements
            ' without an M52_HIN row.
            cSql.AppendLine("M52.LOT_FL = " & FKDef.genmLotFl.LOT & " AND  ")
            cSql.AppendLine("R31.KAISYA_CD ='" & gstrKaiCd & "' ")
            cSql.AppendLine("GROUP BY  ")
            cSql.AppendLine("R31.SOUKO_CD, ")
            cSql.AppendLine("R31.HIN_CD, ")
            cSql.AppendLine("R31.SUNPOU_1, ")
            cSql.AppendLine("R31.SUNPOU_2, ")
            cSql.AppendLine("R31.SUNPOU_3, ")
            cSql.AppendLine("R31.SUNPOU_4, ")
            cSql.AppendLine("R31.LOT_NO, ")
            cSql.AppendLine("R31.LOT_RENBAN ")
            cSql.AppendLine(") AS A ")
            ' Lot attributes come from the lot's own R33_LOT row (one per LOT_RENBAN) with a
            ' non-blank LOT_IN_YMD, whatever its date. If none match, the attribute columns are
            ' NULL, and CStr or CDec on them in SetZaiko_LOT throws, which ends that step through
            ' its Catch.
            cSql.AppendLine("LEFT JOIN  ")
            cSql.AppendLine("( ")
            cSql.AppendLine("SELECT * FROM R33_LOT AS R33 WHERE LOT_IN_YMD <> '' AND KAISYA_CD ='" & gstrKaiCd & "' ")
            cSql.AppendLine(") AS S ON ")
            cSql.AppendLine("A.LOT_RENBAN = S.LOT_RENBAN ")

            Dim iRtn As Integer
            ' Fills the Lot table that SetZaiko_LOT reads.
            iRtn = gcnnMain.ExecuteAdapter(cSql.ToString(), m_dsZaiko, "Lot")
            If iRtn < Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "LOT商品の在庫集計に失敗しました"
                Exit Function
            End If

            GetZaikoLOT = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    '''     在庫開始日を変更
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常 -1:エラー</returns>
    ''' <remarks></remarks>
    '''-----------------------------------------------------------------------------
    Private Function SetZaikoKaisiYmd(ByRef PO_ErrMsg As String) As Integer

        Dim cSql As New System.Text.StringBuilder

        SetZaikoKaisiYmd = -255

        Try

            PO_ErrMsg = ""

            ' 開始日付のベース年月日を更新
            cSql.Length = 0
            ' Moves the stored stock start date to m_DelSetlYmd. The carry-forward rows written
            ' next are dated m_DelSetlYmd, so a later run whose range starts at this stored date
            ' picks them up as opening balances. This runs after both reads, so this run's totals
            ' used the old start date.
            cSql.AppendLine("UPDATE C15_UNYO SET UNYO_VAL = '" & m_DelSetlYmd & "' WHERE UNYO_KEY LIKE 'ZAIKO_KAISI_YMD' AND KAISYA_CD ='" & gstrKaiCd & "'")

            If gcnnMain.RunSql(cSql.ToString(), 0) <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "在庫開始日の更新に失敗しました"
                Exit Function
            End If

            SetZaikoKaisiYmd = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

    '''-----------------------------------------------------------------------------
    ''' - 機能 : 在庫残高の再作成
    '''-----------------------------------------------------------------------------
    ''' <summary>
    '''     在庫計算
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常終了 0以外:異常終了</returns>
    ''' <remarks>
    ''' </remarks>
    '''-----------------------------------------------------------------------------
    Private Function ReCreateZaikoZan(ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer
        Dim cSql As New System.Text.StringBuilder
        Dim R31_iRecCnt As Integer

        ReCreateZaikoZan = -255

        Try

            PO_ErrMsg = ""

            'NOT型でKEYが既にある在庫データを削除
            cSql.Length = 0
            ' Removes every existing carry-forward row of the company, recognised by blank
            ' DEN_BNR_CD and DENKU_CD with DATA_NO 0, the same markers the inserts below write.
            ' Lot rows are removed too, so SetZaiko_LOT deletes nothing itself. Carry-forward rows
            ' inside the read range were already totalled into m_dsZaiko, so their values pass
            ' into the new rows.
            cSql.AppendLine("DELETE FROM R31_SOUKO_HIN WHERE DEN_BNR_CD = '' AND DATA_NO = 0 AND DENKU_CD ='' AND " & " KAISYA_CD ='" & gstrKaiCd & "'")

            intRtn = gcnnMain.RunSql(cSql.ToString(), R31_iRecCnt)
            If intRtn < Com01Def.Com01Err.Ok Then

                ' A lock error gets its own message and other failures a general one; only results
                ' below Ok count as failure.
                If intRtn = Com01Def.Com01Err.LockErr Then
                    PO_ErrMsg = "他端末または自端末で処理中のため、既存在庫登録データの削除に失敗しました。"
                Else
                    PO_ErrMsg = "既存在庫登録データの削除に失敗しました。"
                End If
                Exit Function

            End If

            ' One INSERT per Normal row; a failure ends the loop and leaves the rows already
            ' inserted in place.
            For iRowHD As Integer = 0 To m_dsZaiko.Tables("Normal").Rows.Count - 1
                Dim dr As DataRow = m_dsZaiko.Tables("Normal").Rows(iRowHD)

                ' 在庫登録データへ集計結果を登録
                '   在庫登録データへ無条件にINSERTを掛ける。キー重複ならエラー
                cSql.Length = 0
                cSql.AppendLine("INSERT INTO R31_SOUKO_HIN (")
                cSql.AppendLine(" KAISYA_CD, ")
                cSql.AppendLine(" SOUKO_CD, ")
                cSql.AppendLine(" HIN_CD, ")
                cSql.AppendLine(" SUNPOU_1, ")
                cSql.AppendLine(" SUNPOU_2, ")
                cSql.AppendLine(" SUNPOU_3, ")
                cSql.AppendLine(" SUNPOU_4, ")
                cSql.AppendLine(" LOT_RENBAN, ")
                cSql.AppendLine(" LOT_NO, ")
                cSql.AppendLine(" DEN_YMD, ")
                cSql.AppendLine(" INOUT_YMD, ")
                cSql.AppendLine(" DEN_BNR_CD, ")
                cSql.AppendLine(" DATA_NO, ")
                cSql.AppendLine(" DEN_NO, ")
                cSql.AppendLine(" MEI_SEQ, ")
                cSql.AppendLine(" DENKU_CD, ")
                cSql.AppendLine(" SUR, ")
                cSql.AppendLine(" JUR, ")
                cSql.AppendLine(" NAGASA, ")
                cSql.AppendLine(" G_TANKA_KBN, ")
                cSql.AppendLine(" ZEIOFF, ")
                cSql.AppendLine(" KIKAKU, ")
                cSql.AppendLine(" BIKOU, ")
                cSql.AppendLine(" LOT_IN_YMD, ")
                cSql.AppendLine(" LOT_SUR_GENTANKA, ")
                cSql.AppendLine(" LOT_JUR_GENTANKA, ")
                cSql.AppendLine(" TRK_YMD, ")
                cSql.AppendLine(" MNT_YMD, ")
                cSql.AppendLine(" INPMAN, ")
                cSql.AppendLine(" CNTER ")
                cSql.AppendLine(") VALUES (")
                cSql.AppendLine(" '" & gstrKaiCd & "', ")
                ' Codes are trimmed, and single quotes are doubled so the value stays inside the
                ' SQL string literal.
                cSql.AppendLine(" '" & CStr(dr("SOUKO_CD")).Trim().Replace("'", "''") & "' , ")
                cSql.AppendLine(" '" & CStr(dr("HIN_CD")).Trim().Replace("'", "''") & "' , ")
                cSql.AppendLine(" " & CDec(dr("SUNPOU_1")) & ", ")
                cSql.AppendLine(" " & CDec(dr("SUNPOU_2")) & ", ")
                cSql.AppendLine(" " & CDec(dr("SUNPOU_3")) & ", ")
                cSql.AppendLine(" " & CDec(dr("SUNPOU_4")) & ", ")
                cSql.AppendLine(" 0, ")                                     ' LOT_RENBAN
                cSql.AppendLine(" '', ")                                    ' LOT_NO
                cSql.AppendLine(" '" & m_DelSetlYmd & "' , ")                   ' DEN_YMD
                cSql.AppendLine(" '" & m_DelSetlYmd & "' , ")                   ' INOUT_YMD
                cSql.AppendLine(" '', ")                                    ' DEN_BNR_CD
                cSql.AppendLine(" 0, ")                                     ' DATA_NO
                cSql.AppendLine(" 0, ")                                     ' DEN_NO
                cSql.AppendLine(" 0, ")                                     ' MEI_SEQ
                cSql.AppendLine(" '', ")                                    ' DENKU_CD
                ' SUR, JUR and ZEIOFF come from the revalued work row, so ZEIOFF holds the
                ' TANKA-based amount for every TANA_HOU except SoukoMovingAvg.
                cSql.AppendLine(" " & CDec(dr("ZAN_SUR")) & ", ")               ' SUR
                cSql.AppendLine(" " & CDec(dr("ZAN_JUR")) & ", ")               ' JUR
                cSql.AppendLine(" 0, ")                                     ' NAGASA
                ' Normal rows always get the literal 'P', while lot rows copy G_TANKA_KBN from
                ' their R33_LOT row.
                cSql.AppendLine(" 'P', ")                                   ' G_TANKA_KBN
                cSql.AppendLine(" " & CDec(dr("ZAN_KIN")) & ", ")               ' ZEIOFF
                cSql.AppendLine(" '', ")                                ' KIKAKU
                cSql.AppendLine(" '', ")                                ' BIKOU
                cSql.AppendLine(" '', ")                                    ' LOT_IN_YMD
                cSql.AppendLine(" 0, ")                                     ' LOT_SUR_GENTANKA
                cSql.AppendLine(" 0, ")                                     ' LOT_JUR_GENTANKA
                cSql.AppendLine(" '" & gcnnMain.GetSvrTime(False) & "' , ")              ' TRK_YMD
                cSql.AppendLine(" '" & gcnnMain.GetSvrTime(False) & "' , ")              ' MNT_YMD
                cSql.AppendLine(" '" & gstrInpMan & "' , ")                             ' INPMAN
                cSql.AppendLine(" 0 ")                                      ' CNTER
                cSql.AppendLine(")")

                intRtn = gcnnMain.RunSql(cSql.ToString(), 0)
                ' A duplicate key and a lock error each get a specific message, and any other
                ' negative result gets a general one; the loop stops at the first failure.
                If intRtn < Com01Def.Com01Err.Ok Then
                    If intRtn = Com01Def.Com01Err.PrKeyErr Then
                        PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    ElseIf intRtn = Com01Def.Com01Err.LockErr Then
                        PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                    Else
                        PO_ErrMsg = "在庫登録データの追加に失敗しました。"
                    End If
                    Exit Function
                End If

            Next iRowHD

            ReCreateZaikoZan = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

    '''-----------------------------------------------------------------------------
    ''' <summary>
    '''     在庫残高の追加（LOT商品）
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常 -1:エラー</returns>
    ''' <remarks></remarks>
    '''-----------------------------------------------------------------------------
    Private Function SetZaiko_LOT(ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer
        Dim cSql As New System.Text.StringBuilder

        SetZaiko_LOT = -255

        Try

            PO_ErrMsg = ""

            ' Must run after ReCreateZaikoZan, because the old lot carry-forward rows are removed
            ' only by that method's delete; this method inserts one row per Lot table row.
            For iRowHD As Integer = 0 To m_dsZaiko.Tables("Lot").Rows.Count - 1
                Dim dr As DataRow = m_dsZaiko.Tables("Lot").Rows(iRowHD)

                ' 在庫登録データへ集計結果を登録
                '   在庫登録データへ無条件にINSERTを掛ける。キー重複ならエラー
                cSql.Length = 0
                cSql.AppendLine("INSERT INTO R31_SOUKO_HIN (")
                cSql.AppendLine(" KAISYA_CD, ")
                cSql.AppendLine(" SOUKO_CD, ")
                cSql.AppendLine(" HIN_CD, ")
                cSql.AppendLine(" SUNPOU_1, ")
                cSql.AppendLine(" SUNPOU_2, ")
                cSql.AppendLine(" SUNPOU_3, ")
                cSql.AppendLine(" SUNPOU_4, ")
                cSql.AppendLine(" LOT_RENBAN, ")
                cSql.AppendLine(" LOT_NO, ")
                cSql.AppendLine(" DEN_YMD, ")
                cSql.AppendLine(" INOUT_YMD, ")
                cSql.AppendLine(" DEN_BNR_CD, ")
                cSql.AppendLine(" DATA_NO, ")
                cSql.AppendLine(" DEN_NO, ")
                cSql.AppendLine(" MEI_SEQ, ")
                cSql.AppendLine(" DENKU_CD, ")
                cSql.AppendLine(" SUR, ")
                cSql.AppendLine(" JUR, ")
                cSql.AppendLine(" NAGASA, ")
                cSql.AppendLine(" G_TANKA_KBN, ")
                cSql.AppendLine(" ZEIOFF, ")
                cSql.AppendLine(" KIKAKU, ")
                cSql.AppendLine(" BIKOU, ")
                cSql.AppendLine(" MILL_NO, ")
                cSql.AppendLine(" LOT_IN_YMD, ")
                cSql.AppendLine(" LOT_SUR_GENTANKA, ")
                cSql.AppendLine(" LOT_JUR_GENTANKA, ")
                cSql.AppendLine(" TRK_YMD, ")
                cSql.AppendLine(" MNT_YMD, ")
                cSql.AppendLine(" INPMAN, ")
                cSql.AppendLine(" CNTER ")
                cSql.AppendLine(") VALUES (")
                cSql.AppendLine(" '" & gstrKaiCd & "', ")
                cSql.AppendLine(" '" & CStr(dr("SOUKO_CD")).Trim().Replace("'", "''") & "' , ")
                cSql.AppendLine(" '" & CStr(dr("HIN_CD")).Trim().Replace("'", "''") & "' , ")
                cSql.AppendLine(" " & CDec(dr("SUNPOU_1")) & ", ")
                cSql.AppendLine(" " & CDec(dr("SUNPOU_2")) & ", ")
                cSql.AppendLine(" " & CDec(dr("SUNPOU_3")) & ", ")
                cSql.AppendLine(" " & CDec(dr("SUNPOU_4")) & ", ")
                cSql.AppendLine(" " & CInt(dr("LOT_RENBAN")) & ", ")      ' LOT_RENBAN
                ' LOT_NO and the text attributes below are not trimmed, unlike the codes above;
                ' only their quotes are doubled.
                cSql.AppendLine(" '" & CStr(dr("LOT_NO")).Replace("'", "''") & "', ")      ' LOT_NO
                cSql.AppendLine(" '" & m_DelSetlYmd & "' , ")             ' DEN_YMD
                cSql.AppendLine(" '" & m_DelSetlYmd & "' , ")             ' INOUT_YMD
                cSql.AppendLine(" '', ")                            ' DEN_BNR_CD
                cSql.AppendLine(" 0, ")                             ' DATA_NO
                cSql.AppendLine(" 0, ")                             ' DEN_NO
                cSql.AppendLine(" 0, ")                             ' MEI_SEQ
                cSql.AppendLine(" '', ")                            ' DENKU_CD
                cSql.AppendLine(" " & CDec(dr("ZAN_SUR")) & ", ")           ' SUR
                cSql.AppendLine(" " & CDec(dr("ZAN_JUR")) & ", ")           ' JUR
                cSql.AppendLine(" 0, ")                             ' NAGASA
                ' G_TANKA_KBN is taken from the lot's R33_LOT row rather than set to the fixed
                ' value the normal rows use.
                cSql.AppendLine(" '" & CStr(dr("G_TANKA_KBN")).Replace("'", "''") & "', ")           ' G_TANKA_KBN
                cSql.AppendLine(" " & CDec(dr("ZAN_KIN")) & ", ")           ' ZEIOFF
                cSql.AppendLine(" '" & CStr(dr("KIKAKU")).Replace("'", "''") & "', ")            ' KIKAKU
                cSql.AppendLine(" '" & CStr(dr("BIKOU")).Replace("'", "''") & "', ")             ' BIKOU
                cSql.AppendLine(" '" & CStr(dr("MILL_NO")).Replace("'", "''") & "', ")             ' MILL_NO
                cSql.AppendLine(" '" & CStr(dr("LOT_IN_YMD")).Replace("'", "''") & "', ")          ' LOT_IN_YMD
                cSql.AppendLine(" " & CDec(dr("LOT_SUR_GENTANKA")) & ", ")  ' LOT_SUR_GENTANKA
                cSql.AppendLine(" " & CDec(dr("LOT_JUR_GENTANKA")) & ", ")  ' LOT_JUR_GENTANKA
                cSql.AppendLine(" '" & gcnnMain.GetSvrTime(False) & "' , ")          ' TRK_YMD
                cSql.AppendLine(" '" & gcnnMain.GetSvrTime(False) & "' , ")          ' MNT_YMD
                cSql.AppendLine(" '" & gstrInpMan & "' , ")                         ' INPMAN
                cSql.AppendLine(" 0 ")                              ' CNTER
                cSql.AppendLine(")")

                intRtn = gcnnMain.RunSql(cSql.ToString(), 0)
                If intRtn < Com01Def.Com01Err.Ok Then
                    If intRtn = Com01Def.Com01Err.PrKeyErr Then
                        PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                    ElseIf intRtn = Com01Def.Com01Err.LockErr Then
                        PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                    Else
                        PO_ErrMsg = "在庫登録データの追加に失敗しました。"
                    End If
                    Exit Function
                End If

            Next iRowHD

            SetZaiko_LOT = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

    '''-----------------------------------------------------------------------------
    ''' - 機能 : 標準仕入単価の更新を行う
    '''-----------------------------------------------------------------------------
    ''' <summary>
    '''     在庫計算
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常終了 0以外:異常終了</returns>
    ''' <remarks>
    ''' </remarks>
    '''-----------------------------------------------------------------------------
    Public Function UpdateM52_HSIR_TNK(ByRef PO_ErrMsg As String) As Integer

        Dim cSql As New System.Text.StringBuilder

        UpdateM52_HSIR_TNK = -255

        Try

            PO_ErrMsg = ""

            ' Two passes over the item master: pass 0 updates SUR_HSIR_TNK_NUKI from
            ' LSR_SUR_TANKA, and pass 1 updates JUR_HSIR_TNK_NUKI from LSR_JUR_TANKA. It reads
            ' whatever WC30_ZAIKO rows the last run left for the company, so it depends on that
            ' work table being built first.
            For iSur_Jur As Integer = 0 To 1

                cSql.Length = 0
                cSql.AppendLine("UPDATE M52_HIN SET ")
                If iSur_Jur = 0 Then
                    ' ISNULL keeps the current master value for every item the TNK subquery does
                    ' not return, so only items given a nonzero price change. Example: an item
                    ' whose work rows have LSR_SUR_TANKA 0 is filtered out below and keeps its
                    ' value.
                    cSql.AppendLine("SUR_HSIR_TNK_NUKI = ISNULL(TNK.LSR_SUR_TANKA,SUR_HSIR_TNK_NUKI) ")
                Else
                    cSql.AppendLine("JUR_HSIR_TNK_NUKI = ISNULL(TNK.LSR_JUR_TANKA,JUR_HSIR_TNK_NUKI) ")
                End If
                cSql.AppendLine("FROM M52_HIN AS M52 ")
                cSql.AppendLine("LEFT JOIN ")
                cSql.AppendLine("( ")
                cSql.AppendLine("SELECT  ")
                cSql.AppendLine("TNK.HIN_CD, ")
                If iSur_Jur = 0 Then
                    cSql.AppendLine("TNK.LSR_SUR_TANKA ")
                Else
                    cSql.AppendLine("TNK.LSR_JUR_TANKA ")
                End If
                cSql.AppendLine("FROM  ")
                cSql.AppendLine("( ")
                cSql.AppendLine("SELECT  ")
                cSql.AppendLine("M.HIN_CD, ")
                If iSur_Jur = 0 Then
                    cSql.AppendLine("ISNULL(WK.LSR_SUR_TANKA,0) AS LSR_SUR_TANKA ")
                Else
                    cSql.AppendLine("ISNULL(WK.LSR_JUR_TANKA,0) AS LSR_JUR_TANKA ")
                End If
                cSql.AppendLine("FROM ")
                cSql.AppendLine("( ")
                cSql.AppendLine("SELECT  ")                         ' 在庫マスタにはある仕入マスタにはない品番
                cSql.AppendLine("HIN_CD ")
                cSql.AppendLine("FROM ")
                cSql.AppendLine("( ")
                ' Anti-join: LastSir items with no D32_SIR_BD line at all come out of the LEFT
                ' JOIN with D32_HIN_CD NULL and are kept. Items with any purchase line are
                ' dropped.
                cSql.AppendLine("SELECT  ")
                cSql.AppendLine("M52.HIN_CD, ")
                cSql.AppendLine("D32.HIN_CD AS D32_HIN_CD ")
                cSql.AppendLine("FROM M52_HIN AS M52 ")
                cSql.AppendLine("LEFT JOIN D32_SIR_BD AS D32 ON ")
                cSql.AppendLine("D32.HIN_CD = M52.HIN_CD AND ")
                cSql.AppendLine("D32.KAISYA_CD = M52.KAISYA_CD ")
                cSql.AppendLine("WHERE  ")
                cSql.AppendLine("M52.TANA_HOU = " & FKDef.genmTanaHou.LastSir & " AND  ")
                cSql.AppendLine("M52.KAISYA_CD ='" & gstrKaiCd & "' ")
                cSql.AppendLine(") AS A ")
                cSql.AppendLine("WHERE  ")
                cSql.AppendLine("A.D32_HIN_CD IS NULL ")
                cSql.AppendLine(") AS M ")
                cSql.AppendLine("LEFT JOIN ")
                cSql.AppendLine("( ")                                       ' ロット毎に追加、その後は在庫集計ワークデータと最終仕入日で紐付くので同じ最終仕入単価が複数行
                cSql.AppendLine("SELECT DISTINCT HIN_CD,LSR_SUR_TANKA,LSR_JUR_TANKA FROM WC30_ZAIKO WHERE KAISYA_CD ='" & gstrKaiCd & "' ")
                cSql.AppendLine(") AS WK ON ")
                ' Items with no work row get 0 from the ISNULL above and are then removed by the
                ' nonzero filter.
                cSql.AppendLine("WK.HIN_CD =M.HIN_CD ")
                cSql.AppendLine(") AS TNK ")
                cSql.AppendLine("WHERE  ")
                ' Zero prices are dropped, so a missing or zero last price leaves the master value
                ' as it is.
                If iSur_Jur = 0 Then
                    cSql.AppendLine("TNK.LSR_SUR_TANKA<>0  ")
                Else
                    cSql.AppendLine("TNK.LSR_JUR_TANKA<>0  ")
                End If
                cSql.AppendLine(") AS TNK ON ")
                cSql.AppendLine("TNK.HIN_CD =M52.HIN_CD ")

                cSql.AppendLine("WHERE  ")
                ' The outer WHERE limits the update to this company's master rows; TNK joins on
                ' item code alone and relies on its own company filters.
                cSql.AppendLine("M52.KAISYA_CD='" & gstrKaiCd & "' ")
                Dim intRtn As Integer = gcnnMain.RunSql(cSql.ToString(), 0)
                If intRtn <> Com01Def.Com01Err.Ok Then

                    PO_ErrMsg = "標準仕入単価の更新に失敗しました"
                    Exit Function

                End If

            Next iSur_Jur

            UpdateM52_HSIR_TNK = 0

        Catch ex As Exception
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

    End Function

End Module
