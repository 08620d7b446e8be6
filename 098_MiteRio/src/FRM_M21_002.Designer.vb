<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_M21_002
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_M21_002))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.radKakouSyu = New MiteRio.Ctl_ColorRadio()
        Me.radHyoumen = New MiteRio.Ctl_ColorRadio()
        Me.radTokskRank = New MiteRio.Ctl_ColorRadio()
        Me.radKeijou = New MiteRio.Ctl_ColorRadio()
        Me.radKousyu = New MiteRio.Ctl_ColorRadio()
        Me.radMitTeki = New MiteRio.Ctl_ColorRadio()
        Me.radTekiyou = New MiteRio.Ctl_ColorRadio()
        Me.radHnBnr6 = New MiteRio.Ctl_ColorRadio()
        Me.radHnBnr5 = New MiteRio.Ctl_ColorRadio()
        Me.radHnBnr4 = New MiteRio.Ctl_ColorRadio()
        Me.radHnBnr3 = New MiteRio.Ctl_ColorRadio()
        Me.radHnBnr2 = New MiteRio.Ctl_ColorRadio()
        Me.radKeisyo = New MiteRio.Ctl_ColorRadio()
        Me.radTani = New MiteRio.Ctl_ColorRadio()
        Me.radTiku = New MiteRio.Ctl_ColorRadio()
        Me.radSoBnr = New MiteRio.Ctl_ColorRadio()
        Me.radHnBnr1 = New MiteRio.Ctl_ColorRadio()
        Me.radSkBnr = New MiteRio.Ctl_ColorRadio()
        Me.radTkBnr = New MiteRio.Ctl_ColorRadio()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(297, 167)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(78, 26)
        Me.btnCancel.TabIndex = 20
        Me.btnCancel.Text = "ｷｬﾝｾﾙ"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(213, 167)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(78, 26)
        Me.btnOK.TabIndex = 19
        Me.btnOK.Text = "OK(F5)"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'radKakouSyu
        '
        Me.radKakouSyu.AutoSize = True
        Me.radKakouSyu.Location = New System.Drawing.Point(297, 69)
        Me.radKakouSyu.Name = "radKakouSyu"
        Me.radKakouSyu.Size = New System.Drawing.Size(81, 17)
        Me.radKakouSyu.TabIndex = 17
        Me.radKakouSyu.Text = "加工種別"
        Me.radKakouSyu.UseVisualStyleBackColor = True
        '
        'radHyoumen
        '
        Me.radHyoumen.AutoSize = True
        Me.radHyoumen.Location = New System.Drawing.Point(297, 48)
        Me.radHyoumen.Name = "radHyoumen"
        Me.radHyoumen.Size = New System.Drawing.Size(81, 17)
        Me.radHyoumen.TabIndex = 16
        Me.radHyoumen.Text = "表面処理"
        Me.radHyoumen.UseVisualStyleBackColor = True
        '
        'radTokskRank
        '
        Me.radTokskRank.AutoSize = True
        Me.radTokskRank.Location = New System.Drawing.Point(297, 90)
        Me.radTokskRank.Name = "radTokskRank"
        Me.radTokskRank.Size = New System.Drawing.Size(109, 17)
        Me.radTokskRank.TabIndex = 18
        Me.radTokskRank.Text = "得意先ランク"
        Me.radTokskRank.UseVisualStyleBackColor = True
        '
        'radKeijou
        '
        Me.radKeijou.AutoSize = True
        Me.radKeijou.Location = New System.Drawing.Point(297, 27)
        Me.radKeijou.Name = "radKeijou"
        Me.radKeijou.Size = New System.Drawing.Size(53, 17)
        Me.radKeijou.TabIndex = 15
        Me.radKeijou.Text = "形状"
        Me.radKeijou.UseVisualStyleBackColor = True
        '
        'radKousyu
        '
        Me.radKousyu.AutoSize = True
        Me.radKousyu.Location = New System.Drawing.Point(297, 6)
        Me.radKousyu.Name = "radKousyu"
        Me.radKousyu.Size = New System.Drawing.Size(53, 17)
        Me.radKousyu.TabIndex = 14
        Me.radKousyu.Text = "鋼種"
        Me.radKousyu.UseVisualStyleBackColor = True
        '
        'radMitTeki
        '
        Me.radMitTeki.AutoSize = True
        Me.radMitTeki.Location = New System.Drawing.Point(42, 132)
        Me.radMitTeki.Name = "radMitTeki"
        Me.radMitTeki.Size = New System.Drawing.Size(81, 17)
        Me.radMitTeki.TabIndex = 6
        Me.radMitTeki.Text = "見積摘要"
        Me.radMitTeki.UseVisualStyleBackColor = True
        '
        'radTekiyou
        '
        Me.radTekiyou.AutoSize = True
        Me.radTekiyou.Location = New System.Drawing.Point(166, 132)
        Me.radTekiyou.Name = "radTekiyou"
        Me.radTekiyou.Size = New System.Drawing.Size(53, 17)
        Me.radTekiyou.TabIndex = 13
        Me.radTekiyou.Text = "摘要"
        Me.radTekiyou.UseVisualStyleBackColor = True
        '
        'radHnBnr6
        '
        Me.radHnBnr6.AutoSize = True
        Me.radHnBnr6.Location = New System.Drawing.Point(166, 111)
        Me.radHnBnr6.Name = "radHnBnr6"
        Me.radHnBnr6.Size = New System.Drawing.Size(95, 17)
        Me.radHnBnr6.TabIndex = 12
        Me.radHnBnr6.Text = "商品分類６"
        Me.radHnBnr6.UseVisualStyleBackColor = True
        '
        'radHnBnr5
        '
        Me.radHnBnr5.AutoSize = True
        Me.radHnBnr5.Location = New System.Drawing.Point(166, 90)
        Me.radHnBnr5.Name = "radHnBnr5"
        Me.radHnBnr5.Size = New System.Drawing.Size(95, 17)
        Me.radHnBnr5.TabIndex = 11
        Me.radHnBnr5.Text = "商品分類５"
        Me.radHnBnr5.UseVisualStyleBackColor = True
        '
        'radHnBnr4
        '
        Me.radHnBnr4.AutoSize = True
        Me.radHnBnr4.Location = New System.Drawing.Point(166, 69)
        Me.radHnBnr4.Name = "radHnBnr4"
        Me.radHnBnr4.Size = New System.Drawing.Size(95, 17)
        Me.radHnBnr4.TabIndex = 10
        Me.radHnBnr4.Text = "商品分類４"
        Me.radHnBnr4.UseVisualStyleBackColor = True
        '
        'radHnBnr3
        '
        Me.radHnBnr3.AutoSize = True
        Me.radHnBnr3.Location = New System.Drawing.Point(166, 48)
        Me.radHnBnr3.Name = "radHnBnr3"
        Me.radHnBnr3.Size = New System.Drawing.Size(95, 17)
        Me.radHnBnr3.TabIndex = 9
        Me.radHnBnr3.Text = "商品分類３"
        Me.radHnBnr3.UseVisualStyleBackColor = True
        '
        'radHnBnr2
        '
        Me.radHnBnr2.AutoSize = True
        Me.radHnBnr2.Location = New System.Drawing.Point(166, 27)
        Me.radHnBnr2.Name = "radHnBnr2"
        Me.radHnBnr2.Size = New System.Drawing.Size(95, 17)
        Me.radHnBnr2.TabIndex = 8
        Me.radHnBnr2.Text = "商品分類２"
        Me.radHnBnr2.UseVisualStyleBackColor = True
        '
        'radKeisyo
        '
        Me.radKeisyo.AutoSize = True
        Me.radKeisyo.Location = New System.Drawing.Point(42, 111)
        Me.radKeisyo.Name = "radKeisyo"
        Me.radKeisyo.Size = New System.Drawing.Size(53, 17)
        Me.radKeisyo.TabIndex = 5
        Me.radKeisyo.Text = "敬称"
        Me.radKeisyo.UseVisualStyleBackColor = True
        '
        'radTani
        '
        Me.radTani.AutoSize = True
        Me.radTani.Location = New System.Drawing.Point(42, 90)
        Me.radTani.Name = "radTani"
        Me.radTani.Size = New System.Drawing.Size(53, 17)
        Me.radTani.TabIndex = 4
        Me.radTani.Text = "単位"
        Me.radTani.UseVisualStyleBackColor = True
        '
        'radTiku
        '
        Me.radTiku.AutoSize = True
        Me.radTiku.Location = New System.Drawing.Point(42, 69)
        Me.radTiku.Name = "radTiku"
        Me.radTiku.Size = New System.Drawing.Size(53, 17)
        Me.radTiku.TabIndex = 3
        Me.radTiku.Text = "地区"
        Me.radTiku.UseVisualStyleBackColor = True
        '
        'radSoBnr
        '
        Me.radSoBnr.AutoSize = True
        Me.radSoBnr.Location = New System.Drawing.Point(42, 48)
        Me.radSoBnr.Name = "radSoBnr"
        Me.radSoBnr.Size = New System.Drawing.Size(81, 17)
        Me.radSoBnr.TabIndex = 2
        Me.radSoBnr.Text = "倉庫分類"
        Me.radSoBnr.UseVisualStyleBackColor = True
        '
        'radHnBnr1
        '
        Me.radHnBnr1.AutoSize = True
        Me.radHnBnr1.Location = New System.Drawing.Point(166, 6)
        Me.radHnBnr1.Name = "radHnBnr1"
        Me.radHnBnr1.Size = New System.Drawing.Size(95, 17)
        Me.radHnBnr1.TabIndex = 7
        Me.radHnBnr1.Text = "商品分類１"
        Me.radHnBnr1.UseVisualStyleBackColor = True
        '
        'radSkBnr
        '
        Me.radSkBnr.AutoSize = True
        Me.radSkBnr.Location = New System.Drawing.Point(42, 27)
        Me.radSkBnr.Name = "radSkBnr"
        Me.radSkBnr.Size = New System.Drawing.Size(95, 17)
        Me.radSkBnr.TabIndex = 1
        Me.radSkBnr.Text = "仕入先分類"
        Me.radSkBnr.UseVisualStyleBackColor = True
        '
        'radTkBnr
        '
        Me.radTkBnr.AutoSize = True
        Me.radTkBnr.Checked = True
        Me.radTkBnr.Location = New System.Drawing.Point(42, 6)
        Me.radTkBnr.Name = "radTkBnr"
        Me.radTkBnr.Size = New System.Drawing.Size(95, 17)
        Me.radTkBnr.TabIndex = 0
        Me.radTkBnr.TabStop = True
        Me.radTkBnr.Text = "得意先分類"
        Me.radTkBnr.UseVisualStyleBackColor = True
        '
        'FRM_M21_002
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(434, 205)
        Me.Controls.Add(Me.radKakouSyu)
        Me.Controls.Add(Me.radHyoumen)
        Me.Controls.Add(Me.radTokskRank)
        Me.Controls.Add(Me.radKeijou)
        Me.Controls.Add(Me.radKousyu)
        Me.Controls.Add(Me.radMitTeki)
        Me.Controls.Add(Me.radTekiyou)
        Me.Controls.Add(Me.radHnBnr6)
        Me.Controls.Add(Me.radHnBnr5)
        Me.Controls.Add(Me.radHnBnr4)
        Me.Controls.Add(Me.radHnBnr3)
        Me.Controls.Add(Me.radHnBnr2)
        Me.Controls.Add(Me.radKeisyo)
        Me.Controls.Add(Me.radTani)
        Me.Controls.Add(Me.radTiku)
        Me.Controls.Add(Me.radSoBnr)
        Me.Controls.Add(Me.radHnBnr1)
        Me.Controls.Add(Me.radSkBnr)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.radTkBnr)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_M21_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "対象を選択してください"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents radTkBnr As Ctl_ColorRadio
    Friend WithEvents radSkBnr As Ctl_ColorRadio
    Friend WithEvents radHnBnr1 As Ctl_ColorRadio
    Friend WithEvents radSoBnr As Ctl_ColorRadio
    Friend WithEvents radTiku As Ctl_ColorRadio
    Friend WithEvents radTani As Ctl_ColorRadio
    Friend WithEvents radKeisyo As Ctl_ColorRadio
    Friend WithEvents radHnBnr2 As Ctl_ColorRadio
    Friend WithEvents radHnBnr3 As Ctl_ColorRadio
    Friend WithEvents radHnBnr6 As Ctl_ColorRadio
    Friend WithEvents radHnBnr5 As Ctl_ColorRadio
    Friend WithEvents radHnBnr4 As Ctl_ColorRadio
    Friend WithEvents radMitTeki As Ctl_ColorRadio
    Friend WithEvents radTekiyou As Ctl_ColorRadio
    Friend WithEvents radKousyu As Ctl_ColorRadio
    Friend WithEvents radKeijou As Ctl_ColorRadio
    Friend WithEvents radTokskRank As Ctl_ColorRadio
    Friend WithEvents radHyoumen As Ctl_ColorRadio
    Friend WithEvents radKakouSyu As Ctl_ColorRadio
End Class
