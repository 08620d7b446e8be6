' Sets up editing rules for five numbered copies of each entry field, where the suffix _1 to _5
' picks the copy and every copy of a field kind gets identical settings. Text fields get a maximum
' length, alignment, space policy, character format and IME mode. Numeric fields get a minimum and
' maximum plus integer and decimal digit counts for input and for display. Several decimal counts
' are read from shared globals, so those fields follow one program-wide precision. Each block ends
' by clearing ReadOnly, and afterwards the method enables drag and drop for the children of
' grpKey.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Imports FarPoint.Win
Imports GrapeCity.Win.Editors.Fields

Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Partial Public Class PurchaseHistoryForm
    Inherits FRM_COM01_001

#Region "ﾌｫｰﾑ初期処理(SetControlProperty)に属するｺｰﾄﾞ"

    ''' ************************************************************************************************
    ''' <summary>
    ''' 【機能説明】  コントロールプロパティ設定（共通部品以外）
    ''' </summary>
    ''' <remarks> </remarks>
    ''' *************************************************************************************************
    Private Sub SetNrmCtlProperty()

        '*******************************************************************************
        '機　能： 通常コントロールのプロパティを設定する。
        '引　数： なし
        '戻り値： なし
        '備　考：
        '*******************************************************************************
        With txtZai_LotNo_1
            ' Twelve characters is the limit for all five txtZai_LotNo controls. The five blocks
            ' repeat the same values and nothing links them, so a change to the length has to be
            ' made in every copy.
            .MaxLength = 12                                     '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .AllowSpace = AllowSpace.None                       '空白入力可能フラグ
            ' Only the Format comes from the shared gusrEditerCharSet_MstCd object. The IME mode
            ' on the next line is fixed to Disable instead, whereas the txtZai_HinCd blocks take
            ' both values from that object.
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = ImeMode.Disable                          'IME入力モード
            ' ReadOnly is cleared explicitly, so the control is editable once this method has run,
            ' whatever state the designer or an earlier call left it in.
            .ReadOnly = False
        End With

        ' The second copy uses the settings of txtZai_LotNo_1: 12 characters, no spaces, the
        ' shared format and IME off.
        With txtZai_LotNo_2
            .MaxLength = 12                                     '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .AllowSpace = AllowSpace.None                       '空白入力可能フラグ
            ' This uses the same shared format as the other lot copies. Changing
            ' gusrEditerCharSet_MstCd changes what all five lot fields accept.
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = ImeMode.Disable                          'IME入力モード
            .ReadOnly = False
        End With

        ' The third lot copy is identical to the first two.
        With txtZai_LotNo_3
            .MaxLength = 12                                     '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .AllowSpace = AllowSpace.None                       '空白入力可能フラグ
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = ImeMode.Disable                          'IME入力モード
            .ReadOnly = False
        End With

        ' The fourth lot copy is identical to the others.
        With txtZai_LotNo_4
            .MaxLength = 12                                     '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .AllowSpace = AllowSpace.None                       '空白入力可能フラグ
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = ImeMode.Disable                          'IME入力モード
            .ReadOnly = False
        End With

        ' The fifth lot copy completes the group of five.
        With txtZai_LotNo_5
            .MaxLength = 12                                     '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .AllowSpace = AllowSpace.None                       '空白入力可能フラグ
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = ImeMode.Disable                          'IME入力モード
            .ReadOnly = False
        End With

        ' Item code fields allow 20 characters, which is longer than the 12 allowed in the lot
        ' fields above.
        With txtZai_HinCd_1
            .MaxLength = 20                                     '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .AllowSpace = AllowSpace.None                       '空白入力可能フラグ
            .Format = gusrEditerCharSet_MstCd.Format
            ' The IME mode also comes from gusrEditerCharSet_MstCd here. A change to that shared
            ' object therefore alters both the format and the IME of these five fields, while the
            ' lot fields keep IME disabled regardless.
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode          'IME入力モード
            .ReadOnly = False
        End With

        ' The second item code copy has the same 20-character limit and the same shared format and
        ' IME.
        With txtZai_HinCd_2
            .MaxLength = 20                                     '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .AllowSpace = AllowSpace.None                       '空白入力可能フラグ
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode          'IME入力モード
            .ReadOnly = False
        End With

        ' The third item code copy is identical to the first.
        With txtZai_HinCd_3
            .MaxLength = 20                                     '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .AllowSpace = AllowSpace.None                       '空白入力可能フラグ
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode          'IME入力モード
            .ReadOnly = False
        End With

        ' The fourth item code copy is identical to the first.
        With txtZai_HinCd_4
            .MaxLength = 20                                     '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .AllowSpace = AllowSpace.None                       '空白入力可能フラグ
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode          'IME入力モード
            .ReadOnly = False
        End With

        ' The fifth item code copy completes the group of five.
        With txtZai_HinCd_5
            .MaxLength = 20                                     '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .AllowSpace = AllowSpace.None                       '空白入力可能フラグ
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode          'IME入力モード
            .ReadOnly = False
        End With

        ' Name fields take up to 40 characters of free text, twice the code length.
        With txtZai_HinNm_1
            .MaxLength = 40                                     '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            ' An empty Format clears the character pattern instead of taking the one the code
            ' fields get from gusrEditerCharSet_MstCd.
            .Format = ""                                        '書式フォーマット
            ' AllowSpace.Both accepts spaces in a name, unlike AllowSpace.None on the lot and code
            ' fields.
            .AllowSpace = AllowSpace.Both                       '空白入力可能フラグ
            ' Hiragana turns the IME on when the field gets focus, so Japanese text can be typed
            ' straight away. The code fields disable the IME instead.
            .ImeMode = ImeMode.Hiragana                         'IME入力モード
            .ReadOnly = False
        End With

        ' The second name copy has the same 40-character free-text settings.
        With txtZai_HinNm_2
            .MaxLength = 40                                     '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .Format = ""                                        '書式フォーマット
            .AllowSpace = AllowSpace.Both                       '空白入力可能フラグ
            .ImeMode = ImeMode.Hiragana                         'IME入力モード
            .ReadOnly = False
        End With

        ' The third name copy is identical to the first.
        With txtZai_HinNm_3
            .MaxLength = 40                                     '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .Format = ""                                        '書式フォーマット
            .AllowSpace = AllowSpace.Both                       '空白入力可能フラグ
            .ImeMode = ImeMode.Hiragana                         'IME入力モード
            .ReadOnly = False
        End With

        ' The fourth name copy is identical to the first.
        With txtZai_HinNm_4
            .MaxLength = 40                                     '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .Format = ""                                        '書式フォーマット
            .AllowSpace = AllowSpace.Both                       '空白入力可能フラグ
            .ImeMode = ImeMode.Hiragana                         'IME入力モード
            .ReadOnly = False
        End With

        ' The fifth name copy completes the group of five.
        With txtZai_HinNm_5
            .MaxLength = 40                                     '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .Format = ""                                        '書式フォーマット
            .AllowSpace = AllowSpace.Both                       '空白入力可能フラグ
            .ImeMode = ImeMode.Hiragana                         'IME入力モード
            .ReadOnly = False
        End With

        ' This group is configured through SpecBox1 and SpecBox2 and then Row3Specification to
        ' Row5Specification. A search for the txtZai_..._n pattern finds none of these five, so
        ' settings for this group must be kept in step by hand.
        With SpecBox1
            ' Twenty characters is half the length allowed for names and remarks.
            .MaxLength = 20                                     '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .Format = ""                                        '書式フォーマット
            ' Spaces and the Hiragana IME are allowed here, as in the name fields, so the text is
            ' free-form.
            .AllowSpace = AllowSpace.Both                       '空白入力可能フラグ
            .ImeMode = ImeMode.Hiragana                         'IME入力モード
            .ReadOnly = False
        End With

        ' The second copy of this group has the same 20-character free-text settings.
        With SpecBox2
            .MaxLength = 20                                     '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .Format = ""                                        '書式フォーマット
            .AllowSpace = AllowSpace.Both                       '空白入力可能フラグ
            .ImeMode = ImeMode.Hiragana                         'IME入力モード
            .ReadOnly = False
        End With

        ' The third copy of the group, configured like SpecBox1.
        With Row3Specification
            .MaxLength = 20                                     '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .Format = ""                                        '書式フォーマット
            .AllowSpace = AllowSpace.Both                       '空白入力可能フラグ
            .ImeMode = ImeMode.Hiragana                         'IME入力モード
            .ReadOnly = False
        End With

        ' The fourth copy of the group, configured like SpecBox1.
        With Row4Specification
            .MaxLength = 20                                     '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .Format = ""                                        '書式フォーマット
            .AllowSpace = AllowSpace.Both                       '空白入力可能フラグ
            .ImeMode = ImeMode.Hiragana                         'IME入力モード
            .ReadOnly = False
        End With

        ' The fifth copy of the group, configured like SpecBox1.
        With Row5Specification
            .MaxLength = 20                                     '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .Format = ""                                        '書式フォーマット
            .AllowSpace = AllowSpace.Both                       '空白入力可能フラグ
            .ImeMode = ImeMode.Hiragana                         'IME入力モード
            .ReadOnly = False
        End With

        With txtZai_Sunpou1_1
            ' A minimum of zero keeps negative values outside the accepted range for these numeric
            ' fields.
            .orgMinValue = 0                                    '最小値
            ' The maximum 999999.99 matches the digit counts given to SetInputFields below: six
            ' nines before the point and two after are exactly this value. Changing one without
            ' the other leaves the range and the digit layout out of step.
            .orgMaxValue = 999999.99D                           '最大値
            ' The arguments give 6 and 2 digits with an empty third argument, and the largest
            ' number these digits can form equals orgMaxValue.
            .SetInputFields(6, 2, "")
            ' Display is given the same 2 decimals together with a comma argument, so the shown
            ' precision matches the accepted one.
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With

        ' The second copy of the txtZai_Sunpou1 group has the same range and digit counts.
        With txtZai_Sunpou1_2
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 999999.99D                           '最大値
            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With

        ' The third copy is identical to the first.
        With txtZai_Sunpou1_3
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 999999.99D                           '最大値
            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With

        ' The fourth copy is identical to the first.
        With txtZai_Sunpou1_4
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 999999.99D                           '最大値
            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With

        ' The fifth copy completes the txtZai_Sunpou1 group.
        With txtZai_Sunpou1_5
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 999999.99D                           '最大値
            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With

        ' The txtZai_Sunpou2 group repeats the txtZai_Sunpou1 settings: 0 to 999999.99, with 6
        ' integer and 2 decimal digits.
        With txtZai_Sunpou2_1
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 999999.99D                           '最大値
            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With

        ' The second copy is identical to txtZai_Sunpou2_1.
        With txtZai_Sunpou2_2
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 999999.99D                           '最大値
            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With

        ' The third copy is identical to txtZai_Sunpou2_1.
        With txtZai_Sunpou2_3
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 999999.99D                           '最大値
            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With

        ' The fourth copy is identical to txtZai_Sunpou2_1.
        With txtZai_Sunpou2_4
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 999999.99D                           '最大値
            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With

        ' The fifth copy completes the txtZai_Sunpou2 group.
        With txtZai_Sunpou2_5
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 999999.99D                           '最大値
            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With

        ' The txtZai_Sunpou4 group uses the same range and digits again. Only the control names
        ' differ from the two groups above.
        With txtZai_Sunpou4_1
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 999999.99D                           '最大値
            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With

        ' The second copy is identical to txtZai_Sunpou4_1.
        With txtZai_Sunpou4_2
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 999999.99D                           '最大値
            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With

        ' The third copy is identical to txtZai_Sunpou4_1.
        With txtZai_Sunpou4_3
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 999999.99D                           '最大値
            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With

        ' The fourth copy is identical to txtZai_Sunpou4_1.
        With txtZai_Sunpou4_4
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 999999.99D                           '最大値
            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With

        ' The fifth copy completes the txtZai_Sunpou4 group.
        With txtZai_Sunpou4_5
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 999999.99D                           '最大値
            .SetInputFields(6, 2, "")
            .SetDisplayFields(2, ",")
            .ReadOnly = False
        End With

        With txtZai_Insu_1
            .orgMinValue = 0                                    '最小値
            ' The maximum 9999999 has no fraction, while the decimals come from
            ' gKetaSUR_SYOSU_DISP. For example, with that global at 2, seven integer digits could
            ' form 9999999.99, but orgMaxValue still stops at 9999999.
            .orgMaxValue = 9999999D                             '最大値
            ' Seven integer digits are allowed. The decimal count is read from the global when
            ' this line runs, so a later change to gKetaSUR_SYOSU_DISP does not reach controls
            ' that are already set up.
            .SetInputFields(7, gKetaSUR_SYOSU_DISP, "")
            ' Input and display take the same global, so the shown decimals match the accepted
            ' ones. If the global is 0, the field takes whole numbers only.
            .SetDisplayFields(gKetaSUR_SYOSU_DISP, ",")
            .ReadOnly = False
        End With

        ' The second count copy is identical to txtZai_Insu_1, including the shared decimal
        ' global.
        With txtZai_Insu_2
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 9999999D                             '最大値
            .SetInputFields(7, gKetaSUR_SYOSU_DISP, "")
            .SetDisplayFields(gKetaSUR_SYOSU_DISP, ",")
            .ReadOnly = False
        End With

        ' The third copy is identical to txtZai_Insu_1.
        With txtZai_Insu_3
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 9999999D                             '最大値
            .SetInputFields(7, gKetaSUR_SYOSU_DISP, "")
            .SetDisplayFields(gKetaSUR_SYOSU_DISP, ",")
            .ReadOnly = False
        End With

        ' The fourth copy is identical to txtZai_Insu_1.
        With txtZai_Insu_4
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 9999999D                             '最大値
            .SetInputFields(7, gKetaSUR_SYOSU_DISP, "")
            .SetDisplayFields(gKetaSUR_SYOSU_DISP, ",")
            .ReadOnly = False
        End With

        ' The fifth copy completes the txtZai_Insu group.
        With txtZai_Insu_5
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 9999999D                             '最大値
            .SetInputFields(7, gKetaSUR_SYOSU_DISP, "")
            .SetDisplayFields(gKetaSUR_SYOSU_DISP, ",")
            .ReadOnly = False
        End With

        With txtZai_Jur_1
            .orgMinValue = 0                                    '最小値
            ' The range and integer digits match the txtZai_Insu fields. The decimals come from
            ' gKetaJUR_SYOSU_DISP instead, so the two groups can show different precision.
            .orgMaxValue = 9999999D                             '最大値
            ' The same global feeds both this call and SetDisplayFields, so keep them together if
            ' the source of the decimal count changes.
            .SetInputFields(7, gKetaJUR_SYOSU_DISP, "")
            .SetDisplayFields(gKetaJUR_SYOSU_DISP, ",")
            .ReadOnly = False
        End With

        ' The second copy is identical to txtZai_Jur_1.
        With txtZai_Jur_2
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 9999999D                             '最大値
            .SetInputFields(7, gKetaJUR_SYOSU_DISP, "")
            .SetDisplayFields(gKetaJUR_SYOSU_DISP, ",")
            .ReadOnly = False
        End With

        ' The third copy is identical to txtZai_Jur_1.
        With txtZai_Jur_3
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 9999999D                             '最大値
            .SetInputFields(7, gKetaJUR_SYOSU_DISP, "")
            .SetDisplayFields(gKetaJUR_SYOSU_DISP, ",")
            .ReadOnly = False
        End With

        ' The fourth copy is identical to txtZai_Jur_1.
        With txtZai_Jur_4
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 9999999D                             '最大値
            .SetInputFields(7, gKetaJUR_SYOSU_DISP, "")
            .SetDisplayFields(gKetaJUR_SYOSU_DISP, ",")
            .ReadOnly = False
        End With

        ' The fifth copy completes the txtZai_Jur group.
        With txtZai_Jur_5
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 9999999D                             '最大値
            .SetInputFields(7, gKetaJUR_SYOSU_DISP, "")
            .SetDisplayFields(gKetaJUR_SYOSU_DISP, ",")
            .ReadOnly = False
        End With

        With txtZai_GtankaKbn_1
            ' Exactly one character can be entered, and it is shown centred, unlike the
            ' left-aligned text fields.
            .MaxLength = 1                                      '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleCenter   '表示位置
            ' The "A" pattern together with MaxLength 1 limits the field to one character of the
            ' class that pattern selects. Spaces and IME input are refused as well.
            .Format = "A"                                       '書式フォーマット
            .AllowSpace = AllowSpace.None                       '空白入力可能フラグ
            .ImeMode = ImeMode.Disable                          'IME入力モード
            .ReadOnly = False
        End With

        ' The second copy has the same one-character settings.
        With txtZai_GtankaKbn_2
            .MaxLength = 1                                      '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleCenter   '表示位置
            .Format = "A"                                       '書式フォーマット
            .AllowSpace = AllowSpace.None                       '空白入力可能フラグ
            .ImeMode = ImeMode.Disable                          'IME入力モード
            .ReadOnly = False
        End With

        ' The third copy is identical to txtZai_GtankaKbn_1.
        With txtZai_GtankaKbn_3
            .MaxLength = 1                                      '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleCenter   '表示位置
            .Format = "A"                                       '書式フォーマット
            .AllowSpace = AllowSpace.None                       '空白入力可能フラグ
            .ImeMode = ImeMode.Disable                          'IME入力モード
            .ReadOnly = False
        End With

        ' The fourth copy is identical to txtZai_GtankaKbn_1.
        With txtZai_GtankaKbn_4
            .MaxLength = 1                                      '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleCenter   '表示位置
            .Format = "A"                                       '書式フォーマット
            .AllowSpace = AllowSpace.None                       '空白入力可能フラグ
            .ImeMode = ImeMode.Disable                          'IME入力モード
            .ReadOnly = False
        End With

        ' The fifth copy completes the txtZai_GtankaKbn group.
        With txtZai_GtankaKbn_5
            .MaxLength = 1                                      '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleCenter   '表示位置
            .Format = "A"                                       '書式フォーマット
            .AllowSpace = AllowSpace.None                       '空白入力可能フラグ
            .ImeMode = ImeMode.Disable                          'IME入力モード
            .ReadOnly = False
        End With

        With txtZai_Gentanka_1
            .orgMinValue = 0                                    '最小値
            ' Nine integer digits go with the whole-number maximum 999999999. The decimals come
            ' from gKetaTANKA_SYOSU_DISP, so as with the count fields any fractional part above
            ' 999999999 falls outside orgMaxValue.
            .orgMaxValue = 999999999D                           '最大値
            ' The input and display decimals both read gKetaTANKA_SYOSU_DISP, so the typed and
            ' shown precision agree.
            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
            .ReadOnly = False
        End With

        ' The second copy is identical to txtZai_Gentanka_1.
        With txtZai_Gentanka_2
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 999999999D                           '最大値
            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
            .ReadOnly = False
        End With

        ' The third copy is identical to txtZai_Gentanka_1.
        With txtZai_Gentanka_3
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 999999999D                           '最大値
            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
            .ReadOnly = False
        End With

        ' The fourth copy is identical to txtZai_Gentanka_1.
        With txtZai_Gentanka_4
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 999999999D                           '最大値
            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
            .ReadOnly = False
        End With

        ' The fifth copy completes the txtZai_Gentanka group.
        With txtZai_Gentanka_5
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 999999999D                           '最大値
            .SetInputFields(9, gKetaTANKA_SYOSU_DISP, "")
            .SetDisplayFields(gKetaTANKA_SYOSU_DISP, ",")
            .ReadOnly = False
        End With

        With txtZai_Genka_1
            .orgMinValue = 0                                    '最小値
            ' Ten nines is beyond the Integer range of 2147483647. The D suffix makes the literal
            ' a Decimal, like the other bounds.
            .orgMaxValue = 9999999999D                          '最大値
            ' With zero decimals, only whole numbers are accepted, and ten integer digits form
            ' exactly the maximum 9999999999.
            .SetInputFields(10, 0, "")
            ' Display also uses zero decimals, with the comma argument, so no fractional part is
            ' ever shown.
            .SetDisplayFields(0, ",")
            .ReadOnly = False
        End With

        ' The second copy is identical to txtZai_Genka_1.
        With txtZai_Genka_2
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 9999999999D                          '最大値
            .SetInputFields(10, 0, "")
            .SetDisplayFields(0, ",")
            .ReadOnly = False
        End With

        ' The third copy is identical to txtZai_Genka_1.
        With txtZai_Genka_3
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 9999999999D                          '最大値
            .SetInputFields(10, 0, "")
            .SetDisplayFields(0, ",")
            .ReadOnly = False
        End With

        ' The fourth copy is identical to txtZai_Genka_1.
        With txtZai_Genka_4
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 9999999999D                          '最大値
            .SetInputFields(10, 0, "")
            .SetDisplayFields(0, ",")
            .ReadOnly = False
        End With

        ' The fifth copy completes the txtZai_Genka group.
        With txtZai_Genka_5
            .orgMinValue = 0                                    '最小値
            .orgMaxValue = 9999999999D                          '最大値
            .SetInputFields(10, 0, "")
            .SetDisplayFields(0, ",")
            .ReadOnly = False
        End With

        ' Remark fields get the same 40-character free-text settings as the name fields: no
        ' format, spaces allowed and Hiragana IME.
        With txtZai_Bikou_1
            .MaxLength = 40                                     '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .Format = ""                                        '書式フォーマット
            .AllowSpace = AllowSpace.Both                       '空白入力可能フラグ
            .ImeMode = ImeMode.Hiragana                         'IME入力モード
            .ReadOnly = False
        End With

        ' The second remark copy is identical to the first.
        With txtZai_Bikou_2
            .MaxLength = 40                                     '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .Format = ""                                        '書式フォーマット
            .AllowSpace = AllowSpace.Both                       '空白入力可能フラグ
            .ImeMode = ImeMode.Hiragana                         'IME入力モード
            .ReadOnly = False
        End With

        ' The third remark copy is identical to the first.
        With txtZai_Bikou_3
            .MaxLength = 40                                     '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .Format = ""                                        '書式フォーマット
            .AllowSpace = AllowSpace.Both                       '空白入力可能フラグ
            .ImeMode = ImeMode.Hiragana                         'IME入力モード
            .ReadOnly = False
        End With

        ' The fourth remark copy is identical to the first.
        With txtZai_Bikou_4
            .MaxLength = 40                                     '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .Format = ""                                        '書式フォーマット
            .AllowSpace = AllowSpace.Both                       '空白入力可能フラグ
            .ImeMode = ImeMode.Hiragana                         'IME入力モード
            .ReadOnly = False
        End With

        ' The fifth remark copy completes the group.
        With txtZai_Bikou_5
            .MaxLength = 40                                     '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .Format = ""                                        '書式フォーマット
            .AllowSpace = AllowSpace.Both                       '空白入力可能フラグ
            .ImeMode = ImeMode.Hiragana                         'IME入力モード
            .ReadOnly = False
        End With

        With txtZai_SoukoCd_1
            ' This four-character code field allows no spaces and has the IME disabled, like the
            ' lot fields.
            .MaxLength = 4                                      '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .AllowSpace = AllowSpace.None                       '空白入力可能フラグ
            ' Unlike the lot and item code fields, the Format here is cleared rather than taken
            ' from gusrEditerCharSet_MstCd, so a change to that shared object does not affect
            ' these five fields.
            .Format = ""                                        '書式フォーマット
            .AllowSpace = AllowSpace.None                       '空白入力可能フラグ
            .ImeMode = ImeMode.Disable                          'IME入力モード
            .ReadOnly = False
        End With

        ' The second copy has the same four-character settings.
        With txtZai_SoukoCd_2
            .MaxLength = 4                                      '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .AllowSpace = AllowSpace.None                       '空白入力可能フラグ
            .Format = ""                                        '書式フォーマット
            .AllowSpace = AllowSpace.None                       '空白入力可能フラグ
            .ImeMode = ImeMode.Disable                          'IME入力モード
            .ReadOnly = False
        End With

        ' The third copy is identical to txtZai_SoukoCd_1.
        With txtZai_SoukoCd_3
            .MaxLength = 4                                      '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .AllowSpace = AllowSpace.None                       '空白入力可能フラグ
            .Format = ""                                        '書式フォーマット
            .AllowSpace = AllowSpace.None                       '空白入力可能フラグ
            .ImeMode = ImeMode.Disable                          'IME入力モード
            .ReadOnly = False
        End With

        ' The fourth copy is identical to txtZai_SoukoCd_1.
        With txtZai_SoukoCd_4
            .MaxLength = 4                                      '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .AllowSpace = AllowSpace.None                       '空白入力可能フラグ
            .Format = ""                                        '書式フォーマット
            .AllowSpace = AllowSpace.None                       '空白入力可能フラグ
            .ImeMode = ImeMode.Disable                          'IME入力モード
            .ReadOnly = False
        End With

        With txtZai_SoukoCd_5
            .MaxLength = 4                                      '入力最大桁数
            .ContentAlignment = ContentAlignment.MiddleLeft     '表示位置
            .AllowSpace = AllowSpace.None                       '空白入力可能フラグ
            .Format = ""                                        '書式フォーマット
            .AllowSpace = AllowSpace.None                       '空白入力可能フラグ
            .ImeMode = ImeMode.Disable                          'IME入力モード
            ' This is the final control block. After it, the method passes only grpKey to
            ' InitChildCtrlAllowDrop, so drag and drop is set up for that container's children as
            ' the last step.
            .ReadOnly = False
        End With

        'ドラッグ＆ドロップ許可
        InitChildCtrlAllowDrop(New Control() {Me.grpKey})

    End Sub

#End Region

End Class
