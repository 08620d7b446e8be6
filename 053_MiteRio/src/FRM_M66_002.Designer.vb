<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_M66_002
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtKanseiHinCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblHinNm = New System.Windows.Forms.Label()
        Me.lblHinNm2 = New System.Windows.Forms.Label()
        Me.lblSetumei = New System.Windows.Forms.Label()
        Me.btnExcel = New System.Windows.Forms.Button()
        Me.btnText = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        CType(Me.txtKanseiHinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 19)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "完成品"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKanseiHinCd
        '
        Me.txtKanseiHinCd.Format = "Aa9#"
        Me.txtKanseiHinCd.HighlightText = True
        Me.txtKanseiHinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKanseiHinCd.Location = New System.Drawing.Point(77, 15)
        Me.txtKanseiHinCd.MaxLength = 20
        Me.txtKanseiHinCd.Name = "txtKanseiHinCd"
        Me.txtKanseiHinCd.orgInvalidCdClear = True
        Me.txtKanseiHinCd.orgLabelNm1 = Me.lblHinNm
        Me.txtKanseiHinCd.orgLabelNm2 = Me.lblHinNm2
        Me.txtKanseiHinCd.orgLabelRm = Nothing
        Me.txtKanseiHinCd.orgNeedHinKouseihinFl = MiteRio.FK02.FK02Hin_KanseihinParam.Kansei
        Me.txtKanseiHinCd.orgNeedHinKouseihinFlLock = MiteRio.FK02.FK02Hin_KanseihinParam.NotAll
        Me.txtKanseiHinCd.orgNeedKeyDownSansyo = True
        Me.txtKanseiHinCd.orgNeedValidCheck = True
        Me.txtKanseiHinCd.orgNeedZaikoYou = False
        Me.txtKanseiHinCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtKanseiHinCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtKanseiHinCd.Size = New System.Drawing.Size(168, 19)
        Me.txtKanseiHinCd.TabIndex = 0
        '
        'lblHinNm
        '
        Me.lblHinNm.ForeColor = System.Drawing.Color.Black
        Me.lblHinNm.Location = New System.Drawing.Point(77, 40)
        Me.lblHinNm.Name = "lblHinNm"
        Me.lblHinNm.Size = New System.Drawing.Size(296, 19)
        Me.lblHinNm.TabIndex = 11
        Me.lblHinNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHinNm2
        '
        Me.lblHinNm2.ForeColor = System.Drawing.Color.Black
        Me.lblHinNm2.Location = New System.Drawing.Point(77, 60)
        Me.lblHinNm2.Name = "lblHinNm2"
        Me.lblHinNm2.Size = New System.Drawing.Size(296, 19)
        Me.lblHinNm2.TabIndex = 12
        Me.lblHinNm2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSetumei
        '
        Me.lblSetumei.Location = New System.Drawing.Point(12, 84)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(400, 19)
        Me.lblSetumei.TabIndex = 13
        Me.lblSetumei.Text = "完成品を指定しない場合、すべての構成品を出力します"
        '
        'btnExcel
        '
        Me.btnExcel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnExcel.ForeColor = System.Drawing.Color.White
        Me.btnExcel.Location = New System.Drawing.Point(12, 112)
        Me.btnExcel.Name = "btnExcel"
        Me.btnExcel.Size = New System.Drawing.Size(125, 26)
        Me.btnExcel.TabIndex = 1
        Me.btnExcel.Text = "エクセル出力(&E)"
        Me.btnExcel.UseVisualStyleBackColor = False
        '
        'btnText
        '
        Me.btnText.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnText.ForeColor = System.Drawing.Color.White
        Me.btnText.Location = New System.Drawing.Point(143, 112)
        Me.btnText.Name = "btnText"
        Me.btnText.Size = New System.Drawing.Size(125, 26)
        Me.btnText.TabIndex = 2
        Me.btnText.Text = "テキスト出力(&T)"
        Me.btnText.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(287, 112)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(125, 26)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "閉じる(Esc)"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'FRM_M66_002
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(424, 150)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnText)
        Me.Controls.Add(Me.btnExcel)
        Me.Controls.Add(Me.lblSetumei)
        Me.Controls.Add(Me.lblHinNm2)
        Me.Controls.Add(Me.lblHinNm)
        Me.Controls.Add(Me.txtKanseiHinCd)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_M66_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "出力設定"
        CType(Me.txtKanseiHinCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtKanseiHinCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblHinNm As System.Windows.Forms.Label
    Friend WithEvents lblHinNm2 As System.Windows.Forms.Label
    Friend WithEvents lblSetumei As System.Windows.Forms.Label
    Friend WithEvents btnExcel As System.Windows.Forms.Button
    Friend WithEvents btnText As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
