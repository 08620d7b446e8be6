Partial Class ProcessingInputForm
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows Form デザイナーで必要です。
    'Windows Form デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart7()
        Dim FpScrollBarRenderer1 As FarPoint.Win.Spread.FlatScrollBarRenderer = New FarPoint.Win.Spread.FlatScrollBarRenderer
        Dim FpScrollBarRenderer2 As FarPoint.Win.Spread.FlatScrollBarRenderer = New FarPoint.Win.Spread.FlatScrollBarRenderer
        Dim CheckBoxCellType1 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType
        Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType4 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType5 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType6 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType7 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType8 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType9 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType10 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType11 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType12 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType13 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType14 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType15 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType16 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType17 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType18 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim TextCellType19 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        '
        'lblTotal_ScrapJur
        '
        Me.lblTotal_ScrapJur.Size = New System.Drawing.Size(115, 19)
        Me.lblTotal_ScrapJur.TabIndex = 19
        Me.lblTotal_ScrapJur.Text = "9,999,999.9999"
        Me.lblTotal_ScrapJur.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotal_ScrapJur_Title
        '
        Me.lblTotal_ScrapJur_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTotal_ScrapJur_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotal_ScrapJur_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTotal_ScrapJur_Title.Location = New System.Drawing.Point(509, 0)
        Me.lblTotal_ScrapJur_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.lblTotal_ScrapJur_Title.Name = "lblTotal_ScrapJur_Title"
        Me.lblTotal_ScrapJur_Title.Size = New System.Drawing.Size(115, 19)
        Me.lblTotal_ScrapJur_Title.TabIndex = 18
        Me.lblTotal_ScrapJur_Title.Text = "ｽｸﾗｯﾌﾟ重量"
        Me.lblTotal_ScrapJur_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTotal_MeiJur
        '
        Me.lblTotal_MeiJur.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblTotal_MeiJur.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotal_MeiJur.ForeColor = System.Drawing.Color.Black
        Me.lblTotal_MeiJur.Location = New System.Drawing.Point(371, 19)
        Me.lblTotal_MeiJur.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblTotal_MeiJur.Name = "lblTotal_MeiJur"
        Me.lblTotal_MeiJur.Size = New System.Drawing.Size(115, 19)
        Me.lblTotal_MeiJur.TabIndex = 13
        Me.lblTotal_MeiJur.Text = "9,999,999.9999"
        Me.lblTotal_MeiJur.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotal_MeiJur_Title
        '
        Me.lblTotal_MeiJur_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTotal_MeiJur_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotal_MeiJur_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTotal_MeiJur_Title.Location = New System.Drawing.Point(371, 0)
        Me.lblTotal_MeiJur_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.lblTotal_MeiJur_Title.Name = "lblTotal_MeiJur_Title"
        Me.lblTotal_MeiJur_Title.Size = New System.Drawing.Size(115, 19)
        Me.lblTotal_MeiJur_Title.TabIndex = 12
        Me.lblTotal_MeiJur_Title.Text = "製品重量計"
        Me.lblTotal_MeiJur_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTotal_MeiInsu
        '
        Me.lblTotal_MeiInsu.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.lblTotal_MeiInsu.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotal_MeiInsu.ForeColor = System.Drawing.Color.Black
        Me.lblTotal_MeiInsu.Location = New System.Drawing.Point(256, 19)
        Me.lblTotal_MeiInsu.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lblTotal_MeiInsu.Name = "lblTotal_MeiInsu"
        Me.lblTotal_MeiInsu.Size = New System.Drawing.Size(115, 19)
        Me.lblTotal_MeiInsu.TabIndex = 11
        Me.lblTotal_MeiInsu.Text = "9,999,999.9999"
        Me.lblTotal_MeiInsu.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotal_MeiInsu_Title
        '
        Me.lblTotal_MeiInsu_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTotal_MeiInsu_Title.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotal_MeiInsu_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTotal_MeiInsu_Title.Location = New System.Drawing.Point(256, 0)
        Me.lblTotal_MeiInsu_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.lblTotal_MeiInsu_Title.Name = "lblTotal_MeiInsu_Title"
        Me.lblTotal_MeiInsu_Title.Size = New System.Drawing.Size(115, 19)
        Me.lblTotal_MeiInsu_Title.TabIndex = 10
        Me.lblTotal_MeiInsu_Title.Text = "製品員数計"
        Me.lblTotal_MeiInsu_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BundleSpeedPanel
        '
        Me.BundleSpeedPanel.Controls.Add(Me.txtEditorStr_Cd)
        Me.BundleSpeedPanel.Controls.Add(Me.cboEditor_Tani)
        Me.BundleSpeedPanel.Controls.Add(Me.cboEditor_Hinsyu)
        Me.BundleSpeedPanel.Controls.Add(Me.cboEditor_Denku)
        Me.BundleSpeedPanel.Controls.Add(Me.txtEditorYmd)
        Me.BundleSpeedPanel.Controls.Add(Me.txtEditorNum)
        Me.BundleSpeedPanel.Controls.Add(Me.txtEditorStr_Nm)
        Me.BundleSpeedPanel.Controls.Add(Me.DetailSpread)
        Me.BundleSpeedPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BundleSpeedPanel.Location = New System.Drawing.Point(3, 16)
        Me.BundleSpeedPanel.Name = "pnlBd_Spd"
        Me.BundleSpeedPanel.Size = New System.Drawing.Size(1622, 160)
        Me.BundleSpeedPanel.TabIndex = 0
        '
        'txtEditorStr_Cd
        '
        Me.txtEditorStr_Cd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtEditorStr_Cd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtEditorStr_Cd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtEditorStr_Cd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEditorStr_Cd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtEditorStr_Cd.DisabledBackColor = System.Drawing.Color.PaleGreen
        Me.txtEditorStr_Cd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtEditorStr_Cd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtEditorStr_Cd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtEditorStr_Cd.Format = "Aa9"
        Me.txtEditorStr_Cd.HighlightText = True
        Me.txtEditorStr_Cd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEditorStr_Cd.Location = New System.Drawing.Point(160, 107)
        Me.txtEditorStr_Cd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtEditorStr_Cd.Name = "txtEditorStr_Cd"
        Me.txtEditorStr_Cd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton7})
        Me.txtEditorStr_Cd.Size = New System.Drawing.Size(61, 19)
        Me.txtEditorStr_Cd.TabIndex = 1
        Me.txtEditorStr_Cd.Text = "XXXXQ"
        Me.txtEditorStr_Cd.Visible = False
        '
        'DropDownButton7
        '
        Me.DropDownButton7.Name = "DropDownButton7"
        '
        'cboEditor_Tani
        '
        Me.cboEditor_Tani.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboEditor_Tani.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboEditor_Tani.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboEditor_Tani.DisabledBackColor = System.Drawing.Color.PaleGreen
        Me.cboEditor_Tani.DisabledForeColor = System.Drawing.Color.Black
        Me.cboEditor_Tani.DropDown.AllowResize = False
        Me.cboEditor_Tani.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboEditor_Tani.HighlightText = True
        Me.cboEditor_Tani.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.cboEditor_Tani.ListDisabledItemStyle.BackColor = System.Drawing.Color.PaleGreen
        Me.cboEditor_Tani.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.cboEditor_Tani.ListHeaderPane.Visible = False
        Me.cboEditor_Tani.Location = New System.Drawing.Point(715, 107)
        Me.cboEditor_Tani.Name = "cboEditor_Tani"
        Me.cboEditor_Tani.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboEditor_Tani.Size = New System.Drawing.Size(50, 19)
        Me.cboEditor_Tani.Spin.AllowSpin = False
        Me.cboEditor_Tani.Spin.SpinOnKeys = False
        Me.cboEditor_Tani.Spin.Wrap = False
        Me.cboEditor_Tani.TabIndex = 7
        Me.cboEditor_Tani.Text = "ＫＫ"
        Me.cboEditor_Tani.Visible = False
        '
        'cboEditor_Hinsyu
        '
        Me.cboEditor_Hinsyu.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboEditor_Hinsyu.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboEditor_Hinsyu.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboEditor_Hinsyu.DisabledBackColor = System.Drawing.Color.PaleGreen
        Me.cboEditor_Hinsyu.DisabledForeColor = System.Drawing.Color.Black
        Me.cboEditor_Hinsyu.DropDown.AllowResize = False
        Me.cboEditor_Hinsyu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEditor_Hinsyu.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboEditor_Hinsyu.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboEditor_Hinsyu.ListDisabledItemStyle.BackColor = System.Drawing.Color.PaleGreen
        Me.cboEditor_Hinsyu.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.cboEditor_Hinsyu.ListHeaderPane.Visible = False
        Me.cboEditor_Hinsyu.Location = New System.Drawing.Point(651, 107)
        Me.cboEditor_Hinsyu.Name = "cboEditor_Hinsyu"
        Me.cboEditor_Hinsyu.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboEditor_Hinsyu.Size = New System.Drawing.Size(58, 19)
        Me.cboEditor_Hinsyu.Spin.AllowSpin = False
        Me.cboEditor_Hinsyu.Spin.SpinOnKeys = False
        Me.cboEditor_Hinsyu.Spin.Wrap = False
        Me.cboEditor_Hinsyu.TabIndex = 6
        Me.cboEditor_Hinsyu.Visible = False
        '
        'cboEditor_Denku
        '
        Me.cboEditor_Denku.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboEditor_Denku.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cboEditor_Denku.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboEditor_Denku.DisabledBackColor = System.Drawing.Color.PaleGreen
        Me.cboEditor_Denku.DisabledForeColor = System.Drawing.Color.Black
        Me.cboEditor_Denku.DropDown.AllowResize = False
        Me.cboEditor_Denku.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEditor_Denku.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboEditor_Denku.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.cboEditor_Denku.ListDisabledItemStyle.BackColor = System.Drawing.Color.PaleGreen
        Me.cboEditor_Denku.ListDisabledItemStyle.ForeColor = System.Drawing.Color.Black
        Me.cboEditor_Denku.ListHeaderPane.Visible = False
        Me.cboEditor_Denku.Location = New System.Drawing.Point(587, 107)
        Me.cboEditor_Denku.Name = "cboEditor_Denku"
        Me.cboEditor_Denku.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboEditor_Denku.Size = New System.Drawing.Size(58, 19)
        Me.cboEditor_Denku.Spin.AllowSpin = False
        Me.cboEditor_Denku.Spin.SpinOnKeys = False
        Me.cboEditor_Denku.Spin.Wrap = False
        Me.cboEditor_Denku.TabIndex = 5
        Me.cboEditor_Denku.Visible = False
        '
        'txtEditorYmd
        '
        Me.txtEditorYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtEditorYmd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEditorYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtEditorYmd.DisabledBackColor = System.Drawing.Color.PaleGreen
        Me.txtEditorYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtEditorYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtEditorYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtEditorYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEditorYmd.Location = New System.Drawing.Point(471, 107)
        Me.txtEditorYmd.Name = "txtEditorYmd"
        Me.txtEditorYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Continue
        Me.txtEditorYmd.orgMaxValue = "9999/12/31"
        Me.txtEditorYmd.orgMinValue = "0001/01/01"
        Me.txtEditorYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtEditorYmd.Size = New System.Drawing.Size(97, 19)
        Me.txtEditorYmd.Spin.AllowSpin = False
        Me.txtEditorYmd.Spin.SpinOnKeys = False
        Me.txtEditorYmd.Spin.Wrap = False
        Me.txtEditorYmd.TabIndex = 4
        Me.txtEditorYmd.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        Me.txtEditorYmd.Visible = False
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
        Me.txtEditorNum.Location = New System.Drawing.Point(345, 107)
        Me.txtEditorNum.Name = "txtEditorNum"
        Me.txtEditorNum.orgDisableArrowKeys = True
        Me.txtEditorNum.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Continue
        Me.txtEditorNum.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtEditorNum.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtEditorNum.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton9})
        Me.txtEditorNum.Size = New System.Drawing.Size(109, 19)
        Me.txtEditorNum.Spin.AllowSpin = False
        Me.txtEditorNum.Spin.SpinOnKeys = False
        Me.txtEditorNum.Spin.Wrap = False
        Me.txtEditorNum.TabIndex = 3
        Me.txtEditorNum.Value = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtEditorNum.Visible = False
        '
        'DropDownButton9
        '
        Me.DropDownButton9.Name = "DropDownButton9"
        '
        'txtEditorStr_Nm
        '
        Me.txtEditorStr_Nm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtEditorStr_Nm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtEditorStr_Nm.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEditorStr_Nm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtEditorStr_Nm.DisabledBackColor = System.Drawing.Color.PaleGreen
        Me.txtEditorStr_Nm.DisabledForeColor = System.Drawing.Color.Black
        Me.txtEditorStr_Nm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtEditorStr_Nm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtEditorStr_Nm.HighlightText = True
        Me.txtEditorStr_Nm.Location = New System.Drawing.Point(235, 107)
        Me.txtEditorStr_Nm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtEditorStr_Nm.Name = "txtEditorStr_Nm"
        Me.txtEditorStr_Nm.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton8})
        Me.txtEditorStr_Nm.Size = New System.Drawing.Size(101, 19)
        Me.txtEditorStr_Nm.TabIndex = 2
        Me.txtEditorStr_Nm.Text = "ＫＫＫＫＱ"
        Me.txtEditorStr_Nm.Visible = False
        '
        'DropDownButton8
        '
        Me.DropDownButton8.Name = "DropDownButton8"
        '
        'DetailSpread
        '
        Me.DetailSpread.AccessibleDescription = "spd1, Main, Row 0, Column 0"
        Me.DetailSpread.AllowUserZoom = False
        Me.DetailSpread.AutoClipboard = False
        Me.DetailSpread.BackColor = System.Drawing.Color.LightSkyBlue
        Me.DetailSpread.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DetailSpread.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DetailSpread.HorizontalScrollBar.Buttons = New FarPoint.Win.Spread.FpScrollBarButtonCollection("BackwardLineButton,ThumbTrack,ForwardLineButton")
        Me.DetailSpread.HorizontalScrollBar.Name = ""
        FpScrollBarRenderer1.ArrowColor = System.Drawing.Color.FromArgb(CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer))
        FpScrollBarRenderer1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        FpScrollBarRenderer1.BorderActiveColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer))
        FpScrollBarRenderer1.TrackBarBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.DetailSpread.HorizontalScrollBar.Renderer = FpScrollBarRenderer1
        Me.DetailSpread.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.DetailSpread.Location = New System.Drawing.Point(0, 0)
        Me.DetailSpread.Name = "spd1"
        Me.DetailSpread.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DetailSpread.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None
        Me.DetailSpread.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spd1_Main})
        Me.DetailSpread.Size = New System.Drawing.Size(1622, 160)
        Me.DetailSpread.TabIndex = 8
        Me.DetailSpread.VerticalScrollBar.Buttons = New FarPoint.Win.Spread.FpScrollBarButtonCollection("BackwardLineButton,ThumbTrack,ForwardLineButton")
        Me.DetailSpread.VerticalScrollBar.Name = ""
        FpScrollBarRenderer2.ArrowColor = System.Drawing.Color.FromArgb(CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(121, Byte), Integer))
        FpScrollBarRenderer2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        FpScrollBarRenderer2.BorderActiveColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer))
        FpScrollBarRenderer2.TrackBarBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.DetailSpread.VerticalScrollBar.Renderer = FpScrollBarRenderer2
        Me.DetailSpread.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.DetailSpread.SetViewportLeftColumn(0, 0, 3)
        Me.DetailSpread.SetActiveViewport(0, 0, -1)
        '
        'spd1_Main
        '
        Me.spd1_Main.Reset()
        Me.spd1_Main.SheetName = "Main"
        Me.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spd1_Main.ColumnCount = 35
        Me.spd1_Main.ColumnHeader.RowCount = 2
        Me.spd1_Main.RowCount = 48
        Me.spd1_Main.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKMultiLineSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.LightGray, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spd1_Main.Cells.Get(0, 0).CellType = CheckBoxCellType1
        Me.spd1_Main.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 0).RowSpan = 2
        Me.spd1_Main.Cells.Get(0, 0).Value = False
        Me.spd1_Main.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 2).CellType = TextCellType1
        Me.spd1_Main.Cells.Get(0, 2).Value = "XXXXXXXXXQXX ▼"
        Me.spd1_Main.Cells.Get(0, 3).CellType = TextCellType2
        Me.spd1_Main.Cells.Get(0, 3).ColumnSpan = 2
        Me.spd1_Main.Cells.Get(0, 3).Value = "XXXXXXXXXQXXXXXXXXXQ ▼"
        Me.spd1_Main.Cells.Get(0, 5).CellType = TextCellType3
        Me.spd1_Main.Cells.Get(0, 5).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 6).CellType = TextCellType4
        Me.spd1_Main.Cells.Get(0, 6).ColumnSpan = 2
        Me.spd1_Main.Cells.Get(0, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 6).Value = "999,999.99"
        Me.spd1_Main.Cells.Get(0, 7).CellType = TextCellType3
        Me.spd1_Main.Cells.Get(0, 8).CellType = TextCellType5
        Me.spd1_Main.Cells.Get(0, 8).ColumnSpan = 2
        Me.spd1_Main.Cells.Get(0, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 8).Value = "999,999.99"
        Me.spd1_Main.Cells.Get(0, 9).CellType = TextCellType6
        Me.spd1_Main.Cells.Get(0, 10).CellType = TextCellType7
        Me.spd1_Main.Cells.Get(0, 10).ColumnSpan = 2
        Me.spd1_Main.Cells.Get(0, 10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 10).Value = "999,999.99"
        Me.spd1_Main.Cells.Get(0, 11).CellType = TextCellType8
        Me.spd1_Main.Cells.Get(0, 12).CellType = TextCellType9
        Me.spd1_Main.Cells.Get(0, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 12).Value = "9,999,999.9999"
        Me.spd1_Main.Cells.Get(0, 13).CellType = TextCellType3
        Me.spd1_Main.Cells.Get(0, 13).Value = "XXXX ▼"
        Me.spd1_Main.Cells.Get(0, 14).CellType = TextCellType10
        Me.spd1_Main.Cells.Get(0, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 14).Value = "9,999,999.9999"
        Me.spd1_Main.Cells.Get(0, 15).CellType = TextCellType11
        Me.spd1_Main.Cells.Get(0, 15).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(0, 15).Value = "X"
        Me.spd1_Main.Cells.Get(0, 16).CellType = TextCellType12
        Me.spd1_Main.Cells.Get(0, 16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(0, 16).Value = "9,999,999.9999"
        Me.spd1_Main.Cells.Get(0, C_ZAIFIELD_COLS).CellType = TextCellType3
        Me.spd1_Main.Cells.Get(0, C_ZAIFIELD_COLS).ColumnSpan = 2
        Me.spd1_Main.Cells.Get(0, C_ZAIFIELD_COLS).Value = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(1, 2).CellType = TextCellType1
        Me.spd1_Main.Cells.Get(1, 2).Value = "999999999999"
        Me.spd1_Main.Cells.Get(1, 3).CellType = TextCellType13
        Me.spd1_Main.Cells.Get(1, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Cells.Get(1, 3).Value = 9
        Me.spd1_Main.Cells.Get(1, 5).CellType = TextCellType3
        Me.spd1_Main.Cells.Get(1, 6).CellType = TextCellType4
        Me.spd1_Main.Cells.Get(1, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 6).Value = "999"
        Me.spd1_Main.Cells.Get(1, 7).CellType = TextCellType4
        Me.spd1_Main.Cells.Get(1, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 7).Value = "999"
        Me.spd1_Main.Cells.Get(1, 8).CellType = TextCellType5
        Me.spd1_Main.Cells.Get(1, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 8).Value = "999"
        Me.spd1_Main.Cells.Get(1, 9).CellType = TextCellType5
        Me.spd1_Main.Cells.Get(1, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 9).Value = "999"
        Me.spd1_Main.Cells.Get(1, 10).CellType = TextCellType7
        Me.spd1_Main.Cells.Get(1, 10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 10).Value = "999"
        Me.spd1_Main.Cells.Get(1, 11).CellType = TextCellType7
        Me.spd1_Main.Cells.Get(1, 11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 11).Value = "999"
        Me.spd1_Main.Cells.Get(1, 12).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 12).CellType = TextCellType14
        Me.spd1_Main.Cells.Get(1, 13).CellType = TextCellType15
        Me.spd1_Main.Cells.Get(1, 13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Cells.Get(1, 13).Value = "ＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(1, 14).CellType = TextCellType16
        Me.spd1_Main.Cells.Get(1, 14).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 14).Value = "9,999,999.9999"
        Me.spd1_Main.Cells.Get(1, 15).CellType = TextCellType17
        Me.spd1_Main.Cells.Get(1, 15).Value = "ＫＫ ▼"
        Me.spd1_Main.Cells.Get(1, 16).CellType = TextCellType18
        Me.spd1_Main.Cells.Get(1, 16).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Cells.Get(1, 16).Value = "999,999,999"
        Me.spd1_Main.Cells.Get(1, C_ZAIFIELD_COLS).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, C_ZAIFIELD_COLS).CellType = TextCellType14
        Me.spd1_Main.Cells.Get(1, C_ZAIFIELD_COLS).Value = "999999999　▼"
        Me.spd1_Main.Cells.Get(1, 18).BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.spd1_Main.Cells.Get(1, 18).CellType = TextCellType19
        Me.spd1_Main.Cells.Get(1, 18).Locked = False
        Me.spd1_Main.Cells.Get(1, 18).Value = "999"
        Me.spd1_Main.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooter.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Locked = False
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).RowSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).Value = "削除"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).Value = "伝区"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).Value = "LOTNo"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).Value = "商品コード"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).Value = "品名"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).Value = "寸法１"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).Value = "寸法２"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).Value = "長さ"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 12).Value = "単位重量"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 13).Value = "倉庫ｺｰﾄﾞ"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 14).Value = "員数"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 15).Value = "原"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 16).Value = "原単価"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, C_ZAIFIELD_COLS).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(0, C_ZAIFIELD_COLS).Value = "備考"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 1).Value = " "
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 2).Value = "LOT連番"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 3).Value = "Gno"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 4).Value = " "
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 5).Value = "規格型番"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 6).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 6).Value = "公差＋/－"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 8).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 8).Value = "公差＋/－"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 10).ColumnSpan = 2
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 10).Value = "公差＋/－"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 12).Value = "　"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 13).Value = "倉庫略名"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 14).Value = "重量"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 15).Value = "単位"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 16).Value = "原価"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, C_ZAIFIELD_COLS).Value = "受注No"
        Me.spd1_Main.ColumnHeader.Cells.Get(1, 18).Value = "受注行No"
        Me.spd1_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.ColumnHeader.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spd1_Main.ColumnHeader.Rows.Get(1).Height = 21.0!
        Me.spd1_Main.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(0).Width = 30.0!
        Me.spd1_Main.Columns.Get(1).Label = " "
        Me.spd1_Main.Columns.Get(1).Width = 80.0!
        Me.spd1_Main.Columns.Get(2).Label = "LOT連番"
        Me.spd1_Main.Columns.Get(2).Width = 106.0!
        Me.spd1_Main.Columns.Get(3).Label = "Gno"
        Me.spd1_Main.Columns.Get(3).Width = 39.0!
        Me.spd1_Main.Columns.Get(4).Label = " "
        Me.spd1_Main.Columns.Get(4).Width = 137.0!
        Me.spd1_Main.Columns.Get(5).Label = "規格型番"
        Me.spd1_Main.Columns.Get(5).Width = 220.0!
        Me.spd1_Main.Columns.Get(12).Label = "　"
        Me.spd1_Main.Columns.Get(12).Width = 100.0!
        Me.spd1_Main.Columns.Get(13).Label = "倉庫略名"
        Me.spd1_Main.Columns.Get(13).Width = 83.0!
        Me.spd1_Main.Columns.Get(14).Label = "重量"
        Me.spd1_Main.Columns.Get(14).Width = 100.0!
        Me.spd1_Main.Columns.Get(15).Label = "単位"
        Me.spd1_Main.Columns.Get(15).Width = 56.0!
        Me.spd1_Main.Columns.Get(16).Label = "原価"
        Me.spd1_Main.Columns.Get(16).Width = 100.0!
        Me.spd1_Main.Columns.Get(C_ZAIFIELD_COLS).Label = "受注No"
        Me.spd1_Main.Columns.Get(C_ZAIFIELD_COLS).Width = 97.0!
        Me.spd1_Main.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spd1_Main.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.DefaultStyle.Locked = False
        Me.spd1_Main.DefaultStyle.Parent = "DataAreaDefault"
        Me.spd1_Main.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.FilterBar.DefaultStyle.Locked = False
        Me.spd1_Main.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.spd1_Main.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spd1_Main.FilterBarHeaderStyle.Locked = False
        Me.spd1_Main.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.spd1_Main.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.FrozenColumnCount = 3
        Me.spd1_Main.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spd1_Main.Protect = True
        Me.spd1_Main.RowHeader.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.RowHeader.Cells.Get(0, 0).RowSpan = 2
        Me.spd1_Main.RowHeader.Columns.Default.Resizable = False
        Me.spd1_Main.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.RowHeader.Columns.Get(0).Width = 36.0!
        Me.spd1_Main.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.RowHeader.DefaultStyle.Locked = False
        Me.spd1_Main.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.RowHeader.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.Rows.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Rows.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer))
        Me.spd1_Main.SelectionForeColor = System.Drawing.Color.White
        Me.spd1_Main.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
        Me.spd1_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.SheetCornerStyle.Locked = False
        Me.spd1_Main.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        '
        'BundleGroup
        '
        Me.BundleGroup.BackColor = System.Drawing.Color.Transparent
        Me.BundleGroup.Controls.Add(Me.BundleSpeedPanel)
        Me.BundleGroup.Controls.Add(Me.pnlBd_Total)
        Me.BundleGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BundleGroup.Location = New System.Drawing.Point(0, 346)
        Me.BundleGroup.Name = "grpBd"
        Me.BundleGroup.Size = New System.Drawing.Size(1628, 219)
        Me.BundleGroup.TabIndex = 4
        Me.BundleGroup.TabStop = False
        Me.BundleGroup.Text = "明細情報"
        '
        'pnlSokuden
        '
        Me.pnlSokuden.BackColor = System.Drawing.Color.Transparent
        Me.pnlSokuden.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSokuden.Controls.Add(Me.chkSokudenSijisyo)
        Me.pnlSokuden.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSokuden.Location = New System.Drawing.Point(0, 633)
        Me.pnlSokuden.Name = "pnlSokuden"
        Me.pnlSokuden.Size = New System.Drawing.Size(1630, 21)
        Me.pnlSokuden.TabIndex = 6
        '
        'chkSokudenSijisyo
        '
        Me.chkSokudenSijisyo.AutoSize = True
        Me.chkSokudenSijisyo.Location = New System.Drawing.Point(10, 2)
        Me.chkSokudenSijisyo.Name = "chkSokudenSijisyo"
        Me.chkSokudenSijisyo.Size = New System.Drawing.Size(96, C_ZAIFIELD_COLS)
        Me.chkSokudenSijisyo.TabIndex = 1
        Me.chkSokudenSijisyo.TabStop = False
        Me.chkSokudenSijisyo.Text = "加工依頼書"
        Me.chkSokudenSijisyo.UseVisualStyleBackColor = True
        '
        'pnlSetumei
        '
        Me.pnlSetumei.BackColor = System.Drawing.Color.Transparent
        Me.pnlSetumei.Controls.Add(Me.lblSetumei)
        Me.pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSetumei.Location = New System.Drawing.Point(0, 601)
        Me.pnlSetumei.Name = "pnlSetumei"
        Me.pnlSetumei.Size = New System.Drawing.Size(1630, 32)
        Me.pnlSetumei.TabIndex = 7
        '
        'lblSetumei
        '
        Me.lblSetumei.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSetumei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    End Sub

End Class
