Partial Class FRM_LS01_002
    Inherits System.Windows.Forms.Form


    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Me.spdOutputItem_Sheet2.ColumnHeader.DefaultStyle.Locked = False
        Me.spdOutputItem_Sheet2.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet2.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet2.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet2.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdOutputItem_Sheet2.DefaultStyle.CellType = TextCellType1
        Me.spdOutputItem_Sheet2.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet2.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spdOutputItem_Sheet2.DefaultStyle.Locked = True
        Me.spdOutputItem_Sheet2.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdOutputItem_Sheet2.DefaultStyle.Renderer = TextCellType1
        Me.spdOutputItem_Sheet2.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdOutputItem_Sheet2.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet2.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet2.FilterBar.DefaultStyle.Locked = False
        Me.spdOutputItem_Sheet2.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdOutputItem_Sheet2.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdOutputItem_Sheet2.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet2.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet2.FilterBarHeaderStyle.Locked = False
        Me.spdOutputItem_Sheet2.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdOutputItem_Sheet2.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdOutputItem_Sheet2.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.GrayAreaBackColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.spdOutputItem_Sheet2.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.Protect = True
        Me.spdOutputItem_Sheet2.RowHeader.Columns.Default.Resizable = False
        Me.spdOutputItem_Sheet2.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet2.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdOutputItem_Sheet2.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet2.RowHeader.DefaultStyle.Locked = False
        Me.spdOutputItem_Sheet2.RowHeader.DefaultStyle.Parent = "RowHeaderDefault"
        Me.spdOutputItem_Sheet2.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet2.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet2.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.RowHeader.Visible = False
        Me.spdOutputItem_Sheet2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdOutputItem_Sheet2.SelectionForeColor = System.Drawing.Color.White
        Me.spdOutputItem_Sheet2.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdOutputItem_Sheet2.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet2.SheetCornerStyle.Locked = False
        Me.spdOutputItem_Sheet2.SheetCornerStyle.Parent = "CornerDefault"
        Me.spdOutputItem_Sheet2.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdOutputItem_Sheet2.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet2.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'btnMoveLeft
        '
        Me.btnMoveLeft.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMoveLeft.ForeColor = System.Drawing.Color.White
        Me.btnMoveLeft.Location = New System.Drawing.Point(165, 161)
        Me.btnMoveLeft.Name = "btnMoveLeft"
        Me.btnMoveLeft.Size = New System.Drawing.Size(151, 23)
        Me.btnMoveLeft.TabIndex = 2
        Me.btnMoveLeft.Text = "<　列を左へ移動(&L)"
        Me.btnMoveLeft.UseVisualStyleBackColor = False
        '
        'btnAddColumn
        '
        Me.btnAddColumn.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnAddColumn.ForeColor = System.Drawing.Color.White
        Me.btnAddColumn.Location = New System.Drawing.Point(497, 161)
        Me.btnAddColumn.Name = "btnAddColumn"
        Me.btnAddColumn.Size = New System.Drawing.Size(105, 23)
        Me.btnAddColumn.TabIndex = 4
        Me.btnAddColumn.Text = "列を追加(&T)"
        Me.btnAddColumn.UseVisualStyleBackColor = False
        '
        'btnMoveRight
        '
        Me.btnMoveRight.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMoveRight.ForeColor = System.Drawing.Color.White
        Me.btnMoveRight.Location = New System.Drawing.Point(322, 161)
        Me.btnMoveRight.Name = "btnMoveRight"
        Me.btnMoveRight.Size = New System.Drawing.Size(151, 23)
        Me.btnMoveRight.TabIndex = 3
        Me.btnMoveRight.Text = "列を右へ移動(&R) ＞"
        Me.btnMoveRight.UseVisualStyleBackColor = False
        '
        'btnSelectOutput
        '
        Me.btnSelectOutput.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSelectOutput.ForeColor = System.Drawing.Color.White
        Me.btnSelectOutput.Location = New System.Drawing.Point(18, 154)
        Me.btnSelectOutput.Name = "btnSelectOutput"
        Me.btnSelectOutput.Size = New System.Drawing.Size(131, 36)
        Me.btnSelectOutput.TabIndex = 1
        Me.btnSelectOutput.Text = "出力項目変更(&C)"
        Me.btnSelectOutput.UseVisualStyleBackColor = False
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.pnlTab1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(770, 254)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "抜粋条件(基本情報)"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'pnlTab1
        '
        Me.pnlTab1.Controls.Add(Me.Panel4)
        Me.pnlTab1.Controls.Add(Me.Label1)
        Me.pnlTab1.Controls.Add(Me.pnlKakouKbn)
        Me.pnlTab1.Controls.Add(Me.Label17)
        Me.pnlTab1.Controls.Add(Me.pnlTorihiki)
        Me.pnlTab1.Controls.Add(Me.Label11)
        Me.pnlTab1.Controls.Add(Me.pnlNohin)
        Me.pnlTab1.Controls.Add(Me.Label12)
        Me.pnlTab1.Controls.Add(Me.Label76)
        Me.pnlTab1.Controls.Add(Me.lblJyuTitle)
        Me.pnlTab1.Controls.Add(Me.Label5)
        Me.pnlTab1.Controls.Add(Me.Label6)
        Me.pnlTab1.Controls.Add(Me.lblJyuNoKara)
        Me.pnlTab1.Controls.Add(Me.Label7)
        Me.pnlTab1.Controls.Add(Me.Label15)
        Me.pnlTab1.Controls.Add(Me.Label16)
        Me.pnlTab1.Controls.Add(Me.Label8)
        Me.pnlTab1.Controls.Add(Me.lblInpmanRm)
        Me.pnlTab1.Controls.Add(Me.Label9)
        Me.pnlTab1.Controls.Add(Me.txtInpman)
        Me.pnlTab1.Controls.Add(Me.lblChokusoTitle)
        Me.pnlTab1.Controls.Add(Me.lblTekiyouHukumu)
        Me.pnlTab1.Controls.Add(Me.txtTekiyou)
        Me.pnlTab1.Controls.Add(Me.lblKenmeiTitle)
        Me.pnlTab1.Controls.Add(Me.lblMemoHukumu)
        Me.pnlTab1.Controls.Add(Me.lblMemoTitle)
        Me.pnlTab1.Controls.Add(Me.lblKenmeiHukumu)
        Me.pnlTab1.Controls.Add(Me.lblGotantouHukumu)
        Me.pnlTab1.Controls.Add(Me.lblGotantouTitle)
        Me.pnlTab1.Controls.Add(Me.txtMemo)
        Me.pnlTab1.Controls.Add(Me.lblTikuTitle)
        Me.pnlTab1.Controls.Add(Me.txtKenmei)
        Me.pnlTab1.Controls.Add(Me.lblTekiyouTitle)
        Me.pnlTab1.Controls.Add(Me.Label14)
        Me.pnlTab1.Controls.Add(Me.txtGotantou)
        Me.pnlTab1.Controls.Add(Me.Label70)
        Me.pnlTab1.Controls.Add(Me.txtHtuNoFr)
        Me.pnlTab1.Controls.Add(Me.txtNoukiYmdTo)
        Me.pnlTab1.Controls.Add(Me.txtJyuNoFr)
        Me.pnlTab1.Controls.Add(Me.txtHtuNoTo)
        Me.pnlTab1.Controls.Add(Me.txtNoukiYmdFr)
        Me.pnlTab1.Controls.Add(Me.txtJyuNoTo)
        Me.pnlTab1.Controls.Add(Me.lblTanRm)
        Me.pnlTab1.Controls.Add(Me.cboJigyou)
        Me.pnlTab1.Controls.Add(Me.txtTikuNm)
        Me.pnlTab1.Controls.Add(Me.txtSirskCd)
        Me.pnlTab1.Controls.Add(Me.lblBukaRm)
        Me.pnlTab1.Controls.Add(Me.txtChokusoCd)
        Me.pnlTab1.Controls.Add(Me.lblChokusoRm)
        Me.pnlTab1.Controls.Add(Me.txtBukaCd)
        Me.pnlTab1.Controls.Add(Me.lblSirskRm)
        Me.pnlTab1.Controls.Add(Me.txtTikuCd)
        Me.pnlTab1.Controls.Add(Me.txtTanCd)
        Me.pnlTab1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTab1.Location = New System.Drawing.Point(3, 3)
        Me.pnlTab1.Name = "pnlTab1"
        Me.pnlTab1.Size = New System.Drawing.Size(764, 248)
        Me.pnlTab1.TabIndex = 22
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.chkHtuState_Sit)
        Me.Panel4.Controls.Add(Me.chkHtuState_Htu)
        Me.Panel4.Controls.Add(Me.chkHtuState_Mit)
        Me.Panel4.Location = New System.Drawing.Point(440, 4)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(217, 19)
        Me.Panel4.TabIndex = 1
        '
        'chkHtuState_Sit
        '
        Me.chkHtuState_Sit.AutoSize = True
        Me.chkHtuState_Sit.Checked = True
        Me.chkHtuState_Sit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHtuState_Sit.Location = New System.Drawing.Point(124, 2)
        Me.chkHtuState_Sit.Name = "chkHtuState_Sit"
        Me.chkHtuState_Sit.Size = New System.Drawing.Size(54, 17)
        Me.chkHtuState_Sit.TabIndex = 8
        Me.chkHtuState_Sit.Text = "失注"
        Me.chkHtuState_Sit.UseVisualStyleBackColor = True
        '
        'chkHtuState_Htu
        '
        Me.chkHtuState_Htu.AutoSize = True
        Me.chkHtuState_Htu.Checked = True
        Me.chkHtuState_Htu.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHtuState_Htu.Location = New System.Drawing.Point(67, 2)
        Me.chkHtuState_Htu.Name = "chkHtuState_Htu"
        Me.chkHtuState_Htu.Size = New System.Drawing.Size(54, 17)
        Me.chkHtuState_Htu.TabIndex = 7
        Me.chkHtuState_Htu.Text = "発注"
        Me.chkHtuState_Htu.UseVisualStyleBackColor = True
        '
        'chkHtuState_Mit
        '
        Me.chkHtuState_Mit.AutoSize = True
        Me.chkHtuState_Mit.Checked = True
        Me.chkHtuState_Mit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHtuState_Mit.Location = New System.Drawing.Point(10, 2)
        Me.chkHtuState_Mit.Name = "chkHtuState_Mit"
        Me.chkHtuState_Mit.Size = New System.Drawing.Size(54, 17)
        Me.chkHtuState_Mit.TabIndex = 6
        Me.chkHtuState_Mit.Text = "見積"
        Me.chkHtuState_Mit.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(362, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 19)
        Me.Label1.TabIndex = 33
        Me.Label1.Text = "状況"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlKakouKbn
        '
        Me.pnlKakouKbn.Controls.Add(Me.radKakouKbnAll)
        Me.pnlKakouKbn.Controls.Add(Me.radKakouKbnTsuu)
        Me.pnlKakouKbn.Controls.Add(Me.radKakouKbnKakou)
        Me.pnlKakouKbn.Location = New System.Drawing.Point(440, 203)
        Me.pnlKakouKbn.Name = "pnlKakouKbn"
        Me.pnlKakouKbn.Size = New System.Drawing.Size(308, 19)
        Me.pnlKakouKbn.TabIndex = 18
        '
        'radKakouKbnAll
        '
        Me.radKakouKbnAll.AutoSize = True
        Me.radKakouKbnAll.Location = New System.Drawing.Point(11, 1)
        Me.radKakouKbnAll.Name = "radKakouKbnAll"
        Me.radKakouKbnAll.Size = New System.Drawing.Size(53, 17)
        Me.radKakouKbnAll.TabIndex = 0
        Me.radKakouKbnAll.TabStop = True
        Me.radKakouKbnAll.Text = "全て"
        Me.radKakouKbnAll.UseVisualStyleBackColor = True
        '
        'radKakouKbnTsuu
        '
        Me.radKakouKbnTsuu.AutoSize = True
        Me.radKakouKbnTsuu.Location = New System.Drawing.Point(77, 1)
        Me.radKakouKbnTsuu.Name = "radKakouKbnTsuu"
        Me.radKakouKbnTsuu.Size = New System.Drawing.Size(109, 17)
        Me.radKakouKbnTsuu.TabIndex = 1
        Me.radKakouKbnTsuu.TabStop = True
        Me.radKakouKbnTsuu.Text = "通常仕入伝票"
        Me.radKakouKbnTsuu.UseVisualStyleBackColor = True
        '
        'radKakouKbnKakou
        '
        Me.radKakouKbnKakou.AutoSize = True
        Me.radKakouKbnKakou.ForeColor = System.Drawing.Color.Black
        Me.radKakouKbnKakou.Location = New System.Drawing.Point(195, 1)
        Me.radKakouKbnKakou.Name = "radKakouKbnKakou"
        Me.radKakouKbnKakou.Size = New System.Drawing.Size(109, 17)
        Me.radKakouKbnKakou.TabIndex = 2
        Me.radKakouKbnKakou.TabStop = True
        Me.radKakouKbnKakou.Text = "加工仕入伝票"
        Me.radKakouKbnKakou.UseVisualStyleBackColor = False
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label17.Location = New System.Drawing.Point(362, 203)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(77, 19)
        Me.Label17.TabIndex = 32
        Me.Label17.Text = "伝票区分"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlTorihiki
        '
        Me.pnlTorihiki.Controls.Add(Me.chkTorihiki_Gen)
        Me.pnlTorihiki.Controls.Add(Me.chkTorihiki_Miha)
        Me.pnlTorihiki.Controls.Add(Me.chkTorihiki_Kake)
        Me.pnlTorihiki.Location = New System.Drawing.Point(440, 225)
        Me.pnlTorihiki.Name = "pnlTorihiki"
        Me.pnlTorihiki.Size = New System.Drawing.Size(217, 19)
        Me.pnlTorihiki.TabIndex = 20
        '
        'chkTorihiki_Gen
        '
        Me.chkTorihiki_Gen.AutoSize = True
        Me.chkTorihiki_Gen.Checked = True
        Me.chkTorihiki_Gen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTorihiki_Gen.Location = New System.Drawing.Point(124, 2)
        Me.chkTorihiki_Gen.Name = "chkTorihiki_Gen"
        Me.chkTorihiki_Gen.Size = New System.Drawing.Size(54, 17)
        Me.chkTorihiki_Gen.TabIndex = 8
        Me.chkTorihiki_Gen.Text = "現金"
        Me.chkTorihiki_Gen.UseVisualStyleBackColor = True
        '
        'chkTorihiki_Miha
        '
        Me.chkTorihiki_Miha.AutoSize = True
        Me.chkTorihiki_Miha.Checked = True
        Me.chkTorihiki_Miha.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTorihiki_Miha.Location = New System.Drawing.Point(60, 2)
        Me.chkTorihiki_Miha.Name = "chkTorihiki_Miha"
        Me.chkTorihiki_Miha.Size = New System.Drawing.Size(54, 17)
        Me.chkTorihiki_Miha.TabIndex = 7
        Me.chkTorihiki_Miha.Text = "未払"
        Me.chkTorihiki_Miha.UseVisualStyleBackColor = True
        '
        'chkTorihiki_Kake
        '
        Me.chkTorihiki_Kake.AutoSize = True
        Me.chkTorihiki_Kake.Checked = True
        Me.chkTorihiki_Kake.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTorihiki_Kake.Location = New System.Drawing.Point(10, 2)
        Me.chkTorihiki_Kake.Name = "chkTorihiki_Kake"
        Me.chkTorihiki_Kake.Size = New System.Drawing.Size(40, 17)
        Me.chkTorihiki_Kake.TabIndex = 6
        Me.chkTorihiki_Kake.Text = "掛"
        Me.chkTorihiki_Kake.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(362, 225)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(77, 19)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "取引対象"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlNohin
        '
        Me.pnlNohin.Controls.Add(Me.radNouhinAll)
        Me.pnlNohin.Controls.Add(Me.radNouhinZan)
        Me.pnlNohin.Controls.Add(Me.radNouhinSumi)
        Me.pnlNohin.Location = New System.Drawing.Point(84, 5)
        Me.pnlNohin.Name = "pnlNohin"
        Me.pnlNohin.Size = New System.Drawing.Size(253, 19)
        Me.pnlNohin.TabIndex = 0
        '
        'radNouhinAll
        '
        Me.radNouhinAll.AutoSize = True
        Me.radNouhinAll.Location = New System.Drawing.Point(11, 1)
        Me.radNouhinAll.Name = "radNouhinAll"
        Me.radNouhinAll.Size = New System.Drawing.Size(53, 17)
        Me.radNouhinAll.TabIndex = 0
        Me.radNouhinAll.TabStop = True
        Me.radNouhinAll.Text = "全て"
        Me.radNouhinAll.UseVisualStyleBackColor = True
        '
        'radNouhinZan
        '
        Me.radNouhinZan.AutoSize = True
        Me.radNouhinZan.Location = New System.Drawing.Point(70, 1)
        Me.radNouhinZan.Name = "radNouhinZan"
        Me.radNouhinZan.Size = New System.Drawing.Size(67, 17)
        Me.radNouhinZan.TabIndex = 1
        Me.radNouhinZan.TabStop = True
        Me.radNouhinZan.Text = "発注残"
        Me.radNouhinZan.UseVisualStyleBackColor = True
        '
        'radNouhinSumi
        '
        Me.radNouhinSumi.AutoSize = True
        Me.radNouhinSumi.ForeColor = System.Drawing.Color.Black
        Me.radNouhinSumi.Location = New System.Drawing.Point(145, 1)
        Me.radNouhinSumi.Name = "radNouhinSumi"
        Me.radNouhinSumi.Size = New System.Drawing.Size(67, 17)
        Me.radNouhinSumi.TabIndex = 2
        Me.radNouhinSumi.TabStop = True
        Me.radNouhinSumi.Text = "仕入済"
        Me.radNouhinSumi.UseVisualStyleBackColor = False
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(7, 5)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(77, 19)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "納入状況"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(187, 74)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(21, 13)
        Me.Label76.TabIndex = 20
        Me.Label76.Text = "～"
        '
        'lblJyuTitle
        '
        Me.lblJyuTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJyuTitle.Location = New System.Drawing.Point(362, 27)
        Me.lblJyuTitle.Name = "lblJyuTitle"
        Me.lblJyuTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblJyuTitle.TabIndex = 0
        Me.lblJyuTitle.Text = "受注No"
        Me.lblJyuTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(187, 30)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(21, 13)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "～"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(7, 27)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(77, 19)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "発注No"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblJyuNoKara
        '
        Me.lblJyuNoKara.AutoSize = True
        Me.lblJyuNoKara.Location = New System.Drawing.Point(544, 30)
        Me.lblJyuNoKara.Name = "lblJyuNoKara"
        Me.lblJyuNoKara.Size = New System.Drawing.Size(21, 13)
        Me.lblJyuNoKara.TabIndex = 20
        Me.lblJyuNoKara.Text = "～"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(7, 49)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 19)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "事業所"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(444, 49)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(77, 19)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "担当者"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label16.Location = New System.Drawing.Point(223, 49)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(77, 19)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "部課"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(7, 71)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(77, 19)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "納入期日"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblInpmanRm
        '
        Me.lblInpmanRm.AutoSize = True
        Me.lblInpmanRm.Location = New System.Drawing.Point(143, 228)
        Me.lblInpmanRm.Name = "lblInpmanRm"
        Me.lblInpmanRm.Size = New System.Drawing.Size(77, 13)
        Me.lblInpmanRm.TabIndex = 17
        Me.lblInpmanRm.Text = "入力者略名"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(7, 93)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 19)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "仕入先"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtInpman
        '
        Me.txtInpman.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtInpman.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtInpman.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtInpman.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtInpman.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtInpman.Format = "Aa9#"
        Me.txtInpman.HighlightText = True
        Me.txtInpman.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtInpman.Location = New System.Drawing.Point(84, 225)
        Me.txtInpman.MaxLength = 4
        Me.txtInpman.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtInpman.Name = "txtInpman"
        Me.txtInpman.orgInvalidCdClear = True
        Me.txtInpman.orgLabelNm1 = Nothing
        Me.txtInpman.orgLabelNm2 = Nothing
        Me.txtInpman.orgLabelRm = Me.lblInpmanRm
        Me.txtInpman.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtInpman.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtInpman.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtInpman.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtInpman.orgNeedKeyDownSansyo = True
        Me.txtInpman.orgNeedValidCheck = True
        Me.txtInpman.orgNeedZaikoYou = False
        Me.txtInpman.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtInpman.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtInpman.Size = New System.Drawing.Size(55, 19)
        Me.txtInpman.TabIndex = 19
        Me.txtInpman.Text = "1234"
        '
        'lblChokusoTitle
        '
        Me.lblChokusoTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblChokusoTitle.Location = New System.Drawing.Point(7, 115)
        Me.lblChokusoTitle.Name = "lblChokusoTitle"
        Me.lblChokusoTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblChokusoTitle.TabIndex = 0
        Me.lblChokusoTitle.Text = "直送先"
        Me.lblChokusoTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTekiyouHukumu
        '
        Me.lblTekiyouHukumu.AutoSize = True
        Me.lblTekiyouHukumu.Location = New System.Drawing.Point(238, 206)
        Me.lblTekiyouHukumu.Name = "lblTekiyouHukumu"
        Me.lblTekiyouHukumu.Size = New System.Drawing.Size(49, 13)
        Me.lblTekiyouHukumu.TabIndex = 15
        Me.lblTekiyouHukumu.Text = "を含む"
        '
        'txtTekiyou
        '
        Me.txtTekiyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTekiyou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTekiyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTekiyou.DropDown.AllowDrop = False
        Me.txtTekiyou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTekiyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTekiyou.HighlightText = True
        Me.txtTekiyou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTekiyou.Location = New System.Drawing.Point(84, 203)
        Me.txtTekiyou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtTekiyou.Name = "txtTekiyou"
        Me.txtTekiyou.Size = New System.Drawing.Size(150, 19)
        Me.txtTekiyou.TabIndex = 17
        '
        'lblKenmeiTitle
        '
        Me.lblKenmeiTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblKenmeiTitle.Location = New System.Drawing.Point(362, 159)
        Me.lblKenmeiTitle.Name = "lblKenmeiTitle"
        Me.lblKenmeiTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblKenmeiTitle.TabIndex = 0
        Me.lblKenmeiTitle.Text = "件名"
        Me.lblKenmeiTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMemoHukumu
        '
        Me.lblMemoHukumu.AutoSize = True
        Me.lblMemoHukumu.Location = New System.Drawing.Point(597, 184)
        Me.lblMemoHukumu.Name = "lblMemoHukumu"
        Me.lblMemoHukumu.Size = New System.Drawing.Size(49, 13)
        Me.lblMemoHukumu.TabIndex = 13
        Me.lblMemoHukumu.Text = "を含む"
        '
        'lblMemoTitle
        '
        Me.lblMemoTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblMemoTitle.Location = New System.Drawing.Point(362, 181)
        Me.lblMemoTitle.Name = "lblMemoTitle"
        Me.lblMemoTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblMemoTitle.TabIndex = 0
        Me.lblMemoTitle.Text = "メモ"
        Me.lblMemoTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblKenmeiHukumu
        '
        Me.lblKenmeiHukumu.AutoSize = True
        Me.lblKenmeiHukumu.Location = New System.Drawing.Point(597, 162)
        Me.lblKenmeiHukumu.Name = "lblKenmeiHukumu"
        Me.lblKenmeiHukumu.Size = New System.Drawing.Size(49, 13)
        Me.lblKenmeiHukumu.TabIndex = 12
        Me.lblKenmeiHukumu.Text = "を含む"
        '
        'lblGotantouHukumu
        '
        Me.lblGotantouHukumu.AutoSize = True
        Me.lblGotantouHukumu.Location = New System.Drawing.Point(238, 140)
        Me.lblGotantouHukumu.Name = "lblGotantouHukumu"
        Me.lblGotantouHukumu.Size = New System.Drawing.Size(49, 13)
        Me.lblGotantouHukumu.TabIndex = 11
        Me.lblGotantouHukumu.Text = "を含む"
        '
        'lblGotantouTitle
        '
        Me.lblGotantouTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblGotantouTitle.Location = New System.Drawing.Point(7, 137)
        Me.lblGotantouTitle.Name = "lblGotantouTitle"
        Me.lblGotantouTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblGotantouTitle.TabIndex = 0
        Me.lblGotantouTitle.Text = "ご担当者"
        Me.lblGotantouTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtMemo
        '
        Me.txtMemo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtMemo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtMemo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtMemo.DropDown.AllowDrop = False
        Me.txtMemo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtMemo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtMemo.HighlightText = True
        Me.txtMemo.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtMemo.Location = New System.Drawing.Point(440, 181)
        Me.txtMemo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Size = New System.Drawing.Size(150, 19)
        Me.txtMemo.TabIndex = 16
        '
        'lblTikuTitle
        '
        Me.lblTikuTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTikuTitle.Location = New System.Drawing.Point(7, 159)
        Me.lblTikuTitle.Name = "lblTikuTitle"
        Me.lblTikuTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblTikuTitle.TabIndex = 0
        Me.lblTikuTitle.Text = "地区"
        Me.lblTikuTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKenmei
        '
        Me.txtKenmei.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtKenmei.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtKenmei.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKenmei.DropDown.AllowDrop = False
        Me.txtKenmei.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKenmei.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtKenmei.HighlightText = True
        Me.txtKenmei.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtKenmei.Location = New System.Drawing.Point(440, 159)
        Me.txtKenmei.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtKenmei.Name = "txtKenmei"
        Me.txtKenmei.Size = New System.Drawing.Size(150, 19)
        Me.txtKenmei.TabIndex = 15
        '
        'lblTekiyouTitle
        '
        Me.lblTekiyouTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTekiyouTitle.Location = New System.Drawing.Point(7, 203)
        Me.lblTekiyouTitle.Name = "lblTekiyouTitle"
        Me.lblTekiyouTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblTekiyouTitle.TabIndex = 0
        Me.lblTekiyouTitle.Text = "摘要"
        Me.lblTekiyouTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(7, 225)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(77, 19)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "入力者"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtGotantou
        '
        Me.txtGotantou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtGotantou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtGotantou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGotantou.DropDown.AllowDrop = False
        Me.txtGotantou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtGotantou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtGotantou.HighlightText = True
        Me.txtGotantou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtGotantou.Location = New System.Drawing.Point(84, 137)
        Me.txtGotantou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtGotantou.Name = "txtGotantou"
        Me.txtGotantou.Size = New System.Drawing.Size(150, 19)
        Me.txtGotantou.TabIndex = 13
        Me.txtGotantou.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'Label70
        '
        Me.Label70.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label70.Location = New System.Drawing.Point(7, 181)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(77, 19)
        Me.Label70.TabIndex = 0
        Me.Label70.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label70.Visible = False
        '
        'txtHtuNoFr
        '
        Me.txtHtuNoFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHtuNoFr.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHtuNoFr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHtuNoFr.BackColor = System.Drawing.Color.White
        Me.txtHtuNoFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHtuNoFr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHtuNoFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHtuNoFr.ForeColor = System.Drawing.Color.Black
        Me.txtHtuNoFr.Format = "Aa9"
        Me.txtHtuNoFr.HighlightText = True
        Me.txtHtuNoFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHtuNoFr.Location = New System.Drawing.Point(84, 27)
        Me.txtHtuNoFr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtHtuNoFr.Name = "txtHtuNoFr"
        Me.txtHtuNoFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton11})
        Me.txtHtuNoFr.Size = New System.Drawing.Size(99, 19)
        Me.txtHtuNoFr.TabIndex = 2
        Me.txtHtuNoFr.Text = "123456789"
        '
        'DropDownButton11
        '
        Me.DropDownButton11.Name = "DropDownButton11"
        '
        'txtNoukiYmdTo
        '
        Me.txtNoukiYmdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtNoukiYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.txtNoukiYmdTo, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        CType(Me.txtNoukiYmdTo, GrapeCity.Win.Editors.FieldsEditorControl).HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtNoukiYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtNoukiYmdTo.Location = New System.Drawing.Point(211, 71)
        Me.txtNoukiYmdTo.Name = "txtNoukiYmdTo"
        Me.txtNoukiYmdTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ProcessSkipped
        Me.txtNoukiYmdTo.orgMaxValue = "9999/12/31"
        Me.txtNoukiYmdTo.orgMinValue = "0001/01/01"
        CType(Me.txtNoukiYmdTo, GrapeCity.Win.Editors.FieldsEditorControl).PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtNoukiYmdTo.Size = New System.Drawing.Size(99, 19)
        Me.txtNoukiYmdTo.TabIndex = 10
        Me.txtNoukiYmdTo.Value = New Date(2010, 7, 8, 16, 10, 8, 0)
        '
        'txtJyuNoFr
        '
        Me.txtJyuNoFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtJyuNoFr.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtJyuNoFr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtJyuNoFr.BackColor = System.Drawing.Color.White
        Me.txtJyuNoFr.ContentAlignment = System.Drawing.ContentAlignment.TopRight
        Me.txtJyuNoFr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtJyuNoFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtJyuNoFr.ForeColor = System.Drawing.Color.Black
        Me.txtJyuNoFr.Format = "Aa9"
        Me.txtJyuNoFr.HighlightText = True
        Me.txtJyuNoFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJyuNoFr.Location = New System.Drawing.Point(440, 27)
        Me.txtJyuNoFr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtJyuNoFr.Name = "txtJyuNoFr"
        Me.txtJyuNoFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton12})
        Me.txtJyuNoFr.Size = New System.Drawing.Size(99, 19)
        Me.txtJyuNoFr.TabIndex = 4
        Me.txtJyuNoFr.Text = "123456789"
        '
        'DropDownButton12
        '
        Me.DropDownButton12.Name = "DropDownButton12"
        '
        'txtHtuNoTo
        '
        Me.txtHtuNoTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHtuNoTo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHtuNoTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHtuNoTo.BackColor = System.Drawing.Color.White
        Me.txtHtuNoTo.ContentAlignment = System.Drawing.ContentAlignment.TopRight
        Me.txtHtuNoTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHtuNoTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHtuNoTo.ForeColor = System.Drawing.Color.Black
        Me.txtHtuNoTo.Format = "Aa9"
        Me.txtHtuNoTo.HighlightText = True
        Me.txtHtuNoTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHtuNoTo.Location = New System.Drawing.Point(211, 27)
        Me.txtHtuNoTo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtHtuNoTo.Name = "txtHtuNoTo"
        Me.txtHtuNoTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton13})
        Me.txtHtuNoTo.Size = New System.Drawing.Size(99, 19)
        Me.txtHtuNoTo.TabIndex = 3
        Me.txtHtuNoTo.Text = "123456789"
        '
        'DropDownButton13
        '
        Me.DropDownButton13.Name = "DropDownButton13"
        '
        'txtNoukiYmdFr
        '
        Me.txtNoukiYmdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtNoukiYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.txtNoukiYmdFr, GrapeCity.Win.Editors.FieldsEditorControl).FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        CType(Me.txtNoukiYmdFr, GrapeCity.Win.Editors.FieldsEditorControl).HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtNoukiYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtNoukiYmdFr.Location = New System.Drawing.Point(84, 71)
        Me.txtNoukiYmdFr.Name = "txtNoukiYmdFr"
        Me.txtNoukiYmdFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ProcessSkipped
        Me.txtNoukiYmdFr.orgMaxValue = "9999/12/31"
        Me.txtNoukiYmdFr.orgMinValue = "0001/01/01"
        CType(Me.txtNoukiYmdFr, GrapeCity.Win.Editors.FieldsEditorControl).PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtNoukiYmdFr.Size = New System.Drawing.Size(99, 19)
        Me.txtNoukiYmdFr.TabIndex = 9
        Me.txtNoukiYmdFr.Value = New Date(2010, 7, 8, 16, 10, 8, 0)
        '
        'txtJyuNoTo
        '
        Me.txtJyuNoTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtJyuNoTo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtJyuNoTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtJyuNoTo.BackColor = System.Drawing.Color.White
        Me.txtJyuNoTo.ContentAlignment = System.Drawing.ContentAlignment.TopRight
        Me.txtJyuNoTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtJyuNoTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtJyuNoTo.ForeColor = System.Drawing.Color.Black
        Me.txtJyuNoTo.Format = "Aa9"
        Me.txtJyuNoTo.HighlightText = True
        Me.txtJyuNoTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJyuNoTo.Location = New System.Drawing.Point(571, 27)
        Me.txtJyuNoTo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtJyuNoTo.Name = "txtJyuNoTo"
        Me.txtJyuNoTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton14})
        Me.txtJyuNoTo.Size = New System.Drawing.Size(99, 19)
        Me.txtJyuNoTo.TabIndex = 5
        Me.txtJyuNoTo.Text = "123456789"
        '
        'DropDownButton14
        '
        Me.DropDownButton14.Name = "DropDownButton14"
        '
        'lblTanRm
        '
        Me.lblTanRm.AutoSize = True
        Me.lblTanRm.Location = New System.Drawing.Point(583, 52)
        Me.lblTanRm.Name = "lblTanRm"
        Me.lblTanRm.Size = New System.Drawing.Size(63, 13)
        Me.lblTanRm.TabIndex = 8
        Me.lblTanRm.Text = "担当略名"
        '
        'cboJigyou
        '
        Me.cboJigyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.cboJigyou.DropDown, GrapeCity.Win.Editors.DropDown).AllowResize = False
        Me.cboJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJigyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboJigyou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJigyou.ListHeaderPane.Visible = False
        Me.cboJigyou.Location = New System.Drawing.Point(84, 49)
        Me.cboJigyou.Name = "cboJigyou"
        Me.cboJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJigyou.Size = New System.Drawing.Size(126, 19)
        Me.cboJigyou.TabIndex = 6
        '
        'txtTikuNm
        '
        Me.txtTikuNm.AutoSize = True
        Me.txtTikuNm.Location = New System.Drawing.Point(143, 162)
        Me.txtTikuNm.Name = "txtTikuNm"
        Me.txtTikuNm.Size = New System.Drawing.Size(49, 13)
        Me.txtTikuNm.TabIndex = 8
        Me.txtTikuNm.Text = "地区名"
        '
        'txtSirskCd
        '
        Me.txtSirskCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirskCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSirskCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirskCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSirskCd.Format = "Aa9#"
        Me.txtSirskCd.HighlightText = True
        Me.txtSirskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirskCd.Location = New System.Drawing.Point(84, 93)
        Me.txtSirskCd.MaxLength = 14
        Me.txtSirskCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtSirskCd.Name = "txtSirskCd"
        Me.txtSirskCd.orgInvalidCdClear = True
        Me.txtSirskCd.orgLabelNm1 = Nothing
        Me.txtSirskCd.orgLabelNm2 = Nothing
        Me.txtSirskCd.orgLabelRm = Me.lblSirskRm
        Me.txtSirskCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtSirskCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtSirskCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtSirskCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtSirskCd.orgNeedKeyDownSansyo = True
        Me.txtSirskCd.orgNeedValidCheck = True
        Me.txtSirskCd.orgNeedZaikoYou = False
        Me.txtSirskCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSirskCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk
        Me.txtSirskCd.Size = New System.Drawing.Size(126, 19)
        Me.txtSirskCd.TabIndex = 11
        Me.txtSirskCd.Text = "12345678901234"
        '
        'lblSirskRm
        '
        Me.lblSirskRm.AutoSize = True
        Me.lblSirskRm.Location = New System.Drawing.Point(211, 96)
        Me.lblSirskRm.Name = "lblSirskRm"
        Me.lblSirskRm.Size = New System.Drawing.Size(77, 13)
        Me.lblSirskRm.TabIndex = 8
        Me.lblSirskRm.Text = "仕入先略名"
        '
        'lblBukaRm
        '
        Me.lblBukaRm.AutoSize = True
        Me.lblBukaRm.Location = New System.Drawing.Point(358, 52)
        Me.lblBukaRm.Name = "lblBukaRm"
        Me.lblBukaRm.Size = New System.Drawing.Size(63, 13)
        Me.lblBukaRm.TabIndex = 8
        Me.lblBukaRm.Text = "部課略名"
        '
        'txtChokusoCd
        '
        Me.txtChokusoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtChokusoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtChokusoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtChokusoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtChokusoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtChokusoCd.Format = "Aa9#"
        Me.txtChokusoCd.HighlightText = True
        Me.txtChokusoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtChokusoCd.Location = New System.Drawing.Point(84, 115)
        Me.txtChokusoCd.MaxLength = 14
        Me.txtChokusoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtChokusoCd.Name = "txtChokusoCd"
        Me.txtChokusoCd.orgInvalidCdClear = True
        Me.txtChokusoCd.orgLabelNm1 = Nothing
        Me.txtChokusoCd.orgLabelNm2 = Nothing
        Me.txtChokusoCd.orgLabelRm = Me.lblChokusoRm
        Me.txtChokusoCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtChokusoCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtChokusoCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtChokusoCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtChokusoCd.orgNeedKeyDownSansyo = True
        Me.txtChokusoCd.orgNeedValidCheck = True
        Me.txtChokusoCd.orgNeedZaikoYou = False
        Me.txtChokusoCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtChokusoCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Chokuso
        Me.txtChokusoCd.Size = New System.Drawing.Size(126, 19)
        Me.txtChokusoCd.TabIndex = 12
        Me.txtChokusoCd.Text = "12345678901234"
        '
        'lblChokusoRm
        '
        Me.lblChokusoRm.AutoSize = True
        Me.lblChokusoRm.Location = New System.Drawing.Point(211, 118)
        Me.lblChokusoRm.Name = "lblChokusoRm"
        Me.lblChokusoRm.Size = New System.Drawing.Size(77, 13)
        Me.lblChokusoRm.TabIndex = 8
        Me.lblChokusoRm.Text = "直送先略名"
        '
        'txtBukaCd
        '
        Me.txtBukaCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtBukaCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtBukaCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBukaCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBukaCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtBukaCd.Format = "Aa9#"
        Me.txtBukaCd.HighlightText = True
        Me.txtBukaCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtBukaCd.Location = New System.Drawing.Point(297, 49)
        Me.txtBukaCd.MaxLength = 4
        Me.txtBukaCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtBukaCd.Name = "txtBukaCd"
        Me.txtBukaCd.orgInvalidCdClear = True
        Me.txtBukaCd.orgLabelNm1 = Nothing
        Me.txtBukaCd.orgLabelNm2 = Nothing
        Me.txtBukaCd.orgLabelRm = Me.lblBukaRm
        Me.txtBukaCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtBukaCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtBukaCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtBukaCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtBukaCd.orgNeedKeyDownSansyo = True
        Me.txtBukaCd.orgNeedValidCheck = True
        Me.txtBukaCd.orgNeedZaikoYou = False
        Me.txtBukaCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtBukaCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Buka
        Me.txtBukaCd.Size = New System.Drawing.Size(55, 19)
        Me.txtBukaCd.TabIndex = 7
        Me.txtBukaCd.Text = "1234"
        '
        'txtTikuCd
        '
        Me.txtTikuCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTikuCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTikuCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTikuCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTikuCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTikuCd.Format = "Aa9#"
        Me.txtTikuCd.HighlightText = True
        Me.txtTikuCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTikuCd.Location = New System.Drawing.Point(84, 159)
        Me.txtTikuCd.MaxLength = 4
        Me.txtTikuCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtTikuCd.Name = "txtTikuCd"
        Me.txtTikuCd.orgInvalidCdClear = True
        Me.txtTikuCd.orgLabelNm1 = Nothing
        Me.txtTikuCd.orgLabelNm2 = Nothing
        Me.txtTikuCd.orgLabelRm = Me.txtTikuNm
        Me.txtTikuCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtTikuCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtTikuCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtTikuCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtTikuCd.orgNeedKeyDownSansyo = True
        Me.txtTikuCd.orgNeedValidCheck = True
        Me.txtTikuCd.orgNeedZaikoYou = False
        Me.txtTikuCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTikuCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tiku
        Me.txtTikuCd.Size = New System.Drawing.Size(55, 19)
        Me.txtTikuCd.TabIndex = 14
        Me.txtTikuCd.Text = "1234"
        '
        'txtTanCd
        '
        Me.txtTanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTanCd.Format = "Aa9#"
        Me.txtTanCd.HighlightText = True
    End Sub

End Class
