' Recalculates costs for each day from g_strKikanFrom to g_strKikanTo inside one transaction on
' gcnnMain. RecalcGenkaMain can first load monthly unit prices, then runs RecalcGenka once per day
' behind a progress form that the user can cancel. It then writes each category's work list to
' WF10_CALC_GENKA and applies that category's update, runs the unit-price updates, and writes
' change logs if asked. The data-access objects and work lists at module level are recreated at
' the start of each call, before any called routine runs. A failure, exception or cancel is always
' rolled back in Finally.
Partial Module CostRecalcModule

    Private Const C_INCLUDE_TOUJITU_NYUUKO As Boolean = True

    ''' <summary>
    ''' Holds the M65_HIN_ZAIKO_TNK rows for the requested month. It is replaced only when
    ''' m_CalcGenkaSoukoAVG_Only is False; otherwise it keeps whatever an earlier call left, or
    ''' Nothing.
    ''' </summary>
    Private _inventoryTable As DataTable
    Private _cumulativeDataSet As DataSet

    ''' <summary>
    ''' Recreated at each RecalcGenkaMain call on gcnnMain, the same connection the transaction is
    ''' begun on.
    ''' </summary>
    Private _nyushukkoData As CLS_D41_Nsk
    Private _cutData As CLS_D63_Cut
    Private m_clsUri As CLS_D11_Uri
    Private _productionData As CLS_D61_Prd
    Private m_clsMac As CLS_D65_Mac

    ''' <summary>
    ''' One list per category, reset at each call and written after the day loop in the fixed order
    ''' Cut, Nsk, Prd, MacZai, MacBd, Uri.
    ''' </summary>
    Private m_LstInsertWk_Nsk As List(Of typInsertWk)
    Private m_LstInsertWk_Prd As List(Of typInsertWk)
    Private m_LstInsertWk_Uri As List(Of typInsertWk)
    Private m_LstInsertWk_Cut As List(Of typInsertWk)
    Private m_LstInsertWk_MacZai As List(Of typInsertWk)
    Private m_LstInsertWk_MacBd As List(Of typInsertWk)

    ''' <summary>
    ''' Returns 0 on success, 100 when the user cancels, the nonzero code of a failing step, or -255
    ''' otherwise. PO_ErrMsg carries the reason.
    ''' </summary>
    Function RecalcGenkaMain( _
                    ByVal PI_MakeRireki As Boolean, _
                    ByVal PI_OwnerForm As Form, _
                    ByVal PI_ZaikoYm As String, _
                    ByVal PI_NoticeMsg As String, _
                    ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 for failures that set no code of their own: the unit-price read, BeginTrans,
        ' the work-table clear, a log write, Commit, or an exception.
        Dim iRtn As Integer = -255
        Dim iRet As Integer
        Dim sSql As String
        Dim iSvcRet As Integer
        Dim ds As DataSet = Nothing
        Dim Ds1 As DataSet = Nothing
        Dim Ret As Com01Def.Com01Err
        Dim bCommited As Boolean = False
        Dim cfrm As FRM_COM09_001 = Nothing
        Dim dtYukoDateFrom As DateTime = Com06.Com06_ToDate(g_strKikanFrom, Com06.DATESTR_TYPE.YMD)
        Dim dtYukoDateTo As DateTime = Com06.Com06_ToDate(g_strKikanTo, Com06.DATESTR_TYPE.YMD)
        ' Inclusive day count. A To date two days after From gives 3, so il runs 0 to 2. A To date
        ' before From gives zero or less, and the loop does not run.
        Dim KikanDayCount As Integer = DateDiff(DateInterval.DayOfYear, dtYukoDateFrom, dtYukoDateTo) + 1
        ' Read once, so every Update..._and_R31 call shares one server timestamp. The log section
        ' overwrites it later.
        Dim strLogDate As String = gcnnMain.GetSvrTime(False)


        Try

            PO_ErrMsg = ""

            ' ---- インスタンス生成 --------------------------------------------------
            _cutData = New CLS_D63_Cut(gcnnMain)             ' インスタンスの生成
            _nyushukkoData = New CLS_D41_Nsk(gcnnMain)             ' インスタンスの生成
            m_clsUri = New CLS_D11_Uri(gcnnMain)             ' インスタンスの生成
            _productionData = New CLS_D61_Prd(gcnnMain)             ' インスタンスの生成
            m_clsMac = New CLS_D65_Mac(gcnnMain)             ' インスタンスの生成

            m_LstInsertWk_Nsk = New List(Of typInsertWk)
            m_LstInsertWk_Nsk.Clear()
            m_LstInsertWk_Prd = New List(Of typInsertWk)
            m_LstInsertWk_Prd.Clear()
            m_LstInsertWk_Cut = New List(Of typInsertWk)
            m_LstInsertWk_Cut.Clear()
            m_LstInsertWk_Uri = New List(Of typInsertWk)
            m_LstInsertWk_Uri.Clear()
            m_LstInsertWk_MacZai = New List(Of typInsertWk)
            m_LstInsertWk_MacZai.Clear()
            m_LstInsertWk_MacBd = New List(Of typInsertWk)
            m_LstInsertWk_MacBd.Clear()

            ' Created before any database work. Finally closes it on every path.
            cfrm = New FRM_COM09_001(PI_OwnerForm, True, {PI_NoticeMsg})

            If m_CalcGenkaSoukoAVG_Only = False Then
                ' ---- 月別平均単価取得 --------------------------------------------------
                sSql = MakeSqlReadZaikoTbl(PI_ZaikoYm)

                ds = New DataSet
                _inventoryTable = New DataTable

                iSvcRet = gcnnMain.ExecuteAdapter(sSql, ds, "")

                ' 検索操作後の状態をチェック
                Select Case iSvcRet
                    ' Ok and Inv are both accepted. Any other result aborts before the transaction
                    ' begins, so nothing needs rolling back.
                    Case Com01Def.Com01Err.Ok, Com01Def.Com01Err.Inv
                    Case Else
                        PO_ErrMsg = "月別平均単価の取得に失敗しました"
                        Exit Try
                End Select

                _inventoryTable = ds.Tables(0)
            End If

            ' ----トランザクション開始 --------------------------------------------------
            Ret = gcnnMain.BeginTrans()

            If Ret <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If

            ' Here this flag means the transaction is open. Finally rolls back while it is True.
            bCommited = True

            Dim il As Integer
            For il = 0 To KikanDayCount - 1
                ' The day string is formatted with the invariant culture, so yyyyMMdd does not
                ' depend on the user's locale. For example, il = 2 gives From plus two days. A
                ' nonzero result from RecalcGenka becomes the return value.
                iRet = RecalcGenka(Microsoft.VisualBasic.DateAdd(Microsoft.VisualBasic.DateInterval.DayOfYear, il, dtYukoDateFrom).ToString("yyyyMMdd", Globalization.DateTimeFormatInfo.InvariantInfo), PO_ErrMsg)
                If iRet <> 0 Then
                    iRtn = iRet
                    Exit Try
                End If
                ' Progress is reported after each finished day. DoEvents lets the form handle a
                ' Cancel click before the check below. A cancel rolls back every day already
                ' processed.
                cfrm.ShowProgress(0, il + 1, KikanDayCount)
                System.Windows.Forms.Application.DoEvents()
                If cfrm.CancelClicked Then
                    iRtn = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            Next

            Dim lstDelete As New System.Text.StringBuilder
            lstDelete.Length = 0
            ' The work table is emptied only once, after the day loop and before the first
            ' category. Rows from earlier categories are still present when later categories run.
            lstDelete.AppendLine(" DELETE FROM WF10_CALC_GENKA ")


            Ret = gcnnMain.RunSql(lstDelete.ToString, 0)

            ' Any negative RunSql result counts as failure.
            If Ret < 0 Then
                PO_ErrMsg = "原価計算用ワークのクリアに失敗しました"
                Exit Try
            End If

            ' For each category, InsertWk runs first and then the matching update routine. Both
            ' are skipped when the list is empty.
            If m_LstInsertWk_Cut.Count <> 0 Then
                iRet = InsertWk(m_LstInsertWk_Cut, PO_ErrMsg)
                If iRet <> 0 Then
                    iRtn = iRet
                    Exit Try
                End If
            End If
            If m_LstInsertWk_Cut.Count <> 0 Then
                iRet = UpdateCutBd_and_R31(strLogDate, PO_ErrMsg)
                If iRet <> 0 Then
                    iRtn = iRet
                    Exit Try
                End If
            End If


            If m_LstInsertWk_Nsk.Count <> 0 Then
                iRet = InsertWk(m_LstInsertWk_Nsk, PO_ErrMsg)
                If iRet <> 0 Then
                    iRtn = iRet
                    Exit Try
                End If
            End If
            If m_LstInsertWk_Nsk.Count <> 0 Then
                iRet = UpdateNskBd_and_R31(strLogDate, PO_ErrMsg)
                If iRet <> 0 Then
                    iRtn = iRet
                    Exit Try
                End If
            End If

            If m_LstInsertWk_Prd.Count <> 0 Then
                iRet = InsertWk(m_LstInsertWk_Prd, PO_ErrMsg)
                If iRet <> 0 Then
                    iRtn = iRet
                    Exit Try
                End If
            End If
            If m_LstInsertWk_Prd.Count <> 0 Then
                iRet = UpdatePrdBd_and_R31(strLogDate, PO_ErrMsg)
                If iRet <> 0 Then
                    iRtn = iRet
                    Exit Try
                End If
            End If

            If m_LstInsertWk_MacZai.Count <> 0 Then
                iRet = InsertWk(m_LstInsertWk_MacZai, PO_ErrMsg)
                If iRet <> 0 Then
                    iRtn = iRet
                    Exit Try
                End If
            End If
            If m_LstInsertWk_MacZai.Count <> 0 Then
                iRet = UpdateMacZai_and_R31(strLogDate, PO_ErrMsg)
                If iRet <> 0 Then
                    iRtn = iRet
                    Exit Try
                End If
            End If
            If m_LstInsertWk_MacBd.Count <> 0 Then
                iRet = InsertWk(m_LstInsertWk_MacBd, PO_ErrMsg)
                If iRet <> 0 Then
                    iRtn = iRet
                    Exit Try
                End If
            End If

            If m_LstInsertWk_MacBd.Count <> 0 Then
                iRet = UpdateMacBd_and_R31(strLogDate, PO_ErrMsg)
                If iRet <> 0 Then
                    iRtn = iRet
                    Exit Try
                End If
            End If


            If m_LstInsertWk_Uri.Count <> 0 Then
                iRet = InsertWk(m_LstInsertWk_Uri, PO_ErrMsg)
                If iRet <> 0 Then
                    iRtn = iRet
                    Exit Try
                End If
            End If
            If m_LstInsertWk_Uri.Count <> 0 Then
                iRet = UpdateUriBd_and_R31(strLogDate, PO_ErrMsg)
                If iRet <> 0 Then
                    iRtn = iRet
                    Exit Try
                End If
            End If

            ' After all categories, four update steps run in this order. Any nonzero result aborts
            ' and rolls back.
            iRet = UpdateM52_R32_CalcGentanka(PO_ErrMsg)
            If iRet <> 0 Then
                iRtn = iRet
                Exit Try
            End If
            iRet = UpdateM52ZaiTnk_LastSir(PO_ErrMsg)
            If iRet <> 0 Then
                iRtn = iRet
                Exit Try
            End If
            iRet = UpdateM52ZaiTnk_SoukoMovingAvg(PO_ErrMsg)
            If iRet <> 0 Then
                iRtn = iRet
                Exit Try
            End If
            iRet = UpdateM52ZaiTnk_MonthlySoukoAve(PI_ZaikoYm, PO_ErrMsg)
            If iRet <> 0 Then
                iRtn = iRet
                Exit Try
            End If


            ' ----ログ作成 --------------------------------------------------
            If PI_MakeRireki = True Then

                For i As Integer = 0 To m_UpdCutDataNo.Count - 1
                    strLogDate = gcnnMain.GetSvrTime(False)
                    ' ヘッダー


                    iRet = _cutData.Insert_DR63_CUT_LOG_All(gstrKaiCd, _
                                                                    m_UpdCutDataNo(i), _
                                                                    genmLogKbn.Update, _
                                                                    strLogDate, _
                                                                    PO_ErrMsg)
                    ' A log failure exits with -255 and with whatever message the called method
                    ' set, and the whole transaction is rolled back.
                    If iRet <> 0 Then
                        Exit Try
                    End If

                Next
                For i As Integer = 0 To m_UpdNskDataNo.Count - 1
                    strLogDate = gcnnMain.GetSvrTime(False)
                    ' ヘッダー
                    iRet = _nyushukkoData.Insert_DR41_NYUSYU_HD_LOG(gstrKaiCd, _
                                                              m_UpdNskDataNo(i), _
                                                              genmLogKbn.Update, _
                                                              strLogDate, _
                                                              PO_ErrMsg)
                    If iRet <> 0 Then
                        Exit Try
                    End If

                    iRet = _nyushukkoData.Insert_DR42_NYUSYU_BD_LOG_All(gstrKaiCd, _
                                                                  m_UpdNskDataNo(i), _
                                                                  genmLogKbn.Update, _
                                                                  strLogDate, _
                                                                  PO_ErrMsg)
                    If iRet <> 0 Then
                        Exit Try
                    End If


                Next
                For i As Integer = 0 To m_UpdUriDataNo.Count - 1
                    strLogDate = gcnnMain.GetSvrTime(False)

                    ' ヘッダー
                    iRet = m_clsUri.Insert_DR11_URI_HD_LOG(gstrKaiCd, _
                                                           m_UpdUriDataNo(i), _
                                                           genmLogKbn.Update, _
                                                           strLogDate, _
                                                           PO_ErrMsg)
                    If iRet <> 0 Then
                        Exit Try
                    End If

                    '明細
                    iRet = m_clsUri.Insert_DR12_URI_BD_LOG_All(gstrKaiCd, _
                                                                m_UpdUriDataNo(i), _
                                                                genmLogKbn.Update, _
                                                                strLogDate, _
                                                                PO_ErrMsg)
                    If iRet <> 0 Then
                        Exit Try
                    End If
                Next
                For i As Integer = 0 To m_UpdPrdDataNo.Count - 1
                    strLogDate = gcnnMain.GetSvrTime(False)
                    ' ヘッダー
                    iRet = _productionData.Insert_DR61_PRD_HD_LOG(gstrKaiCd, _
                                                               m_UpdPrdDataNo(i), _
                                                               genmLogKbn.Update, _
                                                               strLogDate, _
                                                               PO_ErrMsg)
                    If iRet <> 0 Then
                        Exit Try
                    End If

                    iRet = _productionData.Insert_DR62_PRD_BD_LOG_All(gstrKaiCd, _
                                                              m_UpdPrdDataNo(i), _
                                                              genmLogKbn.Update, _
                                                              strLogDate, _
                                                              PO_ErrMsg)
                    If iRet <> 0 Then
                        Exit Try
                    End If

                Next
                ' Each pass writes logs for both m_UpdMacZaiDataNo(i) and m_UpdMacBdDataNo(i),
                ' using the same index i.
                For i As Integer = 0 To m_UpdMacZaiDataNo.Count - 1
                    strLogDate = gcnnMain.GetSvrTime(False)

                    ' ヘッダー(材料）
                    iRet = m_clsMac.Insert_DR65_KAKOU_HD_LOG(gstrKaiCd, _
                                                         m_UpdMacZaiDataNo(i), _
                                                         genmLogKbn.Update, _
                                                         strLogDate, _
                                                         PO_ErrMsg)
                    If iRet <> 0 Then
                        Exit Try
                    End If

                    iRet = m_clsMac.Insert_DR66_KAKOU_ZI_LOG_All(gstrKaiCd, _
                                                            m_UpdMacZaiDataNo(i), _
                                                            genmLogKbn.Update, _
                                                            strLogDate, _
                                                            PO_ErrMsg)
                    If iRet <> 0 Then
                        Exit Try
                    End If

                    ' ヘッダー(節)
                    iRet = m_clsMac.Insert_DR65_KAKOU_HD_LOG(gstrKaiCd, _
                                                         m_UpdMacBdDataNo(i), _
                                                         genmLogKbn.Update, _
                                                         strLogDate, _
                                                         PO_ErrMsg)
                    If iRet <> 0 Then
                        Exit Try
                    End If

                    iRet = m_clsMac.Insert_DR67_KAKOU_BD_LOG_All(gstrKaiCd, _
                                                            m_UpdMacBdDataNo(i), _
                                                            genmLogKbn.Update, _
                                                            strLogDate, _
                                                            PO_ErrMsg)
                    If iRet <> 0 Then
                        Exit Try
                    End If

                Next
            End If
            ' ----コミット --------------------------------------------------
            Ret = gcnnMain.Commit()
            If Ret <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "コミットに失敗しました。"
                Exit Try
            End If
            ' Cleared after a successful Commit so Finally does not roll back the committed work.
            bCommited = False

            iRtn = 0

        Catch ex As Exception
            ' GetFrame(0) of a trace taken here is this method itself, so the message names this
            ' module and RecalcGenkaMain. iRtn stays -255.
            Dim stackTrace As New System.Diagnostics.StackTrace()
            Dim stackFrame As System.Diagnostics.StackFrame = stackTrace.GetFrame(0)

            PO_ErrMsg = "【原価の再計算】" & vbNewLine & PO_ErrMsg
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & stackFrame.GetMethod.ReflectedType.ToString & vbNewLine & stackFrame.GetMethod.Name
        Finally
            ' The title prefix is added whenever any message is set, including the cancel message.
            If PO_ErrMsg <> "" Then
                PO_ErrMsg = "【原価の再計算】" & vbNewLine & PO_ErrMsg
            End If
            ' Still True only if Commit was not reached or did not succeed.
            If bCommited = True Then
                gcnnMain.RollBack()
                bCommited = False
            End If
            ' Each cleanup has its own Try, so an error disposing one object neither skips the
            ' rest nor changes the return value.
            Try
                If Not ds Is Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception

            End Try
            Try
                If Not Ds1 Is Nothing Then
                    Ds1.Dispose()
                    Ds1 = Nothing
                End If
            Catch ex As Exception

            End Try
            Try
                If Not cfrm Is Nothing Then
                    cfrm.Close()
                    cfrm = Nothing
                End If
            Catch ex As Exception

            End Try

        End Try

        Return iRtn
    End Function

    ''' <summary>
    ''' Builds the query for the item codes and their two unit prices for one month and company,
    ''' sorted by HIN_CD.
    ''' </summary>
    Private Function MakeSqlReadZaikoTbl(ByVal PI_ZaikoYm As String) As String
        Dim sbSql As New System.Text.StringBuilder
        sbSql.Length = 0
        sbSql.AppendLine("SELECT  ")
        sbSql.AppendLine("M65.HIN_CD, ")
        sbSql.AppendLine("M65.SUR_ZAIKO_TANKA, ")
        sbSql.AppendLine("M65.JUR_ZAIKO_TANKA ")
        sbSql.AppendLine("FROM M65_HIN_ZAIKO_TNK  AS M65 ")
        sbSql.AppendLine("WHERE  ")
        ' Single quotes are doubled, so a value A'B is written as 'A''B'. The company code comes
        ' from gstrKaiCd.
        sbSql.AppendLine("M65.ZAIKO_YM='" & Replace(PI_ZaikoYm, "'", "''") & "' AND M65.KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "' ")

        sbSql.AppendLine("ORDER BY  ")
        sbSql.AppendLine("M65.HIN_CD ")
        MakeSqlReadZaikoTbl = sbSql.ToString
    End Function


End Module
