' Designer code of FRM_LU31_002 (得意先元帳　詳細設定), written plainly with the controls the form's code uses.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_LU31_002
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
        Me.grpJogai = New System.Windows.Forms.GroupBox()
        Me.chkJogai_Hassei0 = New System.Windows.Forms.CheckBox()
        Me.chkJogai_StartZan0 = New System.Windows.Forms.CheckBox()
        Me.chkJogai_EndZan0 = New System.Windows.Forms.CheckBox()
        Me.chkJogai_All0 = New System.Windows.Forms.CheckBox()
        Me.grpDenKei = New System.Windows.Forms.GroupBox()
        Me.radDenKeiBoth = New System.Windows.Forms.RadioButton()
        Me.radDenKeiMeisai = New System.Windows.Forms.RadioButton()
        Me.radDenKeiDenpyo = New System.Windows.Forms.RadioButton()
        Me.grpJisya = New System.Windows.Forms.GroupBox()
        Me.radJisyaAri = New System.Windows.Forms.RadioButton()
        Me.radJisyaNasi = New System.Windows.Forms.RadioButton()
        Me.radJisyaNomi = New System.Windows.Forms.RadioButton()
        Me.grpBikou = New System.Windows.Forms.GroupBox()
        Me.radBikouNounyusaki = New System.Windows.Forms.RadioButton()
        Me.radBikouToksk = New System.Windows.Forms.RadioButton()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.grpJogai.Text = "除外条件"
        Me.grpJogai.Location = New System.Drawing.Point(12, 12)
        Me.grpJogai.Size = New System.Drawing.Size(320, 120)
        Me.chkJogai_Hassei0.Text = "期間中の発生がない得意先を除外"
        Me.chkJogai_Hassei0.AutoSize = True
        Me.chkJogai_Hassei0.Location = New System.Drawing.Point(16, 20)
        Me.grpJogai.Controls.Add(Me.chkJogai_Hassei0)
        Me.chkJogai_StartZan0.Text = "前月繰越残高がない得意先を除外"
        Me.chkJogai_StartZan0.AutoSize = True
        Me.chkJogai_StartZan0.Location = New System.Drawing.Point(16, 44)
        Me.grpJogai.Controls.Add(Me.chkJogai_StartZan0)
        Me.chkJogai_EndZan0.Text = "残高がない得意先を除外"
        Me.chkJogai_EndZan0.AutoSize = True
        Me.chkJogai_EndZan0.Location = New System.Drawing.Point(16, 68)
        Me.grpJogai.Controls.Add(Me.chkJogai_EndZan0)
        Me.chkJogai_All0.Text = "全て0の得意先を除外"
        Me.chkJogai_All0.AutoSize = True
        Me.chkJogai_All0.Location = New System.Drawing.Point(16, 92)
        Me.grpJogai.Controls.Add(Me.chkJogai_All0)
        Me.Controls.Add(Me.grpJogai)
        Me.grpDenKei.Text = "伝票形式"
        Me.grpDenKei.Location = New System.Drawing.Point(12, 140)
        Me.grpDenKei.Size = New System.Drawing.Size(320, 96)
        Me.radDenKeiBoth.Text = "両方"
        Me.radDenKeiBoth.AutoSize = True
        Me.radDenKeiBoth.Location = New System.Drawing.Point(16, 20)
        Me.grpDenKei.Controls.Add(Me.radDenKeiBoth)
        Me.radDenKeiMeisai.Text = "明細のみ"
        Me.radDenKeiMeisai.AutoSize = True
        Me.radDenKeiMeisai.Location = New System.Drawing.Point(16, 44)
        Me.grpDenKei.Controls.Add(Me.radDenKeiMeisai)
        Me.radDenKeiDenpyo.Text = "伝票のみ"
        Me.radDenKeiDenpyo.AutoSize = True
        Me.radDenKeiDenpyo.Location = New System.Drawing.Point(16, 68)
        Me.grpDenKei.Controls.Add(Me.radDenKeiDenpyo)
        Me.Controls.Add(Me.grpDenKei)
        Me.grpJisya.Text = "自社出力"
        Me.grpJisya.Location = New System.Drawing.Point(12, 244)
        Me.grpJisya.Size = New System.Drawing.Size(320, 96)
        Me.radJisyaAri.Text = "出力する"
        Me.radJisyaAri.AutoSize = True
        Me.radJisyaAri.Location = New System.Drawing.Point(16, 20)
        Me.grpJisya.Controls.Add(Me.radJisyaAri)
        Me.radJisyaNasi.Text = "出力しない"
        Me.radJisyaNasi.AutoSize = True
        Me.radJisyaNasi.Location = New System.Drawing.Point(16, 44)
        Me.grpJisya.Controls.Add(Me.radJisyaNasi)
        Me.radJisyaNomi.Text = "自社のみ"
        Me.radJisyaNomi.AutoSize = True
        Me.radJisyaNomi.Location = New System.Drawing.Point(16, 68)
        Me.grpJisya.Controls.Add(Me.radJisyaNomi)
        Me.Controls.Add(Me.grpJisya)
        Me.grpBikou.Text = "備考欄に表示"
        Me.grpBikou.Location = New System.Drawing.Point(12, 348)
        Me.grpBikou.Size = New System.Drawing.Size(320, 72)
        Me.radBikouNounyusaki.Text = "納入先名"
        Me.radBikouNounyusaki.AutoSize = True
        Me.radBikouNounyusaki.Location = New System.Drawing.Point(16, 20)
        Me.grpBikou.Controls.Add(Me.radBikouNounyusaki)
        Me.radBikouToksk.Text = "取引先名"
        Me.radBikouToksk.AutoSize = True
        Me.radBikouToksk.Location = New System.Drawing.Point(16, 44)
        Me.grpBikou.Controls.Add(Me.radBikouToksk)
        Me.Controls.Add(Me.grpBikou)
        Me.btnOk.Text = "F5 OK"
        Me.btnOk.Location = New System.Drawing.Point(136, 428)
        Me.btnOk.Size = New System.Drawing.Size(96, 28)
        Me.Controls.Add(Me.btnOk)
        Me.btnCancel.Text = "ｷｬﾝｾﾙ"
        Me.btnCancel.Location = New System.Drawing.Point(236, 428)
        Me.btnCancel.Size = New System.Drawing.Size(96, 28)
        Me.Controls.Add(Me.btnCancel)
        Me.AcceptButton = Me.btnOk
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(344, 468)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_LU31_002"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "得意先元帳　詳細設定"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents grpJogai As System.Windows.Forms.GroupBox
    Friend WithEvents chkJogai_Hassei0 As System.Windows.Forms.CheckBox
    Friend WithEvents chkJogai_StartZan0 As System.Windows.Forms.CheckBox
    Friend WithEvents chkJogai_EndZan0 As System.Windows.Forms.CheckBox
    Friend WithEvents chkJogai_All0 As System.Windows.Forms.CheckBox
    Friend WithEvents grpDenKei As System.Windows.Forms.GroupBox
    Friend WithEvents radDenKeiBoth As System.Windows.Forms.RadioButton
    Friend WithEvents radDenKeiMeisai As System.Windows.Forms.RadioButton
    Friend WithEvents radDenKeiDenpyo As System.Windows.Forms.RadioButton
    Friend WithEvents grpJisya As System.Windows.Forms.GroupBox
    Friend WithEvents radJisyaAri As System.Windows.Forms.RadioButton
    Friend WithEvents radJisyaNasi As System.Windows.Forms.RadioButton
    Friend WithEvents radJisyaNomi As System.Windows.Forms.RadioButton
    Friend WithEvents grpBikou As System.Windows.Forms.GroupBox
    Friend WithEvents radBikouNounyusaki As System.Windows.Forms.RadioButton
    Friend WithEvents radBikouToksk As System.Windows.Forms.RadioButton
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
