' Builds the form that edits extra unit prices on three parallel spread grids (S1, S2 and S4),
' reads the user's permission flags, and restores and saves window placement through an INI file.
' The constructor configures the grids through SetSpdDefine before it creates the data classes on
' gcnnMain, and stops early if that setup fails. Load then registers the running program and hands
' control to SubChangeMode with the Init mode. SetSpdCellLock decides which columns of a row range
' are editable and changes nothing when update permission is absent. The constructor, Load and
' SetSpdDefine show caught exceptions in a message box with the method name, while SetSpdCellLock
' passes its message back to the caller.
Partial Public Class FRM_M58_001
    Inherits FRM_COM01_001


    ''' <summary>
    ''' One list per grid suffix (1, 2, 4), matching spdMeisai_S1, S2 and S4 and the txtItiranNum_1,
    ''' _2 and _4 boxes.
    ''' </summary>
    Private m_ExtraTnk_1 As New List(Of CLS_M58_ExtraTnk.gtypExtraTnk)
    Private m_ExtraTnk_2 As New List(Of CLS_M58_ExtraTnk.gtypExtraTnk)
    Private m_ExtraTnk_4 As New List(Of CLS_M58_ExtraTnk.gtypExtraTnk)

    Private m_SpdMouseDownFlg As Boolean = False

    Public Sub New()
        InitializeComponent()
        Dim PL_ErrMsg As String = ""
        Try
            Me.Text = lblFrmTitle.Text
            m_curEditor = Nothing

            '権限チェック
            m_kengenUpd = FK01.FK01_Kengen_CanExecute(-1)
            m_kengenHyj = FK01.FK01_Kengen_CanSyokai(-1)
            m_kengenPrn = FK01.FK01_Kengen_CanPrint(-1)
            m_kengenDel = FK01.FK01_Kengen_CanDelete(-1)

            '前面にくるコントロールの調整（文字入力で表示されちゃう？から）
            Me.pnl1.SendToBack()
            Me.pnlFoot.SendToBack()
            Me.pnlTitle.SendToBack()

            Me.spdMeisai_S1.Dock = DockStyle.Fill
            Me.spdMeisai_S2.Dock = DockStyle.Fill

            Me.spdMeisai_S4.Dock = DockStyle.Fill
            Me.pnl1.Dock = DockStyle.Fill
            Me.pnlSpd.Dock = DockStyle.Fill

            'スプレッドのヘッダー
            If SetSpdDefine() <> 0 Then Exit Sub

            '各種クラスの初期化の初期化
            m_clsExtraTnk = New CLS_M58_ExtraTnk(gcnnMain)
            m_clsHinBnrTnk = New CLS_M57_HinBnrTanka(gcnnMain)

            Me.txtItiranNum_1.Visible = False
            Me.txtItiranNum_2.Visible = False
            Me.txtItiranNum_4.Visible = False

            txtKousuCd.Text = ""
            txtKousuCd.CdCheck()
            txtKousuCd.ReadOnly = False

            ' A Decimal zero is formatted with the shared unit-price display format so both base
            ' labels start with a formatted value instead of being blank.
            Dim zeroNum As Decimal = 0
            Me.lblSurBaseTNK.Text = zeroNum.ToString(gstrFmtTankaSyosuDisp)
            Me.lblJurBaseTNK.Text = zeroNum.ToString(gstrFmtTankaSyosuDisp)

            ' The TNK option is selected in both the SUR and JUR groups of every grid, so all six
            ' groups start with a defined choice.
            Me.radSurWariFl_S1_TNK.Checked = True
            Me.radSurWariFl_S2_TNK.Checked = True
            Me.radSurWariFl_S4_TNK.Checked = True

            Me.radJurWariFl_S1_TNK.Checked = True
            Me.radJurWariFl_S2_TNK.Checked = True
            Me.radJurWariFl_S4_TNK.Checked = True
        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method itself, so the message names the form
            ' type and the method where the exception was caught.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PL_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            ' Finally runs whether or not an exception occurred; only a non-empty message shows
            ' the dialog, and the form's DialogResult is then set to Abort.
            If PL_ErrMsg <> "" Then
                Windows.Forms.MessageBox.Show(PL_ErrMsg, "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            End If
        End Try
    End Sub
    Private Sub FRM_M58_001_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim PL_ErrMsg As String = ""
        Dim retv As String = ""
        Try
            'プログラム機能ＩＤ、起動中として繰り返し、ハンドルをセット
            If FK01.FK01_UpdateActivePG(gstrPgID, Me.Handle, PL_ErrMsg) < 0 Then Exit Sub

            'ショートカットの設定
            CtlDef.SetShortcuts(Me, GcShortcut1, {"txtItiranNum_1", "txtItiranNum_2", "txtItiranNum_4", "txtHinBnrCd"}, True)

            'ウィンドウサイズ復元
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", retv) = 0 And retv <> "" Then
                If retv = CStr(Windows.Forms.FormWindowState.Maximized) Then
                    Me.WindowState = Windows.Forms.FormWindowState.Maximized
                ElseIf retv <> CStr(Windows.Forms.FormWindowState.Minimized) Then
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", retv) = 0 And retv <> "" Then
                        ' The INI text is converted implicitly to an integer; a non-numeric value
                        ' raises an exception that the Catch reports.
                        Me.Width = retv
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", retv) = 0 And retv <> "" Then
                        Me.Height = retv
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", retv) = 0 And retv <> "" Then
                        Me.Top = retv
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", retv) = 0 And retv <> "" Then
                        Me.Left = retv
                    End If
                End If
            End If

            ' The form enters the Init mode last, only after registration and placement have gone
            ' through.
            SubChangeMode(FRM_M58_001.MyMode.Init)
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PL_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If PL_ErrMsg <> "" Then
                Windows.Forms.MessageBox.Show(PL_ErrMsg, "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub FRM_M58_001_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Closing asks for confirmation only while btnF5 is enabled; otherwise the form closes
        ' without a prompt. Answering No, which is the default button, cancels the close and puts
        ' the editor back on spdMeisai_S1: at row 0, column 2 when no row is current (m_curRow
        ' below 0), otherwise at the remembered cell.
        If btnF5.Enabled Then
            Dim mesRet = MessageBox.Show("終了してよろしいですか？", "エキストラ単価登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            If mesRet = Windows.Forms.DialogResult.No Then
                e.Cancel = True
                If Me.m_curRow < 0 Then
                    ShowEditor(0, 2, spdMeisai_S1)
                Else
                    ShowEditor(m_curRow, m_curCol, spdMeisai_S1)
                End If
                Exit Sub
            End If
        End If

        'ウィンドウサイズ保存
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CInt(WindowState))
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", Width)
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", Height)
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", Top)
        Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", Left)

    End Sub

    Private Function SetSpdDefine() As Integer
        Dim PL_ErrMsg As String = ""
        Dim RtnCode As Integer = -255
        Try
            ' Index 0, 1 and anything else map to S1, S2 and S4, so all three grids get the same
            ' setup.
            For I As Integer = 0 To 2
                Dim spd As FarPoint.Win.Spread.FpSpread

                Select Case I
                    Case 0
                        spd = Me.spdMeisai_S1
                    Case 1
                        spd = Me.spdMeisai_S2
                    Case Else
                        spd = Me.spdMeisai_S4
                End Select

                With spd
                    'TabStrip要否
                    .TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always

                    'フォーカスインジケータを「セル選択」とする。
                    SpdComm.SetFocusIndicator(spd)

                    'Spread専用の入力モードを設定
                    SpdComm.ChangeInputmap(spd)

                    '選択単位（セル・行・列 選択）
                    .SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None

                    'シート全体のセルのプロパティの設定
                    .ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
                    With .ActiveSheet.Models.Selection
                        .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                        .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
                    End With

                    .ActiveSheet.OperationMode = FarPoint.Win.Spread.OperationMode.Normal

                    '表示用
                    If SpdComm.AddNamedStyle_CheckBox(spd, C_STYLENAME_DELCHK, PL_ErrMsg, False, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                        Exit Try
                    End If

                    If SpdComm.AddNamedStyle_Text(spd, C_STYLENAME_TEXT, PL_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center) <> 0 Then
                        Exit Try
                    End If
                    ' Dimension style with 2 decimals and a range of 0 to 999999.99; that upper
                    ' bound is the value SetSpdCellLock treats as a reason to lock column 2.
                    If SpdComm.AddNamedStyle_Currency(spd, C_STYLENAME_SUNPOU, 2, 0, 999999.99, True, PL_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                        Exit Try
                    End If
                    ' The unit price style takes its decimal count from the shared setting and
                    ' allows values from 0 to 9999999.
                    If SpdComm.AddNamedStyle_Currency(spd, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, 0, 9999999.0, True, PL_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional) <> 0 Then
                        Exit Try
                    End If


                    ' Six columns and no rows yet; columns 0 and 5 are hidden, and SetSpdCellLock
                    ' reads column 5's text.
                    With .ActiveSheet
                        .ColumnCount = 6
                        .RowCount = 0
                        .Columns(0).Visible = False
                        .Columns(5).Visible = False
                    End With

                End With

            Next
            '固定のヘッダーに設定
            spdMeisai_S1.ActiveSheet.ColumnHeader.Cells(0, 3).Text = C_SPD_SUR_TITLE_TNK
            spdMeisai_S2.ActiveSheet.ColumnHeader.Cells(0, 3).Text = C_SPD_SUR_TITLE_TNK
            spdMeisai_S4.ActiveSheet.ColumnHeader.Cells(0, 3).Text = C_SPD_SUR_TITLE_TNK

            spdMeisai_S1.ActiveSheet.ColumnHeader.Cells(0, 4).Text = C_SPD_JUR_TITLE_TNK
            spdMeisai_S2.ActiveSheet.ColumnHeader.Cells(0, 4).Text = C_SPD_JUR_TITLE_TNK
            spdMeisai_S4.ActiveSheet.ColumnHeader.Cells(0, 4).Text = C_SPD_JUR_TITLE_TNK


            ' Reached only when every grid was configured without error.
            RtnCode = 0
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PL_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        Finally
            If PL_ErrMsg <> "" Then
                Windows.Forms.MessageBox.Show(PL_ErrMsg, "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return RtnCode
    End Function

    Private Function SetSpdCellLock(ByVal PI_FirstRow As Integer, ByVal PI_LastRow As Integer _
                                   , ByRef PO_ErrMsg As String _
                                   , ByVal PI_spd As FarPoint.Win.Spread.FpSpread) As Integer
        Dim RtnCode As Integer = -255
        Try
            PO_ErrMsg = ""
            ' Without update permission no cell state is changed and 0 is still returned, so the
            ' grid keeps whatever locking it already had.
            If m_kengenUpd Then
                With PI_spd
                    ' Column 1 gets the Editable_Skip state and is explicitly unlocked; columns 2
                    ' through the last column, hidden column 5 included, get Editable_NoSkip.
                    SpdComm.SetCellState(PI_spd.ActiveSheet, PI_FirstRow, 1, PI_LastRow, 1, SpdComm.genmCellState.Editable_Skip)

                    .ActiveSheet.Cells(PI_FirstRow, 1, PI_LastRow, 1).Locked = False

                    SpdComm.SetCellState(PI_spd.ActiveSheet, PI_FirstRow, 2, PI_LastRow, PI_spd.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.Editable_NoSkip)

                    '単価1をグレー（NA時）
                    If PI_spd.ActiveSheet.Cells(PI_FirstRow, 5).Text <> "-1" Then
                        SpdComm.SetCellState(PI_spd.ActiveSheet, PI_FirstRow, 2, PI_LastRow, 2, SpdComm.genmCellState.UnEditable_Skip)
                    End If

                    ' Rows whose column 2 value equals 999999.99, the maximum of the dimension
                    ' style, are also made uneditable one by one. Example: for rows 3 to 5 with
                    ' row 4 at 999999.99, this loop locks only row 4's column 2.
                    For I As Integer = PI_FirstRow To PI_LastRow
                        If CDec(PI_spd.ActiveSheet.Cells(I, 2).Value) = 999999.99D Then
                            SpdComm.SetCellState(PI_spd.ActiveSheet, I, 2, SpdComm.genmCellState.UnEditable_Skip)
                        End If
                    Next
                End With
            End If

            RtnCode = 0
        Catch ex As Exception
            ' No message box is shown here; the message goes back through PO_ErrMsg with -255, and
            ' the caller decides how to report it.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod().Name
        End Try
        Return RtnCode
    End Function


End Class
