<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_FK31_001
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
        Me.lblFilePath = New System.Windows.Forms.Label()
        Me.txtFilePath = New System.Windows.Forms.TextBox()
        Me.btnRef = New System.Windows.Forms.Button()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.btnOutput = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblFilePath
        '
        Me.lblFilePath.AutoSize = True
        Me.lblFilePath.Location = New System.Drawing.Point(12, 18)
        Me.lblFilePath.Name = "lblFilePath"
        Me.lblFilePath.Text = "出力先"
        '
        'txtFilePath
        '
        Me.txtFilePath.Location = New System.Drawing.Point(70, 15)
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.Size = New System.Drawing.Size(400, 19)
        Me.txtFilePath.TabIndex = 0
        '
        'btnRef
        '
        Me.btnRef.Location = New System.Drawing.Point(476, 12)
        Me.btnRef.Name = "btnRef"
        Me.btnRef.Size = New System.Drawing.Size(66, 26)
        Me.btnRef.TabIndex = 1
        Me.btnRef.Text = "参照"
        '
        'lblCount
        '
        Me.lblCount.AutoSize = True
        Me.lblCount.Location = New System.Drawing.Point(68, 48)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Text = ""
        '
        'btnOutput
        '
        Me.btnOutput.Location = New System.Drawing.Point(370, 78)
        Me.btnOutput.Name = "btnOutput"
        Me.btnOutput.Size = New System.Drawing.Size(80, 28)
        Me.btnOutput.TabIndex = 2
        Me.btnOutput.Text = "出力"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(456, 78)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 28)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "閉じる"
        '
        'FRM_FK31_001
        '
        Me.AcceptButton = Me.btnOutput
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(556, 118)
        Me.Controls.Add(Me.lblFilePath)
        Me.Controls.Add(Me.txtFilePath)
        Me.Controls.Add(Me.btnRef)
        Me.Controls.Add(Me.lblCount)
        Me.Controls.Add(Me.btnOutput)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_FK31_001"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblFilePath As System.Windows.Forms.Label
    Friend WithEvents txtFilePath As System.Windows.Forms.TextBox
    Friend WithEvents btnRef As System.Windows.Forms.Button
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents btnOutput As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
