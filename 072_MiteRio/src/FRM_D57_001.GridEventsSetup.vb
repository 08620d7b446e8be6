' Connects the keyboard, mouse and focus events of the FarPoint spread grid and of the editor
' controls that float over its active cell to the form's shared list logic. It also builds the
' grid's named styles, field layout, shortcut keys and header text. The editor key handlers find
' the current record from m_curRow, read its detail-kind cell, and fetch that row's hidden-field
' record from m_SpdHideFldLst. Some keys on certain fields open a lookup dialog and write the
' chosen value back, and any key left unhandled goes on to FncItiranKeyDown. The grid's EnterCell,
' LeaveCell and scroll events show, hide and resize the one current editor, and m_SpdMouseDownFlg
' lets spd1_Enter tell a mouse click from keyboard entry. The setup functions return 0 on success
' and -255 with a message in PO_ErrMsg otherwise, and the F5–F9 overrides route function keys by
' m_Mode.
Partial Public Class FRM_D57_001
    Inherits FRM_COM01_001

    '---------------------------------------------------------------------------------------------------
    '   スプレッドのテキストボックス関連処理
    '---------------------------------------------------------------------------------------------------
#Region "TextBox for spd関連処理(FarPoint使用時にのみ必要な処理)"
    '   【 Enter処理 】
    '※Enter処理・・・ セルをアクティヴにする時、エディタへのフォーカス移動ができないため、
    '                 代わりにアクティブセルにデータをセットする
    '   【 KeyPress処理 】
    '※KeyPress処理・・・ 数値のみ入力可のエディタではSpaceキーを「0」(ゼロ)に変換する
    '   【 KeyDown処理 】
    '※KeyDown処理・・・ エディタ操作(ファンクション、上下左右,Del(Back)キー)時は、共通のキーダウン処理は行わないでおく
    '旧NAME:	txtEditorStr_KeyDown						'NEW>テキスト入力エディタ
    Private Sub txtEditorStr_Cd_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorStr_Cd.KeyDown
        Const ThisMethod As String = R_Header & "txtEditorStr_Cd_KeyDown"

        ' An empty ErrMsg means no error. Only the Catch fills it, and the Finally shows it in a
        ' message box, so an exception here is reported to the user and is not rethrown to the
        ' caller.
        Dim ErrMsg As String = ""
        Dim _Str As String = txtEditorStr_Cd.Text
        Try
            ' Finds the first sheet row of the record holding the current row. The step is DanSuu
            ' rows per record: m_curRow 7 with DanSuu 1 gives 7 - 0 = 7, and with DanSuu 2 it
            ' would give 7 - 1 = 6. SetSpdInfo fixes DanSuu at 1, so here it is always the current
            ' row itself.
            Dim ThisDan As Integer = (m_curRow - (m_curRow Mod m_SpdInfo.DanSuu))
            Dim curState_Editable As Boolean
            Dim curMEISAI_KBN As Integer

            ' Reads the record's detail-kind cell. The row is the record's first row plus the
            ' field's Dan offset, and the column is the field's Retu, both taken from m_SpdInfo.
            curMEISAI_KBN = SpdComm.GetCellValue_Integer(spd1_Main, (ThisDan + m_SpdInfo.Fld(fldId.MEISAI_KBN).Dan), m_SpdInfo.Fld(fldId.MEISAI_KBN).Retu)

            ' The editor's Tag holds the fldId of the field being edited. It is converted back to
            ' an integer to pick which field's cell is checked for editability.
            curState_Editable = SpdComm.GetCellState_Editable(Me.spd1_Main, ThisDan + m_SpdInfo.Fld(CType(txtEditorStr_Cd.Tag, Integer)).Dan, m_SpdInfo.Fld(CType(txtEditorStr_Cd.Tag, Integer)).Retu)
            ' Return, Space and F3 have no action of their own in this editor. They keep whatever
            ' Handled value they arrived with and so go to the shared handler below.
            Select Case e.KeyCode
                Case Keys.Return
                Case Keys.Space
                Case Keys.F3
            End Select

            ' Any key this handler did not claim goes to the shared list key handling. This keeps
            ' grid navigation and function keys working while the editor has focus.
            If e.Handled = False Then
                FncItiranKeyDown(sender, e)
            End If

        Catch ex As Exception
            ' A new StackTrace taken inside the Catch has the current method as frame 0. The
            ' message therefore ends with this handler's declaring type and name after the
            ' exception text.
            Dim _st As New StackTrace()
            Dim _sf As StackFrame = _st.GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine & _sf.GetMethod().ReflectedType.ToString() & vbNewLine & _sf.GetMethod().Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '   【 KeyPress処理 】
    '         ※数値のみ入力可のエディタではSpaceキーを「0」(ゼロ)に変換する
    Private Sub txtEditorStr_Cd_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtEditorStr_Cd.KeyPress
        'txtEditorNum，txtEditorStrエディタ内のKey押下処理
        If CStr(e.KeyChar) = "　" Then 'Space key
            '※スペースの場合、Keydownイベントにて処理する
            e.Handled = True
            ' Handled stops the full-width space (the ideographic space an IME produces) from
            ' being inserted. A plain Space KeyEventArgs is then built and passed straight to the
            ' KeyDown handler, so that character follows the same path as the Space key.
            Dim e_2 As KeyEventArgs = New KeyEventArgs(Keys.Space)
            txtEditorStr_Cd_KeyDown(sender, e_2)
        End If
    End Sub

    '   【 KeyDown処理 】
    '         ※エディタ操作(ファンクション、上下左右,Del(Back)キー)時は、共通のキーダウン処理は行わないでおく
    Private Sub txtEditorStr_Nm_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorStr_Nm.KeyDown
        Const ThisMethod As String = R_Header & "txtEditorStr_Nm_KeyDown"

        Dim ErrMsg As String = ""
        Dim ThisDan As Integer
        Dim MeisaiKbnValue As Integer
        ' Starts as an empty hidden-field record. The lookup below replaces it before any key is
        ' examined.
        Dim objhide As typSpdHideFld = New typSpdHideFld
        Try
            ThisDan = (m_curRow - (m_curRow Mod m_SpdInfo.DanSuu))

            MeisaiKbnValue = SpdComm.GetCellValue_Integer(spd1_Main, (ThisDan + m_SpdInfo.Fld(fldId.MEISAI_KBN).Dan), m_SpdInfo.Fld(fldId.MEISAI_KBN).Retu)
            ' Takes the hidden-field record for the row from m_SpdHideFldLst, using the row's
            ' detail-kind value as the key or index. The supplier code used by the search comes
            ' from this record, not from a visible cell.
            objhide = m_SpdHideFldLst.Item(MeisaiKbnValue)

            Dim curState_Editable As Boolean
            curState_Editable = SpdComm.GetCellState_Editable(Me.spd1_Main, ThisDan + m_SpdInfo.Fld(CType(txtEditorStr_Nm.Tag, Integer)).Dan, m_SpdInfo.Fld(CType(txtEditorStr_Nm.Tag, Integer)).Retu)


            Select Case e.KeyCode
                ' F4 and Space both start the supplier search, but only while the editor is on the
                ' supplier-name field. On other fields these keys fall through to the shared
                ' handler.
                Case Keys.F4, Keys.Space
                    'NEW>項目名称に退避
                    Select Case CType(txtEditorStr_Nm.Tag, Integer)
                        Case fldId.SIIRESAKI_NM '仕入先コード
                            ' The search runs only for rows whose hidden record has a non-zero
                            ' detail kind. For a zero kind the key is left unhandled and goes to
                            ' FncItiranKeyDown.
                            If objhide.MEISAI_KBN <> 0 Then
                                ' Handled is set before the dialog opens. So even a cancelled
                                ' search keeps the key from reaching the shared handler.
                                e.Handled = True
                                ' Opens the supplier search, starting from the row's hidden
                                ' supplier code, with the in-use filter and m_sKnskInitJigyouCd.
                                ' The code treats a 0 result as a selection and then reads the
                                ' chosen record from FK02.gusrFK02_Sirsk.
                                If FK02.FK02_Search_Sirsk(objhide.SIRSK_CD, True, FK02.FK02Siyokbn.SiyoOn, m_sKnskInitJigyouCd) = 0 Then
                                    '   仕入先マスタの検索
                                    m_MeisaiInput_Sirsk = FK02.gusrFK02_Sirsk
                                    ' The chosen supplier is kept in m_MeisaiInput_Sirsk, and its
                                    ' SIRSK_RM field is the text shown in the editor.
                                    txtEditorStr_Nm.Text = m_MeisaiInput_Sirsk.SIRSK_RM
                                    ' Modified is raised only for the CellUpdateFromEditor call
                                    ' and cleared right after it. This leaves the editor
                                    ' unmodified once the cell holds the new text.
                                    txtEditorStr_Nm.Modified = True

                                    ' Nothing is passed as the control argument here, whereas
                                    ' pnlBd_Spd_Leave passes Me.ActiveControl.
                                    CellUpdateFromEditor(Nothing)
                                    txtEditorStr_Nm.Modified = False

                                End If
                            End If
                    End Select
                ' Delete or Back on the supplier-name field clears the chosen supplier. It acts
                ' only when the row kind is non-zero and the editor is not already empty;
                ' otherwise the key goes on to the shared handler.
                Case Keys.Delete, Keys.Back
                    Select Case CType(txtEditorStr_Nm.Tag, Integer)
                        Case fldId.SIIRESAKI_NM
                            If objhide.MEISAI_KBN <> 0 AndAlso txtEditorStr_Nm.Text <> "" Then
                                e.Handled = True
                                ' Resets the form-level supplier record as well as the editor
                                ' text, so the previous selection no longer lingers behind an
                                ' empty cell.
                                m_MeisaiInput_Sirsk.Initialize()
                                txtEditorStr_Nm.Text = ""
                                txtEditorStr_Nm.Modified = True

                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                            End If
                    End Select
                ' Return, F and F3 get no action of their own here and reach FncItiranKeyDown
                ' unless already handled.
                Case Keys.Return, Keys.F, Keys.F3
            End Select

            If e.Handled = False Then
                FncItiranKeyDown(sender, e)
            End If

        Catch ex As Exception
            Dim _st As New StackTrace()
            Dim _sf As StackFrame = _st.GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine & _sf.GetMethod().ReflectedType.ToString() & vbNewLine & _sf.GetMethod().Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

    '---------------------------------------------------------------------------------------------------
    '   【gcNumber】
    '       エディタでデータを操作した後 → 「アクティヴセルに値を反映」する
    '            エディタのなかでEnter以外の方向キーを押下した場合も処理する
    '      エディタでEnterキー押下    → セル位置を動かし、「新しいアクティベートセルに値を反映」する
    '---------------------------------------------------------------------------------------------------
