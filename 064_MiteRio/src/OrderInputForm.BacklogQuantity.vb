' Totals quantities for one SOUKO_CD and HIN_CD by scanning the record blocks of the spread
' spd1_Main, and reads item and JIGYOU master data from the database. GetMeisaiJyuZanSur builds
' one DataTable row per qualifying record, then collapses the rows to one per distinct SOUKO_CD,
' HIN_CD and SUNPOU_1 to SUNPOU_4 key with summed columns. GetMeisaiJyuZanSur2 applies the same
' record filter but returns only two net totals. Both depend on the shared m_SpdInfo layout, on
' m_GamenKyoka.RowAdd and on the m_SyukkaByJMeiSeq list, which must already hold entries for
' Syukka amounts to be counted. Read_M52_HIN queries M52_HIN joined to M20_JIGYOUSYO through
' gcnnMain. Each function returns 0 on success and -255 on failure with PO_ErrMsg set, and
' Read_M52_HIN can also return 15.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.CalcEngine

Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

#Region "変数定義"
#End Region

#Region "ロング情報取得処理"
    ''' <summary>
    ''' 在庫計算情報の読み込み
    ''' </summary>
    Private Function GetMeisaiJyuZanSur(ByVal PI_SoukoCd As String, ByVal PI_HinCd As String, ByRef PO_dt As DataTable, ByRef PO_ErrMsg As String) As Integer
        ' rtn starts at -255 and becomes 0 only after PO_dt has been assigned, so any exception
        ' leaves the failure code in place.
        Dim rtn As Integer = -255
        Dim i, MAX_ROW As Integer
        Dim blnDelFlg As Boolean
        Dim strSyukkaKbn As String
        Dim intSyukkaFlg As FKDef.genmSyukkaFl
        Dim strSoukoCd, strHinCd As String
        Dim intMeiSeq As Integer
        ' intUkeSur and intUkeJur accumulate Syukka amounts for the current record only and are
        ' reset to zero at the end of each loop pass.
        Dim intJyuSur, intJyuJur, intUkeSur, intUkeJur, SumJyuSur, SumJyuJur As Decimal
        intJyuSur = 0
        intJyuJur = 0
        intUkeSur = 0
        intUkeJur = 0
        Dim dst As New DataSet
        Dim objDt As DataTable
        Dim objDtROW As DataRow
        Dim distinct As Boolean = True
        ' These are the key columns for the distinct projection: ZaikoCalc rows that agree on all
        ' six collapse into one output row.
        Dim fieldNames() As String = New String() {"SOUKO_CD", "HIN_CD", "SUNPOU_1", _
                                                    "SUNPOU_2", "SUNPOU_3", "SUNPOU_4"}
        Dim newDtComped As DataTable
        Dim SumUriSur, SumUriJur As Decimal
        SumUriSur = 0
        SumUriJur = 0
        Try
            With Me
                PO_ErrMsg = ""
                ' PO_dt is cleared first, so a failure returns Nothing rather than a partial
                ' table.
                PO_dt = Nothing

                ' The parameters are trimmed, but the cell values compared against them below are
                ' used exactly as SpdComm returns them.
                PI_SoukoCd = Trim(PI_SoukoCd)
                PI_HinCd = Trim(PI_HinCd)

                ' MAX_ROW is the last spread row index. When RowAdd is allowed, the last DanSuu
                ' rows form the entry block for a new record and are excluded. Example: RowCount
                ' 12, DanSuu 3 and RowAdd True give MAX_ROW 8.
                MAX_ROW = spd1_Main.RowCount - 1
                If (m_GamenKyoka.RowAdd = True) Then
                    MAX_ROW = MAX_ROW - m_SpdInfo.DanSuu
                End If

                dst = Nothing
                dst = New DataSet
                ' This working table belongs to dst and gets one row per qualifying record. It is
                ' disposed together with dst in Finally.
                objDt = dst.Tables.Add("ZaikoCalc")
                objDt.Columns.Add("SOUKO_CD", Type.GetType("System.String"))
                objDt.Columns.Add("HIN_CD", Type.GetType("System.String"))
                objDt.Columns.Add("MEI_SEQ", Type.GetType("System.Int32"))
                objDt.Columns.Add("SUNPOU_1", Type.GetType("System.Decimal"))
                objDt.Columns.Add("SUNPOU_2", Type.GetType("System.Decimal"))
                objDt.Columns.Add("SUNPOU_3", Type.GetType("System.Decimal"))
                objDt.Columns.Add("SUNPOU_4", Type.GetType("System.Decimal"))
                objDt.Columns.Add("INSU", Type.GetType("System.Decimal"))
                objDt.Columns.Add("JYU_INSU", Type.GetType("System.Decimal"))
                objDt.Columns.Add("JYU_JUR", Type.GetType("System.Decimal"))
                objDt.Columns.Add("URI_INSU", Type.GetType("System.Decimal"))
                objDt.Columns.Add("URI_JUR", Type.GetType("System.Decimal"))
                objDt.Columns.Add("HTU_INSU", Type.GetType("System.Decimal"))
                objDt.Columns.Add("HTU_JUR", Type.GetType("System.Decimal"))
                objDt.Columns.Add("SOU_HTU_INSU", Type.GetType("System.Decimal"))
                objDt.Columns.Add("SOU_HTU_JUR", Type.GetType("System.Decimal"))
                objDt.Columns.Add("SIR_INSU", Type.GetType("System.Decimal"))
                objDt.Columns.Add("SIR_JUR", Type.GetType("System.Decimal"))
                objDt.Columns.Add("JYU_URI_INSU", Type.GetType("System.Decimal"))
                objDt.Columns.Add("JYU_URI_JUR", Type.GetType("System.Decimal"))
                objDt.Columns.Add("HTU_SIR_INSU", Type.GetType("System.Decimal"))
                objDt.Columns.Add("HTU_SIR_JUR", Type.GetType("System.Decimal"))
                With m_SpdInfo
                    ' Each record spans DanSuu spread rows starting at i, and field n is read at
                    ' row i plus Fld(n).Dan in column Fld(n).Retu. With MAX_ROW 8 and DanSuu 3 the
                    ' loop runs i = 0, 3, 6, so the last record ends exactly at row 8.
                    For i = 0 To MAX_ROW - .DanSuu + 1 Step .DanSuu
                        blnDelFlg = SpdComm.GetCellValue_Boolean(spd1_Main, i + .Fld(0).Dan, .Fld(0).Retu)
                        strSyukkaKbn = SpdComm.GetCellValue_String(spd1_Main, i + .Fld(47).Dan, .Fld(47).Retu)
                        intSyukkaFlg = SpdComm.GetCellValue_Integer(spd1_Main, i + .Fld(58).Dan, .Fld(58).Retu)

                        strSoukoCd = SpdComm.GetCellValue_String(spd1_Main, i + .Fld(22).Dan, .Fld(22).Retu)
                        strHinCd = SpdComm.GetCellValue_String(spd1_Main, i + .Fld(4).Dan, .Fld(4).Retu)
                        strHinCd = SpdComm.GetCellValue_String(spd1_Main, i + .Fld(4).Dan, .Fld(4).Retu)

                        intMeiSeq = SpdComm.GetCellValue_Integer(spd1_Main, i + .Fld(41).Dan, .Fld(41).Retu)

                        ' Fields 7, 10, 13 and 16 become SUNPOU_1 to SUNPOU_4 and so form part of
                        ' the grouping key. Fields 20 and 21 are the values summed per group.
                        SumJyuSur = SpdComm.GetCellValue_Decimal(spd1_Main, i + .Fld(7).Dan, .Fld(7).Retu)
                        SumJyuJur = SpdComm.GetCellValue_Decimal(spd1_Main, i + .Fld(10).Dan, .Fld(10).Retu)
                        SumUriSur = SpdComm.GetCellValue_Decimal(spd1_Main, i + .Fld(13).Dan, .Fld(13).Retu)
                        SumUriJur = SpdComm.GetCellValue_Decimal(spd1_Main, i + .Fld(16).Dan, .Fld(16).Retu)
                        intJyuSur = SpdComm.GetCellValue_Decimal(spd1_Main, i + .Fld(20).Dan, .Fld(20).Retu)
                        intJyuJur = SpdComm.GetCellValue_Decimal(spd1_Main, i + .Fld(21).Dan, .Fld(21).Retu)
                        ' A record qualifies only if all of these hold: field 0 is False, field 58
                        ' is not genmSyukkaFl.All, fields 22 and 4 equal the trimmed parameters,
                        ' and field 47 is none of 412, 422 or 490.
                        If Not blnDelFlg Then
                            If intSyukkaFlg <> FKDef.genmSyukkaFl.All Then
                                If strSoukoCd = PI_SoukoCd Then
                                    If strHinCd = PI_HinCd Then
                                        If strSyukkaKbn <> "412" AndAlso strSyukkaKbn <> "422" AndAlso strSyukkaKbn <> "490" Then
                                            ' Finds the first m_SyukkaByJMeiSeq entry whose
                                            ' JMEI_SEQ equals this record's field 41 value and
                                            ' sums URI_SUR and URI_JUR over its Syukka list. Exit
                                            ' For ignores any later entry with the same JMEI_SEQ.
                                            ' No match, or an empty list, leaves both totals at
                                            ' zero.
                                            If m_SyukkaByJMeiSeq.Count > 0 Then
                                                For J = 0 To m_SyukkaByJMeiSeq.Count - 1
                                                    If m_SyukkaByJMeiSeq(J).JMEI_SEQ = intMeiSeq Then
                                                        With m_SyukkaByJMeiSeq(J)
                                                            If .Syukka.Count > 0 Then
                                                                For K = 0 To .Syukka.Count - 1
                                                                    With .Syukka(K)
                                                                        intUkeSur += .URI_SUR
                                                                        intUkeJur += .URI_JUR
                                                                    End With
                                                                Next
                                                            End If
                                                        End With
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                            ' The URI, HTU, SOU_HTU, SIR and HTU_SIR columns are
                                            ' written as zero here, so their SUM_ columns in the
                                            ' result are always zero. INSU is never set and stays
                                            ' DBNull.
                                            objDtROW = objDt.NewRow
                                            objDtROW("SOUKO_CD") = strSoukoCd
                                            objDtROW("HIN_CD") = strHinCd
                                            objDtROW("MEI_SEQ") = intMeiSeq
                                            objDtROW("SUNPOU_1") = SumJyuSur
                                            objDtROW("SUNPOU_2") = SumJyuJur
                                            objDtROW("SUNPOU_3") = SumUriSur
                                            objDtROW("SUNPOU_4") = SumUriJur
                                            objDtROW("JYU_INSU") = intJyuSur
                                            objDtROW("JYU_JUR") = intJyuJur
                                            objDtROW("URI_INSU") = 0
                                            objDtROW("URI_JUR") = 0
                                            objDtROW("HTU_INSU") = 0
                                            objDtROW("HTU_JUR") = 0
                                            objDtROW("SOU_HTU_INSU") = 0
                                            objDtROW("SOU_HTU_JUR") = 0
                                            objDtROW("SIR_INSU") = 0
                                            objDtROW("SIR_JUR") = 0
                                            objDtROW("JYU_URI_INSU") = intUkeSur
                                            objDtROW("JYU_URI_JUR") = intUkeJur
                                            objDtROW("HTU_SIR_INSU") = 0
                                            objDtROW("HTU_SIR_JUR") = 0
                                            objDt.Rows.Add(objDtROW)

                                        End If
                                    End If
                                End If
                            End If
                        End If
                        ' The totals are reset here so that the next record's JYU_URI values hold
                        ' only its own Syukka amounts.
                        intJyuSur = 0
                        intJyuJur = 0
                        intUkeSur = 0
                        intUkeJur = 0
                    Next
                End With
'集計処理
                Dim general As New DataView(objDt)
                ' ToTable with distinct True returns a new table holding only the six key columns,
                ' with one row per distinct combination. For example, three records where two
                ' share SOUKO_CD, HIN_CD and all SUNPOU values give two rows. Because it is a new
                ' table, it is not one of dst's tables.
                newDtComped = general.ToTable(distinct, fieldNames)
                ' 新しい列を追加する
                newDtComped.Columns.Add("SUM_JYU_INSU", GetType(Decimal))
                ' The summary columns are filled per key row in the loop below, and CHECK_FL is
                ' set to 0 on every row there.
                newDtComped.Columns.Add("SUM_JYU_JUR", GetType(Decimal))
                newDtComped.Columns.Add("SUM_URI_INSU", GetType(Decimal))
                newDtComped.Columns.Add("SUM_URI_JUR", GetType(Decimal))
                newDtComped.Columns.Add("SUM_HTU_INSU", GetType(Decimal))
                newDtComped.Columns.Add("SUM_HTU_JUR", GetType(Decimal))
                newDtComped.Columns.Add("SUM_SOU_HTU_INSU", GetType(Decimal))
                newDtComped.Columns.Add("SUM_SOU_HTU_JUR", GetType(Decimal))
                newDtComped.Columns.Add("SUM_SIR_INSU", GetType(Decimal))
                newDtComped.Columns.Add("SUM_SIR_JUR", GetType(Decimal))
                newDtComped.Columns.Add("SUM_JYU_URI_INSU", GetType(Decimal))
                newDtComped.Columns.Add("SUM_JYU_URI_JUR", GetType(Decimal))
                newDtComped.Columns.Add("SUM_HTU_SIR_INSU", GetType(Decimal))
                newDtComped.Columns.Add("SUM_HTU_SIR_JUR", GetType(Decimal))
                newDtComped.Columns.Add("CHECK_FL", GetType(Integer))

                Dim objDr As DataRow
                For Each objDr In newDtComped.Rows
                    Dim objStr As String
                    ' This filter selects the ZaikoCalc rows that carry the current key row's six
                    ' values.
                    objStr = String.Format("SOUKO_CD = '{0}' AND HIN_CD = '{1}' AND SUNPOU_1 = '{2}' AND SUNPOU_2 = '{3}' AND SUNPOU_3 = '{4}' AND SUNPOU_4 = '{5}'", objDr.Item("SOUKO_CD"), objDr.Item("HIN_CD"), objDr.Item("SUNPOU_1"), objDr.Item("SUNPOU_2"), objDr.Item("SUNPOU_3"), objDr.Item("SUNPOU_4"))
                    ' Each SUM covers at least one row, because every key row came from objDt.
                    ' Example: two records with JYU_INSU 5 and 3 under the same key give
                    ' SUM_JYU_INSU 8.
                    objDr("SUM_JYU_INSU") = objDt.Compute("SUM(JYU_INSU)", objStr)
                    objDr("SUM_JYU_JUR") = objDt.Compute("SUM(JYU_JUR)", objStr)
                    objDr("SUM_URI_INSU") = objDt.Compute("SUM(URI_INSU)", objStr)
                    objDr("SUM_URI_JUR") = objDt.Compute("SUM(URI_JUR)", objStr)
                    objDr("SUM_HTU_INSU") = objDt.Compute("SUM(HTU_INSU)", objStr)
                    objDr("SUM_HTU_JUR") = objDt.Compute("SUM(HTU_JUR)", objStr)
                    objDr("SUM_SOU_HTU_INSU") = objDt.Compute("SUM(SOU_HTU_INSU)", objStr)
                    objDr("SUM_SOU_HTU_JUR") = objDt.Compute("SUM(SOU_HTU_JUR)", objStr)
                    objDr("SUM_SIR_INSU") = objDt.Compute("SUM(SIR_INSU)", objStr)
                    objDr("SUM_SIR_JUR") = objDt.Compute("SUM(SIR_JUR)", objStr)
                    objDr("SUM_JYU_URI_INSU") = objDt.Compute("SUM(JYU_URI_INSU)", objStr)
                    objDr("SUM_JYU_URI_JUR") = objDt.Compute("SUM(JYU_URI_JUR)", objStr)
                    objDr("SUM_HTU_SIR_INSU") = objDt.Compute("SUM(HTU_SIR_INSU)", objStr)
                    objDr("SUM_HTU_SIR_JUR") = objDt.Compute("SUM(HTU_SIR_JUR)", objStr)
                    objDr("CHECK_FL") = 0
                Next
                ' The result is published only after every sum on every key row is filled, and
                ' only then is rtn set to 0.
                PO_dt = newDtComped
                rtn = 0
            End With

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message gets its declaring type
            ' and name appended after the exception text.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetMethod.Name
        Finally
            ' Disposal errors are swallowed so they cannot replace the return code or message
            ' already set.
            Try
                If dst IsNot Nothing Then
                    dst.Dispose()
                    dst = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

        ' This is returned after Finally has disposed dst, so the caller receives results only
        ' through PO_dt and PO_ErrMsg.
        Return rtn
    End Function

    ''' <summary>
    ''' Returns through PO_JyuZanSur and PO_JyuZanJur the field 20 and field 21 totals of all
    ''' qualifying records, minus the URI_SUR and URI_JUR totals of their matching m_SyukkaByJMeiSeq
    ''' entries. It returns 0 on success and -255 with PO_ErrMsg on an exception.
    ''' </summary>
    Private Function GetMeisaiJyuZanSur2(ByVal PI_SoukoCd As String, ByVal PI_HinCd As String, ByRef PO_JyuZanSur As Decimal, _
                                        ByRef PO_JyuZanJur As Decimal, ByRef PO_ErrMsg As String) As Integer
        Dim rtn As Integer = -255
        Dim i, MAX_ROW As Integer
        Dim blnDelFlg As Boolean
        Dim strSyukkaKbn As String
        Dim intSyukkaFlg As FKDef.genmSyukkaFl
        Dim strSoukoCd, strHinCd As String
        Dim intMeiSeq As Integer
        ' Unlike in GetMeisaiJyuZanSur, intUkeSur and intUkeJur are never reset between records,
        ' so they accumulate across the whole scan.
        Dim intJyuSur, intJyuJur, intUkeSur, intUkeJur, SumJyuSur, SumJyuJur, SumUriSur, SumUriJur As Decimal

        intJyuSur = 0
        intJyuJur = 0
        intUkeSur = 0
        intUkeJur = 0
        Try
            With Me
                PO_ErrMsg = ""
                ' The outputs are zeroed up front and assigned only after the scan, so a failure
                ' returns zeros together with -255.
                PO_JyuZanSur = 0
                PO_JyuZanJur = 0
                PI_SoukoCd = Trim(PI_SoukoCd)
                PI_HinCd = Trim(PI_HinCd)

                MAX_ROW = spd1_Main.RowCount - 1
                If (m_GamenKyoka.RowAdd = True) Then
                    MAX_ROW = MAX_ROW - m_SpdInfo.DanSuu
                End If
                With m_SpdInfo
                    ' This uses the same record-block stepping and the same MAX_ROW bound as
                    ' GetMeisaiJyuZanSur.
                    For i = 0 To MAX_ROW - .DanSuu + 1 Step .DanSuu
                        blnDelFlg = SpdComm.GetCellValue_Boolean(spd1_Main, i + .Fld(0).Dan, .Fld(0).Retu)
                        strSyukkaKbn = SpdComm.GetCellValue_String(spd1_Main, i + .Fld(47).Dan, .Fld(47).Retu)
                        intSyukkaFlg = SpdComm.GetCellValue_Integer(spd1_Main, i + .Fld(58).Dan, .Fld(58).Retu)

                        strSoukoCd = SpdComm.GetCellValue_String(spd1_Main, i + .Fld(22).Dan, .Fld(22).Retu)
                        strHinCd = SpdComm.GetCellValue_String(spd1_Main, i + .Fld(4).Dan, .Fld(4).Retu)

                        intJyuSur = SpdComm.GetCellValue_Decimal(spd1_Main, i + .Fld(7).Dan, .Fld(7).Retu)
                        intJyuJur = SpdComm.GetCellValue_Decimal(spd1_Main, i + .Fld(10).Dan, .Fld(10).Retu)
                        SumUriSur = SpdComm.GetCellValue_Decimal(spd1_Main, i + .Fld(13).Dan, .Fld(13).Retu)
                        SumUriJur = SpdComm.GetCellValue_Decimal(spd1_Main, i + .Fld(16).Dan, .Fld(16).Retu)
                        ' The qualifying conditions match GetMeisaiJyuZanSur exactly, so both
                        ' functions count the same records.
                        If Not blnDelFlg Then
                            If intSyukkaFlg <> FKDef.genmSyukkaFl.All Then
                                If strSoukoCd = PI_SoukoCd Then
                                    If strHinCd = PI_HinCd Then
                                        If strSyukkaKbn <> "412" AndAlso strSyukkaKbn <> "422" AndAlso strSyukkaKbn <> "490" Then
                                            ' Only qualifying records add to the totals. Field 41
                                            ' is read here, just before the lookup that uses it.
                                            SumJyuSur = SumJyuSur + SpdComm.GetCellValue_Decimal(spd1_Main, i + .Fld(20).Dan, .Fld(20).Retu)
                                            SumJyuJur = SumJyuJur + SpdComm.GetCellValue_Decimal(spd1_Main, i + .Fld(21).Dan, .Fld(21).Retu)
                                            intMeiSeq = SpdComm.GetCellValue_Integer(spd1_Main, i + .Fld(41).Dan, .Fld(41).Retu)
                                            If m_SyukkaByJMeiSeq.Count > 0 Then
                                                For J = 0 To m_SyukkaByJMeiSeq.Count - 1
                                                    If m_SyukkaByJMeiSeq(J).JMEI_SEQ = intMeiSeq Then
                                                        With m_SyukkaByJMeiSeq(J)
                                                            If .Syukka.Count > 0 Then
                                                                For K = 0 To .Syukka.Count - 1
                                                                    With .Syukka(K)
                                                                        intUkeSur += .URI_SUR
                                                                        intUkeJur += .URI_JUR
                                                                    End With
                                                                Next
                                                            End If

                                                        End With
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                End With
                ' Example: two qualifying records with field 20 values 10 and 6, one of which has
                ' Syukka URI_SUR entries totalling 4, give 16 - 4 = 12. The result is negative
                ' when the Syukka totals exceed the record totals.
                PO_JyuZanSur = SumJyuSur - intUkeSur
                PO_JyuZanJur = SumJyuJur - intUkeJur
                rtn = 0
            End With

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetMethod.Name
        End Try

        Return rtn
    End Function

    ''' <summary>
    ''' 品名・事業所取得
    ''' </summary>
    Private Function Read_M52_HIN( _
                    ByVal PI_HinCd As String, _
                    ByRef PO_HinNm1 As String, _
                    ByRef PO_JigyouCd As String, _
                    ByRef PO_JigyouRm As String, _
                    ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 with the three outputs filled, 15 when ExecuteAdapter reports Com01Err.Inv
        ' (PO_ErrMsg left empty), and -255 otherwise with PO_ErrMsg set.
        Dim rtn As Integer = -255
        Dim rc As Com01Def.Com01Err
        Dim wkstrSQL As String
        Dim ds As DataSet = Nothing
        Try
            With Me
                PO_ErrMsg = ""
                ' The outputs are blanked first, so failures before any row is read return empty
                ' strings.
                PO_HinNm1 = ""
                PO_JigyouCd = ""
                PO_JigyouRm = ""

                PI_HinCd = Trim(PI_HinCd)

                wkstrSQL = ""
                wkstrSQL = wkstrSQL & "SELECT "
                wkstrSQL = wkstrSQL & " M52.HIN_NM, M52.JIGYOU_CD, "
                ' The LEFT JOIN keeps the item row even when no M20_JIGYOUSYO row matches, and
                ' ISNULL then gives an empty JIGYOU_RM.
                wkstrSQL = wkstrSQL & " ISNULL(M20.JIGYOU_RM, '') AS JIGYOU_RM "
                wkstrSQL = wkstrSQL & "FROM "
                wkstrSQL = wkstrSQL & " M52_HIN AS M52 "
                wkstrSQL = wkstrSQL & " LEFT JOIN M20_JIGYOUSYO AS M20 ON "
                wkstrSQL = wkstrSQL & "  (M52.KAISYA_CD = M20.KAISYA_CD AND "
                wkstrSQL = wkstrSQL & "   M52.JIGYOU_CD = M20.JIGYOU_CD) "
                wkstrSQL = wkstrSQL & "WHERE "
                ' Single quotes in the codes are doubled so that they stay inside the SQL string
                ' literals. The match is also limited to the company in gstrKaiCd.
                wkstrSQL = wkstrSQL & " M52.HIN_CD = '" & Replace(PI_HinCd, "'", "''") & "' AND "
                wkstrSQL = wkstrSQL & " M52.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

                ds = New DataSet
                ' rc reports the query outcome, and only Com01Err.Ok goes on to read the rows.
                rc = gcnnMain.ExecuteAdapter(wkstrSQL, ds, "")
                If rc <> Com01Def.Com01Err.Ok Then
                    If rc = Com01Def.Com01Err.Inv Then
                        rtn = 15
                    Else
                        PO_ErrMsg = "商品マスタ、事業所マスタの読み込みに失敗しました。"
                    End If
                    Return rtn
                End If

                ' Only the first returned row is used. An empty result makes Rows(0) throw, which
                ' lands in the Catch and returns -255. A NULL HIN_NM or JIGYOU_CD also throws
                ' here, because DBNull cannot be cast to String.
                With ds.Tables.Item(0).Rows(0)
                    PO_HinNm1 = CType(.Item("HIN_NM"), String).Trim
                    PO_JigyouCd = CType(.Item("JIGYOU_CD"), String).Trim
                    PO_JigyouRm = CType(.Item("JIGYOU_RM"), String).Trim

                End With

                rtn = 0
            End With

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetMethod.Name
        Finally
            ' ds is disposed on every path, including the early Return after a failed query,
            ' because Finally runs on Return as well.
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try

        Return rtn
    End Function
#End Region

End Class
