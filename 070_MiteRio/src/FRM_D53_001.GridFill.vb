' Fills the main grid spd1_Main from a list of inspection detail records and returns 0, or -255
' with PO_ErrMsg set if anything throws. Each record becomes one logical row of m_SpdInfo.DanSuu
' sheet rows, placed at Dan offsets from its first row. Values that are not displayed go into the
' m_SpdHideFldLst entry whose index is read from the row's Fld(25) cell. After the rows are
' loaded, the screen's permissions decide whether the grid is locked or gets a blank entry row.
' Last, the cursor moves to the item code cell of the first row.
Imports System.Reflection
Imports FarPoint.Win
Imports FarPoint.Win.Spread

Partial Public Class FRM_D53_001
    Inherits FRM_COM01_001

#Region "変数"

#End Region

#Region "List⇒Spread転記"
    Private Function SetSpdFromList(ByVal PI_Bd As List(Of CLS_D53_Kensyu.gtypKensyuBd), ByRef PO_ErrMsg As String) As Integer

        ' Assigning the return value first means any exception caught below leaves -255; 0 is set
        ' only after every step succeeds.
        SetSpdFromList = -255
        Dim i As Integer, ii As Integer
        Dim lIdx As Integer
        Dim lSpdHideFld As typSpdHideFld = Nothing

        Try
            PO_ErrMsg = ""

            ' The sheet rows and the hidden-field list are emptied together, so the indexes stored
            ' in Fld(25) and the list slots start again from zero.
            spd1_Main.RowCount = 0
            m_SpdHideFldLst.Clear()

            With m_SpdInfo
                For i = 0 To PI_Bd.Count - 1
                    ' Each record appends a new logical row at the current end, and the rows are
                    ' renumbered right after.
                    SpdAddNewRow(spd1_Main.RowCount)
                    SpdReNumber()

                    ' ii is the first sheet row of logical row i, computed from i rather than
                    ' RowCount, so each SpdAddNewRow call is expected to add exactly DanSuu rows;
                    ' e.g. DanSuu 2 and i 3 give ii 6, and a field with Dan 1 lands on sheet row
                    ' 7.
                    ii = i * .DanSuu

                    ' The hidden-field slot for this row is found through the index held in its
                    ' Fld(25) cell; if that index is not in m_SpdHideFldLst, the indexer throws
                    ' and the method returns -255.
                    lIdx = SpdComm.GetCellValue_Integer(spd1_Main, ii + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu)
                    lSpdHideFld = m_SpdHideFldLst(lIdx)

                    '選択フラグ
                    SpdComm.SetCellValue_Boolean(spd1_Main, ii + .Fld(0).Dan, .Fld(0).Retu, False, False)
                    '詳細品名(コード) 数量 
                    SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(1).Dan, .Fld(1).Retu, PI_Bd(i).HIN_CD, False)
                    SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(2).Dan, .Fld(2).Retu, PI_Bd(i).HIN_NM1, False)
                    SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(3).Dan, .Fld(3).Retu, PI_Bd(i).KIKAKU, False)
                    SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(4).Dan, .Fld(4).Retu, PI_Bd(i).Sirsk_SIRSK_RM, False)
                    SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(5).Dan, .Fld(5).Retu, PI_Bd(i).D07_JYU_NO, False)


                    ' A line number of "0" is shown as an empty cell instead of 0.
                    If PI_Bd(i).D07_LINE_NO = "0" Then
                        SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(6).Dan, .Fld(6).Retu, "", False)
                    Else
                        SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(6).Dan, .Fld(6).Retu, PI_Bd(i).D07_LINE_NO, False)
                    End If

                    ' With an order number present (not blank after Trim), the remaining quantity
                    ' linked to the order is shown; otherwise the general remaining quantity is
                    ' shown.
                    If Trim(PI_Bd(i).D07_JYU_NO) <> "" Then
                        SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(8).Dan, .Fld(8).Retu, PI_Bd(i).JyuMeiHenkZanSur, False)
                    Else
                        SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(8).Dan, .Fld(8).Retu, PI_Bd(i).HenkZanSur, False)
                    End If

                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(10).Dan, .Fld(10).Retu, PI_Bd(i).SUR, False)
                    SpdComm.SetCellValue_Date(spd1_Main, ii + .Fld(7).Dan, .Fld(7).Retu, PI_Bd(i).LEASE_END_YMD, False)
                    ' Any nonzero flag value shows as a checked box; only 0 shows unchecked.
                    If PI_Bd(i).LEASE_END_AKA_FL = 0 Then
                        SpdComm.SetCellValue_Boolean(spd1_Main, ii + .Fld(9).Dan, .Fld(9).Retu, False, False)
                    Else
                        SpdComm.SetCellValue_Boolean(spd1_Main, ii + .Fld(9).Dan, .Fld(9).Retu, True, False)
                    End If

                    SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(11).Dan, .Fld(11).Retu, PI_Bd(i).BIKOU, False)

                    'Masason処理
                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(13).Dan, .Fld(13).Retu, PI_Bd(i).MESSON_SUR, False)
                    ' The unit price text is filled only in Edit_1 or Delete_1 mode and only when
                    ' the quantity is above 0; otherwise the cell is left empty. The text is the
                    ' price passed through the Com06 helpers using the display decimal setting
                    ' FK01.gKetaSUR_SYOSU_DISP, with "\" put in front.
                    If (m_Mode = MyMode.Edit_1 OrElse m_Mode = MyMode.Delete_1) _
                                AndAlso PI_Bd(i).MESSON_SUR > 0 Then
                        SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(12).Dan, .Fld(12).Retu, "\" & Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(PI_Bd(i).MESSON_TANKA, FK01.gKetaSUR_SYOSU_DISP)), False)
                    Else
                        SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(12).Dan, .Fld(12).Retu, "", False)
                    End If

                    'Zensonn処理
                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(15).Dan, .Fld(15).Retu, PI_Bd(i).ZENSON_SUR, False)
                    ' Same rule as the price above, applied to the ZENSON quantity and unit price.
                    If (m_Mode = MyMode.Edit_1 OrElse m_Mode = MyMode.Delete_1) _
                                AndAlso PI_Bd(i).ZENSON_SUR > 0 Then
                        SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(14).Dan, .Fld(14).Retu, "\" & Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(PI_Bd(i).ZENSON_TANKA, FK01.gKetaSUR_SYOSU_DISP)), False)
                    Else
                        SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(14).Dan, .Fld(14).Retu, "", False)
                    End If

                    '整備数量最終
                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(16).Dan, .Fld(16).Retu, PI_Bd(i).SEIBI_SUMI_SUR, False)

                    '整備部品情報
                    SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(17).Dan, .Fld(17).Retu, "詳細", False)  '開く
                    ' The Fld(17) button label is set on every row, but in read-only mode it is
                    ' only unlocked when this total is nonzero.
                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(18).Dan, .Fld(18).Retu, PI_Bd(i).SumSeibiSur, False)

                    ' Each of the three in-house items fills its quantity cell, and its "詳細" label
                    ' only when that quantity is above 0.
                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(20).Dan, .Fld(20).Retu, PI_Bd(i).SYANAI_SEIBI_1_SUR, False)
                    If PI_Bd(i).SYANAI_SEIBI_1_SUR > 0 Then
                        SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(19).Dan, .Fld(19).Retu, "詳細", False)  '開く
                    Else
                        SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(19).Dan, .Fld(19).Retu, "", False)
                    End If

                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(22).Dan, .Fld(22).Retu, PI_Bd(i).SYANAI_SEIBI_2_SUR, False)
                    If PI_Bd(i).SYANAI_SEIBI_2_SUR > 0 Then
                        SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(21).Dan, .Fld(21).Retu, "詳細", False)  '開く
                    Else
                        SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(21).Dan, .Fld(21).Retu, "", False)
                    End If

                    SpdComm.SetCellValue_Decimal(spd1_Main, ii + .Fld(24).Dan, .Fld(24).Retu, PI_Bd(i).SYANAI_SEIBI_3_SUR, False)
                    If PI_Bd(i).SYANAI_SEIBI_3_SUR > 0 Then
                        SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(23).Dan, .Fld(23).Retu, "詳細", False)  '開く
                    Else
                        SpdComm.SetCellValue_String(spd1_Main, ii + .Fld(23).Dan, .Fld(23).Retu, "", False)
                    End If

                    '非表示項目（数量を除く項目は読込み時の値をそのままセットする）
                    lSpdHideFld.KENSYU_MEI_SEQ = PI_Bd(i).KENSYU_MEI_SEQ
                    lSpdHideFld.SIRSK_CD = PI_Bd(i).SIRSK_CD
                    lSpdHideFld.JDATA_NO = PI_Bd(i).JDATA_NO
                    lSpdHideFld.JMEI_SEQ = PI_Bd(i).JMEI_SEQ

                    ' The read-time copy and the current lease-end flag get the same value here,
                    ' so they start out equal.
                    lSpdHideFld.ReadLeaseEndYmd = PI_Bd(i).LEASE_END_YMD
                    lSpdHideFld.ReadLEASE_END_AKA_FL = PI_Bd(i).LEASE_END_AKA_FL
                    lSpdHideFld.LEASE_END_AKA_FL = PI_Bd(i).LEASE_END_AKA_FL


                    lSpdHideFld.UriDenCnt = PI_Bd(i).UriDenCnt

                    lSpdHideFld.MESSON_HIN_CD = PI_Bd(i).MESSON_HIN_CD
                    lSpdHideFld.MESSON_HIN_NM = PI_Bd(i).MESSON_HIN_NM
                    lSpdHideFld.MESSON_TANKA = PI_Bd(i).MESSON_TANKA
                    lSpdHideFld.MESSON_GENTANKA = PI_Bd(i).MESSON_GENTANKA
                    lSpdHideFld.MESSON_BIKOU = PI_Bd(i).MESSON_BIKOU
                    lSpdHideFld.MESSON_SIRSK_CD = PI_Bd(i).MESSON_SIRSK_CD
                    lSpdHideFld.MESSON_SEIBIURI_DATA_NO = PI_Bd(i).MESSON_SEIBIURI_DATA_NO
                    lSpdHideFld.ZENSON_HIN_CD = PI_Bd(i).ZENSON_HIN_CD
                    lSpdHideFld.ZENSON_HIN_NM = PI_Bd(i).ZENSON_HIN_NM
                    lSpdHideFld.ZENSON_TANKA = PI_Bd(i).ZENSON_TANKA
                    lSpdHideFld.ZENSON_GENTANKA = PI_Bd(i).ZENSON_GENTANKA
                    lSpdHideFld.ZENSON_BIKOU = PI_Bd(i).ZENSON_BIKOU
                    lSpdHideFld.ZENSON_SIRSK_CD = PI_Bd(i).ZENSON_SIRSK_CD
                    lSpdHideFld.ZENSON_SEIBIURI_DATA_NO = PI_Bd(i).ZENSON_SEIBIURI_DATA_NO
                    lSpdHideFld.lstSeibi = PI_Bd(i).Bd_Seibi
                    ''整備部品情報
                    lSpdHideFld.SEIBI_SEIBIURI_DATA_NO = PI_Bd(i).SEIBI_SEIBIURI_DATA_NO

                    lSpdHideFld.SYANAI_SEIBI_1_BIKOU = PI_Bd(i).SYANAI_SEIBI_1_BIKOU
                    lSpdHideFld.SYANAI_SEIBI_2_BIKOU = PI_Bd(i).SYANAI_SEIBI_2_BIKOU
                    lSpdHideFld.SYANAI_SEIBI_3_BIKOU = PI_Bd(i).SYANAI_SEIBI_3_BIKOU

                    lSpdHideFld.Hin_ZAIKO_YOUHI = PI_Bd(i).Hin_ZAIKO_YOUHI
                    lSpdHideFld.Hin_SEIBI_BNR_CD = PI_Bd(i).Hin_SEIBI_BNR_CD
                    lSpdHideFld.Hin_SEIBI_BNR_NM = PI_Bd(i).Hin_SEIBI_BNR_NM

                    lSpdHideFld.SeibiCnt = PI_Bd(i).SeibiDenCnt

                    ' The filled record is written back to the slot it came from, so the list
                    ' holds the new values even if typSpdHideFld is a value type.
                    m_SpdHideFldLst(lIdx) = lSpdHideFld

                    ''明細編集可否
                    Dim lKeijyoKahi As Boolean = True

                    '請求確定日以前のリース一括車両かつ、リース一括車両が赤色であれば、計上不可
                    If Trim(PI_Bd(i).LEASE_END_YMD) <> "" AndAlso _
                             Trim(g_Toksk.SEIQ_KAKUTEI_YMD) <> "" AndAlso PI_Bd(i).LEASE_END_YMD <= g_Toksk.SEIQ_KAKUTEI_YMD AndAlso _
                             PI_Bd(i).LEASE_END_AKA_FL = 0 Then
                        ' The dates are compared as strings, so "<=" follows date order only when
                        ' both values use the same fixed-width format. A non-blank lease end on or
                        ' before a non-blank billing-confirmed date, with the flag at 0, makes the
                        ' row not postable.
                        lKeijyoKahi = False
                    Else
                        lKeijyoKahi = True
                    End If

                    ' Three conditions combined with Or lock the selection checkbox: direct sales
                    ' off (gunyKENSYU_DIRECT_URI = 0) with any of the three sales data numbers
                    ' above 0, no HenkEdit permission, or a row that is not postable. For example,
                    ' ZENSON_SEIBIURI_DATA_NO 5 with direct sales off locks the row even when
                    ' HenkEdit is True.
                    If (gunyKENSYU_DIRECT_URI = 0 AndAlso (PI_Bd(i).MESSON_SEIBIURI_DATA_NO > 0 Or PI_Bd(i).ZENSON_SEIBIURI_DATA_NO > 0 Or PI_Bd(i).SEIBI_SEIBIURI_DATA_NO > 0)) Or m_GamenKyoka.HenkEdit = False Or lKeijyoKahi = False Then
                        '直売上もしくは編集不可であれば編集禁止
                        spd1_Main.Cells(ii + .Fld(0).Dan, .Fld(0).Retu).Locked = True
                        ' The sheet's Locked property and the SpdComm editable state are set as a
                        ' pair, so the two stay in agreement. Every branch below does the same.
                        SpdComm.SetCellState_Editable(spd1_Main, ii + .Fld(0).Dan, .Fld(0).Retu, False)

                    ElseIf m_KanrenExist.SeibiHd AndAlso PI_Bd(i).SeibiDenCnt > 0 Then
                        '関連データで整備発生済であれば、選択不可
                        spd1_Main.Cells(ii + .Fld(0).Dan, .Fld(0).Retu).Locked = True
                        SpdComm.SetCellState_Editable(spd1_Main, ii + .Fld(0).Dan, .Fld(0).Retu, False)
                    Else
                        '選択可能
                        spd1_Main.Cells(ii + .Fld(0).Dan, .Fld(0).Retu).Locked = False
                        SpdComm.SetCellState_Editable(spd1_Main, ii + .Fld(0).Dan, .Fld(0).Retu, True)
                    End If

                    ' Per-row cell states are applied after the checkbox decision, for the same
                    ' first sheet row ii.
                    SpdSetCellState_OneLine(ii)
                Next

                '明細編集可能フラグ
                If m_GamenKyoka.EditValue = False Then
                    ' When values may not be edited, every row and displayed column is locked
                    ' first. Then only the detail buttons and unit prices whose quantities are
                    ' nonzero are unlocked again.
                    With spd1_Main
                        If .RowCount > 0 Then
                            .Cells(0, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1).Locked = True
                            SpdComm.SetCellState(spd1_Main, 0, 0, .RowCount - 1, m_SpdInfo.ColCnt_Dsp - 1, SpdComm.genmCellState.UnEditable_Skip)

                            ' ii is reused here to step through the first sheet row of each
                            ' logical row; e.g. DanSuu 2 and RowCount 6 give ii 0, 2 and 4.
                            For ii = 0 To .RowCount - 1 Step m_SpdInfo.DanSuu

                                Dim lMesson_TankaSur As Decimal = 0
                                Dim lZENSON_TANKASur As Decimal = 0
                                Dim lSeibiSumeSur As Decimal = 0
                                Dim lSYANAI_SEIBI_1_SUR As Decimal = 0
                                Dim lSYANAI_SEIBI_2_SUR As Decimal = 0
                                Dim lSYANAI_SEIBI_3_SUR As Decimal = 0

                                ' The quantities are read back from the grid cells just written,
                                ' not from PI_Bd. Despite its name, this first variable holds the
                                ' Fld(13) quantity, not a price.
                                lMesson_TankaSur = SpdComm.GetCellValue_Decimal(spd1_Main, ii + m_SpdInfo.Fld(13).Dan, m_SpdInfo.Fld(13).Retu)
                                lZENSON_TANKASur = SpdComm.GetCellValue_Decimal(spd1_Main, ii + m_SpdInfo.Fld(15).Dan, m_SpdInfo.Fld(15).Retu)
                                lSeibiSumeSur = SpdComm.GetCellValue_Decimal(spd1_Main, ii + m_SpdInfo.Fld(18).Dan, m_SpdInfo.Fld(18).Retu)
                                lSYANAI_SEIBI_1_SUR = SpdComm.GetCellValue_Decimal(spd1_Main, ii + m_SpdInfo.Fld(20).Dan, m_SpdInfo.Fld(20).Retu)
                                lSYANAI_SEIBI_2_SUR = SpdComm.GetCellValue_Decimal(spd1_Main, ii + m_SpdInfo.Fld(22).Dan, m_SpdInfo.Fld(22).Retu)
                                lSYANAI_SEIBI_3_SUR = SpdComm.GetCellValue_Decimal(spd1_Main, ii + m_SpdInfo.Fld(24).Dan, m_SpdInfo.Fld(24).Retu)

                                With m_SpdInfo.Fld(12)
                                    ' Each button or price cell is unlocked only when its paired
                                    ' quantity is nonzero; a zero quantity leaves it locked from
                                    ' the blanket lock above.
                                    If lMesson_TankaSur <> 0 Then
                                        spd1_Main.Cells(ii + .Dan, .Retu).Locked = False
                                        SpdComm.SetCellState_Editable(spd1_Main, ii + .Dan, .Retu, True)
                                    End If
                                End With
                                With m_SpdInfo.Fld(14)
                                    If lZENSON_TANKASur <> 0 Then
                                        spd1_Main.Cells(ii + .Dan, .Retu).Locked = False
                                        SpdComm.SetCellState_Editable(spd1_Main, ii + .Dan, .Retu, True)
                                    End If
                                End With

                                With m_SpdInfo.Fld(17)
                                    If lSeibiSumeSur <> 0 Then
                                        spd1_Main.Cells(ii + .Dan, .Retu).Locked = False
                                        SpdComm.SetCellState_Editable(spd1_Main, ii + .Dan, .Retu, True)
                                    End If
                                End With
                                With m_SpdInfo.Fld(19)
                                    If lSYANAI_SEIBI_1_SUR <> 0 Then
                                        spd1_Main.Cells(ii + .Dan, .Retu).Locked = False
                                        SpdComm.SetCellState_Editable(spd1_Main, ii + .Dan, .Retu, True)
                                    End If
                                End With
                                With m_SpdInfo.Fld(21)
                                    If lSYANAI_SEIBI_2_SUR <> 0 Then
                                        spd1_Main.Cells(ii + .Dan, .Retu).Locked = False
                                        SpdComm.SetCellState_Editable(spd1_Main, ii + .Dan, .Retu, True)
                                    End If
                                End With

                                With m_SpdInfo.Fld(23)
                                    If lSYANAI_SEIBI_3_SUR <> 0 Then
                                        spd1_Main.Cells(ii + .Dan, .Retu).Locked = False
                                        SpdComm.SetCellState_Editable(spd1_Main, ii + .Dan, .Retu, True)
                                    End If
                                End With

                            Next
                        End If
                    End With

                Else
                    If m_GamenKyoka.HenkEdit Then
                        ' Adds a blank entry row after the loaded rows. This also happens when
                        ' PI_Bd is empty, so the grid then has rows and the cursor step below
                        ' still runs.
                        SpdAddNewRow(spd1_Main.RowCount)
                    End If
                End If
            End With


            '１行目の品名コードへカーソル移動
            If spd1_Main.RowCount > 0 Then
                ' First the view is scrolled to the top-left cell outside the frozen rows and
                ' columns, so the display starts from the top before the real target cell is
                ' chosen.
                With spd1
                    Dim lTopRow As Integer = 0
                    Dim lTopCol As Integer = 0
                    With .ActiveSheet
                        If .FrozenRowCount > 0 Then
                            lTopRow = .FrozenRowCount
                        End If
                        If .FrozenColumnCount > 0 Then
                            lTopCol = .FrozenColumnCount
                        End If
                        .SetActiveCell(lTopRow, lTopCol)
                    End With
                    .ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                End With

                With spd1
                    With m_SpdInfo.Fld(1)
                        ' The target is the item code field of logical row 0, at its Dan offset.
                        ' m_curRow and m_curCol keep this position for the rest of the form.
                        m_curRow = 0 + .Dan
                        m_curCol = .Retu
                    End With
                    .ActiveSheet.SetActiveCell(m_curRow, m_curCol)
                    .ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)

                    ' Opens the cell editor on the chosen cell so input can start at the first
                    ' item code.
                    ShowEditor(m_curRow, m_curCol, False, False)

                End With
            End If

            SetSpdFromList = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message gets the exception
            ' text, a blank line, the declaring class and this method's name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetMethod.Name

            ' Leaving here keeps the -255 assigned at entry as the result.
            Exit Function
        End Try

    End Function

#End Region


End Class