#Region "NumberBox for spd関連処理"
    '
    'NEW>gcNumber関連処理
    '
    '   【 KeyDown処理 】
    '※KeyDown処理・・・ エディタ操作(ファンクション、上下左右,Del(Back)キー)時は、共通のキーダウン処理は行わないでおく

    Private Sub txtEditorNum_KeyDown(sender As Object, e As KeyEventArgs) _
        Handles txtEditorNum.KeyDown, txtEditorNum.KeyDownArrow 'カーソルキー処理をさせるためイベント追加
        Const ThisMethod As String = R_Header & "txtEditorNum_KeyDown"

        Dim ErrMsg As String = ""
        Dim ThisDan As Integer
        Dim _shinHCD As String = ""
        Dim MeisaiKbnValue As Integer = 0
        Dim objhide As typSpdHideFld = New typSpdHideFld
        Try
            ' Same record-start calculation as in the text editors. It is needed to reach the
            ' detail-kind cell of the current record.
            ThisDan = (m_curRow - (m_curRow Mod m_SpdInfo.DanSuu))
            MeisaiKbnValue = SpdComm.GetCellValue_Integer(spd1_Main, (ThisDan + m_SpdInfo.Fld(fldId.MEISAI_KBN).Dan), m_SpdInfo.Fld(fldId.MEISAI_KBN).Retu)
            ' The hidden-field record supplies the item code for both price lookups and the detail
            ' kind that decides whether they run at all.
            objhide = m_SpdHideFldLst.Item(MeisaiKbnValue)


            Select Case e.KeyCode
                ' Delete and Back never set Handled here, so after the sign step they still go
                ' through FncItiranKeyDown.
                Case Keys.Delete, Keys.Back
                    With txtEditorNum
                        ' Acts only when the selection covers the whole text, meaning the user is
                        ' erasing the entire value rather than one digit.
                        If .SelectedText = .Text Then
                            Select Case CType(txtEditorNum.Tag, Integer)
                                ' For these amount fields, which may hold negative values,
                                ' ValueSign is put back to 0 when the whole value is erased.
                                Case fldId.HIKIUUKINGAKU, fldId.HIKIUUKINGAKU_SUM, fldId.ZEIGAKU '負号対応
                                    If .ValueSign <> 0 Then .ValueSign = 0
                            End Select
                        End If
                    End With

                ' Space and F4 on the unit-price field open the sales price lookup. This happens
                ' only for rows of the Messon or Zenson detail kind; for any other kind, or any
                ' other field, the key falls through.
                Case Keys.Space, Keys.F4
                    '「Space」「F4」キー押下時の処理
                    '単価検索
                    If objhide.MEISAI_KBN = enmMeisaiKbn.Messon Or objhide.MEISAI_KBN = enmMeisaiKbn.Zenson Then                  '明細区分がラインアイテムの場合
                        Select Case CType(txtEditorNum.Tag, Integer)
                            Case fldId.Tanka                                '単価
                                ' Handled is set before the dialog, so the key is consumed even if
                                ' the lookup is cancelled.
                                e.Handled = True

                                Dim ReturnVal As Decimal = 0
                                Dim HIN_CD As String
                                Dim _frmObj01 As Form

                                ' The item code comes from the row's hidden record rather than
                                ' from a visible cell.
                                HIN_CD = objhide.HIN_CD

                                '   単価を検索
                                '   販売検索
                                _frmObj01 = Me
                                ' Passes this form as owner, the shared argument object
                                ' MDL_Main.g_FK08UriTnkArg, the item code and a fixed Messon
                                ' category. The price comes back through ReturnVal, and a 0 result
                                ' is treated as a pick.
                                If FK08.ShowUriTnkBox_Hanbai(_frmObj01, MDL_Main.g_FK08UriTnkArg, HIN_CD, FKDef.genmHinSyuBnr.Messon, ReturnVal) = 0 Then
                                    ' Writes only when the editor is empty or holds a different
                                    ' price. If the editor has 120 and the lookup returns 120
                                    ' nothing changes; if it returns 150 the value becomes 150.
                                    If Not txtEditorNum.Value.HasValue OrElse txtEditorNum.Value.Value <> ReturnVal Then
                                        With txtEditorNum
                                            .Value = ReturnVal
                                            .Modified = True
                                        End With
                                        txtEditorNum.Modified = False
                                    End If
                                End If
                        End Select
                    End If

                ' F3 on the unit-price field opens the sales reference search instead. It uses the
                ' same Messon/Zenson gate and likewise consumes the key.
                Case Keys.F3
                    '「F3」キー押下時の処理
                    If objhide.MEISAI_KBN = enmMeisaiKbn.Messon Or objhide.MEISAI_KBN = enmMeisaiKbn.Zenson Then    '明細区分がラインアイテムの場合
                        Select Case CType(txtEditorNum.Tag, Integer)
                            Case fldId.Tanka                                '単価
                                e.Handled = True

                                Dim strHIN_CD As String
                                Dim ReturnVal As Decimal = 0                '「単価」

                                Dim objSel As FK18Uri.gtypFK18UriInfo = New FK18Uri.gtypFK18UriInfo
                                ' The selection record is reset before its fields are filled, so
                                ' values not set below stay at their initialized state.
                                objSel.Initialize()                         '情報初期化

                                strHIN_CD = objhide.HIN_CD

                                ' Customer code and name come from the header text boxes. The two
                                ' name lines are trimmed and joined with one space, so "Name1 "
                                ' and " Name2" become "Name1 Name2".
                                objSel.TOKSK_CD = Trim(txtTokskCd.Text)                 '「取引先コード」
                                objSel.TOKSK_NM = Trim(txtTokskNm1.Text) & " " &
                                                  Trim(txtTokskNm2.Text)
                                objSel.HIN_CD = strHIN_CD
                                ' The item-kind code sent to the search depends on the row kind:
                                ' "051" for Messon and "052" for every other row that passed the
                                ' gate, which here means Zenson.
                                If objhide.MEISAI_KBN = enmMeisaiKbn.Messon Then
                                    objSel.HIN_SYU_CD = "051"
                                Else
                                    objSel.HIN_SYU_CD = "052"
                                End If

                                ' The reference search is limited to normal lines and to the
                                ' sales-only target.
                                objSel.GYO_SYU_FL = FKDef.genmGyoSyuFl.NrmLine                '「行種別フラグ」
                                objSel.ChkTarget = FK18Uri.genmchkTarget.UriOnly             '「対象入力区分(送状入力用)」
                                '       単価を検索
                                Dim _frmObj As Form
                                _frmObj = Me
                                ' ShowSansyo receives this form as owner and returns the chosen
                                ' price through ReturnVal. A 0 result is treated as a selection,
                                ' and the value is then written only if it differs from the
                                ' editor's.
                                If FK18Uri.ShowSansyo(objSel, _frmObj, ReturnVal) = 0 Then

                                    '   検索した「単価」を画面にセット
                                    If Not txtEditorNum.Value.HasValue OrElse txtEditorNum.Value.Value <> ReturnVal Then
                                        With txtEditorNum
                                            .Value = ReturnVal
                                            .Modified = True
                                        End With
                                        txtEditorNum.Modified = False
                                    End If
                                End If
                        End Select
                    End If
            End Select

            ' Keys not claimed above, including Delete, Back and arrow keys from KeyDownArrow, go
            ' to the shared list key handling.
            If e.Handled = False Then
                FncItiranKeyDown(sender, e)
            End If

        Catch ex As Exception
            Dim _st As New StackTrace()
            Dim _sf As StackFrame = _st.GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine & _sf.GetMethod().ReflectedType.ToString() & vbNewLine & _sf.GetMethod().Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

