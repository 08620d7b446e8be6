Partial Class OutputItemForm
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim TextCellType3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType4 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim TextCellType5 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        '
        'spdOutputItem_Sheet1
        '
        CType(Me.spdOutputItem_Sheet1.RowHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.spdOutputItem_Sheet1.RowHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Black
        CType(Me.spdOutputItem_Sheet1.RowHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdOutputItem_Sheet1.RowHeader.DefaultStyle.Parent = "RowHeaderDefault"
        Me.spdOutputItem_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spdOutputItem_Sheet1.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        CType(Me.spdOutputItem_Sheet1.RowHeader.Rows.Default, FarPoint.Win.Spread.Row).VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spdOutputItem_Sheet1.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.RowHeader.Visible = False
        Me.spdOutputItem_Sheet1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdOutputItem_Sheet1.SelectionForeColor = System.Drawing.Color.White
        Me.spdOutputItem_Sheet1.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        CType(Me.spdOutputItem_Sheet1.SheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.spdOutputItem_Sheet1.SheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Black
        CType(Me.spdOutputItem_Sheet1.SheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdOutputItem_Sheet1.SheetCornerStyle.Parent = "CornerDefault"
        Me.spdOutputItem_Sheet1.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdOutputItem_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spdOutputItem_Sheet1.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet1.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(108, Byte), Integer), CType(CType(108, Byte), Integer), CType(CType(108, Byte), Integer)))
        Me.spdOutputItem_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'spdOutputItem_Sheet2
        '
        Me.spdOutputItem_Sheet2.Reset()
        Me.spdOutputItem_Sheet2.SheetName = "Sheet2"
        Me.spdOutputItem_Sheet2.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdOutputItem_Sheet2.ColumnCount = 1
        Me.spdOutputItem_Sheet2.RowCount = 2
        Me.spdOutputItem_Sheet2.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        CType(Me.spdOutputItem_Sheet2.ColumnFooter.Columns.Default, FarPoint.Win.Spread.Column).VisualStyles = FarPoint.Win.VisualStyles.Auto
        CType(Me.spdOutputItem_Sheet2.ColumnFooter.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.Empty
        CType(Me.spdOutputItem_Sheet2.ColumnFooter.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Empty
        CType(Me.spdOutputItem_Sheet2.ColumnFooter.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdOutputItem_Sheet2.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet2.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet2.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        CType(Me.spdOutputItem_Sheet2.ColumnFooter.Rows.Default, FarPoint.Win.Spread.Row).VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet2.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        CType(Me.spdOutputItem_Sheet2.ColumnFooterSheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.Empty
        CType(Me.spdOutputItem_Sheet2.ColumnFooterSheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Empty
        CType(Me.spdOutputItem_Sheet2.ColumnFooterSheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdOutputItem_Sheet2.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet2.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet2.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.ColumnHeader.AutoText = FarPoint.Win.Spread.HeaderAutoText.Blank
        CType(Me.spdOutputItem_Sheet2.ColumnHeader.Columns.Default, FarPoint.Win.Spread.Column).VisualStyles = FarPoint.Win.VisualStyles.[Off]
        CType(Me.spdOutputItem_Sheet2.ColumnHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.spdOutputItem_Sheet2.ColumnHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Black
        CType(Me.spdOutputItem_Sheet2.ColumnHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdOutputItem_Sheet2.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet2.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spdOutputItem_Sheet2.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        CType(Me.spdOutputItem_Sheet2.ColumnHeader.Rows.Default, FarPoint.Win.Spread.Row).VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spdOutputItem_Sheet2.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        CType(Me.spdOutputItem_Sheet2.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.White
        Me.spdOutputItem_Sheet2.DefaultStyle.CellType = TextCellType3
        CType(Me.spdOutputItem_Sheet2.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet2.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        CType(Me.spdOutputItem_Sheet2.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = True
        Me.spdOutputItem_Sheet2.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdOutputItem_Sheet2.DefaultStyle.Renderer = TextCellType3
        Me.spdOutputItem_Sheet2.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        CType(Me.spdOutputItem_Sheet2.FilterBar.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.Empty
        CType(Me.spdOutputItem_Sheet2.FilterBar.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Empty
        CType(Me.spdOutputItem_Sheet2.FilterBar.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdOutputItem_Sheet2.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdOutputItem_Sheet2.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet2.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        CType(Me.spdOutputItem_Sheet2.FilterBarHeaderStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.Empty
        CType(Me.spdOutputItem_Sheet2.FilterBarHeaderStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Empty
        CType(Me.spdOutputItem_Sheet2.FilterBarHeaderStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdOutputItem_Sheet2.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdOutputItem_Sheet2.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet2.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.GrayAreaBackColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.spdOutputItem_Sheet2.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.Protect = True
        CType(Me.spdOutputItem_Sheet2.RowHeader.Columns.Default, FarPoint.Win.Spread.Column).Resizable = False
        CType(Me.spdOutputItem_Sheet2.RowHeader.Columns.Default, FarPoint.Win.Spread.Column).VisualStyles = FarPoint.Win.VisualStyles.[Off]
        CType(Me.spdOutputItem_Sheet2.RowHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.spdOutputItem_Sheet2.RowHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Black
        CType(Me.spdOutputItem_Sheet2.RowHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdOutputItem_Sheet2.RowHeader.DefaultStyle.Parent = "RowHeaderDefault"
        Me.spdOutputItem_Sheet2.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spdOutputItem_Sheet2.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        CType(Me.spdOutputItem_Sheet2.RowHeader.Rows.Default, FarPoint.Win.Spread.Row).VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spdOutputItem_Sheet2.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.RowHeader.Visible = False
        Me.spdOutputItem_Sheet2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdOutputItem_Sheet2.SelectionForeColor = System.Drawing.Color.White
        Me.spdOutputItem_Sheet2.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        CType(Me.spdOutputItem_Sheet2.SheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.spdOutputItem_Sheet2.SheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Black
        CType(Me.spdOutputItem_Sheet2.SheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdOutputItem_Sheet2.SheetCornerStyle.Parent = "CornerDefault"
        Me.spdOutputItem_Sheet2.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdOutputItem_Sheet2.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spdOutputItem_Sheet2.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet2.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'spdOutputItem_Sheet3
        '
        Me.spdOutputItem_Sheet3.Reset()
        Me.spdOutputItem_Sheet3.SheetName = "Sheet3"
        Me.spdOutputItem_Sheet3.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdOutputItem_Sheet3.ColumnCount = 1
        Me.spdOutputItem_Sheet3.RowCount = 3
        CType(Me.spdOutputItem_Sheet3.ColumnFooter.Columns.Default, FarPoint.Win.Spread.Column).VisualStyles = FarPoint.Win.VisualStyles.Auto
        CType(Me.spdOutputItem_Sheet3.ColumnFooter.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.Empty
        CType(Me.spdOutputItem_Sheet3.ColumnFooter.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Empty
        CType(Me.spdOutputItem_Sheet3.ColumnFooter.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdOutputItem_Sheet3.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet3.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet3.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        CType(Me.spdOutputItem_Sheet3.ColumnFooter.Rows.Default, FarPoint.Win.Spread.Row).VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet3.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet3.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        CType(Me.spdOutputItem_Sheet3.ColumnFooterSheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.Empty
        CType(Me.spdOutputItem_Sheet3.ColumnFooterSheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Empty
        CType(Me.spdOutputItem_Sheet3.ColumnFooterSheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdOutputItem_Sheet3.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet3.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet3.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet3.ColumnHeader.AutoText = FarPoint.Win.Spread.HeaderAutoText.Blank
        CType(Me.spdOutputItem_Sheet3.ColumnHeader.Columns.Default, FarPoint.Win.Spread.Column).VisualStyles = FarPoint.Win.VisualStyles.[Off]
        CType(Me.spdOutputItem_Sheet3.ColumnHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.spdOutputItem_Sheet3.ColumnHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Black
        CType(Me.spdOutputItem_Sheet3.ColumnHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdOutputItem_Sheet3.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet3.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spdOutputItem_Sheet3.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        CType(Me.spdOutputItem_Sheet3.ColumnHeader.Rows.Default, FarPoint.Win.Spread.Row).VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spdOutputItem_Sheet3.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        CType(Me.spdOutputItem_Sheet3.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.White
        Me.spdOutputItem_Sheet3.DefaultStyle.CellType = TextCellType4
        CType(Me.spdOutputItem_Sheet3.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet3.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        CType(Me.spdOutputItem_Sheet3.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = True
        Me.spdOutputItem_Sheet3.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdOutputItem_Sheet3.DefaultStyle.Renderer = TextCellType4
        Me.spdOutputItem_Sheet3.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        CType(Me.spdOutputItem_Sheet3.FilterBar.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.Empty
        CType(Me.spdOutputItem_Sheet3.FilterBar.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Empty
        CType(Me.spdOutputItem_Sheet3.FilterBar.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdOutputItem_Sheet3.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdOutputItem_Sheet3.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet3.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet3.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet3.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        CType(Me.spdOutputItem_Sheet3.FilterBarHeaderStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.Empty
        CType(Me.spdOutputItem_Sheet3.FilterBarHeaderStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Empty
        CType(Me.spdOutputItem_Sheet3.FilterBarHeaderStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdOutputItem_Sheet3.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdOutputItem_Sheet3.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet3.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet3.GrayAreaBackColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.spdOutputItem_Sheet3.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet3.Protect = True
        CType(Me.spdOutputItem_Sheet3.RowHeader.Columns.Default, FarPoint.Win.Spread.Column).Resizable = False
        CType(Me.spdOutputItem_Sheet3.RowHeader.Columns.Default, FarPoint.Win.Spread.Column).VisualStyles = FarPoint.Win.VisualStyles.[Off]
        CType(Me.spdOutputItem_Sheet3.RowHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.spdOutputItem_Sheet3.RowHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Black
        CType(Me.spdOutputItem_Sheet3.RowHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdOutputItem_Sheet3.RowHeader.DefaultStyle.Parent = "RowHeaderDefault"
        Me.spdOutputItem_Sheet3.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spdOutputItem_Sheet3.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        CType(Me.spdOutputItem_Sheet3.RowHeader.Rows.Default, FarPoint.Win.Spread.Row).VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spdOutputItem_Sheet3.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet3.RowHeader.Visible = False
        Me.spdOutputItem_Sheet3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdOutputItem_Sheet3.SelectionForeColor = System.Drawing.Color.White
        Me.spdOutputItem_Sheet3.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        CType(Me.spdOutputItem_Sheet3.SheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.spdOutputItem_Sheet3.SheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Black
        CType(Me.spdOutputItem_Sheet3.SheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdOutputItem_Sheet3.SheetCornerStyle.Parent = "CornerDefault"
        Me.spdOutputItem_Sheet3.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdOutputItem_Sheet3.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spdOutputItem_Sheet3.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet3.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet3.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'spdOutputItem_Sheet4
        '
        Me.spdOutputItem_Sheet4.Reset()
        Me.spdOutputItem_Sheet4.SheetName = "Sheet4"
        Me.spdOutputItem_Sheet4.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdOutputItem_Sheet4.ColumnCount = 1
        Me.spdOutputItem_Sheet4.RowCount = 4
        Me.spdOutputItem_Sheet4.ActiveRowIndex = 1
        CType(Me.spdOutputItem_Sheet4.ColumnFooter.Columns.Default, FarPoint.Win.Spread.Column).VisualStyles = FarPoint.Win.VisualStyles.Auto
        CType(Me.spdOutputItem_Sheet4.ColumnFooter.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.Empty
        CType(Me.spdOutputItem_Sheet4.ColumnFooter.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Empty
        CType(Me.spdOutputItem_Sheet4.ColumnFooter.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdOutputItem_Sheet4.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet4.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet4.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        CType(Me.spdOutputItem_Sheet4.ColumnFooter.Rows.Default, FarPoint.Win.Spread.Row).VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet4.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet4.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        CType(Me.spdOutputItem_Sheet4.ColumnFooterSheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.Empty
        CType(Me.spdOutputItem_Sheet4.ColumnFooterSheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Empty
        CType(Me.spdOutputItem_Sheet4.ColumnFooterSheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdOutputItem_Sheet4.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet4.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet4.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet4.ColumnHeader.AutoText = FarPoint.Win.Spread.HeaderAutoText.Blank
        CType(Me.spdOutputItem_Sheet4.ColumnHeader.Columns.Default, FarPoint.Win.Spread.Column).VisualStyles = FarPoint.Win.VisualStyles.[Off]
        CType(Me.spdOutputItem_Sheet4.ColumnHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.spdOutputItem_Sheet4.ColumnHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Black
        CType(Me.spdOutputItem_Sheet4.ColumnHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdOutputItem_Sheet4.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdOutputItem_Sheet4.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spdOutputItem_Sheet4.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        CType(Me.spdOutputItem_Sheet4.ColumnHeader.Rows.Default, FarPoint.Win.Spread.Row).VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spdOutputItem_Sheet4.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        CType(Me.spdOutputItem_Sheet4.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.White
        Me.spdOutputItem_Sheet4.DefaultStyle.CellType = TextCellType5
        CType(Me.spdOutputItem_Sheet4.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Black
        Me.spdOutputItem_Sheet4.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        CType(Me.spdOutputItem_Sheet4.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = True
        Me.spdOutputItem_Sheet4.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdOutputItem_Sheet4.DefaultStyle.Renderer = TextCellType5
        Me.spdOutputItem_Sheet4.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        CType(Me.spdOutputItem_Sheet4.FilterBar.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.Empty
        CType(Me.spdOutputItem_Sheet4.FilterBar.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Empty
        CType(Me.spdOutputItem_Sheet4.FilterBar.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdOutputItem_Sheet4.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdOutputItem_Sheet4.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet4.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet4.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet4.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        CType(Me.spdOutputItem_Sheet4.FilterBarHeaderStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.Empty
        CType(Me.spdOutputItem_Sheet4.FilterBarHeaderStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Empty
        CType(Me.spdOutputItem_Sheet4.FilterBarHeaderStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdOutputItem_Sheet4.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdOutputItem_Sheet4.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdOutputItem_Sheet4.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet4.GrayAreaBackColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.spdOutputItem_Sheet4.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet4.Protect = True
        CType(Me.spdOutputItem_Sheet4.RowHeader.Columns.Default, FarPoint.Win.Spread.Column).Resizable = False
        CType(Me.spdOutputItem_Sheet4.RowHeader.Columns.Default, FarPoint.Win.Spread.Column).VisualStyles = FarPoint.Win.VisualStyles.[Off]
        CType(Me.spdOutputItem_Sheet4.RowHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.spdOutputItem_Sheet4.RowHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Black
        CType(Me.spdOutputItem_Sheet4.RowHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdOutputItem_Sheet4.RowHeader.DefaultStyle.Parent = "RowHeaderDefault"
        Me.spdOutputItem_Sheet4.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spdOutputItem_Sheet4.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        CType(Me.spdOutputItem_Sheet4.RowHeader.Rows.Default, FarPoint.Win.Spread.Row).VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spdOutputItem_Sheet4.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet4.RowHeader.Visible = False
        Me.spdOutputItem_Sheet4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdOutputItem_Sheet4.SelectionForeColor = System.Drawing.Color.White
        Me.spdOutputItem_Sheet4.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        CType(Me.spdOutputItem_Sheet4.SheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.spdOutputItem_Sheet4.SheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Black
        CType(Me.spdOutputItem_Sheet4.SheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdOutputItem_Sheet4.SheetCornerStyle.Parent = "CornerDefault"
        Me.spdOutputItem_Sheet4.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdOutputItem_Sheet4.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spdOutputItem_Sheet4.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet4.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdOutputItem_Sheet4.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'btnMoveLeft
        '
        Me.btnMoveLeft.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnMoveLeft.ForeColor = System.Drawing.Color.White
        Me.btnMoveLeft.Location = New System.Drawing.Point(166, 189)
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
        Me.btnDelColumn.Location = New System.Drawing.Point(604, 189)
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
        Me.btnAddColumn.Location = New System.Drawing.Point(498, 189)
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
        Me.btnMoveRight.Location = New System.Drawing.Point(323, 189)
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
        Me.btnSelectOutput.Location = New System.Drawing.Point(19, 182)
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
        Me.TabPage1.Size = New System.Drawing.Size(755, 522)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "抜粋条件(基本情報)"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'pnlTab2
        '
        Me.pnlTab2.Controls.Add(Me.txtBukaCd)
        Me.pnlTab2.Controls.Add(Me.txtHd_KinTo)
        Me.pnlTab2.Controls.Add(Me.txtHd_KinFr)
        Me.pnlTab2.Controls.Add(Me.Label62)
        Me.pnlTab2.Controls.Add(Me.txtHd_InsuTankaTo)
        Me.pnlTab2.Controls.Add(Me.txtHd_InsuTankaFr)
        Me.pnlTab2.Controls.Add(Me.Label60)
        Me.pnlTab2.Controls.Add(Me.txtHd_InsuTo)
        Me.pnlTab2.Controls.Add(Me.txtHd_InsuFr)
        Me.pnlTab2.Controls.Add(Me.Label53)
        Me.pnlTab2.Controls.Add(Me.txtHd_SoukoCd)
        Me.pnlTab2.Controls.Add(Me.lblHd_SoukoRm)
        Me.pnlTab2.Controls.Add(Me.txtHd_Sunpou_3)
        Me.pnlTab2.Controls.Add(Me.txtHd_Sunpou_1)
        Me.pnlTab2.Controls.Add(Me.txtKanseihinCd)
        Me.pnlTab2.Controls.Add(Me.Label17)
        Me.pnlTab2.Controls.Add(Me.lblKanseihinRm)
        Me.pnlTab2.Controls.Add(Me.txtKanseihinNm)
        Me.pnlTab2.Controls.Add(Me.chkPrdState_Finish)
        Me.pnlTab2.Controls.Add(Me.chkPrdState_Start)
        Me.pnlTab2.Controls.Add(Me.Label12)
        Me.pnlTab2.Controls.Add(Me.chkPrdState_Mi)
        Me.pnlTab2.Controls.Add(Me.txtDenNoFr)
        Me.pnlTab2.Controls.Add(Me.txtDenNoTo)
        Me.pnlTab2.Controls.Add(Me.lblInpmanRm)
        Me.pnlTab2.Controls.Add(Me.txtInpman)
        Me.pnlTab2.Controls.Add(Me.BusinessComboBox)
        Me.pnlTab2.Controls.Add(Me.lblBukaRm)
        Me.pnlTab2.Controls.Add(Me.txtHd_JurTankaTo)
        Me.pnlTab2.Controls.Add(Me.txtHd_JurTankaFr)
        Me.pnlTab2.Controls.Add(Me.Label45)
        Me.pnlTab2.Controls.Add(Me.Label47)
        Me.pnlTab2.Controls.Add(Me.Label3)
        Me.pnlTab2.Controls.Add(Me.Label39)
        Me.pnlTab2.Controls.Add(Me.txtHd_LotNo)
        Me.pnlTab2.Controls.Add(Me.Label64)
        Me.pnlTab2.Controls.Add(Me.Label61)
        Me.pnlTab2.Controls.Add(Me.txtHd_JurTo)
        Me.pnlTab2.Controls.Add(Me.txtHd_JurFr)
        Me.pnlTab2.Controls.Add(Me.Label58)
        Me.pnlTab2.Controls.Add(Me.Label59)
        Me.pnlTab2.Controls.Add(Me.Label54)
        Me.pnlTab2.Controls.Add(Me.Label48)
        Me.pnlTab2.Controls.Add(Me.txtHd_Sunpou_4)
        Me.pnlTab2.Controls.Add(Me.Label46)
        Me.pnlTab2.Controls.Add(Me.lblTitle_Sunpou_3_Hd)
        Me.pnlTab2.Controls.Add(Me.lblJyuNoKara)
        Me.pnlTab2.Controls.Add(Me.OrderNoFromBox)
        Me.pnlTab2.Controls.Add(Me.OrderNoToBox)
        Me.pnlTab2.Controls.Add(Me.txtHd_Sunpou_2)
        Me.pnlTab2.Controls.Add(Me.Label30)
        Me.pnlTab2.Controls.Add(Me.Label35)
        Me.pnlTab2.Controls.Add(Me.Label22)
        Me.pnlTab2.Controls.Add(Me.Label27)
        Me.pnlTab2.Controls.Add(Me.lblJyuNoTitle)
        Me.pnlTab2.Controls.Add(Me.Label11)
        Me.pnlTab2.Controls.Add(Me.Label10)
        Me.pnlTab2.Controls.Add(Me.Label6)
        Me.pnlTab2.Controls.Add(Me.Label15)
        Me.pnlTab2.Controls.Add(Me.Label16)
        Me.pnlTab2.Controls.Add(Me.lblMemoHukumu)
        Me.pnlTab2.Controls.Add(Me.lblMemoTitle)
        Me.pnlTab2.Controls.Add(Me.txtMemo)
        Me.pnlTab2.Controls.Add(Me.Label14)
        Me.pnlTab2.Controls.Add(Me.lblTanRm)
        Me.pnlTab2.Controls.Add(Me.txtTanCd)
        Me.pnlTab2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTab2.Location = New System.Drawing.Point(3, 3)
        Me.pnlTab2.Name = "pnlTab2"
        Me.pnlTab2.Size = New System.Drawing.Size(749, 516)
        Me.pnlTab2.TabIndex = 2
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
        Me.txtBukaCd.Location = New System.Drawing.Point(117, 164)
        Me.txtBukaCd.MaxLength = 4
        Me.txtBukaCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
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
        Me.txtBukaCd.TabIndex = 15
        Me.txtBukaCd.Text = "1234"
        '
        'lblBukaRm
        '
        Me.lblBukaRm.AutoSize = True
        Me.lblBukaRm.Location = New System.Drawing.Point(177, 167)
        Me.lblBukaRm.Name = "lblBukaRm"
        Me.lblBukaRm.Size = New System.Drawing.Size(63, 13)
        Me.lblBukaRm.TabIndex = 8
        Me.lblBukaRm.Text = "部課略名"
        '
        'txtHd_KinTo
        '
        Me.txtHd_KinTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHd_KinTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHd_KinTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHd_KinTo.HighlightText = True
        Me.txtHd_KinTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHd_KinTo.Location = New System.Drawing.Point(245, 252)
        Me.txtHd_KinTo.Name = "txtHd_KinTo"
        Me.txtHd_KinTo.orgDisableArrowKeys = False
        Me.txtHd_KinTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Overwrite
        Me.txtHd_KinTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtHd_KinTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtHd_KinTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton23})
        Me.txtHd_KinTo.Size = New System.Drawing.Size(99, 19)
        Me.txtHd_KinTo.TabIndex = 28
        Me.DropDownButton23.Name = "DropDownButton23"
        '
        'txtHd_KinFr
        '
        Me.txtHd_KinFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHd_KinFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHd_KinFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHd_KinFr.HighlightText = True
        Me.txtHd_KinFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHd_KinFr.Location = New System.Drawing.Point(117, 252)
        Me.txtHd_KinFr.Name = "txtHd_KinFr"
        Me.txtHd_KinFr.orgDisableArrowKeys = False
        Me.txtHd_KinFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Overwrite
        Me.txtHd_KinFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtHd_KinFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtHd_KinFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton24})
        Me.txtHd_KinFr.Size = New System.Drawing.Size(99, 19)
        Me.txtHd_KinFr.TabIndex = 27
        Me.DropDownButton24.Name = "DropDownButton24"
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(223, 255)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(21, 13)
        Me.Label62.TabIndex = 182
        Me.Label62.Text = "～"
        '
        'txtHd_InsuTankaTo
        '
        Me.txtHd_InsuTankaTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHd_InsuTankaTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHd_InsuTankaTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHd_InsuTankaTo.HighlightText = True
        Me.txtHd_InsuTankaTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHd_InsuTankaTo.Location = New System.Drawing.Point(245, 230)
        Me.txtHd_InsuTankaTo.Name = "txtHd_InsuTankaTo"
        Me.txtHd_InsuTankaTo.orgDisableArrowKeys = False
        Me.txtHd_InsuTankaTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Overwrite
        Me.txtHd_InsuTankaTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtHd_InsuTankaTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtHd_InsuTankaTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton21})
        Me.txtHd_InsuTankaTo.Size = New System.Drawing.Size(99, 19)
        Me.txtHd_InsuTankaTo.TabIndex = 24
        Me.DropDownButton21.Name = "DropDownButton21"
        '
        'txtHd_InsuTankaFr
        '
        Me.txtHd_InsuTankaFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHd_InsuTankaFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHd_InsuTankaFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHd_InsuTankaFr.HighlightText = True
        Me.txtHd_InsuTankaFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHd_InsuTankaFr.Location = New System.Drawing.Point(117, 230)
        Me.txtHd_InsuTankaFr.Name = "txtHd_InsuTankaFr"
        Me.txtHd_InsuTankaFr.orgDisableArrowKeys = False
        Me.txtHd_InsuTankaFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Overwrite
        Me.txtHd_InsuTankaFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtHd_InsuTankaFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtHd_InsuTankaFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton22})
        Me.txtHd_InsuTankaFr.Size = New System.Drawing.Size(99, 19)
        Me.txtHd_InsuTankaFr.TabIndex = 23
        Me.DropDownButton22.Name = "DropDownButton22"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(223, 233)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(21, 13)
        Me.Label60.TabIndex = 178
        Me.Label60.Text = "～"
        '
        'txtHd_InsuTo
        '
        Me.txtHd_InsuTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHd_InsuTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHd_InsuTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHd_InsuTo.HighlightText = True
        Me.txtHd_InsuTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHd_InsuTo.Location = New System.Drawing.Point(245, 208)
        Me.txtHd_InsuTo.Name = "txtHd_InsuTo"
        Me.txtHd_InsuTo.orgDisableArrowKeys = False
        Me.txtHd_InsuTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Overwrite
        Me.txtHd_InsuTo.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtHd_InsuTo.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtHd_InsuTo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton17})
        Me.txtHd_InsuTo.Size = New System.Drawing.Size(99, 19)
        Me.txtHd_InsuTo.TabIndex = 20
        Me.DropDownButton17.Name = "DropDownButton17"
        '
        'txtHd_InsuFr
        '
        Me.txtHd_InsuFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHd_InsuFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHd_InsuFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHd_InsuFr.HighlightText = True
        Me.txtHd_InsuFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHd_InsuFr.Location = New System.Drawing.Point(117, 208)
        Me.txtHd_InsuFr.Name = "txtHd_InsuFr"
        Me.txtHd_InsuFr.orgDisableArrowKeys = False
        Me.txtHd_InsuFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Overwrite
        Me.txtHd_InsuFr.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtHd_InsuFr.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtHd_InsuFr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton18})
        Me.txtHd_InsuFr.Size = New System.Drawing.Size(99, 19)
        Me.txtHd_InsuFr.TabIndex = 19
        Me.DropDownButton18.Name = "DropDownButton18"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(223, 211)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(21, 13)
        Me.Label53.TabIndex = 170
        Me.Label53.Text = "～"
        '
        'txtHd_SoukoCd
        '
        Me.txtHd_SoukoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHd_SoukoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHd_SoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHd_SoukoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHd_SoukoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHd_SoukoCd.Format = "Aa9#"
        Me.txtHd_SoukoCd.HighlightText = True
        Me.txtHd_SoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHd_SoukoCd.Location = New System.Drawing.Point(117, 186)
        Me.txtHd_SoukoCd.MaxLength = 4
        Me.txtHd_SoukoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
        Me.txtHd_SoukoCd.Name = "txtHd_SoukoCd"
        Me.txtHd_SoukoCd.orgInvalidCdClear = True
        Me.txtHd_SoukoCd.orgLabelNm1 = Nothing
        Me.txtHd_SoukoCd.orgLabelNm2 = Nothing
        Me.txtHd_SoukoCd.orgLabelRm = Me.lblHd_SoukoRm
        Me.txtHd_SoukoCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHd_SoukoCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHd_SoukoCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHd_SoukoCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHd_SoukoCd.orgNeedKeyDownSansyo = True
        Me.txtHd_SoukoCd.orgNeedValidCheck = True
        Me.txtHd_SoukoCd.orgNeedZaikoYou = False
        Me.txtHd_SoukoCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHd_SoukoCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtHd_SoukoCd.Size = New System.Drawing.Size(55, 19)
        Me.txtHd_SoukoCd.TabIndex = 17
        Me.txtHd_SoukoCd.Text = "1234"
        '
        'lblHd_SoukoRm
        '
        Me.lblHd_SoukoRm.AutoSize = True
        Me.lblHd_SoukoRm.Location = New System.Drawing.Point(177, 189)
        Me.lblHd_SoukoRm.Name = "lblHd_SoukoRm"
        Me.lblHd_SoukoRm.Size = New System.Drawing.Size(49, 13)
        Me.lblHd_SoukoRm.TabIndex = 166
        Me.lblHd_SoukoRm.Text = "倉庫名"
        '
        'txtHd_Sunpou_3
        '
        Me.txtHd_Sunpou_3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHd_Sunpou_3.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtHd_Sunpou_3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHd_Sunpou_3.HighlightText = True
        Me.txtHd_Sunpou_3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHd_Sunpou_3.Location = New System.Drawing.Point(117, 120)
        Me.txtHd_Sunpou_3.Name = "txtHd_Sunpou_3"
        Me.txtHd_Sunpou_3.orgDisableArrowKeys = False
        Me.txtHd_Sunpou_3.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Overwrite
        Me.txtHd_Sunpou_3.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtHd_Sunpou_3.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtHd_Sunpou_3.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton15})
        Me.txtHd_Sunpou_3.Size = New System.Drawing.Size(99, 19)
        Me.txtHd_Sunpou_3.Spin.AllowSpin = False
        Me.txtHd_Sunpou_3.TabIndex = 12
        Me.DropDownButton15.Name = "DropDownButton15"
        '
        'txtHd_Sunpou_1
        '
        Me.txtHd_Sunpou_1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHd_Sunpou_1.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
    End Sub
End Class
