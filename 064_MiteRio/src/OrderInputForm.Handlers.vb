Imports GrapeCity.Win.Editors

' 受注入力（FRM_D06_001 = OrderInputForm）のファンクションキー（F5～F9）、明細スプレッド（DetailSpread）のイベント、
' 明細の右クリックメニュー（行コピー・行挿入・上へ・下へ）、数値エディタのキー処理。
' 呼び出し側（FncItiranKeyDown、SubF11Syori、ShowEditor ほか）が名前で呼ぶこれらの処理がどの分割ファイルにも無かったため、
' 売上入力（065 FRM_D11_001）の同じ処理に倣い、この画面の明細項目（SpreadFieldId）で書いたもの。
Partial Public Class OrderInputForm
    Inherits FRM_COM01_001

#Region "ファンクションキー"

    ''' <summary>F5：更新（新規登録・修正・削除）</summary>
    Protected Overrides Sub SubF5Syori()
        Select Case m_Mode
            Case MyMode.Add2
                SubDataInsert()
            Case MyMode.Edit3
                SubDataUpdate()
            Case MyMode.Delete_2
                SubDataDelete()
        End Select
    End Sub

    ''' <summary>F6：戻る</summary>
    Protected Overrides Sub SubF6Syori()
        SubModeInit()
    End Sub

    ''' <summary>F7：新規</summary>
    Protected Overrides Sub SubF7Syori()
        EnterAddMode()
    End Sub

    ''' <summary>F8：修正</summary>
    Protected Overrides Sub SubF8Syori()
        ' F8 and F9 share EnterEditMode and differ only in the mode value passed, which SubF5Syori
        ' later reads to choose between update and delete.
        EnterEditMode(MyMode.Edit2)
    End Sub

    ''' <summary>F9：削除</summary>
    Protected Overrides Sub SubF9Syori()
        EnterEditMode(MyMode.Delete2)
    End Sub

#End Region

#Region "明細スプレッドのイベント"

    Private Sub spd1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DetailSpread.Enter
        ' MouseDown sets m_SpdMouseDownFlg before Enter fires, so on a click the current editor is
        ' not focused here, and EnterCell places the editor at the clicked cell instead; keyboard
        ' entry refocuses the existing editor.
        If Not m_SpdMouseDownFlg Then
            'Spreadに入った瞬間にエディターを表示
            If m_curEditor IsNot Nothing Then
                If m_curEditor.Visible AndAlso m_curEditor.Enabled Then
                    m_curEditor.Focus()
                End If
            End If
        End If
        ' The flag is cleared on every entry, so a click affects only the single Enter that
        ' follows it.
        m_SpdMouseDownFlg = False
    End Sub

    Private Sub spd1_EnterCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EnterCellEventArgs) Handles DetailSpread.EnterCell
        m_SpdMouseDownFlg = False
        ' Every cell entry shows the editor for that cell, and LeaveCell hides it again, so at
        ' most one cell is edited at a time.
        ShowEditor(e.Row, e.Column, True, False)
    End Sub

    Private Sub spd1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DetailSpread.KeyDown
        FncItiranKeyDown(sender, e)
    End Sub

    Private Sub spd1_LeaveCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles DetailSpread.LeaveCell
        m_SpdMouseDownFlg = False
        HideEditor(True)
    End Sub

    Private Sub spd1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DetailSpread.MouseDown
        m_SpdMouseDownFlg = True
    End Sub

    ''' <summary>明細パネルからフォーカスが出る時（ファンクションボタン押下など）、エディタの値をセルへ書き戻す。</summary>
    Private Sub pnlBd_Spd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SpreadPanel.Leave
        ' Writing the editor value back here means that a function key handler reached by clicking
        ' outside the panel reads the current cell values, not the values from before the edit.
        CellUpdateFromEditor(Me.ActiveControl)
    End Sub

#End Region

