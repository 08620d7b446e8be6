<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_DL18_002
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_DL18_002))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.grpJoken2 = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtTanCd = New Ctl_GcCdBox(Me.components)
        Me.lblTikuNm = New System.Windows.Forms.Label()
        Me.lblSeqskRmTo = New System.Windows.Forms.Label()
        Me.lblSeqskRmFr = New System.Windows.Forms.Label()
        Me.txtSeqskCdTo = New Ctl_GcCdBox(Me.components)
        Me.txtSeqskCdFr = New Ctl_GcCdBox(Me.components)
        Me.lblToksk = New System.Windows.Forms.Label()
        Me.lblJigyo = New System.Windows.Forms.Label()
        Me.grpJoken4 = New System.Windows.Forms.GroupBox()
        Me.chkInsatuOn_Sei = New Ctl_ColorCheck()
        Me.chkInsatuOn_Hikae = New Ctl_ColorCheck()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboPrinter_Sei = New Ctl_GcColorCombo(Me.components)
        Me.lblPrinterFormal = New System.Windows.Forms.Label()
        Me.cboPrinter_Hikae = New Ctl_GcColorCombo(Me.components)
        Me.grpJoken3 = New System.Windows.Forms.GroupBox()
        Me.cboJigyou = New Ctl_GcColorCombo(Me.components)
        Me.grpJoken1 = New System.Windows.Forms.GroupBox()
        Me.PanelKyoyu = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.radJurDecInjiNasi = New Ctl_ColorRadio()
        Me.radJurDecInjiSpace = New Ctl_ColorRadio()
        Me.radJurDecInjiZero = New Ctl_ColorRadio()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.radTankaDecInjiNasi = New Ctl_ColorRadio()
        Me.radTankaDecInjiSpace = New Ctl_ColorRadio()
        Me.radTankaDecInjiZero = New Ctl_ColorRadio()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.radSurDecInjiNasi = New Ctl_ColorRadio()
        Me.radSurDecInjiSpace = New Ctl_ColorRadio()
        Me.radSurDecInjiZero = New Ctl_ColorRadio()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.gbxDataSelect = New System.Windows.Forms.GroupBox()
        Me.radJogai_Uri_Zero = New Ctl_ColorRadio()
        Me.radJogai_Sei_Zero = New Ctl_ColorRadio()
        Me.radJogai_None = New Ctl_ColorRadio()
        Me.radJogai_Uri_Sei_Zero = New Ctl_ColorRadio()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.radJogai_Uri_Nyu_Sei_Zero = New Ctl_ColorRadio()
        Me.chkFuyoFukumu = New Ctl_ColorCheck()
        Me.gbxGokei = New System.Windows.Forms.GroupBox()
        Me.chkGokeiUriOnly = New Ctl_ColorCheck()
        Me.gbxSort = New System.Windows.Forms.GroupBox()
        Me.chkTokuisakiBetu = New Ctl_ColorCheck()
        Me.radYmdToksk = New Ctl_ColorRadio()
        Me.radTokskYmd = New Ctl_ColorRadio()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.gbxInji = New System.Windows.Forms.GroupBox()
        Me.chkInjiSeqskAdd = New Ctl_ColorCheck()
        Me.chkInjiHakkoDate = New Ctl_ColorCheck()
        Me.chkInjiUriGokei = New Ctl_ColorCheck()
        Me.chkInjiTekiyo = New Ctl_ColorCheck()
        Me.chkInjiNyukinMeisai = New Ctl_ColorCheck()
        Me.btnKyouyu = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkInjiTaxInvoiceNo = New Ctl_ColorCheck()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.chkInjiKubunKisai = New Ctl_ColorCheck()
        Me.grpJoken2.SuspendLayout()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSeqskCdTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSeqskCdFr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpJoken4.SuspendLayout()
        CType(Me.cboPrinter_Sei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboPrinter_Hikae, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpJoken3.SuspendLayout()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpJoken1.SuspendLayout()
        Me.PanelKyoyu.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.gbxDataSelect.SuspendLayout()
        Me.gbxGokei.SuspendLayout()
        Me.gbxSort.SuspendLayout()
        Me.gbxInji.SuspendLayout()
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
        Me.grpJoken2.Controls.Add(Me.Label15)
        Me.grpJoken2.Controls.Add(Me.Label4)
        Me.grpJoken2.Controls.Add(Me.txtTanCd)
        Me.grpJoken2.Controls.Add(Me.lblSeqskRmTo)
        Me.grpJoken2.Controls.Add(Me.lblSeqskRmFr)
        Me.grpJoken2.Controls.Add(Me.txtSeqskCdTo)
        Me.grpJoken2.Controls.Add(Me.txtSeqskCdFr)
        Me.grpJoken2.Controls.Add(Me.lblTikuNm)
        Me.grpJoken2.Controls.Add(Me.lblToksk)
        Me.grpJoken2.Location = New System.Drawing.Point(7, 344)
        Me.grpJoken2.Name = "grpJoken2"
        Me.grpJoken2.Size = New System.Drawing.Size(725, 46)
        Me.grpJoken2.TabIndex = 2
        Me.grpJoken2.TabStop = False
        Me.grpJoken2.Text = "都度指定"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label15.Location = New System.Drawing.Point(12, 16)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(125, 19)
        Me.Label15.TabIndex = 59
        Me.Label15.Text = "請求先の担当者"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(355, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(21, 13)
        Me.Label4.TabIndex = 45
        Me.Label4.Text = "～"
        Me.Label4.Visible = False
        '
        'txtTanCd
        '
        Me.txtTanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtTanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Normal
        Me.txtTanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Auto
        Me.txtTanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.XP
        Me.txtTanCd.Format = "Aa9#"
        Me.txtTanCd.HighlightText = True
        Me.txtTanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTanCd.Location = New System.Drawing.Point(138, 16)
        Me.txtTanCd.MaxLength = 4
        Me.txtTanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTanCd.Name = "txtTanCd"
        Me.txtTanCd.orgInvalidCdClear = False
        Me.txtTanCd.orgLabelNm1 = Nothing
        Me.txtTanCd.orgLabelNm2 = Nothing
        Me.txtTanCd.orgLabelRm = Me.lblTikuNm
        Me.txtTanCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtTanCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtTanCd.orgNeedKeyDownSansyo = True
        Me.txtTanCd.orgNeedValidCheck = True
        Me.txtTanCd.orgNeedZaikoYou = False
        Me.txtTanCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtTanCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtTanCd.Size = New System.Drawing.Size(56, 19)
        Me.txtTanCd.TabIndex = 3
        Me.txtTanCd.Text = "XXXQ"
        '
        'lblTikuNm
        '
        Me.lblTikuNm.Location = New System.Drawing.Point(194, 16)
        Me.lblTikuNm.Name = "lblTikuNm"
        Me.lblTikuNm.Size = New System.Drawing.Size(77, 19)
        Me.lblTikuNm.TabIndex = 0
        Me.lblTikuNm.Text = "ＫＫＫＫＱ"
        Me.lblTikuNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSeqskRmTo
        '
        Me.lblSeqskRmTo.Location = New System.Drawing.Point(505, 16)
        Me.lblSeqskRmTo.Name = "lblSeqskRmTo"
        Me.lblSeqskRmTo.Size = New System.Drawing.Size(147, 19)
        Me.lblSeqskRmTo.TabIndex = 0
        Me.lblSeqskRmTo.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblSeqskRmTo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSeqskRmTo.Visible = False
        '
        'lblSeqskRmFr
        '
        Me.lblSeqskRmFr.Location = New System.Drawing.Point(202, 16)
        Me.lblSeqskRmFr.Name = "lblSeqskRmFr"
        Me.lblSeqskRmFr.Size = New System.Drawing.Size(147, 19)
        Me.lblSeqskRmFr.TabIndex = 0
        Me.lblSeqskRmFr.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblSeqskRmFr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSeqskRmFr.Visible = False
        '
        'txtSeqskCdTo
        '
        Me.txtSeqskCdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtSeqskCdTo.AllowSpace = GrapeCity.Win.Editors.AllowSpace.All
        Me.txtSeqskCdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSeqskCdTo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Auto
        Me.txtSeqskCdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.XP
        Me.txtSeqskCdTo.Format = "Aa9#"
        Me.txtSeqskCdTo.HighlightText = True
        Me.txtSeqskCdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSeqskCdTo.Location = New System.Drawing.Point(378, 16)
        Me.txtSeqskCdTo.MaxLength = 14
        Me.txtSeqskCdTo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSeqskCdTo.Name = "txtSeqskCdTo"
        Me.txtSeqskCdTo.orgInvalidCdClear = False
        Me.txtSeqskCdTo.orgLabelNm1 = Nothing
        Me.txtSeqskCdTo.orgLabelNm2 = Nothing
        Me.txtSeqskCdTo.orgLabelRm = Me.lblSeqskRmTo
        Me.txtSeqskCdTo.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtSeqskCdTo.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtSeqskCdTo.orgNeedKeyDownSansyo = True
        Me.txtSeqskCdTo.orgNeedValidCheck = True
        Me.txtSeqskCdTo.orgNeedZaikoYou = False
        Me.txtSeqskCdTo.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSeqskCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Seqsk
        Me.txtSeqskCdTo.Size = New System.Drawing.Size(127, 19)
        Me.txtSeqskCdTo.TabIndex = 1
        Me.txtSeqskCdTo.Text = "XXXXXXXXXXXXXQ"
        Me.txtSeqskCdTo.Visible = False
        '
        'txtSeqskCdFr
        '
        Me.txtSeqskCdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtSeqskCdFr.AllowSpace = GrapeCity.Win.Editors.AllowSpace.All
        Me.txtSeqskCdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSeqskCdFr.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Auto
        Me.txtSeqskCdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.XP
        Me.txtSeqskCdFr.Format = "Aa9#"
        Me.txtSeqskCdFr.HighlightText = True
        Me.txtSeqskCdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSeqskCdFr.Location = New System.Drawing.Point(75, 16)
        Me.txtSeqskCdFr.MaxLength = 14
        Me.txtSeqskCdFr.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSeqskCdFr.Name = "txtSeqskCdFr"
        Me.txtSeqskCdFr.orgInvalidCdClear = False
        Me.txtSeqskCdFr.orgLabelNm1 = Nothing
        Me.txtSeqskCdFr.orgLabelNm2 = Nothing
        Me.txtSeqskCdFr.orgLabelRm = Me.lblSeqskRmFr
        Me.txtSeqskCdFr.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtSeqskCdFr.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtSeqskCdFr.orgNeedKeyDownSansyo = True
        Me.txtSeqskCdFr.orgNeedValidCheck = True
        Me.txtSeqskCdFr.orgNeedZaikoYou = False
        Me.txtSeqskCdFr.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSeqskCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Seqsk
        Me.txtSeqskCdFr.Size = New System.Drawing.Size(127, 19)
        Me.txtSeqskCdFr.TabIndex = 0
        Me.txtSeqskCdFr.Text = "XXXXXXXXXXXXXQ"
        Me.txtSeqskCdFr.Visible = False
        '
        'lblToksk
        '
        Me.lblToksk.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblToksk.ForeColor = System.Drawing.Color.Black
        Me.lblToksk.Location = New System.Drawing.Point(12, 16)
        Me.lblToksk.Name = "lblToksk"
        Me.lblToksk.Size = New System.Drawing.Size(63, 19)
        Me.lblToksk.TabIndex = 0
        Me.lblToksk.Text = "請求先"
        Me.lblToksk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblToksk.Visible = False
        '
        'lblJigyo
        '
        Me.lblJigyo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJigyo.ForeColor = System.Drawing.Color.Black
        Me.lblJigyo.Location = New System.Drawing.Point(12, 16)
        Me.lblJigyo.Name = "lblJigyo"
        Me.lblJigyo.Size = New System.Drawing.Size(96, 19)
        Me.lblJigyo.TabIndex = 0
        Me.lblJigyo.Text = "請求先事業所"
        Me.lblJigyo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpJoken4
        '
        Me.grpJoken4.Controls.Add(Me.chkInsatuOn_Sei)
        Me.grpJoken4.Controls.Add(Me.chkInsatuOn_Hikae)
        Me.grpJoken4.Controls.Add(Me.Label1)
        Me.grpJoken4.Controls.Add(Me.cboPrinter_Sei)
        Me.grpJoken4.Controls.Add(Me.lblPrinterFormal)
        Me.grpJoken4.Controls.Add(Me.cboPrinter_Hikae)
        Me.grpJoken4.Location = New System.Drawing.Point(7, 396)
        Me.grpJoken4.Name = "grpJoken4"
        Me.grpJoken4.Size = New System.Drawing.Size(725, 68)
        Me.grpJoken4.TabIndex = 4
        Me.grpJoken4.TabStop = False
        Me.grpJoken4.Text = "印刷設定"
        '
        'chkInsatuOn_Sei
        '
        Me.chkInsatuOn_Sei.AutoSize = True
        Me.chkInsatuOn_Sei.Location = New System.Drawing.Point(17, 22)
        Me.chkInsatuOn_Sei.Name = "chkInsatuOn_Sei"
        Me.chkInsatuOn_Sei.Size = New System.Drawing.Size(15, 14)
        Me.chkInsatuOn_Sei.TabIndex = 1
        Me.chkInsatuOn_Sei.UseVisualStyleBackColor = True
        '
        'chkInsatuOn_Hikae
        '
        Me.chkInsatuOn_Hikae.AutoSize = True
        Me.chkInsatuOn_Hikae.Location = New System.Drawing.Point(17, 43)
        Me.chkInsatuOn_Hikae.Name = "chkInsatuOn_Hikae"
        Me.chkInsatuOn_Hikae.Size = New System.Drawing.Size(15, 14)
        Me.chkInsatuOn_Hikae.TabIndex = 0
        Me.chkInsatuOn_Hikae.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(37, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 19)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "請求書(正)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboPrinter_Sei
        '
        Me.cboPrinter_Sei.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.cboPrinter_Sei.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboPrinter_Sei.DropDown.AllowResize = False
        Me.cboPrinter_Sei.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinter_Sei.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.XP
        Me.cboPrinter_Sei.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboPrinter_Sei.ListHeaderPane.Visible = False
        Me.cboPrinter_Sei.Location = New System.Drawing.Point(125, 19)
        Me.cboPrinter_Sei.Name = "cboPrinter_Sei"
        Me.cboPrinter_Sei.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboPrinter_Sei.Size = New System.Drawing.Size(480, 19)
        Me.cboPrinter_Sei.TabIndex = 3
        '
        'lblPrinterFormal
        '
        Me.lblPrinterFormal.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblPrinterFormal.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPrinterFormal.ForeColor = System.Drawing.Color.Black
        Me.lblPrinterFormal.Location = New System.Drawing.Point(37, 41)
        Me.lblPrinterFormal.Name = "lblPrinterFormal"
        Me.lblPrinterFormal.Size = New System.Drawing.Size(88, 19)
        Me.lblPrinterFormal.TabIndex = 6
        Me.lblPrinterFormal.Text = "請求書(控)"
        Me.lblPrinterFormal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboPrinter_Hikae
        '
        Me.cboPrinter_Hikae.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.cboPrinter_Hikae.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboPrinter_Hikae.DropDown.AllowResize = False
        Me.cboPrinter_Hikae.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinter_Hikae.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.XP
        Me.cboPrinter_Hikae.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboPrinter_Hikae.ListHeaderPane.Visible = False
        Me.cboPrinter_Hikae.Location = New System.Drawing.Point(125, 41)
        Me.cboPrinter_Hikae.Name = "cboPrinter_Hikae"
        Me.cboPrinter_Hikae.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboPrinter_Hikae.Size = New System.Drawing.Size(480, 19)
        Me.cboPrinter_Hikae.TabIndex = 2
        '
        'grpJoken3
        '
        Me.grpJoken3.Controls.Add(Me.lblJigyo)
        Me.grpJoken3.Controls.Add(Me.cboJigyou)
        Me.grpJoken3.Location = New System.Drawing.Point(0, 266)
        Me.grpJoken3.Name = "grpJoken3"
        Me.grpJoken3.Size = New System.Drawing.Size(725, 46)
        Me.grpJoken3.TabIndex = 3
        Me.grpJoken3.TabStop = False
        Me.grpJoken3.Text = "固定条件"
        Me.grpJoken3.Visible = False
        '
        'cboJigyou
        '
        Me.cboJigyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.cboJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboJigyou.DropDown.AllowResize = False
        Me.cboJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJigyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.XP
        Me.cboJigyou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboJigyou.ListHeaderPane.Visible = False
        Me.cboJigyou.Location = New System.Drawing.Point(109, 16)
        Me.cboJigyou.Name = "cboJigyou"
        Me.cboJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboJigyou.Size = New System.Drawing.Size(136, 19)
        Me.cboJigyou.TabIndex = 0
        '
        'grpJoken1
        '
        Me.grpJoken1.Controls.Add(Me.chkInjiTaxInvoiceNo)
        Me.grpJoken1.Controls.Add(Me.Label23)
        Me.grpJoken1.Controls.Add(Me.chkInjiKubunKisai)
        Me.grpJoken1.Controls.Add(Me.PanelKyoyu)
        Me.grpJoken1.Controls.Add(Me.grpJoken3)
        Me.grpJoken1.Location = New System.Drawing.Point(7, 6)
        Me.grpJoken1.Name = "grpJoken1"
        Me.grpJoken1.Size = New System.Drawing.Size(725, 332)
        Me.grpJoken1.TabIndex = 0
        Me.grpJoken1.TabStop = False
        Me.grpJoken1.Text = "共有設定"
        '
        'PanelKyoyu
        '
        Me.PanelKyoyu.Controls.Add(Me.Panel4)
        Me.PanelKyoyu.Controls.Add(Me.Label14)
        Me.PanelKyoyu.Controls.Add(Me.Panel3)
        Me.PanelKyoyu.Controls.Add(Me.Panel2)
        Me.PanelKyoyu.Controls.Add(Me.Label5)
        Me.PanelKyoyu.Controls.Add(Me.Label6)
        Me.PanelKyoyu.Controls.Add(Me.Label13)
        Me.PanelKyoyu.Controls.Add(Me.gbxDataSelect)
        Me.PanelKyoyu.Controls.Add(Me.gbxGokei)
        Me.PanelKyoyu.Controls.Add(Me.gbxSort)
        Me.PanelKyoyu.Controls.Add(Me.gbxInji)
        Me.PanelKyoyu.Location = New System.Drawing.Point(6, 46)
        Me.PanelKyoyu.Name = "PanelKyoyu"
        Me.PanelKyoyu.Size = New System.Drawing.Size(709, 279)
        Me.PanelKyoyu.TabIndex = 3
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.radJurDecInjiNasi)
        Me.Panel4.Controls.Add(Me.radJurDecInjiSpace)
        Me.Panel4.Controls.Add(Me.radJurDecInjiZero)
        Me.Panel4.Location = New System.Drawing.Point(331, 223)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(278, 19)
        Me.Panel4.TabIndex = 58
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
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(274, 223)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(56, 19)
        Me.Label14.TabIndex = 59
        Me.Label14.Text = "重量"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.radTankaDecInjiNasi)
        Me.Panel3.Controls.Add(Me.radTankaDecInjiSpace)
        Me.Panel3.Controls.Add(Me.radTankaDecInjiZero)
        Me.Panel3.Location = New System.Drawing.Point(331, 244)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(278, 19)
        Me.Panel3.TabIndex = 9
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
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.radSurDecInjiNasi)
        Me.Panel2.Controls.Add(Me.radSurDecInjiSpace)
        Me.Panel2.Controls.Add(Me.radSurDecInjiZero)
        Me.Panel2.Location = New System.Drawing.Point(331, 202)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(278, 19)
        Me.Panel2.TabIndex = 8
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
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(274, 244)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 19)
        Me.Label5.TabIndex = 57
        Me.Label5.Text = "単価"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(274, 202)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 19)
        Me.Label6.TabIndex = 56
        Me.Label6.Text = "員数"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(11, 202)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(259, 19)
        Me.Label13.TabIndex = 55
        Me.Label13.Text = "小数点以下が全て0の場合の印字方法"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'gbxDataSelect
        '
        Me.gbxDataSelect.Controls.Add(Me.radJogai_Uri_Zero)
        Me.gbxDataSelect.Controls.Add(Me.radJogai_Sei_Zero)
        Me.gbxDataSelect.Controls.Add(Me.radJogai_None)
        Me.gbxDataSelect.Controls.Add(Me.radJogai_Uri_Sei_Zero)
        Me.gbxDataSelect.Controls.Add(Me.Label8)
        Me.gbxDataSelect.Controls.Add(Me.radJogai_Uri_Nyu_Sei_Zero)
        Me.gbxDataSelect.Controls.Add(Me.chkFuyoFukumu)
        Me.gbxDataSelect.Location = New System.Drawing.Point(372, 45)
        Me.gbxDataSelect.Name = "gbxDataSelect"
        Me.gbxDataSelect.Size = New System.Drawing.Size(324, 155)
        Me.gbxDataSelect.TabIndex = 3
        Me.gbxDataSelect.TabStop = False
        Me.gbxDataSelect.Text = "抽出条件"
        '
        'radJogai_Uri_Zero
        '
        Me.radJogai_Uri_Zero.AutoSize = True
        Me.radJogai_Uri_Zero.Location = New System.Drawing.Point(34, 97)
        Me.radJogai_Uri_Zero.Name = "radJogai_Uri_Zero"
        Me.radJogai_Uri_Zero.Size = New System.Drawing.Size(137, 17)
        Me.radJogai_Uri_Zero.TabIndex = 4
        Me.radJogai_Uri_Zero.TabStop = True
        Me.radJogai_Uri_Zero.Text = "今回売上額が０円"
        Me.radJogai_Uri_Zero.UseVisualStyleBackColor = True
        '
        'radJogai_Sei_Zero
        '
        Me.radJogai_Sei_Zero.AutoSize = True
        Me.radJogai_Sei_Zero.Location = New System.Drawing.Point(34, 116)
        Me.radJogai_Sei_Zero.Name = "radJogai_Sei_Zero"
        Me.radJogai_Sei_Zero.Size = New System.Drawing.Size(137, 17)
        Me.radJogai_Sei_Zero.TabIndex = 5
        Me.radJogai_Sei_Zero.TabStop = True
        Me.radJogai_Sei_Zero.Text = "今回請求額が０円"
        Me.radJogai_Sei_Zero.UseVisualStyleBackColor = True
        '
        'radJogai_None
        '
        Me.radJogai_None.AutoSize = True
        Me.radJogai_None.Location = New System.Drawing.Point(34, 134)
        Me.radJogai_None.Name = "radJogai_None"
        Me.radJogai_None.Size = New System.Drawing.Size(81, 17)
        Me.radJogai_None.TabIndex = 6
        Me.radJogai_None.TabStop = True
        Me.radJogai_None.Text = "全て出力"
        Me.radJogai_None.UseVisualStyleBackColor = True
        '
        'radJogai_Uri_Sei_Zero
        '
        Me.radJogai_Uri_Sei_Zero.AutoSize = True
        Me.radJogai_Uri_Sei_Zero.Location = New System.Drawing.Point(34, 78)
        Me.radJogai_Uri_Sei_Zero.Name = "radJogai_Uri_Sei_Zero"
        Me.radJogai_Uri_Sei_Zero.Size = New System.Drawing.Size(207, 17)
        Me.radJogai_Uri_Sei_Zero.TabIndex = 3
        Me.radJogai_Uri_Sei_Zero.TabStop = True
        Me.radJogai_Uri_Sei_Zero.Text = "今回売上・請求額が全て０円"
        Me.radJogai_Uri_Sei_Zero.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(21, 39)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(63, 19)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "除外項目"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'radJogai_Uri_Nyu_Sei_Zero
        '
        Me.radJogai_Uri_Nyu_Sei_Zero.AutoSize = True
        Me.radJogai_Uri_Nyu_Sei_Zero.Location = New System.Drawing.Point(34, 60)
        Me.radJogai_Uri_Nyu_Sei_Zero.Name = "radJogai_Uri_Nyu_Sei_Zero"
        Me.radJogai_Uri_Nyu_Sei_Zero.Size = New System.Drawing.Size(249, 17)
        Me.radJogai_Uri_Nyu_Sei_Zero.TabIndex = 2
        Me.radJogai_Uri_Nyu_Sei_Zero.TabStop = True
        Me.radJogai_Uri_Nyu_Sei_Zero.Text = "今回売上・入金・請求額が全て０円"
        Me.radJogai_Uri_Nyu_Sei_Zero.UseVisualStyleBackColor = True
        '
        'chkFuyoFukumu
        '
        Me.chkFuyoFukumu.AutoSize = True
        Me.chkFuyoFukumu.Location = New System.Drawing.Point(23, 17)
        Me.chkFuyoFukumu.Name = "chkFuyoFukumu"
        Me.chkFuyoFukumu.Size = New System.Drawing.Size(264, 17)
        Me.chkFuyoFukumu.TabIndex = 1
        Me.chkFuyoFukumu.Text = "請求書印刷区分が不要の請求先を含む"
        Me.chkFuyoFukumu.UseVisualStyleBackColor = True
        '
        'gbxGokei
        '
        Me.gbxGokei.Controls.Add(Me.chkGokeiUriOnly)
        Me.gbxGokei.Location = New System.Drawing.Point(372, 3)
        Me.gbxGokei.Name = "gbxGokei"
        Me.gbxGokei.Size = New System.Drawing.Size(324, 36)
        Me.gbxGokei.TabIndex = 2
        Me.gbxGokei.TabStop = False
        Me.gbxGokei.Text = "合計"
        '
        'chkGokeiUriOnly
        '
        Me.chkGokeiUriOnly.AutoSize = True
        Me.chkGokeiUriOnly.Location = New System.Drawing.Point(23, 14)
        Me.chkGokeiUriOnly.Name = "chkGokeiUriOnly"
        Me.chkGokeiUriOnly.Size = New System.Drawing.Size(222, 17)
        Me.chkGokeiUriOnly.TabIndex = 1
        Me.chkGokeiUriOnly.Text = "今回請求額は売上のみ合計する"
        Me.chkGokeiUriOnly.UseVisualStyleBackColor = True
        '
        'gbxSort
        '
        Me.gbxSort.Controls.Add(Me.chkTokuisakiBetu)
        Me.gbxSort.Controls.Add(Me.radYmdToksk)
        Me.gbxSort.Controls.Add(Me.radTokskYmd)
        Me.gbxSort.Controls.Add(Me.Label3)
        Me.gbxSort.Location = New System.Drawing.Point(11, 120)
        Me.gbxSort.Name = "gbxSort"
        Me.gbxSort.Size = New System.Drawing.Size(355, 80)
        Me.gbxSort.TabIndex = 1
        Me.gbxSort.TabStop = False
        Me.gbxSort.Text = "出力順"
        '
        'chkTokuisakiBetu
        '
        Me.chkTokuisakiBetu.AutoSize = True
        Me.chkTokuisakiBetu.Location = New System.Drawing.Point(20, 55)
        Me.chkTokuisakiBetu.Name = "chkTokuisakiBetu"
        Me.chkTokuisakiBetu.Size = New System.Drawing.Size(208, 17)
        Me.chkTokuisakiBetu.TabIndex = 3
        Me.chkTokuisakiBetu.Text = "得意先を別ページで出力する"
        Me.chkTokuisakiBetu.UseVisualStyleBackColor = True
        '
        'radYmdToksk
        '
        Me.radYmdToksk.AutoSize = True
        Me.radYmdToksk.Location = New System.Drawing.Point(149, 33)
        Me.radYmdToksk.Name = "radYmdToksk"
        Me.radYmdToksk.Size = New System.Drawing.Size(123, 17)
        Me.radYmdToksk.TabIndex = 2
        Me.radYmdToksk.TabStop = True
        Me.radYmdToksk.Text = "日付・得意先順"
        Me.radYmdToksk.UseVisualStyleBackColor = True
        '
        'radTokskYmd
        '
        Me.radTokskYmd.AutoSize = True
        Me.radTokskYmd.Location = New System.Drawing.Point(20, 33)
        Me.radTokskYmd.Name = "radTokskYmd"
        Me.radTokskYmd.Size = New System.Drawing.Size(123, 17)
        Me.radTokskYmd.TabIndex = 1
        Me.radTokskYmd.TabStop = True
        Me.radTokskYmd.Text = "得意先・日付順"
        Me.radTokskYmd.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(287, 13)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "請求先に複数の得意先がある場合の出力方法"
        '
        'gbxInji
        '
        Me.gbxInji.Controls.Add(Me.chkInjiSeqskAdd)
        Me.gbxInji.Controls.Add(Me.chkInjiHakkoDate)
        Me.gbxInji.Controls.Add(Me.chkInjiUriGokei)
        Me.gbxInji.Controls.Add(Me.chkInjiTekiyo)
        Me.gbxInji.Controls.Add(Me.chkInjiNyukinMeisai)
        Me.gbxInji.Location = New System.Drawing.Point(10, 3)
        Me.gbxInji.Name = "gbxInji"
        Me.gbxInji.Size = New System.Drawing.Size(356, 111)
        Me.gbxInji.TabIndex = 0
        Me.gbxInji.TabStop = False
        Me.gbxInji.Text = "印字する"
        '
        'chkInjiSeqskAdd
        '
        Me.chkInjiSeqskAdd.AutoSize = True
        Me.chkInjiSeqskAdd.Location = New System.Drawing.Point(21, 87)
        Me.chkInjiSeqskAdd.Name = "chkInjiSeqskAdd"
        Me.chkInjiSeqskAdd.Size = New System.Drawing.Size(96, 17)
        Me.chkInjiSeqskAdd.TabIndex = 4
        Me.chkInjiSeqskAdd.Text = "請求先住所"
        Me.chkInjiSeqskAdd.UseVisualStyleBackColor = True
        '
        'chkInjiHakkoDate
        '
        Me.chkInjiHakkoDate.AutoSize = True
        Me.chkInjiHakkoDate.Location = New System.Drawing.Point(21, 70)
        Me.chkInjiHakkoDate.Name = "chkInjiHakkoDate"
        Me.chkInjiHakkoDate.Size = New System.Drawing.Size(68, 17)
        Me.chkInjiHakkoDate.TabIndex = 3
        Me.chkInjiHakkoDate.Text = "発行日"
        Me.chkInjiHakkoDate.UseVisualStyleBackColor = True
        '
        'chkInjiUriGokei
        '
        Me.chkInjiUriGokei.AutoSize = True
        Me.chkInjiUriGokei.Location = New System.Drawing.Point(21, 53)
        Me.chkInjiUriGokei.Name = "chkInjiUriGokei"
        Me.chkInjiUriGokei.Size = New System.Drawing.Size(82, 17)
        Me.chkInjiUriGokei.TabIndex = 2
        Me.chkInjiUriGokei.Text = "売上合計"
        Me.chkInjiUriGokei.UseVisualStyleBackColor = True
        '
        'chkInjiTekiyo
        '
        Me.chkInjiTekiyo.AutoSize = True
        Me.chkInjiTekiyo.Location = New System.Drawing.Point(21, 36)
        Me.chkInjiTekiyo.Name = "chkInjiTekiyo"
        Me.chkInjiTekiyo.Size = New System.Drawing.Size(110, 17)
        Me.chkInjiTekiyo.TabIndex = 1
        Me.chkInjiTekiyo.Text = "明細の摘要行"
        Me.chkInjiTekiyo.UseVisualStyleBackColor = True
        '
        'chkInjiNyukinMeisai
        '
        Me.chkInjiNyukinMeisai.AutoSize = True
        Me.chkInjiNyukinMeisai.Location = New System.Drawing.Point(21, 19)
        Me.chkInjiNyukinMeisai.Name = "chkInjiNyukinMeisai"
        Me.chkInjiNyukinMeisai.Size = New System.Drawing.Size(82, 17)
        Me.chkInjiNyukinMeisai.TabIndex = 0
        Me.chkInjiNyukinMeisai.Text = "入金明細"
        Me.chkInjiNyukinMeisai.UseVisualStyleBackColor = True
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
        Me.Panel1.Location = New System.Drawing.Point(7, 470)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(725, 30)
        Me.Panel1.TabIndex = 5
        '
        'chkInjiTaxInvoiceNo
        '
        Me.chkInjiTaxInvoiceNo.AutoSize = True
        Me.chkInjiTaxInvoiceNo.Location = New System.Drawing.Point(378, 23)
        Me.chkInjiTaxInvoiceNo.Name = "chkInjiTaxInvoiceNo"
        Me.chkInjiTaxInvoiceNo.Size = New System.Drawing.Size(152, 17)
        Me.chkInjiTaxInvoiceNo.TabIndex = 2
        Me.chkInjiTaxInvoiceNo.Text = "登録番号を印刷する"
        Me.chkInjiTaxInvoiceNo.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(12, 21)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(93, 19)
        Me.Label23.TabIndex = 66
        Me.Label23.Text = "出力形式"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkInjiKubunKisai
        '
        Me.chkInjiKubunKisai.AutoSize = True
        Me.chkInjiKubunKisai.Location = New System.Drawing.Point(108, 23)
        Me.chkInjiKubunKisai.Name = "chkInjiKubunKisai"
        Me.chkInjiKubunKisai.Size = New System.Drawing.Size(264, 17)
        Me.chkInjiKubunKisai.TabIndex = 1
        Me.chkInjiKubunKisai.Text = "区分記載請求書等保存方式で印刷する"
        Me.chkInjiKubunKisai.UseVisualStyleBackColor = True
        '
        'FRM_DL18_002
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(739, 506)
        Me.Controls.Add(Me.grpJoken4)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnKyouyu)
        Me.Controls.Add(Me.grpJoken1)
        Me.Controls.Add(Me.grpJoken2)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_DL18_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "請求書　詳細設定"
        Me.grpJoken2.ResumeLayout(False)
        Me.grpJoken2.PerformLayout()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSeqskCdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSeqskCdFr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpJoken4.ResumeLayout(False)
        Me.grpJoken4.PerformLayout()
        CType(Me.cboPrinter_Sei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPrinter_Hikae, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpJoken3.ResumeLayout(False)
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpJoken1.ResumeLayout(False)
        Me.grpJoken1.PerformLayout()
        Me.PanelKyoyu.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.gbxDataSelect.ResumeLayout(False)
        Me.gbxDataSelect.PerformLayout()
        Me.gbxGokei.ResumeLayout(False)
        Me.gbxGokei.PerformLayout()
        Me.gbxSort.ResumeLayout(False)
        Me.gbxSort.PerformLayout()
        Me.gbxInji.ResumeLayout(False)
        Me.gbxInji.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents grpJoken2 As System.Windows.Forms.GroupBox
    Friend WithEvents cboJigyou As MiteRio.Ctl_GcColorCombo
    Friend WithEvents txtTanCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblTikuNm As System.Windows.Forms.Label
    Friend WithEvents lblJigyo As System.Windows.Forms.Label
    Friend WithEvents lblSeqskRmFr As System.Windows.Forms.Label
    Friend WithEvents txtSeqskCdFr As MiteRio.Ctl_GcCdBox
    Friend WithEvents lblToksk As System.Windows.Forms.Label
    Friend WithEvents grpJoken3 As System.Windows.Forms.GroupBox
    Friend WithEvents grpJoken1 As System.Windows.Forms.GroupBox
    Friend WithEvents PanelKyoyu As System.Windows.Forms.Panel
    Friend WithEvents btnKyouyu As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents grpJoken4 As System.Windows.Forms.GroupBox
    Friend WithEvents lblPrinterFormal As System.Windows.Forms.Label
    Friend WithEvents cboPrinter_Hikae As MiteRio.Ctl_GcColorCombo
    Friend WithEvents gbxSort As System.Windows.Forms.GroupBox
    Friend WithEvents chkTokuisakiBetu As MiteRio.Ctl_ColorCheck
    Friend WithEvents radYmdToksk As MiteRio.Ctl_ColorRadio
    Friend WithEvents radTokskYmd As MiteRio.Ctl_ColorRadio
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents gbxInji As System.Windows.Forms.GroupBox
    Friend WithEvents chkInjiSeqskAdd As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkInjiHakkoDate As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkInjiUriGokei As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkInjiTekiyo As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkInjiNyukinMeisai As MiteRio.Ctl_ColorCheck
    Friend WithEvents gbxDataSelect As System.Windows.Forms.GroupBox
    Friend WithEvents radJogai_Uri_Zero As MiteRio.Ctl_ColorRadio
    Friend WithEvents radJogai_Sei_Zero As MiteRio.Ctl_ColorRadio
    Friend WithEvents radJogai_None As MiteRio.Ctl_ColorRadio
    Friend WithEvents radJogai_Uri_Sei_Zero As MiteRio.Ctl_ColorRadio
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents radJogai_Uri_Nyu_Sei_Zero As MiteRio.Ctl_ColorRadio
    Friend WithEvents chkFuyoFukumu As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkGokeiUriOnly As MiteRio.Ctl_ColorCheck
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblSeqskRmTo As System.Windows.Forms.Label
    Friend WithEvents txtSeqskCdTo As MiteRio.Ctl_GcCdBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboPrinter_Sei As MiteRio.Ctl_GcColorCombo
    Friend WithEvents gbxGokei As System.Windows.Forms.GroupBox
    Friend WithEvents chkInsatuOn_Sei As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkInsatuOn_Hikae As MiteRio.Ctl_ColorCheck
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents radTankaDecInjiNasi As MiteRio.Ctl_ColorRadio
    Friend WithEvents radTankaDecInjiSpace As MiteRio.Ctl_ColorRadio
    Friend WithEvents radTankaDecInjiZero As MiteRio.Ctl_ColorRadio
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents radSurDecInjiNasi As MiteRio.Ctl_ColorRadio
    Friend WithEvents radSurDecInjiSpace As MiteRio.Ctl_ColorRadio
    Friend WithEvents radSurDecInjiZero As MiteRio.Ctl_ColorRadio
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents radJurDecInjiNasi As MiteRio.Ctl_ColorRadio
    Friend WithEvents radJurDecInjiSpace As MiteRio.Ctl_ColorRadio
    Friend WithEvents radJurDecInjiZero As MiteRio.Ctl_ColorRadio
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents chkInjiTaxInvoiceNo As MiteRio.Ctl_ColorCheck
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents chkInjiKubunKisai As MiteRio.Ctl_ColorCheck
End Class
