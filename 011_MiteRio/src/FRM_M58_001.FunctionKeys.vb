' Shows help text for the focused field or button, moves the floating cell editor around three
' detail sheets (spdMeisai_S1, spdMeisai_S2, spdMeisai_S4), and runs the F-key actions of the
' extra-price registration screen. The sheets share one editor position, m_curRow and m_curCol,
' and the editor in m_curEditor; its name (txtItiranNum_1, _2 or _4) picks the sheet. Saving
' checks every sheet with FncErrCheck_Kousin and then starts bgWorkerKousin. Delete-all and cancel
' both return the screen to MyMode.Init. Most methods put any exception's message and the current
' method's class and name into a message box rather than letting it escape.
Option Explicit On

Partial Public Class FRM_M58_001
    Inherits MiteRio.FRM_COM01_001

#Region "メンバー変数"

    'カーソル位置

    '選択中の鋼種

    '選択中の品名販売単価情報（標準業務用）

#End Region

#Region "品番販売単価入力Enter処理"

    '-----------------------------------------------------------------------------
    '　処理概要　：スプレッドの列に応じてラベルに説明文を設定する
    '　引数　　　：PI_SPD,PI_Col
    '　戻り値　　：なし
    '　備考　　　：
    '-----------------------------------------------------------------------------
    Private Sub ShowSetumei(
    ByVal PI_SPD As FarPoint.Win.Spread.FpSpread,
    ByVal PI_Col As Integer)

        Dim strColCaption As String '列タイトル
        Dim strSurWariMsg As String '員数割増メッセージ
        Dim strJurWariMsg As String '重量割増メッセージ

        ' The sheet's name picks the dimension caption and which pair of radio buttons decides the
        ' text for columns 3 and 4. Any name other than spdMeisai_S1 or spdMeisai_S2 falls to the
        ' length-tab case.
        Select Case PI_SPD.Name

            Case "spdMeisai_S1" '線径ﾀﾌﾞ
                strColCaption = "寸法１"
                ' When the unit-price radio is checked, column 3 holds an amount added to the
                ' per-piece base price; otherwise it holds a multiplier applied to that price.
                If radSurWariFl_S1_TNK.Checked Then
                    strSurWariMsg = "【員数割増単価】員数ベース単価に加算する単価を入力します"
                Else
                    strSurWariMsg = "【員数割増掛率】員数ベース単価に対する掛け率を指定します"
                End If
                ' The weight column works the same way. For example, on spdMeisai_S2 with
                ' radJurWariFl_S2_TNK unchecked, entering column 4 shows the multiplier text.
                If radJurWariFl_S1_TNK.Checked Then
                    strJurWariMsg = "【重量割増単価】重量ベース単価に加算する単価を入力します"
                Else
                    strJurWariMsg = "【重量割増掛率】重量ベース単価に対する掛け率を指定します"
                End If

            Case "spdMeisai_S2" '高さﾀﾌﾞ
                strColCaption = "寸法２"
                If radSurWariFl_S2_TNK.Checked Then
                    strSurWariMsg = "【員数割増単価】員数ベース単価に加算する単価を入力します"
                Else
                    strSurWariMsg = "【員数割増掛率】員数ベース単価に対する掛け率を指定します"
                End If
                If radJurWariFl_S2_TNK.Checked Then
                    strJurWariMsg = "【重量割増単価】重量ベース単価に加算する単価を入力します"
                Else
                    strJurWariMsg = "【重量割増掛率】重量ベース単価に対する掛け率を指定します"
                End If

            Case Else '長さﾀﾌﾞ
                strColCaption = "長さ"
                If radSurWariFl_S4_TNK.Checked Then
                    strSurWariMsg = "【員数割増単価】員数ベース単価に加算する単価を入力します"
                Else
                    strSurWariMsg = "【員数割増掛率】員数ベース単価に対する掛け率を指定します"
                End If
                If radJurWariFl_S4_TNK.Checked Then
                    strJurWariMsg = "【重量割増単価】重量ベース単価に加算する単価を入力します"
                Else
                    strJurWariMsg = "【重量割増掛率】重量ベース単価に対する掛け率を指定します"
                End If

        End Select

        '列ごとにメッセージ設定
        Select Case PI_Col
            Case 1              '削除列
                lblSetumei.Text = "【削除】この行を削除する場合はチェックをつけてください"
            Case 2              '寸法列
                ' Column 2 builds its text from the caption chosen above, so the same column reads
                ' 寸法１, 寸法２ or 長さ depending on the sheet.
                lblSetumei.Text = "【寸法】割増値を設定する" & strColCaption & "を指定してください。"
            Case 3              '割増掛率or割増単価列
                lblSetumei.Text = strSurWariMsg
            Case 4              '重量割増掛率or重量割増単価列
                lblSetumei.Text = strJurWariMsg
            ' Column 0 and columns past 4 get no help text, and the label is cleared.
            Case Else
                lblSetumei.Text = ""
        End Select

    End Sub

    ''' <summary>
    ''' 上部項目の説明文を設定する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub txtCd_Enter(sender As Object, e As EventArgs) Handles txtKousuCd.Enter, btnKakutei.Enter

        Dim strName As String

        ' The sender is cast to Control to get its Name, so this handler must only be wired to
        ' controls.
        strName = DirectCast(sender, System.Windows.Forms.Control).Name

        '値を設定します
        Select Case strName

            ' Only the control named here gets text, built from the item-category caption in
            ' FK01.gstrHIN_BNR1. Every other control that raises the event clears the label.
            Case "txtHinBnrCD"
                lblSetumei.Text = "【" & FK01.gstrHIN_BNR1 & "】割増値を設定する" & FK01.gstrHIN_BNR1 & "を指定してください。"

            Case Else
                lblSetumei.Text = ""

        End Select

    End Sub

    '-----------------------------------------------------------------------------
    '　処理概要　：コントロールのEnterイベントでラベルに説明文を設定する
    '　引数　　　：sender,e
    '　戻り値　　：なし
    '　備考　　　：
    '-----------------------------------------------------------------------------
    Private Sub btnF5_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnF5.Enter, btnF6.Enter, btnF7.Enter, btnF8.Enter, btnF9.Enter, btnF10.Enter, btnF11.Enter, btnF12.Enter

        Dim strName As String

        ' One handler serves all F-key buttons and picks the text by the button's Name. F7, F8, F9
        ' and F11 set empty text.
        strName = DirectCast(sender, System.Windows.Forms.Control).Name

        '値を設定します
        Select Case strName

            '処理説明
            Case "btnF5"
                lblSetumei.Text = "【登録】入力内容を保存します"
            Case "btnF6"
                lblSetumei.Text = "【取消】入力内容を破棄して" & FK01.gstrHIN_BNR1 & "指定に戻ります"
            Case "btnF7"
                lblSetumei.Text = ""
            Case "btnF8"
                lblSetumei.Text = ""
            Case "btnF9"
                lblSetumei.Text = ""
            Case "btnF10"
                lblSetumei.Text = "【出力】エクセル出力、テキスト出力をします"
            Case "btnF11"
                lblSetumei.Text = ""
            Case "btnF12"
                lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"

            Case Else
                lblSetumei.Text = ""

        End Select

    End Sub

    Private Sub txtItiranNum_1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItiranNum_1.KeyDown, txtItiranNum_1.KeyDownArrow, txtItiranNum_2.KeyDown, txtItiranNum_2.KeyDownArrow, txtItiranNum_4.KeyDown, txtItiranNum_4.KeyDownArrow

        ' Routes the key to the sheet that owns the editor control that raised it; any name other
        ' than txtItiranNum_1 or _2 goes to spdMeisai_S4. Both KeyDown and KeyDownArrow arrive
        ' here, and the Boolean the helper returns is not used.
        Select Case DirectCast(sender, System.Windows.Forms.Control).Name

            Case "txtItiranNum_1"
                FncItiranKeyDown(sender, e, spdMeisai_S1)

            Case "txtItiranNum_2"
                FncItiranKeyDown(sender, e, spdMeisai_S2)

            Case Else
                FncItiranKeyDown(sender, e, spdMeisai_S4)

        End Select

    End Sub
    ''' <summary>
    ''' Turns Enter, arrows, Home and End, pressed without Ctrl, Alt or Shift, into moves of the
    ''' floating editor. Each move closes the editor, works out a target cell from
    ''' m_curRow/m_curCol, and opens the editor there. Returns e.Handled, so True means the key was
    ''' used for navigation.
    ''' </summary>
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs, ByVal PI_spd As FarPoint.Win.Spread.FpSpread) As Boolean

        Dim strMsg As String = ""

        Try
            ' While the control's drop-down is open, keys are left to the drop-down and no cell
            ' move happens.
            If CtlDef.GetCustomControlIsDroppedDown(sender) = True Then Exit Try

            Dim intRow, intCol As Integer
            Dim intLoopCnt As Integer

            Select Case e.KeyCode
                Case Keys.Enter
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        HideEditor(PI_spd, Nothing, True)
                        ' Enter always moves the editor: SubSearchNextCell gets the cell after the
                        ' current one, and the editor opens there.
                        Call SpdComm.SubSearchNextCell(PI_spd.ActiveSheet, m_curRow, m_curCol, intRow, intCol)
                        ShowEditor(intRow, intCol, PI_spd)
                    End If
                Case Keys.Up
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        ' At the first or last row the key is left unhandled and the editor stays
                        ' put.
                        If m_curRow = 0 Then Exit Try    'ここで終わり
                        e.Handled = True
                        HideEditor(PI_spd, Nothing, True)
                        intRow = m_curRow - 1
                        intCol = m_curCol
                        ShowEditor(intRow, intCol, PI_spd)
                    End If
                Case Keys.Down
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        ' RowCount - 1 is the last row; for example, with 5 rows, Down on row 4
                        ' does nothing.
                        If m_curRow = PI_spd.ActiveSheet.RowCount - 1 Then Exit Try    'ここで終わり
                        e.Handled = True
                        HideEditor(PI_spd, Nothing, True)
                        intRow = m_curRow + 1
                        intCol = m_curCol
                        ShowEditor(intRow, intCol, PI_spd)
                    End If
                Case Keys.Right
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        If m_curCol = PI_spd.ActiveSheet.ColumnCount - 1 Then Exit Try    'ここで終わり
                        ' Right leaves the cell only when the caret is past the last character
                        ' with nothing selected. Otherwise the key moves the caret inside the
                        ' text. Editors of other types move at once.
                        If TypeOf sender Is Ctl_GcColorText Then
                            With DirectCast(sender, Ctl_GcColorText)
                                If .SelectionStart = .Text.Length And .SelectionLength = 0 Then
                                Else
                                    Exit Try    'ここで終わり
                                End If
                            End With
                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            With DirectCast(sender, Ctl_GcColorNum)
                                If .SelectionStart = .Text.Length And .SelectionLength = 0 Then
                                Else
                                    Exit Try    'ここで終わり
                                End If
                            End With
                        End If
                        e.Handled = True
                        HideEditor(PI_spd, Nothing, True)
                        intRow = m_curRow
                        intCol = m_curCol
                        ' Looks for the nearest visible column to the right. If none is visible,
                        ' intCol keeps m_curCol and the editor reopens on the same cell. For
                        ' example, from column 2 with column 3 hidden and column 4 visible, the
                        ' editor lands on column 4.
                        For intLoopCnt = m_curCol + 1 To PI_spd.ActiveSheet.Columns.Count - 1
                            If PI_spd.ActiveSheet.Columns(intLoopCnt).Visible = True Then
                                intCol = intLoopCnt
                                Exit For
                            End If
                        Next
                        ShowEditor(intRow, intCol, PI_spd)
                    End If

                Case Keys.Left
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        If m_curCol = 0 Then Exit Try    'ここで終わり
                        If TypeOf sender Is Ctl_GcColorText Then
                            With DirectCast(sender, Ctl_GcColorText)
                                ' Left, like Home, needs the caret at position 0 with no selection
                                ' before it leaves the cell.
                                If .SelectionStart = 0 And .SelectionLength = 0 Then
                                Else
                                    Exit Try    'ここで終わり
                                End If
                            End With
                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            With DirectCast(sender, Ctl_GcColorNum)
                                If .SelectionStart = 0 And .SelectionLength = 0 Then
                                Else
                                    Exit Try    'ここで終わり
                                End If
                            End With
                        End If
                        e.Handled = True
                        HideEditor(PI_spd, Nothing, True)
                        intRow = m_curRow
                        intCol = m_curCol
                        ' Searches leftward down to column 0 for a visible column; if none is
                        ' found, the current column is kept.
                        For intLoopCnt = m_curCol - 1 To 0 Step -1
                            If PI_spd.ActiveSheet.Columns(intLoopCnt).Visible = True Then
                                intCol = intLoopCnt
                                Exit For
                            End If
                        Next
                        ShowEditor(intRow, intCol, PI_spd)
                    End If

                Case Keys.Home
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        If m_curCol = 0 Then Exit Try    'ここで終わり
                        If TypeOf sender Is Ctl_GcColorText Then
                            With DirectCast(sender, Ctl_GcColorText)
                                If .SelectionStart = 0 And .SelectionLength = 0 Then
                                Else
                                    Exit Try    'ここで終わり
                                End If
                            End With
                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            With DirectCast(sender, Ctl_GcColorNum)
                                If .SelectionStart = 0 And .SelectionLength = 0 Then
                                Else
                                    Exit Try    'ここで終わり
                                End If
                            End With
                        End If
                        e.Handled = True
                        HideEditor(PI_spd, Nothing, True)
                        intRow = m_curRow
                        ' Home always jumps to column 1 of the same row, whichever columns are
                        ' visible.
                        intCol = 1
                        ShowEditor(intRow, intCol, PI_spd)
                    End If

                Case Keys.End
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        If m_curCol = PI_spd.ActiveSheet.ColumnCount - 1 Then Exit Try    'ここで終わり
                        If TypeOf sender Is Ctl_GcColorText Then
                            With DirectCast(sender, Ctl_GcColorText)
                                If .SelectionStart = .Text.Length And .SelectionLength = 0 Then
                                Else
                                    Exit Try    'ここで終わり
                                End If
                            End With
                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            With DirectCast(sender, Ctl_GcColorNum)
                                If .SelectionStart = .Text.Length And .SelectionLength = 0 Then
                                Else
                                    Exit Try    'ここで終わり
                                End If
                            End With
                        End If
                        e.Handled = True
                        HideEditor(PI_spd, Nothing, True)
                        intRow = m_curRow
                        ' End always jumps to the C_COL_HJ_JU_TNK_DEC column of the same row.
                        intCol = C_COL_HJ_JU_TNK_DEC
                        ShowEditor(intRow, intCol, PI_spd)
                    End If

            End Select

        Catch ex As Exception

            Dim st As New StackTrace()

            ' Frame 0 of a StackTrace made here is this method, so the message ends with this
            ' class and method name.
            strMsg _
                = ex.Message & vbCrLf & vbCrLf _
                & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                & st.GetFrame(0).GetMethod.Name

        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        ' When a key was refused (boundary, caret inside text, drop-down open) Handled stays as it
        ' was, and the control handles the key normally.
        Return e.Handled

    End Function
