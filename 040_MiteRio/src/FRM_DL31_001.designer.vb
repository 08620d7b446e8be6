Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_DL31_001
    Inherits FRM_COM01_001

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
    Me.Panel1 = New System.Windows.Forms.Panel()
    Me.txtSoukoCd = New Ctl_GcCdBox(Me.components)
    Me.lblSoukoRm = New System.Windows.Forms.Label()
    Me.lblTanto = New System.Windows.Forms.Label()
    Me.lblHinRm = New System.Windows.Forms.Label()
    Me.lblSirskRm = New System.Windows.Forms.Label()
    Me.txtHinCd = New Ctl_GcCdBox(Me.components)
    Me.txtSirskCd = New Ctl_GcCdBox(Me.components)
    Me.Label6 = New System.Windows.Forms.Label()
    Me.lblToksk = New System.Windows.Forms.Label()
    Me.cboPrinter = New Ctl_GcColorCombo(Me.components)
    Me.Label4 = New System.Windows.Forms.Label()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.lblEstDate = New System.Windows.Forms.Label()
    Me.txtDenYmdTo = New Ctl_GcColorDate(Me.components)
    Me.Label3 = New System.Windows.Forms.Label()
    Me.txtDenYmdFr = New Ctl_GcColorDate(Me.components)
    Me.txtChgYmdTo = New Ctl_GcColorDate(Me.components)
    Me.txtChgYmdFr = New Ctl_GcColorDate(Me.components)
    Me.btnSyosai = New System.Windows.Forms.Button()
    Me.btnSearch = New System.Windows.Forms.Button()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
    Me.lblNoUsed02 = New System.Windows.Forms.Label()
    Me.lblDataCnt = New System.Windows.Forms.Label()
    Me.Panel2 = New System.Windows.Forms.Panel()
    Me.btnAllChoose = New System.Windows.Forms.Button()
    Me.btnAllCancel = New System.Windows.Forms.Button()
    Me.spdBody = New FarPoint.Win.Spread.FpSpread()
    Me.spdBody_Sheet1 = New FarPoint.Win.Spread.SheetView()
    Me.cboJigyou = New Ctl_GcColorCombo(Me.components)
    Me.lblJigyo = New System.Windows.Forms.Label()
    Me.pnlFoot.SuspendLayout
    Me.pnlTitle.SuspendLayout
    Me.pnl1.SuspendLayout
    Me.Panel1.SuspendLayout
    CType(Me.txtSoukoCd,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.txtHinCd,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.txtSirskCd,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.cboPrinter,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.txtDenYmdTo,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.txtDenYmdFr,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.txtChgYmdTo,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.txtChgYmdFr,System.ComponentModel.ISupportInitialize).BeginInit
    Me.Panel2.SuspendLayout
    CType(Me.spdBody,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.spdBody_Sheet1,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.cboJigyou,System.ComponentModel.ISupportInitialize).BeginInit
    Me.SuspendLayout
    '
    'pnlFoot
    '
    Me.pnlFoot.Size = New System.Drawing.Size(792, 42)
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
    Me.btnF11.Text = ""
    '
    'btnF8
    '
    Me.btnF8.Text = ""
    '
    'btnF10
    '
    Me.btnF10.Text = "発行"
    '
    'btnF9
    '
    Me.btnF9.Text = ""
    '
    'pnlTitle
    '
    Me.pnlTitle.Size = New System.Drawing.Size(792, 34)
    '
    'lblFrmTitle
    '
    Me.lblFrmTitle.Text = "入荷ラベル"
    '
    'pnl1
    '
    Me.pnl1.Controls.Add(Me.spdBody)
    Me.pnl1.Controls.Add(Me.Panel2)
    Me.pnl1.Controls.Add(Me.Panel1)
    Me.pnl1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.pnl1.Location = New System.Drawing.Point(0, 34)
    Me.pnl1.Size = New System.Drawing.Size(792, 490)
    '
    'Panel1
    '
    Me.Panel1.Controls.Add(Me.cboJigyou)
    Me.Panel1.Controls.Add(Me.lblJigyo)
    Me.Panel1.Controls.Add(Me.txtSoukoCd)
    Me.Panel1.Controls.Add(Me.lblTanto)
    Me.Panel1.Controls.Add(Me.lblSoukoRm)
    Me.Panel1.Controls.Add(Me.lblHinRm)
    Me.Panel1.Controls.Add(Me.lblSirskRm)
    Me.Panel1.Controls.Add(Me.txtHinCd)
    Me.Panel1.Controls.Add(Me.txtSirskCd)
    Me.Panel1.Controls.Add(Me.Label6)
    Me.Panel1.Controls.Add(Me.lblToksk)
    Me.Panel1.Controls.Add(Me.cboPrinter)
    Me.Panel1.Controls.Add(Me.Label4)
    Me.Panel1.Controls.Add(Me.Label5)
    Me.Panel1.Controls.Add(Me.Label2)
    Me.Panel1.Controls.Add(Me.lblEstDate)
    Me.Panel1.Controls.Add(Me.txtDenYmdTo)
    Me.Panel1.Controls.Add(Me.Label3)
    Me.Panel1.Controls.Add(Me.txtDenYmdFr)
    Me.Panel1.Controls.Add(Me.txtChgYmdTo)
    Me.Panel1.Controls.Add(Me.txtChgYmdFr)
    Me.Panel1.Controls.Add(Me.btnSyosai)
    Me.Panel1.Controls.Add(Me.btnSearch)
    Me.Panel1.Controls.Add(Me.Label1)
    Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
    Me.Panel1.Location = New System.Drawing.Point(0, 0)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(788, 129)
    Me.Panel1.TabIndex = 0
    '
    'txtSoukoCd
    '
    Me.txtSoukoCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
    Me.txtSoukoCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
    Me.txtSoukoCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.txtSoukoCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
    Me.txtSoukoCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
    Me.txtSoukoCd.Format = "Aa9#"
    Me.txtSoukoCd.HighlightText = true
    Me.txtSoukoCd.ImeMode = System.Windows.Forms.ImeMode.Disable
    Me.txtSoukoCd.Location = New System.Drawing.Point(461, 23)
    Me.txtSoukoCd.MaxLength = 4
    Me.txtSoukoCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
    Me.txtSoukoCd.Name = "txtSoukoCd"
    Me.txtSoukoCd.orgInvalidCdClear = true
    Me.txtSoukoCd.orgLabelNm1 = Nothing
    Me.txtSoukoCd.orgLabelNm2 = Nothing
    Me.txtSoukoCd.orgLabelRm = Me.lblSoukoRm
    Me.txtSoukoCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
    Me.txtSoukoCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
    Me.txtSoukoCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
    Me.txtSoukoCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
    Me.txtSoukoCd.orgNeedKeyDownSansyo = true
    Me.txtSoukoCd.orgNeedValidCheck = true
    Me.txtSoukoCd.orgNeedZaikoYou = false
    Me.txtSoukoCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
    Me.txtSoukoCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Souko
    Me.txtSoukoCd.Size = New System.Drawing.Size(56, 19)
    Me.txtSoukoCd.TabIndex = 2
    Me.txtSoukoCd.Text = "XXXQ"
    '
    'lblSoukoRm
    '
    Me.lblSoukoRm.Location = New System.Drawing.Point(517, 23)
    Me.lblSoukoRm.Name = "lblSoukoRm"
    Me.lblSoukoRm.Size = New System.Drawing.Size(77, 19)
    Me.lblSoukoRm.TabIndex = 51
    Me.lblSoukoRm.Text = "ＫＫＫＫＱ"
    Me.lblSoukoRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblTanto
    '
    Me.lblTanto.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
    Me.lblTanto.ForeColor = System.Drawing.Color.Black
    Me.lblTanto.Location = New System.Drawing.Point(390, 23)
    Me.lblTanto.Name = "lblTanto"
    Me.lblTanto.Size = New System.Drawing.Size(70, 19)
    Me.lblTanto.TabIndex = 50
    Me.lblTanto.Text = "倉庫"
    Me.lblTanto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblHinRm
    '
    Me.lblHinRm.Location = New System.Drawing.Point(223, 67)
    Me.lblHinRm.Name = "lblHinRm"
    Me.lblHinRm.Size = New System.Drawing.Size(147, 19)
    Me.lblHinRm.TabIndex = 47
    Me.lblHinRm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
    Me.lblHinRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblSirskRm
    '
    Me.lblSirskRm.Location = New System.Drawing.Point(223, 45)
    Me.lblSirskRm.Name = "lblSirskRm"
    Me.lblSirskRm.Size = New System.Drawing.Size(147, 19)
    Me.lblSirskRm.TabIndex = 47
    Me.lblSirskRm.Text = "ＫＫＫＫＱＫＫＫＫＱ"
    Me.lblSirskRm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'txtHinCd
    '
    Me.txtHinCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
    Me.txtHinCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Narrow
    Me.txtHinCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.txtHinCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
    Me.txtHinCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
    Me.txtHinCd.Format = "Aa9#"
    Me.txtHinCd.HighlightText = true
    Me.txtHinCd.ImeMode = System.Windows.Forms.ImeMode.Disable
    Me.txtHinCd.Location = New System.Drawing.Point(96, 67)
    Me.txtHinCd.MaxLength = 20
    Me.txtHinCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
    Me.txtHinCd.Name = "txtHinCd"
    Me.txtHinCd.orgInvalidCdClear = true
    Me.txtHinCd.orgLabelNm1 = Nothing
    Me.txtHinCd.orgLabelNm2 = Nothing
    Me.txtHinCd.orgLabelRm = Me.lblHinRm
    Me.txtHinCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
    Me.txtHinCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
    Me.txtHinCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
    Me.txtHinCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
    Me.txtHinCd.orgNeedKeyDownSansyo = true
    Me.txtHinCd.orgNeedValidCheck = true
    Me.txtHinCd.orgNeedZaikoYou = false
    Me.txtHinCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
    Me.txtHinCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
    Me.txtHinCd.Size = New System.Drawing.Size(127, 19)
    Me.txtHinCd.TabIndex = 5
    Me.txtHinCd.Text = "XXXXXXXXXXXXXQ"
    '
    'txtSirskCd
    '
    Me.txtSirskCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
    Me.txtSirskCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Narrow
    Me.txtSirskCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.txtSirskCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
    Me.txtSirskCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
    Me.txtSirskCd.Format = "Aa9#"
    Me.txtSirskCd.HighlightText = true
    Me.txtSirskCd.ImeMode = System.Windows.Forms.ImeMode.Disable
    Me.txtSirskCd.Location = New System.Drawing.Point(96, 45)
    Me.txtSirskCd.MaxLength = 14
    Me.txtSirskCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Char
    Me.txtSirskCd.Name = "txtSirskCd"
    Me.txtSirskCd.orgInvalidCdClear = true
    Me.txtSirskCd.orgLabelNm1 = Nothing
    Me.txtSirskCd.orgLabelNm2 = Nothing
    Me.txtSirskCd.orgLabelRm = Me.lblSirskRm
    Me.txtSirskCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
    Me.txtSirskCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
    Me.txtSirskCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
    Me.txtSirskCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
    Me.txtSirskCd.orgNeedKeyDownSansyo = true
    Me.txtSirskCd.orgNeedValidCheck = true
    Me.txtSirskCd.orgNeedZaikoYou = false
    Me.txtSirskCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
    Me.txtSirskCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk
    Me.txtSirskCd.Size = New System.Drawing.Size(127, 19)
    Me.txtSirskCd.TabIndex = 3
    Me.txtSirskCd.Text = "XXXXXXXXXXXXXQ"
    '
    'Label6
    '
    Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
    Me.Label6.ForeColor = System.Drawing.Color.Black
    Me.Label6.Location = New System.Drawing.Point(25, 67)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(70, 19)
    Me.Label6.TabIndex = 48
    Me.Label6.Text = "商品"
    Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'lblToksk
    '
    Me.lblToksk.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
    Me.lblToksk.ForeColor = System.Drawing.Color.Black
    Me.lblToksk.Location = New System.Drawing.Point(25, 45)
    Me.lblToksk.Name = "lblToksk"
    Me.lblToksk.Size = New System.Drawing.Size(70, 19)
    Me.lblToksk.TabIndex = 48
    Me.lblToksk.Text = "仕入先"
    Me.lblToksk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'cboPrinter
    '
    Me.cboPrinter.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
    Me.cboPrinter.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.cboPrinter.DropDown.AllowResize = false
    Me.cboPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboPrinter.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
    Me.cboPrinter.ImeMode = System.Windows.Forms.ImeMode.Off
    Me.cboPrinter.ListHeaderPane.Visible = false
    Me.cboPrinter.Location = New System.Drawing.Point(96, 100)
    Me.cboPrinter.Name = "cboPrinter"
    Me.cboPrinter.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
    Me.cboPrinter.Size = New System.Drawing.Size(460, 19)
    Me.cboPrinter.TabIndex = 8
    '
    'Label4
    '
    Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
    Me.Label4.ForeColor = System.Drawing.Color.Black
    Me.Label4.Location = New System.Drawing.Point(25, 100)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(70, 19)
    Me.Label4.TabIndex = 44
    Me.Label4.Text = "プリンタ"
    Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Label5
    '
    Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
    Me.Label5.ForeColor = System.Drawing.Color.Black
    Me.Label5.Location = New System.Drawing.Point(25, 23)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(70, 19)
    Me.Label5.TabIndex = 44
    Me.Label5.Text = "仕入日"
    Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Label2
    '
    Me.Label2.AutoSize = true
    Me.Label2.Location = New System.Drawing.Point(193, 27)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(21, 13)
    Me.Label2.TabIndex = 43
    Me.Label2.Text = "～"
    '
    'lblEstDate
    '
    Me.lblEstDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
    Me.lblEstDate.ForeColor = System.Drawing.Color.Black
    Me.lblEstDate.Location = New System.Drawing.Point(390, 67)
    Me.lblEstDate.Name = "lblEstDate"
    Me.lblEstDate.Size = New System.Drawing.Size(70, 19)
    Me.lblEstDate.TabIndex = 44
    Me.lblEstDate.Text = "更新日"
    Me.lblEstDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'txtDenYmdTo
    '
    Me.txtDenYmdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
    Me.txtDenYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.txtDenYmdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
    Me.txtDenYmdTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
    Me.txtDenYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
    Me.txtDenYmdTo.Location = New System.Drawing.Point(217, 23)
    Me.txtDenYmdTo.Name = "txtDenYmdTo"
    Me.txtDenYmdTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Restore
    Me.txtDenYmdTo.orgMaxValue = "9999/12/31"
    Me.txtDenYmdTo.orgMinValue = "0001/01/01"
    Me.txtDenYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
    Me.txtDenYmdTo.Size = New System.Drawing.Size(95, 19)
    Me.txtDenYmdTo.Spin.AllowSpin = false
    Me.txtDenYmdTo.TabIndex = 1
    Me.txtDenYmdTo.Value = New Date(2010, 7, 5, 16, 45, 59, 0)
    '
    'Label3
    '
    Me.Label3.AutoSize = true
    Me.Label3.Location = New System.Drawing.Point(558, 70)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(21, 13)
    Me.Label3.TabIndex = 43
    Me.Label3.Text = "～"
    '
    'txtDenYmdFr
    '
    Me.txtDenYmdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
    Me.txtDenYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.txtDenYmdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
    Me.txtDenYmdFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
    Me.txtDenYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
    Me.txtDenYmdFr.Location = New System.Drawing.Point(96, 23)
    Me.txtDenYmdFr.Name = "txtDenYmdFr"
    Me.txtDenYmdFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Restore
    Me.txtDenYmdFr.orgMaxValue = "9999/12/31"
    Me.txtDenYmdFr.orgMinValue = "0001/01/01"
    Me.txtDenYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
    Me.txtDenYmdFr.Size = New System.Drawing.Size(95, 19)
    Me.txtDenYmdFr.Spin.AllowSpin = false
    Me.txtDenYmdFr.TabIndex = 0
    Me.txtDenYmdFr.Value = New Date(2010, 7, 5, 16, 45, 59, 0)
    '
    'txtChgYmdTo
    '
    Me.txtChgYmdTo.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
    Me.txtChgYmdTo.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.txtChgYmdTo.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
    Me.txtChgYmdTo.HighlightText = GrapeCity.Win.Editors.HighlightText.All
    Me.txtChgYmdTo.ImeMode = System.Windows.Forms.ImeMode.Disable
    Me.txtChgYmdTo.Location = New System.Drawing.Point(582, 67)
    Me.txtChgYmdTo.Name = "txtChgYmdTo"
    Me.txtChgYmdTo.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Restore
    Me.txtChgYmdTo.orgMaxValue = "9999/12/31"
    Me.txtChgYmdTo.orgMinValue = "0001/01/01"
    Me.txtChgYmdTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
    Me.txtChgYmdTo.Size = New System.Drawing.Size(95, 19)
    Me.txtChgYmdTo.Spin.AllowSpin = false
    Me.txtChgYmdTo.TabIndex = 7
    Me.txtChgYmdTo.Value = New Date(2010, 7, 5, 16, 45, 59, 0)
    '
    'txtChgYmdFr
    '
    Me.txtChgYmdFr.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
    Me.txtChgYmdFr.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.txtChgYmdFr.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
    Me.txtChgYmdFr.HighlightText = GrapeCity.Win.Editors.HighlightText.All
    Me.txtChgYmdFr.ImeMode = System.Windows.Forms.ImeMode.Disable
    Me.txtChgYmdFr.Location = New System.Drawing.Point(461, 67)
    Me.txtChgYmdFr.Name = "txtChgYmdFr"
    Me.txtChgYmdFr.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Restore
    Me.txtChgYmdFr.orgMaxValue = "9999/12/31"
    Me.txtChgYmdFr.orgMinValue = "0001/01/01"
    Me.txtChgYmdFr.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
    Me.txtChgYmdFr.Size = New System.Drawing.Size(95, 19)
    Me.txtChgYmdFr.Spin.AllowSpin = false
    Me.txtChgYmdFr.TabIndex = 6
    Me.txtChgYmdFr.Value = New Date(2010, 7, 5, 16, 45, 59, 0)
    '
    'btnSyosai
    '
    Me.btnSyosai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer))
    Me.btnSyosai.ForeColor = System.Drawing.Color.White
    Me.btnSyosai.Location = New System.Drawing.Point(677, 96)
    Me.btnSyosai.Name = "btnSyosai"
    Me.btnSyosai.Size = New System.Drawing.Size(100, 27)
    Me.btnSyosai.TabIndex = 10
    Me.btnSyosai.Text = "詳細設定(&S)"
    Me.btnSyosai.UseVisualStyleBackColor = false
    '
    'btnSearch
    '
    Me.btnSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(51,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer))
    Me.btnSearch.ForeColor = System.Drawing.Color.White
    Me.btnSearch.Location = New System.Drawing.Point(571, 96)
    Me.btnSearch.Name = "btnSearch"
    Me.btnSearch.Size = New System.Drawing.Size(100, 27)
    Me.btnSearch.TabIndex = 9
    Me.btnSearch.Text = "検索(F1)"
    Me.btnSearch.UseVisualStyleBackColor = false
    '
    'Label1
    '
    Me.Label1.AutoSize = true
    Me.Label1.Location = New System.Drawing.Point(12, 10)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(63, 13)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = "出力条件"
    '
    'lblNoUsed02
    '
    Me.lblNoUsed02.AutoSize = true
    Me.lblNoUsed02.Location = New System.Drawing.Point(23, 5)
    Me.lblNoUsed02.Name = "lblNoUsed02"
    Me.lblNoUsed02.Size = New System.Drawing.Size(63, 13)
    Me.lblNoUsed02.TabIndex = 36
    Me.lblNoUsed02.Text = "伝票一覧"
    '
    'lblDataCnt
    '
    Me.lblDataCnt.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.lblDataCnt.Location = New System.Drawing.Point(37, 20)
    Me.lblDataCnt.Name = "lblDataCnt"
    Me.lblDataCnt.Size = New System.Drawing.Size(108, 19)
    Me.lblDataCnt.TabIndex = 35
    Me.lblDataCnt.Text = "999,999,999 件"
    Me.lblDataCnt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'Panel2
    '
    Me.Panel2.Controls.Add(Me.lblNoUsed02)
    Me.Panel2.Controls.Add(Me.lblDataCnt)
    Me.Panel2.Controls.Add(Me.btnAllChoose)
    Me.Panel2.Controls.Add(Me.btnAllCancel)
    Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
    Me.Panel2.Location = New System.Drawing.Point(0, 129)
    Me.Panel2.Name = "Panel2"
    Me.Panel2.Size = New System.Drawing.Size(788, 41)
    Me.Panel2.TabIndex = 1
    '
    'btnAllChoose
    '
    Me.btnAllChoose.BackColor = System.Drawing.Color.FromArgb(CType(CType(51,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer))
    Me.btnAllChoose.ForeColor = System.Drawing.Color.White
    Me.btnAllChoose.Location = New System.Drawing.Point(571, 9)
    Me.btnAllChoose.Name = "btnAllChoose"
    Me.btnAllChoose.Size = New System.Drawing.Size(100, 27)
    Me.btnAllChoose.TabIndex = 0
    Me.btnAllChoose.Text = "全て選択(&A)"
    Me.btnAllChoose.UseVisualStyleBackColor = false
    '
    'btnAllCancel
    '
    Me.btnAllCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer))
    Me.btnAllCancel.ForeColor = System.Drawing.Color.White
    Me.btnAllCancel.Location = New System.Drawing.Point(677, 9)
    Me.btnAllCancel.Name = "btnAllCancel"
    Me.btnAllCancel.Size = New System.Drawing.Size(100, 27)
    Me.btnAllCancel.TabIndex = 1
    Me.btnAllCancel.Text = "全て解除(&C)"
    Me.btnAllCancel.UseVisualStyleBackColor = false
    '
    'spdBody
    '
    Me.spdBody.AccessibleDescription = "spdBody, Bnr, Row 0, Column 0"
    Me.spdBody.BackColor = System.Drawing.Color.LightSkyBlue
    Me.spdBody.ImeMode = System.Windows.Forms.ImeMode.Disable
    Me.spdBody.Location = New System.Drawing.Point(20, 169)
    Me.spdBody.Name = "spdBody"
    Me.spdBody.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.spdBody.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spdBody_Sheet1})
    Me.spdBody.Size = New System.Drawing.Size(771, 252)
    Me.spdBody.TabIndex = 2
    Me.spdBody.SetViewportTopRow(0, 0, 6)
    '
    'spdBody_Sheet1
    '
    Me.spdBody_Sheet1.Reset
    Me.spdBody_Sheet1.SheetName = "Bnr"
    Me.spdBody_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
    Me.spdBody_Sheet1.ColumnCount = 9
    Me.spdBody_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("FKCommonSkin", System.Drawing.SystemColors.AppWorkspace, System.Drawing.Color.White, System.Drawing.Color.Black, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)), FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer)), System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, System.Drawing.Color.FromArgb(CType(CType(204,Byte),Integer), CType(CType(51,Byte),Integer), CType(CType(51,Byte),Integer)), System.Drawing.Color.White, System.Drawing.Color.Empty, System.Drawing.Color.Empty, false, false, false, false, false, true, false, true, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
    Me.spdBody_Sheet1.Cells.Get(0, 0).Value = "YYYY/MM/DD"
    Me.spdBody_Sheet1.Cells.Get(0, 1).Value = "ZZZZZZZZZ"
    Me.spdBody_Sheet1.Cells.Get(0, 2).Value = "ＫＫＫＫＫＫＫＫＫＱ"
    Me.spdBody_Sheet1.Cells.Get(0, 3).Value = "XXXXXXXXXQXXXX"
    Me.spdBody_Sheet1.Cells.Get(0, 4).Value = "ＫＫＫＫＫＫＫＫＫＱＫＫＫＫＫＫＫＫＫＱ"
    Me.spdBody_Sheet1.Cells.Get(0, 7).Value = "XXXXXXXXXQXX"
    Me.spdBody_Sheet1.Cells.Get(0, 8).Value = "XXXXXXXXXQXX"
    Me.spdBody_Sheet1.Cells.Get(6, 5).Value = "9999.99 x 9999.99"
    Me.spdBody_Sheet1.Cells.Get(6, 7).Value = "A23456789012"
    Me.spdBody_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.[On]
    Me.spdBody_Sheet1.ColumnFooter.DefaultStyle.BackColor = System.Drawing.Color.Empty
    Me.spdBody_Sheet1.ColumnFooter.DefaultStyle.ForeColor = System.Drawing.Color.Empty
    Me.spdBody_Sheet1.ColumnFooter.DefaultStyle.Locked = false
    Me.spdBody_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
    Me.spdBody_Sheet1.ColumnFooter.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
    Me.spdBody_Sheet1.ColumnFooter.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Raised, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
    Me.spdBody_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.[On]
    Me.spdBody_Sheet1.ColumnFooter.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Raised, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
    Me.spdBody_Sheet1.ColumnFooterSheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Raised, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
    Me.spdBody_Sheet1.ColumnFooterSheetCornerStyle.BackColor = System.Drawing.Color.Empty
    Me.spdBody_Sheet1.ColumnFooterSheetCornerStyle.ForeColor = System.Drawing.Color.Empty
    Me.spdBody_Sheet1.ColumnFooterSheetCornerStyle.Locked = false
    Me.spdBody_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
    Me.spdBody_Sheet1.ColumnFooterSheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
    Me.spdBody_Sheet1.ColumnFooterSheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Raised, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
    Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 0).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128,Byte))
    Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "仕入日"
    Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 1).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128,Byte))
    Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "仕入伝票No"
    Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 2).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128,Byte))
    Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "仕入先略名"
    Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 3).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128,Byte))
    Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 3).Value = "商品ｺｰﾄﾞ"
    Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 4).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128,Byte))
    Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 4).Value = "品名"
    Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 5).Value = "寸法"
    Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 6).Value = "長さ"
    Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 7).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!)
    Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 7).Value = "ロットNo"
    Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 8).Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128,Byte))
    Me.spdBody_Sheet1.ColumnHeader.Cells.Get(0, 8).Value = "入力担当者略名"
    Me.spdBody_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
    Me.spdBody_Sheet1.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
    Me.spdBody_Sheet1.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
    Me.spdBody_Sheet1.ColumnHeader.DefaultStyle.Locked = false
    Me.spdBody_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
    Me.spdBody_Sheet1.ColumnHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
    Me.spdBody_Sheet1.ColumnHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Raised, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
    Me.spdBody_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
    Me.spdBody_Sheet1.ColumnHeader.Rows.Get(0).Height = 21!
    Me.spdBody_Sheet1.ColumnHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Raised, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
    Me.spdBody_Sheet1.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General
    Me.spdBody_Sheet1.Columns.Get(0).Label = "仕入日"
    Me.spdBody_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.spdBody_Sheet1.Columns.Get(0).Width = 76!
    Me.spdBody_Sheet1.Columns.Get(1).Label = "仕入伝票No"
    Me.spdBody_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.spdBody_Sheet1.Columns.Get(1).Width = 90!
    Me.spdBody_Sheet1.Columns.Get(2).Label = "仕入先略名"
    Me.spdBody_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.spdBody_Sheet1.Columns.Get(2).Width = 152!
    Me.spdBody_Sheet1.Columns.Get(3).Label = "商品ｺｰﾄﾞ"
    Me.spdBody_Sheet1.Columns.Get(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.spdBody_Sheet1.Columns.Get(3).Width = 105!
    Me.spdBody_Sheet1.Columns.Get(4).Label = "品名"
    Me.spdBody_Sheet1.Columns.Get(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.spdBody_Sheet1.Columns.Get(4).Width = 284!
    Me.spdBody_Sheet1.Columns.Get(5).Label = "寸法"
    Me.spdBody_Sheet1.Columns.Get(5).Width = 152!
    Me.spdBody_Sheet1.Columns.Get(6).Label = "長さ"
    Me.spdBody_Sheet1.Columns.Get(6).Width = 85!
    Me.spdBody_Sheet1.Columns.Get(7).Label = "ロットNo"
    Me.spdBody_Sheet1.Columns.Get(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.spdBody_Sheet1.Columns.Get(7).Width = 110!
    Me.spdBody_Sheet1.Columns.Get(8).Label = "入力担当者略名"
    Me.spdBody_Sheet1.Columns.Get(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.spdBody_Sheet1.Columns.Get(8).Width = 120!
    Me.spdBody_Sheet1.DefaultStyle.BackColor = System.Drawing.Color.White
    Me.spdBody_Sheet1.DefaultStyle.ForeColor = System.Drawing.Color.Black
    Me.spdBody_Sheet1.DefaultStyle.Locked = false
    Me.spdBody_Sheet1.DefaultStyle.Parent = "DataAreaDefault"
    Me.spdBody_Sheet1.FilterBar.DefaultStyle.BackColor = System.Drawing.Color.Empty
    Me.spdBody_Sheet1.FilterBar.DefaultStyle.ForeColor = System.Drawing.Color.Empty
    Me.spdBody_Sheet1.FilterBar.DefaultStyle.Locked = false
    Me.spdBody_Sheet1.FilterBar.DefaultStyle.Parent = "FilterBarEnhanced"
    Me.spdBody_Sheet1.FilterBar.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
    Me.spdBody_Sheet1.FilterBar.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Raised, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
    Me.spdBody_Sheet1.FilterBar.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Raised, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
    Me.spdBody_Sheet1.FilterBarHeaderHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Raised, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
    Me.spdBody_Sheet1.FilterBarHeaderStyle.BackColor = System.Drawing.Color.Empty
    Me.spdBody_Sheet1.FilterBarHeaderStyle.ForeColor = System.Drawing.Color.Empty
    Me.spdBody_Sheet1.FilterBarHeaderStyle.Locked = false
    Me.spdBody_Sheet1.FilterBarHeaderStyle.Parent = "RowHeaderEnhanced"
    Me.spdBody_Sheet1.FilterBarHeaderStyle.VisualStyles = FarPoint.Win.VisualStyles.[On]
    Me.spdBody_Sheet1.FilterBarHeaderVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Raised, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
    Me.spdBody_Sheet1.GrayAreaBackColor = System.Drawing.SystemColors.AppWorkspace
    Me.spdBody_Sheet1.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
    Me.spdBody_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
    Me.spdBody_Sheet1.Protect = true
    Me.spdBody_Sheet1.RowHeader.Columns.Default.Resizable = false
    Me.spdBody_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
    Me.spdBody_Sheet1.RowHeader.Columns.Get(0).Width = 42!
    Me.spdBody_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
    Me.spdBody_Sheet1.RowHeader.DefaultStyle.ForeColor = System.Drawing.Color.Black
    Me.spdBody_Sheet1.RowHeader.DefaultStyle.Locked = false
    Me.spdBody_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
    Me.spdBody_Sheet1.RowHeader.DefaultStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
    Me.spdBody_Sheet1.RowHeader.HorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Raised, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
    Me.spdBody_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Auto
    Me.spdBody_Sheet1.RowHeader.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Raised, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
    Me.spdBody_Sheet1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(204,Byte),Integer), CType(CType(51,Byte),Integer), CType(CType(51,Byte),Integer))
    Me.spdBody_Sheet1.SelectionForeColor = System.Drawing.Color.White
    Me.spdBody_Sheet1.SheetCornerHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Raised, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
    Me.spdBody_Sheet1.SheetCornerStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
    Me.spdBody_Sheet1.SheetCornerStyle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128,Byte))
    Me.spdBody_Sheet1.SheetCornerStyle.ForeColor = System.Drawing.Color.Black
    Me.spdBody_Sheet1.SheetCornerStyle.Locked = false
    Me.spdBody_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
    Me.spdBody_Sheet1.SheetCornerStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.spdBody_Sheet1.SheetCornerStyle.VisualStyles = FarPoint.Win.VisualStyles.Auto
    Me.spdBody_Sheet1.SheetCornerVerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Raised, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
    Me.spdBody_Sheet1.VerticalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer), CType(CType(153,Byte),Integer)))
    Me.spdBody_Sheet1.VisualStyles = FarPoint.Win.VisualStyles.Auto
    Me.spdBody_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
    '
    'cboJigyou
    '
    Me.cboJigyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
    Me.cboJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.cboJigyou.DropDown.AllowResize = false
    Me.cboJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboJigyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Popup
    Me.cboJigyou.ImeMode = System.Windows.Forms.ImeMode.Off
    Me.cboJigyou.ListHeaderPane.Visible = false
    Me.cboJigyou.Location = New System.Drawing.Point(461, 45)
    Me.cboJigyou.Name = "cboJigyou"
    Me.cboJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
    Me.cboJigyou.Size = New System.Drawing.Size(118, 19)
    Me.cboJigyou.TabIndex = 4
    '
    'lblJigyo
    '
    Me.lblJigyo.BackColor = System.Drawing.Color.FromArgb(CType(CType(153,Byte),Integer), CType(CType(221,Byte),Integer), CType(CType(187,Byte),Integer))
    Me.lblJigyo.ForeColor = System.Drawing.Color.Black
    Me.lblJigyo.Location = New System.Drawing.Point(390, 45)
    Me.lblJigyo.Name = "lblJigyo"
    Me.lblJigyo.Size = New System.Drawing.Size(70, 19)
    Me.lblJigyo.TabIndex = 52
    Me.lblJigyo.Text = "事業所"
    Me.lblJigyo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'FRM_DL31_001
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(7!, 13!)
    Me.ClientSize = New System.Drawing.Size(792, 566)
    Me.Name = "FRM_DL31_001"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.pnlFoot.ResumeLayout(false)
    Me.pnlTitle.ResumeLayout(false)
    Me.pnlTitle.PerformLayout
    Me.pnl1.ResumeLayout(false)
    Me.Panel1.ResumeLayout(false)
    Me.Panel1.PerformLayout
    CType(Me.txtSoukoCd,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.txtHinCd,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.txtSirskCd,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.cboPrinter,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.txtDenYmdTo,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.txtDenYmdFr,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.txtChgYmdTo,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.txtChgYmdFr,System.ComponentModel.ISupportInitialize).EndInit
    Me.Panel2.ResumeLayout(false)
    Me.Panel2.PerformLayout
    CType(Me.spdBody,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.spdBody_Sheet1,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.cboJigyou,System.ComponentModel.ISupportInitialize).EndInit
    Me.ResumeLayout(false)

