<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProductionPrintSettingsForm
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProductionPrintSettingsForm))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.grpJoken2 = New System.Windows.Forms.GroupBox
        Me.txtHinCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblHinRm = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtEndYmdTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtEndYmdFr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtStartYmdTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtStartYmdFr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtYoteiYmdTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtYoteiYmdFr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.pnlMark = New System.Windows.Forms.Panel
        Me.radoMarkOff = New MiteRio.Ctl_ColorRadio
        Me.radMarkOn = New MiteRio.Ctl_ColorRadio
        Me.radMarkAll = New MiteRio.Ctl_ColorRadio
        Me.lblEstDate = New System.Windows.Forms.Label
        Me.txtTantoCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblTantoNm = New System.Windows.Forms.Label
        Me.txtJyuNoTo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtKanseihinCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblKanseihinRm = New System.Windows.Forms.Label
        Me.lblInputNm = New System.Windows.Forms.Label
        Me.txtJyuNoFr = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtBukaCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblBukaNm = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblTanto = New System.Windows.Forms.Label
        Me.lblBuka = New System.Windows.Forms.Label
        Me.txtHinNm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblMark = New System.Windows.Forms.Label
        Me.lblNoUsed02 = New System.Windows.Forms.Label
        Me.lblNoUsed06 = New System.Windows.Forms.Label
        Me.txtDenYmdTo = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtInpman = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblShohin = New System.Windows.Forms.Label
        Me.txtDenYmdFr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.txtBikou = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblHinNm = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblNoUsed08 = New System.Windows.Forms.Label
        Me.lblBiko = New System.Windows.Forms.Label
        Me.lblInput = New System.Windows.Forms.Label
        Me.grpJoken4 = New System.Windows.Forms.GroupBox
        Me.cboPrinterSeisansiji = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.chkInsatuOn_Seisansiji = New MiteRio.Ctl_ColorCheck
        Me.Label24 = New System.Windows.Forms.Label
        Me.grpJoken3 = New System.Windows.Forms.GroupBox
        Me.chkSokudenPreviewOn = New MiteRio.Ctl_ColorCheck
        Me.grpJoken1 = New System.Windows.Forms.GroupBox
        Me.PanelKyoyu = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.radJurDecInjiNasi = New MiteRio.Ctl_ColorRadio
        Me.radJurDecInjiSpace = New MiteRio.Ctl_ColorRadio
        Me.radJurDecInjiZero = New MiteRio.Ctl_ColorRadio
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.radSurDecInjiNasi = New MiteRio.Ctl_ColorRadio
        Me.radSurDecInjiSpace = New MiteRio.Ctl_ColorRadio
        Me.radSurDecInjiZero = New MiteRio.Ctl_ColorRadio
        Me.Label22 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.radTankaDecInjiNasi = New MiteRio.Ctl_ColorRadio
        Me.radTankaDecInjiSpace = New MiteRio.Ctl_ColorRadio
        Me.radTankaDecInjiZero = New MiteRio.Ctl_ColorRadio
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.btnKyouyu = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.grpJoken2.SuspendLayout()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEndYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEndYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtStartYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtStartYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtYoteiYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtYoteiYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMark.SuspendLayout()
        CType(Me.txtTantoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJyuNoTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKanseihinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJyuNoFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenYmdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDenYmdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpJoken4.SuspendLayout()
        CType(Me.cboPrinterSeisansiji, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpJoken3.SuspendLayout()
        Me.grpJoken1.SuspendLayout()
        Me.PanelKyoyu.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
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
        Me.grpJoken2.Controls.Add(Me.txtHinCd)
        Me.grpJoken2.Controls.Add(Me.lblHinRm)
        Me.grpJoken2.Controls.Add(Me.Label11)
        Me.grpJoken2.Controls.Add(Me.Label7)
        Me.grpJoken2.Controls.Add(Me.Label9)
        Me.grpJoken2.Controls.Add(Me.txtEndYmdTo)
        Me.grpJoken2.Controls.Add(Me.txtEndYmdFr)
        Me.grpJoken2.Controls.Add(Me.Label5)
        Me.grpJoken2.Controls.Add(Me.Label6)
        Me.grpJoken2.Controls.Add(Me.txtStartYmdTo)
        Me.grpJoken2.Controls.Add(Me.txtStartYmdFr)
        Me.grpJoken2.Controls.Add(Me.Label2)
        Me.grpJoken2.Controls.Add(Me.Label3)
        Me.grpJoken2.Controls.Add(Me.txtYoteiYmdTo)
        Me.grpJoken2.Controls.Add(Me.txtYoteiYmdFr)
        Me.grpJoken2.Controls.Add(Me.pnlMark)
        Me.grpJoken2.Controls.Add(Me.lblEstDate)
        Me.grpJoken2.Controls.Add(Me.txtTantoCd)
        Me.grpJoken2.Controls.Add(Me.txtJyuNoTo)
        Me.grpJoken2.Controls.Add(Me.txtKanseihinCd)
        Me.grpJoken2.Controls.Add(Me.lblInputNm)
        Me.grpJoken2.Controls.Add(Me.txtJyuNoFr)
        Me.grpJoken2.Controls.Add(Me.txtBukaCd)
        Me.grpJoken2.Controls.Add(Me.lblKanseihinRm)
        Me.grpJoken2.Controls.Add(Me.Label4)
        Me.grpJoken2.Controls.Add(Me.lblTanto)
        Me.grpJoken2.Controls.Add(Me.lblBuka)
        Me.grpJoken2.Controls.Add(Me.lblTantoNm)
        Me.grpJoken2.Controls.Add(Me.txtHinNm)
        Me.grpJoken2.Controls.Add(Me.lblMark)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed02)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed06)
        Me.grpJoken2.Controls.Add(Me.txtDenYmdTo)
        Me.grpJoken2.Controls.Add(Me.txtInpman)
        Me.grpJoken2.Controls.Add(Me.lblShohin)
        Me.grpJoken2.Controls.Add(Me.lblBukaNm)
        Me.grpJoken2.Controls.Add(Me.txtDenYmdFr)
        Me.grpJoken2.Controls.Add(Me.txtBikou)
        Me.grpJoken2.Controls.Add(Me.lblHinNm)
        Me.grpJoken2.Controls.Add(Me.Label1)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed08)
        Me.grpJoken2.Controls.Add(Me.lblBiko)
        Me.grpJoken2.Controls.Add(Me.lblInput)
        Me.grpJoken2.Location = New System.Drawing.Point(12, 120)
        Me.grpJoken2.Name = "grpJoken2"
        Me.grpJoken2.Size = New System.Drawing.Size(725, 219)
        Me.grpJoken2.TabIndex = 2
        Me.grpJoken2.TabStop = False
        Me.grpJoken2.Text = "都度指定"
        '
        'txtHinCd
        '
        Me.txtHinCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHinCd.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtHinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtHinCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinCd.Format = "Aa9#"
        Me.txtHinCd.HighlightText = True
        Me.txtHinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCd.Location = New System.Drawing.Point(87, 125)
        Me.txtHinCd.MaxLength = 20
        Me.txtHinCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtHinCd.Name = "txtHinCd"
        Me.txtHinCd.orgInvalidCdClear = True
        Me.txtHinCd.orgLabelNm1 = Nothing
        Me.txtHinCd.orgLabelNm2 = Nothing
        Me.txtHinCd.orgLabelRm = Me.lblHinRm
        Me.txtHinCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.Normal
        Me.txtHinCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.NotAll
        Me.txtHinCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCd.orgNeedKeyDownSansyo = True
        Me.txtHinCd.orgNeedValidCheck = True
        Me.txtHinCd.orgNeedZaikoYou = False
        Me.txtHinCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtHinCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCd.Size = New System.Drawing.Size(159, 19)
        Me.txtHinCd.TabIndex = 13
        Me.txtHinCd.Text = "XXXXXXXXXQXXXXXXXXXQ"
        '
        'lblHinRm
        '
        Me.lblHinRm.Location = New System.Drawing.Point(251, 125)
        Me.lblHinRm.Name = "lblHinRm"
        Me.lblHinRm.Size = New System.Drawing.Size(147, 19)
        Me.lblHinRm.TabIndex = 34
        Me.lblHinRm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblHinRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(8, 125)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(78, 19)
        Me.Label11.TabIndex = 35
        Me.Label11.Text = "明細商品"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(399, 61)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(78, 19)
        Me.Label7.TabIndex = 30
        Me.Label7.Text = "完成日"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(574, 65)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(21, 13)
        Me.Label9.TabIndex = 31
        Me.Label9.Text = "～"
        '
        'txtEndYmdTo
        '
        Me.txtEndYmdTo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtEndYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtEndYmdTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtEndYmdTo.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtEndYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEndYmdTo.Location = New System.Drawing.Point(598, 61)
        Me.txtEndYmdTo.Name = "txtEndYmdTo"
        Me.txtEndYmdTo.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtEndYmdTo.orgMaxValue = "9999/12/31"
        Me.txtEndYmdTo.orgMinValue = "0001/01/01"
        Me.txtEndYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtEndYmdTo.Size = New System.Drawing.Size(95, 19)
        Me.txtEndYmdTo.Spin.AllowSpin = False
        Me.txtEndYmdTo.TabIndex = 9
        Me.txtEndYmdTo.Value = New Date(2010, 7, 5, 16, 45, 59, 0)
        '
        'txtEndYmdFr
        '
        Me.txtEndYmdFr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtEndYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtEndYmdFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtEndYmdFr.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtEndYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEndYmdFr.Location = New System.Drawing.Point(478, 61)
        Me.txtEndYmdFr.Name = "txtEndYmdFr"
        Me.txtEndYmdFr.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtEndYmdFr.orgMaxValue = "9999/12/31"
        Me.txtEndYmdFr.orgMinValue = "0001/01/01"
        Me.txtEndYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtEndYmdFr.Size = New System.Drawing.Size(95, 19)
        Me.txtEndYmdFr.Spin.AllowSpin = False
        Me.txtEndYmdFr.TabIndex = 8
        Me.txtEndYmdFr.Value = New Date(2010, 7, 5, 16, 45, 59, 0)
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(8, 62)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(78, 19)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "開始日"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(183, 66)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(21, 13)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "～"
        '
        'txtStartYmdTo
        '
        Me.txtStartYmdTo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtStartYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtStartYmdTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtStartYmdTo.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtStartYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtStartYmdTo.Location = New System.Drawing.Point(207, 62)
        Me.txtStartYmdTo.Name = "txtStartYmdTo"
        Me.txtStartYmdTo.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtStartYmdTo.orgMaxValue = "9999/12/31"
        Me.txtStartYmdTo.orgMinValue = "0001/01/01"
        Me.txtStartYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtStartYmdTo.Size = New System.Drawing.Size(95, 19)
        Me.txtStartYmdTo.Spin.AllowSpin = False
        Me.txtStartYmdTo.TabIndex = 7
        Me.txtStartYmdTo.Value = New Date(2010, 7, 5, 16, 45, 59, 0)
        '
        'txtStartYmdFr
        '
        Me.txtStartYmdFr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtStartYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtStartYmdFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtStartYmdFr.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtStartYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtStartYmdFr.Location = New System.Drawing.Point(87, 62)
        Me.txtStartYmdFr.Name = "txtStartYmdFr"
        Me.txtStartYmdFr.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtStartYmdFr.orgMaxValue = "9999/12/31"
        Me.txtStartYmdFr.orgMinValue = "0001/01/01"
        Me.txtStartYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtStartYmdFr.Size = New System.Drawing.Size(95, 19)
        Me.txtStartYmdFr.Spin.AllowSpin = False
        Me.txtStartYmdFr.TabIndex = 6
        Me.txtStartYmdFr.Value = New Date(2010, 7, 5, 16, 45, 59, 0)
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(399, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 19)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "完成予定日"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(574, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(21, 13)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "～"
        '
        'txtYoteiYmdTo
        '
        Me.txtYoteiYmdTo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtYoteiYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtYoteiYmdTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtYoteiYmdTo.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtYoteiYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtYoteiYmdTo.Location = New System.Drawing.Point(598, 40)
        Me.txtYoteiYmdTo.Name = "txtYoteiYmdTo"
        Me.txtYoteiYmdTo.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtYoteiYmdTo.orgMaxValue = "9999/12/31"
        Me.txtYoteiYmdTo.orgMinValue = "0001/01/01"
        Me.txtYoteiYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtYoteiYmdTo.Size = New System.Drawing.Size(95, 19)
        Me.txtYoteiYmdTo.Spin.AllowSpin = False
        Me.txtYoteiYmdTo.TabIndex = 5
        Me.txtYoteiYmdTo.Value = New Date(2010, 7, 5, 16, 45, 59, 0)
        '
        'txtYoteiYmdFr
        '
        Me.txtYoteiYmdFr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtYoteiYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtYoteiYmdFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtYoteiYmdFr.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtYoteiYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtYoteiYmdFr.Location = New System.Drawing.Point(478, 40)
        Me.txtYoteiYmdFr.Name = "txtYoteiYmdFr"
        Me.txtYoteiYmdFr.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtYoteiYmdFr.orgMaxValue = "9999/12/31"
        Me.txtYoteiYmdFr.orgMinValue = "0001/01/01"
        Me.txtYoteiYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtYoteiYmdFr.Size = New System.Drawing.Size(95, 19)
        Me.txtYoteiYmdFr.Spin.AllowSpin = False
        Me.txtYoteiYmdFr.TabIndex = 4
        Me.txtYoteiYmdFr.Value = New Date(2010, 7, 5, 16, 45, 59, 0)
        '
        'pnlMark
        '
        Me.pnlMark.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMark.Controls.Add(Me.radoMarkOff)
        Me.pnlMark.Controls.Add(Me.radMarkOn)
        Me.pnlMark.Controls.Add(Me.radMarkAll)
        Me.pnlMark.Location = New System.Drawing.Point(478, 165)
        Me.pnlMark.Name = "pnlMark"
        Me.pnlMark.Size = New System.Drawing.Size(171, 19)
        Me.pnlMark.TabIndex = 16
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
        'lblEstDate
        '
        Me.lblEstDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblEstDate.ForeColor = System.Drawing.Color.Black
        Me.lblEstDate.Location = New System.Drawing.Point(8, 41)
        Me.lblEstDate.Name = "lblEstDate"
        Me.lblEstDate.Size = New System.Drawing.Size(78, 19)
        Me.lblEstDate.TabIndex = 0
        Me.lblEstDate.Text = "伝票日付"
        Me.lblEstDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTantoCd
        '
        Me.txtTantoCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtTantoCd.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtTantoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTantoCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtTantoCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTantoCd.Format = "Aa9#"
        Me.txtTantoCd.HighlightText = True
        Me.txtTantoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTantoCd.Location = New System.Drawing.Point(478, 82)
        Me.txtTantoCd.MaxLength = 4
        Me.txtTantoCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtTantoCd.Name = "txtTantoCd"
        Me.txtTantoCd.orgInvalidCdClear = False
        Me.txtTantoCd.orgLabelNm1 = Nothing
        Me.txtTantoCd.orgLabelNm2 = Nothing
        Me.txtTantoCd.orgLabelRm = Me.lblTantoNm
        Me.txtTantoCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtTantoCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtTantoCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtTantoCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtTantoCd.orgNeedKeyDownSansyo = True
        Me.txtTantoCd.orgNeedValidCheck = True
        Me.txtTantoCd.orgNeedZaikoYou = False
        Me.txtTantoCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtTantoCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtTantoCd.Size = New System.Drawing.Size(56, 19)
        Me.txtTantoCd.TabIndex = 11
        Me.txtTantoCd.Text = "XXXQ"
        '
        'lblTantoNm
        '
        Me.lblTantoNm.Location = New System.Drawing.Point(537, 82)
        Me.lblTantoNm.Name = "lblTantoNm"
        Me.lblTantoNm.Size = New System.Drawing.Size(77, 19)
        Me.lblTantoNm.TabIndex = 0
        Me.lblTantoNm.Text = "ＫＫＫＫＱ"
        Me.lblTantoNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtJyuNoTo
        '
        Me.txtJyuNoTo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtJyuNoTo.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtJyuNoTo.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtJyuNoTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJyuNoTo.DropDown.AllowDrop = False
        Me.txtJyuNoTo.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtJyuNoTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtJyuNoTo.Format = "Aa9"
        Me.txtJyuNoTo.HighlightText = True
        Me.txtJyuNoTo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtJyuNoTo.Location = New System.Drawing.Point(207, 20)
        Me.txtJyuNoTo.MaxLength = 9
        Me.txtJyuNoTo.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtJyuNoTo.Name = "txtJyuNoTo"
        Me.txtJyuNoTo.Size = New System.Drawing.Size(77, 19)
        Me.txtJyuNoTo.TabIndex = 1
        Me.txtJyuNoTo.Text = "XXXXXXXXQ"
        '
        'txtKanseihinCd
        '
        Me.txtKanseihinCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtKanseihinCd.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtKanseihinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKanseihinCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtKanseihinCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtKanseihinCd.Format = "Aa9#"
        Me.txtKanseihinCd.HighlightText = True
        Me.txtKanseihinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKanseihinCd.Location = New System.Drawing.Point(87, 104)
        Me.txtKanseihinCd.MaxLength = 20
        Me.txtKanseihinCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtKanseihinCd.Name = "txtKanseihinCd"
        Me.txtKanseihinCd.orgInvalidCdClear = True
        Me.txtKanseihinCd.orgLabelNm1 = Nothing
        Me.txtKanseihinCd.orgLabelNm2 = Nothing
        Me.txtKanseihinCd.orgLabelRm = Me.lblKanseihinRm
        Me.txtKanseihinCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.Kansei
        Me.txtKanseihinCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.NotAll
        Me.txtKanseihinCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtKanseihinCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtKanseihinCd.orgNeedKeyDownSansyo = True
        Me.txtKanseihinCd.orgNeedValidCheck = True
        Me.txtKanseihinCd.orgNeedZaikoYou = False
        Me.txtKanseihinCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtKanseihinCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtKanseihinCd.Size = New System.Drawing.Size(159, 19)
        Me.txtKanseihinCd.TabIndex = 12
        Me.txtKanseihinCd.Text = "XXXXXXXXXQXXXXXXXXXQ"
        '
        'lblKanseihinRm
        '
        Me.lblKanseihinRm.Location = New System.Drawing.Point(251, 104)
        Me.lblKanseihinRm.Name = "lblKanseihinRm"
        Me.lblKanseihinRm.Size = New System.Drawing.Size(147, 19)
        Me.lblKanseihinRm.TabIndex = 0
        Me.lblKanseihinRm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblKanseihinRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInputNm
        '
        Me.lblInputNm.Location = New System.Drawing.Point(142, 189)
        Me.lblInputNm.Name = "lblInputNm"
        Me.lblInputNm.Size = New System.Drawing.Size(77, 19)
        Me.lblInputNm.TabIndex = 0
        Me.lblInputNm.Text = "ＫＫＫＫＱ"
        Me.lblInputNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtJyuNoFr
        '
        Me.txtJyuNoFr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtJyuNoFr.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtJyuNoFr.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtJyuNoFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJyuNoFr.DropDown.AllowDrop = False
        Me.txtJyuNoFr.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtJyuNoFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtJyuNoFr.Format = "Aa9"
        Me.txtJyuNoFr.HighlightText = True
        Me.txtJyuNoFr.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtJyuNoFr.Location = New System.Drawing.Point(87, 20)
        Me.txtJyuNoFr.MaxLength = 9
        Me.txtJyuNoFr.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtJyuNoFr.Name = "txtJyuNoFr"
        Me.txtJyuNoFr.Size = New System.Drawing.Size(77, 19)
        Me.txtJyuNoFr.TabIndex = 0
        Me.txtJyuNoFr.Text = "XXXXXXXXQ"
        '
        'txtBukaCd
        '
        Me.txtBukaCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtBukaCd.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtBukaCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBukaCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtBukaCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtBukaCd.Format = "Aa9#"
        Me.txtBukaCd.HighlightText = True
        Me.txtBukaCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtBukaCd.Location = New System.Drawing.Point(87, 83)
        Me.txtBukaCd.MaxLength = 4
        Me.txtBukaCd.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtBukaCd.Name = "txtBukaCd"
        Me.txtBukaCd.orgInvalidCdClear = False
        Me.txtBukaCd.orgLabelNm1 = Nothing
        Me.txtBukaCd.orgLabelNm2 = Nothing
        Me.txtBukaCd.orgLabelRm = Me.lblBukaNm
        Me.txtBukaCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtBukaCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtBukaCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtBukaCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtBukaCd.orgNeedKeyDownSansyo = True
        Me.txtBukaCd.orgNeedValidCheck = True
        Me.txtBukaCd.orgNeedZaikoYou = False
        Me.txtBukaCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtBukaCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Buka
        Me.txtBukaCd.Size = New System.Drawing.Size(56, 19)
        Me.txtBukaCd.TabIndex = 10
        Me.txtBukaCd.Text = "XXXQ"
        '
        'lblBukaNm
        '
        Me.lblBukaNm.Location = New System.Drawing.Point(142, 82)
        Me.lblBukaNm.Name = "lblBukaNm"
        Me.lblBukaNm.Size = New System.Drawing.Size(77, 19)
        Me.lblBukaNm.TabIndex = 0
        Me.lblBukaNm.Text = "ＫＫＫＫＱ"
        Me.lblBukaNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(183, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(21, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "～"
        '
        'lblTanto
        '
        Me.lblTanto.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTanto.ForeColor = System.Drawing.Color.Black
        Me.lblTanto.Location = New System.Drawing.Point(399, 82)
        Me.lblTanto.Name = "lblTanto"
        Me.lblTanto.Size = New System.Drawing.Size(78, 19)
        Me.lblTanto.TabIndex = 0
        Me.lblTanto.Text = "担当者"
        Me.lblTanto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBuka
        '
        Me.lblBuka.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblBuka.ForeColor = System.Drawing.Color.Black
        Me.lblBuka.Location = New System.Drawing.Point(8, 83)
        Me.lblBuka.Name = "lblBuka"
        Me.lblBuka.Size = New System.Drawing.Size(78, 19)
        Me.lblBuka.TabIndex = 0
        Me.lblBuka.Text = "部課"
        Me.lblBuka.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHinNm
        '
        Me.txtHinNm.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHinNm.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtHinNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinNm.DropDown.AllowDrop = False
        Me.txtHinNm.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtHinNm.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinNm.HighlightText = True
        Me.txtHinNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtHinNm.Location = New System.Drawing.Point(87, 146)
        Me.txtHinNm.MaxLength = 30
        Me.txtHinNm.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtHinNm.Name = "txtHinNm"
        Me.txtHinNm.Size = New System.Drawing.Size(221, 19)
        Me.txtHinNm.TabIndex = 14
        Me.txtHinNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblMark
        '
        Me.lblMark.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblMark.ForeColor = System.Drawing.Color.Black
        Me.lblMark.Location = New System.Drawing.Point(399, 165)
        Me.lblMark.Name = "lblMark"
        Me.lblMark.Size = New System.Drawing.Size(78, 19)
        Me.lblMark.TabIndex = 0
        Me.lblMark.Text = "マーク"
        Me.lblMark.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNoUsed02
        '
        Me.lblNoUsed02.AutoSize = True
        Me.lblNoUsed02.Location = New System.Drawing.Point(183, 45)
        Me.lblNoUsed02.Name = "lblNoUsed02"
        Me.lblNoUsed02.Size = New System.Drawing.Size(21, 13)
        Me.lblNoUsed02.TabIndex = 0
        Me.lblNoUsed02.Text = "～"
        '
        'lblNoUsed06
        '
        Me.lblNoUsed06.AutoSize = True
        Me.lblNoUsed06.Location = New System.Drawing.Point(309, 149)
        Me.lblNoUsed06.Name = "lblNoUsed06"
        Me.lblNoUsed06.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed06.TabIndex = 0
        Me.lblNoUsed06.Text = "を含む"
        '
        'txtDenYmdTo
        '
        Me.txtDenYmdTo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtDenYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDenYmdTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtDenYmdTo.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtDenYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenYmdTo.Location = New System.Drawing.Point(207, 41)
        Me.txtDenYmdTo.Name = "txtDenYmdTo"
        Me.txtDenYmdTo.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtDenYmdTo.orgMaxValue = "9999/12/31"
        Me.txtDenYmdTo.orgMinValue = "0001/01/01"
        Me.txtDenYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDenYmdTo.Size = New System.Drawing.Size(95, 19)
        Me.txtDenYmdTo.Spin.AllowSpin = False
        Me.txtDenYmdTo.TabIndex = 3
        Me.txtDenYmdTo.Value = New Date(2010, 7, 5, 16, 45, 59, 0)
        '
        'txtInpman
        '
        Me.txtInpman.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtInpman.AllowSpace = CType(0, GrapeCity.Win.Editors.AllowSpace)
        Me.txtInpman.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtInpman.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtInpman.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtInpman.Format = "Aa9#"
        Me.txtInpman.HighlightText = True
        Me.txtInpman.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtInpman.Location = New System.Drawing.Point(87, 188)
        Me.txtInpman.MaxLength = 4
        Me.txtInpman.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtInpman.Name = "txtInpman"
        Me.txtInpman.orgInvalidCdClear = False
        Me.txtInpman.orgLabelNm1 = Nothing
        Me.txtInpman.orgLabelNm2 = Nothing
        Me.txtInpman.orgLabelRm = Me.lblInputNm
        Me.txtInpman.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtInpman.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtInpman.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtInpman.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtInpman.orgNeedKeyDownSansyo = True
        Me.txtInpman.orgNeedValidCheck = True
        Me.txtInpman.orgNeedZaikoYou = False
        Me.txtInpman.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtInpman.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtInpman.Size = New System.Drawing.Size(56, 19)
        Me.txtInpman.TabIndex = 17
        Me.txtInpman.Text = "XXXQ"
        '
        'lblShohin
        '
        Me.lblShohin.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblShohin.ForeColor = System.Drawing.Color.Black
        Me.lblShohin.Location = New System.Drawing.Point(8, 104)
        Me.lblShohin.Name = "lblShohin"
        Me.lblShohin.Size = New System.Drawing.Size(78, 19)
        Me.lblShohin.TabIndex = 0
        Me.lblShohin.Text = "完成品名"
        Me.lblShohin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDenYmdFr
        '
        Me.txtDenYmdFr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtDenYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDenYmdFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtDenYmdFr.HighlightText = CType(2, GrapeCity.Win.Editors.HighlightText)
        Me.txtDenYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDenYmdFr.Location = New System.Drawing.Point(87, 41)
        Me.txtDenYmdFr.Name = "txtDenYmdFr"
        Me.txtDenYmdFr.orgInvalidValueAction = CType(2, GrapeCity.Win.Editors.ValueProcessOption)
        Me.txtDenYmdFr.orgMaxValue = "9999/12/31"
        Me.txtDenYmdFr.orgMinValue = "0001/01/01"
        Me.txtDenYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtDenYmdFr.Size = New System.Drawing.Size(95, 19)
        Me.txtDenYmdFr.Spin.AllowSpin = False
        Me.txtDenYmdFr.TabIndex = 2
        Me.txtDenYmdFr.Value = New Date(2010, 7, 5, 16, 45, 59, 0)
        '
        'txtBikou
        '
        Me.txtBikou.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtBikou.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtBikou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBikou.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtBikou.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtBikou.HighlightText = True
        Me.txtBikou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtBikou.Location = New System.Drawing.Point(87, 167)
        Me.txtBikou.MaxLength = 20
        Me.txtBikou.MaxLengthUnit = CType(1, GrapeCity.Win.Editors.LengthUnit)
        Me.txtBikou.Name = "txtBikou"
        Me.txtBikou.Size = New System.Drawing.Size(151, 19)
        Me.txtBikou.TabIndex = 15
        Me.txtBikou.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblHinNm
        '
        Me.lblHinNm.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinNm.ForeColor = System.Drawing.Color.Black
        Me.lblHinNm.Location = New System.Drawing.Point(8, 146)
        Me.lblHinNm.Name = "lblHinNm"
        Me.lblHinNm.Size = New System.Drawing.Size(78, 19)
        Me.lblHinNm.TabIndex = 0
        Me.lblHinNm.Text = "商品名"
        Me.lblHinNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(8, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "受注No"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNoUsed08
        '
        Me.lblNoUsed08.AutoSize = True
        Me.lblNoUsed08.Location = New System.Drawing.Point(239, 171)
        Me.lblNoUsed08.Name = "lblNoUsed08"
        Me.lblNoUsed08.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed08.TabIndex = 0
        Me.lblNoUsed08.Text = "を含む"
        '
        'lblBiko
        '
        Me.lblBiko.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblBiko.ForeColor = System.Drawing.Color.Black
        Me.lblBiko.Location = New System.Drawing.Point(8, 167)
        Me.lblBiko.Name = "lblBiko"
        Me.lblBiko.Size = New System.Drawing.Size(78, 19)
        Me.lblBiko.TabIndex = 0
        Me.lblBiko.Text = "備考"
        Me.lblBiko.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblInput
        '
        Me.lblInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblInput.ForeColor = System.Drawing.Color.Black
        Me.lblInput.Location = New System.Drawing.Point(8, 188)
        Me.lblInput.Name = "lblInput"
        Me.lblInput.Size = New System.Drawing.Size(78, 19)
        Me.lblInput.TabIndex = 0
        Me.lblInput.Text = "入力者"
        Me.lblInput.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpJoken4
        '
        Me.grpJoken4.Controls.Add(Me.cboPrinterSeisansiji)
        Me.grpJoken4.Controls.Add(Me.chkInsatuOn_Seisansiji)
        Me.grpJoken4.Controls.Add(Me.Label24)
        Me.grpJoken4.Location = New System.Drawing.Point(13, 393)
        Me.grpJoken4.Name = "grpJoken4"
        Me.grpJoken4.Size = New System.Drawing.Size(725, 56)
        Me.grpJoken4.TabIndex = 4
        Me.grpJoken4.TabStop = False
        Me.grpJoken4.Text = "印刷設定"
        '
        'cboPrinterSeisansiji
        '
        Me.cboPrinterSeisansiji.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboPrinterSeisansiji.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboPrinterSeisansiji.DropDown.AllowResize = False
        Me.cboPrinterSeisansiji.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinterSeisansiji.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboPrinterSeisansiji.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboPrinterSeisansiji.ListHeaderPane.Visible = False
        Me.cboPrinterSeisansiji.Location = New System.Drawing.Point(168, 19)
        Me.cboPrinterSeisansiji.Name = "cboPrinterSeisansiji"
        Me.cboPrinterSeisansiji.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboPrinterSeisansiji.Size = New System.Drawing.Size(540, 19)
        Me.cboPrinterSeisansiji.TabIndex = 11
        '
        'chkInsatuOn_Seisansiji
        '
        Me.chkInsatuOn_Seisansiji.Location = New System.Drawing.Point(16, 20)
        Me.chkInsatuOn_Seisansiji.Name = "chkInsatuOn_Seisansiji"
        Me.chkInsatuOn_Seisansiji.Size = New System.Drawing.Size(20, 19)
        Me.chkInsatuOn_Seisansiji.TabIndex = 13
        Me.chkInsatuOn_Seisansiji.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label24.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(44, 18)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(128, 19)
        Me.Label24.TabIndex = 12
        Me.Label24.Text = "生産指示書"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpJoken3
        '
        Me.grpJoken3.Controls.Add(Me.chkSokudenPreviewOn)
        Me.grpJoken3.Location = New System.Drawing.Point(12, 344)
        Me.grpJoken3.Name = "grpJoken3"
        Me.grpJoken3.Size = New System.Drawing.Size(725, 43)
        Me.grpJoken3.TabIndex = 3
        Me.grpJoken3.TabStop = False
        Me.grpJoken3.Text = "固定条件"
        '
        'chkSokudenPreviewOn
        '
        Me.chkSokudenPreviewOn.AutoSize = True
        Me.chkSokudenPreviewOn.Location = New System.Drawing.Point(11, 20)
        Me.chkSokudenPreviewOn.Name = "chkSokudenPreviewOn"
        Me.chkSokudenPreviewOn.Size = New System.Drawing.Size(222, 17)
        Me.chkSokudenPreviewOn.TabIndex = 1
        Me.chkSokudenPreviewOn.Text = "即伝時にプレビューを表示する"
        Me.chkSokudenPreviewOn.UseVisualStyleBackColor = True
        '
        'grpJoken1
        '
        Me.grpJoken1.Controls.Add(Me.PanelKyoyu)
        Me.grpJoken1.Location = New System.Drawing.Point(7, 6)
        Me.grpJoken1.Name = "grpJoken1"
        Me.grpJoken1.Size = New System.Drawing.Size(725, 108)
        Me.grpJoken1.TabIndex = 0
        Me.grpJoken1.TabStop = False
        Me.grpJoken1.Text = "共有設定"
        '
        'PanelKyoyu
        '
        Me.PanelKyoyu.Controls.Add(Me.Panel4)
        Me.PanelKyoyu.Controls.Add(Me.Panel2)
        Me.PanelKyoyu.Controls.Add(Me.Label22)
        Me.PanelKyoyu.Controls.Add(Me.Panel3)
        Me.PanelKyoyu.Controls.Add(Me.Label8)
        Me.PanelKyoyu.Controls.Add(Me.Label13)
        Me.PanelKyoyu.Controls.Add(Me.Label14)
        Me.PanelKyoyu.Location = New System.Drawing.Point(6, 22)
        Me.PanelKyoyu.Name = "PanelKyoyu"
        Me.PanelKyoyu.Size = New System.Drawing.Size(710, 76)
        Me.PanelKyoyu.TabIndex = 1
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.radJurDecInjiNasi)
        Me.Panel4.Controls.Add(Me.radJurDecInjiSpace)
        Me.Panel4.Controls.Add(Me.radJurDecInjiZero)
        Me.Panel4.Location = New System.Drawing.Point(325, 25)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(278, 19)
        Me.Panel4.TabIndex = 7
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
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.radSurDecInjiNasi)
        Me.Panel2.Controls.Add(Me.radSurDecInjiSpace)
        Me.Panel2.Controls.Add(Me.radSurDecInjiZero)
        Me.Panel2.Location = New System.Drawing.Point(325, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(278, 19)
        Me.Panel2.TabIndex = 6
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
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(268, 25)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(56, 19)
        Me.Label22.TabIndex = 54
        Me.Label22.Text = "重量"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.radTankaDecInjiNasi)
        Me.Panel3.Controls.Add(Me.radTankaDecInjiSpace)
        Me.Panel3.Controls.Add(Me.radTankaDecInjiZero)
        Me.Panel3.Location = New System.Drawing.Point(325, 47)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(278, 19)
        Me.Panel3.TabIndex = 8
        '
        'radTankaDecInjiNasi
        '
        Me.radTankaDecInjiNasi.AutoSize = True
        Me.radTankaDecInjiNasi.Location = New System.Drawing.Point(185, 1)
        Me.radTankaDecInjiNasi.Name = "radTankaDecInjiNasi"
        Me.radTankaDecInjiNasi.Size = New System.Drawing.Size(53, 17)
        Me.radTankaDecInjiNasi.TabIndex = 2
        Me.radTankaDecInjiNasi.TabStop = True
        Me.radTankaDecInjiNasi.Text = "右詰"
        Me.radTankaDecInjiNasi.UseVisualStyleBackColor = True
        '
        'radTankaDecInjiSpace
        '
        Me.radTankaDecInjiSpace.AutoSize = True
        Me.radTankaDecInjiSpace.Location = New System.Drawing.Point(86, 1)
        Me.radTankaDecInjiSpace.Name = "radTankaDecInjiSpace"
        Me.radTankaDecInjiSpace.Size = New System.Drawing.Size(88, 17)
        Me.radTankaDecInjiSpace.TabIndex = 1
        Me.radTankaDecInjiSpace.TabStop = True
        Me.radTankaDecInjiSpace.Text = "ｽﾍﾟｰｽ埋め"
        Me.radTankaDecInjiSpace.UseVisualStyleBackColor = True
        '
        'radTankaDecInjiZero
        '
        Me.radTankaDecInjiZero.AutoSize = True
        Me.radTankaDecInjiZero.Location = New System.Drawing.Point(6, 1)
        Me.radTankaDecInjiZero.Name = "radTankaDecInjiZero"
        Me.radTankaDecInjiZero.Size = New System.Drawing.Size(74, 17)
        Me.radTankaDecInjiZero.TabIndex = 0
        Me.radTankaDecInjiZero.TabStop = True
        Me.radTankaDecInjiZero.Text = "0を印字"
        Me.radTankaDecInjiZero.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(268, 47)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(56, 19)
        Me.Label8.TabIndex = 52
        Me.Label8.Text = "単価"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(268, 3)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(56, 19)
        Me.Label13.TabIndex = 51
        Me.Label13.Text = "員数"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(7, 3)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(259, 19)
        Me.Label14.TabIndex = 50
        Me.Label14.Text = "小数点以下が全て0の場合の印字方法"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnKyouyu
        '
        Me.btnKyouyu.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnKyouyu.ForeColor = System.Drawing.Color.White
        Me.btnKyouyu.Location = New System.Drawing.Point(83, 2)
        Me.btnKyouyu.Name = "btnKyouyu"
        Me.btnKyouyu.Size = New System.Drawing.Size(61, 22)
        Me.btnKyouyu.TabIndex = 1
        Me.btnKyouyu.Text = "表示"
        Me.btnKyouyu.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnOk)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Location = New System.Drawing.Point(13, 455)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(725, 30)
        Me.Panel1.TabIndex = 5
        '
        'FRM_DL61_002
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(738, 508)
        Me.Controls.Add(Me.grpJoken4)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnKyouyu)
        Me.Controls.Add(Me.grpJoken1)
        Me.Controls.Add(Me.grpJoken3)
        Me.Controls.Add(Me.grpJoken2)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_DL61_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "生産指示書　詳細設定"
        Me.grpJoken2.ResumeLayout(False)
        Me.grpJoken2.PerformLayout()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEndYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEndYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtStartYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtStartYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtYoteiYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtYoteiYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMark.ResumeLayout(False)
        CType(Me.txtTantoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJyuNoTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKanseihinCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJyuNoFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDenYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpJoken4.ResumeLayout(False)
        CType(Me.cboPrinterSeisansiji, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpJoken3.ResumeLayout(False)
        Me.grpJoken3.PerformLayout()
        Me.grpJoken1.ResumeLayout(False)
        Me.PanelKyoyu.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents grpJoken2 As System.Windows.Forms.GroupBox
    Friend WithEvents pnlMark As System.Windows.Forms.Panel
    Friend WithEvents radoMarkOff As MiteRio.Ctl_ColorRadio
    Friend WithEvents radMarkOn As MiteRio.Ctl_ColorRadio
    Friend WithEvents radMarkAll As MiteRio.Ctl_ColorRadio
    Friend WithEvents lblEstDate As System.Windows.Forms.Label
    Friend WithEvents txtTantoCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblTantoNm As System.Windows.Forms.Label
    Friend WithEvents txtKanseihinCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblKanseihinRm As System.Windows.Forms.Label
    Friend WithEvents lblInputNm As System.Windows.Forms.Label
    Friend WithEvents txtBukaCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblBukaNm As System.Windows.Forms.Label
    Friend WithEvents lblTanto As System.Windows.Forms.Label
    Friend WithEvents lblBuka As System.Windows.Forms.Label
    Friend WithEvents txtHinNm As MiteRio.Ctl_GcColorText
    Friend WithEvents lblMark As System.Windows.Forms.Label
    Friend WithEvents lblNoUsed02 As System.Windows.Forms.Label
    Friend WithEvents lblNoUsed06 As System.Windows.Forms.Label
    Friend WithEvents txtDenYmdTo As MiteRio.Ctl_GcColorDate
    Friend WithEvents txtInpman As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblShohin As System.Windows.Forms.Label
    Friend WithEvents txtDenYmdFr As MiteRio.Ctl_GcColorDate
    Friend WithEvents txtBikou As MiteRio.Ctl_GcColorText
    Friend WithEvents lblHinNm As System.Windows.Forms.Label
    Friend WithEvents lblNoUsed08 As System.Windows.Forms.Label
    Friend WithEvents lblBiko As System.Windows.Forms.Label
    Friend WithEvents lblInput As System.Windows.Forms.Label
    Friend WithEvents grpJoken3 As System.Windows.Forms.GroupBox
    Friend WithEvents grpJoken1 As System.Windows.Forms.GroupBox
    Friend WithEvents PanelKyoyu As System.Windows.Forms.Panel
    Friend WithEvents btnKyouyu As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtJyuNoTo As MiteRio.Ctl_GcColorText
    Friend WithEvents txtJyuNoFr As MiteRio.Ctl_GcColorText
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents grpJoken4 As System.Windows.Forms.GroupBox
    Friend WithEvents chkSokudenPreviewOn As MiteRio.Ctl_ColorCheck
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents radTankaDecInjiNasi As MiteRio.Ctl_ColorRadio
    Friend WithEvents radTankaDecInjiSpace As MiteRio.Ctl_ColorRadio
    Friend WithEvents radTankaDecInjiZero As MiteRio.Ctl_ColorRadio
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents radSurDecInjiNasi As MiteRio.Ctl_ColorRadio
    Friend WithEvents radSurDecInjiSpace As MiteRio.Ctl_ColorRadio
    Friend WithEvents radSurDecInjiZero As MiteRio.Ctl_ColorRadio
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents radJurDecInjiNasi As MiteRio.Ctl_ColorRadio
    Friend WithEvents radJurDecInjiSpace As MiteRio.Ctl_ColorRadio
    Friend WithEvents radJurDecInjiZero As MiteRio.Ctl_ColorRadio
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents chkInsatuOn_Seisansiji As MiteRio.Ctl_ColorCheck
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents cboPrinterSeisansiji As MiteRio.Ctl_GcColorCombo
    Friend WithEvents txtHinCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblHinRm As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtEndYmdTo As MiteRio.Ctl_GcColorDate
    Friend WithEvents txtEndYmdFr As MiteRio.Ctl_GcColorDate
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtStartYmdTo As MiteRio.Ctl_GcColorDate
    Friend WithEvents txtStartYmdFr As MiteRio.Ctl_GcColorDate
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtYoteiYmdTo As MiteRio.Ctl_GcColorDate
    Friend WithEvents txtYoteiYmdFr As MiteRio.Ctl_GcColorDate
End Class
