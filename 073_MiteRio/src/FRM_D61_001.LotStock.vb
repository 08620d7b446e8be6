' Builds, for one item and one warehouse, a per-lot table of stock movements and then opens the
' lot stock lookup with that table. The movements come from the previously saved production record
' (m_PrdOld) and from the entries currently on the main grid. ShowLotZaikoBox reads the item,
' dimensions and warehouse from one grid entry and calls CalcAllLotZaiko to fill the lookup
' argument's table. It then hands that argument to FK13Lot.ShowSansyo. CalcAllLotZaiko depends on
' the shared form state m_Mode, m_PrdOld, spd1_Main and m_SpdInfo, and reads the grid in blocks of
' m_SpdInfo.DanSuu rows per entry.
Option Strict Off
Option Explicit On


Partial Public Class FRM_D61_001
    Inherits FRM_COM01_001

    ''旧生産データ追加の為、旧生産データモード追加

    Private Function CalcAllLotZaiko(ByVal PI_HinCd As String, _
                                     ByVal PI_SoukoCd As String, _
                                     ByRef PO_dt As DataTable, _
                                     ByRef PO_ErrMsg As String) _
                                     As Integer
        '************************************************************************************************
        '*  機能      : ある品番々検索用のデータテーブルを作成する(複数指定可あり)
        '*
        '*  返り値    : 0     :   正常終了
        '*            : <0    :   エラー（PO_ErrMsg 編集済）
        '*  機能      :
        '************************************************************************************************

        Dim dt As DataTable

        ' dr is reused for every row built below; a row from NewRow only becomes part of dt when
        ' Rows.Add is called, so a row that fails its warehouse or mode check is simply dropped.
        Dim dr As DataRow
        ' Passed to DataView.ToTable so that only unique combinations of the key columns survive
        ' into dtSum.
        Dim bDistinct As Boolean = True 'DISTINCT 
        ' The fifteen grouping columns. The four quantity columns are left out so they can be
        ' summed per group. Any column added here must also be added to the filter expression
        ' built for each group, or groups would merge in the sums.
        Dim strColNames() As String = { _
                                "SOUKO_CD" _
                                ,"HIN_CD" _
                                ,"SUNPOU_1" _
                                ,"SUNPOU_2" _
                                ,"SUNPOU_3" _
                                ,"SUNPOU_4" _
                                ,"BIKOU" _
                                ,"MILL_NO" _
                                ,"KIKAKU" _
                                ,"LOT_IN_YMD" _
                                ,"LOT_SUR_GENTANKA" _
                                ,"LOT_JUR_GENTANKA" _
                                ,"LOT_NO" _
                                ,"LOT_RENBAN" _
                                ,"NEW_LOT_RENBAN" _
                                }
        ' One row per distinct key with its four totals; this is the table handed back through
        ' PO_dt.
        Dim dtSum As DataTable
        ' Holds the saved detail line currently being turned into rows.
        Dim dtl As CLS_D61_Prd.gtypPrdBd

        Try
            ' Stays -255 if an exception escapes before the end of the Try block; callers treat
            ' any negative value as failure.
            CalcAllLotZaiko = -255

            PO_ErrMsg = ""

            'trim する
            PI_HinCd = PI_HinCd.Trim()
            ' The trimmed copies are what every item and warehouse comparison below uses; being
            ' ByVal, the caller's strings are untouched.
            PI_SoukoCd = PI_SoukoCd.Trim()
            ' Cleared first so that, in any mode that never reaches the summing step, the caller
            ' receives Nothing.
            PO_dt = Nothing

            'select項目は必要. 全指定のほうがまし.
            Dim odtSet As DataSet = New DataSet
            dt = odtSet.Tables.Add("LotCalc")


            '在庫管理用温存ロットテーブル
            ''集計時定義
            '在庫数
            dt.Columns.Add("SOUKO_CD", System.Type.GetType("System.String"))           '倉庫CD
            dt.Columns.Add("HIN_CD", System.Type.GetType("System.String"))             '品番
            dt.Columns.Add("SUNPOU_1", System.Type.GetType("System.Decimal"))          '寸法１(長さ)
            dt.Columns.Add("SUNPOU_2", System.Type.GetType("System.Decimal"))          '寸法２(幅)
            dt.Columns.Add("SUNPOU_3", System.Type.GetType("System.Decimal"))          '寸法３(径)
            dt.Columns.Add("SUNPOU_4", System.Type.GetType("System.Decimal"))          '寸法４(重量)
            dt.Columns.Add("BIKOU", System.Type.GetType("System.String"))              '備考
            dt.Columns.Add("MILL_NO", System.Type.GetType("System.String"))            'ミル№
            dt.Columns.Add("KIKAKU", System.Type.GetType("System.String"))             '規格
            dt.Columns.Add("LOT_IN_YMD", System.Type.GetType("System.String"))         'ロット入荷年月日
            dt.Columns.Add("LOT_SUR_GENTANKA", System.Type.GetType("System.Decimal"))    'ロット数量管理入荷時原単価
            dt.Columns.Add("LOT_JUR_GENTANKA", System.Type.GetType("System.Decimal"))    'ロット重量管理入荷時原単価
            dt.Columns.Add("LOT_NO", System.Type.GetType("System.String")) 'ロットNO
            dt.Columns.Add("LOT_RENBAN", System.Type.GetType("System.Int32")) '連番
            dt.Columns.Add("NEW_LOT_RENBAN", System.Type.GetType("System.Int32")) '連番
            ' Old_* columns receive contributions from the saved record and New_* columns from the
            ' grid, so the totals show both sides of each lot separately.
            dt.Columns.Add("Old_INSU", System.Type.GetType("System.Decimal"))          '個数
            dt.Columns.Add("Old_JUR", System.Type.GetType("System.Decimal"))           '重量
            dt.Columns.Add("New_INSU", System.Type.GetType("System.Decimal"))          '個数
            dt.Columns.Add("New_JUR", System.Type.GetType("System.Decimal"))           '重量

            ' Only Edit_2 and Delete_2 take the saved record into account; in every other mode dt
            ' is still empty after this block.
            Select Case m_Mode
                Case MyMode.Edit_2, MyMode.Delete_2
                    '過去データの在庫計算

                    Dim wCnt As Integer
                    For wCnt = 0 To m_PrdOld.Bd.Count - 1
                        ' Either warehouse may match. Each row below is added only when its own
                        ' warehouse is PI_SoukoCd.
                        If m_PrdOld.Bd(wCnt).Z_SOUKO_CD = PI_SoukoCd OrElse m_PrdOld.Bd(wCnt).N_SOUKO_CD = PI_SoukoCd Then
                            If m_PrdOld.Bd(wCnt).HIN_CD = PI_HinCd Then

                                ' Saved lines with lot sequence 0 contribute nothing.
                                If m_PrdOld.Bd(wCnt).LOT_RENBAN <> 0 Then '0以外はデータを抽出

                                    dtl = m_PrdOld.Bd(wCnt)

                                    dr = dt.NewRow()
                                    ' Row for the Z side: warehouse and dimensions come from the
                                    ' Z_ fields, while remarks, mill no, standard, arrival date
                                    ' and unit prices are blanked. Grouping therefore rests only
                                    ' on warehouse, item, dimensions, lot no and lot sequence.
                                    dr("SOUKO_CD") = dtl.Z_SOUKO_CD
                                    dr("HIN_CD") = dtl.HIN_CD
                                    dr("SUNPOU_1") = dtl.Z_SUNPOU_1
                                    dr("SUNPOU_2") = dtl.Z_SUNPOU_2
                                    dr("SUNPOU_3") = dtl.Z_SUNPOU_3
                                    dr("SUNPOU_4") = dtl.Z_SUNPOU_4
                                    dr("BIKOU") = ""
                                    dr("MILL_NO") = ""
                                    dr("KIKAKU") = ""
                                    dr("LOT_IN_YMD") = ""
                                    dr("LOT_SUR_GENTANKA") = 0
                                    dr("LOT_JUR_GENTANKA") = 0
                                    dr("LOT_NO") = dtl.LOT_NO
                                    dr("LOT_RENBAN") = dtl.LOT_RENBAN

                                    dr("NEW_LOT_RENBAN") = 0

                                    ' Z-side quantities are negated, e.g. Z_INSU 5 and Z_JUR 120.5
                                    ' become Old_INSU -5 and Old_JUR -120.5.
                                    dr("Old_INSU") = dtl.Z_INSU * -1
                                    dr("Old_JUR") = dtl.Z_JUR * -1
                                    dr("New_INSU") = 0
                                    dr("New_JUR") = 0

                                    ' The row is built in every case but kept only when its own
                                    ' warehouse is the requested one; when both sides lie in that
                                    ' warehouse, both rows are added.
                                    If dtl.Z_SOUKO_CD = PI_SoukoCd Then
                                        dt.Rows.Add(dr)
                                    End If

                                    ' Row for the N side, using the N_ dimensions; its quantities
                                    ' keep their sign.
                                    dr = dt.NewRow()
                                    dr("SOUKO_CD") = dtl.N_SOUKO_CD
                                    dr("HIN_CD") = dtl.HIN_CD
                                    dr("SUNPOU_1") = dtl.N_SUNPOU_1
                                    dr("SUNPOU_2") = dtl.N_SUNPOU_2
                                    dr("SUNPOU_3") = dtl.N_SUNPOU_3
                                    dr("SUNPOU_4") = dtl.N_SUNPOU_4
                                    dr("BIKOU") = ""
                                    dr("MILL_NO") = ""
                                    dr("KIKAKU") = ""
                                    dr("LOT_IN_YMD") = ""
                                    dr("LOT_SUR_GENTANKA") = 0
                                    dr("LOT_JUR_GENTANKA") = 0
                                    dr("LOT_NO") = dtl.LOT_NO
                                    dr("LOT_RENBAN") = dtl.LOT_RENBAN

                                    dr("NEW_LOT_RENBAN") = 0

                                    ' If the Z and N sides share warehouse and dimensions, both
                                    ' rows get the same key and cancel: -5 + 5 gives a group total
                                    ' of 0.
                                    dr("Old_INSU") = dtl.N_INSU
                                    dr("Old_JUR") = dtl.N_JUR
                                    dr("New_INSU") = 0
                                    dr("New_JUR") = 0
                                    If dtl.N_SOUKO_CD = PI_SoukoCd Then
                                        dt.Rows.Add(dr)
                                    End If

                                    dtl = Nothing
                                End If

                            End If
                        End If
                    Next

                Case Else

            End Select

            ' Only Add_2 and Edit_2 read the grid and produce a result table; in Delete_2 the rows
            ' built above are not summed and PO_dt stays Nothing.
            Select Case m_Mode
                Case MyMode.Add_2, MyMode.Edit_2
                    '過年度追加は理論入力すべきだし、だれも過年度生産データ入力したことが無いだろうので考慮の必要なし。

                    '当月データの加減算


                    Dim wLastRow As Integer
                    Dim wCnt As Integer

                    ' Index of the last grid row.
                    wLastRow = spd1_Main.RowCount - 1
                    '2010.03.09追加 FKHB-102 >>>>
                    If m_GamenKyoka.RowAdd Then
                        ' When row adding is permitted, the final DanSuu-row block is excluded
                        ' from the scan.
                        wLastRow = wLastRow - m_SpdInfo.DanSuu
                    End If
                    '2010.03.09追加 <<<<

                    With m_SpdInfo
                        ' wCnt is the first row of each entry block, and the upper bound is the
                        ' first row of the last block scanned. Example: RowCount 9, DanSuu 3,
                        ' RowAdd on gives wLastRow 8 - 3 = 5 and bound 3. Blocks then start at
                        ' rows 0 and 3, and rows 6 to 8 are not read.
                        For wCnt = 0 To wLastRow - .DanSuu + 1 Step .DanSuu

                            Dim Target_Del As Boolean
                            Dim Target_Hin_CD As String
                            Dim Target_Souko_CD As String
                            Dim Target_Sunpou_1 As Decimal
                            Dim Target_Sunpou_2 As Decimal
                            Dim Target_Sunpou_3 As Decimal
                            Dim Target_Sunpou_4 As Decimal
                            Dim Target_Bikou As String
                            Dim Target_Mill_No As String
                            Dim Target_Kikaku As String
                            Dim Hin_Kanri_Kbn As String
                            Dim Target_Old_Insu As Decimal
                            Dim Target_Old_Jur As Decimal
                            Dim Target_New_Insu As Decimal
                            Dim New_Lot_Renban As Decimal
                            Dim Lot_Renban As Integer
                            Dim iLot_Renban As String

                            ' Each field is read at block start plus the field's Dan offset, in
                            ' its Retu column. This first pass uses warehouse field 5, quantity
                            ' fields 13 and 14, and dimension fields 7 to 10.
                            Target_Del = SpdComm.GetCellValue_Boolean(spd1_Main, wCnt + .Fld(0).Dan, .Fld(0).Retu)
                            '品番
                            Target_Hin_CD = SpdComm.GetCellValue_String(spd1_Main, wCnt + .Fld(3).Dan, .Fld(3).Retu)
                            '標準規格
                            Target_Kikaku = SpdComm.GetCellValue_String(spd1_Main, wCnt + .Fld(42).Dan, .Fld(42).Retu)
                            '倉庫CD
                            Target_Souko_CD = SpdComm.GetCellValue_String(spd1_Main, wCnt + .Fld(5).Dan, .Fld(5).Retu)
                            'ロット№(入力時)
                            Target_Mill_No = SpdComm.GetCellValue_String(spd1_Main, wCnt + .Fld(1).Dan, .Fld(1).Retu)
                            '連番
                            iLot_Renban = SpdComm.GetCellValue_String(spd1_Main, wCnt + .Fld(2).Dan, .Fld(2).Retu)
                            '管理区分
                            Hin_Kanri_Kbn = SpdComm.GetCellValue_String(spd1_Main, wCnt + .Fld(43).Dan, .Fld(43).Retu)
                            '数量(管理No)
                            Target_Old_Insu = SpdComm.GetCellValue_Decimal(spd1_Main, wCnt + .Fld(13).Dan, .Fld(13).Retu)
                            '重量(管理№)
                            Target_Old_Jur = SpdComm.GetCellValue_Decimal(spd1_Main, wCnt + .Fld(14).Dan, .Fld(14).Retu)
                            '数量(有効)
                            Target_New_Insu = SpdComm.GetCellValue_Decimal(spd1_Main, wCnt + .Fld(16).Dan, .Fld(16).Retu)
                            '寸法1(入力時)
                            Target_Sunpou_1 = SpdComm.GetCellValue_Decimal(spd1_Main, wCnt + .Fld(7).Dan, .Fld(7).Retu)
                            '寸法2
                            Target_Sunpou_2 = SpdComm.GetCellValue_Decimal(spd1_Main, wCnt + .Fld(8).Dan, .Fld(8).Retu)
                            '寸法3
                            Target_Sunpou_3 = SpdComm.GetCellValue_Decimal(spd1_Main, wCnt + .Fld(9).Dan, .Fld(9).Retu)
                            '寸法4
                            Target_Sunpou_4 = SpdComm.GetCellValue_Decimal(spd1_Main, wCnt + .Fld(10).Dan, .Fld(10).Retu)
                            '備考
                            Target_Bikou = SpdComm.GetCellValue_String(spd1_Main, wCnt + .Fld(15).Dan, .Fld(15).Retu)
                            '新ロット№
                            New_Lot_Renban = SpdComm.GetCellValue_Decimal(spd1_Main, wCnt + .Fld(17).Dan, .Fld(17).Retu)

                            ' Deleted entries, other items, other warehouses and entries whose lot
                            ' no is blank are ignored.
                            If Target_Del = False _
                            AndAlso Target_Hin_CD = PI_HinCd _
                            AndAlso Target_Souko_CD = PI_SoukoCd _
                            AndAlso Target_Mill_No.Trim <> "" Then

                                ' Non-numeric sequence text becomes 0, which the next check skips.
                                If IsNumeric(iLot_Renban) Then
                                    Lot_Renban = CInt(iLot_Renban)
                                Else
                                    Lot_Renban = 0
                                End If
                                If Lot_Renban <> 0 Then
                                    '連番名称

                                    dr = dt.NewRow()
                                    ' This row mirrors the saved Z side: NEW_LOT_RENBAN 0 puts it
                                    ' in the same group as saved-record rows with equal key
                                    ' values.
                                    dr("SOUKO_CD") = Target_Souko_CD
                                    dr("HIN_CD") = Target_Hin_CD
                                    dr("SUNPOU_1") = Target_Sunpou_1
                                    dr("SUNPOU_2") = Target_Sunpou_2
                                    dr("SUNPOU_3") = Target_Sunpou_3
                                    dr("SUNPOU_4") = Target_Sunpou_4
                                    dr("BIKOU") = ""
                                    dr("MILL_NO") = ""
                                    dr("KIKAKU") = ""
                                    dr("LOT_IN_YMD") = ""
                                    dr("LOT_SUR_GENTANKA") = 0
                                    dr("LOT_JUR_GENTANKA") = 0
                                    ' The lot no read from field 1 is stored in LOT_NO, while the
                                    ' MILL_NO column stays blank.
                                    dr("LOT_NO") = Target_Mill_No
                                    dr("LOT_RENBAN") = Lot_Renban

                                    dr("NEW_LOT_RENBAN") = 0

                                    dr("Old_INSU") = 0
                                    dr("Old_JUR") = 0
                                    ' Negated into the New columns, e.g. quantity 5 and weight
                                    ' 120.5 become New_INSU -5 and New_JUR -120.5.
                                    dr("New_INSU") = Target_Old_Insu * -1
                                    dr("New_JUR") = Target_Old_Jur * -1

                                    '新規は連番名称を入力後にdtに追加する。
                                    If m_Mode <> MyMode.Add_2 Then
                                        ' In Add_2 the row is built but never added. Since the
                                        ' first phase also adds nothing in that mode, Add_2
                                        ' returns a result table with columns but no rows.
                                        dt.Rows.Add(dr)
                                    End If
                                End If
                            End If

                            '新単価
                            Target_Del = SpdComm.GetCellValue_Boolean(spd1_Main, wCnt + .Fld(0).Dan, .Fld(0).Retu)
                            '品番
                            Target_Hin_CD = SpdComm.GetCellValue_String(spd1_Main, wCnt + .Fld(3).Dan, .Fld(3).Retu)
                            '標準規格
                            Target_Kikaku = SpdComm.GetCellValue_String(spd1_Main, wCnt + .Fld(42).Dan, .Fld(42).Retu)
                            '倉庫CD
                            Target_Souko_CD = SpdComm.GetCellValue_String(spd1_Main, wCnt + .Fld(30).Dan, .Fld(30).Retu)
                            'ロット№(入力時)
                            Target_Mill_No = SpdComm.GetCellValue_String(spd1_Main, wCnt + .Fld(1).Dan, .Fld(1).Retu)
                            '連番
                            iLot_Renban = SpdComm.GetCellValue_String(spd1_Main, wCnt + .Fld(2).Dan, .Fld(2).Retu)
                            '管理区分
                            Hin_Kanri_Kbn = SpdComm.GetCellValue_String(spd1_Main, wCnt + .Fld(43).Dan, .Fld(43).Retu)
                            '数量(管理No)
                            Target_Old_Insu = SpdComm.GetCellValue_Decimal(spd1_Main, wCnt + .Fld(37).Dan, .Fld(37).Retu)
                            '重量(管理№)
                            Target_Old_Jur = SpdComm.GetCellValue_Decimal(spd1_Main, wCnt + .Fld(38).Dan, .Fld(38).Retu)
                            '数量(有効)
                            Target_New_Insu = SpdComm.GetCellValue_Decimal(spd1_Main, wCnt + .Fld(40).Dan, .Fld(40).Retu)

                            '寸法1(入力時)
                            Target_Sunpou_1 = SpdComm.GetCellValue_Decimal(spd1_Main, wCnt + .Fld(32).Dan, .Fld(32).Retu)
                            '寸法2
                            Target_Sunpou_2 = SpdComm.GetCellValue_Decimal(spd1_Main, wCnt + .Fld(33).Dan, .Fld(33).Retu)
                            '寸法3
                            Target_Sunpou_3 = SpdComm.GetCellValue_Decimal(spd1_Main, wCnt + .Fld(34).Dan, .Fld(34).Retu)
                            '寸法4
                            Target_Sunpou_4 = SpdComm.GetCellValue_Decimal(spd1_Main, wCnt + .Fld(35).Dan, .Fld(35).Retu)
                            '備考
                            Target_Bikou = SpdComm.GetCellValue_String(spd1_Main, wCnt + .Fld(39).Dan, .Fld(39).Retu)
                            '新ロット№
                            New_Lot_Renban = SpdComm.GetCellValue_Decimal(spd1_Main, wCnt + .Fld(41).Dan, .Fld(41).Retu)

                            ' Second pass over the same block, reading the destination side:
                            ' warehouse field 30, quantity fields 37 and 38, and dimension fields
                            ' 32 to 35. Lot no and sequence still come from fields 1 and 2, and
                            ' the same filters apply.
                            If Target_Del = False _
                            AndAlso Target_Hin_CD = PI_HinCd _
                            AndAlso Target_Souko_CD = PI_SoukoCd _
                            AndAlso Target_Mill_No.Trim <> "" Then
                                ' Same parsing as the first pass: non-numeric text gives 0 and the
                                ' entry is skipped.
                                If IsNumeric(iLot_Renban) Then
                                    Lot_Renban = CInt(iLot_Renban)
                                Else
                                    Lot_Renban = 0
                                End If
                                If Lot_Renban <> 0 Then
                                    dr = dt.NewRow()
                                    dr("SOUKO_CD") = Target_Souko_CD
                                    dr("HIN_CD") = Target_Hin_CD
                                    dr("SUNPOU_1") = Target_Sunpou_1
                                    dr("SUNPOU_2") = Target_Sunpou_2
                                    dr("SUNPOU_3") = Target_Sunpou_3
                                    dr("SUNPOU_4") = Target_Sunpou_4
                                    dr("BIKOU") = ""
                                    dr("MILL_NO") = ""
                                    dr("KIKAKU") = ""
                                    dr("LOT_IN_YMD") = ""
                                    dr("LOT_SUR_GENTANKA") = 0
                                    dr("LOT_JUR_GENTANKA") = 0
                                    dr("LOT_NO") = Target_Mill_No
                                    dr("LOT_RENBAN") = Lot_Renban
                                    ' -1 keeps these destination rows in groups of their own,
                                    ' apart from the 0-marked rows, even when every other key
                                    ' value matches.
                                    dr("NEW_LOT_RENBAN") = -1
                                    dr("Old_INSU") = 0
                                    dr("Old_JUR") = 0
                                    ' Destination quantities are added with their sign kept.
                                    dr("New_INSU") = Target_Old_Insu
                                    dr("New_JUR") = Target_Old_Jur

                                    ' Same gate as the first pass: in Add_2 nothing is added.
                                    If m_Mode <> MyMode.Add_2 Then
                                        dt.Rows.Add(dr)
                                    End If
                                End If
                            End If
                        Next
                    End With

                    'ここからが本領発揮
                    Dim vw As DataView = New DataView(dt)
                    ' ToTable with distinct set yields one row per unique combination of the
                    ' fifteen key columns, dropping the quantity columns.
                    dtSum = vw.ToTable(bDistinct, strColNames)
                    ' Total columns appended to receive each group's sums.
                    dtSum.Columns.Add("SUM_Old_INSU", GetType(Decimal))
                    dtSum.Columns.Add("SUM_Old_JUR", GetType(Decimal))
                    dtSum.Columns.Add("SUM_New_INSU", GetType(Decimal))
                    dtSum.Columns.Add("SUM_New_JUR", GetType(Decimal))

                    For Each drx As DataRow In dtSum.Rows
                        Dim strExp As String
                        ' The filter restates all fifteen key columns as quoted literals, which
                        ' the DataTable expression engine compares against the typed columns.
                        ' Single quotes inside LOT_NO are doubled so the literal stays well
                        ' formed.
                        strExp = String.Format("SOUKO_CD = '{0}' AND HIN_CD = '{1}' AND SUNPOU_1 = '{2}' AND SUNPOU_2 = '{3}' AND SUNPOU_3 = '{4}' AND SUNPOU_4 = '{5}' AND BIKOU = '{6}' AND MILL_NO = '{7}' AND KIKAKU = '{8}' AND LOT_IN_YMD = '{9}' AND LOT_SUR_GENTANKA = '{10}' AND LOT_JUR_GENTANKA = '{11}' AND LOT_NO = '{12}' AND LOT_RENBAN = '{13}' AND NEW_LOT_RENBAN = '{14}'", _
                                                drx("SOUKO_CD") _
                                                , drx("HIN_CD") _
                                                , drx("SUNPOU_1") _
                                                , drx("SUNPOU_2") _
                                                , drx("SUNPOU_3") _
                                                , drx("SUNPOU_4") _
                                                , drx("BIKOU") _
                                                , drx("MILL_NO") _
                                                , drx("KIKAKU") _
                                                , drx("LOT_IN_YMD") _
                                                , drx("LOT_SUR_GENTANKA") _
                                                , drx("LOT_JUR_GENTANKA") _
                                                , drx("LOT_NO").ToString().Replace("'", "''") _
                                                , drx("LOT_RENBAN") _
                                                , drx("NEW_LOT_RENBAN") _
                                                )
                        ' Each Compute sums one quantity column over the rows matching the group's
                        ' filter. Example: a saved Z row with Old_INSU -5 and a first-pass grid
                        ' row with New_INSU -5 under the same key give SUM_Old_INSU -5 and
                        ' SUM_New_INSU -5.
                        drx("SUM_Old_INSU") = dt.Compute("SUM(Old_INSU)", strExp)
                        drx("SUM_Old_JUR") = dt.Compute("SUM(Old_JUR)", strExp)
                        drx("SUM_New_INSU") = dt.Compute("SUM(New_INSU)", strExp)
                        drx("SUM_New_JUR") = dt.Compute("SUM(New_JUR)", strExp)

                    Next
                    ' The only place PO_dt receives a table.
                    PO_dt = dtSum

                Case Else
            End Select

            ' 0 is also returned when PO_dt was left Nothing.
            CalcAllLotZaiko = 0

        Catch ex As Exception
            ' Frame 0 is this method, so the message ends with this class and the method's name.
            Dim currentFrame As StackFrame = New StackTrace().GetFrame(0)

            ' The result stays -255 and the message is left for the caller to show.
            PO_ErrMsg = ex.Message() + vbCrLf + vbCrLf + currentFrame.GetMethod().ReflectedType.ToString() + vbCrLf + currentFrame.GetMethod().Name

        End Try
    End Function
    ''' <summary>
    ''' Opens the lot stock lookup for the grid entry starting at PI_FirstRow. Returns 0 when the
    ''' lookup returns 0 and 100 when it returns 100. Any other lookup result or failure gives -255,
    ''' and PO_SelLot is cleared on every non-zero return.
    ''' </summary>
    Private Function ShowLotZaikoBox(ByVal PI_FirstRow As Integer _
                                    , ByVal PI_CanSelect As Boolean _
                                    , ByRef PO_SelLot As FK13Lot.gtypFK13SelLot _
                                    , ByVal PI_KeyDownF3 As Boolean _
                                    , Optional ByVal PI_SearchLotNo As String = "" _
                                    ) _
                                    As Integer
        '************************************************************************************************
        '*  機能      : 36：在庫一覧
        '*
        '*  返り値    : Long  0:正常終了
        '*
        '*  機能      :同一品番のロット在庫を一覧表示する.選択された行を返す.
        '*
        '************************************************************************************************

        ShowLotZaikoBox = -255

        Dim wRtn As Integer
        ' Filled either by CalcAllLotZaiko or by the Catch block; a non-empty value is shown in
        ' the Finally block.
        Dim wErrMsg As String = ""
        Dim wLOT_RENBAN As Integer

        Dim typFK36ZaikoArg As New FK13Lot.gtypFK13LotZaikoArg

        Try
            ' Cleared up front so that every failure path leaves the selection empty.
            PO_SelLot.Initialize()
            typFK36ZaikoArg.Initialize()
            With m_SpdInfo
                ' The entry is read with the same field offsets CalcAllLotZaiko uses for its first
                ' pass: item field 3, dimensions 7 to 10, warehouse field 5.
                typFK36ZaikoArg.HIN_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(3).Dan, .Fld(3).Retu)
                typFK36ZaikoArg.SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu)
                typFK36ZaikoArg.SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu)
                typFK36ZaikoArg.SUNPOU_3 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu)
                typFK36ZaikoArg.SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu)
                typFK36ZaikoArg.HIN_NM1 = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(4).Dan, .Fld(4).Retu)
                typFK36ZaikoArg.HIN_NM2 = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(42).Dan, .Fld(42).Retu)
                typFK36ZaikoArg.SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(5).Dan, .Fld(5).Retu)
                typFK36ZaikoArg.SOUKO_RM = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(6).Dan, .Fld(6).Retu)

                ' The entry's lot sequence serves both as the lookup's initial selection and as
                ' its lot sequence.
                wLOT_RENBAN = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(2).Dan, .Fld(2).Retu)
                typFK36ZaikoArg.SUR_KANRI_KBN = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Fld(55).Dan, .Fld(55).Retu)
                '2012.09.28 FKLT-50 <<<<

                typFK36ZaikoArg.SearchLotNo = PI_SearchLotNo

                typFK36ZaikoArg.CanSelect = PI_CanSelect
                typFK36ZaikoArg.InitSel_LOT_RENBAN = wLOT_RENBAN
                typFK36ZaikoArg.LOT_RENBAN = wLOT_RENBAN
                ' The slip date text is passed as typed, without checking.
                typFK36ZaikoArg.DEN_YMD = Me.txtDenYmd.Text

                typFK36ZaikoArg.KeyDownF3 = PI_KeyDownF3
            End With

            Dim dtMainSpdInfo As New DataTable

            '画面在庫取得
            wRtn = CalcAllLotZaiko(typFK36ZaikoArg.HIN_CD, typFK36ZaikoArg.SOUKO_CD, typFK36ZaikoArg.dtMainSpdInfo, wErrMsg)
            ' CalcAllLotZaiko writes its table straight into the argument's dtMainSpdInfo. On
            ' failure, Exit Function still runs the Finally block, which shows the message, and
            ' the result stays -255.
            If wRtn < 0 Then
                Exit Function
            End If


            ' The lookup receives the form, the filled argument and PO_SelLot to fill with the
            ' chosen lot.
            wRtn = FK13Lot.ShowSansyo(Me, typFK36ZaikoArg, PO_SelLot, 0, False)
            Select Case wRtn
                Case 0

                ' A 100 from the lookup is passed on, with the selection cleared.
                Case 100
                    ShowLotZaikoBox = 100
                    PO_SelLot.Initialize()
                    Exit Function
                ' Any other code clears the selection and leaves the result at -255.
                Case Else
                    PO_SelLot.Initialize()
                    Exit Function
            End Select


            ' Reached only when the lookup returned 0, with PO_SelLot as the lookup filled it.
            ShowLotZaikoBox = 0

        Catch ex As Exception
            Dim currentFrame As StackFrame = New StackTrace().GetFrame(0)
            ' The exception text replaces any earlier message; the frame is this method's, so its
            ' name ends the text.
            wErrMsg = ex.Message() + vbCrLf + vbCrLf + currentFrame.GetMethod().ReflectedType.ToString() + vbCrLf + currentFrame.GetMethod().Name

        Finally
            ' Both failure routes show their message here in a warning box; the caller sees only
            ' the -255 result.
            If wErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(wErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try

    End Function

End Class
