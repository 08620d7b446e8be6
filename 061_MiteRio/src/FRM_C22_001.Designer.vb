Partial Class FRM_C22_001
    Inherits FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_C22_001))
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.txtTorikomiYmdFr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtTorikomiYmdTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.btnImport_Jyu = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnSansyo_Jyu = New System.Windows.Forms.Button()
        Me.txtFilePath_Jyu = New MiteRio.Ctl_GcColorText(Me.components)
        Me.btnImport_Uri = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnSansyo_Uri = New System.Windows.Forms.Button()
        Me.txtFilePath_Uri = New MiteRio.Ctl_GcColorText(Me.components)
        Me.btnImport_Htu = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnSansyo_Htu = New System.Windows.Forms.Button()
        Me.txtFilePath_Htu = New MiteRio.Ctl_GcColorText(Me.components)
        Me.btnImport_Sir = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnSansyo_Sir = New System.Windows.Forms.Button()
        Me.txtFilePath_Sir = New MiteRio.Ctl_GcColorText(Me.components)
        Me.pnlDelete = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtDenNo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.DropDownButton2 = New GrapeCity.Win.Editors.DropDownButton()
        Me.lblDenNo_Title = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.radSha = New MiteRio.Ctl_ColorRadio()
        Me.radNyk = New MiteRio.Ctl_ColorRadio()
        Me.radEst = New MiteRio.Ctl_ColorRadio()
        Me.radSir = New MiteRio.Ctl_ColorRadio()
        Me.radHatyu = New MiteRio.Ctl_ColorRadio()
        Me.radUri = New MiteRio.Ctl_ColorRadio()
        Me.radJyu = New MiteRio.Ctl_ColorRadio()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.pnlSetumei = New System.Windows.Forms.Panel()
        Me.btnImportantPoints = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.pnlImport = New System.Windows.Forms.Panel()
        Me.btnSettei_Sha = New System.Windows.Forms.Button()
        Me.btnSettei_Nyk = New System.Windows.Forms.Button()
        Me.btnImport_Sha = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnSansyo_Sha = New System.Windows.Forms.Button()
        Me.txtFilePath_Sha = New MiteRio.Ctl_GcColorText(Me.components)
        Me.btnImport_Nyk = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtFilePath_Nyk = New MiteRio.Ctl_GcColorText(Me.components)
        Me.btnSansyo_Nyk = New System.Windows.Forms.Button()
        Me.btnSettei_Sir = New System.Windows.Forms.Button()
        Me.btnSettei_Htu = New System.Windows.Forms.Button()
        Me.btnSettei_Uri = New System.Windows.Forms.Button()
        Me.btnSettei_Jyu = New System.Windows.Forms.Button()
        Me.btnSettei_Mit = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.radAllErr = New MiteRio.Ctl_ColorRadio()
        Me.radSeijoOnly = New MiteRio.Ctl_ColorRadio()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtFilePath_Mit = New MiteRio.Ctl_GcColorText(Me.components)
        Me.btnSansyo_Mit = New System.Windows.Forms.Button()
        Me.btnImport_Mit = New System.Windows.Forms.Button()
        Me.chkKoumokuId = New MiteRio.Ctl_ColorCheck()
        Me.bgWorkerKousin = New System.ComponentModel.BackgroundWorker()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.radMoji_UTF8 = New MiteRio.Ctl_ColorRadio()
        Me.radMoji_ShiftJIS = New MiteRio.Ctl_ColorRadio()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.radKugiri_Comma = New MiteRio.Ctl_ColorRadio()
        Me.radKugiri_Tab = New MiteRio.Ctl_ColorRadio()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        CType(Me.txtTorikomiYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTorikomiYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFilePath_Jyu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFilePath_Uri, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFilePath_Htu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFilePath_Sir, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDelete.SuspendLayout()
        CType(Me.txtDenNo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.pnlSetumei.SuspendLayout()
        Me.pnlImport.SuspendLayout()
        CType(Me.txtFilePath_Sha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFilePath_Nyk, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.txtFilePath_Mit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Location = New System.Drawing.Point(0, 609)
        Me.pnlFoot.Size = New System.Drawing.Size(874, 46)
        Me.pnlFoot.TabIndex = 1
        '
        'btnF5
        '
        Me.btnF5.TabIndex = 0
        Me.btnF5.Text = ""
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
        Me.btnF11.Text = ""
        '
        'btnF8
        '
        Me.btnF8.TabIndex = 3
        Me.btnF8.Text = ""
        '
        'btnF10
        '
        Me.btnF10.TabIndex = 5
        Me.btnF10.Text = ""
        '
        'btnF9
        '
        Me.btnF9.TabIndex = 4
        Me.btnF9.Text = ""
        '
        'pnlTitle
        '
        Me.pnlTitle.Size = New System.Drawing.Size(874, 34)
        Me.lblFrmTitle.Text = "伝票データインポート"
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.pnlDelete)
        Me.pnl1.Controls.Add(Me.pnlImport)
        Me.pnl1.Controls.Add(Me.pnlSetumei)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(874, 575)
        Me.pnl1.TabIndex = 0
        '
        'txtTorikomiYmdFr
        '
        Me.txtTorikomiYmdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTorikomiYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTorikomiYmdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTorikomiYmdFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtTorikomiYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTorikomiYmdFr.Location = New System.Drawing.Point(104, 76)
        Me.txtTorikomiYmdFr.Name = "txtTorikomiYmdFr"
        Me.txtTorikomiYmdFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.SetMinOrMaxValue
        Me.txtTorikomiYmdFr.orgMaxValue = "9999/12/31"
        Me.txtTorikomiYmdFr.orgMinValue = "0001/01/01"
        Me.txtTorikomiYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.GcShortcut1.SetShortcuts(Me.txtTorikomiYmdFr, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.F5, System.Windows.Forms.Keys.LButton Or System.Windows.Forms.Keys.MButton Or System.Windows.Forms.Keys.Back Or System.Windows.Forms.Keys.Control}, New Object() {Me.txtTorikomiYmdFr, Me.txtTorikomiYmdFr, Me.txtTorikomiYmdFr}, New String() {"ShortcutClear", "SetNow", "ApplyRecommendedValue"}))
        Me.txtTorikomiYmdFr.Size = New System.Drawing.Size(120, 19)
        Me.txtTorikomiYmdFr.TabIndex = 2
        Me.txtTorikomiYmdFr.Value = New Date(2014, 6, 13, 9, 16, 39, 0)
        '
        'txtTorikomiYmdTo
        '
        Me.txtTorikomiYmdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTorikomiYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTorikomiYmdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtTorikomiYmdTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtTorikomiYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTorikomiYmdTo.Location = New System.Drawing.Point(257, 76)
        Me.txtTorikomiYmdTo.Name = "txtTorikomiYmdTo"
        Me.txtTorikomiYmdTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.SetMinOrMaxValue
        Me.txtTorikomiYmdTo.orgMaxValue = "9999/12/31"
        Me.txtTorikomiYmdTo.orgMinValue = "0001/01/01"
        Me.txtTorikomiYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.GcShortcut1.SetShortcuts(Me.txtTorikomiYmdTo, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, System.Windows.Forms.Keys.F5, System.Windows.Forms.Keys.LButton Or System.Windows.Forms.Keys.MButton Or System.Windows.Forms.Keys.Back Or System.Windows.Forms.Keys.Control}, New Object() {Me.txtTorikomiYmdTo, Me.txtTorikomiYmdTo, Me.txtTorikomiYmdTo}, New String() {"ShortcutClear", "SetNow", "ApplyRecommendedValue"}))
        Me.txtTorikomiYmdTo.Size = New System.Drawing.Size(120, 19)
        Me.txtTorikomiYmdTo.TabIndex = 3
        Me.txtTorikomiYmdTo.Value = New Date(2014, 6, 13, 9, 16, 39, 0)
        '
        'btnImport_Jyu
        '
        Me.btnImport_Jyu.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnImport_Jyu.ForeColor = System.Drawing.Color.White
        Me.btnImport_Jyu.Location = New System.Drawing.Point(768, 112)
        Me.btnImport_Jyu.Name = "btnImport_Jyu"
        Me.btnImport_Jyu.Size = New System.Drawing.Size(86, 23)
        Me.btnImport_Jyu.TabIndex = 14
        Me.btnImport_Jyu.Text = "インポート"
        Me.btnImport_Jyu.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 98)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(133, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "受注データファイル"
        '
        'btnSansyo_Jyu
        '
        Me.btnSansyo_Jyu.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSansyo_Jyu.ForeColor = System.Drawing.Color.White
        Me.btnSansyo_Jyu.Location = New System.Drawing.Point(584, 112)
        Me.btnSansyo_Jyu.Name = "btnSansyo_Jyu"
        Me.btnSansyo_Jyu.Size = New System.Drawing.Size(86, 23)
        Me.btnSansyo_Jyu.TabIndex = 12
        Me.btnSansyo_Jyu.Text = "参照"
        Me.btnSansyo_Jyu.UseVisualStyleBackColor = False
        '
        'txtFilePath_Jyu
        '
        Me.txtFilePath_Jyu.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtFilePath_Jyu.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtFilePath_Jyu.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFilePath_Jyu.DropDown.AllowDrop = False
        Me.txtFilePath_Jyu.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtFilePath_Jyu.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtFilePath_Jyu.HighlightText = True
        Me.txtFilePath_Jyu.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtFilePath_Jyu.Location = New System.Drawing.Point(17, 114)
        Me.txtFilePath_Jyu.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFilePath_Jyu.Name = "txtFilePath_Jyu"
        Me.txtFilePath_Jyu.Size = New System.Drawing.Size(561, 19)
        Me.txtFilePath_Jyu.TabIndex = 11
        '
        'btnImport_Uri
        '
        Me.btnImport_Uri.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnImport_Uri.ForeColor = System.Drawing.Color.White
        Me.btnImport_Uri.Location = New System.Drawing.Point(768, 152)
        Me.btnImport_Uri.Name = "btnImport_Uri"
        Me.btnImport_Uri.Size = New System.Drawing.Size(86, 23)
        Me.btnImport_Uri.TabIndex = 24
        Me.btnImport_Uri.Text = "インポート"
        Me.btnImport_Uri.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(14, 138)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(133, 13)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "売上データファイル"
        '
        'btnSansyo_Uri
        '
        Me.btnSansyo_Uri.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSansyo_Uri.ForeColor = System.Drawing.Color.White
        Me.btnSansyo_Uri.Location = New System.Drawing.Point(584, 152)
        Me.btnSansyo_Uri.Name = "btnSansyo_Uri"
        Me.btnSansyo_Uri.Size = New System.Drawing.Size(86, 23)
        Me.btnSansyo_Uri.TabIndex = 22
        Me.btnSansyo_Uri.Text = "参照"
        Me.btnSansyo_Uri.UseVisualStyleBackColor = False
        '
        'txtFilePath_Uri
        '
        Me.txtFilePath_Uri.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtFilePath_Uri.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtFilePath_Uri.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFilePath_Uri.DropDown.AllowDrop = False
        Me.txtFilePath_Uri.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtFilePath_Uri.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtFilePath_Uri.HighlightText = True
        Me.txtFilePath_Uri.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtFilePath_Uri.Location = New System.Drawing.Point(17, 154)
        Me.txtFilePath_Uri.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFilePath_Uri.Name = "txtFilePath_Uri"
        Me.txtFilePath_Uri.Size = New System.Drawing.Size(561, 19)
        Me.txtFilePath_Uri.TabIndex = 21
        '
        'btnImport_Htu
        '
        Me.btnImport_Htu.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnImport_Htu.ForeColor = System.Drawing.Color.White
        Me.btnImport_Htu.Location = New System.Drawing.Point(768, 192)
        Me.btnImport_Htu.Name = "btnImport_Htu"
        Me.btnImport_Htu.Size = New System.Drawing.Size(86, 23)
        Me.btnImport_Htu.TabIndex = 34
        Me.btnImport_Htu.Text = "インポート"
        Me.btnImport_Htu.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(14, 178)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(133, 13)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "発注データファイル"
        '
        'btnSansyo_Htu
        '
        Me.btnSansyo_Htu.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSansyo_Htu.ForeColor = System.Drawing.Color.White
        Me.btnSansyo_Htu.Location = New System.Drawing.Point(584, 192)
        Me.btnSansyo_Htu.Name = "btnSansyo_Htu"
        Me.btnSansyo_Htu.Size = New System.Drawing.Size(86, 23)
        Me.btnSansyo_Htu.TabIndex = 32
        Me.btnSansyo_Htu.Text = "参照"
        Me.btnSansyo_Htu.UseVisualStyleBackColor = False
        '
        'txtFilePath_Htu
        '
        Me.txtFilePath_Htu.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtFilePath_Htu.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtFilePath_Htu.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFilePath_Htu.DropDown.AllowDrop = False
        Me.txtFilePath_Htu.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtFilePath_Htu.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtFilePath_Htu.HighlightText = True
        Me.txtFilePath_Htu.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtFilePath_Htu.Location = New System.Drawing.Point(17, 194)
        Me.txtFilePath_Htu.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFilePath_Htu.Name = "txtFilePath_Htu"
        Me.txtFilePath_Htu.Size = New System.Drawing.Size(561, 19)
        Me.txtFilePath_Htu.TabIndex = 31
        '
        'btnImport_Sir
        '
        Me.btnImport_Sir.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnImport_Sir.ForeColor = System.Drawing.Color.White
        Me.btnImport_Sir.Location = New System.Drawing.Point(768, 232)
        Me.btnImport_Sir.Name = "btnImport_Sir"
        Me.btnImport_Sir.Size = New System.Drawing.Size(86, 23)
        Me.btnImport_Sir.TabIndex = 44
        Me.btnImport_Sir.Text = "インポート"
        Me.btnImport_Sir.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(14, 218)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(133, 13)
        Me.Label7.TabIndex = 29
        Me.Label7.Text = "仕入データファイル"
        '
        'btnSansyo_Sir
        '
        Me.btnSansyo_Sir.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSansyo_Sir.ForeColor = System.Drawing.Color.White
        Me.btnSansyo_Sir.Location = New System.Drawing.Point(584, 232)
        Me.btnSansyo_Sir.Name = "btnSansyo_Sir"
        Me.btnSansyo_Sir.Size = New System.Drawing.Size(86, 23)
        Me.btnSansyo_Sir.TabIndex = 42
        Me.btnSansyo_Sir.Text = "参照"
        Me.btnSansyo_Sir.UseVisualStyleBackColor = False
        '
        'txtFilePath_Sir
        '
        Me.txtFilePath_Sir.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtFilePath_Sir.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtFilePath_Sir.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFilePath_Sir.DropDown.AllowDrop = False
        Me.txtFilePath_Sir.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtFilePath_Sir.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtFilePath_Sir.HighlightText = True
        Me.txtFilePath_Sir.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtFilePath_Sir.Location = New System.Drawing.Point(17, 234)
        Me.txtFilePath_Sir.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFilePath_Sir.Name = "txtFilePath_Sir"
        Me.txtFilePath_Sir.Size = New System.Drawing.Size(561, 19)
        Me.txtFilePath_Sir.TabIndex = 41
        '
        'pnlDelete
        '
        Me.pnlDelete.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDelete.Controls.Add(Me.Label13)
        Me.pnlDelete.Controls.Add(Me.txtTorikomiYmdTo)
        Me.pnlDelete.Controls.Add(Me.txtTorikomiYmdFr)
        Me.pnlDelete.Controls.Add(Me.Label12)
        Me.pnlDelete.Controls.Add(Me.txtDenNo)
        Me.pnlDelete.Controls.Add(Me.lblDenNo_Title)
        Me.pnlDelete.Controls.Add(Me.Label19)
        Me.pnlDelete.Controls.Add(Me.btnDelete)
        Me.pnlDelete.Controls.Add(Me.Panel4)
        Me.pnlDelete.Controls.Add(Me.Label9)
        Me.pnlDelete.Controls.Add(Me.Label8)
        Me.pnlDelete.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDelete.Location = New System.Drawing.Point(0, 440)
        Me.pnlDelete.Name = "pnlDelete"
        Me.pnlDelete.Size = New System.Drawing.Size(870, 127)
        Me.pnlDelete.TabIndex = 4
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(230, 79)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(21, 13)
        Me.Label13.TabIndex = 10
        Me.Label13.Text = "～"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label12.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(13, 76)
        Me.Label12.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(91, 19)
        Me.Label12.TabIndex = 7
        Me.Label12.Text = "取込日"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDenNo
        '
        Me.txtDenNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDenNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtDenNo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtDenNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDenNo.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtDenNo.DisabledForeColor = System.Drawing.Color.Black
        Me.txtDenNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDenNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtDenNo.Format = "Aa9"
        Me.txtDenNo.HighlightText = True
        Me.txtDenNo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenNo.Location = New System.Drawing.Point(104, 98)
        Me.txtDenNo.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.txtDenNo.MaxLength = 9
        Me.txtDenNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDenNo.Name = "txtDenNo"
        Me.txtDenNo.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton2})
        Me.txtDenNo.Size = New System.Drawing.Size(90, 19)
        Me.txtDenNo.TabIndex = 4
        Me.txtDenNo.Text = "XXXXQXXXX"
        '
        'DropDownButton2
        '
        Me.DropDownButton2.Name = "DropDownButton2"
        '
        'lblDenNo_Title
        '
        Me.lblDenNo_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblDenNo_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDenNo_Title.ForeColor = System.Drawing.Color.Black
        Me.lblDenNo_Title.Location = New System.Drawing.Point(13, 97)
        Me.lblDenNo_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblDenNo_Title.Name = "lblDenNo_Title"
        Me.lblDenNo_Title.Size = New System.Drawing.Size(92, 19)
        Me.lblDenNo_Title.TabIndex = 6
        Me.lblDenNo_Title.Text = "見積伝票No"
        Me.lblDenNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(11, 33)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(553, 13)
        Me.Label19.TabIndex = 3
        Me.Label19.Text = "データNoを指定して伝票を削除する場合、ふくろう販売のデータNoを指定して下さい。"
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnDelete.ForeColor = System.Drawing.Color.White
        Me.btnDelete.Location = New System.Drawing.Point(456, 91)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(86, 30)
        Me.btnDelete.TabIndex = 5
        Me.btnDelete.Text = "削除実行"
        Me.btnDelete.UseVisualStyleBackColor = False
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.radSha)
        Me.Panel4.Controls.Add(Me.radNyk)
        Me.Panel4.Controls.Add(Me.radEst)
        Me.Panel4.Controls.Add(Me.radSir)
        Me.Panel4.Controls.Add(Me.radHatyu)
        Me.Panel4.Controls.Add(Me.radUri)
        Me.Panel4.Controls.Add(Me.radJyu)
        Me.Panel4.Location = New System.Drawing.Point(16, 49)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(438, 23)
        Me.Panel4.TabIndex = 1
        '
        'radSha
        '
        Me.radSha.AutoSize = True
        Me.radSha.Location = New System.Drawing.Point(359, 3)
        Me.radSha.Name = "radSha"
        Me.radSha.Size = New System.Drawing.Size(53, 17)
        Me.radSha.TabIndex = 7
        Me.radSha.TabStop = True
        Me.radSha.Text = "支払"
        Me.radSha.UseVisualStyleBackColor = True
        '
        'radNyk
        '
        Me.radNyk.AutoSize = True
        Me.radNyk.Location = New System.Drawing.Point(300, 3)
        Me.radNyk.Name = "radNyk"
        Me.radNyk.Size = New System.Drawing.Size(53, 17)
        Me.radNyk.TabIndex = 6
        Me.radNyk.TabStop = True
        Me.radNyk.Text = "入金"
        Me.radNyk.UseVisualStyleBackColor = True
        '
        'radEst
        '
        Me.radEst.AutoSize = True
        Me.radEst.Location = New System.Drawing.Point(5, 3)
        Me.radEst.Name = "radEst"
        Me.radEst.Size = New System.Drawing.Size(53, 17)
        Me.radEst.TabIndex = 1
        Me.radEst.TabStop = True
        Me.radEst.Text = "見積"
        Me.radEst.UseVisualStyleBackColor = True
        '
        'radSir
        '
        Me.radSir.AutoSize = True
        Me.radSir.Location = New System.Drawing.Point(241, 3)
        Me.radSir.Name = "radSir"
        Me.radSir.Size = New System.Drawing.Size(53, 17)
        Me.radSir.TabIndex = 5
        Me.radSir.TabStop = True
        Me.radSir.Text = "仕入"
        Me.radSir.UseVisualStyleBackColor = True
        '
        'radHatyu
        '
        Me.radHatyu.AutoSize = True
        Me.radHatyu.Location = New System.Drawing.Point(182, 3)
        Me.radHatyu.Name = "radHatyu"
        Me.radHatyu.Size = New System.Drawing.Size(53, 17)
        Me.radHatyu.TabIndex = 4
        Me.radHatyu.TabStop = True
        Me.radHatyu.Text = "発注"
        Me.radHatyu.UseVisualStyleBackColor = True
        '
        'radUri
        '
        Me.radUri.AutoSize = True
        Me.radUri.Location = New System.Drawing.Point(123, 3)
        Me.radUri.Name = "radUri"
        Me.radUri.Size = New System.Drawing.Size(53, 17)
        Me.radUri.TabIndex = 3
        Me.radUri.TabStop = True
        Me.radUri.Text = "売上"
        Me.radUri.UseVisualStyleBackColor = True
        '
        'radJyu
        '
        Me.radJyu.AutoSize = True
        Me.radJyu.Location = New System.Drawing.Point(64, 3)
        Me.radJyu.Name = "radJyu"
        Me.radJyu.Size = New System.Drawing.Size(53, 17)
        Me.radJyu.TabIndex = 2
        Me.radJyu.TabStop = True
        Me.radJyu.Text = "受注"
        Me.radJyu.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(13, 17)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(343, 13)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "データインポートで作成した伝票を一括削除します。"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(2, 2)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(147, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "インポートデータ削除"
        '
        'pnlSetumei
        '
        Me.pnlSetumei.Controls.Add(Me.btnImportantPoints)
        Me.pnlSetumei.Controls.Add(Me.Label18)
        Me.pnlSetumei.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSetumei.Location = New System.Drawing.Point(0, 0)
        Me.pnlSetumei.Name = "pnlSetumei"
        Me.pnlSetumei.Size = New System.Drawing.Size(870, 42)
        Me.pnlSetumei.TabIndex = 1
        '
        'btnImportantPoints
        '
        Me.btnImportantPoints.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnImportantPoints.ForeColor = System.Drawing.Color.White
        Me.btnImportantPoints.Location = New System.Drawing.Point(322, 9)
        Me.btnImportantPoints.Name = "btnImportantPoints"
        Me.btnImportantPoints.Size = New System.Drawing.Size(274, 22)
        Me.btnImportantPoints.TabIndex = 1
        Me.btnImportantPoints.Text = "注意事項の表示"
        Me.btnImportantPoints.UseVisualStyleBackColor = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(14, 14)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(287, 13)
        Me.Label18.TabIndex = 22
        Me.Label18.Text = "実行前には必ず注意事項を確認してください"
        '
        'pnlImport
        '
        Me.pnlImport.Controls.Add(Me.Panel5)
        Me.pnlImport.Controls.Add(Me.Label14)
        Me.pnlImport.Controls.Add(Me.Panel3)
        Me.pnlImport.Controls.Add(Me.Label3)
        Me.pnlImport.Controls.Add(Me.btnSettei_Sha)
        Me.pnlImport.Controls.Add(Me.btnSettei_Nyk)
        Me.pnlImport.Controls.Add(Me.btnImport_Sha)
        Me.pnlImport.Controls.Add(Me.Label1)
        Me.pnlImport.Controls.Add(Me.btnSansyo_Sha)
        Me.pnlImport.Controls.Add(Me.txtFilePath_Sha)
        Me.pnlImport.Controls.Add(Me.btnImport_Nyk)
        Me.pnlImport.Controls.Add(Me.Label2)
        Me.pnlImport.Controls.Add(Me.txtFilePath_Nyk)
        Me.pnlImport.Controls.Add(Me.btnSansyo_Nyk)
        Me.pnlImport.Controls.Add(Me.btnSettei_Sir)
        Me.pnlImport.Controls.Add(Me.btnSettei_Htu)
        Me.pnlImport.Controls.Add(Me.btnSettei_Uri)
        Me.pnlImport.Controls.Add(Me.btnSettei_Jyu)
        Me.pnlImport.Controls.Add(Me.btnSettei_Mit)
        Me.pnlImport.Controls.Add(Me.Panel1)
        Me.pnlImport.Controls.Add(Me.Label11)
        Me.pnlImport.Controls.Add(Me.Label10)
        Me.pnlImport.Controls.Add(Me.txtFilePath_Mit)
        Me.pnlImport.Controls.Add(Me.btnSansyo_Mit)
        Me.pnlImport.Controls.Add(Me.btnImport_Mit)
        Me.pnlImport.Controls.Add(Me.chkKoumokuId)
        Me.pnlImport.Controls.Add(Me.Label4)
        Me.pnlImport.Controls.Add(Me.txtFilePath_Jyu)
        Me.pnlImport.Controls.Add(Me.btnSansyo_Jyu)
        Me.pnlImport.Controls.Add(Me.btnImport_Sir)
        Me.pnlImport.Controls.Add(Me.btnImport_Jyu)
        Me.pnlImport.Controls.Add(Me.Label7)
        Me.pnlImport.Controls.Add(Me.txtFilePath_Uri)
        Me.pnlImport.Controls.Add(Me.btnSansyo_Sir)
        Me.pnlImport.Controls.Add(Me.btnSansyo_Uri)
        Me.pnlImport.Controls.Add(Me.txtFilePath_Sir)
        Me.pnlImport.Controls.Add(Me.Label5)
        Me.pnlImport.Controls.Add(Me.btnImport_Htu)
        Me.pnlImport.Controls.Add(Me.btnImport_Uri)
        Me.pnlImport.Controls.Add(Me.Label6)
        Me.pnlImport.Controls.Add(Me.txtFilePath_Htu)
        Me.pnlImport.Controls.Add(Me.btnSansyo_Htu)
        Me.pnlImport.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlImport.Location = New System.Drawing.Point(0, 42)
        Me.pnlImport.Name = "pnlImport"
        Me.pnlImport.Size = New System.Drawing.Size(870, 398)
        Me.pnlImport.TabIndex = 3
        '
        'btnSettei_Sha
        '
        Me.btnSettei_Sha.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSettei_Sha.ForeColor = System.Drawing.Color.White
        Me.btnSettei_Sha.Location = New System.Drawing.Point(676, 312)
        Me.btnSettei_Sha.Name = "btnSettei_Sha"
        Me.btnSettei_Sha.Size = New System.Drawing.Size(86, 23)
        Me.btnSettei_Sha.TabIndex = 63
        Me.btnSettei_Sha.Text = "項目設定"
        Me.btnSettei_Sha.UseVisualStyleBackColor = False
        '
        'btnSettei_Nyk
        '
        Me.btnSettei_Nyk.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSettei_Nyk.ForeColor = System.Drawing.Color.White
        Me.btnSettei_Nyk.Location = New System.Drawing.Point(676, 272)
        Me.btnSettei_Nyk.Name = "btnSettei_Nyk"
        Me.btnSettei_Nyk.Size = New System.Drawing.Size(86, 23)
        Me.btnSettei_Nyk.TabIndex = 53
        Me.btnSettei_Nyk.Text = "項目設定"
        Me.btnSettei_Nyk.UseVisualStyleBackColor = False
        '
        'btnImport_Sha
        '
        Me.btnImport_Sha.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnImport_Sha.ForeColor = System.Drawing.Color.White
        Me.btnImport_Sha.Location = New System.Drawing.Point(768, 312)
        Me.btnImport_Sha.Name = "btnImport_Sha"
        Me.btnImport_Sha.Size = New System.Drawing.Size(86, 23)
        Me.btnImport_Sha.TabIndex = 64
        Me.btnImport_Sha.Text = "インポート"
        Me.btnImport_Sha.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 298)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(133, 13)
        Me.Label1.TabIndex = 47
        Me.Label1.Text = "支払データファイル"
        '
        'btnSansyo_Sha
        '
        Me.btnSansyo_Sha.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSansyo_Sha.ForeColor = System.Drawing.Color.White
        Me.btnSansyo_Sha.Location = New System.Drawing.Point(584, 312)
        Me.btnSansyo_Sha.Name = "btnSansyo_Sha"
        Me.btnSansyo_Sha.Size = New System.Drawing.Size(86, 23)
        Me.btnSansyo_Sha.TabIndex = 62
        Me.btnSansyo_Sha.Text = "参照"
        Me.btnSansyo_Sha.UseVisualStyleBackColor = False
        '
        'txtFilePath_Sha
        '
        Me.txtFilePath_Sha.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtFilePath_Sha.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtFilePath_Sha.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFilePath_Sha.DropDown.AllowDrop = False
        Me.txtFilePath_Sha.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtFilePath_Sha.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtFilePath_Sha.HighlightText = True
        Me.txtFilePath_Sha.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtFilePath_Sha.Location = New System.Drawing.Point(17, 314)
        Me.txtFilePath_Sha.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFilePath_Sha.Name = "txtFilePath_Sha"
        Me.txtFilePath_Sha.Size = New System.Drawing.Size(561, 19)
        Me.txtFilePath_Sha.TabIndex = 61
        '
        'btnImport_Nyk
        '
        Me.btnImport_Nyk.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnImport_Nyk.ForeColor = System.Drawing.Color.White
        Me.btnImport_Nyk.Location = New System.Drawing.Point(768, 272)
        Me.btnImport_Nyk.Name = "btnImport_Nyk"
        Me.btnImport_Nyk.Size = New System.Drawing.Size(86, 23)
        Me.btnImport_Nyk.TabIndex = 54
        Me.btnImport_Nyk.Text = "インポート"
        Me.btnImport_Nyk.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 258)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(133, 13)
        Me.Label2.TabIndex = 46
        Me.Label2.Text = "入金データファイル"
        '
        'txtFilePath_Nyk
        '
        Me.txtFilePath_Nyk.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtFilePath_Nyk.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtFilePath_Nyk.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFilePath_Nyk.DropDown.AllowDrop = False
        Me.txtFilePath_Nyk.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtFilePath_Nyk.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtFilePath_Nyk.HighlightText = True
        Me.txtFilePath_Nyk.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtFilePath_Nyk.Location = New System.Drawing.Point(17, 274)
        Me.txtFilePath_Nyk.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFilePath_Nyk.Name = "txtFilePath_Nyk"
        Me.txtFilePath_Nyk.Size = New System.Drawing.Size(561, 19)
        Me.txtFilePath_Nyk.TabIndex = 51
        '
        'btnSansyo_Nyk
        '
        Me.btnSansyo_Nyk.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSansyo_Nyk.ForeColor = System.Drawing.Color.White
        Me.btnSansyo_Nyk.Location = New System.Drawing.Point(584, 272)
        Me.btnSansyo_Nyk.Name = "btnSansyo_Nyk"
        Me.btnSansyo_Nyk.Size = New System.Drawing.Size(86, 23)
        Me.btnSansyo_Nyk.TabIndex = 52
        Me.btnSansyo_Nyk.Text = "参照"
        Me.btnSansyo_Nyk.UseVisualStyleBackColor = False
        '
        'btnSettei_Sir
        '
        Me.btnSettei_Sir.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSettei_Sir.ForeColor = System.Drawing.Color.White
        Me.btnSettei_Sir.Location = New System.Drawing.Point(676, 232)
        Me.btnSettei_Sir.Name = "btnSettei_Sir"
        Me.btnSettei_Sir.Size = New System.Drawing.Size(86, 23)
        Me.btnSettei_Sir.TabIndex = 43
        Me.btnSettei_Sir.Text = "項目設定"
        Me.btnSettei_Sir.UseVisualStyleBackColor = False
        '
        'btnSettei_Htu
        '
        Me.btnSettei_Htu.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSettei_Htu.ForeColor = System.Drawing.Color.White
        Me.btnSettei_Htu.Location = New System.Drawing.Point(676, 192)
        Me.btnSettei_Htu.Name = "btnSettei_Htu"
        Me.btnSettei_Htu.Size = New System.Drawing.Size(86, 23)
        Me.btnSettei_Htu.TabIndex = 33
        Me.btnSettei_Htu.Text = "項目設定"
        Me.btnSettei_Htu.UseVisualStyleBackColor = False
        '
        'btnSettei_Uri
        '
        Me.btnSettei_Uri.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSettei_Uri.ForeColor = System.Drawing.Color.White
        Me.btnSettei_Uri.Location = New System.Drawing.Point(676, 152)
        Me.btnSettei_Uri.Name = "btnSettei_Uri"
        Me.btnSettei_Uri.Size = New System.Drawing.Size(86, 23)
        Me.btnSettei_Uri.TabIndex = 23
        Me.btnSettei_Uri.Text = "項目設定"
        Me.btnSettei_Uri.UseVisualStyleBackColor = False
        '
        'btnSettei_Jyu
        '
        Me.btnSettei_Jyu.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSettei_Jyu.ForeColor = System.Drawing.Color.White
        Me.btnSettei_Jyu.Location = New System.Drawing.Point(676, 112)
        Me.btnSettei_Jyu.Name = "btnSettei_Jyu"
        Me.btnSettei_Jyu.Size = New System.Drawing.Size(86, 23)
        Me.btnSettei_Jyu.TabIndex = 13
        Me.btnSettei_Jyu.Text = "項目設定"
        Me.btnSettei_Jyu.UseVisualStyleBackColor = False
        '
        'btnSettei_Mit
        '
        Me.btnSettei_Mit.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSettei_Mit.ForeColor = System.Drawing.Color.White
        Me.btnSettei_Mit.Location = New System.Drawing.Point(676, 72)
        Me.btnSettei_Mit.Name = "btnSettei_Mit"
        Me.btnSettei_Mit.Size = New System.Drawing.Size(86, 23)
        Me.btnSettei_Mit.TabIndex = 5
        Me.btnSettei_Mit.Text = "項目設定"
        Me.btnSettei_Mit.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.radAllErr)
        Me.Panel1.Controls.Add(Me.radSeijoOnly)
        Me.Panel1.Location = New System.Drawing.Point(114, 7)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(373, 23)
        Me.Panel1.TabIndex = 1
        '
        'radAllErr
        '
        Me.radAllErr.AutoSize = True
        Me.radAllErr.Location = New System.Drawing.Point(160, 2)
        Me.radAllErr.Name = "radAllErr"
        Me.radAllErr.Size = New System.Drawing.Size(207, 17)
        Me.radAllErr.TabIndex = 2
        Me.radAllErr.TabStop = True
        Me.radAllErr.Text = "全てのデータを取り込まない"
        Me.radAllErr.UseVisualStyleBackColor = True
        '
        'radSeijoOnly
        '
        Me.radSeijoOnly.AutoSize = True
        Me.radSeijoOnly.Location = New System.Drawing.Point(3, 3)
        Me.radSeijoOnly.Name = "radSeijoOnly"
        Me.radSeijoOnly.Size = New System.Drawing.Size(151, 17)
        Me.radSeijoOnly.TabIndex = 1
        Me.radSeijoOnly.TabStop = True
        Me.radSeijoOnly.Text = "正常データのみ取込"
        Me.radSeijoOnly.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(14, 7)
        Me.Label11.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(100, 23)
        Me.Label11.TabIndex = 34
        Me.Label11.Text = "エラー発生時"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(14, 58)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(133, 13)
        Me.Label10.TabIndex = 33
        Me.Label10.Text = "見積データファイル"
        '
        'txtFilePath_Mit
        '
        Me.txtFilePath_Mit.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtFilePath_Mit.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtFilePath_Mit.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFilePath_Mit.DropDown.AllowDrop = False
        Me.txtFilePath_Mit.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtFilePath_Mit.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtFilePath_Mit.HighlightText = True
        Me.txtFilePath_Mit.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtFilePath_Mit.Location = New System.Drawing.Point(17, 74)
        Me.txtFilePath_Mit.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFilePath_Mit.Name = "txtFilePath_Mit"
        Me.txtFilePath_Mit.Size = New System.Drawing.Size(561, 19)
        Me.txtFilePath_Mit.TabIndex = 3
        '
        'btnSansyo_Mit
        '
        Me.btnSansyo_Mit.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSansyo_Mit.ForeColor = System.Drawing.Color.White
        Me.btnSansyo_Mit.Location = New System.Drawing.Point(584, 72)
        Me.btnSansyo_Mit.Name = "btnSansyo_Mit"
        Me.btnSansyo_Mit.Size = New System.Drawing.Size(86, 23)
        Me.btnSansyo_Mit.TabIndex = 4
        Me.btnSansyo_Mit.Text = "参照"
        Me.btnSansyo_Mit.UseVisualStyleBackColor = False
        '
        'btnImport_Mit
        '
        Me.btnImport_Mit.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnImport_Mit.ForeColor = System.Drawing.Color.White
        Me.btnImport_Mit.Location = New System.Drawing.Point(768, 72)
        Me.btnImport_Mit.Name = "btnImport_Mit"
        Me.btnImport_Mit.Size = New System.Drawing.Size(86, 23)
        Me.btnImport_Mit.TabIndex = 6
        Me.btnImport_Mit.Text = "インポート"
        Me.btnImport_Mit.UseVisualStyleBackColor = False
        '
        'chkKoumokuId
        '
        Me.chkKoumokuId.AutoSize = True
        Me.chkKoumokuId.Location = New System.Drawing.Point(17, 36)
        Me.chkKoumokuId.Name = "chkKoumokuId"
        Me.chkKoumokuId.Size = New System.Drawing.Size(152, 17)
        Me.chkKoumokuId.TabIndex = 2
        Me.chkKoumokuId.Text = "２行目から読み込む"
        Me.chkKoumokuId.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.radMoji_UTF8)
        Me.Panel3.Controls.Add(Me.radMoji_ShiftJIS)
        Me.Panel3.Location = New System.Drawing.Point(97, 340)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(210, 19)
        Me.Panel3.TabIndex = 65
        '
        'radMoji_UTF8
        '
        Me.radMoji_UTF8.AutoSize = True
        Me.radMoji_UTF8.Location = New System.Drawing.Point(102, 0)
        Me.radMoji_UTF8.Name = "radMoji_UTF8"
        Me.radMoji_UTF8.Size = New System.Drawing.Size(60, 17)
        Me.radMoji_UTF8.TabIndex = 1
        Me.radMoji_UTF8.Text = "UTF-8"
        Me.radMoji_UTF8.UseVisualStyleBackColor = True
        '
        'radMoji_ShiftJIS
        '
        Me.radMoji_ShiftJIS.AutoSize = True
        Me.radMoji_ShiftJIS.Checked = True
        Me.radMoji_ShiftJIS.Location = New System.Drawing.Point(3, 0)
        Me.radMoji_ShiftJIS.Name = "radMoji_ShiftJIS"
        Me.radMoji_ShiftJIS.Size = New System.Drawing.Size(88, 17)
        Me.radMoji_ShiftJIS.TabIndex = 0
        Me.radMoji_ShiftJIS.TabStop = True
        Me.radMoji_ShiftJIS.Text = "シフトJIS"
        Me.radMoji_ShiftJIS.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 345)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 13)
        Me.Label3.TabIndex = 66
        Me.Label3.Text = "文字ｺｰﾄﾞ"
        '
        'Panel5
        '
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5.Controls.Add(Me.radKugiri_Comma)
        Me.Panel5.Controls.Add(Me.radKugiri_Tab)
        Me.Panel5.Location = New System.Drawing.Point(97, 365)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(210, 19)
        Me.Panel5.TabIndex = 67
        '
        'radKugiri_Comma
        '
        Me.radKugiri_Comma.AutoSize = True
        Me.radKugiri_Comma.Location = New System.Drawing.Point(102, 0)
        Me.radKugiri_Comma.Name = "radKugiri_Comma"
        Me.radKugiri_Comma.Size = New System.Drawing.Size(88, 17)
        Me.radKugiri_Comma.TabIndex = 1
        Me.radKugiri_Comma.Text = ",(カンマ)"
        Me.radKugiri_Comma.UseVisualStyleBackColor = True
        '
        'radKugiri_Tab
        '
        Me.radKugiri_Tab.AutoSize = True
        Me.radKugiri_Tab.Checked = True
        Me.radKugiri_Tab.Location = New System.Drawing.Point(3, 0)
        Me.radKugiri_Tab.Name = "radKugiri_Tab"
        Me.radKugiri_Tab.Size = New System.Drawing.Size(53, 17)
        Me.radKugiri_Tab.TabIndex = 0
        Me.radKugiri_Tab.TabStop = True
        Me.radKugiri_Tab.Text = "タブ"
        Me.radKugiri_Tab.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(14, 369)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(77, 13)
        Me.Label14.TabIndex = 68
        Me.Label14.Text = "区切り文字"
        '
        'FRM_C22_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(874, 655)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(890, 700)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(890, 630)
        Me.Name = "FRM_C22_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        CType(Me.txtTorikomiYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTorikomiYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFilePath_Jyu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFilePath_Uri, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFilePath_Htu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFilePath_Sir, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDelete.ResumeLayout(False)
        Me.pnlDelete.PerformLayout()
        CType(Me.txtDenNo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.pnlSetumei.ResumeLayout(False)
        Me.pnlSetumei.PerformLayout()
        Me.pnlImport.ResumeLayout(False)
        Me.pnlImport.PerformLayout()
        CType(Me.txtFilePath_Sha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFilePath_Nyk, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtFilePath_Mit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
