' Fills the active sheet of spdMain with cost detail rows and total rows for an order, draws its
' borders, and sets the function keys for each screen mode. A double-click on a row starts a
' separate entry program for that row. ShowData_MeisaiSir writes the cost rows and adds each row's
' amount to m_KeiJyuNo.SirKin. ShowData_MeisaiKei later reads that running total, or m_KeiTotal,
' to write a subtotal or grand-total row with the gross margin. spdMain_CellDoubleClick checks the
' user's permission, checks that the target program is not already shown, registers the launch,
' starts the executable, and then polls ReadPgHandle until the new program has recorded a window
' handle.
Option Strict Off
Option Explicit On

Imports System.Threading


Partial Public Class FRM_LU51_001
    Inherits FRM_COM01_001


    ''' <summary>
    ''' Executable file names, one for each target: order entry, sales, purchase, stock in/out,
    ''' cutting and production. Com05_PathBuild joins each name with gstrExeDirNm when a
    ''' double-click picks its target.
    ''' </summary>
    Private Const C_JYU_EXENAME As String = "FkHb_D06.exe"   '受注入力
    Private Const C_URI_EXENAME As String = "FkHb_D11.exe"
    Private Const C_SIR_EXENAME As String = "FkHb_D31.exe"
    Private Const C_NSK_EXENAME As String = "FkHb_D41.exe"
    Private Const C_CUT_EXENAME As String = "FkHb_D63.exe"
    Private Const C_PRD_EXENAME As String = "FkHb_D61.exe"

    ''' <summary>
    ''' Writes the GENKA rows for one order below PI_firstSpdRow and adds rows to the sheet when it
    ''' is too short. Returns how many rows were added, 0 when none were needed or nothing matched,
    ''' and -255 after an exception. Example: PI_firstSpdRow 5, three matches and RowCount 7 give r
    ''' = 5+1+3-7 = 2. The sheet grows to 9 rows, rows 6 to 8 are written, and 2 is returned.
    ''' </summary>
    Private Function ShowData_MeisaiSir(ByVal PI_JDataNo As Integer, ByVal PI_LineNo As Integer, ByVal PI_firstSpdRow As Integer) As Integer

        Dim strErrMsg As String = ""
        Dim r As Integer
        Dim nRtn As Integer = -255

        Try

            Dim sht As FarPoint.Win.Spread.SheetView = spdMain.ActiveSheet
            Dim row As DataRow()
            Dim maxRow As Integer

            ' The line-number detail report narrows the match to one order line; every other
            ' report takes all lines of the order. Both use the same sort, so rows appear by date,
            ' then slip type, then slip number and line.
            If MDL_LU51_Main.m_Joken.Tyohyo = TyohyoSyu.JyuLineNoMeisai Then
                row = m_ds.Tables("GENKA").Select("JDATA_NO = '" & PI_JDataNo & "' AND LINE_NO = '" & PI_LineNo & "'", "SIR_YMD ASC, DEN_BNR_CD ASC, DATA_NO ASC, SIR_LINE_NO ASC ")
            Else
                row = m_ds.Tables("GENKA").Select("JDATA_NO = '" & PI_JDataNo & "'", "SIR_YMD ASC, DEN_BNR_CD ASC, DATA_NO ASC, SIR_LINE_NO ASC ")
            End If

            ' No matching rows leaves the sheet and SirKin untouched and returns 0. The Finally
            ' block shows no message, because strErrMsg is still empty.
            If row.Length = 0 Then
                nRtn = 0
                Exit Try
            End If

            '_____スプレッドの行数取得
            maxRow = sht.RowCount

            '_____スプレッドの明細行数不足の場合、追加する
            r = PI_firstSpdRow + 1 + row.Length - sht.RowCount
            ' maxRow holds the row count from before AddRows, so the text style is applied only to
            ' the newly added rows and existing rows keep their styles.
            If r > 0 Then
                sht.AddRows(sht.RowCount, r)            '_____行追加
                sht.Cells(maxRow, 0, sht.RowCount - 1, sht.ColumnCount - 1).StyleName = C_STYLENAME_TEXT

            End If
            Dim rowNo As Integer
            For i As Integer = 0 To row.Length - 1
                rowNo = PI_firstSpdRow + 1 + i
                ' Styles are set on each detail row before its values: right-aligned text for the
                ' unit price column, and numeric styles for quantity, weight and amount.
                sht.Cells(rowNo, 19).StyleName = C_STYLENAME_TEXT_RIGHT
                sht.Cells(rowNo, 16).StyleName = C_STYLENAME_SUR
                sht.Cells(rowNo, 17).StyleName = C_STYLENAME_JUR
                sht.Cells(rowNo, 20).StyleName = C_STYLENAME_KIN
                sht.Cells(rowNo, 1).Value = CStr(row(i)("DEN_BNR_CD"))
                sht.Cells(rowNo, 2).Value = CStr(row(i)("DATA_NO"))
                Dim s As String = ""
                ' Turns the slip type code in column 1 into a label in column 11. A code not
                ' listed here leaves column 11 empty.
                Select Case CStr(row(i)("DEN_BNR_CD"))
                    Case "1"
                        s = "仕入"
                    Case "7"
                        s = "出庫"
                    Case "D"
                        s = "切断"
                    Case "A"
                        s = "生産"
                    Case "K"
                        s = "加工"
                End Select
                sht.Cells(rowNo, 11).Value = s
                ' The date is written as Text after formatting by Com06_DayFmt, not as a raw
                ' value.
                sht.Cells(rowNo, 12).Text = Com06.Com06_DayFmt(CStr(row(i)("SIR_YMD")))
                sht.Cells(rowNo, C_DSN_COLS_SUM).Value = CStr(row(i)("SIRSK_RM"))
                sht.Cells(rowNo, C_DSN_COLS_SUM_LINE_NO).Value = CStr(row(i)("HIN_NM1"))
                sht.Cells(rowNo, 15).Value = CStr(row(i)("HIN_SYU_RM"))
                sht.Cells(rowNo, 16).Value = CDec(row(i)("INSU"))
                sht.Cells(rowNo, 17).Value = CDec(row(i)("JUR"))
                sht.Cells(rowNo, 18).Value = CStr(row(i)("G_TANKA_KBN"))
                ' When TAX_PROC_FL is 2, the price is prefixed with "*". Column 19 is always
                ' filled through Text, so it holds a formatted string and not a number.
                If CInt(row(i)("TAX_PROC_FL")) = 2 Then
                    sht.Cells(rowNo, 19).Text = "*" & Format(CDec(row(i)("TANKA")), gstrFmtTankaSyosuDisp)
                Else
                    sht.Cells(rowNo, 19).Text = Format(CDec(row(i)("TANKA")), gstrFmtTankaSyosuDisp)
                End If

                sht.Cells(rowNo, 20).Value = CDec(row(i)("ZEIOFF"))
                ' Running cost total that ShowData_MeisaiKei reads for the order subtotal. This
                ' method only adds to it and never resets it.
                m_KeiJyuNo.SirKin += CDec(row(i)("ZEIOFF"))
            Next

            sht = Nothing

            ' When the sheet already had enough rows, r is negative, for example 5+1+3-20 = -11.
            ' It is clamped so that the caller receives 0 added rows.
            If r < 0 Then
                r = 0
            End If

            nRtn = r

        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "受注No別原価表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return nRtn
    End Function

    ''' <summary>
    ''' Appends one total row at the bottom of the sheet. PI_All True writes the grand total from
    ''' m_KeiTotal, with its own back color and label. False writes the order subtotal from
    ''' m_KeiJyuNo in light blue. Column 3 gets 2 or 1 to tell the two kinds apart. Returns 0, or
    ''' -255 after an exception.
    ''' </summary>
    Private Function ShowData_MeisaiKei(ByVal PI_All As Boolean) As Integer

        Dim strErrMsg As String = ""
        Dim wKeiSet As KeiStruct
        Dim KeiFirstRow As Integer = 0
        Dim nRtn As Integer = -255

        Try

            '_____合計行に値をセット
            If PI_All = True Then
                wKeiSet = m_KeiTotal
            Else
                wKeiSet = m_KeiJyuNo
            End If

            Dim sht As FarPoint.Win.Spread.SheetView = spdMain.ActiveSheet
            ' The total row is always added after the last existing row, so it lands below
            ' whatever ShowData_MeisaiSir wrote.
            sht.AddRows(sht.RowCount, 1)            '_____行追加
            KeiFirstRow = sht.RowCount - 1
            '_____色を設定する
            If PI_All Then
                sht.Rows(KeiFirstRow).BackColor = gcolorGokeiBack
            Else
                sht.Rows(KeiFirstRow).BackColor = gcolorLightBlue
            End If

            sht.Cells(KeiFirstRow, 0, KeiFirstRow, sht.ColumnCount - 1).StyleName = C_STYLENAME_TEXT

            sht.Cells(KeiFirstRow, 10).StyleName = C_STYLENAME_KIN

            sht.Cells(KeiFirstRow, 20).StyleName = C_STYLENAME_KIN

            If PI_All = True Then                           '総合計の場合
                sht.Cells(KeiFirstRow, 3).Value = 2
                sht.Cells(KeiFirstRow, 4).Value = "総合計"
            Else                                            '受注NO計の場合
                sht.Cells(KeiFirstRow, 3).Value = 1
            End If
            ' Gross margin is JyuKin minus SirKin. The rate is divided by JyuKin, so it is added
            ' only when JyuKin is nonzero; otherwise only the amount is shown. Example: JyuKin
            ' 30000 and SirKin 20000 give 10,000 and 33.33..., which COM07_RoundDecimal receives
            ' with 1 and the Down kind.
            If wKeiSet.JyuKin <> 0 Then
                sht.Cells(KeiFirstRow, 5).Text = "粗利　" & String.Format("{0:#,##0}", wKeiSet.JyuKin - wKeiSet.SirKin) & _
                                          "  率 " & COM07_RoundDecimal(((wKeiSet.JyuKin - wKeiSet.SirKin) / wKeiSet.JyuKin) * 100, 1, Com07.Com07_RoundKbn.Down, False) & "%"
            Else
                sht.Cells(KeiFirstRow, 5).Text = "粗利　" & String.Format("{0:#,##0}", wKeiSet.JyuKin - wKeiSet.SirKin)
            End If
            ' Order amount goes in column 10 and cost amount in column 20. Both cells got the
            ' amount style above.
            sht.Cells(KeiFirstRow, 10).Value = wKeiSet.JyuKin
            sht.Cells(KeiFirstRow, 20).Value = wKeiSet.SirKin

            sht = Nothing

            nRtn = 0

        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "受注No別原価表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return nRtn
    End Function

    ''' <summary>
    ''' 罫線を設定する
    ''' </summary>
    ''' <param name="PI_TopRow"></param>
    ''' <param name="PI_RowCount"></param>
    ''' <remarks></remarks>
    Private Function SpdWriteKeisen(ByVal PI_TopRow As Integer, ByVal PI_RowCount As Integer) As Integer

        ' Draws borders on PI_RowCount rows starting at PI_TopRow, across all columns. Returns 0,
        ' or -255 after an exception, which is reported in a message box.
        Dim strErrMsg As String = ""
        Dim nRtn As Integer = -255
        Dim lside As FarPoint.Win.ComplexBorderSide = Nothing
        Dim tside As FarPoint.Win.ComplexBorderSide = Nothing
        Dim rside As FarPoint.Win.ComplexBorderSide = Nothing
        Dim bside As FarPoint.Win.ComplexBorderSide = Nothing

        Try

            Dim sht As FarPoint.Win.Spread.SheetView = spdMain.ActiveSheet

            '-----罫線の内外線・上下左右を設定し直す (外枠)

            Dim cr As FarPoint.Win.Spread.Model.CellRange = _
                    New FarPoint.Win.Spread.Model.CellRange( _
                            PI_TopRow, _
                            0, _
                            PI_RowCount, _
                            sht.ColumnCount _
                            )

            ' The outline gets the same side style on the left, right and bottom. The top side
            ' stays Nothing, so this call sets no top edge.
            lside = New FarPoint.Win.ComplexBorderSide(CType(6, FarPoint.Win.ComplexBorderSideStyle))
            rside = New FarPoint.Win.ComplexBorderSide(CType(6, FarPoint.Win.ComplexBorderSideStyle))
            bside = New FarPoint.Win.ComplexBorderSide(CType(6, FarPoint.Win.ComplexBorderSideStyle))

            sht.SetOutlineBorder(cr, _
                        New FarPoint.Win.ComplexBorder( _
                            lside, _
                            tside, _
                            rside, _
                            bside))

            ' Only the left side of the inside border is given, as a thin line, so the inside
            ' lines drawn are those between adjacent cells in a row.
            Dim hside As FarPoint.Win.ComplexBorderSide = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine)

            sht.SetInsideBorder(cr, _
                            New FarPoint.Win.ComplexBorder( _
                                hside, _
                                Nothing, _
                                Nothing, _
                                Nothing))

            sht = Nothing
            nRtn = 0

        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "受注No別原価表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return nRtn
    End Function

    ''' <summary>
    ''' Sets the panel, the spread and the F5 to F11 keys for a mode. InitErr hides pnl1 and
    ''' disables all of them. Init shows pnl1 and disables all of them. Hyoji keeps F5 to F9
    ''' disabled, enables F10 and F11, and shows and focuses spdMain.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)

        Dim strErrMsg As String = ""

        Try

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

                ' An unknown mode only builds a message here. The Finally block shows it.
                Case Else
                    strErrMsg = "入力パラメータが不正です。" & vbNewLine & _
                                "PI_Mode = " & PI_Mode & _
                                "  SubChangeModeプロシージャ"
            End Select

            ' m_mode is assigned for every value of PI_Mode, including one that reached Case Else.
            m_mode = PI_Mode


        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "受注No別原価表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Chooses an entry program and a slip number from the clicked row, then launches it. The form
    ''' is disabled from the launch onward and re-enabled in Finally. When permission is lacking or
    ''' the key cell is empty, the handler returns silently before the launch.
    ''' </summary>
    Private Sub spdMain_CellDoubleClick(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdMain.CellDoubleClick
        Dim strErrMsg As String = ""
        Dim hWnd_kid As IntPtr
        Dim nPg_cnt As Integer

        Dim rtn As Integer
        Dim strArgs As String
        Dim strExePath As String = ""

        '起動時ユーザーID
        Dim PG_UID As String = ""
        Dim gstrProcess As String = ""

        Dim strPgName As String = ""

        Dim PI_PgID As String

        Try

            Dim nJdataNo As Integer

            If e.ColumnHeader Then
                Exit Sub
            End If
            ' On the two total reports, a double-click anywhere on a row opens order entry with
            ' the order number from column 0. The column-based choice below is skipped by the
            ' GoTo.
            If m_Joken.Tyohyo = TyohyoSyu.JyuNoGokei Or m_Joken.Tyohyo = TyohyoSyu.JyuLineNoGokei Then
                If FK01_Kengen_CanSyokai(m_nKyokaKbn_Jyu) = False Then
                    Exit Sub
                End If
                If Me.spdMain.ActiveSheet.Cells(e.Row, 0).Text = "" Then
                    Exit Sub
                End If
                ' CInt throws on non-numeric text. The Catch block turns that into a message box.
                nJdataNo = CInt(Me.spdMain.ActiveSheet.Cells(e.Row, 0).Text)

                strPgName = "受注入力"
                PI_PgID = C_JYU_PGID
                Com05_PathBuild(gstrExeDirNm, C_JYU_EXENAME, strExePath)
                GoTo SyoriSeikei

            End If

            ' Columns 0 to 10 show order-side data keyed by column 0, and UriTiahi switches the
            ' target from order entry to sales entry. Columns 11 and up belong to a cost row and
            ' go by its slip type.
            If e.Column < 11 Then
                If m_Joken.UriTiahi = True Then
                    If FK01_Kengen_CanSyokai(m_nKyokaKbn_Uri) = False Then
                        Exit Sub
                    End If
                    If Me.spdMain.ActiveSheet.Cells(e.Row, 0).Text = "" Then
                        Exit Sub
                    End If
                    nJdataNo = CInt(Me.spdMain.ActiveSheet.Cells(e.Row, 0).Text)

                    strPgName = "売上入力"
                    PI_PgID = C_URI_PGID
                    Com05_PathBuild(gstrExeDirNm, C_URI_EXENAME, strExePath)
                    GoTo SyoriSeikei
                Else
                    If FK01_Kengen_CanSyokai(m_nKyokaKbn_Jyu) = False Then
                        Exit Sub
                    End If
                    If Me.spdMain.ActiveSheet.Cells(e.Row, 0).Text = "" Then
                        Exit Sub
                    End If
                    nJdataNo = CInt(Me.spdMain.ActiveSheet.Cells(e.Row, 0).Text)

                    strPgName = "受注入力"
                    PI_PgID = C_JYU_PGID
                    Com05_PathBuild(gstrExeDirNm, C_JYU_EXENAME, strExePath)
                    GoTo SyoriSeikei
                End If
            End If

            ' Cost rows carry the slip type in column 1 and the slip number in column 2. "7" goes
            ' to stock in/out, "1" to purchase, and "D" to cutting. Any other type, including "A"
            ' and "K", goes to production entry.
            If Me.spdMain.ActiveSheet.Cells(e.Row, 1).Text = "7" Then
                If FK01_Kengen_CanSyokai(m_nKyokaKbn_Nsk) = False Then
                    Exit Sub
                End If
                If Me.spdMain.ActiveSheet.Cells(e.Row, 2).Text = "" Then
                    Exit Sub
                End If
                nJdataNo = CInt(Me.spdMain.ActiveSheet.Cells(e.Row, 2).Text)

                strPgName = "入出庫入力"
                PI_PgID = C_NSK_PGID
                Com05_PathBuild(gstrExeDirNm, C_NSK_EXENAME, strExePath)
            ElseIf Me.spdMain.ActiveSheet.Cells(e.Row, 1).Text = "1" Then
                If FK01_Kengen_CanSyokai(m_nKyokaKbn_Sir) = False Then
                    Exit Sub
                End If
                If Me.spdMain.ActiveSheet.Cells(e.Row, 2).Text = "" Then
                    Exit Sub
                End If
                nJdataNo = CInt(Me.spdMain.ActiveSheet.Cells(e.Row, 2).Text)

                strPgName = "仕入入力"
                PI_PgID = C_SIR_PGID
                Com05_PathBuild(gstrExeDirNm, C_SIR_EXENAME, strExePath)

            ElseIf Me.spdMain.ActiveSheet.Cells(e.Row, 1).Text = "D" Then
                If FK01_Kengen_CanSyokai(m_nKyokaKbn_Cut) = False Then
                    Exit Sub
                End If

                If Me.spdMain.ActiveSheet.Cells(e.Row, 2).Text = "" Then
                    Exit Sub
                End If
                nJdataNo = CInt(Me.spdMain.ActiveSheet.Cells(e.Row, 2).Text)

                strPgName = "切断入力"
                PI_PgID = C_CUT_PGID
                Com05_PathBuild(gstrExeDirNm, C_CUT_EXENAME, strExePath)

            Else
                If FK01_Kengen_CanSyokai(m_nKyokaKbn_Prd) = False Then
                    Exit Sub
                End If

                If Me.spdMain.ActiveSheet.Cells(e.Row, 2).Text = "" Then
                    Exit Sub
                End If
                nJdataNo = CInt(Me.spdMain.ActiveSheet.Cells(e.Row, 2).Text)

                strPgName = "生産入力"
                PI_PgID = C_PRD_PGID
                Com05_PathBuild(gstrExeDirNm, C_PRD_EXENAME, strExePath)
            End If
' Every branch arrives here with PI_PgID, strPgName, strExePath and nJdataNo set.
SyoriSeikei:

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' Arguments are passed space-separated in this order: company, input person, terminal,
            ' terminal name, "0", the mode text and the slip number.
            strArgs = gstrKaiCd & " " & gstrInpMan & " " & gstrTanmatu & " " & gstrTanmatuName _
                      & " " & "0" & " " & "即時修正" & " " & nJdataNo

            ' A negative count stops the launch, and the Finally block shows any message the check
            ' left in strErrMsg. The Inv code means the program is already open, so the user is
            ' asked to close it first.
            nPg_cnt = FK01_FncCheckHyojiPG(PI_PgID, _
                                           hWnd_kid, _
                                           strErrMsg)

            If nPg_cnt < 0 Then
                Exit Sub
            End If

            If nPg_cnt = Com01Def.Com01Err.Inv Then
                MessageBox.Show(strPgName & "は表示中です。先に閉じてください", "受注No別原価表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If


            ' A nonzero result stops the launch. A positive result replaces the message with one
            ' saying that gstrProcess is running on another terminal; otherwise the callee's
            ' message in strErrMsg is shown.
            rtn = FK01_FncEntry_PGID(PI_PgID, _
                                     PG_UID, _
                                     gstrProcess, _
                                     strErrMsg, False)

            If rtn Then
                If rtn > 0 Then
                    strErrMsg = "他の端末で 『" & gstrProcess & "』 が起動されているため、" & vbNewLine & _
                                "この端末で 『" & strPgName & "』 を起動することはできません。"
                End If
                Exit Sub
            End If


            'プロセスを起動し,プロセスへのアクセスモジュールを返す
            Dim hWnd As Process
            ' A Nothing result from Process.Start is reported as a start failure, with any earlier
            ' message appended.
            hWnd = Process.Start(strExePath, strArgs)
            If hWnd Is Nothing Then
                strErrMsg = "プログラムの起動に失敗しました。" & vbNewLine & strErrMsg
                Exit Sub
            End If

            Dim retCnt As Integer = 0
            ' Polls every 100 ms until the started program has a handle row. OK or any code other
            ' than Inv ends the wait. Inv is retried until retCnt passes 50, so the wait ends
            ' after at most 51 sleeps, about 5.1 seconds, with no message on timeout.
            Do
                Thread.Sleep(100)
                rtn = ReadPgHandle(PI_PgID, strErrMsg)
                Select Case rtn
                    Case Com01Def.Com01Err.OK
                        Exit Do
                    Case Com01Def.Com01Err.Inv
                        retCnt += 1
                        If retCnt > 50 Then
                            Exit Do
                        Else
                            Continue Do
                        End If
                    Case Else
                        Exit Do
                End Select
            Loop

        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "受注No別原価表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub
    ''' <summary>
    ''' Checks C14_ACTIVE_PG for a nonzero HWND for this program, terminal and company. Returns OK
    ''' when a read succeeds and the result is neither negative nor Inv. Passes Inv through, which
    ''' the launch loop treats as not registered yet. Returns -255 for a blank id, a failed read or
    ''' an exception.
    ''' </summary>
    Private Function ReadPgHandle(ByVal PI_PgId As String, _
                              ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        Dim strSQLCmd As String
        Dim iRtn As Integer
        Dim nRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            ' The id is trimmed before the blank check, so an id of only spaces counts as missing.
            PI_PgId = Trim(PI_PgId)

            PO_ErrMsg = ""

            If PI_PgId = "" Then
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If

            strSQLCmd = ""

            strSQLCmd &= "SELECT HWND FROM C14_ACTIVE_PG "
            strSQLCmd &= " WHERE"
            strSQLCmd &= "   HWND <> 0 AND "
            ' Single quotes in each value are doubled before being put inside the SQL string
            ' literals.
            strSQLCmd &= "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            strSQLCmd &= "   TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND "
            strSQLCmd &= "   KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            ds = New DataSet

            iRtn = gcnnMain.ExecuteAdapter(strSQLCmd, ds, "")

            ' The negative check comes first, so a negative result counts as a read failure before
            ' it is compared with Inv.
            If iRtn < 0 Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Try
            End If

            If iRtn = Com01Def.Com01Err.Inv Then
                nRtn = Com01Def.Com01Err.Inv

                Exit Try
            End If

            nRtn = Com01Def.Com01Err.OK

        Catch ex As Exception
            Dim st As StackTrace = New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod.ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod.Name
        Finally
            ' Errors are shown here, and PO_ErrMsg is cleared so the caller does not show them again.
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "受注No別原価表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                PO_ErrMsg = ""
            End If

        End Try

        Return nRtn
    End Function


    Protected Overrides Sub SubF5Syori()


    End Sub

    Protected Overrides Sub SubF6Syori()

    End Sub
    Protected Overrides Sub SubF8Syori()

    End Sub


    Protected Overrides Sub SubF9Syori()

    End Sub
End Class
