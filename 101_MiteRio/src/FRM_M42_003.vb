''' <summary>
''' 仕入先登録　締切形式（一覧の締切形式セルから開く子画面）
''' 呼出側が m_SIME_TYPE … m_KAISYU_NM3 をセットして開き、OK で閉じたときに同じ項目を読み戻す
''' </summary>
Public Class FRM_M42_003

    ''' <summary>
    ''' Holds a genmSimeType value. Load shows any value other than Syu or Tudo as 月 (Tuki), and OK
    ''' then writes back Tuki.
    ''' </summary>
    Public m_SIME_TYPE As Integer
    Public m_KAISYU_CD_TUDO As String = ""
    Public m_KAISYU_NM_TUDO As String = ""
    Public m_SIME_YMD1 As Integer
    Public m_KAISYU_CD1 As String = ""
    Public m_KAISYU_NM1 As String = ""
    Public m_SIME_YMD2 As Integer
    Public m_KAISYU_CD2 As String = ""
    Public m_KAISYU_NM2 As String = ""
    Public m_SIME_YMD3 As Integer
    Public m_KAISYU_CD3 As String = ""
    Public m_KAISYU_NM3 As String = ""

    ''' <summary>
    ''' True only while Load sets the controls. It keeps radSime_CheckedChanged from rebuilding the
    ''' lists, and so resetting the selections, in the middle of the load.
    ''' </summary>
    Private m_loading As Boolean

    Private Sub FRM_M42_003_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        m_loading = True
        Select Case m_SIME_TYPE
            Case FKDef.genmSimeType.Syu : radSimeSyu.Checked = True
            Case FKDef.genmSimeType.Tudo : radSimeTudo.Checked = True
            Case Else : radSimeTuki.Checked = True
        End Select
        ' The lists must be built for the loaded type before the saved days are selected.
        SetSimeItems()
        ' A saved day that is not in the rebuilt list leaves the default chosen by SetSimeItems,
        ' for example "99" in the first monthly list.
        SelectYmd(cboSimeYmd1, m_SIME_YMD1)
        SelectYmd(cboSimeYmd2, m_SIME_YMD2)
        SelectYmd(cboSimeYmd3, m_SIME_YMD3)
        SetKaisyu(txtKaisyuCdTudo, m_KAISYU_CD_TUDO, m_KAISYU_NM_TUDO)
        SetKaisyu(txtKaisyuCd1, m_KAISYU_CD1, m_KAISYU_NM1)
        SetKaisyu(txtKaisyuCd2, m_KAISYU_CD2, m_KAISYU_NM2)
        SetKaisyu(txtKaisyuCd3, m_KAISYU_CD3, m_KAISYU_NM3)
        m_loading = False
    End Sub

    ''' <summary>
    ''' Sets the code, the code box's m_Rm and its linked label, if any, so the name shows without a
    ''' lookup.
    ''' </summary>
    Private Sub SetKaisyu(ByVal PO_Box As Ctl_GcCdBox, ByVal PI_Cd As String, ByVal PI_Nm As String)
        PO_Box.Text = PI_Cd
        PO_Box.m_Rm = PI_Nm
        If Not PO_Box.orgLabelRm Is Nothing Then PO_Box.orgLabelRm.Text = PI_Nm
    End Sub

    Private Sub SelectYmd(ByVal PO_Cbo As ComboBox, ByVal PI_Val As Integer)
        ' Items are strings, so matching is by text. For example, a value of 5 finds "5" at index
        ' 4 of the monthly first list, which starts at "1".
        Dim idx As Integer = PO_Cbo.Items.IndexOf(CStr(PI_Val))
        If idx >= 0 Then PO_Cbo.SelectedIndex = idx
    End Sub

    ''' <summary>
    ''' 締区分ごとの締日の選択肢（本画面の締区分変更時と同じ）
    ''' </summary>
    Private Sub SetSimeItems()
        ' Monthly: list 1 holds "1" to "27" plus "99" with "99" selected, and lists 2 and 3 hold
        ' "0" to "27" plus "99". Weekly: list 1 holds "91" to "97" with "91" selected, and lists 2
        ' and 3 hold only "0". Per-time: every list holds only "0". Code boxes 2 and 3 are enabled
        ' only for monthly, the per-time box only for per-time, and box 1 for every type except
        ' per-time.
        cboSimeYmd1.Items.Clear() : cboSimeYmd2.Items.Clear() : cboSimeYmd3.Items.Clear()
        If radSimeTuki.Checked Then
            For i As Integer = 1 To 27 : cboSimeYmd1.Items.Add(CStr(i)) : Next
            cboSimeYmd1.Items.Add("99")
            For i As Integer = 0 To 27
                cboSimeYmd2.Items.Add(CStr(i)) : cboSimeYmd3.Items.Add(CStr(i))
            Next
            cboSimeYmd2.Items.Add("99") : cboSimeYmd3.Items.Add("99")
            cboSimeYmd1.SelectedIndex = cboSimeYmd1.Items.Count - 1
        ElseIf radSimeSyu.Checked Then
            For i As Integer = 91 To 97 : cboSimeYmd1.Items.Add(CStr(i)) : Next
            cboSimeYmd2.Items.Add("0") : cboSimeYmd3.Items.Add("0")
            cboSimeYmd1.SelectedIndex = 0
        Else
            cboSimeYmd1.Items.Add("0") : cboSimeYmd2.Items.Add("0") : cboSimeYmd3.Items.Add("0")
            cboSimeYmd1.SelectedIndex = 0
        End If
        cboSimeYmd2.SelectedIndex = 0
        cboSimeYmd3.SelectedIndex = 0
        txtKaisyuCdTudo.Enabled = radSimeTudo.Checked
        txtKaisyuCd1.Enabled = Not radSimeTudo.Checked
        txtKaisyuCd2.Enabled = radSimeTuki.Checked
        txtKaisyuCd3.Enabled = radSimeTuki.Checked
    End Sub

    Private Sub radSime_CheckedChanged(sender As Object, e As EventArgs) Handles radSimeTuki.CheckedChanged, radSimeSyu.CheckedChanged, radSimeTudo.CheckedChanged
        If m_loading Then Exit Sub
        ' CheckedChanged also fires on the radio being unchecked, so only the newly checked one
        ' rebuilds the lists.
        If CType(sender, RadioButton).Checked Then SetSimeItems()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' The required payment code depends on the type: the per-time box for 都度, box 1 for the
        ' other types.
        If radSimeTudo.Checked Then
            If txtKaisyuCdTudo.Text = "" Then
                MessageBox.Show("支払方法を入力してください", "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.ActiveControl = txtKaisyuCdTudo
                Exit Sub
            End If
        ElseIf txtKaisyuCd1.Text = "" Then
            MessageBox.Show("支払方法を入力してください", "仕入先登録", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.ActiveControl = txtKaisyuCd1
            Exit Sub
        End If

        If radSimeSyu.Checked Then
            m_SIME_TYPE = FKDef.genmSimeType.Syu
        ElseIf radSimeTudo.Checked Then
            m_SIME_TYPE = FKDef.genmSimeType.Tudo
        Else
            m_SIME_TYPE = FKDef.genmSimeType.Tuki
        End If
        ' Val reads the leading number of the combo text, so an empty text gives 0.
        m_SIME_YMD1 = CInt(Val(cboSimeYmd1.Text))
        m_SIME_YMD2 = CInt(Val(cboSimeYmd2.Text))
        m_SIME_YMD3 = CInt(Val(cboSimeYmd3.Text))
        ' Codes and names from disabled boxes are returned as "", so values left over from another
        ' type are not passed back. Names come from the labels, not from the code boxes.
        m_KAISYU_CD_TUDO = If(txtKaisyuCdTudo.Enabled, txtKaisyuCdTudo.Text, "")
        m_KAISYU_NM_TUDO = If(txtKaisyuCdTudo.Enabled, lblKaisyuTudo.Text, "")
        m_KAISYU_CD1 = If(txtKaisyuCd1.Enabled, txtKaisyuCd1.Text, "")
        m_KAISYU_NM1 = If(txtKaisyuCd1.Enabled, lblKaisyu1.Text, "")
        m_KAISYU_CD2 = If(txtKaisyuCd2.Enabled, txtKaisyuCd2.Text, "")
        m_KAISYU_NM2 = If(txtKaisyuCd2.Enabled, lblKaisyu2.Text, "")
        m_KAISYU_CD3 = If(txtKaisyuCd3.Enabled, txtKaisyuCd3.Text, "")
        m_KAISYU_NM3 = If(txtKaisyuCd3.Enabled, lblKaisyu3.Text, "")
        ' The caller reads the public fields only when the result is OK.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
