' Partial dialog class for editing the detailed output conditions of the report whose error boxes
' are captioned 生産明細表. The constructor configures the input controls, restores the last printer
' from an INI section, shows the one condition name it is given, and loads that condition's
' details through GetSyosaiJoken. The OK button runs ErrCheck and then SetSyosaiJoken, saves the
' chosen printer under the same INI section and key, and returns DialogResult.OK. Each handler
' collects errors in a local message string and shows it in its Finally block. The KeyDown handler
' moves focus across the six tabs on Enter, and maps Escape and F5 to Cancel and OK.
Partial Public Class OutputItemForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the dialog for the condition named PI_JokenNm. If anything fails, the caller gets
    ''' DialogResult.Abort instead of a usable form, because the Finally block sets it whenever
    ''' strMSG holds text.
    ''' </summary>
    Public Sub New(ByVal PI_JokenNm As String)
        InitializeComponent()

        ' Acts as the error channel. strMSG is handed to the helper calls and filled by the Catch
        ' block, and any text left in it when Finally runs is shown and aborts the dialog.
        Dim strMSG As String = ""
        Dim strIniPrinterNm As String = ""

        ' strIniPrinterNm and strMSG are declared outside the Try so that both the Try body and
        ' the Finally block can use them.
        Try
            Dim result As Integer
            Dim strPrinterNm As String         'プリンタ名 
            Dim strZenkaiPrinter As String     '前回指定プリンタ名
            Dim strWanPrinterNm As String
            Dim strPrinters() As String

            'ショートカットキー登録
            CtlDef.SetShortcuts(Me, GcShortcut1, New String() _
                   {"cboJoken", "chkSouGokeiOn", "txtKeijouCd", "txtDataStartLine", "cboPrinter", "txtInpman", "txtSirskCd"}, True)

            '画面共通初期化
            InitChildCtrlAllowDrop(New Control() {pnlTab2})
            ' The two tab panels are passed in separate calls, each as a one-element array,
            ' instead of in a single array.
            InitChildCtrlAllowDrop(New Control() {pnlTab3})

            ' Makes the spread always show its sheet tab strip, even when there is only one sheet.
            spdOutputItem.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always
            SpdComm.SetFocusIndicator(spdOutputItem)

            ' The caption text comes from the global FK01.gstrKIKAKU_TITLE, not from the designer.
            lblHinNm2Title.Text = FK01.gstrKIKAKU_TITLE

            'コンボボックス設定
            FK04.FK04_SetCombo_HinSyu(True, strMSG, New Object() {ProductTypeComboBox})

            '事業所(1)のコンボボックスセット
            FK04.FK04_SetCombo_Jigyou(True, strMSG, New Object() {BusinessComboBox})

            '法則表示非表示
            strMSG = ""

            '文字最大長の設定

            If FK01.gunyUSE_SUNPOU_3 = 0 Then
                ' When the FK01.gunyUSE_SUNPOU_3 switch is 0, the third dimension column is hidden
                ' in the header group and in all three detail groups (Hd, K, Z, N). The same text
                ' boxes are still given ranges further down, so their setup does not depend on
                ' this switch.
                lblTitle_Sunpou_3_Hd.Visible = False
                lblTitle_Sunpou_3_Z.Visible = False
                lblTitle_Sunpou_3_K.Visible = False
                lblTitle_Sunpou_3_N.Visible = False
                txtHd_Sunpou_3.Visible = False
                txtK_Sunpou_3.Visible = False
                txtZ_Sunpou_3.Visible = False
                txtN_Sunpou_3.Visible = False
            End If

            '法則見出し
            txtKanseihinNm.MaxLength = 40       '完成品名(法則)

            'メモ
            txtMemo.MaxLength = 200

            '品目名
            txtHinmei.MaxLength = 40

            '規格
            SpecTextBox.MaxLength = 20

            '備考
            txtBikou.MaxLength = 40

            'ロットNo.
            txtHd_LotNo.MaxLength = 12      'ロットNo.(開始)
            txtLotNo.MaxLength = 12         'ロットNo.(終了)

            '品目分類名の設定
            lblHinKbnNm1.Text = FK01.gstrHIN_KBN1
            ' The five classification captions are copied from FK01 globals, so their wording is
            ' set outside this form.
            lblHinKbnNm2.Text = FK01.gstrHIN_KBN2
            lblHinKbnNm3.Text = FK01.gstrHIN_KBN3
            lblHinKbnNm4.Text = FK01.gstrHIN_KBN4
            lblHinKbnNm5.Text = FK01.gstrHIN_KBN5

            '品目分類番号の設定
            lblHinBnr1.Text = FK01.gstrHIN_BNR1
            ' The six number captions come from FK01.gstrHIN_BNR1 through 6, which is one more
            ' than the classification captions above.
            lblHinBnr2.Text = FK01.gstrHIN_BNR2
            lblHinBnr3.Text = FK01.gstrHIN_BNR3
            lblHinBnr4.Text = FK01.gstrHIN_BNR4
            lblHinBnr5.Text = FK01.gstrHIN_BNR5
            lblHinBnr6.Text = FK01.gstrHIN_BNR6

            'コンボボックスの初期設定
            Call CellDefinitions.SetSortCombo(cboKey1, cboKey2, cboKey3)


            '数値項目の表示範囲設定
            With txtHd_JurFr
                '最大値、最小値の設定
                .orgMaxValue = 9999999       '7桁
                ' Each of the four groups (Hd, K, Z, N) has a From/To pair per numeric item, and
                ' both ends of every pair get the same limits. ±9999999 is 10^7 − 1, the largest
                ' value that fits in the 7 digits passed to SetInputFields.
                .orgMinValue = -9999999      '7桁
                '入力フィールドの設定
                .SetDisplayFields(0, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                ' Seven integer digits with zero decimals agrees with the ±9999999 bounds set
                ' above. Changing the digit count without changing the bounds would let the two
                ' limits disagree.
                .SetInputFields(7, 0, "")       '入力桁数：  7桁   小数：0桁
            End With
            ' The To side of the range repeats the From side's settings exactly. Any change to one
            ' end should be copied to the other and to the K, Z and N groups.
            With txtHd_JurTo
                '最大値、最小値の設定
                .orgMaxValue = 9999999       '7桁
                .orgMinValue = -9999999      '7桁
                '入力フィールドの設定
                .SetDisplayFields(0, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(7, 0, "")       '入力桁数：  7桁   小数：0桁
            End With
            With txtK_JurFr
                '最大値、最小値の設定
                .orgMaxValue = 9999999       '7桁
                .orgMinValue = -9999999      '7桁
                '入力フィールドの設定
                .SetDisplayFields(0, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(7, 0, "")       '入力桁数：  7桁   小数：0桁
            End With
            With txtK_JurTo
                '最大値、最小値の設定
                .orgMaxValue = 9999999       '7桁
                .orgMinValue = -9999999      '7桁
                '入力フィールドの設定
                .SetDisplayFields(0, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(7, 0, "")       '入力桁数：  7桁   小数：0桁
            End With
            With txtZ_JurFr
                '最大値、最小値の設定
                .orgMaxValue = 9999999       '7桁
                .orgMinValue = -9999999      '7桁
                '入力フィールドの設定
                .SetDisplayFields(0, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(7, 0, "")       '入力桁数：  7桁   小数：0桁
            End With
            With txtZ_JurTo
                '最大値、最小値の設定
                .orgMaxValue = 9999999       '7桁
                .orgMinValue = -9999999      '7桁
                '入力フィールドの設定
                .SetDisplayFields(0, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(7, 0, "")       '入力桁数：  7桁   小数：0桁
            End With
            With txtN_JurFr
                '最大値、最小値の設定
                .orgMaxValue = 9999999       '7桁
                .orgMinValue = -9999999      '7桁
                '入力フィールドの設定
                .SetDisplayFields(0, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(7, 0, "")       '入力桁数：  7桁   小数：0桁
            End With
            With txtN_JurTo
                '最大値、最小値の設定
                .orgMaxValue = 9999999       '7桁
                .orgMinValue = -9999999      '7桁
                '入力フィールドの設定
                .SetDisplayFields(0, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(7, 0, "")       '入力桁数：  7桁   小数：0桁
            End With
            With txtHd_InsuFr
                '最大値、最小値の設定
                .orgMaxValue = 9999999       '7桁
                .orgMinValue = -9999999      '7桁
                '入力フィールドの設定
                .SetDisplayFields(FK01.gKetaSUR_SYOSU_DISP, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                ' The decimal places come from FK01.gKetaSUR_SYOSU_DISP and are passed to both
                ' SetDisplayFields and SetInputFields. Display precision and input precision
                ' therefore always match, and both follow that global.
                .SetInputFields(7, FK01.gKetaSUR_SYOSU_DISP, "")       '入力桁数：  7桁
            End With
            With txtHd_InsuTo
                '最大値、最小値の設定
                .orgMaxValue = 9999999       '7桁
                .orgMinValue = -9999999      '7桁
                '入力フィールドの設定
                .SetDisplayFields(FK01.gKetaSUR_SYOSU_DISP, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(7, FK01.gKetaSUR_SYOSU_DISP, "")       '入力桁数：  7桁
            End With
            With txtK_InsuFr
                '最大値、最小値の設定
                .orgMaxValue = 9999999       '7桁
                .orgMinValue = -9999999      '7桁
                '入力フィールドの設定
                .SetDisplayFields(FK01.gKetaSUR_SYOSU_DISP, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(7, FK01.gKetaSUR_SYOSU_DISP, "")       '入力桁数：  7桁
            End With
            With txtK_InsuTo
                '最大値、最小値の設定
                .orgMaxValue = 9999999       '7桁
                .orgMinValue = -9999999      '7桁
                '入力フィールドの設定
                .SetDisplayFields(FK01.gKetaSUR_SYOSU_DISP, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(7, FK01.gKetaSUR_SYOSU_DISP, "")       '入力桁数：  7桁
            End With
            With txtZ_InsuFr
                '最大値、最小値の設定
                .orgMaxValue = 9999999       '7桁
                .orgMinValue = -9999999      '7桁
                '入力フィールドの設定
                .SetDisplayFields(FK01.gKetaSUR_SYOSU_DISP, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(7, FK01.gKetaSUR_SYOSU_DISP, "")       '入力桁数：  7桁
            End With
            With txtZ_InsuTo
                '最大値、最小値の設定
                .orgMaxValue = 9999999       '7桁
                .orgMinValue = -9999999      '7桁
                '入力フィールドの設定
                .SetDisplayFields(FK01.gKetaSUR_SYOSU_DISP, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(7, FK01.gKetaSUR_SYOSU_DISP, "")       '入力桁数：  7桁
            End With
            With txtN_InsuFr
                '最大値、最小値の設定
                .orgMaxValue = 9999999       '7桁
                .orgMinValue = -9999999      '7桁
                '入力フィールドの設定
                .SetDisplayFields(FK01.gKetaSUR_SYOSU_DISP, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(7, FK01.gKetaSUR_SYOSU_DISP, "")       '入力桁数：  7桁
            End With
            With txtN_InsuTo
                '最大値、最小値の設定
                .orgMaxValue = 9999999       '7桁
                .orgMinValue = -9999999      '7桁
                '入力フィールドの設定
                .SetDisplayFields(FK01.gKetaSUR_SYOSU_DISP, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(7, FK01.gKetaSUR_SYOSU_DISP, "")       '入力桁数：  7桁
            End With

            '数量(Max9桁)・単価(Max9桁)
            With txtHd_InsuTankaFr
                '最大値、最小値の設定
                .orgMaxValue = 999999999       '9桁
                ' The unit price pairs allow 9 integer digits, ±999999999, and take their decimal
                ' places from FK01.gKetaTANKA_SYOSU_DISP rather than the quantity setting.
                .orgMinValue = -999999999      '9桁
                '入力フィールドの設定
                .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                ' As with the quantity fields, the same global drives both display and input
                ' decimals, so the price precision can change without touching this code.
                .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")       '入力桁数：  9桁
            End With
            With txtHd_InsuTankaTo
                '最大値、最小値の設定
                .orgMaxValue = 999999999       '9桁
                .orgMinValue = -999999999      '9桁
                '入力フィールドの設定
                .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")       '入力桁数：  9桁
            End With
            With txtHd_JurTankaFr
                '最大値、最小値の設定
                .orgMaxValue = 999999999       '9桁
                .orgMinValue = -999999999      '9桁
                '入力フィールドの設定
                .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")       '入力桁数：  9桁
            End With
            With txtHd_JurTankaTo
                '最大値、最小値の設定
                .orgMaxValue = 999999999       '9桁
                .orgMinValue = -999999999      '9桁
                '入力フィールドの設定
                .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")       '入力桁数：  9桁
            End With
            With txtK_TankaFr
                '最大値、最小値の設定
                .orgMaxValue = 999999999       '9桁
                .orgMinValue = -999999999      '9桁
                '入力フィールドの設定
                .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")       '入力桁数：  9桁
            End With
            With txtK_TankaTo
                '最大値、最小値の設定
                .orgMaxValue = 999999999       '9桁
                .orgMinValue = -999999999      '9桁
                '入力フィールドの設定
                .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")       '入力桁数：  9桁
            End With
            With txtZ_TankaFr
                '最大値、最小値の設定
                .orgMaxValue = 999999999       '9桁
                .orgMinValue = -999999999      '9桁
                '入力フィールドの設定
                .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")       '入力桁数：  9桁
            End With
            With txtZ_TankaTo
                '最大値、最小値の設定
                .orgMaxValue = 999999999       '9桁
                .orgMinValue = -999999999      '9桁
                '入力フィールドの設定
                .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")       '入力桁数：  9桁
            End With
            With txtN_TankaFr
                '最大値、最小値の設定
                .orgMaxValue = 999999999       '9桁
                .orgMinValue = -999999999      '9桁
                '入力フィールドの設定
                .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")       '入力桁数：  9桁
            End With
            With txtN_TankaTo
                '最大値、最小値の設定
                .orgMaxValue = 999999999       '9桁
                .orgMinValue = -999999999      '9桁
                '入力フィールドの設定
                .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")       '入力桁数：  9桁
            End With

            '金額(Max10桁)
            With txtHd_KinFr
                '最大値、最小値の設定
                .orgMaxValue = 9999999999       '10桁
                ' The amount upper bound 9999999999 exceeds Integer.MaxValue (2147483647), so VB
                ' types that literal as Long. The lower bound has only 9 digits, so negative
                ' amounts stop at −999,999,999 while positives reach 9,999,999,999.
                .orgMinValue = -999999999       '9桁
                '入力フィールドの設定
                .SetDisplayFields(0, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                ' Ten input digits allow the full positive bound of 10 digits, and no decimals are
                ' accepted.
                .SetInputFields(10, 0, "")       '入力桁数：  10桁   小数：0桁
            End With
            With txtHd_KinTo
                '最大値、最小値の設定
                .orgMaxValue = 9999999999       '10桁
                .orgMinValue = -999999999       '9桁
                '入力フィールドの設定
                .SetDisplayFields(0, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(10, 0, "")       '入力桁数：  10桁   小数：0桁
            End With
            With txtK_KinFr
                '最大値、最小値の設定
                .orgMaxValue = 9999999999       '10桁
                .orgMinValue = -999999999       '9桁
                '入力フィールドの設定
                .SetDisplayFields(0, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(10, 0, "")       '入力桁数：  10桁   小数：0桁
            End With
            With txtK_KinTo
                '最大値、最小値の設定
                .orgMaxValue = 9999999999       '10桁
                .orgMinValue = -999999999       '9桁
                '入力フィールドの設定
                .SetDisplayFields(0, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(10, 0, "")       '入力桁数：  10桁   小数：0桁
            End With
            With txtZ_KinFr
                '最大値、最小値の設定
                .orgMaxValue = 9999999999       '10桁
                .orgMinValue = -999999999       '9桁
                '入力フィールドの設定
                .SetDisplayFields(0, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(10, 0, "")       '入力桁数：  10桁   小数：0桁
            End With
            With txtZ_KinTo
                '最大値、最小値の設定
                .orgMaxValue = 9999999999       '10桁
                .orgMinValue = -999999999       '9桁
                '入力フィールドの設定
                .SetDisplayFields(0, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(10, 0, "")       '入力桁数：  10桁   小数：0桁
            End With
            With txtN_KinFr
                '最大値、最小値の設定
                .orgMaxValue = 9999999999       '10桁
                .orgMinValue = -999999999       '9桁
                '入力フィールドの設定
                .SetDisplayFields(0, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(10, 0, "")       '入力桁数：  10桁   小数：0桁
            End With
            With txtN_KinTo
                '最大値、最小値の設定
                .orgMaxValue = 9999999999       '10桁
                .orgMinValue = -999999999       '9桁
                '入力フィールドの設定
                .SetDisplayFields(0, ",")
                '入力項目に対するフィールドのマッチング
                .AllowDeleteToNull = True
                .SetInputFields(10, 0, "")       '入力桁数：  10桁   小数：0桁
            End With

            'ヘッダー法則項目(Max6桁_小数2桁)
            With txtHd_Sunpou_1
                '最大値、最小値の設定
                .orgMaxValue = 999999.99D       '6桁_2桁
                ' The dimension fields accept 0 to 999999.99 as a Decimal, so negative values are
                ' refused. The 999999 part and the .99 part match the 6 integer digits and 2
                ' decimals given to SetInputFields.
                .orgMinValue = 0D               '0桁_2桁
                '入力フィールドの設定
                .SetDisplayFields(2, ",")
                '入力項目に対するフィールドのマッチング
                .SetInputFields(6, 2, "")       '入力桁数：  6桁   小数：2桁
                ' In the dimension blocks AllowDeleteToNull is set after SetInputFields, whereas
                ' the earlier blocks set it before.
                .AllowDeleteToNull = True
            End With
            With txtHd_Sunpou_2
                '最大値、最小値の設定
                .orgMaxValue = 999999.99D       '6桁_2桁
                .orgMinValue = 0D               '0桁_2桁
                '入力フィールドの設定
                .SetDisplayFields(2, ",")
                '入力項目に対するフィールドのマッチング
                .SetInputFields(6, 2, "")       '入力桁数：  6桁   小数：2桁
                .AllowDeleteToNull = True
            End With
            With txtHd_Sunpou_3
                '最大値、最小値の設定
                .orgMaxValue = 999999.99D       '6桁_2桁
                .orgMinValue = 0D               '0桁_2桁
                '入力フィールドの設定
                .SetDisplayFields(2, ",")
                '入力項目に対するフィールドのマッチング
                .SetInputFields(6, 2, "")       '入力桁数：  6桁   小数：2桁
                .AllowDeleteToNull = True
            End With
            With txtHd_Sunpou_4
                '最大値、最小値の設定
                .orgMaxValue = 999999.99D       '6桁_2桁
                .orgMinValue = 0D               '0桁_2桁
                '入力フィールドの設定
                .SetDisplayFields(2, ",")
                '入力項目に対するフィールドのマッチング
                .SetInputFields(6, 2, "")       '入力桁数：  6桁   小数：2桁
                .AllowDeleteToNull = True
            End With

            '明細1法則項目(Max6桁_小数2桁)
            With txtK_Sunpou_1
                '最大値、最小値の設定
                .orgMaxValue = 999999.99D       '6桁_2桁
                .orgMinValue = 0D               '0桁_2桁
                '入力フィールドの設定
                .SetDisplayFields(2, ",")
                '入力項目に対するフィールドのマッチング
                .SetInputFields(6, 2, "")       '入力桁数：  6桁   小数：2桁
                .AllowDeleteToNull = True
            End With
            With txtK_Sunpou_2
                '最大値、最小値の設定
                .orgMaxValue = 999999.99D       '6桁_2桁
                .orgMinValue = 0D               '0桁_2桁
                '入力フィールドの設定
                .SetDisplayFields(2, ",")
                '入力項目に対するフィールドのマッチング
                .SetInputFields(6, 2, "")       '入力桁数：  6桁   小数：2桁
                .AllowDeleteToNull = True
            End With
            With txtK_Sunpou_3
                '最大値、最小値の設定
                .orgMaxValue = 999999.99D       '6桁_2桁
                .orgMinValue = 0D               '0桁_2桁
                '入力フィールドの設定
                .SetDisplayFields(2, ",")
                '入力項目に対するフィールドのマッチング
                .SetInputFields(6, 2, "")       '入力桁数：  6桁   小数：2桁
                .AllowDeleteToNull = True
            End With
            With txtK_Sunpou_4
                '最大値、最小値の設定
                .orgMaxValue = 999999.99D       '6桁_2桁
                .orgMinValue = 0D               '0桁_2桁
                '入力フィールドの設定
                .SetDisplayFields(2, ",")
                '入力項目に対するフィールドのマッチング
                .SetInputFields(6, 2, "")       '入力桁数：  6桁   小数：2桁
                .AllowDeleteToNull = True
            End With

            '明細2法則項目(Max6桁_小数2桁)
            With txtZ_Sunpou_1
                '最大値、最小値の設定
                .orgMaxValue = 999999.99D       '6桁_2桁
                .orgMinValue = 0D               '0桁_2桁
                '入力フィールドの設定
                .SetDisplayFields(2, ",")
                '入力項目に対するフィールドのマッチング
                .SetInputFields(6, 2, "")       '入力桁数：  6桁   小数：2桁
                .AllowDeleteToNull = True
            End With
            With txtZ_Sunpou_2
                '最大値、最小値の設定
                .orgMaxValue = 999999.99D       '6桁_2桁
                .orgMinValue = 0D               '0桁_2桁
                '入力フィールドの設定
                .SetDisplayFields(2, ",")
                '入力項目に対するフィールドのマッチング
                .SetInputFields(6, 2, "")       '入力桁数：  6桁   小数：2桁
                .AllowDeleteToNull = True
            End With
            With txtZ_Sunpou_3
                '最大値、最小値の設定
                .orgMaxValue = 999999.99D       '6桁_2桁
                .orgMinValue = 0D               '0桁_2桁
                '入力フィールドの設定
                .SetDisplayFields(2, ",")
                '入力項目に対するフィールドのマッチング
                .SetInputFields(6, 2, "")       '入力桁数：  6桁   小数：2桁
                .AllowDeleteToNull = True
            End With
            With txtZ_Sunpou_4
                '最大値、最小値の設定
                .orgMaxValue = 999999.99D       '6桁_2桁
                .orgMinValue = 0D               '0桁_2桁
                '入力フィールドの設定
                .SetDisplayFields(2, ",")
                '入力項目に対するフィールドのマッチング
                .SetInputFields(6, 2, "")       '入力桁数：  6桁   小数：2桁
                .AllowDeleteToNull = True
            End With

            '明細3法則項目(Max6桁_小数2桁)
            With txtN_Sunpou_1
                '最大値、最小値の設定
                .orgMaxValue = 999999.99D       '6桁_2桁
                .orgMinValue = 0D               '0桁_2桁
                '入力フィールドの設定
                .SetDisplayFields(2, ",")
                '入力項目に対するフィールドのマッチング
                .SetInputFields(6, 2, "")       '入力桁数：  6桁   小数：2桁
                .AllowDeleteToNull = True
            End With
            With txtN_Sunpou_2
                '最大値、最小値の設定
                .orgMaxValue = 999999.99D       '6桁_2桁
                .orgMinValue = 0D               '0桁_2桁
                '入力フィールドの設定
                .SetDisplayFields(2, ",")
                '入力項目に対するフィールドのマッチング
                .SetInputFields(6, 2, "")       '入力桁数：  6桁   小数：2桁
                .AllowDeleteToNull = True
            End With
            With txtN_Sunpou_3
                '最大値、最小値の設定
                .orgMaxValue = 999999.99D       '6桁_2桁
                .orgMinValue = 0D               '0桁_2桁
                '入力フィールドの設定
                .SetDisplayFields(2, ",")
                '入力項目に対するフィールドのマッチング
                .SetInputFields(6, 2, "")       '入力桁数：  6桁   小数：2桁
                .AllowDeleteToNull = True
            End With
            With txtN_Sunpou_4
                '最大値、最小値の設定
                .orgMaxValue = 999999.99D       '6桁_2桁
                .orgMinValue = 0D               '0桁_2桁
                '入力フィールドの設定
                .SetDisplayFields(2, ",")
                '入力項目に対するフィールドのマッチング
                .SetInputFields(6, 2, "")       '入力桁数：  6桁   小数：2桁
                .AllowDeleteToNull = True
            End With

            ' strPrinterNm starts empty before it is passed to FK04_GetPrinter. strZenkaiPrinter
            ' stays empty unless the INI lookup below succeeds.
            strPrinterNm = ""
            strZenkaiPrinter = ""
            '前回指定プリンタ名をセットする
            result = Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName", strIniPrinterNm)
            ' The stored name is used only when Com05_IniGet returns 0 and the value is non-empty.
            ' The section name is Me.Name with "002" replaced by "001", the same section
            ' btnOk_Click writes to. For example, a form named X_002 would read section X_001.
            If (result = 0) And (strIniPrinterNm <> "") Then
                '前回指定プリンタ名存在時のみプリンタ名を切り取る
                strZenkaiPrinter = Trim(strIniPrinterNm)
            End If

            ' The previous printer is checked before the combo is filled. A non-empty result here
            ' takes priority over strPrinterNm when the selection is made below.
            strWanPrinterNm = Com02.Com02_CheckWanPrinter(strZenkaiPrinter, "", False)

            'プリンタ名をセットする
            strPrinters = FK04.FK04_GetPrinter(strPrinterNm)
            ' Each printer name is added as both the display text and the value of its item.
            For i As Integer = 0 To strPrinters.Length - 1
                cboPrinter.AddList(strPrinters(i), strPrinters(i))
            Next

            ' If the previous printer check returned a name, it is selected. Otherwise the dialog
            ' tries strPrinterNm and, failing that, falls back to the first item.
            If strWanPrinterNm <> "" Then
                FK04.FK04_GetComboSelectIndex(cboPrinter, strWanPrinterNm, True, 0, 1)
            Else
                FK04.FK04_GetComboSelectIndex(cboPrinter, strPrinterNm, True, 0, 1)

                ' This fallback guarantees a selection whenever at least one printer exists. With
                ' an empty list, SelectedIndex stays −1.
                If (Me.cboPrinter.SelectedIndex = -1) And (Me.cboPrinter.Items.Count > 0) Then
                    Me.cboPrinter.SelectedIndex = 0
                End If
            End If

            Call SetHyojiCtrl()

            '条件セット
            cboJoken.Items.Clear()
            ' The condition combo always holds exactly one item, the name passed to the
            ' constructor. That makes SelectedItem.Text equal to PI_JokenNm in the check that
            ' follows.
            cboJoken.AddList(PI_JokenNm, "")
            cboJoken.SelectedIndex = 0

            '規定条件チェック
            If FK12_Joken.CheckIsDefaultJoken(cboJoken.SelectedItem.Text, MDL_LZ61_Main.m_defaultJoken) Then

                ' For a condition that CheckIsDefaultJoken reports as default, overwrite and
                ' delete are disabled. Only save-under-a-new-name stays available.
                btnHozonUwagaki.Enabled = False
                btnHozonNamae.Enabled = True
                btnHozonSakujo.Enabled = False

            Else

                ' For a user-defined condition, overwrite, save-as and delete are all enabled.
                btnHozonUwagaki.Enabled = True
                btnHozonNamae.Enabled = True
                btnHozonSakujo.Enabled = True

            End If
            '詳細条件設定
            Call GetSyosaiJoken(strMSG)

            ' Initial focus goes to the condition combo. That is also the first control in the
            ' Enter-key chain in the KeyDown handler.
            Me.ActiveControl = cboJoken

        Catch ex As Exception

            ' GetFrame(0) of a StackTrace created here is this method itself. The message
            ' therefore ends with the form's type name and the method name, after the exception
            ' text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMSG = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally

            ' This runs on both the normal and the exception path, so an error text that a helper
            ' left in strMSG without throwing is also shown.
            If strMSG <> "" Then

                MessageBox.Show(strMSG, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort tells the code that created the form that setup failed. The form is not
                ' closed here.
                Me.DialogResult = DialogResult.Abort

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Handles form-level keys. Escape triggers Cancel and F5 triggers OK. Enter on the last field
    ''' of a tab jumps to the next tab's first field, and all other keys pass through untouched.
    ''' </summary>
    Private Sub FRM_LZ61_002_KeyDown(ByVal sender As System.Object, _
                ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        '－－－－－－－－－－－－－－－－－－－－－－－－－－－－
        '　ファンクション：KeyDownイベント
        '　機能          ：キーの対応操作を行なう
        '　返り値        ：無し
        '　機能説明      ：・Enterキー押下で次項目へフォーカスを移す
        '　　　　　　　　・ESCキーで、戻るボタンのクリックイベントを実行する
        '　　　　　　　　・F5キーで、OKボタンのクリックイベントを実行する
        '　備考          ：
        '－－－－－－－－－－－－－－－－－－－－－－－－－－－－
        ' コンボボックスドロップ中？
        If CtlDef.GetCustomControlIsDroppedDown(Me.ActiveControl) = True Then
            ' While a custom combo's list is dropped down, keys are left to the combo, so Enter or
            ' Escape act on the list instead of navigating or closing the dialog.
            Exit Sub
        End If

        ' No key is acted on while the form is disabled, for example while another operation holds
        ' it.
        If Me.Enabled = False Then
            Exit Sub
        End If

        'ESCキーチェック 
        Select Case e.KeyCode
            ' The handler methods are called directly with Nothing for sender and e. They
            ' therefore must not rely on either argument.
            Case Keys.Escape                        'Escキー押下?
                e.Handled = True
                btnCancel_Click(Nothing, Nothing)   '戻るボタンをクリック
                Exit Sub
            ' This case is empty on purpose. Enter leaves this Select and goes on to the focus
            ' routing below, while every other unlisted key exits.
            Case Keys.Return      'Enterキー押下?
            ' F5 runs the same validation and save path as clicking OK.
            Case Keys.F5
                e.Handled = True
                btnOk_Click(Nothing, Nothing)
                Exit Sub
            ' Keys other than Escape, Enter and F5 are not marked handled, so they reach the
            ' focused control as usual.
            Case Else
                Exit Sub
        End Select

        'フォーカス位置チェック
        Select Case Me.ActiveControl.Name   'フォーカスのあるコントロール名で判断

            ' Each case names the last control on a tab. Enter there selects the next tab and
            ' moves focus into it. Enter on any control not listed here is left unhandled.
            Case "cboJoken"

                e.Handled = True
                Me.MainTabs.SelectTab(0)
                Me.ActiveControl = cboKey1

            Case "chkSouGokeiOn"


                ' When the current condition has SyukeiGokei set, the output item spread on tab 1
                ' is skipped and focus goes to tab 2. Otherwise the spread is the next stop.
                If MDL_LZ61_Main.m_curJoken.SyukeiGokei Then
                    e.Handled = True
                    Me.MainTabs.SelectTab(2)
                    Me.ActiveControl = txtDenNoFr
                Else
                    e.Handled = True
                    Me.MainTabs.SelectTab(1)
                    Me.ActiveControl = spdOutputItem
                End If

            ' Leaving the spread by Enter lands on tab 2, the same place the SyukeiGokei branch
            ' jumps to.
            Case "spdOutputItem"

                e.Handled = True
                Me.MainTabs.SelectTab(2)
                Me.ActiveControl = chkPrdState_Mi

            Case "txtInpman"

                e.Handled = True
                Me.MainTabs.SelectTab(3)
                Me.ActiveControl = txtHinCd

            Case "txtSirskCd"

                e.Handled = True
                Me.MainTabs.SelectTab(4)
                Me.ActiveControl = txtHinKbn1

            Case "txtKeijouCd"

                e.Handled = True
                Me.MainTabs.SelectTab(5)
                Me.ActiveControl = chkKaiPage

            ' From the data start line field, focus goes to the printer combo without a tab
            ' change, then from the printer combo to OK. Enter on OK itself is not routed here.
            Case "txtDataStartLine"

                e.Handled = True
                Me.ActiveControl = cboPrinter

            ' Focus moves to the OK button rather than pressing it. A further F5 or click is
            ' needed to confirm.
            Case "cboPrinter"

                e.Handled = True
                Me.ActiveControl = btnOk

        End Select

    End Sub

    ''' <summary>
    ''' Confirms the dialog only when both ErrCheck and SetSyosaiJoken return 0 or more. Each Exit
    ''' Sub still passes through Finally, so any message those calls leave in strMSG is shown and
    ''' the dialog stays open.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles btnOk.Click

        Dim strMSG As String = ""

        Try

            ' Validation must come before SetSyosaiJoken, so that invalid input is never copied
            ' back to the main screen's conditions.
            If ErrCheck(strMSG) < 0 Then
                Exit Sub
            End If

            'メイン画面へ詳細条件設定
            If SetSyosaiJoken(strMSG) < 0 Then
                Exit Sub
            End If

            '前回指定プリンタ選択をIniファイルに設定する
            Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName", cboPrinter.SelectedItem.Text)

            ' The printer name is saved before the dialog closes with OK, so the next time this
            ' dialog opens it preselects the printer through the INI read in the constructor.
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMSG = ex.Message + vbCrLf + vbCrLf + sf.GetMethod().ReflectedType.ToString + vbCrLf + sf.GetMethod.Name
        Finally

            If strMSG <> "" Then
                MessageBox.Show(strMSG, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Closes without setting DialogResult to OK and without calling SetSyosaiJoken or writing the
    ''' INI file. Any edits on the tabs are therefore discarded.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles btnCancel.Click

        '－－－－－－－－－－－－－－－－－－－－－－－－－－－－
        '　ファンクション：Clickイベント
        '　機能          ：戻る
        '　返り値        ：無し
        '　機能説明      ：画面を閉じる
        '　　　　　　　　：
        '　備考          ：
        '－－－－－－－－－－－－－－－－－－－－－－－－－－－－
        Me.Close()

    End Sub

    Private Sub SetHyojiCtrl()
    End Sub

End Class
