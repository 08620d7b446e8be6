' Looks up lot stock for one record of the spd1_Main grid, and lets the user pick stock from a
' list dialog, on the stock entry form. GetLotRenban builds a grouped SQL query over R31_SOUKO_HIN
' joined to R33_LOT and M50_SOUKO, filtered by lot serial or lot number plus dimensions, and
' copies the single matching row into the form field m_MeisaiInput_LotNo. ShowZaikoItiran fills
' the shared FK13_ZAIKO.m_ZaikoInfo with the target record's item, warehouse and dimensions, and
' gathers matching grid records into a list. It then shows FRM_FK13_ZAIKO modally and writes any
' chosen dimension set back into the grid. Both methods address a grid record by its first row
' plus each field's Dan row offset and Retu column.
Option Explicit On

Imports GrapeCity.Win.Editors

Partial Public Class StockEntryForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Resolves one lot for the grid record starting at PI_FirstRow and stores the result in
    ''' m_MeisaiInput_LotNo. It returns 0 on success, 15 when the adapter reports Com01Err.Inv and
    ''' 100 when more than one grouped row matches. On a read failure or an exception it returns
    ''' -255 with PO_ErrMsg filled.
    ''' </summary>
    Private Function GetLotRenban(ByVal PI_FirstRow As Integer _
                , ByVal PI_LOT_NO As String, ByVal PI_SUNPOU_1 As Decimal _
                , ByVal PI_SUNPOU_2 As Decimal, ByVal PI_SUNPOU_3 As Decimal _
                , ByVal PI_SUNPOU_4 As Decimal, ByRef PO_LotInfo As FK13Lot.gtypFK13SelLot _
                , ByRef PO_ErrMsg As String) As Integer

        ' Every early Exit Function that does not set a value leaves this -255, so callers see
        ' -255 for read errors and exceptions.
        GetLotRenban = -255

        Dim WW_Ret As Com01Def.Com01Err
        Dim WW_Sql As New System.Text.StringBuilder
        Dim WW_DtTmp As DataSet = Nothing
        Dim WW_Ds As DataSet = Nothing

        Dim WW_KeiKbn As FKDef.genmJurKeiFl
        Dim WW_LOT_RENBAN As Integer

        Dim WW_LOT_JUR As Decimal

        ' Captured before PO_LotInfo.Initialize is called, so the query uses the lot serial the
        ' caller passed in.
        WW_LOT_RENBAN = PO_LotInfo.LOT_RENBAN

        Try

            PO_ErrMsg = ""

            PI_LOT_NO = PI_LOT_NO.Trim
            PO_LotInfo.Initialize()

            Dim WW_SOUKO_CD As String = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu)
            Dim WW_SUNPOU_1 As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu)
            Dim WW_SUNPOU_2 As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(8).Dan, m_SpdInfo.Fld(8).Retu)
            Dim WW_SUNPOU_3 As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu)
            Dim WW_SUNPOU_4 As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(10).Dan, m_SpdInfo.Fld(10).Retu)
            Dim WW_LOT_NO As String = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(12).Dan, m_SpdInfo.Fld(12).Retu)

            ' Chooses the warehouse code by the selected index of cboSyoriKbn: index 1 uses the
            ' receiving box, index 4 uses grid field 12, and any other index uses the shipping
            ' box.
            If cboSyoriKbn.SelectedIndex = 1 Then
                WW_SOUKO_CD = Trim(txtNyuSoukoCd.Text)
            ElseIf cboSyoriKbn.SelectedIndex = 4 Then
                WW_SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(12).Dan, m_SpdInfo.Fld(12).Retu)
            Else
                WW_SOUKO_CD = Trim(txtSyuSoukoCd.Text)
            End If

            ' Grid field 52 gives the weight calculation kind, which later decides how TANI_JUR is
            ' derived.
            WW_KeiKbn = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(52).Dan, m_SpdInfo.Fld(52).Retu)

            ' Default unit weight taken from grid field 11. It is kept for non-coil records and
            ' replaced by the lot's weight per piece for coil records.
            WW_LOT_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(11).Dan, m_SpdInfo.Fld(11).Retu)

            WW_Sql.Length = 0
            WW_Sql.AppendLine(" SELECT  ")
            WW_Sql.AppendLine(" R31.SOUKO_CD, ")
            WW_Sql.AppendLine(" R31.HIN_CD, ")
            WW_Sql.AppendLine(" R31.SUNPOU_1, ")
            WW_Sql.AppendLine(" R31.SUNPOU_2, ")
            WW_Sql.AppendLine(" R31.SUNPOU_3, ")
            WW_Sql.AppendLine(" R31.SUNPOU_4, ")
            WW_Sql.AppendLine(" R31.LOT_NO, ")
            WW_Sql.AppendLine(" R31.LOT_RENBAN, ")
            ' ISNULL turns missing joined values into '' or 0, so the CStr and field assignments
            ' below never meet DBNull when no R33 or M50 row exists.
            WW_Sql.AppendLine(" ISNULL(M50.SOUKO_RM,'') AS SOUKO_RM,  ")
            WW_Sql.AppendLine(" ISNULL(R33.LOT_JUR,0) AS LOT_JUR,  ")
            WW_Sql.AppendLine(" ISNULL(R33.LOT_INSU,0) AS LOT_INSU,  ")
            WW_Sql.AppendLine(" ISNULL(R33.KIKAKU,'') AS KIKAKU,  ")
            WW_Sql.AppendLine(" ISNULL(R33.MILL_NO,'') AS MILL_NO,  ")
            WW_Sql.AppendLine(" ISNULL(R33.BIKOU,'') AS BIKOU,  ")
            WW_Sql.AppendLine(" ISNULL(R33.LOT_IN_YMD,'') AS LOT_IN_YMD,  ")
            WW_Sql.AppendLine(" ISNULL(R33.LOT_SUR_GENTANKA,0) AS LOT_SUR_GENTANKA,  ")
            WW_Sql.AppendLine(" ISNULL(R33.LOT_JUR_GENTANKA,0) AS LOT_JUR_GENTANKA,  ")
            ' Quantities and weights are summed over every R31 row that shares the grouped key
            ' columns.
            WW_Sql.AppendLine(" SUM(SUR) AS INSU, ")
            WW_Sql.AppendLine(" SUM(JUR) AS JUR ")
            WW_Sql.AppendLine(" FROM R31_SOUKO_HIN AS R31 ")

            WW_Sql.AppendLine(" LEFT JOIN R33_LOT AS R33 ON  ")
            WW_Sql.AppendLine(" R33.LOT_RENBAN = R31.LOT_RENBAN AND ")
            ' Single quotes in the company code are doubled so the value stays inside the SQL
            ' literal; the same is done for every string placed in this query.
            WW_Sql.AppendLine(" R33.KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "' ")

            WW_Sql.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON ")
            WW_Sql.AppendLine(" M50.SOUKO_CD = R31.SOUKO_CD AND  ")
            WW_Sql.AppendLine(" M50.KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "' ")

            WW_Sql.AppendLine(" WHERE  ")
            ' A nonzero lot serial identifies the lot directly. Otherwise the trimmed lot number
            ' is matched instead.
            If WW_LOT_RENBAN <> 0 Then
                WW_Sql.AppendLine(" R31.LOT_RENBAN =" & WW_LOT_RENBAN & " AND   ")
            Else
                WW_Sql.AppendLine(" R31.LOT_NO ='" & Replace(PI_LOT_NO, "'", "''") & "' AND   ")
            End If
            ' With a serial, all four dimensions must match exactly, zeros included. Without one,
            ' only nonzero dimensions filter. Example: serial 0, PI_SUNPOU_1 = 1.2 and the other
            ' three 0 gives WHERE LOT_NO='X' AND SUNPOU_1=1.2 AND KAISYA_CD='...'.
            If WW_LOT_RENBAN <> 0 Then
                WW_Sql.AppendLine(" R31.SUNPOU_1=" & PI_SUNPOU_1 & " AND ")
                WW_Sql.AppendLine(" R31.SUNPOU_2=" & PI_SUNPOU_2 & " AND ")
                WW_Sql.AppendLine(" R31.SUNPOU_3=" & PI_SUNPOU_3 & " AND ")
                WW_Sql.AppendLine(" R31.SUNPOU_4=" & PI_SUNPOU_4 & " AND ")
            Else
                If PI_SUNPOU_1 <> 0 Then
                    WW_Sql.AppendLine(" R31.SUNPOU_1=" & PI_SUNPOU_1 & " AND ")
                End If
                If PI_SUNPOU_2 <> 0 Then
                    WW_Sql.AppendLine(" R31.SUNPOU_2=" & PI_SUNPOU_2 & " AND ")
                End If
                If PI_SUNPOU_3 <> 0 Then
                    WW_Sql.AppendLine(" R31.SUNPOU_3=" & PI_SUNPOU_3 & " AND ")
                End If
                If PI_SUNPOU_4 <> 0 Then
                    WW_Sql.AppendLine(" R31.SUNPOU_4=" & PI_SUNPOU_4 & " AND ")
                End If
            End If

            ' Every earlier condition ends with AND, so this company filter must stay last to
            ' close the WHERE clause.
            WW_Sql.AppendLine(" R31.KAISYA_CD ='" & Replace(gstrKaiCd, "'", "''") & "'  ")
            ' Groups by every selected non-aggregated column, so each distinct lot, warehouse and
            ' dimension combination becomes one result row.
            WW_Sql.AppendLine(" GROUP BY  ")
            WW_Sql.AppendLine(" R31.SOUKO_CD, ")
            WW_Sql.AppendLine(" R31.HIN_CD, ")
            WW_Sql.AppendLine(" R31.SUNPOU_1, ")
            WW_Sql.AppendLine(" R31.SUNPOU_2, ")
            WW_Sql.AppendLine(" R31.SUNPOU_3, ")
            WW_Sql.AppendLine(" R31.SUNPOU_4, ")
            WW_Sql.AppendLine(" R31.LOT_NO, ")
            WW_Sql.AppendLine(" R31.LOT_RENBAN, ")
            WW_Sql.AppendLine(" M50.SOUKO_RM, ")
            WW_Sql.AppendLine(" R33.LOT_JUR, ")
            WW_Sql.AppendLine(" R33.LOT_INSU, ")
            WW_Sql.AppendLine(" R33.KIKAKU, ")
            WW_Sql.AppendLine(" R33.MILL_NO, ")
            WW_Sql.AppendLine(" R33.BIKOU, ")
            WW_Sql.AppendLine(" R33.LOT_IN_YMD, ")
            WW_Sql.AppendLine(" R33.LOT_SUR_GENTANKA, ")
            WW_Sql.AppendLine(" R33.LOT_JUR_GENTANKA ")

            WW_DtTmp = New DataSet
            WW_Ret = gcnnMain.ExecuteAdapter(WW_Sql.ToString, WW_DtTmp, "")

            ' A nonzero result stops the method. Com01Err.Inv maps to 15, and any other code sets
            ' PO_ErrMsg and keeps -255.
            If WW_Ret <> 0 Then
                If WW_Ret = Com01Def.Com01Err.Inv Then
                    GetLotRenban = 15
                    Exit Function
                Else
                    PO_ErrMsg = "倉庫商品累計の読み込みに失敗しました。"
                    Exit Function
                End If
            End If

            ' More than one group means the lot is ambiguous, for example the same lot number in
            ' two warehouses when no serial was given. The method returns 100 without filling
            ' m_MeisaiInput_LotNo.
            If WW_DtTmp.Tables(0).Rows.Count > 1 Then
                GetLotRenban = 100
                Exit Function
            End If

            ' With zero result rows, Rows(0) throws, and the Catch below turns that into PO_ErrMsg
            ' with a return of -255.
            m_MeisaiInput_LotNo.SOUKO_CD = CStr(WW_DtTmp.Tables(0).Rows(0)("SOUKO_CD")).Trim
            m_MeisaiInput_LotNo.SOUKO_RM = CStr(WW_DtTmp.Tables(0).Rows(0)("SOUKO_RM")).Trim
            m_MeisaiInput_LotNo.HIN_CD = CStr(WW_DtTmp.Tables(0).Rows(0)("HIN_CD")).Trim
            m_MeisaiInput_LotNo.LOT_NO = CStr(WW_DtTmp.Tables(0).Rows(0)("LOT_NO")).Trim
            m_MeisaiInput_LotNo.LOT_RENBAN = WW_DtTmp.Tables(0).Rows(0)("LOT_RENBAN")
            m_MeisaiInput_LotNo.LOT_SUR_GENTANKA = WW_DtTmp.Tables(0).Rows(0)("LOT_SUR_GENTANKA")
            m_MeisaiInput_LotNo.LOT_JUR_GENTANKA = WW_DtTmp.Tables(0).Rows(0)("LOT_JUR_GENTANKA")
            m_MeisaiInput_LotNo.KIKAKU = WW_DtTmp.Tables(0).Rows(0)("KIKAKU")
            m_MeisaiInput_LotNo.BIKOU = WW_DtTmp.Tables(0).Rows(0)("BIKOU")
            m_MeisaiInput_LotNo.MILL_NO = WW_DtTmp.Tables(0).Rows(0)("MILL_NO")
            m_MeisaiInput_LotNo.LOT_IN_YMD = WW_DtTmp.Tables(0).Rows(0)("LOT_IN_YMD")
            m_MeisaiInput_LotNo.SUNPOU_1 = WW_DtTmp.Tables(0).Rows(0)("SUNPOU_1")
            m_MeisaiInput_LotNo.SUNPOU_2 = WW_DtTmp.Tables(0).Rows(0)("SUNPOU_2")
            m_MeisaiInput_LotNo.SUNPOU_3 = WW_DtTmp.Tables(0).Rows(0)("SUNPOU_3")
            m_MeisaiInput_LotNo.SUNPOU_4 = WW_DtTmp.Tables(0).Rows(0)("SUNPOU_4")

            ' For coil records the unit weight is the lot's weight per piece. For example, LOT_JUR
            ' 1200 and LOT_INSU 4 give TANI_JUR 300. When LOT_INSU is 0, TANI_JUR is left
            ' unassigned by this method.
            If WW_KeiKbn = FKDef.genmJurKeiFl.Coil Then
                If CDec(WW_DtTmp.Tables(0).Rows(0)("LOT_INSU")) <> 0 Then
                    WW_LOT_JUR = CDec(WW_DtTmp.Tables(0).Rows(0)("LOT_JUR")) / CDec(WW_DtTmp.Tables(0).Rows(0)("LOT_INSU"))
                    m_MeisaiInput_LotNo.TANI_JUR = WW_LOT_JUR
                End If
            Else
                m_MeisaiInput_LotNo.TANI_JUR = WW_LOT_JUR
            End If

            Return 0

        Catch ex As Exception
            ' Frame 0 is this method, so the message carries the exception text, the declaring
            ' type and the method name.
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod().Name
            Exit Function

        Finally
            ' Each dataset is disposed in its own Try, and disposal errors are swallowed so they
            ' cannot replace the function's result.
            Try
                If Not WW_DtTmp Is Nothing Then
                    WW_DtTmp.Dispose()
                    WW_DtTmp = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If Not WW_Ds Is Nothing Then
                    WW_Ds.Dispose()
                    WW_Ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function


    ''' <summary>
    ''' Shows the stock list dialog for the grid record at PI_FirstRow. When PI_CanSelect is set and
    ''' the user picks an entry, it copies that entry's four dimensions into the record. It returns
    ''' 0 on completion. On an exception it returns -255 and shows the message in a box.
    ''' </summary>
    Private Function ShowZaikoItiran(ByVal PI_FirstRow As Integer, ByVal PI_CanSelect As Boolean) As Integer
        ShowZaikoItiran = -255

        Dim WW_MsgBoxMsg As String = ""

        Dim WW_Cnt As Integer
        Dim WW_Row As Integer
        Dim WW_HIN_CD As String
        Dim WW_Check As Boolean

        Dim WW_FRM As FRM_FK13_ZAIKO = Nothing

        Dim WW_ZaikoList As New List(Of FK13_ZAIKO.typZaikoCalcInfo)

        Dim WW_SpdZaiko As New FK13_ZAIKO.typZaikoCalcInfo

        Try
            Dim WW_SOUKO_CD As String
            Dim WW_SOUKO_RM As String

            ' Unlike GetLotRenban, only index 1 uses the receiving warehouse here; every other
            ' index, including 4, uses the shipping warehouse.
            If cboSyoriKbn.SelectedIndex = 1 Then
                WW_SOUKO_CD = Trim(txtNyuSoukoCd.Text)
                WW_SOUKO_RM = Trim(lblNyuSoukoRm.Text)
            Else
                WW_SOUKO_CD = Trim(txtSyuSoukoCd.Text)
                WW_SOUKO_RM = Trim(lblSyuSoukoRm.Text)
            End If

            ' FK13_ZAIKO.m_ZaikoInfo is shared with the dialog: it is reset, filled as input here,
            ' and read back after ShowDialog for the user's choice. Here grid field 4 supplies the
            ' item code.
            FK13_ZAIKO.m_ZaikoInfo.Initialize()
            FK13_ZAIKO.m_ZaikoInfo.KIJUN_YMD = m_KjnDate.ZaikoKjnYmd
            FK13_ZAIKO.m_ZaikoInfo.HIN_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu)
            FK13_ZAIKO.m_ZaikoInfo.Soukoinfo.SOUKO_CD = WW_SOUKO_CD
            FK13_ZAIKO.m_ZaikoInfo.Soukoinfo.SOUKO_RM = WW_SOUKO_RM
            FK13_ZAIKO.m_ZaikoInfo.SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu)
            FK13_ZAIKO.m_ZaikoInfo.SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(8).Dan, m_SpdInfo.Fld(8).Retu)
            FK13_ZAIKO.m_ZaikoInfo.SUNPOU_3 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu)
            FK13_ZAIKO.m_ZaikoInfo.SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(10).Dan, m_SpdInfo.Fld(10).Retu)
            FK13_ZAIKO.m_ZaikoInfo.ZaikoUnderZeroDisp = False
            FK13_ZAIKO.m_ZaikoInfo.CanSelect = PI_CanSelect
            FK13_ZAIKO.m_ZaikoInfo.CanSoukoChange = False
            ' The exclusion values are set only when the current target record has a nonzero
            ' DATA_NO.
            If m_Target.DATA_NO <> 0 Then
                FK13_ZAIKO.m_ZaikoInfo.JOGAI_DEN_BNR_CD = "7"
                FK13_ZAIKO.m_ZaikoInfo.JOGAI_URI_DATA_NO = m_Target.DATA_NO
            End If
            ' Each record spans DanSuu grid rows. When row adding is allowed, the trailing input
            ' block is excluded. Example: RowCount 6, DanSuu 2, RowAdd True gives WW_Cnt 3, a loop
            ' bound of 2, and record starts 0 and 2.
            WW_Cnt = spd1_Main.RowCount - 1
            If m_GamenKyoka.RowAdd Then WW_Cnt = WW_Cnt - m_SpdInfo.DanSuu

            WW_ZaikoList.Clear()

            For WW_Row = 0 To (WW_Cnt - m_SpdInfo.DanSuu + 1) Step m_SpdInfo.DanSuu
                WW_SpdZaiko.Initialize()
                WW_Check = SpdComm.GetCellValue_Boolean(spd1_Main, WW_Row + m_SpdInfo.Fld(0).Dan, m_SpdInfo.Fld(0).Retu)
                WW_HIN_CD = SpdComm.GetCellValue_String(spd1_Main, WW_Row + m_SpdInfo.Fld(31).Dan, m_SpdInfo.Fld(31).Retu)
                WW_SpdZaiko.HIN_CD = SpdComm.GetCellValue_String(spd1_Main, WW_Row + m_SpdInfo.Fld(4).Dan, m_SpdInfo.Fld(4).Retu)
                WW_SpdZaiko.Soukoinfo.SOUKO_CD = WW_SOUKO_CD
                WW_SpdZaiko.Soukoinfo.SOUKO_RM = WW_SOUKO_RM
                WW_SpdZaiko.SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, WW_Row + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu)
                WW_SpdZaiko.SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, WW_Row + m_SpdInfo.Fld(8).Dan, m_SpdInfo.Fld(8).Retu)
                WW_SpdZaiko.SUNPOU_3 = SpdComm.GetCellValue_Decimal(spd1_Main, WW_Row + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu)
                WW_SpdZaiko.SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, WW_Row + m_SpdInfo.Fld(10).Dan, m_SpdInfo.Fld(10).Retu)

                ' Quantity and weight keep their sign only when cboSyoriKbn index 1 is selected.
                ' Otherwise they are negated, so an entered 5 is listed as -5.
                If cboSyoriKbn.SelectedIndex = 1 Then
                    WW_SpdZaiko.JITU_INSU = SpdComm.GetCellValue_Decimal(spd1_Main, WW_Row + m_SpdInfo.Fld(15).Dan, m_SpdInfo.Fld(15).Retu)
                Else
                    WW_SpdZaiko.JITU_INSU = SpdComm.GetCellValue_Decimal(spd1_Main, WW_Row + m_SpdInfo.Fld(15).Dan, m_SpdInfo.Fld(15).Retu) * -1
                End If

                If cboSyoriKbn.SelectedIndex = 1 Then
                    WW_SpdZaiko.JITU_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, WW_Row + m_SpdInfo.Fld(17).Dan, m_SpdInfo.Fld(17).Retu)
                Else
                    WW_SpdZaiko.JITU_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, WW_Row + m_SpdInfo.Fld(17).Dan, m_SpdInfo.Fld(17).Retu) * -1
                End If


                ' Only records with the same item code as the target record, and whose field 31
                ' code is one of the four listed values, are passed to the dialog.
                If FK13_ZAIKO.m_ZaikoInfo.HIN_CD = WW_SpdZaiko.HIN_CD Then
                    If WW_HIN_CD = "711" OrElse WW_HIN_CD = "712" OrElse WW_HIN_CD = "710" OrElse WW_HIN_CD = "713" Then
                        WW_ZaikoList.Add(WW_SpdZaiko)
                    End If
                End If

            Next

            ' The dialog is modal, so the selection is complete before the next lines read
            ' m_ZaikoInfo. WW_FRM is cleared after Dispose so the Finally block does not dispose
            ' it twice.
            WW_FRM = New FRM_FK13_ZAIKO(WW_ZaikoList)
            WW_FRM.ShowDialog(Me)
            WW_FRM.Dispose()
            WW_FRM = Nothing

            ' Both flags are required: the dialog must report a selection and the call must have
            ' allowed one. The dimensions are then written back and SpdInput_On_Sunpou is run for
            ' the same record.
            If FK13_ZAIKO.m_ZaikoInfo.IsSelected = True And FK13_ZAIKO.m_ZaikoInfo.CanSelect = True Then
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(7).Dan, m_SpdInfo.Fld(7).Retu, FK13_ZAIKO.m_ZaikoInfo.SUNPOU_1, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(8).Dan, m_SpdInfo.Fld(8).Retu, FK13_ZAIKO.m_ZaikoInfo.SUNPOU_2, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(9).Dan, m_SpdInfo.Fld(9).Retu, FK13_ZAIKO.m_ZaikoInfo.SUNPOU_3, False)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(10).Dan, m_SpdInfo.Fld(10).Retu, FK13_ZAIKO.m_ZaikoInfo.SUNPOU_4, False)
                SpdInput_On_Sunpou(PI_FirstRow, True, True)
            End If

            Return 0

        Catch ex As Exception
            ' On an exception the message is only stored. The Finally block shows it after the
            ' dialog is released, and the return stays -255.
            Dim st As New StackTrace
            Dim sf As StackFrame = st.GetFrame(0)
            WW_MsgBoxMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod().ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod().Name
            Exit Function
        Finally
            If Not WW_FRM Is Nothing Then
                Try
                    WW_FRM.Dispose()
                    WW_FRM = Nothing
                Catch ex As Exception
                End Try
            End If
            ' An empty message means no exception occurred, so nothing is shown.
            If WW_MsgBoxMsg <> "" Then
                MessageBox.Show(WW_MsgBoxMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

End Class
