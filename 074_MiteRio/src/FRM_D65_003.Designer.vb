' FRM_D65_003 designer code (written for D65, see FRM_D65_003.vb).
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_D65_003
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblOldTitle = New System.Windows.Forms.Label()
        Me.lblOldSirskCd = New System.Windows.Forms.Label()
        Me.lblOldSirskNm1 = New System.Windows.Forms.Label()
        Me.lblOldSirskNm2 = New System.Windows.Forms.Label()
        Me.lblNewTitle = New System.Windows.Forms.Label()
        Me.txtNewSirskCd = New System.Windows.Forms.TextBox()
        Me.txtNewSirskNm1 = New System.Windows.Forms.TextBox()
        Me.txtNewSirskNm2 = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        Me.lblOldTitle.Location = New System.Drawing.Point(12, 12)
        Me.lblOldTitle.Size = New System.Drawing.Size(100, 20)
        Me.lblOldTitle.Text = "複写元仕入先"
        Me.lblOldSirskCd.Location = New System.Drawing.Point(120, 12)
        Me.lblOldSirskCd.Size = New System.Drawing.Size(100, 20)
        Me.lblOldSirskNm1.Location = New System.Drawing.Point(120, 36)
        Me.lblOldSirskNm1.Size = New System.Drawing.Size(300, 20)
        Me.lblOldSirskNm2.Location = New System.Drawing.Point(120, 60)
        Me.lblOldSirskNm2.Size = New System.Drawing.Size(300, 20)
        Me.lblNewTitle.Location = New System.Drawing.Point(12, 92)
        Me.lblNewTitle.Size = New System.Drawing.Size(100, 20)
        Me.lblNewTitle.Text = "複写先仕入先"
        Me.txtNewSirskCd.Location = New System.Drawing.Point(120, 90)
        Me.txtNewSirskCd.Size = New System.Drawing.Size(100, 20)
        Me.txtNewSirskCd.TabIndex = 0
        Me.txtNewSirskNm1.Location = New System.Drawing.Point(120, 114)
        Me.txtNewSirskNm1.Size = New System.Drawing.Size(300, 20)
        Me.txtNewSirskNm1.TabIndex = 1
        Me.txtNewSirskNm2.Location = New System.Drawing.Point(120, 138)
        Me.txtNewSirskNm2.Size = New System.Drawing.Size(300, 20)
        Me.txtNewSirskNm2.TabIndex = 2
        Me.btnOK.Location = New System.Drawing.Point(240, 176)
        Me.btnOK.Size = New System.Drawing.Size(85, 28)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(335, 176)
        Me.btnCancel.Size = New System.Drawing.Size(85, 28)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "キャンセル"
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(436, 216)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblOldTitle, Me.lblOldSirskCd, Me.lblOldSirskNm1, Me.lblOldSirskNm2, Me.lblNewTitle, Me.txtNewSirskCd, Me.txtNewSirskNm1, Me.txtNewSirskNm2, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "複写先仕入先選択"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents lblOldTitle As System.Windows.Forms.Label
    Friend WithEvents lblOldSirskCd As System.Windows.Forms.Label
    Friend WithEvents lblOldSirskNm1 As System.Windows.Forms.Label
    Friend WithEvents lblOldSirskNm2 As System.Windows.Forms.Label
    Friend WithEvents lblNewTitle As System.Windows.Forms.Label
    Friend WithEvents txtNewSirskCd As System.Windows.Forms.TextBox
    Friend WithEvents txtNewSirskNm1 As System.Windows.Forms.TextBox
    Friend WithEvents txtNewSirskNm2 As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
