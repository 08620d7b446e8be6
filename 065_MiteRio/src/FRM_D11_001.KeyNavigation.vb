' Keyboard navigation for the sales slip detail grid, plus helpers around it. It finds a detail
' block by data ID and detail sequence, routes Tab away from grid editors, and turns arrow, Enter
' and Ctrl shortcuts into cell moves or row menu actions. It also shows help text for the focused
' control or cell and resets the form for new-slip entry. The arrow and Enter handlers read
' m_curRow/m_curCol, ask SearchNextCell for a target, and then always run HideEditor,
' SetActiveCell and ShowEditor in that order, so the floating editor is closed on the old cell and
' reopened on the new one. Each routine collects its error text in sErrMsg and shows it once from
' Finally.
Option Strict Off
Option Explicit On

Imports LornefenData

Imports FarPoint.Win.Spread

Imports GrapeCity.Win.Editors

''' <summary>
''' 売上伝票入力(単一)画面
''' </summary>
''' <remarks></remarks>
Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001


    ''' <summary>
    ''' 指定されたデータIDと明細連番でスプレッドを検索
    ''' </summary>
    ''' <param name="PI_JDataNo"></param>
    ''' <param name="PI_JMeiSeq"></param>
    ''' <param name="PI_JogaiFirstRow"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SearchJMeiSeq_In_SpdRows(ByVal PI_JDataNo As Integer,
                                               ByVal PI_JMeiSeq As Integer,
                                               ByVal PI_JogaiFirstRow As Integer) As Integer

        ' -255 is what the caller gets if an exception is caught below, because the Catch never
        ' sets a return value. So the results are C_NORMAL when found, 15 when not found, and
        ' -255 on error.
        SearchJMeiSeq_In_SpdRows = -255

        Const THIS_PROC_NAME As String = "SearchJMeiSeq_In_SpdRows"
        Dim sErrMsg As String = ""

        Try
            ' iEndRow is the last row that can hold detail data. When rows may be added, the last
            ' DanSuu rows are footer rows and are excluded. Example: RowCount 12, DanSuu 3, RowAdd
            ' True gives 11 - 3 = 8.
            Dim iEndRow As Integer = spd1_Main.RowCount - 1
            If m_GamenKyoka.RowAdd = True Then
                iEndRow -= m_SpdInfo.DanSuu 'フッダー行があるのでその分を減らす
            End If

            Dim iDataNo As Integer
            Dim iMeiSeq As Integer
            With m_SpdInfo
                ' i walks the first row of each detail block, one block of DanSuu rows at a time.
                ' With iEndRow 8 and DanSuu 3, i runs 0, 3, 6, covering rows 0–8. Only the block
                ' whose first row equals PI_JogaiFirstRow is skipped, so a value that is never a
                ' block start (such as -1) excludes nothing. If the grid holds no full block, the
                ' loop does not run and 15 is returned.
                For i As Integer = 0 To iEndRow - .DanSuu + 1 Step .DanSuu '開始行から１明細行数ずつスライド
                    '除外される行でなければ
                    If i <> PI_JogaiFirstRow Then
                        ' Each field is read from its own row offset (Dan) inside the block and
                        ' its column (Retu), so these two values can sit on different rows of a
                        ' multi-row detail.
                        iDataNo = SpdComm.GetCellValue_Integer(spd1_Main, i + .Fld(fldId.JDATA_NO).Dan, .Fld(fldId.JDATA_NO).Retu)
                        iMeiSeq = SpdComm.GetCellValue_Integer(spd1_Main, i + .Fld(fldId.JMEI_SEQ).Dan, .Fld(fldId.JMEI_SEQ).Retu)
                        ' A match needs both the data ID and the detail sequence. The first
                        ' matching block ends the search, so duplicates after it are never
                        ' visited.
                        If iDataNo = PI_JDataNo And iMeiSeq = PI_JMeiSeq Then
                            Return C_NORMAL
                        End If
                    End If
                Next
            End With

            Return 15
        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this method, so the message names this method and
            ' its class rather than the caller.
            Dim st = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function


    ''' <summary>
    ''' コントロールキーによる処理移譲が必要なコントロールでTabキー押下時の独自処理を行う
    ''' </summary>
    ''' <param name="keyData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        ' Characters 4–9 of the control name are compared with "Editor", so only controls named
        ' with a three-character prefix followed by "Editor" get the custom Tab handling below.
        If Mid(Me.ActiveControl.Name, 4, 6) = "Editor" Then
            '自己がエディタの場合

            If keyData = Keys.Tab Then
                ' Tab from an editor moves focus to the control after spd1. Returning True
                ' consumes the key so the base class does not also move focus.
                SetFocusToNextControl(Me, spd1, True, True, True)
                Return True

            Else
                ' Keys other than Tab on an editor, and every key on other controls, keep the
                ' standard dialog-key behavior.
                Return MyBase.ProcessDialogKey(keyData)

            End If

        Else
            Return MyBase.ProcessDialogKey(keyData)

        End If

    End Function

    ''' <summary>
    ''' スプレッドの明細項目が選択された状態の処理関数
    ''' 上下左右矢印キーによるフォーカス移動など
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncItiranKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) As Boolean

        Const THIS_PROC_NAME As String = "FncItiranKeyDown"
        Dim sErrMsg As String = ""

        Dim iRow As Integer 'SearchNextCellでセット
        Dim iCol As Integer 'SearchNextCellでセット
        ' Starting at CC_INVALID_IDX means a non-numeric editor Tag is caught by the check below
        ' instead of being used as a field index.
        Dim iColIdx As Integer = CC_INVALID_IDX

        Try

            ' While a dropdown is open, only Up/Down on the DENKU_RM field are held back so the
            ' list can use them. On any other field the key still falls through to the navigation
            ' below.
            If GetCustomControlIsDroppedDown(sender) = True Then
                'ドロップダウン中ならカーソルキー処理は行わない

                If IsNumeric(m_curEditor.Tag) Then iColIdx = m_curEditor.Tag
                If iColIdx = CC_INVALID_IDX Then
                    sErrMsg = "カレントセルに該当するスプレッド項目Idxがありません。(" & "CellUpdateFromEditor関数" & ")" & vbCrLf & _
                              "m_curEditor.Tag = " & m_curEditor.Tag
                    Exit Try
                End If

                Select Case iColIdx
                    Case fldId.DENKU_RM
                        Select Case e.KeyCode
                            Case Keys.Up, Keys.Down
                                'ドロップダウン中の上下キーは行わない
                                Exit Try 'Finally節へ
                        End Select
                End Select

            End If

            ' Every navigation case leaves e.Handled False when it exits early, so the key keeps
            ' its default behavior in the editor. e.Handled becomes True only when the active cell
            ' really moves or a Ctrl shortcut is taken.
            Select Case e.KeyCode

                Case Keys.Return
                    If e.Control = False AndAlso _
                       e.Alt = False AndAlso _
                       e.Shift = False Then

                        ' The editor content is handed to CellUpdateFromEditor before the search,
                        ' so the move starts from the current cell after the update.
                        CellUpdateFromEditor(Nothing)

                        ' NextEditableNoSkip searches for the next editable cell from the current
                        ' position. ShowEditor is then called with True as its last argument here,
                        ' while the arrow keys below pass False.
                        SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SearchDirection.NextEditableNoSkip, iRow, iCol)

                        ' The search returning the same row and column means there is nowhere to
                        ' go. The key is left unhandled and the function returns False.
                        If iRow = m_curRow AndAlso iCol = m_curCol Then
                            Exit Try
                        Else
                            e.Handled = True
                            '移動
                            HideEditor(True)
                            spd1_Main.SetActiveCell(iRow, iCol)
                            ShowEditor(iRow, iCol, True, True)
                        End If

                    End If


                Case Keys.Up
                    If e.Control = False AndAlso _
                       e.Alt = False AndAlso _
                       e.Shift = False Then

                        ' Row 0 has nothing above it, so the search is skipped entirely.
                        If m_curRow = 0 Then
                            Exit Try '移動可能行がない
                        End If

                        SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SearchDirection.Up, iRow, iCol)

                        If iRow = m_curRow AndAlso iCol = m_curCol Then
                            Exit Try
                        Else
                            e.Handled = True
                            '移動
                            HideEditor(True)
                            spd1_Main.SetActiveCell(iRow, iCol)
                            ShowEditor(iRow, iCol, True, False)
                        End If

                    End If

                Case Keys.Down
                    If e.Control = False AndAlso _
                       e.Alt = False AndAlso _
                       e.Shift = False Then

                        ' The last grid row has nothing below it, so the search is skipped.
                        If m_curRow = spd1_Main.RowCount - 1 Then
                            Exit Try '移動可能行がない
                        End If

                        SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SearchDirection.Down, iRow, iCol)

                        If iRow = m_curRow AndAlso iCol = m_curCol Then
                            Exit Try
                        Else
                            e.Handled = True
                            '移動
                            HideEditor(True)
                            spd1_Main.SetActiveCell(iRow, iCol)
                            ShowEditor(iRow, iCol, True, False)
                        End If
                    End If

                Case Keys.Left
                    If e.Control = False AndAlso _
                       e.Alt = False AndAlso _
                       e.Shift = False Then

                        ' Column 0 has nothing to its left.
                        If m_curCol = 0 Then
                            Exit Try '移動可能列がない
                        End If

                        'エディタがスプレッドのセルに設定されている場合
                        If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then
                            ' In a writable text editor, Left leaves the cell only when the caret
                            ' is at position 0 with no selection; otherwise the key moves the
                            ' caret inside the text. Example: text "ABC" with the caret at 2 stays
                            ' in the editor, and the caret at 0 moves to the left cell. A
                            ' read-only editor always allows the move.
                            Dim aEdit As GrapeCity.Win.Editors.GcTextBox = CType(sender, GrapeCity.Win.Editors.GcTextBox)
                            '移動不可であればキー処理スルー
                            If aEdit.ReadOnly = False AndAlso _
                               Not (aEdit.SelectionStart = 0 And aEdit.SelectionLength = 0) Then

                                Exit Try

                            Else
                                '移動可
                            End If

                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            ' The same caret-at-start rule applies to numeric editors.
                            Dim aEdit As GrapeCity.Win.Editors.GcNumber = CType(sender, GrapeCity.Win.Editors.GcNumber)
                            '移動不可であればキー処理スルー
                            If aEdit.ReadOnly = False AndAlso _
                               Not (aEdit.SelectionStart = 0 And aEdit.SelectionLength = 0) Then

                                Exit Try
                            End If

                        End If

                        SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SearchDirection.Left, iRow, iCol)

                        If iRow = m_curRow AndAlso iCol = m_curCol Then
                            Exit Try
                        Else
                            e.Handled = True
                            '移動
                            HideEditor(True)
                            spd1_Main.SetActiveCell(iRow, iCol)
                            ShowEditor(iRow, iCol, True, False)
                        End If

                    End If

                Case Keys.Right
                    If e.Control = False AndAlso _
                       e.Alt = False AndAlso _
                       e.Shift = False Then

                        ' ColCnt_Dsp - 1 is the last displayed column, so Right stops there
                        ' without searching.
                        If m_curCol = m_SpdInfo.ColCnt_Dsp - 1 Then
                            Exit Try '移動可能列がない
                        End If

                        'エディタがスプレッドのセルに設定されている場合
                        If TypeOf sender Is GrapeCity.Win.Editors.GcTextBox Then

                            ' Right leaves a writable editor only when the caret is at the end of
                            ' the text with no selection. Example: text "123" with SelectionStart
                            ' 3 and SelectionLength 0 moves to the next cell, while SelectionStart
                            ' 1 keeps the key in the editor.
                            Dim aEdit As GrapeCity.Win.Editors.GcTextBox = CType(sender, GrapeCity.Win.Editors.GcTextBox)
                            '移動不可であればキー処理スルー
                            If aEdit.ReadOnly = False AndAlso _
                               Not (aEdit.SelectionStart = aEdit.Text.Length And aEdit.SelectionLength = 0) Then

                                Exit Try

                            Else
                                '移動可
                            End If

                        ElseIf TypeOf sender Is GrapeCity.Win.Editors.GcNumber Then
                            Dim aEdit As GrapeCity.Win.Editors.GcNumber = CType(sender, GrapeCity.Win.Editors.GcNumber)
                            '移動不可であればキー処理スルー
                            If aEdit.ReadOnly = False AndAlso _
                               Not (aEdit.SelectionStart = aEdit.Text.Length And aEdit.SelectionLength = 0) Then

                                Exit Try
                            End If

                        End If

                        SearchNextCell(m_SpdInfo, spd1_Main, m_curRow, m_curCol, SearchDirection.Right, iRow, iCol)

                        If iRow = m_curRow AndAlso iCol = m_curCol Then
                            Exit Try
                        Else
                            e.Handled = True
                            '移動
                            HideEditor(True)
                            spd1_Main.SetActiveCell(iRow, iCol)
                            ShowEditor(iRow, iCol, True, False)
                        End If
                    End If

                Case Keys.I
                    If e.Control = True And
                        e.Alt = False And
                        e.Shift = False Then

                        e.Handled = True

                        If ChangeMenuEnabled(m_curRow, sErrMsg) <> C_NORMAL Then
                            Exit Try
                        End If

                        If mnuRowIns.Enabled Then
                            mnuRowIns_Click(mnuRowIns, Nothing)
                        End If

                    End If

                ' Ctrl+U follows the same pattern as Ctrl+I: the key is consumed,
                ' ChangeMenuEnabled runs for the current row, and mnuRowUp's click handler runs
                ' only if the item is enabled.
                Case Keys.U
                    If e.Control = True And
                        e.Alt = False And
                        e.Shift = False Then

                        e.Handled = True

                        If ChangeMenuEnabled(m_curRow, sErrMsg) <> C_NORMAL Then
                            Exit Try
                        End If

                        If mnuRowUp.Enabled Then
                            mnuRowUp_Click(mnuRowUp, Nothing)
                        End If

                    End If

                ' Ctrl+D follows the same pattern: it runs the row-down click handler only if
                ' mnuRowDown is enabled after ChangeMenuEnabled.
                Case Keys.D
                    If e.Control = True And
                        e.Alt = False And
                        e.Shift = False Then

                        e.Handled = True

                        If ChangeMenuEnabled(m_curRow, sErrMsg) <> C_NORMAL Then
                            Exit Try
                        End If

                        If mnuRowDown.Enabled Then
                            mnuRowDown_Click(mnuRowUp, Nothing)
                        End If

                    End If

                ' Ctrl+F follows the same pattern: it runs the row-copy click handler only if
                ' mnuRowCopy is enabled after ChangeMenuEnabled.
                Case Keys.F
                    If e.Control = True And
                        e.Alt = False And
                        e.Shift = False Then

                        e.Handled = True

                        If ChangeMenuEnabled(m_curRow, sErrMsg) <> C_NORMAL Then
                            Exit Try
                        End If

                        If mnuRowCopy.Enabled Then
                            mnuRowCopy_Click(mnuRowCopy, Nothing)
                        End If

                    End If

            End Select

        Catch ex As Exception
            Dim st = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        Finally
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' The return value mirrors e.Handled. It is True only after a cell move or a Ctrl
        ' shortcut, and after an exception it keeps whatever value Handled had reached.
        Return e.Handled

    End Function


    ''' <summary>
    ''' 説明を行ごとに変更
    ''' </summary>
    ''' <param name="PI_CtrlName"></param>
    ''' <param name="PI_Row"></param>
    ''' <param name="PI_Col"></param>
    ''' <remarks></remarks>
    Private Sub ShowSetumei(ByVal PI_CtrlName As String,
                            Optional ByVal PI_Row As Integer = -1,
                            Optional ByVal PI_Col As Integer = -1)

        Const THIS_PROC_NAME As String = "ShowSetumei"

        ' The label is cleared first, so a control or cell with no matching case ends up with
        ' empty help text.
        lblSetumei.Text = ""

        Dim iFldIdx As Integer

        ' Header controls and function buttons are matched by control name and return at once.
        ' Anything unmatched falls through to the grid-field lookup by PI_Row/PI_Col.
        Select Case PI_CtrlName

            'ヘッダー項目-------------------------------------------------------------------------
            Case Me.txtDenNo.Name
                lblSetumei.Text = "【伝票No】新規時は自動採番されます。修正・削除時は対象の伝票Noを入力します"
                Exit Sub

            Case Me.txtJyuNo.Name
                lblSetumei.Text = "【受注No】新規時のみ入力可能です。受注伝票からのリレー入力の場合に入力します。伝票登録後の変更はできません"
                Exit Sub

            Case Me.txtTokskCd.Name
                lblSetumei.Text = "【得意先コード】新規時のみ必須項目です。伝票登録後の変更はできません"
                Exit Sub

            Case Me.txtTokskNm1.Name,
                    Me.txtTokskNm2.Name
                lblSetumei.Text = "【得意先名１～２】得意先コード入力時にマスタの内容で自動設定されます。伝票削除時以外は訂正入力も可能です"
                Exit Sub

            Case Me.chkKeijoFl.Name
                lblSetumei.Text = "【売上計上】チェックONで売上として計上されます"
                Exit Sub

            Case Me.txtDenYmd.Name
                lblSetumei.Text = "【売上日】必須項目です"
                Exit Sub

            Case Me.txtSimeYmd.Name
                lblSetumei.Text = "【請求締日】売上日に応じて自動設定されます。必須項目です"
                Exit Sub

            ' This case compares against a literal control name rather than a Name property.
            Case "txtHaitYmd"
                lblSetumei.Text = "【出庫日】売上日以降の日付のみ入力可能です"
                Exit Sub

            Case Me.txtTanCd.Name
                lblSetumei.Text = "【担当者】新規時は運用設定により得意先の担当者か、ログオン担当者の何れかが初期設定されます。必須項目です"
                Exit Sub

            Case Me.txtGotantou.Name
                lblSetumei.Text = "【ご担当者名】先方(得意先)の担当者の名前を入力します"
                Exit Sub

            Case Me.txtNounyuCd.Name
                lblSetumei.Text = "【納入先コード】任意項目です"
                Exit Sub

            Case Me.txtNounyuNm1.Name
                lblSetumei.Text = "【納入先名１】納入先コード入力時にマスタの内容で自動設定されます"
                Exit Sub

            Case Me.txtNounyuNm2.Name
                lblSetumei.Text = "【納入先名２】納入先コード入力時にマスタの内容で自動設定されます"
                Exit Sub

            Case Me.txtPostNo.Name
                lblSetumei.Text = "【納入先〒】納入先コード入力時にマスタの内容で自動設定されます"
                Exit Sub

            Case Me.txtAdr1.Name
                lblSetumei.Text = "【納入先住所１】納入先コード入力時にマスタの内容で自動設定されます"
                Exit Sub

            Case Me.txtAdr2.Name
                lblSetumei.Text = "【納入先住所２】納入先コード入力時にマスタの内容で自動設定されます"
                Exit Sub

            Case Me.txtTelNo.Name
                lblSetumei.Text = "【納入先TEL】納入先コード入力時にマスタの内容で自動設定されます"
                Exit Sub

            Case Me.txtTikuCd.Name
                lblSetumei.Text = "【地区】新規時は運用設定により得意先の地区が初期設定されます"
                Exit Sub

            Case Me.txtTokskTno.Name
                lblSetumei.Text = "【先方注文No】先方(得意先)側で管理している注文番号を入力します"
                Exit Sub

            Case Me.txtKenmei.Name
                lblSetumei.Text = "【件名】入力しておくことで伝票検索時の条件にして絞り込むことができます"
                Exit Sub

            Case Me.txtTekiCd.Name
                lblSetumei.Text = "【摘要コード】事前に摘要マスタで登録しておいたコードを入力することで摘要文の入力の手間を省きます"
                Exit Sub

            Case Me.txtTekiNm1.Name
                lblSetumei.Text = "【摘要１】摘要コード入力時にマスタの内容で自動設定されます"
                Exit Sub

            Case Me.txtTekiNm2.Name
                lblSetumei.Text = "【摘要２】摘要コード入力時にマスタの内容で自動設定されます"
                Exit Sub

            Case Me.pnlGenkakeFl.Name
                lblSetumei.Text = "【現掛区分】変更すると、明細の伝区が対応するものに置き換わります"
                Exit Sub

            Case Me.btnMemo.Name
                lblSetumei.Text = "【メモ】メモ入力用の小画面が表示されます"
                Exit Sub

            Case Me.txtZeiSum.Name
                lblSetumei.Text = "【内/外税計】伝票毎消費税額が自動計算されます。伝票外税の場合のみ訂正入力可能です"
                Exit Sub

            'ボタン-------------------------------------------------------------------------
            Case Me.btnF5.Name
                lblSetumei.Text = "【更新】伝票の新規登録 / 伝票の修正更新 / 伝票の削除 を行います。最終的にこのボタンを押さない限り、システムには反映されません"
                Exit Sub
            Case Me.btnF6.Name
                lblSetumei.Text = "【取消】入力/変更内容を破棄して伝票指定に戻ります"
                Exit Sub
            Case Me.btnF7.Name
                lblSetumei.Text = "【新規】新たな伝票を入力するためのモードに移行します"
                Exit Sub
            Case Me.btnF8.Name
                lblSetumei.Text = "【修正】既存の伝票を修正するためのモードに移行します"
                Exit Sub
            Case Me.btnF9.Name
                lblSetumei.Text = "【削除】既存の伝票を削除するためのモードに移行します"
                Exit Sub
            Case Me.btnF10.Name
                lblSetumei.Text = "【複写】この伝票をコピーして新規伝票の入力作業を行います"
                Exit Sub
            Case Me.btnF11.Name
                lblSetumei.Text = "【明細拡大】基本情報を小さくして明細情報を広げます"
                Exit Sub
            Case Me.btnF12.Name
                lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します"
                Exit Sub
        End Select

        ' GetSpdFldIdx turns PI_Row/PI_Col into a field index in iFldIdx. When no cell was given,
        ' the defaults of -1 are passed, and a result matching no case below leaves the label
        ' empty.
        Call GetSpdFldIdx(m_SpdInfo, PI_Row, PI_Col, iFldIdx, 0)
        Select Case iFldIdx
            '明細項目-------------------------------------------------------------------------
            Case fldId.DelChk
                lblSetumei.Text = "【行削除】この行を削除する場合はチェックをつけて下さい"

            Case fldId.JYU_NO
                lblSetumei.Text = "【(明細)受注No＆受注行No】明細ごとに異なる受注伝票からのリレー入力を行う場合に入力します。F4(space)=受注明細検索画面"

            Case fldId.DENKU_RM
                lblSetumei.Text = "【伝区】リストから選択して下さい"

            Case fldId.HIN_CD
                lblSetumei.Text = "【商品コード】摘要以外の伝区で必須入力です。入力することで他の項目を入力できるようになります"

            Case fldId.HIN_NM1
                lblSetumei.Text = "【品名】商品コード入力時にマスタの品名１が自動設定されます"

            Case fldId.SUNPOU_1, fldId.SUNPOU_2, fldId.SUNPOU_3
                lblSetumei.Text = "【寸法】寸法を入力します"

            Case fldId.KOUSA_1_P, fldId.KOUSA_1_N, fldId.KOUSA_2_P, _
                 fldId.KOUSA_2_N, fldId.KOUSA_3_P, fldId.KOUSA_3_N, _
                 fldId.KOUSA_4_P, fldId.KOUSA_4_N
                lblSetumei.Text = "【公差】公差を入力します"

            Case fldId.SUNPOU_4
                lblSetumei.Text = "【長さ】長さを入力します"

            Case fldId.KIKAKU
                ' The caption comes from FK01.gstrKIKAKU_TITLE, so the help text uses whatever
                ' title is configured for this field.
                lblSetumei.Text = "【" & FK01.gstrKIKAKU_TITLE & "】商品コード入力時にマスタの" & FK01.gstrKIKAKU_TITLE & "が自動設定されます"

            Case fldId.SOUKO_CD
                ' Warehouse help appears only when the warehouse-use setting is Ari; otherwise the
                ' label stays empty.
                If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
                    lblSetumei.Text = "【倉庫】商品ｺｰﾄﾞ入力時に担当者が所属する事業所の倉庫が自動設定されます。F1=倉庫別在庫一覧、F4、Space=倉庫参照"
                End If

            Case fldId.LOT_NO
                lblSetumei.Text = "【LOTNo】ロット管理商品の場合に入力します。F4(Space)=ﾛｯﾄ別在庫一覧、F3=在庫数量0以下の過去履歴用ﾛｯﾄ別在庫一覧表を表示します。"
            Case fldId.LOT_RENBAN
                lblSetumei.Text = "【LOT連番】LOTNo入力時に自動表示されます"

            Case fldId.INSU
                lblSetumei.Text = "【員数】入力すると原価および金額が自動的に再計算されます。在庫数量の増減に関与します"

            Case fldId.SUR_TANI_NM
                lblSetumei.Text = "【員数単位】商品コード入力時にマスタの単位が自動設定されます"

            Case fldId.JUR
                lblSetumei.Text = "【重量】在庫重量の増減に関与します"

            Case fldId.URI_NAGASA
                lblSetumei.Text = "【延べ長さ】在庫長さの増減に関与します"

            Case fldId.SUR
                lblSetumei.Text = "【売上数量】単価区分がPなら員数、Kなら重量が自動設定されます"

            Case fldId.G_TANKA_KBN
                lblSetumei.Text = "【原価単価区分】P=員数×単価、K=重量×単価、のいずれかを指定できます。この指定に応じて売上原価が自動計算されます"

            Case fldId.GENTANKA
                lblSetumei.Text = "【売上原単価】商品コード入力時にマスタの原価計算法に応じて自動設定されます"

            Case fldId.GENKA
                lblSetumei.Text = "【売上原価】棚卸評価法で倉庫別移動平均を採用している場合、在庫引落金額は丸め計算なしの売上原単価×員数または重量で計算された金額になります"

            Case fldId.TANKA_KBN
                lblSetumei.Text = "【単価区分】P=員数×単価、K=重量×単価、のいずれかを指定できます。この指定に応じて売上金額が自動計算されます"

            Case fldId.TANKA
                lblSetumei.Text = "【売上単価】商品コード入力時に運用設定や得意先の単価種類などに応じて自動設定されます。F3=売上単価履歴画面、F4(Space)=売上単価計算画面"

            Case fldId.KIN
                lblSetumei.Text = "【売上金額】自動的に計算されますので基本的には入力不要です"

            Case fldId.BIKOU
                lblSetumei.Text = "【備考】この明細に関するコメント等を入力します"

            Case fldId.SIRSK_RM
                lblSetumei.Text = "【仕入先】この明細の商品の仕入先を入力します。仕入先を入力することで同時仕入処理の対象になります"

            Case fldId.CHECK_MK
                lblSetumei.Text = "【チェックマーク】付箋代わりとして利用します"

            Case fldId.CHOKUSO_FL
                lblSetumei.Text = "【直送区分】直送の場合はチェックをつけてください"

            Case fldId.HIN_SYU_RM
                lblSetumei.Text = "【商品種別】商品コード入力時にマスタの商品種別が自動設定されます"

            Case fldId.TANI_JUR
                lblSetumei.Text = "【単位重量】寸法を入力すると自動計算されます"

            Case fldId.KAZEI_RM
                lblSetumei.Text = "【課税区分】商品コード入力時にマスタの売上用課税区分が自動設定されます"

            Case fldId.CUT_KBN
                ' The enum members are converted with CInt, so the numbers shown in the help
                ' always match the current values of genmCutTnkKbn.
                lblSetumei.Text = "【切断賃区分】" & CInt(FKDef.genmCutTnkKbn.None) & "=切断なし、" & CInt(FKDef.genmCutTnkKbn.CutPlus) & "=商品単価＋切断賃単価、" & CInt(FKDef.genmCutTnkKbn.CutOnly) & "=切断賃単価のみ　のいずれがを指定できます。「鋼種形状寸法別単価」の売上単価と切断単価をもとに、単価の初期値として採用します"

        End Select

    End Sub

    ''' <summary>
    ''' 追加時モード移行処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubModeAdd_1()

        Const THIS_PROC_NAME As String = "SubModeAdd_1"
        Dim sErrMsg As String = ""

        Dim NextCtrl As Control = Nothing

        Try

            Dim sDenNo As String

            '採番
            If FK01_GetSaiban(False, "5", m_KjnDate.DefaultDenYmd, m_Saiban.SAIBANHOU, m_Saiban.DATA_NO, m_Saiban.DEN_NO, sErrMsg, m_Saiban.MIN_NO, m_Saiban.MAX_NO) <> C_NORMAL Then
                Exit Try
            End If

            ' With the Nyuryoku numbering method the slip number is left blank for manual entry,
            ' and focus starts on txtDenNo. Otherwise the issued number is shown, and focus skips
            ' to the order number if that feature is on and the box is a tab stop, or else to the
            ' customer code.
            If m_Saiban.SAIBANHOU = genmSaibanHou.Nyuryoku Then
                sDenNo = ""
                NextCtrl = Me.txtDenNo
            Else
                sDenNo = m_Saiban.DEN_NO
                If gkinoURI_USE_JYUNO AndAlso txtJyuNo.TabStop Then
                    NextCtrl = Me.txtJyuNo
                Else
                    NextCtrl = Me.txtTokskCd
                End If
            End If

            'データ移送
            m_Target.Initialize()

            With txtDenNo
                .Text = sDenNo
                ' Modified is reset after Text is set, so values placed here by code do not
                ' register as user edits for anything that checks Modified.
                .Modified = False
            End With
            With txtJyuNo
                .Text = ""
                .Modified = False
            End With

            With txtTokskCd
                .Text = ""
                .Modified = False
            End With
            ' The customer data, closing-date check arguments, billing-related state and the
            ' customer-dependent labels are all cleared, so nothing from a previous slip carries
            ' into the new one.
            m_Toksk.Initialize(False)

            m_SimeYmdChkArgs.Initialize()
            m_Seqsk.Initialize(False)

            m_sKaisyuCd = ""

            txtTokskNm1.Text = ""
            txtTokskNm2.Text = ""

            lblZeiKbn.Text = ""

            'モード移行
            SubChangeMode(MyMode.Add_1)

            '処理終了
            Exit Try    'Finally節へ

        Catch ex As Exception
            Dim st = New StackTrace().GetFrame(0)
            sErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString & vbCrLf & st.GetMethod.Name
            Exit Try    'Finally節へ

        Finally
            Try
                ' The form is shown and focus set even after a failure. If numbering failed before
                ' NextCtrl was chosen, or the chosen control is disabled, focus goes to the
                ' control after pnlKey. The inner Try swallows focus errors so the message box
                ' below still runs.
                MyBase.Show()
                If Not NextCtrl Is Nothing AndAlso NextCtrl.Enabled Then
                    NextCtrl.Focus()
                Else
                    SetFocusToNextControl(Me, pnlKey, True, True, True)
                End If
                NextCtrl = Nothing
            Catch ex As Exception
            End Try
            If sErrMsg <> "" Then
                MessageBox.Show(sErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

End Class
