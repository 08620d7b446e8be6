<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_F72_002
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

    'Windows フォーム デザイナーで必要です。

    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim CellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CurrencyCellType1 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim CurrencyCellType2 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim CurrencyCellType3 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim CurrencyCellType4 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_F72_002))
        Me.btnClose = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblKaisyaCd = New System.Windows.Forms.Label()
        Me.lblKaisyaNm = New System.Windows.Forms.Label()
        Me.spd1 = New FarPoint.Win.Spread.FpSpread()
        Me.spd1_Main = New FarPoint.Win.Spread.SheetView()
        Me.Label2 = New System.Windows.Forms.Label()
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Location = New System.Drawing.Point(880, 323)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(117, 27)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "閉じる(Esc)"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(10, 10)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "処理会社"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblKaisyaCd
        '
        Me.lblKaisyaCd.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblKaisyaCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblKaisyaCd.ForeColor = System.Drawing.Color.Black
        Me.lblKaisyaCd.Location = New System.Drawing.Point(85, 10)
        Me.lblKaisyaCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblKaisyaCd.Name = "lblKaisyaCd"
        Me.lblKaisyaCd.Size = New System.Drawing.Size(40, 19)
        Me.lblKaisyaCd.TabIndex = 1
        Me.lblKaisyaCd.Text = "XXXX"
        Me.lblKaisyaCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblKaisyaNm
        '
        Me.lblKaisyaNm.BackColor = System.Drawing.Color.Transparent
        Me.lblKaisyaNm.ForeColor = System.Drawing.Color.Black
        Me.lblKaisyaNm.Location = New System.Drawing.Point(125, 10)
        Me.lblKaisyaNm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblKaisyaNm.Name = "lblKaisyaNm"
        Me.lblKaisyaNm.Size = New System.Drawing.Size(220, 19)
        Me.lblKaisyaNm.TabIndex = 2
        Me.lblKaisyaNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.lblKaisyaNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'spd1
        '
        Me.spd1.AccessibleDescription = "spdBody, Bnr, Row 0, Column 0"
        Me.spd1.BackColor = System.Drawing.Color.LightSkyBlue
        Me.spd1.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Always
        Me.spd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spd1.Location = New System.Drawing.Point(12, 33)
        Me.spd1.Name = "spd1"
        Me.spd1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spd1.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spd1_Main})
        Me.spd1.Size = New System.Drawing.Size(988, 284)
        Me.spd1.TabIndex = 5
        '
        'spd1_Main
        '
        Me.spd1_Main.Reset()
        Me.spd1_Main.SheetName = "Bnr"
        Me.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spd1_Main.ColumnCount = 8
        Me.spd1_Main.RowHeader.ColumnCount = 0
        Me.spd1_Main.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spd1_Main.Cells.Get(0, 0).Value = "9999/99/99 99:99:99"
        Me.spd1_Main.Cells.Get(0, 1).Value = "9999: ＫＫＫＫＫ"
        Me.spd1_Main.Cells.Get(0, 2).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫ"
        Me.spd1_Main.Cells.Get(0, 3).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spd1_Main.Cells.Get(0, 4).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spd1_Main.Cells.Get(0, 5).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spd1_Main.Cells.Get(0, 6).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spd1_Main.Cells.Get(0, 7).Value = 999999999
        Me.spd1_Main.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spd1_Main.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooter.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spd1_Main.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spd1_Main.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Locked = False
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).Value = "変更日時"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).Value = "担当者"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).Value = "変更した単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).Value = "加算員数単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).Value = "加算重量単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).Value = "加算員数切断単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).Value = "加算重量切断単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).Value = "ﾃﾞｰNo"
        Me.spd1_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.ColumnHeader.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnHeader.Rows.Get(0).Height = 22.0!
        Me.spd1_Main.Columns.Get(0).CellType = CellType1
        Me.spd1_Main.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
        Me.spd1_Main.Columns.Get(0).Label = "変更日時"
        Me.spd1_Main.Columns.Get(0).Locked = True
        Me.spd1_Main.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(0).Width = 153.0!
        Me.spd1_Main.Columns.Get(1).Label = "担当者"
        Me.spd1_Main.Columns.Get(1).Locked = True
        Me.spd1_Main.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(1).Width = 121.0!
        Me.spd1_Main.Columns.Get(2).Label = "変更した単価"
        Me.spd1_Main.Columns.Get(2).Locked = True
        Me.spd1_Main.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(2).Width = 216.0!
        CurrencyCellType1.DecimalPlaces = 0
        CurrencyCellType1.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType1.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType1.Separator = ","
        CurrencyCellType1.ShowCurrencySymbol = False
        CurrencyCellType1.ShowSeparator = True
        Me.spd1_Main.Columns.Get(3).CellType = CurrencyCellType1
        Me.spd1_Main.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(3).Label = "加算員数単価"
        Me.spd1_Main.Columns.Get(3).Locked = True
        Me.spd1_Main.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(3).Width = 119.0!
        CurrencyCellType2.DecimalPlaces = 0
        CurrencyCellType2.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType2.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType2.Separator = ","
        CurrencyCellType2.ShowCurrencySymbol = False
        CurrencyCellType2.ShowSeparator = True
        Me.spd1_Main.Columns.Get(4).CellType = CurrencyCellType2
        Me.spd1_Main.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(4).Label = "加算重量単価"
        Me.spd1_Main.Columns.Get(4).Locked = True
        Me.spd1_Main.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(4).Width = 119.0!
        CurrencyCellType3.DecimalPlaces = 0
        CurrencyCellType3.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType3.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType3.Separator = ","
        CurrencyCellType3.ShowCurrencySymbol = False
        CurrencyCellType3.ShowSeparator = True
        Me.spd1_Main.Columns.Get(5).CellType = CurrencyCellType3
        Me.spd1_Main.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(5).Label = "加算員数切断単価"
        Me.spd1_Main.Columns.Get(5).Locked = True
        Me.spd1_Main.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(5).Width = 119.0!
        CurrencyCellType4.DecimalPlaces = 0
        CurrencyCellType4.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType4.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType4.Separator = ","
        CurrencyCellType4.ShowCurrencySymbol = False
        CurrencyCellType4.ShowSeparator = True
        Me.spd1_Main.Columns.Get(6).CellType = CurrencyCellType4
        Me.spd1_Main.Columns.Get(6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(6).Label = "加算重量切断単価"
        Me.spd1_Main.Columns.Get(6).Locked = True
        Me.spd1_Main.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(6).Width = 119.0!
        Me.spd1_Main.Columns.Get(7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(7).Label = "ﾃﾞｰNo"
        Me.spd1_Main.Columns.Get(7).Locked = True
        Me.spd1_Main.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(7).Width = 95.0!
        Me.spd1_Main.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spd1_Main.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.DefaultStyle.Locked = False
        Me.spd1_Main.DefaultStyle.Parent = "DataAreaDefault"
        Me.spd1_Main.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBar.DefaultStyle.Locked = False
        Me.spd1_Main.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spd1_Main.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spd1_Main.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBarHeaderStyle.Locked = False
        Me.spd1_Main.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spd1_Main.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.[Off]
        Me.spd1_Main.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
        Me.spd1_Main.Protect = True
        Me.spd1_Main.RowHeader.Columns.Default.Resizable = False
        Me.spd1_Main.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.RowHeader.DefaultStyle.Locked = False
        Me.spd1_Main.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.Rows.Default.Height = 18.0!
        Me.spd1_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.SheetCornerStyle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spd1_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.SheetCornerStyle.Locked = False
        Me.spd1_Main.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 331)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(336, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "※ 行をダブルクリックすると、詳細を表示します。"
        '
        'FRM_F72_002
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1000, 353)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.spd1)
        Me.Controls.Add(Me.lblKaisyaNm)
        Me.Controls.Add(Me.lblKaisyaCd)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnClose)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_F72_002"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "単価一括変更－単価変更履歴"
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblKaisyaCd As System.Windows.Forms.Label
    Friend WithEvents lblKaisyaNm As System.Windows.Forms.Label
    Friend WithEvents spd1 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spd1_Main As FarPoint.Win.Spread.SheetView
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
