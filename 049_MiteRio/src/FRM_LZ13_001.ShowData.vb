' Loads stock-inquiry data, shows it in the spread grid and sends it to print, preview or Excel.
' GetZanItiranData copies the screen conditions into m_Joken and fills a fresh m_ds. ShowData
' reads m_ds and m_Joken, so it has to run after GetZanItiranData. SubChangeMode turns the
' function keys on or off for each screen state, and F10 and F11 output from the saved conditions
' through PrintCommon or SetExceDirectOut. These functions return 0 on success and -255 on error
' or cancel, and each one shows its own message box. They also share the progress form m_frmSyori.
Option Explicit On

Imports System.Text
Imports VBReport.Report
Imports GrapeCity.Win.Editors
Imports MiteRio.PrgCom

Partial Public Class FRM_LZ13_001
    Inherits FRM_COM01_001

#Region "変数"

#End Region

    ''' <summary>
    ''' Saves the search conditions, builds the work DB and reads the result tables into m_ds. It
    ''' returns 0 on success and -255 on failure or cancel.
    ''' </summary>
    Private Function GetZanItiranData() As Integer
        Dim strErrMsg As String = ""
        Dim iFncRtn As Integer

        ' Only the assignment after the cancel check sets 0. Every GoTo exit and every exception
        ' therefore returns -255.
        GetZanItiranData = -255

        Try
            With m_Joken
                ' Tyohyo holds the combo's selected index. LotFl is set to 1 for lot order, but
                ' nothing in this method sets it back.
                .Tyohyo = cboTyohyo.SelectedIndex
                If .Tyohyo = TyohyoSyu.LotNoJun Then
                    .LotFl = 1
                End If

                ' Only the hazai box gives "端材", only the teijyaku box gives "定尺", and both give
                ' "". When neither box is checked no branch runs, and HazaiFl keeps its earlier
                ' value.
                If ChbHazai.Checked And Not ChbTeijyaku.Checked Then
                    .HazaiFl = "端材"
                ElseIf Not ChbHazai.Checked And ChbTeijyaku.Checked Then
                    .HazaiFl = "定尺"
                ElseIf ChbHazai.Checked And ChbTeijyaku.Checked Then
                    .HazaiFl = ""
                End If

                ' The date and the product code range are trimmed. The dimension bounds below are
                ' not trimmed.
                .Kikan = Trim$(txtKikan.Text)
                m_Joken.HinCdFr = Trim$(txtHinCdFr.Text)
                m_Joken.HinCdTo = Trim$(txtHinCdTo.Text)

                ' Each dimension bound is cleared first and then filled only if IsNumeric accepts
                ' the text. For example, "12.5" is kept as typed, while "abc" or a blank box
                ' leaves "".
                .Sunpou1_Fr = ""
                If IsNumeric(txtSunpou1_Fr.Text) = True Then
                    .Sunpou1_Fr = txtSunpou1_Fr.Text
                End If
                .Sunpou1_To = ""
                If IsNumeric(txtSunpou1_To.Text) = True Then
                    .Sunpou1_To = txtSunpou1_To.Text
                End If

                .Sunpou2_Fr = ""
                If IsNumeric(txtSunpou2_Fr.Text) = True Then
                    .Sunpou2_Fr = txtSunpou2_Fr.Text
                End If
                .Sunpou2_To = ""
                If IsNumeric(txtSunpou2_To.Text) = True Then
                    .Sunpou2_To = txtSunpou2_To.Text
                End If

                .Sunpou3_Fr = ""
                If IsNumeric(txtSunpou3_Fr.Text) = True Then
                    .Sunpou3_Fr = txtSunpou3_Fr.Text
                End If
                .Sunpou3_To = ""
                If IsNumeric(txtSunpou3_To.Text) = True Then
                    .Sunpou3_To = txtSunpou3_To.Text
                End If

                .Sunpou4_Fr = ""
                If IsNumeric(txtSunpou4_Fr.Text) = True Then
                    .Sunpou4_Fr = txtSunpou4_Fr.Text
                End If
                .Sunpou4_To = ""
                If IsNumeric(txtSunpou4_To.Text) = True Then
                    .Sunpou4_To = txtSunpou4_To.Text
                End If
            End With

            ' Resets the first progress bar before the work DB is built.
            m_frmSyori.SetBarValue(1, 0, 0)

            '作業用DB作成
            iFncRtn = FncMakeWk(strErrMsg)
            ' GoTo leaves the Try block, so Finally still runs and shows any message FncMakeWk
            ' returned.
            If iFncRtn < 0 Then
                GoTo PROC_EXIT
            End If

            ' Disposes the previous search's dataset so no old tables remain. ShowData walks every
            ' table in m_ds.
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
            m_ds = New DataSet()

            ' Lot order reads through GetDataLotNo and every other report type reads through
            ' GetData. Both fill the new m_ds.
            If m_Joken.Tyohyo = TyohyoSyu.LotNoJun Then
                m_Joken.LotFl = 1
                iFncRtn = GetDataLotNo(m_ds, strErrMsg)
            Else
                iFncRtn = GetData(m_ds, strErrMsg)
            End If

            If iFncRtn < 0 Then
                GoTo PROC_EXIT
            End If

            m_frmSyori.CountUp(1)

            ' DoEvents lets the progress form handle a Cancel click before the flag is checked. A
            ' cancel sets a message and leaves -255.
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                strErrMsg = "処理を中止しました。"
                GoTo PROC_EXIT
            End If

            GetZanItiranData = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names this class
            ' and this function.
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name
        Finally
            ' Every exit path passes through here, so callers do not need to show the error again.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

