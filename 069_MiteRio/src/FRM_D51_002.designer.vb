<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_D51_002
    Inherits System.Windows.Forms.Form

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
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"あああ", "iiii"}, -1)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_D51_002))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnSansyo = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ofd = New System.Windows.Forms.OpenFileDialog()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblDenNo_Title = New System.Windows.Forms.Label()
        Me.lblDenYmd_Title = New System.Windows.Forms.Label()
        Me.lblSyuSoukoRm = New System.Windows.Forms.Label()
        Me.lblSyuSouko_Title = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.radInpNotData_Creat = New MiteRio.Ctl_ColorRadio()
        Me.radInpNotData_None = New MiteRio.Ctl_ColorRadio()
        Me.txtSyuSoukoCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtTanaYmd = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.chkFrom2 = New MiteRio.Ctl_ColorCheck()
        Me.txtFilePath = New MiteRio.Ctl_GcColorText(Me.components)
        Me.Panel1.SuspendLayout()
        CType(Me.txtSyuSoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTanaYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFilePath, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(526, 496)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(125, 26)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(Esc)"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(395, 496)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(125, 26)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "取込実行(F5)"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnSansyo
        '
        Me.btnSansyo.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSansyo.ForeColor = System.Drawing.Color.White
        Me.btnSansyo.Location = New System.Drawing.Point(576, 32)
        Me.btnSansyo.Name = "btnSansyo"
        Me.btnSansyo.Size = New System.Drawing.Size(75, 23)
        Me.btnSansyo.TabIndex = 1
        Me.btnSansyo.TabStop = False
        Me.btnSansyo.Text = "参照"
        Me.btnSansyo.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(315, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "インポートする棚卸ファイルを指定してください"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 222)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(343, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "・タブ区切りのテキストファイルを指定してください"
        '
        'ofd
        '
        Me.ofd.FileName = "OpenFileDialog1"
        '
        'GcShortcut1
        '
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 244)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(385, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "・以下の項目をタブ区切りで左から順番に用意してください"
        '
        'lblDenNo_Title
        '
        Me.lblDenNo_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblDenNo_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDenNo_Title.ForeColor = System.Drawing.Color.Black
        Me.lblDenNo_Title.Location = New System.Drawing.Point(12, 34)
        Me.lblDenNo_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblDenNo_Title.Name = "lblDenNo_Title"
        Me.lblDenNo_Title.Size = New System.Drawing.Size(70, 19)
        Me.lblDenNo_Title.TabIndex = 11
        Me.lblDenNo_Title.Text = "ファイル"
        Me.lblDenNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDenYmd_Title
        '
        Me.lblDenYmd_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblDenYmd_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDenYmd_Title.ForeColor = System.Drawing.Color.Black
        Me.lblDenYmd_Title.Location = New System.Drawing.Point(12, 159)
        Me.lblDenYmd_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblDenYmd_Title.Name = "lblDenYmd_Title"
        Me.lblDenYmd_Title.Size = New System.Drawing.Size(70, 19)
        Me.lblDenYmd_Title.TabIndex = 12
        Me.lblDenYmd_Title.Text = "棚卸日"
        Me.lblDenYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSyuSoukoRm
        '
        Me.lblSyuSoukoRm.BackColor = System.Drawing.Color.Transparent
        Me.lblSyuSoukoRm.ForeColor = System.Drawing.Color.Black
        Me.lblSyuSoukoRm.Location = New System.Drawing.Point(348, 159)
        Me.lblSyuSoukoRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSyuSoukoRm.Name = "lblSyuSoukoRm"
        Me.lblSyuSoukoRm.Size = New System.Drawing.Size(80, 19)
        Me.lblSyuSoukoRm.TabIndex = 16
        Me.lblSyuSoukoRm.Text = "ＫＫＫＫＱ"
        Me.lblSyuSoukoRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSyuSouko_Title
        '
        Me.lblSyuSouko_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblSyuSouko_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSyuSouko_Title.ForeColor = System.Drawing.Color.Black
        Me.lblSyuSouko_Title.Location = New System.Drawing.Point(211, 159)
        Me.lblSyuSouko_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSyuSouko_Title.Name = "lblSyuSouko_Title"
        Me.lblSyuSouko_Title.Size = New System.Drawing.Size(80, 19)
        Me.lblSyuSouko_Title.TabIndex = 15
        Me.lblSyuSouko_Title.Text = "棚卸倉庫"
        Me.lblSyuSouko_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(9, 80)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(318, 19)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "インポートファイルにデータの無い商品の棚卸"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.radInpNotData_Creat)
        Me.Panel1.Controls.Add(Me.radInpNotData_None)
        Me.Panel1.Location = New System.Drawing.Point(15, 102)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(636, 53)
        Me.Panel1.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 200)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(63, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "注意事項"
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader3, Me.ColumnHeader2})
        Me.ListView1.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1})
        Me.ListView1.Location = New System.Drawing.Point(12, 260)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Scrollable = False
        Me.ListView1.Size = New System.Drawing.Size(639, 230)
        Me.ListView1.TabIndex = 20
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "項目名"
        Me.ColumnHeader1.Width = 110
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "必須"
        Me.ColumnHeader3.Width = 45
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "説明"
        Me.ColumnHeader2.Width = 500
        '
        'radInpNotData_Creat
        '
        Me.radInpNotData_Creat.AutoSize = True
        Me.radInpNotData_Creat.Location = New System.Drawing.Point(3, 26)
        Me.radInpNotData_Creat.Name = "radInpNotData_Creat"
        Me.radInpNotData_Creat.Size = New System.Drawing.Size(550, 17)
        Me.radInpNotData_Creat.TabIndex = 1
        Me.radInpNotData_Creat.Text = "帳簿在庫が存在する場合、員数/重量/在庫金額が0となるよう棚卸データを作成する"
        Me.radInpNotData_Creat.UseVisualStyleBackColor = True
        '
        'radInpNotData_None
        '
        Me.radInpNotData_None.AutoSize = True
        Me.radInpNotData_None.Checked = True
        Me.radInpNotData_None.Location = New System.Drawing.Point(3, 3)
        Me.radInpNotData_None.Name = "radInpNotData_None"
        Me.radInpNotData_None.Size = New System.Drawing.Size(179, 17)
        Me.radInpNotData_None.TabIndex = 0
        Me.radInpNotData_None.TabStop = True
        Me.radInpNotData_None.Text = "棚卸データを作成しない"
        Me.radInpNotData_None.UseVisualStyleBackColor = True
        '
        'txtSyuSoukoCd
        '
        Me.txtSyuSoukoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotConvert
        Me.txtSyuSoukoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
        Me.txtSyuSoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSyuSoukoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Text
        Me.txtSyuSoukoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSyuSoukoCd.Format = "Aa9#"
        Me.txtSyuSoukoCd.HighlightText = True
        Me.txtSyuSoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSyuSoukoCd.Location = New System.Drawing.Point(292, 159)
        Me.txtSyuSoukoCd.MaxLength = 4
        Me.txtSyuSoukoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtSyuSoukoCd.Name = "txtSyuSoukoCd"
        Me.txtSyuSoukoCd.orgInvalidCdClear = True
        Me.txtSyuSoukoCd.orgLabelNm1 = Nothing
        Me.txtSyuSoukoCd.orgLabelNm2 = Nothing
        Me.txtSyuSoukoCd.orgLabelRm = Me.lblSyuSoukoRm
        Me.txtSyuSoukoCd.orgNeedHinKouseihinFl = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtSyuSoukoCd.orgNeedKeyDownSansyo = True
        Me.txtSyuSoukoCd.orgNeedValidCheck = True
        Me.txtSyuSoukoCd.orgNeedZaikoYou = False
        Me.txtSyuSoukoCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoOn
        Me.txtSyuSoukoCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtSyuSoukoCd.Size = New System.Drawing.Size(55, 19)
        Me.txtSyuSoukoCd.TabIndex = 5
        Me.txtSyuSoukoCd.Text = "1234"
        '
        'txtTanaYmd
        '
        Me.txtTanaYmd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotConvert
        Me.txtTanaYmd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTanaYmd.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.txtTanaYmd.DisabledForeColor = System.Drawing.Color.Black
        Me.txtTanaYmd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTanaYmd.HighlightText = GrapeCity.Win.Editors.HighlightText.All
        Me.txtTanaYmd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTanaYmd.Location = New System.Drawing.Point(83, 159)
        Me.txtTanaYmd.Name = "txtTanaYmd"
        Me.txtTanaYmd.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Clear
        Me.txtTanaYmd.orgMaxValue = "9999/12/31"
        Me.txtTanaYmd.orgMinValue = "0001/01/01"
        Me.txtTanaYmd.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.txtTanaYmd.Size = New System.Drawing.Size(101, 19)
        Me.txtTanaYmd.TabIndex = 4
        Me.txtTanaYmd.Value = New Date(2010, 6, 11, 12, 0, 0, 0)
        '
        'chkFrom2
        '
        Me.chkFrom2.AutoSize = True
        Me.chkFrom2.Location = New System.Drawing.Point(15, 59)
        Me.chkFrom2.Name = "chkFrom2"
        Me.chkFrom2.Size = New System.Drawing.Size(152, 17)
        Me.chkFrom2.TabIndex = 2
        Me.chkFrom2.Text = "２行目から読み込む"
        Me.chkFrom2.UseVisualStyleBackColor = True
        '
        'txtFilePath
        '
        Me.txtFilePath.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.DoNotConvert
        Me.txtFilePath.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.DoNotConvert
        Me.txtFilePath.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFilePath.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Text
        Me.txtFilePath.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtFilePath.HighlightText = True
        Me.txtFilePath.Location = New System.Drawing.Point(83, 34)
        Me.txtFilePath.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.Size = New System.Drawing.Size(493, 19)
        Me.txtFilePath.TabIndex = 0
        '
        'FRM_D51_002
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(692, 559)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtSyuSoukoCd)
        Me.Controls.Add(Me.lblSyuSoukoRm)
        Me.Controls.Add(Me.lblSyuSouko_Title)
        Me.Controls.Add(Me.txtTanaYmd)
        Me.Controls.Add(Me.lblDenYmd_Title)
        Me.Controls.Add(Me.lblDenNo_Title)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.chkFrom2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnSansyo)
        Me.Controls.Add(Me.txtFilePath)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_D51_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "棚卸インポート"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.txtSyuSoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTanaYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFilePath, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtFilePath As MiteRio.Ctl_GcColorText
    Friend WithEvents btnSansyo As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkFrom2 As MiteRio.Ctl_ColorCheck
    Friend WithEvents ofd As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblDenNo_Title As System.Windows.Forms.Label
    Friend WithEvents txtTanaYmd As MiteRio.Ctl_GcColorDate
    Friend WithEvents lblDenYmd_Title As System.Windows.Forms.Label
    Friend WithEvents lblSyuSoukoRm As System.Windows.Forms.Label
    Friend WithEvents lblSyuSouko_Title As System.Windows.Forms.Label
    Friend WithEvents txtSyuSoukoCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents radInpNotData_Creat As MiteRio.Ctl_ColorRadio
    Friend WithEvents radInpNotData_None As MiteRio.Ctl_ColorRadio
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
End Class
