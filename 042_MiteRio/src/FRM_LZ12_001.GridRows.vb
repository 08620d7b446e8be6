' Builds the rows of the spdMain sheet from query results and running totals. Each AddRow function
' first calls AddSpdRow, which appends a block of m_spdRows rows, applies cell styles and draws
' its borders through SpdWriteKeisen. The function then fills the first row of that new block,
' found again as RowCount - m_spdRows. Detail rows come from a DataRow, while total and
' carry-forward rows come from the accumulated figures in m_hinKei, so the caller must keep
' m_hinKei current between calls. Every function returns 0 on success and -255 on failure, setting
' PO_ErrMsg except SpdWriteKeisen, which shows its own message box.
Option Explicit On

Imports FarPoint.Win.Spread.CellType

Partial Public Class FRM_LZ12_001
    Inherits FRM_COM01_001

#Region "Constant definition"
    '-(定数定義)----------------------------------------------------'

#End Region

#Region "MEMBER DEFINE"
#End Region

#Region "SUBROUTINE/FUNCTION DEFINE"
    ''' <summary>
    ''' Appends one block of m_spdRows rows to the active sheet and styles it; the new block always
    ''' starts at the old RowCount.
    ''' </summary>
    Private Function AddSpdRow(ByRef PO_ErrMsg As String) As Integer
        ' Preset failure code, returned as the function value if no Return runs.
        AddSpdRow = -255
        Dim topRow As Integer
        Try
            PO_ErrMsg = ""
            Dim vs1 As FarPoint.Win.Spread.SheetView = Me.spdMain.ActiveSheet

            ' Captures the index of the first new row before RowCount grows.
            topRow = vs1.RowCount
            vs1.RowCount += m_spdRows
            ' Every cell of the new block gets the plain text style first, so rows after the first
            ' in a multi-row block keep only this style.
            vs1.Cells(topRow, 0, vs1.RowCount - 1, vs1.ColumnCount - 1).StyleName = C_STYLENAME_TEXT
            With vs1
                ' Same value as before the resize, because the block was just added at the end;
                ' e.g. 40 rows plus 2 gives 42 - 2 = 40.
                topRow = .RowCount - m_spdRows
                ' The per-column styles below are applied to the first row of the block only,
                ' which is the row the AddRow functions fill.
                .Cells(topRow, 2).StyleName = C_STYLENAME_TEXT_RIGHT
                .Cells(topRow, 1).StyleName = C_STYLENAME_TEXT_RIGHT
                .Cells(topRow, 31).StyleName = C_STYLENAME_TEXT_RIGHT
                .Cells(topRow, 14).StyleName = C_STYLENAME_TEXT_CENTER
                .Cells(topRow, 12).StyleName = C_STYLENAME_TANKA
                .Cells(topRow, 13).StyleName = C_STYLENAME_TANKA
                .Cells(topRow, 17).StyleName = C_STYLENAME_SUR
                .Cells(topRow, 18).StyleName = C_STYLENAME_JUR
                .Cells(topRow, 15).StyleName = C_STYLENAME_SUR
                .Cells(topRow, 16).StyleName = C_STYLENAME_JUR
                ' C_DSN_COLS is styled like the other quantity columns and is filled with the NYU
                ' quantity by the AddRow functions.
                .Cells(topRow, C_DSN_COLS).StyleName = C_STYLENAME_SUR
                .Cells(topRow, 20).StyleName = C_STYLENAME_JUR
                .Cells(topRow, 21).StyleName = C_STYLENAME_SUR
                .Cells(topRow, 22).StyleName = C_STYLENAME_JUR
                .Cells(topRow, 23).StyleName = C_STYLENAME_SUR
                .Cells(topRow, 24).StyleName = C_STYLENAME_JUR
                .Cells(topRow, 25).StyleName = C_STYLENAME_SUR
                .Cells(topRow, 26).StyleName = C_STYLENAME_JUR
                .Cells(topRow, 27).StyleName = C_STYLENAME_SUR
                .Cells(topRow, 28).StyleName = C_STYLENAME_JUR
                .Cells(topRow, 29).StyleName = C_STYLENAME_SUR
                .Cells(topRow, 30).StyleName = C_STYLENAME_JUR
                .Cells(topRow, 4).StyleName = C_STYLENAME_SUNPOU
                .Cells(topRow, 5).StyleName = C_STYLENAME_SUNPOU
                .Cells(topRow, 6).StyleName = C_STYLENAME_SUNPOU
                .Cells(topRow, 7).StyleName = C_STYLENAME_SUNPOU
                .Cells(topRow, 8).StyleName = C_STYLENAME_TEXT
                .Cells(topRow, 9).StyleName = C_STYLENAME_TEXT_RIGHT
            End With

            ' Draws a thin top line over the whole block, with no left, right or bottom outline
            ' and thin inside lines. On failure SpdWriteKeisen has already shown a message box and
            ' PO_ErrMsg stays empty here.
            If SpdWriteKeisen(False, topRow, 0, m_spdRows, vs1.ColumnCount, True, False, False, False) < 0 Then
                Return -255
            End If

            vs1 = Nothing

            Return 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message names this class
            ' and method rather than the method that raised the exception.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() _
                & vbCrLf & sf.GetMethod.Name
            Return -255
        End Try
    End Function

    ''' <summary>
    ''' Appends a block and writes one detail record from PI_row into its first row. CStr on a
    ''' DBNull column such as YMD or BIKOU raises an exception, which is caught, so the call returns
    ''' -255 with the message.
    ''' </summary>
    Private Function AddRowMeisai(ByRef PI_row As DataRow, ByRef PO_ErrMsg As String) As Integer
        AddRowMeisai = -255

        Try
            PO_ErrMsg = ""
            Dim vs1 As FarPoint.Win.Spread.SheetView = Me.spdMain.ActiveSheet

            If AddSpdRow(PO_ErrMsg) < 0 Then
                Return -255
            End If

            ' Index of the first row of the block that AddSpdRow just appended.
            Dim nFindRow As Integer = vs1.RowCount - m_spdRows

            ' The date and slip number are printed only on the first line of their group, so
            ' repeated lines of the same date or slip leave these cells blank.
            If CStr(PI_row("YMD_FIRST_LINE")) = "1" Then
                vs1.Cells(nFindRow, 0).Text = Com06_DayFmt(CStr(PI_row("YMD")))
            End If
            If CStr(PI_row("DEN_FIRST_LINE")) = "1" Then
                vs1.Cells(nFindRow, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                vs1.Cells(nFindRow, 1).Text = CStr(PI_row("DEN_NO"))
            End If
            vs1.Cells(nFindRow, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
            vs1.Cells(nFindRow, 2).Value = PI_row("LINE_NO")
            vs1.Cells(nFindRow, 3).Text = CStr(PI_row("DENKU_RM"))
            vs1.Cells(nFindRow, 4).Value = PI_row("SUNPOU_1")
            vs1.Cells(nFindRow, 5).Value = PI_row("SUNPOU_2")
            vs1.Cells(nFindRow, 6).Value = PI_row("SUNPOU_3")
            vs1.Cells(nFindRow, 7).Value = PI_row("SUNPOU_4")
            vs1.Cells(nFindRow, 8).Text = CStr(PI_row("LOT_NO")).Trim()
            vs1.Cells(nFindRow, 9).Value = PI_row("LOT_RENBAN")
            ' When KAKOU_FL is "1", column 10 shows the processing label and the purchase columns
            ' 15 and 16 are left empty.
            If CStr(PI_row("KAKOU_FL")) = "1" Then
                vs1.Cells(nFindRow, 10).Text = "加工"
            Else
                vs1.Cells(nFindRow, 10).Text = ""
            End If
            vs1.Cells(nFindRow, 11).Text = CStr(PI_row("SAKI_NM"))
            vs1.Cells(nFindRow, 12).Value = PI_row("TANKA")
            vs1.Cells(nFindRow, 13).Value = PI_row("URI_TANKA")
            vs1.Cells(nFindRow, 14).Value = PI_row("G_TANKA_KBN")
            If CStr(PI_row("KAKOU_FL")) <> "1" Then
                vs1.Cells(nFindRow, 15).Value = PI_row("SIR_SUR")
                vs1.Cells(nFindRow, 16).Value = PI_row("SIR_JUR")
            End If
            vs1.Cells(nFindRow, 17).Value = PI_row("URI_SUR")
            vs1.Cells(nFindRow, 18).Value = PI_row("URI_JUR")
            vs1.Cells(nFindRow, C_DSN_COLS).Value = PI_row("NYU_SUR")
            vs1.Cells(nFindRow, 20).Value = PI_row("NYU_JUR")
            vs1.Cells(nFindRow, 21).Value = PI_row("SYU_SUR")
            vs1.Cells(nFindRow, 22).Value = PI_row("SYU_JUR")
            vs1.Cells(nFindRow, 23).Value = PI_row("CUT_SUR")
            vs1.Cells(nFindRow, 24).Value = PI_row("CUT_JUR")
            vs1.Cells(nFindRow, 25).Value = PI_row("PRD_SUR")
            vs1.Cells(nFindRow, 26).Value = PI_row("PRD_JUR")
            vs1.Cells(nFindRow, 27).Value = PI_row("MAC_SUR")
            vs1.Cells(nFindRow, 28).Value = PI_row("MAC_JUR")

            ' The balance columns 29 and 30 are filled only on the last line of a date.
            If CStr(PI_row("YMD_LAST_LINE")) = "1" Then
                Dim nSirSur As Decimal = 0
                Dim nSirJur As Decimal = 0
                Dim nUriSur As Decimal = 0
                Dim nUriJur As Decimal = 0
                Dim nNyuSur As Decimal = 0
                Dim nNyuJur As Decimal = 0
                Dim nSyuSur As Decimal = 0
                Dim nSyuJur As Decimal = 0
                Dim nCutSur As Decimal = 0
                Dim nCutJur As Decimal = 0
                Dim nPrdSur As Decimal = 0
                Dim nPrdJur As Decimal = 0
                Dim nMacSur As Decimal = 0
                Dim nMacJur As Decimal = 0

                ' DBNull values count as zero. The purchase figures are skipped for KAKOU_FL = "1"
                ' rows, matching the blank columns 15 and 16.
                If CStr(PI_row("KAKOU_FL")) <> "1" Then
                    If IsDBNull(PI_row("SIR_SUR")) = False Then
                        nSirSur = PI_row("SIR_SUR")
                    End If
                    If IsDBNull(PI_row("SIR_JUR")) = False Then
                        nSirJur = PI_row("SIR_JUR")
                    End If
                End If
                If IsDBNull(PI_row("URI_SUR")) = False Then
                    nUriSur = PI_row("URI_SUR")
                End If
                If IsDBNull(PI_row("URI_JUR")) = False Then
                    nUriJur = PI_row("URI_JUR")
                End If
                If IsDBNull(PI_row("NYU_SUR")) = False Then
                    nNyuSur = PI_row("NYU_SUR")
                End If
                If IsDBNull(PI_row("NYU_JUR")) = False Then
                    nNyuJur = PI_row("NYU_JUR")
                End If
                If IsDBNull(PI_row("SYU_SUR")) = False Then
                    nSyuSur = PI_row("SYU_SUR")
                End If
                If IsDBNull(PI_row("SYU_JUR")) = False Then
                    nSyuJur = PI_row("SYU_JUR")
                End If
                If IsDBNull(PI_row("CUT_SUR")) = False Then
                    nCutSur = PI_row("CUT_SUR")
                End If
                If IsDBNull(PI_row("CUT_JUR")) = False Then
                    nCutJur = PI_row("CUT_JUR")
                End If
                If IsDBNull(PI_row("PRD_SUR")) = False Then
                    nPrdSur = PI_row("PRD_SUR")
                End If
                If IsDBNull(PI_row("PRD_JUR")) = False Then
                    nPrdJur = PI_row("PRD_JUR")
                End If
                If IsDBNull(PI_row("MAC_SUR")) = False Then
                    nMacSur = PI_row("MAC_SUR")
                End If
                If IsDBNull(PI_row("MAC_JUR")) = False Then
                    nMacJur = PI_row("MAC_JUR")
                End If
                ' The balance is m_hinKei's start balance plus its accumulated movements, plus
                ' this row's own figures, so m_hinKei must not yet include this row or it is
                ' counted twice. Sales and shipments subtract, and every other movement adds.
                ' Example: start 100, accumulated purchase 50, accumulated sales 30, this row
                ' sales 10 gives 100 + 50 - 30 - 10 = 110.
                vs1.Cells(nFindRow, 29).Value = CDec(m_hinKei.StartZanSur + m_hinKei.SirSur - m_hinKei.UriSur + m_hinKei.NyuSur - m_hinKei.SyuSur + m_hinKei.CutSur + m_hinKei.PrdSur + m_hinKei.MacSur + nSirSur - nUriSur + nNyuSur - nSyuSur + nCutSur + nPrdSur + nMacSur)
                ' Same formula for the JUR side.
                vs1.Cells(nFindRow, 30).Value = CDec(m_hinKei.StartZanJur + m_hinKei.SirJur - m_hinKei.UriJur + m_hinKei.NyuJur - m_hinKei.SyuJur + m_hinKei.CutJur + m_hinKei.PrdJur + m_hinKei.MacJur + nSirJur - nUriJur + nNyuJur - nSyuJur + nCutJur + nPrdJur + nMacJur)
            End If

            vs1.Cells(nFindRow, 31).Text = CStr(PI_row("JYU_NO_LINE_NO"))
            vs1.Cells(nFindRow, 32).Text = CStr(PI_row("BIKOU"))

            ' DATA_TYPE and DATA_NO go into every row of the block, so any row of a multi-row
            ' block can be traced back to its source record.
            For nCnt As Integer = 0 To m_spdRows - 1
                vs1.Cells(nFindRow + nCnt, 33).Value = PI_row("DATA_TYPE")
                vs1.Cells(nFindRow + nCnt, 34).Value = PI_row("DATA_NO")
            Next

            vs1 = Nothing

            Return 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() _
                & vbCrLf & sf.GetMethod.Name
            Return -255
        End Try
    End Function

    ''' <summary>
    ''' Appends a block holding the per-item total row, coloured with the total colours and filled
    ''' entirely from m_hinKei.
    ''' </summary>
    Private Function AddRowHinKei(ByRef PO_ErrMsg As String) As Integer
        AddRowHinKei = -255

        Try
            PO_ErrMsg = ""
            Dim vs1 As FarPoint.Win.Spread.SheetView = Me.spdMain.ActiveSheet

            If AddSpdRow(PO_ErrMsg) < 0 Then
                Return -255
            End If

            Dim nFindRow As Integer = vs1.RowCount - m_spdRows

            ' The colours cover the whole block, not only the first row.
            vs1.Cells(nFindRow, 0, vs1.RowCount - 1, vs1.ColumnCount - 1).BackColor = gcolorGokeiBack
            vs1.Cells(nFindRow, 0, vs1.RowCount - 1, vs1.ColumnCount - 1).ForeColor = gcolorGokeiFore

            vs1.Cells(nFindRow, 11).Value = "＊" & ChrW(12288) & m_hinKei.HinRm & "計" & ChrW(12288) & "＊"
            ' Unlike detail rows, the purchase totals are written whatever KAKOU_FL was on the
            ' detail lines.
            vs1.Cells(nFindRow, 15).Value = m_hinKei.SirSur
            vs1.Cells(nFindRow, 16).Value = m_hinKei.SirJur
            vs1.Cells(nFindRow, 17).Value = m_hinKei.UriSur
            vs1.Cells(nFindRow, 18).Value = m_hinKei.UriJur
            vs1.Cells(nFindRow, C_DSN_COLS).Value = m_hinKei.NyuSur
            vs1.Cells(nFindRow, 20).Value = m_hinKei.NyuJur
            vs1.Cells(nFindRow, 21).Value = m_hinKei.SyuSur
            vs1.Cells(nFindRow, 22).Value = m_hinKei.SyuJur
            vs1.Cells(nFindRow, 23).Value = m_hinKei.CutSur
            vs1.Cells(nFindRow, 24).Value = m_hinKei.CutJur
            vs1.Cells(nFindRow, 25).Value = m_hinKei.PrdSur
            vs1.Cells(nFindRow, 26).Value = m_hinKei.PrdJur
            vs1.Cells(nFindRow, 27).Value = m_hinKei.MacSur
            vs1.Cells(nFindRow, 28).Value = m_hinKei.MacJur
            ' Closing balance is the start balance plus the accumulated movements, with the same
            ' signs as the detail-row balance but without any current-row term.
            vs1.Cells(nFindRow, 29).Value = CDec(m_hinKei.StartZanSur + m_hinKei.SirSur - m_hinKei.UriSur + m_hinKei.NyuSur - m_hinKei.SyuSur + m_hinKei.CutSur + m_hinKei.PrdSur + m_hinKei.MacSur)
            vs1.Cells(nFindRow, 30).Value = CDec(m_hinKei.StartZanJur + m_hinKei.SirJur - m_hinKei.UriJur + m_hinKei.NyuJur - m_hinKei.SyuJur + m_hinKei.CutJur + m_hinKei.PrdJur + m_hinKei.MacJur)
            ' Empty type and zero number on the first row mark this row as having no source
            ' record; the other rows of the block leave columns 33 and 34 unset.
            vs1.Cells(nFindRow, 33).Value = ""
            vs1.Cells(nFindRow, 34).Value = 0


            vs1 = Nothing

            Return 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() _
                & vbCrLf & sf.GetMethod.Name
            Return -255
        End Try
    End Function

    ''' <summary>
    ''' Appends the carry-forward row, which shows only a label and m_hinKei's start balances in the
    ''' balance columns.
    ''' </summary>
    Private Function AddRowKurikosi(ByRef PO_ErrMsg As String) As Integer
        AddRowKurikosi = -255

        Try
            PO_ErrMsg = ""
            Dim vs1 As FarPoint.Win.Spread.SheetView = Me.spdMain.ActiveSheet

            If AddSpdRow(PO_ErrMsg) < 0 Then
                Return -255
            End If

            Dim nFindRow As Integer = vs1.RowCount - m_spdRows

            vs1.Cells(nFindRow, 11).Value = "【繰越】"
            vs1.Cells(nFindRow, 29).Value = m_hinKei.StartZanSur
            vs1.Cells(nFindRow, 30).Value = m_hinKei.StartZanJur
            ' Same no-record marker as the total row.
            vs1.Cells(nFindRow, 33).Value = ""
            vs1.Cells(nFindRow, 34).Value = 0

            vs1 = Nothing

            Return 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() _
                & vbCrLf & sf.GetMethod.Name
            Return -255
        End Try
    End Function

    ''' <summary>
    ''' Draws borders on a rectangle given as top row, left column, row count and column count.
    ''' PI_Kei switches the top and bottom outline from thin or dashed to double lines, and sides
    ''' whose flag is False stay Nothing.
    ''' </summary>
    Private Function SpdWriteKeisen(ByVal PI_Kei As Boolean, ByVal PI_TopRow As Integer, ByVal PI_LeftCol As Integer, ByVal PI_RowCount As Integer, ByVal PI_ColCount As Integer, ByVal PI_LineTop As Boolean, ByVal PI_LineLeft As Boolean, ByVal PI_LineRight As Boolean, ByVal PI_LineBottom As Boolean) As Integer
        SpdWriteKeisen = -255

        Dim sErrMsg As String = ""
        ' The four sides are passed to ComplexBorder in the order wVSide, wHSide, wHSide2,
        ' wHSide3, which maps them to left, top, right and bottom.
        Dim wVSide As FarPoint.Win.ComplexBorderSide = Nothing
        Dim wHSide As FarPoint.Win.ComplexBorderSide = Nothing
        Dim wHSide2 As FarPoint.Win.ComplexBorderSide = Nothing
        Dim wHSide3 As FarPoint.Win.ComplexBorderSide = Nothing
        Try
            Dim intHLine As FarPoint.Win.ComplexBorderSide

            Dim vs1 As FarPoint.Win.Spread.SheetView = Me.spdMain.ActiveSheet

            ' CellRange takes counts, not end indexes, so a block of 2 rows from row 40 covers
            ' rows 40 and 41.
            Dim rng1 As FarPoint.Win.Spread.Model.CellRange = New FarPoint.Win.Spread.Model.CellRange(PI_TopRow, PI_LeftCol, PI_RowCount, PI_ColCount)

            With vs1
                If PI_LineTop Then
                    If PI_Kei Then
                        wHSide = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.DoubleLine)
                    Else
                        wHSide = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine)
                    End If
                End If
                If PI_LineLeft Then
                    wVSide = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.DashedLine)
                End If
                If PI_LineRight Then
                    wHSide2 = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.DashedLine)
                End If
                If PI_LineBottom Then
                    If PI_Kei Then
                        wHSide3 = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.DoubleLine)
                    Else
                        wHSide3 = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.DashedLine)
                    End If
                End If

                ' A single outline call covers the whole rectangle; Nothing sides are passed as
                ' Nothing rather than as an explicit line.
                vs1.SetOutlineBorder(rng1, New FarPoint.Win.ComplexBorder(wVSide, wHSide, wHSide2, wHSide3))
            End With

            ' 内側罫線の設定
            intHLine = New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine)
            ' Only the first side slot of the inside border gets a thin line, and the other three
            ' are Nothing.
            vs1.SetInsideBorder(rng1, New FarPoint.Win.ComplexBorder(intHLine, Nothing, Nothing, Nothing))

            SpdWriteKeisen = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' The message is kept locally instead of being returned, because this function has no
            ' message parameter.
            sErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString() _
                & vbCrLf & sf.GetMethod.Name

            SpdWriteKeisen = -255
        Finally
            ' sErrMsg is non-empty only after an exception, so the warning box with caption
            ' C_XLS_SHEET_NM appears only on failure.
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Function


#End Region


End Class
