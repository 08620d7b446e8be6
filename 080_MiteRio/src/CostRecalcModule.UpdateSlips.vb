' Writes recalculated cost figures back to stored slips and to the product master. One helper
' reads a product's average stock price from the in-memory inventory table. Four update functions
' each load one slip by data number, copy recalculated price and amount fields onto the stored
' lines whose MEI_SEQ matches an input line, flag the changed rows for update, and save the slip
' with a single server timestamp. The last function issues one SQL UPDATE that copies the latest
' recalculated unit costs from R31_SOUKO_HIN into M52_HIN. Every function returns 0 on success and
' -255 on failure, with the text in PO_ErrMsg; the slip updaters also pass -150 and -100 from the
' save call back unchanged.
Imports System.Text

Partial Module CostRecalcModule

    '月別倉庫資料データを取得のため

    '#Ent0071(3) 月次棚卸更新時　平均単価の更新を行う
    ''' <summary>
    ''' 月別の倉庫の平均単価を取得する
    ''' </summary>
    ''' <param name="PI_HinCd">  [I ]月別データを取得するための商品コード</param>
    ''' <param name="PI_GTankaKbn"> [I ] 残高出力する単価区分（K:純仕入先、それ以外：総仕入先）</param>
    ''' <param name="PI_TaxProcFl">  [I ]消費税処理区分</param>
    ''' <param name="PI_Zeirit">   [I ] 消費税率</param>
    ''' <param name="PO_Tanka">  [  O] 算出した平均単価</param>
    ''' <param name="PO_ErrMsg">  [  O] エラーメッセージ</param>
    ''' <returns>0:正常取得、-255:異常終了</returns>
    ''' <remarks>在庫テーブルから取得する
    ''' </remarks>
    Private Function CalcMonthlySoukoAve(ByVal PI_HinCd As String, ByVal PI_GTankaKbn As String, ByRef PI_TaxProcFl As FKDef.genmTaxProcFl, ByVal PI_Zeirit As Integer, _
                                          ByRef PO_Tanka As Decimal, ByRef PO_ErrMsg As String) As Integer
        ' Starts as the failure code and is set to 0 only where a path completes, so an exception
        ' or an early exit leaves -255; the other functions here follow the same pattern.
        Dim lngFn As Integer = -255

        Dim FoundRowlist() As DataRow
        Dim JurAveTnk As Decimal = 0
        Dim SurAveTnk As Decimal = 0

        Try
            ' Trimming before the lookup lets codes padded with spaces still match; a Nothing code
            ' throws here and comes back as -255 with the exception text.
            PI_HinCd = PI_HinCd.Trim

            PO_ErrMsg = ""

            '条件に一致する行を抽出
            FoundRowlist = _inventoryTable.Select("HIN_CD = '" & PI_HinCd.Replace("'", "''") & "'")
            ' Doubling single quotes above keeps a code such as A'B from breaking the DataTable
            ' filter expression. No matching product is not an error: the function returns 0 and
            ' PO_Tanka keeps whatever value the caller passed in, since it is ByRef and not
            ' assigned on this path.
            If FoundRowlist.Length < 1 Then
                lngFn = 0
                Exit Try
            Else

                ' Only the first matching row is read. Column JUR_ZAIKO_TANKA goes into SurAveTnk
                ' and column SUR_ZAIKO_TANKA into JurAveTnk. A DBNull in either column makes CDec
                ' throw, and the function returns -255.
                SurAveTnk = CDec(FoundRowlist(0).Item("JUR_ZAIKO_TANKA"))
                JurAveTnk = CDec(FoundRowlist(0).Item("SUR_ZAIKO_TANKA"))

                ' With kind "K" the result comes from column JUR_ZAIKO_TANKA; with any other kind,
                ' including an empty string, it comes from SUR_ZAIKO_TANKA.
                If PI_GTankaKbn = "K" Then
                    PO_Tanka = SurAveTnk
                Else
                    PO_Tanka = JurAveTnk
                End If

                ' Only DenUti mode adds tax, with the rate given in percent: a price of 1000 at
                ' rate 10 becomes 1000 * 1.1 = 1100. PI_Zeirit / 100 is floating-point division,
                ' so the product is computed as Double and converted back to Decimal. Rounding
                ' comes after this step, so the tax-inclusive figure is the one that gets rounded.
                If PI_TaxProcFl = FKDef.genmTaxProcFl.DenUti Then
                    PO_Tanka = PO_Tanka * (1 + (PI_Zeirit / 100))
                End If

                '単価の小数点以下桁数
                PO_Tanka = COM07_RoundDecimal(PO_Tanka, FK01.gKetaTANKA_SYOSU_CALC, Com07_RoundKbn.UpDown, False)

                lngFn = 0

            End If

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is the running method itself, so the message names
            ' the module type and this function; each function below uses the same pattern to name
            ' itself.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message() _
                        & vbCrLf _
                        & vbCrLf & st.GetMethod().ReflectedType.ToString() _
                        & vbCrLf & st.GetMethod().Name()
        End Try
        Return lngFn
    End Function

    ''' <summary>
    ''' Loads the stock in/out slip PI_NskHd.DATA_NO and overwrites unit price, amount, tax-excluded
    ''' amounts, the SUR/JUR tax-excluded unit prices and tax on each matched line, then saves the
    ''' whole slip.
    ''' </summary>
    Private Function UpdateNskData(ByVal PI_NskHd As CostRecalcModule.IssueHeader, ByRef PO_ErrMsg As String) As Integer

        Dim lngFn As Integer = -255

        Dim intReturn As Integer

        '更新情報
        Dim strKousinDate As String
        '入出庫伝票情報
        Dim udtNskDen As CLS_D41_Nsk.gtypNskHd


        Try
            PO_ErrMsg = ""
            udtNskDen = Nothing

            ' The server time is read once and used as the update timestamp for the whole save, so
            ' every line written gets the same value.
            strKousinDate = FK01.gcnnMain.GetSvrTime()

            '対象伝票番号の入出庫伝票を取得する
            intReturn = _nyushukkoData.GetOneDenpyo(PI_NskHd.DATA_NO, udtNskDen, PO_ErrMsg)
            ' Fetch code 15 gets a message naming the data number. Any other nonzero code exits
            ' with -255 and keeps whatever message the fetch wrote into PO_ErrMsg.
            If intReturn <> 0 Then
                If intReturn = 15 Then
                    PO_ErrMsg = "更新対象の入出庫データを取得できませんでした。(データNo＝" & PI_NskHd.DATA_NO & ")"
                    Exit Try
                Else
                    Exit Try
                End If
            End If

            '単価・金額・消費税を設定する
            For ix As Integer = 0 To PI_NskHd.Bd.Count - 1
                ' Each input line is looked up among the stored lines by MEI_SEQ, and only the
                ' first match is changed. Input lines with no match are skipped without an error.
                ' Stored lines with no match keep their values and their own update flag. With n
                ' input lines and m stored lines this takes up to n*m comparisons.
                For jx As Integer = 0 To udtNskDen.Bd.Count - 1
                    ' The stored line is copied into a local, changed, and written back by index
                    ' below; if the line type is a value type, edits to the copy alone would not
                    ' reach the slip.
                    Dim udtNskBd As New CLS_D41_Nsk.gtypNskBd
                    udtNskBd = udtNskDen.Bd(jx)

                    If PI_NskHd.Bd(ix).MEI_SEQ = udtNskBd.MEI_SEQ Then
                        udtNskBd.TANKA = PI_NskHd.Bd(ix).TANKA
                        udtNskBd.KIN = PI_NskHd.Bd(ix).KIN
                        udtNskBd.ZEIOFF = PI_NskHd.Bd(ix).ZEIOFF
                        udtNskBd.ZEIOFF_NOT_ROUND = PI_NskHd.Bd(ix).ZEIOFF_NOT_ROUND
                        udtNskBd.SUR_TANKA_ZEIOFF = PI_NskHd.Bd(ix).SUR_TANKA_ZEIOFF
                        udtNskBd.JUR_TANKA_ZEIOFF = PI_NskHd.Bd(ix).JUR_TANKA_ZEIOFF

                        udtNskBd.ZEI = PI_NskHd.Bd(ix).ZEI
                        udtNskBd.KousinSiji = CLS_D41_Nsk.enmKouSiji.Upd

                        udtNskDen.Bd(jx) = udtNskBd
                        Exit For
                    End If
                Next
            Next


            ' The header is flagged for update even when no input line matched any stored line.
            udtNskDen.KousinSiji = CLS_D41_Nsk.enmKouSiji.Upd


            intReturn = _nyushukkoData.UpdateOneDenpyo(udtNskDen, strKousinDate, False, PO_ErrMsg)

            ' -150 and -100 from the save are returned unchanged so the caller can tell them apart
            ' from a general failure. 0 falls through to success, and every other code becomes
            ' -255.
            Select Case intReturn
                Case -150, -100
                    lngFn = intReturn
                    Exit Try
                Case 0
                Case Else
                    Exit Try
            End Select

            lngFn = 0


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message() _
                        & vbCrLf _
                        & vbCrLf & st.GetMethod().ReflectedType.ToString() _
                        & vbCrLf & st.GetMethod().Name()
        End Try
        Return lngFn

    End Function

    ''' <summary>
    ''' Same load, match and save sequence as UpdateNskData, for the sales slip PI_UriHd.DATA_NO,
    ''' copying the cost amount, cost unit price, tax-excluded cost, cost tax and SUR/JUR
    ''' tax-excluded cost prices of each matched line.
    ''' </summary>
    Private Function UpdateUriData(ByVal PI_UriHd As CostRecalcModule.typUriHd, ByRef PO_ErrMsg As String) As Integer

        Dim lngFn As Integer = -255

        Dim intReturn As Integer

        '更新情報
        Dim strKousinDate As String
        '売上伝票情報
        Dim udtUriDen As CLS_D11_Uri.gtypUriHd


        Try
            PO_ErrMsg = ""
            udtUriDen = Nothing

            strKousinDate = FK01.gcnnMain.GetSvrTime()

            '対象伝票番号の売上伝票を取得する
            intReturn = m_clsUri.GetOneDenpyo(PI_UriHd.DATA_NO, udtUriDen, PO_ErrMsg)
            ' Code 15 means the sales slip could not be fetched. Other nonzero codes exit with the
            ' fetch's own message.
            If intReturn <> 0 Then
                If intReturn = 15 Then
                    PO_ErrMsg = "更新対象の売上データを取得できませんでした。(データNo＝" & PI_UriHd.DATA_NO & ")"
                    Exit Try
                Else
                    Exit Try
                End If
            End If

            '単価・金額・消費税を設定する
            For ix As Integer = 0 To PI_UriHd.Bd.Count - 1
                For jx As Integer = 0 To udtUriDen.Bd.Count - 1
                    Dim udtUriBd As New CLS_D11_Uri.gtypUriBd
                    udtUriBd = udtUriDen.Bd(jx)

                    If PI_UriHd.Bd(ix).MEI_SEQ = udtUriBd.MEI_SEQ Then
                        udtUriBd.GENKA = PI_UriHd.Bd(ix).GENKA
                        udtUriBd.GENTANKA = PI_UriHd.Bd(ix).GENTANKA
                        udtUriBd.GEN_ZEIOFF = PI_UriHd.Bd(ix).GEN_ZEIOFF
                        udtUriBd.GEN_ZEI = PI_UriHd.Bd(ix).GEN_ZEI

                        udtUriBd.SUR_GENTANKA_ZEIOFF = PI_UriHd.Bd(ix).SUR_GENTANKA_ZEIOFF
                        udtUriBd.JUR_GENTANKA_ZEIOFF = PI_UriHd.Bd(ix).JUR_GENTANKA_ZEIOFF

                        udtUriBd.KousinSiji = CLS_D11_Uri.enmKouSiji.Upd

                        ' The changed copy is put back at index jx, and Exit For stops at the
                        ' first stored line with this MEI_SEQ.
                        udtUriDen.Bd(jx) = udtUriBd

                        Exit For
                    End If
                Next
            Next


            udtUriDen.KousinSiji = CLS_D11_Uri.enmKouSiji.Upd


            ' Unlike the other saves, this one also receives the fetched slip's own KEIJO_FL
            ' unchanged, and it receives the server time in two argument positions.
            intReturn = m_clsUri.UpdateOneDenpyo(udtUriDen, strKousinDate, False, udtUriDen.KEIJO_FL, strKousinDate, PO_ErrMsg)

            Select Case intReturn
                Case -150, -100
                    lngFn = intReturn
                    Exit Try
                Case 0
                Case Else
                    Exit Try
            End Select

            lngFn = 0


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message() _
                        & vbCrLf _
                        & vbCrLf & st.GetMethod().ReflectedType.ToString() _
                        & vbCrLf & st.GetMethod().Name()
        End Try
        Return lngFn

    End Function

    ''' <summary>
    ''' Cut slips come back as a flat list of rows with no header. Only the first entry's DATA_NO is
    ''' fetched and matching is by MEI_SEQ alone, so every entry in PI_Cutlst is applied to that one
    ''' slip.
    ''' </summary>
    Private Function UpdateCutData(ByVal PI_Cutlst As List(Of CostRecalcModule.CutRecord), ByRef PO_ErrMsg As String) As Integer

        Dim lngFn As Integer = -255

        Dim intReturn As Integer

        '更新情報
        Dim strKousinDate As String
        '切断伝票情報
        Dim lstCutDen As New List(Of CLS_D63_Cut.gtypCut)


        Try
            PO_ErrMsg = ""

            strKousinDate = FK01.gcnnMain.GetSvrTime()

            '対象伝票番号の切断伝票を取得する
            intReturn = _cutData.GetOneDenpyo(PI_Cutlst(0).DATA_NO, 0, 0, lstCutDen, PO_ErrMsg)
            ' An empty PI_Cutlst throws on PI_Cutlst(0) before this point, and the Catch turns
            ' that into -255 with the exception text.
            If intReturn <> 0 Then
                If intReturn = 15 Then
                    PO_ErrMsg = "更新対象の切断データを取得できませんでした。(データNo＝" & PI_Cutlst(0).DATA_NO & ")"
                    Exit Try
                Else
                    Exit Try
                End If
            End If

            '単価を設定する
            For ix As Integer = 0 To PI_Cutlst.Count - 1
                For jx As Integer = 0 To lstCutDen.Count - 1
                    Dim udtCutBd As New CLS_D63_Cut.gtypCut
                    udtCutBd = lstCutDen(jx)

                    If PI_Cutlst(ix).MEI_SEQ = udtCutBd.MEI_SEQ Then
                        udtCutBd.GENTANKA = PI_Cutlst(ix).GENTANKA
                        udtCutBd.GENKA = PI_Cutlst(ix).GENKA

                        udtCutBd.SUR_GENTANKA = PI_Cutlst(ix).SUR_GENTANKA
                        udtCutBd.JUR_GENTANKA = PI_Cutlst(ix).JUR_GENTANKA

                        udtCutBd.KousinSiji = CLS_D63_Cut.enmKouSiji.Upd

                        ' Rows are written back into lstCutDen by index. With no header object, no
                        ' slip-level update flag is set here, unlike the other slip kinds.
                        lstCutDen(jx) = udtCutBd

                        Exit For
                    End If
                Next
            Next


            Dim lstKanseiDenInfo As New List(Of CLS_D63_Cut.gtypKanseiDelInfo)
            ' The save is handed a new, empty list as its second argument.
            intReturn = _cutData.UpdateOneDenpyo(lstCutDen, lstKanseiDenInfo, strKousinDate, False, PO_ErrMsg)

            Select Case intReturn
                Case -150, -100
                    lngFn = intReturn
                    Exit Try
                Case 0
                Case Else
                    Exit Try
            End Select

            lngFn = 0


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message() _
                        & vbCrLf _
                        & vbCrLf & st.GetMethod().ReflectedType.ToString() _
                        & vbCrLf & st.GetMethod().Name()
        End Try
        Return lngFn

    End Function

    ''' <summary>
    ''' Same sequence for the production slip PI_PrdHd.DATA_NO, copying the Z_, K_ and N_ amount and
    ''' unit-price pairs of each matched line.
    ''' </summary>
    Private Function UpdatePrdData(ByVal PI_PrdHd As CostRecalcModule.PrdHeader, ByRef PO_ErrMsg As String) As Integer

        Dim lngFn As Integer = -255

        Dim intReturn As Integer

        '更新情報
        Dim strKousinDate As String
        '生産伝票情報
        Dim udtPrdDen As CLS_D61_Prd.gtypPrdHd


        Try
            PO_ErrMsg = ""
            udtPrdDen = Nothing

            strKousinDate = FK01.gcnnMain.GetSvrTime()

            '対象伝票番号の生産伝票を取得する
            intReturn = _productionData.GetOneDenpyo(PI_PrdHd.DATA_NO, udtPrdDen, PO_ErrMsg, , , ProductMasterDataSet)
            ' The fetch also receives ProductMasterDataSet, with the two optional arguments before
            ' it left at their defaults.
            If intReturn <> 0 Then
                If intReturn = 15 Then
                    PO_ErrMsg = "更新対象の生産データを取得できませんでした。(データNo＝" & PI_PrdHd.DATA_NO & ")"
                    Exit Try
                Else
                    Exit Try
                End If
            End If

            '単価を設定する
            For ix As Integer = 0 To PI_PrdHd.Bd.Count - 1
                For jx As Integer = 0 To udtPrdDen.Bd.Count - 1
                    Dim udtPrdBd As New CLS_D61_Prd.gtypPrdBd
                    udtPrdBd = udtPrdDen.Bd(jx)

                    If PI_PrdHd.Bd(ix).MEI_SEQ = udtPrdBd.MEI_SEQ Then
                        udtPrdBd.Z_KIN = PI_PrdHd.Bd(ix).Z_KIN
                        udtPrdBd.Z_TANKA = PI_PrdHd.Bd(ix).Z_TANKA
                        udtPrdBd.K_KIN = PI_PrdHd.Bd(ix).K_KIN
                        udtPrdBd.K_TANKA = PI_PrdHd.Bd(ix).K_TANKA
                        udtPrdBd.N_KIN = PI_PrdHd.Bd(ix).N_KIN
                        udtPrdBd.N_TANKA = PI_PrdHd.Bd(ix).N_TANKA

                        udtPrdBd.KousinSiji = CLS_D61_Prd.enmKouSiji.Upd

                        udtPrdDen.Bd(jx) = udtPrdBd

                        Exit For
                    End If
                Next
            Next


            udtPrdDen.KousinSiji = CLS_D61_Prd.enmKouSiji.Upd


            intReturn = _productionData.UpdateOneDenpyo(udtPrdDen, strKousinDate, False, PO_ErrMsg)

            Select Case intReturn
                Case -150, -100
                    lngFn = intReturn
                    Exit Try
                Case 0
                Case Else
                    Exit Try
            End Select

            lngFn = 0


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message() _
                        & vbCrLf _
                        & vbCrLf & st.GetMethod().ReflectedType.ToString() _
                        & vbCrLf & st.GetMethod().Name()
        End Try
        Return lngFn

    End Function

    ''' <summary>
    ''' 再計算単価データテーブルR31の結果を
    ''' 商品マスタの在庫単価(純・総）に反映します
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了、-255:異常終了</returns>
    ''' <remarks>月次処理にてWP調整を行う際、商品マスタに反映する必要がでてきた</remarks>
    Public Function UpdateM52_R32_CalcGentanka(ByRef PO_ErrMsg As String) As Integer
        Dim strSQL As New StringBuilder
        Dim lngFn As Integer = -255

        Try
            PO_ErrMsg = ""

            ' The company code and period bounds are embedded in the SQL as literals, so single
            ' quotes are doubled to keep each value inside its quoted string.
            Dim strKaiCd As String = Replace(gstrKaiCd, "'", "''")
            Dim strKikanFrom As String = Replace(MDL_Main.g_strKikanFrom, "'", "''")
            Dim strKikanTo As String = Replace(MDL_Main.g_strKikanTo, "'", "''")

            ' The SQL Server UPDATE ... FROM is built from nested derived tables: A finds each
            ' product's latest date, B lists distinct product/data-number/date rows, C joins them
            ' to get the highest data number on that date, RUI holds the highest recalculated
            ' prices per product, date and data number, and R31 joins C to RUI.
            strSQL.Length = 0
            strSQL.AppendLine("UPDATE M52_HIN SET  ")
            strSQL.AppendLine("SUR_ZAI_TNK =ISNULL(R31.CALC_SUR_GENTANKA,M52.SUR_ZAI_TNK), ")
            strSQL.AppendLine("JUR_ZAI_TNK=ISNULL(R31.CALC_JUR_GENTANKA,M52.JUR_ZAI_TNK) ")

            strSQL.AppendLine("FROM M52_HIN AS M52 ")
            strSQL.AppendLine("LEFT JOIN  ")

            strSQL.AppendLine("( ")
            strSQL.AppendLine("--商品コード・最大日付・最大ﾃﾞｰﾀNoと一致するレコードを ")
            strSQL.AppendLine("--商品コード・日付・データNo毎の最大再計算単価テーブルから取得する（RUI） ")

            strSQL.AppendLine("SELECT C.HIN_CD,RUI.CALC_SUR_GENTANKA,RUI.CALC_JUR_GENTANKA FROM  ")

            strSQL.AppendLine("( ")
            strSQL.AppendLine("--商品コード・最大日付・最大ﾃﾞｰﾀNoテーブル（テーブルC） ")
            strSQL.AppendLine("SELECT A.HIN_CD,A.MAX_YMD,MAX(B.DATA_NO) AS MAX_DATA_NO FROM  ")
            strSQL.AppendLine("( ")
            strSQL.AppendLine("--商品コード・最大日付のテーブル（テーブルA) ")
            strSQL.AppendLine("SELECT  ")
            strSQL.AppendLine("HIN_CD, ")
            ' FK01.gunyZAIKO_KJN selects the date column: INOUT_YMD in HaitYmd mode, DEN_YMD
            ' otherwise. Each later If repeats the same test, so every subquery filters and joins
            ' on the same column.
            If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                strSQL.AppendLine("MAX(INOUT_YMD) AS MAX_YMD ")
            Else
                strSQL.AppendLine("MAX(DEN_YMD) AS MAX_YMD ")
            End If

            strSQL.AppendLine("FROM R31_SOUKO_HIN ")
            strSQL.AppendLine("WHERE  ")
            ' Rows whose two recalculated prices are both zero are excluded in every subquery, so
            ' they can neither decide the latest date nor supply a price. A row with only one zero
            ' price still counts.
            strSQL.AppendLine("NOT(CALC_SUR_GENTANKA=0 AND CALC_JUR_GENTANKA=0) AND ")
            If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                ' Both period bounds are inclusive.
                strSQL.AppendLine("INOUT_YMD >= '" & strKikanFrom & "' AND INOUT_YMD <='" & strKikanTo & "' AND  ")
            Else
                strSQL.AppendLine("DEN_YMD >= '" & strKikanFrom & "' AND DEN_YMD <='" & strKikanTo & "' AND  ")
            End If
            strSQL.AppendLine("KAISYA_CD ='" & strKaiCd & "' ")
            strSQL.AppendLine("GROUP BY  ")
            strSQL.AppendLine("HIN_CD ")
            strSQL.AppendLine(") AS A ")

            strSQL.AppendLine("LEFT JOIN  ")
            strSQL.AppendLine("( ")
            strSQL.AppendLine("--倉庫商品累計の商品コード、日付、ﾃﾞｰﾀNoを一意としたテーブル（テーブルB） ")
            strSQL.AppendLine("SELECT DISTINCT  ")
            strSQL.AppendLine("HIN_CD, ")
            strSQL.AppendLine("DATA_NO, ")
            If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                strSQL.AppendLine("INOUT_YMD ")
            Else
                strSQL.AppendLine("DEN_YMD ")
            End If
            strSQL.AppendLine("FROM R31_SOUKO_HIN ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine("NOT(CALC_SUR_GENTANKA=0 AND CALC_JUR_GENTANKA=0) AND ")
            If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                strSQL.AppendLine("INOUT_YMD >= '" & strKikanFrom & "' AND INOUT_YMD <='" & strKikanTo & "' AND  ")
            Else
                strSQL.AppendLine("DEN_YMD >= '" & strKikanFrom & "' AND DEN_YMD <='" & strKikanTo & "' AND  ")
            End If
            strSQL.AppendLine("KAISYA_CD ='" & strKaiCd & "' ")
            strSQL.AppendLine(") B ON  ")
            strSQL.AppendLine("B.HIN_CD = A.HIN_CD AND  ")
            If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                strSQL.AppendLine("B.INOUT_YMD = A.MAX_YMD  ")
            Else
                strSQL.AppendLine("B.DEN_YMD = A.MAX_YMD  ")
            End If
            ' Grouping by product and latest date leaves one row per product, carrying the highest
            ' data number recorded on that product's latest day.
            strSQL.AppendLine("GROUP BY A.HIN_CD,A.MAX_YMD ")
            strSQL.AppendLine(") AS C ")

            strSQL.AppendLine("--商品コード・日付・データNo毎の最大再計算単価を取得（RUI） ")
            strSQL.AppendLine("LEFT JOIN  ")
            strSQL.AppendLine("( ")
            If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                ' Each price is maximised separately within one product, date and data number, so
                ' the two prices can come from different rows. Example: rows (sur 120, jur 0) and
                ' (sur 0, jur 98) under the latest date and highest data number give sur 120 and
                ' jur 98.
                strSQL.AppendLine("SELECT  HIN_CD,INOUT_YMD,DATA_NO,MAX(CALC_SUR_GENTANKA) AS CALC_SUR_GENTANKA,MAX(CALC_JUR_GENTANKA) AS CALC_JUR_GENTANKA FROM R31_SOUKO_HIN ")
            Else
                strSQL.AppendLine("SELECT  HIN_CD,DEN_YMD,DATA_NO,MAX(CALC_SUR_GENTANKA) AS CALC_SUR_GENTANKA,MAX(CALC_JUR_GENTANKA) AS CALC_JUR_GENTANKA FROM R31_SOUKO_HIN ")
            End If

            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("NOT(CALC_SUR_GENTANKA=0 AND CALC_JUR_GENTANKA=0) AND ")
            If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                strSQL.AppendLine("INOUT_YMD >= '" & strKikanFrom & "' AND INOUT_YMD <='" & strKikanTo & "' AND  ")
            Else
                strSQL.AppendLine("DEN_YMD >= '" & strKikanFrom & "' AND DEN_YMD <='" & strKikanTo & "' AND  ")
            End If
            strSQL.AppendLine("KAISYA_CD ='" & strKaiCd & "' ")
            strSQL.AppendLine("GROUP BY  ")
            If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                strSQL.AppendLine(" HIN_CD,INOUT_YMD,DATA_NO ")
            Else
                strSQL.AppendLine(" HIN_CD,DEN_YMD,DATA_NO ")
            End If
            strSQL.AppendLine(") AS RUI ON  ")
            strSQL.AppendLine("RUI.HIN_CD=C.HIN_CD AND  ")
            If FK01.gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                strSQL.AppendLine("RUI.INOUT_YMD=C.MAX_YMD AND  ")
            Else
                strSQL.AppendLine("RUI.DEN_YMD=C.MAX_YMD AND  ")
            End If

            strSQL.AppendLine("RUI.DATA_NO=C.MAX_DATA_NO ")

            strSQL.AppendLine(") AS R31 ON  ")
            ' The company code is checked in this join condition and again in the outer WHERE.
            strSQL.AppendLine("R31.HIN_CD = M52.HIN_CD AND  ")
            strSQL.AppendLine("M52.KAISYA_CD ='" & strKaiCd & "' ")


            ' Only this company's products with GENKA_HOU 12 are updated. A product with no
            ' qualifying R31 row gets NULL from the left join, and ISNULL writes back its current
            ' SUR_ZAI_TNK and JUR_ZAI_TNK, leaving it unchanged.
            strSQL.AppendLine("WHERE  ")
            strSQL.AppendLine("M52.GENKA_HOU IN (" & CStr(12) & ") AND ")
            strSQL.AppendLine("M52.KAISYA_CD ='" & strKaiCd & "'  ")

            ' Only a negative result from RunSql counts as failure, so an update that touches zero
            ' rows still returns 0.
            If FK01.gcnnMain.RunSql(strSQL.ToString) < 0 Then
                PO_ErrMsg = "商品マスタの更新に失敗しました（最終仕入単価）"
                Exit Try
            End If

            lngFn = 0


        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message() _
                        & vbCrLf _
                        & vbCrLf & st.GetMethod().ReflectedType.ToString() _
                        & vbCrLf & st.GetMethod().Name()
        End Try

        Return lngFn
    End Function
End Module
