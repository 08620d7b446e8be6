' Puts help text in lblSetumei as controls gain focus, and drives the in-place editors that float
' over the spdMaster grid. Each grid method relies on m_curRow and m_curCol to know which cell is
' being edited. SetItiranCboList sets those fields. FncItiranKeyDown reads them, closes the editor
' with HideEditor and reopens it on the target cell with ShowEditor. txtItiranMstCd_SansyoSelected
' also reads them to copy a looked-up name into the next cell. FncShowItiran confirms that unsaved
' input may be discarded, locks the form, empties the grid and starts bgWorkerHyoji. Its DoWork
' builds the search conditions on the UI thread before it reads supplier rows into m_sirskData.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports VB = Microsoft.VisualBasic
Imports VBReport.Document.Output.Spreadsheet.Excel.Internal
Imports VBReport.Shared.Settings

Partial Public Class FRM_M42_001
    Inherits FRM_COM01_001


    '----------------------------------------------------------------------------------------------------------------------------------------
    '
    '   概要  : フォーカス取得時にラベルに説明表示
    '
    '   備考  : 
    '           第１引数 0→カーソル移動時　1→編集時
    '           第２引数 No.01で設定している番号
    '----------------------------------------------------------------------------------------------------------------------------------------
    Private Sub txtCd_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNm1.Enter, txtFaxno.Enter, txtTelno.Enter, txtAdr2.Enter, txtAdr1.Enter, txtPostNo.Enter, txtKm.Enter, txtRm.Enter, txtNm2.Enter, txtUrl.Enter,
                                                                                         txtMail.Enter, txtEigTntCd.Enter, txtTikuCd.Enter, txtCd.Enter, txtBikou.Enter, txtSirskBnrCd.Enter, cboSirskSyubetu.Enter, txtSirskKbn5.Enter, txtSirskKbn4.Enter, txtSirskKbn3.Enter,
                                                                                         txtSirskKbn2.Enter, txtSirskKbn1.Enter, txtSihskCd.Enter, txtTegataSite.Enter, txtYayoiHjo.Enter, cboTesuuryoFl.Enter, cboSimeYmd3.Enter, cboSimeYmd2.Enter, cboSimeYmd1.Enter, cboTaxProcFl.Enter,
                                                                                         cboGenkakeFl.Enter, cboTaxHsuFl.Enter, cboTkaSyurui.Enter, txtTkaKakeRate.Enter, cboSokudenFl.Enter, cboChuPrnFl.Enter, cboKngHsuFl.Enter, radSimeTuki.Enter, radSimeSyu.Enter, radSimeTudo.Enter,
                                                                                         txtKozaCd.Enter, cboKeisyoNm.Enter, txtBugyoTorisk.Enter, txtKaisyuCd3.Enter, txtKaisyuCd2.Enter, txtKaisyuCd1.Enter, txtSousaiTokskCd.Enter, chkOyaFl.Enter, cboKakouPrnFl.Enter, txtKaisyuCdTudo.Enter,
                                                                                         txtDaijinHjo.Enter, txtFbKozaNo.Enter, cboFbTakoFl.Enter, cboFbFuriHouFl.Enter, txtFbTesuryo.Enter, cboFbTesuryoFl.Enter, txtFbKozaKn.Enter, cboFbKozaSyu.Enter, txtFbSitenKn.Enter, txtFbSitenNm.Enter,
                                                                                         txtFbSitenCd.Enter, txtFbBankkn.Enter, txtFbBankNm.Enter, txtFbBankCd.Enter, chkFbFl.Enter, txtBikou2.Enter, txtBikou3.Enter
        ' Select Case True runs the first Case whose reference test against sender holds, so each
        ' control gets exactly one message. ShowSetumei's first argument 0 means cursor-move mode
        ' and the second is the message number. Controls that share a number, such as the five
        ' classification boxes, are listed in one Case.
        Select Case True
            Case sender Is txtCd
                ShowSetumei(0, 2)
            Case sender Is txtNm1
                ShowSetumei(0, 3)
                ' Registers txtKm to receive the IME reading string of what is typed into txtNm1,
                ' so entering a name also fills the kana field. Both name boxes target the same
                ' txtKm, and the link is set again on every Enter.
                ImeComp.SetReadingStringOutput(txtNm1, _
                   New GrapeCity.Win.Editors.ReadingStringOutput(txtKm, GrapeCity.Win.Editors.ReadingStringOutputMode.Normal))
            Case sender Is txtNm2
                ShowSetumei(0, 4)
                ImeComp.SetReadingStringOutput(txtNm2, _
                   New GrapeCity.Win.Editors.ReadingStringOutput(txtKm, GrapeCity.Win.Editors.ReadingStringOutputMode.Normal))
            Case sender Is cboKeisyoNm
                ShowSetumei(0, 5)
            Case sender Is txtRm
                ShowSetumei(0, 6)
            Case sender Is txtKm
                ShowSetumei(0, 7)
            Case sender Is txtPostNo
                ShowSetumei(0, 8)
            Case sender Is txtAdr1
                ShowSetumei(0, 9)
            Case sender Is txtAdr2
                ShowSetumei(0, 10)
            Case sender Is txtTelno
                ShowSetumei(0, 11)
            Case sender Is txtFaxno
                ShowSetumei(0, 12)
            Case sender Is txtMail
                ShowSetumei(0, 13)
            Case sender Is txtUrl
                ShowSetumei(0, 14)
            Case sender Is txtBikou
                ShowSetumei(0, 15)
            Case sender Is txtBikou2
                ShowSetumei(0, 16)
            Case sender Is txtBikou3
                ShowSetumei(0, 17)
            Case sender Is cboSiyoKbn
                ShowSetumei(0, 76)
            Case sender Is txtSirskKbn1, sender Is txtSirskKbn2, sender Is txtSirskKbn3, sender Is txtSirskKbn4, sender Is txtSirskKbn5
                ' All five supplier classification boxes share message 18, so focus moving between
                ' them does not change the help text.
                ShowSetumei(0, 18)
            Case sender Is cboJigyou
                ShowSetumei(0, 24)
            Case sender Is txtSirskBnrCd
                ShowSetumei(0, 25)

            Case sender Is txtEigTntCd
                ShowSetumei(0, 27)
            Case sender Is cboSirskSyubetu
                ShowSetumei(0, 30)
            Case sender Is txtTikuCd
                ShowSetumei(0, 31)
            Case sender Is chkOyaFl
                ' This checkbox and the controls handled below build their text inline instead of
                ' calling ShowSetumei, because the text depends on the closing settings or on the
                ' control's current value.
                lblSetumei.Text = "【支払先として使用】" _
                                & "この仕入先を支払先としても使用する場合はチェックをONにしてください。" _
                                & "別の仕入先を支払先にする場合はその仕入先コードを右に指定して下さい。"
            Case sender Is txtSihskCd
                ShowSetumei(0, 35)
            Case sender Is radSimeTuki, sender Is radSimeSyu, sender Is radSimeTudo
                lblSetumei.Text = "【締切形式】締切形式を選択してください。" _
                                & "支払先依存の項目です。支払先として使用する仕入先のみ設定できます。"
            Case sender Is cboSimeYmd1, sender Is cboSimeYmd2, sender Is cboSimeYmd3
                ' The closing-day help depends on which closing-type radio button is checked. If
                ' radSimeTudo is checked, neither branch runs and lblSetumei keeps whatever text
                ' it already had.
                If radSimeTuki.Checked Then
                    lblSetumei.Text = "【締日】リストから選択してください。" _
                                    & "末日は99です。締日１は必須入力です。" _
                                    & "支払先依存の項目です。支払先として使用する仕入先のみ設定できます。"
                ElseIf radSimeSyu.Checked Then
                    ' In weekly mode the day lists use codes 91 to 97 for Monday to Sunday, so the
                    ' text spells out that mapping instead of the month-end code 99.
                    lblSetumei.Text = "【締日】リストから選択してください。" _
                                    & "91=月曜、92=火曜、93=水曜、94=木曜、95=金曜、96=土曜、97=日曜です。" _
                                    & "支払先依存の項目です。支払先として使用する仕入先のみ設定できます。"
                End If
            Case sender Is txtKaisyuCdTudo
                lblSetumei.Text = "【決済方法方法】決済方法を選択してください。" _
                                & "支払先依存の項目です。支払先として使用する仕入先のみ設定できます。" _
                                & "[現在の設定]" & DirectCast(sender, Ctl_GcCdBox).m_Rm
            Case sender Is txtKaisyuCd1, sender Is txtKaisyuCd2, sender Is txtKaisyuCd3
                ' The same text serves all three settlement boxes. Each one reports its own
                ' current m_Rm, because the cast uses sender rather than a fixed control.
                lblSetumei.Text = "【決済方法】締めに対応する決済方法を選択してください。" _
                                & "支払先依存の項目です。支払先として使用する仕入先のみ設定できます。。" _
                                & "[現在の設定]" & DirectCast(sender, Ctl_GcCdBox).m_Rm
            Case sender Is cboTaxProcFl
                ShowSetumei(0, 50)
            Case sender Is cboGenkakeFl
                ShowSetumei(0, 52)
            Case sender Is cboTaxHsuFl
                ShowSetumei(0, 54)
            Case sender Is cboKngHsuFl
                ShowSetumei(0, 56)
            Case sender Is cboTkaSyurui
                ShowSetumei(0, 58)
            Case sender Is txtTkaKakeRate
                ShowSetumei(0, 59)
            Case sender Is cboKakouPrnFl
                ShowSetumei(0, 61)
            Case sender Is cboChuPrnFl
                ShowSetumei(0, 63)
            Case sender Is cboSokudenFl
                ShowSetumei(0, 65)
            Case sender Is cboTesuuryoFl
                ShowSetumei(0, 67)
            Case sender Is txtTegataSite
                ShowSetumei(0, 68)
            Case sender Is txtKozaCd
                ShowSetumei(0, 69)
            Case sender Is txtSousaiTokskCd
                ShowSetumei(0, 71)
            Case sender Is txtYayoiHjo
                ShowSetumei(0, 73)
            Case sender Is txtDaijinHjo
                ShowSetumei(0, 74)
            Case sender Is txtBugyoTorisk
                ShowSetumei(0, 75)
            Case sender Is chkFbFl
                ShowSetumei(0, 79)
            Case sender Is txtFbBankCd
                ShowSetumei(0, 80)
            Case sender Is txtFbBankNm
                ShowSetumei(0, 81)
            Case sender Is txtFbBankkn
                ShowSetumei(0, 82)
            Case sender Is txtFbSitenCd
                ShowSetumei(0, 83)
            Case sender Is txtFbSitenNm
                ShowSetumei(0, 84)
            Case sender Is txtFbSitenKn
                ShowSetumei(0, 85)
            Case sender Is txtFbKozaNo
                ShowSetumei(0, 86)
            Case sender Is cboFbKozaSyu
                ShowSetumei(0, 88)
            Case sender Is txtFbKozaKn
                ShowSetumei(0, 89)
            Case sender Is cboFbTakoFl
                ShowSetumei(0, 91)
            Case sender Is cboFbTesuryoFl
                ShowSetumei(0, 93)
            Case sender Is txtFbTesuryo
                ShowSetumei(0, 94)
            Case sender Is cboFbFuriHouFl
                ShowSetumei(0, 96)
            ' Any control in the Handles list without a Case gets an empty label, so text from the
            ' previous control does not linger.
            Case Else
                lblSetumei.Text = ""
        End Select
    End Sub
    ''' <summary>
    ''' ファンクションキー領域のボタンにカーソルが⼊った時に表⽰処理
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub btnF5_Enter(sender As Object, e As EventArgs) Handles txtJoken.Enter, btnHyoji.Enter, cboItiranJigyou.Enter,
                                                                      radSearchCd.Enter, radSearchNm.Enter, radSearchKm.Enter,
                                                                      btnF5.Enter, btnF6.Enter, btnF7.Enter,
                                                                      btnF8.Enter, btnF9.Enter, btnF10.Enter,
                                                                      btnF11.Enter, btnF12.Enter
        ' Unlike txtCd_Enter, this dispatch compares the control's Name string. If a control is
        ' renamed without updating its Case, it falls through to Case Else and clears the label.
        Select Case DirectCast(sender, Control).Name
            Case "btnF5"
                lblSetumei.Text = "【登録】入力内容を保存します"
            Case "btnF6"
                lblSetumei.Text = "【取消】入力内容を破棄して初期表示に戻ります"
            Case "btnF7"
                ' btnF7 deliberately has no description, so focusing it blanks the label.
                lblSetumei.Text = ""
            Case "btnF8"
                ' The caption of btnF8 is built into the text twice, so the help always names the
                ' display mode the button will switch to, whatever its current caption.
                lblSetumei.Text = "【" & btnF8.Text & "】表示方法を" & btnF8.Text & "に変更します"
            Case "btnF9"
                lblSetumei.Text = "【削除】表示中の仕入先を削除します"
            Case "btnF10"
                lblSetumei.Text = "【印刷、出力】仕入先の印刷、エクセル出力、テキスト出力します"
            Case "btnF11"
                lblSetumei.Text = "【複写】現在選択中の仕入先を新規仕入先に複写します"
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
    '----------------------------------------------------------------------------
    ' spdMasterにコンボボックスコントロールを載せます
    '----------------------------------------------------------------------------
    Private Sub SetItiranCboList(ByVal PI_Row As Integer, ByVal PI_Col As Integer)
        ' An empty strRtn means no error. Only the Catch block fills it, and Finally shows a
        ' message only when it is non-empty.
        Dim strRtn As String = ""

        Try
            Dim i As Integer


            Dim aListMst As List(Of MstDef.gtypValList) = Nothing

            ' Records the cell being edited. FncItiranKeyDown and txtItiranMstCd_SansyoSelected
            ' read these fields later to decide where to move and where to write.
            m_curCol = PI_Col
            m_curRow = PI_Row

            ' The one combo editor is shared by every combo column, so its items are cleared
            ' before the entries for this column are loaded. Without the clear, entries from the
            ' previously edited column would remain.
            cboItiranCombo.Items.Clear()

            ' Each combo column maps to its own source. Column 24 copies the office combo and
            ' column 37 gets two fixed entries. Other listed columns pick a code-name list, and an
            ' unlisted column leaves the editor empty.
            Select Case m_curCol
                Case 24
                    ' 事業所コンボボックス
                    For i = 0 To cboJigyou.Items.Count - 1
                        ' Copies each office entry from cboJigyou, passing the item text as the
                        ' display and its Tag as the value, so the grid offers exactly the offices
                        ' the detail area offers.
                        cboItiranCombo.AddList(cboJigyou.Items.Item(i).Text, cboJigyou.Items.Item(i).Tag)
                    Next i
                Case 52
                    'コード名称リストより取得
                    aListMst = m_listGenkakeFl
                Case 67
                    'コード名称リストより取得
                    aListMst = m_listTesuuryoFl
                Case 61
                    'コード名称リストより取得
                    aListMst = m_listKakouPrnFl
                Case 63
                    'コード名称リストより取得
                    aListMst = m_listChuPrnFl
                Case 65
                    'コード名称リストより取得
                    aListMst = m_listSokudenFl
                Case 30
                    'コード名称リストより取得
                    aListMst = m_listSirskSyubetu
                Case 37
                    '二行目コンボボックス
                    cboItiranCombo.AddList(spdMaster.ActiveSheet.ActiveCell.Text, "0")
                    cboItiranCombo.AddList("変更、確認", "1")
                Case 50
                    aListMst = m_listTaxProcFl
                Case 54
                    aListMst = m_listTaxHsuFl
                Case 56
                    aListMst = m_listKngHsuFL
                Case 58
                    aListMst = m_listTkaSyurui
                Case 34
                    'コード名称リストより取得
                    aListMst = m_listSihSiyoKbn
                Case 77
                    'コード名称リストより取得
                    aListMst = m_listSiyoKbn
                Case 79
                    aListMst = m_listFbFl
                Case 88
                    aListMst = m_listFbKozaSyu
                Case 91
                    aListMst = m_listFbTakoFl

                Case 93
                    aListMst = m_listFbTesuryoFl

                Case 96
                    aListMst = m_listFbFuriHouFl
            End Select

            '-------------------------------------------------------------------------------
            ' コード名称リストから取得の場合

            If Not aListMst Is Nothing Then
                For i = 0 To aListMst.Count - 1
                    cboItiranCombo.AddList(aListMst.Item(i).nm, aListMst.Item(i).value)
                Next i
            End If
            '-------------------------------------------------------------------------------

            '-------------------------------------------------------------------------------
            ' 一覧表の値で再設定（表示されているcombo項目index取得）
            FK04.FK04_GetComboSelectIndex(cboItiranCombo, spdMaster.ActiveSheet.Cells(PI_Row, PI_Col - 1).Text, True, 0, 0)
            '-------------------------------------------------------------------------------

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message ends with this
            ' class and method name to help locate the failure.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strRtn = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        Finally
            If strRtn <> "" Then
                MessageBox.Show(strRtn, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    '----------------------------------------------------------------------
    ' 機能      : 一覧部で文字列を表示中
    '
    ' 返り値    : NA
    '
    ' 機能説明  : NA
    '
    ' 備考      :
    '----------------------------------------------------------------------
    Private Sub ItiranEditor_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItiranMstCd.KeyDown, txtItiranStr.KeyDown, txtItiranCd.KeyDown,
                                                                                                                         txtItiranNum.KeyDown, txtItiranNum.KeyDownArrow, txtItiranDate.KeyDown,
                                                                                                                         cboItiranCombo.KeyDown, cboItiranKeisyoNm.KeyDown, txtItiranBugyoHjo.KeyDown,
                                                                                                                         txtItiranYayoiHjo.KeyDown, txtItiranBugyoTorisk.KeyDown, txtItiranDaijinHjo.KeyDown
        '初期処理
        Call FncItiranKeyDown(sender, e)
    End Sub
    '----------------------------------------------------------------------
    ' 機能      : 一覧部操作
    '
    ' 返り値    : NA
    '
    ' 機能説明  : こちらで移動が完了してるはずにつき,Cancelをすべてtrueに設定
    '             方向キー操作時の移動で行き先が入力可能なCellだった場合に
    '             表示編集を行う
    '
    ' 備考      : 一覧部でTabを効かせない
    '----------------------------------------------------------------------
    Protected Overloads Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean

        ' Mid takes the first nine characters of the focused control's name. Grid editors are
        ' recognised by the txtItiran or cboItiran prefix, so renaming one of them changes how Tab
        ' behaves.
        If Mid(ActiveControl.Name, 1, 9) = "txtItiran" Or Mid(ActiveControl.Name, 1, 9) = "cboItiran" Then
            If keyData = Keys.Tab Then
                ' Tab from a grid editor moves focus to the next tab stop after spdMaster,
                ' wrapping around and including nested controls. Returning True consumes the key,
                ' so Tab never steps from cell to cell inside the grid.
                Call Me.SelectNextControl(Me.spdMaster, True, True, True, True)
                Return True
            Else
                ' Keys other than Tab, and every key outside the grid editors, keep the base
                ' form's dialog-key handling.
                Return MyBase.ProcessDialogKey(keyData)
            End If
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If

    End Function
    '----------------------------------------------------------------------
    ' 機能      : 一覧部で文字列を表示中
    '
    ' 返り値    : True - エラー有,
    '
    ' 機能説明  : NA
    '
    ' 備考      : <argument>sender</argument>
    '             <argument>e</argument>
    '----------------------------------------------------------------------
    Private Function FncItiranKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean

        Dim strRtn As String = ""
        Dim intCol As Integer, intRow As Integer

        Try

            ' While the editor's drop-down list is open, its arrow and Enter keys belong to the
            ' list. Exit Try skips to Finally with strRtn empty, so no move happens and e.Handled
            ' stays as it was.
            If CtlDef.GetCustomControlIsDroppedDown(sender) = True Then Exit Try     '一覧表上のコンボボックスが開いているときは操作を無視

            '-------------------------------------------------------------------------------
            ' KeyDown Event
            Select Case e.KeyCode
                Case Keys.Enter
                    ' Each navigation key acts only with no Ctrl, Alt or Shift held. Modified keys
                    ' fall through untouched to the editor control.
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        ' Marking the key handled first keeps the editor control from also acting
                        ' on Enter while the editor is being moved to another cell.
                        e.Handled = True

                        '-------------------------------------------------
                        ' Skip Cell
                        Call HideEditor(True)
                        ' SubSearchNextCell starts from the current cell and supplies the
                        ' destination in intRow and intCol, which ShowEditor then opens. The
                        ' choice of skipped cells is made there, not here.
                        Call SpdComm.SubSearchNextCell(spdMaster.ActiveSheet, m_curRow, m_curCol, intRow, intCol)

                        '-------------------------------------------------
                        ' Show Editor
                        Call ShowEditor(intRow, intCol)
                    End If

                Case Keys.Up
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        ' On the first row, Up leaves the key unhandled and the editor stays where
                        ' it is.
                        If m_curRow = 0 Then Exit Try       'メッセージ処理
                        e.Handled = True

                        '-------------------------------------------------
                        ' Skip Cell
                        Call HideEditor(True)
                        intRow = m_curRow - 1
                        intCol = m_curCol

                        '-------------------------------------------------
                        ' Show Editor
                        Call ShowEditor(intRow, intCol)
                    End If

                Case Keys.Down
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        ' On the last row, Down is ignored in the same way.
                        If m_curRow = spdMaster.ActiveSheet.RowCount - 1 Then Exit Try       'メッセージ処理
                        e.Handled = True

                        '-------------------------------------------------
                        ' Skip Cell
                        Call HideEditor(True)
                        intRow = m_curRow + 1
                        intCol = m_curCol

                        '-------------------------------------------------
                        ' Show Editor
                        Call ShowEditor(intRow, intCol)
                    End If

                Case Keys.Left
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        If m_curCol = 0 Then Exit Try

                        ' Left leaves the cell only when a text or numeric editor has its caret at
                        ' position 0 with nothing selected. Otherwise Exit Try lets the key move
                        ' the caret inside the text. Editors of other types skip this check and
                        ' always leave the cell.
                        If TypeOf sender Is Ctl_GcColorText Then
                            If (DirectCast(sender, Ctl_GcColorText).SelectionStart = 0 And _
                                DirectCast(sender, Ctl_GcColorText).SelectionLength = 0) = False Then Exit Try

                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            If (DirectCast(sender, Ctl_GcColorNum).SelectionStart = 0 And _
                                DirectCast(sender, Ctl_GcColorNum).SelectionLength = 0) = False Then Exit Try
                        End If

                        e.Handled = True

                        '-------------------------------------------------
                        ' Skip Cell
                        Call HideEditor(True)
                        intRow = m_curRow
                        intCol = m_curCol
                        ' Scans leftward for the nearest visible column. For example, from column
                        ' 27 with column 26 hidden and 25 visible, intCol becomes 25. If no
                        ' visible column is found, intCol stays m_curCol and the editor reopens in
                        ' the same cell.
                        For i As Integer = m_curCol - 1 To 0 Step -1
                            If spdMaster.ActiveSheet.Columns(i).Visible = True Then
                                intCol = i
                                Exit For
                            End If
                        Next

                        '-------------------------------------------------
                        ' Show Editor
                        Call ShowEditor(intRow, intCol)
                    End If

                Case Keys.Right
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        ' Right is ignored on the last column, so the scan below never starts past
                        ' the sheet's end.
                        If m_curCol = spdMaster.ActiveSheet.ColumnCount - 1 Then Exit Try

                        If TypeOf sender Is Ctl_GcColorText Then
                            With DirectCast(sender, Ctl_GcColorText)
                                ' Right leaves the cell only when the caret sits at the end of the
                                ' text (SelectionStart equals Text.Length) with no selection.
                                ' Otherwise the caret moves within the editor as usual.
                                If (.SelectionStart = .Text.Length And .SelectionLength = 0) = False Then Exit Try
                            End With

                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            With DirectCast(sender, Ctl_GcColorNum)
                                If (.SelectionStart = .Text.Length And .SelectionLength = 0) = False Then Exit Try
                            End With
                        End If

                        e.Handled = True

                        '-------------------------------------------------
                        ' Skip Cell
                        Call HideEditor(True)
                        intRow = m_curRow
                        intCol = m_curCol
                        ' Mirrors the Left scan and picks the nearest visible column to the right.
                        ' If every later column is hidden, the editor reopens on the current cell.
                        For i As Integer = m_curCol + 1 To spdMaster.ActiveSheet.Columns.Count - 1
                            If spdMaster.ActiveSheet.Columns(i).Visible = True Then
                                intCol = i
                                Exit For
                            End If
                        Next
                        '-------------------------------------------------
                        ' Show Editor
                        Call ShowEditor(intRow, intCol)
                    End If

                Case Keys.Home
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        ' Home, like Left, does nothing in column 0 and first requires the caret
                        ' to be at the start of the text.
                        If m_curCol = 0 Then Exit Try

                        If TypeOf sender Is Ctl_GcColorText Then
                            If (DirectCast(sender, Ctl_GcColorText).SelectionStart = 0 And _
                                DirectCast(sender, Ctl_GcColorText).SelectionLength = 0) = False Then Exit Try

                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            If (DirectCast(sender, Ctl_GcColorNum).SelectionStart = 0 And _
                                DirectCast(sender, Ctl_GcColorNum).SelectionLength = 0) = False Then Exit Try
                        End If

                        e.Handled = True

                        '-------------------------------------------------
                        ' Skip Cell
                        Call HideEditor(True)
                        intRow = m_curRow
                        ' Home jumps to the fixed column 1 rather than 0, and does not check
                        ' whether column 1 is visible.
                        intCol = 1

                        '-------------------------------------------------
                        ' Show Editor
                        Call ShowEditor(intRow, intCol)
                    End If

                Case Keys.End
                    If e.Control = False And e.Alt = False And e.Shift = False Then
                        ' End does nothing on the last column and otherwise requires the caret at
                        ' the end of the text, the same rule as Right.
                        If m_curCol = spdMaster.ActiveSheet.ColumnCount - 1 Then Exit Try

                        If TypeOf sender Is Ctl_GcColorText Then
                            With DirectCast(sender, Ctl_GcColorText)
                                If (.SelectionStart = .Text.Length And .SelectionLength = 0) = False Then Exit Try
                            End With

                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            With DirectCast(sender, Ctl_GcColorNum)
                                If (.SelectionStart = .Text.Length And .SelectionLength = 0) = False Then Exit Try
                            End With
                        End If

                        e.Handled = True

                        '-------------------------------------------------
                        ' Skip Cell
                        Call HideEditor(True)
                        intRow = m_curRow
                        ' End always targets column 102 in the current row, whatever the
                        ' visibility of the columns in between.
                        intCol = 102

                        '-------------------------------------------------
                        ' Show Editor
                        Call ShowEditor(intRow, intCol)
                    End If
            End Select
            '-------------------------------------------------------------------------------

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strRtn = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

        Finally
            If strRtn <> "" Then
                MessageBox.Show(strRtn, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' Returns e.Handled. It is True only when a key moved the editor, and False when a guard
        ' above exited early or the key was not one of those handled.
        Return e.Handled
    End Function
    '----------------------------------------------------------------------
    ' 機能      : 参照されたコントロールに対する処理
    '
    ' 返り値    : NA
    '
    ' 機能説明  : Sender : 参照されたコントロール
    '             Cd     : 選択されたコード値
    '
    ' 備考      :
    '----------------------------------------------------------------------
    Private Sub txtItiranMstCd_SansyoSelected(ByRef sender As Object, ByVal Cd As String) Handles txtItiranMstCd.SansyoSelected


        '-----------------------------------------------------------------------------------------------------
        ' セルへ値セット
        With spdMaster.ActiveSheet
            ' When a code is picked through the lookup on a code column, its name is written into
            ' the column just to the right. Code columns not listed here get no name.
            Select Case m_curCol
                Case 27
                    '営業推進担当者名
                    .Cells(m_curRow, 28).Text = txtItiranMstCd.m_Rm

                Case 25
                    '，仕入部課名
                    .Cells(m_curRow, 26).Text = txtItiranMstCd.m_Rm

                Case 31
                    '，地区名称出力を行う
                    .Cells(m_curRow, 32).Text = txtItiranMstCd.m_Rm

                Case 69
                    '口座名称
                    .Cells(m_curRow, 70).Text = txtItiranMstCd.m_Nm1

                Case 71
                    '相殺科目、取引先名称出力を行う
                    .Cells(m_curRow, 72).Text = txtItiranMstCd.m_Rm
            End Select
        End With
        '-----------------------------------------------------------------------------------------------------
    End Sub
    '''	=======================================================================
    '''	<summary>
    ''' 一覧表示処理
    '''	</summary> 
    '''	<remarks></remarks>
    '''	=======================================================================
    Private Function FncShowItiran() As Integer

        Dim strRtn As String = ""
        ' Starts at -255 so that a cancelled confirmation or an exception returns -255. The result
        ' becomes 0 only once the background load has been started.
        FncShowItiran = -255

        Try

            '内容変更され登録されていません → yes:  changemode退避せず画面リロード  no:  退避さえる
            If btnF5.Enabled = True Then
                If MessageBox.Show("入力内容は登録されていません。破棄してもよろしいですか？", _
                                   "仕入先登録", _
                                    MessageBoxButtons.YesNo, _
                                    MessageBoxIcon.Question, _
                                    MessageBoxDefaultButton.Button2) _
                     = DialogResult.No Then
                    ' On No, the editor is reopened on the grid's active cell so editing continues
                    ' as before, and the function returns -255.
                    Call ShowEditor(spdMaster.ActiveSheet.ActiveRowIndex, spdMaster.ActiveSheet.ActiveColumnIndex)
                    Exit Function
                End If
            End If

            ' Logs the list operation together with the selected office before any screen state
            ' changes.
            FK01.FK01_WriteOpeLog("一覧表示", "事業所: " & cboItiranJigyou.Text)

            '表示前処理クリア
            Call HideEditor(True)
            lblSetumei.Text = ""

            '表示処理中にする
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Ani_ProgressRev1.StartDsp()

            ' Setting RowCount to 0 removes the old rows before the worker fills m_sirskData, so
            ' old rows never mix with new results.
            Me.spdMaster.ActiveSheet.RowCount = 0
            Me.lblCurrentName.Text = ""


            ' RunWorkerAsync throws if bgWorkerHyoji is still busy. That exception lands in Catch,
            ' which unlocks the form, shows the message and switches to InitErr mode.
            bgWorkerHyoji.RunWorkerAsync()


            FncShowItiran = 0
            Exit Function
            '---------------------------------------------------------------------------

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strRtn = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
            '表示中にする
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()

        Finally
            If strRtn <> "" Then
                MessageBox.Show(strRtn, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' After any error message, SubChangeMode(MyMode.InitErr) puts the screen into its
                ' error mode.
                Call SubChangeMode(MyMode.InitErr)
            End If
        End Try

    End Function
    ''' <summary>
    ''' 一覧情報取得
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' </remarks>
    Private Sub bgWorkerHyoji_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerHyoji.DoWork

        Dim strRtn As String = ""

        Try

            ' e.Result stays -255 unless GetSirsk completes. The worker's completion handler sees
            ' the value through e.Result.
            e.Result = -255
            Dim lNo As Integer = -255


            '条件指定を配列にセット
            Dim setJoken As New MethodInvoker(Sub()
            ' This block reads and writes form controls, so it must run on the UI thread.
            ' Initialize clears any conditions left from the previous search before new ones are
            ' set.
            With m_clsSirsk.m_Joken
                .Initialize()

                '事業所
                If CStr(cboItiranJigyou.SelectedItem.Tag).Trim <> "" Then
                    .JigyouCd = cboItiranJigyou.SelectedItem.Tag
                End If

                ' The trimmed search text is written back into txtJoken, so the box shows exactly
                ' what was searched.
                txtJoken.Text = Trim(txtJoken.Text)
                '絞込み文字
                If txtJoken.Text <> "" Then
                    ' Only one partial-match condition is set. Code takes priority, then kana, and
                    ' name is used when neither of those radio buttons is checked.
                    If radSearchCd.Checked Then
                        .Cd_Like = txtJoken.Text
                    ElseIf radSearchKm.Checked Then
                        .Km_Like = txtJoken.Text
                    Else
                        .Nm_Like = txtJoken.Text
                    End If
                End If

            End With
            End Sub)
            ' DoWork runs on a worker thread, so setJoken is passed through Invoke. Invoke blocks
            ' until the UI thread has finished, which guarantees that m_Joken is complete before
            ' GetSirsk reads it.
            If Me.InvokeRequired Then Me.Invoke(setJoken) Else setJoken()

            'DB読込み
            lNo = m_clsSirsk.GetSirsk(m_sirskData, strRtn)    'm_sirskDataに取得

            ' The return value of GetSirsk becomes e.Result, which the worker's completion handler
            ' receives.
            e.Result = lNo

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strRtn = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name

            ' Return in Catch still runs Finally, so the error message is shown while e.Result
            ' stays -255.
            Return

        Finally
            If strRtn <> "" Then
                MessageBox.Show(strRtn, "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' 一覧情報検索中
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub bgWorkerHyoji_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bgWorkerHyoji.ProgressChanged

    End Sub

End Class
