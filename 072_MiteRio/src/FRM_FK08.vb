' Shows the registered unit prices held in FK08.m_FK08Info in a one-column grid. The user picks a
' row, optionally applies a percentage rate, and the chosen price is passed back through that same
' shared structure. The constructor runs MyInitialize, which sets up the sheet, shortcuts and
' price format, then calls SpdDataSetting to fill the rows and run spd1_LeaveCell for the initial
' cell. spd1_LeaveCell and txtTkaKakeRate_ModifiedChanged recompute lblSaiyouTnk from m_SelTnk and
' the rate. SelectData, reached from OK or F5, parses that label into SelectedTnk and sets
' IsSelected, so the label text is the state both sides share.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Convert

Public Class FRM_FK08

    ''' <summary>フォーム名</summary>
    Private Const C_GAMEN_NAME As String = "売上/仕入単価計算"

    ''' <summary>
    ''' Number format shared by the grid cells and the adopted-price label, built in MyInitialize
    ''' from gKetaTANKA_SYOSU_DISP; for example 2 gives "#,##0.00" and 0 gives "#,##0".
    ''' </summary>
    Private m_sTnkFormat As String

    ''' <summary>
    ''' Copy of the registered price flags of the row the active cell has moved to, filled in
    ''' spd1_LeaveCell and read again when the rate changes.
    ''' </summary>
    Private Structure typSelTnk
        Dim Kin As Decimal
        Dim CanSelect As Boolean
        Dim IsUseTkaKakerate As Boolean
        Public Sub Initialize()
            Me.Kin = 0
            Me.CanSelect = False
            Me.IsUseTkaKakerate = False
        End Sub
    End Structure
    ''' <summary>
    ''' Starts as the default structure; MyInitialize calls Initialize before the first simulated
    ''' LeaveCell.
    ''' </summary>
    Private m_SelTnk As typSelTnk = Nothing

    ''' <summary>
    ''' Background for cells whose price can be chosen; the others get SpdComm.spdDeathRowBackColor
    ''' and an empty value.
    ''' </summary>
    Private m_CellBackColor_CanSelect As Color = Color.White

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で、初期化を追加します。
        Dim sErrMsg As String = ""
        ' MyInitialize's return code is not checked here; failures are detected only through
        ' sErrMsg, which the Finally block shows before setting DialogResult to Abort.
        Try
            MyInitialize(sErrMsg)
        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace
            Dim sf As System.Diagnostics.StackFrame

            st = New System.Diagnostics.StackTrace()
            ' Frame 0 is the method running this handler, so the message names the catching method
            ' rather than the place the exception was thrown.
            sf = st.GetFrame(0)

            sErrMsg = ex.Message & vbCrLf & vbCrLf & _
                      sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                      sf.GetMethod.Name

        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 初期処理処理
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0=正常、0以外=異常</returns>
    ''' <remarks>
    ''' </remarks>
    Private Function MyInitialize(ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 when a step jumps to FuncExit or an exception is caught, so any nonzero
        ' result comes with PO_ErrMsg filled.
        Dim Ret As Integer = -255

        Try
            PO_ErrMsg = ""

            With spd1
                .TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Never
                .Dock = DockStyle.Fill
                SpdComm.SetFocusIndicator(spd1)

                SpdComm.ChangeInputmap(spd1, New Keys() {})
            End With
            With spd1_Main

                .Columns(-1).Resizable = True
                .RowHeader.Columns(-1).Resizable = False
                CType(.Rows.Default, FarPoint.Win.Spread.Row).Height = 21

                .Rows(-1).Resizable = False

                .ColumnHeader.Rows(-1).Resizable = False

                'オペレーションモードをNORMALに設定
                .OperationMode = OperationMode.Normal
                'spreadのSelectionBlockOptionsを全てのセルに設定
                spd1.SelectionBlockOptions = SelectionBlockOptions.Cells
                'セル範囲選択不可
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single

                'シートのプロパティのうちデータバインド関連のプロパティを設定する
                .AutoGenerateColumns = False
                ' Automatic data-binding behaviour is turned off because SpdDataSetting writes
                ' every cell by hand.
                .DataAutoCellTypes = False
                .DataAutoSizeColumns = False
                .DataSource = Nothing

            End With

            Call SetNrmCtlProperty()

            If SetShortcutsAll(PO_ErrMsg) <> 0 Then GoTo FuncExit

            ' The number of decimal places shown for prices also sets the rounding digits used
            ' later with the rate.
            If FK01.gKetaTANKA_SYOSU_DISP > 0 Then
                m_sTnkFormat = "#,##0." & New String("0"c, FK01.gKetaTANKA_SYOSU_DISP)
            Else
                m_sTnkFormat = "#,##0"
            End If

            ' Cleared here so the state is defined before SpdDataSetting calls spd1_LeaveCell.
            Call m_SelTnk.Initialize()

            '-----------------------------------------------------
            '表示設定
            '-----------------------------------------------------
            With FK08.m_FK08Info
                ' Any TnkType outside these cases leaves the designer's caption and label
                ' unchanged.
                Select Case .TnkType
                    Case FK08.FK08TnkType.Uri_Hanbai
                        Me.Text = "売上単価計算"
                        lblTnkType.Text = "販売単価"
                    Case FK08.FK08TnkType.Uri_Rental_Ikkatu
                        Me.Text = "売上単価計算"
                        lblTnkType.Text = "レンタル(一括)単価"
                    Case FK08.FK08TnkType.Uri_Rental_Hi
                        Me.Text = "売上単価計算"
                        lblTnkType.Text = "レンタル(日)単価"
                    Case FK08.FK08TnkType.Uri_Rental_Tuki
                        Me.Text = "売上単価計算"
                        lblTnkType.Text = "レンタル(月)単価"
                    Case FK08.FK08TnkType.Uri_Kihon
                        Me.Text = "売上単価計算"
                        lblTnkType.Text = "基本料単価"
                    Case FK08.FK08TnkType.Sir
                        Me.Text = "仕入単価計算"
                        lblTnkType.Text = "販売単価"
                End Select
                lblTokskCdNm.Text = .TokskCd & "  " & .TokskRm

                Select Case .TnkType
                    Case FK08.FK08TnkType.Sir
                        lblTkaKakeRate_Title.Text = "単価掛率"
                    Case Else
                        lblTkaKakeRate_Title.Text = "単価掛率"
                End Select
                ' Initial rate taken from the shared info; spd1_LeaveCell reads it, so it must be
                ' set before SpdDataSetting.
                txtTkaKakeRate.Value = .TKA_KAKE_RATE

                lblSaiyouTnk.Text = ""

                ' Must come last, since its simulated LeaveCell depends on m_sTnkFormat, m_SelTnk
                ' and the rate value set above.
                If SpdDataSetting(PO_ErrMsg) <> 0 Then GoTo FuncExit

            End With

            Ret = 0
        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace
            Dim sf As System.Diagnostics.StackFrame

            st = New System.Diagnostics.StackTrace()
            sf = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                      sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                      sf.GetMethod.Name
        End Try

FuncExit:
        ' Reached both on success and through every GoTo, with Ret holding 0 or -255.
        MyInitialize = Ret
    End Function

    ''' <summary>
    ''' キーが押されたときの処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FRM_FK08_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' Escape and F5 act only while their button is enabled; focusing the button first makes
        ' the current control lose focus before the form closes or selects.
        Select Case e.KeyCode
            Case Keys.Escape
                If btnCancel.Enabled Then
                    e.Handled = True
                    btnCancel.Focus()
                    Me.Close()
                End If
            Case Keys.F5
                If btnOk.Enabled Then
                    e.Handled = True
                    btnOk.Focus()
                    Call SelectData()
                End If
            Case Else
                '処理なし
        End Select

    End Sub


    Private Sub spd1_KeyDown(sender As Object, e As KeyEventArgs) Handles spd1.KeyDown

        Select Case e.KeyCode
            ' Enter moves to the next control instead of moving within the sheet.
            Case Keys.Enter
                e.Handled = True
                Me.SelectNextControl(CType(sender, Control), True, True, True, True)

            Case Else
                '処理なし
        End Select

    End Sub

    ''' <summary>
    ''' セルがロストされたときの処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub spd1_LeaveCell(sender As Object, e As LeaveCellEventArgs) Handles spd1.LeaveCell

        Dim bCanSelect As Boolean = False
        Dim dSaiyouTnk As Decimal = 0

        ' The new position is used, so the state describes the cell being entered; only column 0
        ' holds prices, and any other column clears the selection.
        Select Case e.NewColumn
            Case 0
                With FK08.m_FK08Info.Rows(e.NewRow).TrkTnk
                    m_SelTnk.Kin = .Kin
                    m_SelTnk.CanSelect = .CanSelect
                    m_SelTnk.IsUseTkaKakerate = .IsUseTkaKakeRate
                End With
            Case Else
                With m_SelTnk
                    .Kin = 0
                    .CanSelect = False
                    .IsUseTkaKakerate = False
                End With
        End Select

        bCanSelect = m_SelTnk.IsUseTkaKakerate

        ' The rate controls appear only when both the shared info and the entered row allow the
        ' rate.
        If FK08.m_FK08Info.IsUseTkaKakeRate = True AndAlso bCanSelect <> False Then
            lblTkaKakeRate_Title.Visible = True
            txtTkaKakeRate.Visible = True
            lblTkaKakeRate_Per.Visible = True
        Else
            lblTkaKakeRate_Title.Visible = False
            txtTkaKakeRate.Visible = False
            lblTkaKakeRate_Per.Visible = False
        End If

        ' A price is shown when the row is selectable and the rate is either filled in or not in
        ' use; a selectable row that uses the rate but has no rate value gives a blank label.
        If m_SelTnk.CanSelect = True AndAlso (txtTkaKakeRate.Value.HasValue OrElse Not (FK08.m_FK08Info.IsUseTkaKakeRate = True AndAlso bCanSelect <> False)) Then
            If FK08.m_FK08Info.IsUseTkaKakeRate = True AndAlso bCanSelect <> False Then
                ' Example: Kin 1000, rate 85 and 0 display decimals give 1000 * 85 / 100 = 850,
                ' shown as "850".
                dSaiyouTnk = m_SelTnk.Kin * txtTkaKakeRate.Value.Value / 100
                ' Rounded to the display decimals using the fraction mode KNG_HSU_FL, so the shown
                ' value matches what SelectData will parse.
                dSaiyouTnk = CType(Com07.COM07_RoundDecimal(ToDouble(dSaiyouTnk), FK01.gKetaTANKA_SYOSU_DISP, FK08.m_FK08Info.KNG_HSU_FL, False), Decimal)
            Else
                dSaiyouTnk = m_SelTnk.Kin
            End If
            lblSaiyouTnk.Text = Format(dSaiyouTnk, m_sTnkFormat)
        Else
            lblSaiyouTnk.Text = ""
        End If

        ' The formatted text such as "1,234" counts as numeric, so OK is disabled only when the
        ' label is blank.
        btnOk.Enabled = IsNumeric(lblSaiyouTnk.Text)
    End Sub

    ''' <summary>
    ''' 単価掛率が変更された時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtTkaKakeRate_ModifiedChanged(sender As Object, e As EventArgs) Handles txtTkaKakeRate.ModifiedChanged
        Dim dSaiyouTnk As Decimal = 0
        ' Recomputes only while the rate controls are visible, meaning the current row uses the
        ' rate; btnOk.Enabled keeps the state spd1_LeaveCell gave it, and SelectData checks the
        ' label again.
        If txtTkaKakeRate.Visible Then
            If m_SelTnk.CanSelect = True AndAlso txtTkaKakeRate.Value.HasValue Then
                dSaiyouTnk = m_SelTnk.Kin * txtTkaKakeRate.Value.Value / 100
                dSaiyouTnk = CType(Com07.COM07_RoundDecimal(ToDouble(dSaiyouTnk), FK01.gKetaTANKA_SYOSU_DISP, FK08.m_FK08Info.KNG_HSU_FL, False), Decimal)
                lblSaiyouTnk.Text = Format(dSaiyouTnk, m_sTnkFormat)
            Else
                lblSaiyouTnk.Text = ""
            End If
        End If

        ' Resetting the flag lets the next edit change Modified again, so this handler runs on
        ' every change.
        txtTkaKakeRate.Modified = False
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Call SelectData()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' コントロールのプロパティセット
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub SetNrmCtlProperty()

        ' The rate is a positive whole number of up to three digits, limited to 0 to 255.
        With txtTkaKakeRate
            .orgMinValue = 0
            .orgMaxValue = 255
            .ValueSign = ValueSignControl.Positive
            .SetInputFields(3, 0, "")
            .SetDisplayFields(0, ",")

        End With

    End Sub

    ''' <summary>
    ''' 全コントロールにショートカットキーをセット
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0=正常、0以外=異常</returns>
    ''' <remarks></remarks>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer

        Dim Ret As Integer = -255

        '除外キー一覧
        Dim aryKey As New List(Of String)

        Try

            PO_ErrMsg = ""

            'キー除外が必要な場合
            aryKey.Clear()

            Call CtlDef.SetShortcuts(Me, GcShortcut1, aryKey.ToArray, True)

            Ret = 0
        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace
            Dim sf As System.Diagnostics.StackFrame

            st = New System.Diagnostics.StackTrace()
            sf = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                      sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                      sf.GetMethod.Name
        End Try

        Return Ret
    End Function


    ''' <summary>
    ''' データの設定
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns>0=正常、0以外=異常</returns>
    ''' <remarks></remarks>
    Private Function SpdDataSetting(ByRef PO_ErrMsg As String) As Integer

        Dim Ret As Integer = -255

        Try
            PO_ErrMsg = ""

            Dim typRow As FK08.gtypFK08RowInfo

            With spd1_Main

                ' Hidden rows are kept rather than removed, so grid row indices match the Rows
                ' array that spd1_LeaveCell indexes with e.NewRow.
                .RowCount = FK08.m_FK08Info.Rows.Length
                .Columns(0).Label = "登録単価"

                For L_RoundIdx As Integer = 0 To FK08.m_FK08Info.Rows.Length - 1
                    typRow = FK08.m_FK08Info.Rows(L_RoundIdx)

                    If typRow.IsVisible Then
                        .Rows(L_RoundIdx).Visible = True
                        .Rows(L_RoundIdx).Label = typRow.Title


                        With .Cells(L_RoundIdx, 0)
                            If typRow.TrkTnk.CanSelect Then
                                .BackColor = m_CellBackColor_CanSelect
                                .Value = Format(typRow.TrkTnk.Kin, m_sTnkFormat)
                            Else
                                .BackColor = SpdComm.spdDeathRowBackColor
                                .Value = ""
                            End If
                        End With
                    Else
                        .Rows(L_RoundIdx).Visible = False
                    End If

                Next

                ' The starting cell comes from InitRowIdx and InitColIdx in the shared info.
                .SetActiveCell(FK08.m_FK08Info.InitRowIdx, FK08.m_FK08Info.InitColIdx)
                spd1.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
            End With

            Dim e As LeaveCellEventArgs
            ' The handler is called directly with the initial cell as the new position, so the
            ' label, rate visibility and OK state are ready before the form is shown.
            e = New LeaveCellEventArgs(Nothing, 0, 0, FK08.m_FK08Info.InitRowIdx, FK08.m_FK08Info.InitColIdx)
            spd1_LeaveCell(spd1, e)

            Ret = 0
        Catch ex As Exception
            Dim st As System.Diagnostics.StackTrace
            Dim sf As System.Diagnostics.StackFrame

            st = New System.Diagnostics.StackTrace()
            sf = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                      sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                      sf.GetMethod.Name
        End Try

        Return Ret
    End Function

    ''' <summary>
    ''' Parses the displayed, already rounded text, e.g. "1,234.50" becomes 1234.5, stores it with
    ''' IsSelected and closes; a blank label leaves the shared info and the form untouched.
    ''' </summary>
    Private Sub SelectData()

        If IsNumeric(lblSaiyouTnk.Text) Then
            With FK08.m_FK08Info
                .SelectedTnk = CDec(lblSaiyouTnk.Text)
                .IsSelected = True
                Me.Close()
            End With
        End If

    End Sub

End Class
