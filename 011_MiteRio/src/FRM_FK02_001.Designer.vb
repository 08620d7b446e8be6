Partial Class FRM_FK02_001
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して修正できます。  
    'コード エディタを使って修正しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_FK02_001))
        Me.lblZaikoYou = New System.Windows.Forms.Label()
        Me.lblBassui1_Rm = New System.Windows.Forms.Label()
        Me.lblBassui1 = New System.Windows.Forms.Label()
        Me.lblJigyou = New System.Windows.Forms.Label()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.radBasyoFukumu = New JSKFKBaseLib.Ctl_ColorRadio()
        Me.radBasyoHajimaru = New JSKFKBaseLib.Ctl_ColorRadio()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.radSortCd = New JSKFKBaseLib.Ctl_ColorRadio()
        Me.radSortKm = New JSKFKBaseLib.Ctl_ColorRadio()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.spdMain = New FarPoint.Win.Spread.FpSpread()
        Me.spdMain_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.bgWorker = New System.ComponentModel.BackgroundWorker()
        Me.lblHinTaisyo = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.Button29 = New System.Windows.Forms.Button()
        Me.Button30 = New System.Windows.Forms.Button()
        Me.Button31 = New System.Windows.Forms.Button()
        Me.Button32 = New System.Windows.Forms.Button()
        Me.Button33 = New System.Windows.Forms.Button()
        Me.Button34 = New System.Windows.Forms.Button()
        Me.Button35 = New System.Windows.Forms.Button()
        Me.Button36 = New System.Windows.Forms.Button()
        Me.Button37 = New System.Windows.Forms.Button()
        Me.Button38 = New System.Windows.Forms.Button()
        Me.Button39 = New System.Windows.Forms.Button()
        Me.Button40 = New System.Windows.Forms.Button()
        Me.Button41 = New System.Windows.Forms.Button()
        Me.lblFukumu = New System.Windows.Forms.Label()
        Me.btnSearchF4 = New System.Windows.Forms.Button()
        Me.lblHinBnrNm3 = New System.Windows.Forms.Label()
        Me.lblHinBnrNm2 = New System.Windows.Forms.Label()
        Me.lblHinBnr1 = New System.Windows.Forms.Label()
        Me.lblHinBnrNm1 = New System.Windows.Forms.Label()
        Me.chkSiborikomi = New JSKFKBaseLib.Ctl_ColorCheck()
        Me.txtHinBnrCd3 = New JSKFKBaseLib.Ctl_GcCdBox(Me.components)
        Me.txtHinBnrCd2 = New JSKFKBaseLib.Ctl_GcCdBox(Me.components)
        Me.txtHinBnrCd1 = New JSKFKBaseLib.Ctl_GcCdBox(Me.components)
        Me.Ani_ProgressRev1 = New JSKFKBaseLib.Ani_ProgressRev()
        Me.txtAimai = New JSKFKBaseLib.Ctl_GcColorText(Me.components)
        Me.cboJigyou = New JSKFKBaseLib.Ctl_GcColorCombo(Me.components)
        Me.radBassuiCd = New JSKFKBaseLib.Ctl_ColorRadio()
        Me.radBassuiKm = New JSKFKBaseLib.Ctl_ColorRadio()
        Me.radBassuiNm = New JSKFKBaseLib.Ctl_ColorRadio()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.cboSortBnrSunpou = New JSKFKBaseLib.Ctl_GcColorCombo(Me.components)
        Me.txtHinBnrCd6 = New JSKFKBaseLib.Ctl_GcCdBox(Me.components)
        Me.lblHinBnrNm6 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd5 = New JSKFKBaseLib.Ctl_GcCdBox(Me.components)
        Me.lblHinBnrNm5 = New System.Windows.Forms.Label()
        Me.txtHinBnrCd4 = New JSKFKBaseLib.Ctl_GcCdBox(Me.components)
        Me.lblHinBnrNm4 = New System.Windows.Forms.Label()
        Me.lblHinBnr6 = New System.Windows.Forms.Label()
        Me.lblHinBnr5 = New System.Windows.Forms.Label()
        Me.lblHinBnr3 = New System.Windows.Forms.Label()
        Me.lblHinBnr4 = New System.Windows.Forms.Label()
        Me.lblHinBnr2 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.radHinSortBnrSunpou = New JSKFKBaseLib.Ctl_ColorRadio()
        Me.radHinSortCd = New JSKFKBaseLib.Ctl_ColorRadio()
        Me.radHinSortKm = New JSKFKBaseLib.Ctl_ColorRadio()
        Me.pnlHinTaisyo = New System.Windows.Forms.Panel()
        Me.chkLotFl_Lot = New JSKFKBaseLib.Ctl_ColorCheck()
        Me.chkLotFl_Normal = New JSKFKBaseLib.Ctl_ColorCheck()
        Me.pnlSyokeihi = New System.Windows.Forms.Panel()
        Me.chkSyokeihiOn = New JSKFKBaseLib.Ctl_ColorCheck()
        Me.chkSyokeihiOff = New JSKFKBaseLib.Ctl_ColorCheck()
        Me.lblSyokeihiTitle = New System.Windows.Forms.Label()
        Me.lblSrsrchTop = New System.Windows.Forms.Label()
        Me.lblKousyu = New System.Windows.Forms.Label()
        Me.txtBassui1_Cd = New JSKFKBaseLib.Ctl_GcCdBox(Me.components)
        Me.txtKousyuCd = New JSKFKBaseLib.Ctl_GcCdBox(Me.components)
        Me.lblKousyuNm = New System.Windows.Forms.Label()
        Me.lblKeijou = New System.Windows.Forms.Label()
        Me.txtKeijouCd = New JSKFKBaseLib.Ctl_GcCdBox(Me.components)
        Me.lblKeijouNm = New System.Windows.Forms.Label()
        Me.pnlKanseihin = New System.Windows.Forms.Panel()
        Me.chkKanseihinON = New JSKFKBaseLib.Ctl_ColorCheck()
        Me.chkKanseihinOFF = New JSKFKBaseLib.Ctl_ColorCheck()
        Me.lblKanseihinTitle = New System.Windows.Forms.Label()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAimai, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSortBnrSunpou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinBnrCd4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.pnlHinTaisyo.SuspendLayout()
        Me.pnlSyokeihi.SuspendLayout()
        CType(Me.txtBassui1_Cd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKousyuCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKeijouCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlKanseihin.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblZaikoYou
        '
        Me.lblZaikoYou.AutoSize = True
        Me.lblZaikoYou.Location = New System.Drawing.Point(394, 119)
        Me.lblZaikoYou.Name = "lblZaikoYou"
        Me.lblZaikoYou.Size = New System.Drawing.Size(179, 18)
        Me.lblZaikoYou.TabIndex = 29
        Me.lblZaikoYou.Text = "、在庫管理=要の商品"
        '
        'lblBassui1_Rm
        '
        Me.lblBassui1_Rm.AutoSize = True
        Me.lblBassui1_Rm.Location = New System.Drawing.Point(414, 6)
        Me.lblBassui1_Rm.Name = "lblBassui1_Rm"
        Me.lblBassui1_Rm.Size = New System.Drawing.Size(188, 18)
        Me.lblBassui1_Rm.TabIndex = 27
        Me.lblBassui1_Rm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblBassui1
        '
        Me.lblBassui1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblBassui1.Location = New System.Drawing.Point(206, 3)
        Me.lblBassui1.Name = "lblBassui1"
        Me.lblBassui1.Size = New System.Drawing.Size(83, 19)
        Me.lblBassui1.TabIndex = 26
        Me.lblBassui1.Text = "仕入先"
        Me.lblBassui1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblJigyou
        '
        Me.lblJigyou.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJigyou.Location = New System.Drawing.Point(7, 3)
        Me.lblJigyou.Name = "lblJigyou"
        Me.lblJigyou.Size = New System.Drawing.Size(83, 19)
        Me.lblJigyou.TabIndex = 24
        Me.lblJigyou.Text = "事業所"
        Me.lblJigyou.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(343, 147)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(37, 24)
        Me.Button11.TabIndex = 22
        Me.Button11.TabStop = False
        Me.Button11.Text = "わ"
        Me.Button11.UseVisualStyleBackColor = True
        Me.Button11.Visible = False
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(305, 149)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(37, 24)
        Me.Button10.TabIndex = 21
        Me.Button10.TabStop = False
        Me.Button10.Text = "ら"
        Me.Button10.UseVisualStyleBackColor = True
        Me.Button10.Visible = False
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(268, 149)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(37, 24)
        Me.Button9.TabIndex = 20
        Me.Button9.TabStop = False
        Me.Button9.Text = "や"
        Me.Button9.UseVisualStyleBackColor = True
        Me.Button9.Visible = False
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(231, 149)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(37, 24)
        Me.Button8.TabIndex = 19
        Me.Button8.TabStop = False
        Me.Button8.Text = "ま"
        Me.Button8.UseVisualStyleBackColor = True
        Me.Button8.Visible = False
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(194, 149)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(37, 24)
        Me.Button7.TabIndex = 18
        Me.Button7.TabStop = False
        Me.Button7.Text = "は"
        Me.Button7.UseVisualStyleBackColor = True
        Me.Button7.Visible = False
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(157, 149)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(37, 24)
        Me.Button6.TabIndex = 17
        Me.Button6.TabStop = False
        Me.Button6.Text = "な"
        Me.Button6.UseVisualStyleBackColor = True
        Me.Button6.Visible = False
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(120, 149)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(37, 24)
        Me.Button5.TabIndex = 16
        Me.Button5.TabStop = False
        Me.Button5.Text = "た"
        Me.Button5.UseVisualStyleBackColor = True
        Me.Button5.Visible = False
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(83, 149)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(37, 24)
        Me.Button4.TabIndex = 15
        Me.Button4.TabStop = False
        Me.Button4.Text = "さ"
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(46, 149)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(37, 24)
        Me.Button3.TabIndex = 14
        Me.Button3.TabStop = False
        Me.Button3.Text = "か"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(9, 149)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(37, 24)
        Me.Button2.TabIndex = 13
        Me.Button2.TabStop = False
        Me.Button2.Text = "あ"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(785, 88)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(100, 30)
        Me.btnSearch.TabIndex = 17
        Me.btnSearch.Text = "検索(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.radBasyoFukumu)
        Me.GroupBox3.Controls.Add(Me.radBasyoHajimaru)
        Me.GroupBox3.Location = New System.Drawing.Point(338, 496)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(145, 37)
        Me.GroupBox3.TabIndex = 178
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "絞込場所"
        '
        'radBasyoFukumu
        '
        Me.radBasyoFukumu.AutoSize = True
        Me.radBasyoFukumu.Checked = True
        Me.radBasyoFukumu.Location = New System.Drawing.Point(9, 14)
        Me.radBasyoFukumu.Name = "radBasyoFukumu"
        Me.radBasyoFukumu.Size = New System.Drawing.Size(65, 22)
        Me.radBasyoFukumu.TabIndex = 0
        Me.radBasyoFukumu.TabStop = True
        Me.radBasyoFukumu.Text = "含む"
        Me.radBasyoFukumu.UseVisualStyleBackColor = True
        '
        'radBasyoHajimaru
        '
        Me.radBasyoHajimaru.AutoSize = True
        Me.radBasyoHajimaru.Location = New System.Drawing.Point(65, 14)
        Me.radBasyoHajimaru.Name = "radBasyoHajimaru"
        Me.radBasyoHajimaru.Size = New System.Drawing.Size(83, 22)
        Me.radBasyoHajimaru.TabIndex = 1
        Me.radBasyoHajimaru.Text = "始まる"
        Me.radBasyoHajimaru.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnClear.ForeColor = System.Drawing.Color.White
        Me.btnClear.Location = New System.Drawing.Point(487, 503)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(100, 30)
        Me.btnClear.TabIndex = 179
        Me.btnClear.Text = "条件ｸﾘｱ(&C)"
        Me.btnClear.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.radSortCd)
        Me.GroupBox2.Controls.Add(Me.radSortKm)
        Me.GroupBox2.Location = New System.Drawing.Point(1, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(157, 37)
        Me.GroupBox2.TabIndex = 17
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "並び"
        '
        'radSortCd
        '
        Me.radSortCd.AutoSize = True
        Me.radSortCd.Location = New System.Drawing.Point(9, 14)
        Me.radSortCd.Name = "radSortCd"
        Me.radSortCd.Size = New System.Drawing.Size(83, 22)
        Me.radSortCd.TabIndex = 0
        Me.radSortCd.Text = "ｺｰﾄﾞ順"
        Me.radSortCd.UseVisualStyleBackColor = True
        '
        'radSortKm
        '
        Me.radSortKm.AutoSize = True
        Me.radSortKm.Checked = True
        Me.radSortKm.Location = New System.Drawing.Point(82, 14)
        Me.radSortKm.Name = "radSortKm"
        Me.radSortKm.Size = New System.Drawing.Size(83, 22)
        Me.radSortKm.TabIndex = 1
        Me.radSortKm.TabStop = True
        Me.radSortKm.Text = "カナ順"
        Me.radSortKm.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(802, 503)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(93, 30)
        Me.btnCancel.TabIndex = 21
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(ESC)"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.Location = New System.Drawing.Point(703, 503)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(93, 30)
        Me.btnOk.TabIndex = 20
        Me.btnOk.Text = "選択(Enter)"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'spdMain
        '
        Me.spdMain.AccessibleDescription = "spdMain, Sheet1, Row 0, Column 0, "
        Me.spdMain.BackColor = System.Drawing.SystemColors.Control
        Me.spdMain.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdMain.Location = New System.Drawing.Point(-1, 141)
        Me.spdMain.Name = "spdMain"
        Me.spdMain.RetainSelectionBlock = False
        Me.spdMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMain.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Rows
        Me.spdMain.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMain_Sheet1})
        Me.spdMain.Size = New System.Drawing.Size(893, 349)
        Me.spdMain.TabIndex = 19
        '
        'spdMain_Sheet1
        '
        Me.spdMain_Sheet1.Reset()
        Me.spdMain_Sheet1.SheetName = "Sheet1"
        Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMain_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKLineSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Horizontal, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMain_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMain_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdMain_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.spdMain_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
        Me.spdMain_Sheet1.Protect = True
        Me.spdMain_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdMain_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.SheetCornerStyle.Locked = False
        Me.spdMain_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'lblHinTaisyo
        '
        Me.lblHinTaisyo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinTaisyo.Location = New System.Drawing.Point(7, 87)
        Me.lblHinTaisyo.Name = "lblHinTaisyo"
        Me.lblHinTaisyo.Size = New System.Drawing.Size(83, 19)
        Me.lblHinTaisyo.TabIndex = 24
        Me.lblHinTaisyo.Text = "対象"
        Me.lblHinTaisyo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(232, 149)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(37, 24)
        Me.Button1.TabIndex = 19
        Me.Button1.TabStop = False
        Me.Button1.Text = "ま"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(195, 149)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(37, 24)
        Me.Button12.TabIndex = 18
        Me.Button12.TabStop = False
        Me.Button12.Text = "は"
        Me.Button12.UseVisualStyleBackColor = True
        Me.Button12.Visible = False
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(269, 149)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(37, 24)
        Me.Button13.TabIndex = 20
        Me.Button13.TabStop = False
        Me.Button13.Text = "や"
        Me.Button13.UseVisualStyleBackColor = True
        Me.Button13.Visible = False
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(158, 149)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(37, 24)
        Me.Button14.TabIndex = 17
        Me.Button14.TabStop = False
        Me.Button14.Text = "な"
        Me.Button14.UseVisualStyleBackColor = True
        Me.Button14.Visible = False
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(306, 149)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(37, 24)
        Me.Button15.TabIndex = 21
        Me.Button15.TabStop = False
        Me.Button15.Text = "ら"
        Me.Button15.UseVisualStyleBackColor = True
        Me.Button15.Visible = False
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(121, 149)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(37, 24)
        Me.Button16.TabIndex = 16
        Me.Button16.TabStop = False
        Me.Button16.Text = "た"
        Me.Button16.UseVisualStyleBackColor = True
        Me.Button16.Visible = False
        '
        'Button17
        '
        Me.Button17.Location = New System.Drawing.Point(343, 149)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(37, 24)
        Me.Button17.TabIndex = 22
        Me.Button17.TabStop = False
        Me.Button17.Text = "わ"
        Me.Button17.UseVisualStyleBackColor = True
        Me.Button17.Visible = False
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(84, 149)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(37, 24)
        Me.Button18.TabIndex = 15
        Me.Button18.TabStop = False
        Me.Button18.Text = "さ"
        Me.Button18.UseVisualStyleBackColor = True
        Me.Button18.Visible = False
        '
        'Button19
        '
        Me.Button19.Location = New System.Drawing.Point(47, 149)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(37, 24)
        Me.Button19.TabIndex = 14
        Me.Button19.TabStop = False
        Me.Button19.Text = "か"
        Me.Button19.UseVisualStyleBackColor = True
        Me.Button19.Visible = False
        '
        'Button20
        '
        Me.Button20.Location = New System.Drawing.Point(10, 149)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(37, 24)
        Me.Button20.TabIndex = 13
        Me.Button20.TabStop = False
        Me.Button20.Text = "あ"
        Me.Button20.UseVisualStyleBackColor = True
        Me.Button20.Visible = False
        '
        'Button22
        '
        Me.Button22.Location = New System.Drawing.Point(232, 149)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(37, 24)
        Me.Button22.TabIndex = 19
        Me.Button22.TabStop = False
        Me.Button22.Text = "ま"
        Me.Button22.UseVisualStyleBackColor = True
        Me.Button22.Visible = False
        '
        'Button23
        '
        Me.Button23.Location = New System.Drawing.Point(195, 149)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(37, 24)
        Me.Button23.TabIndex = 18
        Me.Button23.TabStop = False
        Me.Button23.Text = "は"
        Me.Button23.UseVisualStyleBackColor = True
        Me.Button23.Visible = False
        '
        'Button24
        '
        Me.Button24.Location = New System.Drawing.Point(232, 149)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(37, 24)
        Me.Button24.TabIndex = 20
        Me.Button24.TabStop = False
        Me.Button24.Text = "ま"
        Me.Button24.UseVisualStyleBackColor = True
        Me.Button24.Visible = False
        '
        'Button25
        '
        Me.Button25.Location = New System.Drawing.Point(269, 149)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(37, 24)
        Me.Button25.TabIndex = 20
        Me.Button25.TabStop = False
        Me.Button25.Text = "や"
        Me.Button25.UseVisualStyleBackColor = True
        Me.Button25.Visible = False
        '
        'Button26
        '
        Me.Button26.Location = New System.Drawing.Point(195, 149)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(37, 24)
        Me.Button26.TabIndex = 19
        Me.Button26.TabStop = False
        Me.Button26.Text = "は"
        Me.Button26.UseVisualStyleBackColor = True
        Me.Button26.Visible = False
        '
        'Button27
        '
        Me.Button27.Location = New System.Drawing.Point(158, 149)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(37, 24)
        Me.Button27.TabIndex = 17
        Me.Button27.TabStop = False
        Me.Button27.Text = "な"
        Me.Button27.UseVisualStyleBackColor = True
        Me.Button27.Visible = False
        '
        'Button28
        '
        Me.Button28.Location = New System.Drawing.Point(269, 149)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(37, 24)
        Me.Button28.TabIndex = 21
        Me.Button28.TabStop = False
        Me.Button28.Text = "や"
        Me.Button28.UseVisualStyleBackColor = True
        Me.Button28.Visible = False
        '
        'Button29
        '
        Me.Button29.Location = New System.Drawing.Point(306, 149)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(37, 24)
        Me.Button29.TabIndex = 21
        Me.Button29.TabStop = False
        Me.Button29.Text = "ら"
        Me.Button29.UseVisualStyleBackColor = True
        Me.Button29.Visible = False
        '
        'Button30
        '
        Me.Button30.Location = New System.Drawing.Point(158, 149)
        Me.Button30.Name = "Button30"
        Me.Button30.Size = New System.Drawing.Size(37, 24)
        Me.Button30.TabIndex = 18
        Me.Button30.TabStop = False
        Me.Button30.Text = "な"
        Me.Button30.UseVisualStyleBackColor = True
        Me.Button30.Visible = False
        '
        'Button31
        '
        Me.Button31.Location = New System.Drawing.Point(121, 149)
        Me.Button31.Name = "Button31"
        Me.Button31.Size = New System.Drawing.Size(37, 24)
        Me.Button31.TabIndex = 16
        Me.Button31.TabStop = False
        Me.Button31.Text = "た"
        Me.Button31.UseVisualStyleBackColor = True
        Me.Button31.Visible = False
        '
        'Button32
        '
        Me.Button32.Location = New System.Drawing.Point(306, 149)
        Me.Button32.Name = "Button32"
        Me.Button32.Size = New System.Drawing.Size(37, 24)
        Me.Button32.TabIndex = 22
        Me.Button32.TabStop = False
        Me.Button32.Text = "ら"
        Me.Button32.UseVisualStyleBackColor = True
        Me.Button32.Visible = False
        '
        'Button33
        '
        Me.Button33.Location = New System.Drawing.Point(343, 149)
        Me.Button33.Name = "Button33"
        Me.Button33.Size = New System.Drawing.Size(37, 24)
        Me.Button33.TabIndex = 22
        Me.Button33.TabStop = False
        Me.Button33.Text = "わ"
        Me.Button33.UseVisualStyleBackColor = True
        Me.Button33.Visible = False
        '
        'Button34
        '
        Me.Button34.Location = New System.Drawing.Point(121, 149)
        Me.Button34.Name = "Button34"
        Me.Button34.Size = New System.Drawing.Size(37, 24)
        Me.Button34.TabIndex = 17
        Me.Button34.TabStop = False
        Me.Button34.Text = "た"
        Me.Button34.UseVisualStyleBackColor = True
        Me.Button34.Visible = False
        '
        'Button35
        '
        Me.Button35.Location = New System.Drawing.Point(84, 149)
        Me.Button35.Name = "Button35"
        Me.Button35.Size = New System.Drawing.Size(37, 24)
        Me.Button35.TabIndex = 15
        Me.Button35.TabStop = False
        Me.Button35.Text = "さ"
        Me.Button35.UseVisualStyleBackColor = True
        Me.Button35.Visible = False
        '
        'Button36
        '
        Me.Button36.Location = New System.Drawing.Point(343, 149)
        Me.Button36.Name = "Button36"
        Me.Button36.Size = New System.Drawing.Size(37, 24)
        Me.Button36.TabIndex = 23
        Me.Button36.TabStop = False
        Me.Button36.Text = "わ"
        Me.Button36.UseVisualStyleBackColor = True
        Me.Button36.Visible = False
        '
        'Button37
        '
        Me.Button37.Location = New System.Drawing.Point(84, 149)
        Me.Button37.Name = "Button37"
        Me.Button37.Size = New System.Drawing.Size(37, 24)
        Me.Button37.TabIndex = 16
        Me.Button37.TabStop = False
        Me.Button37.Text = "さ"
        Me.Button37.UseVisualStyleBackColor = True
        Me.Button37.Visible = False
        '
        'Button38
        '
        Me.Button38.Location = New System.Drawing.Point(47, 149)
        Me.Button38.Name = "Button38"
        Me.Button38.Size = New System.Drawing.Size(37, 24)
        Me.Button38.TabIndex = 14
        Me.Button38.TabStop = False
        Me.Button38.Text = "か"
        Me.Button38.UseVisualStyleBackColor = True
        Me.Button38.Visible = False
        '
        'Button39
        '
        Me.Button39.Location = New System.Drawing.Point(10, 149)
        Me.Button39.Name = "Button39"
        Me.Button39.Size = New System.Drawing.Size(37, 24)
        Me.Button39.TabIndex = 13
        Me.Button39.TabStop = False
        Me.Button39.Text = "あ"
        Me.Button39.UseVisualStyleBackColor = True
        Me.Button39.Visible = False
        '
        'Button40
        '
        Me.Button40.Location = New System.Drawing.Point(47, 149)
        Me.Button40.Name = "Button40"
        Me.Button40.Size = New System.Drawing.Size(37, 24)
        Me.Button40.TabIndex = 15
        Me.Button40.TabStop = False
        Me.Button40.Text = "か"
        Me.Button40.UseVisualStyleBackColor = True
        Me.Button40.Visible = False
        '
        'Button41
        '
        Me.Button41.Location = New System.Drawing.Point(10, 149)
        Me.Button41.Name = "Button41"
        Me.Button41.Size = New System.Drawing.Size(37, 24)
        Me.Button41.TabIndex = 14
        Me.Button41.TabStop = False
        Me.Button41.Text = "あ"
        Me.Button41.UseVisualStyleBackColor = True
        Me.Button41.Visible = False
        '
        'lblFukumu
        '
        Me.lblFukumu.AutoSize = True
        Me.lblFukumu.Location = New System.Drawing.Point(348, 119)
        Me.lblFukumu.Name = "lblFukumu"
        Me.lblFukumu.Size = New System.Drawing.Size(62, 18)
        Me.lblFukumu.TabIndex = 29
        Me.lblFukumu.Text = "を含む"
        '
        'btnSearchF4
        '
        Me.btnSearchF4.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearchF4.ForeColor = System.Drawing.Color.White
        Me.btnSearchF4.Location = New System.Drawing.Point(785, 56)
        Me.btnSearchF4.Name = "btnSearchF4"
        Me.btnSearchF4.Size = New System.Drawing.Size(100, 30)
        Me.btnSearchF4.TabIndex = 18
        Me.btnSearchF4.Text = "全検索(F4)"
        Me.btnSearchF4.UseVisualStyleBackColor = False
        '
        'lblHinBnrNm3
        '
        Me.lblHinBnrNm3.AutoSize = True
        Me.lblHinBnrNm3.Location = New System.Drawing.Point(667, 47)
        Me.lblHinBnrNm3.Name = "lblHinBnrNm3"
        Me.lblHinBnrNm3.Size = New System.Drawing.Size(134, 18)
        Me.lblHinBnrNm3.TabIndex = 163
        Me.lblHinBnrNm3.Text = "商品分類名名名"
        '
        'lblHinBnrNm2
        '
        Me.lblHinBnrNm2.AutoSize = True
        Me.lblHinBnrNm2.Location = New System.Drawing.Point(406, 48)
        Me.lblHinBnrNm2.Name = "lblHinBnrNm2"
        Me.lblHinBnrNm2.Size = New System.Drawing.Size(134, 18)
        Me.lblHinBnrNm2.TabIndex = 161
        Me.lblHinBnrNm2.Text = "商品分類名名名"
        '
        'lblHinBnr1
        '
        Me.lblHinBnr1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr1.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnr1.Location = New System.Drawing.Point(7, 45)
        Me.lblHinBnr1.Name = "lblHinBnr1"
        Me.lblHinBnr1.Size = New System.Drawing.Size(83, 19)
        Me.lblHinBnr1.TabIndex = 159
        Me.lblHinBnr1.Text = "商品分類１"
        Me.lblHinBnr1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnrNm1
        '
        Me.lblHinBnrNm1.AutoSize = True
        Me.lblHinBnrNm1.Location = New System.Drawing.Point(148, 48)
        Me.lblHinBnrNm1.Name = "lblHinBnrNm1"
        Me.lblHinBnrNm1.Size = New System.Drawing.Size(134, 18)
        Me.lblHinBnrNm1.TabIndex = 158
        Me.lblHinBnrNm1.Text = "商品分類名名名"
        '
        'chkSiborikomi
        '
        Me.chkSiborikomi.AutoSize = True
        Me.chkSiborikomi.Location = New System.Drawing.Point(566, 4)
        Me.chkSiborikomi.Name = "chkSiborikomi"
        Me.chkSiborikomi.Size = New System.Drawing.Size(138, 22)
        Me.chkSiborikomi.TabIndex = 15
        Me.chkSiborikomi.Text = "絞り込み検索"
        Me.chkSiborikomi.UseVisualStyleBackColor = True
        Me.chkSiborikomi.Visible = False
        '
        'txtHinBnrCd3
        '
        Me.txtHinBnrCd3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd3.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd3.Format = "Aa9#"
        Me.txtHinBnrCd3.HighlightText = True
        Me.txtHinBnrCd3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd3.Location = New System.Drawing.Point(610, 45)
        Me.txtHinBnrCd3.MaxLength = 4
        Me.txtHinBnrCd3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd3.Name = "txtHinBnrCd3"
        Me.txtHinBnrCd3.orgInvalidCdClear = True
        Me.txtHinBnrCd3.orgLabelNm1 = Nothing
        Me.txtHinBnrCd3.orgLabelNm2 = Nothing
        Me.txtHinBnrCd3.orgLabelRm = Me.lblHinBnrNm3
        Me.txtHinBnrCd3.orgNeedHinKouseihinFl = JSKFKFields.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd3.orgNeedHinKouseihinFlLock = JSKFKFields.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd3.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd3.orgNeedValidCheck = True
        Me.txtHinBnrCd3.orgNeedZaikoYou = False
        Me.txtHinBnrCd3.orgSiyoFlg = JSKFKFields.FK02.FK02Siyokbn.SiyoOn
        Me.txtHinBnrCd3.orgTargetMaster = JSKFKBaseLib.Ctl_GcCdBox.CdBoxMstType.HinBnr3
        Me.txtHinBnrCd3.Size = New System.Drawing.Size(54, 19)
        Me.txtHinBnrCd3.TabIndex = 6
        Me.txtHinBnrCd3.Text = "1234"
        '
        'txtHinBnrCd2
        '
        Me.txtHinBnrCd2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd2.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd2.Format = "Aa9#"
        Me.txtHinBnrCd2.HighlightText = True
        Me.txtHinBnrCd2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd2.Location = New System.Drawing.Point(349, 45)
        Me.txtHinBnrCd2.MaxLength = 4
        Me.txtHinBnrCd2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd2.Name = "txtHinBnrCd2"
        Me.txtHinBnrCd2.orgInvalidCdClear = True
        Me.txtHinBnrCd2.orgLabelNm1 = Nothing
        Me.txtHinBnrCd2.orgLabelNm2 = Nothing
        Me.txtHinBnrCd2.orgLabelRm = Me.lblHinBnrNm2
        Me.txtHinBnrCd2.orgNeedHinKouseihinFl = JSKFKFields.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd2.orgNeedHinKouseihinFlLock = JSKFKFields.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd2.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd2.orgNeedValidCheck = True
        Me.txtHinBnrCd2.orgNeedZaikoYou = False
        Me.txtHinBnrCd2.orgSiyoFlg = JSKFKFields.FK02.FK02Siyokbn.SiyoOn
        Me.txtHinBnrCd2.orgTargetMaster = JSKFKBaseLib.Ctl_GcCdBox.CdBoxMstType.HinBnr2
        Me.txtHinBnrCd2.Size = New System.Drawing.Size(54, 19)
        Me.txtHinBnrCd2.TabIndex = 5
        Me.txtHinBnrCd2.Text = "1234"
        '
        'txtHinBnrCd1
        '
        Me.txtHinBnrCd1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd1.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd1.Format = "Aa9#"
        Me.txtHinBnrCd1.HighlightText = True
        Me.txtHinBnrCd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd1.Location = New System.Drawing.Point(90, 46)
        Me.txtHinBnrCd1.MaxLength = 4
        Me.txtHinBnrCd1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd1.Name = "txtHinBnrCd1"
        Me.txtHinBnrCd1.orgInvalidCdClear = True
        Me.txtHinBnrCd1.orgLabelNm1 = Nothing
        Me.txtHinBnrCd1.orgLabelNm2 = Nothing
        Me.txtHinBnrCd1.orgLabelRm = Me.lblHinBnrNm1
        Me.txtHinBnrCd1.orgNeedHinKouseihinFl = JSKFKFields.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd1.orgNeedHinKouseihinFlLock = JSKFKFields.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd1.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd1.orgNeedValidCheck = True
        Me.txtHinBnrCd1.orgNeedZaikoYou = False
        Me.txtHinBnrCd1.orgSiyoFlg = JSKFKFields.FK02.FK02Siyokbn.SiyoOn
        Me.txtHinBnrCd1.orgTargetMaster = JSKFKBaseLib.Ctl_GcCdBox.CdBoxMstType.HinBnr1
        Me.txtHinBnrCd1.Size = New System.Drawing.Size(54, 19)
        Me.txtHinBnrCd1.TabIndex = 4
        Me.txtHinBnrCd1.Text = "1234"
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(792, 2)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(100, 15)
        Me.Ani_ProgressRev1.StepInterval = 100
        Me.Ani_ProgressRev1.TabIndex = 28
        Me.Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed
        Me.Ani_ProgressRev1.Visible = False
        '
        'txtAimai
        '
        Me.txtAimai.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtAimai.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NextControl
        Me.txtAimai.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtAimai.DropDown.AllowDrop = False
        Me.txtAimai.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtAimai.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtAimai.HighlightText = True
        Me.txtAimai.Location = New System.Drawing.Point(182, 116)
        Me.txtAimai.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtAimai.Name = "txtAimai"
        Me.txtAimai.Size = New System.Drawing.Size(165, 19)
        Me.txtAimai.TabIndex = 16
        '
        'cboJigyou
        '
        Me.cboJigyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJigyou.DropDown.AllowResize = False
        Me.cboJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJigyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboJigyou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJigyou.ListHeaderPane.Height = 25
        Me.cboJigyou.ListHeaderPane.Visible = False
        Me.cboJigyou.Location = New System.Drawing.Point(90, 3)
        Me.cboJigyou.Name = "cboJigyou"
        Me.cboJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.GcShortcut1.SetShortcuts(Me.cboJigyou, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space}, New Object() {Me.cboJigyou}, New String() {"SwitchDropDown"}))
        Me.cboJigyou.Size = New System.Drawing.Size(110, 19)
        Me.cboJigyou.TabIndex = 0
        '
        'radBassuiCd
        '
        Me.radBassuiCd.AutoSize = True
        Me.radBassuiCd.Checked = True
        Me.radBassuiCd.Location = New System.Drawing.Point(12, 117)
        Me.radBassuiCd.Name = "radBassuiCd"
        Me.radBassuiCd.Size = New System.Drawing.Size(65, 22)
        Me.radBassuiCd.TabIndex = 13
        Me.radBassuiCd.TabStop = True
        Me.radBassuiCd.Text = "ｺｰﾄﾞ"
        Me.radBassuiCd.UseVisualStyleBackColor = True
        '
        'radBassuiKm
        '
        Me.radBassuiKm.AutoSize = True
        Me.radBassuiKm.Location = New System.Drawing.Point(71, 117)
        Me.radBassuiKm.Name = "radBassuiKm"
        Me.radBassuiKm.Size = New System.Drawing.Size(65, 22)
        Me.radBassuiKm.TabIndex = 14
        Me.radBassuiKm.Text = "カナ"
        Me.radBassuiKm.UseVisualStyleBackColor = True
        '
        'radBassuiNm
        '
        Me.radBassuiNm.AutoSize = True
        Me.radBassuiNm.Location = New System.Drawing.Point(130, 117)
        Me.radBassuiNm.Name = "radBassuiNm"
        Me.radBassuiNm.Size = New System.Drawing.Size(65, 22)
        Me.radBassuiNm.TabIndex = 15
        Me.radBassuiNm.Text = "名称"
        Me.radBassuiNm.UseVisualStyleBackColor = True
        '
        'cboSortBnrSunpou
        '
        Me.cboSortBnrSunpou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboSortBnrSunpou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboSortBnrSunpou.DropDown.AllowResize = False
        Me.cboSortBnrSunpou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSortBnrSunpou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboSortBnrSunpou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboSortBnrSunpou.ListHeaderPane.Height = 25
        Me.cboSortBnrSunpou.ListHeaderPane.Visible = False
        Me.cboSortBnrSunpou.Location = New System.Drawing.Point(171, 13)
        Me.cboSortBnrSunpou.Name = "cboSortBnrSunpou"
        Me.cboSortBnrSunpou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.GcShortcut1.SetShortcuts(Me.cboSortBnrSunpou, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.cboSortBnrSunpou, Me.cboSortBnrSunpou}, New String() {"ShortcutClear", "ApplyRecommendedValue"}))
        Me.cboSortBnrSunpou.Size = New System.Drawing.Size(152, 19)
        Me.cboSortBnrSunpou.TabIndex = 16
        '
        'txtHinBnrCd6
        '
        Me.txtHinBnrCd6.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd6.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd6.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd6.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd6.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd6.Format = "Aa9#"
        Me.txtHinBnrCd6.HighlightText = True
        Me.txtHinBnrCd6.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd6.Location = New System.Drawing.Point(610, 67)
        Me.txtHinBnrCd6.MaxLength = 4
        Me.txtHinBnrCd6.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd6.Name = "txtHinBnrCd6"
        Me.txtHinBnrCd6.orgInvalidCdClear = True
        Me.txtHinBnrCd6.orgLabelNm1 = Nothing
        Me.txtHinBnrCd6.orgLabelNm2 = Nothing
        Me.txtHinBnrCd6.orgLabelRm = Me.lblHinBnrNm6
        Me.txtHinBnrCd6.orgNeedHinKouseihinFl = JSKFKFields.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd6.orgNeedHinKouseihinFlLock = JSKFKFields.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd6.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd6.orgNeedValidCheck = True
        Me.txtHinBnrCd6.orgNeedZaikoYou = False
        Me.txtHinBnrCd6.orgSiyoFlg = JSKFKFields.FK02.FK02Siyokbn.SiyoOn
        Me.txtHinBnrCd6.orgTargetMaster = JSKFKBaseLib.Ctl_GcCdBox.CdBoxMstType.HinBnr6
        Me.txtHinBnrCd6.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd6.TabIndex = 9
        Me.txtHinBnrCd6.Text = "1234"
        '
        'lblHinBnrNm6
        '
        Me.lblHinBnrNm6.AutoSize = True
        Me.lblHinBnrNm6.Location = New System.Drawing.Point(667, 69)
        Me.lblHinBnrNm6.Name = "lblHinBnrNm6"
        Me.lblHinBnrNm6.Size = New System.Drawing.Size(134, 18)
        Me.lblHinBnrNm6.TabIndex = 170
        Me.lblHinBnrNm6.Text = "商品分類名名名"
        '
        'txtHinBnrCd5
        '
        Me.txtHinBnrCd5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd5.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd5.Format = "Aa9#"
        Me.txtHinBnrCd5.HighlightText = True
        Me.txtHinBnrCd5.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd5.Location = New System.Drawing.Point(349, 66)
        Me.txtHinBnrCd5.MaxLength = 4
        Me.txtHinBnrCd5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd5.Name = "txtHinBnrCd5"
        Me.txtHinBnrCd5.orgInvalidCdClear = True
        Me.txtHinBnrCd5.orgLabelNm1 = Nothing
        Me.txtHinBnrCd5.orgLabelNm2 = Nothing
        Me.txtHinBnrCd5.orgLabelRm = Me.lblHinBnrNm5
        Me.txtHinBnrCd5.orgNeedHinKouseihinFl = JSKFKFields.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd5.orgNeedHinKouseihinFlLock = JSKFKFields.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd5.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd5.orgNeedValidCheck = True
        Me.txtHinBnrCd5.orgNeedZaikoYou = False
        Me.txtHinBnrCd5.orgSiyoFlg = JSKFKFields.FK02.FK02Siyokbn.SiyoOn
        Me.txtHinBnrCd5.orgTargetMaster = JSKFKBaseLib.Ctl_GcCdBox.CdBoxMstType.HinBnr5
        Me.txtHinBnrCd5.Size = New System.Drawing.Size(54, 19)
        Me.txtHinBnrCd5.TabIndex = 8
        Me.txtHinBnrCd5.Text = "1234"
        '
        'lblHinBnrNm5
        '
        Me.lblHinBnrNm5.AutoSize = True
        Me.lblHinBnrNm5.Location = New System.Drawing.Point(406, 69)
        Me.lblHinBnrNm5.Name = "lblHinBnrNm5"
        Me.lblHinBnrNm5.Size = New System.Drawing.Size(134, 18)
        Me.lblHinBnrNm5.TabIndex = 169
        Me.lblHinBnrNm5.Text = "商品分類名名名"
        '
        'txtHinBnrCd4
        '
        Me.txtHinBnrCd4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd4.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd4.Format = "Aa9#"
        Me.txtHinBnrCd4.HighlightText = True
        Me.txtHinBnrCd4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd4.Location = New System.Drawing.Point(90, 67)
        Me.txtHinBnrCd4.MaxLength = 4
        Me.txtHinBnrCd4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd4.Name = "txtHinBnrCd4"
        Me.txtHinBnrCd4.orgInvalidCdClear = True
        Me.txtHinBnrCd4.orgLabelNm1 = Nothing
        Me.txtHinBnrCd4.orgLabelNm2 = Nothing
        Me.txtHinBnrCd4.orgLabelRm = Me.lblHinBnrNm4
        Me.txtHinBnrCd4.orgNeedHinKouseihinFl = JSKFKFields.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd4.orgNeedHinKouseihinFlLock = JSKFKFields.FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd4.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd4.orgNeedValidCheck = True
        Me.txtHinBnrCd4.orgNeedZaikoYou = False
        Me.txtHinBnrCd4.orgSiyoFlg = JSKFKFields.FK02.FK02Siyokbn.SiyoOn
        Me.txtHinBnrCd4.orgTargetMaster = JSKFKBaseLib.Ctl_GcCdBox.CdBoxMstType.HinBnr4
        Me.txtHinBnrCd4.Size = New System.Drawing.Size(54, 19)
        Me.txtHinBnrCd4.TabIndex = 7
        Me.txtHinBnrCd4.Text = "1234"
        '
        'lblHinBnrNm4
        '
        Me.lblHinBnrNm4.AutoSize = True
        Me.lblHinBnrNm4.Location = New System.Drawing.Point(148, 69)
        Me.lblHinBnrNm4.Name = "lblHinBnrNm4"
        Me.lblHinBnrNm4.Size = New System.Drawing.Size(134, 18)
        Me.lblHinBnrNm4.TabIndex = 167
        Me.lblHinBnrNm4.Text = "商品分類名名名"
        '
        'lblHinBnr6
        '
        Me.lblHinBnr6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr6.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnr6.Location = New System.Drawing.Point(527, 66)
        Me.lblHinBnr6.Name = "lblHinBnr6"
        Me.lblHinBnr6.Size = New System.Drawing.Size(83, 19)
        Me.lblHinBnr6.TabIndex = 171
        Me.lblHinBnr6.Text = "商品分類１"
        Me.lblHinBnr6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnr5
        '
        Me.lblHinBnr5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr5.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnr5.Location = New System.Drawing.Point(267, 66)
        Me.lblHinBnr5.Name = "lblHinBnr5"
        Me.lblHinBnr5.Size = New System.Drawing.Size(83, 19)
        Me.lblHinBnr5.TabIndex = 172
        Me.lblHinBnr5.Text = "商品分類１"
        Me.lblHinBnr5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnr3
        '
        Me.lblHinBnr3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr3.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnr3.Location = New System.Drawing.Point(527, 45)
        Me.lblHinBnr3.Name = "lblHinBnr3"
        Me.lblHinBnr3.Size = New System.Drawing.Size(83, 19)
        Me.lblHinBnr3.TabIndex = 173
        Me.lblHinBnr3.Text = "商品分類１"
        Me.lblHinBnr3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnr4
        '
        Me.lblHinBnr4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr4.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnr4.Location = New System.Drawing.Point(7, 66)
        Me.lblHinBnr4.Name = "lblHinBnr4"
        Me.lblHinBnr4.Size = New System.Drawing.Size(83, 19)
        Me.lblHinBnr4.TabIndex = 174
        Me.lblHinBnr4.Text = "商品分類１"
        Me.lblHinBnr4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnr2
        '
        Me.lblHinBnr2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr2.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnr2.Location = New System.Drawing.Point(267, 45)
        Me.lblHinBnr2.Name = "lblHinBnr2"
        Me.lblHinBnr2.Size = New System.Drawing.Size(83, 19)
        Me.lblHinBnr2.TabIndex = 175
        Me.lblHinBnr2.Text = "商品分類１"
        Me.lblHinBnr2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.cboSortBnrSunpou)
        Me.GroupBox4.Controls.Add(Me.radHinSortBnrSunpou)
        Me.GroupBox4.Controls.Add(Me.radHinSortCd)
        Me.GroupBox4.Controls.Add(Me.radHinSortKm)
        Me.GroupBox4.Controls.Add(Me.GroupBox2)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 496)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(325, 37)
        Me.GroupBox4.TabIndex = 177
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "並び"
        '
        'radHinSortBnrSunpou
        '
        Me.radHinSortBnrSunpou.AutoSize = True
        Me.radHinSortBnrSunpou.Checked = True
        Me.radHinSortBnrSunpou.Location = New System.Drawing.Point(155, 16)
        Me.radHinSortBnrSunpou.Name = "radHinSortBnrSunpou"
        Me.radHinSortBnrSunpou.Size = New System.Drawing.Size(17, 16)
        Me.radHinSortBnrSunpou.TabIndex = 2
        Me.radHinSortBnrSunpou.TabStop = True
        Me.radHinSortBnrSunpou.UseVisualStyleBackColor = True
        '
        'radHinSortCd
        '
        Me.radHinSortCd.AutoSize = True
        Me.radHinSortCd.Location = New System.Drawing.Point(9, 14)
        Me.radHinSortCd.Name = "radHinSortCd"
        Me.radHinSortCd.Size = New System.Drawing.Size(83, 22)
        Me.radHinSortCd.TabIndex = 0
        Me.radHinSortCd.Text = "ｺｰﾄﾞ順"
        Me.radHinSortCd.UseVisualStyleBackColor = True
        '
        'radHinSortKm
        '
        Me.radHinSortKm.AutoSize = True
        Me.radHinSortKm.Location = New System.Drawing.Point(82, 14)
        Me.radHinSortKm.Name = "radHinSortKm"
        Me.radHinSortKm.Size = New System.Drawing.Size(83, 22)
        Me.radHinSortKm.TabIndex = 1
        Me.radHinSortKm.Text = "カナ順"
        Me.radHinSortKm.UseVisualStyleBackColor = True
        '
        'pnlHinTaisyo
        '
        Me.pnlHinTaisyo.Controls.Add(Me.chkLotFl_Lot)
        Me.pnlHinTaisyo.Controls.Add(Me.chkLotFl_Normal)
        Me.pnlHinTaisyo.Location = New System.Drawing.Point(91, 88)
        Me.pnlHinTaisyo.Name = "pnlHinTaisyo"
        Me.pnlHinTaisyo.Size = New System.Drawing.Size(214, 22)
        Me.pnlHinTaisyo.TabIndex = 10
        '
        'chkLotFl_Lot
        '
        Me.chkLotFl_Lot.AutoSize = True
        Me.chkLotFl_Lot.Location = New System.Drawing.Point(104, 1)
        Me.chkLotFl_Lot.Name = "chkLotFl_Lot"
        Me.chkLotFl_Lot.Size = New System.Drawing.Size(120, 22)
        Me.chkLotFl_Lot.TabIndex = 1
        Me.chkLotFl_Lot.Text = "ロット商品"
        Me.chkLotFl_Lot.UseVisualStyleBackColor = True
        '
        'chkLotFl_Normal
        '
        Me.chkLotFl_Normal.AutoSize = True
        Me.chkLotFl_Normal.Location = New System.Drawing.Point(3, 1)
        Me.chkLotFl_Normal.Name = "chkLotFl_Normal"
        Me.chkLotFl_Normal.Size = New System.Drawing.Size(102, 22)
        Me.chkLotFl_Normal.TabIndex = 0
        Me.chkLotFl_Normal.Text = "通常商品"
        Me.chkLotFl_Normal.UseVisualStyleBackColor = True
        '
        'pnlSyokeihi
        '
        Me.pnlSyokeihi.Controls.Add(Me.chkSyokeihiOn)
        Me.pnlSyokeihi.Controls.Add(Me.chkSyokeihiOff)
        Me.pnlSyokeihi.Location = New System.Drawing.Point(379, 88)
        Me.pnlSyokeihi.Name = "pnlSyokeihi"
        Me.pnlSyokeihi.Size = New System.Drawing.Size(142, 23)
        Me.pnlSyokeihi.TabIndex = 11
        '
        'chkSyokeihiOn
        '
        Me.chkSyokeihiOn.AutoSize = True
        Me.chkSyokeihiOn.Location = New System.Drawing.Point(68, 2)
        Me.chkSyokeihiOn.Name = "chkSyokeihiOn"
        Me.chkSyokeihiOn.Size = New System.Drawing.Size(84, 22)
        Me.chkSyokeihiOn.TabIndex = 1
        Me.chkSyokeihiOn.Text = "諸経費"
        Me.chkSyokeihiOn.UseVisualStyleBackColor = True
        '
        'chkSyokeihiOff
        '
        Me.chkSyokeihiOff.AutoSize = True
        Me.chkSyokeihiOff.Location = New System.Drawing.Point(5, 2)
        Me.chkSyokeihiOff.Name = "chkSyokeihiOff"
        Me.chkSyokeihiOff.Size = New System.Drawing.Size(66, 22)
        Me.chkSyokeihiOff.TabIndex = 0
        Me.chkSyokeihiOff.Text = "通常"
        Me.chkSyokeihiOff.UseVisualStyleBackColor = True
        '
        'lblSyokeihiTitle
        '
        Me.lblSyokeihiTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSyokeihiTitle.Location = New System.Drawing.Point(313, 88)
        Me.lblSyokeihiTitle.Name = "lblSyokeihiTitle"
        Me.lblSyokeihiTitle.Size = New System.Drawing.Size(65, 19)
        Me.lblSyokeihiTitle.TabIndex = 179
        Me.lblSyokeihiTitle.Text = "諸経費"
        Me.lblSyokeihiTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSrsrchTop
        '
        Me.lblSrsrchTop.AutoSize = True
        Me.lblSrsrchTop.Location = New System.Drawing.Point(717, 121)
        Me.lblSrsrchTop.Name = "lblSrsrchTop"
        Me.lblSrsrchTop.Size = New System.Drawing.Size(215, 18)
        Me.lblSrsrchTop.TabIndex = 176
        Me.lblSrsrchTop.Text = "上位999999999件を抜粋中"
        '
        'lblKousyu
        '
        Me.lblKousyu.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblKousyu.ForeColor = System.Drawing.Color.Black
        Me.lblKousyu.Location = New System.Drawing.Point(7, 24)
        Me.lblKousyu.Name = "lblKousyu"
        Me.lblKousyu.Size = New System.Drawing.Size(83, 19)
        Me.lblKousyu.TabIndex = 180
        Me.lblKousyu.Text = "鋼種"
        Me.lblKousyu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtBassui1_Cd
        '
        Me.txtBassui1_Cd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtBassui1_Cd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtBassui1_Cd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBassui1_Cd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBassui1_Cd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBassui1_Cd.Format = "Aa9#"
        Me.txtBassui1_Cd.HighlightText = True
        Me.txtBassui1_Cd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtBassui1_Cd.Location = New System.Drawing.Point(288, 3)
        Me.txtBassui1_Cd.MaxLength = 4
        Me.txtBassui1_Cd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBassui1_Cd.Name = "txtBassui1_Cd"
        Me.txtBassui1_Cd.orgInvalidCdClear = True
        Me.txtBassui1_Cd.orgLabelNm1 = Nothing
        Me.txtBassui1_Cd.orgLabelNm2 = Nothing
        Me.txtBassui1_Cd.orgLabelRm = Me.lblBassui1_Rm
        Me.txtBassui1_Cd.orgNeedHinKouseihinFl = JSKFKFields.FK02.FK02Hin_KanseihinParam.All
        Me.txtBassui1_Cd.orgNeedHinKouseihinFlLock = JSKFKFields.FK02.FK02Hin_KanseihinParam.All
        Me.txtBassui1_Cd.orgNeedKeyDownSansyo = False
        Me.txtBassui1_Cd.orgNeedValidCheck = True
        Me.txtBassui1_Cd.orgNeedZaikoYou = False
        Me.txtBassui1_Cd.orgSiyoFlg = JSKFKFields.FK02.FK02Siyokbn.SiyoOn
        Me.txtBassui1_Cd.orgTargetMaster = JSKFKBaseLib.Ctl_GcCdBox.CdBoxMstType.Tiku
        Me.txtBassui1_Cd.Size = New System.Drawing.Size(125, 19)
        Me.txtBassui1_Cd.TabIndex = 1
        Me.txtBassui1_Cd.Text = "1234"
        '
        'txtKousyuCd
        '
        Me.txtKousyuCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKousyuCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKousyuCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKousyuCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKousyuCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKousyuCd.Format = "Aa9#"
        Me.txtKousyuCd.HighlightText = True
        Me.txtKousyuCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKousyuCd.Location = New System.Drawing.Point(90, 25)
        Me.txtKousyuCd.MaxLength = 15
        Me.txtKousyuCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKousyuCd.Name = "txtKousyuCd"
        Me.txtKousyuCd.orgInvalidCdClear = True
        Me.txtKousyuCd.orgLabelNm1 = Me.lblKousyuNm
        Me.txtKousyuCd.orgLabelNm2 = Nothing
        Me.txtKousyuCd.orgLabelRm = Nothing
        Me.txtKousyuCd.orgNeedHinKouseihinFl = JSKFKFields.FK02.FK02Hin_KanseihinParam.All
        Me.txtKousyuCd.orgNeedHinKouseihinFlLock = JSKFKFields.FK02.FK02Hin_KanseihinParam.All
        Me.txtKousyuCd.orgNeedKeyDownSansyo = True
        Me.txtKousyuCd.orgNeedValidCheck = True
        Me.txtKousyuCd.orgNeedZaikoYou = False
        Me.txtKousyuCd.orgSiyoFlg = JSKFKFields.FK02.FK02Siyokbn.SiyoOn
        Me.txtKousyuCd.orgTargetMaster = JSKFKBaseLib.Ctl_GcCdBox.CdBoxMstType.Kousyu
        Me.txtKousyuCd.Size = New System.Drawing.Size(135, 19)
        Me.txtKousyuCd.TabIndex = 2
        Me.txtKousyuCd.Text = "123456789012345"
        '
        'lblKousyuNm
        '
        Me.lblKousyuNm.AutoSize = True
        Me.lblKousyuNm.Location = New System.Drawing.Point(228, 28)
        Me.lblKousyuNm.Name = "lblKousyuNm"
        Me.lblKousyuNm.Size = New System.Drawing.Size(188, 18)
        Me.lblKousyuNm.TabIndex = 182
        Me.lblKousyuNm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblKeijou
        '
        Me.lblKeijou.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblKeijou.ForeColor = System.Drawing.Color.Black
        Me.lblKeijou.Location = New System.Drawing.Point(395, 24)
        Me.lblKeijou.Name = "lblKeijou"
        Me.lblKeijou.Size = New System.Drawing.Size(83, 19)
        Me.lblKeijou.TabIndex = 183
        Me.lblKeijou.Text = "形状"
        Me.lblKeijou.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKeijouCd
        '
        Me.txtKeijouCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKeijouCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKeijouCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKeijouCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKeijouCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKeijouCd.Format = "Aa9#"
        Me.txtKeijouCd.HighlightText = True
        Me.txtKeijouCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKeijouCd.Location = New System.Drawing.Point(476, 24)
        Me.txtKeijouCd.MaxLength = 4
        Me.txtKeijouCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKeijouCd.Name = "txtKeijouCd"
        Me.txtKeijouCd.orgInvalidCdClear = True
        Me.txtKeijouCd.orgLabelNm1 = Me.lblKeijouNm
        Me.txtKeijouCd.orgLabelNm2 = Nothing
        Me.txtKeijouCd.orgLabelRm = Nothing
        Me.txtKeijouCd.orgNeedHinKouseihinFl = JSKFKFields.FK02.FK02Hin_KanseihinParam.All
        Me.txtKeijouCd.orgNeedHinKouseihinFlLock = JSKFKFields.FK02.FK02Hin_KanseihinParam.All
        Me.txtKeijouCd.orgNeedKeyDownSansyo = True
        Me.txtKeijouCd.orgNeedValidCheck = True
        Me.txtKeijouCd.orgNeedZaikoYou = False
        Me.txtKeijouCd.orgSiyoFlg = JSKFKFields.FK02.FK02Siyokbn.SiyoOn
        Me.txtKeijouCd.orgTargetMaster = JSKFKBaseLib.Ctl_GcCdBox.CdBoxMstType.Keijou
        Me.txtKeijouCd.Size = New System.Drawing.Size(54, 19)
        Me.txtKeijouCd.TabIndex = 3
        Me.txtKeijouCd.Text = "1234"
        '
        'lblKeijouNm
        '
        Me.lblKeijouNm.AutoSize = True
        Me.lblKeijouNm.Location = New System.Drawing.Point(536, 27)
        Me.lblKeijouNm.Name = "lblKeijouNm"
        Me.lblKeijouNm.Size = New System.Drawing.Size(188, 18)
        Me.lblKeijouNm.TabIndex = 185
        Me.lblKeijouNm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'pnlKanseihin
        '
        Me.pnlKanseihin.Controls.Add(Me.chkKanseihinON)
        Me.pnlKanseihin.Controls.Add(Me.chkKanseihinOFF)
        Me.pnlKanseihin.Location = New System.Drawing.Point(611, 89)
        Me.pnlKanseihin.Name = "pnlKanseihin"
        Me.pnlKanseihin.Size = New System.Drawing.Size(160, 23)
        Me.pnlKanseihin.TabIndex = 12
        '
        'chkKanseihinON
        '
        Me.chkKanseihinON.AutoSize = True
        Me.chkKanseihinON.Location = New System.Drawing.Point(68, 2)
        Me.chkKanseihinON.Name = "chkKanseihinON"
        Me.chkKanseihinON.Size = New System.Drawing.Size(84, 22)
        Me.chkKanseihinON.TabIndex = 1
        Me.chkKanseihinON.Text = "完成品"
        Me.chkKanseihinON.UseVisualStyleBackColor = True
        '
        'chkKanseihinOFF
        '
        Me.chkKanseihinOFF.AutoSize = True
        Me.chkKanseihinOFF.Location = New System.Drawing.Point(5, 2)
        Me.chkKanseihinOFF.Name = "chkKanseihinOFF"
        Me.chkKanseihinOFF.Size = New System.Drawing.Size(66, 22)
        Me.chkKanseihinOFF.TabIndex = 0
        Me.chkKanseihinOFF.Text = "通常"
        Me.chkKanseihinOFF.UseVisualStyleBackColor = True
        '
        'lblKanseihinTitle
        '
        Me.lblKanseihinTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblKanseihinTitle.Location = New System.Drawing.Point(527, 89)
        Me.lblKanseihinTitle.Name = "lblKanseihinTitle"
        Me.lblKanseihinTitle.Size = New System.Drawing.Size(83, 19)
        Me.lblKanseihinTitle.TabIndex = 187
        Me.lblKanseihinTitle.Text = "完成品"
        Me.lblKanseihinTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FRM_FK02_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(897, 534)
        Me.Controls.Add(Me.pnlKanseihin)
        Me.Controls.Add(Me.lblKanseihinTitle)
        Me.Controls.Add(Me.txtKeijouCd)
        Me.Controls.Add(Me.txtKousyuCd)
        Me.Controls.Add(Me.txtHinBnrCd6)
        Me.Controls.Add(Me.txtHinBnrCd5)
        Me.Controls.Add(Me.txtHinBnrCd4)
        Me.Controls.Add(Me.txtHinBnrCd3)
        Me.Controls.Add(Me.txtHinBnrCd2)
        Me.Controls.Add(Me.txtHinBnrCd1)
        Me.Controls.Add(Me.txtBassui1_Cd)
        Me.Controls.Add(Me.cboJigyou)
        Me.Controls.Add(Me.lblKeijouNm)
        Me.Controls.Add(Me.lblKeijou)
        Me.Controls.Add(Me.lblKousyuNm)
        Me.Controls.Add(Me.lblKousyu)
        Me.Controls.Add(Me.lblSrsrchTop)
        Me.Controls.Add(Me.pnlSyokeihi)
        Me.Controls.Add(Me.lblSyokeihiTitle)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.lblHinBnr2)
        Me.Controls.Add(Me.lblHinBnr4)
        Me.Controls.Add(Me.lblHinBnr3)
        Me.Controls.Add(Me.lblHinBnr5)
        Me.Controls.Add(Me.lblHinBnr6)
        Me.Controls.Add(Me.lblHinBnrNm6)
        Me.Controls.Add(Me.lblHinBnrNm5)
        Me.Controls.Add(Me.lblHinBnrNm4)
        Me.Controls.Add(Me.chkSiborikomi)
        Me.Controls.Add(Me.lblHinBnrNm3)
        Me.Controls.Add(Me.lblHinBnrNm2)
        Me.Controls.Add(Me.lblHinBnr1)
        Me.Controls.Add(Me.lblHinBnrNm1)
        Me.Controls.Add(Me.pnlHinTaisyo)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.spdMain)
        Me.Controls.Add(Me.lblFukumu)
        Me.Controls.Add(Me.lblZaikoYou)
        Me.Controls.Add(Me.lblHinTaisyo)
        Me.Controls.Add(Me.lblJigyou)
        Me.Controls.Add(Me.Ani_ProgressRev1)
        Me.Controls.Add(Me.btnSearchF4)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.lblBassui1_Rm)
        Me.Controls.Add(Me.txtAimai)
        Me.Controls.Add(Me.lblBassui1)
        Me.Controls.Add(Me.Button41)
        Me.Controls.Add(Me.Button20)
        Me.Controls.Add(Me.Button40)
        Me.Controls.Add(Me.Button39)
        Me.Controls.Add(Me.Button19)
        Me.Controls.Add(Me.Button38)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button37)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button18)
        Me.Controls.Add(Me.Button36)
        Me.Controls.Add(Me.Button35)
        Me.Controls.Add(Me.Button17)
        Me.Controls.Add(Me.Button34)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button33)
        Me.Controls.Add(Me.Button16)
        Me.Controls.Add(Me.Button32)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.Button31)
        Me.Controls.Add(Me.Button15)
        Me.Controls.Add(Me.Button30)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button29)
        Me.Controls.Add(Me.Button14)
        Me.Controls.Add(Me.Button28)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.Button27)
        Me.Controls.Add(Me.Button13)
        Me.Controls.Add(Me.Button26)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button25)
        Me.Controls.Add(Me.Button12)
        Me.Controls.Add(Me.Button24)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button23)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button22)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.radBassuiCd)
        Me.Controls.Add(Me.radBassuiKm)
        Me.Controls.Add(Me.radBassuiNm)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = Me.C_MODULE_NAME
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = Me.C_MODULE_NAME
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAimai, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSortBnrSunpou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.pnlHinTaisyo.ResumeLayout(False)
        Me.pnlHinTaisyo.PerformLayout()
        Me.pnlSyokeihi.ResumeLayout(False)
        Me.pnlSyokeihi.PerformLayout()
        CType(Me.txtBassui1_Cd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKousyuCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKeijouCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlKanseihin.ResumeLayout(False)
        Me.pnlKanseihin.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
