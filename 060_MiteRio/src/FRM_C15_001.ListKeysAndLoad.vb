' Fills a shared combo box with value lists, moves an overlay editor between cells of the spdMain
' grid by keyboard, and reloads the settings data on a background worker. Each overlay editor's
' KeyDown goes to FncItiranKeyDown. It hides the current editor with HideEditor, works out a
' target cell from m_curRow and m_curCol, and reopens the editor there with ShowEditor.
' ProcessDialogKey catches Tab for the same controls and sends focus out of the grid.
' FncShowItiran disables the form, starts a progress animation and runs bgWorkerHyoji, whose
' DoWork calls GetUnyoInfo and reports 0 or -255 through e.Result. Each method catches its own
' exceptions and shows them in a message box titled 運用設定.
Option Explicit On
Option Strict On

Imports MiteRio.CtlDef
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.SubItem

Partial Public Class FRM_C15_001
    Inherits MiteRio.FRM_COM01_001

#Region " メンバー定数定義 "

#End Region

#Region " メンバー変数定義 "

#End Region

#Region " メソッド "


    ''' <summary>
    ''' コンボBOXリスト設定
    ''' </summary>
    Private Sub SetItiranCboList(ByVal PI_UnyoKey As String, ByVal PI_Row As Integer)

        ' Stays empty unless the Catch block fills it, and the Finally block shows a message only
        ' when it is not empty.
        Dim strErrInfo As String = ""
        Dim i As Integer
        ' Stays Nothing for any key that no Case matches, which leaves the combo with no items.
        Dim c1 As List(Of MstDef.gtypValList) = Nothing

        Try

            ' The one combo box is reused for every row, so the previous row's items are cleared
            ' before the new list is added.
            Me.cboItiranCombo.Items.Clear()

            ' Maps a setting key to its value list, and several keys share one list. All the
            ' *_SYOSU_DISP and *_SYOSU_CALC keys use m_listSyosuKeta, most USE_* style flags use
            ' m_listSuruSinai, and the three CHECK_* keys use m_listCheck3Type.
            Select Case (PI_UnyoKey)

                Case "ZEI_SANSYUTU"
                    c1 = m_listZeiSansyutu
                Case "ZEI_KEISAN"
                    c1 = m_listZeiKeisan
                Case "KAZEI_URI_CD"
                    c1 = m_listKazeiUriCd
                Case "KAZEI_SIR_CD"
                    c1 = m_listKazeiSirCd
                Case "HIKZI_URI_CD"
                    c1 = m_listHikazeiUriCd
                Case "HIKZI_SIR_CD"
                    c1 = m_listHikazeiSirCd
                Case "INP_TAN_KBN"
                    c1 = m_listInpTanKbn
                Case "YUKOUZAIKO_KBN"
                    c1 = m_listYukoZaikoKbn
                Case "TOKHIN_TANKA_KBN"
                    c1 = m_listTokhinTankaKbn
                Case "SIRHIN_TANKA_KBN"
                    c1 = m_listSirhinTankaKbn
                Case "TANA_HOU"
                    c1 = m_listTanaHou
                Case "CALC_LAST_SIR_TNK"
                    c1 = m_listCalcLastSirTnk
                Case "GENKA_HOU"
                    c1 = m_listGenkaHou
                Case "ZAIKO_KJN"
                    c1 = m_listZaikoKjn
                Case "LOT_YOUHI"
                    c1 = m_listLotYouhi
                Case "KNSK_INIT_JIGYOU"
                    c1 = m_listKnskInitJigyou
                Case "DEN_SEARCH_DEFAULT_YMD"
                    c1 = m_listDenSearchDefaultYmd
                Case "KNSK_INIT_URI_NOUNYU"
                    c1 = m_listKnskInitUriNounyu
                Case "KNSK_INIT_URI_HIN"
                    c1 = m_listKnskInitUriHin
                Case "KNSK_INIT_SIR_CHOKUSO"
                    c1 = m_listKnskInitSirChokuso
                Case "KNSK_INIT_SIR_HIN"
                    c1 = m_listKnskInitSirHin
                ' The eight decimal-digit keys from here down to NAGASA_SYOSU_CALC all show the
                ' same list.
                Case "TANKA_SYOSU_DISP"
                    c1 = m_listSyosuKeta
                Case "SUR_SYOSU_DISP"
                    c1 = m_listSyosuKeta
                Case "JUR_SYOSU_DISP"
                    c1 = m_listSyosuKeta
                Case "NAGASA_SYOSU_DISP"
                    c1 = m_listSyosuKeta
                Case "TANKA_SYOSU_CALC"
                    c1 = m_listSyosuKeta
                Case "SUR_SYOSU_CALC"
                    c1 = m_listSyosuKeta
                Case "JUR_SYOSU_CALC"
                    c1 = m_listSyosuKeta
                Case "NAGASA_SYOSU_CALC"
                    c1 = m_listSyosuKeta
                ' Each key from here to JYU_YOSHIN_CHECK, plus USE_LABEL_PRINTER and the later
                ' FB_NYUKIN_TESURYO_AUTO, USE_SCRAP_JUR, USE_SUNPOU_3 and USE_KOUSA, shares
                ' m_listSuruSinai.
                Case "USE_SOUKO"
                    c1 = m_listSuruSinai
                Case "USE_IRISU_CASE"
                    c1 = m_listSuruSinai
                Case "USE_KENMEI"
                    c1 = m_listSuruSinai
                Case "USE_RELAY_SOUKO_HENKO"
                    c1 = m_listSuruSinai
                Case "USE_NYUKN_KESI"
                    c1 = m_listSuruSinai
                Case "USE_SHA_KESI"
                    c1 = m_listSuruSinai
                Case "SIHAKYOKA_KBN"
                    c1 = m_listSuruSinai
                Case "JYU_YOSHIN_CHECK"
                    c1 = m_listSuruSinai
                Case "INPUT_ON_LOT"
                    c1 = m_listSuruSinai
                Case "USE_LABEL_PRINTER"
                    c1 = m_listSuruSinai
                ' The three CHECK_* keys share one list.
                Case "CHECK_GENKAWARE"
                    c1 = m_listCheck3Type
                Case "CHECK_ZAIKO"
                    c1 = m_listCheck3Type
                Case "CHECK_YOSINGAKU"
                    c1 = m_listCheck3Type
                Case "MARUME_KEI_HOU"
                    c1 = m_listMarumeKeiHou
                Case "FB_NYUKIN_FORMAT"
                    c1 = m_listFbNyukinFormat
                Case "FB_NYUKIN_SEARCH_SEQSK"
                    c1 = m_listFbNyukinSearch
                Case "FB_NYUKIN_TESURYO_AUTO"
                    c1 = m_listSuruSinai
                Case "USE_SCRAP_JUR"
                    c1 = m_listSuruSinai
                Case "USE_SUNPOU_3"
                    c1 = m_listSuruSinai
                Case "USE_KOUSA"
                    c1 = m_listSuruSinai
                ' An unknown key does nothing here, so c1 stays Nothing and the combo stays empty.
                Case Else

            End Select

            ' Each entry puts its display text nm into a single left-aligned SubItem. After the
            ' loop, the selection is matched against the text in column 4 of row PI_Row.
            If Not c1 Is Nothing Then
                For i = 0 To c1.Count - 1
                    Me.cboItiranCombo.Items.Add(New ListItem(New SubItem(c1(i).nm, "", System.Drawing.ContentAlignment.MiddleLeft, False, True)))
                    ' Add appends to the end, so Items.Count - 1 is the item just added and gets
                    ' this entry's value as its Tag. With three entries, the Tags land on indices
                    ' 0, 1 and 2 in list order.
                    cboItiranCombo.Items(cboItiranCombo.Items.Count - 1).Tag = c1(i).value
                Next
            End If

            '項目選択用コンボボックスの初期選択
            FK04_GetComboSelectIndex(CType(Me.cboItiranCombo, Object), Me.spdMain.ActiveSheet.Cells(PI_Row, 4).Text, True, 0, 0)

        Catch ex As Exception
            ' Frame 0 of a StackTrace built here is this method, so the message names this class
            ' and this method.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrInfo = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                         sf.GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                         sf.GetMethod.Name
        Finally
            '表示メッセージ有の場合、メッセージ表示
            If strErrInfo <> "" Then
                ' The message box appears only after a caught exception, and the combo may be
                ' partly filled by then.
                MessageBox.Show(strErrInfo, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
        End Try

    End Sub

    ''' <summary>
    ''' Sends KeyDown from all five overlay editors, the combo included, to one shared
    ''' grid-navigation routine.
    ''' </summary>
    Private Sub txtItiran_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        txtItiranMstCd.KeyDown,
        txtItiranStr.KeyDown,
        txtItiranDate.KeyDown,
        txtItiranNum.KeyDown,
        cboItiranCombo.KeyDown
        ' The Boolean result is not used here. What matters is e.Handled, which FncItiranKeyDown
        ' sets before it moves the editor, so the control does not also act on the key.
        FncItiranKeyDown(sender, e)
    End Sub

    ''' <summary>
    ''' データ一覧のキーダウンメソッド：独自のグリッド遷移
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Function ProcessDialogKey(keyData As System.Windows.Forms.Keys) As Boolean
        ' Tab is used by dialog-key processing and never reaches KeyDown, so it is caught here.
        ' Mid is 1-based, so this compares the first nine characters of the focused control's name
        ' against the overlay editors' name prefixes.
        If Mid(Me.ActiveControl.Name, 1, 9) = "txtItiran" Or
           Mid(Me.ActiveControl.Name, 1, 9) = "cboItiran" Then
            If keyData = Keys.Tab Then
                ' Moves focus forward, tab stops only, nested controls included, wrapping round,
                ' to the control after spdMain. Returning True marks Tab as consumed.
                Me.SelectNextControl(Me.spdMain, True, True, True, True)
                Return True
            Else
                ' Any other key on an overlay editor gets the default dialog-key handling.
                Return MyBase.ProcessDialogKey(keyData)
            End If
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function

    ''' <summary>
    ''' Returns e.Handled, which is True only when a key was taken for navigation. Every move
    ''' follows the same order: HideEditor(True), then compute nowRow and nowCol, then ShowEditor.
    ''' An early Exit Try leaves the key to the control itself.
    ''' </summary>
    Private Function FncItiranKeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) As Boolean
        Dim nowRow As Integer
        Dim nowCol As Integer
        Dim strErrInfo As String = ""
        Try

            ' While a drop-down is open, the arrow and Enter keys belong to its list, so no
            ' navigation happens.
            If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then
                Exit Try
            End If

            Select Case e.KeyCode
                Case Keys.Enter
                    ' Only Enter with no Ctrl, Alt or Shift moves the editor, and modified Enter
                    ' keys pass through unchanged.
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' Marked handled before hiding, so the editor control does not act on the
                        ' same Enter.
                        e.Handled = True

                        'エディタコントロール非表示
                        HideEditor(True)

                        'カレントセル検索：次のセルへ
                        SpdComm.SubSearchNextCell(Me.spdMain.ActiveSheet, m_curRow, m_curCol, nowRow, nowCol)

                        ' The target cell is the row and column that SubSearchNextCell left in
                        ' nowRow and nowCol, starting from the current cell.
                        ShowEditor(nowRow, nowCol)

                    End If

                Case Keys.Up
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' On row 0 there is no row above, so the key is left unhandled.
                        If m_curRow = 0 Then
                            Exit Try
                        End If
                        e.Handled = True

                        'エディタコントロール非表示
                        HideEditor(True)

                        '前行が非表示なら、row-2を再検索
                        Dim row_cnt As Integer = 1 '前行
                        ' Walks upward past hidden rows but stops at row 0 even if that row is
                        ' hidden. For example, with m_curRow = 5 and rows 4 and 3 hidden, row_cnt
                        ' ends at 3 and the target is row 2. With m_curRow = 1 the loop is skipped
                        ' and the target is row 0.
                        If m_curRow <> row_cnt Then
                            Do Until True = Me.spdMain.ActiveSheet.Rows(m_curRow - row_cnt).Visible
                                row_cnt = row_cnt + 1
                                ' Stops once m_curRow - row_cnt reaches 0, so the row index never
                                ' goes negative.
                                If m_curRow = row_cnt Then
                                    Exit Do
                                End If
                            Loop
                        End If

                        nowRow = m_curRow - row_cnt
                        nowCol = m_curCol
                        ShowEditor(nowRow, nowCol)

                    End If

                Case Keys.Down
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' On the last row there is no row below, so the key is left unhandled.
                        If m_curRow = Me.spdMain.ActiveSheet.RowCount - 1 Then
                            Exit Try
                        End If
                        e.Handled = True

                        'エディタコントロール非表示
                        HideEditor(True)

                        '後行が非表示なら、row+2を再検索
                        Dim row_cnt As Integer = 1 'フーチャ込み
                        ' Walks downward past hidden rows and stops at the last row, index
                        ' Rows.Count - 1. For example, with m_curRow = 2, 10 rows and row 3
                        ' hidden, row_cnt ends at 2 and the target is row 4.
                        If Me.spdMain.ActiveSheet.Rows.Count - 1 <> m_curRow + row_cnt Then
                            Do Until True = Me.spdMain.ActiveSheet.Rows(m_curRow + row_cnt).Visible
                                row_cnt = row_cnt + 1
                                If Me.spdMain.ActiveSheet.Rows.Count - 1 = m_curRow + row_cnt Then
                                    Exit Do
                                End If
                            Loop
                        End If

                        nowRow = m_curRow + row_cnt
                        nowCol = m_curCol
                        ShowEditor(nowRow, nowCol)

                    End If

                Case Keys.Left
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' In column 0 there is no column to the left, so the key is left
                        ' unhandled.
                        If m_curCol = 0 Then
                            Exit Try
                        End If

                        Dim ctl As Object
                        ' A text, number or date editor gives up Left only when the caret is at
                        ' position 0 with nothing selected. Otherwise the control moves its own
                        ' caret. The combo matches none of these types and always navigates.
                        If TypeOf sender Is Ctl_GcColorText Then
                            ctl = CType(sender, Ctl_GcColorText)
                            If CType(ctl, Ctl_GcColorText).SelectionStart = 0 And CType(ctl, Ctl_GcColorText).SelectionLength = 0 Then
                                'on
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            ctl = CType(sender, Ctl_GcColorNum)
                            If CType(ctl, Ctl_GcColorNum).SelectionStart = 0 And CType(ctl, Ctl_GcColorNum).SelectionLength = 0 Then
                                'on
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is Ctl_GcColorDate Then
                            ctl = CType(sender, Ctl_GcColorDate)
                            If CType(ctl, Ctl_GcColorDate).SelectionStart = 0 And CType(ctl, Ctl_GcColorDate).SelectionLength = 0 Then
                                'on
                            Else
                                Exit Try
                            End If
                        End If

                        ' Reached only after the caret checks pass or the sender is the combo.
                        e.Handled = True

                        'エディタコントロール非表示
                        HideEditor(True)

                        nowRow = m_curRow
                        nowCol = m_curCol
                        ' Scans left for the nearest visible column. If none is found, nowCol
                        ' stays m_curCol and the editor reopens in the same cell. For example,
                        ' from column 4 with column 3 hidden, the target is column 2.
                        For i As Integer = m_curCol - 1 To 0 Step -1
                            If Me.spdMain.ActiveSheet.Columns(i).Visible = True Then
                                nowCol = i
                                Exit For
                            End If
                        Next

                        ShowEditor(nowRow, nowCol)
                    End If

                Case Keys.Right
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' In the last column there is nothing to the right, so the key is left
                        ' unhandled.
                        If m_curCol = Me.spdMain.ActiveSheet.ColumnCount - 1 Then
                            Exit Try
                        End If

                        Dim ctl As Object
                        ' Right leaves a text, number or date editor only when the caret sits
                        ' after the last character (SelectionStart = Text.Length) with nothing
                        ' selected.
                        If TypeOf sender Is Ctl_GcColorText Then
                            ctl = CType(sender, Ctl_GcColorText)
                            If CType(ctl, Ctl_GcColorText).SelectionStart = CType(ctl, Ctl_GcColorText).Text.Length _
                                  And CType(ctl, Ctl_GcColorText).SelectionLength = 0 Then
                                'on
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            ctl = CType(sender, Ctl_GcColorNum)
                            If CType(ctl, Ctl_GcColorNum).SelectionStart = CType(ctl, Ctl_GcColorNum).Text.Length _
                                  And CType(ctl, Ctl_GcColorNum).SelectionLength = 0 Then
                                'on
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is Ctl_GcColorDate Then
                            ctl = CType(sender, Ctl_GcColorDate)
                            If CType(ctl, Ctl_GcColorDate).SelectionStart = CType(ctl, Ctl_GcColorDate).Text.Length _
                                  And CType(ctl, Ctl_GcColorDate).SelectionLength = 0 Then
                                'on
                            Else
                                Exit Try
                            End If
                        End If

                        e.Handled = True

                        'エディタコントロール非表示
                        HideEditor(True)

                        nowRow = m_curRow
                        nowCol = m_curCol
                        ' Scans right for the nearest visible column and keeps the current column
                        ' if every column to its right is hidden.
                        For i As Integer = m_curCol + 1 To Me.spdMain.ActiveSheet.Columns.Count - 1
                            If Me.spdMain.ActiveSheet.Columns(i).Visible = True Then
                                nowCol = i
                                Exit For
                            End If
                        Next

                        ShowEditor(nowRow, nowCol)
                    End If

                Case Keys.Home
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' Home is ignored in column 0, since the editor is already in the first
                        ' column.
                        If m_curCol = 0 Then
                            Exit Try
                        End If

                        Dim ctl As Object
                        ' Uses the same caret-at-start rule as Left, and the combo again skips the
                        ' check.
                        If TypeOf sender Is Ctl_GcColorText Then
                            ctl = CType(sender, Ctl_GcColorText)
                            If CType(ctl, Ctl_GcColorText).SelectionStart = 0 And CType(ctl, Ctl_GcColorText).SelectionLength = 0 Then
                                'on
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is Ctl_GcColorDate Then
                            ctl = CType(sender, Ctl_GcColorDate)
                            If CType(ctl, Ctl_GcColorDate).SelectionStart = 0 And CType(ctl, Ctl_GcColorDate).SelectionLength = 0 Then
                                'on
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            ctl = CType(sender, Ctl_GcColorNum)
                            If CType(ctl, Ctl_GcColorNum).SelectionStart = 0 And CType(ctl, Ctl_GcColorNum).SelectionLength = 0 Then
                                'on
                            Else
                                Exit Try
                            End If
                        End If

                        e.Handled = True

                        'エディタコントロール非表示
                        HideEditor(True)

                        nowRow = m_curRow
                        ' Home always targets column 0, whether or not that column is visible.
                        nowCol = 0
                        ShowEditor(nowRow, nowCol)
                    End If

                Case Keys.End
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' End is ignored when the editor is already in the last column.
                        If m_curCol = Me.spdMain.ActiveSheet.ColumnCount - 1 Then
                            Exit Try
                        End If

                        Dim ctl As Object
                        ' Uses the same caret-at-end rule as Right.
                        If TypeOf sender Is Ctl_GcColorText Then
                            ctl = CType(sender, Ctl_GcColorText)
                            If CType(ctl, Ctl_GcColorText).SelectionStart = CType(ctl, Ctl_GcColorText).Text.Length _
                                  And CType(ctl, Ctl_GcColorText).SelectionLength = 0 Then
                                'on
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            ctl = CType(sender, Ctl_GcColorNum)
                            If CType(ctl, Ctl_GcColorNum).SelectionStart = CType(ctl, Ctl_GcColorNum).Text.Length _
                                  And CType(ctl, Ctl_GcColorNum).SelectionLength = 0 Then
                                'on
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf sender Is Ctl_GcColorDate Then
                            ctl = CType(sender, Ctl_GcColorDate)
                            If CType(ctl, Ctl_GcColorDate).SelectionStart = CType(ctl, Ctl_GcColorDate).Text.Length _
                                  And CType(ctl, Ctl_GcColorDate).SelectionLength = 0 Then
                                'on
                            Else
                                Exit Try
                            End If
                        End If

                        e.Handled = True

                        'エディタコントロール非表示
                        HideEditor(True)

                        nowRow = m_curRow
                        ' End targets the fixed column index 6, while the guard above compares
                        ' against ColumnCount - 1.
                        nowCol = 6
                        ShowEditor(nowRow, nowCol)
                    End If

            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrInfo = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                         sf.GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                         sf.GetMethod.Name
        Finally
            '表示メッセージ有の場合、メッセージ表示
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
        End Try

        ' After an exception this returns whatever e.Handled held when the error was thrown.
        Return e.Handled
    End Function

    ''' <summary>
    ''' データ一覧を再表示
    ''' </summary>
    Private Function FncShowItiran() As Integer
        ' Set in the Catch block and shown in Finally, where it also switches the form to the
        ' InitErr mode.
        Dim strErrInfo As String = ""
        ' Stays -255 unless the worker starts. A return of 0 means only that the background load
        ' has begun, not that it has finished.
        Dim intRtn As Integer = -255
        Try
            ' The form is disabled and shows a wait cursor and the progress animation, so no input
            ' can reach the grid while data loads.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()
            ' RunWorkerAsync returns at once and raises InvalidOperationException if the worker is
            ' already busy. That exception lands in the Catch block below.
            bgWorkerHyoji.RunWorkerAsync()
            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrInfo = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                         sf.GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                         sf.GetMethod.Name
            ' No worker will run after a failure, so the form, cursor and animation are restored
            ' here.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

        Finally
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' After the error message, the form switches to the InitErr mode.
                SubChangeMode(MyMode.InitErr)

            End If
        End Try
        Return intRtn
    End Function

    ''' <summary>
    ''' データ一覧を再表示
    ''' </summary>
    Private Sub bgWorkerHyoji_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerHyoji.DoWork
        Dim strErrInfo As String = ""

        Try
            ' Preset to -255 so that any early exit or exception reports failure. Only the
            ' complete path sets 0.
            e.Result = -255

            '運用設定
            If GetUnyoInfo(strErrInfo, False) < 0 Then
                ' A negative return from GetUnyoInfo ends the load with -255. If it left text in
                ' strErrInfo, the Finally block shows that text.
                Exit Sub
            End If

            ' Reset to False only after the settings load succeeds.
            m_chkKaikeiSoft = False

            e.Result = 0
            ' Exit Sub inside Try still runs Finally, which shows nothing here because strErrInfo
            ' is empty.
            Exit Sub

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErrInfo = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                         sf.GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                         sf.GetMethod.Name

        Finally
            '表示メッセージ有の場合、メッセージ表示
            If strErrInfo <> "" Then
                ' The message box is shown from inside the DoWork handler, which BackgroundWorker
                ' runs on a thread-pool thread.
                MessageBox.Show(strErrInfo, "運用設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 初期表示処理起動
    ''' </summary>
    Private Sub bgWorkerHyoji_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerHyoji.ProgressChanged
    End Sub

#End Region

End Class
