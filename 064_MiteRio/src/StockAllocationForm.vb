' Shows the stock rows that match one order line's product and sizes in a grid, lets the user
' enter a quantity to use from each row and tick a cut flag, and writes the changed rows into the
' shared allocation list MDL_Main.m_ListHikiateZaiko_Meisai with a computed weight. Loading runs
' from the constructor through SetSpdDefine, then btnSearch_Click, which asks
' InventoryCalculator.CalcZaiko for rows and SpdDataSetting to fill the grid. Editing uses one
' floating number box laid over the active cell: ShowEditor places and fills it, ResizeEditor
' keeps it aligned when the grid scrolls or resizes, and HideEditor writes its value back through
' CellUpdateFromEditor. The fields m_curRow, m_curCol and m_curEditor carry that editing state
' between these methods. btnOK_Click merges the rows whose hidden change flag is 1 into the shared
' list and closes the form.
Option Explicit On

Public Class StockAllocationForm

    ''' <summary>
    ''' Style names that SetSpdDefine registers on the grid and SpdDataSetting assigns to cells; the
    ''' two methods must use the same names.
    ''' </summary>
    Private Const C_STYLENAME_CHK As String = "styChk"
    Private Const C_STYLENAME_TEXT As String = "styText"
    Private Const C_STYLENAME_SUR As String = "stySur"
    Private Const C_STYLENAME_JUR As String = "styJur"
    Private Const C_STYLENAME_SUNPOU As String = "stySunpou"

    ''' <summary>
    ''' Column indices of the grid. Columns 0 to 8 are shown, while SoukoCd to Moto_Siyo_Insu (9 to
    ''' 12) hold hidden per-row data. Count_Dsp equals 13, the column count that SetSpdDefine sets.
    ''' </summary>
    Private Enum enmCol
        SoukoRm
        Sunpou_1
        Sunpou_2
        Sunpou_3
        Sunpou_4
        Jitu_Insu
        Yuko_Insu
        Siyo_Insu
        SetudanFl
        SoukoCd
        HenkoFlg
        ''' <summary>
        ''' The Moto_ columns keep the effective and used quantities as loaded, so
        ''' CellUpdateFromEditor can recompute Yuko_Insu from the original values however often
        ''' Siyo_Insu is edited.
        ''' </summary>
        Moto_Yuko_Insu
        Moto_Siyo_Insu
        Count_Dsp
    End Enum

    ''' <summary>
    ''' The caller's list, passed to CalcZaiko on every reload; because it is a List, the form and
    ''' the caller refer to the same object.
    ''' </summary>
    Private m_ListMeisaiinpInfo As List(Of InventoryCalculator.typZaikoCalcInfo)
    ''' <summary>
    ''' Rows returned by CalcZaiko on the last reload. SpdDataSetting turns record ii into grid row
    ''' ii, so its order is the grid's row order.
    ''' </summary>
    Private m_ListZaikoInfo As List(Of InventoryCalculator.typZaikoCalcInfo)

    ''' <summary>
    ''' Search conditions from the caller. On each reload, JMEI_SEQ, JOGAI_JDATA_NO, KIJUN_YMD and
    ''' the warehouse fields come only from here, while product and sizes are read from the text
    ''' boxes.
    ''' </summary>
    Private m_joken As InventoryCalculator.typZaikoCalcInfo
    Private m_curRow As Integer        '選択行
    Private m_curCol As Integer        '選択列
    Private m_curEditor As Control     '現在エディット中のコントロール
    ''' <summary>
    ''' Set by MouseDown and cleared by Enter, EnterCell and LeaveCell, so that spd1_Enter can tell
    ''' focus arriving by a mouse click from focus arriving by keyboard.
    ''' </summary>
    Private m_SpdMouseDownFlg As Boolean = False
    Private m_editorScrolledOut As Boolean = False    '編集中のセルがスクロールで隠れ、エディタを隠している
    ''' <summary>
    ''' True once any row has changed since the last completed reload. btnSearch_Click asks for
    ''' confirmation before discarding changes and clears the flag after loading.
    ''' </summary>
    Private m_HenkoFlg As Boolean = False
    ''' <summary>
    ''' Weight inputs from the caller, used only by btnOK_Click when it computes the unit weight and
    ''' total weight for each changed row.
    ''' </summary>
    Private m_Hijyu As Decimal
    Private m_Metuke As Decimal
    Private m_JurKeiFl As FKDef.genmJurKeiFl
    Private m_JurHsuFl As FKDef.genmJurHsuFl
    ''' <summary>
    ''' Set by CalcZaiko. When it is True, SpdDataSetting opens pnlOutRangeInfo to 30 pixels high;
    ''' otherwise the panel stays at 0.
    ''' </summary>
    Private m_OutRangeFl As Boolean = False

    ''' <summary>
    ''' Stores the caller's inputs, fills the search fields, defines the grid and loads rows
    ''' straight away. An exception caught here sets DialogResult to Abort, so the caller can tell
    ''' the form did not start properly.
    ''' </summary>
    Public Sub New(ByVal PI_SearchJoken As InventoryCalculator.typZaikoCalcInfo,
                   ByVal PO_ListMeisaiinpInfo As List(Of InventoryCalculator.typZaikoCalcInfo),
                   ByVal PI_Hijyu As Decimal,
                   ByVal PI_Metuke As Decimal,
                   ByVal PI_JyuKeiFL As FKDef.genmJurKeiFl,
                   ByVal PI_JurHsuFl As FKDef.genmJurHsuFl)

        Dim strMsg As String

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        Call InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        strMsg = ""
        Try
            m_curEditor = Nothing
            m_ListMeisaiinpInfo = PO_ListMeisaiinpInfo
            m_joken = PI_SearchJoken
            m_Hijyu = PI_Hijyu
            m_Metuke = PI_Metuke
            m_JurKeiFl = PI_JyuKeiFL
            m_JurHsuFl = PI_JurHsuFl

            ' btnSearch_Click reads the product and sizes back from these boxes, so a reload uses
            ' whatever they hold; the warehouse code and name in the labels come only from
            ' m_joken.
            txtHinCd.Text = PI_SearchJoken.HIN_CD
            txtSunpou1.Value = PI_SearchJoken.SUNPOU_1
            txtSunpou2.Value = PI_SearchJoken.SUNPOU_2
            txtSunpou3.Value = PI_SearchJoken.SUNPOU_3
            txtSunpou4.Value = PI_SearchJoken.SUNPOU_4
            lblSoukoCd.Text = PI_SearchJoken.SOUKO_CD
            lblSoukoRm.Text = PI_SearchJoken.SOUKO_RM

            'スプレッドの定義
            If SetSpdDefine() <> 0 Then Exit Sub

            ' Reaching here means SetSpdDefine has registered the styles and the column count that
            ' SpdDataSetting relies on. A nonzero result ends construction above after
            ' SetSpdDefine has shown its own message, with strMsg still empty, so the Finally
            ' shows nothing further.
            spdZaiko.Dock = System.Windows.Forms.DockStyle.Fill
            pnlSpd.Dock = System.Windows.Forms.DockStyle.Fill
            ' The out-of-range notice starts collapsed; SpdDataSetting resizes it after each load.
            pnlOutRangeInfo.Height = 0

            '再表示(在庫データセット)
            btnSearch_Click(Nothing, Nothing)

            '画面初期値セット
            If SetShortcutsAll(strMsg) <> 0 Then Exit Sub

            ' When the setting says the third size is not used, it is hidden both here in the
            ' search area and, in SpdDataSetting, as a grid column.
            If FK01.gunyUSE_SUNPOU_3 = FKDef.genmKyokaKbn.Nasi Then
                lblSearchSunpou3_Title.Visible = False
                txtSunpou3.Visible = False
            Else
                lblSearchSunpou3_Title.Visible = True
                txtSunpou3.Visible = True
            End If


        Catch ex As Exception
            ' GetFrame(0) is the frame of the current method, so the message names the form type
            ' and the method where the error was caught; every handler in this form builds its
            ' message the same way.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "受注入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort tells the caller that construction failed even though the form object
                ' exists.
                DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

#Region "フォームロード時定義処理"

    '''########################################################################
    ''' <summary>
    ''' 全てのショートカットキー設定（初期処理用）
    ''' </summary>
    ''' <param name="PO_ErrMsg">（OUT）エラーの場合エラーメッセージ</param>
    ''' <returns>0:正常終了　0以外：エラー発生</returns>
    ''' <remarks></remarks>
    '''########################################################################
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        ' -255 stays as the result unless CtlDef.SetShortcuts returns without throwing.
        Dim intRtn As Integer = -255
        Dim objCtlComp As New List(Of String)

        Try
            PO_ErrMsg = ""

            '自動色変更から指定コントロール
            objCtlComp.Clear()
            ' The list names the controls passed as the third argument to CtlDef.SetShortcuts, and
            ' only the floating number editor is named.
            objCtlComp.Add("txtEditorNum")
            Call CtlDef.SetShortcuts(Me, GcShortcut1, objCtlComp.ToArray, True)

            intRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        End Try

        Return intRtn

    End Function

#End Region

#Region "スプレッドの命令"

    ''========================================================================================
    '''　<summary>
    '''      列幅変更の処理
    '''  </summary>
    ''' <param name="sender">発生元</param>
    ''' <param name="e">列幅変更イベントオブジェクト</param>
    ''========================================================================================
    Private Sub spd1_ColumnWidthChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ColumnWidthChangedEventArgs) Handles spdZaiko.ColumnWidthChanged
        ' Keeps the floating editor over its cell when a column is resized.
        Call ResizeEditor()
    End Sub

    ''========================================================================================
    ''' <summary>
    '''      行高さ変更の処理
    '''  </summary>
    ''' <param name="sender">発生元</param>
    ''' <param name="e">行高さ変更イベントオブジェクト</param>
    ''========================================================================================
    Private Sub spd1_RowHeightChanged(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.RowHeightChangedEventArgs) Handles spdZaiko.RowHeightChanged
        Call ResizeEditor()
    End Sub

    ''========================================================================================
    ''' <summary>
    '''      エディタをスプレッドの操作で消さないようにする
    '''  </summary>
    ''' <param name="sender">発生元</param>
    ''' <param name="e">イベントオブジェクト</param>
    ''========================================================================================
    Private Sub spd1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles spdZaiko.Enter
        ' Focus that reaches the grid by keyboard is passed straight on to a visible, enabled
        ' editor, so typing lands in the editor. After a mouse click the grid keeps focus and
        ' EnterCell decides what to show.
        If m_SpdMouseDownFlg = False Then
            If m_curEditor IsNot Nothing Then
                If m_curEditor.Visible = True AndAlso m_curEditor.Enabled = True Then
                    Me.ActiveControl = m_curEditor
                End If
            End If
        End If

        ' Cleared every time, so one click affects only the next Enter.
        m_SpdMouseDownFlg = False
    End Sub

    ''========================================================================================
    ''' <summary>
    '''     セルがロックじゃない時、セル移動した際にエディタを表示する処理
    '''  </summary>
    ''' <param name="sender">発生元</param>
    ''' <param name="e">セル移動イベントオブジェクト</param>
    ''========================================================================================
    Private Sub spd1_EnterCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spdZaiko.EnterCell
        m_SpdMouseDownFlg = False
        ' Every cell change goes through ShowEditor, which shows an editor only for the editable
        ' cells that SetEditor handles.
        Call ShowEditor(e.Row, e.Column)
    End Sub

    ''========================================================================================
    ''' <summary>
    '''      セル移動時系処理
    '''  </summary>
    ''' <param name="sender">発生元</param>
    ''' <param name="e">キープレスイベントオブジェクト</param>
    ''========================================================================================
    Private Sub spd1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spdZaiko.KeyDown
        'キーが押された場合は、内容によって入力中のものを確定し、次のエディタを表示する
        Call FncItiranKeyDown(sender, e)
    End Sub

    ''========================================================================================
    ''' <summary>
    '''      エディタを非表示にする
    '''  </summary>
    ''' <param name="sender">発生元</param>
    ''' <param name="e">セル移動イベントオブジェクト</param>
    ''========================================================================================
    Private Sub spd1_LeaveCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spdZaiko.LeaveCell
        ' Leaving a cell commits the editor's value to the grid before the move.
        m_SpdMouseDownFlg = False

        'セル移動する時はエディタを隠す
        Call HideEditor(True)
    End Sub

    ''========================================================================================
    '''      スプレッドを左にスクロールする時もエディタを移動する
    '''  </summary>
    ''' <param name="sender">発生元</param>
    ''' <param name="e">キープレスイベントオブジェクト</param>
    ''========================================================================================
    Private Sub spd1_LeftChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles spdZaiko.LeftChange
        'スクロールする時もエディタを移動する
        If m_curEditor IsNot Nothing OrElse m_editorScrolledOut Then
            ' Only cells outside the frozen area move when the grid scrolls sideways, so the
            ' editor is realigned only then. m_editorScrolledOut lets a scroll bring back an
            ' editor that ResizeEditor hid earlier, even though m_curEditor is Nothing by then.
            If m_curCol >= spdZaiko.ActiveSheet.FrozenColumnCount Then
                Call ResizeEditor()
            End If
        End If
    End Sub

    ''========================================================================================
    '''      スプレッドをマウスクリックした時フラグをセット
    '''  </summary>
    ''' <param name="sender">発生元</param>
    ''' <param name="e">キープレスイベントオブジェクト</param>
    ''========================================================================================
    Private Sub spd1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spdZaiko.MouseDown
        ' Read by spd1_Enter so that focus stays on the grid after a click.
        m_SpdMouseDownFlg = True
    End Sub

    ''========================================================================================
    '''      スプレッドを上にスクロールする時もエディタを移動する
    '''  </summary>
    ''' <param name="sender">発生元</param>
    ''' <param name="e">キープレスイベントオブジェクト</param>
    ''========================================================================================
    Private Sub spd1_TopChange(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.TopChangeEventArgs) Handles spdZaiko.TopChange
        'スクロールする時もエディタを移動する
        If m_curEditor IsNot Nothing OrElse m_editorScrolledOut Then
            ' Same rule as the horizontal case: only rows below the frozen rows move when the grid
            ' scrolls vertically.
            If m_curRow >= spdZaiko.ActiveSheet.FrozenRowCount Then
                Call ResizeEditor()
            End If
        End If
    End Sub

    ''========================================================================================
    '''      エディタを表示
    '''  </summary>
    ''' <param name="PI_Row">行</param>
    ''' <param name="PI_Col">列</param>
    ''========================================================================================
    Private Sub ShowEditor(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        Dim strMsg As String
        strMsg = ""
        Try
            ' Positions outside the sheet are ignored; on an empty grid RowCount is 0, so every
            ' row index is rejected here.
            If PI_Row < 0 Or spdZaiko.ActiveSheet.RowCount <= PI_Row Or
                    PI_Col < 0 Or spdZaiko.ActiveSheet.ColumnCount <= PI_Col Then
                Exit Sub
            End If

            If m_curCol <> PI_Col Or
                    m_curRow <> PI_Row Then
                m_curCol = PI_Col  ' 新しい列に変更
                m_curRow = PI_Row  '    行に変更
            End If

            '新しいエディタ
            m_curEditor = Nothing
            ' Clearing the editor before SetEditor means a non-editable target leaves no editor
            ' open, and ResizeEditor then treats the cell as having none.
            m_editorScrolledOut = False

            ' スプレッドのセル位置を移動
            spdZaiko.ActiveSheet.SetActiveCell(PI_Row, PI_Col)

            ' Scrolls the grid just enough to bring the active cell into view, so the rectangle
            ' that ResizeEditor reads is on screen.
            spdZaiko.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest,
                               FarPoint.Win.Spread.HorizontalPosition.Nearest)
            ' SetEditor chooses the editor from m_curRow and m_curCol, which is why they are
            ' updated first.
            SetEditor()
            ' With no editor for this cell, the Finally still gives focus to the grid.
            If m_curEditor Is Nothing Then Exit Sub

            '値をセット

            If TypeOf m_curEditor Is GrapeCity.Win.Editors.GcNumber Then
                ' The number editor receives the cell's value as a Decimal; an empty cell converts
                ' to 0 through CDec.
                CType(m_curEditor, GrapeCity.Win.Editors.GcNumber).Value = CDec(spdZaiko.ActiveSheet.Cells(PI_Row, PI_Col).Value)
            ElseIf TypeOf m_curEditor Is GrapeCity.Win.Editors.GcDateTime Then
                ' Separators are removed before the text goes into a date editor.
                CType(m_curEditor, GrapeCity.Win.Editors.GcDateTime).Text = Replace(spdZaiko.ActiveSheet.Cells(PI_Row, PI_Col).Text, "/", "")
            Else
                ' Any other editor takes the cell's formatted text as it is.
                m_curEditor.Text = spdZaiko.ActiveSheet.Cells(PI_Row, PI_Col).Text
            End If

            ' エディタ幅をセル幅に合わせる
            Call ResizeEditor()

            ' 表示し、フォーカスをセット
            m_curEditor.Show()
            m_curEditor.BringToFront()
            m_curEditor.Focus()
            m_curEditor.BringToFront()
            m_curEditor.Show()

            'フォーカスをエディタに移動
            Me.ActiveControl = m_curEditor
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "受注入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Focus always ends on the editor if there is one, otherwise on the grid, even after
            ' an error.
            If m_curEditor IsNot Nothing Then
                Me.ActiveControl = m_curEditor
            Else
                Me.ActiveControl = spdZaiko
            End If
        End Try

    End Sub

    ''========================================================================================
    '''　<summary>
    '''      エディタをサイズ変更
    ''' </summary>
    ''========================================================================================
    Private Sub ResizeEditor()
        ' The rectangle is taken for m_curRow and m_curCol, which ShowEditor set last.
        Dim r As Rectangle = SpdComm.GetCellRectangle(spdZaiko, spdZaiko.ActiveSheet, m_curRow, m_curCol)

        ' A left or top at 0 or less is treated as a cell scrolled out of view. A visible cell
        ' with no open editor goes back through ShowEditor, which sets m_curEditor before calling
        ' here again, so the two do not loop.
        If r.Left <= 0 Or r.Top <= 0 Then
            'セルが見えてなかったら隠す
            If m_curEditor IsNot Nothing Then m_editorScrolledOut = True
            Call HideEditor(True)
            Exit Sub
        ElseIf m_curEditor Is Nothing Then
            'セルが見えてたけど、エディタ隠れてたら表示
            Call ShowEditor(m_curRow, m_curCol)
            Exit Sub
        End If

        'セル位置にエディタを移動する
        m_curEditor.Top = r.Top + 2
        m_curEditor.Left = r.Left + 2
        m_curEditor.Width = r.Width - 4
        m_curEditor.Height = r.Height - 4

    End Sub

    ''========================================================================================
    ''' <summary>
    '''     編集可能セルだったらエディタを設定する
    ''' </summary>
    ''========================================================================================
    Private Sub SetEditor()
        Dim bolEditable As Boolean

        ' Editability comes from the state SpdDataSetting gave each cell through
        ' SpdComm.SetCellState, so only the Siyo_Insu and SetudanFl columns pass this test.
        bolEditable = SpdComm.GetCellState_Editable(spdZaiko.ActiveSheet, m_curRow, m_curCol)
        If bolEditable = False Then
            m_curEditor = Nothing
            Exit Sub
        End If

        ' Only Siyo_Insu gets the floating editor. SetudanFl is editable, but its check box is
        ' handled by the grid and spd1_ButtonClicked, so it falls to Case Else.
        Select Case m_curCol
            Case enmCol.Siyo_Insu
                With txtEditorNum
                    ' The editor's bounds of -9999999 to 9999999 and its decimal digits match the
                    ' stySur style that SetSpdDefine applies to the Siyo_Insu cells.
                    .SetInputFields(7, FK01.gKetaSUR_SYOSU_DISP, "")
                    .orgMaxValue = 9999999
                    .orgMinValue = -9999999
                End With
                m_curEditor = txtEditorNum
            Case Else
                m_curEditor = Nothing
        End Select

    End Sub

    ''========================================================================================
    ''' <summary>
    '''     セル移動する時はエディタを隠してtextを元に戻す
    ''' </summary>
    ''' <param name="PI_SpdFocus">スプレッドをフォーカスセットする場合にTrue</param>
    ''========================================================================================
    Private Sub HideEditor(Optional ByVal PI_SpdFocus As Boolean = True)
        Dim strMsg As String
        strMsg = ""
        Try
            ' There is nothing to commit or hide when no editor is open, for example on a locked
            ' cell.
            If m_curEditor Is Nothing Then Exit Sub

            'エディタの値をセルに入れる
            Call CellUpdateFromEditor()

            '隠す
            Me.ActiveControl = spdZaiko
            m_curEditor.Hide()
            ' PI_SpdFocus only decides the second focus assignment; focus has already been moved
            ' to the grid just above in either case.
            If PI_SpdFocus = True Then
                Me.ActiveControl = spdZaiko
            End If
            ' Clearing the reference marks that no editor is open; ResizeEditor and the scroll
            ' handlers test for this.
            m_curEditor = Nothing

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "受注入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''========================================================================================
    ''' <summary>
    '''      エディタの値をスプレッドに設定する
    ''' </summary>
    ''========================================================================================
    Private Sub CellUpdateFromEditor()
        Dim strMsg As String
        ' Stays False unless the text really differs, so entering the same value again does not
        ' mark the row as changed.
        Dim bolHenkoFlg As Boolean = False
        strMsg = ""

        Try
            '作成したエディタがない場合は終了
            If m_curEditor Is Nothing Then Exit Sub

            'エディタにフォーカスをセットする前にダミーにフォーカスをあてる
            '※もとと同じ場合はフォーカスが入らずにエディタ内容が選択されないため
            Me.ActiveControl = txtDummy

            'エディタにフォーカスを移してValue更新
            Me.ActiveControl = m_curEditor

            With spdZaiko.ActiveSheet

                ' Only a number editor's text is compared. Thousands commas are removed from the
                ' cell text first, so 1,200 in the cell equals 1200 in the editor. A difference is
                ' written into the cell and counts as a change.
                If TypeOf m_curEditor Is Ctl_GcColorNum Then
                    If Replace(Trim(.Cells(m_curRow, m_curCol).Text), ",", "") <> Trim(m_curEditor.Text) Then
                        bolHenkoFlg = True
                        .Cells(m_curRow, m_curCol).Text = Trim(m_curEditor.Text)
                    End If
                End If

                ' A changed row gets HenkoFlg "1" and a coloured row header, and sets the
                ' form-wide m_HenkoFlg, which btnOK_Click and btnSearch_Click read.
                If bolHenkoFlg = True Then
                    .Cells(m_curRow, enmCol.HenkoFlg).Value = "1" '行変更とする
                    .RowHeader.Rows(m_curRow).BackColor = FK01.gcolorChangeRow
                    m_HenkoFlg = True
                End If

                ' Effective stock is recomputed on every commit, changed or not, as loaded
                ' effective plus loaded use minus current use. Loaded values of 100 and 5 with 12
                ' now entered give 100 + 5 - 12 = 93; leaving the use at 5 gives back 100.
                .Cells(m_curRow, enmCol.Yuko_Insu).Value =
                CDec(.Cells(m_curRow, enmCol.Moto_Yuko_Insu).Value) +
                CDec(.Cells(m_curRow, enmCol.Moto_Siyo_Insu).Value) +
                (CDec(.Cells(m_curRow, enmCol.Siyo_Insu).Value) * (-1))


            End With
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "受注入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''========================================================================================
    ''' <summary>
    '''     エディタでキーが押された時の処理
    ''' </summary>
    ''' <param name="sender">発生元</param>
    ''' <param name="e">ｷｰﾌﾟﾚｽｲﾍﾞﾝﾄｵﾌﾞｼﾞｪｸﾄ</param>
    ''========================================================================================
    Private Sub txtEditorNum_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles txtEditorNum.KeyDownArrow, txtEditorNum.KeyDown
        'キーが押された場合は、内容によって入力中のものを確定し、次のエディタを表示する

        Call FncItiranKeyDown(sender, e)

    End Sub

    ''========================================================================================
    ''' <summary>
    '''      Tabが押された時にエディタ内にフォーカスがある場合スプレッドにフォーカス移動
    '''  </summary>
    ''========================================================================================
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Dim blnFocus As Boolean

        ' Mid with start 1 and length 9 takes the first nine characters, so any control whose name
        ' starts with txtEditor counts as the floating editor.
        If Mid(Me.ActiveControl.Name, 1, 9) = "txtEditor" Then
            Select Case keyData
                Case Keys.Tab
                    ' Tab moves focus to the control after the grid in tab order rather than to
                    ' another cell, and returning True marks the key as handled.
                    Call Me.SelectNextControl(spdZaiko, True, True, True, True)
                    blnFocus = True
                Case Else
                    blnFocus = MyBase.ProcessDialogKey(keyData)
            End Select
        Else
            blnFocus = MyBase.ProcessDialogKey(keyData)
        End If

        Return blnFocus
    End Function


    ''========================================================================================
    ''' <summary>
    '''      一覧でキーが押された時の処理
    ''' </summary>
    ''' <param name="sender">発生元</param>
    ''' <param name="e">キープレスイベントオブジェクト</param>
    ''========================================================================================
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
        ' Shared key handler for the grid and the editor. It commits the open editor, picks the
        ' target cell and reopens the editor there, setting e.Handled only when it moves. The
        ' return value is that e.Handled.
        Dim intRow As Integer
        Dim intCol As Integer
        Dim strMsg As String
        strMsg = ""

        Try
            ' While a custom control's drop-down is open, the keys belong to it; nothing is
            ' handled and e.Handled is returned as it came in.
            If CtlDef.GetCustomControlIsDroppedDown(sender) = True Then Exit Try

            Select Case e.KeyCode
                Case Keys.Enter
                    ' Only plain Enter, without Ctrl, Alt or Shift, moves on. SubSearchNextCell
                    ' picks the next cell from the current one, and ShowEditor opens it.
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        Call HideEditor(True)
                        Call SpdComm.SubSearchNextCell(spdZaiko.ActiveSheet, m_curRow, m_curCol, intRow, intCol)
                        Call ShowEditor(intRow, intCol)
                    End If

                Case Keys.Up
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        ' On the first row, Up does nothing and the key is left to the control.
                        If m_curRow = 0 Then Exit Try
                        e.Handled = True
                        Call HideEditor(True)
                        intRow = m_curRow - 1
                        intCol = m_curCol
                        Call ShowEditor(intRow, intCol)

                    End If

                Case Keys.Down
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        ' On the last row, Down likewise does nothing.
                        If m_curRow = spdZaiko.ActiveSheet.RowCount - 1 Then Exit Try
                        e.Handled = True
                        Call HideEditor(True)
                        intRow = m_curRow + 1
                        intCol = m_curCol
                        Call ShowEditor(intRow, intCol)
                    End If

                Case Keys.Left
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        ' On column 0, Left is left to the control. For a text editor it moves
                        ' only when the caret is at the start with no selection; otherwise the key
                        ' stays in the editor.
                        If m_curCol = 0 Then Exit Try
                        '★テキストだったらエディタの左隅にカーソルがある状態で押された場合に限るの処理

                        If TypeOf (sender) Is Ctl_GcColorText Then
                            '★テキストだったらエディタの左隅にカーソルがある状態で押された場合に限る
                            If CType(sender, Ctl_GcColorText).SelectionStart = 0 And
                                    CType(sender, Ctl_GcColorText).SelectionLength = 0 Then
                                e.Handled = True
                            Else
                                Exit Try
                            End If
                        Else
                            e.Handled = True
                        End If

                        Call HideEditor(True)
                        intRow = m_curRow
                        intCol = m_curCol
                        ' Walks left to the nearest visible column. From Jitu_Insu (5) this
                        ' reaches Sunpou_4 (4); from Sunpou_4, with the third size hidden, it
                        ' reaches Sunpou_2 (2). If no visible column is found, intCol stays put
                        ' and the same cell reopens.
                        For ii As Integer = m_curCol - 1 To 0 Step -1
                            If spdZaiko.ActiveSheet.Columns(ii).Visible = True Then
                                intCol = ii
                                Exit For
                            End If
                        Next
                        Call ShowEditor(intRow, intCol)

                    End If
                Case Keys.Right
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        '移動先がなければ終了
                        If m_curCol = spdZaiko.ActiveSheet.ColumnCount - 1 Then Exit Try

                        '★テキストだったらエディタの右隅にカーソルがある状態で押された場合に限るの処理
                        If TypeOf (sender) Is Ctl_GcColorText Then
                            '★テキストだったらエディタの右隅にカーソルがある状態で押された場合に限る
                            If CType(sender, Ctl_GcColorText).SelectionStart = CType(sender, Ctl_GcColorText).Text.Length And
                                    CType(sender, Ctl_GcColorText).SelectionLength = 0 Then
                                e.Handled = True
                            Else
                                Exit Try
                            End If
                        Else
                            e.Handled = True
                        End If

                        Call HideEditor(True)
                        intRow = m_curRow
                        intCol = m_curCol
                        ' Walks right in the same way. Columns 9 to 12 are hidden, so from
                        ' SetudanFl (8) no visible column is found and the editor reopens on the
                        ' same cell.
                        For ii As Integer = m_curCol + 1 To spdZaiko.ActiveSheet.Columns.Count - 1
                            If spdZaiko.ActiveSheet.Columns(ii).Visible = True Then
                                intCol = ii
                                Exit For
                            End If
                        Next
                        Call ShowEditor(intRow, intCol)


                    End If

                ' Home and End both jump to the SetudanFl column of the current row. For text or
                ' number editors this happens only when the caret is at the start (Home) or the
                ' end (End) with nothing selected.
                Case Keys.Home
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        If m_curCol = 0 Then Exit Try

                        If TypeOf (sender) Is Ctl_GcColorText Then
                            If CType(sender, Ctl_GcColorText).SelectionStart = 0 And
                                    CType(sender, Ctl_GcColorText).SelectionLength = 0 Then
                                e.Handled = True
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf (sender) Is Ctl_GcColorNum Then
                            If CType(sender, Ctl_GcColorNum).SelectionStart = 0 And
                                    CType(sender, Ctl_GcColorNum).SelectionLength = 0 Then
                                e.Handled = True
                            Else
                                Exit Try
                            End If
                        Else
                            e.Handled = True
                        End If
                        Call HideEditor(True)
                        intRow = m_curRow
                        intCol = enmCol.SetudanFl
                        Call ShowEditor(intRow, intCol)


                    End If

                Case Keys.End
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        If m_curCol = spdZaiko.ActiveSheet.ColumnCount - 1 Then Exit Try

                        If TypeOf (sender) Is Ctl_GcColorText Then
                            If CType(sender, Ctl_GcColorText).SelectionStart = CType(sender, Ctl_GcColorText).Text.Length And
                                    CType(sender, Ctl_GcColorText).SelectionLength = 0 Then
                                e.Handled = True
                            Else
                                Exit Try
                            End If
                        ElseIf TypeOf (sender) Is Ctl_GcColorNum Then
                            If CType(sender, Ctl_GcColorNum).SelectionStart = CType(sender, Ctl_GcColorNum).Text.Length And
                                    CType(sender, Ctl_GcColorNum).SelectionLength = 0 Then
                                e.Handled = True
                            Else
                                Exit Try
                            End If
                        Else
                            e.Handled = True
                        End If

                        Call HideEditor(True)
                        intRow = m_curRow
                        intCol = enmCol.SetudanFl
                        Call ShowEditor(intRow, intCol)

                    End If
            End Select
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "受注入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        '--------------------------------------------
        '呼び戻し Return値セット
        '--------------------------------------------
        Return e.Handled

    End Function


    ''========================================================================================
    ''' <summary>
    '''       チェックボタンクリックの時
    ''' </summary>
    ''' <param name="sender">発生元</param>
    ''' <param name="e">チェックボタンクリックイベントオブジェクト</param>
    ''========================================================================================
    Private Sub spd1_ButtonClicked(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles spdZaiko.ButtonClicked
        ' A click on any button cell marks the row at m_curRow as changed, the same way
        ' CellUpdateFromEditor does; in this grid only SetudanFl holds a check box.
        With spdZaiko.ActiveSheet
            .Cells(m_curRow, enmCol.HenkoFlg).Value = "1" '行変更とする
            .RowHeader.Rows(m_curRow).BackColor = FK01.gcolorChangeRow
            m_HenkoFlg = True
        End With

    End Sub

#End Region

#Region "スプレッド定義"

    ''================================================================================
    ''' <summary>
    ''' スプレッドの定義
    ''' </summary>
    ''' <returns>0:正常終了　0以外：エラー</returns>
    ''' <remarks></remarks>
    ''================================================================================
    Private Function SetSpdDefine() As Integer
        Dim strMsg As String
        Dim inti As Integer
        Dim mySpdata As FarPoint.Win.Spread.SheetView
        strMsg = ""
        ' -255 stays as the result unless every step below completes.
        SetSpdDefine = -255

        Try
            spdZaiko.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always

            'フォーカス表示ロジック切替
            Call SpdComm.SetFocusIndicator(spdZaiko)
            '矢印キーでのスクロールにする
            Call SpdComm.ChangeInputmap(spdZaiko)

            ' Block selection is off and selection is a single cell, so the active cell is the
            ' only selected cell and the floating editor always tracks one cell.
            spdZaiko.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None

            spdZaiko.ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
            With spdZaiko.ActiveSheet.Models.Selection
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
            End With

            spdZaiko.ActiveSheet.OperationMode = FarPoint.Win.Spread.OperationMode.Normal

            '使用するスタイル
            ' ﾁｪｯｸﾎﾞｯｸｽの追加
            inti = SpdComm.AddNamedStyle_CheckBox(spdZaiko, C_STYLENAME_CHK, strMsg, False,
                                                  FarPoint.Win.Spread.CellHorizontalAlignment.Center,
                                                  FarPoint.Win.Spread.CellVerticalAlignment.Center)
            ' Each SpdComm.AddNamedStyle_ call returns nonzero and fills strMsg on failure. Exit
            ' Try then skips the remaining steps, and the Finally shows strMsg with the result
            ' still -255.
            If inti <> 0 Then Exit Try

            'テキストスタイル追加
            inti = SpdComm.AddNamedStyle_Text(spdZaiko, C_STYLENAME_TEXT, strMsg, 255, True,
                                              FarPoint.Win.Spread.CellHorizontalAlignment.Left,
                                              FarPoint.Win.Spread.CellVerticalAlignment.Center)
            If inti <> 0 Then Exit Try

            '数値スタイル追加
            inti = SpdComm.AddNamedStyle_Currency(spdZaiko, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, -9999999, 9999999, True, strMsg,
                                                  True, True, True,
                                                  FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                                  FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                                  FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If inti <> 0 Then Exit Try

            ' The weight style allows 0 to 9999999 with FK01.gKetaJUR_SYOSU_DISP decimals, while
            ' the quantity style registered just above also allows negatives down to -9999999.
            inti = SpdComm.AddNamedStyle_Currency(spdZaiko, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP, 0, 9999999, True, strMsg,
                                                  True, True, True,
                                                  FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                                  FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                                  FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If inti <> 0 Then Exit Try

            ' Size style: two decimals, from 0 to 999999.99.
            inti = SpdComm.AddNamedStyle_Currency(spdZaiko, C_STYLENAME_SUNPOU, 2, 0, 999999.99, True, strMsg,
                                                  True, True, True,
                                                  FarPoint.Win.Spread.CellHorizontalAlignment.Right,
                                                  FarPoint.Win.Spread.CellVerticalAlignment.Center,
                                                  FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If inti <> 0 Then Exit Try

            '編集中コントロールスプレッド　画面を開いている間は一覧から項目追加する場合があるため列追加する
            '最終画面で必要な列が増えることを想定し、非表示にしておく
            mySpdata = spdZaiko.ActiveSheet
            ' Columns 9 to 12 (SoukoCd to Moto_Siyo_Insu) are hidden before the count is set to
            ' 13, the number of enmCol values before Count_Dsp.
            mySpdata.Columns(9, 12).Visible = False

            'データ消去
            mySpdata.ColumnCount = 13
            ' The grid starts with no rows; btnSearch_Click fills them.
            mySpdata.RowCount = 0

            SetSpdDefine = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name

        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "受注入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

#End Region


    ''' <summary>
    ''' F1 reloads, F5 confirms and Escape cancels. Keys are ignored while a custom drop-down is
    ''' open or while the form is disabled.
    ''' </summary>
    Private Sub FRM_D06_ZAIKO1_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then Exit Sub
        If Me.Enabled = False Then Exit Sub

        Select Case e.KeyCode
            Case Keys.F1
                e.Handled = True
                Call btnSearch_Click(Nothing, Nothing)
            Case Keys.F5
                Call btnOK_Click(Nothing, Nothing)
            Case Keys.Escape
                ' Escape sets DialogResult to Cancel without touching the shared allocation list.
                Me.DialogResult = DialogResult.Cancel
        End Select
    End Sub


    ''' <summary>
    ''' Reloads the stock rows. PI_OutRangeDisp is passed straight to CalcZaiko and is True only
    ''' when called from btnOutRange_Click.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs, Optional PI_OutRangeDisp As Boolean = False) Handles btnSearch.Click
        Dim strMsg As String
        Dim objJokenInfo As New InventoryCalculator.typZaikoCalcInfo
        strMsg = ""

        Try
            'セルの編集状態を解除
            Call HideEditor(True)

            ' The open editor has just been committed, so the change flag already includes the
            ' last edit when the user is asked.
            If m_HenkoFlg = True Then
                If MessageBox.Show("在庫データを再読み込みします。" + vbCrLf + vbCrLf +
                                    "今回使用数、切断区分を変更した場合は、読み込み時の状態に戻ります。" + vbCrLf +
                                    "よろしいですか？",
                                    "受注入力",
                                    MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) =
                                    DialogResult.No Then
                    ' Answering No keeps the grid and its changes as they are.
                    Exit Sub
                End If
            End If

            ' Order and warehouse conditions come from m_joken; product and sizes come from the
            ' search boxes.
            objJokenInfo.JMEI_SEQ = m_joken.JMEI_SEQ
            objJokenInfo.JOGAI_JDATA_NO = m_joken.JOGAI_JDATA_NO
            objJokenInfo.KIJUN_YMD = m_joken.KIJUN_YMD
            objJokenInfo.SOUKO_CD = m_joken.SOUKO_CD
            objJokenInfo.SOUKO_RM = m_joken.SOUKO_RM
            objJokenInfo.HIN_CD = Trim(txtHinCd.Text)
            objJokenInfo.SUNPOU_1 = txtSunpou1.Value.Value
            objJokenInfo.SUNPOU_2 = txtSunpou2.Value.Value
            objJokenInfo.SUNPOU_3 = txtSunpou3.Value.Value
            objJokenInfo.SUNPOU_4 = txtSunpou4.Value.Value
            objJokenInfo.ZaikoUnderZeroDisp = False '在庫０以下は非表示

            '再表示(在庫データセット)
            If InventoryCalculator.CalcZaiko(objJokenInfo,
                                   m_ListMeisaiinpInfo,
                                   m_ListZaikoInfo,
                                   strMsg,
                                   m_OutRangeFl,
                                   PI_OutRangeDisp) < 0 Then
                ' CalcZaiko fills m_ListZaikoInfo and m_OutRangeFl. A negative result stops before
                ' the grid is touched, leaving the rows and the change flag as they were, and the
                ' Finally shows strMsg.
                Exit Sub
            End If

            'スプレッドにデータセット
            If SpdDataSetting(strMsg) < 0 Then
                Exit Sub
            End If

            ' Only a completed reload clears the change flag, because only then does the grid
            ' match the loaded data.
            m_HenkoFlg = False

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally
            ' Enabled and the cursor are restored on every exit path, including the early ones.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "受注入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from m_ListZaikoInfo, locks every column except the input columns and
    ''' opens the editor on the first row. intRet keeps the Integer default 0 on success; only the
    ''' Catch sets -1.
    ''' </summary>
    Private Function SpdDataSetting(ByRef PO_ErrMsg As String) As Integer
        Dim intRet As Integer
        Dim objListRowInfo As New InventoryCalculator.typZaikoCalcInfo
        Dim ctlFocus As Control = Nothing

        Try
            PO_ErrMsg = ""

            '初期化
            If m_OutRangeFl = True Then
                ' A 30-pixel panel reveals the out-of-range notice; height 0 hides it.
                pnlOutRangeInfo.Height = 30
            Else
                pnlOutRangeInfo.Height = 0
            End If

            ' Clearing the rows first makes each reload replace the grid rather than append to it.
            spdZaiko.ActiveSheet.RowCount = 0

            ' With no records, the loop and the locking are skipped, and focus later goes to
            ' txtSunpou1.
            If m_ListZaikoInfo.Count <> 0 Then
                For ii As Integer = 0 To m_ListZaikoInfo.Count - 1
                    objListRowInfo.Initialize()
                    objListRowInfo = m_ListZaikoInfo(ii)
                    ' Each record appends one row at the end, so record ii lands on row ii. On
                    ' each pass, the block from row 0 to the last row, columns 0 to
                    ' Moto_Siyo_Insu, is reset to black text on white.
                    spdZaiko_Main.AddRows(spdZaiko_Main.RowCount, 1)
                    Dim cell As FarPoint.Win.Spread.Cell = spdZaiko_Main.Cells(0, 0, spdZaiko_Main.RowCount - 1, enmCol.Moto_Siyo_Insu)
                    cell.BackColor = Color.White
                    cell.ForeColor = Color.Black

                    ' Styles are set from the widest range to the narrowest, so later lines
                    ' override earlier ones: text on columns 0 to 12, sizes on 1 to 4, quantities
                    ' on 5 to 6 and on 7, and the check box on SetudanFl.
                    With spdZaiko.ActiveSheet
                        'スタイルセット
                        .Cells(ii, 0, ii, enmCol.Moto_Siyo_Insu).StyleName = C_STYLENAME_TEXT   '倉庫略名
                        .Cells(ii, 1, ii, enmCol.Sunpou_4).StyleName = C_STYLENAME_SUNPOU '寸法
                        .Cells(ii, 5, ii, enmCol.Yuko_Insu).StyleName = C_STYLENAME_SUR    '在庫員数、有効在庫
                        .Cells(ii, 7, ii, enmCol.Siyo_Insu).StyleName = C_STYLENAME_SUR    '今回使用員数
                        .Cells(ii, enmCol.SetudanFl).StyleName = C_STYLENAME_CHK           '切断

                        ' HenkoFlg 0 marks the row as unchanged; btnOK_Click takes only rows where
                        ' it is 1.
                        .Cells(ii, enmCol.HenkoFlg).Value = 0
                        .Cells(ii, enmCol.SoukoRm).Text = objListRowInfo.SOUKO_RM
                        .Cells(ii, enmCol.Sunpou_1).Value = objListRowInfo.SUNPOU_1
                        .Cells(ii, enmCol.Sunpou_2).Value = objListRowInfo.SUNPOU_2
                        .Cells(ii, enmCol.Sunpou_3).Value = objListRowInfo.SUNPOU_3
                        .Cells(ii, enmCol.Sunpou_4).Value = objListRowInfo.SUNPOU_4
                        .Cells(ii, enmCol.Jitu_Insu).Value = objListRowInfo.JITU_INSU
                        ' The effective column shows YUKO_INSU plus JITU_INSU, so 80 and 20 show
                        ' as 100. The same sum is kept in Moto_Yuko_Insu for CellUpdateFromEditor.
                        .Cells(ii, enmCol.Yuko_Insu).Value = objListRowInfo.YUKO_INSU +
                                                             objListRowInfo.JITU_INSU
                        .Cells(ii, enmCol.Siyo_Insu).Value = objListRowInfo.SIYO_INSU

                        .Cells(ii, enmCol.Moto_Yuko_Insu).Value = objListRowInfo.YUKO_INSU + objListRowInfo.JITU_INSU
                        .Cells(ii, enmCol.Moto_Siyo_Insu).Value = objListRowInfo.SIYO_INSU

                        ' Any positive SETUDAN_FL shows as a ticked box (1); zero or a negative
                        ' value shows as unticked (0).
                        If objListRowInfo.SETUDAN_FL > 0 Then
                            .Cells(ii, enmCol.SetudanFl).Value = 1
                        Else
                            .Cells(ii, enmCol.SetudanFl).Value = 0
                        End If
                        .Cells(ii, enmCol.SoukoCd).Text = objListRowInfo.SOUKO_CD
                    End With
                Next

                '読み取り専用Lock
                Call SpdComm.SetCellState(spdZaiko.ActiveSheet, 0, enmCol.SoukoRm, spdZaiko.ActiveSheet.Rows.Count - 1, enmCol.Siyo_Insu - 1, SpdComm.genmCellState.UnEditable_Skip)

                ' Columns 0 to 6 (up to Siyo_Insu - 1) were made read-only and skipped by the
                ' cursor; Siyo_Insu and SetudanFl become editable, which is the state SetEditor
                ' checks later.
                Call SpdComm.SetCellState(spdZaiko.ActiveSheet, 0, enmCol.Siyo_Insu, spdZaiko.ActiveSheet.Rows.Count - 1, enmCol.SetudanFl, SpdComm.genmCellState.Editable_NoSkip)

            End If

            ' The same setting that hides the third size in the search area hides its grid column.
            If FK01.gunyUSE_SUNPOU_3 = FKDef.genmKyokaKbn.Nasi Then
                spdZaiko.ActiveSheet.Columns(enmCol.Sunpou_3).Visible = False
            Else
                spdZaiko.ActiveSheet.Columns(enmCol.Sunpou_3).Visible = True
            End If

            '編集可能行があればセルを移動する
            If spdZaiko.ActiveSheet.Rows.Count >= 1 Then
                ' With rows present, the editor opens on row 0, Siyo_Insu, the first input cell.
                ctlFocus = spdZaiko
                Call ShowEditor(0, enmCol.Siyo_Insu)
            Else
                ctlFocus = txtSunpou1
            End If

        Catch ex As Exception
            intRet = -1
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally
            Me.Enabled = True

            ' Errors while setting focus are swallowed in this inner Try, so they cannot replace
            ' the result or the message.
            Try
                If ctlFocus IsNot Nothing AndAlso ctlFocus.Enabled = True Then
                    ctlFocus.Focus()
                Else
                    ' When the chosen control cannot take focus, Com09.SetFocusToNextControl picks
                    ' one inside pnlBd instead.
                    Com09.SetFocusToNextControl(Me, pnlBd, True, True, True)
                End If
                ctlFocus = Nothing
            Catch ex As Exception

            End Try
        End Try

        Return intRet

    End Function

    ''' <summary>
    ''' Commits the open editor and turns each changed grid row into an allocation entry. Entries
    ''' are merged into MDL_Main.m_ListHikiateZaiko_Meisai by warehouse code, product and the four
    ''' sizes, entries with zero use are dropped, and the form closes with OK.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim strMsg As String
        ' Reused for every row and re-initialized at the top of each pass, so fields from one row
        ' do not carry into the next.
        Dim objListHikiateInfo As New MDL_Main.typZaikoHikiateInfo_OneZaiko
        Dim objListHikiateInfo_Saved As New MDL_Main.typZaikoHikiateInfo_OneZaiko
        ' -1 means no matching saved entry; it is reset after each row so rows do not share a
        ' match.
        Dim intHikiateSeq As Integer = -1
        Dim objListHikiateInfo_Meisai As New MDL_Main.typZaikoHikiateInfo_Meisai
        ' Declared once for the whole loop, so each row's unit-weight call starts from the
        ' previous row's result (0 for the first). The branches of AutoCalc_TaniJur that fall back
        ' to the incoming value use it.
        Dim decTaniJur As Decimal = 0

        strMsg = ""

        Try
            'セルの編集状態を解除
            Call HideEditor(True)

            ' Rows are read in grid order, which is the order of m_ListZaikoInfo.
            For ii As Integer = 0 To spdZaiko.ActiveSheet.RowCount - 1
                With spdZaiko.ActiveSheet
                    ' CInt turns both the "1" written on a change and the 0 written on load into
                    ' numbers for this test.
                    If CInt(.Cells(ii, enmCol.HenkoFlg).Value) = 1 Then
                        objListHikiateInfo.Initialize()
                        ' The product comes from the search box, not from the row.
                        objListHikiateInfo.HIN_CD = txtHinCd.Text.Trim()
                        objListHikiateInfo.SOUKO_RM = .Cells(ii, enmCol.SoukoRm).Text.Trim()
                        objListHikiateInfo.SOUKO_CD = .Cells(ii, enmCol.SoukoCd).Text.Trim()
                        objListHikiateInfo.SUNPOU_1 = CDec(.Cells(ii, enmCol.Sunpou_1).Value)
                        objListHikiateInfo.SUNPOU_2 = CDec(.Cells(ii, enmCol.Sunpou_2).Value)
                        objListHikiateInfo.SUNPOU_3 = CDec(.Cells(ii, enmCol.Sunpou_3).Value)
                        objListHikiateInfo.SUNPOU_4 = CDec(.Cells(ii, enmCol.Sunpou_4).Value)
                        ' The calls that follow compute the unit weight from the sizes, m_Hijyu,
                        ' m_Metuke and m_JurKeiFl, then SIYO_JUR from that unit weight, the length
                        ' Sunpou_4 and SIYO_INSU. The lot arguments 0 and Normal mean the lot
                        ' lookup in AutoCalc_TaniJur is never used from here.
                        objListHikiateInfo.SIYO_INSU = CDec(.Cells(ii, enmCol.Siyo_Insu).Value)

                        '単位重量計算
                        Call AutoCalc_TaniJur(objListHikiateInfo.SUNPOU_1,
                                              objListHikiateInfo.SUNPOU_2,
                                              objListHikiateInfo.SUNPOU_3,
                                              objListHikiateInfo.SUNPOU_4,
                                              m_Hijyu, m_Metuke, 0,
                                              m_JurKeiFl,
                                              FKDef.genmLotFl.Normal, decTaniJur)
                        '重量計算
                        Call AutoCalc_Jur(m_JurKeiFl, decTaniJur,
                                          objListHikiateInfo.SUNPOU_4,
                                          objListHikiateInfo.SIYO_INSU,
                                          m_JurHsuFl,
                                          objListHikiateInfo.SIYO_JUR)

                        '切断
                        If CBool(.Cells(ii, enmCol.SetudanFl).Value) Then
                            ' The check box value 1 or 0 converts through CBool to True or False.
                            objListHikiateInfo.SETUDAN_FL = 1
                        Else
                            objListHikiateInfo.SETUDAN_FL = 0
                        End If

                        ' The allocated quantity and weight are set equal to the use entered.
                        objListHikiateInfo.JYU_HIKIATE_SUR = objListHikiateInfo.SIYO_INSU
                        objListHikiateInfo.JYU_HIKIATE_JUR = objListHikiateInfo.SIYO_JUR

                        'データ重複があるか調査(発注FLは明細に含めない場合あり)
                        For jj As Integer = 0 To MDL_Main.m_ListHikiateZaiko_Meisai.OneMeisaiYukozaikoHikiateInfo.Count - 1
                            ' Every saved entry is compared, so if several match, the index of the
                            ' last one wins.
                            objListHikiateInfo_Saved.Initialize()
                            objListHikiateInfo_Saved = MDL_Main.m_ListHikiateZaiko_Meisai.OneMeisaiYukozaikoHikiateInfo(jj)
                            If objListHikiateInfo.SOUKO_CD = objListHikiateInfo_Saved.SOUKO_CD AndAlso
                               objListHikiateInfo.HIN_CD = objListHikiateInfo_Saved.HIN_CD AndAlso
                               objListHikiateInfo.SUNPOU_1 = objListHikiateInfo_Saved.SUNPOU_1 AndAlso
                               objListHikiateInfo.SUNPOU_2 = objListHikiateInfo_Saved.SUNPOU_2 AndAlso
                               objListHikiateInfo.SUNPOU_3 = objListHikiateInfo_Saved.SUNPOU_3 AndAlso
                               objListHikiateInfo.SUNPOU_4 = objListHikiateInfo_Saved.SUNPOU_4 Then
                                'データがあった場合は、同じseqに登録する
                                intHikiateSeq = jj
                            End If
                        Next

                        ' A new key is added, with MEI_SEQ set from the order line. A known key is
                        ' overwritten, so confirming this form again for the same stock replaces
                        ' the earlier entry rather than adding a second one.
                        If intHikiateSeq = -1 Then
                            'データがなかった場合、セット
                            MDL_Main.m_ListHikiateZaiko_Meisai.MEI_SEQ = m_joken.JMEI_SEQ
                            MDL_Main.m_ListHikiateZaiko_Meisai.OneMeisaiYukozaikoHikiateInfo.Add(objListHikiateInfo)

                            intHikiateSeq = -1 'ｸﾘｱ
                        Else
                            'データがあった場合は上書き
                            MDL_Main.m_ListHikiateZaiko_Meisai.OneMeisaiYukozaikoHikiateInfo(intHikiateSeq) = objListHikiateInfo

                            intHikiateSeq = -1 'ｸﾘｱ
                        End If

                    End If
                End With
            Next

            'Sur=0の在庫引当の場合データ消去
            objListHikiateInfo_Meisai = MDL_Main.m_ListHikiateZaiko_Meisai
            ' The list is rebuilt keeping only entries whose SIYO_INSU is not 0, so setting a
            ' row's use back to 0 removes its earlier allocation. MEI_SEQ is set again only inside
            ' the loop, that is, when an entry is kept.
            MDL_Main.m_ListHikiateZaiko_Meisai.Initialize()
            For ii As Integer = 0 To objListHikiateInfo_Meisai.OneMeisaiYukozaikoHikiateInfo.Count - 1
                If objListHikiateInfo_Meisai.OneMeisaiYukozaikoHikiateInfo(ii).SIYO_INSU <> 0 Then
                    MDL_Main.m_ListHikiateZaiko_Meisai.MEI_SEQ = objListHikiateInfo_Meisai.MEI_SEQ
                    MDL_Main.m_ListHikiateZaiko_Meisai.OneMeisaiYukozaikoHikiateInfo.Add(objListHikiateInfo_Meisai.OneMeisaiYukozaikoHikiateInfo(ii))
                End If
            Next

            ' OK is set before Close. On an exception neither runs, and the Finally shows the
            ' message.
            Me.DialogResult = DialogResult.OK

            Me.Close()

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "受注入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '単位重量自動計算（在庫引当入力）
    Private Sub AutoCalc_TaniJur(ByVal PI_Sunpou1 As Decimal,
                                 ByVal PI_Sunpou2 As Decimal,
                                 ByVal PI_Sunpou3 As Decimal,
                                 ByVal PI_Sunpou4 As Decimal,
                                 ByVal PI_Hijyu As Decimal,
                                 ByVal PI_Metuke As Decimal,
                                 ByVal PI_LotRenban As Integer,
                                 ByVal PI_JurKeiFl As FKDef.genmJurKeiFl,
                                 ByVal PI_LotFl As FKDef.genmLotFl,
                                 ByRef PO_TaniJur As Decimal)
        ' Computes a unit weight per piece from the sizes, the specific gravity and the shape
        ' code, rounding in steps through Com07.COM07_MarumeEx. Only the JIS rounding method
        ' computes anything; for any other method the result is 0. Results that are out of range
        ' or overflow become 0 as well.
        Dim strMsg As String
        Dim bolErr As Boolean = False
        Dim decWork As Decimal = 0
        Dim decSunpou_1 As Decimal = 0
        Dim decSunpou_2 As Decimal = 0
        Dim decSunpou_4 As Decimal = 0
        Dim decHijyu As Decimal = 0
        ' Filled only in the Coil branch, and only for lot items.
        Dim objSpcLotInputInfo As New FK13Lot.gtypeLotInputInfo
        strMsg = ""

        Try
            decSunpou_1 = PI_Sunpou1
            decSunpou_2 = PI_Sunpou2
            decSunpou_4 = PI_Sunpou4
            decHijyu = PI_Hijyu

            objSpcLotInputInfo.Initialize()

            'JIS丸めの場合
            If FK01.gunyMARUME_KEI_HOU = FKDef.genmMarumeKeiHou.Jis Then
                ' The shape code picks the formula; a code with no Case leaves decWork at 0.
                Select Case PI_JurKeiFl
                    Case FKDef.genmJurKeiFl.Kan
                        '計算形状が管：円周率計算・1/1000メートル単位丸め後・3/1000丸め・4/1000丸め 単位重量 = 円周率 * 5/1000丸め比重 * 肉厚 * (外径 - 肉厚)
                        decHijyu = CDec(Com07.COM07_MarumeEx(CDec(decHijyu * 3.1416 / 1000), 4, True))
                        ' The adjusted gravity (times the factor 3.1416, divided by 1000, digit
                        ' argument 4) is multiplied by (Sunpou_1 - Sunpou_2) × Sunpou_2 and
                        ' rounded with digit argument 3. That result is then scaled by Sunpou_4 /
                        ' 1000 and rounded again.
                        decWork = CDec(Com07.COM07_MarumeEx(CDec(Com07.COM07_MarumeEx((decSunpou_1 - decSunpou_2) * decSunpou_2 * decHijyu, 3, True)) * decSunpou_4 / 1000, 3, True))
                    Case FKDef.genmJurKeiFl.Maru
                        '計算形状が丸：円周率計算・1/1000メートル単位丸め後・3/1000丸め・4/1000丸め 単位重量 = 円周率 * 1/4 * 5/1000丸め比重 * (外径 / 2) * (外径 / 2)
                        decHijyu = CDec(Com07.COM07_MarumeEx(CDec(decHijyu * 3.1416 / 1000), 4, True))
                        ' Same steps as the Kan case, but with (Sunpou_1 / 2) squared in place of
                        ' the wall term.
                        decWork = CDec(Com07.COM07_MarumeEx(CDec(Com07.COM07_MarumeEx((decSunpou_1 / 2) * (decSunpou_1 / 2) * decHijyu, 3, True)) * decSunpou_4 / 1000, 3, True))
                    ' For example, Sunpou_1 10, Sunpou_2 50 and gravity 7.85 give 10 × 50 × 7.85 /
                    ' 1000 = 3.925 before rounding. With Sunpou_4 2000 this becomes 3.925 × 2000 /
                    ' 1000 = 7.85.
                    Case FKDef.genmJurKeiFl.FlatBar
                        '計算形状が平角：3/1000丸め・4/1000丸め 単位重量 = 5/1000丸め比重 * 肉厚 * 幅 * 長さ / 1000 / 1000
                        decWork = CDec(Com07.COM07_MarumeEx(CDec(Com07.COM07_MarumeEx(decSunpou_1 * decSunpou_2 * decHijyu / 1000, 3, True)) * decSunpou_4 / 1000, 3, True))
                    Case FKDef.genmJurKeiFl.Ita
                        '計算形状が板：3/1000丸め・4/1000丸め 単位重量 = (単位メートル重量 = 比重 * 幅 / 1000 / 1000 * 4/1000丸め[寸法1] + 目付） * ヒーリストの長さ
                        '目付は4/1000丸め
                        Dim decTaniNagasa As Decimal = CDec(Com07.COM07_MarumeEx(decSunpou_2 * decSunpou_4 / 1000000, 4, True))
                        '単位メートル重量は目付を足してから3/1000丸め）
                        Dim decMTaniJyu As Decimal = 0
                        ' For example, Sunpou_2 1000 and Sunpou_4 2000 give a unit length of 2.
                        ' Sunpou_1 3 with gravity 7.85 gives 23.55, which stays 23.55 with
                        ' m_Metuke 0. The unit weight is then 2 × 23.55 = 47.1 before the final
                        ' rounding.
                        decMTaniJyu = CDec(Com07.COM07_MarumeEx(decSunpou_1 * decHijyu, 4, True))
                        ' The basis weight is added after the thickness term's own rounding and
                        ' before the final rounding.
                        decMTaniJyu = decMTaniJyu + PI_Metuke
                        decWork = CDec(Com07.COM07_MarumeEx(decTaniNagasa * decMTaniJyu, 3, True))
                    ' (Sunpou_1 / 2) squared times the factor 3.464 and the gravity, divided by
                    ' 1000 and rounded, then multiplied by Sunpou_4 / 1000 and rounded again.
                    Case FKDef.genmJurKeiFl.Rokkaku
                        '計算形状が六角：円周率計算・1/1000メートル単位丸め後・3/1000丸め・4/1000丸め 単位重量 = 円周率 * 幅の2分の1 * 幅の2分の1 * √3  * 比重 * 長さ 
                        decWork = CDec(Com07.COM07_MarumeEx(CDec(Com07.COM07_MarumeEx(CDec((decSunpou_1 / 2) * (decSunpou_1 / 2) * 3.464 * decHijyu / 1000), 3, True)) * decSunpou_4 / 1000, 3, True))
                    Case FKDef.genmJurKeiFl.Coil
                        'Lotマスタ登録単位より重量計算
                        '(注文数×単位重量)÷定尺数
                        If PI_LotFl = FKDef.genmLotFl.LOT And PI_LotRenban <> 0 Then
                            ' The lot master is read only for lot items with a nonzero serial
                            ' number. A failure leaves strMsg set and jumps to the Finally, which
                            ' shows it.
                            If FK13Lot.GetLotInputInfo(PI_LotRenban, objSpcLotInputInfo, strMsg, "") <> 0 Then Exit Try
                            ' Both divisors are checked for zero before they are used.
                            If objSpcLotInputInfo.LOT_INSU <> 0 And
                                   objSpcLotInputInfo.LOT_SUNPOU_2 <> 0 Then
                                decWork = CDec(Com07.COM07_MarumeEx((decSunpou_2 * objSpcLotInputInfo.LOT_JUR / objSpcLotInputInfo.LOT_INSU) / objSpcLotInputInfo.LOT_SUNPOU_2, 3, True))

                            End If
                        End If
                        ' When no lot value was found, the incoming PO_TaniJur value is kept.
                        If decWork = 0 Then decWork = PO_TaniJur
                    ' JurSur and JurNagasaSur use no sizes and keep the incoming value.
                    Case FKDef.genmJurKeiFl.JurSur
                        'デフォルト値セット
                        decWork = PO_TaniJur
                    Case FKDef.genmJurKeiFl.JurNagasaSur
                        'デフォルト値セット
                        decWork = PO_TaniJur
                End Select
            End If
            ' Results below 0 or above 999999.999999 count as errors and are returned as 0.
            If 0.0 <= decWork AndAlso
               decWork <= 999999.999999 Then
                'OK
            Else
                bolErr = True
            End If

        Catch objOverflow As OverflowException
            ' An overflow in the Decimal arithmetic also yields 0, with no message.
            bolErr = True
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally
            If bolErr = True Then
                decWork = 0
            End If
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "受注入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        ' Assigned after the Try, so the caller always receives a value: the computed one, or 0
        ' after a range error or an overflow.
        PO_TaniJur = decWork

    End Sub


    '重量自動計算（在庫引当入力）
    Private Sub AutoCalc_Jur(ByVal PI_JurKeiFl As FKDef.genmJurKeiFl,
                             ByVal PI_TaniJur As Decimal,
                             ByVal PI_Sunpou4 As Decimal,
                             ByVal PI_Insu As Decimal,
                             ByVal PI_JurHsuFl As FKDef.genmJurHsuFl,
                             ByRef PO_Jur As Decimal)
        ' Turns a unit weight into a total weight for a quantity, rounding by PI_JurHsuFl. Results
        ' outside -9999999 to 9999999, overflows and unmatched codes all give 0.
        Dim strMsg As String
        Dim bolErr As Boolean = False
        Dim decWork As Decimal = 0
        strMsg = ""

        Try
            ' Used only for JurNagasaSur.
            Dim decTaniNagasa As Decimal

            '単位重量 * 員数
            Select Case PI_JurKeiFl
                ' For these shapes the unit weight is per piece, so 7.85 × 10 pieces = 78.5 before
                ' rounding.
                Case FKDef.genmJurKeiFl.Kan,
                         FKDef.genmJurKeiFl.Maru,
                         FKDef.genmJurKeiFl.Ita,
                         FKDef.genmJurKeiFl.JurSur,
                         FKDef.genmJurKeiFl.Rokkaku,
                         FKDef.genmJurKeiFl.FlatBar,
                         FKDef.genmJurKeiFl.Coil
                    Select Case PI_JurHsuFl
                        ' MarumeJis uses COM07_MarumeEx with digit argument 1, and MarumeUpDown
                        ' uses COM07_RoundDecimal with 0 digits in UpDown mode. The two Unyou
                        ' modes use FK01.gKetaJUR_SYOSU_CALC digits: UnyouJis through
                        ' COM07_MarumeEx, UnyouDown by rounding down.
                        Case FKDef.genmJurHsuFl.MarumeJis
                            '重量計算
                            decWork = CDec(Com07.COM07_MarumeEx(PI_TaniJur * PI_Insu, 1, True))
                        Case FKDef.genmJurHsuFl.MarumeUpDown
                            '重量計算
                            decWork = CDec(Com07.COM07_RoundDecimal(PI_TaniJur * PI_Insu,
                                                                          0,
                                                                          Com07.Com07_RoundKbn.UpDown, False))
                        Case FKDef.genmJurHsuFl.UnyouJis
                            '重量計算
                            decWork = CDec(Com07.COM07_MarumeEx(PI_TaniJur * PI_Insu, FK01.gKetaJUR_SYOSU_CALC, False))
                        Case FKDef.genmJurHsuFl.UnyouDown
                            '重量計算
                            decWork = CDec(Com07.COM07_RoundDecimal(PI_TaniJur * PI_Insu,
                                                                          FK01.gKetaJUR_SYOSU_CALC,
                                                                          Com07.Com07_RoundKbn.Down, False))
                    End Select
                ' Here the unit weight is per 1000 length units. A unit weight of 1.2 with
                ' Sunpou_4 3000 gives 1.2 × 3000 / 1000 = 3.6 per piece, and 4 pieces give 14.4
                ' before rounding.
                Case FKDef.genmJurKeiFl.JurNagasaSur
                    '単位長計算
                    decTaniNagasa = CDec(Com07.COM07_MarumeEx(PI_TaniJur * PI_Sunpou4 / 1000, 3, True))
                    '重量計算
                    Select Case PI_JurHsuFl
                        Case FKDef.genmJurHsuFl.MarumeJis
                            decWork = CDec(Com07.COM07_MarumeEx(decTaniNagasa * PI_Insu, 1, True))
                        Case FKDef.genmJurHsuFl.MarumeUpDown
                            decWork = CDec(Com07.COM07_RoundDecimal(decTaniNagasa * PI_Insu,
                                                                          0,
                                                                          Com07.Com07_RoundKbn.UpDown, False))
                        Case FKDef.genmJurHsuFl.UnyouJis
                            decWork = CDec(Com07.COM07_MarumeEx(decTaniNagasa * PI_Insu, FK01.gKetaJUR_SYOSU_CALC, False))
                        Case FKDef.genmJurHsuFl.UnyouDown
                            decWork = CDec(Com07.COM07_RoundDecimal(decTaniNagasa * PI_Insu,
                                                                          FK01.gKetaJUR_SYOSU_CALC,
                                                                          Com07.Com07_RoundKbn.Down, False))
                    End Select
            End Select

            ' Totals outside ±9999999 are treated as errors and returned as 0.
            If CDec(-9999999) <= decWork AndAlso
               decWork <= CDec(9999999) Then
                'OK
            Else
                bolErr = True
            End If

        Catch objOverflow As OverflowException
            bolErr = True
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + sf.GetMethod.ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally
            If bolErr = True Then
                decWork = 0
            End If
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "受注入力", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        PO_Jur = decWork

    End Sub

    ''' <summary>
    ''' Reloads with out-of-range rows included by passing True as PI_OutRangeDisp.
    ''' </summary>
    Private Sub btnOutRange_Click(sender As Object, e As EventArgs) Handles btnOutRange.Click
        Call btnSearch_Click(Nothing, Nothing, True)
    End Sub

    ''' <summary>
    ''' Restores the window state and bounds from the program's INI file. Missing or non-numeric
    ''' values leave the designer defaults in place.
    ''' </summary>
    Private Sub FRM_D06_ZAIKO_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim strSize As String = ""

        ' WindowState is read from the section named by replacing "001" with "ZAIKO" in the form
        ' name.
        If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name.Replace("001", "ZAIKO"), "WindowState", strSize) = 0 AndAlso IsNumeric(strSize) Then
            Select Case CInt(strSize)
                ' A saved minimized state is ignored, so the form never opens minimized.
                Case FormWindowState.Minimized
                    '最小化状態は復元しない
                Case FormWindowState.Maximized
                    Me.WindowState = FormWindowState.Maximized
                Case Else
                    ' Position and size keys are read from the section named by Me.Name, and each
                    ' is applied only if it is present and numeric.
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenLeft", strSize) = 0 AndAlso IsNumeric(strSize) Then
                        Me.Left = CInt(strSize)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenTop", strSize) = 0 AndAlso IsNumeric(strSize) Then
                        Me.Top = CInt(strSize)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenWidth", strSize) = 0 AndAlso IsNumeric(strSize) Then
                        Me.Width = CInt(strSize)
                    End If
                    If Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "GamenHeight", strSize) = 0 AndAlso IsNumeric(strSize) Then
                        Me.Height = CInt(strSize)
                    End If
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Saves the state and bounds on closing, all under the "ZAIKO" section name, as text that the
    ''' Load handler parses back with IsNumeric and CInt.
    ''' </summary>
    Private Sub FRM_D06_ZAIKO_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name.Replace("001", "ZAIKO"), "WindowState", CStr(Me.WindowState))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name.Replace("001", "ZAIKO"), "GamenLeft", CStr(Me.Left))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name.Replace("001", "ZAIKO"), "GamenTop", CStr(Me.Top))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name.Replace("001", "ZAIKO"), "GamenWidth", CStr(Me.Width))
        Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name.Replace("001", "ZAIKO"), "GamenHeight", CStr(Me.Height))

    End Sub
End Class