#Region "明細の右クリックメニュー"

    ''' <summary>行コピー：現在行の上の行を写した行を現在位置に挿入する</summary>
    Private Sub mnuRowCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRowCopy.Click
        Dim msg As String = ""
        Dim curDan As Integer
        Try
            ' A line spans DanSuu sheet rows, and Mod binds tighter than minus, so this gives the
            ' line's first row; for example, DanSuu 2 and m_curRow 5 give 5 - 1 = 4.
            curDan = m_curRow - m_curRow Mod m_SpdInfo.DanSuu
            '先頭行には写し元が無い
            If curDan = 0 Then
                Exit Sub
            End If
            ' The new empty line takes position curDan, so the line to copy from still starts at
            ' curDan - DanSuu.
            SpdAddNewRow(curDan)
            SpdReNumber()
            ' Every column of each of the DanSuu rows is copied; with DanSuu 2 and curDan 4, rows
            ' 2 and 3 are written into rows 4 and 5.
            For dan As Integer = 0 To m_SpdInfo.DanSuu - 1
                For col As Integer = 0 To spd1_Main.ColumnCount - 1
                    spd1_Main.Cells(curDan + dan, col).Value = spd1_Main.Cells(curDan - m_SpdInfo.DanSuu + dan, col).Value
                Next
            Next
            '写した行は新しい明細（受注明細SEQ・出荷数・連携件数・発注データNoを持たない）
            With m_SpdInfo
                ' Zeroing these keeps the copy from carrying the source line's detail sequence,
                ' shipped count, link counts and order data number into the new line.
                For Each fld As SpreadFieldId In New SpreadFieldId() {SpreadFieldId.JMEI_SEQ, SpreadFieldId.MMEI_SEQ_for_JyuSumiFlUpd,
                                                                       SpreadFieldId.RelayCutMeiCnt, SpreadFieldId.RelayPrdMeiCnt,
                                                                       SpreadFieldId.HDATA_NO, SpreadFieldId.SyukkaCnt}
                    SpdComm.SetCellValue_Integer(spd1_Main, curDan + .Fld(fld).Dan, .Fld(fld).Retu, 0, False)
                Next
            End With
            SpdInput_On_Denku(curDan, True)
            ' The editor is hidden before being shown again at the new line's HIN_CD cell, whose
            ' row is curDan plus that field's Dan offset.
            HideEditor(True)
            With m_SpdInfo
                ShowEditor(curDan + .Fld(SpreadFieldId.HIN_CD).Dan, .Fld(SpreadFieldId.HIN_CD).Retu, True, False)
            End With
            ' Totals are recomputed because the copied line adds its quantities and amounts to the
            ' slip.
            RefreshTotal(-1)
            ' The grid now differs from what was loaded, so the update button is made usable.
            ChangeKosinBtnStateToCanUse()
        Catch ex As Exception
            Dim trace As New StackTrace(0)
            ' Frame 0 is this handler itself, so the message names the handler rather than the
            ' inner method that threw; the error is shown in Finally and not rethrown.
            msg = ex.Message & vbNewLine & vbNewLine & trace.GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & trace.GetFrame(0).GetMethod().Name
        Finally
            If msg <> "" Then MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>行挿入：現在位置に空の明細行を挿入する</summary>
    Private Sub mnuRowIns_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRowIns.Click
        Dim msg As String = ""
        Dim curDan As Integer
        Try
            ' Unlike the row copy, no first-line check is made here, so curDan 0 inserts an empty
            ' line at the top.
            curDan = m_curRow - m_curRow Mod m_SpdInfo.DanSuu
            SpdAddNewRow(curDan)
            SpdReNumber()
            HideEditor(True)
            With m_SpdInfo
                ShowEditor(curDan + .Fld(SpreadFieldId.HIN_CD).Dan, .Fld(SpreadFieldId.HIN_CD).Retu, True, False)
            End With
            RefreshTotal(-1)
            ChangeKosinBtnStateToCanUse()
        Catch ex As Exception
            Dim trace As New StackTrace(0)
            msg = ex.Message & vbNewLine & vbNewLine & trace.GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & trace.GetFrame(0).GetMethod().Name
        Finally
            If msg <> "" Then MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>上へ移動（ChangeMenuEnabled が先頭行では使えなくしている）</summary>
    Private Sub mnuRowUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRowUp.Click
        MoveLine(-1)
    End Sub

    ''' <summary>下へ移動（ChangeMenuEnabled が最終行では使えなくしている）</summary>
    Private Sub mnuRowDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRowDown.Click
        MoveLine(1)
    End Sub

    Private Sub MoveLine(ByVal PI_Dir As Integer)
        Dim msg As String = ""
        Dim curDan As Integer
        Try
            curDan = m_curRow - m_curRow Mod m_SpdInfo.DanSuu
            ' The DanSuu rows starting at curDan are exchanged with the block one line above
            ' (PI_Dir -1) or below (PI_Dir 1); with DanSuu 2, curDan 4 and PI_Dir -1, rows 4–5
            ' swap with rows 2–3.
            spd1_Main.SwapRange(curDan, -1, curDan + PI_Dir * m_SpdInfo.DanSuu, -1, m_SpdInfo.DanSuu, -1, False)
            ' Line numbers are reassigned because the two lines have changed places.
            SpdReNumber()
            HideEditor(True)
            ' The editor follows the moved line in the same column, shifted by one line of rows;
            ' for example, m_curRow 5 with DanSuu 2 and PI_Dir -1 becomes row 3.
            ShowEditor(m_curRow + PI_Dir * m_SpdInfo.DanSuu, m_curCol, True, False)
            ChangeKosinBtnStateToCanUse()
        Catch ex As Exception
            Dim trace As New StackTrace(0)
            msg = ex.Message & vbNewLine & vbNewLine & trace.GetFrame(0).GetMethod().ReflectedType.ToString & vbNewLine & trace.GetFrame(0).GetMethod().Name
        Finally
            If msg <> "" Then MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

