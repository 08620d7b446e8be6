' Prints invoice pages into the XlsxReport1 workbook, one billing customer per call of
' Print_OneSeqsk. Print_OneSeqsk selects and orders that customer's slips. It hands each sales
' slip to Print_OneDenpyo_Uri and each payment slip to Print_OneDenpyo_Nyk, and those print the
' slip's rows one detail line at a time. All of them share the m_SeiqNow state (current slip,
' detail counter, last printed date and slip number, running totals), so the order of calls that
' Print_OneSeqsk drives matters. Every function presets its result to -255 and sets 0 only at its
' end. An exception is shown in a message box and not rethrown, so callers must test for a
' negative result.
Option Strict Off
Option Explicit On

Imports AdvanceSoftware.VBReport

Partial Public Class FRM_DL18_001
    Inherits FRM_COM01_001

#Region "定数"
#End Region

#Region "変数"

#End Region

#Region "プロパティ"

#End Region


#Region "請求書印刷"
    ''' <summary>
    ''' 請求書印刷処理（１請求先）
    ''' </summary>
    ''' <returns>0=成功、それ以外=エラー</returns>
    ''' <remarks></remarks>
    Private Function Print_OneSeqsk() As Integer
        Dim msg As String = ""
        ' Every Exit Function below, including those after a failed helper, leaves this -255 as
        ' the result; only reaching the end of the Try sets 0.
        Print_OneSeqsk = -255

        Try
            With XlsxReport1

                Dim rDen() As DataRow = Nothing, idxDen As Integer

                ' Per-rate totals and the current-invoice state are reset so nothing carries over
                ' from the previous billing customer; AddToTotalByZeirit refills m_TotalByZeirit
                ' further down.
                m_TotalByZeirit.Clear()

                m_SeiqNow.Initialize()
                m_SeiqNow.SeqskCd = m_drSeqsk.Item("SEQSK_CD")

                ' With SeikyuCode sorting, slips are grouped by customer code and then ordered by
                ' date and number. Otherwise they are ordered by date first, so one customer code
                ' can appear in several separate runs.
                If m_Joken.koSort = enmKoSort.SeikyuCode Then
                    m_SeiqNow.drDen = m_dtSeqskDen.Select("SEQSK_CD = '" & CStr(m_drSeqsk.Item("SEQSK_CD")) & "'" _
                                             , "TOKSK_CD ASC, DEN_YMD ASC, DEN_NO ASC")
                Else
                    m_SeiqNow.drDen = m_dtSeqskDen.Select("SEQSK_CD = '" & CStr(m_drSeqsk.Item("SEQSK_CD")) & "'" _
                                             , "DEN_YMD ASC, TOKSK_CD ASC, DEN_NO ASC")
                End If

                '得意先小計表示区分の決定
                For i = 1 To m_SeiqNow.drDen.Length - 1
                    ' koAri becomes True as soon as two adjacent slips carry different TOKSK_CD,
                    ' e.g. codes A, A, B set it at i = 2. With zero or one slip the loop body
                    ' never runs, and koAri keeps the value Initialize gave it.
                    If CStr(m_SeiqNow.drDen(i - 1).Item("TOKSK_CD")) <> CStr(m_SeiqNow.drDen(i).Item("TOKSK_CD")) Then
                        m_SeiqNow.koAri = True
                        Exit For
                    End If
                Next

                ' The first page is opened before any detail is printed, and the counter starts at
                ' 1. The slip printers test this counter to decide on page breaks.
                If MakeNewPage() < 0 Then Exit Function
                m_SeiqNow.meisaiCnt = 1
                For idxDen = 0 To m_SeiqNow.drDen.Length - 1

                    ' The slip fields copied into m_SeiqNow are read by the heading, subtotal and
                    ' detail helpers, so they must be set before any of those is called for this
                    ' slip.
                    m_SeiqNow.denIdx = idxDen
                    m_SeiqNow.denDataNo = m_SeiqNow.drDen(idxDen).Item("DATA_NO")
                    m_SeiqNow.denTokskCd = m_SeiqNow.drDen(idxDen).Item("TOKSK_CD")
                    m_SeiqNow.denTokskNm1 = m_SeiqNow.drDen(idxDen).Item("TOKSK_NM1")
                    m_SeiqNow.denTokskNm2 = m_SeiqNow.drDen(idxDen).Item("TOKSK_NM2")

                    ' The first slip gets a customer heading only when the invoice mixes
                    ' customers. Each later slip gets one whenever its TOKSK_CD differs from the
                    ' slip before it.
                    If idxDen = 0 Then
                        If m_SeiqNow.koAri Then         '得意先小計の要否軒先の決定
                            If Print_MeisaiTokskTop() < 0 Then Exit Function    '得意先名印字処理
                        End If
                    Else
                        ' Under SeikyuCode sorting a code change closes that customer's group, so
                        ' its subtotal is printed before the next heading. Under any other
                        ' sorting, no subtotal is printed at a change.
                        If CStr(m_SeiqNow.drDen(idxDen - 1).Item("TOKSK_CD")) <>
                            CStr(m_SeiqNow.drDen(idxDen).Item("TOKSK_CD")) Then
                            '前行の得意先コードと異なっていた場合

                            If m_Joken.koSort = enmKoSort.SeikyuCode Then
                                '得意先小計の表示
                                If Print_MeisaiTokskGokei() < 0 Then Exit Function
                            End If
                            ' With tokuisakiBetu set, every change of customer code starts a fresh
                            ' page before the heading is printed.
                            If m_Joken.tokuisakiBetu Then
                                If MakeNewPage() < 0 Then Exit Function
                            End If

                            If Print_MeisaiTokskTop() < 0 Then Exit Function    '得意先名印字処理
                        End If
                    End If


                    ' DATA_KBN chooses the printer: Uriage rows go to the sales routine, and every
                    ' other value goes to the payment routine.
                    If CInt(m_SeiqNow.drDen(idxDen).Item("DATA_KBN")) = enmDataKbn.Uriage Then
                        If Print_OneDenpyo_Uri() < 0 Then Exit Function     '売上処理
                    Else
                        If Print_OneDenpyo_Nyk() < 0 Then Exit Function     '入金処理
                    End If
                Next
                '月末最終の場合、得意先小計の表示
                If m_SeiqNow.koAri And m_Joken.koSort = enmKoSort.TokskYmd Then
                    ' Under TokskYmd sorting with more than one customer, a single customer
                    ' subtotal is printed once after all slips.
                    If Print_MeisaiTokskGokei() < 0 Then Exit Function
                End If


                '課税対象額の表示
                If m_Joken.injiUriGokei AndAlso m_Joken.injiKubunKisai Then
                    ' When both flags are set, the taxable-amount line is printed here ahead of
                    ' the per-rate breakdown. When only injiUriGokei is set, the Else branch
                    ' prints it instead, so it appears at most once.
                    Print_MeisaiUriGokei()
                End If
                If m_Joken.injiKubunKisai Then
                    '消費税区分記載の表示
                    rDen = m_dsSeq.Tables("SeqUriage").Select("SEQSK_CD = '" & CStr(m_drSeqsk.Item("SEQSK_CD")) & "'",
                                                            "DEN_YMD, DEN_NO, LINE_NO")
                    ' Every sales row of this billing customer with a non-blank KAZEI_CD is fed to
                    ' the per-rate totals, tax lines included; rows with a blank code are skipped.
                    ' Print_ZeiritGokei then prints what was gathered.
                    For Each dRow In rDen
                        If Trim(dRow.Item("KAZEI_CD")) <> "" Then
                            AddToTotalByZeirit(dRow.Item("KAZEI_CD"),
                                                     dRow.Item("KAZEI_RM"),
                                                     dRow.Item("ZEIRIT"),
                                                     dRow.Item("KIN"),
                                                     dRow.Item("ZEIOFF"),
                                                     dRow.Item("IKKATUZEI"))
                        End If
                    Next
                    '税率ごと小計の印字処理
                    Print_ZeiritGokei()
                Else
                    If m_Joken.injiUriGokei Then
                        '課税対象額の表示
                        Print_MeisaiUriGokei()
                    End If
                End If

                ' The last page is closed only when every helper above succeeded.
                .Page.End()
            End With

            Print_OneSeqsk = 0
        Catch ex As Exception
            ' Frame 0 of a trace built here is this method, so the message names this class and
            ' method.
            Dim trace As New System.Diagnostics.StackTrace()
            Dim frame As System.Diagnostics.StackFrame = trace.GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf &
                  frame.GetMethod.ReflectedType.ToString & vbCrLf &
                  frame.GetMethod.Name
        Finally
            ' msg stays empty unless the Catch filled it, so the box appears only after an
            ' exception; the result then remains -255.
            If msg <> "" Then
                MessageBox.Show(msg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    Private Function Print_OneDenpyo_Uri() As Integer
        Dim msg As String = ""
        Print_OneDenpyo_Uri = -255

        Try

            Dim dr() As DataRow

            ' The slip's details are the sales rows whose DATA_NO equals denDataNo, in LINE_NO
            ' order. A slip with no rows prints nothing and still returns 0.
            dr = m_dsSeq.Tables("SeqUriage").Select("DATA_NO = " & m_SeiqNow.denDataNo & "", "LINE_NO ASC")

            For ii = 0 To dr.Length - 1

                ' A new page is made only when meisaiCnt equals 16 exactly; a count of 1 never
                ' triggers one. Whether the count restarts after the break depends on MakeNewPage
                ' and MeisaiCountUp.
                If m_SeiqNow.meisaiCnt <> 1 Then
                    If m_SeiqNow.meisaiCnt = 16 Then
                        If MakeNewPage() < 0 Then Exit Function
                    End If
                End If

                ' Rows with LINE_NO at or above gunyTAX_LAST_LINE_NO are printed as tax lines; all
                ' other rows are printed as normal detail.
                If CInt(dr(ii).Item("LINE_NO")) >= gunyTAX_LAST_LINE_NO Then
                    If Print_MeisaiUriTax(dr(ii)) < 0 Then Exit Function    '売上「消費税」明細処理
                Else
                    If Print_MeisaiUriNormal(dr(ii)) < 0 Then Exit Function '売上「通常」明細処理
                End If

                ' ZEIOFF and IKKATUZEI of every row, tax rows included, are added to both the
                ' customer totals and the billing-customer totals that the subtotal printers read.
                m_SeiqNow.tokskKeiNuki += CDec(dr(ii).Item("ZEIOFF"))
                m_SeiqNow.tokskKeiZei += CDec(dr(ii).Item("IKKATUZEI"))
                m_SeiqNow.seqskKeiNuki += CDec(dr(ii).Item("ZEIOFF"))
                m_SeiqNow.seqskKeiZei += CDec(dr(ii).Item("IKKATUZEI"))

                m_SeiqNow.MeisaiCountUp()
            Next
            Print_OneDenpyo_Uri = 0
        Catch ex As Exception
            Dim trace As New System.Diagnostics.StackTrace()
            Dim frame As System.Diagnostics.StackFrame = trace.GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf &
                  frame.GetMethod.ReflectedType.ToString & vbCrLf &
                  frame.GetMethod.Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    Private Function Print_OneDenpyo_Nyk() As Integer
        Dim msg As String = ""
        Print_OneDenpyo_Nyk = -255

        Try
            Dim dr() As DataRow

            ' Uses the same selection and page-break rule as the sales routine, but reads the
            ' SeqNyukin table.
            dr = m_dsSeq.Tables("SeqNyukin").Select("DATA_NO = " & m_SeiqNow.denDataNo & "", "LINE_NO ASC")

            For ii = 0 To dr.Length - 1

                If m_SeiqNow.meisaiCnt <> 1 Then
                    If m_SeiqNow.meisaiCnt = 16 Then
                        If MakeNewPage() < 0 Then Exit Function
                    End If
                End If

                ' Payment rows only advance the detail counter and add nothing to the running
                ' totals in m_SeiqNow.
                If Print_MeisaiNyukin(dr(ii)) < 0 Then Exit Function    '入出荷「入金」明細処理
                m_SeiqNow.MeisaiCountUp()
            Next

            Print_OneDenpyo_Nyk = 0
        Catch ex As Exception
            Dim trace As New System.Diagnostics.StackTrace()
            Dim frame As System.Diagnostics.StackFrame = trace.GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf &
                  frame.GetMethod.ReflectedType.ToString & vbCrLf &
                  frame.GetMethod.Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    ''' <summary>
    ''' 請求書 明細編集（'一般')
    ''' </summary>
    ''' <param name="PI_dr">PI: 出力元データ行</param>
    ''' <returns>0=成功、それ以外=エラー</returns>
    ''' <remarks></remarks>
    Private Function Print_MeisaiUriNormal(ByRef PI_dr As DataRow) As Integer
        Dim msg As String = ""
        Print_MeisaiUriNormal = -255


        Try

            ' Every cell of this detail line is written at the row offset taken from m_SeiqNow.cy.
            Dim o_MAIN As Integer = m_SeiqNow.cy

            With XlsxReport1

                ' The date is printed only when it differs from the last printed date kept in
                ' m_SeiqNow, so consecutive rows of the same day show it once.
                If m_SeiqNow.nowDenYmd <> CStr(PI_dr("DEN_YMD")).Trim Then
                    .Cell("**明細_月日", 0, o_MAIN).Value = ToYMDFormat(DirectCast(PI_dr("DEN_YMD").ToString, String),
                                                                Com06.FORMAT_DATE_TYPE.DOT_MD)
                    m_SeiqNow.nowDenYmd = CStr(PI_dr("DEN_YMD")).Trim
                End If
                ' The slip-type text is printed only for the two codes listed.
                If PI_dr("DENKU_CD").ToString = "511" Or PI_dr("DENKU_CD").ToString = "512" Then
                    .Cell("**明細_伝区", 0, o_MAIN).Value = PI_dr("DENKU_RM").ToString
                End If

                ' The slip number is printed on the first row of a new slip, detected by a change
                ' in DATA_KBN or DEN_NO. Both values are stored so the next row can compare
                ' against them.
                If m_SeiqNow.nowDataKbn <> CInt(PI_dr("DATA_KBN")) Or m_SeiqNow.nowDenNo <> CInt(PI_dr("DEN_NO")) Then
                    .Cell("**明細_伝票NO", 0, o_MAIN).Value = PI_dr("DEN_NO").ToString
                    m_SeiqNow.nowDataKbn = CType(PI_dr("DATA_KBN"), enmDataKbn)
                    m_SeiqNow.nowDenNo = CInt(PI_dr("DEN_NO"))
                End If

                '2007.11.02 ADD ((寸法訂正品フラグを追加しました。寸法訂正品が1の場合は品名を印字してください)) START
                If CInt(PI_dr("SUNPOU_INJI_FL")) = 0 Then

                    ' When OUTHIN_NM1 is blank, HIN_NM1 is used, with KIKAKU appended only in this
                    ' flag-zero branch; otherwise OUTHIN_NM1 and OUTHIN_NM2 are joined.
                    If CStr(PI_dr("OUTHIN_NM1")).Trim = "" Then
                        .Cell("**明細_品名", 0, o_MAIN).Value = CStr(PI_dr("HIN_NM1")) & CStr(PI_dr("KIKAKU"))
                    Else
                        .Cell("**明細_品名", 0, o_MAIN).Value = CStr(PI_dr("OUTHIN_NM1")) & CStr(PI_dr("OUTHIN_NM2")) '2007.11.02 ADD PI_dr("OUTHIN")から変更
                    End If
                    '2007.11.02 ADD ((寸法訂正品フラグを追加しました。寸法訂正品が1の場合は品名を印字してください)) END

                Else

                    If CStr(PI_dr("OUTHIN_NM1")).Trim = "" Then
                        .Cell("**明細_品名", 0, o_MAIN).Value = CStr(PI_dr("HIN_NM1")) '2008.01.30 UPD OUTHIN_NM1をHIN_NM1から変更
                    Else
                        .Cell("**明細_品名", 0, o_MAIN).Value = CStr(PI_dr("OUTHIN_NM1")) & CStr(PI_dr("OUTHIN_NM2")) '2008.02.27 UPD 文字が一文字しかＯＵＴＨＩＮ＿ＮＭ２に登録されていない場合
                    End If

                End If


                '寸法¦ｘ¦数量+単位
                Dim JUMYO As String = ""
                If CInt(PI_dr("SUNPOU_INJI_FL")) = 0 Then

                    ' Up to four nonzero dimensions are joined, each followed by its unit. Zero
                    ' dimensions are skipped, and " x " is added only once JUMYO already holds
                    ' text, e.g. 100, 0, 50, 0 in mm gives "100mm x 50mm".
                    Dim SUNPOU_JUN(3) As Decimal

                    SUNPOU_JUN(0) = CDec(PI_dr("SUNPOU_1"))
                    SUNPOU_JUN(1) = CDec(PI_dr("SUNPOU_2"))
                    SUNPOU_JUN(2) = CDec(PI_dr("SUNPOU_3"))
                    SUNPOU_JUN(3) = CDec(PI_dr("SUNPOU_4"))

                    If SUNPOU_JUN(0) <> 0 Then
                        ' The TrimEnd calls strip trailing zeros and then a trailing dot from the
                        ' formatted string, so "12.50" becomes "12.5" and "100.00" becomes "100".
                        JUMYO &= ToCurrency(ToEffectiveDigit_Zero(Str(SUNPOU_JUN(0)), 2)).TrimEnd("0"c).TrimEnd("."c)
                        JUMYO &= CStr(PI_dr("SUNPOU_1_TANI"))
                    End If


                    ' The two branches differ only in the leading " x "; the same pattern repeats
                    ' for the third and fourth dimensions.
                    If JUMYO <> "" Then
                        If SUNPOU_JUN(1) <> 0 Then
                            JUMYO &= " x " & ToCurrency(ToEffectiveDigit_Zero(Str(SUNPOU_JUN(1)), 2)).TrimEnd("0"c).TrimEnd("."c)
                            JUMYO &= CStr(PI_dr("SUNPOU_2_TANI"))
                        End If
                    Else
                        If SUNPOU_JUN(1) <> 0 Then
                            JUMYO &= ToCurrency(ToEffectiveDigit_Zero(Str(SUNPOU_JUN(1)), 2)).TrimEnd("0"c).TrimEnd("."c)
                            JUMYO &= CStr(PI_dr("SUNPOU_2_TANI"))
                        End If
                    End If

                    '2008.02.29 ADD 寸法にskoErr.txt発生No18対応 START
                    If JUMYO <> "" Then
                        If SUNPOU_JUN(2) <> 0 Then
                            JUMYO &= " x " & ToCurrency(ToEffectiveDigit_Zero(Str(SUNPOU_JUN(2)), 2)).TrimEnd("0"c).TrimEnd("."c)
                            JUMYO &= CStr(PI_dr("SUNPOU_3_TANI"))
                        End If
                    Else
                        If SUNPOU_JUN(2) <> 0 Then
                            JUMYO &= ToCurrency(ToEffectiveDigit_Zero(Str(SUNPOU_JUN(2)), 2)).TrimEnd("0"c).TrimEnd("."c)
                            JUMYO &= CStr(PI_dr("SUNPOU_3_TANI"))
                        End If
                    End If

                    If JUMYO <> "" Then
                        If SUNPOU_JUN(3) <> 0 Then
                            JUMYO &= " x " & ToCurrency(ToEffectiveDigit_Zero(Str(SUNPOU_JUN(3)), 2)).TrimEnd("0"c).TrimEnd("."c)
                            JUMYO &= CStr(PI_dr("SUNPOU_4_TANI"))
                        End If
                    Else
                        If SUNPOU_JUN(3) <> 0 Then
                            JUMYO &= ToCurrency(ToEffectiveDigit_Zero(Str(SUNPOU_JUN(3)), 2)).TrimEnd("0"c).TrimEnd("."c)
                            JUMYO &= CStr(PI_dr("SUNPOU_4_TANI"))
                        End If
                    End If
                    .Cell("**明細_寸法", 0, o_MAIN).Value = JUMYO
                Else
                    ' With the flag set, the size cell shows the trimmed KIKAKU and then SUNPOU_4
                    ' with its unit, separated by " x " when both are present. The first three
                    ' dimensions are not printed.
                    If CStr(PI_dr("KIKAKU")).Trim <> "" Then
                        JUMYO &= CStr(PI_dr("KIKAKU")).Trim
                    End If
                    If CDec(PI_dr("SUNPOU_4")) <> 0 Then
                        If JUMYO <> "" Then
                            JUMYO &= " x "
                        End If
                        JUMYO &= ToCurrency(ToEffectiveDigit_Zero(Str(CStr(PI_dr("SUNPOU_4"))), 2)).TrimEnd("0"c).TrimEnd("."c)
                        JUMYO &= CStr(PI_dr("SUNPOU_4_TANI"))
                    End If

                    .Cell("**明細_寸法", 0, o_MAIN).Value = JUMYO '2008.02.01 UPD .Cell("寸法", 0, o_MAIN).Value=JUMYOから変更
                    '2008.02.29 ADD 寸法にskoErr.txt発生No18対応 END
                End If

                ' The unit-price class is always printed. Quantity, weight, price, amount,
                ' delivery name, remark, order number and tax cells are filled only when DENKU_CD
                ' is not "590".
                .Cell("**明細_単価区分", 0, o_MAIN).Value = CStr(PI_dr("TANKA_KBN"))
                If CStr(PI_dr("DENKU_CD")) <> "590" Then

                    If CDec(PI_dr("INSU")) <> 0 Then
                        ' Zero uses ToEffectiveDigit_Zero and Space uses ToEffectiveDigit. Any
                        ' other setting uses ToEffectiveDigit_Zero and also trims trailing zeros
                        ' and the dot, unless the display digit count is 0. A zero quantity leaves
                        ' the cell blank.
                        Select Case m_Joken.SurInjiDecZero
                            Case enmInjiDecimalZero.Zero
                                .Cell("**明細_員数", 0, o_MAIN).Value =
                                        ToCurrency(ToEffectiveDigit_Zero(PI_dr("INSU").ToString, gKetaSUR_SYOSU_DISP))
                            Case enmInjiDecimalZero.Space
                                .Cell("**明細_員数", 0, o_MAIN).Value =
                                        ToCurrency(ToEffectiveDigit(PI_dr("INSU").ToString, gKetaSUR_SYOSU_DISP))
                            Case Else
                                If gKetaSUR_SYOSU_DISP = 0 Then
                                    .Cell("**明細_員数", 0, o_MAIN).Value =
                                            ToCurrency(ToEffectiveDigit_Zero(PI_dr("INSU").ToString, gKetaSUR_SYOSU_DISP))
                                Else
                                    .Cell("**明細_員数", 0, o_MAIN).Value =
                                            ToCurrency(ToEffectiveDigit_Zero(PI_dr("INSU").ToString, gKetaSUR_SYOSU_DISP)
                                                       ).TrimEnd("0"c).TrimEnd("."c)
                                End If
                        End Select
                    End If

                    If CDec(PI_dr("JUR")) <> 0 Then
                        ' Weight follows the same formatting rule as quantity, using
                        ' JurInjiDecZero and gKetaJUR_SYOSU_DISP.
                        Select Case m_Joken.JurInjiDecZero
                            Case enmInjiDecimalZero.Zero
                                .Cell("**明細_重量", 0, o_MAIN).Value =
                                        ToCurrency(ToEffectiveDigit_Zero(PI_dr("JUR").ToString, gKetaJUR_SYOSU_DISP))
                            Case enmInjiDecimalZero.Space
                                .Cell("**明細_重量", 0, o_MAIN).Value =
                                        ToCurrency(ToEffectiveDigit(PI_dr("JUR").ToString, gKetaJUR_SYOSU_DISP))
                            Case Else
                                If gKetaJUR_SYOSU_DISP = 0 Then
                                    .Cell("**明細_重量", 0, o_MAIN).Value =
                                            ToCurrency(ToEffectiveDigit_Zero(PI_dr("JUR").ToString, gKetaJUR_SYOSU_DISP))
                                Else
                                    .Cell("**明細_重量", 0, o_MAIN).Value =
                                            ToCurrency(ToEffectiveDigit_Zero(PI_dr("JUR").ToString, gKetaJUR_SYOSU_DISP)
                                                       ).TrimEnd("0"c).TrimEnd("."c)
                                End If
                        End Select
                    End If

                    .Cell("**明細_単位", 0, o_MAIN).Value = CStr(PI_dr("SUR_TANI_NM"))

                    If CDec(PI_dr("TANKA")) <> 0 Then
                        ' Unit price follows the same formatting rule, using TankaInjiDecZero and
                        ' gKetaTANKA_SYOSU_DISP.
                        Select Case m_Joken.TankaInjiDecZero
                            Case enmInjiDecimalZero.Zero
                                .Cell("**明細_単価", 0, o_MAIN).Value =
                                    ToCurrency(ToEffectiveDigit_Zero(PI_dr("TANKA").ToString, gKetaTANKA_SYOSU_DISP))
                            Case enmInjiDecimalZero.Space
                                .Cell("**明細_単価", 0, o_MAIN).Value =
                                    ToCurrency(ToEffectiveDigit(PI_dr("TANKA").ToString, gKetaTANKA_SYOSU_DISP))
                            Case Else
                                If gKetaTANKA_SYOSU_DISP = 0 Then
                                    .Cell("**明細_単価", 0, o_MAIN).Value =
                                        ToCurrency(ToEffectiveDigit_Zero(PI_dr("TANKA").ToString, gKetaTANKA_SYOSU_DISP))
                                Else
                                    .Cell("**明細_単価", 0, o_MAIN).Value =
                                        ToCurrency(ToEffectiveDigit_Zero(PI_dr("TANKA").ToString, gKetaTANKA_SYOSU_DISP)
                                                ).TrimEnd("0"c).TrimEnd("."c)
                                End If
                        End Select
                    End If

                    If CDec(PI_dr("KIN")) <> 0 Then
                        ' The amount gets plain ToCurrency formatting with no digit option; a zero
                        ' amount leaves the cell blank.
                        .Cell("**明細_金額", 0, o_MAIN).Value = ToCurrency(PI_dr("KIN").ToString)
                    End If

                    ' The delivery name appears only on the row whose LINE_NO text is exactly "1".
                    If PI_dr("LINE_NO").ToString.Equals("1") Then
                        .Cell("**明細_納入先名", 0, o_MAIN).Value = PI_dr("NOUNYU_NM1").ToString
                    End If

                    .Cell("**明細_備考", 0, o_MAIN).Value = PI_dr("BIKOU").ToString


                    '明細摘要
                    If CStr(PI_dr("JYU_NO")).Trim <> "" Then
                        ' The order number and its line number are joined with a hyphen, and only
                        ' when JYU_NO is non-blank.
                        .Cell("**明細_受注No-行No", 0, o_MAIN).Value = (CStr(PI_dr("JYU_NO")).Trim & "-" & CStr(PI_dr("JYU_LINE_NO")).Trim)
                    End If

                    '2007.07.19 UPD 課税、非課税、不課税文字列の最後に税率を追加。
                    If CInt(PI_dr("ZEIRIT")) <> 0 Then
                        '2008.02.19 ADD .ZEIRIT=XXX.XX%となるため、CInt追加　START
                        .Cell("**明細_課税+税率", 0, o_MAIN).Value = "(" & CStr(PI_dr("KAZEI_RM")) & " " & CStr(CInt(PI_dr("ZEIRIT"))) & "%)"
                        '2008.02.19 ADD .ZEIRIT=XXX.XX%となるため、CInt追加　END
                    Else
                        ' A rate that CInt turns into 0 shows only KAZEI_RM in parentheses. A
                        ' nonzero rate is shown as a whole number after CInt, so a ZEIRIT of 10.00
                        ' prints as KAZEI_RM followed by " 10%" inside the parentheses.
                        .Cell("**明細_課税+税率", 0, o_MAIN).Value = "(" & CStr(PI_dr("KAZEI_RM")) & ")"
                    End If

                End If

            End With

            ' This is reached only if every conversion succeeded. For example, a DBNull in a field
            ' passed to CStr or CDec throws, which shows the box and leaves -255.
            Print_MeisaiUriNormal = 0
        Catch ex As Exception
            Dim trace As New System.Diagnostics.StackTrace()
            Dim frame As System.Diagnostics.StackFrame = trace.GetFrame(0)
            msg = ex.Message & vbCrLf & vbCrLf &
                  frame.GetMethod.ReflectedType.ToString & vbCrLf &
                  frame.GetMethod.Name
        Finally
            If msg <> "" Then
                MessageBox.Show(msg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function


#End Region

End Class
