<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_FK26_SEIQ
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

    Friend WithEvents lblSeqsk As System.Windows.Forms.Label
    Friend WithEvents dgvSeiq As System.Windows.Forms.DataGridView
    Friend WithEvents btnClose As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblSeqsk = New System.Windows.Forms.Label()
        Me.dgvSeiq = New System.Windows.Forms.DataGridView()
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.dgvSeiq, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblSeqsk
        '
        Me.lblSeqsk.Location = New System.Drawing.Point(12, 9)
        Me.lblSeqsk.Name = "lblSeqsk"
        Me.lblSeqsk.Size = New System.Drawing.Size(460, 20)
        '
        'dgvSeiq
        '
        Me.dgvSeiq.AllowUserToAddRows = False
        Me.dgvSeiq.AllowUserToDeleteRows = False
        Me.dgvSeiq.ReadOnly = True
        Me.dgvSeiq.Location = New System.Drawing.Point(12, 32)
        Me.dgvSeiq.Name = "dgvSeiq"
        Me.dgvSeiq.Size = New System.Drawing.Size(460, 300)
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(372, 340)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(100, 28)
        Me.btnClose.Text = "閉じる"
        '
        'FRM_FK26_SEIQ
        '
        Me.ClientSize = New System.Drawing.Size(484, 376)
        Me.Controls.Add(Me.lblSeqsk)
        Me.Controls.Add(Me.dgvSeiq)
        Me.Controls.Add(Me.btnClose)
        Me.Name = "FRM_FK26_SEIQ"
        Me.Text = "請求明細"
        CType(Me.dgvSeiq, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub
End Class
