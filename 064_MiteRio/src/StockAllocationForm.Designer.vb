<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class StockAllocationForm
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

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim NamedStyle3 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("styDelBtn")
        Dim CheckBoxCellType2 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim NamedStyle8 As FarPoint.Win.Spread.NamedStyle = New FarPoint.Win.Spread.NamedStyle("styText")
        Dim TextCellType7 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.pnlHd = New System.Windows.Forms.Panel()
        Me.grpJoken = New System.Windows.Forms.GroupBox()
        Me.lblSoukoCd = New System.Windows.Forms.Label()
        Me.lblSoukoRm = New System.Windows.Forms.Label()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSunpou4 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton3 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblSearchSunpou3_Title = New System.Windows.Forms.Label()
        Me.txtSunpou3 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton2 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSunpou2 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSunpou1 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton31 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblJyuNo_Title = New System.Windows.Forms.Label()
        Me.txtHinCd = New Ctl_GcColorText(Me.components)
        Me.pnlBd = New System.Windows.Forms.Panel()
        Me.pnlSpd = New System.Windows.Forms.Panel()
        Me.txtDummy = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton4 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtEditorNum = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton8 = New GrapeCity.Win.Editors.DropDownButton()
        Me.spdZaiko = New FarPoint.Win.Spread.FpSpread()
        Me.spdZaiko_Main = New FarPoint.Win.Spread.SheetView()
        Me.pnlOutRangeInfo = New System.Windows.Forms.Panel()
        Me.btnOutRange = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.pnlFt = New System.Windows.Forms.Panel()
        Me.btnOk = New System.Windows.Forms.Button()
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
        Me.pnlSpd.SuspendLayout()
        CType(Me.txtDummy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEditorNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdZaiko, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdZaiko_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlOutRangeInfo.SuspendLayout()
        Me.pnlFt.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHd
        '
        Me.pnlHd.Controls.Add(Me.grpJoken)
        Me.pnlHd.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHd.Location = New System.Drawing.Point(0, 0)
        Me.pnlHd.Name = "pnlHd"
        Me.pnlHd.Size = New System.Drawing.Size(937, 106)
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
        Me.grpJoken.Controls.Add(Me.lblSearchSunpou3_Title)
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
        Me.grpJoken.Size = New System.Drawing.Size(937, 106)
        Me.grpJoken.TabIndex = 0
        Me.grpJoken.TabStop = False
        Me.grpJoken.Text = "検索条件"
        '
        'lblSoukoCd
        '
        Me.lblSoukoCd.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblSoukoCd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSoukoCd.Location = New System.Drawing.Point(9, 38)
        Me.lblSoukoCd.Name = "lblSoukoCd"
        Me.lblSoukoCd.Size = New System.Drawing.Size(55, 19)
        Me.lblSoukoCd.TabIndex = 46
        Me.lblSoukoCd.Text = "9999"
        Me.lblSoukoCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSoukoRm
        '
        Me.lblSoukoRm.AutoSize = True
        Me.lblSoukoRm.Location = New System.Drawing.Point(67, 41)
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
        Me.btnSearch.Location = New System.Drawing.Point(774, 73)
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
        Me.Label5.Location = New System.Drawing.Point(9, 18)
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
        Me.Label4.Text = "長さ"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.txtSunpou4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou4.HighlightText = True
        Me.txtSunpou4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou4.Location = New System.Drawing.Point(472, 81)
        Me.txtSunpou4.Name = "txtSunpou4"
        Me.txtSunpou4.orgDisableArrowKeys = False
        Me.txtSunpou4.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseMaxMin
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
        'lblSearchSunpou3_Title
        '
        Me.lblSearchSunpou3_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSearchSunpou3_Title.ForeColor = System.Drawing.Color.Black
        Me.lblSearchSunpou3_Title.Location = New System.Drawing.Point(370, 62)
        Me.lblSearchSunpou3_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSearchSunpou3_Title.Name = "lblSearchSunpou3_Title"
        Me.lblSearchSunpou3_Title.Size = New System.Drawing.Size(98, 19)
        Me.lblSearchSunpou3_Title.TabIndex = 12
        Me.lblSearchSunpou3_Title.Text = "寸法３"
        Me.lblSearchSunpou3_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.txtSunpou3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou3.HighlightText = True
        Me.txtSunpou3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou3.Location = New System.Drawing.Point(370, 81)
        Me.txtSunpou3.Name = "txtSunpou3"
        Me.txtSunpou3.orgDisableArrowKeys = False
        Me.txtSunpou3.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseMaxMin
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
        Me.txtSunpou2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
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
        Me.txtSunpou2.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseMaxMin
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
        Me.txtSunpou1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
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
        Me.txtSunpou1.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseMaxMin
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
        Me.txtHinCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHinCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinCd.Enabled = False
        Me.txtHinCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinCd.HighlightText = True
        Me.txtHinCd.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtHinCd.Location = New System.Drawing.Point(10, 81)
        Me.txtHinCd.MaxLength = 40
        Me.txtHinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinCd.Name = "txtHinCd"
        Me.txtHinCd.Size = New System.Drawing.Size(154, 19)
        Me.txtHinCd.TabIndex = 2
        Me.txtHinCd.Text = "XXXXXXXXXQXXXXXXXXXQ"
        '
        'pnlBd
        '
        Me.pnlBd.Controls.Add(Me.pnlSpd)
        Me.pnlBd.Controls.Add(Me.pnlOutRangeInfo)
        Me.pnlBd.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBd.Location = New System.Drawing.Point(0, 106)
        Me.pnlBd.Name = "pnlBd"
        Me.pnlBd.Size = New System.Drawing.Size(937, 346)
        Me.pnlBd.TabIndex = 1
        '
        'pnlSpd
        '
        Me.pnlSpd.Controls.Add(Me.txtDummy)
        Me.pnlSpd.Controls.Add(Me.txtEditorNum)
        Me.pnlSpd.Controls.Add(Me.spdZaiko)
        Me.pnlSpd.Location = New System.Drawing.Point(82, 81)
        Me.pnlSpd.Name = "pnlSpd"
        Me.pnlSpd.Size = New System.Drawing.Size(600, 161)
        Me.pnlSpd.TabIndex = 23
        '
        'txtDummy
        '
        Me.txtDummy.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDummy.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDummy.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDummy.DisabledBackColor = System.Drawing.Color.PaleGreen
        Me.txtDummy.DisabledForeColor = System.Drawing.Color.Black
        Me.txtDummy.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDummy.HighlightText = True
        Me.txtDummy.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDummy.Location = New System.Drawing.Point(41, 3)
        Me.txtDummy.Name = "txtDummy"
        Me.txtDummy.orgDisableArrowKeys = True
        Me.txtDummy.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseMaxMin
        Me.txtDummy.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtDummy.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtDummy.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton4})
        Me.txtDummy.Size = New System.Drawing.Size(109, 19)
        Me.txtDummy.Spin.AllowSpin = False
        Me.txtDummy.Spin.SpinOnKeys = False
        Me.txtDummy.Spin.Wrap = False
        Me.txtDummy.TabIndex = 20
        Me.txtDummy.Value = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtDummy.Visible = False
        '
        'DropDownButton4
        '
        Me.DropDownButton4.Name = "DropDownButton4"
        '
        'txtEditorNum
        '
        Me.txtEditorNum.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtEditorNum.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEditorNum.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtEditorNum.DisabledBackColor = System.Drawing.Color.PaleGreen
        Me.txtEditorNum.DisabledForeColor = System.Drawing.Color.Black
        Me.txtEditorNum.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtEditorNum.HighlightText = True
        Me.txtEditorNum.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEditorNum.Location = New System.Drawing.Point(179, 3)
        Me.txtEditorNum.Name = "txtEditorNum"
        Me.txtEditorNum.orgDisableArrowKeys = True
        Me.txtEditorNum.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.UseMaxMin
        Me.txtEditorNum.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtEditorNum.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtEditorNum.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton8})
        Me.txtEditorNum.Size = New System.Drawing.Size(109, 19)
        Me.txtEditorNum.Spin.AllowSpin = False
        Me.txtEditorNum.Spin.SpinOnKeys = False
        Me.txtEditorNum.Spin.Wrap = False
        Me.txtEditorNum.TabIndex = 19
        Me.txtEditorNum.Value = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtEditorNum.Visible = False
        '
        'DropDownButton8
        '
        Me.DropDownButton8.Name = "DropDownButton8"
        '
        'spdZaiko
        '
        Me.spdZaiko.AccessibleDescription = "spdZaiko, Bnr, Row 0, Column 0"
        Me.spdZaiko.BackColor = System.Drawing.Color.LightSkyBlue
        Me.spdZaiko.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.spdZaiko.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.spdZaiko.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.spdZaiko.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdZaiko.Location = New System.Drawing.Point(38, 28)
        Me.spdZaiko.Name = "spdZaiko"
        NamedStyle3.BackColor = System.Drawing.Color.Empty
        NamedStyle3.CellType = CheckBoxCellType2
        NamedStyle3.ForeColor = System.Drawing.Color.Empty
        NamedStyle3.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        NamedStyle3.Locked = False
        NamedStyle3.Renderer = CheckBoxCellType2
        NamedStyle8.BackColor = System.Drawing.Color.Empty
        NamedStyle8.CellType = TextCellType7
        NamedStyle8.ForeColor = System.Drawing.Color.Empty
        NamedStyle8.Locked = True
        NamedStyle8.Renderer = TextCellType7
        NamedStyle8.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdZaiko.NamedStyles.AddRange(New FarPoint.Win.Spread.NamedStyle() {NamedStyle3, NamedStyle8})
        Me.spdZaiko.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdZaiko.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Cells
        Me.spdZaiko.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdZaiko_Main})
        Me.spdZaiko.Size = New System.Drawing.Size(477, 101)
        Me.spdZaiko.TabIndex = 21
        Me.spdZaiko.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        '
        'spdZaiko_Main
        '
        Me.spdZaiko_Main.Reset()
        Me.spdZaiko_Main.SheetName = "Bnr"
        ' Formulas and custom names must be loaded with R1C1 reference style
        Me.spdZaiko_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdZaiko_Main.ColumnCount = 494
        Me.spdZaiko_Main.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdZaiko_Main.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdZaiko_Main.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdZaiko_Main.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdZaiko_Main.ColumnFooter.DefaultStyle.Locked = False
        Me.spdZaiko_Main.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdZaiko_Main.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdZaiko_Main.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdZaiko_Main.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdZaiko_Main.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdZaiko_Main.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdZaiko_Main.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdZaiko_Main.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[False]
        Me.spdZaiko_Main.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.ColumnHeader.Cells.Get(0, 0).Value = "倉庫略名"
        Me.spdZaiko_Main.ColumnHeader.Cells.Get(0, 1).Value = "寸法１"
        Me.spdZaiko_Main.ColumnHeader.Cells.Get(0, 2).Value = "寸法２"
        Me.spdZaiko_Main.ColumnHeader.Cells.Get(0, 3).Value = "寸法３"
        Me.spdZaiko_Main.ColumnHeader.Cells.Get(0, 4).Value = "長さ"
        Me.spdZaiko_Main.ColumnHeader.Cells.Get(0, 5).Value = "実在庫員数"
        Me.spdZaiko_Main.ColumnHeader.Cells.Get(0, 6).Value = "有効在庫員数"
        Me.spdZaiko_Main.ColumnHeader.Cells.Get(0, 7).Value = "今回使用員数"
        Me.spdZaiko_Main.ColumnHeader.Cells.Get(0, 8).Value = "切断"
        Me.spdZaiko_Main.ColumnHeader.Cells.Get(0, 9).Value = "倉庫コード（非表示）"
        Me.spdZaiko_Main.ColumnHeader.Cells.Get(0, 10).Value = "変更FL（非表示）"
        Me.spdZaiko_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[True]
        Me.spdZaiko_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdZaiko_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdZaiko_Main.ColumnHeader.DefaultStyle.Locked = False
        Me.spdZaiko_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdZaiko_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[True]
        Me.spdZaiko_Main.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[True]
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
        Me.spdZaiko_Main.Columns.Get(7).Label = "今回使用員数"
        Me.spdZaiko_Main.Columns.Get(7).Width = 120.0!
        Me.spdZaiko_Main.Columns.Get(8).Label = "切断"
        Me.spdZaiko_Main.Columns.Get(8).Width = 45.0!
        Me.spdZaiko_Main.Columns.Get(9).Label = "倉庫コード（非表示）"
        Me.spdZaiko_Main.Columns.Get(9).Width = 124.0!
        Me.spdZaiko_Main.Columns.Get(10).Label = "変更FL（非表示）"
        Me.spdZaiko_Main.Columns.Get(10).Width = 124.0!
        Me.spdZaiko_Main.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdZaiko_Main.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdZaiko_Main.DefaultStyle.Locked = False
        Me.spdZaiko_Main.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdZaiko_Main.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdZaiko_Main.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdZaiko_Main.FilterBar.DefaultStyle.Locked = False
        Me.spdZaiko_Main.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.spdZaiko_Main.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[True]
        Me.spdZaiko_Main.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdZaiko_Main.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdZaiko_Main.FilterBarHeaderStyle.Locked = False
        Me.spdZaiko_Main.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.spdZaiko_Main.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.[True]
        Me.spdZaiko_Main.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spdZaiko_Main.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dashed, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.Protect = True
        Me.spdZaiko_Main.RowHeader.Columns.Default.Resizable = False
        Me.spdZaiko_Main.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[True]
        Me.spdZaiko_Main.RowHeader.Columns.Get(0).Width = 42.0!
        Me.spdZaiko_Main.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdZaiko_Main.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdZaiko_Main.RowHeader.DefaultStyle.Locked = False
        Me.spdZaiko_Main.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdZaiko_Main.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[True]
        Me.spdZaiko_Main.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[True]
        Me.spdZaiko_Main.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spdZaiko_Main.SelectionForeColor = System.Drawing.Color.White
        Me.spdZaiko_Main.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdZaiko_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdZaiko_Main.SheetCornerStyle.Locked = False
        Me.spdZaiko_Main.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdZaiko_Main.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdZaiko_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[True]
        Me.spdZaiko_Main.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Dashed, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)))
        Me.spdZaiko_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'pnlOutRangeInfo
        '
        Me.pnlOutRangeInfo.Controls.Add(Me.btnOutRange)
        Me.pnlOutRangeInfo.Controls.Add(Me.Label6)
        Me.pnlOutRangeInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlOutRangeInfo.Location = New System.Drawing.Point(0, 0)
        Me.pnlOutRangeInfo.Name = "pnlOutRangeInfo"
        Me.pnlOutRangeInfo.Size = New System.Drawing.Size(937, 31)
        Me.pnlOutRangeInfo.TabIndex = 22
        '
        'btnOutRange
        '
        Me.btnOutRange.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnOutRange.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOutRange.ForeColor = System.Drawing.Color.White
        Me.btnOutRange.Location = New System.Drawing.Point(774, 2)
        Me.btnOutRange.Name = "btnOutRange"
        Me.btnOutRange.Size = New System.Drawing.Size(117, 27)
        Me.btnOutRange.TabIndex = 48
        Me.btnOutRange.Text = "検索範囲外表示"
        Me.btnOutRange.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Red
        Me.Label6.Location = New System.Drawing.Point(6, 4)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(623, 13)
        Me.Label6.TabIndex = 47
        Me.Label6.Text = "検索条件範囲外に【今回使用数】が登録されています。表示する場合はボタンを押してください。"
        '
        'pnlFt
        '
        Me.pnlFt.Controls.Add(Me.btnOk)
        Me.pnlFt.Controls.Add(Me.btnCancel)
        Me.pnlFt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFt.Location = New System.Drawing.Point(0, 452)
        Me.pnlFt.Name = "pnlFt"
        Me.pnlFt.Size = New System.Drawing.Size(937, 39)
        Me.pnlFt.TabIndex = 2
        '
        'btnOk
        '
        Me.btnOk.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.Location = New System.Drawing.Point(650, 5)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(117, 27)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "引当(F5)"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(774, 5)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(117, 27)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(Esc)"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'StockAllocationForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(937, 491)
        Me.Controls.Add(Me.pnlFt)
        Me.Controls.Add(Me.pnlBd)
        Me.Controls.Add(Me.pnlHd)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_D06_ZAIKO"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "受注入力－在庫引当"
        Me.pnlHd.ResumeLayout(False)
        Me.grpJoken.ResumeLayout(False)
        Me.grpJoken.PerformLayout()
        CType(Me.txtSunpou4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBd.ResumeLayout(False)
        Me.pnlSpd.ResumeLayout(False)
        CType(Me.txtDummy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEditorNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdZaiko, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdZaiko_Main, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlOutRangeInfo.ResumeLayout(False)
        Me.pnlOutRangeInfo.PerformLayout()
        Me.pnlFt.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents pnlHd As System.Windows.Forms.Panel
    Friend WithEvents pnlBd As System.Windows.Forms.Panel
    Friend WithEvents pnlFt As System.Windows.Forms.Panel
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblJyuNo_Title As System.Windows.Forms.Label
    Friend WithEvents txtHinCd As Ctl_GcColorText
    Friend WithEvents grpJoken As System.Windows.Forms.GroupBox
    Friend WithEvents lblSearchSunpou3_Title As System.Windows.Forms.Label
    Friend WithEvents txtSunpou3 As Ctl_GcColorNum
    Friend WithEvents DropDownButton2 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSunpou2 As Ctl_GcColorNum
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSunpou1 As Ctl_GcColorNum
    Friend WithEvents DropDownButton31 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSunpou4 As Ctl_GcColorNum
    Friend WithEvents DropDownButton3 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtEditorNum As Ctl_GcColorNum
    Friend WithEvents DropDownButton8 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblSoukoRm As System.Windows.Forms.Label
    Friend WithEvents txtDummy As Ctl_GcColorNum
    Friend WithEvents DropDownButton4 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents ImeComp As GrapeCity.Win.Editors.GcIme
    Friend WithEvents spdZaiko As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdZaiko_Main As FarPoint.Win.Spread.SheetView
    Friend WithEvents btnOutRange As System.Windows.Forms.Button
    Friend WithEvents Label6 As Label
    Friend WithEvents pnlSpd As Panel
    Friend WithEvents pnlOutRangeInfo As Panel
    Friend WithEvents lblSoukoCd As Label
End Class
