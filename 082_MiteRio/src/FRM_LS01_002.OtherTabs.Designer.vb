Partial Class FRM_LS01_002
    Inherits System.Windows.Forms.Form

    '''<summary>
    '''デザイナー サポートに必要なメソッドです。
    '''このメソッドの内容をコード エディターで変更しないでください。
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_LS01_002))
        Me.lblHinBnrNm3.Size = New System.Drawing.Size(105, 13)
        Me.lblHinBnrNm3.TabIndex = 68
        Me.lblHinBnrNm3.Text = "商品分類名１２"
        Me.txtHinBnrCd3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd3.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd3.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd3.Format = "Aa9#"
        Me.txtHinBnrCd3.HighlightText = True
        Me.txtHinBnrCd3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd3.Location = New System.Drawing.Point(561, 156)
        Me.txtHinBnrCd3.MaxLength = 4
        Me.txtHinBnrCd3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd3.Name = "txtHinBnrCd3"
        Me.txtHinBnrCd3.orgInvalidCdClear = True
        Me.txtHinBnrCd3.orgLabelNm1 = Nothing
        Me.txtHinBnrCd3.orgLabelNm2 = Nothing
        Me.txtHinBnrCd3.orgLabelRm = Me.lblHinBnrNm3
        Me.txtHinBnrCd3.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd3.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd3.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd3.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd3.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd3.orgNeedValidCheck = True
        Me.txtHinBnrCd3.orgNeedZaikoYou = False
        Me.txtHinBnrCd3.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd3.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr3
        Me.txtHinBnrCd3.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd3.TabIndex = 66
        Me.txtHinBnrCd3.Text = "1234"
        '
        'lblHinBnrNm2
        '
        Me.lblHinBnrNm2.AutoSize = True
        Me.lblHinBnrNm2.Location = New System.Drawing.Point(378, 159)
        Me.lblHinBnrNm2.Name = "lblHinBnrNm2"
        Me.lblHinBnrNm2.Size = New System.Drawing.Size(105, 13)
        Me.lblHinBnrNm2.TabIndex = 67
        Me.lblHinBnrNm2.Text = "商品分類名１２"
        '
        'txtHinBnrCd2
        '
        Me.txtHinBnrCd2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd2.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd2.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd2.Format = "Aa9#"
        Me.txtHinBnrCd2.HighlightText = True
        Me.txtHinBnrCd2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd2.Location = New System.Drawing.Point(324, 156)
        Me.txtHinBnrCd2.MaxLength = 4
        Me.txtHinBnrCd2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd2.Name = "txtHinBnrCd2"
        Me.txtHinBnrCd2.orgInvalidCdClear = True
        Me.txtHinBnrCd2.orgLabelNm1 = Nothing
        Me.txtHinBnrCd2.orgLabelNm2 = Nothing
        Me.txtHinBnrCd2.orgLabelRm = Me.lblHinBnrNm2
        Me.txtHinBnrCd2.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd2.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd2.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd2.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd2.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd2.orgNeedValidCheck = True
        Me.txtHinBnrCd2.orgNeedZaikoYou = False
        Me.txtHinBnrCd2.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr2
        Me.txtHinBnrCd2.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd2.TabIndex = 65
        Me.txtHinBnrCd2.Text = "1234"
        '
        'lblHinBnrNm1
        '
        Me.lblHinBnrNm1.AutoSize = True
        Me.lblHinBnrNm1.Location = New System.Drawing.Point(147, 159)
        Me.lblHinBnrNm1.Name = "lblHinBnrNm1"
        Me.lblHinBnrNm1.Size = New System.Drawing.Size(105, 13)
        Me.lblHinBnrNm1.TabIndex = 63
        Me.lblHinBnrNm1.Text = "商品分類名１２"
        '
        'txtHinBnrCd1
        '
        Me.txtHinBnrCd1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinBnrCd1.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtHinBnrCd1.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtHinBnrCd1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinBnrCd1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinBnrCd1.Format = "Aa9#"
        Me.txtHinBnrCd1.HighlightText = True
        Me.txtHinBnrCd1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinBnrCd1.Location = New System.Drawing.Point(92, 156)
        Me.txtHinBnrCd1.MaxLength = 4
        Me.txtHinBnrCd1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinBnrCd1.Name = "txtHinBnrCd1"
        Me.txtHinBnrCd1.orgInvalidCdClear = True
        Me.txtHinBnrCd1.orgLabelNm1 = Nothing
        Me.txtHinBnrCd1.orgLabelNm2 = Nothing
        Me.txtHinBnrCd1.orgLabelRm = Me.lblHinBnrNm1
        Me.txtHinBnrCd1.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd1.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtHinBnrCd1.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd1.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtHinBnrCd1.orgNeedKeyDownSansyo = True
        Me.txtHinBnrCd1.orgNeedValidCheck = True
        Me.txtHinBnrCd1.orgNeedZaikoYou = False
        Me.txtHinBnrCd1.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtHinBnrCd1.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr1
        Me.txtHinBnrCd1.Size = New System.Drawing.Size(55, 19)
        Me.txtHinBnrCd1.TabIndex = 64
        Me.txtHinBnrCd1.Text = "1234"
        '
        'lblHinBnr1
        '
        Me.lblHinBnr1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr1.Location = New System.Drawing.Point(15, 156)
        Me.lblHinBnr1.Name = "lblHinBnr1"
        Me.lblHinBnr1.Size = New System.Drawing.Size(77, 19)
        Me.lblHinBnr1.TabIndex = 62
        Me.lblHinBnr1.Text = "商品分類"
        Me.lblHinBnr1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(12, 118)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(105, 13)
        Me.Label75.TabIndex = 18
        Me.Label75.Text = "商品マスタ条件"
        Me.Label75.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(12, 18)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(119, 13)
        Me.Label74.TabIndex = 12
        Me.Label74.Text = "仕入先マスタ条件"
        Me.Label74.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSirTanRm
        '
        Me.lblSirTanRm.AutoSize = True
        Me.lblSirTanRm.Location = New System.Drawing.Point(596, 80)
        Me.lblSirTanRm.Name = "lblSirTanRm"
        Me.lblSirTanRm.Size = New System.Drawing.Size(63, 13)
        Me.lblSirTanRm.TabIndex = 16
        Me.lblSirTanRm.Text = "担当略名"
        '
        'txtSirskKbn1
        '
        Me.txtSirskKbn1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirskKbn1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSirskKbn1.BackColor = System.Drawing.Color.White
        Me.txtSirskKbn1.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtSirskKbn1.DropDown.AllowDrop = False
        Me.txtSirskKbn1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirskKbn1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSirskKbn1.ForeColor = System.Drawing.Color.Black
        Me.txtSirskKbn1.Format = "H"
        Me.txtSirskKbn1.HighlightText = True
        Me.txtSirskKbn1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtSirskKbn1.Location = New System.Drawing.Point(177, 33)
        Me.txtSirskKbn1.MaxLength = 1
        Me.txtSirskKbn1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirskKbn1.Name = "txtSirskKbn1"
        Me.txtSirskKbn1.Size = New System.Drawing.Size(20, 19)
        Me.txtSirskKbn1.TabIndex = 0
        '
        'lblSIrBukaRm
        '
        Me.lblSIrBukaRm.AutoSize = True
        Me.lblSIrBukaRm.Location = New System.Drawing.Point(370, 80)
        Me.lblSIrBukaRm.Name = "lblSIrBukaRm"
        Me.lblSIrBukaRm.Size = New System.Drawing.Size(77, 13)
        Me.lblSIrBukaRm.TabIndex = 17
        Me.lblSIrBukaRm.Text = "部課略名Ｑ"
        '
        'txtSirSime
        '
        Me.txtSirSime.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirSime.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSirSime.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirSime.BackColor = System.Drawing.Color.White
        Me.txtSirSime.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSirSime.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirSime.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSirSime.ForeColor = System.Drawing.Color.Black
        Me.txtSirSime.Format = "9"
        Me.txtSirSime.HighlightText = True
        Me.txtSirSime.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtSirSime.Location = New System.Drawing.Point(312, 55)
        Me.txtSirSime.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirSime.Name = "txtSirSime"
        Me.txtSirSime.Size = New System.Drawing.Size(28, 19)
        Me.txtSirSime.TabIndex = 6
        Me.txtSirSime.Text = "99"
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(341, 58)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(161, 13)
        Me.Label63.TabIndex = 12
        Me.Label63.Text = "(月末=99、都度請求=0）"
        Me.Label63.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHinKbn1
        '
        Me.txtHinKbn1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinKbn1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinKbn1.BackColor = System.Drawing.Color.White
        Me.txtHinKbn1.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn1.DropDown.AllowDrop = False
        Me.txtHinKbn1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinKbn1.ForeColor = System.Drawing.Color.Black
        Me.txtHinKbn1.Format = "H"
        Me.txtHinKbn1.HighlightText = True
        Me.txtHinKbn1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn1.Location = New System.Drawing.Point(177, 131)
        Me.txtHinKbn1.MaxLength = 1
        Me.txtHinKbn1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinKbn1.Name = "txtHinKbn1"
        Me.txtHinKbn1.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn1.TabIndex = 10
        '
        'txtSirskKbn2
        '
        Me.txtSirskKbn2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirskKbn2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSirskKbn2.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtSirskKbn2.DropDown.AllowDrop = False
        Me.txtSirskKbn2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirskKbn2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSirskKbn2.Format = "H"
        Me.txtSirskKbn2.HighlightText = True
        Me.txtSirskKbn2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtSirskKbn2.Location = New System.Drawing.Point(287, 33)
        Me.txtSirskKbn2.MaxLength = 1
        Me.txtSirskKbn2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirskKbn2.Name = "txtSirskKbn2"
        Me.txtSirskKbn2.Size = New System.Drawing.Size(20, 19)
        Me.txtSirskKbn2.TabIndex = 1
        '
        'txtHinKbn2
        '
        Me.txtHinKbn2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinKbn2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinKbn2.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn2.DropDown.AllowDrop = False
        Me.txtHinKbn2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinKbn2.Format = "H"
        Me.txtHinKbn2.HighlightText = True
        Me.txtHinKbn2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn2.Location = New System.Drawing.Point(287, 131)
        Me.txtHinKbn2.MaxLength = 1
        Me.txtHinKbn2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinKbn2.Name = "txtHinKbn2"
        Me.txtHinKbn2.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn2.TabIndex = 11
        '
        'lblTokBnrNm
        '
        Me.lblTokBnrNm.AutoSize = True
        Me.lblTokBnrNm.Location = New System.Drawing.Point(154, 58)
        Me.lblTokBnrNm.Name = "lblTokBnrNm"
        Me.lblTokBnrNm.Size = New System.Drawing.Size(77, 13)
        Me.lblTokBnrNm.TabIndex = 12
        Me.lblTokBnrNm.Text = "分類名ＫＱ"
        '
        'txtSIrskKbn3
        '
        Me.txtSIrskKbn3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSIrskKbn3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSIrskKbn3.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtSIrskKbn3.DropDown.AllowDrop = False
        Me.txtSIrskKbn3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSIrskKbn3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSIrskKbn3.Format = "H"
        Me.txtSIrskKbn3.HighlightText = True
        Me.txtSIrskKbn3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtSIrskKbn3.Location = New System.Drawing.Point(401, 33)
        Me.txtSIrskKbn3.MaxLength = 1
        Me.txtSIrskKbn3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSIrskKbn3.Name = "txtSIrskKbn3"
        Me.txtSIrskKbn3.Size = New System.Drawing.Size(20, 19)
        Me.txtSIrskKbn3.TabIndex = 2
        '
        'lblHinKbnNm5
        '
        Me.lblHinKbnNm5.AutoSize = True
        Me.lblHinKbnNm5.Location = New System.Drawing.Point(559, 134)
        Me.lblHinKbnNm5.Name = "lblHinKbnNm5"
        Me.lblHinKbnNm5.Size = New System.Drawing.Size(77, 13)
        Me.lblHinKbnNm5.TabIndex = 9
        Me.lblHinKbnNm5.Text = "ＫＫＫＫＱ"
        '
        'txtHinKbn3
        '
        Me.txtHinKbn3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinKbn3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinKbn3.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn3.DropDown.AllowDrop = False
        Me.txtHinKbn3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinKbn3.Format = "H"
        Me.txtHinKbn3.HighlightText = True
        Me.txtHinKbn3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn3.Location = New System.Drawing.Point(401, 131)
        Me.txtHinKbn3.MaxLength = 1
        Me.txtHinKbn3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinKbn3.Name = "txtHinKbn3"
        Me.txtHinKbn3.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn3.TabIndex = 12
        '
        'lblSirskKbnNm5
        '
        Me.lblSirskKbnNm5.AutoSize = True
        Me.lblSirskKbnNm5.Location = New System.Drawing.Point(559, 36)
        Me.lblSirskKbnNm5.Name = "lblSirskKbnNm5"
        Me.lblSirskKbnNm5.Size = New System.Drawing.Size(77, 13)
        Me.lblSirskKbnNm5.TabIndex = 9
        Me.lblSirskKbnNm5.Text = "ＫＫＫＫＱ"
        '
        'txtSirskKbn4
        '
        Me.txtSirskKbn4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirskKbn4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSirskKbn4.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtSirskKbn4.DropDown.AllowDrop = False
        Me.txtSirskKbn4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirskKbn4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSirskKbn4.Format = "H"
        Me.txtSirskKbn4.HighlightText = True
        Me.txtSirskKbn4.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtSirskKbn4.Location = New System.Drawing.Point(520, 33)
        Me.txtSirskKbn4.MaxLength = 1
        Me.txtSirskKbn4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirskKbn4.Name = "txtSirskKbn4"
        Me.txtSirskKbn4.Size = New System.Drawing.Size(20, 19)
        Me.txtSirskKbn4.TabIndex = 3
        '
        'lblHinKbnNm4
        '
        Me.lblHinKbnNm4.AutoSize = True
        Me.lblHinKbnNm4.Location = New System.Drawing.Point(437, 134)
        Me.lblHinKbnNm4.Name = "lblHinKbnNm4"
        Me.lblHinKbnNm4.Size = New System.Drawing.Size(77, 13)
        Me.lblHinKbnNm4.TabIndex = 9
        Me.lblHinKbnNm4.Text = "ＫＫＫＫＱ"
        '
        'txtHinKbn4
        '
        Me.txtHinKbn4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinKbn4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinKbn4.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn4.DropDown.AllowDrop = False
        Me.txtHinKbn4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinKbn4.Format = "H"
        Me.txtHinKbn4.HighlightText = True
        Me.txtHinKbn4.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn4.Location = New System.Drawing.Point(520, 131)
        Me.txtHinKbn4.MaxLength = 1
        Me.txtHinKbn4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinKbn4.Name = "txtHinKbn4"
        Me.txtHinKbn4.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn4.TabIndex = 13
        '
        'lblSirskKbnNm4
        '
        Me.lblSirskKbnNm4.AutoSize = True
        Me.lblSirskKbnNm4.Location = New System.Drawing.Point(437, 36)
        Me.lblSirskKbnNm4.Name = "lblSirskKbnNm4"
        Me.lblSirskKbnNm4.Size = New System.Drawing.Size(77, 13)
        Me.lblSirskKbnNm4.TabIndex = 9
        Me.lblSirskKbnNm4.Text = "ＫＫＫＫＱ"
        '
        'txtSirskKbn5
        '
        Me.txtSirskKbn5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirskKbn5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtSirskKbn5.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtSirskKbn5.DropDown.AllowDrop = False
        Me.txtSirskKbn5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirskKbn5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSirskKbn5.Format = "H"
        Me.txtSirskKbn5.HighlightText = True
        Me.txtSirskKbn5.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtSirskKbn5.Location = New System.Drawing.Point(642, 33)
        Me.txtSirskKbn5.MaxLength = 1
        Me.txtSirskKbn5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirskKbn5.Name = "txtSirskKbn5"
        Me.txtSirskKbn5.Size = New System.Drawing.Size(20, 19)
        Me.txtSirskKbn5.TabIndex = 4
        '
        'lblHinKbnNm3
        '
        Me.lblHinKbnNm3.AutoSize = True
        Me.lblHinKbnNm3.Location = New System.Drawing.Point(322, 134)
        Me.lblHinKbnNm3.Name = "lblHinKbnNm3"
        Me.lblHinKbnNm3.Size = New System.Drawing.Size(77, 13)
        Me.lblHinKbnNm3.TabIndex = 9
        Me.lblHinKbnNm3.Text = "ＫＫＫＫＱ"
        '
        'txtHinKbn5
        '
        Me.txtHinKbn5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtHinKbn5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtHinKbn5.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn5.DropDown.AllowDrop = False
        Me.txtHinKbn5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtHinKbn5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtHinKbn5.Format = "H"
        Me.txtHinKbn5.HighlightText = True
        Me.txtHinKbn5.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtHinKbn5.Location = New System.Drawing.Point(642, 131)
        Me.txtHinKbn5.MaxLength = 1
        Me.txtHinKbn5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinKbn5.Name = "txtHinKbn5"
        Me.txtHinKbn5.Size = New System.Drawing.Size(20, 19)
        Me.txtHinKbn5.TabIndex = 14
        '
        'lblSirskKbnNm3
        '
        Me.lblSirskKbnNm3.AutoSize = True
        Me.lblSirskKbnNm3.Location = New System.Drawing.Point(322, 36)
        Me.lblSirskKbnNm3.Name = "lblSirskKbnNm3"
        Me.lblSirskKbnNm3.Size = New System.Drawing.Size(77, 13)
        Me.lblSirskKbnNm3.TabIndex = 9
        Me.lblSirskKbnNm3.Text = "ＫＫＫＫＱ"
        '
        'txtSirBnrCd
        '
        Me.txtSirBnrCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirBnrCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirBnrCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSirBnrCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirBnrCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSirBnrCd.Format = "Aa9#"
        Me.txtSirBnrCd.HighlightText = True
        Me.txtSirBnrCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirBnrCd.Location = New System.Drawing.Point(93, 55)
        Me.txtSirBnrCd.MaxLength = 4
        Me.txtSirBnrCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirBnrCd.Name = "txtSirBnrCd"
        Me.txtSirBnrCd.orgInvalidCdClear = True
        Me.txtSirBnrCd.orgLabelNm1 = Nothing
        Me.txtSirBnrCd.orgLabelNm2 = Nothing
        Me.txtSirBnrCd.orgLabelRm = Me.lblTokBnrNm
        Me.txtSirBnrCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtSirBnrCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtSirBnrCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtSirBnrCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtSirBnrCd.orgNeedKeyDownSansyo = True
        Me.txtSirBnrCd.orgNeedValidCheck = True
        Me.txtSirBnrCd.orgNeedZaikoYou = False
        Me.txtSirBnrCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSirBnrCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.SirskBnr
        Me.txtSirBnrCd.Size = New System.Drawing.Size(55, 19)
        Me.txtSirBnrCd.TabIndex = 5
        Me.txtSirBnrCd.Text = "1234"
        '
        'lblHinKbnNm2
        '
        Me.lblHinKbnNm2.AutoSize = True
        Me.lblHinKbnNm2.Location = New System.Drawing.Point(207, 134)
        Me.lblHinKbnNm2.Name = "lblHinKbnNm2"
        Me.lblHinKbnNm2.Size = New System.Drawing.Size(77, 13)
        Me.lblHinKbnNm2.TabIndex = 9
        Me.lblHinKbnNm2.Text = "ＫＫＫＫＱ"
        '
        'lblSirskKbnNm2
        '
        Me.lblSirskKbnNm2.AutoSize = True
        Me.lblSirskKbnNm2.Location = New System.Drawing.Point(207, 36)
        Me.lblSirskKbnNm2.Name = "lblSirskKbnNm2"
        Me.lblSirskKbnNm2.Size = New System.Drawing.Size(77, 13)
        Me.lblSirskKbnNm2.TabIndex = 9
        Me.lblSirskKbnNm2.Text = "ＫＫＫＫＱ"
        '
        'cboSirJigyou
        '
        Me.cboSirJigyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboSirJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboSirJigyou.DropDown.AllowResize = False
        Me.cboSirJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSirJigyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboSirJigyou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboSirJigyou.ListHeaderPane.Visible = False
        Me.cboSirJigyou.Location = New System.Drawing.Point(93, 77)
        Me.cboSirJigyou.Name = "cboSirJigyou"
        Me.cboSirJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboSirJigyou.Size = New System.Drawing.Size(126, 19)
        Me.cboSirJigyou.TabIndex = 7
        '
        'lblHinKbnNm1
        '
        Me.lblHinKbnNm1.AutoSize = True
        Me.lblHinKbnNm1.Location = New System.Drawing.Point(99, 134)
        Me.lblHinKbnNm1.Name = "lblHinKbnNm1"
        Me.lblHinKbnNm1.Size = New System.Drawing.Size(77, 13)
        Me.lblHinKbnNm1.TabIndex = 7
        Me.lblHinKbnNm1.Text = "ＫＫＫＫＱ"
        '
        'txtSirBukaCd
        '
        Me.txtSirBukaCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirBukaCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirBukaCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSirBukaCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirBukaCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSirBukaCd.Format = "Aa9#"
        Me.txtSirBukaCd.HighlightText = True
        Me.txtSirBukaCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirBukaCd.Location = New System.Drawing.Point(312, 77)
        Me.txtSirBukaCd.MaxLength = 4
        Me.txtSirBukaCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirBukaCd.Name = "txtSirBukaCd"
        Me.txtSirBukaCd.orgInvalidCdClear = True
        Me.txtSirBukaCd.orgLabelNm1 = Nothing
        Me.txtSirBukaCd.orgLabelNm2 = Nothing
        Me.txtSirBukaCd.orgLabelRm = Me.lblSIrBukaRm
        Me.txtSirBukaCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtSirBukaCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtSirBukaCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtSirBukaCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtSirBukaCd.orgNeedKeyDownSansyo = True
        Me.txtSirBukaCd.orgNeedValidCheck = True
        Me.txtSirBukaCd.orgNeedZaikoYou = False
        Me.txtSirBukaCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSirBukaCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Buka
        Me.txtSirBukaCd.Size = New System.Drawing.Size(55, 19)
        Me.txtSirBukaCd.TabIndex = 8
        Me.txtSirBukaCd.Text = "1234"
        '
        'lblSirskKbnNm1
        '
        Me.lblSirskKbnNm1.AutoSize = True
        Me.lblSirskKbnNm1.Location = New System.Drawing.Point(99, 36)
        Me.lblSirskKbnNm1.Name = "lblSirskKbnNm1"
        Me.lblSirskKbnNm1.Size = New System.Drawing.Size(77, 13)
        Me.lblSirskKbnNm1.TabIndex = 7
        Me.lblSirskKbnNm1.Text = "ＫＫＫＫＱ"
        '
        'txtSirTanCd
        '
        Me.txtSirTanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtSirTanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtSirTanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSirTanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtSirTanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtSirTanCd.Format = "Aa9#"
        Me.txtSirTanCd.HighlightText = True
        Me.txtSirTanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSirTanCd.Location = New System.Drawing.Point(535, 77)
        Me.txtSirTanCd.MaxLength = 4
        Me.txtSirTanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSirTanCd.Name = "txtSirTanCd"
        Me.txtSirTanCd.orgInvalidCdClear = True
        Me.txtSirTanCd.orgLabelNm1 = Nothing
        Me.txtSirTanCd.orgLabelNm2 = Nothing
        Me.txtSirTanCd.orgLabelRm = Me.lblSirTanRm
        Me.txtSirTanCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtSirTanCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtSirTanCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtSirTanCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtSirTanCd.orgNeedKeyDownSansyo = True
        Me.txtSirTanCd.orgNeedValidCheck = True
        Me.txtSirTanCd.orgNeedZaikoYou = False
        Me.txtSirTanCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtSirTanCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtSirTanCd.Size = New System.Drawing.Size(55, 19)
        Me.txtSirTanCd.TabIndex = 9
        Me.txtSirTanCd.Text = "1234"
        '
        'Label43
        '
        Me.Label43.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label43.Location = New System.Drawing.Point(238, 77)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(77, 19)
        Me.Label43.TabIndex = 5
        Me.Label43.Text = "部課"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label38.Location = New System.Drawing.Point(238, 55)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(77, 19)
        Me.Label38.TabIndex = 2
        Me.Label38.Text = "仕入先締日"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label44
        '
        Me.Label44.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label44.Location = New System.Drawing.Point(457, 77)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(77, 19)
        Me.Label44.TabIndex = 4
        Me.Label44.Text = "担当者"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label39.Location = New System.Drawing.Point(16, 33)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(77, 19)
        Me.Label39.TabIndex = 2
        Me.Label39.Text = "仕入先区分"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label45
        '
        Me.Label45.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label45.Location = New System.Drawing.Point(16, 77)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(77, 19)
        Me.Label45.TabIndex = 3
        Me.Label45.Text = "事業所"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label40.Location = New System.Drawing.Point(16, 55)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(77, 19)
        Me.Label40.TabIndex = 2
        Me.Label40.Text = "仕入先分類"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label41
        '
        Me.Label41.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label41.Location = New System.Drawing.Point(16, 131)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(77, 19)
        Me.Label41.TabIndex = 2
        Me.Label41.Text = "商品区分"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.pnl6)
        Me.TabPage6.Location = New System.Drawing.Point(4, 23)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(770, 254)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "帳票設定"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'pnl6
        '
        Me.pnl6.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.pnl6.Controls.Add(Me.Label4)
        Me.pnl6.Controls.Add(Me.Label10)
        Me.pnl6.Controls.Add(Me.txtDataStartLine)
        Me.pnl6.Controls.Add(Me.txtPageRowCount)
        Me.pnl6.Controls.Add(Me.Label26)
        Me.pnl6.Controls.Add(Me.Label27)
        Me.pnl6.Controls.Add(Me.chkKaiPage)
        Me.pnl6.Controls.Add(Me.Label22)
        Me.pnl6.Controls.Add(Me.txtDesignSheetNm)
        Me.pnl6.Controls.Add(Me.btnShowDesignXls)
        Me.pnl6.Controls.Add(Me.Label62)
        Me.pnl6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl6.Location = New System.Drawing.Point(0, 0)
        Me.pnl6.Name = "pnl6"
        Me.pnl6.Size = New System.Drawing.Size(770, 254)
        Me.pnl6.TabIndex = 6
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label22.Location = New System.Drawing.Point(15, 11)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(77, 19)
        Me.Label22.TabIndex = 27
        Me.Label22.Text = "改ページ"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDesignSheetNm
        '
        Me.txtDesignSheetNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDesignSheetNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtDesignSheetNm.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtDesignSheetNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtDesignSheetNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDesignSheetNm.HighlightText = True
        Me.txtDesignSheetNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtDesignSheetNm.Location = New System.Drawing.Point(150, 33)
        Me.txtDesignSheetNm.MaxLength = 30
        Me.txtDesignSheetNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtDesignSheetNm.Name = "txtDesignSheetNm"
        Me.txtDesignSheetNm.Size = New System.Drawing.Size(224, 19)
        Me.txtDesignSheetNm.TabIndex = 1
        Me.txtDesignSheetNm.Text = "ＫＫＫＫＱＫＫＫＫＱＫＫＫＫＱ"
        '
        'btnShowDesignXls
        '
        Me.btnShowDesignXls.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnShowDesignXls.ForeColor = System.Drawing.Color.White
        Me.btnShowDesignXls.Location = New System.Drawing.Point(380, 30)
        Me.btnShowDesignXls.Name = "btnShowDesignXls"
        Me.btnShowDesignXls.Size = New System.Drawing.Size(205, 25)
        Me.btnShowDesignXls.TabIndex = 2
        Me.btnShowDesignXls.Text = "デザインファイルを表示(&H)"
        Me.btnShowDesignXls.UseVisualStyleBackColor = False
        '
        'Label62
        '
        Me.Label62.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label62.Location = New System.Drawing.Point(14, 33)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(135, 19)
        Me.Label62.TabIndex = 28
        Me.Label62.Text = "デザインシート名"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnCancel.ForeColor = System.Drawing.Color.White
        Me.btnCancel.Location = New System.Drawing.Point(631, 342)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 27)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "ｷｬﾝｾﾙ(ESC)"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.Location = New System.Drawing.Point(531, 342)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(100, 27)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "OK(F5)"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label21.Location = New System.Drawing.Point(16, 345)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(77, 19)
        Me.Label21.TabIndex = 16
        Me.Label21.Text = "プリンタ"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboPrinter
        '
        Me.cboPrinter.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboPrinter.BackColor = System.Drawing.Color.White
        Me.cboPrinter.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboPrinter.DropDown.AllowResize = False
        Me.cboPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinter.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboPrinter.ForeColor = System.Drawing.Color.Black
        Me.cboPrinter.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboPrinter.ListHeaderPane.Visible = False
        Me.cboPrinter.Location = New System.Drawing.Point(94, 345)
        Me.cboPrinter.Name = "cboPrinter"
        Me.cboPrinter.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboPrinter.Size = New System.Drawing.Size(400, 19)
        Me.cboPrinter.TabIndex = 0
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuItemToLeft, Me.menuItemToRight, Me.menuItemChange})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(147, 70)
        '
        'menuItemToLeft
        '
        Me.menuItemToLeft.Name = "menuItemToLeft"
        Me.menuItemToLeft.Size = New System.Drawing.Size(146, 22)
        Me.menuItemToLeft.Text = "列を左に移動"
        '
        'menuItemToRight
        '
        Me.menuItemToRight.Name = "menuItemToRight"
        Me.menuItemToRight.Size = New System.Drawing.Size(146, 22)
        Me.menuItemToRight.Text = "列を右移動"
        '
        'menuItemChange
        '
        Me.menuItemChange.Name = "menuItemChange"
        Me.menuItemChange.Size = New System.Drawing.Size(146, 22)
        Me.menuItemChange.Text = "出力項目変更"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(219, 97)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 13)
        Me.Label4.TabIndex = 35
        Me.Label4.Text = "行目から"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(219, 75)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(21, 13)
        Me.Label10.TabIndex = 36
        Me.Label10.Text = "行"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDataStartLine
        '
        Me.txtDataStartLine.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDataStartLine.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDataStartLine.DropDown.AllowDrop = False
        Me.txtDataStartLine.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDataStartLine.HighlightText = True
        Me.txtDataStartLine.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDataStartLine.Location = New System.Drawing.Point(150, 94)
        Me.txtDataStartLine.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.txtDataStartLine.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtDataStartLine.Name = "txtDataStartLine"
        Me.txtDataStartLine.orgDisableArrowKeys = False
        Me.txtDataStartLine.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreValue
        Me.txtDataStartLine.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtDataStartLine.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtDataStartLine.Size = New System.Drawing.Size(63, 19)
        Me.txtDataStartLine.Spin.AllowSpin = False
        Me.txtDataStartLine.Spin.SpinOnKeys = False
        Me.txtDataStartLine.Spin.SpinOnWheel = False
        Me.txtDataStartLine.Spin.Wrap = False
        Me.txtDataStartLine.TabIndex = 4
        Me.txtDataStartLine.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'txtPageRowCount
        '
        Me.txtPageRowCount.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtPageRowCount.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtPageRowCount.DropDown.AllowDrop = False
        Me.txtPageRowCount.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtPageRowCount.HighlightText = True
        Me.txtPageRowCount.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtPageRowCount.Location = New System.Drawing.Point(150, 72)
        Me.txtPageRowCount.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.txtPageRowCount.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtPageRowCount.Name = "txtPageRowCount"
        Me.txtPageRowCount.orgDisableArrowKeys = False
        Me.txtPageRowCount.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.RestoreValue
        Me.txtPageRowCount.orgMaxValue = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.txtPageRowCount.orgMinValue = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.txtPageRowCount.Size = New System.Drawing.Size(63, 19)
        Me.txtPageRowCount.Spin.AllowSpin = False
        Me.txtPageRowCount.Spin.SpinOnKeys = False
        Me.txtPageRowCount.Spin.SpinOnWheel = False
        Me.txtPageRowCount.Spin.Wrap = False
        Me.txtPageRowCount.TabIndex = 3
        Me.txtPageRowCount.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label26.Location = New System.Drawing.Point(14, 94)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(135, 19)
        Me.Label26.TabIndex = 33
        Me.Label26.Text = "データ開始行"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label27.Location = New System.Drawing.Point(14, 72)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(135, 19)
        Me.Label27.TabIndex = 34
        Me.Label27.Text = "１ﾍﾟｰｼﾞ行数"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FRM_LS01_002
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(780, 376)
        Me.Controls.Add(Me.cboPrinter)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.tab1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_LS01_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "発注明細表　詳細設定"
        Me.Panel1.ResumeLayout(False)
        CType(Me.cboJoken, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKey3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKey2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboKey1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab1.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.cboZeiSyutuHou, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.pnlKoumokuGoukei.ResumeLayout(False)
        CType(Me.spdOutputItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdOutputItem_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spdOutputItem_Sheet2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.pnlTab1.ResumeLayout(False)
        Me.pnlTab1.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.pnlKakouKbn.ResumeLayout(False)
        Me.pnlKakouKbn.PerformLayout()
        Me.pnlTorihiki.ResumeLayout(False)
        Me.pnlTorihiki.PerformLayout()
        Me.pnlNohin.ResumeLayout(False)
        Me.pnlNohin.PerformLayout()
        CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTekiyou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMemo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKenmei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGotantou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHtuNoFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNoukiYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJyuNoFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHtuNoTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNoukiYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJyuNoTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtChokusoCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBukaCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTikuCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTanCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.pnlTab2.ResumeLayout(False)
        Me.pnlTab2.PerformLayout()
        Me.pnlChokuso.ResumeLayout(False)
        Me.pnlChokuso.PerformLayout()
        CType(Me.txtMeiNoukiTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKinTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboDenkuRm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTankaTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInsuTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinCdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJurTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoukoCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMark.ResumeLayout(False)
        Me.pnlMark.PerformLayout()
        CType(Me.txtHinmei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKikaku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJurFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboHinSyuRm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInsuFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTankaFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKinFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMeiNoukiFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBikou, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.pnlTab3.ResumeLayout(False)
        Me.pnlTab3.PerformLayout()
        CType(Me.txtHinBnrCd6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinBnrCd1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskKbn1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirSime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskKbn2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSIrskKbn3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskKbn4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirskKbn5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirBnrCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboSirJigyou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirBukaCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSirTanCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage6.ResumeLayout(False)
        Me.pnl6.ResumeLayout(False)
        Me.pnl6.PerformLayout()
        CType(Me.txtDesignSheetNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboPrinter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.txtDataStartLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPageRowCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
