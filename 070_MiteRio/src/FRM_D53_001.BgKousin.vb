' Sets cell editability and row numbering on the multi-row grid spd1_Main, and starts a background
' registration from it. Each record takes m_SpdInfo.DanSuu grid rows, and each field i sits at row
' offset Fld(i).Dan and column Fld(i).Retu from the record's first row. SpdAddNewRow stores a
' position in m_SpdHideFldLst in the hidden cell Fld(25), and SpdSetCellState_OneLine reads that
' entry back, so a record must be added before its state is set. Every method catches its own
' exceptions and shows them in a message box in Finally instead of rethrowing.
Imports FarPoint.Win.Spread
Imports Microsoft.VisualBasic.FileIO
Imports System.ComponentModel
Imports GrapeCity.Win
Partial Public Class FRM_D53_001
    Inherits FRM_COM01_001






    ''' <summary>
    ''' Applies the delete checkbox (Fld(0)) to one record block starting at PI_FirstRow. Checked:
    ''' every cell to the right of the checkbox, on all DanSuu rows, is made non-editable and
    ''' painted spdDeathRowBackColor. Unchecked: SpdSetCellState_OneLine decides editability field
    ''' by field again. In both cases the row headers are renumbered.
    ''' </summary>
    Private Sub SpdInput_On_DelChk(PI_FirstRow As Integer)

        Dim CurMsg As String = ""

        Try

            With m_SpdInfo
                ' The checkbox is on row PI_FirstRow + Fld(0).Dan; e.g. with DanSuu = 2 and
                ' PI_FirstRow = 4 the loop below covers rows 4 and 5.
                If SpdComm.GetCellValue_Boolean(spd1_Main, PI_FirstRow + .Fld(0).Dan, .Fld(0).Retu) = True Then

                    For RowNo As Integer = PI_FirstRow To PI_FirstRow + .DanSuu - 1

                        For colno As Integer = .Fld(0).Retu + 1 To .ColCnt_Dsp - 1

                            SpdComm.SetCellState_Editable(spd1_Main, RowNo, colno, False)
                        Next

                    Next

                    ' The range runs from the column after the checkbox to the last displayed
                    ' column ColCnt_Dsp - 1, across the whole block.
                    spd1_Main.Cells(PI_FirstRow, .Fld(0).Retu + 1, PI_FirstRow + .DanSuu - 1, .ColCnt_Dsp - 1).BackColor = SpdComm.spdDeathRowBackColor

                Else


                    ' The whole block is painted the locked color first, and only then is
                    ' editability worked out per field.
                    spd1_Main.Cells(PI_FirstRow, .Fld(0).Retu + 1, PI_FirstRow + .DanSuu - 1, .ColCnt_Dsp - 1).BackColor = CtlDef.lockedBackColor
                    SpdSetCellState_OneLine(PI_FirstRow)

                End If

                ' Needed after both branches, because a checked record loses its number and an
                ' unchecked one takes one back.
                SpdReNumber()

            End With

        Catch ex As Exception

            ' Frame 0 of a new StackTrace is the current method, so the message names this class
            ' and method, not where the exception was thrown.
            Dim stTrace = New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)

            CurMsg = ex.Message + vbCrLf + vbCrLf + stFrame.GetMethod().ReflectedType.ToString() + vbCrLf + stFrame.GetMethod().Name

        Finally

            ' CurMsg is non-empty only when the Catch block ran, so a message box appears only on
            ' failure.
            If Not CurMsg = "" Then

                MessageBox.Show(CurMsg, C_GAMEN_NAME, _
                   MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
        End Try

    End Sub


    ''' <summary>
    ''' Inserts a new record block at PI_RowPos and appends a hidden-field entry for it. The entry's
    ''' list position is written into hidden cell Fld(25), which links the grid record to its entry.
    ''' Fld(0) and Fld(9) start locked and non-editable.
    ''' </summary>
    Private Sub SpdAddNewRow(PI_RowPos As Integer)

        Dim CurMsg As String = ""

        Dim NewSpdHideFld As typSpdHideFld
        NewSpdHideFld = Nothing
        Try

            SpdComm2.AddNewRow(m_SpdInfo, spd1_Main, PI_RowPos, SpdComm2.cellBorderType.Meisai_Top, "*")

            '隠し項目リストに要素を追加
            NewSpdHideFld.Initialize()
            ' The entry goes at the end, so its position is Count - 1; e.g. with 3 entries
            ' already, the new record stores 3. Rows keep these positions, so entries must not be
            ' removed or reordered while rows still point at them.
            m_SpdHideFldLst.Add(NewSpdHideFld)

            '行インデックス番号
            With m_SpdInfo.Fld(25)
                SpdComm.SetCellValue_Integer(spd1_Main, PI_RowPos + .Dan, .Retu, m_SpdHideFldLst.Count - 1, False)
            End With

            With m_SpdInfo.Fld(0)
                ' Locked and the editable state are both set, so the cell cannot be changed either
                ' way.
                spd1_Main.Cells(PI_RowPos + .Dan, .Retu).Locked = True
                SpdComm.SetCellState_Editable(spd1_Main, PI_RowPos + .Dan, .Retu, False)
            End With

            With m_SpdInfo.Fld(9)
                spd1_Main.Cells(PI_RowPos + .Dan, .Retu).Locked = True
                SpdComm.SetCellState_Editable(spd1_Main, PI_RowPos + .Dan, .Retu, False)
            End With


        Catch ex As Exception

            Dim stTrace = New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)

            CurMsg = ex.Message + vbCrLf + vbCrLf + stFrame.GetMethod().ReflectedType.ToString() + vbCrLf + stFrame.GetMethod().Name

        Finally

            If Not CurMsg = "" Then

                MessageBox.Show(CurMsg, C_GAMEN_NAME, _
                   MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
        End Try
    End Sub


    ''' <summary>
    ''' Reads the record's current values, finds its hidden entry through Fld(25), and sets
    ''' editability for every field from those values and the screen permission
    ''' m_GamenKyoka.HenkEdit.
    ''' </summary>
    Private Sub SpdSetCellState_OneLine(PI_FirstRow As Integer)
        '１行のリストセル状態の設定

        Dim CurMsg As String = ""
        ' Stays True unless all of these hold: the lease end date is non-blank, SEIQ_KAKUTEI_YMD
        ' is non-blank, the lease end is not after it, and ReadLEASE_END_AKA_FL is 0. When False,
        ' fields 1, 7, 9, 10 and 11 stay read-only even with HenkEdit.
        Dim IsLeaseEndOld As Boolean = True


        Dim strKanjyoKamokmRyakuSV As String
        Dim decYakuAmount, decSeiAmount, decZei, decCommentAmount As Decimal
        Dim decAmount18, decAmount20, decAmount22, decAmount24 As Decimal
        Dim strNSKaisiYmd As String
        Dim bln_Zei_Locked As Boolean
        Dim wHideFld As typSpdHideFld
        Dim wHideFldRowIdx As Integer
        wHideFld = Nothing

        Try

            With m_SpdInfo

                strKanjyoKamokmRyakuSV = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(1).Dan, .Fld(1).Retu)
                decYakuAmount = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(10).Dan, .Fld(10).Retu)
                strNSKaisiYmd = SpdComm.GetCellValue_Date(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu)
                decSeiAmount = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(13).Dan, .Fld(13).Retu)
                decZei = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(15).Dan, .Fld(15).Retu)
                decCommentAmount = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu)
                decAmount18 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(18).Dan, .Fld(18).Retu)
                decAmount20 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu)
                decAmount22 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(22).Dan, .Fld(22).Retu)
                decAmount24 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(24).Dan, .Fld(24).Retu)
                bln_Zei_Locked = SpdComm.GetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu)

                wHideFldRowIdx = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(25).Dan, m_SpdInfo.Fld(25).Retu)

                ' The position comes from the cell SpdAddNewRow filled; an out-of-range value
                ' raises an exception, and the Catch below reports it.
                wHideFld = m_SpdHideFldLst(wHideFldRowIdx)

            End With

            If Not Trim(wHideFld.ReadLeaseEndYmd) = "" Then

                If Not Trim(g_Toksk.SEIQ_KAKUTEI_YMD) = "" Then

                    ' Compared as strings, which gives date order only when both values use the
                    ' same fixed-width digit format.
                    If Trim(wHideFld.ReadLeaseEndYmd) <= g_Toksk.SEIQ_KAKUTEI_YMD Then

                        If wHideFld.ReadLEASE_END_AKA_FL = 0 Then

                            '（伝票に、リース終了日が変わる明細が含まれていると）リース終了日は変更不可
                            '（伝票に、リース終了日が変わる明細が含まれていないと）リース終了日は変更可

                            IsLeaseEndOld = False

                        End If

                    End If

                End If

            End If


            ' Field 1 is read-only when either condition applies: direct sales is Nasi and any of
            ' the three SEIBIURI data numbers is positive, or related SeibiHd data exists and this
            ' entry's SeibiCnt is above zero. Otherwise it needs both HenkEdit and IsLeaseEndOld.
            If gunyKENSYU_DIRECT_URI = FKDef.genmKyokaKbn.Nasi AndAlso (wHideFld.MESSON_SEIBIURI_DATA_NO > 0 Or wHideFld.ZENSON_SEIBIURI_DATA_NO > 0 Or wHideFld.SEIBI_SEIBIURI_DATA_NO > 0) Then

                '誰かが整備売上を入れている場合
                With m_SpdInfo.Fld(1)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                End With

            ElseIf m_KanrenExist.SeibiHd And wHideFld.SeibiCnt > 0 Then

                '誰かが整備売上を入れている場合
                With m_SpdInfo.Fld(1)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                End With


            Else

                With m_SpdInfo.Fld(1)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, m_GamenKyoka.HenkEdit AndAlso IsLeaseEndOld = True)
                End With

            End If


            ' Fields 2 to 6, 8 and 18 are made read-only on every call, whatever the record holds.
            With m_SpdInfo.Fld(2)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
            End With

            With m_SpdInfo.Fld(3)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
            End With


            With m_SpdInfo.Fld(4)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
            End With

            With m_SpdInfo.Fld(5)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
            End With

            With m_SpdInfo.Fld(6)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
            End With


            With m_SpdInfo.Fld(8)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
            End With


            With m_SpdInfo.Fld(18)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
            End With

            ' Switches on the text of field 1. When it is blank, fields 7, 9, 10 and 11 are
            ' read-only and 9 is also locked. Any other text lets them follow HenkEdit and
            ' IsLeaseEndOld.
            Select Case strKanjyoKamokmRyakuSV
                Case ""
                    With m_SpdInfo.Fld(10)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                    End With


                    With m_SpdInfo.Fld(7)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                    End With

                    With m_SpdInfo.Fld(9)
                        spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = True
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                    End With


                    With m_SpdInfo.Fld(11)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                    End With

                Case Else

                    With m_SpdInfo.Fld(10)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, m_GamenKyoka.HenkEdit AndAlso IsLeaseEndOld = True)
                    End With


                    With m_SpdInfo.Fld(7)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, m_GamenKyoka.HenkEdit AndAlso IsLeaseEndOld = True)
                    End With

                    With m_SpdInfo.Fld(9)

                        ' Field 9 also needs strNSKaisiYmd to sort after the converted billing
                        ' date, compared as strings. Editable and Locked are always set together
                        ' here, so the two never disagree.
                        If strNSKaisiYmd > Com06.Com06_99toDD(g_Toksk.SEIQ_KAKUTEI_YMD) AndAlso m_GamenKyoka.HenkEdit AndAlso IsLeaseEndOld = True Then

                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                            spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = False

                        Else
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                            spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = True
                        End If
                    End With

                    With m_SpdInfo.Fld(11)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, m_GamenKyoka.HenkEdit AndAlso IsLeaseEndOld = True)
                    End With

            End Select


            ' Field 10 (decYakuAmount) controls fields 12 to 24. When it is zero, all of them
            ' except 18 become read-only, and the field 17 text is cleared.
            If decYakuAmount = 0 Then


                With m_SpdInfo.Fld(12)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                End With

                With m_SpdInfo.Fld(13)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                End With

                With m_SpdInfo.Fld(14)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                End With

                With m_SpdInfo.Fld(15)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                End With

                With m_SpdInfo.Fld(16)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                End With

                With m_SpdInfo.Fld(17)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                    ' Field 17's text changes with the amount: empty here, "詳細" in the other
                    ' branch.
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "", True)
                End With

                With m_SpdInfo.Fld(19)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                End With

                With m_SpdInfo.Fld(20)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                End With

                With m_SpdInfo.Fld(21)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                End With

                With m_SpdInfo.Fld(22)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                End With

                With m_SpdInfo.Fld(23)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                End With

                With m_SpdInfo.Fld(24)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                End With

            Else

                ' Fields 12, 14, 19, 21 and 23 become editable only when the next field's amount
                ' is nonzero; e.g. decSeiAmount (field 13) = 0 leaves field 12 read-only.
                With m_SpdInfo.Fld(12)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, (decSeiAmount <> 0))
                End With

                ' Same rule as field 1: with direct sales Nasi, a positive MESSON data number
                ' locks field 13, and a positive ZENSON one locks field 15 below.
                If gunyKENSYU_DIRECT_URI = FKDef.genmKyokaKbn.Nasi AndAlso wHideFld.MESSON_SEIBIURI_DATA_NO > 0 Then

                    With m_SpdInfo.Fld(13)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                    End With

                Else

                    With m_SpdInfo.Fld(13)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                    End With

                End If

                With m_SpdInfo.Fld(14)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, (decZei <> 0))
                End With

                If gunyKENSYU_DIRECT_URI = FKDef.genmKyokaKbn.Nasi AndAlso wHideFld.ZENSON_SEIBIURI_DATA_NO > 0 Then

                    With m_SpdInfo.Fld(15)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, False)
                    End With

                Else

                    With m_SpdInfo.Fld(15)
                        SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                    End With

                End If

                ' Field 17 becomes editable and gets its label only when there is a nonzero amount
                ' in field 10.
                With m_SpdInfo.Fld(17)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu, "詳細", True)
                End With

                With m_SpdInfo.Fld(16)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                End With

                With m_SpdInfo.Fld(19)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, (decAmount20 <> 0))
                End With

                With m_SpdInfo.Fld(20)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                End With

                With m_SpdInfo.Fld(21)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, (decAmount22 <> 0))
                End With


                With m_SpdInfo.Fld(22)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                End With


                With m_SpdInfo.Fld(23)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, (decAmount24 <> 0))
                End With

                With m_SpdInfo.Fld(24)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                End With


            End If


        Catch ex As Exception

            Dim stTrace = New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)

            CurMsg = ex.Message + vbCrLf + vbCrLf + stFrame.GetMethod().ReflectedType.ToString() + vbCrLf + stFrame.GetMethod().Name

        Finally

            If Not CurMsg = "" Then

                MessageBox.Show(CurMsg, C_GAMEN_NAME, _
                   MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
        End Try
    End Sub


    ''' <summary>
    ''' Writes a running number into the header of each record's first row, starting at 1, and
    ''' blanks the header of every record whose delete checkbox is on. E.g. DanSuu = 2 and RowCount
    ''' = 6 visit rows 0, 2 and 4; if the record at row 2 is checked, the headers read 1, blank, 2.
    ''' </summary>
    Private Sub SpdReNumber()

        Dim strMsg As String = ""
        Dim Numbering As Integer = 0
        Try

            Dim lngLastRow As Integer = spd1_Main.RowCount - 1

            With m_SpdInfo

                ' The upper bound RowCount - DanSuu is where the last full record starts, so a
                ' trailing partial block gets no number.
                For lngRow As Integer = 0 To lngLastRow - .DanSuu + 1 Step .DanSuu

                    If SpdComm.GetCellValue_Boolean(spd1_Main, lngRow + .Fld(0).Dan, .Fld(0).Retu) = True Then

                        'グレーアウトした行は空にする
                        spd1_Main.RowHeader.Cells(lngRow, 0).Value = ""

                    Else

                        '次の通番(採番)
                        Numbering += 1

                        '行(番号)
                        spd1_Main.RowHeader.Cells(lngRow, 0).Value = Numbering

                    End If

                Next

            End With

        Catch ex As Exception

            Dim stTrace = New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)

            strMsg = ex.Message + vbCrLf + vbCrLf + stFrame.GetMethod().ReflectedType.ToString() + vbCrLf + stFrame.GetMethod().Name

        Finally

            If Not strMsg = "" Then

                MessageBox.Show(strMsg, C_GAMEN_NAME, _
                   MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
        End Try
    End Sub


    ''' <summary>
    ''' Validates the grid and header, builds the update and sales lists, and then starts bgwKousin
    ''' with a DataInsert task. Each step returns nonzero on failure and ends the method early. Exit
    ''' Sub inside Try still runs Finally, which records an Err result with Msg and the focus
    ''' target, then calls SubAfterKousinBtn.
    ''' </summary>
    Private Sub SubDataInsert()

        Dim Msg As String = ""
        Dim WarningMsg As String = ""
        Dim Ctl As Control = Nothing
        Dim FocusRow As Integer = -1
        Dim FocusCol As Integer = -1
        Dim CurUpdateStartFlg As Boolean = False

        Try

            ' These flags are reset on every run, so the checks further down see only what the
            ' calls in this run have set.
            m_bLetSokudenKensyu = False

            m_BgSeibiUri = False
            m_BgUnchinHanbaiUri = False


            m_KensyuNew.Initialize()

            CellUpdateFromEditor(btnF5)

            ' The form stays disabled on every exit path from here; this method never re-enables
            ' it.
            Me.Enabled = False

            If ReadSpdToList(Msg) <> 0 Then Exit Sub
            If ErrCheck_2(Ctl, FocusRow, FocusCol, Msg) <> 0 Then Exit Sub

            ' Warnings do not stop the run by themselves; the user is asked to confirm.
            If WarningCheck_2(WarningMsg, Msg) <> 0 Then Exit Sub
            If Not WarningMsg = "" Then

                WarningMsg += vbCrLf

                ' No is the default button, and any answer other than Yes cancels. That path also
                ' goes through Finally, with whatever text Msg holds at that moment.
                If MessageBox.Show(WarningMsg + "この内容で登録しますか？", C_GAMEN_NAME, _
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then Exit Sub

            End If

            If ReadHdControlsToStruct(Msg) <> 0 Then Exit Sub

            '在庫チェック
            If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                ' The stock check runs only when warehouse use is Ari and gunyCHECK_ZAIKO is
                ' nonzero. Unlike the other checks, it cancels only on a negative return.
                If gunyCHECK_ZAIKO <> 0 Then
                    If Souko_ZaikoCheck(Ctl, FocusRow, FocusCol, Msg) < 0 Then Exit Sub
                End If
            End If


            If HenkListMake(Ctl, FocusRow, FocusCol, Msg) <> 0 Then Exit Sub

            If UriListMake_Rental(Msg) <> 0 Then Exit Sub

            '運賃・販売売上リスト作成
            If m_BgUnchinHanbaiUri Then
                If UriListMake_UnchinHanbai(Msg) <> 0 Then Exit Sub
            End If


            If gunyKENSYU_DIRECT_URI = FKDef.genmKyokaKbn.Ari Then

                '整備売上リスト作成
                If m_BgSeibiUri Then
                    If UriListMake_Seibi(Msg) <> 0 Then Exit Sub
                End If

            End If


            ' The checkbox is read only after every check and list build has passed, right before
            ' the background task is prepared.
            m_bLetSokudenKensyu = chkSokudenKensyu.Checked


            With m_BgKousin

                .Initialize()

                .TaskType = bgKousinType.DataInsert
                ' The maintenance timestamp comes from the server clock, not the local PC.
                .MntYmd = FK01.gcnnMain.GetSvrTime(False)

            End With

            m_BgKick_WithWait.Initialize()
            bgwKousin.RunWorkerAsync()

            ' Set only after RunWorkerAsync returns without an exception. If it throws, the Catch
            ' fills Msg and Finally reports it as an error result.
            CurUpdateStartFlg = True

        Catch ex As Exception

            Dim stTrace = New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)

            Msg = ex.Message + vbCrLf + vbCrLf + stFrame.GetMethod().ReflectedType.ToString() + vbCrLf + stFrame.GetMethod().Name

        Finally

            ' Finally handles only the paths where the background task never started; a started
            ' task reports its result elsewhere.
            If Not CurUpdateStartFlg Then

                With m_BgKousin

                    .Initialize()

                    .TaskType = bgKousinType.DataInsert
                    .Result = bgKousinResult.Err
                    .ErrMsg = Msg
                    .FocusRow = FocusRow
                    .FocusCol = FocusCol
                    .FocusCtl = Ctl

                    SubAfterKousinBtn()

                End With

            End If

        End Try

    End Sub

End Class
