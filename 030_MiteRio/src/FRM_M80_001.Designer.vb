Imports FarPoint.Win.Spread
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_M80_001
    Inherits FRM_COM01_001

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.pnlKobetu = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtKijituMae = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtKijituAto = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblTrkYmd = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblMntYmd = New System.Windows.Forms.Label()
        Me.spdItiran = New FarPoint.Win.Spread.FpSpread()
        Me.spdItiran_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.pnlKobetu.SuspendLayout()
        CType(Me.txtKijituMae, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKijituAto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdItiran, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdItiran_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnF7
        '
        Me.btnF7.Text = ""
        '
        'btnF8
        '
        Me.btnF8.Text = ""
        '
        'btnF9
        '
        Me.btnF9.Text = "削除"
        '
        'btnF10
        '
        Me.btnF10.Text = ""
        '
        'btnF11
        '
        Me.btnF11.Text = ""
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "期日変換登録"
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.spdItiran)
        Me.pnl1.Controls.Add(Me.pnlKobetu)
        '
        'pnlKobetu
        '
        Me.pnlKobetu.Controls.Add(Me.Label1)
        Me.pnlKobetu.Controls.Add(Me.txtKijituMae)
        Me.pnlKobetu.Controls.Add(Me.Label2)
        Me.pnlKobetu.Controls.Add(Me.txtKijituAto)
        Me.pnlKobetu.Controls.Add(Me.Label3)
        Me.pnlKobetu.Controls.Add(Me.lblTrkYmd)
        Me.pnlKobetu.Controls.Add(Me.Label4)
        Me.pnlKobetu.Controls.Add(Me.lblMntYmd)
        Me.pnlKobetu.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlKobetu.Location = New System.Drawing.Point(0, 0)
        Me.pnlKobetu.Name = "pnlKobetu"
        Me.pnlKobetu.Size = New System.Drawing.Size(924, 64)
        Me.pnlKobetu.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(14, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 19)
        Me.Label1.Text = "変換前期日"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKijituMae
        '
        Me.txtKijituMae.Location = New System.Drawing.Point(114, 10)
        Me.txtKijituMae.Name = "txtKijituMae"
        Me.txtKijituMae.Size = New System.Drawing.Size(100, 19)
        Me.txtKijituMae.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(14, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 19)
        Me.Label2.Text = "変換後期日"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKijituAto
        '
        Me.txtKijituAto.Location = New System.Drawing.Point(114, 34)
        Me.txtKijituAto.Name = "txtKijituAto"
        Me.txtKijituAto.Size = New System.Drawing.Size(100, 19)
        Me.txtKijituAto.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(300, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 19)
        Me.Label3.Text = "登録日時"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTrkYmd
        '
        Me.lblTrkYmd.Location = New System.Drawing.Point(400, 10)
        Me.lblTrkYmd.Name = "lblTrkYmd"
        Me.lblTrkYmd.Size = New System.Drawing.Size(170, 19)
        Me.lblTrkYmd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(300, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 19)
        Me.Label4.Text = "更新日時"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMntYmd
        '
        Me.lblMntYmd.Location = New System.Drawing.Point(400, 34)
        Me.lblMntYmd.Name = "lblMntYmd"
        Me.lblMntYmd.Size = New System.Drawing.Size(170, 19)
        Me.lblMntYmd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'spdItiran
        '
        Me.spdItiran.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.spdItiran.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spdItiran.Name = "spdItiran"
        Me.spdItiran.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdItiran_Sheet1})
        Me.spdItiran.TabIndex = 20
        '
        'spdItiran_Sheet1
        '
        Me.spdItiran_Sheet1.Reset()
        Me.spdItiran_Sheet1.SheetName = "Kijitu"
        Me.spdItiran_Sheet1.ColumnCount = 4
        Me.spdItiran_Sheet1.RowCount = 0
        Me.spdItiran_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "変換前期日"
        Me.spdItiran_Sheet1.Columns.Get(0).Width = 100.0!
        Me.spdItiran_Sheet1.Columns.Get(0).Locked = True
        Me.spdItiran_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "変換後期日"
        Me.spdItiran_Sheet1.Columns.Get(1).Width = 100.0!
        Me.spdItiran_Sheet1.Columns.Get(1).Locked = True
        Me.spdItiran_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "登録日時"
        Me.spdItiran_Sheet1.Columns.Get(2).Width = 150.0!
        Me.spdItiran_Sheet1.Columns.Get(2).Locked = True
        Me.spdItiran_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "更新日時"
        Me.spdItiran_Sheet1.Columns.Get(3).Width = 150.0!
        Me.spdItiran_Sheet1.Columns.Get(3).Locked = True
        '
        'FRM_M80_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(938, 566)
        Me.Name = "FRM_M80_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "期日変換登録"
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.pnlKobetu.ResumeLayout(False)
        CType(Me.txtKijituMae, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKijituAto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdItiran, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdItiran_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlKobetu As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtKijituMae As Ctl_GcColorDate
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtKijituAto As Ctl_GcColorDate
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblTrkYmd As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblMntYmd As System.Windows.Forms.Label
    Friend WithEvents spdItiran As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdItiran_Sheet1 As FarPoint.Win.Spread.SheetView
End Class
