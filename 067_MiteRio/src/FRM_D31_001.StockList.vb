' Opens a stock list dialog for the record that starts at a given row of spd1_Main and, when a
' warehouse is chosen, writes it back into that record. ShowZaikoItiran loads the shared
' FK13_ZAIKO.m_ZaikoInfo with the record's item code, warehouse and four sunpou values. It then
' walks every record of the sheet to build typZaikoCalc entries whose available quantities are
' adjusted by each line's current and saved NYUUKA_FL. The list goes to a modal FRM_FK13_ZAIKO,
' and the selection is read back from m_ZaikoInfo, so the dialog and this method use that shared
' object as their channel.
Partial Public Class FRM_D31_001
    Inherits FRM_COM01_001
    'ForceValidatesは行わない

#Region "ローカル関数・ローカルサブルーチン"

    ''' <summary>
    ''' 在庫一覧表示
    ''' </summary>
    ''' <param name="PI_FirstRow"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ShowZaikoItiran(ByVal PI_FirstRow As Integer, ByVal PI_CanSelect As Boolean) As Integer

        ' Saved NYUUKA_FL of the current line, looked up in m_SirOld by DATA_NO and MEI_SEQ; it
        ' decides which quantity adjustment applies.
        Dim strNYUUKA_FL_Old As FKDef.genmNyuukaFl

        ' Starts as the failure code and becomes 0 only after the whole Try block runs, so any
        ' caught exception makes the function return -255.
        Dim CommandReturnVal As Integer = -255
        Dim tmpErrMsg As String = ""

        Dim LastDan As Integer
        Dim Dan As Integer

        ' Held outside the Try so that Finally can dispose the dialog if an exception leaves it
        ' open.
        Dim frmZaiko As FRM_FK13_ZAIKO = Nothing

        Dim listZaikoInfo As New List(Of FK13_ZAIKO.typZaikoCalcInfo)
        Dim typZaikoCalc As FK13_ZAIKO.typZaikoCalcInfo
        typZaikoCalc = New FK13_ZAIKO.typZaikoCalcInfo

        Dim intjDATA_NO As Integer
        Dim intjMEI_SEQ As Integer

        Dim bolCANCEL_FL As Boolean

        Dim strDEN_BNR_CD As String

        Dim strNYUUKA_FL As FKDef.genmNyuukaFl

        Dim strSvrYmd As String = ""

        Try

            ' Server date string; the KIJUN_YMD comparisons below order it as a string, which
            ' matches date order only when both values share the same fixed-width format.
            strSvrYmd = FK01.gcnnMain.GetSvrTime(True)

            ' m_ZaikoInfo is shared with the dialog, so it is reset first to keep no selection or
            ' criteria from an earlier call.
            FK13_ZAIKO.m_ZaikoInfo.Initialize()
            FK13_ZAIKO.m_ZaikoInfo.KIJUN_YMD = m_KjnDate.ZaikoKjnYmd

            With m_SpdInfo
                With .Fld(4)
                    ' Each Fld gives a row offset (Dan) inside a record and a column (Retu), so
                    ' PI_FirstRow + .Dan addresses this field of the record whose first row is
                    ' PI_FirstRow.
                    FK13_ZAIKO.m_ZaikoInfo.HIN_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                With .Fld(22)
                    FK13_ZAIKO.m_ZaikoInfo.Soukoinfo.SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                With .Fld(23)
                    FK13_ZAIKO.m_ZaikoInfo.Soukoinfo.SOUKO_RM = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                With .Fld(7)
                    FK13_ZAIKO.m_ZaikoInfo.SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                With .Fld(10)
                    FK13_ZAIKO.m_ZaikoInfo.SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                With .Fld(13)
                    FK13_ZAIKO.m_ZaikoInfo.SUNPOU_3 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                With .Fld(16)
                    FK13_ZAIKO.m_ZaikoInfo.SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu)
                End With

                FK13_ZAIKO.m_ZaikoInfo.ZaikoUnderZeroDisp = False

                FK13_ZAIKO.m_ZaikoInfo.CanSelect = PI_CanSelect

                ' When the slip being edited already has a data number, it is passed as an
                ' exclusion together with a fixed category code.
                If m_Target.DATA_NO <> 0 Then
                    FK13_ZAIKO.m_ZaikoInfo.JOGAI_DEN_BNR_CD = "1"
                    FK13_ZAIKO.m_ZaikoInfo.JOGAI_SIR_DATA_NO = m_Target.DATA_NO
                End If

                ' When row adding is allowed, the last record block is the blank input record and
                ' is left out. Example: RowCount 10, DanSuu 2 gives LastDan 9 - 2 = 7.
                LastDan = spd1_Main.RowCount - 1
                If m_GamenKyoka.RowAdd = True Then
                    LastDan -= .DanSuu
                End If

                listZaikoInfo.Clear()

                ' Steps one record at a time. With LastDan 7 and DanSuu 2 the upper bound is 6, so
                ' Dan takes 0, 2, 4, 6 and visits four records.
                For Dan = 0 To LastDan - .DanSuu + 1 Step .DanSuu

                    ' typZaikoCalc is reused for every record, so it is reset here to keep the
                    ' previous record's values out of this one.
                    typZaikoCalc.Initialize()

                    With .Fld(41)
                        intjDATA_NO = SpdComm.GetCellValue_Integer(spd1_Main, Dan + .Dan, .Retu)
                    End With

                    With .Fld(43)
                        intjMEI_SEQ = SpdComm.GetCellValue_Integer(spd1_Main, Dan + .Dan, .Retu)
                    End With

                    With .Fld(0)
                        bolCANCEL_FL = SpdComm.GetCellValue_Boolean(spd1_Main, Dan + .Dan, .Retu)
                    End With

                    With .Fld(48)
                        strDEN_BNR_CD = SpdComm.GetCellValue_String(spd1_Main, Dan + .Dan, .Retu)
                    End With

                    With .Fld(4)
                        typZaikoCalc.HIN_CD = SpdComm.GetCellValue_String(spd1_Main, Dan + .Dan, .Retu)
                    End With

                    With .Fld(22)
                        typZaikoCalc.Soukoinfo.SOUKO_CD = SpdComm.GetCellValue_String(spd1_Main, Dan + .Dan, .Retu)
                    End With
                    With .Fld(23)
                        typZaikoCalc.Soukoinfo.SOUKO_RM = SpdComm.GetCellValue_String(spd1_Main, Dan + .Dan, .Retu)
                    End With
                    With .Fld(7)
                        typZaikoCalc.SUNPOU_1 = SpdComm.GetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu)
                    End With
                    With .Fld(10)
                        typZaikoCalc.SUNPOU_2 = SpdComm.GetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu)
                    End With
                    With .Fld(13)
                        typZaikoCalc.SUNPOU_3 = SpdComm.GetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu)
                    End With
                    With .Fld(16)
                        typZaikoCalc.SUNPOU_4 = SpdComm.GetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu)
                    End With

                    With .Fld(20)
                        typZaikoCalc.JITU_INSU = SpdComm.GetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu)
                    End With
                    With .Fld(21)
                        typZaikoCalc.JITU_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu)
                    End With
                    With .Fld(79)
                        ' The flag cell is read as a Decimal and then converted to the enum.
                        strNYUUKA_FL = CType(SpdComm.GetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu), FKDef.genmNyuukaFl)
                    End With

                    ' Reset for each record. If no saved line matches, it keeps the enum's default
                    ' value.
                    strNYUUKA_FL_Old = Nothing
                    ' Linear search, so the first saved line that matches both HDATA_NO and
                    ' HMEI_SEQ wins.
                    For i = 0 To m_SirOld.Bd.Count - 1
                        If intjDATA_NO = m_SirOld.Bd(i).HDATA_NO Then
                            If intjMEI_SEQ = m_SirOld.Bd(i).HMEI_SEQ Then
                                strNYUUKA_FL_Old = m_SirOld.Bd(i).NYUUKA_FL
                                Exit For
                            End If
                        End If
                    Next

                    ' Lines that were fully received before editing are handled only through the
                    ' cancel flag, and the current flag is ignored.
                    If strNYUUKA_FL_Old = FKDef.genmNyuukaFl.All Then

                        If bolCANCEL_FL Then

                            With .Fld(20)
                                typZaikoCalc.JITU_INSU = 0
                            End With
                            With .Fld(21)
                                typZaikoCalc.JITU_JUR = 0
                            End With

                            ' A cancelled, previously fully received line has zero actual
                            ' quantities, and its available quantities are set directly from
                            ' fields 61 and 62.
                            With .Fld(61)
                                typZaikoCalc.YUKO_INSU = SpdComm.GetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu)
                            End With
                            With .Fld(62)
                                typZaikoCalc.YUKO_JUR = SpdComm.GetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu)
                            End With

                        Else
                        End If

                    Else

                        ' The current flag drives the adjustment only when the saved flag was not
                        ' All.
                        Select Case strNYUUKA_FL

                            Case FKDef.genmNyuukaFl.All

                                ' No adjustment is made when the line is cancelled or when the
                                ' reference date sorts before the server date.
                                If bolCANCEL_FL = True OrElse FK13_ZAIKO.m_ZaikoInfo.KIJUN_YMD < strSvrYmd Then

                                Else
                                    ' Fields 61 and 62 are subtracted and fields 56 and 57 are
                                    ' added, so the available amount moves by their difference.
                                    With .Fld(61)
                                        typZaikoCalc.YUKO_INSU -= SpdComm.GetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu)
                                    End With

                                    With .Fld(62)
                                        typZaikoCalc.YUKO_JUR -= SpdComm.GetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu)
                                    End With

                                    With .Fld(56)
                                        typZaikoCalc.YUKO_INSU += SpdComm.GetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu)
                                    End With

                                    With .Fld(57)
                                        typZaikoCalc.YUKO_JUR += SpdComm.GetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu)
                                    End With

                                End If

                            Case FKDef.genmNyuukaFl.Itibu

                                If bolCANCEL_FL = True OrElse FK13_ZAIKO.m_ZaikoInfo.KIJUN_YMD < strSvrYmd Then

                                Else
                                    ' For partial receipt, the line's actual quantity and weight
                                    ' (fields 20 and 21) are taken off the available amounts.
                                    With .Fld(20)
                                        typZaikoCalc.YUKO_INSU -= SpdComm.GetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu)
                                    End With

                                    With .Fld(21)
                                        typZaikoCalc.YUKO_JUR -= SpdComm.GetCellValue_Decimal(spd1_Main, Dan + .Dan, .Retu)
                                    End With

                                End If

                            Case Else

                        End Select

                    End If

                    ' Only lines with the same item code as the selected record are kept. A
                    ' cancelled line counts only if it was fully received before editing.
                    If ((bolCANCEL_FL = False AndAlso FK13_ZAIKO.m_ZaikoInfo.HIN_CD = typZaikoCalc.HIN_CD) Or _
                        (bolCANCEL_FL = True AndAlso FK13_ZAIKO.m_ZaikoInfo.HIN_CD = typZaikoCalc.HIN_CD AndAlso strNYUUKA_FL_Old = FKDef.genmNyuukaFl.All)) Then

                        ' Only these four DEN_BNR_CD values add a line to the list.
                        If strDEN_BNR_CD = "110" OrElse _
                            strDEN_BNR_CD = "120" OrElse _
                            strDEN_BNR_CD = "111" OrElse _
                            strDEN_BNR_CD = "121" Then

                            If FK01.gunyYUKOUZAIKO_KBN = FKDef.genmYukoZaikoKbn.No Then   '在庫区分未使用時は在庫数0
                                typZaikoCalc.YUKO_INSU = 0
                                typZaikoCalc.YUKO_JUR = 0
                            End If

                            ' Lines are listed only while the radKakouFl_Sir option is checked, so
                            ' the list is empty with the other option.
                            If radKakouFl_Sir.Checked Then

                                listZaikoInfo.Add(typZaikoCalc)

                            End If

                        End If

                    End If

                Next

            End With

            ' Modal call: execution waits here until the dialog closes, and the dialog reports its
            ' result through m_ZaikoInfo.
            frmZaiko = New FRM_FK13_ZAIKO(listZaikoInfo)
            frmZaiko.ShowDialog(Me)
            frmZaiko.Dispose()
            ' Set to Nothing after Dispose so that Finally does not dispose the dialog a second
            ' time.
            frmZaiko = Nothing

            ' Both conditions are always evaluated because And does not short-circuit. A pick made
            ' in a dialog opened with CanSelect False is never applied.
            If FK13_ZAIKO.m_ZaikoInfo.IsSelected And FK13_ZAIKO.m_ZaikoInfo.CanSelect Then

                m_MeisaiInput_Souko.Soukoinfo = FK13_ZAIKO.m_ZaikoInfo.Soukoinfo

                ' The warehouse code goes through the text editor and CellUpdateFromEditor, with
                ' Modified set before the call and cleared after it so the flag does not remain on
                ' the editor.
                Me.txtEditorStr_Nm.Text = m_MeisaiInput_Souko.Soukoinfo.SOUKO_CD
                Me.txtEditorStr_Nm.Modified = True

                CellUpdateFromEditor(Nothing)

                Me.txtEditorStr_Nm.Modified = False

                ' The sunpou values from the dialog overwrite the record's four size cells.
                With m_SpdInfo.Fld(7)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, FK13_ZAIKO.m_ZaikoInfo.SUNPOU_1, False)
                End With

                With m_SpdInfo.Fld(10)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, FK13_ZAIKO.m_ZaikoInfo.SUNPOU_2, False)
                End With

                With m_SpdInfo.Fld(13)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, FK13_ZAIKO.m_ZaikoInfo.SUNPOU_3, False)
                End With

                With m_SpdInfo.Fld(16)
                    SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Dan, .Retu, FK13_ZAIKO.m_ZaikoInfo.SUNPOU_4, False)
                End With

                ' Runs the size follow-up for the record after all four size cells have been
                ' written.
                SpdInput_On_Sunpou(PI_FirstRow, True, True)

            End If

            CommandReturnVal = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message adds its class and method
            ' name under the exception text.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            tmpErrMsg = ex.Message _
                        & vbCrLf _
                        & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString _
                        & vbCrLf _
                        & sf.GetMethod.Name

        Finally

            ' Reached only when an exception happened while the dialog existed. Errors raised by
            ' Dispose here are swallowed so they cannot hide the original message.
            If frmZaiko Is Nothing = False Then
                Try
                    frmZaiko.Dispose()
                    frmZaiko = Nothing
                Catch ex As Exception

                End Try
            End If

            ' The error is shown in Finally, after the dialog has been released, with the screen
            ' name as the title.
            If tmpErrMsg <> "" Then
                MessageBox.Show(tmpErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else

            End If

        End Try

        ' 0 means the dialog was shown (whether or not anything was selected); -255 means an
        ' exception was caught and reported.
        Return CommandReturnVal

    End Function

#End Region

End Class
