' FRM_FK03_HTU (layout): the controls of the purchase order (発注) slip search dialog (発注伝票検索) that FK03Htu.ShowSansyo
' opens. Written for the shared library from what FK03Htu uses, in the layout of the other FRM_FK03_* dialogs:
' title, search conditions, result grid (FarPoint Spread), buttons at the foot.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_FK03_HTU
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.pnlTitle = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.grpJoken = New System.Windows.Forms.GroupBox()
        Me.lblDenYmd_Title = New System.Windows.Forms.Label()
        Me.txtDenYmd_Fr = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.lblDenYmd_Kara = New System.Windows.Forms.Label()
        Me.txtDenYmd_To = New MiteRio.Ctl_GcColorDate(Me.components)
        Me.lblDenNo_Title = New System.Windows.Forms.Label()
        Me.txtDenNo_Fr = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblDenNo_Kara = New System.Windows.Forms.Label()
        Me.txtDenNo_To = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblSirskCd_Title = New System.Windows.Forms.Label()
        Me.txtSirskCd_Fr = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblSirskCd_Kara = New System.Windows.Forms.Label()
        Me.txtSirskCd_To = New MiteRio.Ctl_GcColorText(Me.components)
        Me.lblHtuState_Title = New System.Windows.Forms.Label()
        Me.pnlHtuState = New System.Windows.Forms.Panel()
        Me.chkHtuState_Mi = New MiteRio.Ctl_ColorCheck()
        Me.chkHtuState_Htu = New MiteRio.Ctl_ColorCheck()
        Me.chkHtuState_Sit = New MiteRio.Ctl_ColorCheck()
        Me.lblNyuuka_Title = New System.Windows.Forms.Label()
        Me.pnlNyuuka = New System.Windows.Forms.Panel()
        Me.radNyuuka_Mi = New MiteRio.Ctl_ColorRadio()
        Me.radNyuuka_All = New MiteRio.Ctl_ColorRadio()
        Me.lblLogData_Title = New System.Windows.Forms.Label()
        Me.pnlLogData = New System.Windows.Forms.Panel()
        Me.radLogData_Include = New MiteRio.Ctl_ColorRadio()
        Me.radLogData_Declude = New MiteRio.Ctl_ColorRadio()
        Me.lblSrsrchTop = New System.Windows.Forms.Label()
        Me.btnJokenInit = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.grpKekka = New System.Windows.Forms.GroupBox()
        Me.spd1 = New FarPoint.Win.Spread.FpSpread()
        Me.spd1_Main = New FarPoint.Win.Spread.SheetView()
        Me.tlpFoot = New System.Windows.Forms.TableLayoutPanel()
        Me.btnAll = New System.Windows.Forms.Button()
        Me.btnNone = New System.Windows.Forms.Button()
        Me.btnDenpyo = New System.Windows.Forms.Button()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.pnlTitle.SuspendLayout()
        Me.grpJoken.SuspendLayout()
        Me.pnlHtuState.SuspendLayout()
        Me.pnlNyuuka.SuspendLayout()
        Me.pnlLogData.SuspendLayout()
        Me.grpKekka.SuspendLayout()
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpFoot.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.lblTitle)
        Me.pnlTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitle.Location = New System.Drawing.Point(0, 0)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(900, 28)
        Me.pnlTitle.TabIndex = 0
        '
        'lblTitle
        '
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Padding = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.lblTitle.Text = "発注伝票検索"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpJoken
        '
        Me.grpJoken.Controls.Add(Me.lblDenYmd_Title)
        Me.grpJoken.Controls.Add(Me.txtDenYmd_Fr)
        Me.grpJoken.Controls.Add(Me.lblDenYmd_Kara)
        Me.grpJoken.Controls.Add(Me.txtDenYmd_To)
        Me.grpJoken.Controls.Add(Me.lblDenNo_Title)
        Me.grpJoken.Controls.Add(Me.txtDenNo_Fr)
        Me.grpJoken.Controls.Add(Me.lblDenNo_Kara)
        Me.grpJoken.Controls.Add(Me.txtDenNo_To)
        Me.grpJoken.Controls.Add(Me.lblSirskCd_Title)
        Me.grpJoken.Controls.Add(Me.txtSirskCd_Fr)
        Me.grpJoken.Controls.Add(Me.lblSirskCd_Kara)
        Me.grpJoken.Controls.Add(Me.txtSirskCd_To)
        Me.grpJoken.Controls.Add(Me.lblHtuState_Title)
        Me.grpJoken.Controls.Add(Me.pnlHtuState)
        Me.grpJoken.Controls.Add(Me.lblNyuuka_Title)
        Me.grpJoken.Controls.Add(Me.pnlNyuuka)
        Me.grpJoken.Controls.Add(Me.lblLogData_Title)
        Me.grpJoken.Controls.Add(Me.pnlLogData)
        Me.grpJoken.Controls.Add(Me.lblSrsrchTop)
        Me.grpJoken.Controls.Add(Me.btnJokenInit)
        Me.grpJoken.Controls.Add(Me.btnSearch)
        Me.grpJoken.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpJoken.Name = "grpJoken"
        Me.grpJoken.Size = New System.Drawing.Size(900, 138)
        Me.grpJoken.TabIndex = 1
        Me.grpJoken.TabStop = False
        Me.grpJoken.Text = "検索条件"
        '
        'lblDenYmd_Title
        '
        Me.lblDenYmd_Title.Location = New System.Drawing.Point(10, 20)
        Me.lblDenYmd_Title.Name = "lblDenYmd_Title"
        Me.lblDenYmd_Title.Size = New System.Drawing.Size(80, 22)
        Me.lblDenYmd_Title.Text = "発注日"
        Me.lblDenYmd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDenYmd_Fr
        '
        Me.txtDenYmd_Fr.Location = New System.Drawing.Point(95, 20)
        Me.txtDenYmd_Fr.Name = "txtDenYmd_Fr"
        Me.txtDenYmd_Fr.Size = New System.Drawing.Size(100, 22)
        Me.txtDenYmd_Fr.TabIndex = 0
        '
        'lblDenYmd_Kara
        '
        Me.lblDenYmd_Kara.Location = New System.Drawing.Point(197, 20)
        Me.lblDenYmd_Kara.Name = "lblDenYmd_Kara"
        Me.lblDenYmd_Kara.Size = New System.Drawing.Size(22, 22)
        Me.lblDenYmd_Kara.Text = "～"
        Me.lblDenYmd_Kara.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDenYmd_To
        '
        Me.txtDenYmd_To.Location = New System.Drawing.Point(221, 20)
        Me.txtDenYmd_To.Name = "txtDenYmd_To"
        Me.txtDenYmd_To.Size = New System.Drawing.Size(100, 22)
        Me.txtDenYmd_To.TabIndex = 1
        '
        'lblDenNo_Title
        '
        Me.lblDenNo_Title.Location = New System.Drawing.Point(345, 20)
        Me.lblDenNo_Title.Name = "lblDenNo_Title"
        Me.lblDenNo_Title.Size = New System.Drawing.Size(80, 22)
        Me.lblDenNo_Title.Text = "発注No"
        Me.lblDenNo_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDenNo_Fr
        '
        Me.txtDenNo_Fr.Location = New System.Drawing.Point(430, 20)
        Me.txtDenNo_Fr.MaxLength = 9
        Me.txtDenNo_Fr.Name = "txtDenNo_Fr"
        Me.txtDenNo_Fr.Size = New System.Drawing.Size(90, 22)
        Me.txtDenNo_Fr.TabIndex = 2
        '
        'lblDenNo_Kara
        '
        Me.lblDenNo_Kara.Location = New System.Drawing.Point(522, 20)
        Me.lblDenNo_Kara.Name = "lblDenNo_Kara"
        Me.lblDenNo_Kara.Size = New System.Drawing.Size(22, 22)
        Me.lblDenNo_Kara.Text = "～"
        Me.lblDenNo_Kara.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDenNo_To
        '
        Me.txtDenNo_To.Location = New System.Drawing.Point(546, 20)
        Me.txtDenNo_To.MaxLength = 9
        Me.txtDenNo_To.Name = "txtDenNo_To"
        Me.txtDenNo_To.Size = New System.Drawing.Size(90, 22)
        Me.txtDenNo_To.TabIndex = 3
        '
        'lblSirskCd_Title
        '
        Me.lblSirskCd_Title.Location = New System.Drawing.Point(10, 48)
        Me.lblSirskCd_Title.Name = "lblSirskCd_Title"
        Me.lblSirskCd_Title.Size = New System.Drawing.Size(80, 22)
        Me.lblSirskCd_Title.Text = "仕入先"
        Me.lblSirskCd_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSirskCd_Fr
        '
        Me.txtSirskCd_Fr.Location = New System.Drawing.Point(95, 48)
        Me.txtSirskCd_Fr.MaxLength = 14
        Me.txtSirskCd_Fr.Name = "txtSirskCd_Fr"
        Me.txtSirskCd_Fr.Size = New System.Drawing.Size(100, 22)
        Me.txtSirskCd_Fr.TabIndex = 4
        '
        'lblSirskCd_Kara
        '
        Me.lblSirskCd_Kara.Location = New System.Drawing.Point(197, 48)
        Me.lblSirskCd_Kara.Name = "lblSirskCd_Kara"
        Me.lblSirskCd_Kara.Size = New System.Drawing.Size(22, 22)
        Me.lblSirskCd_Kara.Text = "～"
        Me.lblSirskCd_Kara.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSirskCd_To
        '
        Me.txtSirskCd_To.Location = New System.Drawing.Point(221, 48)
        Me.txtSirskCd_To.MaxLength = 14
        Me.txtSirskCd_To.Name = "txtSirskCd_To"
        Me.txtSirskCd_To.Size = New System.Drawing.Size(100, 22)
        Me.txtSirskCd_To.TabIndex = 5
        '
        'lblHtuState_Title
        '
        Me.lblHtuState_Title.Location = New System.Drawing.Point(345, 48)
        Me.lblHtuState_Title.Name = "lblHtuState_Title"
        Me.lblHtuState_Title.Size = New System.Drawing.Size(80, 22)
        Me.lblHtuState_Title.Text = "状態"
        Me.lblHtuState_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlHtuState
        '
        Me.pnlHtuState.Controls.Add(Me.chkHtuState_Mi)
        Me.pnlHtuState.Controls.Add(Me.chkHtuState_Htu)
        Me.pnlHtuState.Controls.Add(Me.chkHtuState_Sit)
        Me.pnlHtuState.Location = New System.Drawing.Point(430, 48)
        Me.pnlHtuState.Name = "pnlHtuState"
        Me.pnlHtuState.Size = New System.Drawing.Size(230, 22)
        Me.pnlHtuState.TabIndex = 6
        '
        'chkHtuState_Mi
        '
        Me.chkHtuState_Mi.Location = New System.Drawing.Point(0, 0)
        Me.chkHtuState_Mi.Name = "chkHtuState_Mi"
        Me.chkHtuState_Mi.Size = New System.Drawing.Size(72, 22)
        Me.chkHtuState_Mi.TabIndex = 0
        Me.chkHtuState_Mi.Text = "発注未"
        '
        'chkHtuState_Htu
        '
        Me.chkHtuState_Htu.Location = New System.Drawing.Point(74, 0)
        Me.chkHtuState_Htu.Name = "chkHtuState_Htu"
        Me.chkHtuState_Htu.Size = New System.Drawing.Size(72, 22)
        Me.chkHtuState_Htu.TabIndex = 1
        Me.chkHtuState_Htu.Text = "発注済"
        '
        'chkHtuState_Sit
        '
        Me.chkHtuState_Sit.Location = New System.Drawing.Point(148, 0)
        Me.chkHtuState_Sit.Name = "chkHtuState_Sit"
        Me.chkHtuState_Sit.Size = New System.Drawing.Size(72, 22)
        Me.chkHtuState_Sit.TabIndex = 2
        Me.chkHtuState_Sit.Text = "取消"
        '
        'lblNyuuka_Title
        '
        Me.lblNyuuka_Title.Location = New System.Drawing.Point(10, 76)
        Me.lblNyuuka_Title.Name = "lblNyuuka_Title"
        Me.lblNyuuka_Title.Size = New System.Drawing.Size(80, 22)
        Me.lblNyuuka_Title.Text = "入荷"
        Me.lblNyuuka_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlNyuuka
        '
        Me.pnlNyuuka.Controls.Add(Me.radNyuuka_Mi)
        Me.pnlNyuuka.Controls.Add(Me.radNyuuka_All)
        Me.pnlNyuuka.Location = New System.Drawing.Point(95, 76)
        Me.pnlNyuuka.Name = "pnlNyuuka"
        Me.pnlNyuuka.Size = New System.Drawing.Size(226, 22)
        Me.pnlNyuuka.TabIndex = 7
        '
        'radNyuuka_Mi
        '
        Me.radNyuuka_Mi.Location = New System.Drawing.Point(0, 0)
        Me.radNyuuka_Mi.Name = "radNyuuka_Mi"
        Me.radNyuuka_Mi.Size = New System.Drawing.Size(96, 22)
        Me.radNyuuka_Mi.TabIndex = 0
        Me.radNyuuka_Mi.Text = "未入荷のみ"
        '
        'radNyuuka_All
        '
        Me.radNyuuka_All.Location = New System.Drawing.Point(98, 0)
        Me.radNyuuka_All.Name = "radNyuuka_All"
        Me.radNyuuka_All.Size = New System.Drawing.Size(60, 22)
        Me.radNyuuka_All.TabIndex = 1
        Me.radNyuuka_All.Text = "全て"
        '
        '
        '
        'lblLogData_Title
        '
        Me.lblLogData_Title.Location = New System.Drawing.Point(345, 76)
        Me.lblLogData_Title.Name = "lblLogData_Title"
        Me.lblLogData_Title.Size = New System.Drawing.Size(80, 22)
        Me.lblLogData_Title.Text = "履歴"
        Me.lblLogData_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlLogData
        '
        Me.pnlLogData.Controls.Add(Me.radLogData_Include)
        Me.pnlLogData.Controls.Add(Me.radLogData_Declude)
        Me.pnlLogData.Location = New System.Drawing.Point(430, 76)
        Me.pnlLogData.Name = "pnlLogData"
        Me.pnlLogData.Size = New System.Drawing.Size(226, 22)
        Me.pnlLogData.TabIndex = 8
        '
        'radLogData_Include
        '
        Me.radLogData_Include.Location = New System.Drawing.Point(0, 0)
        Me.radLogData_Include.Name = "radLogData_Include"
        Me.radLogData_Include.Size = New System.Drawing.Size(72, 22)
        Me.radLogData_Include.TabIndex = 0
        Me.radLogData_Include.Text = "含む"
        '
        'radLogData_Declude
        '
        Me.radLogData_Declude.Location = New System.Drawing.Point(74, 0)
        Me.radLogData_Declude.Name = "radLogData_Declude"
        Me.radLogData_Declude.Size = New System.Drawing.Size(90, 22)
        Me.radLogData_Declude.TabIndex = 1
        Me.radLogData_Declude.Text = "含まない"
        '
        'lblSrsrchTop
        '
        Me.lblSrsrchTop.Location = New System.Drawing.Point(10, 106)
        Me.lblSrsrchTop.Name = "lblSrsrchTop"
        Me.lblSrsrchTop.Size = New System.Drawing.Size(220, 22)
        Me.lblSrsrchTop.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnJokenInit
        '
        Me.btnJokenInit.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnJokenInit.Location = New System.Drawing.Point(682, 102)
        Me.btnJokenInit.Name = "btnJokenInit"
        Me.btnJokenInit.Size = New System.Drawing.Size(100, 27)
        Me.btnJokenInit.TabIndex = 9
        Me.btnJokenInit.Text = "条件クリア"
        Me.btnJokenInit.UseVisualStyleBackColor = False
        '
        'btnSearch
        '
        Me.btnSearch.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.btnSearch.Location = New System.Drawing.Point(788, 102)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(100, 27)
        Me.btnSearch.TabIndex = 10
        Me.btnSearch.Text = "検索(F1)"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'grpKekka
        '
        Me.grpKekka.Controls.Add(Me.spd1)
        Me.grpKekka.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpKekka.Name = "grpKekka"
        Me.grpKekka.TabIndex = 2
        Me.grpKekka.TabStop = False
        Me.grpKekka.Text = "検索結果"
        '
        'spd1
        '
        Me.spd1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spd1.Name = "spd1"
        Me.spd1.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spd1_Main})
        Me.spd1.TabIndex = 0
        '
        'spd1_Main
        '
        Me.spd1_Main.SheetName = "Main"
        '
        'tlpFoot
        '
        Me.tlpFoot.ColumnCount = 6
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
        Me.tlpFoot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 124.0!))
        Me.tlpFoot.Controls.Add(Me.btnAll, 0, 0)
        Me.tlpFoot.Controls.Add(Me.btnNone, 1, 0)
        Me.tlpFoot.Controls.Add(Me.btnDenpyo, 2, 0)
        Me.tlpFoot.Controls.Add(Me.btnSelect, 4, 0)
        Me.tlpFoot.Controls.Add(Me.btnCancel, 5, 0)
        Me.tlpFoot.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tlpFoot.Name = "tlpFoot"
        Me.tlpFoot.RowCount = 1
        Me.tlpFoot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFoot.Size = New System.Drawing.Size(900, 36)
        Me.tlpFoot.TabIndex = 3
        '
        'btnAll
        '
        Me.btnAll.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAll.Name = "btnAll"
        Me.btnAll.Size = New System.Drawing.Size(117, 27)
        Me.btnAll.TabIndex = 0
        Me.btnAll.Text = "全選択(Alt+A)"
        Me.btnAll.UseVisualStyleBackColor = False
        '
        'btnNone
        '
        Me.btnNone.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnNone.Name = "btnNone"
        Me.btnNone.Size = New System.Drawing.Size(117, 27)
        Me.btnNone.TabIndex = 1
        Me.btnNone.Text = "全解除(Alt+C)"
        Me.btnNone.UseVisualStyleBackColor = False
        '
        'btnDenpyo
        '
        Me.btnDenpyo.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnDenpyo.Name = "btnDenpyo"
        Me.btnDenpyo.Size = New System.Drawing.Size(117, 27)
        Me.btnDenpyo.TabIndex = 2
        Me.btnDenpyo.Text = "伝票表示(F6)"
        Me.btnDenpyo.UseVisualStyleBackColor = False
        '
        'btnSelect
        '
        Me.btnSelect.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(117, 27)
        Me.btnSelect.TabIndex = 3
        Me.btnSelect.Text = "選択(F5)"
        Me.btnSelect.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(117, 27)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "キャンセル(Esc)"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'FRM_FK03_HTU
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 600)
        Me.Controls.Add(Me.grpKekka)
        Me.Controls.Add(Me.tlpFoot)
        Me.Controls.Add(Me.grpJoken)
        Me.Controls.Add(Me.pnlTitle)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(700, 400)
        Me.Name = "FRM_FK03_HTU"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "発注伝票検索"
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlHtuState.ResumeLayout(False)
        Me.pnlNyuuka.ResumeLayout(False)
        Me.pnlLogData.ResumeLayout(False)
        Me.grpJoken.ResumeLayout(False)
        CType(Me.spd1_Main, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spd1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpKekka.ResumeLayout(False)
        Me.tlpFoot.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents grpJoken As System.Windows.Forms.GroupBox
    Friend WithEvents lblDenYmd_Title As System.Windows.Forms.Label
    Friend WithEvents txtDenYmd_Fr As MiteRio.Ctl_GcColorDate
    Friend WithEvents lblDenYmd_Kara As System.Windows.Forms.Label
    Friend WithEvents txtDenYmd_To As MiteRio.Ctl_GcColorDate
    Friend WithEvents lblDenNo_Title As System.Windows.Forms.Label
    Friend WithEvents txtDenNo_Fr As MiteRio.Ctl_GcColorText
    Friend WithEvents lblDenNo_Kara As System.Windows.Forms.Label
    Friend WithEvents txtDenNo_To As MiteRio.Ctl_GcColorText
    Friend WithEvents lblSirskCd_Title As System.Windows.Forms.Label
    Friend WithEvents txtSirskCd_Fr As MiteRio.Ctl_GcColorText
    Friend WithEvents lblSirskCd_Kara As System.Windows.Forms.Label
    Friend WithEvents txtSirskCd_To As MiteRio.Ctl_GcColorText
    Friend WithEvents lblHtuState_Title As System.Windows.Forms.Label
    Friend WithEvents pnlHtuState As System.Windows.Forms.Panel
    Friend WithEvents chkHtuState_Mi As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkHtuState_Htu As MiteRio.Ctl_ColorCheck
    Friend WithEvents chkHtuState_Sit As MiteRio.Ctl_ColorCheck
    Friend WithEvents lblNyuuka_Title As System.Windows.Forms.Label
    Friend WithEvents pnlNyuuka As System.Windows.Forms.Panel
    Friend WithEvents radNyuuka_Mi As MiteRio.Ctl_ColorRadio
    Friend WithEvents radNyuuka_All As MiteRio.Ctl_ColorRadio
    Friend WithEvents lblLogData_Title As System.Windows.Forms.Label
    Friend WithEvents pnlLogData As System.Windows.Forms.Panel
    Friend WithEvents radLogData_Include As MiteRio.Ctl_ColorRadio
    Friend WithEvents radLogData_Declude As MiteRio.Ctl_ColorRadio
    Friend WithEvents lblSrsrchTop As System.Windows.Forms.Label
    Friend WithEvents btnJokenInit As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents grpKekka As System.Windows.Forms.GroupBox
    Friend WithEvents spd1 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spd1_Main As FarPoint.Win.Spread.SheetView
    Friend WithEvents tlpFoot As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnAll As System.Windows.Forms.Button
    Friend WithEvents btnNone As System.Windows.Forms.Button
    Friend WithEvents btnDenpyo As System.Windows.Forms.Button
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
