<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_F72_001
    Inherits MiteRio.FRM_COM01_001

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_F72_001))
        Me.Ani_ProgressRev1 = New MiteRio.Ani_ProgressRev()
        Me.pnlSetumei = New System.Windows.Forms.Panel()
        Me.lblSetumei = New System.Windows.Forms.Label()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.grpTaisyo = New System.Windows.Forms.GroupBox()
        Me.radTaisyo_HinSir = New MiteRio.Ctl_ColorRadio()
        Me.radTaisyo_HinUri = New MiteRio.Ctl_ColorRadio()
        Me.radTaisyo_KousyuTnk = New MiteRio.Ctl_ColorRadio()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.grpJoken = New System.Windows.Forms.GroupBox()
        Me.pnlJoken = New System.Windows.Forms.Panel()
        Me.pnlJokenLine_5 = New System.Windows.Forms.Panel()
        Me.lblTitle_Sunpou4kigou = New System.Windows.Forms.Label()
        Me.lblTitle_Sunpou4 = New System.Windows.Forms.Label()
        Me.txtSunpou_4_Fr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton7 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtSunpou_4_To = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton8 = New GrapeCity.Win.Editors.DropDownButton()
        Me.pnlJokenLine_4 = New System.Windows.Forms.Panel()
        Me.lblTitle_Sunpou2kigou = New System.Windows.Forms.Label()
        Me.lblTitle_Sunpou2 = New System.Windows.Forms.Label()
        Me.txtSunpou_2_Fr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton3 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtSunpou_2_To = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton2 = New GrapeCity.Win.Editors.DropDownButton()
        Me.pnlJokenLine_3 = New System.Windows.Forms.Panel()
        Me.lblTitle_Sunpou1kigou = New System.Windows.Forms.Label()
        Me.lblTitle_Sunpou1 = New System.Windows.Forms.Label()
        Me.txtSunpou_1_To = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton32 = New GrapeCity.Win.Editors.DropDownButton()
        Me.txtSunpou_1_Fr = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton31 = New GrapeCity.Win.Editors.DropDownButton()
        Me.pnlJokenLine_2 = New System.Windows.Forms.Panel()
        Me.lblTitle_Keijou = New System.Windows.Forms.Label()
        Me.lblTitle_Kousyu = New System.Windows.Forms.Label()
        Me.txtKeijouCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblKeijouNm = New System.Windows.Forms.Label()
        Me.lblKousyuNm = New System.Windows.Forms.Label()
        Me.txtKousyuCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.pnlJokenLine_1 = New System.Windows.Forms.Panel()
        Me.chkTokskBlank = New MiteRio.Ctl_ColorCheck()
        Me.lblTitle_Jigyou = New System.Windows.Forms.Label()
        Me.cboJigyou = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.txtTokskRankCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblTokskRankNm = New System.Windows.Forms.Label()
        Me.lblTitle_TokskRank = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.pnlTnkLine_3 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.pnlTnkLine_2 = New System.Windows.Forms.Panel()
        Me.lblTitle_JurTnkCut = New System.Windows.Forms.Label()
        Me.txtJurTnk_Cut = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton5 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblTitle_SurTnkCut = New System.Windows.Forms.Label()
        Me.txtSurTnk_Cut = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton6 = New GrapeCity.Win.Editors.DropDownButton()
        Me.pnlTnkLine_1 = New System.Windows.Forms.Panel()
        Me.lblTitle_JurTnk = New System.Windows.Forms.Label()
        Me.txtJurTnk = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton4 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblTitle_SurTnk = New System.Windows.Forms.Label()
        Me.txtSurTnk = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.DropDownButton1 = New GrapeCity.Win.Editors.DropDownButton()
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.pnlSetumei.SuspendLayout()
        Me.grpTaisyo.SuspendLayout()
        Me.grpJoken.SuspendLayout()
        Me.pnlJoken.SuspendLayout()
        Me.pnlJokenLine_5.SuspendLayout()
        CType(Me.txtSunpou_4_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou_4_To, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlJokenLine_4.SuspendLayout()
        CType(Me.txtSunpou_2_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou_2_To, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlJokenLine_3.SuspendLayout()
        CType(Me.txtSunpou_1_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou_1_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlJokenLine_2.SuspendLayout()
        CType(Me.txtKeijouCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKousyuCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlJokenLine_1.SuspendLayout()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskRankCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.pnlTnkLine_3.SuspendLayout()
        Me.pnlTnkLine_2.SuspendLayout()
        CType(Me.txtJurTnk_Cut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSurTnk_Cut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTnkLine_1.SuspendLayout()
        CType(Me.txtJurTnk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSurTnk, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Location = New System.Drawing.Point(0, 373)
        Me.pnlFoot.Size = New System.Drawing.Size(803, 42)
        Me.pnlFoot.TabIndex = 3
        '
        'btnF5
        '
        Me.btnF5.Text = "実行"
        '
        'btnF6
        '
        Me.btnF6.Text = " "
        '
        'btnF7
        '
        Me.btnF7.Text = ""
        '
        'btnF11
        '
        Me.btnF11.Text = ""
        '
        'btnF8
        '
        Me.btnF8.Text = "　"
        '
        'btnF10
        '
        Me.btnF10.Text = "変更履歴"
        '
        'btnF9
        '
        Me.btnF9.Text = ""
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Size = New System.Drawing.Size(803, 34)
        Me.pnlTitle.TabIndex = 0
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.TabIndex = 0
        Me.lblFrmTitle.Text = "マスタ単価・原価単価一括変更"
        '
        'pnl1
        '
        Me.pnl1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl1.Controls.Add(Me.GroupBox1)
        Me.pnl1.Controls.Add(Me.grpJoken)
        Me.pnl1.Controls.Add(Me.grpTaisyo)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(803, 339)
        Me.pnl1.TabIndex = 1
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(457, 3)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(80, 15)
        Me.Ani_ProgressRev1.StepInterval = 100
        Me.Ani_ProgressRev1.TabIndex = 1
        Me.Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed
        Me.Ani_ProgressRev1.Visible = False
        '
        'pnlSetumei
        '
        Me.pnlSetumei.BackColor = System.Drawing.Color.Transparent
        Me.pnlSetumei.Controls.Add(Me.lblSetumei)
        Me.pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSetumei.Location = New System.Drawing.Point(0, 415)
        Me.pnlSetumei.Name = "pnlSetumei"
        Me.pnlSetumei.Size = New System.Drawing.Size(803, 27)
        Me.pnlSetumei.TabIndex = 2
        '
        'lblSetumei
        '
        Me.lblSetumei.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSetumei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSetumei.Location = New System.Drawing.Point(0, 0)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(803, 27)
        Me.lblSetumei.TabIndex = 22
        Me.lblSetumei.Text = "項目説明文"
        Me.lblSetumei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpTaisyo
        '
        Me.grpTaisyo.Controls.Add(Me.radTaisyo_HinSir)
        Me.grpTaisyo.Controls.Add(Me.radTaisyo_HinUri)
        Me.grpTaisyo.Controls.Add(Me.radTaisyo_KousyuTnk)
        Me.grpTaisyo.Controls.Add(Me.Label2)
        Me.grpTaisyo.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpTaisyo.Location = New System.Drawing.Point(0, 0)
        Me.grpTaisyo.Name = "grpTaisyo"
        Me.grpTaisyo.Size = New System.Drawing.Size(801, 80)
        Me.grpTaisyo.TabIndex = 0
        Me.grpTaisyo.TabStop = False
        Me.grpTaisyo.Text = "対象指定"
        '
        'radTaisyo_HinSir
        '
        Me.radTaisyo_HinSir.AutoSize = True
        Me.radTaisyo_HinSir.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.radTaisyo_HinSir.Location = New System.Drawing.Point(520, 26)
        Me.radTaisyo_HinSir.Name = "radTaisyo_HinSir"
        Me.radTaisyo_HinSir.Size = New System.Drawing.Size(123, 43)
        Me.radTaisyo_HinSir.TabIndex = 91
        Me.radTaisyo_HinSir.TabStop = True
        Me.radTaisyo_HinSir.Text = "商品マスタ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "・標準原価単価" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "・標準仕入単価"
        Me.radTaisyo_HinSir.UseVisualStyleBackColor = True
        '
        'radTaisyo_HinUri
        '
        Me.radTaisyo_HinUri.AutoSize = True
        Me.radTaisyo_HinUri.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.radTaisyo_HinUri.Location = New System.Drawing.Point(335, 26)
        Me.radTaisyo_HinUri.Name = "radTaisyo_HinUri"
        Me.radTaisyo_HinUri.Size = New System.Drawing.Size(137, 43)
        Me.radTaisyo_HinUri.TabIndex = 89
        Me.radTaisyo_HinUri.TabStop = True
        Me.radTaisyo_HinUri.Text = "商品マスタ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "・標準売上単価" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "・売上単価１～４"
        Me.radTaisyo_HinUri.UseVisualStyleBackColor = True
        '
        'radTaisyo_KousyuTnk
        '
        Me.radTaisyo_KousyuTnk.AutoSize = True
        Me.radTaisyo_KousyuTnk.Location = New System.Drawing.Point(137, 26)
        Me.radTaisyo_KousyuTnk.Name = "radTaisyo_KousyuTnk"
        Me.radTaisyo_KousyuTnk.Size = New System.Drawing.Size(165, 17)
        Me.radTaisyo_KousyuTnk.TabIndex = 88
        Me.radTaisyo_KousyuTnk.TabStop = True
        Me.radTaisyo_KousyuTnk.Text = "鋼種形状別単価マスタ"
        Me.radTaisyo_KousyuTnk.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(13, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 19)
        Me.Label2.TabIndex = 87
        Me.Label2.Text = "変更する単価"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpJoken
        '
        Me.grpJoken.Controls.Add(Me.pnlJoken)
        Me.grpJoken.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpJoken.Location = New System.Drawing.Point(0, 80)
        Me.grpJoken.Name = "grpJoken"
        Me.grpJoken.Size = New System.Drawing.Size(801, 135)
        Me.grpJoken.TabIndex = 1
        Me.grpJoken.TabStop = False
        Me.grpJoken.Text = "条件指定"
        '
        'pnlJoken
        '
        Me.pnlJoken.Controls.Add(Me.pnlJokenLine_5)
        Me.pnlJoken.Controls.Add(Me.pnlJokenLine_4)
        Me.pnlJoken.Controls.Add(Me.pnlJokenLine_3)
        Me.pnlJoken.Controls.Add(Me.pnlJokenLine_2)
        Me.pnlJoken.Controls.Add(Me.pnlJokenLine_1)
        Me.pnlJoken.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlJoken.Location = New System.Drawing.Point(3, 16)
        Me.pnlJoken.Name = "pnlJoken"
        Me.pnlJoken.Size = New System.Drawing.Size(795, 116)
        Me.pnlJoken.TabIndex = 6
        '
        'pnlJokenLine_5
        '
        Me.pnlJokenLine_5.Controls.Add(Me.lblTitle_Sunpou4kigou)
        Me.pnlJokenLine_5.Controls.Add(Me.lblTitle_Sunpou4)
        Me.pnlJokenLine_5.Controls.Add(Me.txtSunpou_4_Fr)
        Me.pnlJokenLine_5.Controls.Add(Me.txtSunpou_4_To)
        Me.pnlJokenLine_5.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJokenLine_5.Location = New System.Drawing.Point(0, 92)
        Me.pnlJokenLine_5.Name = "pnlJokenLine_5"
        Me.pnlJokenLine_5.Size = New System.Drawing.Size(795, 23)
        Me.pnlJokenLine_5.TabIndex = 5
        '
        'lblTitle_Sunpou4kigou
        '
        Me.lblTitle_Sunpou4kigou.AutoSize = True
        Me.lblTitle_Sunpou4kigou.Location = New System.Drawing.Point(210, 5)
        Me.lblTitle_Sunpou4kigou.Name = "lblTitle_Sunpou4kigou"
        Me.lblTitle_Sunpou4kigou.Size = New System.Drawing.Size(21, 13)
        Me.lblTitle_Sunpou4kigou.TabIndex = 200
        Me.lblTitle_Sunpou4kigou.Text = "～"
        '
        'lblTitle_Sunpou4
        '
        Me.lblTitle_Sunpou4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_Sunpou4.ForeColor = System.Drawing.Color.Black
        Me.lblTitle_Sunpou4.Location = New System.Drawing.Point(10, 2)
        Me.lblTitle_Sunpou4.Name = "lblTitle_Sunpou4"
        Me.lblTitle_Sunpou4.Size = New System.Drawing.Size(80, 19)
        Me.lblTitle_Sunpou4.TabIndex = 198
        Me.lblTitle_Sunpou4.Text = "寸法４"
        Me.lblTitle_Sunpou4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou_4_Fr
        '
        Me.txtSunpou_4_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Filter
        Me.txtSunpou_4_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou_4_Fr.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou_4_Fr.Fields.DecimalPart.MinDigits = 2
        Me.txtSunpou_4_Fr.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.txtSunpou_4_Fr.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou_4_Fr.Fields.IntegerPart.MinDigits = 1
        Me.txtSunpou_4_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtSunpou_4_Fr.HighlightText = True
        Me.txtSunpou_4_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou_4_Fr.Location = New System.Drawing.Point(90, 2)
        Me.txtSunpou_4_Fr.Name = "txtSunpou_4_Fr"
        Me.txtSunpou_4_Fr.orgDisableArrowKeys = False
        Me.txtSunpou_4_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RejectChange
        Me.txtSunpou_4_Fr.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou_4_Fr.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou_4_Fr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton7})
        Me.txtSunpou_4_Fr.Size = New System.Drawing.Size(99, 19)
        Me.txtSunpou_4_Fr.Spin.AllowSpin = False
        Me.txtSunpou_4_Fr.TabIndex = 0
        '
        'DropDownButton7
        '
        Me.DropDownButton7.Name = "DropDownButton7"
        '
        'txtSunpou_4_To
        '
        Me.txtSunpou_4_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Filter
        Me.txtSunpou_4_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou_4_To.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou_4_To.Fields.DecimalPart.MinDigits = 2
        Me.txtSunpou_4_To.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.txtSunpou_4_To.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou_4_To.Fields.IntegerPart.MinDigits = 1
        Me.txtSunpou_4_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtSunpou_4_To.HighlightText = True
        Me.txtSunpou_4_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou_4_To.Location = New System.Drawing.Point(259, 2)
        Me.txtSunpou_4_To.Name = "txtSunpou_4_To"
        Me.txtSunpou_4_To.orgDisableArrowKeys = False
        Me.txtSunpou_4_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RejectChange
        Me.txtSunpou_4_To.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou_4_To.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou_4_To.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton8})
        Me.txtSunpou_4_To.Size = New System.Drawing.Size(99, 19)
        Me.txtSunpou_4_To.Spin.AllowSpin = False
        Me.txtSunpou_4_To.TabIndex = 1
        '
        'DropDownButton8
        '
        Me.DropDownButton8.Name = "DropDownButton8"
        '
        'pnlJokenLine_4
        '
        Me.pnlJokenLine_4.Controls.Add(Me.lblTitle_Sunpou2kigou)
        Me.pnlJokenLine_4.Controls.Add(Me.lblTitle_Sunpou2)
        Me.pnlJokenLine_4.Controls.Add(Me.txtSunpou_2_Fr)
        Me.pnlJokenLine_4.Controls.Add(Me.txtSunpou_2_To)
        Me.pnlJokenLine_4.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJokenLine_4.Location = New System.Drawing.Point(0, 69)
        Me.pnlJokenLine_4.Name = "pnlJokenLine_4"
        Me.pnlJokenLine_4.Size = New System.Drawing.Size(795, 23)
        Me.pnlJokenLine_4.TabIndex = 4
        '
        'lblTitle_Sunpou2kigou
        '
        Me.lblTitle_Sunpou2kigou.AutoSize = True
        Me.lblTitle_Sunpou2kigou.Location = New System.Drawing.Point(210, 5)
        Me.lblTitle_Sunpou2kigou.Name = "lblTitle_Sunpou2kigou"
        Me.lblTitle_Sunpou2kigou.Size = New System.Drawing.Size(21, 13)
        Me.lblTitle_Sunpou2kigou.TabIndex = 200
        Me.lblTitle_Sunpou2kigou.Text = "～"
        '
        'lblTitle_Sunpou2
        '
        Me.lblTitle_Sunpou2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_Sunpou2.ForeColor = System.Drawing.Color.Black
        Me.lblTitle_Sunpou2.Location = New System.Drawing.Point(10, 2)
        Me.lblTitle_Sunpou2.Name = "lblTitle_Sunpou2"
        Me.lblTitle_Sunpou2.Size = New System.Drawing.Size(80, 19)
        Me.lblTitle_Sunpou2.TabIndex = 198
        Me.lblTitle_Sunpou2.Text = "寸法２"
        Me.lblTitle_Sunpou2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou_2_Fr
        '
        Me.txtSunpou_2_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Filter
        Me.txtSunpou_2_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou_2_Fr.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou_2_Fr.Fields.DecimalPart.MinDigits = 2
        Me.txtSunpou_2_Fr.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.txtSunpou_2_Fr.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou_2_Fr.Fields.IntegerPart.MinDigits = 1
        Me.txtSunpou_2_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtSunpou_2_Fr.HighlightText = True
        Me.txtSunpou_2_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou_2_Fr.Location = New System.Drawing.Point(90, 2)
        Me.txtSunpou_2_Fr.Name = "txtSunpou_2_Fr"
        Me.txtSunpou_2_Fr.orgDisableArrowKeys = False
        Me.txtSunpou_2_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RejectChange
        Me.txtSunpou_2_Fr.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou_2_Fr.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou_2_Fr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton3})
        Me.txtSunpou_2_Fr.Size = New System.Drawing.Size(99, 19)
        Me.txtSunpou_2_Fr.Spin.AllowSpin = False
        Me.txtSunpou_2_Fr.TabIndex = 0
        '
        'DropDownButton3
        '
        Me.DropDownButton3.Name = "DropDownButton3"
        '
        'txtSunpou_2_To
        '
        Me.txtSunpou_2_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Filter
        Me.txtSunpou_2_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou_2_To.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou_2_To.Fields.DecimalPart.MinDigits = 2
        Me.txtSunpou_2_To.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.txtSunpou_2_To.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou_2_To.Fields.IntegerPart.MinDigits = 1
        Me.txtSunpou_2_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtSunpou_2_To.HighlightText = True
        Me.txtSunpou_2_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou_2_To.Location = New System.Drawing.Point(259, 2)
        Me.txtSunpou_2_To.Name = "txtSunpou_2_To"
        Me.txtSunpou_2_To.orgDisableArrowKeys = False
        Me.txtSunpou_2_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RejectChange
        Me.txtSunpou_2_To.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou_2_To.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou_2_To.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton2})
        Me.txtSunpou_2_To.Size = New System.Drawing.Size(99, 19)
        Me.txtSunpou_2_To.Spin.AllowSpin = False
        Me.txtSunpou_2_To.TabIndex = 1
        '
        'DropDownButton2
        '
        Me.DropDownButton2.Name = "DropDownButton2"
        '
        'pnlJokenLine_3
        '
        Me.pnlJokenLine_3.Controls.Add(Me.lblTitle_Sunpou1kigou)
        Me.pnlJokenLine_3.Controls.Add(Me.lblTitle_Sunpou1)
        Me.pnlJokenLine_3.Controls.Add(Me.txtSunpou_1_To)
        Me.pnlJokenLine_3.Controls.Add(Me.txtSunpou_1_Fr)
        Me.pnlJokenLine_3.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJokenLine_3.Location = New System.Drawing.Point(0, 46)
        Me.pnlJokenLine_3.Name = "pnlJokenLine_3"
        Me.pnlJokenLine_3.Size = New System.Drawing.Size(795, 23)
        Me.pnlJokenLine_3.TabIndex = 3
        '
        'lblTitle_Sunpou1kigou
        '
        Me.lblTitle_Sunpou1kigou.AutoSize = True
        Me.lblTitle_Sunpou1kigou.Location = New System.Drawing.Point(210, 5)
        Me.lblTitle_Sunpou1kigou.Name = "lblTitle_Sunpou1kigou"
        Me.lblTitle_Sunpou1kigou.Size = New System.Drawing.Size(21, 13)
        Me.lblTitle_Sunpou1kigou.TabIndex = 199
        Me.lblTitle_Sunpou1kigou.Text = "～"
        '
        'lblTitle_Sunpou1
        '
        Me.lblTitle_Sunpou1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_Sunpou1.ForeColor = System.Drawing.Color.Black
        Me.lblTitle_Sunpou1.Location = New System.Drawing.Point(10, 2)
        Me.lblTitle_Sunpou1.Name = "lblTitle_Sunpou1"
        Me.lblTitle_Sunpou1.Size = New System.Drawing.Size(80, 19)
        Me.lblTitle_Sunpou1.TabIndex = 198
        Me.lblTitle_Sunpou1.Text = "寸法１"
        Me.lblTitle_Sunpou1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou_1_To
        '
        Me.txtSunpou_1_To.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Filter
        Me.txtSunpou_1_To.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou_1_To.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou_1_To.Fields.DecimalPart.MinDigits = 2
        Me.txtSunpou_1_To.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.txtSunpou_1_To.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou_1_To.Fields.IntegerPart.MinDigits = 1
        Me.txtSunpou_1_To.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtSunpou_1_To.HighlightText = True
        Me.txtSunpou_1_To.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou_1_To.Location = New System.Drawing.Point(259, 2)
        Me.txtSunpou_1_To.Name = "txtSunpou_1_To"
        Me.txtSunpou_1_To.orgDisableArrowKeys = False
        Me.txtSunpou_1_To.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RejectChange
        Me.txtSunpou_1_To.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou_1_To.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou_1_To.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton32})
        Me.txtSunpou_1_To.Size = New System.Drawing.Size(99, 19)
        Me.txtSunpou_1_To.Spin.AllowSpin = False
        Me.txtSunpou_1_To.TabIndex = 1
        '
        'DropDownButton32
        '
        Me.DropDownButton32.Name = "DropDownButton32"
        '
        'txtSunpou_1_Fr
        '
        Me.txtSunpou_1_Fr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Filter
        Me.txtSunpou_1_Fr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou_1_Fr.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou_1_Fr.Fields.DecimalPart.MinDigits = 2
        Me.txtSunpou_1_Fr.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.txtSunpou_1_Fr.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou_1_Fr.Fields.IntegerPart.MinDigits = 1
        Me.txtSunpou_1_Fr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtSunpou_1_Fr.HighlightText = True
        Me.txtSunpou_1_Fr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou_1_Fr.Location = New System.Drawing.Point(90, 2)
        Me.txtSunpou_1_Fr.Name = "txtSunpou_1_Fr"
        Me.txtSunpou_1_Fr.orgDisableArrowKeys = False
        Me.txtSunpou_1_Fr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RejectChange
        Me.txtSunpou_1_Fr.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou_1_Fr.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou_1_Fr.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton31})
        Me.txtSunpou_1_Fr.Size = New System.Drawing.Size(99, 19)
        Me.txtSunpou_1_Fr.Spin.AllowSpin = False
        Me.txtSunpou_1_Fr.TabIndex = 0
        '
        'DropDownButton31
        '
        Me.DropDownButton31.Name = "DropDownButton31"
        '
        'pnlJokenLine_2
        '
        Me.pnlJokenLine_2.Controls.Add(Me.lblTitle_Keijou)
        Me.pnlJokenLine_2.Controls.Add(Me.lblTitle_Kousyu)
        Me.pnlJokenLine_2.Controls.Add(Me.txtKeijouCd)
        Me.pnlJokenLine_2.Controls.Add(Me.lblKousyuNm)
        Me.pnlJokenLine_2.Controls.Add(Me.lblKeijouNm)
        Me.pnlJokenLine_2.Controls.Add(Me.txtKousyuCd)
        Me.pnlJokenLine_2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJokenLine_2.Location = New System.Drawing.Point(0, 23)
        Me.pnlJokenLine_2.Name = "pnlJokenLine_2"
        Me.pnlJokenLine_2.Size = New System.Drawing.Size(795, 23)
        Me.pnlJokenLine_2.TabIndex = 2
        '
        'lblTitle_Keijou
        '
        Me.lblTitle_Keijou.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_Keijou.ForeColor = System.Drawing.Color.Black
        Me.lblTitle_Keijou.Location = New System.Drawing.Point(396, 2)
        Me.lblTitle_Keijou.Name = "lblTitle_Keijou"
        Me.lblTitle_Keijou.Size = New System.Drawing.Size(80, 19)
        Me.lblTitle_Keijou.TabIndex = 239
        Me.lblTitle_Keijou.Text = "形状"
        Me.lblTitle_Keijou.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTitle_Kousyu
        '
        Me.lblTitle_Kousyu.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_Kousyu.ForeColor = System.Drawing.Color.Black
        Me.lblTitle_Kousyu.Location = New System.Drawing.Point(10, 2)
        Me.lblTitle_Kousyu.Name = "lblTitle_Kousyu"
        Me.lblTitle_Kousyu.Size = New System.Drawing.Size(80, 19)
        Me.lblTitle_Kousyu.TabIndex = 236
        Me.lblTitle_Kousyu.Text = "鋼種"
        Me.lblTitle_Kousyu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKeijouCd
        '
        Me.txtKeijouCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Filter
        Me.txtKeijouCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKeijouCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKeijouCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Overflow
        Me.txtKeijouCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtKeijouCd.Format = "Aa9#"
        Me.txtKeijouCd.HighlightText = True
        Me.txtKeijouCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKeijouCd.Location = New System.Drawing.Point(476, 2)
        Me.txtKeijouCd.MaxLength = 4
        Me.txtKeijouCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Element
        Me.txtKeijouCd.Name = "txtKeijouCd"
        Me.txtKeijouCd.orgInvalidCdClear = True
        Me.txtKeijouCd.orgLabelNm1 = Nothing
        Me.txtKeijouCd.orgLabelNm2 = Nothing
        Me.txtKeijouCd.orgLabelRm = Me.lblKeijouNm
        Me.txtKeijouCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtKeijouCd.orgNeedKeyDownSansyo = True
        Me.txtKeijouCd.orgNeedValidCheck = True
        Me.txtKeijouCd.orgNeedZaikoYou = False
        Me.txtKeijouCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtKeijouCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Keijou
        Me.txtKeijouCd.Size = New System.Drawing.Size(55, 19)
        Me.txtKeijouCd.TabIndex = 1
        Me.txtKeijouCd.Text = "1234"
        '
        'lblKeijouNm
        '
        Me.lblKeijouNm.AutoSize = True
        Me.lblKeijouNm.Location = New System.Drawing.Point(533, 5)
        Me.lblKeijouNm.Name = "lblKeijouNm"
        Me.lblKeijouNm.Size = New System.Drawing.Size(49, 13)
        Me.lblKeijouNm.TabIndex = 238
        Me.lblKeijouNm.Text = "形状名"
        '
        'lblKousyuNm
        '
        Me.lblKousyuNm.AutoSize = True
        Me.lblKousyuNm.Location = New System.Drawing.Point(226, 5)
        Me.lblKousyuNm.Name = "lblKousyuNm"
        Me.lblKousyuNm.Size = New System.Drawing.Size(49, 13)
        Me.lblKousyuNm.TabIndex = 235
        Me.lblKousyuNm.Text = "鋼種名"
        '
        'txtKousyuCd
        '
        Me.txtKousyuCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Filter
        Me.txtKousyuCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtKousyuCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKousyuCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Overflow
        Me.txtKousyuCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtKousyuCd.Format = "Aa9#"
        Me.txtKousyuCd.HighlightText = True
        Me.txtKousyuCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKousyuCd.Location = New System.Drawing.Point(90, 2)
        Me.txtKousyuCd.MaxLength = 15
        Me.txtKousyuCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Element
        Me.txtKousyuCd.Name = "txtKousyuCd"
        Me.txtKousyuCd.orgInvalidCdClear = True
        Me.txtKousyuCd.orgLabelNm1 = Nothing
        Me.txtKousyuCd.orgLabelNm2 = Nothing
        Me.txtKousyuCd.orgLabelRm = Me.lblKousyuNm
        Me.txtKousyuCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtKousyuCd.orgNeedKeyDownSansyo = True
        Me.txtKousyuCd.orgNeedValidCheck = True
        Me.txtKousyuCd.orgNeedZaikoYou = False
        Me.txtKousyuCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtKousyuCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Kousyu
        Me.txtKousyuCd.Size = New System.Drawing.Size(130, 19)
        Me.txtKousyuCd.TabIndex = 0
        Me.txtKousyuCd.Text = "123456789012345"
        '
        'pnlJokenLine_1
        '
        Me.pnlJokenLine_1.Controls.Add(Me.chkTokskBlank)
        Me.pnlJokenLine_1.Controls.Add(Me.lblTitle_Jigyou)
        Me.pnlJokenLine_1.Controls.Add(Me.cboJigyou)
        Me.pnlJokenLine_1.Controls.Add(Me.txtTokskRankCd)
        Me.pnlJokenLine_1.Controls.Add(Me.lblTokskRankNm)
        Me.pnlJokenLine_1.Controls.Add(Me.lblTitle_TokskRank)
        Me.pnlJokenLine_1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlJokenLine_1.Location = New System.Drawing.Point(0, 0)
        Me.pnlJokenLine_1.Name = "pnlJokenLine_1"
        Me.pnlJokenLine_1.Size = New System.Drawing.Size(795, 23)
        Me.pnlJokenLine_1.TabIndex = 1
        '
        'chkTokskBlank
        '
        Me.chkTokskBlank.AutoSize = True
        Me.chkTokskBlank.Location = New System.Drawing.Point(513, 4)
        Me.chkTokskBlank.Name = "chkTokskBlank"
        Me.chkTokskBlank.Size = New System.Drawing.Size(173, 17)
        Me.chkTokskBlank.TabIndex = 93
        Me.chkTokskBlank.Text = "得意先ﾗﾝｸが空白を指定"
        Me.chkTokskBlank.UseVisualStyleBackColor = True
        '
        'lblTitle_Jigyou
        '
        Me.lblTitle_Jigyou.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_Jigyou.ForeColor = System.Drawing.Color.Black
        Me.lblTitle_Jigyou.Location = New System.Drawing.Point(10, 2)
        Me.lblTitle_Jigyou.Name = "lblTitle_Jigyou"
        Me.lblTitle_Jigyou.Size = New System.Drawing.Size(80, 19)
        Me.lblTitle_Jigyou.TabIndex = 89
        Me.lblTitle_Jigyou.Text = "事業所"
        Me.lblTitle_Jigyou.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboJigyou
        '
        Me.cboJigyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Filter
        Me.cboJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJigyou.DropDown.AllowResize = False
        Me.cboJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJigyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.cboJigyou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJigyou.ListHeaderPane.Visible = False
        Me.cboJigyou.Location = New System.Drawing.Point(90, 2)
        Me.cboJigyou.Name = "cboJigyou"
        Me.cboJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJigyou.Size = New System.Drawing.Size(130, 19)
        Me.cboJigyou.TabIndex = 0
        '
        'txtTokskRankCd
        '
        Me.txtTokskRankCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Filter
        Me.txtTokskRankCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokskRankCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskRankCd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTokskRankCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Overflow
        Me.txtTokskRankCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtTokskRankCd.Format = "Aa9#"
        Me.txtTokskRankCd.HighlightText = True
        Me.txtTokskRankCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskRankCd.Location = New System.Drawing.Point(340, 2)
        Me.txtTokskRankCd.MaxLength = 4
        Me.txtTokskRankCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Element
        Me.txtTokskRankCd.Name = "txtTokskRankCd"
        Me.txtTokskRankCd.orgInvalidCdClear = True
        Me.txtTokskRankCd.orgLabelNm1 = Nothing
        Me.txtTokskRankCd.orgLabelNm2 = Nothing
        Me.txtTokskRankCd.orgLabelRm = Me.lblTokskRankNm
        Me.txtTokskRankCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtTokskRankCd.orgNeedKeyDownSansyo = True
        Me.txtTokskRankCd.orgNeedValidCheck = True
        Me.txtTokskRankCd.orgNeedZaikoYou = False
        Me.txtTokskRankCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTokskRankCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.TokskRank
        Me.txtTokskRankCd.Size = New System.Drawing.Size(55, 19)
        Me.txtTokskRankCd.TabIndex = 1
        Me.txtTokskRankCd.Text = "1234"
        '
        'lblTokskRankNm
        '
        Me.lblTokskRankNm.AutoSize = True
        Me.lblTokskRankNm.Location = New System.Drawing.Point(396, 5)
        Me.lblTokskRankNm.Name = "lblTokskRankNm"
        Me.lblTokskRankNm.Size = New System.Drawing.Size(91, 13)
        Me.lblTokskRankNm.TabIndex = 92
        Me.lblTokskRankNm.Text = "得意先ランク"
        '
        'lblTitle_TokskRank
        '
        Me.lblTitle_TokskRank.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_TokskRank.ForeColor = System.Drawing.Color.Black
        Me.lblTitle_TokskRank.Location = New System.Drawing.Point(260, 2)
        Me.lblTitle_TokskRank.Name = "lblTitle_TokskRank"
        Me.lblTitle_TokskRank.Size = New System.Drawing.Size(80, 19)
        Me.lblTitle_TokskRank.TabIndex = 91
        Me.lblTitle_TokskRank.Text = "得意先ﾗﾝｸ"
        Me.lblTitle_TokskRank.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.pnlTnkLine_3)
        Me.GroupBox1.Controls.Add(Me.pnlTnkLine_2)
        Me.GroupBox1.Controls.Add(Me.pnlTnkLine_1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 215)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(801, 120)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "加算単価指定"
        '
        'pnlTnkLine_3
        '
        Me.pnlTnkLine_3.Controls.Add(Me.Label1)
        Me.pnlTnkLine_3.Controls.Add(Me.Label10)
        Me.pnlTnkLine_3.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTnkLine_3.Location = New System.Drawing.Point(3, 62)
        Me.pnlTnkLine_3.Name = "pnlTnkLine_3"
        Me.pnlTnkLine_3.Size = New System.Drawing.Size(795, 53)
        Me.pnlTnkLine_3.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(343, 13)
        Me.Label1.TabIndex = 202
        Me.Label1.Text = "※変更後の単価が0以下になる場合は0を設定します。"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(10, 7)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(280, 13)
        Me.Label10.TabIndex = 201
        Me.Label10.Text = "※現在の単価が0の場合は変更されません。"
        '
        'pnlTnkLine_2
        '
        Me.pnlTnkLine_2.Controls.Add(Me.lblTitle_JurTnkCut)
        Me.pnlTnkLine_2.Controls.Add(Me.txtJurTnk_Cut)
        Me.pnlTnkLine_2.Controls.Add(Me.lblTitle_SurTnkCut)
        Me.pnlTnkLine_2.Controls.Add(Me.txtSurTnk_Cut)
        Me.pnlTnkLine_2.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTnkLine_2.Location = New System.Drawing.Point(3, 39)
        Me.pnlTnkLine_2.Name = "pnlTnkLine_2"
        Me.pnlTnkLine_2.Size = New System.Drawing.Size(795, 23)
        Me.pnlTnkLine_2.TabIndex = 1
        '
        'lblTitle_JurTnkCut
        '
        Me.lblTitle_JurTnkCut.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_JurTnkCut.ForeColor = System.Drawing.Color.Black
        Me.lblTitle_JurTnkCut.Location = New System.Drawing.Point(259, 2)
        Me.lblTitle_JurTnkCut.Name = "lblTitle_JurTnkCut"
        Me.lblTitle_JurTnkCut.Size = New System.Drawing.Size(103, 19)
        Me.lblTitle_JurTnkCut.TabIndex = 201
        Me.lblTitle_JurTnkCut.Text = "切断重量単価"
        Me.lblTitle_JurTnkCut.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtJurTnk_Cut
        '
        Me.txtJurTnk_Cut.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Filter
        Me.txtJurTnk_Cut.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJurTnk_Cut.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtJurTnk_Cut.HighlightText = True
        Me.txtJurTnk_Cut.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJurTnk_Cut.Location = New System.Drawing.Point(362, 1)
        Me.txtJurTnk_Cut.Name = "txtJurTnk_Cut"
        Me.txtJurTnk_Cut.orgDisableArrowKeys = False
        Me.txtJurTnk_Cut.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RejectChange
        Me.txtJurTnk_Cut.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtJurTnk_Cut.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtJurTnk_Cut.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton5})
        Me.txtJurTnk_Cut.Size = New System.Drawing.Size(128, 19)
        Me.txtJurTnk_Cut.Spin.AllowSpin = False
        Me.txtJurTnk_Cut.TabIndex = 1
        '
        'DropDownButton5
        '
        Me.DropDownButton5.Name = "DropDownButton5"
        '
        'lblTitle_SurTnkCut
        '
        Me.lblTitle_SurTnkCut.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_SurTnkCut.ForeColor = System.Drawing.Color.Black
        Me.lblTitle_SurTnkCut.Location = New System.Drawing.Point(10, 2)
        Me.lblTitle_SurTnkCut.Name = "lblTitle_SurTnkCut"
        Me.lblTitle_SurTnkCut.Size = New System.Drawing.Size(103, 19)
        Me.lblTitle_SurTnkCut.TabIndex = 199
        Me.lblTitle_SurTnkCut.Text = "切断員数単価"
        Me.lblTitle_SurTnkCut.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSurTnk_Cut
        '
        Me.txtSurTnk_Cut.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Filter
        Me.txtSurTnk_Cut.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSurTnk_Cut.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtSurTnk_Cut.HighlightText = True
        Me.txtSurTnk_Cut.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSurTnk_Cut.Location = New System.Drawing.Point(113, 1)
        Me.txtSurTnk_Cut.Name = "txtSurTnk_Cut"
        Me.txtSurTnk_Cut.orgDisableArrowKeys = False
        Me.txtSurTnk_Cut.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RejectChange
        Me.txtSurTnk_Cut.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSurTnk_Cut.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSurTnk_Cut.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton6})
        Me.txtSurTnk_Cut.Size = New System.Drawing.Size(128, 19)
        Me.txtSurTnk_Cut.Spin.AllowSpin = False
        Me.txtSurTnk_Cut.TabIndex = 0
        '
        'DropDownButton6
        '
        Me.DropDownButton6.Name = "DropDownButton6"
        '
        'pnlTnkLine_1
        '
        Me.pnlTnkLine_1.Controls.Add(Me.lblTitle_JurTnk)
        Me.pnlTnkLine_1.Controls.Add(Me.txtJurTnk)
        Me.pnlTnkLine_1.Controls.Add(Me.lblTitle_SurTnk)
        Me.pnlTnkLine_1.Controls.Add(Me.txtSurTnk)
        Me.pnlTnkLine_1.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTnkLine_1.Location = New System.Drawing.Point(3, 16)
        Me.pnlTnkLine_1.Name = "pnlTnkLine_1"
        Me.pnlTnkLine_1.Size = New System.Drawing.Size(795, 23)
        Me.pnlTnkLine_1.TabIndex = 0
        '
        'lblTitle_JurTnk
        '
        Me.lblTitle_JurTnk.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_JurTnk.ForeColor = System.Drawing.Color.Black
        Me.lblTitle_JurTnk.Location = New System.Drawing.Point(259, 2)
        Me.lblTitle_JurTnk.Name = "lblTitle_JurTnk"
        Me.lblTitle_JurTnk.Size = New System.Drawing.Size(103, 19)
        Me.lblTitle_JurTnk.TabIndex = 201
        Me.lblTitle_JurTnk.Text = "重量単価"
        Me.lblTitle_JurTnk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtJurTnk
        '
        Me.txtJurTnk.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Filter
        Me.txtJurTnk.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJurTnk.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtJurTnk.HighlightText = True
        Me.txtJurTnk.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJurTnk.Location = New System.Drawing.Point(362, 2)
        Me.txtJurTnk.Name = "txtJurTnk"
        Me.txtJurTnk.orgDisableArrowKeys = False
        Me.txtJurTnk.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RejectChange
        Me.txtJurTnk.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtJurTnk.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtJurTnk.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton4})
        Me.txtJurTnk.Size = New System.Drawing.Size(128, 19)
        Me.txtJurTnk.Spin.AllowSpin = False
        Me.txtJurTnk.TabIndex = 1
        '
        'DropDownButton4
        '
        Me.DropDownButton4.Name = "DropDownButton4"
        '
        'lblTitle_SurTnk
        '
        Me.lblTitle_SurTnk.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTitle_SurTnk.ForeColor = System.Drawing.Color.Black
        Me.lblTitle_SurTnk.Location = New System.Drawing.Point(10, 2)
        Me.lblTitle_SurTnk.Name = "lblTitle_SurTnk"
        Me.lblTitle_SurTnk.Size = New System.Drawing.Size(103, 19)
        Me.lblTitle_SurTnk.TabIndex = 199
        Me.lblTitle_SurTnk.Text = "員数単価"
        Me.lblTitle_SurTnk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSurTnk
        '
        Me.txtSurTnk.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Filter
        Me.txtSurTnk.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSurTnk.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtSurTnk.HighlightText = True
        Me.txtSurTnk.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSurTnk.Location = New System.Drawing.Point(113, 2)
        Me.txtSurTnk.Name = "txtSurTnk"
        Me.txtSurTnk.orgDisableArrowKeys = False
        Me.txtSurTnk.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RejectChange
        Me.txtSurTnk.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSurTnk.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSurTnk.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton1})
        Me.txtSurTnk.Size = New System.Drawing.Size(128, 19)
        Me.txtSurTnk.Spin.AllowSpin = False
        Me.txtSurTnk.TabIndex = 0
        '
        'DropDownButton1
        '
        Me.DropDownButton1.Name = "DropDownButton1"
        '
        'FRM_F72_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(803, 442)
        Me.Controls.Add(Me.pnlSetumei)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(400, 300)
        Me.Name = "FRM_F72_001"
        Me.Text = "マスタ単価・原価単価一括変更"
        Me.Controls.SetChildIndex(Me.pnlSetumei, 0)
        Me.Controls.SetChildIndex(Me.pnlTitle, 0)
        Me.Controls.SetChildIndex(Me.pnlFoot, 0)
        Me.Controls.SetChildIndex(Me.pnl1, 0)
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.pnlSetumei.ResumeLayout(False)
        Me.grpTaisyo.ResumeLayout(False)
        Me.grpTaisyo.PerformLayout()
        Me.grpJoken.ResumeLayout(False)
        Me.pnlJoken.ResumeLayout(False)
        Me.pnlJokenLine_5.ResumeLayout(False)
        Me.pnlJokenLine_5.PerformLayout()
        CType(Me.txtSunpou_4_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou_4_To, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlJokenLine_4.ResumeLayout(False)
        Me.pnlJokenLine_4.PerformLayout()
        CType(Me.txtSunpou_2_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou_2_To, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlJokenLine_3.ResumeLayout(False)
        Me.pnlJokenLine_3.PerformLayout()
        CType(Me.txtSunpou_1_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou_1_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlJokenLine_2.ResumeLayout(False)
        Me.pnlJokenLine_2.PerformLayout()
        CType(Me.txtKeijouCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKousyuCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlJokenLine_1.ResumeLayout(False)
        Me.pnlJokenLine_1.PerformLayout()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskRankCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.pnlTnkLine_3.ResumeLayout(False)
        Me.pnlTnkLine_3.PerformLayout()
        Me.pnlTnkLine_2.ResumeLayout(False)
        CType(Me.txtJurTnk_Cut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSurTnk_Cut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTnkLine_1.ResumeLayout(False)
        CType(Me.txtJurTnk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSurTnk, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Ani_ProgressRev1 As Ani_ProgressRev
    Friend WithEvents pnlSetumei As System.Windows.Forms.Panel
    Friend WithEvents lblSetumei As System.Windows.Forms.Label
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents grpJoken As System.Windows.Forms.GroupBox
    Friend WithEvents pnlJokenLine_1 As System.Windows.Forms.Panel
    Friend WithEvents lblTitle_Sunpou1 As System.Windows.Forms.Label
    Friend WithEvents txtSunpou_1_To As Ctl_GcColorNum
    Friend WithEvents DropDownButton32 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtSunpou_1_Fr As Ctl_GcColorNum
    Friend WithEvents DropDownButton31 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents pnlJokenLine_2 As System.Windows.Forms.Panel
    Friend WithEvents lblTitle_Keijou As System.Windows.Forms.Label
    Friend WithEvents lblTitle_Kousyu As System.Windows.Forms.Label
    Friend WithEvents txtKeijouCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblKeijouNm As System.Windows.Forms.Label
    Friend WithEvents lblKousyuNm As System.Windows.Forms.Label
    Friend WithEvents txtKousyuCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents pnlJokenLine_4 As System.Windows.Forms.Panel
    Friend WithEvents txtTokskRankCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblTokskRankNm As System.Windows.Forms.Label
    Friend WithEvents lblTitle_Jigyou As System.Windows.Forms.Label
    Friend WithEvents cboJigyou As MiteRio.Ctl_GcColorCombo
    Friend WithEvents lblTitle_TokskRank As System.Windows.Forms.Label
    Friend WithEvents grpTaisyo As System.Windows.Forms.GroupBox
    Friend WithEvents radTaisyo_HinSir As Ctl_ColorRadio
    Friend WithEvents radTaisyo_HinUri As Ctl_ColorRadio
    Friend WithEvents radTaisyo_KousyuTnk As Ctl_ColorRadio
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlTnkLine_2 As System.Windows.Forms.Panel
    Friend WithEvents lblTitle_JurTnkCut As System.Windows.Forms.Label
    Friend WithEvents txtJurTnk_Cut As Ctl_GcColorNum
    Friend WithEvents DropDownButton5 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblTitle_SurTnkCut As System.Windows.Forms.Label
    Friend WithEvents txtSurTnk_Cut As Ctl_GcColorNum
    Friend WithEvents DropDownButton6 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents pnlTnkLine_1 As System.Windows.Forms.Panel
    Friend WithEvents lblTitle_JurTnk As System.Windows.Forms.Label
    Friend WithEvents txtJurTnk As Ctl_GcColorNum
    Friend WithEvents DropDownButton4 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblTitle_SurTnk As System.Windows.Forms.Label
    Friend WithEvents txtSurTnk As Ctl_GcColorNum
    Friend WithEvents DropDownButton1 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents pnlJokenLine_3 As System.Windows.Forms.Panel
    Friend WithEvents lblTitle_Sunpou2 As System.Windows.Forms.Label
    Friend WithEvents txtSunpou_2_To As Ctl_GcColorNum
    Friend WithEvents DropDownButton2 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtSunpou_2_Fr As Ctl_GcColorNum
    Friend WithEvents DropDownButton3 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents lblTitle_Sunpou1kigou As System.Windows.Forms.Label
    Friend WithEvents pnlTnkLine_3 As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblTitle_Sunpou2kigou As System.Windows.Forms.Label
    Friend WithEvents pnlJoken As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkTokskBlank As Ctl_ColorCheck
    Friend WithEvents pnlJokenLine_5 As System.Windows.Forms.Panel
    Friend WithEvents lblTitle_Sunpou4kigou As System.Windows.Forms.Label
    Friend WithEvents lblTitle_Sunpou4 As System.Windows.Forms.Label
    Friend WithEvents txtSunpou_4_Fr As Ctl_GcColorNum
    Friend WithEvents DropDownButton7 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtSunpou_4_To As Ctl_GcColorNum
    Friend WithEvents DropDownButton8 As GrapeCity.Win.Editors.DropDownButton
End Class
