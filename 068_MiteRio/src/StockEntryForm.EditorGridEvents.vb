' Handles keyboard and mouse events for the in-cell editors laid over the detail spread, and for
' the spread itself, turning keys into lookup dialogs, clears, copies from the previous record and
' sign resets. Each editor's Tag holds a field number that picks the branch. Each sheet address is
' built as the record's first row (m_curRow rounded down to a multiple of m_SpdInfo.DanSuu) plus
' that field's Dan row offset, with Retu as the column. A lookup pick is written back by setting
' the editor text, raising Modified, calling CellUpdateFromEditor and then lowering Modified. Keys
' a handler leaves unhandled go on to FncItiranKeyDown. The spread's MouseDown, Enter, EnterCell
' and LeaveCell events share m_SpdMouseDownFlg to decide when the editor is shown, hidden or
' refocused.
Partial Public Class StockEntryForm
    Inherits FRM_COM01_001


#Region "テキストエディタ　イベント"

    ''' <summary>
    ''' テキストコード 値変更＆他コントロール移動に利用
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtEditorStr_Cd_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEditorStr_Cd.KeyDown
        ' sErrMsg stays empty unless the Catch fills it, and Finally shows a message box only when
        ' it is non-empty, so an exception is reported and then swallowed rather than rethrown;
        ' the other handlers in this class that use sErrMsg follow the same pattern.
        Dim sErrMsg As String = ""
        Dim nRes As Integer
        Dim nRow As Integer
        ' The text is captured before any branch can change the editor, so the product search
        ' below still starts from what the user typed even after the Enter branch blanks a
        ' rejected code; e.g. typing "AB12" that the master re-check refuses empties the editor,
        ' but the dialog opens with "AB12" as its starting condition.
        Dim sSyoCdTop As String = txtEditorStr_Cd.Text

        Dim uTyuMei As OrderLookup.OrderRecord = New OrderLookup.OrderRecord
        Dim lstJyu As New List(Of OrderLookup.OrderRecord)
        Dim bIsCellEditableState As Boolean = False

        Try

            Dim sHinKbn As String
            Dim sSyoKbn As String

            ' One record spans DanSuu sheet rows, so the current row is rounded down to its
            ' record's first row; with DanSuu = 2 and m_curRow = 7, 7 Mod 2 = 1 and nRow = 6, so
            ' rows 6 and 7 resolve to the same record.
            nRow = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            '編集可能状態チェック
            bIsCellEditableState = SpdComm.GetCellState_Editable(spd1_Main, nRow + m_SpdInfo.Fld(CInt(txtEditorStr_Cd.Tag)).Dan, m_SpdInfo.Fld(CInt(txtEditorStr_Cd.Tag)).Retu)
            '商品区分取得
            sHinKbn = SpdComm.GetCellValue_String(spd1_Main, nRow + m_SpdInfo.Fld(31).Dan, m_SpdInfo.Fld(31).Retu)
            '商品コード取得
            sSyoKbn = SpdComm.GetCellValue_String(spd1_Main, nRow + m_SpdInfo.Fld(14).Dan, m_SpdInfo.Fld(14).Retu)

            '編集中
            Select Case e.KeyCode

                ' F3 on the lot field opens the lot stock dialog with True as its fourth argument,
                ' where F4 and Space pass False; the dialog opens even when the cell is locked,
                ' but its pick is applied only when the cell is editable and the dialog returned
                ' 0.
                Case Keys.F3

                    '入力No.
                    Select Case CInt(txtEditorStr_Cd.Tag)
                        Case 2
                            'ロット
                            Dim uLotInfo As FK13Lot.gtypFK13SelLot
                            uLotInfo = New FK13Lot.gtypFK13SelLot
                            ' The key is marked handled before the dialog opens, so whatever the
                            ' dialog returns, the key does not also reach FncItiranKeyDown at the
                            ' end of the method.
                            e.Handled = True

                            nRes = ShowLotZaikoBox(nRow, bIsCellEditableState, uLotInfo, True, "")
                            If bIsCellEditableState = True Then
                                If nRes = 0 Then
                                    m_MeisaiInput_LotNo = uLotInfo
                                    With txtEditorStr_Cd
                                        .Text = m_MeisaiInput_LotNo.LOT_NO
                                        .Modified = True
                                    End With

                                    '商品名 テキストエリア
                                    txtEditorStr_Nm.Modified = False

                                    'スプレッド更新
                                    Me.CellUpdateFromEditor(Nothing)
                                    txtEditorStr_Cd.Modified = False

                                End If
                            End If
                    End Select

                Case Keys.F4, Keys.Space
                    '入力No.
                    Select Case CInt(txtEditorStr_Cd.Tag)
                        ' With the category cell at 711, Space is left unhandled and passes on to
                        ' FncItiranKeyDown, while F4 still opens the dialog; for 711 the dialog
                        ' gets False as its editable flag even on an editable cell, yet a returned
                        ' pick is still written, because the apply check below tests only
                        ' bIsCellEditableState.
                        Case 2
                            ''ロット
                            If (sHinKbn = "711") And (e.KeyCode = Keys.Space) Then
                                '商品区分がセット、且つスペースキーの場合、ロット入力は「未使用欄」となり、何もしない
                            Else

                                Dim uLotInfo As FK13Lot.gtypFK13SelLot
                                uLotInfo = New FK13Lot.gtypFK13SelLot
                                e.Handled = True

                                nRes = ShowLotZaikoBox(nRow, bIsCellEditableState And (sHinKbn <> "711"), uLotInfo, False, "")
                                If bIsCellEditableState = True Then
                                    If nRes = 0 Then
                                        m_MeisaiInput_LotNo = uLotInfo
                                        With txtEditorStr_Cd
                                            .Text = m_MeisaiInput_LotNo.LOT_NO
                                            .Modified = True
                                        End With

                                        'スプレッド更新
                                        Me.CellUpdateFromEditor(Nothing)
                                        txtEditorStr_Cd.Modified = False
                                    End If
                                End If
                            End If
                        ' F4 or Space on the product code always opens the product search,
                        ' whatever the current text, and seeds it with the text held at method
                        ' entry.
                        Case 4        '商品コード
                            '商品
                            e.Handled = True

                            'p1.画面内で直前に入力した商品コードをワークの値として検索条件にする処理
                            FK02.gusrFK02_HinCdTop = sSyoCdTop

                            ' This dialog call passes True as the second argument and
                            ' m_sKnskInitJigyouCd as an office condition, where the Enter re-check
                            ' passes False and an empty string; a nonzero result leaves both the
                            ' editor and m_MeisaiInput_Hin as they were.
                            nRes = FK02.FK02_Search_Hin(txtEditorStr_Cd.Text, True, FK02.FK02Siyokbn.SiyoOn, "", "", m_sKnskInitJigyouCd, 1, 0, 0, 0, 0, 0, 0)

                            If nRes = 0 Then
                                m_MeisaiInput_Hin = FK02.gusrFK02_Hin
                                With txtEditorStr_Cd
                                    .Text = FK02.gusrFK02_Hin.HIN_CD
                                    ' The editor takes the code as the master returned it, which
                                    ' can differ from what was typed; lowering Modified after the
                                    ' write-back means a following Enter skips the master
                                    ' re-check, because that branch runs only while Modified is
                                    ' true.
                                    .Modified = True
                                End With

                                'スプレッド更新
                                Me.CellUpdateFromEditor(Nothing)
                                txtEditorStr_Cd.Modified = False
                            End If
                        ' The order lookup fills lstJyu; the permission flag passed is true only
                        ' when the order-display permission both allows use and allows viewing.
                        Case 24
                            '受注明細No.
                            e.Handled = True

                            nRes = OrderLookup.ShowSansyo(Me, lstJyu, OrderLookup.genmFK03InitialCond_SyukkaFl.Any, False, FK01.FK01_Kengen_CanUse(_orderDisplayPermissionKind) And FK01.FK01_Kengen_CanSyokai(_orderDisplayPermissionKind))
                            ' lstJyu(0) is read only on a 0 result, so a cancelled lookup that
                            ' leaves the list empty does not index it.
                            If nRes = 0 Then uTyuMei = lstJyu(0)
                            ' This runs with this form's handle on every result, including a
                            ' cancel.
                            FK01.FK01_FncToTopGamen(Me.Handle, "")

                            If nRes = 0 Then
                                m_MeisaiInput_JLineNo = uTyuMei
                                With txtEditorStr_Cd
                                    .Text = uTyuMei.JYU_NO
                                    .Modified = True
                                End With

                                'スプレッド更新
                                Me.CellUpdateFromEditor(Nothing)
                                txtEditorStr_Cd.Modified = False
                            End If
                    End Select

                Case Keys.Back, Keys.Delete

                    '入力No.
                    Select Case CInt(txtEditorStr_Cd.Tag)
                        ' For category 711 the key is not handled and passes on to
                        ' FncItiranKeyDown; otherwise the held lot record is reset, the editor
                        ' emptied and the empty value written to the sheet.
                        Case 2        'ロット
                            ''ロット
                            If (sHinKbn = "711") Then
                                '商品区分がセットの場合、何もしない
                            Else
                                e.Handled = True
                                ' Resetting the lot record keeps it in step with the emptied
                                ' editor, so the write-back does not carry the old lot alongside a
                                ' blank cell.
                                m_MeisaiInput_LotNo.Initialize()
                                With Me.txtEditorStr_Cd
                                    .Text = ""
                                    .Modified = True
                                End With

                                'スプレッド更新
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Cd.Modified = False
                            End If
                        Case 24 '受注明細No.
                            ' When the order number is already empty the key is left unhandled, so
                            ' Back or Delete still reaches FncItiranKeyDown.
                            If Me.txtEditorStr_Cd.Text <> "" Then
                                e.Handled = True
                                m_MeisaiInput_JLineNo.Initialize()
                                With Me.txtEditorStr_Cd
                                    .Text = ""
                                    .Modified = True
                                End With

                                'スプレッド更新
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Cd.Modified = False
                            End If
                    End Select

                ' Enter on the product code first re-validates a hand-typed code, then opens the
                ' search dialog whenever the editor is empty, which covers both Enter on an empty
                ' field and a code the master refused.
                Case Keys.Enter
                    '入力No.
                    Select Case CInt(txtEditorStr_Cd.Tag)
                        Case 4                '商品コード
                            '商品マスタ再検査
                            If txtEditorStr_Cd.Modified Then
                                ' A modified but empty code skips the re-check and falls straight
                                ' to the dialog below.
                                If Me.txtEditorStr_Cd.Text <> "" Then
                                    nRes = FK02.FK02_Search_Hin(txtEditorStr_Cd.Text, False, FK02.FK02Siyokbn.SiyoOn, "", "", "", 1, 0, 0, 0, 0, 0, 0)
                                    If nRes = 0 Then
                                        m_MeisaiInput_Hin = FK02.gusrFK02_Hin
                                        With txtEditorStr_Cd
                                            .Text = FK02.gusrFK02_Hin.HIN_CD
                                            .Modified = True
                                        End With

                                        'スプレッド更新
                                        Me.CellUpdateFromEditor(Nothing)
                                        txtEditorStr_Cd.Modified = False
                                    Else
                                        ' On a failed lookup the code is blanked and
                                        ' m_MeisaiInput_Hin reset; the empty text then makes the
                                        ' next block open the search dialog within the same key
                                        ' press.
                                        Me.txtEditorStr_Cd.Text = ""
                                        m_MeisaiInput_Hin.Initialize()
                                    End If
                                End If
                            End If

                            '商品検索
                            If Me.txtEditorStr_Cd.Text = "" Then
                                '商品
                                e.Handled = True

                                'p1.画面内で直前に入力した商品コードをワークの値として検索条件にする処理
                                FK02.gusrFK02_HinCdTop = sSyoCdTop

                                nRes = FK02.FK02_Search_Hin(txtEditorStr_Cd.Text, True, FK02.FK02Siyokbn.SiyoOn, "", "", m_sKnskInitJigyouCd, 1, 0, 0, 0, 0, 0, 0)

                                If nRes = 0 Then
                                    m_MeisaiInput_Hin = FK02.gusrFK02_Hin
                                    With txtEditorStr_Cd
                                        .Text = FK02.gusrFK02_Hin.HIN_CD
                                        .Modified = True
                                    End With

                                    'ｽﾌﾟﾚｯﾄﾞ更新
                                    Me.CellUpdateFromEditor(Nothing)
                                    txtEditorStr_Cd.Modified = False
                                End If
                            End If
                    End Select

            End Select

            ' Every key that no branch marked handled goes to FncItiranKeyDown, the form's shared
            ' key handling for the list. This includes every key on a Tag with no case here.
            If e.Handled = False Then
                Me.FncItiranKeyDown(sender, e)
            End If

        Catch ex As Exception
            '例外が発生した時の処理
            Dim st As New StackTrace()
            ' A StackTrace built inside the Catch has this method as frame 0, so the message names
            ' this handler's class and method under the exception text.
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' テキストコード 入力制限＆他コントロール移動に利用
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtEditorStr_Cd_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtEditorStr_Cd.KeyPress

        ' A full-width space is swallowed here, so it is not inserted into the code. It is then
        ' replayed as a new KeyEventArgs for Space, so it opens the same lookups and follows the
        ' same 711 rule as the Space key.
        If e.KeyChar = "　" Then
            '全角スペースを取り除いて、スペースキーの処理を行う
            e.Handled = True
            Dim e2 As KeyEventArgs
            e2 = New KeyEventArgs(Keys.Space)
            ' The replayed arguments are separate from e, so their Handled value is not reported
            ' back; if KeyDown leaves them unhandled, FncItiranKeyDown receives the replayed
            ' Space.
            Me.txtEditorStr_Cd_KeyDown(sender, e2)
        End If

    End Sub

    ''' <summary>
    ''' テキスト　商品名、倉庫 値変更＆他コントロール移動に利用
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtEditorStr_Nm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEditorStr_Nm.KeyDown
        ' Filled by SearchNextCell in the description branch to pick where the editor moves next.
        Dim nNextRow As Integer
        Dim nNextCol As Integer
        Dim sErrMsg As String = ""
        Dim nRes As Integer
        Dim nRow As Integer
        Dim sTmpCd As String = ""
        Dim sTmpMemo1 As String = ""
        Dim sTmpMemo2 As String = ""

        Dim bRowState As Boolean = False

        Try

            ' Same record-first-row rounding as in the code editor; bRowState gates only the
            ' warehouse clear below.
            nRow = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)

            '編集可能状態チェック
            bRowState = SpdComm.GetCellState_Editable(spd1_Main, nRow + m_SpdInfo.Fld(CInt(txtEditorStr_Nm.Tag)).Dan, m_SpdInfo.Fld(CInt(txtEditorStr_Nm.Tag)).Retu)

            '編集中
            Select Case e.KeyCode

                Case Keys.F4
                    '入力No.
                    Select Case CInt(txtEditorStr_Nm.Tag)
                        Case 5      '商品名
                            '商品区分取得
                            Dim sHinKbn As String
                            sHinKbn = SpdComm.GetCellValue_String(spd1_Main, nRow + m_SpdInfo.Fld(31).Dan, m_SpdInfo.Fld(31).Retu)
                            ' F4 on the name field acts only when the category cell reads 790; for
                            ' other categories it does nothing here and the key goes on to
                            ' FncItiranKeyDown.
                            If sHinKbn = "790" Then
                                '摘要
                                Dim uHin As FK02.gtypTekiyou_Rec

                                ' The description search starts from txtTekiCd rather than from
                                ' this editor; when the picked code differs from txtTekiCd's
                                ' current text, the update button state is changed.
                                nRes = FK02.FK02_Search_Tekiyou(txtTekiCd.Text, True)
                                If nRes = 0 Then

                                    If txtTekiCd.Text <> FK02.gusrFK02_Tekiyou.TEKI_CD Then
                                        '直前の検索結果と異なる場合
                                        Me.ChangeKosinBtnStateToCanUse()
                                    End If

                                    uHin = FK02.gusrFK02_Tekiyou

                                    ' EditorUpdateFromCell runs before the name goes straight into
                                    ' the product-name cell as TEKI_NM1 followed by TEKI_NM2, e.g.
                                    ' "AB" and "CD" give "ABCD".
                                    Me.EditorUpdateFromCell()

                                    '摘要名称を商品名に設定
                                    SpdComm.SetCellValue_String(spd1_Main, nRow + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu, FK02.gusrFK02_Tekiyou.TEKI_NM1 & FK02.gusrFK02_Tekiyou.TEKI_NM2, True)

                                End If

                                ' With no modifier held, the editor is written back and the editor
                                ' moves to the next editable cell; this runs whether or not the
                                ' search returned 0.
                                If e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
                                    Me.CellUpdateFromEditor(Nothing)
                                    Call SpdComm2.SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.NextEditableNoSkip, nNextRow, nNextCol)
                                    ' If SearchNextCell returns the current cell, Exit Sub leaves
                                    ' with the key unhandled and skips FncItiranKeyDown, though
                                    ' Finally still runs.
                                    If nNextRow = m_curRow AndAlso nNextCol = m_curCol Then Exit Sub
                                    e.Handled = True
                                    ' The editor is hidden before the active cell moves and
                                    ' reopened on the new cell, the same hide-then-show order
                                    ' LeaveCell and EnterCell follow.
                                    Me.HideEditor(True)
                                    Me.spd1_Main.SetActiveCell(nNextRow, nNextCol)
                                    Me.ShowEditor(nNextRow, nNextCol, True, True)
                                End If

                            End If
                        Case 12 '倉庫
                            '倉庫
                            e.Handled = True
                            ' The warehouse search passes m_Tanto.JIGYOU_CD as its last condition;
                            ' nonzero leaves everything unchanged.
                            nRes = FK02.FK02_Search_Souko(txtEditorStr_Nm.Text, True, FK02.FK02Siyokbn.SiyoOn, m_Tanto.JIGYOU_CD)
                            If nRes = 0 Then
                                With m_MeisaiInput_Souko
                                    .Initialize()
                                    ' The record is reset and then keeps the trimmed code and
                                    ' short name, while the editor text below takes SOUKO_CD
                                    ' untrimmed.
                                    .Soukoinfo.SOUKO_CD = FK02.gusrFK02_Souko.SOUKO_CD.Trim
                                    .Soukoinfo.SOUKO_RM = FK02.gusrFK02_Souko.SOUKO_RM.Trim
                                End With
                                With txtEditorStr_Nm
                                    .Text = FK02.gusrFK02_Souko.SOUKO_CD
                                    .Modified = True
                                End With

                                'スプレッド更新
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                            End If
                    End Select
                Case Keys.Space
                    Select Case CInt(txtEditorStr_Nm.Tag)

                        ' Space on the warehouse field runs the same lookup as F4; on the other
                        ' name fields Space is left for FncItiranKeyDown.
                        Case 12      '倉庫

                            e.Handled = True

                            '倉庫
                            e.Handled = True
                            nRes = FK02.FK02_Search_Souko(txtEditorStr_Nm.Text, True, FK02.FK02Siyokbn.SiyoOn, m_Tanto.JIGYOU_CD)
                            If nRes = 0 Then
                                With m_MeisaiInput_Souko
                                    .Initialize()
                                    .Soukoinfo.SOUKO_CD = FK02.gusrFK02_Souko.SOUKO_CD.Trim
                                    .Soukoinfo.SOUKO_RM = FK02.gusrFK02_Souko.SOUKO_RM.Trim
                                End With
                                With txtEditorStr_Nm
                                    .Text = FK02.gusrFK02_Souko.SOUKO_CD
                                    .Modified = True
                                End With

                                'スプレッド更新
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                            End If
                    End Select

                Case Keys.Back, Keys.Delete

                    '入力No.
                    Select Case CInt(txtEditorStr_Nm.Tag)

                        Case 12  '倉庫
                            ' The warehouse is cleared only when its cell is editable and holds
                            ' text; otherwise the key goes on unhandled.
                            If bRowState = True Then        '編集可能状態チェック
                                If Me.txtEditorStr_Nm.Text <> "" Then
                                    e.Handled = True

                                    m_MeisaiInput_Souko.Initialize()

                                    With Me.txtEditorStr_Nm
                                        .Text = ""
                                        .Modified = True
                                    End With

                                    'スプレッド更新
                                    CellUpdateFromEditor(Nothing)
                                    txtEditorStr_Nm.Modified = False
                                End If
                            End If
                    End Select
                Case Keys.F
                    ' Ctrl alone with F copies the same field from the previous record; nRow >=
                    ' DanSuu keeps out the first record, which has none before it, and there
                    ' Ctrl+F goes on to FncItiranKeyDown.
                    If e.Control = True AndAlso e.Alt = False AndAlso e.Shift = False AndAlso nRow >= m_SpdInfo.DanSuu Then
                        '前行の内容をコピーする
                        Select Case CInt(txtEditorStr_Nm.Tag)

                            '商品名
                            Case 5
                                e.Handled = True
                                ' The source is one record up at the same offset; with DanSuu = 2,
                                ' nRow = 6 and Dan = 1, the row read is 6 - 2 + 1 = 5.
                                sTmpCd = SpdComm.GetCellValue_String(spd1_Main, nRow - m_SpdInfo.DanSuu + m_SpdInfo.Fld(5).Dan, m_SpdInfo.Fld(5).Retu)
                                txtEditorStr_Nm.Text = sTmpCd
                                txtEditorStr_Nm.Modified = True
                                'スプレッド更新
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                            Case 22 'メモ１
                                e.Handled = True
                                sTmpMemo1 = SpdComm.GetCellValue_String(spd1_Main, nRow - m_SpdInfo.DanSuu + m_SpdInfo.Fld(22).Dan, m_SpdInfo.Fld(22).Retu)
                                txtEditorStr_Nm.Text = sTmpMemo1
                                txtEditorStr_Nm.Modified = True
                                'スプレッド更新
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                            Case 23 'メモ２
                                e.Handled = True
                                sTmpMemo2 = SpdComm.GetCellValue_String(spd1_Main, nRow - m_SpdInfo.DanSuu + m_SpdInfo.Fld(23).Dan, m_SpdInfo.Fld(23).Retu)
                                txtEditorStr_Nm.Text = sTmpMemo2
                                txtEditorStr_Nm.Modified = True
                                'スプレッド更新
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                        End Select
                    End If
            End Select

            If e.Handled = False Then
                Me.FncItiranKeyDown(sender, e)
            End If

        Catch ex As Exception
            '例外が発生した時の処理
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' テキストコード及び商品名　入力制限＆他コントロール移動に利用
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtEditorStr_Nm_TextChanging(ByVal sender As Object, ByVal e As GrapeCity.Win.Editors.TextChangingEventArgs) Handles txtEditorStr_Nm.TextChanging
        Dim sErrMsg As String = ""
        Dim sCheck As String

        Try

            '入力No.
            Select Case CInt(txtEditorStr_Nm.Tag)

                ' Only Tag 14 is restricted, and other Tags accept any change. e.Result is the
                ' text as it would read after the change, and anything but exactly "P" or "K" is
                ' cancelled. So with "P" in the box, typing to get "PK" is refused and so is
                ' Backspace to "". Replacing a full selection of "P" with "K" is accepted.
                Case 14
                    sCheck = e.Result

                    If sCheck = "P" OrElse sCheck = "K" Then
                    Else
                        e.Cancel = True
                    End If

                    ' Exit Sub inside Try still runs Finally, which shows nothing while sErrMsg is
                    ' empty.
                    Exit Sub
            End Select

        Catch ex As Exception
            '例外が発生した時の処理
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 数値コード 入力制限＆他コントロール移動に利用
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e">イベント</param>
    ''' <remarks></remarks>
    Private Sub txtEditorNum_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtEditorNum.KeyDown, txtEditorNum.KeyDownArrow
        Dim sErrMsg As String = ""

        Try
            '変数宣言
            Dim nRow As Integer

            nRow = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)


            ' This handler serves both the KeyDown and KeyDownArrow events of the number editor,
            ' and nothing in it sets Handled.
            Select Case e.KeyCode
                Case Keys.Delete, Keys.Back
                    With txtEditorNum

                        ' The sign is reset only when the whole text is selected, which also holds
                        ' when the editor is empty, so clearing the value drops a minus sign for
                        ' Tags 15, 17, 18, 20 and 21; Tags 7 to 14 match but change nothing.
                        If .SelectedText = .Text Then
                            Select Case CInt(txtEditorNum.Tag)
                                Case 7, 8, 9, 10, 11, 12, 13, 14
                                Case 15, 17, 18, 20, 21
                                    If .ValueSign <> GrapeCity.Win.Editors.ValueSignControl.Positive Then
                                        .ValueSign = GrapeCity.Win.Editors.ValueSignControl.Positive
                                    End If
                            End Select
                        End If
                    End With
                ' A plus key from the keypad or the main keyboard forces Positive for the same
                ' five Tags; it is not marked handled, so it still goes on to FncItiranKeyDown.
                Case Keys.Add, Keys.Oemplus
                    With txtEditorNum

                        '入力No.
                        Select Case CInt(txtEditorNum.Tag)
                            Case 15, 17, 18, 20, 21
                                '常にプラス符号
                                If .ValueSign <> GrapeCity.Win.Editors.ValueSignControl.Positive Then
                                    .ValueSign = GrapeCity.Win.Editors.ValueSignControl.Positive
                                End If
                            Case 7, 8, 9, 10, 11, 12, 13, 14
                        End Select

                    End With

                ' F4 and Space select on a Tag with no cases, so they pass to FncItiranKeyDown
                ' like every other key here.
                Case Keys.F4, Keys.Space
                    '入力No.
                    Select Case CInt(txtEditorNum.Tag)
                    End Select
            End Select

            If e.Handled = False Then
                Me.FncItiranKeyDown(sender, e)
            End If

        Catch ex As Exception
            '例外が発生した時の処理
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 入力制限＆他コントロール移動に利用
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboEditableType_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboEditor_Tani.KeyPress

        ' A full-width space on the unit combo toggles its drop-down instead of being typed.
        ' sender is cast to Ctl_GcColorCombo, and with no Try here an InvalidCastException from
        ' any other sender type would propagate.
        If e.KeyChar = "　" Then
            '全角スペースを取り除いて、ドロップダウン状態の変更
            e.Handled = True
            With DirectCast(sender, Ctl_GcColorCombo)
                .DroppedDown = Not .DroppedDown
            End With
        End If

    End Sub

#End Region

#Region "スプレッドシートイベント"


    ''' <summary>
    ''' セルのボタンがクリックされたとき
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ItemSpread_ButtonClicked(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles ItemSpread.ButtonClicked
        Dim nFldIdx As Integer
        Dim nFirstRow As Integer

        ' Converts the clicked sheet cell into a field number and its record's first row.
        SpdComm2.GetSpdFldIdx(m_SpdInfo, e.Row, e.Column, nFldIdx, nFirstRow)

        ' Field 0 runs the delete-check input for the record and then changes the update button
        ' state; field 26 only changes the button state; buttons in other fields do nothing.
        Select Case nFldIdx
            Case 0
                ' The record's first row is passed, not the clicked row, so a button on any sheet
                ' row of a multi-row record addresses the same record.
                SpdInput_On_DelChk(nFirstRow)

                Me.ChangeKosinBtnStateToCanUse()

            Case 26
                Me.ChangeKosinBtnStateToCanUse()

        End Select
    End Sub

    ''' <summary>
    ''' セルフォーカス移動中にマウスクリック時、セルのロック状態によらず一度発生する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ItemSpread_CellClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles ItemSpread.CellClick
        Dim sErrMsg As String = ""

        Try
            ' The context menu opens only for a right click on a row header while
            ' m_GamenKyoka.EditValue is true; ChangeMenuEnabled sets up the items for the clicked
            ' row first.
            If e.RowHeader = True AndAlso e.Button = Windows.Forms.MouseButtons.Right AndAlso m_GamenKyoka.EditValue = True Then
                ' A nonzero result ends without a menu, and any message ChangeMenuEnabled put into
                ' sErrMsg is still shown by Finally.
                If ChangeMenuEnabled(e.Row, sErrMsg) <> 0 Then
                    'エラー発生時は終了
                    Exit Sub

                End If
                ' The menu appears at e.X and e.Y, taken relative to ItemSpread.
                Me.SpreadContextMenu.Show(Me.ItemSpread, e.X, e.Y)
            End If

        Catch ex As Exception
            '例外が発生した時の処理
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' スプレッドのEnabledが変更されたとき
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ItemSpread_EnabledChanged(sender As Object, e As System.EventArgs) Handles ItemSpread.EnabledChanged
    End Sub

    ''' <summary>
    ''' スプレッドのGotFocusイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ItemSpread_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemSpread.Enter

        ' マウスダウン時は、スプレッドのMouseDownの中で処理する
        If m_SpdMouseDownFlg = False Then
            ' マウスでのクリックの場合は、MouseDown->GotFocus->EnterCell
            ' FarPointの内部処理で、GotFocusでエディタにフォーカスが移ってしまうので、
            ' 再度、スプレッドにフォーカスを設定する
            ' キー操作の場合は、GotFocus->EnterCell、つまり、GotFocusではまだ
            ' FarPoint内部で、フォーカスを移してなくて、FarPoint内部のエディタにフォーカスがある
            If Not m_curEditor Is Nothing AndAlso m_curEditor.Visible = True AndAlso m_curEditor.Enabled = True Then
                m_curEditor.Focus()
            End If
        End If
        ' The flag is cleared on every Enter, so a MouseDown that did not lead here cannot
        ' suppress the refocus on a later keyboard entry.
        m_SpdMouseDownFlg = False

    End Sub

    ''' <summary>
    ''' セル進入時のイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e">イベント</param>
    ''' <remarks></remarks>
    Private Sub ItemSpread_EnterCell(sender As Object, e As FarPoint.Win.Spread.EnterCellEventArgs) Handles ItemSpread.EnterCell
        ' Clearing the flag here as well ends the MouseDown, GotFocus, EnterCell sequence
        ' described in Enter before the editor opens on the new cell.
        m_SpdMouseDownFlg = False
        ShowEditor(e.Row, e.Column, True, False)


    End Sub


    ''' <summary>
    ''' KEYDOWN時にした時に、スプレッドにフォーカスが設定されてしまするのを防止する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ItemSpread_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles ItemSpread.KeyDown

        ' Keys pressed while the sheet itself has focus take the same path as keys the editors
        ' leave unhandled.
        FncItiranKeyDown(sender, e)

    End Sub

    ''' <summary>
    ''' セル離脱時のイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ItemSpread_LeaveCell(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles ItemSpread.LeaveCell


        m_SpdMouseDownFlg = False
        ' Paired with ShowEditor in EnterCell, so leaving a cell always hides the editor before
        ' the next cell opens one.
        HideEditor(True)

    End Sub

    ''' <summary>
    ''' スプレッドのLeftChangeイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ItemSpread_LeftChange(sender As Object, e As FarPoint.Win.Spread.LeftChangeEventArgs) Handles ItemSpread.LeftChange

        ' コントロールがスクロールアウトしてしまう問題対策
        If Not m_curEditor Is Nothing AndAlso m_curCol >= spd1_Main.FrozenColumnCount Then
            ' Frozen columns do not scroll sideways, so an editor over a frozen column keeps its
            ' place; only an editor in a scrolling column is repositioned.
            ResizeEditor()
        End If

    End Sub

    ''' <summary>
    ''' マウスクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ItemSpread_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ItemSpread.MouseDown

        ' Read by ItemSpread_Enter, which then leaves focus handling to the mouse path.
        m_SpdMouseDownFlg = True

    End Sub

    ''' <summary>
    ''' スプレッドのTopChangeイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ItemSpread_TopChange(sender As Object, e As FarPoint.Win.Spread.TopChangeEventArgs) Handles ItemSpread.TopChange

        ' コントロールがスクロールアウトしてしまう問題対策
        If Not m_curEditor Is Nothing AndAlso m_curRow >= spd1_Main.FrozenRowCount Then
            ' Frozen rows do not scroll vertically, so only an editor in a scrolling row is
            ' repositioned.
            ResizeEditor()
        End If

    End Sub

    ''' <summary>
    ''' PanelのLeaveイベントで登録処理を行う
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pnlBd_Spd_Leave(sender As Object, e As System.EventArgs) Handles pnlBd_Spd.Leave
        ' Leaving the panel writes any pending edit back; the form's active control is passed
        ' here, where the editor handlers pass Nothing.
        CellUpdateFromEditor(Me.ActiveControl)
    End Sub


#End Region

#Region "スプレッドポップアップメニュー"

    ''' <summary>
    ''' 在庫一覧表示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub StockMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles StockMenuItem.Click
        '在庫一覧表示
        Dim sErrMsg As String = ""
        Try
            Dim nRow As Integer
            nRow = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu)
            ' The stock list is opened for the record's first row, so choosing the menu from any
            ' sheet row of a record shows the same record's stock.
            Call ShowZaikoItiran(nRow, True)

        Catch ex As Exception
            '例外が発生した時の処理
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, Me.C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region


End Class
