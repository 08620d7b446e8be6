<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_LZ13_002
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_LZ13_002))
        Me.pnlPrinter = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.cboPrinter = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.btnOk = New System.Windows.Forms.Button()
        Me.lblNoUsed14 = New System.Windows.Forms.Label()
        Me.lblPrinter = New System.Windows.Forms.Label()
        Me.pnlKotei = New System.Windows.Forms.Panel()
        Me.chkJogai_All0 = New MiteRio.Ctl_ColorCheck()
        Me.lblKotei = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkJogai_Jur0 = New MiteRio.Ctl_ColorCheck()
        Me.chkJogai_Insu0 = New MiteRio.Ctl_ColorCheck()
        Me.pnlTudo = New System.Windows.Forms.Panel()
        Me.lblTikuTitle = New System.Windows.Forms.Label()
        Me.lblSoukoNm = New System.Windows.Forms.Label()
        Me.txtSoukoCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtHinKbn1 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtHinKbn2 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtHinKbn3 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblHinKbnNm5 = New System.Windows.Forms.Label()
        Me.txtHinKbn4 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblHinKbnNm4 = New System.Windows.Forms.Label()
        Me.txtHinKbn5 = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblHinKbnNm3 = New System.Windows.Forms.Label()
        Me.lblHinKbnNm2 = New System.Windows.Forms.Label()
        Me.lblHinKbnNm1 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.lblTudoSitei = New System.Windows.Forms.Label()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.pnlPrinter.SuspendLayout()
        CType(Me.cboPrinter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlKotei.SuspendLayout()
        Me.pnlTudo.SuspendLayout()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtHinKbn5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlPrinter
        '
        Me.pnlPrinter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPrinter.Controls.Add(Me.btnCancel)
        Me.pnlPrinter.Controls.Add(Me.cboPrinter)
        Me.pnlPrinter.Controls.Add(Me.btnOk)
        Me.pnlPrinter.Controls.Add(Me.lblNoUsed14)
        Me.pnlPrinter.Controls.Add(Me.lblPrinter)
        Me.pnlPrinter.Location = New System.Drawing.Point(2, 140)
        Me.pnlPrinter.Name = "pnlPrinter"
        Me.pnlPrinter.Size = New System.Drawing.Size(687, 92)
        Me.pnlPrinter.TabIndex = 2
        Me.pnlPrinter.TabStop = True
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(578, 60)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 27)
        Me.btnCancel.TabIndex = 19
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(Esc)"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'cboPrinter
        '
        Me.cboPrinter.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboPrinter.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboPrinter.DropDown.AllowResize = False
        Me.cboPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinter.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.cboPrinter.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboPrinter.ListHeaderPane.Visible = False
        Me.cboPrinter.Location = New System.Drawing.Point(106, 33)
        Me.cboPrinter.Name = "cboPrinter"
        Me.cboPrinter.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboPrinter.Size = New System.Drawing.Size(480, 19)
        Me.cboPrinter.TabIndex = 1
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOk.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.Location = New System.Drawing.Point(477, 60)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(100, 27)
        Me.btnOk.TabIndex = 18
        Me.btnOk.Text = "OK(F5)"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'lblNoUsed14
        '
        Me.lblNoUsed14.AutoSize = True
        Me.lblNoUsed14.Location = New System.Drawing.Point(6, 11)
        Me.lblNoUsed14.Name = "lblNoUsed14"
        Me.lblNoUsed14.Size = New System.Drawing.Size(63, 13)
        Me.lblNoUsed14.TabIndex = 0
        Me.lblNoUsed14.Text = "印刷設定"
        '
        'lblPrinter
        '
        Me.lblPrinter.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblPrinter.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPrinter.ForeColor = System.Drawing.Color.Black
        Me.lblPrinter.Location = New System.Drawing.Point(22, 33)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(84, 19)
        Me.lblPrinter.TabIndex = 0
        Me.lblPrinter.Text = "プリンタ"
        Me.lblPrinter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlKotei
        '
        Me.pnlKotei.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlKotei.Controls.Add(Me.chkJogai_All0)
        Me.pnlKotei.Controls.Add(Me.lblKotei)
        Me.pnlKotei.Controls.Add(Me.Label1)
        Me.pnlKotei.Controls.Add(Me.chkJogai_Jur0)
        Me.pnlKotei.Controls.Add(Me.chkJogai_Insu0)
        Me.pnlKotei.Location = New System.Drawing.Point(2, 82)
        Me.pnlKotei.Name = "pnlKotei"
        Me.pnlKotei.Size = New System.Drawing.Size(687, 55)
        Me.pnlKotei.TabIndex = 1
        Me.pnlKotei.TabStop = True
        '
        'chkJogai_All0
        '
        Me.chkJogai_All0.AutoSize = True
        Me.chkJogai_All0.Location = New System.Drawing.Point(348, 30)
        Me.chkJogai_All0.Name = "chkJogai_All0"
        Me.chkJogai_All0.Size = New System.Drawing.Size(89, 17)
        Me.chkJogai_All0.TabIndex = 2
        Me.chkJogai_All0.Text = "全て0除外"
        Me.chkJogai_All0.UseVisualStyleBackColor = True
        '
        'lblKotei
        '
        Me.lblKotei.AutoSize = True
        Me.lblKotei.Location = New System.Drawing.Point(6, 11)
        Me.lblKotei.Name = "lblKotei"
        Me.lblKotei.Size = New System.Drawing.Size(63, 13)
        Me.lblKotei.TabIndex = 0
        Me.lblKotei.Text = "固定条件"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(21, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "除外項目"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkJogai_Jur0
        '
        Me.chkJogai_Jur0.AutoSize = True
        Me.chkJogai_Jur0.Location = New System.Drawing.Point(253, 30)
        Me.chkJogai_Jur0.Name = "chkJogai_Jur0"
        Me.chkJogai_Jur0.Size = New System.Drawing.Size(89, 17)
        Me.chkJogai_Jur0.TabIndex = 1
        Me.chkJogai_Jur0.Text = "重量0除外"
        Me.chkJogai_Jur0.UseVisualStyleBackColor = True
        '
        'chkJogai_Insu0
        '
        Me.chkJogai_Insu0.AutoSize = True
        Me.chkJogai_Insu0.Location = New System.Drawing.Point(147, 30)
        Me.chkJogai_Insu0.Name = "chkJogai_Insu0"
        Me.chkJogai_Insu0.Size = New System.Drawing.Size(89, 17)
        Me.chkJogai_Insu0.TabIndex = 0
        Me.chkJogai_Insu0.Text = "員数0除外"
        Me.chkJogai_Insu0.UseVisualStyleBackColor = True
        '
        'pnlTudo
        '
        Me.pnlTudo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTudo.Controls.Add(Me.lblTikuTitle)
        Me.pnlTudo.Controls.Add(Me.lblSoukoNm)
        Me.pnlTudo.Controls.Add(Me.txtSoukoCd)
        Me.pnlTudo.Controls.Add(Me.txtHinKbn1)
        Me.pnlTudo.Controls.Add(Me.txtHinKbn2)
        Me.pnlTudo.Controls.Add(Me.txtHinKbn3)
        Me.pnlTudo.Controls.Add(Me.lblHinKbnNm5)
        Me.pnlTudo.Controls.Add(Me.txtHinKbn4)
        Me.pnlTudo.Controls.Add(Me.lblHinKbnNm4)
        Me.pnlTudo.Controls.Add(Me.txtHinKbn5)
        Me.pnlTudo.Controls.Add(Me.lblHinKbnNm3)
        Me.pnlTudo.Controls.Add(Me.lblHinKbnNm2)
        Me.pnlTudo.Controls.Add(Me.lblHinKbnNm1)
        Me.pnlTudo.Controls.Add(Me.Label39)
        Me.pnlTudo.Controls.Add(Me.lblTudoSitei)
        Me.pnlTudo.Location = New System.Drawing.Point(2, 3)
        Me.pnlTudo.Name = "pnlTudo"
        Me.pnlTudo.Size = New System.Drawing.Size(687, 76)
        Me.pnlTudo.TabIndex = 0
        Me.pnlTudo.TabStop = True
        Me.pnlTudo.Tag = ""
        '
        'lblTikuTitle
        '
        Me.lblTikuTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblTikuTitle.Location = New System.Drawing.Point(21, 27)
        Me.lblTikuTitle.Name = "lblTikuTitle"
        Me.lblTikuTitle.Size = New System.Drawing.Size(125, 19)
        Me.lblTikuTitle.TabIndex = 24
        Me.lblTikuTitle.Text = "倉庫"
        Me.lblTikuTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSoukoNm
        '
        Me.lblSoukoNm.AutoSize = True
        Me.lblSoukoNm.Location = New System.Drawing.Point(203, 30)
        Me.lblSoukoNm.Name = "lblSoukoNm"
        Me.lblSoukoNm.Size = New System.Drawing.Size(63, 13)
        Me.lblSoukoNm.TabIndex = 25
        Me.lblSoukoNm.Text = "倉庫略名"
        '
        'txtSoukoCd
        '
        Me.txtSoukoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSoukoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSoukoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSoukoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtSoukoCd.Format = "Aa9#"
        Me.txtSoukoCd.HighlightText = True
        Me.txtSoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSoukoCd.Location = New System.Drawing.Point(146, 27)
        Me.txtSoukoCd.MaxLength = 4
        Me.txtSoukoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSoukoCd.Name = "txtSoukoCd"
        Me.txtSoukoCd.orgInvalidCdClear = True
        Me.txtSoukoCd.orgLabelNm1 = Nothing
        Me.txtSoukoCd.orgLabelNm2 = Nothing
        Me.txtSoukoCd.orgLabelRm = Me.lblSoukoNm
        Me.txtSoukoCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtSoukoCd.orgNeedKeyDownSansyo = True
        Me.txtSoukoCd.orgNeedValidCheck = True
        Me.txtSoukoCd.orgNeedZaikoYou = False
        Me.txtSoukoCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSoukoCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtSoukoCd.Size = New System.Drawing.Size(55, 19)
        Me.txtSoukoCd.TabIndex = 1
        Me.txtSoukoCd.Text = "1234"
        '
        'txtHinKbn1
        '
        Me.txtHinKbn1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinKbn1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinKbn1.BackColor = System.Drawing.Color.White
        Me.txtHinKbn1.ContentAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.txtHinKbn1.DropDown.AllowDrop = False
        Me.txtHinKbn1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinKbn1.ForeColor = System.Drawing.Color.Black
        Me.txtHinKbn1.Format = "H"
        Me.txtHinKbn1.HighlightText = True
        Me.txtHinKbn1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn1.Location = New System.Drawing.Point(180, 49)
        Me.txtHinKbn1.MaxLength = 1
        Me.txtHinKbn1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinKbn1.Name = "txtHinKbn1"
        Me.txtHinKbn1.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn1.TabIndex = 2
        '
        'txtHinKbn2
        '
        Me.txtHinKbn2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinKbn2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinKbn2.ContentAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.txtHinKbn2.DropDown.AllowDrop = False
        Me.txtHinKbn2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinKbn2.Format = "H"
        Me.txtHinKbn2.HighlightText = True
        Me.txtHinKbn2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn2.Location = New System.Drawing.Point(290, 49)
        Me.txtHinKbn2.MaxLength = 1
        Me.txtHinKbn2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinKbn2.Name = "txtHinKbn2"
        Me.txtHinKbn2.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn2.TabIndex = 3
        '
        'txtHinKbn3
        '
        Me.txtHinKbn3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinKbn3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinKbn3.ContentAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.txtHinKbn3.DropDown.AllowDrop = False
        Me.txtHinKbn3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinKbn3.Format = "H"
        Me.txtHinKbn3.HighlightText = True
        Me.txtHinKbn3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn3.Location = New System.Drawing.Point(404, 49)
        Me.txtHinKbn3.MaxLength = 1
        Me.txtHinKbn3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinKbn3.Name = "txtHinKbn3"
        Me.txtHinKbn3.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn3.TabIndex = 4
        '
        'lblHinKbnNm5
        '
        Me.lblHinKbnNm5.AutoSize = True
        Me.lblHinKbnNm5.Location = New System.Drawing.Point(562, 52)
        Me.lblHinKbnNm5.Name = "lblHinKbnNm5"
        Me.lblHinKbnNm5.Size = New System.Drawing.Size(77, 13)
        Me.lblHinKbnNm5.TabIndex = 20
        Me.lblHinKbnNm5.Text = "ＫＫＫＫＱ"
        '
        'txtHinKbn4
        '
        Me.txtHinKbn4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinKbn4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinKbn4.ContentAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.txtHinKbn4.DropDown.AllowDrop = False
        Me.txtHinKbn4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinKbn4.Format = "H"
        Me.txtHinKbn4.HighlightText = True
        Me.txtHinKbn4.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn4.Location = New System.Drawing.Point(523, 49)
        Me.txtHinKbn4.MaxLength = 1
        Me.txtHinKbn4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinKbn4.Name = "txtHinKbn4"
        Me.txtHinKbn4.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn4.TabIndex = 5
        '
        'lblHinKbnNm4
        '
        Me.lblHinKbnNm4.AutoSize = True
        Me.lblHinKbnNm4.Location = New System.Drawing.Point(440, 52)
        Me.lblHinKbnNm4.Name = "lblHinKbnNm4"
        Me.lblHinKbnNm4.Size = New System.Drawing.Size(77, 13)
        Me.lblHinKbnNm4.TabIndex = 22
        Me.lblHinKbnNm4.Text = "ＫＫＫＫＱ"
        '
        'txtHinKbn5
        '
        Me.txtHinKbn5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinKbn5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinKbn5.ContentAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.txtHinKbn5.DropDown.AllowDrop = False
        Me.txtHinKbn5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
        Me.txtHinKbn5.Format = "H"
        Me.txtHinKbn5.HighlightText = True
        Me.txtHinKbn5.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn5.Location = New System.Drawing.Point(645, 49)
        Me.txtHinKbn5.MaxLength = 1
        Me.txtHinKbn5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinKbn5.Name = "txtHinKbn5"
        Me.txtHinKbn5.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn5.TabIndex = 6
        '
        'lblHinKbnNm3
        '
        Me.lblHinKbnNm3.AutoSize = True
        Me.lblHinKbnNm3.Location = New System.Drawing.Point(325, 52)
        Me.lblHinKbnNm3.Name = "lblHinKbnNm3"
        Me.lblHinKbnNm3.Size = New System.Drawing.Size(77, 13)
        Me.lblHinKbnNm3.TabIndex = 23
        Me.lblHinKbnNm3.Text = "ＫＫＫＫＱ"
        '
        'lblHinKbnNm2
        '
        Me.lblHinKbnNm2.AutoSize = True
        Me.lblHinKbnNm2.Location = New System.Drawing.Point(210, 52)
        Me.lblHinKbnNm2.Name = "lblHinKbnNm2"
        Me.lblHinKbnNm2.Size = New System.Drawing.Size(77, 13)
        Me.lblHinKbnNm2.TabIndex = 21
        Me.lblHinKbnNm2.Text = "ＫＫＫＫＱ"
        '
        'lblHinKbnNm1
        '
        Me.lblHinKbnNm1.AutoSize = True
        Me.lblHinKbnNm1.Location = New System.Drawing.Point(102, 52)
        Me.lblHinKbnNm1.Name = "lblHinKbnNm1"
        Me.lblHinKbnNm1.Size = New System.Drawing.Size(77, 13)
        Me.lblHinKbnNm1.TabIndex = 19
        Me.lblHinKbnNm1.Text = "ＫＫＫＫＱ"
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label39.Location = New System.Drawing.Point(21, 49)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(77, 19)
        Me.Label39.TabIndex = 15
        Me.Label39.Text = "商品区分"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTudoSitei
        '
        Me.lblTudoSitei.AutoSize = True
        Me.lblTudoSitei.Location = New System.Drawing.Point(6, 8)
        Me.lblTudoSitei.Name = "lblTudoSitei"
        Me.lblTudoSitei.Size = New System.Drawing.Size(63, 13)
        Me.lblTudoSitei.TabIndex = 0
        Me.lblTudoSitei.Text = "都度指定"
        '
        'FRM_LZ13_002
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(692, 235)
        Me.Controls.Add(Me.pnlPrinter)
        Me.Controls.Add(Me.pnlKotei)
        Me.Controls.Add(Me.pnlTudo)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_LZ13_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "在庫照会　詳細設定"
        Me.pnlPrinter.ResumeLayout(False)
        Me.pnlPrinter.PerformLayout()
        CType(Me.cboPrinter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlKotei.ResumeLayout(False)
        Me.pnlKotei.PerformLayout()
        Me.pnlTudo.ResumeLayout(False)
        Me.pnlTudo.PerformLayout()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkJogai_Insu0 As Ctl_ColorCheck
    Friend WithEvents pnlPrinter As Panel
    Friend WithEvents cboPrinter As Ctl_GcColorCombo
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOk As Button
    Friend WithEvents lblNoUsed14 As Label
    Friend WithEvents lblPrinter As Label
    Friend WithEvents pnlKotei As Panel
    Friend WithEvents lblKotei As Label
    Friend WithEvents pnlTudo As Panel
    Friend WithEvents lblTudoSitei As Label
    Friend WithEvents lblTikuTitle As Label
    Friend WithEvents lblSoukoNm As Label
    Friend WithEvents txtSoukoCd As Ctl_GcCdBox
    Friend WithEvents txtHinKbn1 As Ctl_GcColorText
    Friend WithEvents txtHinKbn2 As Ctl_GcColorText
    Friend WithEvents txtHinKbn3 As Ctl_GcColorText
    Friend WithEvents lblHinKbnNm5 As Label
    Friend WithEvents txtHinKbn4 As Ctl_GcColorText
    Friend WithEvents lblHinKbnNm4 As Label
    Friend WithEvents txtHinKbn5 As Ctl_GcColorText
    Friend WithEvents lblHinKbnNm3 As Label
    Friend WithEvents lblHinKbnNm2 As Label
    Friend WithEvents lblHinKbnNm1 As Label
    Friend WithEvents Label39 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents chkJogai_Jur0 As Ctl_ColorCheck
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents chkJogai_All0 As Ctl_ColorCheck
End Class
