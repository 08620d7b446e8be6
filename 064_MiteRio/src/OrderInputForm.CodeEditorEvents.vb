' Keyboard handlers for the two text editors that open over cells of spd1_Main turn Space, F4,
' Enter, F1, Delete, Backspace and Ctrl+F into lookups, copies and clears for the cell being
' edited. Each handler branches first on the key and then on the editor's Tag, which is the field
' index into m_SpdInfo.Fld. A lookup calls an FK02 search routine and copies the chosen record
' from a shared FK02 result into one of the form's m_MeisaiInput_* holders. It then puts the code
' or name into the editor and pushes it to the cell with CellUpdateFromEditor. Keys left unhandled
' fall through to FncItiranKeyDown, a full-width space is rerouted into the Space handling, and
' some fields restrict what may be typed.
Imports GrapeCity.Win.CalendarCustom
Imports GrapeCity.Win.Calendar
Imports GrapeCity.Win
Imports GrapeCity.Win.CalendarEX
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class OrderInputForm
    Inherits FRM_COM01_001


#Region " 単項目入力制御関連 "

    ''' <summary>
    ''' Handles keys in the code editor: for Tag 4 and Tag 37, Space or F4 opens a search, and for
    ''' Tag 4 Enter checks a typed code or opens the search when the cell is empty. A key marked
    ''' handled here is not forwarded to FncItiranKeyDown.
    ''' </summary>
    Private Sub txtEditorStr_Cd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEditorStr_Cd.KeyDown
        Dim wMsg As String

        wMsg = ""
        Try

            ' Starts as Nothing and is only read after Initialize has been called on it in the
            ' branch that uses it.
            Dim wTypKnskSingleJoken As typHinKnskInitJoken = Nothing

            ' Captured before any lookup, so when the Enter path clears an unmatched code the
            ' typed text still goes into FK02.gusrFK02_HinCdTop; typing ABC that matches nothing
            ' empties the editor but still passes ABC along.
            Dim wZenbuHin As String = Me.txtEditorStr_Cd.Text

            Select Case e.KeyCode
                Case Keys.Space, Keys.F4
                    '各セル番地で分ける
                    Select Case CType(Me.txtEditorStr_Cd.Tag, Integer)
                        Case 4
                            ' Marked handled before the search, so even when the search returns
                            ' nonzero and the method exits, Space or F4 is not forwarded to
                            ' FncItiranKeyDown.
                            e.Handled = True
                            wTypKnskSingleJoken.Initialize()
                            ' The filter depends on the global setting: either m_Tanto's JIGYOU_CD
                            ' or the code in txtTokskCd; with any other setting both filter values
                            ' stay as Initialize left them.
                            If FK01.gunyKNSK_INIT_URI_HIN = FKDef.genmKnskInitUriHin.TanJigyou Then
                                wTypKnskSingleJoken.JigyouCd = m_Tanto.JIGYOU_CD
                            ElseIf FK01.gunyKNSK_INIT_URI_HIN = FKDef.genmKnskInitUriHin.Toksk Then
                                wTypKnskSingleJoken.TokskCd = Me.txtTokskCd.Text
                            End If

                            '結果画面から戻った時に検索条件を復元
                            FK02.gusrFK02_HinCdTop = wZenbuHin

                            ' A nonzero return ends the handling without touching the editor or
                            ' m_MeisaiInput_Hin, so the earlier value stays in place.
                            If FK02.FK02_Search_Hin(Me.txtEditorStr_Cd.Text, True, FK02.FK02Siyokbn.SiyoOn,
                                          wTypKnskSingleJoken.TokskCd, "",
                                          wTypKnskSingleJoken.JigyouCd, 0, 0, 0, 0, 0, 0, 0) <> 0 Then
                                Exit Sub
                            End If
                            m_MeisaiInput_Hin = FK02.gusrFK02_Hin
                            Me.txtEditorStr_Cd.Text = FK02.gusrFK02_Hin.HIN_CD
                            Me.txtEditorStr_Cd.Modified = True      'EditorUpdateFromCell()で次の行に移るために必要
                            Me.CellUpdateFromEditor(Nothing)
                            ' Cleared after the push so a following Enter does not see the editor
                            ' as modified and run the exact-match check again on the code just
                            ' chosen.
                            Me.txtEditorStr_Cd.Modified = False


                        ' Tag 37 searches only when the editor is writable; on a read-only editor
                        ' Space or F4 stays unhandled and goes to FncItiranKeyDown. The filter
                        ' here is m_sKnskInitJigyouCd, not the setting-dependent filter used for
                        ' Tag 4.
                        Case 37
                            If Me.txtEditorStr_Cd.ReadOnly = False Then
                                e.Handled = True
                                If FK02.FK02_Search_Sirsk(Me.txtEditorStr_Cd.Text, True, FK02.FK02Siyokbn.SiyoOn, m_sKnskInitJigyouCd) <> 0 Then Exit Sub
                                m_MeisaiInput_Sirsk = FK02.gusrFK02_Sirsk
                                Me.txtEditorStr_Cd.Text = m_MeisaiInput_Sirsk.SIRSK_CD
                                Me.txtEditorStr_Cd.Modified = True      'EditorUpdateFromCell()で次の行に移るために必要
                                Me.CellUpdateFromEditor(Nothing)
                                Me.txtEditorStr_Cd.Modified = False
                            End If


                    End Select

                Case Keys.Enter
                    'メイン処理
                    Select Case CType(Me.txtEditorStr_Cd.Tag, Integer)
                        Case 4
                            ' A changed, non-empty code is first checked by calling the search
                            ' with False instead of True and with no filters. On success the cell
                            ' is updated, and Enter still goes on to FncItiranKeyDown because
                            ' Handled stays False.
                            If Me.txtEditorStr_Cd.Modified AndAlso
                               Me.txtEditorStr_Cd.Text <> "" Then '変更有り＆値がある場合

                                If FK02.FK02_Search_Hin(Me.txtEditorStr_Cd.Text, False, FK02.FK02Siyokbn.SiyoOn,
                                                            "", "", "", 0, 0, 0, 0, 0, 0, 0) = 0 Then
                                    m_MeisaiInput_Hin = FK02.gusrFK02_Hin
                                    Me.txtEditorStr_Cd.Text = FK02.gusrFK02_Hin.HIN_CD
                                    Me.txtEditorStr_Cd.Modified = True      'EditorUpdateFromCell()で次の行に移るために必要
                                    Me.CellUpdateFromEditor(Nothing)
                                    Me.txtEditorStr_Cd.Modified = False
                                Else
                                    ' A code that matches nothing is wiped together with
                                    ' m_MeisaiInput_Hin, which drops into the empty-text branch
                                    ' below and opens the search.
                                    Me.txtEditorStr_Cd.Text = ""
                                    m_MeisaiInput_Hin.Initialize()
                                End If
                            End If

                            ' Reached both when the cell was already empty and when the check
                            ' above failed; an unmodified non-empty code skips both blocks and
                            ' Enter passes straight through.
                            If Me.txtEditorStr_Cd.Text = "" Then
                                e.Handled = True
                                wTypKnskSingleJoken.Initialize()

                                If FK01.gunyKNSK_INIT_URI_HIN = FKDef.genmKnskInitUriHin.TanJigyou Then
                                    wTypKnskSingleJoken.JigyouCd = m_Tanto.JIGYOU_CD
                                ElseIf FK01.gunyKNSK_INIT_URI_HIN = FKDef.genmKnskInitUriHin.Toksk Then
                                    wTypKnskSingleJoken.TokskCd = Me.txtTokskCd.Text
                                End If

                                '結果画面から戻った時に検索条件を復元
                                FK02.gusrFK02_HinCdTop = wZenbuHin
                                ' A nonzero return here leaves the editor empty but still swallows
                                ' Enter.
                                If FK02.FK02_Search_Hin(Me.txtEditorStr_Cd.Text, True, FK02.FK02Siyokbn.SiyoOn,
                                                        wTypKnskSingleJoken.TokskCd, "",
                                                        wTypKnskSingleJoken.JigyouCd, 0, 0, 0, 0, 0, 0, 0) = 0 Then
                                    m_MeisaiInput_Hin = FK02.gusrFK02_Hin
                                    Me.txtEditorStr_Cd.Text = FK02.gusrFK02_Hin.HIN_CD
                                    Me.txtEditorStr_Cd.Modified = True      'EditorUpdateFromCell()で次の行に移るために必要
                                    Me.CellUpdateFromEditor(Nothing)
                                    Me.txtEditorStr_Cd.Modified = False
                                End If
                            End If
                    End Select
            End Select

            '終了処理
            If e.Handled = False Then
                ' Keys not handled above continue to FncItiranKeyDown, for example Enter after a
                ' successful exact match.
                FncItiranKeyDown(sender, e)
            End If

        Catch ex As Exception
            ' GetFrame(0) is this handler's own frame, so the message names the form class and
            ' this method rather than the place deeper down where the exception arose.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)   'Exceptionをcatchした場所の
            wMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            ' The dialog is shown from Finally and only for a non-empty message, so a normal run
            ' shows nothing.
            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Routes a full-width space (U+3000), which an input method may send instead of a normal
    ''' space, into the same Space handling by building a KeyEventArgs for Keys.Space. The built
    ''' event has no modifier flags, and if KeyDown leaves it unhandled it is forwarded to
    ''' FncItiranKeyDown like a real key.
    ''' </summary>
    Private Sub txtEditorStr_Cd_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtEditorStr_Cd.KeyPress
        '2021/04/19 全角スペースのキー操作を半角スペースに割り当て ADD START
        If e.KeyChar = ChrW(&H3000) Then                            '全角スペース文字の場合は半角スペースに変換する
            ' Handled stops the full-width character itself from being inserted into the editor.
            e.Handled = True
            Dim wKeyEvent As New System.Windows.Forms.KeyEventArgs(Keys.Space)
            Me.txtEditorStr_Cd_KeyDown(sender, wKeyEvent)
        End If
        '2021/04/19 全角スペースのキー操作を半角スペースに割り当て ADD  END
    End Sub


    ''' <summary>
    ''' Handles keys in the text editor, whose Tag picks the field: F1 on field 22 runs
    ''' ShowZaikoHikiate, and F4 or Space open the Souko or Sirsk searches. F4 on field 5 picks a
    ''' Tekiyou entry, Delete or Backspace clear a lookup, and Ctrl+F copies the same field from the
    ''' record block above.
    ''' </summary>
    Private Sub txtEditorStr_Nm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEditorStr_Nm.KeyDown
        Dim wMsg As String

        wMsg = ""
        Try
            ' Top row of the record block holding the current row: each record spans
            ' m_SpdInfo.DanSuu sheet rows, so with DanSuu 2 and m_curRow 7 the block starts at 7 -
            ' (7 Mod 2) = 6. A field's cell is then at row wRow plus its Dan offset, in column
            ' Retu.
            Dim wRow As Integer
            Dim wChgRow As Integer
            Dim wChgCol As Integer
            ' Whether this editor's field cell in the current block is editable; only the
            ' Delete/Backspace clear on field 22 consults it.
            Dim wEditable As Boolean = False
            Dim wRetu5Val As String = ""
            Dim wRetu36Val As String = ""
            Dim wRetu47Val As String = ""

            '基本単位行を取得（実行対象の行が何行目でも現行頭から1行目として実行）
            wRow = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            '編集可否を取得
            wEditable = SpdComm.GetCellState_Editable(Me.spd1_Main, wRow + m_SpdInfo.Fld(CType(Me.txtEditorStr_Nm.Tag, Integer)).Dan, m_SpdInfo.Fld(CType(Me.txtEditorStr_Nm.Tag, Integer)).Retu)

            Select Case e.KeyCode
                Case Keys.F1
                    Select Case CType(Me.txtEditorStr_Nm.Tag, Integer)
                        ' ShowZaikoHikiate runs only when field 47 of the block reads 410 or 420,
                        ' and a nonzero result sets the warning shown in Finally. Handled is never
                        ' set, so F1 is forwarded to FncItiranKeyDown whether or not the call ran.
                        Case 22             '在庫引き当て
                            '行区分の値がF1実行可能値の場合に処理を実施
                            With m_SpdInfo.Fld(47)
                                wRetu47Val = SpdComm.GetCellValue_String(Me.spd1_Main, wRow + .Dan, .Retu)
                            End With

                            If wRetu47Val = "410" Or
                               wRetu47Val = "420" Then
                                If Me.ShowZaikoHikiate(wRow) <> 0 Then
                                    wMsg = "在庫引き当てに失敗しました"
                                End If
                            End If
                    End Select


                Case Keys.F4
                    Select Case CType(Me.txtEditorStr_Nm.Tag, Integer)
                        Case 5              '摘要
                            '行区分の値がF4実行可能値の場合に処理を実施
                            With m_SpdInfo.Fld(47)
                                wRetu47Val = SpdComm.GetCellValue_String(Me.spd1_Main, wRow + .Dan, .Retu)
                            End With

                            ' The search runs only when field 47 reads 490; for any other value F4
                            ' stays unhandled and is forwarded.
                            If wRetu47Val = "490" Then
                                If FK02.FK02_Search_Tekiyou(Me.txtTekiCd.Text, True) = 0 Then
                                    ' The search starts from txtTekiCd, and the update button is
                                    ' enabled only when the chosen TEKI_CD differs from it.
                                    If Me.txtTekiCd.Text <> FK02.gusrFK02_Tekiyou.TEKI_CD Then
                                        '検索により該当データがあった場合（検索条件に対してcell値が異なっていた場合）は更新ボタンを押せる状態にする
                                        ChangeKosinBtnStateToCanUse()
                                    End If

                                    EditorUpdateFromCell()

                                    ' Field 5's cell receives both name parts joined, TEKI_NM1
                                    ' followed by TEKI_NM2.
                                    SpdComm.SetCellValue_String(Me.spd1_Main, wRow + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu,
                                                                FK02.gusrFK02_Tekiyou.TEKI_NM1 & FK02.gusrFK02_Tekiyou.TEKI_NM2, True)
                                End If

                                '2023/08/08 キーアクションの修正 ADD START
                                If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                                    '2023/08/08 キーアクションの修正 ADD END

                                    CellUpdateFromEditor(Nothing)

                                    '2023/08/08 キーアクションの修正 ADD START
                                    '↓↓2013/12/24 ADD BEGIN
                                    '列ロックを考慮するため、可変セル取得時は変更前セルからひとつ先の
                                    '対象セルを検索する 
                                    Call SpdComm2.SearchNextCell(m_SpdInfo, Me.spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.NextEditableNoSkip, wChgRow, wChgCol)
                                    '↑↑2013/12/24 ADD END

                                    If wChgRow = m_curRow AndAlso wChgCol = m_curCol Then
                                        '指定セルが見つからなかった場合、終了
                                        Exit Sub
                                    End If

                                    ' Reached only with no Ctrl, Alt or Shift held, after the
                                    ' editor was pushed to the cell and the next editable cell was
                                    ' found. If that search returns the current cell, the method
                                    ' exits with F4 neither handled nor forwarded. With a modifier
                                    ' held, F4 stays unhandled and goes to FncItiranKeyDown.
                                    e.Handled = True
                                    HideEditor(True)

                                    ' The active cell moves between hiding and reshowing the
                                    ' editor, so the editor opens at wChgRow, wChgCol.
                                    spd1_Main.SetActiveCell(wChgRow, wChgCol)

                                    ShowEditor(wChgRow, wChgCol, True, True)

                                    '2023/08/08 キーアクションの修正 ADD END
                                End If
                            End If

                        Case 22             '在庫
                            e.Handled = True
                            ' Searches Souko filtered by m_Tanto's JIGYOU_CD. The holder is reset
                            ' and filled with the trimmed code, name and JigyouCd, while the
                            ' editor shows SOUKO_CD as returned. A cancelled search leaves
                            ' everything unchanged but still swallows F4.
                            If FK02.FK02_Search_Souko(Me.txtEditorStr_Nm.Text, True, FK02.FK02Siyokbn.SiyoOn, m_Tanto.JIGYOU_CD) = 0 Then
                                With m_MeisaiInput_Souko
                                    .Initialize()
                                    .SOUKO_CD = FK02.gusrFK02_Souko.SOUKO_CD.Trim
                                    .SOUKO_RM = FK02.gusrFK02_Souko.SOUKO_RM.Trim
                                    .Souko_JIGYOU_CD = FK02.gusrFK02_Souko.JIGYOU_CD.Trim
                                    Me.txtEditorStr_Nm.Text = FK02.gusrFK02_Souko.SOUKO_CD
                                    Me.txtEditorStr_Nm.Modified = True      'EditorUpdateFromCell()で次の行に移るために必要
                                    Me.CellUpdateFromEditor(Nothing)
                                    Me.txtEditorStr_Nm.Modified = False
                                End With
                            End If

                        Case 37             '故障№
                            e.Handled = True
                            Dim wSirsk_Cd As String
                            ' The code is read from field 56 of the same block because this editor
                            ' shows the name (SIRSK_RM), not the code; the search starts from that
                            ' stored code.
                            With m_SpdInfo.Fld(56)
                                wSirsk_Cd = SpdComm.GetCellValue_String(Me.spd1_Main, wRow + .Dan, .Retu)
                            End With
                            If FK02.FK02_Search_Sirsk(wSirsk_Cd, True, FK02.FK02Siyokbn.SiyoOn, m_sKnskInitJigyouCd) = 0 Then
                                m_MeisaiInput_Sirsk = FK02.gusrFK02_Sirsk
                                Me.txtEditorStr_Nm.Text = m_MeisaiInput_Sirsk.SIRSK_RM
                                Me.txtEditorStr_Nm.Modified = True      'EditorUpdateFromCell()で次の行に移るために必要
                                Me.CellUpdateFromEditor(Nothing)
                                Me.txtEditorStr_Nm.Modified = False
                            End If
                    End Select

                    '2020/03/11 使用可否を追加 ADD START
                Case Keys.Space
                    '2020/03/11 使用可否を追加 ADD  END
                    Select Case CType(Me.txtEditorStr_Nm.Tag, Integer)
                        ' Space repeats the F4 handling for fields 22 and 37; on any other field
                        ' Space stays unhandled.
                        Case 22             '在庫
                            e.Handled = True
                            If FK02.FK02_Search_Souko(Me.txtEditorStr_Nm.Text, True, FK02.FK02Siyokbn.SiyoOn, m_Tanto.JIGYOU_CD) = 0 Then
                                With m_MeisaiInput_Souko
                                    .Initialize()
                                    .SOUKO_CD = FK02.gusrFK02_Souko.SOUKO_CD.Trim
                                    .SOUKO_RM = FK02.gusrFK02_Souko.SOUKO_RM.Trim
                                    .Souko_JIGYOU_CD = FK02.gusrFK02_Souko.JIGYOU_CD.Trim
                                    Me.txtEditorStr_Nm.Text = FK02.gusrFK02_Souko.SOUKO_CD
                                    Me.txtEditorStr_Nm.Modified = True      'EditorUpdateFromCell()で次の行に移るために必要
                                    Me.CellUpdateFromEditor(Nothing)
                                    Me.txtEditorStr_Nm.Modified = False
                                End With
                            End If

                        Case 37             '故障№
                            e.Handled = True
                            Dim wSirsk_Cd As String
                            With m_SpdInfo.Fld(56)
                                wSirsk_Cd = SpdComm.GetCellValue_String(Me.spd1_Main, wRow + .Dan, .Retu)
                            End With
                            If FK02.FK02_Search_Sirsk(wSirsk_Cd, True, FK02.FK02Siyokbn.SiyoOn, m_sKnskInitJigyouCd) = 0 Then
                                m_MeisaiInput_Sirsk = FK02.gusrFK02_Sirsk
                                Me.txtEditorStr_Nm.Text = m_MeisaiInput_Sirsk.SIRSK_RM
                                Me.txtEditorStr_Nm.Modified = True      'EditorUpdateFromCell()で次の行に移るために必要
                                Me.CellUpdateFromEditor(Nothing)
                                Me.txtEditorStr_Nm.Modified = False
                            End If
                    End Select

                Case Keys.Delete, Keys.Back
                    '現行レコードならクリア
                    Select Case CType(Me.txtEditorStr_Nm.Tag, Integer)
                        Case 22             '在庫
                            ' Field 22 is cleared only when its cell is editable and has text,
                            ' while field 37 below clears whenever it has text, without the
                            ' editable check. An empty editor leaves the key unhandled so it
                            ' reaches FncItiranKeyDown.
                            If wEditable AndAlso
                               Me.txtEditorStr_Nm.Text <> "" Then
                                e.Handled = True
                                ' Resetting the holder along with the text keeps the stored lookup
                                ' from outliving the displayed value.
                                m_MeisaiInput_Souko.Initialize()
                                Me.txtEditorStr_Nm.Text = ""
                                Me.txtEditorStr_Nm.Modified = True      'EditorUpdateFromCell()で次の行に移るために必要
                                Me.CellUpdateFromEditor(Nothing)
                                Me.txtEditorStr_Nm.Modified = False
                            End If
                        Case 37             '故障№
                            If Me.txtEditorStr_Nm.Text <> "" Then
                                e.Handled = True
                                m_MeisaiInput_Sirsk.Initialize()
                                Me.txtEditorStr_Nm.Text = ""
                                Me.txtEditorStr_Nm.Modified = True      'EditorUpdateFromCell()で次の行に移るために必要
                                Me.CellUpdateFromEditor(Nothing)
                                Me.txtEditorStr_Nm.Modified = False
                            End If
                    End Select

                Case Keys.F
                    ' Ctrl+F with no Alt or Shift copies this field from the previous record
                    ' block, which starts DanSuu rows above wRow.
                    If e.Control AndAlso
                       e.Alt = False AndAlso
                       e.Shift = False Then
                        ' The first block has no predecessor: with DanSuu 2, wRow 0 fails the
                        ' check and the key is forwarded, while wRow 6 reads from the block
                        ' starting at row 4.
                        If wRow >= m_SpdInfo.DanSuu Then
                            Select Case CType(Me.txtEditorStr_Nm.Tag, Integer)
                                Case 5
                                    e.Handled = True
                                    ' Reads the previous block's cell at this field's Dan offset
                                    ' and Retu column.
                                    With m_SpdInfo.Fld(CType(Me.txtEditorStr_Nm.Tag, Integer))
                                        wRetu5Val = SpdComm.GetCellValue_String(Me.spd1_Main, (wRow - m_SpdInfo.DanSuu) + .Dan, .Retu)
                                    End With

                                    Me.txtEditorStr_Nm.Text = wRetu5Val
                                    Me.txtEditorStr_Nm.Modified = True      'EditorUpdateFromCell()で次の行に移るために必要
                                    Me.CellUpdateFromEditor(Nothing)
                                    Me.txtEditorStr_Nm.Modified = False

                                Case 36
                                    e.Handled = True
                                    With m_SpdInfo.Fld(CType(Me.txtEditorStr_Nm.Tag, Integer))
                                        wRetu36Val = SpdComm.GetCellValue_String(Me.spd1_Main, (wRow - m_SpdInfo.DanSuu) + .Dan, .Retu)
                                    End With

                                    Me.txtEditorStr_Nm.Text = wRetu36Val
                                    Me.txtEditorStr_Nm.Modified = True      'EditorUpdateFromCell()で次の行に移るために必要
                                    Me.CellUpdateFromEditor(Nothing)
                                    Me.txtEditorStr_Nm.Modified = False

                                ' Both the code from field 56 and the name from field 37 of the
                                ' previous block are copied into m_MeisaiInput_Sirsk, but only the
                                ' name is put into the editor.
                                Case 37
                                    e.Handled = True
                                    m_MeisaiInput_Sirsk.Initialize()
                                    With m_MeisaiInput_Sirsk
                                        .SIRSK_CD = SpdComm.GetCellValue_String(Me.spd1_Main, (wRow - m_SpdInfo.DanSuu) + m_SpdInfo.Fld(56).Dan, m_SpdInfo.Fld(56).Retu)
                                        .SIRSK_RM = SpdComm.GetCellValue_String(Me.spd1_Main, (wRow - m_SpdInfo.DanSuu) + m_SpdInfo.Fld(37).Dan, m_SpdInfo.Fld(37).Retu)
                                        Me.txtEditorStr_Nm.Text = .SIRSK_RM
                                        Me.txtEditorStr_Nm.Modified = True      'EditorUpdateFromCell()で次の行に移るために必要
                                        Me.CellUpdateFromEditor(Nothing)
                                        Me.txtEditorStr_Nm.Modified = False
                                    End With
                            End Select
                        End If
                    End If

            End Select

            '終了処理
            If e.Handled = False Then
                ' Every key not marked handled above, including F1, is passed on to
                ' FncItiranKeyDown.
                FncItiranKeyDown(sender, e)
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)   'Exceptionをcatchした場所の
            wMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Checks the whole text that would result from each change (e.Result): field 1 accepts only 0,
    ''' 1 or 2, and fields 26 and 27 only P or K, each as the complete value. Any other result is
    ''' cancelled, an empty one included, so typing a second character after 1 is refused; other
    ''' fields are not restricted.
    ''' </summary>
    Private Sub txtEditorStr_Nm_TextChanging(ByVal sender As Object, ByVal e As GrapeCity.Win.Editors.TextChangingEventArgs) Handles txtEditorStr_Nm.TextChanging
        Dim wMsg As String = ""
        Try
            Select Case CType(Me.txtEditorStr_Nm.Tag, Integer)
                Case 1
                    Select Case e.Result
                        Case "0", "1", "2"

                        Case Else
                            e.Cancel = True
                    End Select
                Case 26, 27
                    Select Case e.Result
                        Case "P", "K"

                        Case Else
                            e.Cancel = True
                    End Select
                Case Else

            End Select
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)   'Exceptionをcatchした場所の
            wMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

#End Region

End Class
