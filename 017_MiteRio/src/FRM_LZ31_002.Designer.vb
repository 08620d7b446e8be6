<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_LZ31_002
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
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
        Me.components = New System.ComponentModel.Container()
        Me.lblHinKbnNm1 = New System.Windows.Forms.Label()
        Me.txtHinKbn1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblHinKbnNm2 = New System.Windows.Forms.Label()
        Me.txtHinKbn2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblHinKbnNm3 = New System.Windows.Forms.Label()
        Me.txtHinKbn3 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblHinKbnNm4 = New System.Windows.Forms.Label()
        Me.txtHinKbn4 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblHinKbnNm5 = New System.Windows.Forms.Label()
        Me.txtHinKbn5 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.chkJogai_Sur0 = New MiteRio.Ctl_ColorCheck()
        Me.chkJogai_Jur0 = New MiteRio.Ctl_ColorCheck()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.SuspendLayout()
        '
        'lblHinKbnNm1
        '
        Me.lblHinKbnNm1.Location = New System.Drawing.Point(15, 18)
        Me.lblHinKbnNm1.Size = New System.Drawing.Size(150, 19)
        Me.lblHinKbnNm1.Text = "区分1"
        Me.lblHinKbnNm1.Name = "lblHinKbnNm1"
        '
        'txtHinKbn1
        '
        Me.txtHinKbn1.Location = New System.Drawing.Point(170, 15)
        Me.txtHinKbn1.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn1.MaxLength = 1
        Me.txtHinKbn1.TabIndex = 0
        Me.txtHinKbn1.Name = "txtHinKbn1"
        '
        'lblHinKbnNm2
        '
        Me.lblHinKbnNm2.Location = New System.Drawing.Point(15, 44)
        Me.lblHinKbnNm2.Size = New System.Drawing.Size(150, 19)
        Me.lblHinKbnNm2.Text = "区分2"
        Me.lblHinKbnNm2.Name = "lblHinKbnNm2"
        '
        'txtHinKbn2
        '
        Me.txtHinKbn2.Location = New System.Drawing.Point(170, 41)
        Me.txtHinKbn2.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn2.MaxLength = 1
        Me.txtHinKbn2.TabIndex = 1
        Me.txtHinKbn2.Name = "txtHinKbn2"
        '
        'lblHinKbnNm3
        '
        Me.lblHinKbnNm3.Location = New System.Drawing.Point(15, 70)
        Me.lblHinKbnNm3.Size = New System.Drawing.Size(150, 19)
        Me.lblHinKbnNm3.Text = "区分3"
        Me.lblHinKbnNm3.Name = "lblHinKbnNm3"
        '
        'txtHinKbn3
        '
        Me.txtHinKbn3.Location = New System.Drawing.Point(170, 67)
        Me.txtHinKbn3.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn3.MaxLength = 1
        Me.txtHinKbn3.TabIndex = 2
        Me.txtHinKbn3.Name = "txtHinKbn3"
        '
        'lblHinKbnNm4
        '
        Me.lblHinKbnNm4.Location = New System.Drawing.Point(15, 96)
        Me.lblHinKbnNm4.Size = New System.Drawing.Size(150, 19)
        Me.lblHinKbnNm4.Text = "区分4"
        Me.lblHinKbnNm4.Name = "lblHinKbnNm4"
        '
        'txtHinKbn4
        '
        Me.txtHinKbn4.Location = New System.Drawing.Point(170, 93)
        Me.txtHinKbn4.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn4.MaxLength = 1
        Me.txtHinKbn4.TabIndex = 3
        Me.txtHinKbn4.Name = "txtHinKbn4"
        '
        'lblHinKbnNm5
        '
        Me.lblHinKbnNm5.Location = New System.Drawing.Point(15, 122)
        Me.lblHinKbnNm5.Size = New System.Drawing.Size(150, 19)
        Me.lblHinKbnNm5.Text = "区分5"
        Me.lblHinKbnNm5.Name = "lblHinKbnNm5"
        '
        'txtHinKbn5
        '
        Me.txtHinKbn5.Location = New System.Drawing.Point(170, 119)
        Me.txtHinKbn5.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn5.MaxLength = 1
        Me.txtHinKbn5.TabIndex = 4
        Me.txtHinKbn5.Name = "txtHinKbn5"
        '
        'chkJogai_Sur0
        '
        Me.chkJogai_Sur0.AutoSize = True
        Me.chkJogai_Sur0.Location = New System.Drawing.Point(15, 150)
        Me.chkJogai_Sur0.Text = "員数差異0除外"
        Me.chkJogai_Sur0.TabIndex = 5
        Me.chkJogai_Sur0.Name = "chkJogai_Sur0"
        '
        'chkJogai_Jur0
        '
        Me.chkJogai_Jur0.AutoSize = True
        Me.chkJogai_Jur0.Location = New System.Drawing.Point(170, 150)
        Me.chkJogai_Jur0.Text = "重量差異0除外"
        Me.chkJogai_Jur0.TabIndex = 6
        Me.chkJogai_Jur0.Name = "chkJogai_Jur0"
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(200, 185)
        Me.btnOk.Size = New System.Drawing.Size(100, 27)
        Me.btnOk.Text = "OK(F5)"
        Me.btnOk.TabIndex = 7
        Me.btnOk.Name = "btnOk"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(310, 185)
        Me.btnCancel.Size = New System.Drawing.Size(100, 27)
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(Esc)"
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Name = "btnCancel"
        '
        'FRM_LZ31_002
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(425, 225)
        Me.Controls.Add(Me.lblHinKbnNm1)
        Me.Controls.Add(Me.txtHinKbn1)
        Me.Controls.Add(Me.lblHinKbnNm2)
        Me.Controls.Add(Me.txtHinKbn2)
        Me.Controls.Add(Me.lblHinKbnNm3)
        Me.Controls.Add(Me.txtHinKbn3)
        Me.Controls.Add(Me.lblHinKbnNm4)
        Me.Controls.Add(Me.txtHinKbn4)
        Me.Controls.Add(Me.lblHinKbnNm5)
        Me.Controls.Add(Me.txtHinKbn5)
        Me.Controls.Add(Me.chkJogai_Sur0)
        Me.Controls.Add(Me.chkJogai_Jur0)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_LZ31_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "棚卸リスト　詳細設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblHinKbnNm1 As System.Windows.Forms.Label
    Friend WithEvents txtHinKbn1 As MiteRio.Ctl_GcColorText
    Friend WithEvents lblHinKbnNm2 As System.Windows.Forms.Label
    Friend WithEvents txtHinKbn2 As MiteRio.Ctl_GcColorText
    Friend WithEvents lblHinKbnNm3 As System.Windows.Forms.Label
    Friend WithEvents txtHinKbn3 As MiteRio.Ctl_GcColorText
    Friend WithEvents lblHinKbnNm4 As System.Windows.Forms.Label
    Friend WithEvents txtHinKbn4 As MiteRio.Ctl_GcColorText
    Friend WithEvents lblHinKbnNm5 As System.Windows.Forms.Label
    Friend WithEvents txtHinKbn5 As MiteRio.Ctl_GcColorText
    Friend WithEvents chkJogai_Sur0 As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkJogai_Jur0 As MiteRio.Ctl_ColorCheck
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
End Class
