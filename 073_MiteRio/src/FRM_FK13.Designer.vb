<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_FK13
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
        Me.components = New System.ComponentModel.Container
        Dim CellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim CellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim CellType3 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim CellType4 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim CellType5 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim CellType6 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim CellType7 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim CellType8 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim CellType9 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim CellType10 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim CellType11 As FarPoint.Win.Spread.CellType.CurrencyCellType = New FarPoint.Win.Spread.CellType.CurrencyCellType
        Dim CellType12 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim CellType13 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType
        Dim NumberCellType1 As FarPoint.Win.Spread.CellType.NumberCellType = New FarPoint.Win.Spread.CellType.NumberCellType
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_FK13))
        Me.tlpFoot = New System.Windows.Forms.TableLayoutPanel
        Me.btnOtherSouko = New System.Windows.Forms.Button
        Me.lblNotice = New System.Windows.Forms.Label
        Me.btnSelect = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.pnlTitle = New System.Windows.Forms.Panel
        Me.txtHinCd = New Ctl_GcCdBox(Me.components)
        Me.lblHinNm1 = New System.Windows.Forms.Label
        Me.txtJigyoCd = New Ctl_GcCdBox(Me.components)
        Me.lblJigyouRm = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblSurKanriNm = New System.Windows.Forms.Label
        Me.lblJigyou_Title = New System.Windows.Forms.Label
        Me.lblSoukoNm = New System.Windows.Forms.Label
        Me.txtSoukoCd = New Ctl_GcCdBox(Me.components)
        Me.btnSearch = New System.Windows.Forms.Button
        Me.cboUpDown = New Ctl_GcColorCombo(Me.components)
        Me.Label54 = New System.Windows.Forms.Label
        Me.txtSunpou4 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton34 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label53 = New System.Windows.Forms.Label
        Me.txtSunpou3 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton33 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label52 = New System.Windows.Forms.Label
        Me.txtSunpou2 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton32 = New GrapeCity.Win.Editors.DropDownButton
        Me.Label38 = New System.Windows.Forms.Label
        Me.txtSunpou1 = New Ctl_GcColorNum(Me.components)
        Me.DropDownButton31 = New GrapeCity.Win.Editors.DropDownButton
        Me.lblHinCd = New System.Windows.Forms.Label
        Me.lblHin_Title = New System.Windows.Forms.Label
        Me.pnl1 = New System.Windows.Forms.Panel
        Me.pnlSpd = New System.Windows.Forms.Panel
        Me.spd1 = New FarPoint.Win.Spread.FpSpread
        Me.spd1_Main = New FarPoint.Win.Spread.SheetView
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.tlpFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJigyoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSunpou1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl1.SuspendLayout()
        Me.pnlSpd.SuspendLayout()
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpFoot
        '
        Me.tlpFoot.BackColor = System.Drawing.Color.Transparent
        Me.tlpFoot.ColumnCount = 4
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.tlpFoot.Controls.Add(Me.btnOtherSouko, 0, 0)
        Me.tlpFoot.Controls.Add(Me.lblNotice, 0, 0)
        Me.tlpFoot.Controls.Add(Me.btnSelect, 2, 0)
        Me.tlpFoot.Controls.Add(Me.btnCancel, 3, 0)
        Me.tlpFoot.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tlpFoot.Location = New System.Drawing.Point(0, 354)
        Me.tlpFoot.Name = "tlpFoot"
        Me.tlpFoot.RowCount = 1
        Me.tlpFoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFoot.Size = New System.Drawing.Size(1198, 34)
        Me.tlpFoot.TabIndex = 2
        '
        'btnOtherSouko
        '
        Me.btnOtherSouko.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnOtherSouko.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOtherSouko.ForeColor = System.Drawing.Color.White
        Me.btnOtherSouko.Location = New System.Drawing.Point(823, 3)
        Me.btnOtherSouko.Name = "btnOtherSouko"
        Me.btnOtherSouko.Size = New System.Drawing.Size(150, 27)
        Me.btnOtherSouko.TabIndex = 9
        Me.btnOtherSouko.Text = "未登録の倉庫を選択"
        Me.btnOtherSouko.UseVisualStyleBackColor = False
        Me.btnOtherSouko.Visible = False
        '
        'lblNotice
        '
        Me.lblNotice.AutoSize = True
        Me.lblNotice.BackColor = System.Drawing.Color.Transparent
        Me.lblNotice.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNotice.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblNotice.ForeColor = System.Drawing.Color.Black
        Me.lblNotice.Location = New System.Drawing.Point(0, 1)
        Me.lblNotice.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblNotice.Name = "lblNotice"
        Me.lblNotice.Size = New System.Drawing.Size(464, 32)
        Me.lblNotice.TabIndex = 0
        Me.lblNotice.Text = " ※ 有効在庫 ＝ 実在庫 ＋ 入荷予定 － 出荷予定 で表示しています。"
        Me.lblNotice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSelect
        '
        Me.btnSelect.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSelect.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSelect.ForeColor = System.Drawing.Color.White
        Me.btnSelect.Location = New System.Drawing.Point(983, 3)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(100, 27)
        Me.btnSelect.TabIndex = 7
        Me.btnSelect.Text = "選択(Enter)"
        Me.btnSelect.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(1093, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 27)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(Esc)"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'pnlTitle
        '
        Me.pnlTitle.BackColor = System.Drawing.Color.Transparent
        Me.pnlTitle.Controls.Add(Me.txtHinCd)
        Me.pnlTitle.Controls.Add(Me.txtJigyoCd)
        Me.pnlTitle.Controls.Add(Me.Label1)
        Me.pnlTitle.Controls.Add(Me.Label2)
        Me.pnlTitle.Controls.Add(Me.lblSurKanriNm)
        Me.pnlTitle.Controls.Add(Me.lblJigyou_Title)
        Me.pnlTitle.Controls.Add(Me.lblJigyouRm)
        Me.pnlTitle.Controls.Add(Me.lblSoukoNm)
        Me.pnlTitle.Controls.Add(Me.txtSoukoCd)
        Me.pnlTitle.Controls.Add(Me.btnSearch)
        Me.pnlTitle.Controls.Add(Me.cboUpDown)
        Me.pnlTitle.Controls.Add(Me.Label54)
        Me.pnlTitle.Controls.Add(Me.txtSunpou4)
        Me.pnlTitle.Controls.Add(Me.Label53)
        Me.pnlTitle.Controls.Add(Me.txtSunpou3)
        Me.pnlTitle.Controls.Add(Me.Label52)
        Me.pnlTitle.Controls.Add(Me.txtSunpou2)
        Me.pnlTitle.Controls.Add(Me.Label38)
        Me.pnlTitle.Controls.Add(Me.txtSunpou1)
        Me.pnlTitle.Controls.Add(Me.lblHinNm1)
        Me.pnlTitle.Controls.Add(Me.lblHinCd)
        Me.pnlTitle.Controls.Add(Me.lblHin_Title)
        Me.pnlTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitle.Location = New System.Drawing.Point(0, 0)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(1198, 82)
        Me.pnlTitle.TabIndex = 0
        '
        'txtHinCd
        '
        Me.txtHinCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinCd.Format = "Aa9#"
        Me.txtHinCd.HighlightText = True
        Me.txtHinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinCd.Location = New System.Drawing.Point(102, 10)
        Me.txtHinCd.MaxLength = 20
        Me.txtHinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinCd.Name = "txtHinCd"
        Me.txtHinCd.orgInvalidCdClear = True
        Me.txtHinCd.orgLabelNm1 = Me.lblHinNm1
        Me.txtHinCd.orgLabelNm2 = Nothing
        Me.txtHinCd.orgLabelRm = Nothing
        Me.txtHinCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinCd.orgNeedKeyDownSansyo = True
        Me.txtHinCd.orgNeedValidCheck = True
        Me.txtHinCd.orgNeedZaikoYou = False
        Me.txtHinCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtHinCd.Size = New System.Drawing.Size(46, 19)
        Me.txtHinCd.TabIndex = 216
        Me.txtHinCd.Text = "12"
        Me.txtHinCd.Visible = False
        '
        'lblHinNm1
        '
        Me.lblHinNm1.ForeColor = System.Drawing.Color.Black
        Me.lblHinNm1.Location = New System.Drawing.Point(240, 10)
        Me.lblHinNm1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHinNm1.Name = "lblHinNm1"
        Me.lblHinNm1.Size = New System.Drawing.Size(290, 19)
        Me.lblHinNm1.TabIndex = 75
        Me.lblHinNm1.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.lblHinNm1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtJigyoCd
        '
        Me.txtJigyoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtJigyoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtJigyoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtJigyoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtJigyoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtJigyoCd.Format = "Aa9#"
        Me.txtJigyoCd.HighlightText = True
        Me.txtJigyoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtJigyoCd.Location = New System.Drawing.Point(968, 10)
        Me.txtJigyoCd.MaxLength = 2
        Me.txtJigyoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtJigyoCd.Name = "txtJigyoCd"
        Me.txtJigyoCd.orgInvalidCdClear = True
        Me.txtJigyoCd.orgLabelNm1 = Nothing
        Me.txtJigyoCd.orgLabelNm2 = Nothing
        Me.txtJigyoCd.orgLabelRm = Me.lblJigyouRm
        Me.txtJigyoCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtJigyoCd.orgNeedKeyDownSansyo = True
        Me.txtJigyoCd.orgNeedValidCheck = True
        Me.txtJigyoCd.orgNeedZaikoYou = False
        Me.txtJigyoCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtJigyoCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Jigyou
        Me.txtJigyoCd.Size = New System.Drawing.Size(46, 19)
        Me.txtJigyoCd.TabIndex = 215
        Me.txtJigyoCd.Text = "12"
        Me.txtJigyoCd.Visible = False
        '
        'lblJigyouRm
        '
        Me.lblJigyouRm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblJigyouRm.ForeColor = System.Drawing.Color.Black
        Me.lblJigyouRm.Location = New System.Drawing.Point(965, 10)
        Me.lblJigyouRm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJigyouRm.Name = "lblJigyouRm"
        Me.lblJigyouRm.Size = New System.Drawing.Size(80, 19)
        Me.lblJigyouRm.TabIndex = 77
        Me.lblJigyouRm.Text = "ＫＫＫＫＱ"
        Me.lblJigyouRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(577, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 19)
        Me.Label1.TabIndex = 214
        Me.Label1.Text = "倉庫"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(1060, 10)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 19)
        Me.Label2.TabIndex = 208
        Me.Label2.Text = "在庫単価区分"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSurKanriNm
        '
        Me.lblSurKanriNm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSurKanriNm.ForeColor = System.Drawing.Color.Black
        Me.lblSurKanriNm.Location = New System.Drawing.Point(1156, 10)
        Me.lblSurKanriNm.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblSurKanriNm.Name = "lblSurKanriNm"
        Me.lblSurKanriNm.Size = New System.Drawing.Size(40, 19)
        Me.lblSurKanriNm.TabIndex = 209
        Me.lblSurKanriNm.Text = "ＫＫ"
        Me.lblSurKanriNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblJigyou_Title
        '
        Me.lblJigyou_Title.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblJigyou_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblJigyou_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblJigyou_Title.ForeColor = System.Drawing.Color.Black
        Me.lblJigyou_Title.Location = New System.Drawing.Point(869, 10)
        Me.lblJigyou_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblJigyou_Title.Name = "lblJigyou_Title"
        Me.lblJigyou_Title.Size = New System.Drawing.Size(96, 19)
        Me.lblJigyou_Title.TabIndex = 76
        Me.lblJigyou_Title.Text = "事業所"
        Me.lblJigyou_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSoukoNm
        '
        Me.lblSoukoNm.AutoSize = True
        Me.lblSoukoNm.Location = New System.Drawing.Point(663, 14)
        Me.lblSoukoNm.Name = "lblSoukoNm"
        Me.lblSoukoNm.Size = New System.Drawing.Size(63, 13)
        Me.lblSoukoNm.TabIndex = 213
        Me.lblSoukoNm.Text = "倉庫略名"
        '
        'txtSoukoCd
        '
        Me.txtSoukoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSoukoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSoukoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSoukoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSoukoCd.Format = "Aa9#"
        Me.txtSoukoCd.HighlightText = True
        Me.txtSoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSoukoCd.Location = New System.Drawing.Point(685, 5)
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
        Me.txtSoukoCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtSoukoCd.Size = New System.Drawing.Size(41, 19)
        Me.txtSoukoCd.TabIndex = 212
        Me.txtSoukoCd.Text = "1234"
        Me.txtSoukoCd.Visible = False
        '
        'btnSearch
        '
        Me.btnSearch.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(917, 53)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(100, 27)
        Me.btnSearch.TabIndex = 300
        Me.btnSearch.Text = "検索(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'cboUpDown
        '
        Me.cboUpDown.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboUpDown.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboUpDown.DropDown.AllowResize = False
        Me.cboUpDown.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUpDown.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboUpDown.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboUpDown.ListHeaderPane.Visible = False
        Me.cboUpDown.Location = New System.Drawing.Point(752, 30)
        Me.cboUpDown.Name = "cboUpDown"
        Me.cboUpDown.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.GcShortcut1.SetShortcuts(Me.cboUpDown, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2, CType((((System.Windows.Forms.Keys.LButton Or System.Windows.Forms.Keys.MButton) _
                        Or System.Windows.Forms.Keys.Back) _
                        Or System.Windows.Forms.Keys.Control), System.Windows.Forms.Keys)}, New Object() {CType(Me.cboUpDown, Object), CType(Me.cboUpDown, Object)}, New String() {"ShortcutClear", "ApplyRecommendedValue"}))
        Me.cboUpDown.Size = New System.Drawing.Size(69, 19)
        Me.cboUpDown.TabIndex = 104
        '
        'Label54
        '
        Me.Label54.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label54.ForeColor = System.Drawing.Color.Black
        Me.Label54.Location = New System.Drawing.Point(577, 30)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(80, 19)
        Me.Label54.TabIndex = 207
        Me.Label54.Text = "長さ"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou4
        '
        Me.txtSunpou4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou4.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou4.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou4.Fields.DecimalPart.MinDigits = 2
        Me.txtSunpou4.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.txtSunpou4.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou4.Fields.IntegerPart.MinDigits = 1
        Me.txtSunpou4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSunpou4.HighlightText = True
        Me.txtSunpou4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou4.Location = New System.Drawing.Point(656, 30)
        Me.txtSunpou4.Name = "txtSunpou4"
        Me.txtSunpou4.orgDisableArrowKeys = False
        Me.txtSunpou4.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.EmptyValue
        Me.txtSunpou4.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou4.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou4.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton34})
        Me.txtSunpou4.Size = New System.Drawing.Size(99, 19)
        Me.txtSunpou4.Spin.AllowSpin = False
        Me.txtSunpou4.TabIndex = 103
        '
        'DropDownButton34
        '
        Me.DropDownButton34.Name = "DropDownButton34"
        '
        'Label53
        '
        Me.Label53.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label53.ForeColor = System.Drawing.Color.Black
        Me.Label53.Location = New System.Drawing.Point(386, 30)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(80, 19)
        Me.Label53.TabIndex = 206
        Me.Label53.Text = "寸法３"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou3
        '
        Me.txtSunpou3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou3.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou3.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou3.Fields.DecimalPart.MinDigits = 2
        Me.txtSunpou3.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.txtSunpou3.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou3.Fields.IntegerPart.MinDigits = 1
        Me.txtSunpou3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSunpou3.HighlightText = True
        Me.txtSunpou3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou3.Location = New System.Drawing.Point(465, 30)
        Me.txtSunpou3.Name = "txtSunpou3"
        Me.txtSunpou3.orgDisableArrowKeys = False
        Me.txtSunpou3.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.EmptyValue
        Me.txtSunpou3.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou3.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou3.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton33})
        Me.txtSunpou3.Size = New System.Drawing.Size(99, 19)
        Me.txtSunpou3.Spin.AllowSpin = False
        Me.txtSunpou3.TabIndex = 102
        '
        'DropDownButton33
        '
        Me.DropDownButton33.Name = "DropDownButton33"
        '
        'Label52
        '
        Me.Label52.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label52.ForeColor = System.Drawing.Color.Black
        Me.Label52.Location = New System.Drawing.Point(195, 30)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(80, 19)
        Me.Label52.TabIndex = 205
        Me.Label52.Text = "寸法２"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou2
        '
        Me.txtSunpou2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou2.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou2.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou2.Fields.DecimalPart.MinDigits = 2
        Me.txtSunpou2.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.txtSunpou2.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou2.Fields.IntegerPart.MinDigits = 1
        Me.txtSunpou2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSunpou2.HighlightText = True
        Me.txtSunpou2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou2.Location = New System.Drawing.Point(274, 30)
        Me.txtSunpou2.Name = "txtSunpou2"
        Me.txtSunpou2.orgDisableArrowKeys = False
        Me.txtSunpou2.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.EmptyValue
        Me.txtSunpou2.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou2.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou2.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton32})
        Me.txtSunpou2.Size = New System.Drawing.Size(99, 19)
        Me.txtSunpou2.Spin.AllowSpin = False
        Me.txtSunpou2.TabIndex = 101
        '
        'DropDownButton32
        '
        Me.DropDownButton32.Name = "DropDownButton32"
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label38.ForeColor = System.Drawing.Color.Black
        Me.Label38.Location = New System.Drawing.Point(5, 30)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(80, 19)
        Me.Label38.TabIndex = 204
        Me.Label38.Text = "寸法１"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSunpou1
        '
        Me.txtSunpou1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSunpou1.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtSunpou1.Fields.DecimalPart.MaxDigits = 2
        Me.txtSunpou1.Fields.DecimalPart.MinDigits = 2
        Me.txtSunpou1.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.txtSunpou1.Fields.IntegerPart.MaxDigits = 6
        Me.txtSunpou1.Fields.IntegerPart.MinDigits = 1
        Me.txtSunpou1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSunpou1.HighlightText = True
        Me.txtSunpou1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSunpou1.Location = New System.Drawing.Point(84, 30)
        Me.txtSunpou1.Name = "txtSunpou1"
        Me.txtSunpou1.orgDisableArrowKeys = False
        Me.txtSunpou1.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.EmptyValue
        Me.txtSunpou1.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtSunpou1.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSunpou1.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.DropDownButton31})
        Me.txtSunpou1.Size = New System.Drawing.Size(99, 19)
        Me.txtSunpou1.Spin.AllowSpin = False
        Me.txtSunpou1.TabIndex = 100
        '
        'DropDownButton31
        '
        Me.DropDownButton31.Name = "DropDownButton31"
        '
        'lblHinCd
        '
        Me.lblHinCd.ForeColor = System.Drawing.Color.Black
        Me.lblHinCd.Location = New System.Drawing.Point(85, 10)
        Me.lblHinCd.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHinCd.Name = "lblHinCd"
        Me.lblHinCd.Size = New System.Drawing.Size(150, 19)
        Me.lblHinCd.TabIndex = 74
        Me.lblHinCd.Text = "XXXXQXXXXQXXXXQXXXXQ"
        Me.lblHinCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHin_Title
        '
        Me.lblHin_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHin_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHin_Title.ForeColor = System.Drawing.Color.Black
        Me.lblHin_Title.Location = New System.Drawing.Point(5, 10)
        Me.lblHin_Title.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblHin_Title.Name = "lblHin_Title"
        Me.lblHin_Title.Size = New System.Drawing.Size(80, 19)
        Me.lblHin_Title.TabIndex = 73
        Me.lblHin_Title.Text = "商品"
        Me.lblHin_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnl1
        '
        Me.pnl1.BackColor = System.Drawing.Color.Transparent
        Me.pnl1.Controls.Add(Me.pnlSpd)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 82)
        Me.pnl1.Name = "pnl1"
        Me.pnl1.Size = New System.Drawing.Size(1198, 272)
        Me.pnl1.TabIndex = 1
        '
        'pnlSpd
        '
        Me.pnlSpd.Controls.Add(Me.spd1)
        Me.pnlSpd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSpd.Location = New System.Drawing.Point(0, 0)
        Me.pnlSpd.Name = "pnlSpd"
        Me.pnlSpd.Size = New System.Drawing.Size(1198, 272)
        Me.pnlSpd.TabIndex = 5
        '
        'spd1
        '
        Me.spd1.AccessibleDescription = "spd1, Main, Row 0, Column 0, XXXX"
        Me.spd1.AllowUserZoom = False
        Me.spd1.AutoClipboard = False
        Me.spd1.BackColor = System.Drawing.Color.Transparent
        Me.spd1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.spd1.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Always
        Me.spd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spd1.Location = New System.Drawing.Point(3, 3)
        Me.spd1.Name = "spd1"
        Me.spd1.RetainSelectionBlock = False
        Me.spd1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spd1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.Rows
        Me.spd1.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spd1_Main})
        Me.spd1.Size = New System.Drawing.Size(1197, 254)
        Me.spd1.TabIndex = 6
        Me.spd1.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1.SetViewportLeftColumn(0, 0, 2)
        Me.spd1.SetActiveViewport(0, 0, -1)
        '
        'spd1_Main
        '
        Me.spd1_Main.Reset()
        Me.spd1_Main.SheetName = "Main"
        ' Formulas and custom names must be loaded with R1C1 reference style
        Me.spd1_Main.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spd1_Main.ColumnCount = 52
        Me.spd1_Main.RowCount = 50
        Me.spd1_Main.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKLineSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Horizontal, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spd1_Main.Cells.Get(0, 0).Value = "XXXX"
        Me.spd1_Main.Cells.Get(0, 1).Value = "ＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 2).Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        Me.spd1_Main.Cells.Get(0, 3).Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        Me.spd1_Main.Cells.Get(0, 4).Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        Me.spd1_Main.Cells.Get(0, 5).Value = New Decimal(New Integer() {99999999, 0, 0, 131072})
        Me.spd1_Main.Cells.Get(0, 6).Value = New Decimal(New Integer() {1215752191, 23, 0, 262144})
        Me.spd1_Main.Cells.Get(0, 7).Value = New Decimal(New Integer() {1215752191, 23, 0, 262144})
        Me.spd1_Main.Cells.Get(0, 8).Value = New Decimal(New Integer() {1215752191, 23, 0, 262144})
        Me.spd1_Main.Cells.Get(0, 9).Value = New Decimal(New Integer() {1215752191, 23, 0, 262144})
        Me.spd1_Main.Cells.Get(0, 10).Value = New Decimal(New Integer() {1215752191, 23, 0, 262144})
        Me.spd1_Main.Cells.Get(0, 11).Value = "ＫＫＫＫＱ"
        Me.spd1_Main.Cells.Get(0, 12).Value = "XX"
        Me.spd1_Main.Cells.Get(0, 13).Value = 0
        Me.spd1_Main.Cells.Get(49, 0).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.Cells.Get(49, 1).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.Cells.Get(49, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Cells.Get(49, 1).Value = "合計"
        Me.spd1_Main.Cells.Get(49, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Cells.Get(49, 11).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.Cells.Get(49, 12).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.Cells.Get(49, 13).BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnFooter.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spd1_Main.ColumnFooterSheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).Value = "倉庫ｺｰﾄﾞ"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).Value = "倉庫略名"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).Value = "寸法１"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).Value = "寸法２"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).Value = "寸法３"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).Value = "長さ"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).Value = "実在庫数量"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).Value = "入荷予定数量"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).Value = "出荷予定数量"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).Value = "有効在庫数量"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).Value = "総発注残数量"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 11).Value = "事業所"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 12).Value = "事業所CD"
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.ColumnHeader.Cells.Get(0, 13).Value = "選択可否"
        Me.spd1_Main.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.ColumnHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.ColumnHeader.Rows.Get(0).Height = 21.0!
        Me.spd1_Main.Columns.Get(0).CellType = CellType1
        Me.spd1_Main.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(0).Label = "倉庫ｺｰﾄﾞ"
        Me.spd1_Main.Columns.Get(0).Locked = True
        Me.spd1_Main.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(0).Width = 61.0!
        Me.spd1_Main.Columns.Get(1).CellType = CellType2
        Me.spd1_Main.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(1).Label = "倉庫略名"
        Me.spd1_Main.Columns.Get(1).Locked = True
        Me.spd1_Main.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(1).Width = 75.0!
        CellType3.DecimalPlaces = 2
        CellType3.MaximumValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        CellType3.MinimumValue = New Decimal(New Integer() {99999999, 0, 0, -2147483648})
        CellType3.NegativeRed = True
        CellType3.ShowCurrencySymbol = False
        CellType3.ShowSeparator = True
        Me.spd1_Main.Columns.Get(2).CellType = CellType3
        Me.spd1_Main.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(2).Label = "寸法１"
        Me.spd1_Main.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(2).Width = 85.0!
        CellType4.DecimalPlaces = 2
        CellType4.MaximumValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        CellType4.MinimumValue = New Decimal(New Integer() {99999999, 0, 0, -2147483648})
        CellType4.NegativeRed = True
        CellType4.ShowCurrencySymbol = False
        CellType4.ShowSeparator = True
        Me.spd1_Main.Columns.Get(3).CellType = CellType4
        Me.spd1_Main.Columns.Get(3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(3).Label = "寸法２"
        Me.spd1_Main.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(3).Width = 85.0!
        CellType5.DecimalPlaces = 2
        CellType5.MaximumValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        CellType5.MinimumValue = New Decimal(New Integer() {99999999, 0, 0, -2147483648})
        CellType5.NegativeRed = True
        CellType5.ShowCurrencySymbol = False
        CellType5.ShowSeparator = True
        Me.spd1_Main.Columns.Get(4).CellType = CellType5
        Me.spd1_Main.Columns.Get(4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(4).Label = "寸法３"
        Me.spd1_Main.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(4).Width = 85.0!
        CellType6.DecimalPlaces = 2
        CellType6.MaximumValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        CellType6.MinimumValue = New Decimal(New Integer() {99999999, 0, 0, -2147483648})
        CellType6.NegativeRed = True
        CellType6.ShowCurrencySymbol = False
        CellType6.ShowSeparator = True
        Me.spd1_Main.Columns.Get(5).CellType = CellType6
        Me.spd1_Main.Columns.Get(5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(5).Label = "長さ"
        Me.spd1_Main.Columns.Get(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(5).Width = 85.0!
        CellType7.DecimalPlaces = 4
        CellType7.MaximumValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        CellType7.MinimumValue = New Decimal(New Integer() {99999999, 0, 0, -2147483648})
        CellType7.NegativeRed = True
        CellType7.ShowCurrencySymbol = False
        CellType7.ShowSeparator = True
        Me.spd1_Main.Columns.Get(6).CellType = CellType7
        Me.spd1_Main.Columns.Get(6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(6).Label = "実在庫数量"
        Me.spd1_Main.Columns.Get(6).Locked = True
        Me.spd1_Main.Columns.Get(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(6).Width = 110.0!
        CellType8.DecimalPlaces = 4
        CellType8.MaximumValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        CellType8.MinimumValue = New Decimal(New Integer() {99999999, 0, 0, -2147483648})
        CellType8.NegativeRed = True
        CellType8.ShowCurrencySymbol = False
        CellType8.ShowSeparator = True
        Me.spd1_Main.Columns.Get(7).CellType = CellType8
        Me.spd1_Main.Columns.Get(7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(7).Label = "入荷予定数量"
        Me.spd1_Main.Columns.Get(7).Locked = True
        Me.spd1_Main.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(7).Width = 110.0!
        CellType9.DecimalPlaces = 4
        CellType9.MaximumValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        CellType9.MinimumValue = New Decimal(New Integer() {99999999, 0, 0, -2147483648})
        CellType9.NegativeRed = True
        CellType9.ShowCurrencySymbol = False
        CellType9.ShowSeparator = True
        Me.spd1_Main.Columns.Get(8).CellType = CellType9
        Me.spd1_Main.Columns.Get(8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(8).Label = "出荷予定数量"
        Me.spd1_Main.Columns.Get(8).Locked = True
        Me.spd1_Main.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(8).Width = 110.0!
        CellType10.DecimalPlaces = 4
        CellType10.MaximumValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        CellType10.MinimumValue = New Decimal(New Integer() {99999999, 0, 0, -2147483648})
        CellType10.NegativeRed = True
        CellType10.ShowCurrencySymbol = False
        CellType10.ShowSeparator = True
        Me.spd1_Main.Columns.Get(9).CellType = CellType10
        Me.spd1_Main.Columns.Get(9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(9).Label = "有効在庫数量"
        Me.spd1_Main.Columns.Get(9).Locked = True
        Me.spd1_Main.Columns.Get(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(9).Width = 110.0!
        CellType11.DecimalPlaces = 4
        CellType11.MaximumValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        CellType11.MinimumValue = New Decimal(New Integer() {99999999, 0, 0, -2147483648})
        CellType11.NegativeRed = True
        CellType11.ShowCurrencySymbol = False
        CellType11.ShowSeparator = True
        Me.spd1_Main.Columns.Get(10).CellType = CellType11
        Me.spd1_Main.Columns.Get(10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
        Me.spd1_Main.Columns.Get(10).Label = "総発注残数量"
        Me.spd1_Main.Columns.Get(10).Locked = True
        Me.spd1_Main.Columns.Get(10).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(10).Width = 110.0!
        Me.spd1_Main.Columns.Get(11).CellType = CellType12
        Me.spd1_Main.Columns.Get(11).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(11).Label = "事業所"
        Me.spd1_Main.Columns.Get(11).Locked = True
        Me.spd1_Main.Columns.Get(11).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(11).Width = 75.0!
        Me.spd1_Main.Columns.Get(12).CellType = CellType13
        Me.spd1_Main.Columns.Get(12).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
        Me.spd1_Main.Columns.Get(12).Label = "事業所CD"
        Me.spd1_Main.Columns.Get(12).Locked = True
        Me.spd1_Main.Columns.Get(12).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(12).Width = 75.0!
        NumberCellType1.DecimalPlaces = 0
        Me.spd1_Main.Columns.Get(13).CellType = NumberCellType1
        Me.spd1_Main.Columns.Get(13).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
        Me.spd1_Main.Columns.Get(13).Label = "選択可否"
        Me.spd1_Main.Columns.Get(13).Locked = True
        Me.spd1_Main.Columns.Get(13).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spd1_Main.Columns.Get(13).Width = 73.0!
        Me.spd1_Main.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spd1_Main.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.DefaultStyle.Parent = "DataAreaDefault"
        Me.spd1_Main.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.FilterBar.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.spd1_Main.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.FilterBarHeaderStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.spd1_Main.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.FrozenColumnCount = 2
        Me.spd1_Main.FrozenTrailingRowCount = 1
        Me.spd1_Main.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
        Me.spd1_Main.RowHeader.Cells.Get(2, 0).Value = "3"
        Me.spd1_Main.RowHeader.Columns.Default.Resizable = False
        Me.spd1_Main.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.RowHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spd1_Main.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.RowHeader.Rows.Default.Resizable = False
        Me.spd1_Main.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spd1_Main.Rows.Default.Height = 21.0!
        Me.spd1_Main.Rows.Default.Resizable = False
        Me.spd1_Main.Rows.Get(49).BackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.spd1_Main.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spd1_Main.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spd1_Main.SheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.spd1_Main.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spd1_Main.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        '
        'FRM_FK13
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1198, 388)
        Me.Controls.Add(Me.pnl1)
        Me.Controls.Add(Me.tlpFoot)
        Me.Controls.Add(Me.pnlTitle)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_FK13"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = C_GAMEN_NAME
        Me.tlpFoot.ResumeLayout(False)
        Me.tlpFoot.PerformLayout()
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        CType(Me.txtHinCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJigyoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSunpou1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl1.ResumeLayout(False)
        Me.pnlSpd.ResumeLayout(False)
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spd1_Main.FilterBarHeaderStyle.Locked = False
        Me.spd1_Main.FilterBar.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnFooterSheetCornerStyle.Locked = False
        Me.spd1_Main.SheetCornerStyle.Locked = False
        Me.spd1_Main.ColumnFooter.DefaultStyle.Locked = False
        Me.spd1_Main.RowHeader.DefaultStyle.Locked = False
        Me.spd1_Main.ColumnHeader.DefaultStyle.Locked = False
        Me.spd1_Main.DefaultStyle.Locked = False
        Me.spd1_Main.Protect = True
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpFoot As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents pnl1 As System.Windows.Forms.Panel
    Friend WithEvents lblHin_Title As System.Windows.Forms.Label
    Friend WithEvents lblNotice As System.Windows.Forms.Label
    Friend WithEvents lblHinCd As System.Windows.Forms.Label
    Friend WithEvents lblHinNm1 As System.Windows.Forms.Label
    Friend WithEvents lblJigyouRm As System.Windows.Forms.Label
    Friend WithEvents lblJigyou_Title As System.Windows.Forms.Label
    Friend WithEvents pnlSpd As System.Windows.Forms.Panel
    Friend WithEvents spd1 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spd1_Main As FarPoint.Win.Spread.SheetView
    Friend WithEvents btnOtherSouko As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblSurKanriNm As System.Windows.Forms.Label
    Friend WithEvents lblSoukoNm As System.Windows.Forms.Label
    Friend WithEvents txtSoukoCd As Ctl_GcCdBox
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents cboUpDown As Ctl_GcColorCombo
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents txtSunpou4 As Ctl_GcColorNum
    Friend WithEvents DropDownButton34 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents txtSunpou3 As Ctl_GcColorNum
    Friend WithEvents DropDownButton33 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents txtSunpou2 As Ctl_GcColorNum
    Friend WithEvents DropDownButton32 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents txtSunpou1 As Ctl_GcColorNum
    Friend WithEvents DropDownButton31 As GrapeCity.Win.Editors.DropDownButton
    Friend WithEvents txtJigyoCd As Ctl_GcCdBox
    Friend WithEvents txtHinCd As Ctl_GcCdBox
End Class
