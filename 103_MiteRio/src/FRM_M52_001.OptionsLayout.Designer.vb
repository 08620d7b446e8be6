Partial Class FRM_M52_001
    Inherits MiteRio.FRM_COM01_001

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Me.Label10.TabIndex = 107
        Me.Label10.Text = "掛率使用要否"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cboYoteiSurYouhi.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        CType(Me.cboYoteiSurYouhi, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.cboYoteiSurYouhi.DropDown, GrapeCity.Win.Editors.DropDown).AllowResize = False
        Me.cboYoteiSurYouhi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboYoteiSurYouhi.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.cboYoteiSurYouhi.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboYoteiSurYouhi.ListHeaderPane.Visible = False
        Me.cboYoteiSurYouhi.Location = New System.Drawing.Point(131, 445)
        Me.cboYoteiSurYouhi.Name = "cboYoteiSurYouhi"
        Me.cboYoteiSurYouhi.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboYoteiSurYouhi.Size = New System.Drawing.Size(69, 19)
        Me.cboYoteiSurYouhi.TabIndex = 52
        Me.cboYoteiSurYouhi.Visible = False
        '
        'cboZaikoYouhi
        '
        Me.cboZaikoYouhi.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        CType(Me.cboZaikoYouhi, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.cboZaikoYouhi.DisabledBackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        CType(Me.cboZaikoYouhi.DropDown, GrapeCity.Win.Editors.DropDown).AllowResize = False
        Me.cboZaikoYouhi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboZaikoYouhi.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.cboZaikoYouhi.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboZaikoYouhi.ListDisabledItemStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.cboZaikoYouhi.ListHeaderPane.Visible = False
        Me.cboZaikoYouhi.Location = New System.Drawing.Point(116, 403)
        Me.cboZaikoYouhi.Name = "cboZaikoYouhi"
        Me.cboZaikoYouhi.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboZaikoYouhi.Size = New System.Drawing.Size(69, 19)
        Me.cboZaikoYouhi.TabIndex = 49
        '
        'Label42
        '
        Me.Label42.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label42.ForeColor = System.Drawing.Color.Black
        Me.Label42.Location = New System.Drawing.Point(9, 445)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(124, 19)
        Me.Label42.TabIndex = 105
        Me.Label42.Text = "予定数量管理要否"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label42.Visible = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(9, 403)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(110, 19)
        Me.Label5.TabIndex = 105
        Me.Label5.Text = "在庫管理要否"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboKngHsuFl
        '
        Me.cboKngHsuFl.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        CType(Me.cboKngHsuFl, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.cboKngHsuFl.DropDown, GrapeCity.Win.Editors.DropDown).AllowResize = False
        Me.cboKngHsuFl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKngHsuFl.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.cboKngHsuFl.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKngHsuFl.ListHeaderPane.Visible = False
        Me.cboKngHsuFl.Location = New System.Drawing.Point(116, 382)
        Me.cboKngHsuFl.Name = "cboKngHsuFl"
        Me.cboKngHsuFl.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKngHsuFl.Size = New System.Drawing.Size(123, 19)
        Me.cboKngHsuFl.TabIndex = 47
        '
        'cboHinSyuCdNsk
        '
        Me.cboHinSyuCdNsk.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        CType(Me.cboHinSyuCdNsk, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.cboHinSyuCdNsk.DropDown, GrapeCity.Win.Editors.DropDown).AllowResize = False
        Me.cboHinSyuCdNsk.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHinSyuCdNsk.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.cboHinSyuCdNsk.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboHinSyuCdNsk.ListHeaderPane.Visible = False
        Me.cboHinSyuCdNsk.Location = New System.Drawing.Point(630, 262)
        Me.cboHinSyuCdNsk.Name = "cboHinSyuCdNsk"
        Me.cboHinSyuCdNsk.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboHinSyuCdNsk.Size = New System.Drawing.Size(62, 19)
        Me.cboHinSyuCdNsk.TabIndex = 34
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label32.ForeColor = System.Drawing.Color.Black
        Me.Label32.Location = New System.Drawing.Point(579, 262)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(55, 19)
        Me.Label32.TabIndex = 102
        Me.Label32.Text = "入出庫"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboHinSyuCdUri
        '
        Me.cboHinSyuCdUri.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        CType(Me.cboHinSyuCdUri, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.cboHinSyuCdUri.DropDown, GrapeCity.Win.Editors.DropDown).AllowResize = False
        Me.cboHinSyuCdUri.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHinSyuCdUri.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.cboHinSyuCdUri.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboHinSyuCdUri.ListHeaderPane.Visible = False
        Me.cboHinSyuCdUri.Location = New System.Drawing.Point(496, 262)
        Me.cboHinSyuCdUri.Name = "cboHinSyuCdUri"
        Me.cboHinSyuCdUri.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboHinSyuCdUri.Size = New System.Drawing.Size(62, 19)
        Me.cboHinSyuCdUri.TabIndex = 33
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label31.ForeColor = System.Drawing.Color.Black
        Me.Label31.Location = New System.Drawing.Point(456, 262)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(40, 19)
        Me.Label31.TabIndex = 100
        Me.Label31.Text = "売上"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboHinSyuCdJyu
        '
        Me.cboHinSyuCdJyu.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        CType(Me.cboHinSyuCdJyu, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.cboHinSyuCdJyu.DropDown, GrapeCity.Win.Editors.DropDown).AllowResize = False
        Me.cboHinSyuCdJyu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHinSyuCdJyu.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.cboHinSyuCdJyu.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboHinSyuCdJyu.ListHeaderPane.Visible = False
        Me.cboHinSyuCdJyu.Location = New System.Drawing.Point(372, 262)
        Me.cboHinSyuCdJyu.Name = "cboHinSyuCdJyu"
        Me.cboHinSyuCdJyu.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboHinSyuCdJyu.Size = New System.Drawing.Size(62, 19)
        Me.cboHinSyuCdJyu.TabIndex = 32
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label30.ForeColor = System.Drawing.Color.Black
        Me.Label30.Location = New System.Drawing.Point(333, 262)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(40, 19)
        Me.Label30.TabIndex = 98
        Me.Label30.Text = "受注"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboHinSyuCdSir
        '
        Me.cboHinSyuCdSir.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        CType(Me.cboHinSyuCdSir, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.cboHinSyuCdSir.DropDown, GrapeCity.Win.Editors.DropDown).AllowResize = False
        Me.cboHinSyuCdSir.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHinSyuCdSir.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.cboHinSyuCdSir.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboHinSyuCdSir.ListHeaderPane.Visible = False
        Me.cboHinSyuCdSir.Location = New System.Drawing.Point(250, 262)
        Me.cboHinSyuCdSir.Name = "cboHinSyuCdSir"
        Me.cboHinSyuCdSir.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboHinSyuCdSir.Size = New System.Drawing.Size(62, 19)
        Me.cboHinSyuCdSir.TabIndex = 31
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label29.ForeColor = System.Drawing.Color.Black
        Me.Label29.Location = New System.Drawing.Point(210, 262)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(40, 19)
        Me.Label29.TabIndex = 96
        Me.Label29.Text = "仕入"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboHinSyuCdHtu
        '
        Me.cboHinSyuCdHtu.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        CType(Me.cboHinSyuCdHtu, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.cboHinSyuCdHtu.DropDown, GrapeCity.Win.Editors.DropDown).AllowResize = False
        Me.cboHinSyuCdHtu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHinSyuCdHtu.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.cboHinSyuCdHtu.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboHinSyuCdHtu.ListHeaderPane.Visible = False
        Me.cboHinSyuCdHtu.Location = New System.Drawing.Point(131, 262)
        Me.cboHinSyuCdHtu.Name = "cboHinSyuCdHtu"
        Me.cboHinSyuCdHtu.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboHinSyuCdHtu.Size = New System.Drawing.Size(62, 19)
        Me.cboHinSyuCdHtu.TabIndex = 30
        '
        'cboKazeiSircd
        '
        Me.cboKazeiSircd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        CType(Me.cboKazeiSircd, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.cboKazeiSircd.DropDown, GrapeCity.Win.Editors.DropDown).AllowResize = False
        Me.cboKazeiSircd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKazeiSircd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.cboKazeiSircd.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKazeiSircd.ListHeaderPane.Visible = False
        Me.cboKazeiSircd.Location = New System.Drawing.Point(310, 219)
        Me.cboKazeiSircd.Name = "cboKazeiSircd"
        Me.cboKazeiSircd.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKazeiSircd.Size = New System.Drawing.Size(63, 19)
        Me.cboKazeiSircd.TabIndex = 28
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(199, 219)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(114, 19)
        Me.Label21.TabIndex = 93
        Me.Label21.Text = "課税区分(仕入)"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboKazeiUricd
        '
        Me.cboKazeiUricd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        CType(Me.cboKazeiUricd, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        CType(Me.cboKazeiUricd.DropDown, GrapeCity.Win.Editors.DropDown).AllowResize = False
        Me.cboKazeiUricd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKazeiUricd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.cboKazeiUricd.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.cboKazeiUricd.ListHeaderPane.Visible = False
        Me.cboKazeiUricd.Location = New System.Drawing.Point(120, 219)
        Me.cboKazeiUricd.Name = "cboKazeiUricd"
        Me.cboKazeiUricd.Padding = New System.Windows.Forms.Padding(1, 0, 1, 1)
        Me.cboKazeiUricd.Size = New System.Drawing.Size(62, 19)
        Me.cboKazeiUricd.TabIndex = 27
        '
        'txtLeadTime
        '
        Me.txtLeadTime.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtLeadTime.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtLeadTime.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtLeadTime.HighlightText = True
        Me.txtLeadTime.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtLeadTime.Location = New System.Drawing.Point(116, 340)
        Me.txtLeadTime.Name = "txtLeadTime"
        Me.txtLeadTime.orgDisableArrowKeys = False
        Me.txtLeadTime.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.StopAndShowErrorMessage
        Me.txtLeadTime.orgMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txtLeadTime.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtLeadTime.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.SpinButton3})
        Me.txtLeadTime.Size = New System.Drawing.Size(63, 19)
        Me.txtLeadTime.Spin.AllowSpin = False
        Me.txtLeadTime.TabIndex = 43
        Me.txtLeadTime.Value = New Decimal(New Integer() {1200, 0, 0, 0})
        '
        'SpinButton3
        '
        Me.SpinButton3.Name = "SpinButton3"
        '
        'txtYoteiSur
        '
        Me.txtYoteiSur.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtYoteiSur.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtYoteiSur.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtYoteiSur.HighlightText = True
        Me.txtYoteiSur.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtYoteiSur.Location = New System.Drawing.Point(315, 445)
        Me.txtYoteiSur.Name = "txtYoteiSur"
        Me.txtYoteiSur.orgDisableArrowKeys = False
        Me.txtYoteiSur.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.StopAndShowErrorMessage
        Me.txtYoteiSur.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtYoteiSur.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtYoteiSur.SideButtons.AddRange(New GrapeCity.Win.Editors.SideButtonBase() {Me.SpinButton1})
        Me.txtYoteiSur.Size = New System.Drawing.Size(128, 19)
        Me.txtYoteiSur.TabIndex = 53
        Me.txtYoteiSur.Visible = False
        '
        'SpinButton1
        '
        Me.SpinButton1.Name = "SpinButton1"
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(691, 29)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(59, 19)
        Me.Label16.TabIndex = 89
        Me.Label16.Text = "単位"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(9, 219)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(114, 19)
        Me.Label15.TabIndex = 88
        Me.Label15.Text = "課税区分(売上)"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHinKbn4
        '
        Me.txtHinKbn4.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtHinKbn4.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtHinKbn4.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        CType(Me.txtHinKbn4, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn4.DropDown.AllowDrop = False
        Me.txtHinKbn4.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Always
        Me.txtHinKbn4.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtHinKbn4.Format = "H"
        Me.txtHinKbn4.HighlightText = True
        Me.txtHinKbn4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinKbn4.Location = New System.Drawing.Point(515, 303)
        Me.txtHinKbn4.MaxLength = 1
        Me.txtHinKbn4.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinKbn4.Name = "txtHinKbn4"
        Me.txtHinKbn4.Size = New System.Drawing.Size(23, 19)
        Me.txtHinKbn4.TabIndex = 41
        '
        'txtHinKbn3
        '
        Me.txtHinKbn3.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtHinKbn3.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtHinKbn3.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        CType(Me.txtHinKbn3, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn3.DropDown.AllowDrop = False
        Me.txtHinKbn3.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Always
        Me.txtHinKbn3.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtHinKbn3.Format = "H"
        Me.txtHinKbn3.HighlightText = True
        Me.txtHinKbn3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinKbn3.Location = New System.Drawing.Point(400, 303)
        Me.txtHinKbn3.MaxLength = 1
        Me.txtHinKbn3.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinKbn3.Name = "txtHinKbn3"
        Me.txtHinKbn3.Size = New System.Drawing.Size(23, 19)
        Me.txtHinKbn3.TabIndex = 40
        '
        'txtHinKbn2
        '
        Me.txtHinKbn2.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtHinKbn2.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtHinKbn2.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        CType(Me.txtHinKbn2, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn2.DropDown.AllowDrop = False
        Me.txtHinKbn2.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Always
        Me.txtHinKbn2.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtHinKbn2.Format = "H"
        Me.txtHinKbn2.HighlightText = True
        Me.txtHinKbn2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinKbn2.Location = New System.Drawing.Point(284, 303)
        Me.txtHinKbn2.MaxLength = 1
        Me.txtHinKbn2.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinKbn2.Name = "txtHinKbn2"
        Me.txtHinKbn2.Size = New System.Drawing.Size(23, 19)
        Me.txtHinKbn2.TabIndex = 39
        '
        'txtHinKbn1
        '
        Me.txtHinKbn1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtHinKbn1.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtHinKbn1.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        CType(Me.txtHinKbn1, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn1.DropDown.AllowDrop = False
        Me.txtHinKbn1.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Always
        Me.txtHinKbn1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtHinKbn1.Format = "H"
        Me.txtHinKbn1.HighlightText = True
        Me.txtHinKbn1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinKbn1.Location = New System.Drawing.Point(169, 303)
        Me.txtHinKbn1.MaxLength = 1
        Me.txtHinKbn1.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinKbn1.Name = "txtHinKbn1"
        Me.txtHinKbn1.Size = New System.Drawing.Size(23, 19)
        Me.txtHinKbn1.TabIndex = 38
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(9, 382)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(110, 19)
        Me.Label12.TabIndex = 87
        Me.Label12.Text = "金額端数区分"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinKbn5
        '
        Me.lblHinKbn5.BackColor = System.Drawing.Color.Transparent
        Me.lblHinKbn5.ForeColor = System.Drawing.Color.Black
        Me.lblHinKbn5.Location = New System.Drawing.Point(549, 302)
        Me.lblHinKbn5.Name = "lblHinKbn5"
        Me.lblHinKbn5.Size = New System.Drawing.Size(80, 18)
        Me.lblHinKbn5.TabIndex = 87
        Me.lblHinKbn5.Text = "名称未設定"
        Me.lblHinKbn5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHinKbn4
        '
        Me.lblHinKbn4.BackColor = System.Drawing.Color.Transparent
        Me.lblHinKbn4.ForeColor = System.Drawing.Color.Black
        Me.lblHinKbn4.Location = New System.Drawing.Point(434, 302)
        Me.lblHinKbn4.Name = "lblHinKbn4"
        Me.lblHinKbn4.Size = New System.Drawing.Size(80, 18)
        Me.lblHinKbn4.TabIndex = 87
        Me.lblHinKbn4.Text = "名称未設定"
        Me.lblHinKbn4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHinKbn3
        '
        Me.lblHinKbn3.BackColor = System.Drawing.Color.Transparent
        Me.lblHinKbn3.ForeColor = System.Drawing.Color.Black
        Me.lblHinKbn3.Location = New System.Drawing.Point(319, 302)
        Me.lblHinKbn3.Name = "lblHinKbn3"
        Me.lblHinKbn3.Size = New System.Drawing.Size(80, 18)
        Me.lblHinKbn3.TabIndex = 87
        Me.lblHinKbn3.Text = "名称未設定"
        Me.lblHinKbn3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHinKbn2
        '
        Me.lblHinKbn2.BackColor = System.Drawing.Color.Transparent
        Me.lblHinKbn2.ForeColor = System.Drawing.Color.Black
        Me.lblHinKbn2.Location = New System.Drawing.Point(205, 302)
        Me.lblHinKbn2.Name = "lblHinKbn2"
        Me.lblHinKbn2.Size = New System.Drawing.Size(80, 18)
        Me.lblHinKbn2.TabIndex = 87
        Me.lblHinKbn2.Text = "名称未設定"
        Me.lblHinKbn2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHinKbn1
        '
        Me.lblHinKbn1.BackColor = System.Drawing.Color.Transparent
        Me.lblHinKbn1.ForeColor = System.Drawing.Color.Black
        Me.lblHinKbn1.Location = New System.Drawing.Point(90, 302)
        Me.lblHinKbn1.Name = "lblHinKbn1"
        Me.lblHinKbn1.Size = New System.Drawing.Size(80, 18)
        Me.lblHinKbn1.TabIndex = 87
        Me.lblHinKbn1.Text = "名称未設定"
        Me.lblHinKbn1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label36.ForeColor = System.Drawing.Color.Black
        Me.Label36.Location = New System.Drawing.Point(9, 303)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(80, 19)
        Me.Label36.TabIndex = 87
        Me.Label36.Text = "商品区分"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHinBnr1
        '
        Me.lblHinBnr1.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblHinBnr1.ForeColor = System.Drawing.Color.Black
        Me.lblHinBnr1.Location = New System.Drawing.Point(9, 177)
        Me.lblHinBnr1.Name = "lblHinBnr1"
        Me.lblHinBnr1.Size = New System.Drawing.Size(80, 19)
        Me.lblHinBnr1.TabIndex = 87
        Me.lblHinBnr1.Text = "商品分類１"
        Me.lblHinBnr1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(9, 240)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(80, 19)
        Me.Label14.TabIndex = 87
        Me.Label14.Text = "事業所"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label27.ForeColor = System.Drawing.Color.Black
        Me.Label27.Location = New System.Drawing.Point(9, 282)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(80, 19)
        Me.Label27.TabIndex = 87
        Me.Label27.Text = "使用区分"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(9, 261)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(80, 19)
        Me.Label22.TabIndex = 87
        Me.Label22.Text = "商品種別"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(91, 262)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(40, 19)
        Me.Label9.TabIndex = 86
        Me.Label9.Text = "発注"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label46
        '
        Me.Label46.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label46.ForeColor = System.Drawing.Color.Black
        Me.Label46.Location = New System.Drawing.Point(220, 445)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(95, 19)
        Me.Label46.TabIndex = 85
        Me.Label46.Text = "償却予定数量"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label46.Visible = False
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(9, 340)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(110, 19)
        Me.Label6.TabIndex = 84
        Me.Label6.Text = "ﾘｰﾄﾞﾀｲﾑ"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblKikakuTitle
        '
        Me.lblKikakuTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblKikakuTitle.ForeColor = System.Drawing.Color.Black
        Me.lblKikakuTitle.Location = New System.Drawing.Point(431, 9)
        Me.lblKikakuTitle.Name = "lblKikakuTitle"
        Me.lblKikakuTitle.Size = New System.Drawing.Size(80, 19)
        Me.lblKikakuTitle.TabIndex = 82
        Me.lblKikakuTitle.Text = "規格・型番"
        Me.lblKikakuTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(9, 30)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 19)
        Me.Label4.TabIndex = 82
        Me.Label4.Text = "カナ"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label43
        '
        Me.Label43.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label43.ForeColor = System.Drawing.Color.Black
        Me.Label43.Location = New System.Drawing.Point(431, 30)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(80, 19)
        Me.Label43.TabIndex = 81
        Me.Label43.Text = "略名"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtHinKbn5
        '
        Me.txtHinKbn5.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtHinKbn5.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        Me.txtHinKbn5.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        CType(Me.txtHinKbn5, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtHinKbn5.DropDown.AllowDrop = False
        Me.txtHinKbn5.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Always
        Me.txtHinKbn5.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtHinKbn5.Format = "H"
        Me.txtHinKbn5.HighlightText = True
        Me.txtHinKbn5.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHinKbn5.Location = New System.Drawing.Point(631, 303)
        Me.txtHinKbn5.MaxLength = 1
        Me.txtHinKbn5.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtHinKbn5.Name = "txtHinKbn5"
        Me.txtHinKbn5.Size = New System.Drawing.Size(23, 19)
        Me.txtHinKbn5.TabIndex = 42
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.Location = New System.Drawing.Point(197, 1133)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(63, 13)
        Me.Label24.TabIndex = 59
        Me.Label24.Text = "更新日時"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(12, 1133)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(77, 13)
        Me.Label18.TabIndex = 58
        Me.Label18.Text = "登録担当者"
        '
        'lblMntYmd
        '
        Me.lblMntYmd.AutoSize = True
        Me.lblMntYmd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMntYmd.Location = New System.Drawing.Point(280, 1133)
        Me.lblMntYmd.Name = "lblMntYmd"
        Me.lblMntYmd.Size = New System.Drawing.Size(63, 13)
        Me.lblMntYmd.TabIndex = 54
        Me.lblMntYmd.Text = "更新日時"
        '
        'lblInpman
        '
        Me.lblInpman.AutoSize = True
        Me.lblInpman.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblInpman.Location = New System.Drawing.Point(96, 1133)
        Me.lblInpman.Name = "lblInpman"
        Me.lblInpman.Size = New System.Drawing.Size(77, 13)
        Me.lblInpman.TabIndex = 16
        Me.lblInpman.Text = "登録担当者"
        '
        'txtSurTaniNm
        '
        Me.txtSurTaniNm.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtSurTaniNm.AcceptsTabChar = GrapeCity.Win.Editors.TabCharMode.Disable
        CType(Me.txtSurTaniNm, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtSurTaniNm.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Always
        Me.txtSurTaniNm.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtSurTaniNm.HighlightText = True
        Me.txtSurTaniNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtSurTaniNm.Location = New System.Drawing.Point(412, 231)
        Me.txtSurTaniNm.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtSurTaniNm.Name = "txtSurTaniNm"
        Me.txtSurTaniNm.Size = New System.Drawing.Size(242, 22)
        Me.txtSurTaniNm.TabIndex = 20
        Me.txtSurTaniNm.Text = "数量単位　長さ検証用非表示"
        Me.txtSurTaniNm.Visible = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(9, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 19)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "品名"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'radSiyoOn
        '
        Me.radSiyoOn.AutoSize = True
        Me.radSiyoOn.Location = New System.Drawing.Point(90, 285)
        Me.radSiyoOn.Name = "radSiyoOn"
        Me.radSiyoOn.Size = New System.Drawing.Size(81, 17)
        Me.radSiyoOn.TabIndex = 36
        Me.radSiyoOn.TabStop = True
        Me.radSiyoOn.Text = "使用する"
        Me.radSiyoOn.UseVisualStyleBackColor = True
        '
        'radSiyoOff
        '
        Me.radSiyoOff.AutoSize = True
        Me.radSiyoOff.Location = New System.Drawing.Point(186, 284)
        Me.radSiyoOff.Name = "radSiyoOff"
        Me.radSiyoOff.Size = New System.Drawing.Size(95, 17)
        Me.radSiyoOff.TabIndex = 37
        Me.radSiyoOff.TabStop = True
        Me.radSiyoOff.Text = "使用しない"
        Me.radSiyoOff.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lblMode)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.Label25)
        Me.Panel2.Controls.Add(Me.txtCd)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(924, 35)
        Me.Panel2.TabIndex = 54
        '
        'lblMode
        '
        Me.lblMode.BackColor = System.Drawing.Color.MediumSeaGreen
        Me.lblMode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMode.ForeColor = System.Drawing.Color.White
        Me.lblMode.Location = New System.Drawing.Point(10, 9)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(63, 17)
        Me.lblMode.TabIndex = 51
        Me.lblMode.Text = "新規"
        Me.lblMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(80, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "コード"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(379, 12)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(371, 13)
        Me.Label25.TabIndex = 52
        Me.Label25.Text = "登録済みの商品コードを指定すると修正モードになります"
        '
        'txtCd
        '
        Me.txtCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        CType(Me.txtCd, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Always
        Me.txtCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtCd.Format = "Aa9#"
        Me.txtCd.HighlightText = True
        Me.txtCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtCd.Location = New System.Drawing.Point(156, 9)
        Me.txtCd.MaxLength = 20
        Me.txtCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtCd.Name = "txtCd"
        Me.txtCd.orgInvalidCdClear = True
        Me.txtCd.orgLabelNm1 = Nothing
        Me.txtCd.orgLabelNm2 = Nothing
        Me.txtCd.orgLabelRm = Nothing
        Me.txtCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.[All]
        Me.txtCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.[All]
        Me.txtCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtCd.orgNeedKeyDownSansyo = True
        Me.txtCd.orgNeedValidCheck = False
        Me.txtCd.orgNeedZaikoYou = False
        Me.txtCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
        Me.txtCd.Size = New System.Drawing.Size(170, 19)
        Me.txtCd.TabIndex = 0
        Me.txtCd.Text = "12345678901234"
        '
        'lblSetumei
        '
        Me.lblSetumei.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSetumei.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSetumei.Location = New System.Drawing.Point(0, 7)
        Me.lblSetumei.Name = "lblSetumei"
        Me.lblSetumei.Size = New System.Drawing.Size(77, 13)
        Me.lblSetumei.TabIndex = 46
        Me.lblSetumei.Text = "項目説明文"
        Me.lblSetumei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlItiranHead
        '
        Me.pnlItiranHead.Controls.Add(Me.Panel7)
        Me.pnlItiranHead.Controls.Add(Me.pnlItiranJoken)
        Me.pnlItiranHead.Controls.Add(Me.Label26)
        Me.pnlItiranHead.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlItiranHead.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnlItiranHead.Location = New System.Drawing.Point(0, 0)
        Me.pnlItiranHead.Name = "pnlItiranHead"
        Me.pnlItiranHead.Size = New System.Drawing.Size(894, 186)
        Me.pnlItiranHead.TabIndex = 0
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.lblCurrentName)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(0, 163)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(894, 22)
        Me.Panel7.TabIndex = 86
        '
        'lblCurrentName
        '
        Me.lblCurrentName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCurrentName.AutoSize = True
        Me.lblCurrentName.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCurrentName.ForeColor = System.Drawing.Color.Navy
        Me.lblCurrentName.Location = New System.Drawing.Point(3, 3)
        Me.lblCurrentName.Name = "lblCurrentName"
        Me.lblCurrentName.Size = New System.Drawing.Size(232, 16)
        Me.lblCurrentName.TabIndex = 73
        Me.lblCurrentName.Text = "1234567 商品名１、商品名２"
        Me.lblCurrentName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlItiranJoken
        '
        Me.pnlItiranJoken.Controls.Add(Me.Label19)
        Me.pnlItiranJoken.Controls.Add(Me.btnJokenSyosai)
        Me.pnlItiranJoken.Controls.Add(Me.grpJokenSyosai)
        Me.pnlItiranJoken.Controls.Add(Me.btnHyoji)
        Me.pnlItiranJoken.Controls.Add(Me.Label3)
        Me.pnlItiranJoken.Controls.Add(Me.Label55)
        Me.pnlItiranJoken.Controls.Add(Me.txtJoken)
        Me.pnlItiranJoken.Controls.Add(Me.Panel1)
        Me.pnlItiranJoken.Controls.Add(Me.Label17)
        Me.pnlItiranJoken.Controls.Add(Me.radSearchKm)
        Me.pnlItiranJoken.Controls.Add(Me.cboItiranJigyou)
        Me.pnlItiranJoken.Controls.Add(Me.radSearchNm)
        Me.pnlItiranJoken.Controls.Add(Me.btnSoukoTouroku)
        Me.pnlItiranJoken.Controls.Add(Me.radSearchCd)
        Me.pnlItiranJoken.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlItiranJoken.Location = New System.Drawing.Point(0, 0)
        Me.pnlItiranJoken.Name = "pnlItiranJoken"
        Me.pnlItiranJoken.Size = New System.Drawing.Size(894, 163)
        Me.pnlItiranJoken.TabIndex = 86
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(15, 15)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(63, 13)
        Me.Label19.TabIndex = 76
        Me.Label19.Text = "検索条件"
        '
        'btnJokenSyosai
        '
        Me.btnJokenSyosai.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnJokenSyosai.ForeColor = System.Drawing.Color.White
        Me.btnJokenSyosai.Location = New System.Drawing.Point(18, 58)
        Me.btnJokenSyosai.Name = "btnJokenSyosai"
        Me.btnJokenSyosai.Size = New System.Drawing.Size(99, 23)
        Me.btnJokenSyosai.TabIndex = 8
        Me.btnJokenSyosai.Text = "詳細条件(&S)"
        Me.btnJokenSyosai.UseVisualStyleBackColor = False
        '
        'grpJokenSyosai
        '
        Me.grpJokenSyosai.Controls.Add(Me.txtFindSunpou1)
        Me.grpJokenSyosai.Controls.Add(Me.Panel6)
        Me.grpJokenSyosai.Controls.Add(Me.Panel5)
        Me.grpJokenSyosai.Controls.Add(Me.Panel4)
        Me.grpJokenSyosai.Controls.Add(Me.Label76)
        Me.grpJokenSyosai.Controls.Add(Me.Label77)
        Me.grpJokenSyosai.Controls.Add(Me.txtFindKeijouCd)
        Me.grpJokenSyosai.Controls.Add(Me.txtFindKousyuCd)
        Me.grpJokenSyosai.Controls.Add(Me.lblItiranHinBnr4)
        Me.grpJokenSyosai.Controls.Add(Me.lblItiranHinBnr3)
        Me.grpJokenSyosai.Controls.Add(Me.lblItiranHinBnr2)
        Me.grpJokenSyosai.Controls.Add(Me.lblItiranHinBnr1)
        Me.grpJokenSyosai.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.grpJokenSyosai.Location = New System.Drawing.Point(0, 64)
        Me.grpJokenSyosai.Name = "grpJokenSyosai"
        Me.grpJokenSyosai.Size = New System.Drawing.Size(894, 99)
        Me.grpJokenSyosai.TabIndex = 85
        Me.grpJokenSyosai.TabStop = False
        '
        'txtFindSunpou1
        '
        Me.txtFindSunpou1.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtFindSunpou1.AllowDeleteToNull = True
        Me.txtFindSunpou1.ContentAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.txtFindSunpou1.Fields.DecimalPart.MaxDigits = 2
        Me.txtFindSunpou1.Fields.DecimalPart.MinDigits = 2
        Me.txtFindSunpou1.Fields.IntegerPart.GroupSizes = New Integer() {3, 3, 0}
        Me.txtFindSunpou1.Fields.IntegerPart.MaxDigits = 6
        Me.txtFindSunpou1.Fields.IntegerPart.MinDigits = 1
        Me.txtFindSunpou1.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtFindSunpou1.HighlightText = True
        Me.txtFindSunpou1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFindSunpou1.Location = New System.Drawing.Point(92, 68)
        Me.txtFindSunpou1.Name = "txtFindSunpou1"
        Me.txtFindSunpou1.orgDisableArrowKeys = False
        Me.txtFindSunpou1.orgInvalidValueAction = GrapeCity.Win.Editors.ValueProcessOption.StopAndShowErrorMessage
        Me.txtFindSunpou1.orgMaxValue = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.txtFindSunpou1.orgMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtFindSunpou1.Size = New System.Drawing.Size(122, 19)
        Me.txtFindSunpou1.Spin.AllowSpin = False
        Me.txtFindSunpou1.TabIndex = 2
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.chkFindSiyoOff)
        Me.Panel6.Controls.Add(Me.chkFindSiyoOn)
        Me.Panel6.Location = New System.Drawing.Point(310, 68)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(198, 19)
        Me.Panel6.TabIndex = 5
        '
        'chkFindSiyoOff
        '
        Me.chkFindSiyoOff.AutoSize = True
        Me.chkFindSiyoOff.Location = New System.Drawing.Point(91, 2)
        Me.chkFindSiyoOff.Name = "chkFindSiyoOff"
        Me.chkFindSiyoOff.Size = New System.Drawing.Size(96, 17)
        Me.chkFindSiyoOff.TabIndex = 1
        Me.chkFindSiyoOff.Text = "使用しない"
        Me.chkFindSiyoOff.UseVisualStyleBackColor = True
        '
        'chkFindSiyoOn
        '
        Me.chkFindSiyoOn.AutoSize = True
        Me.chkFindSiyoOn.Location = New System.Drawing.Point(5, 2)
        Me.chkFindSiyoOn.Name = "chkFindSiyoOn"
        Me.chkFindSiyoOn.Size = New System.Drawing.Size(82, 17)
        Me.chkFindSiyoOn.TabIndex = 0
        Me.chkFindSiyoOn.Text = "使用する"
        Me.chkFindSiyoOn.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.chkFindLotFl_Lot)
        Me.Panel5.Controls.Add(Me.chkFindLotFl_Normal)
        Me.Panel5.Location = New System.Drawing.Point(310, 26)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(141, 19)
        Me.Panel5.TabIndex = 3
        '
        'chkFindLotFl_Lot
        '
        Me.chkFindLotFl_Lot.AutoSize = True
        Me.chkFindLotFl_Lot.Location = New System.Drawing.Point(71, 2)
        Me.chkFindLotFl_Lot.Name = "chkFindLotFl_Lot"
        Me.chkFindLotFl_Lot.Size = New System.Drawing.Size(47, 17)
        Me.chkFindLotFl_Lot.TabIndex = 1
        Me.chkFindLotFl_Lot.Text = "LOT"
        Me.chkFindLotFl_Lot.UseVisualStyleBackColor = True
        '
        'chkFindLotFl_Normal
        '
        Me.chkFindLotFl_Normal.AutoSize = True
        Me.chkFindLotFl_Normal.Location = New System.Drawing.Point(5, 2)
        Me.chkFindLotFl_Normal.Name = "chkFindLotFl_Normal"
        Me.chkFindLotFl_Normal.Size = New System.Drawing.Size(54, 17)
        Me.chkFindLotFl_Normal.TabIndex = 0
        Me.chkFindLotFl_Normal.Text = "通常"
        Me.chkFindLotFl_Normal.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.chkFindZaikoHi)
        Me.Panel4.Controls.Add(Me.chkFindZaikoYou)
        Me.Panel4.Location = New System.Drawing.Point(310, 47)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(141, 19)
        Me.Panel4.TabIndex = 4
        '
        'chkFindZaikoHi
        '
        Me.chkFindZaikoHi.AutoSize = True
        Me.chkFindZaikoHi.Location = New System.Drawing.Point(71, 2)
        Me.chkFindZaikoHi.Name = "chkFindZaikoHi"
        Me.chkFindZaikoHi.Size = New System.Drawing.Size(54, 17)
        Me.chkFindZaikoHi.TabIndex = 1
        Me.chkFindZaikoHi.Text = "不要"
        Me.chkFindZaikoHi.UseVisualStyleBackColor = True
        '
        'chkFindZaikoYou
        '
        Me.chkFindZaikoYou.AutoSize = True
        Me.chkFindZaikoYou.Location = New System.Drawing.Point(5, 2)
        Me.chkFindZaikoYou.Name = "chkFindZaikoYou"
        Me.chkFindZaikoYou.Size = New System.Drawing.Size(54, 17)
        Me.chkFindZaikoYou.TabIndex = 0
        Me.chkFindZaikoYou.Text = "必要"
        Me.chkFindZaikoYou.UseVisualStyleBackColor = True
        '
        'Label76
        '
        Me.Label76.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label76.Location = New System.Drawing.Point(228, 68)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(83, 19)
        Me.Label76.TabIndex = 77
        Me.Label76.Text = "使用区分"
        Me.Label76.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label77
        '
        Me.Label77.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Label77.Location = New System.Drawing.Point(228, 47)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(83, 19)
        Me.Label77.TabIndex = 77
        Me.Label77.Text = "在庫管理"
        Me.Label77.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtFindKeijouCd
        '
        Me.txtFindKeijouCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtFindKeijouCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        CType(Me.txtFindKeijouCd, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFindKeijouCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Always
        Me.txtFindKeijouCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtFindKeijouCd.Format = "Aa9#"
        Me.txtFindKeijouCd.HighlightText = True
        Me.txtFindKeijouCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFindKeijouCd.Location = New System.Drawing.Point(92, 47)
        Me.txtFindKeijouCd.MaxLength = 4
        Me.txtFindKeijouCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFindKeijouCd.Name = "txtFindKeijouCd"
        Me.txtFindKeijouCd.orgInvalidCdClear = True
        Me.txtFindKeijouCd.orgLabelNm1 = Nothing
        Me.txtFindKeijouCd.orgLabelNm2 = Nothing
        Me.txtFindKeijouCd.orgLabelRm = Nothing
        Me.txtFindKeijouCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.[All]
        Me.txtFindKeijouCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtFindKeijouCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.[All]
        Me.txtFindKeijouCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtFindKeijouCd.orgNeedKeyDownSansyo = True
        Me.txtFindKeijouCd.orgNeedValidCheck = False
        Me.txtFindKeijouCd.orgNeedZaikoYou = False
        Me.txtFindKeijouCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtFindKeijouCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Keijou
        Me.txtFindKeijouCd.Size = New System.Drawing.Size(53, 19)
        Me.txtFindKeijouCd.TabIndex = 1
        Me.txtFindKeijouCd.Text = "1234"
        '
        'txtFindKousyuCd
        '
        Me.txtFindKousyuCd.AcceptsCrLf = GrapeCity.Win.Editors.CrLfMode.Disable
        Me.txtFindKousyuCd.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
        CType(Me.txtFindKousyuCd, GrapeCity.Win.Editors.EditBase).ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFindKousyuCd.Ellipsis = GrapeCity.Win.Editors.EllipsisMode.Always
        Me.txtFindKousyuCd.FlatStyle = GrapeCity.Win.Editors.FlatStyleEx.Standard
        Me.txtFindKousyuCd.Format = "Aa9#"
        Me.txtFindKousyuCd.HighlightText = True
        Me.txtFindKousyuCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtFindKousyuCd.Location = New System.Drawing.Point(92, 26)
        Me.txtFindKousyuCd.MaxLength = 15
        Me.txtFindKousyuCd.MaxLengthUnit = GrapeCity.Win.Editors.LengthUnit.Byte
        Me.txtFindKousyuCd.Name = "txtFindKousyuCd"
        Me.txtFindKousyuCd.orgInvalidCdClear = True
        Me.txtFindKousyuCd.orgLabelNm1 = Nothing
        Me.txtFindKousyuCd.orgLabelNm2 = Nothing
        Me.txtFindKousyuCd.orgLabelRm = Nothing
        Me.txtFindKousyuCd.orgNeedHinKouseihinFl = FK02.FK02Hin_KanseihinParam.[All]
        Me.txtFindKousyuCd.orgNeedHinKouseihinFlLock = FK02.FK02Hin_KanseihinParam.All
        Me.txtFindKousyuCd.orgNeedHinLotFl = FK02.FK02Hin_LotFlParam.[All]
        Me.txtFindKousyuCd.orgNeedHinLotLock = FK02.FK02Hin_LotFlParam.All
        Me.txtFindKousyuCd.orgNeedKeyDownSansyo = True
        Me.txtFindKousyuCd.orgNeedValidCheck = False
        Me.txtFindKousyuCd.orgNeedZaikoYou = False
        Me.txtFindKousyuCd.orgSiyoFlg = FK02.FK02Siyokbn.SiyoOn
        Me.txtFindKousyuCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Kousyu
        Me.txtFindKousyuCd.Size = New System.Drawing.Size(123, 19)
        Me.txtFindKousyuCd.TabIndex = 0
        Me.txtFindKousyuCd.Text = "123456789A12345"
        '
        'lblItiranHinBnr4
        '
        Me.lblItiranHinBnr4.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblItiranHinBnr4.Location = New System.Drawing.Point(228, 26)
        Me.lblItiranHinBnr4.Name = "lblItiranHinBnr4"
        Me.lblItiranHinBnr4.Size = New System.Drawing.Size(83, 19)
        Me.lblItiranHinBnr4.TabIndex = 75
        Me.lblItiranHinBnr4.Text = "LOT区分"
        Me.lblItiranHinBnr4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblItiranHinBnr3
        '
        Me.lblItiranHinBnr3.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.lblItiranHinBnr3.Location = New System.Drawing.Point(10, 68)
        Me.lblItiranHinBnr3.Name = "lblItiranHinBnr3"
        Me.lblItiranHinBnr3.Size = New System.Drawing.Size(83, 19)
        Me.lblItiranHinBnr3.TabIndex = 75
    End Sub
End Class
