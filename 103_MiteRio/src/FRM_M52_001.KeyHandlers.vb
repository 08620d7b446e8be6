' Supports in-place editing of the item master grid spdMaster through separate editor controls,
' and loads the item list in the background. A function key that gains focus writes a help line to
' lblSetumei. SetItiranCboList records the edited cell in m_curRow/m_curCol and fills the shared
' cboItiranCombo with that column's choices. FncItiranKeyDown reads those same fields to move
' between cells with HideEditor and ShowEditor, and ProcessDialogKey keeps Tab from leaving the
' editors in tab order. FncShowItiran clears the grid, disables the form and starts bgWorkerHyoji,
' whose DoWork builds the search conditions on the UI thread and then calls GetHin.
Partial Public Class FRM_M52_001
    Inherits MiteRio.FRM_COM01_001

#Region "メンバー定義"
    '選択セル行・列（PI_Row,PI_Col）
#End Region

#Region "オーバーライド　キーイベント"

    ''' <summary>
    ''' Writes a help line for whichever function key takes focus; the sender's control name picks
    ''' the text, and an unmatched name clears the label.
    ''' </summary>
    Private Sub btnF5_Enter(sender As Object, e As EventArgs) Handles btnF5.Enter, btnF6.Enter,
            btnF7.Enter, btnF8.Enter, btnF9.Enter, btnF10.Enter, btnF11.Enter, btnF12.Enter
        Select Case DirectCast(sender, Control).Name
            Case "btnF5"
                lblSetumei.Text = "【登録】入力内容を保存します"
            Case "btnF6"
                lblSetumei.Text = "【取消】入力内容を破棄して初期表示に戻ります"
            Case "btnF7"
                lblSetumei.Text = ""
            Case "btnF8"
                ' Built from the button's current caption, so a caption of X gives
                ' "【X】表示方法をXに変更します" and the help text follows any caption change.
                lblSetumei.Text = "【" & btnF8.Text & "】表示方法を" & btnF8.Text & "に変更します"
            Case "btnF9"
                lblSetumei.Text = "【削除】表示中の商品を削除します"
            Case "btnF10"
                lblSetumei.Text = "【印刷、出力】商品の印刷、エクセル出力、テキスト出力します"
            Case "btnF11"
                lblSetumei.Text = "【複写】現在選択中の商品を新規商品に複写します"
            Case "btnF12"
                lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"
            Case "cboItiranJigyou"
                lblSetumei.Text = "【事業所】指定した事業所で絞り込みます"
            Case "radSearchCd"
                lblSetumei.Text = "【コード】コードを指定して絞り込みます。あいまい検索します"
            Case "radSearchNm"
                lblSetumei.Text = "【名称】名称を指定して絞り込みます。名称１と２をあいまい検索します"
            Case "radSearchKm"
                lblSetumei.Text = "【カナ】カナを指定して絞り込みます。あいまい検索します"
            Case "txtJoken"
                lblSetumei.Text = "【絞込条件】絞り込む文字を入力してください"
            Case "btnHyoji"
                lblSetumei.Text = "【表示】クリックすると指定した条件で一覧表示します"
            Case Else
                lblSetumei.Text = ""
        End Select
    End Sub
#End Region

