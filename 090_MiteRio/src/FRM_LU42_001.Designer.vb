<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_LU42_001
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
        Me.lblJoken = New System.Windows.Forms.Label()
        Me.cmbJoken = New System.Windows.Forms.ComboBox()
        Me.lblJokenNm = New System.Windows.Forms.Label()
        Me.txtJokenNm = New System.Windows.Forms.TextBox()
        Me.lblTaisyoDen = New System.Windows.Forms.Label()
        Me.cmbTaisyoDen = New System.Windows.Forms.ComboBox()
        Me.lblDenYmd = New System.Windows.Forms.Label()
        Me.txtDenYmdFr = New System.Windows.Forms.TextBox()
        Me.txtDenYmdTo = New System.Windows.Forms.TextBox()
        Me.lblSyukei = New System.Windows.Forms.Label()
        Me.cmbSyukei1 = New System.Windows.Forms.ComboBox()
        Me.cmbSyukei2 = New System.Windows.Forms.ComboBox()
        Me.chkGokei1 = New System.Windows.Forms.CheckBox()
        Me.chkZeikomi = New System.Windows.Forms.CheckBox()
        Me.lblOutputItem = New System.Windows.Forms.Label()
        Me.txtOutputItem = New System.Windows.Forms.TextBox()
        Me.lblFilePath = New System.Windows.Forms.Label()
        Me.txtFilePath = New System.Windows.Forms.TextBox()
        Me.dgvMain = New System.Windows.Forms.DataGridView()
        Me.btnSyosai = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnOutput = New System.Windows.Forms.Button()
        Me.btnEnd = New System.Windows.Forms.Button()
        CType(Me.dgvMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.lblJoken.Location = New System.Drawing.Point(12, 12) : Me.lblJoken.Size = New System.Drawing.Size(90, 20) : Me.lblJoken.Text = "出力条件"
        Me.cmbJoken.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbJoken.Location = New System.Drawing.Point(108, 10) : Me.cmbJoken.Size = New System.Drawing.Size(300, 20)
        Me.lblJokenNm.Location = New System.Drawing.Point(12, 40) : Me.lblJokenNm.Size = New System.Drawing.Size(90, 20) : Me.lblJokenNm.Text = "条件名"
        Me.txtJokenNm.Location = New System.Drawing.Point(108, 38) : Me.txtJokenNm.Size = New System.Drawing.Size(300, 20)
        Me.lblTaisyoDen.Location = New System.Drawing.Point(12, 68) : Me.lblTaisyoDen.Size = New System.Drawing.Size(90, 20) : Me.lblTaisyoDen.Text = "対象伝票"
        Me.cmbTaisyoDen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTaisyoDen.Items.AddRange(New Object() {"受注", "売上", "発注", "仕入"})
        Me.cmbTaisyoDen.Location = New System.Drawing.Point(108, 66) : Me.cmbTaisyoDen.Size = New System.Drawing.Size(100, 20)
        Me.lblDenYmd.Location = New System.Drawing.Point(220, 68) : Me.lblDenYmd.Size = New System.Drawing.Size(70, 20) : Me.lblDenYmd.Text = "伝票日付"
        Me.txtDenYmdFr.Location = New System.Drawing.Point(292, 66) : Me.txtDenYmdFr.Size = New System.Drawing.Size(80, 20) : Me.txtDenYmdFr.MaxLength = 8
        Me.txtDenYmdTo.Location = New System.Drawing.Point(380, 66) : Me.txtDenYmdTo.Size = New System.Drawing.Size(80, 20) : Me.txtDenYmdTo.MaxLength = 8
        Me.lblSyukei.Location = New System.Drawing.Point(12, 96) : Me.lblSyukei.Size = New System.Drawing.Size(90, 20) : Me.lblSyukei.Text = "集計項目"
        Me.cmbSyukei1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSyukei1.Location = New System.Drawing.Point(108, 94) : Me.cmbSyukei1.Size = New System.Drawing.Size(120, 20)
        Me.cmbSyukei2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSyukei2.Location = New System.Drawing.Point(236, 94) : Me.cmbSyukei2.Size = New System.Drawing.Size(120, 20)
        Me.chkGokei1.Location = New System.Drawing.Point(364, 94) : Me.chkGokei1.Size = New System.Drawing.Size(100, 20) : Me.chkGokei1.Text = "合計出力１"
        Me.chkZeikomi.Location = New System.Drawing.Point(470, 94) : Me.chkZeikomi.Size = New System.Drawing.Size(80, 20) : Me.chkZeikomi.Text = "税込み"
        Me.lblOutputItem.Location = New System.Drawing.Point(12, 124) : Me.lblOutputItem.Size = New System.Drawing.Size(90, 20) : Me.lblOutputItem.Text = "出力項目"
        Me.txtOutputItem.Location = New System.Drawing.Point(108, 122) : Me.txtOutputItem.Size = New System.Drawing.Size(450, 20)
        Me.lblFilePath.Location = New System.Drawing.Point(12, 152) : Me.lblFilePath.Size = New System.Drawing.Size(90, 20) : Me.lblFilePath.Text = "出力先"
        Me.txtFilePath.Location = New System.Drawing.Point(108, 150) : Me.txtFilePath.Size = New System.Drawing.Size(450, 20)
        Me.dgvMain.AllowUserToAddRows = False : Me.dgvMain.ReadOnly = True
        Me.dgvMain.Location = New System.Drawing.Point(12, 180) : Me.dgvMain.Size = New System.Drawing.Size(760, 300)
        Me.btnSyosai.Location = New System.Drawing.Point(12, 490) : Me.btnSyosai.Size = New System.Drawing.Size(100, 28) : Me.btnSyosai.Text = "F2 詳細設定"
        Me.btnSearch.Location = New System.Drawing.Point(118, 490) : Me.btnSearch.Size = New System.Drawing.Size(100, 28) : Me.btnSearch.Text = "F5 表示"
        Me.btnSave.Location = New System.Drawing.Point(224, 490) : Me.btnSave.Size = New System.Drawing.Size(100, 28) : Me.btnSave.Text = "F9 条件保存"
        Me.btnDelete.Location = New System.Drawing.Point(330, 490) : Me.btnDelete.Size = New System.Drawing.Size(100, 28) : Me.btnDelete.Text = "F3 条件削除"
        Me.btnOutput.Location = New System.Drawing.Point(436, 490) : Me.btnOutput.Size = New System.Drawing.Size(100, 28) : Me.btnOutput.Text = "F10 出力"
        Me.btnEnd.Location = New System.Drawing.Point(672, 490) : Me.btnEnd.Size = New System.Drawing.Size(100, 28) : Me.btnEnd.Text = "F12 終了"
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(784, 530)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblJoken, Me.cmbJoken, Me.lblJokenNm, Me.txtJokenNm, Me.lblTaisyoDen, Me.cmbTaisyoDen, _
            Me.lblDenYmd, Me.txtDenYmdFr, Me.txtDenYmdTo, Me.lblSyukei, Me.cmbSyukei1, Me.cmbSyukei2, Me.chkGokei1, Me.chkZeikomi, _
            Me.lblOutputItem, Me.txtOutputItem, Me.lblFilePath, Me.txtFilePath, Me.dgvMain, _
            Me.btnSyosai, Me.btnSearch, Me.btnSave, Me.btnDelete, Me.btnOutput, Me.btnEnd})
        Me.KeyPreview = True
        Me.Name = "FRM_LU42_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "合計集計表"
        CType(Me.dgvMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblJoken As System.Windows.Forms.Label
    Friend WithEvents cmbJoken As System.Windows.Forms.ComboBox
    Friend WithEvents lblJokenNm As System.Windows.Forms.Label
    Friend WithEvents txtJokenNm As System.Windows.Forms.TextBox
    Friend WithEvents lblTaisyoDen As System.Windows.Forms.Label
    Friend WithEvents cmbTaisyoDen As System.Windows.Forms.ComboBox
    Friend WithEvents lblDenYmd As System.Windows.Forms.Label
    Friend WithEvents txtDenYmdFr As System.Windows.Forms.TextBox
    Friend WithEvents txtDenYmdTo As System.Windows.Forms.TextBox
    Friend WithEvents lblSyukei As System.Windows.Forms.Label
    Friend WithEvents cmbSyukei1 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSyukei2 As System.Windows.Forms.ComboBox
    Friend WithEvents chkGokei1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkZeikomi As System.Windows.Forms.CheckBox
    Friend WithEvents lblOutputItem As System.Windows.Forms.Label
    Friend WithEvents txtOutputItem As System.Windows.Forms.TextBox
    Friend WithEvents lblFilePath As System.Windows.Forms.Label
    Friend WithEvents txtFilePath As System.Windows.Forms.TextBox
    Friend WithEvents dgvMain As System.Windows.Forms.DataGridView
    Friend WithEvents btnSyosai As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnOutput As System.Windows.Forms.Button
    Friend WithEvents btnEnd As System.Windows.Forms.Button
End Class
