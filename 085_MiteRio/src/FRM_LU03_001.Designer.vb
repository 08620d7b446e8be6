Partial Class FRM_LU03_001
    Inherits FRM_COM01_001

    '' 注意: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    '' Windows フォーム デザイナーを使用して変更できます。  
    '' コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_LU03_001))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkPreview = New MiteRio.Ctl_ColorCheck()
        Me.btnSyosai = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.txtChgYmdTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtDenYmdTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtChgYmdFr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtDenYmdFr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.cboKey3 = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboKey2 = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboKey1 = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboJoken = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.XlsxReport1 = New AdvanceSoftware.VBReport.CellReport(Me.components)
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.spdMain = New FarPoint.Win.Spread.FpSpread()
        Me.spdMain_Sheet3 = New FarPoint.Win.Spread.SheetView()
        Me.spdMain_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblTanRm = New System.Windows.Forms.Label()
        Me.cboJigyou = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.txtTanCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.txtChgYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtChgYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKey3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKey2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKey1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboJoken, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain_Sheet3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Size = New System.Drawing.Size(792, 42)
        '
        'btnF5
        '
        Me.btnF5.Text = ""
        '
        'btnF6
        '
        Me.btnF6.Text = ""
        '
        'btnF7
        '
        Me.btnF7.Text = ""
        '
        'btnF11
        '
        Me.btnF11.Text = "エクセル"
        '
        'btnF8
        '
        Me.btnF8.Text = ""
        '
        'btnF10
        '
        Me.btnF10.Text = "印刷"
        '
        'btnF9
        '
        Me.btnF9.Text = "ｴｸｽﾎﾟｰﾄ"
        '
        'pnlTitle
        '
        Me.pnlTitle.Size = New System.Drawing.Size(792, 34)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "見積明細表"
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.spdMain)
        Me.pnl1.Controls.Add(Me.Panel1)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(792, 490)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.lblTanRm)
        Me.Panel1.Controls.Add(Me.cboJigyou)
        Me.Panel1.Controls.Add(Me.txtTanCd)
        Me.Panel1.Controls.Add(Me.chkPreview)
        Me.Panel1.Controls.Add(Me.btnSyosai)
        Me.Panel1.Controls.Add(Me.btnSearch)
        Me.Panel1.Controls.Add(Me.txtChgYmdTo)
        Me.Panel1.Controls.Add(Me.txtDenYmdTo)
        Me.Panel1.Controls.Add(Me.txtChgYmdFr)
        Me.Panel1.Controls.Add(Me.txtDenYmdFr)
        Me.Panel1.Controls.Add(Me.cboKey3)
        Me.Panel1.Controls.Add(Me.cboKey2)
        Me.Panel1.Controls.Add(Me.cboKey1)
        Me.Panel1.Controls.Add(Me.cboJoken)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(788, 152)
        Me.Panel1.TabIndex = 0
        '
        'chkPreview
        '
        Me.chkPreview.AutoSize = True
        Me.chkPreview.Location = New System.Drawing.Point(45, 120)
        Me.chkPreview.Name = "chkPreview"
        Me.chkPreview.Size = New System.Drawing.Size(152, 17)
        Me.chkPreview.TabIndex = 11
        Me.chkPreview.Text = "印刷プレビューあり"
        Me.chkPreview.UseVisualStyleBackColor = True
        '
        'pnlNohin
        '
        '
        'radNouhinAll
        '
        '
        'radNouhinZan
        '
        '
        'radNouhinSumi
        '
        '
        'btnSyosai
        '
        Me.btnSyosai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSyosai.ForeColor = System.Drawing.Color.White
        Me.btnSyosai.Location = New System.Drawing.Point(618, 118)
        Me.btnSyosai.Name = "btnSyosai"
        Me.btnSyosai.Size = New System.Drawing.Size(100, 27)
        Me.btnSyosai.TabIndex = 13
        Me.btnSyosai.Text = "詳細設定(&S)"
        Me.btnSyosai.UseVisualStyleBackColor = False
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(512, 118)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(100, 27)
        Me.btnSearch.TabIndex = 12
        Me.btnSearch.Text = "集計(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'txtChgYmdTo
        '
        Me.txtChgYmdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtChgYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtChgYmdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtChgYmdTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtChgYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtChgYmdTo.Location = New System.Drawing.Point(581, 51)
        Me.txtChgYmdTo.Name = "txtChgYmdTo"
        Me.txtChgYmdTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtChgYmdTo.orgMaxValue = "9999/12/31"
        Me.txtChgYmdTo.orgMinValue = "0001/01/01"
        Me.txtChgYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtChgYmdTo.Size = New System.Drawing.Size(97, 19)
        Me.txtChgYmdTo.TabIndex = 5
        Me.txtChgYmdTo.Value = New Date(2010, 7, 6, 6, 52, 45, 0)
        '
        'txtDenYmdTo
        '
        Me.txtDenYmdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDenYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDenYmdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDenYmdTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtDenYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenYmdTo.Location = New System.Drawing.Point(251, 51)
        Me.txtDenYmdTo.Name = "txtDenYmdTo"
        Me.txtDenYmdTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtDenYmdTo.orgMaxValue = "9999/12/31"
        Me.txtDenYmdTo.orgMinValue = "0001/01/01"
        Me.txtDenYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDenYmdTo.Size = New System.Drawing.Size(97, 19)
        Me.txtDenYmdTo.TabIndex = 3
        Me.txtDenYmdTo.Value = New Date(2010, 7, 6, 6, 52, 46, 0)
        '
        'txtChgYmdFr
        '
        Me.txtChgYmdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtChgYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtChgYmdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtChgYmdFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtChgYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtChgYmdFr.Location = New System.Drawing.Point(449, 51)
        Me.txtChgYmdFr.Name = "txtChgYmdFr"
        Me.txtChgYmdFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtChgYmdFr.orgMaxValue = "9999/12/31"
        Me.txtChgYmdFr.orgMinValue = "0001/01/01"
        Me.txtChgYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtChgYmdFr.Size = New System.Drawing.Size(99, 19)
        Me.txtChgYmdFr.TabIndex = 4
        Me.txtChgYmdFr.Value = New Date(2010, 7, 6, 6, 52, 46, 0)
        '
        'txtDenYmdFr
        '
        Me.txtDenYmdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDenYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDenYmdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDenYmdFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtDenYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenYmdFr.Location = New System.Drawing.Point(119, 51)
        Me.txtDenYmdFr.Name = "txtDenYmdFr"
        Me.txtDenYmdFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Revert
        Me.txtDenYmdFr.orgMaxValue = "9999/12/31"
        Me.txtDenYmdFr.orgMinValue = "0001/01/01"
        Me.txtDenYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDenYmdFr.Size = New System.Drawing.Size(99, 19)
        Me.txtDenYmdFr.TabIndex = 2
        Me.txtDenYmdFr.Value = New Date(2010, 7, 6, 6, 52, 46, 0)
        '
        'cboKey3
        '
        Me.cboKey3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboKey3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey3.DropDown.AllowResize = False
        Me.cboKey3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboKey3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey3.ListHeaderPane.Visible = False
        Me.cboKey3.Location = New System.Drawing.Point(471, 95)
        Me.cboKey3.Name = "cboKey3"
        Me.cboKey3.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey3.Size = New System.Drawing.Size(170, 19)
        Me.cboKey3.TabIndex = 10
        '
        'cboKey2
        '
        Me.cboKey2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboKey2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey2.DropDown.AllowResize = False
        Me.cboKey2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboKey2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey2.ListHeaderPane.Visible = False
        Me.cboKey2.Location = New System.Drawing.Point(295, 95)
        Me.cboKey2.Name = "cboKey2"
        Me.cboKey2.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey2.Size = New System.Drawing.Size(170, 19)
        Me.cboKey2.TabIndex = 9
        '
        'cboKey1
        '
        Me.cboKey1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboKey1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKey1.DropDown.AllowResize = False
        Me.cboKey1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKey1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboKey1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKey1.ListHeaderPane.Visible = False
        Me.cboKey1.Location = New System.Drawing.Point(119, 95)
        Me.cboKey1.Name = "cboKey1"
        Me.cboKey1.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKey1.Size = New System.Drawing.Size(170, 19)
        Me.cboKey1.TabIndex = 8
        '
        'cboJoken
        '
        Me.cboJoken.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboJoken.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJoken.DropDown.AllowResize = False
        Me.cboJoken.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJoken.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboJoken.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJoken.ListHeaderPane.Visible = False
        Me.cboJoken.Location = New System.Drawing.Point(119, 28)
        Me.cboJoken.Name = "cboJoken"
        Me.cboJoken.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.GcShortcut1.SetShortcuts(Me.cboJoken, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space}, New Object() {Me.cboJoken}, New String() {"SwitchDropDown"}))
        Me.cboJoken.Size = New System.Drawing.Size(238, 19)
        Me.cboJoken.TabIndex = 0
        '
        'Label5
        '
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(42, 95)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 19)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "並べ替え"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(372, 51)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(77, 19)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "更新日"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(42, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 19)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "見積日"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(554, 54)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(C_SPD_COLHD_HEIGHT, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "～"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(42, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 19)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "帳票種類"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(224, 54)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(C_SPD_COLHD_HEIGHT, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "～"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "出力条件"
        '
        'XlsxReport1
        '
        Me.XlsxReport1.TemporaryPath = Nothing
        '
        'spdMain
        '
        Me.spdMain.AccessibleDescription = "spdMain, Goukeihyou, Row 0, Column 0"
        Me.spdMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.spdMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spdMain.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdMain.Location = New System.Drawing.Point(0, 152)
        Me.spdMain.Name = "spdMain"
        Me.spdMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMain.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMain_Sheet3, Me.spdMain_Sheet1})
        Me.spdMain.Size = New System.Drawing.Size(788, 334)
        Me.spdMain.TabIndex = 2
        Me.spdMain.ActiveSheetIndex = 1
        Me.spdMain.SetViewportLeftColumn(1, 0, 8)
        '
        'spdMain_Sheet3
        '
        Me.spdMain_Sheet3.Reset()
        Me.spdMain_Sheet3.SheetName = "Sheet1"
        Me.spdMain_Sheet3.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMain_Sheet3.ColumnCount = 10
        Me.spdMain_Sheet3.RowCount = 10
        Me.spdMain_Sheet3.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMain_Sheet3.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        CType(Me.spdMain_Sheet3.ColumnFooter.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.Empty
        CType(Me.spdMain_Sheet3.ColumnFooter.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Empty
        CType(Me.spdMain_Sheet3.ColumnFooter.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdMain_Sheet3.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet3.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet3.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        CType(Me.spdMain_Sheet3.ColumnFooterSheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.Empty
        CType(Me.spdMain_Sheet3.ColumnFooterSheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Empty
        CType(Me.spdMain_Sheet3.ColumnFooterSheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdMain_Sheet3.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet3.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet3.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        CType(Me.spdMain_Sheet3.ColumnHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.spdMain_Sheet3.ColumnHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Black
        CType(Me.spdMain_Sheet3.ColumnHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdMain_Sheet3.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet3.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet3.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        CType(Me.spdMain_Sheet3.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.White
        CType(Me.spdMain_Sheet3.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Black
        CType(Me.spdMain_Sheet3.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdMain_Sheet3.DefaultStyle.Parent = "DataAreaDefault"
        CType(Me.spdMain_Sheet3.FilterBar.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.Empty
        CType(Me.spdMain_Sheet3.FilterBar.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Empty
        CType(Me.spdMain_Sheet3.FilterBar.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdMain_Sheet3.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdMain_Sheet3.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        CType(Me.spdMain_Sheet3.FilterBarHeaderStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.Empty
        CType(Me.spdMain_Sheet3.FilterBarHeaderStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Empty
        CType(Me.spdMain_Sheet3.FilterBarHeaderStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdMain_Sheet3.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdMain_Sheet3.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet3.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.White)
        Me.spdMain_Sheet3.Protect = True
        Me.spdMain_Sheet3.RowHeader.Columns.Default.Resizable = False
        Me.spdMain_Sheet3.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        CType(Me.spdMain_Sheet3.RowHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.spdMain_Sheet3.RowHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Black
        CType(Me.spdMain_Sheet3.RowHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdMain_Sheet3.RowHeader.DefaultStyle.Parent = "RowHeaderDefault"
        Me.spdMain_Sheet3.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet3.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        CType(Me.spdMain_Sheet3.SheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.spdMain_Sheet3.SheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Black
        CType(Me.spdMain_Sheet3.SheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdMain_Sheet3.SheetCornerStyle.Parent = "CornerDefault"
        Me.spdMain_Sheet3.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet3.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.White)
        Me.spdMain_Sheet3.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'spdMain_Sheet1
        '
        Me.spdMain_Sheet1.Reset()
        Me.spdMain_Sheet1.SheetName = "Goukeihyou"
        Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMain_Sheet1.ColumnCount = 505
        Me.spdMain_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMain_Sheet1.Cells.Get(0, 1).Value = "KKKKQKKKKQKKKK"
        Me.spdMain_Sheet1.Cells.Get(0, 2).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet1.Cells.Get(0, 3).Value = "KKKKQKKKKQKKKK"
        Me.spdMain_Sheet1.Cells.Get(0, 4).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet1.Cells.Get(0, 5).Value = "KKKKQKKKKQKKKK"
        Me.spdMain_Sheet1.Cells.Get(0, 6).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMain_Sheet1.Cells.Get(0, 7).Value = CType(99999999999, Long)
        Me.spdMain_Sheet1.Cells.Get(0, 8).Value = CType(99999999999, Long)
        Me.spdMain_Sheet1.Cells.Get(0, 9).Value = CType(99999999999, Long)
        Me.spdMain_Sheet1.Cells.Get(0, 10).Value = CType(99999999999, Long)
        Me.spdMain_Sheet1.Cells.Get(0, 11).Value = CType(0.99, Double)
        Me.spdMain_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        CType(Me.spdMain_Sheet1.ColumnFooter.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.Empty
        CType(Me.spdMain_Sheet1.ColumnFooter.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Empty
        CType(Me.spdMain_Sheet1.ColumnFooter.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        CType(Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.Empty
        CType(Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Empty
        CType(Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "計行フラグ"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 1).ColumnSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "並べ替え１"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 3).ColumnSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "並べ替え２"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 5).ColumnSpan = 2
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "並べ替え３"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "員数"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "重量"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "金額"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 10).Value = "税抜粗利"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 11).Value = "粗利率"
        Me.spdMain_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        CType(Me.spdMain_Sheet1.ColumnHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.spdMain_Sheet1.ColumnHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Black
        CType(Me.spdMain_Sheet1.ColumnHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.Columns.Get(1).Label = "並べ替え１"
        Me.spdMain_Sheet1.Columns.Get(1).Width = 110.0!
        Me.spdMain_Sheet1.Columns.Get(2).Width = 156.0!
        Me.spdMain_Sheet1.Columns.Get(3).Label = "並べ替え２"
        Me.spdMain_Sheet1.Columns.Get(3).Width = 110.0!
        Me.spdMain_Sheet1.Columns.Get(4).Width = 157.0!
        Me.spdMain_Sheet1.Columns.Get(5).Label = "並べ替え３"
        Me.spdMain_Sheet1.Columns.Get(5).Width = 110.0!
        Me.spdMain_Sheet1.Columns.Get(6).Width = 154.0!
        Me.spdMain_Sheet1.Columns.Get(7).Label = "員数"
        Me.spdMain_Sheet1.Columns.Get(7).Width = 74.0!
        Me.spdMain_Sheet1.Columns.Get(8).Label = "重量"
        Me.spdMain_Sheet1.Columns.Get(8).Width = 94.0!
        Me.spdMain_Sheet1.Columns.Get(9).Label = "金額"
        Me.spdMain_Sheet1.Columns.Get(9).Width = 94.0!
        Me.spdMain_Sheet1.Columns.Get(10).Label = "税抜粗利"
        Me.spdMain_Sheet1.Columns.Get(10).Width = 94.0!
        Me.spdMain_Sheet1.Columns.Get(11).Label = "粗利率"
        Me.spdMain_Sheet1.Columns.Get(11).Width = 55.0!
        CType(Me.spdMain_Sheet1.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.White
        CType(Me.spdMain_Sheet1.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Black
        CType(Me.spdMain_Sheet1.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdMain_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        CType(Me.spdMain_Sheet1.FilterBar.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.Empty
        CType(Me.spdMain_Sheet1.FilterBar.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Empty
        CType(Me.spdMain_Sheet1.FilterBar.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        CType(Me.spdMain_Sheet1.FilterBarHeaderStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.Empty
        CType(Me.spdMain_Sheet1.FilterBarHeaderStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Empty
        CType(Me.spdMain_Sheet1.FilterBarHeaderStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdMain_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdMain_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.Protect = True
        Me.spdMain_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdMain_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        CType(Me.spdMain_Sheet1.RowHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.spdMain_Sheet1.RowHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Black
        CType(Me.spdMain_Sheet1.RowHeader.DefaultStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        CType(Me.spdMain_Sheet1.SheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        CType(Me.spdMain_Sheet1.SheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).ForeColor = System.Drawing.Color.Black
        CType(Me.spdMain_Sheet1.SheetCornerStyle, GrapeCity.Spreadsheet.Win.BaseStyleInfo).Locked = False
        Me.spdMain_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(42, 73)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 19)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "事業所"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(372, 73)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(77, 19)
        Me.Label15.TabIndex = 13
        Me.Label15.Text = "担当者"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTanRm
        '
        Me.lblTanRm.AutoSize = True
        Me.lblTanRm.Location = New System.Drawing.Point(511, 76)
        Me.lblTanRm.Name = "lblTanRm"
        Me.lblTanRm.Size = New System.Drawing.Size(63, 13)
        Me.lblTanRm.TabIndex = 16
        Me.lblTanRm.Text = "担当略名"
        '
        'cboJigyou
        '
        Me.cboJigyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJigyou.DropDown.AllowResize = False
        Me.cboJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJigyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboJigyou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJigyou.ListHeaderPane.Visible = False
        Me.cboJigyou.Location = New System.Drawing.Point(119, 73)
        Me.cboJigyou.Name = "cboJigyou"
        Me.cboJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJigyou.Size = New System.Drawing.Size(126, 19)
        Me.cboJigyou.TabIndex = 6
        '
        'txtTanCd
        '
        Me.txtTanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTanCd.Format = "Aa9#"
        Me.txtTanCd.HighlightText = True
        Me.txtTanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTanCd.Location = New System.Drawing.Point(450, 73)
        Me.txtTanCd.MaxLength = 4
        Me.txtTanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
        Me.txtTanCd.Name = "txtTanCd"
        Me.txtTanCd.orgInvalidCdClear = True
        Me.txtTanCd.orgLabelNm1 = Nothing
        Me.txtTanCd.orgLabelNm2 = Nothing
        Me.txtTanCd.orgLabelRm = Me.lblTanRm
        Me.txtTanCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtTanCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtTanCd.orgNeedKeyDownSansyo = True
        Me.txtTanCd.orgNeedValidCheck = True
        Me.txtTanCd.orgNeedZaikoYou = False
        Me.txtTanCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTanCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtTanCd.Size = New System.Drawing.Size(55, 19)
        Me.txtTanCd.TabIndex = 7
        Me.txtTanCd.Text = "1234"
        '
        'FRM_LU03_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_LU03_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtChgYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtChgYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKey3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKey2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKey1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboJoken, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain_Sheet3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMain_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
