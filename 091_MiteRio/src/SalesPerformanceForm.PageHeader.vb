' Handles page breaks and page header text for a sales performance report written through a
' VBReport CellReport. KaiPageNormal tests whether the rows about to be written would run past the
' design page length. If so, it closes the page, starts a new one and calls Tyohyo_Header to
' refill the header cells. The two methods share the form's row counter m_xlsOutRowCount, the page
' counter m_outPageCount, the design page sizes and the condition object m_Joken. The row counter
' is only reset here, so the break test depends on the rest of the form keeping it current as rows
' are written.
Imports AdvanceSoftware.VBReport

Partial Public Class SalesPerformanceForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' シート毎のページカット
    ''' </summary>
    Private Function KaiPageNormal(ByVal PI_AddRow As Integer, ByVal PI_KeyCd As String, _
                                   ByVal PI_KeyRm As String, ByVal PI_SheetFlg As Integer, _
                                   ByVal PI_cy As Integer, ByVal PI_MustKaiPage As Boolean _
                                   ) As Boolean

        ' The result is False when no break happens and True when a new page was started, in which
        ' case the row position is back at m_Design_StartRow.
        KaiPageNormal = False

        ' xls refers to the form's XlsxReport1, so every write in this method goes to that report.
        Dim xls As CellReport = XlsxReport1

        ' Breaks when forced, when the counter has already reached the last usable row
        ' (m_Design_PageRow - 1), or when the added rows would pass it. Example: with
        ' m_Design_PageRow = 40 and m_xlsOutRowCount = 36, PI_AddRow = 4 gives 36 + 4 = 40 > 39,
        ' so the page breaks. PI_AddRow = 3 gives 39, which is not greater than 39, and 36 is
        ' below 39, so no break.
        If PI_MustKaiPage = True Or _
           m_xlsOutRowCount >= m_Design_PageRow - 1 Or _
           m_xlsOutRowCount + PI_AddRow > m_Design_PageRow - 1 Then

            ' For key-detail and key-subtotal sheets (flags 2 and 3), a thin bottom border is
            ' drawn before leaving the page. It goes on the four cells at column offsets 0 to 3
            ' from the "**KEY名称1" field, on row offset PI_cy, which closes the grid under the last
            ' written row.
            If PI_SheetFlg = 2 Or PI_SheetFlg = 3 Then
                xls.Cell("**KEY名称1", 0, PI_cy).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Auto)
                xls.Cell("**KEY名称1", 1, PI_cy).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Auto)
                xls.Cell("**KEY名称1", 2, PI_cy).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Auto)
                xls.Cell("**KEY名称1", 3, PI_cy).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Auto)
            End If

            ' The argument 1 = 1 evaluates to True. Repeat is given rows 1 to m_Design_PageRow,
            ' the same page length the break test uses.
            xls.Page.Next(1 = 1)
            xls.Page.Repeat(1, m_Design_PageRow)

            ' The header is written after the new page is started, so its cells land on that page.
            ' Its return value is ignored.
            Call Tyohyo_Header(PI_SheetFlg)

            ' For the KaiPage variants (flags 4 and 5), the current key code and name are written
            ' into the new page's header, so a key group that continues across pages stays
            ' labeled.
            If PI_SheetFlg = 4 Or PI_SheetFlg = 5 Then
                xls.Cell("**KEYコード1", 0, 0).Value = PI_KeyCd
                xls.Cell("**KEY名称1", 0, 0).Value = PI_KeyRm
            End If

            '行位置を初期化する
            m_xlsOutRowCount = m_Design_StartRow
            ' The page count only rises on a break, so the first page is not counted here.
            m_outPageCount += 1

            KaiPageNormal = True
        End If

        '解放
        xls = Nothing


    End Function

    '********************************************************
    '*  帳票ヘッダー設定
    '*  =============================================
    '*　PI_SheetFlg：0:最終ページ
    '*                1:品目別シート
    '*                2:KEY別シート
    '*                3:KEY小計シート
    '*                4:KEY別シートKaiPage
    '*                5:KEY小計シートKaiPage
    '********************************************************
    Private Function Tyohyo_Header(ByRef PI_SheetFlg As Integer) As Integer

        ' The return value is set to -255 here and is not changed later in the method.
        Tyohyo_Header = -255
        Dim xls As CellReport = XlsxReport1

        '帳票固定項目

        'ヘッダー
        xls.Cell("**会社コード", 0, 0).Value = FK01.gstrKaiCd                               '会社コード
        xls.Cell("**会社略名", 0, 0).Value = FK01.gstrKaiRyk                                  '会社略名
        ' The invariant culture keeps "/" as the date separator whatever the system culture is.
        ' The date is taken at each call, so each page header shows the time its header was
        ' written.
        xls.Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd", _
                System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"                         '作成日
        ' The business-site name is read from the combo box's current text each time a header is
        ' written.
        xls.Cell("**事業所名", 0, 0).Value = Me.BusinessCombo.Text                                      '事業所名

        ' Flags 0 and 1 take this branch and flags 2 and 4 take the next one. Every other value,
        ' including 3 and 5, falls to the final Else.
        If PI_SheetFlg = 0 Or PI_SheetFlg = 1 Then  '共通（品目・小計）
            '部署別、担当者別
            If PI_SheetFlg = 0 Then
                ' The range line is written only when the from-code is non-empty. The to-side is
                ' not checked, so an empty to-code still prints with its separators.
                If m_Joken.TitleCdFr <> "" Then
                    xls.Cell("**範囲FromTo1", 0, 0).Value = "範囲： " & m_Joken.TitleCdFr & " " & m_Joken.TitleNmFr _
                                                                     & " ～ " & m_Joken.TitleCdTo & " " & m_Joken.TitleNmTo
                End If

                ' Only Toksk and SequentialSummary have their own titles. Every other format gets
                ' the person-in-charge title and name heading.
                If m_Joken.ReportFormat = ReportState.TyohyoKind.Toksk Then
                    'タイトル
                    xls.Cell("**タイトル", 0, 0).Value = "得 意 先 別 売 上 実 績 表"
                    xls.Cell("**名称", 0, 0).Value = "得 意 先 名"
                ElseIf m_Joken.ReportFormat = ReportState.TyohyoKind.SequentialSummary Then
                    'タイトル
                    xls.Cell("**タイトル", 0, 0).Value = "請 求 先 別 売 上 実 績 表"
                    xls.Cell("**名称", 0, 0).Value = "請 求 先 名"
                Else
                    'タイトル
                    xls.Cell("**タイトル", 0, 0).Value = "担 当 者 別 売 上 実 績 表"
                    xls.Cell("**名称", 0, 0).Value = "担 当 者 名"
                End If

            Else    '商品別
                ' The product-classification label is skipped for ProductSummary. A HinBnrSelect
                ' value outside HinBnr1 to HinBnr6 leaves the cell as it was.
                If m_Joken.ReportFormat <> ReportState.TyohyoKind.ProductSummary Then
                    '商品分類
                    Select Case m_Joken.HinBnrSelect
                        Case ReportState.ProductGroup.HinBnr1
                            xls.Cell("**商品分類", 0, 0).Value = "商品分類：" & FK01.gstrHIN_BNR1
                        Case ReportState.ProductGroup.HinBnr2
                            xls.Cell("**商品分類", 0, 0).Value = "商品分類：" & FK01.gstrHIN_BNR2
                        Case ReportState.ProductGroup.HinBnr3
                            xls.Cell("**商品分類", 0, 0).Value = "商品分類：" & FK01.gstrHIN_BNR3
                        Case ReportState.ProductGroup.HinBnr4
                            xls.Cell("**商品分類", 0, 0).Value = "商品分類：" & FK01.gstrHIN_BNR4
                        Case ReportState.ProductGroup.HinBnr5
                            xls.Cell("**商品分類", 0, 0).Value = "商品分類：" & FK01.gstrHIN_BNR5
                        Case ReportState.ProductGroup.HinBnr6
                            xls.Cell("**商品分類", 0, 0).Value = "商品分類：" & FK01.gstrHIN_BNR6
                    End Select
                End If

                If m_Joken.TitleCdFr <> "" Then
                    xls.Cell("**範囲FromTo1", 0, 0).Value = "範囲： " & m_Joken.TitleCdFr & " " & m_Joken.TitleNmFr _
                                                                     & " ～ " & m_Joken.TitleCdTo & " " & m_Joken.TitleNmTo
                End If

                ' ProductBanner gets the classification title, and every other product format gets
                ' the plain product title.
                If m_Joken.ReportFormat = ReportState.TyohyoKind.ProductBanner Then
                    'タイトル
                    xls.Cell("**タイトル", 0, 0).Value = "商 品 分 類 別 売 上 実 績 表"
                    xls.Cell("**名称", 0, 0).Value = "商 品 分 類 名"
                Else
                    'タイトル
                    xls.Cell("**タイトル", 0, 0).Value = "商 品 別 売 上 実 績 表"
                    xls.Cell("**名称", 0, 0).Value = "商 品 名 1"
                End If
            End If

        ElseIf PI_SheetFlg = 4 Or PI_SheetFlg = 2 Then
            '部署別、担当者別
            If m_Joken.TitleCdFr <> "" Then
                xls.Cell("**範囲FromTo1", 0, 0).Value = "範囲： " & m_Joken.TitleCdFr & " " & m_Joken.TitleNmFr _
                                                                 & " ～ " & m_Joken.TitleCdTo & " " & m_Joken.TitleNmTo
            End If

            If m_Joken.TitleCdFr2 <> "" Then
                xls.Cell("**範囲FromTo2", 0, 0).Value = "範囲： " & m_Joken.TitleCdFr2 & " " & m_Joken.TitleNmFr2 _
                                                                 & " ～ " & m_Joken.TitleCdTo2 & " " & m_Joken.TitleNmTo2
            End If

            ' When KaiSheet is True, only the single "**名称" heading is filled. Otherwise the
            ' two-level layout gets both "**名称1" and "**名称2".
            If m_Joken.ReportFormat = ReportState.TyohyoKind.TanSeq Then
                'タイトル
                xls.Cell("**タイトル", 0, 0).Value = "担 当 者 別 請 求 先 別 売 上 実 績 表"
                If m_Joken.KaiSheet = True Then
                    xls.Cell("**名称", 0, 0).Value = "請 求 先 名"
                Else
                    xls.Cell("**名称1", 0, 0).Value = "担 当 者 名"
                    xls.Cell("**名称2", 0, 0).Value = "請 求 先 名"
                End If
            Else
                'タイトル
                xls.Cell("**タイトル", 0, 0).Value = "担 当 者 別 得 意 先 別 売 上 実 績 表"
                If m_Joken.KaiSheet = True Then
                    xls.Cell("**名称", 0, 0).Value = "得 意 先 名"
                Else
                    xls.Cell("**名称1", 0, 0).Value = "担 当 者 名"
                    xls.Cell("**名称2", 0, 0).Value = "得 意 先 名"
                End If
            End If

        Else
            '商品分類
            If m_Joken.ReportFormat = ReportState.TyohyoKind.HinBnrHin Or _
               m_Joken.ReportFormat = ReportState.TyohyoKind.TanHinBnr Then
                ' The classification label is written only for HinBnrHin and TanHinBnr, the two
                ' formats that group by product classification.
                Select Case m_Joken.HinBnrSelect
                    Case ReportState.ProductGroup.HinBnr1
                        xls.Cell("**商品分類", 0, 0).Value = "商品分類：" & FK01.gstrHIN_BNR1
                    Case ReportState.ProductGroup.HinBnr2
                        xls.Cell("**商品分類", 0, 0).Value = "商品分類：" & FK01.gstrHIN_BNR2
                    Case ReportState.ProductGroup.HinBnr3
                        xls.Cell("**商品分類", 0, 0).Value = "商品分類：" & FK01.gstrHIN_BNR3
                    Case ReportState.ProductGroup.HinBnr4
                        xls.Cell("**商品分類", 0, 0).Value = "商品分類：" & FK01.gstrHIN_BNR4
                    Case ReportState.ProductGroup.HinBnr5
                        xls.Cell("**商品分類", 0, 0).Value = "商品分類：" & FK01.gstrHIN_BNR5
                    Case ReportState.ProductGroup.HinBnr6
                        xls.Cell("**商品分類", 0, 0).Value = "商品分類：" & FK01.gstrHIN_BNR6
                End Select
            End If

            If m_Joken.TitleCdFr <> "" Then
                xls.Cell("**範囲FromTo1", 0, 0).Value = "範囲： " & m_Joken.TitleCdFr & " " & m_Joken.TitleNmFr _
                                                                 & " ～ " & m_Joken.TitleCdTo & " " & m_Joken.TitleNmTo
            End If

            If m_Joken.TitleCdFr2 <> "" Then
                xls.Cell("**範囲FromTo2", 0, 0).Value = "範囲： " & m_Joken.TitleCdFr2 & " " & m_Joken.TitleNmFr2 _
                                                                 & " ～ " & m_Joken.TitleCdTo2 & " " & m_Joken.TitleNmTo2
            End If

            ' Any format other than HinBnrHin, TanHinBnr and TokHin falls to the last branch, the
            ' person-in-charge by product title.
            If m_Joken.ReportFormat = ReportState.TyohyoKind.HinBnrHin Then
                'タイトル
                xls.Cell("**タイトル", 0, 0).Value = "商 品 分 類 別 商 品 別 売 上 実 績 表"
                If m_Joken.KaiSheet = True Then
                    xls.Cell("**名称", 0, 0).Value = "商 品 名 1"
                Else
                    xls.Cell("**名称1", 0, 0).Value = "商 品 分 類 名"
                    xls.Cell("**名称2", 0, 0).Value = "商 品 名 1"
                End If
            ElseIf m_Joken.ReportFormat = ReportState.TyohyoKind.TanHinBnr Then
                'タイトル
                xls.Cell("**タイトル", 0, 0).Value = "担 当 者 別 商 品 分 類 別 売 上 実 績 表"
                If m_Joken.KaiSheet = True Then
                    xls.Cell("**名称", 0, 0).Value = "商 品 分 類 名"
                Else
                    xls.Cell("**名称1", 0, 0).Value = "担 当 者 名"
                    xls.Cell("**名称2", 0, 0).Value = "商 品 分 類 名"
                End If
            ElseIf m_Joken.ReportFormat = ReportState.TyohyoKind.TokHin Then
                'タイトル
                xls.Cell("**タイトル", 0, 0).Value = "得 意 先 別 商 品 別 売 上 実 績 表"
                If m_Joken.KaiSheet = True Then
                    xls.Cell("**名称", 0, 0).Value = "商 品 名 1"
                Else
                    xls.Cell("**名称1", 0, 0).Value = "得 意 先 名"
                    xls.Cell("**名称2", 0, 0).Value = "商 品 名 1"
                End If
            Else
                'タイトル
                xls.Cell("**タイトル", 0, 0).Value = "担 当 者 別 商 品 別 売 上 実 績 表"
                If m_Joken.KaiSheet = True Then
                    xls.Cell("**名称", 0, 0).Value = "商 品 名 1"
                Else
                    xls.Cell("**名称1", 0, 0).Value = "担 当 者 名"
                    xls.Cell("**名称2", 0, 0).Value = "商 品 名 1"
                End If
            End If

        End If

        '期間
        If m_Joken.KikanFr = "        " AndAlso m_Joken.KikanTo <> "        " Then
            ' Dates are eight-character strings in which eight spaces mean unset, and the four
            ' branches cover the four set/unset combinations. A blank side is replaced by spaces
            ' of fixed width so the "～" sits in the same place. Example: with KikanFr blank and
            ' KikanTo set, only the end date is formatted, after padding and "～".
            xls.Cell("**集計期間1", 0, 0).Value = "【集計期間1】            ～ " _
                                                & Com06.Com06_DayFmt(m_Joken.KikanTo)
        ElseIf m_Joken.KikanFr <> "        " AndAlso m_Joken.KikanTo = "        " Then
            xls.Cell("**集計期間1", 0, 0).Value = "【集計期間1】 " _
                                                & Com06.Com06_DayFmt(m_Joken.KikanFr) & " ～ "
        ElseIf m_Joken.KikanFr = "        " AndAlso m_Joken.KikanTo = "        " Then
            xls.Cell("**集計期間1", 0, 0).Value = "【集計期間1】            ～ "
        Else
            xls.Cell("**集計期間1", 0, 0).Value = "【集計期間1】 " _
                                                & Com06.Com06_DayFmt(m_Joken.KikanFr) & " ～ " _
                                                & Com06.Com06_DayFmt(m_Joken.KikanTo)
        End If

        '期間2
        If m_Joken.chkKikanSiyo = True Then
            ' The second period is written only when chkKikanSiyo is True; otherwise the "**集計期間2"
            ' cell is not touched. It uses the same four blank/set branches as the first period.
            If m_Joken.KikanFr2 = "        " AndAlso m_Joken.KikanTo2 <> "        " Then
                xls.Cell("**集計期間2", 0, 0).Value = "【集計期間2】            ～ " _
                                                    & Com06.Com06_DayFmt(m_Joken.KikanTo2)
            ElseIf m_Joken.KikanFr2 <> "        " AndAlso m_Joken.KikanTo2 = "        " Then
                xls.Cell("**集計期間2", 0, 0).Value = "【集計期間2】 " _
                                                    & Com06.Com06_DayFmt(m_Joken.KikanFr2) & " ～ "
            ElseIf m_Joken.KikanFr2 = "        " AndAlso m_Joken.KikanTo2 = "        " Then
                xls.Cell("**集計期間2", 0, 0).Value = "【集計期間2】            ～ "
            Else
                xls.Cell("**集計期間2", 0, 0).Value = "【集計期間2】 " _
                                                    & Com06.Com06_DayFmt(m_Joken.KikanFr2) & " ～ " _
                                                    & Com06.Com06_DayFmt(m_Joken.KikanTo2)
            End If
        End If

        ' Only the local reference is released; the report itself stays referenced by XlsxReport1.
        xls = Nothing

    End Function

End Class
