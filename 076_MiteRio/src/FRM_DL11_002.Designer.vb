<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_DL11_002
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_DL11_002))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.grpJoken2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkPrintDenYmd = New MiteRio.Ctl_ColorCheck()
        Me.chkPrintKin = New MiteRio.Ctl_ColorCheck()
        Me.pnlMark = New System.Windows.Forms.Panel()
        Me.radoMarkOff = New MiteRio.Ctl_ColorRadio()
        Me.radMarkOn = New MiteRio.Ctl_ColorRadio()
        Me.radMarkAll = New MiteRio.Ctl_ColorRadio()
        Me.txtTantoCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblTantoNm = New System.Windows.Forms.Label()
        Me.txtJyuNoTo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtTekiyo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtNonyuCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblNonyuSakiNm = New System.Windows.Forms.Label()
        Me.txtHinCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblShohinNm = New System.Windows.Forms.Label()
        Me.lblInputNm = New System.Windows.Forms.Label()
        Me.txtTokskTno = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtJyuNoFr = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblTyuNo = New System.Windows.Forms.Label()
        Me.lblNonyuSaki = New System.Windows.Forms.Label()
        Me.txtBukaCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblBukaNm = New System.Windows.Forms.Label()
        Me.lblNoUsed05 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblKenMei = New System.Windows.Forms.Label()
        Me.lblTanto = New System.Windows.Forms.Label()
        Me.lblBuka = New System.Windows.Forms.Label()
        Me.txtKenmei = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtHinNm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblMark = New System.Windows.Forms.Label()
        Me.lblTekiyo = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblNonyuNm = New System.Windows.Forms.Label()
        Me.lblNoUsed06 = New System.Windows.Forms.Label()
        Me.lblNoUsed07 = New System.Windows.Forms.Label()
        Me.txtInpman = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblShohin = New System.Windows.Forms.Label()
        Me.txtBikou = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblHinNm = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblNoUsed08 = New System.Windows.Forms.Label()
        Me.txtTokskNm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblBiko = New System.Windows.Forms.Label()
        Me.txtNonyuNm = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblInput = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lblNoUsed04 = New System.Windows.Forms.Label()
        Me.grpJoken4 = New System.Windows.Forms.GroupBox()
        Me.chkInsatuOn_Seq = New MiteRio.Ctl_ColorCheck()
        Me.chkInsatuOn_Nouhin2 = New MiteRio.Ctl_ColorCheck()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.cboPrinterSeq = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.cboPrinterNouhin2 = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.chkInsatuOn_Hikae = New MiteRio.Ctl_ColorCheck()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.cboPrinterHikae = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.chkInsatuOn_Nouhin = New MiteRio.Ctl_ColorCheck()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.cboPrinterNouhin = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.chkInsatuOn_Nouhin3 = New MiteRio.Ctl_ColorCheck()
        Me.chkInsatuOn_Jyuryo2 = New MiteRio.Ctl_ColorCheck()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.cboPrinterNouhin3 = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.lblPrinterFormal = New System.Windows.Forms.Label()
        Me.cboPrinterJyuryo2 = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.grpJoken3 = New System.Windows.Forms.GroupBox()
        Me.chkSortTokskCd = New MiteRio.Ctl_ColorCheck()
        Me.chkSokudenPreviewOn = New MiteRio.Ctl_ColorCheck()
        Me.grpJoken1 = New System.Windows.Forms.GroupBox()
        Me.PanelKyoyu = New System.Windows.Forms.Panel()
        Me.chkWrOn_Nouhin3_Sd = New MiteRio.Ctl_ColorCheck()
        Me.chkWrOn_Jyuryo2_Sd = New MiteRio.Ctl_ColorCheck()
        Me.chkWrOn_Nouhin2_Sd = New MiteRio.Ctl_ColorCheck()
        Me.chkWrOn_Hikae_Sd = New MiteRio.Ctl_ColorCheck()
        Me.chkWrOn_Seq_Sd = New MiteRio.Ctl_ColorCheck()
        Me.chkWrOn_Nouhin_Sd = New MiteRio.Ctl_ColorCheck()
        Me.lblWebReport_Sd = New System.Windows.Forms.Label()
        Me.chkWrOn_Nouhin3 = New MiteRio.Ctl_ColorCheck()
        Me.chkWrOn_Jyuryo2 = New MiteRio.Ctl_ColorCheck()
        Me.chkWrOn_Nouhin2 = New MiteRio.Ctl_ColorCheck()
        Me.chkWrOn_Hikae = New MiteRio.Ctl_ColorCheck()
        Me.chkWrOn_Seq = New MiteRio.Ctl_ColorCheck()
        Me.chkWrOn_Nouhin = New MiteRio.Ctl_ColorCheck()
        Me.lblWebReport = New System.Windows.Forms.Label()
        Me.chkInjiTaxInvoiceNo = New MiteRio.Ctl_ColorCheck()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkInjiKubunKisai = New MiteRio.Ctl_ColorCheck()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.radJurDecInjiNasi = New MiteRio.Ctl_ColorRadio()
        Me.radJurDecInjiSpace = New MiteRio.Ctl_ColorRadio()
        Me.radJurDecInjiZero = New MiteRio.Ctl_ColorRadio()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.radSurDecInjiNasi = New MiteRio.Ctl_ColorRadio()
        Me.radSurDecInjiSpace = New MiteRio.Ctl_ColorRadio()
        Me.radSurDecInjiZero = New MiteRio.Ctl_ColorRadio()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.radTankaDecInjiNasi = New MiteRio.Ctl_ColorRadio()
        Me.radTankaDecInjiSpace = New MiteRio.Ctl_ColorRadio()
        Me.radTankaDecInjiZero = New MiteRio.Ctl_ColorRadio()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.btnKyouyu = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.grpJoken2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pnlMark.SuspendLayout()
        CType(Me.txtTantoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJyuNoTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTekiyo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNonyuCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskTno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJyuNoFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtKenmei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTokskNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNonyuNm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpJoken4.SuspendLayout()
        CType(Me.cboPrinterSeq, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPrinterNouhin2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPrinterHikae, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPrinterNouhin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPrinterNouhin3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPrinterJyuryo2, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.grpJoken2.Controls.Add(Me.GroupBox1)
        Me.grpJoken2.Controls.Add(Me.pnlMark)
        Me.grpJoken2.Controls.Add(Me.txtTantoCd)
        Me.grpJoken2.Controls.Add(Me.txtJyuNoTo)
        Me.grpJoken2.Controls.Add(Me.txtTekiyo)
        Me.grpJoken2.Controls.Add(Me.txtNonyuCd)
        Me.grpJoken2.Controls.Add(Me.txtHinCd)
        Me.grpJoken2.Controls.Add(Me.lblInputNm)
        Me.grpJoken2.Controls.Add(Me.txtTokskTno)
        Me.grpJoken2.Controls.Add(Me.txtJyuNoFr)
        Me.grpJoken2.Controls.Add(Me.lblTyuNo)
        Me.grpJoken2.Controls.Add(Me.lblNonyuSaki)
        Me.grpJoken2.Controls.Add(Me.txtBukaCd)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed05)
        Me.grpJoken2.Controls.Add(Me.lblShohinNm)
        Me.grpJoken2.Controls.Add(Me.Label4)
        Me.grpJoken2.Controls.Add(Me.lblKenMei)
        Me.grpJoken2.Controls.Add(Me.lblTanto)
        Me.grpJoken2.Controls.Add(Me.lblBuka)
        Me.grpJoken2.Controls.Add(Me.lblTantoNm)
        Me.grpJoken2.Controls.Add(Me.txtKenmei)
        Me.grpJoken2.Controls.Add(Me.txtHinNm)
        Me.grpJoken2.Controls.Add(Me.lblMark)
        Me.grpJoken2.Controls.Add(Me.lblTekiyo)
        Me.grpJoken2.Controls.Add(Me.Label6)
        Me.grpJoken2.Controls.Add(Me.lblNonyuNm)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed06)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed07)
        Me.grpJoken2.Controls.Add(Me.lblNonyuSakiNm)
        Me.grpJoken2.Controls.Add(Me.txtInpman)
        Me.grpJoken2.Controls.Add(Me.lblShohin)
        Me.grpJoken2.Controls.Add(Me.lblBukaNm)
        Me.grpJoken2.Controls.Add(Me.txtBikou)
        Me.grpJoken2.Controls.Add(Me.lblHinNm)
        Me.grpJoken2.Controls.Add(Me.Label1)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed08)
        Me.grpJoken2.Controls.Add(Me.txtTokskNm)
        Me.grpJoken2.Controls.Add(Me.lblBiko)
        Me.grpJoken2.Controls.Add(Me.txtNonyuNm)
        Me.grpJoken2.Controls.Add(Me.Label5)
        Me.grpJoken2.Controls.Add(Me.lblInput)
        Me.grpJoken2.Controls.Add(Me.Label21)
        Me.grpJoken2.Controls.Add(Me.lblNoUsed04)
        Me.grpJoken2.Location = New System.Drawing.Point(7, 164)
        Me.grpJoken2.Name = "grpJoken2"
        Me.grpJoken2.Size = New System.Drawing.Size(725, 263)
        Me.grpJoken2.TabIndex = 2
        Me.grpJoken2.TabStop = False
        Me.grpJoken2.Text = "都度指定"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkPrintDenYmd)
        Me.GroupBox1.Controls.Add(Me.chkPrintKin)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 217)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(705, 40)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "印字有無"
        '
        'chkPrintDenYmd
        '
        Me.chkPrintDenYmd.AutoSize = True
        Me.chkPrintDenYmd.Location = New System.Drawing.Point(16, 16)
        Me.chkPrintDenYmd.Name = "chkPrintDenYmd"
        Me.chkPrintDenYmd.Size = New System.Drawing.Size(138, 17)
        Me.chkPrintDenYmd.TabIndex = 0
        Me.chkPrintDenYmd.Text = "売上日を印字する"
        Me.chkPrintDenYmd.UseVisualStyleBackColor = True
        '
        'chkPrintKin
        '
        Me.chkPrintKin.AutoSize = True
        Me.chkPrintKin.Location = New System.Drawing.Point(168, 16)
        Me.chkPrintKin.Name = "chkPrintKin"
        Me.chkPrintKin.Size = New System.Drawing.Size(124, 17)
        Me.chkPrintKin.TabIndex = 1
        Me.chkPrintKin.Text = "金額を印字する"
        Me.chkPrintKin.UseVisualStyleBackColor = True
        '
        'pnlMark
        '
        Me.pnlMark.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMark.Controls.Add(Me.radoMarkOff)
        Me.pnlMark.Controls.Add(Me.radMarkOn)
        Me.pnlMark.Controls.Add(Me.radMarkAll)
        Me.pnlMark.Location = New System.Drawing.Point(421, 148)
        Me.pnlMark.Name = "pnlMark"
        Me.pnlMark.Size = New System.Drawing.Size(171, 19)
        Me.pnlMark.TabIndex = 13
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
        'txtTantoCd
        '
        Me.txtTantoCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtTantoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTantoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTantoCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtTantoCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTantoCd.Format = "Aa9#"
        Me.txtTantoCd.HighlightText = True
        Me.txtTantoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTantoCd.Location = New System.Drawing.Point(421, 60)
        Me.txtTantoCd.MaxLength = 4
        Me.txtTantoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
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
        Me.txtTantoCd.TabIndex = 6
        Me.txtTantoCd.Text = "XXXQ"
        '
        'lblTantoNm
        '
        Me.lblTantoNm.Location = New System.Drawing.Point(477, 60)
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
        Me.txtJyuNoTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtJyuNoTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJyuNoTo.DropDown.AllowDrop = False
        Me.txtJyuNoTo.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtJyuNoTo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtJyuNoTo.Format = "Aa9"
        Me.txtJyuNoTo.HighlightText = True
        Me.txtJyuNoTo.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtJyuNoTo.Location = New System.Drawing.Point(197, 16)
        Me.txtJyuNoTo.MaxLength = 9
        Me.txtJyuNoTo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtJyuNoTo.Name = "txtJyuNoTo"
        Me.txtJyuNoTo.Size = New System.Drawing.Size(77, 19)
        Me.txtJyuNoTo.TabIndex = 1
        Me.txtJyuNoTo.Text = "XXXXXXXXQ"
        '
        'txtTekiyo
        '
        Me.txtTekiyo.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtTekiyo.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtTekiyo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTekiyo.DropDown.AllowDrop = False
        Me.txtTekiyo.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtTekiyo.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTekiyo.HighlightText = True
        Me.txtTekiyo.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTekiyo.Location = New System.Drawing.Point(76, 82)
        Me.txtTekiyo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTekiyo.Name = "txtTekiyo"
        Me.txtTekiyo.Size = New System.Drawing.Size(151, 19)
        Me.txtTekiyo.TabIndex = 7
        Me.txtTekiyo.Text = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＱ"
        '
        'txtNonyuCd
        '
        Me.txtNonyuCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtNonyuCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtNonyuCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNonyuCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtNonyuCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtNonyuCd.Format = "Aa9#"
        Me.txtNonyuCd.HighlightText = True
        Me.txtNonyuCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtNonyuCd.Location = New System.Drawing.Point(76, 38)
        Me.txtNonyuCd.MaxLength = 14
        Me.txtNonyuCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtNonyuCd.Name = "txtNonyuCd"
        Me.txtNonyuCd.orgInvalidCdClear = False
        Me.txtNonyuCd.orgLabelNm1 = Nothing
        Me.txtNonyuCd.orgLabelNm2 = Nothing
        Me.txtNonyuCd.orgLabelRm = Me.lblNonyuSakiNm
        Me.txtNonyuCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtNonyuCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtNonyuCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtNonyuCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtNonyuCd.orgNeedKeyDownSansyo = True
        Me.txtNonyuCd.orgNeedValidCheck = True
        Me.txtNonyuCd.orgNeedZaikoYou = False
        Me.txtNonyuCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtNonyuCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Nounyu
        Me.txtNonyuCd.Size = New System.Drawing.Size(127, 19)
        Me.txtNonyuCd.TabIndex = 3
        Me.txtNonyuCd.Text = "XXXXXXXXXXXXXQ"
        '
        'lblNonyuSakiNm
        '
        Me.lblNonyuSakiNm.Location = New System.Drawing.Point(203, 38)
        Me.lblNonyuSakiNm.Name = "lblNonyuSakiNm"
        Me.lblNonyuSakiNm.Size = New System.Drawing.Size(147, 19)
        Me.lblNonyuSakiNm.TabIndex = 0
        Me.lblNonyuSakiNm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblNonyuSakiNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHinCd
        '
        Me.txtHinCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtHinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtHinCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtHinCd.Format = "Aa9#"
        Me.txtHinCd.HighlightText = True
        Me.txtHinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCd.Location = New System.Drawing.Point(76, 104)
        Me.txtHinCd.MaxLength = 20
        Me.txtHinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinCd.Name = "txtHinCd"
        Me.txtHinCd.orgInvalidCdClear = False
        Me.txtHinCd.orgLabelNm1 = Nothing
        Me.txtHinCd.orgLabelNm2 = Nothing
        Me.txtHinCd.orgLabelRm = Me.lblShohinNm
        Me.txtHinCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinCd.orgNeedKeyDownSansyo = True
        Me.txtHinCd.orgNeedValidCheck = True
        Me.txtHinCd.orgNeedZaikoYou = False
        Me.txtHinCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtHinCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCd.Size = New System.Drawing.Size(127, 19)
        Me.txtHinCd.TabIndex = 9
        Me.txtHinCd.Text = "XXXXXXXXXXXXXQ"
        '
        'lblShohinNm
        '
        Me.lblShohinNm.Location = New System.Drawing.Point(203, 104)
        Me.lblShohinNm.Name = "lblShohinNm"
        Me.lblShohinNm.Size = New System.Drawing.Size(147, 19)
        Me.lblShohinNm.TabIndex = 0
        Me.lblShohinNm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblShohinNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInputNm
        '
        Me.lblInputNm.Location = New System.Drawing.Point(132, 171)
        Me.lblInputNm.Name = "lblInputNm"
        Me.lblInputNm.Size = New System.Drawing.Size(77, 19)
        Me.lblInputNm.TabIndex = 0
        Me.lblInputNm.Text = "ＫＫＫＫＱ"
        Me.lblInputNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTokskTno
        '
        Me.txtTokskTno.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtTokskTno.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtTokskTno.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokskTno.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskTno.DropDown.AllowDrop = False
        Me.txtTokskTno.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtTokskTno.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTokskTno.HighlightText = True
        Me.txtTokskTno.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokskTno.Location = New System.Drawing.Point(421, 82)
        Me.txtTokskTno.MaxLength = 20
        Me.txtTokskTno.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskTno.Name = "txtTokskTno"
        Me.txtTokskTno.Size = New System.Drawing.Size(151, 19)
        Me.txtTokskTno.TabIndex = 8
        Me.txtTokskTno.Text = "XXXXXXXXXQXXXXXXXXXQ"
        '
        'txtJyuNoFr
        '
        Me.txtJyuNoFr.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtJyuNoFr.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtJyuNoFr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtJyuNoFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtJyuNoFr.DropDown.AllowDrop = False
        Me.txtJyuNoFr.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtJyuNoFr.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtJyuNoFr.Format = "Aa9"
        Me.txtJyuNoFr.HighlightText = True
        Me.txtJyuNoFr.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtJyuNoFr.Location = New System.Drawing.Point(76, 16)
        Me.txtJyuNoFr.MaxLength = 9
        Me.txtJyuNoFr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtJyuNoFr.Name = "txtJyuNoFr"
        Me.txtJyuNoFr.Size = New System.Drawing.Size(77, 19)
        Me.txtJyuNoFr.TabIndex = 0
        Me.txtJyuNoFr.Text = "XXXXXXXXQ"
        '
        'lblTyuNo
        '
        Me.lblTyuNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTyuNo.ForeColor = System.Drawing.Color.Black
        Me.lblTyuNo.Location = New System.Drawing.Point(358, 82)
        Me.lblTyuNo.Name = "lblTyuNo"
        Me.lblTyuNo.Size = New System.Drawing.Size(63, 19)
        Me.lblTyuNo.TabIndex = 0
        Me.lblTyuNo.Text = "注文No"
        Me.lblTyuNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNonyuSaki
        '
        Me.lblNonyuSaki.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblNonyuSaki.ForeColor = System.Drawing.Color.Black
        Me.lblNonyuSaki.Location = New System.Drawing.Point(13, 38)
        Me.lblNonyuSaki.Name = "lblNonyuSaki"
        Me.lblNonyuSaki.Size = New System.Drawing.Size(63, 19)
        Me.lblNonyuSaki.TabIndex = 0
        Me.lblNonyuSaki.Text = "納入先"
        Me.lblNonyuSaki.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtBukaCd
        '
        Me.txtBukaCd.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtBukaCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtBukaCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtBukaCd.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtBukaCd.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtBukaCd.Format = "Aa9#"
        Me.txtBukaCd.HighlightText = True
        Me.txtBukaCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtBukaCd.Location = New System.Drawing.Point(76, 60)
        Me.txtBukaCd.MaxLength = 4
        Me.txtBukaCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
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
        Me.txtBukaCd.TabIndex = 5
        Me.txtBukaCd.Text = "XXXQ"
        '
        'lblBukaNm
        '
        Me.lblBukaNm.Location = New System.Drawing.Point(138, 60)
        Me.lblBukaNm.Name = "lblBukaNm"
        Me.lblBukaNm.Size = New System.Drawing.Size(77, 19)
        Me.lblBukaNm.TabIndex = 0
        Me.lblBukaNm.Text = "ＫＫＫＫＱ"
        Me.lblBukaNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNoUsed05
        '
        Me.lblNoUsed05.AutoSize = True
        Me.lblNoUsed05.Location = New System.Drawing.Point(229, 86)
        Me.lblNoUsed05.Name = "lblNoUsed05"
        Me.lblNoUsed05.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed05.TabIndex = 0
        Me.lblNoUsed05.Text = "を含む"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(173, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(21, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "～"
        '
        'lblKenMei
        '
        Me.lblKenMei.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblKenMei.ForeColor = System.Drawing.Color.Black
        Me.lblKenMei.Location = New System.Drawing.Point(358, 126)
        Me.lblKenMei.Name = "lblKenMei"
        Me.lblKenMei.Size = New System.Drawing.Size(63, 19)
        Me.lblKenMei.TabIndex = 0
        Me.lblKenMei.Text = "件名"
        Me.lblKenMei.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTanto
        '
        Me.lblTanto.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTanto.ForeColor = System.Drawing.Color.Black
        Me.lblTanto.Location = New System.Drawing.Point(358, 60)
        Me.lblTanto.Name = "lblTanto"
        Me.lblTanto.Size = New System.Drawing.Size(63, 19)
        Me.lblTanto.TabIndex = 0
        Me.lblTanto.Text = "担当者"
        Me.lblTanto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBuka
        '
        Me.lblBuka.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblBuka.ForeColor = System.Drawing.Color.Black
        Me.lblBuka.Location = New System.Drawing.Point(13, 60)
        Me.lblBuka.Name = "lblBuka"
        Me.lblBuka.Size = New System.Drawing.Size(63, 19)
        Me.lblBuka.TabIndex = 0
        Me.lblBuka.Text = "部課"
        Me.lblBuka.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtKenmei
        '
        Me.txtKenmei.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtKenmei.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtKenmei.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKenmei.DropDown.AllowDrop = False
        Me.txtKenmei.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtKenmei.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtKenmei.HighlightText = True
        Me.txtKenmei.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtKenmei.Location = New System.Drawing.Point(421, 126)
        Me.txtKenmei.MaxLength = 30
        Me.txtKenmei.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtKenmei.Name = "txtKenmei"
        Me.txtKenmei.Size = New System.Drawing.Size(151, 19)
        Me.txtKenmei.TabIndex = 11
        Me.txtKenmei.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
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
        Me.txtHinNm.Location = New System.Drawing.Point(76, 126)
        Me.txtHinNm.MaxLength = 30
        Me.txtHinNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinNm.Name = "txtHinNm"
        Me.txtHinNm.Size = New System.Drawing.Size(151, 19)
        Me.txtHinNm.TabIndex = 10
        Me.txtHinNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblMark
        '
        Me.lblMark.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblMark.ForeColor = System.Drawing.Color.Black
        Me.lblMark.Location = New System.Drawing.Point(358, 148)
        Me.lblMark.Name = "lblMark"
        Me.lblMark.Size = New System.Drawing.Size(63, 19)
        Me.lblMark.TabIndex = 0
        Me.lblMark.Text = "マーク"
        Me.lblMark.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTekiyo
        '
        Me.lblTekiyo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTekiyo.ForeColor = System.Drawing.Color.Black
        Me.lblTekiyo.Location = New System.Drawing.Point(13, 82)
        Me.lblTekiyo.Name = "lblTekiyo"
        Me.lblTekiyo.Size = New System.Drawing.Size(63, 19)
        Me.lblTekiyo.TabIndex = 0
        Me.lblTekiyo.Text = "摘要文"
        Me.lblTekiyo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(358, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(63, 19)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "得意先名"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNonyuNm
        '
        Me.lblNonyuNm.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblNonyuNm.ForeColor = System.Drawing.Color.Black
        Me.lblNonyuNm.Location = New System.Drawing.Point(358, 38)
        Me.lblNonyuNm.Name = "lblNonyuNm"
        Me.lblNonyuNm.Size = New System.Drawing.Size(63, 19)
        Me.lblNonyuNm.TabIndex = 0
        Me.lblNonyuNm.Text = "納入先名"
        Me.lblNonyuNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNoUsed06
        '
        Me.lblNoUsed06.AutoSize = True
        Me.lblNoUsed06.Location = New System.Drawing.Point(229, 129)
        Me.lblNoUsed06.Name = "lblNoUsed06"
        Me.lblNoUsed06.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed06.TabIndex = 0
        Me.lblNoUsed06.Text = "を含む"
        '
        'lblNoUsed07
        '
        Me.lblNoUsed07.AutoSize = True
        Me.lblNoUsed07.Location = New System.Drawing.Point(573, 127)
        Me.lblNoUsed07.Name = "lblNoUsed07"
        Me.lblNoUsed07.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed07.TabIndex = 0
        Me.lblNoUsed07.Text = "を含む"
        '
        'txtInpman
        '
        Me.txtInpman.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtInpman.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtInpman.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtInpman.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtInpman.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtInpman.Format = "Aa9#"
        Me.txtInpman.HighlightText = True
        Me.txtInpman.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtInpman.Location = New System.Drawing.Point(76, 170)
        Me.txtInpman.MaxLength = 4
        Me.txtInpman.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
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
        Me.txtInpman.TabIndex = 14
        Me.txtInpman.Text = "XXXQ"
        '
        'lblShohin
        '
        Me.lblShohin.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblShohin.ForeColor = System.Drawing.Color.Black
        Me.lblShohin.Location = New System.Drawing.Point(13, 104)
        Me.lblShohin.Name = "lblShohin"
        Me.lblShohin.Size = New System.Drawing.Size(63, 19)
        Me.lblShohin.TabIndex = 0
        Me.lblShohin.Text = "商品"
        Me.lblShohin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.txtBikou.Location = New System.Drawing.Point(76, 148)
        Me.txtBikou.MaxLength = 20
        Me.txtBikou.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtBikou.Name = "txtBikou"
        Me.txtBikou.Size = New System.Drawing.Size(151, 19)
        Me.txtBikou.TabIndex = 12
        Me.txtBikou.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblHinNm
        '
        Me.lblHinNm.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinNm.ForeColor = System.Drawing.Color.Black
        Me.lblHinNm.Location = New System.Drawing.Point(13, 126)
        Me.lblHinNm.Name = "lblHinNm"
        Me.lblHinNm.Size = New System.Drawing.Size(63, 19)
        Me.lblHinNm.TabIndex = 0
        Me.lblHinNm.Text = "商品名"
        Me.lblHinNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(12, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "受注No"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNoUsed08
        '
        Me.lblNoUsed08.AutoSize = True
        Me.lblNoUsed08.Location = New System.Drawing.Point(229, 152)
        Me.lblNoUsed08.Name = "lblNoUsed08"
        Me.lblNoUsed08.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed08.TabIndex = 0
        Me.lblNoUsed08.Text = "を含む"
        '
        'txtTokskNm
        '
        Me.txtTokskNm.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtTokskNm.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtTokskNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokskNm.DropDown.AllowDrop = False
        Me.txtTokskNm.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtTokskNm.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtTokskNm.HighlightText = True
        Me.txtTokskNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtTokskNm.Location = New System.Drawing.Point(421, 16)
        Me.txtTokskNm.MaxLength = 30
        Me.txtTokskNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskNm.Name = "txtTokskNm"
        Me.txtTokskNm.Size = New System.Drawing.Size(151, 19)
        Me.txtTokskNm.TabIndex = 2
        Me.txtTokskNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'lblBiko
        '
        Me.lblBiko.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblBiko.ForeColor = System.Drawing.Color.Black
        Me.lblBiko.Location = New System.Drawing.Point(13, 148)
        Me.lblBiko.Name = "lblBiko"
        Me.lblBiko.Size = New System.Drawing.Size(63, 19)
        Me.lblBiko.TabIndex = 0
        Me.lblBiko.Text = "備考"
        Me.lblBiko.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtNonyuNm
        '
        Me.txtNonyuNm.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.txtNonyuNm.AcceptsTabChar = CType(2, GrapeCity.Win.Editors.TabCharMode)
        Me.txtNonyuNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtNonyuNm.DropDown.AllowDrop = False
        Me.txtNonyuNm.Ellipsis = CType(1, GrapeCity.Win.Editors.EllipsisMode)
        Me.txtNonyuNm.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.txtNonyuNm.HighlightText = True
        Me.txtNonyuNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtNonyuNm.Location = New System.Drawing.Point(421, 38)
        Me.txtNonyuNm.MaxLength = 30
        Me.txtNonyuNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtNonyuNm.Name = "txtNonyuNm"
        Me.txtNonyuNm.Size = New System.Drawing.Size(151, 19)
        Me.txtNonyuNm.TabIndex = 4
        Me.txtNonyuNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(572, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "を含む"
        '
        'lblInput
        '
        Me.lblInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblInput.ForeColor = System.Drawing.Color.Black
        Me.lblInput.Location = New System.Drawing.Point(13, 170)
        Me.lblInput.Name = "lblInput"
        Me.lblInput.Size = New System.Drawing.Size(63, 19)
        Me.lblInput.TabIndex = 0
        Me.lblInput.Text = "入力者"
        Me.lblInput.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(573, 84)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(49, 13)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "を含む"
        '
        'lblNoUsed04
        '
        Me.lblNoUsed04.AutoSize = True
        Me.lblNoUsed04.Location = New System.Drawing.Point(573, 41)
        Me.lblNoUsed04.Name = "lblNoUsed04"
        Me.lblNoUsed04.Size = New System.Drawing.Size(49, 13)
        Me.lblNoUsed04.TabIndex = 0
        Me.lblNoUsed04.Text = "を含む"
        '
        'grpJoken4
        '
        Me.grpJoken4.Controls.Add(Me.chkInsatuOn_Seq)
        Me.grpJoken4.Controls.Add(Me.chkInsatuOn_Nouhin2)
        Me.grpJoken4.Controls.Add(Me.Label27)
        Me.grpJoken4.Controls.Add(Me.Label26)
        Me.grpJoken4.Controls.Add(Me.cboPrinterSeq)
        Me.grpJoken4.Controls.Add(Me.cboPrinterNouhin2)
        Me.grpJoken4.Controls.Add(Me.chkInsatuOn_Hikae)
        Me.grpJoken4.Controls.Add(Me.Label25)
        Me.grpJoken4.Controls.Add(Me.cboPrinterHikae)
        Me.grpJoken4.Controls.Add(Me.chkInsatuOn_Nouhin)
        Me.grpJoken4.Controls.Add(Me.Label24)
        Me.grpJoken4.Controls.Add(Me.cboPrinterNouhin)
        Me.grpJoken4.Controls.Add(Me.chkInsatuOn_Nouhin3)
        Me.grpJoken4.Controls.Add(Me.chkInsatuOn_Jyuryo2)
        Me.grpJoken4.Controls.Add(Me.Label23)
        Me.grpJoken4.Controls.Add(Me.cboPrinterNouhin3)
        Me.grpJoken4.Controls.Add(Me.lblPrinterFormal)
        Me.grpJoken4.Controls.Add(Me.cboPrinterJyuryo2)
        Me.grpJoken4.Location = New System.Drawing.Point(7, 482)
        Me.grpJoken4.Name = "grpJoken4"
        Me.grpJoken4.Size = New System.Drawing.Size(725, 151)
        Me.grpJoken4.TabIndex = 4
        Me.grpJoken4.TabStop = False
        Me.grpJoken4.Text = "印刷設定"
        '
        'chkInsatuOn_Seq
        '
        Me.chkInsatuOn_Seq.Location = New System.Drawing.Point(16, 63)
        Me.chkInsatuOn_Seq.Name = "chkInsatuOn_Seq"
        Me.chkInsatuOn_Seq.Size = New System.Drawing.Size(20, 19)
        Me.chkInsatuOn_Seq.TabIndex = 4
        Me.chkInsatuOn_Seq.UseVisualStyleBackColor = True
        '
        'chkInsatuOn_Nouhin2
        '
        Me.chkInsatuOn_Nouhin2.Location = New System.Drawing.Point(16, 84)
        Me.chkInsatuOn_Nouhin2.Name = "chkInsatuOn_Nouhin2"
        Me.chkInsatuOn_Nouhin2.Size = New System.Drawing.Size(20, 19)
        Me.chkInsatuOn_Nouhin2.TabIndex = 6
        Me.chkInsatuOn_Nouhin2.UseVisualStyleBackColor = True
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label27.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.Black
        Me.Label27.Location = New System.Drawing.Point(44, 61)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(184, 19)
        Me.Label27.TabIndex = 21
        Me.Label27.Text = "請求書"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label26.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.Black
        Me.Label26.Location = New System.Drawing.Point(44, 82)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(184, 19)
        Me.Label26.TabIndex = 18
        Me.Label26.Text = "納品書/納品書控"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboPrinterSeq
        '
        Me.cboPrinterSeq.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboPrinterSeq.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboPrinterSeq.DropDown.AllowResize = False
        Me.cboPrinterSeq.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinterSeq.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboPrinterSeq.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboPrinterSeq.ListHeaderPane.Visible = False
        Me.cboPrinterSeq.Location = New System.Drawing.Point(228, 62)
        Me.cboPrinterSeq.Name = "cboPrinterSeq"
        Me.cboPrinterSeq.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboPrinterSeq.Size = New System.Drawing.Size(480, 19)
        Me.cboPrinterSeq.TabIndex = 5
        '
        'cboPrinterNouhin2
        '
        Me.cboPrinterNouhin2.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboPrinterNouhin2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboPrinterNouhin2.DropDown.AllowResize = False
        Me.cboPrinterNouhin2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinterNouhin2.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboPrinterNouhin2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboPrinterNouhin2.ListHeaderPane.Visible = False
        Me.cboPrinterNouhin2.Location = New System.Drawing.Point(228, 83)
        Me.cboPrinterNouhin2.Name = "cboPrinterNouhin2"
        Me.cboPrinterNouhin2.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboPrinterNouhin2.Size = New System.Drawing.Size(480, 19)
        Me.cboPrinterNouhin2.TabIndex = 7
        '
        'chkInsatuOn_Hikae
        '
        Me.chkInsatuOn_Hikae.Location = New System.Drawing.Point(16, 41)
        Me.chkInsatuOn_Hikae.Name = "chkInsatuOn_Hikae"
        Me.chkInsatuOn_Hikae.Size = New System.Drawing.Size(20, 19)
        Me.chkInsatuOn_Hikae.TabIndex = 2
        Me.chkInsatuOn_Hikae.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label25.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(44, 39)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(184, 19)
        Me.Label25.TabIndex = 15
        Me.Label25.Text = "納品書控"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboPrinterHikae
        '
        Me.cboPrinterHikae.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboPrinterHikae.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboPrinterHikae.DropDown.AllowResize = False
        Me.cboPrinterHikae.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinterHikae.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboPrinterHikae.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboPrinterHikae.ListHeaderPane.Visible = False
        Me.cboPrinterHikae.Location = New System.Drawing.Point(228, 40)
        Me.cboPrinterHikae.Name = "cboPrinterHikae"
        Me.cboPrinterHikae.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboPrinterHikae.Size = New System.Drawing.Size(480, 19)
        Me.cboPrinterHikae.TabIndex = 3
        '
        'chkInsatuOn_Nouhin
        '
        Me.chkInsatuOn_Nouhin.Location = New System.Drawing.Point(16, 20)
        Me.chkInsatuOn_Nouhin.Name = "chkInsatuOn_Nouhin"
        Me.chkInsatuOn_Nouhin.Size = New System.Drawing.Size(20, 19)
        Me.chkInsatuOn_Nouhin.TabIndex = 0
        Me.chkInsatuOn_Nouhin.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label24.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(44, 18)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(184, 19)
        Me.Label24.TabIndex = 12
        Me.Label24.Text = "納品書"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboPrinterNouhin
        '
        Me.cboPrinterNouhin.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboPrinterNouhin.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboPrinterNouhin.DropDown.AllowResize = False
        Me.cboPrinterNouhin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinterNouhin.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboPrinterNouhin.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboPrinterNouhin.ListHeaderPane.Visible = False
        Me.cboPrinterNouhin.Location = New System.Drawing.Point(228, 19)
        Me.cboPrinterNouhin.Name = "cboPrinterNouhin"
        Me.cboPrinterNouhin.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboPrinterNouhin.Size = New System.Drawing.Size(480, 19)
        Me.cboPrinterNouhin.TabIndex = 1
        '
        'chkInsatuOn_Nouhin3
        '
        Me.chkInsatuOn_Nouhin3.Location = New System.Drawing.Point(16, 125)
        Me.chkInsatuOn_Nouhin3.Name = "chkInsatuOn_Nouhin3"
        Me.chkInsatuOn_Nouhin3.Size = New System.Drawing.Size(20, 19)
        Me.chkInsatuOn_Nouhin3.TabIndex = 10
        Me.chkInsatuOn_Nouhin3.UseVisualStyleBackColor = True
        '
        'chkInsatuOn_Jyuryo2
        '
        Me.chkInsatuOn_Jyuryo2.Location = New System.Drawing.Point(16, 105)
        Me.chkInsatuOn_Jyuryo2.Name = "chkInsatuOn_Jyuryo2"
        Me.chkInsatuOn_Jyuryo2.Size = New System.Drawing.Size(20, 19)
        Me.chkInsatuOn_Jyuryo2.TabIndex = 8
        Me.chkInsatuOn_Jyuryo2.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label23.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(44, 124)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(184, 19)
        Me.Label23.TabIndex = 8
        Me.Label23.Text = "納品書/納品書控/受領書"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboPrinterNouhin3
        '
        Me.cboPrinterNouhin3.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboPrinterNouhin3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboPrinterNouhin3.DropDown.AllowResize = False
        Me.cboPrinterNouhin3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinterNouhin3.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboPrinterNouhin3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboPrinterNouhin3.ListHeaderPane.Visible = False
        Me.cboPrinterNouhin3.Location = New System.Drawing.Point(228, 125)
        Me.cboPrinterNouhin3.Name = "cboPrinterNouhin3"
        Me.cboPrinterNouhin3.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboPrinterNouhin3.Size = New System.Drawing.Size(480, 19)
        Me.cboPrinterNouhin3.TabIndex = 11
        '
        'lblPrinterFormal
        '
        Me.lblPrinterFormal.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblPrinterFormal.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPrinterFormal.ForeColor = System.Drawing.Color.Black
        Me.lblPrinterFormal.Location = New System.Drawing.Point(44, 103)
        Me.lblPrinterFormal.Name = "lblPrinterFormal"
        Me.lblPrinterFormal.Size = New System.Drawing.Size(184, 19)
        Me.lblPrinterFormal.TabIndex = 6
        Me.lblPrinterFormal.Text = "納品書/受領書"
        Me.lblPrinterFormal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboPrinterJyuryo2
        '
        Me.cboPrinterJyuryo2.AcceptsCrLf = CType(2, GrapeCity.Win.Editors.CrLfMode)
        Me.cboPrinterJyuryo2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboPrinterJyuryo2.DropDown.AllowResize = False
        Me.cboPrinterJyuryo2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinterJyuryo2.FlatStyle = CType(1, GrapeCity.Win.Editors.FlatStyleEx)
        Me.cboPrinterJyuryo2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboPrinterJyuryo2.ListHeaderPane.Visible = False
        Me.cboPrinterJyuryo2.Location = New System.Drawing.Point(228, 104)
        Me.cboPrinterJyuryo2.Name = "cboPrinterJyuryo2"
        Me.cboPrinterJyuryo2.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboPrinterJyuryo2.Size = New System.Drawing.Size(480, 19)
        Me.cboPrinterJyuryo2.TabIndex = 9
        '
        'grpJoken3
        '
        Me.grpJoken3.Controls.Add(Me.chkSortTokskCd)
        Me.grpJoken3.Controls.Add(Me.chkSokudenPreviewOn)
        Me.grpJoken3.Location = New System.Drawing.Point(7, 433)
        Me.grpJoken3.Name = "grpJoken3"
        Me.grpJoken3.Size = New System.Drawing.Size(725, 43)
        Me.grpJoken3.TabIndex = 3
        Me.grpJoken3.TabStop = False
        Me.grpJoken3.Text = "固定条件"
        '
        'chkSortTokskCd
        '
        Me.chkSortTokskCd.Location = New System.Drawing.Point(30, 16)
        Me.chkSortTokskCd.Name = "chkSortTokskCd"
        Me.chkSortTokskCd.Size = New System.Drawing.Size(152, 19)
        Me.chkSortTokskCd.TabIndex = 0
        Me.chkSortTokskCd.Text = "得意先コード順"
        Me.chkSortTokskCd.UseVisualStyleBackColor = True
        '
        'chkSokudenPreviewOn
        '
        Me.chkSokudenPreviewOn.AutoSize = True
        Me.chkSokudenPreviewOn.Location = New System.Drawing.Point(198, 17)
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
        Me.grpJoken1.Size = New System.Drawing.Size(725, 152)
        Me.grpJoken1.TabIndex = 0
        Me.grpJoken1.TabStop = False
        Me.grpJoken1.Text = "共有設定"
        '
        'PanelKyoyu
        '
        Me.PanelKyoyu.Controls.Add(Me.chkWrOn_Nouhin3_Sd)
        Me.PanelKyoyu.Controls.Add(Me.chkWrOn_Jyuryo2_Sd)
        Me.PanelKyoyu.Controls.Add(Me.chkWrOn_Nouhin2_Sd)
        Me.PanelKyoyu.Controls.Add(Me.chkWrOn_Hikae_Sd)
        Me.PanelKyoyu.Controls.Add(Me.chkWrOn_Seq_Sd)
        Me.PanelKyoyu.Controls.Add(Me.chkWrOn_Nouhin_Sd)
        Me.PanelKyoyu.Controls.Add(Me.lblWebReport_Sd)
        Me.PanelKyoyu.Controls.Add(Me.chkWrOn_Nouhin3)
        Me.PanelKyoyu.Controls.Add(Me.chkWrOn_Jyuryo2)
        Me.PanelKyoyu.Controls.Add(Me.chkWrOn_Nouhin2)
        Me.PanelKyoyu.Controls.Add(Me.chkWrOn_Hikae)
        Me.PanelKyoyu.Controls.Add(Me.chkWrOn_Seq)
        Me.PanelKyoyu.Controls.Add(Me.chkWrOn_Nouhin)
        Me.PanelKyoyu.Controls.Add(Me.lblWebReport)
        Me.PanelKyoyu.Controls.Add(Me.chkInjiTaxInvoiceNo)
        Me.PanelKyoyu.Controls.Add(Me.Label2)
        Me.PanelKyoyu.Controls.Add(Me.chkInjiKubunKisai)
        Me.PanelKyoyu.Controls.Add(Me.Panel4)
        Me.PanelKyoyu.Controls.Add(Me.Panel2)
        Me.PanelKyoyu.Controls.Add(Me.Label22)
        Me.PanelKyoyu.Controls.Add(Me.Panel3)
        Me.PanelKyoyu.Controls.Add(Me.Label8)
        Me.PanelKyoyu.Controls.Add(Me.Label13)
        Me.PanelKyoyu.Controls.Add(Me.Label14)
        Me.PanelKyoyu.Location = New System.Drawing.Point(6, 22)
        Me.PanelKyoyu.Name = "PanelKyoyu"
        Me.PanelKyoyu.Size = New System.Drawing.Size(710, 122)
        Me.PanelKyoyu.TabIndex = 1
        '
        'chkWrOn_Nouhin3_Sd
        '
        Me.chkWrOn_Nouhin3_Sd.AutoSize = True
        Me.chkWrOn_Nouhin3_Sd.Location = New System.Drawing.Point(564, 73)
        Me.chkWrOn_Nouhin3_Sd.Name = "chkWrOn_Nouhin3_Sd"
        Me.chkWrOn_Nouhin3_Sd.Size = New System.Drawing.Size(138, 17)
        Me.chkWrOn_Nouhin3_Sd.TabIndex = 11
        Me.chkWrOn_Nouhin3_Sd.Text = "納品書/控/受領書"
        Me.chkWrOn_Nouhin3_Sd.UseVisualStyleBackColor = True
        '
        'chkWrOn_Jyuryo2_Sd
        '
        Me.chkWrOn_Jyuryo2_Sd.AutoSize = True
        Me.chkWrOn_Jyuryo2_Sd.Location = New System.Drawing.Point(432, 73)
        Me.chkWrOn_Jyuryo2_Sd.Name = "chkWrOn_Jyuryo2_Sd"
        Me.chkWrOn_Jyuryo2_Sd.Size = New System.Drawing.Size(117, 17)
        Me.chkWrOn_Jyuryo2_Sd.TabIndex = 10
        Me.chkWrOn_Jyuryo2_Sd.Text = "納品書/受領書"
        Me.chkWrOn_Jyuryo2_Sd.UseVisualStyleBackColor = True
        '
        'chkWrOn_Nouhin2_Sd
        '
        Me.chkWrOn_Nouhin2_Sd.AutoSize = True
        Me.chkWrOn_Nouhin2_Sd.Location = New System.Drawing.Point(315, 73)
        Me.chkWrOn_Nouhin2_Sd.Name = "chkWrOn_Nouhin2_Sd"
        Me.chkWrOn_Nouhin2_Sd.Size = New System.Drawing.Size(89, 17)
        Me.chkWrOn_Nouhin2_Sd.TabIndex = 9
        Me.chkWrOn_Nouhin2_Sd.Text = "納品書/控"
        Me.chkWrOn_Nouhin2_Sd.UseVisualStyleBackColor = True
        '
        'chkWrOn_Hikae_Sd
        '
        Me.chkWrOn_Hikae_Sd.AutoSize = True
        Me.chkWrOn_Hikae_Sd.Location = New System.Drawing.Point(528, 51)
        Me.chkWrOn_Hikae_Sd.Name = "chkWrOn_Hikae_Sd"
        Me.chkWrOn_Hikae_Sd.Size = New System.Drawing.Size(82, 17)
        Me.chkWrOn_Hikae_Sd.TabIndex = 69
        Me.chkWrOn_Hikae_Sd.Text = "納品書控"
        Me.chkWrOn_Hikae_Sd.UseVisualStyleBackColor = True
        '
        'chkWrOn_Seq_Sd
        '
        Me.chkWrOn_Seq_Sd.AutoSize = True
        Me.chkWrOn_Seq_Sd.Location = New System.Drawing.Point(634, 51)
        Me.chkWrOn_Seq_Sd.Name = "chkWrOn_Seq_Sd"
        Me.chkWrOn_Seq_Sd.Size = New System.Drawing.Size(68, 17)
        Me.chkWrOn_Seq_Sd.TabIndex = 70
        Me.chkWrOn_Seq_Sd.Text = "請求書"
        Me.chkWrOn_Seq_Sd.UseVisualStyleBackColor = True
        '
        'chkWrOn_Nouhin_Sd
        '
        Me.chkWrOn_Nouhin_Sd.AutoSize = True
        Me.chkWrOn_Nouhin_Sd.Location = New System.Drawing.Point(432, 51)
        Me.chkWrOn_Nouhin_Sd.Name = "chkWrOn_Nouhin_Sd"
        Me.chkWrOn_Nouhin_Sd.Size = New System.Drawing.Size(68, 17)
        Me.chkWrOn_Nouhin_Sd.TabIndex = 68
        Me.chkWrOn_Nouhin_Sd.Text = "納品書"
        Me.chkWrOn_Nouhin_Sd.UseVisualStyleBackColor = True
        '
        'lblWebReport_Sd
        '
        Me.lblWebReport_Sd.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblWebReport_Sd.ForeColor = System.Drawing.Color.Black
        Me.lblWebReport_Sd.Location = New System.Drawing.Point(303, 48)
        Me.lblWebReport_Sd.Name = "lblWebReport_Sd"
        Me.lblWebReport_Sd.Size = New System.Drawing.Size(123, 19)
        Me.lblWebReport_Sd.TabIndex = 74
        Me.lblWebReport_Sd.Text = "WebReport即伝"
        Me.lblWebReport_Sd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkWrOn_Nouhin3
        '
        Me.chkWrOn_Nouhin3.AutoSize = True
        Me.chkWrOn_Nouhin3.Location = New System.Drawing.Point(564, 28)
        Me.chkWrOn_Nouhin3.Name = "chkWrOn_Nouhin3"
        Me.chkWrOn_Nouhin3.Size = New System.Drawing.Size(138, 17)
        Me.chkWrOn_Nouhin3.TabIndex = 8
        Me.chkWrOn_Nouhin3.Text = "納品書/控/受領書"
        Me.chkWrOn_Nouhin3.UseVisualStyleBackColor = True
        '
        'chkWrOn_Jyuryo2
        '
        Me.chkWrOn_Jyuryo2.AutoSize = True
        Me.chkWrOn_Jyuryo2.Location = New System.Drawing.Point(432, 28)
        Me.chkWrOn_Jyuryo2.Name = "chkWrOn_Jyuryo2"
        Me.chkWrOn_Jyuryo2.Size = New System.Drawing.Size(117, 17)
        Me.chkWrOn_Jyuryo2.TabIndex = 7
        Me.chkWrOn_Jyuryo2.Text = "納品書/受領書"
        Me.chkWrOn_Jyuryo2.UseVisualStyleBackColor = True
        '
        'chkWrOn_Nouhin2
        '
        Me.chkWrOn_Nouhin2.AutoSize = True
        Me.chkWrOn_Nouhin2.Location = New System.Drawing.Point(315, 28)
        Me.chkWrOn_Nouhin2.Name = "chkWrOn_Nouhin2"
        Me.chkWrOn_Nouhin2.Size = New System.Drawing.Size(89, 17)
        Me.chkWrOn_Nouhin2.TabIndex = 6
        Me.chkWrOn_Nouhin2.Text = "納品書/控"
        Me.chkWrOn_Nouhin2.UseVisualStyleBackColor = True
        '
        'chkWrOn_Hikae
        '
        Me.chkWrOn_Hikae.AutoSize = True
        Me.chkWrOn_Hikae.Location = New System.Drawing.Point(528, 5)
        Me.chkWrOn_Hikae.Name = "chkWrOn_Hikae"
        Me.chkWrOn_Hikae.Size = New System.Drawing.Size(82, 17)
        Me.chkWrOn_Hikae.TabIndex = 4
        Me.chkWrOn_Hikae.Text = "納品書控"
        Me.chkWrOn_Hikae.UseVisualStyleBackColor = True
        '
        'chkWrOn_Seq
        '
        Me.chkWrOn_Seq.AutoSize = True
        Me.chkWrOn_Seq.Location = New System.Drawing.Point(634, 5)
        Me.chkWrOn_Seq.Name = "chkWrOn_Seq"
        Me.chkWrOn_Seq.Size = New System.Drawing.Size(68, 17)
        Me.chkWrOn_Seq.TabIndex = 5
        Me.chkWrOn_Seq.Text = "請求書"
        Me.chkWrOn_Seq.UseVisualStyleBackColor = True
        '
        'chkWrOn_Nouhin
        '
        Me.chkWrOn_Nouhin.AutoSize = True
        Me.chkWrOn_Nouhin.Location = New System.Drawing.Point(432, 5)
        Me.chkWrOn_Nouhin.Name = "chkWrOn_Nouhin"
        Me.chkWrOn_Nouhin.Size = New System.Drawing.Size(68, 17)
        Me.chkWrOn_Nouhin.TabIndex = 3
        Me.chkWrOn_Nouhin.Text = "納品書"
        Me.chkWrOn_Nouhin.UseVisualStyleBackColor = True
        '
        'lblWebReport
        '
        Me.lblWebReport.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblWebReport.ForeColor = System.Drawing.Color.Black
        Me.lblWebReport.Location = New System.Drawing.Point(303, 3)
        Me.lblWebReport.Name = "lblWebReport"
        Me.lblWebReport.Size = New System.Drawing.Size(123, 19)
        Me.lblWebReport.TabIndex = 67
        Me.lblWebReport.Text = "WebReport対象"
        Me.lblWebReport.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkInjiTaxInvoiceNo
        '
        Me.chkInjiTaxInvoiceNo.AutoSize = True
        Me.chkInjiTaxInvoiceNo.Location = New System.Drawing.Point(365, 96)
        Me.chkInjiTaxInvoiceNo.Name = "chkInjiTaxInvoiceNo"
        Me.chkInjiTaxInvoiceNo.Size = New System.Drawing.Size(152, 17)
        Me.chkInjiTaxInvoiceNo.TabIndex = 13
        Me.chkInjiTaxInvoiceNo.Text = "登録番号を印刷する"
        Me.chkInjiTaxInvoiceNo.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(6, 94)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 19)
        Me.Label2.TabIndex = 66
        Me.Label2.Text = "出力形式"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkInjiKubunKisai
        '
        Me.chkInjiKubunKisai.AutoSize = True
        Me.chkInjiKubunKisai.Location = New System.Drawing.Point(84, 96)
        Me.chkInjiKubunKisai.Name = "chkInjiKubunKisai"
        Me.chkInjiKubunKisai.Size = New System.Drawing.Size(264, 17)
        Me.chkInjiKubunKisai.TabIndex = 12
        Me.chkInjiKubunKisai.Text = "区分記載請求書等保存方式で印刷する"
        Me.chkInjiKubunKisai.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.radJurDecInjiNasi)
        Me.Panel4.Controls.Add(Me.radJurDecInjiSpace)
        Me.Panel4.Controls.Add(Me.radJurDecInjiZero)
        Me.Panel4.Location = New System.Drawing.Point(63, 47)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(234, 19)
        Me.Panel4.TabIndex = 1
        '
        'radJurDecInjiNasi
        '
        Me.radJurDecInjiNasi.AutoSize = True
        Me.radJurDecInjiNasi.Location = New System.Drawing.Point(167, 1)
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
        Me.radJurDecInjiSpace.Location = New System.Drawing.Point(79, 1)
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
        Me.Panel2.Location = New System.Drawing.Point(63, 25)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(234, 19)
        Me.Panel2.TabIndex = 0
        '
        'radSurDecInjiNasi
        '
        Me.radSurDecInjiNasi.AutoSize = True
        Me.radSurDecInjiNasi.Location = New System.Drawing.Point(167, 1)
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
        Me.radSurDecInjiSpace.Location = New System.Drawing.Point(79, 1)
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
        Me.Label22.Location = New System.Drawing.Point(6, 47)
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
        Me.Panel3.Location = New System.Drawing.Point(63, 69)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(234, 19)
        Me.Panel3.TabIndex = 2
        '
        'radTankaDecInjiNasi
        '
        Me.radTankaDecInjiNasi.AutoSize = True
        Me.radTankaDecInjiNasi.Location = New System.Drawing.Point(167, 1)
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
        Me.radTankaDecInjiSpace.Location = New System.Drawing.Point(79, 1)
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
        Me.Label8.Location = New System.Drawing.Point(6, 69)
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
        Me.Label13.Location = New System.Drawing.Point(6, 25)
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
        Me.Label14.Size = New System.Drawing.Size(290, 19)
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
        Me.Panel1.Location = New System.Drawing.Point(7, 639)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(725, 30)
        Me.Panel1.TabIndex = 5
        '
        'FRM_DL11_002
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(738, 680)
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
        Me.Name = "FRM_DL11_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "納品書　詳細設定"
        Me.grpJoken2.ResumeLayout(False)
        Me.grpJoken2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pnlMark.ResumeLayout(False)
        CType(Me.txtTantoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJyuNoTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTekiyo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNonyuCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskTno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJyuNoFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKenmei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNonyuNm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpJoken4.ResumeLayout(False)
        CType(Me.cboPrinterSeq, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPrinterNouhin2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPrinterHikae, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPrinterNouhin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPrinterNouhin3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPrinterJyuryo2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpJoken3.ResumeLayout(False)
        Me.grpJoken3.PerformLayout()
        Me.grpJoken1.ResumeLayout(False)
        Me.PanelKyoyu.ResumeLayout(False)
        Me.PanelKyoyu.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel1.ResumeLayout(False)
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
    Friend WithEvents txtTantoCd As Ctl_GcCdBox
    Friend WithEvents lblTantoNm As Label
    Friend WithEvents txtTekiyo As Ctl_GcColorText
    Friend WithEvents txtNonyuCd As Ctl_GcCdBox
    Friend WithEvents lblNonyuSakiNm As Label
    Friend WithEvents txtHinCd As Ctl_GcCdBox
    Friend WithEvents lblShohinNm As Label
    Friend WithEvents lblInputNm As Label
    Friend WithEvents txtTokskTno As Ctl_GcColorText
    Friend WithEvents lblTyuNo As Label
    Friend WithEvents lblNonyuSaki As Label
    Friend WithEvents txtBukaCd As Ctl_GcCdBox
    Friend WithEvents lblBukaNm As Label
    Friend WithEvents lblNoUsed05 As Label
    Friend WithEvents lblKenMei As Label
    Friend WithEvents lblTanto As Label
    Friend WithEvents lblBuka As Label
    Friend WithEvents txtHinNm As Ctl_GcColorText
    Friend WithEvents lblMark As Label
    Friend WithEvents lblTekiyo As Label
    Friend WithEvents lblNonyuNm As Label
    Friend WithEvents lblNoUsed06 As Label
    Friend WithEvents lblNoUsed07 As Label
    Friend WithEvents txtInpman As Ctl_GcCdBox
    Friend WithEvents lblShohin As Label
    Friend WithEvents txtBikou As Ctl_GcColorText
    Friend WithEvents lblHinNm As Label
    Friend WithEvents lblNoUsed08 As Label
    Friend WithEvents lblBiko As Label
    Friend WithEvents txtNonyuNm As Ctl_GcColorText
    Friend WithEvents lblInput As Label
    Friend WithEvents lblNoUsed04 As Label
    Friend WithEvents grpJoken3 As GroupBox
    Friend WithEvents chkSortTokskCd As Ctl_ColorCheck
    Friend WithEvents grpJoken1 As GroupBox
    Friend WithEvents PanelKyoyu As Panel
    Friend WithEvents btnKyouyu As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents txtKenmei As Ctl_GcColorText
    Friend WithEvents txtJyuNoTo As Ctl_GcColorText
    Friend WithEvents txtJyuNoFr As Ctl_GcColorText
    Friend WithEvents Label4 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents txtTokskNm As Ctl_GcColorText
    Friend WithEvents Label5 As Label
    Friend WithEvents grpJoken4 As GroupBox
    Friend WithEvents lblPrinterFormal As Label
    Friend WithEvents cboPrinterJyuryo2 As Ctl_GcColorCombo
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents chkPrintDenYmd As Ctl_ColorCheck
    Friend WithEvents chkPrintKin As Ctl_ColorCheck
    Friend WithEvents chkSokudenPreviewOn As Ctl_ColorCheck
    Friend WithEvents Panel3 As Panel
    Friend WithEvents radTankaDecInjiNasi As Ctl_ColorRadio
    Friend WithEvents radTankaDecInjiSpace As Ctl_ColorRadio
    Friend WithEvents radTankaDecInjiZero As Ctl_ColorRadio
    Friend WithEvents Panel2 As Panel
    Friend WithEvents radSurDecInjiNasi As Ctl_ColorRadio
    Friend WithEvents radSurDecInjiSpace As Ctl_ColorRadio
    Friend WithEvents radSurDecInjiZero As Ctl_ColorRadio
    Friend WithEvents Label8 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents Panel4 As Panel
    Friend WithEvents radJurDecInjiNasi As Ctl_ColorRadio
    Friend WithEvents radJurDecInjiSpace As Ctl_ColorRadio
    Friend WithEvents radJurDecInjiZero As Ctl_ColorRadio
    Friend WithEvents Label22 As Label
    Friend WithEvents chkInsatuOn_Nouhin3 As Ctl_ColorCheck
    Friend WithEvents chkInsatuOn_Jyuryo2 As Ctl_ColorCheck
    Friend WithEvents Label23 As Label
    Friend WithEvents cboPrinterNouhin3 As Ctl_GcColorCombo
    Friend WithEvents chkInsatuOn_Nouhin2 As Ctl_ColorCheck
    Friend WithEvents Label26 As Label
    Friend WithEvents cboPrinterNouhin2 As Ctl_GcColorCombo
    Friend WithEvents chkInsatuOn_Hikae As Ctl_ColorCheck
    Friend WithEvents Label25 As Label
    Friend WithEvents cboPrinterHikae As Ctl_GcColorCombo
    Friend WithEvents chkInsatuOn_Nouhin As Ctl_ColorCheck
    Friend WithEvents Label24 As Label
    Friend WithEvents cboPrinterNouhin As Ctl_GcColorCombo
    Friend WithEvents chkInsatuOn_Seq As Ctl_ColorCheck
    Friend WithEvents Label27 As Label
    Friend WithEvents cboPrinterSeq As Ctl_GcColorCombo
    Friend WithEvents chkInjiTaxInvoiceNo As Ctl_ColorCheck
    Friend WithEvents Label2 As Label
    Friend WithEvents chkInjiKubunKisai As Ctl_ColorCheck
    Friend WithEvents chkWrOn_Nouhin3 As Ctl_ColorCheck
    Friend WithEvents chkWrOn_Jyuryo2 As Ctl_ColorCheck
    Friend WithEvents chkWrOn_Nouhin2 As Ctl_ColorCheck
    Friend WithEvents chkWrOn_Hikae As Ctl_ColorCheck
    Friend WithEvents chkWrOn_Seq As Ctl_ColorCheck
    Friend WithEvents chkWrOn_Nouhin As Ctl_ColorCheck
    Friend WithEvents lblWebReport As Label
    Friend WithEvents chkWrOn_Nouhin3_Sd As Ctl_ColorCheck
    Friend WithEvents chkWrOn_Jyuryo2_Sd As Ctl_ColorCheck
    Friend WithEvents chkWrOn_Nouhin2_Sd As Ctl_ColorCheck
    Friend WithEvents chkWrOn_Hikae_Sd As Ctl_ColorCheck
    Friend WithEvents chkWrOn_Seq_Sd As Ctl_ColorCheck
    Friend WithEvents chkWrOn_Nouhin_Sd As Ctl_ColorCheck
    Friend WithEvents lblWebReport_Sd As Label
End Class
