Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.CalcEngine
Imports GrapeCity.Win.Editors

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    '表示する画面の情報

    '現在の画面のモード（マスタHDをどう表示するか）を表します。

    '明細行の入力制限を行います。

    '関数GridRead_Tanから取得する値です。

    '各マスタの基準日（検索ボタンによって作成されます。）

    ''' <summary>
    ''' 在庫可能数等を計算するために使用します。
    ''' </summary>
    ''' <param name="PO_dt"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetMeisaiUriSurJyuZanSur(ByVal PI_SoukoCd As String, ByVal PI_HinCd As String, _
                            ByRef PO_dt As DataTable, _
                            ByRef PO_JogaiJyuMeisai As List(Of FK13.gtypFK13JogaiMeisai), _
                            ByRef PO_ErrMsg As String) As Integer

        'エラー時は終了します。
        GetMeisaiUriSurJyuZanSur = -255

        Dim iRow As Integer
        Dim RowMax As Integer
        Dim bSuiteiKihonFl As Boolean
        Dim sSyuKouteiCd As String
        Dim eSyukkaFl As FKDef.genmSyukkaFl
        Dim sSoukoCd As String
        Dim sHinCd As String
        Dim decSunpou_1 As Decimal
        Dim decSunpou_2 As Decimal
        Dim decSunpou_3 As Decimal
        Dim decSunpou_4 As Decimal

        Dim iDataNo As Integer = 0
        Dim intUriDataNo As Integer = 0
        Dim intMeiSeq As Integer = 0

        Dim clsDs As New DataSet
        Dim dtZaikoCalc As DataTable
        Dim drZaikoCalc As DataRow
        Dim blnHinNmFl As Boolean = True


        Dim ColumnName() As String = {"SOUKO_CD" _
                                    , "HIN_CD" _
                                    , "SUNPOU_1" _
                                    , "SUNPOU_2" _
                                    , "SUNPOU_3" _
                                    , "SUNPOU_4" _
                                    }


        Dim dtZaiko As DataTable
        Dim decJyutyuInsu As Decimal = 0.0D
        Dim decJyutyuJur As Decimal = 0.0D
        Dim decUriInsu As Decimal = 0.0D
        Dim decUriJur As Decimal = 0.0D

        Dim objJogaiJyuMeisai As New FK13.gtypFK13JogaiMeisai

        Dim iZaiKouniRen As Integer
        Dim decNyukaSumInsu As Decimal
        Dim decNyukaSumJur As Decimal

        Dim emKanriKbn As FKDef.genmSurKanriKbn = FKDef.genmSurKanriKbn.KanriSur
        Dim intJyutyuInsu As Decimal = 0.0D
        Dim intJyutyuJur As Decimal = 0.0D

        Try

            PO_ErrMsg = ""
            ' On failure PO_dt stays Nothing, and on success PO_ErrMsg stays empty.
            PO_dt = Nothing


            ' The arguments are trimmed before they are compared with each line's warehouse and
            ' item codes.
            PI_SoukoCd = Trim(PI_SoukoCd)
            PI_HinCd = Trim(PI_HinCd)

            RowMax = spd1_Main.RowCount - 1
            '新規レコードを表示している場合は、最終行の１つ前へ

            If m_GamenKyoka.RowAdd = True Then
                ' When a blank new record is shown at the bottom, its DanSuu rows are dropped so
                ' unentered values are not totalled.
                RowMax = RowMax - m_SpdInfo.DanSuu
            End If


            clsDs = Nothing
            clsDs = New DataSet
            dtZaikoCalc = clsDs.Tables.Add("ZaikoCalc")
            dtZaikoCalc.Columns.Add("SOUKO_CD", Type.GetType("System.String"))        '倉庫コード
            dtZaikoCalc.Columns.Add("HIN_CD", Type.GetType("System.String"))          '売上品名コード
            dtZaikoCalc.Columns.Add("MEI_SEQ", Type.GetType("System.Int32"))          '在庫マスタの明細通番
            dtZaikoCalc.Columns.Add("SUNPOU_1", Type.GetType("System.Decimal"))       '寸法1
            dtZaikoCalc.Columns.Add("SUNPOU_2", Type.GetType("System.Decimal"))       '寸法2
            dtZaikoCalc.Columns.Add("SUNPOU_3", Type.GetType("System.Decimal"))       '寸法3
            dtZaikoCalc.Columns.Add("SUNPOU_4", Type.GetType("System.Decimal"))       '寸法4
            dtZaikoCalc.Columns.Add("JYU_INSU", Type.GetType("System.Decimal"))       '注文残り数量(員数)
            dtZaikoCalc.Columns.Add("JYU_JUR", Type.GetType("System.Decimal"))        '注文残り数量(重量)
            dtZaikoCalc.Columns.Add("URI_INSU", Type.GetType("System.Decimal"))       '売上数量(員数)
            dtZaikoCalc.Columns.Add("URI_JUR", Type.GetType("System.Decimal"))        '売上数量(重量)
            dtZaikoCalc.Columns.Add("HTU_INSU", Type.GetType("System.Decimal"))       '発注残数量(員数)
            dtZaikoCalc.Columns.Add("HTU_JUR", Type.GetType("System.Decimal"))        '発注残数量(重量)
            dtZaikoCalc.Columns.Add("SOU_HTU_INSU", Type.GetType("System.Decimal"))       '総発注残数量(員数)
            dtZaikoCalc.Columns.Add("SOU_HTU_JUR", Type.GetType("System.Decimal"))        '総発注残数量(重量)
            dtZaikoCalc.Columns.Add("SIR_INSU", Type.GetType("System.Decimal"))       '仕入残り数量(員数)
            dtZaikoCalc.Columns.Add("SIR_JUR", Type.GetType("System.Decimal"))        '仕入残り数量(重量)
            dtZaikoCalc.Columns.Add("JYU_URI_INSU", Type.GetType("System.Decimal"))       '受注売上数量(員数)
            dtZaikoCalc.Columns.Add("JYU_URI_JUR", Type.GetType("System.Decimal"))        '受注売上数量(重量)
            dtZaikoCalc.Columns.Add("HTU_SIR_INSU", Type.GetType("System.Decimal"))       '発注仕入数量(員数)
            dtZaikoCalc.Columns.Add("HTU_SIR_JUR", Type.GetType("System.Decimal"))        '発注仕入数量(重量)

            With m_SpdInfo

                ' Each record spans DanSuu spread rows, so the loop steps by DanSuu and reads each
                ' field at its Dan offset. Example: DanSuu = 2, RowCount = 10 with a new-record
                ' row shown gives RowMax = 7, so iRow takes 0, 2, 4, 6 and rows 8 and 9 are
                ' skipped.
                For iRow = 0 To (RowMax - .DanSuu + 1) Step .DanSuu


                    bSuiteiKihonFl = SpdComm.GetCellValue_Boolean(spd1_Main, iRow + .Fld(0).Dan, .Fld(0).Retu)

                    sSyuKouteiCd = SpdComm.GetCellValue_String(spd1_Main, iRow + .Fld(46).Dan, .Fld(46).Retu)

                    eSyukkaFl = SpdComm.GetCellValue_Integer(spd1_Main, iRow + .Fld(84).Dan, .Fld(84).Retu)
                    '出荷フラグ


                    iDataNo = SpdComm.GetCellValue_Integer(spd1_Main, iRow + .Fld(42).Dan, .Fld(42).Retu)

                    sSoukoCd = SpdComm.GetCellValue_String(spd1_Main, iRow + .Fld(9).Dan, .Fld(9).Retu)
                    '倉庫コード
                    sHinCd = SpdComm.GetCellValue_String(spd1_Main, iRow + .Fld(7).Dan, .Fld(7).Retu)
                    '品名コード

                    sHinCd = SpdComm.GetCellValue_String(spd1_Main, iRow + .Fld(7).Dan, .Fld(7).Retu)

                    decSunpou_1 = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Fld(12).Dan, .Fld(12).Retu)
                    decSunpou_2 = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Fld(15).Dan, .Fld(15).Retu)
                    decSunpou_3 = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Fld(18).Dan, .Fld(18).Retu)
                    decSunpou_4 = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Fld(21).Dan, .Fld(21).Retu)

                    '員数
                    decUriInsu = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Fld(25).Dan, .Fld(25).Retu)

                    '重量
                    decUriJur = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Fld(26).Dan, .Fld(26).Retu)

                    'データNo
                    intUriDataNo = SpdComm.GetCellValue_Integer(spd1_Main, iRow + .Fld(43).Dan, .Fld(43).Retu)


                    intMeiSeq = SpdComm.GetCellValue_Integer(spd1_Main, iRow + .Fld(45).Dan, .Fld(45).Retu)

                    '数量員数
                    decJyutyuInsu = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Fld(62).Dan, .Fld(62).Retu)
                    '数量重量
                    decJyutyuJur = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Fld(63).Dan, .Fld(63).Retu)

                    iZaiKouniRen = SpdComm.GetCellValue_Integer(spd1_Main, iRow + .Fld(57).Dan, .Fld(57).Retu)
                    '数量管理区分
                    emKanriKbn = SpdComm.GetCellValue_Integer(spd1_Main, iRow + .Fld(69).Dan, .Fld(69).Retu)
                    '累積納品数員数
                    decNyukaSumInsu = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Fld(58).Dan, .Fld(58).Retu)
                    '累積納品数重量
                    decNyukaSumJur = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Fld(59).Dan, .Fld(59).Retu)


                    '在庫品目の場合のみ（売上品目以外が残っている場合もあるため）2015/02/05
                    If Not bSuiteiKihonFl AndAlso sSoukoCd = PI_SoukoCd AndAlso sHinCd = PI_HinCd _
                        AndAlso sSyuKouteiCd <> "512" AndAlso sSyuKouteiCd <> "522" AndAlso sSyuKouteiCd <> "590" Then

                        '員数
                        decUriInsu = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Fld(25).Dan, .Fld(25).Retu)
                        '重量
                        decUriJur = SpdComm.GetCellValue_Decimal(spd1_Main, iRow + .Fld(26).Dan, .Fld(26).Retu)

                        drZaikoCalc = dtZaikoCalc.NewRow
                        drZaikoCalc("SOUKO_CD") = sSoukoCd
                        drZaikoCalc("HIN_CD") = sHinCd
                        drZaikoCalc("MEI_SEQ") = iDataNo

                        drZaikoCalc("SUNPOU_1") = decSunpou_1
                        drZaikoCalc("SUNPOU_2") = decSunpou_2
                        drZaikoCalc("SUNPOU_3") = decSunpou_3
                        drZaikoCalc("SUNPOU_4") = decSunpou_4

                        drZaikoCalc("JYU_INSU") = 0
                        drZaikoCalc("JYU_JUR") = 0
                        drZaikoCalc("URI_INSU") = decUriInsu
                        drZaikoCalc("URI_JUR") = decUriJur
                        drZaikoCalc("HTU_INSU") = 0
                        drZaikoCalc("HTU_JUR") = 0

                        drZaikoCalc("SOU_HTU_INSU") = 0
                        drZaikoCalc("SOU_HTU_JUR") = 0
                        drZaikoCalc("SIR_INSU") = 0
                        drZaikoCalc("SIR_JUR") = 0

                        drZaikoCalc("JYU_URI_INSU") = 0
                        drZaikoCalc("JYU_URI_JUR") = 0
                        drZaikoCalc("HTU_SIR_INSU") = 0
                        drZaikoCalc("HTU_SIR_JUR") = 0

                        dtZaikoCalc.Rows.Add(drZaikoCalc)

                    End If

                    ' A second row carries the remaining order quantity. It is added for every
                    ' line of the given warehouse and item whose detail sequence is nonzero,
                    ' whether or not a sales row was added above.
                    If sSoukoCd = PI_SoukoCd AndAlso _
                        sHinCd = PI_HinCd AndAlso intMeiSeq <> 0 Then

                        If bSuiteiKihonFl = True Then

                            ' A line with a zero data number is not put on the exclusion list, and
                            ' its row goes in with a remaining order of 0.
                            If iDataNo <> 0 Then

                                objJogaiJyuMeisai.Initialize()
                                objJogaiJyuMeisai.DATA_NO = intUriDataNo
                                objJogaiJyuMeisai.MEI_SEQ = intMeiSeq
                                PO_JogaiJyuMeisai.Add(objJogaiJyuMeisai)

                                ' With no delivery count the line is treated as not shipped.
                                ' Otherwise it is fully shipped once the delivered total reaches
                                ' the ordered quantity, and partly shipped below that.
                                If iZaiKouniRen > 0 Then
                                    If emKanriKbn = FKDef.genmSurKanriKbn.KanriJur Then
                                        '数量管理区分=重量の時

                                        If decNyukaSumJur >= decJyutyuJur Then
                                            eSyukkaFl = FKDef.genmSyukkaFl.All
                                        Else
                                            eSyukkaFl = FKDef.genmSyukkaFl.Itibu
                                        End If

                                    Else
                                        If decNyukaSumInsu >= decJyutyuInsu Then
                                            eSyukkaFl = FKDef.genmSyukkaFl.All
                                        Else
                                            eSyukkaFl = FKDef.genmSyukkaFl.Itibu
                                        End If
                                    End If
                                Else
                                    eSyukkaFl = FKDef.genmSyukkaFl.Mi
                                End If

                                If eSyukkaFl <> FKDef.genmSyukkaFl.All Then
                                    ' The remaining order is ordered minus delivered. Example:
                                    ' ordered 10, delivered 4 gives 6. When the flag is All, the
                                    ' remaining order stays 0.
                                    intJyutyuInsu = decJyutyuInsu - decNyukaSumInsu  'DB160406
                                    intJyutyuJur = decJyutyuJur - decNyukaSumJur     'DB160406
                                End If

                            End If

                        Else

                            objJogaiJyuMeisai.Initialize()
                            objJogaiJyuMeisai.DATA_NO = intUriDataNo
                            objJogaiJyuMeisai.MEI_SEQ = intMeiSeq
                            PO_JogaiJyuMeisai.Add(objJogaiJyuMeisai)

                            If eSyukkaFl <> FKDef.genmSyukkaFl.All Then
                                ' For a stock line the remaining order also subtracts this line's
                                ' own sale. Example: ordered 10, this sale 3, already delivered 4
                                ' gives 3. The flag here is the one read from the spread, not one
                                ' recalculated.
                                intJyutyuInsu = decJyutyuInsu - (decUriInsu + decNyukaSumInsu)  'DB160406
                                intJyutyuJur = decJyutyuJur - (decUriJur + decNyukaSumJur)     'DB160406
                            End If

                        End If

                        drZaikoCalc = dtZaikoCalc.NewRow
                        drZaikoCalc("SOUKO_CD") = sSoukoCd
                        drZaikoCalc("HIN_CD") = sHinCd
                        drZaikoCalc("MEI_SEQ") = intMeiSeq

                        drZaikoCalc("SUNPOU_1") = decSunpou_1
                        drZaikoCalc("SUNPOU_2") = decSunpou_2
                        drZaikoCalc("SUNPOU_3") = decSunpou_3
                        drZaikoCalc("SUNPOU_4") = decSunpou_4

                        drZaikoCalc("JYU_INSU") = intJyutyuInsu
                        drZaikoCalc("JYU_JUR") = intJyutyuJur
                        drZaikoCalc("URI_INSU") = 0
                        drZaikoCalc("URI_JUR") = 0
                        drZaikoCalc("HTU_INSU") = 0
                        drZaikoCalc("HTU_JUR") = 0

                        drZaikoCalc("SOU_HTU_INSU") = 0
                        drZaikoCalc("SOU_HTU_JUR") = 0
                        drZaikoCalc("SIR_INSU") = 0
                        drZaikoCalc("SIR_JUR") = 0

                        drZaikoCalc("JYU_URI_INSU") = 0
                        drZaikoCalc("JYU_URI_JUR") = 0
                        drZaikoCalc("HTU_SIR_INSU") = 0
                        drZaikoCalc("HTU_SIR_JUR") = 0

                        dtZaikoCalc.Rows.Add(drZaikoCalc)

                    End If

                    ' The remaining order must go back to 0 for each record. Otherwise a line
                    ' whose branch does not set it would reuse the previous line's figure.
                    decUriInsu = 0.0D
                    decUriJur = 0.0D

                    intJyutyuInsu = 0.0D
                    intJyutyuJur = 0.0D

                Next

            End With

            Dim dvSort As New DataView(dtZaikoCalc)
            ' ToTable with distinct set to True keeps one row per warehouse, item and four sizes.
            ' The sums below are then taken per size combination. Example: three spread lines with
            ' the same sizes become one row.
            dtZaiko = dvSort.ToTable(blnHinNmFl, ColumnName)

            dtZaiko.Columns.Add("SUM_JYU_INSU", GetType(Decimal))
            dtZaiko.Columns.Add("SUM_JYU_JUR", GetType(Decimal))
            dtZaiko.Columns.Add("SUM_URI_INSU", GetType(Decimal))
            dtZaiko.Columns.Add("SUM_URI_JUR", GetType(Decimal))
            dtZaiko.Columns.Add("SUM_HTU_INSU", GetType(Decimal))
            dtZaiko.Columns.Add("SUM_HTU_JUR", GetType(Decimal))

            dtZaiko.Columns.Add("SUM_SOU_HTU_INSU", GetType(Decimal))
            dtZaiko.Columns.Add("SUM_SOU_HTU_JUR", GetType(Decimal))
            dtZaiko.Columns.Add("SUM_SIR_INSU", GetType(Decimal))
            dtZaiko.Columns.Add("SUM_SIR_JUR", GetType(Decimal))

            dtZaiko.Columns.Add("SUM_JYU_URI_INSU", GetType(Decimal))
            dtZaiko.Columns.Add("SUM_JYU_URI_JUR", GetType(Decimal))
            dtZaiko.Columns.Add("SUM_HTU_SIR_INSU", GetType(Decimal))
            dtZaiko.Columns.Add("SUM_HTU_SIR_JUR", GetType(Decimal))
            '計算済みFLG
            dtZaiko.Columns.Add("CHECK_FL", GetType(Integer))


            '各行を集計する
            For Each drwData As DataRow In dtZaiko.Rows
                Dim strFilter As String
                strFilter = String.Format("SOUKO_CD = '{0}' AND " & _
                                          "HIN_CD = '{1}' AND " & _
                                          "SUNPOU_1 = '{2}' AND " & _
                                          "SUNPOU_2 = '{3}' AND " & _
                                          "SUNPOU_3 = '{4}' AND " & _
                                          "SUNPOU_4 = '{5}'" _
                                          , drwData("SOUKO_CD") _
                                          , drwData("HIN_CD") _
                                          , drwData("SUNPOU_1") _
                                          , drwData("SUNPOU_2") _
                                          , drwData("SUNPOU_3") _
                                          , drwData("SUNPOU_4") _
                                          )
                ' Each distinct row came from dtZaikoCalc, so at least one row always matches the
                ' filter. With no matching spread lines, the result is an empty table and the
                ' function still returns 0.
                drwData("SUM_JYU_INSU") = dtZaikoCalc.Compute("SUM(JYU_INSU)", strFilter)
                drwData("SUM_JYU_JUR") = dtZaikoCalc.Compute("SUM(JYU_JUR)", strFilter)
                drwData("SUM_URI_INSU") = dtZaikoCalc.Compute("SUM(URI_INSU)", strFilter)
                drwData("SUM_URI_JUR") = dtZaikoCalc.Compute("SUM(URI_JUR)", strFilter)
                drwData("SUM_HTU_INSU") = dtZaikoCalc.Compute("SUM(HTU_INSU)", strFilter)
                drwData("SUM_SOU_HTU_JUR") = dtZaikoCalc.Compute("SUM(SOU_HTU_JUR)", strFilter)

                drwData("SUM_SOU_HTU_INSU") = dtZaikoCalc.Compute("SUM(SOU_HTU_INSU)", strFilter)
                drwData("SUM_HTU_JUR") = dtZaikoCalc.Compute("SUM(HTU_JUR)", strFilter)
                drwData("SUM_SIR_INSU") = dtZaikoCalc.Compute("SUM(SIR_INSU)", strFilter)
                drwData("SUM_SIR_JUR") = dtZaikoCalc.Compute("SUM(SIR_JUR)", strFilter)

                drwData("SUM_JYU_URI_INSU") = dtZaikoCalc.Compute("SUM(JYU_URI_INSU)", strFilter)
                drwData("SUM_JYU_URI_JUR") = dtZaikoCalc.Compute("SUM(JYU_URI_JUR)", strFilter)
                drwData("SUM_HTU_SIR_INSU") = dtZaikoCalc.Compute("SUM(HTU_SIR_INSU)", strFilter)
                drwData("SUM_HTU_SIR_JUR") = dtZaikoCalc.Compute("SUM(HTU_SIR_JUR)", strFilter)
                ' Every total starts as not yet calculated.
                drwData("CHECK_FL") = 0
            Next

            PO_dt = dtZaiko

            GetMeisaiUriSurJyuZanSur = 0

        Catch ex As Exception
            ' Frame 0 is this method, so the message ends with this class and this method's name.
            Dim trac As New StackTrace()
            Dim frame As StackFrame = trac.GetFrame(0)
            '呼び出し元（リフレクションされてるclass名、method名）を取得し、例外メッセージの末尾に付加する
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & frame.GetMethod.ReflectedType.ToString & vbCrLf _
                        & frame.GetMethod.Name()
        Finally

            Try
                ' dtZaiko is a new table made by ToTable and does not belong to clsDs. Disposing
                ' the DataSet here therefore leaves PO_dt usable by the caller.
                If clsDs IsNot Nothing Then
                    clsDs.Dispose()
                    clsDs = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    ''' <summary>
    ''' Reads the item name, office code and office name for one item of the current company.
    ''' Returns 0 on success and 15 when the query returns Com01Err.Inv, with no message in that
    ''' case. It returns -255 with a message for any other failure.
    ''' </summary>
    Private Function Read_M52_HIN(ByVal PI_HinCd As String, _
                                    ByRef PO_HinNm1 As String, _
                                    ByRef PO_JigyouCd As String, _
                                    ByRef PO_JigyouRm As String, _
                                    ByRef PO_ErrMsg As String _
                                    ) As Integer

        'エラー時は終了します。
        Read_M52_HIN = -255

        Dim strSQL As String
        Dim comRet As Com01Def.Com01Err
        Dim ds As DataSet = Nothing
        Dim r As DataRow

        Try


            PO_ErrMsg = ""
            PO_HinNm1 = ""
            PO_JigyouCd = ""
            PO_JigyouRm = ""

            PI_HinCd = Trim(PI_HinCd)


            strSQL = ""
            strSQL = strSQL & "SELECT "
            strSQL = strSQL & " M52.HIN_NM, M52.JIGYOU_CD, "    '品名1,#611 品名2
            strSQL = strSQL & " ISNULL(M20.JIGYOU_RM, '') AS JIGYOU_RM "
            strSQL = strSQL & "FROM "
            strSQL = strSQL & " M52_HIN AS M52 "
            ' With a LEFT JOIN, an item with no matching office row is still returned. ISNULL then
            ' turns the missing office name into an empty string, so CStr below does not fail on
            ' it.
            strSQL = strSQL & " LEFT JOIN M20_JIGYOUSYO AS M20 ON "
            strSQL = strSQL & "  (M52.KAISYA_CD = M20.KAISYA_CD AND "
            strSQL = strSQL & "   M52.JIGYOU_CD = M20.JIGYOU_CD) "
            strSQL = strSQL & "WHERE "
            ' Single quotes are doubled so the code stays inside the SQL string literal.
            strSQL = strSQL & " M52.HIN_CD = '" & Replace(PI_HinCd, "'", "''") & "' AND "
            'ADD START 20170808
            strSQL = strSQL & " M52.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
            'ADD START 20170808

            ds = New DataSet
            comRet = FK01.gcnnMain.ExecuteAdapter(strSQL, ds, "")

            If comRet <> 0 Then

                If comRet = Com01Def.Com01Err.Inv Then
                    Read_M52_HIN = 15
                Else
                    PO_ErrMsg = "商品マスタ、事業所マスタの読み込みに失敗しました。"

                End If

                Exit Function


            End If

            ' Only the first row is used. If the query returns no row, this line throws, and the
            ' catch returns -255 with the message.
            r = ds.Tables(0).Rows(0)

            ' A null HIN_NM or JIGYOU_CD makes CStr throw, which ends in the -255 path.
            PO_HinNm1 = CStr(r.Item("HIN_NM")).Trim()
            PO_JigyouCd = CStr(r.Item("JIGYOU_CD")).Trim()
            PO_JigyouRm = CStr(r.Item("JIGYOU_RM")).Trim()

            r = Nothing

            Read_M52_HIN = 0

        Catch ex As Exception
            Dim trac As New StackTrace()
            Dim frame As StackFrame = trac.GetFrame(0)
            '呼び出し元（リフレクションされてるclass名、method名）を取得し、例外メッセージの末尾に付加する
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & frame.GetMethod.ReflectedType.ToString & vbCrLf _
                        & frame.GetMethod.Name()
        Finally
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception

            End Try

        End Try

    End Function

    ''' <summary>
    ''' 在庫参照画面にて手動で検索し、受けその内容をスプレッドに反映する。
    ''' </summary>
    ''' <remarks></remarks>
    Private Function ShowZaikoBox(ByVal PI_FirstRow As Integer, _
                                  ByVal PI_CanSelect As Boolean, _
                                   ByRef PO_SelSouko As FK13.gtypFK13SelData) As Integer

        'エラー時は終了します。
        ShowZaikoBox = -255

        Dim iRtn As Integer
        Dim sErrMsg As String = ""
        Dim sHinCd As String = ""
        Dim sSoukoCd As String = ""


        Dim emKanriKbn As FKDef.genmSurKanriKbn = FKDef.genmSurKanriKbn.KanriSur
        Dim objFK13ZaikoArg As New FK13.gtypFK13ZaikoArg
        Dim decSunpou_1 As Decimal
        Dim decSunpou_2 As Decimal
        Dim decSunpou_3 As Decimal
        Dim decSunpou_4 As Decimal

        Dim sHinJIGYOU_CD As String = ""

        '在庫照会で在庫計算を行っている場合があるため、行番号をキーに除外行を特定する　2014/12/09
        Dim intJogaiDataNo As Integer = 0
        '在庫照会で在庫計算を行っている場合があるため、行番号をキーに除外行を特定する　2014/12/09

        Dim dtMainSpdInfo As New DataTable
        Dim lstJogaiJyuMeisai As New List(Of FK13.gtypFK13JogaiMeisai)


        Try

            ' The selection is cleared first, so every early exit leaves it empty.
            PO_SelSouko.Initialize()

            With m_SpdInfo

                sHinCd = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu)
                sHinJIGYOU_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(66).Dan, .Fld(66).Retu)
                sSoukoCd = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu)
                emKanriKbn = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(69).Dan, .Fld(69).Retu)
                Call SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(70).Dan, .Fld(70).Retu)

                'ADD START 2014/08/13 在庫参照時は寸法情報を渡す
                decSunpou_1 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(12).Dan, .Fld(12).Retu)
                decSunpou_2 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu)
                decSunpou_3 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu)
                decSunpou_4 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(21).Dan, .Fld(21).Retu)

                '自分が売上に含まれている時は含まれている売上を表示してしまうため除く
                Select Case m_Mode
                    Case MyMode.Add_1, MyMode.Add_2
                        '追加時は除く条件なし
                    Case Else
                        ' When editing, the saved sales slip is excluded by its data number, so
                        ' the lookup does not show this slip's own stored sales. In add modes 0 is
                        ' passed.
                        intJogaiDataNo = m_UriOld.DATA_NO
                End Select

                '在庫参照画面にセットする数量を再計算する(在庫マスタの登録済み分に対し、スプレッドにおいて保存されていない分を追加する。)
                iRtn = GetMeisaiUriSurJyuZanSur(sSoukoCd, sHinCd, dtMainSpdInfo, lstJogaiJyuMeisai, sErrMsg)
                ' The error text from the totalling is still in sErrMsg, so Finally shows it
                ' before returning -255.
                If iRtn < 0 Then Exit Function
                'DB160406 売上データNoを売上明細通番に変更

                objFK13ZaikoArg.HIN_CD = sHinCd
                objFK13ZaikoArg.Hin_JIGYOU_CD = sHinJIGYOU_CD 'Add 2016.04.11
                objFK13ZaikoArg.SOUKO_CD = sSoukoCd
                'ADD START 2014/08/13
                objFK13ZaikoArg.SUNPOU_1 = decSunpou_1
                objFK13ZaikoArg.SUNPOU_2 = decSunpou_2
                objFK13ZaikoArg.SUNPOU_3 = decSunpou_3
                objFK13ZaikoArg.SUNPOU_4 = decSunpou_4
                'ADD END 2014/08/13
                objFK13ZaikoArg.KIJUN_YMD = m_KjnDate.ZaikoKjnYmd
                objFK13ZaikoArg.JogaiDEN_BNR_CD = "5"
                objFK13ZaikoArg.JogaiDATA_NO = intJogaiDataNo   'DB160406 売上データNoを売上明細通番に変更
                objFK13ZaikoArg.JogaiHtuDATA_NO = 0
                objFK13ZaikoArg.JogaiSirDATA_NO = 0
                objFK13ZaikoArg.JogaiJyuDATA_NO = 0
                ' The same data number is passed both as the general exclusion and as the sales
                ' exclusion.
                objFK13ZaikoArg.JogaiUriDATA_NO = intJogaiDataNo
                objFK13ZaikoArg.Hin_SUR_KANRI_KBN = emKanriKbn
                objFK13ZaikoArg.CanSelect = PI_CanSelect
                'ADD START　2015/02/03
                '在庫参照に初期給源情報を渡す
                objFK13ZaikoArg.InitSel_SOUKO_CD = sSoukoCd
                'ADD END 2015/02/03
                'ADD START 2014/12/08
                '在庫参照のデータ追加
                objFK13ZaikoArg.dtMainSpdInfo = dtMainSpdInfo
                objFK13ZaikoArg.lstJogaiJyuMeisai = lstJogaiJyuMeisai
                'ADD END 2014/12/08

                '在庫参照画面を開く
                iRtn = FK13.ShowSansyo(Me, objFK13ZaikoArg, PO_SelSouko)

                ' A result of 100 is handed back to the caller. Any other non-zero result returns
                ' -255. Both clear the selection.
                Select Case iRtn
                    Case 100
                        ShowZaikoBox = 100
                        PO_SelSouko.Initialize()
                        Exit Function
                    Case Is <> 0
                        PO_SelSouko.Initialize()
                        Exit Function
                End Select

            End With

            '正常終了
            ShowZaikoBox = 0

        Catch ex As Exception
            Dim trac As New StackTrace()
            Dim frame As StackFrame = trac.GetFrame(0)
            '呼び出し元（リフレクションされてるclass名、method名）を取得し、例外メッセージの末尾に付加する
            sErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & frame.GetMethod.ReflectedType.ToString & vbCrLf _
                        & frame.GetMethod.Name()
        Finally
            ' Errors are shown here, both those caught in this method and those returned by the
            ' totalling, using the screen name as the title.
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

End Class
