' Lists one item's quantities per warehouse and dimension key and returns a chosen key to the
' caller. ShowSansyo copies the caller's criteria into the module field m_SansyoInfo, shows
' FRM_FK13 modally and returns the selection left in that field, while GetData runs one query
' driven by the criteria in m_Joken. That query takes every warehouse-and-dimension key seen for
' the item in R31_SOUKO_HIN, D07_JYU_BD or D22_HTU_BD and left-joins per-key sums built by the
' SubMakeSql_ functions: stock totals, base stock, open order and receipt quantities with and
' without the reference date, and order and sales quantities. The builders only return SQL text,
' read m_Joken directly, and pass string values through SqlEsc before quoting them. Each WHERE
' ends with a fixed clause so every optional condition can end in AND.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.SpreadJ

Public Module FK13
    ''' <summary>
    ''' Used as the caption of the message box ShowSansyo shows when it catches an exception.
    ''' </summary>
    Private Const C_MODULE_NAME As String = "FK13"

    ''' <summary>
    ''' Hand-off area between ShowSansyo and the dialog: ShowSansyo resets and fills it before
    ''' showing FRM_FK13, and reads IsSelected and SelData from it after the dialog closes, so
    ''' whatever records the user's choice must write here before the dialog returns.
    ''' </summary>
    Public m_SansyoInfo As gtypFK13Info

    ''' <summary>
    ''' Criteria read by GetData and by every SubMakeSql_ builder through With blocks; apart from
    ''' the date and prefix passed to the order and receipt builders, none of them take criteria as
    ''' parameters. Its three exclusion lists must not be Nothing when the builders run, because
    ''' they read Count unconditionally; gtypFK13Info.Initialize guarantees this.
    ''' </summary>
    Public m_Joken As gtypFK13Info

    ''' <summary>
    ''' 参照
    ''' </summary>
    ''' <param name="PI_OwnerForm"></param>
    ''' <param name="PI_ZaikoArg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ShowSansyo(ByRef PI_OwnerForm As System.Windows.Forms.Form,
                               ByVal PI_ZaikoArg As gtypFK13ZaikoArg,
                               ByRef PO_SelData As gtypFK13SelData) As Integer

        ' Return code: stays -255 if an exception occurs or if the new form already reports
        ' DialogResult.Abort before being shown; becomes 0 when the dialog left IsSelected True
        ' (PO_SelData then holds SelData), or 100 when it closed without a selection.
        Dim rtn As Integer = -255

        ' Filled only in the Catch block; the Finally block shows it only after the form has been
        ' disposed.
        Dim strErrMsg As String = ""
        Dim wf As FRM_FK13 = Nothing

        Try
            ' Reset first so a caller reusing the variable gets empty fields on the 100 and -255
            ' paths rather than an earlier selection.
            PO_SelData.Initialize()
            With m_SansyoInfo
                ' Initialize gives the three exclusion lists new empty instances, so lists from a
                ' previous call are not cleared under anyone still holding them, and IsSelected
                ' starts False.
                .Initialize()
                .HIN_CD = PI_ZaikoArg.HIN_CD
                .SOUKO_CD = PI_ZaikoArg.SOUKO_CD
                .SUNPOU_1 = PI_ZaikoArg.SUNPOU_1
                .SUNPOU_2 = PI_ZaikoArg.SUNPOU_2
                .SUNPOU_3 = PI_ZaikoArg.SUNPOU_3
                .SUNPOU_4 = PI_ZaikoArg.SUNPOU_4
                .KIJUN_YMD = PI_ZaikoArg.KIJUN_YMD
                .UPDOWN_FL = PI_ZaikoArg.UPDOWN_FL
                .JogaiDEN_BNR_CD = PI_ZaikoArg.JogaiDEN_BNR_CD
                .JogaiDATA_NO = PI_ZaikoArg.JogaiDATA_NO
                .JogaiHtuDATA_NO = PI_ZaikoArg.JogaiHtuDATA_NO
                .JogaiSirDATA_NO = PI_ZaikoArg.JogaiSirDATA_NO
                .JogaiJyuDATA_NO = PI_ZaikoArg.JogaiJyuDATA_NO
                .JogaiUriDATA_NO = PI_ZaikoArg.JogaiUriDATA_NO
                .Hin_JIGYOU_CD = PI_ZaikoArg.Hin_JIGYOU_CD
                .Hin_SUR_KANRI_KBN = PI_ZaikoArg.Hin_SUR_KANRI_KBN

                ' DataTable is a reference type, so the dialog sees the caller's own table rather
                ' than a copy, and changes made to it are visible to the caller.
                .dtMainSpdInfo = PI_ZaikoArg.dtMainSpdInfo

                ' The caller's list is shared only when supplied; otherwise the empty list created
                ' by Initialize stays, which keeps the Count checks in the SQL builders from
                ' failing on Nothing.
                If PI_ZaikoArg.lstJogaiJyuMeisai IsNot Nothing Then
                    .lstJogaiJyuMeisai = PI_ZaikoArg.lstJogaiJyuMeisai
                End If

                If PI_ZaikoArg.lstJogaiHtuMeisai IsNot Nothing Then
                    .lstJogaiHtuMeisai = PI_ZaikoArg.lstJogaiHtuMeisai
                End If

                If PI_ZaikoArg.lstJogaiSouHtuMeisai IsNot Nothing Then
                    .lstJogaiSouHtuMeisai = PI_ZaikoArg.lstJogaiSouHtuMeisai
                End If

                .CanSelect = PI_ZaikoArg.CanSelect
                .InitSel_SOUKO_CD = PI_ZaikoArg.InitSel_SOUKO_CD
            End With

            ' The constructor can set DialogResult to Abort to signal that the form could not
            ' start; the method then skips showing it and returns -255, with Finally disposing the
            ' form.
            wf = New FRM_FK13
            If wf.DialogResult = Windows.Forms.DialogResult.Abort Then
                Exit Try
            End If

            ' Modal call: execution waits here until the dialog closes, which is why m_SansyoInfo
            ' can be read right afterwards.
            wf.ShowDialog(PI_OwnerForm)
            ' Disposed and cleared here on the normal path so the Finally block does not dispose
            ' it a second time.
            wf.Dispose()
            wf = Nothing

            ' IsSelected was set False by Initialize above, so only a write made during the dialog
            ' makes this branch return 0.
            If m_SansyoInfo.IsSelected Then
                PO_SelData = m_SansyoInfo.SelData
                rtn = 0
            Else
                rtn = 100
            End If

        Catch ex As Exception
            ' A StackTrace built here starts at this method, so frame 0 names FK13 and ShowSansyo
            ' rather than the code that threw; the message therefore carries the exception text
            ' plus this location.
            Dim objStackTrace As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)

            strErrMsg = ex.Message + vbCrLf + vbCrLf _
                 + objStackFrame.GetMethod.ReflectedType.ToString() + vbCrLf _
                 + objStackFrame.GetMethod.Name

        Finally
            ' Reached with wf still set on the Abort exit and after exceptions; a failing Dispose
            ' is swallowed so the error message below still appears.
            If Not wf Is Nothing Then
                Try
                    wf.Dispose()
                    wf = Nothing
                Catch ex As Exception

                End Try
            End If
            ' Shown after cleanup with the module name as caption; the return value stays -255 in
            ' this case.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return rtn
    End Function

    ''' <summary>
    ''' データ取得処理
    ''' </summary>
    ''' <param name="PO_ds"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetData(ByRef PO_ds As System.Data.DataSet,
                            ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 with the result set in PO_ds, or -255 with PO_ErrMsg set when ExecuteAdapter
        ' reports failure or an exception occurs. The statement lists each distinct (SOUKO_CD,
        ' HIN_CD, SUNPOU_1..4) key and left-joins eight aggregate subqueries on all six columns,
        ' so each subquery must group by exactly those columns.
        Dim sqlstr As New System.Text.StringBuilder
        Dim ds As DataSet = Nothing
        Dim rtn As Integer = -255

        Try
            PO_ErrMsg = ""
            With m_Joken
                sqlstr.Length = 0
                sqlstr.AppendLine("SELECT DISTINCT ")
                sqlstr.AppendLine("HN_TBL.SOUKO_CD AS SOUKO_CD, ")
                ' Names come through LEFT JOINs, so a key whose warehouse or office lookup finds
                ' nothing still yields a row, with empty strings here.
                sqlstr.AppendLine("ISNULL(SO.SOUKO_RM,'') AS SOUKO_RM, ")
                sqlstr.AppendLine("ISNULL(SO.JIGYOU_CD,'') AS JIGYOU_CD, ")
                sqlstr.AppendLine("ISNULL(JI.JIGYOU_RM,'') AS JIGYOU_RM,  ")
                sqlstr.AppendLine("HN_TBL.HIN_CD AS HIN_CD, ")
                sqlstr.AppendLine("HN_TBL.SUNPOU_1 AS SUNPOU_1, ")
                sqlstr.AppendLine("HN_TBL.SUNPOU_2 AS SUNPOU_2, ")
                sqlstr.AppendLine("HN_TBL.SUNPOU_3 AS SUNPOU_3, ")
                sqlstr.AppendLine("HN_TBL.SUNPOU_4 AS SUNPOU_4, ")
                ' Each figure is wrapped in ISNULL(...,0) because a key with no rows in a LEFT
                ' JOINed subquery yields NULL; the caller therefore always gets numbers, with 0
                ' meaning no matching rows.
                sqlstr.AppendLine("ISNULL(RUI.SUR,0) AS RUI_SUR, ")
                sqlstr.AppendLine("ISNULL(RUI.JUR,0) AS RUI_JUR, ")
                sqlstr.AppendLine("ISNULL(RUI.NAGASA,0) AS RUI_NAGASA, ")

                ' MOTO contributes base totals plus the separate IKO_SYUKKA_ figures assembled in
                ' SubMakeSql_GetRuikeiMOTO.
                sqlstr.AppendLine("ISNULL(MOTO.SUR,0) AS MOTO_SUR, ")
                sqlstr.AppendLine("ISNULL(MOTO.JUR,0) AS MOTO_JUR, ")
                sqlstr.AppendLine("ISNULL(MOTO.NAGASA,0) AS MOTO_NAGASA, ")
                sqlstr.AppendLine("ISNULL(MOTO.IKO_SYUKKA_SUR,0) AS MOTO_IKO_SYUKKA_SUR, ")
                sqlstr.AppendLine("ISNULL(MOTO.IKO_SYUKKA_JUR,0) AS MOTO_IKO_SYUKKA_JUR, ")
                sqlstr.AppendLine("ISNULL(MOTO.IKO_SYUKKA_NAGASA,0) AS MOTO_IKO_SYUKKA_NAGASA, ")

                ' HTU and SIR are limited by the reference date while HTU2 and SIR2 are not; the
                ' difference comes only from the date argument in the calls below.
                sqlstr.AppendLine("ISNULL(HTU.HTU_SUR,0) AS HTU_SUR, ")
                sqlstr.AppendLine("ISNULL(HTU.HTU_JUR,0) AS HTU_JUR, ")
                sqlstr.AppendLine("ISNULL(HTU.HTU_NAGASA,0) AS HTU_NAGASA, ")

                sqlstr.AppendLine("ISNULL(SIR.SIR_SUR,0) AS SIR_SUR, ")
                sqlstr.AppendLine("ISNULL(SIR.SIR_JUR,0) AS SIR_JUR, ")
                sqlstr.AppendLine("ISNULL(SIR.SIR_NAGASA,0) AS SIR_NAGASA, ")

                sqlstr.AppendLine("ISNULL(HTU2.HTU2_SUR,0) AS HTU2_SUR, ")
                sqlstr.AppendLine("ISNULL(HTU2.HTU2_JUR,0) AS HTU2_JUR, ")
                sqlstr.AppendLine("ISNULL(HTU2.HTU2_NAGASA,0) AS HTU2_NAGASA, ")

                sqlstr.AppendLine("ISNULL(SIR2.SIR2_SUR,0) AS SIR2_SUR, ")
                sqlstr.AppendLine("ISNULL(SIR2.SIR2_JUR,0) AS SIR2_JUR, ")
                sqlstr.AppendLine("ISNULL(SIR2.SIR2_NAGASA,0) AS SIR2_NAGASA, ")

                sqlstr.AppendLine("ISNULL(JYU.JYU_SUR,0) AS JYU_SUR, ")
                sqlstr.AppendLine("ISNULL(JYU.JYU_JUR,0) AS JYU_JUR, ")
                sqlstr.AppendLine("ISNULL(JYU.JYU_NAGASA,0) AS JYU_NAGASA, ")

                ' The sales subquery is aliased JYU2, but its columns keep the URI_ names produced
                ' by SubMakeSql_GetUriSur_NotZensuu.
                sqlstr.AppendLine("ISNULL(JYU2.URI_SUR,0) AS URI_SUR, ")
                sqlstr.AppendLine("ISNULL(JYU2.URI_JUR,0) AS URI_JUR, ")
                sqlstr.AppendLine("ISNULL(JYU2.URI_NAGASA,0) AS URI_NAGASA ")

                sqlstr.AppendLine("FROM ")
                ' HN_TBL collects the candidate keys: every warehouse and four-dimension
                ' combination found for this item and company in R31_SOUKO_HIN, D07_JYU_BD or
                ' D22_HTU_BD. UNION (not UNION ALL) removes duplicates, so a key present in all
                ' three tables appears once, and rows with an empty SOUKO_CD are left out.
                sqlstr.AppendLine("( ")
                sqlstr.AppendLine("SELECT  ")
                sqlstr.AppendLine("SOUKO_CD, HIN_CD, SUNPOU_1,SUNPOU_2,SUNPOU_3,SUNPOU_4 ")
                sqlstr.AppendLine("FROM R31_SOUKO_HIN  ")
                sqlstr.AppendLine("WHERE  ")
                sqlstr.AppendLine("SOUKO_CD <>'' AND ")
                sqlstr.AppendLine("HIN_CD='" & SqlEsc(.HIN_CD) & "' AND ")
                sqlstr.AppendLine("KAISYA_CD='" & SqlEsc(gstrKaiCd) & "' ")
                sqlstr.AppendLine("UNION ")
                sqlstr.AppendLine("SELECT  ")
                sqlstr.AppendLine("SOUKO_CD, HIN_CD, SUNPOU_1,SUNPOU_2,SUNPOU_3,SUNPOU_4 ")
                sqlstr.AppendLine("FROM D07_JYU_BD ")
                sqlstr.AppendLine("WHERE  ")
                sqlstr.AppendLine("SOUKO_CD <>'' AND ")
                sqlstr.AppendLine("HIN_CD='" & SqlEsc(.HIN_CD) & "' AND ")
                sqlstr.AppendLine("KAISYA_CD='" & SqlEsc(gstrKaiCd) & "' ")
                sqlstr.AppendLine("UNION ")
                sqlstr.AppendLine("SELECT  ")
                sqlstr.AppendLine("SOUKO_CD, HIN_CD, SUNPOU_1,SUNPOU_2,SUNPOU_3,SUNPOU_4 ")
                sqlstr.AppendLine("FROM D22_HTU_BD ")
                sqlstr.AppendLine("WHERE  ")
                sqlstr.AppendLine("SOUKO_CD <>'' AND ")
                sqlstr.AppendLine("HIN_CD='" & SqlEsc(.HIN_CD) & "' AND ")
                sqlstr.AppendLine("KAISYA_CD='" & SqlEsc(gstrKaiCd) & "' ) AS HN_TBL ")
                sqlstr.AppendLine("LEFT JOIN (  ")
                ' Each builder's first line is a -- comment holding the title; because AppendLine
                ' ends it with a newline, the comment closes before the SELECT. A title containing
                ' a line break would push its remainder into the SQL.
                sqlstr.AppendLine(SubMakeSql_GetRuikeiSum("実在庫用累計数量 取得処理"))
                sqlstr.AppendLine(" )AS RUI ON ")
                ' Joined on all six key columns; a key without stock rows gets NULLs here, turned
                ' into zeros by the ISNULL in the select list.
                sqlstr.AppendLine(" RUI.SOUKO_CD = HN_TBL.SOUKO_CD AND RUI.HIN_CD = HN_TBL.HIN_CD AND RUI.SUNPOU_1 = HN_TBL.SUNPOU_1 AND")
                sqlstr.AppendLine(" RUI.SUNPOU_2 = HN_TBL.SUNPOU_2  AND RUI.SUNPOU_3 = HN_TBL.SUNPOU_3 AND RUI.SUNPOU_4 = HN_TBL.SUNPOU_4 ")

                sqlstr.AppendLine("LEFT JOIN (  ")
                sqlstr.AppendLine(SubMakeSql_GetRuikeiMOTO("元在庫用累計数量 取得処理"))
                sqlstr.AppendLine(" )AS MOTO ON ")
                sqlstr.AppendLine(" MOTO.SOUKO_CD = HN_TBL.SOUKO_CD AND MOTO.HIN_CD = HN_TBL.HIN_CD AND MOTO.SUNPOU_1 = HN_TBL.SUNPOU_1 AND")
                sqlstr.AppendLine(" MOTO.SUNPOU_2 = HN_TBL.SUNPOU_2  AND MOTO.SUNPOU_3 = HN_TBL.SUNPOU_3 AND MOTO.SUNPOU_4 = HN_TBL.SUNPOU_4 ")

                sqlstr.AppendLine("LEFT JOIN (  ")
                ' Passing the reference date caps due dates at KIJUN_YMD; the HTU_ prefix both
                ' names the output columns HTU_SUR, HTU_JUR and HTU_NAGASA and makes the builder
                ' use lstJogaiHtuMeisai for line exclusions.
                sqlstr.AppendLine(SubMakeSql_GetHtuSur_NotZensuu(m_Joken.KIJUN_YMD, "HTU_", "発注残数量取得処理(発注数量(/重量/長さ) 取得処理（全数入荷以外且つ加工伝票以外）)"))
                sqlstr.AppendLine(" )AS HTU ON ")
                sqlstr.AppendLine(" HTU.SOUKO_CD = HN_TBL.SOUKO_CD AND HTU.HIN_CD = HN_TBL.HIN_CD AND HTU.SUNPOU_1 = HN_TBL.SUNPOU_1 AND")
                sqlstr.AppendLine(" HTU.SUNPOU_2 = HN_TBL.SUNPOU_2  AND HTU.SUNPOU_3 = HN_TBL.SUNPOU_3 AND HTU.SUNPOU_4 = HN_TBL.SUNPOU_4 ")

                sqlstr.AppendLine("LEFT JOIN (  ")
                ' Same date cap as HTU; the builder tests the SIR_ prefix to choose
                ' lstJogaiHtuMeisai as well.
                sqlstr.AppendLine(SubMakeSql_GetSirSur_NotZensuu(m_Joken.KIJUN_YMD, "SIR_", "発注残数量取得処理(仕入数量(/重量/長さ) 取得処理（全数入荷以外且つ加工伝票以外）)"))
                sqlstr.AppendLine(" )AS SIR ON ")
                sqlstr.AppendLine(" SIR.SOUKO_CD = HN_TBL.SOUKO_CD AND SIR.HIN_CD = HN_TBL.HIN_CD AND SIR.SUNPOU_1 = HN_TBL.SUNPOU_1 AND")
                sqlstr.AppendLine(" SIR.SUNPOU_2 = HN_TBL.SUNPOU_2  AND SIR.SUNPOU_3 = HN_TBL.SUNPOU_3 AND SIR.SUNPOU_4 = HN_TBL.SUNPOU_4 ")

                sqlstr.AppendLine("LEFT JOIN (  ")
                ' An empty date removes the upper due-date bound, so HTU2 holds open order lines
                ' from the server date onward regardless of KIJUN_YMD; a prefix other than HTU_
                ' makes the builder use lstJogaiSouHtuMeisai.
                sqlstr.AppendLine(SubMakeSql_GetHtuSur_NotZensuu("", "HTU2_", "総発注残数量 取得処理(発注数量(/重量/長さ) 取得処理（全数入荷以外且つ加工伝票以外）)"))
                sqlstr.AppendLine(" )AS HTU2 ON ")
                sqlstr.AppendLine(" HTU2.SOUKO_CD = HN_TBL.SOUKO_CD AND HTU2.HIN_CD = HN_TBL.HIN_CD AND HTU2.SUNPOU_1 = HN_TBL.SUNPOU_1 AND")
                sqlstr.AppendLine(" HTU2.SUNPOU_2 = HN_TBL.SUNPOU_2  AND HTU2.SUNPOU_3 = HN_TBL.SUNPOU_3 AND HTU2.SUNPOU_4 = HN_TBL.SUNPOU_4 ")

                sqlstr.AppendLine("LEFT JOIN (  ")
                ' Unbounded counterpart of SIR, excluding lines in lstJogaiSouHtuMeisai because
                ' the prefix is not SIR_.
                sqlstr.AppendLine(SubMakeSql_GetSirSur_NotZensuu("", "SIR2_", "総発注残数量 取得処理(発注数量(/重量/長さ) 取得処理（全数入荷以外且つ加工伝票以外）)"))
                sqlstr.AppendLine(" )AS SIR2 ON ")
                sqlstr.AppendLine(" SIR2.SOUKO_CD = HN_TBL.SOUKO_CD AND SIR2.HIN_CD = HN_TBL.HIN_CD AND SIR2.SUNPOU_1 = HN_TBL.SUNPOU_1 AND")
                sqlstr.AppendLine(" SIR2.SUNPOU_2 = HN_TBL.SUNPOU_2  AND SIR2.SUNPOU_3 = HN_TBL.SUNPOU_3 AND SIR2.SUNPOU_4 = HN_TBL.SUNPOU_4 ")

                sqlstr.AppendLine("LEFT JOIN (  ")
                ' The order and sales builders apply no date range; they take their exclusions
                ' from lstJogaiJyuMeisai, JogaiJyuDATA_NO and, for sales only, JogaiUriDATA_NO.
                sqlstr.AppendLine(SubMakeSql_GetJyuSur_NotZensuu("受注残数量(受注数量(/重量/長さ) 取得処理（全数出荷以外）)"))
                sqlstr.AppendLine(" )AS JYU ON ")
                sqlstr.AppendLine(" JYU.SOUKO_CD = HN_TBL.SOUKO_CD AND JYU.HIN_CD = HN_TBL.HIN_CD AND JYU.SUNPOU_1 = HN_TBL.SUNPOU_1 AND")
                sqlstr.AppendLine(" JYU.SUNPOU_2 = HN_TBL.SUNPOU_2  AND JYU.SUNPOU_3 = HN_TBL.SUNPOU_3 AND JYU.SUNPOU_4 = HN_TBL.SUNPOU_4 ")

                sqlstr.AppendLine("LEFT JOIN (  ")
                sqlstr.AppendLine(SubMakeSql_GetUriSur_NotZensuu("受注残数量(売上数量(/重量/長さ) 取得処理（全数出荷以外）)"))
                sqlstr.AppendLine(" )AS JYU2 ON ")
                sqlstr.AppendLine(" JYU2.SOUKO_CD = HN_TBL.SOUKO_CD AND JYU2.HIN_CD = HN_TBL.HIN_CD AND JYU2.SUNPOU_1 = HN_TBL.SUNPOU_1 AND")
                sqlstr.AppendLine(" JYU2.SUNPOU_2 = HN_TBL.SUNPOU_2  AND JYU2.SUNPOU_3 = HN_TBL.SUNPOU_3 AND JYU2.SUNPOU_4 = HN_TBL.SUNPOU_4 ")

                ' Keeping the company condition in the ON clause turns a lookup miss into NULL
                ' names instead of removing the key's row, as a WHERE condition would.
                sqlstr.AppendLine("  LEFT JOIN M50_SOUKO AS SO ON SO.SOUKO_CD=HN_TBL.SOUKO_CD AND SO.KAISYA_CD ='" _
                       & SqlEsc(gstrKaiCd) & "' ")

                ' Office names are reached through the warehouse row's JIGYOU_CD, so they are
                ' empty whenever the warehouse lookup found nothing.
                sqlstr.AppendLine("  LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD=SO.JIGYOU_CD AND JI.KAISYA_CD ='" _
                       & SqlEsc(gstrKaiCd) & "' ")

                sqlstr.AppendLine(" WHERE ")

                ' Each optional filter ends with AND and the fixed HIN_CD clause closes the WHERE,
                ' so any subset of filters yields valid SQL. An empty SOUKO_CD lists all
                ' warehouses.
                If .SOUKO_CD <> "" Then
                    sqlstr.AppendLine(" HN_TBL.SOUKO_CD ='" & SqlEsc(.SOUKO_CD) & "' AND ")
                End If
                ' A zero dimension means no filter on that dimension, so zero itself cannot be
                ' searched for exactly; numbers are concatenated with CStr and not quoted.
                If .SUNPOU_1 <> 0 Then
                    sqlstr.AppendLine(" HN_TBL.SUNPOU_1=" & CStr(.SUNPOU_1) & " AND ")
                End If
                If .SUNPOU_2 <> 0 Then
                    sqlstr.AppendLine(" HN_TBL.SUNPOU_2=" & CStr(.SUNPOU_2) & " AND ")
                End If
                If .SUNPOU_3 <> 0 Then
                    sqlstr.AppendLine(" HN_TBL.SUNPOU_3=" & CStr(.SUNPOU_3) & " AND ")
                End If
                ' Sets the comparison for SUNPOU_4 only: Down gives <=, Equal gives =, and Up (the
                ' Initialize default) or any other value gives >=. Example: SUNPOU_4 = 2500 with
                ' Down appends HN_TBL.SUNPOU_4<=2500 AND.
                Dim strUpDownFld As String
                Select Case .UPDOWN_FL
                    Case updownFl.Down
                        strUpDownFld = "<="
                    Case updownFl.Equal
                        strUpDownFld = "="
                    Case Else
                        strUpDownFld = ">="
                End Select

                If .SUNPOU_4 <> 0 Then
                    sqlstr.AppendLine(" HN_TBL.SUNPOU_4" & strUpDownFld & CStr(.SUNPOU_4) & " AND ")
                End If
                sqlstr.AppendLine(" HN_TBL.HIN_CD='" & SqlEsc(.HIN_CD) & "'  ")

                sqlstr.AppendLine(" ORDER BY ")
                ' Rows come back by warehouse, item, SUNPOU_1 and SUNPOU_3 ascending, then
                ' SUNPOU_4 descending.
                sqlstr.AppendLine(" SOUKO_CD ASC ,HIN_CD ASC ,SUNPOU_1 ASC ,SUNPOU_3 ASC ,SUNPOU_4 DESC  ")

            End With
            ds = New System.Data.DataSet()

            ' ExecuteAdapter fills ds and signals failure with a negative return; PO_ErrMsg then
            ' gets a fixed message and rtn stays -255.
            If gcnnMain.ExecuteAdapter(sqlstr.ToString, ds, "") < 0 Then
                PO_ErrMsg = "倉庫別在庫一覧ﾃﾞｰﾀの読み込みに失敗しました"
                Exit Try
            End If
            PO_ds = ds

            rtn = 0

        Catch ex As Exception
            ' As in ShowSansyo, frame 0 is this method, so the text names GetData rather than the
            ' throwing code; here it is returned in PO_ErrMsg instead of being shown.
            Dim objStackTrace As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace
            Dim objStackFrame As System.Diagnostics.StackFrame = objStackTrace.GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf _
                 + objStackFrame.GetMethod.ReflectedType.ToString() + vbCrLf _
                 + objStackFrame.GetMethod.Name

        Finally
            If Not ds Is Nothing Then
                Try
                    ds.Dispose()
                    ds = Nothing
                Catch ex As Exception

                End Try
            End If
        End Try
        Return rtn

    End Function

    ''' <summary>
    ''' <para>[機能]:累計数量 取得処理</para>
    ''' </summary>
    ''' <param name="PI_Title">タイトル</param>
    ''' <returns>SQL</returns>
    ''' <remarks>実在庫用累計数量 取得処理</remarks>
    Public Function SubMakeSql_GetRuikeiSum(ByVal PI_Title As String) As String

        ' Builds, without executing, a SELECT that sums SUR, JUR, NAGASA and ZEIOFF of
        ' R31_SOUKO_HIN per six-column key for m_Joken.HIN_CD and the current company. Optional
        ' clauses each end with AND, and the KAISYA_CD clause closes the WHERE.
        Dim sqlstr As New System.Text.StringBuilder

        sqlstr.Length = 0

        With m_Joken

            sqlstr.AppendLine("--" & PI_Title)

            sqlstr.AppendLine("SELECT ")
            sqlstr.AppendLine(" R31.SOUKO_CD, ")                            '倉庫コード
            sqlstr.AppendLine(" R31.HIN_CD, ")                              '品ｺｰﾄﾞ
            sqlstr.AppendLine(" R31.SUNPOU_1, ")                            '寸法値1
            sqlstr.AppendLine(" R31.SUNPOU_2, ")                            '寸法値2
            sqlstr.AppendLine(" R31.SUNPOU_3, ")                            '寸法値3
            sqlstr.AppendLine(" R31.SUNPOU_4, ")                            '寸法値4

            '-----------------------------------------------------------------
            '累計用
            sqlstr.AppendLine(" ISNULL(SUM(R31.SUR), 0) AS SUR, ")          '在庫数量
            sqlstr.AppendLine(" ISNULL(SUM(R31.JUR), 0) AS JUR, ")          '在庫重量
            sqlstr.AppendLine(" ISNULL(SUM(R31.NAGASA), 0) AS NAGASA, ")    '在庫長さ
            sqlstr.AppendLine(" ISNULL(SUM(R31.ZEIOFF), 0) AS ZEIOFF ")     '在庫税オフ
            '-----------------------------------------------------------------

            sqlstr.AppendLine("FROM ")
            sqlstr.AppendLine(" R31_SOUKO_HIN AS R31 ")
            sqlstr.AppendLine("WHERE ")
            sqlstr.AppendLine(" R31.HIN_CD = '" & SqlEsc(.HIN_CD) & "' AND ")

            '2018/08/06 在庫開始日の追加----------------------------------
            If gunyZAIKO_KAISI_YMD <> "" Then
                ' With a start date configured, earlier rows are ignored. The date column is
                ' INOUT_YMD when gunyZAIKO_KJN is HaitYmd and DEN_YMD otherwise; the same switch
                ' picks the column for the KIJUN_YMD bound below, so both ends of the range test
                ' one column.
                If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                    sqlstr.AppendLine(" R31.INOUT_YMD >= '" & SqlEsc(gunyZAIKO_KAISI_YMD) & "' AND ")
                Else
                    sqlstr.AppendLine(" R31.DEN_YMD >= '" & SqlEsc(gunyZAIKO_KAISI_YMD) & "' AND ")
                End If
            End If
            '-------------------------------------------------------------

            If .KIJUN_YMD <> "" Then
                If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                    ' Inclusive upper bound: a row dated on KIJUN_YMD counts. Dates are compared
                    ' as quoted text, so the bound relies on KIJUN_YMD having the same fixed
                    ' format as the stored column.
                    sqlstr.AppendLine(" R31.INOUT_YMD <= '" & SqlEsc(.KIJUN_YMD) & "' AND ")
                Else
                    sqlstr.AppendLine(" R31.DEN_YMD <= '" & SqlEsc(.KIJUN_YMD) & "' AND ")
                End If
            End If

            ' Excludes one slip, matched on both DEN_BNR_CD and DATA_NO, only when both are set.
            ' The emptiness test here uses the untrimmed code while the clause uses the trimmed
            ' one; the MOTO builder trims before testing.
            If .JogaiDEN_BNR_CD <> "" And .JogaiDATA_NO <> 0 Then
                sqlstr.AppendLine(" NOT (")
                sqlstr.AppendLine(" (R31.DEN_BNR_CD = '" & SqlEsc(Trim(.JogaiDEN_BNR_CD)) & "') AND ")
                sqlstr.AppendLine(" (R31.DATA_NO = " & .JogaiDATA_NO & ") ")
                sqlstr.AppendLine(" ) AND ")
            End If

            sqlstr.AppendLine(" R31.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            ' Grouping on the six key columns gives one row per key, which is what the join in
            ' GetData expects.
            sqlstr.AppendLine(" GROUP BY R31.SOUKO_CD, R31.HIN_CD, R31.SUNPOU_1, R31.SUNPOU_2, R31.SUNPOU_3, R31.SUNPOU_4  ")

        End With
        Return sqlstr.ToString
    End Function

    Public Function SubMakeSql_GetRuikeiMOTO(ByVal PI_Title As String) As String

        Dim sqlstr As New System.Text.StringBuilder
        ' Three SELECTs are built in turn with one builder and saved as strings, then wrapped in
        ' an outer query; strSQL_3 stays empty and unused when KIJUN_YMD is blank.
        Dim strSQL_1 As String = ""
        Dim strSQL_2 As String = ""
        Dim strSQL_3 As String = ""

        With m_Joken
        End With

        With m_Joken
            sqlstr.Length = 0

            ' Part 1: rows whose DEN_BNR_CD is '1' or empty, or whose DENKU_CD is in the listed
            ' set, summed into SUR, JUR and NAGASA between the optional start date and KIJUN_YMD.
            ' Its IKO_SYUKKA columns are constant zeros so that all three parts return the same
            ' thirteen columns in the same order, as UNION ALL requires.
            sqlstr.AppendLine("SELECT ")
            sqlstr.AppendLine(" R31.SOUKO_CD AS SOUKO_CD, ")                '倉庫コード
            sqlstr.AppendLine(" R31.HIN_CD AS HIN_CD, ")                    '品ｺｰﾄﾞ
            sqlstr.AppendLine(" R31.SUNPOU_1 AS SUNPOU_1, ")                '寸法値1
            sqlstr.AppendLine(" R31.SUNPOU_2 AS SUNPOU_2, ")                '寸法値2
            sqlstr.AppendLine(" R31.SUNPOU_3 AS SUNPOU_3, ")                '寸法値3
            sqlstr.AppendLine(" R31.SUNPOU_4 AS SUNPOU_4, ")                '寸法値4

            '累計用
            sqlstr.AppendLine(" ISNULL(SUM(R31.SUR), 0) AS SUR, ")          '在庫数量
            sqlstr.AppendLine(" ISNULL(SUM(R31.JUR), 0) AS JUR, ")          '在庫重量
            sqlstr.AppendLine(" ISNULL(SUM(R31.NAGASA), 0) AS NAGASA, ")    '在庫長さ

            '移庫出荷用
            sqlstr.AppendLine(" 0 AS IKO_SYUKKA_SUR, ")          '在庫数量
            sqlstr.AppendLine(" 0 AS IKO_SYUKKA_JUR, ")          '在庫重量
            sqlstr.AppendLine(" 0 AS IKO_SYUKKA_NAGASA, ")    '在庫長さ

            sqlstr.AppendLine(" ISNULL(SUM(R31.ZEIOFF), 0) AS ZEIOFF ")     '在庫税オフ

            sqlstr.AppendLine("FROM ")
            sqlstr.AppendLine(" R31_SOUKO_HIN AS R31 ")
            sqlstr.AppendLine("WHERE ")
            sqlstr.AppendLine(" R31.HIN_CD = '" & SqlEsc(.HIN_CD) & "' AND ")
            sqlstr.AppendLine(" (")
            sqlstr.AppendLine(" (R31.DEN_BNR_CD = '1') OR  ")
            sqlstr.AppendLine(" (R31.DEN_BNR_CD = '') OR  ")
            sqlstr.AppendLine(" (R31.DENKU_CD IN ('713','711')) ")
            sqlstr.AppendLine(" ) AND ")

            ' Trim makes a blank-only start date count as absent; KIJUN_YMD is tested the same way
            ' below.
            If Trim(gunyZAIKO_KAISI_YMD) <> "" Then
                If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                    sqlstr.AppendLine(" R31.INOUT_YMD >= '" & SqlEsc(gunyZAIKO_KAISI_YMD) & "' AND ")
                Else
                    sqlstr.AppendLine(" R31.DEN_YMD >= '" & SqlEsc(gunyZAIKO_KAISI_YMD) & "' AND ")
                End If
            End If

            If Trim(.KIJUN_YMD) <> "" Then
                If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                    sqlstr.AppendLine(" R31.INOUT_YMD <= '" & SqlEsc(.KIJUN_YMD) & "' AND ")
                Else
                    sqlstr.AppendLine(" R31.DEN_YMD <= '" & SqlEsc(.KIJUN_YMD) & "' AND ")
                End If
            End If

            ' The same single-slip exclusion as in the stock-total builder, repeated in each of
            ' the three parts.
            If Trim(.JogaiDEN_BNR_CD) <> "" And .JogaiDATA_NO <> 0 Then
                sqlstr.AppendLine(" NOT ( ")
                sqlstr.AppendLine(" (R31.DEN_BNR_CD = '" & SqlEsc(Trim(.JogaiDEN_BNR_CD)) & "') AND ")
                sqlstr.AppendLine(" (R31.DATA_NO = " & .JogaiDATA_NO & ") ")
                sqlstr.AppendLine(" ) AND ")
            End If

            sqlstr.AppendLine(" R31.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            sqlstr.AppendLine(" GROUP BY R31.SOUKO_CD, R31.HIN_CD, R31.SUNPOU_1, R31.SUNPOU_2, R31.SUNPOU_3, R31.SUNPOU_4  ")

            '【SQL_1】棚卸し用累計数量 取得処理
            strSQL_1 = sqlstr.ToString

            sqlstr.Length = 0

            ' Part 2: rows with DEN_BNR_CD '5' or DENKU_CD '712', from the start date onward with
            ' no KIJUN_YMD bound, also summed into SUR, JUR and NAGASA.
            sqlstr.AppendLine("SELECT ")
            sqlstr.AppendLine(" R31.SOUKO_CD AS SOUKO_CD, ")                '倉庫コード
            sqlstr.AppendLine(" R31.HIN_CD AS HIN_CD, ")                    '品ｺｰﾄﾞ
            sqlstr.AppendLine(" R31.SUNPOU_1 AS SUNPOU_1, ")                '寸法値1
            sqlstr.AppendLine(" R31.SUNPOU_2 AS SUNPOU_2, ")                '寸法値2
            sqlstr.AppendLine(" R31.SUNPOU_3 AS SUNPOU_3, ")                '寸法値3
            sqlstr.AppendLine(" R31.SUNPOU_4 AS SUNPOU_4, ")                '寸法値4

            '累計用
            sqlstr.AppendLine(" ISNULL(SUM(R31.SUR), 0) AS SUR, ")          '在庫数量
            sqlstr.AppendLine(" ISNULL(SUM(R31.JUR), 0) AS JUR, ")          '在庫重量
            sqlstr.AppendLine(" ISNULL(SUM(R31.NAGASA), 0) AS NAGASA, ")    '在庫長さ
            '移庫出荷用
            sqlstr.AppendLine(" 0 AS IKO_SYUKKA_SUR, ")          '在庫数量
            sqlstr.AppendLine(" 0 AS IKO_SYUKKA_JUR, ")          '在庫重量
            sqlstr.AppendLine(" 0 AS IKO_SYUKKA_NAGASA, ")    '在庫長さ

            sqlstr.AppendLine(" ISNULL(SUM(R31.ZEIOFF), 0) AS ZEIOFF ")     '在庫税オフ

            sqlstr.AppendLine("FROM ")
            sqlstr.AppendLine(" R31_SOUKO_HIN AS R31 ")
            sqlstr.AppendLine("WHERE ")
            sqlstr.AppendLine(" R31.HIN_CD = '" & SqlEsc(.HIN_CD) & "' AND ")
            sqlstr.AppendLine(" ( ")
            sqlstr.AppendLine(" (R31.DEN_BNR_CD = '5') OR ")
            sqlstr.AppendLine(" (R31.DENKU_CD IN ('712')) ")
            sqlstr.AppendLine(" ) AND ")
            If Trim(gunyZAIKO_KAISI_YMD) <> "" Then
                If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                    sqlstr.AppendLine(" R31.INOUT_YMD >= '" & SqlEsc(gunyZAIKO_KAISI_YMD) & "' AND ")
                Else
                    sqlstr.AppendLine(" R31.DEN_YMD >= '" & SqlEsc(gunyZAIKO_KAISI_YMD) & "' AND ")
                End If
            End If

            If Trim(.JogaiDEN_BNR_CD) <> "" And .JogaiDATA_NO <> 0 Then
                sqlstr.AppendLine(" NOT ( ")
                sqlstr.AppendLine(" (R31.DEN_BNR_CD = '" & SqlEsc(Trim(.JogaiDEN_BNR_CD)) & "') AND ")
                sqlstr.AppendLine(" (R31.DATA_NO = " & .JogaiDATA_NO & ") ")
                sqlstr.AppendLine(" ) AND ")
            End If

            sqlstr.AppendLine(" R31.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            sqlstr.AppendLine(" GROUP BY R31.SOUKO_CD, R31.HIN_CD, R31.SUNPOU_1, R31.SUNPOU_2, R31.SUNPOU_3, R31.SUNPOU_4  ")

            strSQL_2 = sqlstr.ToString

            ' Part 3 exists only with a reference date: it takes the same kind of rows as part 2
            ' but dated on or after KIJUN_YMD and reports them in the IKO_SYUKKA columns, with
            ' SUR, JUR, NAGASA and ZEIOFF zero. These rows also fall inside part 2, which has no
            ' upper bound, so they count in both SUR and IKO_SYUKKA_SUR.
            If Trim(.KIJUN_YMD) <> "" Then

                sqlstr.Length = 0

                sqlstr.AppendLine("SELECT ")
                sqlstr.AppendLine(" R31.SOUKO_CD AS SOUKO_CD, ")                '倉庫コード
                sqlstr.AppendLine(" R31.HIN_CD AS HIN_CD, ")                    '品ｺｰﾄﾞ
                sqlstr.AppendLine(" R31.SUNPOU_1 AS SUNPOU_1, ")                '寸法値1
                sqlstr.AppendLine(" R31.SUNPOU_2 AS SUNPOU_2, ")                '寸法値2
                sqlstr.AppendLine(" R31.SUNPOU_3 AS SUNPOU_3, ")                '寸法値3
                sqlstr.AppendLine(" R31.SUNPOU_4 AS SUNPOU_4, ")                '寸法値4
                '(「移庫出庫」を抽出する)   
                '累計用
                sqlstr.AppendLine(" 0 AS SUR, ")          '在庫数量
                sqlstr.AppendLine(" 0 AS JUR, ")          '在庫重量
                sqlstr.AppendLine(" 0 AS NAGASA, ")    '在庫長さ
                '移庫出荷用 
                sqlstr.AppendLine(" ISNULL(SUM(R31.SUR), 0) AS IKO_SYUKKA_SUR, ")          '在庫数量
                sqlstr.AppendLine(" ISNULL(SUM(R31.JUR), 0) AS IKO_SYUKKA_JUR, ")          '在庫重量
                sqlstr.AppendLine(" ISNULL(SUM(R31.NAGASA), 0) AS IKO_SYUKKA_NAGASA, ")    '在庫長さ

                sqlstr.AppendLine(" 0 AS ZEIOFF ")     '在庫税オフ

                sqlstr.AppendLine("FROM ")
                sqlstr.AppendLine(" R31_SOUKO_HIN AS R31 ")
                sqlstr.AppendLine("WHERE ")
                sqlstr.AppendLine(" R31.HIN_CD = '" & SqlEsc(.HIN_CD) & "' AND ")
                sqlstr.AppendLine(" ( ")
                sqlstr.AppendLine(" (R31.DEN_BNR_CD = '5') OR ")
                sqlstr.AppendLine(" (R31.DENKU_CD IN ('712')) ")
                sqlstr.AppendLine(" ) AND ")
                ' The lower bound here is KIJUN_YMD itself, inclusive, and this part applies no
                ' start-date filter.
                If gunyZAIKO_KJN = FKDef.genmZaikoKjn.HaitYmd Then
                    sqlstr.AppendLine(" R31.INOUT_YMD >= '" & SqlEsc(.KIJUN_YMD) & "' AND ")
                Else
                    sqlstr.AppendLine(" R31.DEN_YMD >= '" & SqlEsc(.KIJUN_YMD) & "' AND ")
                End If

                If Trim(.JogaiDEN_BNR_CD) <> "" And .JogaiDATA_NO <> 0 Then
                    sqlstr.AppendLine(" NOT ( ")
                    sqlstr.AppendLine(" (R31.DEN_BNR_CD = '" & SqlEsc(Trim(.JogaiDEN_BNR_CD)) & "') AND ")
                    sqlstr.AppendLine(" (R31.DATA_NO = " & .JogaiDATA_NO & ") ")
                    sqlstr.AppendLine(" ) AND ")
                End If

                sqlstr.AppendLine(" R31.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
                sqlstr.AppendLine(" GROUP BY R31.SOUKO_CD, R31.HIN_CD, R31.SUNPOU_1, R31.SUNPOU_2, R31.SUNPOU_3, R31.SUNPOU_4  ")

                strSQL_3 = sqlstr.ToString
            End If

            ' The outer query adds the parts per key. Example for one key: part 1 SUR 10, part 2
            ' SUR 4 and part 3 IKO_SYUKKA_SUR 3 give SUR 14 and IKO_SYUKKA_SUR 3; with a blank
            ' KIJUN_YMD only parts 1 and 2 are combined and IKO_SYUKKA_SUR is 0.
            sqlstr.Length = 0

            sqlstr.AppendLine("--" & PI_Title)
            sqlstr.AppendLine("SELECT ")
            sqlstr.AppendLine(" GOKEI.SOUKO_CD, ")                          '倉庫コード
            sqlstr.AppendLine(" GOKEI.HIN_CD, ")                            '品ｺｰﾄﾞ
            sqlstr.AppendLine(" GOKEI.SUNPOU_1, ")                          '寸法値1
            sqlstr.AppendLine(" GOKEI.SUNPOU_2, ")                          '寸法値2
            sqlstr.AppendLine(" GOKEI.SUNPOU_3, ")                          '寸法値3
            sqlstr.AppendLine(" GOKEI.SUNPOU_4, ")                          '寸法値4
            '累計用
            sqlstr.AppendLine(" SUM(GOKEI.SUR) AS SUR, ")          '在庫数量
            sqlstr.AppendLine(" SUM(GOKEI.JUR) AS JUR, ")          '在庫重量
            sqlstr.AppendLine(" SUM(GOKEI.NAGASA) AS NAGASA, ")    '在庫長さ
            '移庫出荷用
            sqlstr.AppendLine(" SUM(GOKEI.IKO_SYUKKA_SUR) AS IKO_SYUKKA_SUR, ")          '在庫数量
            sqlstr.AppendLine(" SUM(GOKEI.IKO_SYUKKA_JUR) AS IKO_SYUKKA_JUR, ")          '在庫重量
            sqlstr.AppendLine(" SUM(GOKEI.IKO_SYUKKA_NAGASA) AS IKO_SYUKKA_NAGASA, ")    '在庫長さ

            ' No ISNULL is needed here: every part already turns NULL sums into 0, and the outer
            ' GROUP BY only sees keys that some part returned.
            sqlstr.AppendLine(" SUM(GOKEI.ZEIOFF) AS ZEIOFF ")     '在庫税オフ

            sqlstr.AppendLine("FROM ")
            sqlstr.AppendLine(" ( ")
            ' Each part is parenthesised and combined with UNION ALL, so identical rows from
            ' different parts are both kept and summed rather than merged.
            sqlstr.AppendLine("(" & strSQL_1 & ") ")
            sqlstr.AppendLine(" UNION ALL ")
            sqlstr.AppendLine("(" & strSQL_2 & ") ")
            If Trim(.KIJUN_YMD) <> "" Then
                sqlstr.AppendLine(" UNION ALL ")
                sqlstr.AppendLine("(" & strSQL_3 & ") ")
            End If
            sqlstr.AppendLine(" ) AS GOKEI ")
            sqlstr.AppendLine(" GROUP BY GOKEI.SOUKO_CD, GOKEI.HIN_CD, GOKEI.SUNPOU_1, GOKEI.SUNPOU_2, GOKEI.SUNPOU_3, GOKEI.SUNPOU_4 ")
        End With
        Return sqlstr.ToString
    End Function

    ''' <summary>
    ''' <para>[機能]:発注数量(/重量/長さ) 取得処理（全数入荷以外且つ加工伝票以外）</para>
    ''' </summary>
    ''' <param name="PI_KIJUN_YMD">基準日付</param>
    ''' <param name="PI_col_NM">項目名</param>
    ''' <param name="PI_Title">タイトル</param>
    ''' <returns>SQL</returns>
    ''' <remarks>発注残数量取得処理(発注数量(/重量/長さ) 取得処理（全数入荷以外且つ加工伝票以外）)</remarks>
    Public Function SubMakeSql_GetHtuSur_NotZensuu(ByVal PI_KIJUN_YMD As String,
                                                   ByVal PI_col_NM As String,
                                                   ByVal PI_Title As String) As String

        ' Builds a SELECT summing INSU, JUR and HTU_NAGASA of D22_HTU_BD lines per key, joined to
        ' their D21_HTU_HD header. PI_col_NM prefixes the three output names and chooses the
        ' exclusion list; PI_KIJUN_YMD, when not blank, caps the due date.
        Dim sqlstr As New System.Text.StringBuilder
        Dim wDate As String

        With m_Joken
            ' The value returned by gcnnMain.GetSvrTime(True) is inserted as the inclusive lower
            ' bound of NOUKI_YMD, so lines whose due date sorts before it are not counted.
            wDate = gcnnMain.GetSvrTime(True)

            sqlstr.Length = 0

            sqlstr.AppendLine("--" & PI_Title)

            sqlstr.AppendLine("SELECT ")
            sqlstr.AppendLine("D22.SOUKO_CD, ")                             '倉庫コード
            sqlstr.AppendLine("D22.HIN_CD, ")                               '品ｺｰﾄﾞ
            sqlstr.AppendLine("D22.SUNPOU_1, ")                             '寸法値1
            sqlstr.AppendLine("D22.SUNPOU_2, ")                             '寸法値2
            sqlstr.AppendLine("D22.SUNPOU_3, ")                             '寸法値3
            sqlstr.AppendLine("D22.SUNPOU_4, ")                             '寸法値4
            sqlstr.AppendLine(" ISNULL(SUM(D22.INSU), 0) AS " & PI_col_NM & "SUR, ")           '発注残数量(数量)
            sqlstr.AppendLine(" ISNULL(SUM(D22.JUR), 0) AS " & PI_col_NM & "JUR, ")            '発注残数量(重量)
            sqlstr.AppendLine(" ISNULL(SUM(D22.HTU_NAGASA), 0) AS " & PI_col_NM & "NAGASA ")  '発注残数量(長さ)

            sqlstr.AppendLine("FROM ")
            sqlstr.AppendLine(" D22_HTU_BD AS D22 ")
            sqlstr.AppendLine(" INNER JOIN D21_HTU_HD AS D21 ON ")
            sqlstr.AppendLine("  (D22.KAISYA_CD = D21.KAISYA_CD AND ")
            sqlstr.AppendLine("   D22.HDATA_NO = D21.HDATA_NO) ")

            sqlstr.AppendLine("WHERE ")
            sqlstr.AppendLine(" D22.HIN_CD = '" & SqlEsc(.HIN_CD) & "' AND ")
            sqlstr.AppendLine(" D22.DENKU_CD NOT IN ('012', '022') AND ")
            sqlstr.AppendLine(" D22.NYUUKA_FL <> " & 1 & " AND ")
            sqlstr.AppendLine(" D21.KAKOU_FL <> " & 1 & " AND ")
            sqlstr.AppendLine(" D22.NOUKI_YMD >= '" & wDate & "' AND ")

            If Trim(PI_KIJUN_YMD) <> "" Then
                sqlstr.AppendLine(" D22.NOUKI_YMD <= '" & SqlEsc(PI_KIJUN_YMD) & "' AND ")
            End If

            ' The prefix test is an exact string match: only HTU_ uses lstJogaiHtuMeisai, and
            ' every other prefix, such as HTU2_ from GetData, uses lstJogaiSouHtuMeisai. Each
            ' entry adds one clause; for example entries (DATA_NO 120, MEI_SEQ 1) and (120, 2)
            ' exclude just those two lines of order 120, leaving its other lines counted.
            If PI_col_NM = "HTU_" Then
                If .lstJogaiHtuMeisai.Count <> 0 Then
                    For intIdx As Integer = 0 To .lstJogaiHtuMeisai.Count - 1
                        With .lstJogaiHtuMeisai(intIdx)
                            sqlstr.AppendLine(" NOT ((D22.HDATA_NO = " & .DATA_NO & ") AND (D22.HMEI_SEQ = " & .MEI_SEQ & ")) AND ")
                        End With
                    Next
                End If
            Else
                If .lstJogaiSouHtuMeisai.Count <> 0 Then
                    For intIdx As Integer = 0 To .lstJogaiSouHtuMeisai.Count - 1
                        With .lstJogaiSouHtuMeisai(intIdx)
                            sqlstr.AppendLine(" NOT ((D22.HDATA_NO = " & .DATA_NO & ") AND (D22.HMEI_SEQ = " & .MEI_SEQ & ")) AND ")
                        End With
                    Next
                End If
            End If

            ' A non-zero JogaiHtuDATA_NO drops every line of that order, unlike list entries,
            ' which drop single lines.
            If .JogaiHtuDATA_NO <> 0 Then
                sqlstr.AppendLine(" D22.HDATA_NO <> " & .JogaiHtuDATA_NO & " AND ")
            End If

            ' The company clause has no trailing AND and closes the WHERE, so it must stay last.
            sqlstr.AppendLine(" D22.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            sqlstr.AppendLine(" GROUP BY D22.SOUKO_CD, D22.HIN_CD, D22.SUNPOU_1, D22.SUNPOU_2, D22.SUNPOU_3, D22.SUNPOU_4 ")

        End With

        Return sqlstr.ToString
    End Function

    ''' <summary>
    ''' <para>[機能]:仕入数量(/重量/長さ) 取得処理（全数入荷以外且つ加工伝票以外）</para>
    ''' </summary>
    ''' <param name="PI_KIJUN_YMD">基準日付</param>
    ''' <param name="PI_col_NM">項目名</param>
    ''' <param name="PI_Title">タイトル</param>
    ''' <returns>SQL</returns>
    ''' <remarks>発注残数量取得処理(仕入数量(/重量/長さ) 取得処理（全数入荷以外且つ加工伝票以外）)</remarks>
    Public Function SubMakeSql_GetSirSur_NotZensuu(ByVal PI_KIJUN_YMD As String,
                                                   ByVal PI_col_NM As String,
                                                   ByVal PI_Title As String) As String

        ' Builds a SELECT summing SIR_INSU, SIR_JUR and SIR_NAGASA from D23_HTU_NYUUKA for order
        ' lines passing the same line filters as the order builder, linked through D23 to the
        ' D31_SIR_HD header. An order line with several D23 rows contributes each of them to the
        ' sum.
        Dim sqlstr As New System.Text.StringBuilder
        Dim wDate As String

        With m_Joken
            wDate = gcnnMain.GetSvrTime(True)
            sqlstr.Length = 0

            sqlstr.AppendLine("--" & PI_Title)

            sqlstr.AppendLine("SELECT ")
            sqlstr.AppendLine(" D22.SOUKO_CD, ")                            '倉庫コード
            sqlstr.AppendLine(" D22.HIN_CD, ")                              '品ｺｰﾄﾞ
            sqlstr.AppendLine(" D22.SUNPOU_1, ")                            '寸法値1
            sqlstr.AppendLine(" D22.SUNPOU_2, ")                            '寸法値2
            sqlstr.AppendLine(" D22.SUNPOU_3, ")                            '寸法値3
            sqlstr.AppendLine(" D22.SUNPOU_4, ")                            '寸法値4
            sqlstr.AppendLine(" ISNULL(SUM(D23.SIR_INSU), 0) AS " & PI_col_NM & "SUR, ")         '仕入残数量(数量)
            sqlstr.AppendLine(" ISNULL(SUM(D23.SIR_JUR), 0) AS " & PI_col_NM & "JUR, ")          '仕入残数量(重量)
            ' This alias has no AS keyword, which SQL accepts; the column is still named with the
            ' prefix plus NAGASA.
            sqlstr.AppendLine(" ISNULL(SUM(D23.SIR_NAGASA), 0)  " & PI_col_NM & "NAGASA ")      '仕入残数量(長さ)

            sqlstr.AppendLine("FROM ")
            sqlstr.AppendLine(" D22_HTU_BD AS D22 ")
            sqlstr.AppendLine(" INNER JOIN D21_HTU_HD AS D21 ON ")
            sqlstr.AppendLine("  (D22.KAISYA_CD = D21.KAISYA_CD AND ")
            sqlstr.AppendLine("   D22.HDATA_NO = D21.HDATA_NO) ")

            sqlstr.AppendLine(" INNER JOIN D23_HTU_NYUUKA AS D23 ON ")
            sqlstr.AppendLine("  (D22.KAISYA_CD = D23.KAISYA_CD AND ")
            sqlstr.AppendLine("   D22.HDATA_NO = D23.HDATA_NO AND ")
            sqlstr.AppendLine("   D22.HMEI_SEQ = D23.HMEI_SEQ) ")
            sqlstr.AppendLine(" INNER JOIN D31_SIR_HD AS D31 ON ")
            sqlstr.AppendLine("  (D23.KAISYA_CD = D31.KAISYA_CD AND ")
            sqlstr.AppendLine("   D23.SIR_DATA_NO = D31.DATA_NO) ")

            sqlstr.AppendLine("WHERE ")
            sqlstr.AppendLine(" D22.HIN_CD = '" & SqlEsc(.HIN_CD) & "' AND ")
            sqlstr.AppendLine(" D22.DENKU_CD NOT IN ('012', '022') AND ")
            sqlstr.AppendLine(" D22.NYUUKA_FL <> " & 1 & " AND ")
            sqlstr.AppendLine(" D21.KAKOU_FL <> " & 1 & " AND ")
            sqlstr.AppendLine(" D22.NOUKI_YMD >= '" & wDate & "' AND ")

            ' A non-blank reference date bounds both the line's due date and the D31 header's
            ' DEN_YMD, so receipt rows whose header is dated after KIJUN_YMD are not counted.
            ' Unlike the order builder, the date is not trimmed before these tests.
            If PI_KIJUN_YMD <> "" Then
                sqlstr.AppendLine(" D22.NOUKI_YMD <= '" & SqlEsc(PI_KIJUN_YMD) & "' AND ")
            End If


            If PI_KIJUN_YMD <> "" Then
                sqlstr.AppendLine(" D31.DEN_YMD <= '" & SqlEsc(PI_KIJUN_YMD) & "' AND ")
            End If

            ' An exact match on SIR_ selects lstJogaiHtuMeisai, and SIR2_ or any other prefix uses
            ' lstJogaiSouHtuMeisai, mirroring the order builder so the HTU/SIR and HTU2/SIR2 pairs
            ' exclude the same lines.
            If PI_col_NM = "SIR_" Then
                If .lstJogaiHtuMeisai.Count <> 0 Then
                    For intIdx As Integer = 0 To .lstJogaiHtuMeisai.Count - 1
                        With .lstJogaiHtuMeisai(intIdx)
                            sqlstr.AppendLine(" NOT ((D22.HDATA_NO = " & .DATA_NO & ") AND (D22.HMEI_SEQ = " & .MEI_SEQ & ")) AND ")
                        End With
                    Next
                End If
            Else
                If .lstJogaiSouHtuMeisai.Count <> 0 Then
                    For intIdx As Integer = 0 To .lstJogaiSouHtuMeisai.Count - 1
                        With .lstJogaiSouHtuMeisai(intIdx)
                            sqlstr.AppendLine(" NOT ((D22.HDATA_NO = " & .DATA_NO & ") AND (D22.HMEI_SEQ = " & .MEI_SEQ & ")) AND ")
                        End With
                    Next
                End If
            End If

            If .JogaiHtuDATA_NO <> 0 Then
                sqlstr.AppendLine(" D22.HDATA_NO <> " & .JogaiHtuDATA_NO & " AND ")
            End If

            ' JogaiSirDATA_NO removes a whole D31 slip, in addition to the order-level exclusion
            ' above.
            If .JogaiSirDATA_NO <> 0 Then
                sqlstr.AppendLine(" D31.DATA_NO <> " & .JogaiSirDATA_NO & " AND ")
            End If

            ' The company filter is taken from the D31 header here; the inner joins already
            ' require the same company on D22, D21 and D23.
            sqlstr.AppendLine(" D31.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            sqlstr.AppendLine(" GROUP BY D22.SOUKO_CD, D22.HIN_CD, D22.SUNPOU_1, D22.SUNPOU_2, D22.SUNPOU_3, D22.SUNPOU_4 ")

        End With

        Return sqlstr.ToString
    End Function

    ''' <summary>
    ''' <para>[機能]:受注残数量(受注数量(/重量/長さ) 取得処理（全数出荷以外）)</para>
    ''' </summary>
    ''' <param name="PI_Title">タイトル</param>
    ''' <returns>SQL</returns>
    ''' <remarks>受注残数量(受注数量(/重量/長さ) 取得処理（全数出荷以外）)</remarks>
    Public Function SubMakeSql_GetJyuSur_NotZensuu(ByVal PI_Title As String) As String

        ' Builds a SELECT summing INSU, JUR and JYU_NAGASA of D07_JYU_BD lines per key, joined to
        ' header D06_JYU_HD, with fixed output names JYU_SUR, JYU_JUR and JYU_NAGASA. No date
        ' range is applied.
        Dim sqlstr As New System.Text.StringBuilder
        Dim wDate As String

        With m_Joken
            wDate = gcnnMain.GetSvrTime(True)

            sqlstr.Length = 0

            sqlstr.AppendLine("--" & PI_Title)
            sqlstr.AppendLine("SELECT ")
            sqlstr.AppendLine(" D07.SOUKO_CD, ")                            '倉庫コード
            sqlstr.AppendLine(" D07.HIN_CD, ")                              '品ｺｰﾄﾞ
            sqlstr.AppendLine(" D07.SUNPOU_1, ")                            '寸法値1
            sqlstr.AppendLine(" D07.SUNPOU_2, ")                            '寸法値2
            sqlstr.AppendLine(" D07.SUNPOU_3, ")                            '寸法値3
            sqlstr.AppendLine(" D07.SUNPOU_4, ")                            '寸法値4
            sqlstr.AppendLine(" ISNULL(SUM(D07.INSU), 0) AS JYU_SUR, ")       '受注残数量(数量)
            sqlstr.AppendLine(" ISNULL(SUM(D07.JUR), 0) AS JYU_JUR,")        '受注残数量(重量)
            sqlstr.AppendLine(" ISNULL(SUM(D07.JYU_NAGASA), 0) AS JYU_NAGASA ") '受注残数量(長さ)

            sqlstr.AppendLine("FROM ")
            sqlstr.AppendLine(" D06_JYU_HD AS D06 ")
            sqlstr.AppendLine(" INNER JOIN D07_JYU_BD AS D07 ON ")
            sqlstr.AppendLine("  (D06.KAISYA_CD = D07.KAISYA_CD AND ")
            sqlstr.AppendLine("   D06.JDATA_NO = D07.JDATA_NO) ")
            sqlstr.AppendLine("WHERE ")
            sqlstr.AppendLine(" D07.HIN_CD = '" & SqlEsc(.HIN_CD) & "' AND ")
            sqlstr.AppendLine(" D07.DENKU_CD NOT IN ('412', '422') AND ")
            sqlstr.AppendLine(" D07.SYUKKA_FL <> " & 1 & " AND ")

            ' Each lstJogaiJyuMeisai entry removes one line identified by JDATA_NO and JMEI_SEQ;
            ' an empty list adds nothing, while a Nothing list would throw at Count.
            If .lstJogaiJyuMeisai.Count <> 0 Then
                For intIdx As Integer = 0 To .lstJogaiJyuMeisai.Count - 1
                    With .lstJogaiJyuMeisai(intIdx)
                        sqlstr.AppendLine(" NOT ((D07.JDATA_NO = " & .DATA_NO & ") AND (D07.JMEI_SEQ = " & .MEI_SEQ & ")) AND ")
                    End With
                Next
            End If

            ' A non-zero JogaiJyuDATA_NO drops all lines of that order through the header key.
            If .JogaiJyuDATA_NO <> 0 Then
                sqlstr.AppendLine(" D06.JDATA_NO <> " & .JogaiJyuDATA_NO & " AND")
            End If
            sqlstr.AppendLine(" D06.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            sqlstr.AppendLine(" GROUP BY D07.SOUKO_CD, D07.HIN_CD, D07.SUNPOU_1, D07.SUNPOU_2, D07.SUNPOU_3, D07.SUNPOU_4 ")

        End With
        Return sqlstr.ToString
    End Function

    ''' <summary>
    ''' <para>[機能]:受注残数量(売上数量(/重量/長さ) 取得処理（全数出荷以外）)</para>
    ''' </summary>
    ''' <param name="PI_Title">タイトル</param>
    ''' <returns>SQL</returns>
    ''' <remarks>受注残数量(売上数量(/重量/長さ) 取得処理（全数出荷以外）)</remarks>
    Public Function SubMakeSql_GetUriSur_NotZensuu(ByVal PI_Title As String) As String

        ' Builds a SELECT summing URI_INSU, URI_JUR and URI_NAGASA from D08_JYU_SYUKKA for this
        ' item's D07 lines, reaching the D11_URI_HD header through URI_DATA_NO. Each D08 row of a
        ' line is added, so a line with several D08 rows contributes each of them.
        Dim sqlstr As New System.Text.StringBuilder
        Dim wDate As String

        With m_Joken
            wDate = gcnnMain.GetSvrTime(True)

            sqlstr.Length = 0

            sqlstr.AppendLine("--" & PI_Title)
            sqlstr.AppendLine("SELECT ")
            sqlstr.AppendLine(" D07.SOUKO_CD, ")                            '倉庫コード
            sqlstr.AppendLine(" D07.HIN_CD, ")                              '品ｺｰﾄﾞ
            sqlstr.AppendLine(" D07.SUNPOU_1, ")                            '寸法値1
            sqlstr.AppendLine(" D07.SUNPOU_2, ")                            '寸法値2
            sqlstr.AppendLine(" D07.SUNPOU_3, ")                            '寸法値3
            sqlstr.AppendLine(" D07.SUNPOU_4, ")                            '寸法値4
            sqlstr.AppendLine(" ISNULL(SUM(D08.URI_INSU), 0) AS URI_SUR, ") '受注残数量(数量)
            sqlstr.AppendLine(" ISNULL(SUM(D08.URI_JUR), 0) AS URI_JUR,")  '受注残数量(重量)
            sqlstr.AppendLine(" ISNULL(SUM(D08.URI_NAGASA), 0) AS URI_NAGASA ") '受注残数量(長さ)

            sqlstr.AppendLine("FROM ")
            sqlstr.AppendLine(" D06_JYU_HD AS D06 ")
            sqlstr.AppendLine(" INNER JOIN D07_JYU_BD AS D07 ON ")
            sqlstr.AppendLine("  (D06.KAISYA_CD = D07.KAISYA_CD AND ")
            sqlstr.AppendLine("   D06.JDATA_NO = D07.JDATA_NO) ")
            sqlstr.AppendLine(" INNER JOIN D08_JYU_SYUKKA AS D08 ON ")
            sqlstr.AppendLine("  (D07.KAISYA_CD = D08.KAISYA_CD AND ")
            sqlstr.AppendLine("   D07.JDATA_NO = D08.JDATA_NO AND ")
            sqlstr.AppendLine("   D07.JMEI_SEQ = D08.JMEI_SEQ) ")
            sqlstr.AppendLine(" INNER JOIN D11_URI_HD AS D11 ON ")
            sqlstr.AppendLine("  (D08.KAISYA_CD = D11.KAISYA_CD AND ")
            sqlstr.AppendLine("   D08.URI_DATA_NO = D11.DATA_NO) ")

            sqlstr.AppendLine("WHERE ")
            sqlstr.AppendLine(" D07.HIN_CD = '" & SqlEsc(.HIN_CD) & "' AND ")
            sqlstr.AppendLine(" D07.DENKU_CD NOT IN ('412', '422') AND ")
            sqlstr.AppendLine(" D07.SYUKKA_FL <> " & 1 & " AND ")
            ' Uses the same line exclusions as the order builder, so JYU and JYU2 leave out the
            ' same lines.
            If .lstJogaiJyuMeisai.Count <> 0 Then
                For intIdx As Integer = 0 To .lstJogaiJyuMeisai.Count - 1
                    With .lstJogaiJyuMeisai(intIdx)
                        sqlstr.AppendLine(" NOT ((D07.JDATA_NO = " & .DATA_NO & ") AND (D07.JMEI_SEQ = " & .MEI_SEQ & ")) AND ")
                    End With
                Next
            End If

            If .JogaiJyuDATA_NO <> 0 Then
                sqlstr.AppendLine(" D06.JDATA_NO <> " & .JogaiJyuDATA_NO & " AND ")
            End If
            ' JogaiUriDATA_NO additionally removes rows belonging to that D11 header.
            If .JogaiUriDATA_NO <> 0 Then
                sqlstr.AppendLine(" D11.DATA_NO <> " & .JogaiUriDATA_NO & " AND ")
            End If
            sqlstr.AppendLine(" D06.KAISYA_CD = '" & SqlEsc(gstrKaiCd) & "' ")
            sqlstr.AppendLine(" GROUP BY D07.SOUKO_CD, D07.HIN_CD, D07.SUNPOU_1, D07.SUNPOU_2, D07.SUNPOU_3, D07.SUNPOU_4 ")

        End With
        Return sqlstr.ToString
    End Function

    ''' <summary>
    ''' <para>[機能]:SQL文字列リテラル用のエスケープ処理</para>
    ''' </summary>
    ''' <param name="PI_Value">値</param>
    ''' <returns>エスケープ後の値</returns>
    ''' <remarks></remarks>
    Private Function SqlEsc(ByVal PI_Value As String) As String
        ' Doubles each single quote so the value stays inside the surrounding '...' literal; for
        ' example A'B becomes A''B. Only string values go through it, while numbers are
        ' concatenated unquoted.
        Return Replace(PI_Value, "'", "''")
    End Function

#Region "構造体"

    ''' <summary>
    ''' <para>[構造体]:FK03明細情報</para>
    ''' </summary>
    ''' <remarks></remarks>

    Public Structure gtypFK13JogaiMeisai
        ''' <summary>
        ''' A DATA_NO and MEI_SEQ pair naming one slip line; the SQL builders turn each list entry
        ''' into a NOT (number AND sequence) clause.
        ''' </summary>
        Public DATA_NO As Integer
        Public MEI_SEQ As Integer
        ''' <summary>
        ''' <para>[機能]:初期化処理</para>
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Initialize()
            DATA_NO = 0
            MEI_SEQ = 0
        End Sub
    End Structure

    ''' <summary>
    ''' <para>[構造体]:FK13一覧情報</para>
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypFK13Meisai

        ''' <summary>
        ''' One result row per warehouse and dimension key, holding names and Decimal quantity and
        ''' weight figures; Initialize resets every field, CanSelect included.
        ''' </summary>
        Dim SOUKO_CD As String                      '倉庫コード
        Dim SOUKO_RM As String                      '倉庫名称
        Dim SUNPOU_1 As Decimal                      '寸法値１
        Dim SUNPOU_2 As Decimal                      '寸法値２
        Dim SUNPOU_3 As Decimal                      '寸法値３
        Dim SUNPOU_4 As Decimal                      '寸法値４
        Dim Souko_JIGYOU_CD As String           ' 倉庫管理事業所CD
        Dim Souko_JIGYOU_RM As String           ' 倉庫管理事業所名
        Dim JituSur As Decimal                      '実在庫数
        Dim JituJur As Decimal                      '実在庫重量
        Dim HtuZanSur As Decimal                    '発注残数
        Dim HtuZanJur As Decimal                    '発注残重量
        Dim JyuZanSur As Decimal                    '受注残数
        Dim JyuZanJur As Decimal                    '受注残重量
        Dim SyukkaSumiSur As Decimal                '出荷済数
        Dim SyukkaSumiJur As Decimal                '出荷済重量
        Dim YukoSur As Decimal                      '有効数量
        Dim YukoJur As Decimal                      '有効重量
        Dim SouHtuZanSur As Decimal                      '総発注残数量
        Dim SouHtuZanJur As Decimal                      '総発注残重量

        Dim CanSelect As Boolean

        ''' <summary>
        ''' <para>[機能]:初期化処理</para>
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Initialize()
            SOUKO_CD = ""
            SOUKO_RM = ""
            SUNPOU_1 = 0
            SUNPOU_2 = 0
            SUNPOU_3 = 0
            SUNPOU_4 = 0
            Souko_JIGYOU_CD = ""
            Souko_JIGYOU_RM = ""
            JituSur = 0
            JituJur = 0
            HtuZanSur = 0
            HtuZanJur = 0
            JyuZanSur = 0
            JyuZanJur = 0
            SyukkaSumiSur = 0
            SyukkaSumiJur = 0
            YukoSur = 0
            YukoJur = 0
            SouHtuZanSur = 0
            SouHtuZanJur = 0

            CanSelect = False
        End Sub

    End Structure

    ''' <summary>
    ''' <para>[構造体]:FK01合計情報</para>
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypFK13Total

        ''' <summary>
        ''' Totals of the same quantity and weight figures as gtypFK13Meisai, without key or name
        ''' fields.
        ''' </summary>
        Dim JituSur As Decimal                      '実在庫数
        Dim JituJur As Decimal                      '実在庫重量
        Dim HtuZanSur As Decimal                    '発注残数
        Dim HtuZanJur As Decimal                    '発注残重量
        Dim JyuZanSur As Decimal                    '受注残数
        Dim JyuZanJur As Decimal                    '受注残重量
        Dim SyukkaSumiSur As Decimal                '出荷済数
        Dim SyukkaSumiJur As Decimal                '出荷済重量
        Dim YukoSur As Decimal                      '有効数量
        Dim YukoJur As Decimal                      '有効重量
        Dim SouHtuZanSur As Decimal                      '総発注残数量
        Dim SouHtuZanJur As Decimal                      '総発注残重量

        ''' <summary>
        ''' <para>[機能]:初期化処理</para>
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Initialize()
            JituSur = 0
            JituJur = 0
            HtuZanSur = 0
            HtuZanJur = 0
            JyuZanSur = 0
            JyuZanJur = 0
            SyukkaSumiSur = 0
            SyukkaSumiJur = 0
            YukoSur = 0
            YukoJur = 0

            SouHtuZanSur = 0
            SouHtuZanJur = 0
        End Sub

    End Structure

    ''' <summary>
    ''' <para>[構造体]:FK01在庫問合せの引数</para>
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypFK13ZaikoArg
        ''' <summary>
        ''' Input to ShowSansyo, which copies its criteria into m_SansyoInfo; the selection goes
        ''' back through the PO_SelData parameter rather than through IsSelected and SelData here.
        ''' </summary>
        Dim HIN_CD As String
        Dim Hin_JIGYOU_CD As String         '品号管理事業所CD
        Dim Hin_SUR_KANRI_KBN As FKDef.genmSurKanriKbn   '品単位の数量管理区分
        Dim SUNPOU_1 As Decimal
        Dim SUNPOU_2 As Decimal
        Dim SUNPOU_3 As Decimal
        Dim SUNPOU_4 As Decimal
        Dim SOUKO_CD As String                  '倉庫コード
        Dim KIJUN_YMD As String                 '基準年月日
        Dim UPDOWN_FL As updownFl
        Dim JogaiDEN_BNR_CD As String           '除外伝票番号区分
        Dim JogaiDATA_NO As Integer             '除外伝票No
        Dim JogaiHtuDATA_NO As Integer             '発注除外番号
        Dim JogaiSirDATA_NO As Integer             '仕入除外番号
        Dim JogaiJyuDATA_NO As Integer             '受注除外番号
        Dim JogaiUriDATA_NO As Integer             '売上除外番号
        Dim JogaiPrdDATA_NO As Integer             '製造除外番号
        Dim dtMainSpdInfo As DataTable

        ''' <summary>
        ''' List(Of T) is a reference type, so copies of this structure share the same list objects.
        ''' </summary>
        Dim lstJogaiJyuMeisai As List(Of gtypFK13JogaiMeisai)
        Dim lstJogaiHtuMeisai As List(Of gtypFK13JogaiMeisai)
        Dim lstJogaiSouHtuMeisai As List(Of gtypFK13JogaiMeisai)
        Dim CanSelect As Boolean
        Dim InitSel_SOUKO_CD As String

        Dim IsSelected As Boolean
        Dim SelData As gtypFK13SelData

        ''' <summary>
        ''' <para>[機能]:初期化処理</para>
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Initialize()
            HIN_CD = ""
            Hin_JIGYOU_CD = ""
            ' Defaults are KanriSur for the quantity management kind and Up for UPDOWN_FL, which
            ' GetData turns into >=.
            Hin_SUR_KANRI_KBN = FKDef.genmSurKanriKbn.KanriSur
            SUNPOU_1 = 0
            SUNPOU_2 = 0
            SUNPOU_3 = 0
            SUNPOU_4 = 0
            SOUKO_CD = ""
            KIJUN_YMD = ""
            UPDOWN_FL = updownFl.Up
            JogaiDEN_BNR_CD = ""
            JogaiDATA_NO = 0
            JogaiHtuDATA_NO = 0
            JogaiSirDATA_NO = 0
            JogaiJyuDATA_NO = 0
            JogaiUriDATA_NO = 0
            dtMainSpdInfo = Nothing

            ' Existing lists are kept and cleared here, so every structure copy sharing them sees
            ' them emptied too; only Nothing lists get new instances.
            If lstJogaiJyuMeisai Is Nothing Then lstJogaiJyuMeisai = New List(Of gtypFK13JogaiMeisai)
            lstJogaiJyuMeisai.Clear()
            If lstJogaiHtuMeisai Is Nothing Then lstJogaiHtuMeisai = New List(Of gtypFK13JogaiMeisai)
            lstJogaiHtuMeisai.Clear()
            If lstJogaiSouHtuMeisai Is Nothing Then lstJogaiSouHtuMeisai = New List(Of gtypFK13JogaiMeisai)
            lstJogaiSouHtuMeisai.Clear()
            CanSelect = False
            InitSel_SOUKO_CD = ""

            IsSelected = False
            ' SelData is a structure field, so this resets it in place.
            SelData.Initialize()
        End Sub
    End Structure

    ''' <summary>
    ''' The selected key and names handed back by ShowSansyo; all fields are empty or zero after
    ''' Initialize, which is what the caller sees when nothing was selected.
    ''' </summary>
    Public Structure gtypFK13SelData
        Dim SOUKO_CD As String
        Dim SOUKO_RM As String
        Dim Souko_JIGYOU_CD As String
        Dim Souko_JIGYOU_RM As String
        Dim SUNPOU_1 As Decimal
        Dim SUNPOU_2 As Decimal
        Dim SUNPOU_3 As Decimal
        Dim SUNPOU_4 As Decimal

        ''' <summary>
        ''' <para>[機能]:初期化処理</para>
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Initialize()
            SOUKO_CD = ""
            SOUKO_RM = ""
            Souko_JIGYOU_CD = ""
            Souko_JIGYOU_RM = ""
            SUNPOU_1 = 0
            SUNPOU_2 = 0
            SUNPOU_3 = 0
            SUNPOU_4 = 0
        End Sub
    End Structure

    ''' <summary>
    ''' <para>[構造体]:FK13情報</para>
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure gtypFK13Info

        ''' <summary>
        ''' Working state of the lookup: the criteria read by the SQL builders, the exclusion lists,
        ''' the result rows Meisai and Total, and the IsSelected and SelData fields ShowSansyo reads
        ''' after the dialog.
        ''' </summary>
        Dim HIN_CD As String
        Dim Hin_JIGYOU_CD As String         '品号管理事業所CD
        Dim Hin_SUR_KANRI_KBN As FKDef.genmSurKanriKbn   '品単位の数量管理区分
        Dim SUNPOU_1 As Decimal
        Dim SUNPOU_2 As Decimal
        Dim SUNPOU_3 As Decimal
        Dim SUNPOU_4 As Decimal
        Dim SOUKO_CD As String                  '倉庫コード
        Dim KIJUN_YMD As String                 '基準年月日
        ''' <summary>
        ''' Only Down and Equal change the SUNPOU_4 comparison in GetData; every other value gives
        ''' &gt;=.
        ''' </summary>
        Dim UPDOWN_FL As updownFl
        Dim JogaiDEN_BNR_CD As String           '除外伝票番号区分
        ''' <summary>
        ''' Paired with JogaiDEN_BNR_CD: the stock builders exclude that slip only when the code is
        ''' non-blank and this number is non-zero.
        ''' </summary>
        Dim JogaiDATA_NO As Integer             '除外伝票No
        ''' <summary>
        ''' Each of these drops a whole slip when non-zero: orders from the HTU and SIR queries, D31
        ''' slips from SIR, orders from JYU and JYU2, and D11 slips from JYU2.
        ''' </summary>
        Dim JogaiHtuDATA_NO As Integer             '発注除外番号
        Dim JogaiSirDATA_NO As Integer             '仕入除外番号
        Dim JogaiJyuDATA_NO As Integer             '受注除外番号
        Dim JogaiUriDATA_NO As Integer             '売上除外番号
        Dim dtMainSpdInfo As DataTable


        Dim lstJogaiJyuMeisai As List(Of gtypFK13JogaiMeisai)
        Dim lstJogaiHtuMeisai As List(Of gtypFK13JogaiMeisai)
        Dim lstJogaiSouHtuMeisai As List(Of gtypFK13JogaiMeisai)

        ''' <summary>
        ''' Nothing after Initialize, so code reading it must check for Nothing before using its
        ''' length.
        ''' </summary>
        Dim Meisai() As gtypFK13Meisai
        Dim Total As gtypFK13Total
        Dim CanSelect As Boolean
        Dim InitSel_SOUKO_CD As String

        Dim IsSelected As Boolean
        Dim SelData As gtypFK13SelData

        ''' <summary>
        ''' <para>[機能]:初期化処理</para>
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Initialize()
            HIN_CD = ""
            Hin_JIGYOU_CD = ""
            Hin_SUR_KANRI_KBN = FKDef.genmSurKanriKbn.KanriSur
            SUNPOU_1 = 0
            SUNPOU_2 = 0
            SUNPOU_3 = 0
            SUNPOU_4 = 0
            SOUKO_CD = ""
            KIJUN_YMD = ""
            UPDOWN_FL = updownFl.Up
            JogaiDEN_BNR_CD = ""
            JogaiDATA_NO = 0
            JogaiHtuDATA_NO = 0
            JogaiSirDATA_NO = 0
            JogaiJyuDATA_NO = 0
            JogaiUriDATA_NO = 0
            dtMainSpdInfo = Nothing

            ' Always new lists, so lists handed in earlier and still held elsewhere are left
            ' untouched; afterwards the builders can read Count without a null check.
            lstJogaiJyuMeisai = New List(Of gtypFK13JogaiMeisai)
            lstJogaiJyuMeisai.Clear()
            lstJogaiHtuMeisai = New List(Of gtypFK13JogaiMeisai)
            lstJogaiHtuMeisai.Clear()
            lstJogaiSouHtuMeisai = New List(Of gtypFK13JogaiMeisai)
            lstJogaiSouHtuMeisai.Clear()

            Meisai = Nothing
            ' Total is a nested structure, so it is reset through its own Initialize rather than
            ' replaced.
            Total.Initialize()
            CanSelect = False
            InitSel_SOUKO_CD = ""

            IsSelected = False
            SelData.Initialize()

        End Sub

    End Structure

#End Region

#Region "列挙体"
    '/// <summary>
    '/// 在庫数量、重量の比較区分
    '/// 上、下、同じ
    '/// </summary>
    Public Enum updownFl As Integer
        '上
        Up = 0
        '下
        Down = 1
        '同じ
        Equal = 2
    End Enum


#End Region
End Module
