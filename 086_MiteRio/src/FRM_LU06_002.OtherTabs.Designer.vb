Partial Public Class FRM_LU06_002
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_LU06_002))
        Me.lblHinBnr1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr1.Location = New System.Drawing.Point(16, 154)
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
        Me.Label74.Text = "得意先マスタ条件"
        Me.Label74.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTokTanRm
        '
        Me.lblTokTanRm.AutoSize = True
        Me.lblTokTanRm.Location = New System.Drawing.Point(596, 80)
        Me.lblTokTanRm.Name = "lblTokTanRm"
        Me.lblTokTanRm.Size = New System.Drawing.Size(63, 13)
        Me.lblTokTanRm.TabIndex = 16
        Me.lblTokTanRm.Text = "担当略名"
        '
        'txtTokskKbn1
        '
        Me.txtTokskKbn1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskKbn1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTokskKbn1.BackColor = System.Drawing.Color.White
        Me.txtTokskKbn1.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtTokskKbn1.DropDown.AllowDrop = False
        Me.txtTokskKbn1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskKbn1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTokskKbn1.ForeColor = System.Drawing.Color.Black
        Me.txtTokskKbn1.Format = "H"
        Me.txtTokskKbn1.HighlightText = True
        Me.txtTokskKbn1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTokskKbn1.Location = New System.Drawing.Point(177, 33)
        Me.txtTokskKbn1.MaxLength = 1
        Me.txtTokskKbn1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskKbn1.Name = "txtTokskKbn1"
        Me.txtTokskKbn1.Size = New System.Drawing.Size(20, 19)
        Me.txtTokskKbn1.TabIndex = 0
        '
        'lblTokBukaRm
        '
        Me.lblTokBukaRm.AutoSize = True
        Me.lblTokBukaRm.Location = New System.Drawing.Point(370, 80)
        Me.lblTokBukaRm.Name = "lblTokBukaRm"
        Me.lblTokBukaRm.Size = New System.Drawing.Size(77, 13)
        Me.lblTokBukaRm.TabIndex = 17
        Me.lblTokBukaRm.Text = "部課略名Ｑ"
        '
        'txtTokSime
        '
        Me.txtTokSime.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokSime.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTokSime.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokSime.BackColor = System.Drawing.Color.White
        Me.txtTokSime.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokSime.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokSime.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTokSime.ForeColor = System.Drawing.Color.Black
        Me.txtTokSime.Format = "9"
        Me.txtTokSime.HighlightText = True
        Me.txtTokSime.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTokSime.Location = New System.Drawing.Point(312, 55)
        Me.txtTokSime.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokSime.Name = "txtTokSime"
        Me.txtTokSime.Size = New System.Drawing.Size(28, 19)
        Me.txtTokSime.TabIndex = 6
        Me.txtTokSime.Text = "99"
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
        'txtTokskKbn2
        '
        Me.txtTokskKbn2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskKbn2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTokskKbn2.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtTokskKbn2.DropDown.AllowDrop = False
        Me.txtTokskKbn2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskKbn2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTokskKbn2.Format = "H"
        Me.txtTokskKbn2.HighlightText = True
        Me.txtTokskKbn2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTokskKbn2.Location = New System.Drawing.Point(287, 33)
        Me.txtTokskKbn2.MaxLength = 1
        Me.txtTokskKbn2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskKbn2.Name = "txtTokskKbn2"
        Me.txtTokskKbn2.Size = New System.Drawing.Size(20, 19)
        Me.txtTokskKbn2.TabIndex = 1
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
        'txtTokskKbn3
        '
        Me.txtTokskKbn3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskKbn3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTokskKbn3.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtTokskKbn3.DropDown.AllowDrop = False
        Me.txtTokskKbn3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskKbn3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTokskKbn3.Format = "H"
        Me.txtTokskKbn3.HighlightText = True
        Me.txtTokskKbn3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTokskKbn3.Location = New System.Drawing.Point(401, 33)
        Me.txtTokskKbn3.MaxLength = 1
        Me.txtTokskKbn3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskKbn3.Name = "txtTokskKbn3"
        Me.txtTokskKbn3.Size = New System.Drawing.Size(20, 19)
        Me.txtTokskKbn3.TabIndex = 2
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
        'lblTokskKbnNm5
        '
        Me.lblTokskKbnNm5.AutoSize = True
        Me.lblTokskKbnNm5.Location = New System.Drawing.Point(559, 36)
        Me.lblTokskKbnNm5.Name = "lblTokskKbnNm5"
        Me.lblTokskKbnNm5.Size = New System.Drawing.Size(77, 13)
        Me.lblTokskKbnNm5.TabIndex = 9
        Me.lblTokskKbnNm5.Text = "ＫＫＫＫＱ"
        '
        'txtTokskKbn4
        '
        Me.txtTokskKbn4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskKbn4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTokskKbn4.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtTokskKbn4.DropDown.AllowDrop = False
        Me.txtTokskKbn4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskKbn4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTokskKbn4.Format = "H"
        Me.txtTokskKbn4.HighlightText = True
        Me.txtTokskKbn4.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTokskKbn4.Location = New System.Drawing.Point(520, 33)
        Me.txtTokskKbn4.MaxLength = 1
        Me.txtTokskKbn4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskKbn4.Name = "txtTokskKbn4"
        Me.txtTokskKbn4.Size = New System.Drawing.Size(20, 19)
        Me.txtTokskKbn4.TabIndex = 3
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
        'lblTokskKbnNm4
        '
        Me.lblTokskKbnNm4.AutoSize = True
        Me.lblTokskKbnNm4.Location = New System.Drawing.Point(437, 36)
        Me.lblTokskKbnNm4.Name = "lblTokskKbnNm4"
        Me.lblTokskKbnNm4.Size = New System.Drawing.Size(77, 13)
        Me.lblTokskKbnNm4.TabIndex = 9
        Me.lblTokskKbnNm4.Text = "ＫＫＫＫＱ"
        '
        'txtTokskKbn5
        '
        Me.txtTokskKbn5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokskKbn5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Cut
        Me.txtTokskKbn5.ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtTokskKbn5.DropDown.AllowDrop = False
        Me.txtTokskKbn5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokskKbn5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTokskKbn5.Format = "H"
        Me.txtTokskKbn5.HighlightText = True
        Me.txtTokskKbn5.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtTokskKbn5.Location = New System.Drawing.Point(642, 33)
        Me.txtTokskKbn5.MaxLength = 1
        Me.txtTokskKbn5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokskKbn5.Name = "txtTokskKbn5"
        Me.txtTokskKbn5.Size = New System.Drawing.Size(20, 19)
        Me.txtTokskKbn5.TabIndex = 4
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
        'lblTokskKbnNm3
        '
        Me.lblTokskKbnNm3.AutoSize = True
        Me.lblTokskKbnNm3.Location = New System.Drawing.Point(322, 36)
        Me.lblTokskKbnNm3.Name = "lblTokskKbnNm3"
        Me.lblTokskKbnNm3.Size = New System.Drawing.Size(77, 13)
        Me.lblTokskKbnNm3.TabIndex = 9
        Me.lblTokskKbnNm3.Text = "ＫＫＫＫＱ"
        '
        'txtTokBnrCd
        '
        Me.txtTokBnrCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokBnrCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokBnrCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokBnrCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokBnrCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTokBnrCd.Format = "Aa9#"
        Me.txtTokBnrCd.HighlightText = True
        Me.txtTokBnrCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokBnrCd.Location = New System.Drawing.Point(93, 55)
        Me.txtTokBnrCd.MaxLength = 4
        Me.txtTokBnrCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokBnrCd.Name = "txtTokBnrCd"
        Me.txtTokBnrCd.orgInvalidCdClear = True
        Me.txtTokBnrCd.orgLabelNm1 = Nothing
        Me.txtTokBnrCd.orgLabelNm2 = Nothing
        Me.txtTokBnrCd.orgLabelRm = Me.lblTokBnrNm
        Me.txtTokBnrCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtTokBnrCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtTokBnrCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtTokBnrCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtTokBnrCd.orgNeedKeyDownSansyo = True
        Me.txtTokBnrCd.orgNeedValidCheck = True
        Me.txtTokBnrCd.orgNeedZaikoYou = False
        Me.txtTokBnrCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTokBnrCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.TokskBnr
        Me.txtTokBnrCd.Size = New System.Drawing.Size(55, 19)
        Me.txtTokBnrCd.TabIndex = 5
        Me.txtTokBnrCd.Text = "1234"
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
        'lblTokskKbnNm2
        '
        Me.lblTokskKbnNm2.AutoSize = True
        Me.lblTokskKbnNm2.Location = New System.Drawing.Point(207, 36)
        Me.lblTokskKbnNm2.Name = "lblTokskKbnNm2"
        Me.lblTokskKbnNm2.Size = New System.Drawing.Size(77, 13)
        Me.lblTokskKbnNm2.TabIndex = 9
        Me.lblTokskKbnNm2.Text = "ＫＫＫＫＱ"
        '
        'cboTokJigyou
        '
        Me.cboTokJigyou.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.cboTokJigyou.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboTokJigyou.DropDown.AllowResize = False
        Me.cboTokJigyou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTokJigyou.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.cboTokJigyou.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboTokJigyou.ListHeaderPane.Visible = False
        Me.cboTokJigyou.Location = New System.Drawing.Point(93, 77)
        Me.cboTokJigyou.Name = "cboTokJigyou"
        Me.cboTokJigyou.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboTokJigyou.Size = New System.Drawing.Size(126, 19)
        Me.cboTokJigyou.TabIndex = 7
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
        'txtTokBukaCd
        '
        Me.txtTokBukaCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokBukaCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokBukaCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokBukaCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokBukaCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTokBukaCd.Format = "Aa9#"
        Me.txtTokBukaCd.HighlightText = True
        Me.txtTokBukaCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokBukaCd.Location = New System.Drawing.Point(313, 77)
        Me.txtTokBukaCd.MaxLength = 4
        Me.txtTokBukaCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokBukaCd.Name = "txtTokBukaCd"
        Me.txtTokBukaCd.orgInvalidCdClear = True
        Me.txtTokBukaCd.orgLabelNm1 = Nothing
        Me.txtTokBukaCd.orgLabelNm2 = Nothing
        Me.txtTokBukaCd.orgLabelRm = Me.lblTokBukaRm
        Me.txtTokBukaCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtTokBukaCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtTokBukaCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtTokBukaCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtTokBukaCd.orgNeedKeyDownSansyo = True
        Me.txtTokBukaCd.orgNeedValidCheck = True
        Me.txtTokBukaCd.orgNeedZaikoYou = False
        Me.txtTokBukaCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTokBukaCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Buka
        Me.txtTokBukaCd.Size = New System.Drawing.Size(55, 19)
        Me.txtTokBukaCd.TabIndex = 8
        Me.txtTokBukaCd.Text = "1234"
        '
        'lblTokskKbnNm1
        '
        Me.lblTokskKbnNm1.AutoSize = True
        Me.lblTokskKbnNm1.Location = New System.Drawing.Point(99, 36)
        Me.lblTokskKbnNm1.Name = "lblTokskKbnNm1"
        Me.lblTokskKbnNm1.Size = New System.Drawing.Size(77, 13)
        Me.lblTokskKbnNm1.TabIndex = 7
        Me.lblTokskKbnNm1.Text = "ＫＫＫＫＱ"
        '
        'txtTokTanCd
        '
        Me.txtTokTanCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtTokTanCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        Me.txtTokTanCd.ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtTokTanCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.EllipsisEnd
        Me.txtTokTanCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtTokTanCd.Format = "Aa9#"
        Me.txtTokTanCd.HighlightText = True
        Me.txtTokTanCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTokTanCd.Location = New System.Drawing.Point(535, 77)
        Me.txtTokTanCd.MaxLength = 4
        Me.txtTokTanCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtTokTanCd.Name = "txtTokTanCd"
        Me.txtTokTanCd.orgInvalidCdClear = True
        Me.txtTokTanCd.orgLabelNm1 = Nothing
        Me.txtTokTanCd.orgLabelNm2 = Nothing
        Me.txtTokTanCd.orgLabelRm = Me.lblTokTanRm
        Me.txtTokTanCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.All
        Me.txtTokTanCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtTokTanCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.All
        Me.txtTokTanCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtTokTanCd.orgNeedKeyDownSansyo = True
        Me.txtTokTanCd.orgNeedValidCheck = True
        Me.txtTokTanCd.orgNeedZaikoYou = False
        Me.txtTokTanCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoAll
        Me.txtTokTanCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
        Me.txtTokTanCd.Size = New System.Drawing.Size(55, 19)
        Me.txtTokTanCd.TabIndex = 9
        Me.txtTokTanCd.Text = "1234"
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
        Me.Label38.Text = "得意先締日"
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
        Me.Label39.Text = "得意先区分"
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
        Me.Label40.Text = "得意先分類"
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
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(767, 258)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "帳票設定"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'pnl6
        '
        Me.pnl6.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.pnl6.Controls.Add(Me.Label22)
        Me.pnl6.Controls.Add(Me.Label20)
        Me.pnl6.Controls.Add(Me.txtDataStartLine)
        Me.pnl6.Controls.Add(Me.txtPageRowCount)
        Me.pnl6.Controls.Add(Me.Label19)
        Me.pnl6.Controls.Add(Me.Label1)
        Me.pnl6.Controls.Add(Me.Label10)
        Me.pnl6.Controls.Add(Me.txtDesignSheetNm)
        Me.pnl6.Controls.Add(Me.btnShowDesignXls)
        Me.pnl6.Controls.Add(Me.Label62)
        Me.pnl6.Controls.Add(Me.chkKaiPage)
        Me.pnl6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl6.Location = New System.Drawing.Point(3, 3)
        Me.pnl6.Name = "pnl6"
        Me.pnl6.Size = New System.Drawing.Size(761, 252)
        Me.pnl6.TabIndex = 4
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
        Me.btnCancel.Location = New System.Drawing.Point(627, 337)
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
        Me.btnOk.Location = New System.Drawing.Point(527, 337)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(100, 27)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = "OK(F5)"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label21.Location = New System.Drawing.Point(19, 341)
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
        Me.cboPrinter.Location = New System.Drawing.Point(97, 342)
        Me.cboPrinter.Name = "cboPrinter"
        Me.cboPrinter.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.GcShortcut1.SetShortcuts(Me.cboPrinter, New GrapeCity.Win.Editors.ShortcutCollection(New System.Windows.Forms.Keys() {System.Windows.Forms.Keys.Space}, New Object() {Me.cboPrinter}, New String() {"SwitchDropDown"}))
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
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(220, 97)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(63, 13)
        Me.Label22.TabIndex = 35
        Me.Label22.Text = "行目から"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(220, 75)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(21, 13)
        Me.Label20.TabIndex = 36
        Me.Label20.Text = "行"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDataStartLine
        '
        Me.txtDataStartLine.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Cut
        Me.txtDataStartLine.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtDataStartLine.DropDown.AllowDrop = False
        Me.txtDataStartLine.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Flat
        Me.txtDataStartLine.HighlightText = True
        Me.txtDataStartLine.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDataStartLine.Location = New System.Drawing.Point(151, 94)
        Me.txtDataStartLine.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.txtDataStartLine.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtDataStartLine.Name = "txtDataStartLine"
        Me.txtDataStartLine.orgDisableArrowKeys = False
        Me.txtDataStartLine.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Reverted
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
        Me.txtPageRowCount.Location = New System.Drawing.Point(151, 72)
        Me.txtPageRowCount.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.txtPageRowCount.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtPageRowCount.Name = "txtPageRowCount"
        Me.txtPageRowCount.orgDisableArrowKeys = False
        Me.txtPageRowCount.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.Reverted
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
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label19.Location = New System.Drawing.Point(15, 94)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(135, 19)
        Me.Label19.TabIndex = 33
        Me.Label19.Text = "データ開始行"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(15, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(135, 19)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "１ﾍﾟｰｼﾞ行数"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FRM_LU06_002
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(781, 368)
        Me.Controls.Add(Me.cboPrinter)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.tab1)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_LU06_002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "受注明細表　詳細設定"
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
        Me.pnlTorihiki.ResumeLayout(False)
        Me.pnlTorihiki.PerformLayout()
        Me.pnlNohin.ResumeLayout(False)
        Me.pnlNohin.PerformLayout()
        CType(Me.txtInpman, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTekiyou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMemo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtKenmei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtGotantou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNoukiYmdTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJyuNoFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNoukiYmdFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJyuNoTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboJigyou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNounyuCd, System.ComponentModel.ISupportInitialize).EndInit()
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
        CType(Me.txtSirskCd, System.ComponentModel.ISupportInitialize).EndInit()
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
        CType(Me.txtTokskKbn1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokSime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskKbn2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskKbn3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskKbn4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokskKbn5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtHinKbn5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokBnrCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboTokJigyou, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokBukaCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTokTanCd, System.ComponentModel.ISupportInitialize).EndInit()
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
