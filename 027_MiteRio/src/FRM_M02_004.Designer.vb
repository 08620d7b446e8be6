<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_M02_004
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblCap1 = New System.Windows.Forms.Label()
        Me.lblCap2 = New System.Windows.Forms.Label()
        Me.lblCap3 = New System.Windows.Forms.Label()
        Me.lblCap4 = New System.Windows.Forms.Label()
        Me.lblZenToYmd = New System.Windows.Forms.Label()
        Me.lblKisu = New System.Windows.Forms.Label()
        Me.lblFromYmd = New System.Windows.Forms.Label()
        Me.txtSetlYmd = New System.Windows.Forms.TextBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblCap1.Location = New System.Drawing.Point(12, 15) : Me.lblCap1.Size = New System.Drawing.Size(120, 20) : Me.lblCap1.Text = "前期至年月日"
        Me.lblCap2.Location = New System.Drawing.Point(12, 45) : Me.lblCap2.Size = New System.Drawing.Size(120, 20) : Me.lblCap2.Text = "期数"
        Me.lblCap3.Location = New System.Drawing.Point(12, 75) : Me.lblCap3.Size = New System.Drawing.Size(120, 20) : Me.lblCap3.Text = "西暦自年月日"
        Me.lblCap4.Location = New System.Drawing.Point(12, 105) : Me.lblCap4.Size = New System.Drawing.Size(120, 20) : Me.lblCap4.Text = "決算年月日"
        Me.lblZenToYmd.Location = New System.Drawing.Point(140, 15) : Me.lblZenToYmd.Size = New System.Drawing.Size(100, 20)
        Me.lblKisu.Location = New System.Drawing.Point(140, 45) : Me.lblKisu.Size = New System.Drawing.Size(100, 20)
        Me.lblFromYmd.Location = New System.Drawing.Point(140, 75) : Me.lblFromYmd.Size = New System.Drawing.Size(100, 20)
        Me.txtSetlYmd.Location = New System.Drawing.Point(140, 102) : Me.txtSetlYmd.Size = New System.Drawing.Size(100, 20) : Me.txtSetlYmd.MaxLength = 8
        Me.txtSetlYmd.Name = "txtSetlYmd"
        Me.btnOk.Location = New System.Drawing.Point(60, 140) : Me.btnOk.Size = New System.Drawing.Size(80, 28) : Me.btnOk.Text = "OK" : Me.btnOk.Name = "btnOk"
        Me.btnCancel.Location = New System.Drawing.Point(150, 140) : Me.btnCancel.Size = New System.Drawing.Size(80, 28) : Me.btnCancel.Text = "キャンセル" : Me.btnCancel.Name = "btnCancel"
        Me.AcceptButton = Me.btnOk
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(260, 180)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblCap1, Me.lblCap2, Me.lblCap3, Me.lblCap4, Me.lblZenToYmd, Me.lblKisu, Me.lblFromYmd, Me.txtSetlYmd, Me.btnOk, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_M02_004"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "決算期追加"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblCap1 As System.Windows.Forms.Label
    Friend WithEvents lblCap2 As System.Windows.Forms.Label
    Friend WithEvents lblCap3 As System.Windows.Forms.Label
    Friend WithEvents lblCap4 As System.Windows.Forms.Label
    Friend WithEvents lblZenToYmd As System.Windows.Forms.Label
    Friend WithEvents lblKisu As System.Windows.Forms.Label
    Friend WithEvents lblFromYmd As System.Windows.Forms.Label
    Friend WithEvents txtSetlYmd As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
