<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_LZ15_002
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_LZ15_002))
        Me.Label0 = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblDenBnrNm = New System.Windows.Forms.Label()
        Me.lblDenkuNm = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblSoukoRm = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblSirskRm = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblGTankaFl = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblSur = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblJur = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblTanka = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblKin = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lblBikou = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lblMillNo = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label0
        '
        Me.Label0.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label0.Location = New System.Drawing.Point(12, 12)
        Me.Label0.Name = "Label0"
        Me.Label0.Size = New System.Drawing.Size(90, 19)
        Me.Label0.TabIndex = 29
        Me.Label0.Text = "伝票"
        Me.Label0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Location = New System.Drawing.Point(142, 283)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(117, 27)
        Me.btnClose.TabIndex = 30
        Me.btnClose.Text = "閉じる(Esc)"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'lblDenBnrNm
        '
        Me.lblDenBnrNm.BackColor = System.Drawing.Color.White
        Me.lblDenBnrNm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDenBnrNm.Location = New System.Drawing.Point(103, 12)
        Me.lblDenBnrNm.Name = "lblDenBnrNm"
        Me.lblDenBnrNm.Size = New System.Drawing.Size(156, 19)
        Me.lblDenBnrNm.TabIndex = 31
        Me.lblDenBnrNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDenkuNm
        '
        Me.lblDenkuNm.BackColor = System.Drawing.Color.White
        Me.lblDenkuNm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDenkuNm.Location = New System.Drawing.Point(103, 34)
        Me.lblDenkuNm.Name = "lblDenkuNm"
        Me.lblDenkuNm.Size = New System.Drawing.Size(156, 19)
        Me.lblDenkuNm.TabIndex = 33
        Me.lblDenkuNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(12, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 19)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "伝区"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSoukoRm
        '
        Me.lblSoukoRm.BackColor = System.Drawing.Color.White
        Me.lblSoukoRm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSoukoRm.Location = New System.Drawing.Point(103, 56)
        Me.lblSoukoRm.Name = "lblSoukoRm"
        Me.lblSoukoRm.Size = New System.Drawing.Size(156, 19)
        Me.lblSoukoRm.TabIndex = 35
        Me.lblSoukoRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(12, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 19)
        Me.Label5.TabIndex = 34
        Me.Label5.Text = "倉庫"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSirskRm
        '
        Me.lblSirskRm.BackColor = System.Drawing.Color.White
        Me.lblSirskRm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSirskRm.Location = New System.Drawing.Point(103, 78)
        Me.lblSirskRm.Name = "lblSirskRm"
        Me.lblSirskRm.Size = New System.Drawing.Size(156, 19)
        Me.lblSirskRm.TabIndex = 37
        Me.lblSirskRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(12, 78)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(90, 19)
        Me.Label7.TabIndex = 36
        Me.Label7.Text = "仕入先"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGTankaFl
        '
        Me.lblGTankaFl.BackColor = System.Drawing.Color.White
        Me.lblGTankaFl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGTankaFl.Location = New System.Drawing.Point(103, 101)
        Me.lblGTankaFl.Name = "lblGTankaFl"
        Me.lblGTankaFl.Size = New System.Drawing.Size(156, 19)
        Me.lblGTankaFl.TabIndex = 41
        Me.lblGTankaFl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(12, 101)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(90, 19)
        Me.Label11.TabIndex = 40
        Me.Label11.Text = "原単価区分"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSur
        '
        Me.lblSur.BackColor = System.Drawing.Color.White
        Me.lblSur.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSur.Location = New System.Drawing.Point(103, 123)
        Me.lblSur.Name = "lblSur"
        Me.lblSur.Size = New System.Drawing.Size(156, 19)
        Me.lblSur.TabIndex = 43
        Me.lblSur.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(12, 123)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(90, 19)
        Me.Label13.TabIndex = 42
        Me.Label13.Text = "数量"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblJur
        '
        Me.lblJur.BackColor = System.Drawing.Color.White
        Me.lblJur.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblJur.Location = New System.Drawing.Point(103, 145)
        Me.lblJur.Name = "lblJur"
        Me.lblJur.Size = New System.Drawing.Size(156, 19)
        Me.lblJur.TabIndex = 45
        Me.lblJur.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(12, 145)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(90, 19)
        Me.Label15.TabIndex = 44
        Me.Label15.Text = "重量"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTanka
        '
        Me.lblTanka.BackColor = System.Drawing.Color.White
        Me.lblTanka.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTanka.Location = New System.Drawing.Point(103, 167)
        Me.lblTanka.Name = "lblTanka"
        Me.lblTanka.Size = New System.Drawing.Size(156, 19)
        Me.lblTanka.TabIndex = 47
        Me.lblTanka.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label17.Location = New System.Drawing.Point(12, 167)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(90, 19)
        Me.Label17.TabIndex = 46
        Me.Label17.Text = "単価"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblKin
        '
        Me.lblKin.BackColor = System.Drawing.Color.White
        Me.lblKin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblKin.Location = New System.Drawing.Point(103, 189)
        Me.lblKin.Name = "lblKin"
        Me.lblKin.Size = New System.Drawing.Size(156, 19)
        Me.lblKin.TabIndex = 49
        Me.lblKin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label19.Location = New System.Drawing.Point(12, 189)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(90, 19)
        Me.Label19.TabIndex = 48
        Me.Label19.Text = "金額"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBikou
        '
        Me.lblBikou.BackColor = System.Drawing.Color.White
        Me.lblBikou.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBikou.Location = New System.Drawing.Point(103, 211)
        Me.lblBikou.Name = "lblBikou"
        Me.lblBikou.Size = New System.Drawing.Size(156, 19)
        Me.lblBikou.TabIndex = 51
        Me.lblBikou.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label21.Location = New System.Drawing.Point(12, 211)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(90, 19)
        Me.Label21.TabIndex = 50
        Me.Label21.Text = "備考"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMillNo
        '
        Me.lblMillNo.BackColor = System.Drawing.Color.White
        Me.lblMillNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMillNo.Location = New System.Drawing.Point(103, 233)
        Me.lblMillNo.Name = "lblMillNo"
        Me.lblMillNo.Size = New System.Drawing.Size(156, 19)
        Me.lblMillNo.TabIndex = 52
        Me.lblMillNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label22.Location = New System.Drawing.Point(12, 233)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(90, 19)
        Me.Label22.TabIndex = 53
        Me.Label22.Text = "ミルシートNo"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FRM_LZ15_002
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(271, 318)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.lblMillNo)
        Me.Controls.Add(Me.lblBikou)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.lblKin)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.lblTanka)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.lblJur)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.lblSur)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.lblGTankaFl)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.lblSirskRm)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblSoukoRm)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblDenkuNm)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblDenBnrNm)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Label0)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_LZ15_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LOT情報表示"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label0 As Label
    Friend WithEvents btnClose As Button
    Friend WithEvents lblDenBnrNm As Label
    Friend WithEvents lblDenkuNm As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents lblSoukoRm As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents lblSirskRm As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents lblGTankaFl As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents lblSur As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents lblJur As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents lblTanka As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents lblKin As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents lblBikou As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents lblMillNo As Label
    Friend WithEvents Label22 As Label
End Class
