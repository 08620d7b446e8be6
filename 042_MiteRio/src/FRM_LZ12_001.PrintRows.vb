' Writes the rows of an inventory history report into the Excel cell report XlsxReport1, using
' named template cells marked with "**". PrintRowMeisai writes one detail row and PrintRowKei
' writes the item-total row. PrintRowKurikosi writes the carried-forward opening-balance row. Each
' of the three follows the same sequence: write the cells at row offset m_xlsOutRowCount, draw
' borders with PrintKeisen, then advance m_xlsOutRowCount by m_Design_Rows so the next row lands
' below. They share m_hinKei, which holds the item's opening balance and running totals. A detail
' row's balance is those totals plus the row's own quantities, so m_hinKei must not yet include
' the row being printed. SetMaxMinValueKeta separately sets input limits on the four dimension
' text boxes.
Imports GrapeCity.Win.Editors
Imports AdvanceSoftware.Utility
Imports AdvanceSoftware.Utility.FormControlSet
Imports AdvanceSoftware.VBReport
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Excel
Imports AdvanceSoftware.Excel
Imports vbRptDocument = AdvanceSoftware.VBReport.Document

'-----------------------------------------------------------------------------
' 機能　　　: 在庫履歴表[Excel]
'-----------------------------------------------------------------------------

Partial Public Class FRM_LZ12_001
    Inherits MiteRio.FRM_COM01_001

    '   フォームリサイズ用 ここから ----

    '   フォームリサイズ用 ここまで ----

#Region "Structure"
    ''' <summary>
    ''' Screen states for the form, judged by the member comments; Hyoji is the non-editing state.
    ''' </summary>
    Private Enum MyMode
        InitErr
        Init
        Hyoji      '非編集モード
    End Enum

    ''' <summary>
    ''' Grid column indexes numbered from 0 in declared order. ListEnd follows DataNo (34), so it
    ''' equals 35, the count of real columns before it.
    ''' </summary>
    Private Enum enmCol
        Ymd                 ' 年月日
        DenNo               ' 伝票インデント
        LineNo              ' 行インデント
        DenkuRm             ' 伝票区分
        SunPou1             ' 寸法
        SunPou2             ' 寸法
        SunPou3             ' 寸法
        SunPou4             ' 寸法
        LotNo               ' LotNO
        LotRenban           ' Lot連番
        KakouFl             ' 加工区分
        SakiRm
        Tanka
        UriTanka
        GtankaKbn
        SirSur
        SirJur
        UriSur
        UriJur
        NyuSur
        NyuJur
        SyuSur
        SyuJur
        CutSur
        CutJur
        PrdSur
        PrdJur
        MacSur
        MacJur
        ZanSur
        ZanJur
        JyuNo
        Bikou
        DataType            ' データ種類
        DataNo              ' データNO
        ListEnd
    End Enum

    ''' <summary>
    ''' Per-item accumulator. Each movement kind has a Sur field and a Jur field, feeding the count
    ''' (員数) and weight (重量) cells respectively. StartZan holds the opening balance used by the
    ''' carry-forward row and as the base of every balance formula.
    ''' </summary>
    Structure KeiStruct
        Dim DataType As String          ' データ種類
        Dim DataNo As Integer           ' データNO
        Dim SoukoCd As String           '　倉庫コード
        Dim SoukoRm As String           '　倉庫名称
        Dim HinCd As String             '　品種コード
        Dim HinNm As String             '　品種名称
        Dim HinKm As String
        Dim Kikaku As String
        Dim HinRm As String
        Dim SirSur As Decimal
        Dim SirJur As Decimal
        Dim UriSur As Decimal
        Dim UriJur As Decimal
        Dim NyuSur As Decimal
        Dim NyuJur As Decimal
        Dim SyuSur As Decimal
        Dim SyuJur As Decimal
        Dim CutSur As Decimal
        Dim CutJur As Decimal
        Dim PrdSur As Decimal
        Dim PrdJur As Decimal
        Dim MacSur As Decimal
        Dim MacJur As Decimal
        Dim ZanSur As Decimal
        Dim ZanJur As Decimal
        Dim StartZanSur As Decimal
        Dim StartZanJur As Decimal
        Dim CurrentZanSur As Decimal
        Dim CurrentZanJur As Decimal

        ''' <summary>
        ''' Resets the accumulator for reuse when a new item starts. Strings become empty and every
        ''' numeric field becomes 0, so balances start from zero until StartZan values are set.
        ''' </summary>
        Public Sub Initialize()
            Me.DataType = ""        ' データ種類
            Me.DataNo = 0           ' データNO
            Me.SoukoCd = ""         '　倉庫コード
            Me.SoukoRm = ""         '　倉庫名称
            Me.HinCd = ""           '　品種コード
            Me.HinNm = ""           '　品種名称
            Me.Kikaku = ""
            Me.HinRm = ""
            Me.SirSur = 0
            Me.SirJur = 0
            Me.UriSur = 0
            Me.UriJur = 0
            Me.NyuSur = 0
            Me.NyuJur = 0
            Me.SyuSur = 0
            Me.SyuJur = 0
            Me.ZanSur = 0
            Me.ZanJur = 0
            Me.CutSur = 0
            Me.CutJur = 0
            Me.PrdSur = 0
            Me.PrdJur = 0
            Me.MacSur = 0
            Me.MacJur = 0
            Me.StartZanSur = 0
            Me.StartZanJur = 0
            Me.CurrentZanSur = 0
            Me.CurrentZanJur = 0
        End Sub
    End Structure

