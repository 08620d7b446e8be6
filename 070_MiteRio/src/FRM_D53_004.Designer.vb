<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_D53_004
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_D53_004))
        Me.tlpFoot = New System.Windows.Forms.TableLayoutPanel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grp1 = New System.Windows.Forms.GroupBox()
        Me.lblZaikoYouhi = New System.Windows.Forms.Label()
        Me.lblGenkaHou = New System.Windows.Forms.Label()
        Me.txtSirskRm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtSirskCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton25 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblHinNm_Title = New System.Windows.Forms.Label()
        Me.lblHinCd_Title = New System.Windows.Forms.Label()
        Me.lblSirsk_Title = New System.Windows.Forms.Label()
        Me.txtBikou = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtGenTanka = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton18 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtHinNm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtHinCd = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton9 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtTanka = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton16 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblTanka_Title = New System.Windows.Forms.Label()
        Me.lblGenTanka_Title = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.tlpFoot.SuspendLayout()
        Me.grp1.SuspendLayout()
        CType(Me.txtSirskRm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSirskCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtGenTanka, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTanka, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpFoot
        '
        Me.tlpFoot.BackColor = System.Drawing.Color.Transparent
        Me.tlpFoot.ColumnCount = 3
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
        Me.tlpFoot.Controls.Add(Me.btnOk, 1, 0)
        Me.tlpFoot.Controls.Add(Me.btnCancel, 2, 0)
        Me.tlpFoot.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tlpFoot.Location = New System.Drawing.Point(0, 96)
        Me.tlpFoot.Name = "tlpFoot"
        Me.tlpFoot.RowCount = 1
        Me.tlpFoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFoot.Size = New System.Drawing.Size(623, 34)
        Me.tlpFoot.TabIndex = 3
        '
        'btnOk
        '
        Me.btnOk.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.Location = New System.Drawing.Point(378, 3)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(117, 27)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "OK(F5)"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(502, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(117, 27)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(Esc)"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'grp1
        '
        Me.grp1.Controls.Add(Me.lblZaikoYouhi)
        Me.grp1.Controls.Add(Me.lblGenkaHou)
        Me.grp1.Controls.Add(Me.txtSirskRm)
        Me.grp1.Controls.Add(Me.txtSirskCd)
        Me.grp1.Controls.Add(Me.lblHinNm_Title)
        Me.grp1.Controls.Add(Me.lblHinCd_Title)
        Me.grp1.Controls.Add(Me.lblSirsk_Title)
        Me.grp1.Controls.Add(Me.txtBikou)
        Me.grp1.Controls.Add(Me.txtGenTanka)
        Me.grp1.Controls.Add(Me.txtHinNm)
        Me.grp1.Controls.Add(Me.txtHinCd)
        Me.grp1.Controls.Add(Me.txtTanka)
        Me.grp1.Controls.Add(Me.lblTanka_Title)
        Me.grp1.Controls.Add(Me.lblGenTanka_Title)
        Me.grp1.Controls.Add(Me.Label10)
        Me.grp1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grp1.Location = New System.Drawing.Point(0, 0)
        Me.grp1.Name = "grp1"
        Me.grp1.Size = New System.Drawing.Size(623, 96)
        Me.grp1.TabIndex = 0
        Me.grp1.TabStop = False
        '
        'lblZaikoYouhi
        '
        Me.lblZaikoYouhi.Location = New System.Drawing.Point(6, 74)
        Me.lblZaikoYouhi.Name = "lblZaikoYouhi"
        Me.lblZaikoYouhi.Size = New System.Drawing.Size(49, 13)
        Me.lblZaikoYouhi.TabIndex = 64
        Me.lblZaikoYouhi.Text = "非表示_在庫管理要否"
        Me.lblZaikoYouhi.Visible = False
        '
        'lblGenkaHou
        '
        Me.lblGenkaHou.Location = New System.Drawing.Point(6, 55)
        Me.lblGenkaHou.Name = "lblGenkaHou"
        Me.lblGenkaHou.Size = New System.Drawing.Size(38, 12)
        Me.lblGenkaHou.TabIndex = 63
        Me.lblGenkaHou.Text = "非表示_原価計算法"
        Me.lblGenkaHou.Visible = False
        '
        'txtSirskRm
        '
        Me.txtSirskRm.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSirskRm.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtSirskRm.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSirskRm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSirskRm.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSirskRm.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSirskRm.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtSirskRm.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSirskRm.ForeColor = System.Drawing.Color.Black
        Me.txtSirskRm.HighlightText = True
        Me.txtSirskRm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtSirskRm.Location = New System.Drawing.Point(467, 71)
        Me.txtSirskRm.MaxLength = 40
        Me.txtSirskRm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirskRm.Name = "txtSirskRm"
        Me.txtSirskRm.ReadOnly = True
        Me.txtSirskRm.Size = New System.Drawing.Size(153, 19)
        Me.txtSirskRm.TabIndex = 56
        Me.txtSirskRm.TabStop = False
        Me.txtSirskRm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtSirskCd
        '
        Me.txtSirskCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSirskCd.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtSirskCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSirskCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSirskCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtSirskCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtSirskCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSirskCd.Format = "Aa9"
        Me.txtSirskCd.HighlightText = True
        Me.txtSirskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirskCd.Location = New System.Drawing.Point(344, 71)
        Me.txtSirskCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtSirskCd.MaxLength = 14
        Me.txtSirskCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirskCd.Name = "txtSirskCd"
        Me.txtSirskCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton25})
        Me.txtSirskCd.Size = New System.Drawing.Size(125, 19)
        Me.txtSirskCd.TabIndex = 55
        Me.txtSirskCd.Text = "XXXXQXXXXQXXXX"
        '
        'DropDownButton25
        '
        Me.DropDownButton25.Name = "DropDownButton25"
        '
        'lblHinNm_Title
        '
        Me.lblHinNm_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinNm_Title.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHinNm_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHinNm_Title.ForeColor = System.Drawing.Color.Black
        Me.lblHinNm_Title.Location = New System.Drawing.Point(128, 10)
        Me.lblHinNm_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHinNm_Title.Name = "lblHinNm_Title"
        Me.lblHinNm_Title.Size = New System.Drawing.Size(290, 19)
        Me.lblHinNm_Title.TabIndex = 62
        Me.lblHinNm_Title.Text = "品名"
        Me.lblHinNm_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinCd_Title
        '
        Me.lblHinCd_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinCd_Title.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHinCd_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHinCd_Title.ForeColor = System.Drawing.Color.Black
        Me.lblHinCd_Title.Location = New System.Drawing.Point(3, 10)
        Me.lblHinCd_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHinCd_Title.Name = "lblHinCd_Title"
        Me.lblHinCd_Title.Size = New System.Drawing.Size(125, 19)
        Me.lblHinCd_Title.TabIndex = 61
        Me.lblHinCd_Title.Text = "商品コード"
        Me.lblHinCd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSirsk_Title
        '
        Me.lblSirsk_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSirsk_Title.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSirsk_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSirsk_Title.ForeColor = System.Drawing.Color.Black
        Me.lblSirsk_Title.Location = New System.Drawing.Point(344, 52)
        Me.lblSirsk_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSirsk_Title.Name = "lblSirsk_Title"
        Me.lblSirsk_Title.Size = New System.Drawing.Size(276, 19)
        Me.lblSirsk_Title.TabIndex = 60
        Me.lblSirsk_Title.Text = "仕入先"
        Me.lblSirsk_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtBikou
        '
        Me.txtBikou.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtBikou.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtBikou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtBikou.DisabledForeColor = System.Drawing.Color.Black
        Me.txtBikou.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtBikou.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtBikou.HighlightText = True
        Me.txtBikou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou.Location = New System.Drawing.Point(127, 71)
        Me.txtBikou.MaxLength = 40
        Me.txtBikou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBikou.Name = "txtBikou"
        Me.txtBikou.Size = New System.Drawing.Size(219, 19)
        Me.txtBikou.TabIndex = 54
        Me.txtBikou.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtGenTanka
        '
        Me.txtGenTanka.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtGenTanka.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtGenTanka.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtGenTanka.DisabledForeColor = System.Drawing.Color.Black
        Me.txtGenTanka.DropDown.AllowDrop = False
        Me.txtGenTanka.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtGenTanka.HighlightText = True
        Me.txtGenTanka.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtGenTanka.Location = New System.Drawing.Point(517, 29)
        Me.txtGenTanka.Name = "txtGenTanka"
        Me.txtGenTanka.orgDisableArrowKeys = False
        Me.txtGenTanka.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtGenTanka.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtGenTanka.orgMinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.txtGenTanka.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton18})
        Me.txtGenTanka.Size = New System.Drawing.Size(85, 19)
        Me.txtGenTanka.Spin.Wrap = False
        Me.txtGenTanka.TabIndex = 53
        Me.txtGenTanka.Value = New Decimal(New Integer() {999999999, 0, 0, 0})
        '
        'DropDownButton18
        '
        Me.DropDownButton18.Name = "DropDownButton18"
        Me.DropDownButton18.Visible = CType(0, GrapeCity.Win.Editors.ButtonVisibility)
        '
        'txtHinNm
        '
        Me.txtHinNm.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHinNm.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtHinNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinNm.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinNm.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHinNm.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtHinNm.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinNm.HighlightText = True
        Me.txtHinNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtHinNm.Location = New System.Drawing.Point(128, 29)
        Me.txtHinNm.MaxLength = 40
        Me.txtHinNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinNm.Name = "txtHinNm"
        Me.txtHinNm.Size = New System.Drawing.Size(290, 19)
        Me.txtHinNm.TabIndex = 51
        Me.txtHinNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtHinCd
        '
        Me.txtHinCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHinCd.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtHinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtHinCd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtHinCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtHinCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinCd.Format = "Aa9"
        Me.txtHinCd.HighlightText = True
        Me.txtHinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCd.Location = New System.Drawing.Point(3, 29)
        Me.txtHinCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtHinCd.MaxLength = 14
        Me.txtHinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinCd.Name = "txtHinCd"
        Me.txtHinCd.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton9})
        Me.txtHinCd.Size = New System.Drawing.Size(125, 19)
        Me.txtHinCd.TabIndex = 50
        Me.txtHinCd.Text = "XXXXQXXXXQXXXX"
        '
        'DropDownButton9
        '
        Me.DropDownButton9.Name = "DropDownButton9"
        '
        'txtTanka
        '
        Me.txtTanka.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtTanka.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtTanka.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTanka.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTanka.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTanka.HighlightText = True
        Me.txtTanka.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTanka.Location = New System.Drawing.Point(417, 29)
        Me.txtTanka.Name = "txtTanka"
        Me.txtTanka.orgDisableArrowKeys = False
        Me.txtTanka.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtTanka.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtTanka.orgMinValue = New Decimal(New Integer() {999999999, 0, 0, -2147483648})
        Me.txtTanka.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton16})
        Me.txtTanka.Size = New System.Drawing.Size(102, 19)
        Me.txtTanka.Spin.Wrap = False
        Me.txtTanka.TabIndex = 52
        Me.txtTanka.Value = New Decimal(New Integer() {999999999, 0, 0, 0})
        '
        'DropDownButton16
        '
        Me.DropDownButton16.Name = "DropDownButton16"
        Me.DropDownButton16.Visible = CType(0, GrapeCity.Win.Editors.ButtonVisibility)
        '
        'lblTanka_Title
        '
        Me.lblTanka_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTanka_Title.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTanka_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTanka_Title.ForeColor = System.Drawing.Color.Black
        Me.lblTanka_Title.Location = New System.Drawing.Point(418, 10)
        Me.lblTanka_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblTanka_Title.Name = "lblTanka_Title"
        Me.lblTanka_Title.Size = New System.Drawing.Size(100, 19)
        Me.lblTanka_Title.TabIndex = 57
        Me.lblTanka_Title.Text = "単価"
        Me.lblTanka_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGenTanka_Title
        '
        Me.lblGenTanka_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblGenTanka_Title.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGenTanka_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblGenTanka_Title.ForeColor = System.Drawing.Color.Black
        Me.lblGenTanka_Title.Location = New System.Drawing.Point(518, 10)
        Me.lblGenTanka_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblGenTanka_Title.Name = "lblGenTanka_Title"
        Me.lblGenTanka_Title.Size = New System.Drawing.Size(83, 19)
        Me.lblGenTanka_Title.TabIndex = 58
        Me.lblGenTanka_Title.Text = "原単価"
        Me.lblGenTanka_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(128, 52)
        Me.Label10.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(216, 19)
        Me.Label10.TabIndex = 59
        Me.Label10.Text = "備考"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FRM_D53_004
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(623, 130)
        Me.Controls.Add(Me.grp1)
        Me.Controls.Add(Me.tlpFoot)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_D53_004"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "検収入力－詳細設定"
        Me.tlpFoot.ResumeLayout(False)
        Me.grp1.ResumeLayout(False)
        CType(Me.txtSirskRm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGenTanka, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTanka, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpFoot As TableLayoutPanel
    Friend WithEvents btnOk As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents grp1 As GroupBox
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents txtSirskRm As Ctl_GcColorText
    Friend WithEvents txtSirskCd As Ctl_GcColorText
    Friend WithEvents DropDownButton25 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblHinNm_Title As Label
    Friend WithEvents lblHinCd_Title As Label
    Friend WithEvents lblSirsk_Title As Label
    Friend WithEvents txtBikou As Ctl_GcColorText
    Friend WithEvents txtGenTanka As Ctl_GcColorNum
    Friend WithEvents DropDownButton18 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtHinNm As Ctl_GcColorText
    Friend WithEvents txtHinCd As Ctl_GcColorText
    Friend WithEvents DropDownButton9 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtTanka As Ctl_GcColorNum
    Friend WithEvents DropDownButton16 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblTanka_Title As Label
    Friend WithEvents lblGenTanka_Title As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents lblZaikoYouhi As Label
    Friend WithEvents lblGenkaHou As Label
End Class