PROC_EXIT:
        Exit Function

    End Function

    ''' <summary>
    ''' Builds one grid sheet for each qualifying table in m_ds, starting from a copy of sheet 0. It
    ''' returns 0 after all tables are done and -255 on copy failure, cancel or exception.
    ''' </summary>
    Private Function ShowData() As Integer
        Dim strErrMsg As String = ""
        Dim objSheet As FarPoint.Win.Spread.SheetView
        Dim objSheet_new As FarPoint.Win.Spread.SheetView
        Dim iSheetNo As Integer
        Dim dtbMeisai As DataTable
        Dim curRow As Integer

        ShowData = -255

        Try
            ' Sheet 0 is the template. It is hidden and renamed but stays in the spread, so the
            ' copies take indexes 1 and up.
            objSheet = spdMain.Sheets(0)
            objSheet.Visible = False
            objSheet.SheetName = "在庫照会"

            'データ部分出力＋スプレッドシート作成処理
            iSheetNo = 0
            ' A table qualifies only if it has rows and its first row's GROUP_CD is "0". Other
            ' tables add no sheet but still advance the progress count.
            For index As Integer = 0 To m_ds.Tables.Count - 1
                If m_ds.Tables(index).Rows.Count <> 0 AndAlso m_ds.Tables(index).Rows(0)("GROUP_CD").ToString() = "0" Then
                    '合計行以外は【倉庫】でシート作成
                    iSheetNo += 1
                    objSheet_new = Nothing
                    ' Serializes the template to XML and loads it back as a new SheetView. The
                    ' copy keeps the template's columns and styles. The same "CopySheet" name is
                    ' used for both calls.
                    objSheet_new = FarPoint.Win.Serializer.LoadObjectXml(GetType(FarPoint.Win.Spread.SheetView), FarPoint.Win.Serializer.GetObjectXml(spdMain.Sheets(0), "CopySheet"), "CopySheet")

                    If objSheet_new Is Nothing Then
                        strErrMsg = "シートのコピーに失敗しました"
                        GoTo PROC_EXIT
                    End If

                    ' The sheet name is SOUKO_CD followed by SOUKO_RM from the table's first row.
                    ' For example, "A1" and "Main" give "A1Main". The name passes through
                    ' SpdComm.CheckSameSheetNm with the spread.
                    objSheet_new.SheetName = SpdComm.CheckSameSheetNm(spdMain, CStr(m_ds.Tables(index).Rows(0)("SOUKO_CD")) & CStr(m_ds.Tables(index).Rows(0)("SOUKO_RM")), False, 0)
                    objSheet_new.Visible = True
                    'シートを追加する
                    spdMain.Sheets.Add(objSheet_new)
                    spdMain.ActiveSheet = spdMain.Sheets(spdMain.Sheets.Count - 1)

                    ' iSheetNo counts the copies made so far. The n-th copy sits at index n only
                    ' if the spread held just the template when the loop began.
                    objSheet = spdMain.Sheets(iSheetNo)

                    ' The copy carries over any rows left in the template, so they are cleared
                    ' before filling.
                    objSheet.RowCount = 0   'spreadに残っている行を出さない対応
                    objSheet.RowHeader.Visible = False

                    dtbMeisai = m_ds.Tables(index)

                    curRow = 0
                    For j As Integer = 0 To dtbMeisai.Rows.Count - 1
                        '行の追加
                        objSheet.AddRows(objSheet.RowCount, 1)

                        ' AddRows appends at RowCount, so RowCount - 1 is the index of the row
                        ' just added.
                        curRow = objSheet.RowCount - 1
                        objSheet.Cells(curRow, 0).StyleName = C_STYLENAME_TEXT
                        objSheet.Cells(curRow, 1).StyleName = C_STYLENAME_TEXT
                        objSheet.Cells(curRow, 3).StyleName = C_STYLENAME_TEXT
                        objSheet.Cells(curRow, 2).StyleName = C_STYLENAME_TEXT
                        objSheet.Cells(curRow, 4).StyleName = C_STYLENAME_TEXT
                        objSheet.Cells(curRow, 9).StyleName = C_STYLENAME_TEXT
                        objSheet.Cells(curRow, 10).StyleName = C_STYLENAME_TEXT_RIGHT
                        objSheet.Cells(curRow, 11).StyleName = C_STYLENAME_TEXT
                        objSheet.Cells(curRow, 12).StyleName = C_STYLENAME_TEXT
                        objSheet.Cells(curRow, 13).StyleName = C_STYLENAME_SUR
                        objSheet.Cells(curRow, 15).StyleName = C_STYLENAME_SUR
                        objSheet.Cells(curRow, 17).StyleName = C_STYLENAME_SUR
                        objSheet.Cells(curRow, 18).StyleName = C_STYLENAME_SUR
                        objSheet.Cells(curRow, 14).StyleName = C_STYLENAME_JUR
                        objSheet.Cells(curRow, 16).StyleName = C_STYLENAME_JUR
                        objSheet.Cells(curRow, 5, curRow, 8).StyleName = C_STYLENAME_SUNPOU

                        objSheet.Cells(curRow, 0).Text = dtbMeisai.Rows(j)("HIN_CD").ToString()
                        objSheet.Cells(curRow, 1).Text = dtbMeisai.Rows(j)("HIN_NM1").ToString()
                        objSheet.Cells(curRow, 3).Text = dtbMeisai.Rows(j)("SOUKO_RM").ToString()
                        objSheet.Cells(curRow, 2).Text = dtbMeisai.Rows(j)("SOUKO_CD").ToString()
                        ' Rows with SORT_KEY 0 get the cut-piece flag and all four dimensions.
                        ' Other rows show only codes, warehouse and quantities.
                        If CInt(dtbMeisai.Rows(j)("SORT_KEY")) = 0 Then
                            objSheet.Cells(curRow, 4).Text = dtbMeisai.Rows(j)("HAZAI_FL").ToString()
                            objSheet.Cells(curRow, 5).Value = dtbMeisai.Rows(j)("SUNPOU_1")
                            objSheet.Cells(curRow, 6).Value = dtbMeisai.Rows(j)("SUNPOU_2")
                            objSheet.Cells(curRow, 7).Value = dtbMeisai.Rows(j)("SUNPOU_3")
                            objSheet.Cells(curRow, 8).Value = dtbMeisai.Rows(j)("SUNPOU_4")
                        End If
                        objSheet.Cells(curRow, 13).Value = dtbMeisai.Rows(j)("SUR")
                        objSheet.Cells(curRow, 14).Value = dtbMeisai.Rows(j)("JUR")
                        ' Lot order fills the lot number, serial, receipt date and note columns
                        ' 9–12. The serial is filled only on SORT_KEY 0 rows.
                        If m_Joken.Tyohyo = TyohyoSyu.LotNoJun Then
                            objSheet.Cells(curRow, 9).Text = dtbMeisai.Rows(j)("LOT_NO").ToString()
                            If CInt(dtbMeisai.Rows(j)("SORT_KEY")) = 0 Then
                                objSheet.Cells(curRow, 10).Text = dtbMeisai.Rows(j)("LOT_RENBAN").ToString()
                            End If
                            objSheet.Cells(curRow, 11).Text = Com06_DayFmt(dtbMeisai.Rows(j)("LOT_IN_YMD").ToString())
                            objSheet.Cells(curRow, 12).Text = dtbMeisai.Rows(j)("BIKOU").ToString()
                        Else
                            ' The other report types show on-hand plus effective quantity. For
                            ' example, SUR 10 and YUKO_SUR 5 give 15 in column 15, and JUR with
                            ' YUKO_JUR goes the same way into 16.
                            objSheet.Cells(curRow, 15).Value = CDec(dtbMeisai.Rows(j)("SUR")) + CDec(dtbMeisai.Rows(j)("YUKO_SUR"))
                            objSheet.Cells(curRow, 16).Value = CDec(dtbMeisai.Rows(j)("JUR")) + CDec(dtbMeisai.Rows(j)("YUKO_JUR"))
                            ' Minimum and maximum stock are written only on SORT_KEY 0 rows.
                            If CInt(dtbMeisai.Rows(j)("SORT_KEY")) = 0 Then
                                objSheet.Cells(curRow, 17).Value = CDec(dtbMeisai.Rows(j)("SAITEI_ZAI_SUR"))
                                objSheet.Cells(curRow, 18).Value = CDec(dtbMeisai.Rows(j)("SAIDAI_ZAI_SUR"))
                            End If
                        End If
                    Next

                    ' A Tyohyo of 0 hides the lot columns 9–12. Any other value hides the quantity
                    ' columns 15–18.
                    If m_Joken.Tyohyo = 0 Then
                        objSheet.Columns(9).Visible = False
                        objSheet.Columns(10).Visible = False
                        objSheet.Columns(11).Visible = False
                        objSheet.Columns(12).Visible = False
                    Else
                        objSheet.Columns(15).Visible = False
                        objSheet.Columns(16).Visible = False
                        objSheet.Columns(17).Visible = False
                        objSheet.Columns(18).Visible = False
                    End If

                    ' Column 7 holds SUNPOU_3 and is shown only when gunyUSE_SUNPOU_3 is not 0.
                    If gunyUSE_SUNPOU_3 = 0 Then
                        objSheet.Columns(7).Visible = False
                    Else
                        objSheet.Columns(7).Visible = True
                    End If

                    ' On the last table's sheet, the final two rows are frozen, coloured as
                    ' totals, and have columns 17–18 blanked. With 6 rows, that is rows 4 and 5.
                    If index = m_ds.Tables.Count - 1 Then
                        objSheet.Cells(objSheet.RowCount - 2, 17, objSheet.RowCount - 1, 18).StyleName = C_STYLENAME_TEXT
                        objSheet.Cells(objSheet.RowCount - 2, 17, objSheet.RowCount - 1, 18).Value = ""
                        objSheet.FrozenTrailingRowCount = 2
                        objSheet.Cells(objSheet.RowCount - 2, 0, objSheet.RowCount - 1, objSheet.ColumnCount - 1).BackColor = gcolorGokeiBack
                        objSheet.Cells(objSheet.RowCount - 2, 0, objSheet.RowCount - 1, objSheet.ColumnCount - 1).ForeColor = gcolorGokeiFore
                    Else
                        ' On every other sheet, only the final row is frozen and coloured as the
                        ' total.
                        objSheet.FrozenTrailingRowCount = 1
                        objSheet.Cells(objSheet.RowCount - 1, 0, objSheet.RowCount - 1, objSheet.ColumnCount - 1).BackColor = gcolorGokeiBack
                        objSheet.Cells(objSheet.RowCount - 1, 0, objSheet.RowCount - 1, objSheet.ColumnCount - 1).ForeColor = gcolorGokeiFore
                    End If

                    objSheet = Nothing
                End If

                'カウントアップ
                m_frmSyori.CountUp(2)
                Application.DoEvents()

                If m_frmSyori.CancelClicked Then
                    strErrMsg = "処理を中止しました。"
                    GoTo PROC_EXIT
                End If
            Next

            ' 0 is reached only after every table is processed without cancel.
            ShowData = 0

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

