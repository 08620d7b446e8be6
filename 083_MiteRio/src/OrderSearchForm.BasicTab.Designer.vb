Partial Class OrderSearchForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 画面項目の定義を行ってます
    ''' </summary>
    ''' <remarks>画面の項目を作り変えた場合は再Generateしてください。
    ''' 但し、Generate後はこのメソッドに何も記述しないでください。
    ''' また、編集もしないでください(再Generate時に、Generate前の状態に戻ります)</remarks>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim CellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Me.spdOutputItem_Sheet2.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet2.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdOutputItem_Sheet2.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdOutputItem_Sheet2.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet2.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdOutputItem_Sheet2.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.ColumnHeader.AutoText = FarPoint.Win.Spread.HeaderAutoText.Numbers
        Me.spdOutputItem_Sheet2.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet2.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdOutputItem_Sheet2.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet2.ColumnHeader.DefaultStyle.Locked = False
        Me.spdOutputItem_Sheet2.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet2.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet2.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet2.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdOutputItem_Sheet2.DefaultStyle.CellType = CellType1
        Me.spdOutputItem_Sheet2.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet2.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spdOutputItem_Sheet2.DefaultStyle.Locked = True
        Me.spdOutputItem_Sheet2.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdOutputItem_Sheet2.DefaultStyle.Renderer = CellType1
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
        Me.btnMoveLeft.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMoveLeft.ForeColor = System.Drawing.Color.White
        Me.btnMoveLeft.Location = New System.Drawing.Point(165, 168)
        Me.btnMoveLeft.Name = "btnMoveLeft"
        Me.btnMoveLeft.Size = New System.Drawing.Size(151, 23)
        Me.btnMoveLeft.TabIndex = 2
        Me.btnMoveLeft.Text = "<　列を左へ移動(&L)"
        Me.btnMoveLeft.UseVisualStyleBackColor = False
        '
        'btnDelColumn
        '
        Me.btnDelColumn.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnDelColumn.ForeColor = System.Drawing.Color.White
        Me.btnDelColumn.Location = New System.Drawing.Point(603, 168)
        Me.btnDelColumn.Name = "btnDelColumn"
        Me.btnDelColumn.Size = New System.Drawing.Size(105, 23)
        Me.btnDelColumn.TabIndex = 5
        Me.btnDelColumn.Text = "列を削除(&K)"
        Me.btnDelColumn.UseVisualStyleBackColor = False
        '
        'btnAddColumn
        '
        Me.btnAddColumn.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnAddColumn.ForeColor = System.Drawing.Color.White
        Me.btnAddColumn.Location = New System.Drawing.Point(497, 168)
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
        Me.btnMoveRight.Location = New System.Drawing.Point(322, 168)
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
        Me.btnSelectOutput.Location = New System.Drawing.Point(18, 161)
        Me.btnSelectOutput.Name = "btnSelectOutput"
        Me.btnSelectOutput.Size = New System.Drawing.Size(131, 36)
        Me.btnSelectOutput.TabIndex = 1
        Me.btnSelectOutput.Text = "出力項目変更(&C)"
        Me.btnSelectOutput.UseVisualStyleBackColor = False
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.pnlTab2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(767, 254)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "抜粋条件(基本情報)"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'pnlTab2
        '
        Me.pnlTab2.Controls.Add(Me.pnlTorihiki)
        Me.pnlTab2.Controls.Add(Me.Label7)
        Me.pnlTab2.Controls.Add(Me.lblTokskTnoHukumu)
        Me.pnlTab2.Controls.Add(Me.Label11)
        Me.pnlTab2.Controls.Add(Me.Label10)
        Me.pnlTab2.Controls.Add(Me.chkKeijoOff)
        Me.pnlTab2.Controls.Add(Me.Label12)
        Me.pnlTab2.Controls.Add(Me.chkKeijoOn)
        Me.pnlTab2.Controls.Add(Me.txtDenNoFr)
        Me.pnlTab2.Controls.Add(Me.txtDenNoTo)
        Me.pnlTab2.Controls.Add(Me.Label6)
        Me.pnlTab2.Controls.Add(Me.Label15)
        Me.pnlTab2.Controls.Add(Me.Label16)
        Me.pnlTab2.Controls.Add(Me.Label8)
        Me.pnlTab2.Controls.Add(Me.lblInpmanRm)
        Me.pnlTab2.Controls.Add(Me.Label9)
        Me.pnlTab2.Controls.Add(Me.txtInpman)
        Me.pnlTab2.Controls.Add(Me.lblNounyuTitle)
        Me.pnlTab2.Controls.Add(Me.lblTekiyouHukumu)
        Me.pnlTab2.Controls.Add(Me.txtTekiyou)
        Me.pnlTab2.Controls.Add(Me.lblKenmeiTitle)
        Me.pnlTab2.Controls.Add(Me.lblMemoHukumu)
        Me.pnlTab2.Controls.Add(Me.lblMemoTitle)
        Me.pnlTab2.Controls.Add(Me.lblKenmeiHukumu)
        Me.pnlTab2.Controls.Add(Me.lblGotantouHukumu)
        Me.pnlTab2.Controls.Add(Me.lblGotantouTitle)
        Me.pnlTab2.Controls.Add(Me.txtMemo)
        Me.pnlTab2.Controls.Add(Me.lblTikuTitle)
        Me.pnlTab2.Controls.Add(Me.txtKenmei)
        Me.pnlTab2.Controls.Add(Me.lblTekiyouTitle)
        Me.pnlTab2.Controls.Add(Me.Label14)
        Me.pnlTab2.Controls.Add(Me.txtGotantou)
        Me.pnlTab2.Controls.Add(Me.txtSimeYmd)
        Me.pnlTab2.Controls.Add(Me.lblTanRm)
        Me.pnlTab2.Controls.Add(Me.cboJigyou)
        Me.pnlTab2.Controls.Add(Me.txtTikuNm)
        Me.pnlTab2.Controls.Add(Me.txtTokskCd)
        Me.pnlTab2.Controls.Add(Me.lblBukaRm)
        Me.pnlTab2.Controls.Add(Me.txtNounyuCd)
        Me.pnlTab2.Controls.Add(Me.lblNounyuRm)
        Me.pnlTab2.Controls.Add(Me.txtBukaCd)
        Me.pnlTab2.Controls.Add(Me.lblTokskRm)
        Me.pnlTab2.Controls.Add(Me.txtTikuCd)
        Me.pnlTab2.Controls.Add(Me.txtTanCd)
        Me.pnlTab2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTab2.Location = New System.Drawing.Point(3, 3)
        Me.pnlTab2.Name = "pnlTab2"
        Me.pnlTab2.Size = New System.Drawing.Size(761, 248)
        Me.pnlTab2.TabIndex = 2
        '
        'pnlTorihiki
        '
        Me.pnlTorihiki.Controls.Add(Me.radTorihikiAll)
        Me.pnlTorihiki.Controls.Add(Me.radTorihikiKake)
        Me.pnlTorihiki.Controls.Add(Me.radTorihikiCash)
        Me.pnlTorihiki.Location = New System.Drawing.Point(440, 194)
        Me.pnlTorihiki.Name = "pnlTorihiki"
        Me.pnlTorihiki.Size = New System.Drawing.Size(196, 19)
        Me.pnlTorihiki.TabIndex = 17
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
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(362, 194)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 19)
        Me.Label7.TabIndex = 31
        Me.Label7.Text = "取引対象"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTokskTnoHukumu
        '
        Me.lblTokskTnoHukumu.AutoSize = True
        Me.lblTokskTnoHukumu.Location = New System.Drawing.Point(597, 109)
        Me.lblTokskTnoHukumu.Name = "lblTokskTnoHukumu"
        Me.lblTokskTnoHukumu.Size = New System.Drawing.Size(49, 13)
        Me.lblTokskTnoHukumu.TabIndex = 29
        Me.lblTokskTnoHukumu.Text = "を含む"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(362, 18)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(77, 19)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "売上計上"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(7, 18)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(77, 19)
        Me.Label10.TabIndex = 23
        Me.Label10.Text = "伝票No"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkKeijoOff
        '
        Me.chkKeijoOff.AutoSize = True
        Me.chkKeijoOff.Location = New System.Drawing.Point(505, 20)
        Me.chkKeijoOff.Name = "chkKeijoOff"
        Me.chkKeijoOff.Size = New System.Drawing.Size(68, 17)
        Me.chkKeijoOff.TabIndex = 3
        Me.chkKeijoOff.Text = "未計上"
        Me.chkKeijoOff.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(187, 21)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(21, 13)
        Me.Label12.TabIndex = 28
        Me.Label12.Text = "～"
        '
        'chkKeijoOn
        '
        Me.chkKeijoOn.AutoSize = True
        Me.chkKeijoOn.Checked = True
        Me.chkKeijoOn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKeijoOn.Location = New System.Drawing.Point(445, 20)
        Me.chkKeijoOn.Name = "chkKeijoOn"
        Me.chkKeijoOn.Size = New System.Drawing.Size(54, 17)
        Me.chkKeijoOn.TabIndex = 2
        Me.chkKeijoOn.Text = "計上"
        Me.chkKeijoOn.UseVisualStyleBackColor = True
        '
        'txtDenNoFr
        '
        Me.txtDenNoFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.ReplaceToSpace
        Me.txtDenNoFr.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.ReplaceToSpace
        Me.txtDenNoFr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtDenNoFr.BackColor = System.Drawing.Color.White
        Me.txtDenNoFr.ContentAlignment = System.Drawing.ContentAlignment.TopRight
        Me.txtDenNoFr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDenNoFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.System
        Me.txtDenNoFr.ForeColor = System.Drawing.Color.Black
        Me.txtDenNoFr.Format = "9"
        Me.txtDenNoFr.HighlightText = True
        Me.txtDenNoFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenNoFr.Location = New System.Drawing.Point(84, 18)
        Me.txtDenNoFr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDenNoFr.Name = "txtDenNoFr"
        Me.txtDenNoFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton11})
        Me.txtDenNoFr.Size = New System.Drawing.Size(99, 19)
        Me.txtDenNoFr.TabIndex = 0
        Me.txtDenNoFr.Text = "123456789"
        '
        'DropDownButton11
        '
        Me.DropDownButton11.Name = "DropDownButton11"
        '
        'txtDenNoTo
        '
        Me.txtDenNoTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.ReplaceToSpace
        Me.txtDenNoTo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.ReplaceToSpace
        Me.txtDenNoTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtDenNoTo.BackColor = System.Drawing.Color.White
        Me.txtDenNoTo.ContentAlignment = System.Drawing.ContentAlignment.TopRight
        Me.txtDenNoTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDenNoTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.System
        Me.txtDenNoTo.ForeColor = System.Drawing.Color.Black
        Me.txtDenNoTo.Format = "9"
        Me.txtDenNoTo.HighlightText = True
        Me.txtDenNoTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenNoTo.Location = New System.Drawing.Point(211, 18)
        Me.txtDenNoTo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDenNoTo.Name = "txtDenNoTo"
        Me.txtDenNoTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton12})
        Me.txtDenNoTo.Size = New System.Drawing.Size(99, 19)
        Me.txtDenNoTo.TabIndex = 1
        Me.txtDenNoTo.Text = "123456789"
        '
        'DropDownButton12
        '
        Me.DropDownButton12.Name = "DropDownButton12"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(7, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(77, 19)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "事業所"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(444, 40)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(77, 19)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "担当者"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label16.Location = New System.Drawing.Point(223, 40)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(77, 19)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "部課"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(362, 62)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(77, 19)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "請求締日"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblInpmanRm
        '
        Me.lblInpmanRm.AutoSize = True
        Me.lblInpmanRm.Location = New System.Drawing.Point(143, 197)
        Me.lblInpmanRm.Name = "lblInpmanRm"
        Me.lblInpmanRm.Size = New System.Drawing.Size(77, 13)
        Me.lblInpmanRm.TabIndex = 17
        Me.lblInpmanRm.Text = "入力者略名"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(7, 62)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 19)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "得意先"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtInpman
        '
        Me.txtInpman.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.ReplaceToSpace
        Me.txtInpman.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtInpman.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtInpman.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtInpman.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.System
        Me.txtInpman.Format = "Aa9#"
        Me.txtInpman.HighlightText = True
        Me.txtInpman.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtInpman.Location = New System.Drawing.Point(84, 194)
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
        Me.txtInpman.TabIndex = 16
        Me.txtInpman.Text = "1234"
        '
        'lblNounyuTitle
        '
        Me.lblNounyuTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblNounyuTitle.Location = New System.Drawing.Point(7, 84)
        Me.lblNounyuTitle.Name = "lblNounyuTitle"
        Me.lblNounyuTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblNounyuTitle.TabIndex = 0
        Me.lblNounyuTitle.Text = "納入先"
        Me.lblNounyuTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTekiyouHukumu
        '
        Me.lblTekiyouHukumu.AutoSize = True
        Me.lblTekiyouHukumu.Location = New System.Drawing.Point(238, 175)
        Me.lblTekiyouHukumu.Name = "lblTekiyouHukumu"
        Me.lblTekiyouHukumu.Size = New System.Drawing.Size(49, 13)
        Me.lblTekiyouHukumu.TabIndex = 15
        Me.lblTekiyouHukumu.Text = "を含む"
        '
        'txtTekiyou
        '
        Me.txtTekiyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.ReplaceToSpace
        Me.txtTekiyou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.ReplaceToSpace
        Me.txtTekiyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTekiyou.DropDown.AllowDrop = False
        Me.txtTekiyou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTekiyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.System
        Me.txtTekiyou.HighlightText = True
        Me.txtTekiyou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTekiyou.Location = New System.Drawing.Point(84, 172)
        Me.txtTekiyou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTekiyou.Name = "txtTekiyou"
        Me.txtTekiyou.Size = New System.Drawing.Size(150, 19)
        Me.txtTekiyou.TabIndex = 14
        '
        'lblKenmeiTitle
        '
        Me.lblKenmeiTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblKenmeiTitle.Location = New System.Drawing.Point(362, 128)
        Me.lblKenmeiTitle.Name = "lblKenmeiTitle"
        Me.lblKenmeiTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblKenmeiTitle.TabIndex = 0
        Me.lblKenmeiTitle.Text = "件名"
        Me.lblKenmeiTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMemoHukumu
        '
        Me.lblMemoHukumu.AutoSize = True
        Me.lblMemoHukumu.Location = New System.Drawing.Point(596, 175)
        Me.lblMemoHukumu.Name = "lblMemoHukumu"
        Me.lblMemoHukumu.Size = New System.Drawing.Size(49, 13)
        Me.lblMemoHukumu.TabIndex = 13
        Me.lblMemoHukumu.Text = "を含む"
        '
        'lblMemoTitle
        '
        Me.lblMemoTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblMemoTitle.Location = New System.Drawing.Point(362, 172)
        Me.lblMemoTitle.Name = "lblMemoTitle"
        Me.lblMemoTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblMemoTitle.TabIndex = 0
        Me.lblMemoTitle.Text = "メモ"
        Me.lblMemoTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblKenmeiHukumu
        '
        Me.lblKenmeiHukumu.AutoSize = True
        Me.lblKenmeiHukumu.Location = New System.Drawing.Point(596, 131)
        Me.lblKenmeiHukumu.Name = "lblKenmeiHukumu"
        Me.lblKenmeiHukumu.Size = New System.Drawing.Size(49, 13)
        Me.lblKenmeiHukumu.TabIndex = 12
        Me.lblKenmeiHukumu.Text = "を含む"
        '
        'lblGotantouHukumu
        '
        Me.lblGotantouHukumu.AutoSize = True
        Me.lblGotantouHukumu.Location = New System.Drawing.Point(238, 109)
        Me.lblGotantouHukumu.Name = "lblGotantouHukumu"
        Me.lblGotantouHukumu.Size = New System.Drawing.Size(49, 13)
        Me.lblGotantouHukumu.TabIndex = 11
        Me.lblGotantouHukumu.Text = "を含む"
        '
        'lblGotantouTitle
        '
        Me.lblGotantouTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblGotantouTitle.Location = New System.Drawing.Point(7, 106)
        Me.lblGotantouTitle.Name = "lblGotantouTitle"
        Me.lblGotantouTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblGotantouTitle.TabIndex = 0
        Me.lblGotantouTitle.Text = "ご担当者"
        Me.lblGotantouTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtMemo
        '
        Me.txtMemo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.ReplaceToSpace
        Me.txtMemo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.ReplaceToSpace
        Me.txtMemo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtMemo.DropDown.AllowDrop = False
        Me.txtMemo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtMemo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.System
        Me.txtMemo.HighlightText = True
        Me.txtMemo.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtMemo.Location = New System.Drawing.Point(440, 172)
        Me.txtMemo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Size = New System.Drawing.Size(150, 19)
        Me.txtMemo.TabIndex = 15
        '
        'lblTikuTitle
        '
        Me.lblTikuTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTikuTitle.Location = New System.Drawing.Point(7, 128)
        Me.lblTikuTitle.Name = "lblTikuTitle"
        Me.lblTikuTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblTikuTitle.TabIndex = 0
        Me.lblTikuTitle.Text = "地区"
        Me.lblTikuTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKenmei
        '
        Me.txtKenmei.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.ReplaceToSpace
        Me.txtKenmei.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.ReplaceToSpace
        Me.txtKenmei.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKenmei.DropDown.AllowDrop = False
        Me.txtKenmei.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtKenmei.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.System
        Me.txtKenmei.HighlightText = True
        Me.txtKenmei.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtKenmei.Location = New System.Drawing.Point(440, 128)
        Me.txtKenmei.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKenmei.Name = "txtKenmei"
        Me.txtKenmei.Size = New System.Drawing.Size(150, 19)
        Me.txtKenmei.TabIndex = 13
        '
        'lblTekiyouTitle
        '
        Me.lblTekiyouTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTekiyouTitle.Location = New System.Drawing.Point(7, 172)
        Me.lblTekiyouTitle.Name = "lblTekiyouTitle"
        Me.lblTekiyouTitle.Size = New System.Drawing.Size(77, 19)
        Me.lblTekiyouTitle.TabIndex = 0
        Me.lblTekiyouTitle.Text = "摘要"
        Me.lblTekiyouTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(7, 194)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(77, 19)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "入力者"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtGotantou
        '
        Me.txtGotantou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.ReplaceToSpace
        Me.txtGotantou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.ReplaceToSpace
        Me.txtGotantou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtGotantou.DropDown.AllowDrop = False
        Me.txtGotantou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtGotantou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.System
        Me.txtGotantou.HighlightText = True
        Me.txtGotantou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtGotantou.Location = New System.Drawing.Point(84, 106)
        Me.txtGotantou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtGotantou.Name = "txtGotantou"
        Me.txtGotantou.Size = New System.Drawing.Size(150, 19)
        Me.txtGotantou.TabIndex = 10
        Me.txtGotantou.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtSimeYmd
        '
        Me.txtSimeYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.ReplaceToSpace
        Me.txtSimeYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSimeYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.System
        Me.txtSimeYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtSimeYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSimeYmd.Location = New System.Drawing.Point(440, 62)
        Me.txtSimeYmd.Name = "txtSimeYmd"
        Me.txtSimeYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Restore
        Me.txtSimeYmd.orgMaxValue = "9999/12/31"
        Me.txtSimeYmd.orgMinValue = "0001/01/01"
        Me.txtSimeYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtSimeYmd.Size = New System.Drawing.Size(99, 19)
        Me.txtSimeYmd.TabIndex = 8
        Me.txtSimeYmd.Value = New Date(2010, 7, 8, 18, 9, 13, 0)
        '
        'lblTanRm
        '
        Me.lblTanRm.AutoSize = True
        Me.lblTanRm.Location = New System.Drawing.Point(583, 43)
        Me.lblTanRm.Name = "lblTanRm"
        Me.lblTanRm.Size = New System.Drawing.Size(63, 13)
        Me.lblTanRm.TabIndex = 8
        Me.lblTanRm.Text = "担当略名"
        '
        'cboJigyou
        '
        Me.cboJigyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.ReplaceToSpace
        Me.cboJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJigyou.DropDown.AllowResize = False
        Me.cboJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJigyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.System
        Me.cboJigyou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJigyou.ListHeaderPane.Visible = False
        Me.cboJigyou.Location = New System.Drawing.Point(84, 40)
        Me.cboJigyou.Name = "cboJigyou"
        Me.cboJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJigyou.Size = New System.Drawing.Size(126, 19)
        Me.cboJigyou.TabIndex = 4
        '
        'txtTikuNm
        '
        Me.txtTikuNm.AutoSize = True
        Me.txtTikuNm.Location = New System.Drawing.Point(143, 131)
        Me.txtTikuNm.Name = "txtTikuNm"
        Me.txtTikuNm.Size = New System.Drawing.Size(49, 13)
        Me.txtTikuNm.TabIndex = 8
        Me.txtTikuNm.Text = "地区名"
        '
        'txtTokskCd
        '
        Me.txtTokskCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.ReplaceToSpace
        Me.txtTokskCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.System
        Me.txtTokskCd.Format = "Aa9#"
        Me.txtTokskCd.HighlightText = True
        Me.txtTokskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskCd.Location = New System.Drawing.Point(84, 62)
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
        Me.txtTokskCd.TabIndex = 7
        Me.txtTokskCd.Text = "12345678901234"
        '
        'lblTokskRm
        '
        Me.lblTokskRm.AutoSize = True
        Me.lblTokskRm.Location = New System.Drawing.Point(210, 65)
        Me.lblTokskRm.Name = "lblTokskRm"
        Me.lblTokskRm.Size = New System.Drawing.Size(147, 13)
        Me.lblTokskRm.TabIndex = 8
        Me.lblTokskRm.Text = "得意先略名ＫＫＫＫＱ"
        '
        'lblBukaRm
        '
        Me.lblBukaRm.AutoSize = True
        Me.lblBukaRm.Location = New System.Drawing.Point(358, 43)
        Me.lblBukaRm.Name = "lblBukaRm"
        Me.lblBukaRm.Size = New System.Drawing.Size(63, 13)
        Me.lblBukaRm.TabIndex = 8
        Me.lblBukaRm.Text = "部課略名"
        '
        'txtNounyuCd
        '
        Me.txtNounyuCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.ReplaceToSpace
        Me.txtNounyuCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtNounyuCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNounyuCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtNounyuCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.System
        Me.txtNounyuCd.Format = "Aa9#"
        Me.txtNounyuCd.HighlightText = True
        Me.txtNounyuCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtNounyuCd.Location = New System.Drawing.Point(84, 84)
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
        Me.lblNounyuRm.Location = New System.Drawing.Point(210, 87)
        Me.lblNounyuRm.Name = "lblNounyuRm"
        Me.lblNounyuRm.Size = New System.Drawing.Size(147, 13)
        Me.lblNounyuRm.TabIndex = 8
        Me.lblNounyuRm.Text = "納入先略名ＫＫＫＫＱ"
        '
        'txtBukaCd
        '
        Me.txtBukaCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.ReplaceToSpace
        Me.txtBukaCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtBukaCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBukaCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBukaCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.System
        Me.txtBukaCd.Format = "Aa9#"
        Me.txtBukaCd.HighlightText = True
        Me.txtBukaCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtBukaCd.Location = New System.Drawing.Point(297, 40)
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
        Me.txtBukaCd.TabIndex = 5
        Me.txtBukaCd.Text = "1234"
        '
        'txtTikuCd
        '
        Me.txtTikuCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.ReplaceToSpace
        Me.txtTikuCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTikuCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTikuCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTikuCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.System
        Me.txtTikuCd.Format = "Aa9#"
        Me.txtTikuCd.HighlightText = True
        Me.txtTikuCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTikuCd.Location = New System.Drawing.Point(84, 128)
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
        Me.txtTikuCd.TabIndex = 12
        Me.txtTikuCd.Text = "1234"
        '
        'txtTanCd
        '
        Me.txtTanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.ReplaceToSpace
        Me.txtTanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.System
        Me.txtTanCd.Format = "Aa9#"
        Me.txtTanCd.HighlightText = True
        Me.txtTanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTanCd.Location = New System.Drawing.Point(522, 40)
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
        Me.txtTanCd.TabIndex = 6
        Me.txtTanCd.Text = "1234"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.pnlTab3)
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(767, 254)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "抜粋条件(明細情報)"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'pnlTab3
        '
        Me.pnlTab3.Controls.Add(Me.pnlChokuso)
        Me.pnlTab3.Controls.Add(Me.Label3)
        Me.pnlTab3.Controls.Add(Me.txtSunpou2)
        Me.pnlTab3.Controls.Add(Me.Label31)
        Me.pnlTab3.Controls.Add(Me.txtSunpou1)
        Me.pnlTab3.Controls.Add(Me.Label32)
        Me.pnlTab3.Controls.Add(Me.chkTekiyou)
        Me.pnlTab3.Controls.Add(Me.Label13)
        Me.pnlTab3.Controls.Add(Me.lblJyuNoKara)
        Me.pnlTab3.Controls.Add(Me.lblJyuNoTitle)
        Me.pnlTab3.Controls.Add(Me.txtJyuNoFr)
        Me.pnlTab3.Controls.Add(Me.txtJyuNoTo)
        Me.pnlTab3.Controls.Add(Me.Label23)
        Me.pnlTab3.Controls.Add(Me.txtKinTo)
        Me.pnlTab3.Controls.Add(Me.cboDenkuRm)
        Me.pnlTab3.Controls.Add(Me.txtTankaTo)
        Me.pnlTab3.Controls.Add(Me.txtHinCdFr)
        Me.pnlTab3.Controls.Add(Me.txtInsuTo)
        Me.pnlTab3.Controls.Add(Me.txtJurTo)
        Me.pnlTab3.Controls.Add(Me.txtSirskCd)
        Me.pnlTab3.Controls.Add(Me.txtSoukoCd)
        Me.pnlTab3.Controls.Add(Me.pnlMark)
        Me.pnlTab3.Controls.Add(Me.Label55)
        Me.pnlTab3.Controls.Add(Me.txtKikaku)
        Me.pnlTab3.Controls.Add(Me.Label57)
        Me.pnlTab3.Controls.Add(Me.txtJurFr)
        Me.pnlTab3.Controls.Add(Me.Label33)
        Me.pnlTab3.Controls.Add(Me.cboHinSyuRm)
        Me.pnlTab3.Controls.Add(Me.Label79)
        Me.pnlTab3.Controls.Add(Me.txtInsuFr)
        Me.pnlTab3.Controls.Add(Me.Label78)
        Me.pnlTab3.Controls.Add(Me.txtTankaFr)
        Me.pnlTab3.Controls.Add(Me.lblCaseSurKara)
        Me.pnlTab3.Controls.Add(Me.txtKinFr)
        Me.pnlTab3.Controls.Add(Me.txtBikou)
        Me.pnlTab3.Controls.Add(Me.Label56)
        Me.pnlTab3.Controls.Add(Me.Label24)
        Me.pnlTab3.Controls.Add(Me.lblSoukoNm)
        Me.pnlTab3.Controls.Add(Me.Label25)
        Me.pnlTab3.Controls.Add(Me.lblSirskRm)
        Me.pnlTab3.Controls.Add(Me.lblCaseSurTitle)
        Me.pnlTab3.Controls.Add(Me.lblHinRmFr)
        Me.pnlTab3.Controls.Add(Me.Label28)
        Me.pnlTab3.Controls.Add(Me.Label36)
        Me.pnlTab3.Controls.Add(Me.Label29)
        Me.pnlTab3.Controls.Add(Me.lblSirskTitle)
        Me.pnlTab3.Controls.Add(Me.Label34)
        Me.pnlTab3.Controls.Add(Me.Label82)
        Me.pnlTab3.Controls.Add(Me.Label37)
        Me.pnlTab3.Controls.Add(Me.lblSoukoTitle)
        Me.pnlTab3.Controls.Add(Me.lblHinNm2Title)
        Me.pnlTab3.Controls.Add(Me.txtHinmei)
        Me.pnlTab3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTab3.Location = New System.Drawing.Point(3, 3)
        Me.pnlTab3.Name = "pnlTab3"
        Me.pnlTab3.Size = New System.Drawing.Size(761, 248)
        Me.pnlTab3.TabIndex = 3
        '
        'txtSunpou2
        '
        Me.txtSunpou2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.ReplaceToSpace
        Me.txtSunpou2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.System
        Me.txtSunpou2.HighlightText = True
        Me.txtSunpou2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou2.Location = New System.Drawing.Point(439, 101)
        Me.txtSunpou2.Name = "txtSunpou2"
        Me.txtSunpou2.orgDisableArrowKeys = False
        Me.txtSunpou2.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Restore
        Me.txtSunpou2.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou2.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou2.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton32})
        Me.txtSunpou2.Size = New System.Drawing.Size(99, 19)
        Me.txtSunpou2.Spin.AllowSpin = False
        Me.txtSunpou2.TabIndex = 8
        '
        'DropDownButton32
        '
        Me.DropDownButton32.Name = "DropDownButton32"
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label31.ForeColor = System.Drawing.Color.Black
        Me.Label31.Location = New System.Drawing.Point(362, 101)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(77, 19)
        Me.Label31.TabIndex = 155
        Me.Label31.Text = "寸法２"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou1
        '
        Me.txtSunpou1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.ReplaceToSpace
        Me.txtSunpou1.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.System
        Me.txtSunpou1.HighlightText = True
        Me.txtSunpou1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou1.Location = New System.Drawing.Point(84, 101)
        Me.txtSunpou1.Name = "txtSunpou1"
        Me.txtSunpou1.orgDisableArrowKeys = False
        Me.txtSunpou1.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Restore
        Me.txtSunpou1.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou1.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou1.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton31})
        Me.txtSunpou1.Size = New System.Drawing.Size(99, 19)
        Me.txtSunpou1.Spin.AllowSpin = False
        Me.txtSunpou1.TabIndex = 7
        '
        'DropDownButton31
        '
        Me.DropDownButton31.Name = "DropDownButton31"
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label32.ForeColor = System.Drawing.Color.Black
        Me.Label32.Location = New System.Drawing.Point(7, 101)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(77, 19)
        Me.Label32.TabIndex = 154
        Me.Label32.Text = "寸法１"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkTekiyou
        '
        Me.chkTekiyou.AutoSize = True
        Me.chkTekiyou.Location = New System.Drawing.Point(445, 213)
        Me.chkTekiyou.Name = "chkTekiyou"
        Me.chkTekiyou.Size = New System.Drawing.Size(138, 17)
        Me.chkTekiyou.TabIndex = 23
    End Sub

End Class
