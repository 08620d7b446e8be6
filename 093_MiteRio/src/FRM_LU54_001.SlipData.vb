' Collects slip records that match the on-screen search conditions and shows them in a spread
' grid, one group of rows per base slip line. GetDenData copies the form inputs into m_Joken and
' rebuilds m_ds. It loads the base records, then loads each related slip kind whose checkbox is
' ticked, and merges those kinds into a single RELAY table. ShowData_Meisai then reads the TAISYO
' table of that same m_ds. It sets column headers and visibility, and writes each base line
' followed by its related lines. Both methods advance the m_frmSyori progress form and honour its
' cancel button between steps, and both report problems through one message box in Finally.
Option Strict On

Imports System.Diagnostics.StackTrace
Imports System.Linq
Imports FarPoint.Win.Spread.TextCellType
Imports FarPoint.Win.Spread.CellType
Imports System.Drawing.SystemIcons

Imports GrapeCity.Win

Partial Public Class FRM_LU54_001
    Inherits FRM_COM01_001

#Region "定型です"
    ''' ************************************************************************************************
    ''' <summary>
    '''     伝票データ取得 </summary>
    ''' <remarks>
    '''     </remarks>
    ''' <history>
    '''     作 成  2021/02/19 </history>
    ''' ************************************************************************************************
    Private Function GetDenData() As Integer
        ' Fills m_Joken and m_ds for ShowData_Meisai to display. The result is 0 only when every
        ' load step finishes and no cancel is seen.
        Dim strMsg As String = ""

        ' -255 stays the result on every early Exit Function, on a cancel and on a caught
        ' exception, so only the last line of the Try sets success.
        GetDenData = -255
        Try
            ' With Select Case True the first checked radio button decides the base slip kind. If
            ' none is checked, Tyohyo and the slip-number range keep the values from the previous
            ' run.
            Select Case True
                Case radJyu.Checked
                    m_Joken.Tyohyo = TaisyoSyu.Jyu
                    ' Right-aligns the text in a 9-character field, so "123" becomes six spaces
                    ' plus "123". Longer text is kept whole. The text is not trimmed, so any
                    ' spaces the user typed count toward the width.
                    m_Joken.DenNoFr = String.Format("{0, " & 9 & "}", txtDenNoFr.Text)
                    m_Joken.DenNoTo = String.Format("{0, " & 9 & "}", txtDenNoTo.Text)
                Case radUri.Checked
                    m_Joken.Tyohyo = TaisyoSyu.Uri
                    ' Here the numbers are only trimmed and not padded, so "  123 " becomes "123".
                    ' The two padded cases and the two trimmed cases must stay this way for the
                    ' ranges to compare as they do now.
                    m_Joken.DenNoFr = txtDenNoFr.Text.Trim
                    m_Joken.DenNoTo = txtDenNoTo.Text.Trim
                Case radHtu.Checked
                    m_Joken.Tyohyo = TaisyoSyu.Htu
                    m_Joken.DenNoFr = String.Format("{0, " & 9 & "}", txtDenNoFr.Text)
                    m_Joken.DenNoTo = String.Format("{0, " & 9 & "}", txtDenNoTo.Text)
                Case radSir.Checked
                    m_Joken.Tyohyo = TaisyoSyu.Sir
                    m_Joken.DenNoFr = txtDenNoFr.Text.Trim
                    m_Joken.DenNoTo = txtDenNoTo.Text.Trim
            End Select
            m_Joken.DenYmdFr = txtDenYmdFr.Text.Trim
            m_Joken.DenYmdTo = txtDenYmdTo.Text.Trim
            ' The partner codes and the item code are copied untrimmed, unlike the date range
            ' above.
            m_Joken.TokskCd = txtTokskCd.Text
            m_Joken.SirskCd = txtSirskCd.Text
            m_Joken.HinCd = txtHinCd.Text
            ' An office item must be selected. If SelectedItem is Nothing, reading Tag throws, and
            ' Catch reports the error and returns -255.
            m_Joken.DenJigyouCd = CType(Me.cboJigyou.SelectedItem.Tag, String)

            ' The previous data set is disposed and replaced, so each search starts from empty
            ' tables. No reference to the old m_ds is valid after this point.
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
            m_ds = New DataSet

            ' 条件に一致する伝票レコードを取り込み
            If FncMakeKijunDenTbl(m_ds, strMsg) <> 0 Then
                Exit Function
            End If
            ' DoEvents lets the progress form repaint and process a cancel click. A cancel sets
            ' the message and leaves with -255, which Finally then shows.
            m_frmSyori.CountUp(1)
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                strMsg = "処理を中止しました。"
                Exit Function
            End If

            ' Which related kinds are loaded depends on the base kind, and the base kind's own
            ' checkbox is never consulted. For example, a sales base loads only order and purchase
            ' data, even if the other checkboxes are ticked. Any negative return aborts the
            ' search; zero or positive continues.
            Select Case m_Joken.Tyohyo
                Case TaisyoSyu.Jyu
                    If chkUri.Checked = True Then
                        If GetData_Uri(m_ds, strMsg) < 0 Then
                            Exit Function
                        End If
                    End If
                    If chkHtu.Checked = True Then
                        If GetData_Htu(m_ds, strMsg) < 0 Then
                            Exit Function
                        End If
                    End If
                    If chkSir.Checked = True Then
                        If GetData_Sir(m_ds, strMsg) < 0 Then
                            Exit Function
                        End If
                    End If
                    If chkSyukko.Checked = True Then
                        If GetData_Syukko(m_ds, strMsg) < 0 Then
                            Exit Function
                        End If
                    End If
                    If chkPrd.Checked = True Then
                        If GetData_Prd(m_ds, strMsg) < 0 Then
                            Exit Function
                        End If
                    End If
                    If chkCut.Checked = True Then
                        If GetData_Cut(m_ds, strMsg) < 0 Then
                            Exit Function
                        End If
                    End If
                    If chkKakou.Checked = True Then
                        If GetData_Kakou(m_ds, strMsg) < 0 Then
                            Exit Function
                        End If
                    End If
                Case TaisyoSyu.Uri
                    If chkJyu.Checked = True Then
                        If GetData_Jyu(m_ds, strMsg) < 0 Then
                            Exit Function
                        End If
                    End If
                    If chkSir.Checked = True Then
                        If GetData_Sir(m_ds, strMsg) < 0 Then
                            Exit Function
                        End If
                    End If
                Case TaisyoSyu.Htu
                    If chkPrd.Checked = True Then
                        If GetData_Prd(m_ds, strMsg) < 0 Then
                            Exit Function
                        End If
                    End If
                    If chkJyu.Checked = True Then
                        If GetData_Jyu(m_ds, strMsg) < 0 Then
                            Exit Function
                        End If
                    End If
                    If chkSir.Checked = True Then
                        If GetData_Sir(m_ds, strMsg) < 0 Then
                            Exit Function
                        End If
                    End If
                Case TaisyoSyu.Sir
                    If chkJyu.Checked = True Then
                        If GetData_Jyu(m_ds, strMsg) < 0 Then
                            Exit Function
                        End If
                    End If
                    If chkUri.Checked = True Then
                        If GetData_Uri(m_ds, strMsg) < 0 Then
                            Exit Function
                        End If
                    End If
                    If chkHtu.Checked = True Then
                        If GetData_Htu(m_ds, strMsg) < 0 Then
                            Exit Function
                        End If
                    End If
            End Select
            m_frmSyori.CountUp(1)
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                strMsg = "処理を中止しました。"
                Exit Function
            End If

            ' RELAY merges every loaded kind into one shared schema: Kijun_ key columns, the
            ' DEN_BNR_CD code, and Relay_ detail, size and flag columns.
            Dim dtMotoMoto As DataTable
            dtMotoMoto = New DataTable
            dtMotoMoto.TableName = "RELAY"
            dtMotoMoto.Columns.Add("Kijun_DATA_NO", GetType(Decimal))
            dtMotoMoto.Columns.Add("Kijun_DEN_NO", GetType(String))
            dtMotoMoto.Columns.Add("Kijun_MEI_SEQ", GetType(Decimal))
            dtMotoMoto.Columns.Add("Kijun_LINE_NO", GetType(Decimal))
            dtMotoMoto.Columns.Add("DEN_BNR_CD", GetType(String))

            dtMotoMoto.Columns.Add("Relay_DATA_NO", GetType(Decimal))
            dtMotoMoto.Columns.Add("Relay_DEN_NO", GetType(String))
            dtMotoMoto.Columns.Add("Relay_LINE_NO", GetType(Decimal))
            dtMotoMoto.Columns.Add("Relay_DEN_YMD", GetType(String))
            dtMotoMoto.Columns.Add("Relay_TOKSIR_RM", GetType(String))
            dtMotoMoto.Columns.Add("Relay_HIN_NM1", GetType(String))
            dtMotoMoto.Columns.Add("Relay_TANKA", GetType(Decimal))
            dtMotoMoto.Columns.Add("Relay_KIN", GetType(Decimal))
            dtMotoMoto.Columns.Add("SUNPOU_1", GetType(Decimal))
            dtMotoMoto.Columns.Add("SUNPOU_2", GetType(Decimal))
            dtMotoMoto.Columns.Add("SUNPOU_3", GetType(Decimal))
            dtMotoMoto.Columns.Add("SUNPOU_4", GetType(Decimal))
            dtMotoMoto.Columns.Add("KIKAKU", GetType(String))
            dtMotoMoto.Columns.Add("Relay_LOT_NO", GetType(String))
            dtMotoMoto.Columns.Add("SUNPOU_INJI_FL", GetType(Integer))
            dtMotoMoto.Columns.Add("JUR_KEI_FL", GetType(Integer))
            dtMotoMoto.Columns.Add("Relay_SUR", GetType(Decimal))

            ' ImportRow copies values by column name. Source columns that RELAY lacks are dropped,
            ' and RELAY columns the source lacks stay DBNull. Kinds with no table in m_ds are
            ' skipped, and this fixed order, JYU through KAKOU, is the row order inside RELAY.
            If m_ds.Tables("JYU") IsNot Nothing Then
                For i As Integer = 0 To m_ds.Tables("JYU").Rows.Count - 1
                    dtMotoMoto.ImportRow(m_ds.Tables("JYU").Rows(i))
                Next i
            End If
            If m_ds.Tables("URI") IsNot Nothing Then
                For i As Integer = 0 To m_ds.Tables("URI").Rows.Count - 1
                    dtMotoMoto.ImportRow(m_ds.Tables("URI").Rows(i))
                Next i
            End If
            If m_ds.Tables("HTU") IsNot Nothing Then
                For i As Integer = 0 To m_ds.Tables("HTU").Rows.Count - 1
                    dtMotoMoto.ImportRow(m_ds.Tables("HTU").Rows(i))
                Next i
            End If
            If m_ds.Tables("SIR") IsNot Nothing Then
                For i As Integer = 0 To m_ds.Tables("SIR").Rows.Count - 1
                    dtMotoMoto.ImportRow(m_ds.Tables("SIR").Rows(i))
                Next i
            End If
            If m_ds.Tables("SYUKKO") IsNot Nothing Then
                For i As Integer = 0 To m_ds.Tables("SYUKKO").Rows.Count - 1
                    dtMotoMoto.ImportRow(m_ds.Tables("SYUKKO").Rows(i))
                Next i
            End If
            If m_ds.Tables("PRD") IsNot Nothing Then
                For i As Integer = 0 To m_ds.Tables("PRD").Rows.Count - 1
                    dtMotoMoto.ImportRow(m_ds.Tables("PRD").Rows(i))
                Next i
            End If
            If m_ds.Tables("CUT") IsNot Nothing Then
                For i As Integer = 0 To m_ds.Tables("CUT").Rows.Count - 1
                    dtMotoMoto.ImportRow(m_ds.Tables("CUT").Rows(i))
                Next i
            End If
            If m_ds.Tables("KAKOU") IsNot Nothing Then
                For i As Integer = 0 To m_ds.Tables("KAKOU").Rows.Count - 1
                    dtMotoMoto.ImportRow(m_ds.Tables("KAKOU").Rows(i))
                Next i
            End If
            ' Table names must be unique in a DataSet, so Add throws if any loader above has
            ' already put a table named RELAY into m_ds.
            m_ds.Tables.Add(dtMotoMoto)

            m_frmSyori.CountUp(1)
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                strMsg = "処理を中止しました。"
                Exit Function
            End If
            ' This is reached only after the third progress step and cancel check.
            GetDenData = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message gains the class name and
            ' "GetDenData".
            Dim stack As StackFrame = New StackTrace().GetFrame(0)

            strMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine &
                stack.GetMethod().ReflectedType.ToString() & ControlChars.NewLine &
                stack.GetMethod().Name
        Finally
            ' Finally runs on every exit path, including each Exit Function. It shows the cancel
            ' text, the exception text, or any other text left in strMsg, with C_XLS_SHEET_NM_MEI
            ' as the caption.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_MEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' ************************************************************************************************
    ''' <summary>
    '''     明細表示 </summary>
    ''' <remarks>
    '''     </remarks>
    ''' <history>
    '''     作 成  2021/02/19 </history>
    ''' ************************************************************************************************
    Private Function ShowData_Meisai() As Integer
        ' Rebuilds the grid from m_ds. It returns 0 only after every row is written and the form
        ' has switched to display mode; otherwise it returns -255.
        Dim strMsg As String = ""
        Dim intHyoKeikaRow As Integer = 0

        ShowData_Meisai = -255
        Try
            ' Only the rows are cleared. Headers and column visibility persist between calls and
            ' are reset below.
            Me.spdMain.Sheets(0).Visible = True
            spdMain.ActiveSheetIndex = 0
            Me.spdMain.ActiveSheet.Rows.Clear()

            With Me.spdMain.ActiveSheet
                ' Column 6 is relabelled for customers or suppliers. Column 10 gets a new header
                ' only for the order kinds and is hidden for the others. For sales and purchases,
                ' column 9 is shown only when gunyLOT_YOUHI is nonzero.
                Select Case m_Joken.Tyohyo
                    Case TaisyoSyu.Jyu
                        .ColumnHeader.Cells(0, 6).Text = "得意先略名"
                        .ColumnHeader.Cells(0, 10).Text = "受注残数"
                        .Columns(5).Visible = True
                        .Columns(10).Visible = True
                        .Columns(9).Visible = False
                    Case TaisyoSyu.Uri
                        .ColumnHeader.Cells(0, 6).Text = "得意先略名"
                        .Columns(5).Visible = False
                        .Columns(10).Visible = False
                        If gunyLOT_YOUHI = 0 Then
                            .Columns(9).Visible = False
                        Else
                            .Columns(9).Visible = True
                        End If
                    Case TaisyoSyu.Htu
                        .ColumnHeader.Cells(0, 6).Text = "仕入先略名"
                        .ColumnHeader.Cells(0, 10).Text = "発注残数"
                        .Columns(5).Visible = True
                        .Columns(10).Visible = True
                        .Columns(9).Visible = False
                    Case TaisyoSyu.Sir
                        .ColumnHeader.Cells(0, 6).Text = "仕入先略名"
                        .Columns(5).Visible = False
                        .Columns(10).Visible = False
                        If gunyLOT_YOUHI = 0 Then
                            .Columns(9).Visible = False
                        Else
                            .Columns(9).Visible = True
                        End If
                End Select

                ' Every related-slip column is hidden first, then only the blocks of ticked kinds
                ' are reopened. Columns 12, 22, 33, 43, 54, 65, 76 and 87 are never reopened here.
                For i As Integer = 12 To 97
                    .Columns(i).Visible = False
                Next

                ' The loop shows 13 to 15, then column 14 is overridden by the line-number
                ' checkbox. So 13 and 15 are always visible, and this order must be kept. This
                ' block has no lot column: 16 partner, 17 item name, 18 sizes, 19 quantity, 20 and
                ' 21 price and amount.
                If chkJyu.Checked = True Then
                    For i As Integer = 13 To 15
                        .Columns(i).Visible = True
                    Next
                    .Columns(14).Visible = Me.chkHyoji_LineNo.Checked
                    .Columns(19).Visible = Me.chkHyoji_Sur.Checked
                    .Columns(17).Visible = Me.chkHyoji_HinNm.Checked
                    .Columns(16).Visible = Me.chkHyoji_HdTokSir.Checked
                    .Columns(20).Visible = Me.chkHyoji_TankaKin.Checked
                    .Columns(21).Visible = Me.chkHyoji_TankaKin.Checked
                    .Columns(18).Visible = Me.chkHyoji_Sunpou.Checked
                End If
                ' The sales block starts at 23 and keeps the same three-column start. It also has
                ' a lot column: 24 line, 26 partner, 27 name, 28 sizes, 29 lot, 30 quantity, 31
                ' and 32 price and amount.
                If chkUri.Checked = True Then
                    For i As Integer = 23 To 25
                        .Columns(i).Visible = True
                    Next
                    .Columns(24).Visible = Me.chkHyoji_LineNo.Checked
                    .Columns(30).Visible = Me.chkHyoji_Sur.Checked
                    .Columns(27).Visible = Me.chkHyoji_HinNm.Checked
                    .Columns(26).Visible = Me.chkHyoji_HdTokSir.Checked
                    .Columns(31).Visible = Me.chkHyoji_TankaKin.Checked
                    .Columns(32).Visible = Me.chkHyoji_TankaKin.Checked
                    .Columns(28).Visible = Me.chkHyoji_Sunpou.Checked
                    .Columns(29).Visible = Me.chkHyoji_LotNo.Checked
                End If
                ' The order block at 34 has the same shape as the block at 13, with no lot column,
                ' so quantity sits at 40.
                If chkHtu.Checked = True Then
                    For i As Integer = 34 To 36
                        .Columns(i).Visible = True
                    Next
                    .Columns(35).Visible = Me.chkHyoji_LineNo.Checked
                    .Columns(40).Visible = Me.chkHyoji_Sur.Checked
                    .Columns(38).Visible = Me.chkHyoji_HinNm.Checked
                    .Columns(37).Visible = Me.chkHyoji_HdTokSir.Checked
                    .Columns(41).Visible = Me.chkHyoji_TankaKin.Checked
                    .Columns(42).Visible = Me.chkHyoji_TankaKin.Checked
                    .Columns(39).Visible = Me.chkHyoji_Sunpou.Checked
                End If
                ' The purchase block at 44 has the sales shape with its lot column. The following
                ' blocks repeat that shape starting at 55, 66, 77 and 88.
                If chkSir.Checked = True Then
                    For i As Integer = 44 To 46
                        .Columns(i).Visible = True
                    Next
                    .Columns(45).Visible = Me.chkHyoji_LineNo.Checked
                    .Columns(51).Visible = Me.chkHyoji_Sur.Checked
                    .Columns(48).Visible = Me.chkHyoji_HinNm.Checked
                    .Columns(47).Visible = Me.chkHyoji_HdTokSir.Checked
                    .Columns(52).Visible = Me.chkHyoji_TankaKin.Checked
                    .Columns(53).Visible = Me.chkHyoji_TankaKin.Checked
                    .Columns(49).Visible = Me.chkHyoji_Sunpou.Checked
                    .Columns(50).Visible = Me.chkHyoji_LotNo.Checked
                End If
                If chkSyukko.Checked = True Then
                    For i As Integer = 55 To 57
                        .Columns(i).Visible = True
                    Next
                    .Columns(56).Visible = Me.chkHyoji_LineNo.Checked
                    .Columns(62).Visible = Me.chkHyoji_Sur.Checked
                    .Columns(59).Visible = Me.chkHyoji_HinNm.Checked
                    .Columns(58).Visible = Me.chkHyoji_HdTokSir.Checked
                    .Columns(63).Visible = Me.chkHyoji_TankaKin.Checked
                    .Columns(64).Visible = Me.chkHyoji_TankaKin.Checked
                    .Columns(60).Visible = Me.chkHyoji_Sunpou.Checked
                    .Columns(61).Visible = Me.chkHyoji_LotNo.Checked
                End If
                If chkPrd.Checked = True Then
                    For i As Integer = 66 To 68
                        .Columns(i).Visible = True
                    Next
                    .Columns(67).Visible = Me.chkHyoji_LineNo.Checked
                    .Columns(73).Visible = Me.chkHyoji_Sur.Checked
                    .Columns(70).Visible = Me.chkHyoji_HinNm.Checked
                    .Columns(69).Visible = Me.chkHyoji_HdTokSir.Checked
                    .Columns(74).Visible = Me.chkHyoji_TankaKin.Checked
                    .Columns(75).Visible = Me.chkHyoji_TankaKin.Checked
                    .Columns(71).Visible = Me.chkHyoji_Sunpou.Checked
                    .Columns(72).Visible = Me.chkHyoji_LotNo.Checked
                End If
                If chkCut.Checked = True Then
                    For i As Integer = 77 To 79
                        .Columns(i).Visible = True
                    Next
                    .Columns(78).Visible = Me.chkHyoji_LineNo.Checked
                    .Columns(84).Visible = Me.chkHyoji_Sur.Checked
                    .Columns(81).Visible = Me.chkHyoji_HinNm.Checked
                    .Columns(80).Visible = Me.chkHyoji_HdTokSir.Checked
                    .Columns(85).Visible = Me.chkHyoji_TankaKin.Checked
                    .Columns(86).Visible = Me.chkHyoji_TankaKin.Checked
                    .Columns(82).Visible = Me.chkHyoji_Sunpou.Checked
                    .Columns(83).Visible = Me.chkHyoji_LotNo.Checked
                End If
                If chkKakou.Checked = True Then
                    For i As Integer = 88 To 90
                        .Columns(i).Visible = True
                    Next
                    .Columns(89).Visible = Me.chkHyoji_LineNo.Checked
                    .Columns(95).Visible = Me.chkHyoji_Sur.Checked
                    .Columns(92).Visible = Me.chkHyoji_HinNm.Checked
                    .Columns(91).Visible = Me.chkHyoji_HdTokSir.Checked
                    .Columns(96).Visible = Me.chkHyoji_TankaKin.Checked
                    .Columns(97).Visible = Me.chkHyoji_TankaKin.Checked
                    .Columns(93).Visible = Me.chkHyoji_Sunpou.Checked
                    .Columns(94).Visible = Me.chkHyoji_LotNo.Checked
                End If

                ' A TAISYO table must exist in m_ds. If it is absent, drRows is Nothing, the Rows
                ' access throws, and Catch reports the error.
                Dim drRows As DataTable = m_ds.Tables("TAISYO")
                ' The progress bar is sized from the number of base lines to be shown.
                m_frmSyori.SetBarValue(drRows.Rows.Count, 0, 0)
                For i As Integer = 0 To drRows.Rows.Count - 1
                    Dim intKijunDataNo As Integer
                    Dim intKijunLineNo As Integer
                    Dim dataHdn As String = ""
                    Dim intRet As Integer
                    Dim intHyoJuchuRow As Integer
                    Dim intHyoUriRow As Integer
                    Dim intHyoHachuRow As Integer
                    Dim intHyoSiireRow As Integer
                    Dim intHyoSyukkoRow As Integer
                    Dim intHyoPrdRow As Integer
                    Dim intHyoCutRow As Integer
                    Dim intHyoKakoRow As Integer

                    ' CInt throws on DBNull or on a value outside the Integer range. Catch turns
                    ' that into -255, leaving the rows written so far on the grid.
                    intKijunDataNo = CInt(drRows.Rows(i).Item("DATA_NO"))
                    intKijunLineNo = 0
                    intKijunLineNo = CInt(drRows.Rows(i).Item("LINE_NO"))

                    ' One row is appended for this base line, and its index marks the start of the
                    ' group of rows the calls below add to.
                    .AddRows(.RowCount, 1)
                    intHyoKeikaRow = .RowCount - 1

                    ' The whole row is set to text style first, then columns 2–3 and the first two
                    ' columns of each slip block are set to right-aligned. Reversing this order
                    ' would overwrite the right alignment.
                    .Cells(.RowCount - 1, 0, .RowCount - 1, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                    .Cells(.RowCount - 1, 2, .RowCount - 1, 3).StyleName = C_STYLENAME_TEXT_RIGHT
                    .Cells(.RowCount - 1, 13, .RowCount - 1, 14).StyleName = C_STYLENAME_TEXT_RIGHT
                    .Cells(.RowCount - 1, 23, .RowCount - 1, 24).StyleName = C_STYLENAME_TEXT_RIGHT
                    .Cells(.RowCount - 1, 34, .RowCount - 1, 35).StyleName = C_STYLENAME_TEXT_RIGHT
                    .Cells(.RowCount - 1, 44, .RowCount - 1, 45).StyleName = C_STYLENAME_TEXT_RIGHT
                    .Cells(.RowCount - 1, 55, .RowCount - 1, 56).StyleName = C_STYLENAME_TEXT_RIGHT
                    .Cells(.RowCount - 1, 66, .RowCount - 1, 67).StyleName = C_STYLENAME_TEXT_RIGHT
                    .Cells(.RowCount - 1, 77, .RowCount - 1, 78).StyleName = C_STYLENAME_TEXT_RIGHT
                    .Cells(.RowCount - 1, 88, .RowCount - 1, 89).StyleName = C_STYLENAME_TEXT_RIGHT

                    ' The base detail is written for every base line whatever chkJyu says. A
                    ' negative return aborts with the grid partly filled.
                    intRet = ShowData_MeisaiJyu(intKijunDataNo, intKijunLineNo, intHyoKeikaRow, dataHdn)
                    If intRet < 0 Then Exit Function
                    ' Each ticked kind is passed to ShowData_MeisaiRelay with its own code ("4",
                    ' "5", "0", "1", "7", "A", "D", "K"). A negative return aborts the whole
                    ' display.
                    If chkJyu.Checked = True Then
                        intHyoJuchuRow = ShowData_MeisaiRelay(intKijunDataNo, intKijunLineNo, intHyoKeikaRow, "4")
                        If intHyoJuchuRow < 0 Then Exit Function
                    End If
                    If chkUri.Checked = True Then
                        intHyoUriRow = ShowData_MeisaiRelay(intKijunDataNo, intKijunLineNo, intHyoKeikaRow, "5")
                        If intHyoUriRow < 0 Then Exit Function
                    End If
                    If chkHtu.Checked = True Then
                        intHyoHachuRow = ShowData_MeisaiRelay(intKijunDataNo, intKijunLineNo, intHyoKeikaRow, "0")
                        If intHyoHachuRow < 0 Then Exit Function
                    End If
                    If chkSir.Checked = True Then
                        intHyoSiireRow = ShowData_MeisaiRelay(intKijunDataNo, intKijunLineNo, intHyoKeikaRow, "1")
                        If intHyoSiireRow < 0 Then Exit Function
                    End If
                    If chkSyukko.Checked = True Then
                        intHyoSyukkoRow = ShowData_MeisaiRelay(intKijunDataNo, intKijunLineNo, intHyoKeikaRow, "7")
                        If intHyoSyukkoRow < 0 Then Exit Function
                    End If
                    If chkPrd.Checked = True Then
                        intHyoPrdRow = ShowData_MeisaiRelay(intKijunDataNo, intKijunLineNo, intHyoKeikaRow, "A")
                        If intHyoPrdRow < 0 Then Exit Function
                    End If
                    If chkCut.Checked = True Then
                        intHyoCutRow = ShowData_MeisaiRelay(intKijunDataNo, intKijunLineNo, intHyoKeikaRow, "D")
                        If intHyoCutRow < 0 Then Exit Function
                    End If
                    If chkKakou.Checked = True Then
                        intHyoKakoRow = ShowData_MeisaiRelay(intKijunDataNo, intKijunLineNo, intHyoKeikaRow, "K")
                        If intHyoKakoRow < 0 Then Exit Function
                    End If

                    ' If every call returned 0, the row added for this base line is removed. The
                    ' variables for unticked kinds are never assigned anywhere, so they stay 0 and
                    ' do not prevent the removal.
                    If (intRet = 0) And
                        (intHyoUriRow = 0) And
                        (intHyoHachuRow = 0) And
                        (intHyoSiireRow = 0) And
                        (intHyoJuchuRow = 0) And
                        (intHyoSyukkoRow = 0) And
                        (intHyoPrdRow = 0) And
                        (intHyoCutRow = 0) And
                        (intHyoKakoRow = 0) Then
                        ' なにも出てきてない（エラーのはずなのでチェック済みのはず・・・）
                        ' 最後の行を削除
                        .RemoveRows(.RowCount - 1, 1)
                    Else
                        ' Rules are drawn from the group's first row to the current end. For
                        ' example, a group starting at row 10 with RowCount 13 gives rows 10 to
                        ' 12, a count of 3.
                        If Me.SpdWriteKeisen(intHyoKeikaRow, .RowCount - intHyoKeikaRow) < 0 Then Exit Function
                    End If

                    ' 経過表示
                    m_frmSyori.CountUp(2)
                    ' Progress advances by 2 per base line. A cancel leaves the rows shown so far
                    ' on the grid and returns -255.
                    System.Windows.Forms.Application.DoEvents()
                    If m_frmSyori.CancelClicked = True Then
                        strMsg = "処理を中止しました。"
                        Exit Function
                    End If
                Next

                ' After the loop, SpdWriteKeisen is called once more for the final row of the
                ' grid.
                If Me.SpdWriteKeisen(.RowCount - 1, 1) < 0 Then Exit Function

            End With

            ' Display mode is entered only when the whole loop finished without error or cancel.
            SubChangeMode(MyMode.Hyoji)
            ShowData_Meisai = 0

        Catch ex As Exception
            ' As in GetDenData, this names the class and "ShowData_Meisai" in the message.
            Dim stack As StackFrame = New StackTrace().GetFrame(0)

            strMsg = ex.Message & ControlChars.NewLine & ControlChars.NewLine &
                stack.GetMethod().ReflectedType.ToString() & ControlChars.NewLine &
                stack.GetMethod().Name
        Finally
            ' Shows any error or cancel text on every exit path, with the same caption as
            ' GetDenData.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM_MEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function
#End Region

End Class