PROC_EXIT:
        Exit Function

    End Function

    ''' <summary>
    ''' モード切替
    ''' </summary>
    ''' <param name="PI_Mode"></param>
    ''' <remarks></remarks>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim strError As String = ""

        Try
            ' InitErr hides the condition panel, and Init shows it and focuses the report combo.
            ' Both turn F5–F11 off. Hyoji turns on only F10 (print) and F11 (Excel) and shows the
            ' grid.
            Select Case PI_Mode
                Case MyMode.InitErr
                    pnl1.Visible = False

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                Case MyMode.Init
                    pnl1.Visible = True

                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)

                    Me.ActiveControl = cboTyohyo

                Case MyMode.Hyoji
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)

                    spdMain.Visible = True
                    Me.ActiveControl = spdMain

                Case Else
                    ' An unknown mode only builds a message for Finally to show.
                    strError = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & PI_Mode & "  SubChangeModeプロシージャ"
            End Select

            ' Runs for every mode, including an unknown one, because the assignment follows the
            ' Select.
            m_mode = PI_Mode

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            strError = ex.Message & vbCrLf & vbCrLf & _
                objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name
        Finally
            If strError <> "" Then
                MessageBox.Show(strError, "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' F5(前検索)処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF5Syori()

        'ないよう
        Exit Sub

    End Sub

    ''' <summary>
    ''' F6(次検索)処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF6Syori()
        ' The body is empty, so F6 runs nothing on this screen.
        Exit Sub
    End Sub

    ''' <summary>
    ''' F8(クリア)処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF8Syori()
        ' The body is empty, so F8 runs nothing on this screen.
        Exit Sub
    End Sub

    ''' <summary>
    ''' F9(並び順)処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF9Syori()

        'ないよう
        Exit Sub

    End Sub

    ''' <summary>
    ''' F10(印刷処理)処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF10Syori()
        Dim strError As String = ""

        Try
            ' The form is disabled and the wait cursor set. Finally restores both on every exit,
            ' including the early Exit Sub calls inside Try.
            Me.Enabled = False
            Cursor = Cursors.WaitCursor

            Dim strPName As String = "", blnDialog As Boolean = False
            Dim strMsg As String = ""

            'プリンター決定
            Call Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "ZenkaiPrinterName", strPName)

            ' The printer name comes from the INI key ZenkaiPrinterName in the section named after
            ' this form.
            Dim strWinPrtName As String = ""
            ' When no printer name is returned, strMsg is tried as the printer name. If that is
            ' also empty, only preview mode is allowed to go on.
            strWinPrtName = Com02_CheckWanPrinter(strPName, strMsg, blnDialog)
            If strWinPrtName = "" Then
                strWinPrtName = strMsg
                If chkPreview.Checked = False And strWinPrtName = "" Then
                    MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf & "プリンタを設定してください", "在庫照会", MessageBoxButtons.OK)
                    Exit Sub
                End If
            End If

            ' Whatever name was settled on becomes the default printer before the report is built.
            Call FK01_SetDefaultPrinter(strWinPrtName)

            ' The log records the condition texts as they are now on the controls.
            Call FK01_WriteOpeLog("印刷", cboTyohyo.Text & ", 日付: " & txtKikan.Text & " (時点), 商品コード: " & txtHinCdFr.Text & " ～ " & txtHinCdTo.Text)
            ' PrintCommon(False) writes the report into XlsxReport1. On failure, strError holds
            ' the reason and Finally shows it.
            If PrintCommon(False, strError) < 0 Then
                Exit Sub
            End If

            ' The preview form gets the title, a temp path under gstrMyTmpDirNm and the chosen
            ' printer.
            Dim objPrev As New FRM_COM01_Preview("在庫照会", gstrMyTmpDirNm & "\在庫照会", strWinPrtName)
            Try
                ' Hands the finished 在庫照会 document from XlsxReport1 to the preview form.
                objPrev.SetDocument(XlsxReport1.GetDocument("在庫照会"))

                ' With the preview box checked the dialog opens. Otherwise the document prints
                ' directly.
                If chkPreview.Checked = True Then
                    objPrev.ShowDialog(Me)
                Else
                    objPrev.PrintDirect()
                End If
            Finally
                ' The inner Finally disposes the preview form even if printing throws.
                objPrev.Dispose()
                objPrev = Nothing
            End Try

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            strError = ex.Message & vbCrLf & vbCrLf & _
                objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name
            ' Exit Sub inside Catch still runs Finally, which shows the message.
            Exit Sub
        Finally
            Try
                ' m_frmSyori is still open when PrintCommon failed partway, so it is closed here.
                ' Errors while closing are ignored.
                If Not m_frmSyori Is Nothing Then
                    Call FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
            Me.Enabled = True
            Cursor = Cursors.Default
            If strError <> "" Then
                MessageBox.Show(strError, "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' F11(EXCEL直接出力)処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF11Syori()
        Dim strError As String = ""
        Dim strJoken As New StringBuilder

        Try
            ' Disabled and wait cursor while exporting, restored in Finally.
            Me.Enabled = False
            Cursor = Cursors.WaitCursor

            ' The Excel header lines are built from m_Joken, so they show the conditions of the
            ' last search rather than what is typed now.
            With m_Joken
                strJoken.Length = 0

                '帳票種類
                strJoken.AppendLine("帳票種類：" & cboTyohyo.Items(.Tyohyo).Text)
                '日付
                strJoken.AppendLine("日付：" & Com06_DayFmt(.Kikan))
                '商品コード
                strJoken.AppendLine("商品コード：" & .HinCdFr & "～" & .HinCdTo)
                '寸法1
                If gunyUSE_SUNPOU_3 = 0 Then
                    ' The 寸法３ range appears only when gunyUSE_SUNPOU_3 is not 0, matching the
                    ' grid's column 7.
                    strJoken.AppendLine("寸法１：" & .Sunpou1_Fr & "～" & .Sunpou1_To & _
                                        " 寸法２：" & .Sunpou2_Fr & "～" & .Sunpou2_To & _
                                        " 長さ：" & .Sunpou4_Fr & "～" & .Sunpou4_To)
                Else
                    strJoken.AppendLine("寸法１：" & .Sunpou1_Fr & "～" & .Sunpou1_To & _
                                        " 寸法２：" & .Sunpou2_Fr & "～" & .Sunpou2_To & _
                                        " 寸法３：" & .Sunpou3_Fr & "～" & .Sunpou3_To & _
                                        " 長さ：" & .Sunpou4_Fr & "～" & .Sunpou4_To)

                End If

                '倉庫
                strJoken.AppendLine("倉庫：" & .SoukoRm)

                strJoken.AppendLine(gstrHIN_KBN1 & ":" & .HinKbn1 & " " & gstrHIN_KBN2 & ":" & .HinKbn2 & " " & _
                                    gstrHIN_KBN3 & ":" & .HinKbn3 & " " & gstrHIN_KBN4 & ":" & .HinKbn4 & " " & _
                                    gstrHIN_KBN5 & ":" & .HinKbn5)

            End With

            ' Passes the grid and the condition text to SetExceDirectOut. Any error comes back in
            ' strError.
            Call SetExceDirectOut(Me, "在庫照会", spdMain, strJoken, strError)

        Catch ex As Exception
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            strError = ex.Message & vbCrLf & vbCrLf & _
                objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name
            Exit Sub
        Finally
            Try
                ' Closes a progress form left open, the same way as F10.
                If Not m_frmSyori Is Nothing Then
                    Call FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
            Me.Enabled = True
            Cursor = Cursors.Default
            If strError <> "" Then
                MessageBox.Show(strError, "在庫照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 印刷処理
    ''' </summary>
    ''' <param name="PI_ForExcel">[IN]エクセル出力用は True</param>
    ''' <param name="PO_ErrMsg">[OUT]エラー時のメッセージ</param>
    ''' <returns>0=成功,0以外=エラー or 処理中止</returns>
    ''' <remarks></remarks>
    Protected Function PrintCommon(ByVal PI_ForExcel As Boolean, ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 only after PrintData succeeds and the progress form is closed. Every other
        ' path leaves -255.
        PrintCommon = -255

        Try
            PO_ErrMsg = ""

            ' A nonzero result from Com05_CheckFileExist means the design workbook was not found,
            ' and the function stops before any output.
            If Com05_CheckFileExist(gstrXlsDirNm & C_XLS_FMT_FILENM, False) <> 0 Then
                PO_ErrMsg = "デザインファイルがありません" & vbCrLf & "(" & gstrXlsDirNm & "\FkHb_ListFmtLZ13_在庫照会.xlsx)"
                Exit Function
            End If

            ' The progress form is created here with one label. If PrintData fails it stays open
            ' and the caller's Finally closes it.
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ出力中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            ' Resets the output page count before PrintData runs.
            m_outPageCount = 0

            '条件
            m_prtJoken1.Length = 0
            ' Like the Excel header, the print header reads the conditions used for the search.
            m_prtJoken1.Append(cboTyohyo.Items(m_Joken.Tyohyo).Text & " ")
            m_prtJoken1.Append("日付: " & Com06_DayFmt(m_Joken.Kikan) & " ")

            ' Holds the "from" values followed by the "to" values. The "from" part ends with "～",
            ' for example "…長さ：100～商品ｺｰﾄﾞ: …長さ：200".
            m_prtJoken2.Length = 0
            If gunyUSE_SUNPOU_3 = 0 Then
                m_prtJoken2.Append("商品ｺｰﾄﾞ: " & m_Joken.HinCdFr & _
                                 "寸法１：" & m_Joken.Sunpou1_Fr & _
                                 "寸法２：" & m_Joken.Sunpou2_Fr & _
                                 "長さ：" & m_Joken.Sunpou4_Fr & "～")
                m_prtJoken2.Append("商品ｺｰﾄﾞ: " & m_Joken.HinCdTo & _
                                 "寸法１：" & m_Joken.Sunpou1_To & _
                                 "寸法２：" & m_Joken.Sunpou2_To & _
                                 "長さ：" & m_Joken.Sunpou4_To)
            Else
                m_prtJoken2.Append("商品ｺｰﾄﾞ: " & m_Joken.HinCdFr & _
                                 "寸法１：" & m_Joken.Sunpou1_Fr & _
                                 "寸法２：" & m_Joken.Sunpou2_Fr & _
                                 "寸法３：" & m_Joken.Sunpou3_Fr & _
                                 "長さ：" & m_Joken.Sunpou4_Fr & "～")
                m_prtJoken2.Append("商品ｺｰﾄﾞ: " & m_Joken.HinCdTo & _
                                 "寸法１：" & m_Joken.Sunpou1_To & _
                                 "寸法２：" & m_Joken.Sunpou2_To & _
                                 "寸法３：" & m_Joken.Sunpou3_To & _
                                 "長さ：" & m_Joken.Sunpou4_To)
            End If

            ' The third header line is left empty.
            m_prtJoken3.Length = 0

            ' Data starts at design row 8, with one design row per record.
            m_Design_StartRow = 8
            m_Design_Rows = 1

            ' A Tyohyo of 0 uses the "在庫照会1行" layouts and any other value uses the Lot layouts.
            ' Each has a 13-column variant with 寸法３, and the page rows differ between the two
            ' families.
            If m_Joken.Tyohyo = 0 Then
                If gunyUSE_SUNPOU_3 = 0 Then
                    m_Design_Cols = 12
                    m_Design_SheetNm = "在庫照会1行"
                Else
                    m_Design_Cols = 13
                    m_Design_SheetNm = "在庫照会1行寸法３あり"
                End If
                m_Design_PageRow = C_DSN_PAGEROW
            Else
                If gunyUSE_SUNPOU_3 = 0 Then
                    m_Design_Cols = 12
                    m_Design_SheetNm = "在庫照会Lot"
                Else
                    m_Design_Cols = 13
                    m_Design_SheetNm = "在庫照会Lot寸法３あり"
                End If
                m_Design_PageRow = C_DSN_PAGEROW_LOT
            End If

            'データ出力
            If PrintData(PI_ForExcel) < 0 Then
                ' On failure, returns -255 with m_frmSyori still open.
                Exit Function
            End If

            ' Brings the form to the front and closes the progress form only on success.
            Call FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)
            m_frmSyori.Close()
            m_frmSyori = Nothing

            PrintCommon = 0

        Catch ex As Exception

            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)
            ' The message goes only into PO_ErrMsg. The caller shows it.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod.Name

            Exit Function

        End Try

    End Function

End Class