#Region "一覧コンボ設定"

    ''' <summary>
    ''' 選択セルに対応した一覧コンボの中身を設定
    ''' </summary>
    ''' <param name="PI_Row">i:マスタスプレッドの入力中行</param>
    ''' <param name="PI_Col">i:マスタスプレッドの入力中列</param>
    ''' <remarks>
    ''' </remarks>
    Private Sub SetItiranCboList(ByVal PI_Row As Integer, ByVal PI_Col As Integer)

        ' strErr doubles as the error flag: the Finally block shows a message only when the Catch
        ' filled it.
        Dim strErr As String = ""
        Dim idx As Integer
        ' Stays Nothing for columns 33, 70 and 72, which copy items straight from form combos, and
        ' for any column with no Case, so no list-based items are added for those.
        Dim List As List(Of MstDef.gtypValList) = Nothing

        Try

            '選択セルを記憶
            m_curCol = PI_Col
            ' These fields are the shared current-cell position that FncItiranKeyDown and
            ' txtItiranMstCd_SansyoSelected read later, so they must be set before either runs.
            m_curRow = PI_Row

            ' Cleared first so that choices from the previously edited column never remain in the
            ' shared combo.
            cboItiranCombo.Items.Clear()

            Select Case m_curCol
                Case 33
                    '事業所
                    For idx = 0 To Me.cboJigyou.Items.Count - 1
                        ' Each item keeps the source combo's Text as display and its Tag as value,
                        ' so these columns offer exactly the items of cboJigyou.
                        cboItiranCombo.AddList(Me.cboJigyou.Items(idx).Text, Me.cboJigyou.Items(idx).Tag)
                    Next
                Case 47
                    List = MDL_M52_Main.m_listKazeiUri
                Case 49
                    List = MDL_M52_Main.m_listKazeiSir
                Case 51
                    List = MDL_M52_Main.m_listHinSyuHtu
                Case 53
                    List = MDL_M52_Main.m_listHinSyuSir
                Case 55
                    List = MDL_M52_Main.m_listHinSyuJyu
                Case 57
                    List = MDL_M52_Main.m_listHinSyuUri
                Case 59
                    List = MDL_M52_Main.m_listHinSyuNsk
                Case 61
                    List = MDL_M52_Main.m_listHinSyuPrd
                Case 68
                    List = MDL_M52_Main.m_listSurKanriKbn
                Case 70
                    '単価区分
                    For idx = 0 To Me.cboTankaKbn.Items.Count - 1
                        cboItiranCombo.AddList(Me.cboTankaKbn.Items(idx).Text, Me.cboTankaKbn.Items(idx).Tag)
                    Next
                Case 72
                    'G単価区分
                    For idx = 0 To Me.cboGTankaKbn.Items.Count - 1
                        cboItiranCombo.AddList(Me.cboGTankaKbn.Items(idx).Text, Me.cboGTankaKbn.Items(idx).Tag)
                    Next
                Case 74
                    List = MDL_M52_Main.m_listKngHsuFl
                Case 29
                    List = MDL_M52_Main.m_listJurHsuFl
                Case 78
                    List = MDL_M52_Main.m_listKakerituYouhi
                Case 80
                    List = MDL_M52_Main.m_listZaikoYouhi
                Case 82
                    List = MDL_M52_Main.m_listTanaHou
                Case 84
                    List = MDL_M52_Main.m_listGenkaHou
                Case 31
                    List = MDL_M52_Main.m_listLotFl
                Case 86
                    List = MDL_M52_Main.m_listYoteiSurYouhi
                Case 132
                    List = MDL_M52_Main.m_listSiyoKbn
            End Select

            'リスト→コンボ設定
            If List IsNot Nothing Then
                ' Columns 84 and 82 filter on the value in column 30 of the same row: when it is 1
                ' only entries with value 21 are offered, otherwise every entry except value 21 is
                ' offered. For example, with list values 1, 2 and 21, a row whose column 30 holds
                ' 1 gets only 21, and any other row gets 1 and 2.
                If m_curCol = 84 Then
                    ' CInt of an empty cell gives 0, which takes the excluding branch; a
                    ' non-numeric value throws and ends in the error message below.
                    If CInt(spdMaster.ActiveSheet.Cells(PI_Row, 30).Value) = 1 Then
                        For idx = 0 To List.Count - 1
                            If CInt(List(idx).value) = 21 Then
                                cboItiranCombo.AddList(List(idx).nm, List(idx).value)
                            End If
                        Next idx
                    Else
                        For idx = 0 To List.Count - 1
                            If CInt(List(idx).value) = 21 Then
                                Continue For
                            Else
                                cboItiranCombo.AddList(List(idx).nm, List(idx).value)
                            End If
                        Next idx
                    End If
                ElseIf m_curCol = 82 Then
                    If CInt(spdMaster.ActiveSheet.Cells(PI_Row, 30).Value) = 1 Then
                        For idx = 0 To List.Count - 1
                            If CInt(List(idx).value) = 21 Then
                                cboItiranCombo.AddList(List(idx).nm, List(idx).value)
                            End If
                        Next idx
                    Else
                        For idx = 0 To List.Count - 1
                            If CInt(List(idx).value) = 21 Then
                                Continue For
                            Else
                                cboItiranCombo.AddList(List(idx).nm, List(idx).value)
                            End If
                        Next idx
                    End If
                Else
                    ' All other list-backed columns get every entry in list order, name as display
                    ' and value as value.
                    For idx = 0 To List.Count - 1
                        cboItiranCombo.AddList(List(idx).nm, List(idx).value)
                    Next idx
                End If
            End If
            'FK04を使用してコンボの中身をセット
            FK04.FK04_GetComboSelectIndex(cboItiranCombo, spdMaster.ActiveSheet.Cells(PI_Row, PI_Col - 1).Text, True, 0, 0)
        Catch ex As Exception
            ' Frame 0 of a trace taken here is the current method, so the message names this class
            ' and method after the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErr = ex.Message & vbCrLf & vbCrLf _
                   & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                   & sf.GetMethod().Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub ItiranEditor_KeyDown(sender As Object, e As KeyEventArgs) Handles txtItiranMstCd.KeyDown, txtItiranNum.KeyDown, txtItiranCd.KeyDown, txtItiranStr.KeyDown, txtItiranDate.KeyDown, txtItiranBugyoKmk.KeyDown, txtItiranBugyoHjo.KeyDown, txtItiranDaijinKmk.KeyDown, txtItiranDaijinHjo.KeyDown, txtItiranYayoiHjo.KeyDown, cboItiranCombo.KeyDown, cboItiranSurTaniNm.KeyDown, cboItiranTankaKbnNm.KeyDown, cboItiranGTankaKbnNm.KeyDown
        ' All grid editor controls share one key handler; the Boolean result of FncItiranKeyDown
        ' is not used here, only e.Handled matters to the caller.
        FncItiranKeyDown(sender, e)
    End Sub

    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
        ' Applies only while focus is in a control whose name starts with txtItiran or cboItiran;
        ' Mid returns the first nine characters, or the whole name if it is shorter.
        If Mid(Me.ActiveControl.Name, 1, 9) = "txtItiran" Or _
           Mid(Me.ActiveControl.Name, 1, 9) = "cboItiran" Then
            If keyData = Keys.Tab Then
                ' Tab moves focus forward to the next tab stop after spdMaster, wrapping and
                ' searching nested controls, instead of stepping through the editor controls
                ' themselves.
                Me.SelectNextControl(spdMaster, True, True, True, True)
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
            ' True tells the form that Tab has been consumed, so the default focus change does not
            ' also run.
            Return True
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function
    

    Private Function FncItiranKeyDown(ByVal sender As Object, _
                              ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean
        Dim strErr As String = ""
        Dim RtnRow, RtnCol As Integer

        Try
            'コンボが開いていたら処理しない
            If GetCustomControlIsDroppedDown(sender) = True Then
                Exit Try
            End If

            Select Case e.KeyCode
                Case Keys.Enter
                    ' Every move below needs the bare key; any Ctrl, Alt or Shift combination
                    ' falls through untouched.
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        e.Handled = True
                        ' The editor is closed before the target is worked out, and the target is
                        ' then opened with ShowEditor; this pair is how every move in this method
                        ' changes cell.
                        HideEditor(True)
                        ' The next cell is computed from the stored m_curRow/m_curCol and returned
                        ' through RtnRow/RtnCol.
                        SpdComm.SubSearchNextCell(spdMaster.ActiveSheet, m_curRow, m_curCol, RtnRow, RtnCol)
                        ShowEditor(RtnRow, RtnCol)
                    End If
                Case Keys.Up
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' On the first row Up does nothing and the key is not marked handled.
                        If m_curRow = 0 Then Exit Try
                        e.Handled = True
                        HideEditor(True)
                        RtnRow = m_curRow - 1
                        RtnCol = m_curCol
                        ShowEditor(RtnRow, RtnCol)
                    End If
                Case Keys.Down
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' On the last row Down does nothing; the limit is RowCount - 1.
                        If m_curRow = spdMaster.ActiveSheet.RowCount - 1 Then Exit Try
                        e.Handled = True
                        HideEditor(True)
                        RtnRow = m_curRow + 1
                        RtnCol = m_curCol
                        ShowEditor(RtnRow, RtnCol)
                    End If
                Case Keys.Left
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        If m_curCol = 0 Then Exit Try
                        ' In a text or number editor, Left leaves the cell only when the caret
                        ' sits at position 0 with nothing selected, so the arrow still moves
                        ' inside the text otherwise; other senders, such as the combos, move at
                        ' once.
                        If TypeOf sender Is Ctl_GcColorText Then
                            Dim txt As Ctl_GcColorText = sender
                            If (txt.SelectionStart = 0 And txt.SelectionLength = 0) = False Then Exit Try
                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            Dim num As Ctl_GcColorNum = sender
                            If (num.SelectionStart = 0 And num.SelectionLength = 0) = False Then Exit Try
                        End If
                        e.Handled = True
                        HideEditor(True)
                        RtnRow = m_curRow
                        RtnCol = m_curCol
                        ' Searches leftward for the nearest visible column; if none is found
                        ' RtnCol stays at m_curCol and the same cell is reopened.
                        For i As Integer = m_curCol - 1 To 0 Step -1
                            If spdMaster.ActiveSheet.Columns(i).Visible Then
                                RtnCol = i
                                Exit For
                            End If
                        Next
                        ShowEditor(RtnRow, RtnCol)
                    End If
                Case Keys.Right
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        If m_curCol = spdMaster.ActiveSheet.ColumnCount - 1 Then Exit Try
                        If TypeOf sender Is Ctl_GcColorText Then
                            Dim txt As Ctl_GcColorText = sender
                            ' Mirror of the Left rule: Right leaves the cell only when the caret
                            ' is after the last character with no selection.
                            If (txt.SelectionStart = txt.Text.Length And txt.SelectionLength = 0) = False Then Exit Try
                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            Dim num As Ctl_GcColorNum = sender
                            If (num.SelectionStart = num.Text.Length And num.SelectionLength = 0) = False Then Exit Try
                        End If
                        e.Handled = True
                        HideEditor(True)
                        RtnRow = m_curRow
                        RtnCol = m_curCol
                        ' Nearest visible column to the right; hidden columns are skipped, and
                        ' with none visible the current cell is reopened.
                        For i As Integer = m_curCol + 1 To spdMaster.ActiveSheet.Columns.Count - 1
                            If spdMaster.ActiveSheet.Columns(i).Visible Then
                                RtnCol = i
                                Exit For
                            End If
                        Next
                        ShowEditor(RtnRow, RtnCol)
                    End If
                Case Keys.Home
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        If m_curCol = 0 Then Exit Try
                        If TypeOf sender Is Ctl_GcColorText Then
                            Dim txt As Ctl_GcColorText = sender
                            If (txt.SelectionStart = 0 And txt.SelectionLength = 0) = False Then Exit Try
                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            Dim num As Ctl_GcColorNum = sender
                            If (num.SelectionStart = 0 And num.SelectionLength = 0) = False Then Exit Try
                        End If
                        e.Handled = True
                        HideEditor(True)
                        RtnRow = m_curRow
                        ' Home jumps straight to column 3 of the same row, with the same
                        ' caret-at-start rule as Left.
                        RtnCol = 3
                        ShowEditor(RtnRow, RtnCol)
                    End If
                Case Keys.End
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        If m_curCol = spdMaster.ActiveSheet.ColumnCount - 1 Then Exit Try
                        If TypeOf sender Is Ctl_GcColorText Then
                            Dim txt As Ctl_GcColorText = sender
                            If (txt.SelectionStart = txt.Text.Length And txt.SelectionLength = 0) = False Then Exit Try
                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            Dim num As Ctl_GcColorNum = sender
                            If (num.SelectionStart = num.Text.Length And num.SelectionLength = 0) = False Then Exit Try
                        End If
                        e.Handled = True
                        HideEditor(True)
                        RtnRow = m_curRow
                        ' End jumps straight to column 144 of the same row, with the same
                        ' caret-at-end rule as Right.
                        RtnCol = 144
                        ShowEditor(RtnRow, RtnCol)
                    End If

            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErr = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod().Name
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' True only when one of the moves above ran; an early Exit Try or an unlisted key returns
        ' False.
        Return e.Handled

    End Function

    ''' <summary>
    ''' After a code is chosen in the reference editor, its name fields are copied into the cell or
    ''' cells to the right of the code column; columns without a Case get nothing written.
    ''' </summary>
    Private Sub txtItiranMstCd_SansyoSelected(ByRef sender As Object, Cd As String) Handles txtItiranMstCd.SansyoSelected
        Dim sheet As FarPoint.Win.Spread.SheetView = Me.spdMaster.ActiveSheet

        Select Case m_curCol
            Case 19
                sheet.Cells(m_curRow, 20).Text = txtItiranMstCd.m_Nm1
            Case 21
                sheet.Cells(m_curRow, 22).Text = txtItiranMstCd.m_Nm1
            Case 23
                ' Column 23 is the only one filling two cells: m_Nm1 goes to 24 and m_Nm2 to 25.
                sheet.Cells(m_curRow, 24).Text = txtItiranMstCd.m_Nm1
                sheet.Cells(m_curRow, 25).Text = txtItiranMstCd.m_Nm2
            Case 34
                ' These code columns take m_Rm rather than m_Nm1 into the next column.
                sheet.Cells(m_curRow, 35).Text = txtItiranMstCd.m_Rm
            Case 36
                sheet.Cells(m_curRow, 37).Text = txtItiranMstCd.m_Rm
            Case 38
                sheet.Cells(m_curRow, 39).Text = txtItiranMstCd.m_Rm
            Case 40
                sheet.Cells(m_curRow, 41).Text = txtItiranMstCd.m_Rm
            Case 42
                sheet.Cells(m_curRow, 43).Text = txtItiranMstCd.m_Rm
            Case 44
                sheet.Cells(m_curRow, 45).Text = txtItiranMstCd.m_Rm
            Case 88
                sheet.Cells(m_curRow, 89).Text = txtItiranMstCd.m_Rm
            Case 90
                sheet.Cells(m_curRow, 91).Text = txtItiranMstCd.m_Rm
        End Select

        sheet = Nothing
    End Sub

    Private Function FncShowItiran() As Integer
        Dim strErr As String = ""
        ' Returns -255 when the user cancels or an exception occurs, and 0 once the background
        ' load has been started.
        Dim RtnInt As Integer = -255
        Try
            '入力項目未登録の場合、確認メッセージを表示する。
            If btnF5.Enabled = True Then
                If MessageBox.Show("入力内容は登録されていません。破棄してもよろしいですか？", _
                                   "商品登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    ShowEditor(spdMaster.ActiveSheet.ActiveRowIndex, spdMaster.ActiveSheet.ActiveColumnIndex)
                    Exit Try
                End If
            End If

            'ログ：操作ログ出力
            FK01_WriteOpeLog("一覧表示", "事業所コード: " & Me.cboItiranJigyou.Text)

            ' The editor is closed before the grid is emptied so it is not left over a removed
            ' row.
            HideEditor(True)

            lblSetumei.Text = ""

            '画面を非活性化
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            'プログレスバー表示
            Ani_ProgressRev1.StartDsp()
            '一覧内容クリア処理
            spdMaster.ActiveSheet.RowCount = 0

            ' RunWorkerAsync throws if the worker is still busy; that path lands in the Catch
            ' below.
            bgWorkerHyoji.RunWorkerAsync()

            RtnInt = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErr = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod().Name

            ' On failure the screen is restored before the message, and SubChangeMode then
            ' switches to the InitErr mode.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SubChangeMode(FRM_M52_001.MyMode.InitErr, False)
            End If
        End Try
        Return RtnInt
    End Function


    Private Sub bgWorkerHyoji_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerHyoji.DoWork
        Dim strErr As String = ""
        Try
            ' -255 stays as the result unless GetHin succeeds, so callers can tell a failed or
            ' aborted load from a good one.
            e.Result = -255
            '検索条件設定
            Dim setJoken As New MethodInvoker(Sub()
            With MDL_M52_Main.m_clsHin.m_Joken
                ' Conditions are reset first; where neither box of a pair is checked, the field
                ' keeps the value Initialize gave it.
                .Initialize()
                .KousyuCd = txtFindKousyuCd.Text
                .KeijouCd = txtFindKeijouCd.Text
                .Sunpou1 = txtFindSunpou1.Text
                ' Each pair of check boxes maps to All when both are checked, or to the single
                ' checked option.
                If chkFindLotFl_Normal.Checked And chkFindLotFl_Lot.Checked Then
                    .LotFl = CLS_M52_Hin.enmFindLotFl.All
                ElseIf chkFindLotFl_Normal.Checked Then
                    .LotFl = CLS_M52_Hin.enmFindLotFl.Normal
                ElseIf chkFindLotFl_Lot.Checked Then
                    .LotFl = CLS_M52_Hin.enmFindLotFl.Lot
                End If
                If chkFindZaikoYou.Checked And chkFindZaikoHi.Checked Then
                    .ZaikoYouhi = CLS_M52_Hin.enmFindZaikoYouhi.All
                ElseIf chkFindZaikoYou.Checked Then
                    .ZaikoYouhi = CLS_M52_Hin.enmFindZaikoYouhi.Need
                ElseIf chkFindZaikoHi.Checked Then
                    .ZaikoYouhi = CLS_M52_Hin.enmFindZaikoYouhi.NotNeed
                End If
                If chkFindSiyoOn.Checked And chkFindSiyoOff.Checked Then
                    .SiyoKbn = MstDef.defFindSiyoKbn.All
                ElseIf chkFindSiyoOn.Checked Then
                    .SiyoKbn = MstDef.defFindSiyoKbn.SiyoOn
                ElseIf chkFindSiyoOff.Checked Then
                    .SiyoKbn = MstDef.defFindSiyoKbn.SiyoOff
                End If
                ' A blank Tag on the selected office item means no office filter, so JigyouCd is
                ' not set.
                If CType(Me.cboItiranJigyou.SelectedItem.Tag, String).Trim <> "" Then
                    .JigyouCd = CStr(Me.cboItiranJigyou.SelectedItem.Tag)
                End If
                ' The trimmed text is written back into the control, so the screen shows what was
                ' searched.
                txtJoken.Text = Trim(txtJoken.Text)
                If txtJoken.Text <> "" Then
                    ' The search text goes to exactly one field: code if radSearchCd is checked,
                    ' kana if radSearchKm is checked, and name in every other case.
                    If radSearchCd.Checked Then
                        .Cd_Like = txtJoken.Text
                    ElseIf radSearchKm.Checked Then
                        .Km_Like = txtJoken.Text
                    Else
                        .Nm_Like = txtJoken.Text
                    End If
                End If
                ' Sorts by the KouSunpou key only when radSort_KouSun is checked; otherwise it
                ' sorts by code.
                If radSort_KouSun.Checked Then
                    .SortKey = CLS_M52_Hin.enmSortKey.KouSunpou
                Else
                    .SortKey = CLS_M52_Hin.enmSortKey.Cd
                End If
            End With
            End Sub)
            If Me.InvokeRequired Then Me.Invoke(setJoken) Else setJoken()

            ' GetHin fills m_hinData; a negative return leaves the result at -255, and any text it
            ' puts in strErr is shown by the Finally block.
            If MDL_M52_Main.m_clsHin.GetHin(m_hinData, strErr) < 0 Then Exit Try

            e.Result = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strErr = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod().Name

        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    Private Sub bgWorkerHyoji_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerHyoji.ProgressChanged

    End Sub
#End Region

End Class
