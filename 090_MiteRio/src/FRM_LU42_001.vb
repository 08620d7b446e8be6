Option Explicit On
Option Strict Off

''' <summary>合計集計表 メイン画面（出力条件の選択・保存・削除、詳細設定、表示、ファイル出力）</summary>
Public Class FRM_LU42_001

    ''' <summary>保存済み出力条件の一覧（cmbJokenの2行目以降と同じ順）</summary>
    Private m_List As New List(Of MDL_LU42_001.TyohyoSyurui)
    ''' <summary>
    ''' While True, the cmbJoken and cmbTaisyoDen handlers return at once, so filling the controls
    ''' from code does not reload conditions or rebuild the item lists.
    ''' </summary>
    Private m_Loading As Boolean = False

    Private Sub FRM_LU42_001_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim strErrMsg As String = ""
        FK01.FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg)
        ' The form opens on a blank, unsaved condition with number 0, and ListJoken(0) then
        ' selects the "（新規）" row.
        m_joken.Initialize()
        m_jokenNo = 0
        ListJoken(0)
    End Sub

    ''' <summary>出力条件一覧を読み直し、管理番号PI_Noの条件を選ぶ（0=新規）</summary>
    Friend Sub ListJoken(ByVal PI_No As Integer)
        Dim ErrMsg As String = ""
        ' On a read failure both m_List and the combo keep their previous contents.
        If ReadJokenNm_FromDB(m_List, ErrMsg) <> 0 Then
            MessageBox.Show(ErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        m_Loading = True
        cmbJoken.Items.Clear()
        ' Row 0 is always "（新規）", so combo row i + 1 matches m_List(i).
        cmbJoken.Items.Add("（新規）")
        Dim Sel As Integer = 0
        For i As Integer = 0 To m_List.Count - 1
            ' For example, No 12 with name "月次" is shown as "00012 月次".
            cmbJoken.Items.Add(m_List(i).No.ToString("00000") & " " & m_List(i).Nm)
            ' When no saved condition has number PI_No, Sel stays 0 and the new row is chosen.
            If m_List(i).No = PI_No Then Sel = i + 1
        Next
        m_Loading = False
        ' Going through -1 makes SelectedIndexChanged fire even when Sel equals the current index,
        ' so a just-saved condition is always read back and shown. The handler ignores -1.
        cmbJoken.SelectedIndex = -1
        cmbJoken.SelectedIndex = Sel
    End Sub

    Private Sub cmbJoken_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbJoken.SelectedIndexChanged
        If m_Loading OrElse cmbJoken.SelectedIndex < 0 Then Exit Sub
        Dim ErrMsg As String = ""
        If cmbJoken.SelectedIndex = 0 Then
            m_joken.Initialize()
            m_jokenNo = 0
        Else
            ' Minus one skips the "（新規）" row.
            Dim No As Integer = m_List(cmbJoken.SelectedIndex - 1).No
            If ReadJoken_FromDB(No, ErrMsg) <> 0 Then
                MessageBox.Show(ErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            m_jokenNo = No
        End If
        ShowJoken()
    End Sub

    ''' <summary>m_jokenを画面に表示</summary>
    Private Sub ShowJoken()
        m_Loading = True
        txtJokenNm.Text = m_joken.JokenNm
        cmbTaisyoDen.SelectedIndex = m_joken.TaisyoDen
        ' Called explicitly because m_Loading blocks the cmbTaisyoDen handler; the choices must
        ' match the loaded slip type before the saved indexes below are applied.
        SetSyukeiItems()
        ' Clamps a saved index that is past the end of the list to the last item. For example, a
        ' saved 15 with 10 items selects 9.
        cmbSyukei1.SelectedIndex = Math.Min(m_joken.Syukei(0), cmbSyukei1.Items.Count - 1)
        cmbSyukei2.SelectedIndex = Math.Min(m_joken.Syukei(1), cmbSyukei2.Items.Count - 1)
        chkGokei1.Checked = m_joken.GokeiOn(0)
        chkZeikomi.Checked = m_joken.Zeikomi
        txtDenYmdFr.Text = m_joken.DenYmdFr
        txtDenYmdTo.Text = m_joken.DenYmdTo
        ' Stored as a list and shown comma-joined; GetJoken splits it back on commas.
        txtOutputItem.Text = String.Join(",", m_joken.OutputItem)
        txtFilePath.Text = m_joken.FilePath
        m_Loading = False
    End Sub

    ''' <summary>対象伝票に応じた集計項目の選択肢（列挙値の順）</summary>
    Private Sub SetSyukeiItems()
        Dim t As Type = SyukeiType()
        For Each cmb As ComboBox In New ComboBox() {cmbSyukei1, cmbSyukei2}
            cmb.Items.Clear()
            For Each nm As String In [Enum].GetNames(t)
                ' The "EndList" name is left out of the choices. The combo index is later stored
                ' as the enum value and turned back into a name with Enum.GetName, so the values
                ' must run 0, 1, 2… without gaps.
                If nm <> "EndList" Then cmb.Items.Add(SyukeiNm(nm))
            Next
            ' Changing the slip type therefore discards the earlier choice of both grouping items.
            cmb.SelectedIndex = 0
        Next
    End Sub

    ''' <summary>対象伝票の集計項目の列挙型</summary>
    Private Function SyukeiType() As Type
        ' Any index that matches none of the three cases, including -1, uses the sales items.
        Select Case cmbTaisyoDen.SelectedIndex
            Case enmDenpyo.Jyu : Return GetType(enmSyukei_Jyu)
            Case enmDenpyo.Htu : Return GetType(enmSyukei_Htu)
            Case enmDenpyo.Sir : Return GetType(enmSyukei_Sir)
            Case Else : Return GetType(enmSyukei_Uri)
        End Select
    End Function

    ''' <summary>集計項目（列挙値の名前）の表示名</summary>
    Private Function SyukeiNm(ByVal PI_EnumNm As String) As String
        Select Case PI_EnumNm
            Case "Nasi" : Return "なし"
            Case "Toksk" : Return "得意先"
            Case "Sirsk" : Return "仕入先"
            Case "Hin" : Return "商品"
            Case "TokskBnr" : Return "得意先分類"
            Case "SirskBnr" : Return "仕入先分類"
            Case "HinBnr1" : Return "商品分類１"
            Case "HinBnr2" : Return "商品分類２"
            Case "HinBnr3" : Return "商品分類３"
            Case "HinBnr4" : Return "商品分類４"
            Case "HinBnr5" : Return "商品分類５"
            Case "HinBnr6" : Return "商品分類６"
            Case "DenTanto" : Return "伝票担当者"
            Case "DenJigyou" : Return "伝票事業所"
            Case "DenBuka" : Return "伝票部課"
            Case "DenTiku" : Return "伝票地区"
            ' The same enum name is labelled supplier staff for order and purchase slips, and
            ' customer staff for the other slip types.
            Case "EigTanto" : Return If(cmbTaisyoDen.SelectedIndex = enmDenpyo.Htu OrElse cmbTaisyoDen.SelectedIndex = enmDenpyo.Sir, "仕入先担当者", "得意先担当者")
            Case "Nengetu" : Return "年月"
            Case "DenYmd" : Return "伝票日付"
            Case "NoukiYmd" : Return "納期"
        End Select
        ' Names with no label are shown as they are.
        Return PI_EnumNm
    End Function

    Private Sub cmbTaisyoDen_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTaisyoDen.SelectedIndexChanged
        If m_Loading Then Exit Sub
        SetSyukeiItems()
    End Sub

    ''' <summary>画面の値をm_jokenへ</summary>
    Private Sub GetJoken()
        With m_joken
            .JokenNm = txtJokenNm.Text.Trim
            ' An index of -1, meaning nothing is selected, is saved as 0.
            .TaisyoDen = Math.Max(cmbTaisyoDen.SelectedIndex, 0)
            .Syukei(0) = Math.Max(cmbSyukei1.SelectedIndex, 0)
            .Syukei(1) = Math.Max(cmbSyukei2.SelectedIndex, 0)
            .GokeiOn(0) = chkGokei1.Checked
            .Zeikomi = chkZeikomi.Checked
            .DenYmdFr = txtDenYmdFr.Text.Trim
            .DenYmdTo = txtDenYmdTo.Text.Trim
            ' Cleared and then refilled, with blank entries dropped, so "A, ,B" gives A and B.
            .OutputItem.Clear()
            For Each s As String In Split(txtOutputItem.Text, ",")
                If s.Trim <> "" Then .OutputItem.Add(s.Trim)
            Next
            .FilePath = txtFilePath.Text.Trim
        End With
    End Sub

    Private Sub btnSyosai_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSyosai.Click
        ' Copies the screen into m_joken first, so the detail dialog opens with the values
        ' currently on screen.
        GetJoken()
        Using frm As New FRM_LU42_002
            frm.ShowDialog(Me)
        End Using
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim ErrMsg As String = ""
        GetJoken()
        ' Read back after the call and used both as the current number and as the list row to
        ' reselect.
        Dim No As Integer = m_jokenNo
        If SaveJoken_ToDB(No, False, ErrMsg) <> 0 Then
            MessageBox.Show(ErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        m_jokenNo = No
        ListJoken(No)
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim ErrMsg As String = ""
        ' A new, unsaved condition (number 0) has nothing to delete.
        If m_jokenNo = 0 Then Exit Sub
        If MessageBox.Show("選択中の条件を削除します。よろしいですか？", C_MSGBOX_TITLE, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        If SaveJoken_ToDB(m_jokenNo, True, ErrMsg) <> 0 Then
            MessageBox.Show(ErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' Selecting row 0 also resets m_joken and m_jokenNo through the combo handler.
        ListJoken(0)
    End Sub

    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim dt As DataTable = Nothing
        If Not Search(dt) Then Exit Sub
        dgvMain.DataSource = dt
        '見出し: 集計キーのコードの列はその集計項目名、名称の列は見出しなし。なしのキーと計フラグの列は出さない
        For Each col As DataGridViewColumn In dgvMain.Columns
            Dim nm As String = col.DataPropertyName
            If nm = "KEI_FL" Then
                col.Visible = False
            ElseIf nm.StartsWith("SYUKEI_CD") OrElse nm.StartsWith("SYUKEI_NM") Then
                ' Both prefixes are nine characters long, so "SYUKEI_CD1" yields "1" and k = 0.
                Dim k As Integer = CInt(nm.Substring(9)) - 1
                ' A grouping key whose saved value is 0 is hidden, together with its name column.
                col.Visible = m_joken.Syukei(k) <> 0
                col.HeaderText = If(nm.StartsWith("SYUKEI_CD"), SyukeiNm([Enum].GetName(SyukeiType(), m_joken.Syukei(k))), "")
            End If
        Next
    End Sub

    Private Sub btnOutput_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOutput.Click
        Dim dt As DataTable = Nothing
        Dim ErrMsg As String = ""
        ' Only the text box is checked here. Search then runs GetJoken, which copies the trimmed
        ' path into m_joken.FilePath for OutputCsv.
        If txtFilePath.Text.Trim = "" Then
            MessageBox.Show("出力先を入力して下さい。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If Not Search(dt) Then Exit Sub
        If OutputCsv(dt, m_joken.FilePath, ErrMsg) <> 0 Then
            MessageBox.Show(ErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        MessageBox.Show("出力しました。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Function Search(ByRef PO_Dt As DataTable) As Boolean
        Dim ErrMsg As String = ""
        GetJoken()
        ' 0 means rows were found, 1 means no matching data, and any other value is an error whose
        ' text is in ErrMsg.
        Select Case GetData(PO_Dt, ErrMsg)
            Case 0
                Return True
            Case 1
                MessageBox.Show("該当データがありません。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case Else
                MessageBox.Show(ErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Select
        Return False
    End Function

    Private Sub btnEnd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        Me.Close()
    End Sub

    Private Sub FRM_LU42_001_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F2 : btnSyosai.PerformClick()
            Case Keys.F3 : btnDelete.PerformClick()
            Case Keys.F5 : btnSearch.PerformClick()
            Case Keys.F9 : btnSave.PerformClick()
            ' Marking F10 as handled keeps Windows from also using it to activate the menu bar.
            Case Keys.F10 : btnOutput.PerformClick() : e.Handled = True
            Case Keys.F12 : btnEnd.PerformClick()
        End Select
    End Sub

End Class