#End Region

#Region "Function"
    '********************************************************************************
    '*　処理概要　：　明細行の印刷
    '*                  
    '*　引数　　：　I :row
    '*              O :エラーメッセージ
    '*
    '*　戻り値　：　0 = 印刷ＯＫ　-255 = 印刷ＮＧ
    '*
    '*　備考　　：　なし
    '*
    '********************************************************************************
    Private Function PrintRowMeisai(ByRef PI_row As DataRow, _
                                    ByRef PO_ErrMsg As String) As Integer

        ' Starts as failure so that a PrintKeisen failure or an exception returns -255. Only a
        ' fully written and advanced row reaches the 0 assignment.
        PrintRowMeisai = -255
        Try
            PO_ErrMsg = ""

            ' Short alias for the form's report. All cells below are addressed by template name
            ' with column offset 0 and row offset xlsRow.
            Dim rpt As AdvanceSoftware.VBReport.CellReport = Me.XlsxReport1

            '   改ページ
            Call KaiPage(False, False)

            ' Row offset is read after the page-break call, so every cell of this detail row uses
            ' the same offset.
            Dim xlsRow As Integer = m_xlsOutRowCount

            With rpt
                ' 年月日、伝票No
                If CStr(PI_row("YMD_FIRST_LINE")) = "1" Then
                    ' The date is printed only on the first line of a date group. Following lines
                    ' with the same date leave the cell blank.
                    .Cell("**伝票日付", 0, xlsRow).Value = Com06_DayFmt(CStr(PI_row("YMD")))
                End If
                ' The voucher number likewise appears only on the voucher's first line and is
                ' right-aligned like the line number.
                If CStr(PI_row("DEN_FIRST_LINE")) = "1" Then
                    .Cell("**伝票No", 0, xlsRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                    .Cell("**伝票No", 0, xlsRow).Value = PI_row("DEN_NO")
                End If
                .Cell("**行No", 0, xlsRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                .Cell("**行No", 0, xlsRow).Value = PI_row("LINE_NO")

                ' Voucher-type name is converted with CStr, so this column expects a non-null
                ' value in every row.
                .Cell("**伝区", 0, xlsRow).Value = CStr(PI_row("DENKU_RM"))

                ' Dimension cells use the shared display format for dimension decimals before the
                ' value is assigned.
                .Cell("**寸法１", 0, xlsRow).Attr.Format = FK01.gstrFmtSunpouSyosuDisp
                .Cell("**寸法１", 0, xlsRow).Value = PI_row("SUNPOU_1")
                .Cell("**寸法２", 0, xlsRow).Attr.Format = FK01.gstrFmtSunpouSyosuDisp
                .Cell("**寸法２", 0, xlsRow).Value = PI_row("SUNPOU_2")
                ' The third dimension is written only when the shared setting gunyUSE_SUNPOU_3 is
                ' nonzero; otherwise its cell stays empty.
                If FK01.gunyUSE_SUNPOU_3 <> 0 Then
                    .Cell("**寸法３", 0, xlsRow).Attr.Format = FK01.gstrFmtSunpouSyosuDisp
                    .Cell("**寸法３", 0, xlsRow).Value = PI_row("SUNPOU_3")
                End If

                .Cell("**長さ", 0, xlsRow).Attr.Format = FK01.gstrFmtSunpouSyosuDisp
                .Cell("**長さ", 0, xlsRow).Value = PI_row("SUNPOU_4")

                ' Lot number and lot sequence are written together and only when the trimmed lot
                ' number is non-blank. A row with a blank lot shows neither.
                If CStr(PI_row("LOT_NO")).Trim <> "" Then
                    .Cell("**LotNo", 0, xlsRow).Value = CStr(PI_row("LOT_NO")).Trim
                    .Cell("**Lot連番", 0, xlsRow).Value = PI_row("LOT_RENBAN")
                End If
                '   加工区分名称
                If CStr(PI_row("KAKOU_FL")) = "1" Then
                    ' Processing flag "1" shows the label 加工. Any other value explicitly writes an
                    ' empty string.
                    .Cell("**加工区分", 0, xlsRow).Value = "加工"
                Else
                    .Cell("**加工区分", 0, xlsRow).Value = ""
                End If
                ' Counterparty name goes into the in/out destination column.
                .Cell("**入出庫先", 0, xlsRow).Value = CStr(PI_row("SAKI_NM"))

                ' Cost unit price and sales unit price share the unit-price decimal format; the
                ' cost price type code is written as text.
                .Cell("**(原)単価", 0, xlsRow).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                .Cell("**(原)単価", 0, xlsRow).Value = PI_row("TANKA")
                .Cell("**売上単価", 0, xlsRow).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                .Cell("**売上単価", 0, xlsRow).Value = PI_row("URI_TANKA")
                .Cell("**原価単価区分", 0, xlsRow).Value = CStr(PI_row("G_TANKA_KBN"))

                ' Purchase count and weight are left blank on processing rows (KAKOU_FL "1"). The
                ' balance calculation below excludes them under the same condition.
                If CStr(PI_row("KAKOU_FL")) <> "1" Then
                    .Cell("**仕入員数", 0, xlsRow).Attr.Format = FK01.gstrFmtSurSyosuDisp
                    .Cell("**仕入員数", 0, xlsRow).Value = PI_row("SIR_SUR")
                    .Cell("**仕入重量", 0, xlsRow).Attr.Format = FK01.gstrFmtJurSyosuDisp
                    .Cell("**仕入重量", 0, xlsRow).Value = PI_row("SIR_JUR")
                End If
                ' The remaining movement columns (sales, receipts, shipments, cutting, production,
                ' processing) are written on every row with the count or weight format.
                .Cell("**売上員数", 0, xlsRow).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**売上員数", 0, xlsRow).Value = PI_row("URI_SUR")
                .Cell("**売上重量", 0, xlsRow).Attr.Format = FK01.gstrFmtJurSyosuDisp
                .Cell("**売上重量", 0, xlsRow).Value = PI_row("URI_JUR")
                .Cell("**入庫員数", 0, xlsRow).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**入庫員数", 0, xlsRow).Value = PI_row("NYU_SUR")
                .Cell("**入庫重量", 0, xlsRow).Attr.Format = FK01.gstrFmtJurSyosuDisp
                .Cell("**入庫重量", 0, xlsRow).Value = PI_row("NYU_JUR")
                .Cell("**出庫員数", 0, xlsRow).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**出庫員数", 0, xlsRow).Value = PI_row("SYU_SUR")
                .Cell("**出庫重量", 0, xlsRow).Attr.Format = FK01.gstrFmtJurSyosuDisp
                .Cell("**出庫重量", 0, xlsRow).Value = PI_row("SYU_JUR")
                .Cell("**切断員数", 0, xlsRow).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**切断員数", 0, xlsRow).Value = PI_row("CUT_SUR")
                .Cell("**切断重量", 0, xlsRow).Attr.Format = FK01.gstrFmtJurSyosuDisp
                .Cell("**切断重量", 0, xlsRow).Value = PI_row("CUT_JUR")
                .Cell("**生産員数", 0, xlsRow).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**生産員数", 0, xlsRow).Value = PI_row("PRD_SUR")
                .Cell("**生産重量", 0, xlsRow).Attr.Format = FK01.gstrFmtJurSyosuDisp
                .Cell("**生産重量", 0, xlsRow).Value = PI_row("PRD_JUR")
                .Cell("**加工員数", 0, xlsRow).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**加工員数", 0, xlsRow).Value = PI_row("MAC_SUR")
                .Cell("**加工重量", 0, xlsRow).Attr.Format = FK01.gstrFmtJurSyosuDisp
                .Cell("**加工重量", 0, xlsRow).Value = PI_row("MAC_JUR")

                ' Numeric cells that get a uniform 10-point fixed-pitch font and right alignment.
                ' The list includes the balance cells even on rows where no balance is written,
                ' and 残高金額, which this method never fills.
                Dim TargetCell() As String = {"**寸法１", "**寸法２", "**寸法３", "**長さ", _
                                              "**(原)単価", "**売上単価", _
                                              "**仕入員数", "**仕入重量", _
                                              "**売上員数", "**売上重量", _
                                              "**入庫員数", "**入庫重量", _
                                              "**出庫員数", "**出庫重量", _
                                              "**切断員数", "**切断重量", _
                                              "**生産員数", "**生産重量", _
                                              "**加工員数", "**加工重量", _
                                              "**残高員数", "**残高重量", _
                                              "**残高金額"}

                ' Applies the font and alignment after the values, so these settings override
                ' whatever the template cell had.
                For ii As Integer = 0 To TargetCell.Length - 1
                    .Cell(TargetCell(ii), 0, xlsRow).Attr.FontPoint = 10
                    .Cell(TargetCell(ii), 0, xlsRow).Attr.FontName = "MS ゴシック"
                    .Cell(TargetCell(ii), 0, xlsRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                Next

                ' The balance is printed only on the last line of a date group, giving one balance
                ' per date.
                If CStr(PI_row("YMD_LAST_LINE")) = "1" Then
                    ' Locals start at 0, so a DBNull column contributes nothing to the balance
                    ' instead of failing in CDec.
                    Dim sumSirSur As Decimal = 0
                    Dim sumSirJur As Decimal = 0
                    Dim sumUriSur As Decimal = 0
                    Dim sumUriJur As Decimal = 0

                    Dim sumNyuSur As Decimal = 0
                    Dim sumNyuJur As Decimal = 0
                    Dim sumSyuSur As Decimal = 0
                    Dim sumSyuJur As Decimal = 0
                    Dim sumCutSur As Decimal = 0
                    Dim sumCutJur As Decimal = 0
                    Dim sumPrdSur As Decimal = 0
                    Dim sumPrdJur As Decimal = 0
                    Dim sumMacSur As Decimal = 0
                    Dim sumMacJur As Decimal = 0

                    ' 残数量の計算
                    If CStr(PI_row("KAKOU_FL")) <> "1" Then
                        ' Purchase values count toward the balance only on non-processing rows,
                        ' matching the blank purchase cells above.
                        If Not IsDBNull(PI_row("SIR_SUR")) Then
                            sumSirSur = CDec(PI_row("SIR_SUR"))
                        End If
                        If Not IsDBNull(PI_row("SIR_JUR")) Then
                            sumSirJur = CDec(PI_row("SIR_JUR"))
                        End If
                    End If
                    If Not IsDBNull(PI_row("URI_SUR")) Then
                        sumUriSur = CDec(PI_row("URI_SUR"))
                    End If
                    If Not IsDBNull(PI_row("URI_JUR")) Then
                        sumUriJur = CDec(PI_row("URI_JUR"))
                    End If
                    If Not IsDBNull(PI_row("NYU_SUR")) Then
                        sumNyuSur = CDec(PI_row("NYU_SUR"))
                    End If
                    If Not IsDBNull(PI_row("NYU_JUR")) Then
                        sumNyuJur = CDec(PI_row("NYU_JUR"))
                    End If
                    If Not IsDBNull(PI_row("SYU_SUR")) Then
                        sumSyuSur = CDec(PI_row("SYU_SUR"))
                    End If
                    If Not IsDBNull(PI_row("SYU_JUR")) Then
                        sumSyuJur = CDec(PI_row("SYU_JUR"))
                    End If
                    If Not IsDBNull(PI_row("CUT_SUR")) Then
                        sumCutSur = CDec(PI_row("CUT_SUR"))
                    End If
                    If Not IsDBNull(PI_row("CUT_JUR")) Then
                        sumCutJur = CDec(PI_row("CUT_JUR"))
                    End If
                    If Not IsDBNull(PI_row("PRD_SUR")) Then
                        sumPrdSur = CDec(PI_row("PRD_SUR"))
                    End If
                    If Not IsDBNull(PI_row("PRD_JUR")) Then
                        sumPrdJur = CDec(PI_row("PRD_JUR"))
                    End If
                    If Not IsDBNull(PI_row("MAC_SUR")) Then
                        sumMacSur = CDec(PI_row("MAC_SUR"))
                    End If
                    If Not IsDBNull(PI_row("MAC_JUR")) Then
                        sumMacJur = CDec(PI_row("MAC_JUR"))
                    End If

                    ' Count balance is the opening balance plus the item's accumulated totals plus
                    ' this row's own values. Sales and shipments subtract; purchases, receipts,
                    ' cutting, production and processing add. Example: start 100, accumulated
                    ' purchases 20 and sales 30, this row's sales 5 gives 100 + 20 − 30 − 5 = 85.
                    .Cell("**残高員数", 0, xlsRow).Attr.Format = FK01.gstrFmtSurSyosuDisp
                    .Cell("**残高員数", 0, xlsRow).Value = m_hinKei.StartZanSur _
                                                         + m_hinKei.SirSur _
                                                         - m_hinKei.UriSur _
                                                         + m_hinKei.NyuSur _
                                                         - m_hinKei.SyuSur _
                                                         + m_hinKei.CutSur _
                                                         + m_hinKei.PrdSur _
                                                         + m_hinKei.MacSur _
                                                         + sumSirSur _
                                                         - sumUriSur _
                                                         + sumNyuSur _
                                                         - sumSyuSur _
                                                         + sumCutSur _
                                                         + sumPrdSur _
                                                         + sumMacSur

                    ' Weight balance uses the same signs on the Jur fields. Example: start 500.0,
                    ' accumulated receipts 50.0, this row's shipment 120.0 gives 430.0.
                    .Cell("**残高重量", 0, xlsRow).Attr.Format = FK01.gstrFmtJurSyosuDisp
                    .Cell("**残高重量", 0, xlsRow).Value = m_hinKei.StartZanJur _
                                                         + m_hinKei.SirJur _
                                                         - m_hinKei.UriJur _
                                                         + m_hinKei.NyuJur _
                                                         - m_hinKei.SyuJur _
                                                         + m_hinKei.CutJur _
                                                         + m_hinKei.PrdJur _
                                                         + m_hinKei.MacJur _
                                                         + sumSirJur _
                                                         - sumUriJur _
                                                         + sumNyuJur _
                                                         - sumSyuJur _
                                                         + sumCutJur _
                                                         + sumPrdJur _
                                                         + sumMacJur


                End If


                ' Order number with line number and remarks are written on every row via CStr, so
                ' nulls in these columns are not tolerated.
                .Cell("**受注No", 0, xlsRow).Value = CStr(PI_row("JYU_NO_LINE_NO"))
                .Cell("**備考", 0, xlsRow).Value = CStr(PI_row("BIKOU"))

            End With

            '   罫線を出力
            If (PrintKeisen() < 0) Then Exit Function

            '   連続して印刷
            m_xlsOutRowCount += m_Design_Rows

            ' Success is set only after the borders are drawn and the row counter has moved to the
            ' next slot.
            PrintRowMeisai = 0

        Catch ex As Exception
            ' StackTrace(0) built in the handler has this method as frame 0. The error text
            ' becomes the exception message, a blank line, the declaring class name and the method
            ' name.
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                st.GetFrame(0).GetMethod.ReflectedType.ToString & _
                vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try

        ' Returns whatever the result variable holds: 0 on success, otherwise -255.
        Exit Function
    End Function

    '********************************************************************************
    '*　処理概要　：　品種計行の印刷
    '*                  
    '*　引数　　：　O :エラーメッセージ
    '*              
    '*
    '*　戻り値　：　0 = 印刷ＯＫ　-255 = 印刷ＮＧ
    '*
    '*　備考　　：　なし
    '*
    '********************************************************************************
    Private Function PrintRowKei(ByRef PO_ErrMsg As String) As Integer

        ' Same failure-first convention as the detail row: -255 unless every step completes.
        PrintRowKei = -255
        Try
            PO_ErrMsg = ""

            Dim rpt As AdvanceSoftware.VBReport.CellReport = Me.XlsxReport1

            '   改ページ
            Call KaiPage(False, False)

            Dim xlsRow As Integer = m_xlsOutRowCount

            With rpt
                .Cell("**入出庫先", 0, xlsRow).Value = "＊　" & m_hinKei.HinRm & "計　＊"
                .Cell("**仕入員数", 0, xlsRow).Attr.Format = FK01.gstrFmtSurSyosuDisp
                ' Totals come straight from m_hinKei. Unlike detail rows, the purchase total is
                ' printed regardless of any processing flag.
                .Cell("**仕入員数", 0, xlsRow).Value = m_hinKei.SirSur
                .Cell("**仕入重量", 0, xlsRow).Attr.Format = FK01.gstrFmtJurSyosuDisp
                .Cell("**仕入重量", 0, xlsRow).Value = m_hinKei.SirJur
                .Cell("**売上員数", 0, xlsRow).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**売上員数", 0, xlsRow).Value = m_hinKei.UriSur
                .Cell("**売上重量", 0, xlsRow).Attr.Format = FK01.gstrFmtJurSyosuDisp
                .Cell("**売上重量", 0, xlsRow).Value = m_hinKei.UriJur
                .Cell("**入庫員数", 0, xlsRow).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**入庫員数", 0, xlsRow).Value = m_hinKei.NyuSur
                .Cell("**入庫重量", 0, xlsRow).Attr.Format = FK01.gstrFmtJurSyosuDisp
                .Cell("**入庫重量", 0, xlsRow).Value = m_hinKei.NyuJur
                .Cell("**出庫員数", 0, xlsRow).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**出庫員数", 0, xlsRow).Value = m_hinKei.SyuSur
                .Cell("**出庫重量", 0, xlsRow).Attr.Format = FK01.gstrFmtJurSyosuDisp
                .Cell("**出庫重量", 0, xlsRow).Value = m_hinKei.SyuJur
                .Cell("**切断員数", 0, xlsRow).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**切断員数", 0, xlsRow).Value = m_hinKei.CutSur
                .Cell("**切断重量", 0, xlsRow).Attr.Format = FK01.gstrFmtJurSyosuDisp
                .Cell("**切断重量", 0, xlsRow).Value = m_hinKei.CutJur
                .Cell("**生産員数", 0, xlsRow).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**生産員数", 0, xlsRow).Value = m_hinKei.PrdSur
                .Cell("**生産重量", 0, xlsRow).Attr.Format = FK01.gstrFmtJurSyosuDisp
                .Cell("**生産重量", 0, xlsRow).Value = m_hinKei.PrdJur
                .Cell("**加工員数", 0, xlsRow).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**加工員数", 0, xlsRow).Value = m_hinKei.MacSur
                .Cell("**加工重量", 0, xlsRow).Attr.Format = FK01.gstrFmtJurSyosuDisp
                .Cell("**加工重量", 0, xlsRow).Value = m_hinKei.MacJur

                .Cell("**残高員数", 0, xlsRow).Attr.Format = FK01.gstrFmtSurSyosuDisp
                ' Item-end count balance is opening balance plus accumulated totals only, with the
                ' same signs as the detail formula. Example: start 100, purchases 20, sales 30,
                ' cutting 4 gives 94.
                .Cell("**残高員数", 0, xlsRow).Value = m_hinKei.StartZanSur + _
                                                      m_hinKei.SirSur - _
                                                      m_hinKei.UriSur + _
                                                      m_hinKei.NyuSur - _
                                                      m_hinKei.SyuSur + _
                                                      m_hinKei.CutSur + _
                                                      m_hinKei.PrdSur + _
                                                      m_hinKei.MacSur
                .Cell("**残高重量", 0, xlsRow).Attr.Format = FK01.gstrFmtJurSyosuDisp
                ' Weight balance uses the same formula on the Jur fields.
                .Cell("**残高重量", 0, xlsRow).Value = m_hinKei.StartZanJur + _
                                                      m_hinKei.SirJur - _
                                                      m_hinKei.UriJur + _
                                                      m_hinKei.NyuJur - _
                                                      m_hinKei.SyuJur + _
                                                      m_hinKei.CutJur + _
                                                      m_hinKei.PrdJur + _
                                                      m_hinKei.MacJur

                ' Converts the row offset into an absolute sheet row. Example: m_Design_StartRow 5
                ' and m_xlsOutRowCount 10 give SRow 14; with m_Design_Rows 2, rows 14 to 15 and
                ' columns 1 to m_Design_Cols become bold.
                Dim SRow As Integer = m_Design_StartRow + m_xlsOutRowCount - 1
                .Pos(1, SRow, m_Design_Cols, SRow + (m_Design_Rows - 1)).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold

            End With

            '   罫線を出力
            If (PrintKeisen() < 0) Then Exit Function

            '   連続して印刷
            m_xlsOutRowCount += m_Design_Rows

            ' Success is returned only after the bold styling, borders and row advance have all
            ' completed.
            PrintRowKei = 0

        Catch ex As Exception
            ' Same error text as the detail row: message, class name and this method's name.
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                st.GetFrame(0).GetMethod.ReflectedType.ToString & _
                vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try

        Exit Function
    End Function

    '********************************************************************************
    '*　処理概要　：　繰越行の印刷
    '*                  
    '*　引数　　：　O :エラーメッセージ
    '*              
    '*
    '*　戻り値　：　0 = 印刷ＯＫ　-255 = 印刷ＮＧ
    '*
    '*　備考　　：　なし
    '*
    '********************************************************************************
    Private Function PrintRowKurikosi(ByRef PO_ErrMsg As String) As Integer

        ' Failure by default; the carry-forward row reports 0 only after it is written and the
        ' counter advanced.
        PrintRowKurikosi = -255
        Try
            PO_ErrMsg = ""

            Dim rpt As AdvanceSoftware.VBReport.CellReport = Me.XlsxReport1

            ' No page-break call precedes this row, unlike the other two printers. It is written
            ' at the current offset as is.
            Dim xlsRow As Integer = m_xlsOutRowCount

            With rpt
                ' Only the 【繰越】 label and the opening balances are written; all movement columns
                ' stay empty.
                .Cell("**入出庫先", 0, xlsRow).Value = "【繰越】"
                ' Opening balances use a fixed integer format "#,##0" rather than the shared
                ' decimal formats, so for example 12.5 displays rounded with no decimals.
                .Cell("**残高員数", 0, xlsRow).Attr.Format = "#,##0"
                .Cell("**残高員数", 0, xlsRow).Value = m_hinKei.StartZanSur
                .Cell("**残高重量", 0, xlsRow).Attr.Format = "#,##0"
                .Cell("**残高重量", 0, xlsRow).Value = m_hinKei.StartZanJur
            End With

            '   罫線を出力
            If (PrintKeisen() < 0) Then Exit Function

            '   連続して印刷
            m_xlsOutRowCount += m_Design_Rows

            ' Reached only when PrintKeisen did not return a negative value.
            PrintRowKurikosi = 0

        Catch ex As Exception
            ' Error text is built the same way as in the other row printers.
            Dim st As New StackTrace(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                st.GetFrame(0).GetMethod.ReflectedType.ToString & _
                vbCrLf & st.GetFrame(0).GetMethod.Name
        End Try

        Exit Function
    End Function

#End Region

#Region "Sub"
    '********************************************************************************
    '*　処理概要　：　各数値項目の最大最小値、整数部、小数部、負数許可フラグ設定
    '*　備考　　　：　寸法１～３、長さの最大最小値を設定
    '********************************************************************************
    Private Sub SetMaxMinValueKeta()

        '----------------------------------------------------------------------------------------------------------------------
        ' 寸法１（整数部6桁、小数部2桁、マイナス不可）
        With Me.txtSunpou1
            ' First dimension accepts 0 to 999999.99, six integer digits and two decimals, with no
            ' negatives. Display uses two decimals with comma grouping, and the value may be
            ' cleared to null.
            .orgMaxValue = 999999.99D
            .orgMinValue = 0D
            .SetDisplayFields(2, ",")
            .SetInputFields(6, 2, "")
            .AllowDeleteToNull = True
        End With

        ' 寸法２(整数部6桁、小数部2桁、マイナス不可）
        With Me.txtSunpou2
            ' Second dimension uses the same limits and formatting as the first.
            .orgMaxValue = 999999.99D
            .orgMinValue = 0D
            .SetDisplayFields(2, ",")
            .SetInputFields(6, 2, "")
            .AllowDeleteToNull = True
        End With

        ' 寸法3(整数部6桁、小数部2桁、マイナス不可）
        With Me.txtSunpou3
            ' Third dimension uses the same limits, whether or not gunyUSE_SUNPOU_3 enables its
            ' report column.
            .orgMaxValue = 999999.99D
            .orgMinValue = 0D
            .SetDisplayFields(2, ",")
            .SetInputFields(6, 2, "")
            .AllowDeleteToNull = True
        End With

        ' 長さ(整数部6桁、小数部2桁、マイナス不可）
        With Me.txtSunpou4
            ' Length (txtSunpou4) uses the same 0 to 999999.99 range as the dimensions, matching
            ' the shared dimension format used for its report cell.
            .orgMaxValue = 999999.99D
            .orgMinValue = 0D
            .SetDisplayFields(2, ",")
            .SetInputFields(6, 2, "")
            .AllowDeleteToNull = True
        End With
    End Sub
#End Region
End Class
