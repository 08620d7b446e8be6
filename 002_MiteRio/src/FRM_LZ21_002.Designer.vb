<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_LZ21_002
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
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
        Me.lblHinBnrNm1 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblHinBnrNm2 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblHinBnrNm3 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd3 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblHinBnrNm4 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd4 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblHinBnrNm5 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd5 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblHinBnrNm6 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd6 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.chkKaiPage_Kousyu = New MiteRio.Ctl_ColorCheck()
        Me.chkKaiPage_Keijou = New MiteRio.Ctl_ColorCheck()
        Me.chkJogai_AllZero = New MiteRio.Ctl_ColorCheck()
        Me.chkHyojo_Insu = New MiteRio.Ctl_ColorCheck()
        Me.chkHyojo_Jur = New MiteRio.Ctl_ColorCheck()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblHinKbnNm1
        '
        Me.lblHinKbnNm1.Location = New System.Drawing.Point(12, 15)
        Me.lblHinKbnNm1.Name = "lblHinKbnNm1"
        Me.lblHinKbnNm1.Size = New System.Drawing.Size(100, 17)
        Me.lblHinKbnNm1.TabIndex = 0
        '
        'txtHinKbn1
        '
        Me.txtHinKbn1.Location = New System.Drawing.Point(118, 12)
        Me.txtHinKbn1.Name = "txtHinKbn1"
        Me.txtHinKbn1.Size = New System.Drawing.Size(120, 22)
        Me.txtHinKbn1.TabIndex = 1
        '
        'lblHinKbnNm2
        '
        Me.lblHinKbnNm2.Location = New System.Drawing.Point(12, 41)
        Me.lblHinKbnNm2.Name = "lblHinKbnNm2"
        Me.lblHinKbnNm2.Size = New System.Drawing.Size(100, 17)
        Me.lblHinKbnNm2.TabIndex = 2
        '
        'txtHinKbn2
        '
        Me.txtHinKbn2.Location = New System.Drawing.Point(118, 38)
        Me.txtHinKbn2.Name = "txtHinKbn2"
        Me.txtHinKbn2.Size = New System.Drawing.Size(120, 22)
        Me.txtHinKbn2.TabIndex = 3
        '
        'lblHinKbnNm3
        '
        Me.lblHinKbnNm3.Location = New System.Drawing.Point(12, 67)
        Me.lblHinKbnNm3.Name = "lblHinKbnNm3"
        Me.lblHinKbnNm3.Size = New System.Drawing.Size(100, 17)
        Me.lblHinKbnNm3.TabIndex = 4
        '
        'txtHinKbn3
        '
        Me.txtHinKbn3.Location = New System.Drawing.Point(118, 64)
        Me.txtHinKbn3.Name = "txtHinKbn3"
        Me.txtHinKbn3.Size = New System.Drawing.Size(120, 22)
        Me.txtHinKbn3.TabIndex = 5
        '
        'lblHinKbnNm4
        '
        Me.lblHinKbnNm4.Location = New System.Drawing.Point(12, 93)
        Me.lblHinKbnNm4.Name = "lblHinKbnNm4"
        Me.lblHinKbnNm4.Size = New System.Drawing.Size(100, 17)
        Me.lblHinKbnNm4.TabIndex = 6
        '
        'txtHinKbn4
        '
        Me.txtHinKbn4.Location = New System.Drawing.Point(118, 90)
        Me.txtHinKbn4.Name = "txtHinKbn4"
        Me.txtHinKbn4.Size = New System.Drawing.Size(120, 22)
        Me.txtHinKbn4.TabIndex = 7
        '
        'lblHinKbnNm5
        '
        Me.lblHinKbnNm5.Location = New System.Drawing.Point(12, 119)
        Me.lblHinKbnNm5.Name = "lblHinKbnNm5"
        Me.lblHinKbnNm5.Size = New System.Drawing.Size(100, 17)
        Me.lblHinKbnNm5.TabIndex = 8
        '
        'txtHinKbn5
        '
        Me.txtHinKbn5.Location = New System.Drawing.Point(118, 116)
        Me.txtHinKbn5.Name = "txtHinKbn5"
        Me.txtHinKbn5.Size = New System.Drawing.Size(120, 22)
        Me.txtHinKbn5.TabIndex = 9
        '
        'lblHinBnrNm1
        '
        Me.lblHinBnrNm1.Location = New System.Drawing.Point(12, 145)
        Me.lblHinBnrNm1.Name = "lblHinBnrNm1"
        Me.lblHinBnrNm1.Size = New System.Drawing.Size(100, 17)
        Me.lblHinBnrNm1.TabIndex = 10
        '
        'txtHinBnrCd1
        '
        Me.txtHinBnrCd1.Location = New System.Drawing.Point(118, 142)
        Me.txtHinBnrCd1.Name = "txtHinBnrCd1"
        Me.txtHinBnrCd1.Size = New System.Drawing.Size(120, 22)
        Me.txtHinBnrCd1.TabIndex = 11
        '
        'lblHinBnrNm2
        '
        Me.lblHinBnrNm2.Location = New System.Drawing.Point(12, 171)
        Me.lblHinBnrNm2.Name = "lblHinBnrNm2"
        Me.lblHinBnrNm2.Size = New System.Drawing.Size(100, 17)
        Me.lblHinBnrNm2.TabIndex = 12
        '
        'txtHinBnrCd2
        '
        Me.txtHinBnrCd2.Location = New System.Drawing.Point(118, 168)
        Me.txtHinBnrCd2.Name = "txtHinBnrCd2"
        Me.txtHinBnrCd2.Size = New System.Drawing.Size(120, 22)
        Me.txtHinBnrCd2.TabIndex = 13
        '
        'lblHinBnrNm3
        '
        Me.lblHinBnrNm3.Location = New System.Drawing.Point(12, 197)
        Me.lblHinBnrNm3.Name = "lblHinBnrNm3"
        Me.lblHinBnrNm3.Size = New System.Drawing.Size(100, 17)
        Me.lblHinBnrNm3.TabIndex = 14
        '
        'txtHinBnrCd3
        '
        Me.txtHinBnrCd3.Location = New System.Drawing.Point(118, 194)
        Me.txtHinBnrCd3.Name = "txtHinBnrCd3"
        Me.txtHinBnrCd3.Size = New System.Drawing.Size(120, 22)
        Me.txtHinBnrCd3.TabIndex = 15
        '
        'lblHinBnrNm4
        '
        Me.lblHinBnrNm4.Location = New System.Drawing.Point(12, 223)
        Me.lblHinBnrNm4.Name = "lblHinBnrNm4"
        Me.lblHinBnrNm4.Size = New System.Drawing.Size(100, 17)
        Me.lblHinBnrNm4.TabIndex = 16
        '
        'txtHinBnrCd4
        '
        Me.txtHinBnrCd4.Location = New System.Drawing.Point(118, 220)
        Me.txtHinBnrCd4.Name = "txtHinBnrCd4"
        Me.txtHinBnrCd4.Size = New System.Drawing.Size(120, 22)
        Me.txtHinBnrCd4.TabIndex = 17
        '
        'lblHinBnrNm5
        '
        Me.lblHinBnrNm5.Location = New System.Drawing.Point(12, 249)
        Me.lblHinBnrNm5.Name = "lblHinBnrNm5"
        Me.lblHinBnrNm5.Size = New System.Drawing.Size(100, 17)
        Me.lblHinBnrNm5.TabIndex = 18
        '
        'txtHinBnrCd5
        '
        Me.txtHinBnrCd5.Location = New System.Drawing.Point(118, 246)
        Me.txtHinBnrCd5.Name = "txtHinBnrCd5"
        Me.txtHinBnrCd5.Size = New System.Drawing.Size(120, 22)
        Me.txtHinBnrCd5.TabIndex = 19
        '
        'lblHinBnrNm6
        '
        Me.lblHinBnrNm6.Location = New System.Drawing.Point(12, 275)
        Me.lblHinBnrNm6.Name = "lblHinBnrNm6"
        Me.lblHinBnrNm6.Size = New System.Drawing.Size(100, 17)
        Me.lblHinBnrNm6.TabIndex = 20
        '
        'txtHinBnrCd6
        '
        Me.txtHinBnrCd6.Location = New System.Drawing.Point(118, 272)
        Me.txtHinBnrCd6.Name = "txtHinBnrCd6"
        Me.txtHinBnrCd6.Size = New System.Drawing.Size(120, 22)
        Me.txtHinBnrCd6.TabIndex = 21
        '
        'chkKaiPage_Kousyu
        '
        Me.chkKaiPage_Kousyu.AutoSize = True
        Me.chkKaiPage_Kousyu.Location = New System.Drawing.Point(12, 304)
        Me.chkKaiPage_Kousyu.Name = "chkKaiPage_Kousyu"
        Me.chkKaiPage_Kousyu.TabIndex = 22
        Me.chkKaiPage_Kousyu.Text = "工種で改ページする"
        Me.chkKaiPage_Kousyu.UseVisualStyleBackColor = True
        '
        'chkKaiPage_Keijou
        '
        Me.chkKaiPage_Keijou.AutoSize = True
        Me.chkKaiPage_Keijou.Location = New System.Drawing.Point(12, 328)
        Me.chkKaiPage_Keijou.Name = "chkKaiPage_Keijou"
        Me.chkKaiPage_Keijou.TabIndex = 23
        Me.chkKaiPage_Keijou.Text = "形状で改ページする"
        Me.chkKaiPage_Keijou.UseVisualStyleBackColor = True
        '
        'chkJogai_AllZero
        '
        Me.chkJogai_AllZero.AutoSize = True
        Me.chkJogai_AllZero.Location = New System.Drawing.Point(12, 352)
        Me.chkJogai_AllZero.Name = "chkJogai_AllZero"
        Me.chkJogai_AllZero.TabIndex = 24
        Me.chkJogai_AllZero.Text = "全て０のデータは除外する"
        Me.chkJogai_AllZero.UseVisualStyleBackColor = True
        '
        'chkHyojo_Insu
        '
        Me.chkHyojo_Insu.AutoSize = True
        Me.chkHyojo_Insu.Location = New System.Drawing.Point(12, 376)
        Me.chkHyojo_Insu.Name = "chkHyojo_Insu"
        Me.chkHyojo_Insu.TabIndex = 25
        Me.chkHyojo_Insu.Text = "数量(個数)を出力する"
        Me.chkHyojo_Insu.UseVisualStyleBackColor = True
        '
        'chkHyojo_Jur
        '
        Me.chkHyojo_Jur.AutoSize = True
        Me.chkHyojo_Jur.Location = New System.Drawing.Point(12, 400)
        Me.chkHyojo_Jur.Name = "chkHyojo_Jur"
        Me.chkHyojo_Jur.TabIndex = 26
        Me.chkHyojo_Jur.Text = "数量(重量)を出力する"
        Me.chkHyojo_Jur.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(60, 434)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(100, 30)
        Me.btnOk.TabIndex = 27
        Me.btnOk.Text = "F5 OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(170, 434)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 30)
        Me.btnCancel.TabIndex = 28
        Me.btnCancel.Text = "Esc ｷｬﾝｾﾙ"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'FRM_LZ21_002
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(330, 479)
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
        Me.Controls.Add(Me.lblHinBnrNm1)
        Me.Controls.Add(Me.txtHinBnrCd1)
        Me.Controls.Add(Me.lblHinBnrNm2)
        Me.Controls.Add(Me.txtHinBnrCd2)
        Me.Controls.Add(Me.lblHinBnrNm3)
        Me.Controls.Add(Me.txtHinBnrCd3)
        Me.Controls.Add(Me.lblHinBnrNm4)
        Me.Controls.Add(Me.txtHinBnrCd4)
        Me.Controls.Add(Me.lblHinBnrNm5)
        Me.Controls.Add(Me.txtHinBnrCd5)
        Me.Controls.Add(Me.lblHinBnrNm6)
        Me.Controls.Add(Me.txtHinBnrCd6)
        Me.Controls.Add(Me.chkKaiPage_Kousyu)
        Me.Controls.Add(Me.chkKaiPage_Keijou)
        Me.Controls.Add(Me.chkJogai_AllZero)
        Me.Controls.Add(Me.chkHyojo_Insu)
        Me.Controls.Add(Me.chkHyojo_Jur)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_LZ21_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "商品損益一覧表 詳細条件"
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
    Friend WithEvents lblHinBnrNm1 As System.Windows.Forms.Label
    Friend WithEvents txtHinBnrCd1 As MiteRio.Ctl_GcColorText
    Friend WithEvents lblHinBnrNm2 As System.Windows.Forms.Label
    Friend WithEvents txtHinBnrCd2 As MiteRio.Ctl_GcColorText
    Friend WithEvents lblHinBnrNm3 As System.Windows.Forms.Label
    Friend WithEvents txtHinBnrCd3 As MiteRio.Ctl_GcColorText
    Friend WithEvents lblHinBnrNm4 As System.Windows.Forms.Label
    Friend WithEvents txtHinBnrCd4 As MiteRio.Ctl_GcColorText
    Friend WithEvents lblHinBnrNm5 As System.Windows.Forms.Label
    Friend WithEvents txtHinBnrCd5 As MiteRio.Ctl_GcColorText
    Friend WithEvents lblHinBnrNm6 As System.Windows.Forms.Label
    Friend WithEvents txtHinBnrCd6 As MiteRio.Ctl_GcColorText
    Friend WithEvents chkKaiPage_Kousyu As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkKaiPage_Keijou As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkJogai_AllZero As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkHyojo_Insu As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkHyojo_Jur As MiteRio.Ctl_ColorCheck
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
