<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProductionLabelDetailForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProductionLabelDetailForm))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.grpJoken2 = New System.Windows.Forms.GroupBox()
        Me.pnlMark = New System.Windows.Forms.Panel()
        Me.radoMarkOff = New Ctl_ColorRadio()
        Me.radMarkOn = New Ctl_ColorRadio()
        Me.radMarkAll = New Ctl_ColorRadio()
        Me.cboJigyou = New Ctl_GcColorCombo(Me.components)
        Me.txtTantoCd = New Ctl_GcCdBox(Me.components)
        Me.lblTantoNm = New System.Windows.Forms.Label()
        Me.txtDenNoTo = New Ctl_GcColorText(Me.components)
        Me.lblInputNm = New System.Windows.Forms.Label()
        Me.txtDenNoFr = New Ctl_GcColorText(Me.components)
        Me.txtBukaCd = New Ctl_GcCdBox(Me.components)
        Me.lblBukaNm = New System.Windows.Forms.Label()
        Me.lblNoUsed03 = New System.Windows.Forms.Label()
        Me.lblJigyo = New System.Windows.Forms.Label()
        Me.lblTanto = New System.Windows.Forms.Label()
        Me.lblBuka = New System.Windows.Forms.Label()
        Me.txtKanseihinNm = New Ctl_GcColorText(Me.components)
        Me.lblMark = New System.Windows.Forms.Label()
        Me.lblNoUsed06 = New System.Windows.Forms.Label()
        Me.txtInpman = New Ctl_GcCdBox(Me.components)
        Me.txtBikou = New Ctl_GcColorText(Me.components)
        Me.lblHinNm = New System.Windows.Forms.Label()
        Me.lblEstNo = New System.Windows.Forms.Label()
        Me.lblNoUsed08 = New System.Windows.Forms.Label()
        Me.lblBiko = New System.Windows.Forms.Label()
        Me.lblInput = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ToggleJoken1Button = New System.Windows.Forms.Button()
        Me.grpJoken1 = New System.Windows.Forms.GroupBox()
        Me.PanelKyoyu = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.radJurDecInjiNasi = New Ctl_ColorRadio()
        Me.radJurDecInjiSpace = New Ctl_ColorRadio()
        Me.radJurDecInjiZero = New Ctl_ColorRadio()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.radSunpouDecInjiNasi = New Ctl_ColorRadio()
        Me.radSunpouDecInjiSpace = New Ctl_ColorRadio()
        Me.radSunpouDecInjiZero = New Ctl_ColorRadio()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.radSurDecInjiNasi = New Ctl_ColorRadio()
        Me.radSurDecInjiSpace = New Ctl_ColorRadio()
        Me.radSurDecInjiZero = New Ctl_ColorRadio()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtYoteiYmdFr = New Ctl_GcColorDate(Me.components)
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtYoteiYmdTo = New Ctl_GcColorDate(Me.components)
        Me.txtJyuNoTo = New Ctl_GcColorText(Me.components)
        Me.txtJyuNoFr = New Ctl_GcColorText(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtStartYmdFr = New Ctl_GcColorDate(Me.components)
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtStartYmdTo = New Ctl_GcColorDate(Me.components)
        Me.txtFinishYmdFr = New Ctl_GcColorDate(Me.components)
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtFinishYmdTo = New Ctl_GcColorDate(Me.components)
        Me.txtHinNm = New Ctl_GcColorText(Me.components)
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.grpJoken2.SuspendLayout()
        Me.pnlMark.SuspendLayout()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTantoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenNoTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenNoFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKanseihinNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.grpJoken1.SuspendLayout()
        Me.PanelKyoyu.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.txtYoteiYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtYoteiYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJyuNoTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJyuNoFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtStartYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtStartYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFinishYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFinishYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinNm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(621, 2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 27)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(Esc)"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOk.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.Location = New System.Drawing.Point(516, 2)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(100, 27)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "OK(F5)"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'grpJoken2
        '
        Me.grpJoken2.Controls.Add(Me.txtHinNm)
        Me.grpJoken2.Controls.Add(Me.Label14)
        Me.grpJoken2.Controls.Add(Me.Label15)
        Me.grpJoken2.Controls.Add(Me.txtFinishYmdFr)
        Me.grpJoken2.Controls.Add(Me.Label12)
        Me.grpJoken2.Controls.Add(Me.Label13)
        Me.grpJoken2.Controls.Add(Me.txtFinishYmdTo)
        Me.grpJoken2.Controls.Add(Me.txtStartYmdFr)
        Me.grpJoken2.Controls.Add(Me.Label10)
        Me.grpJoken2.Controls.Add(Me.Label11)
        Me.grpJoken2.Controls.Add(Me.txtStartYmdTo)
        Me.grpJoken2.Controls.Add(Me.txtJyuNoTo)
        Me.grpJoken2.Controls.Add(Me.txtJyuNoFr)
        Me.grpJoken2.Controls.Add(Me.Label3)
        Me.grpJoken2.Controls.Add(Me.Label4)
        Me.grpJoken2.Controls.Add(Me.txtYoteiYmdFr)
        Me.grpJoken2.Controls.Add(Me.Label5)
        Me.grpJoken2.Controls.Add(Me.Label9)
        Me.grpJoken2.Controls.Add(Me.txtYoteiYmdTo)
        Me.grpJoken2.Controls.Add(Me.pnlMark)
        Me.grpJoken2.Controls.Add(Me.cboJigyou)
        Me.grpJoken2.Controls.Add(Me.txtTantoCd)
        Me.grpJoken2.Controls.Add(Me.txtDenNoTo)
        Me.grpJoken2.Controls.Add(Me.lblInputNm)
        Me.grpJoken2.Controls.Add(Me.txtDenNoFr)
        Me.grpJoken2.Controls.Add(Me.txtBukaCd)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed03)
        Me.grpJoken2.Controls.Add(Me.lblJigyo)
        Me.grpJoken2.Controls.Add(Me.lblTanto)
        Me.grpJoken2.Controls.Add(Me.lblBuka)
        Me.grpJoken2.Controls.Add(Me.lblTantoNm)
        Me.grpJoken2.Controls.Add(Me.txtKanseihinNm)
        Me.grpJoken2.Controls.Add(Me.lblMark)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed06)
        Me.grpJoken2.Controls.Add(Me.txtInpman)
        Me.grpJoken2.Controls.Add(Me.lblBukaNm)
        Me.grpJoken2.Controls.Add(Me.txtBikou)
        Me.grpJoken2.Controls.Add(Me.lblHinNm)
        Me.grpJoken2.Controls.Add(Me.lblEstNo)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed08)
        Me.grpJoken2.Controls.Add(Me.lblBiko)
        Me.grpJoken2.Controls.Add(Me.lblInput)
        Me.grpJoken2.Location = New System.Drawing.Point(7, 103)
        Me.grpJoken2.Name = "grpJoken2"
        Me.grpJoken2.Size = New System.Drawing.Size(725, 193)
        Me.grpJoken2.TabIndex = 0
        Me.grpJoken2.TabStop = False
        Me.grpJoken2.Text = "都度指定"
        '
        'pnlMark
        '
        Me.pnlMark.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMark.Controls.Add(Me.radoMarkOff)
        Me.pnlMark.Controls.Add(Me.radMarkOn)
        Me.pnlMark.Controls.Add(Me.radMarkAll)
        Me.pnlMark.Location = New System.Drawing.Point(436, 168)
        Me.pnlMark.Name = "pnlMark"
        Me.pnlMark.Size = New System.Drawing.Size(171, 19)
        Me.pnlMark.TabIndex = 17
        '
        'radoMarkOff
        '
        Me.radoMarkOff.Location = New System.Drawing.Point(116, 0)
        Me.radoMarkOff.Name = "radoMarkOff"
        Me.radoMarkOff.Size = New System.Drawing.Size(46, 17)
        Me.radoMarkOff.TabIndex = 20
        Me.radoMarkOff.Text = "OFF"
        Me.radoMarkOff.UseVisualStyleBackColor = True
        '
        'radMarkOn
        '
        Me.radMarkOn.Location = New System.Drawing.Point(63, 0)
        Me.radMarkOn.Name = "radMarkOn"
        Me.radMarkOn.Size = New System.Drawing.Size(39, 17)
        Me.radMarkOn.TabIndex = 19
        Me.radMarkOn.Text = "ON"
        Me.radMarkOn.UseVisualStyleBackColor = True
        '
        'radMarkAll
        '
        Me.radMarkAll.Checked = True
        Me.radMarkAll.Location = New System.Drawing.Point(3, 0)
        Me.radMarkAll.Name = "radMarkAll"
        Me.radMarkAll.Size = New System.Drawing.Size(53, 17)
        Me.radMarkAll.TabIndex = 18
        Me.radMarkAll.TabStop = True
        Me.radMarkAll.Text = "全て"
        Me.radMarkAll.UseVisualStyleBackColor = True
        '
        'cboJigyou
        '
        Me.cboJigyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.cboJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJigyou.DropDown.AllowResize = False
        Me.cboJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJigyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboJigyou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJigyou.ListHeaderPane.Visible = False
        Me.cboJigyou.Location = New System.Drawing.Point(90, 84)
        Me.cboJigyou.Name = "cboJigyou"
        Me.cboJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJigyou.Size = New System.Drawing.Size(98, 19)
        Me.cboJigyou.TabIndex = 10
        '
        'txtTantoCd
        '
        Me.txtTantoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtTantoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTantoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTantoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EditorButtonAndControlKey
        Me.txtTantoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTantoCd.Format = "Aa9#"
        Me.txtTantoCd.HighlightText = True
        Me.txtTantoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTantoCd.Location = New System.Drawing.Point(514, 83)
        Me.txtTantoCd.MaxLength = 4
        Me.txtTantoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTantoCd.Name = "txtTantoCd"
        Me.txtTantoCd.orgInvalidCdClear = True
        Me.txtTantoCd.orgLabelNm1 = Nothing
        Me.txtTantoCd.orgLabelNm2 = Nothing
        Me.txtTantoCd.orgLabelRm = Me.lblTantoNm
        Me.txtTantoCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtTantoCd.orgNeedKeyDownSansyo = True
        Me.txtTantoCd.orgNeedValidCheck = True
        Me.txtTantoCd.orgNeedZaikoYou = False
        Me.txtTantoCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtTantoCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtTantoCd.Size = New System.Drawing.Size(56, 19)
        Me.txtTantoCd.TabIndex = 12
        Me.txtTantoCd.Text = "XXXQ"
        '
        'lblTantoNm
        '
        Me.lblTantoNm.Location = New System.Drawing.Point(570, 83)
        Me.lblTantoNm.Name = "lblTantoNm"
        Me.lblTantoNm.Size = New System.Drawing.Size(77, 19)
        Me.lblTantoNm.TabIndex = 0
        Me.lblTantoNm.Text = "ＫＫＫＫＱ"
        Me.lblTantoNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDenNoTo
        '
        Me.txtDenNoTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtDenNoTo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disallow
        Me.txtDenNoTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtDenNoTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDenNoTo.DropDown.AllowDrop = False
        Me.txtDenNoTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EditorButtonAndControlKey
        Me.txtDenNoTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDenNoTo.Format = "9"
        Me.txtDenNoTo.HighlightText = True
        Me.txtDenNoTo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtDenNoTo.Location = New System.Drawing.Point(212, 21)
        Me.txtDenNoTo.MaxLength = 9
        Me.txtDenNoTo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDenNoTo.Name = "txtDenNoTo"
        Me.txtDenNoTo.Size = New System.Drawing.Size(77, 19)
        Me.txtDenNoTo.TabIndex = 1
        '
        'lblInputNm
        '
        Me.lblInputNm.Location = New System.Drawing.Point(146, 169)
        Me.lblInputNm.Name = "lblInputNm"
        Me.lblInputNm.Size = New System.Drawing.Size(77, 19)
        Me.lblInputNm.TabIndex = 0
        Me.lblInputNm.Text = "ＫＫＫＫＱ"
        Me.lblInputNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDenNoFr
        '
        Me.txtDenNoFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtDenNoFr.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disallow
        Me.txtDenNoFr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtDenNoFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDenNoFr.DropDown.AllowDrop = False
        Me.txtDenNoFr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EditorButtonAndControlKey
        Me.txtDenNoFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDenNoFr.Format = "9"
        Me.txtDenNoFr.HighlightText = True
        Me.txtDenNoFr.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtDenNoFr.Location = New System.Drawing.Point(90, 21)
        Me.txtDenNoFr.MaxLength = 9
        Me.txtDenNoFr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDenNoFr.Name = "txtDenNoFr"
        Me.txtDenNoFr.Size = New System.Drawing.Size(77, 19)
        Me.txtDenNoFr.TabIndex = 0
        '
        'txtBukaCd
        '
        Me.txtBukaCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtBukaCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtBukaCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBukaCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EditorButtonAndControlKey
        Me.txtBukaCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBukaCd.Format = "Aa9#"
        Me.txtBukaCd.HighlightText = True
        Me.txtBukaCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtBukaCd.Location = New System.Drawing.Point(289, 83)
        Me.txtBukaCd.MaxLength = 4
        Me.txtBukaCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBukaCd.Name = "txtBukaCd"
        Me.txtBukaCd.orgInvalidCdClear = True
        Me.txtBukaCd.orgLabelNm1 = Nothing
        Me.txtBukaCd.orgLabelNm2 = Nothing
        Me.txtBukaCd.orgLabelRm = Me.lblBukaNm
        Me.txtBukaCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtBukaCd.orgNeedKeyDownSansyo = True
        Me.txtBukaCd.orgNeedValidCheck = True
        Me.txtBukaCd.orgNeedZaikoYou = False
        Me.txtBukaCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtBukaCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Buka
        Me.txtBukaCd.Size = New System.Drawing.Size(56, 19)
        Me.txtBukaCd.TabIndex = 11
        Me.txtBukaCd.Text = "XXXQ"
        '
        'lblBukaNm
        '
        Me.lblBukaNm.Location = New System.Drawing.Point(345, 83)
        Me.lblBukaNm.Name = "lblBukaNm"
        Me.lblBukaNm.Size = New System.Drawing.Size(77, 19)
        Me.lblBukaNm.TabIndex = 0
        Me.lblBukaNm.Text = "ＫＫＫＫＱ"
        Me.lblBukaNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNoUsed03
        '
        Me.lblNoUsed03.AutoSize = True
        Me.lblNoUsed03.Location = New System.Drawing.Point(188, 24)
        Me.lblNoUsed03.Name = "lblNoUsed03"
        Me.lblNoUsed03.Size = New System.Drawing.Size(21, 13)
        Me.lblNoUsed03.TabIndex = 0
        Me.lblNoUsed03.Text = "～"
        '
        'lblJigyo
        '
        Me.lblJigyo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJigyo.ForeColor = System.Drawing.Color.Black
        Me.lblJigyo.Location = New System.Drawing.Point(11, 84)
        Me.lblJigyo.Name = "lblJigyo"
        Me.lblJigyo.Size = New System.Drawing.Size(80, 19)
        Me.lblJigyo.TabIndex = 0
        Me.lblJigyo.Text = "事業所"
        Me.lblJigyo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTanto
        '
        Me.lblTanto.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTanto.ForeColor = System.Drawing.Color.Black
        Me.lblTanto.Location = New System.Drawing.Point(433, 83)
        Me.lblTanto.Name = "lblTanto"
        Me.lblTanto.Size = New System.Drawing.Size(81, 19)
        Me.lblTanto.TabIndex = 0
        Me.lblTanto.Text = "担当者"
        Me.lblTanto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBuka
        '
        Me.lblBuka.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblBuka.ForeColor = System.Drawing.Color.Black
        Me.lblBuka.Location = New System.Drawing.Point(209, 84)
        Me.lblBuka.Name = "lblBuka"
        Me.lblBuka.Size = New System.Drawing.Size(80, 19)
        Me.lblBuka.TabIndex = 0
        Me.lblBuka.Text = "部課"
        Me.lblBuka.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKanseihinNm
        '
        Me.txtKanseihinNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtKanseihinNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disallow
        Me.txtKanseihinNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKanseihinNm.DropDown.AllowDrop = False
        Me.txtKanseihinNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EditorButtonAndControlKey
        Me.txtKanseihinNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKanseihinNm.HighlightText = True
        Me.txtKanseihinNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtKanseihinNm.Location = New System.Drawing.Point(90, 105)
        Me.txtKanseihinNm.MaxLength = 30
        Me.txtKanseihinNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKanseihinNm.Name = "txtKanseihinNm"
        Me.txtKanseihinNm.Size = New System.Drawing.Size(151, 19)
        Me.txtKanseihinNm.TabIndex = 13
        Me.txtKanseihinNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblMark
        '
        Me.lblMark.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblMark.ForeColor = System.Drawing.Color.Black
        Me.lblMark.Location = New System.Drawing.Point(356, 168)
        Me.lblMark.Name = "lblMark"
        Me.lblMark.Size = New System.Drawing.Size(80, 19)
        Me.lblMark.TabIndex = 0
        Me.lblMark.Text = "マーク"
        Me.lblMark.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNoUsed06
        '
        Me.lblNoUsed06.AutoSize = True
        Me.lblNoUsed06.Location = New System.Drawing.Point(243, 108)
        Me.lblNoUsed06.Name = "lblNoUsed06"
        Me.lblNoUsed06.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed06.TabIndex = 0
        Me.lblNoUsed06.Text = "を含む"
        '
        'txtInpman
        '
        Me.txtInpman.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtInpman.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtInpman.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtInpman.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EditorButtonAndControlKey
        Me.txtInpman.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtInpman.Format = "Aa9#"
        Me.txtInpman.HighlightText = True
        Me.txtInpman.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtInpman.Location = New System.Drawing.Point(90, 168)
        Me.txtInpman.MaxLength = 4
        Me.txtInpman.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtInpman.Name = "txtInpman"
        Me.txtInpman.orgInvalidCdClear = True
        Me.txtInpman.orgLabelNm1 = Nothing
        Me.txtInpman.orgLabelNm2 = Nothing
        Me.txtInpman.orgLabelRm = Me.lblInputNm
        Me.txtInpman.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtInpman.orgNeedKeyDownSansyo = True
        Me.txtInpman.orgNeedValidCheck = True
        Me.txtInpman.orgNeedZaikoYou = False
        Me.txtInpman.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtInpman.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtInpman.Size = New System.Drawing.Size(56, 19)
        Me.txtInpman.TabIndex = 16
        Me.txtInpman.Text = "XXXQ"
        '
        'txtBikou
        '
        Me.txtBikou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtBikou.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disallow
        Me.txtBikou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EditorButtonAndControlKey
        Me.txtBikou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtBikou.HighlightText = True
        Me.txtBikou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou.Location = New System.Drawing.Point(90, 148)
        Me.txtBikou.MaxLength = 20
        Me.txtBikou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBikou.Name = "txtBikou"
        Me.txtBikou.Size = New System.Drawing.Size(151, 19)
        Me.txtBikou.TabIndex = 15
        Me.txtBikou.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblHinNm
        '
        Me.lblHinNm.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinNm.ForeColor = System.Drawing.Color.Black
        Me.lblHinNm.Location = New System.Drawing.Point(11, 105)
        Me.lblHinNm.Name = "lblHinNm"
        Me.lblHinNm.Size = New System.Drawing.Size(80, 19)
        Me.lblHinNm.TabIndex = 0
        Me.lblHinNm.Text = "完成品名"
        Me.lblHinNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblEstNo
        '
        Me.lblEstNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblEstNo.ForeColor = System.Drawing.Color.Black
        Me.lblEstNo.Location = New System.Drawing.Point(11, 21)
        Me.lblEstNo.Name = "lblEstNo"
        Me.lblEstNo.Size = New System.Drawing.Size(80, 19)
        Me.lblEstNo.TabIndex = 0
        Me.lblEstNo.Text = "伝票No"
        Me.lblEstNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNoUsed08
        '
        Me.lblNoUsed08.AutoSize = True
        Me.lblNoUsed08.Location = New System.Drawing.Point(244, 152)
        Me.lblNoUsed08.Name = "lblNoUsed08"
        Me.lblNoUsed08.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed08.TabIndex = 0
        Me.lblNoUsed08.Text = "を含む"
        '
        'lblBiko
        '
        Me.lblBiko.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblBiko.ForeColor = System.Drawing.Color.Black
        Me.lblBiko.Location = New System.Drawing.Point(11, 147)
        Me.lblBiko.Name = "lblBiko"
        Me.lblBiko.Size = New System.Drawing.Size(80, 19)
        Me.lblBiko.TabIndex = 0
        Me.lblBiko.Text = "備考"
        Me.lblBiko.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblInput
        '
        Me.lblInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblInput.ForeColor = System.Drawing.Color.Black
        Me.lblInput.Location = New System.Drawing.Point(11, 168)
        Me.lblInput.Name = "lblInput"
        Me.lblInput.Size = New System.Drawing.Size(79, 19)
        Me.lblInput.TabIndex = 0
        Me.lblInput.Text = "入力者"
        Me.lblInput.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnOk)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Location = New System.Drawing.Point(7, 300)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(725, 30)
        Me.Panel1.TabIndex = 5
        '
        'ToggleJoken1Button
        '
        Me.ToggleJoken1Button.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.ToggleJoken1Button.ForeColor = System.Drawing.Color.White
        Me.ToggleJoken1Button.Location = New System.Drawing.Point(83, 1)
        Me.ToggleJoken1Button.Name = "ToggleJoken1Button"
        Me.ToggleJoken1Button.Size = New System.Drawing.Size(61, 22)
        Me.ToggleJoken1Button.TabIndex = 0
        Me.ToggleJoken1Button.Text = "表示"
        Me.ToggleJoken1Button.UseVisualStyleBackColor = False
        '
        'grpJoken1
        '
        Me.grpJoken1.Controls.Add(Me.PanelKyoyu)
        Me.grpJoken1.Location = New System.Drawing.Point(7, 7)
        Me.grpJoken1.Name = "grpJoken1"
        Me.grpJoken1.Size = New System.Drawing.Size(725, 90)
        Me.grpJoken1.TabIndex = 1
        Me.grpJoken1.TabStop = False
        Me.grpJoken1.Text = "共有設定"
        '
        'PanelKyoyu
        '
        Me.PanelKyoyu.Controls.Add(Me.Panel4)
        Me.PanelKyoyu.Controls.Add(Me.Label21)
        Me.PanelKyoyu.Controls.Add(Me.Panel3)
        Me.PanelKyoyu.Controls.Add(Me.Panel2)
        Me.PanelKyoyu.Controls.Add(Me.Label8)
        Me.PanelKyoyu.Controls.Add(Me.Label7)
        Me.PanelKyoyu.Controls.Add(Me.Label6)
        Me.PanelKyoyu.Location = New System.Drawing.Point(5, 20)
        Me.PanelKyoyu.Name = "PanelKyoyu"
        Me.PanelKyoyu.Size = New System.Drawing.Size(714, 64)
        Me.PanelKyoyu.TabIndex = 1
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.radJurDecInjiNasi)
        Me.Panel4.Controls.Add(Me.radJurDecInjiSpace)
        Me.Panel4.Controls.Add(Me.radJurDecInjiZero)
        Me.Panel4.Location = New System.Drawing.Point(354, 22)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(278, 19)
        Me.Panel4.TabIndex = 1
        '
        'radJurDecInjiNasi
        '
        Me.radJurDecInjiNasi.AutoSize = True
        Me.radJurDecInjiNasi.Location = New System.Drawing.Point(185, 1)
        Me.radJurDecInjiNasi.Name = "radJurDecInjiNasi"
        Me.radJurDecInjiNasi.Size = New System.Drawing.Size(53, 17)
        Me.radJurDecInjiNasi.TabIndex = 2
        Me.radJurDecInjiNasi.TabStop = True
        Me.radJurDecInjiNasi.Text = "右詰"
        Me.radJurDecInjiNasi.UseVisualStyleBackColor = True
        '
        'radJurDecInjiSpace
        '
        Me.radJurDecInjiSpace.AutoSize = True
        Me.radJurDecInjiSpace.Location = New System.Drawing.Point(86, 1)
        Me.radJurDecInjiSpace.Name = "radJurDecInjiSpace"
        Me.radJurDecInjiSpace.Size = New System.Drawing.Size(88, 17)
        Me.radJurDecInjiSpace.TabIndex = 1
        Me.radJurDecInjiSpace.TabStop = True
        Me.radJurDecInjiSpace.Text = "ｽﾍﾟｰｽ埋め"
        Me.radJurDecInjiSpace.UseVisualStyleBackColor = True
        '
        'radJurDecInjiZero
        '
        Me.radJurDecInjiZero.AutoSize = True
        Me.radJurDecInjiZero.Location = New System.Drawing.Point(6, 1)
        Me.radJurDecInjiZero.Name = "radJurDecInjiZero"
        Me.radJurDecInjiZero.Size = New System.Drawing.Size(74, 17)
        Me.radJurDecInjiZero.TabIndex = 0
        Me.radJurDecInjiZero.TabStop = True
        Me.radJurDecInjiZero.Text = "0を印字"
        Me.radJurDecInjiZero.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(269, 22)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(84, 19)
        Me.Label21.TabIndex = 58
        Me.Label21.Text = "重量"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.radSunpouDecInjiNasi)
        Me.Panel3.Controls.Add(Me.radSunpouDecInjiSpace)
        Me.Panel3.Controls.Add(Me.radSunpouDecInjiZero)
        Me.Panel3.Location = New System.Drawing.Point(354, 42)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(278, 19)
        Me.Panel3.TabIndex = 2
        '
        'radSunpouDecInjiNasi
        '
        Me.radSunpouDecInjiNasi.AutoSize = True
        Me.radSunpouDecInjiNasi.Location = New System.Drawing.Point(185, 1)
        Me.radSunpouDecInjiNasi.Name = "radSunpouDecInjiNasi"
        Me.radSunpouDecInjiNasi.Size = New System.Drawing.Size(53, 17)
        Me.radSunpouDecInjiNasi.TabIndex = 2
        Me.radSunpouDecInjiNasi.TabStop = True
        Me.radSunpouDecInjiNasi.Text = "右詰"
        Me.radSunpouDecInjiNasi.UseVisualStyleBackColor = True
        '
        'radSunpouDecInjiSpace
        '
        Me.radSunpouDecInjiSpace.AutoSize = True
        Me.radSunpouDecInjiSpace.Location = New System.Drawing.Point(86, 1)
        Me.radSunpouDecInjiSpace.Name = "radSunpouDecInjiSpace"
        Me.radSunpouDecInjiSpace.Size = New System.Drawing.Size(88, 17)
        Me.radSunpouDecInjiSpace.TabIndex = 1
        Me.radSunpouDecInjiSpace.TabStop = True
        Me.radSunpouDecInjiSpace.Text = "ｽﾍﾟｰｽ埋め"
        Me.radSunpouDecInjiSpace.UseVisualStyleBackColor = True
        '
        'radSunpouDecInjiZero
        '
        Me.radSunpouDecInjiZero.AutoSize = True
        Me.radSunpouDecInjiZero.Location = New System.Drawing.Point(6, 1)
        Me.radSunpouDecInjiZero.Name = "radSunpouDecInjiZero"
        Me.radSunpouDecInjiZero.Size = New System.Drawing.Size(74, 17)
        Me.radSunpouDecInjiZero.TabIndex = 0
        Me.radSunpouDecInjiZero.TabStop = True
        Me.radSunpouDecInjiZero.Text = "0を印字"
        Me.radSunpouDecInjiZero.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.radSurDecInjiNasi)
        Me.Panel2.Controls.Add(Me.radSurDecInjiSpace)
        Me.Panel2.Controls.Add(Me.radSurDecInjiZero)
        Me.Panel2.Location = New System.Drawing.Point(354, 2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(278, 19)
        Me.Panel2.TabIndex = 0
        '
        'radSurDecInjiNasi
        '
        Me.radSurDecInjiNasi.AutoSize = True
        Me.radSurDecInjiNasi.Location = New System.Drawing.Point(185, 1)
        Me.radSurDecInjiNasi.Name = "radSurDecInjiNasi"
        Me.radSurDecInjiNasi.Size = New System.Drawing.Size(53, 17)
        Me.radSurDecInjiNasi.TabIndex = 2
        Me.radSurDecInjiNasi.TabStop = True
        Me.radSurDecInjiNasi.Text = "右詰"
        Me.radSurDecInjiNasi.UseVisualStyleBackColor = True
        '
        'radSurDecInjiSpace
        '
        Me.radSurDecInjiSpace.AutoSize = True
        Me.radSurDecInjiSpace.Location = New System.Drawing.Point(86, 1)
        Me.radSurDecInjiSpace.Name = "radSurDecInjiSpace"
        Me.radSurDecInjiSpace.Size = New System.Drawing.Size(88, 17)
        Me.radSurDecInjiSpace.TabIndex = 1
        Me.radSurDecInjiSpace.TabStop = True
        Me.radSurDecInjiSpace.Text = "ｽﾍﾟｰｽ埋め"
        Me.radSurDecInjiSpace.UseVisualStyleBackColor = True
        '
        'radSurDecInjiZero
        '
        Me.radSurDecInjiZero.AutoSize = True
        Me.radSurDecInjiZero.Location = New System.Drawing.Point(6, 1)
        Me.radSurDecInjiZero.Name = "radSurDecInjiZero"
        Me.radSurDecInjiZero.Size = New System.Drawing.Size(74, 17)
        Me.radSurDecInjiZero.TabIndex = 0
        Me.radSurDecInjiZero.TabStop = True
        Me.radSurDecInjiZero.Text = "0を印字"
        Me.radSurDecInjiZero.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(269, 42)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(84, 19)
        Me.Label8.TabIndex = 41
        Me.Label8.Text = "長さ"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(269, 2)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(84, 19)
        Me.Label7.TabIndex = 41
        Me.Label7.Text = "員数"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(6, 2)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(259, 19)
        Me.Label6.TabIndex = 41
        Me.Label6.Text = "小数点以下が全て0の場合の印字方法"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtYoteiYmdFr
        '
        Me.txtYoteiYmdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtYoteiYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtYoteiYmdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtYoteiYmdFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtYoteiYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtYoteiYmdFr.Location = New System.Drawing.Point(90, 42)
        Me.txtYoteiYmdFr.Name = "txtYoteiYmdFr"
        Me.txtYoteiYmdFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.KeepAsEditValueAndShowPrompts
        Me.txtYoteiYmdFr.orgMaxValue = "9999/12/31"
        Me.txtYoteiYmdFr.orgMinValue = "0001/01/01"
        Me.txtYoteiYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtYoteiYmdFr.Size = New System.Drawing.Size(95, 19)
        Me.txtYoteiYmdFr.Spin.AllowSpin = False
        Me.txtYoteiYmdFr.TabIndex = 4
        Me.txtYoteiYmdFr.Value = New Date(2010, 7, 5, 16, 45, 59, 0)
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(11, 42)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 19)
        Me.Label5.TabIndex = 48
        Me.Label5.Text = "完成予定日"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(187, 46)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(21, 13)
        Me.Label9.TabIndex = 47
        Me.Label9.Text = "～"
        '
        'txtYoteiYmdTo
        '
        Me.txtYoteiYmdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtYoteiYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtYoteiYmdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtYoteiYmdTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtYoteiYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtYoteiYmdTo.Location = New System.Drawing.Point(211, 42)
        Me.txtYoteiYmdTo.Name = "txtYoteiYmdTo"
        Me.txtYoteiYmdTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.KeepAsEditValueAndShowPrompts
        Me.txtYoteiYmdTo.orgMaxValue = "9999/12/31"
        Me.txtYoteiYmdTo.orgMinValue = "0001/01/01"
        Me.txtYoteiYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtYoteiYmdTo.Size = New System.Drawing.Size(95, 19)
        Me.txtYoteiYmdTo.Spin.AllowSpin = False
        Me.txtYoteiYmdTo.TabIndex = 5
        Me.txtYoteiYmdTo.Value = New Date(2010, 7, 5, 16, 45, 59, 0)
        '
        'txtJyuNoTo
        '
        Me.txtJyuNoTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtJyuNoTo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disallow
        Me.txtJyuNoTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtJyuNoTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJyuNoTo.DropDown.AllowDrop = False
        Me.txtJyuNoTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EditorButtonAndControlKey
        Me.txtJyuNoTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtJyuNoTo.Format = "9"
        Me.txtJyuNoTo.HighlightText = True
        Me.txtJyuNoTo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtJyuNoTo.Location = New System.Drawing.Point(557, 21)
        Me.txtJyuNoTo.MaxLength = 9
        Me.txtJyuNoTo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtJyuNoTo.Name = "txtJyuNoTo"
        Me.txtJyuNoTo.Size = New System.Drawing.Size(77, 19)
        Me.txtJyuNoTo.TabIndex = 3
        '
        'txtJyuNoFr
        '
        Me.txtJyuNoFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtJyuNoFr.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disallow
        Me.txtJyuNoFr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtJyuNoFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJyuNoFr.DropDown.AllowDrop = False
        Me.txtJyuNoFr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EditorButtonAndControlKey
        Me.txtJyuNoFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtJyuNoFr.Format = "9"
        Me.txtJyuNoFr.HighlightText = True
        Me.txtJyuNoFr.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtJyuNoFr.Location = New System.Drawing.Point(436, 21)
        Me.txtJyuNoFr.MaxLength = 9
        Me.txtJyuNoFr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtJyuNoFr.Name = "txtJyuNoFr"
        Me.txtJyuNoFr.Size = New System.Drawing.Size(77, 19)
        Me.txtJyuNoFr.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(533, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(21, 13)
        Me.Label3.TabIndex = 50
        Me.Label3.Text = "～"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(356, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 19)
        Me.Label4.TabIndex = 51
        Me.Label4.Text = "伝票No"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtStartYmdFr
        '
        Me.txtStartYmdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtStartYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtStartYmdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtStartYmdFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtStartYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtStartYmdFr.Location = New System.Drawing.Point(435, 42)
        Me.txtStartYmdFr.Name = "txtStartYmdFr"
        Me.txtStartYmdFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.KeepAsEditValueAndShowPrompts
        Me.txtStartYmdFr.orgMaxValue = "9999/12/31"
        Me.txtStartYmdFr.orgMinValue = "0001/01/01"
        Me.txtStartYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtStartYmdFr.Size = New System.Drawing.Size(95, 19)
        Me.txtStartYmdFr.Spin.AllowSpin = False
        Me.txtStartYmdFr.TabIndex = 6
        Me.txtStartYmdFr.Value = New Date(2010, 7, 5, 16, 45, 59, 0)
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(356, 42)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 19)
        Me.Label10.TabIndex = 56
        Me.Label10.Text = "開始日"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(532, 46)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(21, 13)
        Me.Label11.TabIndex = 55
        Me.Label11.Text = "～"
        '
        'txtStartYmdTo
        '
        Me.txtStartYmdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtStartYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtStartYmdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtStartYmdTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtStartYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtStartYmdTo.Location = New System.Drawing.Point(556, 42)
        Me.txtStartYmdTo.Name = "txtStartYmdTo"
        Me.txtStartYmdTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.KeepAsEditValueAndShowPrompts
        Me.txtStartYmdTo.orgMaxValue = "9999/12/31"
        Me.txtStartYmdTo.orgMinValue = "0001/01/01"
        Me.txtStartYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtStartYmdTo.Size = New System.Drawing.Size(95, 19)
        Me.txtStartYmdTo.Spin.AllowSpin = False
        Me.txtStartYmdTo.TabIndex = 7
        Me.txtStartYmdTo.Value = New Date(2010, 7, 5, 16, 45, 59, 0)
        '
        'txtFinishYmdFr
        '
        Me.txtFinishYmdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtFinishYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFinishYmdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtFinishYmdFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtFinishYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFinishYmdFr.Location = New System.Drawing.Point(90, 63)
        Me.txtFinishYmdFr.Name = "txtFinishYmdFr"
        Me.txtFinishYmdFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.KeepAsEditValueAndShowPrompts
        Me.txtFinishYmdFr.orgMaxValue = "9999/12/31"
        Me.txtFinishYmdFr.orgMinValue = "0001/01/01"
        Me.txtFinishYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtFinishYmdFr.Size = New System.Drawing.Size(95, 19)
        Me.txtFinishYmdFr.Spin.AllowSpin = False
        Me.txtFinishYmdFr.TabIndex = 8
        Me.txtFinishYmdFr.Value = New Date(2010, 7, 5, 16, 45, 59, 0)
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(11, 63)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(80, 19)
        Me.Label12.TabIndex = 60
        Me.Label12.Text = "完成日"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(187, 67)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(21, 13)
        Me.Label13.TabIndex = 59
        Me.Label13.Text = "～"
        '
        'txtFinishYmdTo
        '
        Me.txtFinishYmdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtFinishYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFinishYmdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtFinishYmdTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtFinishYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFinishYmdTo.Location = New System.Drawing.Point(211, 63)
        Me.txtFinishYmdTo.Name = "txtFinishYmdTo"
        Me.txtFinishYmdTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.KeepAsEditValueAndShowPrompts
        Me.txtFinishYmdTo.orgMaxValue = "9999/12/31"
        Me.txtFinishYmdTo.orgMinValue = "0001/01/01"
        Me.txtFinishYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtFinishYmdTo.Size = New System.Drawing.Size(95, 19)
        Me.txtFinishYmdTo.Spin.AllowSpin = False
        Me.txtFinishYmdTo.TabIndex = 9
        Me.txtFinishYmdTo.Value = New Date(2010, 7, 5, 16, 45, 59, 0)
        '
        'txtHinNm
        '
        Me.txtHinNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtHinNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disallow
        Me.txtHinNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinNm.DropDown.AllowDrop = False
        Me.txtHinNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EditorButtonAndControlKey
        Me.txtHinNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinNm.HighlightText = True
        Me.txtHinNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtHinNm.Location = New System.Drawing.Point(90, 126)
        Me.txtHinNm.MaxLength = 30
        Me.txtHinNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinNm.Name = "txtHinNm"
        Me.txtHinNm.Size = New System.Drawing.Size(151, 19)
        Me.txtHinNm.TabIndex = 14
        Me.txtHinNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(243, 129)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(49, 13)
        Me.Label14.TabIndex = 61
        Me.Label14.Text = "を含む"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(11, 126)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(80, 19)
        Me.Label15.TabIndex = 62
        Me.Label15.Text = "商品名"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProductionLabelDetailForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(738, 335)
        Me.Controls.Add(Me.ToggleJoken1Button)
        Me.Controls.Add(Me.grpJoken1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.grpJoken2)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ProductionLabelDetailForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "生産ラベル　詳細設定"
        Me.grpJoken2.ResumeLayout(False)
        Me.grpJoken2.PerformLayout()
        Me.pnlMark.ResumeLayout(False)
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTantoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenNoTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenNoFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKanseihinNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.grpJoken1.ResumeLayout(False)
        Me.PanelKyoyu.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.txtYoteiYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtYoteiYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJyuNoTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJyuNoFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtStartYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtStartYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFinishYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFinishYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinNm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOk As Button
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents grpJoken2 As GroupBox
    Friend WithEvents pnlMark As Panel
    Friend WithEvents radoMarkOff As Ctl_ColorRadio
    Friend WithEvents radMarkOn As Ctl_ColorRadio
    Friend WithEvents radMarkAll As Ctl_ColorRadio
    Friend WithEvents cboJigyou As Ctl_GcColorCombo
    Friend WithEvents txtTantoCd As Ctl_GcCdBox
    Friend WithEvents lblTantoNm As Label
    Friend WithEvents txtDenNoTo As Ctl_GcColorText
    Friend WithEvents lblInputNm As Label
    Friend WithEvents txtDenNoFr As Ctl_GcColorText
    Friend WithEvents txtBukaCd As Ctl_GcCdBox
    Friend WithEvents lblBukaNm As Label
    Friend WithEvents lblNoUsed03 As Label
    Friend WithEvents lblJigyo As Label
    Friend WithEvents lblTanto As Label
    Friend WithEvents lblBuka As Label
    Friend WithEvents txtKanseihinNm As Ctl_GcColorText
    Friend WithEvents lblMark As Label
    Friend WithEvents lblNoUsed06 As Label
    Friend WithEvents txtInpman As Ctl_GcCdBox
    Friend WithEvents txtBikou As Ctl_GcColorText
    Friend WithEvents lblHinNm As Label
    Friend WithEvents lblEstNo As Label
    Friend WithEvents lblNoUsed08 As Label
    Friend WithEvents lblBiko As Label
    Friend WithEvents lblInput As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents ToggleJoken1Button As Button
    Friend WithEvents grpJoken1 As GroupBox
    Friend WithEvents PanelKyoyu As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents radSurDecInjiZero As Ctl_ColorRadio
    Friend WithEvents Panel3 As Panel
    Friend WithEvents radSunpouDecInjiNasi As Ctl_ColorRadio
    Friend WithEvents radSunpouDecInjiSpace As Ctl_ColorRadio
    Friend WithEvents Label8 As Label
    Friend WithEvents radSunpouDecInjiZero As Ctl_ColorRadio
    Friend WithEvents radSurDecInjiNasi As Ctl_ColorRadio
    Friend WithEvents radSurDecInjiSpace As Ctl_ColorRadio
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Panel4 As Panel
    Friend WithEvents radJurDecInjiNasi As Ctl_ColorRadio
    Friend WithEvents radJurDecInjiSpace As Ctl_ColorRadio
    Friend WithEvents radJurDecInjiZero As Ctl_ColorRadio
    Friend WithEvents Label21 As Label
    Friend WithEvents txtFinishYmdFr As Ctl_GcColorDate
    Friend WithEvents Label12 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents txtFinishYmdTo As Ctl_GcColorDate
    Friend WithEvents txtStartYmdFr As Ctl_GcColorDate
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents txtStartYmdTo As Ctl_GcColorDate
    Friend WithEvents txtJyuNoTo As Ctl_GcColorText
    Friend WithEvents txtJyuNoFr As Ctl_GcColorText
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents txtYoteiYmdFr As Ctl_GcColorDate
    Friend WithEvents Label5 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents txtYoteiYmdTo As Ctl_GcColorDate
    Friend WithEvents txtHinNm As Ctl_GcColorText
    Friend WithEvents Label14 As Label
    Friend WithEvents Label15 As Label
End Class
