<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_F72_003
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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

    '注: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim FlatScrollBarRenderer1 As FarPoint.Win.Spread.FlatScrollBarRenderer = New FarPoint.Win.Spread.FlatScrollBarRenderer()
        Dim FlatScrollBarRenderer2 As FarPoint.Win.Spread.FlatScrollBarRenderer = New FarPoint.Win.Spread.FlatScrollBarRenderer()
        Dim DataAreaDefault_Renderer10 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CurrencyCellType1 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim DataAreaDefault_Renderer11 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim CurrencyCellType2 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim CurrencyCellType3 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim CurrencyCellType4 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim CurrencyCellType5 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim CurrencyCellType6 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim CurrencyCellType7 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim CurrencyCellType8 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim CurrencyCellType9 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim CurrencyCellType10 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim CurrencyCellType11 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim CurrencyCellType12 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim CurrencyCellType13 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim CurrencyCellType14 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim CurrencyCellType15 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim CurrencyCellType16 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim CurrencyCellType17 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_F72_003))
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblTitle_TrkYmd = New System.Windows.Forms.Label()
        Me.lblTrkYmd = New System.Windows.Forms.Label()
        Me.spd1 = New FarPoint.Win.Spread.FpSpread()
        Me.spd1_Main = New FarPoint.Win.Spread.SheetView()
        Me.lblTitle_Inpman = New System.Windows.Forms.Label()
        Me.lblInpman = New System.Windows.Forms.Label()
        Me.lblTitle_Taisyo = New System.Windows.Forms.Label()
        Me.lblTaisyo = New System.Windows.Forms.Label()
        Me.pnlHd = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblTitle_Sunpou_4_Kigou = New System.Windows.Forms.Label()
        Me.lblSunpou4_To = New System.Windows.Forms.Label()
        Me.lblSunpou4_Fr = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblTitle_Sunpou_2_Kigou = New System.Windows.Forms.Label()
        Me.lblSunpou2_To = New System.Windows.Forms.Label()
        Me.lblSunpou2_Fr = New System.Windows.Forms.Label()
        Me.lblTitle_Sunpou_2 = New System.Windows.Forms.Label()
        Me.lblTitle_Sunpou_1_Kigou = New System.Windows.Forms.Label()
        Me.lblSunpou1_To = New System.Windows.Forms.Label()
        Me.lblSunpou1_Fr = New System.Windows.Forms.Label()
        Me.lblTitle_Sunpou_1 = New System.Windows.Forms.Label()
        Me.lblKeijou = New System.Windows.Forms.Label()
        Me.lblTitle_Keijou = New System.Windows.Forms.Label()
        Me.lblTokskRank = New System.Windows.Forms.Label()
        Me.lblTitle_TokskRank = New System.Windows.Forms.Label()
        Me.lblKousyu = New System.Windows.Forms.Label()
        Me.lblTitle_Kousyu = New System.Windows.Forms.Label()
        Me.lbljigyo = New System.Windows.Forms.Label()
        Me.lblTitle_Jigyo = New System.Windows.Forms.Label()
        Me.pnlFoot = New System.Windows.Forms.Panel()
        Me.grpBd = New System.Windows.Forms.GroupBox()
        Me.pnlBd = New System.Windows.Forms.Panel()
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHd.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pnlFoot.SuspendLayout()
        Me.grpBd.SuspendLayout()
        Me.pnlBd.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Location = New System.Drawing.Point(1098, 3)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(117, 27)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "閉じる(Esc)"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'lblTitle_TrkYmd
        '
        Me.lblTitle_TrkYmd.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_TrkYmd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle_TrkYmd.ForeColor = System.Drawing.Color.Black
        Me.lblTitle_TrkYmd.Location = New System.Drawing.Point(9, 10)
        Me.lblTitle_TrkYmd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTitle_TrkYmd.Name = "lblTitle_TrkYmd"
        Me.lblTitle_TrkYmd.Size = New System.Drawing.Size(75, 19)
        Me.lblTitle_TrkYmd.TabIndex = 0
        Me.lblTitle_TrkYmd.Text = "実行日時"
        Me.lblTitle_TrkYmd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTrkYmd
        '
        Me.lblTrkYmd.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblTrkYmd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTrkYmd.ForeColor = System.Drawing.Color.Black
        Me.lblTrkYmd.Location = New System.Drawing.Point(84, 10)
        Me.lblTrkYmd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTrkYmd.Name = "lblTrkYmd"
        Me.lblTrkYmd.Size = New System.Drawing.Size(172, 19)
        Me.lblTrkYmd.TabIndex = 1
        Me.lblTrkYmd.Text = "9999/99/99　99：99：99"
        Me.lblTrkYmd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'spd1
        '
        Me.spd1.AccessibleDescription = "spd1, Bnr, Row 0, Column 0"
        Me.spd1.BackColor = System.Drawing.Color.LightSkyBlue
        Me.spd1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spd1.HorizontalScrollBar.Buttons = New FarPoint.Win.Spread.FpScrollBarButtonCollection("BackwardLineButton,ThumbTrack,ForwardLineButton")
        Me.spd1.HorizontalScrollBar.Name = ""
        FlatScrollBarRenderer1.ArrowColor = System.Drawing.Color.FromArgb(CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer))
        FlatScrollBarRenderer1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        FlatScrollBarRenderer1.BorderActiveColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer))
        FlatScrollBarRenderer1.TrackBarBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.spd1.HorizontalScrollBar.Renderer = FlatScrollBarRenderer1
        Me.spd1.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Always
        Me.spd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spd1.Location = New System.Drawing.Point(3, 16)
        Me.spd1.Name = "spd1"
        Me.spd1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spd1.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spd1_Main})
        Me.spd1.Size = New System.Drawing.Size(1214, 393)
        Me.spd1.TabIndex = 5
        Me.spd1.VerticalScrollBar.Buttons = New FarPoint.Win.Spread.FpScrollBarButtonCollection("BackwardLineButton,ThumbTrack,ForwardLineButton")
        Me.spd1.VerticalScrollBar.Name = ""
        FlatScrollBarRenderer2.ArrowColor = System.Drawing.Color.FromArgb(CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer))
        FlatScrollBarRenderer2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        FlatScrollBarRenderer2.BorderActiveColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer))
        FlatScrollBarRenderer2.TrackBarBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.spd1.VerticalScrollBar.Renderer = FlatScrollBarRenderer2
        Me.spd1.SetViewportLeftColumn(0, 0, 16)
        '
        'spd1_Main
        '
        Me.spd1_Main.Reset()
        Me.spd1_Main.SheetName = "Bnr"
        Me.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spd1_Main.ColumnCount = 28
        Me.spd1_Main.ColumnHeader.RowCount = 3
        Me.spd1_Main.RowHeader.ColumnCount = 0
        Me.spd1_Main.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spd1_Main.Cells.Get(0, 0).Value = "ＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 1).Value = 9999
        Me.spd1_Main.Cells.Get(0, 2).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 3).Value = 9999
        Me.spd1_Main.Cells.Get(0, 4).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 5).Value = 9999
        Me.spd1_Main.Cells.Get(0, 6).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 11).Value = "XXXXXXXXXQXXXXXXXXXQ"
        Me.spd1_Main.Cells.Get(0, 12).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spd1_Main.Cells.Get(0, 13).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spd1_Main.Cells.Get(0, 14).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spd1_Main.Cells.Get(0, 15).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spd1_Main.Cells.Get(0, 16).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spd1_Main.Cells.Get(0, 17).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spd1_Main.Cells.Get(0, 18).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spd1_Main.Cells.Get(0, 19).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spd1_Main.Cells.Get(0, 20).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spd1_Main.Cells.Get(0, 21).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spd1_Main.Cells.Get(0, 22).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spd1_Main.Cells.Get(0, 23).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spd1_Main.Cells.Get(0, 24).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spd1_Main.Cells.Get(0, 25).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spd1_Main.Cells.Get(0, 26).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spd1_Main.Cells.Get(0, 27).Value = New Decimal(New Integer() {-727379969, 232, 0, 0})
        Me.spd1_Main.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooter.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Locked = False
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).RowSpan = 3
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).Value = "事業所"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).RowSpan = 3
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).Value = "得意先ﾗﾝｸ"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).RowSpan = 3
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).Value = "鋼種"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).RowSpan = 3
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).Value = "形状"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).RowSpan = 3
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).Value = "寸法１迄"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).RowSpan = 3
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).Value = "寸法２迄"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).RowSpan = 3
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).Value = "長さ迄"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).RowSpan = 3
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).Value = "単価" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "区分"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 11).RowSpan = 3
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 11).Value = "商品"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 12).Value = "単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 13).Value = "切断単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 14).Value = "員数標準売上単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 15).Value = "員数売上単価１"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 16).Value = "員数売上単価２"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 17).Value = "員数売上単価３"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 18).Value = "員数売上単価４"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 19).Value = "重量標準売上単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 20).Value = "重量売上単価１"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 21).Value = "重量売上単価２"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 22).Value = "重量売上単価３"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 23).Value = "重量売上単価４"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 24).Value = "員数標準仕入単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 25).Value = "員数標準原価単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 26).Value = "重量標準仕入単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 27).Value = "重量標準原価単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 12).Value = "変更前"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 13).Value = "変更前"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 14).Value = "変更前"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 15).Value = "変更前"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 16).Value = "変更前"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 17).Value = "変更前"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 18).Value = "変更前"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 19).Value = "変更前"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 20).Value = "変更前"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 21).Value = "変更前"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 22).Value = "変更前"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 23).Value = "変更前"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 24).Value = "変更前"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 25).Value = "変更前"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 26).Value = "変更前"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 27).Value = "変更前"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 12).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 12).Value = "変更後"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 13).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 13).Value = "変更後"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 14).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 14).Value = "変更後"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 15).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 15).Value = "変更後"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 16).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 16).Value = "変更後"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 17).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 17).Value = "変更後"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 18).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 18).Value = "変更後"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 19).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 19).Value = "変更後"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 20).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 20).Value = "変更後"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 21).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 21).Value = "変更後"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 22).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 22).Value = "変更後"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 23).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 23).Value = "変更後"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 24).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 24).Value = "変更後"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 25).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 25).Value = "変更後"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 26).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 26).Value = "変更後"
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 27).BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.spd1_Main.ColumnHeader.Cells.Get(2, 27).Value = "変更後"
        Me.spd1_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.ColumnHeader.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.Rows.Get(0).Height = 22.0!
        Me.spd1_Main.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.Columns.Get(0).CellType = DataAreaDefault_Renderer10
        Me.spd1_Main.Columns.Get(0).Width = 112.0!
        Me.spd1_Main.Columns.Get(1).CellType = DataAreaDefault_Renderer10
        Me.spd1_Main.Columns.Get(1).Width = 49.0!
        Me.spd1_Main.Columns.Get(2).CellType = DataAreaDefault_Renderer10
        Me.spd1_Main.Columns.Get(2).Width = 140.0!
        Me.spd1_Main.Columns.Get(3).CellType = DataAreaDefault_Renderer10
        Me.spd1_Main.Columns.Get(3).Width = 49.0!
        Me.spd1_Main.Columns.Get(4).CellType = DataAreaDefault_Renderer10
        Me.spd1_Main.Columns.Get(4).Width = 140.0!
        Me.spd1_Main.Columns.Get(5).CellType = DataAreaDefault_Renderer10
        Me.spd1_Main.Columns.Get(5).Width = 33.0!
        Me.spd1_Main.Columns.Get(6).CellType = DataAreaDefault_Renderer10
        Me.spd1_Main.Columns.Get(6).Width = 140.0!
        CurrencyCellType1.Separator = ","
        CurrencyCellType1.ShowCurrencySymbol = False
        CurrencyCellType1.ShowSeparator = True
        Me.spd1_Main.Columns.Get(7).CellType = CurrencyCellType1
        Me.spd1_Main.Columns.Get(7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(7).Width = 75.0!
        Me.spd1_Main.Columns.Get(8).CellType = CurrencyCellType1
        Me.spd1_Main.Columns.Get(8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(8).Width = 75.0!
        Me.spd1_Main.Columns.Get(9).CellType = CurrencyCellType1
        Me.spd1_Main.Columns.Get(9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(9).Width = 75.0!
        Me.spd1_Main.Columns.Get(10).CellType = DataAreaDefault_Renderer11
        Me.spd1_Main.Columns.Get(10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(10).Width = 47.0!
        Me.spd1_Main.Columns.Get(11).CellType = DataAreaDefault_Renderer10
        Me.spd1_Main.Columns.Get(11).Width = 183.0!
        CurrencyCellType2.DecimalPlaces = 0
        CurrencyCellType2.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType2.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType2.Separator = ","
        CurrencyCellType2.ShowCurrencySymbol = False
        CurrencyCellType2.ShowSeparator = True
        Me.spd1_Main.Columns.Get(12).CellType = CurrencyCellType2
        Me.spd1_Main.Columns.Get(12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(12).Label = "変更後"
        Me.spd1_Main.Columns.Get(12).Locked = True
        Me.spd1_Main.Columns.Get(12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(12).Width = 119.0!
        CurrencyCellType3.DecimalPlaces = 0
        CurrencyCellType3.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType3.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType3.Separator = ","
        CurrencyCellType3.ShowCurrencySymbol = False
        CurrencyCellType3.ShowSeparator = True
        Me.spd1_Main.Columns.Get(13).CellType = CurrencyCellType3
        Me.spd1_Main.Columns.Get(13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(13).Label = "変更後"
        Me.spd1_Main.Columns.Get(13).Locked = True
        Me.spd1_Main.Columns.Get(13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(13).Width = 119.0!
        CurrencyCellType4.DecimalPlaces = 0
        CurrencyCellType4.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType4.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType4.Separator = ","
        CurrencyCellType4.ShowCurrencySymbol = False
        CurrencyCellType4.ShowSeparator = True
        Me.spd1_Main.Columns.Get(14).CellType = CurrencyCellType4
        Me.spd1_Main.Columns.Get(14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(14).Label = "変更後"
        Me.spd1_Main.Columns.Get(14).Locked = True
        Me.spd1_Main.Columns.Get(14).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(14).Width = 119.0!
        CurrencyCellType5.DecimalPlaces = 0
        CurrencyCellType5.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType5.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType5.Separator = ","
        CurrencyCellType5.ShowCurrencySymbol = False
        CurrencyCellType5.ShowSeparator = True
        Me.spd1_Main.Columns.Get(15).CellType = CurrencyCellType5
        Me.spd1_Main.Columns.Get(15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(15).Label = "変更後"
        Me.spd1_Main.Columns.Get(15).Locked = True
        Me.spd1_Main.Columns.Get(15).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(15).Width = 119.0!
        CurrencyCellType6.DecimalPlaces = 0
        CurrencyCellType6.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType6.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType6.Separator = ","
        CurrencyCellType6.ShowCurrencySymbol = False
        CurrencyCellType6.ShowSeparator = True
        Me.spd1_Main.Columns.Get(16).CellType = CurrencyCellType6
        Me.spd1_Main.Columns.Get(16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(16).Label = "変更後"
        Me.spd1_Main.Columns.Get(16).Locked = True
        Me.spd1_Main.Columns.Get(16).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(16).Width = 119.0!
        CurrencyCellType7.DecimalPlaces = 0
        CurrencyCellType7.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType7.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType7.Separator = ","
        CurrencyCellType7.ShowCurrencySymbol = False
        CurrencyCellType7.ShowSeparator = True
        Me.spd1_Main.Columns.Get(17).CellType = CurrencyCellType7
        Me.spd1_Main.Columns.Get(17).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(17).Label = "変更後"
        Me.spd1_Main.Columns.Get(17).Locked = True
        Me.spd1_Main.Columns.Get(17).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(17).Width = 119.0!
        CurrencyCellType8.DecimalPlaces = 0
        CurrencyCellType8.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType8.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType8.Separator = ","
        CurrencyCellType8.ShowCurrencySymbol = False
        CurrencyCellType8.ShowSeparator = True
        Me.spd1_Main.Columns.Get(18).CellType = CurrencyCellType8
        Me.spd1_Main.Columns.Get(18).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(18).Label = "変更後"
        Me.spd1_Main.Columns.Get(18).Locked = True
        Me.spd1_Main.Columns.Get(18).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(18).Width = 119.0!
        CurrencyCellType9.DecimalPlaces = 0
        CurrencyCellType9.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType9.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType9.Separator = ","
        CurrencyCellType9.ShowCurrencySymbol = False
        CurrencyCellType9.ShowSeparator = True
        Me.spd1_Main.Columns.Get(19).CellType = CurrencyCellType9
        Me.spd1_Main.Columns.Get(19).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(19).Label = "変更後"
        Me.spd1_Main.Columns.Get(19).Locked = True
        Me.spd1_Main.Columns.Get(19).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(19).Width = 119.0!
        CurrencyCellType10.DecimalPlaces = 0
        CurrencyCellType10.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType10.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType10.Separator = ","
        CurrencyCellType10.ShowCurrencySymbol = False
        CurrencyCellType10.ShowSeparator = True
        Me.spd1_Main.Columns.Get(20).CellType = CurrencyCellType10
        Me.spd1_Main.Columns.Get(20).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(20).Label = "変更後"
        Me.spd1_Main.Columns.Get(20).Locked = True
        Me.spd1_Main.Columns.Get(20).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(20).Width = 119.0!
        CurrencyCellType11.DecimalPlaces = 0
        CurrencyCellType11.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType11.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType11.Separator = ","
        CurrencyCellType11.ShowCurrencySymbol = False
        CurrencyCellType11.ShowSeparator = True
        Me.spd1_Main.Columns.Get(21).CellType = CurrencyCellType11
        Me.spd1_Main.Columns.Get(21).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(21).Label = "変更後"
        Me.spd1_Main.Columns.Get(21).Locked = True
        Me.spd1_Main.Columns.Get(21).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(21).Width = 119.0!
        CurrencyCellType12.DecimalPlaces = 0
        CurrencyCellType12.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType12.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType12.Separator = ","
        CurrencyCellType12.ShowCurrencySymbol = False
        CurrencyCellType12.ShowSeparator = True
        Me.spd1_Main.Columns.Get(22).CellType = CurrencyCellType12
        Me.spd1_Main.Columns.Get(22).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(22).Label = "変更後"
        Me.spd1_Main.Columns.Get(22).Locked = True
        Me.spd1_Main.Columns.Get(22).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(22).Width = 119.0!
        CurrencyCellType13.DecimalPlaces = 0
        CurrencyCellType13.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType13.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType13.Separator = ","
        CurrencyCellType13.ShowCurrencySymbol = False
        CurrencyCellType13.ShowSeparator = True
        Me.spd1_Main.Columns.Get(23).CellType = CurrencyCellType13
        Me.spd1_Main.Columns.Get(23).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(23).Label = "変更後"
        Me.spd1_Main.Columns.Get(23).Locked = True
        Me.spd1_Main.Columns.Get(23).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(23).Width = 119.0!
        CurrencyCellType14.DecimalPlaces = 0
        CurrencyCellType14.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType14.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType14.Separator = ","
        CurrencyCellType14.ShowCurrencySymbol = False
        CurrencyCellType14.ShowSeparator = True
        Me.spd1_Main.Columns.Get(24).CellType = CurrencyCellType14
        Me.spd1_Main.Columns.Get(24).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(24).Label = "変更後"
        Me.spd1_Main.Columns.Get(24).Locked = True
        Me.spd1_Main.Columns.Get(24).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(24).Width = 119.0!
        CurrencyCellType15.DecimalPlaces = 0
        CurrencyCellType15.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType15.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType15.Separator = ","
        CurrencyCellType15.ShowCurrencySymbol = False
        CurrencyCellType15.ShowSeparator = True
        Me.spd1_Main.Columns.Get(25).CellType = CurrencyCellType15
        Me.spd1_Main.Columns.Get(25).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(25).Label = "変更後"
        Me.spd1_Main.Columns.Get(25).Locked = True
        Me.spd1_Main.Columns.Get(25).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(25).Width = 119.0!
        CurrencyCellType16.DecimalPlaces = 0
        CurrencyCellType16.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType16.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType16.Separator = ","
        CurrencyCellType16.ShowCurrencySymbol = False
        CurrencyCellType16.ShowSeparator = True
        Me.spd1_Main.Columns.Get(26).CellType = CurrencyCellType16
        Me.spd1_Main.Columns.Get(26).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(26).Label = "変更後"
        Me.spd1_Main.Columns.Get(26).Locked = True
        Me.spd1_Main.Columns.Get(26).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(26).Width = 119.0!
        CurrencyCellType17.DecimalPlaces = 0
        CurrencyCellType17.MaximumValue = New Decimal(New Integer() {276447231, 23283, 0, 131072})
        CurrencyCellType17.MinimumValue = New Decimal(New Integer() {276447231, 23283, 0, -2147352576})
        CurrencyCellType17.Separator = ","
        CurrencyCellType17.ShowCurrencySymbol = False
        CurrencyCellType17.ShowSeparator = True
        Me.spd1_Main.Columns.Get(27).CellType = CurrencyCellType17
        Me.spd1_Main.Columns.Get(27).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(27).Label = "変更後"
        Me.spd1_Main.Columns.Get(27).Locked = True
        Me.spd1_Main.Columns.Get(27).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(27).Width = 119.0!
        Me.spd1_Main.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spd1_Main.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.DefaultStyle.Locked = False
        Me.spd1_Main.DefaultStyle.Parent = "DataAreaDefault"
        Me.spd1_Main.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBar.DefaultStyle.Locked = False
        Me.spd1_Main.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spd1_Main.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBarHeaderStyle.Locked = False
        Me.spd1_Main.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spd1_Main.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spd1_Main.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.CloseDotted, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
        Me.spd1_Main.Protect = True
        Me.spd1_Main.RowHeader.Columns.Default.Resizable = False
        Me.spd1_Main.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.RowHeader.DefaultStyle.Locked = False
        Me.spd1_Main.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.Rows.Default.Height = 18.0!
        Me.spd1_Main.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spd1_Main.SelectionForeColor = System.Drawing.Color.White
        Me.spd1_Main.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.SheetCornerStyle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spd1_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.SheetCornerStyle.Locked = False
        Me.spd1_Main.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.CloseDotted, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spd1_Main.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'lblTitle_Inpman
        '
        Me.lblTitle_Inpman.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_Inpman.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle_Inpman.ForeColor = System.Drawing.Color.Black
        Me.lblTitle_Inpman.Location = New System.Drawing.Point(283, 10)
        Me.lblTitle_Inpman.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTitle_Inpman.Name = "lblTitle_Inpman"
        Me.lblTitle_Inpman.Size = New System.Drawing.Size(75, 19)
        Me.lblTitle_Inpman.TabIndex = 7
        Me.lblTitle_Inpman.Text = "担当者"
        Me.lblTitle_Inpman.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblInpman
        '
        Me.lblInpman.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblInpman.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblInpman.ForeColor = System.Drawing.Color.Black
        Me.lblInpman.Location = New System.Drawing.Point(358, 10)
        Me.lblInpman.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblInpman.Name = "lblInpman"
        Me.lblInpman.Size = New System.Drawing.Size(148, 19)
        Me.lblInpman.TabIndex = 8
        Me.lblInpman.Text = "9999：ＫＫＫＫＫＱ"
        Me.lblInpman.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle_Taisyo
        '
        Me.lblTitle_Taisyo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_Taisyo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle_Taisyo.ForeColor = System.Drawing.Color.Black
        Me.lblTitle_Taisyo.Location = New System.Drawing.Point(537, 10)
        Me.lblTitle_Taisyo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTitle_Taisyo.Name = "lblTitle_Taisyo"
        Me.lblTitle_Taisyo.Size = New System.Drawing.Size(106, 19)
        Me.lblTitle_Taisyo.TabIndex = 9
        Me.lblTitle_Taisyo.Text = "変更した単価"
        Me.lblTitle_Taisyo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTaisyo
        '
        Me.lblTaisyo.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblTaisyo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTaisyo.ForeColor = System.Drawing.Color.Black
        Me.lblTaisyo.Location = New System.Drawing.Point(643, 10)
        Me.lblTaisyo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTaisyo.Name = "lblTaisyo"
        Me.lblTaisyo.Size = New System.Drawing.Size(232, 19)
        Me.lblTaisyo.TabIndex = 10
        Me.lblTaisyo.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫ"
        Me.lblTaisyo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlHd
        '
        Me.pnlHd.Controls.Add(Me.GroupBox1)
        Me.pnlHd.Controls.Add(Me.lblInpman)
        Me.pnlHd.Controls.Add(Me.lblTaisyo)
        Me.pnlHd.Controls.Add(Me.lblTitle_TrkYmd)
        Me.pnlHd.Controls.Add(Me.lblTitle_Taisyo)
        Me.pnlHd.Controls.Add(Me.lblTrkYmd)
        Me.pnlHd.Controls.Add(Me.lblTitle_Inpman)
        Me.pnlHd.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHd.Location = New System.Drawing.Point(0, 0)
        Me.pnlHd.Name = "pnlHd"
        Me.pnlHd.Size = New System.Drawing.Size(1220, 120)
        Me.pnlHd.TabIndex = 11
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblTitle_Sunpou_4_Kigou)
        Me.GroupBox1.Controls.Add(Me.lblSunpou4_To)
        Me.GroupBox1.Controls.Add(Me.lblSunpou4_Fr)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.lblTitle_Sunpou_2_Kigou)
        Me.GroupBox1.Controls.Add(Me.lblSunpou2_To)
        Me.GroupBox1.Controls.Add(Me.lblSunpou2_Fr)
        Me.GroupBox1.Controls.Add(Me.lblTitle_Sunpou_2)
        Me.GroupBox1.Controls.Add(Me.lblTitle_Sunpou_1_Kigou)
        Me.GroupBox1.Controls.Add(Me.lblSunpou1_To)
        Me.GroupBox1.Controls.Add(Me.lblSunpou1_Fr)
        Me.GroupBox1.Controls.Add(Me.lblTitle_Sunpou_1)
        Me.GroupBox1.Controls.Add(Me.lblKeijou)
        Me.GroupBox1.Controls.Add(Me.lblTitle_Keijou)
        Me.GroupBox1.Controls.Add(Me.lblTokskRank)
        Me.GroupBox1.Controls.Add(Me.lblTitle_TokskRank)
        Me.GroupBox1.Controls.Add(Me.lblKousyu)
        Me.GroupBox1.Controls.Add(Me.lblTitle_Kousyu)
        Me.GroupBox1.Controls.Add(Me.lbljigyo)
        Me.GroupBox1.Controls.Add(Me.lblTitle_Jigyo)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 33)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1030, 82)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "変更条件"
        '
        'lblTitle_Sunpou_4_Kigou
        '
        Me.lblTitle_Sunpou_4_Kigou.AutoSize = True
        Me.lblTitle_Sunpou_4_Kigou.Location = New System.Drawing.Point(888, 63)
        Me.lblTitle_Sunpou_4_Kigou.Name = "lblTitle_Sunpou_4_Kigou"
        Me.lblTitle_Sunpou_4_Kigou.Size = New System.Drawing.Size(21, 13)
        Me.lblTitle_Sunpou_4_Kigou.TabIndex = 30
        Me.lblTitle_Sunpou_4_Kigou.Text = "～"
        '
        'lblSunpou4_To
        '
        Me.lblSunpou4_To.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblSunpou4_To.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSunpou4_To.ForeColor = System.Drawing.Color.Black
        Me.lblSunpou4_To.Location = New System.Drawing.Point(930, 59)
        Me.lblSunpou4_To.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSunpou4_To.Name = "lblSunpou4_To"
        Me.lblSunpou4_To.Size = New System.Drawing.Size(87, 19)
        Me.lblSunpou4_To.TabIndex = 29
        Me.lblSunpou4_To.Text = "999,999.99"
        Me.lblSunpou4_To.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSunpou4_Fr
        '
        Me.lblSunpou4_Fr.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblSunpou4_Fr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSunpou4_Fr.ForeColor = System.Drawing.Color.Black
        Me.lblSunpou4_Fr.Location = New System.Drawing.Point(782, 59)
        Me.lblSunpou4_Fr.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSunpou4_Fr.Name = "lblSunpou4_Fr"
        Me.lblSunpou4_Fr.Size = New System.Drawing.Size(87, 19)
        Me.lblSunpou4_Fr.TabIndex = 28
        Me.lblSunpou4_Fr.Text = "999,999.99"
        Me.lblSunpou4_Fr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(707, 59)
        Me.Label4.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(75, 19)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "寸法４"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTitle_Sunpou_2_Kigou
        '
        Me.lblTitle_Sunpou_2_Kigou.AutoSize = True
        Me.lblTitle_Sunpou_2_Kigou.Location = New System.Drawing.Point(542, 63)
        Me.lblTitle_Sunpou_2_Kigou.Name = "lblTitle_Sunpou_2_Kigou"
        Me.lblTitle_Sunpou_2_Kigou.Size = New System.Drawing.Size(21, 13)
        Me.lblTitle_Sunpou_2_Kigou.TabIndex = 26
        Me.lblTitle_Sunpou_2_Kigou.Text = "～"
        '
        'lblSunpou2_To
        '
        Me.lblSunpou2_To.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblSunpou2_To.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSunpou2_To.ForeColor = System.Drawing.Color.Black
        Me.lblSunpou2_To.Location = New System.Drawing.Point(584, 59)
        Me.lblSunpou2_To.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSunpou2_To.Name = "lblSunpou2_To"
        Me.lblSunpou2_To.Size = New System.Drawing.Size(87, 19)
        Me.lblSunpou2_To.TabIndex = 25
        Me.lblSunpou2_To.Text = "999,999.99"
        Me.lblSunpou2_To.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSunpou2_Fr
        '
        Me.lblSunpou2_Fr.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblSunpou2_Fr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSunpou2_Fr.ForeColor = System.Drawing.Color.Black
        Me.lblSunpou2_Fr.Location = New System.Drawing.Point(436, 59)
        Me.lblSunpou2_Fr.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSunpou2_Fr.Name = "lblSunpou2_Fr"
        Me.lblSunpou2_Fr.Size = New System.Drawing.Size(87, 19)
        Me.lblSunpou2_Fr.TabIndex = 24
        Me.lblSunpou2_Fr.Text = "999,999.99"
        Me.lblSunpou2_Fr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTitle_Sunpou_2
        '
        Me.lblTitle_Sunpou_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_Sunpou_2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle_Sunpou_2.ForeColor = System.Drawing.Color.Black
        Me.lblTitle_Sunpou_2.Location = New System.Drawing.Point(361, 59)
        Me.lblTitle_Sunpou_2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTitle_Sunpou_2.Name = "lblTitle_Sunpou_2"
        Me.lblTitle_Sunpou_2.Size = New System.Drawing.Size(75, 19)
        Me.lblTitle_Sunpou_2.TabIndex = 23
        Me.lblTitle_Sunpou_2.Text = "寸法２"
        Me.lblTitle_Sunpou_2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTitle_Sunpou_1_Kigou
        '
        Me.lblTitle_Sunpou_1_Kigou.AutoSize = True
        Me.lblTitle_Sunpou_1_Kigou.Location = New System.Drawing.Point(187, 63)
        Me.lblTitle_Sunpou_1_Kigou.Name = "lblTitle_Sunpou_1_Kigou"
        Me.lblTitle_Sunpou_1_Kigou.Size = New System.Drawing.Size(21, 13)
        Me.lblTitle_Sunpou_1_Kigou.TabIndex = 22
        Me.lblTitle_Sunpou_1_Kigou.Text = "～"
        '
        'lblSunpou1_To
        '
        Me.lblSunpou1_To.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblSunpou1_To.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSunpou1_To.ForeColor = System.Drawing.Color.Black
        Me.lblSunpou1_To.Location = New System.Drawing.Point(229, 59)
        Me.lblSunpou1_To.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSunpou1_To.Name = "lblSunpou1_To"
        Me.lblSunpou1_To.Size = New System.Drawing.Size(87, 19)
        Me.lblSunpou1_To.TabIndex = 21
        Me.lblSunpou1_To.Text = "999,999.99"
        Me.lblSunpou1_To.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSunpou1_Fr
        '
        Me.lblSunpou1_Fr.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblSunpou1_Fr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSunpou1_Fr.ForeColor = System.Drawing.Color.Black
        Me.lblSunpou1_Fr.Location = New System.Drawing.Point(81, 59)
        Me.lblSunpou1_Fr.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSunpou1_Fr.Name = "lblSunpou1_Fr"
        Me.lblSunpou1_Fr.Size = New System.Drawing.Size(87, 19)
        Me.lblSunpou1_Fr.TabIndex = 20
        Me.lblSunpou1_Fr.Text = "999,999.99"
        Me.lblSunpou1_Fr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTitle_Sunpou_1
        '
        Me.lblTitle_Sunpou_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_Sunpou_1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle_Sunpou_1.ForeColor = System.Drawing.Color.Black
        Me.lblTitle_Sunpou_1.Location = New System.Drawing.Point(6, 59)
        Me.lblTitle_Sunpou_1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTitle_Sunpou_1.Name = "lblTitle_Sunpou_1"
        Me.lblTitle_Sunpou_1.Size = New System.Drawing.Size(75, 19)
        Me.lblTitle_Sunpou_1.TabIndex = 19
        Me.lblTitle_Sunpou_1.Text = "寸法１"
        Me.lblTitle_Sunpou_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblKeijou
        '
        Me.lblKeijou.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblKeijou.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblKeijou.ForeColor = System.Drawing.Color.Black
        Me.lblKeijou.Location = New System.Drawing.Point(512, 38)
        Me.lblKeijou.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblKeijou.Name = "lblKeijou"
        Me.lblKeijou.Size = New System.Drawing.Size(235, 19)
        Me.lblKeijou.TabIndex = 18
        Me.lblKeijou.Text = "9999：ＫＫＫＫＫＱＫＫＫＫＫＱ"
        Me.lblKeijou.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle_Keijou
        '
        Me.lblTitle_Keijou.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_Keijou.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle_Keijou.ForeColor = System.Drawing.Color.Black
        Me.lblTitle_Keijou.Location = New System.Drawing.Point(437, 38)
        Me.lblTitle_Keijou.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTitle_Keijou.Name = "lblTitle_Keijou"
        Me.lblTitle_Keijou.Size = New System.Drawing.Size(75, 19)
        Me.lblTitle_Keijou.TabIndex = 17
        Me.lblTitle_Keijou.Text = "形状"
        Me.lblTitle_Keijou.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTokskRank
        '
        Me.lblTokskRank.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblTokskRank.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTokskRank.ForeColor = System.Drawing.Color.Black
        Me.lblTokskRank.Location = New System.Drawing.Point(512, 17)
        Me.lblTokskRank.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTokskRank.Name = "lblTokskRank"
        Me.lblTokskRank.Size = New System.Drawing.Size(235, 19)
        Me.lblTokskRank.TabIndex = 16
        Me.lblTokskRank.Text = "9999：ＫＫＫＫＫＱＫＫＫＫＫＱ"
        Me.lblTokskRank.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle_TokskRank
        '
        Me.lblTitle_TokskRank.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_TokskRank.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle_TokskRank.ForeColor = System.Drawing.Color.Black
        Me.lblTitle_TokskRank.Location = New System.Drawing.Point(437, 17)
        Me.lblTitle_TokskRank.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTitle_TokskRank.Name = "lblTitle_TokskRank"
        Me.lblTitle_TokskRank.Size = New System.Drawing.Size(75, 19)
        Me.lblTitle_TokskRank.TabIndex = 15
        Me.lblTitle_TokskRank.Text = "得意先ﾗﾝｸ"
        Me.lblTitle_TokskRank.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblKousyu
        '
        Me.lblKousyu.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblKousyu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblKousyu.ForeColor = System.Drawing.Color.Black
        Me.lblKousyu.Location = New System.Drawing.Point(81, 38)
        Me.lblKousyu.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblKousyu.Name = "lblKousyu"
        Me.lblKousyu.Size = New System.Drawing.Size(303, 19)
        Me.lblKousyu.TabIndex = 14
        Me.lblKousyu.Text = "123456789012345：ＫＫＫＫＫＱＫＫＫＫＫＱ"
        Me.lblKousyu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle_Kousyu
        '
        Me.lblTitle_Kousyu.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_Kousyu.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle_Kousyu.ForeColor = System.Drawing.Color.Black
        Me.lblTitle_Kousyu.Location = New System.Drawing.Point(6, 38)
        Me.lblTitle_Kousyu.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTitle_Kousyu.Name = "lblTitle_Kousyu"
        Me.lblTitle_Kousyu.Size = New System.Drawing.Size(75, 19)
        Me.lblTitle_Kousyu.TabIndex = 13
        Me.lblTitle_Kousyu.Text = "鋼種"
        Me.lblTitle_Kousyu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbljigyo
        '
        Me.lbljigyo.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lbljigyo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbljigyo.ForeColor = System.Drawing.Color.Black
        Me.lbljigyo.Location = New System.Drawing.Point(81, 17)
        Me.lbljigyo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lbljigyo.Name = "lbljigyo"
        Me.lbljigyo.Size = New System.Drawing.Size(148, 19)
        Me.lbljigyo.TabIndex = 12
        Me.lbljigyo.Text = "99：ＫＫＫＫＫＱ"
        Me.lbljigyo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle_Jigyo
        '
        Me.lblTitle_Jigyo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_Jigyo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle_Jigyo.ForeColor = System.Drawing.Color.Black
        Me.lblTitle_Jigyo.Location = New System.Drawing.Point(6, 17)
        Me.lblTitle_Jigyo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTitle_Jigyo.Name = "lblTitle_Jigyo"
        Me.lblTitle_Jigyo.Size = New System.Drawing.Size(75, 19)
        Me.lblTitle_Jigyo.TabIndex = 12
        Me.lblTitle_Jigyo.Text = "事業所"
        Me.lblTitle_Jigyo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlFoot
        '
        Me.pnlFoot.Controls.Add(Me.btnClose)
        Me.pnlFoot.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFoot.Location = New System.Drawing.Point(0, 532)
        Me.pnlFoot.Name = "pnlFoot"
        Me.pnlFoot.Size = New System.Drawing.Size(1220, 34)
        Me.pnlFoot.TabIndex = 12
        '
        'grpBd
        '
        Me.grpBd.Controls.Add(Me.spd1)
        Me.grpBd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpBd.Location = New System.Drawing.Point(0, 0)
        Me.grpBd.Name = "grpBd"
        Me.grpBd.Size = New System.Drawing.Size(1220, 412)
        Me.grpBd.TabIndex = 0
        Me.grpBd.TabStop = False
        Me.grpBd.Text = "変更した単価"
        '
        'pnlBd
        '
        Me.pnlBd.Controls.Add(Me.grpBd)
        Me.pnlBd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBd.Location = New System.Drawing.Point(0, 120)
        Me.pnlBd.Name = "pnlBd"
        Me.pnlBd.Size = New System.Drawing.Size(1220, 412)
        Me.pnlBd.TabIndex = 13
        '
        'FRM_F72_003
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1220, 566)
        Me.Controls.Add(Me.pnlBd)
        Me.Controls.Add(Me.pnlFoot)
        Me.Controls.Add(Me.pnlHd)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FRM_F72_003"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "単価一括変更－単価変更履歴"
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHd.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pnlFoot.ResumeLayout(False)
        Me.grpBd.ResumeLayout(False)
        Me.pnlBd.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnClose As Button
    Friend WithEvents lblTitle_TrkYmd As Label
    Friend WithEvents lblTrkYmd As Label
    Friend WithEvents spd1 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spd1_Main As FarPoint.Win.Spread.SheetView
    Friend WithEvents lblTitle_Inpman As Label
    Friend WithEvents lblInpman As Label
    Friend WithEvents lblTitle_Taisyo As Label
    Friend WithEvents lblTaisyo As Label
    Friend WithEvents pnlHd As Panel
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents lblSunpou1_Fr As Label
    Friend WithEvents lblTitle_Sunpou_1 As Label
    Friend WithEvents lblKeijou As Label
    Friend WithEvents lblTitle_Keijou As Label
    Friend WithEvents lblTokskRank As Label
    Friend WithEvents lblTitle_TokskRank As Label
    Friend WithEvents lblKousyu As Label
    Friend WithEvents lblTitle_Kousyu As Label
    Friend WithEvents lbljigyo As Label
    Friend WithEvents lblTitle_Jigyo As Label
    Friend WithEvents lblTitle_Sunpou_2_Kigou As Label
    Friend WithEvents lblSunpou2_To As Label
    Friend WithEvents lblSunpou2_Fr As Label
    Friend WithEvents lblTitle_Sunpou_2 As Label
    Friend WithEvents lblTitle_Sunpou_1_Kigou As Label
    Friend WithEvents lblSunpou1_To As Label
    Friend WithEvents pnlFoot As Panel
    Friend WithEvents grpBd As GroupBox
    Friend WithEvents pnlBd As Panel
    Friend WithEvents lblTitle_Sunpou_4_Kigou As Label
    Friend WithEvents lblSunpou4_To As Label
    Friend WithEvents lblSunpou4_Fr As Label
    Friend WithEvents Label4 As Label
End Class
