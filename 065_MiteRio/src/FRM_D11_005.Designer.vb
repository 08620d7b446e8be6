<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_D11_005
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.grdZei = New System.Windows.Forms.DataGridView()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.grdZei, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.grdZei.AllowUserToAddRows = False
        Me.grdZei.AllowUserToDeleteRows = False
        Me.grdZei.ColumnCount = 5
        Me.grdZei.Columns(0).HeaderText = "課税区分"
        Me.grdZei.Columns(0).ReadOnly = True
        Me.grdZei.Columns(1).HeaderText = "税率"
        Me.grdZei.Columns(1).ReadOnly = True
        Me.grdZei.Columns(2).HeaderText = "金額"
        Me.grdZei.Columns(2).ReadOnly = True
        Me.grdZei.Columns(3).HeaderText = "明細税額"
        Me.grdZei.Columns(3).ReadOnly = True
        Me.grdZei.Columns(4).HeaderText = "消費税額"
        Me.grdZei.Location = New System.Drawing.Point(12, 12)
        Me.grdZei.RowHeadersVisible = False
        Me.grdZei.Size = New System.Drawing.Size(520, 150)
        Me.grdZei.TabIndex = 0
        Me.btnOk.Location = New System.Drawing.Point(342, 172)
        Me.btnOk.Size = New System.Drawing.Size(90, 28)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "OK"
        Me.btnCancel.Location = New System.Drawing.Point(442, 172)
        Me.btnCancel.Size = New System.Drawing.Size(90, 28)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "キャンセル"
        Me.ClientSize = New System.Drawing.Size(545, 212)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.grdZei, Me.btnOk, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "消費税額（税率別）"
        CType(Me.grdZei, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents grdZei As System.Windows.Forms.DataGridView
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
