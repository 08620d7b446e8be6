' Implements the keyboard and focus handling for a slip-entry form with a spreadsheet detail grid.
' It also supplies the per-item help text and the two mode-entry routines for new and edit/delete.
' Grid key presses reach FncItiranKeyDown. It commits the editor, asks SearchNextCell for a target
' cell, then hides the editor, moves the active cell and shows the editor again in that order. It
' relies on the shared current-position state m_curRow, m_curCol and m_curEditor and on the layout
' in m_SpdInfo. SubModeAdd_1 and SubModeEdit_1 reset the header key fields, switch mode through
' SubChangeMode, and always finish by showing the form and placing the focus.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win

Imports MiteRio.SpdComm2


Partial Public Class FRM_D61_001
    Inherits MiteRio.FRM_COM01_001


#Region " フォーム内共通メンバー"

    ' ****************************************************
    '   フォーム内で共通的に使用するメンバー定義
    ' ****************************************************

    '--- 基本情報&システム管理 ---

#End Region

#Region " コントロール"

#End Region

#Region " ダイアログキー処理"

    '======================================================================
    '   ProcessDialogKey
    '       スプレッドの編集コントロール上でTabキーが押された場合は、
    '       次のコントロールへフォーカスを移動する
    '======================================================================
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        ' Characters 4 through 9 of the active control's name are compared with "Editor", so only
        ' controls whose name has a three-character prefix followed by Editor count as a grid cell
        ' editor here; any other control keeps the base dialog-key behaviour for every key.
        If Mid(Me.ActiveControl.Name, 4, 6) = "Editor" Then
            If keyData = System.Windows.Forms.Keys.Tab Then
                ' Tab from a cell editor leaves the grid entirely, handing focus to the control
                ' after spd1; returning True stops the base class from also processing the Tab.
                Com09.SetFocusToNextControl(Me, spd1, True, True, True)
                Return True
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If

    End Function

#End Region

