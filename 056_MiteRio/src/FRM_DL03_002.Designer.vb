<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_DL03_002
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

  'Windows フォーム デザイナで必要です。
  Private components As System.ComponentModel.IContainer

  'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
    Me.grpJoken1 = New System.Windows.Forms.GroupBox()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.Panel2 = New System.Windows.Forms.Panel()
    Me.radSurDecInjiZero = New Ctl_ColorRadio()
    Me.radSurDecInjiSpace = New Ctl_ColorRadio()
    Me.radSurDecInjiNasi = New Ctl_ColorRadio()
    Me.Label21 = New System.Windows.Forms.Label()
    Me.Panel4 = New System.Windows.Forms.Panel()
    Me.radJurDecInjiZero = New Ctl_ColorRadio()
    Me.radJurDecInjiSpace = New Ctl_ColorRadio()
    Me.radJurDecInjiNasi = New Ctl_ColorRadio()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.Panel3 = New System.Windows.Forms.Panel()
    Me.radSunpouDecInjiZero = New Ctl_ColorRadio()
    Me.radSunpouDecInjiSpace = New Ctl_ColorRadio()
    Me.radSunpouDecInjiNasi = New Ctl_ColorRadio()
    Me.grpJoken2 = New System.Windows.Forms.GroupBox()
    Me.lblJyuNo = New System.Windows.Forms.Label()
    Me.txtJyuNoFr = New Ctl_GcColorText(Me.components)
    Me.lblNoUsed01 = New System.Windows.Forms.Label()
    Me.txtJyuNoTo = New Ctl_GcColorText(Me.components)
    Me.lblTokskNm = New System.Windows.Forms.Label()
    Me.txtTokskNm = New Ctl_GcColorText(Me.components)
    Me.lblNoUsed02 = New System.Windows.Forms.Label()
    Me.lblNounyu = New System.Windows.Forms.Label()
    Me.lblNounyuNm = New System.Windows.Forms.Label()
    Me.txtNounyuCd = New Ctl_GcCdBox(Me.components)
    Me.lblNounyuNmLike = New System.Windows.Forms.Label()
    Me.txtNounyuNm = New Ctl_GcColorText(Me.components)
    Me.lblNoUsed03 = New System.Windows.Forms.Label()
    Me.lblJigyou = New System.Windows.Forms.Label()
    Me.lblJigyouNm = New System.Windows.Forms.Label()
    Me.txtJigyouCd = New Ctl_GcCdBox(Me.components)
    Me.lblBuka = New System.Windows.Forms.Label()
    Me.lblBukaNm = New System.Windows.Forms.Label()
    Me.txtBukaCd = New Ctl_GcCdBox(Me.components)
    Me.lblTanto = New System.Windows.Forms.Label()
    Me.lblTantoNm = New System.Windows.Forms.Label()
    Me.txtTantoCd = New Ctl_GcCdBox(Me.components)
    Me.lblTekiyo = New System.Windows.Forms.Label()
    Me.txtTekiyo = New Ctl_GcColorText(Me.components)
    Me.lblNoUsed04 = New System.Windows.Forms.Label()
    Me.lblHinNm = New System.Windows.Forms.Label()
    Me.txtHinNm = New Ctl_GcColorText(Me.components)
    Me.lblNoUsed05 = New System.Windows.Forms.Label()
    Me.lblKenmei = New System.Windows.Forms.Label()
    Me.txtKenmei = New Ctl_GcColorText(Me.components)
    Me.lblNoUsed06 = New System.Windows.Forms.Label()
    Me.lblBiko = New System.Windows.Forms.Label()
    Me.txtBikou = New Ctl_GcColorText(Me.components)
    Me.lblNoUsed07 = New System.Windows.Forms.Label()
    Me.lblMark = New System.Windows.Forms.Label()
    Me.pnlMark = New System.Windows.Forms.Panel()
    Me.radMarkAll = New Ctl_ColorRadio()
    Me.radMarkOn = New Ctl_ColorRadio()
    Me.radMarkOff = New Ctl_ColorRadio()
    Me.lblInput = New System.Windows.Forms.Label()
    Me.lblInputNm = New System.Windows.Forms.Label()
    Me.txtInpman = New Ctl_GcCdBox(Me.components)
    Me.Panel1 = New System.Windows.Forms.Panel()
    Me.btnOk = New System.Windows.Forms.Button()
    Me.btnCancel = New System.Windows.Forms.Button()
    Me.grpJoken1.SuspendLayout()
    Me.Panel2.SuspendLayout()
    Me.Panel4.SuspendLayout()
    Me.Panel3.SuspendLayout()
    Me.grpJoken2.SuspendLayout()
    Me.pnlMark.SuspendLayout()
    Me.Panel1.SuspendLayout()
    CType(Me.txtJyuNoFr, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtJyuNoTo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtTokskNm, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtNounyuCd, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtNounyuNm, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtJigyouCd, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtTantoCd, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtTekiyo, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtHinNm, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtKenmei, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).BeginInit()
    '
    'grpJoken1
    '
    Me.grpJoken1.Controls.Add(Me.Label6)
    Me.grpJoken1.Controls.Add(Me.Label7)
    Me.grpJoken1.Controls.Add(Me.Panel2)
    Me.grpJoken1.Controls.Add(Me.Label21)
    Me.grpJoken1.Controls.Add(Me.Panel4)
    Me.grpJoken1.Controls.Add(Me.Label8)
    Me.grpJoken1.Controls.Add(Me.Panel3)
    Me.grpJoken1.Location = New System.Drawing.Point(7, 7)
    Me.grpJoken1.Name = "grpJoken1"
    Me.grpJoken1.Size = New System.Drawing.Size(725, 90)
    Me.grpJoken1.TabIndex = 0
    Me.grpJoken1.TabStop = False
    Me.grpJoken1.Text = "共有設定"
    '
    'Label6
    '
    Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.Label6.ForeColor = System.Drawing.Color.Black
    Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.Label6.Location = New System.Drawing.Point(10, 18)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(259, 19)
    Me.Label6.Text = "小数点以下が全て0の場合の印字方法"
    '
    'Label7
    '
    Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.Label7.ForeColor = System.Drawing.Color.Black
    Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.Label7.Location = New System.Drawing.Point(273, 18)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(84, 19)
    Me.Label7.Text = "員数"
    '
    'Panel2
    '
    Me.Panel2.Controls.Add(Me.radSurDecInjiZero)
    Me.Panel2.Controls.Add(Me.radSurDecInjiSpace)
    Me.Panel2.Controls.Add(Me.radSurDecInjiNasi)
    Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.Panel2.Location = New System.Drawing.Point(358, 18)
    Me.Panel2.Name = "Panel2"
    Me.Panel2.Size = New System.Drawing.Size(278, 19)
    Me.Panel2.TabIndex = 1
    '
    'radSurDecInjiZero
    '
    Me.radSurDecInjiZero.Location = New System.Drawing.Point(6, 0)
    Me.radSurDecInjiZero.Name = "radSurDecInjiZero"
    Me.radSurDecInjiZero.Size = New System.Drawing.Size(80, 17)
    Me.radSurDecInjiZero.TabIndex = 2
    Me.radSurDecInjiZero.TabStop = True
    Me.radSurDecInjiZero.Text = "0を印字"
    Me.radSurDecInjiZero.UseVisualStyleBackColor = True
    '
    'radSurDecInjiSpace
    '
    Me.radSurDecInjiSpace.Location = New System.Drawing.Point(86, 0)
    Me.radSurDecInjiSpace.Name = "radSurDecInjiSpace"
    Me.radSurDecInjiSpace.Size = New System.Drawing.Size(95, 17)
    Me.radSurDecInjiSpace.TabIndex = 3
    Me.radSurDecInjiSpace.TabStop = True
    Me.radSurDecInjiSpace.Text = "ｽﾍﾟｰｽ埋め"
    Me.radSurDecInjiSpace.UseVisualStyleBackColor = True
    '
    'radSurDecInjiNasi
    '
    Me.radSurDecInjiNasi.Location = New System.Drawing.Point(185, 0)
    Me.radSurDecInjiNasi.Name = "radSurDecInjiNasi"
    Me.radSurDecInjiNasi.Size = New System.Drawing.Size(80, 17)
    Me.radSurDecInjiNasi.TabIndex = 4
    Me.radSurDecInjiNasi.TabStop = True
    Me.radSurDecInjiNasi.Text = "右詰"
    Me.radSurDecInjiNasi.UseVisualStyleBackColor = True
    '
    'Label21
    '
    Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.Label21.ForeColor = System.Drawing.Color.Black
    Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.Label21.Location = New System.Drawing.Point(273, 40)
    Me.Label21.Name = "Label21"
    Me.Label21.Size = New System.Drawing.Size(84, 19)
    Me.Label21.Text = "重量"
    '
    'Panel4
    '
    Me.Panel4.Controls.Add(Me.radJurDecInjiZero)
    Me.Panel4.Controls.Add(Me.radJurDecInjiSpace)
    Me.Panel4.Controls.Add(Me.radJurDecInjiNasi)
    Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.Panel4.Location = New System.Drawing.Point(358, 40)
    Me.Panel4.Name = "Panel4"
    Me.Panel4.Size = New System.Drawing.Size(278, 19)
    Me.Panel4.TabIndex = 5
    '
    'radJurDecInjiZero
    '
    Me.radJurDecInjiZero.Location = New System.Drawing.Point(6, 0)
    Me.radJurDecInjiZero.Name = "radJurDecInjiZero"
    Me.radJurDecInjiZero.Size = New System.Drawing.Size(80, 17)
    Me.radJurDecInjiZero.TabIndex = 6
    Me.radJurDecInjiZero.TabStop = True
    Me.radJurDecInjiZero.Text = "0を印字"
    Me.radJurDecInjiZero.UseVisualStyleBackColor = True
    '
    'radJurDecInjiSpace
    '
    Me.radJurDecInjiSpace.Location = New System.Drawing.Point(86, 0)
    Me.radJurDecInjiSpace.Name = "radJurDecInjiSpace"
    Me.radJurDecInjiSpace.Size = New System.Drawing.Size(95, 17)
    Me.radJurDecInjiSpace.TabIndex = 7
    Me.radJurDecInjiSpace.TabStop = True
    Me.radJurDecInjiSpace.Text = "ｽﾍﾟｰｽ埋め"
    Me.radJurDecInjiSpace.UseVisualStyleBackColor = True
    '
    'radJurDecInjiNasi
    '
    Me.radJurDecInjiNasi.Location = New System.Drawing.Point(185, 0)
    Me.radJurDecInjiNasi.Name = "radJurDecInjiNasi"
    Me.radJurDecInjiNasi.Size = New System.Drawing.Size(80, 17)
    Me.radJurDecInjiNasi.TabIndex = 8
    Me.radJurDecInjiNasi.TabStop = True
    Me.radJurDecInjiNasi.Text = "右詰"
    Me.radJurDecInjiNasi.UseVisualStyleBackColor = True
    '
    'Label8
    '
    Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.Label8.ForeColor = System.Drawing.Color.Black
    Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.Label8.Location = New System.Drawing.Point(273, 62)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(84, 19)
    Me.Label8.Text = "寸法・長さ"
    '
    'Panel3
    '
    Me.Panel3.Controls.Add(Me.radSunpouDecInjiZero)
    Me.Panel3.Controls.Add(Me.radSunpouDecInjiSpace)
    Me.Panel3.Controls.Add(Me.radSunpouDecInjiNasi)
    Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.Panel3.Location = New System.Drawing.Point(358, 62)
    Me.Panel3.Name = "Panel3"
    Me.Panel3.Size = New System.Drawing.Size(278, 19)
    Me.Panel3.TabIndex = 9
    '
    'radSunpouDecInjiZero
    '
    Me.radSunpouDecInjiZero.Location = New System.Drawing.Point(6, 0)
    Me.radSunpouDecInjiZero.Name = "radSunpouDecInjiZero"
    Me.radSunpouDecInjiZero.Size = New System.Drawing.Size(80, 17)
    Me.radSunpouDecInjiZero.TabIndex = 10
    Me.radSunpouDecInjiZero.TabStop = True
    Me.radSunpouDecInjiZero.Text = "0を印字"
    Me.radSunpouDecInjiZero.UseVisualStyleBackColor = True
    '
    'radSunpouDecInjiSpace
    '
    Me.radSunpouDecInjiSpace.Location = New System.Drawing.Point(86, 0)
    Me.radSunpouDecInjiSpace.Name = "radSunpouDecInjiSpace"
    Me.radSunpouDecInjiSpace.Size = New System.Drawing.Size(95, 17)
    Me.radSunpouDecInjiSpace.TabIndex = 11
    Me.radSunpouDecInjiSpace.TabStop = True
    Me.radSunpouDecInjiSpace.Text = "ｽﾍﾟｰｽ埋め"
    Me.radSunpouDecInjiSpace.UseVisualStyleBackColor = True
    '
    'radSunpouDecInjiNasi
    '
    Me.radSunpouDecInjiNasi.Location = New System.Drawing.Point(185, 0)
    Me.radSunpouDecInjiNasi.Name = "radSunpouDecInjiNasi"
    Me.radSunpouDecInjiNasi.Size = New System.Drawing.Size(80, 17)
    Me.radSunpouDecInjiNasi.TabIndex = 12
    Me.radSunpouDecInjiNasi.TabStop = True
    Me.radSunpouDecInjiNasi.Text = "右詰"
    Me.radSunpouDecInjiNasi.UseVisualStyleBackColor = True
    '
    'grpJoken2
    '
    Me.grpJoken2.Controls.Add(Me.lblJyuNo)
    Me.grpJoken2.Controls.Add(Me.txtJyuNoFr)
    Me.grpJoken2.Controls.Add(Me.lblNoUsed01)
    Me.grpJoken2.Controls.Add(Me.txtJyuNoTo)
    Me.grpJoken2.Controls.Add(Me.lblTokskNm)
    Me.grpJoken2.Controls.Add(Me.txtTokskNm)
    Me.grpJoken2.Controls.Add(Me.lblNoUsed02)
    Me.grpJoken2.Controls.Add(Me.lblNounyu)
    Me.grpJoken2.Controls.Add(Me.lblNounyuNm)
    Me.grpJoken2.Controls.Add(Me.txtNounyuCd)
    Me.grpJoken2.Controls.Add(Me.lblNounyuNmLike)
    Me.grpJoken2.Controls.Add(Me.txtNounyuNm)
    Me.grpJoken2.Controls.Add(Me.lblNoUsed03)
    Me.grpJoken2.Controls.Add(Me.lblJigyou)
    Me.grpJoken2.Controls.Add(Me.lblJigyouNm)
    Me.grpJoken2.Controls.Add(Me.txtJigyouCd)
    Me.grpJoken2.Controls.Add(Me.lblBuka)
    Me.grpJoken2.Controls.Add(Me.lblBukaNm)
    Me.grpJoken2.Controls.Add(Me.txtBukaCd)
    Me.grpJoken2.Controls.Add(Me.lblTanto)
    Me.grpJoken2.Controls.Add(Me.lblTantoNm)
    Me.grpJoken2.Controls.Add(Me.txtTantoCd)
    Me.grpJoken2.Controls.Add(Me.lblTekiyo)
    Me.grpJoken2.Controls.Add(Me.txtTekiyo)
    Me.grpJoken2.Controls.Add(Me.lblNoUsed04)
    Me.grpJoken2.Controls.Add(Me.lblHinNm)
    Me.grpJoken2.Controls.Add(Me.txtHinNm)
    Me.grpJoken2.Controls.Add(Me.lblNoUsed05)
    Me.grpJoken2.Controls.Add(Me.lblKenmei)
    Me.grpJoken2.Controls.Add(Me.txtKenmei)
    Me.grpJoken2.Controls.Add(Me.lblNoUsed06)
    Me.grpJoken2.Controls.Add(Me.lblBiko)
    Me.grpJoken2.Controls.Add(Me.txtBikou)
    Me.grpJoken2.Controls.Add(Me.lblNoUsed07)
    Me.grpJoken2.Controls.Add(Me.lblMark)
    Me.grpJoken2.Controls.Add(Me.pnlMark)
    Me.grpJoken2.Controls.Add(Me.lblInput)
    Me.grpJoken2.Controls.Add(Me.lblInputNm)
    Me.grpJoken2.Controls.Add(Me.txtInpman)
    Me.grpJoken2.Location = New System.Drawing.Point(7, 103)
    Me.grpJoken2.Name = "grpJoken2"
    Me.grpJoken2.Size = New System.Drawing.Size(725, 312)
    Me.grpJoken2.TabIndex = 13
    Me.grpJoken2.TabStop = False
    Me.grpJoken2.Text = "都度指定"
    '
    'lblJyuNo
    '
    Me.lblJyuNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblJyuNo.ForeColor = System.Drawing.Color.Black
    Me.lblJyuNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.lblJyuNo.Location = New System.Drawing.Point(10, 20)
    Me.lblJyuNo.Name = "lblJyuNo"
    Me.lblJyuNo.Size = New System.Drawing.Size(84, 19)
    Me.lblJyuNo.Text = "受注No"
    '
    'txtJyuNoFr
    '
    Me.txtJyuNoFr.Format = "9"
    Me.txtJyuNoFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
    Me.txtJyuNoFr.HighlightText = True
    Me.txtJyuNoFr.ImeMode = System.Windows.Forms.ImeMode.Off
    Me.txtJyuNoFr.Location = New System.Drawing.Point(96, 20)
    Me.txtJyuNoFr.MaxLength = 9
    Me.txtJyuNoFr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
    Me.txtJyuNoFr.Name = "txtJyuNoFr"
    Me.txtJyuNoFr.Size = New System.Drawing.Size(80, 19)
    Me.txtJyuNoFr.TabIndex = 14
    Me.txtJyuNoFr.Text = ""
    '
    'lblNoUsed01
    '
    Me.lblNoUsed01.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.lblNoUsed01.Location = New System.Drawing.Point(180, 20)
    Me.lblNoUsed01.Name = "lblNoUsed01"
    Me.lblNoUsed01.Size = New System.Drawing.Size(20, 19)
    Me.lblNoUsed01.Text = "～"
    '
    'txtJyuNoTo
    '
    Me.txtJyuNoTo.Format = "9"
    Me.txtJyuNoTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
    Me.txtJyuNoTo.HighlightText = True
    Me.txtJyuNoTo.ImeMode = System.Windows.Forms.ImeMode.Off
    Me.txtJyuNoTo.Location = New System.Drawing.Point(202, 20)
    Me.txtJyuNoTo.MaxLength = 9
    Me.txtJyuNoTo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
    Me.txtJyuNoTo.Name = "txtJyuNoTo"
    Me.txtJyuNoTo.Size = New System.Drawing.Size(80, 19)
    Me.txtJyuNoTo.TabIndex = 15
    Me.txtJyuNoTo.Text = ""
    '
    'lblTokskNm
    '
    Me.lblTokskNm.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblTokskNm.ForeColor = System.Drawing.Color.Black
    Me.lblTokskNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.lblTokskNm.Location = New System.Drawing.Point(10, 42)
    Me.lblTokskNm.Name = "lblTokskNm"
    Me.lblTokskNm.Size = New System.Drawing.Size(84, 19)
    Me.lblTokskNm.Text = "得意先名"
    '
    'txtTokskNm
    '
    Me.txtTokskNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.txtTokskNm.HighlightText = True
    Me.txtTokskNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
    Me.txtTokskNm.Location = New System.Drawing.Point(96, 42)
    Me.txtTokskNm.MaxLength = 30
    Me.txtTokskNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
    Me.txtTokskNm.Name = "txtTokskNm"
    Me.txtTokskNm.Size = New System.Drawing.Size(250, 19)
    Me.txtTokskNm.TabIndex = 16
    Me.txtTokskNm.Text = ""
    '
    'lblNoUsed02
    '
    Me.lblNoUsed02.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.lblNoUsed02.Location = New System.Drawing.Point(350, 42)
    Me.lblNoUsed02.Name = "lblNoUsed02"
    Me.lblNoUsed02.Size = New System.Drawing.Size(60, 19)
    Me.lblNoUsed02.Text = "を含む"
    '
    'lblNounyu
    '
    Me.lblNounyu.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblNounyu.ForeColor = System.Drawing.Color.Black
    Me.lblNounyu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.lblNounyu.Location = New System.Drawing.Point(10, 64)
    Me.lblNounyu.Name = "lblNounyu"
    Me.lblNounyu.Size = New System.Drawing.Size(84, 19)
    Me.lblNounyu.Text = "納入先"
    '
    'lblNounyuNm
    '
    Me.lblNounyuNm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblNounyuNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.lblNounyuNm.Location = New System.Drawing.Point(230, 64)
    Me.lblNounyuNm.Name = "lblNounyuNm"
    Me.lblNounyuNm.Size = New System.Drawing.Size(250, 19)
    '
    'txtNounyuCd
    '
    Me.txtNounyuCd.Format = "Aa9#"
    Me.txtNounyuCd.HighlightText = True
    Me.txtNounyuCd.ImeMode = System.Windows.Forms.ImeMode.Disable
    Me.txtNounyuCd.Location = New System.Drawing.Point(96, 64)
    Me.txtNounyuCd.MaxLength = 14
    Me.txtNounyuCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
    Me.txtNounyuCd.Name = "txtNounyuCd"
    Me.txtNounyuCd.orgInvalidCdClear = True
    Me.txtNounyuCd.orgLabelRm = Me.lblNounyuNm
    Me.txtNounyuCd.orgNeedKeyDownSansyo = True
    Me.txtNounyuCd.orgNeedValidCheck = True
    Me.txtNounyuCd.orgNeedZaikoYou = False
    Me.txtNounyuCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
    Me.txtNounyuCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Nounyu
    Me.txtNounyuCd.Size = New System.Drawing.Size(130, 19)
    Me.txtNounyuCd.TabIndex = 17
    Me.txtNounyuCd.Text = ""
    '
    'lblNounyuNmLike
    '
    Me.lblNounyuNmLike.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblNounyuNmLike.ForeColor = System.Drawing.Color.Black
    Me.lblNounyuNmLike.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.lblNounyuNmLike.Location = New System.Drawing.Point(10, 86)
    Me.lblNounyuNmLike.Name = "lblNounyuNmLike"
    Me.lblNounyuNmLike.Size = New System.Drawing.Size(84, 19)
    Me.lblNounyuNmLike.Text = "納入先名"
    '
    'txtNounyuNm
    '
    Me.txtNounyuNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.txtNounyuNm.HighlightText = True
    Me.txtNounyuNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
    Me.txtNounyuNm.Location = New System.Drawing.Point(96, 86)
    Me.txtNounyuNm.MaxLength = 30
    Me.txtNounyuNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
    Me.txtNounyuNm.Name = "txtNounyuNm"
    Me.txtNounyuNm.Size = New System.Drawing.Size(250, 19)
    Me.txtNounyuNm.TabIndex = 18
    Me.txtNounyuNm.Text = ""
    '
    'lblNoUsed03
    '
    Me.lblNoUsed03.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.lblNoUsed03.Location = New System.Drawing.Point(350, 86)
    Me.lblNoUsed03.Name = "lblNoUsed03"
    Me.lblNoUsed03.Size = New System.Drawing.Size(60, 19)
    Me.lblNoUsed03.Text = "を含む"
    '
    'lblJigyou
    '
    Me.lblJigyou.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblJigyou.ForeColor = System.Drawing.Color.Black
    Me.lblJigyou.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.lblJigyou.Location = New System.Drawing.Point(10, 108)
    Me.lblJigyou.Name = "lblJigyou"
    Me.lblJigyou.Size = New System.Drawing.Size(84, 19)
    Me.lblJigyou.Text = "事業所"
    '
    'lblJigyouNm
    '
    Me.lblJigyouNm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblJigyouNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.lblJigyouNm.Location = New System.Drawing.Point(140, 108)
    Me.lblJigyouNm.Name = "lblJigyouNm"
    Me.lblJigyouNm.Size = New System.Drawing.Size(200, 19)
    '
    'txtJigyouCd
    '
    Me.txtJigyouCd.Format = "Aa9#"
    Me.txtJigyouCd.HighlightText = True
    Me.txtJigyouCd.ImeMode = System.Windows.Forms.ImeMode.Disable
    Me.txtJigyouCd.Location = New System.Drawing.Point(96, 108)
    Me.txtJigyouCd.MaxLength = 2
    Me.txtJigyouCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
    Me.txtJigyouCd.Name = "txtJigyouCd"
    Me.txtJigyouCd.orgInvalidCdClear = True
    Me.txtJigyouCd.orgLabelRm = Me.lblJigyouNm
    Me.txtJigyouCd.orgNeedKeyDownSansyo = True
    Me.txtJigyouCd.orgNeedValidCheck = True
    Me.txtJigyouCd.orgNeedZaikoYou = False
    Me.txtJigyouCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
    Me.txtJigyouCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Jigyou
    Me.txtJigyouCd.Size = New System.Drawing.Size(40, 19)
    Me.txtJigyouCd.TabIndex = 19
    Me.txtJigyouCd.Text = ""
    '
    'lblBuka
    '
    Me.lblBuka.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblBuka.ForeColor = System.Drawing.Color.Black
    Me.lblBuka.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.lblBuka.Location = New System.Drawing.Point(10, 130)
    Me.lblBuka.Name = "lblBuka"
    Me.lblBuka.Size = New System.Drawing.Size(84, 19)
    Me.lblBuka.Text = "部課"
    '
    'lblBukaNm
    '
    Me.lblBukaNm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblBukaNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.lblBukaNm.Location = New System.Drawing.Point(140, 130)
    Me.lblBukaNm.Name = "lblBukaNm"
    Me.lblBukaNm.Size = New System.Drawing.Size(200, 19)
    '
    'txtBukaCd
    '
    Me.txtBukaCd.Format = "Aa9#"
    Me.txtBukaCd.HighlightText = True
    Me.txtBukaCd.ImeMode = System.Windows.Forms.ImeMode.Disable
    Me.txtBukaCd.Location = New System.Drawing.Point(96, 130)
    Me.txtBukaCd.MaxLength = 4
    Me.txtBukaCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
    Me.txtBukaCd.Name = "txtBukaCd"
    Me.txtBukaCd.orgInvalidCdClear = True
    Me.txtBukaCd.orgLabelRm = Me.lblBukaNm
    Me.txtBukaCd.orgNeedKeyDownSansyo = True
    Me.txtBukaCd.orgNeedValidCheck = True
    Me.txtBukaCd.orgNeedZaikoYou = False
    Me.txtBukaCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
    Me.txtBukaCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Buka
    Me.txtBukaCd.Size = New System.Drawing.Size(40, 19)
    Me.txtBukaCd.TabIndex = 20
    Me.txtBukaCd.Text = ""
    '
    'lblTanto
    '
    Me.lblTanto.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblTanto.ForeColor = System.Drawing.Color.Black
    Me.lblTanto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.lblTanto.Location = New System.Drawing.Point(10, 152)
    Me.lblTanto.Name = "lblTanto"
    Me.lblTanto.Size = New System.Drawing.Size(84, 19)
    Me.lblTanto.Text = "担当者"
    '
    'lblTantoNm
    '
    Me.lblTantoNm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblTantoNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.lblTantoNm.Location = New System.Drawing.Point(140, 152)
    Me.lblTantoNm.Name = "lblTantoNm"
    Me.lblTantoNm.Size = New System.Drawing.Size(200, 19)
    '
    'txtTantoCd
    '
    Me.txtTantoCd.Format = "Aa9#"
    Me.txtTantoCd.HighlightText = True
    Me.txtTantoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
    Me.txtTantoCd.Location = New System.Drawing.Point(96, 152)
    Me.txtTantoCd.MaxLength = 4
    Me.txtTantoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
    Me.txtTantoCd.Name = "txtTantoCd"
    Me.txtTantoCd.orgInvalidCdClear = True
    Me.txtTantoCd.orgLabelRm = Me.lblTantoNm
    Me.txtTantoCd.orgNeedKeyDownSansyo = True
    Me.txtTantoCd.orgNeedValidCheck = True
    Me.txtTantoCd.orgNeedZaikoYou = False
    Me.txtTantoCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
    Me.txtTantoCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
    Me.txtTantoCd.Size = New System.Drawing.Size(40, 19)
    Me.txtTantoCd.TabIndex = 21
    Me.txtTantoCd.Text = ""
    '
    'lblTekiyo
    '
    Me.lblTekiyo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblTekiyo.ForeColor = System.Drawing.Color.Black
    Me.lblTekiyo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.lblTekiyo.Location = New System.Drawing.Point(10, 174)
    Me.lblTekiyo.Name = "lblTekiyo"
    Me.lblTekiyo.Size = New System.Drawing.Size(84, 19)
    Me.lblTekiyo.Text = "摘要"
    '
    'txtTekiyo
    '
    Me.txtTekiyo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.txtTekiyo.HighlightText = True
    Me.txtTekiyo.ImeMode = System.Windows.Forms.ImeMode.Hiragana
    Me.txtTekiyo.Location = New System.Drawing.Point(96, 174)
    Me.txtTekiyo.MaxLength = 20
    Me.txtTekiyo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
    Me.txtTekiyo.Name = "txtTekiyo"
    Me.txtTekiyo.Size = New System.Drawing.Size(250, 19)
    Me.txtTekiyo.TabIndex = 22
    Me.txtTekiyo.Text = ""
    '
    'lblNoUsed04
    '
    Me.lblNoUsed04.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.lblNoUsed04.Location = New System.Drawing.Point(350, 174)
    Me.lblNoUsed04.Name = "lblNoUsed04"
    Me.lblNoUsed04.Size = New System.Drawing.Size(60, 19)
    Me.lblNoUsed04.Text = "を含む"
    '
    'lblHinNm
    '
    Me.lblHinNm.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblHinNm.ForeColor = System.Drawing.Color.Black
    Me.lblHinNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.lblHinNm.Location = New System.Drawing.Point(10, 196)
    Me.lblHinNm.Name = "lblHinNm"
    Me.lblHinNm.Size = New System.Drawing.Size(84, 19)
    Me.lblHinNm.Text = "商品名"
    '
    'txtHinNm
    '
    Me.txtHinNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.txtHinNm.HighlightText = True
    Me.txtHinNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
    Me.txtHinNm.Location = New System.Drawing.Point(96, 196)
    Me.txtHinNm.MaxLength = 40
    Me.txtHinNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
    Me.txtHinNm.Name = "txtHinNm"
    Me.txtHinNm.Size = New System.Drawing.Size(250, 19)
    Me.txtHinNm.TabIndex = 23
    Me.txtHinNm.Text = ""
    '
    'lblNoUsed05
    '
    Me.lblNoUsed05.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.lblNoUsed05.Location = New System.Drawing.Point(350, 196)
    Me.lblNoUsed05.Name = "lblNoUsed05"
    Me.lblNoUsed05.Size = New System.Drawing.Size(60, 19)
    Me.lblNoUsed05.Text = "を含む"
    '
    'lblKenmei
    '
    Me.lblKenmei.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblKenmei.ForeColor = System.Drawing.Color.Black
    Me.lblKenmei.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.lblKenmei.Location = New System.Drawing.Point(10, 218)
    Me.lblKenmei.Name = "lblKenmei"
    Me.lblKenmei.Size = New System.Drawing.Size(84, 19)
    Me.lblKenmei.Text = "件名"
    '
    'txtKenmei
    '
    Me.txtKenmei.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.txtKenmei.HighlightText = True
    Me.txtKenmei.ImeMode = System.Windows.Forms.ImeMode.Hiragana
    Me.txtKenmei.Location = New System.Drawing.Point(96, 218)
    Me.txtKenmei.MaxLength = 40
    Me.txtKenmei.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
    Me.txtKenmei.Name = "txtKenmei"
    Me.txtKenmei.Size = New System.Drawing.Size(250, 19)
    Me.txtKenmei.TabIndex = 24
    Me.txtKenmei.Text = ""
    '
    'lblNoUsed06
    '
    Me.lblNoUsed06.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.lblNoUsed06.Location = New System.Drawing.Point(350, 218)
    Me.lblNoUsed06.Name = "lblNoUsed06"
    Me.lblNoUsed06.Size = New System.Drawing.Size(60, 19)
    Me.lblNoUsed06.Text = "を含む"
    '
    'lblBiko
    '
    Me.lblBiko.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblBiko.ForeColor = System.Drawing.Color.Black
    Me.lblBiko.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.lblBiko.Location = New System.Drawing.Point(10, 240)
    Me.lblBiko.Name = "lblBiko"
    Me.lblBiko.Size = New System.Drawing.Size(84, 19)
    Me.lblBiko.Text = "備考"
    '
    'txtBikou
    '
    Me.txtBikou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.txtBikou.HighlightText = True
    Me.txtBikou.ImeMode = System.Windows.Forms.ImeMode.Hiragana
    Me.txtBikou.Location = New System.Drawing.Point(96, 240)
    Me.txtBikou.MaxLength = 40
    Me.txtBikou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
    Me.txtBikou.Name = "txtBikou"
    Me.txtBikou.Size = New System.Drawing.Size(250, 19)
    Me.txtBikou.TabIndex = 25
    Me.txtBikou.Text = ""
    '
    'lblNoUsed07
    '
    Me.lblNoUsed07.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.lblNoUsed07.Location = New System.Drawing.Point(350, 240)
    Me.lblNoUsed07.Name = "lblNoUsed07"
    Me.lblNoUsed07.Size = New System.Drawing.Size(60, 19)
    Me.lblNoUsed07.Text = "を含む"
    '
    'lblMark
    '
    Me.lblMark.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblMark.ForeColor = System.Drawing.Color.Black
    Me.lblMark.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.lblMark.Location = New System.Drawing.Point(10, 262)
    Me.lblMark.Name = "lblMark"
    Me.lblMark.Size = New System.Drawing.Size(84, 19)
    Me.lblMark.Text = "マーク"
    '
    'pnlMark
    '
    Me.pnlMark.Controls.Add(Me.radMarkAll)
    Me.pnlMark.Controls.Add(Me.radMarkOn)
    Me.pnlMark.Controls.Add(Me.radMarkOff)
    Me.pnlMark.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.pnlMark.Location = New System.Drawing.Point(96, 262)
    Me.pnlMark.Name = "pnlMark"
    Me.pnlMark.Size = New System.Drawing.Size(250, 19)
    Me.pnlMark.TabIndex = 26
    '
    'radMarkAll
    '
    Me.radMarkAll.Location = New System.Drawing.Point(6, 0)
    Me.radMarkAll.Name = "radMarkAll"
    Me.radMarkAll.Size = New System.Drawing.Size(70, 17)
    Me.radMarkAll.TabIndex = 27
    Me.radMarkAll.TabStop = True
    Me.radMarkAll.Text = "全て"
    Me.radMarkAll.UseVisualStyleBackColor = True
    '
    'radMarkOn
    '
    Me.radMarkOn.Location = New System.Drawing.Point(86, 0)
    Me.radMarkOn.Name = "radMarkOn"
    Me.radMarkOn.Size = New System.Drawing.Size(70, 17)
    Me.radMarkOn.TabIndex = 28
    Me.radMarkOn.TabStop = True
    Me.radMarkOn.Text = "有り"
    Me.radMarkOn.UseVisualStyleBackColor = True
    '
    'radMarkOff
    '
    Me.radMarkOff.Location = New System.Drawing.Point(166, 0)
    Me.radMarkOff.Name = "radMarkOff"
    Me.radMarkOff.Size = New System.Drawing.Size(70, 17)
    Me.radMarkOff.TabIndex = 29
    Me.radMarkOff.TabStop = True
    Me.radMarkOff.Text = "無し"
    Me.radMarkOff.UseVisualStyleBackColor = True
    '
    'lblInput
    '
    Me.lblInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
    Me.lblInput.ForeColor = System.Drawing.Color.Black
    Me.lblInput.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.lblInput.Location = New System.Drawing.Point(10, 284)
    Me.lblInput.Name = "lblInput"
    Me.lblInput.Size = New System.Drawing.Size(84, 19)
    Me.lblInput.Text = "入力者"
    '
    'lblInputNm
    '
    Me.lblInputNm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblInputNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.lblInputNm.Location = New System.Drawing.Point(140, 284)
    Me.lblInputNm.Name = "lblInputNm"
    Me.lblInputNm.Size = New System.Drawing.Size(200, 19)
    '
    'txtInpman
    '
    Me.txtInpman.Format = "Aa9#"
    Me.txtInpman.HighlightText = True
    Me.txtInpman.ImeMode = System.Windows.Forms.ImeMode.Disable
    Me.txtInpman.Location = New System.Drawing.Point(96, 284)
    Me.txtInpman.MaxLength = 4
    Me.txtInpman.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.[Char]
    Me.txtInpman.Name = "txtInpman"
    Me.txtInpman.orgInvalidCdClear = True
    Me.txtInpman.orgLabelRm = Me.lblInputNm
    Me.txtInpman.orgNeedKeyDownSansyo = True
    Me.txtInpman.orgNeedValidCheck = True
    Me.txtInpman.orgNeedZaikoYou = False
    Me.txtInpman.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
    Me.txtInpman.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
    Me.txtInpman.Size = New System.Drawing.Size(40, 19)
    Me.txtInpman.TabIndex = 30
    Me.txtInpman.Text = ""
    '
    'Panel1
    '
    Me.Panel1.Controls.Add(Me.btnOk)
    Me.Panel1.Controls.Add(Me.btnCancel)
    Me.Panel1.Location = New System.Drawing.Point(7, 421)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(725, 30)
    Me.Panel1.TabIndex = 31
    '
    'btnOk
    '
    Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
    Me.btnOk.ForeColor = System.Drawing.Color.White
    Me.btnOk.Location = New System.Drawing.Point(516, 2)
    Me.btnOk.Name = "btnOk"
    Me.btnOk.Size = New System.Drawing.Size(100, 27)
    Me.btnOk.TabIndex = 32
    Me.btnOk.Text = "OK(F5)"
    Me.btnOk.UseVisualStyleBackColor = False
    '
    'btnCancel
    '
    Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
    Me.btnCancel.ForeColor = System.Drawing.Color.White
    Me.btnCancel.Location = New System.Drawing.Point(621, 2)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(100, 27)
    Me.btnCancel.TabIndex = 33
    Me.btnCancel.Text = "ｷｬﾝｾﾙ(Esc)"
    Me.btnCancel.UseVisualStyleBackColor = False
    '
    'FRM_DL03_002
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
    Me.ClientSize = New System.Drawing.Size(738, 456)
    Me.Controls.Add(Me.grpJoken1)
    Me.Controls.Add(Me.grpJoken2)
    Me.Controls.Add(Me.Panel1)
    Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.KeyPreview = True
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FRM_DL03_002"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "出荷ラベル　詳細設定"
    CType(Me.txtJyuNoFr, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtJyuNoTo, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtTokskNm, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtNounyuCd, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtNounyuNm, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtJigyouCd, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtTantoCd, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtTekiyo, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtHinNm, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtKenmei, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).EndInit()
    Me.grpJoken1.ResumeLayout(False)
    Me.Panel2.ResumeLayout(False)
    Me.Panel4.ResumeLayout(False)
    Me.Panel3.ResumeLayout(False)
    Me.grpJoken2.ResumeLayout(False)
    Me.pnlMark.ResumeLayout(False)
    Me.Panel1.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

  Friend WithEvents grpJoken1 As System.Windows.Forms.GroupBox
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents Panel2 As System.Windows.Forms.Panel
  Friend WithEvents radSurDecInjiZero As Ctl_ColorRadio
  Friend WithEvents radSurDecInjiSpace As Ctl_ColorRadio
  Friend WithEvents radSurDecInjiNasi As Ctl_ColorRadio
  Friend WithEvents Label21 As System.Windows.Forms.Label
  Friend WithEvents Panel4 As System.Windows.Forms.Panel
  Friend WithEvents radJurDecInjiZero As Ctl_ColorRadio
  Friend WithEvents radJurDecInjiSpace As Ctl_ColorRadio
  Friend WithEvents radJurDecInjiNasi As Ctl_ColorRadio
  Friend WithEvents Label8 As System.Windows.Forms.Label
  Friend WithEvents Panel3 As System.Windows.Forms.Panel
  Friend WithEvents radSunpouDecInjiZero As Ctl_ColorRadio
  Friend WithEvents radSunpouDecInjiSpace As Ctl_ColorRadio
  Friend WithEvents radSunpouDecInjiNasi As Ctl_ColorRadio
  Friend WithEvents grpJoken2 As System.Windows.Forms.GroupBox
  Friend WithEvents lblJyuNo As System.Windows.Forms.Label
  Friend WithEvents txtJyuNoFr As Ctl_GcColorText
  Friend WithEvents lblNoUsed01 As System.Windows.Forms.Label
  Friend WithEvents txtJyuNoTo As Ctl_GcColorText
  Friend WithEvents lblTokskNm As System.Windows.Forms.Label
  Friend WithEvents txtTokskNm As Ctl_GcColorText
  Friend WithEvents lblNoUsed02 As System.Windows.Forms.Label
  Friend WithEvents lblNounyu As System.Windows.Forms.Label
  Friend WithEvents lblNounyuNm As System.Windows.Forms.Label
  Friend WithEvents txtNounyuCd As Ctl_GcCdBox
  Friend WithEvents lblNounyuNmLike As System.Windows.Forms.Label
  Friend WithEvents txtNounyuNm As Ctl_GcColorText
  Friend WithEvents lblNoUsed03 As System.Windows.Forms.Label
  Friend WithEvents lblJigyou As System.Windows.Forms.Label
  Friend WithEvents lblJigyouNm As System.Windows.Forms.Label
  Friend WithEvents txtJigyouCd As Ctl_GcCdBox
  Friend WithEvents lblBuka As System.Windows.Forms.Label
  Friend WithEvents lblBukaNm As System.Windows.Forms.Label
  Friend WithEvents txtBukaCd As Ctl_GcCdBox
  Friend WithEvents lblTanto As System.Windows.Forms.Label
  Friend WithEvents lblTantoNm As System.Windows.Forms.Label
  Friend WithEvents txtTantoCd As Ctl_GcCdBox
  Friend WithEvents lblTekiyo As System.Windows.Forms.Label
  Friend WithEvents txtTekiyo As Ctl_GcColorText
  Friend WithEvents lblNoUsed04 As System.Windows.Forms.Label
  Friend WithEvents lblHinNm As System.Windows.Forms.Label
  Friend WithEvents txtHinNm As Ctl_GcColorText
  Friend WithEvents lblNoUsed05 As System.Windows.Forms.Label
  Friend WithEvents lblKenmei As System.Windows.Forms.Label
  Friend WithEvents txtKenmei As Ctl_GcColorText
  Friend WithEvents lblNoUsed06 As System.Windows.Forms.Label
  Friend WithEvents lblBiko As System.Windows.Forms.Label
  Friend WithEvents txtBikou As Ctl_GcColorText
  Friend WithEvents lblNoUsed07 As System.Windows.Forms.Label
  Friend WithEvents lblMark As System.Windows.Forms.Label
  Friend WithEvents pnlMark As System.Windows.Forms.Panel
  Friend WithEvents radMarkAll As Ctl_ColorRadio
  Friend WithEvents radMarkOn As Ctl_ColorRadio
  Friend WithEvents radMarkOff As Ctl_ColorRadio
  Friend WithEvents lblInput As System.Windows.Forms.Label
  Friend WithEvents lblInputNm As System.Windows.Forms.Label
  Friend WithEvents txtInpman As Ctl_GcCdBox
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents btnOk As System.Windows.Forms.Button
  Friend WithEvents btnCancel As System.Windows.Forms.Button
  Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
End Class
