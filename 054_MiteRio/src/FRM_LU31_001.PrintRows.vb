' Writes the lines of a customer ledger into the XlsxReport1 sheet: delivery and payment detail
' lines, slip or customer total lines, and a carried-forward line. Each print routine reads the
' current block offset from m_xlsOutRowCount, fills named cells at that offset, calls PrintKeisen
' to frame the block, then advances the offset by m_Design_Rows. PrintKeisen takes its sheet rows
' from that same offset, so it has to run before the offset moves. The running totals in m_denKei
' and m_tokKei, and the options in m_Joken, decide which cells are filled and with what sums. A
' checkbox handler switches the customer code range between editable and cleared read-only.
Option Strict Off
Option Explicit On

Partial Public Class FRM_LU31_001
    Inherits MiteRio.FRM_COM01_001

    '******************************************************************************
    '処理概要/明細行を印字する
    '*--------------------------------------------------------------------------------
    '引   数/　　：　PI_row    = 印字する明細行を示すＤＴデータ
    '   　　/　　：　po_ErrMsg = エラーMsg (IN/OUT)
    '戻り値　/　　：　-255 = エラー, 0 = 正常  その他＝異常
    '*--------------------------------------------------------------------------------
    Private Function PrintRowMeisai(ByRef PI_row As DataRow, _
                                     ByRef PO_ErrMsg As String _
                                   ) As Integer

        '//////  変数宣言/初期化  START ////////

        Dim WkRowNo As Integer
        Dim blnKaipage As Boolean

        '//////  変数宣言/初期化  END   ////////
        '
        '

        PrintRowMeisai = -255

        ' The result starts at -255 and becomes 0 only after the cells and the border are written,
        ' so an exception or a failed PrintKeisen leaves -255 for the caller, with the text in
        ' PO_ErrMsg for exceptions.
        Try

            PO_ErrMsg = ""

            Dim rpt = XlsxReport1

            ' KaiPage runs before WkRowNo is taken from m_xlsOutRowCount. Its Boolean result is
            ' kept so that slip date and slip number, normally written only on a slip's first
            ' line, are also written whenever it returns True.
            blnKaipage = KaiPage(False, False)

            '行（改頁）を設定する
            WkRowNo = m_xlsOutRowCount

            ' LineSu counts the lines printed for the current slip in m_denKei, so after this
            ' increment a value of 1 marks the first line of the slip.
            m_denKei.LineSu += 1


            ' DATA_TYPE "5" gets the full delivery layout. Every other value falls to the shorter
            ' branch, which fills only date, line number, product fields, slip number, slip class,
            ' name, payment amount, remarks and the check mark.
            If CStr(PI_row("DATA_TYPE")) = "5" Then
                '-----------------------------
                ' 納品
                '-----------------------------
                If (m_denKei.LineSu = 1 Or blnKaipage) Then
                    rpt.Cell("**伝票日付", 0, WkRowNo).Value = Com06_DayFmt(PI_row("DEN_YMD"))
                End If
                rpt.Cell("**行No", 0, WkRowNo).Value = CStr(PI_row("LINE_NO"))
                rpt.Cell("**商品コード", 0, WkRowNo).Value = CStr(PI_row("HIN_CD"))
                rpt.Cell("**規格・型番", 0, WkRowNo).Value = CStr(PI_row("KIKAKU"))
                ' Numeric cells get their display format before the raw column value is assigned,
                ' so digits and separators come from the cell format rather than from a string
                ' conversion.
                rpt.Cell("**員数", 0, WkRowNo).Attr.Format = FK01.gstrFmtSurSyosuDisp
                rpt.Cell("**員数", 0, WkRowNo).Value = PI_row("INSU")
                rpt.Cell("**員数単位", 0, WkRowNo).Value = CStr(PI_row("SUR_TANI_NM"))
                rpt.Cell("**単価区分", 0, WkRowNo).Value = CStr(PI_row("TANKA_KBN"))
                '
                rpt.Cell("**寸法１", 0, WkRowNo).Attr.Format = FK01.gstrFmtSunpouSyosuDisp
                rpt.Cell("**寸法１", 0, WkRowNo).Value = PI_row("SUNPOU_1")
                rpt.Cell("**寸法３", 0, WkRowNo).Attr.Format = FK01.gstrFmtSunpouSyosuDisp
                rpt.Cell("**寸法３", 0, WkRowNo).Value = PI_row("SUNPOU_3")
                rpt.Cell("**長さ", 0, WkRowNo).Attr.Format = FK01.gstrFmtNagasaSyosuDisp
                rpt.Cell("**長さ", 0, WkRowNo).Value = PI_row("URI_NAGASA")

                ' The combined dimension text is built from the whole row by MakeSunpouMoji, while
                ' the separate dimension cells are still filled one by one.
                rpt.Cell("**寸法", 0, WkRowNo).Value = MakeSunpouMoji(PI_row)

                ' LOTNo
                If CStr(PI_row("LOT_NO")).Trim <> "" Then
                    rpt.Cell("**LOTNo", 0, WkRowNo).Value = CStr(PI_row("LOT_NO")).Trim
                End If

                ' Only a CHOKUSO_FL of 1 writes the text; any other value leaves the cell
                ' untouched.
                If CInt(PI_row("CHOKUSO_FL")) = 1 Then
                    rpt.Cell("**直送区分", 0, WkRowNo).Value = "直送"
                End If
                ' The tax cell joins the class short name and the rate. A name T with rate 10
                ' gives "T 10%"; a rate of 0 leaves just the name followed by one space.
                rpt.Cell("**課税区分", 0, WkRowNo).Value = CStr(PI_row("URI_KAZEI_RM")) & " " & If(CInt(PI_row("URI_ZEIRIT")) = 0, "", CStr(PI_row("URI_ZEIRIT")) & "%")


                ' Only LINE_NO 1 fills the delivery name cell. When m_Joken.Bikou_Up is 0 it shows
                ' NOUNYU_NM1; any other value shows trimmed TOKSK_CD and TOKSK_RM separated by a
                ' space.
                If CInt(PI_row("LINE_NO")) = 1 Then
                    If m_Joken.Bikou_Up = 0 Then
                        rpt.Cell("**納入先名１", 0, WkRowNo).Value = CStr(PI_row("NOUNYU_NM1"))
                    Else
                        rpt.Cell("**納入先名１", 0, WkRowNo).Value = Trim(PI_row("TOKSK_CD")) & " " & Trim(PI_row("TOKSK_RM"))
                    End If
                End If

                ' 消込み分
                If m_denKei.Genkake_Fl = 1 Then
                    ' The clearing date prints only while the current slip totals carry Genkake_Fl
                    ' = 1.
                    rpt.Cell("**消込入金日", 0, WkRowNo).Value = Com06_DayFmt(PI_row("MAX_KESI_YMD"))
                End If

                ' 最初の１行のとき
                If m_denKei.LineSu = 1 Or blnKaipage Then
                    rpt.Cell("**伝票No", 0, WkRowNo).Value = CStr(PI_row("DEN_NO"))
                End If
                rpt.Cell("**伝区", 0, WkRowNo).Value = CStr(PI_row("DENKU_RM"))

                rpt.Cell("**品名", 0, WkRowNo).Value = CStr(PI_row("HIN_NM1"))

                rpt.Cell("**寸法２", 0, WkRowNo).Attr.Format = FK01.gstrFmtSunpouSyosuDisp
                rpt.Cell("**寸法２", 0, WkRowNo).Value = PI_row("SUNPOU_2")
                rpt.Cell("**寸法４", 0, WkRowNo).Attr.Format = FK01.gstrFmtSunpouSyosuDisp
                rpt.Cell("**寸法４", 0, WkRowNo).Value = PI_row("SUNPOU_4")

                rpt.Cell("**重量", 0, WkRowNo).Attr.Format = FK01.gstrFmtJurSyosuDisp
                rpt.Cell("**重量", 0, WkRowNo).Value = PI_row("JUR")
                rpt.Cell("**重量単位", 0, WkRowNo).Value = CStr(PI_row("JYU_TANI_NM"))
                rpt.Cell("**単価", 0, WkRowNo).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                rpt.Cell("**単価", 0, WkRowNo).Value = PI_row("TANKA")

                ' Flags 2 and 9 print only the amount. For other flags with ZeiSyutuHou 0, a line
                ' whose LINE_NO is at or above FK01.gunyTAX_LAST_LINE_NO prints only URI_IKKATUZEI
                ' in the tax cell, and lower lines print only the amount. With ZeiSyutuHou
                ' nonzero, such a line prints only URI_ZEI, and lower lines print both URI_ZEI and
                ' the amount.
                If CInt(PI_row("TAX_PROC_FL")) = 2 Or CInt(PI_row("TAX_PROC_FL")) = 9 Then
                    ' 内税
                    rpt.Cell("**売上金額", 0, WkRowNo).Attr.Format = "#,##0"
                    rpt.Cell("**売上金額", 0, WkRowNo).Value = CDec(PI_row("URI_KIN"))
                Else
                    If m_Joken.ZeiSyutuHou = 0 Then
                        If CDbl(PI_row("LINE_NO")) >= FK01.gunyTAX_LAST_LINE_NO Then
                            '明細単位粗利と部門計粗利から計算した一括税
                            rpt.Cell("**売上税", 0, WkRowNo).Attr.Format = "#,##0"
                            rpt.Cell("**売上税", 0, WkRowNo).Value = PI_row("URI_IKKATUZEI")
                        Else
                            '外税
                            rpt.Cell("**売上金額", 0, WkRowNo).Attr.Format = "#,##0"
                            rpt.Cell("**売上金額", 0, WkRowNo).Value = CDec(PI_row("URI_KIN"))
                        End If
                    Else
                        If CDbl(PI_row("LINE_NO")) >= FK01.gunyTAX_LAST_LINE_NO Then
                            rpt.Cell("**売上税", 0, WkRowNo).Attr.Format = "#,##0"
                            If CInt(PI_row("TAX_PROC_FL")) = 0 Then
                                '明細計算した税
                                rpt.Cell("**売上税", 0, WkRowNo).Value = CDec(PI_row("URI_ZEI"))
                            Else
                                '全体計算した税
                                rpt.Cell("**売上税", 0, WkRowNo).Value = CDec(PI_row("URI_ZEI"))
                            End If
                        Else
                            rpt.Cell("**売上税", 0, WkRowNo).Attr.Format = "#,##0"
                            rpt.Cell("**売上税", 0, WkRowNo).Value = PI_row("URI_ZEI")
                            rpt.Cell("**売上金額", 0, WkRowNo).Attr.Format = "#,##0"
                            rpt.Cell("**売上金額", 0, WkRowNo).Value = CDec(PI_row("URI_KIN"))
                        End If
                    End If
                End If

                ' 未消込額・・・・ ＝繰越額－消込金額
                ' ／消込元伝票以外は空欄
                If m_denKei.Genkake_Fl = 1 Then
                    ' With KESI_TAISYO 10000 and KESI_KIN 4000 the cell shows 6,000. Equal values
                    ' leave the cell blank, so fully cleared lines show nothing.
                    If (CDec(PI_row("KESI_TAISYO")) - CDec(PI_row("KESI_KIN"))) <> 0 Then
                        rpt.Cell("**未消込額", 0, WkRowNo).Attr.Format = "#,##0"

                        rpt.Cell("**未消込額", 0, WkRowNo).Value = CDec(PI_row("KESI_TAISYO")) - CDec(PI_row("KESI_KIN"))
                    End If
                End If

                rpt.Cell("**備考", 0, WkRowNo).Value = CStr(PI_row("BIKOU"))
                rpt.Cell("**商品種別略名", 0, WkRowNo).Value = CStr(PI_row("HIN_SYU_RM"))

                '**マーク
                If CInt(PI_row("CHECK_MK")) = 1 Then
                    ' CHECK_MK 1 prints the circle mark; other values leave the cell empty.
                    rpt.Cell("**マーク", 0, WkRowNo).Value = "○"
                End If

            Else

                ' 入金
                If (m_denKei.LineSu = 1 Or blnKaipage) Then
                    rpt.Cell("**伝票日付", 0, WkRowNo).Value = Com06_DayFmt(PI_row("DEN_YMD"))
                End If
                rpt.Cell("**行No", 0, WkRowNo).Value = CStr(PI_row("LINE_NO"))
                rpt.Cell("**商品コード", 0, WkRowNo).Value = CStr(PI_row("HIN_CD"))
                rpt.Cell("**規格・型番", 0, WkRowNo).Value = CStr(PI_row("KIKAKU"))


                '最初の１行のときのみ伝票Ｎｏを印字
                If m_denKei.LineSu = 1 Or blnKaipage Then
                    rpt.Cell("**伝票No", 0, WkRowNo).Value = CStr(PI_row("DEN_NO"))
                End If

                rpt.Cell("**伝区", 0, WkRowNo).Value = CStr(PI_row("DENKU_RM"))

                rpt.Cell("**品名", 0, WkRowNo).Value = CStr(PI_row("HIN_NM1"))

                rpt.Cell("**入金額", 0, WkRowNo).Attr.Format = "#,##0"
                rpt.Cell("**入金額", 0, WkRowNo).Value = PI_row("NYK_KIN")
                rpt.Cell("**備考", 0, WkRowNo).Value = CStr(PI_row("BIKOU"))
                rpt.Cell("**商品種別略名", 0, WkRowNo).Value = CStr(PI_row("HIN_SYU_RM"))
                '**マーク
                If CInt(PI_row("CHECK_MK")) = 1 Then
                    rpt.Cell("**マーク", 0, WkRowNo).Value = "○"
                End If

            End If

            ' Balances are written only when the totals mode is DenpyoKei.Meisai and the row has
            ' LAST_LINE "1", so the running balance appears once per slip, on its final line.
            If m_Joken.DenKei = DenpyoKei.Meisai Then

                If CStr(PI_row("LAST_LINE")) = "1" Then
                    '消込み資料の場合、残高 = 繰越額 + 計額 - 消込額
                    '伝票計 か 明細計の時は、
                    '最終行に残高を表記する処理：消費税算出方法が「一括税」の数字になる場合は修正の必要有！！
                    '　消込入金額を、消費税で伝票修正している場合は
                    Dim kakeRazei As Decimal '=請求売掛額把握のため値

                    ' kakeRazei stays 0 unless GENKAKE_FL is 1. It is then the tax-excluded amount
                    ' plus the bulk tax when ZeiSyutuHou is 0, or plus the line tax otherwise.
                    If CInt(PI_row("GENKAKE_FL")) = 1 Then
                        If m_Joken.ZeiSyutuHou = 0 Then
                            kakeRazei = CDec(PI_row("URI_ZEIOFF")) + CDec(PI_row("URI_IKKATUZEI"))
                        Else
                            kakeRazei = CDec(PI_row("URI_ZEIOFF")) + CDec(PI_row("URI_ZEI"))
                        End If
                    End If

                    ' 請求売掛額把握のため値
                    If m_Joken.chkToksk_Out = False Then
                        rpt.Cell("**残高_売掛", 0, WkRowNo).Attr.Format = "#,##0"
                        rpt.Cell("**残高_前受", 0, WkRowNo).Attr.Format = "#,##0"
                        If m_Joken.Taisyo = MDL_LU31_001.Taisyo.All Then
                            ' URIK_FUGO 1 adds kakeRazei and NYK_KIN to start balance plus
                            ' tax-included sales plus payments, and -1 subtracts them. Start 1000,
                            ' sales 500, payments -200, kakeRazei 300 and NYK_KIN 0 give 1600 for
                            ' 1 and 1000 for -1. Any other sign shows only the start balance.
                            If CInt(PI_row("URIK_FUGO")) = 1 Then
                                rpt.Cell("**残高_売掛", 0, WkRowNo).Value = m_denKei.UriStartZan + m_denKei.UriZeikomi + m_denKei.UriNykKin + kakeRazei + CDec(PI_row("NYK_KIN"))
                            ElseIf CInt(PI_row("URIK_FUGO")) = -1 Then
                                rpt.Cell("**残高_売掛", 0, WkRowNo).Value = m_denKei.UriStartZan + m_denKei.UriZeikomi + m_denKei.UriNykKin - kakeRazei - CDec(PI_row("NYK_KIN"))
                            Else
                                rpt.Cell("**残高_売掛", 0, WkRowNo).Value = m_denKei.UriStartZan
                            End If
                        Else
                            If CInt(PI_row("URIK_FUGO")) = 1 Then
                                rpt.Cell("**残高_売掛", 0, WkRowNo).Value = m_denKei.UriStartZan + m_denKei.UriZeikomi + m_denKei.UriNykKin + kakeRazei + CDec(PI_row("NYK_KIN"))
                            ElseIf CInt(PI_row("URIK_FUGO")) = -1 Then
                                rpt.Cell("**残高_売掛", 0, WkRowNo).Value = m_denKei.UriStartZan + m_denKei.UriZeikomi + m_denKei.UriNykKin - kakeRazei - CDec(PI_row("NYK_KIN"))
                            Else
                                rpt.Cell("**残高_売掛", 0, WkRowNo).Value = m_denKei.UriStartZan
                            End If
                        End If
                    End If
                End If
            End If

            ' The local reference is dropped before PrintKeisen, which gets XlsxReport1 on its
            ' own.
            rpt = Nothing

            ' The border is drawn from the current offset, so this call must come before the
            ' offset is advanced. On failure the function exits with -255 and the offset stays
            ' where it was.
            If PrintKeisen() < 0 Then
                Exit Function
            End If
            ' Each printed record takes m_Design_Rows sheet rows, so the offset always moves by
            ' one whole design block.
            m_xlsOutRowCount += m_Design_Rows

            PrintRowMeisai = 0

        Catch ex As Exception
            '**ERROR(例外エラー)
            Dim stFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            ' The message is the exception text, a blank line, then the declaring type and method
            ' name taken from frame 0 of a fresh stack trace, which is this method's own frame.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString & vbCrLf & stFrame.GetMethod().Name
        End Try
    End Function

    '******************************************************************************
    '処理概要/計を印字する
    '*--------------------------------------------------------------------------------
    '引   数/　　：　PI_AllKei  = True: 得意先計 False: 伝票計 (IN)
    '   　　/　　：　po_ErrMsg = エラーMsg (IN/OUT)
    '戻り値　/　　：　-255 = エラー, 0 = 正常  その他＝異常
    '*--------------------------------------------------------------------------------
    Private Function PrintRowKei(ByVal PI_AllKei As Boolean, _
                                 ByRef PO_ErrMsg As String) As Integer

        '//////  変数宣言/初期化  START ////////

        Dim WkRowNo As Integer
        Dim StKei As KeiStruct

        '//////  変数宣言/初期化  END   ////////

        PrintRowKei = -255

        Try
            PO_ErrMsg = ""

            Dim rpt = XlsxReport1

            '空行の作成
            KaiPage(False, False)

            '１行目の編集
            WkRowNo = m_xlsOutRowCount

            ' 伝票計か得意先計かそれ以外の計かを判定
            If PI_AllKei = True Then
                ' True takes the customer totals m_tokKei, False the current slip totals m_denKei.
                StKei = m_tokKei
            Else
                StKei = m_denKei
            End If

            If PI_AllKei Then
                StKei = m_tokKei
            Else
                StKei = m_denKei
            End If

            ' Customer totals always take the delivery block; slip totals take it only for
            ' DataType "5". TaxProcFl Nasi prints no tax. DenUti writes the sum of UriZei and
            ' GenZei as bracketed text, so 1234 becomes "(1,234)". Other flags write the formatted
            ' number.
            If PI_AllKei = True Or StKei.DataType = "5" Then
                '納品
                ' 消費税
                If StKei.TaxProcFl <> FKDef.genmTaxProcFl.Nasi Then
                    If StKei.TaxProcFl = FKDef.genmTaxProcFl.DenUti Then '内税?
                        ' 納品の場合、消費税アリで内税なら、それをそのままセット
                        rpt.Cell("**売上税", 0, WkRowNo).Value = "(" & Format(StKei.UriZei + StKei.GenZei, "#,##0") & ")"
                    Else
                        rpt.Cell("**売上税", 0, WkRowNo).Attr.Format = "#,##0"
                        rpt.Cell("**売上税", 0, WkRowNo).Value = Format(StKei.UriZei + StKei.GenZei, "#,##0")
                    End If
                End If

                '        消込日印字  有り→全ての消込日ありの場合「10/04他」・なし→消し込み日
                If StKei.ExistOtherKesiYmd Then
                    rpt.Cell("**消込入金日", 0, WkRowNo).Value = Com06_DayFmt(StKei.KesiYmd) & "他"
                Else
                    rpt.Cell("**消込入金日", 0, WkRowNo).Value = Com06_DayFmt(StKei.KesiYmd)
                End If

            End If

            rpt.Cell("**品名", 0, WkRowNo).Value = "＊　" & StKei.KeiNm & "計　＊"

            If PI_AllKei = True Or StKei.DataType = "5" Then

                '売上金額/未消込額
                If StKei.TaxProcFl = FKDef.genmTaxProcFl.DenUti Then

                    rpt.Cell("**売上金額", 0, WkRowNo).Attr.Format = "#,##0"
                    rpt.Cell("**売上金額", 0, WkRowNo).Value = StKei.UriZeikomi + StKei.GenZeikomi

                Else

                    rpt.Cell("**売上金額", 0, WkRowNo).Attr.Format = "#,##0"
                    rpt.Cell("**売上金額", 0, WkRowNo).Value = StKei.UriZeiOff + StKei.GenZeiOff

                End If

                If StKei.MiKesiKin <> 0 Then

                    rpt.Cell("**未消込額", 0, WkRowNo).Attr.Format = "#,##0"
                    rpt.Cell("**未消込額", 0, WkRowNo).Value = StKei.MiKesiKin

                End If

            End If

            '入金額に表記
            If m_Joken.UrikakeUri OrElse Not m_Joken.GenkinUri Then

                ' The payment column is filled when UrikakeUri is set or GenkinUri is not, and the
                ' totals are customer-wide or of DataType "6". Every branch writes UriNykKin
                ' negated, so -5000 prints as 5,000.
                If PI_AllKei = True Or StKei.DataType = "6" Then

                    If StKei.Genkake_Fl = 1 Then

                        rpt.Cell("**入金額", 0, WkRowNo).Attr.Format = "#,##0"
                        rpt.Cell("**入金額", 0, WkRowNo).Value = StKei.UriNykKin * -1
                    Else

                        If m_Joken.Taisyo = MDL_LU31_001.Taisyo.All Then

                            rpt.Cell("**入金額", 0, WkRowNo).Attr.Format = "#,##0"
                            rpt.Cell("**入金額", 0, WkRowNo).Value = StKei.UriNykKin * -1

                        Else

                            rpt.Cell("**入金額", 0, WkRowNo).Attr.Format = "#,##0"
                            rpt.Cell("**入金額", 0, WkRowNo).Value = StKei.UriNykKin * -1

                        End If
                    End If

                End If
            End If


            '残高_売掛額に表記
            If m_Joken.UrikakeUri OrElse Not m_Joken.GenkinUri Then

                If m_Joken.chkToksk_Out = False Then
                    If m_Joken.Taisyo = MDL_LU31_001.Taisyo.All Then
                        '残高_売掛額欄に表記
                        rpt.Cell("**残高_売掛", 0, WkRowNo).Attr.Format = "#,##0"
                        ' The balance adds UriNykKin as stored, not negated as in the payment
                        ' column. Start 1000, sales 500 and UriNykKin -200 give 1300, the same sum
                        ' the last detail line uses before its sign adjustment.
                        rpt.Cell("**残高_売掛", 0, WkRowNo).Value = StKei.UriStartZan + StKei.UriZeikomi + StKei.UriNykKin

                    Else
                        rpt.Cell("**残高_売掛", 0, WkRowNo).Attr.Format = "#,##0"
                        rpt.Cell("**残高_売掛", 0, WkRowNo).Value = StKei.UriStartZan + StKei.UriZeikomi + StKei.UriNykKin
                    End If
                End If
            End If


            rpt = Nothing

            ' This keeps the same order as the detail lines: frame the block at the current offset
            ' first, then advance.
            If PrintKeisen() < 0 Then
                Exit Function
            End If

            m_xlsOutRowCount += m_Design_Rows

            PrintRowKei = 0

        Catch ex As Exception
            '**ERROR(例外エラー)
            Dim stFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString & vbCrLf & stFrame.GetMethod().Name
        End Try
    End Function

    '******************************************************************************
    '処理概要/繰越を印字する
    '*--------------------------------------------------------------------------------
    '引   数/　　：　po_ErrMsg = エラーMsg (IN/OUT)
    '戻り値　/　　：　-255 = エラー, 0 = 正常  その他＝異常
    '*--------------------------------------------------------------------------------
    Private Function PrintRowKurikosi(ByRef PO_ErrMsg As String) As Integer

        '//////  変数宣言/初期化  START ////////

        Dim WkRowNo As Integer

        '//////  変数宣言/初期化  END   ////////

        PrintRowKurikosi = -255

        Try

            PO_ErrMsg = ""

            Dim rpt = XlsxReport1

            '１行目の作成
            WkRowNo = m_xlsOutRowCount

            ' Both branches write the carried-forward label and balance. Only Taisyo.All also sets
            ' a number format on the advance-received balance cell, which gets no value here.
            If m_Joken.Taisyo = MDL_LU31_001.Taisyo.All Then

                rpt.Cell("**残高_前受", 0, WkRowNo).Attr.Format = "#,##0"

                rpt.Cell("**品名", 0, WkRowNo).Value = "　　　　　　　　　　　　　　【繰越】"

                rpt.Cell("**残高_売掛", 0, WkRowNo).Attr.Format = "#,##0"

                ' The carried-forward figure is m_tokKei.UriStartZan, the same start value that
                ' the total and last-line balances build on.
                rpt.Cell("**残高_売掛", 0, WkRowNo).Value = m_tokKei.UriStartZan
            Else


                rpt.Cell("**品名", 0, WkRowNo).Value = "　　　　　　　　　　　　　　【繰越】"

                rpt.Cell("**残高_売掛", 0, WkRowNo).Attr.Format = "#,##0"
                rpt.Cell("**残高_売掛", 0, WkRowNo).Value = m_tokKei.UriStartZan
            End If

            rpt = Nothing


            '枠線を描画
            If PrintKeisen() < 0 Then
                Exit Function
            End If
            ' After a successful frame the offset moves one design block, so the next line prints
            ' below the carried-forward block.
            m_xlsOutRowCount += m_Design_Rows

            PrintRowKurikosi = 0

        Catch ex As Exception
            '**ERROR(例外エラー)
            Dim stFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString & vbCrLf & stFrame.GetMethod().Name
        End Try
    End Function

    Private Sub chkToksk_Out_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkToksk_Out.CheckedChanged
        ' Checking the box makes both customer code fields editable. Unchecking makes them
        ' read-only and clears both codes and their name labels, so no stale range remains. The
        ' billing code range stays enabled either way.
        If chkToksk_Out.Checked Then
            txtSeqskCdFr.Enabled = True
            txtSeqskCdTo.Enabled = True
            txtTokskCdFr.ReadOnly = False
            txtTokskCdTo.ReadOnly = False
        Else
            txtSeqskCdFr.Enabled = True
            txtSeqskCdTo.Enabled = True

            txtTokskCdFr.ReadOnly = True
            txtTokskCdFr.Text = ""
            lblTokskRmFr.Text = ""
            txtTokskCdTo.ReadOnly = True
            txtTokskCdTo.Text = ""
            lblTokskRmTo.Text = ""

        End If
    End Sub


    ' 枠線を描画する
    Private Function PrintKeisen() As Integer

        '//////  変数宣言/初期化  START ////////

        Const LINE_COLOR As Long = 1879048200
        ' An exception text is kept here and shown in a warning box from Finally. Errors from this
        ' routine reach the user directly rather than through a message parameter, and callers see
        ' only -255.
        Dim WkMsg As String = ""

        '//////  変数宣言/初期化  END   ////////

        PrintKeisen = -255

        Try

            Dim rpt = XlsxReport1

            Dim lineStyle As AdvanceSoftware.VBReport.BorderStyle = AdvanceSoftware.VBReport.BorderStyle.Thin
            Dim col As Integer = 1
            ' The block's first sheet row is m_Design_StartRow + m_xlsOutRowCount - 1. With start
            ' row 5, offset 3, m_Design_Rows 2 and m_Design_Cols 10, the frame covers rows 7 to 8
            ' and columns 1 to 10.
            Dim row As Integer = m_Design_StartRow + m_xlsOutRowCount - 1
            Dim col2 As Integer = col + m_Design_Cols - 1
            Dim row2 As Integer = row + (m_Design_Rows - 1)

            '左右罫線
            rpt.Pos(col, row, col2, row2).Attr.LineRight(lineStyle, LINE_COLOR)

            '上線
            rpt.Pos(col, row, col2, row).Attr.LineTop(lineStyle, LINE_COLOR)

            '下線
            rpt.Pos(col, row2, col2, row2).Attr.LineBottom(lineStyle, LINE_COLOR)

            '左線
            rpt.Pos(col, row, col, row2).Attr.LineLeft(lineStyle, LINE_COLOR)

            '右線
            rpt.Pos(col2, row, col2, row2).Attr.LineRight(lineStyle, LINE_COLOR)

            ' 0 is returned only after every edge of the frame has been drawn without an
            ' exception.
            PrintKeisen = 0

        Catch ex As Exception
            '**ERROR(例外エラー)
            Dim stFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            WkMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod().ReflectedType.ToString & vbCrLf & stFrame.GetMethod().Name

        Finally

            If WkMsg <> "" Then
                MessageBox.Show(WkMsg, "得意先元帳", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        End Try
    End Function

End Class
