<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LotLedgerForm
    Inherits MiteRio.FRM_COM01_001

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
        Dim CellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LotLedgerForm))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblMillNo_Hd = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblDenkuRm_Hd = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblSoukoRm = New System.Windows.Forms.Label()
        Me.txtSoukoCd = New MiteRio.Ctl_GcCdBox(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblSoukoRm_Hd = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblSirYmd_Hd = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblGenTnkJur_Hd = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.lblGenTnkSur_Hd = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.lblSirKin_Hd = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.lblGTankaKbn_Hd = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lblSirTanka_Hd = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lblSirJur_Hd = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lblSirInsu_Hd = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblSunpou_4_Hd = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblSunpou_3_Hd = New System.Windows.Forms.Label()
        Me.lblSunpou3Title = New System.Windows.Forms.Label()
        Me.lblSunpou_2_Hd = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblSunpou_1_Hd = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblSirskRm_Hd = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblHinRm_Hd = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblLotRenban = New System.Windows.Forms.Label()
        Me.txtLotNo = New MiteRio.Ctl_GcColorText(Me.components)
        Me.btnSyosai = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.chkPreview = New MiteRio.Ctl_ColorCheck()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ViewerControl1 = New AdvanceSoftware.VBReport.ViewerControl()
        Me.spdMain = New FarPoint.Win.Spread.FpSpread()
        Me.spdMain_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.XlsxReport1 = New AdvanceSoftware.VBReport.CellReport(Me.components)
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.pnlFoot.SuspendLayout
        Me.pnlTitle.SuspendLayout
        Me.pnl1.SuspendLayout
        Me.Panel1.SuspendLayout
        CType(Me.txtSoukoCd,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.txtLotNo,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.spdMain,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.spdMain_Sheet1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'pnlFoot
        '
        Me.pnlFoot.Location = New System.Drawing.Point(0, 672)
        Me.pnlFoot.Size = New System.Drawing.Size(1260, 42)
        '
        'btnF5
        '
        Me.btnF5.Text = ""
        '
        'btnF6
        '
        Me.btnF6.Text = ""
        '
        'btnF7
        '
        Me.btnF7.Text = ""
        '
        'btnF11
        '
        Me.btnF11.Text = "エクセル"
        '
        'btnF8
        '
        Me.btnF8.Text = ""
        '
        'btnF10
        '
        Me.btnF10.Text = "印刷"
        '
        'btnF9
        '
        Me.btnF9.Text = ""
        '
        'pnlTitle
        '
        Me.pnlTitle.Size = New System.Drawing.Size(1260, 34)
        '
        'lblFrmTitle
        '
        Me.lblFrmTitle.Text = "LOT台帳"
        '
        'pnl1
        '
        Me.pnl1.Controls.Add(Me.spdMain)
        Me.pnl1.Controls.Add(Me.Panel1)
        Me.pnl1.Controls.Add(Me.ViewerControl1)
        Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl1.Location = New System.Drawing.Point(0, 34)
        Me.pnl1.Size = New System.Drawing.Size(1260, 638)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblMillNo_Hd)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.lblDenkuRm_Hd)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.lblSoukoRm)
        Me.Panel1.Controls.Add(Me.txtSoukoCd)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.lblSoukoRm_Hd)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.lblSirYmd_Hd)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.lblGenTnkJur_Hd)
        Me.Panel1.Controls.Add(Me.Label29)
        Me.Panel1.Controls.Add(Me.lblGenTnkSur_Hd)
        Me.Panel1.Controls.Add(Me.Label27)
        Me.Panel1.Controls.Add(Me.lblSirKin_Hd)
        Me.Panel1.Controls.Add(Me.Label25)
        Me.Panel1.Controls.Add(Me.lblGTankaKbn_Hd)
        Me.Panel1.Controls.Add(Me.Label23)
        Me.Panel1.Controls.Add(Me.lblSirTanka_Hd)
        Me.Panel1.Controls.Add(Me.Label21)
        Me.Panel1.Controls.Add(Me.lblSirJur_Hd)
        Me.Panel1.Controls.Add(Me.Label19)
        Me.Panel1.Controls.Add(Me.lblSirInsu_Hd)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.lblSunpou_4_Hd)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.lblSunpou_3_Hd)
        Me.Panel1.Controls.Add(Me.lblSunpou3Title)
        Me.Panel1.Controls.Add(Me.lblSunpou_2_Hd)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.lblSunpou_1_Hd)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.lblSirskRm_Hd)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.lblHinRm_Hd)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.lblLotRenban)
        Me.Panel1.Controls.Add(Me.txtLotNo)
        Me.Panel1.Controls.Add(Me.btnSyosai)
        Me.Panel1.Controls.Add(Me.btnSearch)
        Me.Panel1.Controls.Add(Me.chkPreview)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1256, 160)
        Me.Panel1.TabIndex = 0
        '
        'lblMillNo_Hd
        '
        Me.lblMillNo_Hd.BackColor = System.Drawing.Color.White
        Me.lblMillNo_Hd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMillNo_Hd.Location = New System.Drawing.Point(649, 55)
        Me.lblMillNo_Hd.Name = "lblMillNo_Hd"
        Me.lblMillNo_Hd.Size = New System.Drawing.Size(163, 19)
        Me.lblMillNo_Hd.TabIndex = 56
        Me.lblMillNo_Hd.Text = "ＫＫＫＫＱ"
        Me.lblMillNo_Hd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Location = New System.Drawing.Point(573, 55)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 19)
        Me.Label7.TabIndex = 55
        Me.Label7.Text = "ﾐﾙｼｰﾄNo"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDenkuRm_Hd
        '
        Me.lblDenkuRm_Hd.BackColor = System.Drawing.Color.White
        Me.lblDenkuRm_Hd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDenkuRm_Hd.Location = New System.Drawing.Point(471, 73)
        Me.lblDenkuRm_Hd.Name = "lblDenkuRm_Hd"
        Me.lblDenkuRm_Hd.Size = New System.Drawing.Size(103, 19)
        Me.lblDenkuRm_Hd.TabIndex = 54
        Me.lblDenkuRm_Hd.Text = "9999/99/99"
        Me.lblDenkuRm_Hd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Location = New System.Drawing.Point(369, 73)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(103, 19)
        Me.Label5.TabIndex = 53
        Me.Label5.Text = "伝区"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSoukoRm
        '
        Me.lblSoukoRm.AutoSize = true
        Me.lblSoukoRm.Location = New System.Drawing.Point(528, 28)
        Me.lblSoukoRm.Name = "lblSoukoRm"
        Me.lblSoukoRm.Size = New System.Drawing.Size(63, 13)
        Me.lblSoukoRm.TabIndex = 52
        Me.lblSoukoRm.Text = "倉庫略名"
        '
        'txtSoukoCd
        '
        Me.txtSoukoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSoukoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSoukoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSoukoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSoukoCd.Format = "Aa9#"
        Me.txtSoukoCd.HighlightText = true
        Me.txtSoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSoukoCd.Location = New System.Drawing.Point(471, 25)
        Me.txtSoukoCd.MaxLength = 4
        Me.txtSoukoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSoukoCd.Name = "txtSoukoCd"
        Me.txtSoukoCd.orgInvalidCdClear = true
        Me.txtSoukoCd.orgLabelNm1 = Nothing
        Me.txtSoukoCd.orgLabelNm2 = Nothing
        Me.txtSoukoCd.orgLabelRm = Me.lblSoukoRm
        Me.txtSoukoCd.orgNeedHinKouseihinFl = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtSoukoCd.orgNeedHinKouseihinFlLock = MiteRio.FK02.FK02Hin_KanseihinParam.All
        Me.txtSoukoCd.orgNeedHinLotFl = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtSoukoCd.orgNeedHinLotLock = MiteRio.FK02.FK02Hin_LotFlParam.All
        Me.txtSoukoCd.orgNeedKeyDownSansyo = true
        Me.txtSoukoCd.orgNeedValidCheck = true
        Me.txtSoukoCd.orgNeedZaikoYou = false
        Me.txtSoukoCd.orgSiyoFlg = MiteRio.FK02.FK02Siyokbn.SiyoAll
        Me.txtSoukoCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Souko
        Me.txtSoukoCd.Size = New System.Drawing.Size(55, 19)
        Me.txtSoukoCd.TabIndex = 1
        Me.txtSoukoCd.Text = "1234"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.Label2.Location = New System.Drawing.Point(369, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(103, 19)
        Me.Label2.TabIndex = 50
        Me.Label2.Text = "倉庫"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSoukoRm_Hd
        '
        Me.lblSoukoRm_Hd.BackColor = System.Drawing.Color.White
        Me.lblSoukoRm_Hd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSoukoRm_Hd.Location = New System.Drawing.Point(675, 73)
        Me.lblSoukoRm_Hd.Name = "lblSoukoRm_Hd"
        Me.lblSoukoRm_Hd.Size = New System.Drawing.Size(137, 19)
        Me.lblSoukoRm_Hd.TabIndex = 49
        Me.lblSoukoRm_Hd.Text = "ＫＫＫＫＱ"
        Me.lblSoukoRm_Hd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label12.Location = New System.Drawing.Point(573, 73)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(103, 19)
        Me.Label12.TabIndex = 48
        Me.Label12.Text = "倉庫"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSirYmd_Hd
        '
        Me.lblSirYmd_Hd.BackColor = System.Drawing.Color.White
        Me.lblSirYmd_Hd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSirYmd_Hd.Location = New System.Drawing.Point(471, 55)
        Me.lblSirYmd_Hd.Name = "lblSirYmd_Hd"
        Me.lblSirYmd_Hd.Size = New System.Drawing.Size(103, 19)
        Me.lblSirYmd_Hd.TabIndex = 47
        Me.lblSirYmd_Hd.Text = "9999/99/99"
        Me.lblSirYmd_Hd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Location = New System.Drawing.Point(369, 55)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(103, 19)
        Me.Label9.TabIndex = 46
        Me.Label9.Text = "仕入日"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGenTnkJur_Hd
        '
        Me.lblGenTnkJur_Hd.BackColor = System.Drawing.Color.White
        Me.lblGenTnkJur_Hd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGenTnkJur_Hd.Location = New System.Drawing.Point(913, 109)
        Me.lblGenTnkJur_Hd.Name = "lblGenTnkJur_Hd"
        Me.lblGenTnkJur_Hd.Size = New System.Drawing.Size(103, 19)
        Me.lblGenTnkJur_Hd.TabIndex = 45
        Me.lblGenTnkJur_Hd.Text = "999,999.9999"
        Me.lblGenTnkJur_Hd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.Label29.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label29.Location = New System.Drawing.Point(913, 91)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(103, 19)
        Me.Label29.TabIndex = 44
        Me.Label29.Text = "原単価(重量)"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGenTnkSur_Hd
        '
        Me.lblGenTnkSur_Hd.BackColor = System.Drawing.Color.White
        Me.lblGenTnkSur_Hd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGenTnkSur_Hd.Location = New System.Drawing.Point(811, 109)
        Me.lblGenTnkSur_Hd.Name = "lblGenTnkSur_Hd"
        Me.lblGenTnkSur_Hd.Size = New System.Drawing.Size(103, 19)
        Me.lblGenTnkSur_Hd.TabIndex = 43
        Me.lblGenTnkSur_Hd.Text = "999,999.9999"
        Me.lblGenTnkSur_Hd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.Label27.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label27.Location = New System.Drawing.Point(811, 91)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(103, 19)
        Me.Label27.TabIndex = 42
        Me.Label27.Text = "原単価(員数)"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSirKin_Hd
        '
        Me.lblSirKin_Hd.BackColor = System.Drawing.Color.White
        Me.lblSirKin_Hd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSirKin_Hd.Location = New System.Drawing.Point(709, 109)
        Me.lblSirKin_Hd.Name = "lblSirKin_Hd"
        Me.lblSirKin_Hd.Size = New System.Drawing.Size(103, 19)
        Me.lblSirKin_Hd.TabIndex = 41
        Me.lblSirKin_Hd.Text = "999,999.9999"
        Me.lblSirKin_Hd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.Label25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label25.Location = New System.Drawing.Point(709, 91)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(103, 19)
        Me.Label25.TabIndex = 40
        Me.Label25.Text = "仕入金額"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGTankaKbn_Hd
        '
        Me.lblGTankaKbn_Hd.BackColor = System.Drawing.Color.White
        Me.lblGTankaKbn_Hd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGTankaKbn_Hd.Location = New System.Drawing.Point(675, 109)
        Me.lblGTankaKbn_Hd.Name = "lblGTankaKbn_Hd"
        Me.lblGTankaKbn_Hd.Size = New System.Drawing.Size(35, 19)
        Me.lblGTankaKbn_Hd.TabIndex = 39
        Me.lblGTankaKbn_Hd.Text = "X"
        Me.lblGTankaKbn_Hd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.Label23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label23.Location = New System.Drawing.Point(675, 91)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(35, 19)
        Me.Label23.TabIndex = 38
        Me.Label23.Text = "原"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSirTanka_Hd
        '
        Me.lblSirTanka_Hd.BackColor = System.Drawing.Color.White
        Me.lblSirTanka_Hd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSirTanka_Hd.Location = New System.Drawing.Point(573, 109)
        Me.lblSirTanka_Hd.Name = "lblSirTanka_Hd"
        Me.lblSirTanka_Hd.Size = New System.Drawing.Size(103, 19)
        Me.lblSirTanka_Hd.TabIndex = 37
        Me.lblSirTanka_Hd.Text = "999,999.9999"
        Me.lblSirTanka_Hd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label21.Location = New System.Drawing.Point(573, 91)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(103, 19)
        Me.Label21.TabIndex = 36
        Me.Label21.Text = "仕入単価"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSirJur_Hd
        '
        Me.lblSirJur_Hd.BackColor = System.Drawing.Color.White
        Me.lblSirJur_Hd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSirJur_Hd.Location = New System.Drawing.Point(471, 109)
        Me.lblSirJur_Hd.Name = "lblSirJur_Hd"
        Me.lblSirJur_Hd.Size = New System.Drawing.Size(103, 19)
        Me.lblSirJur_Hd.TabIndex = 35
        Me.lblSirJur_Hd.Text = "999,999.9999"
        Me.lblSirJur_Hd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label19.Location = New System.Drawing.Point(471, 91)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(103, 19)
        Me.Label19.TabIndex = 34
        Me.Label19.Text = "仕入重量"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSirInsu_Hd
        '
        Me.lblSirInsu_Hd.BackColor = System.Drawing.Color.White
        Me.lblSirInsu_Hd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSirInsu_Hd.Location = New System.Drawing.Point(369, 109)
        Me.lblSirInsu_Hd.Name = "lblSirInsu_Hd"
        Me.lblSirInsu_Hd.Size = New System.Drawing.Size(103, 19)
        Me.lblSirInsu_Hd.TabIndex = 33
        Me.lblSirInsu_Hd.Text = "999,999.9999"
        Me.lblSirInsu_Hd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label17.Location = New System.Drawing.Point(369, 91)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(103, 19)
        Me.Label17.TabIndex = 32
        Me.Label17.Text = "仕入員数"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSunpou_4_Hd
        '
        Me.lblSunpou_4_Hd.BackColor = System.Drawing.Color.White
        Me.lblSunpou_4_Hd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSunpou_4_Hd.Location = New System.Drawing.Point(286, 109)
        Me.lblSunpou_4_Hd.Name = "lblSunpou_4_Hd"
        Me.lblSunpou_4_Hd.Size = New System.Drawing.Size(84, 19)
        Me.lblSunpou_4_Hd.TabIndex = 31
        Me.lblSunpou_4_Hd.Text = "999,999.99"
        Me.lblSunpou_4_Hd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label15.Location = New System.Drawing.Point(286, 91)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(84, 19)
        Me.Label15.TabIndex = 30
        Me.Label15.Text = "長さ"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSunpou_3_Hd
        '
        Me.lblSunpou_3_Hd.BackColor = System.Drawing.Color.White
        Me.lblSunpou_3_Hd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSunpou_3_Hd.Location = New System.Drawing.Point(203, 109)
        Me.lblSunpou_3_Hd.Name = "lblSunpou_3_Hd"
        Me.lblSunpou_3_Hd.Size = New System.Drawing.Size(84, 19)
        Me.lblSunpou_3_Hd.TabIndex = 29
        Me.lblSunpou_3_Hd.Text = "999,999.99"
        Me.lblSunpou_3_Hd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSunpou3Title
        '
        Me.lblSunpou3Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.lblSunpou3Title.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSunpou3Title.Location = New System.Drawing.Point(203, 91)
        Me.lblSunpou3Title.Name = "lblSunpou3Title"
        Me.lblSunpou3Title.Size = New System.Drawing.Size(84, 19)
        Me.lblSunpou3Title.TabIndex = 28
        Me.lblSunpou3Title.Text = "寸法３"
        Me.lblSunpou3Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSunpou_2_Hd
        '
        Me.lblSunpou_2_Hd.BackColor = System.Drawing.Color.White
        Me.lblSunpou_2_Hd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSunpou_2_Hd.Location = New System.Drawing.Point(120, 109)
        Me.lblSunpou_2_Hd.Name = "lblSunpou_2_Hd"
        Me.lblSunpou_2_Hd.Size = New System.Drawing.Size(84, 19)
        Me.lblSunpou_2_Hd.TabIndex = 27
        Me.lblSunpou_2_Hd.Text = "999,999.99"
        Me.lblSunpou_2_Hd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.Location = New System.Drawing.Point(120, 91)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(84, 19)
        Me.Label11.TabIndex = 26
        Me.Label11.Text = "寸法２"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSunpou_1_Hd
        '
        Me.lblSunpou_1_Hd.BackColor = System.Drawing.Color.White
        Me.lblSunpou_1_Hd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSunpou_1_Hd.Location = New System.Drawing.Point(37, 109)
        Me.lblSunpou_1_Hd.Name = "lblSunpou_1_Hd"
        Me.lblSunpou_1_Hd.Size = New System.Drawing.Size(84, 19)
        Me.lblSunpou_1_Hd.TabIndex = 25
        Me.lblSunpou_1_Hd.Text = "999,999.99"
        Me.lblSunpou_1_Hd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Location = New System.Drawing.Point(37, 91)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(84, 19)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "寸法１"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSirskRm_Hd
        '
        Me.lblSirskRm_Hd.BackColor = System.Drawing.Color.White
        Me.lblSirskRm_Hd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSirskRm_Hd.Location = New System.Drawing.Point(120, 73)
        Me.lblSirskRm_Hd.Name = "lblSirskRm_Hd"
        Me.lblSirskRm_Hd.Size = New System.Drawing.Size(250, 19)
        Me.lblSirskRm_Hd.TabIndex = 23
        Me.lblSirskRm_Hd.Text = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.lblSirskRm_Hd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Location = New System.Drawing.Point(37, 73)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(84, 19)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "仕入先"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinRm_Hd
        '
        Me.lblHinRm_Hd.BackColor = System.Drawing.Color.White
        Me.lblHinRm_Hd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHinRm_Hd.Location = New System.Drawing.Point(120, 55)
        Me.lblHinRm_Hd.Name = "lblHinRm_Hd"
        Me.lblHinRm_Hd.Size = New System.Drawing.Size(250, 19)
        Me.lblHinRm_Hd.TabIndex = 21
        Me.lblHinRm_Hd.Text = "ＫＫＫＫＫＫＫＫＫＱ"
        Me.lblHinRm_Hd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(37, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(84, 19)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "商品"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLotRenban
        '
        Me.lblLotRenban.AutoSize = true
        Me.lblLotRenban.Location = New System.Drawing.Point(231, 28)
        Me.lblLotRenban.Name = "lblLotRenban"
        Me.lblLotRenban.Size = New System.Drawing.Size(98, 13)
        Me.lblLotRenban.TabIndex = 19
        Me.lblLotRenban.Text = "1234567980123"
        '
        'txtLotNo
        '
        Me.txtLotNo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtLotNo.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtLotNo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtLotNo.DropDown.AllowDrop = false
        Me.txtLotNo.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtLotNo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtLotNo.HighlightText = true
        Me.txtLotNo.Location = New System.Drawing.Point(120, 25)
        Me.txtLotNo.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtLotNo.Name = "txtLotNo"
        Me.GcShortcut1.SetShortcuts(Me.txtLotNo, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.F2}, New Object() {Me.txtLotNo}, New String() {"ShortcutClear"}))
        Me.txtLotNo.Size = New System.Drawing.Size(105, 19)
        Me.txtLotNo.TabIndex = 0
        Me.txtLotNo.Text = "123456789012"
        '
        'btnSyosai
        '
        Me.btnSyosai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer))
        Me.btnSyosai.ForeColor = System.Drawing.Color.White
        Me.btnSyosai.Location = New System.Drawing.Point(1143, 101)
        Me.btnSyosai.Name = "btnSyosai"
        Me.btnSyosai.Size = New System.Drawing.Size(100, 27)
        Me.btnSyosai.TabIndex = 4
        Me.btnSyosai.Text = "詳細設定(&S)"
        Me.btnSyosai.UseVisualStyleBackColor = false
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer))
        Me.btnSearch.ForeColor = System.Drawing.Color.White
        Me.btnSearch.Location = New System.Drawing.Point(1037, 101)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(100, 27)
        Me.btnSearch.TabIndex = 3
        Me.btnSearch.Text = "集計(F1)"
        Me.btnSearch.UseVisualStyleBackColor = false
        '
        'chkPreview
        '
        Me.chkPreview.AutoSize = true
        Me.chkPreview.Location = New System.Drawing.Point(37, 136)
        Me.chkPreview.Name = "chkPreview"
        Me.chkPreview.Size = New System.Drawing.Size(152, 17)
        Me.chkPreview.TabIndex = 2
        Me.chkPreview.Text = "印刷プレビューあり"
        Me.chkPreview.UseVisualStyleBackColor = true
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.Label4.Location = New System.Drawing.Point(37, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(84, 19)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "LOTNo"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(12, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "検索条件"
        '
        'ViewerControl1
        '
        Me.ViewerControl1.Enabled = false
        Me.ViewerControl1.Location = New System.Drawing.Point(32734, 7619)
        Me.ViewerControl1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ViewerControl1.MinimumSize = New System.Drawing.Size(414560, 2346)
        Me.ViewerControl1.Name = "ViewerControl1"
        Me.ViewerControl1.ShowNextButton = false
        Me.ViewerControl1.ShowPrevButton = false
        Me.ViewerControl1.ShowPrintButton = false
        Me.ViewerControl1.ShowReportFrame = AdvanceSoftware.VBReport.ReportFrame.None
        Me.ViewerControl1.ShowZoomButton = false
        Me.ViewerControl1.Size = New System.Drawing.Size(65535, 16233)
        Me.ViewerControl1.TabIndex = 20
        Me.ViewerControl1.Visible = false
        '
        'spdMain
        '
        Me.spdMain.AccessibleDescription = "spdMain, Sheet1, Row 0, Column 0"
        Me.spdMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spdMain.Location = New System.Drawing.Point(0, 160)
        Me.spdMain.Name = "spdMain"
        Me.spdMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spdMain.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdMain_Sheet1})
        Me.spdMain.Size = New System.Drawing.Size(1256, 474)
        Me.spdMain.TabIndex = 0
        Me.spdMain.SetViewportLeftColumn(0, 0, 6)
        Me.spdMain.SetActiveViewport(0, 0, -1)
        '
        'spdMain_Sheet1
        '
        Me.spdMain_Sheet1.Reset
        Me.spdMain_Sheet1.SheetName = "Sheet1"
        Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        Me.spdMain_Sheet1.ColumnCount = 15
        Me.spdMain_Sheet1.RowCount = 1
        Me.spdMain_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204,Byte),Integer), CType(CType(51,Byte),Integer), CType(CType(51,Byte),Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, CType(false,Boolean), CType(false,Boolean), CType(false,Boolean), CType(false,Boolean), CType(false,Boolean), CType(true,Boolean), CType(false,Boolean), CType(true,Boolean), "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.spdMain_Sheet1.Cells.Get(0, 0).Value = "9999/99/99"
        Me.spdMain_Sheet1.Cells.Get(0, 1).CellType = CellType1
        Me.spdMain_Sheet1.Cells.Get(0, 1).Value = 999999999
        Me.spdMain_Sheet1.Cells.Get(0, 2).Value = 999999.99R
        Me.spdMain_Sheet1.Cells.Get(0, 3).Value = 999999.99R
        Me.spdMain_Sheet1.Cells.Get(0, 4).Value = 999999.99R
        Me.spdMain_Sheet1.Cells.Get(0, 5).Value = 999999.99R
        Me.spdMain_Sheet1.Cells.Get(0, 6).Value = "ＫＫＫ"
        Me.spdMain_Sheet1.Cells.Get(0, 7).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫ"
        Me.spdMain_Sheet1.Cells.Get(0, 8).Value = "ＫＫＫＫＱ"
        Me.spdMain_Sheet1.Cells.Get(0, 9).Value = 9999999.9999R
        Me.spdMain_Sheet1.Cells.Get(0, 10).Value = 9999999.9999R
        Me.spdMain_Sheet1.Cells.Get(0, 11).Value = "x"
        Me.spdMain_Sheet1.Cells.Get(0, 12).Value = 9999999.9999R
        Me.spdMain_Sheet1.Cells.Get(0, 13).Value = 9999999999R
        Me.spdMain_Sheet1.Cells.Get(0, 14).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
        Me.spdMain_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Locked = false
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
        Me.spdMain_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
        Me.spdMain_Sheet1.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Locked = false
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
        Me.spdMain_Sheet1.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "日付"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "伝票No"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "寸法１"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "寸法２"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "寸法３"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "長さ"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "伝区"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "入出庫先"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "倉庫"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 9).Value = "(在庫)員数"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 10).Value = "(在庫)重量"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 11).Value = "単区"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 12).Value = "売上単価"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 13).Value = "金額"
        Me.spdMain_Sheet1.ColumnHeader.Cells.Get(0, 14).Value = "備考"
        Me.spdMain_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Locked = false
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
        Me.spdMain_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
        Me.spdMain_Sheet1.Columns.Get(0).Label = "日付"
        Me.spdMain_Sheet1.Columns.Get(0).Width = 79!
        Me.spdMain_Sheet1.Columns.Get(1).Label = "伝票No"
        Me.spdMain_Sheet1.Columns.Get(1).Width = 80!
        Me.spdMain_Sheet1.Columns.Get(2).Label = "寸法１"
        Me.spdMain_Sheet1.Columns.Get(2).Width = 78!
        Me.spdMain_Sheet1.Columns.Get(3).Label = "寸法２"
        Me.spdMain_Sheet1.Columns.Get(3).Width = 78!
        Me.spdMain_Sheet1.Columns.Get(4).Label = "寸法３"
        Me.spdMain_Sheet1.Columns.Get(4).Width = 78!
        Me.spdMain_Sheet1.Columns.Get(5).Label = "長さ"
        Me.spdMain_Sheet1.Columns.Get(5).Width = 78!
        Me.spdMain_Sheet1.Columns.Get(7).Label = "入出庫先"
        Me.spdMain_Sheet1.Columns.Get(7).Width = 166!
        Me.spdMain_Sheet1.Columns.Get(8).Label = "倉庫"
        Me.spdMain_Sheet1.Columns.Get(8).Width = 80!
        Me.spdMain_Sheet1.Columns.Get(9).Label = "(在庫)員数"
        Me.spdMain_Sheet1.Columns.Get(9).Width = 120!
        Me.spdMain_Sheet1.Columns.Get(10).Label = "(在庫)重量"
        Me.spdMain_Sheet1.Columns.Get(10).Width = 120!
        Me.spdMain_Sheet1.Columns.Get(11).Label = "単区"
        Me.spdMain_Sheet1.Columns.Get(11).Width = 41!
        Me.spdMain_Sheet1.Columns.Get(12).Label = "売上単価"
        Me.spdMain_Sheet1.Columns.Get(12).Width = 120!
        Me.spdMain_Sheet1.Columns.Get(13).Label = "金額"
        Me.spdMain_Sheet1.Columns.Get(13).Width = 120!
        Me.spdMain_Sheet1.Columns.Get(14).Label = "備考"
        Me.spdMain_Sheet1.Columns.Get(14).Width = 274!
        Me.spdMain_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
        Me.spdMain_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.DefaultStyle.Locked = false
        Me.spdMain_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.Locked = false
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarDefault"
        Me.spdMain_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
        Me.spdMain_Sheet1.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
        Me.spdMain_Sheet1.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
        Me.spdMain_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.spdMain_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
        Me.spdMain_Sheet1.FilterBarHeaderStyle.Locked = false
        Me.spdMain_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderDefault"
        Me.spdMain_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
        Me.spdMain_Sheet1.FrozenColumnCount = 6
        Me.spdMain_Sheet1.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
        Me.spdMain_Sheet1.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
        Me.spdMain_Sheet1.Protect = true
        Me.spdMain_Sheet1.RowHeader.Columns.Default.Resizable = false
        Me.spdMain_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.Locked = false
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
        Me.spdMain_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
        Me.spdMain_Sheet1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204,Byte),Integer), CType(CType(51,Byte),Integer), CType(CType(51,Byte),Integer))
        Me.spdMain_Sheet1.SelectionForeColor = System.Drawing.Color.White
        Me.spdMain_Sheet1.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
        Me.spdMain_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
        Me.spdMain_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
        Me.spdMain_Sheet1.SheetCornerStyle.Locked = false
        Me.spdMain_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.spdMain_Sheet1.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
        Me.spdMain_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Off
        Me.spdMain_Sheet1.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Lowered, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
        Me.spdMain_Sheet1.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
        Me.spdMain_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        '
        'XlsxReport1
        '
        Me.XlsxReport1.TemporaryPath = Nothing
        '
        'LotLedgerForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7!, 13!)
        Me.ClientSize = New System.Drawing.Size(1260, 714)
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.Name = "FRM_LZ14_001"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "FRM_LZ14_001"
        Me.pnlFoot.ResumeLayout(false)
        Me.pnlTitle.ResumeLayout(false)
        Me.pnlTitle.PerformLayout
        Me.pnl1.ResumeLayout(false)
        Me.Panel1.ResumeLayout(false)
        Me.Panel1.PerformLayout
        CType(Me.txtSoukoCd,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.txtLotNo,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.spdMain,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.spdMain_Sheet1,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents spdMain As FarPoint.Win.Spread.FpSpread
    Friend WithEvents btnSyosai As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents chkPreview As MiteRio.Ctl_ColorCheck
    Friend WithEvents spdMain_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents ViewerControl1 As AdvanceSoftware.VBReport.ViewerControl
    Friend WithEvents XlsxReport1 As AdvanceSoftware.VBReport.CellReport
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents lblSoukoRm_Hd As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblSirYmd_Hd As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblGenTnkJur_Hd As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents lblGenTnkSur_Hd As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents lblSirKin_Hd As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents lblGTankaKbn_Hd As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents lblSirTanka_Hd As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents lblSirJur_Hd As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents lblSirInsu_Hd As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblSunpou_4_Hd As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblSunpou_3_Hd As System.Windows.Forms.Label
    Friend WithEvents lblSunpou3Title As System.Windows.Forms.Label
    Friend WithEvents lblSunpou_2_Hd As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblSunpou_1_Hd As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblSirskRm_Hd As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblHinRm_Hd As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblLotRenban As System.Windows.Forms.Label
    Friend WithEvents txtLotNo As MiteRio.Ctl_GcColorText
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblSoukoRm As System.Windows.Forms.Label
    Friend WithEvents txtSoukoCd As MiteRio.Ctl_GcCdBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblDenkuRm_Hd As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblMillNo_Hd As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label

End Class
