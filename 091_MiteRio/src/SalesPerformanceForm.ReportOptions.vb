' Configures the report option panel and keeps its inputs consistent. One selection handler is
' shared by the report-type radios and the six banner radios. It rebuilds the two code-range
' pickers from scratch: their titles, the lookup master each code box uses, the banner radios, and
' the page-break and all-zero checkboxes. Every rebuild clears the entered codes and their name
' labels. Validated handlers keep each From/To pair in order by raising the To text to the From
' text. Leaving the first period's start box also fills the second period from the cycle found for
' that date. A checkbox enables the second period pair, and report engine errors are handed to a
' shared routine.
Option Strict Off
Option Explicit On

Imports AdvanceSoftware.VBReport
Imports GrapeCity.Win.Editors.CellProperties
Imports GrapeCity.Win.Editors


Partial Public Class SalesPerformanceForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Three named states whose underlying values follow declaration order: InitErr is 0, Init is 1
    ''' and Hyoji is 2. Inserting or reordering members shifts any value stored or compared as an
    ''' integer.
    ''' </summary>
    Private Enum MyMode
        InitErr
        Init
        Hyoji
    End Enum

    ''' <summary>
    ''' Six layouts valued 0 through 5 in declaration order, each base layout followed by its _Hin
    ''' variant. A variant is therefore always its base plus one, for example Two_KaiAri is 4 and
    ''' Two_KaiAri_Hin is 5.
    ''' </summary>
    Private Enum enmSheet
        Normal
        Normal_Hin
        Two_KaiNasi
        Two_KaiNasi_Hin
        Two_KaiAri
        Two_KaiAri_Hin
    End Enum

    '表示
    Private Sub radTyohyo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles _customerRadio.CheckedChanged, radSeq.CheckedChanged,
                                                                                         _itemBannerRadio.CheckedChanged, BannerRadio1.CheckedChanged, BannerRadio2.CheckedChanged,
                                                                                         BannerRadio3.CheckedChanged, BannerRadio4.CheckedChanged, BannerRadio5.CheckedChanged,
                                                                                         BannerRadio6.CheckedChanged,
                                                                                         radTan.CheckedChanged,
                                                                                         _itemRadio.CheckedChanged,
                                                                                         radTan_Seq.CheckedChanged, radTan_Tok.CheckedChanged, _customerItemRadio.CheckedChanged,
                                                                                         radTan_HinBnr.CheckedChanged, radTan_Hin.CheckedChanged, _itemBannerItemRadio.CheckedChanged
        ' This handler is wired to every report-type radio and the six banner radios, so it runs
        ' both for the radio losing its check and for the one gaining it. Each run rebuilds the
        ' whole panel from whichever radio is currently checked, so the double call ends in the
        ' same state. The ElseIf chain tests report types in this order and the first checked one
        ' wins; if none is checked, nothing changes. Every branch clears the range codes and name
        ' labels, so any switch, including a banner change, discards codes already entered.
        If radSeq.Checked Then
            ' Single-level layout keyed by the first range only. The title and both first-range
            ' code boxes use the Seqsk master, and the second range is emptied and disabled.
            Me.lblTitle.Text = "請求先"                                                  '第1タイトル
            Me.txtTitleCdFr.Text = "" : lblTitleRmFr.Text = ""                       '第1範囲開始タイトルコード
            ' orgTargetMaster picks which master list the code box works against. It is always
            ' reassigned alongside the title, so the label and the lookup stay in step.
            Me.txtTitleCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Seqsk
            ' Both first-range boxes are enabled in every branch of this handler; only their title
            ' and master differ from branch to branch.
            Me.txtTitleCdFr.Enabled = True
            Me.txtTitleCdTo.Text = "" : lblTitleRmTo.Text = ""                       '第1範囲終了タイトルコード
            Me.txtTitleCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Seqsk
            Me.txtTitleCdTo.Enabled = True
            ' The second range gets an empty title and is disabled, yet its master is still set to
            ' Toksk. Each later branch that enables this range sets its own master first.
            Me.lblTitle2.Text = ""                                                              '第2タイトル
            Me.txtTitleCdFr2.Text = "" : lblTitleRmFr2.Text = ""                       '第2範囲開始タイトルコード
            Me.txtTitleCdFr2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
            Me.txtTitleCdFr2.Enabled = False
            Me.txtTitleCdTo2.Text = "" : lblTitleRmTo2.Text = ""                       '第2範囲終了タイトルコード
            Me.txtTitleCdTo2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
            Me.txtTitleCdTo2.Enabled = False
            ' Banner choice only matters for layouts grouped by banner, so the six radios are
            ' greyed out. Their Checked state is left untouched and takes effect again when a
            ' banner layout is chosen.
            Me.BannerRadio1.Enabled = False
            Me.BannerRadio2.Enabled = False
            Me.BannerRadio3.Enabled = False
            Me.BannerRadio4.Enabled = False
            Me.BannerRadio5.Enabled = False
            Me.BannerRadio6.Enabled = False
            ' The all-zero option is offered in every single-level branch and withdrawn in every
            ' two-level branch of this handler.
            Me.chkAllZero.Enabled = True         '全行ゼロ行
            ' The page-break box gets the plain caption and is disabled because there is no
            ' grouping to break on. Only Enabled changes; its Checked value is not cleared.
            Me.chkKaiSheet.Text = "改ページ"                        '改シート
            Me.chkKaiSheet.Enabled = False
        ElseIf _customerRadio.Checked Then
            ' Same single-level setup as the branch above, except the first range and its title
            ' use the Toksk master.
            Me.lblTitle.Text = "得意先"                                                  '第1タイトル
            Me.txtTitleCdFr.Text = "" : lblTitleRmFr.Text = ""                       '第1範囲開始タイトルコード
            Me.txtTitleCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
            Me.txtTitleCdFr.Enabled = True
            Me.txtTitleCdTo.Text = "" : lblTitleRmTo.Text = ""                       '第1範囲終了タイトルコード
            Me.txtTitleCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
            Me.txtTitleCdTo.Enabled = True
            Me.lblTitle2.Text = ""                                                              '第2タイトル
            Me.txtTitleCdFr2.Text = "" : lblTitleRmFr2.Text = ""                       '第2範囲開始タイトルコード
            Me.txtTitleCdFr2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
            Me.txtTitleCdFr2.Enabled = False
            Me.txtTitleCdTo2.Text = "" : lblTitleRmTo2.Text = ""                       '第2範囲終了タイトルコード
            Me.txtTitleCdTo2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
            Me.txtTitleCdTo2.Enabled = False
            Me.BannerRadio1.Enabled = False
            Me.BannerRadio2.Enabled = False
            Me.BannerRadio3.Enabled = False
            Me.BannerRadio4.Enabled = False
            Me.BannerRadio5.Enabled = False
            Me.BannerRadio6.Enabled = False
            Me.chkAllZero.Enabled = True         '全行ゼロ行
            Me.chkKaiSheet.Text = "改ページ"                        '改シート
            Me.chkKaiSheet.Enabled = False
        ElseIf _itemBannerRadio.Checked Then
            ' Single-level banner layout. The six radios are enabled and the checked one decides
            ' the title and master of the first range, while the second range stays unused.
            Me.BannerRadio1.Enabled = True
            Me.BannerRadio2.Enabled = True
            Me.BannerRadio3.Enabled = True
            Me.BannerRadio4.Enabled = True
            Me.BannerRadio5.Enabled = True
            Me.BannerRadio6.Enabled = True
            Me.chkAllZero.Enabled = True            '全行ゼロ行
            Me.chkKaiSheet.Text = "改ページ"                        '改シート
            Me.chkKaiSheet.Enabled = False
            ' Exactly one arm runs. For example, with BannerRadio3 checked, lblTitle gets the
            ' gstrHIN_BNR3 text and both first-range boxes get HinBnr3 as master. The final Else
            ' takes BannerRadio6 and also any state where none of radios 1 to 5 is checked.
            If BannerRadio1.Checked Then
                Me.lblTitle.Text = gstrHIN_BNR1                                             '第1タイトル
                Me.txtTitleCdFr.Text = "" : lblTitleRmFr.Text = ""                       '第1範囲開始タイトルコード
                Me.txtTitleCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr1
                Me.txtTitleCdFr.Enabled = True
                Me.txtTitleCdTo.Text = "" : lblTitleRmTo.Text = ""                       '第1範囲終了タイトルコード
                Me.txtTitleCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr1
                Me.txtTitleCdTo.Enabled = True
            ElseIf BannerRadio2.Checked Then
                Me.lblTitle.Text = gstrHIN_BNR2                                             '第1タイトル
                Me.txtTitleCdFr.Text = "" : lblTitleRmFr.Text = ""                       '第1範囲開始タイトルコード
                Me.txtTitleCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr2
                Me.txtTitleCdFr.Enabled = True
                Me.txtTitleCdTo.Text = "" : lblTitleRmTo.Text = ""                       '第1範囲終了タイトルコード
                Me.txtTitleCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr2
                Me.txtTitleCdTo.Enabled = True
            ElseIf BannerRadio3.Checked Then
                Me.lblTitle.Text = gstrHIN_BNR3                                             '第1タイトル
                Me.txtTitleCdFr.Text = "" : lblTitleRmFr.Text = ""                       '第1範囲開始タイトルコード
                Me.txtTitleCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr3
                Me.txtTitleCdFr.Enabled = True
                Me.txtTitleCdTo.Text = "" : lblTitleRmTo.Text = ""                       '第1範囲終了タイトルコード
                Me.txtTitleCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr3
                Me.txtTitleCdTo.Enabled = True
            ElseIf BannerRadio4.Checked Then
                Me.lblTitle.Text = gstrHIN_BNR4                                             '第1タイトル
                Me.txtTitleCdFr.Text = "" : lblTitleRmFr.Text = ""                       '第1範囲開始タイトルコード
                Me.txtTitleCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr4
                Me.txtTitleCdFr.Enabled = True
                Me.txtTitleCdTo.Text = "" : lblTitleRmTo.Text = ""                       '第1範囲終了タイトルコード
                Me.txtTitleCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr4
                Me.txtTitleCdTo.Enabled = True
            ElseIf BannerRadio5.Checked Then
                Me.lblTitle.Text = gstrHIN_BNR5                                             '第1タイトル
                Me.txtTitleCdFr.Text = "" : lblTitleRmFr.Text = ""                       '第1範囲開始タイトルコード
                Me.txtTitleCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr5
                Me.txtTitleCdFr.Enabled = True
                Me.txtTitleCdTo.Text = "" : lblTitleRmTo.Text = ""                       '第1範囲終了タイトルコード
                Me.txtTitleCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr5
                Me.txtTitleCdTo.Enabled = True
            Else
                Me.lblTitle.Text = gstrHIN_BNR6                                             '第1タイトル
                Me.txtTitleCdFr.Text = "" : lblTitleRmFr.Text = ""                       '第1範囲開始タイトルコード
                Me.txtTitleCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr6
                Me.txtTitleCdFr.Enabled = True
                Me.txtTitleCdTo.Text = "" : lblTitleRmTo.Text = ""                       '第1範囲終了タイトルコード
                Me.txtTitleCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr6
                Me.txtTitleCdTo.Enabled = True
            End If
            ' Unlike the other single-level branches, this one does not reassign the second
            ' range's master. The range keeps whatever master the previous selection set while
            ' staying empty and disabled.
            Me.lblTitle2.Text = ""                                                              '第2タイトル
            Me.txtTitleCdFr2.Text = "" : lblTitleRmFr2.Text = ""                       '第2範囲開始タイトルコード
            Me.txtTitleCdFr2.Enabled = False
            Me.txtTitleCdTo2.Text = "" : lblTitleRmTo2.Text = ""                       '第2範囲終了タイトルコード
            Me.txtTitleCdTo2.Enabled = False
        ElseIf _itemRadio.Checked Then
            ' Item layout: the first range uses the Hin master with no banner choice, all-zero
            ' stays available and page break is off.
            Me.BannerRadio1.Enabled = False
            Me.BannerRadio2.Enabled = False
            Me.BannerRadio3.Enabled = False
            Me.BannerRadio4.Enabled = False
            Me.BannerRadio5.Enabled = False
            Me.BannerRadio6.Enabled = False
            Me.chkAllZero.Enabled = True            '全行ゼロ行
            Me.lblTitle.Text = "商品"                                                        '第1タイトル
            Me.txtTitleCdFr.Text = "" : lblTitleRmFr.Text = ""                       '第1範囲開始タイトルコード
            Me.txtTitleCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
            Me.txtTitleCdFr.Enabled = True
            Me.txtTitleCdTo.Text = "" : lblTitleRmTo.Text = ""                       '第1範囲終了タイトルコード
            Me.txtTitleCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
            Me.txtTitleCdTo.Enabled = True
            Me.lblTitle2.Text = ""                                                              '第2タイトル
            Me.txtTitleCdFr2.Text = "" : lblTitleRmFr2.Text = ""                       '第2範囲開始タイトルコード
            Me.txtTitleCdFr2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
            Me.txtTitleCdFr2.Enabled = False
            Me.txtTitleCdTo2.Text = "" : lblTitleRmTo2.Text = ""                       '第2範囲終了タイトルコード
            Me.txtTitleCdTo2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
            Me.txtTitleCdTo2.Enabled = False
            Me.chkKaiSheet.Text = "改ページ"                        '改シート
            Me.chkKaiSheet.Enabled = False
        ElseIf radTan.Checked Then
            '担当者別
            Me.BannerRadio1.Enabled = False
            ' The staff layout mirrors the item branch, with the Tanto master on both ranges and
            ' only the first range enabled.
            Me.BannerRadio2.Enabled = False
            Me.BannerRadio3.Enabled = False
            Me.BannerRadio4.Enabled = False
            Me.BannerRadio5.Enabled = False
            Me.BannerRadio6.Enabled = False
            Me.chkAllZero.Enabled = True                      '全行ゼロ行
            Me.lblTitle.Text = "担当者"                                                        '第1タイトル
            Me.txtTitleCdFr.Text = "" : lblTitleRmFr.Text = ""                       '第1範囲開始タイトルコード
            Me.txtTitleCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
            Me.txtTitleCdFr.Enabled = True
            Me.txtTitleCdTo.Text = "" : lblTitleRmTo.Text = ""                       '第1範囲終了タイトルコード
            Me.txtTitleCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
            Me.txtTitleCdTo.Enabled = True
            Me.lblTitle2.Text = ""                                                              '第2タイトル
            Me.txtTitleCdFr2.Text = "" : lblTitleRmFr2.Text = ""                       '第2範囲開始タイトルコード
            Me.txtTitleCdFr2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
            Me.txtTitleCdFr2.Enabled = False
            Me.txtTitleCdTo2.Text = "" : lblTitleRmTo2.Text = ""                       '第2範囲終了タイトルコード
            Me.txtTitleCdTo2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
            Me.txtTitleCdTo2.Enabled = False
            Me.chkKaiSheet.Text = "改ページ"                        '改シート
            Me.chkKaiSheet.Enabled = False
        ElseIf _itemBannerItemRadio.Checked Then
            '商品分類別→商品

            BannerRadio1.Enabled = True
            ' Two-level layout, banner then item. The banner radios stay selectable because the
            ' checked one defines the first level.
            BannerRadio2.Enabled = True
            BannerRadio3.Enabled = True
            BannerRadio4.Enabled = True
            BannerRadio5.Enabled = True
            BannerRadio6.Enabled = True

            ' With two levels, the page-break box becomes available and its caption names the
            ' grouping it breaks on. The all-zero option is disabled, and every two-level branch
            ' below repeats this pairing.
            Me.chkKaiSheet.Text = "商品分類別で改ページ"
            Me.chkKaiSheet.Enabled = True           '改シート
            Me.chkAllZero.Enabled = False        '全行ゼロ

            ' Same banner-to-master mapping as the single-level banner branch, applied to the
            ' first range. Else again covers BannerRadio6 and the case where no banner is checked.
            If BannerRadio1.Checked Then
                Me.lblTitle.Text = gstrHIN_BNR1                                             '第1タイトル
                Me.txtTitleCdFr.Text = "" : lblTitleRmFr.Text = ""                       '第1範囲開始タイトルコード
                Me.txtTitleCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr1
                Me.txtTitleCdFr.Enabled = True
                Me.txtTitleCdTo.Text = "" : lblTitleRmTo.Text = ""                       '第1範囲終了タイトルコード
                Me.txtTitleCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr1
                Me.txtTitleCdTo.Enabled = True
            ElseIf BannerRadio2.Checked Then
                Me.lblTitle.Text = gstrHIN_BNR2                                             '第1タイトル
                Me.txtTitleCdFr.Text = "" : lblTitleRmFr.Text = ""                       '第1範囲開始タイトルコード
                Me.txtTitleCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr2
                Me.txtTitleCdFr.Enabled = True
                Me.txtTitleCdTo.Text = "" : lblTitleRmTo.Text = ""                       '第1範囲終了タイトルコード
                Me.txtTitleCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr2
                Me.txtTitleCdTo.Enabled = True
            ElseIf BannerRadio3.Checked Then
                Me.lblTitle.Text = gstrHIN_BNR3                                             '第1タイトル
                Me.txtTitleCdFr.Text = "" : lblTitleRmFr.Text = ""                       '第1範囲開始タイトルコード
                Me.txtTitleCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr3
                Me.txtTitleCdFr.Enabled = True
                Me.txtTitleCdTo.Text = "" : lblTitleRmTo.Text = ""                       '第1範囲終了タイトルコード
                Me.txtTitleCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr3
                Me.txtTitleCdTo.Enabled = True
            ElseIf BannerRadio4.Checked Then
                Me.lblTitle.Text = gstrHIN_BNR4                                             '第1タイトル
                Me.txtTitleCdFr.Text = "" : lblTitleRmFr.Text = ""                       '第1範囲開始タイトルコード
                Me.txtTitleCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr4
                Me.txtTitleCdFr.Enabled = True
                Me.txtTitleCdTo.Text = "" : lblTitleRmTo.Text = ""                       '第1範囲終了タイトルコード
                Me.txtTitleCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr4
                Me.txtTitleCdTo.Enabled = True
            ElseIf BannerRadio5.Checked Then
                Me.lblTitle.Text = gstrHIN_BNR5                                             '第1タイトル
                Me.txtTitleCdFr.Text = "" : lblTitleRmFr.Text = ""                       '第1範囲開始タイトルコード
                Me.txtTitleCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr5
                Me.txtTitleCdFr.Enabled = True
                Me.txtTitleCdTo.Text = "" : lblTitleRmTo.Text = ""                       '第1範囲終了タイトルコード
                Me.txtTitleCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr5
                Me.txtTitleCdTo.Enabled = True
            Else
                Me.lblTitle.Text = gstrHIN_BNR6                                             '第1タイトル
                Me.txtTitleCdFr.Text = "" : lblTitleRmFr.Text = ""                       '第1範囲開始タイトルコード
                Me.txtTitleCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr6
                Me.txtTitleCdFr.Enabled = True
                Me.txtTitleCdTo.Text = "" : lblTitleRmTo.Text = ""                       '第1範囲終了タイトルコード
                Me.txtTitleCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr6
                Me.txtTitleCdTo.Enabled = True
            End If

            ' The second level is the item master, and its range is enabled so both levels can be
            ' narrowed.
            Me.lblTitle2.Text = "商品"                                                        '第2タイトル
            Me.txtTitleCdFr2.Text = "" : lblTitleRmFr2.Text = ""                       '第2範囲開始タイトルコード
            ' Hin is assigned explicitly here, replacing any banner master left on the second
            ' range by a staff-then-banner selection.
            Me.txtTitleCdFr2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
            Me.txtTitleCdFr2.Enabled = True
            Me.txtTitleCdTo2.Text = "" : lblTitleRmTo2.Text = ""                       '第2範囲終了タイトルコード
            Me.txtTitleCdTo2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
            Me.txtTitleCdTo2.Enabled = True

            '担当者→（請求先OR得意先）
        ElseIf radTan_Seq.Checked Then
            ' Staff then billing-target layout. The first range is Tanto and the second is Seqsk,
            ' both enabled; banners are disabled because neither level uses them.
            Me.BannerRadio1.Enabled = False
            Me.BannerRadio2.Enabled = False
            Me.BannerRadio3.Enabled = False
            Me.BannerRadio4.Enabled = False
            Me.BannerRadio5.Enabled = False
            Me.BannerRadio6.Enabled = False
            Me.chkKaiSheet.Text = "担当者別で改ページ"
            Me.chkKaiSheet.Enabled = True            '改シート
            Me.chkAllZero.Enabled = False         '全行ゼロ
            Me.lblTitle.Text = "担当者"                                                        '第1タイトル
            Me.txtTitleCdFr.Text = "" : lblTitleRmFr.Text = ""                       '第1範囲開始タイトルコード
            Me.txtTitleCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
            Me.txtTitleCdFr.Enabled = True
            Me.txtTitleCdTo.Text = "" : lblTitleRmTo.Text = ""                       '第1範囲終了タイトルコード
            Me.txtTitleCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
            Me.txtTitleCdTo.Enabled = True
            Me.lblTitle2.Text = "請求先"                                                              '第2タイトル
            Me.txtTitleCdFr2.Text = "" : lblTitleRmFr2.Text = ""                       '第2範囲開始タイトルコード
            Me.txtTitleCdFr2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Seqsk
            Me.txtTitleCdFr2.Enabled = True
            Me.txtTitleCdTo2.Text = "" : lblTitleRmTo2.Text = ""                       '第2範囲終了タイトルコード
            Me.txtTitleCdTo2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Seqsk
            Me.txtTitleCdTo2.Enabled = True
        ElseIf radTan_Tok.Checked Then
            ' Identical to the branch above except that the second range uses the Toksk master and
            ' title.
            Me.BannerRadio1.Enabled = False
            Me.BannerRadio2.Enabled = False
            Me.BannerRadio3.Enabled = False
            Me.BannerRadio4.Enabled = False
            Me.BannerRadio5.Enabled = False
            Me.BannerRadio6.Enabled = False
            Me.chkKaiSheet.Text = "担当者別で改ページ"
            Me.chkKaiSheet.Enabled = True            '改シート
            Me.chkAllZero.Enabled = False         '全行ゼロ
            Me.lblTitle.Text = "担当者"                                                        '第1タイトル
            Me.txtTitleCdFr.Text = "" : lblTitleRmFr.Text = ""                       '第1範囲開始タイトルコード
            Me.txtTitleCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
            Me.txtTitleCdFr.Enabled = True
            Me.txtTitleCdTo.Text = "" : lblTitleRmTo.Text = ""                       '第1範囲終了タイトルコード
            Me.txtTitleCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
            Me.txtTitleCdTo.Enabled = True
            Me.lblTitle2.Text = "得意先"                                                              '第2タイトル
            Me.txtTitleCdFr2.Text = "" : lblTitleRmFr2.Text = ""                       '第2範囲開始タイトルコード
            Me.txtTitleCdFr2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
            Me.txtTitleCdFr2.Enabled = True
            Me.txtTitleCdTo2.Text = "" : lblTitleRmTo2.Text = ""                       '第2範囲終了タイトルコード
            Me.txtTitleCdTo2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
            Me.txtTitleCdTo2.Enabled = True
            '担当者→商品分類別→（請求先OR得意先）
        ElseIf radTan_HinBnr.Checked Then
            ' Staff then banner layout. Here the banner radios drive the second range instead of
            ' the first, and the first range is always the Tanto master.
            Me.BannerRadio1.Enabled = True
            Me.BannerRadio2.Enabled = True
            Me.BannerRadio3.Enabled = True
            Me.BannerRadio4.Enabled = True
            Me.BannerRadio5.Enabled = True
            Me.BannerRadio6.Enabled = True
            Me.chkKaiSheet.Text = "担当者別で改ページ"
            Me.chkKaiSheet.Enabled = True                      '改シート
            Me.chkAllZero.Enabled = False                   '全行ゼロ行
            Me.lblTitle.Text = "担当者"                                                              '第1タイトル
            Me.txtTitleCdFr.Text = "" : lblTitleRmFr.Text = ""                       '第1範囲開始タイトルコード
            Me.txtTitleCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
            Me.txtTitleCdFr.Enabled = True
            Me.txtTitleCdTo.Text = "" : lblTitleRmTo.Text = ""                       '第1範囲終了タイトルコード
            Me.txtTitleCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
            Me.txtTitleCdTo.Enabled = True

            ' Same mapping as before, but written to lblTitle2 and the second-range boxes; the
            ' first range keeps what was set just above. Else covers BannerRadio6 and the case
            ' where no banner is checked.
            If BannerRadio1.Checked Then
                Me.lblTitle2.Text = gstrHIN_BNR1                                           '第2タイトル
                Me.txtTitleCdFr2.Text = "" : lblTitleRmFr2.Text = ""                       '第2範囲開始タイトルコード
                Me.txtTitleCdFr2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr1
                Me.txtTitleCdFr2.Enabled = True
                Me.txtTitleCdTo2.Text = "" : lblTitleRmTo2.Text = ""                       '第2範囲終了タイトルコード
                Me.txtTitleCdTo2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr1
                Me.txtTitleCdTo2.Enabled = True
            ElseIf BannerRadio2.Checked Then
                Me.lblTitle2.Text = gstrHIN_BNR2                                           '第2タイトル
                Me.txtTitleCdFr2.Text = "" : lblTitleRmFr2.Text = ""                       '第2範囲開始タイトルコード
                Me.txtTitleCdFr2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr2
                Me.txtTitleCdFr2.Enabled = True
                Me.txtTitleCdTo2.Text = "" : lblTitleRmTo2.Text = ""                       '第2範囲終了タイトルコード
                Me.txtTitleCdTo2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr2
                Me.txtTitleCdTo2.Enabled = True
            ElseIf BannerRadio3.Checked Then
                Me.lblTitle2.Text = gstrHIN_BNR3                                           '第2タイトル
                Me.txtTitleCdFr2.Text = "" : lblTitleRmFr2.Text = ""                       '第2範囲開始タイトルコード
                Me.txtTitleCdFr2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr3
                Me.txtTitleCdFr2.Enabled = True
                Me.txtTitleCdTo2.Text = "" : lblTitleRmTo2.Text = ""                       '第2範囲終了タイトルコード
                Me.txtTitleCdTo2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr3
                Me.txtTitleCdTo2.Enabled = True
            ElseIf BannerRadio4.Checked Then
                Me.lblTitle2.Text = gstrHIN_BNR4                                           '第2タイトル
                Me.txtTitleCdFr2.Text = "" : lblTitleRmFr2.Text = ""                       '第2範囲開始タイトルコード
                Me.txtTitleCdFr2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr4
                Me.txtTitleCdFr2.Enabled = True
                Me.txtTitleCdTo2.Text = "" : lblTitleRmTo2.Text = ""                       '第2範囲終了タイトルコード
                Me.txtTitleCdTo2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr4
                Me.txtTitleCdTo2.Enabled = True
            ElseIf BannerRadio5.Checked Then
                Me.lblTitle2.Text = gstrHIN_BNR5                                           '第2タイトル
                Me.txtTitleCdFr2.Text = "" : lblTitleRmFr2.Text = ""                       '第2範囲開始タイトルコード
                Me.txtTitleCdFr2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr5
                Me.txtTitleCdFr2.Enabled = True
                Me.txtTitleCdTo2.Text = "" : lblTitleRmTo2.Text = ""                       '第2範囲終了タイトルコード
                Me.txtTitleCdTo2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr5
                Me.txtTitleCdTo2.Enabled = True
            Else
                Me.lblTitle2.Text = gstrHIN_BNR6                                           '第2タイトル
                Me.txtTitleCdFr2.Text = "" : lblTitleRmFr2.Text = ""                       '第2範囲開始タイトルコード
                Me.txtTitleCdFr2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr6
                Me.txtTitleCdFr2.Enabled = True
                Me.txtTitleCdTo2.Text = "" : lblTitleRmTo2.Text = ""                       '第2範囲終了タイトルコード
                Me.txtTitleCdTo2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr6
                Me.txtTitleCdTo2.Enabled = True
            End If
            '担当者→商品別
        ElseIf radTan_Hin.Checked Then
            ' Staff then item layout: Tanto for the first range and Hin for the second, both
            ' enabled.
            Me.BannerRadio1.Enabled = False
            Me.BannerRadio2.Enabled = False
            Me.BannerRadio3.Enabled = False
            Me.BannerRadio4.Enabled = False
            Me.BannerRadio5.Enabled = False
            Me.BannerRadio6.Enabled = False
            Me.chkKaiSheet.Text = "担当者別で改ページ"
            Me.chkKaiSheet.Enabled = True             '改シート
            Me.chkAllZero.Enabled = False            '全行ゼロ
            Me.lblTitle.Text = "担当者"                                                        '第1タイトル
            Me.txtTitleCdFr.Text = "" : lblTitleRmFr.Text = ""                       '第1範囲開始タイトルコード
            Me.txtTitleCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
            Me.txtTitleCdFr.Enabled = True
            Me.txtTitleCdTo.Text = "" : lblTitleRmTo.Text = ""                       '第1範囲終了タイトルコード
            Me.txtTitleCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Tanto
            Me.txtTitleCdTo.Enabled = True
            Me.lblTitle2.Text = "商品"                                                              '第2タイトル
            Me.txtTitleCdFr2.Text = "" : lblTitleRmFr2.Text = ""                       '第2範囲開始タイトルコード
            Me.txtTitleCdFr2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
            Me.txtTitleCdFr2.Enabled = True
            Me.txtTitleCdTo2.Text = "" : lblTitleRmTo2.Text = ""                       '第2範囲終了タイトルコード
            Me.txtTitleCdTo2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
            Me.txtTitleCdTo2.Enabled = True

            '得意先→商品別
        ElseIf _customerItemRadio.Checked Then
            ' Customer then item layout: Toksk first and Hin second. The page-break caption names
            ' the customer grouping instead of staff.
            Me.BannerRadio1.Enabled = False
            Me.BannerRadio2.Enabled = False
            Me.BannerRadio3.Enabled = False
            Me.BannerRadio4.Enabled = False
            Me.BannerRadio5.Enabled = False
            Me.BannerRadio6.Enabled = False
            Me.chkKaiSheet.Text = "得意先別で改ページ"
            Me.chkKaiSheet.Enabled = True             '改シート
            Me.chkAllZero.Enabled = False            '全行ゼロ
            Me.lblTitle.Text = "得意先"                                                        '第1タイトル
            Me.txtTitleCdFr.Text = "" : lblTitleRmFr.Text = ""                       '第1範囲開始タイトルコード
            Me.txtTitleCdFr.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
            Me.txtTitleCdFr.Enabled = True
            Me.txtTitleCdTo.Text = "" : lblTitleRmTo.Text = ""                       '第1範囲終了タイトルコード
            Me.txtTitleCdTo.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
            Me.txtTitleCdTo.Enabled = True
            Me.lblTitle2.Text = "商品"                                                              '第2タイトル
            Me.txtTitleCdFr2.Text = "" : lblTitleRmFr2.Text = ""                       '第2範囲開始タイトルコード
            Me.txtTitleCdFr2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
            Me.txtTitleCdFr2.Enabled = True
            Me.txtTitleCdTo2.Text = "" : lblTitleRmTo2.Text = ""                       '第2範囲終了タイトルコード
            Me.txtTitleCdTo2.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin
            Me.txtTitleCdTo2.Enabled = True
        End If

    End Sub

    '期間指定
    Private Sub chkKikanSiyo_CheckedChanged(sender As Object, e As EventArgs) Handles chkKikanSiyo.CheckedChanged
        ' The checkbox only toggles Enabled on the second period pair and never clears their text.
        ' Values written by txtKikanFr_Validated therefore stay in place whether or not the pair
        ' is enabled.
        If chkKikanSiyo.Checked Then
            '期間開始サイクル
            Me.txtKikanFr2.Enabled = True
            '期間終了サイクル
            Me.txtKikanTo2.Enabled = True
        Else
            '期間開始サイクル
            Me.txtKikanFr2.Enabled = False
            '期間終了サイクル
            Me.txtKikanTo2.Enabled = False
        End If
    End Sub

    Private Sub XlsxReport1_Error(sender As Object, e As ReportErrorEventArgs) Handles XlsxReport1.Error
        ' Report engine errors are passed, with the report object and the event arguments, to the
        ' shared Com02_JudgeVBReportError routine; this form adds no handling of its own.
        Com02_JudgeVBReportError(Me.XlsxReport1, e)
    End Sub

    Private Sub txtTitleCdFr_Validated(sender As Object, e As EventArgs) Handles txtTitleCdFr.Validated
        '第1範囲開始タイトル
        If txtTitleCdTo.Text < txtTitleCdFr.Text Then
            ' This runs only when the start box is validated, so lowering the end box afterwards
            ' is not corrected here. The test is a string comparison, character by character: a
            ' start of "0120" with an end of "0050" raises the end to "0120". An empty end box is
            ' also filled, since "" sorts before any code. Codes of unequal width follow text
            ' order, so "10" sorts before "9".
            txtTitleCdTo.Text = txtTitleCdFr.Text
        End If
    End Sub

    Private Sub txtTitleCdFr2_Validated(sender As Object, e As EventArgs) Handles txtTitleCdFr2.Validated
        '第2範囲開始タイトル
        If txtTitleCdTo2.Text < txtTitleCdFr2.Text Then
            ' Same raise-the-end rule for the second range, triggered only by leaving its start
            ' box.
            txtTitleCdTo2.Text = txtTitleCdFr2.Text
        End If
    End Sub

    Private Sub txtKikanFr_Validated(sender As Object, e As EventArgs) Handles txtKikanFr.Validated
        '第1範囲開始サイクル
        '第2範囲開始サイクル(文字列と日付はトランザクションに設定)
        Dim ret As Integer = 0 '戻り値
        ' wkErr receives a message from FK01_GetHanbInfo. An empty string after the call is one of
        ' the two success conditions tested below.
        Dim wkErr As String = ""
        ' ty is the structure the cycle lookup fills. Initialize is called on it before
        ' FK01_GetHanbInfo runs.
        Dim ty As gtypHanbInfo = New gtypHanbInfo
        Dim wkYmd As String = ""

        ' Orders the first period before the lookup, using the same text comparison as the code
        ' ranges.
        If txtKikanTo.Text < txtKikanFr.Text Then
            txtKikanTo.Text = txtKikanFr.Text
        End If

        '判定年月日から実行サイクルを計算する
        Call ty.Initialize()

        ' FK01_CalcKessanYmd works from the trimmed start text and wkYmd. wkYmd, not the raw box
        ' text, is then the key handed to the cycle lookup.
        Call FK01_CalcKessanYmd(Trim(txtKikanFr.Text), wkYmd)
        ' FK01_GetHanbInfo fills ty, including FROM_YMD and TO_YMD, and signals failure through
        ' both its return value and wkErr.
        ret = FK01_GetHanbInfo(wkYmd, ty, wkErr)
        ' A zero return and an empty wkErr are both required before the second period is
        ' overwritten; on any failure it keeps its previous values. The fill ignores chkKikanSiyo,
        ' so a disabled second period still shows the derived cycle.
        If ret = 0 And wkErr = "" Then
            '第2範囲開始サイクル
            txtKikanFr2.Text = ty.FROM_YMD
            '第2範囲終了サイクル
            txtKikanTo2.Text = ty.TO_YMD
        End If
    End Sub

    Private Sub txtKikanFr2_Validated(sender As Object, e As EventArgs) Handles txtKikanFr2.Validated
        ' Setting Text from code does not raise Validated, so values copied in by
        ' txtKikanFr_Validated are not reordered here. This rule applies only when the user leaves
        ' the second period's start box.
        If txtKikanTo2.Text < txtKikanFr2.Text Then
            txtKikanTo2.Text = txtKikanFr2.Text
        End If
    End Sub

End Class
