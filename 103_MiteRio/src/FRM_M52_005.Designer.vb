<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_M52_005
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_M52_005))
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.txtSurTaniNm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.pnlLotFl = New System.Windows.Forms.Panel()
        Me.radLotFl_Normal = New MiteRio.Ctl_ColorRadio()
        Me.radLotFl_Lot = New MiteRio.Ctl_ColorRadio()
        Me.cboGenkaHou = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboTanaHou = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboKngHsuFl = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboGTankaKbn = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboTankaKbn = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboSurKanriKbn = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboJurHsuFl = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.chkKanseihinFl = New MiteRio.Ctl_ColorCheck()
        Me.cboSurTaniNm = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.Panel2.SuspendLayout()
        CType(Me.txtSurTaniNm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLotFl.SuspendLayout()
        CType(Me.cboGenkaHou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTanaHou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboKngHsuFl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboGTankaKbn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboTankaKbn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSurKanriKbn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboJurHsuFl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboSurTaniNm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.txtSurTaniNm)
        Me.Panel2.Controls.Add(Me.pnlLotFl)
        Me.Panel2.Controls.Add(Me.cboGenkaHou)
        Me.Panel2.Controls.Add(Me.cboTanaHou)
        Me.Panel2.Controls.Add(Me.cboKngHsuFl)
        Me.Panel2.Controls.Add(Me.cboGTankaKbn)
        Me.Panel2.Controls.Add(Me.cboTankaKbn)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.cboSurKanriKbn)
        Me.Panel2.Controls.Add(Me.cboJurHsuFl)
        Me.Panel2.Controls.Add(Me.chkKanseihinFl)
        Me.Panel2.Controls.Add(Me.cboSurTaniNm)
        Me.Panel2.Controls.Add(Me.Label34)
        Me.Panel2.Controls.Add(Me.Label40)
        Me.Panel2.Controls.Add(Me.Label39)
        Me.Panel2.Controls.Add(Me.Label42)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(390, 232)
        Me.Panel2.TabIndex = 4
        '
        'txtSurTaniNm
        '
        Me.txtSurTaniNm.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtSurTaniNm.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtSurTaniNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSurTaniNm.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtSurTaniNm.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtSurTaniNm.HighlightText = True
        Me.txtSurTaniNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtSurTaniNm.Location = New System.Drawing.Point(230, 10)
        Me.txtSurTaniNm.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtSurTaniNm.Name = "txtSurTaniNm"
        Me.txtSurTaniNm.Size = New System.Drawing.Size(126, 22)
        Me.txtSurTaniNm.TabIndex = 187
        Me.txtSurTaniNm.Text = "数量単位　長さ検証用非表示"
        Me.txtSurTaniNm.Visible = False
        '
        'pnlLotFl
        '
        Me.pnlLotFl.Controls.Add(Me.radLotFl_Normal)
        Me.pnlLotFl.Controls.Add(Me.radLotFl_Lot)
        Me.pnlLotFl.Location = New System.Drawing.Point(139, 201)
        Me.pnlLotFl.Name = "pnlLotFl"
        Me.pnlLotFl.Size = New System.Drawing.Size(217, 23)
        Me.pnlLotFl.TabIndex = 9
        '
        'radLotFl_Normal
        '
        Me.radLotFl_Normal.AutoSize = True
        Me.radLotFl_Normal.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.radLotFl_Normal.Location = New System.Drawing.Point(3, 2)
        Me.radLotFl_Normal.Name = "radLotFl_Normal"
        Me.radLotFl_Normal.Size = New System.Drawing.Size(81, 17)
        Me.radLotFl_Normal.TabIndex = 0
        Me.radLotFl_Normal.TabStop = True
        Me.radLotFl_Normal.Text = "通常商品"
        Me.radLotFl_Normal.UseVisualStyleBackColor = True
        '
        'radLotFl_Lot
        '
        Me.radLotFl_Lot.AutoSize = True
        Me.radLotFl_Lot.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.radLotFl_Lot.Location = New System.Drawing.Point(101, 2)
        Me.radLotFl_Lot.Name = "radLotFl_Lot"
        Me.radLotFl_Lot.Size = New System.Drawing.Size(74, 17)
        Me.radLotFl_Lot.TabIndex = 1
        Me.radLotFl_Lot.TabStop = True
        Me.radLotFl_Lot.Text = "LOT商品"
        Me.radLotFl_Lot.UseVisualStyleBackColor = True
        '
        'cboGenkaHou
        '
        Me.cboGenkaHou.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboGenkaHou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboGenkaHou.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboGenkaHou.DropDown.AllowResize = False
        Me.cboGenkaHou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGenkaHou.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboGenkaHou.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.cboGenkaHou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboGenkaHou.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboGenkaHou.ListHeaderPane.Visible = False
        Me.cboGenkaHou.Location = New System.Drawing.Point(139, 180)
        Me.cboGenkaHou.Name = "cboGenkaHou"
        Me.cboGenkaHou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboGenkaHou.Size = New System.Drawing.Size(143, 19)
        Me.cboGenkaHou.TabIndex = 8
        '
        'cboTanaHou
        '
        Me.cboTanaHou.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboTanaHou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboTanaHou.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboTanaHou.DropDown.AllowResize = False
        Me.cboTanaHou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTanaHou.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboTanaHou.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.cboTanaHou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboTanaHou.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboTanaHou.ListHeaderPane.Visible = False
        Me.cboTanaHou.Location = New System.Drawing.Point(139, 160)
        Me.cboTanaHou.Name = "cboTanaHou"
        Me.cboTanaHou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboTanaHou.Size = New System.Drawing.Size(143, 19)
        Me.cboTanaHou.TabIndex = 7
        '
        'cboKngHsuFl
        '
        Me.cboKngHsuFl.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboKngHsuFl.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboKngHsuFl.DropDown.AllowResize = False
        Me.cboKngHsuFl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKngHsuFl.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboKngHsuFl.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.cboKngHsuFl.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKngHsuFl.ListHeaderPane.Visible = False
        Me.cboKngHsuFl.Location = New System.Drawing.Point(139, 138)
        Me.cboKngHsuFl.Name = "cboKngHsuFl"
        Me.cboKngHsuFl.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKngHsuFl.Size = New System.Drawing.Size(143, 19)
        Me.cboKngHsuFl.TabIndex = 6
        '
        'cboGTankaKbn
        '
        Me.cboGTankaKbn.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboGTankaKbn.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboGTankaKbn.DropDown.AllowResize = False
        Me.cboGTankaKbn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGTankaKbn.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboGTankaKbn.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.cboGTankaKbn.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboGTankaKbn.ListHeaderPane.Visible = False
        Me.cboGTankaKbn.Location = New System.Drawing.Point(139, 117)
        Me.cboGTankaKbn.Name = "cboGTankaKbn"
        Me.cboGTankaKbn.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboGTankaKbn.Size = New System.Drawing.Size(145, 19)
        Me.cboGTankaKbn.TabIndex = 5
        '
        'cboTankaKbn
        '
        Me.cboTankaKbn.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboTankaKbn.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboTankaKbn.DropDown.AllowResize = False
        Me.cboTankaKbn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTankaKbn.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboTankaKbn.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.cboTankaKbn.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboTankaKbn.ListHeaderPane.Visible = False
        Me.cboTankaKbn.Location = New System.Drawing.Point(139, 96)
        Me.cboTankaKbn.Name = "cboTankaKbn"
        Me.cboTankaKbn.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboTankaKbn.Size = New System.Drawing.Size(143, 19)
        Me.cboTankaKbn.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(14, 201)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(125, 19)
        Me.Label6.TabIndex = 186
        Me.Label6.Text = "LOT区分"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(14, 180)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(125, 19)
        Me.Label5.TabIndex = 185
        Me.Label5.Text = "売上原価計算法"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(14, 159)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(125, 19)
        Me.Label4.TabIndex = 184
        Me.Label4.Text = "棚卸評価法"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(14, 138)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(125, 19)
        Me.Label3.TabIndex = 183
        Me.Label3.Text = "金額端数区分"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(14, 117)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(125, 19)
        Me.Label2.TabIndex = 182
        Me.Label2.Text = "原単価区分"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(14, 96)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 19)
        Me.Label1.TabIndex = 181
        Me.Label1.Text = "単価区分"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboSurKanriKbn
        '
        Me.cboSurKanriKbn.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboSurKanriKbn.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboSurKanriKbn.DropDown.AllowResize = False
        Me.cboSurKanriKbn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSurKanriKbn.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboSurKanriKbn.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.cboSurKanriKbn.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboSurKanriKbn.ListHeaderPane.Visible = False
        Me.cboSurKanriKbn.Location = New System.Drawing.Point(139, 75)
        Me.cboSurKanriKbn.Name = "cboSurKanriKbn"
        Me.cboSurKanriKbn.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboSurKanriKbn.Size = New System.Drawing.Size(68, 19)
        Me.cboSurKanriKbn.TabIndex = 3
        '
        'cboJurHsuFl
        '
        Me.cboJurHsuFl.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboJurHsuFl.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJurHsuFl.DropDown.AllowResize = False
        Me.cboJurHsuFl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJurHsuFl.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboJurHsuFl.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.cboJurHsuFl.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJurHsuFl.ListHeaderPane.Visible = False
        Me.cboJurHsuFl.Location = New System.Drawing.Point(139, 53)
        Me.cboJurHsuFl.Name = "cboJurHsuFl"
        Me.cboJurHsuFl.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJurHsuFl.Size = New System.Drawing.Size(231, 19)
        Me.cboJurHsuFl.TabIndex = 2
        '
        'chkKanseihinFl
        '
        Me.chkKanseihinFl.AutoSize = True
        Me.chkKanseihinFl.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.chkKanseihinFl.Location = New System.Drawing.Point(146, 36)
        Me.chkKanseihinFl.Name = "chkKanseihinFl"
        Me.chkKanseihinFl.Size = New System.Drawing.Size(96, 17)
        Me.chkKanseihinFl.TabIndex = 1
        Me.chkKanseihinFl.Text = "生産完成品"
        Me.chkKanseihinFl.UseVisualStyleBackColor = True
        '
        'cboSurTaniNm
        '
        Me.cboSurTaniNm.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboSurTaniNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboSurTaniNm.DropDown.AllowResize = False
        Me.cboSurTaniNm.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboSurTaniNm.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.cboSurTaniNm.HighlightText = True
        Me.cboSurTaniNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.cboSurTaniNm.ListHeaderPane.Visible = False
        Me.cboSurTaniNm.Location = New System.Drawing.Point(139, 13)
        Me.cboSurTaniNm.Name = "cboSurTaniNm"
        Me.cboSurTaniNm.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboSurTaniNm.Size = New System.Drawing.Size(64, 19)
        Me.cboSurTaniNm.TabIndex = 0
        Me.cboSurTaniNm.Text = "ＫＫ"
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label34.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label34.ForeColor = System.Drawing.Color.Black
        Me.Label34.Location = New System.Drawing.Point(14, 33)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(125, 19)
        Me.Label34.TabIndex = 174
        Me.Label34.Text = "完成品区分"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label40.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label40.ForeColor = System.Drawing.Color.Black
        Me.Label40.Location = New System.Drawing.Point(14, 75)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(125, 19)
        Me.Label40.TabIndex = 175
        Me.Label40.Text = "在庫単価区分"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label39.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label39.ForeColor = System.Drawing.Color.Black
        Me.Label39.Location = New System.Drawing.Point(14, 54)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(125, 19)
        Me.Label39.TabIndex = 176
        Me.Label39.Text = "重量丸め区分"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label42
        '
        Me.Label42.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label42.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label42.ForeColor = System.Drawing.Color.Black
        Me.Label42.Location = New System.Drawing.Point(14, 12)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(125, 19)
        Me.Label42.TabIndex = 84
        Me.Label42.Text = "単位"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 232)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(390, 28)
        Me.Panel1.TabIndex = 5
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(289, 2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(91, 26)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "ｷｬﾝｾﾙ"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOk.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.Location = New System.Drawing.Point(191, 2)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(91, 26)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'FRM_M52_005
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(390, 260)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FRM_M52_005"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "マスタ初期値設定"
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.txtSurTaniNm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLotFl.ResumeLayout(False)
        Me.pnlLotFl.PerformLayout()
        CType(Me.cboGenkaHou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTanaHou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKngHsuFl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboGTankaKbn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTankaKbn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSurKanriKbn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboJurHsuFl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSurTaniNm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents cboSurTaniNm As MiteRio.Ctl_GcColorCombo
    Friend WithEvents chkKanseihinFl As MiteRio.Ctl_ColorCheck
    Friend WithEvents cboJurHsuFl As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboSurKanriKbn As MiteRio.Ctl_GcColorCombo
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboTankaKbn As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboGTankaKbn As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboKngHsuFl As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboTanaHou As MiteRio.Ctl_GcColorCombo
    Friend WithEvents cboGenkaHou As MiteRio.Ctl_GcColorCombo
    Friend WithEvents pnlLotFl As System.Windows.Forms.Panel
    Friend WithEvents radLotFl_Normal As MiteRio.Ctl_ColorRadio
    Friend WithEvents radLotFl_Lot As MiteRio.Ctl_ColorRadio
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents txtSurTaniNm As MiteRio.Ctl_GcColorText
End Class
