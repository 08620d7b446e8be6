<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_FK13_ZAIKO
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim New_NamedStyle_1 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("styDelBtn")
        Dim CellType_CheckBoxCellType_1 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim New_NamedStyle_2 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle(C_STYLENAME_TEXT)
        Dim CellType_TextCellType_1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim New_NamedStyle_3 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("styDelBtn")
        Dim CellType_CheckBoxCellType_2 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim New_NamedStyle_4 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle(C_STYLENAME_TEXT)
        Dim CellType_TextCellType_2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.pnlHd = New System.Windows.Forms.Panel()
        Me.grpJoken = New System.Windows.Forms.GroupBox()
        Me.lblSoukoCd = New System.Windows.Forms.Label()
        Me.lblSoukoRm = New System.Windows.Forms.Label()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSunpou4 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton3 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblSunpou3_Title = New System.Windows.Forms.Label()
        Me.txtSunpou3 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton2 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSunpou2 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSunpou1 = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton31 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblJyuNo_Title = New System.Windows.Forms.Label()
        Me.txtHinCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.pnlBd = New System.Windows.Forms.Panel()
        Me.spdZaiko = New FarPoint.Win.Spread.FpSpread()
        Me.spdZaiko_Main = New FarPoint.Win.Spread.SheetView()
        Me.pnlFt = New System.Windows.Forms.Panel()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ImeComp = New GrapeCity.Win.Editors.GcIme()
        Me.pnlHd.SuspendLayout()
        Me.grpJoken.SuspendLayout()
        CType(Me.txtSunpou4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBd.SuspendLayout()
        CType(Me.spdZaiko, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdZaiko_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFt.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHd
        '
        Me.pnlHd.Controls.Add(Me.grpJoken)
        Me.pnlHd.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHd.Location = New System.Drawing.Point(0, 0)
        Me.pnlHd.Name = "pnlHd"
        Me.pnlHd.Size = New System.Drawing.Size(1029, 106)
        Me.pnlHd.TabIndex = 0
        '
        'grpJoken
        '
        Me.grpJoken.Controls.Add(Me.lblSoukoCd)
        Me.grpJoken.Controls.Add(Me.lblSoukoRm)
        Me.grpJoken.Controls.Add(Me.btnSearch)
        Me.grpJoken.Controls.Add(Me.Label5)
        Me.grpJoken.Controls.Add(Me.Label4)
        Me.grpJoken.Controls.Add(Me.txtSunpou4)
        Me.grpJoken.Controls.Add(Me.lblSunpou3_Title)
        Me.grpJoken.Controls.Add(Me.txtSunpou3)
        Me.grpJoken.Controls.Add(Me.Label2)
        Me.grpJoken.Controls.Add(Me.txtSunpou2)
        Me.grpJoken.Controls.Add(Me.Label1)
        Me.grpJoken.Controls.Add(Me.txtSunpou1)
        Me.grpJoken.Controls.Add(Me.lblJyuNo_Title)
        Me.grpJoken.Controls.Add(Me.txtHinCd)
        Me.grpJoken.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpJoken.Location = New System.Drawing.Point(0, 0)
        Me.grpJoken.Name = "grpJoken"
        Me.grpJoken.Size = New System.Drawing.Size(1029, 106)
        Me.grpJoken.TabIndex = 0
        Me.grpJoken.TabStop = False
        Me.grpJoken.Text = "検索条件"
        '
        'lblSoukoCd
        '
        Me.lblSoukoCd.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblSoukoCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSoukoCd.Location = New System.Drawing.Point(10, 41)
        Me.lblSoukoCd.Name = "lblSoukoCd"
        Me.lblSoukoCd.Size = New System.Drawing.Size(48, 19)
        Me.lblSoukoCd.TabIndex = 46
        Me.lblSoukoCd.Text = "9999"
        Me.lblSoukoCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSoukoRm
        '
        Me.lblSoukoRm.AutoSize = True
        Me.lblSoukoRm.Location = New System.Drawing.Point(67, 44)
        Me.lblSoukoRm.Name = "lblSoukoRm"
        Me.lblSoukoRm.Size = New System.Drawing.Size(63, 13)
        Me.lblSoukoRm.TabIndex = 45
        Me.lblSoukoRm.Text = "倉庫略名"
        '
        'btnSearch
        '
        Me.btnSearch.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(577, 76)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(117, 27)
        Me.btnSearch.TabIndex = 7
        Me.btnSearch.Text = "再表示(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(9, 21)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(138, 19)
        Me.Label5.TabIndex = 44
        Me.Label5.Text = "倉庫"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(472, 62)
        Me.Label4.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(98, 19)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "長さ(以上)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou4
        '
        Me.txtSunpou4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Ignore
        Me.txtSunpou4.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou4.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou4.Fields.DecimalPart.MinDigits = 2
        Me.txtSunpou4.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.txtSunpou4.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou4.Fields.IntegerPart.MinDigits = 1
        Me.txtSunpou4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou4.HighlightText = True
        Me.txtSunpou4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou4.Location = New System.Drawing.Point(472, 81)
        Me.txtSunpou4.Name = "txtSunpou4"
        Me.txtSunpou4.orgDisableArrowKeys = False
        Me.txtSunpou4.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Correct
        Me.txtSunpou4.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou4.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou4.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton3})
        Me.txtSunpou4.Size = New System.Drawing.Size(99, 19)
        Me.txtSunpou4.TabIndex = 6
        '
        'DropDownButton3
        '
        Me.DropDownButton3.Name = "DropDownButton3"
        '
        'lblSunpou3_Title
        '
        Me.lblSunpou3_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSunpou3_Title.ForeColor = System.Drawing.Color.Black
        Me.lblSunpou3_Title.Location = New System.Drawing.Point(370, 62)
        Me.lblSunpou3_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSunpou3_Title.Name = "lblSunpou3_Title"
        Me.lblSunpou3_Title.Size = New System.Drawing.Size(98, 19)
        Me.lblSunpou3_Title.TabIndex = 12
        Me.lblSunpou3_Title.Text = "寸法３"
        Me.lblSunpou3_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou3
        '
        Me.txtSunpou3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Ignore
        Me.txtSunpou3.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou3.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou3.Fields.DecimalPart.MinDigits = 2
        Me.txtSunpou3.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.txtSunpou3.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou3.Fields.IntegerPart.MinDigits = 1
        Me.txtSunpou3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou3.HighlightText = True
        Me.txtSunpou3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou3.Location = New System.Drawing.Point(370, 81)
        Me.txtSunpou3.Name = "txtSunpou3"
        Me.txtSunpou3.orgDisableArrowKeys = False
        Me.txtSunpou3.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Correct
        Me.txtSunpou3.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou3.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou3.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton2})
        Me.txtSunpou3.Size = New System.Drawing.Size(99, 19)
        Me.txtSunpou3.TabIndex = 5
        '
        'DropDownButton2
        '
        Me.DropDownButton2.Name = "DropDownButton2"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(268, 62)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 19)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "寸法２"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou2
        '
        Me.txtSunpou2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Ignore
        Me.txtSunpou2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou2.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou2.Fields.DecimalPart.MinDigits = 2
        Me.txtSunpou2.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.txtSunpou2.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou2.Fields.IntegerPart.MinDigits = 1
        Me.txtSunpou2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou2.HighlightText = True
        Me.txtSunpou2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou2.Location = New System.Drawing.Point(268, 81)
        Me.txtSunpou2.Name = "txtSunpou2"
        Me.txtSunpou2.orgDisableArrowKeys = False
        Me.txtSunpou2.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Correct
        Me.txtSunpou2.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou2.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou2.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton1})
        Me.txtSunpou2.Size = New System.Drawing.Size(99, 19)
        Me.txtSunpou2.TabIndex = 4
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(166, 62)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 19)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "寸法１"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou1
        '
        Me.txtSunpou1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Ignore
        Me.txtSunpou1.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou1.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou1.Fields.DecimalPart.MinDigits = 2
        Me.txtSunpou1.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.txtSunpou1.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou1.Fields.IntegerPart.MinDigits = 1
        Me.txtSunpou1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou1.HighlightText = True
        Me.txtSunpou1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou1.Location = New System.Drawing.Point(166, 81)
        Me.txtSunpou1.Name = "txtSunpou1"
        Me.txtSunpou1.orgDisableArrowKeys = False
        Me.txtSunpou1.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Correct
        Me.txtSunpou1.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou1.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou1.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton31})
        Me.txtSunpou1.Size = New System.Drawing.Size(99, 19)
        Me.txtSunpou1.TabIndex = 3
        '
        'DropDownButton31
        '
        Me.DropDownButton31.Name = "DropDownButton31"
        '
        'lblJyuNo_Title
        '
        Me.lblJyuNo_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJyuNo_Title.ForeColor = System.Drawing.Color.Black
        Me.lblJyuNo_Title.Location = New System.Drawing.Point(9, 62)
        Me.lblJyuNo_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJyuNo_Title.Name = "lblJyuNo_Title"
        Me.lblJyuNo_Title.Size = New System.Drawing.Size(154, 19)
        Me.lblJyuNo_Title.TabIndex = 5
        Me.lblJyuNo_Title.Text = "商品コード"
        Me.lblJyuNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHinCd
        '
        Me.txtHinCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Ignore
        Me.txtHinCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Ignore
        Me.txtHinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHinCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EndEllipsis
        Me.txtHinCd.Enabled = False
        Me.txtHinCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinCd.HighlightText = True
        Me.txtHinCd.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtHinCd.Location = New System.Drawing.Point(10, 81)
        Me.txtHinCd.MaxLength = 40
        Me.txtHinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Octet
        Me.txtHinCd.Name = "txtHinCd"
        Me.txtHinCd.Size = New System.Drawing.Size(154, 19)
        Me.txtHinCd.TabIndex = 2
        Me.txtHinCd.Text = "XXXXXXXXXQXXXXXXXXXQ"
        '
        'pnlBd
        '
        Me.pnlBd.Controls.Add(Me.spdZaiko)
        Me.pnlBd.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBd.Location = New System.Drawing.Point(0, 106)
        Me.pnlBd.Name = "pnlBd"
        Me.pnlBd.Size = New System.Drawing.Size(1029, 346)
        Me.pnlBd.TabIndex = 1
        '
        'spdZaiko
        '
        Me.spdZaiko.AccessibleDescription = "spdZaiko, Bnr, Row 0, Column 0"
        Me.spdZaiko.BackColor = System.Drawing.Color.LightSkyBlue
        Me.spdZaiko.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.spdZaiko.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spdZaiko.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spdZaiko.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.spdZaiko.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdZaiko.Location = New System.Drawing.Point(0, 0)
        Me.spdZaiko.Name = "spdZaiko"
        New_NamedStyle_1.BackColor = System.Drawing.Color.Empty
        New_NamedStyle_1.CellType = CellType_CheckBoxCellType_1
        New_NamedStyle_1.ForeColor = System.Drawing.Color.Empty
        New_NamedStyle_1.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        New_NamedStyle_1.Locked = False
        New_NamedStyle_1.Renderer = CellType_CheckBoxCellType_1
        New_NamedStyle_2.BackColor = System.Drawing.Color.Empty
        New_NamedStyle_2.CellType = CellType_TextCellType_1
        New_NamedStyle_2.ForeColor = System.Drawing.Color.Empty
        New_NamedStyle_2.Locked = True
        New_NamedStyle_2.Renderer = CellType_TextCellType_1
        New_NamedStyle_2.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdZaiko.NamedStyles.AddRange(New FarPoint.Win.Spread.NamedStyle() {New_NamedStyle_1, New_NamedStyle_2})
        Me.spdZaiko.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdZaiko.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Cells
        Me.spdZaiko.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdZaiko_Main})
        Me.spdZaiko.Size = New System.Drawing.Size(1029, 346)
        Me.spdZaiko.TabIndex = 21
        Me.spdZaiko.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'spdZaiko_Main
        '
        Me.spdZaiko_Main.Reset()
        Me.spdZaiko_Main.SheetName = "Bnr"
        '  Formulas and custom names must be loaded with R1C1 reference style
        Me.spdZaiko_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdZaiko_Main.ColumnCount = 493
        Me.spdZaiko_Main.NamedStyles = New FarPoint.Win.Spread.NamedStyleCollection()
        Me.spdZaiko_Main.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdZaiko_Main.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdZaiko_Main.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdZaiko_Main.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdZaiko_Main.ColumnFooter.DefaultStyle.Locked = False
        Me.spdZaiko_Main.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdZaiko_Main.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdZaiko_Main.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdZaiko_Main.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdZaiko_Main.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdZaiko_Main.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdZaiko_Main.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdZaiko_Main.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdZaiko_Main.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.ColumnHeader.Cells.Get(0, 0).Value = "倉庫略名"
        Me.spdZaiko_Main.ColumnHeader.Cells.Get(0, 1).Value = "寸法１"
        Me.spdZaiko_Main.ColumnHeader.Cells.Get(0, 2).Value = "寸法２"
        Me.spdZaiko_Main.ColumnHeader.Cells.Get(0, 3).Value = "寸法３"
        Me.spdZaiko_Main.ColumnHeader.Cells.Get(0, 4).Value = "長さ"
        Me.spdZaiko_Main.ColumnHeader.Cells.Get(0, 5).Value = "実在庫員数"
        Me.spdZaiko_Main.ColumnHeader.Cells.Get(0, 6).Value = "有効在庫員数"
        Me.spdZaiko_Main.ColumnHeader.Cells.Get(0, 7).Value = "実在庫重量"
        Me.spdZaiko_Main.ColumnHeader.Cells.Get(0, 8).Value = "有効在庫重量"
        Me.spdZaiko_Main.ColumnHeader.Cells.Get(0, 9).Value = "倉庫コード（非表示）"
        Me.spdZaiko_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdZaiko_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdZaiko_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdZaiko_Main.ColumnHeader.DefaultStyle.Locked = False
        Me.spdZaiko_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdZaiko_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdZaiko_Main.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdZaiko_Main.ColumnHeader.Rows.Get(0).Height = 23.0!
        Me.spdZaiko_Main.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.Columns.Get(0).Label = "倉庫略名"
        Me.spdZaiko_Main.Columns.Get(0).Width = 90.0!
        Me.spdZaiko_Main.Columns.Get(1).Label = "寸法１"
        Me.spdZaiko_Main.Columns.Get(1).Width = 100.0!
        Me.spdZaiko_Main.Columns.Get(2).Label = "寸法２"
        Me.spdZaiko_Main.Columns.Get(2).Width = 100.0!
        Me.spdZaiko_Main.Columns.Get(3).Label = "寸法３"
        Me.spdZaiko_Main.Columns.Get(3).Width = 100.0!
        Me.spdZaiko_Main.Columns.Get(4).Label = "長さ"
        Me.spdZaiko_Main.Columns.Get(4).Width = 100.0!
        Me.spdZaiko_Main.Columns.Get(5).Label = "実在庫員数"
        Me.spdZaiko_Main.Columns.Get(5).Width = 120.0!
        Me.spdZaiko_Main.Columns.Get(6).Label = "有効在庫員数"
        Me.spdZaiko_Main.Columns.Get(6).Width = 120.0!
        Me.spdZaiko_Main.Columns.Get(7).Label = "実在庫重量"
        Me.spdZaiko_Main.Columns.Get(7).Width = 120.0!
        Me.spdZaiko_Main.Columns.Get(8).Label = "有効在庫重量"
        Me.spdZaiko_Main.Columns.Get(8).Width = 120.0!
        Me.spdZaiko_Main.Columns.Get(9).Label = "倉庫コード（非表示）"
        Me.spdZaiko_Main.Columns.Get(9).Width = 124.0!
        Me.spdZaiko_Main.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdZaiko_Main.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdZaiko_Main.DefaultStyle.Locked = False
        Me.spdZaiko_Main.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdZaiko_Main.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdZaiko_Main.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdZaiko_Main.FilterBar.DefaultStyle.Locked = False
        Me.spdZaiko_Main.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.spdZaiko_Main.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdZaiko_Main.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdZaiko_Main.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdZaiko_Main.FilterBarHeaderStyle.Locked = False
        Me.spdZaiko_Main.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.spdZaiko_Main.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdZaiko_Main.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spdZaiko_Main.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dashed, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        New_NamedStyle_3.BackColor = System.Drawing.Color.Empty
        New_NamedStyle_3.CellType = CellType_CheckBoxCellType_2
        New_NamedStyle_3.ForeColor = System.Drawing.Color.Empty
        New_NamedStyle_3.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        New_NamedStyle_3.Locked = False
        New_NamedStyle_3.Renderer = CellType_CheckBoxCellType_2
        New_NamedStyle_4.BackColor = System.Drawing.Color.Empty
        New_NamedStyle_4.CellType = CellType_TextCellType_2
        New_NamedStyle_4.ForeColor = System.Drawing.Color.Empty
        New_NamedStyle_4.Locked = True
        New_NamedStyle_4.Renderer = CellType_TextCellType_2
        New_NamedStyle_4.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdZaiko_Main.NamedStyles.AddRange(New FarPoint.Win.Spread.NamedStyle() {New_NamedStyle_3, New_NamedStyle_4})
        Me.spdZaiko_Main.Protect = True
        Me.spdZaiko_Main.RowHeader.Columns.Default.Resizable = False
        Me.spdZaiko_Main.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdZaiko_Main.RowHeader.Columns.Get(0).Width = 42.0!
        Me.spdZaiko_Main.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdZaiko_Main.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdZaiko_Main.RowHeader.DefaultStyle.Locked = False
        Me.spdZaiko_Main.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdZaiko_Main.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdZaiko_Main.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdZaiko_Main.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdZaiko_Main.SelectionForeColor = System.Drawing.Color.White
        Me.spdZaiko_Main.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdZaiko_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdZaiko_Main.SheetCornerStyle.Locked = False
        Me.spdZaiko_Main.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdZaiko_Main.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdZaiko_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
        Me.spdZaiko_Main.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dashed, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'pnlFt
        '
        Me.pnlFt.Controls.Add(Me.btnSelect)
        Me.pnlFt.Controls.Add(Me.btnCancel)
        Me.pnlFt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFt.Location = New System.Drawing.Point(0, 452)
        Me.pnlFt.Name = "pnlFt"
        Me.pnlFt.Size = New System.Drawing.Size(1029, 39)
        Me.pnlFt.TabIndex = 2
        '
        'btnSelect
        '
        Me.btnSelect.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSelect.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSelect.ForeColor = System.Drawing.Color.White
        Me.btnSelect.Location = New System.Drawing.Point(764, 6)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(117, 27)
        Me.btnSelect.TabIndex = 8
        Me.btnSelect.Text = "選択(F5)"
        Me.btnSelect.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(900, 6)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(117, 27)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "閉じる(Esc)"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'FRM_FK13_ZAIKO
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1029, 491)
        Me.Controls.Add(Me.pnlFt)
        Me.Controls.Add(Me.pnlBd)
        Me.Controls.Add(Me.pnlHd)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_FK13_ZAIKO"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "倉庫別在庫一覧"
        Me.pnlHd.ResumeLayout(False)
        Me.grpJoken.ResumeLayout(False)
        Me.grpJoken.PerformLayout()
        CType(Me.txtSunpou4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBd.ResumeLayout(False)
        CType(Me.spdZaiko, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdZaiko_Main, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFt.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents pnlHd As Panel
    Friend WithEvents pnlBd As Panel
    Friend WithEvents pnlFt As Panel
    Friend WithEvents btnCancel As Button
    Friend WithEvents lblJyuNo_Title As Label
    Friend WithEvents txtHinCd As Ctl_GcColorText
    Friend WithEvents grpJoken As GroupBox
    Friend WithEvents lblSunpou3_Title As Label
    Friend WithEvents txtSunpou3 As Ctl_GcColorNum
    Friend WithEvents DropDownButton2 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label2 As Label
    Friend WithEvents txtSunpou2 As Ctl_GcColorNum
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label1 As Label
    Friend WithEvents txtSunpou1 As Ctl_GcColorNum
    Friend WithEvents DropDownButton31 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents btnSearch As Button
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents txtSunpou4 As Ctl_GcColorNum
    Friend WithEvents DropDownButton3 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblSoukoRm As Label
    Friend WithEvents ImeComp As GrapeCity.Win.Editors.GcIme
    Friend WithEvents spdZaiko As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdZaiko_Main As FarPoint.Win.Spread.SheetView
    Friend WithEvents btnSelect As Button
    Friend WithEvents lblSoukoCd As Label
End Class
