''' <summary>
''' 税率別の一括消費税の入力画面（仕入入力 D31 の消費税欄のボタン／F4 から開く）。元の画面の代わりに書いた素朴な形。
''' g_TotalByZeirit の税率・課税区分ごとに金額と一括消費税を一覧し、消費税を直せる。OK で g_TotalByZeirit の
''' IKKATUZEI (掛の伝票では Kake_IKKATUZEI も) に書き戻す。呼び出し側がその合計を消費税欄に置く。
''' </summary>
Public Class FRM_D31_005
    Inherits System.Windows.Forms.Form

    Private Const C_GAMEN_NAME As String = "消費税入力"

    Private m_TaxProcFl As FKDef.genmTaxProcFl
    ''' <summary>
    ''' Of the two flags kept here, only m_GenkakeFl is read in this file: when it equals Kake,
    ''' SetIkkatuZei writes each entered tax into Kake_IKKATUZEI as well as IKKATUZEI.
    ''' </summary>
    Private m_GenkakeFl As FKDef.genmGenKakeFl

    Friend WithEvents grdZei As DataGridView
    Friend WithEvents btnOk As Button
    Friend WithEvents btnCancel As Button

    Public Sub New(ByVal PI_TaxProcFl As FKDef.genmTaxProcFl, ByVal PI_GenkakeFl As FKDef.genmGenKakeFl)
        m_TaxProcFl = PI_TaxProcFl
        m_GenkakeFl = PI_GenkakeFl
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.grdZei = New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
                                           .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        Dim pnl As New Panel With {.Dock = DockStyle.Bottom, .Height = 40}
        Me.btnOk = New Button With {.Text = "OK", .Size = New Drawing.Size(85, 28), .Location = New Drawing.Point(230, 6)}
        Me.btnCancel = New Button With {.Text = "キャンセル", .Size = New Drawing.Size(85, 28), .Location = New Drawing.Point(325, 6), .DialogResult = DialogResult.Cancel}
        pnl.Controls.Add(btnOk)
        pnl.Controls.Add(btnCancel)
        Me.grdZei.Columns.Add("ZEIRIT", "税率")
        Me.grdZei.Columns.Add("KAZEI_RM", "課税区分")
        Me.grdZei.Columns.Add("KIN", "金額")
        Me.grdZei.Columns.Add("IKKATUZEI", "消費税")
        For i As Integer = 0 To 2
            Me.grdZei.Columns(i).ReadOnly = True
        Next
        Me.Controls.Add(grdZei)
        Me.Controls.Add(pnl)
        Me.AcceptButton = Me.btnOk
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New Drawing.Size(420, 240)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = C_GAMEN_NAME
    End Sub

    ''' <summary>
    ''' Rows are added in g_TotalByZeirit order, and SetIkkatuZei pairs grid row i with list entry
    ''' i, so the two orders must match. The amount is shown formatted, for example 12345 as
    ''' "12,345", and only the tax column can be edited.
    ''' </summary>
    Private Sub FRM_D31_005_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        grdZei.Rows.Clear()
        For Each t As typTotalByZeirit In g_TotalByZeirit
            grdZei.Rows.Add(t.ZEIRIT, t.KAZEI_RM, t.KIN.ToString("#,##0"), t.IKKATUZEI)
        Next
    End Sub

    ''' <summary>税率別の消費税を g_TotalByZeirit に書き戻す。数値でない値があれば 15 を返し何も変えない。</summary>
    Friend Function SetIkkatuZei(ByVal PI_Zei As IList(Of Decimal), ByRef PO_ErrMsg As String) As Integer
        ' When the number of values differs from g_TotalByZeirit, this returns -255 and changes
        ' nothing. Whether the values are numeric is checked in btnOk_Click before this runs.
        PO_ErrMsg = ""
        If PI_Zei.Count <> g_TotalByZeirit.Count Then
            PO_ErrMsg = "税率別の行数が合いません。"
            Return -255
        End If
        For i As Integer = 0 To g_TotalByZeirit.Count - 1
            ' Each entry is read into t, changed and stored back at the same index, so the change
            ' reaches the list whether the element type is a structure or a class.
            Dim t As typTotalByZeirit = g_TotalByZeirit(i)
            t.IKKATUZEI = PI_Zei(i)
            If m_GenkakeFl = FKDef.genmGenKakeFl.Kake Then t.Kake_IKKATUZEI = PI_Zei(i)
            g_TotalByZeirit(i) = t
        Next
        Return 0
    End Function

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim lst As New List(Of Decimal)
        For Each r As DataGridViewRow In grdZei.Rows
            Dim v As Decimal
            ' A null or blank cell becomes "" and fails TryParse. The loop stops at the first bad
            ' row before SetIkkatuZei is called, so either every row is written or none is.
            If Not Decimal.TryParse(CStr(If(r.Cells("IKKATUZEI").Value, "")), v) Then
                MessageBox.Show("消費税は数値で入力して下さい。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            lst.Add(v)
        Next
        Dim sErr As String = ""
        If SetIkkatuZei(lst, sErr) <> 0 Then
            MessageBox.Show(sErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