#Region "Combo関連処理"
    ''' <summary>
    ''' Has no Handles clause, so it runs only for combos it is attached to with AddHandler.
    ''' </summary>
    Private Sub cboEditableType_KeyPress(sender As Object, e As KeyPressEventArgs)
        ' Only the full-width space is intercepted. Handled keeps it out of the text, and the
        ' drop-down is toggled instead.
        If CStr(e.KeyChar) = "　" Then
            e.Handled = True
            ' The sender is cast to Ctl_GcColorCombo, which throws if it is any other type. An
            ' open list closes and a closed one opens.
            With CType(sender, Ctl_GcColorCombo)
                .DroppedDown = Not (.DroppedDown)
            End With
        End If
    End Sub
#End Region

    '---------------------------------------------------------------------------------------------------
    '   スプレッドコントロールイベント
    '---------------------------------------------------------------------------------------------------
#Region "スプレッドコントロールイベント"

    '   【全般】
    '       ・各スプレッドコントロールのイベントより呼び出されるスプレッド関連処理を実装する
    '               spdY01_ButtonClick・・・ マウスクリックされるイベント
    '        ※マウスクリックで内容が変わるような場合に使用する
    Private Sub spd1_ButtonClicked(sender As System.Object, e As FarPoint.Win.Spread.EditorNotifyEventArgs) _
        Handles spd1.ButtonClicked
        Const ThisMethod As String = R_Header & "spd1_ButtonClicked"

        Dim tmpFldIdx As Integer
        Dim tmpHdlIdx As Integer
        ' Maps the clicked row and column through m_SpdInfo to a field id and a second index. That
        ' second index is what the per-field input routines receive.
        SpdComm2.GetSpdFldIdx(m_SpdInfo, e.Row, e.Column, tmpFldIdx, tmpHdlIdx)

        ' Only the processed-check and SEQ_CHK fields react to button clicks. After either one
        ' changes, ChangeKosinBtnStateToCanUse is called; other fields' clicks are ignored.
        Select Case tmpFldIdx
            Case fldId.SYORI_SUMI_CHK
                SpdInput_On_SyoriSumiChk(tmpHdlIdx)
                Call ChangeKosinBtnStateToCanUse()
            Case fldId.SEQ_CHK
                SpdInput_On_SeqChk(tmpHdlIdx)
                Call ChangeKosinBtnStateToCanUse()
        End Select
    End Sub

    Private Sub spd1_EnabledChanged(sender As System.Object, e As System.EventArgs) _
        Handles spd1.EnabledChanged

    End Sub

    Private Sub spd1_CellClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles spd1.CellClick
        Const ThisMethod As String = R_Header & "spd1_CellClick"

        Dim ErrMsg As String = ""
        Try

        Catch ex As Exception
            Dim _st As New StackTrace()
            Dim _sf As StackFrame = _st.GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine & _sf.GetMethod().ReflectedType.ToString() & vbNewLine & _sf.GetMethod().Name
        Finally
            If ErrMsg <> "" Then MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    'スプレッドがフォーカスを得たタイミングで発生
    Private Sub spd1_Enter(sender As Object, e As EventArgs) Handles spd1.Enter
        ' m_SpdMouseDownFlg is set by spd1_MouseDown. When it is False, focus arrived some other
        ' way, such as Tab, and is forwarded to the editor of the active cell.
        If m_SpdMouseDownFlg = False Then                                   'マウスクリック以外(タブキーによる遷移の場合)は、エディタをフォーカスする
            If m_curEditor IsNot Nothing Then
                ' A hidden or disabled editor cannot take focus, so in that case focus stays on
                ' the grid itself.
                If m_curEditor.Visible AndAlso m_curEditor.Enabled Then     'アクティブセル位置に対応するエディタが可視かつ入力可能であればエディタをフォーカスする
                    m_curEditor.Focus()
                End If
            End If
        End If
        ' The flag is cleared on every entry, so one mouse press cannot make a later keyboard
        ' entry look like a click.
        m_SpdMouseDownFlg = False
    End Sub

    'セルがアクティブになった時に発生
    Private Sub spd1_EnterCell(sender As Object, e As FarPoint.Win.Spread.EnterCellEventArgs) Handles spd1.EnterCell
        m_SpdMouseDownFlg = False
        ' Every cell change places the editor over the new cell. Together with spd1_LeaveCell
        ' hiding it, this keeps a single editor following the active cell.
        Call ShowEditor(e.Row, e.Column, True, False)
    End Sub

    Private Sub spd1_KeyDown(sender As Object, e As KeyEventArgs) Handles spd1.KeyDown
        ' Keys pressed while the grid itself has focus take the same shared path as keys the
        ' editors leave unhandled.
        FncItiranKeyDown(sender, e)
    End Sub

    Private Sub spd1_LeaveCell(sender As Object, e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles spd1.LeaveCell
        m_SpdMouseDownFlg = False
        ' Hides the editor of the cell being left before spd1_EnterCell shows the one for the next
        ' cell.
        Call HideEditor(True)
    End Sub

    Private Sub spd1_LeftChange(sender As Object, e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles spd1.LeftChange
        If m_curEditor IsNot Nothing Then
            ' On horizontal scrolling the editor is resized only when the current column is
            ' outside the frozen area, since frozen columns do not move. With FrozenColumnCount 2,
            ' m_curCol 1 keeps its size and m_curCol 5 is resized.
            If m_curCol >= spd1_Main.FrozenColumnCount Then
                Call ResizeEditor()
            End If
        End If
    End Sub

    'スプレッド上でマウスボタンが押されたときに発生
    Private Sub spd1_MouseDown(sender As Object, e As MouseEventArgs) Handles spd1.MouseDown
        ' Read and cleared by spd1_Enter, and also cleared by spd1_EnterCell and spd1_LeaveCell.
        Me.m_SpdMouseDownFlg = True
    End Sub

    Private Sub spd1_TopChange(sender As Object, e As FarPoint.Win.Spread.TopChangeEventArgs) Handles spd1.TopChange
        If m_curEditor IsNot Nothing Then
            ' The vertical counterpart: the editor is resized only when the current row is below
            ' the frozen rows, which stay in place while scrolling.
            If m_curRow >= spd1_Main.FrozenRowCount Then
                Call ResizeEditor()
            End If
        End If
    End Sub

#End Region

    '---------------------------------------------------------------------------------------------------
    '   パネルイベント
    '---------------------------------------------------------------------------------------------------
#Region "パネルイベント"
    '--------------------------------------------------------------------------------------
    '   「pnlBd_Spd」パネルがフォーカスを得たタイミングでの処理
    '--------------------------------------------------------------------------------------
    Private Sub pnlBd_Spd_Enter(sender As Object, e As EventArgs) Handles pnlBd_Spd.Enter
        '項目説明の出力
        Call ShowSetumei("", m_curRow, m_curCol)
    End Sub

    '--------------------------------------------------------------------------------------
    '   「pnlBd_Spd」パネルがフォーカスを失ったタイミングでの処理
    '--------------------------------------------------------------------------------------
    Private Sub pnlBd_Spd_Leave(sender As Object, e As EventArgs) Handles pnlBd_Spd.Leave
        ' When focus leaves the grid panel, the editor's pending value is written back to its
        ' cell. The control that is active at that moment is passed in.
        Call CellUpdateFromEditor(Me.ActiveControl)
    End Sub
#End Region

    Protected Overrides Sub SubF5Syori()
        ' Only the *_2 modes commit data. In any other mode F5 does nothing.
        Select Case m_Mode
            Case MyMode.Add_2 : Call SubDataInsert()                    'REMARK>データの新規保存処理実行(SQLServerを更新)
            Case MyMode.Edit_2 : Call SubDataUpdate()                   'REMARK>データの更新保存処理実行(SQLServerを更新)
            Case MyMode.Delete_2 : Call SubDataDelete()                 'REMARK>データの削除保存処理実行(SQLServerを更新)
        End Select
    End Sub

    Protected Overrides Sub SubF6Syori()
        Call SubModeInit()                                              'REMARK>一覧モードの初期化
    End Sub

    Protected Overrides Sub SubF7Syori()
        Call SubModeAdd_1()                                             'REMARK>データ新規モードの立ち上げ
    End Sub

    ''' <summary>
    ''' F8 and F9 share SubModeEdit_1 and differ only in the mode passed: Edit_1 for editing,
    ''' Delete_1 for deletion.
    ''' </summary>
    Protected Overrides Sub SubF8Syori()
        Call SubModeEdit_1(MyMode.Edit_1)                               'REMARK>データ編集モードの立ち上げ
    End Sub

    Protected Overrides Sub SubF9Syori()
        Call SubModeEdit_1(MyMode.Delete_1)                             'REMARK>データ削除モードの立ち上げ
    End Sub

    Protected Overrides Sub SubF10Syori()
    End Sub

    Protected Overrides Sub SubF11Syori()
    End Sub


    '---------------------------------------------------------------------------------------------------
    '   共通関数
    '---------------------------------------------------------------------------------------------------
#Region "共通関数"

    '---------------------------------------------------------------------------------------------------
    '   コントロールのプロパティを設定する
    '---------------------------------------------------------------------------------------------------
    Private Sub SetNrmCtlProperty()
        With txtSeibiUriNo
            ' Both number fields get Format "9", a disabled IME and a 9-character limit.
            .Format = "9" : .ImeMode = Windows.Forms.ImeMode.Disable : .MaxLength = 9 'gcFm_NumPrimaryKeyと処理構造上統一化するため、maxlength=9追加
        End With

        With txtKensyuNo
            .Format = "9" : .ImeMode = Windows.Forms.ImeMode.Disable : .MaxLength = 9       'gcFm_NumPrimaryKeyと処理構造上統一化するため、maxlength=9追加
        End With

        ' Customer and site names each allow up to 100 characters per line.
        txtTokskNm1.MaxLength = 100
        txtTokskNm2.MaxLength = 100
        txtGenbaNm1.MaxLength = 100
        txtGenbaNm2.MaxLength = 100

        With txtUriYmd
            '日付処理見直し（全問）
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        txtTanCd.MaxLength = 4                                          '20180705 課題no21

        '--KeyDownｲﾍﾞﾝﾄを奪われないようにする
        InitChildCtrlAllowDrop(New Control() {grpKey})
        InitChildCtrlAllowDrop(New Control() {grpHd})
    End Sub
    '---------------------------------------------------------------------------------------------------
    '   スタティックコンボの値設定
    '旧NAME: SetStaticCombo()
    '---------------------------------------------------------------------------------------------------
    Private Function SetStaticCombo(ByRef PO_ErrMsg As String) As Integer
        Const ThisMethod As String = R_Header & "SetStaticCombo"

        ' rtn starts at -255, so any path that does not reach rtn = 0 reports failure to the
        ' caller.
        Dim rtn As Integer = -255
        Try
            PO_ErrMsg = ""
            ' No combo values are set here, so the function returns 0 unless the assignment itself
            ' throws.
            rtn = 0                                                         '▼関数の正常終了を表す値

        Catch ex As Exception
            Dim _st As New StackTrace()
            Dim _sf As StackFrame = _st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _sf.GetMethod().ReflectedType.ToString() & vbNewLine & _sf.GetMethod().Name
        End Try

        Return rtn
    End Function

    '--------------------------------------------------------------------------------------------------
    '   スプレッドの「スタイル」を設定する
    'REMARK>gcFm_TextBox_for_Spd内「fn_SpdFlexSettingForFundamental」で共通処理「SetCommonStyle」を実施する
    '       汎用的な「スタイル設定」関数が無い為、スタイル設定処理を実装する
    '---------------------------------------------------------------------------------------------------
    Private Function SpdMakeNamedStyle(ByRef PO_ErrMsg As String) As Integer
        Const ThisMethod As String = R_Header & "SpdMakeNamedStyle"

        Dim rtn As Integer = -255
        Try
            PO_ErrMsg = ""

            'チェックボックスタイプのスタイル登録
            Dim Result As Integer = SpdComm.AddNamedStyle_CheckBox(spd1, C_STYLENAME_CHK, PO_ErrMsg, False, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center)     'SpdComm名前空間の関数
            If Result <> 0 Then GoTo Err_Rtn                                'SpdCommon,SpdComm名前空間の関数内、戻り値の制御を統一化

            'ﾃｷｽﾄ(左)タイプのスタイル登録
            Result = SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center, "")
            If Result <> 0 Then GoTo Err_Rtn                                'SpdCommon,SpdComm名前空間の関数内、戻り値の制御を統一化

            'ﾃｷｽﾄ(中央)タイプのスタイル登録
            Result = SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_MID, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center, "")
            If Result <> 0 Then GoTo Err_Rtn                                'SpdCommon,SpdComm名前空間の関数内、戻り値の制御を統一化

            'ﾃｷｽﾄ(右)タイプのスタイル登録
            Result = SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_RIGHT, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, "")
            If Result <> 0 Then GoTo Err_Rtn                                'SpdCommon,SpdComm名前空間の関数内、戻り値の制御を統一化

            '日付タイプのスタイル登録
            Result = SpdComm.AddNamedStyle_DateTime(spd1, C_STYLENAME_YMD, PO_ErrMsg, FarPoint.Win.Spread.CellType.DateTimeFormat.ShortDate, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center)     'SpdComm名前空間の関数
            If Result <> 0 Then GoTo Err_Rtn                                'SpdCommon,SpdComm名前空間の関数内、戻り値の制御を統一化

            '金額フォーマット
            Result = SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_KIN, 0, -99999999999, 99999999999, True, PO_ErrMsg,
                                                        True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional)
            If Result <> 0 Then GoTo Err_Rtn                                'SpdCommon,SpdComm名前空間の関数内、戻り値の制御を統一化

            '数量整数フォーマット
            Result = SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER, 0, -999999999, 999999999, False, PO_ErrMsg,
                                                        True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional)
            If Result <> 0 Then GoTo Err_Rtn                                'SpdCommon,SpdComm名前空間の関数内、戻り値の制御を統一化

            '数量フォーマット
            Result = SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, -9999999, 9999999, True, PO_ErrMsg,
                                                        True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional)
            If Result <> 0 Then GoTo Err_Rtn                                'SpdCommon,SpdComm名前空間の関数内、戻り値の制御を統一化
            '重量フォーマット
            Result = SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP, -9999999, 9999999, True, PO_ErrMsg,
                                                        True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional)
            If Result <> 0 Then GoTo Err_Rtn                                'SpdCommon,SpdComm名前空間の関数内、戻り値の制御を統一化
            '単価フォーマット
            Result = SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, -999999999, 999999999, True, PO_ErrMsg,
                                                        True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.UseRegional)
            If Result <> 0 Then GoTo Err_Rtn                                'SpdCommon,SpdComm名前空間の関数内、戻り値の制御を統一化


            rtn = 0                                                         '▼関数の正常終了を表す値
            ' Exit Function returns the function's own implicit result, which is still its default
            ' 0. Success therefore reaches the caller as 0 without passing through Return rtn.
            Exit Function

' Reached only by GoTo from a failed registration. Control leaves the Try and returns rtn, which
' is still -255.
Err_Rtn:

        Catch ex As Exception
            Dim _st As New StackTrace()
            Dim _sf As StackFrame = _st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _sf.GetMethod().ReflectedType.ToString() & vbNewLine & _sf.GetMethod().Name
        End Try

        Return rtn
    End Function

    '---------------------------------------------------------------------------------------------------
    '   スプレッドの「項目情報」を設定する
    '旧NAME:	SetSpdFldInfo
    '---------------------------------------------------------------------------------------------------
    Private Function SetSpdInfo(ByRef PO_ErrMsg As String) As Integer
        Const ThisMethod As String = R_Header & "SetSpdInfo"

        Dim rtn As Integer = -255
        Try
            PO_ErrMsg = ""
            ' m_SpdInfo is shared form state: the editor handlers and spd1_ButtonClicked read the
            ' Dan and Retu of each field from it, so it must be filled before the grid is used.
            With m_SpdInfo
                '--------------------
                '２次元インデックス
                '   １次元目   ・・・  「データ行(=レコード)」単位
                .DanSuu = 1                                                 'REMARK>「１」固定

                '--------------------
                '項目数
                '   ・列構成は同一に保つように作成すること
                '   ・横配置グループ(列単位)の項目(表示されるコントロール)を連番で定義すること
                '   ・tag用に0番は「キー項目」とすることが望ましい
                .ColCnt_Dsp = 0         'REMARK>初期化('複数フィールド'の項目数を加算していく)
                .ColCnt_All = 0         'REMARK>初期化('全フィールド'の項目数を加算していく)
                ' The field counts come from marker members of fldId. Visible fields are the
                ' members before dspFldCnt, and hidden ones run from SIKIRICHK up to AllFldCnt.
                .FldCnt_Dsp = fldId.dspFldCnt                           '表示項目数
                .FldCnt_All = fldId.AllFldCnt                           '全項目数

                '項目情報の動的再定義(１次元目)
                ReDim .Fld(.FldCnt_All - 1)                             '０から「全フィールド数－１」までの記憶域を確保する

                'スペース時共通初期値
                .BlankCellStyleNm = C_STYLENAME_TEXT                    'スプレッドセルのスタイル名
                .BlankCellValue = ""                                    'スプレッドセルの値
                '--------------------
                '項目情報の定義
                '（但し値が通常値と異なるときは，その項目のところだけで変更の定義をする）
                Dim IntFld As Integer
                Dim IntDan As Integer
                ' Each visible field gets Dan 0 and its own column from 0 to 8 in one row. An enum
                ' member without a layout case here hits Case Else and aborts with a message.
                For IntFld = fldId.SYORI_SUMI_CHK To fldId.dspFldCnt - 1     'キー項目
                    With .Fld(IntFld)                                   '項目情報

                        Call .Initialize()                              '項目情報の初期化処理
                        '   (1)基本フィールド情報

                        .Nm = CType(IntFld, fldId).ToString()           '項目参照名
                        .IsDisp = True                                  '表示するか？
                        .IsSkip = False                                 '入力スキップするか？
                        .CanEditAsNewRow = False                        '新規入力行で編集可能な項目であるか？

                        '   (2)個別フィールド情報
                        Select Case IntFld
                            Case fldId.SYORI_SUMI_CHK                   '処理済チェックボックス 
                                .Retu = 0
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT         'スプレッドセルのスタイル
                                .ValueAsNewRow = ""                     '新規入力行での初期値
                            Case fldId.SEQ_CHK                   '連番
                                .Retu = 1
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT         'スプレッドセルのスタイル
                                .ValueAsNewRow = ""                     '新規入力行での初期値
                            Case fldId.HINBAN                   '品番
                                .Retu = 2
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT         'スプレッドセルのスタイル
                                .ValueAsNewRow = ""                     '新規入力行での初期値
                            Case fldId.HINMEI                   '品名
                                .Retu = 3
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT         'スプレッドセルのスタイル
                                .ValueAsNewRow = ""                     '新規入力行での初期値

                            Case fldId.HOJYOSETSU
                                .Retu = 4
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT         'スプレッドセルのスタイル
                                .ValueAsNewRow = ""                     '新規入力行での初期値

                            Case fldId.SYOZAI_CD                   '商材コード
                                .Retu = 5
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT         'スプレッドセルのスタイル
                                .ValueAsNewRow = ""                     '新規入力行での初期値

                            Case fldId.SYOZAI_NM                   '商材名
                                .Retu = 6
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT         'スプレッドセルのスタイル
                                .ValueAsNewRow = ""                     '新規入力行での初期値

                            Case fldId.COLOR_CD                   'カラーコード
                                .Retu = 7
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT         'スプレッドセルのスタイル
                                .ValueAsNewRow = ""                     '新規入力行での初期値

                            Case fldId.COLOR_NM                   'カラー名称
                                .Retu = 8
                                .Dan = 0
                                .CellStyleNm = C_STYLENAME_TEXT         'スプレッドセルのスタイル
                                .ValueAsNewRow = ""                     '新規入力行での初期値

                            Case Else
                                PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbNewLine &
                                            "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                                GoTo Err_Rtn
                        End Select
                    End With

                    '列数ｶｳﾝﾄ
                    If m_SpdInfo.Fld(IntFld).Retu + m_SpdInfo.Fld(IntFld).ColSpan > m_SpdInfo.ColCnt_Dsp Then
                        m_SpdInfo.ColCnt_Dsp = m_SpdInfo.Fld(IntFld).Retu + m_SpdInfo.Fld(IntFld).ColSpan
                        ' During the visible loop ColCnt_All is kept equal to ColCnt_Dsp. Only the
                        ' hidden loop below extends it past the visible columns.
                        m_SpdInfo.ColCnt_All = m_SpdInfo.Fld(IntFld).Retu + m_SpdInfo.Fld(IntFld).ColSpan
                    End If
                Next IntFld

                ' Hidden fields start in the first column after the visible ones. DanOld starts at
                ' -1, so the first field gets Dan 0 without moving the column, and each later
                ' field moves one column right.
                Dim RtOld As Integer = m_SpdInfo.ColCnt_Dsp
                Dim DanOld As Integer = -1
                For IntFld = fldId.SIKIRICHK To fldId.AllFldCnt - 1         '非表示キー項目
                    DanOld = DanOld + 1
                    If DanOld > 0 Then
                        DanOld = 0
                        RtOld = RtOld + 1
                    End If

                    With .Fld(IntFld)                                   '項目情報
                        Call .Initialize()                              '項目情報の初期化処理
                        '   (1)基本フィールド情報
                        .Nm = CType(IntFld, fldId).ToString()           '項目参照名
                        .Retu = RtOld                                   '開始列番号(0始まり)
                        .Dan = DanOld                                   '開始段数(0始まり)(1つのセルのなかは改行なし)
                        .IsDisp = False                                 '表示するか？
                        .IsSkip = True                                  '入力スキップするか？
                        .CanEditAsNewRow = False                        '新規入力行で編集可能な項目であるか？

                        '   (2)個別フィールド情報
                        If IntFld = fldId.SIKIRICHK Then
                            .CellStyleNm = C_STYLENAME_INTEGER          'スプレッドセルのスタイル
                            .ValueAsNewRow = 0                          '新規入力行での初期値

                        Else
                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbNewLine &
                                        "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"
                            GoTo Err_Rtn
                        End If
                    End With

                    ' Each hidden field occupies one column, so ColCnt_All becomes its Retu + 1.
                    ' With 9 visible columns, SIKIRICHK sits at column 9 and ColCnt_All becomes
                    ' 10.
                    If m_SpdInfo.Fld(IntFld).Retu + 1 > m_SpdInfo.ColCnt_All Then
                        m_SpdInfo.ColCnt_All = m_SpdInfo.Fld(IntFld).Retu + 1
                    End If
                Next IntFld
            End With

            rtn = 0                                                         '▼関数の正常終了を表す値
            ' As in SpdMakeNamedStyle, Exit Function returns the implicit default 0 rather than
            ' rtn, and success is reported as 0.
            Exit Function
' Both mismatch branches jump here and return -255 with the message already placed in PO_ErrMsg.
Err_Rtn:
        Catch ex As Exception
            Dim _st As New StackTrace()
            Dim _sf As StackFrame = _st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _sf.GetMethod().ReflectedType.ToString() & vbNewLine & _sf.GetMethod().Name
        End Try
        Return rtn
    End Function

    '---------------------------------------------------------------------------------------------------
    '   ショートカットキーを設定する
    '---------------------------------------------------------------------------------------------------
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        Const ThisMethod As String = R_Header & "SetShortcutsAll"

        Dim rtn As Integer = -255
        ' The list is cleared and left empty, so SetShortcuts receives a zero-length array of
        ' names.
        Dim lstEnabled As New List(Of String)
        Try
            PO_ErrMsg = ""
            With lstEnabled
                .Clear()
            End With

            'ショートカットキー設定
            Call CtlDef.SetShortcuts(Me, GcShortcut1, lstEnabled.ToArray(), False)

            rtn = 0                                                         '▼関数の正常終了を表す値

        Catch ex As Exception
            Dim _st As New StackTrace()
            Dim _sf As StackFrame = _st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _sf.GetMethod().ReflectedType.ToString() & vbNewLine & _sf.GetMethod().Name
        End Try
        Return rtn
    End Function

    '---------------------------------------------------------------------------------------------------
    '   見出し文字の設定
    '---------------------------------------------------------------------------------------------------
    '--------------------------------------------------------------------------------------
    '   見出し文字設定(伝票機能，見出し機能による見出し設定)
    '旧NAME:	DispSetting_By_DenpyoKinou
    '--------------------------------------------------------------------------------------
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer
        Const ThisMethod As String = R_Header & "DispSetting_By_DenpyoKinou"

        Dim rtn As Integer = -255
        Try
            PO_ErrMsg = ""

            ' Sets the first column-header row of column 4, which is where SetSpdInfo places the
            ' HOJYOSETSU field, from the shared FK01.gstrKIKAKU_TITLE text.
            Me.spd1_Main.ColumnHeader.Cells(0, 4).Value = FK01.gstrKIKAKU_TITLE    'REMARK>スプレッドの「規格サイズ[W]」項目の見出し設定
            rtn = 0                                                         '▼関数の正常終了を表す値

        Catch ex As Exception
            Dim _st As New StackTrace()
            Dim _sf As StackFrame = _st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _sf.GetMethod().ReflectedType.ToString() & vbNewLine & _sf.GetMethod().Name
        End Try
        Return rtn
    End Function


#End Region

End Class
