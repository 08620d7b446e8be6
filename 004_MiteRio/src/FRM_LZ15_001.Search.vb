' Runs the search for the traceability form: it checks the inputs, then uses the selected trace
' option to fetch and show results, either in the spread grid or in one TreeView per original lot
' number, and finally sets function keys and focus for display mode. The search handler disables
' the form and opens a status window held in m_frmSyori. GetPrdData reads that window's progress
' and cancel flag, and the handler's success path or its Finally block closes it and re-enables
' the form. Helpers copy the screen inputs into m_Joken, build a dimension string from a product
' row, and look up active-program rows. The Int32 helpers start their result at -255 and show
' their own message boxes, and the search handler tests each step only for a negative result.
Imports System.Text 'StringBuilder
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model 'CellType
Imports GrapeCity.Win.Editors
Imports AdvanceSoftware.VBReport
Imports System.Threading              '20151230
''' <summary>
'''トレーサビリティー
''' </summary>
''' <remarks></remarks>
Partial Public Class FRM_LZ15_001
    Inherits FRM_COM01_001
    '--------------------------------------------------------------------------------
    '　定数定義
    '--------------------------------------------------------------------------------



    '--------------------------------------------------------------------------------
    '　型定義
    '--------------------------------------------------------------------------------

#Region "コントロール定義"
#End Region