#Region " スプレット内の編集画面:キーイベント処理"

    '======================================================================
    '   FncItiranKeyDown
    '           【スプレッド】のキーイベント処理(全てのEditorで共通)
    '   INPUT
    '       sender...      イベントが発生したコントロール
    '       e...           EventArgs（処理していないKey)
    '   OUTPUT
    '       e.Handled=TRUE...
    '       e.Handled=FALSE...
    '   NOTE:
    '       上記以外の処理を行っている場合は、【詳細】以下に記載
    '======================================================================
    Private Function FncItiranKeyDown(ByVal sender As Object, _
                                      ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean

        ' Returns e.Handled so the calling editor KeyDown knows whether the key was consumed.
        ' False leaves the key to the spreadsheet's own behaviour, for example caret movement
        ' inside the text. Any non-empty strMsg is shown once in the Finally block. This happens
        ' whether the method leaves through an exception or through one of the GoTo jumps.
        Dim strMsg As String = ""
        Dim iNextRow As Integer                     ' 
        Dim iNextCol As Integer                     ' 
        ' -1 is the sentinel for "no field index found"; it only changes when the current editor's
        ' Tag holds a number.
        Dim iFldIdx As Integer = -1          ' スプレットＩＤＸ

        ' Each GoTo Exit_Function below jumps out of this Try, so the Finally block still runs
        ' before the label is reached.
        Try
            '======================.
            '   入力項目が選択した場合は、Editor.KeyDownで処理するため、
            '   ここでは何も行わない
            '======================.
            If CtlDef.GetCustomControlIsDroppedDown(sender) Then
                ' The field index is carried in the editor's Tag; a non-numeric Tag (including
                ' Nothing) leaves iFldIdx at -1.
                If IsNumeric(m_curEditor.Tag) Then
                    iFldIdx = CInt(m_curEditor.Tag)
                End If
                ' Without a field index the key cannot be routed, so an error message is queued
                ' and the key is returned unhandled.
                If iFldIdx = -1 Then
                    strMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" & vbNewLine & _
                             "m_curEditor.Tag = " & CStr(m_curEditor.Tag)
                    GoTo Exit_Function
                End If
                ' For the product-code field with its list open, Up and Down must scroll the open
                ' list rather than move between cells, so they return unhandled.
                If iFldIdx = fldId.HIN_CD Then
                    Select Case e.KeyCode
                        Case System.Windows.Forms.Keys.Up, _
                            System.Windows.Forms.Keys.Down

                            GoTo Exit_Function

                    End Select
                End If
            End If

            '======================.
            '   Gridでの処理
            '======================.
            Select Case e.KeyCode

                Case System.Windows.Forms.Keys.Enter
                    ' Only a plain Enter (no Ctrl, Alt or Shift) moves; modified Enter falls
                    ' through with e.Handled still False.
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        '--- Enter: 入力データの確定と行移動 ---
                        'セルの移動を伴うため、CellLeaveイベントが走らないシートがある
                        CellUpdateFromEditor(Nothing)

                        ' The edited value is committed before searching, because moving the
                        ' active cell programmatically does not raise CellLeave on every sheet,
                        ' and the value would otherwise be lost.
                        SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SearchDirection.NextEditableNoSkip, iNextRow, iNextCol)

                        ' SearchNextCell reporting the same row and column means no editable cell
                        ' was found; the key is then left unhandled and the editor stays where it
                        ' is.
                        If iNextRow = m_curRow AndAlso iNextCol = m_curCol Then
                            GoTo Exit_Function
                        End If
                        ' Marking the key handled before the move keeps the grid from applying its
                        ' own Enter navigation on top of this one.
                        e.Handled = True
                        ' Hide, SetActiveCell, Show must run in this order: the old editor is
                        ' closed against the old cell before the new cell becomes active and gets
                        ' its own editor. Enter is the only branch that passes True as
                        ' ShowEditor's fourth argument.
                        HideEditor(True)
                        spd1_Main.SetActiveCell(iNextRow, iNextCol)
                        ShowEditor(iNextRow, iNextCol, True, True)
                    End If

                Case System.Windows.Forms.Keys.Up
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' Already on row 0 there is nowhere to go up, so the search is skipped.
                        If m_curRow = 0 Then GoTo Exit_Function

                        SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SearchDirection.Up, iNextRow, iNextCol)

                        If iNextRow = m_curRow AndAlso iNextCol = m_curCol Then
                            GoTo Exit_Function
                        End If
                        e.Handled = True
                        HideEditor(True)
                        spd1_Main.SetActiveCell(iNextRow, iNextCol)
                        ShowEditor(iNextRow, iNextCol, True, False)
                    End If

                Case System.Windows.Forms.Keys.Down
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' On the last row (RowCount - 1), for example row 9 of 10 rows, Down does
                        ' nothing and is left unhandled.
                        If m_curRow = spd1_Main.RowCount - 1 Then GoTo Exit_Function

                        SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SearchDirection.Down, iNextRow, iNextCol)

                        If iNextRow = m_curRow AndAlso iNextCol = m_curCol Then
                            GoTo Exit_Function
                        End If
                        e.Handled = True
                        HideEditor(True)
                        spd1_Main.SetActiveCell(iNextRow, iNextCol)
                        ShowEditor(iNextRow, iNextCol, True, False)
                    End If

                Case System.Windows.Forms.Keys.Left
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' In column 0 Left cannot leave the cell, so the key stays with the
                        ' editor.
                        If m_curCol = 0 Then GoTo Exit_Function
                        '入力カーソルの先頭に位置していれば、セル移動を行う
                        If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            '========================.
                            '   テキスト入力
                            '========================.
                            With DirectCast(sender, GrapeCity.Win.Editors.GcTextBox)
                                ' A text editor gives up Left to cell movement only when it is
                                ' read-only or the caret is at position 0 with nothing selected.
                                ' Otherwise Left just moves the caret inside the text. For
                                ' example, with "ABC" and the caret at 2, the key is not handled
                                ' here.
                                If .ReadOnly = True OrElse _
                                   (.SelectionStart = 0 And _
                                    .SelectionLength = 0) Then
                                Else
                                    GoTo Exit_Function
                                End If
                            End With
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            '========================.
                            '   数値入力
                            '========================.
                            With DirectCast(sender, GrapeCity.Win.Editors.GcNumber)
                                ' A read-only number editor always allows the move; an editable
                                ' one allows it only with the caret at 0 and no selection. Senders
                                ' of any other type skip the caret test and move directly.
                                If .ReadOnly = False Then
                                    If (.SelectionStart = 0 And _
                                        .SelectionLength = 0) Then
                                    Else
                                        GoTo Exit_Function
                                    End If
                                End If
                            End With
                        End If

                        ' Direction Left searches from the current cell; the same-cell result
                        ' below again means nothing editable was found.
                        SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SearchDirection.Left, iNextRow, iNextCol)

                        If iNextRow = m_curRow AndAlso iNextCol = m_curCol Then
                            GoTo Exit_Function
                        End If
                        e.Handled = True
                        HideEditor(True)
                        spd1_Main.SetActiveCell(iNextRow, iNextCol)
                        ShowEditor(iNextRow, iNextCol, True, False)
                    End If

                Case System.Windows.Forms.Keys.Right
                    If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                        ' The right edge is taken from the displayed column count ColCnt_Dsp
                        ' rather than the sheet's column count; with ColCnt_Dsp = 12, column 11 is
                        ' the last one Right can leave.
                        If m_curCol = m_SpdInfo.ColCnt_Dsp - 1 Then GoTo Exit_Function
                        '入力カーソルの末尾に位置していれば、セル移動を行う
                        If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            '====================.
                            '   テキストの場合
                            '====================.
                            With DirectCast(sender, GrapeCity.Win.Editors.GcTextBox)
                                ' Mirror of the Left test: the caret must sit at Text.Length with
                                ' no selection, for example position 3 in "ABC", before Right
                                ' leaves the text editor.
                                If .ReadOnly = True OrElse _
                                   (.SelectionStart = .Text.Length And _
                                    .SelectionLength = 0) Then
                                Else
                                    GoTo Exit_Function
                                End If
                            End With
                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            '========================.
                            '   数値入力
                            '========================.
                            With DirectCast(sender, GrapeCity.Win.Editors.GcNumber)
                                ' As with Left, an editable number editor moves only with the
                                ' caret at the end of its text; a read-only one always moves.
                                If .ReadOnly = False Then
                                    If (.SelectionStart = .Text.Length And _
                                        .SelectionLength = 0) Then
                                    Else
                                        GoTo Exit_Function
                                    End If
                                End If
                            End With
                        End If

                        SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SearchDirection.Right, iNextRow, iNextCol)

                        If iNextRow = m_curRow AndAlso iNextCol = m_curCol Then
                            GoTo Exit_Function
                        End If
                        e.Handled = True
                        HideEditor(True)
                        spd1_Main.SetActiveCell(iNextRow, iNextCol)
                        ShowEditor(iNextRow, iNextCol, True, False)
                    End If

                Case System.Windows.Forms.Keys.I
                    ' Ctrl+I, Ctrl+U, Ctrl+D and Ctrl+F act as shortcuts for the row menu items;
                    ' they require Ctrl alone with no Alt or Shift.
                    If e.Control = True And e.Alt = False And e.Shift = False Then
                        ' The key is marked handled before the menu check, so a Ctrl shortcut is
                        ' swallowed even when the row operation turns out to be disabled.
                        e.Handled = True
                        ' ChangeMenuEnabled recomputes the menu states for the current row; a
                        ' non-zero result ends processing, and any message it placed in strMsg is
                        ' shown by the Finally block.
                        If Me.ChangeMenuEnabled(m_curRow, strMsg) <> 0 Then GoTo Exit_Function
                        ' The action runs through the menu's own click handler only when the
                        ' refresh left that item enabled, so keyboard and menu share the same
                        ' rules.
                        If mnuRowIns.Enabled Then Call mnuRowIns_Click(mnuRowIns, Nothing)
                    End If

                Case System.Windows.Forms.Keys.U
                    If e.Control = True And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        If Me.ChangeMenuEnabled(m_curRow, strMsg) <> 0 Then GoTo Exit_Function
                        If mnuRowUp.Enabled Then Call mnuRowUp_Click(mnuRowUp, Nothing)

                    End If

                Case System.Windows.Forms.Keys.D
                    If e.Control = True And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        If Me.ChangeMenuEnabled(m_curRow, strMsg) <> 0 Then GoTo Exit_Function
                        If mnuRowDown.Enabled Then Call mnuRowDown_Click(mnuRowUp, Nothing)

                    End If


                Case System.Windows.Forms.Keys.F
                    If e.Control = True And e.Alt = False And e.Shift = False Then
                        e.Handled = True
                        If Me.ChangeMenuEnabled(m_curRow, strMsg) <> 0 Then GoTo Exit_Function
                        If mnuRowCopy.Enabled Then Call mnuRowCopy_Click(mnuRowCopy, Nothing)

                    End If

            End Select

        Catch ex As Exception
            '--- エラー処理 ---
            Dim objStack As New System.Diagnostics.StackTrace
            ' Frame 0 of a StackTrace built here is this method itself, so the message names this
            ' class and method after the exception text.
            Dim objFrame As System.Diagnostics.StackFrame = objStack.GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & _
                            objFrame.GetMethod.ReflectedType.ToString & vbNewLine & _
                            objFrame.GetMethod.Name

        Finally
            ' エラー時の他、処理を行ったことによって処理完了したいときなどは
            ' e.Handled = True
            ' にして下さい。
            ' それ以外の場合はスプレッド内の機能が優先されます
            If strMsg <> "" Then
                ' Both error messages and messages produced by ChangeMenuEnabled are shown here,
                ' titled with C_GAMEN_NAME.
                MessageBox.Show(strMsg, C_GAMEN_NAME, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

Exit_Function:
        ' After an exception this still returns whatever e.Handled was set to before the failure,
        ' so the key may still go on to the spreadsheet.
        Return e.Handled

    End Function

#End Region

#Region "画面制御:画面項目の説明文"
    ''' <summary>
    ''' Fills lblSetumei with the help sentence for whichever item now has attention. Header
    ''' controls are matched by control name. Grid cells, when PI_CtrlName matches no header
    ''' control, are matched through the field index found for PI_Row and PI_Col.
    ''' </summary>
    Private Sub ShowSetumei(ByVal PI_CtrlName As String, _
                   Optional ByVal PI_Row As Integer = -1, _
                   Optional ByVal PI_Col As Integer = -1)
        Dim iFldIDX As Integer

        ' The label is cleared first so that any item without a matching case ends up with no
        ' stale help text.
        Me.lblSetumei.Text() = ""

        ' The match is on the control's Name string, so renaming a control on the designer
        ' silently drops its help text.
        Select Case PI_CtrlName
            Case Me.txtDenNo.Name
                Me.lblSetumei.Text() = "【伝票No】新規時は自動採番されます。修正・削除時は対象の伝票Noを入力します"
            Case Me.txtJyuNo.Name
                Me.lblSetumei.Text() = "【受注No】新規時のみ入力可能です。受注伝票からのリレー入力の場合に入力します。伝票登録後の変更はできません"
            Case Me.txtKanseihinCd.Name
                Me.lblSetumei.Text() = "【完成品コード】新規時のみ必須項目です。伝票登録後の変更はできません"
            Case Me.txtDenYmd.Name
                Me.lblSetumei.Text() = "【伝票日付】必須項目です"
            Case Me.txtTanCd.Name
                Me.lblSetumei.Text() = "【担当者】必須項目です"
            Case Me.pnlprdState.Name
                Me.lblSetumei.Text() = "【状況】生産業務の進行状況に応じて適切に指定して下さい"
            Case Me.btnMemo.Name
                Me.lblSetumei.Text() = "【メモ】メモ入力用の小画面が表示されます"
            Case Me.txtYoteiYmd.Name
                Me.lblSetumei.Text() = "【完成予定日】状況が「未着手」の場合は入力必須です"
            Case Me.txtStartYmd.Name
                Me.lblSetumei.Text() = "【開始日】状況が「生産中」or「完成」の場合は入力必須です"
            Case Me.txtEndYmd.Name
                Me.lblSetumei.Text() = "【完成日】状況が「完成」の場合は入力必須です"
            Case Me.txtJyuNo.Name
                Me.lblSetumei.Text() = "【受注No】受注明細検索画面から指定します。受注No別原価表で確認できます"
            Case Me.txtSoukoCd.Name, Me.lblSoukoRm.Name
                Me.lblSetumei.Text() = "【倉庫】完成品の入庫先倉庫を入力します"
            Case Me.txtInsu.Name
                Me.lblSetumei.Text() = "【生産員数】完成品の生産数量を入力します"
            Case Me.txtJur.Name
                Me.lblSetumei.Text() = "【生産重量】完成品の生産重量を入力します"
            Case Me.txtSunpou_1.Name, Me.txtSunpou_2.Name, Me.txtSunpou_3.Name
                Me.lblSetumei.Text() = "【寸法】完成品の寸法を入力します"
            Case Me.txtSunpou_4.Name
                Me.lblSetumei.Text() = "【長さ】完成品の長さを入力します"
            Case Me.txtTaniJur.Name
                Me.lblSetumei.Text() = "【単位重量】寸法と長さから自動計算されます"
            Case Me.txtLotNo.Name
                Me.lblSetumei.Text() = "【LOTNo】完成品のLOTを入力します。LOT管理する商品の場合は必須入力です"
            Case Me.txtLotNo.Name
                Me.lblSetumei.Text() = "【LOT連番】伝票更新時に自動附番されます"
            Case Me.chkSokuden_PrdSiji.Name
                Me.lblSetumei.Text() = "【生産指示書】チェックONにして「更新」ボタンをクリックすると、生産指示書が出力されます"

            Case Me.btnF5.Name
                Me.lblSetumei.Text() = "【更新】伝票の新規登録 / 伝票の修正更新 / 伝票の削除 を行います。最終的にこのボタンを押さない限り、システムには反映されません"
            Case Me.btnF6.Name
                Me.lblSetumei.Text() = "【取消】入力/変更内容を破棄して伝票指定に戻ります"
            Case Me.btnF7.Name
                Me.lblSetumei.Text() = "【新規】新たな伝票を入力するためのモードに移行します"
            Case Me.btnF8.Name
                Me.lblSetumei.Text() = "【修正】既存の伝票を修正するためのモードに移行します"
            Case Me.btnF9.Name
                Me.lblSetumei.Text() = "【削除】既存の伝票を削除するためのモードに移行します"
            Case Me.btnF10.Name
                Me.lblSetumei.Text() = "【複写】この伝票をコピーして新規伝票の入力作業を行います"
            Case Me.btnF11.Name
                Me.lblSetumei.Text() = "【明細拡大】基本情報を小さくして明細情報を広げます"
            Case Me.btnF12.Name
                Me.lblSetumei.Text() = "【終了】入力/変更内容を破棄してこの画面を終了します"
            Case Else
                ' GetSpdFldIdx translates the grid position into a field identifier using the
                ' layout in m_SpdInfo; the result in iFldIDX drives the inner Select.
                GetSpdFldIdx(m_SpdInfo, PI_Row, PI_Col, iFldIDX, 0)
                Select Case iFldIDX
                    Case fldId.DelChk
                        Me.lblSetumei.Text() = "【行削除】この行を削除する場合はチェックをつけて下さい"

                    Case fldId.HIN_CD
                        Me.lblSetumei.Text() = "【商品コード】必須入力です。入力することで他の項目を入力できるようになります"

                    Case fldId.HIN_NM1
                        Me.lblSetumei.Text() = "【品名】商品コード入力時にマスタの品名１が自動設定されます"

                    Case fldId.Z_SUNPOU_1, fldId.Z_SUNPOU_2, fldId.Z_SUNPOU_3
                        Me.lblSetumei.Text() = "【材料行-寸法】材料寸法を入力します"

                    Case fldId.K_SUNPOU_1, fldId.K_SUNPOU_2, fldId.K_SUNPOU_3
                        Me.lblSetumei.Text() = "【構成行-寸法】構成寸法を入力します"

                    Case fldId.N_SUNPOU_1, fldId.N_SUNPOU_2, fldId.N_SUNPOU_3
                        Me.lblSetumei.Text() = "【入庫行-寸法】入庫寸法を入力します"

                    Case fldId.Z_SUNPOU_4
                        Me.lblSetumei.Text() = "【材料行-長さ】長さを入力します"

                    Case fldId.K_SUNPOU_4
                        Me.lblSetumei.Text() = "【構成行-長さ】長さを入力します"

                    Case fldId.N_SUNPOU_4
                        Me.lblSetumei.Text() = "【入庫行-長さ】長さを入力します"

                    Case fldId.KIKAKU
                        ' The spec-column title is read from FK01.gstrKIKAKU_TITLE at run time, so
                        ' the same help text follows whatever title the system configures.
                        Me.lblSetumei.Text() = "【" & FK01.gstrKIKAKU_TITLE & "】商品コード入力時にマスタの" & FK01.gstrKIKAKU_TITLE & "が自動設定されます"

                    Case fldId.Z_SOUKO_CD
                        Me.lblSetumei.Text() = "【材料行-倉庫】商品ｺｰﾄﾞ入力時に担当者が所属する事業所の倉庫が自動設定されます。F1=倉庫別在庫一覧、F4、Space=倉庫参照"

                    Case fldId.K_SOUKO_CD
                        Me.lblSetumei.Text() = "【構成行-倉庫】商品ｺｰﾄﾞ入力時に担当者が所属する事業所の倉庫が自動設定されます。F4、Space=倉庫参照"

                    Case fldId.N_SOUKO_CD
                        Me.lblSetumei.Text() = "【入庫行-倉庫】端材などを在庫に戻す場合は入力してください。F4、Space=倉庫参照"

                    Case fldId.LOT_NO
                        Me.lblSetumei.Text() = "【LOTNo】ロット管理商品の場合に入力します。F4(Space)=ﾛｯﾄ別在庫一覧、F3=在庫数量0以下の過去履歴用ﾛｯﾄ別在庫一覧表を表示します"

                    Case fldId.LOT_RENBAN
                        Me.lblSetumei.Text() = "【LOT連番】システムより自動設定されます"

                    Case fldId.Z_INSU
                        Me.lblSetumei.Text() = "【材料行-員数】入力すると重量および金額が自動的に再計算されます。在庫数量が減少します"

                    Case fldId.K_INSU
                        Me.lblSetumei.Text() = "【構成行-員数】入力すると重量および金額が自動的に再計算されます。在庫数量の増減はありません"

                    Case fldId.N_INSU
                        Me.lblSetumei.Text() = "【入庫行-員数】入力すると重量および金額が自動的に再計算されます。在庫数量が増加します"

                    Case fldId.TANI_NM
                        Me.lblSetumei.Text() = "【単位】商品コード入力時にマスタの単位が自動設定されます"

                    Case fldId.Z_JUR
                        Me.lblSetumei.Text() = "【材料行-重量】自動計算されます。在庫重量が減少します"

                    Case fldId.K_JUR
                        Me.lblSetumei.Text() = "【構成行-重量】自動計算されます。在庫重量の増減はありません"

                    Case fldId.N_JUR
                        Me.lblSetumei.Text() = "【入庫行-重量】自動計算されます。在庫重量が増加します"

                    Case fldId.Z_G_TANKA_KBN
                        Me.lblSetumei.Text() = "【材料行-原単価区分】P=員数×単価、K=重量×単価、のいずれかを指定できますこの指定に応じて金額が自動計算されます"

                    Case fldId.K_G_TANKA_KBN
                        Me.lblSetumei.Text() = "【構成行-原単価区分】P=員数×単価、K=重量×単価、のいずれかを指定できますこの指定に応じて金額が自動計算されます"

                    Case fldId.N_G_TANKA_KBN
                        Me.lblSetumei.Text() = "【入庫行-原単価区分】P=員数×単価、K=重量×単価、のいずれかを指定できますこの指定に応じて金額が自動計算されます"

                    Case fldId.Z_TANKA
                        Me.lblSetumei.Text() = "【材料行-単価】商品コード入力時にマスタの原価計算法に応じて自動設定されます"

                    Case fldId.K_TANKA
                        Me.lblSetumei.Text() = "【構成行-単価】商品コード入力時にマスタの原価計算法に応じて自動設定されます"

                    Case fldId.N_TANKA
                        Me.lblSetumei.Text() = "【入庫行-単価】商品コード入力時にマスタの原価計算法に応じて自動設定されます"

                    Case fldId.Z_KIN
                        Me.lblSetumei.Text() = "【材料行-金額】自動的に計算されますので基本的には入力不要です"

                    Case fldId.K_KIN
                        Me.lblSetumei.Text() = "【構成行-金額】自動的に計算されますので基本的には入力不要です"

                    Case fldId.N_KIN
                        Me.lblSetumei.Text() = "【入庫行-金額】自動的に計算されますので基本的には入力不要です"

                    Case fldId.BIKOU
                        Me.lblSetumei.Text() = "【備考】この明細に関するコメント等を入力します"

                    Case fldId.SIRSK_RM
                        Me.lblSetumei.Text() = "【仕入先】この明細の商品の仕入先を入力します"

                    Case fldId.CHECK_MK
                        Me.lblSetumei.Text() = "【チェックマーク】付箋代わりとして利用します"

                    Case fldId.HIN_SYU_RM
                        Me.lblSetumei.Text() = "【商品種別】商品コード入力時にマスタの商品種別が自動設定されます"

                    Case fldId.Z_TANI_JUR
                        Me.lblSetumei.Text() = "【材料行-単位重量】寸法と長さから自動計算されます"

                    Case fldId.K_TANI_JUR
                        Me.lblSetumei.Text() = "【構成行-単位重量】寸法と長さから自動計算されます"

                    Case fldId.N_TANI_JUR
                        Me.lblSetumei.Text() = "【入庫行-単位重量】寸法と長さから自動計算されます"

                    ' The three warehouse-name columns are listed so they deliberately keep the
                    ' empty label set at the top.
                    Case fldId.Z_SOUKO_RM, fldId.K_SOUKO_RM, fldId.N_SOUKO_RM
                        '説明なし

                    Case fldId.K_KOUSEI_INSU
                        ' Field ids not listed in this Select fall through with the label left
                        ' empty.
                        Me.lblSetumei.Text() = "【構成員数】完成品の生産員数×構成員数で構成行の員数を自動計算します"

                End Select
        End Select

    End Sub
#End Region

#Region " 採番("

    ''' <summary>
    ''' Enters new-slip mode. A slip number is obtained first, and then the header key fields are
    ''' reset. The mode is switched last, and the cursor is always placed even when numbering fails.
    ''' </summary>
    Private Sub SubModeAdd_1()      '新規

        Dim strMsg As String = ""
        Dim strWork As String = ""

        ' Stays Nothing if numbering fails, which makes the Finally block fall back to the control
        ' after pnlKey.
        Dim objCtrl As System.Windows.Forms.Control = Nothing  'F5キーによる初期カーソル移動先コントロール

        Try
            '-----------------.
            '   採番
            '-----------------.
            With m_Saiban
                ' FK01_GetSaiban fills the numbering method, data number, slip number and the
                ' min/max range into m_Saiban; a non-zero return means no number was issued and
                ' strMsg may carry the reason.
                If FK01.FK01_GetSaiban(False, "A", m_KjnDate.DefaultDenYmd, .SAIBANHOU, .DATA_NO, .DEN_NO, strMsg, .MIN_NO, .MAX_NO) <> 0 Then
                    ' Exit Sub inside the Try still runs the Finally block, so the form is shown,
                    ' focus is placed and strMsg is displayed before leaving; the mode is not
                    ' changed.
                    Exit Sub
                End If
            End With

            ' With manual numbering the slip-number box starts empty and receives the cursor so
            ' the user types the number.
            If m_Saiban.SAIBANHOU = FKDef.genmSaibanHou.Nyuryoku Then
                strWork = ""
                objCtrl = Me.txtDenNo
            Else
                strWork = CStr(m_Saiban.DEN_NO)
                ' The order-number box gets the cursor only while it is a tab stop; otherwise the
                ' finished-product code is first.
                If Me.txtJyuNo.TabStop Then
                    objCtrl = Me.txtJyuNo
                Else
                    objCtrl = Me.txtKanseihinCd
                End If
            End If

            ' m_Target is reset before the key fields so no data from a previously loaded slip
            ' carries into the new one.
            m_Target.Initialize()
            With Me.txtDenNo
                .Text = strWork
                ' Modified is cleared after each programmatic assignment so these values do not
                ' count as user edits.
                .Modified = False
            End With
            With Me.txtJyuNo
                .Text = ""
                .Modified = False
            End With
            With Me.txtKanseihinCd
                .Text = ""
                .Modified = False
            End With
            Me.lblKanseihinNm1.Text = ""
            Me.lblKanseihinNm2.Text = ""

            ' The mode switch comes after the fields are reset, so SubChangeMode sees the cleared
            ' key values.
            SubChangeMode(MyMode.Add_1)

        Catch ex As Exception
            Dim objStack As New System.Diagnostics.StackTrace
            Dim objFrame As System.Diagnostics.StackFrame = objStack.GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & _
                            objFrame.GetMethod.ReflectedType.ToString & vbNewLine & _
                            objFrame.GetMethod.Name

        Finally
            ' The inner Try keeps a failure in showing or focusing from stopping the message
            ' display below.
            Try
                '-----------------.
                '   初期カーソル位置
                '-----------------.
                MyBase.Show()
                ' A disabled target cannot take focus, so focus moves to the next control after
                ' pnlKey instead.
                If objCtrl IsNot Nothing AndAlso objCtrl.Enabled Then
                    objCtrl.Focus()
                Else
                    ' pnlKey serves as the starting point, so the cursor lands on the first
                    ' focusable control following the key panel.
                    Com09.SetFocusToNextControl(Me, pnlKey, True, True, True)
                End If
                objCtrl = Nothing
            Catch ex As Exception
                '何もしない
            End Try

            ' Messages from both the numbering call and the Catch block are shown only after the
            ' form is visible and focused.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Enters edit or delete mode; PI_Mode selects which one and is passed straight to
    ''' SubChangeMode.
    ''' </summary>
    Private Sub SubModeEdit_1(ByVal PI_Mode As MyMode)  '修正１

        Dim strMsg As String = ""
        Dim objCtrl As System.Windows.Forms.Control = Nothing  'F5キーによる初期カーソル移動先コントロール

        Try
            ' Key fields and m_Target are cleared only when arriving from a mode other than Edit_1
            ' or Delete_1. Switching between edit and delete therefore keeps the slip number
            ' already typed.
            If m_Mode <> MyMode.Edit_1 AndAlso m_Mode <> MyMode.Delete_1 Then
                m_Target.Initialize()
                With Me.txtDenNo
                    .Text = ""
                    .Modified = False
                End With
                With Me.txtJyuNo
                    .Text = ""
                    .Modified = False
                End With
                With Me.txtKanseihinCd
                    .Text = ""
                    .Modified = False
                End With
                Me.lblKanseihinNm1.Text = ""
                Me.lblKanseihinNm2.Text = ""
            End If

            ' Edit and delete both start by asking for the slip number, so txtDenNo is always the
            ' intended first control.
            objCtrl = Me.txtDenNo
            ' Unlike new mode, no number is issued here; the slip is identified from what the user
            ' enters in txtDenNo.
            SubChangeMode(PI_Mode)

        Catch ex As Exception
            Dim objStack As New System.Diagnostics.StackTrace
            Dim objFrame As System.Diagnostics.StackFrame = objStack.GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & _
                            objFrame.GetMethod.ReflectedType.ToString & vbNewLine & _
                            objFrame.GetMethod.Name

        Finally
            Try
                '-----------------.
                '   初期カーソル位置
                '-----------------.
                MyBase.Show()
                ' Same fallback as new mode: a disabled slip-number box sends focus to the control
                ' after pnlKey.
                If objCtrl IsNot Nothing AndAlso objCtrl.Enabled Then
                    objCtrl.Focus()
                Else
                    Com09.SetFocusToNextControl(Me, pnlKey, True, True, True)
                End If
                objCtrl = Nothing
            Catch ex As Exception
                '何もしない
            End Try

            ' Only exceptions from the Catch block can set strMsg in this routine.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

End Class
