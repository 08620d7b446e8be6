Partial Class FRM_LU06_002
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        '
        'spdOutputItem_Sheet2
        '
        Me.spdOutputItem_Sheet2.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet2.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdOutputItem_Sheet2.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        CType(Me.spdOutputItem_Sheet2.ColumnHeader.Rows.Default, FarPoint.Win.Spread.Row).VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdOutputItem_Sheet2.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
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
        Me.spdOutputItem_Sheet2.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet2.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet2.FilterBarHeaderStyle.Locked = False
        Me.spdOutputItem_Sheet2.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdOutputItem_Sheet2.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdOutputItem_Sheet2.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.GrayAreaBackColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.spdOutputItem_Sheet2.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dashed, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.Protect = True
        CType(Me.spdOutputItem_Sheet2.RowHeader.Columns.Default, FarPoint.Win.Spread.Column).Resizable = False
        CType(Me.spdOutputItem_Sheet2.RowHeader.Columns.Default, FarPoint.Win.Spread.Column).VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdOutputItem_Sheet2.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdOutputItem_Sheet2.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet2.RowHeader.DefaultStyle.Locked = False
        Me.spdOutputItem_Sheet2.RowHeader.DefaultStyle.Parent = "RowHeaderDefault"
        Me.spdOutputItem_Sheet2.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdOutputItem_Sheet2.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        CType(Me.spdOutputItem_Sheet2.RowHeader.Rows.Default, FarPoint.Win.Spread.Row).VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdOutputItem_Sheet2.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.RowHeader.Visible = False
        Me.spdOutputItem_Sheet2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdOutputItem_Sheet2.SelectionForeColor = System.Drawing.Color.White
        Me.spdOutputItem_Sheet2.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdOutputItem_Sheet2.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet2.SheetCornerStyle.Locked = False
        Me.spdOutputItem_Sheet2.SheetCornerStyle.Parent = "CornerDefault"
        Me.spdOutputItem_Sheet2.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdOutputItem_Sheet2.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdOutputItem_Sheet2.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dashed, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'btnMoveLeft
        '
        Me.btnMoveLeft.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMoveLeft.ForeColor = System.Drawing.Color.White
        Me.btnMoveLeft.Location = New System.Drawing.Point(165, 165)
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
        Me.btnAddColumn.Location = New System.Drawing.Point(497, 165)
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
        Me.btnMoveRight.Location = New System.Drawing.Point(322, 165)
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
        Me.btnSelectOutput.Location = New System.Drawing.Point(18, 158)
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
        Me.TabPage1.Size = New System.Drawing.Size(767, 258)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "抜粋条件(基本情報)"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'pnlTab1
        '
        Me.pnlTab1.Controls.Add(Me.pnlTorihiki)
        Me.pnlTab1.Controls.Add(Me.Label5)
        Me.pnlTab1.Controls.Add(Me.pnlNohin)
        Me.pnlTab1.Controls.Add(Me.Label12)
        Me.pnlTab1.Controls.Add(Me.Label76)
        Me.pnlTab1.Controls.Add(Me.Label6)
        Me.pnlTab1.Controls.Add(Me.Label71)
        Me.pnlTab1.Controls.Add(Me.Label7)
        Me.pnlTab1.Controls.Add(Me.Label15)
        Me.pnlTab1.Controls.Add(Me.Label16)
        Me.pnlTab1.Controls.Add(Me.Label8)
        Me.pnlTab1.Controls.Add(Me.lblInpmanRm)
        Me.pnlTab1.Controls.Add(Me.Label9)
        Me.pnlTab1.Controls.Add(Me.txtInpman)
        Me.pnlTab1.Controls.Add(Me.lblNounyuTitle)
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
        Me.pnlTab1.Controls.Add(Me.txtNoukiYmdTo)
        Me.pnlTab1.Controls.Add(Me.txtJyuNoFr)
        Me.pnlTab1.Controls.Add(Me.txtNoukiYmdFr)
        Me.pnlTab1.Controls.Add(Me.txtJyuNoTo)
        Me.pnlTab1.Controls.Add(Me.lblTanRm)
        Me.pnlTab1.Controls.Add(Me.cboJigyou)
        Me.pnlTab1.Controls.Add(Me.txtTikuNm)
        Me.pnlTab1.Controls.Add(Me.txtTokskCd)
        Me.pnlTab1.Controls.Add(Me.lblBukaRm)
        Me.pnlTab1.Controls.Add(Me.txtNounyuCd)
        Me.pnlTab1.Controls.Add(Me.lblNounyuRm)
        Me.pnlTab1.Controls.Add(Me.txtBukaCd)
        Me.pnlTab1.Controls.Add(Me.lblTokskRm)
        Me.pnlTab1.Controls.Add(Me.txtTikuCd)
        Me.pnlTab1.Controls.Add(Me.txtTanCd)
        Me.pnlTab1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTab1.Location = New System.Drawing.Point(3, 3)
        Me.pnlTab1.Name = "pnlTab1"
        Me.pnlTab1.Size = New System.Drawing.Size(761, 252)
        Me.pnlTab1.TabIndex = 22
        '
        'pnlTorihiki
        '
        Me.pnlTorihiki.Controls.Add(Me.radTorihikiAll)
        Me.pnlTorihiki.Controls.Add(Me.radTorihikiKake)
        Me.pnlTorihiki.Controls.Add(Me.radTorihikiCash)
        Me.pnlTorihiki.Location = New System.Drawing.Point(440, 225)
        Me.pnlTorihiki.Name = "pnlTorihiki"
        Me.pnlTorihiki.Size = New System.Drawing.Size(205, 19)
        Me.pnlTorihiki.TabIndex = 16
        '
        'radTorihikiAll
        '
        Me.radTorihikiAll.AutoSize = True
        Me.radTorihikiAll.Location = New System.Drawing.Point(11, 1)
        Me.radTorihikiAll.Name = "radTorihikiAll"
        Me.radTorihikiAll.Size = New System.Drawing.Size(53, 17)
        Me.radTorihikiAll.TabIndex = 0
        Me.radTorihikiAll.TabStop = True
        Me.radTorihikiAll.Text = "全て"
        Me.radTorihikiAll.UseVisualStyleBackColor = True
        '
        'radTorihikiKake
        '
        Me.radTorihikiKake.AutoSize = True
        Me.radTorihikiKake.Location = New System.Drawing.Point(77, 1)
        Me.radTorihikiKake.Name = "radTorihikiKake"
        Me.radTorihikiKake.Size = New System.Drawing.Size(39, 17)
        Me.radTorihikiKake.TabIndex = 1
        Me.radTorihikiKake.TabStop = True
        Me.radTorihikiKake.Text = "掛"
        Me.radTorihikiKake.UseVisualStyleBackColor = True
        '
        'radTorihikiCash
        '
        Me.radTorihikiCash.AutoSize = True
        Me.radTorihikiCash.ForeColor = System.Drawing.Color.Black
        Me.radTorihikiCash.Location = New System.Drawing.Point(129, 1)
        Me.radTorihikiCash.Name = "radTorihikiCash"
        Me.radTorihikiCash.Size = New System.Drawing.Size(53, 17)
        Me.radTorihikiCash.TabIndex = 2
        Me.radTorihikiCash.TabStop = True
        Me.radTorihikiCash.Text = "現金"
        Me.radTorihikiCash.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(362, 225)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 19)
        Me.Label5.TabIndex = 33
        Me.Label5.Text = "取引対象"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlNohin
        '
        Me.pnlNohin.Controls.Add(Me.radNouhinAll)
        Me.pnlNohin.Controls.Add(Me.radNouhinZan)
        Me.pnlNohin.Controls.Add(Me.radNouhinSumi)
        Me.pnlNohin.Location = New System.Drawing.Point(84, 5)
        Me.pnlNohin.Name = "pnlNohin"
        Me.pnlNohin.Size = New System.Drawing.Size(244, 19)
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
        Me.radNouhinZan.Text = "受注残"
        Me.radNouhinZan.UseVisualStyleBackColor = True
        '
        'radNouhinSumi
        '
        Me.radNouhinSumi.AutoSize = True
        Me.radNouhinSumi.Location = New System.Drawing.Point(145, 1)
        Me.radNouhinSumi.Name = "radNouhinSumi"
        Me.radNouhinSumi.Size = New System.Drawing.Size(67, 17)
        Me.radNouhinSumi.TabIndex = 2
        Me.radNouhinSumi.TabStop = True
        Me.radNouhinSumi.Text = "売上済"
        Me.radNouhinSumi.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(7, 5)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(77, 19)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "納品状況"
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
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(7, 27)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(77, 19)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "受注No"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(187, 30)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(21, 13)
        Me.Label71.TabIndex = 20
        Me.Label71.Text = "～"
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
        Me.Label8.Text = "納期"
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
        Me.Label9.Text = "得意先"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtInpman
        '
        Me.txtInpman.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtInpman.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disable
        Me.txtInpman.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtInpman.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtInpman.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtInpman.Format = "Aa9#"
        Me.txtInpman.HighlightText = True
        Me.txtInpman.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtInpman.Location = New System.Drawing.Point(84, 225)
        Me.txtInpman.MaxLength = 4
        Me.txtInpman.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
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
        Me.txtInpman.TabIndex = 15
        Me.txtInpman.Text = "1234"
        '
        'lblNounyuTitle
        '
        Me.lblNounyuTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblNounyuTitle.Location = New System.Drawing.Point(7, 115)
        Me.lblNounyuTitle.Name = "lblNounyuTitle"
        Me.lblNounyuTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblNounyuTitle.TabIndex = 0
        Me.lblNounyuTitle.Text = "納入先"
        Me.lblNounyuTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.txtTekiyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtTekiyou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtTekiyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTekiyou.DropDown.AllowDrop = False
        Me.txtTekiyou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtTekiyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTekiyou.HighlightText = True
        Me.txtTekiyou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTekiyou.Location = New System.Drawing.Point(84, 203)
        Me.txtTekiyou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTekiyou.Name = "txtTekiyou"
        Me.txtTekiyou.Size = New System.Drawing.Size(150, 19)
        Me.txtTekiyou.TabIndex = 13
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
        Me.lblMemoHukumu.Location = New System.Drawing.Point(596, 206)
        Me.lblMemoHukumu.Name = "lblMemoHukumu"
        Me.lblMemoHukumu.Size = New System.Drawing.Size(49, 13)
        Me.lblMemoHukumu.TabIndex = 13
        Me.lblMemoHukumu.Text = "を含む"
        '
        'lblMemoTitle
        '
        Me.lblMemoTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblMemoTitle.Location = New System.Drawing.Point(362, 203)
        Me.lblMemoTitle.Name = "lblMemoTitle"
        Me.lblMemoTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblMemoTitle.TabIndex = 0
        Me.lblMemoTitle.Text = "メモ"
        Me.lblMemoTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblKenmeiHukumu
        '
        Me.lblKenmeiHukumu.AutoSize = True
        Me.lblKenmeiHukumu.Location = New System.Drawing.Point(596, 162)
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
        Me.txtMemo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtMemo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtMemo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtMemo.DropDown.AllowDrop = False
        Me.txtMemo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtMemo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtMemo.HighlightText = True
        Me.txtMemo.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtMemo.Location = New System.Drawing.Point(440, 203)
        Me.txtMemo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Size = New System.Drawing.Size(150, 19)
        Me.txtMemo.TabIndex = 14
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
        Me.txtKenmei.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtKenmei.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtKenmei.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKenmei.DropDown.AllowDrop = False
        Me.txtKenmei.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtKenmei.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtKenmei.HighlightText = True
        Me.txtKenmei.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtKenmei.Location = New System.Drawing.Point(440, 159)
        Me.txtKenmei.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKenmei.Name = "txtKenmei"
        Me.txtKenmei.Size = New System.Drawing.Size(150, 19)
        Me.txtKenmei.TabIndex = 12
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
        Me.txtGotantou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtGotantou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtGotantou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGotantou.DropDown.AllowDrop = False
        Me.txtGotantou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtGotantou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtGotantou.HighlightText = True
        Me.txtGotantou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtGotantou.Location = New System.Drawing.Point(84, 137)
        Me.txtGotantou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtGotantou.Name = "txtGotantou"
        Me.txtGotantou.Size = New System.Drawing.Size(150, 19)
        Me.txtGotantou.TabIndex = 10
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
        'txtNoukiYmdTo
        '
        Me.txtNoukiYmdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtNoukiYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNoukiYmdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtNoukiYmdTo.HighlightText = GrapeCity.Win.Editors.HighlightText.Partial
        Me.txtNoukiYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtNoukiYmdTo.Location = New System.Drawing.Point(211, 71)
        Me.txtNoukiYmdTo.Name = "txtNoukiYmdTo"
        Me.txtNoukiYmdTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ReplaceNull
        Me.txtNoukiYmdTo.orgMaxValue = "9999/12/31"
        Me.txtNoukiYmdTo.orgMinValue = "0001/01/01"
        Me.txtNoukiYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtNoukiYmdTo.Size = New System.Drawing.Size(99, 19)
        Me.txtNoukiYmdTo.TabIndex = 7
        Me.txtNoukiYmdTo.Value = New Date(2010, 7, 6, 6, 54, 36, 0)
        '
        'txtJyuNoFr
        '
        Me.txtJyuNoFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtJyuNoFr.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtJyuNoFr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disable
        Me.txtJyuNoFr.BackColor = System.Drawing.Color.White
        Me.txtJyuNoFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJyuNoFr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtJyuNoFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtJyuNoFr.ForeColor = System.Drawing.Color.Black
        Me.txtJyuNoFr.Format = "Aa9"
        Me.txtJyuNoFr.HighlightText = True
        Me.txtJyuNoFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJyuNoFr.Location = New System.Drawing.Point(84, 27)
        Me.txtJyuNoFr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtJyuNoFr.Name = "txtJyuNoFr"
        Me.txtJyuNoFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton11})
        Me.txtJyuNoFr.Size = New System.Drawing.Size(99, 19)
        Me.txtJyuNoFr.TabIndex = 1
        Me.txtJyuNoFr.Text = "123456789"
        '
        'DropDownButton11
        '
        Me.DropDownButton11.Name = "DropDownButton11"
        '
        'txtNoukiYmdFr
        '
        Me.txtNoukiYmdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtNoukiYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNoukiYmdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtNoukiYmdFr.HighlightText = GrapeCity.Win.Editors.HighlightText.Partial
        Me.txtNoukiYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtNoukiYmdFr.Location = New System.Drawing.Point(84, 71)
        Me.txtNoukiYmdFr.Name = "txtNoukiYmdFr"
        Me.txtNoukiYmdFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ReplaceNull
        Me.txtNoukiYmdFr.orgMaxValue = "9999/12/31"
        Me.txtNoukiYmdFr.orgMinValue = "0001/01/01"
        Me.txtNoukiYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtNoukiYmdFr.Size = New System.Drawing.Size(99, 19)
        Me.txtNoukiYmdFr.TabIndex = 6
        Me.txtNoukiYmdFr.Value = New Date(2010, 7, 6, 6, 54, 36, 0)
        '
        'txtJyuNoTo
        '
        Me.txtJyuNoTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtJyuNoTo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtJyuNoTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disable
        Me.txtJyuNoTo.BackColor = System.Drawing.Color.White
        Me.txtJyuNoTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJyuNoTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtJyuNoTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtJyuNoTo.ForeColor = System.Drawing.Color.Black
        Me.txtJyuNoTo.Format = "Aa9"
        Me.txtJyuNoTo.HighlightText = True
        Me.txtJyuNoTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJyuNoTo.Location = New System.Drawing.Point(211, 27)
        Me.txtJyuNoTo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtJyuNoTo.Name = "txtJyuNoTo"
        Me.txtJyuNoTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton12})
        Me.txtJyuNoTo.Size = New System.Drawing.Size(99, 19)
        Me.txtJyuNoTo.TabIndex = 2
        Me.txtJyuNoTo.Text = "123456789"
        '
        'DropDownButton12
        '
        Me.DropDownButton12.Name = "DropDownButton12"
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
        Me.cboJigyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.cboJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJigyou.DropDown.AllowResize = False
        Me.cboJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJigyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboJigyou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJigyou.ListHeaderPane.Visible = False
        Me.cboJigyou.Location = New System.Drawing.Point(84, 49)
        Me.cboJigyou.Name = "cboJigyou"
        Me.cboJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJigyou.Size = New System.Drawing.Size(126, 19)
        Me.cboJigyou.TabIndex = 3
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
        'txtTokskCd
        '
        Me.txtTokskCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtTokskCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disable
        Me.txtTokskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtTokskCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTokskCd.Format = "Aa9#"
        Me.txtTokskCd.HighlightText = True
        Me.txtTokskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskCd.Location = New System.Drawing.Point(84, 93)
        Me.txtTokskCd.MaxLength = 14
        Me.txtTokskCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskCd.Name = "txtTokskCd"
        Me.txtTokskCd.orgInvalidCdClear = True
        Me.txtTokskCd.orgLabelNm1 = Nothing
        Me.txtTokskCd.orgLabelNm2 = Nothing
        Me.txtTokskCd.orgLabelRm = Me.lblTokskRm
        Me.txtTokskCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtTokskCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtTokskCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtTokskCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtTokskCd.orgNeedKeyDownSansyo = True
        Me.txtTokskCd.orgNeedValidCheck = True
        Me.txtTokskCd.orgNeedZaikoYou = False
        Me.txtTokskCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTokskCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
        Me.txtTokskCd.Size = New System.Drawing.Size(126, 19)
        Me.txtTokskCd.TabIndex = 8
        Me.txtTokskCd.Text = "12345678901234"
        '
        'lblTokskRm
        '
        Me.lblTokskRm.AutoSize = True
        Me.lblTokskRm.Location = New System.Drawing.Point(210, 96)
        Me.lblTokskRm.Name = "lblTokskRm"
        Me.lblTokskRm.Size = New System.Drawing.Size(147, 13)
        Me.lblTokskRm.TabIndex = 8
        Me.lblTokskRm.Text = "得意先略名ＫＫＫＫＱ"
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
        'txtNounyuCd
        '
        Me.txtNounyuCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtNounyuCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disable
        Me.txtNounyuCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNounyuCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtNounyuCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtNounyuCd.Format = "Aa9#"
        Me.txtNounyuCd.HighlightText = True
        Me.txtNounyuCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtNounyuCd.Location = New System.Drawing.Point(84, 115)
        Me.txtNounyuCd.MaxLength = 14
        Me.txtNounyuCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtNounyuCd.Name = "txtNounyuCd"
        Me.txtNounyuCd.orgInvalidCdClear = True
        Me.txtNounyuCd.orgLabelNm1 = Nothing
        Me.txtNounyuCd.orgLabelNm2 = Nothing
        Me.txtNounyuCd.orgLabelRm = Me.lblNounyuRm
        Me.txtNounyuCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtNounyuCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtNounyuCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtNounyuCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtNounyuCd.orgNeedKeyDownSansyo = True
        Me.txtNounyuCd.orgNeedValidCheck = True
        Me.txtNounyuCd.orgNeedZaikoYou = False
        Me.txtNounyuCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtNounyuCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Nounyu
        Me.txtNounyuCd.Size = New System.Drawing.Size(126, 19)
        Me.txtNounyuCd.TabIndex = 9
        Me.txtNounyuCd.Text = "12345678901234"
        '
        'lblNounyuRm
        '
        Me.lblNounyuRm.AutoSize = True
        Me.lblNounyuRm.Location = New System.Drawing.Point(210, 118)
        Me.lblNounyuRm.Name = "lblNounyuRm"
        Me.lblNounyuRm.Size = New System.Drawing.Size(147, 13)
        Me.lblNounyuRm.TabIndex = 8
        Me.lblNounyuRm.Text = "納入先略名ＫＫＫＫＱ"
        '
        'txtBukaCd
        '
        Me.txtBukaCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtBukaCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disable
        Me.txtBukaCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBukaCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtBukaCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtBukaCd.Format = "Aa9#"
        Me.txtBukaCd.HighlightText = True
        Me.txtBukaCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtBukaCd.Location = New System.Drawing.Point(297, 49)
        Me.txtBukaCd.MaxLength = 4
        Me.txtBukaCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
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
        Me.txtBukaCd.TabIndex = 4
        Me.txtBukaCd.Text = "1234"
        '
        'txtTikuCd
        '
        Me.txtTikuCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtTikuCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disable
        Me.txtTikuCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTikuCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtTikuCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTikuCd.Format = "Aa9#"
        Me.txtTikuCd.HighlightText = True
        Me.txtTikuCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTikuCd.Location = New System.Drawing.Point(84, 159)
        Me.txtTikuCd.MaxLength = 4
        Me.txtTikuCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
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
        Me.txtTikuCd.TabIndex = 11
        Me.txtTikuCd.Text = "1234"
        '
        'txtTanCd
        '
        Me.txtTanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtTanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disable
        Me.txtTanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.None
        Me.txtTanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTanCd.Format = "Aa9#"
        Me.txtTanCd.HighlightText = True
        Me.txtTanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTanCd.Location = New System.Drawing.Point(522, 49)
        Me.txtTanCd.MaxLength = 4
        Me.txtTanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTanCd.Name = "txtTanCd"
        Me.txtTanCd.orgInvalidCdClear = True
        Me.txtTanCd.orgLabelNm1 = Nothing
        Me.txtTanCd.orgLabelNm2 = Nothing
        Me.txtTanCd.orgLabelRm = Me.lblTanRm
        Me.txtTanCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtTanCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtTanCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtTanCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtTanCd.orgNeedKeyDownSansyo = True
        Me.txtTanCd.orgNeedValidCheck = True
        Me.txtTanCd.orgNeedZaikoYou = False
        Me.txtTanCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTanCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtTanCd.Size = New System.Drawing.Size(55, 19)
        Me.txtTanCd.TabIndex = 5
        Me.txtTanCd.Text = "1234"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.pnlTab2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(767, 258)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "抜粋条件(明細情報)"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'pnlTab2
        '
        Me.pnlTab2.Controls.Add(Me.pnlChokuso)
        Me.pnlTab2.Controls.Add(Me.Label3)
        Me.pnlTab2.Controls.Add(Me.chkTekiyou)
        Me.pnlTab2.Controls.Add(Me.Label13)
        Me.pnlTab2.Controls.Add(Me.txtMeiNoukiTo)
        Me.pnlTab2.Controls.Add(Me.Label23)
        Me.pnlTab2.Controls.Add(Me.txtKinTo)
        Me.pnlTab2.Controls.Add(Me.cboDenkuRm)
        Me.pnlTab2.Controls.Add(Me.txtTankaTo)
        Me.pnlTab2.Controls.Add(Me.txtHinCdFr)
        Me.pnlTab2.Controls.Add(Me.txtInsuTo)
        Me.pnlTab2.Controls.Add(Me.txtHinCdTo)
        Me.pnlTab2.Controls.Add(Me.txtSirskCd)
        Me.pnlTab2.Controls.Add(Me.txtJurTo)
        Me.pnlTab2.Controls.Add(Me.txtSoukoCd)
        Me.pnlTab2.Controls.Add(Me.pnlMark)
        Me.pnlTab2.Controls.Add(Me.txtHinmei)
        Me.pnlTab2.Controls.Add(Me.Label55)
        Me.pnlTab2.Controls.Add(Me.txtKikaku)
        Me.pnlTab2.Controls.Add(Me.Label57)
        Me.pnlTab2.Controls.Add(Me.txtJurFr)
        Me.pnlTab2.Controls.Add(Me.lblMeiNoukiKara)
        Me.pnlTab2.Controls.Add(Me.Label33)
        Me.pnlTab2.Controls.Add(Me.cboHinSyuRm)
        Me.pnlTab2.Controls.Add(Me.Label79)
        Me.pnlTab2.Controls.Add(Me.txtInsuFr)
        Me.pnlTab2.Controls.Add(Me.Label78)
        Me.pnlTab2.Controls.Add(Me.txtTankaFr)
        Me.pnlTab2.Controls.Add(Me.txtKinFr)
        Me.pnlTab2.Controls.Add(Me.lblIriSurKara)
        Me.pnlTab2.Controls.Add(Me.txtMeiNoukiFr)
        Me.pnlTab2.Controls.Add(Me.Label73)
        Me.pnlTab2.Controls.Add(Me.txtBikou)
        Me.pnlTab2.Controls.Add(Me.Label56)
        Me.pnlTab2.Controls.Add(Me.Label24)
        Me.pnlTab2.Controls.Add(Me.lblSoukoNm)
        Me.pnlTab2.Controls.Add(Me.Label25)
        Me.pnlTab2.Controls.Add(Me.lblSirskRm)
        Me.pnlTab2.Controls.Add(Me.lblIriSurTitle)
        Me.pnlTab2.Controls.Add(Me.lblHinRmTo)
        Me.pnlTab2.Controls.Add(Me.lblHinRmFr)
        Me.pnlTab2.Controls.Add(Me.Label28)
        Me.pnlTab2.Controls.Add(Me.Label36)
        Me.pnlTab2.Controls.Add(Me.Label29)
        Me.pnlTab2.Controls.Add(Me.lblSirskTitle)
        Me.pnlTab2.Controls.Add(Me.lblMeiNoukiTitle)
        Me.pnlTab2.Controls.Add(Me.Label34)
        Me.pnlTab2.Controls.Add(Me.Label82)
        Me.pnlTab2.Controls.Add(Me.Label37)
        Me.pnlTab2.Controls.Add(Me.lblSoukoTitle)
        Me.pnlTab2.Controls.Add(Me.lblHinNm2Title)
        Me.pnlTab2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTab2.Location = New System.Drawing.Point(3, 3)
        Me.pnlTab2.Name = "pnlTab2"
        Me.pnlTab2.Size = New System.Drawing.Size(761, 252)
        Me.pnlTab2.TabIndex = 22
        '
        'pnlChokuso
        '
        Me.pnlChokuso.Controls.Add(Me.radChokusoAll)
        Me.pnlChokuso.Controls.Add(Me.radChokusoNasi)
        Me.pnlChokuso.Controls.Add(Me.radChokusoAri)
        Me.pnlChokuso.Location = New System.Drawing.Point(84, 190)
        Me.pnlChokuso.Name = "pnlChokuso"
        Me.pnlChokuso.Size = New System.Drawing.Size(229, 19)
        Me.pnlChokuso.TabIndex = 22
        '
        'radChokusoAll
        '
        Me.radChokusoAll.AutoSize = True
        Me.radChokusoAll.Location = New System.Drawing.Point(18, 1)
        Me.radChokusoAll.Name = "radChokusoAll"
        Me.radChokusoAll.Size = New System.Drawing.Size(53, 17)
        Me.radChokusoAll.TabIndex = 24
        Me.radChokusoAll.TabStop = True
        Me.radChokusoAll.Text = "全て"
        Me.radChokusoAll.UseVisualStyleBackColor = True
        '
        'radChokusoNasi
        '
        Me.radChokusoNasi.AutoSize = True
        Me.radChokusoNasi.Location = New System.Drawing.Point(156, 1)
        Me.radChokusoNasi.Name = "radChokusoNasi"
        Me.radChokusoNasi.Size = New System.Drawing.Size(53, 17)
        Me.radChokusoNasi.TabIndex = 26
        Me.radChokusoNasi.TabStop = True
        Me.radChokusoNasi.Text = "なし"
        Me.radChokusoNasi.UseVisualStyleBackColor = True
        '
        'radChokusoAri
        '
        Me.radChokusoAri.AutoSize = True
        Me.radChokusoAri.Location = New System.Drawing.Point(87, 1)
        Me.radChokusoAri.Name = "radChokusoAri"
        Me.radChokusoAri.Size = New System.Drawing.Size(53, 17)
        Me.radChokusoAri.TabIndex = 25
        Me.radChokusoAri.TabStop = True
        Me.radChokusoAri.Text = "あり"
        Me.radChokusoAri.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(7, 190)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 19)
        Me.Label3.TabIndex = 159
        Me.Label3.Text = "直送"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkTekiyou
        '
        Me.chkTekiyou.AutoSize = True
        Me.chkTekiyou.Location = New System.Drawing.Point(445, 194)
        Me.chkTekiyou.Name = "chkTekiyou"
        Me.chkTekiyou.Size = New System.Drawing.Size(138, 17)
        Me.chkTekiyou.TabIndex = 23
        Me.chkTekiyou.Text = "摘要行を出力する"
        Me.chkTekiyou.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(362, 192)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(78, 19)
        Me.Label13.TabIndex = 32
        Me.Label13.Text = "摘要行"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtMeiNoukiTo
        '
        Me.txtMeiNoukiTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtMeiNoukiTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtMeiNoukiTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtMeiNoukiTo.HighlightText = GrapeCity.Win.Editors.HighlightText.Partial
        Me.txtMeiNoukiTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMeiNoukiTo.Location = New System.Drawing.Point(211, 146)
    End Sub

End Class
