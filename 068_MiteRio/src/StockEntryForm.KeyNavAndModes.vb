' Handles keyboard navigation inside the detail spread and the switches into entry and edit modes
' for the stock entry form. FncItiranKeyDown runs on keys pressed in the floating cell editor. It
' commits or moves the editor between spread cells and routes Ctrl shortcuts to the row menu
' handlers. ShowSetumei writes help text for the focused header control or spread column into
' lblSetumei. SubModeAdd_1 and SubModeEdit_1 reset the header fields (document number, processing
' type, warehouses) before calling SubChangeMode. Each routine collects any error into a message
' string and shows it in its Finally block.
Imports GrapeCity.Win.Editors

Partial Public Class StockEntryForm
    Inherits FRM_COM01_001

#Region "モード"
#End Region

#Region "ターゲット伝票キー項目構造体宣言"
#End Region

#Region "採番管理構造体宣言"
#End Region

#Region "倉庫関連"

#End Region

#Region "直近経過日情報"
#End Region

    ''' <summary>
    ''' Returns e.Handled, which is True only when the key was consumed: the editor moved to another
    ''' cell or a Ctrl shortcut fired. When nothing moves, e.Handled is left as it came in, so the
    ''' key still reaches the editor control itself.
    ''' </summary>
    Private Function FncItiranKeyDown(sender As Object, e As KeyEventArgs) As Boolean

        Dim WrkMsg As String = ""
        Dim WrkRow As Integer
        Dim WrkCol As Integer
        Dim WrkItemIdx As Integer = -1

        Try
            ' While a dropdown editor is open, the spread item index comes from m_curEditor.Tag. A
            ' Tag that is not numeric leaves the index at -1, and only an error message results.
            If CtlDef.GetCustomControlIsDroppedDown(sender) Then
                If IsNumeric(m_curEditor.Tag) Then
                    WrkItemIdx = m_curEditor.Tag
                End If
                If WrkItemIdx = -1 Then
                    WrkMsg = "カレントセルに該当するスプレッド項目Idxがありません。" & "(CellUpdateFromEditor関数)" & vbCrLf & "m_curEditor.Tag = " & CStr(m_curEditor.Tag)
                    GoTo FncItiranKeyDown_End
                End If

                ' For item 4 with an open dropdown, Up and Down jump straight to the end
                ' unhandled, so the arrow keys move through the list rather than between cells.
                If WrkItemIdx = 4 Then
                    Select Case e.KeyCode
                        Case Keys.Down, Keys.Up
                            GoTo FncItiranKeyDown_End

                    End Select
                End If

            End If

            ' Every arrow key and Enter are acted on only without any modifier key; with a
            ' modifier, nothing here runs and the key is not handled.
            Select Case e.KeyCode
                Case Keys.Enter

                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' Enter first writes the editor value back into the cell, so the value is
                        ' committed even when no other cell is found to move to.
                        Call CellUpdateFromEditor(Nothing)

                        ' SearchNextCell reports its result through WrkRow and WrkCol. When it
                        ' hands back the current position, no cell was found and the editor stays
                        ' where it is.
                        SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.NextEditableNoSkip, WrkRow, WrkCol)

                        If WrkRow = m_curRow AndAlso WrkCol = m_curCol Then
                            GoTo FncItiranKeyDown_End
                        End If

                        ' Marking the key handled before the editor swap keeps the same Enter or
                        ' arrow from also acting on the control that is being hidden.
                        e.Handled = True
                        Call HideEditor(True)
                        spd1_Main.SetActiveCell(WrkRow, WrkCol)
                        ' Enter opens the next editor with a last argument of True, while the
                        ' arrow keys below pass False.
                        Call ShowEditor(WrkRow, WrkCol, True, True)
                    End If

                Case Keys.Up

                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' Row 0 has nothing above it, so Up is left to the control without
                        ' searching.
                        If m_curRow = 0 Then GoTo FncItiranKeyDown_End

                        SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Up, WrkRow, WrkCol)

                        If WrkRow = m_curRow AndAlso WrkCol = m_curCol Then
                            GoTo FncItiranKeyDown_End
                        End If

                        e.Handled = True
                        Call HideEditor(True)
                        spd1_Main.SetActiveCell(WrkRow, WrkCol)
                        Call ShowEditor(WrkRow, WrkCol, True, False)
                    End If

                Case Keys.Down

                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' The same edge check for the last row of spd1_Main.
                        If m_curRow = spd1_Main.RowCount - 1 Then GoTo FncItiranKeyDown_End

                        SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Down, WrkRow, WrkCol)

                        If WrkRow = m_curRow AndAlso WrkCol = m_curCol Then
                            GoTo FncItiranKeyDown_End
                        End If

                        e.Handled = True
                        Call HideEditor(True)
                        spd1_Main.SetActiveCell(WrkRow, WrkCol)
                        Call ShowEditor(WrkRow, WrkCol, True, False)
                    End If

                Case Keys.Left

                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        If m_curCol = 0 Then GoTo FncItiranKeyDown_End

                        ' In a writable text box, Left leaves the cell only when the caret is at
                        ' position 0 with no selection. Otherwise the key stays in the box to move
                        ' the caret. A read-only box always leaves the cell. For example, caret at
                        ' 2 in "ABC" keeps the key in the box.
                        If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            Dim cntl2 As GrapeCity.Win.Editors.GcTextBox
                            cntl2 = sender
                            If cntl2.ReadOnly OrElse (cntl2.SelectionStart = 0 And cntl2.SelectionLength = 0) Then GoTo 10
                            GoTo FncItiranKeyDown_End
                        End If
                        ' GcNumber follows the same caret rule. Any other control type falls
                        ' through to label 10 and always moves the editor.
                        If TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            Dim cntl2 As GrapeCity.Win.Editors.GcNumber
                            cntl2 = sender
                            If cntl2.ReadOnly = False AndAlso Not (cntl2.SelectionStart = 0 And cntl2.SelectionLength = 0) Then
                                GoTo FncItiranKeyDown_End
                            End If
                        End If
10:
                        SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Left, WrkRow, WrkCol)

                        If WrkRow = m_curRow AndAlso WrkCol = m_curCol Then
                            GoTo FncItiranKeyDown_End
                        End If

                        e.Handled = True
                        Call HideEditor(True)
                        spd1_Main.SetActiveCell(WrkRow, WrkCol)
                        Call ShowEditor(WrkRow, WrkCol, True, False)
                    End If

                Case Keys.Right

                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' The right edge is ColCnt_Dsp - 1, the last displayed column, not the
                        ' spread's full column count.
                        If m_curCol = m_SpdInfo.ColCnt_Dsp - 1 Then GoTo FncItiranKeyDown_End

                        If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            Dim cntl2 As GrapeCity.Win.Editors.GcTextBox
                            cntl2 = sender
                            ' Right leaves a writable text box only when the caret sits at
                            ' Text.Length with nothing selected. For "ABC" that is SelectionStart
                            ' 3; at SelectionStart 1 the caret just moves within the text.
                            If cntl2.ReadOnly OrElse (cntl2.SelectionStart = cntl2.Text.Length And cntl2.SelectionLength = 0) Then GoTo 11
                            GoTo FncItiranKeyDown_End
                        End If
                        If TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            Dim cntl2 As GrapeCity.Win.Editors.GcNumber
                            cntl2 = sender
                            ' Same end-of-text rule for GcNumber, with Text.Length taken from the
                            ' control's displayed text.
                            If cntl2.ReadOnly = False AndAlso Not (cntl2.SelectionStart = cntl2.Text.Length And cntl2.SelectionLength = 0) Then
                                GoTo FncItiranKeyDown_End
                            End If
                        End If
11:
                        SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Right, WrkRow, WrkCol)
                        If WrkRow = m_curRow AndAlso WrkCol = m_curCol Then
                            GoTo FncItiranKeyDown_End
                        End If

                        e.Handled = True
                        Call HideEditor(True)
                        spd1_Main.SetActiveCell(WrkRow, WrkCol)
                        Call ShowEditor(WrkRow, WrkCol, True, False)
                    End If

                Case Keys.S

                    ' Ctrl shortcuts are marked handled before ChangeMenuEnabled runs. The key is
                    ' therefore swallowed even when the menu turns out to be disabled or
                    ' ChangeMenuEnabled returns an error.
                    If e.Control = True And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        ' ChangeMenuEnabled sets each menu's Enabled state for the current row. A
                        ' nonzero result skips the action, and WrkMsg holds whatever text it
                        ' returned for display.
                        If ChangeMenuEnabled(m_curRow, WrkMsg) <> 0 Then GoTo FncItiranKeyDown_End

                        ' The click handler is called directly and only when the menu is enabled,
                        ' so the shortcut obeys the same rules as the menu item.
                        If StockMenuItem.Enabled = True Then
                            Call StockMenuItem_Click(StockMenuItem, Nothing)
                        End If
                    End If

                Case Keys.I

                    If e.Control = True And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        If ChangeMenuEnabled(m_curRow, WrkMsg) <> 0 Then GoTo FncItiranKeyDown_End

                        If mnuRowIns.Enabled = True Then
                            Call mnuRowIns_Click(mnuRowIns, Nothing)
                        End If
                    End If

                Case Keys.U

                    If e.Control = True And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        If ChangeMenuEnabled(m_curRow, WrkMsg) <> 0 Then GoTo FncItiranKeyDown_End

                        If mnuRowUp.Enabled = True Then
                            Call mnuRowUp_Click(mnuRowUp, Nothing)
                        End If
                    End If

                Case Keys.D

                    If e.Control = True And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        If ChangeMenuEnabled(m_curRow, WrkMsg) <> 0 Then GoTo FncItiranKeyDown_End

                        If mnuRowDown.Enabled = True Then
                            Call mnuRowDown_Click(mnuRowUp, Nothing)
                        End If
                    End If

                Case Keys.F

                    If e.Control = True And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        If ChangeMenuEnabled(m_curRow, WrkMsg) <> 0 Then GoTo FncItiranKeyDown_End

                        If mnuRowCopy.Enabled = True Then
                            Call mnuRowCopy_Click(mnuRowCopy, Nothing)
                        End If
                    End If
            End Select

FncItiranKeyDown_End:

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names this class and
            ' FncItiranKeyDown along with the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WrkMsg = ex.Message & vbCrLf & vbCrLf &
                            st.GetMethod().ReflectedType.ToString() & vbCrLf &
                            st.GetMethod().Name

        Finally
            ' Shows both the Tag error from the dropdown check and caught exceptions, because both
            ' paths leave text in WrkMsg.
            If WrkMsg <> "" Then
                MessageBox.Show(WrkMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return e.Handled
    End Function

    ''' <summary>
    ''' PI_Row and PI_Col are used only when PI_CtrlName matches none of the header controls or
    ''' buttons. They are then mapped to a spread item index.
    ''' </summary>
    Private Sub ShowSetumei(PI_CtrlName As String,
                            Optional PI_Row As Integer = -1,
                            Optional PI_Col As Integer = -1)

        Dim wrkItemIdx As Integer
        Dim wrkFldIdx As Integer

        'ラベルクリア
        lblSetumei.Text = ""

        ' The label is cleared first, so any case that assigns nothing leaves it empty. Those
        ' cases are btnF11, item indexes not listed such as 13 or 25, and item 24 when its
        ' conditions fail.
        Select Case PI_CtrlName
            Case txtDenNo.Name
                lblSetumei.Text = "【伝票No】新規時は自動採番されます。修正・削除時は対象の伝票Noを入力します"
            Case cboSyoriKbn.Name
                lblSetumei.Text = "【処理区分】新規伝票登録時のみ必須項目です。伝票登録後の変更はできません"
            Case txtNyuSoukoCd.Name
                lblSetumei.Text = "【入庫先倉庫】入庫処理/倉庫間移動時の入庫先の倉庫を入力します。必須項目です。伝票登録後の変更はできません"
            Case txtSyuSoukoCd.Name
                lblSetumei.Text = "【出庫元倉庫】出庫処理/倉庫間移動時の出庫元の倉庫を入力します。必須項目です。伝票登録後の変更はできません"
            Case txtDenYmd.Name
                lblSetumei.Text = "【入出庫日】必須項目です"
            Case txtTanCd.Name
                lblSetumei.Text = "【担当者】新規時はログオン担当者が初期設定されます。必須項目です"
            Case txtTekiCd.Name
                lblSetumei.Text = "【摘要コード】事前に摘要マスタで登録しておいたコードを入力することで摘要文の入力の手間を省きます"
            Case txtTekiNm1.Name
                lblSetumei.Text = "【摘要１】摘要コード入力時にマスタの内容で自動設定されます"
            Case txtTekiNm2.Name
                lblSetumei.Text = "【摘要２】摘要コード入力時にマスタの内容で自動設定されます"
            Case btnF5.Name
                lblSetumei.Text = "【更新】伝票の新規登録 / 伝票の修正更新 / 伝票の削除 を行います。最終的にこのボタンを押さない限り、システムには反映されません"
            Case btnF6.Name
                lblSetumei.Text = "【取消】入力/変更内容を破棄して伝票指定に戻ります"
            Case btnF7.Name
                lblSetumei.Text = "【新規】新たな伝票を入力するためのモードに移行します"
            Case btnF8.Name
                lblSetumei.Text = "【修正】既存の伝票を修正するためのモードに移行します"
            Case btnF9.Name
                lblSetumei.Text = "【削除】既存の伝票を削除するためのモードに移行します"
            Case btnF10.Name
                lblSetumei.Text = "【複写】この伝票をコピーして新規伝票の入力作業を行います"
            Case btnF11.Name
            Case btnF12.Name
                lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"

            Case Else
                ' GetSpdFldIdx turns the row and column into the spread item index (wrkItemIdx)
                ' and a field index. Only the item index picks the text.
                Call SpdComm2.GetSpdFldIdx(m_SpdInfo, PI_Row, PI_Col, wrkItemIdx, wrkFldIdx)
                Select Case wrkItemIdx
                    Case 0
                        lblSetumei.Text = "【行削除】この行を削除する場合はチェックをつけて下さい"
                    Case 1
                        lblSetumei.Text = "【伝区】リストから選択して下さい"
                    Case 4
                        lblSetumei.Text = "【商品コード】摘要以外の伝区で必須入力です。入力することで他の項目を入力できるようになります"
                    Case 5
                        lblSetumei.Text = "【品名】商品コード入力時にマスタの品名１が自動設定されます"
                    ' Items 7, 8 and 9 share one dimension help text.
                    Case 7, 8, 9
                        lblSetumei.Text = "【寸法】寸法を入力します"
                    Case 10
                        lblSetumei.Text = "【長さ】長さを入力します"
                    Case 11
                        lblSetumei.Text = "【単位重量】寸法を入力すると自動計算されます"
                    Case 12
                        lblSetumei.Text = "【倉庫】在庫を増減する倉庫を指定します。F4、Space=倉庫参照"
                    Case 2
                        lblSetumei.Text = "【LOTNo】ロット管理商品の場合に入力します。F4(Space)=ﾛｯﾄ別在庫一覧、F3=在庫数量0以下の過去履歴用ﾛｯﾄ別在庫一覧表を表示します。"
                    Case 3
                        lblSetumei.Text = "【LOT連番】LOTNo入力時に自動表示されます"
                    Case 6
                        ' The spec column title is built from gstrKIKAKU_TITLE, so both the
                        ' heading and the sentence follow that setting.
                        lblSetumei.Text = "【" & gstrKIKAKU_TITLE & "】商品コード入力時にマスタの" & gstrKIKAKU_TITLE & "が自動設定されます"
                    Case 15
                        lblSetumei.Text = "【員数】入力すると金額が自動的に再計算されます。在庫数量の増減に関与します"
                    Case 16
                        lblSetumei.Text = "【員数単位】商品コード入力時にマスタの単位が自動設定されます"
                    Case 17
                        lblSetumei.Text = "【重量】在庫重量の増減に関与します"
                    Case 18
                        lblSetumei.Text = "【延べ長さ】在庫長さの増減に関与します"
                    Case 19
                        lblSetumei.Text = "【入出庫数量】原価単価区分がPなら員数、Kなら重量が自動設定されます"
                    Case 14
                        lblSetumei.Text = "【原価単価区分】P=員数×単価、K=重量×単価、のいずれかを指定できます。この指定に応じて金額が自動計算されます"
                    Case 20
                        lblSetumei.Text = "【単価】商品コード入力時に商品の原価計算法に応じて自動設定されます"
                    Case 21
                        lblSetumei.Text = "【金額】棚卸評価法で倉庫別移動平均を採用している場合、在庫引落（計上）金額は丸め計算なしの単価×員数または重量で計算された金額になります"
                    Case 22
                        lblSetumei.Text = "【備考】この明細に関するコメント等を入力します"
                    Case 23
                        lblSetumei.Text = "【ミルシートNo】明細表、LOT別在庫一覧で確認できます"
                    Case 24
                        ' The order-number help is shown only when the order-detail feature flag
                        ' is on and the processing type is at list position 2 or 4.
                        If gkinoNYUSYUKO_USE_JYUNOMEISAI Then
                            If cboSyoriKbn.SelectedIndex = 2 Or cboSyoriKbn.SelectedIndex = 4 Then
                                lblSetumei.Text = "【(明細)受注No＆受注行No】出庫伝区のみ入力可能です。入力することで受注No別原価表の集計にこの出庫データが加味されます。F4(space)=受注明細検索画面"
                            End If
                        End If
                    Case 26
                        lblSetumei.Text = "【チェックマーク】付箋代わりとして利用します"
                    Case 27
                        lblSetumei.Text = "【商品種別】商品コード入力時にマスタの商品種別が自動設定されます"

                End Select
        End Select

    End Sub

    ''' <summary>
    ''' Prepares a new document. It takes a number from the numbering routine, resets the header
    ''' fields and switches to Add_1. Focus then goes to the document number or the processing type,
    ''' depending on the numbering method.
    ''' </summary>
    Private Sub SubModeAdd_1()

        Dim wrkMsg As String = ""
        Dim wrkDenNo As String = ""
        Dim wrkFocusCtrl As Control = Nothing

        Try
            ' FK01_GetSaiban fills the numbering method, numbers and range into m_Saiban. A
            ' nonzero result leaves via Exit Sub. Finally still runs, so the form is shown, focus
            ' falls to the key panel, and any text put in wrkMsg is displayed.
            With m_Saiban
                '採番
                If FK01_GetSaiban(False, "7", m_KjnDate.DefaultDenYmd,
                                  .SAIBANHOU, .DATA_NO, .DEN_NO, wrkMsg, .MIN_NO, .MAX_NO) <> 0 Then Exit Sub
            End With

            ' With the manual numbering method the number box starts empty and gets focus for
            ' typing. Otherwise the assigned DEN_NO is shown and focus skips to the processing
            ' type.
            If m_Saiban.SAIBANHOU = genmSaibanHou.Nyuryoku Then
                wrkDenNo = ""
                wrkFocusCtrl = txtDenNo
            Else
                wrkDenNo = CStr(m_Saiban.DEN_NO)
                wrkFocusCtrl = cboSyoriKbn
            End If
            ' Processing types 0 and 5 are hidden for new documents. SubModeEdit_1 makes them
            ' visible again.
            With cboSyoriKbn
                .Items(0).Visible = False
                .Items(5).Visible = False
            End With

            m_Target.Initialize()

            ' Modified is reset after each programmatic Text assignment, so the values set here do
            ' not count as user edits.
            With txtDenNo
                .Text = wrkDenNo
                .Modified = False
            End With

            '処理区分は入力された最後に入力されていた値が初期表示される
            cboSyoriKbn.SelectedIndex = m_nInitSyoriKbnIdx
            ' The last processing type used is selected again, and the Tag of that item decides
            ' which warehouse fields ChangeSoukoVisible shows.
            ChangeSoukoVisible(cboSyoriKbn.SelectedItem.Tag)

            With txtNyuSoukoCd
                .Text = ""
                .Modified = False
            End With
            ' Both warehouse holders are reset together with their code boxes and name labels, so
            ' no warehouse from an earlier document carries over.
            m_NyuSouko.Initialize()
            lblNyuSoukoRm.Text = ""

            With txtSyuSoukoCd
                .Text = ""
                .Modified = False
            End With
            m_SyuSouko.Initialize()
            lblSyuSoukoRm.Text = ""

            ' The mode switch comes after all the field resets, so SubChangeMode sees the cleared
            ' header.
            Call SubChangeMode(MyMode.Add_1)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wrkMsg = ex.Message & vbCrLf & vbCrLf &
                            st.GetMethod().ReflectedType.ToString() & vbCrLf &
                            st.GetMethod().Name

        Finally
            ' Me.Show and the focus change have their own Try. An exception here only cancels
            ' focusing and does not replace the message in wrkMsg.
            Try
                Me.Show()
                ' A focus target that is missing or disabled falls back to SetFocusToNextControl
                ' starting from pnlKey.
                If wrkFocusCtrl IsNot Nothing Then
                    If wrkFocusCtrl.Enabled Then
                        wrkFocusCtrl.Focus()
                    Else
                        SetFocusToNextControl(Me, pnlKey, True, True, True)
                    End If
                Else
                    SetFocusToNextControl(Me, pnlKey, True, True, True)
                End If
                wrkFocusCtrl = Nothing
            Catch ex As Exception
                ' catchは、Me.Show()中に、[戻る]ボタン押下で、処理中止された場合に発生
            End Try

            If wrkMsg <> "" Then
                MessageBox.Show(wrkMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Enters the mode given in PI_Mode (Edit_1 or Delete_1 by the check below) with focus on the
    ''' document number. The header is cleared only when arriving from some other mode.
    ''' </summary>
    Private Sub SubModeEdit_1(PI_Mode As MyMode)

        Dim WrkMsg As String = ""
        Dim WrkFocusCtrl As Control = Nothing

        Try

            ' This check reads m_Mode as it stands before SubChangeMode runs. Moving between
            ' Edit_1 and Delete_1 keeps the number and warehouses already entered; any other
            ' starting mode clears them.
            If m_Mode <> MyMode.Edit_1 AndAlso m_Mode <> MyMode.Delete_1 Then

                ' Types 0 and 5, hidden for new entry, are shown again so existing documents of
                ' those types can be displayed.
                With cboSyoriKbn
                    .Items(0).Visible = True
                    .Items(5).Visible = True
                End With

                m_Target.Initialize()

                With txtDenNo
                    .Text = ""
                    .Modified = False
                End With
                ' The processing type is set to index 0 here, not to the last-used type that new
                ' entry restores.
                cboSyoriKbn.SelectedIndex = 0

                With txtNyuSoukoCd
                    .Text = ""
                    .Modified = False
                End With
                m_NyuSouko.Initialize()
                lblNyuSoukoRm.Text = ""

                With txtSyuSoukoCd
                    .Text = ""
                    .Modified = False
                End With
                m_SyuSouko.Initialize()
                lblSyuSoukoRm.Text = ""

            End If

            ' The focus target is set before SubChangeMode. If that call throws, Finally still
            ' tries to focus txtDenNo.
            WrkFocusCtrl = txtDenNo

            Call SubChangeMode(PI_Mode)

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WrkMsg = ex.Message & vbCrLf & vbCrLf &
                            st.GetMethod().ReflectedType.ToString() & vbCrLf &
                            st.GetMethod().Name

        Finally

            ' Same guarded show-and-focus as in SubModeAdd_1: a failure while showing or focusing
            ' is swallowed, and WrkMsg is still displayed afterwards.
            Try
                Me.Show()
                If WrkFocusCtrl IsNot Nothing Then
                    If WrkFocusCtrl.Enabled Then
                        WrkFocusCtrl.Focus()
                    Else
                        SetFocusToNextControl(Me, pnlKey, True, True, True)
                    End If
                Else
                    SetFocusToNextControl(Me, pnlKey, True, True, True)
                End If
                WrkFocusCtrl = Nothing
            Catch ex As Exception
                ' catchは、Me.Show()中に、[戻る]ボタン押下で、処理中止された場合に発生
            End Try

            If WrkMsg <> "" Then
                MessageBox.Show(WrkMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

End Class
