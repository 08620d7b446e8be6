Imports FarPoint.Win.Spread
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_M50_001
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
        Me.txtSoukoCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSoukoNm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSoukoKm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSoukoRm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtPostNo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtAdr1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtAdr2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtTelNo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtFaxNo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cboSoukoKbn = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cboSiyoKbn = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblTrkYmd = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblMntYmd = New System.Windows.Forms.Label()
        Me.spdItiran = New FarPoint.Win.Spread.FpSpread()
        Me.spdItiran_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.pnlKobetu.SuspendLayout()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoukoNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoukoKm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoukoRm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPostNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAdr1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAdr2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTelNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFaxNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSoukoKbn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSiyoKbn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdItiran, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdItiran_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnF7
        '
        Me.btnF7.Text = "在庫設定"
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
        Me.lblFrmTitle.Text = "倉庫登録"
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.spdItiran)
        Me.pnl1.Controls.Add(Me.pnlKobetu)
        '
        'pnlKobetu
        '
        Me.pnlKobetu.Controls.Add(Me.Label1)
        Me.pnlKobetu.Controls.Add(Me.txtSoukoCd)
        Me.pnlKobetu.Controls.Add(Me.Label2)
        Me.pnlKobetu.Controls.Add(Me.txtSoukoNm)
        Me.pnlKobetu.Controls.Add(Me.Label3)
        Me.pnlKobetu.Controls.Add(Me.txtSoukoKm)
        Me.pnlKobetu.Controls.Add(Me.Label4)
        Me.pnlKobetu.Controls.Add(Me.txtSoukoRm)
        Me.pnlKobetu.Controls.Add(Me.Label5)
        Me.pnlKobetu.Controls.Add(Me.txtPostNo)
        Me.pnlKobetu.Controls.Add(Me.Label6)
        Me.pnlKobetu.Controls.Add(Me.txtAdr1)
        Me.pnlKobetu.Controls.Add(Me.Label7)
        Me.pnlKobetu.Controls.Add(Me.txtAdr2)
        Me.pnlKobetu.Controls.Add(Me.Label8)
        Me.pnlKobetu.Controls.Add(Me.txtTelNo)
        Me.pnlKobetu.Controls.Add(Me.Label9)
        Me.pnlKobetu.Controls.Add(Me.txtFaxNo)
        Me.pnlKobetu.Controls.Add(Me.Label10)
        Me.pnlKobetu.Controls.Add(Me.cboSoukoKbn)
        Me.pnlKobetu.Controls.Add(Me.Label11)
        Me.pnlKobetu.Controls.Add(Me.cboSiyoKbn)
        Me.pnlKobetu.Controls.Add(Me.Label12)
        Me.pnlKobetu.Controls.Add(Me.lblTrkYmd)
        Me.pnlKobetu.Controls.Add(Me.Label13)
        Me.pnlKobetu.Controls.Add(Me.lblMntYmd)
        Me.pnlKobetu.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlKobetu.Location = New System.Drawing.Point(0, 0)
        Me.pnlKobetu.Name = "pnlKobetu"
        Me.pnlKobetu.Size = New System.Drawing.Size(924, 172)
        Me.pnlKobetu.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(14, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 19)
        Me.Label1.Text = "倉庫コード"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSoukoCd
        '
        Me.txtSoukoCd.Location = New System.Drawing.Point(114, 10)
        Me.txtSoukoCd.orgInvalidCdClear = False
        Me.txtSoukoCd.orgNeedKeyDownSansyo = True
        Me.txtSoukoCd.orgNeedValidCheck = True
        Me.txtSoukoCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSoukoCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtSoukoCd.MaxLength = 4
        Me.txtSoukoCd.Name = "txtSoukoCd"
        Me.txtSoukoCd.Size = New System.Drawing.Size(55, 19)
        Me.txtSoukoCd.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(14, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 19)
        Me.Label2.Text = "倉庫名"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSoukoNm
        '
        Me.txtSoukoNm.Location = New System.Drawing.Point(114, 34)
        Me.txtSoukoNm.MaxLength = 30
        Me.txtSoukoNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtSoukoNm.Name = "txtSoukoNm"
        Me.txtSoukoNm.Size = New System.Drawing.Size(420, 19)
        Me.txtSoukoNm.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(14, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 19)
        Me.Label3.Text = "倉庫名カナ"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSoukoKm
        '
        Me.txtSoukoKm.Location = New System.Drawing.Point(114, 56)
        Me.txtSoukoKm.MaxLength = 30
        Me.txtSoukoKm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtSoukoKm.Name = "txtSoukoKm"
        Me.txtSoukoKm.Size = New System.Drawing.Size(420, 19)
        Me.txtSoukoKm.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(14, 78)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 19)
        Me.Label4.Text = "略称"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSoukoRm
        '
        Me.txtSoukoRm.Location = New System.Drawing.Point(114, 78)
        Me.txtSoukoRm.MaxLength = 10
        Me.txtSoukoRm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtSoukoRm.Name = "txtSoukoRm"
        Me.txtSoukoRm.Size = New System.Drawing.Size(150, 19)
        Me.txtSoukoRm.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(14, 100)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 19)
        Me.Label5.Text = "郵便番号"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtPostNo
        '
        Me.txtPostNo.Location = New System.Drawing.Point(114, 100)
        Me.txtPostNo.MaxLength = 8
        Me.txtPostNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtPostNo.Name = "txtPostNo"
        Me.txtPostNo.Size = New System.Drawing.Size(80, 19)
        Me.txtPostNo.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(14, 122)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 19)
        Me.Label6.Text = "住所１"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtAdr1
        '
        Me.txtAdr1.Location = New System.Drawing.Point(114, 122)
        Me.txtAdr1.MaxLength = 100
        Me.txtAdr1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtAdr1.Name = "txtAdr1"
        Me.txtAdr1.Size = New System.Drawing.Size(420, 19)
        Me.txtAdr1.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(14, 144)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 19)
        Me.Label7.Text = "住所２"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtAdr2
        '
        Me.txtAdr2.Location = New System.Drawing.Point(114, 144)
        Me.txtAdr2.MaxLength = 100
        Me.txtAdr2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtAdr2.Name = "txtAdr2"
        Me.txtAdr2.Size = New System.Drawing.Size(420, 19)
        Me.txtAdr2.TabIndex = 6
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(560, 34)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 19)
        Me.Label8.Text = "電話番号"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTelNo
        '
        Me.txtTelNo.Location = New System.Drawing.Point(660, 34)
        Me.txtTelNo.MaxLength = 15
        Me.txtTelNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTelNo.Name = "txtTelNo"
        Me.txtTelNo.Size = New System.Drawing.Size(130, 19)
        Me.txtTelNo.TabIndex = 7
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(560, 56)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 19)
        Me.Label9.Text = "FAX番号"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtFaxNo
        '
        Me.txtFaxNo.Location = New System.Drawing.Point(660, 56)
        Me.txtFaxNo.MaxLength = 15
        Me.txtFaxNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFaxNo.Name = "txtFaxNo"
        Me.txtFaxNo.Size = New System.Drawing.Size(130, 19)
        Me.txtFaxNo.TabIndex = 8
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(560, 78)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(100, 19)
        Me.Label10.Text = "倉庫区分"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboSoukoKbn
        '
        Me.cboSoukoKbn.Location = New System.Drawing.Point(660, 78)
        Me.cboSoukoKbn.Name = "cboSoukoKbn"
        Me.cboSoukoKbn.Size = New System.Drawing.Size(170, 19)
        Me.cboSoukoKbn.TabIndex = 9
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(560, 100)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(100, 19)
        Me.Label11.Text = "使用区分"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboSiyoKbn
        '
        Me.cboSiyoKbn.Location = New System.Drawing.Point(660, 100)
        Me.cboSiyoKbn.Name = "cboSiyoKbn"
        Me.cboSiyoKbn.Size = New System.Drawing.Size(170, 19)
        Me.cboSiyoKbn.TabIndex = 10
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(560, 122)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(100, 19)
        Me.Label12.Text = "登録日時"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTrkYmd
        '
        Me.lblTrkYmd.Location = New System.Drawing.Point(660, 122)
        Me.lblTrkYmd.Name = "lblTrkYmd"
        Me.lblTrkYmd.Size = New System.Drawing.Size(170, 19)
        Me.lblTrkYmd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(560, 144)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(100, 19)
        Me.Label13.Text = "更新日時"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMntYmd
        '
        Me.lblMntYmd.Location = New System.Drawing.Point(660, 144)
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
        Me.spdItiran_Sheet1.SheetName = "Souko"
        Me.spdItiran_Sheet1.ColumnCount = 10
        Me.spdItiran_Sheet1.RowCount = 0
        Me.spdItiran_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "倉庫コード"
        Me.spdItiran_Sheet1.Columns.Get(0).Width = 80.0!
        Me.spdItiran_Sheet1.Columns.Get(0).Locked = True
        Me.spdItiran_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "倉庫名"
        Me.spdItiran_Sheet1.Columns.Get(1).Width = 220.0!
        Me.spdItiran_Sheet1.Columns.Get(1).Locked = True
        Me.spdItiran_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "略称"
        Me.spdItiran_Sheet1.Columns.Get(2).Width = 100.0!
        Me.spdItiran_Sheet1.Columns.Get(2).Locked = True
        Me.spdItiran_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "郵便番号"
        Me.spdItiran_Sheet1.Columns.Get(3).Width = 80.0!
        Me.spdItiran_Sheet1.Columns.Get(3).Locked = True
        Me.spdItiran_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "住所１"
        Me.spdItiran_Sheet1.Columns.Get(4).Width = 250.0!
        Me.spdItiran_Sheet1.Columns.Get(4).Locked = True
        Me.spdItiran_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "電話番号"
        Me.spdItiran_Sheet1.Columns.Get(5).Width = 110.0!
        Me.spdItiran_Sheet1.Columns.Get(5).Locked = True
        Me.spdItiran_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "FAX番号"
        Me.spdItiran_Sheet1.Columns.Get(6).Width = 110.0!
        Me.spdItiran_Sheet1.Columns.Get(6).Locked = True
        Me.spdItiran_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "倉庫区分"
        Me.spdItiran_Sheet1.Columns.Get(7).Width = 140.0!
        Me.spdItiran_Sheet1.Columns.Get(7).Locked = True
        Me.spdItiran_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "使用区分"
        Me.spdItiran_Sheet1.Columns.Get(8).Width = 80.0!
        Me.spdItiran_Sheet1.Columns.Get(8).Locked = True
        Me.spdItiran_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "更新日時"
        Me.spdItiran_Sheet1.Columns.Get(9).Width = 150.0!
        Me.spdItiran_Sheet1.Columns.Get(9).Locked = True
        '
        'FRM_M50_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(938, 566)
        Me.Name = "FRM_M50_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "倉庫登録"
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.pnlKobetu.ResumeLayout(False)
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoukoNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoukoKm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoukoRm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPostNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAdr1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAdr2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTelNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFaxNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSoukoKbn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSiyoKbn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdItiran, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdItiran_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlKobetu As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSoukoCd As Ctl_GcCdBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSoukoNm As Ctl_GcColorText
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSoukoKm As Ctl_GcColorText
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSoukoRm As Ctl_GcColorText
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtPostNo As Ctl_GcColorText
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtAdr1 As Ctl_GcColorText
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtAdr2 As Ctl_GcColorText
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtTelNo As Ctl_GcColorText
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtFaxNo As Ctl_GcColorText
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cboSoukoKbn As Ctl_GcColorCombo
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cboSiyoKbn As Ctl_GcColorCombo
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblTrkYmd As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblMntYmd As System.Windows.Forms.Label
    Friend WithEvents spdItiran As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdItiran_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
End Class