End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSyosai As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents lblNoUsed02 As System.Windows.Forms.Label
    Friend WithEvents lblDataCnt As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnAllChoose As System.Windows.Forms.Button
    Friend WithEvents btnAllCancel As System.Windows.Forms.Button
    Friend WithEvents spdBody As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spdBody_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents lblEstDate As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtChgYmdTo As Ctl_GcColorDate
    Friend WithEvents txtChgYmdFr As Ctl_GcColorDate
    Friend WithEvents cboPrinter As Ctl_GcColorCombo
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtSoukoCd As Ctl_GcCdBox
    Friend WithEvents lblSoukoRm As System.Windows.Forms.Label
    Friend WithEvents lblTanto As System.Windows.Forms.Label
    Friend WithEvents lblHinRm As System.Windows.Forms.Label
    Friend WithEvents lblSirskRm As System.Windows.Forms.Label
    Friend WithEvents txtHinCd As Ctl_GcCdBox
    Friend WithEvents txtSirskCd As Ctl_GcCdBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblToksk As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDenYmdTo As Ctl_GcColorDate
    Friend WithEvents txtDenYmdFr As Ctl_GcColorDate
    Friend WithEvents cboJigyou As Ctl_GcColorCombo
    Friend WithEvents lblJigyo As System.Windows.Forms.Label

End Class
