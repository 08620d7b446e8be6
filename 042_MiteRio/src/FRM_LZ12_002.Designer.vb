<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_LZ12_002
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_LZ12_002))
        Me.pnlPrinter = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.cboPrinter = New MiteRio.Ctl_GcColorCombo(Me.components)
        Me.btnOk = New System.Windows.Forms.Button()
        Me.lblNoUsed14 = New System.Windows.Forms.Label()
        Me.lblPrinter = New System.Windows.Forms.Label()
        Me.pnlKotei = New System.Windows.Forms.Panel()
        Me.pnlMark4 = New System.Windows.Forms.Panel()
        Me.radMacDataAri = New MiteRio.Ctl_ColorRadio()
        Me.radMacDataNasi = New MiteRio.Ctl_ColorRadio()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.pnlMark3 = New System.Windows.Forms.Panel()
        Me.radPrdDataAri = New MiteRio.Ctl_ColorRadio()
        Me.radPrdDataNasi = New MiteRio.Ctl_ColorRadio()
        Me.pnlMark2 = New System.Windows.Forms.Panel()
        Me.radCutDataAri = New MiteRio.Ctl_ColorRadio()
        Me.radCutDataNasi = New MiteRio.Ctl_ColorRadio()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkJogai_All0 = New MiteRio.Ctl_ColorCheck()
        Me.chkJogai_EndZan0 = New MiteRio.Ctl_ColorCheck()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.chkJogai_StartZan0 = New MiteRio.Ctl_ColorCheck()
        Me.chkJogai_Hassei0 = New MiteRio.Ctl_ColorCheck()
        Me.pnlMark = New System.Windows.Forms.Panel()
        Me.radNskDataAri = New MiteRio.Ctl_ColorRadio()
        Me.radNskDataNasi = New MiteRio.Ctl_ColorRadio()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.lblKotei = New System.Windows.Forms.Label()
        Me.pnlTudo = New System.Windows.Forms.Panel()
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
        Me.pnlMark4.SuspendLayout()
        Me.pnlMark3.SuspendLayout()
        Me.pnlMark2.SuspendLayout()
        Me.pnlMark.SuspendLayout()
        Me.pnlTudo.SuspendLayout()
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
        Me.pnlPrinter.Location = New System.Drawing.Point(2, 194)
        Me.pnlPrinter.Name = "pnlPrinter"
        Me.pnlPrinter.Size = New System.Drawing.Size(706, 110)
        Me.pnlPrinter.TabIndex = 2
        Me.pnlPrinter.TabStop = True
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(576, 75)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 27)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(Esc)"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'cboPrinter
        '
        Me.cboPrinter.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.cboPrinter.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboPrinter.DropDown.AllowResize = False
        Me.cboPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinter.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboPrinter.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboPrinter.ListHeaderPane.Visible = False
        Me.cboPrinter.Location = New System.Drawing.Point(106, 33)
        Me.cboPrinter.Name = "cboPrinter"
        Me.cboPrinter.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboPrinter.Size = New System.Drawing.Size(471, 19)
        Me.cboPrinter.TabIndex = 0
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOk.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.Location = New System.Drawing.Point(475, 75)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(100, 27)
        Me.btnOk.TabIndex = 1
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
        Me.pnlKotei.Controls.Add(Me.pnlMark4)
        Me.pnlKotei.Controls.Add(Me.Label4)
        Me.pnlKotei.Controls.Add(Me.pnlMark3)
        Me.pnlKotei.Controls.Add(Me.pnlMark2)
        Me.pnlKotei.Controls.Add(Me.Label3)
        Me.pnlKotei.Controls.Add(Me.Label2)
        Me.pnlKotei.Controls.Add(Me.chkJogai_All0)
        Me.pnlKotei.Controls.Add(Me.chkJogai_EndZan0)
        Me.pnlKotei.Controls.Add(Me.Label9)
        Me.pnlKotei.Controls.Add(Me.chkJogai_StartZan0)
        Me.pnlKotei.Controls.Add(Me.chkJogai_Hassei0)
        Me.pnlKotei.Controls.Add(Me.pnlMark)
        Me.pnlKotei.Controls.Add(Me.Label36)
        Me.pnlKotei.Controls.Add(Me.lblKotei)
        Me.pnlKotei.Location = New System.Drawing.Point(2, 63)
        Me.pnlKotei.Name = "pnlKotei"
        Me.pnlKotei.Size = New System.Drawing.Size(706, 127)
        Me.pnlKotei.TabIndex = 1
        Me.pnlKotei.TabStop = True
        '
        'pnlMark4
        '
        Me.pnlMark4.Controls.Add(Me.radMacDataAri)
        Me.pnlMark4.Controls.Add(Me.radMacDataNasi)
        Me.pnlMark4.Location = New System.Drawing.Point(451, 52)
        Me.pnlMark4.Name = "pnlMark4"
        Me.pnlMark4.Size = New System.Drawing.Size(229, 19)
        Me.pnlMark4.TabIndex = 3
        '
        'radMacDataAri
        '
        Me.radMacDataAri.AutoSize = True
        Me.radMacDataAri.Location = New System.Drawing.Point(16, 1)
        Me.radMacDataAri.Name = "radMacDataAri"
        Me.radMacDataAri.Size = New System.Drawing.Size(53, 17)
        Me.radMacDataAri.TabIndex = 0
        Me.radMacDataAri.TabStop = True
        Me.radMacDataAri.Text = "含む"
        Me.radMacDataAri.UseVisualStyleBackColor = True
        '
        'radMacDataNasi
        '
        Me.radMacDataNasi.AutoSize = True
        Me.radMacDataNasi.Location = New System.Drawing.Point(117, 1)
        Me.radMacDataNasi.Name = "radMacDataNasi"
        Me.radMacDataNasi.Size = New System.Drawing.Size(81, 17)
        Me.radMacDataNasi.TabIndex = 1
        Me.radMacDataNasi.TabStop = True
        Me.radMacDataNasi.Text = "含まない"
        Me.radMacDataNasi.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(356, 52)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 19)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "加工データ"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlMark3
        '
        Me.pnlMark3.Controls.Add(Me.radPrdDataAri)
        Me.pnlMark3.Controls.Add(Me.radPrdDataNasi)
        Me.pnlMark3.Location = New System.Drawing.Point(115, 52)
        Me.pnlMark3.Name = "pnlMark3"
        Me.pnlMark3.Size = New System.Drawing.Size(229, 19)
        Me.pnlMark3.TabIndex = 2
        '
        'radPrdDataAri
        '
        Me.radPrdDataAri.AutoSize = True
        Me.radPrdDataAri.Location = New System.Drawing.Point(16, 1)
        Me.radPrdDataAri.Name = "radPrdDataAri"
        Me.radPrdDataAri.Size = New System.Drawing.Size(53, 17)
        Me.radPrdDataAri.TabIndex = 0
        Me.radPrdDataAri.TabStop = True
        Me.radPrdDataAri.Text = "含む"
        Me.radPrdDataAri.UseVisualStyleBackColor = True
        '
        'radPrdDataNasi
        '
        Me.radPrdDataNasi.AutoSize = True
        Me.radPrdDataNasi.Location = New System.Drawing.Point(117, 1)
        Me.radPrdDataNasi.Name = "radPrdDataNasi"
        Me.radPrdDataNasi.Size = New System.Drawing.Size(81, 17)
        Me.radPrdDataNasi.TabIndex = 1
        Me.radPrdDataNasi.TabStop = True
        Me.radPrdDataNasi.Text = "含まない"
        Me.radPrdDataNasi.UseVisualStyleBackColor = True
        '
        'pnlMark2
        '
        Me.pnlMark2.Controls.Add(Me.radCutDataAri)
        Me.pnlMark2.Controls.Add(Me.radCutDataNasi)
        Me.pnlMark2.Location = New System.Drawing.Point(451, 30)
        Me.pnlMark2.Name = "pnlMark2"
        Me.pnlMark2.Size = New System.Drawing.Size(229, 19)
        Me.pnlMark2.TabIndex = 1
        '
        'radCutDataAri
        '
        Me.radCutDataAri.AutoSize = True
        Me.radCutDataAri.Location = New System.Drawing.Point(16, 1)
        Me.radCutDataAri.Name = "radCutDataAri"
        Me.radCutDataAri.Size = New System.Drawing.Size(53, 17)
        Me.radCutDataAri.TabIndex = 0
        Me.radCutDataAri.TabStop = True
        Me.radCutDataAri.Text = "含む"
        Me.radCutDataAri.UseVisualStyleBackColor = True
        '
        'radCutDataNasi
        '
        Me.radCutDataNasi.AutoSize = True
        Me.radCutDataNasi.Location = New System.Drawing.Point(117, 1)
        Me.radCutDataNasi.Name = "radCutDataNasi"
        Me.radCutDataNasi.Size = New System.Drawing.Size(81, 17)
        Me.radCutDataNasi.TabIndex = 1
        Me.radCutDataNasi.TabStop = True
        Me.radCutDataNasi.Text = "含まない"
        Me.radCutDataNasi.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(20, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(95, 19)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "生産データ"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(356, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 19)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "切断データ"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkJogai_All0
        '
        Me.chkJogai_All0.AutoSize = True
        Me.chkJogai_All0.Location = New System.Drawing.Point(473, 98)
        Me.chkJogai_All0.Name = "chkJogai_All0"
        Me.chkJogai_All0.Size = New System.Drawing.Size(138, 17)
        Me.chkJogai_All0.TabIndex = 7
        Me.chkJogai_All0.Text = "同時に全て０除外"
        Me.chkJogai_All0.UseVisualStyleBackColor = True
        '
        'chkJogai_EndZan0
        '
        Me.chkJogai_EndZan0.AutoSize = True
        Me.chkJogai_EndZan0.Location = New System.Drawing.Point(359, 98)
        Me.chkJogai_EndZan0.Name = "chkJogai_EndZan0"
        Me.chkJogai_EndZan0.Size = New System.Drawing.Size(96, 17)
        Me.chkJogai_EndZan0.TabIndex = 6
        Me.chkJogai_EndZan0.Text = "残高０除外"
        Me.chkJogai_EndZan0.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(20, 96)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(95, 19)
        Me.Label9.TabIndex = 24
        Me.Label9.Text = "除外項目"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkJogai_StartZan0
        '
        Me.chkJogai_StartZan0.AutoSize = True
        Me.chkJogai_StartZan0.Location = New System.Drawing.Point(245, 98)
        Me.chkJogai_StartZan0.Name = "chkJogai_StartZan0"
        Me.chkJogai_StartZan0.Size = New System.Drawing.Size(96, 17)
        Me.chkJogai_StartZan0.TabIndex = 5
        Me.chkJogai_StartZan0.Text = "繰越０除外"
        Me.chkJogai_StartZan0.UseVisualStyleBackColor = True
        '
        'chkJogai_Hassei0
        '
        Me.chkJogai_Hassei0.AutoSize = True
        Me.chkJogai_Hassei0.Location = New System.Drawing.Point(131, 98)
        Me.chkJogai_Hassei0.Name = "chkJogai_Hassei0"
        Me.chkJogai_Hassei0.Size = New System.Drawing.Size(96, 17)
        Me.chkJogai_Hassei0.TabIndex = 4
        Me.chkJogai_Hassei0.Text = "発生０除外"
        Me.chkJogai_Hassei0.UseVisualStyleBackColor = True
        '
        'pnlMark
        '
        Me.pnlMark.Controls.Add(Me.radNskDataAri)
        Me.pnlMark.Controls.Add(Me.radNskDataNasi)
        Me.pnlMark.Location = New System.Drawing.Point(115, 30)
        Me.pnlMark.Name = "pnlMark"
        Me.pnlMark.Size = New System.Drawing.Size(229, 19)
        Me.pnlMark.TabIndex = 0
        '
        'radNskDataAri
        '
        Me.radNskDataAri.AutoSize = True
        Me.radNskDataAri.Location = New System.Drawing.Point(16, 1)
        Me.radNskDataAri.Name = "radNskDataAri"
        Me.radNskDataAri.Size = New System.Drawing.Size(53, 17)
        Me.radNskDataAri.TabIndex = 0
        Me.radNskDataAri.TabStop = True
        Me.radNskDataAri.Text = "含む"
        Me.radNskDataAri.UseVisualStyleBackColor = True
        '
        'radNskDataNasi
        '
        Me.radNskDataNasi.AutoSize = True
        Me.radNskDataNasi.Location = New System.Drawing.Point(117, 1)
        Me.radNskDataNasi.Name = "radNskDataNasi"
        Me.radNskDataNasi.Size = New System.Drawing.Size(81, 17)
        Me.radNskDataNasi.TabIndex = 1
        Me.radNskDataNasi.TabStop = True
        Me.radNskDataNasi.Text = "含まない"
        Me.radNskDataNasi.UseVisualStyleBackColor = True
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label36.Location = New System.Drawing.Point(20, 30)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(95, 19)
        Me.Label36.TabIndex = 22
        Me.Label36.Text = "入出庫データ"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        'pnlTudo
        '
        Me.pnlTudo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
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
        Me.pnlTudo.Size = New System.Drawing.Size(706, 56)
        Me.pnlTudo.TabIndex = 0
        Me.pnlTudo.TabStop = True
        Me.pnlTudo.Tag = ""
        '
        'txtHinKbn1
        '
        Me.txtHinKbn1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHinKbn1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NoControl
        Me.txtHinKbn1.BackColor = System.Drawing.Color.White
        Me.txtHinKbn1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinKbn1.DropDown.AllowDrop = False
        Me.txtHinKbn1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinKbn1.ForeColor = System.Drawing.Color.Black
        Me.txtHinKbn1.Format = "H"
        Me.txtHinKbn1.HighlightText = True
        Me.txtHinKbn1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn1.Location = New System.Drawing.Point(180, 27)
        Me.txtHinKbn1.MaxLength = 1
        Me.txtHinKbn1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtHinKbn1.Name = "txtHinKbn1"
        Me.txtHinKbn1.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn1.TabIndex = 2
        '
        'txtHinKbn2
        '
        Me.txtHinKbn2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHinKbn2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NoControl
        Me.txtHinKbn2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinKbn2.DropDown.AllowDrop = False
        Me.txtHinKbn2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinKbn2.Format = "H"
        Me.txtHinKbn2.HighlightText = True
        Me.txtHinKbn2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn2.Location = New System.Drawing.Point(290, 27)
        Me.txtHinKbn2.MaxLength = 1
        Me.txtHinKbn2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtHinKbn2.Name = "txtHinKbn2"
        Me.txtHinKbn2.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn2.TabIndex = 3
        '
        'txtHinKbn3
        '
        Me.txtHinKbn3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHinKbn3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NoControl
        Me.txtHinKbn3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinKbn3.DropDown.AllowDrop = False
        Me.txtHinKbn3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinKbn3.Format = "H"
        Me.txtHinKbn3.HighlightText = True
        Me.txtHinKbn3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn3.Location = New System.Drawing.Point(404, 27)
        Me.txtHinKbn3.MaxLength = 1
        Me.txtHinKbn3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtHinKbn3.Name = "txtHinKbn3"
        Me.txtHinKbn3.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn3.TabIndex = 4
        '
        'lblHinKbnNm5
        '
        Me.lblHinKbnNm5.AutoSize = True
        Me.lblHinKbnNm5.Location = New System.Drawing.Point(562, 30)
        Me.lblHinKbnNm5.Name = "lblHinKbnNm5"
        Me.lblHinKbnNm5.Size = New System.Drawing.Size(77, 13)
        Me.lblHinKbnNm5.TabIndex = 39
        Me.lblHinKbnNm5.Text = "ＫＫＫＫＱ"
        '
        'txtHinKbn4
        '
        Me.txtHinKbn4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHinKbn4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NoControl
        Me.txtHinKbn4.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinKbn4.DropDown.AllowDrop = False
        Me.txtHinKbn4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinKbn4.Format = "H"
        Me.txtHinKbn4.HighlightText = True
        Me.txtHinKbn4.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn4.Location = New System.Drawing.Point(523, 27)
        Me.txtHinKbn4.MaxLength = 1
        Me.txtHinKbn4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtHinKbn4.Name = "txtHinKbn4"
        Me.txtHinKbn4.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn4.TabIndex = 5
        '
        'lblHinKbnNm4
        '
        Me.lblHinKbnNm4.AutoSize = True
        Me.lblHinKbnNm4.Location = New System.Drawing.Point(440, 30)
        Me.lblHinKbnNm4.Name = "lblHinKbnNm4"
        Me.lblHinKbnNm4.Size = New System.Drawing.Size(77, 13)
        Me.lblHinKbnNm4.TabIndex = 41
        Me.lblHinKbnNm4.Text = "ＫＫＫＫＱ"
        '
        'txtHinKbn5
        '
        Me.txtHinKbn5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.NoControl
        Me.txtHinKbn5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.NoControl
        Me.txtHinKbn5.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinKbn5.DropDown.AllowDrop = False
        Me.txtHinKbn5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinKbn5.Format = "H"
        Me.txtHinKbn5.HighlightText = True
        Me.txtHinKbn5.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn5.Location = New System.Drawing.Point(645, 27)
        Me.txtHinKbn5.MaxLength = 1
        Me.txtHinKbn5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtHinKbn5.Name = "txtHinKbn5"
        Me.txtHinKbn5.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn5.TabIndex = 6
        '
        'lblHinKbnNm3
        '
        Me.lblHinKbnNm3.AutoSize = True
        Me.lblHinKbnNm3.Location = New System.Drawing.Point(325, 30)
        Me.lblHinKbnNm3.Name = "lblHinKbnNm3"
        Me.lblHinKbnNm3.Size = New System.Drawing.Size(77, 13)
        Me.lblHinKbnNm3.TabIndex = 42
        Me.lblHinKbnNm3.Text = "ＫＫＫＫＱ"
        '
        'lblHinKbnNm2
        '
        Me.lblHinKbnNm2.AutoSize = True
        Me.lblHinKbnNm2.Location = New System.Drawing.Point(210, 30)
        Me.lblHinKbnNm2.Name = "lblHinKbnNm2"
        Me.lblHinKbnNm2.Size = New System.Drawing.Size(77, 13)
        Me.lblHinKbnNm2.TabIndex = 40
        Me.lblHinKbnNm2.Text = "ＫＫＫＫＱ"
        '
        'lblHinKbnNm1
        '
        Me.lblHinKbnNm1.AutoSize = True
        Me.lblHinKbnNm1.Location = New System.Drawing.Point(102, 30)
        Me.lblHinKbnNm1.Name = "lblHinKbnNm1"
        Me.lblHinKbnNm1.Size = New System.Drawing.Size(77, 13)
        Me.lblHinKbnNm1.TabIndex = 38
        Me.lblHinKbnNm1.Text = "ＫＫＫＫＱ"
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label39.Location = New System.Drawing.Point(21, 27)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(77, 19)
        Me.Label39.TabIndex = 37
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
        'FRM_LZ12_002
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(711, 311)
        Me.Controls.Add(Me.pnlPrinter)
        Me.Controls.Add(Me.pnlKotei)
        Me.Controls.Add(Me.pnlTudo)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_LZ12_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "商品台帳　詳細設定"
        Me.pnlPrinter.ResumeLayout(False)
        Me.pnlPrinter.PerformLayout()
        CType(Me.cboPrinter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlKotei.ResumeLayout(False)
        Me.pnlKotei.PerformLayout()
        Me.pnlMark4.ResumeLayout(False)
        Me.pnlMark4.PerformLayout()
        Me.pnlMark3.ResumeLayout(False)
        Me.pnlMark3.PerformLayout()
        Me.pnlMark2.ResumeLayout(False)
        Me.pnlMark2.PerformLayout()
        Me.pnlMark.ResumeLayout(False)
        Me.pnlMark.PerformLayout()
        Me.pnlTudo.ResumeLayout(False)
        Me.pnlTudo.PerformLayout()
        CType(Me.txtHinKbn1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlPrinter As System.Windows.Forms.Panel
    Friend WithEvents cboPrinter As MiteRio.Ctl_GcColorCombo
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblNoUsed14 As System.Windows.Forms.Label
    Friend WithEvents lblPrinter As System.Windows.Forms.Label
    Friend WithEvents pnlKotei As System.Windows.Forms.Panel
    Friend WithEvents lblKotei As System.Windows.Forms.Label
    Friend WithEvents pnlTudo As System.Windows.Forms.Panel
    Friend WithEvents lblTudoSitei As System.Windows.Forms.Label
    Friend WithEvents pnlMark As System.Windows.Forms.Panel
    Friend WithEvents radNskDataAri As MiteRio.Ctl_ColorRadio
    Friend WithEvents radNskDataNasi As MiteRio.Ctl_ColorRadio
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents chkJogai_EndZan0 As MiteRio.Ctl_ColorCheck
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents chkJogai_StartZan0 As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkJogai_Hassei0 As MiteRio.Ctl_ColorCheck
    Friend WithEvents txtHinKbn1 As MiteRio.Ctl_GcColorText
    Friend WithEvents txtHinKbn2 As MiteRio.Ctl_GcColorText
    Friend WithEvents txtHinKbn3 As MiteRio.Ctl_GcColorText
    Friend WithEvents lblHinKbnNm5 As System.Windows.Forms.Label
    Friend WithEvents txtHinKbn4 As MiteRio.Ctl_GcColorText
    Friend WithEvents lblHinKbnNm4 As System.Windows.Forms.Label
    Friend WithEvents txtHinKbn5 As MiteRio.Ctl_GcColorText
    Friend WithEvents lblHinKbnNm3 As System.Windows.Forms.Label
    Friend WithEvents lblHinKbnNm2 As System.Windows.Forms.Label
    Friend WithEvents lblHinKbnNm1 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents chkJogai_All0 As MiteRio.Ctl_ColorCheck
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents pnlMark3 As System.Windows.Forms.Panel
    Friend WithEvents radPrdDataAri As MiteRio.Ctl_ColorRadio
    Friend WithEvents radPrdDataNasi As MiteRio.Ctl_ColorRadio
    Friend WithEvents pnlMark2 As System.Windows.Forms.Panel
    Friend WithEvents radCutDataAri As MiteRio.Ctl_ColorRadio
    Friend WithEvents radCutDataNasi As MiteRio.Ctl_ColorRadio
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlMark4 As System.Windows.Forms.Panel
    Friend WithEvents radMacDataAri As MiteRio.Ctl_ColorRadio
    Friend WithEvents radMacDataNasi As MiteRio.Ctl_ColorRadio
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
