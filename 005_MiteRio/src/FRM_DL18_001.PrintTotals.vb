' Fills an invoice report template (XlsxReport1) by writing values into named cells, offset down
' the sheet by a row counter kept in the shared m_SeiqNow state. The detail printers read and
' advance m_SeiqNow.cy and meisaiCnt, and each calls MakeNewPage before writing once the line
' count reaches 16. They also clear or print the running subtotals held in that state.
' Print_GokeiSeq resets the state and writes one summary page of billing destinations. It then
' hands each row to Print_OneSeqsk, with progress and cancel checks. AddToTotalByZeirit builds
' per-rate tax totals in m_TotalByZeirit, which Print_ZeiritGokei prints later, and the remaining
' handlers keep one checkbox in the ini file and drive grid selection.
Option Explicit On
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.CalcEngine
Imports AdvanceSoftware.VBReport
Imports AdvanceSoftware.VBReport.FileAction
Imports System.Collections.Generic
Imports System.Linq

Partial Public Class FRM_DL18_001
    '=========================================================
    ' FKH185:請求書発行()
    '=========================================================
    Inherits FRM_COM01_001

    '== 定数定義 ==

    ' 帳票パターン:３

    Private Enum enmCol
        ''' <summary>
        ''' The members are numbered from zero with no gaps, so ListEnd evaluates to 13, one past
        ''' the last real column.
        ''' </summary>
        SeqskCd = 0         '0:請求先ｺｰﾄﾞ
        SeqskNm1            '1:請求先名１
        SeqskNm2            '2:請求先名２
        Zenkai              '3:前回請求額
        KonkaiNyu           '4:御入金額
        Kurikosi            '5:差引繰越額
        KonkaiUri           '6:今回御買上額
        KonkaiZei           '7:消費税
        KonkaiUri_Komi      '8:今回御買上額(込)
        KonkaiZan           '9:今回請求残額
        HakkoKbnNm          '10:発行区分名称
        JigyouRm            '11:事業所略名
        NyukinGrpKbn        '12:入金ｸﾞﾙｰﾌﾟ区分(0:段合計なし 1:段合計あり)
        ListEnd             ' 終了位置
    End Enum

    ' (レポート出力用)請求情報
    Private Structure typSeiqInfo
        ''' <summary>
        ''' Shared print position and running totals for the invoice that is being printed; the
        ''' printing functions in this class read and change the m_SeiqNow instance.
        ''' </summary>
        Dim koAri As Boolean                            ' True:項目名称出力有り False:項目名称出力無し
        ''' <summary>
        ''' Row offset passed as the third argument of every .Cell call, so one template row can be
        ''' reused further down the sheet; MeisaiCountUp moves it 2 rows and MeisaiCountUp_GokeiSeiq
        ''' moves it 3.
        ''' </summary>
        Dim cy As Integer                               ' 出力行
        ''' <summary>
        ''' One-based number of the next line to print on the page: the detail printers compare it
        ''' with 16 before writing, so after 15 lines (count 1 to 15) the sixteenth line first calls
        ''' MakeNewPage.
        ''' </summary>
        Dim meisaiCnt As Integer                        ' 1ページあたりの明細数
        Dim pageNo As Integer

        Dim SeqskCd As String

        Dim drDen() As DataRow                          '伝票情報
        Dim denIdx As Integer                           ' ｲﾝﾃﾞｯｸｽ
        Dim denDataNo As Integer                        ' データNO

        Dim denTokskCd As String                        ' 得意先コード
        Dim denTokskNm1 As String                       ' 得意先名１
        Dim denTokskNm2 As String                       ' 得意先名２

        Dim tokskTaxProcFl As FKDef.genmTaxProcFl       ' 1:請求書の消費税で計算 2:伝票の消費税
        Dim nowDenYmd As String                         ' 伝票:日付
        ''' <summary>
        ''' nowDenYmd, nowDataKbn and nowDenNo remember the last date and slip printed, so
        ''' Print_MeisaiNyukin can leave repeated values blank.
        ''' </summary>
        Dim nowDataKbn As MDL_DL18_001.enmDataKbn       ' 伝票:種類
        Dim nowDenNo As Integer                         ' 伝票:番号
        Dim nowTaxProcFl As FKDef.genmTaxProcFl         ' 伝票:消費税処理フラグ

        ''' <summary>
        ''' Subtotal printed by Print_MeisaiTokskGokei as the sum of both fields, then set back to
        ''' zero there.
        ''' </summary>
        Dim tokskKeiNuki As Decimal                     ' 得意先:小計(フル商品の売上があるごとに加算)
        Dim tokskKeiZei As Decimal                      ' 得意先:小計消費税(フル商品の売上があるごとに加算)

        ''' <summary>
        ''' Billing-destination totals printed by Print_MeisaiUriGokei; that function prints them
        ''' but does not clear them, and Initialize is what sets them back to zero.
        ''' </summary>
        Dim seqskKeiNuki As Decimal
        Dim seqskKeiZei As Decimal


        ' ========================================================================
        ' 概要：請求先集計情報・クラスの初期化
        ' 詳細：
        '   
        ' 引数：
        '   
        ' 備考:
        '   
        ' ========================================================================
        Public Sub Initialize()

            ' Returns every field to its starting state; Print_GokeiSeq calls this first, so any
            ' leftover row position, remembered slip or subtotal from an earlier invoice is
            ' dropped.
            Me.koAri = False                                'True:項目名称出力有り False:項目名称出力無し
            Me.cy = 0                                       '出力行
            ' Starts at 1 rather than 0 because the count means "number of the line about to be
            ' printed", which the page-break test against 16 relies on.
            Me.meisaiCnt = 1                                ' 1ページあたりの明細数
            Me.pageNo = 0

            Me.SeqskCd = ""                                 '請求先ｺｰﾄﾞ
            '------------------------------------------------------------
            Me.drDen = Nothing                              '伝票情報
            Me.denIdx = 0                                   'ｲﾝﾃﾞｯｸｽ
            Me.denDataNo = 0                                '実際のデータＮＯ(請求月号ごとの取得順)
            Me.tokskTaxProcFl = FKDef.genmTaxProcFl.SeiqSoto    '得意先:消費税処理フラグ 1:請求書の消費税で計算 2:伝票の消費税
            '請求書の場合
            '--------------------------
            Me.nowDenYmd = ""           '伝票:日付
            Me.nowDataKbn = MDL_DL18_001.enmDataKbn.Uriage                              '伝票:種類
            Me.nowDenNo = 0                                             '伝票:番号
            Me.nowTaxProcFl = FKDef.genmTaxProcFl.SeiqSoto              '伝票:消費税処理フラグ
            Me.tokskKeiNuki = 0                                         '得意先:小計(フル商品の売上があるごとに加算)
            Me.tokskKeiZei = 0                                          '得意先:小計消費税(フル商品の売上があるごとに加算)

            Me.seqskKeiNuki = 0
            Me.seqskKeiZei = 0
        End Sub

        ' ========================================================================
        ' 概要：データを１つ進める
        ' 詳細：
        '   
        ' 引数：
        '   
        ' 備考:
        '   
        ' ========================================================================
        Public Sub MeisaiCountUp()
            ' Each ordinary detail line uses two sheet rows, e.g. three calls from the start move
            ' cy 0→2→4→6 and meisaiCnt 1→2→3→4.
            Me.cy += 2
            Me.meisaiCnt += 1
        End Sub

        Public Sub MeisaiCountUp_GokeiSeiq()
            ' The summary-page rows written by Print_GokeiSeq are three sheet rows tall, so cy
            ' moves by 3 here while the line count still moves by 1.
            Me.cy += 3
            Me.meisaiCnt += 1
        End Sub

    End Structure

    ' フォームの状態
    Private Enum MyMode
        InitErr
        Init
        Hyoji
    End Enum

    '=========================================================
    ' 税率別(請求月号単位)消費税データ
    '
    Private Structure typTotalByZeirit
        ''' <summary>
        ''' One accumulated entry per combination of ZEIRIT and KAZEI_CD; AddToTotalByZeirit uses
        ''' that pair as the lookup key.
        ''' </summary>
        Dim ZEIRIT As Decimal       '税率
        Dim KAZEI_CD As String      '課税区分
        Dim KAZEI_RM As String      '課税区分名略称
        Dim KIN As Decimal          ' 金額(請求月号ごと・税率ごとの集計)
        Dim ZEIOFF As Decimal       ' 消費税の税抜き金額(請求月号ごと・税率ごとの集計)
        Dim IKKATUZEI  As Decimal   '一括計算の消費税
        '---------------------------------------------------------
        ' ========================================================================
        ' 概要：税率別(請求月号単位)消費税データの初期化
        ' 詳細：
        '   
        ' 引数：
        '   
        ' 備考:
        '   
        ' ========================================================================
        Public Sub Initialize()
            ' Sets the strings to empty text instead of leaving them Nothing, as a fresh New of
            ' the structure would.
            ZEIRIT = 0
            KAZEI_CD = ""
            KAZEI_RM = ""
            KIN = 0
            ZEIOFF = 0
            IKKATUZEI = 0
        End Sub


    End Structure

    '=========================================================
    ' 請求書_入金行の印字
    '
    ' <Argument>
    '       PI_dr           :(INP)nyukinデータ
    ' </Argument>
    '
    ' <Return>
    '       0               :正常
    '       -255            :異常終了
    '       
    ' </Return>
    '
    ' <Efect>
    '       入金行の印字
    ' </Efect>
    '=========================================================
    Private Function Print_MeisaiNyukin(ByRef PI_dr As DataRow) As Integer

        ' Writes one payment line at the current cy; unlike the other detail printers it neither
        ' checks for a page break nor advances cy or meisaiCnt.
        Dim wMsg As String = ""
        Dim RtnCode As Integer = -255

        Try
            Dim cel As AdvanceSoftware.VBReport.Cell
            With Me.XlsxReport1

                ' 印字位置決定
                cel = .Cell("**明細_月日", 0, m_SeiqNow.cy)

                ' Both sides are trimmed before comparing, so a date that differs only by padding
                ' still counts as the same; two payments dated the same day print the date only on
                ' the first line.
                If m_SeiqNow.nowDenYmd = CStr(PI_dr.Item("DEN_YMD")).Trim Then
                    '----出力する伝票データと同じ----
                    '何もしない
                Else
                    '----出力する伝票データと異なる----
                    ' 印字
                    cel.Value = Com06.ToYMDFormat(PI_dr.Item("DEN_YMD").ToString, Com06.FORMAT_DATE_TYPE.DOT_MD)
                    m_SeiqNow.nowDenYmd = CStr(PI_dr.Item("DEN_YMD")).Trim
                End If

                ' 印字位置決定
                cel = .Cell("**明細_伝票NO", 0, m_SeiqNow.cy)

                ' The slip number prints again when either the data kind or the number changes,
                ' e.g. slip 12 of one kind followed by slip 12 of another kind prints 12 twice; a
                ' DBNull in either column makes CInt throw, which lands in the Catch.
                If m_SeiqNow.nowDataKbn <> CInt(PI_dr.Item("DATA_KBN")) Or
                   m_SeiqNow.nowDenNo <> CInt(PI_dr.Item("DEN_NO")) Then
                    '----出力する伝票データと異なる----
                    ' 印字
                    cel.Value = PI_dr.Item("DEN_NO").ToString
                    ' The remembered slip is updated only when it is printed, so a run of lines
                    ' with the same slip leaves the number blank after the first.
                    m_SeiqNow.nowDataKbn = PI_dr.Item("DATA_KBN")
                    m_SeiqNow.nowDenNo = PI_dr.Item("DEN_NO")
                Else
                    '----出力する伝票データと同じ----
                    ' 何もしない
                End If

                ' 印字位置決定
                cel = .Cell("**明細_品名", 0, m_SeiqNow.cy)

                ' 印字
                cel.Value = CStr(PI_dr.Item("DENKU_RM")) & " " & CStr(PI_dr.Item("KOZA_NM"))

                ' 印字位置決定
                cel = .Cell("**明細_金額", 0, m_SeiqNow.cy)

                ' 印字
                cel.Value = Com06.ToCurrency(CStr(PI_dr.Item("KIN")))

                ' 印字位置決定
                cel = .Cell("**明細_備考", 0, m_SeiqNow.cy)

                ' 印字
                cel.Value = PI_dr.Item("BIKOU").ToString

            End With

            ' Reached only if every cell write succeeded; any exception skips it and leaves the
            ' return value at -255.
            RtnCode = 0

        Catch ex As Exception

            ' Frame 0 of a new stack trace is this method itself, so the message shows the
            ' exception text followed by this class and method name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wMsg = ex.Message & vbCrLf & vbCrLf
            wMsg &= st.GetMethod().ReflectedType.ToString & vbCrLf
            wMsg &= st.GetMethod().Name

        Finally

            ' The message box appears only when something set wMsg, so a normal return shows
            ' nothing.
            If wMsg <> "" Then

                MessageBox.Show(wMsg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

        Return RtnCode

    End Function


    '=========================================================
    ' 請求書_得意先名の印字
    '
    ' <Argument>
    '      なし     
    ' </Argument>
    '
    ' <Return>
    '       0               :正常
    '       -255            :異常終了
    '       
    ' </Return>
    '
    ' <Efect>
    '       得意先名の印字
    ' </Efect>
    '=========================================================
    Private Function Print_MeisaiTokskTop() As Integer

        ' Prints the customer name and code as one two-row detail line, breaking the page first if
        ' 15 lines are already on it.
        Dim wMsg As String = ""
        Dim RtnCode As Integer = -255

        Try
            Dim cel As AdvanceSoftware.VBReport.Cell
            With Me.XlsxReport1

                ' If MakeNewPage returns a negative value, Exit Try jumps to Finally with wMsg
                ' still empty, so the function returns -255 and no message is shown.
                If m_SeiqNow.meisaiCnt = 16 Then

                    ' 改ページ処理
                    If MakeNewPage() < 0 Then

                        '処理無し
                        Exit Try         ' 無処理終了(何もしない)

                    End If

                End If

                ' 印字位置決定
                cel = .Cell("**明細_品名", 0, m_SeiqNow.cy)

                ' 印字
                cel.Value = m_SeiqNow.denTokskNm1 & " " & m_SeiqNow.denTokskNm2

                ' 印字位置決定
                cel = .Cell("**明細_備考", 0, m_SeiqNow.cy)

                ' 印字
                cel.Value = "(" & m_SeiqNow.denTokskCd & ")"

                ' Advances only after both cells are written, so a failure does not move the print
                ' position.
                m_SeiqNow.MeisaiCountUp()

            End With

            RtnCode = 0

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wMsg = ex.Message & vbCrLf & vbCrLf
            wMsg &= st.GetMethod().ReflectedType.ToString & vbCrLf
            wMsg &= st.GetMethod().Name

        Finally

            If wMsg <> "" Then

                MessageBox.Show(wMsg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

        Return RtnCode

    End Function

    '=========================================================
    ' 請求額の合計を印字
    '
    ' <Argument>
    '      なし     
    ' </Argument>
    '
    ' <Return>
    '       0               :正常
    '       -255            :異常終了
    '       
    ' </Return>
    '
    ' <Efect>
    '       売り上げ額の合計を印字
    ' </Efect>
    '=========================================================
    Private Function Print_MeisaiTokskGokei() As Integer

        ' Prints the "売上合計" line for the current customer from tokskKeiNuki plus tokskKeiZei, then
        ' clears those subtotals for the next customer.
        Dim wMsg As String = ""
        Dim RtnCode As Integer = -255

        Try
            Dim cel As AdvanceSoftware.VBReport.Cell
            With Me.XlsxReport1

                ' Same page-break rule as the other detail printers: a negative MakeNewPage result
                ' ends the function quietly with -255.
                If m_SeiqNow.meisaiCnt = 16 Then

                    ' 改ページ処理
                    If MakeNewPage() < 0 Then

                        '処理無し
                        Exit Try         ' 無処理終了(何もしない)

                    End If

                End If

                ' 印字位置決定
                cel = .Cell("**明細_記号１", 0, m_SeiqNow.cy)

                ' 印字
                cel.Value = "＊"

                ' 印字位置決定
                cel = .Cell("**明細_記号２", 0, m_SeiqNow.cy)

                ' 印字
                cel.Value = "＊"

                ' 印字位置決定
                cel = .Cell("**明細_合計", 0, m_SeiqNow.cy)

                ' 印字
                cel.Value = "売上合計"

                ' 印字位置決定
                cel = .Cell("**明細_金額", 0, m_SeiqNow.cy)

                ' 印字
                cel.Value = Com06.ToCurrency(m_SeiqNow.tokskKeiNuki + m_SeiqNow.tokskKeiZei)

                m_SeiqNow.MeisaiCountUp()
                ' The subtotals are cleared only on this success path; if an exception occurs
                ' earlier they keep their values.
                m_SeiqNow.tokskKeiNuki = 0
                m_SeiqNow.tokskKeiZei = 0
            End With

            RtnCode = 0

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wMsg = ex.Message & vbCrLf & vbCrLf
            wMsg &= st.GetMethod().ReflectedType.ToString & vbCrLf
            wMsg &= st.GetMethod().Name

        Finally

            If wMsg <> "" Then

                MessageBox.Show(wMsg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

        Return RtnCode

    End Function

    '=========================================================
    ' 売上額内訳の合計を印字
    '請求先合計を印字
    '「税抜売上額」金額
    '「消費税額」金額
    '「合計売上額」金額
    '
    ' <Argument>
    '      なし     
    ' </Argument>
    '
    ' <Return>
    '       0               :正常
    '       -255            :異常終了
    '       
    ' </Return>
    '
    ' <Efect>
    '       売上額内訳の合計を印字
    ' </Efect>
    '=========================================================
    Private Function Print_MeisaiUriGokei() As Integer

        ' Prints three lines, the tax-exclusive total, the tax and their sum, each marked with
        ' "＊＊" in both marker cells.
        Dim wMsg As String = ""
        Dim RtnCode As Integer = -255

        Try
            Dim cel As AdvanceSoftware.VBReport.Cell
            With Me.XlsxReport1

                '1.請求先ｸﾞﾙｰﾌﾟで、ﾊﾟｰｽ番号が16の場合改ページ後、印字
                'それ以外は印字
                For LC1 = 0 To 2
                    If m_SeiqNow.meisaiCnt = 16 Then

                        ' 改ページ処理
                        If MakeNewPage() < 0 Then

                            '処理無し
                            Exit Try         ' 無処理終了(何もしない)

                        End If

                    End If
                    ' 印字位置決定
                    cel = .Cell("**明細_記号１", 0, m_SeiqNow.cy)

                    ' 印字
                    cel.Value = "＊＊"

                    ' 印字位置決定
                    cel = .Cell("**明細_記号２", 0, m_SeiqNow.cy)

                    ' 印字
                    cel.Value = "＊＊"

                    ' LC1 picks the label and amount: 0 prints seqskKeiNuki, 1 prints seqskKeiZei,
                    ' 2 prints their sum.
                    Select Case LC1
                        Case 0  '税抜売上額
                            ' 印字位置決定
                            cel = .Cell("**明細_合計", 0, m_SeiqNow.cy)

                            ' 印字
                            cel.Value = "税抜売上額"

                            ' 印字位置決定
                            cel = .Cell("**明細_金額", 0, m_SeiqNow.cy)

                            ' 印字
                            cel.Value = Com06.ToCurrency(m_SeiqNow.seqskKeiNuki)

                        Case 1  '消費税額
                            ' 印字位置決定
                            cel = .Cell("**明細_合計", 0, m_SeiqNow.cy)

                            ' 印字
                            cel.Value = "消費税額"

                            ' 印字位置決定
                            cel = .Cell("**明細_金額", 0, m_SeiqNow.cy)

                            ' 印字
                            cel.Value = Com06.ToCurrency(m_SeiqNow.seqskKeiZei)

                        ' The sum is computed here rather than stored, e.g. 50,000 plus 5,000
                        ' prints 55,000.
                        Case 2  '合計売上額
                            ' 印字位置決定
                            cel = .Cell("**明細_合計", 0, m_SeiqNow.cy)

                            ' 印字
                            cel.Value = "合計売上額"

                            ' 印字位置決定
                            cel = .Cell("**明細_金額", 0, m_SeiqNow.cy)

                            ' 印字
                            cel.Value = Com06.ToCurrency(m_SeiqNow.seqskKeiNuki + m_SeiqNow.seqskKeiZei)


                    End Select
                    ' Each of the three lines uses two sheet rows, so the whole block advances cy
                    ' by 6 and meisaiCnt by 3 when no page break occurs.
                    m_SeiqNow.MeisaiCountUp()
                Next

            End With

            RtnCode = 0

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wMsg = ex.Message & vbCrLf & vbCrLf
            wMsg &= st.GetMethod().ReflectedType.ToString & vbCrLf
            wMsg &= st.GetMethod().Name

        Finally

            If wMsg <> "" Then

                MessageBox.Show(wMsg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

        Return RtnCode

    End Function

    '=========================================================
    ' 請求先合計（請求先単位の集計）の印字
    '   (一括売上日商品名グループの売上額)
    '
    ' <Argument>
    '   PI_NyukinGrpKbn : 入金ｸﾞﾙｰﾌﾟ区分(0:段合計なし 1:段合計あり)
    '
    ' <Return>
    '       0               :正常
    '       -255            :異常終了・キャンセルされた
    '
    ' <Efect>
    '
    ' </Efect>
    '=========================================================
    Private Function Print_GokeiSeq(ByVal PI_NyukinGrpKbn As String,
                                    ByRef PI_dr() As DataRow) As Integer

        ' First writes a summary page with one row per element of PI_dr, then prints the full
        ' invoice for each element in order; PI_NyukinGrpKbn is not read in this body.
        Dim wMsg As String = ""

        Dim RtnCode As Integer = -255

        Dim lc2 As Integer

        Dim cyStart As Integer = 0
        Try

            With Me.XlsxReport1

                ' Resets the shared state so positions and subtotals from any earlier run do not
                ' carry over into this one.
                m_SeiqNow.Initialize()

                ' 事業所集計情報の取得
                m_SeiqNow.SeqskCd = PI_dr(0).Item("SEQSK_CD")


                ' 請求書の件数
                '最初の改ページ時に初期値が入っており改ページが呼ばれた時に初期値を入れることになる
                m_SeiqNow.meisaiCnt = 1
                ' The first summary page is numbered 1 and later ones are numbered upward from it
                ' inside the loop.
                m_SeiqNow.pageNo = 1

                ' 改ページ処理
                If MakeNewPage_GokeiSeq(1, PI_dr) < 0 Then

                    '処理無し
                    Exit Try         ' 無処理終了(何もしない)

                End If

                ' Writes one summary row per billing destination, in array order.
                For lc2 = 0 To PI_dr.Length - 1

                    ' Uses a greater-than test against the constant, unlike the "= 16" test in the
                    ' detail printers; after a break the line count and cy are reset here, so each
                    ' summary page starts again at its top row.
                    If m_SeiqNow.meisaiCnt > C_DSN_MEISAI_CNT_GOKEI_SEQ Then
                        m_SeiqNow.pageNo += 1

                        ' 改ページ処理
                        If MakeNewPage_GokeiSeq(m_SeiqNow.pageNo, PI_dr) < 0 Then

                            '処理無し
                            Exit Try         ' 無処理終了(何もしない)

                        End If

                        m_SeiqNow.meisaiCnt = 1
                        m_SeiqNow.cy = 0
                    End If

                    ' All cells of the row are written at the same offset, taken before cy is
                    ' advanced at the end of the iteration.
                    cyStart = m_SeiqNow.cy

                    ' 請求先コード
                    .Cell("**請求先コード", 0, cyStart).Value = PI_dr(lc2).Item("SEQSK_CD")
                    ' 請求先名1
                    .Cell("**請求先名１", 0, cyStart).Value = PI_dr(lc2).Item("SEQSK_NM1")
                    ' 請求先名2
                    .Cell("**請求先名２", 0, cyStart).Value = PI_dr(lc2).Item("SEQSK_NM2")
                    ' When the sales-only option is on, the previous balance, payment, adjustment
                    ' and carry-over cells are not written at all.
                    If MDL_DL18_Main.m_Joken.gokeiUriOnly = False Then
                        ' 前回請求額(税込)
                        .Cell("**前回請求額", 0, cyStart).Attr.Format = "#,##0"     '2011/01/17  ADD 0円表示とする
                        .Cell("**前回請求額", 0, cyStart).Value = PI_dr(lc2).Item("ZENZAN")
                        ' 御入金額
                        .Cell("**御入金額", 0, cyStart).Attr.Format = "#,##0"       '2011/01/17  ADD 0円表示とする
                        ' The payment and adjustment values are converted to Decimal before
                        ' writing, while the balance columns are written as they come from the
                        ' row.
                        .Cell("**御入金額", 0, cyStart).Value = CDec(PI_dr(lc2).Item("NYU_KIN"))  '2016-12-10 修正
                        ' 調整額
                        .Cell("**調整額", 0, cyStart).Attr.Format = "#,##0"         '2011/01/17  ADD 0円表示とする
                        .Cell("**調整額", 0, cyStart).Value = CDec(PI_dr(lc2).Item("NYU_TYOSEI"))  '2016-12-10 修正
                        ' 差引繰越額
                        .Cell("**差引繰越額", 0, cyStart).Attr.Format = "#,##0"     '2011/01/17  ADD 0円表示とする
                        .Cell("**差引繰越額", 0, cyStart).Value = PI_dr(lc2).Item("KURIKOSI")
                    End If

                    ' 今回御買上額
                    .Cell("**今回御買上額", 0, cyStart).Attr.Format = "#,##0"       '2011/01/17  ADD 0円表示とする
                    .Cell("**今回御買上額", 0, cyStart).Value = PI_dr(lc2).Item("URI_KIN")
                    ' When TAX_PROC_FL is 2 the tax is written as text in parentheses, e.g. "(" &
                    ' ToCurrency(...) & ")", instead of as a formatted number.
                    If CInt(PI_dr(lc2).Item("TAX_PROC_FL")) = 2 Then
                        '税抜計算(明細ごと)
                        .Cell("**消費税", 0, cyStart).Value = "(" & Com06.ToCurrency(PI_dr(lc2).Item("IKKATUZEI")) & ")"
                        '- 2012/06/23 請求書集約・請求額の単位指定追加 ---------------------------------START
                    Else
                        ' 消費税
                        .Cell("**消費税", 0, cyStart).Attr.Format = "#,##0"         '2011/01/17  ADD 0円表示とする
                        .Cell("**消費税", 0, cyStart).Value = PI_dr(lc2).Item("IKKATUZEI")
                        '- 2012/06/23 請求書集約・請求額の単位指定追加 ---------------------------------E N D
                    End If
                    ' 今回請求額(今回御買上額＋消費税)
                    .Cell("**今回請求合計額", 0, cyStart).Attr.Format = "#,##0"     '2011/01/17  ADD 0円表示とする
                    ' The request total comes directly from the KONZAN column and is not
                    ' recomputed from the cells written above.
                    .Cell("**今回請求合計額", 0, cyStart).Value = PI_dr(lc2).Item("KONZAN")

                    ' Summary rows are three sheet rows tall, so this moves cy by 3 and counts one
                    ' row.
                    m_SeiqNow.MeisaiCountUp_GokeiSeiq()
                Next
                ' Ends the summary page before any invoice pages are produced by Print_OneSeqsk.
                .Page.End()

                ' Print_OneSeqsk takes its input from m_drSeqsk, so the row must be assigned
                ' before each call.
                For i = 0 To PI_dr.Length - 1

                    ' 入金情報１件を編集
                    m_drSeqsk = PI_dr(i)

                    ' 明細１行を印字する
                    If Print_OneSeqsk() < 0 Then

                        ' 処理無し
                        Exit Try         ' 無処理終了(何もしない)

                    Else
                        ' Each invoice that prints successfully has its row marked with 1 in the
                        ' "Sumi" column, so if a later one fails or is cancelled, the rows already
                        ' done stay marked.
                        m_drSeqsk("Sumi") = 1
                        ' 正常終了

                        ' 進捗状況を１件 UP
                        Call MDL_DL18_Main.m_frmSyori.CountUp(0)

                        ' 処理中に一度ｳｨﾝﾄﾞｳが全面に来ないとキャンセルボタンが効かない
                        Call Application.DoEvents()
                        ' On cancel the message is shown in Finally and the function returns -255,
                        ' with the remaining rows left unprinted.
                        If m_frmSyori.CancelClicked Then

                            ' キャンセルされた
                            wMsg &= "処理を中止しました。"
                            Exit Try         ' 無処理終了(何もしない)

                        End If

                    End If

                Next i

            End With

            RtnCode = 0

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wMsg = ex.Message & vbCrLf & vbCrLf
            wMsg &= st.GetMethod().ReflectedType.ToString & vbCrLf
            wMsg &= st.GetMethod().Name

        Finally

            If wMsg <> "" Then

                MessageBox.Show(wMsg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

        Return RtnCode

    End Function
    ''' <summary>
    ''' Every error the report component raises is passed, together with the report, to
    ''' Com02_JudgeVBReportError.
    ''' </summary>
    Private Sub XlsxReport1_Error(sender As System.Object, e As AdvanceSoftware.VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error
        Com02.Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub


    '=========================================================
    ' Private Function ReadIni()
    ' 概要：初期情報をiniファイルから読込
    ' 引数：なし
    ' 戻値：0:正常 -255:異常終了
    ' 備考：
    '=========================================================
    Private Function ReadIni() As Integer

        ' Reads the GokeiSeiqsyo key from the section named after this form and sets the checkbox
        ' from it; WriteIni stores the value back.
        Dim wMsg As String = ""
        Dim wGokei As String = ""
        Dim RtnCode As Integer = -255

        Try
            Call Com05.Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GokeiSeiqsyo", wGokei)

            ' Only a value that is exactly "0" after trimming unchecks the box; any other value,
            ' such as "1" or "2", checks it.
            If wGokei.Trim = "0" Then
                Me.chkGokeiSeiqsyo.Checked = False
            Else
                Me.chkGokeiSeiqsyo.Checked = True
            End If
            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wMsg = ex.Message & vbCrLf & vbCrLf
            wMsg &= st.GetMethod().ReflectedType.ToString & vbCrLf
            wMsg &= st.GetMethod().Name
        Finally
            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return RtnCode

    End Function

    '=========================================================
    ' Private Function WriteIni()
    ' 概要：初期情報をiniファイルに書込
    ' 引数：なし
    ' 戻値：0:正常 -255:異常終了
    ' 備考：
    '=========================================================
    Private Function WriteIni() As Integer

        Dim wMsg As String = ""
        Dim RtnCode As Integer = -255

        Try
            ' Stores "1" or "0", which ReadIni maps back to checked or unchecked.
            If Me.chkGokeiSeiqsyo.Checked Then
                Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GokeiSeiqsyo", "1")
            Else
                Call Com05.Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GokeiSeiqsyo", "0")
            End If

            RtnCode = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wMsg = ex.Message & vbCrLf & vbCrLf
            wMsg &= st.GetMethod().ReflectedType.ToString & vbCrLf
            wMsg &= st.GetMethod().Name
        Finally
            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return RtnCode

    End Function

    '=========================================================
    '全選択ボタン処理
    '=========================================================
    Private Sub btnAllChoose_Click(sender As Object, e As EventArgs) Handles btnAllChoose.Click

        ' The arguments are start row, start column, row count and column count, so every row is
        ' selected across columns 0 to 11; the column-12 group flag is left out.
        Call spdBody.ActiveSheet.AddSelection(0, 0,
                                           Me.spdBody_Sheet1.Rows.Count, 12)
    End Sub

    '=========================================================
    '全解除ボタン処理
    '=========================================================
    Private Sub btnAllCancel_Click(sender As Object, e As EventArgs) Handles btnAllCancel.Click

        ' Removes every selected range from the sheet's selection model.
        Call spdBody.ActiveSheet.Models.Selection.ClearSelection()

    End Sub

    Private Sub chkOnlyPreSimeToksk_CheckedChanged(sender As Object, e As EventArgs) Handles chkOnlyPreSimeToksk.CheckedChanged
        ' Only the checked and unchecked states change the date box; the indeterminate state
        ' leaves it as it is.
        Select Case DirectCast(sender, CheckBox).CheckState
            Case CheckState.Checked
                txtSimeDate.Enabled = False
            Case CheckState.Unchecked
                txtSimeDate.Enabled = True
        End Select

    End Sub

    Private Sub spdBody_CellDoubleClick(sender As Object, e As FarPoint.Win.Spread.CellClickEventArgs) Handles spdBody.CellDoubleClick
        ' Cancelling the event stops the grid's own double-click handling, so the double-click
        ' only runs SubF6Syori.
        e.Cancel = True
        Call SubF6Syori()
    End Sub

    Private Sub AddToTotalByZeirit(ByVal PI_KazeiUriCd As String,
                                           ByVal PI_KazeiUriRm As String,
                                       ByVal PI_Zeirit As Integer,
                                       ByVal PI_Kin As Decimal,
                                       ByVal PI_Zeioff As Decimal,
                                       ByVal PI_IkkatuZei As Decimal)
        ' Adds one amount into the entry whose rate and tax code both match, or creates a new
        ' entry; a failure only shows a message, since this Sub returns nothing.
        Dim wMsg As String = ""
        Dim idx As Integer = -1

        Try
            ' 対象データの索引を検索
            If m_TotalByZeirit.Count > 0 Then

                ' Linear search that stops at the first entry matching both rate and tax code; the
                ' same rate with a different code gets its own entry.
                For i = 0 To m_TotalByZeirit.Count - 1

                    If m_TotalByZeirit(i).ZEIRIT = PI_Zeirit AndAlso _
                               m_TotalByZeirit(i).KAZEI_CD = PI_KazeiUriCd Then
                        idx = i
                        Exit For
                    End If

                Next

            End If

            ' trr is the working copy: a new entry is filled in and added, and an existing one is
            ' read, changed and written back to position idx.
            Dim trr As New typTotalByZeirit
            If idx = -1 Then

                ' 新規登録
                trr.Initialize()

                ' The rate arrives as Integer and is stored in a Decimal field, so the printed
                ' rate never has a fraction.
                trr.ZEIRIT = PI_Zeirit
                trr.KAZEI_CD = PI_KazeiUriCd
                trr.KAZEI_RM = PI_KazeiUriRm
                trr.KIN = PI_Kin
                trr.ZEIOFF = PI_Zeioff
                trr.IKKATUZEI = PI_IkkatuZei

                m_TotalByZeirit.Add(trr)

            Else

                ' 既存データを更新
                trr = m_TotalByZeirit(idx)

                ' Adds into the existing entry, e.g. an entry with KIN 1,000 that receives 500
                ' becomes 1,500; KAZEI_RM keeps the value from the first call.
                trr.KIN += PI_Kin
                trr.ZEIOFF += PI_Zeioff
                trr.IKKATUZEI += PI_IkkatuZei

                m_TotalByZeirit(idx) = trr

            End If

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wMsg = ex.Message & vbCrLf & vbCrLf
            wMsg &= st.GetMethod().ReflectedType.ToString & vbCrLf
            wMsg &= st.GetMethod().Name

        Finally

            If wMsg <> "" Then

                MessageBox.Show(wMsg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

    End Sub

    '=========================================================
    ' 消費税金額の印字
    '
    ' <Argument>
    '      なし     
    ' </Argument>
    '
    ' <Return>
    '       0               :正常
    '       -255            :異常終了
    '       
    ' </Return>
    '
    ' <Efect>
    '
    ' </Efect>
    '=========================================================
    Private Function Print_ZeiritGokei() As Integer

        ' Prints up to two lines per tax-rate entry in m_TotalByZeirit, in the order the entries
        ' were added, and leaves the list unchanged.
        Dim wMsg As String = ""
        Dim RtnCode As Integer = -255

        Try
            Dim cel As AdvanceSoftware.VBReport.Cell
            With Me.XlsxReport1

                If m_TotalByZeirit.Count > 0 Then

                    For i = 0 To m_TotalByZeirit.Count - 1

                        ' Zeioff 0 prints the tax-exclusive amount and 1 prints the tax for the
                        ' same entry.
                        For Zeioff = 0 To 1
                            If Zeioff = 1 Then
                                ' A zero-rate entry prints only its tax-exclusive line, e.g.
                                ' entries for 10% and 0% give three lines in total.
                                If m_TotalByZeirit(i).ZEIRIT = 0 Then
                                    Continue For   ' 消費税（-）は出力しない
                                End If
                            End If

                            ' The break is checked before every line, so the two lines of one rate
                            ' can land on different pages.
                            If m_SeiqNow.meisaiCnt = 16 Then

                                ' 改ページ処理
                                If MakeNewPage() < 0 Then

                                    '処理無し
                                    Exit Try         ' 無処理終了(何もしない)

                                End If

                            End If
                            Dim strName As String = ""
                            ' For a non-zero rate the label adds the rate, e.g. KAZEI_RM & " 10%"
                            ' for a rate of 10; a zero rate shows KAZEI_RM alone.
                            If m_TotalByZeirit(i).ZEIRIT <> 0 Then
                                strName = m_TotalByZeirit(i).KAZEI_RM & " " & CStr(m_TotalByZeirit(i).ZEIRIT) & "%"
                            Else
                                strName = m_TotalByZeirit(i).KAZEI_RM
                            End If

                            If Zeioff = 0 Then
                                ' 印字位置決定
                                cel = .Cell("**明細_記号１", 0, m_SeiqNow.cy)
                                cel.Value = "＊"

                                cel = .Cell("**明細_記号２", 0, m_SeiqNow.cy)
                                cel.Value = "＊"

                                cel = .Cell("**明細_合計", 0, m_SeiqNow.cy)
                                cel.Value = "税抜金額" & " (" & strName & ")"

                                cel = .Cell("**明細_金額", 0, m_SeiqNow.cy)
                                ' The tax-exclusive line prints ZEIOFF, not KIN.
                                cel.Value = Com06.ToCurrency(m_TotalByZeirit(i).ZEIOFF)
                            Else
                                ' 印字位置決定
                                cel = .Cell("**明細_記号１", 0, m_SeiqNow.cy)
                                cel.Value = "＊"

                                cel = .Cell("**明細_記号２", 0, m_SeiqNow.cy)
                                cel.Value = "＊"

                                cel = .Cell("**明細_合計", 0, m_SeiqNow.cy)
                                cel.Value = "消費税   (" & strName & ")"

                                cel = .Cell("**明細_金額", 0, m_SeiqNow.cy)
                                cel.Value = Com06.ToCurrency(m_TotalByZeirit(i).IKKATUZEI)
                            End If
                            ' Every printed line advances the position; the skipped zero-rate tax
                            ' line does not.
                            m_SeiqNow.MeisaiCountUp()
                        Next

                    Next

                End If

            End With

            RtnCode = 0

        Catch ex As Exception

            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wMsg = ex.Message & vbCrLf & vbCrLf
            wMsg &= st.GetMethod().ReflectedType.ToString & vbCrLf
            wMsg &= st.GetMethod().Name

        Finally

            If wMsg <> "" Then

                MessageBox.Show(wMsg, C_XLS_SHEET_NM_SEI, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If

        End Try

        Return RtnCode

    End Function
End Class