#Region "画面制御ロジック"
    '--------------------------------------------------------------------------------
    '　機　能：数量の文字列を作成する
    '　引　数：I  商品マスター (TABLE:C02_PRODUCT)
    '　戻り値：数量文字列
    '　機能説明：
    '　備　考：
    '--------------------------------------------------------------------------------
    Private Function MakeSunpouMoji(ByVal PI_dr As DataRow) As String
        ' Four slots (indexes 0 to 3, since VB array bounds are inclusive) hold SUNPOU_1 to
        ' SUNPOU_4 and, below, their units.
        Dim mvntSunpou(3) As Decimal                     '寸法
        Dim mvntSunpouTani(3) As String                  '寸法の単位
        '-----------------------------------------------------------------------

        MakeSunpouMoji = ""

        ' Units start blank; in the flag-set branch only index 3 is ever filled.
        mvntSunpouTani(0) = ""
        mvntSunpouTani(1) = ""
        mvntSunpouTani(2) = ""
        mvntSunpouTani(3) = ""

        ' Flag 0 builds the text from up to four dimensions; any other value uses the KIKAKU text
        ' plus SUNPOU_4. None of the columns read here may be DBNull, because converting DBNull to
        ' Integer, Decimal or String throws, and with no handler in this function the exception
        ' reaches the caller.
        If CInt(PI_dr.Item("SUNPOU_INJI_FL")) = 0 Then
            mvntSunpou(0) = PI_dr.Item("SUNPOU_1")
            mvntSunpou(1) = PI_dr.Item("SUNPOU_2")
            mvntSunpou(2) = PI_dr.Item("SUNPOU_3")
            mvntSunpou(3) = PI_dr.Item("SUNPOU_4")
            mvntSunpouTani(0) = PI_dr.Item("SUNPOU_1_TANI")
            mvntSunpouTani(1) = PI_dr.Item("SUNPOU_2_TANI")
            mvntSunpouTani(2) = PI_dr.Item("SUNPOU_3_TANI")
            mvntSunpouTani(3) = PI_dr.Item("SUNPOU_4_TANI")

            ' A zero dimension is skipped entirely, value and unit. Trimming trailing zeros and
            ' then a trailing point turns formatted text such as 12.50 into 12.5 and 3.00 into 3.
            If mvntSunpou(0) <> 0 Then
                MakeSunpouMoji = MakeSunpouMoji & ToCurrency(ToEffectiveDigit_Zero(Str(mvntSunpou(0)), 2)).TrimEnd("0"c).TrimEnd("."c)
                MakeSunpouMoji = MakeSunpouMoji & mvntSunpouTani(0)
            End If
            ' The ' x ' separator is added only when the result already has text, so zero slots at
            ' the front leave no dangling separator. Example with flag 0: dimensions 0, 20, 0, 3
            ' with units cm, cm, mm, mm give '20cm x 3mm' if the helpers format the values as 20
            ' and 3.
            If MakeSunpouMoji <> "" Then
                If mvntSunpou(1) <> 0 Then
                    MakeSunpouMoji = MakeSunpouMoji & " x " & ToCurrency(ToEffectiveDigit_Zero(Str(mvntSunpou(1)), 2)).TrimEnd("0"c).TrimEnd("."c)
                    MakeSunpouMoji = MakeSunpouMoji & mvntSunpouTani(1)
                End If
            Else
                If mvntSunpou(1) <> 0 Then
                    MakeSunpouMoji = MakeSunpouMoji & ToCurrency(ToEffectiveDigit_Zero(Str(mvntSunpou(1)), 2)).TrimEnd("0"c).TrimEnd("."c)
                    MakeSunpouMoji = MakeSunpouMoji & mvntSunpouTani(1)
                End If
            End If

            ' Third slot, same rule: separator only after earlier text.
            If MakeSunpouMoji <> "" Then
                If mvntSunpou(2) <> 0 Then
                    MakeSunpouMoji = MakeSunpouMoji & " x " & ToCurrency(ToEffectiveDigit_Zero(Str(mvntSunpou(2)), 2)).TrimEnd("0"c).TrimEnd("."c)
                    MakeSunpouMoji = MakeSunpouMoji & mvntSunpouTani(2)
                End If
            Else
                If mvntSunpou(2) <> 0 Then
                    MakeSunpouMoji = MakeSunpouMoji & ToCurrency(ToEffectiveDigit_Zero(Str(mvntSunpou(2)), 2)).TrimEnd("0"c).TrimEnd("."c)
                    MakeSunpouMoji = MakeSunpouMoji & mvntSunpouTani(2)
                End If
            End If

            ' Fourth slot, same rule again.
            If MakeSunpouMoji <> "" Then
                If mvntSunpou(3) <> 0 Then
                    MakeSunpouMoji = MakeSunpouMoji & " x " & ToCurrency(ToEffectiveDigit_Zero(Str(mvntSunpou(3)), 2)).TrimEnd("0"c).TrimEnd("."c)
                    MakeSunpouMoji = MakeSunpouMoji & mvntSunpouTani(3)
                End If
            Else
                If mvntSunpou(3) <> 0 Then
                    MakeSunpouMoji = MakeSunpouMoji & ToCurrency(ToEffectiveDigit_Zero(Str(mvntSunpou(3)), 2)).TrimEnd("0"c).TrimEnd("."c)
                    MakeSunpouMoji = MakeSunpouMoji & mvntSunpouTani(3)
                End If
            End If
        Else
            ' KIKAKU is taken trimmed; when it is blank, a non-zero SUNPOU_4 starts the string
            ' with no separator.
            If CStr(PI_dr.Item("KIKAKU")).Trim <> "" Then
                MakeSunpouMoji = MakeSunpouMoji & CStr(PI_dr.Item("KIKAKU")).Trim
            End If
            If CDec(PI_dr.Item("SUNPOU_4")) <> 0 Then
                If MakeSunpouMoji <> "" Then
                    MakeSunpouMoji = MakeSunpouMoji & " x "
                End If
                MakeSunpouMoji = MakeSunpouMoji & ToCurrency(ToEffectiveDigit_Zero(Str(CStr(PI_dr.Item("SUNPOU_4"))), 2)).TrimEnd("0"c).TrimEnd("."c)
                ' In this branch only the fourth unit is read, and only when SUNPOU_4 is non-zero.
                mvntSunpouTani(3) = PI_dr.Item("SUNPOU_4_TANI")
                MakeSunpouMoji = MakeSunpouMoji & mvntSunpouTani(3)
            End If
        End If
    End Function
    '--------------------------------------------------------------------------------
    '　機　能：商品元帳のデータを読込む
    '　引　数：
    '　　　　：I  在庫数テーブルの同一検索キー複数データを読むためのインデックス
    '　戻り値：0 = 正常
    '　機能説明：
    '　備　考：エラーは、関数内でメッセージボックスを表示して通知する
    '--------------------------------------------------------------------------------
    Private Function GetPrdData(ByVal PI_DataNo As Int32) As Int32
        Dim mvstrErr As String = ""                                     'エラー内容

        ' Stays -255 unless the query succeeds and the user has not cancelled.
        GetPrdData = -255

        Try
            ' The status window in MDL_LZ15_Main.m_frmSyori must already be open; if it is Nothing
            ' this line throws and the Catch reports it.
            MDL_LZ15_Main.m_frmSyori.SetBarValue(1, 0, 0)
            ' The previous result set is disposed and replaced, so m_ds holds only the latest
            ' read.
            If Not m_ds Is Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
            m_ds = New DataSet

            ' FncGetSqlPrdMeisai fills m_ds for the given index. A non-zero return leaves the
            ' result at -255, and a message appears only if mvstrErr has text by then.
            If FncGetSqlPrdMeisai(PI_DataNo, m_ds, mvstrErr) <> 0 Then
                Exit Try
            End If

            MDL_LZ15_Main.m_frmSyori.CountUp(1)
            ' DoEvents lets the status window handle a pending click on its cancel button before
            ' the flag is checked.
            Application.DoEvents()

            ' A cancel is reported through the same warning box and returns -255.
            If MDL_LZ15_Main.m_frmSyori.CancelClicked = True Then
                mvstrErr = "処理を中止しました。"
                Exit Try
            End If

            GetPrdData = 0
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names the class and
            ' method where the exception was caught.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            mvstrErr = ex.Message & vbNewLine & vbNewLine & _
                               st.GetMethod.ReflectedType.ToString & vbCrLf & _
                               st.GetMethod.Name
        Finally
            ' The message box appears only here, for errors set in Try and for caught exceptions
            ' alike.
            If mvstrErr <> "" Then
                MessageBox.Show(mvstrErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Function

    '--------------------------------------------------------------------------------
    '　機　能：画面入力項目を構造体に移送する
    '　引　数：I  倉庫(With値較正用)
    '--------------------------------------------------------------------------------
    Private Function FncSetJoken(Optional ByVal PI_SoukoCd As String = "", Optional ByVal PI_LotRenban As Int32 = 0) As Int32
        Dim mvstrErr As String = ""                     'エラー内容

        FncSetJoken = -255

        Try
            With m_Joken
                ' The radio buttons are tested in the order F, FE, Tree; when none of them is
                ' checked the value falls to Trace_B.
                If radTrace_F.Checked Then
                    .Tuiseki = enmTuiseki.Trace_F
                ElseIf radTrace_FE.Checked Then
                    .Tuiseki = enmTuiseki.Trace_FE
                ElseIf radTrace_Tree.Checked Then
                    .Tuiseki = enmTuiseki.Trace_Tree
                Else
                    .Tuiseki = enmTuiseki.Trace_B
                End If
                .HinCd = Trim(txtHinCd.Text)
                .SoukoCd = Trim(txtSoukoCd.Text)
                ' A non-blank PI_SoukoCd overrides the warehouse typed on screen; a blank one
                ' keeps the text box value.
                If PI_SoukoCd <> "" Then
                    .SoukoCd = Trim(PI_SoukoCd)
                End If

                ' Reading Tag needs a selected item: with SelectedItem Nothing this throws, the
                ' Catch shows the message and the result stays -255.
                .DenBnrCd = CStr(cboDenpyo.SelectedItem.Tag)

                .KikanFr = Trim(txtKikanFr.Text)
                .KikanTo = Trim(txtKikanTo.Text)
                .LotNo = Trim(txtLotNo.Text)
                .TorihikiCd = Trim(txtTorihikiCd.Text)
                ' PI_LotRenban is 0 when omitted and is stored as given.
                .LotRenban = PI_LotRenban

            End With
            FncSetJoken = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            mvstrErr = ex.Message & vbNewLine & vbNewLine & _
                               st.GetMethod.ReflectedType.ToString & vbCrLf & _
                               st.GetMethod.Name
        Finally
            If mvstrErr <> "" Then
                MessageBox.Show(mvstrErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

#End Region
#Region "イベントプロシージャ"
    '--------------------------------------------------------------------------------
    '　機　能：帳票エラー発生時処理
    '　備　考：エラー内容の表示をする
    '--------------------------------------------------------------------------------
    Private Sub XlsxReport1_Error(sender As System.Object, e As AdvanceSoftware.VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error
        ' Passes the report component and its error arguments unchanged to
        ' Com02.Com02_JudgeVBReportError.
        Com02.Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub
    '--------------------------------------------------------------------------------
    '　機　能：データ表示
    '　備　考：
    '--------------------------------------------------------------------------------
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        ' Always True, so comparing it with radTrace_Tree.Checked below tests whether the tree
        ' option is off.
        Dim CS_TOKI_YIF As Boolean = True

        Dim mvstrErr As String = ""

        Dim mvfrmThis As System.Windows.Forms.Form      'ステータス画面

        'TreeView用
        Dim i As Integer

        Try
            'コントロール制御
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' The form is disabled before validation, so FncErrCheck re-enables it itself on a
            ' failed check; the Finally block here restores it as well.
            If FncErrCheck() < 0 Then
                Exit Try
            End If

            ' Both result areas are hidden while loading; only the one that matches the chosen
            ' option is shown again.
            spdMain.Visible = False
            pnlTree.Visible = False

            'フォームポインター
            mvfrmThis = Me

            'ステータス表示
            m_frmSyori = New FRM_COM09_001(mvfrmThis, True, New String() {"データ取得中", "データ表示中"})
            ' The status window gets two stage labels, and its first bar is reset before any data
            ' is fetched.
            m_frmSyori.SetBarValue(1, 0, 0)
            ' Forward and Back share ShowDataTrace, while FE uses its own fetch and display pair.
            ' A negative result from any step exits early and leaves cleanup to Finally.
            If radTrace_F.Checked Then
                'トレーサビリティー前後表示----------------------------------------------------------------
                If GetTraceF("", 0) < 0 Then
                    Exit Try
                End If
                If ShowDataTrace("") < 0 Then
                    Exit Try
                End If
                spdMain.Dock = DockStyle.Fill
                spdMain.Visible = True
                lblTreeviewInfo.Visible = False
            ElseIf radTrace_FE.Checked Then
                If GetTraceFE() < 0 Then
                    Exit Try
                End If
                If ShowDataTrace_FE() < 0 Then
                    Exit Try
                End If
                spdMain.Dock = DockStyle.Fill
                spdMain.Visible = True
                lblTreeviewInfo.Visible = False
            ElseIf radTrace_B.Checked Then
                'トレーサビリティー前------------------------------------------------------------------------
                If GetTraceB("", 0, 0) < 0 Then
                    Exit Try
                End If
                If ShowDataTrace("") < 0 Then
                    Exit Try
                End If
                spdMain.Dock = DockStyle.Fill
                spdMain.Visible = True
                lblTreeviewInfo.Visible = False
            ElseIf radTrace_Tree.Checked Then
                ' TreeViews from a previous search are unhooked from KeyDown and disposed before
                ' new ones are built, so handlers and controls do not accumulate across searches.
                If Not LotTreeView Is Nothing Then
                    For i = 0 To LotTreeView.Length - 1
                        If Not LotTreeView(i) Is Nothing Then
                            RemoveHandler LotTreeView(i).KeyDown, AddressOf LotTreeView_KeyDown
                            LotTreeView(i).Dispose()
                        End If
                    Next
                End If
                pnlTree.Controls.Clear()
                ' One TreeView per item in cboOrgLotNo. Each tree's index matches its combo item's
                ' index, and SubChangeMode relies on that when it focuses
                ' LotTreeView(cboOrgLotNo.SelectedIndex).
                ReDim LotTreeView(cboOrgLotNo.Items.Count - 1)
                ' Layout is suspended while the trees are created and added in one AddRange;
                ' ResumeLayout(False) resumes without forcing an immediate layout pass.
                Me.SuspendLayout()
                For i = 0 To LotTreeView.Length - 1
                    LotTreeView(i) = New TreeView
                    LotTreeView(i).Name = "LotTreeView_" + i.ToString
                    LotTreeView(i).Dock = DockStyle.Fill
                    AddHandler LotTreeView(i).KeyDown, AddressOf LotTreeView_KeyDown
                Next
                pnlTree.Controls.AddRange(LotTreeView)
                Me.ResumeLayout(False)
                ' Each tree is filled from the Tag of its combo item and then hidden. All trees
                ' are docked Fill in pnlTree, so only one should be visible at a time. A failure
                ' on any lot stops the loop and leaves the later trees empty.
                For i = 0 To cboOrgLotNo.Items.Count - 1
                    If GetTraceTree(CInt(cboOrgLotNo.Items(i).Tag), LotTreeView(i)) < 0 Then
                        Exit Try
                    Else
                        LotTreeView(i).Visible = False
                    End If
                Next
                pnlTree.Dock = DockStyle.Fill
                pnlTree.Visible = True

                cboOrgLotNo.Enabled = True
                lblOrgLotKensuu.Text = cboOrgLotNo.Items.Count & "件"

                '最初のTreeViewを表示する
                cboOrgLotNo.SelectedIndex = 0
                ' With no lots in cboOrgLotNo the array is empty, so LotTreeView(0) throws here at
                ' the latest and the Catch reports it.
                LotTreeView(0).Visible = True
                lblTreeviewInfo.Visible = True
            End If
            ' True only when the tree option is off, that is, when the spread grid holds the
            ' result. The active cell moves to column 1 and then back to column 0 so that the view
            ' scrolls to the top-left.
            If CS_TOKI_YIF <> radTrace_Tree.Checked Then
                spdMain.ActiveSheet.SetActiveCell(0, 1)
                spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
                spdMain.ActiveSheet.SetActiveCell(0, 0)
                spdMain.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest)
            End If

            ' The success path closes the status window and clears m_frmSyori itself, so the
            ' cleanup in Finally finds Nothing and skips it.
            FK01_FncToTopGamen(Me.Handle, mvstrErr)
            m_frmSyori.Close()
            m_frmSyori = Nothing

            'コントロール制御
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            ' Display mode is set only on success; early exits keep the previous mode.
            SubChangeMode(MyMode.Hyoji)

            Exit Try
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            mvstrErr = ex.Message & vbNewLine & vbNewLine & _
                               st.GetMethod.ReflectedType.ToString & vbCrLf & _
                               st.GetMethod.Name
        Finally
            ' Errors while closing are swallowed so that the form is still re-enabled and any
            ' earlier message is still shown.
            Try
                If Not m_frmSyori Is Nothing Then
                    FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch Ex As Exception

            End Try

            'コントロール制御
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If mvstrErr <> "" Then
                MessageBox.Show(mvstrErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '------------------------------------------------------------
    'エラーチェック
    Private Function FncErrCheck() As Int32
        Dim mvstrErr As String = ""

        FncErrCheck = -255

        Try
            ' Select Case True runs the first Case whose value is True: Back and Forward need a
            ' product code, while FE and Tree need a lot number.
            Select Case True
                Case radTrace_B.Checked, radTrace_F.Checked
                    If Trim(txtHinCd.Text) = "" Then
                        Me.ActiveControl = txtHinCd
                        mvstrErr = "商品ｺｰﾄﾞを入力してください"
                    End If
                Case Else
                    If Trim(txtLotNo.Text) = "" Then
                        Me.ActiveControl = txtLotNo
                        mvstrErr = "LotNoを入力してください"
                    End If
            End Select

            If mvstrErr = "" Then
                ' The period bounds are checked only when both are given. They are compared as
                ' strings, not dates, so the check depends on both using the same fixed-width
                ' form.
                If Trim(txtKikanFr.Text) <> "" And Trim(txtKikanTo.Text) <> "" Then
                    If txtKikanFr.Text > txtKikanTo.Text Then
                        Me.ActiveControl = txtKikanTo
                        mvstrErr = "期間の範囲指定が不正です"
                    End If
                End If
            End If

            ' Validation messages are shown here and mvstrErr is then cleared so that Finally does
            ' not show them twice; the result stays -255. The form and cursor are restored because
            ' the caller disabled them before calling.
            If mvstrErr <> "" Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                MessageBox.Show(mvstrErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                mvstrErr = ""
                Exit Try
            End If

            FncErrCheck = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            mvstrErr = ex.Message & vbNewLine & vbNewLine & _
                              st.GetMethod.ReflectedType.ToString & vbCrLf & _
                              st.GetMethod.Name
        Finally
            If mvstrErr <> "" Then
                MessageBox.Show(mvstrErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function
#End Region
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        ' Always True, so the test below is the same as checking radTrace_Tree.Checked.
        Dim CS_TOKI_YIF_TREE As Boolean = True

        Dim mvstrErr As String = ""
        Try

            ' Init and InitErr both put F5 to F11 out of use; they differ only in pnl1 visibility
            ' and in Init's focus on radTrace_F.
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
                    'キー項目セット
                    Me.ActiveControl = radTrace_F
                Case MyMode.Hyoji
                    '呼び元へ戻るを表示
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    ' F11 is usable only when the grid, not the tree panel, shows the result.
                    If pnlTree.Visible = True Then
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                    Else
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)
                    End If

                    '20160909
                    If CS_TOKI_YIF_TREE = radTrace_Tree.Checked Then
                        ' Indexes LotTreeView by the combo selection, so it needs the trees built
                        ' by the search and a selected lot.
                        Me.ActiveControl = LotTreeView(cboOrgLotNo.SelectedIndex)
                    Else
                        'キー項目セット
                        spdMain.Visible = True
                        Me.ActiveControl = spdMain
                    End If


                Case Else
                    mvstrErr = "入力パラメータが不正です。" & vbNewLine & _
                               "PI_Mode = " & PI_Mode & _
                               "  SubChangeModeプロシージャ"
            End Select

            ' The mode is recorded after the controls are set; an exception above skips this line
            ' and keeps the previous mode.
            m_mode = PI_Mode

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            mvstrErr = ex.Message & vbNewLine & vbNewLine & _
                               st.GetMethod.ReflectedType.ToString & vbCrLf & _
                               st.GetMethod.Name
        Finally
            If mvstrErr <> "" Then
                MessageBox.Show(mvstrErr, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Function ReadPgHandle(ByVal PI_PgId As String, ByRef PO_ErrMsg As String) As Int32
        Dim mvntRet As Com01Def.Com01Err        'リターンコード
        Dim mvstrSql As String                  'SQL文
        Dim mvdsData As DataSet = Nothing       'データセット

        ReadPgHandle = -255

        Try
            ' The error text is cleared first, so a non-empty PO_ErrMsg at the end means failure
            ' and triggers the message in Finally.
            PO_ErrMsg = ""
            PI_PgId = Trim(PI_PgId)
            PO_ErrMsg = ""
            If PI_PgId = "" Then
                '入力パラメータ。
                PO_ErrMsg = "プログラムIDが指定されていません。"
                Exit Try
            End If

            ' プログラム起動CNTデータの読込
            mvstrSql = ""
            ' Looks up C14_ACTIVE_PG rows with a non-zero HWND for this program ID,
            ' FK01.gstrTanmatu and FK01.gstrKaiCd. Single quotes are doubled so that each value
            ' stays inside its SQL string literal.
            mvstrSql = mvstrSql & "Select HWND FROM C14_ACTIVE_PG "
            mvstrSql = mvstrSql & " WHERE"
            mvstrSql = mvstrSql & "   HWND <> 0 And "
            mvstrSql = mvstrSql & "   PG_ID = '" & Replace(PI_PgId, "'", "''") & "' AND "
            mvstrSql = mvstrSql & "   TANID = '" & Replace(FK01.gstrTanmatu, "'", "''") & "' AND "
            mvstrSql = mvstrSql & "   KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "

            mvdsData = New DataSet
            ' A negative return is a read failure; a return equal to Com01Def.Com01Err.Inv ends
            ' the method with C_DSN_COLS_FE instead of 0.
            mvntRet = FK01.gcnnMain.ExecuteAdapter(mvstrSql, mvdsData, "")
            If mvntRet < 0 Then
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。"
                Exit Try
            End If
            If mvntRet = Com01Def.Com01Err.Inv Then
                ReadPgHandle = C_DSN_COLS_FE
                Exit Try
            End If

            ReadPgHandle = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                          st.GetMethod.ReflectedType.ToString & vbCrLf & _
                          st.GetMethod.Name
        Finally
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function
    ''' <summary>
    ''' This override has an empty body, so invoking it does nothing on this form, which fits
    ''' SubChangeMode keeping F5 out of use.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()

    End Sub
    ''' <summary>
    ''' Empty as well; F6 is also kept out of use.
    ''' </summary>
    Protected Overrides Sub SubF6Syori()
    End Sub
    ''' <summary>
    ''' F8処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF8Syori()
    End Sub
    ''' <summary>
    ''' Empty; F9 is out of use in every mode set here.
    ''' </summary>
    Protected Overrides Sub SubF9Syori()
    End Sub

    ''' <summary>
    ''' Empty; F10 is likewise out of use in every mode.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()

    End Sub

#Region "Tree"

#End Region
End Class
