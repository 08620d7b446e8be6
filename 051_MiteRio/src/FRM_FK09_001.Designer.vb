<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_FK09_001
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.lblKoumoku = New System.Windows.Forms.Label()
        Me.lstKoumoku = New System.Windows.Forms.CheckedListBox()
        Me.btnAll = New System.Windows.Forms.Button()
        Me.btnNone = New System.Windows.Forms.Button()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.btnRef = New System.Windows.Forms.Button()
        Me.grpText = New System.Windows.Forms.GroupBox()
        Me.chkColTitle = New System.Windows.Forms.CheckBox()
        Me.lblKugiri = New System.Windows.Forms.Label()
        Me.cmbKugiri = New System.Windows.Forms.ComboBox()
        Me.lblKakomi = New System.Windows.Forms.Label()
        Me.cmbKakomi = New System.Windows.Forms.ComboBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grpText.SuspendLayout()
        Me.SuspendLayout()
        '
        Me.lblKoumoku.Location = New System.Drawing.Point(12, 9)
        Me.lblKoumoku.Size = New System.Drawing.Size(200, 18)
        Me.lblKoumoku.Text = "出力項目"
        '
        Me.lstKoumoku.CheckOnClick = True
        Me.lstKoumoku.Location = New System.Drawing.Point(12, 30)
        Me.lstKoumoku.Name = "lstKoumoku"
        Me.lstKoumoku.Size = New System.Drawing.Size(300, 160)
        Me.lstKoumoku.TabIndex = 0
        '
        Me.btnAll.Location = New System.Drawing.Point(320, 30)
        Me.btnAll.Name = "btnAll"
        Me.btnAll.Size = New System.Drawing.Size(90, 25)
        Me.btnAll.TabIndex = 1
        Me.btnAll.Text = "全選択"
        '
        Me.btnNone.Location = New System.Drawing.Point(320, 60)
        Me.btnNone.Name = "btnNone"
        Me.btnNone.Size = New System.Drawing.Size(90, 25)
        Me.btnNone.TabIndex = 2
        Me.btnNone.Text = "全解除"
        '
        Me.lblFileName.Location = New System.Drawing.Point(12, 200)
        Me.lblFileName.Size = New System.Drawing.Size(200, 18)
        Me.lblFileName.Text = "出力先ファイル"
        '
        Me.txtFileName.Location = New System.Drawing.Point(12, 220)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(300, 22)
        Me.txtFileName.TabIndex = 3
        '
        Me.btnRef.Location = New System.Drawing.Point(320, 218)
        Me.btnRef.Name = "btnRef"
        Me.btnRef.Size = New System.Drawing.Size(90, 25)
        Me.btnRef.TabIndex = 4
        Me.btnRef.Text = "参照..."
        '
        Me.grpText.Controls.Add(Me.chkColTitle)
        Me.grpText.Controls.Add(Me.lblKugiri)
        Me.grpText.Controls.Add(Me.cmbKugiri)
        Me.grpText.Controls.Add(Me.lblKakomi)
        Me.grpText.Controls.Add(Me.cmbKakomi)
        Me.grpText.Location = New System.Drawing.Point(12, 252)
        Me.grpText.Name = "grpText"
        Me.grpText.Size = New System.Drawing.Size(398, 80)
        Me.grpText.TabIndex = 5
        Me.grpText.Text = "テキスト出力"
        '
        Me.chkColTitle.Location = New System.Drawing.Point(10, 20)
        Me.chkColTitle.Name = "chkColTitle"
        Me.chkColTitle.Size = New System.Drawing.Size(200, 22)
        Me.chkColTitle.Text = "列タイトルを出力する"
        '
        Me.lblKugiri.Location = New System.Drawing.Point(10, 50)
        Me.lblKugiri.Size = New System.Drawing.Size(60, 18)
        Me.lblKugiri.Text = "区切り"
        '
        Me.cmbKugiri.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKugiri.Items.AddRange(New Object() {"タブ", "カンマ"})
        Me.cmbKugiri.Location = New System.Drawing.Point(70, 47)
        Me.cmbKugiri.Name = "cmbKugiri"
        Me.cmbKugiri.Size = New System.Drawing.Size(100, 22)
        '
        Me.lblKakomi.Location = New System.Drawing.Point(190, 50)
        Me.lblKakomi.Size = New System.Drawing.Size(60, 18)
        Me.lblKakomi.Text = "囲み"
        '
        Me.cmbKakomi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKakomi.Items.AddRange(New Object() {"なし", """"})
        Me.cmbKakomi.Location = New System.Drawing.Point(250, 47)
        Me.cmbKakomi.Name = "cmbKakomi"
        Me.cmbKakomi.Size = New System.Drawing.Size(100, 22)
        '
        Me.btnOK.Location = New System.Drawing.Point(224, 342)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(90, 28)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "出力"
        '
        Me.btnCancel.Location = New System.Drawing.Point(320, 342)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(90, 28)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "キャンセル"
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(422, 380)
        Me.Controls.Add(Me.lblKoumoku)
        Me.Controls.Add(Me.lstKoumoku)
        Me.Controls.Add(Me.btnAll)
        Me.Controls.Add(Me.btnNone)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.txtFileName)
        Me.Controls.Add(Me.btnRef)
        Me.Controls.Add(Me.grpText)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_FK09_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.grpText.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblKoumoku As System.Windows.Forms.Label
    Friend WithEvents lstKoumoku As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnAll As System.Windows.Forms.Button
    Friend WithEvents btnNone As System.Windows.Forms.Button
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents btnRef As System.Windows.Forms.Button
    Friend WithEvents grpText As System.Windows.Forms.GroupBox
    Friend WithEvents chkColTitle As System.Windows.Forms.CheckBox
    Friend WithEvents lblKugiri As System.Windows.Forms.Label
    Friend WithEvents cmbKugiri As System.Windows.Forms.ComboBox
    Friend WithEvents lblKakomi As System.Windows.Forms.Label
    Friend WithEvents cmbKakomi As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
