<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_LZ13_003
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_LZ13_003))
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.pnlHd = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblSunpou4 = New System.Windows.Forms.Label()
        Me.lblSunpou3 = New System.Windows.Forms.Label()
        Me.lblSunpou2 = New System.Windows.Forms.Label()
        Me.lblSunpou1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.HinNm1 = New System.Windows.Forms.Label()
        Me.lblHinCd = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.pnlFt = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.pnlspd = New System.Windows.Forms.Panel()
        Me.spdMain = New FarPoint.Win.Spread.FpSpread()
        Me.spdMain_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.SheetView1 = New FarPoint.Win.Spread.SheetView()
        Me.pnlHd.SuspendLayout()
        Me.pnlFt.SuspendLayout()
        Me.pnlspd.SuspendLayout()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SheetView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlHd
        '
        Me.pnlHd.Controls.Add(Me.Label4)
        Me.pnlHd.Controls.Add(Me.lblSunpou4)
        Me.pnlHd.Controls.Add(Me.lblSunpou3)
        Me.pnlHd.Controls.Add(Me.lblSunpou2)
        Me.pnlHd.Controls.Add(Me.lblSunpou1)
        Me.pnlHd.Controls.Add(Me.Label2)
        Me.pnlHd.Controls.Add(Me.HinNm1)
        Me.pnlHd.Controls.Add(Me.lblHinCd)
        Me.pnlHd.Controls.Add(Me.Label3)
        Me.pnlHd.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHd.Location = New System.Drawing.Point(0, 0)
        Me.pnlHd.Name = "pnlHd"
        Me.pnlHd.Size = New System.Drawing.Size(893, 56)
        Me.pnlHd.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(366, 31)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(82, 19)
        Me.Label4.TabIndex = 216
        Me.Label4.Text = "長さ"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSunpou4
        '
        Me.lblSunpou4.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblSunpou4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSunpou4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSunpou4.Location = New System.Drawing.Point(448, 31)
        Me.lblSunpou4.Name = "lblSunpou4"
        Me.lblSunpou4.Size = New System.Drawing.Size(87, 19)
        Me.lblSunpou4.TabIndex = 215
        Me.lblSunpou4.Text = "999,999.99"
        Me.lblSunpou4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSunpou3
        '
        Me.lblSunpou3.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblSunpou3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSunpou3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSunpou3.Location = New System.Drawing.Point(263, 31)
        Me.lblSunpou3.Name = "lblSunpou3"
        Me.lblSunpou3.Size = New System.Drawing.Size(87, 19)
        Me.lblSunpou3.TabIndex = 214
        Me.lblSunpou3.Text = "999,999.99"
        Me.lblSunpou3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSunpou2
        '
        Me.lblSunpou2.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblSunpou2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSunpou2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSunpou2.Location = New System.Drawing.Point(177, 31)
        Me.lblSunpou2.Name = "lblSunpou2"
        Me.lblSunpou2.Size = New System.Drawing.Size(87, 19)
        Me.lblSunpou2.TabIndex = 213
        Me.lblSunpou2.Text = "999,999.99"
        Me.lblSunpou2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSunpou1
        '
        Me.lblSunpou1.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblSunpou1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSunpou1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSunpou1.Location = New System.Drawing.Point(91, 31)
        Me.lblSunpou1.Name = "lblSunpou1"
        Me.lblSunpou1.Size = New System.Drawing.Size(87, 19)
        Me.lblSunpou1.TabIndex = 212
        Me.lblSunpou1.Text = "999,999.99"
        Me.lblSunpou1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(12, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 19)
        Me.Label2.TabIndex = 211
        Me.Label2.Text = "寸法"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'HinNm1
        '
        Me.HinNm1.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.HinNm1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HinNm1.Location = New System.Drawing.Point(240, 9)
        Me.HinNm1.Name = "HinNm1"
        Me.HinNm1.Size = New System.Drawing.Size(295, 19)
        Me.HinNm1.TabIndex = 210
        Me.HinNm1.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.HinNm1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHinCd
        '
        Me.lblHinCd.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblHinCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHinCd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblHinCd.Location = New System.Drawing.Point(91, 9)
        Me.lblHinCd.Name = "lblHinCd"
        Me.lblHinCd.Size = New System.Drawing.Size(150, 19)
        Me.lblHinCd.TabIndex = 209
        Me.lblHinCd.Text = "XXXXXXXXXQXXXXXXXXXQ"
        Me.lblHinCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(12, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 19)
        Me.Label3.TabIndex = 208
        Me.Label3.Text = "商品"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlFt
        '
        Me.pnlFt.Controls.Add(Me.btnCancel)
        Me.pnlFt.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFt.Location = New System.Drawing.Point(0, 466)
        Me.pnlFt.Name = "pnlFt"
        Me.pnlFt.Size = New System.Drawing.Size(893, 36)
        Me.pnlFt.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(777, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 27)
        Me.btnCancel.TabIndex = 17
        Me.btnCancel.Text = "閉じる(Esc)"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'pnlspd
        '
        Me.pnlspd.Controls.Add(Me.spdMain)
        Me.pnlspd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlspd.Location = New System.Drawing.Point(0, 56)
        Me.pnlspd.Name = "pnlspd"
        Me.pnlspd.Size = New System.Drawing.Size(893, 410)
        Me.pnlspd.TabIndex = 2
        '
        'spdMain
        '
        Me.spdMain.AccessibleDescription = "spdMain, Sheet1, Row 0, Column 0"
        Me.spdMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spdMain.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.spdMain.Location = New System.Drawing.Point(0, 0)
        Me.spdMain.Name = "spdMain"
        Me.spdMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMain.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMain_Sheet1})
        Me.spdMain.Size = New System.Drawing.Size(893, 410)
        Me.spdMain.TabIndex = 1
        Me.spdMain.SetViewportLeftColumn(0, 0, 6)
        Me.spdMain.SetActiveViewport(0, 0, -1)
        '
        'spdMain_Sheet1
        '
        Me.spdMain_Sheet1.Reset()
        Me.spdMain_Sheet1.SheetName = "Sheet1"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMain_Sheet1.ColumnCount = 10
        Me.spdMain_Sheet1.RowCount = 1
        Me.spdMain_Sheet1.RowHeader.ColumnCount = 0
        Me.spdMain_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMain_Sheet1.Cells.Get(0, 0).Value = "ＫＫ"
        Me.spdMain_Sheet1.Cells.Get(0, 0).VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.Cells.Get(0, 1).Value = "XXXXXXXXX"
        Me.spdMain_Sheet1.Cells.Get(0, 2).Value = 999
        Me.spdMain_Sheet1.Cells.Get(0, 2).VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.Cells.Get(0, 3).Value = "9999/99/99"
        Me.spdMain_Sheet1.Cells.Get(0, 4).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spdMain_Sheet1.Cells.Get(0, 5).Value = "ＫＫＫＫＱ"
        Me.spdMain_Sheet1.Cells.Get(0, 6).Value = "9999/99/99"
        Me.spdMain_Sheet1.Cells.Get(0, 7).Value = 9999999
        Me.spdMain_Sheet1.Cells.Get(0, 8).Value = 9999999
        Me.spdMain_Sheet1.Cells.Get(0, 9).Value = 9999999999.0R
        Me.spdMain_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "伝票"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "伝票No"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "行No"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "伝票日付"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "取引先/生産倉庫"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "担当者"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "納期/完成予定"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "員数"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "残員数"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "ﾃﾞｰﾀNo（非表示）"
        Me.spdMain_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.Columns.Get(0).Label = "伝票"
        Me.spdMain_Sheet1.Columns.Get(0).Width = 79.0!
        Me.spdMain_Sheet1.Columns.Get(1).Label = "伝票No"
        Me.spdMain_Sheet1.Columns.Get(1).Width = 80.0!
        Me.spdMain_Sheet1.Columns.Get(2).Label = "行No"
        Me.spdMain_Sheet1.Columns.Get(2).Width = 46.0!
        Me.spdMain_Sheet1.Columns.Get(3).Label = "伝票日付"
        Me.spdMain_Sheet1.Columns.Get(3).Width = 90.0!
        Me.spdMain_Sheet1.Columns.Get(4).Label = "取引先/生産倉庫"
        Me.spdMain_Sheet1.Columns.Get(4).Width = 153.0!
        Me.spdMain_Sheet1.Columns.Get(5).Label = "担当者"
        Me.spdMain_Sheet1.Columns.Get(5).Width = 79.0!
        Me.spdMain_Sheet1.Columns.Get(6).Label = "納期/完成予定"
        Me.spdMain_Sheet1.Columns.Get(6).Width = 117.0!
        Me.spdMain_Sheet1.Columns.Get(7).Label = "員数"
        Me.spdMain_Sheet1.Columns.Get(7).Width = 114.0!
        Me.spdMain_Sheet1.Columns.Get(8).Label = "残員数"
        Me.spdMain_Sheet1.Columns.Get(8).Width = 114.0!
        Me.spdMain_Sheet1.Columns.Get(9).Label = "ﾃﾞｰﾀNo（非表示）"
        Me.spdMain_Sheet1.Columns.Get(9).Width = 114.0!
        Me.spdMain_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMain_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdMain_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.spdMain_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.FrozenColumnCount = 6
        Me.spdMain_Sheet1.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spdMain_Sheet1.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.Protect = True
        Me.spdMain_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdMain_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdMain_Sheet1.SelectionForeColor = System.Drawing.Color.White
        Me.spdMain_Sheet1.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMain_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.SheetCornerStyle.Locked = False
        Me.spdMain_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'SheetView1
        '
        Me.SheetView1.Reset()
        Me.SheetView1.SheetName = "Sheet1"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.SheetView1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.SheetView1.ColumnCount = 18
        Me.SheetView1.RowCount = 1
        Me.SheetView1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.SheetView1.Cells.Get(0, 0).Value = "12345678901234567890"
        Me.SheetView1.Cells.Get(0, 0).VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.SheetView1.Cells.Get(0, 1).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.SheetView1.Cells.Get(0, 2).Value = "ＫＫＫＫＫ"
        Me.SheetView1.Cells.Get(0, 3).Value = "ＫＫ"
        Me.SheetView1.Cells.Get(0, 4).Value = 99999.99R
        Me.SheetView1.Cells.Get(0, 5).Value = 99999.99R
        Me.SheetView1.Cells.Get(0, 6).Value = 99999.99R
        Me.SheetView1.Cells.Get(0, 7).Value = 99999.99R
        Me.SheetView1.Cells.Get(0, 10).Value = "9999/99/99"
        Me.SheetView1.Cells.Get(0, 12).Value = 9999999.9999R
        Me.SheetView1.Cells.Get(0, 13).Value = 9999999.9999R
        Me.SheetView1.Cells.Get(0, 14).Value = 9999999.9999R
        Me.SheetView1.Cells.Get(0, 15).Value = 9999999.9999R
        Me.SheetView1.Cells.Get(0, 16).Value = 9999999.9999R
        Me.SheetView1.Cells.Get(0, 17).Value = 9999999.9999R
        Me.SheetView1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.SheetView1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.SheetView1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.SheetView1.ColumnFooter.DefaultStyle.Locked = False
        Me.SheetView1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.SheetView1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.SheetView1.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.SheetView1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.SheetView1.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.SheetView1.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.SheetView1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.SheetView1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.SheetView1.ColumnFooterSheetCornerStyle.Locked = False
        Me.SheetView1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.SheetView1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.SheetView1.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.SheetView1.ColumnHeader.Cells.Get(0, 0).Value = "商品ｺｰﾄﾞ"
        Me.SheetView1.ColumnHeader.Cells.Get(0, 1).Value = "品名１"
        Me.SheetView1.ColumnHeader.Cells.Get(0, 2).Value = "倉庫略名"
        Me.SheetView1.ColumnHeader.Cells.Get(0, 3).Value = "端材区分"
        Me.SheetView1.ColumnHeader.Cells.Get(0, 4).Value = "寸法１"
        Me.SheetView1.ColumnHeader.Cells.Get(0, 5).Value = "寸法２"
        Me.SheetView1.ColumnHeader.Cells.Get(0, 6).Value = "寸法３"
        Me.SheetView1.ColumnHeader.Cells.Get(0, 7).Value = "長さ"
        Me.SheetView1.ColumnHeader.Cells.Get(0, 8).Value = "LOTNo"
        Me.SheetView1.ColumnHeader.Cells.Get(0, 9).Value = "LOT連番"
        Me.SheetView1.ColumnHeader.Cells.Get(0, 10).Value = "入庫日"
        Me.SheetView1.ColumnHeader.Cells.Get(0, 11).Value = "備考"
        Me.SheetView1.ColumnHeader.Cells.Get(0, 12).Value = "実在庫員数"
        Me.SheetView1.ColumnHeader.Cells.Get(0, 13).Value = "実在庫重量"
        Me.SheetView1.ColumnHeader.Cells.Get(0, 14).Value = "有効在庫員数"
        Me.SheetView1.ColumnHeader.Cells.Get(0, 15).Value = "有効在庫重量"
        Me.SheetView1.ColumnHeader.Cells.Get(0, 16).Value = "最低在庫員数"
        Me.SheetView1.ColumnHeader.Cells.Get(0, 17).Value = "最大在庫重量"
        Me.SheetView1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.SheetView1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.SheetView1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.SheetView1.ColumnHeader.DefaultStyle.Locked = False
        Me.SheetView1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.SheetView1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.SheetView1.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.SheetView1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.SheetView1.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.SheetView1.Columns.Get(0).Label = "商品ｺｰﾄﾞ"
        Me.SheetView1.Columns.Get(0).Width = 157.0!
        Me.SheetView1.Columns.Get(1).Label = "品名１"
        Me.SheetView1.Columns.Get(1).Width = 272.0!
        Me.SheetView1.Columns.Get(2).Label = "倉庫略名"
        Me.SheetView1.Columns.Get(2).Width = 97.0!
        Me.SheetView1.Columns.Get(3).Label = "端材区分"
        Me.SheetView1.Columns.Get(3).Width = 67.0!
        Me.SheetView1.Columns.Get(4).Label = "寸法１"
        Me.SheetView1.Columns.Get(4).Width = 78.0!
        Me.SheetView1.Columns.Get(5).Label = "寸法２"
        Me.SheetView1.Columns.Get(5).Width = 78.0!
        Me.SheetView1.Columns.Get(6).Label = "寸法３"
        Me.SheetView1.Columns.Get(6).Width = 78.0!
        Me.SheetView1.Columns.Get(7).Label = "長さ"
        Me.SheetView1.Columns.Get(7).Width = 78.0!
        Me.SheetView1.Columns.Get(8).Label = "LOTNo"
        Me.SheetView1.Columns.Get(8).Width = 80.0!
        Me.SheetView1.Columns.Get(9).Label = "LOT連番"
        Me.SheetView1.Columns.Get(9).Width = 80.0!
        Me.SheetView1.Columns.Get(10).Label = "入庫日"
        Me.SheetView1.Columns.Get(10).Width = 80.0!
        Me.SheetView1.Columns.Get(11).Label = "備考"
        Me.SheetView1.Columns.Get(11).Width = 150.0!
        Me.SheetView1.Columns.Get(12).Label = "実在庫員数"
        Me.SheetView1.Columns.Get(12).Width = 100.0!
        Me.SheetView1.Columns.Get(13).Label = "実在庫重量"
        Me.SheetView1.Columns.Get(13).Width = 100.0!
        Me.SheetView1.Columns.Get(14).Label = "有効在庫員数"
        Me.SheetView1.Columns.Get(14).Width = 100.0!
        Me.SheetView1.Columns.Get(15).Label = "有効在庫重量"
        Me.SheetView1.Columns.Get(15).Width = 100.0!
        Me.SheetView1.Columns.Get(16).Label = "最低在庫員数"
        Me.SheetView1.Columns.Get(16).Width = 100.0!
        Me.SheetView1.Columns.Get(17).Label = "最大在庫重量"
        Me.SheetView1.Columns.Get(17).Width = 100.0!
        Me.SheetView1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.SheetView1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.SheetView1.DefaultStyle.Locked = False
        Me.SheetView1.DefaultStyle.Parent = "DataAreaDefault"
        Me.SheetView1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.SheetView1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.SheetView1.FilterBar.DefaultStyle.Locked = False
        Me.SheetView1.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.SheetView1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.SheetView1.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.SheetView1.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.SheetView1.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.SheetView1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.SheetView1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.SheetView1.FilterBarHeaderStyle.Locked = False
        Me.SheetView1.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.SheetView1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.SheetView1.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.SheetView1.FrozenColumnCount = 6
        Me.SheetView1.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.SheetView1.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.SheetView1.Protect = True
        Me.SheetView1.RowHeader.Columns.Default.Resizable = False
        Me.SheetView1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.SheetView1.RowHeader.Columns.Default.Width = -1.0!
        Me.SheetView1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.SheetView1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.SheetView1.RowHeader.DefaultStyle.Locked = False
        Me.SheetView1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.SheetView1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.SheetView1.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.SheetView1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.SheetView1.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.SheetView1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.SheetView1.SelectionForeColor = System.Drawing.Color.White
        Me.SheetView1.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.SheetView1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.SheetView1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.SheetView1.SheetCornerStyle.Locked = False
        Me.SheetView1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.SheetView1.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.SheetView1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.SheetView1.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.SheetView1.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.SheetView1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'FRM_LZ13_003
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(893, 502)
        Me.Controls.Add(Me.pnlspd)
        Me.Controls.Add(Me.pnlFt)
        Me.Controls.Add(Me.pnlHd)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_LZ13_003"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "在庫照会　受発注残・生産予定"
        Me.pnlHd.ResumeLayout(False)
        Me.pnlFt.ResumeLayout(False)
        Me.pnlspd.ResumeLayout(False)
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SheetView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents pnlHd As Panel
    Friend WithEvents pnlFt As Panel
    Friend WithEvents pnlspd As Panel
    Friend WithEvents lblSunpou4 As Label
    Friend WithEvents lblSunpou3 As Label
    Friend WithEvents lblSunpou2 As Label
    Friend WithEvents lblSunpou1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents HinNm1 As Label
    Friend WithEvents lblHinCd As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMain_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents SheetView1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents Label4 As Label
    Friend WithEvents btnCancel As Button
End Class
