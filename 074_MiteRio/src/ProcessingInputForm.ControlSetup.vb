' Sets the input rules of this form's editor controls: maximum lengths, character formats, IME
' modes, date ranges and numeric digit layouts for the key and header fields, the scrap amounts
' and five numbered rows of material fields. SetNrmCtlProperty makes one straight pass with no
' branches and keeps no state of its own. It reads the shared character-set settings
' gusrEditerCharSet_DenNo and gusrEditerCharSet_MstCd and the global decimal-place settings
' gKetaTANKA_SYOSU_DISP, gKetaSUR_SYOSU_DISP and gKetaJUR_SYOSU_DISP. Every row of material fields
' gets the same settings, so a change to one row must be copied to the other four. It ends by
' handing the key, header and stock groups to InitChildCtrlAllowDrop, after all controls are
' configured.
Partial Class ProcessingInputForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Writes properties only and never reads control values, so calling it again just reapplies
    ''' the same limits. Controls are grouped by kind, first the header fields and then the row
    ''' fields suffixed _1 to _5, and each row control takes exactly the values of its siblings.
    ''' </summary>
    Private Sub SetNrmCtlProperty()
        ' The order number is the only field that uses the DenNo character set. Every other code
        ' field below uses the MstCd set, so changing gusrEditerCharSet_MstCd affects all of those
        ' fields together.
        With OrderNoTextBox
            .Format = gusrEditerCharSet_DenNo.Format
            .ImeMode = gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9
        End With
        ' txtSirskCd and txtNounyuCd share the same 14-character limit and MstCd format. Keep them
        ' aligned if one code length changes.
        With txtSirskCd
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
            .MaxLength = 14
        End With
        ' Both name lines accept up to 100 characters, the widest text limit on the form, against
        ' 40 for the row names and notes.
        txtSirskNm1.MaxLength = 100
        txtSirskNm2.MaxLength = 100
        ' All four date editors (txtDenYmd, DeliveryDateBox, txtFinYmd, txtEditorYmd) take the
        ' same range from 1901/01/01 to 2999/12/31. The bounds are given as strings in
        ' year/month/day form, so a new date field should copy this exact pair.
        With txtDenYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        With DeliveryDateBox
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        With txtFinYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With
        ' Short fixed-length header codes: 4 characters each for txtTanCd and txtKakouSyuCd.
        ' txtGotantou holds 20 characters of free text.
        txtTanCd.MaxLength = 4
        txtKakouSyuCd.MaxLength = 4
        txtGotantou.MaxLength = 20

        ' Configured exactly like txtSirskCd: MstCd format and IME mode with a 14-character limit.
        With txtNounyuCd
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
            .MaxLength = 14
        End With
        txtNounyuNm1.MaxLength = 100
        txtNounyuNm2.MaxLength = 100
        ' Same 1901–2999 bounds as the other date editors.
        With txtEditorYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31"
        End With

        ' This is the only unit-price field whose minimum is negative (-999999999). The row unit
        ' prices txtZai_Gentanka_ start at 0, so the scrap unit price can hold a negative value
        ' while the row prices cannot.
        With txtScrapGentanka
            .orgMinValue = -999999999
            .orgMaxValue = 999999999

            ' The first argument, 9, matches the number of integer digits in the bound 999999999.
            ' The decimal places come from the global unit-price setting, and the same value goes
            ' to SetDisplayFields so that entry and display show the same number of decimals.
            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
        End With
        ' The D suffix makes 9999999999 a Decimal literal. Without a suffix it would not fit in
        ' Integer, whose maximum is 2,147,483,647. The bound has ten digits, which matches the 10
        ' passed to SetInputFields, and there are zero decimal places, so the amount is
        ' whole-valued.
        With txtScrapGenka
            .orgMinValue = 0
            .orgMaxValue = 9999999999D

            .SetInputFields(10, 0, "")
            .SetDisplayFields(0, ",")
        End With
        ' Each of the five lot-number fields allows 12 characters, rejects spaces and uses the
        ' MstCd format. Unlike the item-code fields, it forces the IME off instead of taking the
        ' character set's IME mode.
        With txtZai_LotNo_1
            .MaxLength = 12
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft      'ロットＮｏは頭詰め？
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
            .Format = gusrEditerCharSet_MstCd.Format
            ' Set after Format, so this explicit Disable is the mode the field ends up with,
            ' whatever gusrEditerCharSet_MstCd.ImeMode holds.
            .ImeMode = Windows.Forms.ImeMode.Disable
            ' Indexing SideButtons(0) requires that the control already has at least one side
            ' button. Otherwise this line throws, and the remaining settings in the method are
            ' skipped. The button is both shown and enabled here.
            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
            .ReadOnly = False
            .SideButtons(0).Enabled = True
        End With
        With txtZai_LotNo_2
            .MaxLength = 12
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft      'ロットＮｏは頭詰め？
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = Windows.Forms.ImeMode.Disable
            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
            .ReadOnly = False
            .SideButtons(0).Enabled = True
        End With
        With txtZai_LotNo_3
            .MaxLength = 12
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft      'ロットＮｏは頭詰め？
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = Windows.Forms.ImeMode.Disable
            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
            .ReadOnly = False
            .SideButtons(0).Enabled = True
        End With
        With txtZai_LotNo_4
            .MaxLength = 12
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft      'ロットＮｏは頭詰め？
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = Windows.Forms.ImeMode.Disable
            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
            .ReadOnly = False
            .SideButtons(0).Enabled = True
        End With
        With txtZai_LotNo_5
            .MaxLength = 12
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft      'ロットＮｏは頭詰め？
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = Windows.Forms.ImeMode.Disable
            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
            .ReadOnly = False
            .SideButtons(0).Enabled = True
        End With

        ' The item-code fields allow 20 characters with no spaces and take both Format and ImeMode
        ' from the MstCd character set. They show the side button but, unlike the lot and
        ' warehouse fields, never set its Enabled state, so that state stays whatever it was
        ' before this method ran.
        With txtZai_HinCd_1
            .MaxLength = 20
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
            .ReadOnly = False
        End With
        With txtZai_HinCd_2
            .MaxLength = 20
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
            .ReadOnly = False
        End With
        With txtZai_HinCd_3
            .MaxLength = 20
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
            .ReadOnly = False
        End With
        With txtZai_HinCd_4
            .MaxLength = 20
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
            .ReadOnly = False
        End With
        With txtZai_HinCd_5
            .MaxLength = 20
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
            .ReadOnly = False
        End With
        ' The item-name fields allow 40 characters of free Japanese text. The IME opens in
        ' Hiragana mode and spaces are allowed.
        With txtZai_HinNm_1
            .MaxLength = 40
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
            .Format = ""	'日本語ＩＭＥ制御のため追加
            ' AllowSpace.Both accepts both full-width and half-width spaces. Code fields use None,
            ' so spaces are rejected there.
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
            .ImeMode = Windows.Forms.ImeMode.Hiragana
            .ReadOnly = False
        End With
        With txtZai_HinNm_2
            .MaxLength = 40
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
            .Format = ""	'日本語ＩＭＥ制御のため追加
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
            .ImeMode = Windows.Forms.ImeMode.Hiragana
            .ReadOnly = False
        End With
        With txtZai_HinNm_3
            .MaxLength = 40
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
            .Format = ""	'日本語ＩＭＥ制御のため追加
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
            .ImeMode = Windows.Forms.ImeMode.Hiragana
            .ReadOnly = False
        End With
        With txtZai_HinNm_4
            .MaxLength = 40
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
            .Format = ""	'日本語ＩＭＥ制御のため追加
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
            .ImeMode = Windows.Forms.ImeMode.Hiragana
            .ReadOnly = False
        End With
        With txtZai_HinNm_5
            .MaxLength = 40
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
            .Format = ""	'日本語ＩＭＥ制御のため追加
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
            .ImeMode = Windows.Forms.ImeMode.Hiragana
            .ReadOnly = False
        End With
        ' Five specification fields at 20 characters each, set up like the name fields.
        ' SpecificationSecond, SpecificationThird and SpecificationBox receive exactly the same
        ' settings as txtZai_Kikaku_1 and txtZai_Kikaku_4.
        With txtZai_Kikaku_1
            .MaxLength = 20
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
            .Format = ""	'日本語ＩＭＥ制御のため追加
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
            .ImeMode = Windows.Forms.ImeMode.Hiragana
            .ReadOnly = False
        End With
        ' Same settings as txtZai_Kikaku_1, despite the different naming.
        With SpecificationSecond
            .MaxLength = 20
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
            .Format = ""	'日本語ＩＭＥ制御のため追加
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
            .ImeMode = Windows.Forms.ImeMode.Hiragana
            .ReadOnly = False
        End With
        With SpecificationThird
            .MaxLength = 20
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
            .Format = ""	'日本語ＩＭＥ制御のため追加
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
            .ImeMode = Windows.Forms.ImeMode.Hiragana
            .ReadOnly = False
        End With
        With txtZai_Kikaku_4
            .MaxLength = 20
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
            .Format = ""	'日本語ＩＭＥ制御のため追加
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
            .ImeMode = Windows.Forms.ImeMode.Hiragana
            .ReadOnly = False
        End With
        With SpecificationBox
            .MaxLength = 20
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
            .Format = ""	'日本語ＩＭＥ制御のため追加
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
            .ImeMode = Windows.Forms.ImeMode.Hiragana
            .ReadOnly = False
        End With

        ' The dimension fields txtZai_Sunpou1_, 2_ and 4_ each take 0 to 999999.99. Negative
        ' dimensions are excluded by the 0 minimum.
        With txtZai_Sunpou1_1
            .orgMinValue = 0
            .orgMaxValue = 999999.99D

            ' Worked example: the bound 999999.99 has 6 integer digits and 2 decimals, which gives
            ' SetInputFields(6, 2, ...). Display also uses 2 decimals with a comma argument.
            ' Changing the bound means changing these digit counts with it.
            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With
        With txtZai_Sunpou1_2
            .orgMinValue = 0
            .orgMaxValue = 999999.99D

            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With
        With txtZai_Sunpou1_3
            .orgMinValue = 0
            .orgMaxValue = 999999.99D

            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With
        With txtZai_Sunpou1_4
            .orgMinValue = 0
            .orgMaxValue = 999999.99D

            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With
        With txtZai_Sunpou1_5
            .orgMinValue = 0
            .orgMaxValue = 999999.99D

            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With
        ' Second dimension set, identical to txtZai_Sunpou1_ for each row.
        With txtZai_Sunpou2_1
            .orgMinValue = 0
            .orgMaxValue = 999999.99D

            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With
        With txtZai_Sunpou2_2
            .orgMinValue = 0
            .orgMaxValue = 999999.99D

            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With
        With txtZai_Sunpou2_3
            .orgMinValue = 0
            .orgMaxValue = 999999.99D

            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With
        With txtZai_Sunpou2_4
            .orgMinValue = 0
            .orgMaxValue = 999999.99D

            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With
        With txtZai_Sunpou2_5
            .orgMinValue = 0
            .orgMaxValue = 999999.99D

            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With
        ' Third dimension set configured here, again identical to the first.
        With txtZai_Sunpou4_1
            .orgMinValue = 0
            .orgMaxValue = 999999.99D

            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With
        With txtZai_Sunpou4_2
            .orgMinValue = 0
            .orgMaxValue = 999999.99D

            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With
        With txtZai_Sunpou4_3
            .orgMinValue = 0
            .orgMaxValue = 999999.99D

            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With
        With txtZai_Sunpou4_4
            .orgMinValue = 0
            .orgMaxValue = 999999.99D

            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With
        With txtZai_Sunpou4_5
            .orgMinValue = 0
            .orgMaxValue = 999999.99D

            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With

        ' The quantity fields take 7 integer digits, matching the 7 digits of 9999999. The decimal
        ' places follow gKetaSUR_SYOSU_DISP. Because the bound is a whole number, the largest
        ' value accepted is 9999999 even when decimals are enabled: with 2 decimals, 9999999.50
        ' exceeds orgMaxValue.
        With txtZai_Insu_1
            .orgMinValue = 0
            .orgMaxValue = 9999999  '数量小数点以下桁数は数量小数点以下桁数設定に依存するので以下と合わせて変更する事
            .SetInputFields(7, gKetaSUR_SYOSU_DISP, "")
            .SetDisplayFields(gKetaSUR_SYOSU_DISP, ",")
            .ReadOnly = False
        End With
        With txtZai_Insu_2
            .orgMinValue = 0
            .orgMaxValue = 9999999  '数量小数点以下桁数は数量小数点以下桁数設定に依存するので以下と合わせて変更する事
            .SetInputFields(7, gKetaSUR_SYOSU_DISP, "")
            .SetDisplayFields(gKetaSUR_SYOSU_DISP, ",")
            .ReadOnly = False
        End With
        With txtZai_Insu_3
            .orgMinValue = 0
            .orgMaxValue = 9999999  '数量小数点以下桁数は数量小数点以下桁数設定に依存するので以下と合わせて変更する事
            .SetInputFields(7, gKetaSUR_SYOSU_DISP, "")
            .SetDisplayFields(gKetaSUR_SYOSU_DISP, ",")
            .ReadOnly = False
        End With
        With txtZai_Insu_4
            .orgMinValue = 0
            .orgMaxValue = 9999999  '数量小数点以下桁数は数量小数点以下桁数設定に依存するので以下と合わせて変更する事
            .SetInputFields(7, gKetaSUR_SYOSU_DISP, "")
            .SetDisplayFields(gKetaSUR_SYOSU_DISP, ",")
            .ReadOnly = False
        End With
        With txtZai_Insu_5
            .orgMinValue = 0
            .orgMaxValue = 9999999  '数量小数点以下桁数は数量小数点以下桁数設定に依存するので以下と合わせて変更する事
            .SetInputFields(7, gKetaSUR_SYOSU_DISP, "")
            .SetDisplayFields(gKetaSUR_SYOSU_DISP, ",")
            .ReadOnly = False
        End With
        ' Weight fields use the same 7-integer-digit layout and whole-number bound as the quantity
        ' fields, but their decimals follow the separate global gKetaJUR_SYOSU_DISP. Quantity and
        ' weight precision can therefore differ.
        With txtZai_Jur_1
            .orgMinValue = 0
            .orgMaxValue = 9999999  '重量小数点以下桁数は重量小数点以下桁数設定に依存するので以下と合わせて変更する事
            .SetInputFields(7, gKetaJUR_SYOSU_DISP, "")
            .SetDisplayFields(gKetaJUR_SYOSU_DISP, ",")
            .ReadOnly = False
        End With
        With txtZai_Jur_2
            .orgMinValue = 0
            .orgMaxValue = 9999999  '重量小数点以下桁数は重量小数点以下桁数設定に依存するので以下と合わせて変更する事
            .SetInputFields(7, gKetaJUR_SYOSU_DISP, "")
            .SetDisplayFields(gKetaJUR_SYOSU_DISP, ",")
            .ReadOnly = False
        End With
        With txtZai_Jur_3
            .orgMinValue = 0
            .orgMaxValue = 9999999  '重量小数点以下桁数は重量小数点以下桁数設定に依存するので以下と合わせて変更する事
            .SetInputFields(7, gKetaJUR_SYOSU_DISP, "")
            .SetDisplayFields(gKetaJUR_SYOSU_DISP, ",")
            .ReadOnly = False
        End With
        With txtZai_Jur_4
            .orgMinValue = 0
            .orgMaxValue = 9999999  '重量小数点以下桁数は重量小数点以下桁数設定に依存するので以下と合わせて変更する事
            .SetInputFields(7, gKetaJUR_SYOSU_DISP, "")
            .SetDisplayFields(gKetaJUR_SYOSU_DISP, ",")
            .ReadOnly = False
        End With
        With txtZai_Jur_5
            .orgMinValue = 0
            .orgMaxValue = 9999999  '重量小数点以下桁数は重量小数点以下桁数設定に依存するので以下と合わせて変更する事
            .SetInputFields(7, gKetaJUR_SYOSU_DISP, "")
            .SetDisplayFields(gKetaJUR_SYOSU_DISP, ",")
            .ReadOnly = False
        End With

        ' Single-character flag fields, centred, with no spaces and the IME off. Format "A" is an
        ' InputMan format keyword that restricts entry to half-width uppercase letters, so one
        ' letter is the only valid content.
        With txtZai_GtankaKbn_1
            .MaxLength = 1
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
            .Format = "A"
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
            .ImeMode = Windows.Forms.ImeMode.Disable
            .ReadOnly = False
        End With
        With txtZai_GtankaKbn_2
            .MaxLength = 1
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
            .Format = "A"
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
            .ImeMode = Windows.Forms.ImeMode.Disable
            .ReadOnly = False
        End With
        With txtZai_GtankaKbn_3
            .MaxLength = 1
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
            .Format = "A"
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
            .ImeMode = Windows.Forms.ImeMode.Disable
            .ReadOnly = False
        End With
        With txtZai_GtankaKbn_4
            .MaxLength = 1
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
            .Format = "A"
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
            .ImeMode = Windows.Forms.ImeMode.Disable
            .ReadOnly = False
        End With
        With txtZai_GtankaKbn_5
            .MaxLength = 1
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleCenter
            .Format = "A"
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
            .ImeMode = Windows.Forms.ImeMode.Disable
            .ReadOnly = False
        End With
        ' Row unit prices use the same 9-digit integer part and global decimals as
        ' txtScrapGentanka, but with a minimum of 0 instead of -999999999.
        With txtZai_Gentanka_1
            .orgMinValue = 0
            .orgMaxValue = 999999999
            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
            .ReadOnly = False
        End With
        With txtZai_Gentanka_2
            .orgMinValue = 0
            .orgMaxValue = 999999999
            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
            .ReadOnly = False
        End With
        With txtZai_Gentanka_3
            .orgMinValue = 0
            .orgMaxValue = 999999999
            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
            .ReadOnly = False
        End With
        With txtZai_Gentanka_4
            .orgMinValue = 0
            .orgMaxValue = 999999999
            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
            .ReadOnly = False
        End With
        With txtZai_Gentanka_5
            .orgMinValue = 0
            .orgMaxValue = 999999999
            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
            .ReadOnly = False
        End With
        ' Row costs mirror txtScrapGenka: 0 to 9999999999, 10 integer digits and no decimals. The
        ' D suffix is needed for the same reason, the value being beyond Integer range.
        With txtZai_Genka_1
            .orgMinValue = 0
            .orgMaxValue = 9999999999D
            .SetInputFields(10, 0, "")
            .SetDisplayFields(0, ",")
            .ReadOnly = False
        End With
        With txtZai_Genka_2
            .orgMinValue = 0
            .orgMaxValue = 9999999999D
            .SetInputFields(10, 0, "")
            .SetDisplayFields(0, ",")
            .ReadOnly = False
        End With
        With txtZai_Genka_3
            .orgMinValue = 0
            .orgMaxValue = 9999999999D
            .SetInputFields(10, 0, "")
            .SetDisplayFields(0, ",")
            .ReadOnly = False
        End With
        With txtZai_Genka_4
            .orgMinValue = 0
            .orgMaxValue = 9999999999D
            .SetInputFields(10, 0, "")
            .SetDisplayFields(0, ",")
            .ReadOnly = False
        End With
        With txtZai_Genka_5
            .orgMinValue = 0
            .orgMaxValue = 9999999999D
            .SetInputFields(10, 0, "")
            .SetDisplayFields(0, ",")
            .ReadOnly = False
        End With
        ' Note fields per row: 40 characters with the Hiragana IME and spaces allowed, the same as
        ' the row name fields.
        With txtZai_Bikou_1
            .MaxLength = 40
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
            .Format = ""	'日本語ＩＭＥ制御のため追加
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
            .ImeMode = Windows.Forms.ImeMode.Hiragana
            .ReadOnly = False
        End With
        With txtZai_Bikou_2
            .MaxLength = 40
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
            .Format = ""	'日本語ＩＭＥ制御のため追加
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
            .ImeMode = Windows.Forms.ImeMode.Hiragana
            .ReadOnly = False
        End With
        With txtZai_Bikou_3
            .MaxLength = 40
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
            .Format = ""	'日本語ＩＭＥ制御のため追加
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
            .ImeMode = Windows.Forms.ImeMode.Hiragana
            .ReadOnly = False
        End With
        With txtZai_Bikou_4
            .MaxLength = 40
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
            .Format = ""	'日本語ＩＭＥ制御のため追加
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
            .ImeMode = Windows.Forms.ImeMode.Hiragana
            .ReadOnly = False
        End With
        With txtZai_Bikou_5
            .MaxLength = 40
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
            .Format = ""	'日本語ＩＭＥ制御のため追加
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both
            .ImeMode = Windows.Forms.ImeMode.Hiragana
            .ReadOnly = False
        End With
        ' Warehouse codes allow 4 characters with no spaces and the IME off. They take no format
        ' from the shared MstCd set, unlike the lot and item codes. Like the lot fields, they show
        ' and enable side button 0, so the same requirement for an existing side button applies.
        With txtZai_SoukoCd_1
            .MaxLength = 4
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
            .Format = ""	'日本語ＩＭＥ制御のため追加
            .ImeMode = Windows.Forms.ImeMode.Disable
            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
            .ReadOnly = False
            .SideButtons(0).Enabled = True
        End With
        With txtZai_SoukoCd_2
            .MaxLength = 4
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
            .Format = ""	'日本語ＩＭＥ制御のため追加
            .ImeMode = Windows.Forms.ImeMode.Disable
            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
            .ReadOnly = False
            .SideButtons(0).Enabled = True
        End With
        With txtZai_SoukoCd_3
            .MaxLength = 4
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
            .Format = ""	'日本語ＩＭＥ制御のため追加
            .ImeMode = Windows.Forms.ImeMode.Disable
            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
            .ReadOnly = False
            .SideButtons(0).Enabled = True
        End With
        With txtZai_SoukoCd_4
            .MaxLength = 4
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
            .Format = ""	'日本語ＩＭＥ制御のため追加
            .ImeMode = Windows.Forms.ImeMode.Disable
            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
            .ReadOnly = False
            .SideButtons(0).Enabled = True
        End With
        With txtZai_SoukoCd_5
            .MaxLength = 4
            .ContentAlignment = System.Drawing.ContentAlignment.MiddleLeft
            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
            .Format = ""	'日本語ＩＭＥ制御のため追加
            .ImeMode = Windows.Forms.ImeMode.Disable
            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
            .ReadOnly = False
            .SideButtons(0).Enabled = True
        End With

        ' Runs after every editor above is configured. Each group box is passed separately in its
        ' own one-element Control array, covering grpKey, grpHd and StockGroup in that order.
        InitChildCtrlAllowDrop(New Control() {Me.grpKey})
        InitChildCtrlAllowDrop(New Control() {Me.grpHd})
        InitChildCtrlAllowDrop(New Control() {Me.StockGroup})
    End Sub

End Class
