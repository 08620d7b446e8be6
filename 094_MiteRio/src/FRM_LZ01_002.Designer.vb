<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_LZ01_002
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
        Me.components = New System.ComponentModel.Container()
        Me.lblJokenNm = New System.Windows.Forms.Label()
        Me.txtJokenNm = New System.Windows.Forms.TextBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.SuspendLayout()
        '
        'lblJokenNm
        '
        Me.lblJokenNm.Location = New System.Drawing.Point(12, 20)
        Me.lblJokenNm.Name = "lblJokenNm"
        Me.lblJokenNm.Size = New System.Drawing.Size(90, 19)
        Me.lblJokenNm.TabIndex = 0
        Me.lblJokenNm.Text = "条件名"
        Me.lblJokenNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtJokenNm
        '
        Me.txtJokenNm.Location = New System.Drawing.Point(106, 20)
        Me.txtJokenNm.Name = "txtJokenNm"
        Me.txtJokenNm.Size = New System.Drawing.Size(480, 19)
        Me.txtJokenNm.TabIndex = 1
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(380, 60)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(100, 27)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "OK(F5)"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(486, 60)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 27)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(Esc)"
        '
        'FRM_LZ01_002
        '
        Me.ClientSize = New System.Drawing.Size(600, 100)
        Me.Controls.Add(Me.lblJokenNm)
        Me.Controls.Add(Me.txtJokenNm)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_LZ01_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "入出庫明細表　詳細設定"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblJokenNm As System.Windows.Forms.Label
    Friend WithEvents txtJokenNm As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut

End Class
