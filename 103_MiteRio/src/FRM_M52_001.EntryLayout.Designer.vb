Partial Public Class FRM_M52_001
    Inherits MiteRio.FRM_COM01_001

#Region "50えのぐ"
    ' メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    ' Windows フォーム デザイナを使用して変更できます。  
    ' コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim si1 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType
        Dim si2 As FarPoint.Win.Spread.CellType.DateTimeCellType = New FarPoint.Win.Spread.CellType.DateTimeCellType
        Dim si3 As FarPoint.Win.Spread.CellType.DateTimeCellType = New FarPoint.Win.Spread.CellType.DateTimeCellType
        Me.spdMaster.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMaster.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Columns
        Me.spdMaster.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMaster_Sheet1})
        Me.spdMaster.Size = New System.Drawing.Size(891, 356)
        Me.spdMaster.TabIndex = 8
        Me.spdMaster.SetViewportLeftColumn(0, 0, 7)
        Me.spdMaster.SetActiveViewport(0, 0, -1)
        '
        'spdMaster_Sheet1
        '
        Me.spdMaster_Sheet1.Reset()
        Me.spdMaster_Sheet1.SheetName = "Bnr"
        Me.spdMaster_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMaster_Sheet1.ColumnCount = 503
        Me.spdMaster_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMaster_Sheet1.Cells.Get(0, 3).CellType = si1
        Me.spdMaster_Sheet1.Cells.Get(0, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spdMaster_Sheet1.Cells.Get(0, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.General
        Me.spdMaster_Sheet1.Cells.Get(0, 4).Value = 1234567
        Me.spdMaster_Sheet1.Cells.Get(0, 5).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        si2.Calendar = New System.Globalization.GregorianCalendar(System.Globalization.GregorianCalendarTypes.Localized)
        si2.CalendarSurroundingDaysColor = System.Drawing.SystemColors.GrayText
        si2.DateDefault = New Date(2007, 7, 11, 0, 22, 0, 0)
        si2.DateTimeFormat = FarPoint.Win.Spread.CellType.DateTimeFormat.ShortDateWithTime
        si2.MaximumTime = System.TimeSpan.Parse("23:59:59.9999999")
        si2.TimeDefault = New Date(2007, 7, 11, 0, 22, 0, 0)
        Me.spdMaster_Sheet1.Cells.Get(0, 6).CellType = si2
        Me.spdMaster_Sheet1.Cells.Get(0, 6).Value = New Date(70, 7, 11, 0, 22, 0, 0)
        si3.Calendar = New System.Globalization.GregorianCalendar(System.Globalization.GregorianCalendarTypes.Localized)
        si3.CalendarSurroundingDaysColor = System.Drawing.SystemColors.GrayText
        si3.DateDefault = New Date(2007, 7, 11, 0, 22, 0, 0)
        si3.DateTimeFormat = FarPoint.Win.Spread.CellType.DateTimeFormat.ShortDateWithTime
        si3.MaximumTime = System.TimeSpan.Parse("23:59:59.9999999")
        si3.TimeDefault = New Date(2007, 7, 11, 0, 22, 0, 0)
        Me.spdMaster_Sheet1.Cells.Get(0, 7).CellType = si3
        Me.spdMaster_Sheet1.Cells.Get(0, 7).Value = New Date(70, 7, 11, 0, 22, 0, 0)
        Me.spdMaster_Sheet1.Cells.Get(0, 8).Value = "ＫＫＫＫＱ"
        Me.spdMaster_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdMaster_Sheet1.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdMaster_Sheet1.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[Auto]
        Me.spdMaster_Sheet1.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "変更ﾌﾗｸﾞ"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "他データ登録件数"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "生産使用件数"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "削除"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "ｺｰﾄﾞ"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "名称"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "登録日時"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "更新日時"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "入力担当者"
        Me.spdMaster_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "更新回数"
        Me.spdMaster_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMaster_Sheet1.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMaster_Sheet1.ColumnHeader.Rows.Get(0).Height = 44.0!
        Me.spdMaster_Sheet1.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.Columns.Get(0).Label = "変更ﾌﾗｸﾞ"
        Me.spdMaster_Sheet1.Columns.Get(0).Width = 37.0!
        Me.spdMaster_Sheet1.Columns.Get(3).Label = "削除"
        Me.spdMaster_Sheet1.Columns.Get(3).Width = 37.0!
        Me.spdMaster_Sheet1.Columns.Get(5).Label = "名称"
        Me.spdMaster_Sheet1.Columns.Get(5).Width = 291.0!
        Me.spdMaster_Sheet1.Columns.Get(6).Label = "登録日時"
        Me.spdMaster_Sheet1.Columns.Get(6).Width = 118.0!
        Me.spdMaster_Sheet1.Columns.Get(7).Label = "更新日時"
        Me.spdMaster_Sheet1.Columns.Get(7).Width = 111.0!
        Me.spdMaster_Sheet1.Columns.Get(8).Label = "入力担当者"
        Me.spdMaster_Sheet1.Columns.Get(8).Width = 81.0!
        Me.spdMaster_Sheet1.Columns.Get(9).Label = "更新回数"
        Me.spdMaster_Sheet1.Columns.Get(9).Width = 43.0!
        Me.spdMaster_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMaster_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMaster_Sheet1.DefaultStyle.Locked = False
        Me.spdMaster_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.spdMaster_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMaster_Sheet1.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.spdMaster_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMaster_Sheet1.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.FrozenColumnCount = 7
        Me.spdMaster_Sheet1.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spdMaster_Sheet1.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.Protect = True
        Me.spdMaster_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdMaster_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMaster_Sheet1.RowHeader.Columns.Get(0).Width = 37.0!
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMaster_Sheet1.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMaster_Sheet1.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdMaster_Sheet1.SelectionForeColor = System.Drawing.Color.White
        Me.spdMaster_Sheet1.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMaster_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMaster_Sheet1.SheetCornerStyle.Locked = False
        Me.spdMaster_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMaster_Sheet1.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMaster_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdMaster_Sheet1.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMaster_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'pnlKobetu
        '
        Me.pnlKobetu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlKobetu.Controls.Add(Me.pnlKobetuBody)
        Me.pnlKobetu.Controls.Add(Me.Panel2)
        Me.pnlKobetu.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnlKobetu.Location = New System.Drawing.Point(19, 40)
        Me.pnlKobetu.Name = "pnlKobetu"
        Me.pnlKobetu.Size = New System.Drawing.Size(926, 570)
        Me.pnlKobetu.TabIndex = 0
        '
        'pnlKobetuBody
        '
        Me.pnlKobetuBody.AutoScroll = True
        Me.pnlKobetuBody.Controls.Add(Me.lblMetuke)
        Me.pnlKobetuBody.Controls.Add(Me.Label83)
        Me.pnlKobetuBody.Controls.Add(Me.txtHyoumenCd)
        Me.pnlKobetuBody.Controls.Add(Me.Label82)
        Me.pnlKobetuBody.Controls.Add(Me.lblHyoumen)
        Me.pnlKobetuBody.Controls.Add(Me.txtSunpou_4_Tani)
        Me.pnlKobetuBody.Controls.Add(Me.Label80)
        Me.pnlKobetuBody.Controls.Add(Me.txtSunpou_3_Tani)
        Me.pnlKobetuBody.Controls.Add(Me.lblSunpou3_Tani_Title)
        Me.pnlKobetuBody.Controls.Add(Me.txtSunpou_2_Tani)
        Me.pnlKobetuBody.Controls.Add(Me.Label78)
        Me.pnlKobetuBody.Controls.Add(Me.txtSunpou_1_Tani)
        Me.pnlKobetuBody.Controls.Add(Me.Label75)
        Me.pnlKobetuBody.Controls.Add(Me.chkKanseihinFl)
        Me.pnlKobetuBody.Controls.Add(Me.Label74)
        Me.pnlKobetuBody.Controls.Add(Me.txtBikou3)
        Me.pnlKobetuBody.Controls.Add(Me.Label68)
        Me.pnlKobetuBody.Controls.Add(Me.txtBikou2)
        Me.pnlKobetuBody.Controls.Add(Me.Label66)
        Me.pnlKobetuBody.Controls.Add(Me.txtBikou)
        Me.pnlKobetuBody.Controls.Add(Me.Label65)
        Me.pnlKobetuBody.Controls.Add(Me.cboHinSyuCdPrd)
        Me.pnlKobetuBody.Controls.Add(Me.Label13)
        Me.pnlKobetuBody.Controls.Add(Me.cboJigyou)
        Me.pnlKobetuBody.Controls.Add(Me.txtSunpou4)
        Me.pnlKobetuBody.Controls.Add(Me.txtSunpou3)
        Me.pnlKobetuBody.Controls.Add(Me.txtHinBnrCd6)
        Me.pnlKobetuBody.Controls.Add(Me.txtHinBnrCd5)
        Me.pnlKobetuBody.Controls.Add(Me.txtHinBnrCd4)
        Me.pnlKobetuBody.Controls.Add(Me.txtHinBnrCd3)
        Me.pnlKobetuBody.Controls.Add(Me.txtHinBnrCd2)
        Me.pnlKobetuBody.Controls.Add(Me.cboSurTaniNm)
        Me.pnlKobetuBody.Controls.Add(Me.txtHinBnrCd1)
        Me.pnlKobetuBody.Controls.Add(Me.txtNm2)
        Me.pnlKobetuBody.Controls.Add(Me.txtRm)
        Me.pnlKobetuBody.Controls.Add(Me.txtKeijouCd)
        Me.pnlKobetuBody.Controls.Add(Me.txtKousyuCd)
        Me.pnlKobetuBody.Controls.Add(Me.txtSunpou1)
        Me.pnlKobetuBody.Controls.Add(Me.txtTaniJur)
        Me.pnlKobetuBody.Controls.Add(Me.txtNm1)
        Me.pnlKobetuBody.Controls.Add(Me.txtKm)
        Me.pnlKobetuBody.Controls.Add(Me.Label64)
        Me.pnlKobetuBody.Controls.Add(Me.lblKeijouNm)
        Me.pnlKobetuBody.Controls.Add(Me.Label47)
        Me.pnlKobetuBody.Controls.Add(Me.lblKousyuNm)
        Me.pnlKobetuBody.Controls.Add(Me.chkSunpouInjiFL)
        Me.pnlKobetuBody.Controls.Add(Me.Panel3)
        Me.pnlKobetuBody.Controls.Add(Me.chkSyokeihiFl)
        Me.pnlKobetuBody.Controls.Add(Me.lblSyokeihiTitle)
        Me.pnlKobetuBody.Controls.Add(Me.pnlKobetu4_Kamoku)
        Me.pnlKobetuBody.Controls.Add(Me.cboJurHsuFl)
        Me.pnlKobetuBody.Controls.Add(Me.Label8)
        Me.pnlKobetuBody.Controls.Add(Me.Label51)
        Me.pnlKobetuBody.Controls.Add(Me.Label44)
        Me.pnlKobetuBody.Controls.Add(Me.Label37)
        Me.pnlKobetuBody.Controls.Add(Me.Label28)
        Me.pnlKobetuBody.Controls.Add(Me.lblTitolLotFl)
        Me.pnlKobetuBody.Controls.Add(Me.pnlLotFl)
        Me.pnlKobetuBody.Controls.Add(Me.Label54)
        Me.pnlKobetuBody.Controls.Add(Me.lblSunpou3_Title)
        Me.pnlKobetuBody.Controls.Add(Me.Label52)
        Me.pnlKobetuBody.Controls.Add(Me.txtSunpou2)
        Me.pnlKobetuBody.Controls.Add(Me.Label38)
        Me.pnlKobetuBody.Controls.Add(Me.lblJurEndsDay)
        Me.pnlKobetuBody.Controls.Add(Me.lblJurEnduDay)
        Me.pnlKobetuBody.Controls.Add(Me.cboGTankaKbn)
        Me.pnlKobetuBody.Controls.Add(Me.Label7)
        Me.pnlKobetuBody.Controls.Add(Me.cboTankaKbn)
        Me.pnlKobetuBody.Controls.Add(Me.Label49)
        Me.pnlKobetuBody.Controls.Add(Me.cboSurKanriKbn)
        Me.pnlKobetuBody.Controls.Add(Me.Label41)
        Me.pnlKobetuBody.Controls.Add(Me.lblHinBnrNm6)
        Me.pnlKobetuBody.Controls.Add(Me.lblHinBnrNm5)
        Me.pnlKobetuBody.Controls.Add(Me.lblHinBnrNm4)
        Me.pnlKobetuBody.Controls.Add(Me.lblHinBnr5)
        Me.pnlKobetuBody.Controls.Add(Me.lblHinBnr4)
        Me.pnlKobetuBody.Controls.Add(Me.lblHinBnr6)
        Me.pnlKobetuBody.Controls.Add(Me.lblHinBnr3)
        Me.pnlKobetuBody.Controls.Add(Me.lblHinBnrNm3)
        Me.pnlKobetuBody.Controls.Add(Me.lblHinBnr2)
        Me.pnlKobetuBody.Controls.Add(Me.lblHinBnrNm2)
        Me.pnlKobetuBody.Controls.Add(Me.lblJurEndsTnkNuki)
        Me.pnlKobetuBody.Controls.Add(Me.lblCnter)
        Me.pnlKobetuBody.Controls.Add(Me.lblSurEndsTnkNuki)
        Me.pnlKobetuBody.Controls.Add(Me.Label48)
        Me.pnlKobetuBody.Controls.Add(Me.lblJurEnduTnkNuki)
        Me.pnlKobetuBody.Controls.Add(Me.lblSurEnduTnkNuki)
        Me.pnlKobetuBody.Controls.Add(Me.Label35)
        Me.pnlKobetuBody.Controls.Add(Me.txtSirskCd)
        Me.pnlKobetuBody.Controls.Add(Me.lblSirskRm)
        Me.pnlKobetuBody.Controls.Add(Me.lblEndsDay)
        Me.pnlKobetuBody.Controls.Add(Me.lblEnduDay)
        Me.pnlKobetuBody.Controls.Add(Me.txtTokskCd)
        Me.pnlKobetuBody.Controls.Add(Me.lblTokskRm)
        Me.pnlKobetuBody.Controls.Add(Me.Label34)
        Me.pnlKobetuBody.Controls.Add(Me.Label20)
        Me.pnlKobetuBody.Controls.Add(Me.Label40)
        Me.pnlKobetuBody.Controls.Add(Me.Label39)
        Me.pnlKobetuBody.Controls.Add(Me.cboGenkaHou)
        Me.pnlKobetuBody.Controls.Add(Me.Label33)
        Me.pnlKobetuBody.Controls.Add(Me.cboTanaHou)
        Me.pnlKobetuBody.Controls.Add(Me.Label23)
        Me.pnlKobetuBody.Controls.Add(Me.cboKakerituYouhi)
        Me.pnlKobetuBody.Controls.Add(Me.Label10)
        Me.pnlKobetuBody.Controls.Add(Me.cboYoteiSurYouhi)
        Me.pnlKobetuBody.Controls.Add(Me.cboZaikoYouhi)
        Me.pnlKobetuBody.Controls.Add(Me.Label42)
        Me.pnlKobetuBody.Controls.Add(Me.Label5)
        Me.pnlKobetuBody.Controls.Add(Me.cboKngHsuFl)
        Me.pnlKobetuBody.Controls.Add(Me.cboHinSyuCdNsk)
        Me.pnlKobetuBody.Controls.Add(Me.Label32)
        Me.pnlKobetuBody.Controls.Add(Me.cboHinSyuCdUri)
        Me.pnlKobetuBody.Controls.Add(Me.Label31)
        Me.pnlKobetuBody.Controls.Add(Me.cboHinSyuCdJyu)
        Me.pnlKobetuBody.Controls.Add(Me.Label30)
        Me.pnlKobetuBody.Controls.Add(Me.cboHinSyuCdSir)
        Me.pnlKobetuBody.Controls.Add(Me.Label29)
        Me.pnlKobetuBody.Controls.Add(Me.cboHinSyuCdHtu)
        Me.pnlKobetuBody.Controls.Add(Me.cboKazeiSircd)
        Me.pnlKobetuBody.Controls.Add(Me.Label21)
        Me.pnlKobetuBody.Controls.Add(Me.cboKazeiUricd)
        Me.pnlKobetuBody.Controls.Add(Me.txtLeadTime)
        Me.pnlKobetuBody.Controls.Add(Me.txtYoteiSur)
        Me.pnlKobetuBody.Controls.Add(Me.Label16)
        Me.pnlKobetuBody.Controls.Add(Me.Label15)
        Me.pnlKobetuBody.Controls.Add(Me.txtHinKbn4)
        Me.pnlKobetuBody.Controls.Add(Me.txtHinKbn3)
        Me.pnlKobetuBody.Controls.Add(Me.txtHinKbn2)
        Me.pnlKobetuBody.Controls.Add(Me.txtHinKbn1)
        Me.pnlKobetuBody.Controls.Add(Me.Label12)
        Me.pnlKobetuBody.Controls.Add(Me.lblHinKbn5)
        Me.pnlKobetuBody.Controls.Add(Me.lblHinKbn4)
        Me.pnlKobetuBody.Controls.Add(Me.lblHinKbn3)
        Me.pnlKobetuBody.Controls.Add(Me.lblHinKbn2)
        Me.pnlKobetuBody.Controls.Add(Me.lblHinKbn1)
        Me.pnlKobetuBody.Controls.Add(Me.Label36)
        Me.pnlKobetuBody.Controls.Add(Me.lblHinBnr1)
        Me.pnlKobetuBody.Controls.Add(Me.Label14)
        Me.pnlKobetuBody.Controls.Add(Me.Label27)
        Me.pnlKobetuBody.Controls.Add(Me.Label22)
        Me.pnlKobetuBody.Controls.Add(Me.Label9)
        Me.pnlKobetuBody.Controls.Add(Me.Label46)
        Me.pnlKobetuBody.Controls.Add(Me.Label6)
        Me.pnlKobetuBody.Controls.Add(Me.lblKikakuTitle)
        Me.pnlKobetuBody.Controls.Add(Me.Label4)
        Me.pnlKobetuBody.Controls.Add(Me.Label43)
        Me.pnlKobetuBody.Controls.Add(Me.txtHinKbn5)
        Me.pnlKobetuBody.Controls.Add(Me.lblHinBnrNm1)
        Me.pnlKobetuBody.Controls.Add(Me.Label24)
        Me.pnlKobetuBody.Controls.Add(Me.Label18)
        Me.pnlKobetuBody.Controls.Add(Me.lblMntYmd)
        Me.pnlKobetuBody.Controls.Add(Me.lblInpman)
        Me.pnlKobetuBody.Controls.Add(Me.txtSurTaniNm)
        Me.pnlKobetuBody.Controls.Add(Me.Label2)
        Me.pnlKobetuBody.Controls.Add(Me.radSiyoOn)
        Me.pnlKobetuBody.Controls.Add(Me.radSiyoOff)
        Me.pnlKobetuBody.Location = New System.Drawing.Point(6, 40)
        Me.pnlKobetuBody.Name = "pnlKobetuBody"
        Me.pnlKobetuBody.Size = New System.Drawing.Size(915, 546)
        Me.pnlKobetuBody.TabIndex = 66
        '
        'lblMetuke
        '
        Me.lblMetuke.AutoSize = True
        Me.lblMetuke.Location = New System.Drawing.Point(95, 138)
        Me.lblMetuke.Name = "lblMetuke"
        Me.lblMetuke.Size = New System.Drawing.Size(49, 13)
        Me.lblMetuke.TabIndex = 256
        Me.lblMetuke.Text = "目付量"
        '
        'Label83
        '
        Me.Label83.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label83.ForeColor = System.Drawing.Color.Black
        Me.Label83.Location = New System.Drawing.Point(9, 135)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(80, 19)
        Me.Label83.TabIndex = 255
        Me.Label83.Text = "目付"
        Me.Label83.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHyoumenCd
        '
        Me.txtHyoumenCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHyoumenCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHyoumenCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHyoumenCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHyoumenCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHyoumenCd.Format = "Aa9#"
        Me.txtHyoumenCd.HighlightText = True
        Me.txtHyoumenCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHyoumenCd.Location = New System.Drawing.Point(88, 114)
        Me.txtHyoumenCd.MaxLength = 4
        Me.txtHyoumenCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtHyoumenCd.Name = "txtHyoumenCd"
        Me.txtHyoumenCd.orgInvalidCdClear = True
        Me.txtHyoumenCd.orgLabelNm1 = Me.lblHyoumen
        Me.txtHyoumenCd.orgLabelNm2 = Me.lblMetuke
        Me.txtHyoumenCd.orgLabelRm = Nothing
        Me.txtHyoumenCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHyoumenCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHyoumenCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHyoumenCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHyoumenCd.orgNeedKeyDownSansyo = True
        Me.txtHyoumenCd.orgNeedValidCheck = True
        Me.txtHyoumenCd.orgNeedZaikoYou = False
        Me.txtHyoumenCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHyoumenCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hyoumen
        Me.txtHyoumenCd.Size = New System.Drawing.Size(55, 19)
        Me.txtHyoumenCd.TabIndex = 16
        Me.txtHyoumenCd.Text = "1234"
        '
        'lblHyoumen
        '
        Me.lblHyoumen.AutoSize = True
        Me.lblHyoumen.Location = New System.Drawing.Point(145, 117)
        Me.lblHyoumen.Name = "lblHyoumen"
        Me.lblHyoumen.Size = New System.Drawing.Size(77, 13)
        Me.lblHyoumen.TabIndex = 253
        Me.lblHyoumen.Text = "表面処理名"
        '
        'Label82
        '
        Me.Label82.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label82.ForeColor = System.Drawing.Color.Black
        Me.Label82.Location = New System.Drawing.Point(9, 114)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(80, 19)
        Me.Label82.TabIndex = 254
        Me.Label82.Text = "表面処理"
        Me.Label82.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou_4_Tani
        '
        Me.txtSunpou_4_Tani.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou_4_Tani.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSunpou_4_Tani.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSunpou_4_Tani.DropDown.AllowDrop = False
        Me.txtSunpou_4_Tani.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSunpou_4_Tani.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSunpou_4_Tani.HighlightText = True
        Me.txtSunpou_4_Tani.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtSunpou_4_Tani.Location = New System.Drawing.Point(705, 72)
        Me.txtSunpou_4_Tani.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtSunpou_4_Tani.Name = "txtSunpou_4_Tani"
        Me.txtSunpou_4_Tani.Size = New System.Drawing.Size(63, 19)
        Me.txtSunpou_4_Tani.TabIndex = 13
        Me.txtSunpou_4_Tani.Text = "ＫＫＫ"
        '
        'Label80
        '
        Me.Label80.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label80.ForeColor = System.Drawing.Color.Black
        Me.Label80.Location = New System.Drawing.Point(626, 72)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(80, 19)
        Me.Label80.TabIndex = 250
        Me.Label80.Text = "長さ単位"
        Me.Label80.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou_3_Tani
        '
        Me.txtSunpou_3_Tani.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou_3_Tani.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSunpou_3_Tani.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSunpou_3_Tani.DropDown.AllowDrop = False
        Me.txtSunpou_3_Tani.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSunpou_3_Tani.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSunpou_3_Tani.HighlightText = True
        Me.txtSunpou_3_Tani.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtSunpou_3_Tani.Location = New System.Drawing.Point(510, 72)
        Me.txtSunpou_3_Tani.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtSunpou_3_Tani.Name = "txtSunpou_3_Tani"
        Me.txtSunpou_3_Tani.Size = New System.Drawing.Size(63, 19)
        Me.txtSunpou_3_Tani.TabIndex = 12
        Me.txtSunpou_3_Tani.Text = "ＫＫＫ"
        '
        'lblSunpou3_Tani_Title
        '
        Me.lblSunpou3_Tani_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSunpou3_Tani_Title.ForeColor = System.Drawing.Color.Black
        Me.lblSunpou3_Tani_Title.Location = New System.Drawing.Point(431, 72)
        Me.lblSunpou3_Tani_Title.Name = "lblSunpou3_Tani_Title"
        Me.lblSunpou3_Tani_Title.Size = New System.Drawing.Size(80, 19)
        Me.lblSunpou3_Tani_Title.TabIndex = 248
        Me.lblSunpou3_Tani_Title.Text = "寸法３単位"
        Me.lblSunpou3_Tani_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou_2_Tani
        '
        Me.txtSunpou_2_Tani.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou_2_Tani.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSunpou_2_Tani.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSunpou_2_Tani.DropDown.AllowDrop = False
        Me.txtSunpou_2_Tani.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSunpou_2_Tani.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSunpou_2_Tani.HighlightText = True
        Me.txtSunpou_2_Tani.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtSunpou_2_Tani.Location = New System.Drawing.Point(278, 72)
        Me.txtSunpou_2_Tani.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtSunpou_2_Tani.Name = "txtSunpou_2_Tani"
        Me.txtSunpou_2_Tani.Size = New System.Drawing.Size(63, 19)
        Me.txtSunpou_2_Tani.TabIndex = 11
        Me.txtSunpou_2_Tani.Text = "ＫＫＫ"
        '
        'Label78
        '
        Me.Label78.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label78.ForeColor = System.Drawing.Color.Black
        Me.Label78.Location = New System.Drawing.Point(199, 72)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(80, 19)
        Me.Label78.TabIndex = 246
        Me.Label78.Text = "寸法２単位"
        Me.Label78.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou_1_Tani
        '
        Me.txtSunpou_1_Tani.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou_1_Tani.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSunpou_1_Tani.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSunpou_1_Tani.DropDown.AllowDrop = False
        Me.txtSunpou_1_Tani.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSunpou_1_Tani.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSunpou_1_Tani.HighlightText = True
        Me.txtSunpou_1_Tani.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtSunpou_1_Tani.Location = New System.Drawing.Point(88, 72)
        Me.txtSunpou_1_Tani.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtSunpou_1_Tani.Name = "txtSunpou_1_Tani"
        Me.txtSunpou_1_Tani.Size = New System.Drawing.Size(63, 19)
        Me.txtSunpou_1_Tani.TabIndex = 10
        Me.txtSunpou_1_Tani.Text = "ＫＫＫ"
        '
        'Label75
        '
        Me.Label75.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label75.ForeColor = System.Drawing.Color.Black
        Me.Label75.Location = New System.Drawing.Point(9, 72)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(80, 19)
        Me.Label75.TabIndex = 244
        Me.Label75.Text = "寸法１単位"
        Me.Label75.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkKanseihinFl
        '
        Me.chkKanseihinFl.AutoSize = True
        Me.chkKanseihinFl.Location = New System.Drawing.Point(514, 138)
        Me.chkKanseihinFl.Name = "chkKanseihinFl"
        Me.chkKanseihinFl.Size = New System.Drawing.Size(96, 17)
        Me.chkKanseihinFl.TabIndex = 18
        Me.chkKanseihinFl.Text = "生産完成品"
        Me.chkKanseihinFl.UseVisualStyleBackColor = True
        '
        'Label74
        '
        Me.Label74.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label74.ForeColor = System.Drawing.Color.Black
        Me.Label74.Location = New System.Drawing.Point(431, 135)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(80, 19)
        Me.Label74.TabIndex = 243
        Me.Label74.Text = "完成品区分"
        Me.Label74.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtBikou3
        '
        Me.txtBikou3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtBikou3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtBikou3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou3.DropDown.AllowDrop = False
        Me.txtBikou3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBikou3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBikou3.HighlightText = True
        Me.txtBikou3.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou3.Location = New System.Drawing.Point(86, 529)
        Me.txtBikou3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtBikou3.Name = "txtBikou3"
        Me.txtBikou3.Size = New System.Drawing.Size(290, 19)
        Me.txtBikou3.TabIndex = 58
        Me.txtBikou3.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'Label68
        '
        Me.Label68.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label68.ForeColor = System.Drawing.Color.Black
        Me.Label68.Location = New System.Drawing.Point(9, 529)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(80, 19)
        Me.Label68.TabIndex = 242
        Me.Label68.Text = "備考3"
        Me.Label68.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtBikou2
        '
        Me.txtBikou2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtBikou2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtBikou2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou2.DropDown.AllowDrop = False
        Me.txtBikou2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBikou2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBikou2.HighlightText = True
        Me.txtBikou2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou2.Location = New System.Drawing.Point(477, 508)
        Me.txtBikou2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtBikou2.Name = "txtBikou2"
        Me.txtBikou2.Size = New System.Drawing.Size(290, 19)
        Me.txtBikou2.TabIndex = 57
        Me.txtBikou2.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'Label66
        '
        Me.Label66.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label66.ForeColor = System.Drawing.Color.Black
        Me.Label66.Location = New System.Drawing.Point(398, 508)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(80, 19)
        Me.Label66.TabIndex = 240
        Me.Label66.Text = "備考2"
        Me.Label66.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtBikou
        '
        Me.txtBikou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtBikou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtBikou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou.DropDown.AllowDrop = False
        Me.txtBikou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtBikou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBikou.HighlightText = True
        Me.txtBikou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou.Location = New System.Drawing.Point(86, 508)
        Me.txtBikou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtBikou.Name = "txtBikou"
        Me.txtBikou.Size = New System.Drawing.Size(290, 19)
        Me.txtBikou.TabIndex = 56
        Me.txtBikou.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'Label65
        '
        Me.Label65.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label65.ForeColor = System.Drawing.Color.Black
        Me.Label65.Location = New System.Drawing.Point(9, 508)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(80, 19)
        Me.Label65.TabIndex = 239
        Me.Label65.Text = "備考"
        Me.Label65.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboHinSyuCdPrd
        '
        Me.cboHinSyuCdPrd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboHinSyuCdPrd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboHinSyuCdPrd.DropDown.AllowResize = False
        Me.cboHinSyuCdPrd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHinSyuCdPrd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboHinSyuCdPrd.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboHinSyuCdPrd.ListHeaderPane.Visible = False
        Me.cboHinSyuCdPrd.Location = New System.Drawing.Point(767, 261)
        Me.cboHinSyuCdPrd.Name = "cboHinSyuCdPrd"
        Me.cboHinSyuCdPrd.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboHinSyuCdPrd.Size = New System.Drawing.Size(62, 19)
        Me.cboHinSyuCdPrd.TabIndex = 35
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(716, 261)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(55, 19)
        Me.Label13.TabIndex = 238
        Me.Label13.Text = "生産"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboJigyou
        '
        Me.cboJigyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJigyou.DropDown.AllowResize = False
        Me.cboJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJigyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboJigyou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJigyou.ListHeaderPane.Visible = False
        Me.cboJigyou.Location = New System.Drawing.Point(86, 240)
        Me.cboJigyou.Name = "cboJigyou"
        Me.cboJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJigyou.Size = New System.Drawing.Size(130, 19)
        Me.cboJigyou.TabIndex = 29
        '
        'txtSunpou4
        '
        Me.txtSunpou4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou4.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou4.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou4.Fields.DecimalPart.MinDigits = 2
        Me.txtSunpou4.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.txtSunpou4.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou4.Fields.IntegerPart.MinDigits = 1
        Me.txtSunpou4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSunpou4.HighlightText = True
        Me.txtSunpou4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou4.Location = New System.Drawing.Point(706, 51)
        Me.txtSunpou4.Name = "txtSunpou4"
        Me.txtSunpou4.orgDisableArrowKeys = False
        Me.txtSunpou4.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ResetText
        Me.txtSunpou4.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou4.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou4.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton34})
        Me.txtSunpou4.Size = New System.Drawing.Size(99, 19)
        Me.txtSunpou4.Spin.AllowSpin = False
        Me.txtSunpou4.TabIndex = 9
        '
        'DropDownButton34
        '
        Me.DropDownButton34.Name = "DropDownButton34"
        '
        'txtSunpou3
        '
        Me.txtSunpou3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou3.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou3.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou3.Fields.DecimalPart.MinDigits = 2
        Me.txtSunpou3.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.txtSunpou3.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou3.Fields.IntegerPart.MinDigits = 1
        Me.txtSunpou3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSunpou3.HighlightText = True
        Me.txtSunpou3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou3.Location = New System.Drawing.Point(510, 51)
        Me.txtSunpou3.Name = "txtSunpou3"
        Me.txtSunpou3.orgDisableArrowKeys = False
        Me.txtSunpou3.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.ResetText
        Me.txtSunpou3.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou3.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou3.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton33})
        Me.txtSunpou3.Size = New System.Drawing.Size(99, 19)
        Me.txtSunpou3.Spin.AllowSpin = False
        Me.txtSunpou3.TabIndex = 8
        '
        'DropDownButton33
        '
        Me.DropDownButton33.Name = "DropDownButton33"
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
        Me.txtHinBnrCd6.Location = New System.Drawing.Point(562, 200)
        Me.txtHinBnrCd6.MaxLength = 4
        Me.txtHinBnrCd6.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtHinBnrCd6.Name = "txtHinBnrCd6"
        Me.txtHinBnrCd6.orgInvalidCdClear = True
        Me.txtHinBnrCd6.orgLabelNm1 = Nothing
        Me.txtHinBnrCd6.orgLabelNm2 = Nothing
        Me.txtHinBnrCd6.orgLabelRm = Me.lblHinBnrNm6
        Me.txtHinBnrCd6.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd6.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd6.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd6.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd6.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd6.orgNeedValidCheck = True
        Me.txtHinBnrCd6.orgNeedZaikoYou = False
        Me.txtHinBnrCd6.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtHinBnrCd6.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.HinBnr6
        Me.txtHinBnrCd6.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd6.TabIndex = 26
        Me.txtHinBnrCd6.Text = "1234"
        '
        'lblHinBnrNm6
        '
        Me.lblHinBnrNm6.AutoSize = True
        Me.lblHinBnrNm6.Location = New System.Drawing.Point(617, 204)
        Me.lblHinBnrNm6.Name = "lblHinBnrNm6"
        Me.lblHinBnrNm6.Size = New System.Drawing.Size(77, 13)
        Me.lblHinBnrNm6.TabIndex = 166
        Me.lblHinBnrNm6.Text = "商品分類名"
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
        Me.txtHinBnrCd5.Location = New System.Drawing.Point(318, 199)
        Me.txtHinBnrCd5.MaxLength = 4
        Me.txtHinBnrCd5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtHinBnrCd5.Name = "txtHinBnrCd5"
        Me.txtHinBnrCd5.orgInvalidCdClear = True
        Me.txtHinBnrCd5.orgLabelNm1 = Nothing
        Me.txtHinBnrCd5.orgLabelNm2 = Nothing
        Me.txtHinBnrCd5.orgLabelRm = Me.lblHinBnrNm5
        Me.txtHinBnrCd5.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd5.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd5.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd5.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd5.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd5.orgNeedValidCheck = True
        Me.txtHinBnrCd5.orgNeedZaikoYou = False
        Me.txtHinBnrCd5.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtHinBnrCd5.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.HinBnr5
        Me.txtHinBnrCd5.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd5.TabIndex = 25
        Me.txtHinBnrCd5.Text = "1234"
        '
        'lblHinBnrNm5
        '
        Me.lblHinBnrNm5.AutoSize = True
        Me.lblHinBnrNm5.Location = New System.Drawing.Point(373, 203)
        Me.lblHinBnrNm5.Name = "lblHinBnrNm5"
        Me.lblHinBnrNm5.Size = New System.Drawing.Size(77, 13)
        Me.lblHinBnrNm5.TabIndex = 165
        Me.lblHinBnrNm5.Text = "商品分類名"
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
        Me.txtHinBnrCd4.Location = New System.Drawing.Point(86, 198)
        Me.txtHinBnrCd4.MaxLength = 4
        Me.txtHinBnrCd4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtHinBnrCd4.Name = "txtHinBnrCd4"
        Me.txtHinBnrCd4.orgInvalidCdClear = True
        Me.txtHinBnrCd4.orgLabelNm1 = Nothing
        Me.txtHinBnrCd4.orgLabelNm2 = Nothing
        Me.txtHinBnrCd4.orgLabelRm = Me.lblHinBnrNm4
        Me.txtHinBnrCd4.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd4.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd4.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd4.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd4.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd4.orgNeedValidCheck = True
        Me.txtHinBnrCd4.orgNeedZaikoYou = False
        Me.txtHinBnrCd4.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtHinBnrCd4.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.HinBnr4
        Me.txtHinBnrCd4.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd4.TabIndex = 24
        Me.txtHinBnrCd4.Text = "1234"
        '
        'lblHinBnrNm4
        '
        Me.lblHinBnrNm4.AutoSize = True
        Me.lblHinBnrNm4.Location = New System.Drawing.Point(139, 202)
        Me.lblHinBnrNm4.Name = "lblHinBnrNm4"
        Me.lblHinBnrNm4.Size = New System.Drawing.Size(77, 13)
    End Sub
#End Region

End Class
