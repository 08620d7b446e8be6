<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_M66_001
    Inherits MiteRio.FRM_COM01_001

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_M66_001))
        Me.bgWorkerKousin = New System.ComponentModel.BackgroundWorker()
        Me.Ani_ProgressRev1 = New MiteRio.Ani_ProgressRev()
        Me.grpKey = New System.Windows.Forms.GroupBox()
        Me.txtKanseiHinCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.lblHinNm = New System.Windows.Forms.Label()
        Me.lblHinNm2 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.grpMeisai = New System.Windows.Forms.GroupBox()
        Me.txtItiranSunpou = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.txtItiranHinCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.txtDummy = New MiteRio.Ctl_GcColorText(Me.components)
        Me.txtItiranKouseiSur = New MiteRio.Ctl_GcColorNum(Me.components)
        Me.spdMeisai = New FarPoint.Win.Spread.FpSpread()
        Me.spdMeisai_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblSetumei = New System.Windows.Forms.Label()
        Me.bgWorkerHyoji = New System.ComponentModel.BackgroundWorker()
        Me.lblMode = New System.Windows.Forms.Label()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.pnlFoot.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnl1.SuspendLayout()
        Me.grpKey.SuspendLayout()
        CType(Me.txtKanseiHinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMeisai.SuspendLayout()
        CType(Me.txtItiranSunpou, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranHinCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDummy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItiranKouseiSur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMeisai, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spdMeisai_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlFoot
        '
        Me.pnlFoot.Size = New System.Drawing.Size(845, 42)
        '
        'btnF5
        '
        Me.btnF5.Text = "更新"
        '
        'btnF7
        '
        Me.btnF7.Text = ""
        '
        'btnF11
        '
        Me.btnF11.Text = "複写"
        '
        'btnF8
        '
        Me.btnF8.Text = ""
        '
        'btnF10
        '
        Me.btnF10.Text = "出力"
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.lblMode)
        Me.pnlTitle.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlTitle.Size = New System.Drawing.Size(845, 34)
        Me.pnlTitle.Controls.SetChildIndex(Me.Ani_ProgressRev1, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblMode, 0)
        Me.pnlTitle.Controls.SetChildIndex(Me.lblFrmTitle, 0)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "構成商品登録"
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.grpMeisai)
        Me.pnl1.Controls.Add(Me.Panel1)
        Me.pnl1.Controls.Add(Me.grpKey)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(845, 490)
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(587, 12)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(100, 15)
        Me.Ani_ProgressRev1.StepInterval = 100
        Me.Ani_ProgressRev1.TabIndex = 9
        Me.Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed
        Me.Ani_ProgressRev1.Visible = False
        '
        'grpKey
        '
        Me.grpKey.Controls.Add(Me.txtKanseiHinCd)
        Me.grpKey.Controls.Add(Me.lblHinNm2)
        Me.grpKey.Controls.Add(Me.Label8)
        Me.grpKey.Controls.Add(Me.lblHinNm)
        Me.grpKey.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpKey.Location = New System.Drawing.Point(0, 0)
        Me.grpKey.Name = "grpKey"
        Me.grpKey.Size = New System.Drawing.Size(841, 52)
        Me.grpKey.TabIndex = 2
        Me.grpKey.TabStop = False
        Me.grpKey.Text = "完成品指定"
        '
        'txtKanseiHinCd
        '
        Me.txtKanseiHinCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtKanseiHinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disabled
        Me.txtKanseiHinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtKanseiHinCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Forward
        Me.txtKanseiHinCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtKanseiHinCd.Format = "Aa9#"
        Me.txtKanseiHinCd.HighlightText = True
        Me.txtKanseiHinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKanseiHinCd.Location = New System.Drawing.Point(77, 21)
        Me.txtKanseiHinCd.MaxLength = 20
        Me.txtKanseiHinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtKanseiHinCd.Name = "txtKanseiHinCd"
        Me.txtKanseiHinCd.orgInvalidCdClear = True
        Me.txtKanseiHinCd.orgLabelNm1 = Me.lblHinNm
        Me.txtKanseiHinCd.orgLabelNm2 = Me.lblHinNm2
        Me.txtKanseiHinCd.orgLabelRm = Nothing
        Me.txtKanseiHinCd.orgNeedHinKouseihinFl = MiteRio.FK02.FK02Hin_KanseihinParam.Kansei
        Me.txtKanseiHinCd.orgNeedHinKouseihinFlLock = MiteRio.FK02.FK02Hin_KanseihinParam.NotAll
        Me.txtKanseiHinCd.orgNeedKeyDownSansyo = True
        Me.txtKanseiHinCd.orgNeedValidCheck = True
        Me.txtKanseiHinCd.orgNeedZaikoYou = False
        Me.txtKanseiHinCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtKanseiHinCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtKanseiHinCd.Size = New System.Drawing.Size(168, 19)
        Me.txtKanseiHinCd.TabIndex = 0
        Me.txtKanseiHinCd.Text = "12345678901234567890"
        '
        'lblHinNm
        '
        Me.lblHinNm.ForeColor = System.Drawing.Color.Black
        Me.lblHinNm.Location = New System.Drawing.Point(251, 21)
        Me.lblHinNm.Name = "lblHinNm"
        Me.lblHinNm.Size = New System.Drawing.Size(296, 19)
        Me.lblHinNm.TabIndex = 27
        Me.lblHinNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.lblHinNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHinNm2
        '
        Me.lblHinNm2.ForeColor = System.Drawing.Color.Black
        Me.lblHinNm2.Location = New System.Drawing.Point(551, 21)
        Me.lblHinNm2.Name = "lblHinNm2"
        Me.lblHinNm2.Size = New System.Drawing.Size(201, 19)
        Me.lblHinNm2.TabIndex = 32
        Me.lblHinNm2.Text = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.lblHinNm2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(12, 21)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(65, 19)
        Me.Label8.TabIndex = 26
        Me.Label8.Text = "完成品"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpMeisai
        '
        Me.grpMeisai.Controls.Add(Me.txtItiranSunpou)
        Me.grpMeisai.Controls.Add(Me.txtItiranHinCd)
        Me.grpMeisai.Controls.Add(Me.txtDummy)
        Me.grpMeisai.Controls.Add(Me.txtItiranKouseiSur)
        Me.grpMeisai.Controls.Add(Me.spdMeisai)
        Me.grpMeisai.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpMeisai.Location = New System.Drawing.Point(0, 52)
        Me.grpMeisai.Name = "grpMeisai"
        Me.grpMeisai.Size = New System.Drawing.Size(841, 406)
        Me.grpMeisai.TabIndex = 3
        Me.grpMeisai.TabStop = False
        '
        'txtItiranSunpou
        '
        Me.txtItiranSunpou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtItiranSunpou.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranSunpou.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtItiranSunpou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtItiranSunpou.HighlightText = True
        Me.txtItiranSunpou.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranSunpou.Location = New System.Drawing.Point(386, 229)
        Me.txtItiranSunpou.Name = "txtItiranSunpou"
        Me.txtItiranSunpou.orgDisableArrowKeys = True
        Me.txtItiranSunpou.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.AllowOutOfRange
        Me.txtItiranSunpou.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtItiranSunpou.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtItiranSunpou, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space, System.Windows.Forms.Keys.Delete}, New Object() {Me.txtItiranSunpou, Me.txtItiranSunpou}, New String() {"SwitchDropDown", "SetZero"}))
        Me.txtItiranSunpou.Size = New System.Drawing.Size(120, 20)
        CType(Me.txtItiranSunpou.Spin, GrapeCity.Win.Editors.Spin).AllowSpin = False
        CType(Me.txtItiranSunpou.Spin, GrapeCity.Win.Editors.Spin).SpinOnKeys = False
        Me.txtItiranSunpou.TabIndex = 7
        '
        'txtItiranHinCd
        '
        Me.txtItiranHinCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtItiranHinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Disabled
        Me.txtItiranHinCd.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranHinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtItiranHinCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Forward
        Me.txtItiranHinCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtItiranHinCd.Format = "Aa9#"
        Me.txtItiranHinCd.HighlightText = True
        Me.txtItiranHinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranHinCd.Location = New System.Drawing.Point(348, 194)
        Me.txtItiranHinCd.MaxLength = 20
        Me.txtItiranHinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtItiranHinCd.Name = "txtItiranHinCd"
        Me.txtItiranHinCd.orgInvalidCdClear = True
        Me.txtItiranHinCd.orgLabelNm1 = Nothing
        Me.txtItiranHinCd.orgLabelNm2 = Nothing
        Me.txtItiranHinCd.orgLabelRm = Nothing
        Me.txtItiranHinCd.orgNeedHinKouseihinFl = MiteRio.FK02.FK02Hin_KanseihinParam.Normal
        Me.txtItiranHinCd.orgNeedHinKouseihinFlLock = MiteRio.FK02.FK02Hin_KanseihinParam.NotAll
        Me.txtItiranHinCd.orgNeedKeyDownSansyo = True
        Me.txtItiranHinCd.orgNeedValidCheck = True
        Me.txtItiranHinCd.orgNeedZaikoYou = False
        Me.txtItiranHinCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtItiranHinCd.orgTargetMaster = MiteRio.Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtItiranHinCd.Size = New System.Drawing.Size(91, 20)
        Me.txtItiranHinCd.TabIndex = 5
        '
        'txtDummy
        '
        Me.txtDummy.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtDummy.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtDummy.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDummy.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDummy.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Forward
        Me.txtDummy.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDummy.HighlightText = True
        Me.txtDummy.Location = New System.Drawing.Point(198, 194)
        Me.txtDummy.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Character
        Me.txtDummy.Name = "txtDummy"
        Me.txtDummy.Size = New System.Drawing.Size(120, 20)
        Me.txtDummy.TabIndex = 1
        Me.txtDummy.Text = "ダミー"
        Me.txtDummy.Visible = False
        '
        'txtItiranKouseiSur
        '
        Me.txtItiranKouseiSur.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Enable
        Me.txtItiranKouseiSur.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtItiranKouseiSur.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtItiranKouseiSur.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtItiranKouseiSur.HighlightText = True
        Me.txtItiranKouseiSur.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtItiranKouseiSur.Location = New System.Drawing.Point(481, 194)
        Me.txtItiranKouseiSur.Name = "txtItiranKouseiSur"
        Me.txtItiranKouseiSur.orgDisableArrowKeys = True
        Me.txtItiranKouseiSur.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.AllowOutOfRange
        Me.txtItiranKouseiSur.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtItiranKouseiSur.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.GcShortcut1.SetShortcuts(Me.txtItiranKouseiSur, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space, System.Windows.Forms.Keys.Delete}, New Object() {Me.txtItiranKouseiSur, Me.txtItiranKouseiSur}, New String() {"SwitchDropDown", "SetZero"}))
        Me.txtItiranKouseiSur.Size = New System.Drawing.Size(120, 20)
        CType(Me.txtItiranKouseiSur.Spin, GrapeCity.Win.Editors.Spin).AllowSpin = False
        CType(Me.txtItiranKouseiSur.Spin, GrapeCity.Win.Editors.Spin).SpinOnKeys = False
        Me.txtItiranKouseiSur.TabIndex = 4
        '
        'spdMeisai
        '
        Me.spdMeisai.AccessibleDescription = "spdMeisai, Sheet1, Row 0, Column 0" &
    ""
        Me.spdMeisai.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.spdMeisai.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
        Me.spdMeisai.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.spdMeisai.Location = New System.Drawing.Point(138, 145)
        Me.spdMeisai.Name = "spdMeisai"
        Me.spdMeisai.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMeisai.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMeisai_Sheet1})
        Me.spdMeisai.Size = New System.Drawing.Size(516, 149)
        Me.spdMeisai.TabIndex = 6
        Me.spdMeisai.SetViewportLeftColumn(0, 0, 3)
        Me.spdMeisai.SetActiveViewport(0, 0, -1)
        '
        'spdMeisai_Sheet1
        '
        Me.spdMeisai_Sheet1.Reset()
        Me.spdMeisai_Sheet1.SheetName = "Sheet1"
        '保護されているセルの背景色を設定するとそのスタイルのセルはすべて保護なしで扱われてしまう仕様のため、セル保護機能は使用しない
        '
        '保護後に列・行・非表示を解除すると、保護後編集中に変更された内容がすべて消えてしまう仕様のため、
        '列・行・セルの表示・非表示・ロックに関する設定は基本的に実行時に行う（新規行のデフォルト値などデザイン時に設定が必要な場合は最低限の範囲だけ設定するようにする）
        '
        Me.spdMeisai_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.spdMeisai_Sheet1.ColumnCount = 488
        Me.spdMeisai_Sheet1.RowCount = 1
        Me.spdMeisai_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(51, Byte), Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMeisai_Sheet1.Cells.Get(0, 1).Value = "XXXXXXXXXQXXXXXXXXXQ▼"
        Me.spdMeisai_Sheet1.Cells.Get(0, 2).ParseFormatString = "N"
        Me.spdMeisai_Sheet1.Cells.Get(0, 2).Value = 999999.99R
        Me.spdMeisai_Sheet1.Cells.Get(0, 3).ParseFormatString = "N"
        Me.spdMeisai_Sheet1.Cells.Get(0, 3).Value = 999999.99R
        Me.spdMeisai_Sheet1.Cells.Get(0, 4).ParseFormatString = "N"
        Me.spdMeisai_Sheet1.Cells.Get(0, 4).Value = 999999.99R
        Me.spdMeisai_Sheet1.Cells.Get(0, 5).ParseFormatString = "N"
        Me.spdMeisai_Sheet1.Cells.Get(0, 5).Value = 999999.99R
        Me.spdMeisai_Sheet1.Cells.Get(0, 6).ParseFormatString = "N"
        Me.spdMeisai_Sheet1.Cells.Get(0, 6).Value = 9999999.9999R
        Me.spdMeisai_Sheet1.Cells.Get(0, 7).Value = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMeisai_Sheet1.Cells.Get(0, 8).Value = "ＫＫＫＫＱＫＫＫＫＱ"
        Me.spdMeisai_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMeisai_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMeisai_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMeisai_Sheet1.ColumnFooter.DefaultStyle.Locked = False
        Me.spdMeisai_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMeisai_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMeisai_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMeisai_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMeisai_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMeisai_Sheet1.ColumnFooterSheetCornerStyle.Locked = False
        Me.spdMeisai_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMeisai_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "削除"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "商品コード"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "寸法１"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "寸法２"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "寸法３"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "長さ"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "構成員数"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "品名"
        Me.spdMeisai_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "規格・型番"
        Me.spdMeisai_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_Sheet1.ColumnHeader.DefaultStyle.Locked = False
        Me.spdMeisai_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMeisai_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_Sheet1.ColumnHeader.Rows.Get(0).Height = 17.0!
        Me.spdMeisai_Sheet1.Columns.Get(0).Label = "削除"
        Me.spdMeisai_Sheet1.Columns.Get(0).Width = 41.0!
        Me.spdMeisai_Sheet1.Columns.Get(1).Label = "商品コード"
        Me.spdMeisai_Sheet1.Columns.Get(1).Width = 155.0!
        Me.spdMeisai_Sheet1.Columns.Get(2).Label = "寸法１"
        Me.spdMeisai_Sheet1.Columns.Get(2).Width = 85.0!
        Me.spdMeisai_Sheet1.Columns.Get(3).Label = "寸法２"
        Me.spdMeisai_Sheet1.Columns.Get(3).Width = 85.0!
        Me.spdMeisai_Sheet1.Columns.Get(4).Label = "寸法３"
        Me.spdMeisai_Sheet1.Columns.Get(4).Width = 85.0!
        Me.spdMeisai_Sheet1.Columns.Get(5).Label = "長さ"
        Me.spdMeisai_Sheet1.Columns.Get(5).Width = 85.0!
        Me.spdMeisai_Sheet1.Columns.Get(6).Label = "構成員数"
        Me.spdMeisai_Sheet1.Columns.Get(6).Width = 112.0!
        Me.spdMeisai_Sheet1.Columns.Get(7).Label = "品名"
        Me.spdMeisai_Sheet1.Columns.Get(7).Width = 281.0!
        Me.spdMeisai_Sheet1.Columns.Get(8).Label = "規格・型番"
        Me.spdMeisai_Sheet1.Columns.Get(8).Width = 157.0!
        Me.spdMeisai_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMeisai_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_Sheet1.DefaultStyle.Locked = False
        Me.spdMeisai_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMeisai_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMeisai_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMeisai_Sheet1.FilterBar.DefaultStyle.Locked = False
        Me.spdMeisai_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
        Me.spdMeisai_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMeisai_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMeisai_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMeisai_Sheet1.FilterBarHeaderStyle.Locked = False
        Me.spdMeisai_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
        Me.spdMeisai_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMeisai_Sheet1.FrozenColumnCount = 3
        Me.spdMeisai_Sheet1.Protect = True
        Me.spdMeisai_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.spdMeisai_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_Sheet1.RowHeader.DefaultStyle.Locked = False
        Me.spdMeisai_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMeisai_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_Sheet1.Rows.Default.Height = 19.0!
        Me.spdMeisai_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.spdMeisai_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMeisai_Sheet1.SheetCornerStyle.Locked = False
        Me.spdMeisai_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMeisai_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMeisai_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblSetumei)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 458)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(841, 28)
        Me.Panel1.TabIndex = 4
        '
        'lblSetumei
        '
        Me.lblSetumei.AutoSize = True
        Me.lblSetumei.Location = New System.Drawing.Point(0, 7)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(77, 13)
        Me.lblSetumei.TabIndex = 0
        Me.lblSetumei.Text = "項目説明文"
        '
        'bgWorkerHyoji
        '
        '
        'lblMode
        '
        Me.lblMode.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.lblMode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMode.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMode.ForeColor = System.Drawing.Color.White
        Me.lblMode.Location = New System.Drawing.Point(455, 9)
        Me.lblMode.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(80, 19)
        Me.lblMode.TabIndex = 33
        Me.lblMode.Text = "新規"
        Me.lblMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GcShortcut1
        '
        '
        'FRM_M66_001
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(845, 566)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_M66_001"
        Me.pnlFoot.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlTitle.PerformLayout()
        Me.pnl1.ResumeLayout(False)
        Me.grpKey.ResumeLayout(False)
        CType(Me.txtKanseiHinCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMeisai.ResumeLayout(False)
        CType(Me.txtItiranSunpou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranHinCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDummy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItiranKouseiSur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMeisai, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdMeisai_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents bgWorkerKousin As ComponentModel.BackgroundWorker
    Friend WithEvents Ani_ProgressRev1 As Ani_ProgressRev
    Friend WithEvents grpKey As Windows.Forms.GroupBox
    Friend WithEvents grpMeisai As Windows.Forms.GroupBox
    Friend WithEvents spdMeisai As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdMeisai_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents Panel1 As Windows.Forms.Panel
    Friend WithEvents lblSetumei As Windows.Forms.Label
    Friend WithEvents bgWorkerHyoji As ComponentModel.BackgroundWorker
    Friend WithEvents Label8 As Windows.Forms.Label
    Friend WithEvents lblHinNm As Windows.Forms.Label
    Friend WithEvents txtKanseiHinCd As Ctl_GcCdBox
    Friend WithEvents txtDummy As Ctl_GcColorText
    Friend WithEvents lblHinNm2 As Windows.Forms.Label
    Friend WithEvents txtItiranHinCd As Ctl_GcCdBox
    Friend WithEvents txtItiranKouseiSur As Ctl_GcColorNum
    Friend WithEvents lblMode As Windows.Forms.Label
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents txtItiranSunpou As Ctl_GcColorNum
End Class
