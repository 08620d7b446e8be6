<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_F33_001
    Inherits FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_F33_001))
        Me.pnlObject = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtMillNo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtBikou = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtKikaku = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblKikakuTitle = New System.Windows.Forms.Label()
        Me.txtSunpou = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtLotInYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtJurTanka = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton3 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtInsuTanka = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton2 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtLotNo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnlHd = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.lblTitle_Lot = New System.Windows.Forms.Label()
        Me.txtSearch_HinCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblSearch_HinRm = New System.Windows.Forms.Label()
        Me.lblFukumu = New System.Windows.Forms.Label()
        Me.txtSearch_LotNo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblTitle_Hin = New System.Windows.Forms.Label()
        Me.lblSearch_SoukoRm = New System.Windows.Forms.Label()
        Me.txtSearch_SoukoCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblTitle_Souko = New System.Windows.Forms.Label()
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.Ani_ProgressRev1 = New MiteRio.Ani_ProgressRev()
        Me.txtLotRenban = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label5 = New System.Windows.Forms.Label()
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.pnlObject.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.txtMillNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKikaku, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLotInYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJurTanka, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInsuTanka, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLotNo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHd.SuspendLayout()
        CType(Me.txtSearch_HinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSearch_LotNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSearch_SoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLotRenban, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Location = New System.Drawing.Point(0, 401)
        Me.pnlFoot.Size = New System.Drawing.Size(785, 42)
        '
        'btnF5
        '
        Me.btnF5.TabIndex = 0
        Me.btnF5.Text = "実行"
        '
        'btnF6
        '
        Me.btnF6.TabIndex = 1
        Me.btnF6.Text = ""
        '
        'btnF12
        '
        Me.btnF12.TabIndex = 7
        '
        'btnF7
        '
        Me.btnF7.TabIndex = 2
        Me.btnF7.Text = ""
        '
        'btnF11
        '
        Me.btnF11.TabIndex = 6
        Me.btnF11.Text = "出力"
        '
        'btnF8
        '
        Me.btnF8.TabIndex = 3
        Me.btnF8.Text = ""
        '
        'btnF10
        '
        Me.btnF10.TabIndex = 5
        Me.btnF10.Text = "履歴"
        '
        'btnF9
        '
        Me.btnF9.TabIndex = 4
        Me.btnF9.Text = ""
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Size = New System.Drawing.Size(785, 34)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "ＬＯＴ情報変更"
        '
        'pnl1
        '
        Me.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.pnl1.Controls.Add(Me.pnlObject)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(785, 367)
        '
        'pnlObject
        '
        Me.pnlObject.Controls.Add(Me.Panel1)
        Me.pnlObject.Controls.Add(Me.pnlHd)
        Me.pnlObject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlObject.Location = New System.Drawing.Point(0, 0)
        Me.pnlObject.Name = "pnlObject"
        Me.pnlObject.Size = New System.Drawing.Size(785, 367)
        Me.pnlObject.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.txtLotRenban)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.txtMillNo)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.txtBikou)
        Me.Panel1.Controls.Add(Me.Label20)
        Me.Panel1.Controls.Add(Me.txtKikaku)
        Me.Panel1.Controls.Add(Me.lblKikakuTitle)
        Me.Panel1.Controls.Add(Me.txtSunpou)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.txtLotInYmd)
        Me.Panel1.Controls.Add(Me.txtJurTanka)
        Me.Panel1.Controls.Add(Me.txtInsuTanka)
        Me.Panel1.Controls.Add(Me.txtLotNo)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 94)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(785, 273)
        Me.Panel1.TabIndex = 1
        '
        'txtMillNo
        '
        Me.txtMillNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtMillNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtMillNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Default
        Me.txtMillNo.BackColor = System.Drawing.Color.White
        Me.txtMillNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtMillNo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtMillNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Reversed
        Me.txtMillNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtMillNo.ForeColor = System.Drawing.Color.Black
        Me.txtMillNo.HighlightText = True
        Me.txtMillNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMillNo.Location = New System.Drawing.Point(101, 191)
        Me.txtMillNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtMillNo.Name = "txtMillNo"
        Me.txtMillNo.Size = New System.Drawing.Size(162, 19)
        Me.txtMillNo.TabIndex = 84
        Me.txtMillNo.Text = "XXXXXXXXXQXXXXXXXXXQ"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(14, 191)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 19)
        Me.Label4.TabIndex = 85
        Me.Label4.Text = "ﾐﾙｼｰﾄNo"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtBikou
        '
        Me.txtBikou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtBikou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtBikou.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Default
        Me.txtBikou.BackColor = System.Drawing.Color.White
        Me.txtBikou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtBikou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Reversed
        Me.txtBikou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtBikou.ForeColor = System.Drawing.Color.Black
        Me.txtBikou.HighlightText = True
        Me.txtBikou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou.Location = New System.Drawing.Point(102, 168)
        Me.txtBikou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtBikou.Name = "txtBikou"
        Me.txtBikou.Size = New System.Drawing.Size(290, 19)
        Me.txtBikou.TabIndex = 10
        Me.txtBikou.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label20.Location = New System.Drawing.Point(15, 168)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(87, 19)
        Me.Label20.TabIndex = 83
        Me.Label20.Text = "備考"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKikaku
        '
        Me.txtKikaku.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtKikaku.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtKikaku.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Default
        Me.txtKikaku.BackColor = System.Drawing.Color.White
        Me.txtKikaku.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKikaku.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtKikaku.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Reversed
        Me.txtKikaku.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtKikaku.ForeColor = System.Drawing.Color.Black
        Me.txtKikaku.HighlightText = True
        Me.txtKikaku.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtKikaku.Location = New System.Drawing.Point(102, 146)
        Me.txtKikaku.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtKikaku.Name = "txtKikaku"
        Me.txtKikaku.Size = New System.Drawing.Size(290, 19)
        Me.txtKikaku.TabIndex = 9
        Me.txtKikaku.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        '
        'lblKikakuTitle
        '
        Me.lblKikakuTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblKikakuTitle.Location = New System.Drawing.Point(15, 146)
        Me.lblKikakuTitle.Name = "lblKikakuTitle"
        Me.lblKikakuTitle.Size = New System.Drawing.Size(87, 19)
        Me.lblKikakuTitle.TabIndex = 81
        Me.lblKikakuTitle.Text = "規格型番"
        Me.lblKikakuTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou
        '
        Me.txtSunpou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtSunpou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtSunpou.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Default
        Me.txtSunpou.BackColor = System.Drawing.Color.White
        Me.txtSunpou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSunpou.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSunpou.DisabledForeColor = System.Drawing.SystemColors.ControlText
        Me.txtSunpou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Reversed
        Me.txtSunpou.Enabled = False
        Me.txtSunpou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSunpou.ForeColor = System.Drawing.Color.Black
        Me.txtSunpou.Format = "H"
        Me.txtSunpou.HighlightText = True
        Me.txtSunpou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtSunpou.Location = New System.Drawing.Point(102, 43)
        Me.txtSunpou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtSunpou.Name = "txtSunpou"
        Me.txtSunpou.Size = New System.Drawing.Size(270, 19)
        Me.txtSunpou.TabIndex = 1
        Me.txtSunpou.Text = "999,999.99x999,999.99x999,999.99"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(15, 43)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(87, 19)
        Me.Label8.TabIndex = 70
        Me.Label8.Text = "寸法"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtLotInYmd
        '
        Me.txtLotInYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtLotInYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtLotInYmd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtLotInYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtLotInYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtLotInYmd.Location = New System.Drawing.Point(102, 80)
        Me.txtLotInYmd.Name = "txtLotInYmd"
        Me.txtLotInYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Default
        Me.txtLotInYmd.orgMaxValue = "9999/12/31"
        Me.txtLotInYmd.orgMinValue = "0001/01/01"
        Me.txtLotInYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.GcShortcut1.SetShortcuts(Me.txtLotInYmd, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.F5, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtLotInYmd, Me.txtLotInYmd, Me.txtLotInYmd}, New String() {"ShortcutClear", "SetNow", "ApplyRecommendedValue"}))
        Me.txtLotInYmd.Size = New System.Drawing.Size(119, 19)
        Me.txtLotInYmd.Spin.AllowSpin = False
        Me.txtLotInYmd.Spin.SpinOnKeys = False
        Me.txtLotInYmd.Spin.SpinOnWheel = False
        Me.txtLotInYmd.Spin.Wrap = False
        Me.txtLotInYmd.TabIndex = 6
        Me.txtLotInYmd.Value = New Date(2022, 10, 25, 17, 1, 49, 0)
        '
        'txtJurTanka
        '
        Me.txtJurTanka.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtJurTanka.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJurTanka.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtJurTanka.Fields.IntegerPart.MinDigits = 1
        Me.txtJurTanka.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtJurTanka.HighlightText = True
        Me.txtJurTanka.Location = New System.Drawing.Point(102, 124)
        Me.txtJurTanka.Name = "txtJurTanka"
        Me.txtJurTanka.orgDisableArrowKeys = False
        Me.txtJurTanka.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Default
        Me.txtJurTanka.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtJurTanka.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtJurTanka, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtJurTanka, Me.txtJurTanka, Me.txtJurTanka, Me.txtJurTanka}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtJurTanka.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton3})
        Me.txtJurTanka.Size = New System.Drawing.Size(120, 19)
        Me.txtJurTanka.Spin.AllowSpin = False
        Me.txtJurTanka.Spin.SpinOnKeys = False
        Me.txtJurTanka.Spin.SpinOnWheel = False
        Me.txtJurTanka.Spin.Wrap = False
        Me.txtJurTanka.TabIndex = 8
        '
        'DropDownButton3
        '
        Me.DropDownButton3.Name = "DropDownButton3"
        '
        'txtInsuTanka
        '
        Me.txtInsuTanka.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtInsuTanka.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtInsuTanka.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtInsuTanka.Fields.IntegerPart.MinDigits = 1
        Me.txtInsuTanka.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtInsuTanka.HighlightText = True
        Me.txtInsuTanka.Location = New System.Drawing.Point(102, 102)
        Me.txtInsuTanka.Name = "txtInsuTanka"
        Me.txtInsuTanka.orgDisableArrowKeys = False
        Me.txtInsuTanka.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Default
        Me.txtInsuTanka.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtInsuTanka.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtInsuTanka, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.Subtract, System.Windows.Forms.Keys.OemMinus, CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Enter), System.Windows.Forms.Keys)}, New Object() {Me.txtInsuTanka, Me.txtInsuTanka, Me.txtInsuTanka, Me.txtInsuTanka}, New String() {"SetZero", "SwitchSign", "SwitchSign", "ApplyRecommendedValue"}))
        Me.txtInsuTanka.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton2})
        Me.txtInsuTanka.Size = New System.Drawing.Size(120, 19)
        Me.txtInsuTanka.Spin.AllowSpin = False
        Me.txtInsuTanka.Spin.SpinOnKeys = False
        Me.txtInsuTanka.Spin.SpinOnWheel = False
        Me.txtInsuTanka.Spin.Wrap = False
        Me.txtInsuTanka.TabIndex = 7
        '
        'DropDownButton2
        '
        Me.DropDownButton2.Name = "DropDownButton2"
        '
        'txtLotNo
        '
        Me.txtLotNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtLotNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtLotNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Default
        Me.txtLotNo.BackColor = System.Drawing.Color.White
        Me.txtLotNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtLotNo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtLotNo.DisabledForeColor = System.Drawing.SystemColors.ControlText
        Me.txtLotNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Reversed
        Me.txtLotNo.Enabled = False
        Me.txtLotNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtLotNo.ForeColor = System.Drawing.Color.Black
        Me.txtLotNo.Format = "H"
        Me.txtLotNo.HighlightText = True
        Me.txtLotNo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtLotNo.Location = New System.Drawing.Point(102, 21)
        Me.txtLotNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtLotNo.Name = "txtLotNo"
        Me.txtLotNo.Size = New System.Drawing.Size(120, 19)
        Me.txtLotNo.TabIndex = 0
        Me.txtLotNo.Text = "123456789012"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(15, 80)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(87, 19)
        Me.Label6.TabIndex = 60
        Me.Label6.Text = "入庫日"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(15, 124)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(87, 19)
        Me.Label13.TabIndex = 56
        Me.Label13.Text = "重量単価"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(15, 102)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(87, 19)
        Me.Label12.TabIndex = 54
        Me.Label12.Text = "員数単価"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(15, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(87, 19)
        Me.Label3.TabIndex = 39
        Me.Label3.Text = "LOTNo"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "変更内容"
        '
        'pnlHd
        '
        Me.pnlHd.Controls.Add(Me.Label1)
        Me.pnlHd.Controls.Add(Me.btnSearch)
        Me.pnlHd.Controls.Add(Me.lblTitle_Lot)
        Me.pnlHd.Controls.Add(Me.txtSearch_HinCd)
        Me.pnlHd.Controls.Add(Me.lblFukumu)
        Me.pnlHd.Controls.Add(Me.lblSearch_HinRm)
        Me.pnlHd.Controls.Add(Me.txtSearch_LotNo)
        Me.pnlHd.Controls.Add(Me.lblTitle_Hin)
        Me.pnlHd.Controls.Add(Me.lblSearch_SoukoRm)
        Me.pnlHd.Controls.Add(Me.txtSearch_SoukoCd)
        Me.pnlHd.Controls.Add(Me.lblTitle_Souko)
        Me.pnlHd.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHd.Location = New System.Drawing.Point(0, 0)
        Me.pnlHd.Name = "pnlHd"
        Me.pnlHd.Size = New System.Drawing.Size(785, 94)
        Me.pnlHd.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(105, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "対象ロット検索"
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(449, 35)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(100, 27)
        Me.btnSearch.TabIndex = 3
        Me.btnSearch.Text = "検索(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'lblTitle_Lot
        '
        Me.lblTitle_Lot.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_Lot.Location = New System.Drawing.Point(15, 24)
        Me.lblTitle_Lot.Name = "lblTitle_Lot"
        Me.lblTitle_Lot.Size = New System.Drawing.Size(87, 19)
        Me.lblTitle_Lot.TabIndex = 37
        Me.lblTitle_Lot.Text = "LOTNo"
        Me.lblTitle_Lot.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSearch_HinCd
        '
        Me.txtSearch_HinCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtSearch_HinCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtSearch_HinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Default
        Me.txtSearch_HinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSearch_HinCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSearch_HinCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Reversed
        Me.txtSearch_HinCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSearch_HinCd.Format = "Aa9#"
        Me.txtSearch_HinCd.HighlightText = True
        Me.txtSearch_HinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSearch_HinCd.Location = New System.Drawing.Point(102, 68)
        Me.txtSearch_HinCd.MaxLength = 20
        Me.txtSearch_HinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtSearch_HinCd.Name = "txtSearch_HinCd"
        Me.txtSearch_HinCd.orgInvalidCdClear = True
        Me.txtSearch_HinCd.orgLabelNm1 = Nothing
        Me.txtSearch_HinCd.orgLabelNm2 = Nothing
        Me.txtSearch_HinCd.orgLabelRm = Me.lblSearch_HinRm
        Me.txtSearch_HinCd.orgNeedHinKouseihinFl = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtSearch_HinCd.orgNeedHinKouseihinFlLock = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtSearch_HinCd.orgNeedHinLotFl = MiteRio.FK02.FK02Hin_LotFlParam.LotFl_Lot
        Me.txtSearch_HinCd.orgNeedHinLotLock = MiteRio.FK02.FK02Hin_LotFlParam.LotFl_Lot
        Me.txtSearch_HinCd.orgNeedKeyDownSansyo = True
        Me.txtSearch_HinCd.orgNeedValidCheck = True
        Me.txtSearch_HinCd.orgNeedZaikoYou = False
        Me.txtSearch_HinCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtSearch_HinCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtSearch_HinCd.Size = New System.Drawing.Size(162, 19)
        Me.txtSearch_HinCd.TabIndex = 2
        Me.txtSearch_HinCd.Text = "12345678901234567890"
        '
        'lblSearch_HinRm
        '
        Me.lblSearch_HinRm.AutoSize = True
        Me.lblSearch_HinRm.Location = New System.Drawing.Point(270, 71)
        Me.lblSearch_HinRm.Name = "lblSearch_HinRm"
        Me.lblSearch_HinRm.Size = New System.Drawing.Size(133, 13)
        Me.lblSearch_HinRm.TabIndex = 44
        Me.lblSearch_HinRm.Text = "商品略名ＫＫＫＫＱ"
        '
        'lblFukumu
        '
        Me.lblFukumu.AutoSize = True
        Me.lblFukumu.Location = New System.Drawing.Point(204, 27)
        Me.lblFukumu.Name = "lblFukumu"
        Me.lblFukumu.Size = New System.Drawing.Size(49, 13)
        Me.lblFukumu.TabIndex = 38
        Me.lblFukumu.Text = "を含む"
        '
        'txtSearch_LotNo
        '
        Me.txtSearch_LotNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtSearch_LotNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtSearch_LotNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Default
        Me.txtSearch_LotNo.BackColor = System.Drawing.Color.White
        Me.txtSearch_LotNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSearch_LotNo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSearch_LotNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Reversed
        Me.txtSearch_LotNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSearch_LotNo.ForeColor = System.Drawing.Color.Black
        Me.txtSearch_LotNo.Format = "H"
        Me.txtSearch_LotNo.HighlightText = True
        Me.txtSearch_LotNo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtSearch_LotNo.Location = New System.Drawing.Point(102, 24)
        Me.txtSearch_LotNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtSearch_LotNo.Name = "txtSearch_LotNo"
        Me.txtSearch_LotNo.Size = New System.Drawing.Size(99, 19)
        Me.txtSearch_LotNo.TabIndex = 0
        Me.txtSearch_LotNo.Text = "123456789012"
        '
        'lblTitle_Hin
        '
        Me.lblTitle_Hin.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_Hin.Location = New System.Drawing.Point(15, 68)
        Me.lblTitle_Hin.Name = "lblTitle_Hin"
        Me.lblTitle_Hin.Size = New System.Drawing.Size(87, 19)
        Me.lblTitle_Hin.TabIndex = 42
        Me.lblTitle_Hin.Text = "商品"
        Me.lblTitle_Hin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSearch_SoukoRm
        '
        Me.lblSearch_SoukoRm.AutoSize = True
        Me.lblSearch_SoukoRm.Location = New System.Drawing.Point(158, 49)
        Me.lblSearch_SoukoRm.Name = "lblSearch_SoukoRm"
        Me.lblSearch_SoukoRm.Size = New System.Drawing.Size(63, 13)
        Me.lblSearch_SoukoRm.TabIndex = 40
        Me.lblSearch_SoukoRm.Text = "倉庫略名"
        '
        'txtSearch_SoukoCd
        '
        Me.txtSearch_SoukoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtSearch_SoukoCd.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtSearch_SoukoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Default
        Me.txtSearch_SoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSearch_SoukoCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtSearch_SoukoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Reversed
        Me.txtSearch_SoukoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSearch_SoukoCd.Format = "Aa9#"
        Me.txtSearch_SoukoCd.HighlightText = True
        Me.txtSearch_SoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSearch_SoukoCd.Location = New System.Drawing.Point(102, 46)
        Me.txtSearch_SoukoCd.MaxLength = 4
        Me.txtSearch_SoukoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtSearch_SoukoCd.Name = "txtSearch_SoukoCd"
        Me.txtSearch_SoukoCd.orgInvalidCdClear = True
        Me.txtSearch_SoukoCd.orgLabelNm1 = Nothing
        Me.txtSearch_SoukoCd.orgLabelNm2 = Nothing
        Me.txtSearch_SoukoCd.orgLabelRm = Me.lblSearch_SoukoRm
        Me.txtSearch_SoukoCd.orgNeedHinKouseihinFl = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtSearch_SoukoCd.orgNeedHinKouseihinFlLock = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtSearch_SoukoCd.orgNeedHinLotFl = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtSearch_SoukoCd.orgNeedHinLotLock = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtSearch_SoukoCd.orgNeedKeyDownSansyo = True
        Me.txtSearch_SoukoCd.orgNeedValidCheck = True
        Me.txtSearch_SoukoCd.orgNeedZaikoYou = False
        Me.txtSearch_SoukoCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtSearch_SoukoCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtSearch_SoukoCd.Size = New System.Drawing.Size(55, 19)
        Me.txtSearch_SoukoCd.TabIndex = 1
        Me.txtSearch_SoukoCd.Text = "1234"
        '
        'lblTitle_Souko
        '
        Me.lblTitle_Souko.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_Souko.Location = New System.Drawing.Point(15, 46)
        Me.lblTitle_Souko.Name = "lblTitle_Souko"
        Me.lblTitle_Souko.Size = New System.Drawing.Size(87, 19)
        Me.lblTitle_Souko.TabIndex = 41
        Me.lblTitle_Souko.Text = "倉庫"
        Me.lblTitle_Souko.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(588, 10)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(100, 15)
        Me.Ani_ProgressRev1.StepInterval = 100
        Me.Ani_ProgressRev1.TabIndex = 14
        Me.Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed
        Me.Ani_ProgressRev1.Visible = False
        '
        'txtLotRenban
        '
        Me.txtLotRenban.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Replace
        Me.txtLotRenban.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Replace
        Me.txtLotRenban.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Default
        Me.txtLotRenban.BackColor = System.Drawing.Color.White
        Me.txtLotRenban.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtLotRenban.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtLotRenban.DisabledForeColor = System.Drawing.SystemColors.ControlText
        Me.txtLotRenban.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Reversed
        Me.txtLotRenban.Enabled = False
        Me.txtLotRenban.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtLotRenban.ForeColor = System.Drawing.Color.Black
        Me.txtLotRenban.Format = "H"
        Me.txtLotRenban.HighlightText = True
        Me.txtLotRenban.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtLotRenban.Location = New System.Drawing.Point(326, 21)
        Me.txtLotRenban.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtLotRenban.Name = "txtLotRenban"
        Me.txtLotRenban.Size = New System.Drawing.Size(120, 19)
        Me.txtLotRenban.TabIndex = 86
        Me.txtLotRenban.Text = "123456789012"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(239, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(87, 19)
        Me.Label5.TabIndex = 87
        Me.Label5.Text = "LOT連番"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FRM_F33_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(785, 443)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_F33_001"
        Me.Text = "LOT情報変更"
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.pnlObject.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtMillNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKikaku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLotInYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJurTanka, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInsuTanka, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLotNo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHd.ResumeLayout(False)
        Me.pnlHd.PerformLayout()
        CType(Me.txtSearch_HinCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSearch_LotNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSearch_SoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLotRenban, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlObject As Panel
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label13 As Label
    Friend WithEvents txtJurTanka As Ctl_GcColorNum
    Friend WithEvents DropDownButton3 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label12 As Label
    Friend WithEvents txtInsuTanka As Ctl_GcColorNum
    Friend WithEvents DropDownButton2 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label3 As Label
    Friend WithEvents txtLotNo As Ctl_GcColorText
    Friend WithEvents Label2 As Label
    Friend WithEvents pnlHd As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents btnSearch As Button
    Friend WithEvents lblTitle_Lot As Label
    Friend WithEvents txtSearch_HinCd As Ctl_GcCdBox
    Friend WithEvents lblSearch_HinRm As Label
    Friend WithEvents lblFukumu As Label
    Friend WithEvents txtSearch_LotNo As Ctl_GcColorText
    Friend WithEvents lblTitle_Hin As Label
    Friend WithEvents lblSearch_SoukoRm As Label
    Friend WithEvents txtSearch_SoukoCd As Ctl_GcCdBox
    Friend WithEvents lblTitle_Souko As Label
    Friend WithEvents txtLotInYmd As Ctl_GcColorDate
    Friend WithEvents Label6 As Label
    Friend WithEvents Ani_ProgressRev1 As Ani_ProgressRev
    Friend WithEvents Label20 As Label
    Friend WithEvents txtKikaku As Ctl_GcColorText
    Friend WithEvents lblKikakuTitle As Label
    Friend WithEvents txtSunpou As Ctl_GcColorText
    Friend WithEvents Label8 As Label
    Friend WithEvents txtBikou As Ctl_GcColorText
    Friend WithEvents txtMillNo As Ctl_GcColorText
    Friend WithEvents Label4 As Label
    Friend WithEvents txtLotRenban As Ctl_GcColorText
    Friend WithEvents Label5 As Label
End Class
