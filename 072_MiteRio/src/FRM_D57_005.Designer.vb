<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_D57_005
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

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblHyoji = New System.Windows.Forms.Label()
        Me.chkHyoji = New System.Windows.Forms.CheckedListBox()
        Me.lblKinou = New System.Windows.Forms.Label()
        Me.chkKinou = New System.Windows.Forms.CheckedListBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblHyoji
        '
        Me.lblHyoji.AutoSize = True
        Me.lblHyoji.Location = New System.Drawing.Point(12, 9)
        Me.lblHyoji.Name = "lblHyoji"
        Me.lblHyoji.Text = "表示項目"
        '
        'chkHyoji
        '
        Me.chkHyoji.CheckOnClick = True
        Me.chkHyoji.Location = New System.Drawing.Point(12, 27)
        Me.chkHyoji.Name = "chkHyoji"
        Me.chkHyoji.Size = New System.Drawing.Size(300, 64)
        Me.chkHyoji.TabIndex = 0
        '
        'lblKinou
        '
        Me.lblKinou.AutoSize = True
        Me.lblKinou.Location = New System.Drawing.Point(12, 99)
        Me.lblKinou.Name = "lblKinou"
        Me.lblKinou.Text = "機能"
        '
        'chkKinou
        '
        Me.chkKinou.CheckOnClick = True
        Me.chkKinou.Location = New System.Drawing.Point(12, 117)
        Me.chkKinou.Name = "chkKinou"
        Me.chkKinou.Size = New System.Drawing.Size(300, 64)
        Me.chkKinou.TabIndex = 1
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(156, 192)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 25)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(237, 192)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "キャンセル"
        '
        'FRM_D57_005
        '
        Me.AcceptButton = Me.btnOk
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(324, 229)
        Me.Controls.Add(Me.lblHyoji)
        Me.Controls.Add(Me.chkHyoji)
        Me.Controls.Add(Me.lblKinou)
        Me.Controls.Add(Me.chkKinou)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_D57_005"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblHyoji As System.Windows.Forms.Label
    Friend WithEvents chkHyoji As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblKinou As System.Windows.Forms.Label
    Friend WithEvents chkKinou As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