#End Region

#Region "数値エディタ"

    ''' <summary>
    ''' 数値エディタのキー処理。金額・単価項目は全選択削除や「＋」で符号の制限を外し、
    ''' 単価（Tag = SpreadFieldId.TANKA）では F4/Space で売上単価ダイアログ、F3 で売上履歴から単価を選ぶ。
    ''' </summary>
    Private Sub txtEditorNum_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEditorNum.KeyDown
        Dim msg As String = ""
        Dim lngRow As Integer
        Try
            ' lngRow is the first sheet row of the current line, and the field cells read below
            ' are offset from it.
            lngRow = m_curRow - m_curRow Mod m_SpdInfo.DanSuu
            ' The Tag holds the SpreadFieldId of the field being edited; a non-numeric Tag becomes
            ' -1, which matches no field case below.
            Dim tagFld As Integer = If(IsNumeric(txtEditorNum.Tag), CInt(txtEditorNum.Tag), -1)

            Select Case e.KeyCode
                Case Keys.Delete, Keys.Back, Keys.Add, Keys.OemPlus
                    ' Delete and Back act only when the whole text is selected, meaning the value
                    ' is being cleared, while + always acts; for the six money and quantity
                    ' fields, the editor then accepts either sign.
                    If e.KeyCode = Keys.Add OrElse e.KeyCode = Keys.OemPlus OrElse txtEditorNum.SelectedText = txtEditorNum.Text Then
                        Select Case tagFld
                            Case SpreadFieldId.JUR, SpreadFieldId.SUR, SpreadFieldId.GENTANKA, SpreadFieldId.GENKA, SpreadFieldId.TANKA, SpreadFieldId.KIN
                                If txtEditorNum.ValueSign <> ValueSignControl.Both Then
                                    txtEditorNum.ValueSign = ValueSignControl.Both
                                End If
                        End Select
                    End If

                Case Keys.Space, Keys.F4, Keys.F3
                    If tagFld = SpreadFieldId.TANKA Then
                        ' Marking the key handled keeps it from also reaching FncItiranKeyDown at
                        ' the end of this method.
                        e.Handled = True
                        With m_SpdInfo
                            Dim strDenkuCD As String = SpdComm.GetCellValue_String(spd1_Main, lngRow + .Fld(SpreadFieldId.DENKU_CD).Dan, .Fld(SpreadFieldId.DENKU_CD).Retu)
                            ' The index of the line's DENKU_CD in m_DenkuJyu is used after the
                            ' dialog to set the sign of the chosen price.
                            Dim intDenkuIdx As Integer = FK07.FK07_GetDenkuIdx(m_DenkuJyu, strDenkuCD)
                            Dim strHinCd As String = SpdComm.GetCellValue_String(spd1_Main, lngRow + .Fld(SpreadFieldId.HIN_CD).Dan, .Fld(SpreadFieldId.HIN_CD).Retu)
                            Dim cTanka As Decimal = 0
                            Dim ret As Integer
                            If e.KeyCode = Keys.F3 Then
                                '売上履歴から単価を選ぶ
                                Dim infoFK18 As FK18Uri.gtypFK18UriInfo = Nothing
                                ' Initialize runs before the customer and product codes are set,
                                ' so only those two fields carry values from this line.
                                infoFK18.Initialize()
                                infoFK18.TOKSK_CD = m_Toksk.CD.Trim
                                infoFK18.HIN_CD = strHinCd
                                ret = FK18Uri.ShowSansyo(infoFK18, Me, cTanka)
                            Else
                                '売上単価ダイアログ
                                ret = FK08.ShowUriTnkBox(Me, m_FK08UriTnkArg, m_Toksk.JIGYOU_CD, m_Toksk.TOKSK_RANK_CD, txtNounyuCd.Text, strHinCd,
                                                         SpdComm.GetCellValue_Decimal(spd1_Main, lngRow + .Fld(SpreadFieldId.SUNPOU_1).Dan, .Fld(SpreadFieldId.SUNPOU_1).Retu),
                                                         SpdComm.GetCellValue_Decimal(spd1_Main, lngRow + .Fld(SpreadFieldId.SUNPOU_2).Dan, .Fld(SpreadFieldId.SUNPOU_2).Retu),
                                                         SpdComm.GetCellValue_Decimal(spd1_Main, lngRow + .Fld(SpreadFieldId.SUNPOU_4).Dan, .Fld(SpreadFieldId.SUNPOU_4).Retu),
                                                         SpdComm.GetCellValue_String(spd1_Main, lngRow + .Fld(SpreadFieldId.Hin_KOUSYU_CD).Dan, .Fld(SpreadFieldId.Hin_KOUSYU_CD).Retu),
                                                         SpdComm.GetCellValue_String(spd1_Main, lngRow + .Fld(SpreadFieldId.Hin_KEIJOU_CD).Dan, .Fld(SpreadFieldId.Hin_KEIJOU_CD).Retu),
                                                         SpdComm.GetCellValue_String(spd1_Main, lngRow + .Fld(SpreadFieldId.TANKA_KBN).Dan, .Fld(SpreadFieldId.TANKA_KBN).Retu),
                                                         CType(SpdComm.GetCellValue_Integer(spd1_Main, lngRow + .Fld(SpreadFieldId.CUT_KBN).Dan, .Fld(SpreadFieldId.CUT_KBN).Retu), FKDef.genmCutTnkKbn),
                                                         SpdComm.GetCellValue_Decimal(spd1_Main, lngRow + .Fld(SpreadFieldId.SUR).Dan, .Fld(SpreadFieldId.SUR).Retu),
                                                         SpdComm.GetCellValue_Decimal(spd1_Main, lngRow + .Fld(SpreadFieldId.JUR).Dan, .Fld(SpreadFieldId.JUR).Retu),
                                                         SpdComm.GetCellValue_Decimal(spd1_Main, lngRow + .Fld(SpreadFieldId.ZEIRIT).Dan, .Fld(SpreadFieldId.ZEIRIT).Retu),
                                                         cTanka)
                            End If
                            ' A price is applied only when the dialog returns 0; any other result
                            ' leaves the editor and cell unchanged.
                            If ret = 0 Then
                                ' The returned price takes the sign of TANKA_FUGO; for example,
                                ' 120 or -120 with TANKA_FUGO -1 becomes -120. When the index is
                                ' negative, the price is used as returned.
                                If intDenkuIdx >= 0 Then cTanka = Math.Abs(cTanka) * m_DenkuJyu(intDenkuIdx).TANKA_FUGO
                                ' When the price is unchanged, nothing is written.
                                If txtEditorNum.Value.GetValueOrDefault <> cTanka Then
                                    txtEditorNum.Value = cTanka
                                    ' Setting Modified lets CellUpdateFromEditor treat the value
                                    ' as an edit and write it to the cell; clearing Modified
                                    ' afterwards keeps the value from being written back a second
                                    ' time when the editor is left.
                                    txtEditorNum.Modified = True
                                    CellUpdateFromEditor(Nothing)
                                    txtEditorNum.Modified = False
                                End If
                            End If
                        End With
                    End If
            End Select

            ' Keys not consumed above, including Space, F3 and F4 outside the TANKA field, go to
            ' the common grid key handling.
            If Not e.Handled Then
                FncItiranKeyDown(sender, e)
            End If
        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

#End Region

End Class
