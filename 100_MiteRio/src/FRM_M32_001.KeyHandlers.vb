' Shows context help in lblSetumei as the user moves through the customer-entry form, and drives
' the inline editors that are laid over cells of the spdMaster grid. SetItiranCboList records the
' cell being edited in m_curRow and m_curCol and fills the shared cboItiranCombo for that column.
' FncItiranKeyDown and txtItiranMstCd_SansyoSelected read the same two fields: the first to move
' the editor to a neighbouring cell, the second to write a looked-up name into the next column.
' ProcessDialogKey makes Tab leave the grid while one of these editors has focus.
Option Explicit On

Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors

Partial Public Class FRM_M32_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' テキストボックスにフォーカスがある場合に説明文を表示します。
    ''' </summary>
    Private Sub txtCd_Enter(sender As Object, e As EventArgs) Handles _
        txtCd.Enter,
        txtNm1.Enter,
        txtNm2.Enter,
        cboKeisyoNm.Enter,
        txtRm.Enter,
        txtKm.Enter,
        txtPostNo.Enter,
        txtAdr1.Enter,
        txtAdr2.Enter,
        txtTelno.Enter,
        txtFaxno.Enter,
        txtMail.Enter,
        txtUrl.Enter,
        txtBikou.Enter,
        txtBikou2.Enter,
        txtBikou3.Enter,
        txtTokskKbn1.Enter,
        txtTokskKbn2.Enter,
        txtTokskKbn3.Enter,
        txtTokskKbn4.Enter,
        txtTokskKbn5.Enter,
        cboJigyou.Enter,
        txtTokskBnrCd.Enter,
        txtEigTntCd.Enter,
        cboTokskSyubetu.Enter,
        txtTikuCd.Enter,
        txtTokskRankCd.Enter,
        chkOyaFl.Enter,
        txtSeqskCd.Enter,
        txtYsn_t_day.Enter,
        txtYsn_t_gak.Enter,
        txtYsn_r_day.Enter,
        txtYsn_r_gak.Enter,
        radSimeTuki.Enter,
        radSimeSyu.Enter,
        radSimeTudo.Enter,
        cboSimeYmd1.Enter,
        cboSimeYmd2.Enter,
        cboSimeYmd3.Enter,
        txtKaisyuCdTudo.Enter,
        txtKaisyuCd1.Enter,
        txtKaisyuCd2.Enter,
        txtKaisyuCd3.Enter,
        txtChuketKaisyuCd.Enter,
        txtHonketKaisyuCd.Enter,
        cboChuketM.Enter,
        cboChuketD.Enter,
        cboHonketM.Enter,
        cboHonketD.Enter,
        cboTaxProcFl.Enter,
        cboGenkakeFl.Enter,
        cboTaxHsuFl.Enter,
        cboKngHsuFl.Enter,
        cboTkaSyurui.Enter,
        txtTkaKakeRate.Enter,
        cboNhnPrnFl.Enter,
        cboSokudenFl.Enter,
        cboSekPrnFl.Enter,
        txtSoufuCd.Enter,
        cboTesuuryoFl.Enter,
        txtTegataSite.Enter,
        txtKozaCd.Enter,
        txtSousaiSirskCd.Enter,
        txtYayoiHjo.Enter,
        txtBugyoTorisk.Enter,
        txtDaijinHjo.Enter,
        txtIraininNm.Enter,
        chkJidoHikiYouhi.Enter,
        radJidoHikiKozaFl_Toksk.Enter,
        radJidoHikiKozaFl_KozaCd.Enter,
        txtJidoBankCd.Enter,
        txtJidoBankNm.Enter,
        txtJidoSitenCd.Enter,
        txtJidoSitenNm.Enter,
        txtJidoKozaNo.Enter,
        txtJidoMeigi.Enter

        ' Select Case True tests each Case in order, comparing sender by reference with Is, and
        ' only the first match runs. Most branches pass a fixed number to ShowSetumei. The
        ' branches that build their own sentence write lblSetumei directly.
        Select Case True
            Case sender Is txtCd
                ShowSetumei(ScreenMode.FRM_M32, 2)
            Case sender Is txtNm1
                ShowSetumei(ScreenMode.FRM_M32, 3)
                ImeComp.SetReadingStringOutput(txtNm1, New ReadingStringOutput(txtKm, ReadingStringOutputMode.Hiragana))
            Case sender Is txtNm2
                ShowSetumei(ScreenMode.FRM_M32, 4)
                ImeComp.SetReadingStringOutput(txtNm2, New ReadingStringOutput(txtKm, ReadingStringOutputMode.Hiragana))
            Case sender Is cboKeisyoNm
                ShowSetumei(ScreenMode.FRM_M32, 5)
            Case sender Is txtRm
                ShowSetumei(ScreenMode.FRM_M32, 6)
            Case sender Is txtKm
                ShowSetumei(ScreenMode.FRM_M32, 7)
            Case sender Is txtPostNo
                ShowSetumei(ScreenMode.FRM_M32, 8)
            Case sender Is txtAdr1
                ShowSetumei(ScreenMode.FRM_M32, 9)
            Case sender Is txtAdr2
                ShowSetumei(ScreenMode.FRM_M32, 10)
            Case sender Is txtTelno
                ShowSetumei(ScreenMode.FRM_M32, 11)
            Case sender Is txtFaxno
                ShowSetumei(ScreenMode.FRM_M32, 12)
            Case sender Is txtMail
                ShowSetumei(ScreenMode.FRM_M32, 13)
            Case sender Is txtUrl
                ShowSetumei(ScreenMode.FRM_M32, 14)
            Case sender Is txtBikou
                ShowSetumei(ScreenMode.FRM_M32, 15)
            Case sender Is txtBikou2
                ShowSetumei(ScreenMode.FRM_M32, 16)
            Case sender Is txtBikou3
                ShowSetumei(ScreenMode.FRM_M32, 17)
            Case sender Is cboSiyoKbn
                ShowSetumei(ScreenMode.FRM_M32, 105)
            Case sender Is txtTokskKbn1, sender Is txtTokskKbn2, sender Is txtTokskKbn3, sender Is txtTokskKbn4, sender Is txtTokskKbn5
                ShowSetumei(ScreenMode.FRM_M32, 18)
            Case sender Is cboJigyou
                ShowSetumei(ScreenMode.FRM_M32, 24)
            Case sender Is txtTokskBnrCd
                ShowSetumei(ScreenMode.FRM_M32, 25)
            Case sender Is txtEigTntCd
                ShowSetumei(ScreenMode.FRM_M32, 27)
            Case sender Is cboTokskSyubetu
                ShowSetumei(ScreenMode.FRM_M32, 70)
            Case sender Is txtTikuCd
                ShowSetumei(ScreenMode.FRM_M32, 103)
            Case sender Is txtTokskRankCd
                ShowSetumei(ScreenMode.FRM_M32, 29)
            Case sender Is chkOyaFl
                ' The check box has no ShowSetumei entry here, so its help text is written in
                ' place.
                lblSetumei.Text = "【請求先として使用】この得意先を請求先としても使用する場合はチェックをONにしてください。別の得意先を請求先にする場合はその得意先コードを右に指定して下さい。"
            Case sender Is txtSeqskCd
                ShowSetumei(ScreenMode.FRM_M32, 44)
            Case sender Is cboNyukinGrpKbn
                ShowSetumei(ScreenMode.FRM_M32, 45)
            Case sender Is txtYsn_t_day
                ShowSetumei(ScreenMode.FRM_M32, 65)
            Case sender Is txtYsn_t_gak
                ShowSetumei(ScreenMode.FRM_M32, 66)
            Case sender Is txtYsn_r_day
                ShowSetumei(ScreenMode.FRM_M32, 67)
            Case sender Is txtYsn_r_gak
                ShowSetumei(ScreenMode.FRM_M32, 68)
            Case sender Is radSimeTuki, sender Is radSimeSyu, sender Is radSimeTudo
                lblSetumei.Text = "【締切形式】締切形式を選択してください。請求先依存の項目です。請求先として使用する得意先のみ設定できます。"
            Case sender Is cboSimeYmd1, sender Is cboSimeYmd2, sender Is cboSimeYmd3
                ' The help text depends on which closing style is chosen. A monthly close uses day
                ' numbers with 99 for the last day, and a weekly close uses 91 to 97 for Monday to
                ' Sunday. If neither radSimeTuki nor radSimeSyu is checked, neither line runs and
                ' lblSetumei keeps its previous text.
                If radSimeTuki.Checked Then lblSetumei.Text = "【締日】リストから選択してください。末日は99です。締日１は必須入力です。請求先依存の項目です。請求先として使用する得意先のみ設定できます。"
                If radSimeSyu.Checked Then lblSetumei.Text = "【締日】リストから選択してください。91=月曜、92=火曜、93=水曜、94=木曜、95=金曜、96=土曜、97=日曜です。請求先依存の項目です。請求先として使用する得意先のみ設定できます。"
            Case sender Is txtKaisyuCdTudo
                lblSetumei.Text = "【回収方法】回収方法を選択してください。請求先依存の項目です。請求先として使用する得意先のみ設定できます。[現在の設定]" & CType(sender, Ctl_GcCdBox).m_Rm
            Case sender Is txtKaisyuCd1, sender Is txtKaisyuCd2, sender Is txtKaisyuCd3, sender Is txtChuketKaisyuCd, sender Is txtHonketKaisyuCd
                lblSetumei.Text = "【回収方法】締めに対応する回収方法を選択してください。請求先依存の項目です。請求先として使用する得意先のみ設定できます。[現在の設定]" & CType(sender, Ctl_GcCdBox).m_Rm
            Case sender Is cboChuketM, sender Is cboChuketD
                lblSetumei.Text = "【中間決算日】通常の締日と別に締切を行う場合は中間決算日を指定してください。末日は99です。請求先依存の項目です。請求先として使用する得意先のみ設定できます。"
            Case sender Is cboHonketM, sender Is cboHonketD
                lblSetumei.Text = "【本決算日】通常の締日と別に締切を行う場合は本決算日を指定してください。末日は99です。請求先依存の項目です。請求先として使用する得意先のみ設定できます。"
            Case sender Is cboTaxProcFl
                ShowSetumei(ScreenMode.FRM_M32, 32)
            Case sender Is cboGenkakeFl
                ShowSetumei(ScreenMode.FRM_M32, 34)
            Case sender Is cboTaxHsuFl
                ShowSetumei(ScreenMode.FRM_M32, 36)
            Case sender Is cboKngHsuFl
                ShowSetumei(ScreenMode.FRM_M32, 38)
            Case sender Is cboTkaSyurui
                ShowSetumei(ScreenMode.FRM_M32, 40)
            Case sender Is txtTkaKakeRate
                ShowSetumei(ScreenMode.FRM_M32, 41)
            Case sender Is cboNhnPrnFl
                ShowSetumei(ScreenMode.FRM_M32, 96)
            Case sender Is cboSokudenFl
                ShowSetumei(ScreenMode.FRM_M32, 98)
            Case sender Is cboSekPrnFl
                ShowSetumei(ScreenMode.FRM_M32, 72)
            Case sender Is txtUnsouCd
                ShowSetumei(ScreenMode.FRM_M32, 99)
            Case sender Is txtSoufuCd
                ShowSetumei(ScreenMode.FRM_M32, 101)
            Case sender Is cboTesuuryoFl
                ShowSetumei(ScreenMode.FRM_M32, 74)
            Case sender Is txtTegataSite
                ShowSetumei(ScreenMode.FRM_M32, 75)
            Case sender Is txtKozaCd
                ShowSetumei(ScreenMode.FRM_M32, 76)
            Case sender Is txtTokskRankCd
                ShowSetumei(ScreenMode.FRM_M32, 25)
            Case sender Is txtSousaiSirskCd
                ShowSetumei(ScreenMode.FRM_M32, 78)
            Case sender Is txtYayoiHjo
                ShowSetumei(ScreenMode.FRM_M32, 80)
            Case sender Is txtBugyoTorisk
                ShowSetumei(ScreenMode.FRM_M32, 81)
            Case sender Is txtDaijinHjo
                ShowSetumei(ScreenMode.FRM_M32, 82)
            Case sender Is txtIraininNm
                ShowSetumei(ScreenMode.FRM_M32, 83)
            Case sender Is chkJidoHikiYouhi
                ShowSetumei(ScreenMode.FRM_M32, 84)
            Case sender Is radJidoHikiKozaFl_KozaCd, sender Is radJidoHikiKozaFl_Toksk
                ShowSetumei(ScreenMode.FRM_M32, 85)
            Case sender Is txtJidoBankCd
                ShowSetumei(ScreenMode.FRM_M32, 87)
            Case sender Is txtJidoBankNm
                ShowSetumei(ScreenMode.FRM_M32, 88)
            Case sender Is txtJidoSitenCd
                ShowSetumei(ScreenMode.FRM_M32, 89)
            Case sender Is txtJidoSitenNm
                ShowSetumei(ScreenMode.FRM_M32, 90)
            Case sender Is radJidoKozaSyu_Toza, sender Is radJidoKozaSyu_Futu
                ShowSetumei(ScreenMode.FRM_M32, 92)
            Case sender Is txtJidoKozaNo
                ShowSetumei(ScreenMode.FRM_M32, 93)
            Case sender Is txtJidoMeigi
                ShowSetumei(ScreenMode.FRM_M32, 94)
            Case Else
                ' Any focused control that matches no Case clears the help line, so no stale text
                ' from the previous control stays on screen.
                lblSetumei.Text = ""
        End Select
    End Sub

    ''' <summary>
    ''' Covers the list search bar and the function-key buttons. It dispatches on the control's Name
    ''' string rather than its reference, so renaming a control in the designer sends it silently to
    ''' Case Else.
    ''' </summary>
    Private Sub btnF5_Enter(sender As Object, e As EventArgs) Handles _
        txtJoken.Enter,
        btnHyoji.Enter,
        cboItiranJigyou.Enter,
        radSearchNm.Enter,
        radSearchCd.Enter,
        radSearchKm.Enter,
        btnF5.Enter,
        btnF6.Enter,
        btnF7.Enter,
        btnF8.Enter,
        btnF9.Enter,
        btnF10.Enter,
        btnF11.Enter,
        btnF12.Enter

        Select Case CType(sender, Control).Name
            Case "btnF5"
                lblSetumei.Text = "【登録】入力内容を保存します"
            Case "btnF6"
                lblSetumei.Text = "【取消】入力内容を破棄して初期表示に戻ります"
            Case "btnF7"
                ' F7 has no help text, so entering it blanks the line.
                lblSetumei.Text = ""
            Case "btnF8"
                ' The F8 caption is used both inside the brackets and in the sentence, so the help
                ' follows whatever display mode the button currently offers.
                lblSetumei.Text = "【" & btnF8.Text & "】表示方法を" & btnF8.Text & "に変更します"
            Case "btnF9"
                lblSetumei.Text = "【削除】表示中の得意先を削除します"
            Case "btnF10"
                lblSetumei.Text = "【印刷、出力】得意先の印刷、エクセル出力、テキスト出力します"
            Case "btnF11"
                lblSetumei.Text = "【複写】現在選択中の得意先を新規得意先に複写します"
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

    ''' <summary>
    ''' 一覧エリアコンボセット
    ''' </summary>
    Private Sub SetItiranCboList(ByVal PI_Row As Integer, PI_Col As Integer)

        ' An empty strMsg means no error occurred. The Finally block shows a message only when the
        ' Catch has filled it in.
        Dim strMsg As String = ""
        Dim i As Integer
        Dim lst As List(Of MstDef.gtypValList) = Nothing

        Try

            ' Stores the cell being edited. FncItiranKeyDown and txtItiranMstCd_SansyoSelected
            ' read these fields later to know which row and column the shared editor belongs to.
            m_curCol = PI_Col
            m_curRow = PI_Row

            ' The same combo serves every list column, so it is emptied first. Without this,
            ' entries from the previously edited column would pile up.
            cboItiranCombo.Items.Clear()

            ' The column index alone picks the item source, so a new combo column must be added
            ' here or it opens empty.
            Select Case m_curCol
                Case 24
                    ' Column 24 copies the entries of the detail-area cboJigyou, text and Tag, so
                    ' the grid and the form offer the same choices.
                    For i = 0 To cboJigyou.Items.Count - 1
                        cboItiranCombo.AddList(cboJigyou.Items(i).Text, cboJigyou.Items(i).Tag)
                    Next
                Case 34
                    lst = MDL_M32_Main.m_listGenkakeFl
                Case 74
                    lst = MDL_M32_Main.m_listTesuuryoFl
                Case 96
                    lst = MDL_M32_Main.m_listNhnPrnFl
                Case 98
                    lst = MDL_M32_Main.m_listSokudenFl
                Case 72
                    lst = MDL_M32_Main.m_listSekPrnFl
                Case 70
                    lst = MDL_M32_Main.m_listTokskSyubetu
                Case 47
                    ' Column 47 gets two entries. The first is the active cell's current text with
                    ' value "0", and the second is a fixed "変更、確認" with value "1".
                    cboItiranCombo.AddList(spdMaster.ActiveSheet.ActiveCell.Text, "0")
                    cboItiranCombo.AddList("変更、確認", "1")
                Case 32
                    lst = MDL_M32_Main.m_listTaxProcFl
                Case 36
                    lst = MDL_M32_Main.m_listTaxHsuFl
                Case 38
                    lst = MDL_M32_Main.m_listKngHsuFl
                Case 40
                    lst = MDL_M32_Main.m_listTkaSyurui
                Case 43
                    lst = MDL_M32_Main.m_listSeqSiyoKbn
                Case 86
                    lst = MDL_M32_Main.m_listJidoHikiKozaFl '自動引落口座
                Case 92
                    lst = MDL_M32_Main.m_listJidoKozaSyu '自動口座種別
                Case 106
                    lst = MDL_M32_Main.m_listSiyoKbn
            End Select

            ' Each entry takes its text from nm and its value from value, in list order.
            If lst IsNot Nothing Then
                For i = 0 To lst.Count - 1
                    cboItiranCombo.AddList(lst(i).nm, lst(i).value)
                Next
            End If

            ' FK04_GetComboSelectIndex is given the combo and the text of the cell one column to
            ' the left of the edited one. For example, when PI_Col is 34 it uses the text in
            ' column 33, not in the edited cell.
            FK04.FK04_GetComboSelectIndex(CObj(cboItiranCombo), spdMaster.ActiveSheet.Cells(PI_Row, PI_Col - 1).Text, True, 0, 0)

        Catch ex As Exception
            ' A new StackTrace built inside the Catch has this method as frame 0. The message
            ' therefore names this class and method, not the place where the exception arose.
            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        Finally
            ' The error is reported and then swallowed, so the caller carries on with whatever the
            ' combo held when the exception hit.
            If strMsg <> "" Then MessageBox.Show(strMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Every inline grid editor sends its key presses to one shared navigation routine. The numeric
    ''' editor also sends its KeyDownArrow event there.
    ''' </summary>
    Private Sub ItiranEditor_KeyDown(sender As Object, e As KeyEventArgs) Handles _
        txtItiranMstCd.KeyDown,
        txtItiranStr.KeyDown,
        txtItiranCd.KeyDown,
        txtItiranNum.KeyDown,
        cboItiranCombo.KeyDown,
        txtItiranDate.KeyDown,
        cboItiranKeisyoNm.KeyDown,
        txtItiranBugyoHjo.KeyDown,
        txtItiranYayoiHjo.KeyDown,
        txtItiranBugyoTorisk.KeyDown,
        txtItiranYmd.KeyDown,
        cboItiranNyukinGrpKbn.KeyDown,
        txtItiranDaijinHjo.KeyDown,
        txtItiranNum.KeyDownArrow

        FncItiranKeyDown(sender, e)

    End Sub

    ''' <summary>
    ''' Tab is handled at the dialog-key stage, before KeyDown, so it has to be caught here rather
    ''' than in FncItiranKeyDown. The test checks the first nine characters of the active control's
    ''' name, which is exactly the length of "txtItiran" and "cboItiran".
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean

        If (Mid(ActiveControl.Name, 1, 9) = "txtItiran" Or Mid(ActiveControl.Name, 1, 9) = "cboItiran") Then
            ' Only a plain Tab is caught. Shift+Tab arrives as Keys.Tab Or Keys.Shift, which does
            ' not equal Keys.Tab, so it goes to the base class.
            If keyData = Keys.Tab Then
                ' Moves forward to the next tab stop after spdMaster, wrapping if needed, so Tab
                ' leaves the grid instead of stepping between cells. Returning True stops any
                ' further handling of the key.
                Me.SelectNextControl(spdMaster, True, True, True, True)
                Return True
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function

    Private Function FncItiranKeyDown(sender As Object, e As KeyEventArgs) As Boolean

        Dim strMsg As String = ""
        Dim intRow As Integer
        Dim intCol As Integer

        Try

            '上下、CR入力
            If CtlDef.GetCustomControlIsDroppedDown(sender) Then Exit Try

            ' Every branch acts only on an unmodified key. Each move calls HideEditor(True) before
            ' ShowEditor at the target cell. Setting e.Handled stops the editor from also acting
            ' on the key. Exit Try still runs the Finally block and leaves e.Handled False, so the
            ' key then works normally inside the editor.
            Select Case e.KeyCode
                Case Keys.Enter
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        e.Handled = True
                        Call HideEditor(True)
                        ' SubSearchNextCell starts from m_curRow and m_curCol and returns the
                        ' target cell through intRow and intCol. The current cell must therefore
                        ' still be in those fields when this line runs.
                        SpdComm.SubSearchNextCell(spdMaster.ActiveSheet, m_curRow, m_curCol, intRow, intCol)
                        Call ShowEditor(intRow, intCol)
                    End If
                Case Keys.Up
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        If m_curRow = 0 Then Exit Try
                        e.Handled = True
                        Call HideEditor(True)
                        intRow = m_curRow - 1
                        intCol = m_curCol
                        Call ShowEditor(intRow, intCol)
                    End If
                Case Keys.Down
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        If m_curRow = spdMaster.ActiveSheet.RowCount - 1 Then Exit Try
                        e.Handled = True
                        Call HideEditor(True)
                        intRow = m_curRow + 1
                        intCol = m_curCol
                        Call ShowEditor(intRow, intCol)
                    End If
                Case Keys.Left
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        If m_curCol = 0 Then Exit Try
                        ' Left leaves the cell only when the caret is at position 0 with nothing
                        ' selected. Otherwise the key just moves the caret inside the text.
                        ' Senders of other types skip this check and move at once.
                        If TypeOf sender Is Ctl_GcColorText Then
                            If CType(sender, Ctl_GcColorText).SelectionStart <> 0 Or CType(sender, Ctl_GcColorText).SelectionLength <> 0 Then Exit Try
                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            If CType(sender, Ctl_GcColorNum).SelectionStart <> 0 Or CType(sender, Ctl_GcColorNum).SelectionLength <> 0 Then Exit Try
                        ElseIf TypeOf sender Is Ctl_GcColorDate Then
                            If CType(sender, Ctl_GcColorDate).SelectionStart <> 0 Or CType(sender, Ctl_GcColorDate).SelectionLength <> 0 Then Exit Try
                        End If
                        e.Handled = True
                        Call HideEditor(True)
                        intRow = m_curRow
                        intCol = m_curCol
                        ' Scans leftward for the nearest visible column. For example, from column
                        ' 5 with columns 4 and 3 hidden, it lands on 2. If no visible column
                        ' exists, intCol keeps m_curCol and the editor reopens on the same cell.
                        For i As Integer = m_curCol - 1 To 0 Step -1
                            If spdMaster.ActiveSheet.Columns(i).Visible Then
                                intCol = i
                                Exit For
                            End If
                        Next
                        Call ShowEditor(intRow, intCol)
                    End If
                Case Keys.Right
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        If m_curCol = spdMaster.ActiveSheet.ColumnCount - 1 Then Exit Try
                        If TypeOf sender Is Ctl_GcColorText Then
                            With CType(sender, Ctl_GcColorText)
                                ' Right leaves the cell only when the caret is after the last
                                ' character and nothing is selected.
                                If .SelectionStart <> .Text.Length Or .SelectionLength <> 0 Then Exit Try
                            End With
                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            With CType(sender, Ctl_GcColorNum)
                                If .SelectionStart <> .Text.Length Or .SelectionLength <> 0 Then Exit Try
                            End With
                        ElseIf TypeOf sender Is Ctl_GcColorDate Then
                            With CType(sender, Ctl_GcColorDate)
                                If .SelectionStart <> .Text.Length Or .SelectionLength <> 0 Then Exit Try
                            End With
                        End If
                        e.Handled = True
                        Call HideEditor(True)
                        intRow = m_curRow
                        intCol = m_curCol
                        For i As Integer = m_curCol + 1 To spdMaster.ActiveSheet.Columns.Count - 1
                            If spdMaster.ActiveSheet.Columns(i).Visible Then
                                intCol = i
                                Exit For
                            End If
                        Next
                        Call ShowEditor(intRow, intCol)
                    End If
                Case Keys.Home
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        If m_curCol = 0 Then Exit Try
                        If TypeOf sender Is Ctl_GcColorText Then
                            If CType(sender, Ctl_GcColorText).SelectionStart <> 0 Or CType(sender, Ctl_GcColorText).SelectionLength <> 0 Then Exit Try
                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            If CType(sender, Ctl_GcColorNum).SelectionStart <> 0 Or CType(sender, Ctl_GcColorNum).SelectionLength <> 0 Then Exit Try
                        ElseIf TypeOf sender Is Ctl_GcColorDate Then
                            If CType(sender, Ctl_GcColorDate).SelectionStart <> 0 Or CType(sender, Ctl_GcColorDate).SelectionLength <> 0 Then Exit Try
                        End If
                        e.Handled = True
                        Call HideEditor(True)
                        intRow = m_curRow
                        ' Home jumps to fixed column 1 in the same row, without checking whether
                        ' it is visible.
                        intCol = 1
                        Call ShowEditor(intRow, intCol)
                    End If
                Case Keys.End
                    If Not e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        If m_curCol = spdMaster.ActiveSheet.ColumnCount - 1 Then Exit Try
                        If TypeOf sender Is Ctl_GcColorText Then
                            With CType(sender, Ctl_GcColorText)
                                If .SelectionStart <> .Text.Length Or .SelectionLength <> 0 Then Exit Try
                            End With
                        ElseIf TypeOf sender Is Ctl_GcColorNum Then
                            With CType(sender, Ctl_GcColorNum)
                                If .SelectionStart <> .Text.Length Or .SelectionLength <> 0 Then Exit Try
                            End With
                        ElseIf TypeOf sender Is Ctl_GcColorDate Then
                            With CType(sender, Ctl_GcColorDate)
                                If .SelectionStart <> .Text.Length Or .SelectionLength <> 0 Then Exit Try
                            End With
                        End If
                        e.Handled = True
                        Call HideEditor(True)
                        intRow = m_curRow
                        ' End jumps to fixed column 113 in the same row, without checking whether
                        ' it is visible.
                        intCol = 113
                        Call ShowEditor(intRow, intCol)
                    End If
            End Select

        Catch ex As Exception
            ' Same error pattern as SetItiranCboList. Frame 0 names this method, and the message
            ' box in Finally appears only when strMsg has been set.
            Dim stTrace As New StackTrace()
            Dim stFrame As StackFrame = stTrace.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        Finally
            If strMsg <> "" Then MessageBox.Show(strMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        ' Returns whether the key was consumed. The KeyDown handler above discards this value, so
        ' it matters only through e.Handled.
        Return e.Handled
    End Function

    ''' <summary>
    ''' 参照選択後処理
    ''' </summary>
    Private Sub txtItiranMstCd_SansyoSelected(ByRef sender As Object, Cd As String) Handles txtItiranMstCd.SansyoSelected

        ' After a lookup dialog returns a code, its name is written into the column to the right
        ' of the code column. For example, a code chosen in column 27 puts m_Rm into column 28 of
        ' the same row.
        Dim vw As SheetView = spdMaster.ActiveSheet

        ' Columns 76 and 29 take m_Nm1, while the others take m_Rm. A code column not listed here
        ' gets no name written beside it.
        Select Case m_curCol
            Case 27
                vw.Cells(m_curRow, 28).Text = txtItiranMstCd.m_Rm
            Case 25
                vw.Cells(m_curRow, 26).Text = txtItiranMstCd.m_Rm
            Case 103
                vw.Cells(m_curRow, 104).Text = txtItiranMstCd.m_Rm
            Case 99
                vw.Cells(m_curRow, 100).Text = txtItiranMstCd.m_Rm
            Case 101
                vw.Cells(m_curRow, 102).Text = txtItiranMstCd.m_Rm
            Case 76
                vw.Cells(m_curRow, 77).Text = txtItiranMstCd.m_Nm1
            Case 29
                vw.Cells(m_curRow, 30).Text = txtItiranMstCd.m_Nm1
            Case 78
                vw.Cells(m_curRow, 79).Text = txtItiranMstCd.m_Rm
        End Select

        vw = Nothing
    End Sub

End Class
