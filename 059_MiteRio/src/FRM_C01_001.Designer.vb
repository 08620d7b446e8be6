<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_C01_001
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
        Me.lblKaisyaCd = New System.Windows.Forms.Label()
        Me.txtKaisyaCd = New System.Windows.Forms.TextBox()
        Me.lblKaisyaNm = New System.Windows.Forms.Label()
        Me.txtKaisyaNm = New System.Windows.Forms.TextBox()
        Me.lblKessanM = New System.Windows.Forms.Label()
        Me.numKessanM = New System.Windows.Forms.NumericUpDown()
        Me.lblSyosu = New System.Windows.Forms.Label()
        Me.lblDisp = New System.Windows.Forms.Label()
        Me.lblCalc = New System.Windows.Forms.Label()
        Me.lblTanka = New System.Windows.Forms.Label()
        Me.lblSur = New System.Windows.Forms.Label()
        Me.lblJur = New System.Windows.Forms.Label()
        Me.numTankaSyosuDisp = New System.Windows.Forms.NumericUpDown()
        Me.numSurSyosuDisp = New System.Windows.Forms.NumericUpDown()
        Me.numJurSyosuDisp = New System.Windows.Forms.NumericUpDown()
        Me.numTankaSyosuCalc = New System.Windows.Forms.NumericUpDown()
        Me.numSurSyosuCalc = New System.Windows.Forms.NumericUpDown()
        Me.numJurSyosuCalc = New System.Windows.Forms.NumericUpDown()
        Me.btnExec = New System.Windows.Forms.Button()
        Me.btnEnd = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblKaisyaCd
        '
        Me.lblKaisyaCd.Location = New System.Drawing.Point(12, 15)
        Me.lblKaisyaCd.Name = "lblKaisyaCd"
        Me.lblKaisyaCd.Size = New System.Drawing.Size(110, 20)
        Me.lblKaisyaCd.Text = "会社コード"
        '
        'txtKaisyaCd
        '
        Me.txtKaisyaCd.Location = New System.Drawing.Point(130, 12)
        Me.txtKaisyaCd.MaxLength = 4
        Me.txtKaisyaCd.Name = "txtKaisyaCd"
        Me.txtKaisyaCd.Size = New System.Drawing.Size(60, 23)
        Me.txtKaisyaCd.TabIndex = 0
        '
        'lblKaisyaNm
        '
        Me.lblKaisyaNm.Location = New System.Drawing.Point(12, 45)
        Me.lblKaisyaNm.Name = "lblKaisyaNm"
        Me.lblKaisyaNm.Size = New System.Drawing.Size(110, 20)
        Me.lblKaisyaNm.Text = "会社名"
        '
        'txtKaisyaNm
        '
        Me.txtKaisyaNm.Location = New System.Drawing.Point(130, 42)
        Me.txtKaisyaNm.MaxLength = 40
        Me.txtKaisyaNm.Name = "txtKaisyaNm"
        Me.txtKaisyaNm.Size = New System.Drawing.Size(300, 23)
        Me.txtKaisyaNm.TabIndex = 1
        '
        'lblKessanM
        '
        Me.lblKessanM.Location = New System.Drawing.Point(12, 75)
        Me.lblKessanM.Name = "lblKessanM"
        Me.lblKessanM.Size = New System.Drawing.Size(110, 20)
        Me.lblKessanM.Text = "決算月"
        '
        'numKessanM
        '
        Me.numKessanM.Location = New System.Drawing.Point(130, 72)
        Me.numKessanM.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.numKessanM.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numKessanM.Name = "numKessanM"
        Me.numKessanM.Size = New System.Drawing.Size(60, 23)
        Me.numKessanM.TabIndex = 2
        Me.numKessanM.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'lblSyosu
        '
        Me.lblSyosu.Location = New System.Drawing.Point(12, 110)
        Me.lblSyosu.Name = "lblSyosu"
        Me.lblSyosu.Size = New System.Drawing.Size(160, 20)
        Me.lblSyosu.Text = "小数点以下桁数"
        '
        'lblDisp
        '
        Me.lblDisp.Location = New System.Drawing.Point(130, 132)
        Me.lblDisp.Name = "lblDisp"
        Me.lblDisp.Size = New System.Drawing.Size(60, 20)
        Me.lblDisp.Text = "表示"
        '
        'lblCalc
        '
        Me.lblCalc.Location = New System.Drawing.Point(200, 132)
        Me.lblCalc.Name = "lblCalc"
        Me.lblCalc.Size = New System.Drawing.Size(60, 20)
        Me.lblCalc.Text = "計算"
        '
        'lblTanka
        '
        Me.lblTanka.Location = New System.Drawing.Point(12, 157)
        Me.lblTanka.Name = "lblTanka"
        Me.lblTanka.Size = New System.Drawing.Size(110, 20)
        Me.lblTanka.Text = "単価"
        '
        'lblSur
        '
        Me.lblSur.Location = New System.Drawing.Point(12, 187)
        Me.lblSur.Name = "lblSur"
        Me.lblSur.Size = New System.Drawing.Size(110, 20)
        Me.lblSur.Text = "数量"
        '
        'lblJur
        '
        Me.lblJur.Location = New System.Drawing.Point(12, 217)
        Me.lblJur.Name = "lblJur"
        Me.lblJur.Size = New System.Drawing.Size(110, 20)
        Me.lblJur.Text = "重量"
        '
        'numTankaSyosuDisp
        '
        Me.numTankaSyosuDisp.Location = New System.Drawing.Point(130, 154)
        Me.numTankaSyosuDisp.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.numTankaSyosuDisp.Name = "numTankaSyosuDisp"
        Me.numTankaSyosuDisp.Size = New System.Drawing.Size(60, 23)
        Me.numTankaSyosuDisp.TabIndex = 3
        '
        'numSurSyosuDisp
        '
        Me.numSurSyosuDisp.Location = New System.Drawing.Point(130, 184)
        Me.numSurSyosuDisp.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.numSurSyosuDisp.Name = "numSurSyosuDisp"
        Me.numSurSyosuDisp.Size = New System.Drawing.Size(60, 23)
        Me.numSurSyosuDisp.TabIndex = 5
        '
        'numJurSyosuDisp
        '
        Me.numJurSyosuDisp.Location = New System.Drawing.Point(130, 214)
        Me.numJurSyosuDisp.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.numJurSyosuDisp.Name = "numJurSyosuDisp"
        Me.numJurSyosuDisp.Size = New System.Drawing.Size(60, 23)
        Me.numJurSyosuDisp.TabIndex = 7
        '
        'numTankaSyosuCalc
        '
        Me.numTankaSyosuCalc.Location = New System.Drawing.Point(200, 154)
        Me.numTankaSyosuCalc.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.numTankaSyosuCalc.Name = "numTankaSyosuCalc"
        Me.numTankaSyosuCalc.Size = New System.Drawing.Size(60, 23)
        Me.numTankaSyosuCalc.TabIndex = 4
        '
        'numSurSyosuCalc
        '
        Me.numSurSyosuCalc.Location = New System.Drawing.Point(200, 184)
        Me.numSurSyosuCalc.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.numSurSyosuCalc.Name = "numSurSyosuCalc"
        Me.numSurSyosuCalc.Size = New System.Drawing.Size(60, 23)
        Me.numSurSyosuCalc.TabIndex = 6
        '
        'numJurSyosuCalc
        '
        Me.numJurSyosuCalc.Location = New System.Drawing.Point(200, 214)
        Me.numJurSyosuCalc.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.numJurSyosuCalc.Name = "numJurSyosuCalc"
        Me.numJurSyosuCalc.Size = New System.Drawing.Size(60, 23)
        Me.numJurSyosuCalc.TabIndex = 8
        '
        'btnExec
        '
        Me.btnExec.Location = New System.Drawing.Point(250, 260)
        Me.btnExec.Name = "btnExec"
        Me.btnExec.Size = New System.Drawing.Size(85, 30)
        Me.btnExec.TabIndex = 9
        Me.btnExec.Text = "F9:実行"
        '
        'btnEnd
        '
        Me.btnEnd.Location = New System.Drawing.Point(345, 260)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(85, 30)
        Me.btnEnd.TabIndex = 10
        Me.btnEnd.Text = "F12:終了"
        '
        'FRM_C01_001
        '
        Me.ClientSize = New System.Drawing.Size(445, 305)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblKaisyaCd, Me.txtKaisyaCd, Me.lblKaisyaNm, Me.txtKaisyaNm, _
            Me.lblKessanM, Me.numKessanM, Me.lblSyosu, Me.lblDisp, Me.lblCalc, Me.lblTanka, Me.lblSur, Me.lblJur, _
            Me.numTankaSyosuDisp, Me.numSurSyosuDisp, Me.numJurSyosuDisp, Me.numTankaSyosuCalc, Me.numSurSyosuCalc, _
            Me.numJurSyosuCalc, Me.btnExec, Me.btnEnd})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FRM_C01_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "会社データ作成"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblKaisyaCd As System.Windows.Forms.Label
    Friend WithEvents txtKaisyaCd As System.Windows.Forms.TextBox
    Friend WithEvents lblKaisyaNm As System.Windows.Forms.Label
    Friend WithEvents txtKaisyaNm As System.Windows.Forms.TextBox
    Friend WithEvents lblKessanM As System.Windows.Forms.Label
    Friend WithEvents numKessanM As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSyosu As System.Windows.Forms.Label
    Friend WithEvents lblDisp As System.Windows.Forms.Label
    Friend WithEvents lblCalc As System.Windows.Forms.Label
    Friend WithEvents lblTanka As System.Windows.Forms.Label
    Friend WithEvents lblSur As System.Windows.Forms.Label
    Friend WithEvents lblJur As System.Windows.Forms.Label
    Friend WithEvents numTankaSyosuDisp As System.Windows.Forms.NumericUpDown
    Friend WithEvents numSurSyosuDisp As System.Windows.Forms.NumericUpDown
    Friend WithEvents numJurSyosuDisp As System.Windows.Forms.NumericUpDown
    Friend WithEvents numTankaSyosuCalc As System.Windows.Forms.NumericUpDown
    Friend WithEvents numSurSyosuCalc As System.Windows.Forms.NumericUpDown
    Friend WithEvents numJurSyosuCalc As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnExec As System.Windows.Forms.Button
    Friend WithEvents btnEnd As System.Windows.Forms.Button
End Class
