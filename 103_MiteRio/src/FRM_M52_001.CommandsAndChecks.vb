' Handles the F6, F8, F9, F10 and F11 button actions of the product registration form and
' validates entered data, in two modes: Itiran, where rows are edited in the spdMaster sheet, and
' Kobetu, where one product is edited in separate text boxes. m_curTaisyo picks the branch in each
' handler. An enabled btnF5 is what the handlers treat as unsaved input, so they ask before
' discarding anything. Handlers move between modes through SubChangeMode, ShowKobetuPanel and
' ShowItiranPanel, and drive the sheet through HideEditor, ShowEditor and SpdAddRow.
' FncErrCheckItiran and FncErrCheckKobetu return 0 when everything passes and -255 at the first
' failure, after focusing the offending cell or control and showing the message.
Option Explicit On


Partial Public Class FRM_M52_001
    Inherits MiteRio.FRM_COM01_001

#Region "押ボタン操作"
    ''' <summary>
    ''' F6 clears the current input and starts over. In Itiran the editor is closed before the
    ''' prompt. If the user answers No, the editor is reopened at the last cell, or at row 0, column
    ''' 4 when m_curRow is negative.
    ''' </summary>
    Protected Overrides Sub SubF6Syori()

        Dim strErrMsg As String = ""

        Try

            Select Case m_curTaisyo
                Case enmTaisyo.Itiran
                    'エディットを抜ける
                    HideEditor(True)
                    If btnF5.Enabled = True Then
                        If MessageBox.Show("表示内容を破棄してよろしいですか？",
                                                   "商品登録",
                                                   MessageBoxButtons.YesNo,
                                                   MessageBoxIcon.Question,
                                                   MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then

                            'エディット表示
                            If m_curRow < 0 Then
                                ShowEditor(0, 4)
                            Else
                                ShowEditor(m_curRow, m_curCol)
                            End If

                            Exit Sub

                        End If
                    End If

                    ' Emptying the sheet and calling SpdAddRow gives a fresh row 0. The first
                    ' SetActiveCell/ShowActiveCell pair scrolls so row 0 is at the top and column
                    ' 6 at the left edge. The second pair then moves the active cell to column 3
                    ' with Nearest, which only scrolls if that cell is out of view.
                    spdMaster.ActiveSheet.RowCount = 0
                    SpdAddRow()
                    spdMaster.ActiveSheet.SetActiveCell(0, 6)
                    spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                    spdMaster.ActiveSheet.SetActiveCell(0, 3)
                    spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

                    ShowEditor(0, 3)
                    lblSetumei.Text = ""
                    lblCurrentName.Text = ""
                    txtJoken.Text = ""
                    ActiveControl = txtJoken
                    SubChangeMode(MyMode.ItiranInit, False)
                Case enmTaisyo.Kobetu

                    ' In Kobetu there is no editor to close first. Answering No keeps the entered
                    ' data and returns focus to txtNm1.
                    If btnF5.Enabled = True Then
                        If MessageBox.Show("表示内容を破棄してよろしいですか？",
                                                   "商品登録",
                                                   MessageBoxButtons.YesNo,
                                                   MessageBoxIcon.Question,
                                                   MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then

                            ActiveControl = txtNm1
                            Exit Sub
                        End If
                    End If

                    ' After KobetuInitControl resets the controls, focus goes to txtCd and the
                    ' mode becomes KobetuInit.
                    KobetuInitControl()
                    ActiveControl = txtCd
                    SubChangeMode(MyMode.KobetuInit, False)

            End Select

        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is this method itself, so the message carries
            ' the exception text plus this class and method name. Exit Sub still runs Finally,
            ' which is where the message is shown.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                  sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                  sf.GetMethod().Name
            Exit Sub
        Finally
            ' Runs on every exit path, including the early Exit Sub after a No answer, so the
            ' form, cursor and progress display are restored each time. The error box appears only
            ' when the Catch filled strErrMsg.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If strErrMsg <> "" Then MessageBox.Show(strErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try


    End Sub
    ''' <summary>
    ''' F7 is overridden with an empty body, so pressing it does nothing on this form.
    ''' </summary>
    Protected Overrides Sub SubF7Syori()


    End Sub

    ''' <summary>
    ''' F8 switches between the two modes. With unsaved input it asks first, with No as the default
    ''' button. No leaves the user where they were: in the sheet editor at the active cell in
    ''' Itiran, or on txtCd (when it is still editable, the new-entry case) or txtNm1 in Kobetu.
    ''' </summary>
    Protected Overrides Sub SubF8Syori()

        Dim strErrMsg As String = ""

        Try

            If btnF5.Enabled = True Then
                If MessageBox.Show("入力内容は登録されていません。破棄してもよろしいですか？",
                                                   "商品登録",
                                                   MessageBoxButtons.YesNo,
                                                   MessageBoxIcon.Question,
                                                   MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then

                    Select Case m_curTaisyo
                        Case enmTaisyo.Itiran
                            ShowEditor(spdMaster.ActiveSheet.ActiveRowIndex, spdMaster.ActiveSheet.ActiveColumnIndex)

                        Case enmTaisyo.Kobetu
                            If txtCd.ReadOnly = False Then
                                ActiveControl = txtCd
                            Else
                                ActiveControl = txtNm1
                            End If


                    End Select

                    Exit Sub
                End If
            End If


            ' Leaving Itiran opens the Kobetu panel on the product whose code is in column 4 of
            ' the current row. The range test keeps m_curRow inside the sheet: with RowCount 3,
            ' m_curRow 2 passes, while -1 or 3 opens an empty Kobetu panel instead.
            Select Case m_curTaisyo
                Case enmTaisyo.Itiran
                    HideEditor(True)
                    If spdMaster.ActiveSheet.RowCount > m_curRow And m_curRow >= 0 Then           '2013.06.07 add if文
                        ShowKobetuPanel(SpdComm.GetCellValue_String(spdMaster.ActiveSheet, m_curRow, 4))
                    Else
                        ShowKobetuPanel("")
                    End If
                ' Any other value of m_curTaisyo, Kobetu included, returns to the list.
                Case Else
                    ShowItiranPanel()
            End Select

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                  sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                  sf.GetMethod().Name
            Exit Sub
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If strErrMsg <> "" Then MessageBox.Show(strErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub


    ''' <summary>
    ''' F9 deletes the displayed product after a confirmation whose default is No. No returns focus
    ''' to txtNm1 without touching data.
    ''' </summary>
    Protected Overrides Sub SubF9Syori()

        Dim strErrMsg As String = ""

        Try

            If MessageBox.Show("表示中の商品を削除してもよろしいですか？",
                               "商品登録",
                               MessageBoxButtons.YesNo,
                               MessageBoxIcon.Question,
                               MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                ActiveControl = txtNm1
                Exit Sub
            End If

            ' The form is disabled with a wait cursor during logging and deletion. The operation
            ' log is written before the delete is attempted, so it records the attempt even when
            ' the delete fails.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            Call FK01_WriteOpeLog("削除", "商品コード: " & txtCd.Text)

            ' A negative result from FncDelete stops here, and Finally then re-enables the form
            ' and shows strErrMsg if it is non-empty after the call. On success,
            ' ShowKobetuPanel("") reopens the panel with no product.
            If MDL_M52_Main.m_clsHin.FncDelete(txtCd.Text, True, strErrMsg) < 0 Then
                Exit Sub
            End If

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            ShowKobetuPanel("")

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                  sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                  sf.GetMethod().Name
            Exit Sub
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
            If strErrMsg <> "" Then MessageBox.Show(strErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' F10 shows FRM_M52_002 modally. F10 is marked InUse while the dialog is open and set back to
    ''' CanUse after it closes and is disposed.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()

        Dim frmHoj As New FRM_M52_002

        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.InUse)
        frmHoj.ShowDialog(Me)
        frmHoj.Dispose()
        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)


    End Sub

    ''' <summary>
    ''' F11 copies. In Itiran it duplicates the active row into the last row. In Kobetu it asks for
    ''' a new code in FRM_M52_004 and switches the panel to new-entry mode, starting from the shown
    ''' product.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()
        Dim strErrMsg As String = ""
        Dim frmNew As FRM_M52_004 = Nothing
        Dim i As Integer

        Try

            Select Case m_curTaisyo
                Case enmTaisyo.Itiran
                    With spdMaster.ActiveSheet
                        ' Copying from the last row itself is refused, since that is the row the
                        ' copy would be written into.
                        If .ActiveRowIndex = .RowCount - 1 Then
                            Exit Sub
                        End If

                        'エディットを抜ける
                        HideEditor(True)

                        '一覧に行追加
                        Dim RowIdx As Integer = .RowCount - 1
                        ' Example: with RowCount 10 and row 3 active, columns 4 to 132 of row 3
                        ' are copied into row 9, then SpdAddRow is called to add another row. If
                        ' SpdAddRow returns a negative value, the copied values stay in row 9 and
                        ' the method ends.
                        Dim CopyIdx As Integer = .ActiveRowIndex
                        For i = 4 To 132
                            .Cells(RowIdx, i).Value = .Cells(CopyIdx, i).Value
                        Next


                        If SpdAddRow() < 0 Then Exit Sub
                        ' The copied row's header is coloured with gcolorChangeRow and the view is
                        ' scrolled as in F6. The editor then opens at column 4, which F8 reads as
                        ' the product code, because the copy still holds the source row's code.
                        .RowHeader.Rows(RowIdx).BackColor = gcolorChangeRow
                        spdMaster.ActiveSheet.SetActiveCell(RowIdx, 6)
                        spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)
                        spdMaster.ActiveSheet.SetActiveCell(RowIdx, 3)
                        spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)


                        ShowEditor(RowIdx, 4)
                        ShowSetumei(RowIdx, 4)
                    End With

                    SubChangeMode(MyMode.ItiranChanged, False)


                Case enmTaisyo.Kobetu
                    frmNew = New FRM_M52_004

                    ' The dialog starts with the current code prefilled. On OK, its txtNewHinCd
                    ' text becomes the new code.
                    frmNew.txtNewHinCd.Text = txtCd.Text


                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.InUse)

                    ' On cancel the dialog is disposed and F11 is made usable again with nothing
                    ' else changed.
                    If frmNew.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                        frmNew.Dispose()
                        frmNew = Nothing
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)

                        Exit Sub
                    Else


                        ' This code leaves the other entry fields untouched. It resets lblMode,
                        ' clears lblMntYmd and lblInpman, sets lblCnter to zero, and enables
                        ' chkSyokeihiFl, pnlLotFl, cboZaikoYouhi and chkKanseihinFl.
                        lblMode.Text = "新規"
                        lblMode.BackColor = gcolorModeNew
                        txtCd.Text = frmNew.txtNewHinCd.Text
                        lblMntYmd.Text = ""
                        lblInpman.Text = ""
                        lblCnter.Text = "0回"
                        chkSyokeihiFl.Enabled = True
                        chkSyokeihiFl.BackColor = Color.Transparent
                        ' Assigning Enabled does not raise CheckedChanged, so the handler is
                        ' called directly with Nothing arguments to reapply its effects for the
                        ' current chkSyokeihiFl state.
                        chkSyokeihiFl_CheckedChanged(Nothing, Nothing)
                        With pnlLotFl
                            .Enabled = True
                            .BackColor = Color.Transparent
                            With cboZaikoYouhi            '論理数量
                                .Enabled = True
                            End With

                        End With

                        chkKanseihinFl.Enabled = True
                        chkKanseihinFl.BackColor = BackColor


                        frmNew.Dispose()
                        frmNew = Nothing

                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)

                        ActiveControl = txtNm1
                        SubChangeMode(MyMode.KobetuAdd, True)
                    End If
            End Select


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                  sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                  sf.GetMethod().Name
            Exit Sub
        Finally
            If strErrMsg <> "" Then MessageBox.Show(strErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Both normal paths set frmNew to Nothing, so this dispose only happens when an
            ' exception left the dialog undisposed.
            If frmNew IsNot Nothing Then
                frmNew.Dispose()
                frmNew = Nothing
            End If
        End Try
    End Sub

#End Region

#Region "内部処理"
    ''' <summary>
    ''' Checks each sheet row except the last, stopping at the first problem. The result stays -255
    ''' until the loop completes, so every early Exit Function, a failed lookup and an exception all
    ''' report failure. 0 is returned only when all checked rows pass.
    ''' </summary>
    Private Function FncErrCheckItiran() As Integer
        Dim strErrMsg As String = ""
        Dim irtn As Integer
        Dim i As Integer
        Dim intCheckRow As Integer = -1
        Dim intCheckCol As Integer = -1
        Dim typHin As New List(Of CLS_M52_Hin.gtypHin)
        Dim blnKariKmkFl As Boolean
        Dim blnKariHjoFl As Boolean
        ' Holds the codes of added rows already checked, so a code repeated further down the sheet
        ' is caught.
        Dim lstChkCd As New List(Of String)

        FncErrCheckItiran = -255

        Try
            '一覧の場合

            With spdMaster.ActiveSheet

                ' RowCount - 2 leaves out the final row. With RowCount 5, rows 0 to 3 are checked;
                ' with one row or an empty sheet nothing is checked and the result is 0.
                For i = 0 To .RowCount - 2

                    blnKariKmkFl = False              '貸方科目フラグ初期化
                    blnKariHjoFl = False              '貸方科目フラグ初期化

                    '新規商品のみチェック対象
                    If .Cells(i, m_trkCol).Text = "" Then              '追加した行だけチェックする
                        ' Added rows that are not marked deleted get the code checks: the code is
                        ' non-empty, no stored product has it, no stored code differs from it only
                        ' in letter case, and no earlier added row uses it. Deleted added rows are
                        ' skipped entirely.
                        If Not CBool(.Cells(i, m_delCol).Value) Then
                            '未削除の行

                            blnKariKmkFl = True                          '貸方科目チェック対象行

                            '製品ｺｰﾄﾞのチェック
                            If .Cells(i, m_cdCol).Text = "" Then
                                strErrMsg = "商品ｺｰﾄﾞを入力して下さい。"
                                intCheckRow = i
                                intCheckCol = m_cdCol
                                Exit Function
                            End If


                            ' The search condition is reset, both Cd1 and Cd2 get the row's code,
                            ' and SiyoKbn is set to All. GetHin returning 0 is treated as a match.
                            ' A negative value ends the check with whatever strErrMsg holds, and
                            ' any other value lets the row continue.
                            Call m_clsHin.m_Joken.Initialize()
                            m_clsHin.m_Joken.SiyoKbn = MstDef.defFindSiyoKbn.All
                            m_clsHin.m_Joken.Cd1 = .Cells(i, m_cdCol).Text
                            m_clsHin.m_Joken.Cd2 = .Cells(i, m_cdCol).Text


                            irtn = m_clsHin.GetHin(typHin, strErrMsg)
                            If irtn < 0 Then     'エラー
                                Exit Function
                            End If
                            If irtn = 0 Then     'データある？
                                strErrMsg = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf & _
                                "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & _
                                vbCrLf & _
                                "画面に同じｺｰﾄﾞの商品が表示されていない場合は条件に一致しないか、他の端末で登録された可能性があります。" & vbCrLf & _
                                "他の端末で登録された可能性があります。" & vbCrLf & _
                                "検索条件を確認後、表示ボタンをクリックして再表示してください。"
                                intCheckRow = i
                                intCheckCol = m_cdCol
                                Exit Function
                            End If

                            'V29.3追加 大文字小文字を区別しない重複チェック
                            irtn = m_clsHin.CheckCd_Lower(.Cells(i, m_cdCol).Text, strErrMsg)
                            ' A negative result ends the check. Only -100 is tied to this row's
                            ' code cell with the case message; other negatives show strErrMsg as
                            ' it stands without selecting a cell.
                            If irtn < 0 Then
                                If irtn = -100 Then　'-100の時は「エラーではない」
                                    strErrMsg = "大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません"
                                    intCheckRow = i
                                    intCheckCol = m_cdCol
                                End If
                                Exit Function
                            End If

                            'V23.1追加 新規行で同じコード重複チェック
                            For j As Integer = 0 To lstChkCd.Count - 1
                                ' Both sides are trimmed and lower-cased at each comparison. For
                                ' example, with "AB1" on an earlier added row, " ab1" on a later
                                ' one is reported at the later row.
                                If lstChkCd.Item(j).Trim.ToLower = .Cells(i, m_cdCol).Text.Trim.ToLower Then
                                    strErrMsg = "指定されたｺｰﾄﾞの前に同じｺｰﾄﾞが指定されています。" & vbCrLf & _
                                         "同じｺｰﾄﾞで登録する事は出来ません。"
                                    intCheckRow = i
                                    intCheckCol = m_cdCol
                                    Exit Function
                                End If
                            Next
                            lstChkCd.Add(.Cells(i, m_cdCol).Text)

                        Else
                            '削除した行

                        End If

                    Else

                        ' Rows with a value in m_trkCol are existing products. They are checked
                        ' only when not deleted and their m_chgCol value is 1, and their code is
                        ' not checked again.
                        If Not CBool(.Cells(i, m_delCol).Value) Then
                            If CInt(.Cells(i, m_chgCol).Value) = 1 Then       '変更フラグチェック

                                blnKariKmkFl = True                          '貸方科目チェック対象行

                            End If
                        Else
                            '削除した行(変更あり)

                        End If

                    End If


                    ' From here the same required-field checks apply to added and changed rows:
                    ' the name, the short name and columns 19 and 21 must be non-empty. The
                    ' failing row and column are recorded so Finally can open the editor on that
                    ' cell.
                    If (blnKariKmkFl = True Or blnKariHjoFl = True) Then

                        '品名
                        If .Cells(i, m_nmCol).Text = "" Then
                            strErrMsg = "品名を入力して下さい。"
                            intCheckRow = i
                            intCheckCol = m_nmCol
                            Exit Function
                        End If
                        '商品略名
                        If .Cells(i, m_rmCol).Text = "" Then
                            strErrMsg = "商品略名を入力して下さい。"
                            intCheckRow = i
                            intCheckCol = m_rmCol
                            Exit Function
                        End If
                        '鋼種
                        If .Cells(i, 19).Text = "" Then
                            strErrMsg = "鋼種を入力して下さい。"
                            intCheckRow = i
                            intCheckCol = 19
                            Exit Function
                        End If
                        '形状
                        If .Cells(i, 21).Text = "" Then
                            strErrMsg = "形状を入力して下さい。"
                            intCheckRow = i
                            intCheckCol = 21
                            Exit Function
                        End If

                        '貸方科目フラグチェック
                        If CType(IIf(CBool(.Cells(i, 93).Value), 1, 0), Integer) = 1 Then
                            If gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Bugyo_i Then
                                '貸方科目（武行i)
                                If .Cells(i, 94).Text.Trim = "" Then
                                    strErrMsg = "借方科目を指定してください"
                                    intCheckRow = i
                                    intCheckCol = 94
                                    Exit Function
                                End If
                            ElseIf gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Daijin Then
                                '貸方科目（大臣)
                                If .Cells(i, 95).Text.Trim = "" Then
                                    strErrMsg = "借方科目を指定してください"
                                    intCheckRow = i
                                    intCheckCol = 95
                                    Exit Function
                                End If
                                'Core8拡張（弥生連携）
                            ElseIf gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Yayoi Then
                                '貸方科目（弥生)
                                If .Cells(i, 96).Text.Trim = "" Then
                                    strErrMsg = "借方科目を指定してください"
                                    intCheckRow = i
                                    intCheckCol = 96
                                    Exit Function
                                End If
                            End If
                        End If


                        '貸方科目補助科目フラグチェック
                        If CType(IIf(CBool(.Cells(i, 97).Value), 1, 0), Integer) = 1 Then
                            If gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Bugyo_i Then
                                '貸方補助科目(武行i)
                                If .Cells(i, 98).Text.Trim = "" Then
                                    strErrMsg = "補助科目を指定してください"
                                    intCheckRow = i
                                    intCheckCol = 98
                                    Exit Function
                                End If
                            ElseIf gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Daijin Then
                                '貸方補助科目(大臣)
                                If .Cells(i, 99).Text.Trim = "" Then
                                    strErrMsg = "補助科目を指定してください"
                                    intCheckRow = i
                                    intCheckCol = 99
                                    Exit Function
                                End If


                                'Core8拡張（弥生連携）
                            ElseIf gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Yayoi Then
                                '貸方補助科目(弥生)
                                If .Cells(i, 100).Text.Trim = "" Then
                                    strErrMsg = "補助科目を指定してください"
                                    intCheckRow = i
                                    intCheckCol = 100
                                    Exit Function
                                End If
                            End If
                        End If
                    End If



                Next i


            End With

            FncErrCheckItiran = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                  sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                  sf.GetMethod().Name
        Finally
            ' A row-specific failure re-enables the form, focuses the sheet, opens the editor on
            ' the failing cell and then shows the message. Clearing strErrMsg afterwards stops the
            ' second block from showing it again. Failures with no cell, such as a lookup error or
            ' an exception, are shown by the second block only.
            If intCheckRow <> -1 And intCheckCol <> -1 Then
                Me.Enabled = True
                ActiveControl = spdMaster
                ShowEditor(intCheckRow, intCheckCol)

                If strErrMsg <> "" Then
                    MessageBox.Show(strErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    strErrMsg = ""
                End If

            End If

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Single-product counterpart of FncErrCheckItiran, reading text boxes instead of sheet cells.
    ''' On failure it moves focus to the offending control and returns -255.
    ''' </summary>
    Private Function FncErrCheckKobetu() As Integer
        'チェックエラーが無ければ0、あったら-255
        Dim strErrMsg As String = ""            'エラーメッセージ戻り値
        Dim irtn As Integer
        Dim typList As New List(Of CLS_M52_Hin.gtypHin)

        FncErrCheckKobetu = -255

        Try
            '個別の場合

            If txtCd.ReadOnly = False Then      '新規の場合

                '同一ｺｰﾄﾞの有無をチェック
                Call m_clsHin.m_Joken.Initialize()
                ' The stored-code lookup runs only when txtCd is editable. Both Cd1 and Cd2 get
                ' txtCd.Text, and GetHin returning 0 means the code already exists.
                m_clsHin.m_Joken.Cd1 = txtCd.Text
                m_clsHin.m_Joken.Cd2 = txtCd.Text

                irtn = m_clsHin.GetHin(typList, strErrMsg)
                If irtn < 0 Then     'エラー
                    Exit Function
                End If

                If irtn = 0 Then     'データある？
                    strErrMsg = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf & _
                    "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf & _
                    vbCrLf & _
                    "画面に同じｺｰﾄﾞの商品が表示されていない場合は他の端末で登録された可能性があります。" & vbCrLf & _
                    "一度、画面を閉じてから再度開いてください。"

                    ActiveControl = txtCd

                    Exit Function
                End If

            End If

            'V29.3追加 大文字小文字を区別しない重複チェック
            irtn = m_clsHin.CheckCd_Lower(txtCd.Text, strErrMsg)
            ' The case-insensitive check runs for both new and existing products. -100 focuses
            ' txtCd with the case message; other negatives show strErrMsg as it stands.
            If irtn < 0 Then
                If irtn = -100 Then　'-100の時は「エラーではない」
                    strErrMsg = "大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません"
                    ActiveControl = txtCd
                End If
                Exit Function
            End If

            '品名
            If Trim(txtNm1.Text) = "" Then
                strErrMsg = "品名を入力して下さい。"
                ActiveControl = txtNm1
                Exit Function
            End If

            '商品略名
            If Trim(txtRm.Text) = "" Then
                strErrMsg = "商品略名を入力して下さい。"
                ActiveControl = txtRm
                Exit Function
            End If

            '鋼種
            If Trim(txtKousyuCd.Text) = "" Then
                strErrMsg = "鋼種を入力して下さい。"
                ActiveControl = txtKousyuCd
                Exit Function
            End If

            '形状
            If Trim(txtKeijouCd.Text) = "" Then
                strErrMsg = "形状を入力して下さい。"
                ActiveControl = txtKeijouCd
                Exit Function
            End If


            '貸方科目チェック
            If chkSyokeihiFl.Checked Then
                ' The debit account box is required only when chkSyokeihiFl is checked. Which box
                ' is required follows gunyKAIKEI_SOFT, as columns 94 to 96 do in the sheet check.
                If gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Bugyo_i Then
                    If txtBugyoKariKmk.Text.Trim = "" Then
                        strErrMsg = "借方科目を指定してください"
                        ActiveControl = txtBugyoKariKmk
                        Exit Function
                    End If
                ElseIf gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Daijin Then
                    If txtDaijinKariKmk.Text.Trim = "" Then
                        strErrMsg = "借方科目を指定してください"
                        ActiveControl = txtDaijinKariKmk
                        Exit Function
                    End If
                    'Core8拡張（弥生連携）
                ElseIf gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Yayoi Then
                    If txtYayoiKariKmk.Text.Trim = "" Then
                        strErrMsg = "借方科目を指定してください"
                        ActiveControl = txtYayoiKariKmk
                        Exit Function
                    End If
                End If
            End If

            '貸方科目補助科目チェック
            If gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Bugyo_i Then
                ' Here the software is tested first and chkKariHjoFl inside each branch. The
                ' outcome is the same as testing the checkbox first, and for any other
                ' gunyKAIKEI_SOFT value nothing is required.
                If chkKariHjoFl.Checked Then
                    If txtBugyoKariHjo.Text.Trim = "" Then
                        strErrMsg = "補助科目を指定してください"
                        ActiveControl = txtBugyoKariHjo
                        Exit Function
                    End If
                End If
            ElseIf gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Daijin Then
                If chkKariHjoFl.Checked Then
                    If txtDaijinKariHjo.Text.Trim = "" Then
                        strErrMsg = "補助科目を指定してください"
                        ActiveControl = txtDaijinKariHjo
                        Exit Function
                    End If
                End If
                'Core8拡張（弥生連携）
            ElseIf gunyKAIKEI_SOFT = FKDef.genmKaikeiSoft.Yayoi Then
                If chkKariHjoFl.Checked Then
                    If txtYayoiKariHjo.Text.Trim = "" Then
                        strErrMsg = "補助科目を指定してください"
                        ActiveControl = txtYayoiKariHjo
                        Exit Function
                    End If
                End If
            End If

            FncErrCheckKobetu = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & _
                  sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                  sf.GetMethod().Name
        Finally
            ' Focus was already moved to the failing control before Exit Function, so Finally only
            ' re-enables the form and shows the message when one is set.
            If strErrMsg <> "" Then
                Me.Enabled = True
                MessageBox.Show(strErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

#End Region

End Class
