''' <summary>
''' Shows a grid of unit prices held in the shared m_FK08Info, lets the user pick one, and writes
''' the chosen price back into m_FK08Info. The constructor runs MyInitialize, which sets up the grid
''' and captions and then calls SpdDataSetting to fill the rows. SpdDataSetting then calls
''' PriceSpread_LeaveCell for the starting cell. Each cell entered puts its base price in m_nSelTnk
''' and shows that price in lblTnk, with the rate percentage applied where the row uses one. Editing
''' the rate recomputes lblTnk. OK or F5 call SelectData, which stores lblTnk and closes the form.
''' </summary>
Public Class SalesUnitPriceForm

    ''' <summary>
    ''' 画面名定数 
    ''' </summary>
    ''' <remarks></remarks>
    Private Const C_GAMEN_NAME As String = "売上/仕入単価計算"

    ''' <summary>
    ''' Number format for prices, built in MyInitialize from gKetaTANKA_SYOSU_DISP. With 2 it
    ''' becomes "#,##0.00", so 1234.5 shows as "1,234.50".
    ''' </summary>
    Dim m_sTnkFormat As String
    ''' <summary>
    ''' Base price of the price cell last entered, before any rate is applied. It is 0 when a column
    ''' other than 0 or 1 is entered, and txtTkaKakeRate_TextChanged recomputes from it.
    ''' </summary>
    Dim m_nSelTnk As Decimal = 0
    ''' <summary>
    ''' Background colour for cells that hold a value; cells without one use
    ''' SpdComm.spdDeathRowBackColor.
    ''' </summary>
    Dim m_CellBackColor_CanSelect As Color = Color.White
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' An empty Msg means success. MyInitialize reports its own failures through this ByRef
        ' text, and the Finally block shows any message, whichever path produced it.
        Dim Msg As String = ""
        Try
            MyInitialize(Msg)
        Catch ex As Exception
            ' Frame 0 is this method, so the message names this class and the constructor.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            Msg = ex.Message & ControlChars.CrLf & ControlChars.CrLf _
                & st.GetMethod().ReflectedType.ToString & ControlChars.CrLf _
                & st.GetMethod().Name
        Finally
            If Msg <> "" Then
                MessageBox.Show(Msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort tells the caller that the form could not initialise.
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Returns 0 on success and -255 on failure, with the reason in PO_ErrMsg. The constructor
    ''' checks only the message text.
    ''' </summary>
    Private Function MyInitialize(ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 unless every step below completes.
        Dim RtnInt As Integer = -255
        Try
            '-----<初期化処理>----------------------------------------------------------------
            PO_ErrMsg = ""
            'PriceSpreadの初期設定
            Me.PriceSpread.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
            Me.PriceSpread.Dock = DockStyle.Fill
            SpdComm.SetFocusIndicator(Me.PriceSpread)
            SpdComm.ChangeInputmap(Me.PriceSpread)
            ' Single-cell selection, fixed row heights and no data binding. SpdDataSetting fills
            ' cells by hand at fixed column indexes 0 to 2.
            With Me.spd1_Main
                .Columns(-1).Resizable = True
                .RowHeader.Columns(-1).Resizable = False

                .Rows.Default.Height = 21
                .Rows(-1).Resizable = False
                .ColumnHeader.Rows(-1).Resizable = False

                .OperationMode = FarPoint.Win.Spread.OperationMode.Normal
                Me.PriceSpread.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Cells
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single

                .AutoGenerateColumns = False
                .DataAutoCellTypes = False
                .DataAutoSizeColumns = False
                .DataSource = Nothing

            End With
            SetNrmCtlProperty()

            '-----<個別のショートカット以外全てを定義>------------------------------------------------
            If SetShortcutsAll(PO_ErrMsg) <> 0 Then
                ' Exit Try skips RtnInt = 0, so the function returns -255 along with the message.
                Exit Try
            End If

            '-----ローカル変数の設定
            '●■金額処理
            'まずローカル変数に金額関連設定を代入する
            '単価表示桁
            If gKetaTANKA_SYOSU_DISP > 0 Then
                m_sTnkFormat = "#,##0." & New String("0"c, gKetaTANKA_SYOSU_DISP)
            Else
                m_sTnkFormat = "#,##0"
            End If

            ' Captions depend on m_FK08Info: TnkType chooses sales or purchase wording, and
            ' TankaKbn "K" chooses weight, anything else count.
            With m_FK08Info
                If .TnkType = FK08TnkType.Uri Then
                    Me.Text = "売上単価計算"
                Else
                    Me.Text = "仕入単価計算"
                End If

                If .TankaKbn = "K" Then
                    lblTankaFl.Text = "重量"
                Else
                    lblTankaFl.Text = "員数"
                End If

                ' An empty quantity string blanks its label instead of showing a caption with no
                ' value.
                If .YoteiSur = "" Then
                    lblYoteiSur.Text = ""
                Else
                    lblYoteiSur.Text = "償却予定数量＝" & .YoteiSur
                End If

                If .UriRuiSur = "" Then
                    lblUriRuiSur.Text = ""
                Else
                    lblUriRuiSur.Text = "売上累計数量＝" & .UriRuiSur
                End If

                If .TnkType = FK08TnkType.Uri Then
                    lblTkaKakeRate_Title.Text = "得意先掛率"
                    If .TokKakeRate = True Then
                        lblTkaKakeRate_Title.Text = "得意先別商品掛率"
                    End If
                Else
                    lblTkaKakeRate_Title.Text = "仕入先掛率"
                End If

                ' lblTnk starts empty, so whether btnOk is enabled is decided by the LeaveCell
                ' call in SpdDataSetting.
                txtTkaKakeRate.Value = .TKA_KAKE_RATE
                lblTnk.Text = ""

            End With

            ' Must run after m_sTnkFormat is set, because the grid cells are formatted with it.
            If SpdDataSetting(PO_ErrMsg) <> 0 Then
                Exit Try
            End If
            RtnInt = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf _
                & st.GetMethod().ReflectedType.ToString & ControlChars.CrLf _
                & st.GetMethod().Name
        End Try
        Return RtnInt

    End Function

    ''' <summary>
    ''' KeyDownイベント
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SalesUnitPriceForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' F5 behaves like OK and Escape like Cancel, but only while the matching button is
        ' enabled.
        Select Case e.KeyCode
            Case Keys.F5
                If btnOk.Enabled Then
                    e.Handled = True
                    btnOk.Focus()
                    Call SelectData()
                End If

            Case Keys.Escape
                If btnCancel.Enabled Then
                    e.Handled = True
                    btnCancel.Focus()
                    Me.Close()
                End If
        End Select

    End Sub

    Private Sub PriceSpread_KeyDown(sender As Object, e As KeyEventArgs) Handles PriceSpread.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            ' Enter moves focus to the next control instead of moving within the grid.
            SelectNextControl(sender, True, True, True, True)
        End If
    End Sub

    ''' <summary>
    ''' NewRow and NewColumn are the cell being entered. Column 0 uses the row's TrkTnk, column 1
    ''' its EndTnk, and any other column clears the selection. When the rate applies, the price is
    ''' Kin × rate / 100, rounded by COM07_RoundDecimal to gKetaTANKA_SYOSU_DISP decimals using
    ''' KNG_HSU_FL. For example, Kin 1000 at rate 85 gives 850.
    ''' </summary>
    Private Sub PriceSpread_LeaveCell(sender As Object, e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles PriceSpread.LeaveCell
        Dim tmpTnk As Decimal = 0
        Select Case e.NewColumn
            Case 0

                With m_FK08Info.Rows(e.NewRow).TrkTnk
                    m_nSelTnk = .Kin
                    If .IsUseKakeRate Then
                        lblTkaKakeRate_Title.Visible = True
                        txtTkaKakeRate.Visible = True
                        lblTkaKakeRate_Per.Visible = True
                        tmpTnk = m_nSelTnk * txtTkaKakeRate.Value.Value / 100
                        tmpTnk = COM07_RoundDecimal(tmpTnk, gKetaTANKA_SYOSU_DISP, m_FK08Info.KNG_HSU_FL, False)
                    Else
                        lblTkaKakeRate_Title.Visible = False
                        txtTkaKakeRate.Visible = False
                        lblTkaKakeRate_Per.Visible = False
                        tmpTnk = m_nSelTnk
                    End If
                    ' In this column-0 branch only, sales keeps the rate title visible even when
                    ' the row does not use the rate.
                    If m_FK08Info.TnkType = FK08TnkType.Uri Then
                        lblTkaKakeRate_Title.Visible = True
                    End If
                    ' A cell that cannot be selected leaves lblTnk empty, which disables btnOk
                    ' below.
                    If .CanSelect Then
                        lblTnk.Text = Format(tmpTnk, m_sTnkFormat)
                    Else
                        lblTnk.Text = ""
                    End If
                End With

            Case 1
                With m_FK08Info.Rows(e.NewRow).EndTnk
                    m_nSelTnk = .Kin
                    If .IsUseKakeRate Then
                        lblTkaKakeRate_Title.Visible = True
                        txtTkaKakeRate.Visible = True
                        lblTkaKakeRate_Per.Visible = True
                        tmpTnk = m_nSelTnk * txtTkaKakeRate.Value.Value / 100
                        tmpTnk = COM07_RoundDecimal(tmpTnk, gKetaTANKA_SYOSU_DISP, m_FK08Info.KNG_HSU_FL, False)
                    Else
                        lblTkaKakeRate_Title.Visible = False
                        txtTkaKakeRate.Visible = False
                        lblTkaKakeRate_Per.Visible = False
                        tmpTnk = m_nSelTnk
                    End If

                    If .CanSelect Then
                        lblTnk.Text = Format(tmpTnk, m_sTnkFormat)
                    Else
                        lblTnk.Text = ""
                    End If
                End With

            Case Else
                '単価項目を選択できない時は計算値も0ｸﾘｱ
                m_nSelTnk = 0
                lblTkaKakeRate_Title.Visible = False
                txtTkaKakeRate.Visible = False
                lblTkaKakeRate_Per.Visible = False
                lblTnk.Text = ""

        End Select
        ' btnOk is enabled only while lblTnk holds a numeric price, the same test SelectData
        ' applies.
        btnOk.Enabled = IsNumeric(lblTnk.Text)

    End Sub

    ''' <summary>
    ''' Recomputes only while the rate box is visible, that is, while the current cell uses the
    ''' rate, using the base price saved by LeaveCell.
    ''' </summary>
    Private Sub txtTkaKakeRate_TextChanged(sender As Object, e As EventArgs) Handles txtTkaKakeRate.TextChanged
        Dim tmpTnk As Decimal = 0
        If txtTkaKakeRate.Visible Then
            tmpTnk = m_nSelTnk * txtTkaKakeRate.Value.Value / 100
            tmpTnk = COM07_RoundDecimal(tmpTnk, gKetaTANKA_SYOSU_DISP, m_FK08Info.KNG_HSU_FL, False)
            lblTnk.Text = Format(tmpTnk, m_sTnkFormat)
        End If

    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Call SelectData()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The rate is limited to 0 through 999, with three integer digits, no decimals and a thousands
    ''' separator when displayed.
    ''' </summary>
    Private Sub SetNrmCtlProperty()
        With txtTkaKakeRate
            .orgMinValue = 0
            .orgMaxValue = 999
            .ValueSign = GrapeCity.Win.Editors.ValueSignControl.Positive
            .SetInputFields(3, 0, "")
            .SetDisplayFields(0, ",")
        End With

    End Sub

    ''' <summary>
    ''' Passes an empty key list to CtlDef.SetShortcuts. Returns 0 on success and -255 with a
    ''' message on failure.
    ''' </summary>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer

        Dim RtnInt As Integer = -255
        Dim L_KeyList As New List(Of String)
        Try
            PO_ErrMsg = ""
            L_KeyList.Clear()
            CtlDef.SetShortcuts(Me, Me.GcShortcut1, L_KeyList.ToArray, True)

            RtnInt = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf _
                & st.GetMethod().ReflectedType.ToString & ControlChars.CrLf _
                & st.GetMethod().Name
        End Try
        Return RtnInt

    End Function

    ''' <summary>
    ''' データセット
    ''' </summary>
    ''' <remarks></remarks>
    Private Function SpdDataSetting(ByRef PO_ErrMsg As String) As Integer
        ' Creates one grid row per m_FK08Info.Rows element at the same index, so LeaveCell can
        ' look up the element by e.NewRow. Rows that are not visible stay in the count but are
        ' hidden.
        Try
            PO_ErrMsg = ""

            Dim StRowType As gtypFK08RowInfo

            With spd1_Main
                .RowCount = m_FK08Info.Rows.Length

                ' Column captions follow tax mode (ZeiType Komi means tax-included) and whether
                ' the prices are sales or purchase prices.
                If m_FK08Info.ZeiType = FK08ZeiType.Komi Then
                    .Columns(0).Label = "登録税込単価"
                    .Columns(1).Label = "最終税込単価"
                Else
                    .Columns(0).Label = "登録税抜単価"
                    .Columns(1).Label = "最終税抜単価"
                End If
                If m_FK08Info.TnkType = FK08TnkType.Uri Then
                    .Columns(2).Label = "最終売上日"
                Else
                    .Columns(2).Label = "最終仕入日"
                End If

                For RowIndex As Integer = 0 To m_FK08Info.Rows.Length - 1
                    StRowType = m_FK08Info.Rows(RowIndex)

                    ' For each visible row, a cell gets a formatted value and the white background
                    ' only when it can be selected; otherwise it is blanked and greyed.
                    If StRowType.IsVisible Then
                        .Rows(RowIndex).Visible = True
                        .Rows(RowIndex).Label = StRowType.Title

                        With .Cells(RowIndex, 0)
                            If StRowType.TrkTnk.CanSelect Then
                                .BackColor = m_CellBackColor_CanSelect
                                .Value = Format(StRowType.TrkTnk.Kin, m_sTnkFormat)
                            Else
                                .BackColor = SpdComm.spdDeathRowBackColor
                                .Value = ""
                            End If
                        End With
                        With .Cells(RowIndex, 1)
                            If StRowType.EndTnk.CanSelect Then
                                .BackColor = m_CellBackColor_CanSelect
                                .Value = Format(StRowType.EndTnk.Kin, m_sTnkFormat)
                            Else
                                .BackColor = SpdComm.spdDeathRowBackColor
                                .Value = ""
                            End If
                        End With
                        With .Cells(RowIndex, 2)
                            If StRowType.EndDayIsVisible Then
                                .BackColor = m_CellBackColor_CanSelect
                                .Value = StRowType.EndDay
                            Else
                                .BackColor = SpdComm.spdDeathRowBackColor
                                .Value = ""
                            End If
                        End With

                    Else
                        .Rows(RowIndex).Visible = False
                    End If

                Next
                ' The initial cell comes from InitRowIdx and InitColIdx and is scrolled into view.
                .SetActiveCell(m_FK08Info.InitRowIdx, m_FK08Info.InitColIdx)
                PriceSpread.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)
            End With

            ' LeaveCell is called directly with constructed arguments so the price label, rate
            ' visibility and btnOk already match the initial cell before the user moves.
            Dim argLeaveCellEventArgs As New FarPoint.Win.Spread.LeaveCellEventArgs(Nothing, 0, 0, m_FK08Info.InitRowIdx, m_FK08Info.InitColIdx)
            PriceSpread_LeaveCell(Me.PriceSpread, argLeaveCellEventArgs)
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf _
                        & st.GetMethod().ReflectedType.ToString & ControlChars.CrLf _
                        & st.GetMethod().Name
            ' The catch path returns -255 and MyInitialize stops there.
            Return -255
        End Try
        ' Exit Function returns the Integer default of 0, which MyInitialize treats as success.
        Exit Function

    End Function

    ''' <summary>
    ''' Does nothing unless lblTnk is numeric. It stores the formatted text, separators included, in
    ''' SelectedTnk and sets IsSelected before closing. Cancel and Escape close without touching
    ''' either field.
    ''' </summary>
    Private Sub SelectData()
        If IsNumeric(lblTnk.Text) Then
            With m_FK08Info
                .SelectedTnk = lblTnk.Text
                .IsSelected = True
                Me.Close()
            End With
        End If

    End Sub
End Class
