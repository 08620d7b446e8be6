<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_LZ11_002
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
        Me.chkJogai_ZanZero = New MiteRio.Ctl_ColorCheck()
        Me.chkKaiPage_Souko = New MiteRio.Ctl_ColorCheck()
        Me.chkKaiPage_Kousyu = New MiteRio.Ctl_ColorCheck()
        Me.chkKaiPage_Keijou = New MiteRio.Ctl_ColorCheck()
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
        'lblHinBnrNm1
        '
        Me.lblHinBnrNm1.Location = New System.Drawing.Point(220, 18)
        Me.lblHinBnrNm1.Size = New System.Drawing.Size(150, 19)
        Me.lblHinBnrNm1.Text = "分類1"
        Me.lblHinBnrNm1.Name = "lblHinBnrNm1"
        '
        'txtHinBnrCd1
        '
        Me.txtHinBnrCd1.Location = New System.Drawing.Point(375, 15)
        Me.txtHinBnrCd1.Size = New System.Drawing.Size(50, 19)
        Me.txtHinBnrCd1.MaxLength = 4
        Me.txtHinBnrCd1.TabIndex = 5
        Me.txtHinBnrCd1.Name = "txtHinBnrCd1"
        '
        'lblHinBnrNm2
        '
        Me.lblHinBnrNm2.Location = New System.Drawing.Point(220, 44)
        Me.lblHinBnrNm2.Size = New System.Drawing.Size(150, 19)
        Me.lblHinBnrNm2.Text = "分類2"
        Me.lblHinBnrNm2.Name = "lblHinBnrNm2"
        '
        'txtHinBnrCd2
        '
        Me.txtHinBnrCd2.Location = New System.Drawing.Point(375, 41)
        Me.txtHinBnrCd2.Size = New System.Drawing.Size(50, 19)
        Me.txtHinBnrCd2.MaxLength = 4
        Me.txtHinBnrCd2.TabIndex = 6
        Me.txtHinBnrCd2.Name = "txtHinBnrCd2"
        '
        'lblHinBnrNm3
        '
        Me.lblHinBnrNm3.Location = New System.Drawing.Point(220, 70)
        Me.lblHinBnrNm3.Size = New System.Drawing.Size(150, 19)
        Me.lblHinBnrNm3.Text = "分類3"
        Me.lblHinBnrNm3.Name = "lblHinBnrNm3"
        '
        'txtHinBnrCd3
        '
        Me.txtHinBnrCd3.Location = New System.Drawing.Point(375, 67)
        Me.txtHinBnrCd3.Size = New System.Drawing.Size(50, 19)
        Me.txtHinBnrCd3.MaxLength = 4
        Me.txtHinBnrCd3.TabIndex = 7
        Me.txtHinBnrCd3.Name = "txtHinBnrCd3"
        '
        'lblHinBnrNm4
        '
        Me.lblHinBnrNm4.Location = New System.Drawing.Point(220, 96)
        Me.lblHinBnrNm4.Size = New System.Drawing.Size(150, 19)
        Me.lblHinBnrNm4.Text = "分類4"
        Me.lblHinBnrNm4.Name = "lblHinBnrNm4"
        '
        'txtHinBnrCd4
        '
        Me.txtHinBnrCd4.Location = New System.Drawing.Point(375, 93)
        Me.txtHinBnrCd4.Size = New System.Drawing.Size(50, 19)
        Me.txtHinBnrCd4.MaxLength = 4
        Me.txtHinBnrCd4.TabIndex = 8
        Me.txtHinBnrCd4.Name = "txtHinBnrCd4"
        '
        'lblHinBnrNm5
        '
        Me.lblHinBnrNm5.Location = New System.Drawing.Point(220, 122)
        Me.lblHinBnrNm5.Size = New System.Drawing.Size(150, 19)
        Me.lblHinBnrNm5.Text = "分類5"
        Me.lblHinBnrNm5.Name = "lblHinBnrNm5"
        '
        'txtHinBnrCd5
        '
        Me.txtHinBnrCd5.Location = New System.Drawing.Point(375, 119)
        Me.txtHinBnrCd5.Size = New System.Drawing.Size(50, 19)
        Me.txtHinBnrCd5.MaxLength = 4
        Me.txtHinBnrCd5.TabIndex = 9
        Me.txtHinBnrCd5.Name = "txtHinBnrCd5"
        '
        'lblHinBnrNm6
        '
        Me.lblHinBnrNm6.Location = New System.Drawing.Point(220, 148)
        Me.lblHinBnrNm6.Size = New System.Drawing.Size(150, 19)
        Me.lblHinBnrNm6.Text = "分類6"
        Me.lblHinBnrNm6.Name = "lblHinBnrNm6"
        '
        'txtHinBnrCd6
        '
        Me.txtHinBnrCd6.Location = New System.Drawing.Point(375, 145)
        Me.txtHinBnrCd6.Size = New System.Drawing.Size(50, 19)
        Me.txtHinBnrCd6.MaxLength = 4
        Me.txtHinBnrCd6.TabIndex = 10
        Me.txtHinBnrCd6.Name = "txtHinBnrCd6"
        '
        'chkJogai_ZanZero
        '
        Me.chkJogai_ZanZero.AutoSize = True
        Me.chkJogai_ZanZero.Location = New System.Drawing.Point(15, 175)
        Me.chkJogai_ZanZero.Text = "在庫0を除外"
        Me.chkJogai_ZanZero.TabIndex = 11
        Me.chkJogai_ZanZero.Name = "chkJogai_ZanZero"
        '
        'chkKaiPage_Souko
        '
        Me.chkKaiPage_Souko.AutoSize = True
        Me.chkKaiPage_Souko.Location = New System.Drawing.Point(15, 205)
        Me.chkKaiPage_Souko.Text = "倉庫別改ページ"
        Me.chkKaiPage_Souko.TabIndex = 12
        Me.chkKaiPage_Souko.Name = "chkKaiPage_Souko"
        '
        'chkKaiPage_Kousyu
        '
        Me.chkKaiPage_Kousyu.AutoSize = True
        Me.chkKaiPage_Kousyu.Location = New System.Drawing.Point(150, 205)
        Me.chkKaiPage_Kousyu.Text = "鋼種別改ページ"
        Me.chkKaiPage_Kousyu.TabIndex = 13
        Me.chkKaiPage_Kousyu.Name = "chkKaiPage_Kousyu"
        '
        'chkKaiPage_Keijou
        '
        Me.chkKaiPage_Keijou.AutoSize = True
        Me.chkKaiPage_Keijou.Location = New System.Drawing.Point(285, 205)
        Me.chkKaiPage_Keijou.Text = "形状別改ページ"
        Me.chkKaiPage_Keijou.TabIndex = 14
        Me.chkKaiPage_Keijou.Name = "chkKaiPage_Keijou"
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(215, 240)
        Me.btnOk.Size = New System.Drawing.Size(100, 27)
        Me.btnOk.Text = "OK(F5)"
        Me.btnOk.TabIndex = 15
        Me.btnOk.Name = "btnOk"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(325, 240)
        Me.btnCancel.Size = New System.Drawing.Size(100, 27)
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(Esc)"
        Me.btnCancel.TabIndex = 16
        Me.btnCancel.Name = "btnCancel"
        '
        'FRM_LZ11_002
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(440, 280)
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
        Me.Controls.Add(Me.chkJogai_ZanZero)
        Me.Controls.Add(Me.chkKaiPage_Souko)
        Me.Controls.Add(Me.chkKaiPage_Kousyu)
        Me.Controls.Add(Me.chkKaiPage_Keijou)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_LZ11_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "商品在庫一覧表　詳細設定"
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
    Friend WithEvents chkJogai_ZanZero As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkKaiPage_Souko As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkKaiPage_Kousyu As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkKaiPage_Keijou As MiteRio.Ctl_ColorCheck
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
End Class