#End Region

#Region "画面コントロール初期処理"
    Private Sub InitControl(ByRef PO_ErrMsg As String)

        Try
            ' Clears the output first, so a caller that gets an empty PO_ErrMsg knows no exception
            ' was caught.
            PO_ErrMsg = ""


        Catch ex As Exception

            Dim st As New StackTrace()

            PO_ErrMsg = _
                ex.Message & vbCrLf & vbCrLf _
                & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                & st.GetFrame(0).GetMethod.Name

        End Try

    End Sub
#End Region

#Region "功績ボタン処理"

    '-----------------------------------------------------------------------------
    '　処理概要　：F5押下時の処理を行う
    '　引数　　　：
    '　戻り値　　：なし
    '　備考　　　：
    '-----------------------------------------------------------------------------
    Protected Overrides Sub SubF5Syori()

        Dim strMsg As String = ""
        Dim bolEnabledOff As Boolean = False    'Enableプロパティを変更するフラグ

        Try

            'エディタ表示を消す
            If Not m_curEditor Is Nothing Then

                ' Closes the open editor on the sheet it belongs to, picked by its name; any name
                ' other than txtItiranNum_1 or _2 maps to spdMeisai_S4.
                Select Case m_curEditor.Name

                    Case Is = "txtItiranNum_1"
                        HideEditor(spdMeisai_S1, Nothing, True)

                    Case Is = "txtItiranNum_2"
                        HideEditor(spdMeisai_S2, Nothing, True)

                    Case Else
                        HideEditor(spdMeisai_S4, Nothing, True)

                End Select

            End If

            '説明ラベル初期化
            lblSetumei.Text = ""

            '更新中はコントロールをロックする
            Me.Enabled = False
            ' The form is disabled and the progress animation starts before validation. Any early
            ' exit below passes through Finally, which undoes this while bolEnabledOff is still
            ' False.
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            ' FncErrCheck_Kousin returns -255 on a failed check and 0 on success. On failure it
            ' has already re-enabled the form, shown the message and put the editor on the bad
            ' cell.
            If FncErrCheck_Kousin() < 0 Then
                Exit Sub
            End If

            ' Set just before starting the worker, so the Finally block skips the unlock. The form
            ' stays disabled, with the wait cursor and animation running, after this method
            ' returns.
            bolEnabledOff = True

            bgWorkerKousin.RunWorkerAsync()

        Catch ex As Exception

            Dim st As New StackTrace()

            strMsg _
                = ex.Message & vbCrLf & vbCrLf _
                & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                & st.GetFrame(0).GetMethod.Name

        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Reached on validation failure or on an exception before the worker starts; this puts
            ' the form back to a usable state.
            If bolEnabledOff = False Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Ani_ProgressRev1.EndDsp()
            End If

        End Try

    End Sub
    Protected Overrides Sub SubF6Syori()

        Dim strMsg As String = ""

        Try

            ' Remembers which sheet held the editor, defaulting to spdMeisai_S1, so the editor can
            ' be reopened there if the user declines.
            Dim spdCur As FarPoint.Win.Spread.FpSpread = spdMeisai_S1
            If Not m_curEditor Is Nothing Then
                If m_curEditor.Name = "txtItiranNum_2" Then
                    spdCur = spdMeisai_S2
                ElseIf m_curEditor.Name = "txtItiranNum_4" Then
                    spdCur = spdMeisai_S4
                End If
            End If

            '2013/04/02 ReturnValueは内部のコントロールからに確定しないと
            '抜けてしまい、取消の意味がなくなる
            HideEditor(spdMeisai_S1, Nothing, True)
            ' All three editors are closed before asking, so no sheet keeps an open editor whether
            ' the answer is Yes or No.
            HideEditor(spdMeisai_S2, Nothing, True)
            HideEditor(spdMeisai_S4, Nothing, True)

            If MessageBox.Show("表示内容を破棄してよろしいですか？", "エキストラ単価登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.No Then
                ' A negative m_curRow means there was no current cell, so the editor opens on the
                ' first row's dimension column of spdMeisai_S1.
                If m_curRow < 0 Then
                    ShowEditor(0, 2, spdMeisai_S1)
                Else
                    ShowEditor(m_curRow, m_curCol, spdCur)
                End If
                Exit Sub
            End If

            '削除された鋼種のデータにみたてて全件（1レコード）クリア
            Call SubChangeMode(MyMode.Init)

        Catch ex As Exception

            Dim st As New StackTrace()

            strMsg _
                = ex.Message & vbCrLf & vbCrLf _
                & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                & st.GetFrame(0).GetMethod.Name

        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub
    ''' <summary>
    ''' Overrides the base F7 handler with an empty body, so the override itself does nothing on
    ''' this screen.
    ''' </summary>
    Protected Overrides Sub SubF7Syori()

        '2013/03/22 削除中にF7,F8で画面遷移するのは危険のため無効化
        '未選択時は、無効となっている

    End Sub
    ''' <summary>
    ''' Overrides the base F8 handler with an empty body.
    ''' </summary>
    Protected Overrides Sub SubF8Syori()

        '2013/03/22 削除中にF7,F8で画面遷移するのは危険のため無効化
        '未選択時は、無効となっている

    End Sub
    ''' <summary>
    ''' Deletes every extra-price record for the current steel type after a Yes/No prompt. On
    ''' success it resets the screen to MyMode.Init and sends focus back to an emptied steel-type
    ''' field.
    ''' </summary>
    Protected Overrides Sub SubF9Syori()
        Dim strMsg As String = ""

        Try

            ' Button2 makes No the default answer, so pressing Enter on the prompt does not
            ' delete.
            If MessageBox.Show("表示中のエキストラ単価情報をすべて削除してもよろしいですか？", "エキストラ単価登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then
                '2017.2.8 員数・重量のチェックボックス対応
                '全削除ボタンを押した後の確認メッセージで
                '「いいえ」が選択された場合、員数or重量のチェックボックスに
                'フォーカスを戻す
                If radSurWariFl_S1_TNK.Checked Then     '員数
                    ' On No, focus returns to whichever of the per-piece or weight radio buttons
                    ' on the wire-diameter tab is selected.
                    Me.ActiveControl = radSurWariFl_S1_TNK
                Else                                    '重量
                    Me.ActiveControl = radJurWariFl_S1_TNK
                End If
                Exit Sub
            End If

            '更新中はコントロールをロックする
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' FncDeleteAll gets m_Kousyu_cd and fills strMsg. A negative result exits through
            ' Finally, which unlocks the form and shows that message.
            If MDL_M58_Main.m_clsExtraTnk.FncDeleteAll(m_Kousyu_cd, True, strMsg) < 0 Then
                Exit Sub
            End If


            '処理が終わったら常にロック解除
            Me.Enabled = True
            Me.Cursor = Cursors.Default

            '全件削除に成功した
            Call SubChangeMode(MyMode.Init)

            '全件削除に成功したらカーソルを鋼種入力欄へ遷移するように致します
            txtKousuCd.Text = ""
            ' Clearing the text and calling CdCheck refreshes the steel-type field for the empty
            ' code before focus moves there.
            txtKousuCd.CdCheck()
            Me.ActiveControl = txtKousuCd

        Catch ex As Exception

            Dim st As New StackTrace()

            strMsg _
                = ex.Message & vbCrLf & vbCrLf _
                & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                & st.GetFrame(0).GetMethod.Name

        Finally

            '常にロック解除
            Me.Enabled = True
            ' The unlock runs on every path: the No prompt, a failed delete, success, and an
            ' exception.
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub
    Protected Overrides Sub SubF10Syori()

        Dim strMsg As String = ""

        Try


            ' Opens the output form as a modal dialog, passing the current steel-type code, and
            ' runs CdCheck on that form's field so it starts with the same code.
            Dim frmM58_002 As New FRM_M58_002

            frmM58_002.txtKousyuCd.Text = txtKousuCd.Text
            frmM58_002.txtKousyuCd.CdCheck()

            ' The F10 button is marked in use for the dialog's lifetime. Finally sets it back to
            ' CanUse even if opening the dialog throws.
            SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.InUse)
            frmM58_002.ShowDialog(Me)
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
            ' once the dialog returns.
            frmM58_002.Dispose()

        Catch ex As Exception

            Dim st As New StackTrace()

            strMsg _
                = ex.Message & vbCrLf & vbCrLf _
                & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                & st.GetFrame(0).GetMethod.Name

        Finally

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.CanUse)
        End Try


    End Sub
    ''' <summary>
    ''' Overrides the base F11 handler with an empty body.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()

        '2013/03/22 削除中にF7,F8で画面遷移するのは危険のため無効化
        '未選択時は、無効となっている

    End Sub

    '-----------------------------------------------------------------------------
    '　処理概要　：検索時のエラーチェックを行う
    '　引数　　　：なし
    '　戻り値　　：Integer　0:OK  0以外:NG
    '　備考　　　：
    '-----------------------------------------------------------------------------
    Private Function FncErrCheck_Key() As Integer

        ' Looks up the base per-piece and weight prices for the entered steel type. It returns 0
        ' only when the code is not blank and GetOneHinBnrTanka returns 0; every other path leaves
        ' intReturn at -255.
        Dim typHinBnrInfo As New CLS_M57_HinBnrTanka.gtypTanka
        Dim intReturn As Integer = -255
        Dim strMsg As String = ""

        Try

            ' A blank code stops the lookup at once, and focus returns to the code field. A code
            ' of only spaces passes this test and is trimmed to empty for the lookup.
            If txtKousuCd.Text = "" Then
                MessageBox.Show("鋼種を入力して下さい", "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.ActiveControl = txtKousuCd
                Exit Try
            End If

            '初期化
            m_HinBnrInfo.Initialize()

            '検索実行
            Select Case MDL_M58_Main.m_clsHinBnrTnk.GetOneHinBnrTanka( _
                txtKousuCd.Text.Trim, typHinBnrInfo, strMsg)

                Case 0
                    ' Both base prices are shown with the shared price format in
                    ' FK01.gstrFmtTankaSyosuDisp.
                    lblSurBaseTNK.Text = typHinBnrInfo.SUR_URI_TNK_NUKI.ToString(FK01.gstrFmtTankaSyosuDisp)
                    lblJurBaseTNK.Text = typHinBnrInfo.JUR_URI_TNK_NUKI.ToString(FK01.gstrFmtTankaSyosuDisp)

                ' Result 15 means no steel-type price is set yet, so the user is told to register
                ' one first. Focus goes back to the code field.
                Case 15
                    MessageBox.Show("この鋼種で鋼種単価が設定されていません。" & vbCrLf & _
                                    "先にﾏｽﾀ管理ﾒﾆｭｰ→「鋼種単価登録」を設定してください", "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.ActiveControl = txtKousuCd
                    Exit Try

                ' Any other result is treated as "not found": the name shows 指定なし, both base
                ' prices show "-", and the check fails without focus moving.
                Case Else
                    'マスタ未登録か該当なしか分からないが、一旦名称等項目の内容をクリア
                    lblKousyuNm.Text = "指定なし"
                    lblSurBaseTNK.Text = "-"
                    lblJurBaseTNK.Text = "-"
                    Exit Try

            End Select

            intReturn = 0

        Catch ex As Exception

            Dim st As New StackTrace()

            strMsg = ex.Message & vbCrLf & vbCrLf _
                & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                & st.GetFrame(0).GetMethod.Name

        Finally
            ' Finally unlocks the form, restores the cursor and stops the progress animation only
            ' on failure. On success the form stays locked until bgWorkerHyoji finishes loading.
            If intReturn <> 0 Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Ani_ProgressRev1.EndDsp()
            End If

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return intReturn

    End Function

    '-----------------------------------------------------------------------------
    '　処理概要　：更新時のエラーチェックを行う
    '　引数　　　：なし：
    '　戻り値　　：Integer　0:OK  0以外:NG
    '　備考　　　：
    '-----------------------------------------------------------------------------
    Private Function FncErrCheck_Kousin() As Integer

        ' Checks every row of all three sheets before saving. It returns 0 when no row fails and
        ' -255 on the first failure or an exception. On a row failure it re-enables the form and
        ' opens the editor on that row's dimension cell.
        Dim strMsg As String = ""
        Dim intRow As Integer
        Dim intMoveRow As Integer = -1
        Dim intMoveCol As Integer = -1
        Dim intReturn As Integer = -255
        Dim i As Integer
        Dim tk As Integer
        Dim D_Spd As New FarPoint.Win.Spread.FpSpread
        Dim bolErr As Boolean = False


        Try

            ' i 0, 1 and 2 pick spdMeisai_S1, spdMeisai_S2 and spdMeisai_S4 in that order. The
            ' first failing sheet stops the whole check.
            For i = 0 To 2
                Select Case i
                    Case 0
                        D_Spd = spdMeisai_S1
                    Case 1
                        D_Spd = spdMeisai_S2
                    Case Else
                        D_Spd = spdMeisai_S4
                End Select

                With D_Spd.ActiveSheet

                    For intRow = 0 To .RowCount - 1

                        ' A row is checked only when column 1 is False, column 5 holds -1 and
                        ' column 0 holds 1. Rows that fail this test are skipped entirely.
                        If CBool(.Cells(intRow, 1).Value) = False _
                        AndAlso (CType(.Cells(intRow, 5).Value, Integer) = -1 _
                        And CType(.Cells(intRow, 0).Value, Integer) = 1) Then
                            ' A dimension of 0 counts as missing. The cell must convert with CDec,
                            ' or the exception path reports the conversion message instead.
                            If CDec(.Cells(intRow, 2).Value) = 0 Then
                                strMsg = "寸法を入力して下さい。"
                                intMoveRow = intRow
                                intMoveCol = 2
                                bolErr = True
                                Exit Try
                            End If

                            ' Compares the displayed text of column 2 with every earlier row,
                            ' whatever those rows' flags are. Two rows both showing 10 stop at the
                            ' second row.
                            For tk = 0 To intRow - 1
                                If .Cells(tk, 2).Text = .Cells(intRow, 2).Text Then
                                    strMsg = "寸法が重複しています"
                                    intMoveRow = intRow
                                    intMoveCol = 2
                                    bolErr = True
                                    Exit Try
                                End If
                            Next
                            ' Also compares with the next row, so a checked row followed by the
                            ' same dimension is reported at the checked row. The RowCount - 1
                            ' guard stops the last row from reading past the end.
                            If intRow < .RowCount - 1 AndAlso D_Spd.ActiveSheet.Cells(intRow + 1, 2).Text = D_Spd.ActiveSheet.Cells(intRow, 2).Text Then
                                strMsg = "寸法が重複しています"
                                intMoveRow = intRow
                                intMoveCol = 2
                                bolErr = True
                                Exit Try
                            End If

                        End If

                    Next

                End With

            Next

            ' bolErr is set on every path that leaves the loops early, so reaching here without it
            ' means every sheet passed.
            If Not bolErr Then
                intReturn = 0
            End If

        Catch ex As Exception

            Dim st As New StackTrace()

            strMsg _
                = ex.Message & vbCrLf & vbCrLf _
                & st.GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf _
                & st.GetFrame(0).GetMethod.Name

        Finally

            ' Both positions are set only by a row failure, never by an exception. Only then does
            ' the form get re-enabled here, and the editor opens on the bad cell before the
            ' message shows.
            If intMoveRow <> -1 And intMoveCol <> -1 Then
                Me.Enabled = True
                Me.ActiveControl = D_Spd
                ShowEditor(intMoveRow, intMoveCol, D_Spd)

                If strMsg <> "" Then
                    MessageBox.Show(strMsg, "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' The message is cleared once shown, so the general display below does not
                    ' show it a second time.
                    strMsg = ""
                End If

            End If

            ' Shows the message for an exception, where no cell position was recorded. Re-enabling
            ' the form is then left to the caller's own Finally.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "エキストラ単価登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return intReturn

    End Function

#End Region


End Class
